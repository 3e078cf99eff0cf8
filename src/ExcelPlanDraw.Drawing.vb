' Moves plan data between the Gantt worksheet and the in-memory `_ganttRows` collection, and
' redraws the chart on the sheet. `ReadGanttrows` parses each non-empty row from three rows below
' `startganttrownum` onward, then calls `BuildTimeItemLinks`, which turns each row's relation text
' into links between items. `WriteAllGanttToExcel` runs the other way: it recalculates times,
' chooses a time unit from the project span, writes info and items, and ends with `DrawGantt`.
' `DrawGantt` switches off screen updating and events while it draws, switches them back on even
' when drawing throws, and then reports any items with negative float.
Imports excel = Microsoft.Office.Interop.Excel

Partial Public Class ExcelPlanDraw

    Public Sub ReadGanttrows()
        ' Searching backwards by rows makes `Find` return the bottom-most matching cell, so
        ' `LastUsedRow` is the lowest row that holds that text.
        LastUsedRow = GanttworkSheet.Cells.Find(Global.ResourceStrings3.StringTable.Get(1778), , , , excel.XlSearchOrder.xlByRows, excel.XlSearchDirection.xlPrevious).Row
        Dim i As Integer
        Dim item As TimeItem
        Dim parts() As String
        Dim times() As String
        ' The clamp makes the loop run at least once. For example, with `startganttrownum` 5 and
        ' the last match on row 4, `LastUsedRow` becomes 8 and only row 8 is read.
        If LastUsedRow < startganttrownum + 3 Then LastUsedRow = startganttrownum + 3
        ' Clearing first means rows removed from the sheet do not survive a reload. Any kept
        ' reference, such as `SelectedTimeItem`, must be re-resolved by key afterwards.
        _ganttRows.Clear()
        For i = startganttrownum + 3 To LastUsedRow
            If Not GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 1, 0, 0)).Value Is Nothing Then
                If CStr(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 1, 0, 0)).Value) <> "" Then
                    Try
                        ' The item is added before its cells are read, so an exception in a later
                        ' cell leaves it in the collection with only the fields set so far. The
                        ' empty `Catch` then moves on to the next row.
                        item = _ganttRows.AddNewTimeItem()
                        item.TimeItemKey = GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 1, 0, 0)).Value.ToString()
                        item.TimeItemRowNum = i
                        item.TimeItemCode = CStr(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, codecolnum, 0, 0)).Value)
                        item.TimeItemName = CStr(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, itemcolnum, 0, 0)).Value)
                        ' The value is capped at 1 but not floored. Non-numeric text becomes 0,
                        ' and an empty cell leaves `FinishPercentage` as `AddNewTimeItem` created
                        ' it. For example, 1.4 is stored as 1.
                        If Not GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, finishpecentcol, 0, 0)).Value Is Nothing Then
                            If IsNumeric(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, finishpecentcol, 0, 0)).Value) Then
                                item.FinishPercentage = CSng(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, finishpecentcol, 0, 0)).Value)
                                If item.FinishPercentage > 1 Then item.FinishPercentage = 1
                            Else
                                item.FinishPercentage = 0
                            End If
                        End If
                        item.TimeItemRelation = CStr(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 2, 0, 0)).Value)
                        Try
                            ' Only the first semicolon-separated field of column 3 is used. Text
                            ' that is not an integer leaves `TimeItemJibie` unchanged.
                            parts = CStr(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 3, 0, 0)).Value).Split(";"c)
                            item.TimeItemJibie = CInt(parts(0))
                        Catch ex As Exception
                        End Try
                        ' Column 4 holds "type;startTicks,endTicks" with `DateTime` ticks. For
                        ' example, "2;638000000000000000,638000864000000000" gives type 2 and
                        ' actual times one day apart, since 864000000000 ticks is 24 hours.
                        parts = CStr(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 4, 0, 0)).Value).Split(";"c)
                        If parts.Count > 0 Then item.TimeItemType = CInt(parts(0))
                        If parts.Count > 1 Then
                            times = parts(1).Split(","c)
                            Try
                                If times.Count = 2 Then
                                    If IsNumeric(times(0)) Then
                                        item.TimeItemActualStarttime = New DateTime(CLng(times(0)))
                                    End If
                                    If IsNumeric(times(1)) Then
                                        item.TimeItemActualEndtime = New DateTime(CLng(times(1)))
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                        ' An empty column 5 is filled in on the sheet from an exact-match
                        ' `VLookup` on `InteropSheet`, so reading can write back to the workbook.
                        ' A lookup that fails throws into the row's `Catch`.
                        If GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 5, 0, 0)).Value Is Nothing Then GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 5, 0, 0)).Value = ExcelApp.WorksheetFunction.VLookup(Global.ResourceStrings3.StringTable.Get(1748), InteropSheet.Range(Global.ResourceStrings3.StringTable.Get(772)), 2, False)
                        parts = CStr(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 5, 0, 0)).Value).Split(";"c)
                        If parts.Count > 0 Then item.TimeItemLayoutName = parts(0)
                        ' `CDate` of an empty cell yields the minimum `Date`, which the checks
                        ' below replace with `Now`.
                        item.Start = CDate(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, starttimecol, 0, 0)).Value)
                        item.Stop = CDate(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, endtimecol, 0, 0)).Value)
                        ' Only the first character of column 6 is used, so "3abc" gives an
                        ' `ImageLayout` of 3.
                        If Len(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 6, 0, 0)).Value) > 0 Then item.ImageLayout = CInt(Mid(CStr(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 6, 0, 0)).Value), 1, 1))
                        If item.Start < New DateTime(1900, 1, 1) Then item.Start = Now
                        If item.Stop < New DateTime(1900, 1, 1) Then item.Stop = Now
                        ' This keeps `Start <= Stop`: a reversed range collapses to zero length at
                        ' `Start`.
                        If item.Start > item.Stop Then
                            item.Stop = item.Start
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
        Next
        ' The old selected object was dropped by `Clear`, so the selection is looked up again by
        ' key in the new collection.
        If Not SelectedTimeItem Is Nothing Then SelectedTimeItem = _ganttRows.GetTimeItemFormKey(SelectedTimeItem.TimeItemKey)
        ' Links are built only after every row is loaded, because each target is searched for
        ' among all items.
        BuildTimeItemLinks()
    End Sub

    ''' <summary>
    ''' Relation text has the form "key,style,tag;key,style,tag". Only items whose type is 3 or less
    ''' act as source or target. For duplicate keys the first matching item wins, and links from an
    ''' item to itself are skipped. Each relation scans the whole collection.
    ''' </summary>
    Private Sub BuildTimeItemLinks()
        _ganttRows.TimeItemLinks.Clear()
        Dim i As Integer
        Dim linkStyle As ExcelPlanModule.TimeItemLinkStyle
        Dim fields() As String
        Dim j, k As Integer
        Dim relations() As String
        Dim target As TimeItem
        Dim link As TimeItemRelation
        For i = 0 To _ganttRows.Count - 1
            If _ganttRows(i).TimeItemType <= 3 Then
                If Not _ganttRows(i).TimeItemRelation Is Nothing Then
                    relations = _ganttRows(i).TimeItemRelation.Split(";"c)
                    For j = 0 To relations.Count - 1
                        fields = relations(j).Split(","c)
                        target = Nothing
                        For k = 0 To _ganttRows.Count - 1
                            If _ganttRows(k).TimeItemKey = fields(0) And _ganttRows(k).TimeItemType <= 3 Then
                                target = _ganttRows(k)
                                Exit For
                            End If
                        Next
                        If Not target Is Nothing Then
                            ' A missing or unrecognised style field falls through to
                            ' `StopToStart`, the same result as the fourth case string.
                            Select Case If(fields.Count > 1, fields(1), "")
                                Case Global.ResourceStrings3.StringTable.Get(1608)
                                    linkStyle = ExcelPlanModule.TimeItemLinkStyle.StartToStart
                                Case Global.ResourceStrings3.StringTable.Get(796)
                                    linkStyle = ExcelPlanModule.TimeItemLinkStyle.StartToStop
                                Case Global.ResourceStrings3.StringTable.Get(1784)
                                    linkStyle = ExcelPlanModule.TimeItemLinkStyle.StopToStart
                                Case Global.ResourceStrings3.StringTable.Get(1790)
                                    linkStyle = ExcelPlanModule.TimeItemLinkStyle.StopToStop
                                Case Else
                                    linkStyle = ExcelPlanModule.TimeItemLinkStyle.StopToStart
                            End Select
                            If Not target Is _ganttRows(i) Then
                                link = _ganttRows.TimeItemLinks.AddLink(_ganttRows(i), target, linkStyle)
                                Try
                                    ' The third field is optional. If it is missing or not
                                    ' numeric, `Tag` is left unset and the link is still kept.
                                    link.Tag = CLng(fields(2))
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    Public Sub WriteDesignedTime()
        Try
            ' Row 3, columns 2 and 3 of `InteropSheet` receive the designed start and end. Any
            ' failure only shows a message box.
            InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 2, 0, 0)).Value = _startTime
            InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 3, 0, 0)).Value = _endTime
        Catch ex As Exception
            MsgBox(Global.ResourceStrings3.StringTable.Get(1796), MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub WriteAllGanttToExcel()
        ' Times are recalculated first so that the span measured below reflects the current data.
        _ganttRows.TimeCalculate_noCalendar()
        Dim totalDays As Double
        Try
            totalDays = _ganttRows.ProjectEndTime.Subtract(_ganttRows.ProjectStartTime).TotalDays
        Catch ex As Exception
            totalDays = 150
        End Try
        ' Cases are tested from largest to smallest, so the first threshold the span reaches wins.
        ' For example, 400 days gives months, and 0.3 days (7.2 hours) gives hours, since 0.2083
        ' days is 5 hours. If the span cannot be computed, the fallback of 150 gives months.
        Select Case totalDays
            Case Is >= 1825
                TimeUnit = ExcelPlanModule.TimeResolution.years
            Case Is >= 450
                TimeUnit = ExcelPlanModule.TimeResolution.quarters
            Case Is >= 150
                TimeUnit = ExcelPlanModule.TimeResolution.months
            Case Is >= 35
                TimeUnit = ExcelPlanModule.TimeResolution.weeks
            Case Is >= 5
                TimeUnit = ExcelPlanModule.TimeResolution.days
            Case Is >= 1
                TimeUnit = ExcelPlanModule.TimeResolution.hours6
            Case Is >= 0.5
                TimeUnit = ExcelPlanModule.TimeResolution.hours3
            Case Is >= 0.20833333333333334
                TimeUnit = ExcelPlanModule.TimeResolution.hours
            Case Else
                TimeUnit = ExcelPlanModule.TimeResolution.minutes10
        End Select
        ' Info and item cells are written before drawing, so `DrawGantt` reads the updated sheet.
        FileWriter.WriteInfo()
        WriteItems()
        DrawGantt()
    End Sub

    Public Sub DrawGantt()
        ExcelApp.ScreenUpdating = False
        ExcelApp.EnableEvents = False
        DrawSheet = GanttworkSheet
        Dim i As Integer
        Dim negativeItems As ArrayList
        ' The widths of the fixed columns left of the chart are saved here. The sheet-wide
        ' `ColumnWidth` assignment below would overwrite them, and the loop further down restores
        ' them.
        Dim widths(startganttcolnum) As Single
        Dim names As String
        Try
            GetStartEndTime()
            For i = 1 To startganttcolnum - 1
                widths(i) = CSng(GanttworkSheet.Range(ExcelPlanModule.GetColName(i) & Global.ResourceStrings3.StringTable.Get(1814) & ExcelPlanModule.GetColName(i)).ColumnWidth)
            Next
            ' In week resolution with a `UnitDrawStyle` other than 1, each column is one seventh
            ' of `DayColumnWidth`. Multiplying by 7 below keeps `ColumnUnitWidth` at the same
            ' ratio as for a full-width column.
            If _timeResolution <> ExcelPlanModule.TimeResolution.weeks Or _dateScaler.UnitDrawStyle = 1 Then
                GanttworkSheet.Columns.ColumnWidth = DayColumnWidth
            Else
                GanttworkSheet.Columns.ColumnWidth = DayColumnWidth / 7
            End If
            If _timeResolution <> ExcelPlanModule.TimeResolution.weeks Or _dateScaler.UnitDrawStyle = 1 Then
                ColumnUnitWidth = CSng(CType(GanttworkSheet.Columns(startganttcolnum), excel.Range).Width / DayColumnWidth)
            Else
                ColumnUnitWidth = CSng(CType(GanttworkSheet.Columns(startganttcolnum), excel.Range).Width / DayColumnWidth * 7)
            End If
            For i = 1 To startganttcolnum - 1
                GanttworkSheet.Range(ExcelPlanModule.GetColName(i) & Global.ResourceStrings3.StringTable.Get(1814) & ExcelPlanModule.GetColName(i)).ColumnWidth = widths(i)
            Next
            DataRowStart = startganttrownum
            ' A `UnitDrawStyle` of 0 draws the header. Any other value draws a timeline from the
            ' same start column.
            If _dateScaler.UnitDrawStyle = 0 Then
                DrawTimeHeader(startganttcolnum)
            Else
                DrawTimeline(startganttcolnum)
            End If
            DrawTimeItems()
            If DrawLinkLine Then DrawTimeItemLinks()
            DrawFrontLines2()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, Global.ResourceStrings3.StringTable.Get(1820))
        End Try
        ' These settings are restored outside the `Try`, so a drawing error does not leave Excel
        ' with updating or events switched off.
        ExcelApp.ScreenUpdating = True
        ExcelApp.EnableEvents = True
        negativeItems = GetGanttNegativeFloat()
        ' Names of items with negative float are joined with the same separator string, and all
        ' are shown in one message after drawing.
        If negativeItems.Count > 0 Then
            names = ""
            For i = 0 To negativeItems.Count - 1
                names = names & CType(negativeItems(i), TimeItem).TimeItemName & Global.ResourceStrings3.StringTable.Get(1012)
            Next
            MsgBox(Global.ResourceStrings2.StringResources.StringValue37 & Global.ResourceStrings3.StringTable.Get(1012) & names, MsgBoxStyle.OkOnly, "")
        End If
    End Sub

    ''' <summary>
    ''' Each item's start, stop, period (converted with `PeriodUnit`) and column 3 value are written
    ''' to that item's own row. Events are off while writing so that sheet change handlers do not
    ''' fire for each cell.
    ''' </summary>
    Private Sub WriteTimesToSheet()
        ExcelApp.EnableEvents = False
        Dim i As Integer
        Try
            For i = 0 To _ganttRows.Count - 1
                GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(ExcelGanttRows(i).TimeItemRowNum, starttimecol, 0, 0)).Value2 = _ganttRows(i).Start
                GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(ExcelGanttRows(i).TimeItemRowNum, endtimecol, 0, 0)).Value2 = _ganttRows(i).Stop
                GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(ExcelGanttRows(i).TimeItemRowNum, PeriodCol, 0, 0)).Value = ExcelPlanModule.TicksToTime(_ganttRows(i).TimeItemPeriod, PeriodUnit)
                GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(ExcelGanttRows(i).TimeItemRowNum, 3, 0, 0)).Value = _ganttRows(i).TimeItemJibie
            Next
        Catch ex As Exception
            MsgBox(Global.ResourceStrings3.StringTable.Get(1834), MsgBoxStyle.OkOnly)
        End Try
        ExcelApp.EnableEvents = True
    End Sub

    ''' <summary>
    ''' `WriteItem` is called for every item in collection order.
    ''' </summary>
    Public Sub WriteItems()
        Dim i As Integer
        For i = 0 To _ganttRows.Count - 1
            WriteItem(_ganttRows(i))
        Next
    End Sub

End Class
