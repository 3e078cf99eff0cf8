' Stand-in for Microsoft.VisualStudio.Tools.Applications.Runtime (VSTO runtime): the StartupObject attribute that marks ThisAddIn.
Namespace Microsoft.VisualStudio.Tools.Applications.Runtime

    <AttributeUsage(AttributeTargets.Class, AllowMultiple:=False)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute
        Public Sub New(index As Integer)
        End Sub
    End Class

End Namespace
