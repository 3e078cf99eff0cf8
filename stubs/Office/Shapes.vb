' Stand-in for Microsoft.Office.Interop.Excel.Shapes and Shape: drawing objects kept in memory on a sheet (geometry, fill, line, text, shadow), with a plain bitmap for CopyPicture.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Excel

    Public Class Shapes
        Implements IEnumerable

        Private ReadOnly _sheet As Worksheet
        Friend Sub New(sheet As Worksheet)
            _sheet = sheet
        End Sub

        ''' <summary>A shape by name (case-insensitive) or 1-based index; Excel raises an error when there is none.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Shape
            Get
                If TypeOf Index Is String Then
                    For Each s In _sheet.ShapeList
                        If String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return s
                    Next
                    Throw New ArgumentException("The item with the specified name wasn't found.")
                End If
                Dim i As Integer = CInt(Index)
                If i < 1 OrElse i > _sheet.ShapeList.Count Then Throw New ArgumentException("The index into the specified collection is out of bounds.")
                Return _sheet.ShapeList(i - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _sheet.ShapeList.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Shape)(_sheet.ShapeList).GetEnumerator()
        End Function

        Friend Function AddExisting(s As Shape) As Shape
            _sheet.ShapeList.Add(s)
            Return s
        End Function

        Private Function NewShape(kind As MsoShapeType, auto As MsoAutoShapeType, baseName As String, left As Single, top As Single, width As Single, height As Single) As Shape
            _sheet.ShapeCounter += 1
            Dim s As New Shape(_sheet, kind, auto, baseName & " " & _sheet.ShapeCounter) With {.Left = left, .Top = top, .Width = width, .Height = height, .BaseName = baseName}
            Return AddExisting(s)
        End Function

        Private Shared Function AutoShapeName(t As MsoAutoShapeType) As String
            Select Case t
                Case MsoAutoShapeType.msoShapeRectangle : Return "Rectangle"
                Case MsoAutoShapeType.msoShapeRoundedRectangle : Return "Rounded Rectangle"
                Case MsoAutoShapeType.msoShapeOval : Return "Oval"
                Case MsoAutoShapeType.msoShapeIsoscelesTriangle : Return "Isosceles Triangle"
                Case Else : Return "AutoShape"
            End Select
        End Function

        Public Function AddShape(Type As MsoAutoShapeType, Left As Single, Top As Single, Width As Single, Height As Single) As Shape
            Return NewShape(MsoShapeType.msoAutoShape, Type, AutoShapeName(Type), Left, Top, Width, Height)
        End Function

        ''' <summary>A straight line; its box is the two ends' bounding box and the ends are kept.</summary>
        Public Function AddLine(BeginX As Single, BeginY As Single, EndX As Single, EndY As Single) As Shape
            Dim s As Shape = NewShape(MsoShapeType.msoLine, MsoAutoShapeType.msoShapeMixed, "Straight Connector", Math.Min(BeginX, EndX), Math.Min(BeginY, EndY), Math.Abs(EndX - BeginX), Math.Abs(EndY - BeginY))
            s.SetPoints(New PointF() {New PointF(BeginX, BeginY), New PointF(EndX, EndY)})
            s.Fill.Visible = MsoTriState.msoFalse
            Return s
        End Function

        ''' <summary>
        ''' Orientation is ignored in this stub, so text is always kept horizontal; Excel applies
        ''' the given orientation to the new text box.
        ''' </summary>
        Public Function AddTextbox(Orientation As MsoTextOrientation, Left As Single, Top As Single, Width As Single, Height As Single) As Shape
            Dim s As Shape = NewShape(MsoShapeType.msoTextBox, MsoAutoShapeType.msoShapeRectangle, "TextBox", Left, Top, Width, Height)
            s.Fill.ForeColor.RGB = &HFFFFFF
            s.Line.Visible = MsoTriState.msoFalse
            Return s
        End Function

        ''' <summary>A picture from a file, at the given box (a width or height of -1 takes the image's own size in points).</summary>
        Public Function AddPicture(Filename As String, LinkToFile As MsoTriState, SaveWithDocument As MsoTriState, Left As Single, Top As Single, Optional Width As Single = -1, Optional Height As Single = -1) As Shape
            ' LinkToFile and SaveWithDocument are ignored, and the image is always read into
            ' memory. Excel can instead link the picture to the file without storing it in the
            ' workbook.
            Dim img As Image
            Try
                Using fs As New IO.FileStream(Filename, IO.FileMode.Open, IO.FileAccess.Read)
                    Using src As Image = Image.FromStream(fs)
                        img = New Bitmap(src)
                    End Using
                End Using
            Catch ex As Exception
                Throw New System.Runtime.InteropServices.COMException("Unable to get the AddPicture property of the Shapes class: " & ex.Message, &H800A03EC)
            End Try
            If Width < 0 Then Width = CSng(img.Width * 72.0 / img.HorizontalResolution)
            If Height < 0 Then Height = CSng(img.Height * 72.0 / img.VerticalResolution)
            Dim s As Shape = NewShape(MsoShapeType.msoPicture, MsoAutoShapeType.msoShapeRectangle, "Picture", Left, Top, Width, Height)
            s.Picture = img
            s.Fill.Visible = MsoTriState.msoFalse
            s.Line.Visible = MsoTriState.msoFalse
            Return s
        End Function

        ''' <summary>An open polyline through the points of an n-by-2 array (x in column 0, y in column 1).</summary>
        Public Function AddPolyline(SafeArrayOfPoints As Object) As Shape
            Dim a As Array = DirectCast(SafeArrayOfPoints, Array)
            Dim lr As Integer = a.GetLowerBound(0), lc As Integer = a.GetLowerBound(1)
            Dim pts As New List(Of PointF)
            For i As Integer = 0 To a.GetLength(0) - 1
                pts.Add(New PointF(CSng(a.GetValue(lr + i, lc)), CSng(a.GetValue(lr + i, lc + 1))))
            Next
            Return AddFreeform(pts, "Freeform")
        End Function

        Friend Function AddFreeform(pts As List(Of PointF), baseName As String) As Shape
            Dim minX As Single = Single.MaxValue, minY As Single = Single.MaxValue, maxX As Single = Single.MinValue, maxY As Single = Single.MinValue
            For Each p In pts
                minX = Math.Min(minX, p.X) : minY = Math.Min(minY, p.Y) : maxX = Math.Max(maxX, p.X) : maxY = Math.Max(maxY, p.Y)
            Next
            Dim s As Shape = NewShape(MsoShapeType.msoFreeform, MsoAutoShapeType.msoShapeNotPrimitive, baseName, minX, minY, maxX - minX, maxY - minY)
            s.SetPoints(pts.ToArray())
            Dim closed As Boolean = pts.Count > 2 AndAlso pts(0) = pts(pts.Count - 1)
            If Not closed Then s.Fill.Visible = MsoTriState.msoFalse
            Return s
        End Function

        ''' <summary>
        ''' EditingType is ignored here; in Excel it sets how the first node is edited.
        ''' </summary>
        Public Function BuildFreeform(EditingType As MsoEditingType, X1 As Single, Y1 As Single) As FreeformBuilder
            Return New FreeformBuilder(Me, X1, Y1)
        End Function
    End Class

    ''' <summary>Collects the nodes of a freeform; ConvertToShape adds it to the sheet.</summary>
    Public Class FreeformBuilder
        Private ReadOnly _shapes As Shapes
        Private ReadOnly _points As New List(Of PointF)
        Friend Sub New(shapes As Shapes, x As Single, y As Single)
            _shapes = shapes
            _points.Add(New PointF(x, y))
        End Sub
        Public Sub AddNodes(SegmentType As MsoSegmentType, EditingType As MsoEditingType, X1 As Single, Y1 As Single, Optional X2 As Object = Nothing, Optional Y2 As Object = Nothing, Optional X3 As Object = Nothing, Optional Y3 As Object = Nothing)
            ' SegmentType, EditingType and X2 through Y3 are ignored, so each call adds one
            ' straight node at X1, Y1. In Excel, a curve segment with msoEditingCorner takes X1,
            ' Y1 and X2, Y2 as control points and X3, Y3 as its end point. Here such a curve
            ' becomes a straight line to its first control point.
            _points.Add(New PointF(X1, Y1))
        End Sub
        Public Function ConvertToShape() As Shape
            Return _shapes.AddFreeform(_points, "Freeform")
        End Function
    End Class

    Public Class Shape
        Private _sheet As Worksheet
        Private ReadOnly _type As MsoShapeType
        Private ReadOnly _auto As MsoAutoShapeType
        Private _points As PointF()
        Private _left As Single, _top As Single, _width As Single, _height As Single
        Friend Picture As Image
        ''' <summary>The kind's name that Excel numbers new shapes with ("Rectangle", "Freeform", ...).</summary>
        Friend BaseName As String = "Shape"

        Friend Sub New(sheet As Worksheet, type As MsoShapeType, auto As MsoAutoShapeType, name As String)
            _sheet = sheet
            _type = type
            _auto = auto
            Me.Name = name
            Fill = New FillFormat()
            Line = New LineFormat()
            Shadow = New ShadowFormat()
            TextFrame = New TextFrame()
        End Sub

        Public Property Name As String
        Public ReadOnly Property Fill As FillFormat
        Public ReadOnly Property Line As LineFormat
        Public ReadOnly Property Shadow As ShadowFormat
        Public ReadOnly Property TextFrame As TextFrame
        Public Property Placement As XlPlacement = XlPlacement.xlMoveAndSize
        Public Property Rotation As Single

        Public ReadOnly Property TextFrame2 As TextFrame2
            Get
                Return New TextFrame2(TextFrame)
            End Get
        End Property

        Public ReadOnly Property Type As MsoShapeType
            Get
                Return _type
            End Get
        End Property

        Public ReadOnly Property AutoShapeType As MsoAutoShapeType
            Get
                Return _auto
            End Get
        End Property

        Public Property Left As Single
            Get
                Return _left
            End Get
            Set(v As Single)
                MovePoints(v - _left, 0)
                _left = v
            End Set
        End Property

        Public Property Top As Single
            Get
                Return _top
            End Get
            Set(v As Single)
                MovePoints(0, v - _top)
                _top = v
            End Set
        End Property

        Public Property Width As Single
            Get
                Return _width
            End Get
            Set(v As Single)
                ScalePoints(If(_width = 0, 1, v / _width), 1)
                _width = v
            End Set
        End Property

        Public Property Height As Single
            Get
                Return _height
            End Get
            Set(v As Single)
                ScalePoints(1, If(_height = 0, 1, v / _height))
                _height = v
            End Set
        End Property

        Friend Sub SetPoints(pts As PointF())
            _points = pts
        End Sub

        Private Sub MovePoints(dx As Single, dy As Single)
            If _points Is Nothing Then Return
            For i As Integer = 0 To _points.Length - 1
                _points(i) = New PointF(_points(i).X + dx, _points(i).Y + dy)
            Next
        End Sub

        Private Sub ScalePoints(sx As Single, sy As Single)
            If _points Is Nothing Then Return
            For i As Integer = 0 To _points.Length - 1
                _points(i) = New PointF(_left + (_points(i).X - _left) * sx, _top + (_points(i).Y - _top) * sy)
            Next
        End Sub

        Public Sub Delete()
            _sheet.ShapeList.Remove(Me)
        End Sub

        ''' <summary>A copy on the same sheet with a new name, placed over the original.</summary>
        Public Function Duplicate() As Shape
            _sheet.ShapeCounter += 1
            Dim s As Shape = CloneTo(_sheet, BaseName & " " & _sheet.ShapeCounter)
            _sheet.ShapeList.Add(s)
            Return s
        End Function

        ''' <summary>Removes the shape from its sheet and holds it for Worksheet.Paste.</summary>
        Public Sub Cut()
            ' Excel puts a cut shape on the system clipboard. This stub only hands it to the
            ' Application object, so nothing outside the program can paste it.
            _sheet.ShapeList.Remove(Me)
            _sheet.Application.ClipShape = Me
        End Sub

        Friend Sub MoveTo(sheet As Worksheet)
            _sheet = sheet
            sheet.ShapeList.Add(Me)
        End Sub

        Friend Function CloneTo(sheet As Worksheet, newName As String) As Shape
            Dim s As New Shape(sheet, _type, _auto, If(newName, Name))
            s._left = _left : s._top = _top : s._width = _width : s._height = _height
            s._points = If(_points Is Nothing, Nothing, DirectCast(_points.Clone(), PointF()))
            s.Picture = If(Picture Is Nothing, Nothing, DirectCast(Picture.Clone(), Image))
            s.Placement = Placement
            s.BaseName = BaseName
            s.Rotation = Rotation
            Fill.CopyTo(s.Fill)
            Line.CopyTo(s.Line)
            Shadow.CopyTo(s.Shadow)
            TextFrame.CopyTo(s.TextFrame)
            Return s
        End Function

        ''' <summary>Keeps a shape that moves with cells (xlMoveAndSize / xlMove) over its rows when rows are inserted or deleted above it.</summary>
        Friend Sub ShiftRows(rowTop As Double, delta As Double)
            If Placement = XlPlacement.xlFreeFloating Then Return
            If _top < rowTop Then Return
            Top = CSng(Math.Max(rowTop, _top + delta))
        End Sub

        ''' <summary>Puts a plain bitmap of the shape (its size, fill and outline) on the clipboard; skipped when there is no display.</summary>
        Public Function CopyPicture(Optional Appearance As Object = Nothing, Optional Format As Object = Nothing) As Object
            ' Appearance and Format are ignored, and a bitmap is always produced. Excel honours
            ' xlPrinter and, by default, copies a picture format rather than a bitmap.
            Using bmp As Bitmap = Render()
                Application.PutImageOnClipboard(bmp)
            End Using
            Return True
        End Function

        ''' <summary>Draws the shape on a bitmap of its own size (96 dpi: 4/3 pixels per point), the line weight as margin.</summary>
        Friend Function Render() As Bitmap
            ' Rotation, shadow, arrowheads, text alignment and the right and bottom margins are
            ' not drawn, and all text uses the first character's font. The image is therefore
            ' plainer than the one Excel copies.
            Dim k As Single = 4.0F / 3.0F
            Dim lw As Single = If(Line.Visible = MsoTriState.msoFalse, 0, CSng(Line.Weight))
            Dim pad As Single = lw / 2
            Dim w As Integer = Math.Max(1, CInt(Math.Ceiling((_width + lw) * k)))
            Dim h As Integer = Math.Max(1, CInt(Math.Ceiling((_height + lw) * k)))
            Dim bmp As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(System.Drawing.Color.White)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.ScaleTransform(k, k)
                g.TranslateTransform(pad - _left, pad - _top)
                Dim box As New RectangleF(_left, _top, Math.Max(_width, 0.01F), Math.Max(_height, 0.01F))
                Using path As GraphicsPath = Outline(box)
                    If Picture IsNot Nothing Then
                        g.DrawImage(Picture, box)
                    ElseIf Fill.Visible <> MsoTriState.msoFalse AndAlso _type <> MsoShapeType.msoLine Then
                        Using b As Brush = Fill.MakeBrush(box)
                            g.FillPath(b, path)
                        End Using
                    End If
                    If lw > 0 Then
                        Using p As New Pen(Interior.ToColor(Line.ForeColor.RGB), lw)
                            p.DashStyle = Line.GdiDashStyle()
                            g.DrawPath(p, path)
                        End Using
                    End If
                End Using
                Dim txt As String = TextFrame.Text
                If Not String.IsNullOrEmpty(txt) Then
                    Dim cf As CharFont = TextFrame.FontAt(1)
                    Dim st As FontStyle = If(cf.Bold, FontStyle.Bold, FontStyle.Regular) Or If(cf.Italic, FontStyle.Italic, FontStyle.Regular)
                    Using f As New System.Drawing.Font(cf.Name, CSng(cf.Size), st, GraphicsUnit.Point)
                        Using b As New SolidBrush(Interior.ToColor(cf.Color))
                            g.DrawString(txt, f, b, New RectangleF(box.X + TextFrame.MarginLeft, box.Y + TextFrame.MarginTop, box.Width, box.Height))
                        End Using
                    End Using
                End If
            End Using
            Return bmp
        End Function

        Private Function Outline(box As RectangleF) As GraphicsPath
            Dim path As New GraphicsPath()
            If _points IsNot Nothing AndAlso _points.Length >= 2 Then
                path.AddLines(_points)
                Return path
            End If
            ' Only ovals, isosceles triangles and rounded rectangles get their own outline. Every
            ' other autoshape type is drawn as its bounding rectangle, unlike Excel.
            Select Case _auto
                Case MsoAutoShapeType.msoShapeOval
                    path.AddEllipse(box)
                Case MsoAutoShapeType.msoShapeIsoscelesTriangle
                    path.AddPolygon(New PointF() {New PointF(box.X + box.Width / 2, box.Y), New PointF(box.Right, box.Bottom), New PointF(box.X, box.Bottom)})
                Case MsoAutoShapeType.msoShapeRoundedRectangle
                    Dim r As Single = Math.Min(box.Width, box.Height) / 6
                    If r <= 0 Then
                        path.AddRectangle(box)
                    Else
                        path.AddArc(box.X, box.Y, 2 * r, 2 * r, 180, 90)
                        path.AddArc(box.Right - 2 * r, box.Y, 2 * r, 2 * r, 270, 90)
                        path.AddArc(box.Right - 2 * r, box.Bottom - 2 * r, 2 * r, 2 * r, 0, 90)
                        path.AddArc(box.X, box.Bottom - 2 * r, 2 * r, 2 * r, 90, 90)
                        path.CloseFigure()
                    End If
                Case Else
                    path.AddRectangle(box)
            End Select
            Return path
        End Function
    End Class

    ''' <summary>A colour as Office keeps it: RGB packs red in the low byte.</summary>
    Public Class ColorFormat
        Public Property RGB As Integer
    End Class

    Public Class FillFormat
        Public ReadOnly Property ForeColor As New ColorFormat() With {.RGB = &HBD814F}
        Public ReadOnly Property BackColor As New ColorFormat() With {.RGB = &HFFFFFF}
        Public Property Transparency As Single
        Public Property Visible As MsoTriState = MsoTriState.msoTrue
        Public Property GradientStyle As MsoGradientStyle = MsoGradientStyle.msoGradientMixed
        Public Property Pattern As MsoPatternType = MsoPatternType.msoPatternMixed

        ''' <summary>
        ''' Variant is ignored here; in Excel it picks which way the gradient runs within the style.
        ''' </summary>
        Public Sub TwoColorGradient(Style As MsoGradientStyle, [Variant] As Integer)
            GradientStyle = Style
            Pattern = MsoPatternType.msoPatternMixed
            Visible = MsoTriState.msoTrue
        End Sub

        Public Sub Patterned(Pattern As MsoPatternType)
            Me.Pattern = Pattern
            GradientStyle = MsoGradientStyle.msoGradientMixed
            Visible = MsoTriState.msoTrue
        End Sub

        Friend Sub CopyTo(f As FillFormat)
            f.ForeColor.RGB = ForeColor.RGB : f.BackColor.RGB = BackColor.RGB
            f.Transparency = Transparency : f.Visible = Visible
            f.GradientStyle = GradientStyle : f.Pattern = Pattern
        End Sub

        Friend Function MakeBrush(box As RectangleF) As Brush
            Dim alpha As Integer = CInt(Math.Round(255 * (1 - Math.Max(0, Math.Min(1, Transparency)))))
            Dim fore As System.Drawing.Color = System.Drawing.Color.FromArgb(alpha, Interior.ToColor(ForeColor.RGB))
            Dim back As System.Drawing.Color = System.Drawing.Color.FromArgb(alpha, Interior.ToColor(BackColor.RGB))
            ' Only msoGradientVertical and msoGradientDiagonalUp change the direction. Every other
            ' style, including the from-corner and from-centre styles that Excel draws as radial
            ' or corner blends, becomes a top-to-bottom linear blend.
            If GradientStyle <> MsoGradientStyle.msoGradientMixed Then
                Dim mode As LinearGradientMode = LinearGradientMode.Vertical
                If GradientStyle = MsoGradientStyle.msoGradientVertical Then mode = LinearGradientMode.Horizontal
                If GradientStyle = MsoGradientStyle.msoGradientDiagonalUp Then mode = LinearGradientMode.BackwardDiagonal
                Return New LinearGradientBrush(box, fore, back, mode)
            End If
            If Pattern <> MsoPatternType.msoPatternMixed Then
                Return New HatchBrush(ToHatch(Pattern), fore, back)
            End If
            Return New SolidBrush(fore)
        End Function

        Private Shared Function ToHatch(p As MsoPatternType) As HatchStyle
            Select Case p
                Case MsoPatternType.msoPattern5Percent : Return HatchStyle.Percent05
                Case MsoPatternType.msoPattern10Percent : Return HatchStyle.Percent10
                Case MsoPatternType.msoPattern20Percent : Return HatchStyle.Percent20
                Case MsoPatternType.msoPattern25Percent : Return HatchStyle.Percent25
                Case MsoPatternType.msoPattern30Percent : Return HatchStyle.Percent30
                Case MsoPatternType.msoPattern40Percent : Return HatchStyle.Percent40
                Case MsoPatternType.msoPattern50Percent : Return HatchStyle.Percent50
                Case MsoPatternType.msoPattern60Percent : Return HatchStyle.Percent60
                Case MsoPatternType.msoPattern70Percent : Return HatchStyle.Percent70
                Case MsoPatternType.msoPattern75Percent : Return HatchStyle.Percent75
                Case MsoPatternType.msoPattern80Percent : Return HatchStyle.Percent80
                Case MsoPatternType.msoPattern90Percent : Return HatchStyle.Percent90
                Case MsoPatternType.msoPatternHorizontal : Return HatchStyle.Horizontal
                Case MsoPatternType.msoPatternVertical : Return HatchStyle.Vertical
                Case MsoPatternType.msoPatternCross : Return HatchStyle.Cross
                Case MsoPatternType.msoPatternDiagonalCross : Return HatchStyle.DiagonalCross
                Case MsoPatternType.msoPatternDownwardDiagonal : Return HatchStyle.ForwardDiagonal
                Case MsoPatternType.msoPatternUpwardDiagonal : Return HatchStyle.BackwardDiagonal
                Case MsoPatternType.msoPatternLightHorizontal : Return HatchStyle.LightHorizontal
                Case MsoPatternType.msoPatternLightVertical : Return HatchStyle.LightVertical
                Case MsoPatternType.msoPatternLightDownwardDiagonal : Return HatchStyle.LightDownwardDiagonal
                Case MsoPatternType.msoPatternLightUpwardDiagonal : Return HatchStyle.LightUpwardDiagonal
                Case MsoPatternType.msoPatternDarkHorizontal : Return HatchStyle.DarkHorizontal
                Case MsoPatternType.msoPatternDarkVertical : Return HatchStyle.DarkVertical
                Case MsoPatternType.msoPatternDarkUpwardDiagonal : Return HatchStyle.DarkUpwardDiagonal
                Case MsoPatternType.msoPatternNarrowHorizontal : Return HatchStyle.NarrowHorizontal
                Case MsoPatternType.msoPatternNarrowVertical : Return HatchStyle.NarrowVertical
                Case MsoPatternType.msoPatternWideDownwardDiagonal : Return HatchStyle.WideDownwardDiagonal
                Case MsoPatternType.msoPatternWideUpwardDiagonal : Return HatchStyle.WideUpwardDiagonal
                Case MsoPatternType.msoPatternDashedHorizontal : Return HatchStyle.DashedHorizontal
                Case MsoPatternType.msoPatternDashedVertical : Return HatchStyle.DashedVertical
                Case MsoPatternType.msoPatternDashedDownwardDiagonal : Return HatchStyle.DashedDownwardDiagonal
                Case MsoPatternType.msoPatternDashedUpwardDiagonal : Return HatchStyle.DashedUpwardDiagonal
                Case MsoPatternType.msoPatternSmallConfetti : Return HatchStyle.SmallConfetti
                Case MsoPatternType.msoPatternLargeConfetti : Return HatchStyle.LargeConfetti
                Case MsoPatternType.msoPatternZigZag : Return HatchStyle.ZigZag
                Case MsoPatternType.msoPatternWave : Return HatchStyle.Wave
                Case MsoPatternType.msoPatternDiagonalBrick : Return HatchStyle.DiagonalBrick
                Case MsoPatternType.msoPatternHorizontalBrick : Return HatchStyle.HorizontalBrick
                Case MsoPatternType.msoPatternWeave : Return HatchStyle.Weave
                Case MsoPatternType.msoPatternPlaid : Return HatchStyle.Plaid
                Case MsoPatternType.msoPatternDivot : Return HatchStyle.Divot
                Case MsoPatternType.msoPatternDottedGrid : Return HatchStyle.DottedGrid
                Case MsoPatternType.msoPatternDottedDiamond : Return HatchStyle.DottedDiamond
                Case MsoPatternType.msoPatternShingle : Return HatchStyle.Shingle
                Case MsoPatternType.msoPatternTrellis : Return HatchStyle.Trellis
                Case MsoPatternType.msoPatternSphere : Return HatchStyle.Sphere
                Case MsoPatternType.msoPatternSmallGrid : Return HatchStyle.SmallGrid
                Case MsoPatternType.msoPatternSmallCheckerBoard : Return HatchStyle.SmallCheckerBoard
                Case MsoPatternType.msoPatternLargeCheckerBoard : Return HatchStyle.LargeCheckerBoard
                Case MsoPatternType.msoPatternOutlinedDiamond : Return HatchStyle.OutlinedDiamond
                Case MsoPatternType.msoPatternSolidDiamond : Return HatchStyle.SolidDiamond
                ' Any pattern not listed above is drawn as a 50 percent hatch rather than as the
                ' pattern Excel would show.
                Case Else : Return HatchStyle.Percent50
            End Select
        End Function
    End Class

    Public Class LineFormat
        Public Property Weight As Single = 0.75F
        Public ReadOnly Property ForeColor As New ColorFormat() With {.RGB = &H8A5D38}
        Public Property DashStyle As MsoLineDashStyle = MsoLineDashStyle.msoLineSolid
        Public Property Visible As MsoTriState = MsoTriState.msoTrue
        Public Property BeginArrowheadStyle As MsoArrowheadStyle = MsoArrowheadStyle.msoArrowheadNone
        Public Property BeginArrowheadWidth As MsoArrowheadWidth = MsoArrowheadWidth.msoArrowheadWidthMedium
        Public Property EndArrowheadStyle As MsoArrowheadStyle = MsoArrowheadStyle.msoArrowheadNone
        Public Property EndArrowheadWidth As MsoArrowheadWidth = MsoArrowheadWidth.msoArrowheadWidthMedium
        Public Property EndArrowheadLength As MsoArrowheadLength = MsoArrowheadLength.msoArrowheadLengthMedium

        Friend Sub CopyTo(l As LineFormat)
            l.Weight = Weight : l.ForeColor.RGB = ForeColor.RGB : l.DashStyle = DashStyle : l.Visible = Visible
            l.BeginArrowheadStyle = BeginArrowheadStyle : l.BeginArrowheadWidth = BeginArrowheadWidth
            l.EndArrowheadStyle = EndArrowheadStyle : l.EndArrowheadWidth = EndArrowheadWidth : l.EndArrowheadLength = EndArrowheadLength
        End Sub

        Friend Function GdiDashStyle() As Drawing2D.DashStyle
            ' Office dash styles not listed here, such as round dot, square dot and long dash, are
            ' drawn as solid lines in this stub.
            Select Case DashStyle
                Case MsoLineDashStyle.msoLineDash : Return Drawing2D.DashStyle.Dash
                Case MsoLineDashStyle.msoLineDashDot : Return Drawing2D.DashStyle.DashDot
                Case MsoLineDashStyle.msoLineDashDotDot : Return Drawing2D.DashStyle.DashDotDot
                Case MsoLineDashStyle.msoLineSysDot : Return Drawing2D.DashStyle.Dot
                Case Else : Return Drawing2D.DashStyle.Solid
            End Select
        End Function
    End Class

    Public Class ShadowFormat
        Public Property Visible As MsoTriState = MsoTriState.msoFalse
        Public ReadOnly Property ForeColor As New ColorFormat()
        Friend Sub CopyTo(s As ShadowFormat)
            s.Visible = Visible : s.ForeColor.RGB = ForeColor.RGB
        End Sub
    End Class

    ''' <summary>Character formatting of a run of a shape's text.</summary>
    Friend Class CharFont
        Public Name As String = "Calibri"
        Public Size As Double = 11
        Public Bold As Boolean
        Public Italic As Boolean
        Public Strikethrough As Boolean
        Public Underline As Integer = XlUnderlineStyle.xlUnderlineStyleNone
        Public Color As Integer
        Public Function Clone() As CharFont
            Return DirectCast(MemberwiseClone(), CharFont)
        End Function
    End Class

    ''' <summary>A shape's text with per-character fonts, margins and alignment.</summary>
    Public Class TextFrame
        Friend Text As String = ""
        Friend Fonts As New List(Of CharFont)
        Friend DefaultFont As New CharFont()
        Public Property MarginLeft As Single = 7.2F
        Public Property MarginRight As Single = 7.2F
        Public Property MarginTop As Single = 3.6F
        Public Property MarginBottom As Single = 3.6F
        Public Property HorizontalAlignment As XlHAlign = XlHAlign.xlHAlignLeft
        Public Property VerticalAlignment As XlVAlign = XlVAlign.xlVAlignTop

        ''' <summary>Characters(Start, Length), 1-based; all the text when left out.</summary>
        Public Function Characters(Optional Start As Object = Nothing, Optional Length As Object = Nothing) As Characters
            Dim s As Integer = If(A1.IsMissing(Start), 1, CInt(Start))
            Dim l As Integer = If(A1.IsMissing(Length), -1, CInt(Length))
            Return New Characters(Me, s, l)
        End Function

        Friend Function FontAt(i As Integer) As CharFont
            If i >= 1 AndAlso i <= Fonts.Count Then Return Fonts(i - 1)
            Return DefaultFont
        End Function

        ''' <summary>Replaces len characters at start (1-based) by s; the new characters take the font of the first replaced one.</summary>
        Friend Sub Replace(start As Integer, len As Integer, s As String)
            If start < 1 Then start = 1
            If start > Text.Length + 1 Then start = Text.Length + 1
            If len < 0 OrElse start - 1 + len > Text.Length Then len = Text.Length - start + 1
            Dim f As CharFont = FontAt(start).Clone()
            Text = Text.Substring(0, start - 1) & s & Text.Substring(start - 1 + len)
            While Fonts.Count < start - 1 + len
                Fonts.Add(DefaultFont.Clone())
            End While
            Fonts.RemoveRange(start - 1, len)
            For i As Integer = 1 To s.Length
                Fonts.Insert(start - 1, f.Clone())
            Next
            While Fonts.Count > Text.Length
                Fonts.RemoveAt(Fonts.Count - 1)
            End While
            If Text.Length = 0 Then DefaultFont = f
        End Sub

        Friend Sub CopyTo(t As TextFrame)
            t.Text = Text
            t.Fonts = Fonts.ConvertAll(Function(f) f.Clone())
            t.DefaultFont = DefaultFont.Clone()
            t.MarginLeft = MarginLeft : t.MarginRight = MarginRight : t.MarginTop = MarginTop : t.MarginBottom = MarginBottom
            t.HorizontalAlignment = HorizontalAlignment : t.VerticalAlignment = VerticalAlignment
        End Sub

        ''' <summary>For the host: the shape's text.</summary>
        Public ReadOnly Property AllText As String
            Get
                Return Text
            End Get
        End Property
    End Class

    Public Class Characters
        Private ReadOnly _frame As TextFrame
        Private ReadOnly _start As Integer
        Private ReadOnly _length As Integer
        Friend Sub New(frame As TextFrame, start As Integer, length As Integer)
            _frame = frame
            _start = Math.Max(1, start)
            _length = length
        End Sub

        Private ReadOnly Property Len As Integer
            Get
                If _length < 0 Then Return Math.Max(0, _frame.Text.Length - _start + 1)
                Return Math.Max(0, Math.Min(_length, _frame.Text.Length - _start + 1))
            End Get
        End Property

        Public Property Text As String
            Get
                If _start > _frame.Text.Length Then Return ""
                Return _frame.Text.Substring(_start - 1, Len)
            End Get
            Set(v As String)
                _frame.Replace(_start, Len, If(v, ""))
            End Set
        End Property

        Public ReadOnly Property Font As CharactersFont
            Get
                Return New CharactersFont(_frame, _start, _length)
            End Get
        End Property
    End Class

    ''' <summary>The font of a run of a shape's text: reads its first character, writes all of it (or the frame's default font when the text is empty).</summary>
    Public Class CharactersFont
        Private ReadOnly _frame As TextFrame
        Private ReadOnly _start As Integer
        Private ReadOnly _length As Integer
        Friend Sub New(frame As TextFrame, start As Integer, length As Integer)
            _frame = frame
            _start = start
            _length = length
        End Sub

        Private Sub Apply(a As Action(Of CharFont))
            Dim last As Integer = If(_length < 0, _frame.Text.Length, Math.Min(_frame.Text.Length, _start + _length - 1))
            While _frame.Fonts.Count < _frame.Text.Length
                _frame.Fonts.Add(_frame.DefaultFont.Clone())
            End While
            For i As Integer = _start To last
                a(_frame.Fonts(i - 1))
            Next
            If _start = 1 AndAlso (_length < 0 OrElse last >= _frame.Text.Length) Then a(_frame.DefaultFont)
        End Sub

        Private ReadOnly Property First As CharFont
            Get
                Return _frame.FontAt(_start)
            End Get
        End Property

        Public Property Name As Object
            Get
                Return First.Name
            End Get
            Set(v As Object)
                Apply(Sub(f) f.Name = CStr(v))
            End Set
        End Property

        Public Property Size As Object
            Get
                Return First.Size
            End Get
            Set(v As Object)
                Apply(Sub(f) f.Size = CDbl(v))
            End Set
        End Property

        Public Property Bold As Object
            Get
                Return First.Bold
            End Get
            Set(v As Object)
                Apply(Sub(f) f.Bold = CBool(v))
            End Set
        End Property

        Public Property Italic As Object
            Get
                Return First.Italic
            End Get
            Set(v As Object)
                Apply(Sub(f) f.Italic = CBool(v))
            End Set
        End Property

        Public Property Strikethrough As Object
            Get
                Return First.Strikethrough
            End Get
            Set(v As Object)
                Apply(Sub(f) f.Strikethrough = CBool(v))
            End Set
        End Property

        Public Property Underline As Object
            Get
                Return First.Underline
            End Get
            Set(v As Object)
                Dim u As Integer
                If TypeOf v Is Boolean Then u = If(CBool(v), XlUnderlineStyle.xlUnderlineStyleSingle, XlUnderlineStyle.xlUnderlineStyleNone) Else u = CInt(v)
                Apply(Sub(f) f.Underline = u)
            End Set
        End Property

        Public Property Color As Object
            Get
                Return CDbl(First.Color)
            End Get
            Set(v As Object)
                Apply(Sub(f) f.Color = CInt(v))
            End Set
        End Property
    End Class

    Public Class TextFrame2
        Private ReadOnly _frame As TextFrame
        Friend Sub New(frame As TextFrame)
            _frame = frame
        End Sub
        Public ReadOnly Property TextRange As TextRange2
            Get
                Return New TextRange2(_frame, 1, -1)
            End Get
        End Property
    End Class

    Public Class TextRange2
        Private ReadOnly _frame As TextFrame
        Private ReadOnly _start As Integer
        Private ReadOnly _length As Integer
        Friend Sub New(frame As TextFrame, start As Integer, length As Integer)
            _frame = frame
            _start = start
            _length = length
        End Sub

        Public Property Text As String
            Get
                Return New Characters(_frame, _start, _length).Text
            End Get
            Set(v As String)
                Dim c As New Characters(_frame, _start, _length)
                c.Text = v
            End Set
        End Property

        ''' <summary>Characters(Start, Length); -1 (or a value past the end) reaches to the end of the text.</summary>
        Public Function Characters(Optional Start As Integer = -1, Optional Length As Integer = -1) As TextRange2
            Dim s As Integer = If(Start < 1, 1, Start)
            Return New TextRange2(_frame, s, Length)
        End Function
    End Class

End Namespace
