' Lists the installed font family names in an owner-drawn, list-only combo box and keeps a font
' for the current selection. ReloadFonts fills the items. Selecting an item runs the
' SelectedIndexChanged handler, which copies tempFont into m_selectedfont, and SelectedFont hands
' out a clone of that stored font. Item heights come from the MeasureItem handler and painting is
' routed to PaintItem. The brush, pen and font fields are created with each instance and released
' in Dispose.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

''' <summary>A custom ComboBox for my PlanDialog to display 
'''          the System.Drawing.FontFamily.Families in various sizes and colors.</summary>
Partial Public Class FontPickerComboBox
    Inherits ComboBox

    Public Sub New()
        MyBase.New()
        ' OwnerDrawVariable makes the control raise MeasureItem for each item and leaves all item
        ' painting to the DrawItem handlers, while DropDownList lets the user pick only from the
        ' list.
        Me.DrawMode = DrawMode.OwnerDrawVariable
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        AddHandler Me.SelectedIndexChanged, AddressOf FontPickerComboBox_SelectedIndexChanged
        AddHandler Me.MeasureItem, AddressOf FontPickerComboBox_MeasureItem
        AddHandler Me.DrawItem, AddressOf PaintItem
        AddHandler Me.DrawItem, AddressOf PaintItem
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' These three objects are owned by this control and are freed only on the explicit
            ' Dispose path, not when called from a finalizer.
            myBrush.Dispose()
            myPen.Dispose()
            myFont.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Public ReadOnly Property SelectedFont() As Font
        Get
            If Not Me.m_selectedfont Is Nothing Then
                ' A clone is returned so the caller gets its own copy and can dispose it without
                ' touching the stored font; when no font is held the result is Nothing.
                Return CType(Me.m_selectedfont.Clone(), Font)
            End If
            Return Nothing
        End Get
    End Property

    Private components As System.ComponentModel.Container = Nothing
    Private m_selectedfont As Font = New Font("Arial", 14)
    <Browsable(False)> _
    Public Property SelectFontName() As String
        Get
            ' With nothing selected, SelectedItem is Nothing and ToString throws, so the Catch
            ' turns that case into an empty string.
            Try
                '' use SelectedItem instead
                Return Me.SelectedItem.ToString()
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            ' Any exception from assigning the item is swallowed, so callers never see an error
            ' from this setter.
            Try
                Me.SelectedItem = value
            Catch
            End Try
        End Set
    End Property

    ''' <summary>list all font families inside fonts-list.</summary>
    Public Sub ReloadFonts()
        ' Clearing first means repeated calls rebuild the list instead of appending duplicate
        ' names; if enumeration fails, the message is shown and the list keeps whatever was added
        ' before the failure.
        Me.Items.Clear()
        Try
            Dim families As FontFamily() = FontFamily.Families
            For i As Integer = 0 To families.Length - 1
                Dim family As FontFamily = families(i)
                Me.Items.Add(family.Name)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#Region "Declarations - Private"

    Private tempFont As Font

    ''' <summary>
    ''' Field initializers run after the base constructor, so this brush takes the ForeColor current
    ''' at construction and does not follow later changes to it.
    ''' </summary>
    Private myBrush As SolidBrush = New SolidBrush(ForeColor)
    Private myPen As Pen = New Pen(Color.Black)
    Private Rect As Rectangle
    Private myFont As Font = New Font("Arial", 9)
    Private pt As PointF

#End Region

#Region "Methods"

    ''' <summary>
    ''' Every item gets the same 22-pixel height, so the variable draw mode still yields uniform
    ''' rows.
    ''' </summary>
    Private Sub FontPickerComboBox_MeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs) Handles Me.MeasureItem
        ''  set the item height for the listbox.
        e.ItemHeight = 22
    End Sub

    ''' <summary>
    ''' Only a real selection (index 0 or more) updates the stored font; a cleared selection at -1
    ''' keeps the previous one.
    ''' </summary>
    Private Sub FontPickerComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedIndexChanged
        '' an item currently available?
        If Me.SelectedIndex >= 0 Then
            Me.m_selectedfont = Me.tempFont
        End If
    End Sub

#End Region

End Class
