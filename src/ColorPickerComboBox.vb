' A drop-down list of the KnownColor enumeration's names that keeps a chosen Color in step with
' the selected item. ReloadColors fills the list; setting SelectedColor looks up the color's name
' among the items and selects it, and the selection handler turns the selected name back into a
' Color. Items must be loaded before SelectedColor can select anything.
Imports System.Drawing
Imports System.Windows.Forms

Public Class ColorPickerComboBox
    Inherits ComboBox
#Region "Instance Fields & Constructors"
    Private m_BorderPen As Pen
    Private m_BorderRect As Rectangle
    Private m_Container As System.ComponentModel.Container = Nothing
    Private m_ItemFont As Font

    Public Sub New()
        MyBase.New()
        ' The pen, the font and the text brush are released together in Dispose.
        Me.m_BorderPen = New Pen(Color.Black)
        Me.m_ItemFont = New Font(My.Resources.Resources.FONT_TAHOMA, 9.0F)

        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ItemHeight = 16
        Me.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList

        AddHandler MeasureItem, AddressOf Me.ColorBox_Measureitem
        AddHandler SelectedIndexChanged, AddressOf Me.ColorBox_SelectedIndexChanged
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            m_BorderPen.Dispose()
            m_ItemFont.Dispose()
            m_BrushText.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region

#Region "Instance Properties"
    Protected m_SelectedColor As Color = Color.Empty
    Private m_BrushText As SolidBrush = New SolidBrush(Me.ForeColor)
    Private m_TextPoint As PointF

    Public Property SelectedColor() As Color
        Get
            Return Me.m_SelectedColor
        End Get
        Set(ByVal value As Color)
            Me.m_SelectedColor = value
            ' If no item name matches, the selection stays as it was while m_SelectedColor still
            ' holds the new value.
            SelectListColorItem(Me.m_SelectedColor)
            Me.Invalidate()
        End Set
    End Property
#End Region

#Region "Instance Methods"
    Public Sub ReloadColors()
        Me.Items.Clear()
        Try
            Dim ColorNames() As String = System.Enum.GetNames(GetType(KnownColor))
            Me.Items.AddRange(ColorNames)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub SelectListColorItem(ByVal CurrentColor As Color)
        For istr As Integer = 0 To Me.Items.Count - 1
            ' Matching is by name: Color.Red has the name "Red", which is also a KnownColor name,
            ' but a color built from ARGB values has a hex name and matches no item.
            If Not (CStr(Me.Items(istr)) = CurrentColor.Name) Then Continue For
            MyBase.SelectedIndex = istr
            Exit For
        Next istr
    End Sub

    Private m_SelectedBackColor As Color
#End Region

#Region "Event Handlers"
    Private Sub ColorBox_Measureitem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles MyBase.MeasureItem
        ' Keeps each item at the same 16 pixels set as ItemHeight in the constructor.
        e.ItemHeight = 16
    End Sub
    Private Sub ColorBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, for example after Items.Clear.
        If Not (Me.SelectedIndex >= 0) Then Exit Sub
        ' Setting SelectedIndex in SelectListColorItem also runs this handler, which rebuilds
        ' m_SelectedColor from the item's name.
        Me.m_SelectedColor = Color.FromName(CStr(Me.Items(Me.SelectedIndex)))
    End Sub
#End Region

End Class
