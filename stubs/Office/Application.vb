' Stand-in for Microsoft.Office.Interop.Excel.Application: the in-memory Excel application (workbooks, active objects, settings, events, undo).
'
' What a user does in Excel, for the host program (these are not Excel members):
'   app.UserEdit(range, value)   types a value into the cells: sets it, remembers the old values for Application.Undo,
'                                and raises SheetChange (when EnableEvents is True).
'   app.UserSelect(range)        selects cells: activates their sheet (SheetActivate when it changes), sets ActiveCell,
'                                and raises SheetSelectionChange.
'   worksheet.Activate()         clicks a sheet tab: raises SheetActivate (and WorkbookActivate when the workbook changes).
'   workbook.Activate()          switches workbook windows: raises WorkbookActivate.
'   app.Workbooks.Add() / .Add(templatePath) / .Open(path), workbook.Save() / .SaveAs(path) / .Close()
'                                New, New from template, Open, Save and Close.
'   worksheet.GetUsedCells()     every cell that holds a value (one-cell ranges: .Row, .Column, .Value, .Text, .Font, .Interior, ...);
'   For Each s As Shape In worksheet.Shapes
'                                the shapes: .Name, .Type, .AutoShapeType, .Left/.Top/.Width/.Height, .Fill.ForeColor.RGB,
'                                .Line.ForeColor.RGB, .TextFrame.AllText.
'   range.Left/.Top/.Width/.Height, range.ColumnWidth/.RowHeight, range.EntireRow.Hidden give the grid's layout in points.
Imports System.Runtime.InteropServices
Imports System.Drawing

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public Event SheetActivate(Sh As Object)
        Public Event SheetChange(Sh As Object, Target As Range)
        Public Event SheetSelectionChange(Sh As Object, Target As Range)
        Public Event WorkbookActivate(Wb As Workbook)
        Public Event WorkbookOpen(Wb As Workbook)
        Public Event WorkbookBeforeClose(Wb As Workbook, ByRef Cancel As Boolean)
        Public Event WorkbookBeforeSave(Wb As Workbook, SaveAsUI As Boolean, ByRef Cancel As Boolean)

        Private ReadOnly _workbooks As Workbooks
        Private ReadOnly _functions As WorksheetFunction
        Private ReadOnly _commandBars As New Microsoft.Office.Core.CommandBars()
        Private _active As Workbook
        ''' <summary>The cells changed by the last user edit and their old values, for Undo.</summary>
        Private _undo As List(Of KeyValuePair(Of Range, Object))
        Friend ClipRange As Range
        Friend ClipRangeIsCut As Boolean
        Friend ClipShape As Shape

        Public Sub New()
            _workbooks = New Workbooks(Me)
            _functions = New WorksheetFunction()
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return _workbooks
            End Get
        End Property

        Public ReadOnly Property WorksheetFunction As WorksheetFunction
            Get
                Return _functions
            End Get
        End Property

        Public ReadOnly Property CommandBars As Microsoft.Office.Core.CommandBars
            Get
                Return _commandBars
            End Get
        End Property

        Public Property EnableEvents As Boolean = True
        Public Property ScreenUpdating As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Public Property DefaultSaveFormat As XlFileFormat = XlFileFormat.xlOpenXMLWorkbook

        ''' <summary>The object model modelled here is Excel 2007's (the add-in's VSTO 3.0 target), whose version is "12.0".</summary>
        Public ReadOnly Property Version As String
            Get
                Return "12.0"
            End Get
        End Property

        ''' <summary>Where Save puts a workbook that was never saved (Excel: the user's documents folder).</summary>
        Public Property DefaultFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return _active
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return If(_active Is Nothing, Nothing, _active.ActiveSheet)
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Range
            Get
                Dim ws As Worksheet = TryCast(ActiveSheet, Worksheet)
                If ws Is Nothing Then Return Nothing
                Return New Range(ws, ws.ActiveRow, ws.ActiveCol, ws.ActiveRow, ws.ActiveCol)
            End Get
        End Property

        Public ReadOnly Property Selection As Object
            Get
                Dim ws As Worksheet = TryCast(ActiveSheet, Worksheet)
                If ws Is Nothing Then Return Nothing
                Return If(ws.Selection, New Range(ws, ws.ActiveRow, ws.ActiveCol, ws.ActiveRow, ws.ActiveCol))
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return If(_active Is Nothing, Nothing, _active.Window)
            End Get
        End Property

        ''' <summary>Undoes the last user edit (see UserEdit). Like Excel, there is nothing to undo once the object model has changed cells.</summary>
        Public Sub Undo()
            If _undo Is Nothing Then Throw New COMException("Undo method of Application class failed", &H800A03EC)
            Dim items As List(Of KeyValuePair(Of Range, Object)) = _undo
            _undo = Nothing
            For Each kv In items
                kv.Key.WriteValues(kv.Value)
            Next
            If items.Count > 0 Then
                Dim first As Range = items(0).Key
                Dim target As New Range(first.Sheet, first.R1, first.C1, items(items.Count - 1).Key.R2, items(items.Count - 1).Key.C2)
                If EnableEvents Then RaiseEvent SheetChange(target.Sheet, target)
            End If
        End Sub

        ' ---- what a user does (host helpers) --------------------------------------------------------

        ''' <summary>A user's edit of cells: sets the value, remembers the old values for Undo, raises SheetChange.</summary>
        Public Sub UserEdit(target As Range, value As Object)
            Dim old As New List(Of KeyValuePair(Of Range, Object))
            For r As Integer = target.R1 To Math.Min(target.R2, target.R1 + 9999)
                For c As Integer = target.C1 To Math.Min(target.C2, target.C1 + 999)
                    old.Add(New KeyValuePair(Of Range, Object)(New Range(target.Sheet, r, c, r, c), target.Sheet.GetValue(r, c)))
                Next
            Next
            target.WriteValues(value)
            _undo = old
            If EnableEvents Then RaiseEvent SheetChange(target.Sheet, target)
        End Sub

        ''' <summary>A user's selection of cells: activates the sheet, sets the active cell, raises SheetSelectionChange.</summary>
        Public Sub UserSelect(target As Range)
            SelectRange(target, target.R1, target.C1)
        End Sub

        ' ---- internals ---------------------------------------------------------------------------------

        ''' <summary>Cells were changed through the object model: Excel clears its undo list and raises SheetChange.</summary>
        Friend Sub ObjectModelChanged(target As Range)
            _undo = Nothing
            If EnableEvents Then RaiseEvent SheetChange(target.Sheet, target)
        End Sub

        Friend Sub ActivateWorkbook(wb As Workbook)
            If _active Is wb Then Return
            _active = wb
            If EnableEvents Then RaiseEvent WorkbookActivate(wb)
        End Sub

        ''' <summary>Called when a workbook leaves: the last one opened becomes active.</summary>
        Friend Sub WorkbookClosed(wb As Workbook)
            If _active IsNot wb Then Return
            _active = Nothing
            If _workbooks.List.Count > 0 Then ActivateWorkbook(_workbooks.List(_workbooks.List.Count - 1))
        End Sub

        Friend Sub ActivateSheet(ws As Worksheet)
            ActivateWorkbook(ws.Parent)
            If ws.Parent.ActiveSheet Is ws Then Return
            ws.Parent.SetActiveSheet(ws)
            If EnableEvents Then RaiseEvent SheetActivate(ws)
        End Sub

        Friend Sub SelectRange(target As Range, activeRow As Integer, activeCol As Integer)
            ActivateSheet(target.Sheet)
            target.Sheet.Selection = target
            target.Sheet.ActiveRow = activeRow
            target.Sheet.ActiveCol = activeCol
            If EnableEvents Then RaiseEvent SheetSelectionChange(target.Sheet, target)
        End Sub

        Friend Sub RaiseWorkbookOpen(wb As Workbook)
            If EnableEvents Then RaiseEvent WorkbookOpen(wb)
        End Sub

        ''' <summary>Raises WorkbookBeforeClose; True when a handler cancels.</summary>
        Friend Function RaiseBeforeClose(wb As Workbook) As Boolean
            Dim cancel As Boolean = False
            If EnableEvents Then RaiseEvent WorkbookBeforeClose(wb, cancel)
            Return cancel
        End Function

        Friend Function RaiseBeforeSave(wb As Workbook, saveAsUI As Boolean) As Boolean
            Dim cancel As Boolean = False
            If EnableEvents Then RaiseEvent WorkbookBeforeSave(wb, saveAsUI, cancel)
            Return cancel
        End Function

        Friend Sub SetClipRange(r As Range, isCut As Boolean)
            ClipRange = r
            ClipRangeIsCut = isCut
            ClipShape = Nothing
        End Sub

        ''' <summary>Puts a bitmap on the system clipboard. Without an X display (or when the clipboard fails) it is skipped.</summary>
        Friend Shared Sub PutImageOnClipboard(bmp As Bitmap)
            If Environment.OSVersion.Platform = PlatformID.Unix AndAlso String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) Then Return
            Try
                System.Windows.Forms.Clipboard.SetImage(New Bitmap(bmp))
            Catch ex As Exception
            End Try
        End Sub
    End Class

    ''' <summary>A workbook window's view settings.</summary>
    Public Class Window
        Public Property DisplayGridlines As Boolean = True
        Public Property Zoom As Object = 100
    End Class

End Namespace
