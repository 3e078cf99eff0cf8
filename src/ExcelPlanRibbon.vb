' Declares the constructors, disposal and control fields of a ribbon that extends OfficeRibbon.
' Either constructor ends in the parameterless one, which builds the base ribbon and then runs
' InitializeComponent to lay out the controls. The container-taking constructor also registers the
' finished ribbon with that container. Dispose releases the private component container before
' handing off to the base class. The WithEvents fields hold the tab, groups, buttons, galleries,
' drop-downs, check boxes, labels and separators, so event handlers can bind to them by name.
Imports Microsoft.Office.Tools.Ribbon

Partial Public Class ExcelPlanRibbon
    Inherits Microsoft.Office.Tools.Ribbon.OfficeRibbon

#Region "Components"

    ''' <summary>
    ''' Holds a component container that Dispose releases when it is set. It stays Nothing unless
    ''' some code assigns it, and Dispose checks for that before calling it.
    ''' </summary>
    Private _components As System.ComponentModel.IContainer


    ''' <summary>
    ''' Chains to this class's own parameterless constructor first, so InitializeComponent has
    ''' already run before the ribbon is handed to the container. A Nothing container is allowed:
    ''' the ribbon is then built the same way and simply not registered anywhere.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            ' Adding the ribbon to the container lets the container track it as one of its
            ' components, which designer composition relies on.
            container.Add(Me)
        End If

    End Sub

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger treat this generated plumbing as non-user code, so
    ''' stepping passes over it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base OfficeRibbon must be constructed before InitializeComponent runs, because the
        ' control setup works on the ribbon the base constructor prepared.
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Windows.Forms Class Composition Designer 需要组件管理功能
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if releasing _components throws, so base
        ' cleanup is never skipped.
        Try
            ' When disposing is False the call comes from finalization, and other managed objects
            ' must not be touched then. Only an explicit Dispose, where disposing is True and
            ' _components is set, releases the container.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

#Region "Tabs"
    ''' <summary>
    ''' Declaring these controls WithEvents lets methods attach with Handles clauses, for example a
    ''' Click handler on a button. Assigning a new object to such a field moves those handlers from
    ''' the old control to the new one. Friend access lets other code in the same assembly reach the
    ''' controls directly, for example to read a check box state or change a drop-down selection.
    ''' </summary>
    Friend WithEvents PlanTab As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents NewPlanMenu As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents InsertBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group2 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents DeleteBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CutBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CopyBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group3 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Group4 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents PasteBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group5 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ItemGallery As Microsoft.Office.Tools.Ribbon.RibbonGallery
    Friend WithEvents ItemTimeButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ItemRelationButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ItemStyleButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ViewGallery As Microsoft.Office.Tools.Ribbon.RibbonGallery
    Friend WithEvents RecaculateGallery As Microsoft.Office.Tools.Ribbon.RibbonGallery
    Friend WithEvents ReBarBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents GanttPositionButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents IsOntimeChBox As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents PercentChB As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents BarTimeBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents BarRefBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents BarStyleBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ProjectInBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents PrimaveraInBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ExcelOutBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents WordOutBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CADOutBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ProjectOutBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    ''' <summary>
    ''' The separators only split controls visually inside their group and raise no events, even
    ''' though they are declared WithEvents like the rest.
    ''' </summary>
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents OutSetBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ViewGanttBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ViewAOABt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ReAOABt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ScalerBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator2 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents DateChB As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents Separator3 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents InSetBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ItemPictureButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    ''' <summary>
    ''' The drop-downs expose a selected item that other code can read and react to, unlike the
    ''' plain buttons, which only signal a click.
    ''' </summary>
    Friend WithEvents RowPropertyDP As Microsoft.Office.Tools.Ribbon.RibbonDropDown
    Friend WithEvents Label1 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents ItemBarDD As Microsoft.Office.Tools.Ribbon.RibbonDropDown
    Friend WithEvents Group6 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents RegisterButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents AbortButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents SystemSetBT As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents AOARefBT As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents AOABT As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Label2 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents Label3 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents DownButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents UPButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator4 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents HelpBT As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CalendarBT As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ReCalendarBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator5 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents ViewCalendarBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents OutLegendSetBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents PrimaveraDatabaseInBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents PrimaveraOutBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents PlannerOutBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents FilterGallery As Microsoft.Office.Tools.Ribbon.RibbonGallery
    Friend WithEvents ShowAllRowsBT As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents FinishWorksBT As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents UnFinishedWorkBT As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents TimeperiodBT As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents PictureoutBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents PowerProjectInBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents PlanerInBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents PhoenixBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents FastTrackBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents GanttProjectBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents TurboProjectBt As Microsoft.Office.Tools.Ribbon.RibbonButton
    ''' <summary>
    ''' The last declared control. Any control that InitializeComponent creates needs a matching
    ''' field here so its handlers can bind to it by name.
    ''' </summary>
    Friend WithEvents TextLayoutBT As Microsoft.Office.Tools.Ribbon.RibbonButton
#End Region

End Class
