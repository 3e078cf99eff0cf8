Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class FontPickerComboBox

    ''' <summary>
    ''' Draws each list entry, a font family name, in that family's own face. The font of the
    ''' highlighted entry is kept in tempFont, which SelectedIndexChanged stores as the selected
    ''' font.
    ''' </summary>
    Private Sub PaintItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        If e.Index < 0 Then Exit Sub
        Dim familyName As String = Me.Items(e.Index).ToString()
        Dim itemFont As Font
        Try
            itemFont = New Font(familyName, myFont.Size)
        Catch ex As ArgumentException
            ' A family that has no regular style is shown in the list's own font.
            itemFont = CType(myFont.Clone(), Font)
        End Try
        e.DrawBackground()
        Dim isSelected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected
        If isSelected Then
            myBrush.Color = SystemColors.HighlightText
        Else
            myBrush.Color = Me.ForeColor
        End If
        Rect = e.Bounds
        pt = New PointF(Rect.X + 2, Rect.Y + (Rect.Height - itemFont.GetHeight(e.Graphics)) / 2)
        e.Graphics.DrawString(familyName, itemFont, myBrush, pt)
        e.DrawFocusRectangle()
        If isSelected Then
            tempFont = itemFont
        Else
            itemFont.Dispose()
        End If
    End Sub

End Class
