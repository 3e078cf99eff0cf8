' Provides a drop-down list that offers the members of AOAPointShape and tracks the chosen one.
' ReloadShapes fills the list with the enum names, which .NET returns in value order (Circle,
' Square, PUBImage), so each item's index equals its enum value. Setting SelectedShape looks up
' the matching name and selects it. That raises SelectedIndexChanged, which casts the index back
' into the stored shape. ReloadShapes must run first, or setting a shape changes only the stored
' value.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class ShapeComboBox
    Inherits ComboBox

    ''' <summary>
    ''' The pen, the brush and the font are created in the constructor and released in Dispose.
    ''' </summary>
    Private mPointShapePen As System.Drawing.Pen
    Private mPointShapeRectangle As System.Drawing.Rectangle

#Region "Component Designer generated code "
    Private components As System.ComponentModel.Container = Nothing

    Private mPointShapeFont As System.Drawing.Font
#End Region

    Public Enum AOAPointShape
        Circle = 0
        Square = 1
        PUBImage = 2
    End Enum


    Protected _Selectedshape As AOAPointShape = AOAPointShape.Circle
    Public Property SelectedShape() As AOAPointShape
        Get
            Return _Selectedshape
        End Get
        Set(ByVal Value As AOAPointShape)
            _Selectedshape = Value
            SetSelectionShape(_Selectedshape)
            Invalidate()
        End Set
    End Property

    Private mPointShape As AOAPointShape
    Private brush As SolidBrush
    Private stringPosition As PointF


    Public Sub New()
        MyBase.New()

        ' The brush takes ForeColor at construction, so later ForeColor changes don't reach it.
        brush = New SolidBrush(Me.ForeColor)
        mPointShapePen = New System.Drawing.Pen(System.Drawing.Color.Black)
        mPointShapeFont = New Font(ResourceStrings3.StringTable.Get(282), 9)

        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ItemHeight = 32
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        AddHandler MeasureItem, AddressOf ComboBox1_MeasureItem
        AddHandler SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            brush.Dispose()
            mPointShapePen.Dispose()
            mPointShapeFont.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Public Sub ReloadShapes()

        ' Clearing the items also clears the selection; the stored shape keeps its last value.
        Items.Clear()

        Try

            Dim FullNames As String() = [Enum].GetNames(GetType(AOAPointShape))

            Items.AddRange(FullNames)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub SetSelectionShape(ByVal A As AOAPointShape)
        Dim i As Integer
        For i = 0 To Items.Count - 1
            ' Items are compared by enum name, so a shape whose name isn't in the list selects
            ' nothing.
            If CStr(Items(i)) = [Enum].GetName(GetType(AOAPointShape), A) Then
                MyBase.SelectedIndex = i
                Exit For
            End If
        Next


    End Sub


    Private Sub ComboBox1_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles Me.MeasureItem

        e.ItemHeight = 32

    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged

        If SelectedIndex >= 0 Then


            ' This cast holds only while item order matches enum values, as after ReloadShapes:
            ' index 2 gives PUBImage. An index of -1 leaves the previous shape in place.
            _Selectedshape = CType(SelectedIndex, AOAPointShape)
        End If
    End Sub
End Class
