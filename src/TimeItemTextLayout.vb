' Stores the drawing settings of one named text layout: colors, font, alignment, ellipsis
' trimming, padding and an image index. The three settings that shape text placement are
' HorzAlign, VertAlign and EndEllipsis. Setting any of them rebuilds a StringFormat through
' InitFormat, and TextFormat exposes that object. A layout learns its owning TimeItemTextLayouts
' when a collection adds or inserts it.
Imports System.Drawing
Public Class TimeItemTextLayout
    Public TimeItemTextLayoutKey As Integer
    Private m_color As System.Drawing.Color
    Private m_backcolor As System.Drawing.Color
    Private m_endEllipsis As Boolean
    Private m_font As System.Drawing.Font
    ''' <summary>
    ''' Alignments that were never set hold StringAlignment.Near, the enum's zero value, and
    ''' InitFormat copies them as they are.
    ''' </summary>
    Private m_horzAlign As System.Drawing.StringAlignment
    Private m_imageIndex As Integer
    Private m_name As String
    Private m_outsideText As Boolean
    Private m_padding As System.Drawing.Rectangle
    Private m_textFormat As System.Drawing.StringFormat
    Protected m_timeItemTextLayouts As TimeItemTextLayouts
    Private m_vertAlign As System.Drawing.StringAlignment

    ''' <summary>
    ''' Builds a fresh StringFormat on each call, so objects already handed out by TextFormat keep
    ''' their old settings. The new object starts with default trimming, so turning EndEllipsis off
    ''' drops the ellipsis.
    ''' </summary>
    Private Sub InitFormat()
        m_textFormat = New StringFormat
        m_textFormat.Alignment = m_horzAlign
        m_textFormat.LineAlignment = m_vertAlign
        If m_endEllipsis Then
            m_textFormat.Trimming = StringTrimming.EllipsisCharacter
        End If
    End Sub

    Public Property Color() As System.Drawing.Color
        Get
            Return m_color
        End Get

        Set(ByVal Value As System.Drawing.Color)
            m_color = Value
        End Set
    End Property

    Public Property Backcolor() As System.Drawing.Color
        Get
            Return m_backcolor
        End Get

        Set(ByVal Value As System.Drawing.Color)
            m_backcolor = Value
        End Set
    End Property

    Public Property EndEllipsis() As Boolean
        Get
            Return m_endEllipsis
        End Get

        Set(ByVal Value As Boolean)
            m_endEllipsis = Value
            InitFormat()
        End Set
    End Property

    ''' <summary>
    ''' Falls back to an 8-point regular Tahoma font on first read, and again on the next read after
    ''' Nothing is assigned.
    ''' </summary>
    Public Property Font() As System.Drawing.Font
        Get
            If m_font Is Nothing Then
                m_font = New Font("Tahoma", 8, FontStyle.Regular)
            End If
            Return m_font
        End Get

        Set(ByVal Value As System.Drawing.Font)
            m_font = Value
        End Set
    End Property

    Public Property HorzAlign() As System.Drawing.StringAlignment
        Get
            Return m_horzAlign
        End Get

        Set(ByVal Value As System.Drawing.StringAlignment)
            m_horzAlign = Value
            InitFormat()
        End Set
    End Property

    Public Property ImageIndex() As Integer
        Get
            Return m_imageIndex
        End Get

        Set(ByVal Value As Integer)
            m_imageIndex = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_name
        End Get

        Set(ByVal Value As String)
            m_name = Value
        End Set
    End Property

    Public Property OutsideText() As Boolean
        Get
            Return m_outsideText
        End Get

        Set(ByVal Value As Boolean)
            m_outsideText = Value
        End Set
    End Property

    ''' <summary>
    ''' Rectangle is a structure and is returned by value. Changing a field of the returned copy
    ''' does not alter the stored padding, so assign a whole new Rectangle instead.
    ''' </summary>
    Public Property Padding() As System.Drawing.Rectangle
        Get
            Return m_padding
        End Get

        Set(ByVal Value As System.Drawing.Rectangle)
            m_padding = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing until EndEllipsis, HorzAlign or VertAlign has been set at least once; setting
    ''' only colors, font or padding never creates it.
    ''' </summary>
    Public ReadOnly Property TextFormat() As System.Drawing.StringFormat
        Get
            Return m_textFormat
        End Get
    End Property

    ''' <summary>
    ''' Hidden from property grids and set by the collection's Add overloads and OnInsertComplete.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property TimeItemTextLayouts() As TimeItemTextLayouts
        Get
            Return m_timeItemTextLayouts
        End Get
        Set(ByVal Value As TimeItemTextLayouts)
            m_timeItemTextLayouts = Value
        End Set
    End Property

    Public Property VertAlign() As System.Drawing.StringAlignment
        Get
            Return m_vertAlign
        End Get

        Set(ByVal Value As System.Drawing.StringAlignment)
            m_vertAlign = Value
            InitFormat()
        End Set
    End Property

End Class
