' Loads the plan-drawing settings stored on an Excel worksheet into the ExcelPlanDraw object given
' to the constructor. ReadAllRef is the entry point: it runs ReadRef first, then the other loaders
' of this partial class in a fixed order. ReadRef fills the shared _planDraw from fixed cells,
' from rows found by VLookup or Match on StringTable keys, and from comma-separated lists. Each
' group of cells is read in its own Try block, so a bad value stops only that group at the failing
' cell while later groups still load.
Imports ResourceStrings3

Partial Public Class ExcelPlanFileWriter2

    ''' <summary>
    ''' Every setting read by this class is written into this object, and the worksheet and Excel
    ''' application are reached through it as well.
    ''' </summary>
    Private _planDraw As ExcelPlanDraw
    Public Sub New(ByVal excelplan As ExcelPlanDraw)
        _planDraw = excelplan
    End Sub


    ''' <summary>
    ''' ReadRef runs before the other loaders, so the cell-based settings are already in _planDraw
    ''' when they run.
    ''' </summary>
    Public Sub ReadAllRef()
        ReadRef()
        ReadPreSufTimeText()
        ReadTimeItemLayouts()
        LoadAoaPlanStyles()
        LoadTimeItemLayouts()
        LoadCalendarSettings()
        LoadLegendText()
    End Sub
#Region "预定义的旧的设置项处理"
#Region "获取预定义的单元格引用位置"
    Public Sub ReadRef()
        Dim temp As String
        Dim arrtemp() As String
        Dim startcol As Integer
        Dim i As Integer
        Dim dayofweekstoshow() As Integer = {}
        Dim dayofweekstohide() As Integer = {}

        Try
            ' RowColToExcelRange takes a row then a column, so this reads row 2, column 3. Values
            ' go into the fields without checks, and a cell that cannot be converted throws into
            ' the Catch.
            _planDraw.startganttcolnum = _planDraw.InteropSheet.Range(RowColToExcelRange(2, 3)).Value
            ' With False, VLookup needs an exact match on the key and returns column 6 of the
            ' matching row in the named range.
            _planDraw.PeriodCol = _planDraw.ExcelApp.WorksheetFunction.VLookup(StringTable.Get(752), _planDraw.InteropSheet.Range(StringTable.Get(772)), 6, False)
            _planDraw._caculatestyle = _planDraw.InteropSheet.Range(RowColToExcelRange(1, 3)).Value
            _planDraw.useSelectCalendar = _planDraw.InteropSheet.Range(RowColToExcelRange(1, 5)).Value
            ' The cell's number is cast to DayOfWeek, where 0 is Sunday and 6 is Saturday.
            _planDraw.DateScaler.StartOfWeek = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(1, 7)).Value, DayOfWeek)
            If CInt(_planDraw.InteropSheet.Range(StringTable.Get(788)).Value) = 1 Then
                _planDraw.DrawLinkLine = True
            Else
                _planDraw.DrawLinkLine = False
            End If
            _planDraw.DateScaler.UnitDrawStyle = _planDraw.InteropSheet.Range(RowColToExcelRange(1, 8)).Value

        Catch ex1 As Exception
        End Try

        Try

            _planDraw.codecolnum = _planDraw.InteropSheet.Range(RowColToExcelRange(2, 9)).Value
            _planDraw.itemcolnum = _planDraw.InteropSheet.Range(RowColToExcelRange(2, 8)).Value
            _planDraw.starttimecol = _planDraw.InteropSheet.Range(RowColToExcelRange(2, 4)).Value
            _planDraw.endtimecol = _planDraw.InteropSheet.Range(RowColToExcelRange(2, 5)).Value
            _planDraw.finishpecentcol = _planDraw.InteropSheet.Range(RowColToExcelRange(2, 7)).Value
        Catch ex2 As Exception
        End Try
        Try
            ' BackGroundScale is set from TimeUnit right after TimeUnit is read, so both hold the
            ' same resolution.
            _planDraw.TimeUnit = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(3, 5)).Value, TimeResolution)
            _planDraw.DateScaler.BackGroundScale = _planDraw.TimeUnit
            _planDraw.PeriodUnit = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(3, 6)).Value, TimeResolution)
            _planDraw.EditTimeUnit = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(3, 7)).Value, TimeResolution)
            _planDraw.ColWidth = _planDraw.InteropSheet.Range(RowColToExcelRange(5, 2)).Value
            _planDraw.GanttDrawingBili = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(4, 3)).Value, Single)
            _planDraw.designatedtimeused = _planDraw.InteropSheet.Range(RowColToExcelRange(3, 4)).Value

        Catch ex3 As Exception
        End Try
        Try
            ' Only a cell equal to 1 turns actual bars on, and any other value turns them off.
            _planDraw.DrawActualBar = CBool(IIf(_planDraw.InteropSheet.Range(RowColToExcelRange(4, 7)).Value = 1, True, False))
            _planDraw.DrawActualBarStyleName = _planDraw.InteropSheet.Range(RowColToExcelRange(4, 8)).Value
        Catch ex3 As Exception
        End Try
        Try
            _planDraw.startganttrownum = _planDraw.InteropSheet.Range(RowColToExcelRange(2, 2)).Value
        Catch ex4 As Exception
            ' If the cell cannot be read or converted, gantt rows are taken to start at row 2.
            _planDraw.startganttrownum = 2
        End Try


        Try
            ' GetStartEndTime runs after the column and row settings above are loaded. Any
            ' exception it throws is ignored here.
            _planDraw.GetStartEndTime()
        Catch ex5 As Exception
        End Try
        Try
            _planDraw.DrawPercent = CBool(IIf(_planDraw.InteropSheet.Range(RowColToExcelRange(1, 4)).Value = 1, True, False))
            _planDraw.DrawLinkLine = CBool(IIf(_planDraw.InteropSheet.Range(RowColToExcelRange(7, 2)).Value = StringTable.Get(796), True, False))
            _planDraw.Linklinestyle.linestyle = _planDraw.InteropSheet.Range(RowColToExcelRange(7, 3)).Value
            _planDraw.Linklinestyle.linewidth = _planDraw.InteropSheet.Range(RowColToExcelRange(7, 4)).Value
            ' The cell holds a KnownColor enum number rather than a color name.
            _planDraw.Linklinestyle.linecolor = System.Drawing.Color.FromKnownColor(_planDraw.InteropSheet.Range(RowColToExcelRange(7, 5)).Value)
        Catch ex6 As Exception
        End Try
        Try
            ' A Match type of 0 finds the exact key, and the position it returns is used directly
            ' as the row for the day and hour flags.
            Dim dayrownum As Integer = _planDraw.ExcelApp.WorksheetFunction.Match(StringTable.Get(802), _planDraw.InteropSheet.Range(StringTable.Get(826)), 0)

            ' Columns 2 to 8 map to day indices 0 to 6, so column 2 gives index 0. A cell
            ' matching StringTable 796 shows that day and any other value hides it, an empty
            ' cell too.
            For i = 1 To 7
                If Convert.ToString(_planDraw.InteropSheet.Range(RowColToExcelRange(dayrownum, i + 1)).Value) = StringTable.Get(796) Then
                    ' ReDim Preserve grows the array by one slot while keeping its entries, and
                    ' the new last slot takes the index.
                    ReDim Preserve dayofweekstoshow(dayofweekstoshow.Count)
                    dayofweekstoshow(dayofweekstoshow.Count - 1) = i - 1
                Else
                    ReDim Preserve dayofweekstohide(dayofweekstohide.Count)
                    dayofweekstohide(dayofweekstohide.Count - 1) = i - 1
                End If
            Next
            If dayofweekstoshow.Count > 0 Then _planDraw.DateScaler.ShowDays(dayofweekstoshow)
            If dayofweekstohide.Count > 0 Then _planDraw.DateScaler.HideDays(dayofweekstohide)

            dayofweekstoshow = {}
            dayofweekstohide = {}

            For i = 1 To 24
                ' Hour flags sit in columns 9 to 32 of the same row. For example, i = 1 reads
                ' column 9 and gives hour index 0, and i = 24 reads column 32 and gives hour index
                ' 23.
                If Convert.ToString(_planDraw.InteropSheet.Range(RowColToExcelRange(dayrownum, i + 8)).Value) = StringTable.Get(796) Then
                    ReDim Preserve dayofweekstoshow(dayofweekstoshow.Count)
                    dayofweekstoshow(dayofweekstoshow.Count - 1) = i - 1
                Else
                    ReDim Preserve dayofweekstohide(dayofweekstohide.Count)
                    dayofweekstohide(dayofweekstohide.Count - 1) = i - 1
                End If
            Next
            If dayofweekstoshow.Count > 0 Then _planDraw.DateScaler.ShowHours(dayofweekstoshow)
            If dayofweekstohide.Count > 0 Then _planDraw.DateScaler.HideHours(dayofweekstohide)

        Catch ex7 As Exception
        End Try

        Try
            startcol = _planDraw.ExcelApp.WorksheetFunction.Match(StringTable.Get(836), _planDraw.InteropSheet.Range(StringTable.Get(826)), 0)
            If _planDraw.InteropSheet.Range(RowColToExcelRange(startcol, 2)).Value = StringTable.Get(796) Then
                _planDraw.DateScaler.IsDrawBackcolor = True
            Else
                _planDraw.DateScaler.IsDrawBackcolor = False
            End If
            Try
                ' If the cell is empty or not text, the exception is caught here, BackColor keeps
                ' its old value, and the day loop below still runs.
                _planDraw.DateScaler.BackColor = System.Drawing.Color.FromName(_planDraw.InteropSheet.Range(RowColToExcelRange(startcol, 3)).Value)
            Catch ex As Exception
            End Try
            For i = 1 To 7
                If Convert.ToString(_planDraw.InteropSheet.Range(RowColToExcelRange(startcol, i + 3)).Value) = StringTable.Get(796) Then
                    ' Each of the seven default-indexer slots 0 to 6 on _planDraw is set to True
                    ' or False, one per day column.
                    _planDraw(i - 1) = True
                    Try
                        ' A day's color name is seven columns to the right of its flag. For
                        ' example, i = 1 reads the flag in column 4 and the color in column 11.
                        _planDraw.Scalerdaycolor(i - 1) = Color.FromName(CType(CType(_planDraw.InteropSheet.Cells(startcol, i + 3 + 7), Microsoft.Office.Interop.Excel.Range).Value, String))
                    Catch ex As Exception
                    End Try
                Else
                    _planDraw(i - 1) = False
                End If
            Next
        Catch ex As Exception

        End Try

        Try
            ' Column 2 of the looked-up row holds a comma list, so "1,3,5" becomes outwordcol =
            ' {1, 3, 5}. If an entry is not a number, CInt throws after the array has been
            ' resized, and the slots before it stay filled.
            temp = _planDraw.ExcelApp.WorksheetFunction.VLookup(StringTable.Get(870), _planDraw.InteropSheet.Range(StringTable.Get(772)), 2, False)
            arrtemp = temp.Split(",")
            Array.Resize(_planDraw.outwordcol, arrtemp.Length)
            For i = 0 To arrtemp.Length - 1
                _planDraw.outwordcol(i) = CInt(arrtemp(i))
            Next
            ' The same row's column 3 fills outcadcol the same way. It is skipped whenever the
            ' outwordcol list fails.
            temp = _planDraw.ExcelApp.WorksheetFunction.VLookup(StringTable.Get(870), _planDraw.InteropSheet.Range(StringTable.Get(772)), 3, False)
            arrtemp = temp.Split(",")
            Array.Resize(_planDraw.outcadcol, arrtemp.Length)
            For i = 0 To arrtemp.Length - 1
                _planDraw.outcadcol(i) = CInt(arrtemp(i))
            Next
        Catch

        End Try
    End Sub
#End Region
#End Region
End Class
