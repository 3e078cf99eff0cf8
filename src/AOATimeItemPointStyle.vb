' Holds the drawing settings for a point: name, shape, region size, fill and line colours, line
' width and dash style, text font, colour and size, and an optional image. Each setter stores its
' value, and all of them except Image's also set the public IsChanged flag, which no code here
' clears. No constructor is given, so until set the colours are Color.Empty, the font and image
' are Nothing, the widths and sizes are zero and LineStyle is DashStyle.Solid.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class AOATimeItemPointStyle

    ''' <summary>
    ''' 样式名称
    ''' </summary>
    Private m_Name As String

    ''' <summary>
    ''' 第一层所代表的数值
    ''' </summary>
    Private m_CodingStyle As CodeNumStyle

    ''' <summary>
    ''' 区域
    ''' </summary>
    Private m_Region As Point

    Private m_Shape As ShapeComboBox.AOAPointShape

    ''' <summary>
    ''' 背景颜色
    ''' </summary>
    Private m_FillColor As Color

    '线的宽度
    Private m_LineWidth As Single

    ''' <summary>
    ''' 前景颜色
    ''' </summary>
    Private m_LineColor As Color


    ''' <summary>
    ''' 边框样式
    ''' </summary>
    Private m_LineStyle As DashStyle


    ''' <summary>
    ''' 文字字体
    ''' </summary>
    Private m_TextFont As Font

    ''' <summary>
    ''' 文字颜色
    ''' </summary>
    Private m_TextColor As Color

    '文字大小
    Private m_TextSize As Integer


    ''' <summary>
    ''' 自定义图形图片文件
    ''' </summary>
    Private m_Image As Image

    ''' <summary>
    ''' 使用图片模板中设置的图片作为自定义图片
    ''' </summary>
    Private m_UseLayoutImage As Integer
    ''' <summary>
    ''' Set to True by every property setter except Image's, and it stays True until some caller
    ''' assigns False.
    ''' </summary>
    Public IsChanged As Boolean
    ''' <summary>
    ''' 指针关键字，用于序列化
    ''' </summary>
    Public PointStyleKey As Integer


    ''' <summary>
    ''' 样式名称
    ''' </summary>
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
            IsChanged = True
        End Set
    End Property

    ''' <summary>
    ''' 第一层所代表的数值
    ''' </summary>
    Public Property CodingStyle() As CodeNumStyle
        Get
            Return m_CodingStyle
        End Get
        Set(ByVal value As CodeNumStyle)
            m_CodingStyle = value
            IsChanged = True
        End Set
    End Property

    ''' <summary>
    ''' 区域
    ''' </summary>
    Public Property Region() As Point
        Get
            Return m_Region
        End Get
        Set(ByVal value As Point)
            ' Negative components are stored as their absolute value, so assigning (-20, 15)
            ' stores (20, 15); the getter returns a copy of the Point structure, so changing X or
            ' Y on that copy does not reach this field.
            m_Region.X = Math.Abs(value.X)
            m_Region.Y = Math.Abs(value.Y)
            IsChanged = True
        End Set
    End Property

    ''' <summary>
    ''' 形状
    ''' </summary>
    Public Property Shape() As ShapeComboBox.AOAPointShape
        Get
            Return m_Shape
        End Get
        Set(ByVal value As ShapeComboBox.AOAPointShape)
            m_Shape = value
            IsChanged = True
        End Set
    End Property

    ''' <summary>
    ''' 背景颜色
    ''' </summary>
    Public Property FillColor() As Color
        Get
            Return m_FillColor
        End Get
        Set(ByVal value As Color)
            m_FillColor = value
            IsChanged = True
        End Set
    End Property


    Public Property LineWidth() As Single
        Get
            Return m_LineWidth
        End Get
        Set(ByVal value As Single)
            ' No range check here: zero or negative widths are stored as given.
            m_LineWidth = value
            IsChanged = True
        End Set
    End Property
    ''' <summary>
    ''' 前景颜色
    ''' </summary>
    Public Property LineColor() As Color
        Get
            Return m_LineColor
        End Get
        Set(ByVal value As Color)
            m_LineColor = value
            IsChanged = True
        End Set
    End Property

    ''' <summary>
    ''' 边框样式
    ''' </summary>
    Public Property LineStyle() As DashStyle
        Get
            Return m_LineStyle
        End Get
        Set(ByVal value As DashStyle)
            m_LineStyle = value
            IsChanged = True
        End Set
    End Property

    ''' <summary>
    ''' 文字字体
    ''' </summary>
    Public Property TextFont() As Font
        Get
            Return m_TextFont
        End Get
        Set(ByVal value As Font)
            m_TextFont = value
            IsChanged = True
        End Set
    End Property

    ''' <summary>
    ''' 文字颜色
    ''' </summary>
    Public Property TextColor() As Color
        Get
            Return m_TextColor
        End Get
        Set(ByVal value As Color)
            m_TextColor = value
            IsChanged = True
        End Set
    End Property

    '文字大小
    Public Property TextSize() As Integer
        Get
            Return m_TextSize
        End Get
        Set(ByVal value As Integer)
            ' Stored separately from TextFont; nothing here keeps this number in step with the
            ' font's own size.
            m_TextSize = value
            IsChanged = True
        End Set
    End Property

    '自定义图形图片文件
    Public Property Image() As Image
        Get
            Return m_Image
        End Get
        Set(ByVal value As Image)
            ' Unlike every other setter in this class, this one leaves IsChanged as it was.
            m_Image = value
        End Set
    End Property

    ''' <summary>
    ''' 使用图片模板中设置的图片作为自定义图片
    ''' </summary>
    Public Property UseLayoutImage() As Integer
        Get
            Return m_UseLayoutImage
        End Get
        Set(ByVal value As Integer)
            m_UseLayoutImage = value
            IsChanged = True
        End Set
    End Property


End Class
