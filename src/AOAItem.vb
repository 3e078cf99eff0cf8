' Models a tree of grouping items in which each node holds its own list of activity-on-arrow
' entries, and provides layout counts and searches over that tree. AOAItem nodes each own a child
' AOAItems collection and an AOATimeItems list, so MaxLayer, TotalRows and the lookups recurse
' through SubAOAs depth first. AOATimeItem wraps one TimeItem with a head point and an end point
' that refer back to it, plus coordinate and drawing slots set through its properties.
' GetAOATimeItems flattens the whole tree into one ArrayList, and the head and end point filters
' either build that list themselves or take a prebuilt set so the tree is not walked again. The
' two comparers order AOATimeItems by early start time or by vertical coordinate for ArrayList
' sorting.
Imports xy = ExcelPlanAddin.ExcelPlanAddinComponent.MSProjectImart.XYCal

Public Class AOAItem

    Private _timeitem As TimeItem
    Private _name As String = ""
    Private _code As String = ""
    Private _remark As String = ""
    ''' <summary>
    ''' Each node starts with an empty child collection, so the recursive walks below stop at nodes
    ''' whose SubAOAs.Count is zero.
    ''' </summary>
    Private _subaoas As New AOAItems
    ''' <summary>
    ''' The list is constructed with Me so it knows its owner from the start; the AOATimeItems
    ''' setter restores that link whenever the list is replaced.
    ''' </summary>
    Private _aoatimeitems As New AOATimeItems(Me)
    Private _isbindingtoexcelrange As Boolean = True
    Private _isclass As Boolean = False

    Public Sub New()

    End Sub

    Public Property Code() As String
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property


    Public Property Remark() As String
        Get
            Return _remark
        End Get
        Set(ByVal value As String)
            _remark = value
        End Set
    End Property

    Public Property TimeItem() As TimeItem
        Get
            Return _timeitem
        End Get
        Set(ByVal value As TimeItem)
            _timeitem = value
        End Set
    End Property

    Public Property SubAOAs() As AOAItems
        Get
            Return _subaoas
        End Get
        Set(ByVal value As AOAItems)
            _subaoas = value
        End Set
    End Property

    Public Property AOATimeItems() As AOATimeItems
        Get
            Return _aoatimeitems
        End Get
        Set(ByVal value As AOATimeItems)
            _aoatimeitems = value
            ' Replacing the list re-points its AOAItem back to this node, keeping owner and list
            ' consistent; assigning Nothing raises a NullReferenceException at this line.
            _aoatimeitems.AOAItem = Me
        End Set
    End Property

    Public Property AOATimeItemsOrTexts() As Boolean
        Get
            Return _isbindingtoexcelrange
        End Get
        Set(ByVal value As Boolean)
            _isbindingtoexcelrange = value
        End Set
    End Property

    ''' <summary>
    ''' Depth of the subtree below this node: 0 for a node without children, otherwise one more than
    ''' the deepest child. Example: a node with two children, one of which has a child of its own,
    ''' gets Max(0, 1) + 1 = 2.
    ''' </summary>
    Public ReadOnly Property MaxLayer() As Integer
        Get
            Dim returnvalue As Integer = 0
            For i As Integer = 0 To _subaoas.Count - 1
                returnvalue = Math.Max(returnvalue, _subaoas.Item(i).MaxLayer)
            Next
            If _subaoas.Count > 0 Then
                Return returnvalue + 1
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Counts the childless nodes beneath this node, each contributing one row. Example: two
    ''' children holding 1 and 3 such nodes give 4.
    ''' </summary>
    Public ReadOnly Property TotalRows() As Integer
        Get
            Dim retrunvalue As Integer = 0
            If _subaoas.Count > 0 Then
                For i As Integer = 0 To _subaoas.Count - 1
                    retrunvalue += _subaoas.Item(i).TotalRows
                Next
            Else
                ' A node without children occupies exactly one row itself.
                Return 1
            End If

            Return retrunvalue
        End Get
    End Property

    Public Property IsClass() As Boolean
        Get
            Return _isclass
        End Get
        Set(ByVal value As Boolean)
            _isclass = value
        End Set
    End Property


End Class

Public Class AOAItems
    Inherits CollectionBase
    ''' <summary>
    ''' Running counter of childless nodes, shared between GetAOAItemPositionInAOAItems and its
    ''' recursive helper GetPostion during one search and reset at the start of each search.
    ''' </summary>
    Dim sumnum As Integer
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Creates a fresh AOAItem, appends it and returns it so the caller can fill it in.
    ''' </summary>
    Public Function AddItem() As AOAItem
        Dim returnvalue As New AOAItem
        List.Add(returnvalue)
        Return returnvalue

    End Function

    Public Function AddItem(ByVal aAOAItem As AOAItem) As AOAItem
        List.Add(aAOAItem)
        Return aAOAItem
    End Function

    ''' <summary>
    ''' List.Insert accepts indexes from 0 to Count; any other index throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Function AddItemAt(ByVal index As Integer) As AOAItem
        Dim returnvalue As New AOAItem
        List.Insert(index, returnvalue)
        Return returnvalue
    End Function

    Public Function AddItemAt(ByVal index As Integer, ByVal aAOAItem As AOAItem) As AOAItem
        List.Insert(index, aAOAItem)
        Return aAOAItem
    End Function

    Public Function IndexOf(ByVal value As Object) As Integer

        Return List.IndexOf(value)
    End Function

    ''' <summary>
    ''' An out-of-range index shows a message box instead of throwing and leaves the collection
    ''' unchanged.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 OrElse index < 0 Then
            MessageBox.Show("Not a valid index")
        Else
            List.RemoveAt(index)
        End If

    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As AOAItem
        Get
            Return CType(List(Index), AOAItem)
        End Get
    End Property

    ''' <summary>
    ''' Largest MaxLayer among the members, 0 for an empty collection; no 1 is added here, unlike
    ''' AOAItem.MaxLayer. Example: members with MaxLayer 0 and 2 give 2.
    ''' </summary>
    Public ReadOnly Property MaxLayer() As Integer
        Get
            Dim returnvalue As Integer = 0
            For i As Integer = 0 To List.Count - 1
                returnvalue = Math.Max(CType(List(i), AOAItem).MaxLayer, returnvalue)
            Next
            If List.Count > 0 Then
                Return returnvalue
            Else
                Return returnvalue
            End If
        End Get
    End Property

    ''' <summary>
    ''' Sum of the members' TotalRows, so an empty collection yields 0 while a childless AOAItem
    ''' yields 1.
    ''' </summary>
    Public ReadOnly Property TotalRows() As Integer
        Get
            Dim retrunvalue As Integer = 0
            For i As Integer = 0 To List.Count - 1
                retrunvalue += CType(List(i), AOAItem).TotalRows
            Next

            Return retrunvalue
        End Get
    End Property

    ''' <summary>
    '''  用于检查aoaitem是否在本集合中，如果存在则返回True
    ''' </summary>
    Public Function Contain(ByVal aAOAitem As AOAItem) As Boolean
        ' Compares by reference with Is and checks direct members only, not nested SubAOAs.
        For i As Integer = 0 To List.Count - 1
            If CType(List(i), AOAItem) Is aAOAitem Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' 该方法提供通过TimeItem到AOATimeitem的检索。
    ''' </summary>
    ''' <param name="aTimeItem">被搜索的timeitem</param>
    Public Function GetAOATimeItemFromTimeItem(ByVal aTimeItem As TimeItem) As AOATimeItem
        ' Depth first: each member's own AOATimeItems are checked before its SubAOAs are searched,
        ' so the first match in that order wins; the match is by object identity, and Nothing is
        ' returned when no level holds the TimeItem.
        For i As Integer = 0 To List.Count - 1
            For j As Integer = 0 To CType(List(i), AOAItem).AOATimeItems.Count - 1
                If CType(List(i), AOAItem).AOATimeItems(j).TimeItem Is aTimeItem Then
                    Return CType(List(i), AOAItem).AOATimeItems(j)
                End If
            Next
            If CType(List(i), AOAItem).SubAOAs.Count > 0 Then
                Dim returnvalue As AOATimeItem = CType(List(i), AOAItem).SubAOAs.GetAOATimeItemFromTimeItem(aTimeItem)
                If Not returnvalue Is Nothing Then
                    Return returnvalue
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Appends to the caller's list in preorder: a member's own items, then those of its
    ''' descendants, then the next member. The list passed in must not be Nothing.
    ''' </summary>
    Public Sub GetAOATimeItems(ByRef returnAOATimeItems As ArrayList)
        For i As Integer = 0 To List.Count - 1
            For j As Integer = 0 To CType(List(i), AOAItem).AOATimeItems.Count - 1
                returnAOATimeItems.Add(CType(List(i), AOAItem).AOATimeItems(j))
            Next
            If CType(List(i), AOAItem).SubAOAs.Count > 0 Then
                CType(List(i), AOAItem).SubAOAs.GetAOATimeItems(returnAOATimeItems)
            End If
        Next
    End Sub

    ''' <summary>
    ''' 获取aoaitem在aoaitems里的位置
    ''' </summary>
    ''' <param name="targetaoaitem">待检index的aoaitem</param>
    ''' <returns>aoaitem的位置，未找到时为0</returns>
    Public Function GetAOAItemPositionInAOAItems(ByVal targetaoaitem As AOAItem) As Integer
        ' The result is the 1-based rank of the target among childless nodes in depth-first order;
        ' a target that has children yields 0. Example: for members [A with children B and C, D],
        ' B gives 1, C gives 2 and D gives 3, while A gives 0.
        sumnum = 0
        For i As Integer = 0 To Me.Count - 1
            If Item(i).SubAOAs.Count > 0 Then
                If targetaoaitem Is Item(i) Then
                    Return 0
                End If
                ' The helper shares sumnum, so childless nodes counted inside this subtree advance
                ' the numbering for later siblings; a positive result means the target was found.
                Dim num As Integer = GetPostion(Item(i).SubAOAs, targetaoaitem)
                If num > 0 Then
                    Return num
                End If
            Else
                sumnum += 1
                If targetaoaitem Is Item(i) Then
                    Return sumnum
                End If
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Performs the same walk as the public method on a nested collection, returning 0 when the
    ''' target is not a childless node in this subtree so the caller keeps counting.
    ''' </summary>
    Private Function GetPostion(ByVal subitems As AOAItems, ByVal targetaoaitem As AOAItem) As Integer
        For i As Integer = 0 To subitems.Count - 1
            If subitems.Item(i).SubAOAs.Count > 0 Then
                If targetaoaitem Is subitems.Item(i) Then
                    Return 0
                End If
                Dim num As Integer = GetPostion(subitems.Item(i).SubAOAs, targetaoaitem)
                If num > 0 Then
                    Return num
                End If
            Else
                sumnum += 1
                If targetaoaitem Is subitems.Item(i) Then
                    Return sumnum
                End If
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' 获取从头结点延伸的AOATimeItem
    ''' </summary>
    Public ReadOnly Property GetAOATimeItemsFromHeadPoint(ByVal targetpoint As AOATimeItemPoint) As ArrayList
        Get
            ' Each call flattens the whole tree again through GetAOATimeItems, then keeps the
            ' entries whose HeadPoint is the same object as targetpoint.
            Dim returnvalue As New ArrayList
            Dim AOATimeItems As New ArrayList
            Me.GetAOATimeItems(AOATimeItems)
            For Each AOATimeItem As AOATimeItem In AOATimeItems
                If AOATimeItem.HeadPoint Is targetpoint Then
                    returnvalue.Add(AOATimeItem)
                End If
            Next

            Return returnvalue

        End Get

    End Property

    ''' <summary>
    ''' Filters a set supplied by the caller, so repeated queries can reuse one flattened list;
    ''' every element must be an AOATimeItem, or the For Each cast throws InvalidCastException.
    ''' </summary>
    Public ReadOnly Property GetAOATimeItemsFromHeadPoint(ByVal targetpoint As AOATimeItemPoint, ByVal setAoatimeitems As ArrayList) As ArrayList
        Get
            Dim returnvalue As New ArrayList
            For Each AOATimeItem As AOATimeItem In setAoatimeitems
                If AOATimeItem.HeadPoint Is targetpoint Then
                    returnvalue.Add(AOATimeItem)
                End If
            Next

            Return returnvalue

        End Get

    End Property

    ''' <summary>
    ''' 获取到达尾节点的所有活动
    ''' </summary>
    Public ReadOnly Property GetAOATimeItemsFromEndPoint(ByVal targetpoint As AOATimeItemPoint) As ArrayList
        Get
            ' Mirrors the head-point search using EndPoint, collecting the items that arrive at
            ' targetpoint from a freshly flattened tree.
            Dim returnvalue As New ArrayList
            Dim AOATimeItems As New ArrayList
            Me.GetAOATimeItems(AOATimeItems)
            For Each AOATimeItem As AOATimeItem In AOATimeItems
                If AOATimeItem.EndPoint Is targetpoint Then
                    returnvalue.Add(AOATimeItem)
                End If
            Next
            Return returnvalue
        End Get
    End Property

    ''' <summary>
    ''' Set-based form of the end-point filter, with the same requirement that every element is an
    ''' AOATimeItem.
    ''' </summary>
    Public ReadOnly Property GetAOATimeItemsFromEndPoint(ByVal targetpoint As AOATimeItemPoint, ByVal setAoatimeitems As ArrayList) As ArrayList
        Get
            Dim returnvalue As New ArrayList
            For Each AOATimeItem As AOATimeItem In setAoatimeitems
                If AOATimeItem.EndPoint Is targetpoint Then
                    returnvalue.Add(AOATimeItem)
                End If
            Next
            Return returnvalue
        End Get
    End Property

End Class

Public Class AOATimeItem

    ''' <summary>
    ''' Each item gets its own head and end point objects, and the constructor links both back to
    ''' this item.
    ''' </summary>
    Private _headpoint As New AOATimeItemPoint
    Private _endpoint As New AOATimeItemPoint
    Private _remark As String = ""
    Private _timeitemproperty As AOATimeItemProperty = AOATimeItemProperty.ActualActivity
    Private _originaltimeitem As TimeItem
    Private _styleanme As String = ""
    Private _coordinateX(7) As Integer
    Private _coordinateY As Integer
    Private _coordinateH As Integer
    Private _drawPositin(3) As Drawing.Point
    Private _aoatimeitems As AOATimeItems
    Private _nextme As AOATimeItem
    Private _originaitimeitem As TimeItem
    Public Selected As Boolean = False
    Private _startpointlineposition As Integer = 0
    Private _endpointlineposition As Integer = 0
    Private _aoatimeitemtexts As TimeItemTexts
    Private _twolineID As Integer = CType(Rnd() * 100, Integer)
    ''' <summary>
    ''' Start empty; they are filled through direct access to these public fields.
    ''' </summary>
    Public SuccessorsItems As New ArrayList
    Public PredecessorsItems As New ArrayList
    ''' <summary>
    ''' Links both points to this item and builds the texts from the given TimeItem; the TimeItem's
    ''' AOATimeItem back reference is set only by the TimeItem setter, not here.
    ''' </summary>
    Public Sub New(ByVal atimeitem As TimeItem)
        _originaltimeitem = atimeitem
        _headpoint.AOATimeItem = Me
        _endpoint.AOATimeItem = Me
        _aoatimeitemtexts = New TimeItemTexts(_originaltimeitem)
    End Sub

    ''' <summary>
    ''' Runs the single-argument constructor first, then records the owning list.
    ''' </summary>
    Public Sub New(ByVal atimeitem As TimeItem, ByVal aAOATimeItems As AOATimeItems)
        MyClass.New(atimeitem)
        _aoatimeitems = aAOATimeItems
    End Sub

    Public Property TimeItem() As TimeItem
        Get
            Return _originaltimeitem
        End Get
        Set(ByVal value As TimeItem)
            _originaltimeitem = value
            ' Links the TimeItem back to this wrapper; a Nothing value raises a
            ' NullReferenceException.
            _originaltimeitem.AOATimeItem = Me
        End Set
    End Property

    Public Property HeadPoint() As AOATimeItemPoint
        Get
            Return _headpoint
        End Get
        Set(ByVal value As AOATimeItemPoint)
            ' Stores the point as given; unlike the constructor, it does not set the point's
            ' AOATimeItem.
            _headpoint = value
        End Set
    End Property

    Public Property EndPoint() As AOATimeItemPoint
        Get
            Return _endpoint
        End Get
        Set(ByVal value As AOATimeItemPoint)
            _endpoint = value

        End Set
    End Property

    Public Property Remark() As String
        Get
            Return _remark
        End Get
        Set(ByVal value As String)
            _remark = value
        End Set
    End Property

    Public Property TimeItemProperty() As AOATimeItemProperty
        Get
            Return _timeitemproperty
        End Get
        Set(ByVal value As AOATimeItemProperty)
            _timeitemproperty = value
        End Set
    End Property

    Public Property AOATimeItems() As AOATimeItems
        Get
            Return _aoatimeitems
        End Get
        Set(ByVal value As AOATimeItems)
            _aoatimeitems = value
        End Set
    End Property

    Public Property StyleName() As String
        Get
            Return _styleanme
        End Get
        Set(ByVal value As String)
            _styleanme = value
        End Set
    End Property

    ''' <summary>
    ''' Default property. Indexes above 6 read as 0 and writes to them are ignored; a negative index
    ''' throws IndexOutOfRangeException from the array.
    ''' </summary>
    Default Public Property CoordinateX(ByVal index As Integer) As Integer
        Get
            If index <= 6 Then
                Return _coordinateX(index)
            Else
                Return 0
            End If

        End Get
        Set(ByVal value As Integer)
            If index <= 6 Then
                _coordinateX(index) = value

            End If

        End Set
    End Property

    Public Property CoordinateY() As Integer
        Get
            Return _coordinateY
        End Get
        Set(ByVal value As Integer)
            _coordinateY = value
        End Set
    End Property

    Public Property CoordinateH() As Integer
        Get
            Return _coordinateH
        End Get
        Set(ByVal value As Integer)
            _coordinateH = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern for the four draw points: an index above 3 reads as Point(0, 0) and
    ''' the write is dropped.
    ''' </summary>
    Public Property DrawPositin(ByVal index As Integer) As Drawing.Point
        Get
            If index <= 3 Then
                Return _drawPositin(index)
            Else
                Dim a As New Drawing.Point(0, 0)
                Return a
            End If
        End Get
        Set(ByVal value As Drawing.Point)
            If index <= 3 Then
                _drawPositin(index) = value
            End If
        End Set
    End Property

    Public Property NextMe() As AOATimeItem
        Get
            Return _nextme
        End Get
        Set(ByVal value As AOATimeItem)
            _nextme = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by its own field, separate from the one behind TimeItem, so setting either property
    ''' leaves the other unchanged.
    ''' </summary>
    Public Property OriginaTimeitem() As TimeItem
        Get
            Return _originaitimeitem
        End Get
        Set(ByVal value As TimeItem)
            _originaitimeitem = value
        End Set
    End Property

    Public Property StartPointLinePosition() As Integer
        Get
            Return _startpointlineposition
        End Get
        Set(ByVal value As Integer)
            _startpointlineposition = value
        End Set
    End Property

    Public Property EndPointLinePosition() As Integer
        Get
            Return _endpointlineposition
        End Get
        Set(ByVal value As Integer)
            _endpointlineposition = value
        End Set
    End Property

    Public Property TimeItemTexts() As TimeItemTexts
        Get
            Return _aoatimeitemtexts
        End Get
        Set(ByVal value As TimeItemTexts)
            _aoatimeitemtexts = value
        End Set
    End Property


End Class

Public Class AOATimeItemComparer
    Public Class EStartTimeComparer
        Implements IComparer

        ''' <summary>
        ''' Throws if either argument is not an AOATimeItem; otherwise orders ascending by
        ''' TimeItem.TimeItemEStarTime, so ArrayList.Sort with this comparer puts the earliest start
        ''' first, with equal starts in no guaranteed order.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            Dim xAOATimeItem As AOATimeItem, yAOATimeItem As AOATimeItem
            If TypeOf x Is AOATimeItem Then
                xAOATimeItem = CType(x, AOATimeItem)
            Else
                Throw New Exception("参数x不是AOATimeItem类型")
            End If

            If TypeOf y Is AOATimeItem Then
                yAOATimeItem = CType(y, AOATimeItem)
            Else
                Throw New Exception("参数x不是AOATimeItem类型")
            End If

            ' Three-way comparison returning 0, -1 or 1 for equal, earlier or later start.
            If xAOATimeItem.TimeItem.TimeItemEStarTime = yAOATimeItem.TimeItem.TimeItemEStarTime Then
                Return 0
            ElseIf xAOATimeItem.TimeItem.TimeItemEStarTime < yAOATimeItem.TimeItem.TimeItemEStarTime Then
                Return -1
            Else
                Return 1
            End If
        End Function
    End Class

    Public Class YCoordnateComparer
        Implements IComparer
        Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim xAOATimeItem As AOATimeItem, yAOATimeItem As AOATimeItem
            If TypeOf x Is AOATimeItem Then
                xAOATimeItem = CType(x, AOATimeItem)
            Else
                Throw New Exception("参数x不是AOATimeItem类型")
            End If

            If TypeOf y Is AOATimeItem Then
                yAOATimeItem = CType(y, AOATimeItem)
            Else
                Throw New Exception("参数x不是AOATimeItem类型")
            End If

            ' Ascending by CoordinateY. Example: x at 40 and y at 10 returns 1, so the item at 10
            ' sorts first.
            If xAOATimeItem.CoordinateY = yAOATimeItem.CoordinateY Then
                Return 0
            ElseIf xAOATimeItem.CoordinateY < yAOATimeItem.CoordinateY Then
                Return -1
            Else
                Return 1
            End If
        End Function
    End Class

End Class
