Imports System.Runtime.InteropServices

Imports Microsoft.Office.Tools.Ribbon

Partial Public Class ExcelPlanRibbon
    Inherits OfficeRibbon

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim RibbonDropDownItem1 As RibbonDropDownItem = New RibbonDropDownItem()
        Dim RibbonDropDownItem2 As RibbonDropDownItem = New RibbonDropDownItem()
        Dim RibbonDropDownItem3 As RibbonDropDownItem = New RibbonDropDownItem()
        Me.PlanTab = New RibbonTab()
        Me.Group1 = New RibbonGroup()
        Me.InsertBt = New RibbonButton()
        Me.DeleteBt = New RibbonButton()
        Me.CutBt = New RibbonButton()
        Me.CopyBt = New RibbonButton()
        Me.PasteBt = New RibbonButton()
        Me.Separator4 = New RibbonSeparator()
        Me.UPButton = New RibbonButton()
        Me.DownButton = New RibbonButton()
        Me.Group2 = New RibbonGroup()
        Me.ItemGallery = New RibbonGallery()
        Me.ItemStyleButton = New RibbonButton()
        Me.ItemTimeButton = New RibbonButton()
        Me.ItemRelationButton = New RibbonButton()
        Me.ItemPictureButton = New RibbonButton()
        Me.ViewGallery = New RibbonGallery()
        Me.ViewGanttBt = New RibbonButton()
        Me.ViewAOABt = New RibbonButton()
        Me.ViewCalendarBt = New RibbonButton()
        Me.RecaculateGallery = New RibbonGallery()
        Me.ReBarBt = New RibbonButton()
        Me.ReAOABt = New RibbonButton()
        Me.ReCalendarBt = New RibbonButton()
        Me.FilterGallery = New RibbonGallery()
        Me.ShowAllRowsBT = New RibbonButton()
        Me.FinishWorksBT = New RibbonButton()
        Me.UnFinishedWorkBT = New RibbonButton()
        Me.TimeperiodBT = New RibbonButton()
        Me.Group3 = New RibbonGroup()
        Me.GanttPositionButton = New RibbonButton()
        Me.BarTimeBt = New RibbonButton()
        Me.BarRefBt = New RibbonButton()
        Me.BarStyleBt = New RibbonButton()
        Me.AOABT = New RibbonButton()
        Me.AOARefBT = New RibbonButton()
        Me.ScalerBt = New RibbonButton()
        Me.CalendarBT = New RibbonButton()
        Me.TextLayoutBT = New RibbonButton()
        Me.Label2 = New RibbonLabel()
        Me.Label1 = New RibbonLabel()
        Me.Label3 = New RibbonLabel()
        Me.RowPropertyDP = New RibbonDropDown()
        Me.ItemBarDD = New RibbonDropDown()
        Me.Separator2 = New RibbonSeparator()
        Me.IsOntimeChBox = New RibbonCheckBox()
        Me.PercentChB = New RibbonCheckBox()
        Me.DateChB = New RibbonCheckBox()
        Me.Group4 = New RibbonGroup()
        Me.ProjectInBt = New RibbonButton()
        Me.PrimaveraInBt = New RibbonButton()
        Me.PrimaveraDatabaseInBt = New RibbonButton()
        Me.OtherProjectGallery = New RibbonGallery()
        Me.PowerProjectInBt = New RibbonButton()
        Me.PlanerInBt = New RibbonButton()
        Me.PhoenixBt = New RibbonButton()
        Me.FastTrackBt = New RibbonButton()
        Me.GanttProjectBt = New RibbonButton()
        Me.TurboProjectBt = New RibbonButton()
        Me.Separator3 = New RibbonSeparator()
        Me.InSetBt = New RibbonButton()
        Me.Group5 = New RibbonGroup()
        Me.ProjectOutBt = New RibbonButton()
        Me.PrimaveraOutBt = New RibbonButton()
        Me.PlannerOutBt = New RibbonButton()
        Me.ExcelOutBt = New RibbonButton()
        Me.WordOutBt = New RibbonButton()
        Me.CADOutBt = New RibbonButton()
        Me.PictureoutBt = New RibbonButton()
        Me.Separator1 = New RibbonSeparator()
        Me.OutSetBt = New RibbonButton()
        Me.OutLegendSetBt = New RibbonButton()
        Me.Group6 = New RibbonGroup()
        Me.SystemSetBT = New RibbonButton()
        Me.RegisterButton = New RibbonButton()
        Me.Separator5 = New RibbonSeparator()
        Me.AbortButton = New RibbonButton()
        Me.HelpBT = New RibbonButton()
        Me.NewPlanMenu = New RibbonButton()
        Me.PlanTab.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.Group2.SuspendLayout()
        Me.Group3.SuspendLayout()
        Me.Group4.SuspendLayout()
        Me.Group5.SuspendLayout()
        Me.Group6.SuspendLayout()
        Me.SuspendLayout()
        '
        'PlanTab
        '
        Me.PlanTab.Groups.Add(Me.Group1)
        Me.PlanTab.Groups.Add(Me.Group2)
        Me.PlanTab.Groups.Add(Me.Group3)
        Me.PlanTab.Groups.Add(Me.Group4)
        Me.PlanTab.Groups.Add(Me.Group5)
        Me.PlanTab.Groups.Add(Me.Group6)
        Me.PlanTab.Label = ResourceStrings3.StringTable.Get(190)
        Me.PlanTab.Name = ResourceStrings3.StringTable.Get(3050)
        Me.PlanTab.Visible = False
        '
        'Group1
        '
        Me.Group1.Items.Add(Me.InsertBt)
        Me.Group1.Items.Add(Me.DeleteBt)
        Me.Group1.Items.Add(Me.CutBt)
        Me.Group1.Items.Add(Me.CopyBt)
        Me.Group1.Items.Add(Me.PasteBt)
        Me.Group1.Items.Add(Me.Separator4)
        Me.Group1.Items.Add(Me.UPButton)
        Me.Group1.Items.Add(Me.DownButton)
        Me.Group1.Label = ResourceStrings3.StringTable.Get(4740)
        Me.Group1.Name = ResourceStrings3.StringTable.Get(4748)
        '
        'InsertBt
        '
        Me.InsertBt.Label = ResourceStrings3.StringTable.Get(4764)
        Me.InsertBt.Name = ResourceStrings3.StringTable.Get(4774)
        Me.InsertBt.OfficeImageId = ResourceStrings3.StringTable.Get(4794)
        Me.InsertBt.ScreenTip = ResourceStrings3.StringTable.Get(4838)
        Me.InsertBt.ShowImage = True
        Me.InsertBt.Tag = ResourceStrings3.StringTable.Get(4774)
        '
        'DeleteBt
        '
        Me.DeleteBt.Label = ResourceStrings3.StringTable.Get(4854)
        Me.DeleteBt.Name = ResourceStrings3.StringTable.Get(4864)
        Me.DeleteBt.OfficeImageId = ResourceStrings3.StringTable.Get(4884)
        Me.DeleteBt.ShowImage = True
        '
        'CutBt
        '
        Me.CutBt.Label = ResourceStrings3.StringTable.Get(4918)
        Me.CutBt.Name = ResourceStrings3.StringTable.Get(4928)
        Me.CutBt.OfficeImageId = ResourceStrings3.StringTable.Get(4942)
        Me.CutBt.ShowImage = True
        '
        'CopyBt
        '
        Me.CopyBt.Label = ResourceStrings3.StringTable.Get(4952)
        Me.CopyBt.Name = ResourceStrings3.StringTable.Get(4962)
        Me.CopyBt.OfficeImageId = ResourceStrings3.StringTable.Get(4978)
        Me.CopyBt.ShowImage = True
        '
        'PasteBt
        '
        Me.PasteBt.Label = ResourceStrings3.StringTable.Get(4990)
        Me.PasteBt.Name = ResourceStrings3.StringTable.Get(5000)
        Me.PasteBt.OfficeImageId = ResourceStrings3.StringTable.Get(5018)
        Me.PasteBt.ShowImage = True
        '
        'Separator4
        '
        Me.Separator4.Name = ResourceStrings3.StringTable.Get(5032)
        '
        'UPButton
        '
        Me.UPButton.Label = ResourceStrings3.StringTable.Get(5056)
        Me.UPButton.Name = ResourceStrings3.StringTable.Get(5064)
        Me.UPButton.OfficeImageId = ResourceStrings3.StringTable.Get(5084)
        Me.UPButton.ScreenTip = ResourceStrings3.StringTable.Get(5056)
        Me.UPButton.ShowImage = True
        '
        'DownButton
        '
        Me.DownButton.Label = ResourceStrings3.StringTable.Get(5116)
        Me.DownButton.Name = ResourceStrings3.StringTable.Get(5124)
        Me.DownButton.OfficeImageId = ResourceStrings3.StringTable.Get(5148)
        Me.DownButton.ScreenTip = ResourceStrings3.StringTable.Get(5116)
        Me.DownButton.ShowImage = True
        '
        'Group2
        '
        Me.Group2.Items.Add(Me.ItemGallery)
        Me.Group2.Items.Add(Me.ViewGallery)
        Me.Group2.Items.Add(Me.RecaculateGallery)
        Me.Group2.Items.Add(Me.FilterGallery)
        Me.Group2.Label = ResourceStrings3.StringTable.Get(5182)
        Me.Group2.Name = ResourceStrings3.StringTable.Get(5190)
        '
        'ItemGallery
        '
        Me.ItemGallery.Buttons.Add(Me.ItemStyleButton)
        Me.ItemGallery.Buttons.Add(Me.ItemTimeButton)
        Me.ItemGallery.Buttons.Add(Me.ItemRelationButton)
        Me.ItemGallery.Buttons.Add(Me.ItemPictureButton)
        Me.ItemGallery.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ItemGallery.Label = ResourceStrings3.StringTable.Get(5206)
        Me.ItemGallery.Name = ResourceStrings3.StringTable.Get(5218)
        Me.ItemGallery.OfficeImageId = ResourceStrings3.StringTable.Get(5244)
        Me.ItemGallery.ShowImage = True
        '
        'ItemStyleButton
        '
        Me.ItemStyleButton.Label = ResourceStrings3.StringTable.Get(3662)
        Me.ItemStyleButton.Name = ResourceStrings3.StringTable.Get(5274)
        Me.ItemStyleButton.OfficeImageId = ResourceStrings3.StringTable.Get(5308)
        Me.ItemStyleButton.ShowImage = True
        '
        'ItemTimeButton
        '
        Me.ItemTimeButton.Label = ResourceStrings3.StringTable.Get(694)
        Me.ItemTimeButton.Name = ResourceStrings3.StringTable.Get(5350)
        Me.ItemTimeButton.OfficeImageId = ResourceStrings3.StringTable.Get(5382)
        Me.ItemTimeButton.ShowImage = True
        '
        'ItemRelationButton
        '
        Me.ItemRelationButton.Label = ResourceStrings3.StringTable.Get(5416)
        Me.ItemRelationButton.Name = ResourceStrings3.StringTable.Get(5428)
        Me.ItemRelationButton.OfficeImageId = ResourceStrings3.StringTable.Get(5468)
        Me.ItemRelationButton.ShowImage = True
        '
        'ItemPictureButton
        '
        Me.ItemPictureButton.Label = ResourceStrings3.StringTable.Get(5518)
        Me.ItemPictureButton.Name = ResourceStrings3.StringTable.Get(5526)
        Me.ItemPictureButton.OfficeImageId = ResourceStrings3.StringTable.Get(5564)
        Me.ItemPictureButton.ShowImage = True
        '
        'ViewGallery
        '
        Me.ViewGallery.Buttons.Add(Me.ViewGanttBt)
        Me.ViewGallery.Buttons.Add(Me.ViewAOABt)
        Me.ViewGallery.Buttons.Add(Me.ViewCalendarBt)
        Me.ViewGallery.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ViewGallery.Label = ResourceStrings3.StringTable.Get(5610)
        Me.ViewGallery.Name = ResourceStrings3.StringTable.Get(5622)
        Me.ViewGallery.OfficeImageId = ResourceStrings3.StringTable.Get(5648)
        Me.ViewGallery.ShowImage = True
        '
        'ViewGanttBt
        '
        Me.ViewGanttBt.Label = ResourceStrings3.StringTable.Get(5670)
        Me.ViewGanttBt.Name = ResourceStrings3.StringTable.Get(5680)
        Me.ViewGanttBt.OfficeImageId = ResourceStrings3.StringTable.Get(5706)
        Me.ViewGanttBt.ShowImage = True
        '
        'ViewAOABt
        '
        Me.ViewAOABt.Label = ResourceStrings3.StringTable.Get(5728)
        Me.ViewAOABt.Name = ResourceStrings3.StringTable.Get(5738)
        Me.ViewAOABt.OfficeImageId = ResourceStrings3.StringTable.Get(5760)
        Me.ViewAOABt.ShowImage = True
        '
        'ViewCalendarBt
        '
        Me.ViewCalendarBt.Label = ResourceStrings3.StringTable.Get(5812)
        Me.ViewCalendarBt.Name = ResourceStrings3.StringTable.Get(5824)
        Me.ViewCalendarBt.OfficeImageId = ResourceStrings3.StringTable.Get(5856)
        Me.ViewCalendarBt.ShowImage = True
        '
        'RecaculateGallery
        '
        Me.RecaculateGallery.Buttons.Add(Me.ReBarBt)
        Me.RecaculateGallery.Buttons.Add(Me.ReAOABt)
        Me.RecaculateGallery.Buttons.Add(Me.ReCalendarBt)
        Me.RecaculateGallery.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.RecaculateGallery.Label = ResourceStrings3.StringTable.Get(5900)
        Me.RecaculateGallery.Name = ResourceStrings3.StringTable.Get(5912)
        Me.RecaculateGallery.OfficeImageId = ResourceStrings3.StringTable.Get(5950)
        Me.RecaculateGallery.ShowImage = True
        '
        'ReBarBt
        '
        Me.ReBarBt.Label = ResourceStrings3.StringTable.Get(5670)
        Me.ReBarBt.Name = ResourceStrings3.StringTable.Get(5968)
        Me.ReBarBt.OfficeImageId = ResourceStrings3.StringTable.Get(5706)
        Me.ReBarBt.ShowImage = True
        '
        'ReAOABt
        '
        Me.ReAOABt.Label = ResourceStrings3.StringTable.Get(5728)
        Me.ReAOABt.Name = ResourceStrings3.StringTable.Get(5986)
        Me.ReAOABt.OfficeImageId = ResourceStrings3.StringTable.Get(5760)
        Me.ReAOABt.ShowImage = True
        '
        'ReCalendarBt
        '
        Me.ReCalendarBt.Label = ResourceStrings3.StringTable.Get(472)
        Me.ReCalendarBt.Name = ResourceStrings3.StringTable.Get(6004)
        Me.ReCalendarBt.OfficeImageId = ResourceStrings3.StringTable.Get(5856)
        Me.ReCalendarBt.ShowImage = True
        '
        'FilterGallery
        '
        Me.FilterGallery.Buttons.Add(Me.ShowAllRowsBT)
        Me.FilterGallery.Buttons.Add(Me.FinishWorksBT)
        Me.FilterGallery.Buttons.Add(Me.UnFinishedWorkBT)
        Me.FilterGallery.Buttons.Add(Me.TimeperiodBT)
        Me.FilterGallery.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.FilterGallery.Label = ResourceStrings3.StringTable.Get(6032)
        Me.FilterGallery.Name = ResourceStrings3.StringTable.Get(6040)
        Me.FilterGallery.OfficeImageId = ResourceStrings3.StringTable.Get(6070)
        Me.FilterGallery.ShowImage = True
        '
        'ShowAllRowsBT
        '
        Me.ShowAllRowsBT.Label = ResourceStrings3.StringTable.Get(6108)
        Me.ShowAllRowsBT.Name = ResourceStrings3.StringTable.Get(6120)
        Me.ShowAllRowsBT.OfficeImageId = ResourceStrings3.StringTable.Get(6150)
        Me.ShowAllRowsBT.ShowImage = True
        '
        'FinishWorksBT
        '
        Me.FinishWorksBT.Label = ResourceStrings3.StringTable.Get(6178)
        Me.FinishWorksBT.Name = ResourceStrings3.StringTable.Get(6190)
        Me.FinishWorksBT.OfficeImageId = ResourceStrings3.StringTable.Get(6220)
        Me.FinishWorksBT.ShowImage = True
        '
        'UnFinishedWorkBT
        '
        Me.UnFinishedWorkBT.Label = ResourceStrings3.StringTable.Get(6264)
        Me.UnFinishedWorkBT.Name = ResourceStrings3.StringTable.Get(6276)
        Me.UnFinishedWorkBT.OfficeImageId = ResourceStrings3.StringTable.Get(6312)
        Me.UnFinishedWorkBT.ShowImage = True
        '
        'TimeperiodBT
        '
        Me.TimeperiodBT.Label = ResourceStrings3.StringTable.Get(6358)
        Me.TimeperiodBT.Name = ResourceStrings3.StringTable.Get(6368)
        Me.TimeperiodBT.OfficeImageId = ResourceStrings3.StringTable.Get(6396)
        Me.TimeperiodBT.ShowImage = True
        '
        'Group3
        '
        Me.Group3.Items.Add(Me.GanttPositionButton)
        Me.Group3.Items.Add(Me.BarTimeBt)
        Me.Group3.Items.Add(Me.BarRefBt)
        Me.Group3.Items.Add(Me.BarStyleBt)
        Me.Group3.Items.Add(Me.AOABT)
        Me.Group3.Items.Add(Me.AOARefBT)
        Me.Group3.Items.Add(Me.ScalerBt)
        Me.Group3.Items.Add(Me.CalendarBT)
        Me.Group3.Items.Add(Me.TextLayoutBT)
        Me.Group3.Items.Add(Me.Label2)
        Me.Group3.Items.Add(Me.Label1)
        Me.Group3.Items.Add(Me.Label3)
        Me.Group3.Items.Add(Me.RowPropertyDP)
        Me.Group3.Items.Add(Me.ItemBarDD)
        Me.Group3.Items.Add(Me.Separator2)
        Me.Group3.Items.Add(Me.IsOntimeChBox)
        Me.Group3.Items.Add(Me.PercentChB)
        Me.Group3.Items.Add(Me.DateChB)
        Me.Group3.Label = ResourceStrings3.StringTable.Get(6426)
        Me.Group3.Name = ResourceStrings3.StringTable.Get(6434)
        '
        'GanttPositionButton
        '
        Me.GanttPositionButton.Label = ResourceStrings3.StringTable.Get(6450)
        Me.GanttPositionButton.Name = ResourceStrings3.StringTable.Get(6462)
        Me.GanttPositionButton.OfficeImageId = ResourceStrings3.StringTable.Get(6504)
        Me.GanttPositionButton.ShowImage = True
        '
        'BarTimeBt
        '
        Me.BarTimeBt.Label = ResourceStrings3.StringTable.Get(6540)
        Me.BarTimeBt.Name = ResourceStrings3.StringTable.Get(6552)
        Me.BarTimeBt.OfficeImageId = ResourceStrings3.StringTable.Get(6574)
        Me.BarTimeBt.ShowImage = True
        '
        'BarRefBt
        '
        Me.BarRefBt.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BarRefBt.Label = ResourceStrings3.StringTable.Get(6614)
        Me.BarRefBt.Name = ResourceStrings3.StringTable.Get(6626)
        Me.BarRefBt.OfficeImageId = ResourceStrings3.StringTable.Get(6646)
        Me.BarRefBt.ShowImage = True
        '
        'BarStyleBt
        '
        Me.BarStyleBt.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BarStyleBt.Label = ResourceStrings3.StringTable.Get(6684)
        Me.BarStyleBt.Name = ResourceStrings3.StringTable.Get(6696)
        Me.BarStyleBt.OfficeImageId = ResourceStrings3.StringTable.Get(6720)
        Me.BarStyleBt.ShowImage = True
        '
        'AOABT
        '
        Me.AOABT.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.AOABT.Label = ResourceStrings3.StringTable.Get(6740)
        Me.AOABT.Name = ResourceStrings3.StringTable.Get(6754)
        Me.AOABT.OfficeImageId = ResourceStrings3.StringTable.Get(6768)
        Me.AOABT.ShowImage = True
        '
        'AOARefBT
        '
        Me.AOARefBT.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.AOARefBT.Label = ResourceStrings3.StringTable.Get(6836)
        Me.AOARefBT.Name = ResourceStrings3.StringTable.Get(6850)
        Me.AOARefBT.OfficeImageId = ResourceStrings3.StringTable.Get(5760)
        Me.AOARefBT.ShowImage = True
        '
        'ScalerBt
        '
        Me.ScalerBt.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ScalerBt.Label = ResourceStrings3.StringTable.Get(6870)
        Me.ScalerBt.Name = ResourceStrings3.StringTable.Get(6882)
        Me.ScalerBt.OfficeImageId = ResourceStrings3.StringTable.Get(6902)
        Me.ScalerBt.ShowImage = True
        '
        'CalendarBT
        '
        Me.CalendarBT.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.CalendarBT.Label = ResourceStrings3.StringTable.Get(472)
        Me.CalendarBT.Name = ResourceStrings3.StringTable.Get(6942)
        Me.CalendarBT.OfficeImageId = ResourceStrings3.StringTable.Get(5856)
        Me.CalendarBT.ShowImage = True
        '
        'TextLayoutBT
        '
        Me.TextLayoutBT.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.TextLayoutBT.Label = ResourceStrings3.StringTable.Get(6966)
        Me.TextLayoutBT.Name = ResourceStrings3.StringTable.Get(6978)
        Me.TextLayoutBT.OfficeImageId = ResourceStrings3.StringTable.Get(7006)
        Me.TextLayoutBT.ShowImage = True
        '
        'Label2
        '
        Me.Label2.Label = ResourceStrings3.StringTable.Get(7044)
        Me.Label2.Name = ResourceStrings3.StringTable.Get(7056)
        '
        'Label1
        '
        Me.Label1.Label = ResourceStrings3.StringTable.Get(6684)
        Me.Label1.Name = ResourceStrings3.StringTable.Get(7072)
        '
        'Label3
        '
        Me.Label3.Label = ResourceStrings3.StringTable.Get(3356)
        Me.Label3.Name = ResourceStrings3.StringTable.Get(7088)
        '
        'RowPropertyDP
        '
        RibbonDropDownItem1.Label = ResourceStrings3.StringTable.Get(218)
        RibbonDropDownItem2.Label = ResourceStrings3.StringTable.Get(7104)
        RibbonDropDownItem3.Label = ResourceStrings3.StringTable.Get(7112)
        Me.RowPropertyDP.Items.Add(RibbonDropDownItem1)
        Me.RowPropertyDP.Items.Add(RibbonDropDownItem2)
        Me.RowPropertyDP.Items.Add(RibbonDropDownItem3)
        Me.RowPropertyDP.Label = ResourceStrings3.StringTable.Get(796)
        Me.RowPropertyDP.Name = ResourceStrings3.StringTable.Get(7120)
        Me.RowPropertyDP.ShowLabel = False
        Me.RowPropertyDP.SizeString = ResourceStrings3.StringTable.Get(7150)
        '
        'ItemBarDD
        '
        Me.ItemBarDD.Label = ResourceStrings3.StringTable.Get(796)
        Me.ItemBarDD.Name = ResourceStrings3.StringTable.Get(7162)
        Me.ItemBarDD.ShowLabel = False
        Me.ItemBarDD.SizeString = ResourceStrings3.StringTable.Get(7150)
        '
        'Separator2
        '
        Me.Separator2.Name = ResourceStrings3.StringTable.Get(7184)
        '
        'IsOntimeChBox
        '
        Me.IsOntimeChBox.Checked = True
        Me.IsOntimeChBox.Label = ResourceStrings3.StringTable.Get(7208)
        Me.IsOntimeChBox.Name = ResourceStrings3.StringTable.Get(7220)
        '
        'PercentChB
        '
        Me.PercentChB.Checked = True
        Me.PercentChB.Label = ResourceStrings3.StringTable.Get(7250)
        Me.PercentChB.Name = ResourceStrings3.StringTable.Get(7264)
        '
        'DateChB
        '
        Me.DateChB.Checked = True
        Me.DateChB.Label = ResourceStrings3.StringTable.Get(7288)
        Me.DateChB.Name = ResourceStrings3.StringTable.Get(7302)
        '
        'Group4
        '
        Me.Group4.Items.Add(Me.ProjectInBt)
        Me.Group4.Items.Add(Me.PrimaveraInBt)
        Me.Group4.Items.Add(Me.PrimaveraDatabaseInBt)
        Me.Group4.Items.Add(Me.OtherProjectGallery)
        Me.Group4.Items.Add(Me.Separator3)
        Me.Group4.Items.Add(Me.InSetBt)
        Me.Group4.Label = ResourceStrings3.StringTable.Get(7320)
        Me.Group4.Name = ResourceStrings3.StringTable.Get(7328)
        '
        'ProjectInBt
        '
        Me.ProjectInBt.Label = ResourceStrings3.StringTable.Get(7344)
        Me.ProjectInBt.Name = ResourceStrings3.StringTable.Get(7368)
        Me.ProjectInBt.OfficeImageId = ResourceStrings3.StringTable.Get(5648)
        Me.ProjectInBt.ShowImage = True
        '
        'PrimaveraInBt
        '
        Me.PrimaveraInBt.Label = ResourceStrings3.StringTable.Get(7394)
        Me.PrimaveraInBt.Name = ResourceStrings3.StringTable.Get(7426)
        Me.PrimaveraInBt.OfficeImageId = ResourceStrings3.StringTable.Get(7456)
        Me.PrimaveraInBt.ShowImage = True
        '
        'PrimaveraDatabaseInBt
        '
        Me.PrimaveraDatabaseInBt.Label = ResourceStrings3.StringTable.Get(7490)
        Me.PrimaveraDatabaseInBt.Name = ResourceStrings3.StringTable.Get(7520)
        Me.PrimaveraDatabaseInBt.OfficeImageId = ResourceStrings3.StringTable.Get(7456)
        Me.PrimaveraDatabaseInBt.ShowImage = True
        '
        'OtherProjectGallery
        '
        Me.OtherProjectGallery.Buttons.Add(Me.PowerProjectInBt)
        Me.OtherProjectGallery.Buttons.Add(Me.PlanerInBt)
        Me.OtherProjectGallery.Buttons.Add(Me.PhoenixBt)
        Me.OtherProjectGallery.Buttons.Add(Me.FastTrackBt)
        Me.OtherProjectGallery.Buttons.Add(Me.GanttProjectBt)
        Me.OtherProjectGallery.Buttons.Add(Me.TurboProjectBt)
        Me.OtherProjectGallery.Label = ResourceStrings3.StringTable.Get(7566)
        Me.OtherProjectGallery.Name = ResourceStrings3.StringTable.Get(7578)
        Me.OtherProjectGallery.OfficeImageId = ResourceStrings3.StringTable.Get(5382)
        Me.OtherProjectGallery.ShowImage = True
        '
        'PowerProjectInBt
        '
        Me.PowerProjectInBt.Label = ResourceStrings3.StringTable.Get(7620)
        Me.PowerProjectInBt.Name = ResourceStrings3.StringTable.Get(7648)
        Me.PowerProjectInBt.OfficeImageId = ResourceStrings3.StringTable.Get(7684)
        Me.PowerProjectInBt.ShowImage = True
        '
        'PlanerInBt
        '
        Me.PlanerInBt.Label = ResourceStrings3.StringTable.Get(7712)
        Me.PlanerInBt.Name = ResourceStrings3.StringTable.Get(7728)
        Me.PlanerInBt.OfficeImageId = ResourceStrings3.StringTable.Get(7752)
        Me.PlanerInBt.ShowImage = True
        '
        'PhoenixBt
        '
        Me.PhoenixBt.Label = ResourceStrings3.StringTable.Get(7804)
        Me.PhoenixBt.Name = ResourceStrings3.StringTable.Get(7822)
        '
        'FastTrackBt
        '
        Me.FastTrackBt.Label = ResourceStrings3.StringTable.Get(7844)
        Me.FastTrackBt.Name = ResourceStrings3.StringTable.Get(7866)
        '
        'GanttProjectBt
        '
        Me.GanttProjectBt.Label = ResourceStrings3.StringTable.Get(7892)
        Me.GanttProjectBt.Name = ResourceStrings3.StringTable.Get(7920)
        '
        'TurboProjectBt
        '
        Me.TurboProjectBt.Label = ResourceStrings3.StringTable.Get(7952)
        Me.TurboProjectBt.Name = ResourceStrings3.StringTable.Get(7980)
        '
        'Separator3
        '
        Me.Separator3.Name = ResourceStrings3.StringTable.Get(8012)
        '
        'InSetBt
        '
        Me.InSetBt.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.InSetBt.Label = ResourceStrings3.StringTable.Get(8036)
        Me.InSetBt.Name = ResourceStrings3.StringTable.Get(8048)
        Me.InSetBt.OfficeImageId = ResourceStrings3.StringTable.Get(8066)
        Me.InSetBt.ShowImage = True
        '
        'Group5
        '
        Me.Group5.Items.Add(Me.ProjectOutBt)
        Me.Group5.Items.Add(Me.PrimaveraOutBt)
        Me.Group5.Items.Add(Me.PlannerOutBt)
        Me.Group5.Items.Add(Me.ExcelOutBt)
        Me.Group5.Items.Add(Me.WordOutBt)
        Me.Group5.Items.Add(Me.CADOutBt)
        Me.Group5.Items.Add(Me.PictureoutBt)
        Me.Group5.Items.Add(Me.Separator1)
        Me.Group5.Items.Add(Me.OutSetBt)
        Me.Group5.Items.Add(Me.OutLegendSetBt)
        Me.Group5.Label = ResourceStrings3.StringTable.Get(8106)
        Me.Group5.Name = ResourceStrings3.StringTable.Get(8114)
        '
        'ProjectOutBt
        '
        Me.ProjectOutBt.Label = ResourceStrings3.StringTable.Get(7344)
        Me.ProjectOutBt.Name = ResourceStrings3.StringTable.Get(8130)
        Me.ProjectOutBt.OfficeImageId = ResourceStrings3.StringTable.Get(5648)
        Me.ProjectOutBt.ShowImage = True
        '
        'PrimaveraOutBt
        '
        Me.PrimaveraOutBt.Label = ResourceStrings3.StringTable.Get(8158)
        Me.PrimaveraOutBt.Name = ResourceStrings3.StringTable.Get(8180)
        Me.PrimaveraOutBt.OfficeImageId = ResourceStrings3.StringTable.Get(7456)
        Me.PrimaveraOutBt.ShowImage = True
        '
        'PlannerOutBt
        '
        Me.PlannerOutBt.Label = ResourceStrings3.StringTable.Get(8212)
        Me.PlannerOutBt.Name = ResourceStrings3.StringTable.Get(8230)
        Me.PlannerOutBt.OfficeImageId = ResourceStrings3.StringTable.Get(7752)
        Me.PlannerOutBt.ShowImage = True
        Me.PlannerOutBt.Visible = False
        '
        'ExcelOutBt
        '
        Me.ExcelOutBt.Label = ResourceStrings3.StringTable.Get(8258)
        Me.ExcelOutBt.Name = ResourceStrings3.StringTable.Get(8272)
        Me.ExcelOutBt.OfficeImageId = ResourceStrings3.StringTable.Get(8296)
        Me.ExcelOutBt.ShowImage = True
        '
        'WordOutBt
        '
        Me.WordOutBt.Label = ResourceStrings3.StringTable.Get(8322)
        Me.WordOutBt.Name = ResourceStrings3.StringTable.Get(8334)
        Me.WordOutBt.OfficeImageId = ResourceStrings3.StringTable.Get(8356)
        Me.WordOutBt.ShowImage = True
        '
        'CADOutBt
        '
        Me.CADOutBt.Label = ResourceStrings3.StringTable.Get(8380)
        Me.CADOutBt.Name = ResourceStrings3.StringTable.Get(8390)
        Me.CADOutBt.OfficeImageId = ResourceStrings3.StringTable.Get(8410)
        Me.CADOutBt.ShowImage = True
        '
        'PictureoutBt
        '
        Me.PictureoutBt.Label = ResourceStrings3.StringTable.Get(5518)
        Me.PictureoutBt.Name = ResourceStrings3.StringTable.Get(8436)
        Me.PictureoutBt.OfficeImageId = ResourceStrings3.StringTable.Get(8464)
        Me.PictureoutBt.ShowImage = True
        '
        'Separator1
        '
        Me.Separator1.Name = ResourceStrings3.StringTable.Get(8502)
        '
        'OutSetBt
        '
        Me.OutSetBt.Label = ResourceStrings3.StringTable.Get(8526)
        Me.OutSetBt.Name = ResourceStrings3.StringTable.Get(8538)
        Me.OutSetBt.OfficeImageId = ResourceStrings3.StringTable.Get(8066)
        Me.OutSetBt.ShowImage = True
        '
        'OutLegendSetBt
        '
        Me.OutLegendSetBt.Label = ResourceStrings3.StringTable.Get(8558)
        Me.OutLegendSetBt.Name = ResourceStrings3.StringTable.Get(8570)
        Me.OutLegendSetBt.OfficeImageId = ResourceStrings3.StringTable.Get(8602)
        Me.OutLegendSetBt.ShowImage = True
        '
        'Group6
        '
        Me.Group6.Items.Add(Me.SystemSetBT)
        Me.Group6.Items.Add(Me.RegisterButton)
        Me.Group6.Items.Add(Me.Separator5)
        Me.Group6.Items.Add(Me.AbortButton)
        Me.Group6.Items.Add(Me.HelpBT)
        Me.Group6.Label = ResourceStrings3.StringTable.Get(8646)
        Me.Group6.Name = ResourceStrings3.StringTable.Get(8654)
        '
        'SystemSetBT
        '
        Me.SystemSetBT.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.SystemSetBT.Label = ResourceStrings3.StringTable.Get(6426)
        Me.SystemSetBT.Name = ResourceStrings3.StringTable.Get(8670)
        Me.SystemSetBT.OfficeImageId = ResourceStrings3.StringTable.Get(8066)
        Me.SystemSetBT.ShowImage = True
        '
        'RegisterButton
        '
        Me.RegisterButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.RegisterButton.Label = ResourceStrings3.StringTable.Get(8696)
        Me.RegisterButton.Name = ResourceStrings3.StringTable.Get(8704)
        Me.RegisterButton.OfficeImageId = ResourceStrings3.StringTable.Get(8736)
        Me.RegisterButton.ScreenTip = ResourceStrings3.StringTable.Get(8766)
        Me.RegisterButton.ShowImage = True
        Me.RegisterButton.Tag = ""
        '
        'Separator5
        '
        Me.Separator5.Name = ResourceStrings3.StringTable.Get(8778)
        '
        'AbortButton
        '
        Me.AbortButton.Label = ResourceStrings3.StringTable.Get(8802)
        Me.AbortButton.Name = ResourceStrings3.StringTable.Get(8810)
        Me.AbortButton.OfficeImageId = ResourceStrings3.StringTable.Get(8836)
        Me.AbortButton.ScreenTip = ResourceStrings3.StringTable.Get(8858)
        Me.AbortButton.ShowImage = True
        Me.AbortButton.Tag = ""
        '
        'HelpBT
        '
        Me.HelpBT.Label = ResourceStrings3.StringTable.Get(8870)
        Me.HelpBT.Name = ResourceStrings3.StringTable.Get(8878)
        Me.HelpBT.OfficeImageId = ResourceStrings3.StringTable.Get(8894)
        Me.HelpBT.ScreenTip = ResourceStrings3.StringTable.Get(8910)
        Me.HelpBT.ShowImage = True
        Me.HelpBT.Tag = ""
        '
        'NewPlanMenu
        '
        Me.NewPlanMenu.Label = ResourceStrings3.StringTable.Get(8922)
        Me.NewPlanMenu.Name = ResourceStrings3.StringTable.Get(8936)
        Me.NewPlanMenu.OfficeImageId = ResourceStrings3.StringTable.Get(5648)
        Me.NewPlanMenu.Position = RibbonPosition.AfterOfficeId(ResourceStrings3.StringTable.Get(8962))
        Me.NewPlanMenu.ScreenTip = ResourceStrings3.StringTable.Get(8980)
        Me.NewPlanMenu.ShowImage = True
        Me.NewPlanMenu.SuperTip = ResourceStrings3.StringTable.Get(9006)
        '
        'ExcelPlanRibbon
        '
        Me.Name = ResourceStrings3.StringTable.Get(9026)
        Me.OfficeMenu.Items.Add(Me.NewPlanMenu)
        Me.RibbonType = ResourceStrings3.StringTable.Get(9060)
        Me.Tabs.Add(Me.PlanTab)
        Me.PlanTab.ResumeLayout(False)
        Me.PlanTab.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.Group2.ResumeLayout(False)
        Me.Group2.PerformLayout()
        Me.Group3.ResumeLayout(False)
        Me.Group3.PerformLayout()
        Me.Group4.ResumeLayout(False)
        Me.Group4.PerformLayout()
        Me.Group5.ResumeLayout(False)
        Me.Group5.PerformLayout()
        Me.Group6.ResumeLayout(False)
        Me.Group6.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
