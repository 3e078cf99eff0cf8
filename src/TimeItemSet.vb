''' <summary>
''' A dialog that edits one schedule item of the active plan: its name, code, type, bar layout,
''' completion, picture, dates, time limit and outgoing dependency links. Load copies the item's
''' values into the controls, and setobject fills the date and duration controls in the plan's edit
''' time unit. Relation rows are kept in RelationListView, whose column 3 holds a relation label and
''' column 4 a lag in hours. The selection, combo and text-box handlers keep those two columns in
''' step with RelationCB and YanshiTB. OKBt writes every control back into the same item object,
''' replaces its outgoing links from the rows, and asks the plan to write the item and possibly
''' recalculate.
''' </summary>
Public Class TimeItemSet
    ''' <summary>
    ''' The item being edited; OKBt_Click and setitembase assign to this object directly rather than
    ''' to a copy.
    ''' </summary>
    Dim TimeItem As TimeItem
    ''' <summary>
    ''' Set in Load from GetActiveExcelPlanDraw; setobject and every later handler read it, so it
    ''' must be assigned before setobject runs.
    ''' </summary>
    Dim planDraw As ExcelPlanDraw
    ''' <summary>
    ''' Tab index to open on; only values above zero change the starting tab.
    ''' </summary>
    Dim TabToSelect As Integer
    ''' <summary>
    ''' Last YanshiTB text accepted by the key filter, restored when a rejected key is released.
    ''' </summary>
    Dim endwithdot As String = ""
    ''' <summary>
    ''' Scratch row and cell array reused by every method that builds a ListView row.
    ''' </summary>
    Dim LVI As ListViewItem
    Dim sub1() As String
    ''' <summary>
    ''' Only stores the arguments; a Nothing item is caught later in Load rather than here.
    ''' </summary>
    Public Sub New(ByVal aTimeItem As TimeItem, ByVal whichtab As Integer)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.TimeItem = aTimeItem
        Me.TabToSelect = whichtab


    End Sub

    Private Sub TimeItemSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With no item there is nothing to show, so the form reports an error, closes and skips
        ' all further setup.
        If TimeItem Is Nothing Then
            MsgBox("出错，正在退出窗体！")
            Me.Close()
            Exit Sub
        End If
        ' At a licence level of 1 or below, the relation tab is labelled as not editable and its
        ' controls are disabled, so links can be viewed but not changed.
        If licright <= 1 Then
            Me.TabPage3.Text = Me.TabPage3.Text & "(试用版不可编辑)"
            Me.AddBT.Enabled = False
            Me.DELBT.Enabled = False
            Me.RelationCB.Enabled = False
            Me.YanshiTB.Enabled = False
            Me.RelationListView.Enabled = False

        End If
        If TabToSelect > 0 Then
            Me.TabControl1.SelectTab(TabToSelect)
        End If
        ' Fetched before setobject and the layout loop, which both dereference planDraw.
        Me.planDraw = GetActiveExcelPlanDraw()

        Me.NameTB.Text = Me.TimeItem.TimeItemName
        ' Int truncates, e.g. a period of 2.5 days of ticks shows 2; setobject overwrites this
        ' text with a value in the edit time unit.
        Me.TPText.Text = Int(TimeItem.TimeItemPeriod / TickPerDay)

        Me.CodeTB.Text = Me.TimeItem.TimeItemCode
        ' The four labels are added in the same order the Select below maps item types to; a type
        ' outside these four cases leaves nothing selected.
        Me.ItemTypeCM.Items.Add(AppInfo.StringResources.StringValue06)
        Me.ItemTypeCM.Items.Add(AppInfo.StringResources.StringValue07)
        Me.ItemTypeCM.Items.Add(AppInfo.StringResources.StringValue08)
        Me.ItemTypeCM.Items.Add(AppInfo.StringResources.StringValue09)
        Select Case Me.TimeItem.TimeItemType
            Case TimeItemTypeEnum.NormalTimeItem
                Me.ItemTypeCM.SelectedItem = AppInfo.StringResources.StringValue06
            Case TimeItemTypeEnum.Milestone_Start
                Me.ItemTypeCM.SelectedItem = AppInfo.StringResources.StringValue07
            Case TimeItemTypeEnum.Milestone_End
                Me.ItemTypeCM.SelectedItem = AppInfo.StringResources.StringValue08
            Case TimeItemTypeEnum.StoneTimeItem
                Me.ItemTypeCM.SelectedItem = AppInfo.StringResources.StringValue09
        End Select
        ' Offers every layout name known to the plan; the item's current layout is then selected
        ' by name, and no entry is chosen if the name is not in the list.
        For i As Integer = 0 To Me.planDraw.TimeItemLayouts.Count - 1
            Me.BarStyleComboBox.Items.Add(Me.planDraw.TimeItemLayouts(i)._name)
        Next
        Me.BarStyleComboBox.SelectedItem = Me.TimeItem.TimeItemLayoutName
        ' FinishPercentage is stored as a fraction, so 0.45 shows as 45; OKBt_Click divides by 100
        ' again.
        Me.PercentTB.Text = Me.TimeItem.FinishPercentage * 100
        ' Must run after planDraw is set, because it reads the edit time unit from it.
        setobject()

        Me.TimeItemPicture.Image = planDraw.GetItemPicture(Me.TimeItem)
        ' The image layout is kept as a plain index into ImageLayoutCB's items.
        Me.ImageLayoutCB.SelectedIndex = Me.TimeItem.ImageLayout

        '-----------添加依赖
        Dim alinks As ArrayList = Me.planDraw.ExcelGanttRows.TimeItemLinks.GetLinksFromStart(Me.TimeItem)
        ' Lists the item's existing outgoing links, one row per link, with the link style turned
        ' into the matching relation label.
        For x As Integer = 0 To alinks.Count - 1
            Dim xx As String
            Select Case CType(alinks(x), TimeItemRelation).TimeItemLinkStyle
                Case ExcelPlanModule.TimeItemLinkStyle.StartToStart
                    xx = AppInfo.StringResources.StringValue02
                Case ExcelPlanModule.TimeItemLinkStyle.StartToStop
                    xx = AppInfo.StringResources.StringValue03
                Case ExcelPlanModule.TimeItemLinkStyle.StopToStart
                    xx = AppInfo.StringResources.StringValue04
                Case ExcelPlanModule.TimeItemLinkStyle.StopToStop
                    xx = AppInfo.StringResources.StringValue05
            End Select
            ' Columns are key, code, name, relation label and lag; the lag is stored in ticks and
            ' shown in hours rounded to four places, so a Tag of 1.5 × TickPerHour shows 1.5.
            Me.sub1 = {CType(alinks(x), TimeItemRelation).Target.TimeItemKey, CType(alinks(x), TimeItemRelation).Target.TimeItemCode, CType(alinks(x), TimeItemRelation).Target.TimeItemName, xx, Math.Round(CType(alinks(x), TimeItemRelation).Tag / ExcelPlanModule.TickPerHour, 4).ToString}

            Me.LVI = New System.Windows.Forms.ListViewItem(Me.sub1)
            Me.RelationListView.Items.Add(Me.LVI)
        Next
        '----------添加依赖
        For DE As Integer = 0 To planDraw.ExcelGanttRows.Count - 1
            ' Only rows with TimeItemJibie of 0 are offered as link targets, and the edited item
            ' itself is excluded so it cannot link to itself.
            If planDraw.ExcelGanttRows.Item(DE).TimeItemJibie = 0 Then
                If planDraw.ExcelGanttRows.Item(DE) Is Me.TimeItem Then

                Else
                    Me.sub1 = {planDraw.ExcelGanttRows.Item(DE).TimeItemKey, planDraw.ExcelGanttRows.Item(DE).TimeItemCode, planDraw.ExcelGanttRows.Item(DE).TimeItemName}
                    Me.LVI = New System.Windows.Forms.ListViewItem(Me.sub1)
                    Me.ItemsListview.Items.Add(Me.LVI)
                End If
            End If
        Next
        ' Added in the same order as the link-style mapping used in Load and OKBt_Click.
        Me.RelationCB.Items.Add(AppInfo.StringResources.StringValue02)
        Me.RelationCB.Items.Add(AppInfo.StringResources.StringValue03)
        Me.RelationCB.Items.Add(AppInfo.StringResources.StringValue04)
        Me.RelationCB.Items.Add(AppInfo.StringResources.StringValue05)
    End Sub
    Private Sub setobject()
        ' Any failing statement is skipped and execution continues with the next one, so a value a
        ' control rejects leaves that control as it was instead of ending setup.
        On Error Resume Next
        ' The nine labels are added in the order used by the two index mappings below and in
        ' setitembase; adding or reordering one means changing all three.
        LimitedComboBox.Items.Add(AppInfo.StringResources.StringValue11)
        LimitedComboBox.Items.Add(AppInfo.StringResources.StringValue12)
        LimitedComboBox.Items.Add(AppInfo.StringResources.StringValue13)
        LimitedComboBox.Items.Add(AppInfo.StringResources.StringValue14)
        LimitedComboBox.Items.Add(AppInfo.StringResources.StringValue15)
        LimitedComboBox.Items.Add(AppInfo.StringResources.StringValue16)
        LimitedComboBox.Items.Add(AppInfo.StringResources.StringValue17)
        LimitedComboBox.Items.Add(AppInfo.StringResources.StringValue18)
        LimitedComboBox.Items.Add(AppInfo.StringResources.StringValue19)

        ' Custom format is required for CustomFormat to take effect on each picker.
        EstartDTP.Format = DateTimePickerFormat.Custom
        EendDTP.Format = DateTimePickerFormat.Custom
        ActualstartDTP.Format = DateTimePickerFormat.Custom
        ActualendDTP.Format = DateTimePickerFormat.Custom
        LimitedDateComboBox.Format = DateTimePickerFormat.Custom

        EstartDTP.CustomFormat = GetFormatString(planDraw.EditTimeUnit)
        EendDTP.CustomFormat = GetFormatString(planDraw.EditTimeUnit)
        ActualstartDTP.CustomFormat = GetFormatString(planDraw.EditTimeUnit)
        ActualendDTP.CustomFormat = GetFormatString(planDraw.EditTimeUnit)
        LimitedDateComboBox.CustomFormat = GetFormatString(planDraw.EditTimeUnit)

        EstartDTP.Value = Me.TimeItem.TimeItemEStarTime
        EendDTP.Value = Me.TimeItem.TimeItemEEndTime
        ActualstartDTP.Value = Me.TimeItem.TimeItemActualStarttime
        ActualendDTP.Value = Me.TimeItem.TimeItemActualEndtime
        Me.LSText.Text = Me.TimeItem.TimeItemLStarTime.ToString(GetFormatString(planDraw.EditTimeUnit))
        Me.LFText.Text = Me.TimeItem.TimeItemLEndTime.ToString(GetFormatString(planDraw.EditTimeUnit))
        ' Float and period ticks are converted to the edit unit and rounded with CInt, e.g. a
        ' period of 1.5 days shows 36 in hours; CInt rounds halves to even, so 2.5 days in day
        ' units shows 2.
        Select Case planDraw.EditTimeUnit
            Case TimeUnitEnum.天
                Me.FFloatText.Text = CInt(Me.TimeItem.TimeItemFFloat / TickPerDay)
                Me.TFloatText.Text = CInt(Me.TimeItem.TimeItemTFloat / TickPerDay)
                Me.TPText.Text = CInt(Me.TimeItem.TimeItemPeriod / TickPerDay)
                Me.FFLabel.Text = "天"
                Me.TFLabel.Text = "天"
                Me.TPLabel.Text = "天"
            Case TimeUnitEnum.小时
                Me.FFloatText.Text = CInt(Me.TimeItem.TimeItemFFloat / TickPerDay * 24)
                Me.TFloatText.Text = CInt(Me.TimeItem.TimeItemTFloat / TickPerDay * 24)
                Me.TPText.Text = CInt(Me.TimeItem.TimeItemPeriod / TickPerDay * 24)
                Me.FFLabel.Text = "小时"
                Me.TFLabel.Text = "小时"
                Me.TPLabel.Text = "小时"
            Case TimeUnitEnum.分钟
                Me.FFloatText.Text = CInt(Me.TimeItem.TimeItemFFloat / TickPerDay * 24 * 60)
                Me.TFloatText.Text = CInt(Me.TimeItem.TimeItemTFloat / TickPerDay * 24 * 60)
                Me.TPText.Text = CInt(Me.TimeItem.TimeItemPeriod / TickPerDay * 24 * 60)
                Me.FFLabel.Text = "分钟"
                Me.TFLabel.Text = "分钟"
                Me.TPLabel.Text = "分钟"
            Case TimeUnitEnum.秒
                Me.FFloatText.Text = CInt(Me.TimeItem.TimeItemFFloat / TickPerDay * 24 * 60 * 60)
                Me.TFloatText.Text = CInt(Me.TimeItem.TimeItemTFloat / TickPerDay * 24 * 60 * 60)
                Me.TPText.Text = CInt(Me.TimeItem.TimeItemPeriod / TickPerDay * 24 * 60 * 60)
                Me.FFLabel.Text = "秒"
                Me.TFLabel.Text = "秒"
                Me.TPLabel.Text = "秒"
        End Select
        ' Maps the stored limit type to the combo position that matches the label order added
        ' above.
        Select Case Me.TimeItem.TimeItemLimitType
            Case TimeItem.TimeLimitEnum.None
                Me.LimitedComboBox.SelectedIndex = 0
            Case TimeItem.TimeLimitEnum.Early
                Me.LimitedComboBox.SelectedIndex = 1
            Case TimeItem.TimeLimitEnum.Late
                Me.LimitedComboBox.SelectedIndex = 2
            Case TimeItem.TimeLimitEnum.MustStartAt
                Me.LimitedComboBox.SelectedIndex = 3
            Case TimeItem.TimeLimitEnum.MustFinishedAt
                Me.LimitedComboBox.SelectedIndex = 4
            Case TimeItem.TimeLimitEnum.MustStartBefore
                Me.LimitedComboBox.SelectedIndex = 5
            Case TimeItem.TimeLimitEnum.MustFinishedBefore
                Me.LimitedComboBox.SelectedIndex = 6
            Case TimeItem.TimeLimitEnum.NotEarlyStart
                Me.LimitedComboBox.SelectedIndex = 7
            Case TimeItem.TimeLimitEnum.NotEarlyFinished
                Me.LimitedComboBox.SelectedIndex = 8
        End Select
        ' The limit date is applied only when it lies strictly inside the picker's range; when
        ' there is no limit type, the picker shows the early start instead, as a ready default.
        If Me.TimeItem.LimitedTime < Me.LimitedDateComboBox.MaxDate And Me.TimeItem.LimitedTime > Me.LimitedDateComboBox.MinDate Then
            Me.LimitedDateComboBox.Value = Me.TimeItem.LimitedTime
            If Me.TimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.None Then
                Me.LimitedDateComboBox.Value = Me.TimeItem.TimeItemEStarTime
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the four pickers and the limit type and date back into the item; only OKBt_Click
    ''' calls it.
    ''' </summary>
    Private Sub setitembase()
        Me.TimeItem.TimeItemEStarTime = Me.EstartDTP.Value
        Me.TimeItem.TimeItemEEndTime = Me.EendDTP.Value
        Me.TimeItem.TimeItemActualStarttime = Me.ActualstartDTP.Value
        Me.TimeItem.TimeItemActualEndtime = Me.ActualendDTP.Value
        ' Reverse of the mapping in setobject; with no selection (index -1) the item's limit type
        ' is left unchanged.
        Select Case Me.LimitedComboBox.SelectedIndex
            Case 0
                Me.TimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.None
            Case 1
                Me.TimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.Early
            Case 2
                Me.TimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.Late
            Case 3
                Me.TimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.MustStartAt
            Case 4
                Me.TimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.MustFinishedAt
            Case 5
                Me.TimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.MustStartBefore
            Case 6
                Me.TimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.MustFinishedBefore
            Case 7
                Me.TimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.NotEarlyStart
            Case 8
                Me.TimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.NotEarlyFinished
        End Select
        ' The limit date is saved even when the limit type is None.
        Me.TimeItem.LimitedTime = Me.LimitedDateComboBox.Value

    End Sub

    Private Sub AddBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddBT.Click
        ' Shows the candidate list; a pick is made by double-click and the list hides again on
        ' double-click or loss of focus.
        Me.ItemsListview.Visible = True
    End Sub

    Private Sub DELBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DELBT.Click
        ' Only the first selected relation row is removed; the link itself changes only when OK
        ' rebuilds the links.
        If Me.RelationListView.SelectedItems Is Nothing Then Exit Sub
        If Me.RelationListView.SelectedItems.Count > 0 Then
            Me.RelationListView.SelectedItems(0).Remove()

        End If
    End Sub

    Private Sub PicButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicButton.Click
        Dim str_Path As String
        str_Path = ExcelPlanModule.GetImagePath
        Dim open As OpenFileDialog
        open = New OpenFileDialog
        open.InitialDirectory = str_Path
        ' Each description|pattern pair is one filter entry, with the last one matching any file.
        open.Filter = "*.bmp|*.bmp|*.gif|*.gif|*.jpg|*.jpg|*.jpeg|*.jpeg|*.ico|*.ico|*.png|*.png|*.bmp|*.bmp|*.tif|*.tif|*.wmf|*.wmf|*.*|*.*"
        If open.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim topic As System.IO.FileInfo
            topic = New System.IO.FileInfo(open.FileName)
            ' The file is read fully into memory and the image is decoded from that stream, so the
            ' file on disk is not used afterwards.
            Me.TimeItemPicture.Image = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(open.FileName)))
            ' Remembers the chosen folder under LastImagesPath.
            ExcelPlanModule.SetRegistValue("LastImagesPath", System.IO.Path.GetDirectoryName(open.FileName))
            ' A picture is kept only if the file is under 10000 bytes and its Base64 text is at
            ' most 32000 characters; otherwise it is disposed and cleared.
            If topic.Length < 10000 Then
                If ToBase64String(Me.TimeItemPicture.Image).Length > 32000 Then
                    MsgBox("图片太大，不能装入！")
                    Me.TimeItemPicture.Image.Dispose()
                    Me.TimeItemPicture.Image = Nothing
                Else

                End If
            Else
                MsgBox("图片太大，不能装入！")
                Me.TimeItemPicture.Image.Dispose()
                Me.TimeItemPicture.Image = Nothing
            End If

        Else
            Exit Sub
        End If

    End Sub

    Private Sub ClearBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearBT.Click
        ' Clears only the preview; the item's image becomes Nothing when OK copies the preview
        ' into it.
        Me.TimeItemPicture.Image = Nothing
    End Sub

    Private Sub ItemsListview_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemsListview.DoubleClick
        ' Hidden first so the list closes whatever the outcome of the pick.
        Me.ItemsListview.Visible = False
        Dim linkStyle As ExcelPlanModule.TimeItemLinkStyle
        If Me.ItemsListview.SelectedItems.Count > 0 Then
            ' A new row starts with the relation label mapped to StopToStart and a lag of 0; the
            ' user edits both afterwards through RelationCB and YanshiTB.
            Me.sub1 = {Me.ItemsListview.SelectedItems(0).SubItems(0).Text, Me.ItemsListview.SelectedItems(0).SubItems(1).Text, Me.ItemsListview.SelectedItems(0).SubItems(2).Text, AppInfo.StringResources.StringValue04, "0"}
            ' linkStyle has not been assigned here, so it holds its type's default value; the row
            ' is added only when TestRelation returns an empty string, and otherwise its text is
            ' shown to the user.
            Dim e1 As String = TestRelation(Me.sub1(0), linkStyle)
            If e1 = "" Then
                Me.LVI = New System.Windows.Forms.ListViewItem(Me.sub1)
                Me.RelationListView.Items.Add(Me.LVI)
            Else
                MsgBox(e1)

            End If
        End If

        Me.RlationRB1.Checked = True

    End Sub

    Private Sub ItemsListview_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemsListview.LostFocus
        Me.ItemsListview.Visible = False
    End Sub

    Private Sub ItemsListview_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemsListview.SelectedIndexChanged

    End Sub

    Private Sub YanshiTB_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles YanshiTB.KeyUp
        ' Accepts top-row digits (key codes 48 to 57), keypad digits, Backspace and Decimal; And
        ' binds tighter than Or, so each range test is grouped on its own.
        If e.KeyValue > 47 And e.KeyValue < 58 Or _
        e.KeyValue >= Keys.NumPad0 And e.KeyValue <= Keys.NumPad9 Or _
        e.KeyValue = Keys.Back Or e.KeyValue = Keys.Decimal Then
            ' On KeyUp the character is already in the box, so an accepted key records the new
            ' text and a rejected one restores the last recorded text.
            Me.endwithdot = Me.YanshiTB.Text
        Else
            Me.YanshiTB.Text = Me.endwithdot
            Me.YanshiTB.Focus()
        End If
    End Sub

    Private Sub YanshiTB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles YanshiTB.TextChanged
        If Me.RelationListView.SelectedItems.Count > 0 Then
            ' Writes the lag into column 4 of the selected row; this also fires when a row
            ' selection fills YanshiTB, which writes the same value back.
            Me.RelationListView.SelectedItems(0).SubItems(4).Text = Me.YanshiTB.Text
        End If
    End Sub

    Private Sub RelationCB_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RelationCB.SelectedValueChanged
        If Me.RelationListView.SelectedItems.Count > 0 Then
            ' Writes the chosen relation label into column 3 of the selected row; OKBt_Click turns
            ' this label back into a link style.
            Me.RelationListView.SelectedItems(0).SubItems(3).Text = Me.RelationCB.SelectedItem.ToString
        End If
    End Sub

    Private Sub RelationListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RelationListView.SelectedIndexChanged
        If Me.RelationListView.SelectedItems.Count > 0 Then
            ' Loads the selected row's relation and lag into the editors, which the two handlers
            ' above then keep in step with the row.
            Me.RelationCB.SelectedItem = Me.RelationListView.SelectedItems(0).SubItems(3).Text
            Me.YanshiTB.Text = Me.RelationListView.SelectedItems(0).SubItems(4).Text
        End If
    End Sub

    Private Sub OKBt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBt.Click
        Me.TimeItem.TimeItemName = Me.NameTB.Text
        Me.TimeItem.TimeItemCode = Me.CodeTB.Text
        ' A normal item and a stone item also call changeworkproperty with 0 and 1; the two
        ' milestone types make no such call.
        Select Case Me.ItemTypeCM.SelectedItem.ToString
            Case AppInfo.StringResources.StringValue06
                Me.TimeItem.TimeItemType = TimeItemTypeEnum.NormalTimeItem
                planDraw.changeworkproperty(0)
            Case AppInfo.StringResources.StringValue07
                Me.TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_Start
            Case AppInfo.StringResources.StringValue08
                Me.TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_End
            Case AppInfo.StringResources.StringValue09
                Me.TimeItem.TimeItemType = TimeItemTypeEnum.StoneTimeItem
                planDraw.changeworkproperty(1)
        End Select
        '工作性质列表

        Me.TimeItem.TimeItemLayoutName = Me.BarStyleComboBox.SelectedItem.ToString
        ' A trailing or embedded percent sign is removed, so 45% becomes 0.45; text that is not
        ' numeric leaves the stored percentage unchanged.
        Me.PercentTB.Text = Me.PercentTB.Text.Replace("%", "")
        If IsNumeric(Me.PercentTB.Text) Then
            Me.TimeItem.FinishPercentage = CSng(Me.PercentTB.Text) / 100
        End If
        Me.TimeItem.Image = Me.TimeItemPicture.Image
        Me.TimeItem.ImageLayout = Me.ImageLayoutCB.SelectedIndex

        ' Dates and the time limit are saved before the links are rebuilt and the item is written.
        setitembase()
        '---------添加依赖

        Me.planDraw.ExcelGanttRows.TimeItemLinks.DelLinksFromStart(Me.TimeItem)
        Dim link As TimeItemRelation
        Dim item As TimeItem
        For x As Integer = 0 To Me.RelationListView.Items.Count - 1
            If Me.RelationListView.Items(x).SubItems(0).Text IsNot Nothing Then
                ' Rows whose key no longer resolves to an item are skipped without notice.
                item = Me.planDraw.ExcelGanttRows.GetTimeItemFormKey(Me.RelationListView.Items(x).SubItems(0).Text)
                If item IsNot Nothing Then
                    link = Me.planDraw.ExcelGanttRows.TimeItemLinks.AddLink(Me.TimeItem, item)
                    ' A label matching none of the four leaves the style that AddLink gave the
                    ' link.
                    Select Case Me.RelationListView.Items(x).SubItems(3).Text
                        Case AppInfo.StringResources.StringValue02
                            link.TimeItemLinkStyle = ExcelPlanModule.TimeItemLinkStyle.StartToStart
                        Case AppInfo.StringResources.StringValue03
                            link.TimeItemLinkStyle = ExcelPlanModule.TimeItemLinkStyle.StartToStop
                        Case AppInfo.StringResources.StringValue04
                            link.TimeItemLinkStyle = ExcelPlanModule.TimeItemLinkStyle.StopToStart
                        Case AppInfo.StringResources.StringValue05
                            link.TimeItemLinkStyle = ExcelPlanModule.TimeItemLinkStyle.StopToStop
                    End Select
                    If IsNumeric(Me.RelationListView.Items(x).SubItems(4).Text) Then
                        ' The lag is converted from hours back to ticks, e.g. 2.25 becomes 2.25 ×
                        ' TickPerHour; text that is not numeric gives a lag of 0.
                        link.Tag = CSng(Me.RelationListView.Items(x).SubItems(4).Text) * ExcelPlanModule.TickPerHour
                    Else
                        link.Tag = 0
                    End If
                End If
            End If
        Next
        ' The item is written before any recalculation, which happens only when _caculatestyle is
        ' 1.
        Me.planDraw.WriteItem(Me.TimeItem)
        If planDraw._caculatestyle = 1 Then
            Me.planDraw.ReCaculateAll()
        End If
        ' The form is disposed directly, which also closes it, without setting a DialogResult.
        Me.Dispose()
    End Sub

    Private Sub ItemTypeCM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemTypeCM.SelectedIndexChanged

    End Sub

    Private Sub RelationCB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RelationCB.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' 测试添加依赖是否有效,返回""为有效，其它为不能的原因
    ''' </summary>
    Private Function TestRelation(ByVal targetkey As String, ByVal style As ExcelPlanModule.TimeItemLinkStyle) As String
        If targetkey Is Nothing = False Then
            ' A missing key, or one that matches no item, returns KeyNotExists; otherwise the
            ' message from ValidateLink for the edited item, the target and the given style is
            ' returned.
            Dim item2 As TimeItem = Me.planDraw.ExcelGanttRows.GetTimeItemFormKey(targetkey)
            If item2 Is Nothing = False Then
                Dim link As TimeItemRelation
                link = New TimeItemRelation(Me.planDraw.ExcelGanttRows.TimeItemLinks, Me.TimeItem, item2, style)
                Dim a As String = Me.planDraw.ExcelGanttRows.TimeItemLinks.ValidateLink(Me.TimeItem, item2, style)
                Return a
            Else
                Return "KeyNotExists"
            End If
        Else

            Return "KeyNotExists"
        End If

    End Function
End Class
