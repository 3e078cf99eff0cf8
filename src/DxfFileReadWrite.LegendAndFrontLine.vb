' Draws two parts of a DXF plan drawing into the shared netDxf document: the legend table below
' the grid and the front line polyline. DrawLegend sizes five legend columns from
' _planDrawer.LegendRef and shrinks them to fit between _originX and _borderRightX. It then rules
' the rows, fills the time column with sample bars or AOA lines, and writes the legend texts. Row
' heights come from _classWidths, stacked downward from _gridTopY because DXF Y grows upward. Text
' is measured with Canvas and turned into drawing units through _textWidthRatio, _textHeightRatio
' and _scale. DrawFrontLine turns the shared _arrowPoints array into a styled LwPolyline.
Imports System.Net.Mime.MediaTypeNames
Imports netDxf.Entities
Imports netDxf.Tables
Imports netDxf
Imports netDxf.Blocks
Imports netDxf.Objects
Imports netDxf.Header
Imports netDxf.Collections
Imports System.Drawing.Drawing2D
Partial Public Class DxfFileReadWrite

#Region "定义"
    '常量
    Dim _textScaleY As Single '元素字符缩放比例(高) 
    Dim _textScaleX As Single '元素字符缩放比例(宽) 

#End Region

#Region "图例"
    ''' <summary>
    ''' tline picks what the time column shows: 1 draws bars from TimeItemLayouts, 2 draws weighted
    ''' lines from AOATimeItemStyles, and any other value leaves the time column empty while the
    ''' rules and texts are still drawn.
    ''' </summary>
    Private Sub DrawLegend(ByVal tline As Integer) '图例内容
        Dim listcount As Integer
        Dim ytotal As Single = 0
        Dim timeChart, necessitateChart, paperChart, zzChart, gmChart As Single
        Dim chartTotal As Single
        Dim fontSize As Single
        Dim textStyle As FontStyle
        Dim itemFont, startFont, finishFont As System.Drawing.Font

        '图例各列宽度
        If IsNumeric(_planDrawer.LegendRef(0, 0)) Then
            timeChart = CInt(_planDrawer.LegendRef(0, 0)) * _scale
        Else
            timeChart = 200 * _scale
        End If
        If IsNumeric(_planDrawer.LegendRef(0, 1)) Then
            necessitateChart = CInt(_planDrawer.LegendRef(0, 1)) * _scale
        Else
            necessitateChart = 100 * _scale
        End If
        If IsNumeric(_planDrawer.LegendRef(0, 2)) Then
            paperChart = CInt(_planDrawer.LegendRef(0, 2)) * _scale
        Else
            paperChart = 100 * _scale
        End If
        If IsNumeric(_planDrawer.LegendRef(0, 3)) Then
            zzChart = CInt(_planDrawer.LegendRef(0, 3)) * _scale
        Else
            zzChart = 100 * _scale
        End If
        If IsNumeric(_planDrawer.LegendRef(0, 4)) Then
            gmChart = CInt(_planDrawer.LegendRef(0, 4)) * _scale
        Else
            gmChart = 100 * _scale
        End If
        chartTotal = timeChart + necessitateChart + paperChart + zzChart + gmChart
        ' If the columns are wider than the space between the origin and the right border, each
        ' one is scaled by the same factor. For example, with 400 units free and widths
        ' 200+100+100+100+100 = 600, the factor is 2/3, giving 133.3 and 66.7 each, which add up
        ' to exactly 400.
        If chartTotal > _borderRightX - _originX Then
            timeChart = (_borderRightX - _originX) / chartTotal * timeChart
            necessitateChart = (_borderRightX - _originX) / chartTotal * necessitateChart
            paperChart = (_borderRightX - _originX) / chartTotal * paperChart
            zzChart = (_borderRightX - _originX) / chartTotal * zzChart
            gmChart = (_borderRightX - _originX) / chartTotal * gmChart
        End If

        '字体
        fontSize = IIf(IsNumeric(_planDrawer.LegendRef(0, 7)), CInt(_planDrawer.LegendRef(0, 7)), 6)
        ' Bold and italic are set only when their LegendRef cells equal resource string 3850, and
        ' the two flags are combined with Or. A non-numeric size falls back to 6.
        textStyle = IIf(_planDrawer.LegendRef(0, 8) = ResourceStrings3.StringTable.Get(3850), FontStyle.Bold, 0) Or IIf(_planDrawer.LegendRef(0, 9) = ResourceStrings3.StringTable.Get(3850), FontStyle.Italic, 0)
        itemFont = New System.Drawing.Font(_planDrawer.LegendRef(0, 6), fontSize, textStyle)
        fontSize = IIf(IsNumeric(_planDrawer.LegendRef(0, 11)), CInt(_planDrawer.LegendRef(0, 11)), 6)
        textStyle = IIf(_planDrawer.LegendRef(0, 12) = ResourceStrings3.StringTable.Get(3850), FontStyle.Bold, 0) Or IIf(_planDrawer.LegendRef(0, 13) = ResourceStrings3.StringTable.Get(3850), FontStyle.Italic, 0)
        startFont = New System.Drawing.Font(_planDrawer.LegendRef(0, 10), fontSize, textStyle)
        fontSize = IIf(IsNumeric(_planDrawer.LegendRef(0, 15)), CInt(_planDrawer.LegendRef(0, 15)), 6)
        textStyle = IIf(_planDrawer.LegendRef(0, 16) = ResourceStrings3.StringTable.Get(3850), FontStyle.Bold, 0) Or IIf(_planDrawer.LegendRef(0, 17) = ResourceStrings3.StringTable.Get(3850), FontStyle.Italic, 0)
        finishFont = New System.Drawing.Font(_planDrawer.LegendRef(0, 14), fontSize, textStyle)

        ' Each pass adds one row height and rules that row's bottom edge. This first set covers
        ' the time column and the second set covers the four right-hand columns, so the middle
        ' column gets no horizontal rules. LengendRows must not exceed the length of _classWidths.
        For x = 1 To _planDrawer.LengendRows
            ytotal = ytotal + _classWidths(x - 1)
            Call DrawLine(_originX, _gridTopY - ytotal, _originX + timeChart, _gridTopY - ytotal, DashStyle.Solid, _gridLayer2)
        Next
        ytotal = 0
        For x = 1 To _planDrawer.LengendRows
            ytotal = ytotal + _classWidths(x - 1)
            Call DrawLine(_borderRightX - necessitateChart - paperChart - zzChart - gmChart, _gridTopY - ytotal, _borderRightX, _gridTopY - ytotal, DashStyle.Solid, _gridLayer2)
        Next
        ' Vertical dividers go down only _headerHeight from _gridTopY. They mark the right edge of
        ' the time column and the left edges of the four right-hand columns.
        Call DrawLine(_originX + timeChart, _gridTopY, _originX + timeChart, _gridTopY - _headerHeight, DashStyle.Solid, _gridLayer2)
        Call DrawLine(_borderRightX - necessitateChart - paperChart - zzChart - gmChart, _gridTopY, _borderRightX - necessitateChart - paperChart - zzChart - gmChart, _gridTopY - _headerHeight, DashStyle.Solid, _gridLayer2)
        Call DrawLine(_borderRightX - paperChart - zzChart - gmChart, _gridTopY, _borderRightX - paperChart - zzChart - gmChart, _gridTopY - _headerHeight, DashStyle.Solid, _gridLayer2)
        Call DrawLine(_borderRightX - zzChart - gmChart, _gridTopY, _borderRightX - zzChart - gmChart, _gridTopY - _headerHeight, DashStyle.Solid, _gridLayer2)
        Call DrawLine(_borderRightX - gmChart, _gridTopY, _borderRightX - gmChart, _gridTopY - _headerHeight, DashStyle.Solid, _gridLayer2)

        '时间轴
        Dim pTimeItems As Integer = 0
        ' Only rows with a positive height take time items, so the items are spread over the
        ' visible rows. The count is forced to 1 so that the division below never divides by zero.
        For i As Integer = 0 To _classWidths.Length - 1
            If _classWidths(i) > 0 Then pTimeItems = pTimeItems + 1
        Next
        If pTimeItems = 0 Then pTimeItems = 1
        ' Gives the number of item slots per row, rounding up. For example, 7 items over 3 rows
        ' gives 2.33 − 0.01 = 2.32, Int makes it 2, plus 1 gives 3. With 6 items, 2 − 0.01 = 1.99
        ' becomes 1 + 1 = 2, so an exact multiple gets no extra slot.
        listcount = Math.Abs(Int(_planDrawer.TimeItemLayouts.Count / pTimeItems - 0.01)) + 1
        If tline = 2 Then
            listcount = Math.Abs(Int(_planDrawer.AOAPlan.AOATimeItemStyles.Count / pTimeItems - 0.01)) + 1
        End If
        ytotal = 0
        Dim lineitem As Integer = 0
        Dim xline As Integer
        Dim sstrF As New System.Drawing.StringFormat
        sstrF.LineAlignment = StringAlignment.Center
        sstrF.Alignment = StringAlignment.Center
        ' lineitem is shared by every row, so items fill slots left to right and then row by row.
        ' Drawing stops once the list runs out, even if slots remain.
        If timeChart > 0 Then
            For i As Integer = 1 To _planDrawer.LengendRows
                If _classWidths(i - 1) > 0 Then
                    For xline = 1 To listcount
                        If tline = 1 Then
                            If lineitem < _planDrawer.TimeItemLayouts.Count Then
                                Dim width1 As Integer
                                ' A bar is at most a third of its slot. A fixed size is scaled and
                                ' then capped at that third. For example, timeChart 300 with 3
                                ' slots gives 100 per slot, so bars are at most 33 wide. width1 is
                                ' an Integer, so the result is truncated.
                                If _planDrawer.TimeItemLayouts(lineitem)._fixedSizeUse Then
                                    width1 = Math.Min(_planDrawer.TimeItemLayouts(lineitem)._fixedSize * _scale, timeChart / (3 * listcount))
                                Else
                                    width1 = timeChart / (3 * listcount)
                                End If
                                ' The item at index 3 ignores the slot rule. Its width equals its
                                ' height, which is half the row height capped at 20*_scale.
                                If lineitem = 3 Then
                                    width1 = Math.Min(_classWidths(i - 1) * 1 / 2, 20 * _scale)
                                End If
                                ' The bar starts 4*_scale right of the slot's left edge. Its top
                                ' sits a quarter of the row height below the row top, and its
                                ' height is half the row, so it is centred vertically unless the
                                ' 20*_scale cap applies.
                                Call DrawBar(_planDrawer.TimeItemLayouts(lineitem), _originX + 4 * _scale + (timeChart / listcount) * (xline - 1), _gridTopY - ytotal - _classWidths(i - 1) * 1 / 4, width1, Math.Min(_classWidths(i - 1) * 1 / 2, 20 * _scale))

                                Dim SizeF1 As SizeF
                                SizeF1 = Canvas.MeasureString(_planDrawer.TimeItemLayouts(lineitem)._name, itemFont)
                                SizeF1 = New SizeF(SizeF1.Width * _textWidthRatio * _scale, SizeF1.Height * _textHeightRatio * _scale)
                                ' The label is right-aligned to the slot's right edge. Its top is
                                ' rowTop − (rowHeight − textHeight)/2, which centres it in the
                                ' row. If the text is wider than a slot, it is moved to the slot's
                                ' left edge and cut to the slot width. The height is limited to
                                ' the row height.
                                Dim rectf = New RectangleF(_originX + (timeChart / listcount) * xline - SizeF1.Width, _gridTopY - ytotal - (_classWidths(i - 1) - SizeF1.Height) / 2, SizeF1.Width, SizeF1.Height)
                                If rectf.Width > (timeChart / listcount) Then
                                    rectf.X = _originX + (timeChart / listcount) * (xline - 1)
                                    rectf.Width = (timeChart / listcount)
                                End If
                                If rectf.Height > _classWidths(i - 1) Then
                                    rectf.Height = _classWidths(i - 1)
                                Else

                                End If

                                DrawAlignedText(rectf.X, rectf.Y, rectf.X + rectf.Width, rectf.Y - rectf.Height, StringAlignment.Near, StringAlignment.Center, _planDrawer.TimeItemLayouts(lineitem)._name, itemFont, System.Drawing.Color.Black, _textLayer)
                                lineitem = lineitem + 1
                            End If
                        End If
                        If tline = 2 Then
                            If lineitem < _planDrawer.AOAPlan.AOATimeItemStyles.Count Then
                                ' The AOA sample is a horizontal line at mid-row. It runs from
                                ' 4*_scale inside the slot to a third of the slot width, in the
                                ' style's colour, width and dash. It goes on the dependency layer,
                                ' not the grid layer.
                                DrawWeightedLine(_originX + 4 * _scale + (timeChart / listcount) * (xline - 1), _gridTopY - ytotal - _classWidths(i - 1) / 2, _originX + 4 * _scale + (timeChart / listcount) * (xline - 1 + 0.33), _gridTopY - ytotal - _classWidths(i - 1) / 2, _planDrawer.AOAPlan.AOATimeItemStyles(lineitem).LineColor, _planDrawer.AOAPlan.AOATimeItemStyles(lineitem).LineWidth, _planDrawer.AOAPlan.AOATimeItemStyles(lineitem).LineStyle, _dependencyLayer)
                                Dim SizeF1 As SizeF
                                SizeF1 = Canvas.MeasureString(_planDrawer.AOAPlan.AOATimeItemStyles(lineitem).Name, itemFont)
                                SizeF1 = New SizeF(SizeF1.Width * _textWidthRatio * _scale, SizeF1.Height * _textHeightRatio * _scale)
                                Dim rectf = New RectangleF(_originX + (timeChart / listcount) * xline - SizeF1.Width, _gridTopY - ytotal - (_classWidths(i - 1) - SizeF1.Height) / 2, SizeF1.Width, SizeF1.Height)
                                If rectf.Width > (timeChart / listcount) Then
                                    rectf.X = _originX + (timeChart / listcount) * (xline - 1)
                                    rectf.Width = (timeChart / listcount)
                                End If
                                If rectf.Height > _classWidths(i - 1) Then
                                    rectf.Height = _classWidths(i - 1)
                                Else

                                End If

                                DrawAlignedText(rectf.X, rectf.Y, rectf.X + rectf.Width, rectf.Y - rectf.Height, StringAlignment.Near, StringAlignment.Center, _planDrawer.AOAPlan.AOATimeItemStyles(lineitem).Name, itemFont, System.Drawing.Color.Black, _textLayer)
                                lineitem = lineitem + 1
                            End If
                        End If


                    Next
                End If
                ' The running height advances even for zero-height rows, which adds nothing, so
                ' the next row top stays in step with the ruled lines.
                ytotal = ytotal + _classWidths(i - 1)
            Next
        End If

        ytotal = 0
        ' The middle column takes whatever width is left after the other five columns. If nothing
        ' is left, or the value is negative, its texts are skipped.
        Dim xwidth As Integer = _borderRightX - _originX - timeChart - necessitateChart - paperChart - zzChart - gmChart
        sstrF.LineAlignment = StringAlignment.Center
        If xwidth > 0 Then
            For i As Integer = 1 To _planDrawer.LengendRows
                If _classWidths(i - 1) > 0 Then
                    Dim sizef1 As SizeF
                    ' The text is measured with xwidth as the wrapping width, so long text wraps
                    ' onto extra lines before the size is converted to drawing units. The box top
                    ' is rowTop − rowHeight/2 + textHeight/2, which centres the wrapped block on
                    ' the row's middle.
                    sizef1 = Canvas.MeasureString(_planDrawer.LegendText(0, i - 1), startFont, xwidth)
                    sizef1 = New SizeF(sizef1.Width * _textWidthRatio * _scale, sizef1.Height * _textHeightRatio * _scale)
                    Dim rectf = New RectangleF(_originX + timeChart, _gridTopY - ytotal - _classWidths(i - 1) / 2 + sizef1.Height / 2, xwidth, sizef1.Height)
                    DrawAlignedText(rectf.X, rectf.Y, rectf.X + rectf.Width, rectf.Y - rectf.Height, StringAlignment.Center, StringAlignment.Center, _planDrawer.LegendText(0, i - 1), startFont, System.Drawing.Color.Black, _textLayer)
                End If
                ytotal = ytotal + _classWidths(i - 1)
            Next
        End If


        ytotal = 0
        sstrF.LineAlignment = StringAlignment.Near
        sstrF.Alignment = StringAlignment.Near
        For i As Integer = 1 To _planDrawer.LengendRows
            If _classWidths(i - 1) > 0 Then
                Dim sizef1 As SizeF
                ' Height is measured once from the column 1 text and reused for the boxes of
                ' columns 1 to 4. The texts of columns 2 to 4 are not measured, so taller text
                ' there is not allowed for.
                sizef1 = Canvas.MeasureString(_planDrawer.LegendText(1, i - 1), finishFont, necessitateChart)
                sizef1 = New SizeF(sizef1.Width * _textWidthRatio * _scale, sizef1.Height * _textHeightRatio * _scale)
                If necessitateChart > 0 Then
                    Dim rectf = New RectangleF(_borderRightX - necessitateChart - paperChart - zzChart - gmChart, _gridTopY - ytotal - _classWidths(i - 1) / 2 + sizef1.Height / 2, necessitateChart, sizef1.Height)
                    DrawAlignedText(rectf.X, rectf.Y, rectf.X + rectf.Width, rectf.Y - rectf.Height, StringAlignment.Near, StringAlignment.Center, _planDrawer.LegendText(1, i - 1), finishFont, System.Drawing.Color.Black, _textLayer)

                End If
                If paperChart > 0 Then
                    Dim rectf = New RectangleF(_borderRightX - paperChart - zzChart - gmChart, _gridTopY - ytotal - _classWidths(i - 1) / 2 + sizef1.Height / 2, paperChart, sizef1.Height)
                    DrawAlignedText(rectf.X, rectf.Y, rectf.X + rectf.Width, rectf.Y - rectf.Height, StringAlignment.Near, StringAlignment.Center, _planDrawer.LegendText(2, i - 1), finishFont, System.Drawing.Color.Black, _textLayer)
                End If
                If zzChart > 0 Then
                    Dim rectf = New RectangleF(_borderRightX - zzChart - gmChart, _gridTopY - ytotal - _classWidths(i - 1) / 2 + sizef1.Height / 2, zzChart, sizef1.Height)
                    DrawAlignedText(rectf.X, rectf.Y, rectf.X + rectf.Width, rectf.Y - rectf.Height, StringAlignment.Near, StringAlignment.Center, _planDrawer.LegendText(3, i - 1), finishFont, System.Drawing.Color.Black, _textLayer)
                End If
                If gmChart > 0 Then
                    Dim rectf = New RectangleF(_borderRightX - gmChart, _gridTopY - ytotal - _classWidths(i - 1) / 2 + sizef1.Height / 2, gmChart, sizef1.Height)
                    DrawAlignedText(rectf.X, rectf.Y, rectf.X + rectf.Width, rectf.Y - rectf.Height, StringAlignment.Near, StringAlignment.Center, _planDrawer.LegendText(4, i - 1), finishFont, System.Drawing.Color.Black, _textLayer)
                End If

            End If
            ytotal = ytotal + _classWidths(i - 1)
        Next

        ' The three fonts are created on each call and are only used for measuring and drawing
        ' here, so they are released before returning.
        itemFont.Dispose()
        startFont.Dispose()
        finishFont.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' The first point of _arrowPoints is overwritten with (_markerX, _originY2) and a new last
    ''' point (_markerX, _gridTopY) is appended. The polyline therefore starts and ends on the
    ''' marker's vertical, and whatever points were already filled lie in between.
    ''' </summary>
    Private Sub DrawFrontLine() '前锋线
        _arrowPoints(0).X = _markerX
        _arrowPoints(0).Y = _originY2
        ' With VB's upper-bound ReDim, an upper bound equal to the old Length adds exactly one
        ' slot and keeps the existing points. The shared array therefore grows by one on every
        ' call.
        ReDim Preserve _arrowPoints(_arrowPoints.Length)
        _arrowPoints(_arrowPoints.Length - 1).X = _markerX
        _arrowPoints(_arrowPoints.Length - 1).Y = _gridTopY
        Dim i As Integer
        Dim frontLine As New LwPolyline
        For i = 0 To _arrowPoints.Length - 1
            frontLine.Vertexes.Add(New LwPolylineVertex(_arrowPoints(i).X, _arrowPoints(i).Y, 0))
        Next
        ' The GDI+ dash style is mapped to the nearest DXF line type. DashDotDot has no type of
        ' its own and uses DashDot, and any other style falls back to Continuous.
        Select Case _planDrawer.FrontLineStyle.linestyle
            Case DashStyle.Solid
                frontLine.LineType = LineType.Continuous
            Case DashStyle.Dash
                frontLine.LineType = LineType.Dashed
            Case DashStyle.Dot
                frontLine.LineType = LineType.Dot
            Case DashStyle.DashDot, DashStyle.DashDotDot
                frontLine.LineType = LineType.DashDot
            Case Else
                frontLine.LineType = LineType.Continuous
        End Select
        ' linecolor is used as an AutoCAD colour index, and linewidth is an index turned into a
        ' lineweight by GetLineWeightFromIndex.
        frontLine.Color = New AciColor(_planDrawer.FrontLineStyle.linecolor)
        frontLine.Lineweight = New Lineweight(GetLineWeightFromIndex(_planDrawer.FrontLineStyle.linewidth))
        ' The layer name comes from resource string 34318, and a new Layer object is created on
        ' each call.
        frontLine.Layer = New Layer(ResourceStrings3.StringTable.Get(34318))
        _document.AddEntity(frontLine)
    End Sub
End Class
