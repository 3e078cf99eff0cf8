' Copies this form's control values into the plan's six time-item style slots (indexes 0 to 5) and
' its ItemPointStyle, and rebuilds slot 0's layout texts from the rows of ItemsListview. The
' select and clear buttons load or remove background images in per-style picture boxes. A
' list-view editor places three combo boxes over the selected row's cells, and their change
' handlers write each choice back into that row's text. The plan only sees the rows and images
' when ApplyLineStyles runs, because that method reads the controls' current state and nothing
' else.
Imports System.Drawing.Drawing2D
Partial Public Class AOALinesStyle
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With On Error Resume Next, a statement that throws is skipped and the assignments after it
    ''' still run. A failed conversion, such as a font size that cannot become a number, leaves that
    ''' one property at its previous value and gives no message. The plan can therefore end up only
    ''' partly updated.
    ''' </summary>
    Private Sub ApplyLineStyles()
        On Error Resume Next
        ' Slot 0 takes the A controls. Line type, brush kind and image layout are stored as the
        ' combo boxes' raw SelectedIndex values, so the order of items in each combo must match
        ' the numbering the drawing code expects.
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).LineType = ALineTypeCB.SelectedIndex
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).LineWidth = ALineUD.Value
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).LineStyle = ALineStyleCB.Selectedline
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).LineColor = ALineColorPickerCB.SelectedColor
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).ShapeName = AShapeNameCB.SelectedItem
        ' The show-name flag is stored on the plan, not on the style slot. Slots 0 to 3 each have
        ' their own such plan property.
        _excelPlanDraw.AOAPlan.ALineWriteName = AShowName.Checked
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).TextFontColor = ALineFontColor.SelectedColor
        ' This one variable is reused by all five font-style Select blocks below. If a
        ' SelectedIndex is outside 0 to 4 (for example -1 when nothing is selected), no case
        ' matches and the variable keeps its last value. For example, with ALineFontStyle at 1 and
        ' DLineFontStyle at -1, slot 1 also gets Bold.
        Dim style As System.Drawing.FontStyle
        Select Case ALineFontStyle.SelectedIndex
            Case 0
                style = FontStyle.Regular
            Case 1
                style = FontStyle.Bold
            Case 2
                style = FontStyle.Italic
            Case 3
                style = FontStyle.Underline
            Case 4
                style = FontStyle.Strikeout
        End Select
        ' The font size comes from the combo's SelectedItem through implicit conversion. If
        ' nothing is selected, the conversion fails and, because of On Error Resume Next, TextFont
        ' keeps its old font.
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).TextFont = New System.Drawing.Font(ALineFontName.SelectFontName, ALineFontSize.SelectedItem, style)
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).IsUseBackGrand = ALBackGrandCB.Checked
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).BackgrandStyle = ALBrushKindComb.SelectedIndex
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).BackgrandHeight = ALBGNUDHeignt.Value
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).BackgrandColor = ALBackgroundColorComb.SelectedColor
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).BackgrandHatch = ALHatchStyleCB.SelectedHatchStyle
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).ImageLayout = ALImageLayoutCB.SelectedIndex
        ' The style slot receives the same Image object that the picture box shows, not a copy.
        ' ChooseBackgroundImage relies on this shared reference when it decides whether it may
        ' dispose a replaced image.
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).BackImage = ALBGPicture.Image


        ' Slot 1 takes line, shape, name and font settings but no background fields in this
        ' method.
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(1).LineType = DLineTypeCB.SelectedIndex
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(1).LineWidth = DLineUD.Value
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(1).LineStyle = DLineStyleCB.Selectedline
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(1).LineColor = DColorPickerCB.SelectedColor
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(1).ShapeName = DShapeNameCB.SelectedItem
        _excelPlanDraw.AOAPlan.DLineWriteName = DShowName.Checked
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(1).TextFontColor = DLineFontColor.SelectedColor
        Select Case DLineFontStyle.SelectedIndex
            Case 0
                style = FontStyle.Regular
            Case 1
                style = FontStyle.Bold
            Case 2
                style = FontStyle.Italic
            Case 3
                style = FontStyle.Underline
            Case 4
                style = FontStyle.Strikeout
        End Select
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(1).TextFont = New System.Drawing.Font(DLineFontName.SelectFontName, DLineFontSize.SelectedItem, style)


        ' Slot 2 follows the same pattern as slot 0, using the T and TL controls.
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).LineType = TLineTypeCB.SelectedIndex
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).LineWidth = TLineUD.Value
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).LineStyle = TLineStyleCB.Selectedline
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).LineColor = TColorPickerCB.SelectedColor
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).ShapeName = TShapeNameCB.SelectedItem
        _excelPlanDraw.AOAPlan.TLineWriteName = TShowName.Checked
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).TextFontColor = TLineFontColor.SelectedColor
        Select Case TLineFontStyle.SelectedIndex
            Case 0
                style = FontStyle.Regular
            Case 1
                style = FontStyle.Bold
            Case 2
                style = FontStyle.Italic
            Case 3
                style = FontStyle.Underline
            Case 4
                style = FontStyle.Strikeout
        End Select
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).TextFont = New System.Drawing.Font(TLineFontName.SelectFontName, TLineFontSize.SelectedItem, style)
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).IsUseBackGrand = TLBackGrandCB.Checked
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).BackgrandStyle = TLBrushKindComb.SelectedIndex
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).BackgrandHeight = TLBGNUDHeignt.Value
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).BackgrandColor = TLBackgroundColorComb.SelectedColor
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).BackgrandHatch = TLHatchStyleCB.SelectedHatchStyle
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).ImageLayout = TLImageLayoutCB.SelectedIndex
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(2).BackImage = TLBGPicture.Image

        ' Slot 3 follows the same pattern again with the K and kL controls.
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).LineType = KLineTypeCB.SelectedIndex
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).LineWidth = KLineUD.Value
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).LineStyle = KLineStyleCB.Selectedline
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).LineColor = KColorPickerCB.SelectedColor
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).ShapeName = KShapeNameCB.SelectedItem
        _excelPlanDraw.AOAPlan.KLineWriteName = KShowName.Checked
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).TextFontColor = KLineFontColor.SelectedColor
        Select Case KLineFontStyle.SelectedIndex
            Case 0
                style = FontStyle.Regular
            Case 1
                style = FontStyle.Bold
            Case 2
                style = FontStyle.Italic
            Case 3
                style = FontStyle.Underline
            Case 4
                style = FontStyle.Strikeout
        End Select
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).TextFont = New System.Drawing.Font(KLineFontName.SelectFontName, KLineFontSize.SelectedItem, style)
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).IsUseBackGrand = kLBackGrandCB.Checked
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).BackgrandStyle = kLBrushKindComb.SelectedIndex
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).BackgrandHeight = kLBGNUDHeignt.Value
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).BackgrandColor = kLBackgroundColorComb.SelectedColor
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).BackgrandHatch = kLHatchStyleCB.SelectedHatchStyle
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).ImageLayout = kLImageLayoutCB.SelectedIndex
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(3).BackImage = kLBGPicture.Image

        ' Slot 4 receives only width, dash style and color; no type, shape, font or background is
        ' set for it here.
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(4).LineWidth = QLineUD.Value
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(4).LineStyle = QLineStyleCB.Selectedline
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(4).LineColor = QColorPickerCB.SelectedColor


        ' Slot 5 gets line and background settings but no font or show-name flag.
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(5).LineType = FLineTypeCB.SelectedIndex
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(5).LineWidth = FLineUD.Value
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(5).LineStyle = FLineStyleCB.Selectedline
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(5).LineColor = FLineColorPickerCB.SelectedColor
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(5).ShapeName = FShapeNameCB.SelectedItem
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(5).IsUseBackGrand = FLBackGrandCB.Checked
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(5).BackgrandStyle = FLBrushKindComb.SelectedIndex
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(5).BackgrandHeight = FLBGNUDHeignt.Value
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(5).BackgrandColor = FLBackgroundColorComb.SelectedColor
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(5).BackgrandHatch = FLHatchStyleCB.SelectedHatchStyle
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(5).ImageLayout = FLImageLayoutCB.SelectedIndex
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(5).BackImage = FLBGPicture.Image

        ' The node (point) style is filled from the Head controls, using the same
        ' index-to-FontStyle mapping as the slots.
        _excelPlanDraw.AOAPlan.ItemPointStyle.CodingStyle = HeadCodeStyle.SelectedIndex
        _excelPlanDraw.AOAPlan.ItemPointStyle.TextColor = HeadFontColor.SelectedColor
        Select Case HeadFontShape.SelectedIndex
            Case 0
                style = FontStyle.Regular
            Case 1
                style = FontStyle.Bold
            Case 2
                style = FontStyle.Italic
            Case 3
                style = FontStyle.Underline
            Case 4
                style = FontStyle.Strikeout
        End Select
        _excelPlanDraw.AOAPlan.ItemPointStyle.TextFont = New System.Drawing.Font(HeadFontName.SelectFontName, HeadFontSize.SelectedItem, style)
        _excelPlanDraw.AOAPlan.ItemPointStyle.LineColor = HeadLineColor.SelectedColor
        _excelPlanDraw.AOAPlan.ItemPointStyle.Shape = HeadLineShape.SelectedIndex
        ' Region is square because both coordinates come from HeadLineSize. A size of 12 gives
        ' Point(12, 12).
        _excelPlanDraw.AOAPlan.ItemPointStyle.Region = New Point(HeadLineSize.Value, HeadLineSize.Value)
        _excelPlanDraw.AOAPlan.ItemPointStyle.LineStyle = HeadLineStyle.Selectedline
        _excelPlanDraw.AOAPlan.ItemPointStyle.LineWidth = HeadLineWidth.Value

        _excelPlanDraw.AOAPlan.ItemPointStyle.Image = Me.AOAPointPicture.Image
        ' UseLayoutImage is stored as the integer 1 or 0 rather than as a Boolean.
        If UseTimeItemImage.Checked Then
            _excelPlanDraw.AOAPlan.ItemPointStyle.UseLayoutImage = 1
        Else
            _excelPlanDraw.AOAPlan.ItemPointStyle.UseLayoutImage = 0
        End If
        ' LayoutTexts is cleared and rebuilt on every apply, so rows removed or blanked in the
        ' list view disappear from the plan. Only rows whose position (column 1) and content
        ' (column 2) are both non-empty become entries.
        _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).LayoutTexts.Clear()
        For i = 0 To ItemsListview.Items.Count - 1
            If ItemsListview.Items.Item(i).SubItems(1).Text <> "" And ItemsListview.Items.Item(i).SubItems(2).Text <> "" Then
                Dim aTimeText As New TimeItemText()
                _excelPlanDraw.AOAPlan.AOATimeItemStyles(0).LayoutTexts.Add(aTimeText)
                aTimeText.TimeItemTextLayoutName = ItemsListview.Items.Item(i).SubItems(1).Text
                aTimeText.Text = ItemsListview.Items.Item(i).SubItems(2).Text
                ' IsUsedColFormat is true only when column 3 holds exactly the text GetColname
                ' returns for Yes. A row "2", "Top", "Name", "" therefore gets False.
                aTimeText.IsUsedColFormat = IIf(ItemsListview.Items.Item(i).SubItems(3).Text = ExcelPlanModule.GetColname(ExcelPlanModule.ColNameLookList.Yes), True, False)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each select button passes its own picture box to ChooseBackgroundImage. The chosen image
    ''' only reaches the matching style slot at the next ApplyLineStyles call.
    ''' </summary>
    Private Sub ALBGPictureClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ALSelectPB.Click
        ChooseBackgroundImage(Me.ALBGPicture)
    End Sub
    Private Sub TLBGPictureClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TLSelectPB.Click
        ChooseBackgroundImage(Me.TLBGPicture)
    End Sub
    Private Sub kLBGPictureClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kLSelectPB.Click
        ChooseBackgroundImage(Me.kLBGPicture)
    End Sub
    Private Sub DLBGPictureClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DLSelectPB.Click
        ChooseBackgroundImage(Me.DLBGPicture)
    End Sub
    Private Sub FLBGPictureClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FLSelectPB.Click
        ChooseBackgroundImage(Me.FLBGPicture)
    End Sub
    ''' <summary>
    ''' Opens a file dialog, loads the chosen file into the picture box and releases the replaced
    ''' image when no style still uses it. It then stores the folder and rejects images that fail
    ''' either size limit below.
    ''' </summary>
    Private Sub ChooseBackgroundImage(ByVal aPct As PictureBox)

        Dim aDefautPath As String
        aDefautPath = GetImagePath()
        Dim dig As New OpenFileDialog()

        dig.InitialDirectory = aDefautPath
        dig.Filter = "BMP Images (*.bmp)|*.bmp|jg Images (*.jpg)|*.jpg|GIF Images (*.gif)|*.GIF|PNG Images (*.PNG)|*.PNG"
        ' Cancelling leaves the box's current image and the stored folder unchanged.
        If dig.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        Dim fi As New System.IO.FileInfo(dig.FileName)

        Dim previousImage As System.Drawing.Image = aPct.Image
        ' Image.FromFile keeps the file open until the image is disposed, so the dispose calls
        ' below also release the file.
        aPct.Image = System.Drawing.Image.FromFile(dig.FileName)
        ' A replaced image is released unless the plan's styles still hold it.
        If previousImage IsNot Nothing AndAlso previousImage IsNot _excelPlanDraw.AOAPlan.ItemPointStyle.Image Then
            ' After ApplyLineStyles, a style slot and its picture box can point to the same Image
            ' object. Disposing it then would leave the plan drawing with a released image, so
            ' every slot is checked by reference.
            Dim isStyleImage As Boolean = False
            For Each aStyle As AOATimeItemStyle In _excelPlanDraw.AOAPlan.AOATimeItemStyles
                If aStyle.BackImage Is previousImage Then isStyleImage = True
            Next
            If Not isStyleImage Then previousImage.Dispose()
        End If
        ' The folder is remembered before the size checks, so it is saved even when the image is
        ' then rejected.
        SetRegistValue("PictureBGPath", System.IO.Path.GetDirectoryName(dig.FileName))
        ' Two limits apply: the file must be under 10,000 bytes, and its Base64 text must be at
        ' most 32,000 characters. A 9,000-byte file passes the first test but is still rejected if
        ' ToBase64String returns 32,001 characters.
        If fi.Length < 10000 Then
            If ToBase64String(aPct.Image).Length > 32000 Then
                MsgBox(ResourceStrings3.StringTable.Get(17398))
                ' On rejection the new image is disposed and the box is left empty. The previous
                ' image does not come back, because it may already have been disposed above.
                aPct.Image.Dispose()
                aPct.Image = Nothing
            Else

            End If
        Else
            MsgBox(ResourceStrings3.StringTable.Get(17398))
            aPct.Image.Dispose()
            aPct.Image = Nothing
        End If
    End Sub
    ''' <summary>
    ''' The clear buttons only drop the picture box's reference and do not dispose the image. The
    ''' style slot keeps its image until ApplyLineStyles copies Nothing into it.
    ''' </summary>
    Private Sub ClearALBGImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ALClearB.Click
        Me.ALBGPicture.Image = Nothing
    End Sub

    Private Sub ClearKLBGImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kLClearB.Click
        Me.kLBGPicture.Image = Nothing
    End Sub
    Private Sub ClearTLBGImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TLClearB.Click
        Me.TLBGPicture.Image = Nothing
    End Sub
    Private Sub ClearDLBGImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DLClearB.Click
        Me.DLBGPicture.Image = Nothing
    End Sub
    Private Sub ClearFLBGImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FLClearB.Click
        Me.FLBGPicture.Image = Nothing
    End Sub
    ''' <summary>
    ''' Moves the three editor combo boxes over cells 1, 2 and 3 of the first selected row by
    ''' copying each cell's Bounds. Each combo is then loaded with that cell's text.
    ''' </summary>
    Private Sub ItemsListviewSelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemsListview.SelectedIndexChanged
        If ItemsListview.SelectedItems.Count = 0 Then Exit Sub
        Me.WZPositionCB.Top = ItemsListview.SelectedItems.Item(0).SubItems(1).Bounds.Top
        Me.WZPositionCB.Left = ItemsListview.SelectedItems.Item(0).SubItems(1).Bounds.Left
        Me.WZPositionCB.Width = ItemsListview.SelectedItems.Item(0).SubItems(1).Bounds.Width
        ' Setting SelectedItem can raise SelectedIndexChanged, whose handler writes the combo's
        ' value back into this same cell. That is why the row must still be selected while this
        ' method runs.
        Me.WZPositionCB.SelectedItem = ItemsListview.SelectedItems.Item(0).SubItems(1).Text
        ' An empty cell maps to no selection, so the editor does not show the previous row's
        ' choice.
        If ItemsListview.SelectedItems.Item(0).SubItems(1).Text = "" Then
            WZPositionCB.SelectedItem = Nothing
        End If

        Me.WZContentCB.Top = ItemsListview.SelectedItems.Item(0).SubItems(2).Bounds.Top
        Me.WZContentCB.Left = ItemsListview.SelectedItems.Item(0).SubItems(2).Bounds.Left
        Me.WZContentCB.Width = ItemsListview.SelectedItems.Item(0).SubItems(2).Bounds.Width
        Me.WZContentCB.SelectedItem = ItemsListview.SelectedItems.Item(0).SubItems(2).Text
        If ItemsListview.SelectedItems.Item(0).SubItems(2).Text = "" Then
            WZContentCB.SelectedItem = Nothing
        End If

        Me.WZUsedColCB.Top = ItemsListview.SelectedItems.Item(0).SubItems(3).Bounds.Top
        Me.WZUsedColCB.Left = ItemsListview.SelectedItems.Item(0).SubItems(3).Bounds.Left
        Me.WZUsedColCB.Width = ItemsListview.SelectedItems.Item(0).SubItems(3).Bounds.Width
        Me.WZUsedColCB.SelectedItem = ItemsListview.SelectedItems.Item(0).SubItems(3).Text
        If ItemsListview.SelectedItems.Item(0).SubItems(3).Text = "" Then
            WZUsedColCB.SelectedItem = Nothing
        End If
        ' The editors are shown only after they have been positioned and filled, so they never
        ' appear over the wrong row.
        Me.WZPositionCB.Visible = True
        Me.WZContentCB.Visible = True
        Me.WZUsedColCB.Visible = True
    End Sub

    ''' <summary>
    ''' Writes the position choice into column 1 of the first selected row. The guard covers change
    ''' events that fire after the selection has been cleared.
    ''' </summary>
    Private Sub ApplyPositionText(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WZPositionCB.SelectedIndexChanged
        If ItemsListview.SelectedItems.Count = 0 Then Exit Sub
        ItemsListview.SelectedItems.Item(0).SubItems(1).Text = Me.WZPositionCB.SelectedItem
    End Sub

    ''' <summary>
    ''' Writes the content choice into column 2. ApplyLineStyles skips the row until both this
    ''' column and column 1 are filled.
    ''' </summary>
    Private Sub ApplyContentText(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WZContentCB.SelectedIndexChanged
        If ItemsListview.SelectedItems.Count = 0 Then Exit Sub
        ItemsListview.SelectedItems.Item(0).SubItems(2).Text = Me.WZContentCB.SelectedItem

    End Sub

    ''' <summary>
    ''' Writes the used-column choice into column 3. ApplyLineStyles compares this text with the Yes
    ''' column name.
    ''' </summary>
    Private Sub ApplyUsedColText(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WZUsedColCB.SelectedIndexChanged
        If ItemsListview.SelectedItems.Count = 0 Then Exit Sub
        ItemsListview.SelectedItems.Item(0).SubItems(3).Text = Me.WZUsedColCB.SelectedItem
    End Sub

    ''' <summary>
    ''' Appends a row numbered one past the current count (three rows give "4"), with empty cells.
    ''' ApplyLineStyles ignores it until position and content are chosen.
    ''' </summary>
    Private Sub AddListItem(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddBT.Click
        Dim item(3) As String
        item(0) = (ItemsListview.Items.Count + 1).ToString
        item(1) = ""
        item(2) = ""
        item(3) = ""
        ItemsListview.Items.Add(New ListViewItem(item))
    End Sub

    ''' <summary>
    ''' Blanks the selected row instead of removing it, so the other rows keep their numbers and
    ''' positions. A blank row is then skipped when LayoutTexts is rebuilt.
    ''' </summary>
    Private Sub ClearSelectedItem(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DELBT.Click
        If ItemsListview.SelectedItems.Count = 0 Then Exit Sub
        Dim tmpitem(3) As String
        ' Column 0 takes the row's one-based number, matching the number that AddListItem
        ' writes.
        tmpitem(0) = (ItemsListview.SelectedItems.Item(0).Index + 1).ToString
        tmpitem(1) = ""
        tmpitem(2) = ""
        tmpitem(3) = ""
        ' The loop writes four cells, so the row needs at least four sub-items, which is what
        ' AddListItem creates.
        For i = 0 To tmpitem.Length - 1
            ItemsListview.SelectedItems.Item(0).SubItems(i).Text = tmpitem(i)
        Next i
        ' The editors are hidden so they no longer sit over a row whose values were just cleared.
        WZPositionCB.Visible = False
        WZContentCB.Visible = False
        WZUsedColCB.Visible = False
    End Sub

End Class
