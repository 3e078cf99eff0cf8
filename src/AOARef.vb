''' <summary>
''' A settings dialog for the AOA drawing options held by the ExcelPlanDraw passed to the
''' constructor. The constructor copies the current values into the controls, and OKBT_Click writes
''' the control values back. Double-clicking a category opens a TextEditor that changes that
''' category's style in AOAClassref at once, separately from the OK path.
''' </summary>
Public Class AOARef
    Dim planDraw As ExcelPlanDraw
    Public Sub New(ByVal excelplan As ExcelPlanDraw)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        planDraw = excelplan
        ' Items are added in this order because the list's SelectedIndex is used directly as the
        ' AOAClassref index, so the order must match that collection.
        AOAClassLB.Items.Add("完成")
        AOAClassLB.Items.Add("序号")
        AOAClassLB.Items.Add("任务名称")
        AOAClassLB.Items.Add("工期")
        AOAClassLB.Items.Add("开始时间")
        AOAClassLB.Items.Add("完成时间")
        AOAClassLB.Items.Add("资源名称")
        AOAClassLB.Items.Add("单位名称")
        RowHeightNUD.Value = planDraw.AOARowHeight
        colwidthNUD.Value = planDraw.AOAClassWidth
        TimecolwidthNUD.Value = planDraw.AOAColWidth
        ' The value is selected by its string form, so it becomes the selection only if the combo
        ' box holds an item with that exact text.
        AOAstartrowCB.SelectedItem = planDraw.startaoarownum.ToString
        AOAstartcolCB.SelectedItem = planDraw.startaoacolnum.ToString
        ' Type 1 clears the WBS box. Any other value leaves the designer default, and OK maps
        ' checked to 0 and unchecked to 1.
        If planDraw.AOAPlan.GanttRowClassType = 1 Then
            IFWBSCK.Checked = False
        End If
        ' Only FrontOpenItem is read here, but OK writes this one checkbox to both FrontOpenItem
        ' and EndOpenItem.
        pointopenclose.Checked = planDraw.ExcelGanttRows.FrontOpenItem
        AOAFormStryleCB.SelectedIndex = planDraw.AOAPlan.AOAFormStyle
        DummyUseTimeCK.Checked = planDraw.AOAPlan.AllDummyWorkUseTime
        IsAOAColTimesCB.Checked = planDraw.IsUseAOAScaleTimes
        AOACOLMaxtimesCB.SelectedItem = planDraw.AOAScaleMaxTimes.ToString
        FrontLineCB.Checked = planDraw.AOAPlan.DrawFrontLine
        PointNumDotCB.SelectedItem = planDraw.AOAPlan.PointNumDot.ToString
    End Sub


    Private Sub AOAClassLB_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AOAClassLB.DoubleClick
        ' SelectedIndex is -1 when nothing is selected, so leaving here keeps it from being used
        ' as an index.
        If AOAClassLB.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim editor As New TextEditor
        editor.Text = "分类样式设置"
        editor.Font = planDraw.AOAClassref(AOAClassLB.SelectedIndex).Font
        editor.Fontcolor = planDraw.AOAClassref(AOAClassLB.SelectedIndex).Color
        editor.Backcolor = planDraw.AOAClassref(AOAClassLB.SelectedIndex).Backcolor
        editor.HorzAlign = planDraw.AOAClassref(AOAClassLB.SelectedIndex).HorzAlign
        editor.VertAlign = planDraw.AOAClassref(AOAClassLB.SelectedIndex).VertAlign
        ' The style is copied back only when the editor returns OK. It is written straight into
        ' AOAClassref and does not wait for OKBT.
        If editor.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            planDraw.AOAClassref(AOAClassLB.SelectedIndex).Font = editor.Font
            planDraw.AOAClassref(AOAClassLB.SelectedIndex).Color = editor.Fontcolor
            planDraw.AOAClassref(AOAClassLB.SelectedIndex).Backcolor = editor.Backcolor
            planDraw.AOAClassref(AOAClassLB.SelectedIndex).HorzAlign = editor.HorzAlign
            planDraw.AOAClassref(AOAClassLB.SelectedIndex).VertAlign = editor.VertAlign
        End If
    End Sub

    Private Sub OKBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBT.Click
        ' CInt rounds the Decimal to the nearest integer, with halves going to even, so 12.5
        ' becomes 12.
        planDraw.AOARowHeight = CInt(RowHeightNUD.Value)
        planDraw.AOAClassWidth = CInt(colwidthNUD.Value)
        planDraw.AOAColWidth = CInt(TimecolwidthNUD.Value)
        planDraw.startaoarownum = CInt(AOAstartrowCB.SelectedItem)
        planDraw.startaoacolnum = CInt(AOAstartcolCB.SelectedItem)
        If IFWBSCK.Checked Then
            planDraw.AOAPlan.GanttRowClassType = 0
        Else
            planDraw.AOAPlan.GanttRowClassType = 1
        End If
        planDraw.ExcelGanttRows.FrontOpenItem = pointopenclose.Checked
        planDraw.ExcelGanttRows.EndOpenItem = pointopenclose.Checked
        planDraw.IsUseAOAScaleTimes = IsAOAColTimesCB.Checked
        planDraw.AOAScaleMaxTimes = CInt(AOACOLMaxtimesCB.SelectedItem)
        planDraw.AOAPlan.DrawFrontLine = FrontLineCB.Checked
        planDraw.AOAPlan.AOAFormStyle = AOAFormStryleCB.SelectedIndex
        planDraw.AOAPlan.AllDummyWorkUseTime = DummyUseTimeCK.Checked
        ' Unlike the other combo boxes, PointNumDot is kept unchanged when no item is selected.
        If Not (PointNumDotCB.SelectedItem Is Nothing) Then
            planDraw.AOAPlan.PointNumDot = CInt(PointNumDotCB.SelectedItem)
        End If

    End Sub
End Class
