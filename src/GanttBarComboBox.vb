' Offers the names of the ExcelPlanModule.TimeItemStyle enum in an owner-drawn, list-only combo
' box with 32-pixel rows and tracks the chosen style. ReloadShapes must fill the list before
' Selectedbar can select anything. The setter stores the value, then selectbar finds the matching
' name and sets SelectedIndex, which raises SelectedIndexChanged and writes the index back into
' m_selectedbar. The brush, pen and font fields belong to each instance and are released in
' Dispose.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

''' <summary>A custom ComboBox for my ProjectDialog to display 
'''          the Shape in various sizes and colors.</summary>
Public Class GanttBarComboBox
    Inherits ComboBox

#Region "Constructor"

    ''' <summary>Constructor</summary>
    Public Sub New()
        MyBase.New()
        Me.DrawMode = DrawMode.OwnerDrawFixed
        Me.ItemHeight = 32
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        AddHandler Me.MeasureItem, AddressOf ganttBarcomboBox_MeasureItem
        AddHandler Me.SelectedIndexChanged, AddressOf ganttBarcomboBox_SelectedIndexChanged
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            myBrush.Dispose()
            myPen.Dispose()
            myFont.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>the currently selected Shape.</summary>
    Public Property Selectedbar() As ExcelPlanModule.TimeItemStyle
        Get
            Return Me.m_selectedbar
        End Get
        Set(ByVal value As ExcelPlanModule.TimeItemStyle)
            Me.m_selectedbar = value
            ' If the list is empty or holds no matching name, nothing gets selected, yet the
            ' getter still returns the value stored just above.
            Me.selectbar(Me.m_selectedbar)
            ' Invalidate schedules a repaint so the displayed item reflects the new value.
            Me.Invalidate()
        End Set
    End Property
#End Region

#Region "Methods"
    Public Sub ReloadShapes()
        Me.Items.Clear()
        Try
            ' GetNames returns the names ordered by their underlying values, which fixes the item
            ' order that the index-to-value conversion in the selection handler depends on.
            Dim bars As String() = [System].Enum.GetNames(GetType(ExcelPlanModule.TimeItemStyle))
            Me.Items.AddRange(bars)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region "Declarations - Private"
    Private components As System.ComponentModel.Container = Nothing
    ''' <summary>Holds the currently selected Shape.</summary>
    Private m_selectedbar As ExcelPlanModule.TimeItemStyle = ExcelPlanModule.TimeItemStyle.Square
    Private tempBar As ExcelPlanModule.TimeItemStyle

    ''' <summary>
    ''' Initialized after the base constructor, so it captures the ForeColor current at
    ''' construction.
    ''' </summary>
    Private myBrush As SolidBrush = New SolidBrush(ForeColor)
    Private myPen As Pen = New Pen(Color.Black)
    Private Rect As Rectangle
    Private myFont As Font = New Font("Arial", 9)
    Private pt As PointF

#End Region

#Region "Methods"
    ''' <summary>Selects a Shape within the dropdown list.</summary>
    ''' <param name="Shape">the bar to select.</param>
    Private Sub selectbar(ByVal shape As ExcelPlanModule.TimeItemStyle)
        Dim i As Integer = 0
        Do While i <= Items.Count - 1
            ' Each item is compared by text with the enum's name for the shape; the first match is
            ' selected and the scan stops, and with no match SelectedIndex is left as it was.
            If CStr(Items(i)) = [System].Enum.GetName(GetType(ExcelPlanModule.TimeItemStyle), shape) Then
                Me.SelectedIndex = i
                Exit Do
            End If
            i += 1
        Loop
    End Sub
#End Region

#Region "Event Handlers"

    ''' <summary>set the item height for the listbox.</summary>
    Private Sub ganttBarcomboBox_MeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs) Handles Me.MeasureItem
        e.ItemHeight = 32
    End Sub

    Private Sub ganttBarcomboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedIndexChanged
        '' an item currently available?
        If Me.SelectedIndex >= 0 Then
            ' The index is converted straight to the enum, so it names the intended style only
            ' while the enum's values run 0, 1, 2 and onward in the same order as the items.
            Me.m_selectedbar = Me.SelectedIndex
        End If
    End Sub

#End Region

End Class
