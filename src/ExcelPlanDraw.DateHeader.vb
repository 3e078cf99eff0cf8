' Draws a three-row time scale above a Gantt chart on DrawSheet, starting at a given column. The
' bottom row (DataRowStart + 2) gets one cell per time step of the current resolution, and the two
' rows above get coarser units merged across the columns they cover. The method aligns the project
' start and end, works out the last usable column into _rowOffset and clears the old header. It
' then walks curTime forward in one Select Case branch per resolution, advancing colOffset once
' per drawn column. Each branch stops at _endDate or _rowOffset, whichever comes first, and a
' shared tail centres and borders the drawn block.
Imports ExcelPlanAddin.ExcelPlanModule
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class ExcelPlanDraw

    ''' <summary>
    ''' startCol is the first column of the time scale. Everything left of it keeps its content,
    ''' though the final outer border starts further left, at the column named by string 1946.
    ''' </summary>
    Private Sub DrawTimeHeader(ByVal startCol As Integer)

        ' colOffset counts drawn columns from startCol. It starts at 0 so the first labels land on
        ' startCol, and after the loop it equals the number of columns used.
        Dim colOffset As Integer
        ' Alerts are off so a Merge over more than one filled cell does not stop drawing with an
        ' Excel prompt. Both settings are switched back on after the Try.
        ExcelApp.EnableEvents = False
        ExcelApp.DisplayAlerts = False
        ' These flags are used only by the daily branch. They record whether a month or quarter
        ' start was crossed; if not, the whole drawn width is merged after the loop.
        Dim quarterStarted, monthStarted As Boolean
        ' beginCol and endCol bound each merged block. Every endCol is clamped to _rowOffset right
        ' after it is computed, so no merge runs past the last header column.
        Dim endCol, beginCol As Integer
        Dim curTime As Date
        ' The calculation style is zeroed while drawing and restored in the Finally, also after
        ' an error.
        Dim oldStyle As Integer = _caculatestyle
        _caculatestyle = 0
        ' Working copies adjusted below; _startTime and _endTime themselves are not changed by
        ' this method.
        _projectStartTime = _startTime
        _endDate = _endTime
        Dim rangeEnd, rangeStart As String
        ' Counters used only inside single branches to size merged blocks from the visible days or
        ' hours.
        Dim dayCount, dayIndex, sixHourCols, threeHourCols, hourCols, tenMinuteHours, hourStep, minuteHours, hourIndex As Integer

        ' This only warns and drawing continues. If the adjusted start is still after the end, no
        ' Do loop runs and colOffset stays 0. Only the labels written before each loop then
        ' appear, and the final formatting is skipped.
        If _projectStartTime > _endDate Then MsgBox(ResourceStrings3.StringTable.Get(1868), MsgBoxStyle.OkOnly, ResourceStrings3.StringTable.Get(1892))
        ' Both ends pass through GetIntDateTime with the resolution and week start, True for the
        ' start and False for the end. The boundary tests below (Day = 1, Hour = 0, Minute = 0 and
        ' so on) fire only when curTime steps exactly onto those values, so the walk depends on
        ' this adjusted start.
        _projectStartTime = GetIntDateTime(_projectStartTime, _timeResolution, _dateScaler.StartOfWeek, True)
        _endDate = GetIntDateTime(_endDate, _timeResolution, _dateScaler.StartOfWeek, False)
        curTime = _projectStartTime
        quarterStarted = False
        monthStarted = False
        beginCol = startCol
        ' _rowOffset holds the last header column, not a row. It is startCol plus the scaled
        ' position of the end date, pushed up by adding 0.499, minus 1. With startCol 5 and a
        ' position of 12.3, CInt(12.799) = 13, so _rowOffset = 17. A position of exactly 12.0
        ' gives CInt(12.499) = 12 and _rowOffset = 16.
        _rowOffset = startCol + CInt(CalculateScaledPosition(_endDate) + 0.499) - 1
        ' Capped at the column count of GanttworkSheet so every loop exit and merge end stays
        ' inside the sheet.
        If _rowOffset > GanttworkSheet.Columns.Count Then _rowOffset = GanttworkSheet.Columns.Count

        ' The three header rows are unmerged before being cleared, from startCol to the sheet's
        ' last column, so blocks left by an earlier, wider scale do not survive. Each address is
        ' two cell names joined by string 1814.
        DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(DrawSheet.Columns.Count) & (DataRowStart + 2).ToString()).UnMerge()
        DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(DrawSheet.Columns.Count) & (DataRowStart + 2).ToString()).Clear()
        ' The fill covers only startCol to _rowOffset, the width that will be drawn, across all
        ' three header rows. The colour is passed through ColorToBgr before being set on
        ' Interior.Color.
        If _dateScaler.IsDrawBackcolor Then
            DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(_rowOffset) & (DataRowStart + 2).ToString()).Interior.Color = ColorToBgr(_dateScaler.BackColor)
        End If

        Try
            ' Each branch handles one resolution value. Adding 1, 2, 3 or 4 to _timeResolution
            ' selects the GetDateTimeLable label for the coarser rows. A value not listed draws
            ' nothing and leaves colOffset at 0.
            Select Case CInt(_timeResolution)
                ' Decade columns. Row +2 gets one label per 10 years, and row +1 gets a century
                ' block of 10 columns from each year divisible by 100. The top row gets one label
                ' at startCol with no merge.
                Case 13, 15, 16
                    ' Before the loop, the first column gets labels in the two upper rows, so a
                    ' header starting mid-period still shows its period. CallByName sets the cell
                    ' property named by string 1904.
                    CallByName(DrawSheet.Cells(DataRowStart + 1, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, TimeResolution.years20, _dateScaler))
                    CallByName(DrawSheet.Cells(DataRowStart, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, TimeResolution.years100, _dateScaler))
                    ' The end is inclusive: a step landing exactly on _endDate still gets a
                    ' column.
                    Do While curTime <= _endDate
                        CallByName(DrawSheet.Cells(DataRowStart + 2, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, TimeResolution.years10, _dateScaler))
                        ' For 1900 the block spans beginCol to beginCol + 9, ten decade columns,
                        ' labelled from 1900 to 1999 through AddYears(99).
                        If curTime.Year Mod 100 = 0 Then
                            beginCol = startCol + colOffset
                            endCol = beginCol + 9
                            ' Clamping lets the last century block end at the last drawn column
                            ' even when fewer than 10 decades remain.
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart + 1, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, TimeResolution.years20, _dateScaler) & ResourceStrings3.StringTable.Get(1918) & GetDateTimeLable(curTime.AddYears(99), TimeResolution.years20, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & (DataRowStart + 1).ToString()).Merge()
                        End If
                        colOffset = colOffset + 1
                        curTime = curTime.AddYears(10)
                        ' The loop exits once the next column would pass _rowOffset, so nothing is
                        ' written beyond the last column.
                        If startCol + colOffset > _rowOffset Then Exit Do
                    Loop

                ' Year columns. The middle row merges 10 columns from each year divisible by 10,
                ' labelled with that year and the year 9 later. The top row gets one unmerged
                ' label at startCol.
                Case 12
                    CallByName(DrawSheet.Cells(DataRowStart + 1, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler))
                    CallByName(DrawSheet.Cells(DataRowStart, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                    Do While curTime <= _endDate
                        CallByName(DrawSheet.Cells(DataRowStart + 2, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution, _dateScaler))
                        If curTime.Year Mod 10 = 0 Then
                            beginCol = startCol + colOffset
                            endCol = beginCol + 9
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart + 1, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler) & ResourceStrings3.StringTable.Get(1918) & GetDateTimeLable(curTime.AddYears(9), _timeResolution + 1, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & (DataRowStart + 1).ToString()).Merge()
                        End If
                        colOffset = colOffset + 1
                        curTime = curTime.AddYears(1)
                        If startCol + colOffset > _rowOffset Then Exit Do
                    Loop

                ' Quarter columns, stepping 3 months. The middle row merges 4 quarters from each
                ' January. The top row merges 40 quarters from each January of a year divisible by
                ' 10.
                Case 11
                    CallByName(DrawSheet.Cells(DataRowStart + 1, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler))
                    CallByName(DrawSheet.Cells(DataRowStart, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                    Do While curTime <= _endDate
                        CallByName(DrawSheet.Cells(DataRowStart + 2, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution, _dateScaler))
                        If curTime.Month = 1 Then
                            ' When the header starts mid-year, a single column before the first
                            ' January (colOffset = 1) is merged on its own under the label written
                            ' before the loop. The decade row does the same for 1 to 38 leading
                            ' columns.
                            If colOffset < 2 And colOffset > 0 Then
                                DrawSheet.Range(GetColName(startCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & (DataRowStart + 1).ToString()).Merge()
                            End If
                            beginCol = startCol + colOffset
                            endCol = beginCol + 3
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart + 1, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & (DataRowStart + 1).ToString()).Merge()
                        End If
                        ' This is checked after the year block, so a January of a year such as
                        ' 2030 starts both a 4-column year block and a 40-column decade block at
                        ' the same beginCol.
                        If curTime.Year Mod 10 = 0 And curTime.Month = 1 Then
                            If colOffset < 39 And colOffset > 0 Then
                                DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & DataRowStart.ToString()).Merge()
                            End If
                            beginCol = startCol + colOffset
                            endCol = beginCol + 39
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & DataRowStart.ToString()).Merge()
                        End If
                        colOffset = colOffset + 1
                        ' Stepping by 3 months keeps the month-of-year pattern of the adjusted
                        ' start. The Month = 1 tests therefore fire only if that start falls on
                        ' month 1, 4, 7 or 10.
                        curTime = curTime.AddMonths(3)
                        If startCol + colOffset > _rowOffset Then Exit Do
                    Loop

                ' Month columns. Quarter blocks of 3 columns start on months 1, 4, 7 and 10, and
                ' year blocks of 12 columns start on each January.
                Case 10
                    CallByName(DrawSheet.Cells(DataRowStart + 1, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler))
                    CallByName(DrawSheet.Cells(DataRowStart, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                    Do While curTime <= _endDate
                        CallByName(DrawSheet.Cells(DataRowStart + 2, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution, _dateScaler))
                        If curTime.Month = 1 Or curTime.Month = 4 Or curTime.Month = 7 Or curTime.Month = 10 Then
                            ' A leading partial quarter is merged only when it is 1 month long. A
                            ' leading partial year is merged for 1 to 10 months.
                            If colOffset < 2 And colOffset > 0 Then
                                DrawSheet.Range(GetColName(startCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & (DataRowStart + 1).ToString()).Merge()
                            End If
                            beginCol = startCol + colOffset
                            endCol = beginCol + 2
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart + 1, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & (DataRowStart + 1).ToString()).Merge()
                        End If
                        If curTime.Month = 1 Then
                            If colOffset < 11 And colOffset > 0 Then
                                DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & DataRowStart.ToString()).Merge()
                            End If
                            beginCol = startCol + colOffset
                            endCol = beginCol + 11
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & DataRowStart.ToString()).Merge()
                        End If
                        colOffset = colOffset + 1
                        curTime = curTime.AddMonths(1)
                        If startCol + colOffset > _rowOffset Then Exit Do
                    Loop

                ' Day columns, one per calendar day. The bottom row shows a label only on the
                ' week-start day and merges 7 columns from it. The middle row merges each month,
                ' and the top row each quarter.
                Case 9
                    CallByName(DrawSheet.Cells(DataRowStart + 1, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler))
                    CallByName(DrawSheet.Cells(DataRowStart, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 3, _dateScaler) & GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                    Do While curTime <= _endDate
                        ' Days other than the week start leave their bottom cell empty; the
                        ' 7-column merge started on the week-start day covers them.
                        If curTime.DayOfWeek = _dateScaler.StartOfWeek Then
                            CallByName(DrawSheet.Cells(DataRowStart + 2, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution, _dateScaler))
                            beginCol = startCol + colOffset
                            endCol = beginCol + 6
                            If endCol > _rowOffset Then endCol = _rowOffset
                            DrawSheet.Range(GetColName(beginCol) & (DataRowStart + 2).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & (DataRowStart + 2).ToString()).Merge()
                        End If
                        If curTime.Day = 1 Then
                            monthStarted = True
                            ' The leading partial month is merged only when fewer columns than the
                            ' previous month's length have been drawn. That holds only at the
                            ' first month start after a start date other than the 1st.
                            If colOffset < DateTime.DaysInMonth(curTime.AddDays(-1).Year, curTime.AddDays(-1).Month) And colOffset > 0 Then
                                DrawSheet.Range(GetColName(startCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & (DataRowStart + 1).ToString()).Merge()
                            End If
                            beginCol = startCol + colOffset
                            ' A month spans its day count. February 2024 at beginCol gives endCol
                            ' = beginCol + 28, so 29 columns.
                            endCol = beginCol + DateTime.DaysInMonth(curTime.Year, curTime.Month) - 1
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart + 1, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & (DataRowStart + 1).ToString()).Merge()
                        End If
                        If (curTime.Month = 1 Or curTime.Month = 4 Or curTime.Month = 7 Or curTime.Month = 10) And curTime.Day = 1 Then
                            quarterStarted = True
                            If colOffset < curTime.Subtract(_projectStartTime).TotalDays + 1 And colOffset > 0 Then
                                DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & DataRowStart.ToString()).Merge()
                            End If
                            beginCol = startCol + colOffset
                            ' A quarter spans the sum of its three months. For January 2023 that
                            ' is 31 + 28 + 31 - 1, so endCol = beginCol + 89 and 90 columns are
                            ' merged. Months 1, 4, 7 and 10 keep Month + 2 at 12 or less.
                            endCol = beginCol + DateTime.DaysInMonth(curTime.Year, curTime.Month) + DateTime.DaysInMonth(curTime.Year, curTime.Month + 1) + DateTime.DaysInMonth(curTime.Year, curTime.Month + 2) - 1
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 3, _dateScaler) & GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & DataRowStart.ToString()).Merge()
                        End If
                        colOffset = colOffset + 1
                        ' Unlike the visible-day branch, every calendar day gets a column here,
                        ' whatever VisibleDays holds.
                        curTime = curTime.AddDays(1)
                        If startCol + colOffset > _rowOffset Then Exit Do
                    Loop
                    ' If the walk never reached a quarter or month start, the upper rows have only
                    ' the labels written before the loop. All drawn columns are then merged under
                    ' them.
                    If Not quarterStarted And colOffset > 0 Then
                        DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & DataRowStart.ToString()).Merge()
                    End If
                    If Not monthStarted And colOffset > 0 Then
                        DrawSheet.Range(GetColName(startCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & (DataRowStart + 1).ToString()).Merge()
                    End If

                ' Visible-day columns. Only days in VisibleDays get a column, so hidden weekdays
                ' take no width. The middle row merges weeks and the top row months, each sized by
                ' counting visible days. These first two labels are written to the cells directly
                ' rather than through CallByName.
                Case 8
                    DrawSheet.Cells(DataRowStart + 1, startCol + colOffset) = GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler)
                    DrawSheet.Cells(DataRowStart, startCol + colOffset) = GetDateTimeLable(curTime, _timeResolution + 4, _dateScaler) & GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler)
                    Do While curTime <= _endDate
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) Then
                            CallByName(DrawSheet.Cells(DataRowStart + 2, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution, _dateScaler))
                            ' Visible days that _isWorkDay accepts get the _dayColors entry for
                            ' their weekday on their bottom cell.
                            If _isWorkDay(curTime.DayOfWeek) Then
                                DrawSheet.Range(GetColName(startCol + colOffset) & (DataRowStart + 2).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset) & (DataRowStart + 2).ToString()).Interior.Color = ColorToBgr(_dayColors(curTime.DayOfWeek))
                            End If
                        End If
                        If curTime.DayOfWeek = _dateScaler.StartOfWeek Then
                            ' Within 7 days of the start, the leading partial week is sized by
                            ' counting visible days from the start up to curTime. Start Wednesday,
                            ' weeks starting Monday, Monday to Friday visible: at Monday TotalDays
                            ' = 5. Days 0 to 4 are Wednesday to Sunday, 3 of them visible, so
                            ' startCol to startCol + 2 is merged.
                            If curTime.Subtract(_projectStartTime).TotalDays < 7 Then
                                dayCount = 0
                                For dayIndex = 0 To CInt(curTime.Subtract(_projectStartTime).TotalDays - 1)
                                    If _dateScaler.VisibleDays.Contains(_projectStartTime.AddDays(dayIndex).DayOfWeek) Then dayCount = dayCount + 1
                                Next
                                If colOffset > 0 Then
                                    DrawSheet.Range(GetColName(startCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + dayCount - 1) & (DataRowStart + 1).ToString()).Merge()
                                End If
                            End If
                            beginCol = startCol + colOffset
                            dayCount = 0
                            ' A full week spans as many columns as there are visible weekdays, for
                            ' example 5 for Monday to Friday.
                            dayCount = _dateScaler.VisibleDays.Count()
                            endCol = beginCol + dayCount - 1
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart + 1, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & (DataRowStart + 1).ToString()).Merge()
                        End If
                        If curTime.Day = 1 Then
                            dayCount = 0
                            ' The same leading merge for a month applies when the first month
                            ' start is less than 31 days after the start.
                            If curTime.Subtract(_projectStartTime).TotalDays < 31 Then
                                For dayIndex = 0 To CInt(curTime.Subtract(_projectStartTime).TotalDays - 1)
                                    If _dateScaler.VisibleDays.Contains(_projectStartTime.AddDays(dayIndex).DayOfWeek) Then dayCount = dayCount + 1
                                Next
                                If colOffset > 0 Then
                                    DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + dayCount - 1) & DataRowStart.ToString()).Merge()
                                End If
                            End If
                            beginCol = startCol + colOffset
                            dayCount = 0
                            ' The loop covers every day of the month, its length being
                            ' AddMonths(1) minus curTime. February 2024 with Monday to Friday
                            ' visible has 21 visible days, so 21 columns are merged.
                            For dayIndex = 0 To CInt(curTime.AddMonths(1).Subtract(curTime).TotalDays - 1)
                                If _dateScaler.VisibleDays.Contains(curTime.AddDays(dayIndex).DayOfWeek) Then dayCount = dayCount + 1
                            Next
                            endCol = beginCol + dayCount - 1
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 4, _dateScaler) & GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & DataRowStart.ToString()).Merge()
                        End If
                        ' colOffset advances only on a visible day, so it stays equal to the
                        ' number of bottom-row columns used.
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) Then colOffset = colOffset + 1
                        curTime = curTime.AddDays(1)
                        If startCol + colOffset > _rowOffset Then Exit Do
                    Loop

                ' Six-hour columns, four steps per day. Each visible day's hour-0 step starts a
                ' 4-column day block in the middle row. Each week-start midnight starts a week
                ' block in the top row.
                Case 7
                    CallByName(DrawSheet.Cells(DataRowStart + 1, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler))
                    CallByName(DrawSheet.Cells(DataRowStart, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                    Do While curTime <= _endDate
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) Then
                            CallByName(DrawSheet.Cells(DataRowStart + 2, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution, _dateScaler))
                            If curTime.Hour = 0 Then
                                ' A leading partial day is merged for 1 or 2 columns. The partial
                                ' week below is merged for 1 to 26.
                                If colOffset < 3 And colOffset > 0 Then
                                    DrawSheet.Range(GetColName(startCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & (DataRowStart + 1).ToString()).Merge()
                                End If
                                beginCol = startCol + colOffset
                                endCol = beginCol + 3
                                If endCol > _rowOffset Then endCol = _rowOffset
                                CallByName(DrawSheet.Cells(DataRowStart + 1, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler))
                                DrawSheet.Range(GetColName(beginCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & (DataRowStart + 1).ToString()).Merge()
                            End If
                        End If
                        If curTime.DayOfWeek = _dateScaler.StartOfWeek And curTime.Hour = 0 Then
                            If colOffset < 27 And colOffset > 0 Then
                                DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & DataRowStart.ToString()).Merge()
                            End If
                            beginCol = startCol + colOffset
                            ' With 5 visible days, a week block is 5 × 4 = 20 columns.
                            sixHourCols = _dateScaler.VisibleDays.Count() * 4
                            endCol = beginCol + sixHourCols - 1
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & DataRowStart.ToString()).Merge()
                        End If
                        ' Hidden days are stepped over hour by hour without using a column.
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) Then colOffset = colOffset + 1
                        curTime = curTime.AddHours(6)
                        If startCol + colOffset > _rowOffset Then Exit Do
                    Loop

                ' Three-hour columns. A visible day spans 8 columns in the middle row, and a week
                ' spans the visible days × 8 in the top row, for example 40 for 5 days. The labels
                ' use resolution + 2 and + 3 here.
                Case 6
                    CallByName(DrawSheet.Cells(DataRowStart + 1, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                    CallByName(DrawSheet.Cells(DataRowStart, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 3, _dateScaler))
                    Do While curTime <= _endDate
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) Then
                            CallByName(DrawSheet.Cells(DataRowStart + 2, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution, _dateScaler))
                            If curTime.Hour = 0 Then
                                If colOffset < 7 And colOffset > 0 Then
                                    DrawSheet.Range(GetColName(startCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & (DataRowStart + 1).ToString()).Merge()
                                End If
                                beginCol = startCol + colOffset
                                endCol = beginCol + 7
                                If endCol > _rowOffset Then endCol = _rowOffset
                                CallByName(DrawSheet.Cells(DataRowStart + 1, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                                DrawSheet.Range(GetColName(beginCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & (DataRowStart + 1).ToString()).Merge()
                            End If
                        End If
                        If curTime.DayOfWeek = _dateScaler.StartOfWeek And curTime.Hour = 0 Then
                            ' The leading partial week is merged when this week start is less than
                            ' 7 days after the start.
                            If curTime.Subtract(_projectStartTime).TotalDays < 7 And colOffset > 0 Then
                                DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & DataRowStart.ToString()).Merge()
                            End If
                            beginCol = startCol + colOffset
                            threeHourCols = _dateScaler.VisibleDays.Count() * 8
                            endCol = beginCol + threeHourCols - 1
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 3, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & DataRowStart.ToString()).Merge()
                        End If
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) Then colOffset = colOffset + 1
                        curTime = curTime.AddHours(3)
                        If startCol + colOffset > _rowOffset Then Exit Do
                    Loop

                ' Hourly columns. A column exists only for an hour in VisibleHours on a day in
                ' VisibleDays. curTime still steps every hour, so hidden hours pass without a
                ' column.
                Case 5
                    CallByName(DrawSheet.Cells(DataRowStart + 1, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 3, _dateScaler))
                    CallByName(DrawSheet.Cells(DataRowStart, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 4, _dateScaler))
                    Do While curTime <= _endDate
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) And _dateScaler.VisibleHours.Contains(curTime.Hour) Then
                            CallByName(DrawSheet.Cells(DataRowStart + 2, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution, _dateScaler))
                        End If
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) Then
                            If curTime.Hour = 0 Then
                                ' The leading partial day is merged when the first visible
                                ' midnight is less than a day after the start.
                                If curTime.Subtract(_projectStartTime).TotalDays < 1 And colOffset > 0 Then
                                    DrawSheet.Range(GetColName(startCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & (DataRowStart + 1).ToString()).Merge()
                                End If
                                beginCol = startCol + colOffset
                                ' A day block spans the visible hour count; 10 visible hours give
                                ' 10 columns.
                                hourCols = _dateScaler.VisibleHours.Count()
                                endCol = beginCol + hourCols - 1
                                If endCol > _rowOffset Then endCol = _rowOffset
                                CallByName(DrawSheet.Cells(DataRowStart + 1, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 3, _dateScaler))
                                DrawSheet.Range(GetColName(beginCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & (DataRowStart + 1).ToString()).Merge()
                            End If
                        End If
                        If curTime.DayOfWeek = _dateScaler.StartOfWeek And curTime.Hour = 0 Then
                            ' A week block is visible hours × visible days, for example 10 × 5 =
                            ' 50 columns. The leading partial week is merged when no more than
                            ' that many columns precede it.
                            If colOffset <= _dateScaler.VisibleHours.Count() * _dateScaler.VisibleDays.Count() And colOffset > 0 Then
                                DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & DataRowStart.ToString()).Merge()
                            End If
                            beginCol = startCol + colOffset
                            hourCols = _dateScaler.VisibleHours.Count() * _dateScaler.VisibleDays.Count()
                            endCol = beginCol + hourCols - 1
                            If endCol > _rowOffset Then endCol = _rowOffset
                            CallByName(DrawSheet.Cells(DataRowStart, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 4, _dateScaler))
                            DrawSheet.Range(GetColName(beginCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & DataRowStart.ToString()).Merge()
                        End If
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) And _dateScaler.VisibleHours.Contains(curTime.Hour) Then colOffset = colOffset + 1
                        curTime = curTime.AddHours(1)
                        If startCol + colOffset > _rowOffset Then Exit Do
                    Loop

                ' Ten-minute columns inside visible hours. Each hour start makes a 6-column block
                ' in the middle row. Each midnight and noon on a visible day starts a half-day
                ' block in the top row, labelled by formatting curTime with format string 1924
                ' rather than through GetDateTimeLable.
                Case 4
                    CallByName(DrawSheet.Cells(DataRowStart + 1, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler))
                    CallByName(DrawSheet.Cells(DataRowStart, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, curTime.ToString(ResourceStrings3.StringTable.Get(1924)))
                    Do While curTime <= _endDate
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) And _dateScaler.VisibleHours.Contains(curTime.Hour) Then
                            CallByName(DrawSheet.Cells(DataRowStart + 2, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution, _dateScaler))
                            If curTime.Minute = 0 Then
                                ' The leading partial hour is merged when the first hour start is
                                ' under an hour after the start.
                                If curTime.Subtract(_projectStartTime).TotalHours < 1 And colOffset > 0 Then
                                    DrawSheet.Range(GetColName(startCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & (DataRowStart + 1).ToString()).Merge()
                                End If
                                beginCol = startCol + colOffset
                                endCol = beginCol + 5
                                If endCol > _rowOffset Then endCol = _rowOffset
                                CallByName(DrawSheet.Cells(DataRowStart + 1, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 1, _dateScaler))
                                DrawSheet.Range(GetColName(beginCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & (DataRowStart + 1).ToString()).Merge()
                            End If
                        End If
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) Then
                            If (curTime.Hour = 0 Or curTime.Hour = 12) And curTime.Minute = 0 Then
                                If curTime.Subtract(_projectStartTime).TotalHours < 11 And colOffset > 0 Then
                                    DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & DataRowStart.ToString()).Merge()
                                End If
                                beginCol = startCol + colOffset
                                tenMinuteHours = 0
                                ' The half-day width counts the visible hours among the next 12
                                ' that begin before _endDate, at 6 columns each. With hours 8 to
                                ' 17 visible, a noon step counts 12 to 17, giving 6 hours and 36
                                ' columns. A midnight step counts 8 to 11, giving 4 hours and 24
                                ' columns.
                                For hourStep = 0 To 11
                                    If _dateScaler.VisibleHours.Contains(curTime.Hour + hourStep) Then
                                        If curTime.AddHours(hourStep) < _endDate Then tenMinuteHours = tenMinuteHours + 1
                                    End If
                                Next
                                ' A half-day with no visible hour before the end gets neither a
                                ' label nor a merge.
                                If tenMinuteHours > 0 Then
                                    endCol = beginCol + tenMinuteHours * 6 - 1
                                    If endCol > _rowOffset Then endCol = _rowOffset
                                    CallByName(DrawSheet.Cells(DataRowStart, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, curTime.ToString(ResourceStrings3.StringTable.Get(1924)))
                                    DrawSheet.Range(GetColName(beginCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & DataRowStart.ToString()).Merge()
                                End If
                            End If
                        End If
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) And _dateScaler.VisibleHours.Contains(curTime.Hour) Then colOffset = colOffset + 1
                        ' colOffset moved only for a visible hour on a visible day, so the six
                        ' steps of a hidden hour use no width.
                        curTime = curTime.AddMinutes(10)
                        If startCol + colOffset > _rowOffset Then Exit Do
                    Loop

                ' Minute columns. A 30-column block in the middle row starts at minute 0 and 30 of
                ' each visible hour. The top row repeats the half-day rule with 60 columns per
                ' visible hour.
                Case 3
                    CallByName(DrawSheet.Cells(DataRowStart + 1, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                    CallByName(DrawSheet.Cells(DataRowStart, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, curTime.ToString(ResourceStrings3.StringTable.Get(1924)))
                    Do While curTime <= _endDate
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) And _dateScaler.VisibleHours.Contains(curTime.Hour) Then
                            CallByName(DrawSheet.Cells(DataRowStart + 2, startCol + colOffset), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution, _dateScaler))
                            If curTime.Minute = 0 Or curTime.Minute = 30 Then
                                ' The leading partial half hour is merged when the first block
                                ' start is under 30 minutes after the start.
                                If curTime.Subtract(_projectStartTime).TotalHours < 0.5 And colOffset > 0 Then
                                    DrawSheet.Range(GetColName(startCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & (DataRowStart + 1).ToString()).Merge()
                                End If
                                beginCol = startCol + colOffset
                                endCol = beginCol + 29
                                If endCol > _rowOffset Then endCol = _rowOffset
                                CallByName(DrawSheet.Cells(DataRowStart + 1, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, GetDateTimeLable(curTime, _timeResolution + 2, _dateScaler))
                                DrawSheet.Range(GetColName(beginCol) & (DataRowStart + 1).ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & (DataRowStart + 1).ToString()).Merge()
                            End If
                        End If
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) Then
                            If (curTime.Hour = 0 Or curTime.Hour = 12) And curTime.Minute = 0 Then
                                If curTime.Subtract(_projectStartTime).TotalHours < 11 And colOffset > 0 Then
                                    DrawSheet.Range(GetColName(startCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(startCol + colOffset - 1) & DataRowStart.ToString()).Merge()
                                End If
                                beginCol = startCol + colOffset
                                minuteHours = 0
                                For hourIndex = 0 To 11
                                    If _dateScaler.VisibleHours.Contains(curTime.Hour + hourIndex) Then
                                        If curTime.AddHours(hourIndex) < _endDate Then minuteHours = minuteHours + 1
                                    End If
                                Next
                                If minuteHours > 0 Then
                                    ' For example, 4 counted hours give a 240-column block.
                                    endCol = beginCol + minuteHours * 60 - 1
                                    If endCol > _rowOffset Then endCol = _rowOffset
                                    CallByName(DrawSheet.Cells(DataRowStart, beginCol), ResourceStrings3.StringTable.Get(1904), CallType.Let, curTime.ToString(ResourceStrings3.StringTable.Get(1924)))
                                    DrawSheet.Range(GetColName(beginCol) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & GetColName(endCol) & DataRowStart.ToString()).Merge()
                                End If
                            End If
                        End If
                        If _dateScaler.VisibleDays.Contains(curTime.DayOfWeek) And _dateScaler.VisibleHours.Contains(curTime.Hour) Then colOffset = colOffset + 1
                        ' Each visible minute takes one column, so long ranges reach _rowOffset
                        ' quickly and the loop exits there rather than at _endDate.
                        curTime = curTime.AddMinutes(1)
                        If startCol + colOffset > _rowOffset Then Exit Do
                    Loop
            End Select

            ' The shared formatting runs only if at least one column was drawn. It covers the
            ' three header rows from startCol to the last drawn column, startCol + colOffset - 1.
            If colOffset > 0 Then
                rangeStart = GetColName(startCol) & DataRowStart.ToString()
                rangeEnd = GetColName(startCol + colOffset - 1) & (DataRowStart + 2).ToString()
                DrawSheet.Range(rangeStart & ResourceStrings3.StringTable.Get(1814) & rangeEnd).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
                DrawSheet.Range(rangeStart & ResourceStrings3.StringTable.Get(1814) & rangeEnd).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                ' Inside horizontal and vertical lines plus a left edge mark every cell and merged
                ' block of the header.
                DrawSheet.Range(rangeStart & ResourceStrings3.StringTable.Get(1814) & rangeEnd).Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
                DrawSheet.Range(rangeStart & ResourceStrings3.StringTable.Get(1814) & rangeEnd).Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous
                DrawSheet.Range(rangeStart & ResourceStrings3.StringTable.Get(1814) & rangeEnd).Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlContinuous
                ' The medium outer border starts at the column named by string 1946 on the top
                ' header row, so it can take in columns left of startCol. It ends at the last
                ' drawn header cell.
                DrawSheet.Range(ResourceStrings3.StringTable.Get(1946) & DataRowStart.ToString() & ResourceStrings3.StringTable.Get(1814) & rangeEnd).BorderAround(Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic)
            End If
        Catch ex As Exception
            ' Any error while drawing ends the drawing with message 1952. The Finally then puts
            ' _caculatestyle back, and the lines after the Try still run.
            MsgBox(ResourceStrings3.StringTable.Get(1952))
        Finally
            _caculatestyle = oldStyle
        End Try

        ' Events and alerts, switched off at the start of the method, are switched back on here
        ' whether or not the Try caught an error.
        ExcelApp.EnableEvents = True
        ExcelApp.DisplayAlerts = True

    End Sub

End Class
