' Holds the DXF export settings as properties and draws network-plan node shapes and Gantt bars as
' netDxf entities added to _document. Every drawing method reads state that the properties set,
' chiefly the _scale multiplier, and places entities on layers already held by the class. DrawBar
' builds a bar's outline, then either passes a hatch to ApplyHatchStyle or adds a SOLID fill, and
' the entity order decides what stays visible. GetLineWeightFromIndex turns a small size index
' into a DXF lineweight.
Imports netDxf
Imports netDxf.Header
Imports netDxf.Collections
Imports netDxf.Tables
Imports netDxf.Blocks
Imports netDxf.Entities
Imports System.IO
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Partial Public Class DxfFileReadWrite
    'draw related

    'Dxf file configs
    Private bGanttOut As Boolean

    'Table Line
    Private iTableLineWidth As Integer

	Private _dxfVer As netDxf.Header.DxfVersion

	Public Property StartTime() As DateTime
		Get
			Return _ganttStartDate
		End Get
		Set(ByVal value As DateTime)
			_ganttStartDate = value
		End Set
	End Property

	Public Property EndTime() As DateTime
		Get
			Return _endDate
		End Get
		Set(ByVal value As DateTime)
			_endDate = value
		End Set
	End Property

	''' <summary>
	''' The setter takes an index from 0 to 3 and stores the matching netDxf version; any other
	''' value leaves the stored version unchanged. The getter returns the stored version's numeric
	''' enum value, not the index that was passed in, so setting 1 does not read back as 1.
	''' </summary>
	Public Property DxfVersion() As Integer
		Get
			Return _dxfVersion
		End Get
		Set(ByVal value As Integer)
			Select Case value
				Case 0
					_dxfVersion = netDxf.Header.DxfVersion.AutoCad2004
				Case 1
					_dxfVersion = netDxf.Header.DxfVersion.AutoCad2007
				Case 2
					_dxfVersion = netDxf.Header.DxfVersion.AutoCad2010
				Case 3
					_dxfVersion = netDxf.Header.DxfVersion.AutoCad2013
			End Select
		End Set
	End Property

	Public Property GanttOut() As Boolean
		Get
			Return _ganttOutEnabled
		End Get
		Set(ByVal value As Boolean)
			_ganttOutEnabled = value
		End Set
	End Property

	Public Property AOAOut() As Boolean
		Get
			Return _aoaOutEnabled
		End Get
		Set(ByVal value As Boolean)
			_aoaOutEnabled = value
		End Set
	End Property

	''' <summary>
	''' Backs _resolution2, a different field from the one SheetTime sets, so the two resolutions
	''' can differ.
	''' </summary>
	Public Property TimeUnit() As ExcelPlanModule.TimeResolution
		Get
			Return _resolution2
		End Get
		Set(ByVal value As ExcelPlanModule.TimeResolution)
			_resolution2 = value
		End Set
	End Property

	Public Property ColWidth() As Integer
		Get
			Return _classSpacing
		End Get
		Set(ByVal value As Integer)
			_classSpacing = value
		End Set
	End Property

	Public Property SheetTime() As ExcelPlanModule.TimeResolution
		Get
			Return _resolution
		End Get
		Set(ByVal value As ExcelPlanModule.TimeResolution)
			_resolution = value
		End Set
	End Property

	Public Property DrawGanttSplitLine() As Boolean
		Get
			Return _drawRowBorder
		End Get
		Set(ByVal value As Boolean)
			_drawRowBorder = value
		End Set
	End Property

	Public Property GanttDrawingBili() As Single
		Get
			Return _barHeightRatio
		End Get
		Set(ByVal value As Single)
			_barHeightRatio = value
		End Set
	End Property

	''' <summary>
	''' Backs _scale, which DrawAoaPointShape multiplies into every node dimension and text box, so
	''' drawing sizes grow with this value.
	''' </summary>
	Public Property CADBili() As Single
		Get
			Return _scale
		End Get
		Set(ByVal value As Single)
			_scale = value
		End Set
	End Property

	''' <summary>
	''' Backs _borderLineWidth, not the iTableLineWidth field declared above.
	''' </summary>
	Public Property TableLineWidth() As Integer
		Get
			Return _borderLineWidth
		End Get
		Set(ByVal value As Integer)
			_borderLineWidth = value
		End Set
	End Property

	Public Property TableLineColor() As Color
		Get
			Return _lineColor
		End Get
		Set(ByVal value As Color)
			_lineColor = value
		End Set
	End Property

	Private Sub DrawAoaPointShape(ByVal totalitem As AOATimeItem, _
	   ByVal inpcht As ShapeComboBox.AOAPointShape, _
		ByVal pcx As Single, ByVal pcy As Single, ByVal pltext As String)
		Dim bIsColorExist As Boolean

		Dim DrawPoint As Vector3
		Dim DrawSquare As Face3d

		' Only the Circle and Square shapes produce entities; any other shape value adds nothing
		' to the document, not even the label.
		Select Case inpcht
			Case ShapeComboBox.AOAPointShape.Circle
				DrawPoint = New Vector3(pcx, pcy, 0.0)
				' Radius is half of Region.X times _scale, so Region.X = 20 and _scale = 0.5 give
				' a radius of 5 around (pcx, pcy).
				Dim DrawCircle As New Circle(DrawPoint, _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale)
				' The circle's colour comes from the style's LineColor and falls back to gray when
				' that colour is Color.Empty.
				bIsColorExist = (_planDrawer.AOAPlan.ItemPointStyle.LineColor <> Color.Empty)
				If bIsColorExist Then
					DrawCircle.Color = New AciColor(_planDrawer.AOAPlan.ItemPointStyle.LineColor)
				Else
					DrawCircle.Color = New AciColor(Color.Gray)
				End If
				' The lineweight is taken from the base layer, not from the point style.
				DrawCircle.Lineweight = _baseLayer.Lineweight
				' DashDotDot maps to the DashDot line type, and DashDot or Custom fall through to
				' Continuous.
				Select Case _planDrawer.AOAPlan.ItemPointStyle.LineStyle
					Case System.Drawing.Drawing2D.DashStyle.Solid
						DrawCircle.LineType = LineType.Continuous
					Case System.Drawing.Drawing2D.DashStyle.Dash
						DrawCircle.LineType = LineType.Dashed
					Case System.Drawing.Drawing2D.DashStyle.Dot
						DrawCircle.LineType = LineType.Dot
					Case System.Drawing.Drawing2D.DashStyle.DashDotDot
						DrawCircle.LineType = LineType.DashDot
					Case Else
						DrawCircle.LineType = LineType.Continuous
				End Select
				DrawCircle.Layer = _baseLayer
				_document.AddEntity(DrawCircle)
				' The label box is centred on the node, with side Region.X times _scale. Its top
				' is pcy plus half that size because DXF y grows upward.
				DrawAlignedText(pcx - _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale, pcy + _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale, pcx + _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale, pcy - _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale, StringAlignment.Center, StringAlignment.Center, pltext, _
				   _planDrawer.AOAPlan.ItemPointStyle.TextFont, _planDrawer.AOAPlan.ItemPointStyle.TextColor, _itemTextLayer)
			' A square is drawn as an axis-aligned rectangle.
			Case ShapeComboBox.AOAPointShape.Square
				' Corners run top-left, top-right, bottom-right, bottom-left, so Region.X sets the
				' width and Region.Y the height.
				DrawPoint = New Vector3(pcx - _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale, pcy + _planDrawer.AOAPlan.ItemPointStyle.Region.Y / 2 * _scale, 0.0)
				Dim p1 As New Vector3(pcx + _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale, pcy + _planDrawer.AOAPlan.ItemPointStyle.Region.Y / 2 * _scale, 0.0)
				Dim p2 As New Vector3(pcx + _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale, pcy - _planDrawer.AOAPlan.ItemPointStyle.Region.Y / 2 * _scale, 0.0)
				Dim p3 As New Vector3(pcx - _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale, pcy - _planDrawer.AOAPlan.ItemPointStyle.Region.Y / 2 * _scale, 0.0)
				DrawSquare = New Face3d(DrawPoint, p1, p2, p3)
				' Unlike the circle, the square takes its colour from FillColor, again falling
				' back to gray when that colour is empty.
				bIsColorExist = (_planDrawer.AOAPlan.ItemPointStyle.FillColor <> Color.Empty)
				If bIsColorExist Then
					DrawSquare.Color = New AciColor(_planDrawer.AOAPlan.ItemPointStyle.FillColor)
				Else
					DrawSquare.Color = New AciColor(Color.Gray)
				End If
				DrawSquare.Lineweight = _baseLayer.Lineweight
				' Same dash mapping as the circle case, so a change to one branch should be made
				' in both.
				Select Case _planDrawer.AOAPlan.ItemPointStyle.LineStyle
					Case System.Drawing.Drawing2D.DashStyle.Solid
						DrawSquare.LineType = LineType.Continuous
					Case System.Drawing.Drawing2D.DashStyle.Dash
						DrawSquare.LineType = LineType.Dashed
					Case System.Drawing.Drawing2D.DashStyle.Dot
						DrawSquare.LineType = LineType.Dot
					Case System.Drawing.Drawing2D.DashStyle.DashDotDot
						DrawSquare.LineType = LineType.DashDot
					Case Else
						DrawSquare.LineType = LineType.Continuous
				End Select
				DrawSquare.Layer = _baseLayer
				_document.AddEntity(DrawSquare)
				' The label box uses Region.X for both its width and its height, so with a
				' non-square Region the text area differs from the face drawn above.
				DrawAlignedText(pcx - _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale, pcy + _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale, pcx + _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale, pcy - _planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * _scale, StringAlignment.Center, StringAlignment.Center, pltext, _
								   _planDrawer.AOAPlan.ItemPointStyle.TextFont, _planDrawer.AOAPlan.ItemPointStyle.TextColor, _itemTextLayer)
		End Select
	End Sub

	''' <summary>
	''' Draws a bar layout into the rectangle whose top-left corner is (x, topY), growing right and
	''' downward like DrawBackground: the outline in the frame colour and the fill in the layout
	''' colour, hatched through ApplyHatchStyle when the brush is a hatch (a DXF solid has no
	''' gradient, so gradients fill with the first colour). A Romb layout is drawn as a diamond,
	''' every other style as the rectangle.
	''' </summary>
	Private Sub DrawBar(ByVal tli As TimeItemLayout, ByVal x As Single, ByVal topY As Single, ByVal w As Single, ByVal h As Single)
		' Corners in outline order.
		Dim corners() As netDxf.Vector2
		' The diamond's vertices are the midpoints of the box's left, top, right and bottom sides.
		' For example, x = 10, topY = 50, w = 20 and h = 8 give (10,46), (20,50), (30,46) and
		' (20,42).
		If tli._timeItemStyle = ExcelPlanModule.TimeItemStyle.Romb Then
			corners = New netDxf.Vector2() {New netDxf.Vector2(x, topY - h / 2), New netDxf.Vector2(x + w / 2, topY), New netDxf.Vector2(x + w, topY - h / 2), New netDxf.Vector2(x + w / 2, topY - h)}
		Else
			' Corners run top-left, top-right, bottom-right, bottom-left, and y decreases downward
			' from topY.
			corners = New netDxf.Vector2() {New netDxf.Vector2(x, topY), New netDxf.Vector2(x + w, topY), New netDxf.Vector2(x + w, topY - h), New netDxf.Vector2(x, topY - h)}
		End If

		Dim outline As New netDxf.Entities.LwPolyline
		For Each c As netDxf.Vector2 In corners
			outline.Vertexes.Add(New netDxf.Entities.LwPolylineVertex(c.X, c.Y))
		Next
		' Closing the polyline adds the edge from the last corner back to the first, which the
		' hatch boundary below relies on.
		outline.IsClosed = True
		' The outline always uses the frame colour, while the hatch or solid fill uses tli._color.
		outline.Color = New AciColor(tli._frameColor)
		outline.Layer = _activityLayer

		' In the hatch branch the outline is added first and then reused as the single edge of the
		' hatch's boundary path.
		If tli._brushKind = ExcelPlanModule.BrushKind.HatchBrush Then
			_document.AddEntity(outline)
			Dim edges As New List(Of netDxf.Entities.EntityObject)
			edges.Add(outline)
			Dim paths As New List(Of netDxf.Entities.HatchBoundaryPath)
			paths.Add(New netDxf.Entities.HatchBoundaryPath(edges))
			' The Line pattern is only a starting value that ApplyHatchStyle may replace; the last
			' argument turns off associativity between hatch and boundary.
			Dim fillHatch As New netDxf.Entities.Hatch(netDxf.Entities.HatchPattern.Line, paths, False)
			Me.ApplyHatchStyle(tli, fillHatch)
			fillHatch.Layer = _activityLayer
			_document.AddEntity(fillHatch)
		Else
			' A DXF SOLID fills its corners in the order 1, 2, 4, 3, so the third and fourth
			' vertexes are the outline's fourth and third corners.
			Dim fill As New netDxf.Entities.Solid
			fill.FirstVertex = corners(0)
			fill.SecondVertex = corners(1)
			' With x = 0, topY = 10, w = 4 and h = 2, the solid receives (0,10), (4,10), (0,8) and
			' (4,8) in that order.
			fill.ThirdVertex = corners(3)
			fill.FourthVertex = corners(2)
			fill.Color = New AciColor(tli._color)
			fill.Layer = _activityLayer
			_document.AddEntity(fill)
			' The outline goes after the fill so that it stays visible.
			_document.AddEntity(outline)
		End If
	End Sub

	'Draw vector hatch
	Private Sub ApplyHatchStyle(ByRef tli As TimeItemLayout, ByRef InHatch As Hatch)
		' Sets the hatch colour, then runs three independent selections over the same hatch style:
		' pattern family, angle, and scale. A style missing from a list keeps whatever value the
		' hatch already had for that property.
		InHatch.Color = New AciColor(tli._color)

		' Line styles, grid-like styles and dotted or percent styles map to Line, Net and Dots.
		' Styles not listed, such as Shingle or ZigZag, keep the incoming pattern, which is Line
		' when called from DrawBar.
		Select Case tli._hatchStyle
			Case System.Drawing.Drawing2D.HatchStyle.Horizontal, System.Drawing.Drawing2D.HatchStyle.Vertical, System.Drawing.Drawing2D.HatchStyle.ForwardDiagonal, System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, _
				 System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal, System.Drawing.Drawing2D.HatchStyle.LightUpwardDiagonal, System.Drawing.Drawing2D.HatchStyle.DarkDownwardDiagonal, System.Drawing.Drawing2D.HatchStyle.DarkUpwardDiagonal, _
				 System.Drawing.Drawing2D.HatchStyle.WideDownwardDiagonal, System.Drawing.Drawing2D.HatchStyle.WideUpwardDiagonal, System.Drawing.Drawing2D.HatchStyle.LightVertical, System.Drawing.Drawing2D.HatchStyle.LightHorizontal, _
				 System.Drawing.Drawing2D.HatchStyle.NarrowVertical, System.Drawing.Drawing2D.HatchStyle.NarrowHorizontal, System.Drawing.Drawing2D.HatchStyle.DarkVertical, System.Drawing.Drawing2D.HatchStyle.DarkHorizontal
				InHatch.Pattern = HatchPattern.Line
			Case System.Drawing.Drawing2D.HatchStyle.Cross, System.Drawing.Drawing2D.HatchStyle.DiagonalCross, System.Drawing.Drawing2D.HatchStyle.DiagonalBrick, System.Drawing.Drawing2D.HatchStyle.HorizontalBrick, System.Drawing.Drawing2D.HatchStyle.Weave, _
				 System.Drawing.Drawing2D.HatchStyle.Plaid, System.Drawing.Drawing2D.HatchStyle.Divot, System.Drawing.Drawing2D.HatchStyle.Trellis, System.Drawing.Drawing2D.HatchStyle.SmallGrid, System.Drawing.Drawing2D.HatchStyle.SmallCheckerBoard, _
				 System.Drawing.Drawing2D.HatchStyle.LargeCheckerBoard, System.Drawing.Drawing2D.HatchStyle.OutlinedDiamond, System.Drawing.Drawing2D.HatchStyle.SolidDiamond
				InHatch.Pattern = HatchPattern.Net
			Case System.Drawing.Drawing2D.HatchStyle.Percent05, System.Drawing.Drawing2D.HatchStyle.Percent10, _
				 System.Drawing.Drawing2D.HatchStyle.Percent20, System.Drawing.Drawing2D.HatchStyle.Percent25, System.Drawing.Drawing2D.HatchStyle.Percent30, System.Drawing.Drawing2D.HatchStyle.Percent40, System.Drawing.Drawing2D.HatchStyle.Percent50, System.Drawing.Drawing2D.HatchStyle.Percent60, System.Drawing.Drawing2D.HatchStyle.Percent70, System.Drawing.Drawing2D.HatchStyle.Percent75, System.Drawing.Drawing2D.HatchStyle.Percent80, System.Drawing.Drawing2D.HatchStyle.Percent90, _
				 System.Drawing.Drawing2D.HatchStyle.DashedDownwardDiagonal, System.Drawing.Drawing2D.HatchStyle.DashedUpwardDiagonal, System.Drawing.Drawing2D.HatchStyle.DashedHorizontal, System.Drawing.Drawing2D.HatchStyle.DashedVertical, _
				 System.Drawing.Drawing2D.HatchStyle.DottedGrid, System.Drawing.Drawing2D.HatchStyle.DottedDiamond
				InHatch.Pattern = HatchPattern.Dots
		End Select

		' Only the angle is set here, so a Horizontal style keeps the pattern's existing angle.
		' Example: Shingle keeps the Line pattern from DrawBar but is turned to 45 degrees.
		Select Case tli._hatchStyle
			Case System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, System.Drawing.Drawing2D.HatchStyle.DiagonalCross, System.Drawing.Drawing2D.HatchStyle.LightUpwardDiagonal, _
				 System.Drawing.Drawing2D.HatchStyle.DarkUpwardDiagonal, System.Drawing.Drawing2D.HatchStyle.WideUpwardDiagonal, System.Drawing.Drawing2D.HatchStyle.DiagonalBrick, System.Drawing.Drawing2D.HatchStyle.Weave, System.Drawing.Drawing2D.HatchStyle.Divot, _
				 System.Drawing.Drawing2D.HatchStyle.Shingle, System.Drawing.Drawing2D.HatchStyle.SmallCheckerBoard, System.Drawing.Drawing2D.HatchStyle.OutlinedDiamond, System.Drawing.Drawing2D.HatchStyle.SolidDiamond
				' Both upward-slanting and several crossed or brick styles share 45 degrees.
				InHatch.Pattern.Angle = 45
			Case System.Drawing.Drawing2D.HatchStyle.Vertical, System.Drawing.Drawing2D.HatchStyle.LightVertical, System.Drawing.Drawing2D.HatchStyle.NarrowVertical, System.Drawing.Drawing2D.HatchStyle.DarkVertical
				InHatch.Pattern.Angle = 90
			Case System.Drawing.Drawing2D.HatchStyle.ForwardDiagonal, System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal, System.Drawing.Drawing2D.HatchStyle.DarkDownwardDiagonal, System.Drawing.Drawing2D.HatchStyle.WideDownwardDiagonal
				' Downward diagonals use 135 degrees so they slant opposite to the 45-degree
				' group.
				InHatch.Pattern.Angle = 135
		End Select

		Select Case tli._hatchStyle
			' Denser percent styles get a tighter scale of 2; every other style, including
			' Percent05 to Percent25, gets 5. For example, Percent50 yields Dots at scale 2 with
			' the angle left unchanged.
			Case System.Drawing.Drawing2D.HatchStyle.Percent30, System.Drawing.Drawing2D.HatchStyle.Percent40, System.Drawing.Drawing2D.HatchStyle.Percent50, System.Drawing.Drawing2D.HatchStyle.Percent60, System.Drawing.Drawing2D.HatchStyle.Percent70, System.Drawing.Drawing2D.HatchStyle.Percent75, System.Drawing.Drawing2D.HatchStyle.Percent80, System.Drawing.Drawing2D.HatchStyle.Percent90
				InHatch.Pattern.Scale = 2
			Case Else
				InHatch.Pattern.Scale = 5
		End Select
	End Sub

	''' <summary>
	''' Maps a size index to a DXF lineweight in hundredths of a millimetre, so index 10 gives 106,
	''' that is 1.06 mm. Indexes 13 and 14 both give 158, and every index from 16 upward gives 211.
	''' A negative index matches no case, so the function returns its default value of 0.
	''' </summary>
	Private Function GetLineWeightFromIndex(ByVal Pointsize As Integer) As Short
		Select Case Pointsize
			Case 0
				GetLineWeightFromIndex = 0
			Case 1
				GetLineWeightFromIndex = 5
			Case 2
				GetLineWeightFromIndex = 15
			Case 3
				GetLineWeightFromIndex = 30
			Case 4
				GetLineWeightFromIndex = 40
			Case 5
				GetLineWeightFromIndex = 50
			Case 6
				GetLineWeightFromIndex = 60
			Case 7
				GetLineWeightFromIndex = 70
			Case 8
				GetLineWeightFromIndex = 80
			Case 9
				GetLineWeightFromIndex = 90
			Case 10
				GetLineWeightFromIndex = 106
			Case 11
				GetLineWeightFromIndex = 120
			Case 12
				GetLineWeightFromIndex = 140
			Case 13
				GetLineWeightFromIndex = 158
			Case 14
				GetLineWeightFromIndex = 158
			Case 15
				GetLineWeightFromIndex = 200
			Case 16, 17, 18, 19, 20, 21, 22
				GetLineWeightFromIndex = 211
			Case Is >= 23
				GetLineWeightFromIndex = 211
		End Select
	End Function

End Class
