''' <summary>
''' Holds the text entries of one time item and gives each entry a back-reference to this collection
''' on insertion. Cloning yields a new collection of shallow-copied entries owned by the copy. The
''' copy has no time item, so SetTimeItemTextLayout creates no layouts for its entries while
''' timeItem stays Nothing.
''' </summary>
Public Class TimeItemTexts
    Inherits System.Collections.CollectionBase
    Implements ICloneable

    Public timeItem As TimeItem

    Public Sub New()
    End Sub

    Public Sub New(ByVal aTimeItem As TimeItem)
        timeItem = aTimeItem
    End Sub

    Function Clone() As Object Implements System.ICloneable.Clone
        Dim clonedTimeItemTexts As New TimeItemTexts
        Dim timeItemText As TimeItemText
        ' Add reassigns each copy's TimeItemTexts to the new collection, replacing the reference
        ' to this collection that MemberwiseClone kept.
        For Each timeItemText In Me
            clonedTimeItemTexts.Add(DirectCast(timeItemText.Clone(), TimeItemText))
        Next
        Return clonedTimeItemTexts
    End Function

    Public Sub Add(ByVal aTimeItemText As TimeItemText)
        List.Add(aTimeItemText)
        aTimeItemText.TimeItemTexts = Me
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As TimeItemText
        Get
            Item = DirectCast(List(Index), TimeItemText)
        End Get
    End Property

    Public Function IndexOf(ByVal value As Object) As Integer
        Return List.IndexOf(value)
    End Function

    Protected Overrides Sub OnClearComplete()
        MyBase.OnClearComplete()
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        DirectCast(value, TimeItemText).TimeItemTexts = Me
        MyBase.OnInsertComplete(index, value)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Count - 1 OrElse index < 0 Then
            System.Windows.Forms.MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Sub RemoveAll()
        ' Clear empties the list through CollectionBase, and the removed entries still point back
        ' to this collection.
        Clear()
    End Sub

End Class
