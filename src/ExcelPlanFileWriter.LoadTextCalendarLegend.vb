' Loads drawing settings from a worksheet into _planDraw: text layouts for time items, calendar
' sizes, fonts and colors, and two legend tables. Each loader finds its block with an exact
' WorksheetFunction.Match of a label in the same lookup range. It takes the match position as a
' row number, then reads cells at fixed offsets from column 2 of that row through
' RowColToExcelRange. Each loader catches any exception and shows a message box, including the one
' Match raises when the label is absent; values assigned before the failure stay in _planDraw.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing

Partial Public Class ExcelPlanFileWriter

    Private Sub LoadTimeItemTextLayouts()
        Try
            Dim startrow, row, rowend As Integer
            ' Match type 0 needs an exact label and returns its 1-based position. The loop runs
            ' from the start label's row to the end label's row inclusive, so the label rows are
            ' read too and skipped only when their column 2 is empty.
            startrow = (_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1356), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(826)), 0))
            rowend = (_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1396), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(826)), 0))
            Dim tmp1 As String
            For row = startrow To rowend
                tmp1 = _planDraw.InteropSheet.Range(RowColToExcelRange(row, 2, 0, 0)).Value
                ' Blank rows in the block produce no layout, so the block may contain spacer rows.
                If Not tmp1 Is Nothing Then
                    If tmp1 <> "" Then
                        ' The layout is added only after all its fields are read, so if a cell
                        ' fails, no partly filled layout stays in the collection; the remaining
                        ' rows are not read.
                        Dim t As New TimeItemTextLayout
                        t.Name = tmp1 'text of layoutname
                        tmp1 = _planDraw.InteropSheet.Range(RowColToExcelRange(row, 3, 0, 0)).Value
                        Dim tmp4 As Integer
                        ' The size passes through an Integer, so a cell holding 10.5 becomes 10
                        ' (VB rounds halves to even), unlike the calendar fonts below, which keep
                        ' fractions through CSng.
                        tmp4 = _planDraw.InteropSheet.Range(RowColToExcelRange(row, 4, 0, 0)).Value
                        Dim tmp5 As FontStyle
                        ' The style cell holds the sum of FontStyle flags, e.g. 3 for Bold plus
                        ' Italic.
                        tmp5 = _planDraw.InteropSheet.Range(RowColToExcelRange(row, 5, 0, 0)).Value
                        t.Font = New Font(tmp1, tmp4, tmp5) 'font name/size/style
                        ' Colors here are packed ARGB integers, so the alpha byte must be set for
                        ' a visible color: -16777216 (&HFF000000) is opaque black, while 255 is
                        ' fully transparent blue.
                        t.Color = Color.FromArgb(_planDraw.InteropSheet.Range(RowColToExcelRange(row, 6, 0, 0)).Value)  'fontcolor
                        t.Backcolor = Color.FromArgb(_planDraw.InteropSheet.Range(RowColToExcelRange(row, 7, 0, 0)).Value) 'textbackcolor
                        t.HorzAlign = _planDraw.InteropSheet.Range(RowColToExcelRange(row, 8, 0, 0)).Value 'text horizontal align
                        t.VertAlign = _planDraw.InteropSheet.Range(RowColToExcelRange(row, 9, 0, 0)).Value 'text vertical align
                        ' Any nonzero value turns outside text on, whereas the calendar flags
                        ' below need exactly 1.
                        t.OutsideText = IIf(CInt(_planDraw.InteropSheet.Range(RowColToExcelRange(row, 10, 0, 0)).Value) = 0, False, True) 'textoutside
                        ' Columns 11 to 14 go to the Rectangle constructor in the order X, Y,
                        ' Width, Height.
                        t.Padding = New Rectangle(_planDraw.InteropSheet.Range(RowColToExcelRange(row, 11, 0, 0)).Value, _planDraw.InteropSheet.Range(RowColToExcelRange(row, 12, 0, 0)).Value, _planDraw.InteropSheet.Range(RowColToExcelRange(row, 13, 0, 0)).Value, _planDraw.InteropSheet.Range(RowColToExcelRange(row, 14, 0, 0)).Value)
                        _planDraw.TimeItemTextLayouts.Add(t)
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox(ResourceStrings3.StringTable.Get(1444))
        End Try
    End Sub

    Private Sub LoadCalendarSettings()
        Try
            Dim m_xlRange As Excel.Range
            ' The calendar block is five consecutive sheet rows beginning at the label's row, each
            ' read from column 2; m_xlRange steps down one row per group.
            Dim startrow As Integer = (_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1466), _planDraw.InteropSheet.Range((ResourceStrings3.StringTable.Get(826))), 0))
            m_xlRange = _planDraw.InteropSheet.Range(RowColToExcelRange(startrow, 2, 0, 0))
            'start_row,start_col,CalendarDayWidth,CalendarSpace_Height
            _planDraw.CalendarStartrow = m_xlRange.Value
            _planDraw.CalendarStartcol = m_xlRange.Offset(0, 1).Value
            _planDraw.CalendarDayWidth = m_xlRange.Offset(0, 2).Value
            _planDraw.Calendarspace_Height = m_xlRange.Offset(0, 3).Value
            _planDraw.CalendarStyle = m_xlRange.Offset(0, 4).Value
            ' Drawing the previous and next month is on only for a value of exactly 1; 2 or -1
            ' reads as off.
            _planDraw.Calendar_drawpromonth = IIf(CInt(m_xlRange.Offset(0, 5).Value) = 1, True, False)
            _planDraw.Calendar_drawnextmonth = IIf(CInt(m_xlRange.Offset(0, 6).Value) = 1, True, False)

            m_xlRange = m_xlRange.Offset(1, 0)
            'name,name-height,font,fontsize,fontstyle,fontcolor,backcolor
            _planDraw.CalendarName = m_xlRange.Value
            _planDraw.CalendarName_Height = m_xlRange.Offset(0, 1).Value
            ' Font name, size and style sit in three adjacent cells, a pattern repeated for each
            ' calendar font; an empty name cell gives Nothing, whose ToString call raises and ends
            ' the load here.
            _planDraw.Calendarname_font = New Font(m_xlRange.Offset(0, 2).Value.ToString(), CSng(m_xlRange.Offset(0, 3).Value), CType(m_xlRange.Offset(0, 4).Value, FontStyle)) 'name, size, style
            ' Calendar colors are color names, not ARGB numbers; Color.FromName does not throw on
            ' an unknown name but returns a color with alpha, red, green and blue all zero, so a
            ' misspelled name draws as transparent black.
            _planDraw.Calendarname_fontcolor = Color.FromName(m_xlRange.Offset(0, 5).Value) 'color
            _planDraw.Calendarname_backcolor = Color.FromName(m_xlRange.Offset(0, 6).Value) 'backcolor

            'yearmonth
            _planDraw.CalendarYearMonth_font = New Font(m_xlRange.Offset(0, 7).Value.ToString(), CSng(m_xlRange.Offset(0, 8).Value), CType(m_xlRange.Offset(0, 9).Value, FontStyle)) 'name, size, style
            _planDraw.CalendarYearMonth_fontcolor = Color.FromName(m_xlRange.Offset(0, 10).Value) 'color
            _planDraw.CalendarYearMonth_backcolor = Color.FromName(m_xlRange.Offset(0, 11).Value) 'backcolor

            ' The third row holds the week header settings in columns 2 to 7 and the day cell
            ' settings in columns 8 to 13.
            m_xlRange = m_xlRange.Offset(1, 0)
            'week Height
            _planDraw.CalendarWeek_Height = m_xlRange.Value
            'CalendarWeek
            _planDraw.Calendarweek_font = New Font(m_xlRange.Offset(0, 1).Value.ToString(), CSng(m_xlRange.Offset(0, 2).Value), CType(m_xlRange.Offset(0, 3).Value, FontStyle)) 'name, size, style
            _planDraw.Calendarweek_fontcolor = Color.FromName(m_xlRange.Offset(0, 4).Value) 'color
            _planDraw.Calendarweek_color = Color.FromName(m_xlRange.Offset(0, 5).Value) 'backcolor

            'day
            _planDraw.CalendarDay_Height = m_xlRange.Offset(0, 6).Value
            'font
            _planDraw.Calendarday_font = New Font(m_xlRange.Offset(0, 7).Value.ToString(), CSng(m_xlRange.Offset(0, 8).Value), CType(m_xlRange.Offset(0, 9).Value, FontStyle)) 'name, size, style
            'fontcolor backcolor
            _planDraw.Calendarday_fontcolor = Color.FromName(m_xlRange.Offset(0, 10).Value) 'color
            _planDraw.Calendarday_color = Color.FromName(m_xlRange.Offset(0, 11).Value) 'backcolor

            ' The fourth row holds the bar heights and the bar text font and colors.
            m_xlRange = m_xlRange.Offset(1, 0)
            'baritemheight BarsHeight
            _planDraw.CalendarBar_Height = m_xlRange.Value
            _planDraw.CalendarBarsHeight = m_xlRange.Offset(0, 1).Value
            'calendarbartext font
            _planDraw.CalendarBarText_font = New Font(m_xlRange.Offset(0, 2).Value.ToString(), CSng(m_xlRange.Offset(0, 3).Value), CType(m_xlRange.Offset(0, 4).Value, FontStyle)) 'name, size, style
            _planDraw.CalendarBarText_color = Color.FromName(m_xlRange.Offset(0, 5).Value) 'color
            _planDraw.CalendarBarsBackColor = Color.FromName(m_xlRange.Offset(0, 6).Value) 'backcolor
            ' The fifth row holds the print options; the one-page-width flag is on only for
            ' exactly 1.
            m_xlRange = m_xlRange.Offset(1, 0)
            _planDraw.Calendar_print_onepagewidth = IIf(CInt(m_xlRange.Value) = 1, True, False)
            _planDraw.Calendar_print_howcalendar = m_xlRange.Offset(0, 1).Value
        Catch ex As Exception
            MsgBox(ResourceStrings3.StringTable.Get(1492))
        End Try
    End Sub

    Private Sub LoadLegend()
        ' The two legend tables sit in separate Try blocks, so a failure reading the first still
        ' lets the second load.
        Try
            Dim startrow, col As Integer
            Dim m_xlRange As Excel.Range
            startrow = (_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1510), _planDraw.InteropSheet.Range((ResourceStrings3.StringTable.Get(826))), 0))

            ' LegendRef needs at least two rows in its first dimension; the length of its second
            ' dimension sets how many cells are read from each of the two sheet rows.
            m_xlRange = _planDraw.InteropSheet.Range(RowColToExcelRange(startrow, 2, 0, 0)) 'first col
            For col = 0 To _planDraw.LegendRef.GetUpperBound(1)
                _planDraw.LegendRef(0, col) = m_xlRange.Offset(0, col).Value
            Next col
            For col = 0 To _planDraw.LegendRef.GetUpperBound(1)
                _planDraw.LegendRef(1, col) = m_xlRange.Offset(1, col).Value
            Next col
        Catch ex As Exception
            MsgBox(ResourceStrings3.StringTable.Get(1532))
        End Try
        Try
            Dim startrow, row, col As Integer
            Dim m_xlRange As Excel.Range
            startrow = (_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1550), _planDraw.InteropSheet.Range((ResourceStrings3.StringTable.Get(826))), 0))

            m_xlRange = _planDraw.InteropSheet.Range(RowColToExcelRange(startrow, 2, 0, 0)) 'first col
            ' Each sheet row holds seven groups of five cells, and entry (row, col) comes from
            ' offset col*5+row. For example, row 3 of group 2 is offset 13, which is sheet column
            ' 15. The stride of 5 fits a first dimension of up to five entries; a larger one would
            ' read cells of the next group.
            For col = 0 To 6
                For row = 0 To _planDraw.LegendText.GetUpperBound(0)
                    _planDraw.LegendText(row, col) = m_xlRange.Offset(0, col * 5 + row).Value
                Next row
            Next col

            ' The second sheet row fills LegendText columns 7 to 13, so the array's second
            ' dimension must reach at least 13.
            For col = 0 To 6
                For row = 0 To _planDraw.LegendText.GetUpperBound(0)
                    _planDraw.LegendText(row, col + 7) = m_xlRange.Offset(1, col * 5 + row).Value
                Next row
            Next col

        Catch ex As Exception
            MsgBox(ResourceStrings3.StringTable.Get(1574))
        End Try

    End Sub

End Class
