' Reads drawing settings from a configuration worksheet into this class's fields. Each routine
' finds a marker word in column A with Match, then reads cells to the right of, and below, that
' row at fixed offsets. LoadTextLayouts adds one layout per named row, LoadCalendarSettings fills
' calendar sizes, fonts, colors and print options from five consecutive rows, and LoadLegendTables
' fills the LegendRef and LegendText arrays. ExcelApp and InteropSheet must be set before any of
' these run. On a failure, each Try block stops reading, shows a message box and keeps any values
' already stored.
Imports Microsoft.Office.Interop

Partial Public Class ExcelPlanDraw

    '---------------------------------------------------------
    Private Sub LoadTextLayouts()
        Dim row As Integer
        Dim textLayout As TimeItemTextLayout
        Dim startRow As Integer
        Dim endRow As Integer
        Dim exname As String
        Dim exfontsize As Integer
        Dim fs As FontStyle

        Try
            ' Match with type 0 needs an exact match and returns the position within column A,
            ' which is also the worksheet row. If the marker is missing, Match throws and the
            ' Catch below runs.
            startRow = ExcelApp.WorksheetFunction.Match("TimeItemLayouts", InteropSheet.Range("$A:$A"), 0)
            endRow = ExcelApp.WorksheetFunction.Match("End", InteropSheet.Range("$A:$A"), 0)
            ' The range includes both marker rows; they only produce a layout if their second
            ' column holds a name.
            For row = startRow To endRow
                exname = InteropSheet.Range(RowColToExcelRange(row, 2, 0, 0)).Value
                ' Rows with an empty name cell are skipped, so blank spacer rows add nothing to
                ' TextLayouts.
                If exname <> "" Then
                    textLayout = TextLayouts.Add()
                    textLayout.Name = exname

                    exname = InteropSheet.Range(RowColToExcelRange(row, 3, 0, 0)).Value
                    exfontsize = InteropSheet.Range(RowColToExcelRange(row, 4, 0, 0)).Value
                    ' The numeric cell becomes FontStyle flags, for example 3 gives Bold plus
                    ' Italic (1 + 2).
                    fs = InteropSheet.Range(RowColToExcelRange(row, 5, 0, 0)).Value

                    textLayout.Font = New Drawing.Font(exname, exfontsize, fs)
                    ' FromArgb with one integer takes a packed ARGB value, so a cell holding 255
                    ' has alpha 0 and gives a fully transparent blue.
                    textLayout.Color = Color.FromArgb(CInt(InteropSheet.Range(RowColToExcelRange(row, 6, 0, 0)).Value))
                    textLayout.Backcolor = Color.FromArgb(CInt(InteropSheet.Range(RowColToExcelRange(row, 7, 0, 0)).Value))
                    textLayout.HorzAlign = InteropSheet.Range(RowColToExcelRange(row, 8, 0, 0)).Value
                    textLayout.VertAlign = InteropSheet.Range(RowColToExcelRange(row, 9, 0, 0)).Value
                    ' Any nonzero value turns OutsideText on.
                    textLayout.OutsideText = IIf(CInt(InteropSheet.Range(RowColToExcelRange(row, 10, 0, 0)).Value) = 0, False, True)
                    ' The padding is stored as a Rectangle whose X, Y, Width and Height come from
                    ' columns 11 to 14 in that order.
                    textLayout.Padding = _
                        New Rectangle(InteropSheet.Range(RowColToExcelRange(row, 11, 0, 0)).Value, _
                                      InteropSheet.Range(RowColToExcelRange(row, 12, 0, 0)).Value, _
                                      InteropSheet.Range(RowColToExcelRange(row, 13, 0, 0)).Value, _
                                      InteropSheet.Range(RowColToExcelRange(row, 14, 0, 0)).Value)
                End If
            Next
        Catch ex As Exception
            ' A failure on one row abandons all later rows, but layouts already added stay in
            ' TextLayouts.
            MsgBox("Error DefineTimeBarTypes")
        End Try
    End Sub
    '---------------------------------------------------------
    Private Sub LoadCalendarSettings()
        Dim row As Integer
        Dim xrange As Excel.Range

        Try
            row = ExcelApp.WorksheetFunction.Match("CalendarStyle", InteropSheet.Range("$A:$A"), 0)
            ' Every later read is an offset from this cell, which is the second column of the
            ' marker row.
            xrange = InteropSheet.Range(RowColToExcelRange(row, 2, 0, 0))

            CalendarStartrow = xrange.Value
            CalendarStartcol = xrange.Offset(0, 1).Value
            CalendarDayWidth = xrange.Offset(0, 2).Value
            Calendarspace_Height = xrange.Offset(0, 3).Value
            CalendarStyle = xrange.Offset(0, 4).Value
            ' Only a value of exactly 1 counts as true here, unlike OutsideText above.
            Calendar_drawpromonth = IIf(CInt(xrange.Offset(0, 5).Value) = 1, True, False)
            Calendar_drawnextmonth = IIf(CInt(xrange.Offset(0, 6).Value) = 1, True, False)

            ' The second row holds the calendar name, its height, and the font and colors for the
            ' name and the year-month header.
            xrange = xrange.Offset(1, 0)
            CalendarName = xrange.Value
            CalendarName_Height = xrange.Offset(0, 1).Value
            Calendarname_font = _
                New Drawing.Font(xrange.Offset(0, 2).Value.ToString, CSng(xrange.Offset(0, 3).Value), CType(xrange.Offset(0, 4).Value, FontStyle))
            ' FromName does not throw on an unknown color name; it returns a color whose ARGB is
            ' zero.
            Calendarname_fontcolor = Color.FromName(xrange.Offset(0, 5).Value)
            Calendarname_backcolor = Color.FromName(xrange.Offset(0, 6).Value)

            CalendarYearMonth_font = _
                New Drawing.Font(xrange.Offset(0, 7).Value.ToString, CSng(xrange.Offset(0, 8).Value), CType(xrange.Offset(0, 9).Value, FontStyle))
            CalendarYearMonth_fontcolor = Color.FromName(xrange.Offset(0, 10).Value)
            CalendarYearMonth_backcolor = Color.FromName(xrange.Offset(0, 11).Value)

            ' The third row holds the week header settings at offsets 0 to 5 and the day header
            ' settings at offsets 6 to 11.
            xrange = xrange.Offset(1, 0)
            CalendarWeek_Height = CInt(xrange.Value)
            Calendarweek_font = _
                New Drawing.Font(xrange.Offset(0, 1).Value.ToString, CSng(xrange.Offset(0, 2).Value), CType(xrange.Offset(0, 3).Value, FontStyle))
            Calendarweek_fontcolor = Color.FromName(xrange.Offset(0, 4).Value)
            Calendarweek_color = Color.FromName(xrange.Offset(0, 5).Value)

            CalendarDay_Height = CInt(xrange.Offset(0, 6).Value)
            Calendarday_font = _
                New Drawing.Font(xrange.Offset(0, 7).Value.ToString, CSng(xrange.Offset(0, 8).Value), CType(xrange.Offset(0, 9).Value, FontStyle))
            Calendarday_fontcolor = Color.FromName(xrange.Offset(0, 10).Value)
            Calendarday_color = Color.FromName(xrange.Offset(0, 11).Value)


            ' The fourth row holds the bar heights, the bar text style and the background color.
            xrange = xrange.Offset(1, 0)
            CalendarBar_Height = CInt(xrange.Value)
            CalendarBarsHeight = CInt(xrange.Offset(0, 1).Value)

            CalendarBarText_font = _
                New Drawing.Font(xrange.Offset(0, 2).Value.ToString, CSng(xrange.Offset(0, 3).Value), CType(xrange.Offset(0, 4).Value, FontStyle))
            CalendarBarText_color = Color.FromName(xrange.Offset(0, 5).Value)

            CalendarBarsBackColor = Color.FromName(xrange.Offset(0, 6).Value)

            ' The fifth row holds the print options.
            xrange = xrange.Offset(1, 0)
            Calendar_print_onepagewidth = IIf(CInt(xrange.Value) = 1, True, False)
            Calendar_print_howcalendar = xrange.Offset(0, 1).Value
        Catch ex As Exception
            MsgBox("Error DefineCalendarStyle")
        End Try
    End Sub
    '---------------------------------------------------------
    Private Sub LoadLegendTables()
        Dim row As Integer
        Dim r As Integer
        Dim c As Integer
        Dim xrange As Excel.Range

        Try
            row = ExcelApp.WorksheetFunction.Match("LegendType", InteropSheet.Range("$A:$A"), 0)
            xrange = InteropSheet.Range(RowColToExcelRange(row, 2, 0, 0))
            ' The upper bound of LegendRef's second dimension sets how many cells are read. Row 0
            ' of the array comes from the marker row and row 1 from the row below it.
            For c = 0 To LegendRef.GetUpperBound(1)
                LegendRef(0, c) = xrange.Offset(0, c).Value
            Next
            For c = 0 To LegendRef.GetUpperBound(1)
                LegendRef(1, c) = xrange.Offset(1, c).Value
            Next
        Catch ex As Exception
            MsgBox("Error LoadLegendsText")
        End Try

        ' This is a separate Try, so LegendText still loads if LegendRef failed.
        Try
            row = ExcelApp.WorksheetFunction.Match("LegendText", InteropSheet.Range("$A:$A"), 0)
            xrange = InteropSheet.Range(RowColToExcelRange(row, 2, 0, 0))
            For c = 0 To 6
                For r = 0 To LegendText.GetUpperBound(0)
                    ' Each column c reads a block of five cells, so c = 2 and r = 3 read offset
                    ' 13. This holds only while LegendText's first dimension has an upper bound no
                    ' higher than 4; otherwise blocks overlap.
                    LegendText(r, c) = xrange.Offset(0, c * 5 + r).Value
                Next
            Next
            For c = 0 To 6
                For r = 0 To LegendText.GetUpperBound(0)
                    ' The second sheet row fills array columns 7 to 13, so LegendText needs at
                    ' least 14 columns.
                    LegendText(r, c + 7) = xrange.Offset(1, c * 5 + r).Value
                Next
            Next
        Catch ex As Exception
            MsgBox("Error LoadLegendsText2")
        End Try
    End Sub




End Class
