' Keeps the list of AOATimeItemStyle objects, creates new ones with unique numbered names and
' looks styles up by name. GetStyleFromName falls back to the style named 默认样式, creating it and
' inserting it at the front when it is absent, so a lookup can grow the list.
Imports System
Imports System.Collections
Imports System.Windows.Forms
Public Class AOATimeItemStyles
    Inherits CollectionBase

    Public Function AddStyle() As AOATimeItemStyle
        ' The name starts from the count before adding, so with 3 styles the new one is "样式3". If
        ' that name is already in use, the number is raised until the name is unused.
        Dim n As Integer = List.Count
        Dim taken As Boolean = True
        ' Each bump restarts the scan, because the new name may match an item already passed: with
        ' two styles named 样式2 and 样式3, n goes 2, 3, 4 and the new style is 样式4.
        Do While taken
            taken = False
            For Each s As AOATimeItemStyle In List
                If s.Name = "样式" & n.ToString Then
                    taken = True
                    n += 1
                    Exit For
                End If
            Next
        Loop
        Dim aAOATimeItemStyle As New AOATimeItemStyle("样式" & n.ToString)
        List.Add(aAOATimeItemStyle)
        Return aAOATimeItemStyle
    End Function

    Public Function AddStyle(ByVal aAOATimeItemStyle As AOATimeItemStyle) As AOATimeItemStyle
        ' No duplicate or name check here, unlike AddStyle(), so two styles may share a name;
        ' GetStyleFromName then returns the earlier one.
        List.Add(aAOATimeItemStyle)
        Return aAOATimeItemStyle
    End Function
    Public Function IndexOf(ByVal value As Object) As Integer
        Return List.IndexOf(value)
    End Function
    Public Function GetStyleFromName(ByVal stylename As String) As AOATimeItemStyle
        For Each aAOATimeItemstyle As AOATimeItemStyle In List
            If (aAOATimeItemstyle.Name = stylename) Then
                Return aAOATimeItemstyle
            End If
        Next

        For Each aAOATimeItemstyle As AOATimeItemStyle In List
            If (aAOATimeItemstyle.Name = "默认样式") Then
                Return aAOATimeItemstyle
            End If
        Next
        Dim str As AOATimeItemStyle = New AOATimeItemStyle("默认样式")
        ' Inserted at index 0 through InnerList, so the index of every existing style rises by
        ' one.
        InnerList.Insert(0, str)
        Return str
    End Function
    Public Sub Remove(ByVal index As Integer) '删除链表中指定下标位置的样式
        If index > Count - 1 OrElse index < 0 Then
            MessageBox.Show("索引不在有效范围")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As AOATimeItemStyle
        Get
            Return CType(List.Item(Index), AOATimeItemStyle)
        End Get
    End Property

End Class
