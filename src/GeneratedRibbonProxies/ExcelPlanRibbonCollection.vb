Imports ExcelPlanAddin
Namespace Global.GeneratedRibbonProxies
    ''' <summary>
    ''' Read-only ribbon collection that hands callers the add-in's ribbon as a typed property, so
    ''' they need no cast; sealed and Friend, so it cannot be subclassed or used outside this
    ''' assembly.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0")> _
    Friend NotInheritable Class ExcelPlanRibbonCollection
        Inherits Microsoft.Office.Tools.Ribbon.RibbonReadOnlyCollection

        ''' <summary>
        ''' DebuggerNonUserCode makes the debugger step over this getter by default.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Friend ReadOnly Property ExcelPlanRibbon() As ExcelPlanAddin.ExcelPlanRibbon
            Get
                ' Returns the ribbon held by this collection, found by its type
                ' ExcelPlanAddin.ExcelPlanRibbon.
                Return Me.GetRibbon(Of ExcelPlanAddin.ExcelPlanRibbon)()
            End Get
        End Property
    End Class
End Namespace
