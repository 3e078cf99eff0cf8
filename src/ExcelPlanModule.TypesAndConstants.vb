Partial Public Module ExcelPlanModule

    ''' <summary>
    ''' TimeItem.TimeItemType codes: 0 an ordinary activity, 2 and 3 the start and end
    ''' milestones (GanttRows gives them zero length), 1 and 4 the two other kinds that
    ''' AOATimeItemLinks leaves out of a node's start and end lists.
    ''' </summary>
    Public Enum TimeItemTypeEnum As Integer
        NormalTimeItem = 0
        LineTimeItem = 1
        Milestone_Start = 2
        Milestone_End = 3
        StoneTimeItem = 4
    End Enum

    ''' <summary>
    ''' The two texts of the "use column format" column in the AOA style editor's label list
    ''' (AOALinesStyle writes Get(16828) for True and Get(16822) for False); the value is the
    ''' string id, and GetColname(ColNameLookList) gives the text. A class rather than an enum,
    ''' so that no numeric argument of GetColName(Integer) can select that overload.
    ''' </summary>
    Public NotInheritable Class ColNameLookList
        Public Shared ReadOnly No As New ColNameLookList(16822)
        Public Shared ReadOnly Yes As New ColNameLookList(16828)
        Friend ReadOnly StringId As Integer
        Private Sub New(ByVal id As Integer)
            StringId = id
        End Sub
    End Class

    Public Function GetColname(ByVal name As ColNameLookList) As String
        Return Global.ResourceStrings3.StringTable.Get(name.StringId)
    End Function

    ''' <summary>Durations, floats and lags are kept in ticks.</summary>
    Public Const TickPerDay As Long = TimeSpan.TicksPerDay
    Public Const TickPerHour As Long = TimeSpan.TicksPerHour

    ''' <summary>
    ''' Registry value (under HKCU\Software\ExcelPlan) holding the folder of the last imported
    ''' project file; GetProjectPath starts the file dialogs there.
    ''' </summary>
    Public Const RegisterPathStr As String = "ProjectFilePath"

    ''' <summary>Caption of the add-in's message boxes.</summary>
    Public Const MSGCAPTION As String = "ExcelPlan"

    ''' <summary>
    ''' One-argument form for a range that is already an address, such as the settings sheet's
    ''' heading column that ExcelPlanDraw.LoadTimeItems passes to Range directly; it is returned as it is.
    ''' </summary>
    Public Function RowColToExcelRange(ByVal address As String) As String
        Return address
    End Function

End Module
