' Holds 38 string fields shared across the assembly. All of them are empty except StringValue27,
' which holds the same text ExportPlanner shows when it refuses to export. The fields are public
' variables, not constants, so any code in the assembly can overwrite them. The ribbon handlers
' shown use inline literals and do not read these values.
Imports ExcelPlanAddin
Namespace Global.ResourceStrings2
    Friend Module StringResources
        Public StringValue01 As String = ""
        Public StringValue02 As String = ""
        Public StringValue03 As String = ""
        Public StringValue04 As String = ""
        Public StringValue05 As String = ""
        Public StringValue06 As String = ""
        Public StringValue07 As String = ""
        Public StringValue08 As String = ""
        Public StringValue09 As String = ""
        Public StringValue10 As String = ""
        Public StringValue11 As String = ""
        Public StringValue12 As String = ""
        Public StringValue13 As String = ""
        Public StringValue14 As String = ""
        Public StringValue15 As String = ""
        Public StringValue16 As String = ""
        Public StringValue17 As String = ""
        Public StringValue18 As String = ""
        Public StringValue19 As String = ""
        Public StringValue20 As String = ""
        Public StringValue21 As String = ""
        Public StringValue22 As String = ""
        Public StringValue23 As String = ""
        Public StringValue24 As String = ""
        Public StringValue25 As String = ""
        Public StringValue26 As String = ""
        ''' <summary>
        ''' This is the only non-empty entry. Its text matches the literal that ExportPlanner passes
        ''' to MsgBox when licright is 2 or less.
        ''' </summary>
        Public StringValue27 As String = "试用版不能导出。"
        Public StringValue28 As String = ""
        Public StringValue29 As String = ""
        Public StringValue30 As String = ""
        Public StringValue31 As String = ""
        Public StringValue32 As String = ""
        Public StringValue33 As String = ""
        Public StringValue34 As String = ""
        Public StringValue35 As String = ""
        Public StringValue36 As String = ""
        Public StringValue37 As String = ""
        Public StringValue38 As String = ""
    End Module
End Namespace
