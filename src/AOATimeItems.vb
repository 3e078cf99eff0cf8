' Holds the AOATimeItem objects that belong to one AOAItem, which is kept in the AOAItem property.
' Both add paths point the item's AOATimeItems property back at this collection so an item can
' reach its owner, and removal does not reset that property. Contain checks membership either by
' the item itself or by the object in its TimeItem property. The two Sort methods reorder the
' inner list with comparers from AOATimeItemComparer.
Imports System
Imports System.Collections
Imports System.Windows.Forms


Public Class AOATimeItems
    Inherits CollectionBase
#Region "基本操作"
    Private m_AOAItem As AOAItem

    Public Sub New(ByVal aAOAItem As AOAItem)
        MyBase.New()
        m_AOAItem = aAOAItem
    End Sub
    Public Function AddItem() As AOATimeItem
        ' The new item receives this collection in its constructor and again through the
        ' AOATimeItems property once it is in the list.
        Dim aAOATimeItem As New AOATimeItem(Nothing, Me)
        List.Add(aAOATimeItem)
        aAOATimeItem.AOATimeItems = Me
        Return aAOATimeItem
    End Function

    ''' <summary>
    ''' 将一个AOATimeItem加入到集合中（已经存在的除外）
    ''' </summary>
    Public Function AddItem(ByVal aAOATimeItem As AOATimeItem) As AOATimeItem
        ' Duplicates are judged by List.IndexOf; on a repeat, Nothing is returned and the item's
        ' owner reference is left as it was.
        If (List.IndexOf(aAOATimeItem) < 0) Then
            List.Add(aAOATimeItem)
            aAOATimeItem.AOATimeItems = Me
            Return aAOATimeItem
        Else
            Return Nothing
        End If
    End Function
    Public Function IndexOf(ByVal value As Object) As Integer
        Return List.IndexOf(value)
    End Function
    Public Sub Remove(ByVal index As Integer) '删除链表中指定下标位置的TimeItem
        If index > Count - 1 OrElse index < 0 Then
            MessageBox.Show("索引不在有效范围")
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(ByVal Index As Integer) As AOATimeItem
        Get
            Return CType(List.Item(Index), AOATimeItem)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' 所属的AOAItem
    ''' </summary>
    Public Property AOAItem() As AOAItem
        Get
            Return m_AOAItem
        End Get
        Set(ByVal value As AOAItem)
            m_AOAItem = value
        End Set
    End Property

    ''' <summary>
    ''' 是否包含某个TimeItem
    ''' </summary>
    Public Function Contain(ByVal aTimeItem As TimeItem) As Boolean
        ' Compares by reference, so a distinct TimeItem with equal contents is not found; the
        ' first match ends the loop.
        For Each aAOATimeItem As AOATimeItem In Me.List
            If (aAOATimeItem.TimeItem Is aTimeItem) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' 是否包含某个AOATimeItem
    ''' </summary>
    Public Function Contain(ByVal aAOATimeItem As AOATimeItem) As Boolean
        For Each aItem As AOATimeItem In Me.List
            If (aItem Is aAOATimeItem) Then
                Return True
            End If
        Next
        Return False
    End Function


    Public Sub Sort()
        Dim myComparer As AOATimeItemComparer.EStartTimeComparer = New AOATimeItemComparer.EStartTimeComparer
        ' Sorts InnerList directly, so CollectionBase's change hooks are not run for the
        ' reordering.
        InnerList.Sort(myComparer)
    End Sub
    ''' <summary>
    ''' 按照Y坐标排序
    ''' </summary>
    Public Sub SortByYCoordnate()
        Dim myComparer As AOATimeItemComparer.YCoordnateComparer = New AOATimeItemComparer.YCoordnateComparer
        InnerList.Sort(myComparer)
    End Sub


End Class
