' Keeps the plan's links in a list and answers graph queries over it: successors and predecessors
' of an item, source and sink items, items at a point, and the earliest start and latest end time.
' Each query scans the whole list in order, matches ends by reference with Is, and returns a new
' ArrayList, so a result is a copy taken at call time and not a live view. The Del methods remove
' matching links and return them, AddLink(link) relies on isExist to skip duplicates, and the two
' Sort methods reorder the stored links with AOATimeItemLinkComparer. Windows Forms is imported
' for the message shown by Remove(index).
Imports System.Windows.Forms

''' <summary>
''' Links live in the inner list of CollectionBase; List is its IList view, while the Sort methods
''' work on InnerList directly.
''' </summary>
Public Class AOATimeItemLinks
    Inherits CollectionBase

    Public Sub New()

    End Sub

#Region "计划项目连接——方法"
    ''' <summary>
    ''' The new link has no start or target. Set both before calling isExist or AddLink(link), which
    ''' read StartAOA.TimeItem and TargetAOA.TimeItem of every stored link.
    ''' </summary>
    Public Function AddLink() As AOATimeItemLink
        ' No duplicate check is made here, unlike AddLink(link), so repeated calls store several
        ' empty links.
        Dim newlink As New AOATimeItemLink()
        List.Add(newlink)
        Return newlink
    End Function

    ''' <summary>
    ''' Returns the argument whether or not it was stored, so the result does not show whether a
    ''' duplicate was skipped; IndexOf does.
    ''' </summary>
    Public Function AddLink(ByVal aAOATimeItemlink As AOATimeItemLink) As AOATimeItemLink
        ' Duplicates are judged by the TimeItem behind each end plus LinkStyle, not by the link
        ' instance, so a new link equal to a stored one in those three is silently dropped.
        If Not isExist(aAOATimeItemlink) Then
            List.Add(aAOATimeItemlink)
        End If
        Return aAOATimeItemlink
    End Function

    Public Function IndexOf(ByVal value As Object) As Integer
        Return List.IndexOf(value)
    End Function

    ''' <summary>
    ''' An index outside 0 to Count - 1 shows a message box and leaves the list unchanged instead of
    ''' throwing.
    ''' </summary>
    Public Overloads Sub Remove(ByVal index As Integer)
        If index > Count - 1 OrElse index < 0 Then
            MessageBox.Show("计划项目连接索引超出范围")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Overloads Sub Remove(ByVal value As Object)
        ' CollectionBase raises ArgumentException when the value is not in the list.
        List.Remove(value)
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As AOATimeItemLink
        Get
            ' An out-of-range index throws from the list, unlike Remove(index).
            Return CType(List(Index), AOATimeItemLink)
        End Get
    End Property

    ''' <summary>
    ''' Returns the link objects themselves; an item that starts no link gives an empty list, never
    ''' Nothing.
    ''' </summary>
    Public Function GetLinksFromStart(ByVal aStart As AOATimeItem) As ArrayList
        Dim retArr As New ArrayList()
        For Each timeitemlink As AOATimeItemLink In List
            If timeitemlink.StartAOA Is aStart Then
                retArr.Add(timeitemlink)
            End If
        Next
        Return retArr
    End Function

    ''' <summary>
    ''' A target reached by two links of different styles appears twice, once per link.
    ''' </summary>
    Public Function GetAOATimeItemsFromStart(ByVal aStart As AOATimeItem) As ArrayList
        Dim retArr As New ArrayList()
        For Each timeitemlink As AOATimeItemLink In List
            If timeitemlink.StartAOA Is aStart Then
                retArr.Add(timeitemlink.TargetAOA)
            End If
        Next
        Return retArr
    End Function

    ''' <summary>
    ''' Same as the overload above but keeps only links of the given style.
    ''' </summary>
    Public Function GetAOATimeItemsFromStart(ByVal aStart As AOATimeItem, ByVal alinkstyle As TimeItemLinkStyle) As ArrayList
        Dim retArr As New ArrayList()
        For Each timeitemlink As AOATimeItemLink In List
            If timeitemlink.StartAOA Is aStart And timeitemlink.LinkStyle = alinkstyle Then
                retArr.Add(timeitemlink.TargetAOA)
            End If
        Next
        Return retArr
    End Function

    ''' <summary>
    ''' Mirror of GetLinksFromStart, matching the target end.
    ''' </summary>
    Public Function GetLinksFromTarget(ByVal aTarget As AOATimeItem) As ArrayList
        Dim retArr As New ArrayList()
        For Each timeitemlink As AOATimeItemLink In List
            If timeitemlink.TargetAOA Is aTarget Then
                retArr.Add(timeitemlink)
            End If
        Next
        Return retArr
    End Function

    ''' <summary>
    ''' Returns the predecessors of aTarget; GetAllFirstAOATimeItem uses an empty result here to
    ''' spot items with no incoming link.
    ''' </summary>
    Public Function GetAOATimeItemsFromTarget(ByVal aTarget As AOATimeItem) As ArrayList
        Dim retArr As New ArrayList()
        For Each timeitemlink As AOATimeItemLink In List
            If timeitemlink.TargetAOA Is aTarget Then
                retArr.Add(timeitemlink.StartAOA)
            End If
        Next
        Return retArr
    End Function

    Public Function GetAOATimeItemsFromTarget(ByVal aTarget As AOATimeItem, ByVal alinkstyle As TimeItemLinkStyle) As ArrayList
        Dim retArr As New ArrayList()
        For Each timeitemlink As AOATimeItemLink In List
            If timeitemlink.TargetAOA Is aTarget And timeitemlink.LinkStyle = alinkstyle Then
                retArr.Add(timeitemlink.StartAOA)
            End If
        Next
        Return retArr
    End Function

    Public Function DelLinksFromStart(ByVal aStart As AOATimeItem) As ArrayList
        Dim i As Integer
        Dim deltimeitemlink As AOATimeItemLink
        Dim delList As New ArrayList()
        ' The For bound is fixed at the starting Count, so the i < List.Count guard skips passes
        ' left over after removals. Example with [A, B, C] where A and B match: i = 0 removes A, i
        ' drops to -1 and returns to 0, removes B, then C is kept and passes 1 and 2 fall outside
        ' the guard, giving [A, B].
        For i = 0 To List.Count - 1
            If i < List.Count Then
                If Item(i).StartAOA Is aStart Then
                    delList.Add(List(i))
                    List.Remove(List(i))
                    ' Stepping back makes the next pass look again at the same index, which now
                    ' holds the link that followed the removed one; without it that link would be
                    ' skipped.
                    i -= 1
                End If
            End If
        Next
        Return delList
    End Function

    ''' <summary>
    ''' Same removal loop as DelLinksFromStart, matching the target end.
    ''' </summary>
    Public Function DelLinksFromTarget(ByVal aTarget As AOATimeItem) As ArrayList
        Dim i As Integer
        Dim deltimeitemlink As AOATimeItemLink
        Dim delList As New ArrayList()
        For i = 0 To List.Count - 1
            If i < List.Count Then
                If Item(i).TargetAOA Is aTarget Then
                    delList.Add(List(i))
                    List.Remove(List(i))
                    i -= 1
                End If
            End If
        Next
        Return delList
    End Function

    Public Function DelLinksFromItem(ByVal aAOATimeItem As AOATimeItem) As ArrayList
        Dim i As Integer
        Dim deltimeitemlink As AOATimeItemLink
        Dim delList As New ArrayList()
        For i = 0 To List.Count - 1
            If i < List.Count Then
                ' A link whose start and target are both this item is removed and returned only
                ' once.
                If Item(i).StartAOA Is aAOATimeItem Or Item(i).TargetAOA Is aAOATimeItem Then
                    delList.Add(List(i))
                    List.Remove(List(i))
                    i -= 1
                End If
            End If
        Next
        Return delList
    End Function

    ''' <summary>
    ''' Removes at most one link, the first in list order that matches all three values, and returns
    ''' Nothing when none does.
    ''' </summary>
    Public Function DelLinksFromStartAndTarget(ByVal aStart As AOATimeItem, ByVal aTarget As AOATimeItem, ByVal aLinkStyle As TimeItemLinkStyle) As AOATimeItemLink
        Dim i As Integer
        Dim retAOALink As AOATimeItemLink
        For i = 0 To List.Count - 1
            If Item(i).StartAOA Is aStart And Item(i).TargetAOA Is aTarget And Item(i).LinkStyle = aLinkStyle Then
                retAOALink = CType(List(i), AOATimeItemLink)
                ' Returning right after the removal keeps the loop from reading past the shortened
                ' list.
                List.Remove(List(i))
                Return retAOALink
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The first matching link in list order decides the result; with no link StartToStart is
    ''' returned, the same as a real StartToStart link, so isExist(start, end) tells the two apart.
    ''' </summary>
    Public Function GetAOATimeItemLinkStyle(ByVal aStart As AOATimeItem, ByVal aTarget As AOATimeItem) As TimeItemLinkStyle
        For Each itemlink As AOATimeItemLink In List
            If itemlink.StartAOA Is aStart And itemlink.TargetAOA Is aTarget Then
                Return itemlink.LinkStyle
            End If
        Next
        Return TimeItemLinkStyle.StartToStart
    End Function

    ''' <summary>
    ''' Ignores LinkStyle and returns the first match in list order, or Nothing.
    ''' </summary>
    Public Function GetAOATimeItemLink(ByVal aStart As AOATimeItem, ByVal aTarget As AOATimeItem) As AOATimeItemLink
        For Each itemlink As AOATimeItemLink In List
            If itemlink.StartAOA Is aStart And itemlink.TargetAOA Is aTarget Then
                Return itemlink
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Collects each item whose HeadPoint is this point, skipping LineTimeItem items; IndexOf keeps
    ''' each item once, in order of first appearance.
    ''' </summary>
    Public Function GetHAOAItemsFromPoint(ByVal HPoint As AOATimeItemPoint) As ArrayList
        Dim retArr As New ArrayList()
        For Each itemlink As AOATimeItemLink In List
            If itemlink.StartAOA.HeadPoint Is HPoint And retArr.IndexOf(itemlink.StartAOA) < 0 Then
                If Not itemlink.StartAOA.TimeItem.TimeItemType = TimeItemTypeEnum.LineTimeItem Then
                    retArr.Add(itemlink.StartAOA)
                End If
            End If
            If itemlink.TargetAOA.HeadPoint Is HPoint And retArr.IndexOf(itemlink.TargetAOA) < 0 Then
                If Not itemlink.TargetAOA.TimeItem.TimeItemType = TimeItemTypeEnum.LineTimeItem Then
                    retArr.Add(itemlink.TargetAOA)
                End If
            End If
        Next
        Return retArr
    End Function

    ''' <summary>
    ''' Like GetHAOAItemsFromPoint but matches EndPoint against the argument and skips StoneTimeItem
    ''' items instead.
    ''' </summary>
    Public Function GetEAOAItemsFromPoint(ByVal HPoint As AOATimeItemPoint) As ArrayList
        Dim retArr As New ArrayList()
        For Each itemlink As AOATimeItemLink In List
            If itemlink.StartAOA.EndPoint Is HPoint And retArr.IndexOf(itemlink.StartAOA) < 0 Then
                If Not itemlink.StartAOA.TimeItem.TimeItemType = TimeItemTypeEnum.StoneTimeItem Then
                    retArr.Add(itemlink.StartAOA)
                End If
            End If
            If itemlink.TargetAOA.EndPoint Is HPoint And retArr.IndexOf(itemlink.TargetAOA) < 0 Then
                If Not itemlink.TargetAOA.TimeItem.TimeItemType = TimeItemTypeEnum.StoneTimeItem Then
                    retArr.Add(itemlink.TargetAOA)
                End If
            End If
        Next
        Return retArr
    End Function
    ''' <summary>
    ''' Each link adds its target before its start, so a single link A to B yields [B, A].
    ''' </summary>
    Public Function GetAllAOATimeItem() As ArrayList
        Dim retArr As New ArrayList()
        For Each timeitemlink As AOATimeItemLink In List
            If retArr.IndexOf(timeitemlink.TargetAOA) < 0 Then
                retArr.Add(timeitemlink.TargetAOA)
            End If
            If retArr.IndexOf(timeitemlink.StartAOA) < 0 Then
                retArr.Add(timeitemlink.StartAOA)
            End If
        Next
        Return retArr
    End Function

    ''' <summary>
    ''' Sources: an item that starts some link and is the target of none. Each candidate rescans the
    ''' list, so the cost grows with the square of the link count; items on a cycle never qualify.
    ''' </summary>
    Public Function GetAllFirstAOATimeItem() As ArrayList
        Dim retArr As New ArrayList()
        For Each timeitemlink As AOATimeItemLink In List
            If retArr.IndexOf(timeitemlink.StartAOA) < 0 Then
                If Me.GetAOATimeItemsFromTarget(timeitemlink.StartAOA).Count = 0 Then
                    retArr.Add(timeitemlink.StartAOA)
                End If
            End If
        Next
        Return retArr
    End Function

    ''' <summary>
    ''' Sinks, found the same way as sources with the ends swapped.
    ''' </summary>
    Public Function GetAllEndAOATimeItem() As ArrayList
        Dim retArr As New ArrayList()
        For Each timeitemlink As AOATimeItemLink In List
            If retArr.IndexOf(timeitemlink.TargetAOA) < 0 Then
                If Me.GetAOATimeItemsFromStart(timeitemlink.TargetAOA).Count = 0 Then
                    retArr.Add(timeitemlink.TargetAOA)
                End If
            End If
        Next
        Return retArr
    End Function

    Public Function GetMinTime() As DateTime
        If List.Count = 0 Then
            ' For a DateTime, Nothing is DateTime.MinValue.
            Return Nothing
        End If
        ' Starting at MaxValue lets the first compared start time replace it.
        Dim MinEStartTime As DateTime = DateTime.MaxValue

        For Each timeitemlink As AOATimeItemLink In List
            If timeitemlink.StartAOA.TimeItem.TimeItemEStarTime < MinEStartTime Then
                MinEStartTime = timeitemlink.StartAOA.TimeItem.TimeItemEStarTime
            End If
            If timeitemlink.TargetAOA.TimeItem.TimeItemEStarTime < MinEStartTime Then
                MinEStartTime = timeitemlink.TargetAOA.TimeItem.TimeItemEStarTime
            End If
        Next
        Return MinEStartTime
    End Function

    ''' <summary>
    ''' Takes the latest LEndTime over both ends of every link; an empty list gives
    ''' DateTime.MinValue.
    ''' </summary>
    Public Function GetMaxTime() As DateTime
        If List.Count = 0 Then
            Return Nothing
        End If
        Dim MaxLEndTime As DateTime = DateTime.MinValue

        For Each timeitemlink As AOATimeItemLink In List
            If timeitemlink.StartAOA.TimeItem.TimeItemLEndTime > MaxLEndTime Then
                MaxLEndTime = timeitemlink.StartAOA.TimeItem.TimeItemLEndTime
            End If
            If timeitemlink.TargetAOA.TimeItem.TimeItemLEndTime > MaxLEndTime Then
                MaxLEndTime = timeitemlink.TargetAOA.TimeItem.TimeItemLEndTime
            End If
        Next
        Return MaxLEndTime
    End Function


    ''' <summary>
    ''' Throws when any end, stored or passed, is Nothing, since the TimeItem of each end is read.
    ''' </summary>
    Public Function isExist(ByVal vilidatelink As AOATimeItemLink) As Boolean
        For Each timeitemlink As AOATimeItemLink In List
            If timeitemlink.StartAOA.TimeItem Is vilidatelink.StartAOA.TimeItem And timeitemlink.TargetAOA.TimeItem Is vilidatelink.TargetAOA.TimeItem _
                And timeitemlink.LinkStyle = vilidatelink.LinkStyle Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Compares the AOATimeItem ends themselves and ignores LinkStyle, unlike the overload above.
    ''' </summary>
    Public Function isExist(ByVal startaoa As AOATimeItem, ByVal endaoa As AOATimeItem) As Boolean
        For Each linkitem As AOATimeItemLink In Me.List
            If linkitem.StartAOA Is startaoa And linkitem.TargetAOA Is endaoa Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when the item is at either end of any link.
    ''' </summary>
    Public Function isExistTimeItem(ByVal checkedtimeitem As AOATimeItem) As Boolean
        For Each linkitem As AOATimeItemLink In Me.List
            If linkitem.StartAOA Is checkedtimeitem Or linkitem.TargetAOA Is checkedtimeitem Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Sub Sortdescend()
        Dim aescend As New AOATimeItemLinkComparer.EStartTimedescendComparer
        ' ArrayList.Sort is not stable, so links with equal start times may change relative order.
        Me.InnerList.Sort(aescend)
    End Sub

    Public Sub Sortascend()
        ' Orders links from earliest to latest start time of their StartAOA.
        Dim descend As New AOATimeItemLinkComparer.EStartTimeascendComparer
        Me.InnerList.Sort(descend)
    End Sub


#End Region
End Class
