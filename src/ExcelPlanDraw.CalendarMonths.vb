' Draws one month of a calendar view onto CalendarworkSheet and redraws it when the user edits the
' year or month cell. DrawMonth lays out a fixed block starting at (row, col). The block holds a
' title/year/month header row, a spacer row, a weekday header row, six pairs of day-number and bar
' rows across seven columns, and a trailing spacer row. It then scans the top-level entries of
' _ganttRows week by week, clips each one to the week, and draws them as stacked shapes placed by
' hours within the day columns. CalendarSheetChange reads the edited year and month, deletes the
' earlier bar shapes in the block, and calls DrawMonth for the new month.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core


Partial Public Class ExcelPlanDraw

#Region " 其他视图变量 "

#End Region

#Region " 日历视图开始 "

    ''' <summary>
    ''' Columns col to col+6 hold the seven days of a week, and rows row to row+15 hold the whole
    ''' month block. Only the header part is inside the Try. A failure there is shown in a message
    ''' box, and drawing still continues with the weekday, day and bar rows.
    ''' </summary>
    Private Sub DrawMonth(ByVal monthDate As DateTime, ByVal row As Integer, ByVal col As Integer)

        Try
            CalendarworkSheet.Range(RowColToExcelRange(row, col, 0, 0)).Value = CalendarName
            CalendarworkSheet.Range(RowColToExcelRange(row, col, 0, 0)).RowHeight = CalendarName_Height
            Font2ExcelFont(CalendarworkSheet.Range(RowColToExcelRange(row, col, 0, 0)).Font, Calendarname_font)
            CalendarworkSheet.Range(RowColToExcelRange(row, col, 0, 0)).Font.Color = RGB(Calendarname_fontcolor.R, Calendarname_fontcolor.G, Calendarname_fontcolor.B)
            CalendarworkSheet.Range(RowColToExcelRange(row, col, 0, 0)).Interior.Color = RGB(Calendarname_backcolor.R, Calendarname_backcolor.G, Calendarname_backcolor.B)

            ' Year goes at col+3 and month at col+4 on the header row; CalendarSheetChange watches
            ' exactly these two cells to trigger a redraw. The "0000" and "00" formats pad the
            ' display, so month 3 shows as 03.
            CalendarworkSheet.Range(RowColToExcelRange(row, col + 3, 0, 0)).Value = monthDate.Year.ToString
            CalendarworkSheet.Range(RowColToExcelRange(row, col + 3, 0, 0)).NumberFormatLocal = "0000"
            CalendarworkSheet.Range(RowColToExcelRange(row, col + 4, 0, 0)).Value = monthDate.Month.ToString
            CalendarworkSheet.Range(RowColToExcelRange(row, col + 4, 0, 0)).NumberFormatLocal = "00"
            Font2ExcelFont(CalendarworkSheet.Range(RowColToExcelRange(row, col + 3, row, col + 4)).Font, CalendarYearMonth_font)
            CalendarworkSheet.Range(RowColToExcelRange(row, col + 3, 0, 0)).Font.Color = RGB(CalendarYearMonth_fontcolor.R, CalendarYearMonth_fontcolor.G, CalendarYearMonth_fontcolor.B)
            CalendarworkSheet.Range(RowColToExcelRange(row, col + 3, 0, 0)).Interior.Color = RGB(CalendarYearMonth_backcolor.R, CalendarYearMonth_backcolor.G, CalendarYearMonth_backcolor.B)
            CalendarworkSheet.Range(RowColToExcelRange(row, col + 4, 0, 0)).Font.Color = RGB(CalendarYearMonth_fontcolor.R, CalendarYearMonth_fontcolor.G, CalendarYearMonth_fontcolor.B)
            CalendarworkSheet.Range(RowColToExcelRange(row, col + 4, 0, 0)).Interior.Color = RGB(CalendarYearMonth_backcolor.R, CalendarYearMonth_backcolor.G, CalendarYearMonth_backcolor.B)

            ' Row+1 is a spacer between the header and the weekday row.
            CalendarworkSheet.Range(RowColToExcelRange(row + 1, col, 0, 0)).RowHeight = CalendarBlank_Height

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MSGCAPTION)
        End Try

        Dim week_c As String = "", tmp_dayofweek As Integer, tmp_current As String
        ' Weekday headers start from _dateScaler.StartOfWeek and wrap from 6 back to 0, so with
        ' StartOfWeek 1 the row reads Mon. through Sat., then Sun. The integer is parsed to
        ' DayOfWeek and used as an array index, which matches both arrays because they list Sunday
        ' first.
        tmp_dayofweek = _dateScaler.StartOfWeek
        ' Chinese names are used only when the installed UI culture is exactly zh-CN; any other
        ' culture gets the English abbreviations.
        tmp_current = System.Globalization.CultureInfo.InstalledUICulture.Name
        Dim cn As String() = {"星期日", "星期一", "星期二", "星期三", "星期四", "星期五", "星期六"}
        Dim en As String() = {"Sun.", "Mon.", "Tues.", "Wed.", "Thurs.", "Fri.", "Sat."}
        Dim tmpj As Integer = 0
        For tmpj = 0 To 6
            If tmp_current = "zh-CN" Then
                week_c = cn(System.Enum.Parse(GetType(System.DayOfWeek), tmp_dayofweek))  '获取中文星期,效率不是太高
            Else
                week_c = en(System.Enum.Parse(GetType(System.DayOfWeek), tmp_dayofweek))  '获取英文星期,效率不是太高
            End If

            CalendarworkSheet.Range(RowColToExcelRange(row + 2, col + tmpj, 0, 0)).Value = week_c
            tmp_dayofweek = tmp_dayofweek + 1
            If tmp_dayofweek > 6 Then
                tmp_dayofweek = 0
            End If
        Next
        Font2ExcelFont(CalendarworkSheet.Range(RowColToExcelRange(row + 2, col, row + 2, col + 6)).Font, Calendarweek_font)
        CalendarworkSheet.Range(RowColToExcelRange(row + 2, col, row + 2, col + 6)).Font.Color = RGB(Calendarweek_fontcolor.R, Calendarweek_fontcolor.G, Calendarweek_fontcolor.B)
        CalendarworkSheet.Range(RowColToExcelRange(row + 2, col, row + 2, col + 6)).Interior.Color = RGB(Calendarweek_color.R, Calendarweek_color.G, Calendarweek_color.B)
        CalendarworkSheet.Range(RowColToExcelRange(row + 2, col, row + 2, col + 6)).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
        CalendarworkSheet.Range(RowColToExcelRange(row + 2, col, row + 2, col + 6)).VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter


        ' Normalizing to the first of the month lets DayOfWeek below give the weekday of day 1.
        monthDate = New DateTime(monthDate.Year, monthDate.Month, 1)
        Dim xn, yn As Integer
        xn = row + 3
        yn = col
        Dim tmpi As Integer = 0
        ' Day-number rows are every other row from row+3 (row+3, +5, ... +13); the bar rows
        ' between them are set up later. Clearing removes the previous month's numbers before
        ' refilling.
        For tmpi = 0 To 5
            CalendarworkSheet.Range(RowColToExcelRange(xn + tmpi * 2, col, 0, 0)).RowHeight = CalendarDay_Height
            CalendarworkSheet.Range(RowColToExcelRange(xn + tmpi * 2, col, xn + tmpi * 2, col + 6)).Clear()        '把日期区清空
            Font2ExcelFont(CalendarworkSheet.Range(RowColToExcelRange(xn + tmpi * 2, col, xn + tmpi * 2, col + 6)).Font, Calendarday_font)
            CalendarworkSheet.Range(RowColToExcelRange(xn + tmpi * 2, col, xn + tmpi * 2, col + 6)).Font.Color = RGB(Calendarday_fontcolor.R, Calendarday_fontcolor.G, Calendarday_fontcolor.B)
            CalendarworkSheet.Range(RowColToExcelRange(xn + tmpi * 2, col, xn + tmpi * 2, col + 6)).Interior.Color = RGB(Calendarday_color.R, Calendarday_color.G, Calendarday_color.B)
            CalendarworkSheet.Range(RowColToExcelRange(xn + tmpi * 2, col, xn + tmpi * 2, col + 6)).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
            CalendarworkSheet.Range(RowColToExcelRange(xn + tmpi * 2, col, xn + tmpi * 2, col + 6)).VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
        Next

        xn = row + 3
        ' This is the offset of day 1 from the week start, kept in 0..6 by adding 7 when negative.
        ' A month starting on Wednesday (3) with StartOfWeek Monday (1) puts day 1 at col+2, while
        ' StartOfWeek Friday (5) gives 3-5+7 = 5, so col+5.
        yn = col + IIf(monthDate.DayOfWeek >= _dateScaler.StartOfWeek, monthDate.DayOfWeek - _dateScaler.StartOfWeek, monthDate.DayOfWeek - _dateScaler.StartOfWeek + 7)  '记录日期在一周中的第几天
        For tmpi = 1 To DateTime.DaysInMonth(monthDate.Year, monthDate.Month)
            CalendarworkSheet.Range(RowColToExcelRange(xn, yn, 0, 0)).Value = tmpi
            yn = yn + 1
            ' After the seventh column the numbering wraps to the next day row, two rows down.
            If yn > col + 6 Then
                xn = xn + 2
                yn = col
            End If
        Next


        ' Bar rows sit directly under each day row, from row+4 to row+14.
        xn = row + 4
        yn = col
        Dim tmpp As Integer = 0
        For tmpi = 0 To 5
            CalendarworkSheet.Range(RowColToExcelRange(xn + tmpi * 2, col, 0, 0)).RowHeight = CalendarBarsHeight
            ' This parses as (Name = "Transparent") = False, so the background is painted only for
            ' a non-transparent color.
            If CalendarBarsBackColor.Name = "Transparent" = False Then   '设置日历背景色
                CalendarworkSheet.Range(RowColToExcelRange(xn + tmpi * 2, col, xn + tmpi * 2, col + 6)).Interior.Color = RGB(CalendarBarsBackColor.R, CalendarBarsBackColor.G, CalendarBarsBackColor.B)
            End If
        Next

        '日历划线计算
        Dim every_height As Single
        Dim RowRecords As New GanttRows
        Dim Chart_Rightdays As Single
        Dim calendar_date_left_c As Single
        Dim calendar_date_top_c As Single
        Dim calendar_date_width_c As Single
        Dim calendar_date_ii As Integer
        Dim zt As Integer
        Dim newprid As TimeItem
        Dim weekItem As TimeItem
        Dim s, e As DateTime
        Dim tmpsh As Microsoft.Office.Interop.Excel.Shape
        Dim tmpstr As TimeItemLayout

        yn = col + IIf(monthDate.DayOfWeek >= _dateScaler.StartOfWeek, monthDate.DayOfWeek - _dateScaler.StartOfWeek, monthDate.DayOfWeek - _dateScaler.StartOfWeek + 7)
        ' s and e bound the first week window, from midnight to 23:59:59. With
        ' Calendar_drawpromonth, s moves back by the offset to the week start and yn becomes col,
        ' so previous-month days in the first row get bars too. Otherwise s is day 1 and e is the
        ' last day of that week row, e.g. offset 2 gives e = day 5, and yn stays at day 1's
        ' column.
        If Calendar_drawpromonth Then  '画上月剩余日期
            s = New DateTime(monthDate.Year, monthDate.Month, 1, 0, 0, 0)
            s = s.AddDays(col - yn)
            e = s.AddDays(6)
            e = New DateTime(e.Year, e.Month, e.Day, 23, 59, 59)
            yn = col
        Else
            s = New DateTime(monthDate.Year, monthDate.Month, 1, 0, 0, 0)
            e = s.AddDays((6 - yn + col))       '计算本周最后一个日期
            e = New DateTime(e.Year, e.Month, e.Day, 23, 59, 59)
        End If
        ' Each pass handles one week row; at most six rows fit the block.
        For tmpp = 0 To 5  '绘制日历色块
            RowRecords.Clear()
            '筛选整周的时间项
            For zt = 0 To _ganttRows.Count - 1
                ' Only items whose TimeItemJibie is 0 are drawn. An item is kept when it overlaps
                ' the window at all, and its copy is clipped to the window, so a multi-week item
                ' becomes one piece per week row.
                If _ganttRows(zt).TimeItemJibie = 0 Then
                    newprid = _ganttRows(zt)
                    If newprid.TimeItemEEndTime > s And newprid.TimeItemEStarTime < e Then '查找整周的
                        weekItem = New TimeItem(RowRecords)
                        weekItem.TimeItemName = newprid.TimeItemName
                        weekItem.TimeItemEStarTime = IIf(s > newprid.TimeItemEStarTime, s, newprid.TimeItemEStarTime)
                        weekItem.TimeItemEEndTime = IIf(e < newprid.TimeItemEEndTime, e, newprid.TimeItemEEndTime)
                        weekItem.TimeItemLayoutName = newprid.TimeItemLayoutName
                        weekItem.TimeItemRowNum = newprid.TimeItemRowNum
                        weekItem.ImageLayout = newprid.ImageLayout
                        RowRecords.Add(weekItem)
                    End If
                End If
            Next

            ' The bar area height is shared equally by the week's items and capped at
            ' CalendarBar_Height. For example, a bar area of 30 with three items gives 10 each
            ' unless the cap is lower.
            every_height = CalendarBarsHeight / RowRecords.Count   '计算长条高度
            If every_height > CalendarBar_Height Then every_height = CalendarBar_Height
            ' This is the width of one day in points, taken from the left edges of the first two
            ' calendar columns; bar positions below are scaled by it.
            Chart_Rightdays = CalendarworkSheet.Range(RowColToExcelRange(row, col + 1, 0, 0)).Left - CalendarworkSheet.Range(RowColToExcelRange(row, col, 0, 0)).Left   '计算每天所占的宽度
            For calendar_date_ii = 0 To RowRecords.Count - 1  '绘画日历长条
                newprid = RowRecords(calendar_date_ii)

                ' The left edge is the column where the window starts plus the item's offset from
                ' s in days times the day width. An item starting 36 hours after s therefore
                ' begins 1.5 columns in. The width is its clipped duration in days times the same
                ' day width.
                calendar_date_left_c = CalendarworkSheet.Range(RowColToExcelRange(1, col + (yn - col), 0, 0)).Left
                calendar_date_left_c = calendar_date_left_c + (newprid.TimeItemEStarTime.Subtract(s).TotalHours / 24 * Chart_Rightdays)
                calendar_date_width_c = (newprid.TimeItemEEndTime.Subtract(newprid.TimeItemEStarTime).TotalHours / 24 * Chart_Rightdays)
                ' Bars stack downward in the order they were collected, each one every_height
                ' below the previous within the bar row.
                calendar_date_top_c = CalendarworkSheet.Range(RowColToExcelRange(xn + tmpp * 2, col, 0, 0)).Top + (every_height * calendar_date_ii)
                tmpstr = _timeItemLayouts.GetFromName(newprid.TimeItemLayoutName)
                ' For image layouts, the picture and its layout come either from the layout
                ' template or from the item itself, depending on WhichImageUse.
                If tmpstr._timeItemStyle = TimeItemStyle.Image Then
                    If tmpstr.WhichImageUse = WhichImage.UseTemplets Then
                        tmpstr.UseImage = tmpstr._imageIndex
                        tmpstr.UseLayout = tmpstr.ImageLayout
                    Else
                        tmpstr.UseImage = GetItemPicture(newprid)
                        tmpstr.UseLayout = newprid.ImageLayout
                    End If
                End If
                ' Height is reduced by 3 when it is larger than 3, leaving a gap between stacked
                ' bars.
                tmpsh = DrawTimeItem(CalendarworkSheet, tmpstr, calendar_date_left_c, calendar_date_top_c, calendar_date_width_c, IIf(every_height > 3, every_height - 3, every_height))

                ' Auto shapes carry the name in their own text frame, with zero margins and no
                ' outline. Any other shape type gets a separate text box centered over the bar.
                If tmpsh.Type = MsoShapeType.msoAutoShape Then '按不同形状生成文本
                    tmpsh.TextFrame.Characters.Text = newprid.TimeItemName '赋名称
                    tmpsh.TextFrame.Characters.Font.Size = CalendarBarText_font.Size
                    tmpsh.TextFrame.Characters.Font.Name = CalendarBarText_font.Name
                    tmpsh.TextFrame.Characters.Font.Color = ColorToBgr(CalendarBarText_color)
                    tmpsh.TextFrame.Characters.Font.Italic = CalendarBarText_font.Italic
                    tmpsh.TextFrame.Characters.Font.Bold = CalendarBarText_font.Bold
                    tmpsh.TextFrame.Characters.Font.Strikethrough = CalendarBarText_font.Strikeout
                    tmpsh.TextFrame.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
                    tmpsh.TextFrame.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
                    tmpsh.TextFrame.MarginBottom = 0
                    tmpsh.TextFrame.MarginLeft = 0
                    tmpsh.TextFrame.MarginRight = 0
                    tmpsh.TextFrame.MarginTop = 0
                    tmpsh.Line.Visible = MsoTriState.msoFalse
                Else
                    ' Text box width is estimated from the character count: a 4-character name at
                    ' size 12 gives 4 * ColumnUnitWidth * 2.
                    Dim d As Single = newprid.TimeItemName.Length * ColumnUnitWidth * (CalendarBarText_font.Size / 6)
                    AddTextBox(CalendarworkSheet, calendar_date_left_c + (calendar_date_width_c - d) / 2, calendar_date_top_c, d, IIf(every_height > 3, every_height - 3, every_height), newprid.TimeItemName, CalendarBarText_font, CalendarBarText_color) '其他形状插文本
                End If
            Next

            ' The next window is the following seven days: e moves a week ahead and s becomes
            ' midnight six days before it. The loop stops once a week row would start in another
            ' month.
            e = e.AddDays(7)
            s = e.AddDays(-6)
            s = New DateTime(s.Year, s.Month, s.Day, 0, 0, 0)
            If s.Month <> monthDate.Month Then
                Exit For
            End If

            ' Unless Calendar_drawnextmonth is set, the last week is cut at 23:59:59 on the
            ' month's final day, so next-month items are not drawn into trailing cells.
            If e.Month <> monthDate.Month Then
                If Calendar_drawnextmonth = False Then
                    e = New DateTime(monthDate.Year, monthDate.Month, System.DateTime.DaysInMonth(monthDate.Year, monthDate.Month), 23, 59, 59)
                End If
            End If
            ' From the second week on, every window starts at the first column.
            yn = col
        Next

        ' A double border frames the weekday row through the last bar row across the seven day
        ' columns.
        CalendarworkSheet.Range(RowColToExcelRange(row + 2, col, row + 14, col + 6)).BorderAround(XlLineStyle.xlDouble, XlBorderWeight.xlThin, XlColorIndex.xlColorIndexAutomatic)

        ' Row+15 is the trailing spacer that ends the month block.
        CalendarworkSheet.Range(RowColToExcelRange(row + 15, col, 0, 0)).RowHeight = CalendarBlank_Height

    End Sub
#End Region

    '日历视图改动
    Public Sub CalendarSheetChange(ByVal Target As Microsoft.Office.Interop.Excel.Range)
        ' Events are switched off first so the cell writes made by DrawMonth do not re-enter this
        ' handler. Events and alerts are switched back on after the Try, whose Catch reports
        ' errors, so an error does not leave them off.
        ExcelApp.EnableEvents = False
        ExcelApp.DisplayAlerts = False


        Try
            Dim mo As DateTime
            ' Only the year (CalendarStartcol+3) or month (CalendarStartcol+4) cell on
            ' CalendarStartrow triggers a redraw. Both cell values are read together to form day 1
            ' of the chosen month, and a value that cannot form a date raises an error shown by
            ' the Catch.
            Select Case Target.Column
                Case CalendarStartcol + 3, CalendarStartcol + 4
                    If Target.Row = CalendarStartrow Then       '判断是否改动了年月
                        mo = New DateTime(CalendarworkSheet.Range(RowColToExcelRange(CalendarStartrow, CalendarStartcol + 3, 0, 0)).Value, CalendarworkSheet.Range(RowColToExcelRange(CalendarStartrow, CalendarStartcol + 4, 0, 0)).Value, 1)

                        ' The month is accepted only if its first day lies between _startTime and
                        ' _endTime, so with _startTime on 15 March, March itself is refused. When
                        ' licright is 0, months 90 or more days after _startTime are also refused
                        ' with a message.
                        If mo >= _startTime And (mo <= _endTime) Then     '判断改动月是否在日历视图的竖行上
                            If licright = 0 And mo.Subtract(_startTime).Days >= 90 Then
                                MsgBox("试用版限制，", MsgBoxStyle.OkOnly, "系统消息")
                            Else
                                '先删除重新画日历
                                For j As Integer = CalendarworkSheet.Shapes.Count To 1 Step -1
                                    ' Shapes are walked from the last index down so that deleting
                                    ' one does not shift those not yet visited. Only shapes named
                                    ' calendarday&rect whose top lies strictly between the header
                                    ' row and row+15 are removed before the redraw.
                                    Dim tmpsh As Microsoft.Office.Interop.Excel.Shape = CalendarworkSheet.Shapes.Item(j)
                                    If tmpsh.Top > CalendarworkSheet.Range(RowColToExcelRange(CalendarStartrow, CalendarStartcol + 3, 0, 0)).Top And tmpsh.Top < CalendarworkSheet.Range(RowColToExcelRange(CalendarStartrow + 15, CalendarStartcol + 3, 0, 0)).Top Then
                                        If tmpsh.Name = "calendarday&rect" Then tmpsh.Delete()
                                    End If
                                Next
                                ' DrawMonth clears and refills the day cells itself, so only the
                                ' shapes need removing beforehand.
                                DrawMonth(mo, CalendarStartrow, CalendarStartcol)

                            End If
                        End If

                    End If
            End Select


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MSGCAPTION)
        End Try
        ExcelApp.EnableEvents = True
        ExcelApp.DisplayAlerts = True
    End Sub

End Class
