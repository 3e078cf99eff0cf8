' Stand-in for Microsoft.VisualStudio.Tools.Applications.Runtime (VSTO runtime): the StartupObject attribute that marks ThisAddIn.
Namespace Microsoft.VisualStudio.Tools.Applications.Runtime

    <AttributeUsage(AttributeTargets.Class, AllowMultiple:=False)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute
        Private ReadOnly _index As Integer
        Public Sub New(index As Integer)
            _index = index
        End Sub
        Public ReadOnly Property Index As Integer
            Get
                Return _index
            End Get
        End Property
    End Class

End Namespace
