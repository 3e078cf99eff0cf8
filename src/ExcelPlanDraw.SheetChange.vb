' Responds to edits on the Gantt worksheet and reloads plan settings from fixed cells and named
' ranges of InteropSheet. SheetChange picks an action by the edited column: date edits trigger the
' chain ReadGanttrows, TimeCalculate_noCalendar, WriteTimesToSheet, DrawGantt; name and code edits
' update the matching TimeItem; edits in columns 2 to hidecol are undone. ReCaculateAll runs the
' same chain on demand and then shows the outline. ReadRef_notused fills the column numbers,
' scale, calendar and export fields that SheetChange and drawing read. Most reads sit in empty
' Catch blocks, so an unreadable cell leaves the field's previous value in place.
Imports System.Data.SqlTypes
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Management
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Vbe.Interop
Imports BSE.Windows.Forms
Imports Microsoft.Office.Core
Imports ExcelPlanModule

Partial Public Class ExcelPlanDraw


    Public Sub SheetChange(ByVal Target As Microsoft.Office.Interop.Excel.Range)

        ' Header rows are ignored: with startganttrownum = 2, rows 1 to 4 exit here.
        If Target.Row < (Me.startganttrownum + 3) Then Exit Sub

        Me.ExcelApp.EnableEvents = False
        ' A _caculatestyle of zero or less skips all column handling and leaves DisplayAlerts
        ' untouched; only events are restored and columns hidden.
        If Me._caculatestyle <= 0 Then
            GoTo skipcacu
        Else
            Me.ExcelApp.DisplayAlerts = False
        End If
        Select Case Target.Column
            Case Me.starttimecol, Me.endtimecol
                Try
                    ' A non-date start or end value is cleared, and the write is done only when
                    ' the cell is not already empty.
                    If (Not IsDate(Me.GanttworkSheet.Range(RowColToExcelRange(Target.Row, Target.Column, Target.Row, Target.Column)).Value)) Then
                        If (Not Me.GanttworkSheet.Range(RowColToExcelRange(Target.Row, Target.Column, Target.Row, Target.Column)).Value Is Nothing) Then Me.GanttworkSheet.Range(RowColToExcelRange(Target.Row, Target.Column, Target.Row, Target.Column)).Value = Nothing
                    End If
                    ' Column 1 holds the row key; a row without a key gets default values instead
                    ' of a recalculation.
                    If Me.GanttworkSheet.Range(RowColToExcelRange(Target.Row, 1)).Value Is Nothing Then
                        Me.WriteRowDefaults(Target.Row)
                    Else
                        ' Order matters: rows are reread before calculating, and times are written
                        ' back before drawing so the bars match the cells.
                        Me.ReadGanttrows()
                        Me._ganttRows.TimeCalculate_noCalendar()
                        Me.WriteTimesToSheet()
                        Me.DrawGantt()
                        If licright < 1 Then KeyMaker.EvalDialog.ShowIt(ResourceStrings2.StringResources.StringValue24)
                    End If
                Catch eb As Exception
                    MsgBox(eb.Message)
                End Try

            Case 1
                If Target.Row < (Me.startganttrownum + 3) Then
                    Try
                        MsgBox("大纲必须与ID共用")
                        Me.ExcelApp.Undo()
                    Catch ex As Exception

                    End Try
                End If
            ' Select Case takes the first matching case, so a column that also equals itemcolnum
            ' or codecolnum but lies in 2 to hidecol is undone rather than applied.
            Case 2 To Me.hidecol
                Try
                    Me.ExcelApp.Undo()
                Catch ex As Exception

                End Try
            Case Me.itemcolnum
                Try
                    ' The TimeItem is found by the key in column 1; an empty key or name cell
                    ' makes ToString throw, which is caught, so nothing is updated.
                    Dim tmpitem As TimeItem = Me._ganttRows.GetTimeItemFormKey(Me.GanttworkSheet.Range(RowColToExcelRange(Target.Row, 1)).Value.ToString)
                    If (Not tmpitem Is Nothing) Then tmpitem.TimeItemName = Me.GanttworkSheet.Range(RowColToExcelRange(Target.Row, Me.itemcolnum)).Value.ToString
                Catch eg As Exception
                End Try

            Case Me.codecolnum
                Try
                    Dim tmpitem As TimeItem = Me._ganttRows.GetTimeItemFormKey(Me.GanttworkSheet.Range(RowColToExcelRange(Target.Row, 1)).Value.ToString)
                    If (Not tmpitem Is Nothing) Then tmpitem.TimeItemCode = Me.GanttworkSheet.Range(RowColToExcelRange(Target.Row, Me.codecolnum)).Value.ToString
                Catch em As Exception
                End Try


            Case Me.finishpecentcol
        End Select
        Me.ExcelApp.DisplayAlerts = True
skipcacu:
        Me.ExcelApp.EnableEvents = True
        Me.HideSheetAndColumn()
    End Sub
    ''' <summary>
    ''' Needs GanttworkSheet to be set; otherwise it only shows a message.
    ''' </summary>
    Public Sub ReCaculateAll()
        If Me.GanttworkSheet Is Nothing Then
            MsgBox("请先初始化")
            Exit Sub
        End If
        Me.ReadGanttrows()
        Me._ganttRows.TimeCalculate_noCalendar()
        Me.WriteTimesToSheet()
        Me.DrawGantt()
        Me.ShowGanttOutline()
    End Sub

    ''' <summary>
    ''' Reads the reference cells first, then loads items, styles, text layouts, calendar settings
    ''' and legend tables in that order.
    ''' </summary>
    Public Sub ReadAllRef_notused()
        Me.ReadRef_notused()
        Me.ReadPreSufTimeText_notused()
        Me.LoadTimeItems()
        Me.LoadPlanStyles()
        Me.LoadTextLayouts()
        Me.LoadCalendarSettings()
        Me.LoadLegendTables()
    End Sub
    Public Sub ReadRef_notused()
        ' Each Try block is independent: a failing cell stops only the rest of its own block, e.g.
        ' an empty cell at row 1, column 2 leaves every later field in this block unset.
        Try

            Me.PlanFileName = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 2)).Value.ToString
            Me.startganttcolnum = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 3)).Value
            ' Column 6 of the GanttRowItem row keyed "PeriodCol" gives the period column.
            Me.PeriodCol = Me.ExcelApp.WorksheetFunction.VLookup("PeriodCol", Me.InteropSheet.Range("GanttRowItem"), 6, False)
            Me._caculatestyle = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 3)).Value
            Me.useSelectCalendar = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 5)).Value
            Me._dateScaler.StartOfWeek = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 7)).Value
            If CInt(Me.InteropSheet.Range("DrawLinkLine").Value) = 1 Then

                Me.DrawLinkLine = True
            Else
                Me.DrawLinkLine = False
            End If
            Me._dateScaler.UnitDrawStyle = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 8)).Value
        Catch ex As Exception

        End Try
        Try

            ' These column numbers drive the Select Case in SheetChange.
            Me.codecolnum = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 9)).Value
            Me.itemcolnum = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 8)).Value
            Me.starttimecol = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 4)).Value
            Me.endtimecol = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 5)).Value
            Me.finishpecentcol = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 7)).Value
        Catch ex As Exception

        End Try
        Try

            Me._timeResolution = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 5)).Value
            ' The background scale is kept equal to the time resolution read just above.
            Me._dateScaler.BackGroundScale = Me._timeResolution
            Me.PeriodUnit = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 6)).Value
            Me.EditTimeUnit = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 7)).Value
            Me.DayColumnWidth = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(5, 2)).Value
            Me.RowScale = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(4, 3)).Value
            Me.designatedtimeused = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 4)).Value
        Catch ex5 As Exception

        End Try
        Try
            Me.DrawActualBar = IIf(Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(4, 7)).Value = 1, True, False)
            Me.DrawActualBarStyleName = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(4, 8)).Value
        Catch
        End Try

        ' Falls back to 2 when the cell cannot be read, so SheetChange then ignores rows 1 to 4.
        Try
            Me.startganttrownum = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 2)).Value
        Catch
            Me.startganttrownum = 2
        End Try
        Try
            Me.GetStartEndTime()
        Catch
        End Try
        Try
            Me.ShowProgress = IIf(Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 4)).Value = 1, True, False)
            Me.DrawLinkLine = IIf(Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(7, 2)).Value = "否", True, False)
            Me._linkLineStyle.linestyle = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(7, 3)).Value
            Me._linkLineStyle.linewidth = Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(7, 4)).Value
            ' Color.FromKnownColor takes a KnownColor enum value, so this cell is expected to hold
            ' that number.
            Me._linkLineStyle.linecolor = Color.FromKnownColor(Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(7, 5)).Value)
        Catch
        End Try
        ' Empty arrays that grow by one element per entry through ReDim Preserve.
        Dim shownItems(-1) As Integer
        Dim hiddenItems(-1) As Integer

        Try
            ' Match with 0 needs an exact hit and returns a 1-based position in WeekCalendarText,
            ' which is then used as the sheet row.
            Dim calendarRow As Integer = Me.ExcelApp.WorksheetFunction.Match("black", Me.InteropSheet.Range("WeekCalendarText"), 0)
            Dim i As Integer
            ' Columns 2 to 8 map to day indexes 0 to 6; e.g. if only column 2 equals "否",
            ' shownItems is {0} and hiddenItems is {1,…,6}.
            For i = 1 To 7
                If Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(calendarRow, i + 1)).Value.ToString = "否" Then
                    ReDim Preserve shownItems(shownItems.Count)
                    shownItems(shownItems.Count - 1) = i - 1
                Else
                    ReDim Preserve hiddenItems(hiddenItems.Count)
                    hiddenItems(hiddenItems.Count - 1) = i - 1
                End If
            Next
            If shownItems.Count > 0 Then Me._dateScaler.ShowDays(shownItems)
            If hiddenItems.Count > 0 Then Me._dateScaler.HideDays(hiddenItems)
            ' ReDim without Preserve empties both arrays before the hour pass.
            ReDim shownItems(-1)
            ReDim hiddenItems(-1)
            ' Columns 9 to 32 map to hours 0 to 23 in the same way.
            For i = 1 To 24
                If Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(calendarRow, i + 8)).Value.ToString = "否" Then
                    ReDim Preserve shownItems(shownItems.Count)
                    shownItems(shownItems.Count - 1) = i - 1
                Else
                    ReDim Preserve hiddenItems(hiddenItems.Count)
                    hiddenItems(hiddenItems.Count - 1) = i - 1
                End If
            Next i
            If shownItems.Count > 0 Then Me._dateScaler.ShowHours(shownItems)
            If hiddenItems.Count > 0 Then Me._dateScaler.HideHours(hiddenItems)
        Catch ex4 As Exception

        End Try
    
        Try
            ' In the "Color" row, column 2 is the background flag, column 3 the background color
            ' name, columns 4 to 10 the weekday flags and columns 11 to 17 their color names.
            Dim calendarRow As Integer = Me.ExcelApp.WorksheetFunction.Match("Color", Me.InteropSheet.Range("WeekCalendarText"), 0)
            If Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(calendarRow, 2)).Value = "否" Then
                Me._dateScaler.IsDrawBackcolor = True
            Else
                Me._dateScaler.IsDrawBackcolor = False
            End If
            Try
                Me._dateScaler.BackColor = Color.FromName(Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(calendarRow, 3)).Value)
            Catch ex2 As Exception
            End Try

            Dim i As Integer
            For i = 1 To 7
                If Me.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(calendarRow, i + 3)).Value.ToString = "否" Then

                    ' A day's color is read only when it is marked as a work day; a failed color
                    ' read keeps the earlier entry.
                    Me._isWorkDay(i - 1) = True
                    Try
                        Me._dayColors(i - 1) = Color.FromName(CType(Me.InteropSheet.Cells(calendarRow, (i + 3 + 7)), Global.Microsoft.Office.Interop.Excel.Range).Value)
                    Catch ex3 As Exception
                    End Try

                Else
                    ' Non-working days keep whatever color entry they already had.
                    Me._isWorkDay(i - 1) = False

                End If
            Next i
        Catch ex1 As Exception

        End Try
        Try
            ' Column 2 of the "outword" row holds a comma-separated list; Array.Resize matches
            ' outwordcol's length to it, so "3,5,8" gives three entries.
            Dim columnList As String = Me.ExcelApp.WorksheetFunction.VLookup("outword", Me.InteropSheet.Range("GanttRowItem"), 2, False)
            Dim parts() As String = columnList.Split(",".ToCharArray())
            Array.Resize(Me.outwordcol, parts.Length)
            Dim j As Integer
            For j = 0 To parts.Length - 1

                Me.outwordcol(j) = parts(j)
            Next j

            ' Column 3 of the same row fills outcadcol the same way.
            columnList = Me.ExcelApp.WorksheetFunction.VLookup("outword", Me.InteropSheet.Range("GanttRowItem"), 3, False)
            parts = columnList.Split(",".ToCharArray())
            Array.Resize(Me.outcadcol, parts.Length)

            For j = 0 To parts.Length - 1
                Me.outcadcol(j) = parts(j)
            Next j
        Catch
        End Try
    End Sub
End Class
