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

    ''' <summary>A draw that refused a plain workbook, its constructor's message closed, whose parts the tests call directly.</summary>
    Friend Shared Function RefusedDraw() As ExcelPlanAddin.ExcelPlanDraw
        Using d As New DialogCloser()
            Return New ExcelPlanAddin.ExcelPlanDraw(ExcelPlanAddin.Access.AddInAccessor.ThisAddIn.Application.Workbooks.Add())
        End Using
    End Function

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
