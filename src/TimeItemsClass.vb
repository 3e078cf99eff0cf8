''' <summary>
''' Models one scheduled item on a Gantt row, the drawing settings it can name, a collection of
''' those settings, and a directed link between two items. TimeItem keeps early, late, actual and
''' limit times plus float, cost and calendar values. Start and Stop mirror the early start and end,
''' so either pair of setters keeps both fields equal. TimeItemLayouts looks up layouts by name and
''' falls back to its first entry. Each TimeItemRelation fixes its start and target items when it is
''' built and raises IsChanged whenever one of its drawing properties is set.
''' </summary>
Public Class TimeItem
    Public TimeItemKey As String = ""
    Private _AOATimeItem As AOATimeItem

    ''' <summary>
    ''' Assigns the backing fields directly rather than through the properties, so _StartTime and
    ''' _StopTime stay at their default value until Start, Stop or an early-time setter runs. In
    ''' that state Duration returns zero. The _TimeItemTexts field initializer has already run with
    ''' Me before this body, while _GanttRows was still Nothing. AOATimeItem is created only after
    ''' the row is stored.
    ''' </summary>
    Public Sub New(ByVal aganttrow As GanttRows)
        MyBase.New()
        _GanttRows = aganttrow
        Me._AOATimeItem = New AOATimeItem(Me)
        Me._TimeItemLayoutName = My.Resources.DefaultLayoutName
        Me._TimeItemEStarTime = DateTime.Now
        Me._TimeItemEEndTime = DateTime.Now
        Me._TimeItemLStarTime = DateTime.Now
        Me._TimeItemLEndTime = DateTime.Now
        Me._LimitedTime = DateTime.Now
        Me._TimeItemActualStarttime = DateTime.Now
        ' Copies the start value instead of reading the clock again, so the actual span starts at
        ' exactly zero length. Separate DateTime.Now calls can differ by a few ticks.
        Me._TimeItemActualEndtime = Me._TimeItemActualStarttime
    End Sub
    ''' <summary>
    ''' Subtracts start from stop, so 08:00 to 17:30 gives 9 hours 30 minutes. A stop before the
    ''' start gives a negative TimeSpan.
    ''' </summary>
    Public Function Duration() As TimeSpan
        Duration = Me._StopTime.Subtract(Me._StartTime)
    End Function
    Private _GanttRows As GanttRows
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GanttRows() As GanttRows
        Get
            Return _GanttRows
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Index() As Integer
        Get
            ' Position of this item as reported by the owning GanttRows' IndexOf. It is computed
            ' on each read rather than stored.
            Return _GanttRows.IndexOf(Me)
        End Get
    End Property

    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property AOATimeItem() As AOATimeItem
        Get
            Return _AOATimeItem
        End Get
        Set(ByVal value As AOATimeItem)
            _AOATimeItem = value
        End Set
    End Property

    Private _StartTime As DateTime
    ''' <summary>
    ''' Setting Start also overwrites the early start, and setting TimeItemEStarTime also overwrites
    ''' Start, so whichever setter runs last decides both values.
    ''' </summary>
    Public Property Start() As DateTime
        Get
            Return _StartTime
        End Get
        Set(ByVal value As DateTime)
            _StartTime = value
            _TimeItemEStarTime = value
        End Set
    End Property
    Private _StopTime As DateTime
    ''' <summary>
    ''' Paired with TimeItemEEndTime in the same way Start is paired with the early start, so Stop
    ''' and the early end never differ after either setter runs.
    ''' </summary>
    Public Property [Stop]() As DateTime
        Get
            Return _StopTime
        End Get
        Set(ByVal value As DateTime)
            _StopTime = value
            Me._TimeItemEEndTime = value
        End Set
    End Property
    'Eigenschaft Timeitem
    Private _TimeItemLayoutName As String
    Public Property TimeItemLayoutName() As String
        Get
            Return _TimeItemLayoutName
        End Get
        Set(ByVal value As String)
            _TimeItemLayoutName = value
        End Set
    End Property
    Public TimeItemRowNum As Integer
    Public TimeItemJibie As Integer
    '-------------------------------------------------------Netzplanspeicherung------------------------------------------------
    Private _TimeItemCode As String = ""
    Public Property TimeItemCode() As String
        Get
            Return Me._TimeItemCode
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, so the getter never returns Nothing. Remark
            ' and the other string properties below do not do this.
            If value Is Nothing Then value = ""
            Me._TimeItemCode = value
        End Set
    End Property
    Private _TimeItemName2 As String = ""
    Public Property TimeItemName() As String
        Get
            Return Me._TimeItemName2
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = ""
            Me._TimeItemName2 = value
        End Set
    End Property
    Private _TimeItemEStarTime As DateTime
    ''' <summary>
    ''' Writes _StartTime as well, which changes Duration. For example, setting this to 09:00 with
    ''' Stop at 17:00 makes Duration eight hours.
    ''' </summary>
    Public Property TimeItemEStarTime() As DateTime
        Get
            Return Me._TimeItemEStarTime
        End Get
        Set(ByVal value As DateTime)
            Me._TimeItemEStarTime = value
            Me._StartTime = value
        End Set
    End Property
    Private _TimeItemEEndTime As DateTime
    Public Property TimeItemEEndTime() As DateTime
        Get
            Return Me._TimeItemEEndTime
        End Get
        Set(ByVal value As DateTime)
            Me._TimeItemEEndTime = value
            Me._StopTime = value
        End Set
    End Property
    Private _TimeItemHEEndTime As DateTime
    Public Property TimeItemHEEndTime() As DateTime
        Get
            Return Me._TimeItemHEEndTime
        End Get
        Set(ByVal value As DateTime)
            Me._TimeItemHEEndTime = value
        End Set
    End Property
    Private _TimeItemLStarTime As DateTime
    Public Property TimeItemLStarTime() As DateTime
        Get
            ' A time-only VB literal carries the date 1/1/0001, so this tests for the default
            ' DateTime. The getter then copies the early start into the field and keeps it. For
            ' example, with the field at default and the early start at 09:00, the first read
            ' stores 09:00. If the early start later becomes 10:00, this still returns 09:00. The
            ' constructor sets the field to Now, so this fallback only applies after the field is
            ' set to the default value.
            If Me._TimeItemLStarTime = #12:00:00 AM# Then Me._TimeItemLStarTime = Me._TimeItemEStarTime
            Return Me._TimeItemLStarTime
        End Get
        Set(ByVal value As DateTime)
            Me._TimeItemLStarTime = value
        End Set
    End Property
    Private _TimeItemLEndTime As DateTime
    Public Property TimeItemLEndTime() As DateTime
        Get
            ' Same write-back fallback as the late start, using the early end. After the first
            ' read, the stored value no longer follows TimeItemEEndTime.
            If Me._TimeItemLEndTime = #12:00:00 AM# Then Me._TimeItemLEndTime = Me._TimeItemEEndTime
            Return Me._TimeItemLEndTime
        End Get
        Set(ByVal value As DateTime)
            Me._TimeItemLEndTime = value
        End Set
    End Property
    Private _TimeItemTFloat As Long
    Public Property TimeItemTFloat() As Long
        Get
            Return Me._TimeItemTFloat
        End Get
        Set(ByVal value As Long)
            Me._TimeItemTFloat = value
        End Set
    End Property
    Private _TimeItemFFloat As Long
    Public Property TimeItemFFloat() As Long
        Get
            Return Me._TimeItemFFloat
        End Get
        Set(ByVal value As Long)
            Me._TimeItemFFloat = value
        End Set
    End Property
    Private _TimeItemCost As Single
    Public Property TimeItemCost() As Single
        Get
            Return Me._TimeItemCost
        End Get
        Set(ByVal value As Single)
            Me._TimeItemCost = value
        End Set
    End Property
    Private _TimeItemPeriod As Long
    Public Property TimeItemPeriod() As Long
        Get
            Return Me._TimeItemPeriod
        End Get
        Set(ByVal value As Long)
            Me._TimeItemPeriod = value
        End Set
    End Property
    Private _FinishPercentage As Single
    Public Property FinishPercentage() As Single
        Get
            Return Me._FinishPercentage
        End Get
        Set(ByVal value As Single)
            Me._FinishPercentage = value
        End Set
    End Property
    ''' <summary>
    ''' Values are numbered 0 to 8. An item whose limit type was never set holds None, because the
    ''' field below is not initialized.
    ''' </summary>
    Enum TimeLimitEnum
        None = 0
        Early = 1
        Late = 2
        MustStartAt = 3
        MustFinishedAt = 4
        MustStartBefore = 5
        MustFinishedBefore = 6
        NotEarlyStart = 7
        NotEarlyFinished = 8
    End Enum
    ''' <summary>
    ''' Read together with LimitedTime, which holds the date that the chosen limit refers to.
    ''' </summary>
    Private _TimeItemLimitType As TimeLimitEnum
    Public Property TimeItemLimitType() As TimeLimitEnum
        Get
            Return Me._TimeItemLimitType
        End Get
        Set(ByVal value As TimeLimitEnum)
            Me._TimeItemLimitType = value
        End Set
    End Property
    Private _LimitedTime As DateTime
    Public Property LimitedTime() As DateTime
        Get
            Return Me._LimitedTime
        End Get
        Set(ByVal value As DateTime)
            Me._LimitedTime = value
        End Set
    End Property
    Private _TimeItemActualStarttime As DateTime
    Public Property TimeItemActualStarttime() As DateTime
        Get
            Return Me._TimeItemActualStarttime
        End Get
        Set(ByVal value As DateTime)
            Me._TimeItemActualStarttime = value
        End Set
    End Property
    Private _TimeItemActualEndtime As DateTime
    Public Property TimeItemActualEndtime() As DateTime
        Get
            Return Me._TimeItemActualEndtime
        End Get
        Set(ByVal value As DateTime)
            Me._TimeItemActualEndtime = value
        End Set
    End Property
    Private _TimeItemType As Integer
    Public Property TimeItemType() As Integer
        Get
            Return Me._TimeItemType
        End Get
        Set(ByVal value As Integer)
            Me._TimeItemType = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the code and name setters, this setter stores Nothing as given.
    ''' </summary>
    Private _Remark As String = ""
    Public Property Remark() As String
        Get
            Return Me._Remark
        End Get
        Set(ByVal value As String)
            Me._Remark = value
        End Set
    End Property
    Private _TimeItemNameLayoutName As String = ""
    Public Property TimeItemNameLayoutName() As String
        Get
            Return Me._TimeItemNameLayoutName
        End Get
        Set(ByVal value As String)
            Me._TimeItemNameLayoutName = value
        End Set
    End Property
    Private _TimeItemRelation As String
    Public Property TimeItemRelation() As String
        Get
            Return Me._TimeItemRelation
        End Get
        Set(ByVal value As String)
            Me._TimeItemRelation = value
        End Set
    End Property
    Private _CalendarName As String = ""
    Public Property CalendarName() As String
        Get
            Return Me._CalendarName
        End Get
        Set(ByVal value As String)
            Me._CalendarName = value
        End Set
    End Property
    Private _CalendarPeriod As Single
    Public Property CalendarPeriod() As Single
        Get
            Return Me._CalendarPeriod
        End Get
        Set(ByVal value As Single)
            Me._CalendarPeriod = value
        End Set
    End Property
    Private _CalendarTFLoat As Single
    Public Property CalendarTFloat() As Single
        Get
            Return Me._CalendarTFLoat
        End Get
        Set(ByVal value As Single)
            Me._CalendarTFLoat = value
        End Set
    End Property
    Private _CalendarFFLoat As Single
    Public Property CalendarFFloat() As Single
        Get
            Return Me._CalendarFFLoat
        End Get
        Set(ByVal value As Single)
            Me._CalendarFFLoat = value
        End Set
    End Property
    Private _TimeItemPeriodType As Integer = 0

    'Bezeichnung: Wert 0= null Tag , 1 = Jahr, bis 6 ms
    Public Property PeriodType() As Integer
        Get
            Return Me._TimeItemPeriodType
        End Get
        Set(ByVal value As Integer)
            Me._TimeItemPeriodType = value
        End Set
    End Property
    Private _image As Image
    Public Property Image() As Image
        Get
            Return Me._image
        End Get
        Set(ByVal value As Image)
            Me._image = value
        End Set
    End Property
    Private _ImageLayout As Integer = 0
    Public Property ImageLayout() As Integer
        Get
            Return Me._ImageLayout
        End Get
        Set(ByVal value As Integer)
            Me._ImageLayout = value
        End Set
    End Property
    ''' <summary>
    ''' Each item gets its own untyped lists. Their contents are whatever callers add, so entries
    ''' need a cast when read.
    ''' </summary>
    Public PredecessorsRelations As New ArrayList()
    Public SuccessorsRelations As New ArrayList()
    Private _UserReference As Object
    Public Property UserReference() As Object
        Get
            Return Me._UserReference
        End Get
        Set(ByVal value As Object)
            Me._UserReference = value
        End Set
    End Property
    ''' <summary>
    ''' Built in the field initializer with Me as owner. This runs before the constructor body, so
    ''' the owner's row and AOATimeItem are not yet assigned at that point.
    ''' </summary>
    Private _TimeItemTexts As TimeItemTexts = New TimeItemTexts(Me)
    Public Property TimeItemTexts() As TimeItemTexts
        Get
            Return Me._TimeItemTexts
        End Get
        Set(ByVal value As TimeItemTexts)
            Me._TimeItemTexts = value
        End Set
    End Property
End Class
''' <summary>
''' A bag of public drawing settings with defaults. An unnamed layout gets the resource default
''' name, and a 12-pixel fixed height is switched on while the 16-pixel fixed size is switched off.
''' </summary>
Public Class TimeItemLayout
    Public _name As String = My.Resources.DefaultLayoutName

    Public _bottomInset As Integer = 0

    Public _brushKind As BrushKind
    Public _color As Color = Color.Black
    Public _fixedSize As Integer = 16
    Public _fixedSizeUse As Boolean = False
    Public _FixedHeight As Integer = 12
    Public _FixedHeightUse As Boolean = True
    Public _frameColor As Color = Color.Black
    Public _gradientColor As Color = Color.White
    Public _hatchStyle As System.Drawing.Drawing2D.HatchStyle
    Public _imageIndex As Image
    Public _shadow As Boolean
    Public _shadowColor As Color = Color.Gray
    Public _snapStartTime As TimeSpan
    Public _snapStopTime As TimeSpan
    Public _timeItemStyle As TimeItemStyle = TimeItemStyle.Square
    Public _timeItemStyleDetail As String
    Public _topInset As Integer = 0
    Public _TimeItemFloatStyle As TimeItemStyle = TimeItemStyle.Square
    Public _TimeItemFloatUse As Boolean = False
    Public _IsDrawPercent As Boolean = True
    Public _PercentColor As Color = Color.Red
    Public _PercentWidth As Integer = 6
    Public WhichImageUse As Integer = 0
    ' 0 = nothing, 1=TimeItemImage, 2=AOA-Symbol,3=Link-Symbol, 4=Ursprungs-Symbol, 5=Private, 6=Public, 7=Microproject
    Public ImageLayout As Integer = 0 '0=Actual-Size,1=Tile, 2=7 center, 3=Stretch, 4=Zoom (Excel Pic)
    Public UseImage As Image
    Public UseLayout As Integer = 0
    Public ExcelDrawingName As String = ""
    ''' <summary>
    ''' Created with the parameterless TimeItemTexts constructor, unlike the per-item texts, which
    ''' are given their owner.
    ''' </summary>
    Public LayoutTexts As New TimeItemTexts()
End Class
''' <summary>
''' Typed wrapper over CollectionBase. Names are not checked on Add, so duplicate names can exist
''' and GetFromName returns the first of them.
''' </summary>
Public Class TimeItemLayouts
    Inherits CollectionBase

    Public Function Add() As TimeItemLayout
        Dim aTimeItemLayout As New TimeItemLayout
        MyBase.List.Add(aTimeItemLayout)
        Return aTimeItemLayout
    End Function
    Public Sub Add(ByVal aTimeItemLayout As TimeItemLayout)
        MyBase.List.Add(aTimeItemLayout)

    End Sub

    ''' <summary>
    ''' Searches in insertion order for the first layout whose _name equals aName under the =
    ''' operator.
    ''' </summary>
    Public Function GetFromName(ByVal aName As String) As TimeItemLayout
        Dim i As Integer
        For i = 0 To Me.Count - 1
            If Me(i)._name = aName Then Return Me(i)
        Next i
        ' A miss in an empty collection creates, adds and returns a layout with the requested
        ' name, so Count becomes 1. A miss in a non-empty collection adds nothing and returns the
        ' first layout. For example, asking for "C" among "A" and "B" yields "A".
        If Me.Count = 0 Then
            Dim aTimeItemLayout As New TimeItemLayout
            aTimeItemLayout._name = aName
            Me.Add(aTimeItemLayout)
            Return aTimeItemLayout
        Else
            Return Me(0)
        End If
    End Function
    Public Function IndexOf(ByVal value As Object) As Integer
        Return MyBase.List.IndexOf(value)
    End Function
    ''' <summary>
    ''' An index outside 0 to Count-1 shows a message box and removes nothing, instead of throwing.
    ''' For example, index 3 with Count 3 is rejected.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Vergewissern Sie sich, dass der Index im gültigen Bereich liegt.
        If index > Count - 1 OrElse index < 0 Then
            MessageBox.Show(My.Resources.IndexOutOfBoundsException)
        Else
            MyBase.List.RemoveAt(index)
        End If
    End Sub
    ''' <summary>
    ''' Indexes straight into the underlying list, so an out-of-range index throws here rather than
    ''' showing a message as Remove does.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As TimeItemLayout
        Get
            Return DirectCast(MyBase.List.Item(Index), TimeItemLayout)
        End Get

    End Property
End Class
''' <summary>
''' A directed link from Start to Target, held together with the collection that owns it. The two
''' items can only be set through a constructor.
''' </summary>
Public Class TimeItemRelation
    Public TimeItemColumnLinkKey As Integer = -1
    Private _Color As Color = Color.Black
    Private _Start As TimeItem
    Private _Target As TimeItem
    Private _TimeItemLinkDrawStyle As TimeItemLinkDrawStyle
    Public timeItemLinks As TimeItemRelations
    Private _TimeItemLinkStyle As TimeItemLinkStyle


    Private _Width As Integer = 1
    Private _Tag As Long

    Private _TagType As Integer

    ''' <summary>
    ''' Set to True by every setter in this class. Nothing here sets it back to False, so it stays
    ''' True from the first change onward.
    ''' </summary>
    Public IsChanged As Boolean = False
    Public Sub New(ByVal owner As TimeItemRelations, ByVal aStart As TimeItem, ByVal aTarget As TimeItem)
        _Start = aStart
        _Target = aTarget
        timeItemLinks = owner
    End Sub


    ''' <summary>
    ''' Chains to the basic constructor and then writes the link style field directly. A newly built
    ''' relation therefore keeps IsChanged False.
    ''' </summary>
    Public Sub New(ByVal owner As TimeItemRelations, ByVal aStart As TimeItem, ByVal aTarget As TimeItem, ByVal aLinkStyle As TimeItemLinkStyle)
        Me.New(owner, aStart, aTarget)
        _TimeItemLinkStyle = aLinkStyle
    End Sub
    Public Property Color() As Color
        Get
            Return _Color
        End Get
        Set(ByVal value As Color)
            _Color = value
            IsChanged = True
        End Set
    End Property
    ''' <summary>
    ''' Start and Target are read-only, so pointing a link at different items means building a new
    ''' relation.
    ''' </summary>
    Public ReadOnly Property Start() As TimeItem
        Get
            Return _Start
        End Get
    End Property

    'Darf im Nachhinein nicht einen Wert bekommen.
    Public ReadOnly Property Target() As TimeItem
        Get
            Return _Target
        End Get
    End Property
    Public Property TimeItemLinkDrawStyle() As TimeItemLinkDrawStyle
        Get
            Return _TimeItemLinkDrawStyle
        End Get
        Set(value As TimeItemLinkDrawStyle)
            _TimeItemLinkDrawStyle = value
            IsChanged = True
        End Set
    End Property
    Public Property TimeItemLinkStyle() As TimeItemLinkStyle
        Get
            Return _TimeItemLinkStyle
        End Get
        Set(value As TimeItemLinkStyle)
            _TimeItemLinkStyle = value
            IsChanged = True
        End Set
    End Property
    '-------------------------------------------------------Netzplanspeicherung------------------------------------------------
    Public Property Width() As Integer
        Get
            Return _Width
        End Get
        Set(ByVal value As Integer)
            _Width = value
            IsChanged = True
        End Set
    End Property
    Public Property Tag() As Long
        Get
            Return _Tag
        End Get
        Set(ByVal value As Long)
            _Tag = value
            IsChanged = True
        End Set
    End Property
    Public Property TagType() As Integer
        Get
            Return _TagType
        End Get
        Set(ByVal value As Integer)
            _TagType = value
            IsChanged = True
        End Set
    End Property
End Class
