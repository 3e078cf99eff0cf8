' Draws a month-by-month calendar onto the calendar worksheet between _startTime and _endTime,
' using DrawMonth for each month and stacking the months 16 rows apart. Before drawing, it removes
' the sheet's horizontal page breaks and matching shapes, then clears the target block. It also
' puts year and month drop-down lists on two header cells. Page breaks and fit-to-width print
' settings are applied as the months are laid out. Excel screen updating, events and alerts are
' switched off for the work and restored at the end.
Imports Microsoft.VisualBasic
Imports System.Reflection

Partial Public Class ExcelPlanDraw

    Public Sub DrawCalendar()
        ' Screen updating, events and alerts are turned off here and switched back on at the end
        ' of the method.
        ExcelApp.ScreenUpdating = False
        ExcelApp.EnableEvents = False
        ExcelApp.DisplayAlerts = False

        ' Counts the months drawn when CalendarStyle is non-zero; it drives the page-break spacing
        ' and the three-month cap.
        Dim cc As Integer = 0
        Dim i As Integer
        If CalendarworkSheet Is Nothing Then
            MsgBox("暂时无法绘制日历，因为工作表未创建！")
        Else
            ' With no gantt rows yet, everything is recalculated before drawing.
            If _ganttRows.Count = 0 Then
                ReCaculateAll()
            End If

            Try
                ' Deletes from the last index down so the remaining breaks keep valid indexes; a
                ' break that fails to delete is skipped.
                For j As Integer = CalendarworkSheet.HPageBreaks.Count To 1 Step -1
                    Try
                        CalendarworkSheet.HPageBreaks.Item(j).Delete()
                    Catch exBreak As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try

            Try
                ' Walks backwards for the same reason, deleting only shapes whose name equals the
                ' resource string.
                For j As Integer = CalendarworkSheet.Shapes.Count To 1 Step -1
                    Dim shp As Microsoft.Office.Interop.Excel.Shape = CalendarworkSheet.Shapes.Item(j)
                    If shp.Name = ResourceStrings3.StringTable.Get(1992) Then
                        shp.Delete()
                    End If
                Next

                ' Sets the seven columns starting at CalendarStartcol to CalendarDayWidth.
                For i = CalendarStartcol To CalendarStartcol + 6
                    CalendarworkSheet.Range(GetColName(i) & ResourceStrings3.StringTable.Get(796), Missing.Value).ColumnWidth = CalendarDayWidth
                Next i

                ' Drawing always starts on day 1 of the start month.
                Dim sd As New DateTime(_startTime.Year, _startTime.Month, 1)
                Dim lo_row As Integer = CalendarStartrow
                Dim lo_column As Integer = CalendarStartcol
                ' The cleared block is 16 rows per month; for Jan to Mar of one year that is (0*12
                ' + 3)*16 = 48 rows below the start row.
                CalendarworkSheet.Range(RowColToExcelRange(lo_row, lo_column, lo_row + ((_endTime.Year - _startTime.Year) * 12 + (_endTime.Month - _startTime.Month + 1)) * 16, lo_column + 6)).UnMerge()
                CalendarworkSheet.Range(RowColToExcelRange(lo_row, lo_column, lo_row + ((_endTime.Year - _startTime.Year) * 12 + (_endTime.Month - _startTime.Month + 1)) * 16, lo_column + 6)).Clear()

                Dim strYears As String = ""
                Dim strMonth As String = ResourceStrings3.StringTable.Get(2542)
                Try
                    For i = _startTime.Year To _endTime.Year
                        ' Appends each year followed by a resource separator string.
                        strYears = strYears & i.ToString & ResourceStrings3.StringTable.Get(1614)
                    Next
                    If strYears <> "" Then
                        ' Drops the last character of the joined list.
                        strYears = Left(strYears, Len(strYears) - 1)
                    End If
                    With CalendarworkSheet.Range(RowColToExcelRange(CalendarStartrow, CalendarStartcol + 3, 0, 0), Missing.Value).Validation
                        .Delete()
                        ' A stop-style list validation, so only values from strYears can be
                        ' entered in this cell.
                        .Add(Microsoft.Office.Interop.Excel.XlDVType.xlValidateList, Microsoft.Office.Interop.Excel.XlDVAlertStyle.xlValidAlertStop, _
                            Microsoft.Office.Interop.Excel.XlFormatConditionOperator.xlBetween, strYears)
                        .IgnoreBlank = True
                        .InCellDropdown = True
                        .ShowInput = True
                        .ShowError = True
                    End With
                    With CalendarworkSheet.Range(RowColToExcelRange(CalendarStartrow, CalendarStartcol + 4, 0, 0), Missing.Value).Validation
                        .Delete()
                        .Add(Microsoft.Office.Interop.Excel.XlDVType.xlValidateList, Microsoft.Office.Interop.Excel.XlDVAlertStyle.xlValidAlertStop, _
                            Microsoft.Office.Interop.Excel.XlFormatConditionOperator.xlBetween, strMonth)
                        .IgnoreBlank = True
                        .InCellDropdown = True
                        .ShowInput = True
                        .ShowError = True
                    End With

                Catch ex As Exception
                    MsgBox(ex.Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "初始化单元格的数据有效性时遇到问题。")
                End Try

                ' The loop runs through the last day of the end month, and sd is always a
                ' first-of-month date, so the end month is included.
                Do While sd <= New DateTime(_endTime.Year, _endTime.Month, DateTime.DaysInMonth(_endTime.Year, _endTime.Month))
                    DrawMonth(sd, lo_row, lo_column)
                    ' When CalendarStyle is 0, only the first month is drawn.
                    If CalendarStyle <> 0 Then '每月一张日历
                        cc = cc + 1
                        ' With Calendar_print_howcalendar = 2, breaks go in after months 2, 4,
                        ' ..., at CalendarStartrow + 32, + 64 and so on.
                        If cc Mod Calendar_print_howcalendar = 0 Then
                            CalendarworkSheet.HPageBreaks.Add(CalendarworkSheet.Range(RowColToExcelRange(CalendarStartrow + cc * 16, CalendarStartcol + 6, 0, 0), Missing.Value))
                        End If
                        lo_row = lo_row + 16
                        sd = sd.AddMonths(1)
                        ' When licright is 0, drawing stops after the third month.
                        If (licright = 0 And cc >= 3) Then
                            MsgBox("为了良好体验，请购买本软件!", MsgBoxStyle.OkOnly, "只能显示3个月!")
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If

                Loop
            Catch ex As Exception
                MsgBox(ex.Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "绘制日历时遇到错误!")
            End Try

            Try
                If Calendar_print_onepagewidth Then
                    ' Zoom must be off for the FitToPages settings to apply; a false
                    ' FitToPagesTall lets the height run over as many pages as needed.
                    CalendarworkSheet.PageSetup.Zoom = False
                    CalendarworkSheet.PageSetup.FitToPagesWide = 1
                    CalendarworkSheet.PageSetup.FitToPagesTall = False
                Else
                    CalendarworkSheet.PageSetup.FitToPagesWide = False
                End If
            Catch ex As Exception
                MsgBox(ex.Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "页面设置单打印宽度为一页遇到错误!")
            End Try
        End If

        ExcelApp.ScreenUpdating = True
        ExcelApp.EnableEvents = True
        ExcelApp.DisplayAlerts = True
    End Sub

End Class
