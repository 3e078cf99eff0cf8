Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The add-in started once on the Excel stand-in, as the host does; the accessor refuses a second ThisAddIn.</summary>
Public NotInheritable Class AddInFixture
    Implements IDisposable
    Public ReadOnly App As Microsoft.Office.Interop.Excel.Application
    Public ReadOnly AddIn As ExcelPlanAddin.ThisAddIn
    ''' <summary>The dialogs shown while the add-in started.</summary>
    Friend ReadOnly StartDialogs As List(Of DialogCloser.Shown)

    Public Sub New()
        App = New Microsoft.Office.Interop.Excel.Application()
        AddIn = New ExcelPlanAddin.ThisAddIn()
        Using d As New DialogCloser()
            AddIn.HostStartup(App)
            StartDialogs = d.Dialogs
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AddIn.HostShutdown()
    End Sub

    Public ReadOnly Property Ribbon As ExcelPlanAddin.ExcelPlanRibbon
        Get
            Return ExcelPlanAddin.Access.AddInAccessor.GetRibbonHost().ExcelPlanRibbon
        End Get
    End Property
End Class

<CollectionDefinition("AddIn")>
Public Class AddInCollection
    Implements ICollectionFixture(Of AddInFixture)
End Class
