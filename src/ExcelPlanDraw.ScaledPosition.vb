' Converts a date into a fractional position, measured in units of the current time resolution
' from the start of the visible scale, with dates first clamped into the scale's bounds. Years,
' decades, centuries, millennia, quarters and months use calendar year, month and day differences
' with fixed divisors. Weeks, days and all hourly or finer resolutions either measure plain
' elapsed time (Draw_Style_Scale) or add up only days listed in _dateScaler.VisibleDays and, from
' hours down, hours in VisibleHours. In the second case hidden periods take no width. All input
' comes from the class fields _startTime, _endTime, _timeResolution and _dateScaler, so these must
' be set before the method is called.
Imports ExcelPlanAddin.ExcelPlanModule
Imports System.Math
Imports System.Windows.Forms
Partial Public Class ExcelPlanDraw

    ''' <summary>
    ''' Return the unit offset for a given date/time.
    ''' </summary>
    ''' <param name="ByCheckDate">DateTime to check.</param>
    ''' <returns>Single value of the scaler unit for the current time resolution.</returns>
    Private Function CalculateScaledPosition(ByVal ByCheckDate As DateTime) As Single
        'Adjust the check date inside the scale
        Dim intStartDate As DateTime = GetIntDateTime(_startTime, _timeResolution, _dateScaler.StartOfWeek, True)
        ' Both bounds come from GetIntDateTime with the current resolution and week start; the
        ' last argument is True for the start bound and False for the end bound. Every branch
        ' below measures from intStartDate, not from _startTime.
        Dim intEndDate As DateTime = GetIntDateTime(_endTime, _timeResolution, _dateScaler.StartOfWeek, False)
        ' Dates past the end are pinned to the end bound, so anything beyond the scale lands on
        ' its last position rather than running off it.
        If ByCheckDate > intEndDate Then
            ByCheckDate = intEndDate
        End If
        ' Dates before the start are pinned to the start bound, so the differences computed below
        ' begin at zero or more.
        If ByCheckDate < intStartDate Then
            ByCheckDate = intStartDate
        End If

        'Returns the relative position of ByCheckDate
        CalculateScaledPosition = 0
        ' Shared scratch values that the time-based branches use for the elapsed span and its
        ' converted unit count.
        Dim calcSingle As Single
        Dim calcSpan As TimeSpan
        ' Each branch writes the function's implicit return variable. It was just set to 0, so the
        ' branches that add up visible units start from zero, and a resolution not listed here
        ' returns 0.
        Select Case _timeResolution
            ' Only whole years count at this resolution, so months are ignored; a check year 500
            ' after the start year gives 0.5.
            Case TimeResolution.years1000
                'Thousand years
                CalculateScaledPosition = (ByCheckDate.Year - intStartDate.Year) / 1000

                If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
            Case TimeResolution.years100
                'Hundred years
                CalculateScaledPosition = (ByCheckDate.Year - intStartDate.Year) / 100

                If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
            ' Each month is a tenth of a twelfth of a decade. Start Jan 2000 and check Jul 2015
            ' give 15/10 + 6/120 = 1.55.
            Case TimeResolution.years10
                'Decades
                CalculateScaledPosition = (ByCheckDate.Year - intStartDate.Year) / 10 + (ByCheckDate.Month - intStartDate.Month) / 120

                If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
            ' A negative month difference is absorbed by the year term. Start Dec 2020 and check
            ' Jan 2021 give 1 + (1 - 12)/12 = 1/12.
            Case TimeResolution.years
                'Years
                CalculateScaledPosition = ByCheckDate.Year - intStartDate.Year + (ByCheckDate.Month - intStartDate.Month) / 12

                If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
            ' Four units per year and one per three months. Start Jan 2020 and check Apr 2021 give
            ' 4 + 3/3 = 5.
            Case TimeResolution.quarters
                'Months
                CalculateScaledPosition = (ByCheckDate.Year - intStartDate.Year) * 4 + (ByCheckDate.Month - intStartDate.Month) / 3

                If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
            ' Every month counts as 30 days for the day fraction. Start Jan 1 and check Mar 16
            ' give 2 + 0 + 15/30 = 2.5.
            Case TimeResolution.months
                'Days
                CalculateScaledPosition = (ByCheckDate.Year - intStartDate.Year) * 12 + (ByCheckDate.Month - intStartDate.Month) + (ByCheckDate.Day - intStartDate.Day) / 30

                If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
            ' Elapsed days, with fractions kept. 10.5 days stays 10.5 unless the scale style
            ' divides it into 1.5 weeks.
            Case TimeResolution.weeks
                'Day segments
                Dim tmpTimeSpan As TimeSpan = ByCheckDate.Subtract(intStartDate)

                CalculateScaledPosition = tmpTimeSpan.TotalDays
                If _dateScaler.UnitDrawStyle = DrawStyle.Draw_Style_Scale Then CalculateScaledPosition = CalculateScaledPosition / 7

                If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
            ' The day count takes the whole days from the span and then adds only the check hour,
            ' so minutes do not move the position.
            Case TimeResolution.days
                'Day intervals
                Dim i As Integer
                If _dateScaler.UnitDrawStyle = DrawStyle.Draw_Style_Scale Then
                    calcSpan = ByCheckDate.Subtract(intStartDate)
                    ' Int drops the fraction of the span. Monday 00:00 to Wednesday 12:00 is 2.5
                    ' days, giving 2 here and 2 + 12/24 = 2.5 below.
                    CalculateScaledPosition = Int(calcSpan.TotalDays)
                    CalculateScaledPosition = CalculateScaledPosition + ByCheckDate.Hour / 24

                    If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
                Else

                    ' Hidden weekdays take no width, so each whole day is counted only if its
                    ' weekday is visible.
                    Dim tmpDateEnd As Integer = 0
                    calcSpan = ByCheckDate.Subtract(intStartDate)

                    ' One day is tested per whole elapsed day, starting with the start day itself
                    ' (i = 0). A span under one day gives -1, and the loop does not run.
                    tmpDateEnd = Int(calcSpan.TotalDays) - 1
                    For i = 0 To tmpDateEnd
                        Dim tmpDate As DateTime = intStartDate.AddDays(i)
                        ' With Monday to Friday visible, Monday 00:00 to the next Monday 06:00
                        ' tests the 7 days Monday to Sunday: 5 count, then 6/24 is added for 5.25.
                        If _dateScaler.VisibleDays.Contains(tmpDate.DayOfWeek) Then
                            CalculateScaledPosition = CalculateScaledPosition + 1
                        End If
                    Next
                    ' The partial check day adds its hour fraction only when that weekday is
                    ' shown.
                    If _dateScaler.VisibleDays.Contains(ByCheckDate.DayOfWeek) Then
                        CalculateScaledPosition = CalculateScaledPosition + ByCheckDate.Hour / 24
                    End If

                    If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
                End If

            ' Six-hour units, four per day. Outside the scale style only the hour fields are used,
            ' so minutes do not affect the result.
            Case TimeResolution.hours6
                'Six hours
                If _dateScaler.UnitDrawStyle = DrawStyle.Draw_Style_Scale Then
                    ' Plain elapsed time; Monday 06:00 to Wednesday 12:00 is 54 hours, which is 9
                    ' units.
                    calcSingle = ByCheckDate.Subtract(intStartDate).TotalHours / 6
                    CalculateScaledPosition = calcSingle

                    If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
                Else
                    ' If the start day is hidden, it adds nothing. For a check on that same day
                    ' the calendar-date span below is 0, so the result stays 0.
                    If _dateScaler.VisibleDays.Contains(intStartDate.DayOfWeek) Then
                        ' When start and check fall on one calendar day, the hour difference is
                        ' the whole answer.
                        If intStartDate.Year = ByCheckDate.Year And intStartDate.Month = ByCheckDate.Month And intStartDate.Day = ByCheckDate.Day Then
                            'same day
                            CalculateScaledPosition = CalculateScaledPosition + (ByCheckDate.Hour - intStartDate.Hour) / 6
                            ' Leaving the Select here stops the middle-day and check-day steps
                            ' below from adding the same day a second time.
                            Exit Select
                        Else
                            ' Otherwise the rest of the start day is added; from 06:00 that is (24
                            ' - 6)/6 = 3 units.
                            CalculateScaledPosition = CalculateScaledPosition + (24 - intStartDate.Hour) / 6
                        End If
                    End If

                    Dim i As Integer
                    ' Counts calendar dates strictly between the start day and the check day, so
                    ' times of day do not shift the count.
                    Dim tmpDateEnd As Integer = Int(ByCheckDate.Date.Subtract(intStartDate.Date).TotalDays) - 1
                    ' Starts at 1 because the start day was already handled above.
                    For i = 1 To tmpDateEnd
                        Dim tmpDate As DateTime = intStartDate.AddDays(i)
                        If _dateScaler.VisibleDays.Contains(tmpDate.DayOfWeek) Then
                            ' A full visible day is 24/6 = 4 units. For Monday 06:00 to Wednesday
                            ' 12:00: 3 (Monday) + 4 (Tuesday) + 12/6 (Wednesday) = 9, matching the
                            ' scale style.
                            CalculateScaledPosition = CalculateScaledPosition + 4
                        End If
                    Next
                    ' The check day adds its whole hours up to the check time only if its weekday
                    ' is visible.
                    If _dateScaler.VisibleDays.Contains(ByCheckDate.DayOfWeek) Then
                        CalculateScaledPosition = CalculateScaledPosition + ByCheckDate.Hour / 6
                    End If

                    If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
                End If
            ' Same steps as the six-hour case, but with 3-hour units and 8 units per full visible
            ' day.
            Case TimeResolution.hours3
                'Three hours
                If _dateScaler.UnitDrawStyle = DrawStyle.Draw_Style_Scale Then
                    calcSpan = ByCheckDate.Subtract(intStartDate)

                    calcSingle = calcSpan.TotalHours / 3
                    CalculateScaledPosition = calcSingle

                    If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
                Else
                    If _dateScaler.VisibleDays.Contains(intStartDate.DayOfWeek) Then
                        ' Same-day case: only the hour difference counts, then the Select is left.
                        If intStartDate.Year = ByCheckDate.Year And intStartDate.Month = ByCheckDate.Month And intStartDate.Day = ByCheckDate.Day Then
                            'same day
                            CalculateScaledPosition = CalculateScaledPosition + (ByCheckDate.Hour - intStartDate.Hour) / 3
                            Exit Select
                        Else
                            ' Rest of the start day in 3-hour units; from 09:00 that is 5.
                            CalculateScaledPosition = CalculateScaledPosition + (24 - intStartDate.Hour) / 3
                        End If
                    End If

                    Dim i As Integer
                    Dim tmpDateEnd As Integer = Int(ByCheckDate.Date.Subtract(intStartDate.Date).TotalDays) - 1
                    For i = 1 To tmpDateEnd
                        Dim tmpDate As DateTime = intStartDate.AddDays(i)
                        If _dateScaler.VisibleDays.Contains(tmpDate.DayOfWeek) Then
                            ' A full visible day is 24/3 = 8 units.
                            CalculateScaledPosition = CalculateScaledPosition + 8
                        End If
                    Next
                    If _dateScaler.VisibleDays.Contains(ByCheckDate.DayOfWeek) Then
                        CalculateScaledPosition = CalculateScaledPosition + ByCheckDate.Hour / 3
                    End If

                    If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
                End If
            ' Hourly units. Outside the scale style, each hour counts only if it is in
            ' VisibleHours, so a full day adds VisibleHours.Count rather than 24.
            Case TimeResolution.hours
                'Hours
                If _dateScaler.UnitDrawStyle = DrawStyle.Draw_Style_Scale Then
                    calcSpan = ByCheckDate.Subtract(intStartDate)

                    calcSingle = calcSpan.TotalHours
                    CalculateScaledPosition = calcSingle

                    If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
                Else
                    If _dateScaler.VisibleDays.Contains(intStartDate.DayOfWeek) Then
                        If intStartDate.Year = ByCheckDate.Year And intStartDate.Month = ByCheckDate.Month And intStartDate.Day = ByCheckDate.Day Then
                            'same day
                            Dim t As Integer
                            ' Same day: count visible hours from the start hour up to the hour
                            ' before the check hour, then adjust for minutes at each end.
                            For t = intStartDate.Hour To ByCheckDate.Hour - 1
                                If _dateScaler.VisibleHours.Contains(t) Then CalculateScaledPosition = CalculateScaledPosition + 1
                            Next
                            ' With hours 8 to 17 visible, 09:30 to 11:15 counts hours 9 and 10
                            ' (2), subtracts 30/60 here and adds 15/60 below, giving 1.75.
                            If _dateScaler.VisibleHours.Contains(intStartDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition - intStartDate.Minute / 60
                            If _dateScaler.VisibleHours.Contains(ByCheckDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition + ByCheckDate.Minute / 60
                            Exit Select
                        Else
                            ' Different days: each visible hour from the start hour through 23
                            ' adds one unit.
                            Dim t As Integer
                            For t = intStartDate.Hour To 23
                                If _dateScaler.VisibleHours.Contains(t) Then CalculateScaledPosition = CalculateScaledPosition + 1
                            Next
                        End If
                    End If

                    Dim i As Integer
                    Dim tmpDateEnd As Integer = Int(ByCheckDate.Date.Subtract(intStartDate.Date).TotalDays) - 1
                    For i = 1 To tmpDateEnd
                        Dim tmpDate As DateTime = intStartDate.AddDays(i)
                        If _dateScaler.VisibleDays.Contains(tmpDate.DayOfWeek) Then
                            ' A full visible middle day adds one unit per visible hour.
                            CalculateScaledPosition = CalculateScaledPosition + _dateScaler.VisibleHours.Count
                        End If
                    Next
                    If _dateScaler.VisibleDays.Contains(ByCheckDate.DayOfWeek) Then
                        Dim t As Integer
                        ' On the check day, each visible hour before the check hour is whole, and
                        ' the check hour adds its minute fraction when visible.
                        For t = 0 To ByCheckDate.Hour - 1
                            If _dateScaler.VisibleHours.Contains(t) Then CalculateScaledPosition = CalculateScaledPosition + 1
                        Next
                        If _dateScaler.VisibleHours.Contains(ByCheckDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition + ByCheckDate.Minute / 60
                    End If

                    If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
                End If
            ' Ten-minute units, six per hour. Outside the scale style, the visible-day and
            ' visible-hour filters work as in the hourly case.
            Case TimeResolution.minutes10 '10 minutes calculation for date scale
                If _dateScaler.UnitDrawStyle = DrawStyle.Draw_Style_Scale Then
                    'Convert to 10 minutes
                    calcSpan = ByCheckDate.Subtract(intStartDate)
                    ' Elapsed minutes divided by 10; 140 minutes gives 14.
                    calcSingle = calcSpan.TotalMinutes / 10
                    CalculateScaledPosition = calcSingle

                    If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
                Else
                    Dim i As Integer
                    If _dateScaler.VisibleDays.Contains(intStartDate.DayOfWeek) Then
                        ' Two nested same-day tests: first the same hour, then the same day with
                        ' different hours.
                        If intStartDate.Year = ByCheckDate.Year And intStartDate.Month = ByCheckDate.Month And intStartDate.Day = ByCheckDate.Day Then
                            'same day
                            If intStartDate.Year = ByCheckDate.Year And intStartDate.Month = ByCheckDate.Month And intStartDate.Day = ByCheckDate.Day And intStartDate.Hour = ByCheckDate.Hour Then
                                'same day/hour
                                If _dateScaler.VisibleHours.Contains(intStartDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition + (ByCheckDate.Minute - intStartDate.Minute) / 10
                                ' The same hour gives only the minute difference; 09:20 to 09:50
                                ' is 3 units.
                                Exit Select
                            Else
                                ' Same day, different hours: the rest of the start hour, full
                                ' visible hours between, then the check minutes. 09:20 to 11:40
                                ' gives 4 + 6 + 4 = 14.
                                If _dateScaler.VisibleHours.Contains(intStartDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition + (60 - intStartDate.Minute) / 10
                                For i = intStartDate.Hour + 1 To ByCheckDate.Hour - 1
                                    If _dateScaler.VisibleHours.Contains(i) Then CalculateScaledPosition = CalculateScaledPosition + 6
                                Next
                                If _dateScaler.VisibleHours.Contains(ByCheckDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition + ByCheckDate.Minute / 10
                                Exit Select
                            End If
                        Else
                            ' Different days: the rest of the start hour, then 6 units for each
                            ' visible hour up to 23.
                            If _dateScaler.VisibleHours.Contains(intStartDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition + (60 - intStartDate.Minute) / 10
                            For i = intStartDate.Hour + 1 To 23
                                If _dateScaler.VisibleHours.Contains(i) Then CalculateScaledPosition = CalculateScaledPosition + 6
                            Next
                        End If
                    End If

                    ' Middle days are counted from calendar dates, so every day between the start
                    ' day and the check day is included. For example, midnight to midnight two
                    ' days later gives tmpDateEnd 1.
                    Dim tmpDateEnd As Integer = Int(ByCheckDate.Date.Subtract(intStartDate.Date).TotalDays) - 1
                    For i = 1 To tmpDateEnd
                        Dim tmpDate As DateTime = intStartDate.AddDays(i)
                        If _dateScaler.VisibleDays.Contains(tmpDate.DayOfWeek) Then
                            ' A full visible middle day is six units for each visible hour.
                            CalculateScaledPosition = CalculateScaledPosition + _dateScaler.VisibleHours.Count * 6
                        End If
                    Next
                    ' The check day adds 6 per visible hour before the check hour, plus its
                    ' minutes in tenths when the check hour is visible.
                    If _dateScaler.VisibleDays.Contains(ByCheckDate.DayOfWeek) Then
                        For i = 0 To ByCheckDate.Hour - 1
                            If _dateScaler.VisibleHours.Contains(i) Then CalculateScaledPosition = CalculateScaledPosition + 6
                        Next
                        If _dateScaler.VisibleHours.Contains(ByCheckDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition + ByCheckDate.Minute / 10
                    End If

                    If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
                End If
            ' Minute units, with the same structure as the ten-minute case but 60 units per hour.
            Case TimeResolution.minutes
                'Minutes
                If _dateScaler.UnitDrawStyle = DrawStyle.Draw_Style_Scale Then
                    calcSpan = ByCheckDate.Subtract(intStartDate)
                    ' Elapsed minutes with fractions; 2 hours 20 minutes gives 140.
                    CalculateScaledPosition = calcSpan.TotalMinutes

                    If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
                Else
                    Dim i As Integer
                    If _dateScaler.VisibleDays.Contains(intStartDate.DayOfWeek) Then
                        If intStartDate.Year = ByCheckDate.Year And intStartDate.Month = ByCheckDate.Month And intStartDate.Day = ByCheckDate.Day Then
                            'same day
                            If intStartDate.Year = ByCheckDate.Year And intStartDate.Month = ByCheckDate.Month And intStartDate.Day = ByCheckDate.Day And intStartDate.Hour = ByCheckDate.Hour Then
                                'same day/hour
                                If _dateScaler.VisibleHours.Contains(intStartDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition + ByCheckDate.Minute - intStartDate.Minute
                                ' The same visible hour gives the plain minute difference; 09:20
                                ' to 09:50 is 30.
                                Exit Select
                            Else
                                ' Rest of the start hour, full visible hours between, then the
                                ' check minutes. 09:20 to 11:40 gives 40 + 60 + 40 = 140.
                                If _dateScaler.VisibleHours.Contains(intStartDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition + 60 - intStartDate.Minute
                                For i = intStartDate.Hour + 1 To ByCheckDate.Hour - 1
                                    If _dateScaler.VisibleHours.Contains(i) Then CalculateScaledPosition = CalculateScaledPosition + 60
                                Next
                                If _dateScaler.VisibleHours.Contains(ByCheckDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition + ByCheckDate.Minute
                                Exit Select
                            End If
                        Else
                            ' Different days: the rest of the start hour, then 60 for each visible
                            ' hour up to 23.
                            If _dateScaler.VisibleHours.Contains(intStartDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition + 60 - intStartDate.Minute
                            For i = intStartDate.Hour + 1 To 23
                                If _dateScaler.VisibleHours.Contains(i) Then CalculateScaledPosition = CalculateScaledPosition + 60
                            Next
                        End If
                    End If

                    ' This counts middle days from calendar dates, as in the ten-minute mode.
                    Dim tmpDateEnd As Integer = Int(ByCheckDate.Date.Subtract(intStartDate.Date).TotalDays) - 1
                    For i = 1 To tmpDateEnd
                        Dim tmpDate As DateTime = intStartDate.AddDays(i)
                        If _dateScaler.VisibleDays.Contains(tmpDate.DayOfWeek) Then
                            ' A full visible middle day adds 60 minutes for each visible hour.
                            CalculateScaledPosition = CalculateScaledPosition + _dateScaler.VisibleHours.Count * 60
                        End If
                    Next
                    If _dateScaler.VisibleDays.Contains(ByCheckDate.DayOfWeek) Then
                        For i = 0 To ByCheckDate.Hour - 1
                            If _dateScaler.VisibleHours.Contains(i) Then CalculateScaledPosition = CalculateScaledPosition + 60
                        Next
                        ' Only the check hour's minutes count here, and only when that hour is
                        ' visible.
                        If _dateScaler.VisibleHours.Contains(ByCheckDate.Hour) Then CalculateScaledPosition = CalculateScaledPosition + ByCheckDate.Minute
                    End If

                    ' Final floor at zero, as in every branch that reaches its end.
                    If CalculateScaledPosition < 0 Then CalculateScaledPosition = 0
                End If
        End Select


    End Function

End Class
