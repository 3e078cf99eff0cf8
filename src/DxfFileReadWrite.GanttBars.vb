' Renders a Gantt chart into the netDxf document held in _document, reading cell text, widths,
' fonts, colours and alignment from the Excel worksheet behind _planDrawer. Position is carried
' between methods in shared cursors: _currentX walks across columns, _originY2 marks a row top
' that some methods move down, and _rowIndex counts rows already placed below _originY2. DateToX
' is the single date-to-X mapping, so bars, progress strips, recorded arrow points and relation
' links all line up. Sheet measurements are multiplied by _scale before they become drawing
' coordinates, and Y decreases going down the chart.
Partial Public Class DxfFileReadWrite

    Private _textHeightScale As Single
    Private _textWidthScale As Single

    ''' <summary>
    ''' Draws _rowCount horizontal row separators spanning the text-column area, then one vertical
    ''' line at the right edge of each exported column. Both loops start from the grid top, _originY
    ''' less _lineSlots rows of _scale.
    ''' </summary>
    Private Sub DrawVerticalGridLines()
        Me._currentX = Me._originX
        Me._originY2 = Me._originY - (Me._lineSlots * Me._scale)
        ' nCount is the right end of the horizontal lines, CInt-rounded; for example _originX 10,
        ' _maxTextWidth 50 and _scale 2 give 110.
        Dim nCount As Integer = CInt(Me._currentX + (Me._maxTextWidth * Me._scale))
        Dim i As Integer
        For i = 1 To Me._rowCount
            ' Y is lowered before drawing, so the first line sits one row below the grid top and
            ' the top edge itself gets no line here.
            Me._originY2 -= Me._rowStep * Me._scale
            Dim line1 As New netDxf.Vector3(CDbl(Me._currentX), CDbl(Me._originY2), 0.0)
            Dim line2 As New netDxf.Vector3(CDbl(nCount), CDbl(Me._originY2), 0.0)
            Dim item As New netDxf.Entities.Line(line1, line2)
            ' Each entity gets a freshly constructed layer object with this name, and the colour
            ' is set on that object.
            item.Layer = New netDxf.Tables.Layer("当前实体")
            item.Layer.Color = New netDxf.AciColor(Me._lineColor)
            item.Lineweight = Me._baseLayer2.Lineweight
            Me._document.AddEntity(item)
        Next
        ' The first loop moved _originY2 down by all rows, so it is reset to the grid top before
        ' the column lines start there.
        Me._originY2 = Me._originY - (Me._lineSlots * Me._scale)
        ' bottomY is the Y of the last horizontal line drawn above, rounded to Integer so the
        ' column lines end on it.
        Dim bottomY As Integer = CInt((Me._originY2 - ((Me._rowCount * Me._rowStep) * Me._scale)))
        Dim lastCol As Integer = (Me._planDrawer.outcadcol.Length - 1)
        For i = 0 To lastCol
            ' X advances by the column width before the line is drawn, so each line marks a
            ' column's right edge and no line is drawn at _originX. The width comes from row 1 of
            ' the sheet column outcadcol(i) + hidecol.
            Me._currentX += ((Me._planDrawer.GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(1, Me._planDrawer.outcadcol(i) + Me._planDrawer.hidecol, 0, 0)).ColumnWidth * Me._columnWidthScale) * Me._scale)
            Dim p1 As New netDxf.Vector3(CDbl(Me._currentX), CDbl(Me._originY2), 0.0)
            Dim p2 As New netDxf.Vector3(CDbl(Me._currentX), CDbl(bottomY), 0.0)
            Dim item As New netDxf.Entities.Line(p1, p2)
            item.Layer = New netDxf.Tables.Layer("当前实体")
            item.Layer.Color = New netDxf.AciColor(Me._lineColor)
            item.Lineweight = Me._baseLayer2.Lineweight
            Me._document.AddEntity(item)
        Next
    End Sub

    ''' <summary>
    ''' For each row in alist, writes the text of every exported column as a DXF text entity placed
    ''' by the cell's horizontal alignment. _currentX restarts at _originX on every row, and
    ''' _originY2 drops one row per row, so it ends below the last row.
    ''' </summary>
    Private Sub DrawTimeItemTexts(ByVal alist As GanttRows)
        Dim nAnchorX As Single
        Dim nAnchorY As Single
        Me._currentX = Me._originX
        For nCount As Integer = 0 To (alist.Count - 1)
            For colIndex As Integer = 0 To (Me._planDrawer.outcadcol.Length - 1)
                Dim rngcell As Microsoft.Office.Interop.Excel.Range = Me._planDrawer.GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(alist(nCount).TimeItemRowNum, (Me._planDrawer.outcadcol(colIndex) + Me._planDrawer.hidecol), 0, 0))
                ' Empty cells jump to NextjCol rather than Continue so that X still advances by
                ' the column width; skipping that step would shift every later column left.
                If rngcell.Text Is Nothing Then
                    GoTo NextjCol
                End If
                If rngcell.Text.ToString = "" Then
                    GoTo NextjCol
                End If
                ' The size is measured with GDI on Canvas in the cell's converted font, then
                ' scaled by the width and height ratios into sheet units, and is multiplied by
                ' _scale only where positions are computed.
                Dim strs As System.Drawing.SizeF = Me.Canvas.MeasureString(rngcell.Text.ToString, ExcelPlanModule.ExcelFont2Font(rngcell.Font))
                strs = New System.Drawing.SizeF((strs.Width * Me._textWidthRatio), (strs.Height * Me._textHeightRatio))
                Dim style As New netDxf.Tables.TextStyle("当前实体", rngcell.Font.Name)
                ' All three branches share the same Y: half of (row height plus text height) below
                ' the row top, which with a bottom-left anchor centres the text. With _rowStep 20,
                ' text height 10 and _scale 1 the anchor is 15 below the top, so the text spans
                ' from 5 to 15. An alignment value not listed keeps the anchor of the previous
                ' cell.
                Select Case rngcell.HorizontalAlignment
                    Case Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft, Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignGeneral, Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignJustify
                        nAnchorX = Me._currentX
                        nAnchorY = (Me._originY2 - (((Me._rowStep + strs.Height) * Me._scale) / 2.0F))
                    Case Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter, Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenterAcrossSelection, Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignDistributed, Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignFill
                        ' Centring splits the unused column width equally: a scaled column width
                        ' of 30 with text 10 wide at _scale 1 puts the text 10 in from the left.
                        nAnchorX = Me._currentX + ((((rngcell.ColumnWidth * Me._columnWidthScale) - strs.Width) * Me._scale) / 2)
                        nAnchorY = (Me._originY2 - (((Me._rowStep + strs.Height) * Me._scale) / 2.0F))
                    Case Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                        ' Right alignment uses all of the unused width, which gives 20 in the same
                        ' example.
                        nAnchorX = Me._currentX + (((rngcell.ColumnWidth * Me._columnWidthScale) - strs.Width) * Me._scale)
                        nAnchorY = (Me._originY2 - (((Me._rowStep + strs.Height) * Me._scale) / 2.0F))
                End Select
                Dim textvalue As String = CStr(rngcell.Text)
                Dim insertionPoint As New netDxf.Vector3(CDbl(nAnchorX), CDbl(nAnchorY), 0.0)
                Dim item As New netDxf.Entities.Text(textvalue, insertionPoint, CDbl((strs.Height * Me._scale)), style)
                item.Layer = New netDxf.Tables.Layer("批注")
                item.Layer.Color = New netDxf.AciColor(ExcelPlanModule.ExcelColor2Color(CLng(rngcell.Font.Color)))
                ' BottomLeft makes the insertion point the text's lower-left corner, which is what
                ' the anchor arithmetic above assumes.
                item.Alignment = netDxf.Entities.TextAlignment.BottomLeft
                Me._document.AddEntity(item)
NextjCol:
                ' The advance uses the data cell's own column width, the same width the centre and
                ' right cases measured against.
                Me._currentX += ((rngcell.ColumnWidth * Me._columnWidthScale) * Me._scale)
                rngcell = Nothing
            Next
            Me._originY2 -= (Me._rowStep * Me._scale)
            Me._currentX = Me._originX
        Next
    End Sub

    Private Sub DrawRowPlaceholders(ByVal alist As GanttRows)
    End Sub

    Private Sub DrawReservedRows(ByVal alist As GanttRows)
    End Sub

    Private Sub DrawHeaderBand()
        Dim v1 As New netDxf.Vector3(CDbl(Me._originX), CDbl(Me._originY), 0.0)
        Dim v2 As New netDxf.Vector3(CDbl(Me._borderRightX), CDbl(Me._originY), 0.0)
        Dim v3 As New netDxf.Vector3(CDbl(Me._borderRightX), CDbl((Me._gridTopY - Me._headerHeight)), 0.0)
        Dim v4 As New netDxf.Vector3(CDbl(Me._originX), CDbl((Me._gridTopY - Me._headerHeight)), 0.0)
        Dim item As New netDxf.Entities.Face3d(v1, v2, v3, v4)
        item.Layer = New netDxf.Tables.Layer("标尺命令")
        item.Layer.Color = New netDxf.AciColor(Me._lineColor)
        item.Lineweight = Me._baseLayer2.Lineweight
        Me._document.AddEntity(item)
        Dim p1 As New netDxf.Vector3(CDbl((Me._originX + (Me._maxTextWidth * Me._scale))), CDbl(Me._gridTopY), 0.0)
        Dim p2 As New netDxf.Vector3(CDbl(Me._borderRightX), CDbl(Me._gridTopY), 0.0)
        Dim line2 As New netDxf.Entities.Line(p1, p2)
        line2.Layer = item.Layer
        line2.Layer.Color = New netDxf.AciColor(Me._lineColor)
        line2.Lineweight = Me._baseLayer2.Lineweight
        Me._document.AddEntity(line2)
    End Sub

    ''' <summary>
    ''' Maps a date to X as (_maxTextWidth + _classSpacing × MeasureDatePosition) × _scale, with no
    ''' _originX term; for example 100, 5, 3 and _scale 2 give 230.
    ''' </summary>
    Private Function DateToX(ByVal dt As System.DateTime) As Single
        Return ((Me._maxTextWidth + (Me._classSpacing * Me.MeasureDatePosition(dt))) * Me._scale)
    End Function

    ''' <summary>
    ''' Draws one bar per row plus optional actual bar, progress strip, texts, row border and split
    ''' line, and appends points to _arrowPoints. Rows sit _rowIndex rows below _originY2, and
    ''' _rowIndex grows by one per row from whatever value it holds on entry.
    ''' </summary>
    Private Sub DrawTimeItems(ByVal alist As GanttRows)
        Dim item As TimeItemLayout = Nothing
        ' This is the layout for actual-progress bars and is used only for the second bar below.
        item = Me._planDrawer.TimeItemLayouts.GetFromName(Me._planDrawer.DrawActualBarStyleName)
        Dim actualLength As Single
        Dim height As Single
        Dim startX As Single
        Dim topY As Single
        Dim layout3 As TimeItemLayout
        Dim barSize As Single
        Dim halfSize As Single
        For nCount As Integer = 0 To (alist.Count - 1)
            layout3 = Me._planDrawer.TimeItemLayouts.GetFromName(alist(nCount).TimeItemLayoutName)
            ' A normal item with zero TimeItemTFloat swaps its own layout for the fixed layout
            ' named by the resource string StringValue21.
            If ((alist(nCount).TimeItemType = ExcelPlanModule.TimeItemTypeEnum.NormalTimeItem) And (alist(nCount).TimeItemTFloat = 0)) Then
                layout3 = Me._planDrawer.TimeItemLayouts.GetFromName(Global.ResourceStrings2.StringResources.StringValue21)
            End If
            ' The bar thickness is the row height times _barHeightRatio, replaced by the layout's
            ' fixed height when set, and never below 1; for example _rowStep 20, _scale 1 and
            ' ratio 0.6 give 12.
            barSize = (Me._rowStep * Me._scale)
            barSize = (barSize * Me._barHeightRatio)
            If layout3._FixedHeightUse Then
                barSize = (layout3._FixedHeight * Me._scale)
            End If
            If (barSize < 1) Then
                barSize = CSng(1)
            End If
            startX = Me.DateToX(alist(nCount).TimeItemEStarTime)
            topY = (Me._originY2 - ((Me._rowIndex * Me._rowStep) * Me._scale))
            ' Moving down by half the unused row height centres the bar: with row top 0, row 20
            ' and ratio 0.6, topY is -4 and a 12-thick bar ends at -16, leaving 4 below.
            topY = (topY - ((((Me._rowStep * Me._scale) / 2.0F) * (1.0F - Me._barHeightRatio))))
            ' height is the bar's length along X. Milestones below use the thickness as their
            ' length, so they draw as squares.
            height = (Me.DateToX(alist(nCount).TimeItemEEndTime) - startX)
            If ((alist(nCount).TimeItemType = ExcelPlanModule.TimeItemTypeEnum.Milestone_Start) Or (alist(nCount).TimeItemType = ExcelPlanModule.TimeItemTypeEnum.Milestone_End)) Then
                height = barSize
            End If
            Try
                If Not Me._planDrawer.DrawActualBar Then
                    Me.DrawBar(layout3, startX, topY, height, barSize)
                Else
                    ' The planned and actual bars each get half of 90% of the thickness, and the
                    ' other 10% is the gap between them. A thickness of 12 gives 5.4 each, so the
                    ' actual bar starts 6.6 below topY.
                    halfSize = ((barSize - (barSize / 10)) / 2)
                    If (halfSize < 1) Then
                        halfSize = 1
                    End If
                    Me.DrawBar(layout3, startX, topY, height, halfSize)
                    ' An actual bar is drawn only when the actual start is strictly earlier than
                    ' the actual end.
                    If (alist(nCount).TimeItemActualStarttime < alist(nCount).TimeItemActualEndtime) Then
                        Dim actualX As Single
                        actualX = Me.DateToX(alist(nCount).TimeItemActualStarttime)
                        Dim actualY As Single = (topY - (halfSize + (barSize / 10)))
                        actualLength = (Me.DateToX(alist(nCount).TimeItemActualEndtime) - actualX)
                        If ((alist(nCount).TimeItemType = ExcelPlanModule.TimeItemTypeEnum.Milestone_Start) Or (alist(nCount).TimeItemType = ExcelPlanModule.TimeItemTypeEnum.Milestone_End)) Then
                            actualLength = halfSize
                        End If
                        Me.DrawBar(item, actualX, actualY, actualLength, halfSize)
                        ' Narrowing barSize makes the arrow point, progress strip and texts below
                        ' refer to the planned half-bar.
                        barSize = halfSize
                    End If
                End If
            Catch ex As Exception
            End Try
            ' endPoint is the bar's left end at mid-thickness, and startPoint lies along the bar
            ' at the finished fraction; a length of 100 at 0.4 puts it 40 to the right.
            Dim endPoint As New System.Drawing.PointF(startX, (topY - (barSize / 2.0F)))
            Dim startPoint As New System.Drawing.PointF((startX + (height * alist(nCount).FinishPercentage)), endPoint.Y)
            If ((alist(nCount).TimeItemJibie = 0) And (alist(nCount).FinishPercentage > 0.0F)) Then
                ' ReDim to the current Length adds exactly one slot, which receives the progress
                ' point.
                ReDim Preserve Me._arrowPoints(Me._arrowPoints.Length)
                Me._arrowPoints((Me._arrowPoints.Length - 1)) = startPoint
            Else
                ' ReDim to Length + 1 adds two slots, which receive the top and bottom of this row
                ' at _markerX.
                ReDim Preserve Me._arrowPoints((Me._arrowPoints.Length + 1))
                Me._arrowPoints((Me._arrowPoints.Length - 2)).X = Me._markerX
                Me._arrowPoints((Me._arrowPoints.Length - 2)).Y = (Me._originY2 - ((Me._rowIndex * Me._rowStep) * Me._scale))
                Me._arrowPoints((Me._arrowPoints.Length - 1)).X = Me._markerX
                Me._arrowPoints((Me._arrowPoints.Length - 1)).Y = (Me._originY2 - (((Me._rowIndex + 1) * Me._rowStep) * Me._scale))
            End If
            If layout3._IsDrawPercent And (alist(nCount).FinishPercentage > 0.0F) Then
                Dim solid1 As New netDxf.Entities.Solid
                ' The strip is PercentWidth × _scale thick, centred on the bar's mid-line, and
                ' runs from startX to the finished fraction. The third and fourth vertices sit
                ' under the first and second, the DXF solid order that yields a rectangle.
                solid1.FirstVertex = New netDxf.Vector2(CDbl(startX), ((topY - (barSize / 2.0F)) + ((layout3._PercentWidth / 2) * Me._scale)))
                solid1.SecondVertex = New netDxf.Vector2(CDbl((startX + (height * alist(nCount).FinishPercentage))), ((topY - (barSize / 2.0F)) + ((layout3._PercentWidth / 2) * Me._scale)))
                solid1.ThirdVertex = New netDxf.Vector2(solid1.FirstVertex.X, (solid1.FirstVertex.Y - (layout3._PercentWidth * Me._scale)))
                solid1.FourthVertex = New netDxf.Vector2(solid1.SecondVertex.X, (solid1.SecondVertex.Y - (layout3._PercentWidth * Me._scale)))
                solid1.Color = New netDxf.AciColor(layout3._PercentColor)
                solid1.Layer = New netDxf.Tables.Layer("百分比显示")
                Me._document.AddEntity(solid1)
            End If
            ' The row's texts are rebuilt from the layout on each draw. Each layout text's Text is
            ' read as a column number offset by hidecol, with hidecol + 2 as the fallback when it
            ' is not numeric; for example "3" with hidecol 1 reads column 4.
            alist(nCount).TimeItemTexts.Clear()
            Dim firstcolnum As Integer = (Me._planDrawer.hidecol + 2)
            Dim textIndex As Integer
            For textIndex = 0 To (layout3.LayoutTexts.Count - 1)
                Dim newtext As TimeItemText = DirectCast(layout3.LayoutTexts(textIndex).Clone, TimeItemText)
                Try
                    firstcolnum = (CInt(layout3.LayoutTexts(textIndex).Text) + Me._planDrawer.hidecol)
                Catch ex As Exception
                    firstcolnum = (Me._planDrawer.hidecol + 2)
                End Try
                Try
                    ' If reading the cell fails, the clone keeps the layout's own text.
                    newtext.Text = CStr(Me._planDrawer.GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(alist(nCount).TimeItemRowNum, firstcolnum, 0, 0)).Text)
                Catch ex As Exception
                End Try
                alist(nCount).TimeItemTexts.Add(newtext)
            Next
            ' Texts are positioned against the bar's top-left, length and current thickness, so
            ' after an actual bar they follow the upper half-bar.
            Me.DrawBarTexts(startX, topY, height, barSize, alist(nCount).TimeItemTexts)
            If Me._drawRowBorder Then
                ' The border runs from the current _currentX to _borderRightX along this row's
                ' bottom edge, because _rowIndex has not yet been incremented.
                Dim p1 As New netDxf.Vector3(CDbl(Me._currentX), CDbl((Me._originY2 - ((Me._rowIndex + 1) * Me._rowStep) * Me._scale)), 0.0)
                Dim p2 As New netDxf.Vector3(CDbl(Me._borderRightX), CDbl((Me._originY2 - ((Me._rowIndex + 1) * Me._rowStep) * Me._scale)), 0.0)
                Dim line1 As New netDxf.Entities.Line(p1, p2)
                line1.Layer = New netDxf.Tables.Layer("百分比显示")
                line1.Layer.Color = New netDxf.AciColor(Me._lineColor)
                Me._document.AddEntity(line1)
            End If
            ' Because the increment happens before the split line, _rowIndex - 1 there is this
            ' row's index, and the split line falls on this row's top edge.
            Me._rowIndex += 1
            If (alist(nCount).TimeItemJibie > 0) Then
                If Me._planDrawer.DrawSplitLine Then
                    Dim line3 As New netDxf.Vector3(CDbl(Me._currentX), CDbl((Me._originY2 - ((Me._rowIndex - 1) * Me._rowStep) * Me._scale)), 0.0)
                    Dim line2 As New netDxf.Vector3(CDbl(Me._borderRightX), CDbl((Me._originY2 - ((Me._rowIndex - 1) * Me._rowStep) * Me._scale)), 0.0)
                    Dim splitLine As New netDxf.Entities.Line(line3, line2)
                    splitLine.Layer = New netDxf.Tables.Layer("百分比显示")
                    splitLine.Layer.Color = New netDxf.AciColor(Me._lineColor)
                    ' DashDotDot has no own DXF type here and maps to DashDot; any other style
                    ' leaves the line type the line was created with.
                    Select Case Me._planDrawer.DrawSplitLineStyle
                        Case System.Drawing.Drawing2D.DashStyle.Solid
                            splitLine.LineType = netDxf.Tables.LineType.Continuous
                        Case System.Drawing.Drawing2D.DashStyle.Dash
                            splitLine.LineType = netDxf.Tables.LineType.Dashed
                        Case System.Drawing.Drawing2D.DashStyle.Dot
                            splitLine.LineType = netDxf.Tables.LineType.Dot
                        Case System.Drawing.Drawing2D.DashStyle.DashDot
                            splitLine.LineType = netDxf.Tables.LineType.DashDot
                        Case System.Drawing.Drawing2D.DashStyle.DashDotDot
                            splitLine.LineType = netDxf.Tables.LineType.DashDot
                    End Select
                    Me._document.AddEntity(splitLine)
                End If
            End If
            ' When licright is below 3, the loop shows a message after the row with nCount 10 and
            ' stops, so at most eleven rows are drawn.
            If ((ExcelPlanModule.licright < 3) And (nCount >= 10)) Then
                MsgBox(Global.ResourceStrings3.StringTable.Get(2034), MsgBoxStyle.OkOnly, Global.ResourceStrings3.StringTable.Get(2064))
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Places each text relative to a bar box whose top-left is (baseX, BaseY), with length w along
    ''' X and thickness h downward. Outside texts sit beyond the bar's edges and inside texts within
    ''' them, and item.Y is always the top of the text box.
    ''' </summary>
    Private Sub DrawBarTexts(ByVal baseX As Single, ByVal BaseY As Single, ByVal w As Single, ByVal h As Single, ByVal textls As TimeItemTexts)
        Dim tex As New netDxf.Tables.Layer("时间项文字")
        For nCount As Integer = 0 To (textls.Count - 1)
            Dim layout3 As TimeItemTextLayout = Me._planDrawer.TimeItemTextLayouts.GetFromName(textls(nCount).TimeItemTextLayoutName)
            ' The displayed string comes from GetTrueTimeItemString applied to the stored text and
            ' the owning time item.
            Dim textstr As String = ExcelPlanModule.GetTrueTimeItemString(textls(nCount).Text, textls.timeItem, ExcelPlanModule.TimeResolution.days, 2)
            Dim strs As System.Drawing.SizeF = Me.Canvas.MeasureString(textstr, layout3.Font)
            ' Unlike DrawTimeItemTexts, _scale is applied here to the measured size, because the
            ' box edges are already drawing coordinates.
            strs = New System.Drawing.SizeF((strs.Width * Me._scale * Me._textWidthRatio), (strs.Height * Me._scale * Me._textHeightRatio))
            Dim item As System.Drawing.RectangleF
            If layout3.OutsideText Then
                ' For outside text, Far puts the text's top at the bar's bottom, Near puts its
                ' bottom at the bar's top, and Center centres it on the bar.
                If (layout3.VertAlign = System.Drawing.StringAlignment.Far) Then
                    item.Y = (BaseY - h)
                ElseIf (layout3.VertAlign = System.Drawing.StringAlignment.Near) Then
                    item.Y = (BaseY + strs.Height)
                End If
                If (layout3.VertAlign = System.Drawing.StringAlignment.Center) Then
                    item.Y = (BaseY - ((h - strs.Height) / 2.0F))
                End If
                ' For outside text, Far starts the text at the bar's right end and Near ends it at
                ' the left end; with w 100 and text width 20, Far gives X 100 and Center gives 40.
                If (layout3.HorzAlign = System.Drawing.StringAlignment.Far) Then
                    item.X = (baseX + w)
                ElseIf (layout3.HorzAlign = System.Drawing.StringAlignment.Near) Then
                    item.X = (baseX - strs.Width)
                End If
                If (layout3.HorzAlign = System.Drawing.StringAlignment.Center) Then
                    item.X = (baseX + ((w - strs.Width) / 2.0F))
                End If
            Else
                ' For inside text, Far puts the box bottom on the bar's bottom and Near puts the
                ' box top on the bar's top.
                If (layout3.VertAlign = System.Drawing.StringAlignment.Far) Then
                    item.Y = ((BaseY - h) + strs.Height)
                ElseIf (layout3.VertAlign = System.Drawing.StringAlignment.Near) Then
                    item.Y = BaseY
                End If
                If (layout3.VertAlign = System.Drawing.StringAlignment.Center) Then
                    item.Y = (BaseY - ((h - strs.Height) / 2.0F))
                End If
                If (layout3.HorzAlign = System.Drawing.StringAlignment.Far) Then
                    ' Inside Far aligns the text's right edge with the bar's end, which gives 80
                    ' in the same example.
                    item.X = ((baseX + w) - strs.Width)
                ElseIf (layout3.HorzAlign = System.Drawing.StringAlignment.Near) Then
                    item.X = baseX
                End If
                If (layout3.HorzAlign = System.Drawing.StringAlignment.Center) Then
                    item.X = (baseX + ((w - strs.Width) / 2.0F))
                End If
            End If
            ' Padding shifts the box right and down, because Y falls downward.
            item.X = (item.X + layout3.Padding.Left)
            item.Y = (item.Y - layout3.Padding.Top)
            ' The rectangle spans the measured text size, and DrawAlignedText centres the string
            ' within it.
            Me.DrawAlignedText(item.X, item.Y, (item.X + strs.Width), (item.Y - strs.Height), System.Drawing.StringAlignment.Center, System.Drawing.StringAlignment.Center, textstr, layout3.Font, layout3.Color, tex)
        Next
    End Sub

    ''' <summary>
    ''' For every row, draws an arrow for each relation that starts at it. Both ends take their Y
    ''' from their row's position in ExcelGanttRows rather than in alist, and their X from DateToX
    ''' on the dates the link style selects.
    ''' </summary>
    Private Sub DrawRelationLinks(ByVal alist As GanttRows)
        Dim sp As System.Drawing.PointF
        Dim ep As System.Drawing.PointF
        For nCount As Integer = 0 To (alist.Count - 1)
            Dim rels As System.Collections.ArrayList = Me._planDrawer.GanttRelations.GetLinksFromStart(alist(nCount))
            sp.Y = CSng(Me._planDrawer.ExcelGanttRows.IndexOf(alist(nCount)))
            ' This is the bar's top edge, the same formula DrawTimeItems uses for topY: with
            ' _originY2 0, index 2, row 20, _scale 1 and ratio 0.6 it gives -44.
            sp.Y = ((Me._originY2 - ((sp.Y * Me._rowStep) * Me._scale)) - ((((Me._rowStep * Me._scale) / 2.0F) * (1.0F - Me._barHeightRatio))))
            Dim barHeight As Single = ((Me._rowStep * Me._scale) * Me._barHeightRatio)
            If Not Me._planDrawer.DrawActualBar Then
                ' The arrow end drops half a row below that top, or a quarter row when actual bars
                ' are shown and the planned bar fills only the upper part; -44 becomes -54 or -49.
                sp.Y = (sp.Y - ((Me._rowStep * Me._scale) / 2.0F))
            Else
                sp.Y = (sp.Y - ((Me._rowStep * Me._scale) / 4.0F))
            End If
            Dim rel As TimeItemRelation
            For Each rel In rels
                ep.Y = CSng(Me._planDrawer.ExcelGanttRows.IndexOf(rel.Target))
                ' The target's Y is built the same way, so source and target points match in level
                ' when bars are aligned.
                ep.Y = ((Me._originY2 - ((ep.Y * Me._rowStep) * Me._scale)) - ((((Me._rowStep * Me._scale) / 2.0F) * (1.0F - Me._barHeightRatio))))
                barHeight = ((Me._rowStep * Me._scale) * Me._barHeightRatio)
                If Not Me._planDrawer.DrawActualBar Then
                    ep.Y = (ep.Y - ((Me._rowStep * Me._scale) / 2.0F))
                Else
                    ep.Y = (ep.Y - ((Me._rowStep * Me._scale) / 4.0F))
                End If
                ' The first part of the style picks the source date and the second the target's:
                ' Start uses the start date, Stop the end date.
                Select Case rel.TimeItemLinkStyle
                    Case ExcelPlanModule.TimeItemLinkStyle.StartToStart
                        sp.X = Me.DateToX(alist(nCount).TimeItemEStarTime)
                        ep.X = Me.DateToX(rel.Target.TimeItemEStarTime)
                    Case ExcelPlanModule.TimeItemLinkStyle.StartToStop
                        sp.X = Me.DateToX(alist(nCount).TimeItemEStarTime)
                        ep.X = Me.DateToX(rel.Target.TimeItemEEndTime)
                    Case ExcelPlanModule.TimeItemLinkStyle.StopToStart
                        sp.X = Me.DateToX(alist(nCount).TimeItemEEndTime)
                        ep.X = Me.DateToX(rel.Target.TimeItemEStarTime)
                    Case ExcelPlanModule.TimeItemLinkStyle.StopToStop
                        sp.X = Me.DateToX(alist(nCount).TimeItemEEndTime)
                        ep.X = Me.DateToX(rel.Target.TimeItemEEndTime)
                End Select
                ' The link style is passed on as well, presumably so that DrawArrow can shape the
                ' connector to the pair of ends used.
                Me.DrawArrow(sp, ep, Me._planDrawer.Linklinestyle, rel.TimeItemLinkStyle)
            Next
        Next
    End Sub

End Class
