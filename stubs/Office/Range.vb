' Stand-in for Microsoft.Office.Interop.Excel.Range: a rectangle of cells on an in-memory sheet, with Excel's addressing, values, formats and row/column operations.
Imports System.Drawing
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Friend Enum RangeKind
        Cells = 0
        Rows = 1
        Columns = 2
    End Enum

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly R1 As Integer, C1 As Integer, R2 As Integer, C2 As Integer
        Friend ReadOnly Kind As RangeKind

        Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, Optional kind As RangeKind = RangeKind.Cells)
            If r1 < 1 OrElse c1 < 1 OrElse r2 > A1.MaxRows OrElse c2 > A1.MaxCols OrElse r2 < r1 OrElse c2 < c1 Then
                Throw A1.ExcelError("Application-defined or object-defined error")
            End If
            Me.Sheet = sheet
            Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2
            Me.Kind = kind
        End Sub

        Private ReadOnly Property IsEntireRows As Boolean
            Get
                Return C1 = 1 AndAlso C2 = A1.MaxCols
            End Get
        End Property

        Private ReadOnly Property IsEntireColumns As Boolean
            Get
                Return R1 = 1 AndAlso R2 = A1.MaxRows
            End Get
        End Property

        Private ReadOnly Property RowCount As Integer
            Get
                Return R2 - R1 + 1
            End Get
        End Property

        Private ReadOnly Property ColCount As Integer
            Get
                Return C2 - C1 + 1
            End Get
        End Property

        Private Iterator Function Positions() As IEnumerable(Of Integer())
            For r As Integer = R1 To R2
                For c As Integer = C1 To C2
                    Yield New Integer() {r, c}
                Next
            Next
        End Function

        ''' <summary>Keys of the stored cells inside this range (cheap for whole rows and columns).</summary>
        Friend Function StoredKeys() As List(Of Long)
            Dim keys As New List(Of Long)
            If CLng(RowCount) * ColCount <= Sheet.Store.Count Then
                For r As Integer = R1 To R2
                    For c As Integer = C1 To C2
                        If Sheet.Store.ContainsKey(A1.Key(r, c)) Then keys.Add(A1.Key(r, c))
                    Next
                Next
            Else
                For Each k In Sheet.Store.Keys
                    Dim r As Integer = A1.KeyRow(k), c As Integer = A1.KeyCol(k)
                    If r >= R1 AndAlso r <= R2 AndAlso c >= C1 AndAlso c <= C2 Then keys.Add(k)
                Next
            End If
            Return keys
        End Function

        ' ---- identity ----------------------------------------------------------------------------

        Public ReadOnly Property Application As Application
            Get
                Return Sheet.Application
            End Get
        End Property

        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return Sheet
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return C1
            End Get
        End Property

        ''' <summary>Rows in a Rows range, columns in a Columns range, cells otherwise.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Select Case Kind
                    Case RangeKind.Rows : Return RowCount
                    Case RangeKind.Columns : Return ColCount
                    Case Else : Return CInt(CLng(RowCount) * ColCount)
                End Select
            End Get
        End Property

        ''' <summary>
        ''' ReferenceStyle, External and RelativeTo are ignored here, whereas in Excel
        ''' External:=True prefixes the workbook and sheet names and ReferenceStyle:=xlR1C1 gives
        ''' R1C1 notation.
        ''' </summary>
        Public Function Address(Optional RowAbsolute As Object = Nothing, Optional ColumnAbsolute As Object = Nothing, Optional ReferenceStyle As Object = Nothing, Optional External As Object = Nothing, Optional RelativeTo As Object = Nothing) As String
            Dim ra As Boolean = A1.IsMissing(RowAbsolute) OrElse CBool(RowAbsolute)
            Dim ca As Boolean = A1.IsMissing(ColumnAbsolute) OrElse CBool(ColumnAbsolute)
            Return A1.Address(R1, C1, R2, C2, ra, ca)
        End Function

        ' ---- sub-ranges --------------------------------------------------------------------------

        ''' <summary>Excel's Range._Default / Item: (row, column) relative to the top-left cell; one index counts rows of a Rows range,
        ''' columns of a Columns range, and cells (row by row) otherwise. Setting it sets that cell's value. Returns Object, as Excel does.</summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Return ItemRange(RowIndex, ColumnIndex)
            End Get
            Set(value As Object)
                If TypeOf value Is Range Then value = DirectCast(value, Range).Value
                ItemRange(RowIndex, ColumnIndex).Value = value
            End Set
        End Property

        Friend Function ItemRange(RowIndex As Object, ColumnIndex As Object) As Range
            If Not A1.IsMissing(ColumnIndex) Then
                Dim ci As Integer
                If TypeOf ColumnIndex Is String AndAlso Not IsNumeric(ColumnIndex) Then ci = A1.ColumnNumber(CStr(ColumnIndex)) Else ci = CInt(ColumnIndex)
                Dim r As Integer = R1 + CInt(RowIndex) - 1, c As Integer = C1 + ci - 1
                Return New Range(Sheet, r, c, r, c)
            End If
            Select Case Kind
                Case RangeKind.Rows
                    If TypeOf RowIndex Is String AndAlso CStr(RowIndex).Contains(":") Then
                        Dim parts() As String = CStr(RowIndex).Replace("$", "").Split(":"c)
                        Return New Range(Sheet, R1 + CInt(parts(0)) - 1, C1, R1 + CInt(parts(1)) - 1, C2, RangeKind.Rows)
                    End If
                    Dim r As Integer = R1 + CInt(RowIndex) - 1
                    Return New Range(Sheet, r, C1, r, C2, RangeKind.Rows)
                Case RangeKind.Columns
                    Dim ci As Integer
                    If TypeOf RowIndex Is String AndAlso Not IsNumeric(RowIndex) Then
                        Dim s As String = CStr(RowIndex)
                        Dim p As Integer = s.IndexOf(":"c)
                        If p > 0 Then
                            Dim a As Integer = C1 + A1.ColumnNumber(s.Substring(0, p).Trim("$"c)) - 1
                            Dim b As Integer = C1 + A1.ColumnNumber(s.Substring(p + 1).Trim("$"c)) - 1
                            Return New Range(Sheet, R1, a, R2, b, RangeKind.Columns)
                        End If
                        ci = A1.ColumnNumber(s.Trim("$"c))
                    Else
                        ci = CInt(RowIndex)
                    End If
                    Dim c As Integer = C1 + ci - 1
                    Return New Range(Sheet, R1, c, R2, c, RangeKind.Columns)
                Case Else
                    Dim i As Long = CLng(RowIndex) - 1
                    Dim r As Integer = R1 + CInt(i \ ColCount), c As Integer = C1 + CInt(i Mod ColCount)
                    Return New Range(Sheet, r, c, r, c)
            End Select
        End Function

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, RangeKind.Cells)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, R1, 1, R2, A1.MaxCols, RangeKind.Rows)
            End Get
        End Property

        Public Function Offset(Optional RowOffset As Object = Nothing, Optional ColumnOffset As Object = Nothing) As Range
            Dim dr As Integer = If(A1.IsMissing(RowOffset), 0, CInt(RowOffset))
            Dim dc As Integer = If(A1.IsMissing(ColumnOffset), 0, CInt(ColumnOffset))
            Return New Range(Sheet, R1 + dr, C1 + dc, R2 + dr, C2 + dc)
        End Function

        ' ---- values ------------------------------------------------------------------------------

        ''' <summary>One cell: its value (Nothing when empty; a cell covered by a merge other than its top-left is empty).
        ''' Several cells: a 1-based 2-D Object array. Setting a scalar fills every cell; setting an array fills by position.
        ''' A set raises SheetChange, as Excel does.</summary>
        Public Property Value(Optional RangeValueDataType As Object = Nothing) As Object
            Get
                Return ReadValues(False)
            End Get
            Set(v As Object)
                WriteValues(v)
                Sheet.Application.ObjectModelChanged(Me)
            End Set
        End Property

        ''' <summary>As Value, but dates come back as serial numbers (Double).</summary>
        Public Property Value2 As Object
            Get
                Return ReadValues(True)
            End Get
            Set(v As Object)
                WriteValues(v)
                Sheet.Application.ObjectModelChanged(Me)
            End Set
        End Property

        Private Function CellValue(r As Integer, c As Integer, asSerial As Boolean) As Object
            Dim m As Integer() = Sheet.MergeAreaOf(r, c)
            If m IsNot Nothing AndAlso (m(0) <> r OrElse m(1) <> c) Then Return Nothing
            Dim v As Object = Sheet.GetValue(r, c)
            If asSerial AndAlso TypeOf v Is DateTime Then Return DirectCast(v, DateTime).ToOADate()
            Return v
        End Function

        Private Function ReadValues(asSerial As Boolean) As Object
            If R1 = R2 AndAlso C1 = C2 Then Return CellValue(R1, C1, asSerial)
            Dim arr As Array = Array.CreateInstance(GetType(Object), New Integer() {RowCount, ColCount}, New Integer() {1, 1})
            For Each k In StoredKeys()
                Dim r As Integer = A1.KeyRow(k), c As Integer = A1.KeyCol(k)
                arr.SetValue(CellValue(r, c, asSerial), r - R1 + 1, c - C1 + 1)
            Next
            Return arr
        End Function

        Friend Sub WriteValues(v As Object)
            If TypeOf v Is Array AndAlso DirectCast(v, Array).Rank <= 2 Then
                Dim a As Array = DirectCast(v, Array)
                ' An array smaller than the range fills only the cells it covers and leaves the
                ' rest as they were, whereas Excel puts #N/A into the extra cells.
                Dim lr As Integer = a.GetLowerBound(0)
                If a.Rank = 2 Then
                    Dim lc As Integer = a.GetLowerBound(1)
                    For r As Integer = 0 To Math.Min(RowCount, a.GetLength(0)) - 1
                        For c As Integer = 0 To Math.Min(ColCount, a.GetLength(1)) - 1
                            SetCell(R1 + r, C1 + c, a.GetValue(lr + r, lc + c))
                        Next
                    Next
                Else
                    ' A 1-D array is one row.
                    For r As Integer = 0 To RowCount - 1
                        For c As Integer = 0 To Math.Min(ColCount, a.GetLength(0)) - 1
                            SetCell(R1 + r, C1 + c, a.GetValue(lr + c))
                        Next
                    Next
                End If
                Return
            End If
            Dim nv As Object = A1.Normalize(v)
            If nv Is Nothing Then
                For Each k In StoredKeys()
                    Sheet.Store(k).Value = Nothing
                Next
                Return
            End If
            If CLng(RowCount) * ColCount > 1000000 Then Throw A1.ExcelError("Not enough memory")
            For Each p In Positions()
                Dim m As Integer() = Sheet.MergeAreaOf(p(0), p(1))
                If m IsNot Nothing AndAlso (m(0) <> p(0) OrElse m(1) <> p(1)) Then Continue For
                Sheet.EnsureCell(p(0), p(1)).Value = nv
            Next
        End Sub

        Private Sub SetCell(r As Integer, c As Integer, v As Object)
            Dim nv As Object = A1.Normalize(v)
            If nv Is Nothing Then
                Dim cell As Cell = Sheet.GetCell(r, c)
                If cell IsNot Nothing Then cell.Value = Nothing
            Else
                Sheet.EnsureCell(r, c).Value = nv
            End If
        End Sub

        ''' <summary>The displayed text of the top-left cell under its number format.</summary>
        Public ReadOnly Property Text As Object
            Get
                ' Only the top-left cell is read, and a column too narrow for the text does not
                ' give "####"; Excel also gives Null when the cells' texts differ.
                Dim cell As Cell = Sheet.GetCell(R1, C1)
                If cell Is Nothing Then Return ""
                Return A1.FormatValue(CellValue(R1, C1, False), cell.NumberFormat)
            End Get
        End Property

        Public Property NumberFormatLocal As Object
            Get
                ' Here NumberFormatLocal is just the stored NumberFormat, with no translation into
                ' the user's language as Excel makes.
                Return FormatOf(Function(c) c.NumberFormat, "General")
            End Get
            Set(v As Object)
                ForEachCell(Sub(c) c.NumberFormat = CStr(v))
            End Set
        End Property

        ' ---- formats -----------------------------------------------------------------------------

        ''' <summary>Applies a change to every cell of the range (creating the cells).</summary>
        Friend Sub ForEachCell(action As Action(Of Cell))
            ' Only cells already stored get the change, and cells filled later keep the defaults,
            ' whereas Excel's format on whole rows or columns also reaches cells filled
            ' afterwards.
            If CLng(RowCount) * ColCount > 1000000 Then
                ' Whole rows or columns: only the stored cells are changed.
                For Each k In StoredKeys()
                    action(Sheet.Store(k))
                Next
                Return
            End If
            For Each p In Positions()
                action(Sheet.EnsureCell(p(0), p(1)))
            Next
        End Sub

        ''' <summary>A format of the range: the common value of its cells, or Nothing (Excel's Null) when they differ.</summary>
        Friend Function FormatOf(Of T)(getter As Func(Of Cell, T), defaultValue As T) As Object
            Dim first As Boolean = True
            Dim result As Object = Nothing
            Dim total As Long = CLng(RowCount) * ColCount
            ' Over a million cells only the top-left cell is compared, so mixed formats still give
            ' its value where Excel would give Null.
            If total > 1000000 Then total = 1
            Dim n As Long = 0
            For Each p In Positions()
                Dim cell As Cell = Sheet.GetCell(p(0), p(1))
                Dim v As Object = If(cell Is Nothing, defaultValue, getter(cell))
                If first Then
                    result = v : first = False
                ElseIf Not Object.Equals(result, v) Then
                    Return DBNull.Value
                End If
                n += 1
                If n >= total Then Exit For
            Next
            Return result
        End Function

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        ''' <summary>Sets the outside edges of the range.</summary>
        Public Function BorderAround(Optional LineStyle As Object = Nothing, Optional Weight As Object = Nothing, Optional ColorIndex As Object = Nothing, Optional Color As Object = Nothing) As Object
            ' ColorIndex is ignored here, whereas Excel colours the edges with it.
            Dim b As Borders = Borders
            For Each idx In New XlBordersIndex() {XlBordersIndex.xlEdgeLeft, XlBordersIndex.xlEdgeTop, XlBordersIndex.xlEdgeRight, XlBordersIndex.xlEdgeBottom}
                Dim edge As Border = b.Item(idx)
                edge.LineStyle = If(A1.IsMissing(LineStyle), XlLineStyle.xlContinuous, LineStyle)
                If Not A1.IsMissing(Weight) Then edge.Weight = Weight
                If Not A1.IsMissing(Color) Then edge.Color = Color
            Next
            Return True
        End Function

        Public Property HorizontalAlignment As Object
            Get
                Return FormatOf(Function(c) c.HAlign, CInt(XlHAlign.xlHAlignGeneral))
            End Get
            Set(v As Object)
                ForEachCell(Sub(c) c.HAlign = CInt(v))
            End Set
        End Property

        Public Property VerticalAlignment As Object
            Get
                Return FormatOf(Function(c) c.VAlign, CInt(XlVAlign.xlVAlignBottom))
            End Get
            Set(v As Object)
                ForEachCell(Sub(c) c.VAlign = CInt(v))
            End Set
        End Property

        Public Property WrapText As Object
            Get
                Return FormatOf(Function(c) c.WrapText, False)
            End Get
            Set(v As Object)
                ForEachCell(Sub(c) c.WrapText = CBool(v))
            End Set
        End Property

        ''' <summary>The validation of the top-left cell; Add and Delete apply to every cell of the range.</summary>
        Public ReadOnly Property Validation As Validation
            Get
                Return New Validation(Me)
            End Get
        End Property

        ' ---- merging -----------------------------------------------------------------------------

        ''' <summary>Merges the range into one cell (Across: each row separately). The top-left value is kept and the others cleared,
        ''' as Excel does when alerts are off; merged areas that overlap are taken in.</summary>
        Public Sub Merge(Optional Across As Object = Nothing)
            If Not A1.IsMissing(Across) AndAlso CBool(Across) Then
                For r As Integer = R1 To R2
                    Call New Range(Sheet, r, C1, r, C2).Merge()
                Next
                Return
            End If
            If R1 = R2 AndAlso C1 = C2 Then Return
            Dim nr1 As Integer = R1, nc1 As Integer = C1, nr2 As Integer = R2, nc2 As Integer = C2
            For i As Integer = Sheet.Merges.Count - 1 To 0 Step -1
                Dim m As Integer() = Sheet.Merges(i)
                If m(0) <= nr2 AndAlso m(2) >= nr1 AndAlso m(1) <= nc2 AndAlso m(3) >= nc1 Then
                    nr1 = Math.Min(nr1, m(0)) : nc1 = Math.Min(nc1, m(1)) : nr2 = Math.Max(nr2, m(2)) : nc2 = Math.Max(nc2, m(3))
                    Sheet.Merges.RemoveAt(i)
                End If
            Next
            Dim keep As Object = Nothing
            For Each k In New Range(Sheet, nr1, nc1, nr2, nc2).StoredKeys()
                Dim cell As Cell = Sheet.Store(k)
                If keep Is Nothing AndAlso cell.Value IsNot Nothing Then keep = cell.Value
                cell.Value = Nothing
            Next
            If keep IsNot Nothing Then Sheet.EnsureCell(nr1, nc1).Value = keep
            Sheet.Merges.Add(New Integer() {nr1, nc1, nr2, nc2})
        End Sub

        Public Sub UnMerge()
            Sheet.Merges.RemoveAll(Function(m) m(0) <= R2 AndAlso m(2) >= R1 AndAlso m(1) <= C2 AndAlso m(3) >= C1)
        End Sub

        ' ---- clearing, inserting, deleting -------------------------------------------------------

        ''' <summary>Clears values, formats and merges.</summary>
        Public Function Clear() As Object
            UnMerge()
            For Each k In StoredKeys()
                Sheet.Store.Remove(k)
            Next
            Sheet.Application.ObjectModelChanged(Me)
            Return True
        End Function

        ''' <summary>Inserts cells: whole rows (rows shift down, taking the formats of the row above), whole columns (shift right),
        ''' or a block (the cells below shift down, or right with Shift:=xlShiftToRight).</summary>
        Public Function Insert(Optional Shift As Object = Nothing, Optional CopyOrigin As Object = Nothing) As Object
            If IsEntireRows Then
                Sheet.ShiftRows(R1, RowCount, 1, A1.MaxCols)
                If R1 > 1 Then CopyFormatsFromLine(R1 - 1, True)
                Sheet.Application.ObjectModelChanged(New Range(Sheet, R1, 1, R2, A1.MaxCols, RangeKind.Rows))
            ElseIf IsEntireColumns Then
                Sheet.ShiftColumns(C1, ColCount, 1, A1.MaxRows)
                If C1 > 1 Then CopyFormatsFromLine(C1 - 1, False)
                Sheet.Application.ObjectModelChanged(New Range(Sheet, 1, C1, A1.MaxRows, C2, RangeKind.Columns))
            ElseIf Not A1.IsMissing(Shift) AndAlso CInt(Shift) = XlInsertShiftDirection.xlShiftToRight Then
                Sheet.ShiftColumns(C1, ColCount, R1, R2)
                Sheet.Application.ObjectModelChanged(Me)
            Else
                ' When Shift is omitted, Excel chooses the direction from the range's shape; this
                ' stub always shifts the cells below down.
                Sheet.ShiftRows(R1, RowCount, C1, C2)
                Sheet.Application.ObjectModelChanged(Me)
            End If
            Return True
        End Function

        Private Sub CopyFormatsFromLine(source As Integer, rows As Boolean)
            Dim formats As New List(Of KeyValuePair(Of Integer, Cell))
            For Each kv In Sheet.Store
                If rows AndAlso A1.KeyRow(kv.Key) = source AndAlso kv.Value.HasFormat() Then formats.Add(New KeyValuePair(Of Integer, Cell)(A1.KeyCol(kv.Key), kv.Value))
                If Not rows AndAlso A1.KeyCol(kv.Key) = source AndAlso kv.Value.HasFormat() Then formats.Add(New KeyValuePair(Of Integer, Cell)(A1.KeyRow(kv.Key), kv.Value))
            Next
            Dim last As Integer = If(rows, R2, C2)
            Dim first As Integer = If(rows, R1, C1)
            For Each f In formats
                For i As Integer = first To last
                    Dim nc As Cell = f.Value.CloneFormat()
                    nc.Validation = Nothing
                    If rows Then Sheet.Store(A1.Key(i, f.Key)) = nc Else Sheet.Store(A1.Key(f.Key, i)) = nc
                Next
            Next
            Dim li As LineInfo = If(rows, Sheet.Row(source, False), Sheet.Col(source, False))
            If li IsNot Nothing AndAlso Not Double.IsNaN(li.Size) Then
                For i As Integer = first To last
                    Dim t As LineInfo = If(rows, Sheet.Row(i, True), Sheet.Col(i, True))
                    t.Size = li.Size
                Next
            End If
        End Sub

        ''' <summary>Deletes cells: whole rows (the rows below shift up), whole columns (shift left), or a block (cells below shift up,
        ''' or from the right with Shift:=xlShiftToLeft).</summary>
        Public Function Delete(Optional Shift As Object = Nothing) As Object
            If IsEntireRows Then
                Sheet.ShiftRows(R1, -RowCount, 1, A1.MaxCols)
                Sheet.Application.ObjectModelChanged(New Range(Sheet, R1, 1, R2, A1.MaxCols, RangeKind.Rows))
            ElseIf IsEntireColumns Then
                Sheet.ShiftColumns(C1, -ColCount, 1, A1.MaxRows)
                Sheet.Application.ObjectModelChanged(New Range(Sheet, 1, C1, A1.MaxRows, C2, RangeKind.Columns))
            ElseIf Not A1.IsMissing(Shift) AndAlso CInt(Shift) = XlDeleteShiftDirection.xlShiftToLeft Then
                Sheet.ShiftColumns(C1, -ColCount, R1, R2)
                Sheet.Application.ObjectModelChanged(Me)
            Else
                ' When Shift is omitted, Excel chooses the direction from the range's shape; this
                ' stub always shifts the cells below up.
                Sheet.ShiftRows(R1, -RowCount, C1, C2)
                Sheet.Application.ObjectModelChanged(Me)
            End If
            Return True
        End Function

        ' ---- sizes and positions (points) ---------------------------------------------------------

        ''' <summary>Column width in characters (Excel's default 8.43); Nothing-like DBNull when the columns differ.</summary>
        Public Property ColumnWidth As Object
            Get
                Dim first As Double = Sheet.ColumnWidthOf(C1)
                For c As Integer = C1 + 1 To Math.Min(C2, C1 + 16383)
                    If Sheet.ColumnWidthOf(c) <> first Then Return DBNull.Value
                Next
                Return first
            End Get
            Set(v As Object)
                Dim w As Double = CDbl(v)
                If w < 0 OrElse w > 255 Then Throw A1.ExcelError("Unable to set the ColumnWidth property of the Range class")
                If IsEntireRows Then
                    ' Every column: the sheet's standard width changes and no column keeps its own.
                    Sheet.StandardWidth = w
                    For Each li In Sheet.ColInfo.Values
                        li.Size = Double.NaN
                    Next
                    Return
                End If
                For c As Integer = C1 To C2
                    Sheet.Col(c, True).Size = w
                Next
            End Set
        End Property

        ''' <summary>Row height in points (Excel's default 15).</summary>
        Public Property RowHeight As Object
            Get
                Dim first As Double = Sheet.RowHeightOf(R1)
                ' From 100,000 rows on, the first row's height is returned even when later rows
                ' differ and Excel would give Null.
                If R2 - R1 < 100000 Then
                    For r As Integer = R1 + 1 To R2
                        If Sheet.RowHeightOf(r) <> first Then Return DBNull.Value
                    Next
                End If
                Return first
            End Get
            Set(v As Object)
                Dim h As Double = CDbl(v)
                If h < 0 OrElse h > 409 Then Throw A1.ExcelError("Unable to set the RowHeight property of the Range class")
                If IsEntireColumns Then
                    Sheet.StandardHeight = h
                    For Each li In Sheet.RowInfo.Values
                        li.Size = Double.NaN
                    Next
                    Return
                End If
                For r As Integer = R1 To R2
                    Sheet.Row(r, True).Size = h
                Next
            End Set
        End Property

        Public ReadOnly Property Left As Object
            Get
                Return Sheet.LeftOf(C1)
            End Get
        End Property

        Public ReadOnly Property Top As Object
            Get
                Return Sheet.TopOf(R1)
            End Get
        End Property

        Public ReadOnly Property Width As Object
            Get
                Return Sheet.LeftOf(C2 + 1) - Sheet.LeftOf(C1)
            End Get
        End Property

        Public ReadOnly Property Height As Object
            Get
                Return Sheet.TopOf(R2 + 1) - Sheet.TopOf(R1)
            End Get
        End Property

        ''' <summary>Whole rows hide rows, whole columns hide columns (Excel refuses any other range).</summary>
        Public Property Hidden As Object
            Get
                If IsEntireRows Then
                    For r As Integer = R1 To R2
                        Dim li As LineInfo = Sheet.Row(r, False)
                        If li Is Nothing OrElse Not li.Hidden Then Return False
                    Next
                    Return True
                ElseIf IsEntireColumns Then
                    For c As Integer = C1 To C2
                        Dim li As LineInfo = Sheet.Col(c, False)
                        If li Is Nothing OrElse Not li.Hidden Then Return False
                    Next
                    Return True
                End If
                Throw A1.ExcelError("Unable to get the Hidden property of the Range class")
            End Get
            Set(v As Object)
                Dim h As Boolean = CBool(v)
                If IsEntireRows Then
                    For r As Integer = R1 To R2
                        Sheet.Row(r, True).Hidden = h
                    Next
                ElseIf IsEntireColumns Then
                    For c As Integer = C1 To C2
                        Sheet.Col(c, True).Hidden = h
                    Next
                Else
                    Throw A1.ExcelError("Unable to set the Hidden property of the Range class")
                End If
            End Set
        End Property

        ' ---- outline -----------------------------------------------------------------------------

        ''' <summary>Groups the rows (or, for a Columns range, the columns) one outline level deeper.</summary>
        Public Function Group(Optional Start As Object = Nothing, Optional [End] As Object = Nothing, Optional By As Object = Nothing, Optional Periods As Object = Nothing) As Object
            If Kind = RangeKind.Columns OrElse (IsEntireColumns AndAlso Not IsEntireRows) Then
                For c As Integer = C1 To C2
                    Dim li As LineInfo = Sheet.Col(c, True)
                    If li.Level < 7 Then li.Level += 1
                Next
            Else
                For r As Integer = R1 To R2
                    Dim li As LineInfo = Sheet.Row(r, True)
                    If li.Level < 7 Then li.Level += 1
                Next
            End If
            Return True
        End Function

        ''' <summary>Removes the outline of the rows of the range (they are shown again).</summary>
        Public Function ClearOutline() As Object
            Dim rows As New List(Of Integer)
            For Each kv In Sheet.RowInfo
                If kv.Key >= R1 AndAlso kv.Key <= R2 AndAlso kv.Value.Level > 0 Then rows.Add(kv.Key)
            Next
            For Each r In rows
                Sheet.RowInfo(r).Level = 0
                Sheet.RowInfo(r).Hidden = False
            Next
            Return True
        End Function

        ' ---- navigation --------------------------------------------------------------------------

        ''' <summary>Ctrl+arrow from the top-left cell: to the edge of the block of filled cells, or to the next filled cell, or the sheet's edge.</summary>
        Public ReadOnly Property [End](Direction As XlDirection) As Range
            Get
                Dim vertical As Boolean = (Direction = XlDirection.xlUp OrElse Direction = XlDirection.xlDown)
                Dim stepv As Integer = If(Direction = XlDirection.xlUp OrElse Direction = XlDirection.xlToLeft, -1, 1)
                Dim pos As Integer = If(vertical, R1, C1)
                Dim max As Integer = If(vertical, A1.MaxRows, A1.MaxCols)
                Dim filled As New HashSet(Of Integer)
                For Each kv In Sheet.Store
                    If kv.Value.Value Is Nothing Then Continue For
                    If vertical AndAlso A1.KeyCol(kv.Key) = C1 Then filled.Add(A1.KeyRow(kv.Key))
                    If Not vertical AndAlso A1.KeyRow(kv.Key) = R1 Then filled.Add(A1.KeyCol(kv.Key))
                Next
                Dim result As Integer
                Dim nextPos As Integer = pos + stepv
                If nextPos < 1 OrElse nextPos > max Then
                    result = pos
                ElseIf filled.Contains(pos) AndAlso filled.Contains(nextPos) Then
                    result = nextPos
                    While result + stepv >= 1 AndAlso result + stepv <= max AndAlso filled.Contains(result + stepv)
                        result += stepv
                    End While
                Else
                    Dim best As Integer = If(stepv > 0, max, 1)
                    For Each p In filled
                        If stepv > 0 AndAlso p > pos AndAlso p < best Then best = p
                        If stepv < 0 AndAlso p < pos AndAlso p > best Then best = p
                    Next
                    result = best
                End If
                If vertical Then Return New Range(Sheet, result, C1, result, C1)
                Return New Range(Sheet, R1, result, R1, result)
            End Get
        End Property

        ''' <summary>Finds a cell whose shown value matches What (wildcards * ? ~; whole or part; case-insensitive unless MatchCase),
        ''' searching after the After cell (default: the top-left cell) by rows or columns, forwards or backwards, wrapping around.
        ''' Nothing when no cell matches.</summary>
        Public Function Find(What As Object, Optional After As Object = Nothing, Optional LookIn As Object = Nothing, Optional LookAt As Object = Nothing,
                             Optional SearchOrder As Object = Nothing, Optional SearchDirection As Object = Nothing, Optional MatchCase As Object = Nothing,
                             Optional MatchByte As Object = Nothing, Optional SearchFormat As Object = Nothing) As Range
            ' Excel saves LookIn, LookAt, SearchOrder and MatchByte between Find calls and reuses
            ' them when omitted; here an omitted argument always means part match, by rows,
            ' forwards, and LookIn, MatchByte and SearchFormat are ignored.
            Dim whole As Boolean = Not A1.IsMissing(LookAt) AndAlso CInt(LookAt) = XlLookAt.xlWhole
            Dim byCols As Boolean = Not A1.IsMissing(SearchOrder) AndAlso CInt(SearchOrder) = XlSearchOrder.xlByColumns
            Dim back As Boolean = Not A1.IsMissing(SearchDirection) AndAlso CInt(SearchDirection) = XlSearchDirection.xlPrevious
            Dim rx As System.Text.RegularExpressions.Regex = A1.WildcardRegex(A1.FormatValue(A1.Normalize(What), "General"), whole)
            If Not A1.IsMissing(MatchCase) AndAlso CBool(MatchCase) Then
                rx = New System.Text.RegularExpressions.Regex(rx.ToString(), System.Text.RegularExpressions.RegexOptions.Singleline)
            End If
            Dim found As New List(Of Long)
            For Each k In StoredKeys()
                Dim cell As Cell = Sheet.Store(k)
                If cell.Value Is Nothing Then Continue For
                If rx.IsMatch(A1.FormatValue(cell.Value, "General")) Then found.Add(OrderKey(A1.KeyRow(k), A1.KeyCol(k), byCols))
            Next
            If found.Count = 0 Then Return Nothing
            found.Sort()
            Dim ar As Integer = R1, ac As Integer = C1
            If TypeOf After Is Range Then ar = DirectCast(After, Range).R1 : ac = DirectCast(After, Range).C1
            Dim start As Long = OrderKey(ar, ac, byCols)
            Dim pick As Long
            If back Then
                pick = found(found.Count - 1)
                For i As Integer = found.Count - 1 To 0 Step -1
                    If found(i) < start Then pick = found(i) : Exit For
                Next
            Else
                pick = found(0)
                For Each f In found
                    If f > start Then pick = f : Exit For
                Next
            End If
            Dim r As Integer, c As Integer
            If byCols Then c = CInt(pick >> 21) : r = CInt(pick And &H1FFFFFL) Else r = CInt(pick >> 21) : c = CInt(pick And &H1FFFFFL)
            Return New Range(Sheet, r, c, r, c)
        End Function

        Private Shared Function OrderKey(r As Integer, c As Integer, byCols As Boolean) As Long
            If byCols Then Return (CLng(c) << 21) Or r
            Return (CLng(r) << 21) Or c
        End Function

        ' ---- clipboard ---------------------------------------------------------------------------

        Public Function Copy(Optional Destination As Object = Nothing) As Object
            If TypeOf Destination Is Range Then
                DirectCast(Destination, Range).PasteFrom(Me, True, False)
            Else
                Sheet.Application.SetClipRange(Me, False)
            End If
            Return True
        End Function

        Public Function Cut(Optional Destination As Object = Nothing) As Object
            If TypeOf Destination Is Range Then
                DirectCast(Destination, Range).PasteFrom(Me, True, True)
            Else
                Sheet.Application.SetClipRange(Me, True)
            End If
            Return True
        End Function

        ''' <summary>Pastes the copied cells here: values only with xlPasteValues, values and formats otherwise.</summary>
        Public Function PasteSpecial(Optional Paste As Object = Nothing, Optional Operation As Object = Nothing, Optional SkipBlanks As Object = Nothing, Optional Transpose As Object = Nothing) As Object
            Dim src As Range = Sheet.Application.ClipRange
            If src Is Nothing Then Throw A1.ExcelError("PasteSpecial method of Range class failed")
            ' Any Paste value other than xlPasteValues pastes values and formats together, and
            ' Operation, SkipBlanks and Transpose are ignored, where Excel honours each, so that
            ' xlPasteFormats, for one, pastes formats only.
            Dim valuesOnly As Boolean = Not A1.IsMissing(Paste) AndAlso CInt(Paste) = XlPasteType.xlPasteValues
            PasteFrom(src, Not valuesOnly, False)
            Return True
        End Function

        Friend Sub PasteFrom(src As Range, withFormats As Boolean, isCut As Boolean)
            Dim copies As New List(Of KeyValuePair(Of Long, Cell))
            For Each k In src.StoredKeys()
                copies.Add(New KeyValuePair(Of Long, Cell)(k, src.Sheet.Store(k).Clone()))
            Next
            Dim rows As Integer = src.R2 - src.R1 + 1, cols As Integer = src.C2 - src.C1 + 1
            ' Merged areas of the source are not carried over, whereas Excel pastes them as merged
            ' cells.
            Dim dest As New Range(Sheet, R1, C1, Math.Min(A1.MaxRows, R1 + rows - 1), Math.Min(A1.MaxCols, C1 + cols - 1))
            If isCut Then
                For Each kv In copies
                    src.Sheet.Store.Remove(kv.Key)
                Next
            End If
            For Each k In dest.StoredKeys()
                If withFormats Then Sheet.Store.Remove(k) Else Sheet.Store(k).Value = Nothing
            Next
            For Each kv In copies
                Dim r As Integer = R1 + A1.KeyRow(kv.Key) - src.R1, c As Integer = C1 + A1.KeyCol(kv.Key) - src.C1
                If r > A1.MaxRows OrElse c > A1.MaxCols Then Continue For
                If withFormats Then
                    Sheet.Store(A1.Key(r, c)) = kv.Value
                Else
                    Sheet.EnsureCell(r, c).Value = kv.Value.Value
                End If
            Next
            Sheet.Application.ObjectModelChanged(dest)
            If isCut AndAlso src.Sheet IsNot Sheet Then src.Sheet.Application.ObjectModelChanged(src)
        End Sub

        ''' <summary>Puts a plain bitmap of the range on the clipboard: its cells' fills and texts at their sizes (skipped without a display).</summary>
        Public Function CopyPicture(Optional Appearance As Object = Nothing, Optional Format As Object = Nothing) As Object
            ' Appearance and Format are ignored, so xlPicture still gives a bitmap here, where
            ' Excel gives a picture; borders and gridlines are not drawn.
            Dim w As Integer = Math.Max(1, CInt(Math.Round(CDbl(Width) * 4 / 3)))
            Dim h As Integer = Math.Max(1, CInt(Math.Round(CDbl(Height) * 4 / 3)))
            If CLng(w) * h > 40000000L Then Throw A1.ExcelError("CopyPicture method of Range class failed")
            Using bmp As New Bitmap(w, h)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(System.Drawing.Color.White)
                    Dim x0 As Double = Sheet.LeftOf(C1), y0 As Double = Sheet.TopOf(R1)
                    For Each k In StoredKeys()
                        Dim cell As Cell = Sheet.Store(k)
                        Dim r As Integer = A1.KeyRow(k), c As Integer = A1.KeyCol(k)
                        Dim rect As New RectangleF(CSng((Sheet.LeftOf(c) - x0) * 4 / 3), CSng((Sheet.TopOf(r) - y0) * 4 / 3), CSng(Sheet.ColPoints(c) * 4 / 3), CSng(Sheet.RowPoints(r) * 4 / 3))
                        If cell.InteriorColor IsNot Nothing Then
                            Using b As New SolidBrush(Interior.ToColor(CInt(cell.InteriorColor)))
                                g.FillRectangle(b, rect)
                            End Using
                        End If
                        If cell.Value IsNot Nothing Then
                            Using f As New System.Drawing.Font(If(cell.FontName, "Calibri"), CSng(If(cell.FontSize, 11.0)), GraphicsUnit.Point)
                                Using b As New SolidBrush(Interior.ToColor(cell.FontColor))
                                    g.DrawString(A1.FormatValue(cell.Value, cell.NumberFormat), f, b, rect)
                                End Using
                            End Using
                        End If
                    Next
                End Using
                Application.PutImageOnClipboard(bmp)
            End Using
            Return True
        End Function

    End Class

    ''' <summary>Font of a cell range: reads the top-left cell, writes every cell.</summary>
    Public Class Font
        Private ReadOnly _r As Range
        Friend Sub New(r As Range)
            _r = r
        End Sub

        ''' <summary>
        ''' Excel gives Null for a font property whose value differs across the range; the getters
        ''' here give the top-left cell's value instead.
        ''' </summary>
        Private Function First() As Cell
            Return _r.Sheet.GetCell(_r.R1, _r.C1)
        End Function

        Public Property Name As Object
            Get
                Dim c As Cell = First()
                Return If(c Is Nothing OrElse c.FontName Is Nothing, _r.Sheet.Parent.StandardFontName, c.FontName)
            End Get
            Set(v As Object)
                _r.ForEachCell(Sub(c) c.FontName = CStr(v))
            End Set
        End Property

        Public Property Size As Object
            Get
                Dim c As Cell = First()
                Return If(c Is Nothing OrElse c.FontSize Is Nothing, _r.Sheet.Parent.StandardFontSize, CDbl(c.FontSize))
            End Get
            Set(v As Object)
                _r.ForEachCell(Sub(c) c.FontSize = CDbl(v))
            End Set
        End Property

        Public Property Bold As Object
            Get
                Dim c As Cell = First()
                Return c IsNot Nothing AndAlso c.Bold
            End Get
            Set(v As Object)
                _r.ForEachCell(Sub(c) c.Bold = CBool(v))
            End Set
        End Property

        Public Property Italic As Object
            Get
                Dim c As Cell = First()
                Return c IsNot Nothing AndAlso c.Italic
            End Get
            Set(v As Object)
                _r.ForEachCell(Sub(c) c.Italic = CBool(v))
            End Set
        End Property

        Public Property Strikethrough As Object
            Get
                Dim c As Cell = First()
                Return c IsNot Nothing AndAlso c.Strikethrough
            End Get
            Set(v As Object)
                _r.ForEachCell(Sub(c) c.Strikethrough = CBool(v))
            End Set
        End Property

        ''' <summary>An XlUnderlineStyle value (True/False taken as single/none).</summary>
        Public Property Underline As Object
            Get
                Dim c As Cell = First()
                Return If(c Is Nothing, CInt(XlUnderlineStyle.xlUnderlineStyleNone), c.Underline)
            End Get
            Set(v As Object)
                Dim u As Integer
                If TypeOf v Is Boolean Then u = If(CBool(v), XlUnderlineStyle.xlUnderlineStyleSingle, XlUnderlineStyle.xlUnderlineStyleNone) Else u = CInt(v)
                _r.ForEachCell(Sub(c) c.Underline = u)
            End Set
        End Property

        ''' <summary>BGR colour (red in the low byte), as Excel's Color.</summary>
        Public Property Color As Object
            Get
                Dim c As Cell = First()
                Return CDbl(If(c Is Nothing, 0, c.FontColor))
            End Get
            Set(v As Object)
                _r.ForEachCell(Sub(c) c.FontColor = CInt(v))
            End Set
        End Property

        ''' <summary>"Regular", "Bold", "Italic" or "Bold Italic".</summary>
        Public Property FontStyle As Object
            Get
                Dim b As Boolean = CBool(Bold), i As Boolean = CBool(Italic)
                If b AndAlso i Then Return "Bold Italic"
                If b Then Return "Bold"
                If i Then Return "Italic"
                Return "Regular"
            End Get
            Set(v As Object)
                Dim s As String = CStr(v)
                Bold = s.IndexOf("Bold", StringComparison.OrdinalIgnoreCase) >= 0
                Italic = s.IndexOf("Italic", StringComparison.OrdinalIgnoreCase) >= 0
            End Set
        End Property
    End Class

    ''' <summary>Cell fill colour (BGR); 16777215 (white) when the cell has no fill, as Excel reports.</summary>
    Public Class Interior
        Private ReadOnly _r As Range
        Friend Sub New(r As Range)
            _r = r
        End Sub

        Public Property Color As Object
            Get
                ' A range of differing fills reports the top-left cell's colour here, where Excel
                ' gives Null.
                Dim c As Cell = _r.Sheet.GetCell(_r.R1, _r.C1)
                Return CDbl(If(c Is Nothing OrElse c.InteriorColor Is Nothing, 16777215, CInt(c.InteriorColor)))
            End Get
            Set(v As Object)
                Dim col As Integer = CInt(v)
                _r.ForEachCell(Sub(c) c.InteriorColor = col)
            End Set
        End Property

        Friend Shared Function ToColor(bgr As Integer) As System.Drawing.Color
            Return System.Drawing.Color.FromArgb(bgr And &HFF, (bgr >> 8) And &HFF, (bgr >> 16) And &HFF)
        End Function
    End Class

    Public Class Borders
        Private ReadOnly _r As Range
        Friend Sub New(r As Range)
            _r = r
        End Sub
        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                Return New Border(_r, Index)
            End Get
        End Property
    End Class

    ''' <summary>One border of a range: an edge lies on the cells along that side, an inside border on every inner cell boundary.</summary>
    Public Class Border
        Private ReadOnly _r As Range
        Private ReadOnly _index As XlBordersIndex
        Friend Sub New(r As Range, index As XlBordersIndex)
            _r = r
            _index = index
        End Sub

        Private Iterator Function Targets() As IEnumerable(Of BorderState)
            Dim rows As Integer = _r.R2 - _r.R1 + 1, cols As Integer = _r.C2 - _r.C1 + 1
            ' Over a million cells, setting a border changes nothing here, while Excel applies it
            ' along the whole rows or columns.
            If CLng(rows) * cols > 1000000 Then Return
            For r As Integer = _r.R1 To _r.R2
                For c As Integer = _r.C1 To _r.C2
                    Dim side As Integer = -1
                    Select Case _index
                        Case XlBordersIndex.xlEdgeLeft : If c = _r.C1 Then side = XlBordersIndex.xlEdgeLeft
                        Case XlBordersIndex.xlEdgeRight : If c = _r.C2 Then side = XlBordersIndex.xlEdgeRight
                        Case XlBordersIndex.xlEdgeTop : If r = _r.R1 Then side = XlBordersIndex.xlEdgeTop
                        Case XlBordersIndex.xlEdgeBottom : If r = _r.R2 Then side = XlBordersIndex.xlEdgeBottom
                        Case XlBordersIndex.xlInsideVertical : If c < _r.C2 Then side = XlBordersIndex.xlEdgeRight
                        Case XlBordersIndex.xlInsideHorizontal : If r < _r.R2 Then side = XlBordersIndex.xlEdgeBottom
                    End Select
                    If side < 0 Then Continue For
                    Dim cell As Cell = _r.Sheet.EnsureCell(r, c)
                    If cell.Borders Is Nothing Then cell.Borders = New Dictionary(Of Integer, BorderState)
                    Dim b As BorderState = Nothing
                    If Not cell.Borders.TryGetValue(side, b) Then
                        b = New BorderState()
                        cell.Borders(side) = b
                    End If
                    Yield b
                Next
            Next
        End Function

        Private Function FirstState() As BorderState
            Dim side As Integer = _index
            If _index = XlBordersIndex.xlInsideVertical Then side = XlBordersIndex.xlEdgeRight
            If _index = XlBordersIndex.xlInsideHorizontal Then side = XlBordersIndex.xlEdgeBottom
            Dim cell As Cell = _r.Sheet.GetCell(_r.R1, _r.C1)
            Dim b As BorderState = Nothing
            If cell IsNot Nothing AndAlso cell.Borders IsNot Nothing Then cell.Borders.TryGetValue(side, b)
            Return If(b, New BorderState())
        End Function

        Public Property LineStyle As Object
            Get
                Return FirstState().LineStyle
            End Get
            Set(v As Object)
                For Each b In Targets()
                    b.LineStyle = v
                Next
            End Set
        End Property

        Public Property Weight As Object
            Get
                Return FirstState().Weight
            End Get
            Set(v As Object)
                For Each b In Targets()
                    b.Weight = v
                Next
            End Set
        End Property

        Public Property Color As Object
            Get
                Return FirstState().Color
            End Get
            Set(v As Object)
                For Each b In Targets()
                    b.Color = v
                Next
            End Set
        End Property
    End Class

    ''' <summary>Data validation of a range: state kept on its cells.</summary>
    Public Class Validation
        Private ReadOnly _r As Range
        Friend Sub New(r As Range)
            _r = r
        End Sub

        Private Function State() As ValidationState
            Dim c As Cell = _r.Sheet.GetCell(_r.R1, _r.C1)
            If c Is Nothing OrElse c.Validation Is Nothing Then Throw A1.ExcelError("Application-defined or object-defined error")
            Return c.Validation
        End Function

        ''' <summary>Excel refuses Add on cells that already have a validation (callers Delete first).</summary>
        Public Sub Add(Type As Object, Optional AlertStyle As Object = Nothing, Optional [Operator] As Object = Nothing, Optional Formula1 As Object = Nothing, Optional Formula2 As Object = Nothing)
            Dim existing As Cell = _r.Sheet.GetCell(_r.R1, _r.C1)
            If existing IsNot Nothing AndAlso existing.Validation IsNot Nothing Then Throw A1.ExcelError("Application-defined or object-defined error")
            ' Type, AlertStyle, Operator and the formulas are not stored, so no entry is checked
            ' against a list as Excel would enforce.
            Dim st As New ValidationState()
            _r.ForEachCell(Sub(c) c.Validation = st)
        End Sub

        Public Sub Delete()
            _r.ForEachCell(Sub(c) c.Validation = Nothing)
        End Sub

        Public Property IgnoreBlank As Boolean
            Get
                Return State().IgnoreBlank
            End Get
            Set(v As Boolean)
                State().IgnoreBlank = v
            End Set
        End Property

        Public Property InCellDropdown As Boolean
            Get
                Return State().InCellDropdown
            End Get
            Set(v As Boolean)
                State().InCellDropdown = v
            End Set
        End Property

        Public Property ShowInput As Boolean
            Get
                Return State().ShowInput
            End Get
            Set(v As Boolean)
                State().ShowInput = v
            End Set
        End Property

        Public Property ShowError As Boolean
            Get
                Return State().ShowError
            End Get
            Set(v As Boolean)
                State().ShowError = v
            End Set
        End Property
    End Class

End Namespace
