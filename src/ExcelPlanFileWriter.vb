' Reads plan settings from fixed cells and labelled rows of the sheet held by an ExcelPlanDraw,
' and writes them into that object's fields and its DateScaler. ReadAllRef runs ReadRef first and
' then the other loaders in a fixed order. ReadRef splits its reads into separate Try blocks with
' empty handlers. When a read fails, the rest of that group is skipped, the affected fields keep
' their earlier values, and later groups still run.
Imports System.Drawing.Drawing2D
Imports ExcelPlanAddin.ExcelPlanDraw

Imports Microsoft.Office.Interop.Excel
Partial Public Class ExcelPlanFileWriter

    ''' <summary>
    ''' The plan object whose sheet is read and whose fields receive every value. It is set once, by
    ''' the constructor.
    ''' </summary>
    Private _planDraw As ExcelPlanDraw


    Public Sub New(ByVal excelplan As ExcelPlanDraw)
        _planDraw = excelplan
    End Sub

    ''' <summary>
    ''' Runs ReadRef before the other loaders, so the basic references, columns and time units are
    ''' set before anything else is loaded.
    ''' </summary>
    Public Sub ReadAllRef()
        ReadRef()
        ReadPreSufTimeText()
        LoadTimeItemLayouts()
        LoadPlanStylesFromSheet()
        LoadTimeItemTextLayouts()
        LoadCalendarSettings()
        LoadLegend()

    End Sub

#Region "ReadRef"
    Public Sub ReadRef()
        Dim startrow As Integer
        Dim myarr() As String
        Try

            ' Sheet values are assigned straight to the fields. A cell that cannot convert to a
            ' field's type raises an error and ends this group.
            _planDraw.startganttcolnum = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 3)).Value
            ' The planned-duration column comes from a VLookup of its label over E3:P3, returning
            ' the sixth column of that range.
            _planDraw.PeriodCol = _planDraw.ExcelApp.WorksheetFunction.VLookup("计划工期", _planDraw.InteropSheet.Range("E3:P3"), 6, False)
            _planDraw._caculatestyle = CType(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 3)).Value, Integer)

            _planDraw.useSelectCalendar = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 5)).Value
            _planDraw.DateScaler.StartOfWeek = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 7)).Value

            ' DrawLinkLine is true only when F39 converts to exactly 1.
            If CType(_planDraw.InteropSheet.Range("F39").Value, Integer) = 1 Then
                _planDraw.DrawLinkLine = True
            Else
                _planDraw.DrawLinkLine = False
            End If
            _planDraw.DateScaler.UnitDrawStyle = CType(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 8)).Value, Integer)
        Catch ex As Exception

        End Try

        Try

            _planDraw.codecolnum = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 9)).Value
            _planDraw.itemcolnum = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 8)).Value
            _planDraw.starttimecol = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 4)).Value
            _planDraw.endtimecol = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 5)).Value
            'finishpecentcol
            _planDraw.finishpecentcol = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 7)).Value
        Catch ex As Exception

        End Try

        Try
            ' Cell numbers are cast to TimeResolution. The background scale of DateScaler always
            ' follows the main TimeUnit read here.
            _planDraw.TimeUnit = CType(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 5)).Value, ExcelPlanModule.TimeResolution)
            _planDraw.DateScaler.BackGroundScale = _planDraw.TimeUnit
            _planDraw.PeriodUnit = CType(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 6)).Value, ExcelPlanModule.TimeResolution)


            _planDraw.EditTimeUnit = CType(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 7)).Value, ExcelPlanModule.TimeResolution)
            _planDraw.ColWidth = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(5, 2)).Value
            _planDraw.GanttDrawingBili = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(4, 3)).Value

            _planDraw.designatedtimeused = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 4)).Value

        Catch ex As Exception

        End Try

        Try
            ' This is true only when the cell equals 1. Any other value, or an empty cell, gives
            ' False.
            _planDraw.DrawActualBar = IIf(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(4, 7)).Value = 1, True, False)
            _planDraw.DrawActualBarStyleName = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(4, 8)).Value

        Catch ex As Exception

        End Try

        Try
            ' If this cell cannot be read or converted, the first Gantt row defaults to 2.
            _planDraw.startganttrownum = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 2)).Value
        Catch ex As Exception
            _planDraw.startganttrownum = 2
        End Try

        Try
            ' This is called after the column and time-unit fields above have been read. Any error
            ' it raises is ignored.
            _planDraw.GetStartEndTime()

        Catch ex As Exception

        End Try
        Try
            _planDraw.DrawPercent = IIf(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 4)).Value = 1, True, False)
            ' When this line is reached, it replaces the DrawLinkLine value taken from F39
            ' earlier.
            _planDraw.DrawLinkLine = IIf(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(7, 2)).Value = "连接时间", True, False)
            ' The line style, width and colour are stored as numbers and cast to DashStyle,
            ' Integer and KnownColor.
            _planDraw.Linklinestyle.linestyle = CType(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(7, 3)).Value, DashStyle)
            _planDraw.Linklinestyle.linewidth = CType(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(7, 4)).Value, Integer)
            _planDraw.Linklinestyle.linecolor = Color.FromKnownColor(CType(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(7, 5)).Value, KnownColor))


        Catch ex As Exception

        End Try

        ' Both arrays start empty, so Count is 0 and each ReDim Preserve below grows them by
        ' exactly one slot.
        Dim offdayc() As Integer = {}
        Dim ondayc() As Integer = {}

        Dim i As Integer

        ' Cells equal to the marker go to ShowDays or ShowHours, and every other cell goes to
        ' HideDays or HideHours. An empty cell reads as an empty string, so it counts as not
        ' equal to the marker.
        Try

            ' Match with 0 finds an exact match and returns a 1-based position within D3:D100.
            ' Adding 2 turns that position into a sheet row: a label in D10 gives position 8, so
            ' startrow is 10. If the label is missing, Match throws and this whole block is
            ' skipped.
            startrow = _planDraw.ExcelApp.WorksheetFunction.Match("配置方式", _planDraw.InteropSheet.Range("D3:D100"), 0) + 2
            For i = 1 To 7
                If Convert.ToString(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(startrow, i + 1)).Value) = "连接时间" Then
                    ReDim Preserve offdayc(offdayc.Count)
                    ' Day indices are zero-based, from 0 to 6, because i runs from 1 to 7.
                    offdayc(offdayc.Count - 1) = i - 1
                Else
                    ReDim Preserve ondayc(ondayc.Count)
                    ondayc(ondayc.Count - 1) = i - 1
                End If
            Next
            ' The DateScaler methods are called only for non-empty lists.
            If offdayc.Count > 0 Then _planDraw.DateScaler.ShowDays(offdayc)
            If ondayc.Count > 0 Then _planDraw.DateScaler.HideDays(ondayc)
            ' Both arrays are cleared so that day indices do not mix into the hour lists. The hour
            ' loop then yields indices from 0 to 23.
            offdayc = {} : ondayc = {}
            For i = 1 To 24
                If Convert.ToString(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(startrow, i + 8)).Value) = "连接时间" Then
                    ReDim Preserve offdayc(offdayc.Count)
                    offdayc(offdayc.Count - 1) = i - 1
                Else
                    ReDim Preserve ondayc(ondayc.Count)
                    ondayc(ondayc.Count - 1) = i - 1
                End If
            Next
            If offdayc.Count > 0 Then _planDraw.DateScaler.ShowHours(offdayc)
            If ondayc.Count > 0 Then _planDraw.DateScaler.HideHours(ondayc)

        Catch ex As Exception
        End Try

        Try
            startrow = _planDraw.ExcelApp.WorksheetFunction.Match("背景设置", _planDraw.InteropSheet.Range("D3:D100"), 0) + 2
            If _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(startrow, 2)).Value = "连接时间" Then
                _planDraw.DateScaler.IsDrawBackcolor = True
            Else
                _planDraw.DateScaler.IsDrawBackcolor = False
            End If

            Try
                ' A bad background colour value is caught here, so the day loop still runs.
                _planDraw.DateScaler.BackColor = Color.FromName(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(startrow, 3)).Value)
            Catch ex As Exception
            End Try
            For i = 1 To 7
                If Convert.ToString(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(startrow, i + 3)).Value) = "连接时间" Then
                    ' The default indexed property of the plan object is set per day, using
                    ' indices 0 to 6.
                    _planDraw(i - 1) = True
                    Try
                        ' Each day's colour sits seven columns to the right of its flag cell. Its
                        ' own Try means one bad colour does not stop the remaining days.
                        _planDraw.Scalerdaycolor(i - 1) = Color.FromName(CType(CType(_planDraw.InteropSheet.Cells(startrow, i + 3 + 7), Range).Value, String))
                    Catch ex As Exception
                    End Try
                Else
                    _planDraw(i - 1) = False

                End If
            Next
        Catch ex As Exception
        End Try

        Try
            ' The cell holds comma-separated column numbers, so "1,3,5" becomes outwordcol
            ' {1,3,5}. A piece that is not numeric throws, which leaves the array sized but only
            ' partly filled.
            myarr = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup("导出至Word表头", _planDraw.InteropSheet.Range("E3:P3"), 2, False), String).Split(","c)
            Array.Resize(_planDraw.outwordcol, myarr.Length)
            For i = 0 To myarr.Length - 1
                _planDraw.outwordcol(i) = CType(myarr(i), Integer)
            Next

            ' The same label is used here, but column 3 supplies the list for outcadcol.
            myarr = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup("导出至Word表头", _planDraw.InteropSheet.Range("E3:P3"), 3, False), String).Split(","c)
            Array.Resize(_planDraw.outcadcol, myarr.Length)
            For i = 0 To myarr.Length - 1
                _planDraw.outcadcol(i) = CType(myarr(i), Integer)
            Next

        Catch

        End Try
    End Sub
#End Region

End Class
