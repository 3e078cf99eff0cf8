' Draws one time item of a plan as Excel drawing shapes on a worksheet, inside the box given by a
' left, top, width and height. The layout's time item style picks the outline: an Office auto
' shape, a closed freeform polygon traced through a point array, a picture, or a copy of a user
' drawing. Outline shapes then get the same treatment: fill color, optional gradient or hatch, a
' 1-point frame, an optional shadow, cell-bound placement and a common name. The caller receives
' the shape, or Nothing for an Image item with no image and for a style no case handles.
Imports System.IO
Imports System.Management
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Partial Public Class ExcelPlanDraw
    ''' <summary>
    ''' dX is a ByVal Integer while the other coordinates are Single, so the adjustments made below
    ''' stay local and sums with dX widen to Single. When no Case returns a shape, the function ends
    ''' without a Return and yields Nothing. The TriangleSquare style adds three shapes but returns
    ''' only the rectangle.
    ''' </summary>
    Private Function DrawTimeItem(ByRef oSheet As Microsoft.Office.Tools.Excel.Worksheet, layout As TimeItemLayout, dX As Integer, dY As Single, dW As Single, dH As Single) As Excel.Shape
        Dim shp As Excel.Shape
        Select Case layout._timeItemStyle
            Case TimeItemStyle.Square
                ' Rounded rectangle filling the whole dX, dY, dW, dH box.
                shp = oSheet.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRoundedRectangle, dX, dY, dW, dH)
                ' ForeColor is the only fill setting that a Solid brush keeps. The gradient cases
                ' keep it as the first color and add _gradientColor as the second.
                shp.Fill.ForeColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                Select Case layout._brushKind
                    ' Solid needs no further call, because the fore color set above already is the
                    ' fill.
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        ' GradientHorizontal is paired with msoGradientVertical, and GradientVertical with
                        ' msoGradientHorizontal. Every style below repeats this pairing, so a
                        ' change here must be made in all of them. Variant 1 picks the first
                        ' variant of the gradient style.
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientVertical
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    ' The pattern is drawn in black over the item color: BackColor takes the item
                    ' color and ForeColor is reset to black, replacing the color set above.
                    ' ToofficePanttern turns the layout's hatch style into the pattern value
                    ' Fill.Patterned accepts.
                    Case BrushKind.HatchBrush
                        shp.Fill.Patterned(ToofficePanttern(layout._hatchStyle))
                        shp.Fill.BackColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                        shp.Fill.ForeColor.RGB = RGB(0, 0, 0)
                End Select
                ' Every style draws its frame 1 point wide in _frameColor, whatever the brush.
                shp.Line.Weight = 1
                shp.Line.ForeColor.RGB = RGB(layout._frameColor.R, layout._frameColor.G, layout._frameColor.B)
                ' Placement 1 is the Excel value for move-and-size with cells, so the bar follows
                ' row and column resizing.
                shp.Placement = 1
                ' The shadow is only switched on and colored. Its offset and blur keep Excel's
                ' defaults.
                If layout._shadow = True Then
                    shp.Shadow.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                    shp.Shadow.ForeColor.RGB = RGB(layout._shadowColor.R, layout._shadowColor.G, layout._shadowColor.B)
                End If
                ' Every shape this method makes, including both extra triangles of TriangleSquare,
                ' gets this same name from entry 1992 of the string table.
                shp.Name = ResourceStrings3.StringTable.Get(1992)
                Return shp
            Case TimeItemStyle.Span
                ' t is half the height and s is the width of each downward tip. The Integer
                ' assignments round to the nearest value. Capping s at a quarter of dW keeps the
                ' two tips, each 2*s wide, inside the bar: 2*s + 2*s <= dW.
                Dim t As Integer = dH / 2
                Dim s As Integer = Math.Min(2 * t / 3, dW / 4)
                ' Bracket outline: a top band down to mid-height, then a tip pointing down at each
                ' end. Example with dX=0, dY=0, dW=100, dH=20: t=10 and s=7, giving
                ' (0,0),(100,0),(100,10),(93,20),(86,10),(14,10),(7,20),(0,10),(0,0). The last
                ' point repeats the first to close the polygon.
                Dim pts = {New Point(dX, dY), New Point(dX + dW, dY), New Point(dX + dW, dY + dH - t), New Point(dX + dW - s, dY + dH), New Point(dX + dW - 2 * s, dY + dH - t), New Point(dX + 2 * s, dY + dH - t), New Point(dX + s, dY + dH), New Point(dX, dY + dH - t), New Point(dX, dY)}
                ' The freeform starts at pts(0). The loop then adds every later point as a
                ' straight corner segment, so the order of the array is the order of the outline.
                Dim builder As Excel.FreeformBuilder = oSheet.Shapes.BuildFreeform(Microsoft.Office.Core.MsoEditingType.msoEditingCorner, pts(0).X, pts(0).Y)
                For i As Integer = 1 To pts.Count - 1
                    builder.AddNodes(Microsoft.Office.Core.MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingCorner, pts(i).X, pts(i).Y)
                Next
                ' Only ConvertToShape places the polygon on the sheet, so fill and line can be set
                ' only after this call.
                shp = builder.ConvertToShape()
                shp.Fill.ForeColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                shp.Line.Weight = 1
                shp.Line.ForeColor.RGB = RGB(layout._frameColor.R, layout._frameColor.G, layout._frameColor.B)
                Select Case layout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientVertical
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        shp.Fill.Patterned(ToofficePanttern(layout._hatchStyle))
                        shp.Fill.BackColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                        shp.Fill.ForeColor.RGB = RGB(0, 0, 0)
                End Select
                If layout._shadow = True Then
                    shp.Shadow.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                    shp.Shadow.ForeColor.RGB = RGB(layout._shadowColor.R, layout._shadowColor.G, layout._shadowColor.B)
                End If
                shp.Placement = 1
                shp.Name = ResourceStrings3.StringTable.Get(1992)
                Return shp
            ' Same bracket as Span, but the box is first widened by s on each side so that the tip
            ' points fall exactly on the original start and end.
            Case TimeItemStyle.SpanWithTimeInPoint
                Dim t As Integer = dH / 2
                Dim s As Integer = Math.Min(2 * t / 3, dW / 4)
                ' Example with dX=50, dW=100, dH=20: s=7 gives dX=43 and dW=114. The left tip is
                ' at 43+7=50 and the right tip at 43+114-7=150, the original ends.
                dX = dX - s
                dW = dW + s * 2
                ' Same point order as the Span outline, now applied to the widened box.
                Dim pts = {New Point(dX, dY), New Point(dX + dW, dY), New Point(dX + dW, dY + dH - t), New Point(dX + dW - s, dY + dH), New Point(dX + dW - 2 * s, dY + dH - t), New Point(dX + 2 * s, dY + dH - t), New Point(dX + s, dY + dH), New Point(dX, dY + dH - t), New Point(dX, dY)}
                Dim builder As Excel.FreeformBuilder = oSheet.Shapes.BuildFreeform(Microsoft.Office.Core.MsoEditingType.msoEditingCorner, pts(0).X, pts(0).Y)
                For i As Integer = 1 To pts.Count - 1
                    builder.AddNodes(Microsoft.Office.Core.MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingCorner, pts(i).X, pts(i).Y)
                Next
                shp = builder.ConvertToShape()
                shp.Fill.ForeColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                shp.Line.Weight = 1
                shp.Line.ForeColor.RGB = RGB(layout._frameColor.R, layout._frameColor.G, layout._frameColor.B)
                Select Case layout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientVertical
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        shp.Fill.Patterned(ToofficePanttern(layout._hatchStyle))
                        shp.Fill.BackColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                        shp.Fill.ForeColor.RGB = RGB(0, 0, 0)
                End Select
                If layout._shadow = True Then
                    shp.Shadow.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                    shp.Shadow.ForeColor.RGB = RGB(layout._shadowColor.R, layout._shadowColor.G, layout._shadowColor.B)
                End If
                shp.Placement = 1
                shp.Name = ResourceStrings3.StringTable.Get(1992)
                Return shp
            ' Bar with a triangle at each end. r equals dH.
            Case TimeItemStyle.TriangleSquare
                Dim r As Integer = dH
                ' The rectangle's top is dY + dH/4 and its height is dH/1.75. Example with dH=20:
                ' the top is at dY+5 and the height is about 11.43, so the bar ends near dY+16.43,
                ' a little below centre.
                Dim shp1 As Excel.Shape = oSheet.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRectangle, dX, dY + dH / 2 - r / 4, dW, r / 1.75)
                shp1.Fill.ForeColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                shp1.Line.Weight = 1
                shp1.Line.ForeColor.RGB = RGB(layout._frameColor.R, layout._frameColor.G, layout._frameColor.B)
                Select Case layout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        shp1.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        shp1.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientVertical
                        shp1.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        shp1.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        shp1.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        shp1.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        shp1.Fill.Patterned(ToofficePanttern(layout._hatchStyle))
                        shp1.Fill.BackColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                        shp1.Fill.ForeColor.RGB = RGB(0, 0, 0)
                End Select
                If layout._shadow = True Then
                    shp1.Shadow.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                    shp1.Shadow.ForeColor.RGB = RGB(layout._shadowColor.R, layout._shadowColor.G, layout._shadowColor.B)
                End If
                shp1.Placement = 1
                shp1.Name = ResourceStrings3.StringTable.Get(1992)
                ' The first triangle is dH square and centred on the start point dX, with its apex
                ' up.
                Dim shp2 As Excel.Shape = oSheet.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeIsoscelesTriangle, dX - dH / 2, dY, dH, dH)
                shp2.Fill.ForeColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                shp2.Line.Weight = 1
                shp2.Line.ForeColor.RGB = RGB(layout._frameColor.R, layout._frameColor.G, layout._frameColor.B)
                Select Case layout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        shp2.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        shp2.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientVertical
                        shp2.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        shp2.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        shp2.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        shp2.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        shp2.Fill.Patterned(ToofficePanttern(layout._hatchStyle))
                        shp2.Fill.BackColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                        shp2.Fill.ForeColor.RGB = RGB(0, 0, 0)
                End Select
                If layout._shadow = True Then
                    shp2.Shadow.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                    shp2.Shadow.ForeColor.RGB = RGB(layout._shadowColor.R, layout._shadowColor.G, layout._shadowColor.B)
                End If
                ' shp2 is reused for the second triangle, so only the rectangle (shp1) can still
                ' be reached once the method returns.
                shp2.Name = ResourceStrings3.StringTable.Get(1992)
                ' The second triangle is centred on the end point dX+dW. Turned 180 degrees, its
                ' apex points down.
                shp2 = oSheet.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeIsoscelesTriangle, dX + dW - dH / 2, dY, dH, dH)
                shp2.Rotation = 180
                shp2.Fill.ForeColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                shp2.Line.Weight = 1
                shp2.Line.ForeColor.RGB = RGB(layout._frameColor.R, layout._frameColor.G, layout._frameColor.B)
                shp2.Placement = 1
                Select Case layout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        shp2.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        shp2.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientVertical
                        shp2.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        shp2.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        shp2.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        shp2.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        shp2.Fill.Patterned(ToofficePanttern(layout._hatchStyle))
                        shp2.Fill.BackColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                        shp2.Fill.ForeColor.RGB = RGB(0, 0, 0)
                End Select
                If layout._shadow = True Then
                    shp2.Shadow.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                    shp2.Shadow.ForeColor.RGB = RGB(layout._shadowColor.R, layout._shadowColor.G, layout._shadowColor.B)
                End If
                shp2.Name = ResourceStrings3.StringTable.Get(1992)
                ' Only the rectangle goes back to the caller. Both triangles stay on the sheet,
                ' named like it.
                Return shp1
            Case TimeItemStyle.LineWEnd
                ' s is a third of the height. It is the gap above and below the thin middle bar.
                Dim s As Integer = dH / 3
                ' Dumbbell outline: full-height caps 5 units wide at each end, joined by a bar
                ' from dY+s to dY+dH-s. Example with dH=30: s=10, so the middle bar runs from
                ' dY+10 to dY+20 and each cap spans all 30. The cap width stays 5 whatever dW is.
                Dim pts = {New Point(dX, dY), New Point(dX + 5, dY), New Point(dX + 5, dY + s), New Point(dX + dW - 5, dY + s), New Point(dX + dW - 5, dY), New Point(dX + dW, dY), New Point(dX + dW, dY + dH), New Point(dX + dW - 5, dY + dH), New Point(dX + dW - 5, dY + dH - s), New Point(dX + 5, dY + dH - s), New Point(dX + 5, dY + dH), New Point(dX, dY + dH), New Point(dX, dY)}
                Dim builder As Excel.FreeformBuilder = oSheet.Shapes.BuildFreeform(Microsoft.Office.Core.MsoEditingType.msoEditingCorner, pts(0).X, pts(0).Y)
                For i As Integer = 1 To pts.Count - 1
                    builder.AddNodes(Microsoft.Office.Core.MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingCorner, pts(i).X, pts(i).Y)
                Next
                shp = builder.ConvertToShape()
                shp.Fill.ForeColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                shp.Line.Weight = 1
                shp.Line.ForeColor.RGB = RGB(layout._frameColor.R, layout._frameColor.G, layout._frameColor.B)
                shp.Placement = 1
                Select Case layout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientVertical
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        shp.Fill.Patterned(ToofficePanttern(layout._hatchStyle))
                        shp.Fill.BackColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                        shp.Fill.ForeColor.RGB = RGB(0, 0, 0)
                End Select
                If layout._shadow = True Then
                    shp.Shadow.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                    shp.Shadow.ForeColor.RGB = RGB(layout._shadowColor.R, layout._shadowColor.G, layout._shadowColor.B)
                End If
                shp.Name = ResourceStrings3.StringTable.Get(1992)
                Return shp
            Case TimeItemStyle.Romb
                Dim t As Integer = dH / 2
                Dim s As Integer = dW / 2
                ' Diamond whose corners are the midpoints of the box edges, traced clockwise from
                ' the top and closed on the first point. Example with dX=0, dY=0, dW=40, dH=20:
                ' (20,0),(40,10),(20,20),(0,10),(20,0).
                Dim pts = {New Point(dX + s, dY), New Point(dX + dW, dY + t), New Point(dX + s, dY + dH), New Point(dX, dY + t), New Point(dX + s, dY)}
                Dim builder As Excel.FreeformBuilder = oSheet.Shapes.BuildFreeform(Microsoft.Office.Core.MsoEditingType.msoEditingCorner, pts(0).X, pts(0).Y)
                For i As Integer = 1 To pts.Count - 1
                    builder.AddNodes(Microsoft.Office.Core.MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingCorner, pts(i).X, pts(i).Y)
                Next
                shp = builder.ConvertToShape()
                shp.Fill.ForeColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                shp.Line.Weight = 1
                shp.Line.ForeColor.RGB = RGB(layout._frameColor.R, layout._frameColor.G, layout._frameColor.B)
                shp.Placement = 1
                Select Case layout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientVertical
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        shp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        shp.Fill.BackColor.RGB = RGB(layout._gradientColor.R, layout._gradientColor.G, layout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        shp.Fill.Patterned(ToofficePanttern(layout._hatchStyle))
                        shp.Fill.BackColor.RGB = RGB(layout._color.R, layout._color.G, layout._color.B)
                        shp.Fill.ForeColor.RGB = RGB(0, 0, 0)
                End Select
                If layout._shadow = True Then
                    shp.Shadow.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                    shp.Shadow.ForeColor.RGB = RGB(layout._shadowColor.R, layout._shadowColor.G, layout._shadowColor.B)
                End If
                shp.Name = ResourceStrings3.StringTable.Get(1992)
                Return shp
            Case TimeItemStyle.Image
                ' With no image set, this case adds nothing and falls out of the Select, so the
                ' function returns Nothing.
                If layout.UseImage IsNot Nothing Then
                    ' Every call writes to the same temp file name, from entry 2158 of the string
                    ' table, and overwrites the file from the last image item.
                    Dim sTempPath As String = Path.GetTempPath & ResourceStrings3.StringTable.Get(2158)
                    ' UseLayout 0 saves the image as it is, and AddPicture below stretches it to
                    ' dW by dH. Any other value tiles it across the box at the box height.
                    If layout.UseLayout = 0 Then
                        layout.UseImage.Save(sTempPath)
                    Else
                        Dim bm As New Bitmap(CInt(dW), CInt(dH))
                        Dim g As Graphics = Graphics.FromImage(bm)
                        ' zf scales the image height to dH, and each tile is the image width times
                        ' zf. Example with a 10x20 image, dH=40 and dW=100: zf=2, so the tiles are
                        ' 20 wide. The loop bound rounds 100/20=5 and draws tiles at 0,20,...,100.
                        ' The last one lies outside the bitmap and is clipped.
                        Dim zf As Single = dH / layout.UseImage.Height
                        For x As Integer = 0 To dW / (layout.UseImage.Width * zf)
                            ' Tiles are drawn left to right from x=0 at full bitmap height. A
                            ' partial last tile is cut off at the bitmap edge.
                            g.DrawImage(layout.UseImage, x * (layout.UseImage.Width * zf), 0, layout.UseImage.Width * zf, dH)
                        Next
                        ' The Graphics object is disposed before saving, so every tile has been
                        ' drawn when the file is written.
                        g.Dispose()
                        bm.Save(sTempPath)
                        bm.Dispose()
                    End If
                    ' LinkToFile=msoFalse with SaveWithDocument=msoTrue embeds the picture in the
                    ' workbook. The temp file is not needed after this call, and the next image
                    ' item can overwrite it.
                    shp = oSheet.Shapes.AddPicture(sTempPath, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, dX, dY, dW, dH)
                    shp.Placement = 1
                    ' Picture items get placement and an optional shadow but no fill or frame,
                    ' since the image itself is the content.
                    If layout._shadow = True Then
                        shp.Shadow.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                        shp.Shadow.ForeColor.RGB = RGB(layout._shadowColor.R, layout._shadowColor.G, layout._shadowColor.B)
                    End If
                    shp.Name = ResourceStrings3.StringTable.Get(1992)
                    Return shp
                Else
                End If
            Case TimeItemStyle.User
                ' The shape comes back from CopyShapeToSheet for the drawing named in
                ' layout.ExcelDrawingName, placed in the same box. This case sets no fill, frame,
                ' shadow or placement, only the shared name.
                shp = CopyShapeToSheet(oSheet, layout.ExcelDrawingName, dX, dY, dW, dH)
                shp.Name = ResourceStrings3.StringTable.Get(1992)
                Return shp
        End Select
    End Function
End Class
