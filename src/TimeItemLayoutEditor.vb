''' <summary>
''' A dialog that edits one TimeItemLayout in place: the Load handler copies the layout's fields
''' into the controls, and SaveLayout, run only from Button1, copies them back, so closing without
''' Button1 leaves the layout unchanged. Combo positions stand for enum values, and the same
''' index-to-value table is used in both directions. A ListView grid of numbered rows holds the
''' layout's text entries. Three combo boxes are placed over the cells of the selected row, and
''' their choices are written straight into that row. The chosen image is loaded from disk and kept
''' only if it passes two size limits.
''' </summary>
Public Class TimeItemLayoutEditor

    Private _timeItemLayout As TimeItemLayout
    Private _excelPlanDraw As ExcelPlanDraw


    Public Sub New()
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The layout is kept by reference and edited directly. The Load handler reads _timeItemLayout
    ''' without checking for Nothing, so the form needs this constructor rather than the
    ''' parameterless one.
    ''' </summary>
    Public Sub New(atimeitemlayout As TimeItemLayout)
        _timeItemLayout = atimeitemlayout

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
    End Sub

    Private Sub TimeItemLayoutEditor_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Each ReloadX call below fills a combo before a selection is set on it, because a
        ' selection can only match items that already exist.
        NameTextBox.Text = _timeItemLayout._name

        Call InitComboItems()
        GanttBarCB.ReloadShapes()

        ' The index order here must match the Select in SaveLayout, or a style would change each
        ' time the layout is opened and saved. A style with no Case leaves the combo unselected.
        Select Case _timeItemLayout._timeItemStyle
            Case TimeItemStyle.Square : GanttBarCB.SelectedIndex = 0
            Case TimeItemStyle.Span : GanttBarCB.SelectedIndex = 1
            Case TimeItemStyle.SpanWithTimeInPoint : GanttBarCB.SelectedIndex = 2
            Case TimeItemStyle.TriangleSquare : GanttBarCB.SelectedIndex = 3
            Case TimeItemStyle.LineWEnd : GanttBarCB.SelectedIndex = 4
            Case TimeItemStyle.Romb : GanttBarCB.SelectedIndex = 5
            Case TimeItemStyle.Image : GanttBarCB.SelectedIndex = 6
            Case TimeItemStyle.User : GanttBarCB.SelectedIndex = 7
        End Select
        GanttFloatBarCB.ReloadShapes()
        Select Case _timeItemLayout._TimeItemFloatStyle
            Case TimeItemStyle.Square : GanttFloatBarCB.SelectedIndex = 0
            Case TimeItemStyle.Span : GanttFloatBarCB.SelectedIndex = 1
            Case TimeItemStyle.SpanWithTimeInPoint : GanttFloatBarCB.SelectedIndex = 2
            Case TimeItemStyle.TriangleSquare : GanttFloatBarCB.SelectedIndex = 3
            Case TimeItemStyle.LineWEnd : GanttFloatBarCB.SelectedIndex = 4
            Case TimeItemStyle.Romb : GanttFloatBarCB.SelectedIndex = 5
            Case TimeItemStyle.Image : GanttFloatBarCB.SelectedIndex = 6
            Case TimeItemStyle.User : GanttFloatBarCB.SelectedIndex = 7
        End Select
        DrawFloatCheck.Checked = _timeItemLayout._TimeItemFloatUse

        BottomInsetNumeric.Value = _timeItemLayout._bottomInset
        TopInsetNumeric.Value = _timeItemLayout._topInset

        FixHeightCheck.Checked = _timeItemLayout._FixedHeightUse
        FixHightNumeric.Value = _timeItemLayout._FixedHeight
        FixLengthCheck.Checked = _timeItemLayout._fixedSizeUse
        FixLengthNumeric.Value = _timeItemLayout._fixedSize

        BackgroundColorComb.ReloadColors()
        ' ColorToKnownColor's result is what the combo selects. SaveLayout later stores
        ' SelectedColor back, so the layout ends up holding whatever the combo returns.
        BackgroundColorComb.SelectedColor = ColorToKnownColor(_timeItemLayout._color)

        frameColorComb.ReloadColors()
        frameColorComb.SelectedColor = ColorToKnownColor(_timeItemLayout._frameColor)

        gradientColorComb.ReloadColors()
        gradientColorComb.SelectedColor = ColorToKnownColor(_timeItemLayout._gradientColor)

        shadowCheck.Checked = _timeItemLayout._shadow
        shadowColorComb.ReloadColors()
        shadowColorComb.SelectedColor = ColorToKnownColor(_timeItemLayout._shadowColor)

        ' BrushKindComb's items come from InitComboItems, which already ran. Index 0–4 follow the
        ' order the strings were added there.
        Select Case _timeItemLayout._brushKind
            Case BrushKind.Solid : BrushKindComb.SelectedIndex = 0
            Case BrushKind.GradientHorizontal : BrushKindComb.SelectedIndex = 1
            Case BrushKind.GradientVertical : BrushKindComb.SelectedIndex = 2
            Case BrushKind.GradientDiagonal : BrushKindComb.SelectedIndex = 3
            Case BrushKind.HatchBrush : BrushKindComb.SelectedIndex = 4
        End Select
        HatchStyleCB.ReloadHatchStyles()
        HatchStyleCB.SelectedHatchStyle = _timeItemLayout._hatchStyle

        PercentCheck.Checked = _timeItemLayout._IsDrawPercent
        PercentColorCombo.ReloadColors()
        PercentColorCombo.SelectedColor = ColorToKnownColor(_timeItemLayout._PercentColor)
        ' PercentComboBox holds the strings "1" to "20", so a width of 5 selects "5". A width
        ' outside 1–20 matches nothing and leaves the combo empty.
        PercentComboBox.SelectedItem = _timeItemLayout._PercentWidth.ToString

        ImageLayoutCB.SelectedIndex = _timeItemLayout.ImageLayout
        ' Zero means unchecked and any other value means checked. SaveLayout writes back only 0 or
        ' 1, so a stored 2 becomes 1 after a save.
        If _timeItemLayout.WhichImageUse = 0 Then
            UseTimeItemImage.Checked = False
        Else
            UseTimeItemImage.Checked = True
        End If
        ' The layout's image object is shown as it is. PicButton_Click relies on this identity so
        ' that it does not dispose the layout's own image.
        If _timeItemLayout._imageIndex IsNot Nothing Then
            TimeItemPicture.Image = _timeItemLayout._imageIndex
        End If

        ' Any failure while getting the active drawing or its names is swallowed. ExcelDrawCB then
        ' stays empty, and if the first call threw, _excelPlanDraw stays Nothing, which skips
        ' filling WZPositionCB below.
        Try
            _excelPlanDraw = ExcelPlanModule.GetActiveExcelPlanDraw
            Dim drawingNames As String() = ExcelPlanModule.GetExcelDrawingName(_excelPlanDraw)
            ExcelDrawCB.Items.AddRange(drawingNames)
            ExcelDrawCB.SelectedItem = _timeItemLayout.ExcelDrawingName
        Catch ex As Exception

        End Try

        Dim rowNumber As Integer
        ' Ten blank rows are created, each with the 1-based row number in column 0 and three empty
        ' sub-item cells. The layout texts are then copied into these rows.
        For rowNumber = 1 To 10
            Dim cellValues As String() = New String(3) {}
            cellValues(0) = rowNumber.ToString
            cellValues(1) = ""
            cellValues(2) = ""
            cellValues(3) = ""
            Dim rowTexts As String() = cellValues

            ItemsListview.Items.Add(New ListViewItem(rowTexts))
        Next

        Dim layoutIndex As Integer
        If _excelPlanDraw IsNot Nothing Then
            For layoutIndex = 0 To _excelPlanDraw.TimeItemTextLayouts.Count - 1
                WZPositionCB.Items.Add(_excelPlanDraw.TimeItemTextLayouts(layoutIndex).Name)
            Next
        End If

        Dim textIndex As Integer
        ' The upper bound is capped by the ten rows just created, so only the first ten layout
        ' texts are shown. An empty LayoutTexts gives a bound of -1, and the loop does not run.
        For textIndex = 0 To Math.Min(_timeItemLayout.LayoutTexts.Count - 1, ItemsListview.Items.Count - 1)
            Dim textValues As String() = New String(2) {}
            textValues(0) = _timeItemLayout.LayoutTexts(textIndex).TimeItemTextLayoutName
            textValues(1) = _timeItemLayout.LayoutTexts(textIndex).Text
            ' The third column holds the marker "启用" or "禁用". SaveLayout reads it back by
            ' comparing with "启用".
            textValues(2) = IIf(_timeItemLayout.LayoutTexts(textIndex).IsUsedColFormat, "启用", "禁用")

            Dim subItemTexts As String() = textValues

            For col = 1 To 3
                ItemsListview.Items(textIndex).SubItems(col).Text = subItemTexts(col - 1)
            Next
        Next

    End Sub

    ''' <summary>
    ''' It must run before the Load handler selects BrushKindComb and PercentComboBox items, since
    ''' both are matched against what is added here.
    ''' </summary>
    Private Sub InitComboItems()
        BrushKindComb.Items.Add("实心")
        BrushKindComb.Items.Add("横向渐变")
        BrushKindComb.Items.Add("垂直渐变")
        BrushKindComb.Items.Add("对角渐变")
        BrushKindComb.Items.Add("阵列")

        Dim percentWidth As Integer
        For percentWidth = 1 To 20
            PercentComboBox.Items.Add(percentWidth.ToString)
        Next
    End Sub

    ''' <summary>
    ''' All fields are overwritten from the controls. The text entries are then rebuilt from the
    ''' grid, not merged with what was there.
    ''' </summary>
    Private Sub SaveLayout()
        Select Case GanttBarCB.SelectedIndex
            Case 0 : _timeItemLayout._timeItemStyle = TimeItemStyle.Square
            Case 1 : _timeItemLayout._timeItemStyle = TimeItemStyle.Span
            Case 2 : _timeItemLayout._timeItemStyle = TimeItemStyle.SpanWithTimeInPoint
            Case 3 : _timeItemLayout._timeItemStyle = TimeItemStyle.TriangleSquare
            Case 4 : _timeItemLayout._timeItemStyle = TimeItemStyle.LineWEnd
            Case 5 : _timeItemLayout._timeItemStyle = TimeItemStyle.Romb
            Case 6 : _timeItemLayout._timeItemStyle = TimeItemStyle.Image
            Case 7 : _timeItemLayout._timeItemStyle = TimeItemStyle.User
        End Select
        Select Case GanttFloatBarCB.SelectedIndex
            Case 0 : _timeItemLayout._TimeItemFloatStyle = TimeItemStyle.Square
            Case 1 : _timeItemLayout._TimeItemFloatStyle = TimeItemStyle.Span
            Case 2 : _timeItemLayout._TimeItemFloatStyle = TimeItemStyle.SpanWithTimeInPoint
            Case 3 : _timeItemLayout._TimeItemFloatStyle = TimeItemStyle.TriangleSquare
            Case 4 : _timeItemLayout._TimeItemFloatStyle = TimeItemStyle.LineWEnd
            Case 5 : _timeItemLayout._TimeItemFloatStyle = TimeItemStyle.Romb
            Case 6 : _timeItemLayout._TimeItemFloatStyle = TimeItemStyle.Image
            Case 7 : _timeItemLayout._TimeItemFloatStyle = TimeItemStyle.User
        End Select
        _timeItemLayout._TimeItemFloatUse = DrawFloatCheck.Checked

        _timeItemLayout._bottomInset = BottomInsetNumeric.Value
        _timeItemLayout._topInset = TopInsetNumeric.Value

        _timeItemLayout._FixedHeightUse = FixHeightCheck.Checked
        _timeItemLayout._FixedHeight = FixHightNumeric.Value
        _timeItemLayout._fixedSizeUse = FixLengthCheck.Checked
        _timeItemLayout._fixedSize = FixLengthNumeric.Value
        _timeItemLayout._color = BackgroundColorComb.SelectedColor
        _timeItemLayout._frameColor = frameColorComb.SelectedColor
        _timeItemLayout._gradientColor = gradientColorComb.SelectedColor
        _timeItemLayout._shadow = shadowCheck.Checked
        _timeItemLayout._shadowColor = shadowColorComb.SelectedColor

        Select Case BrushKindComb.SelectedIndex
            Case 0 : _timeItemLayout._brushKind = BrushKind.Solid
            Case 1 : _timeItemLayout._brushKind = BrushKind.GradientHorizontal
            Case 2 : _timeItemLayout._brushKind = BrushKind.GradientVertical
            Case 3 : _timeItemLayout._brushKind = BrushKind.GradientDiagonal
            Case 4 : _timeItemLayout._brushKind = BrushKind.HatchBrush
        End Select
        _timeItemLayout._hatchStyle = HatchStyleCB.SelectedHatchStyle
        _timeItemLayout._IsDrawPercent = PercentCheck.Checked
        _timeItemLayout._PercentColor = PercentColorCombo.SelectedColor
        ' SelectedItem is one of the "1"–"20" strings and is assigned to the width field as it is.
        _timeItemLayout._PercentWidth = PercentComboBox.SelectedItem
        _timeItemLayout.ImageLayout = ImageLayoutCB.SelectedIndex
        If Not UseTimeItemImage.Checked Then
            _timeItemLayout.WhichImageUse = 0
        Else
            _timeItemLayout.WhichImageUse = 1
        End If
        ' Whatever the picture box holds, including Nothing after ClearBT or a rejected file,
        ' becomes the layout's image.
        _timeItemLayout._imageIndex = TimeItemPicture.Image

        _timeItemLayout.ExcelDrawingName = ExcelDrawCB.SelectedItem

        ' Clearing first means rows deleted or blanked in the grid disappear from the layout on
        ' save.
        _timeItemLayout.LayoutTexts.Clear()

        Dim layoutText As TimeItemText
        Dim rowIndex As Integer
        For rowIndex = 0 To ItemsListview.Items.Count - 1
            ' A row is saved only when both the position and content cells are non-empty. Blank
            ' rows are skipped, so the list closes up: if only rows 1 and 3 are filled, two
            ' entries are saved, and they show in rows 1 and 2 on the next load.
            If Not (ItemsListview.Items(rowIndex).SubItems(1).Text = "") And Not (ItemsListview.Items(rowIndex).SubItems(2).Text = "") Then
                layoutText = New TimeItemText()
                ' The new entry is added before its fields are set. It is the same object, so the
                ' assignments below still reach the stored entry.
                _timeItemLayout.LayoutTexts.Add(layoutText)
                layoutText.TimeItemTextLayoutName = ItemsListview.Items(rowIndex).SubItems(1).Text
                layoutText.Text = ItemsListview.Items(rowIndex).SubItems(2).Text
                ' Only the exact marker "启用" enables the column format. A blank or any other text
                ' saves as False.
                layoutText.IsUsedColFormat = IIf(ItemsListview.Items(rowIndex).SubItems(3).Text = "启用", True, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' This is the only handler that commits the edits into the layout object.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Call SaveLayout()
    End Sub


    Private Sub PicButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicButton.Click
        Dim imagePath As String = ExcelPlanModule.GetImagePath()
        Dim openDialog As OpenFileDialog

        openDialog = New OpenFileDialog()
        openDialog.InitialDirectory = imagePath
        openDialog.Filter = "图像文件(*.png;*.bmp;*.jpg;*.gif)|*.png;*.bmp;*.jpg;*.gif|所有文件(*.*)|*.*||"
        ' Cancelling the dialog leaves the current picture untouched.
        If openDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim imageFile As System.IO.FileInfo = New System.IO.FileInfo(openDialog.FileName)

            Dim previousImage As Image = TimeItemPicture.Image
            Dim loadedImage As Image = Image.FromFile(openDialog.FileName)
            TimeItemPicture.Image = loadedImage
            ' The replaced image is disposed unless it is the layout's stored image, which the
            ' layout still references until a save replaces it.
            If previousImage IsNot Nothing AndAlso previousImage IsNot _timeItemLayout._imageIndex Then
                previousImage.Dispose()
            End If
            ' The folder is remembered for the next dialog even when the size checks below then
            ' reject the file.
            ExcelPlanModule.SetRegistValue("ImagePath", System.IO.Path.GetDirectoryName(openDialog.FileName))
            ' Two limits apply: the file must be under 10000 bytes, and its ToBase64String form
            ' must be at most 32000 characters. For example, a 12,000-byte file fails the first
            ' check. A 9,000-byte file whose encoded form is 33,000 characters fails the second.
            If imageFile.Length < 10000 Then
                If ExcelPlanModule.ToBase64String(TimeItemPicture.Image).Length > 32000 Then
                    MsgBox("强制禁用一张存储后长度为超过32000的图片.请减少颜色或图片尺寸")
                    TimeItemPicture.Image = Nothing
                    loadedImage.Dispose()
                    Return
                End If
            Else
                MsgBox("强制禁用一张原文件长度超过10K的图片")
                TimeItemPicture.Image = Nothing
                loadedImage.Dispose()
                Return
            End If
        End If
    End Sub

    Private Sub ClearBT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearBT.Click
        ' The picture box is only emptied here. The layout's image is replaced by Nothing only
        ' when SaveLayout runs.
        TimeItemPicture.Image = Nothing
    End Sub

    ''' <summary>
    ''' The row is blanked rather than removed, so the numbering stays continuous and SaveLayout
    ''' skips the row.
    ''' </summary>
    Private Sub DELBT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DELBT.Click
        If ItemsListview.SelectedItems.Count = 0 Then
            Return
        End If
        Dim clearValues As String() = New String(3) {}
        ' The renumbering uses the row's 0-based index plus one, matching how the rows were first
        ' numbered.
        clearValues(0) = (ItemsListview.SelectedItems.Item(0).Index + 1).ToString()
        clearValues(1) = ""
        clearValues(2) = ""
        clearValues(3) = ""
        Dim rowTexts As String() = clearValues
        Dim col As Integer
        For col = 0 To rowTexts.Length - 1
            ItemsListview.SelectedItems.Item(0).SubItems(col).Text = rowTexts(col)
        Next
        ' The overlay combos are hidden because they would otherwise still show the deleted row's
        ' old values.
        Me.WZPositionCB.Visible = False
        Me.WZContentCB.Visible = False
        Me.WZUsedColCB.Visible = False
    End Sub

    ''' <summary>
    ''' Each combo is moved onto the bounds of its cell in the first selected row, column 1 to 3, so
    ''' it appears to edit that cell. With nothing selected, the combos keep their last position and
    ''' visibility.
    ''' </summary>
    Private Sub ItemsListview_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ItemsListview.SelectedIndexChanged
        If ItemsListview.SelectedItems.Count = 0 Then
        Else
            WZPositionCB.Top = ItemsListview.SelectedItems.Item(0).SubItems(1).Bounds.Top
            WZPositionCB.Left = ItemsListview.SelectedItems.Item(0).SubItems(1).Bounds.Left
            WZPositionCB.Width = ItemsListview.SelectedItems.Item(0).SubItems(1).Bounds.Width
            ' Setting SelectedItem raises the combo's own SelectedIndexChanged handler, which
            ' writes the value back into this same cell.
            WZPositionCB.SelectedItem = ItemsListview.SelectedItems.Item(0).SubItems(1).Text
            If ItemsListview.SelectedItems.Item(0).SubItems(1).Text = "" Then
                ' A blank cell clears the combo's selection, so the combo does not keep showing
                ' the previous row's choice.
                WZPositionCB.SelectedItem = Nothing
            End If

            WZContentCB.Top = ItemsListview.SelectedItems.Item(0).SubItems(2).Bounds.Top
            WZContentCB.Left = ItemsListview.SelectedItems.Item(0).SubItems(2).Bounds.Left
            WZContentCB.Width = ItemsListview.SelectedItems.Item(0).SubItems(2).Bounds.Width
            WZContentCB.SelectedItem = ItemsListview.SelectedItems.Item(0).SubItems(2).Text
            If ItemsListview.SelectedItems.Item(0).SubItems(2).Text = "" Then
                WZContentCB.SelectedItem = Nothing
            End If

            WZUsedColCB.Top = ItemsListview.SelectedItems.Item(0).SubItems(3).Bounds.Top
            WZUsedColCB.Left = ItemsListview.SelectedItems.Item(0).SubItems(3).Bounds.Left
            WZUsedColCB.Width = ItemsListview.SelectedItems.Item(0).SubItems(3).Bounds.Width
            WZUsedColCB.SelectedItem = ItemsListview.SelectedItems.Item(0).SubItems(3).Text
            If ItemsListview.SelectedItems.Item(0).SubItems(3).Text = "" Then
                WZUsedColCB.SelectedItem = Nothing
            End If
            Me.WZPositionCB.Visible = True
            Me.WZContentCB.Visible = True
            Me.WZUsedColCB.Visible = True
        End If
    End Sub

    Private Sub WZPositionCB_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles WZPositionCB.SelectedIndexChanged
        ' This assumes a row is selected. The combos become visible only after a row has been
        ' selected.
        ItemsListview.SelectedItems.Item(0).SubItems(1).Text = WZPositionCB.SelectedItem
    End Sub

    Private Sub WZContentCB_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles WZContentCB.SelectedIndexChanged
        ItemsListview.SelectedItems.Item(0).SubItems(2).Text = WZContentCB.SelectedItem
    End Sub

    Private Sub WZUsedColCB_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles WZUsedColCB.SelectedIndexChanged
        ItemsListview.SelectedItems.Item(0).SubItems(3).Text = WZUsedColCB.SelectedItem
    End Sub

    Private Sub AddBT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddBT.Click
        Dim newValues As String() = New String(3) {}
        ' The new row is numbered one past the current count, so after the ten initial rows it
        ' becomes 11. SaveLayout saves it only once its position and content cells are filled.
        newValues(0) = (ItemsListview.Items.Count + 1).ToString()
        newValues(1) = ""
        newValues(2) = ""
        newValues(3) = ""
        Dim rowTexts As String() = newValues
        ItemsListview.Items.Add(New ListViewItem(rowTexts))
    End Sub

End Class
