' Stand-in for netDxf (DXF writer library): the drawing entities the add-in adds to a document.
Imports System.Collections.Generic
Imports netDxf.Tables

Namespace Global.netDxf.Entities

    ''' <summary>What every entity has: layer, colour, line type, lineweight and linetype scale.</summary>
    Public MustInherit Class EntityObject
        Private _layer As Layer = New Layer("0")
        Private _color As AciColor = AciColor.ByLayer
        Private _lineType As LineType = LineType.ByLayer
        Private _lineweight As Lineweight = New Lineweight(-1)
        Private _lineTypeScale As Double = 1.0

        ''' <summary>The DXF entity name, e.g. LINE.</summary>
        Friend MustOverride ReadOnly Property DxfName As String

        Public Property Layer As Layer
            Get
                Return _layer
            End Get
            Set(value As Layer)
                If value Is Nothing Then Throw New ArgumentNullException(NameOf(value))
                _layer = value
            End Set
        End Property

        Public Property Color As AciColor
            Get
                Return _color
            End Get
            Set(value As AciColor)
                If value Is Nothing Then Throw New ArgumentNullException(NameOf(value))
                _color = value
            End Set
        End Property

        Public Property LineType As LineType
            Get
                Return _lineType
            End Get
            Set(value As LineType)
                If value Is Nothing Then Throw New ArgumentNullException(NameOf(value))
                _lineType = value
            End Set
        End Property

        Public Property Lineweight As Lineweight
            Get
                Return _lineweight
            End Get
            Set(value As Lineweight)
                If value Is Nothing Then Throw New ArgumentNullException(NameOf(value))
                _lineweight = value
            End Set
        End Property

        Public Property LineTypeScale As Double
            Get
                Return _lineTypeScale
            End Get
            Set(value As Double)
                _lineTypeScale = value
            End Set
        End Property
    End Class

    ''' <summary>A straight segment.</summary>
    Public Class Line
        Inherits EntityObject

        Friend ReadOnly StartPoint As Vector3
        Friend ReadOnly EndPoint As Vector3

        Public Sub New(startPoint As Vector3, endPoint As Vector3)
            Me.StartPoint = startPoint
            Me.EndPoint = endPoint
        End Sub

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "LINE"
            End Get
        End Property
    End Class

    ''' <summary>A circle.</summary>
    Public Class Circle
        Inherits EntityObject

        Friend ReadOnly Center As Vector3
        Friend ReadOnly Radius As Double

        Public Sub New(center As Vector3, radius As Double)
            Me.Center = center
            Me.Radius = radius
        End Sub

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "CIRCLE"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A filled quadrilateral in the XY plane. Its corners are filled in the order 1, 2, 4, 3, so a
    ''' rectangle lists its corners as top-left, top-right, bottom-left, bottom-right.
    ''' </summary>
    Public Class Solid
        Inherits EntityObject

        Public Property FirstVertex As Vector2
        Public Property SecondVertex As Vector2
        Public Property ThirdVertex As Vector2
        Public Property FourthVertex As Vector2

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "SOLID"
            End Get
        End Property
    End Class

    ''' <summary>A three- or four-sided face in space (its edges are drawn).</summary>
    Public Class Face3d
        Inherits EntityObject

        Friend ReadOnly Vertexes As Vector3()

        Public Sub New(firstVertex As Vector3, secondVertex As Vector3, thirdVertex As Vector3, fourthVertex As Vector3)
            Vertexes = {firstVertex, secondVertex, thirdVertex, fourthVertex}
        End Sub

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "3DFACE"
            End Get
        End Property
    End Class

    ''' <summary>One vertex of a light-weight polyline; the bulge is the tangent of a quarter of the arc
    ''' angle to the next vertex (0 = straight, 1 = half circle, negative = clockwise).</summary>
    Public Class LwPolylineVertex
        Friend ReadOnly X As Double
        Friend ReadOnly Y As Double
        Friend ReadOnly Bulge As Double

        Public Sub New(x As Double, y As Double)
            Me.New(x, y, 0.0)
        End Sub

        Public Sub New(x As Double, y As Double, bulge As Double)
            Me.X = x
            Me.Y = y
            Me.Bulge = bulge
        End Sub
    End Class

    ''' <summary>A light-weight polyline: 2D vertices with bulges, open or closed.</summary>
    Public Class LwPolyline
        Inherits EntityObject

        Private ReadOnly _vertexes As New List(Of LwPolylineVertex)

        Public ReadOnly Property Vertexes As List(Of LwPolylineVertex)
            Get
                Return _vertexes
            End Get
        End Property

        Public Property IsClosed As Boolean

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "LWPOLYLINE"
            End Get
        End Property
    End Class

    ''' <summary>Where a text's insertion point lies on the text.</summary>
    Public Enum TextAlignment
        BottomLeft = 1
    End Enum

    ''' <summary>A single-line text.</summary>
    Public Class Text
        Inherits EntityObject

        Friend ReadOnly Value As String
        Friend ReadOnly Position As Vector3
        Friend ReadOnly Height As Double
        Friend ReadOnly Style As TextStyle

        Public Sub New(text As String, position As Vector3, height As Double, style As TextStyle)
            If style Is Nothing Then Throw New ArgumentNullException(NameOf(style))
            Value = If(text, "")
            Me.Position = position
            Me.Height = height
            Me.Style = style
        End Sub

        Public Property Alignment As TextAlignment

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "TEXT"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A hatch pattern: families of parallel lines (angle, base point, offset to the next line, dash
    ''' lengths), turned by Angle (degrees) and sized by Scale. Each preset call gives a new object.
    ''' </summary>
    Public Class HatchPattern
        Friend ReadOnly Name As String
        Friend ReadOnly Lines As Double()()
        Private _scale As Double = 1.0

        ' Each family: angle, base x, base y, offset along the line, offset across it, dashes...
        Private Sub New(name As String, ParamArray lines As Double()())
            Me.Name = name
            Me.Lines = lines
        End Sub

        Public Shared ReadOnly Property Line As HatchPattern
            Get
                Return New HatchPattern("LINE", New Double() {0, 0, 0, 0, 0.125})
            End Get
        End Property

        Public Shared ReadOnly Property Net As HatchPattern
            Get
                Return New HatchPattern("NET", New Double() {0, 0, 0, 0, 0.125}, New Double() {90, 0, 0, 0, 0.125})
            End Get
        End Property

        Public Shared ReadOnly Property Dots As HatchPattern
            Get
                Return New HatchPattern("DOTS", New Double() {0, 0, 0, 0.03125, 0.0625, 0, -0.0625})
            End Get
        End Property

        Public Property Angle As Double

        Public Property Scale As Double
            Get
                Return _scale
            End Get
            Set(value As Double)
                _scale = value
            End Set
        End Property
    End Class

    ''' <summary>One closed boundary of a hatch: the outline of a light-weight polyline.</summary>
    Public Class HatchBoundaryPath
        Friend ReadOnly Edges As List(Of EntityObject)

        Public Sub New(edges As List(Of EntityObject))
            If edges Is Nothing Then Throw New ArgumentNullException(NameOf(edges))
            If edges.Count <> 1 OrElse Not TypeOf edges(0) Is LwPolyline Then Throw New ArgumentException("A hatch boundary path here is made of one light-weight polyline.", NameOf(edges))
            Me.Edges = New List(Of EntityObject)(edges)
        End Sub
    End Class

    ''' <summary>A hatch: a pattern of lines filling the area inside its boundary paths.</summary>
    Public Class Hatch
        Inherits EntityObject

        Private _pattern As HatchPattern
        Friend ReadOnly BoundaryPaths As List(Of HatchBoundaryPath)
        Friend ReadOnly Associative As Boolean

        Public Sub New(pattern As HatchPattern, paths As List(Of HatchBoundaryPath), associative As Boolean)
            Me.Pattern = pattern
            If paths Is Nothing Then Throw New ArgumentNullException(NameOf(paths))
            BoundaryPaths = New List(Of HatchBoundaryPath)(paths)
            Me.Associative = associative
        End Sub

        Public Property Pattern As HatchPattern
            Get
                Return _pattern
            End Get
            Set(value As HatchPattern)
                If value Is Nothing Then Throw New ArgumentNullException(NameOf(value))
                _pattern = value
            End Set
        End Property

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "HATCH"
            End Get
        End Property
    End Class

End Namespace
