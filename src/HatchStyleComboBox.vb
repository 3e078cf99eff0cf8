' Shows every name of the System.Drawing.Drawing2D.HatchStyle enum in an owner-drawn, list-only
' combo box with 16-pixel rows and tracks the chosen style. The constructor caches the enum's
' names and values in two parallel arrays. ReloadHatchStyles copies the names into the list, and
' the selection handler maps the selected index back to a value through the values array. Setting
' SelectedHatchStyle stores the style and selects the item whose text matches it, which in turn
' raises the selection handler.
Imports System.Collections.Generic
Imports System.ComponentModel

Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

''' <summary>A custom ComboBox for my ProjectDialog to display 
'''          the System.Drawing.Drawing2D.HatchStyle in various sizes and colors.</summary>
Public Class HatchStyleComboBox
    Inherits ComboBox

    ''' <summary>Constructor.</summary>
    Public Sub New()
        MyBase.New()
        Me.DrawMode = DrawMode.OwnerDrawFixed
        Me.ItemHeight = 16
        Me.DropDownStyle = ComboBoxStyle.DropDownList

        '' setup all HatchStyles.
        Me.Names = [System].Enum.GetNames(GetType(HatchStyle))
        ' Names and Values come from the same enum and are both ordered by underlying value, so
        ' index i in one pairs with index i in the other; the HatchStyle array can be viewed as
        ' Integer() because the enum's underlying type is Int32.
        Me.Values = CType([System].Enum.GetValues(GetType(HatchStyle)), Integer())
        AddHandler Me.MeasureItem, AddressOf HatchStyleComboBox_MeasureItem
        AddHandler Me.SelectedIndexChanged, AddressOf HatchStyleComboBox_SelectedIndexChanged
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            myBrush.Dispose()
            myPen.Dispose()
            myFont.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>the currently selected Hatchstyle.</summary>
    Public Property SelectedHatchStyle() As HatchStyle
        Get
            Return Me.m_SelectedHatchStyle
        End Get
        Set(ByVal value As HatchStyle)
            Me.m_SelectedHatchStyle = value
            ' Selecting the item raises SelectedIndexChanged, which rewrites the field from
            ' Values, so ReloadHatchStyles must have loaded the list for a match to exist.
            Me.selectStyle(Me.m_SelectedHatchStyle)
            Me.Invalidate()
        End Set
    End Property

    Public Sub ReloadHatchStyles()
        Me.Items.Clear()
        Try
            ' Items come from the cached Names array, so list positions line up with Values, and
            ' the Clear above avoids duplicates on a second call.
            Me.Items.AddRange(Me.Names)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>Selects a hatch style within the dropdown list.</summary>
    ''' <param name="style">The style to select.</param>
    Private Sub selectStyle(ByVal style As HatchStyle)
        Dim i As Integer = 0
        Do While i <= Items.Count - 1
            ' style.ToString() yields the enum name, for example HatchStyle.Vertical gives
            ' "Vertical", and the scan stops at the first item with that text.
            If CStr(Items(i)) = style.ToString() Then
                Me.SelectedIndex = i
                Exit Do
            End If
            i += 1
        Loop
    End Sub

    ''' <summary>set the item height for the listbox.</summary>
    Private Sub HatchStyleComboBox_MeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs) Handles Me.MeasureItem
        e.ItemHeight = 16
    End Sub

    Private Sub HatchStyleComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedIndexChanged
        '' an item currently available?
        If Me.SelectedIndex >= 0 Then
            ' Only a real selection updates the field, so an index of -1 from a cleared list
            ' leaves the previous style; the Integer taken from Values is converted back to
            ' HatchStyle.
            Me.m_SelectedHatchStyle = Me.Values(Me.SelectedIndex)
        End If
    End Sub

#Region "Declarations - Protected"

    ''' <summary>Holds the currently selected hatchstyle.</summary>
    Protected m_SelectedHatchStyle As HatchStyle = HatchStyle.Horizontal

#End Region

#Region "Declarations - Private"

    Private components As System.ComponentModel.Container = Nothing
    Private tempHatchStyle As HatchStyle
    ''' <summary>
    ''' Like the pen and font below, created per instance and freed in Dispose; it captures
    ''' ForeColor as it stands at construction.
    ''' </summary>
    Private myBrush As SolidBrush = New SolidBrush(ForeColor)
    Private myPen As Pen = New Pen(Color.Black)
    Private Rect As Rectangle
    Private myFont As Font = New Font("Arial", 9)
    Private pt As PointF
    Private Names As String()
    Private Values As Integer()

#End Region

End Class
