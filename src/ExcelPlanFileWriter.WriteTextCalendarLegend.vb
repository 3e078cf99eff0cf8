' Writes the plan drawing settings held in _planDraw into the Excel template sheet, finding each
' block by its label in column A. The time-item text layouts go into an existing range bounded by
' the "Время" and "Объект" labels. The calendar settings and the two legends each use their label
' row, or, when Match finds no label, append a new labelled block after the last filled cell in
' column A. Values start in column B on the label row and continue on the rows below, with
' booleans written as 1 or 0.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class ExcelPlanFileWriter

    '----------------------------------------------------------------------------------------------------------------------------------
    '                           Выгрузка
    '----------------------------------------------------------------------------------------------------------------------------------

    Private Sub WriteTimeItemTexts()
        Dim staff_startrow As Integer
        Dim staff_endrow As Integer
        Dim j As Integer
        Try
            ' WorksheetFunction.Match with match type 0 needs an exact match and raises an
            ' exception when the label is absent, so nothing is written unless both labels exist.
            staff_startrow = _planDraw.ExcelApp.WorksheetFunction.Match("Время", _planDraw.InteropSheet.Range("A:A"), 0)
            staff_endrow = _planDraw.ExcelApp.WorksheetFunction.Match("Объект", _planDraw.InteropSheet.Range("A:A"), 0)
            ' Writes one row per layout from the "Время" row, capped at the "Объект" row. For
            ' example, start 10, end 14 and 3 layouts give rows 10 to 12, while 8 layouts stop at
            ' row 14 after items 0 to 4. With no layouts the upper bound is start-1 and the loop
            ' does not run.
            For j = staff_startrow To Math.Min(staff_endrow, staff_startrow + _planDraw.TimeItemTextLayouts.Count - 1)
                ' Layout j - staff_startrow goes to row j, with its properties spread over columns
                ' 2 to 14.
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 2, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(j - staff_startrow).Name
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 3, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(j - staff_startrow).Font.Name
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 4, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(j - staff_startrow).Font.Size
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 5, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(j - staff_startrow).Font.Style
                ' Colors are stored here as signed ARGB integers, unlike the calendar block, which
                ' stores color names.
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 6, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(j - staff_startrow).Color.ToArgb()
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 7, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(j - staff_startrow).Backcolor.ToArgb()
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 8, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(j - staff_startrow).HorzAlign
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 9, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(j - staff_startrow).VertAlign
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 10, 0, 0)).Value = IIf(_planDraw.TimeItemTextLayouts.Item(j - staff_startrow).OutsideText, 1, 0)
                ' The four padding values fill columns 11 to 14 in X, Y, Width, Height order.
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 11, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(j - staff_startrow).Padding.X
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 12, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(j - staff_startrow).Padding.Y
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 13, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(j - staff_startrow).Padding.Width
                _planDraw.InteropSheet.Range(RowColToExcelRange(j, 14, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(j - staff_startrow).Padding.Height
            Next

        Catch ex As Exception
            ' Reached when either label is missing or any cell write fails; the method shows this
            ' message and returns without rethrowing.
            MsgBox("Вы собираетесь сохранять шаблон, а Вы до этого его не загрузили")
        End Try

    End Sub

    Private Sub WriteCalendarSettings()
        Dim myrange As Excel.Range
        Dim irow As Integer

        Try
            ' A missing "Календарь" label makes Match throw, and the Catch then appends a fresh
            ' block instead of failing.
            irow = _planDraw.ExcelApp.WorksheetFunction.Match("Календарь", _planDraw.InteropSheet.Range("A:A"), 0)
        Catch ex As Exception
            ' End(xlUp) from the sheet's last row finds the last filled cell in column A, so a
            ' last label at row 40 puts the new block at row 41; on an empty column it returns row
            ' 1, so the block starts at row 2.
            irow = _planDraw.InteropSheet.Range("A1048576").End(Excel.XlDirection.xlUp).Row
            irow += 1
            myrange = _planDraw.InteropSheet.Range(RowColToExcelRange(irow, 1, 0, 0))
            myrange.Value = "Календарь"
            ' The "Параметры" label sits on the block's fifth and last data row, so column A's
            ' last filled cell marks the block's end and a later append lands below all five rows.
            myrange.Offset(4).Value = "Параметры"
        End Try
        ' The first data row starts at column B: position, day width, spacing, style, then the two
        ' month flags as 1 or 0.
        myrange = _planDraw.InteropSheet.Range(RowColToExcelRange(irow, 2, 0, 0))
        myrange.Value = _planDraw.CalendarStartrow
        myrange.Offset(0, 1).Value = _planDraw.CalendarStartcol
        myrange.Offset(0, 2).Value = _planDraw.CalendarDayWidth
        myrange.Offset(0, 3).Value = _planDraw.Calendarspace_Height
        myrange.Offset(0, 4).Value = _planDraw.CalendarStyle

        myrange.Offset(0, 5).Value = IIf(_planDraw.Calendar_drawpromonth, 1, 0)
        myrange.Offset(0, 6).Value = IIf(_planDraw.Calendar_drawnextmonth, 1, 0)
        ' Offset with one argument moves down a row. Each font is written as name, size and
        ' integer style, followed by its font color name and back color name.
        myrange = myrange.Offset(1)
        myrange.Value = _planDraw.CalendarName
        myrange.Offset(0, 1).Value = _planDraw.CalendarName_Height
        myrange.Offset(0, 2).Value = _planDraw.Calendarname_font.Name
        myrange.Offset(0, 3).Value = _planDraw.Calendarname_font.Size
        myrange.Offset(0, 4).Value = CInt(_planDraw.Calendarname_font.Style)
        myrange.Offset(0, 5).Value = _planDraw.Calendarname_fontcolor.Name
        myrange.Offset(0, 6).Value = _planDraw.Calendarname_backcolor.Name
        myrange.Offset(0, 7).Value = _planDraw.CalendarYearMonth_font.Name
        myrange.Offset(0, 8).Value = _planDraw.CalendarYearMonth_font.Size
        myrange.Offset(0, 9).Value = CInt(_planDraw.CalendarYearMonth_font.Style)
        myrange.Offset(0, 10).Value = _planDraw.CalendarYearMonth_fontcolor.Name
        myrange.Offset(0, 11).Value = _planDraw.CalendarYearMonth_backcolor.Name
        ' The third row holds the week header settings, then the day header settings from offset
        ' 6.
        myrange = myrange.Offset(1)
        myrange.Value = _planDraw.CalendarWeek_Height
        myrange.Offset(0, 1).Value = _planDraw.Calendarweek_font.Name
        myrange.Offset(0, 2).Value = _planDraw.Calendarweek_font.Size
        myrange.Offset(0, 3).Value = CInt(_planDraw.Calendarweek_font.Style)
        myrange.Offset(0, 4).Value = _planDraw.Calendarweek_fontcolor.Name
        myrange.Offset(0, 5).Value = _planDraw.Calendarweek_color.Name
        myrange.Offset(0, 6).Value = _planDraw.CalendarDay_Height
        myrange.Offset(0, 7).Value = _planDraw.Calendarday_font.Name
        myrange.Offset(0, 8).Value = _planDraw.Calendarday_font.Size
        myrange.Offset(0, 9).Value = CInt(_planDraw.Calendarday_font.Style)
        myrange.Offset(0, 10).Value = _planDraw.Calendarday_fontcolor.Name
        myrange.Offset(0, 11).Value = _planDraw.Calendarday_color.Name
        myrange = myrange.Offset(1)
        myrange.Value = _planDraw.CalendarBar_Height
        myrange.Offset(0, 1).Value = _planDraw.CalendarBarsHeight
        myrange.Offset(0, 2).Value = _planDraw.CalendarBarText_font.Name
        myrange.Offset(0, 3).Value = _planDraw.CalendarBarText_font.Size
        myrange.Offset(0, 4).Value = CInt(_planDraw.CalendarBarText_font.Style)
        myrange.Offset(0, 5).Value = _planDraw.CalendarBarText_color.Name
        myrange.Offset(0, 6).Value = _planDraw.CalendarBarsBackColor.Name
        ' The last row holds the print settings, on the same row as the "Параметры" label.
        myrange = myrange.Offset(1)
        myrange.Value = IIf(_planDraw.Calendar_print_onepagewidth, 1, 0)
        myrange.Offset(0, 1).Value = _planDraw.Calendar_print_howcalendar
    End Sub

    Private Sub WriteLegend()
        Dim jrow As Integer
        Dim icol As Integer
        Dim irow As Integer
        Dim myrange As Excel.Range
        Try
            irow = _planDraw.ExcelApp.WorksheetFunction.Match("Легенда (ресурсы)", _planDraw.InteropSheet.Range("A:A"), 0)
        Catch ex As Exception
            irow = _planDraw.InteropSheet.Range("A1048576").End(Excel.XlDirection.xlUp).Row
            irow += 1
            myrange = _planDraw.InteropSheet.Range(RowColToExcelRange(irow, 1, 0, 0))
            myrange.Value = "Легенда (ресурсы)"
            ' Here "Параметры" goes one row down to match the two data rows, so a header appended
            ' at row 50 puts the next appended block at row 52.
            myrange.Offset(1).Value = "Параметры"
        End Try
        myrange = _planDraw.InteropSheet.Range(RowColToExcelRange(irow, 2, 0, 0))
        ' Only indexes 0 and 1 of LegendRef's first dimension are written, one per sheet row, with
        ' the second dimension spread across the columns from B.
        For jrow = 0 To _planDraw.LegendRef.GetUpperBound(1)
            myrange.Offset(0, jrow).Value = _planDraw.LegendRef(0, jrow)
        Next
        For jrow = 0 To _planDraw.LegendRef.GetUpperBound(1)
            myrange.Offset(1, jrow).Value = _planDraw.LegendRef(1, jrow)
        Next

        Try
            irow = _planDraw.ExcelApp.WorksheetFunction.Match("Легенда (мероприятия)", _planDraw.InteropSheet.Range("A:A"), 0)
        Catch ex As Exception
            irow = _planDraw.InteropSheet.Range("A1048576").End(Excel.XlDirection.xlUp).Row
            irow += 1
            myrange = _planDraw.InteropSheet.Range(RowColToExcelRange(irow, 1, 0, 0))
            myrange.Value = "Легенда (мероприятия)"
            myrange.Offset(1).Value = "Параметры"
        End Try
        myrange = _planDraw.InteropSheet.Range(RowColToExcelRange(irow, 2, 0, 0))

        ' Seven groups are laid out across the row, with group icol starting at column offset
        ' icol*5 and each entry taken from LegendText's first dimension. For example, icol 2 and
        ' jrow 3 write offset 13, which is column O.
        For icol = 0 To 6
            For jrow = 0 To _planDraw.LegendText.GetUpperBound(0)
                myrange.Offset(0, icol * 5 + jrow).Value = _planDraw.LegendText(jrow, icol)
            Next
        Next
        ' The second row reads LegendText columns 7 to 13, so the array's second dimension must
        ' reach index 13; a smaller array raises an exception that is not caught here.
        For icol = 0 To 6
            For jrow = 0 To _planDraw.LegendText.GetUpperBound(0)
                myrange.Offset(1, icol * 5 + jrow).Value = _planDraw.LegendText(jrow, icol + 7)
            Next
        Next
    End Sub
End Class
