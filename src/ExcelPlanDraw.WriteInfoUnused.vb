' Stores the drawing settings of an ExcelPlanDraw into fixed cells of InteropSheet, so that
' another part can read them back from the sheet. Most values go to hard-coded row and column
' pairs. Some rows are found by Match against a label column before their cells are written. Flags
' are stored as 1 or 0, and colours are stored as names or as cell fills. The calendar,
' resource-layout and new-sheet sections follow, and four helper writers finish the job.
Imports mpxj.junit.core
Imports mpxj
Imports net.sf.mpxj.reader
Imports net.sf.mpxj.junit
Imports net.sf.mpxj
Imports java.lang
Imports Microsoft.Office.Interop.excel
Imports System.Drawing


Partial Public Class ExcelPlanDraw

    Public Sub WriteInfo_notused()


        '绘制条件
        InteropSheet.Range(RowColToExcelRange(1, 3)).Value = _caculatestyle
        ' IIf returns Object, so the boolean is stored as the number 1 or 0 rather than as TRUE or
        ' FALSE.
        InteropSheet.Range(RowColToExcelRange(1, 4)).Value = IIf(ShowProgress, 1, 0)
        InteropSheet.Range(RowColToExcelRange(1, 5)).Value = useSelectCalendar
        ' CInt stores the numeric value of StartOfWeek, not its name.
        InteropSheet.Range(RowColToExcelRange(1, 7)).Value = CInt(_dateScaler.StartOfWeek)
        InteropSheet.Range(RowColToExcelRange(1, 8)).Value = _dateScaler.UnitDrawStyle


        '表头
        InteropSheet.Range(RowColToExcelRange(2, 9)).Value = codecolnum
        InteropSheet.Range(RowColToExcelRange(2, 8)).Value = itemcolnum
        InteropSheet.Range(RowColToExcelRange(2, 2)).Value = startganttrownum
        InteropSheet.Range(RowColToExcelRange(2, 3)).Value = startganttcolnum
        InteropSheet.Range(RowColToExcelRange(2, 4)).Value = starttimecol
        InteropSheet.Range(RowColToExcelRange(2, 5)).Value = endtimecol
        InteropSheet.Range(RowColToExcelRange(2, 6)).Value = PeriodCol
        InteropSheet.Range(RowColToExcelRange(2, 7)).Value = finishpecentcol

        '指定日期
        InteropSheet.Range(RowColToExcelRange(3, 4)).Value = designatedtimeused

        ' The same flag is also written as 1 or 0 to row 7, column 2, further down.
        If DrawLinkLine Then
            InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(788)).Value = 1
        Else
            InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(788)).Value = 0
        End If

        InteropSheet.Range(RowColToExcelRange(3, 5)).Value = _timeResolution
        InteropSheet.Range(RowColToExcelRange(3, 6)).Value = PeriodUnit
        InteropSheet.Range(RowColToExcelRange(3, 7)).Value = EditTimeUnit

        ' DayColumnWidth sits in row 5, while the other settings in this block share rows 4 and 7.
        InteropSheet.Range(RowColToExcelRange(5, 2)).Value = DayColumnWidth
        InteropSheet.Range(RowColToExcelRange(4, 3)).Value = RowScale
        InteropSheet.Range(RowColToExcelRange(4, 7)).Value = IIf(DrawActualBar, 1, 0)
        InteropSheet.Range(RowColToExcelRange(4, 8)).Value = DrawActualBarStyleName
        InteropSheet.Range(RowColToExcelRange(7, 2)).Value = IIf(DrawLinkLine, 1, 0)
        InteropSheet.Range(RowColToExcelRange(7, 3)).Value = _linkLineStyle.linestyle
        InteropSheet.Range(RowColToExcelRange(7, 4)).Value = _linkLineStyle.linewidth
        ' ToKnownColor gives 0 for a colour that was not created from a known colour, such as one
        ' built from ARGB values, so such a colour is stored as 0.
        InteropSheet.Range(RowColToExcelRange(7, 5)).Value = Int(_linkLineStyle.linecolor.ToKnownColor)

        Dim i As Integer
        ' Match with type 0 requires an exact match and returns a 1-based position that is used
        ' directly as the sheet row. WorksheetFunction.Match raises an error when the label is
        ' absent, and there is no Try here, so the whole method stops.
        Dim ii As Integer = ExcelApp.WorksheetFunction.Match(ResourceStrings4.ResourceLookup.Get(886), InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(1592)), 0)
        InteropSheet.Range(RowColToExcelRange(ii, 2)).Value = _dateScaler.PrefixYear
        InteropSheet.Range(RowColToExcelRange(ii, 3)).Value = _dateScaler.PrefixQuarter
        InteropSheet.Range(RowColToExcelRange(ii, 4)).Value = _dateScaler.PrefixMonth
        InteropSheet.Range(RowColToExcelRange(ii, 5)).Value = _dateScaler.PrefixWeek
        InteropSheet.Range(RowColToExcelRange(ii, 6)).Value = _dateScaler.PrefixDay
        InteropSheet.Range(RowColToExcelRange(ii, 7)).Value = _dateScaler.PrefixHour
        InteropSheet.Range(RowColToExcelRange(ii, 8)).Value = _dateScaler.PrefixMinute

        ' The suffix row is located the same way. Columns 11 to 13 of that row also take the
        ' month, week and day display styles.
        ii = ExcelApp.WorksheetFunction.Match("Year2Row", InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(1592)), 0)
        InteropSheet.Range(RowColToExcelRange(ii, 2)).Value = _dateScaler.SuffixYear
        InteropSheet.Range(RowColToExcelRange(ii, 3)).Value = _dateScaler.SuffixQuarter
        InteropSheet.Range(RowColToExcelRange(ii, 4)).Value = _dateScaler.SuffixMonth
        InteropSheet.Range(RowColToExcelRange(ii, 5)).Value = _dateScaler.SuffixWeek
        InteropSheet.Range(RowColToExcelRange(ii, 6)).Value = _dateScaler.SuffixDay
        InteropSheet.Range(RowColToExcelRange(ii, 7)).Value = _dateScaler.SuffixHour
        InteropSheet.Range(RowColToExcelRange(ii, 8)).Value = _dateScaler.SuffixMinute
        InteropSheet.Range(RowColToExcelRange(ii, 11)).Value = _dateScaler.MonthShowStyle
        InteropSheet.Range(RowColToExcelRange(ii, 12)).Value = _dateScaler.WeekShowStyle
        InteropSheet.Range(RowColToExcelRange(ii, 13)).Value = _dateScaler.DayShowStyle

        '日历
        Dim yy As Integer = ExcelApp.WorksheetFunction.Match(ResourceStrings4.ResourceLookup.Get(802), InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(826)), 0)
        ' Columns 2 to 8 of the calendar row are first reset to 0. Each visible day d then sets
        ' column d+2, so day 0 maps to column 2 and day 6 to column 8. For days {1,2,3,4,5},
        ' columns 3 to 7 become 1 and columns 2 and 8 stay 0.
        Dim VisibleDays As Integer() = _dateScaler.VisibleDays
        For i = 1 To 7
            InteropSheet.Range(RowColToExcelRange(yy, i + 1)).Value = 0
        Next
        For i = 0 To VisibleDays.Count - 1
            InteropSheet.Range(RowColToExcelRange(yy, VisibleDays(i) + 2)).Value = 1
        Next

        ' The array variable is reused for hours. Columns 9 to 32 are reset, then hour h marks
        ' column h+9, so hour 0 is column 9 and hour 23 is column 32.
        VisibleDays = _dateScaler.VisibleHours
        For i = 1 To 24
            InteropSheet.Range(RowColToExcelRange(yy, i + 8)).Value = 0
        Next
        For i = 0 To VisibleDays.Count - 1
            InteropSheet.Range(RowColToExcelRange(yy, VisibleDays(i) + 9)).Value = 1
        Next

        Dim In_worksheet As Integer
        ' If any step in this block fails, including a missing label, the error is swallowed. The
        ' background section is then left partly written, and the method goes on.
        Try
            In_worksheet = ExcelApp.WorksheetFunction.Match("BackcolorRow", InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(826)), 0)
            If _dateScaler.IsDrawBackcolor Then

                InteropSheet.Range(RowColToExcelRange(In_worksheet, 2)).Value = "BasicBackcolor"
            Else
                InteropSheet.Range(RowColToExcelRange(In_worksheet, 2)).Value = "UseCurrentSheet"
            End If
            InteropSheet.Range(RowColToExcelRange(In_worksheet, 3)).Value = _dateScaler.BackColor.Name
            ' Weekday index i-1 selects the entries of _isWorkDay and _dayColors. For i=1, the
            ' mode goes to column 4 and the colour name to column 11. Non-workdays get only the
            ' mode, and their colour cell keeps whatever it held before.
            For i = 1 To 7
                If _isWorkDay(i - 1) Then
                    InteropSheet.Range(RowColToExcelRange(In_worksheet, i + 3)).Value = "BasicBackcolor"
                    InteropSheet.Range(RowColToExcelRange(In_worksheet, i + 3 + 7)).Value = _dayColors(i - 1).Name
                Else
                    InteropSheet.Range(RowColToExcelRange(In_worksheet, i + 3)).Value = "UseCurrentSheet"
                End If
            Next
        Catch ex As System.Exception

        End Try


        '资源区域
        In_worksheet = ExcelApp.WorksheetFunction.Match("ResourceRow", InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(826)), 0)
        ' The start row and the end row bound the block that is cleared and refilled below.
        Dim In_worksheet_EndRow As Integer = ExcelApp.WorksheetFunction.Match("ResourceEndRow", InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(826)), 0)
        ' Clear also removes cell fills, which hold the colours written below. It covers the rows
        ' the layouts go to, from the start row through the end row, so none keeps old content.
        InteropSheet.Range(RowColToExcelRange(In_worksheet, 2, In_worksheet_EndRow, 26)).Clear()

        ' The upper bound is the smaller of the row span and the last layout index. With start 40,
        ' end 44 and seven layouts, i runs from 0 to 4, so five rows are written and the extra
        ' layouts are not stored. With no layouts the bound is -1 and nothing is written.
        For i = 0 To System.Math.Min(In_worksheet_EndRow - In_worksheet, _timeItemLayouts.Count - 1)
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 2)).Value = _timeItemLayouts(i)._name
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 3)).Value = _timeItemLayouts(i)._timeItemStyle
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 4)).Value = CInt(_timeItemLayouts(i)._brushKind)
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 5)).Value = _timeItemLayouts(i)._FixedHeight
            ' VB's RGB packs the colour as red + green*256 + blue*65536, which is the layout
            ' Interior.Color uses. Alpha is dropped.
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 6)).Interior.Color = RGB(_timeItemLayouts(i)._color.R, _timeItemLayouts(i)._color.G, _timeItemLayouts(i)._color.B)
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 7)).Interior.Color = RGB(_timeItemLayouts(i)._frameColor.R, _timeItemLayouts(i)._frameColor.G, _timeItemLayouts(i)._frameColor.B)
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 8)).Interior.Color = RGB(_timeItemLayouts(i)._gradientColor.R, _timeItemLayouts(i)._gradientColor.G, _timeItemLayouts(i)._gradientColor.B)
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 9)).Value = _timeItemLayouts(i)._hatchStyle
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 10)).Value = IIf(_timeItemLayouts(i)._shadow, 1, 0)
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 11)).Interior.Color = RGB(_timeItemLayouts(i)._shadowColor.R, _timeItemLayouts(i)._shadowColor.G, _timeItemLayouts(i)._shadowColor.B)
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 12)).Interior.Color = RGB(_timeItemLayouts(i)._PercentColor.R, _timeItemLayouts(i)._PercentColor.G, _timeItemLayouts(i)._PercentColor.B)
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 13)).Value = IIf(_timeItemLayouts(i)._IsDrawPercent, 1, 0)
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 14)).Value = _timeItemLayouts(i)._PercentWidth
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 15)).Value = IIf(_timeItemLayouts(i)._FixedHeightUse, 1, 0)
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 16)).Value = _timeItemLayouts(i)._FixedHeight
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 17)).Value = _timeItemLayouts(i).WhichImageUse
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 18)).Value = _timeItemLayouts(i).ImageLayout
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 19)).Value = ToBase64String(_timeItemLayouts(i)._imageIndex)
            InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 20)).Value = _timeItemLayouts(i)._timeItemStyleDetail

            ' Offsets 0, 1, 2, 5 and 6 are columns 6, 7, 8, 11 and 12, the same cells that were
            ' filled above. Each of those cells therefore carries both a fill and a colour name. A
            ' failure skips only the remaining names of this row.
            Try
                With InteropSheet.Range(RowColToExcelRange(In_worksheet + i, 6))
                    .Value = _timeItemLayouts(i)._color.Name
                    .Offset(0, 1).Value = _timeItemLayouts(i)._frameColor.Name
                    .Offset(0, 2).Value = _timeItemLayouts(i)._gradientColor.Name
                    .Offset(0, 5).Value = _timeItemLayouts(i)._shadowColor.Name
                    .Offset(0, 6).Value = _timeItemLayouts(i)._PercentColor.Name
                End With
            Catch ex As System.Exception

            End Try
        Next

        Dim NewSheetName As String = ""
        Try
            ' Column 2 of this row takes the joined outwordcol entries and column 3 takes the
            ' joined outcadcol entries. Any error in this block, such as a missing label, is
            ' swallowed.
            In_worksheet = ExcelApp.WorksheetFunction.Match("NewSheetRow", InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(826)), 0)

            ' After this loop i is Length - 1, so the next line appends the last name without a
            ' trailing comma; for {"A","B","C"} the cell gets "A,B,C". An empty array writes an
            ' empty string.
            For i = 0 To outwordcol.Length - 2
                NewSheetName = NewSheetName & outwordcol(i).ToString & ","
            Next
            If outwordcol.Length > 0 Then NewSheetName = NewSheetName & outwordcol(i).ToString
            InteropSheet.Range(RowColToExcelRange(In_worksheet, 2)).Value = NewSheetName

            ' The buffer is reset so that the second list does not include the first.
            NewSheetName = ""
            For i = 0 To outcadcol.Length - 2
                NewSheetName = NewSheetName & outcadcol(i).ToString & ","
            Next
            If outcadcol.Length > 0 Then NewSheetName = NewSheetName & outcadcol(i).ToString
            InteropSheet.Range(RowColToExcelRange(In_worksheet, 3)).Value = NewSheetName

        Catch ex2 As System.Exception
        End Try

        ' These helpers run after all the cells above have been written.
        WritePlanStyles()
        WriteItemRows()
        WriteCalendarSettings()
        WriteLegend()

    End Sub


End Class
