' Writes a plan's drawing settings from _planDraw back into the Interop worksheet, one labelled
' section at a time. Each method finds its section by a label in column A and writes values across
' the rows to its right, starting at column 2. Fonts and colours are written by name, and booleans
' as 1 or 0. The calendar and legend writers add a missing section after the last used row of
' column A, followed by an "<END>" line.
Imports Microsoft.Office.Interop.Excel

Partial Public Class ExcelPlanFileWriter2




    ''' <summary>
    ''' Writes one row per time-item text layout, starting at the first marker's row, so layout k
    ''' goes to row iRow + k in columns 2 to 14. The upper bound stops at the second marker's row at
    ''' the latest. With iRow = 10, iRow2 = 15 and three layouts, rows 10 to 12 are written. With no
    ''' layouts, the loop does not run. Any exception ends the loop with a message box, and rows
    ''' already written stay.
    ''' </summary>
    Private Sub WriteTimeItemTexts()


        Dim iRow, iRow2, i As Integer
        Dim e As Exception
        Try


            iRow = ExcelPlanModule.GetRowFromMatchString(_planDraw.InteropSheet, "タイムアイテムテキスト")
            iRow2 = ExcelPlanModule.GetRowFromMatchString(_planDraw.InteropSheet, "昔の時間表示")

            For i = iRow To Math.Min(iRow2, iRow + _planDraw.TimeItemTextLayouts.Count - 1)
                ' Item(i - iRow) turns the sheet row back into a zero-based layout index.
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 2, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(i - iRow).Name
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 3, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(i - iRow).Font.Name
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 4, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(i - iRow).Font.Size
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 5, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(i - iRow).Font.Style
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 6, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(i - iRow).Color.Name
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 7, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(i - iRow).Backcolor.Name
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 8, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(i - iRow).HorzAlign
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 9, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(i - iRow).VertAlign
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 10, 0, 0)).Value = IIf(_planDraw.TimeItemTextLayouts.Item(i - iRow).OutsideText, 1, 0)
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 11, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(i - iRow).Padding.X
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 12, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(i - iRow).Padding.Y
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 13, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(i - iRow).Padding.Width
                _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 14, 0, 0)).Value = _planDraw.TimeItemTextLayouts.Item(i - iRow).Padding.Height
            Next
        Catch e
            MsgBox("タイムアイテムテキスト書き込み失敗")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the calendar block: layout values on the label row, then four more rows for the name
    ''' and year-month text, the week and day headers, the bars and the print options. Errors from
    ''' these writes are not caught here.
    ''' </summary>
    Private Sub WriteCalendarSettings()


        Dim iRow As Integer
        Dim rngVStart As Range
        With _planDraw
            ' Match with type 0 needs an exact match and throws when the label is missing, which
            ' sends control to the fallback. The range starts at row 1, so the result is the sheet
            ' row.
            Try
                'もし「カレンダー」項目があれば、そこに書く
                iRow = .ExcelApp.WorksheetFunction.Match("カレンダー", .InteropSheet.Range("A:A"), 0)
            Catch e As Exception
                '無ければ「書き込み行をcellsの一番最後の行」とする
                iRow = .InteropSheet.Range("A" & .InteropSheet.Rows.Count).End(XlDirection.xlUp).Row
                ' End(xlUp) from the sheet's last row stops at the last non-empty cell of column
                ' A, so the new section starts on the row below it.
                iRow += 1
                rngVStart = .InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(iRow, 1, 0, 0))
                rngVStart.Value = "カレンダー"
                ' "<END>" goes four rows down, in column A of the row that later receives the
                ' print options.
                rngVStart.Offset(4, 0).Value = "<END>"
            End Try
            ' If the label was found, earlier values on these rows are overwritten in place.
            rngVStart = .InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(iRow, 2, 0, 0))
            rngVStart.Value = .CalendarStartrow
            rngVStart.Offset(0, 1).Value = .CalendarStartcol
            rngVStart.Offset(0, 2).Value = .CalendarDayWidth
            rngVStart.Offset(0, 3).Value = .Calendarspace_Height
            rngVStart.Offset(0, 4).Value = .CalendarStyle
            rngVStart.Offset(0, 5).Value = IIf(.Calendar_drawpromonth = True, 1, 0)
            rngVStart.Offset(0, 6).Value = IIf(.Calendar_drawnextmonth = True, 1, 0)

            rngVStart = rngVStart.Offset(1, 0)
            rngVStart.Value = .CalendarName
            rngVStart.Offset(0, 1).Value = .CalendarName_Height
            rngVStart.Offset(0, 2).Value = .Calendarname_font.Name
            rngVStart.Offset(0, 3).Value = .Calendarname_font.Size
            rngVStart.Offset(0, 4).Value = .Calendarname_font.Style
            rngVStart.Offset(0, 5).Value = .Calendarname_fontcolor.Name
            rngVStart.Offset(0, 6).Value = .Calendarname_backcolor.Name
            rngVStart.Offset(0, 7).Value = .CalendarYearMonth_font.Name
            rngVStart.Offset(0, 8).Value = .CalendarYearMonth_font.Size
            rngVStart.Offset(0, 9).Value = .CalendarYearMonth_font.Style
            rngVStart.Offset(0, 10).Value = .CalendarYearMonth_fontcolor.Name
            rngVStart.Offset(0, 11).Value = .CalendarYearMonth_backcolor.Name

            rngVStart = rngVStart.Offset(1, 0)
            rngVStart.Value = .CalendarWeek_Height
            rngVStart.Offset(0, 1).Value = .Calendarweek_font.Name
            rngVStart.Offset(0, 2).Value = .Calendarweek_font.Size
            rngVStart.Offset(0, 3).Value = .Calendarweek_font.Style
            rngVStart.Offset(0, 4).Value = .Calendarweek_fontcolor.Name
            rngVStart.Offset(0, 5).Value = .Calendarweek_color.Name
            rngVStart.Offset(0, 6).Value = .CalendarDay_Height
            rngVStart.Offset(0, 7).Value = .Calendarday_font.Name
            rngVStart.Offset(0, 8).Value = .Calendarday_font.Size
            rngVStart.Offset(0, 9).Value = .Calendarday_font.Style
            rngVStart.Offset(0, 10).Value = .Calendarday_fontcolor.Name
            rngVStart.Offset(0, 11).Value = .Calendarday_color.Name

            rngVStart = rngVStart.Offset(1, 0)
            rngVStart.Value = .CalendarBar_Height
            rngVStart.Offset(0, 1).Value = .CalendarBarsHeight
            rngVStart.Offset(0, 2).Value = .CalendarBarText_font.Name
            rngVStart.Offset(0, 3).Value = .CalendarBarText_font.Size
            rngVStart.Offset(0, 4).Value = .CalendarBarText_font.Style
            rngVStart.Offset(0, 5).Value = .CalendarBarText_color.Name
            rngVStart.Offset(0, 6).Value = .CalendarBarsBackColor.Name

            rngVStart = rngVStart.Offset(1, 0)
            rngVStart.Value = IIf(.Calendar_print_onepagewidth = True, 1, 0)
            rngVStart.Offset(0, 1).Value = .Calendar_print_howcalendar
        End With
    End Sub



    ''' <summary>
    ''' Writes two legend sections, each found or added in the same way as the calendar block.
    ''' LegendRef's first two rows go on the label row and the row below it. LegendText goes in
    ''' fourteen groups, seven per row, spaced five columns apart.
    ''' </summary>
    Private Sub WriteLegend()
        Dim iCol, iRow As Integer
        Dim rngVStart As Range
        Try
            iRow = _planDraw.ExcelApp.WorksheetFunction.Match("ふきだし場所と凡例文字", _planDraw.InteropSheet.Range("A:A"), 0)
        Catch e As Exception
            iRow = _planDraw.InteropSheet.Range("A" & _planDraw.InteropSheet.Rows.Count).End(XlDirection.xlUp).Row
            iRow += 1
            rngVStart = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(iRow, 1, 0, 0))
            rngVStart.Value = "ふきだし場所と凡例文字"
            rngVStart.Offset(1, 0).Value = "<END>"
        End Try
        rngVStart = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(iRow, 2, 0, 0))
        ' Each index of LegendRef's second dimension becomes one column, so its width sets how far
        ' right the rows extend.
        For iCol = 0 To _planDraw.LegendRef.GetUpperBound(1)
            rngVStart.Offset(0, iCol).Value = _planDraw.LegendRef(0, iCol)
        Next
        For iCol = 0 To _planDraw.LegendRef.GetUpperBound(1)
            rngVStart.Offset(1, iCol).Value = _planDraw.LegendRef(1, iCol)
        Next

        Try
            iRow = _planDraw.ExcelApp.WorksheetFunction.Match("凡例文字の内容", _planDraw.InteropSheet.Range("A:A"), 0)
        Catch e As Exception
            iRow = _planDraw.InteropSheet.Range("A" & _planDraw.InteropSheet.Rows.Count).End(XlDirection.xlUp).Row
            iRow += 1
            rngVStart = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(iRow, 1, 0, 0))
            rngVStart.Value = "凡例文字の内容"
            rngVStart.Offset(1, 0).Value = "<END>"
        End Try
        rngVStart = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(iRow, 2, 0, 0))
        ' iRow is reused as the group counter. This is harmless because rngVStart was already
        ' fixed to the section row. Group g, item c lands at offset g * 5 + c, so group 2, item 3
        ' is 13 columns right of column 2.
        For iRow = 0 To 6
            For iCol = 0 To _planDraw.LegendText.GetUpperBound(0)
                rngVStart.Offset(0, iRow * 5 + iCol).Value = _planDraw.LegendText(iCol, iRow)
            Next
        Next
        ' Groups 7 to 13 go one row down with the same layout. For example, LegendText(3, 9) is
        ' written at offset 2 * 5 + 3 = 13.
        For iRow = 0 To 6
            For iCol = 0 To _planDraw.LegendText.GetUpperBound(0)
                rngVStart.Offset(1, iRow * 5 + iCol).Value = _planDraw.LegendText(iCol, iRow + 7)
            Next
        Next
    End Sub

End Class
