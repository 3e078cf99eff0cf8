' Sizes the time-scale columns of a plan chart and filters the rows of its Gantt sheet.
' BuildTimeBuckets fills _periodCounts with one entry per period for the current _timeResolution,
' each starting at 1. It then passes each top-level normal item to UpdateItemPeriods, which raises
' the entries the item's span covers when the item would draw too short. ApplyColumnWidths reads
' those entries afterwards, in enumeration order, to widen AOA sheet columns from EndAoaColumn
' onward. The remaining methods work on ExcelGanttRows: one builds Excel row outline groups from
' each row's TimeItemJibie level, and the others show or hide whole rows by level, completion or
' date window.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel
Partial Public Class ExcelPlanDraw

    ''' <summary>
    ''' Rebuilds the bucket map from scratch; the keys added here must be exactly the dates that
    ''' UpdateItemPeriods later looks up, because reading a missing key through the indexer throws.
    ''' </summary>
    Private Sub BuildTimeBuckets()
        _periodCounts.Clear()
        Select Case _timeResolution
            Case ExcelPlanModule.TimeResolution.years
                '当遇到时标为年时，按照年来分
                Dim i, num As Integer

                ' One key per calendar year, dated 1 January, from the start year through the end
                ' year inclusive; 2020 to 2022 gives num = 2 and three keys.
                num = _endDate.Year - _projectStartTime.Year
                For i = 0 To num
                    _periodCounts.Add(New Date(_projectStartTime.Year + i, 1, 1), 1)
                Next
            Case ExcelPlanModule.TimeResolution.quarters
                '当遇到时标为季度时，按照月来分
                '判断下最小日期的前一个日期，和最大日期的后一个日期，均能整除3
                Dim i, n1, n2, num As Integer
                Dim d1 As Date
                n1 = 1
                n2 = 1

                ' n1 is the first month of the start quarter and n2 the last month of the end
                ' quarter. Month 5 gives Int(4.9/3) = 1, so n1 = 4 and n2 = 6. Subtracting 0.1
                ' keeps months 3, 6, 9 and 12 in their own quarter, since Int(2.9/3) = 0.
                n1 = Int((_projectStartTime.Month - 0.1) / 3) * 3 + 1
                n2 = Int((_endDate.Month - 0.1) / 3) * 3 + 3
                d1 = New Date(_projectStartTime.Year, n1, 1)


                ' This is the count of monthly keys minus one. Start May 2020 and end November
                ' 2021 give n1 = 4, n2 = 12 and num = 12 + 8 = 20, so 21 keys run from April 2020
                ' to December 2021.
                num = (_endDate.Year - _projectStartTime.Year) * 12 + (n2 - n1)
                For i = 0 To num
                    _periodCounts.Add(d1.AddMonths(i), 1)
                Next
            Case ExcelPlanModule.TimeResolution.months
                Dim i, n1 As Integer
                Dim d1 As Date
                d1 = New Date(_projectStartTime.Year, _projectStartTime.Month, 1)

                ' Whole calendar months are counted and days are ignored, so 31 January to 1
                ' February still yields two keys.
                n1 = (_endDate.Year - _projectStartTime.Year) * 12 + (_endDate.Month - _projectStartTime.Month)
                For i = 0 To n1
                    _periodCounts.Add(d1.AddMonths(i), 1)
                Next
            Case ExcelPlanModule.TimeResolution.weeks
                Dim i, n As Integer

                ' Week resolution still keeps one key per day. TotalDays is converted to Integer
                ' by rounding, so a span of 3.6 days gives n = 4 and five daily keys.
                n = _endDate.Subtract(_projectStartTime).TotalDays
                For i = 0 To n
                    ' These keys are truncated to midnight, as in the Day case.
                    _periodCounts.Add(_projectStartTime.Date.AddDays(i), 1)
                Next
            Case ExcelPlanModule.TimeResolution.days
                Dim i, n As Integer
                Dim d1 As Date
                ' Midnight keys match the lookups in UpdateItemPeriods, which rebuild dates from
                ' Year, Month and Day only.
                d1 = New Date(_projectStartTime.Year, _projectStartTime.Month, _projectStartTime.Day, 0, 0, 0)

                n = _endDate.Subtract(_projectStartTime).TotalDays
                For i = 0 To n
                    _periodCounts.Add(d1.AddDays(i), 1)
                Next

        End Select

        '统计每天最大并发节点数
        Dim j As Integer
        ' Only rows at level 0 of type NormalTimeItem raise buckets; rows at other levels or of
        ' other types never change them.
        For j = 0 To _ganttRows.Count - 1
            If _ganttRows(j).TimeItemJibie = 0 And _ganttRows(j).TimeItemType = TimeItemTypeEnum.NormalTimeItem Then
                Me.UpdateItemPeriods(_ganttRows(j))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Widens the buckets an item spans when its bar would draw shorter than Region.X + n. The
    ''' factor is roughly how many times the bar must grow to reach that value, capped at
    ''' AOAScaleMaxTimes, and each bucket keeps the largest factor any item asked for.
    ''' </summary>
    Private Sub UpdateItemPeriods(ByVal p_TimeItem As TimeItem)
        Dim i, n As Integer
        Dim d As Date

        ' n is a fixed margin added to Region.X in every comparison below.
        n = 10
        ' The span runs from the item's start to its end plus TimeItemFFloat, which is added as a
        ' count of ticks.
        d = p_TimeItem.TimeItemEEndTime.AddTicks(p_TimeItem.TimeItemFFloat)

        Dim maxscale As Integer
        Dim MsLength As Single
        Select Case _timeResolution
            Case ExcelPlanModule.TimeResolution.years

                ' Approximate drawn length: days divided by 365 per year column, times both column
                ' width factors.
                MsLength = d.Subtract(p_TimeItem.TimeItemEStarTime).TotalDays / 365 * DefaultColumnWidth * ColumnUnitWidth

                ' Zero or negative lengths are skipped, which also keeps the division below from
                ' dividing by zero.
                If MsLength < (_aoaCode.ItemPointStyle.Region.X + n) And MsLength > 0 Then

                    ' Adding 0.5 before the Integer conversion mostly rounds the ratio upward.
                    ' Region.X + n = 40 and MsLength = 16 give 2.5 + 0.5 = 3.0, so maxscale is 3.
                    ' A ratio of 2.1 gives 2.6, which becomes 3.
                    maxscale = (_aoaCode.ItemPointStyle.Region.X + n) / MsLength + 0.5

                    If maxscale > AOAScaleMaxTimes Then
                        maxscale = AOAScaleMaxTimes
                    End If

                    ' Every year from the item's start year to the year of d gets at least
                    ' maxscale.
                    For i = p_TimeItem.TimeItemEStarTime.Year To d.Year
                        Me._periodCounts(New Date(i, 1, 1)) = Math.Max(maxscale, Me._periodCounts(New Date(i, 1, 1)))
                    Next

                End If

            Case ExcelPlanModule.TimeResolution.quarters

                ' The length uses 90 days per column, while the buckets raised below are the
                ' monthly keys built for quarter resolution.
                MsLength = d.Subtract(p_TimeItem.TimeItemEStarTime).TotalDays / 90 * DefaultColumnWidth * ColumnUnitWidth

                If MsLength < (_aoaCode.ItemPointStyle.Region.X + n) And MsLength > 0 Then

                    maxscale = (_aoaCode.ItemPointStyle.Region.X + n) / MsLength + 0.5

                    If maxscale > AOAScaleMaxTimes Then
                        maxscale = AOAScaleMaxTimes
                    End If
                    ' The bound is the month difference. Start November 2020 and d in February
                    ' 2021 give 24254 − 24251 = 3, so four months are raised: November, December,
                    ' January and February.
                    For i = 0 To (d.Year * 12 + d.Month) - (p_TimeItem.TimeItemEStarTime.Year * 12 + p_TimeItem.TimeItemEStarTime.Month)
                        Me._periodCounts(New Date(p_TimeItem.TimeItemEStarTime.Year, p_TimeItem.TimeItemEStarTime.Month, 1).AddMonths(i)) = _
                            Math.Max(maxscale, Me._periodCounts(New Date(p_TimeItem.TimeItemEStarTime.Year, p_TimeItem.TimeItemEStarTime.Month, 1).AddMonths(i)))
                    Next
                End If

            Case ExcelPlanModule.TimeResolution.months

                ' 30 days per column; the month loop is the same as in the quarter case.
                MsLength = d.Subtract(p_TimeItem.TimeItemEStarTime).TotalDays / 30 * DefaultColumnWidth * ColumnUnitWidth

                If MsLength < (_aoaCode.ItemPointStyle.Region.X + n) And MsLength > 0 Then
                    maxscale = (_aoaCode.ItemPointStyle.Region.X + n) / MsLength + 0.5

                    If maxscale > AOAScaleMaxTimes Then
                        maxscale = AOAScaleMaxTimes
                    End If
                    For i = 0 To (d.Year * 12 + d.Month) - (p_TimeItem.TimeItemEStarTime.Year * 12 + p_TimeItem.TimeItemEStarTime.Month)
                        Me._periodCounts(New Date(p_TimeItem.TimeItemEStarTime.Year, p_TimeItem.TimeItemEStarTime.Month, 1).AddMonths(i)) = _
                            Math.Max(maxscale, Me._periodCounts(New Date(p_TimeItem.TimeItemEStarTime.Year, p_TimeItem.TimeItemEStarTime.Month, 1).AddMonths(i)))
                    Next
                End If

            Case ExcelPlanModule.TimeResolution.weeks

                ' 7 days per column, but week buckets are daily, so every day from the start date
                ' onward is raised.
                MsLength = d.Subtract(p_TimeItem.TimeItemEStarTime).TotalDays / 7 * DefaultColumnWidth * ColumnUnitWidth

                If MsLength < (_aoaCode.ItemPointStyle.Region.X + n) And MsLength > 0 Then
                    maxscale = (_aoaCode.ItemPointStyle.Region.X + n) / MsLength + 0.5
                    If maxscale > AOAScaleMaxTimes Then
                        maxscale = AOAScaleMaxTimes
                    End If
                    For i = 0 To d.Subtract(p_TimeItem.TimeItemEStarTime).TotalDays
                        ' Keys are rebuilt from the start's Year, Month and Day, which is
                        ' midnight, matching the keys BuildTimeBuckets adds.
                        Me._periodCounts(New Date(p_TimeItem.TimeItemEStarTime.Year, p_TimeItem.TimeItemEStarTime.Month, p_TimeItem.TimeItemEStarTime.Day).AddDays(i)) = _
                            Math.Max(maxscale, Me._periodCounts(New Date(p_TimeItem.TimeItemEStarTime.Year, p_TimeItem.TimeItemEStarTime.Month, p_TimeItem.TimeItemEStarTime.Day).AddDays(i)))
                    Next
                End If

            Case ExcelPlanModule.TimeResolution.days

                ' One day per column, so there is no divisor.
                MsLength = d.Subtract(p_TimeItem.TimeItemEStarTime).TotalDays * DefaultColumnWidth * ColumnUnitWidth

                If MsLength < (_aoaCode.ItemPointStyle.Region.X + n) And MsLength > 0 Then
                    maxscale = (_aoaCode.ItemPointStyle.Region.X + n) / MsLength + 0.5
                    If maxscale > AOAScaleMaxTimes Then
                        maxscale = AOAScaleMaxTimes
                    End If
                    For i = 0 To d.Subtract(p_TimeItem.TimeItemEStarTime).TotalDays
                        Me._periodCounts(New Date(p_TimeItem.TimeItemEStarTime.Year, p_TimeItem.TimeItemEStarTime.Month, p_TimeItem.TimeItemEStarTime.Day).AddDays(i)) = _
                            Math.Max(maxscale, Me._periodCounts(New Date(p_TimeItem.TimeItemEStarTime.Year, p_TimeItem.TimeItemEStarTime.Month, p_TimeItem.TimeItemEStarTime.Day).AddDays(i)))
                    Next
                End If

        End Select

    End Sub

    ''' <summary>
    ''' 更新甘特图横道{或者AOA标识}的长度
    ''' </summary>
    Private Sub ApplyColumnWidths()
        ' a is the entry's position in the _periodCounts enumeration and serves as the column
        ' offset from EndAoaColumn, so the enumeration order decides which column each period
        ' widens.
        Dim a As Integer
        Try
            Select Case _timeResolution
                Case ExcelPlanModule.TimeResolution.years
                    a = 0
                    For Each itemdate As KeyValuePair(Of Date, Integer) In Me._periodCounts

                        ' Entries still at 1 leave the column's current width alone. Larger values
                        ' set the width to the value times DefaultColumnWidth, so 3 gives three
                        ' default widths. The range address is the same column name twice, joined
                        ' by a lookup string.
                        If itemdate.Value > 1 Then
                            Me.AOAworkSheet.Range(ExcelPlanModule.GetColName(Me.EndAoaColumn + a) & ResourceStrings4.ResourceLookup.Get(1814) & ExcelPlanModule.GetColName(Me.EndAoaColumn + a)).ColumnWidth = itemdate.Value * Me.DefaultColumnWidth
                        Else
                        End If
                        a = a + 1
                    Next
                Case ExcelPlanModule.TimeResolution.quarters
                    a = 0
                    For Each itemdate As KeyValuePair(Of Date, Integer) In Me._periodCounts
                        ' Only positions 0, 3, 6 and so on are read. Position a maps to column
                        ' EndAoaColumn + a/3, so each quarter column's width comes from the first
                        ' month of that quarter alone.
                        If a Mod 3 = 0 Then
                            If itemdate.Value > 1 Then
                                Me.AOAworkSheet.Range(ExcelPlanModule.GetColName(Me.EndAoaColumn + a / 3) & ResourceStrings4.ResourceLookup.Get(1814) & ExcelPlanModule.GetColName(Me.EndAoaColumn + a / 3)).ColumnWidth = itemdate.Value * Me.DefaultColumnWidth
                            Else
                            End If
                        Else

                        End If
                        a = a + 1

                    Next
                Case ExcelPlanModule.TimeResolution.months
                    a = 0
                    For Each itemdate As KeyValuePair(Of Date, Integer) In Me._periodCounts

                        If itemdate.Value > 1 Then
                            Me.AOAworkSheet.Range(ExcelPlanModule.GetColName(Me.EndAoaColumn + a) & ResourceStrings4.ResourceLookup.Get(1814) & ExcelPlanModule.GetColName(Me.EndAoaColumn + a)).ColumnWidth = itemdate.Value * Me.DefaultColumnWidth
                        Else
                        End If
                        a = a + 1
                    Next
                Case ExcelPlanModule.TimeResolution.weeks
                    a = 0
                    For Each itemdate As KeyValuePair(Of Date, Integer) In Me._periodCounts

                        If itemdate.Value > 1 Then
                            ' Each daily entry has its own column, and the width is divided by 7,
                            ' so a value of 14 yields two default widths.
                            Me.AOAworkSheet.Range(ExcelPlanModule.GetColName(Me.EndAoaColumn + a) & ResourceStrings4.ResourceLookup.Get(1814) & ExcelPlanModule.GetColName(Me.EndAoaColumn + a)).ColumnWidth = itemdate.Value * Me.DefaultColumnWidth / 7
                        Else
                        End If
                        a = a + 1
                    Next
                Case ExcelPlanModule.TimeResolution.days

                    a = 0
                    '保证甘特图中开始的一天是周一
                    Dim pStartDay As Integer = Me.EndAoaColumn
                    For Each itemdate As KeyValuePair(Of Date, Integer) In Me._periodCounts

                        ' Only days listed in _dateScaler.VisibleDays are widened, but a advances
                        ' for every day, so the column offset counts the other days as well.
                        If Me._dateScaler.VisibleDays.Contains(itemdate.Key.DayOfWeek) Then

                            If itemdate.Value > 1 Then
                                Me.AOAworkSheet.Range(ExcelPlanModule.GetColName(Me.EndAoaColumn + a) & ResourceStrings4.ResourceLookup.Get(1814) & ExcelPlanModule.GetColName(Me.EndAoaColumn + a)).ColumnWidth = itemdate.Value * Me.DefaultColumnWidth
                            Else
                            End If
                            pStartDay = pStartDay + 1
                        Else
                        End If
                        a = a + 1
                    Next

            End Select
        Catch ex As Exception
            ' Any failure stops the remaining widths and is shown in a message box; widths already
            ' set stay.
            MsgBox(ex.Message, , ResourceStrings4.ResourceLookup.Get(2846))
        End Try

    End Sub

    ''' <summary>
    ''' Groups Gantt rows into Excel outline levels by TimeItemJibie, with summary rows above their
    ''' details. It does nothing when there are no rows or GanttOutline is off, and it turns screen
    ''' updating off while it works.
    ''' </summary>
    Sub ShowGanttOutline()

        If Me.ExcelGanttRows.Count = 0 Then Exit Sub
        If Me.GanttOutline = False Then Exit Sub


        Dim TopRow(), MaxRow() As Integer


        Dim l, jb, MaxJibie As Integer

        MaxJibie = 0
        ExcelApp.ScreenUpdating = False

        Try
            ' Removes any earlier outline from the first row through the last item's row before
            ' regrouping; a failure here is ignored.
            Me.GanttworkSheet.Range(ResourceStrings4.ResourceLookup.Get(2858) & Me.ExcelGanttRows.Item(Me.ExcelGanttRows.Count - 1).TimeItemRowNum.ToString).ClearOutline()
        Catch ex As Exception

        End Try

        Me.GanttworkSheet.Outline.SummaryRow = XlSummaryRow.xlSummaryAbove


        ' MaxJibie sizes the per-level arrays, which are indexed 0 to MaxJibie.
        For l = 0 To Me.ExcelGanttRows.Count - 1
            If Me.ExcelGanttRows.Item(l).TimeItemJibie > MaxJibie Then
                MaxJibie = Me.ExcelGanttRows.Item(l).TimeItemJibie
            End If
        Next
        ReDim TopRow(MaxJibie)
        ReDim MaxRow(MaxJibie)

        Try
            ' TopRow(level) holds the row where an open run at that level began; zero means
            ' nothing is open at that level.
            TopRow(Me.ExcelGanttRows.Item(0).TimeItemJibie) = Me.ExcelGanttRows.Item(0).TimeItemRowNum
            MaxRow(Me.ExcelGanttRows.Item(0).TimeItemJibie) = Me.ExcelGanttRows.Item(0).TimeItemRowNum


            For l = 1 To Me.ExcelGanttRows.Count - 1
                ' On a step deeper, each level from the new one down to 1 with an open start is
                ' closed. The rows from just after that start through the previous row are
                ' grouped, and the slot is cleared. The new row then opens its own level.
                If Me.ExcelGanttRows.Item(l).TimeItemJibie > Me.ExcelGanttRows.Item(l - 1).TimeItemJibie Then
                    For jb = Me.ExcelGanttRows.Item(l).TimeItemJibie To 1 Step -1
                        If TopRow(jb) > 0 Then
                            Me.GanttworkSheet.Range(ResourceStrings4.ResourceLookup.Get(1946) & (TopRow(jb) + 1).ToString & ResourceStrings4.ResourceLookup.Get(2870) & Me.ExcelGanttRows.Item(l - 1).TimeItemRowNum.ToString).Rows.Group()
                            TopRow(jb) = 0
                        End If
                    Next
                    TopRow(Me.ExcelGanttRows.Item(l).TimeItemJibie) = Me.ExcelGanttRows.Item(l).TimeItemRowNum
                ElseIf Me.ExcelGanttRows.Item(l).TimeItemJibie < Me.ExcelGanttRows.Item(l - 1).TimeItemJibie Then
                    ' A step back up only records the row as a new start at its level; nothing is
                    ' grouped until a later step deeper or the last row.
                    TopRow(Me.ExcelGanttRows.Item(l).TimeItemJibie) = Me.ExcelGanttRows.Item(l).TimeItemRowNum
                Else

                End If
                ' At the last row, each level still open, from MaxJibie down to 1, is grouped
                ' through that row. Level 0 is never grouped because both loops stop at 1.
                If l = Me.ExcelGanttRows.Count - 1 Then
                    For jb = MaxJibie To 1 Step -1
                        If TopRow(jb) > 0 Then
                            Me.GanttworkSheet.Range(ResourceStrings4.ResourceLookup.Get(1946) & (TopRow(jb) + 1).ToString & ResourceStrings4.ResourceLookup.Get(2870) & Me.ExcelGanttRows.Item(l).TimeItemRowNum.ToString).Rows.Group()
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ' An error stops the grouping and is shown in a message box; screen updating is still
            ' restored below.
            MsgBox(ex.Message, , ResourceStrings4.ResourceLookup.Get(2878))
        End Try

        ExcelApp.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Expands the outline to the deepest TimeItemJibie level, then unhides every row up to the
    ''' last item's row. Any error ends the method silently.
    ''' </summary>
    Sub ShowAllRows()
        Try
            Dim i, Jibie As Integer

            Jibie = 0
            For i = 0 To Me.ExcelGanttRows.Count - 1
                If Me.ExcelGanttRows.Item(i).TimeItemJibie > Jibie Then
                    Jibie = Me.ExcelGanttRows.Item(i).TimeItemJibie
                End If
            Next
            Me.GanttworkSheet.Outline.ShowLevels(Jibie)
            With Me.GanttworkSheet.Range(ResourceStrings4.ResourceLookup.Get(2858) & Me.ExcelGanttRows.Item(Me.ExcelGanttRows.Count - 1).TimeItemRowNum.ToString)
                .EntireRow.Hidden = False
            End With
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Shows only rows whose FinishPercentage is exactly 1.0 and hides every other row, including
    ''' values above 1.0. An error stops the loop quietly and leaves earlier rows changed.
    ''' </summary>
    Sub ShowFinishedWorkRows()
        Dim i As Integer
        Try
            ExcelApp.ScreenUpdating = False

            For i = 0 To Me.ExcelGanttRows.Count - 1
                If Me.ExcelGanttRows.Item(i).FinishPercentage = 1.0 Then
                    With Me.GanttworkSheet.Range(ResourceStrings4.ResourceLookup.Get(1946) & Me.ExcelGanttRows.Item(i).TimeItemRowNum.ToString)
                        .EntireRow.Hidden = False
                    End With
                Else
                    With Me.GanttworkSheet.Range(ResourceStrings4.ResourceLookup.Get(1946) & Me.ExcelGanttRows.Item(i).TimeItemRowNum.ToString)
                        .EntireRow.Hidden = True
                    End With
                End If
            Next

        Catch ex As Exception

        End Try
        ExcelApp.ScreenUpdating = True
    End Sub
    ''' <summary>
    ''' This is the opposite filter: rows below 1.0 are shown, and rows at 1.0 or above are hidden.
    ''' </summary>
    Sub ShowUnFinishedWorkRows()
        ExcelApp.ScreenUpdating = False

        Dim i As Integer
        Try

            For i = 0 To Me.ExcelGanttRows.Count - 1
                If Me.ExcelGanttRows.Item(i).FinishPercentage < 1.0 Then
                    With Me.GanttworkSheet.Range(ResourceStrings4.ResourceLookup.Get(1946) & Me.ExcelGanttRows.Item(i).TimeItemRowNum.ToString)
                        .EntireRow.Hidden = False
                    End With
                Else
                    With Me.GanttworkSheet.Range(ResourceStrings4.ResourceLookup.Get(1946) & Me.ExcelGanttRows.Item(i).TimeItemRowNum.ToString)
                        .EntireRow.Hidden = True
                    End With
                End If

            Next

        Catch ex As Exception

        End Try
        ExcelApp.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Shows rows whose span touches the closed window from starttime to endtime and hides the
    ''' rest.
    ''' </summary>
    Sub ShowTimePeriodWorkRows(ByVal starttime As Date, ByVal endtime As Date)
        ExcelApp.ScreenUpdating = False
        Dim i, Jibie As Integer
        Try
            Jibie = 0
            For i = 0 To Me.ExcelGanttRows.Count - 1
                ' A row is shown if it starts inside the window, or if it ends on or after the
                ' window start while starting on or before the window end. For a window of 1 to 31
                ' March, a task from 20 February to 5 March is shown and one from 1 to 28 February
                ' is hidden.
                If (Me.ExcelGanttRows.Item(i).TimeItemEStarTime >= starttime And Me.ExcelGanttRows.Item(i).TimeItemEStarTime <= endtime) Or _
                    (Me.ExcelGanttRows.Item(i).TimeItemEEndTime >= starttime And Me.ExcelGanttRows.Item(i).TimeItemEStarTime <= endtime) Then
                    With Me.GanttworkSheet.Range(ResourceStrings4.ResourceLookup.Get(1946) & Me.ExcelGanttRows.Item(i).TimeItemRowNum.ToString)
                        .EntireRow.Hidden = False
                    End With
                Else
                    With Me.GanttworkSheet.Range(ResourceStrings4.ResourceLookup.Get(1946) & Me.ExcelGanttRows.Item(i).TimeItemRowNum.ToString)
                        .EntireRow.Hidden = True
                    End With
                End If

            Next
        Catch ex As Exception

        End Try

        ExcelApp.ScreenUpdating = True
    End Sub


End Class
