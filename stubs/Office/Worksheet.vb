' Stand-in for Microsoft.Office.Interop.Excel.Worksheet: an in-memory sheet (cells, row/column sizes, merges, outline, shapes, page setup).
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet
        Friend ReadOnly Store As New Dictionary(Of Long, Cell)
        Friend ReadOnly RowInfo As New Dictionary(Of Integer, LineInfo)
        Friend ReadOnly ColInfo As New Dictionary(Of Integer, LineInfo)
        ''' <summary>Merged areas as {r1, c1, r2, c2}.</summary>
        Friend ReadOnly Merges As New List(Of Integer())
        Friend ReadOnly ShapeList As New List(Of Shape)
        Friend ShapeCounter As Integer
        ''' <summary>Width (characters) of columns without their own width, and height (points) of rows without their own height.</summary>
        Friend StandardWidth As Double = A1.DefaultColumnWidth
        Friend StandardHeight As Double = A1.DefaultRowHeight
        Friend ActiveRow As Integer = 1
        Friend ActiveCol As Integer = 1
        Friend Selection As Range
        Private _wb As Workbook
        Private _name As String
        Private _codeName As String
        Private _visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible
        Private ReadOnly _pageSetup As New PageSetup()
        Private ReadOnly _pageBreaks As HPageBreaks
        Private ReadOnly _outline As Outline
        Private ReadOnly _shapes As Shapes

        Friend Sub New(wb As Workbook, name As String, codeName As String)
            _wb = wb
            _name = name
            _codeName = codeName
            _pageBreaks = New HPageBreaks()
            _outline = New Outline(Me)
            _shapes = New Shapes(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return _wb.Application
            End Get
        End Property

        Public ReadOnly Property Parent As Workbook
            Get
                Return _wb
            End Get
        End Property

        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                ' Emptiness, length, the listed characters and duplicates are checked here, but a
                ' name that begins or ends with an apostrophe passes, which Excel rejects.
                If String.IsNullOrEmpty(value) OrElse value.Length > 31 OrElse value.IndexOfAny("[]:*?/\".ToCharArray()) >= 0 Then
                    Throw A1.ExcelError("You typed an invalid name for a sheet or chart.")
                End If
                For Each ws As Worksheet In _wb.SheetList
                    If ws IsNot Me AndAlso String.Equals(ws.Name, value, StringComparison.OrdinalIgnoreCase) Then
                        Throw A1.ExcelError("Cannot rename a sheet to the same name as another sheet.")
                    End If
                Next
                _name = value
            End Set
        End Property

        ''' <summary>The sheet's code name; changed only through VBProject.VBComponents(codeName).Name.</summary>
        Public ReadOnly Property CodeName As String
            Get
                Return _codeName
            End Get
        End Property

        Friend Sub SetCodeName(value As String)
            ' This pattern accepts a leading underscore and names of any length, whereas VBA names
            ' must begin with a letter.
            If String.IsNullOrEmpty(value) OrElse Not System.Text.RegularExpressions.Regex.IsMatch(value, "^[\p{L}_][\p{L}\p{N}_]*$") Then
                Throw New COMException("Invalid code name", &H800A03EC)
            End If
            For Each ws As Worksheet In _wb.SheetList
                If ws IsNot Me AndAlso String.Equals(ws.CodeName, value, StringComparison.OrdinalIgnoreCase) Then
                    Throw New COMException("Name conflicts with existing module, project, or object library", &H800A03EC)
                End If
            Next
            _codeName = value
        End Sub

        ''' <summary>XlSheetVisibility; True/False are taken as visible/hidden.</summary>
        Public Property Visible As Object
            Get
                Return _visible
            End Get
            Set(value As Object)
                ' Hiding is allowed here even for the last visible sheet, which Excel refuses to
                ' hide.
                If TypeOf value Is Boolean Then
                    _visible = If(CBool(value), XlSheetVisibility.xlSheetVisible, XlSheetVisibility.xlSheetHidden)
                Else
                    _visible = CType(CInt(value), XlSheetVisibility)
                End If
            End Set
        End Property

        ' ---- ranges -------------------------------------------------------------------------------

        ''' <summary>Range("A1"), Range("A1:C3"), Range("A:A"), Range("5:5"), a defined name, or Range(cell1, cell2) (addresses or Range objects).</summary>
        Public Function Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Dim a As Range = ResolveRef(Cell1)
            If A1.IsMissing(Cell2) Then Return a
            Dim b As Range = ResolveRef(Cell2)
            Return New Range(Me, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2))
        End Function

        Friend Function ResolveRef(ref As Object) As Range
            If TypeOf ref Is Range Then
                Dim r As Range = DirectCast(ref, Range)
                If r.Sheet IsNot Me Then Throw A1.ExcelError("Method 'Range' of object '_Worksheet' failed")
                Return r
            End If
            If A1.IsMissing(ref) Then Throw A1.ExcelError("Method 'Range' of object '_Worksheet' failed")
            Dim s As String = CStr(ref)
            Dim bang As Integer = s.LastIndexOf("!"c)
            If bang > 0 Then
                Dim sheetName As String = s.Substring(0, bang).Trim("'"c)
                Dim other As Worksheet = _wb.FindSheet(sheetName)
                If other Is Nothing Then Throw A1.ExcelError("Method 'Range' of object '_Worksheet' failed")
                If other IsNot Me Then Throw A1.ExcelError("Method 'Range' of object '_Worksheet' failed")
                s = s.Substring(bang + 1)
            End If
            Dim r1, c1, r2, c2 As Integer
            If A1.TryParse(s, r1, c1, r2, c2) Then Return New Range(Me, r1, c1, r2, c2)
            Dim n As Name = _wb.NameList.Find(s, Me)
            If n IsNot Nothing AndAlso n.Target IsNot Nothing AndAlso n.Target.Sheet Is Me Then Return n.Target
            Throw A1.ExcelError("Method 'Range' of object '_Worksheet' failed")
        End Function

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, A1.MaxRows, A1.MaxCols)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, A1.MaxRows, A1.MaxCols, RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, A1.MaxRows, A1.MaxCols, RangeKind.Columns)
            End Get
        End Property

        ''' <summary>The smallest range holding every cell that has a value or a format (A1 on an empty sheet).</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                If Store.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Dim r1 As Integer = Integer.MaxValue, c1 As Integer = Integer.MaxValue, r2 As Integer = 0, c2 As Integer = 0
                For Each kv In Store
                    If kv.Value.Value Is Nothing AndAlso Not kv.Value.HasFormat() Then Continue For
                    Dim r As Integer = A1.KeyRow(kv.Key), c As Integer = A1.KeyCol(kv.Key)
                    r1 = Math.Min(r1, r) : r2 = Math.Max(r2, r) : c1 = Math.Min(c1, c) : c2 = Math.Max(c2, c)
                Next
                If r2 = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, r1, c1, r2, c2)
            End Get
        End Property

        Public ReadOnly Property Shapes As Shapes
            Get
                Return _shapes
            End Get
        End Property

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return _pageSetup
            End Get
        End Property

        Public ReadOnly Property HPageBreaks As HPageBreaks
            Get
                Return _pageBreaks
            End Get
        End Property

        Public ReadOnly Property Outline As Outline
            Get
                Return _outline
            End Get
        End Property

        ' ---- sheet actions -------------------------------------------------------------------------

        ''' <summary>Makes this the active sheet (and its workbook the active one); raises SheetActivate when the active sheet changes.</summary>
        Public Sub Activate()
            _wb.Application.ActivateSheet(Me)
        End Sub

        ''' <summary>
        ''' Replace is ignored, so this never adds the sheet to a group of selected sheets as
        ''' Excel's Select(False) does.
        ''' </summary>
        Public Sub [Select](Optional Replace As Object = Nothing)
            _wb.Application.ActivateSheet(Me)
        End Sub

        ''' <summary>Copies the sheet (cells, formats, sizes, merges, shapes) before or after a sheet, possibly of another workbook; the copy becomes active.</summary>
        Public Sub Copy(Optional Before As Object = Nothing, Optional After As Object = Nothing)
            Dim target As Worksheet = If(TypeOf Before Is Worksheet, DirectCast(Before, Worksheet), TryCast(After, Worksheet))
            Dim destWb As Workbook
            Dim pos As Integer
            If target Is Nothing Then
                destWb = _wb.Application.Workbooks.AddBlank(False)
                pos = 0
            Else
                destWb = target.Parent
                pos = destWb.SheetList.IndexOf(target) + If(TypeOf Before Is Worksheet, 0, 1)
            End If
            Dim name As String = _name
            Dim n As Integer = 2
            While destWb.FindSheet(name) IsNot Nothing
                name = _name & " (" & n & ")"
                n += 1
            End While
            Dim code As String = _codeName
            If destWb.FindSheetByCodeName(code) IsNot Nothing Then code = destWb.NextCodeName()
            Dim copy As New Worksheet(destWb, name, code)
            CopyContentTo(copy)
            destWb.SheetList.Insert(pos, copy)
            If target Is Nothing Then
                ' The blank workbook's own sheet gives way to the copy, as Excel makes a one-sheet workbook.
                destWb.SheetList.RemoveAll(Function(w) w IsNot copy)
            End If
            copy.Activate()
        End Sub

        Friend Sub CopyContentTo(copy As Worksheet)
            For Each kv In Store
                copy.Store(kv.Key) = kv.Value.Clone()
            Next
            For Each kv In RowInfo
                copy.RowInfo(kv.Key) = kv.Value.Clone()
            Next
            For Each kv In ColInfo
                copy.ColInfo(kv.Key) = kv.Value.Clone()
            Next
            For Each m In Merges
                copy.Merges.Add(DirectCast(m.Clone(), Integer()))
            Next
            For Each s In ShapeList
                copy.ShapeList.Add(s.CloneTo(copy, s.Name))
            Next
            copy.ShapeCounter = ShapeCounter
            copy.StandardWidth = StandardWidth
            copy.StandardHeight = StandardHeight
            copy._visible = _visible
            _pageSetup.CopyTo(copy._pageSetup)
        End Sub

        ''' <summary>Removes the sheet from its workbook (Excel refuses to delete the last visible sheet).</summary>
        Public Sub Delete()
            ' Only the sheet count is checked, so the one visible sheet can be deleted while
            ' hidden sheets remain, which Excel refuses.
            If _wb.SheetList.Count <= 1 Then Throw A1.ExcelError("A workbook must contain at least one visible worksheet.")
            Dim wasActive As Boolean = _wb.ActiveSheet Is Me
            Dim i As Integer = _wb.SheetList.IndexOf(Me)
            _wb.SheetList.Remove(Me)
            _wb.NameList.RemoveForSheet(Me)
            If wasActive Then
                _wb.Application.ActivateSheet(_wb.SheetList(Math.Min(i, _wb.SheetList.Count - 1)))
            End If
        End Sub

        ''' <summary>Pastes what was cut or copied: a cut shape moves onto this sheet; cells go to Destination or the active cell.</summary>
        Public Sub Paste(Optional Destination As Object = Nothing, Optional Link As Object = Nothing)
            ' Link is ignored in this stub, whereas Excel pastes a link to the source when Link is
            ' True.
            Dim app As Application = _wb.Application
            If app.ClipShape IsNot Nothing Then
                Dim s As Shape = app.ClipShape
                app.ClipShape = Nothing
                s.MoveTo(Me)
                Return
            End If
            If app.ClipRange Is Nothing Then Throw A1.ExcelError("Paste method of Worksheet class failed")
            Dim dest As Range = If(TypeOf Destination Is Range, DirectCast(Destination, Range), New Range(Me, ActiveRow, ActiveCol, ActiveRow, ActiveCol))
            dest.PasteFrom(app.ClipRange, True, app.ClipRangeIsCut)
            If app.ClipRangeIsCut Then app.ClipRange = Nothing
        End Sub

        ' ---- host helpers (not part of Excel's object model) ------------------------------------------

        ''' <summary>For the host: every cell that holds a value, in row order, as one-cell ranges.</summary>
        Public Function GetUsedCells() As List(Of Range)
            Dim keys As New List(Of Long)
            For Each kv In Store
                If kv.Value.Value IsNot Nothing Then keys.Add(kv.Key)
            Next
            keys.Sort()
            Dim result As New List(Of Range)
            For Each k In keys
                result.Add(New Range(Me, A1.KeyRow(k), A1.KeyCol(k), A1.KeyRow(k), A1.KeyCol(k)))
            Next
            Return result
        End Function

        ' ---- cell store -------------------------------------------------------------------------

        Friend Function GetCell(r As Integer, c As Integer) As Cell
            Dim cell As Cell = Nothing
            Store.TryGetValue(A1.Key(r, c), cell)
            Return cell
        End Function

        Friend Function EnsureCell(r As Integer, c As Integer) As Cell
            Dim k As Long = A1.Key(r, c)
            Dim cell As Cell = Nothing
            If Not Store.TryGetValue(k, cell) Then
                cell = New Cell()
                Store(k) = cell
            End If
            Return cell
        End Function

        Friend Function GetValue(r As Integer, c As Integer) As Object
            Dim cell As Cell = GetCell(r, c)
            Return If(cell Is Nothing, Nothing, cell.Value)
        End Function

        Friend Function Row(r As Integer, create As Boolean) As LineInfo
            Dim li As LineInfo = Nothing
            If Not RowInfo.TryGetValue(r, li) AndAlso create Then
                li = New LineInfo()
                RowInfo(r) = li
            End If
            Return li
        End Function

        Friend Function Col(c As Integer, create As Boolean) As LineInfo
            Dim li As LineInfo = Nothing
            If Not ColInfo.TryGetValue(c, li) AndAlso create Then
                li = New LineInfo()
                ColInfo(c) = li
            End If
            Return li
        End Function

        ''' <summary>Row height in points as set (hidden rows keep their height).</summary>
        Friend Function RowHeightOf(r As Integer) As Double
            Dim li As LineInfo = Row(r, False)
            If li Is Nothing OrElse Double.IsNaN(li.Size) Then Return StandardHeight
            Return li.Size
        End Function

        Friend Function ColumnWidthOf(c As Integer) As Double
            Dim li As LineInfo = Col(c, False)
            If li Is Nothing OrElse Double.IsNaN(li.Size) Then Return StandardWidth
            Return li.Size
        End Function

        ''' <summary>Displayed height of row r in points (0 when hidden).</summary>
        Friend Function RowPoints(r As Integer) As Double
            Dim li As LineInfo = Row(r, False)
            If li Is Nothing Then Return StandardHeight
            If li.Hidden Then Return 0
            Return If(Double.IsNaN(li.Size), StandardHeight, li.Size)
        End Function

        Friend Function ColPoints(c As Integer) As Double
            Dim li As LineInfo = Col(c, False)
            If li Is Nothing Then Return A1.ColumnWidthToPoints(StandardWidth)
            If li.Hidden Then Return 0
            Return A1.ColumnWidthToPoints(If(Double.IsNaN(li.Size), StandardWidth, li.Size))
        End Function

        ''' <summary>Distance in points from the top of the sheet to the top of row r.</summary>
        Friend Function TopOf(r As Integer) As Double
            Dim t As Double = (r - 1) * StandardHeight
            For Each kv In RowInfo
                If kv.Key < r Then t += RowPoints(kv.Key) - StandardHeight
            Next
            Return t
        End Function

        Friend Function LeftOf(c As Integer) As Double
            Dim d As Double = A1.ColumnWidthToPoints(StandardWidth)
            Dim t As Double = (c - 1) * d
            For Each kv In ColInfo
                If kv.Key < c Then t += ColPoints(kv.Key) - d
            Next
            Return t
        End Function

        Friend Function MergeAreaOf(r As Integer, c As Integer) As Integer()
            For Each m In Merges
                If r >= m(0) AndAlso r <= m(2) AndAlso c >= m(1) AndAlso c <= m(3) Then Return m
            Next
            Return Nothing
        End Function

        ' ---- shifting rows and columns ------------------------------------------------------------

        ''' <summary>Moves the cells of columns c1..c2 at or below row 'at' down by n rows (n < 0: up, dropping the rows at..at-n-1).</summary>
        Friend Sub ShiftRows(at As Integer, n As Integer, c1 As Integer, c2 As Integer)
            Dim rowTop As Double = TopOf(at)
            Dim delta As Double = If(n > 0, n * StandardHeight, -(TopOf(at - n) - rowTop))
            Dim moved As New Dictionary(Of Long, Cell)
            For Each kv In Store
                Dim r As Integer = A1.KeyRow(kv.Key), c As Integer = A1.KeyCol(kv.Key)
                If c < c1 OrElse c > c2 OrElse r < at Then
                    moved(kv.Key) = kv.Value
                ElseIf n < 0 AndAlso r < at - n Then
                    ' deleted
                ElseIf r + n <= A1.MaxRows Then
                    moved(A1.Key(r + n, c)) = kv.Value
                End If
            Next
            Store.Clear()
            For Each kv In moved
                Store(kv.Key) = kv.Value
            Next
            Dim whole As Boolean = (c1 = 1 AndAlso c2 = A1.MaxCols)
            If whole Then
                ShiftLines(RowInfo, at, n, A1.MaxRows)
                For Each s In ShapeList
                    s.ShiftRows(rowTop, delta)
                Next
            End If
            ShiftMerges(at, n, c1, c2, True)
            _wb.NameList.Shift(Me, at, n, c1, c2, True)
        End Sub

        Friend Sub ShiftColumns(at As Integer, n As Integer, r1 As Integer, r2 As Integer)
            Dim moved As New Dictionary(Of Long, Cell)
            For Each kv In Store
                Dim r As Integer = A1.KeyRow(kv.Key), c As Integer = A1.KeyCol(kv.Key)
                If r < r1 OrElse r > r2 OrElse c < at Then
                    moved(kv.Key) = kv.Value
                ElseIf n < 0 AndAlso c < at - n Then
                    ' deleted
                ElseIf c + n <= A1.MaxCols Then
                    moved(A1.Key(r, c + n)) = kv.Value
                End If
            Next
            Store.Clear()
            For Each kv In moved
                Store(kv.Key) = kv.Value
            Next
            If r1 = 1 AndAlso r2 = A1.MaxRows Then ShiftLines(ColInfo, at, n, A1.MaxCols)
            ShiftMerges(at, n, r1, r2, False)
            _wb.NameList.Shift(Me, at, n, r1, r2, False)
        End Sub

        Private Shared Sub ShiftLines(d As Dictionary(Of Integer, LineInfo), at As Integer, n As Integer, max As Integer)
            Dim moved As New Dictionary(Of Integer, LineInfo)
            For Each kv In d
                If kv.Key < at Then
                    moved(kv.Key) = kv.Value
                ElseIf n < 0 AndAlso kv.Key < at - n Then
                ElseIf kv.Key + n <= max Then
                    moved(kv.Key + n) = kv.Value
                End If
            Next
            d.Clear()
            For Each kv In moved
                d(kv.Key) = kv.Value
            Next
        End Sub

        ''' <summary>Shifts merged areas along rows (byRows) or columns; an area that loses all its cells goes.</summary>
        Private Sub ShiftMerges(at As Integer, n As Integer, o1 As Integer, o2 As Integer, byRows As Boolean)
            Dim a As Integer = If(byRows, 0, 1), b As Integer = If(byRows, 2, 3)
            Dim oa As Integer = If(byRows, 1, 0), ob As Integer = If(byRows, 3, 2)
            For i As Integer = Merges.Count - 1 To 0 Step -1
                Dim m As Integer() = Merges(i)
                If m(ob) < o1 OrElse m(oa) > o2 Then Continue For
                m(a) = ShiftPos(m(a), at, n, True)
                m(b) = ShiftPos(m(b), at, n, False)
                If m(b) < m(a) OrElse (m(a) = m(b) AndAlso m(oa) = m(ob)) Then Merges.RemoveAt(i)
            Next
        End Sub

        ''' <summary>Where position p goes when n lines are inserted (n > 0) or deleted (n < 0) at 'at'.</summary>
        Friend Shared Function ShiftPos(p As Integer, at As Integer, n As Integer, isStart As Boolean) As Integer
            If p < at Then Return p
            If n >= 0 Then Return p + n
            Dim delEnd As Integer = at - n - 1
            If p > delEnd Then Return p + n
            Return If(isStart, at, at - 1)
        End Function

    End Class

    Public Class PageSetup
        ''' <summary>
        ''' These values are stored as given and independently of each other. In Excel, Zoom must be
        ''' between 10 and 400 or False, and FitToPagesWide and FitToPagesTall apply only while Zoom
        ''' is False.
        ''' </summary>
        Public Property Zoom As Object = 100
        Public Property FitToPagesWide As Object = 1
        Public Property FitToPagesTall As Object = 1
        Friend Sub CopyTo(p As PageSetup)
            p.Zoom = Zoom : p.FitToPagesWide = FitToPagesWide : p.FitToPagesTall = FitToPagesTall
        End Sub
    End Class

    Public Class HPageBreak
        Private ReadOnly _owner As HPageBreaks
        Friend Sub New(owner As HPageBreaks)
            _owner = owner
        End Sub
        Public Sub Delete()
            _owner.List.Remove(Me)
        End Sub
    End Class

    ''' <summary>Manual horizontal page breaks: Add, Count, Item (1-based) and Delete keep the list (where a break lies is not kept).</summary>
    Public Class HPageBreaks
        Friend ReadOnly List As New List(Of HPageBreak)
        Public Function Add(Before As Object) As HPageBreak
            Dim b As New HPageBreak(Me)
            List.Add(b)
            Return b
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Public ReadOnly Property Item(Index As Integer) As HPageBreak
            Get
                Return List(Index - 1)
            End Get
        End Property
    End Class

    ''' <summary>The sheet's outline: rows grouped with Range.Rows.Group are hidden by ShowLevels.</summary>
    Public Class Outline
        Private ReadOnly _sheet As Worksheet
        Friend Sub New(sheet As Worksheet)
            _sheet = sheet
        End Sub
        Public Property SummaryRow As XlSummaryRow = XlSummaryRow.xlSummaryBelow
        ''' <summary>Shows outline levels up to RowLevels (rows of deeper levels are hidden, the others shown).</summary>
        Public Function ShowLevels(Optional RowLevels As Object = Nothing, Optional ColumnLevels As Object = Nothing) As Object
            If Not A1.IsMissing(RowLevels) Then
                Dim lv As Integer = CInt(RowLevels)
                For Each kv In _sheet.RowInfo
                    If kv.Value.Level > 0 Then kv.Value.Hidden = kv.Value.Level >= lv
                Next
            End If
            If Not A1.IsMissing(ColumnLevels) Then
                Dim lv As Integer = CInt(ColumnLevels)
                For Each kv In _sheet.ColInfo
                    If kv.Value.Level > 0 Then kv.Value.Hidden = kv.Value.Level >= lv
                Next
            End If
            Return True
        End Function
    End Class

End Namespace
