' Dialog form that gathers settings for exporting the owner's Gantt plan to an RTF file. On load
' it fills the controls from the owner's project dates, background scale and time unit, and
' proposes a path in the user's Documents folder built from ProjectFileName. The browse button
' lets the user choose another .rtf target. The output button checks that a path is present,
' copies every control value into a new RtfWriter and calls WriteRtfFile. ProjectFileName must be
' set before the form loads, or the default name is used.
Imports System.IO

Public Class RtfFileOut
    Sub New(ByVal owner As ExcelPlanDraw)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent()调用之后添加任何初始化。
        VpOwner = owner

    End Sub


    ''' <summary>
    ''' Owner form that supplies project data, scale and time unit; it is set only by the
    ''' constructor.
    ''' </summary>
    Private VpOwner As ExcelPlanDraw


    Private m_ProjectFileName As String = "我的计划.mpp"
    Property ProjectFileName As String
        Get
            Return m_ProjectFileName
        End Get
        Set(ByVal value As String)
            m_ProjectFileName = value
        End Set
    End Property


    Private Sub RtfFileOut_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        StartTimeDTP.Value = VpOwner.ExcelGanttRows.ProjectStartTime
        EndTimeDTP.Value = VpOwner.ExcelGanttRows.ProjectEndTime
        ' The combo index is the scale minus 3, and the export adds 3 back, so a scale of 5
        ' selects index 2 and is written out as 5 again.
        TimeUnitCB.SelectedIndex = VpOwner.DateScaler.BackGroundScale - 3
        ' Owner time-unit values 8, 5, 3 and 1 select days, hours, minutes and seconds; any other
        ' value leaves the sheet-time selection unchanged.
        Select Case CInt(VpOwner.TimeUnit) - 1
            Case 7
                SheetTimeCB.SelectedItem = "天"
            Case 4
                SheetTimeCB.SelectedItem = "小时"
            Case 2
                SheetTimeCB.SelectedItem = "分钟"
            Case 0
                SheetTimeCB.SelectedItem = "秒钟"
        End Select
        PageCB.SelectedItem = "A4 210  297"
        PaperOrientation.SelectedIndex = 0
        BarBiliCB.SelectedIndex = 1
        ' Only the base name is kept, so the default "我的计划.mpp" becomes 我的计划.rtf in Documents.
        FileNameTextBox.Text = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\" _
           + System.IO.Path.GetFileNameWithoutExtension(ProjectFileName) + ".rtf"
    End Sub

    Private Sub RtfOutProcess()
        Dim RtfOut As RtfWriter = New RtfWriter(VpOwner, FileNameTextBox.Text)
        RtfOut.StartTime = StartTimeDTP.Value
        RtfOut.EndTime = EndTimeDTP.Value
        RtfOut.ColWidth = ColWidthNU.Value
        RtfOut.RowsHeight = RowHeightNU.Value
        RtfOut.DrawGanttSplitLine = SplitLineCheckBox.Checked
        RtfOut.TimeUnit = TimeUnitCB.SelectedIndex + 3
        ' The selected ratio item must be numeric text, because it is converted to Single.
        RtfOut.GanttDrawingBili = CSng(BarBiliCB.SelectedItem)
        '请输入工作表时间间隔
        Select Case SheetTimeCB.SelectedItem
            Case "天"
                RtfOut.SheetTime = ExcelPlanModule.TimeResolution.days
            Case "小时"
                RtfOut.SheetTime = ExcelPlanModule.TimeResolution.hours
            Case "分钟"
                RtfOut.SheetTime = ExcelPlanModule.TimeResolution.minutes
            Case "秒钟"
                RtfOut.SheetTime = ExcelPlanModule.TimeResolution.seconds
        End Select

        ' Items must match these strings exactly, including the double spaces; an unmatched item
        ' leaves the writer's own paper size.
        Select Case PageCB.SelectedItem
            Case "Letter 8.5  11"
                RtfOut.PaperSize = XUtilityLib.RtfWriter.PaperSize.Letter
            Case "A3 297  420"
                RtfOut.PaperSize = XUtilityLib.RtfWriter.PaperSize.A3
            Case "A4 210  297"
                RtfOut.PaperSize = XUtilityLib.RtfWriter.PaperSize.A4
        End Select

        Select Case PaperOrientation.SelectedItem
            Case "横向"
                RtfOut.PaperOrientation = XUtilityLib.RtfWriter.PaperOrientation.Landscape
            Case "竖向"
                RtfOut.PaperOrientation = XUtilityLib.RtfWriter.PaperOrientation.Portrait
        End Select

        RtfOut.PaperTopMargin = BJUDUP.Value
        RtfOut.PaperBottomMargin = BJUDDOWN.Value
        RtfOut.PaperLeftMargin = BJUDLEFT.Value
        RtfOut.PaperRightMargin = BJUDRIGHT.Value

        ' The file is written only after every setting above is assigned.
        RtfOut.WriteRtfFile()

    End Sub

    Private Sub OutBT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OutBT.Click
        If FileNameTextBox.Text = "" Then
            MessageBox.Show("请在右面按钮选择要保存的文件路径！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' An exception thrown during export propagates from here and skips the completion
            ' message.
            RtfOutProcess()
            MessageBox.Show("输出表格文件已经完成，请查看！" & vbNewLine _
            & FileNameTextBox.Text, "消息", MessageBoxButtons.OK, MessageBoxIcon.None)

        End If

    End Sub

    Private Sub FileNameButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileNameButton.Click
        Dim vspFileNameSd As New SaveFileDialog
        ' The dialog opens at the current target's folder and name; cancelling keeps the existing
        ' path.
        vspFileNameSd.InitialDirectory = System.IO.Path.GetDirectoryName(FileNameTextBox.Text)
        vspFileNameSd.FileName = System.IO.Path.GetFileName(FileNameTextBox.Text)
        vspFileNameSd.Filter = "RichText Format (*.rtf)|*.rtf"
        If vspFileNameSd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FileNameTextBox.Text = vspFileNameSd.FileName
        End If

    End Sub


End Class
