' Draws parts of a plan diagram on an Excel worksheet as shapes: horizontal spans, connectors
' between points, dotted lines and labelled node markers. The style's LineType picks how a span or
' connector is drawn: as a plain line, an image strip, a copy of a named shape, or, for connectors
' only, a wave polyline. Picture connectors go through DrawBackground, which fills a rectangle
' with a solid colour, a hatch pattern or an image. Images reach Excel by being saved to a fixed
' file in the temp folder and then read back by AddPicture. Positions and sizes are in worksheet
' points, and every shape gets the name "$Line".
Imports System.IO
Partial Public Class ExcelPlanDraw


    ''' <summary>
    ''' Draws one span from tx1 to tx2, centred on y, in the form the style's LineType selects. It
    ''' does not check that tx2 &gt; tx1 as DrawConnector does, so a zero-length span still produces
    ''' a shape. Only the Line form adds the short, narrow open arrowhead when isCircular is true. A
    ''' LineType outside these three cases draws nothing.
    ''' </summary>
    Private Sub DrawLineItem(ByVal layoutstyle As AOATimeItemStyle, ByVal cellImage As System.Drawing.Image, ByVal tx1 As Single, ByVal tx2 As Single, ByVal y As Single, ByVal isCircular As Boolean)
        Dim s As Microsoft.Office.Interop.Excel.Shape
        Select Case layoutstyle.LineType
            Case AOALineShape.Line
                s = AOAworkSheet.Shapes.AddLine(tx1, y, tx2, y)
                s.Name = "$Line"
                s.Line.DashStyle = ToMsoDashStyle(layoutstyle.LineStyle)
                s.Line.ForeColor.RGB = RGB(layoutstyle.LineColor.R, layoutstyle.LineColor.G, layoutstyle.LineColor.B)
                s.Line.Weight = layoutstyle.LineWidth
                If isCircular Then
                    s.Line.EndArrowheadLength = Microsoft.Office.Core.MsoArrowheadLength.msoArrowheadShort
                    s.Line.EndArrowheadStyle = Microsoft.Office.Core.MsoArrowheadStyle.msoArrowheadOpen
                    s.Line.EndArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadNarrow
                End If
            Case AOALineShape.Picture
                If cellImage IsNot Nothing Then
                    ' Every picture call reuses this one temp file. AddPicture embeds a copy
                    ' (LinkToFile false, SaveWithDocument true), so overwriting the file later
                    ' leaves pictures already placed unchanged.
                    Dim tmpimagePath As String = System.IO.Path.GetTempPath & "$CellImage.png"
                    ' ImageLayout 0 saves the image unchanged, and AddPicture stretches it over
                    ' the whole span. Any other value tiles it.
                    If layoutstyle.ImageLayout = 0 Then
                        cellImage.Save(tmpimagePath)
                    Else
                        ' Tiling builds a bitmap one pixel per point, as wide as the span (at least
                        ' one pixel, as a zero-length span is drawn too) and as high as the line.
                        ' AddPicture then places it at the span's size in points.
                        Dim V As New System.Drawing.Bitmap(Math.Max(CInt(tx2 - tx1), 1), CInt(layoutstyle.LineWidth))
                        Dim G As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(V)
                        ' This scale factor makes one tile as high as the line while keeping the
                        ' image's aspect ratio. Example: LineWidth 10 and a 20x40 image give w =
                        ' 0.25, so each tile is 5 wide.
                        Dim w As Single = layoutstyle.LineWidth / cellImage.Height
                        ' The loop runs one past the whole number of tiles so the remainder is
                        ' covered, and the bitmap edge clips the overflow. Example: a span of 100
                        ' with 5-wide tiles runs i from 0 to 20, giving 21 tiles, and the last one
                        ' starts at x = 100, outside the bitmap.
                        For i As Integer = 0 To CInt((tx2 - tx1) / (cellImage.Width * w))
                            G.DrawImage(cellImage, i * (cellImage.Width * w), 0.0F, cellImage.Width * w, layoutstyle.LineWidth)
                        Next
                        V.Save(tmpimagePath)
                    End If
                    ' The top sits half the line width above y, so the strip is centred on y.
                    ' Example: y 50 and LineWidth 10 give top 45 and height 10.
                    Dim pimage As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddPicture(tmpimagePath, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, tx1, y - layoutstyle.LineWidth / 2, tx2 - tx1, layoutstyle.LineWidth)
                    ' xlMoveAndSize makes the picture move and resize with the cells under it when
                    ' rows or columns change.
                    pimage.Placement = Microsoft.Office.Interop.Excel.XlPlacement.xlMoveAndSize
                    pimage.Name = "$Line"
                Else
                    ' With no image, a black-filled rounded rectangle bordered in the line colour
                    ' is drawn at the position and size the picture would have had.
                    Dim shapebox As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRoundedRectangle, tx1, y - layoutstyle.LineWidth / 2, tx2 - tx1, layoutstyle.LineWidth)
                    shapebox.Fill.ForeColor.RGB = RGB(0, 0, 0)
                    shapebox.Line.Weight = 1
                    shapebox.Line.ForeColor.RGB = RGB(layoutstyle.LineColor.R, layoutstyle.LineColor.G, layoutstyle.LineColor.B)
                    shapebox.Placement = Microsoft.Office.Interop.Excel.XlPlacement.xlMoveAndSize
                    shapebox.Name = "$Line"
                End If
            Case AOALineShape.AutoShape
                ' The copied shape takes its height from BackgrandHeight rather than LineWidth,
                ' and it is still centred on y.
                Dim pimage As Microsoft.Office.Interop.Excel.Shape = CopyShapeToSheet(AOAworkSheet, layoutstyle.ShapeName, tx1, y - layoutstyle.BackgrandHeight / 2, tx2 - tx1, layoutstyle.BackgrandHeight)
                pimage.Name = "$Line"
        End Select
    End Sub
    ''' <summary>
    ''' Draws a connector from tx1 to tx2 on row y, and nothing at all unless tx2 is strictly
    ''' greater than tx1. The Line form matches DrawLineItem's. The Picture, AutoShape and Wave
    ''' forms size themselves by BackgrandHeight. Only the Line and Wave forms add the arrowhead for
    ''' isCircular.
    ''' </summary>
    Private Sub DrawConnector(ByVal layoutstyle As AOATimeItemStyle, ByVal tx1 As Single, ByVal tx2 As Single, ByVal y As Single, ByVal isCircular As Boolean)
        If tx2 > tx1 Then
            Select Case layoutstyle.LineType
                Case AOALineShape.Line
                    Dim s As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddLine(tx1, y, tx2, y)
                    s.Name = "$Line"
                    s.Line.DashStyle = ToMsoDashStyle(layoutstyle.LineStyle)
                    s.Line.ForeColor.RGB = RGB(layoutstyle.LineColor.R, layoutstyle.LineColor.G, layoutstyle.LineColor.B)
                    s.Line.Weight = layoutstyle.LineWidth
                    If isCircular Then
                        s.Line.EndArrowheadLength = Microsoft.Office.Core.MsoArrowheadLength.msoArrowheadShort
                        s.Line.EndArrowheadStyle = Microsoft.Office.Core.MsoArrowheadStyle.msoArrowheadOpen
                        s.Line.EndArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadNarrow
                    End If
                Case AOALineShape.Picture
                    ' Picture connectors are filled by DrawBackground from the style's background
                    ' settings, not from a cell image. CInt rounds tx1 to the nearest whole point.
                    DrawBackground(AOAworkSheet, layoutstyle, CInt(tx1), y - layoutstyle.BackgrandHeight / 2, tx2 - tx1, layoutstyle.BackgrandHeight)
                Case AOALineShape.AutoShape
                    Dim pimage As Microsoft.Office.Interop.Excel.Shape = CopyShapeToSheet(AOAworkSheet, layoutstyle.ShapeName, tx1, y - layoutstyle.BackgrandHeight / 2, tx2 - tx1, layoutstyle.BackgrandHeight)
                    pimage.Name = "$Line"
                Case AOALineShape.Wave
                    ' The endpoints are rounded to whole points because GetWaveLines takes integer
                    ' Points.
                    Dim stp As New System.Drawing.Point(CInt(tx1), CInt(y))
                    Dim enp As New System.Drawing.Point(CInt(tx2), CInt(y))
                    Dim pointlist() As System.Drawing.Point = GetWaveLines(stp, enp, layoutstyle.BackgrandHeight)
                    ' AddPolyline takes an N-by-2 Single array with one row per vertex, holding x
                    ' and then y, so the Point array is copied into that layout.
                    Dim pointlistArr(pointlist.Length - 1, 1) As Single
                    For i As Integer = 0 To pointlist.Length - 1
                        pointlistArr(i, 0) = CType(pointlist.GetValue(i), System.Drawing.Point).X
                        pointlistArr(i, 1) = CType(pointlist.GetValue(i), System.Drawing.Point).Y
                    Next
                    Dim objArea As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddPolyline(pointlistArr)
                    objArea.Name = "$Line"
                    objArea.Line.Weight = layoutstyle.LineWidth
                    objArea.Line.ForeColor.RGB = RGB(layoutstyle.LineColor.R, layoutstyle.LineColor.G, layoutstyle.LineColor.B)
                    objArea.Line.DashStyle = ToMsoDashStyle(layoutstyle.LineStyle)
                    If isCircular Then
                        objArea.Line.EndArrowheadLength = Microsoft.Office.Core.MsoArrowheadLength.msoArrowheadShort
                        objArea.Line.EndArrowheadStyle = Microsoft.Office.Core.MsoArrowheadStyle.msoArrowheadOpen
                        objArea.Line.EndArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadNarrow
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Draws a dotted line from tx1 to tx2 regardless of the style's LineStyle or LineType, taking
    ''' only its width and colour from the style. Nothing is drawn unless tx2 &gt; tx1. When
    ''' isCircular is true, it adds the same open arrowhead as the other line forms.
    ''' </summary>
    Private Sub DrawDashedLine(ByVal layoutstyle As AOATimeItemStyle, ByVal tx1 As Single, ByVal tx2 As Single, ByVal y As Single, ByVal isCircular As Boolean)
        If tx2 > tx1 Then
            Dim s As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddLine(tx1, y, tx2, y)
            s.Name = "$Line"
            s.Line.DashStyle = Microsoft.Office.Core.MsoLineDashStyle.msoLineSysDot
            s.Line.Weight = layoutstyle.LineWidth
            s.Line.ForeColor.RGB = RGB(layoutstyle.LineColor.R, layoutstyle.LineColor.G, layoutstyle.LineColor.B)
            If isCircular Then
                s.Line.EndArrowheadLength = Microsoft.Office.Core.MsoArrowheadLength.msoArrowheadShort
                s.Line.EndArrowheadStyle = Microsoft.Office.Core.MsoArrowheadStyle.msoArrowheadOpen
                s.Line.EndArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadNarrow
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the node marker labelled name, centred on (tx, ty), sized by Region from
    ''' _aoaCode.ItemPointStyle. The item parameter is read only in the image case. Any exception is
    ''' caught and logged, so a failure part-way leaves any shapes already added on the sheet. A
    ''' shape value other than Circle, Square or PUBImage draws nothing.
    ''' </summary>
    Private Sub DrawPointItem(ByVal item As AOATimeItem, ByVal noderegion As ShapeComboBox.AOAPointShape, ByVal tx As Integer, ByVal ty As Integer, ByVal name As String)
        Try
            Select Case noderegion
                Case ShapeComboBox.AOAPointShape.Circle
                    ' Left and top are offset by half of Region so the shape's centre lands on
                    ' (tx, ty). Example: tx 100 and Region.X 20 give left 90 and width 20.
                    Dim s As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeOval, tx - _aoaCode.ItemPointStyle.Region.X / 2, ty - _aoaCode.ItemPointStyle.Region.Y / 2, _aoaCode.ItemPointStyle.Region.X, _aoaCode.ItemPointStyle.Region.Y)
                    s.Name = "$Line"
                    ' Comparing with Nothing tests for the default, empty Color, so a style with
                    ' no fill colour gets a white marker.
                    If Not _aoaCode.ItemPointStyle.FillColor = Nothing Then
                        s.Fill.ForeColor.RGB = RGB(_aoaCode.ItemPointStyle.FillColor.R, _aoaCode.ItemPointStyle.FillColor.G, _aoaCode.ItemPointStyle.FillColor.B)
                    Else
                        s.Fill.ForeColor.RGB = RGB(255, 255, 255)
                    End If
                    s.Line.ForeColor.RGB = RGB(_aoaCode.ItemPointStyle.LineColor.R, _aoaCode.ItemPointStyle.LineColor.G, _aoaCode.ItemPointStyle.LineColor.B)
                    s.Line.Weight = _aoaCode.ItemPointStyle.LineWidth
                    s.Line.DashStyle = ToMsoDashStyle(_aoaCode.ItemPointStyle.LineStyle)

                    ' With zero margins, the label can use the whole interior of the marker,
                    ' centred both ways below.
                    s.TextFrame.MarginTop = 0
                    s.TextFrame.MarginLeft = 0
                    s.TextFrame.MarginRight = 0
                    s.TextFrame.MarginBottom = 0
                    s.TextFrame.Characters().Text = name
                    s.TextFrame.Characters().Font.Size = _aoaCode.ItemPointStyle.TextFont.Size
                    s.TextFrame.Characters().Font.Bold = _aoaCode.ItemPointStyle.TextFont.Bold
                    s.TextFrame.Characters().Font.Color = ColorToBgr(_aoaCode.ItemPointStyle.TextColor)
                    ' IIf maps the font's Underline flag to Excel's single underline or to none.
                    s.TextFrame.Characters().Font.Underline = IIf(_aoaCode.ItemPointStyle.TextFont.Underline, Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleSingle, Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone)
                    s.TextFrame.Characters().Font.Strikethrough = _aoaCode.ItemPointStyle.TextFont.Strikeout
                    s.TextFrame.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
                    s.TextFrame.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
                ' This case matches the Circle case except that the outline is a rectangle.
                Case ShapeComboBox.AOAPointShape.Square
                    Dim s As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRectangle, tx - _aoaCode.ItemPointStyle.Region.X / 2, ty - _aoaCode.ItemPointStyle.Region.Y / 2, _aoaCode.ItemPointStyle.Region.X, _aoaCode.ItemPointStyle.Region.Y)
                    s.Name = "$Line"
                    If Not _aoaCode.ItemPointStyle.FillColor = Nothing Then
                        s.Fill.ForeColor.RGB = RGB(_aoaCode.ItemPointStyle.FillColor.R, _aoaCode.ItemPointStyle.FillColor.G, _aoaCode.ItemPointStyle.FillColor.B)
                    Else
                        s.Fill.ForeColor.RGB = RGB(255, 255, 255)
                    End If
                    s.Line.ForeColor.RGB = RGB(_aoaCode.ItemPointStyle.LineColor.R, _aoaCode.ItemPointStyle.LineColor.G, _aoaCode.ItemPointStyle.LineColor.B)
                    s.Line.Weight = _aoaCode.ItemPointStyle.LineWidth
                    s.Line.DashStyle = ToMsoDashStyle(_aoaCode.ItemPointStyle.LineStyle)

                    s.TextFrame.MarginTop = 0
                    s.TextFrame.MarginLeft = 0
                    s.TextFrame.MarginRight = 0
                    s.TextFrame.MarginBottom = 0
                    s.TextFrame.Characters().Text = name
                    s.TextFrame.Characters().Font.Size = _aoaCode.ItemPointStyle.TextFont.Size
                    s.TextFrame.Characters().Font.Bold = _aoaCode.ItemPointStyle.TextFont.Bold
                    s.TextFrame.Characters().Font.Color = ColorToBgr(_aoaCode.ItemPointStyle.TextColor)
                    s.TextFrame.Characters().Font.Underline = IIf(_aoaCode.ItemPointStyle.TextFont.Underline, Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleSingle, Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone)
                    s.TextFrame.Characters().Font.Strikethrough = _aoaCode.ItemPointStyle.TextFont.Strikeout
                    s.TextFrame.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
                    s.TextFrame.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
                Case ShapeComboBox.AOAPointShape.PUBImage
                    Dim imagevalue As System.Drawing.Image
                    ' UseLayoutImage 1 takes the picture from the item's TimeItem, and any other
                    ' value uses the style's shared image.
                    If _aoaCode.ItemPointStyle.UseLayoutImage = 1 Then
                        imagevalue = item.TimeItem.Image
                    Else
                        imagevalue = _aoaCode.ItemPointStyle.Image
                    End If
                    ' With no image, the method returns before drawing anything, so this node gets
                    ' neither a picture nor its label.
                    If imagevalue Is Nothing Then
                        Return
                    Else
                        Dim tmpimagePath As String = System.IO.Path.GetTempPath & "$CellImage.png"
                        ' This shares the temp file with DrawLineItem, and each save replaces the
                        ' previous one.
                        imagevalue.Save(tmpimagePath)
                        Dim s As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddPicture(tmpimagePath, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, tx - _aoaCode.ItemPointStyle.Region.X / 2, ty - _aoaCode.ItemPointStyle.Region.Y / 2, _aoaCode.ItemPointStyle.Region.X, _aoaCode.ItemPointStyle.Region.Y)
                        s.Name = "$Line"
                        If Not _aoaCode.ItemPointStyle.FillColor = Nothing Then
                            s.Fill.ForeColor.RGB = RGB(_aoaCode.ItemPointStyle.FillColor.R, _aoaCode.ItemPointStyle.FillColor.G, _aoaCode.ItemPointStyle.FillColor.B)
                        Else
                            s.Fill.ForeColor.RGB = RGB(255, 255, 255)
                        End If
                        ' A picture has no text frame, so the label goes on a clear text box laid
                        ' over it, as a milestone's number does.
                        s = AOAworkSheet.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, s.Left, s.Top, s.Width, s.Height)
                        s.Name = "$Line"
                        ' Transparency 1 makes the box fully clear, and with the outline hidden
                        ' only the text shows over the picture.
                        s.Fill.Transparency = 1
                        s.Line.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

                        s.TextFrame.MarginTop = 0
                        s.TextFrame.MarginLeft = 0
                        s.TextFrame.MarginRight = 0
                        s.TextFrame.MarginBottom = 0
                        s.TextFrame.Characters().Text = name
                        s.TextFrame.Characters().Font.Size = _aoaCode.ItemPointStyle.TextFont.Size
                        s.TextFrame.Characters().Font.Bold = _aoaCode.ItemPointStyle.TextFont.Bold
                        s.TextFrame.Characters().Font.Color = ColorToBgr(_aoaCode.ItemPointStyle.TextColor)
                        s.TextFrame.Characters().Font.Underline = IIf(_aoaCode.ItemPointStyle.TextFont.Underline, Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleSingle, Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone)
                        s.TextFrame.Characters().Font.Strikethrough = _aoaCode.ItemPointStyle.TextFont.Strikeout
                        s.TextFrame.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
                        s.TextFrame.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
                    End If
            End Select
        Catch ex As Exception
            ' The fixed prefix and the exception message form one log line ending in CRLF. The
            ' exception is not rethrown.
            _errorLog += "加入流程图出错：" + ex.Message + vbCrLf
        End Try
    End Sub

    ''' <summary>
    ''' Fills the rectangle at (tx1, ty1), of size sx by sy, on osheet in the style that
    ''' BackgrandStyle selects: 0 is a solid colour, 1 a hatch pattern and 2 an image. A zero or
    ''' negative size, or style 2 with no BackImage, returns without adding a shape.
    ''' </summary>
    Private Sub DrawBackground(ByRef osheet As Microsoft.Office.Tools.Excel.Worksheet, ByVal layoutstyle As AOATimeItemStyle, ByVal tx1 As Integer, ByVal ty1 As Single, ByVal sx As Single, ByVal sy As Single)
        Dim cellarea As Microsoft.Office.Interop.Excel.Shape = Nothing
        If sx <= 0 Or sy <= 0 Then
            Return
        Else
            Select Case layoutstyle.BackgrandStyle
                Case 0
                    cellarea = osheet.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRoundedRectangle, tx1, ty1, sx, sy)

                    cellarea.Line.Weight = 1
                    ' Solid and patterned backgrounds both get a 1-point dark grey border,
                    ' whatever the style's line settings are.
                    cellarea.Line.ForeColor.RGB = RGB(System.Drawing.Color.DarkGray.R, System.Drawing.Color.DarkGray.G, System.Drawing.Color.DarkGray.B)
                    cellarea.Fill.ForeColor.RGB = RGB(layoutstyle.BackgrandColor.R, layoutstyle.BackgrandColor.G, layoutstyle.BackgrandColor.B)

                Case 1
                    cellarea = osheet.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRoundedRectangle, tx1, ty1, sx, sy)
                    cellarea.Line.Weight = 1
                    cellarea.Line.ForeColor.RGB = RGB(System.Drawing.Color.DarkGray.R, System.Drawing.Color.DarkGray.G, System.Drawing.Color.DarkGray.B)
                    ' The hatch is drawn in black over BackgrandColor: the pattern's back colour
                    ' is the style colour and its fore colour is black.
                    cellarea.Fill.Patterned(ExcelPlanModule.ToofficePanttern(layoutstyle.BackgrandHatch))
                    cellarea.Fill.BackColor.RGB = RGB(layoutstyle.BackgrandColor.R, layoutstyle.BackgrandColor.G, layoutstyle.BackgrandColor.B)
                    cellarea.Fill.ForeColor.RGB = RGB(0, 0, 0)

                Case 2
                    If layoutstyle.BackImage IsNot Nothing Then
                        ' Backgrounds use their own temp file, separate from the one span and node
                        ' images use.
                        Dim tmpimagePath As String = System.IO.Path.GetTempPath & "$BackImage.png"
                        If layoutstyle.ImageLayout = 0 Then
                            layoutstyle.BackImage.Save(tmpimagePath)
                        Else
                            Dim V As New System.Drawing.Bitmap(CInt(sx), CInt(sy))
                            Dim G As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(V)
                            ' Tiles are scaled to the full height sy and laid side by side, with
                            ' one extra iteration to cover the remainder. Example: sy 30 and a
                            ' 60x60 image give 30-wide tiles, and sx 100 gives CInt(3.33) = 3, so
                            ' i runs from 0 to 3 and four tiles span 120, which is clipped to 100.
                            Dim w As Single = sy / layoutstyle.BackImage.Height
                            For i As Integer = 0 To CInt(sx / (layoutstyle.BackImage.Width * w))
                                G.DrawImage(layoutstyle.BackImage, i * (layoutstyle.BackImage.Width * w), 0.0F, layoutstyle.BackImage.Width * w, sy)
                            Next
                            V.Save(tmpimagePath)
                        End If
                        cellarea = osheet.Shapes.AddPicture(tmpimagePath, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, tx1, ty1, sx, sy)
                        cellarea.Placement = Microsoft.Office.Interop.Excel.XlPlacement.xlMoveAndSize
                    Else
                        Return
                    End If
            End Select

            ' Placement and name are set here once for whichever shape the selected case created.
            cellarea.Placement = Microsoft.Office.Interop.Excel.XlPlacement.xlMoveAndSize
            cellarea.Name = "$Line"
        End If
    End Sub
End Class
