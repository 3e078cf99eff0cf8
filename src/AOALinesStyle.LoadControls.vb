' Copies the stored line, font, background and node-marker settings of an activity-on-arrow plan
' into this form's editing controls. LoadAoaPlanToControls reads everything from
' _excelPlanDraw.AOAPlan: six entries of AOATimeItemStyles (indexes 0 to 5), the ALineWriteName to
' KLineWriteName flags and ItemPointStyle. It also reads the plan-wide TimeItemTextLayouts list.
' The shape-name lists and the ten list view rows are appended to rather than replaced, so the
' loader assumes fresh controls and one call per form instance. The WithEvents fields are declared
' here so their event handlers can be bound by name elsewhere in the partial class.
Partial Public Class AOALinesStyle
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each letter prefix picks one style slot in the loader below: A reads AOATimeItemStyles item
    ''' 0, D item 1, T item 2, K item 3 and Q item 4.
    ''' </summary>
    Public WithEvents ALineUD As System.Windows.Forms.NumericUpDown
    Public WithEvents ALineStyleCB As LineStyleComboBox
    Public WithEvents ALineColorPickerCB As ColorPickerComboBox
    Public WithEvents AShowName As System.Windows.Forms.CheckBox
    Public WithEvents DLineUD As System.Windows.Forms.NumericUpDown
    Public WithEvents DColorPickerCB As ColorPickerComboBox
    Public WithEvents DLineStyleCB As LineStyleComboBox
    Public WithEvents TColorPickerCB As ColorPickerComboBox
    Public WithEvents TLineStyleCB As LineStyleComboBox
    Public WithEvents TLineUD As System.Windows.Forms.NumericUpDown
    Public WithEvents KColorPickerCB As ColorPickerComboBox
    Public WithEvents KLineStyleCB As LineStyleComboBox
    Public WithEvents KLineUD As System.Windows.Forms.NumericUpDown
    Public WithEvents QColorPickerCB As ColorPickerComboBox
    Public WithEvents QLineStyleCB As LineStyleComboBox
    Public WithEvents QLineUD As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Filled from the X coordinate of ItemPointStyle.Region, not from a width or size property.
    ''' </summary>
    Public WithEvents HeadLineSize As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' Pushes each style slot into its group of controls in turn, then builds the layout text table
    ''' from slot 0. Callers must set _excelPlanDraw first, because every value is read from it.
    ''' </summary>
    Private Sub LoadAoaPlanToControls()
        ' Any assignment that throws is skipped and the next line still runs. A bad value, such as
        ' a width outside a NumericUpDown's Minimum to Maximum range, leaves that control at its
        ' designer default and does not stop the rest of the load.
        On Error Resume Next
        Dim st As Integer
        ' One array of drawing names is shared by the five shape-name combo boxes below, so they
        ' all offer the same choices.
        Dim st1() As String = GetExcelDrawingName(GetActiveExcelPlanDraw)
        ' Slot 0 feeds every control with the A prefix, and the AL prefix for its background
        ' group.
        ALineTypeCB.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).LineType
        ' NumericUpDown.Value is Decimal, so the stored width is converted with CDec before it is
        ' assigned.
        ALineUD.Value = CDec(_excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).LineWidth)
        ALineStyleCB.Selectedline = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).LineStyle
        ALineColorPickerCB.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).LineColor
        AShapeNameCB.Items.AddRange(st1)
        AShapeNameCB.SelectedItem = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).ShapeName
        AShowName.Checked = _excelPlanDraw.AOAPlan.ALineWriteName
        ALineFontName.SelectFontName = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).TextFont.Name
        ALineFontSize.SelectedItem = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).TextFont.Size
        ALineFontColor.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).TextFontColor
        ' Matches only single FontStyle values and turns them into list indexes 0 to 4. A combined
        ' style such as Bold Or Italic (value 3) matches no Case, so st keeps its previous value.
        ' Here that is the Integer default of 0, which shows Regular.
        Select Case _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).TextFont.Style
            Case FontStyle.Regular
                st = 0
            Case FontStyle.Bold
                st = 1
            Case FontStyle.Italic
                st = 2
            Case FontStyle.Underline
                st = 3
            Case FontStyle.Strikeout
                st = 4
        End Select
        ALineFontStyle.SelectedIndex = st

        ' Background settings for slot 0: an on/off flag, a brush kind index, a height, a colour,
        ' a hatch pattern, an image layout index and an image.
        ALBackGrandCB.Checked = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).IsUseBackGrand
        ALBrushKindComb.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).BackgrandStyle
        ALBGNUDHeignt.Value = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).BackgrandHeight
        ALBackgroundColorComb.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).BackgrandColor
        ALHatchStyleCB.SelectedHatchStyle = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).BackgrandHatch
        ALImageLayoutCB.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).ImageLayout
        ALBGPicture.Image = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).BackImage

        ' Slot 1 uses the same layout as slot 0 and drives the D and DL controls.
        DLineTypeCB.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).LineType
        DLineUD.Value = CDec(_excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).LineWidth)
        DLineStyleCB.Selectedline = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).LineStyle
        DColorPickerCB.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).LineColor
        DShapeNameCB.Items.AddRange(st1)
        DShapeNameCB.SelectedItem = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).ShapeName
        DShowName.Checked = _excelPlanDraw.AOAPlan.DLineWriteName
        DLineFontName.SelectFontName = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).TextFont.Name
        DLineFontSize.SelectedItem = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).TextFont.Size
        DLineFontColor.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).TextFontColor
        ' st is reset here so that an unmatched combined style does not carry over the index
        ' chosen for slot 0.
        st = 0
        Select Case _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).TextFont.Style
            Case FontStyle.Regular
                st = 0
            Case FontStyle.Bold
                st = 1
            Case FontStyle.Italic
                st = 2
            Case FontStyle.Underline
                st = 3
            Case FontStyle.Strikeout
                st = 4
        End Select
        DLineFontStyle.SelectedIndex = st

        DLBackGrandCB.Checked = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).IsUseBackGrand
        DLBrushKindComb.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).BackgrandStyle
        DLBGNUDHeignt.Value = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).BackgrandHeight
        DLBackgroundColorComb.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).BackgrandColor
        DLHatchStyleCB.SelectedHatchStyle = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).BackgrandHatch
        DLImageLayoutCB.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).ImageLayout
        DLBGPicture.Image = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(1).BackImage

        ' Slot 2 drives the T and TL controls in the same pattern.
        TLineTypeCB.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).LineType
        TLineUD.Value = CDec(_excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).LineWidth)
        TLineStyleCB.Selectedline = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).LineStyle
        TColorPickerCB.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).LineColor
        TShapeNameCB.Items.AddRange(st1)
        TShapeNameCB.SelectedItem = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).ShapeName
        TShowName.Checked = _excelPlanDraw.AOAPlan.TLineWriteName
        TLineFontName.SelectFontName = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).TextFont.Name
        TLineFontSize.SelectedItem = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).TextFont.Size
        TLineFontColor.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).TextFontColor
        st = 0
        Select Case _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).TextFont.Style
            Case FontStyle.Regular
                st = 0
            Case FontStyle.Bold
                st = 1
            Case FontStyle.Italic
                st = 2
            Case FontStyle.Underline
                st = 3
            Case FontStyle.Strikeout
                st = 4
        End Select
        TLineFontStyle.SelectedIndex = st

        TLBackGrandCB.Checked = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).IsUseBackGrand
        TLBrushKindComb.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).BackgrandStyle
        TLBGNUDHeignt.Value = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).BackgrandHeight
        TLBackgroundColorComb.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).BackgrandColor
        TLHatchStyleCB.SelectedHatchStyle = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).BackgrandHatch
        TLImageLayoutCB.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).ImageLayout
        TLBGPicture.Image = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(2).BackImage

        ' Slot 3 drives the K and kL controls.
        KLineTypeCB.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).LineType
        KLineUD.Value = CDec(_excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).LineWidth)
        KLineStyleCB.Selectedline = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).LineStyle
        KColorPickerCB.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).LineColor
        KShapeNameCB.Items.AddRange(st1)
        KShapeNameCB.SelectedItem = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).ShapeName
        KShowName.Checked = _excelPlanDraw.AOAPlan.KLineWriteName
        KLineFontName.SelectFontName = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).TextFont.Name
        KLineFontSize.SelectedItem = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).TextFont.Size
        KLineFontColor.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).TextFontColor
        st = 0
        Select Case _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).TextFont.Style
            Case FontStyle.Regular
                st = 0
            Case FontStyle.Bold
                st = 1
            Case FontStyle.Italic
                st = 2
            Case FontStyle.Underline
                st = 3
            Case FontStyle.Strikeout
                st = 4
        End Select
        KLineFontStyle.SelectedIndex = st

        kLBackGrandCB.Checked = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).IsUseBackGrand
        kLBrushKindComb.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).BackgrandStyle
        kLBGNUDHeignt.Value = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).BackgrandHeight
        kLBackgroundColorComb.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).BackgrandColor
        kLHatchStyleCB.SelectedHatchStyle = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).BackgrandHatch
        kLImageLayoutCB.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).ImageLayout
        kLBGPicture.Image = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(3).BackImage

        ' Slot 4 is loaded for line width, dash style and colour only. It has no line type, shape
        ' name, font, name flag or background here.
        QLineUD.Value = CDec(_excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(4).LineWidth)
        QLineStyleCB.Selectedline = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(4).LineStyle
        QColorPickerCB.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(4).LineColor

        ' Slot 5 has line and background settings but no font or show-name controls, so no font
        ' style mapping is done for it.
        FLineTypeCB.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(5).LineType
        FLineUD.Value = CDec(_excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(5).LineWidth)
        FLineStyleCB.Selectedline = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(5).LineStyle
        FLineColorPickerCB.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(5).LineColor
        FShapeNameCB.Items.AddRange(st1)
        FShapeNameCB.SelectedItem = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(5).ShapeName
        FLBackGrandCB.Checked = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(5).IsUseBackGrand
        FLBrushKindComb.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(5).BackgrandStyle
        FLBGNUDHeignt.Value = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(5).BackgrandHeight
        FLBackgroundColorComb.SelectedColor = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(5).BackgrandColor
        FLHatchStyleCB.SelectedHatchStyle = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(5).BackgrandHatch
        FLImageLayoutCB.SelectedIndex = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(5).ImageLayout
        FLBGPicture.Image = _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(5).BackImage

        ' ItemPointStyle describes the node marker: its numbering style, text font and colour,
        ' outline, shape, size and image.
        HeadCodeStyle.SelectedIndex = _excelPlanDraw.AOAPlan.ItemPointStyle.CodingStyle
        HeadFontColor.SelectedColor = _excelPlanDraw.AOAPlan.ItemPointStyle.TextColor
        HeadFontName.SelectFontName = _excelPlanDraw.AOAPlan.ItemPointStyle.TextFont.Name
        ' The same single-flag mapping as the line fonts, reset to 0 so that a combined style
        ' falls back to Regular.
        st = 0
        Select Case _excelPlanDraw.AOAPlan.ItemPointStyle.TextFont.Style
            Case FontStyle.Regular
                st = 0
            Case FontStyle.Bold
                st = 1
            Case FontStyle.Italic
                st = 2
            Case FontStyle.Underline
                st = 3
            Case FontStyle.Strikeout
                st = 4
        End Select
        HeadFontShape.SelectedIndex = st
        HeadFontSize.SelectedItem = _excelPlanDraw.AOAPlan.ItemPointStyle.TextFont.Size
        HeadLineColor.SelectedColor = _excelPlanDraw.AOAPlan.ItemPointStyle.LineColor
        ' The cast makes the assignment go through ComboBox.SelectedIndex, so the stored Shape
        ' value is used as a list position.
        CType(HeadLineShape, System.Windows.Forms.ComboBox).SelectedIndex = _excelPlanDraw.AOAPlan.ItemPointStyle.Shape
        HeadLineSize.Value = _excelPlanDraw.AOAPlan.ItemPointStyle.Region.X
        HeadLineStyle.Selectedline = _excelPlanDraw.AOAPlan.ItemPointStyle.LineStyle
        HeadLineWidth.Value = _excelPlanDraw.AOAPlan.ItemPointStyle.LineWidth
        AOAPointPicture.Image = _excelPlanDraw.AOAPlan.ItemPointStyle.Image
        ' Only a value of 1 changes the checkbox. Any other value leaves it in its designer state
        ' instead of clearing it.
        If _excelPlanDraw.AOAPlan.ItemPointStyle.UseLayoutImage = 1 Then UseTimeItemImage.Checked = True
        Dim i As Integer
        Dim st2() As String
        ' Ten fixed rows numbered 1 to 10 are made first, each with three empty subitems, so
        ' columns 1 to 3 can be written by index below.
        For i = 1 To 10
            st2 = New String() {i.ToString, "", "", ""}
            ItemsListview.Items.Add(New ListViewItem(st2))
        Next
        ' The position combo lists every layout name known to the drawing, in the order of
        ' TimeItemTextLayouts.
        For i = 0 To _excelPlanDraw.TimeItemTextLayouts.Count - 1
            WZPositionCB.Items.Add(_excelPlanDraw.TimeItemTextLayouts.Item(i).Name)
        Next

        ' The upper bound is the smaller of the last LayoutTexts index and the last row index, so
        ' at most ten entries are shown. For example, 12 texts give i from 0 to 9, and 0 texts
        ' give an upper bound of -1, so the loop body never runs.
        For i = 0 To Math.Min(_excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).LayoutTexts.Count - 1, ItemsListview.Items.Count - 1)
            ' Builds the three cells for row i: the layout name, the text, and one of two resource
            ' strings chosen by IsUsedColFormat. IIf evaluates both resource lookups before it
            ' picks one.
            st2 = New String() {_excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).LayoutTexts.Item(i).TimeItemTextLayoutName,
                _excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).LayoutTexts.Item(i).Text,
                IIf(_excelPlanDraw.AOAPlan.AOATimeItemStyles.Item(0).LayoutTexts.Item(i).IsUsedColFormat = True, _
                        ResourceStrings3.StringTable.Get(16828), ResourceStrings3.StringTable.Get(16822))}
            ' Subitem 0 keeps the row number, so cells 1 to 3 take st2 entries 0 to 2.
            For j As Integer = 1 To 3
                ItemsListview.Items.Item(i).SubItems(j).Text = st2(j - 1)
            Next
        Next

    End Sub
End Class
