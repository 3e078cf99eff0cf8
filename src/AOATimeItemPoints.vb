' Orders and stores AOATimeItemPoint objects. AOATimeItemPoints is a CollectionBase list of points
' whose Sort hands the nested EStartTimeComparer to the inner ArrayList, so the points end up in
' ascending PointTime order. Equal times compare as 0, and ArrayList.Sort does not keep the
' relative order of such points.
Imports System
Imports System.Collections
Imports System.Windows.Forms
Public Class AOATimeItemPointComparer
    ''' <summary>
    ''' 设计这个类是因为CollectionBase有一个内建的IComparer 
    ''' 属性。例如，如果有一个UnitView的集 合（PhaseDataViews是 
    ''' 继承CollectionBase的），必须按照EventDate 排序。为了 
    ''' 实现排序函数，需要一个类UnitViewComparer,继承自 
    ''' IComparer 接口。此类将按照要求注入到PhaseDataViews 集
    ''' 合中。 
    ''' </summary>
    ''' <remarks>主要是根据点的时间排序</remarks>
    Public Class EStartTimeComparer
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim pointX As AOATimeItemPoint
            Dim pointY As AOATimeItemPoint
            ' Anything that is not an AOATimeItemPoint, Nothing included, makes the comparison
            ' throw, so one foreign object in the list makes Sort fail.
            If (TypeOf x Is AOATimeItemPoint) Then
                pointX = CType(x, AOATimeItemPoint)
            Else
                Throw New Exception("无法进行排序")
            End If
            If (TypeOf y Is AOATimeItemPoint) Then
                pointY = CType(y, AOATimeItemPoint)
            Else
                Throw New Exception("无法进行排序")
            End If

            ' Example: a point at 08:00 compared with one at 09:00 gives -1, so the 08:00 point is
            ' placed first.
            If ((pointX.PointTime = pointY.PointTime)) Then
                Return 0
            ElseIf (pointX.PointTime < pointY.PointTime) Then
                Return -1
            Else
                Return 1
            End If
        End Function
    End Class

End Class

Public Class AOATimeItemPoints
    Inherits CollectionBase


    Public Sub New()
        MyBase.New()
    End Sub
    Public Function AddItem() As AOATimeItemPoint
        Dim aAOATimeItemPoint As New AOATimeItemPoint
        List.Add(aAOATimeItemPoint)
        Return aAOATimeItemPoint
    End Function
    Public Function AddItem(ByVal aAOATimeItemPoint As AOATimeItemPoint) As AOATimeItemPoint
        ' IndexOf compares with Equals, which AOATimeItemPoint does not override, so only the same
        ' instance counts as already present; in that case Nothing is returned and the list is
        ' unchanged.
        If (List.IndexOf(aAOATimeItemPoint) < 0) Then
            List.Add(aAOATimeItemPoint)
            Return aAOATimeItemPoint
        Else
            Return Nothing
        End If
    End Function
    Public Function IndexOf(ByVal value As Object) As Integer
        Return List.IndexOf(value)
    End Function
    Public Sub Remove(ByVal index As Integer) '删除链表中指定下标位置的元素
        ' Out-of-range indexes, including any index on an empty list, show a message box instead
        ' of throwing, and nothing is removed.
        If index > Count - 1 OrElse index < 0 Then
            MessageBox.Show("索引不在有效范围")
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(ByVal Index As Integer) As AOATimeItemPoint
        Get
            Return CType(List.Item(Index), AOATimeItemPoint)
        End Get
    End Property

    Public Sub Sort()
        Dim myComparer As AOATimeItemPointComparer.EStartTimeComparer = New AOATimeItemPointComparer.EStartTimeComparer
        InnerList.Sort(myComparer)
    End Sub
End Class
