' Writes a three-row timescale header into DrawSheet from a given column, for the current time
' resolution. DrawTimeline snaps the start and end times through GetIntDateTime and finds the last
' timeline column through CalculateScaledPosition, keeping it in _rowOffset. It then clears and
' unmerges the header rows and walks one column per time unit from the start date. Each step
' labels the bottom row, and wider groups are merged in the middle and top rows. The walk stops
' when the date passes the end date or the column passes _rowOffset, and the number of columns
' written then decides the alignment, borders and fill. Excel events, alerts and _caculatestyle
' are switched off for the run and set back afterwards.
Imports System.Data.OleDb

Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel

Imports System.Windows.Forms
Imports BSE.Windows.Forms

Partial Public Class ExcelPlanDraw


   ''' <summary>
   ''' ColStart is the first timeline column, and DataRowStart, DataRowStart + 1 and DataRowStart +
   ''' 2 are the top, middle and bottom header rows. The method reads _startTime, _endTime,
   ''' _timeResolution and _dateScaler. It leaves the snapped dates in _projectStartTime and
   ''' _endDate and the last timeline column in _rowOffset.
   ''' </summary>
   Private Sub DrawTimeline(ByVal ColStart As Integer)
      ' kk counts the columns written so far and starts at VB's default of 0. ColStart + kk is the
      ' current column, and kk is also the value tested by every Mod check below.
      Dim kk As Integer
      Dim strStartCol, strEndCol As String
      Dim col, toCol As Integer
      Dim StartDate As Date
      Dim bEven, bOdd As Boolean

      ' Turned off so that cell writes raise no workbook events and Merge on a range does not
      ' prompt. Both settings are set back near the end of the method.
      ExcelApp.EnableEvents = False
      ExcelApp.DisplayAlerts = False

      Dim oldcalclevel As Integer
      ' The previous _caculatestyle is saved and held at 0 while drawing. The Finally block
      ' restores it even when drawing fails.
      oldcalclevel = _caculatestyle
      _caculatestyle = 0

      _projectStartTime = _startTime
      _endDate = _endTime

      ' This only warns. The method does not return, so drawing carries on with the reversed
      ' dates.
      If _projectStartTime > _endDate Then MsgBox(ResourceStrings3.StringTable.[Get](1868), , ResourceStrings3.StringTable.[Get](1892))

      ' GetIntDateTime gets True for the start and False for the end, along with the resolution
      ' and the first day of the week, so the two ends are snapped separately. StartDate then
      ' steps forward from the snapped start.
      _projectStartTime = GetIntDateTime(_projectStartTime, _timeResolution, _dateScaler.StartOfWeek, True)
      _endDate = GetIntDateTime(_endDate, _timeResolution, _dateScaler.StartOfWeek, False)

      StartDate = _projectStartTime

      bEven = False
      bOdd = False

      col = ColStart
      ' _rowOffset holds the last timeline column, not a row. Adding 0.499 before CInt rounds most
      ' fractions up. With ColStart 5, position 12.0 gives 12.499, which rounds to 12, so the last
      ' column is 16; position 12.6 gives 13.099, which rounds to 13, so the last column is 17.
      _rowOffset = ColStart + CInt(CalculateScaledPosition(_endDate) + 0.499) - 1
      ' The value is capped at the column count of GanttworkSheet, so no loop below goes past that
      ' many columns.
      If _rowOffset > GanttworkSheet.Columns.Count Then
         _rowOffset = GanttworkSheet.Columns.Count
      End If

      ' The three header rows, from ColStart to the sheet's last column, are unmerged and then
      ' cleared of values and formats. Groups merged by an earlier draw at another resolution
      ' therefore don't survive, and each new group is merged from cells that hold only its own
      ' label.
      DrawSheet.Range(GetColName(ColStart) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(DrawSheet.Columns.Count) & (DataRowStart + 2).ToString).UnMerge()
      DrawSheet.Range(GetColName(ColStart) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(DrawSheet.Columns.Count) & (DataRowStart + 2).ToString).Clear()

      Try
         ' Each case gives a column a fixed span of time, steps StartDate forward one span per
         ' column and labels the bottom row per column. A resolution value that no case matches
         ' draws nothing, leaves kk at 0 and so skips the formatting below.
         Select Case _timeResolution
            ' Each column is one decade here. The middle row groups 10 columns into a century, and
            ' the top row gets no labels from this case.
            Case 13, 15, 16
               ' This label is written at ColStart before the loop. When the loop runs, kk = 0
               ' passes the Mod 10 test and overwrites this cell with the first century label, so
               ' the label only stays when the loop doesn't run.
               DrawSheet.Cells(DataRowStart + 1, ColStart + kk).Value = ResourceStrings3.StringTable.[Get](528)

               While StartDate <= _endDate
                  ' The bottom row shows the running decade count times ten between the year
                  ' prefix and suffix: kk = 0 gives 10 and kk = 3 gives 40.
                  DrawSheet.Cells(DataRowStart + 2, ColStart + kk).Value = _dateScaler.PrefixYear & ((kk + 1) * 10).ToString & _dateScaler.SuffixYear
                  ' Each group is written and merged only when kk is a multiple of the group size.
                  ' So every merged range starts on its own labelled cell, and the rest of the
                  ' range is still empty from the Clear above. Example: kk = 10 writes 200 at
                  ' ColStart + 10 and merges through ColStart + 19.
                  If kk Mod 10 = 0 Then
                     col = ColStart + kk
                     toCol = col + 9
                     ' The last group is cut at _rowOffset. For example, ColStart 3, _rowOffset 15
                     ' and kk 10 give col 13 and toCol 15 instead of 22. The cap uses _rowOffset,
                     ' not the column where the date test ends the loop.
                     If toCol > _rowOffset Then toCol = _rowOffset
                     DrawSheet.Cells(DataRowStart + 1, col).Value = _dateScaler.PrefixYear & ((Int(kk / 10) + 1) * 100).ToString & _dateScaler.SuffixYear
                     DrawSheet.Range(GetColName(col) & (DataRowStart + 1).ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & (DataRowStart + 1).ToString).Merge()
                  End If
                  ' kk is advanced before the column check, so the loop stops once the next column
                  ' would lie past _rowOffset. With ColStart 3 and _rowOffset 15, the last column
                  ' written is 15 and kk ends at 13.
                  kk = kk + 1
                  StartDate = StartDate.AddYears(10)
                  If ColStart + kk > _rowOffset Then
                     Exit While
                  End If
               End While

            ' One column per year. The bottom row counts years from 1, and the middle row merges
            ' 10-year groups.
            Case 12
               DrawSheet.Cells(DataRowStart + 1, ColStart + kk).Value = _dateScaler.PrefixYear & ResourceStrings3.StringTable.[Get](1966) & _dateScaler.SuffixYear
               ' The top row is written only here, before the loop. No later step in this case
               ' writes the top row, so this single label at ColStart stays.
               DrawSheet.Cells(DataRowStart, ColStart + kk).Value = _dateScaler.PrefixYear & ResourceStrings3.StringTable.[Get](528) & _dateScaler.SuffixYear

               While StartDate <= _endDate
                  DrawSheet.Cells(DataRowStart + 2, ColStart + kk).Value = _dateScaler.PrefixYear & (kk + 1).ToString & _dateScaler.SuffixYear
                  If kk Mod 10 = 0 Then
                     col = ColStart + kk
                     toCol = col + 9
                     If toCol > _rowOffset Then toCol = _rowOffset
                     ' kk / 10 is floating-point division, but the Mod test makes it exact: kk =
                     ' 20 gives (2 + 1) * 10 = 30, the last year of that group.
                     DrawSheet.Cells(DataRowStart + 1, col).Value = _dateScaler.PrefixYear & ((kk / 10 + 1) * 10).ToString & _dateScaler.SuffixYear
                     DrawSheet.Range(GetColName(col) & (DataRowStart + 1).ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & (DataRowStart + 1).ToString).Merge()
                  End If
                  kk = kk + 1
                  StartDate = StartDate.AddYears(1)
                  If ColStart + kk > _rowOffset Then
                     Exit While
                  End If
               End While

            ' One column per quarter. The middle row merges 4 quarters into a year, and the top
            ' row merges 40 quarters into 10 years.
            Case 11
               DrawSheet.Cells(DataRowStart + 1, ColStart + kk).Value = _dateScaler.PrefixYear & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixYear
               DrawSheet.Cells(DataRowStart, ColStart + kk).Value = _dateScaler.PrefixYear & ResourceStrings3.StringTable.[Get](1966) & _dateScaler.SuffixYear

               While StartDate <= _endDate
                  ' Quarter numbers keep counting across years, so kk = 5 is labelled 6, not 2.
                  DrawSheet.Cells(DataRowStart + 2, ColStart + kk).Value = _dateScaler.PrefixQuarter & (kk + 1).ToString & _dateScaler.SuffixQuarter
                  If kk Mod 4 = 0 Then
                     If kk < 2 And kk > 0 Then
                        DrawSheet.Range(GetColName(ColStart) & (DataRowStart + 1).ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(ColStart + kk - 1) & (DataRowStart + 1).ToString).Merge()
                     End If
                     col = ColStart + kk
                     toCol = col + 3
                     If toCol > _rowOffset Then toCol = _rowOffset
                     ' kk is a multiple of 4 here, so CInt does no rounding: kk = 8 gives year 3.
                     DrawSheet.Cells(DataRowStart + 1, col).Value = _dateScaler.PrefixYear & (CInt(kk / 4) + 1).ToString & _dateScaler.SuffixYear
                     DrawSheet.Range(GetColName(col) & (DataRowStart + 1).ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & (DataRowStart + 1).ToString).Merge()
                  End If
                  ' Both group tests pass together whenever kk is a multiple of 40, because 40 is
                  ' a multiple of 4, so a year label and a 10-year label start in the same column.
                  If kk Mod 40 = 0 Then
                     If kk < 39 And kk > 0 Then
                        DrawSheet.Range(GetColName(ColStart) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(ColStart + kk - 1) & DataRowStart.ToString).Merge()
                     End If
                     col = ColStart + kk
                     toCol = col + 39
                     If toCol > _rowOffset Then toCol = _rowOffset
                     ' kk = 40 gives (1 + 1) * 10 = 20, the last year covered by the 40 columns
                     ' starting at ColStart + 40.
                     DrawSheet.Cells(DataRowStart, col).Value = _dateScaler.PrefixYear & ((CInt(kk / 40) + 1) * 10).ToString & _dateScaler.SuffixYear
                     DrawSheet.Range(GetColName(col) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & DataRowStart.ToString).Merge()
                  End If
                  kk = kk + 1
                  StartDate = StartDate.AddMonths(3)
                  If ColStart + kk > _rowOffset Then
                     Exit While
                  End If
               End While

            ' One column per month. The middle row merges quarters of 3 columns, and the top row
            ' merges years of 12.
            Case 10
               DrawSheet.Cells(DataRowStart + 1, ColStart + kk).Value = _dateScaler.PrefixQuarter & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixQuarter
               DrawSheet.Cells(DataRowStart, ColStart + kk).Value = _dateScaler.PrefixYear & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixYear

               While StartDate <= _endDate
                  DrawSheet.Cells(DataRowStart + 2, ColStart + kk).Value = _dateScaler.PrefixMonth & (kk + 1).ToString & _dateScaler.SuffixMonth
                  If kk Mod 3 = 0 Then
                     col = ColStart + kk
                     toCol = col + 2
                     If toCol > _rowOffset Then toCol = _rowOffset
                     ' kk = 6 gives quarter 3. Quarter numbers run on across years, so kk = 12
                     ' gives 5.
                     DrawSheet.Cells(DataRowStart + 1, col).Value = _dateScaler.PrefixQuarter & (CInt(kk / 3) + 1).ToString & _dateScaler.SuffixQuarter
                     DrawSheet.Range(GetColName(col) & (DataRowStart + 1).ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & (DataRowStart + 1).ToString).Merge()
                  End If
                  If kk Mod 12 = 0 Then
                     col = ColStart + kk
                     toCol = col + 11
                     If toCol > _rowOffset Then toCol = _rowOffset
                     ' kk = 24 gives year 3, merged over ColStart + 24 to ColStart + 35 unless
                     ' _rowOffset cuts the group short.
                     DrawSheet.Cells(DataRowStart, col).Value = _dateScaler.PrefixYear & (CInt(kk / 12) + 1).ToString & _dateScaler.SuffixYear
                     DrawSheet.Range(GetColName(col) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & DataRowStart.ToString).Merge()
                  End If
                  kk = kk + 1
                  StartDate = StartDate.AddMonths(1)
                  If ColStart + kk > _rowOffset Then
                     Exit While
                  End If
               End While

            ' One column per day, labelled with its day count. The middle groups of 5 and top
            ' groups of 10 are labelled with the day count of their first column rather than a
            ' group index, so kk = 10 labels both rows 11.
            Case 9
               DrawSheet.Cells(DataRowStart + 1, ColStart + kk).Value = _dateScaler.PrefixWeek & ResourceStrings3.StringTable.[Get](1974) & _dateScaler.SuffixWeek
               DrawSheet.Cells(DataRowStart, ColStart + kk).Value = _dateScaler.PrefixWeek & ResourceStrings3.StringTable.[Get](1966) & _dateScaler.SuffixWeek

               While StartDate <= _endDate
                  DrawSheet.Cells(DataRowStart + 2, ColStart + kk).Value = _dateScaler.PrefixWeek & (kk + 1).ToString & _dateScaler.SuffixWeek
                  If kk Mod 5 = 0 Then
                     col = ColStart + kk
                     toCol = col + 4
                     If toCol > _rowOffset Then toCol = _rowOffset
                     DrawSheet.Cells(DataRowStart + 1, col).Value = _dateScaler.PrefixWeek & (kk + 1).ToString & _dateScaler.SuffixWeek
                     DrawSheet.Range(GetColName(col) & (DataRowStart + 1).ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & (DataRowStart + 1).ToString).Merge()
                  End If
                  If kk Mod 10 = 0 Then
                     col = ColStart + kk
                     toCol = col + 9
                     If toCol > _rowOffset Then toCol = _rowOffset
                     DrawSheet.Cells(DataRowStart, col).Value = _dateScaler.PrefixWeek & (kk + 1).ToString & _dateScaler.SuffixWeek
                     DrawSheet.Range(GetColName(col) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & DataRowStart.ToString).Merge()
                  End If
                  kk = kk + 1
                  StartDate = StartDate.AddDays(1)
                  If ColStart + kk > _rowOffset Then
                     Exit While
                  End If
               End While

            ' One column per day. The middle row merges 7-day weeks, and the top row merges fixed
            ' 30-column blocks labelled as months, so these months are not calendar months.
            Case 8
               DrawSheet.Cells(DataRowStart + 1, ColStart + kk) = _dateScaler.PrefixDay & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixDay
               DrawSheet.Cells(DataRowStart, ColStart + kk) = _dateScaler.PrefixDay & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixDay

               While StartDate <= _endDate
                  DrawSheet.Cells(DataRowStart + 2, ColStart + kk).Value = _dateScaler.PrefixDay & (kk + 1).ToString & _dateScaler.SuffixDay
                  If kk Mod 7 = 0 Then
                     col = ColStart + kk
                     toCol = col + 6
                     If toCol > _rowOffset Then toCol = _rowOffset
                     ' kk = 14 gives week 3.
                     DrawSheet.Cells(DataRowStart + 1, col).Value = _dateScaler.PrefixWeek & (CInt(kk / 7) + 1).ToString & _dateScaler.SuffixWeek
                     DrawSheet.Range(GetColName(col) & (DataRowStart + 1).ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & (DataRowStart + 1).ToString).Merge()
                  End If
                  If kk Mod 30 = 0 Then
                     col = ColStart + kk
                     toCol = col + 29
                     If toCol > _rowOffset Then toCol = _rowOffset
                     ' kk = 60 gives month 3, spanning ColStart + 60 to ColStart + 89.
                     DrawSheet.Cells(DataRowStart, col).Value = _dateScaler.PrefixMonth & (CInt(kk / 30) + 1).ToString & _dateScaler.SuffixMonth
                     DrawSheet.Range(GetColName(col) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & DataRowStart.ToString).Merge()
                  End If
                  kk = kk + 1
                  StartDate = StartDate.AddDays(1)
                  If ColStart + kk > _rowOffset Then
                     Exit While
                  End If
               End While

            ' Each column covers 6 hours, so 4 columns make a day and 28 make a week.
            Case 7
               DrawSheet.Cells(DataRowStart + 1, ColStart + kk).Value = _dateScaler.PrefixDay & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixDay
               DrawSheet.Cells(DataRowStart, ColStart + kk).Value = _dateScaler.PrefixWeek & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixWeek

               While StartDate <= _endDate
                  ' The bottom row shows hours elapsed since the start, not the hour of the day:
                  ' kk = 0 gives 0 and kk = 5 gives 30.
                  DrawSheet.Cells(DataRowStart + 2, ColStart + kk).Value = _dateScaler.PrefixHour & (kk * 6).ToString & _dateScaler.SuffixHour
                  If kk Mod 4 = 0 Then
                     col = ColStart + kk
                     toCol = col + 3
                     If toCol > _rowOffset Then toCol = _rowOffset
                     DrawSheet.Cells(DataRowStart + 1, col).Value = _dateScaler.PrefixDay & (CInt(kk / 4) + 1).ToString & _dateScaler.SuffixDay
                     DrawSheet.Range(GetColName(col) & (DataRowStart + 1).ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & (DataRowStart + 1).ToString).Merge()
                  End If
                  ' kk = 28 gives week 2, merged over the next 28 columns.
                  If kk Mod 28 = 0 Then
                     col = ColStart + kk
                     toCol = col + 27
                     If toCol > _rowOffset Then toCol = _rowOffset
                     DrawSheet.Cells(DataRowStart, col).Value = _dateScaler.PrefixWeek & (CInt(kk / 28) + 1).ToString & _dateScaler.SuffixWeek
                     DrawSheet.Range(GetColName(col) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & DataRowStart.ToString).Merge()
                  End If
                  kk = kk + 1
                  StartDate = StartDate.AddHours(6)
                  If ColStart + kk > _rowOffset Then
                     Exit While
                  End If
               End While

            ' Each column covers 3 hours, so 8 columns make a day and 56 make a week.
            Case 6
               DrawSheet.Cells(DataRowStart + 1, ColStart + kk).Value = _dateScaler.PrefixDay & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixDay
               DrawSheet.Cells(DataRowStart, ColStart + kk).Value = _dateScaler.PrefixWeek & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixWeek

               While StartDate <= _endDate
                  ' Elapsed hours again: kk = 9 gives 27.
                  DrawSheet.Cells(DataRowStart + 2, ColStart + kk).Value = _dateScaler.PrefixHour & (kk * 3).ToString & _dateScaler.SuffixHour
                  If kk Mod 8 = 0 Then
                     col = ColStart + kk
                     toCol = col + 7
                     If toCol > _rowOffset Then toCol = _rowOffset
                     DrawSheet.Cells(DataRowStart + 1, col).Value = _dateScaler.PrefixDay & (CInt(kk / 8) + 1).ToString & _dateScaler.SuffixDay
                     DrawSheet.Range(GetColName(col) & (DataRowStart + 1).ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & (DataRowStart + 1).ToString).Merge()
                  End If
                  If kk Mod 56 = 0 Then
                     col = ColStart + kk
                     toCol = col + 55
                     If toCol > _rowOffset Then toCol = _rowOffset
                     DrawSheet.Cells(DataRowStart, col).Value = _dateScaler.PrefixWeek & (CInt(kk / 56) + 1).ToString & _dateScaler.SuffixWeek
                     DrawSheet.Range(GetColName(col) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & DataRowStart.ToString).Merge()
                  End If
                  kk = kk + 1
                  StartDate = StartDate.AddHours(3)
                  If ColStart + kk > _rowOffset Then
                     Exit While
                  End If
               End While

            ' One column per hour, counted from 1. A day is 24 columns and a week is 168, which is
            ' 7 times 24.
            Case 5
               DrawSheet.Cells(DataRowStart + 1, ColStart + kk).Value = _dateScaler.PrefixDay & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixDay
               DrawSheet.Cells(DataRowStart, ColStart + kk).Value = _dateScaler.PrefixWeek & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixWeek

               While StartDate <= _endDate
                  DrawSheet.Cells(DataRowStart + 2, ColStart + kk).Value = _dateScaler.PrefixHour & (kk + 1).ToString & _dateScaler.SuffixHour
                  If kk Mod 24 = 0 Then
                     col = ColStart + kk
                     toCol = col + 23
                     If toCol > _rowOffset Then toCol = _rowOffset
                     ' kk = 48 gives day 3.
                     DrawSheet.Cells(DataRowStart + 1, col).Value = _dateScaler.PrefixDay & (CInt(kk / 24) + 1).ToString & _dateScaler.SuffixDay
                     DrawSheet.Range(GetColName(col) & (DataRowStart + 1).ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & (DataRowStart + 1).ToString).Merge()
                  End If
                  If kk Mod 168 = 0 Then
                     col = ColStart + kk
                     toCol = col + 167
                     If toCol > _rowOffset Then toCol = _rowOffset
                     DrawSheet.Cells(DataRowStart, col).Value = _dateScaler.PrefixWeek & (CInt(kk / 168) + 1).ToString & _dateScaler.SuffixWeek
                     DrawSheet.Range(GetColName(col) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & DataRowStart.ToString).Merge()
                  End If
                  kk = kk + 1
                  StartDate = StartDate.AddHours(1)
                  If ColStart + kk > _rowOffset Then
                     Exit While
                  End If
               End While

            ' Each column covers 10 minutes, so 6 columns make an hour and 36 make 6 hours. The
            ' top row therefore counts quarter days.
            Case 4
               DrawSheet.Cells(DataRowStart + 1, ColStart + kk).Value = _dateScaler.PrefixHour & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixHour
               DrawSheet.Cells(DataRowStart, ColStart + kk).Value = _dateScaler.PrefixDay & ResourceStrings3.StringTable.[Get](1980) & _dateScaler.SuffixDay

               While StartDate <= _endDate
                  ' Minutes count from the start and never reset per hour: kk = 7 gives 70.
                  DrawSheet.Cells(DataRowStart + 2, ColStart + kk).Value = _dateScaler.PrefixMinute & (kk * 10).ToString & _dateScaler.SuffixMinute
                  If kk Mod 6 = 0 Then
                     col = ColStart + kk
                     toCol = col + 5
                     If toCol > _rowOffset Then toCol = _rowOffset
                     DrawSheet.Cells(DataRowStart + 1, col).Value = _dateScaler.PrefixHour & (CInt(kk / 6) + 1).ToString & _dateScaler.SuffixHour
                     DrawSheet.Range(GetColName(col) & (DataRowStart + 1).ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & (DataRowStart + 1).ToString).Merge()
                  End If
                  If kk Mod 36 = 0 Then
                     col = ColStart + kk
                     toCol = col + 36 - 1
                     If toCol > _rowOffset Then toCol = _rowOffset
                     ' The top label is in days as a Double: kk = 0 gives 0.25, kk = 36 gives 0.5
                     ' and kk = 108 gives 1. ToString uses the current culture's decimal
                     ' separator.
                     DrawSheet.Cells(DataRowStart, col).Value = _dateScaler.PrefixDay & ((CInt(kk / 36) + 1) * 0.25).ToString & _dateScaler.SuffixDay
                     DrawSheet.Range(GetColName(col) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & DataRowStart.ToString).Merge()
                  End If
                  kk = kk + 1
                  StartDate = StartDate.AddMinutes(10)
                  If ColStart + kk > _rowOffset Then
                     Exit While
                  End If
               End While

            ' One column per minute. The middle row merges 15 columns into a quarter hour, and the
            ' top row merges 60 into an hour.
            Case 3
               DrawSheet.Cells(DataRowStart + 1, ColStart + kk).Value = _dateScaler.PrefixHour & ResourceStrings3.StringTable.[Get](1980) & _dateScaler.SuffixHour
               DrawSheet.Cells(DataRowStart, ColStart + kk).Value = _dateScaler.PrefixHour & ResourceStrings3.StringTable.[Get](796) & _dateScaler.SuffixHour

               While StartDate <= _endDate
                  DrawSheet.Cells(DataRowStart + 2, ColStart + kk).Value = _dateScaler.PrefixMinute & (kk + 1).ToString & _dateScaler.SuffixMinute
                  If kk Mod 15 = 0 Then
                     col = ColStart + kk
                     toCol = col + 14
                     If toCol > _rowOffset Then toCol = _rowOffset
                     ' kk = 0 gives 0.25 and kk = 45 gives 1, so each middle label is the hour
                     ' count at the end of its quarter.
                     DrawSheet.Cells(DataRowStart + 1, col).Value = _dateScaler.PrefixHour & ((CInt(kk / 15) + 1) * 0.25).ToString & _dateScaler.SuffixHour
                     DrawSheet.Range(GetColName(col) & (DataRowStart + 1).ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & (DataRowStart + 1).ToString).Merge()
                  End If
                  If kk Mod 60 = 0 Then
                     col = ColStart + kk
                     toCol = col + 59
                     If toCol > _rowOffset Then toCol = _rowOffset
                     ' kk = 60 gives hour 2, the second block of 60 minutes.
                     DrawSheet.Cells(DataRowStart, col).Value = _dateScaler.PrefixHour & (CInt(kk / 60) + 1).ToString & _dateScaler.SuffixHour
                     DrawSheet.Range(GetColName(col) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & GetColName(toCol) & DataRowStart.ToString).Merge()
                  End If
                  kk = kk + 1
                  StartDate = StartDate.AddMinutes(1)
                  If ColStart + kk > _rowOffset Then
                     Exit While
                  End If
               End While

         End Select

         ' kk = 0 means no case matched or the loop never ran, and all formatting is skipped.
         ' Otherwise the range covers the three header rows from ColStart through ColStart + kk -
         ' 1.
         If kk > 0 Then
            strStartCol = GetColName(ColStart) & DataRowStart.ToString
            strEndCol = GetColName(ColStart + kk - 1) & (DataRowStart + 2).ToString

            ' Centering applies to merged groups too, so each group label sits in the middle of
            ' its span.
            DrawSheet.Range(strStartCol & ResourceStrings3.StringTable.[Get](1814) & strEndCol).VerticalAlignment = XlVAlign.xlVAlignCenter
            DrawSheet.Range(strStartCol & ResourceStrings3.StringTable.[Get](1814) & strEndCol).HorizontalAlignment = XlHAlign.xlHAlignCenter

            ' The inner horizontal and vertical borders outline each header cell and merged group,
            ' and the left edge marks where the timeline starts.
            DrawSheet.Range(strStartCol & ResourceStrings3.StringTable.[Get](1814) & strEndCol).Borders(XlBordersIndex.xlInsideHorizontal).LineStyle = XlLineStyle.xlContinuous
            DrawSheet.Range(strStartCol & ResourceStrings3.StringTable.[Get](1814) & strEndCol).Borders(XlBordersIndex.xlInsideVertical).LineStyle = XlLineStyle.xlContinuous

            DrawSheet.Range(strStartCol & ResourceStrings3.StringTable.[Get](1814) & strEndCol).Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlContinuous

            'Color Timescale
            DrawSheet.Range(strStartCol & ResourceStrings3.StringTable.[Get](1814) & strEndCol).Interior.Color = ColorToBgr(_dateScaler.BackColor)

            'Draw Borders
            DrawSheet.Range(ResourceStrings3.StringTable.[Get](1946) & DataRowStart.ToString & ResourceStrings3.StringTable.[Get](1814) & strEndCol).BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlMedium, XlColorIndex.xlColorIndexAutomatic)

         End If

      Catch ex As Exception
         ' Any exception inside the Try is only shown as a message and not rethrown. The caller
         ' carries on with whatever part of the header was already drawn.
         MsgBox(ResourceStrings3.StringTable.[Get](1952))
      Finally
         ' Restored here whether drawing finished or failed.
         _caculatestyle = oldcalclevel
      End Try

      ' The Catch handles every exception raised in the Try, so these resets run after a failed
      ' draw as well as a complete one.
      ExcelApp.EnableEvents = True
      ExcelApp.DisplayAlerts = True

   End Sub

End Class
