Imports ExcelPlanAddin
Namespace Global.Resources
    ''' <summary>
    ''' Thirty-five shared text values, all starting empty. Friend limits them to this assembly, but
    ''' any code there can overwrite them, and every reader sees the change.
    ''' </summary>
    Friend Module StringResources
        ''' <summary>
        ''' Module members are shared, so each field exists once per application domain, its empty
        ''' initializer runs once before the module is first used, and code that imports Resources
        ''' can name the field without the module prefix.
        ''' </summary>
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
        ''' <summary>
        ''' No field is ReadOnly or Const, so a value read early can differ from one read after
        ''' another writer runs; read at the point of use instead of caching when the latest value
        ''' matters.
        ''' </summary>
        Public StringValue18 As String = ""
        Public StringValue19 As String = ""
        Public StringValue20 As String = ""
        Public StringValue21 As String = ""
        Public StringValue22 As String = ""
        Public StringValue23 As String = ""
        Public StringValue24 As String = ""
        Public StringValue25 As String = ""
        Public StringValue26 As String = ""
        Public StringValue27 As String = ""
        Public StringValue28 As String = ""
        Public StringValue29 As String = ""
        Public StringValue30 As String = ""
        Public StringValue31 As String = ""
        Public StringValue32 As String = ""
        Public StringValue33 As String = ""
        Public StringValue34 As String = ""
        ''' <summary>
        ''' Any field can also be set to Nothing, so readers handling arbitrary assignments should
        ''' test with String.IsNullOrEmpty.
        ''' </summary>
        Public StringValue35 As String = ""
    End Module
End Namespace
