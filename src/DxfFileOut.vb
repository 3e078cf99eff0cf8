Imports System.IO

Public Class DxfFileOut

    ''' <summary>
    ''' Owner form whose Gantt rows, date scaler and EditTimeUnit supply this form's defaults, and
    ''' which is passed on to DxfFileReadWrite as the source of the drawing.
    ''' </summary>
    Private excelPlan As ExcelPlanDraw

    ''' <summary>
    ''' Only the name without its extension is used, to build the default .dxf path in the user's
    ''' Documents folder.
    ''' </summary>
    Private _projectFilename As String = "Projectファイル名"

    Public Property ProjectFileName() As String
        Get
            Return _projectFilename
        End Get
        Set(ByVal val As String)
            _projectFilename = val
        End Set
    End Property

    Public Sub New(ByVal owner As ExcelPlanDraw)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' Form_Load reads this reference, so the owner must be set before the form is shown.
        excelPlan = owner

    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CAD2004RB.Checked = True
        GanttCB.Checked = True
        AOACB.Checked = True
        ' Start one scale unit (TimeSpanPerUnit ticks) before the project start.
        StartTimeDTP.Value = excelPlan.ExcelGanttRows.ProjectStartTime.AddTicks(-excelPlan.DateScaler.TimeSpanPerUnit)
        EndTimeDTP.Value = excelPlan.ExcelGanttRows.ProjectEndTime
        ' WriteDxffile maps the index back by adding 3, so the combo items must follow the
        ' TimeResolution values starting at 3. A background scale of 5 gives index 2, which is
        ' written out as 5 again.
        TimeUnitCB.SelectedIndex = CInt(excelPlan.DateScaler.BackGroundScale) - 3
        TableLineCPC.ReloadColors()
        TableLineCPC.SelectedColor = Drawing.Color.Gray
        TableLineWidthCB.SelectedItem = "2"
        ' The sheet time defaults to the owner's edit unit, and any other unit falls back to one
        ' day.
        Select Case excelPlan.EditTimeUnit
            Case TimeResolution.days
                SheetTimeCB.SelectedItem = "１日"
            Case TimeResolution.hours
                SheetTimeCB.SelectedItem = "１時間"
            Case TimeResolution.minutes
                SheetTimeCB.SelectedItem = "１分間"
            Case TimeResolution.seconds
                SheetTimeCB.SelectedItem = "１秒間"
            Case Else
                SheetTimeCB.SelectedItem = "１日"
        End Select
        ' Index 1 is "0.9".
        BarBiliCB.SelectedIndex = 1
        ' Set ProjectFileName before the form loads, or the default text becomes the file name.
        FileNameTextBox.Text = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) _
        + "\" + Path.GetFileNameWithoutExtension(_projectFilename) + ".dxf"
    End Sub

    Private Sub WriteDxffile()
        ' A new writer is built on each call, and every setting below is copied from the current
        ' controls before the final WriteDxffile call.
        Dim dxfFile As New DxfFileReadWrite(excelPlan, FileNameTextBox.Text)
        ' The writer gets this form's Graphics as its canvas.
        dxfFile.Canvas = CreateGraphics()
        dxfFile.AOAOut = AOACB.Checked
        dxfFile.GanttOut = GanttCB.Checked
        dxfFile.StartTime = StartTimeDTP.Value
        dxfFile.EndTime = EndTimeDTP.Value
        ' Convert.ToInt32 rounds a fractional value half to even, so 12.5 becomes 12.
        dxfFile.ColWidth = Convert.ToInt32(ColWidthNU.Value)
        dxfFile.DrawGanttSplitLine = DGSCB.Checked
        dxfFile.TimeUnit = CType(TimeUnitCB.SelectedIndex + 3, TimeResolution)
        ' The item text is parsed with the current culture, so "0.9" becomes 0.9 where the period
        ' is the decimal separator.
        dxfFile.GanttDrawingBili = CSng(BarBiliCB.SelectedItem)
        ' These strings must match the SheetTimeCB items exactly, full-width digits included; an
        ' unmatched item leaves SheetTime unchanged.
        Select Case SheetTimeCB.SelectedItem.ToString
            Case "１日"
                dxfFile.SheetTime = TimeResolution.days
            Case "１時間"
                dxfFile.SheetTime = TimeResolution.hours
            Case "１分間"
                dxfFile.SheetTime = TimeResolution.minutes
            Case "１秒間"
                dxfFile.SheetTime = TimeResolution.seconds
        End Select
        ' The radio buttons share one group, so at most one is checked; only CAD2004RB is visible.
        If CAD2004RB.Checked Then
            dxfFile.DxfVersion = DXF_VERSION.AC1018
        End If
        If CAD2007RB.Checked Then
            dxfFile.DxfVersion = DXF_VERSION.AC1021
        End If
        If CAD2010RB.Checked Then
            dxfFile.DxfVersion = DXF_VERSION.AC1024
        End If
        If CAD2013RB.Checked Then
            dxfFile.DxfVersion = DXF_VERSION.AC1027
        End If
        ' CADUNP runs 1 to 1000, giving 0.01 to 10; the default 20 gives 0.2.
        dxfFile.CADBili = CSng(Convert.ToInt32(CADUNP.Value) / 100.0)
        dxfFile.TableLineColor = TableLineCPC.SelectedColor
        ' The selected item text, such as the default "2", is converted to a whole line width.
        dxfFile.TableLineWidth = CInt(TableLineWidthCB.SelectedItem)
        dxfFile.WriteDxffile()
    End Sub

    ''' <summary>
    ''' OutBT has DialogResult OK, so a modal dialog closes after this handler unless the name is
    ''' empty.
    ''' </summary>
    Private Sub OKButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles OutBT.Click
        ' Only completely empty text is rejected; a name made only of spaces goes on to
        ' WriteDxffile.
        Select Case FileNameTextBox.Text
            Case ""
                MessageBox.Show("Cadファイルを保存するファイル名をバリデートしてクダサイ！", "ファイル名設定が必要です",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Resetting DialogResult to None keeps the dialog open so the user can enter a
                ' name.
                Me.DialogResult = DialogResult.None
            Case Else
                WriteDxffile()
                ' This message appears only after WriteDxffile returns; an exception thrown there
                ' skips it.
                MessageBox.Show("Cadファイル［" + FileNameTextBox.Text + "］が作成されました。", "実行完了", MessageBoxButtons.OK, MessageBoxIcon.None)
        End Select

    End Sub

    Private Sub FileNameButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileNameButton.Click
        Dim CadFileDlg As New SaveFileDialog()
        ' The save dialog opens in the folder and with the file name currently in the text box.
        CadFileDlg.InitialDirectory = Path.GetDirectoryName(FileNameTextBox.Text)
        CadFileDlg.FileName = Path.GetFileName(FileNameTextBox.Text)
        CadFileDlg.Filter =
            "Cadファイル(*.dxf)|*.dxf|すべてのファイル(*.*)|*.*"
        ' On cancel the text box keeps its previous path.
        If CadFileDlg.ShowDialog() = DialogResult.OK Then
            FileNameTextBox.Text = CadFileDlg.FileName
        End If

    End Sub

End Class
