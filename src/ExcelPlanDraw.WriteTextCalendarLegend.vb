' Writes the plan's in-memory text layouts, calendar settings and legend back into labeled blocks
' of the settings sheet. Each block is found by matching its label in column A; a missing calendar
' or legend label is added, together with an "## End" marker. Every block is written from column 2
' onward, on the label's row and the rows below it. The file also works out the chart's start and
' end dates, from the Gantt sheet's time columns or from fixed cells, and fills defaults into a
' new Gantt row with a generated placeholder code.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Tools

Partial Public Class ExcelPlanDraw

#Region "calendar setting"

#End Region

    ' The settings sheet's heading column: the section labels (字型设定, 起始列, 日历, ...) sit in
    ' column 1, where WriteCalendarSettings also writes a missing one.
    Private Const DefineColumnName As String = "A:A"

    Private Sub WriteItemRows()
        Dim eColFound As Integer, eRowFound As Integer
        Try
            ' Match over the whole column returns a 1-based position, which equals the sheet row
            ' number. If either label is absent, WorksheetFunction.Match throws and nothing is
            ' written. The message names 字型设定 even when it is 起始列 that is missing.
            eRowFound = ExcelApp.WorksheetFunction.Match("字型设定", InteropSheet.Range(DefineColumnName), 0)
            eColFound = ExcelApp.WorksheetFunction.Match("起始列", InteropSheet.Range(DefineColumnName), 0)

            ' The loop stops at the 起始列 row or at the last layout, whichever comes first. Like the
            ' layout readers, it counts both label rows in the block, so the 起始列 row can take the
            ' last layout. Example: 字型设定 on row 10, 起始列 on row 20 and 4 layouts write rows 10
            ' to 13.
            For i = eRowFound To Math.Min(eColFound, eRowFound + TextLayouts.Count - 1)
                ' Layouts are taken from index 0 upward (row minus label row), one per row.
                ' Columns 2 to 14 hold the name, font name, size and style, then both colors as
                ' ToArgb integers, the two alignments, OutsideText as 1 or 0, and padding X, Y,
                ' Width and Height.
                InteropSheet.Range(RowColToExcelRange(i, 2)).Value = TextLayouts.Item(i - eRowFound).Name
                InteropSheet.Range(RowColToExcelRange(i, 3)).Value = TextLayouts.Item(i - eRowFound).Font.Name
                InteropSheet.Range(RowColToExcelRange(i, 4)).Value = TextLayouts.Item(i - eRowFound).Font.Size
                InteropSheet.Range(RowColToExcelRange(i, 5)).Value = TextLayouts.Item(i - eRowFound).Font.Style
                InteropSheet.Range(RowColToExcelRange(i, 6)).Value = TextLayouts.Item(i - eRowFound).Color.ToArgb
                InteropSheet.Range(RowColToExcelRange(i, 7)).Value = TextLayouts.Item(i - eRowFound).Backcolor.ToArgb
                InteropSheet.Range(RowColToExcelRange(i, 8)).Value = TextLayouts.Item(i - eRowFound).HorzAlign
                InteropSheet.Range(RowColToExcelRange(i, 9)).Value = TextLayouts.Item(i - eRowFound).VertAlign
                InteropSheet.Range(RowColToExcelRange(i, 10)).Value = IIf(TextLayouts.Item(i - eRowFound).OutsideText, 1, 0)

                InteropSheet.Range(RowColToExcelRange(i, 11)).Value = TextLayouts.Item(i - eRowFound).Padding.X
                InteropSheet.Range(RowColToExcelRange(i, 12)).Value = TextLayouts.Item(i - eRowFound).Padding.Y
                InteropSheet.Range(RowColToExcelRange(i, 13)).Value = TextLayouts.Item(i - eRowFound).Padding.Width
                InteropSheet.Range(RowColToExcelRange(i, 14)).Value = TextLayouts.Item(i - eRowFound).Padding.Height
            Next
        Catch exp As Exception
            MsgBox("在配置工作簿中没有找到[字型设定]")
        End Try
    End Sub

    Private Sub WriteCalendarSettings()
        Dim eRowFound As Integer, cell As Microsoft.Office.Interop.Excel.Range

        Try
            ' Unlike WriteItemRows, a missing 日历 label is not an error. The Catch adds the label
            ' one row below the row that End(xlUp) reports for column A, and puts "## End" four
            ' rows lower, in column A of the last of the five rows filled below.
            eRowFound = ExcelApp.WorksheetFunction.Match("日历", InteropSheet.Range(DefineColumnName), 0)
        Catch exp As Exception
            eRowFound = InteropSheet.Range(DefineColumnName).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
            eRowFound = eRowFound + 1
            cell = InteropSheet.Range(RowColToExcelRange(eRowFound, 1))
            With cell
                .Value = "日历"
                .Offset(4, 0).Value = "## End"
            End With
        End Try

        ' Five consecutive rows are filled from column 2. They hold general layout (start row and
        ' column, day width, spacing, style, and the previous- and next-month flags as 1 or 0),
        ' then the name and year-month fonts, the week and day fonts with their heights, bar sizes
        ' and text font, and last the print options. Fonts are split into name, size and Style as
        ' an integer, and colors are written as Color.Name, not the ARGB integers used for text
        ' layouts.
        cell = InteropSheet.Range(RowColToExcelRange(eRowFound, 2))
        With cell
            .Value = CalendarStartrow
            .Offset(0, 1).Value = CalendarStartcol
            .Offset(0, 2).Value = CalendarDayWidth
            .Offset(0, 3).Value = Calendarspace_Height
            .Offset(0, 4).Value = CalendarStyle
            .Offset(0, 5).Value = IIf(Calendar_drawpromonth, 1, 0)
            .Offset(0, 6).Value = IIf(Calendar_drawnextmonth, 1, 0)
        End With

        cell = cell.Offset(1, 0)
        With cell
            .Value = CalendarName
            .Offset(0, 1).Value = CalendarName_Height
            .Offset(0, 2).Value = Calendarname_font.Name
            .Offset(0, 3).Value = Calendarname_font.Size
            .Offset(0, 4).Value = CInt(Calendarname_font.Style)
            .Offset(0, 5).Value = Calendarname_fontcolor.Name
            .Offset(0, 6).Value = Calendarname_backcolor.Name
            .Offset(0, 7).Value = CalendarYearMonth_font.Name
            .Offset(0, 8).Value = CalendarYearMonth_font.Size
            .Offset(0, 9).Value = CInt(CalendarYearMonth_font.Style)
            .Offset(0, 10).Value = CalendarYearMonth_fontcolor.Name
            .Offset(0, 11).Value = CalendarYearMonth_backcolor.Name
        End With
        cell = cell.Offset(1, 0)
        With cell
            .Value = CalendarWeek_Height
            .Offset(0, 1).Value = Calendarweek_font.Name
            .Offset(0, 2).Value = Calendarweek_font.Size
            .Offset(0, 3).Value = CInt(Calendarweek_font.Style)
            .Offset(0, 4).Value = Calendarweek_fontcolor.Name
            .Offset(0, 5).Value = Calendarweek_color.Name
            .Offset(0, 6).Value = CalendarDay_Height
            .Offset(0, 7).Value = Calendarday_font.Name
            .Offset(0, 8).Value = Calendarday_font.Size
            .Offset(0, 9).Value = CInt(Calendarday_font.Style)
            .Offset(0, 10).Value = Calendarday_fontcolor.Name
            .Offset(0, 11).Value = Calendarday_color.Name
        End With
        cell = cell.Offset(1, 0)
        With cell
            .Value = CalendarBar_Height
            .Offset(0, 1).Value = CalendarBarsHeight
            .Offset(0, 2).Value = CalendarBarText_font.Name
            .Offset(0, 3).Value = CalendarBarText_font.Size
            .Offset(0, 4).Value = CInt(CalendarBarText_font.Style)
            .Offset(0, 5).Value = CalendarBarText_color.Name
            .Offset(0, 6).Value = CalendarBarsBackColor.Name
        End With
        cell = cell.Offset(1, 0)
        With cell
            .Value = IIf(Calendar_print_onepagewidth, 1, 0)
            .Offset(0, 1).Value = Calendar_print_howcalendar
        End With

    End Sub


    Private Sub WriteLegend()
        Dim eColFound As Integer, eJ As Integer, eRowFound As Integer, cell As Microsoft.Office.Interop.Excel.Range

        Try
            ' Same find-or-append pattern as the calendar block, but this block spans two rows, so
            ' "## End" goes only one row down.
            eRowFound = ExcelApp.WorksheetFunction.Match("时段名", InteropSheet.Range(DefineColumnName), 0)
        Catch exp As Exception
            eRowFound = InteropSheet.Range(DefineColumnName).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
            eRowFound = eRowFound + 1
            cell = InteropSheet.Range(RowColToExcelRange(eRowFound, 1))
            With cell
                .Value = "时段名"
                .Offset(1, 0).Value = "## End"
            End With
        End Try

        cell = InteropSheet.Range(RowColToExcelRange(eRowFound, 2))
        ' LegendRef is read as a two-row array: its row 0 goes on the label row and row 1 on the
        ' row below, one element per column from column 2, across its whole second dimension.
        For eJ = 0 To LegendRef.GetUpperBound(1)
            cell.Offset(0, eJ).Value = LegendRef(0, eJ)
        Next
        For eJ = 0 To LegendRef.GetUpperBound(1)
            cell.Offset(1, eJ).Value = LegendRef(1, eJ)
        Next

        Try
            ' Match type 0 is an exact match, so this finds the 时段 label and not the 时段名 label
            ' handled above.
            eRowFound = ExcelApp.WorksheetFunction.Match("时段", InteropSheet.Range(DefineColumnName), 0)
        Catch exp As Exception
            eRowFound = InteropSheet.Range(DefineColumnName).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
            eRowFound = eRowFound + 1
            cell = InteropSheet.Range(RowColToExcelRange(eRowFound, 1))
            With cell
                .Value = "时段"
                .Offset(1, 0).Value = "## End"
            End With
        End Try

        cell = InteropSheet.Range(RowColToExcelRange(eRowFound, 2))
        ' The code reads LegendText entries 0 to 13 of its second dimension and lays them out as
        ' seven groups per row, each starting five columns after the previous one. Entries 0 to 6
        ' go on the label row and 7 to 13 on the next, and each entry's first-dimension values run
        ' left to right. Example: entry 9 lands on the second row, group 2, at offset 10, which is
        ' column 12.
        For eColFound = 0 To 6
            For eJ = 0 To LegendText.GetUpperBound(0)
                cell.Offset(0, eColFound * 5 + eJ).Value = LegendText(eJ, eColFound)
            Next
        Next

        For eColFound = 0 To 6
            For eJ = 0 To LegendText.GetUpperBound(0)
                cell.Offset(1, eColFound * 5 + eJ).Value = LegendText(eJ, eColFound + 7)
            Next
        Next

    End Sub
    Public Sub GetStartEndTime()
        Dim thisrange As Microsoft.Office.Interop.Excel.Range

        ' With designatedtimeused at 0, the range comes from the data: the earliest start and
        ' latest end over rows startganttrownum + 3 to LastUsedRow. Min and Max return OLE
        ' Automation dates as Double.
        If designatedtimeused = 0 Then
            thisrange = GanttworkSheet.Range(RowColToExcelRange(startganttrownum + 3, starttimecol, LastUsedRow, starttimecol))
            _startTime = DateTime.FromOADate(ExcelApp.WorksheetFunction.Min(thisrange))
            thisrange = GanttworkSheet.Range(RowColToExcelRange(startganttrownum + 3, endtimecol, LastUsedRow, endtimecol))
            _endTime = DateTime.FromOADate(ExcelApp.WorksheetFunction.Max(thisrange))
            ' Actual times can only widen the range. Date.MinValue for the maximum and
            ' Date.MaxValue for the minimum mean no actual times are recorded.
            If DrawActualBar Then
                If _ganttRows.ActualMaxTime > Date.MinValue Then
                    If _ganttRows.ActualMaxTime > _endTime Then
                        _endTime = _ganttRows.ActualMaxTime
                    End If
                End If
                If _ganttRows.ActualMinTime < Date.MaxValue Then
                    If _ganttRows.ActualMinTime < _startTime Then
                        _startTime = _ganttRows.ActualMinTime
                    End If
                End If
            End If
        Else
            ' Otherwise the range is fixed by cells B3 and C3 of the settings sheet.
            _startTime = InteropSheet.Range(RowColToExcelRange(3, 2)).Value
            _endTime = InteropSheet.Range(RowColToExcelRange(3, 3)).Value
        End If
        ' Values before 1900 fall back to the current time. Example: an empty start column makes
        ' Min return 0, FromOADate(0) is a day in 1899, so the start becomes Now.
        If _startTime < #1/1/1900# Then _startTime = Now
        If _endTime < #1/1/1900# Then _endTime = Now
        ' A reversed pair is swapped, so the method always ends with start not later than end.
        If _startTime > _endTime Then
            Dim stemp As Date
            stemp = _endTime
            _endTime = _startTime
            _startTime = stemp
        End If
    End Sub
    Private Sub WriteRowDefaults(ByVal row As Integer)
        Try
            ' Column 1 gets a placeholder code not yet present in column 1. Columns 3 and 4 start
            ' at 0, and column 5 gets the second column of the ProjectEnd row in the TaskType
            ' range.
            Me.GanttworkSheet.Range(RowColToExcelRange(row, 1)).Value = creatnewcode()
            Me.GanttworkSheet.Range(RowColToExcelRange(row, 3)).Value = 0
            Me.GanttworkSheet.Range(RowColToExcelRange(row, 4)).Value = 0
            ' If the ProjectEnd lookup in TaskType fails, the Catch ends the writes.
            ' Cells already written stay, and column 6 gets the config-error text.
            Me.GanttworkSheet.Range(RowColToExcelRange(row, 5)).Value = ExcelApp.WorksheetFunction.VLookup("ProjectEnd", InteropSheet.Range("TaskType"), 2, False)
        Catch exp As Exception
            Me.GanttworkSheet.Range(RowColToExcelRange(row, 6)).Value = "配置文件错"
        End Try
    End Sub
    Public Function creatnewcode() As String
        Dim usedRows As Integer, codeRange As String, eI As Integer
        ' Candidates 伪作业1, 伪作业2 and so on are tried in turn, and the first that CountIf finds
        ' nowhere in column 1, over the used row count, is returned. Example: with 伪作业1 and 伪作业2
        ' present, it returns 伪作业3.
        usedRows = Me.GanttworkSheet.UsedRange.Rows.Count
        codeRange = RowColToExcelRange(1, 1, usedRows, 1)
        For eI = 1 To usedRows
            If ExcelApp.WorksheetFunction.CountIf(Me.GanttworkSheet.Range(codeRange), "伪作业" & eI.ToString) = 0 Then Return "伪作业" & eI.ToString
        Next
        ' If every candidate up to usedRows is taken, the loop leaves eI at usedRows + 1. That
        ' code cannot be in the searched range, which already holds the usedRows others.
        Return "伪作业" & eI.ToString
    End Function

End Class
