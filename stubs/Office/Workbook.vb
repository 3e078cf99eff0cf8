' Stand-in for Microsoft.Office.Interop.Excel.Workbooks, Workbook, Sheets and Names: in-memory workbooks, loaded from and saved to .xlsx/.xltx files.
Imports System.IO

Namespace Microsoft.Office.Interop.Excel

    Public Class Workbooks
        Private ReadOnly _app As Application
        Friend ReadOnly List As New List(Of Workbook)
        Private _bookCounter As Integer
        Private ReadOnly _templateCounters As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>Add(): a blank workbook with one sheet; it becomes active (WorkbookActivate).
        ''' Add(path): a new, unsaved workbook made from the template or workbook file (sheets, code names, values, formats,
        ''' column widths, defined names); raises WorkbookOpen, then WorkbookActivate.</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            ' A Template that is not a string, such as an XlWBATemplate constant, is ignored in
            ' this stub and always gives a one-worksheet workbook. Excel makes a workbook of that
            ' sheet type, and with no argument it uses Application.SheetsInNewWorkbook.
            If A1.IsMissing(Template) OrElse TypeOf Template IsNot String Then
                Return AddBlank(True)
            End If
            Dim path As String = CStr(Template)
            If Not File.Exists(path) Then Throw A1.ExcelError("'" & path & "' could not be found.")
            Dim baseName As String = IO.Path.GetFileNameWithoutExtension(path)
            Dim n As Integer = 0
            _templateCounters.TryGetValue(baseName, n)
            n += 1
            _templateCounters(baseName) = n
            Dim wb As New Workbook(_app, baseName & n, "")
            XlsxFile.Load(wb, path)
            List.Add(wb)
            _app.RaiseWorkbookOpen(wb)
            ' A WorkbookOpen handler may have closed it.
            If List.Contains(wb) Then _app.ActivateWorkbook(wb)
            Return wb
        End Function

        ''' <summary>Opens a workbook file (Name and Path from the file); raises WorkbookOpen, then WorkbookActivate.</summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            ' UpdateLinks and ReadOnly are ignored here, so the workbook stays writable, whereas
            ' Excel honours ReadOnly. Only the full path is matched here, but Excel also refuses
            ' to open a second workbook with the same file name from another folder.
            Dim full As String = IO.Path.GetFullPath(Filename)
            For Each existing In List
                If String.Equals(existing.FullName, full, StringComparison.OrdinalIgnoreCase) Then
                    existing.Activate()
                    Return existing
                End If
            Next
            If Not File.Exists(full) Then Throw A1.ExcelError("'" & Filename & "' could not be found.")
            Dim wb As New Workbook(_app, IO.Path.GetFileName(full), IO.Path.GetDirectoryName(full))
            XlsxFile.Load(wb, full)
            List.Add(wb)
            _app.RaiseWorkbookOpen(wb)
            ' A WorkbookOpen handler may have closed it.
            If List.Contains(wb) Then _app.ActivateWorkbook(wb)
            Return wb
        End Function

        Friend Function AddBlank(activate As Boolean) As Workbook
            _bookCounter += 1
            Dim wb As New Workbook(_app, "Book" & _bookCounter, "")
            Dim ws As New Worksheet(wb, "Sheet1", "Sheet1")
            wb.SheetList.Add(ws)
            wb.SetActiveSheet(ws)
            List.Add(wb)
            If activate Then _app.ActivateWorkbook(wb)
            Return wb
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly _app As Application
        Friend ReadOnly SheetList As New List(Of Worksheet)
        Friend ReadOnly NameList As Names
        Friend ReadOnly Window As New Window()
        Private _activeSheet As Worksheet
        Private _name As String
        Private _path As String
        Friend StandardFontName As String = "Calibri"
        Friend StandardFontSize As Double = 11

        Friend Sub New(app As Application, name As String, path As String)
            _app = app
            _name = name
            _path = path
            NameList = New Names(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return _app
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        ''' <summary>The folder the workbook was saved in; "" until it is saved.</summary>
        Public ReadOnly Property Path As String
            Get
                Return _path
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                If _path = "" Then Return _name
                Return IO.Path.Combine(_path, _name)
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return _activeSheet
            End Get
        End Property

        Friend Sub SetActiveSheet(ws As Worksheet)
            _activeSheet = ws
        End Sub

        Public ReadOnly Property VBProject As Microsoft.Vbe.Interop.VBProject
            Get
                Return New Microsoft.Vbe.Interop.VBProject(Me)
            End Get
        End Property

        ''' <summary>Makes this the active workbook (WorkbookActivate when it changes).</summary>
        Public Sub Activate()
            _app.ActivateWorkbook(Me)
        End Sub

        ''' <summary>Raises WorkbookBeforeClose; unless cancelled, saves when SaveChanges is True and leaves Workbooks.</summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
            If _app.RaiseBeforeClose(Me) Then Return
            ' A missing SaveChanges closes the workbook without saving and without asking, and
            ' RouteWorkbook is ignored. Excel asks the user when the workbook has unsaved changes
            ' and alerts are on.
            If Not A1.IsMissing(SaveChanges) AndAlso CBool(SaveChanges) Then
                If Not A1.IsMissing(Filename) Then SaveAs(Filename) Else Save()
            End If
            _app.Workbooks.List.Remove(Me)
            _app.WorkbookClosed(Me)
        End Sub

        ''' <summary>Raises WorkbookBeforeSave, then writes the file (a never-saved workbook goes to Application.DefaultFilePath as Name.xlsx).</summary>
        Public Sub Save()
            If _app.RaiseBeforeSave(Me, False) Then Return
            If _path = "" Then
                Dim n As String = _name
                If IO.Path.GetExtension(n) = "" Then n &= ".xlsx"
                WriteTo(IO.Path.Combine(_app.DefaultFilePath, n))
            Else
                WriteTo(FullName)
            End If
        End Sub

        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                          Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing)
            If A1.IsMissing(Filename) Then
                Save()
                Return
            End If
            If _app.RaiseBeforeSave(Me, False) Then Return
            ' FileFormat, both passwords, ReadOnlyRecommended and CreateBackup are ignored in this
            ' stub, so the file format never follows FileFormat as it does in Excel.
            Dim f As String = CStr(Filename)
            If IO.Path.GetExtension(f) = "" Then f &= ".xlsx"
            WriteTo(IO.Path.GetFullPath(f))
        End Sub

        Private Sub WriteTo(file As String)
            XlsxFile.Save(Me, file)
            _path = IO.Path.GetDirectoryName(file)
            _name = IO.Path.GetFileName(file)
        End Sub

        Friend Function FindSheet(name As String) As Worksheet
            For Each ws In SheetList
                If String.Equals(ws.Name, name, StringComparison.OrdinalIgnoreCase) Then Return ws
            Next
            Return Nothing
        End Function

        Friend Function FindSheetByCodeName(code As String) As Worksheet
            For Each ws In SheetList
                If String.Equals(ws.CodeName, code, StringComparison.OrdinalIgnoreCase) Then Return ws
            Next
            Return Nothing
        End Function

        Friend Function NextSheetName() As String
            Dim n As Integer = SheetList.Count + 1
            While FindSheet("Sheet" & n) IsNot Nothing
                n += 1
            End While
            Return "Sheet" & n
        End Function

        Friend Function NextCodeName() As String
            Dim n As Integer = 1
            While FindSheetByCodeName("Sheet" & n) IsNot Nothing
                n += 1
            End While
            Return "Sheet" & n
        End Function
    End Class

    ''' <summary>A workbook's sheets: Item by 1-based index or name, Add, For Each.</summary>
    Public Class Sheets
        Implements IEnumerable

        Private ReadOnly _wb As Workbook
        Friend Sub New(wb As Workbook)
            _wb = wb
        End Sub

        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If TypeOf Index Is String Then
                    Dim ws As Worksheet = _wb.FindSheet(CStr(Index))
                    If ws Is Nothing Then Throw A1.ExcelError("Subscript out of range")
                    Return ws
                End If
                Dim i As Integer = CInt(Index)
                If i < 1 OrElse i > _wb.SheetList.Count Then Throw A1.ExcelError("Subscript out of range")
                Return _wb.SheetList(i - 1)
            End Get
        End Property

        ''' <summary>Adds a new sheet before the active sheet (or Before/After), named and code-named SheetN; it becomes the active sheet.</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Object
            ' Type is ignored here, so only worksheets are ever added, whereas Excel's Type can
            ' add a chart sheet or another kind of sheet.
            Dim n As Integer = If(A1.IsMissing(Count), 1, CInt(Count))
            Dim last As Worksheet = Nothing
            For i As Integer = 1 To n
                Dim ws As New Worksheet(_wb, _wb.NextSheetName(), _wb.NextCodeName())
                Dim pos As Integer
                If TypeOf Before Is Worksheet Then
                    pos = _wb.SheetList.IndexOf(DirectCast(Before, Worksheet))
                ElseIf TypeOf After Is Worksheet Then
                    pos = _wb.SheetList.IndexOf(DirectCast(After, Worksheet)) + 1
                ElseIf _wb.ActiveSheet IsNot Nothing Then
                    pos = _wb.SheetList.IndexOf(DirectCast(_wb.ActiveSheet, Worksheet))
                Else
                    pos = _wb.SheetList.Count
                End If
                _wb.SheetList.Insert(Math.Max(0, pos), ws)
                last = ws
                ws.Activate()
            Next
            Return last
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Worksheet)(_wb.SheetList).GetEnumerator()
        End Function
    End Class

    ''' <summary>A defined name referring to a range (workbook scope, or one sheet's).</summary>
    Public Class Name
        ''' <summary>
        ''' Name has no public members in this stub, unlike Excel's Name, which offers Name,
        ''' RefersTo, Value and Delete.
        ''' </summary>
        Friend Target As Range
        Friend Scope As Worksheet
        Private _name As String

        Friend Sub New(name As String, target As Range, scope As Worksheet)
            _name = name
            Me.Target = target
            Me.Scope = scope
        End Sub

        Friend ReadOnly Property LocalName As String
            Get
                Return _name
            End Get
        End Property
    End Class

    Public Class Names
        ''' <summary>
        ''' This collection has only Friend members here, unlike Excel's Names, which offers Add,
        ''' Item and Count.
        ''' </summary>
        Private ReadOnly _wb As Workbook
        Friend ReadOnly List As New List(Of Name)
        Friend Sub New(wb As Workbook)
            _wb = wb
        End Sub

        Friend Function AddInternal(n As String, target As Range, scope As Worksheet) As Name
            List.RemoveAll(Function(x) x.Scope Is scope AndAlso String.Equals(x.LocalName, n, StringComparison.OrdinalIgnoreCase))
            Dim nm As New Name(n, target, scope)
            List.Add(nm)
            Return nm
        End Function

        ''' <summary>A reference such as "=Sheet1!$A$1:$C$3" or "='My sheet'!A1" as a range; Nothing when it cannot be resolved.</summary>
        Friend Function ParseRef(text As String) As Range
            If text Is Nothing Then Return Nothing
            Dim t As String = text.Trim()
            If t.StartsWith("=") Then t = t.Substring(1)
            Dim bang As Integer = t.LastIndexOf("!"c)
            If bang <= 0 Then Return Nothing
            Dim sheetName As String = t.Substring(0, bang)
            If sheetName.StartsWith("'") AndAlso sheetName.EndsWith("'") Then sheetName = sheetName.Substring(1, sheetName.Length - 2).Replace("''", "'")
            Dim ws As Worksheet = _wb.FindSheet(sheetName)
            If ws Is Nothing Then Return Nothing
            Dim r1, c1, r2, c2 As Integer
            If Not A1.TryParse(t.Substring(bang + 1), r1, c1, r2, c2) Then Return Nothing
            Return New Range(ws, r1, c1, r2, c2)
        End Function

        ''' <summary>The name as seen from a sheet: its own sheet-level name first, then the workbook-level one.</summary>
        Friend Function Find(n As String, sheet As Worksheet) As Name
            For Each x In List
                If x.Scope Is sheet AndAlso String.Equals(x.LocalName, n, StringComparison.OrdinalIgnoreCase) Then Return x
            Next
            For Each x In List
                If x.Scope Is Nothing AndAlso String.Equals(x.LocalName, n, StringComparison.OrdinalIgnoreCase) Then Return x
            Next
            Return Nothing
        End Function

        ''' <summary>Follows rows or columns inserted or deleted on a sheet, as Excel adjusts its names.</summary>
        Friend Sub Shift(sheet As Worksheet, at As Integer, n As Integer, o1 As Integer, o2 As Integer, byRows As Boolean)
            For Each x In List
                Dim t As Range = x.Target
                If t Is Nothing OrElse t.Sheet IsNot sheet Then Continue For
                If byRows Then
                    If t.C2 < o1 OrElse t.C1 > o2 Then Continue For
                    Dim a As Integer = Worksheet.ShiftPos(t.R1, at, n, True), b As Integer = Worksheet.ShiftPos(t.R2, at, n, False)
                    ' When all of a name's rows are deleted, its Target becomes Nothing, so
                    ' ResolveRef can no longer use it. Excel keeps such a name, referring to
                    ' #REF!.
                    x.Target = If(b < a, Nothing, New Range(sheet, a, t.C1, Math.Min(b, A1.MaxRows), t.C2))
                Else
                    If t.R2 < o1 OrElse t.R1 > o2 Then Continue For
                    Dim a As Integer = Worksheet.ShiftPos(t.C1, at, n, True), b As Integer = Worksheet.ShiftPos(t.C2, at, n, False)
                    x.Target = If(b < a, Nothing, New Range(sheet, t.R1, a, t.R2, Math.Min(b, A1.MaxCols)))
                End If
            Next
        End Sub

        Friend Sub RemoveForSheet(sheet As Worksheet)
            List.RemoveAll(Function(x) x.Scope Is sheet)
            For Each x In List
                If x.Target IsNot Nothing AndAlso x.Target.Sheet Is sheet Then x.Target = Nothing
            Next
        End Sub
    End Class

End Namespace
