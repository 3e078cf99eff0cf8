' Keeps an ordered list of text layouts and resolves a layout by name for callers. Every insertion
' path sets the layout's back-reference to this collection. Name lookup falls back to the first
' entry, so a missing name still yields a layout.
Imports System.Diagnostics

Public Class TimeItemTextLayouts
    Inherits System.Collections.CollectionBase
    Public Function Add() As TimeItemTextLayout
        Dim timeItemTextLayout As New TimeItemTextLayout
        List.Add(timeItemTextLayout)
        timeItemTextLayout.TimeItemTextLayouts = Me
        Return timeItemTextLayout
    End Function

    Public Sub Add(ByVal aTimeItemTextLayout As TimeItemTextLayout)
        List.Add(aTimeItemTextLayout)
        aTimeItemTextLayout.TimeItemTextLayouts = Me
    End Sub

    ''' <summary>
    ''' Return TimeItemTextLayout for Name, create if not exist
    ''' </summary>
    ''' <param name="aName"></param>
    Public Function GetFromName(ByVal aName As String) As TimeItemTextLayout
        ' The scan runs from index 0, so when names are duplicated the earliest match wins.
        For i = 0 To Count - 1
            If Me(i).Name = aName Then
                Return Me(i)
            End If
        Next
        ' With layouts "A" and "B", asking for "C" returns "A", and no new layout is added while
        ' any exists.
        If Me.Count >= 1 Then
            Return Me(0)
        End If

        ' Only an empty collection reaches this point. The assertion fires in debug builds, then a
        ' layout with the requested name is created and added, so later lookups find it.
        Debug.Fail("TimeItemTextLayout existiert nicht und kein Default")
        GetFromName = New TimeItemTextLayout
        GetFromName.Name = aName
        Me.Add(GetFromName)
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As TimeItemTextLayout
        Get
            Item = DirectCast(List(Index), TimeItemTextLayout)
        End Get
    End Property

    Public Function IndexOf(ByVal value As Object) As Integer
        Return List.IndexOf(value)
    End Function

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        DirectCast(value, TimeItemTextLayout).TimeItemTextLayouts = Me
        MyBase.OnInsertComplete(index, value)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Count - 1 OrElse index < 0 Then
            ' An invalid index is reported in a message box instead of throwing, and nothing is
            ' removed.
            System.Windows.Forms.MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

End Class
