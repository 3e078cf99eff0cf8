''' <summary>
''' Holds an ordered list of TimeItem rows, a TimeItemRelations set of links and the project start,
''' end and limit dates, and computes early dates, late dates and floats for linked items.
''' TimeCalculate_noCalendar runs the calculation in a fixed order. InitializeTimeItems resets every
''' row. ForwardCalculate recurses along outgoing links to push early dates later. Late dates are
''' then seeded on end items, and BackwardCalculate recurses along incoming links to pull them
''' earlier. Floats are derived, and CalculateSummaryRows rebuilds rows with positive TimeItemJibie
''' from the rows after them. The mLatestItem and mEarliestItem fields are shared between
''' InitializeTimeItems and TimeCalculate_noCalendar, which sets the project dates from them.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> Public Class GanttRows
    Inherits System.Collections.CollectionBase
    ''' <summary>
    ''' Latest starts at year 1 and earliest at 9999, so the first real item compared replaces each.
    ''' InitializeTimeItems sets them so again at the start of each calculation.
    ''' </summary>
    Sub New()
        mTimeItemLinks = New TimeItemRelations
        ' The project dates default to now and one year later. ProjectLimitTime has no effect on
        ' the calculation until UseProjectLimitTime is set to True.
        mProjectStartTime = Date.Now
        mProjectEndTime = Date.Now.AddYears(1)
        mProjectLimitTime = Date.Now.AddYears(1)
        mUseProjectLimitTime = False

        mLatestItem = New TimeItem(Nothing)
        mLatestItem.TimeItemEEndTime = New Date(1, 1, 1)
        mEarliestItem = New TimeItem(Nothing)
        mEarliestItem.TimeItemEStarTime = New Date(9999, 1, 1)
    End Sub
    Public Enum TimeItemSortType
        EStartTime = 1
        EEndTime = 2
    End Enum
    Private mProjectStartTime As Date
    Private mProjectEndTime As Date
    Private mProjectLimitTime As Date
    Private mUseProjectLimitTime As Boolean
    ''' <summary>
    ''' These hold references to items, not copies: the item with the latest early end and the item
    ''' with the earliest early start. Until a real item has been compared, they point to the
    ''' detached sentinel items built with Nothing.
    ''' </summary>
    Private mLatestItem As ExcelPlanAddin.TimeItem
    Private mEarliestItem As ExcelPlanAddin.TimeItem
    ''' <summary>
    ''' The links drive both passes. Only items in GetAllTimeItem's list are walked, get late dates
    ''' seeded and get floats computed. Other rows get only the InitializeTimeItems reset.
    ''' </summary>
    Private mTimeItemLinks As ExcelPlanAddin.TimeItemRelations

    ''' <summary>
    ''' Written by CalculateSummaryRows and CalculateSummaryRowsByRun. It is zero for an empty
    ''' collection, and it caps every TimeItemJibie in their second pass.
    ''' </summary>
    Public MaxClass As Integer = 0
    Public IsChanged As Boolean = False
    Private mFrontOpenItem As Boolean = False
    Private mEndOpenItem As Boolean = False
    Public Sub Add(ByVal aTimeItem As TimeItem)
        Me.List.Add(aTimeItem)
    End Sub
    Public Function AddNewTimeItem() As TimeItem
        ' The new item is built with this collection passed in, whereas Add stores whatever item
        ' it is given.
        Dim aTimeItem As New TimeItem(Me)
        Me.List.Add(aTimeItem)
        Return aTimeItem
    End Function
    Public Function IndexOf(ByVal value As Object) As Integer
        Return Me.List.IndexOf(value)
    End Function
    Public Sub Remove(ByVal aTimeItem As TimeItem)
        Me.List.Remove(aTimeItem)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal aTimeItem As TimeItem)
        Me.List.Insert(index, aTimeItem)
    End Sub
    ''' <summary>
    ''' NewIndex counts positions after the item has been removed. Example: with five items, moving
    ''' index 1 to 4 leaves four items after RemoveAt, so NewIndex equals Count and the item is
    ''' appended as the last one.
    ''' </summary>
    Public Sub Move(ByVal OldIndex As Integer, ByVal NewIndex As Integer)
        Dim movedObj As Object
        movedObj = List(OldIndex)
        Me.List.RemoveAt(OldIndex)
        If NewIndex = Me.Count Then
            Me.List.Add(movedObj)
        Else
            Me.List.Insert(NewIndex, movedObj)
        End If

    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
        MyBase.OnRemove(index, value)
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        MyBase.OnRemoveComplete(index, value)
    End Sub
    ''' <summary>
    ''' The count is taken before the loop and index 0 is removed each time, so every item goes
    ''' through Remove and the collection's remove hooks run once per item.
    ''' </summary>
    Public Sub RemoveAll()
        Dim itemCount As Integer
        itemCount = Me.List.Count
        For i As Integer = 1 To itemCount
            Me.Remove(CType(Me.List(0), TimeItem))
        Next
    End Sub
    ''' <summary>
    ''' Sorting goes through InnerList, so CollectionBase's insert and set hooks do not run. The
    ''' order comes from PlanCompare's EStartTimeComparer.
    ''' </summary>
    Public Sub Sort(ByVal type As TimeItemSortType)
        Dim tempSort As PlanCompare.TimeItemComparer.EStartTimeComparer
        Select Case type
            Case TimeItemSortType.EStartTime
                tempSort = New PlanCompare.TimeItemComparer.EStartTimeComparer
                Me.InnerList.Sort(tempSort)
            Case TimeItemSortType.EEndTime
        End Select
    End Sub
    Default Public ReadOnly Property Item(ByVal Index As Integer) As TimeItem
        Get
            Return CType(Me.List(Index), TimeItem)
        End Get
    End Property
    ''' <summary>
    ''' Returns Date.MinValue for an empty collection.
    ''' </summary>
    Public ReadOnly Property MaxTime() As Date
        Get
            Dim aTimeItem As TimeItem
            Dim maxTimeItem As Date = Date.MinValue
            For Each aTimeItem In Me.List
                If aTimeItem.TimeItemEEndTime > maxTimeItem Then maxTimeItem = aTimeItem.TimeItemEEndTime
            Next

            Return maxTimeItem
        End Get
    End Property
    ''' <summary>
    ''' Returns Date.MaxValue for an empty collection.
    ''' </summary>
    Public ReadOnly Property MinTime() As Date
        Get
            Dim aTimeItem As TimeItem
            Dim minTimeItem As Date = Date.MaxValue
            For Each aTimeItem In Me.List
                If aTimeItem.TimeItemEStarTime < minTimeItem Then minTimeItem = aTimeItem.TimeItemEStarTime
            Next
            Return minTimeItem
        End Get
    End Property
    ''' <summary>
    ''' Only items whose actual start is strictly before their actual end count. If none qualify,
    ''' Date.MinValue is returned.
    ''' </summary>
    Public ReadOnly Property ActualMaxTime() As Date
        Get
            Dim aTimeItem As TimeItem
            Dim maxTimeItem As Date = Date.MinValue
            For Each aTimeItem In Me.List
                If aTimeItem.TimeItemActualStarttime < aTimeItem.TimeItemActualEndtime Then
                    If aTimeItem.TimeItemActualEndtime > maxTimeItem Then maxTimeItem = aTimeItem.TimeItemActualEndtime
                End If
            Next
            Return maxTimeItem
        End Get
    End Property
    ''' <summary>
    ''' It uses the same filter as ActualMaxTime. If no item qualifies, Date.MaxValue is returned.
    ''' </summary>
    Public ReadOnly Property ActualMinTime() As Date
        Get
            Dim aTimeItem As TimeItem
            Dim minTimeItem As Date = Date.MaxValue
            For Each aTimeItem In Me.List
                If aTimeItem.TimeItemActualStarttime < aTimeItem.TimeItemActualEndtime Then
                    If aTimeItem.TimeItemActualStarttime < minTimeItem Then minTimeItem = aTimeItem.TimeItemActualStarttime
                End If

            Next
            Return minTimeItem
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when the collection is empty or no TimeItemJibie is positive.
    ''' </summary>
    Public ReadOnly Property GetMaxLay() As Integer
        Get
            Dim maxLayer As Integer = 0
            Dim j As Integer
            For j = 0 To Me.Count - 1
                If Me.Item(j).TimeItemJibie > maxLayer Then maxLayer = Me.Item(j).TimeItemJibie
            Next

            Return maxLayer
        End Get
    End Property

    Public Property FrontOpenItem() As Boolean
        Get
            Return Me.mFrontOpenItem
        End Get
        Set(ByVal value As Boolean)
            Me.mFrontOpenItem = value
        End Set
    End Property

    Public Property EndOpenItem() As Boolean
        Get
            Return Me.mEndOpenItem
        End Get
        Set(ByVal value As Boolean)
            Me.mEndOpenItem = value
        End Set
    End Property

    Public Sub Sort()
        Dim tempSort As PlanCompare.TimeItemComparer.EStartTimeComparer
        tempSort = New PlanCompare.TimeItemComparer.EStartTimeComparer
        Me.InnerList.Sort(tempSort)
    End Sub
    ''' <summary>
    ''' A linear search in index order: with duplicate keys the lowest index wins, and Nothing is
    ''' returned when no key matches.
    ''' </summary>
    Public Function GetTimeItemFormKey(ByVal key As String) As TimeItem
        Dim i As Integer
        For i = 0 To Me.Count - 1
            If Me.Item(i).TimeItemKey = key Then
                Return Me.Item(i)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' This has the same search rules as GetTimeItemFormKey, but it compares TimeItemCode.
    ''' </summary>
    Public Function GetTimeItemFormCode(ByVal code As String) As TimeItem
        Dim i As Integer
        For i = 0 To Me.Count - 1
            If Me.Item(i).TimeItemCode = code Then
                Return Me.Item(i)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Hidden from property grids and designer serialization. It returns the same instance the
    ''' calculation reads, so links changed through it take effect on the next
    ''' TimeCalculate_noCalendar.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility((System.ComponentModel.DesignerSerializationVisibility.Hidden))> Public ReadOnly Property TimeItemLinks() As TimeItemRelations
        Get
            TimeItemLinks = Me.mTimeItemLinks
        End Get
    End Property

    Public Property ProjectStartTime() As Date
        Get
            Return Me.mProjectStartTime
        End Get
        Set(ByVal value As Date)
            Me.mProjectStartTime = value
        End Set
    End Property
    Public Property ProjectEndTime() As Date
        Get
            Return Me.mProjectEndTime
        End Get
        Set(ByVal value As Date)
            Me.mProjectEndTime = value
        End Set
    End Property
    Public Property ProjectLimitTime() As Date
        Get
            Return Me.mProjectLimitTime
        End Get
        Set(ByVal value As Date)
            Me.mProjectLimitTime = value
        End Set
    End Property
    Public Property UseProjectLimitTime() As Boolean
        Get
            Return Me.mUseProjectLimitTime
        End Get
        Set(ByVal value As Boolean)
            Me.mUseProjectLimitTime = value
        End Set
    End Property
    ''' <summary>
    ''' Keeps the rows that IndexOf cannot find in the links' item list, in row order. Each row
    ''' costs a scan of that list.
    ''' </summary>
    Public Function GetNoLinkTimeItems() As ArrayList
        Dim allTimeItems As ArrayList = Me.GetTimeItems
        Dim allTimeItemsWithLink As ArrayList = Me.mTimeItemLinks.GetAllTimeItem
        Dim outArr As New ArrayList
        For Each aItem As TimeItem In allTimeItems
            If allTimeItemsWithLink.IndexOf(aItem) < 0 Then outArr.Add(aItem)
        Next
        Return outArr
    End Function
    ''' <summary>
    ''' A row qualifies when no link names it as its target, so it has no predecessor. This includes
    ''' rows that appear in no link at all.
    ''' </summary>
    Public Function GetBeginTimeItems() As ArrayList
        Dim i As Integer
        Dim BeginItems As New ArrayList
        For i = 0 To Me.Count - 1
            If Me.mTimeItemLinks.GetLinksFromTarget(Me.Item(i)).Count = 0 Then
                BeginItems.Add(Me.Item(i))
            End If
        Next
        Return BeginItems
    End Function
    ''' <summary>
    ''' Returns a new ArrayList in index order. Adding to it or removing from it does not change the
    ''' collection.
    ''' </summary>
    Public Function GetTimeItems() As ArrayList
        Dim i As Integer
        Dim returnItems As New ArrayList
        For i = 0 To Me.Count - 1
            returnItems.Add(Me.Item(i))
        Next
        Return returnItems
    End Function

    ''' <summary>
    ''' This runs the full calculation in place. Each step reads what the earlier ones wrote, so
    ''' reordering them changes the results.
    ''' </summary>
    Public Sub TimeCalculate_noCalendar()
        ' The list holds the item objects themselves, so taking it before the reset is fine: later
        ' writes to the items show through it.
        Dim allTimeItems As ArrayList = Me.mTimeItemLinks.GetAllTimeItem
        Dim aTimeItems As ArrayList
        Dim i As Integer
        Dim IsEndItem As Boolean

        ' Sets each period from the early dates and copies the early dates into the late ones. It
        ' also refills the two sentinels from the rows.
        InitializeTimeItems(Me)

        ' The period is measured here, before the next loop moves target dates. Only normal items
        ' are touched, so milestones keep their zero period and floats.
        For i = 0 To Me.mTimeItemLinks.Count - 1
            If Me.mTimeItemLinks(i).Start.TimeItemType = ExcelPlanModule.TimeItemTypeEnum.NormalTimeItem Then
                Me.mTimeItemLinks(i).Start.TimeItemPeriod = Me.mTimeItemLinks(i).Start.TimeItemEEndTime.Subtract(Me.mTimeItemLinks(i).Start.TimeItemEStarTime).Ticks
                ' This late end is a starting value. BackwardCalculate takes the earlier of it and
                ' each link's requirement, so any real date replaces it.
                Me.mTimeItemLinks(i).Start.TimeItemLEndTime = New Date(9999, 12, 31)
                ' This is the starting value for the minimum that the float loop keeps over each
                ' item's links.
                Me.mTimeItemLinks(i).Start.TimeItemFFloat = Long.MaxValue
            End If
            If Me.mTimeItemLinks(i).Target.TimeItemType = ExcelPlanModule.TimeItemTypeEnum.NormalTimeItem Then
                Me.mTimeItemLinks(i).Target.TimeItemPeriod = Me.mTimeItemLinks(i).Target.TimeItemEEndTime.Subtract(Me.mTimeItemLinks(i).Target.TimeItemEStarTime).Ticks
                Me.mTimeItemLinks(i).Target.TimeItemLEndTime = New Date(9999, 12, 31)
                Me.mTimeItemLinks(i).Target.TimeItemFFloat = Long.MaxValue
            End If
        Next


        For i = 0 To Me.mTimeItemLinks.Count - 1
            If Me.mTimeItemLinks(i).Target.TimeItemType = ExcelPlanModule.TimeItemTypeEnum.NormalTimeItem Then
                ' Linked normal targets restart from year 1, so the forward pass's maximum takes
                ' the predecessor's date and not a stale one; the period is kept. A target with no
                ' successors gets the end 9999-12-31, which ForwardCalculate treats as unset for
                ' StartToStop and StopToStop links.
                Me.mTimeItemLinks(i).Target.TimeItemEStarTime = New Date(1, 1, 1)
                Me.mTimeItemLinks(i).Target.TimeItemEEndTime = Me.mTimeItemLinks(i).Target.TimeItemEStarTime.AddTicks(Me.mTimeItemLinks(i).Target.TimeItemPeriod)
                If Me.mTimeItemLinks.GetLinksFromStart(Me.mTimeItemLinks(i).Target).Count = 0 Then
                    Me.mTimeItemLinks(i).Target.TimeItemEEndTime = New Date(9999, 12, 31)
                End If
            End If
        Next

        ' Items with no predecessor link keep their own early start, and their end is rebuilt from
        ' the period before the walk. Example: start 1 Mar 08:00 with a two-day period gives an
        ' end of 3 Mar 08:00.
        For i = 0 To allTimeItems.Count - 1
            If Me.mTimeItemLinks.GetLinksFromTarget(CType(allTimeItems(i), TimeItem)).Count = 0 Then
                CType(allTimeItems(i), TimeItem).TimeItemEEndTime = CType(allTimeItems(i), TimeItem).TimeItemEStarTime.AddTicks(CType(allTimeItems(i), TimeItem).TimeItemPeriod)
                Me.ForwardCalculate(CType(allTimeItems(i), TimeItem))
            End If
        Next

        ' Every row is compared again first, as the forward pass may have moved the row picked in
        ' InitializeTimeItems earlier, or later for the earliest one.
        For i = 0 To Me.Count - 1
            ' IIf keeps the current holder only when it is strictly later, or strictly earlier for
            ' the start. On a tie the item being compared replaces it, so the last of several
            ' equal dates is the one held.
            Me.mLatestItem = IIf(Me.mLatestItem.TimeItemEEndTime > Me.Item(i).TimeItemEEndTime, Me.mLatestItem, Me.Item(i))
            Me.mEarliestItem = IIf(Me.mEarliestItem.TimeItemEStarTime < Me.Item(i).TimeItemEStarTime, Me.mEarliestItem, Me.Item(i))
        Next
        For i = 0 To Me.mTimeItemLinks.Count - 1
            Me.mLatestItem = IIf(Me.mLatestItem.TimeItemEEndTime > Me.mTimeItemLinks(i).Start.TimeItemEEndTime, Me.mLatestItem, Me.mTimeItemLinks(i).Start)
            Me.mLatestItem = IIf(Me.mLatestItem.TimeItemEEndTime > Me.mTimeItemLinks(i).Target.TimeItemEEndTime, Me.mLatestItem, Me.mTimeItemLinks(i).Target)
            Me.mEarliestItem = IIf(Me.mEarliestItem.TimeItemEStarTime < Me.mTimeItemLinks(i).Start.TimeItemEStarTime, Me.mEarliestItem, Me.mTimeItemLinks(i).Start)
            Me.mEarliestItem = IIf(Me.mEarliestItem.TimeItemEStarTime < Me.mTimeItemLinks(i).Target.TimeItemEStarTime, Me.mEarliestItem, Me.mTimeItemLinks(i).Target)
        Next

        aTimeItems = New ArrayList
        IsEndItem = False
        ' An item counts as an end item when it has no outgoing links, or when none of them is
        ' StopToStart. Example: an item whose only successor link is StartToStart is an end item,
        ' while a single StopToStart successor makes it not one.
        For i = 0 To allTimeItems.Count - 1
            IsEndItem = False
            aTimeItems = Me.mTimeItemLinks.GetLinksFromStart(CType(allTimeItems(i), TimeItem))
            If aTimeItems.Count = 0 Then
                IsEndItem = True
            Else
                IsEndItem = True
                For t As Integer = 0 To aTimeItems.Count - 1
                    If CType(aTimeItems(t), TimeItemRelation).TimeItemLinkStyle = ExcelPlanModule.TimeItemLinkStyle.StopToStart Then IsEndItem = False
                Next
            End If
            If IsEndItem = True Then
                If Me.mUseProjectLimitTime = True Then
                    ' Example: early start 1 Jun, early end 20 Jun, limit 15 Jun. LimitEndTime
                    ' sets both ends to 15 Jun and the late start to 1 Jun, which shortens the
                    ' period to 14 days.
                    If CType(allTimeItems(i), TimeItem).TimeItemEEndTime > Me.mProjectLimitTime Then
                        Me.LimitEndTime(CType(allTimeItems(i), TimeItem), Me.mProjectLimitTime)
                    Else
                        ' If the item already ends by the limit, its late end is the limit and its
                        ' late start lies one period before it.
                        CType(allTimeItems(i), TimeItem).TimeItemLEndTime = Me.mProjectLimitTime
                        CType(allTimeItems(i), TimeItem).TimeItemLStarTime = CType(allTimeItems(i), TimeItem).TimeItemLEndTime.AddTicks(-CType(allTimeItems(i), TimeItem).TimeItemPeriod)
                    End If
                Else
                    ' Without a limit, every end item shares the latest early end found as its
                    ' late end.
                    CType(allTimeItems(i), TimeItem).TimeItemLEndTime = Me.mLatestItem.TimeItemEEndTime
                    CType(allTimeItems(i), TimeItem).TimeItemLStarTime = CType(allTimeItems(i), TimeItem).TimeItemLEndTime.AddTicks(-CType(allTimeItems(i), TimeItem).TimeItemPeriod)
                End If
            End If
        Next

        ' The backward walk starts only from items with no outgoing link. End items that do have
        ' successors were seeded above, and they are reached again through those successors, where
        ' their late dates can only move earlier.
        For i = 0 To allTimeItems.Count - 1
            If Me.mTimeItemLinks.GetLinksFromStart(CType(allTimeItems(i), TimeItem)).Count = 0 Then
                Me.BackwardCalculate(CType(allTimeItems(i), TimeItem))
            End If
        Next

        Dim aItems As New ArrayList

        For i = 0 To allTimeItems.Count - 1
            ' Total float is the late start minus the early start, in ticks. Example: early start
            ' 2 Mar and late start 5 Mar give 3 days, which is 2,592,000,000,000 ticks.
            CType(allTimeItems(i), TimeItem).TimeItemTFloat = CType(allTimeItems(i), TimeItem).TimeItemLStarTime.Subtract(CType(allTimeItems(i), TimeItem).TimeItemEStarTime).Ticks
            aItems = Me.mTimeItemLinks.GetLinksFromStart(CType(allTimeItems(i), TimeItem))
            Dim ltemp As TimeItemRelation
            Dim aTarget As TimeItem
            For Each ltemp In aItems
                aTarget = ltemp.Target
                ' Only normal items take free float from links. A milestone keeps the zero set by
                ' InitializeTimeItems, unless it has no outgoing link, in which case it takes its
                ' total float below.
                If CType(allTimeItems(i), TimeItem).TimeItemType = ExcelPlanModule.TimeItemTypeEnum.NormalTimeItem Then
                    Select Case ltemp.TimeItemLinkStyle
                        Case ExcelPlanModule.TimeItemLinkStyle.StartToStop
                            ' Each branch keeps the smallest gap over this item's links.
                            ' StartToStop measures from this item's early start to the successor's
                            ' early end, less the link's Tag. Example: start 1 Mar, successor end
                            ' 4 Mar and Tag 0 give 3 days.
                            CType(allTimeItems(i), TimeItem).TimeItemFFloat = IIf((aTarget.TimeItemEEndTime.Subtract(CType(allTimeItems(i), TimeItem).TimeItemEStarTime).Ticks - ltemp.Tag < CType(allTimeItems(i), TimeItem).TimeItemFFloat), aTarget.TimeItemEEndTime.Subtract(CType(allTimeItems(i), TimeItem).TimeItemEStarTime).Ticks - ltemp.Tag, CType(allTimeItems(i), TimeItem).TimeItemFFloat)
                        Case ExcelPlanModule.TimeItemLinkStyle.StartToStart
                            ' StartToStart measures from this item's early start to the
                            ' successor's early start, less the Tag.
                            CType(allTimeItems(i), TimeItem).TimeItemFFloat = IIf((aTarget.TimeItemEStarTime.Subtract(CType(allTimeItems(i), TimeItem).TimeItemEStarTime).Ticks - ltemp.Tag < CType(allTimeItems(i), TimeItem).TimeItemFFloat), aTarget.TimeItemEStarTime.Subtract(CType(allTimeItems(i), TimeItem).TimeItemEStarTime).Ticks - ltemp.Tag, CType(allTimeItems(i), TimeItem).TimeItemFFloat)
                        Case ExcelPlanModule.TimeItemLinkStyle.StopToStart
                            ' StopToStart keeps one extra second (10,000,000 ticks) between the end
                            ' and the successor's start, matching ForwardCalculate. A negative gap
                            ' moves the early end back by that amount through LimitEndTime, which
                            ' shortens the item.
                            CType(allTimeItems(i), TimeItem).TimeItemFFloat = IIf((aTarget.TimeItemEStarTime.Subtract(CType(allTimeItems(i), TimeItem).TimeItemEEndTime).Ticks - ltemp.Tag - 10000000 < CType(allTimeItems(i), TimeItem).TimeItemFFloat), aTarget.TimeItemEStarTime.Subtract(CType(allTimeItems(i), TimeItem).TimeItemEEndTime).Ticks - ltemp.Tag - 10000000, CType(allTimeItems(i), TimeItem).TimeItemFFloat)
                            If CType(allTimeItems(i), TimeItem).TimeItemFFloat < 0 Then
                                ' After the cut, EEndTime is earlier and FFloat stays negative, so
                                ' this item's later links are measured from the shortened end.
                                Me.LimitEndTime(CType(allTimeItems(i), TimeItem), CType(allTimeItems(i), TimeItem).TimeItemEEndTime.AddTicks(CType(allTimeItems(i), TimeItem).TimeItemFFloat))
                            End If
                        Case ExcelPlanModule.TimeItemLinkStyle.StopToStop
                            ' StopToStop compares the two early ends, less the Tag.
                            CType(allTimeItems(i), TimeItem).TimeItemFFloat = IIf((aTarget.TimeItemEEndTime.Subtract(CType(allTimeItems(i), TimeItem).TimeItemEEndTime).Ticks - ltemp.Tag < CType(allTimeItems(i), TimeItem).TimeItemFFloat), aTarget.TimeItemEEndTime.Subtract(CType(allTimeItems(i), TimeItem).TimeItemEEndTime).Ticks - ltemp.Tag, CType(allTimeItems(i), TimeItem).TimeItemFFloat)
                    End Select
                End If
            Next
            ' An item with no successors has no link gap to measure, so its free float equals its
            ' total float.
            If aItems.Count = 0 Then
                CType(allTimeItems(i), TimeItem).TimeItemFFloat = CType(allTimeItems(i), TimeItem).TimeItemTFloat
            End If
        Next
        ' Year 1 is the sentinel end. It is still present only when no item has been compared in
        ' this calculation, and in that case the project dates stay unchanged.
        If Me.mLatestItem.TimeItemEEndTime <> New Date(1, 1, 1) Then
            ' The project end comes from the late end of the item with the latest early end, not
            ' from that item's early end.
            Me.mProjectStartTime = Me.mEarliestItem.TimeItemEStarTime
            Me.mProjectEndTime = Me.mLatestItem.TimeItemLEndTime
        End If

        ' Summary rows are rebuilt last, from the early dates this calculation has just produced.
        CalculateSummaryRows(Me)
    End Sub
    ''' <summary>
    ''' Resets the rows before a calculation and rebuilds the two sentinels from them. The sentinels
    ''' are fields of this instance, whatever collection is passed in.
    ''' </summary>
    Private Sub InitializeTimeItems(ByVal rows As GanttRows)
        Dim j As Integer
        mLatestItem = New TimeItem(Nothing)
        mLatestItem.TimeItemEEndTime = New Date(1, 1, 1)
        mEarliestItem = New TimeItem(Nothing)
        mEarliestItem.TimeItemEStarTime = New Date(9999, 1, 1)
        For j = 0 To rows.Count - 1
            Select Case rows(j).TimeItemType
                Case TimeItemTypeEnum.NormalTimeItem
                    rows(j).TimeItemLStarTime = rows(j).TimeItemEStarTime
                    rows(j).TimeItemLEndTime = rows(j).TimeItemEEndTime
                    rows(j).TimeItemHEEndTime = rows(j).TimeItemEEndTime
                    ' Example: early start 1 Mar 08:00 and early end 3 Mar 08:00 give a period of
                    ' 2 days, which is 1,728,000,000,000 ticks.
                    rows(j).TimeItemPeriod = rows(j).TimeItemEEndTime.Subtract(rows(j).TimeItemEStarTime).Ticks
                ' A Milestone_Start keeps its early start and collapses every other date onto it.
                Case TimeItemTypeEnum.Milestone_Start
                    rows(j).TimeItemLStarTime = rows(j).TimeItemEStarTime
                    rows(j).TimeItemEEndTime = rows(j).TimeItemEStarTime
                    rows(j).TimeItemLEndTime = rows(j).TimeItemEStarTime
                    rows(j).TimeItemHEEndTime = rows(j).TimeItemEEndTime
                    rows(j).TimeItemPeriod = 0
                    rows(j).TimeItemTFloat = 0
                    rows(j).TimeItemFFloat = 0
                ' A Milestone_End keeps its early end instead, and its start dates are pulled onto
                ' that end.
                Case TimeItemTypeEnum.Milestone_End
                    rows(j).TimeItemEStarTime = rows(j).TimeItemEEndTime
                    rows(j).TimeItemLStarTime = rows(j).TimeItemEEndTime
                    rows(j).TimeItemLEndTime = rows(j).TimeItemEEndTime
                    rows(j).TimeItemHEEndTime = rows(j).TimeItemEEndTime
                    rows(j).TimeItemPeriod = 0
                    rows(j).TimeItemTFloat = 0
                    rows(j).TimeItemFFloat = 0
            End Select
            mLatestItem = IIf(mLatestItem.TimeItemEEndTime > rows(j).TimeItemEEndTime, mLatestItem, rows(j))
            mEarliestItem = IIf(mEarliestItem.TimeItemEStarTime < rows(j).TimeItemEStarTime, mEarliestItem, rows(j))

        Next
    End Sub
    ''' <summary>
    ''' A depth-first walk over the links leaving sourceItem. A normal successor's early dates only
    ''' move later: they become the later of the current date and the link's requirement, and the
    ''' period is kept. Its constraint is then applied and the walk continues from it. An item
    ''' reached by several paths is walked once per path, so it ends at the largest requirement.
    ''' Milestone targets are not moved, but the walk still passes through them.
    ''' </summary>
    Private Sub ForwardCalculate(ByRef sourceItem As TimeItem)
        For Each ltemp As TimeItemRelation In Me.mTimeItemLinks.GetLinksFromStart(sourceItem)
            Dim aTarget As TimeItem = ltemp.Target
            If aTarget.TimeItemType = ExcelPlanModule.TimeItemTypeEnum.NormalTimeItem Then
                Select Case ltemp.TimeItemLinkStyle
                    Case ExcelPlanModule.TimeItemLinkStyle.StopToStart
                        ' When the source is a Milestone_Start, the successor may start at its
                        ' date with no Tag and no extra second added.
                        If sourceItem.TimeItemType = TimeItemTypeEnum.Milestone_Start Then
                            aTarget.TimeItemEStarTime = IIf(sourceItem.TimeItemEEndTime > aTarget.TimeItemEStarTime, sourceItem.TimeItemEEndTime, aTarget.TimeItemEStarTime)
                        Else
                            ' Example: source end 10:00:00 and Tag 36,000,000,000 ticks (one hour)
                            ' give a required start of 11:00:01. That replaces a current start of
                            ' 09:00, and a two-hour period then ends at 13:00:01.
                            aTarget.TimeItemEStarTime = IIf(sourceItem.TimeItemEEndTime.AddTicks(ltemp.Tag + 10000000) > aTarget.TimeItemEStarTime, sourceItem.TimeItemEEndTime.AddTicks(ltemp.Tag + 10000000), aTarget.TimeItemEStarTime)
                        End If
                        aTarget.TimeItemEEndTime = aTarget.TimeItemEStarTime.AddTicks(aTarget.TimeItemPeriod)
                    Case ExcelPlanModule.TimeItemLinkStyle.StartToStart
                        aTarget.TimeItemEStarTime = IIf(sourceItem.TimeItemEStarTime.AddTicks(ltemp.Tag) > aTarget.TimeItemEStarTime, sourceItem.TimeItemEStarTime.AddTicks(ltemp.Tag), aTarget.TimeItemEStarTime)
                        aTarget.TimeItemEEndTime = aTarget.TimeItemEStarTime.AddTicks(aTarget.TimeItemPeriod)
                    Case ExcelPlanModule.TimeItemLinkStyle.StartToStop
                        ' A year of 9999 marks an end that has not been set yet. Taking the larger
                        ' value would always keep that marker, so the requirement is taken
                        ' directly.
                        If aTarget.TimeItemEEndTime.Year = 9999 Then
                            aTarget.TimeItemEEndTime = sourceItem.TimeItemEStarTime.AddTicks(ltemp.Tag)
                        Else
                            aTarget.TimeItemEEndTime = IIf(sourceItem.TimeItemEStarTime.AddTicks(ltemp.Tag) > aTarget.TimeItemEEndTime, sourceItem.TimeItemEStarTime.AddTicks(ltemp.Tag), aTarget.TimeItemEEndTime)
                        End If
                        ' The start is rebuilt backwards from the new end so that the period stays
                        ' the same.
                        aTarget.TimeItemEStarTime = aTarget.TimeItemEEndTime.Subtract(New TimeSpan(aTarget.TimeItemPeriod))
                    Case ExcelPlanModule.TimeItemLinkStyle.StopToStop
                        If aTarget.TimeItemEEndTime.Year = 9999 Then
                            aTarget.TimeItemEEndTime = sourceItem.TimeItemEEndTime.AddTicks(ltemp.Tag)
                        Else
                            aTarget.TimeItemEEndTime = IIf(sourceItem.TimeItemEEndTime.AddTicks(ltemp.Tag) > aTarget.TimeItemEEndTime, sourceItem.TimeItemEEndTime.AddTicks(ltemp.Tag), aTarget.TimeItemEEndTime)
                        End If
                        aTarget.TimeItemEStarTime = aTarget.TimeItemEEndTime.Subtract(New TimeSpan(aTarget.TimeItemPeriod))
                End Select
                aTarget.TimeItemHEEndTime = aTarget.TimeItemEEndTime
            End If
            ' The constraint is applied after the link rule, so a MustStartAt or MustFinishedAt
            ' date overrides the link. The successors are then driven by the constrained dates.
            If aTarget.TimeItemType = TimeItemTypeEnum.NormalTimeItem Then
                ApplyEarlyTimeLimit(aTarget)
            End If
            Me.ForwardCalculate(aTarget)
        Next

    End Sub
    ''' <summary>
    ''' Mirrors ForwardCalculate along incoming links. A normal predecessor's late dates only move
    ''' earlier, taking the earlier of the current date and the link's requirement, with the period
    ''' kept. The late constraint is then applied and the walk continues from that predecessor, once
    ''' per path.
    ''' </summary>
    Private Sub BackwardCalculate(ByRef targetItem As TimeItem)
        For Each ltemp As TimeItemRelation In Me.mTimeItemLinks.GetLinksFromTarget(targetItem)
            Dim aStart As TimeItem = ltemp.Start
            If aStart.TimeItemType = ExcelPlanModule.TimeItemTypeEnum.NormalTimeItem Then
                Select Case ltemp.TimeItemLinkStyle
                    Case ExcelPlanModule.TimeItemLinkStyle.StopToStart
                        ' The extra second matches the forward rule's. Example: successor late
                        ' start 12:00:01 with Tag 0 caps this item's late end at 12:00:00. When
                        ' the successor is a Milestone_Start, only the Tag is subtracted.
                        If targetItem.TimeItemType = TimeItemTypeEnum.Milestone_Start Then
                            aStart.TimeItemLEndTime = IIf(targetItem.TimeItemLStarTime.AddTicks(-ltemp.Tag) < aStart.TimeItemLEndTime, targetItem.TimeItemLStarTime.AddTicks(-ltemp.Tag), aStart.TimeItemLEndTime)
                        Else
                            aStart.TimeItemLEndTime = IIf(targetItem.TimeItemLStarTime.AddTicks(-ltemp.Tag - 10000000) < aStart.TimeItemLEndTime, targetItem.TimeItemLStarTime.AddTicks(-ltemp.Tag - 10000000), aStart.TimeItemLEndTime)
                        End If

                        aStart.TimeItemLStarTime = aStart.TimeItemLEndTime.AddTicks(-aStart.TimeItemPeriod)
                    Case ExcelPlanModule.TimeItemLinkStyle.StartToStart
                        ' StartToStart caps this item's late start at the successor's late start
                        ' less the Tag, and the late end follows by the period.
                        aStart.TimeItemLStarTime = IIf(targetItem.TimeItemLStarTime.AddTicks(-ltemp.Tag) < aStart.TimeItemLStarTime, targetItem.TimeItemLStarTime.AddTicks(-ltemp.Tag), aStart.TimeItemLStarTime)
                        aStart.TimeItemLEndTime = aStart.TimeItemLStarTime.AddTicks(aStart.TimeItemPeriod)
                    Case ExcelPlanModule.TimeItemLinkStyle.StartToStop
                        ' StartToStop caps this item's late start at the successor's late end less
                        ' the Tag.
                        aStart.TimeItemLStarTime = IIf(targetItem.TimeItemLEndTime.AddTicks(-ltemp.Tag) < aStart.TimeItemLStarTime, targetItem.TimeItemLEndTime.AddTicks(-ltemp.Tag), aStart.TimeItemLStarTime)
                        aStart.TimeItemLEndTime = aStart.TimeItemLStarTime.AddTicks(aStart.TimeItemPeriod)
                    Case ExcelPlanModule.TimeItemLinkStyle.StopToStop
                        aStart.TimeItemLEndTime = IIf(targetItem.TimeItemLEndTime.AddTicks(-ltemp.Tag) < aStart.TimeItemLEndTime, targetItem.TimeItemLEndTime.AddTicks(-ltemp.Tag), aStart.TimeItemLEndTime)
                        aStart.TimeItemLStarTime = aStart.TimeItemLEndTime.AddTicks(-aStart.TimeItemPeriod)
                End Select
            End If

            If aStart.TimeItemType = ExcelPlanModule.TimeItemTypeEnum.NormalTimeItem Then
                ApplyLateTimeLimit(aStart)
            End If
            ' The walk continues even when the predecessor is a milestone whose dates were left
            ' unchanged.
            Me.BackwardCalculate(aStart)
        Next

    End Sub
    ''' <summary>
    ''' Mirrors ApplyEarlyTimeLimit on the late dates, with the same cases and the period kept.
    ''' BackwardCalculate calls it after each link rule, so the constraint wins over the link.
    ''' </summary>
    Private Sub ApplyLateTimeLimit(ByRef item As TimeItem)
        Select Case item.TimeItemLimitType
            Case TimeItem.TimeLimitEnum.None

            Case TimeItem.TimeLimitEnum.Early
            Case TimeItem.TimeLimitEnum.Late
            Case TimeItem.TimeLimitEnum.MustStartAt
                item.TimeItemLStarTime = item.LimitedTime
                item.TimeItemLEndTime = item.TimeItemLStarTime.AddTicks(item.TimeItemPeriod)
            Case TimeItem.TimeLimitEnum.MustFinishedAt
                item.TimeItemLEndTime = item.LimitedTime
                item.TimeItemLStarTime = item.TimeItemLEndTime.Subtract(New TimeSpan(item.TimeItemPeriod))
            Case TimeItem.TimeLimitEnum.MustStartBefore
                ' Example: LimitedTime 10 May, late start 12 May and a 3-day period give a late
                ' start of 10 May and a late end of 13 May. A late start of 8 May is left alone.
                If item.TimeItemLStarTime > item.LimitedTime Then
                    item.TimeItemLStarTime = item.LimitedTime
                    item.TimeItemLEndTime = item.TimeItemLStarTime.AddTicks(item.TimeItemPeriod)
                End If
            Case TimeItem.TimeLimitEnum.MustFinishedBefore
                If item.TimeItemLEndTime > item.LimitedTime Then
                    item.TimeItemLEndTime = item.LimitedTime
                    item.TimeItemLStarTime = item.TimeItemLEndTime.Subtract(New TimeSpan(item.TimeItemPeriod))
                End If
            Case TimeItem.TimeLimitEnum.NotEarlyStart
                ' NotEarlyStart and NotEarlyFinished can move late dates later, up to LimitedTime.
                If item.TimeItemLStarTime < item.LimitedTime Then
                    item.TimeItemLStarTime = item.LimitedTime
                    item.TimeItemLEndTime = item.TimeItemLStarTime.AddTicks(item.TimeItemPeriod)
                End If
            Case TimeItem.TimeLimitEnum.NotEarlyFinished
                If item.TimeItemLEndTime < item.LimitedTime Then
                    item.TimeItemLEndTime = item.LimitedTime
                    item.TimeItemLStarTime = item.TimeItemLEndTime.Subtract(New TimeSpan(item.TimeItemPeriod))
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Applies date constraints to the early dates. MustStartAt and MustFinishedAt always pin
    ''' the item to LimitedTime. The other four move it only when it lies on the stated side of
    ''' LimitedTime. None, Early and Late leave it alone. The period is kept in every
    ''' case.
    ''' </summary>
    Private Sub ApplyEarlyTimeLimit(ByRef item As TimeItem)
        Select Case item.TimeItemLimitType
            Case TimeItem.TimeLimitEnum.None

            Case TimeItem.TimeLimitEnum.Early
            Case TimeItem.TimeLimitEnum.Late
            Case TimeItem.TimeLimitEnum.MustStartAt
                item.TimeItemEStarTime = item.LimitedTime
                item.TimeItemEEndTime = item.TimeItemEStarTime.AddTicks(item.TimeItemPeriod)
            Case TimeItem.TimeLimitEnum.MustFinishedAt
                item.TimeItemEEndTime = item.LimitedTime
                item.TimeItemEStarTime = item.TimeItemEEndTime.Subtract(New TimeSpan(item.TimeItemPeriod))
            Case TimeItem.TimeLimitEnum.MustStartBefore
                ' Example: LimitedTime 10 May, early start 12 May and a 3-day period give 10 May
                ' to 13 May. The other conditional cases follow the same pattern on their own
                ' date.
                If item.TimeItemEStarTime > item.LimitedTime Then
                    item.TimeItemEStarTime = item.LimitedTime
                    item.TimeItemEEndTime = item.TimeItemEStarTime.AddTicks(item.TimeItemPeriod)
                End If
            Case TimeItem.TimeLimitEnum.MustFinishedBefore
                If item.TimeItemEEndTime > item.LimitedTime Then
                    item.TimeItemEEndTime = item.LimitedTime
                    item.TimeItemEStarTime = item.TimeItemEEndTime.Subtract(New TimeSpan(item.TimeItemPeriod))
                End If
            Case TimeItem.TimeLimitEnum.NotEarlyStart
                If item.TimeItemEStarTime < item.LimitedTime Then
                    item.TimeItemEStarTime = item.LimitedTime
                    item.TimeItemEEndTime = item.TimeItemEStarTime.AddTicks(item.TimeItemPeriod)
                End If
            Case TimeItem.TimeLimitEnum.NotEarlyFinished
                If item.TimeItemEEndTime < item.LimitedTime Then
                    item.TimeItemEEndTime = item.LimitedTime
                    item.TimeItemEStarTime = item.TimeItemEEndTime.Subtract(New TimeSpan(item.TimeItemPeriod))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Treats each row with positive TimeItemJibie as a summary over the rows after it. First it
    ''' renumbers those rows within each run of consecutive positive rows, then it caps them at
    ''' MaxClass and makes each run count down. A backward pass then gives every summary row the
    ''' earliest start and latest end of the rows below it.
    ''' </summary>
    Private Sub CalculateSummaryRows(ByVal rows As GanttRows)
        Me.MaxClass = 0
        Dim i As Integer
        Dim je As Integer

        ' Slots 0 to 100 hold one accumulator per TimeItemJibie value. MaxValue and MinValue mark
        ' an empty slot, so the first real date replaces them.
        Dim minStartTimes(100) As Date
        Dim maxEndTimes(100) As Date
        Dim idx As Integer = 0
        Do While idx <= 100
            minStartTimes(idx) = Date.MaxValue
            maxEndTimes(idx) = Date.MinValue
            idx = idx + 1
        Loop
        i = 0
        je = 0

        If rows.Count = 0 Then Exit Sub

        ' The last row is not visited. Within a run, each row takes the next row's value plus one,
        ' so the run's last row keeps its own value. Example: values 1,1,1,0 become 3,2,1,0 and
        ' MaxClass is 3.
        For idx = rows.Count - 2 To 0 Step -1
            If rows.Item(idx).TimeItemJibie > 0 Then

                ' Clearing the dates lets the final loop detect summary rows that received no
                ' dates from rows below.
                If rows.Item(idx + 1).TimeItemJibie > 0 Then
                    rows.Item(idx).TimeItemJibie = rows.Item(idx + 1).TimeItemJibie + 1
                End If
                rows.Item(idx).TimeItemEStarTime = Date.MaxValue
                rows.Item(idx).TimeItemEEndTime = Date.MinValue
                Me.MaxClass = Math.Max(Me.MaxClass, rows.Item(idx).TimeItemJibie)
            End If
        Next


        ' The first row is forced to MaxClass before the forward pass counts down from it.
        If rows.Item(0).TimeItemJibie > 0 Then rows.Item(0).TimeItemJibie = Me.MaxClass

        ' Example: 1,1,0,1,1,1,0 becomes 2,1,0,3,2,1,0 after the backward pass, with MaxClass 3.
        ' Row 0 is set to 3, and the forward pass then makes row 1 equal to 2, giving
        ' 3,2,0,3,2,1,0.
        For idx = 1 To rows.Count - 1
            If rows.Item(idx).TimeItemJibie > Me.MaxClass Then
                rows.Item(idx).TimeItemJibie = Me.MaxClass

            End If
            If rows.Item(idx).TimeItemJibie > 0 Then
                If rows.Item(idx - 1).TimeItemJibie > 0 Then
                    rows.Item(idx).TimeItemJibie = rows.Item(idx - 1).TimeItemJibie - 1
                End If
            End If

        Next
        ' Example: values 1,0,0. Rows 2 and 1 gather into slot 0. Row 0, whose value 1 is above
        ' the 0 seen just below it, takes slot 0's span and period, moves it into slot 1, and
        ' empties slot 0.
        For idx = rows.Count - 1 To 0 Step -1

            i = rows.Item(idx).TimeItemJibie
            ' A value above 100 would index past the slots. The message is shown and the method
            ' stops, and the rows already handled keep their new dates.
            If rows.Item(idx).TimeItemJibie > 100 Then
                MsgBox(ResourceStrings3.StringTable.Get(32908))
                Exit Sub
            End If
            If i = 0 Then
                minStartTimes(i) = IIf(minStartTimes(i) > rows.Item(idx).TimeItemEStarTime, rows.Item(idx).TimeItemEStarTime, minStartTimes(i))
                maxEndTimes(i) = IIf(maxEndTimes(i) > rows.Item(idx).TimeItemEEndTime, maxEndTimes(i), rows.Item(idx).TimeItemEEndTime)
            End If
            ' When the value rises compared with the row just below, the lower slot's span is
            ' given to this row and merged into this row's slot, so a higher summary also covers
            ' the lower summaries after it.
            If i > je Then
                minStartTimes(i) = IIf(minStartTimes(i) < minStartTimes(je), minStartTimes(i), minStartTimes(je))
                maxEndTimes(i) = IIf(maxEndTimes(i) > maxEndTimes(je), maxEndTimes(i), maxEndTimes(je))
                rows.Item(idx).TimeItemEStarTime = minStartTimes(je)
                rows.Item(idx).TimeItemEEndTime = maxEndTimes(je)
                rows.Item(idx).TimeItemPeriod = rows.Item(idx).TimeItemEEndTime.Subtract(rows.Item(idx).TimeItemEStarTime).Ticks
                minStartTimes(je) = Date.MaxValue
                maxEndTimes(je) = Date.MinValue
            End If
            je = rows.Item(idx).TimeItemJibie


        Next
        ' A summary row from index 1 on that still carries an empty marker is given a one-day span
        ' starting now.
        For idx = 1 To rows.Count - 1
            If rows.Item(idx).TimeItemJibie > 0 And (rows.Item(idx).TimeItemEStarTime = Date.MaxValue Or rows.Item(idx).TimeItemEEndTime = Date.MinValue) Then
                rows.Item(idx).TimeItemEStarTime = Date.Now
                rows.Item(idx).TimeItemEEndTime = Date.Now.AddDays(1)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Differs from CalculateSummaryRows only in its first pass. There, MaxClass is the length of
    ''' the longest run of positive rows, counted only when a row with no positive TimeItemJibie
    ''' ends the run, and every positive row gets cleared dates. Example: 5,5,5,0 gives MaxClass 3
    ''' and then 3,2,1,0.
    ''' </summary>
    Private Sub CalculateSummaryRowsByRun(ByVal rows As GanttRows)
        Me.MaxClass = 0
        Dim i As Integer
        Dim je As Integer
        Dim minStartTimes(100) As Date
        Dim maxEndTimes(100) As Date
        Dim idx As Integer = 0
        Do While idx <= 100
            minStartTimes(idx) = Date.MaxValue
            maxEndTimes(idx) = Date.MinValue
            idx = idx + 1
        Loop
        i = 0
        je = 0
        If rows.Count = 0 Then Exit Sub

        Dim FromIndex As Integer = 0
        ' The values themselves are not renumbered here. The forward pass below does that, capping
        ' them at MaxClass and counting down within each run.
        For idx = 0 To rows.Count - 1
            If rows.Item(idx).TimeItemJibie > 0 Then
                FromIndex = FromIndex + 1
                rows.Item(idx).TimeItemEStarTime = Date.MaxValue
                rows.Item(idx).TimeItemEEndTime = Date.MinValue
            Else
                Me.MaxClass = Math.Max(Me.MaxClass, FromIndex)
                FromIndex = 0
            End If
        Next


        If rows.Item(0).TimeItemJibie > 0 Then rows.Item(0).TimeItemJibie = Me.MaxClass

        For idx = 1 To rows.Count - 1
            If rows.Item(idx).TimeItemJibie > Me.MaxClass Then
                rows.Item(idx).TimeItemJibie = Me.MaxClass

            End If
            If rows.Item(idx).TimeItemJibie > 0 Then
                If rows.Item(idx - 1).TimeItemJibie > 0 Then
                    rows.Item(idx).TimeItemJibie = rows.Item(idx - 1).TimeItemJibie - 1
                End If
            End If
        Next

        For idx = rows.Count - 1 To 0 Step -1

            i = rows.Item(idx).TimeItemJibie
            If rows.Item(idx).TimeItemJibie > 100 Then
                MsgBox(ResourceStrings3.StringTable.Get(32908))
                Exit Sub
            End If
            If i = 0 Then
                minStartTimes(i) = IIf(minStartTimes(i) > rows.Item(idx).TimeItemEStarTime, rows.Item(idx).TimeItemEStarTime, minStartTimes(i))
                maxEndTimes(i) = IIf(maxEndTimes(i) > rows.Item(idx).TimeItemEEndTime, maxEndTimes(i), rows.Item(idx).TimeItemEEndTime)
            End If
            If i > je Then
                minStartTimes(i) = IIf(minStartTimes(i) < minStartTimes(je), minStartTimes(i), minStartTimes(je))
                maxEndTimes(i) = IIf(maxEndTimes(i) > maxEndTimes(je), maxEndTimes(i), maxEndTimes(je))
                rows.Item(idx).TimeItemEStarTime = minStartTimes(je)
                rows.Item(idx).TimeItemEEndTime = maxEndTimes(je)
                rows.Item(idx).TimeItemPeriod = rows.Item(idx).TimeItemEEndTime.Subtract(rows.Item(idx).TimeItemEStarTime).Ticks
                minStartTimes(je) = Date.MaxValue
                maxEndTimes(je) = Date.MinValue
            End If
            je = rows.Item(idx).TimeItemJibie


        Next
        For idx = 1 To rows.Count - 1
            If rows.Item(idx).TimeItemJibie > 0 And (rows.Item(idx).TimeItemEStarTime = Date.MaxValue Or rows.Item(idx).TimeItemEEndTime = Date.MinValue) Then
                rows.Item(idx).TimeItemEStarTime = Date.Now
                rows.Item(idx).TimeItemEEndTime = Date.Now.AddDays(1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Acts only when the early end is after limitTime. Both ends become the limit and the late
    ''' start copies the early start, so the item shrinks instead of moving. Example: 1 Jun to 20
    ''' Jun with limit 15 Jun becomes 1 Jun to 15 Jun with a 14-day period.
    ''' </summary>
    Private Sub LimitEndTime(ByVal item As TimeItem, ByVal limitTime As Date)
        If item.TimeItemEEndTime > limitTime Then
            item.TimeItemLEndTime = limitTime
            item.TimeItemEEndTime = limitTime
            item.TimeItemLStarTime = item.TimeItemEStarTime
            item.TimeItemPeriod = item.TimeItemEEndTime.Subtract(item.TimeItemEStarTime).Ticks
        End If
    End Sub
End Class
