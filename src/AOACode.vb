' Builds an activity-on-arrow network from the rows and links of a Gantt plan. Rows are grouped
' into AOAItem classes, Gantt links are copied into a link library and rewritten toward
' finish-to-start form by inserting time activities, and activities then get shared head and end
' node points. Dummy activities are added where nodes would merge wrongly, and finally the points
' are numbered. SortByWBS drives the run and its call order matters, because later steps read the
' link library, the point library, _FrontPoint, _EndPoint or the three point lists filled by
' earlier ones. Constructor styles are read back by position.
Option Strict Off
Imports System.Drawing.Drawing2D
Imports ExcelPlanModule


''' <summary>
''' 获取AOACode对象
''' </summary>
''' <remarks></remarks>
Public Class AOACode

    ''' <summary>
    ''' Stores the plan and registers six line styles in a fixed order. GetAOATimeItemStyle picks
    ''' them by index: 0 is the ordinary activity, 1 the dotted dummy, 2 the time activity and 3 the
    ''' red critical style. Inserting a style before these four shifts all of them.
    ''' </summary>
    Sub New(ganttplan As ExcelPlanDraw)
        Me.GanttPlan = ganttplan

        '初始化线间颜色
        Dim thecolor As AOATimeItemStyle

        ' Index 0: solid black, width 2. It is returned for actual activities and as the fallback
        ' for unmatched kinds.
        thecolor = _AOATimeItemStyles.AddStyle
        thecolor.Name = Global.ResourceStrings2.StringResources.StringValue31
        thecolor.LineColor = System.Drawing.Color.Black
        thecolor.LineWidth = 2
        thecolor.LineStyle = DashStyle.Solid

        ' Index 1: dotted black line, returned for dummy activities.
        thecolor = _AOATimeItemStyles.AddStyle
        thecolor.Name = Global.ResourceStrings2.StringResources.StringValue32
        thecolor.LineColor = System.Drawing.Color.Black
        thecolor.LineWidth = 2
        thecolor.LineStyle = DashStyle.Dot

        ' Index 2: solid line returned for inserted time activities; it looks the same as index 0.
        thecolor = _AOATimeItemStyles.AddStyle
        thecolor.Name = Global.ResourceStrings2.StringResources.StringValue33
        thecolor.LineColor = System.Drawing.Color.Black
        thecolor.LineWidth = 2
        thecolor.LineStyle = DashStyle.Solid

        ' Index 3: red, width 3. It is chosen when an actual activity has no total float and at
        ' least one Gantt link.
        thecolor = _AOATimeItemStyles.AddStyle
        thecolor.Name = Global.ResourceStrings2.StringResources.StringValue34
        thecolor.LineColor = System.Drawing.Color.Red
        thecolor.LineWidth = 3
        thecolor.LineStyle = DashStyle.Solid

        ' Indexes 4 and 5 are registered with the same look as index 0; GetAOATimeItemStyle never
        ' asks for them by position.
        thecolor = _AOATimeItemStyles.AddStyle
        thecolor.Name = Global.ResourceStrings2.StringResources.StringValue35
        thecolor.LineColor = System.Drawing.Color.Black
        thecolor.LineWidth = 2
        thecolor.LineStyle = DashStyle.Solid

        thecolor = _AOATimeItemStyles.AddStyle
        thecolor.Name = Global.ResourceStrings2.StringResources.StringValue36
        thecolor.LineColor = System.Drawing.Color.Black
        thecolor.LineWidth = 2
        thecolor.LineStyle = DashStyle.Solid

    End Sub

    ''' <summary>
    ''' Source of the rows, links, open-end flags and project dates. It must be set before
    ''' SortByWBS, because nearly every step reads GanttPlan.ExcelGanttRows.
    ''' </summary>
    Property GanttPlan As ExcelPlanDraw
    ''' <summary>
    ''' Root of the grouping tree. SortAOAByClass refills it from the rows, and SortAOAItems later
    ''' splits each class's activities into child AOAItems.
    ''' </summary>
    Property AOAItems As New AOAItems
    ''' <summary>
    ''' 0 groups rows by outline level through AOAItemAddAOATimeItems2, and 1 puts every level-0 row
    ''' into one unnamed class. Any other value leaves AOAItems empty, since ClearItems has already
    ''' cleared it.
    ''' </summary>
    Property GanttRowClassType As Integer = 0

    Private _ClassIndex As Integer = 0

#Region "后加"
    Public DrawFrontLine As Boolean = False '是否画前界线
    Public AllDummyWorkUseTime As Boolean = False '所有关键工作的虚工作是否使用时间标记，默认为False，就是使用ID标记

    Public AOAFormStyle As Integer = 0
    Public PointNumDot As Integer = 2

    Private _ALineWriteName As Boolean = True
    Private _DLineWriteName As Boolean = True
    Private _TLineWriteName As Boolean = True
    Private _KLineWriteName As Boolean = True

    Public DrawSplitLine As Boolean = False
    Public DrawSplitLineWidth As Integer = 2
    Public DrawSplitLineStyle As DashStyle

#End Region

    ''' <summary>
    ''' The four *LineWriteName properties are plain wrappers over fields that start as True, with
    ''' no checks on set.
    ''' </summary>
    Property ALineWriteName() As Boolean
        Get
            Return _ALineWriteName
        End Get
        Set(ByVal value As Boolean)
            Me._ALineWriteName = value
        End Set
    End Property

    Property DLineWriteName() As Boolean
        Get
            Return _DLineWriteName
        End Get
        Set(ByVal value As Boolean)
            Me._DLineWriteName = value
        End Set
    End Property

    Property TLineWriteName() As Boolean
        Get
            Return _TLineWriteName
        End Get
        Set(ByVal value As Boolean)
            Me._TLineWriteName = value
        End Set
    End Property

    Property KLineWriteName() As Boolean
        Get
            Return _KLineWriteName
        End Get
        Set(ByVal value As Boolean)
            Me._KLineWriteName = value
        End Set
    End Property

    ''' <summary>
    ''' 用于画A线，分余时线
    ''' </summary>
    ''' <remarks></remarks>
    Private _AOATimeItemPoints As New AOATimeItemPoints

    ''' <summary>
    ''' 用于存储AOATimeItem线关系
    ''' </summary>
    ''' <remarks></remarks>
    Private _AOATimeItemLinkLib As New AOATimeItemLinks

    ''' <summary>
    ''' Filled in the constructor. The order of the AddStyle calls there defines the indexes that
    ''' GetAOATimeItemStyle relies on.
    ''' </summary>
    Private _AOATimeItemStyles As New AOATimeItemStyles

    ''' <summary>开始点</summary>
    Private _FrontPoint As AOATimeItemPoint
    ''' <summary>结束点</summary>
    Private _EndPoint As AOATimeItemPoint

    ''' <summary>
    ''' Holds time activities queued by SortDummyLink. Each one's HeadPoint.AOATimeItem names the
    ''' activity whose predecessors it must inherit, and SortFrontPoints drains the list before
    ''' SortDummyActivity returns.
    ''' </summary>
    Private FrontHeadPoints As New ArrayList
    ''' <summary>
    ''' Holds activities whose EndPoint.AOATimeItem names the activity whose successors they must
    ''' inherit. SortFrontPoints drains it after FrontHeadPoints.
    ''' </summary>
    Private FrontEndPoints As New ArrayList
    ''' <summary>
    ''' Holds activities left with no link after SortDummyLink removed one. SortPointItems puts
    ''' their points into the point library and, when the plan end is open, ties their ends to
    ''' _EndPoint.
    ''' </summary>
    Private EndHeadPoints As New ArrayList

    ''' <summary>
    ''' The getter makes an empty collection when the field is Nothing. Most build methods use the
    ''' field directly, so SortByWBS fills and renumbers whatever collection is set here.
    ''' </summary>
    Property AOATimeItemPoints As AOATimeItemPoints
        Get
            If _AOATimeItemPoints Is Nothing Then _AOATimeItemPoints = New AOATimeItemPoints
            Return _AOATimeItemPoints
        End Get
        Set(value As AOATimeItemPoints)
            _AOATimeItemPoints = value
        End Set
    End Property
    ''' <summary>
    ''' Its Region.X, doubled, is the gap that ToGetAinSmallAOA requires between two rows before
    ''' merging them.
    ''' </summary>
    Property ItemPointStyle As New AOATimeItemPointStyle

    ReadOnly Property AOATimeItemStyles As AOATimeItemStyles
        Get
            Return _AOATimeItemStyles
        End Get
    End Property

    ''' <summary>
    ''' Chooses a style from the activity's kind, then overrides it with the red style for a
    ''' critical actual activity. Example: an actual activity with TimeItemTFloat 0 and one Gantt
    ''' link out gets index 3. The same activity with no Gantt link in either direction keeps index
    ''' 0, as does any kind the Select does not match. The ByRef argument is only read.
    ''' </summary>
    Function GetAOATimeItemStyle(ByRef SAOATimeItem As AOATimeItem) As AOATimeItemStyle

        Select Case SAOATimeItem.TimeItemProperty
            Case AOATimeItemProperty.ActualActivity
                GetAOATimeItemStyle = _AOATimeItemStyles(0)        '普通实工作
            Case AOATimeItemProperty.DummyActivity
                GetAOATimeItemStyle = _AOATimeItemStyles(1)        '虚工作工作
            Case AOATimeItemProperty.TimeActivity
                GetAOATimeItemStyle = _AOATimeItemStyles(2)        '无限制工作
            Case Else
                GetAOATimeItemStyle = _AOATimeItemStyles(0)
        End Select

        ' Only actual activities can turn red here. The links counted are those of the Gantt rows,
        ' not the AOA link library. Both Count calls always run, because And and Or do not
        ' short-circuit.
        If SAOATimeItem.TimeItem.TimeItemTFloat <= 0 And SAOATimeItem.TimeItemProperty = AOATimeItemProperty.ActualActivity Then
            '关键工作如果有连接，并且在断头工作处，则认为是红色线
            If GanttPlan.ExcelGanttRows.TimeItemLinks.GetLinksFromStart(SAOATimeItem.TimeItem).Count > 0 Or
        GanttPlan.ExcelGanttRows.TimeItemLinks.GetLinksFromTarget(SAOATimeItem.TimeItem).Count > 0 Then
                GetAOATimeItemStyle = _AOATimeItemStyles(3)        '红色线
            End If
        End If

        Return GetAOATimeItemStyle

    End Function

    ''' <summary>
    ''' 用于存储AOATimeItem与其他项ItemPoint连线关系
    ''' </summary>
    ''' <remarks></remarks>
    ReadOnly Property AOATimeItemLinkLib As AOATimeItemLinks
        Get
            Return _AOATimeItemLinkLib
        End Get
    End Property


#Region "划分AOA"


    ''' <summary>
    ''' 按WBS分解AOA
    ''' </summary>
    ''' <remarks></remarks>
    Sub SortByWBS()
        ' Copies the Gantt links first. ClearItems, called next inside SortAOAByClass, reads
        ' GetMinTime and GetMaxTime from this library to time the open start and end points.
        RebuildAOATimeItemLinkLib()
        ' Groups the rows and gives each row's activity fresh head and end points, so no node
        ' shared in an earlier run survives.
        SortAOAByClass()
        ' Rewrites links, inserting time activities, and fills the three point lists.
        ' FrontHeadPoints and FrontEndPoints are drained before this call returns; EndHeadPoints
        ' is read by SortPointItems.
        SortDummyActivity()
        ' Assigns shared node points by walking the links out of each first activity; it relies on
        ' EndHeadPoints from the previous step.
        SortPointItems()
        ' Rebuilds predecessor and successor lists from the current links. SortɅDummy compares
        ' those counts, so this must run after the link rewriting and before it.
        SortHAEOAItems()
        ' Splits nodes that would join unrelated paths, separates parallel arrows and spaces out
        ' milestones, using dummy activities each time.
        SortɅDummy()
        ' Moves each non-dummy activity of a class into its own child AOAItem, pulls its
        ' successors along, and points milestone nodes back at their milestones.
        SortAOAItems(AOAItems)
        ' Ties first activities to the open start point; it does nothing when FrontOpenItem is
        ' False.
        SortɅEndline()
        ' Numbering comes last, so points added or removed by the steps above still get
        ' consecutive numbers.
        SortAOATimeItemPointItems()
    End Sub

    ''' <summary>
    ''' 按分类方式将工时单元划分到AOA中
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortAOAByClass()
        ' Resets rows, points and point lists before grouping, so a repeated SortByWBS does not
        ' reuse nodes from the previous run.
        ClearItems()

        Dim i As Integer
        Dim thisaoa As AOAItem

        Select Case GanttRowClassType
            ' Starts at the plan's MaxClass level with the row cursor at 0. The cursor is shared
            ' ByRef through the whole recursion.
            Case 0
                Dim c As Integer = 0
                AOAItemAddAOATimeItems2(AOAItems, GanttPlan.ExcelGanttRows.MaxClass, c)
            ' Builds one unnamed class holding the level-0 rows in row order. Rows with a higher
            ' level are not added anywhere in this mode.
            Case 1
                thisaoa = AOAItems.AddItem
                thisaoa.IsClass = True
                thisaoa.TimeItem = New TimeItem(GanttPlan.ExcelGanttRows)
                thisaoa.TimeItem.TimeItemName = Global.ResourceStrings2.StringResources.StringValue29
                For i = 0 To GanttPlan.ExcelGanttRows.Count - 1
                    If GanttPlan.ExcelGanttRows(i).TimeItemJibie = 0 Then thisaoa.AOATimeItems.AddItem(GanttPlan.ExcelGanttRows(i).AOATimeItem)
                Next i
        End Select
    End Sub

    ''' <summary>
    ''' 清理数据所需的集合,并将AOA相关的一些属性置为零
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearItems()

        AOAItems.Clear()

        ' Each row's activity gets new head and end points: the head at its early start and the
        ' end at its late finish, both owned by the activity itself. Later steps replace them with
        ' shared points.
        For i As Integer = 0 To GanttPlan.ExcelGanttRows.Count - 1

            With GanttPlan.ExcelGanttRows.Item(i).AOATimeItem

                .HeadPoint = New AOATimeItemPoint
                .EndPoint = New AOATimeItemPoint

                .HeadPoint.PointTime = .TimeItem.TimeItemEStarTime
                .EndPoint.PointTime = .TimeItem.TimeItemLEndTime

                .HeadPoint.AOATimeItem = GanttPlan.ExcelGanttRows.Item(i).AOATimeItem
                .EndPoint.AOATimeItem = GanttPlan.ExcelGanttRows.Item(i).AOATimeItem

            End With

        Next

        ' The point library is emptied before the open start and end points are added back to it.
        _AOATimeItemPoints.Clear()

        ' Open start and end points are created only when the plan has links; otherwise
        ' _FrontPoint and _EndPoint are left as they were.
        If GanttPlan.ExcelGanttRows.TimeItemLinks.Count > 0 Then

            '是否要添加开始点
            If GanttPlan.ExcelGanttRows.FrontOpenItem Then
                _FrontPoint = New AOATimeItemPoint
                _AOATimeItemPoints.AddItem(_FrontPoint)
                ' The link library has already been rebuilt at this stage of SortByWBS, so
                ' GetMinTime reads the links of the current build.
                _FrontPoint.PointTime = AOATimeItemLinkLib.GetMinTime
                ' Comparing a Date with Nothing tests for its default value. When GetMinTime
                ' yields that default, the start point falls back to the project start.
                If _FrontPoint.PointTime = Nothing Then
                    _FrontPoint.PointTime = GanttPlan.ExcelGanttRows.ProjectStartTime
                End If
            End If

            '是否要添加结束点
            If GanttPlan.ExcelGanttRows.EndOpenItem Then
                _EndPoint = New AOATimeItemPoint
                _AOATimeItemPoints.AddItem(_EndPoint)
                ' Applies the same fallback to the end point, using the latest time from the link
                ' library and then the project end.
                _EndPoint.PointTime = AOATimeItemLinkLib.GetMaxTime
                If _EndPoint.PointTime = Nothing Then
                    _EndPoint.PointTime = GanttPlan.ExcelGanttRows.ProjectEndTime
                End If

            End If

        End If

        '接头接尾点数据清零
        FrontHeadPoints.Clear()
        ' SortDummyLink refills these three lists. Clearing them here keeps entries from an
        ' earlier run out of SortFrontPoints and SortPointItems.
        FrontEndPoints.Clear()
        EndHeadPoints.Clear()

    End Sub

    ''' <summary>
    ''' 将节点添加到AOA里,如果节点上的类别是同一类型的,则所有节点归为一类，再添加到新的子AOA中（子AOA是父AOA中节点的类别+1）
    ''' </summary>
    ''' <param name="a"></param>
    ''' <remarks></remarks>
    Private Sub AOAItemAddAOATimeItems(a As AOAItems, ByRef b As Integer)

        Dim thisaoa As AOAItem       '存放有类别的AOA
        Dim thisaoa2 As AOAItem       '存放没有类别的AOA
        Dim thesubai As AOATimeItem     '存放在子AOA里添加的AOATimeItem
        Dim i As Integer
        Dim j As Integer = 0

        i = 0
        j = 0
        For i = b To GanttPlan.ExcelGanttRows.Count - 1
            If GanttPlan.ExcelGanttRows(i).TimeItemJibie = 0 Then
                If thisaoa2 Is Nothing Then
                    thisaoa2 = New AOAItem
                    thisaoa2.IsClass = True
                    thisaoa2.TimeItem = New TimeItem(GanttPlan.ExcelGanttRows)
                    thisaoa2.TimeItem.TimeItemName = Global.ResourceStrings2.StringResources.StringValue29
                End If
                thesubai = thisaoa2.AOATimeItems.AddItem(GanttPlan.ExcelGanttRows(i).AOATimeItem)
                b = b + 1
            ElseIf GanttPlan.ExcelGanttRows(i).TimeItemJibie > 0 Then
                thisaoa = a.AddItem
                thisaoa.IsClass = True
                thisaoa.TimeItem = GanttPlan.ExcelGanttRows(i)
                If i < GanttPlan.ExcelGanttRows.Count - 1 Then
                    b = i + 1
                    AOAItemAddAOATimeItems(thisaoa.SubAOAs, b)
                End If
                i = b
            End If

        Next i

        If Not thisaoa2 Is Nothing Then
            a.AddItem(thisaoa2)
        End If

    End Sub

    ''' <summary>
    '''按Wbs分级进行分AOA
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="b"></param>
    ''' <param name="c"></param>
    ''' <remarks></remarks>
    Private Sub AOAItemAddAOATimeItems2(a As AOAItems, b As Integer, ByRef c As Integer)

        Dim thisaoa As AOAItem       '存放有类别的AOA
        Dim sthisaoa2 As AOAItem     '存放遇到的没有类别的AOA
        Dim i As Integer

        For i = c To GanttPlan.ExcelGanttRows.Count - 1

            ' A row at this level opens a new class. Later level-0 rows attach to it until the
            ' next class opens.
            If GanttPlan.ExcelGanttRows(i).TimeItemJibie = b And GanttPlan.ExcelGanttRows(i).TimeItemJibie > 0 Then
                thisaoa = a.AddItem
                thisaoa.IsClass = True
                thisaoa.TimeItem = GanttPlan.ExcelGanttRows(i)
                c = c + 1

            ElseIf GanttPlan.ExcelGanttRows(i).TimeItemJibie < b And GanttPlan.ExcelGanttRows(i).TimeItemJibie > 0 Then
                If thisaoa Is Nothing Then
                    thisaoa = a.AddItem
                End If
                AOAItemAddAOATimeItems2(thisaoa.SubAOAs, b - 1, c)

            ElseIf GanttPlan.ExcelGanttRows(i).TimeItemJibie > b Then
                GoTo l

            ElseIf GanttPlan.ExcelGanttRows(i).TimeItemJibie = 0 Then
                If Not thisaoa Is Nothing Then
                    SubAOAddAOATimeItems(thisaoa, c)
                Else

                    If sthisaoa2 Is Nothing Then
                        sthisaoa2 = New AOAItem
                        sthisaoa2.IsClass = True
                        sthisaoa2.TimeItem = New TimeItem(GanttPlan.ExcelGanttRows)
                        sthisaoa2.TimeItem.TimeItemName = Global.ResourceStrings2.StringResources.StringValue29
                    End If

                    SubAOAddAOATimeItems(sthisaoa2, c)

                End If

            End If

            ' Resyncs the loop with the cursor, so rows taken by recursion or SubAOAddAOATimeItems
            ' are not visited again; Next then sets i to c.
            i = c - 1
        Next i

' Reached both at the end of the loop and from the early exit, so the unnamed class is appended
' after the named classes either way.
l:
        If Not sthisaoa2 Is Nothing Then
            a.AddItem(sthisaoa2)
        End If

    End Sub

    ''' <summary>
    ''' 将顺序节点添加到父AOA里
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="c"></param>
    ''' <remarks></remarks>
    Private Sub SubAOAddAOATimeItems(a As AOAItem, ByRef c As Integer)

        Dim i As Integer

        For i = c To GanttPlan.ExcelGanttRows.Count - 1
            If GanttPlan.ExcelGanttRows(i).TimeItemJibie = 0 Then
                a.AOATimeItems.AddItem(GanttPlan.ExcelGanttRows(i).AOATimeItem)
                c = c + 1
            Else
                Exit For
            End If
        Next i

    End Sub

    ''' <summary>
    ''' 设置各工时单元在节点上的连线位置
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortPointLinePosition()

        Dim a As New ArrayList
        AOAItems.GetAOATimeItems(a)

        For i As Integer = 0 To a.Count - 1
            ' Old memberships are cleared first because points can be shared, and a stale entry
            ' from one activity would otherwise stay in another's list.
            DirectCast(a.Item(i), AOATimeItem).HeadPoint.EndAOATimeItems.Clear()
            DirectCast(a.Item(i), AOATimeItem).EndPoint.FrontAOATimeItems.Clear()
            DirectCast(a.Item(i), AOATimeItem).StartPointLinePosition = 0
            DirectCast(a.Item(i), AOATimeItem).EndPointLinePosition = 0
        Next i

        For i As Integer = 0 To a.Count - 1
            DirectCast(a.Item(i), AOATimeItem).HeadPoint.EndAOATimeItems.Add(DirectCast(a.Item(i), AOATimeItem))
            DirectCast(a.Item(i), AOATimeItem).EndPoint.FrontAOATimeItems.Add(DirectCast(a.Item(i), AOATimeItem))
        Next i

        For i As Integer = 0 To _AOATimeItemPoints.Count - 1
            With _AOATimeItemPoints.Item(i)
                .FrontAOATimeItems.Sort(New AOATimeItemComparer.YCoordnateComparer)
                .EndAOATimeItems.Sort(New AOATimeItemComparer.YCoordnateComparer)

                For j As Integer = 0 To .FrontAOATimeItems.Count - 1
                    If DirectCast(.FrontAOATimeItems.Item(j), AOATimeItem).AOATimeItems Is .AOATimeItem.AOATimeItems Then
                        DirectCast(.FrontAOATimeItems.Item(j), AOATimeItem).EndPointLinePosition = 0
                        DirectCast(.FrontAOATimeItems.Item(0), AOATimeItem).EndPointLinePosition = 0
                        For k As Integer = 1 To j - 1
                            DirectCast(.FrontAOATimeItems.Item(k), AOATimeItem).EndPointLinePosition = 1
                        Next k
                        DirectCast(.FrontAOATimeItems.Item(.FrontAOATimeItems.Count - 1), AOATimeItem).EndPointLinePosition = 0
                        For k As Integer = j + 1 To .FrontAOATimeItems.Count - 2
                            DirectCast(.FrontAOATimeItems.Item(k), AOATimeItem).EndPointLinePosition = 1
                        Next k
                        Exit For
                    End If
                Next j

                ' Outgoing lines are marked the same way through StartPointLinePosition.
                For j As Integer = 0 To .EndAOATimeItems.Count - 1
                    If DirectCast(.EndAOATimeItems.Item(j), AOATimeItem).AOATimeItems Is .AOATimeItem.AOATimeItems Then
                        DirectCast(.EndAOATimeItems.Item(j), AOATimeItem).StartPointLinePosition = 0
                        DirectCast(.EndAOATimeItems.Item(0), AOATimeItem).StartPointLinePosition = 0
                        For k As Integer = 1 To j - 1
                            DirectCast(.EndAOATimeItems.Item(k), AOATimeItem).StartPointLinePosition = 1
                        Next k
                        DirectCast(.EndAOATimeItems.Item(.EndAOATimeItems.Count - 1), AOATimeItem).StartPointLinePosition = 0
                        For k As Integer = j + 1 To .EndAOATimeItems.Count - 2
                            DirectCast(.EndAOATimeItems.Item(k), AOATimeItem).StartPointLinePosition = 1
                        Next k
                    End If
                Next j
            End With
        Next i

    End Sub

#End Region


#Region "建立连接关系"

    ''' <summary>
    ''' 将甘特图里的连接关系转换到AOA连接库里
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RebuildAOATimeItemLinkLib()

        ' Links are built from the rows' AOATimeItem objects, so the activities on linked rows
        ' must already exist when this runs.
        AOATimeItemLinkLib.Clear()
        For i As Integer = 0 To GanttPlan.ExcelGanttRows.TimeItemLinks.Count - 1          '将甘特图里所有的连接关系放到AOA连接库里

            ' A non-negative Tag is copied as is, with the same direction and style.
            If GanttPlan.ExcelGanttRows.TimeItemLinks(i).Tag >= 0 Then
                Dim a As AOATimeItemLink = AOATimeItemLinkLib.AddLink(New AOATimeItemLink(GanttPlan.ExcelGanttRows.TimeItemLinks(i).Start.AOATimeItem, GanttPlan.ExcelGanttRows.TimeItemLinks(i).Target.AOATimeItem, GanttPlan.ExcelGanttRows.TimeItemLinks(i).TimeItemLinkStyle))
                a.Tag = GanttPlan.ExcelGanttRows.TimeItemLinks(i).Tag
            Else                                                   '时差为负的连接关系反向后放到AOA连接库里
                Select Case GanttPlan.ExcelGanttRows.TimeItemLinks(i).TimeItemLinkStyle
                    ' The link is reversed, keeping its style and making the Tag positive.
                    Case TimeItemLinkStyle.StartToStop
                        Dim a As AOATimeItemLink = AOATimeItemLinkLib.AddLink(New AOATimeItemLink(GanttPlan.ExcelGanttRows.TimeItemLinks(i).Target.AOATimeItem, GanttPlan.ExcelGanttRows.TimeItemLinks(i).Start.AOATimeItem, GanttPlan.ExcelGanttRows.TimeItemLinks(i).TimeItemLinkStyle))
                        a.Tag = -GanttPlan.ExcelGanttRows.TimeItemLinks(i).Tag
                    ' The link is reversed and turned into a finish-to-start link with a positive
                    ' Tag.
                    Case TimeItemLinkStyle.StartToStart
                        Dim a As AOATimeItemLink = AOATimeItemLinkLib.AddLink(New AOATimeItemLink(GanttPlan.ExcelGanttRows.TimeItemLinks(i).Target.AOATimeItem, GanttPlan.ExcelGanttRows.TimeItemLinks(i).Start.AOATimeItem, TimeItemLinkStyle.StopToStart))
                        a.Tag = -GanttPlan.ExcelGanttRows.TimeItemLinks(i).Tag
                    ' The link becomes start-to-start, running from the earlier-starting activity
                    ' to the later one, with Tag set to the gap between early starts in ticks.
                    ' Example: a start activity at day 5 and a target at day 3 give a link from
                    ' target to start whose Tag is two days of ticks. Equal starts take the Else
                    ' branch with Tag 0.
                    Case TimeItemLinkStyle.StopToStart
                        If GanttPlan.ExcelGanttRows.TimeItemLinks(i).Start.TimeItemEStarTime < GanttPlan.ExcelGanttRows.TimeItemLinks(i).Target.TimeItemEStarTime Then
                            Dim a As AOATimeItemLink = AOATimeItemLinkLib.AddLink(New AOATimeItemLink(GanttPlan.ExcelGanttRows.TimeItemLinks(i).Start.AOATimeItem, GanttPlan.ExcelGanttRows.TimeItemLinks(i).Target.AOATimeItem, TimeItemLinkStyle.StartToStart))
                            a.Tag = GanttPlan.ExcelGanttRows.TimeItemLinks(i).Target.TimeItemEStarTime.Ticks - GanttPlan.ExcelGanttRows.TimeItemLinks(i).Start.TimeItemEStarTime.Ticks
                        Else
                            Dim a As AOATimeItemLink = AOATimeItemLinkLib.AddLink(New AOATimeItemLink(GanttPlan.ExcelGanttRows.TimeItemLinks(i).Target.AOATimeItem, GanttPlan.ExcelGanttRows.TimeItemLinks(i).Start.AOATimeItem, TimeItemLinkStyle.StartToStart))
                            a.Tag = GanttPlan.ExcelGanttRows.TimeItemLinks(i).Start.TimeItemEStarTime.Ticks - GanttPlan.ExcelGanttRows.TimeItemLinks(i).Target.TimeItemEStarTime.Ticks
                        End If
                    ' The link is reversed, keeping its style, with a positive Tag.
                    Case TimeItemLinkStyle.StopToStop
                        Dim a As AOATimeItemLink = AOATimeItemLinkLib.AddLink(New AOATimeItemLink(GanttPlan.ExcelGanttRows.TimeItemLinks(i).Target.AOATimeItem, GanttPlan.ExcelGanttRows.TimeItemLinks(i).Start.AOATimeItem, GanttPlan.ExcelGanttRows.TimeItemLinks(i).TimeItemLinkStyle))
                        a.Tag = -GanttPlan.ExcelGanttRows.TimeItemLinks(i).Tag
                End Select
            End If

        Next

    End Sub

    ''' <summary>
    ''' 将非完成连接插入其他工作获得连接关系，插入的工作根据时差计算获得，剩余时差为插入工作的时间，然后将影响时差的连接关系替换为结束完成连接
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortAOATimeItemLinks()

        ' i is the upper bound captured at the start. When the link in slot j is removed, both j
        ' and i step back, so slot j is read again and the bound still matches the shorter
        ' library.
        Dim i, j As Integer
        i = AOATimeItemLinkLib.Count - 1

        For j = 0 To i
            If j > i Then Exit For

            Dim _aOATimeItemLink As AOATimeItemLink = AOATimeItemLinkLib.Item(j)

            Select Case _aOATimeItemLink.LinkStyle

                ' Start-to-finish: a TimeActivity in the target's collection spans from the
                ' start's early start to the target's early start and is linked into the target.
                ' Equal times are pulled one tick apart so the period is not zero. The start's
                ' predecessors are linked to it; with none, NextMe records the start.
                Case TimeItemLinkStyle.StartToStop

                    Dim _thetimeitem As New TimeItem(GanttPlan.ExcelGanttRows)
                    Dim timeActivity As New AOATimeItem(_thetimeitem, _aOATimeItemLink.TargetAOA.AOATimeItems)
                    _thetimeitem.AOATimeItem = timeActivity
                    _aOATimeItemLink.TargetAOA.AOATimeItems.AddItem(timeActivity)
                    timeActivity.TimeItemProperty = AOATimeItemProperty.TimeActivity
                    timeActivity.TimeItem.TimeItemEStarTime = _aOATimeItemLink.StartAOA.TimeItem.TimeItemEStarTime
                    timeActivity.TimeItem.TimeItemEEndTime = _aOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime
                    If timeActivity.TimeItem.TimeItemEStarTime = timeActivity.TimeItem.TimeItemEEndTime Then _
                        timeActivity.TimeItem.TimeItemEStarTime = timeActivity.TimeItem.TimeItemEStarTime.AddTicks(-1)
                    timeActivity.TimeItem.TimeItemPeriod = timeActivity.TimeItem.TimeItemEEndTime.Subtract(timeActivity.TimeItem.TimeItemEStarTime).Ticks
                    timeActivity.TimeItem.TimeItemLStarTime = timeActivity.TimeItem.TimeItemEStarTime
                    timeActivity.TimeItem.TimeItemLEndTime = timeActivity.TimeItem.TimeItemEEndTime
                    timeActivity.TimeItem.TimeItemHEEndTime = timeActivity.TimeItem.TimeItemEEndTime
                    AOATimeItemLinkLib.Remove(_aOATimeItemLink)

                    Dim AThisLink As AOATimeItemLink = AOATimeItemLinkLib.AddLink(New AOATimeItemLink(timeActivity, _aOATimeItemLink.TargetAOA, TimeItemLinkStyle.StopToStart))

                    '将所有原来紧前到_aOATimeItemLink.StartAOA的AOA连接到thenaoatimeitem
                    Dim CLinks As ArrayList = AOATimeItemLinkLib.GetAOATimeItemsFromTarget(_aOATimeItemLink.StartAOA)
                    If CLinks.Count > 0 Then
                        For k As Integer = 0 To CLinks.Count - 1
                            AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(CLinks.Item(k), AOATimeItem), timeActivity, TimeItemLinkStyle.StopToStart))
                        Next k
                    Else
                        timeActivity.NextMe = _aOATimeItemLink.StartAOA
                    End If

                    j = j - 1
                    i = i - 1

                ' Start-to-start: the TimeActivity runs from the start's early start to the
                ' target's early finish plus free float. It inherits the start's predecessors and
                ' the target's successors; with no successors, NextMe records the target. No link
                ' to the target itself is added.
                Case TimeItemLinkStyle.StartToStart
                    Dim _thetimeitem As New TimeItem(GanttPlan.ExcelGanttRows)
                    Dim timeActivity As New AOATimeItem(_thetimeitem, _aOATimeItemLink.StartAOA.AOATimeItems)
                    _thetimeitem.AOATimeItem = timeActivity
                    _aOATimeItemLink.StartAOA.AOATimeItems.AddItem(timeActivity)
                    timeActivity.TimeItemProperty = AOATimeItemProperty.TimeActivity
                    timeActivity.TimeItem.TimeItemEStarTime = _aOATimeItemLink.StartAOA.TimeItem.TimeItemEStarTime
                    timeActivity.TimeItem.TimeItemEEndTime = _aOATimeItemLink.TargetAOA.TimeItem.TimeItemEEndTime.AddTicks(_aOATimeItemLink.TargetAOA.TimeItem.TimeItemFFloat)
                    timeActivity.TimeItem.TimeItemPeriod = timeActivity.TimeItem.TimeItemEEndTime.Subtract(timeActivity.TimeItem.TimeItemEStarTime).Ticks
                    timeActivity.TimeItem.TimeItemLStarTime = timeActivity.TimeItem.TimeItemEStarTime
                    timeActivity.TimeItem.TimeItemLEndTime = timeActivity.TimeItem.TimeItemEEndTime
                    timeActivity.TimeItem.TimeItemHEEndTime = timeActivity.TimeItem.TimeItemEEndTime
                    AOATimeItemLinkLib.Remove(_aOATimeItemLink)

                    Dim CLinks As ArrayList = AOATimeItemLinkLib.GetAOATimeItemsFromTarget(_aOATimeItemLink.StartAOA)
                    If Not CLinks Is Nothing Then
                        For k As Integer = 0 To CLinks.Count - 1
                            AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(CLinks.Item(k), AOATimeItem), timeActivity, TimeItemLinkStyle.StopToStart))
                        Next k
                    End If

                    CLinks = AOATimeItemLinkLib.GetAOATimeItemsFromStart(_aOATimeItemLink.TargetAOA)
                    If CLinks.Count > 0 Then
                        For k As Integer = 0 To CLinks.Count - 1
                            AOATimeItemLinkLib.AddLink(New AOATimeItemLink(timeActivity, DirectCast(CLinks.Item(k), AOATimeItem), TimeItemLinkStyle.StopToStart))
                        Next k
                    Else
                        timeActivity.NextMe = _aOATimeItemLink.TargetAOA
                    End If

                    j = j - 1
                    i = i - 1

                Case TimeItemLinkStyle.StopToStart
                    ' Gap in ticks: the target's early start minus the start's early finish plus
                    ' free float. Example: a finish at 10:00:00 with no free float and a target
                    ' start at 10:00:02 give 20,000,000 ticks, above the 1.1-second limit, so a
                    ' two-second TimeActivity is placed between them.
                    Dim ts As Long = _aOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime.Subtract(_aOATimeItemLink.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(_aOATimeItemLink.StartAOA.TimeItem.TimeItemFFloat)).Ticks
                    If ts > 11000000 Then
                        Dim _thetimeitem As New TimeItem(GanttPlan.ExcelGanttRows)
                        Dim timeActivity As New AOATimeItem(_thetimeitem, _aOATimeItemLink.TargetAOA.AOATimeItems)
                        _thetimeitem.AOATimeItem = timeActivity
                        _aOATimeItemLink.TargetAOA.AOATimeItems.AddItem(timeActivity)
                        timeActivity.TimeItemProperty = AOATimeItemProperty.TimeActivity
                        timeActivity.TimeItem.TimeItemEStarTime = _aOATimeItemLink.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(_aOATimeItemLink.StartAOA.TimeItem.TimeItemFFloat)
                        timeActivity.TimeItem.TimeItemEEndTime = _aOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime
                        timeActivity.TimeItem.TimeItemPeriod = timeActivity.TimeItem.TimeItemEEndTime.Subtract(timeActivity.TimeItem.TimeItemEStarTime).Ticks
                        timeActivity.TimeItem.TimeItemLStarTime = timeActivity.TimeItem.TimeItemEStarTime
                        timeActivity.TimeItem.TimeItemLEndTime = timeActivity.TimeItem.TimeItemEEndTime
                        timeActivity.TimeItem.TimeItemHEEndTime = timeActivity.TimeItem.TimeItemEEndTime

                        AOATimeItemLinkLib.Remove(_aOATimeItemLink)
                        Dim AThisLink As AOATimeItemLink = AOATimeItemLinkLib.AddLink(New AOATimeItemLink(_aOATimeItemLink.StartAOA, timeActivity, TimeItemLinkStyle.StopToStart))
                        AThisLink = AOATimeItemLinkLib.AddLink(New AOATimeItemLink(timeActivity, _aOATimeItemLink.TargetAOA, TimeItemLinkStyle.StopToStart))
                        Dim CLinks As ArrayList = AOATimeItemLinkLib.GetAOATimeItemsFromTarget(_aOATimeItemLink.StartAOA)
                        j = j - 1
                        i = i - 1
                    ElseIf _aOATimeItemLink.Tag <= -1000000 Then
                        If _aOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime >= _aOATimeItemLink.StartAOA.TimeItem.TimeItemLEndTime Then
                            Exit Select
                        End If
                        _aOATimeItemLink.LinkStyle = TimeItemLinkStyle.StartToStart
                        _aOATimeItemLink.Tag = _aOATimeItemLink.StartAOA.TimeItem.TimeItemEStarTime.Subtract(_aOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime).Ticks
                        j = j - 1
                        i = i - 1
                    End If

                ' Finish-to-finish: the TimeActivity runs from the start's finish plus free float
                ' to the target's finish plus free float. It follows the start and precedes the
                ' target's successors; with none, NextMe records the target.
                Case TimeItemLinkStyle.StopToStop
                    Dim _thetimeitem As New TimeItem(GanttPlan.ExcelGanttRows)
                    Dim timeActivity As New AOATimeItem(_thetimeitem, _aOATimeItemLink.StartAOA.AOATimeItems)
                    _thetimeitem.AOATimeItem = timeActivity
                    _aOATimeItemLink.StartAOA.AOATimeItems.AddItem(timeActivity)
                    timeActivity.TimeItemProperty = AOATimeItemProperty.TimeActivity
                    timeActivity.TimeItem.TimeItemEStarTime = _aOATimeItemLink.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(_aOATimeItemLink.StartAOA.TimeItem.TimeItemFFloat)
                    timeActivity.TimeItem.TimeItemEEndTime = _aOATimeItemLink.TargetAOA.TimeItem.TimeItemEEndTime.AddTicks(_aOATimeItemLink.TargetAOA.TimeItem.TimeItemFFloat)
                    timeActivity.TimeItem.TimeItemPeriod = timeActivity.TimeItem.TimeItemEEndTime.Subtract(timeActivity.TimeItem.TimeItemEStarTime).Ticks
                    timeActivity.TimeItem.TimeItemLStarTime = timeActivity.TimeItem.TimeItemEStarTime
                    timeActivity.TimeItem.TimeItemLEndTime = timeActivity.TimeItem.TimeItemEEndTime
                    timeActivity.TimeItem.TimeItemHEEndTime = timeActivity.TimeItem.TimeItemEEndTime
                    AOATimeItemLinkLib.Remove(_aOATimeItemLink)
                    AOATimeItemLinkLib.AddLink(New AOATimeItemLink(_aOATimeItemLink.StartAOA, timeActivity, TimeItemLinkStyle.StopToStart))

                    Dim CLinks As ArrayList = AOATimeItemLinkLib.GetAOATimeItemsFromStart(_aOATimeItemLink.TargetAOA)
                    If CLinks.Count > 0 Then
                        For k As Integer = 0 To CLinks.Count - 1
                            AOATimeItemLinkLib.AddLink(New AOATimeItemLink(timeActivity, DirectCast(CLinks.Item(k), AOATimeItem), TimeItemLinkStyle.StopToStart))
                        Next k
                    Else
                        timeActivity.NextMe = _aOATimeItemLink.TargetAOA
                    End If

                    j = j - 1
                    i = i - 1

            End Select

        Next

    End Sub

    ''' <summary>
    ''' 消除虚工作，对A网络中的虚工作进行处理，就是消除虚工作，把孤立的工时单元添加到A网络中
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortDummyActivity()

        ' Links are sorted first, because SortDummyLink adds links and list entries as it goes, so
        ' the order of handling changes the result.
        AOATimeItemLinkLib.Sortascend()

        Dim i As Integer
        ' i only shrinks from the original last index, so links added past it during the loop are
        ' not visited here.
        i = AOATimeItemLinkLib.Count - 1

        Dim ts As Long
        Dim sAOATimeItemLink As AOATimeItemLink

        For j As Integer = 0 To i
            If j > i Then Exit For
            sAOATimeItemLink = AOATimeItemLinkLib.Item(j)
            ' Gap in ticks for a finish-to-start reading of the link. Only finish-to-start links
            ' within one second either way are left alone.
            ts = sAOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime.Subtract(sAOATimeItemLink.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(sAOATimeItemLink.StartAOA.TimeItem.TimeItemFFloat)).Ticks

            ' When SortDummyLink removes the link, j and i are rolled back and the same slot is
            ' read again.
            If Not (sAOATimeItemLink.LinkStyle = TimeItemLinkStyle.StopToStart And ts <= 10000000 And ts >= -10000000) Then
                SortDummyLink(sAOATimeItemLink)
                ' A link left in its slot, such as a short finish-to-start link, must not be
                ' re-read, or the loop would never advance.
                If Not (j < AOATimeItemLinkLib.Count AndAlso AOATimeItemLinkLib.Item(j) Is sAOATimeItemLink) Then
                    j = j - 1
                    i = i - 1
                End If
            End If
        Next

        ' Runs after the loop, so the predecessor and successor links copied onto queued
        ' activities reflect all the conversions above.
        SortFrontPoints()

    End Sub

    ''' <summary>
    ''' 将一条连接关系转换为结束型连接关系，必要时插入时间工作
    ''' </summary>
    ''' <param name="sAOATimeItemLink"></param>
    ''' <remarks></remarks>
    Private Sub SortDummyLink(sAOATimeItemLink As AOATimeItemLink)

        Select Case sAOATimeItemLink.LinkStyle

            Case TimeItemLinkStyle.StartToStop
                ' A negative Tag means the link runs backwards, so the ends are swapped to make
                ' the start start first.
                If sAOATimeItemLink.Tag < 0 Then
                    Dim Aoa As AOATimeItem = sAOATimeItemLink.StartAOA
                    sAOATimeItemLink.StartAOA = sAOATimeItemLink.TargetAOA
                    sAOATimeItemLink.TargetAOA = Aoa
                    sAOATimeItemLink.Tag = System.Math.Abs(sAOATimeItemLink.Tag)
                End If
                Dim theTimeItem As New TimeItem(GanttPlan.ExcelGanttRows)
                Dim timeActivity As New AOATimeItem(theTimeItem, sAOATimeItemLink.TargetAOA.AOATimeItems)
                theTimeItem.AOATimeItem = timeActivity
                timeActivity.TimeItemProperty = AOATimeItemProperty.TimeActivity
                timeActivity.TimeItem.TimeItemEStarTime = sAOATimeItemLink.StartAOA.TimeItem.TimeItemEStarTime
                timeActivity.TimeItem.TimeItemEEndTime = sAOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime
                timeActivity.TimeItem.TimeItemPeriod = timeActivity.TimeItem.TimeItemEEndTime.Subtract(timeActivity.TimeItem.TimeItemEStarTime).Ticks
                timeActivity.TimeItem.TimeItemLStarTime = timeActivity.TimeItem.TimeItemEStarTime
                timeActivity.TimeItem.TimeItemLEndTime = timeActivity.TimeItem.TimeItemEEndTime
                timeActivity.TimeItem.TimeItemHEEndTime = timeActivity.TimeItem.TimeItemEEndTime

                ' An interval of one second or less gets no TimeActivity; the target itself is
                ' queued instead and inherits the start's predecessors directly. Example: starts
                ' at 10:00:00 and 10:00:00.5 give 5,000,000 ticks, below the limit.
                If timeActivity.TimeItem.TimeItemPeriod <= 10000000 Then
                    timeActivity = sAOATimeItemLink.TargetAOA
                Else
                    sAOATimeItemLink.TargetAOA.AOATimeItems.AddItem(timeActivity)
                    AOATimeItemLinkLib.AddLink(New AOATimeItemLink(timeActivity, sAOATimeItemLink.TargetAOA, TimeItemLinkStyle.StopToStart))
                End If
                AOATimeItemLinkLib.Remove(sAOATimeItemLink)
                ' Activities with no link left are queued so that SortPointItems adds their points
                ' directly.
                If Not AOATimeItemLinkLib.isExistTimeItem(sAOATimeItemLink.StartAOA) Then
                    EndHeadPoints.Add(sAOATimeItemLink.StartAOA)
                End If
                If Not AOATimeItemLinkLib.isExistTimeItem(sAOATimeItemLink.TargetAOA) Then EndHeadPoints.Add(sAOATimeItemLink.TargetAOA)
                ' Setting the head owner to the start makes LinkFrontHeadPoint copy the start's
                ' predecessors onto the queued activity. When the activity is the target itself,
                ' this also repoints the target's own head point.
                FrontHeadPoints.Add(timeActivity)
                timeActivity.HeadPoint.AOATimeItem = sAOATimeItemLink.StartAOA
                timeActivity.EndPoint.AOATimeItem = sAOATimeItemLink.TargetAOA

            Case TimeItemLinkStyle.StartToStart
                Dim __thetimeitem As TimeItem = New TimeItem(GanttPlan.ExcelGanttRows)
                Dim timeActivity As New AOATimeItem(__thetimeitem, sAOATimeItemLink.StartAOA.AOATimeItems)
                __thetimeitem.AOATimeItem = timeActivity
                timeActivity.TimeItemProperty = AOATimeItemProperty.TimeActivity
                timeActivity.TimeItem.TimeItemEStarTime = sAOATimeItemLink.StartAOA.TimeItem.TimeItemEStarTime
                timeActivity.TimeItem.TimeItemEEndTime = sAOATimeItemLink.TargetAOA.TimeItem.TimeItemEEndTime.AddTicks(sAOATimeItemLink.TargetAOA.TimeItem.TimeItemFFloat)
                timeActivity.TimeItem.TimeItemPeriod = timeActivity.TimeItem.TimeItemEEndTime.Subtract(timeActivity.TimeItem.TimeItemEStarTime).Ticks
                timeActivity.TimeItem.TimeItemLStarTime = timeActivity.TimeItem.TimeItemEStarTime
                timeActivity.TimeItem.TimeItemLEndTime = timeActivity.TimeItem.TimeItemEEndTime
                timeActivity.TimeItem.TimeItemHEEndTime = timeActivity.TimeItem.TimeItemEEndTime
                ' A start-to-start interval of one second or less is turned round into a
                ' finish-to-start link from the target back to the start, and handled again.
                If timeActivity.TimeItem.TimeItemPeriod <= 10000000 Then
                    Dim tAOA As AOATimeItem = sAOATimeItemLink.StartAOA
                    sAOATimeItemLink.StartAOA = sAOATimeItemLink.TargetAOA
                    sAOATimeItemLink.TargetAOA = tAOA
                    sAOATimeItemLink.Tag = sAOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime.Subtract(sAOATimeItemLink.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(sAOATimeItemLink.StartAOA.TimeItem.TimeItemFFloat)).Ticks
                    sAOATimeItemLink.LinkStyle = TimeItemLinkStyle.StopToStart
                    Call SortDummyLink(sAOATimeItemLink)
                    Exit Select
                End If

                sAOATimeItemLink.StartAOA.AOATimeItems.AddItem(timeActivity)
                AOATimeItemLinkLib.Remove(sAOATimeItemLink)

                '还要建立连接的连表
                If Not AOATimeItemLinkLib.isExistTimeItem(sAOATimeItemLink.StartAOA) Then
                    EndHeadPoints.Add(sAOATimeItemLink.StartAOA)
                End If
                If Not AOATimeItemLinkLib.isExistTimeItem(sAOATimeItemLink.TargetAOA) Then EndHeadPoints.Add(sAOATimeItemLink.TargetAOA)

                FrontHeadPoints.Add(timeActivity)

                ' The TimeActivity shares the start's head point object and the target's end point
                ' object, so it spans the same two nodes. Both queues make it inherit the start's
                ' predecessors and the target's successors.
                timeActivity.HeadPoint = sAOATimeItemLink.StartAOA.HeadPoint
                timeActivity.HeadPoint.AOATimeItem = sAOATimeItemLink.StartAOA

                FrontEndPoints.Add(timeActivity)
                timeActivity.EndPoint = sAOATimeItemLink.TargetAOA.EndPoint
                timeActivity.EndPoint.AOATimeItem = sAOATimeItemLink.TargetAOA

            Case TimeItemLinkStyle.StopToStart
                Dim ts As Long = sAOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime.Subtract(sAOATimeItemLink.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(sAOATimeItemLink.StartAOA.TimeItem.TimeItemFFloat)).Ticks
                ' A gap over 1.1 seconds is filled by a bridging TimeActivity, and the link is
                ' split in two.
                If ts > 11000000 Then
                    Dim _thetimeitem As New TimeItem(GanttPlan.ExcelGanttRows)
                    Dim timeActivity As New AOATimeItem(_thetimeitem, sAOATimeItemLink.TargetAOA.AOATimeItems)
                    _thetimeitem.AOATimeItem = timeActivity
                    sAOATimeItemLink.TargetAOA.AOATimeItems.AddItem(timeActivity)
                    timeActivity.TimeItemProperty = AOATimeItemProperty.TimeActivity
                    timeActivity.TimeItem.TimeItemEStarTime = sAOATimeItemLink.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(sAOATimeItemLink.StartAOA.TimeItem.TimeItemFFloat)
                    timeActivity.TimeItem.TimeItemEEndTime = sAOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime
                    timeActivity.TimeItem.TimeItemPeriod = timeActivity.TimeItem.TimeItemEEndTime.Subtract(timeActivity.TimeItem.TimeItemEStarTime).Ticks
                    timeActivity.TimeItem.TimeItemLStarTime = timeActivity.TimeItem.TimeItemEStarTime
                    timeActivity.TimeItem.TimeItemLEndTime = timeActivity.TimeItem.TimeItemEEndTime
                    timeActivity.TimeItem.TimeItemHEEndTime = timeActivity.TimeItem.TimeItemEEndTime
                    If timeActivity.TimeItem.TimeItemPeriod = 0 Then Stop

                    AOATimeItemLinkLib.Remove(sAOATimeItemLink)
                    AOATimeItemLinkLib.AddLink(New AOATimeItemLink(sAOATimeItemLink.StartAOA, timeActivity, TimeItemLinkStyle.StopToStart))
                    AOATimeItemLinkLib.AddLink(New AOATimeItemLink(timeActivity, sAOATimeItemLink.TargetAOA, TimeItemLinkStyle.StopToStart))
                ElseIf ts <= -1000000 Then
                    If sAOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime >= sAOATimeItemLink.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(sAOATimeItemLink.StartAOA.TimeItem.TimeItemFFloat) Then
                        sAOATimeItemLink.Tag = sAOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime.Subtract(sAOATimeItemLink.StartAOA.TimeItem.TimeItemLEndTime.AddTicks(sAOATimeItemLink.StartAOA.TimeItem.TimeItemFFloat)).Ticks
                        Call SortDummyLink(sAOATimeItemLink)
                    Else
                        sAOATimeItemLink.LinkStyle = TimeItemLinkStyle.StartToStart
                        sAOATimeItemLink.Tag = sAOATimeItemLink.StartAOA.TimeItem.TimeItemEStarTime.Subtract(sAOATimeItemLink.TargetAOA.TimeItem.TimeItemEStarTime).Ticks
                        Call SortDummyLink(sAOATimeItemLink)
                    End If
                End If

            ' Finish-to-finish: the TimeActivity spans the two finish times, free float included.
            ' A negative span means the target finishes first, so ends, Tag and times are swapped.
            ' Example: A finishing at 12:00 and B at 15:00 give a three-hour TimeActivity after A
            ' that takes over B's successors. Equal finishes give no TimeActivity, and A itself
            ' takes B's successors.
            Case TimeItemLinkStyle.StopToStop

                Dim __thetimeitem As TimeItem = New TimeItem(GanttPlan.ExcelGanttRows)
                Dim timeActivity As New AOATimeItem(__thetimeitem, sAOATimeItemLink.StartAOA.AOATimeItems)
                __thetimeitem.AOATimeItem = timeActivity
                timeActivity.TimeItemProperty = AOATimeItemProperty.TimeActivity
                timeActivity.TimeItem.TimeItemEStarTime = sAOATimeItemLink.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(sAOATimeItemLink.StartAOA.TimeItem.TimeItemFFloat)
                timeActivity.TimeItem.TimeItemEEndTime = sAOATimeItemLink.TargetAOA.TimeItem.TimeItemEEndTime.AddTicks(sAOATimeItemLink.TargetAOA.TimeItem.TimeItemFFloat)
                timeActivity.TimeItem.TimeItemPeriod = timeActivity.TimeItem.TimeItemEEndTime.Subtract(timeActivity.TimeItem.TimeItemEStarTime).Ticks
                timeActivity.TimeItem.TimeItemLStarTime = timeActivity.TimeItem.TimeItemEStarTime
                timeActivity.TimeItem.TimeItemLEndTime = timeActivity.TimeItem.TimeItemEEndTime
                timeActivity.TimeItem.TimeItemHEEndTime = timeActivity.TimeItem.TimeItemEEndTime

                If timeActivity.TimeItem.TimeItemPeriod < 0 Then
                    Dim tAOA As AOATimeItem = sAOATimeItemLink.StartAOA
                    sAOATimeItemLink.StartAOA = sAOATimeItemLink.TargetAOA
                    sAOATimeItemLink.TargetAOA = tAOA
                    sAOATimeItemLink.Tag = System.Math.Abs(sAOATimeItemLink.Tag)

                    Dim t As Date = timeActivity.TimeItem.TimeItemEStarTime
                    timeActivity.TimeItem.TimeItemEStarTime = timeActivity.TimeItem.TimeItemEEndTime
                    timeActivity.TimeItem.TimeItemEEndTime = t
                    timeActivity.TimeItem.TimeItemPeriod = -timeActivity.TimeItem.TimeItemPeriod
                    timeActivity.TimeItem.TimeItemLStarTime = timeActivity.TimeItem.TimeItemEStarTime
                    timeActivity.TimeItem.TimeItemLEndTime = timeActivity.TimeItem.TimeItemEEndTime
                    timeActivity.TimeItem.TimeItemHEEndTime = timeActivity.TimeItem.TimeItemEEndTime
                End If

                AOATimeItemLinkLib.Remove(sAOATimeItemLink)

                '还要建立连接的连表
                If Not AOATimeItemLinkLib.isExistTimeItem(sAOATimeItemLink.StartAOA) Then EndHeadPoints.Add(sAOATimeItemLink.StartAOA)
                If Not AOATimeItemLinkLib.isExistTimeItem(sAOATimeItemLink.TargetAOA) Then EndHeadPoints.Add(sAOATimeItemLink.TargetAOA)

                ' Only a positive span is kept as an activity; a zero-length one is never added to
                ' a collection.
                If timeActivity.TimeItem.TimeItemPeriod > 0 Then
                    sAOATimeItemLink.StartAOA.AOATimeItems.AddItem(timeActivity)
                    AOATimeItemLinkLib.AddLink(New AOATimeItemLink(sAOATimeItemLink.StartAOA, timeActivity, TimeItemLinkStyle.StopToStart))
                End If

                If timeActivity.TimeItem.TimeItemPeriod > 0 Then
                    FrontEndPoints.Add(timeActivity)
                    timeActivity.EndPoint.AOATimeItem = sAOATimeItemLink.TargetAOA
                Else
                    FrontEndPoints.Add(sAOATimeItemLink.StartAOA)
                    sAOATimeItemLink.StartAOA.EndPoint.AOATimeItem = sAOATimeItemLink.TargetAOA
                End If

        End Select

    End Sub

    ''' <summary>
    ''' 处理接头接尾的工时单元的连接关系
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortFrontPoints()

        ' Each LinkFrontHeadPoint call removes the item in slot i, and stepping i back keeps
        ' reading slot 0 until the list is empty; the If then lets the loop run out. Head links
        ' are finished before end links.
        For i As Integer = 0 To FrontHeadPoints.Count - 1
            If i <= FrontHeadPoints.Count - 1 Then
                LinkFrontHeadPoint(DirectCast(FrontHeadPoints.Item(i), AOATimeItem))
                i = i - 1
            End If
        Next i

        For i As Integer = 0 To FrontEndPoints.Count - 1
            If i <= FrontEndPoints.Count - 1 Then
                LinkFrontEndPoint(DirectCast(FrontEndPoints.Item(i), AOATimeItem))
                i = i - 1
            End If
        Next i

    End Sub

    ''' <summary>
    ''' 将连接到开始点所在工时单元的紧前工作连接到该工时单元
    ''' </summary>
    ''' <param name="a"></param>
    ''' <remarks></remarks>
    Private Sub LinkFrontHeadPoint(a As AOATimeItem)

        ' If the activity that a inherits from is itself still queued, it is resolved first. So in
        ' a chain where T2 inherits from T1 and T1 from A, T2 also gets the predecessors T1 just
        ' received from A.
        If FrontHeadPoints.IndexOf(a.HeadPoint.AOATimeItem) >= 0 Then
            FrontHeadPoints.Remove(a.HeadPoint.AOATimeItem)
            LinkFrontHeadPoint(a.HeadPoint.AOATimeItem)
        End If

        ' Each link into the head owner is copied as a finish-to-start link into a; the owner
        ' keeps its own links.
        Dim CLinks As ArrayList = AOATimeItemLinkLib.GetLinksFromTarget(a.HeadPoint.AOATimeItem)
        For i As Integer = 0 To CLinks.Count - 1
            AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(CLinks.Item(i), AOATimeItemLink).StartAOA, a, TimeItemLinkStyle.StopToStart))
        Next i

        ' Removing a here is what lets SortFrontPoints move on.
        FrontHeadPoints.Remove(a)

    End Sub

    ''' <summary>
    ''' 将结束点所在工时单元的紧后工作连接到该工时单元
    ''' </summary>
    ''' <param name="a"></param>
    ''' <remarks></remarks>
    Private Sub LinkFrontEndPoint(a As AOATimeItem)

        ' Mirrors LinkFrontHeadPoint: a queued end owner is resolved first, then each of its
        ' successors also follows a.
        If FrontEndPoints.IndexOf(a.EndPoint.AOATimeItem) >= 0 Then
            FrontEndPoints.Remove(a.EndPoint.AOATimeItem)
            LinkFrontEndPoint(a.EndPoint.AOATimeItem)
        End If

        Dim CLinks As ArrayList = AOATimeItemLinkLib.GetLinksFromStart(a.EndPoint.AOATimeItem)
        For i As Integer = 0 To CLinks.Count - 1
            AOATimeItemLinkLib.AddLink(New AOATimeItemLink(a, DirectCast(CLinks.Item(i), AOATimeItemLink).TargetAOA, TimeItemLinkStyle.StopToStart))
        Next i

        FrontEndPoints.Remove(a)

    End Sub


    ''' <summary>
    ''' 对有一段结束后，再开始的slove方法
    ''' </summary>
    ''' <param name="a"></param>
    ''' <remarks></remarks>
    Private Sub OptimumDummy(a As AOATimeItemLink)
        ' Converts one link like SortDummyLink, but rewires neighbours at once instead of queuing
        ' them. Inserted activities inherit the start's predecessors and the target's successors
        ' directly, and borrow the neighbour's point when there are none.
        Dim __thetimeitem As TimeItem
        Dim timeActivity As AOATimeItem
        Dim CLinks As ArrayList
        Dim ctl As Long
        Select Case a.LinkStyle

            Case TimeItemLinkStyle.StartToStop

                If a.Tag < 0 Then
                    Dim __Ti As AOATimeItem = a.StartAOA
                    a.StartAOA = a.TargetAOA
                    a.TargetAOA = __Ti
                    a.Tag = System.Math.Abs(a.Tag)
                End If

                __thetimeitem = New TimeItem(GanttPlan.ExcelGanttRows)
                timeActivity = New AOATimeItem(__thetimeitem, a.TargetAOA.AOATimeItems)
                __thetimeitem.AOATimeItem = timeActivity

                timeActivity.TimeItemProperty = AOATimeItemProperty.TimeActivity
                timeActivity.TimeItem.TimeItemEStarTime = a.StartAOA.TimeItem.TimeItemEStarTime
                timeActivity.TimeItem.TimeItemEEndTime = a.TargetAOA.TimeItem.TimeItemEStarTime
                timeActivity.TimeItem.TimeItemPeriod = timeActivity.TimeItem.TimeItemEEndTime.Subtract(timeActivity.TimeItem.TimeItemEStarTime).Ticks
                timeActivity.TimeItem.TimeItemLStarTime = timeActivity.TimeItem.TimeItemEStarTime
                timeActivity.TimeItem.TimeItemLEndTime = timeActivity.TimeItem.TimeItemEEndTime
                timeActivity.TimeItem.TimeItemHEEndTime = timeActivity.TimeItem.TimeItemEEndTime

                ' With a zero span the target itself inherits the start's predecessors.
                If timeActivity.TimeItem.TimeItemEStarTime = timeActivity.TimeItem.TimeItemEEndTime Then
                    timeActivity = a.TargetAOA
                Else
                    a.TargetAOA.AOATimeItems.AddItem(timeActivity)
                    AOATimeItemLinkLib.AddLink(New AOATimeItemLink(timeActivity, a.TargetAOA, TimeItemLinkStyle.StopToStart))
                End If

                AOATimeItemLinkLib.Remove(a)
                CLinks = AOATimeItemLinkLib.GetLinksFromTarget(a.StartAOA)
                If CLinks.Count > 0 Then
                    For i As Integer = 0 To CLinks.Count - 1
                        AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(CLinks.Item(i), AOATimeItemLink).StartAOA, timeActivity, TimeItemLinkStyle.StopToStart))
                    Next i
                Else
                    ' With no predecessors, the inserted item starts on the start activity's own
                    ' head point.
                    timeActivity.HeadPoint.AOATimeItem = a.StartAOA
                    timeActivity.HeadPoint = a.StartAOA.HeadPoint
                End If

            Case TimeItemLinkStyle.StartToStart
                ' A lead of zero or less is reversed into finish-to-start and left to
                ' SortDummyLink.
                If a.Tag <= 0 Then
                    Dim __Ti As AOATimeItem = a.StartAOA
                    a.StartAOA = a.TargetAOA
                    a.TargetAOA = __Ti
                    a.Tag = a.TargetAOA.TimeItem.TimeItemEStarTime.Subtract(a.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(a.StartAOA.TimeItem.TimeItemFFloat)).Ticks
                    a.LinkStyle = TimeItemLinkStyle.StopToStart
                    Call SortDummyLink(a)
                    Exit Select
                End If

                Dim __thetimeitem1 As TimeItem = New TimeItem(GanttPlan.ExcelGanttRows)
                Dim timeActivity1 As New AOATimeItem(__thetimeitem1, a.StartAOA.AOATimeItems)
                __thetimeitem1.AOATimeItem = timeActivity1
                a.StartAOA.AOATimeItems.AddItem(timeActivity1)
                timeActivity1.TimeItemProperty = AOATimeItemProperty.TimeActivity
                timeActivity1.TimeItem.TimeItemEStarTime = a.StartAOA.TimeItem.TimeItemEStarTime
                timeActivity1.TimeItem.TimeItemEEndTime = a.TargetAOA.TimeItem.TimeItemEEndTime.AddTicks(a.TargetAOA.TimeItem.TimeItemFFloat)
                timeActivity1.TimeItem.TimeItemPeriod = timeActivity1.TimeItem.TimeItemEEndTime.Subtract(timeActivity1.TimeItem.TimeItemEStarTime).Ticks
                timeActivity1.TimeItem.TimeItemLStarTime = timeActivity1.TimeItem.TimeItemEStarTime
                timeActivity1.TimeItem.TimeItemLEndTime = timeActivity1.TimeItem.TimeItemEEndTime
                timeActivity1.TimeItem.TimeItemHEEndTime = timeActivity1.TimeItem.TimeItemEEndTime
                AOATimeItemLinkLib.Remove(a)

                CLinks = AOATimeItemLinkLib.GetLinksFromTarget(a.StartAOA)
                If CLinks.Count > 0 Then
                    For i As Integer = 0 To CLinks.Count - 1
                        AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(CLinks.Item(i), AOATimeItemLink).StartAOA, timeActivity1, TimeItemLinkStyle.StopToStart))
                    Next i
                Else
                    timeActivity1.HeadPoint.AOATimeItem = a.StartAOA
                    timeActivity1.HeadPoint = a.StartAOA.HeadPoint
                End If

                CLinks = AOATimeItemLinkLib.GetLinksFromStart(a.TargetAOA)
                For i As Integer = 0 To CLinks.Count - 1
                    ' The target's outgoing links that are not short finish-to-start links are
                    ' converted first, so the successors copied next are already in final form.
                    If DirectCast(CLinks.Item(i), AOATimeItemLink).LinkStyle <> TimeItemLinkStyle.StopToStart Or (DirectCast(CLinks.Item(i), AOATimeItemLink).LinkStyle = TimeItemLinkStyle.StopToStart And Math.Abs(DirectCast(CLinks.Item(i), AOATimeItemLink).Tag) > 11000000) Then
                        SortDummyLink(DirectCast(CLinks.Item(i), AOATimeItemLink))
                    End If
                Next i

                CLinks = AOATimeItemLinkLib.GetAOATimeItemsFromStart(a.TargetAOA)
                If CLinks.Count > 0 Then
                    For i As Integer = 0 To CLinks.Count - 1
                        AOATimeItemLinkLib.AddLink(New AOATimeItemLink(timeActivity1, DirectCast(CLinks.Item(i), AOATimeItem), TimeItemLinkStyle.StopToStart))
                    Next i
                Else
                    timeActivity1.EndPoint.AOATimeItem = a.TargetAOA
                    timeActivity1.EndPoint = a.TargetAOA.EndPoint
                End If

            Case TimeItemLinkStyle.StopToStart
                ctl = a.TargetAOA.TimeItem.TimeItemEStarTime.Subtract(a.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(a.StartAOA.TimeItem.TimeItemFFloat)).Ticks
                ' A gap above 1.1 seconds gets a bridging activity and two finish-to-start links.
                If ctl > 11000000 Then
                    Dim _thetimeitem As New TimeItem(GanttPlan.ExcelGanttRows)
                    Dim bridgeActivity As New AOATimeItem(_thetimeitem, a.TargetAOA.AOATimeItems)
                    _thetimeitem.AOATimeItem = bridgeActivity
                    a.TargetAOA.AOATimeItems.AddItem(bridgeActivity)
                    bridgeActivity.TimeItemProperty = AOATimeItemProperty.TimeActivity
                    bridgeActivity.TimeItem.TimeItemEStarTime = a.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(a.StartAOA.TimeItem.TimeItemFFloat)
                    bridgeActivity.TimeItem.TimeItemEEndTime = a.TargetAOA.TimeItem.TimeItemEStarTime
                    bridgeActivity.TimeItem.TimeItemPeriod = bridgeActivity.TimeItem.TimeItemEEndTime.Subtract(bridgeActivity.TimeItem.TimeItemEStarTime).Ticks
                    bridgeActivity.TimeItem.TimeItemLStarTime = bridgeActivity.TimeItem.TimeItemEStarTime
                    bridgeActivity.TimeItem.TimeItemLEndTime = bridgeActivity.TimeItem.TimeItemEEndTime
                    bridgeActivity.TimeItem.TimeItemHEEndTime = bridgeActivity.TimeItem.TimeItemEEndTime

                    AOATimeItemLinkLib.Remove(a)

                    AOATimeItemLinkLib.AddLink(New AOATimeItemLink(a.StartAOA, bridgeActivity, TimeItemLinkStyle.StopToStart))
                    AOATimeItemLinkLib.AddLink(New AOATimeItemLink(bridgeActivity, a.TargetAOA, TimeItemLinkStyle.StopToStart))

                ElseIf a.Tag <= -1000000 Then
                    If a.TargetAOA.TimeItem.TimeItemEStarTime >= a.StartAOA.TimeItem.TimeItemLEndTime Then
                        Exit Select
                    End If
                    a.LinkStyle = TimeItemLinkStyle.StartToStart
                    a.Tag = a.StartAOA.TimeItem.TimeItemEStarTime.Subtract(a.TargetAOA.TimeItem.TimeItemEStarTime).Ticks
                    Call SortDummyLink(a)
                End If

            Case TimeItemLinkStyle.StopToStop
                If a.Tag < 0 Then
                    Dim tAOA As AOATimeItem = a.StartAOA
                    a.StartAOA = a.TargetAOA
                    a.TargetAOA = tAOA
                    a.Tag = System.Math.Abs(a.Tag)
                End If

                Dim __thetimeitem2 As TimeItem = New TimeItem(GanttPlan.ExcelGanttRows)
                Dim timeActivity2 As New AOATimeItem(__thetimeitem2, a.StartAOA.AOATimeItems)
                __thetimeitem2.AOATimeItem = timeActivity2
                a.StartAOA.AOATimeItems.AddItem(timeActivity2)
                timeActivity2.TimeItemProperty = AOATimeItemProperty.TimeActivity
                timeActivity2.TimeItem.TimeItemEStarTime = a.StartAOA.TimeItem.TimeItemEEndTime.AddTicks(a.StartAOA.TimeItem.TimeItemFFloat)
                timeActivity2.TimeItem.TimeItemEEndTime = a.TargetAOA.TimeItem.TimeItemEEndTime.AddTicks(a.TargetAOA.TimeItem.TimeItemFFloat)
                timeActivity2.TimeItem.TimeItemPeriod = timeActivity2.TimeItem.TimeItemEEndTime.Subtract(timeActivity2.TimeItem.TimeItemEStarTime).Ticks
                timeActivity2.TimeItem.TimeItemLStarTime = timeActivity2.TimeItem.TimeItemEStarTime
                timeActivity2.TimeItem.TimeItemLEndTime = timeActivity2.TimeItem.TimeItemEEndTime
                timeActivity2.TimeItem.TimeItemHEEndTime = timeActivity2.TimeItem.TimeItemEEndTime

                AOATimeItemLinkLib.Remove(a)
                AOATimeItemLinkLib.AddLink(New AOATimeItemLink(a.StartAOA, timeActivity2, TimeItemLinkStyle.StopToStart))

                CLinks = AOATimeItemLinkLib.GetLinksFromStart(a.TargetAOA)

                For i As Integer = 0 To CLinks.Count - 1
                    If DirectCast(CLinks.Item(i), AOATimeItemLink).LinkStyle <> TimeItemLinkStyle.StopToStart Or
                        DirectCast(CLinks.Item(i), AOATimeItemLink).Tag > 11000000 Then
                        SortDummyLink(DirectCast(CLinks.Item(i), AOATimeItemLink))
                    End If
                Next i

                CLinks = AOATimeItemLinkLib.GetAOATimeItemsFromStart(a.TargetAOA)
                If CLinks.Count > 0 Then
                    For i As Integer = 0 To CLinks.Count - 1
                        AOATimeItemLinkLib.AddLink(New AOATimeItemLink(timeActivity2, DirectCast(CLinks.Item(i), AOATimeItem), TimeItemLinkStyle.StopToStart))
                    Next i
                Else
                    timeActivity2.EndPoint.AOATimeItem = a.TargetAOA
                    timeActivity2.EndPoint = a.TargetAOA.EndPoint
                End If

        End Select
    End Sub


    ''' <summary>
    ''' 按连接关系的时间点将工时单元分隔为多个子工时单元，并转移原来的连接关系
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortDummywork()

        ' Splits an activity at the times where links attach to its middle, so that each link can
        ' become finish-to-start at a segment boundary. Example: an activity from 08:00 to 12:00
        ' with a start-to-start successor starting at 10:00 gives times 08:00, 10:00 and 12:00,
        ' hence segments 08:00–10:00 and 10:00–12:00. The link is then replaced by one from the
        ' first segment to the successor.
        Dim a As ArrayList = AOATimeItemLinkLib.GetAllAOATimeItem

        For i As Integer = 0 To a.Count - 1

            Dim s As ArrayList = DirectCast(a.Item(i), AOATimeItem).TimeItem.SuccessorsRelations         '紧后时序关系集合
            Dim p As ArrayList = DirectCast(a.Item(i), AOATimeItem).TimeItem.PredecessorsRelations       '紧前时序关系集合
            For j As Integer = 0 To s.Count - 1

                ' A start-to-start relation whose start finishes before the target begins is
                ' relabelled finish-to-start, with the gap as Tag.
                If DirectCast(s.Item(j), TimeItemRelation).TimeItemLinkStyle = TimeItemLinkStyle.StartToStart _
                    AndAlso DirectCast(s.Item(j), TimeItemRelation).Start.TimeItemEEndTime < DirectCast(s.Item(j), TimeItemRelation).Target.TimeItemEStarTime Then
                    DirectCast(s.Item(j), AOATimeItemLink).LinkStyle = TimeItemLinkStyle.StopToStart
                    DirectCast(s.Item(j), AOATimeItemLink).Tag = DirectCast(s.Item(j), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime.Subtract(DirectCast(s.Item(j), AOATimeItemLink).StartAOA.TimeItem.TimeItemEEndTime).Ticks

                End If
            Next j

            For j As Integer = 0 To p.Count - 1
            Next j

        Next


        '消除前后不相关的点
        For i As Integer = 0 To a.Count - 1

            Dim a1 As ArrayList = AOATimeItemLinkLib.GetLinksFromStart(DirectCast(a.Item(i), AOATimeItem))                '从该节点出发的连接关系
            Dim b1 As ArrayList = AOATimeItemLinkLib.GetLinksFromTarget(DirectCast(a.Item(i), AOATimeItem))               '抵达该节点的连接关系

            '自己的时间
            Dim tf As New ArrayList
            ' tf collects the split times. The activity's own start and finish come first, so a
            ' count above two means extra times were added.
            tf.Add(DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemEStarTime)
            tf.Add(DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemEEndTime)

            '从该节点出发的连接时间
            For j As Integer = 0 To a1.Count - 1
                If DirectCast(a1.Item(j), AOATimeItemLink).LinkStyle = TimeItemLinkStyle.StartToStart Then
                    If DirectCast(a1.Item(j), AOATimeItemLink).StartAOA.TimeItem.TimeItemEEndTime < DirectCast(a1.Item(j), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime Then
                        DirectCast(a1.Item(j), AOATimeItemLink).LinkStyle = TimeItemLinkStyle.StopToStart
                        DirectCast(a1.Item(j), AOATimeItemLink).Tag = DirectCast(a1.Item(j), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime.Subtract(DirectCast(a1.Item(j), AOATimeItemLink).StartAOA.TimeItem.TimeItemEEndTime).Ticks
                    ElseIf tf.IndexOf(DirectCast(a1.Item(j), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime) < 0 Then
                        tf.Add(DirectCast(a1.Item(j), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime)
                    End If
                End If
            Next j

            '抵达该节点的连接时间
            For q As Integer = 0 To b1.Count - 1
                ' An incoming start-to-finish link becomes start-to-start when its start overlaps
                ' this activity's start, or finish-to-start when it ends first. Otherwise the
                ' predecessor's early start is a split time.
                If DirectCast(b1.Item(q), AOATimeItemLink).LinkStyle = TimeItemLinkStyle.StartToStop Then
                    If DirectCast(b1.Item(q), AOATimeItemLink).StartAOA.TimeItem.TimeItemEStarTime < DirectCast(b1.Item(q), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime Then
                        If DirectCast(b1.Item(q), AOATimeItemLink).StartAOA.TimeItem.TimeItemEEndTime > DirectCast(b1.Item(q), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime Then
                            DirectCast(b1.Item(q), AOATimeItemLink).LinkStyle = TimeItemLinkStyle.StartToStart
                            DirectCast(b1.Item(q), AOATimeItemLink).Tag = DirectCast(b1.Item(q), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime.Subtract(DirectCast(b1.Item(q), AOATimeItemLink).StartAOA.TimeItem.TimeItemEStarTime).Ticks
                            tf.Add(DirectCast(b1.Item(q), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime)

                        Else
                            DirectCast(b1.Item(q), AOATimeItemLink).LinkStyle = TimeItemLinkStyle.StopToStart
                            DirectCast(b1.Item(q), AOATimeItemLink).Tag = DirectCast(b1.Item(q), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime.Subtract(DirectCast(b1.Item(q), AOATimeItemLink).StartAOA.TimeItem.TimeItemEEndTime).Ticks

                        End If
                    ElseIf tf.IndexOf(DirectCast(b1.Item(q), AOATimeItemLink).StartAOA.TimeItem.TimeItemEStarTime) < 0 Then
                        tf.Add(DirectCast(b1.Item(q), AOATimeItemLink).StartAOA.TimeItem.TimeItemEStarTime)
                    End If
                End If

                ' An incoming finish-to-finish link that ends before this activity starts becomes
                ' finish-to-start. Otherwise the predecessor's early start is a split time.
                If DirectCast(b1.Item(q), AOATimeItemLink).LinkStyle = TimeItemLinkStyle.StopToStop Then
                    If DirectCast(b1.Item(q), AOATimeItemLink).StartAOA.TimeItem.TimeItemEEndTime < DirectCast(b1.Item(q), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime Then
                        DirectCast(b1.Item(q), AOATimeItemLink).LinkStyle = TimeItemLinkStyle.StopToStart
                        DirectCast(b1.Item(q), AOATimeItemLink).Tag = DirectCast(b1.Item(q), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime.Subtract(DirectCast(b1.Item(q), AOATimeItemLink).StartAOA.TimeItem.TimeItemEEndTime).Ticks

                    ElseIf tf.IndexOf(DirectCast(b1.Item(q), AOATimeItemLink).StartAOA.TimeItem.TimeItemEStarTime) < 0 Then
                        tf.Add(DirectCast(b1.Item(q), AOATimeItemLink).StartAOA.TimeItem.TimeItemEStarTime)

                    End If
                End If
            Next q


            '对时间集进行排序，并将其他时间点分成独立的工时单元
            If tf.Count > 2 Then

                ' Sorting puts the times in order, so n times give n − 1 segments.
                tf.Sort()

                ' t holds one segment for each gap between consecutive times.
                Dim t(tf.Count - 2) As AOATimeItem

                For j As Integer = 0 To tf.Count - 2

                    Dim __thetimeitem As New TimeItem(GanttPlan.ExcelGanttRows)
                    t(j) = New AOATimeItem(__thetimeitem, DirectCast(a.Item(i), AOATimeItem).AOATimeItems)
                    DirectCast(a.Item(i), AOATimeItem).AOATimeItems.AddItem(t(j))
                    t(j).TimeItem.TimeItemEStarTime = CDate(tf.Item(j))
                    t(j).TimeItem.TimeItemEEndTime = CDate(tf.Item(j + 1))
                    t(j).TimeItem.TimeItemPeriod = t(j).TimeItem.TimeItemEEndTime.Subtract(t(j).TimeItem.TimeItemEStarTime).Ticks
                    t(j).TimeItem.TimeItemLStarTime = t(j).TimeItem.TimeItemEStarTime
                    t(j).TimeItem.TimeItemLEndTime = t(j).TimeItem.TimeItemEEndTime
                    t(j).TimeItem.TimeItemHEEndTime = t(j).TimeItem.TimeItemEEndTime
                    ' The segment name adds G and the segment index to the original name.
                    ' a.Item(i) is late-bound here through Option Strict Off.
                    t(j).TimeItem.TimeItemName = a.Item(i).TimeItem.TimeItemName + "G" + j.ToString() + Global.ResourceStrings3.StringTable.Get(54)       '将孤立的工时单元分隔的工时放到对应的AOA中

                    t(j).OriginaTimeitem = a.Item(i).TimeItem
                Next j
                ' The last segment takes the original late finish, and its HEEnd takes the
                ' original early finish.
                t(t.Count - 1).TimeItem.TimeItemLEndTime = DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemLEndTime

                t(t.Count - 1).TimeItem.TimeItemHEEndTime = DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemEEndTime

                '建立连接关系
                For j As Integer = 0 To tf.Count - 3
                    ' NextMe chains each segment to the next.
                    t(j).NextMe = t(j + 1)
                Next j

                '将原来的连接线转移到现在的单元上
                For j As Integer = 0 To a1.Count - 1
                    If DirectCast(a1.Item(j), AOATimeItemLink).LinkStyle = TimeItemLinkStyle.StartToStart Then

                        For k As Integer = 0 To t.Count - 1
                            ' A start-to-start link moves, as finish-to-start, to the segment that
                            ' ends where the successor starts.
                            If DirectCast(a1.Item(j), AOATimeItemLink).TargetAOA.TimeItem.TimeItemEStarTime = t(k).TimeItem.TimeItemEEndTime Then
                                AOATimeItemLinkLib.AddLink(New AOATimeItemLink(t(k), DirectCast(a1.Item(j), AOATimeItemLink).TargetAOA, TimeItemLinkStyle.StopToStart))
                                AOATimeItemLinkLib.Remove(a1.Item(j))
                                Exit For
                            End If
                        Next k

                    End If
                Next j

                For j As Integer = 0 To b1.Count - 1                              '将原来的连接线转移到现在的单元上
                    If DirectCast(b1.Item(j), AOATimeItemLink).LinkStyle = TimeItemLinkStyle.StartToStop Then
                        For k As Integer = 0 To t.Count - 1
                            ' An incoming link moves, as finish-to-start, to the segment that
                            ' starts at the matching time.
                            If DirectCast(b1.Item(j), AOATimeItemLink).StartAOA.TimeItem.TimeItemEStarTime = t(k).TimeItem.TimeItemEStarTime Then
                                AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(b1.Item(j), AOATimeItemLink).StartAOA, t(k), TimeItemLinkStyle.StopToStart))
                                AOATimeItemLinkLib.Remove(b1.Item(j))
                                Exit For
                            End If
                        Next k

                    End If
                    If DirectCast(b1.Item(j), AOATimeItemLink).LinkStyle = TimeItemLinkStyle.StopToStop Then
                        For k As Integer = 0 To t.Count - 1
                            If DirectCast(b1.Item(j), AOATimeItemLink).StartAOA.TimeItem.TimeItemEEndTime = t(k).TimeItem.TimeItemEStarTime Then
                                AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(b1.Item(j), AOATimeItemLink).StartAOA, t(k), TimeItemLinkStyle.StopToStart))
                                AOATimeItemLinkLib.Remove(b1.Item(j))
                                Exit For
                            End If
                        Next k

                    End If
                Next j

            End If          'if tf.count > 2 结束

        Next    '结束该tf的执行

    End Sub

#End Region


#Region "调整A线到既定时间点上"

    ''' <summary>
    ''' 统一A线到既定时间点上
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortɅEndline()

        ' Without an open start there is no _FrontPoint to attach to.
        If Not GanttPlan.ExcelGanttRows.FrontOpenItem Then Exit Sub

        Dim amin As Date = Date.MaxValue

        Dim a As ArrayList = AOATimeItemLinkLib.GetAllFirstAOATimeItem

        For i As Integer = 0 To a.Count - 1
            If DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemEStarTime < amin Then amin = DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemEStarTime
        Next

        For i As Integer = 0 To a.Count - 1
            If DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemEStarTime = amin Then

                Dim sAOATimeItem As AOATimeItem = DirectCast(a.Item(i), AOATimeItem)
                Try
                    ' The activity's own head point leaves the library. If removal throws, the
                    ' exception is swallowed and the move goes on.
                    _AOATimeItemPoints.Remove(Me.AOATimeItemPoints.IndexOf(sAOATimeItem.HeadPoint))
                Catch ex As Exception

                End Try
                DirectCast(a.Item(i), AOATimeItem).HeadPoint = _FrontPoint
                ' _FrontPoint is owned by the earliest first activity.
                _FrontPoint.AOATimeItem = DirectCast(a.Item(i), AOATimeItem)

                Exit For
            End If
        Next

        ' With no first activities there is nothing further to align.
        If amin = Date.MaxValue Then Exit Sub

        For i As Integer = 0 To a.Count - 1
            If amin < DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemEStarTime Then

                Dim t As New TimeItem(GanttPlan.ExcelGanttRows)
                Dim sAOATimeItem As New AOATimeItem(t, DirectCast(a.Item(i), AOATimeItem).AOATimeItems)
                t.AOATimeItem = sAOATimeItem
                DirectCast(a.Item(i), AOATimeItem).AOATimeItems.AddItem(sAOATimeItem)
                sAOATimeItem.TimeItemProperty = AOATimeItemProperty.TimeActivity
                sAOATimeItem.TimeItem.TimeItemEStarTime = amin
                sAOATimeItem.TimeItem.TimeItemEEndTime = DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemEStarTime
                sAOATimeItem.TimeItem.TimeItemPeriod = sAOATimeItem.TimeItem.TimeItemEEndTime.Subtract(sAOATimeItem.TimeItem.TimeItemEStarTime).Ticks
                sAOATimeItem.TimeItem.TimeItemLStarTime = sAOATimeItem.TimeItem.TimeItemEStarTime
                sAOATimeItem.TimeItem.TimeItemLEndTime = sAOATimeItem.TimeItem.TimeItemEEndTime
                sAOATimeItem.TimeItem.TimeItemHEEndTime = sAOATimeItem.TimeItem.TimeItemEEndTime

                ' The TimeActivity runs from _FrontPoint to the later activity's existing head
                ' point, which stays in the library.
                sAOATimeItem.HeadPoint = _FrontPoint
                sAOATimeItem.EndPoint = DirectCast(a.Item(i), AOATimeItem).HeadPoint
                AOATimeItemLinkLib.AddLink(New AOATimeItemLink(sAOATimeItem, DirectCast(a.Item(i), AOATimeItem), TimeItemLinkStyle.StopToStart))
            Else
                ' Skips an activity already on _FrontPoint, including the one attached above.
                If DirectCast(a.Item(i), AOATimeItem).HeadPoint Is _FrontPoint Then Continue For

                Try
                    _AOATimeItemPoints.Remove(Me.AOATimeItemPoints.IndexOf(DirectCast(a.Item(i), AOATimeItem).HeadPoint))
                Catch ex As Exception

                End Try

                DirectCast(a.Item(i), AOATimeItem).HeadPoint = _FrontPoint
            End If
        Next
    End Sub

    ''' <summary>
    ''' 统一Dummy到工作段的时间
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortɅDummy()

        Dim a As ArrayList
        Dim findings As New ArrayList
        Dim aoa As New ArrayList
        Dim incomingLinks As New ArrayList
        Dim Otherdummy As New ArrayList

        ' Pass 1 splits a point where several activities end and several start, but not every
        ' ending activity leads to every starting one.
        For w2 As Integer = 0 To _AOATimeItemPoints.Count - 1

            findings = AOATimeItemLinkLib.GetEAOAItemsFromPoint(_AOATimeItemPoints.Item(w2))
            aoa = AOATimeItemLinkLib.GetHAOAItemsFromPoint(_AOATimeItemPoints.Item(w2))

            If findings.Count > 1 And aoa.Count > 1 Then

                Dim YES As Boolean = False

                For w1 As Integer = 0 To findings.Count - 1
                    ' YES turns True when some ending activity has fewer successors than the point
                    ' has starting activities.
                    If DirectCast(findings.Item(w1), AOATimeItem).SuccessorsItems.Count < aoa.Count Then
                        YES = True
                    End If
                Next

                If YES = False Then
                    Continue For
                End If

                '删除换面之间的界限
                _AOATimeItemPoints.Remove(w2)
                w2 = w2 - 1

                For w As Integer = 0 To findings.Count - 1
                    DirectCast(findings.Item(w), AOATimeItem).EndPoint = Nothing
                Next

                For w As Integer = 0 To aoa.Count - 1
                    DirectCast(aoa.Item(w), AOATimeItem).HeadPoint = Nothing
                Next

                Dim aoalist As New ArrayList
                Dim empty As New ArrayList
                Dim joinItem As AOATimeItem = New AOATimeItem(CType(Nothing, TimeItem))

                ' Example: point P ends A and B and starts C and D, with links A→C, A→D and B→D. C
                ' has one incoming link, so it starts on A's end point, made at C's start. D has
                ' two, so a join group {A, B → D} is recorded. Below, B ends on D's new head node,
                ' while A, which also feeds C, reaches that node through a zero-length dummy.
                For w As Integer = 0 To aoa.Count - 1
                    incomingLinks = AOATimeItemLinkLib.GetLinksFromTarget(DirectCast(aoa.Item(w), AOATimeItem))
                    If incomingLinks.Count = 1 Then
                        ' Reuses the predecessor's end point if one was already made in this pass,
                        ' otherwise creates it at this activity's start. A milestone's end is its
                        ' head.
                        If DirectCast(incomingLinks.Item(0), AOATimeItemLink).StartAOA.EndPoint Is Nothing Then
                            Dim aoapoint As AOATimeItemPoint = _AOATimeItemPoints.AddItem
                            aoapoint.PointTime = DirectCast(aoa.Item(w), AOATimeItem).TimeItem.TimeItemEStarTime
                            aoapoint.AOATimeItem = DirectCast(incomingLinks.Item(0), AOATimeItemLink).StartAOA
                            DirectCast(incomingLinks.Item(0), AOATimeItemLink).StartAOA.EndPoint = aoapoint
                            DirectCast(aoa.Item(w), AOATimeItem).HeadPoint = DirectCast(incomingLinks.Item(0), AOATimeItemLink).StartAOA.EndPoint
                            If DirectCast(aoa.Item(w), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_Start Or DirectCast(aoa.Item(w), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_End Then
                                DirectCast(aoa.Item(w), AOATimeItem).EndPoint = DirectCast(aoa.Item(w), AOATimeItem).HeadPoint
                            End If

                        End If
                        DirectCast(aoa.Item(w), AOATimeItem).HeadPoint = DirectCast(incomingLinks.Item(0), AOATimeItemLink).StartAOA.EndPoint
                    ElseIf incomingLinks.Count > 1 Then
                        joinItem = New AOATimeItem(CType(Nothing, TimeItem))
                        empty.Add(joinItem)
                        joinItem.SuccessorsItems.Add(aoa.Item(w))
                        For l As Integer = 0 To incomingLinks.Count - 1
                            joinItem.PredecessorsItems.Add(DirectCast(incomingLinks.Item(l), AOATimeItemLink).StartAOA)
                        Next
                    End If
                Next

                ' Groups are merged: a later group whose predecessors all belong to an earlier one
                ' adds its successor to that group and is removed. A single group is used as is.
                If empty.Count >= 1 Then

                    If empty.Count = 1 Then
                        aoalist.Add(empty.Item(0))
                    Else

                    For w As Integer = 0 To empty.Count - 1

                        If w > empty.Count - 1 Then
                            Exit For
                        End If

                        joinItem = New AOATimeItem(CType(Nothing, TimeItem))
                        aoalist.Add(joinItem)

                        For p As Integer = 0 To DirectCast(empty.Item(w), AOATimeItem).PredecessorsItems.Count - 1
                            joinItem.PredecessorsItems.Add(DirectCast(empty.Item(w), AOATimeItem).PredecessorsItems.Item(p))
                        Next

                        For s As Integer = 0 To DirectCast(empty.Item(w), AOATimeItem).SuccessorsItems.Count - 1
                            joinItem.SuccessorsItems.Add(DirectCast(empty.Item(w), AOATimeItem).SuccessorsItems.Item(s))
                        Next

                        For j As Integer = w + 1 To empty.Count - 1

                            If j > empty.Count - 1 Then
                                Exit For
                            End If

                            Dim allContained As Boolean = True

                            For i As Integer = 0 To DirectCast(empty.Item(j), AOATimeItem).PredecessorsItems.Count - 1
                                If Not joinItem.PredecessorsItems.Contains(DirectCast(empty.Item(j), AOATimeItem).PredecessorsItems.Item(i)) Then
                                    allContained = False
                                    Exit For
                                End If
                            Next i

                            If allContained Then
                                joinItem.SuccessorsItems.Add(DirectCast(empty.Item(j), AOATimeItem).SuccessorsItems.Item(0))
                                empty.RemoveAt(j)
                                j = j - 1
                            End If
                        Next j

                    Next
                    End If
                End If

                For f As Integer = 0 To aoalist.Count - 1
                    For o As Integer = 0 To DirectCast(aoalist.Item(f), AOATimeItem).PredecessorsItems.Count - 1

                        ' The node that all of the group's successors start from. If missing, it
                        ' is made once, at the early start of the point's first starting activity.
                        Dim TiePoint As AOATimeItemPoint = DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).SuccessorsItems.Item(0), AOATimeItem).HeadPoint
                        If TiePoint Is Nothing Then

                            TiePoint = _AOATimeItemPoints.AddItem
                            TiePoint.PointTime = DirectCast(aoa.Item(0), AOATimeItem).TimeItem.TimeItemEStarTime
                            TiePoint.AOATimeItem = DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).SuccessorsItems.Item(0), AOATimeItem)

                            For y As Integer = 0 To DirectCast(aoalist.Item(f), AOATimeItem).SuccessorsItems.Count - 1
                                DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).SuccessorsItems.Item(y), AOATimeItem).HeadPoint = TiePoint
                                If DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).SuccessorsItems.Item(y), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_Start Or DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).SuccessorsItems.Item(y), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_End Then
                                    DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).SuccessorsItems.Item(y), AOATimeItem).EndPoint = TiePoint
                                End If
                            Next
                        End If

                        Dim anaoatimeitem As AOATimeItem = DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).PredecessorsItems.Item(o), AOATimeItem)

                        ' A predecessor whose successor count equals the group's, or that is
                        ' itself a dummy, ends directly on the node.
                        If anaoatimeitem.SuccessorsItems.Count = DirectCast(aoalist.Item(f), AOATimeItem).SuccessorsItems.Count Then

                            anaoatimeitem.EndPoint = TiePoint
                        ElseIf anaoatimeitem.TimeItemProperty = AOATimeItemProperty.DummyActivity Then

                            anaoatimeitem.EndPoint = TiePoint
                        Else

                            ' Otherwise the predecessor also feeds other activities. It keeps its
                            ' own end node, and a zero-length dummy named "start→end" links that
                            ' node to the group node. Its direct links to the group's successors
                            ' are replaced by links through the dummy.
                            anaoatimeitem = Nothing
                            Dim bAOAPoint As AOATimeItemPoint = DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).PredecessorsItems.Item(o), AOATimeItem).EndPoint

                            If bAOAPoint Is Nothing Then

                                bAOAPoint = _AOATimeItemPoints.AddItem
                                bAOAPoint.PointTime = DirectCast(aoa.Item(0), AOATimeItem).TimeItem.TimeItemEStarTime
                                bAOAPoint.AOATimeItem = DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).PredecessorsItems.Item(o), AOATimeItem)
                                DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).PredecessorsItems.Item(o), AOATimeItem).EndPoint = bAOAPoint
                            End If

                            ' The dummy lives in the predecessor's collection and has zero period,
                            ' at the time of the predecessor's end point.
                            Dim dummy As AOATimeItem = New AOATimeItem(New TimeItem(Nothing), bAOAPoint.AOATimeItem.AOATimeItems)

                            dummy.TimeItemProperty = AOATimeItemProperty.DummyActivity
                            dummy.TimeItem.TimeItemEStarTime = bAOAPoint.PointTime
                            dummy.TimeItem.TimeItemEEndTime = dummy.TimeItem.TimeItemEStarTime
                            dummy.TimeItem.TimeItemLStarTime = dummy.TimeItem.TimeItemEStarTime
                            dummy.TimeItem.TimeItemLEndTime = dummy.TimeItem.TimeItemEStarTime
                            dummy.TimeItem.TimeItemHEEndTime = dummy.TimeItem.TimeItemEStarTime
                            dummy.TimeItem.TimeItemPeriod = 0

                            bAOAPoint.AOATimeItem.AOATimeItems.AddItem(dummy)
                            dummy.HeadPoint = bAOAPoint
                            dummy.EndPoint = TiePoint

                            dummy.TimeItem.TimeItemName = bAOAPoint.AOATimeItem.TimeItem.TimeItemName + "→" + TiePoint.AOATimeItem.TimeItem.TimeItemName

                            AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).PredecessorsItems.Item(o), AOATimeItem), dummy, TimeItemLinkStyle.StopToStart))

                            For r As Integer = 0 To DirectCast(aoalist.Item(f), AOATimeItem).SuccessorsItems.Count - 1
                                DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).SuccessorsItems.Item(r), AOATimeItem).HeadPoint = TiePoint
                                AOATimeItemLinkLib.AddLink(New AOATimeItemLink(dummy, DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).SuccessorsItems.Item(r), AOATimeItem), TimeItemLinkStyle.StopToStart))

                                AOATimeItemLinkLib.DelLinksFromStartAndTarget(DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).PredecessorsItems.Item(o), AOATimeItem), DirectCast(DirectCast(aoalist.Item(f), AOATimeItem).SuccessorsItems.Item(r), AOATimeItem), TimeItemLinkStyle.StopToStart)
                            Next r

                        End If

                    Next o
                Next f

            End If

        Next w2

        If Not findings Is Nothing Then findings.Clear()

        ' Pass 2 handles actual activities that share both head and end point objects; otherwise
        ' they would be parallel arrows between the same two nodes.
        a = AOATimeItemLinkLib.GetAllAOATimeItem

        For w1 As Integer = 0 To a.Count - 2
            If DirectCast(a.Item(w1), AOATimeItem).TimeItemProperty <> AOATimeItemProperty.ActualActivity Then
                Continue For
            End If

            findings.Clear()
            findings.Add(a.Item(w1))

            For w2 As Integer = w1 + 1 To a.Count - 1
                If DirectCast(a.Item(w2), AOATimeItem).HeadPoint Is DirectCast(a.Item(w1), AOATimeItem).HeadPoint And DirectCast(a.Item(w2), AOATimeItem).EndPoint Is DirectCast(a.Item(w1), AOATimeItem).EndPoint Then
                    If DirectCast(a.Item(w2), AOATimeItem).TimeItemProperty = AOATimeItemProperty.ActualActivity Then
                        findings.Add(a.Item(w2))
                    End If
                End If
            Next w2

            ' Example: A and B both run between nodes X and Y, and Y is owned by A. A is kept. B
            ' gets a new end node at Y's time and a zero-length dummy from that node to Y, and its
            ' successors now follow the dummy.
            If findings.Count > 1 Then

                Dim theBaseAOA As AOATimeItem = Nothing
                For w3 As Integer = 0 To findings.Count - 1
                    ' The base is the activity that owns the shared end point, or the first match
                    ' if none does.
                    If DirectCast(findings.Item(w3), AOATimeItem) Is DirectCast(a.Item(w1), AOATimeItem).EndPoint.AOATimeItem Then
                        theBaseAOA = DirectCast(findings.Item(w3), AOATimeItem)
                        Exit For
                    End If
                Next w3
                If theBaseAOA Is Nothing Then theBaseAOA = DirectCast(findings.Item(0), AOATimeItem)
                For EW As Integer = 0 To findings.Count - 1
                    If Not (DirectCast(findings.Item(EW), AOATimeItem) Is theBaseAOA) Then

                        ' The new end point copies the base's end time, so the dummy has zero
                        ' length.
                        Dim theaoapoint As AOATimeItemPoint = _AOATimeItemPoints.AddItem
                        theaoapoint.AOATimeItem = DirectCast(findings.Item(EW), AOATimeItem)
                        DirectCast(findings.Item(EW), AOATimeItem).EndPoint = theaoapoint
                        theaoapoint.PointTime = theBaseAOA.EndPoint.PointTime

                        Dim thedummy As New AOATimeItem(New TimeItem(Nothing), DirectCast(findings.Item(EW), AOATimeItem).AOATimeItems)
                        thedummy.TimeItemProperty = AOATimeItemProperty.DummyActivity

                        thedummy.TimeItem.TimeItemEStarTime = theaoapoint.PointTime
                        thedummy.TimeItem.TimeItemEEndTime = thedummy.TimeItem.TimeItemEStarTime

                        thedummy.TimeItem.TimeItemLStarTime = thedummy.TimeItem.TimeItemEStarTime
                        thedummy.TimeItem.TimeItemLEndTime = thedummy.TimeItem.TimeItemEStarTime

                        thedummy.TimeItem.TimeItemHEEndTime = thedummy.TimeItem.TimeItemEStarTime
                        thedummy.TimeItem.TimeItemPeriod = 0

                        DirectCast(findings.Item(EW), AOATimeItem).AOATimeItems.AddItem(thedummy)

                        thedummy.HeadPoint = theaoapoint
                        thedummy.EndPoint = theBaseAOA.EndPoint

                        Dim AEOAItems As ArrayList = AOATimeItemLinkLib.GetAOATimeItemsFromStart(DirectCast(findings.Item(EW), AOATimeItem))

                        For r As Integer = 0 To AEOAItems.Count - 1
                            ' Successor links move from the duplicate activity to its dummy.
                            AOATimeItemLinkLib.AddLink(New AOATimeItemLink(thedummy, DirectCast(AEOAItems.Item(r), AOATimeItem), TimeItemLinkStyle.StopToStart))
                            AOATimeItemLinkLib.DelLinksFromStartAndTarget(DirectCast(findings.Item(EW), AOATimeItem), DirectCast(AEOAItems.Item(r), AOATimeItem), TimeItemLinkStyle.StopToStart)
                        Next r

                        AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(findings.Item(EW), AOATimeItem), thedummy, TimeItemLinkStyle.StopToStart))

                    End If

                Next EW

            End If

        Next w1

        '同一节点出发的多个里程碑之间插入虚工作
        For w1 As Integer = 0 To a.Count - 1
            ' Pass 3: from the second milestone after an activity onward, each milestone is
            ' reached through its own zero-length dummy. Example: A followed by M1, M2 and M3
            ' keeps A→M1 and gets A→dummy→M2 and A→dummy→M3.
            Dim milestoneCount As Integer = 0
            ' Successors are read once before any relinking, so dummies inserted here are not
            ' counted as milestones.
            findings = AOATimeItemLinkLib.GetAOATimeItemsFromStart(DirectCast(a.Item(w1), AOATimeItem))
            For w2 As Integer = 0 To findings.Count - 1
                If DirectCast(findings.Item(w2), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_Start Or DirectCast(findings.Item(w2), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_End Then
                    milestoneCount = milestoneCount + 1
                    If milestoneCount >= 2 Then
                        Dim theItems As AOATimeItems = DirectCast(a.Item(w1), AOATimeItem).AOATimeItems
                        Dim thedummy As New AOATimeItem(New TimeItem(Nothing), theItems)
                        thedummy.TimeItemProperty = AOATimeItemProperty.DummyActivity
                        thedummy.TimeItem.TimeItemEStarTime = DirectCast(findings.Item(w2), AOATimeItem).TimeItem.TimeItemEStarTime
                        thedummy.TimeItem.TimeItemEEndTime = thedummy.TimeItem.TimeItemEStarTime
                        thedummy.TimeItem.TimeItemLStarTime = thedummy.TimeItem.TimeItemEStarTime
                        thedummy.TimeItem.TimeItemLEndTime = thedummy.TimeItem.TimeItemEStarTime
                        thedummy.TimeItem.TimeItemHEEndTime = thedummy.TimeItem.TimeItemEStarTime
                        thedummy.TimeItem.TimeItemPeriod = 0
                        theItems.AddItem(thedummy)
                        AOATimeItemLinkLib.DelLinksFromStartAndTarget(DirectCast(a.Item(w1), AOATimeItem), DirectCast(findings.Item(w2), AOATimeItem), TimeItemLinkStyle.StopToStart)
                        AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(a.Item(w1), AOATimeItem), thedummy, TimeItemLinkStyle.StopToStart))
                        AOATimeItemLinkLib.AddLink(New AOATimeItemLink(thedummy, DirectCast(findings.Item(w2), AOATimeItem), TimeItemLinkStyle.StopToStart))
                    End If
                End If
            Next w2
        Next w1

    End Sub

    ''' <summary>
    ''' 为具有相同时间和相同前后关系的并行工作插入虚工作
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortParallelDummy()

        ' Makes three checks per activity. A later actual activity with the same early start, late
        ' finish, predecessors and successors gets a dummy in front of its successors. Activities
        ' sharing only some successors have those links routed through dummies. From the second
        ' milestone onward, successor milestones are reached through dummies.
        Dim a As ArrayList = AOATimeItemLinkLib.GetAllAOATimeItem

        For i As Integer = 0 To a.Count - 1

            Dim ends As ArrayList = AOATimeItemLinkLib.GetAOATimeItemsFromStart(DirectCast(a.Item(i), AOATimeItem))
            Dim heads As ArrayList = AOATimeItemLinkLib.GetAOATimeItemsFromTarget(DirectCast(a.Item(i), AOATimeItem))

            If DirectCast(a.Item(i), AOATimeItem).TimeItemProperty = AOATimeItemProperty.ActualActivity And (ends.Count > 0 And heads.Count > 0) And i < a.Count - 1 Then
                For j As Integer = i + 1 To a.Count - 1
                    ' The scan over later activities stops at the first non-actual one whose times
                    ' match.
                    If DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemEStarTime = DirectCast(a.Item(j), AOATimeItem).TimeItem.TimeItemEStarTime And DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemLEndTime = DirectCast(a.Item(j), AOATimeItem).TimeItem.TimeItemLEndTime Then
                        If DirectCast(a.Item(j), AOATimeItem).TimeItemProperty <> AOATimeItemProperty.ActualActivity Then Exit For

                        Dim ends2 As ArrayList = AOATimeItemLinkLib.GetAOATimeItemsFromStart(DirectCast(a.Item(j), AOATimeItem))
                        Dim heads2 As ArrayList = AOATimeItemLinkLib.GetAOATimeItemsFromTarget(DirectCast(a.Item(j), AOATimeItem))
                        ' Sets are compared by reference. All of the duplicate's outgoing links
                        ' are replaced by one link to a zero-length dummy at its finish plus free
                        ' float, and the dummy then leads to the same successors.
                        If IsTwoArrayListEqueal(ends, ends2) And IsTwoArrayListEqueal(heads, heads2) Then
                            Dim theItems As AOATimeItems = DirectCast(a.Item(j), AOATimeItem).AOATimeItems
                            Dim thedummy As New AOATimeItem(New TimeItem(Nothing), theItems)
                            thedummy.TimeItemProperty = AOATimeItemProperty.DummyActivity
                            thedummy.TimeItem.TimeItemEStarTime = DirectCast(a.Item(j), AOATimeItem).TimeItem.TimeItemEEndTime.AddTicks(DirectCast(a.Item(j), AOATimeItem).TimeItem.TimeItemFFloat)
                            thedummy.TimeItem.TimeItemEEndTime = thedummy.TimeItem.TimeItemEStarTime
                            thedummy.TimeItem.TimeItemLStarTime = thedummy.TimeItem.TimeItemEStarTime
                            thedummy.TimeItem.TimeItemLEndTime = thedummy.TimeItem.TimeItemEStarTime
                            thedummy.TimeItem.TimeItemHEEndTime = thedummy.TimeItem.TimeItemEStarTime
                            thedummy.TimeItem.TimeItemPeriod = 0
                            theItems.AddItem(thedummy)
                            AOATimeItemLinkLib.DelLinksFromStart(DirectCast(a.Item(j), AOATimeItem))
                            AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(a.Item(j), AOATimeItem), thedummy, TimeItemLinkStyle.StopToStart))
                            For k As Integer = 0 To ends2.Count - 1
                                AOATimeItemLinkLib.AddLink(New AOATimeItemLink(thedummy, DirectCast(ends2.Item(k), AOATimeItem), TimeItemLinkStyle.StopToStart))
                            Next k
                        End If
                    End If
                Next j
            End If

            ' others collects the actual activities that share at least one successor with this
            ' one.
            If ends.Count > 1 Then
                Dim others As New ArrayList

                For j As Integer = 0 To ends.Count - 1
                    Dim tHeads As ArrayList = AOATimeItemLinkLib.GetAOATimeItemsFromTarget(DirectCast(ends.Item(j), AOATimeItem))
                    For k As Integer = 0 To tHeads.Count - 1
                        If Not a.Item(i) Is tHeads.Item(k) Then
                            If Not others.Contains(tHeads.Item(k)) Then
                                If DirectCast(tHeads.Item(k), AOATimeItem).TimeItemProperty = AOATimeItemProperty.ActualActivity Then others.Add(tHeads.Item(k))
                            End If
                        End If
                    Next k
                Next j

                If others.Count > 0 Then
                    For o As Integer = 0 To others.Count - 1
                        Dim oEnds As ArrayList = AOATimeItemLinkLib.GetAOATimeItemsFromStart(DirectCast(others.Item(o), AOATimeItem))
                        If oEnds.Count >= 1 Then
                            Dim isOther As Boolean = False
                            Dim commonEnds As New ArrayList
                            For k As Integer = 0 To oEnds.Count - 1
                                If Not ends.Contains(oEnds.Item(k)) Then
                                    isOther = True
                                Else
                                    commonEnds.Add(oEnds.Item(k))
                                End If
                            Next k

                            ' Each side moves the shared successors behind its own dummy only when
                            ' it also has successors outside the shared set. Example: A→{X, Y, Z}
                            ' and B→{X, Y} give commonEnds {X, Y}. A has three ends against two
                            ' shared, so it becomes A→dummy→X, Y. B's two ends equal the shared
                            ' count, so B keeps its direct links.
                            If commonEnds.Count > 0 Then
                                Dim theItems As AOATimeItems = DirectCast(a.Item(i), AOATimeItem).AOATimeItems
                                Dim firstDummy As New AOATimeItem(New TimeItem(Nothing), theItems)
                                firstDummy.TimeItemProperty = AOATimeItemProperty.DummyActivity
                                firstDummy.TimeItem.TimeItemEStarTime = DirectCast(commonEnds.Item(0), AOATimeItem).TimeItem.TimeItemEStarTime
                                firstDummy.TimeItem.TimeItemLStarTime = firstDummy.TimeItem.TimeItemEStarTime
                                firstDummy.TimeItem.TimeItemEEndTime = DirectCast(commonEnds.Item(0), AOATimeItem).TimeItem.TimeItemEStarTime
                                firstDummy.TimeItem.TimeItemLEndTime = firstDummy.TimeItem.TimeItemEEndTime
                                firstDummy.TimeItem.TimeItemHEEndTime = firstDummy.TimeItem.TimeItemEEndTime
                                firstDummy.TimeItem.TimeItemPeriod = 0
                                If ends.Count > commonEnds.Count Then
                                    theItems.AddItem(firstDummy)
                                    AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(a.Item(i), AOATimeItem), firstDummy, TimeItemLinkStyle.StopToStart))
                                    For k As Integer = 0 To commonEnds.Count - 1
                                        AOATimeItemLinkLib.DelLinksFromStartAndTarget(DirectCast(a.Item(i), AOATimeItem), DirectCast(commonEnds.Item(k), AOATimeItem), TimeItemLinkStyle.StopToStart)
                                        AOATimeItemLinkLib.AddLink(New AOATimeItemLink(firstDummy, DirectCast(commonEnds.Item(k), AOATimeItem), TimeItemLinkStyle.StopToStart))
                                    Next k
                                End If

                                Dim otherItems As AOATimeItems = DirectCast(commonEnds.Item(0), AOATimeItem).AOATimeItems
                                Dim secondDummy As New AOATimeItem(New TimeItem(Nothing), otherItems)
                                secondDummy.TimeItemProperty = AOATimeItemProperty.DummyActivity
                                secondDummy.TimeItem.TimeItemEStarTime = DirectCast(commonEnds.Item(0), AOATimeItem).TimeItem.TimeItemEStarTime
                                secondDummy.TimeItem.TimeItemLStarTime = secondDummy.TimeItem.TimeItemEStarTime
                                secondDummy.TimeItem.TimeItemEEndTime = DirectCast(commonEnds.Item(0), AOATimeItem).TimeItem.TimeItemEStarTime
                                secondDummy.TimeItem.TimeItemLEndTime = secondDummy.TimeItem.TimeItemEEndTime
                                secondDummy.TimeItem.TimeItemHEEndTime = secondDummy.TimeItem.TimeItemEEndTime
                                secondDummy.TimeItem.TimeItemPeriod = secondDummy.TimeItem.TimeItemLEndTime.Subtract(secondDummy.TimeItem.TimeItemLStarTime).Ticks
                                If oEnds.Count > commonEnds.Count Then
                                    otherItems.AddItem(secondDummy)
                                    AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(others.Item(o), AOATimeItem), secondDummy, TimeItemLinkStyle.StopToStart))
                                    For k As Integer = 0 To commonEnds.Count - 1
                                        AOATimeItemLinkLib.DelLinksFromStartAndTarget(DirectCast(others.Item(o), AOATimeItem), DirectCast(commonEnds.Item(k), AOATimeItem), TimeItemLinkStyle.StopToStart)
                                        AOATimeItemLinkLib.AddLink(New AOATimeItemLink(secondDummy, DirectCast(commonEnds.Item(k), AOATimeItem), TimeItemLinkStyle.StopToStart))
                                    Next k
                                End If
                            End If
                        End If
                    Next o
                End If
            End If

            ' Applies the same milestone rule as the last pass of SortɅDummy.
            Dim milestoneCount As Integer = 0
            For j As Integer = 0 To ends.Count - 1
                If DirectCast(ends.Item(j), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_Start Or DirectCast(ends.Item(j), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_End Then
                    milestoneCount = milestoneCount + 1
                    If milestoneCount >= 2 Then
                        Dim theItems As AOATimeItems = DirectCast(a.Item(i), AOATimeItem).AOATimeItems
                        Dim thedummy As New AOATimeItem(New TimeItem(Nothing), theItems)
                        thedummy.TimeItemProperty = AOATimeItemProperty.DummyActivity
                        thedummy.TimeItem.TimeItemEStarTime = DirectCast(ends.Item(j), AOATimeItem).TimeItem.TimeItemEStarTime
                        thedummy.TimeItem.TimeItemEEndTime = thedummy.TimeItem.TimeItemEStarTime
                        thedummy.TimeItem.TimeItemLStarTime = thedummy.TimeItem.TimeItemEStarTime
                        thedummy.TimeItem.TimeItemLEndTime = thedummy.TimeItem.TimeItemEStarTime
                        thedummy.TimeItem.TimeItemHEEndTime = thedummy.TimeItem.TimeItemEStarTime
                        thedummy.TimeItem.TimeItemPeriod = 0
                        theItems.AddItem(thedummy)
                        AOATimeItemLinkLib.DelLinksFromStartAndTarget(DirectCast(a.Item(i), AOATimeItem), DirectCast(ends.Item(j), AOATimeItem), TimeItemLinkStyle.StopToStart)
                        AOATimeItemLinkLib.AddLink(New AOATimeItemLink(DirectCast(a.Item(i), AOATimeItem), thedummy, TimeItemLinkStyle.StopToStart))
                        AOATimeItemLinkLib.AddLink(New AOATimeItemLink(thedummy, DirectCast(ends.Item(j), AOATimeItem), TimeItemLinkStyle.StopToStart))
                    End If
                End If
            Next j

        Next i

    End Sub

#End Region


#Region "建立连接的连表"
    ''' <summary>
    ''' 建立连接的连表
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortHAEOAItems()

        ' Clearing finishes for every linked activity before any list is refilled; doing both in
        ' one pass would wipe entries added from earlier links. Activities in no link keep
        ' whatever lists they had.
        Dim anAOATimeItemLink As AOATimeItemLink
        For Each anAOATimeItemLink In AOATimeItemLinkLib
            With anAOATimeItemLink
                .StartAOA.PredecessorsItems.Clear()
                .StartAOA.SuccessorsItems.Clear()
                .TargetAOA.PredecessorsItems.Clear()
                .TargetAOA.SuccessorsItems.Clear()
            End With
        Next

        For Each anAOATimeItemLink In AOATimeItemLinkLib
            With anAOATimeItemLink
                .StartAOA.SuccessorsItems.Add(.TargetAOA)
                .TargetAOA.PredecessorsItems.Add(.StartAOA)
            End With
        Next

    End Sub
#End Region


    ''' <summary>
    ''' 判断两个数组是否完全相同
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="b"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsTwoArrayListEqueal(a As ArrayList, b As ArrayList) As Boolean

        If Not a Is Nothing And Not b Is Nothing Then

            If a.Count = b.Count Then

            Else
                Return False
            End If
        Else
            Return False
        End If

        For i As Integer = 0 To a.Count - 1
            Dim Isnormal As Boolean = False

            For j As Integer = 0 To b.Count - 1
                If a.Item(i) Is b.Item(j) Then
                    Isnormal = True
                    ' Once a match is found, jumps over Return False to the next item.
                    GoTo l '如果找到对象
                End If
            Next j
            Return False
l:
        Next i

        Return True
    End Function

    ''' <summary>
    ''' 识别AOA的开始点和结束点
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortPointItems()

        ' Runs in this order: points of queued activities, head points of first actual activities,
        ' time activities borrowing their owner's head, the recursive end-point walk, end
        ' activities borrowing their owner's end, and finally rows with no links.
        Dim a As ArrayList = AOATimeItemLinkLib.GetAllFirstAOATimeItem

        '将所有的断头工作的点放到点库中
        For i As Integer = 0 To EndHeadPoints.Count - 1
            _AOATimeItemPoints.AddItem(DirectCast(EndHeadPoints.Item(i), AOATimeItem).HeadPoint)
            ' With an open end, a dead-end activity finishes on _EndPoint, and a normal activity
            ' ending earlier gets the gap as free and total float. Example: an early finish at
            ' 10:00 with one hour of free float falls before an end point at 17:00, so both floats
            ' become seven hours in ticks, measured from the early finish.
            If GanttPlan.ExcelGanttRows.EndOpenItem = False Then

                _AOATimeItemPoints.AddItem(DirectCast(EndHeadPoints.Item(i), AOATimeItem).EndPoint)
            Else
                DirectCast(EndHeadPoints.Item(i), AOATimeItem).EndPoint = _EndPoint
                If DirectCast(EndHeadPoints.Item(i), AOATimeItem).TimeItem.TimeItemEEndTime.AddTicks(DirectCast(EndHeadPoints.Item(i), AOATimeItem).TimeItem.TimeItemFFloat) < _EndPoint.PointTime And DirectCast(EndHeadPoints.Item(i), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.NormalTimeItem Then

                    DirectCast(EndHeadPoints.Item(i), AOATimeItem).TimeItem.TimeItemFFloat = _EndPoint.PointTime.Subtract(DirectCast(EndHeadPoints.Item(i), AOATimeItem).TimeItem.TimeItemEEndTime).Ticks
                    DirectCast(EndHeadPoints.Item(i), AOATimeItem).TimeItem.TimeItemTFloat = DirectCast(EndHeadPoints.Item(i), AOATimeItem).TimeItem.TimeItemFFloat
                End If
            End If

        Next i

        '将所有的首节点放到开始节点库中
        For i As Integer = 0 To a.Count - 1
            If DirectCast(a.Item(i), AOATimeItem).TimeItemProperty = AOATimeItemProperty.ActualActivity Then

                Dim theaoapoint As AOATimeItemPoint = DirectCast(a.Item(i), AOATimeItem).HeadPoint
                ' A head point can be shared, so it is added and re-owned only once.
                If _AOATimeItemPoints.IndexOf(theaoapoint) < 0 Then
                    _AOATimeItemPoints.AddItem(theaoapoint)
                    theaoapoint.AOATimeItem = DirectCast(a.Item(i), AOATimeItem)
                    theaoapoint.PointTime = DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemEStarTime
                End If
                If DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_Start Or DirectCast(a.Item(i), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_End Then
                    DirectCast(a.Item(i), AOATimeItem).EndPoint = DirectCast(a.Item(i), AOATimeItem).HeadPoint
                End If
            End If

        Next i

        For i As Integer = 0 To a.Count - 1
            If DirectCast(a.Item(i), AOATimeItem).TimeItemProperty = AOATimeItemProperty.TimeActivity Then

                ' A first TimeActivity starts on the head point of the activity that owns its own
                ' head point, which puts it on the same node.
                DirectCast(a.Item(i), AOATimeItem).HeadPoint = DirectCast(a.Item(i), AOATimeItem).HeadPoint.AOATimeItem.HeadPoint

                If AOATimeItemLinkLib.GetAOATimeItemsFromStart(DirectCast(a.Item(i), AOATimeItem).NextMe).Count = 0 Then
                End If
            End If
        Next

        For i As Integer = 0 To a.Count - 1

            Call SortAOATileItemtEndPoint(DirectCast(a.Item(i), AOATimeItem))

        Next

        a = AOATimeItemLinkLib.GetAllEndAOATimeItem
        For i As Integer = 0 To a.Count - 1
            If DirectCast(a.Item(i), AOATimeItem).TimeItemProperty <> AOATimeItemProperty.ActualActivity Then
                ' A non-actual end activity finishes on the end point of the activity that owns
                ' its end point.
                DirectCast(a.Item(i), AOATimeItem).EndPoint = DirectCast(a.Item(i), AOATimeItem).EndPoint.AOATimeItem.EndPoint
            End If
        Next

        '将遗漏的点纳入到点库中
        For Each nlAOATimeItem As TimeItem In GanttPlan.ExcelGanttRows.GetNoLinkTimeItems

            ' Only level-0 rows without links are added, each with its own two points at its early
            ' start and late finish.
            If nlAOATimeItem.TimeItemJibie = 0 Then
                nlAOATimeItem.AOATimeItem.HeadPoint.AOATimeItem = nlAOATimeItem.AOATimeItem
                nlAOATimeItem.AOATimeItem.EndPoint.AOATimeItem = nlAOATimeItem.AOATimeItem
                nlAOATimeItem.AOATimeItem.HeadPoint.PointTime = nlAOATimeItem.TimeItemEStarTime
                nlAOATimeItem.AOATimeItem.EndPoint.PointTime = nlAOATimeItem.TimeItemLEndTime
                _AOATimeItemPoints.AddItem(nlAOATimeItem.AOATimeItem.HeadPoint)
                _AOATimeItemPoints.AddItem(nlAOATimeItem.AOATimeItem.EndPoint)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Depth-first walk that gives an activity and its successors one shared node. If a successor's
    ''' head point is already in the library, that point becomes this activity's end; otherwise this
    ''' activity's own end point is registered at its early finish plus free float. Example: with
    ''' A→B and A→C and neither head registered, A's end point goes in at A's finish, and both B and
    ''' C start from it. An activity reached from several predecessors is walked once per path.
    ''' </summary>
    Private Sub SortAOATileItemtEndPoint(sAOATimeItem As AOATimeItem)
        Dim theaoapoint As AOATimeItemPoint
        Dim lAOATimeItem As ArrayList = AOATimeItemLinkLib.GetAOATimeItemsFromStart(sAOATimeItem)
        For i As Integer = 0 To lAOATimeItem.Count - 1
            If _AOATimeItemPoints.IndexOf(DirectCast(lAOATimeItem.Item(i), AOATimeItem).HeadPoint) >= 0 Then
                theaoapoint = DirectCast(lAOATimeItem.Item(i), AOATimeItem).HeadPoint
                theaoapoint.PointTime = DirectCast(lAOATimeItem.Item(i), AOATimeItem).TimeItem.TimeItemEStarTime

                Exit For

            End If
        Next i

        If theaoapoint Is Nothing Then

            ' A non-actual activity with no successors gets no node here.
            If Not (lAOATimeItem.Count = 0 And sAOATimeItem.TimeItemProperty <> AOATimeItemProperty.ActualActivity) Then
                If _AOATimeItemPoints.IndexOf(sAOATimeItem.EndPoint) < 0 Then
                    _AOATimeItemPoints.AddItem(sAOATimeItem.EndPoint)
                    sAOATimeItem.EndPoint.PointTime = sAOATimeItem.TimeItem.TimeItemEEndTime.AddTicks(sAOATimeItem.TimeItem.TimeItemFFloat)
                    sAOATimeItem.EndPoint.AOATimeItem = sAOATimeItem
                End If
                theaoapoint = sAOATimeItem.EndPoint
            End If
        Else
            ' A milestone's head and end are the same point.
            sAOATimeItem.EndPoint = theaoapoint
            If sAOATimeItem.TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_Start Or sAOATimeItem.TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_End Then
                sAOATimeItem.HeadPoint = theaoapoint
            End If
        End If

        For i As Integer = 0 To lAOATimeItem.Count - 1
            DirectCast(lAOATimeItem.Item(i), AOATimeItem).HeadPoint = theaoapoint
            If DirectCast(lAOATimeItem.Item(i), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_Start Or DirectCast(lAOATimeItem.Item(i), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_End Then
                DirectCast(lAOATimeItem.Item(i), AOATimeItem).EndPoint = theaoapoint
            End If
        Next

        ' With no successors and an open end, the activity ends on _EndPoint, its own end point
        ' leaves the library, and a normal activity finishing earlier gets the gap as float.
        If lAOATimeItem.Count = 0 Then

            If GanttPlan.ExcelGanttRows.EndOpenItem = True Then
                Try
                    ' Errors from removing a point that is not in the library are ignored.
                    If Not sAOATimeItem.EndPoint Is _EndPoint Then _AOATimeItemPoints.Remove(_AOATimeItemPoints.IndexOf(sAOATimeItem.EndPoint))
                Catch ex As Exception

                End Try
                sAOATimeItem.EndPoint = _EndPoint
                ' The first activity to reach the open end becomes its owner.
                If _EndPoint.AOATimeItem Is Nothing Then _EndPoint.AOATimeItem = sAOATimeItem
                If sAOATimeItem.TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_Start Or sAOATimeItem.TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_End Then
                    sAOATimeItem.HeadPoint = _EndPoint
                End If

                If sAOATimeItem.TimeItem.TimeItemEEndTime < _EndPoint.PointTime And sAOATimeItem.TimeItem.TimeItemType = TimeItemTypeEnum.NormalTimeItem Then
                    sAOATimeItem.TimeItem.TimeItemFFloat = _EndPoint.PointTime.Subtract(sAOATimeItem.TimeItem.TimeItemEEndTime).Ticks
                    sAOATimeItem.TimeItem.TimeItemTFloat = sAOATimeItem.TimeItem.TimeItemFFloat
                End If

            End If

        Else
            For i As Integer = 0 To lAOATimeItem.Count - 1
                Call SortAOATileItemtEndPoint(DirectCast(lAOATimeItem.Item(i), AOATimeItem))
            Next
        End If
    End Sub

    ''' <summary>
    ''' 将子AOA加入父AOA中
    ''' </summary>
    ''' <param name="a"></param>
    ''' <remarks></remarks>
    Private Sub SortAOAItems(a As AOAItems)

        ' Works bottom-up: sub-classes are handled before their parent's own activities are split
        ' into child AOAItems. The milestone fix below runs once per call, at every level of the
        ' recursion.
        Dim c As Integer = a.Count - 1

        For i As Integer = 0 To c
            If a.Item(i).IsClass Then
                SortAOAItems(a.Item(i).SubAOAs)

                If a.Item(i).AOATimeItems.Count >= 1 Then
                    AddAOATimeItemsToAOAItems(a.Item(i).AOATimeItems, a.Item(i).SubAOAs)

                End If
            End If

        Next i

        Dim x As ArrayList = AOATimeItemLinkLib.GetAllAOATimeItem

        For i As Integer = 0 To x.Count - 1
            ' Milestones use one point for both head and end, so both points are set to name the
            ' milestone itself as owner.
            If DirectCast(x.Item(i), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_Start Or DirectCast(x.Item(i), AOATimeItem).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_End Then
                If Not DirectCast(x.Item(i), AOATimeItem).HeadPoint.AOATimeItem Is DirectCast(x.Item(i), AOATimeItem) Then
                    DirectCast(x.Item(i), AOATimeItem).HeadPoint.AOATimeItem = DirectCast(x.Item(i), AOATimeItem)
                End If
                If Not DirectCast(x.Item(i), AOATimeItem).EndPoint.AOATimeItem Is DirectCast(x.Item(i), AOATimeItem) Then
                    DirectCast(x.Item(i), AOATimeItem).EndPoint.AOATimeItem = DirectCast(x.Item(i), AOATimeItem)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' 把所有的工时加入父AOA里的AOATimeItems集合里面
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddAOATimeItemsToAOAItems(a As AOATimeItems, b As AOAItems)

        ' Empties a of its non-dummy activities. Each becomes the first item of a new child
        ' AOAItem in b, and AOATimeItemStartChecked then pulls its successors from a into the same
        ' or neighbouring children. Dummy activities stay in a.
        If a Is Nothing Then
            Exit Sub
        End If

        a.Sort()

        For i As Integer = 0 To a.Count - 1

            ' AOATimeItemStartChecked removes items from a, so the index can run past the end; the
            ' loop stops when it does.
            If i > a.Count - 1 Or i < 0 Then

                Exit Sub
            End If

            ' Before being moved, an actual activity owns its end point and a milestone its head
            ' point.
            If a.Item(i).TimeItemProperty = AOATimeItemProperty.ActualActivity Then

                a.Item(i).EndPoint.AOATimeItem = a.Item(i)

            End If

            If a.Item(i).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_Start Or a.Item(i).TimeItem.TimeItemType = TimeItemTypeEnum.Milestone_End Then

                a.Item(i).HeadPoint.AOATimeItem = a.Item(i)

            End If

            '非dummy的工时单元分配到一个单独的AOAITEM里
            Dim thesubai As AOATimeItem = a.Item(i)

            If Not (thesubai.TimeItemProperty = AOATimeItemProperty.DummyActivity) Then
                Dim thisaoa As AOAItem = b.AddItem
                thisaoa.AOATimeItems.AddItem(thesubai)
                a.Remove(a.IndexOf(thesubai))
                ' Steps back because the item at i was removed.
                i = i - 1

            End If

            '把所有与前置活动相连接的，且前置活动是断头的时候，将该工时单元与前置活动放到新的AOATimeItems集合里，并将该AOATimeItems添加到AOAItem集合里
            AOATimeItemStartChecked(thesubai, a, b)

        Next i

    End Sub

    ''' <summary>
    ''' 把所有与前置活动相连接的，且前置活动是断头的时候，将该工时单元与前置活动放到新的AOATimeItems集合里，并将该AOATimeItems添加到AOAItem集合里
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AOATimeItemStartChecked(SAOATimeItem As AOATimeItem, _
                            SAOATimeItems As AOATimeItems, SAOAItems As AOAItems)
        Dim childItems As New ArrayList         '子工时单元集合
        Dim otheritems As New ArrayList          '不在当前集合中的子工时单元
        Dim asubactivity As AOATimeItem          '子工时单元
        Dim anaoaitem As AOAItem                   '新的AOA
        ' Successors outside SAOATimeItems are set aside in otheritems. Of the rest, the first
        ' actual one (or else the first one) continues this activity's row, and the others get
        ' their own rows, all handled recursively.
        childItems = AOATimeItemLinkLib.GetAOATimeItemsFromStart(SAOATimeItem)
        If childItems.Count = 0 Then
            Exit Sub

        End If
        For i As Integer = 0 To childItems.Count - 1

            If i > (childItems.Count - 1) Then
                Exit For
            End If

            '将不在当前集合中的子工时单元移出
            If SAOATimeItems.IndexOf(childItems.Item(i)) < 0 Then
                otheritems.Add(childItems.Item(i))
                childItems.Remove(childItems.Item(i))
                i = i - 1

            End If
        Next

        For i As Integer = 0 To childItems.Count - 1
            If DirectCast(childItems.Item(i), AOATimeItem).TimeItemProperty = AOATimeItemProperty.ActualActivity Then
                asubactivity = DirectCast(childItems.Item(i), AOATimeItem)
                asubactivity.EndPoint.AOATimeItem = asubactivity
                Exit For
            End If
        Next i

        '开始建立所有具有同一个开始节点的AOATimeItem建立连接关系，
        '如果开始节点是实工作，那么用实工作建立新的单独的AOA,否则就是普通工作

        If asubactivity Is Nothing And childItems.Count > 0 Then
            asubactivity = DirectCast(childItems.Item(0), AOATimeItem)
        End If
        ' A non-actual activity's end point is owned by the first match in this order: the chosen
        ' successor if actual, an actual child, an actual outside successor, a time-activity
        ' child, a time-activity outside successor. It becomes Nothing if none fits.
        If Not SAOATimeItem.TimeItemProperty = AOATimeItemProperty.ActualActivity Then
            Dim startitem As AOATimeItem = asubactivity

            If Not startitem Is Nothing Then
                If Not startitem.TimeItemProperty = AOATimeItemProperty.ActualActivity Then
                    startitem = Nothing
                End If

            End If

            If startitem Is Nothing Then
                For j As Integer = 0 To childItems.Count - 1
                    If DirectCast(childItems.Item(j), AOATimeItem).TimeItemProperty = AOATimeItemProperty.ActualActivity Then
                        startitem = DirectCast(childItems.Item(j), AOATimeItem)
                        Exit For
                    End If
                Next j
            End If

            If startitem Is Nothing Then
                For j As Integer = 0 To otheritems.Count - 1
                    If DirectCast(otheritems.Item(j), AOATimeItem).TimeItemProperty = AOATimeItemProperty.ActualActivity Then
                        startitem = DirectCast(otheritems.Item(j), AOATimeItem)
                        Exit For
                    End If
                Next j
            End If

            If startitem Is Nothing Then
                For j As Integer = 0 To childItems.Count - 1
                    If DirectCast(childItems.Item(j), AOATimeItem).TimeItemProperty = AOATimeItemProperty.TimeActivity Then
                        startitem = DirectCast(childItems.Item(j), AOATimeItem)
                        Exit For
                    End If
                Next j
            End If

            If startitem Is Nothing Then
                For j As Integer = 0 To otheritems.Count - 1
                    If DirectCast(otheritems.Item(j), AOATimeItem).TimeItemProperty = AOATimeItemProperty.TimeActivity Then
                        startitem = DirectCast(otheritems.Item(j), AOATimeItem)
                        Exit For
                    End If
                Next j
            End If

            SAOATimeItem.EndPoint.AOATimeItem = startitem

        End If

        If Not asubactivity Is Nothing Then

            If Not asubactivity.TimeItemProperty = AOATimeItemProperty.DummyActivity Then

                ' After a non-dummy, the chosen successor joins that activity's collection; after
                ' a dummy, it starts a new row.
                If Not SAOATimeItem.TimeItemProperty = AOATimeItemProperty.DummyActivity Then
                    If SAOATimeItems.IndexOf(asubactivity) >= 0 Then
                        SAOATimeItem.AOATimeItems.AddItem(asubactivity)
                        SAOATimeItems.Remove(SAOATimeItems.IndexOf(asubactivity))
                    End If
                Else
                    anaoaitem = SAOAItems.AddItem
                    If SAOATimeItems.IndexOf(asubactivity) >= 0 Then
                        anaoaitem.AOATimeItems.AddItem(asubactivity)
                        SAOATimeItems.Remove(SAOATimeItems.IndexOf(asubactivity))
                    End If
                End If
            End If
            ' Recursion carries the row along the chain of chosen successors.
            AOATimeItemStartChecked(asubactivity, SAOATimeItems, SAOAItems)       '继续递归
        End If

        If childItems.Count > 0 Then
            For j As Integer = 0 To childItems.Count - 1

                If Not asubactivity Is DirectCast(childItems.Item(j), AOATimeItem) Then

                    If SAOATimeItems.IndexOf(DirectCast(childItems.Item(j), AOATimeItem)) >= 0 Then
                        If Not (DirectCast(childItems.Item(j), AOATimeItem).TimeItemProperty = AOATimeItemProperty.DummyActivity) Then

                            If Not (asubactivity.TimeItemProperty = AOATimeItemProperty.DummyActivity) Then

                                ' Other successors get new rows on alternate sides of the row
                                ' holding the chosen one: odd j at that row's index plus one, even
                                ' j at that row's index. Example: for children B, C and D with B
                                ' chosen, C is inserted at B's row index plus one and D at B's row
                                ' index.
                                If Not (j Mod 2 = 0) Then
                                    anaoaitem = SAOAItems.AddItemAt(SAOAItems.IndexOf(asubactivity.AOATimeItems.AOAItem) + 1)
                                Else
                                    anaoaitem = SAOAItems.AddItemAt(SAOAItems.IndexOf(asubactivity.AOATimeItems.AOAItem))
                                End If

                                anaoaitem.AOATimeItems.AddItem(DirectCast(childItems.Item(j), AOATimeItem))
                                SAOATimeItems.Remove(SAOATimeItems.IndexOf(DirectCast(childItems.Item(j), AOATimeItem)))

                                DirectCast(childItems.Item(j), AOATimeItem).EndPoint.AOATimeItem = DirectCast(childItems.Item(j), AOATimeItem)

                            End If

                        End If

                        ' Each other successor still in the collection is walked too, whether or
                        ' not it was moved.
                        AOATimeItemStartChecked(DirectCast(childItems.Item(j), AOATimeItem), SAOATimeItems, SAOAItems)

                    End If

                End If

            Next j
        End If

    End Sub

    ''' <summary>
    '''将AOAItems中的所有子AOA集合到一个AOA中
    ''' </summary>
    ''' <param name="a"></param>
    ''' <remarks></remarks>
    Private Sub ToGetAinSmallAOA(a As AOAItems)

        ' Packs rows: each plain AOAItem absorbs following non-class AOAItems whose items do not
        ' overlap it, stopping at the next class, and sub-classes are packed recursively. A range
        ' runs from the smallest value at index 0 to the largest at index 4 of the row's items.
        ' Example with Region.X 5: a row covering 0 to 100 absorbs one covering 120 to 200,
        ' because 100 + 10 < 120, and its range grows to 0 to 200.
        If a.Count = 0 Then
            Exit Sub
        End If
        Dim Sp As New System.Drawing.Point(Integer.MaxValue, Integer.MinValue)
        Dim tSP As New System.Drawing.Point(Integer.MaxValue, Integer.MinValue)
        Dim itemnumber, i, u As Integer
        itemnumber = a.Count
        '将A中所有A子网的点加入到第一个AOA,并将第一个AOA子网的上边界Y加入到SP内
        If a.Count = 1 And a.Item(0).SubAOAs.Count > 0 Then
            ToGetAinSmallAOA(a.Item(0).SubAOAs)
        End If
        For i = 0 To a.Count - 2
            If i > a.Count - 2 Then
                Return
            End If
            If a.Item(i).SubAOAs.Count > 0 Then
                ToGetAinSmallAOA(a.Item(i).SubAOAs)
            Else
                Sp = New System.Drawing.Point(Integer.MaxValue, Integer.MinValue)
                For j As Integer = 0 To a.Item(i).AOATimeItems.Count - 1
                    Sp.X = System.Math.Min(a.Item(i).AOATimeItems.Item(j)(0), Sp.X)
                    Sp.Y = System.Math.Max(a.Item(i).AOATimeItems.Item(j)(4), Sp.Y)
                Next j
                For u = i + 1 To a.Count - 1
                    If a.Item(u).IsClass Then
                        Exit For
                    End If
                    tSP = New System.Drawing.Point(Integer.MaxValue, Integer.MinValue)

                    For w As Integer = 0 To a.Item(u).AOATimeItems.Count - 1
                        tSP.X = System.Math.Min(a.Item(u).AOATimeItems.Item(w)(0), tSP.X)
                        tSP.Y = System.Math.Max(a.Item(u).AOATimeItems.Item(w)(4), tSP.Y)
                    Next
                    '判断两个工时单元是否发生碰撞
                    If (Sp.Y + ItemPointStyle.Region.X * 2 < tSP.X) Or (Sp.X > tSP.Y + ItemPointStyle.Region.X * 2) Then

                        '将其他的工时全部并入到基本的工时中
                        For en As Integer = 0 To a.Item(u).AOATimeItems.Count - 1
                            a.Item(i).AOATimeItems.AddItem(a.Item(u).AOATimeItems.Item(en))
                        Next
                        ' The absorbed row is removed and u steps back to read the row that now
                        ' fills its slot.
                        a.Remove(u)
                        u = u - 1
                        Sp.X = System.Math.Min(Sp.X, tSP.X)
                        Sp.Y = System.Math.Max(Sp.Y, tSP.Y)
                    End If
                    If (u = a.Count - 1) Then
                        GoTo l
                    End If
                Next u

            End If
l:
        Next i

    End Sub

    ''' <summary>
    ''' 将干扰行调整到无干扰的地方
    ''' </summary>
    ''' <param name="a"></param>
    ''' <remarks></remarks>
    Private Sub SortB(a As AOAItems)

        ' Moves an item whose head and end owners both lie in other rows into a row between it and
        ' them, provided that row's items do not overlap it in the index 0 to index 4 range. Items
        ' with both owners below search later rows; items with both owners above search earlier
        ' rows, from ki − 1 back to 0. A moved item leaves its row, and j steps back.
        Dim j As Integer
        Dim k As Integer

        Dim t As New ArrayList
        Dim tp As New System.Drawing.Point
        Dim tj As Boolean
        Dim ki As Integer

        For ki = 0 To a.Count - 1
            If ki > a.Count - 1 Then
                Exit For
            End If

            For j = 0 To a.Item(ki).AOATimeItems.Count - 1
                If j > a.Item(ki).AOATimeItems.Count - 1 Then
                    Exit For
                End If

                If Not a.Item(ki).AOATimeItems(j).HeadPoint.AOATimeItem.AOATimeItems Is a.Item(ki).AOATimeItems And Not a.Item(ki).AOATimeItems(j).EndPoint.AOATimeItem.AOATimeItems Is a.Item(ki).AOATimeItems Then

                    If a.Item(ki).AOATimeItems(j).HeadPoint.AOATimeItem.CoordinateY > a.Item(ki).AOATimeItems(j).CoordinateY And a.Item(ki).AOATimeItems(j).EndPoint.AOATimeItem.CoordinateY > a.Item(ki).AOATimeItems(j).CoordinateY Then
                        For k = ki + 1 To a.Count - 1
                            If a.Item(k).AOATimeItems.Count = 0 Then

                            ElseIf a.Item(k).AOATimeItems.Item(0).CoordinateY > a.Item(ki).AOATimeItems(j).HeadPoint.AOATimeItem.CoordinateY Or a.Item(k).AOATimeItems.Item(0).CoordinateY > a.Item(ki).AOATimeItems(j).EndPoint.AOATimeItem.CoordinateY Then
                                If Not a.Item(k).AOATimeItems.Item(0).CoordinateY = a.Item(ki).AOATimeItems(j).HeadPoint.AOATimeItem.CoordinateY And Not a.Item(k).AOATimeItems.Item(0).CoordinateY = a.Item(ki).AOATimeItems(j).EndPoint.AOATimeItem.CoordinateY Then

                                    tj = True
                                    For p As Integer = 0 To a.Item(k).AOATimeItems.Count - 1
                                        ' Two ranges overlap when each starts before the other
                                        ' ends.
                                        If a.Item(ki).AOATimeItems(j)(4) > a.Item(k).AOATimeItems(p)(0) And a.Item(ki).AOATimeItems(j)(0) < a.Item(k).AOATimeItems(p)(4) Then
                                            tj = False
                                            Exit For
                                        End If
                                    Next p
                                    If tj Then
                                        a.Item(k).AOATimeItems.AddItem(a.Item(ki).AOATimeItems(j))
                                        a.Item(ki).AOATimeItems.Remove(j)
                                        j = j - 1
                                        GoTo m
                                    End If
                                End If
                            End If
                        Next k
                    End If

                    '第二步走
                    If a.Item(ki).AOATimeItems(j).HeadPoint.AOATimeItem.CoordinateY < a.Item(ki).AOATimeItems(j).CoordinateY And a.Item(ki).AOATimeItems(j).EndPoint.AOATimeItem.CoordinateY < a.Item(ki).AOATimeItems(j).CoordinateY Then
                        For ktl As Integer = ki - 1 To 0 Step -1
                            If a.Item(ktl).AOATimeItems.Count = 0 Then

                            ElseIf a.Item(ktl).AOATimeItems.Item(0).CoordinateY > a.Item(ki).AOATimeItems(j).HeadPoint.AOATimeItem.CoordinateY Or a.Item(ktl).AOATimeItems.Item(0).CoordinateY > a.Item(ki).AOATimeItems(j).EndPoint.AOATimeItem.CoordinateY Then
                                If Not a.Item(ktl).AOATimeItems.Item(0).CoordinateY = a.Item(ki).AOATimeItems(j).HeadPoint.AOATimeItem.CoordinateY And Not a.Item(ktl).AOATimeItems.Item(0).CoordinateY = a.Item(ki).AOATimeItems(j).EndPoint.AOATimeItem.CoordinateY Then
                                    tj = True
                                    For p As Integer = 0 To a.Item(ktl).AOATimeItems.Count - 1
                                        If a.Item(ki).AOATimeItems(j)(4) > a.Item(ktl).AOATimeItems(p)(0) And a.Item(ki).AOATimeItems(j)(0) < a.Item(ktl).AOATimeItems(p)(4) Then
                                            tj = False
                                        End If
                                    Next p
                                    If tj Then
                                        a.Item(ktl).AOATimeItems.AddItem(a.Item(ki).AOATimeItems(j))
                                        a.Item(ki).AOATimeItems.Remove(j)
                                        j = j - 1
                                        GoTo m
                                    End If
                                End If
                            End If
                        Next ktl
                    End If
                End If
m:          Next j

            ' Rows nested under this row are handled after its own items.
            If a.Item(ki).SubAOAs.Count > 0 Then
                Call SortB(a.Item(ki).SubAOAs)           '递归
            End If

        Next

    End Sub

    ''' <summary>
    ''' 排序点，获得A点号
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortAOATimeItemPointItems()

        ' Points are numbered 1 to Count in the order set by AOATimeItemPoints.Sort, so the
        ' numbers follow that order.
        _AOATimeItemPoints.Sort()

        For i As Integer = 0 To _AOATimeItemPoints.Count - 1
            _AOATimeItemPoints.Item(i).PointNum = i + 1
        Next
    End Sub


End Class
