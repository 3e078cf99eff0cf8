''' <summary>
''' Holds one text entry of a time item together with the name of the layout that styles it. The
''' entry belongs to a TimeItemTexts collection, which sets the entry's back-reference when it is
''' inserted. Changing the layout name marks the entry as changed. Once the owning collection is
''' attached to a time item, that change also gives the entry a layout object.
''' </summary>
Public Class TimeItemText
    Implements ICloneable
    Public TimeItemTextKey As Integer = -1
    Private m_text As String = ""
    Private m_isUsedColFormat As Boolean = False
    Public IsChanged As Boolean = False
    Private m_timeItemTextLayout As TimeItemTextLayout
    Private m_timeItemTextLayoutName As String = ResourceStrings2.StringResources.StringValue30
    Protected m_timeItemTexts As TimeItemTexts

    Public Sub New()
    End Sub

    Public Sub New(ByVal aText As String, ByVal aTimeItemTextLayoutName As String)
        m_text = aText
        m_timeItemTextLayoutName = aTimeItemTextLayoutName
    End Sub

    ''' <summary>
    ''' MemberwiseClone makes a shallow copy, so the copy shares the owner collection and the layout
    ''' object until TimeItemTexts.Clone adds it to a new collection.
    ''' </summary>
    Function Clone() As Object Implements System.ICloneable.Clone
        Dim cloned As TimeItemText

        cloned = DirectCast(Me.MemberwiseClone(), TimeItemText)
        Return cloned

    End Function

    ''' <summary>
    ''' A layout is created only when none exists yet and the owning collection has a time item.
    ''' Later name changes leave the existing object in place and do not look the name up.
    ''' </summary>
    Private Sub SetTimeItemTextLayout()
        If m_timeItemTextLayout Is Nothing AndAlso Not m_timeItemTexts Is Nothing AndAlso _
                Not m_timeItemTexts.timeItem Is Nothing Then
            m_timeItemTextLayout = New TimeItemTextLayout
        End If
    End Sub

    Public Property Text() As String
        Get
            Return m_text
        End Get

        Set(ByVal Value As String)
            m_text = Value
        End Set
    End Property

    Public Property TimeItemTextLayoutName() As String
        Get
            Return m_timeItemTextLayoutName
        End Get

        Set(ByVal Value As String)
            m_timeItemTextLayoutName = Value
            ' Only a change of layout name sets IsChanged; writing Text does not.
            IsChanged = True
            SetTimeItemTextLayout()
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property TimeItemTexts() As TimeItemTexts
        Get
            Return m_timeItemTexts
        End Get
        Set(ByVal Value As TimeItemTexts)
            m_timeItemTexts = Value
        End Set
    End Property

    ''' <summary>
    ''' Ist der Text Bestandteil des Spaltenformates?
    ''' True: Spalte, False: Zeile
    ''' </summary>
    Public Property IsUsedColFormat() As Boolean
        Get
            Return m_isUsedColFormat
        End Get

        Set(ByVal Value As Boolean)
            m_isUsedColFormat = Value
        End Set
    End Property
End Class
