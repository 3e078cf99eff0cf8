' Stand-in for netDxf (DXF writer library): the named table records (layers, line types, text styles).
Namespace Global.netDxf.Tables

    ''' <summary>A named record of one of the drawing's tables.</summary>
    Public MustInherit Class TableObject
        Friend ReadOnly Name As String

        Protected Sub New(name As String)
            If name Is Nothing Then Throw New ArgumentNullException(NameOf(name))
            Me.Name = name
        End Sub
    End Class

    ''' <summary>A layer; entities whose colour, line type or lineweight is "by layer" take the layer's.</summary>
    Public Class Layer
        Inherits TableObject

        Private _color As AciColor = New AciColor(CShort(7))
        Private _lineweight As Lineweight = New Lineweight(-3)
        Friend LineType As LineType = LineType.Continuous

        Public Sub New(name As String)
            MyBase.New(name)
            If name.Length = 0 Then Throw New ArgumentException("A layer needs a name.", NameOf(name))
        End Sub

        Public Property Color As AciColor
            Get
                Return _color
            End Get
            Set(value As AciColor)
                If value Is Nothing Then Throw New ArgumentNullException(NameOf(value))
                _color = value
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
    End Class

    ''' <summary>
    ''' A line type: a repeating pattern of dashes (positive lengths), gaps (negative) and dots (0), in
    ''' drawing units before the linetype scale. Each preset call gives a new object.
    ''' </summary>
    Public Class LineType
        Inherits TableObject

        Friend ReadOnly Description As String
        Friend ReadOnly Segments As Double()

        Private Sub New(name As String, description As String, ParamArray segments As Double())
            MyBase.New(name)
            Me.Description = description
            Me.Segments = segments
        End Sub

        Friend Shared ReadOnly Property ByLayer As LineType
            Get
                Return New LineType("ByLayer", "")
            End Get
        End Property

        Friend Shared ReadOnly Property ByBlock As LineType
            Get
                Return New LineType("ByBlock", "")
            End Get
        End Property

        Public Shared ReadOnly Property Continuous As LineType
            Get
                Return New LineType("Continuous", "Solid line")
            End Get
        End Property

        Public Shared ReadOnly Property Dashed As LineType
            Get
                Return New LineType("Dashed", "Dashed __ __ __ __", 0.5, -0.25)
            End Get
        End Property

        Public Shared ReadOnly Property Dot As LineType
            Get
                Return New LineType("Dot", "Dot . . . . . . . .", 0.0, -0.25)
            End Get
        End Property

        Public Shared ReadOnly Property DashDot As LineType
            Get
                Return New LineType("DashDot", "Dash dot __ . __ . __", 0.5, -0.25, 0.0, -0.25)
            End Get
        End Property
    End Class

    ''' <summary>A text style: a name and the font its texts are drawn with.</summary>
    Public Class TextStyle
        Inherits TableObject

        Friend ReadOnly Font As String

        Public Sub New(name As String, font As String)
            MyBase.New(name)
            If name.Length = 0 Then Throw New ArgumentException("A text style needs a name.", NameOf(name))
            Me.Font = If(font, "")
        End Sub
    End Class

End Namespace
