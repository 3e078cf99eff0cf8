' Holds the drawing settings for a time item: line shape, colour, width and dash style, text font
' and colour, and background options that choose a colour, hatch pattern or image, with a height
' and a layout. The constructor takes the style name and fills in the line and text defaults,
' while field initializers supply the rest. Only the Name, LineColor, LineWidth, LineStyle,
' TextFont and TextFontColor setters raise IsChanged; the line type, background, image, layout and
' shape-name setters store their value without marking the style changed.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class AOATimeItemStyle
    ''' <summary>
    ''' A fresh TimeItemTexts is created for every style and exposed as a public field, so callers
    ''' can also replace it outright.
    ''' </summary>
    Public LayoutTexts As TimeItemTexts = New TimeItemTexts
    ''' <summary>
    ''' 线条类型
    ''' </summary>
    Private m_LineType As AOALineShape = AOALineShape.Line

    ''' <summary>
    ''' 样式名称
    ''' </summary>
    Private m_Name As String

    '边线颜色
    Private m_LineColor As System.Drawing.Color

    '边线宽度
    Private m_LineWidth As Single

    ''' <summary>
    ''' 线条样式
    ''' </summary>
    Private m_LineStyle As DashStyle = System.Drawing.Drawing2D.DashStyle.Solid

    '文字字体
    Private m_TextFont As Font

    ''' <summary>
    ''' 文字颜色
    ''' </summary>
    Private m_TextFontColor As Color


    ''' <summary>
    ''' 使用背景或者颜色
    ''' </summary>
    Private m_IsUseBackGrand As Boolean = False

    '背景样式:0--背景色，1--背景图片
    Private m_BackgrandStyle As Integer

    '背景高度
    Private m_BackgrandHeight As Integer = 8

    '背景颜色
    Private m_BackgrandColor As Color = Color.Yellow

    ''' <summary>
    ''' 背景样式
    ''' </summary>
    Private m_BackgrandHatch As HatchStyle = HatchStyle.HorizontalBrick
    ''' <summary>
    ''' 背景图片
    ''' </summary>
    Private m_BackImage As Image

    ''' <summary>
    ''' 前台显示 位置 
    ''' </summary>
    Private m_ImageLayout As Integer = 0

    ''' <summary>
    ''' 使用的图形名称
    ''' </summary>
    Private m_ShapeName As String

    ''' <summary>
    ''' Raised by six of the setters; no code here resets it.
    ''' </summary>
    Public IsChanged As Boolean = False

    ''' <summary>
    ''' Starts at -1, unlike PointStyleKey on point styles, which starts at 0; no code here assigns
    ''' it.
    ''' </summary>
    Public LineStyleKey As Integer = -1
    ''' <summary>
    ''' Defaults set here are black line and text, line width 2 and an 8-point regular font. Line
    ''' type Line, solid dashes, no background, background height 8, yellow background colour,
    ''' HorizontalBrick hatch and layout 0 come from the field initializers. IsChanged stays False
    ''' because the fields are written directly, not through the setters.
    ''' </summary>
    Public Sub New(ByVal stylename As String)
        m_Name = stylename
        m_LineColor = Color.Black
        m_LineWidth = 2
        ' Each style gets its own Font object, so styles built here never share a font.
        m_TextFont = New Font("宋体", 8, FontStyle.Regular)
        m_TextFontColor = Color.Black

    End Sub

    ''' <summary>
    ''' 线条类型
    ''' </summary>
    Public Property LineType() As AOALineShape
        Get
            Return m_LineType
        End Get
        Set(ByVal value As AOALineShape)
            ' Does not set IsChanged, so changing only the line type leaves the style flagged as
            ' unedited.
            m_LineType = value
        End Set
    End Property

    ''' <summary>
    ''' 样式名称
    ''' </summary>
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
            Me.IsChanged = True
        End Set
    End Property

    ''' <summary>
    ''' 边线颜色
    ''' </summary>
    Public Property LineColor() As System.Drawing.Color
        Get
            Return m_LineColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_LineColor = value
            Me.IsChanged = True
        End Set
    End Property

    ''' <summary>
    ''' 边线宽度
    ''' </summary>
    Public Property LineWidth() As Single
        Get
            Return m_LineWidth
        End Get
        Set(ByVal value As Single)
            m_LineWidth = value
            Me.IsChanged = True
        End Set
    End Property

    ''' <summary>
    ''' 线条样式
    ''' </summary>
    Public Property LineStyle() As DashStyle
        Get
            Return m_LineStyle
        End Get
        Set(ByVal value As DashStyle)
            m_LineStyle = value
            Me.IsChanged = True
        End Set
    End Property

    '文字字体
    Public Property TextFont() As Font
        Get
            Return m_TextFont
        End Get
        Set(ByVal value As Font)
            m_TextFont = value
            Me.IsChanged = True
        End Set
    End Property

    ''' <summary>
    ''' 文字颜色
    ''' </summary>
    Public Property TextFontColor() As Color
        Get
            Return m_TextFontColor
        End Get
        Set(ByVal value As Color)
            m_TextFontColor = value
            Me.IsChanged = True
        End Set
    End Property

    ''' <summary>
    ''' 使用背景或者颜色
    ''' </summary>
    Public Property IsUseBackGrand() As Boolean
        Get
            Return m_IsUseBackGrand
        End Get
        Set(ByVal value As Boolean)
            ' This setter and the other background and image setters below store the value without
            ' setting IsChanged.
            m_IsUseBackGrand = value
        End Set
    End Property

    '背景样式
    Public Property BackgrandStyle() As Integer
        Get
            Return m_BackgrandStyle
        End Get
        Set(ByVal value As Integer)
            m_BackgrandStyle = value
        End Set
    End Property

    '背景高度
    Public Property BackgrandHeight() As Integer
        Get
            Return m_BackgrandHeight
        End Get
        Set(ByVal value As Integer)
            m_BackgrandHeight = value
        End Set
    End Property

    '背景颜色
    Public Property BackgrandColor() As Color
        Get
            Return m_BackgrandColor
        End Get
        Set(ByVal value As Color)
            m_BackgrandColor = value
        End Set
    End Property

    ''' <summary>
    ''' 背景样式
    ''' </summary>
    Public Property BackgrandHatch() As HatchStyle
        Get
            Return m_BackgrandHatch
        End Get
        Set(ByVal value As HatchStyle)
            m_BackgrandHatch = value
        End Set
    End Property

    ''' <summary>
    ''' 背景图片
    ''' </summary>
    Public Property BackImage() As Image
        Get
            Return m_BackImage
        End Get
        Set(ByVal value As Image)
            m_BackImage = value
        End Set
    End Property


    ''' <summary>
    ''' 前台显示 位置
    ''' </summary>
    Public Property ImageLayout() As Integer
        Get
            Return m_ImageLayout
        End Get
        Set(ByVal value As Integer)
            m_ImageLayout = value
        End Set
    End Property
    Public Property ShapeName() As String
        Get
            Return m_ShapeName
        End Get
        Set(ByVal value As String)
            ' Stored as given, with no check and without setting IsChanged.
            m_ShapeName = value
        End Set
    End Property

End Class
