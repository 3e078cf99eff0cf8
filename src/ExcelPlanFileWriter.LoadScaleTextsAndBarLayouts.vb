' Reads the plan's display settings from the plan worksheet into the shared _planDraw object
' through Excel worksheet functions. ReadPreSufTimeText fills the DateScaler's prefix and suffix
' texts and show styles. It finds one row by a prefix key and another by a suffix key, then reads
' columns 2 to 8 for year through minute and columns 11 to 13 for the month, week and day show
' styles. LoadTimeItemLayouts rebuilds the TimeItemLayouts collection from the sheet rows between
' two marker rows found with Match. Both methods report failures with MsgBox instead of throwing
' to the caller.
Imports ExcelPlanAddin.ExcelPlanModule
Imports Microsoft.Office.Interop
Imports System.Reflection

Partial Public Class ExcelPlanFileWriter

    ''' <summary>
    ''' 只读取显示方案的时间前后缀文字和显示样式
    ''' </summary>
    Public Sub ReadPreSufTimeText()
        ' All lookups share one Try. WorksheetFunction.VLookup raises an exception when a key is
        ' not found, so the first failure skips every later assignment and the null checks, while
        ' the values already assigned stay in place.
        Try
            ' VLookup with False does an exact match on the first column of the range. Column 2 is
            ' the year, and each later unit moves one column right: quarter 3, month 4, week 5,
            ' day 6, hour 7, minute 8.
            _planDraw.DateScaler.PrefixYear = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(886), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 2, False)
            _planDraw.DateScaler.SuffixYear = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(902), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 2, False)
            _planDraw.DateScaler.PrefixQuarter = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(886), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 3, False)
            _planDraw.DateScaler.SuffixQuarter = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(902), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 3, False)
            _planDraw.DateScaler.PrefixMonth = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(886), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 4, False)
            _planDraw.DateScaler.SuffixMonth = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(902), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 4, False)
            _planDraw.DateScaler.PrefixWeek = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(886), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 5, False)
            _planDraw.DateScaler.SuffixWeek = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(902), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 5, False)
            _planDraw.DateScaler.PrefixDay = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(886), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 6, False)
            _planDraw.DateScaler.SuffixDay = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(902), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 6, False)
            _planDraw.DateScaler.PrefixHour = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(886), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 7, False)
            _planDraw.DateScaler.SuffixHour = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(902), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 7, False)
            _planDraw.DateScaler.PrefixMinute = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(886), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 8, False)
            _planDraw.DateScaler.SuffixMinute = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(902), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 8, False)
            ' The three show styles come only from the suffix-key row, at columns 11, 12 and 13.
            ' Columns 9 and 10 are not read here.
            _planDraw.DateScaler.MonthShowStyle = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(902), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 11, False)
            _planDraw.DateScaler.WeekShowStyle = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(902), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 12, False)
            _planDraw.DateScaler.DayShowStyle = _planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(902), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 13, False)

            ' A blank cell comes back as Nothing, so each prefix and suffix text is set to an
            ' empty string. The three show styles are not normalized this way.
            If _planDraw.DateScaler.PrefixYear Is Nothing Then _planDraw.DateScaler.PrefixYear = ""
            If _planDraw.DateScaler.SuffixYear Is Nothing Then _planDraw.DateScaler.SuffixYear = ""
            If _planDraw.DateScaler.PrefixQuarter Is Nothing Then _planDraw.DateScaler.PrefixQuarter = ""
            If _planDraw.DateScaler.SuffixQuarter Is Nothing Then _planDraw.DateScaler.SuffixQuarter = ""
            If _planDraw.DateScaler.PrefixMonth Is Nothing Then _planDraw.DateScaler.PrefixMonth = ""
            If _planDraw.DateScaler.SuffixMonth Is Nothing Then _planDraw.DateScaler.SuffixMonth = ""
            If _planDraw.DateScaler.PrefixWeek Is Nothing Then _planDraw.DateScaler.PrefixWeek = ""
            If _planDraw.DateScaler.SuffixWeek Is Nothing Then _planDraw.DateScaler.SuffixWeek = ""
            If _planDraw.DateScaler.PrefixDay Is Nothing Then _planDraw.DateScaler.PrefixDay = ""
            If _planDraw.DateScaler.SuffixDay Is Nothing Then _planDraw.DateScaler.SuffixDay = ""
            If _planDraw.DateScaler.PrefixHour Is Nothing Then _planDraw.DateScaler.PrefixHour = ""
            If _planDraw.DateScaler.SuffixHour Is Nothing Then _planDraw.DateScaler.SuffixHour = ""
            If _planDraw.DateScaler.PrefixMinute Is Nothing Then _planDraw.DateScaler.PrefixMinute = ""
            If _planDraw.DateScaler.SuffixMinute Is Nothing Then _planDraw.DateScaler.SuffixMinute = ""

        Catch ex As Exception
            ' The exception detail is dropped and the method returns normally after the message.
            MsgBox(ResourceStrings3.StringTable.Get(918))
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds _planDraw.TimeItemLayouts with one entry per non-empty row, reading columns 2 to 20
    ''' of each row into fields of the new layout.
    ''' </summary>
    Private Sub LoadTimeItemLayouts()
        Dim itemLayout As TimeItemLayout
        ' The collection is cleared first so that a reload does not duplicate entries. If either
        ' Match below fails, the exception leaves this method and the collection stays empty.
        _planDraw.TimeItemLayouts.Clear()
        ' Match with 0 does an exact match and returns a 1-based position in the range, and that
        ' position is used directly as a sheet row. For example, a marker in the fifth cell of a
        ' range starting at row 1 gives row 5.
        Dim layoutFirstRow As Integer = _planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(944), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(826), Missing.Value), 0)
        Dim layoutLastRow As Integer = _planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(974), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(826), Missing.Value), 0)
        ' Both bounds are inclusive, so the marker rows themselves are read if column 2 holds
        ' text.
        For layoutline = layoutFirstRow To layoutLastRow
            '读入第layout行的layout，先检查是否是空的，否则代表已经是列表之后的空行，则不读入
            If _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 2, 0, 0)).Value IsNot Nothing Then
                ' This second test also skips cells whose text is empty, so both null and empty
                ' names are ignored.
                If Not _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 2, 0, 0)).Value = "" Then
                    ' Each row has its own Try, so one bad row shows a message and the loop goes
                    ' on. The entry added on the next line stays in the collection with only the
                    ' fields read before the failure.
                    Try
                        itemLayout = _planDraw.TimeItemLayouts.Add
                        itemLayout._name = _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 2, 0, 0)).Value
                        ' Enum.Parse turns the column 3 text into a TimeItemStyle member, either
                        ' by name or by a numeric string. Any other value throws and is handled
                        ' per row.
                        itemLayout._timeItemStyle = [Enum].Parse(GetType(TimeItemStyle), _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 3, 0, 0)).Value)
                        itemLayout._brushKind = _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 4, 0, 0)).Value
                        itemLayout._FixedHeight = _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 5, 0, 0)).Value
                        ' Colors are taken from the cell's fill color, not its value, and are
                        ' converted by ExcelColor2Color. The same holds for columns 7, 8, 11 and
                        ' 12.
                        itemLayout._color = ExcelColor2Color(_planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 6, 0, 0)).Interior.Color)
                        itemLayout._frameColor = ExcelColor2Color(_planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 7, 0, 0)).Interior.Color)
                        itemLayout._gradientColor = ExcelColor2Color(_planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 8, 0, 0)).Interior.Color)
                        itemLayout._hatchStyle = _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 9, 0, 0)).Value
                        ' A flag is True only when the cell converts to 1. A blank cell converts
                        ' to 0 and gives False, while non-numeric text makes CInt throw.
                        itemLayout._shadow = IIf(CInt(_planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 10, 0, 0)).Value) = 1, True, False)
                        itemLayout._shadowColor = ExcelColor2Color(_planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 11, 0, 0)).Interior.Color)
                        itemLayout._PercentColor = ExcelColor2Color(_planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 12, 0, 0)).Interior.Color)
                        itemLayout._IsDrawPercent = IIf(CInt(_planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 13, 0, 0)).Value) = 1, True, False)
                        itemLayout._PercentWidth = _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 14, 0, 0)).Value
                        itemLayout._FixedHeightUse = IIf(CInt(_planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 15, 0, 0)).Value) = 1, True, False)
                        itemLayout._FixedHeight = _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 16, 0, 0)).Value
                        'imageindex
                        itemLayout.WhichImageUse = _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 17, 0, 0)).Value
                        ' Column 17 selects which image to use and column 18 holds the image
                        ' layout, both assigned as the cell values.
                        itemLayout.ImageLayout = _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 18, 0, 0)).Value
                        ' Column 19 is decoded only when present. Otherwise _imageIndex keeps
                        ' whatever value Add gave the new layout.
                        If _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 19, 0, 0)).Value IsNot Nothing Then
                            itemLayout._imageIndex = FromBase64String(_planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 19, 0, 0)).Value)
                        End If
                        ' Column 20 holds the style detail text, and a blank cell becomes an empty
                        ' string.
                        itemLayout._timeItemStyleDetail = _planDraw.InteropSheet.Range(RowColToExcelRange(layoutline, 20, 0, 0)).Value
                        If itemLayout._timeItemStyleDetail Is Nothing Then itemLayout._timeItemStyleDetail = ""
                    Catch ex As Exception
                        ' The message combines the layout name read so far with the exception
                        ' text, and the loop then moves to the next row.
                        MsgBox(itemLayout._name & ResourceStrings3.StringTable.Get(1012) & ex.Message)
                    End Try
                End If
            End If
        Next
    End Sub
End Class
