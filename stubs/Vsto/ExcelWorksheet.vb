' Stand-in for Microsoft.Office.Tools.Excel (VSTO host items and controls): one VSTO Worksheet per interop
' worksheet, passing its members through to the Excel stand-in's sheet, with a Controls collection that
' holds real WinForms MonthCalendar controls placed at a range's position.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Runtime.CompilerServices
Imports XL = Microsoft.Office.Interop.Excel

Namespace Microsoft.Office.Tools.Excel

    ''' <summary>The VSTO view of an Excel worksheet. GetVstoObject gives the same object for the same sheet.</summary>
    Public Class Worksheet

        Private Shared ReadOnly _vstoObjects As New ConditionalWeakTable(Of XL.Worksheet, Worksheet)

        Private ReadOnly _sheet As XL.Worksheet
        Private ReadOnly _controls As ControlCollection

        Private Sub New(sheet As XL.Worksheet)
            _sheet = sheet
            _controls = New ControlCollection()
        End Sub

        Public Shared Function GetVstoObject(worksheet As XL.Worksheet) As Worksheet
            If worksheet Is Nothing Then Throw New ArgumentNullException(NameOf(worksheet))
            Return _vstoObjects.GetValue(worksheet, Function(s) New Worksheet(s))
        End Function

        ''' <summary>The controls the add-in placed on this sheet.</summary>
        Public ReadOnly Property Controls As ControlCollection
            Get
                Return _controls
            End Get
        End Property

        Public ReadOnly Property Application As XL.Application
            Get
                Return _sheet.Application
            End Get
        End Property

        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As XL.Range
            Get
                If TypeOf Cell2 Is Global.System.Reflection.Missing Then Cell2 = Nothing
                Return _sheet.Range(Cell1, Cell2)
            End Get
        End Property

        Public ReadOnly Property Cells As XL.Range
            Get
                Return _sheet.Cells
            End Get
        End Property

        Public ReadOnly Property Rows As XL.Range
            Get
                Return _sheet.Rows
            End Get
        End Property

        Public ReadOnly Property Columns As XL.Range
            Get
                Return _sheet.Columns
            End Get
        End Property

        Public ReadOnly Property UsedRange As XL.Range
            Get
                Return _sheet.UsedRange
            End Get
        End Property

        Public ReadOnly Property Shapes As XL.Shapes
            Get
                Return _sheet.Shapes
            End Get
        End Property

        Public ReadOnly Property PageSetup As XL.PageSetup
            Get
                Return _sheet.PageSetup
            End Get
        End Property

        Public ReadOnly Property HPageBreaks As XL.HPageBreaks
            Get
                Return _sheet.HPageBreaks
            End Get
        End Property

        Public ReadOnly Property Outline As XL.Outline
            Get
                Return _sheet.Outline
            End Get
        End Property

        Public Sub Activate()
            _sheet.Activate()
        End Sub

        Public Sub Paste()
            _sheet.Paste()
        End Sub

    End Class

    ''' <summary>The controls on a VSTO worksheet, in the order added.</summary>
    Public Class ControlCollection
        Implements IEnumerable

        Private ReadOnly _items As New List(Of System.Windows.Forms.Control)

        Friend Sub New()
        End Sub

        ''' <summary>Adds a month calendar named name at the top-left corner of range.</summary>
        Public Function AddMonthCalendar(range As XL.Range, name As String) As Controls.MonthCalendar
            For Each c As System.Windows.Forms.Control In _items
                If String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase) Then
                    Throw New ArgumentException("A control with the name " & name & " already exists on the worksheet.", NameOf(name))
                End If
            Next
            Dim calendar As New Controls.MonthCalendar(Me)
            calendar.Name = name
            calendar.Left = range.Left
            calendar.Top = range.Top
            _items.Add(calendar)
            Return calendar
        End Function

        Friend Sub Remove(control As System.Windows.Forms.Control)
            _items.Remove(control)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.ToArray().GetEnumerator()
        End Function
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Excel.Controls

    ''' <summary>
    ''' A WinForms MonthCalendar on a worksheet. Left and Top are its position on the sheet in points (set from
    ''' the range it was added at); the host places it over its sheet view from them.
    ''' </summary>
    Public Class MonthCalendar
        Inherits System.Windows.Forms.MonthCalendar

        Private _collection As Global.Microsoft.Office.Tools.Excel.ControlCollection
        Private _left As Double
        Private _top As Double

        Friend Sub New(collection As Global.Microsoft.Office.Tools.Excel.ControlCollection)
            _collection = collection
        End Sub

        Public Shadows Property Left As Double
            Get
                Return _left
            End Get
            Set(value As Double)
                _left = value
            End Set
        End Property

        Public Shadows Property Top As Double
            Get
                Return _top
            End Get
            Set(value As Double)
                _top = value
            End Set
        End Property

        ''' <summary>Removes the control from its worksheet.</summary>
        Public Sub Delete()
            If _collection IsNot Nothing Then
                _collection.Remove(Me)
                _collection = Nothing
            End If
            Dispose()
        End Sub
    End Class

    ''' <summary>A WinForms DateTimePicker on a worksheet (declared by the add-in, never created).</summary>
    Public Class DateTimePicker
        Inherits System.Windows.Forms.DateTimePicker
    End Class

End Namespace
