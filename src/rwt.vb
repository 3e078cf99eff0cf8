''' <summary>
''' Numbered resource strings read by ExcelPlanFileWriter2.3 (sheet titles and the title column).
''' Their texts are not part of the repository, so each id gives a fixed placeholder of its own.
''' </summary>
Public Module rwt

    ''' <summary>Ids with names.</summary>
    Public Enum SSN As Integer
        TitleCol = 1
        TimeItem = 2
        DummyWorkItem = 3
        TheoryWorkItem = 4
        VirtualWorkItem = 5
    End Enum

    Public Function GetResString(ByVal id As Integer) As String
        Return "<resstring " & id.ToString(System.Globalization.CultureInfo.InvariantCulture) & ">"
    End Function

End Module
