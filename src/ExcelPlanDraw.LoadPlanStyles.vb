' Fills the drawing styles held in _aoaCode, plus the layout settings and time-scale text layouts,
' from cells of InteropSheet. Most values are looked up by label in the named range "oaStyle".
' Background settings are read instead from the row that Match finds for the same label in column
' A. The work is split into independent Try blocks, so a failure in one block stops only that
' block and the later blocks still run. The first three blocks show a message box on failure. The
' image block stays silent. The text-layout block appends eight entries to AOAClassref and then
' fills them by index, so it relies on AOAClassref being empty beforehand.
Partial Public Class ExcelPlanDraw
    Private Sub LoadPlanStyles()
        ' Holds the row position returned by each Match on column A. Because the searched range
        ' starts at row 1, that position is also the absolute sheet row, which RowColToExcelRange
        ' then combines with a column number.
        Dim setoaotimesheet As Integer
        ' Declared without a value, so it starts as FontStyle.Regular (0) and otherwise keeps the
        ' last value any Select Case assigned.
        Dim TmpfontSte As FontStyle
        Dim TmpfontName As String
        Dim TmpfontSize As Single
        Dim fontSty As Integer
        Try
            ' Match with type 0 needs an exact label in column A. If the label is absent, the call
            ' throws, and the whole first block jumps to its message box without setting any of
            ' its later styles.
            setoaotimesheet = ExcelApp.WorksheetFunction.Match("任务条", InteropSheet.Range("A:A"), 0)
            ' Every VLookup here passes False, so only an exact key match in the first column of
            ' "oaStyle" is accepted. Columns 2 to 9 hold, in order: line width, dash style, line
            ' color name, font name, font size, text color name, font style code and the
            ' write-name flag.
            _aoaCode.AOATimeItemStyles(0).LineWidth = ExcelApp.WorksheetFunction.VLookup("任务条", InteropSheet.Range("oaStyle"), 2, False)
            ' The cell value is cast straight to DashStyle, so the number in the sheet is the
            ' enum's integer value.
            _aoaCode.AOATimeItemStyles(0).LineStyle = CType(ExcelApp.WorksheetFunction.VLookup("任务条", InteropSheet.Range("oaStyle"), 3, False), System.Drawing.Drawing2D.DashStyle)
            _aoaCode.AOATimeItemStyles(0).LineColor = System.Drawing.Color.FromName(ExcelApp.WorksheetFunction.VLookup("任务条", InteropSheet.Range("oaStyle"), 4, False))
            ' The flag is True only when the cell equals 1; any other value, such as 0 or 2, gives
            ' False.
            _aoaCode.ALineWriteName = IIf(ExcelApp.WorksheetFunction.VLookup("任务条", InteropSheet.Range("oaStyle"), 9, False) = 1, True, False)
            _aoaCode.AOATimeItemStyles(0).TextFontColor = System.Drawing.Color.FromName(ExcelApp.WorksheetFunction.VLookup("任务条", InteropSheet.Range("oaStyle"), 7, False))
            fontSty = ExcelApp.WorksheetFunction.VLookup("任务条", InteropSheet.Range("oaStyle"), 8, False)
            ' Codes 0 to 4 each choose exactly one style. Any other code leaves TmpfontSte as it
            ' was, so a code of 7 here keeps Regular, while in later blocks it keeps the style
            ' chosen by the previous item.
            Select Case fontSty
                Case 0
                    TmpfontSte = FontStyle.Regular
                Case 1
                    TmpfontSte = FontStyle.Bold
                Case 2
                    TmpfontSte = FontStyle.Italic
                Case 3
                    TmpfontSte = FontStyle.Underline
                Case 4
                    TmpfontSte = FontStyle.Strikeout
            End Select
            TmpfontName = ExcelApp.WorksheetFunction.VLookup("任务条", InteropSheet.Range("oaStyle"), 5, False)
            TmpfontSize = ExcelApp.WorksheetFunction.VLookup("任务条", InteropSheet.Range("oaStyle"), 6, False)
            ' The font is built only after name, size and style have all been read. A font size of
            ' zero or less makes the Font constructor throw, which ends this block.
            _aoaCode.AOATimeItemStyles(0).TextFont = New Font(TmpfontName, TmpfontSize, TmpfontSte)
            ' Columns 10 to 16 are not read through "oaStyle". They are read from the row found by
            ' Match at the start of this item, so they follow column A's row, not the lookup
            ' range.
            _aoaCode.AOATimeItemStyles(0).IsUseBackGrand = IIf(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 10, 0, 0)).Value = 1, True, False)
            _aoaCode.AOATimeItemStyles(0).BackgrandStyle = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 11, 0, 0)).Value
            _aoaCode.AOATimeItemStyles(0).BackgrandHeight = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 12, 0, 0)).Value
            ' A failed read or conversion of the background color cell is swallowed here, so the
            ' color keeps its previous value and loading continues with the hatch setting.
            Try
                _aoaCode.AOATimeItemStyles(0).BackgrandColor = System.Drawing.Color.FromName(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 13, 0, 0)).Value)
            Catch ex As Exception
            End Try
            _aoaCode.AOATimeItemStyles(0).BackgrandHatch = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 14, 0, 0)).Value
            _aoaCode.AOATimeItemStyles(0).ImageLayout = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 15, 0, 0)).Value
            ' The cell is expected to hold a Base64 text. If decoding it fails, the exception is
            ' swallowed and BackImage keeps its previous value.
            Try
                _aoaCode.AOATimeItemStyles(0).BackImage = FromBase64String(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 16, 0, 0)).Value)
            Catch ex As Exception
            End Try
            ' Style 1 is filled entirely from "oaStyle". It has no Match call and no background
            ' columns, so setoaotimesheet still holds the row of the previous item at this point.
            _aoaCode.AOATimeItemStyles(1).LineWidth = ExcelApp.WorksheetFunction.VLookup("基准任务条", InteropSheet.Range("oaStyle"), 2, False)
            _aoaCode.AOATimeItemStyles(1).LineStyle = CType(ExcelApp.WorksheetFunction.VLookup("基准任务条", InteropSheet.Range("oaStyle"), 3, False), System.Drawing.Drawing2D.DashStyle)
            _aoaCode.AOATimeItemStyles(1).LineColor = System.Drawing.Color.FromName(ExcelApp.WorksheetFunction.VLookup("基准任务条", InteropSheet.Range("oaStyle"), 4, False))
            _aoaCode.DLineWriteName = IIf(ExcelApp.WorksheetFunction.VLookup("基准任务条", InteropSheet.Range("oaStyle"), 9, False) = 1, True, False)
            _aoaCode.AOATimeItemStyles(1).TextFontColor = System.Drawing.Color.FromName(ExcelApp.WorksheetFunction.VLookup("基准任务条", InteropSheet.Range("oaStyle"), 7, False))
            fontSty = ExcelApp.WorksheetFunction.VLookup("基准任务条", InteropSheet.Range("oaStyle"), 8, False)
            Select Case fontSty
                Case 0
                    TmpfontSte = FontStyle.Regular
                Case 1
                    TmpfontSte = FontStyle.Bold
                Case 2
                    TmpfontSte = FontStyle.Italic
                Case 3
                    TmpfontSte = FontStyle.Underline
                Case 4
                    TmpfontSte = FontStyle.Strikeout
            End Select
            TmpfontName = ExcelApp.WorksheetFunction.VLookup("基准任务条", InteropSheet.Range("oaStyle"), 5, False)
            TmpfontSize = ExcelApp.WorksheetFunction.VLookup("基准任务条", InteropSheet.Range("oaStyle"), 6, False)
            _aoaCode.AOATimeItemStyles(1).TextFont = New Font(TmpfontName, TmpfontSize, TmpfontSte)
            ' The row is found again for this label, so that the background columns below are read
            ' from this item's own row.
            setoaotimesheet = ExcelApp.WorksheetFunction.Match("时间刻度", InteropSheet.Range("A:A"), 0)
            _aoaCode.AOATimeItemStyles(2).LineWidth = ExcelApp.WorksheetFunction.VLookup("时间刻度", InteropSheet.Range("oaStyle"), 2, False)
            _aoaCode.AOATimeItemStyles(2).LineStyle = CType(ExcelApp.WorksheetFunction.VLookup("时间刻度", InteropSheet.Range("oaStyle"), 3, False), System.Drawing.Drawing2D.DashStyle)
            ' Only for this item are the line color and text color wrapped in their own Try. A
            ' failed lookup of either leaves that color unchanged instead of aborting the rest of
            ' the block.
            Try
                _aoaCode.AOATimeItemStyles(2).LineColor = System.Drawing.Color.FromName(ExcelApp.WorksheetFunction.VLookup("时间刻度", InteropSheet.Range("oaStyle"), 4, False))
            Catch ex As Exception
            End Try
            _aoaCode.TLineWriteName = IIf(ExcelApp.WorksheetFunction.VLookup("时间刻度", InteropSheet.Range("oaStyle"), 9, False) = 1, True, False)
            Try
                _aoaCode.AOATimeItemStyles(2).TextFontColor = System.Drawing.Color.FromName(ExcelApp.WorksheetFunction.VLookup("时间刻度", InteropSheet.Range("oaStyle"), 7, False))
            Catch ex As Exception
            End Try
            fontSty = ExcelApp.WorksheetFunction.VLookup("时间刻度", InteropSheet.Range("oaStyle"), 8, False)
            Select Case fontSty
                Case 0
                    TmpfontSte = FontStyle.Regular
                Case 1
                    TmpfontSte = FontStyle.Bold
                Case 2
                    TmpfontSte = FontStyle.Italic
                Case 3
                    TmpfontSte = FontStyle.Underline
                Case 4
                    TmpfontSte = FontStyle.Strikeout
            End Select
            TmpfontName = ExcelApp.WorksheetFunction.VLookup("时间刻度", InteropSheet.Range("oaStyle"), 5, False)
            TmpfontSize = ExcelApp.WorksheetFunction.VLookup("时间刻度", InteropSheet.Range("oaStyle"), 6, False)
            _aoaCode.AOATimeItemStyles(2).TextFont = New Font(TmpfontName, TmpfontSize, TmpfontSte)
            _aoaCode.AOATimeItemStyles(2).IsUseBackGrand = IIf(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 10, 0, 0)).Value = 1, True, False)
            _aoaCode.AOATimeItemStyles(2).BackgrandStyle = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 11, 0, 0)).Value
            _aoaCode.AOATimeItemStyles(2).BackgrandHeight = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 12, 0, 0)).Value
            Try
                _aoaCode.AOATimeItemStyles(2).BackgrandColor = System.Drawing.Color.FromName(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 13, 0, 0)).Value)
            Catch ex As Exception
            End Try
            _aoaCode.AOATimeItemStyles(2).BackgrandHatch = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 14, 0, 0)).Value
            _aoaCode.AOATimeItemStyles(2).ImageLayout = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 15, 0, 0)).Value
            Try
                _aoaCode.AOATimeItemStyles(2).BackImage = FromBase64String(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 16, 0, 0)).Value)
            Catch ex As Exception
            End Try
            ' Style 3 follows the same pattern as style 2. It needs its own row in column A for
            ' columns 10 to 16.
            setoaotimesheet = ExcelApp.WorksheetFunction.Match("时间节点", InteropSheet.Range("A:A"), 0)
            _aoaCode.AOATimeItemStyles(3).LineWidth = ExcelApp.WorksheetFunction.VLookup("时间节点", InteropSheet.Range("oaStyle"), 2, False)
            _aoaCode.AOATimeItemStyles(3).LineStyle = CType(ExcelApp.WorksheetFunction.VLookup("时间节点", InteropSheet.Range("oaStyle"), 3, False), System.Drawing.Drawing2D.DashStyle)
            _aoaCode.AOATimeItemStyles(3).LineColor = System.Drawing.Color.FromName(ExcelApp.WorksheetFunction.VLookup("时间节点", InteropSheet.Range("oaStyle"), 4, False))
            _aoaCode.KLineWriteName = IIf(ExcelApp.WorksheetFunction.VLookup("时间节点", InteropSheet.Range("oaStyle"), 9, False) = 1, True, False)
            _aoaCode.AOATimeItemStyles(3).TextFontColor = System.Drawing.Color.FromName(ExcelApp.WorksheetFunction.VLookup("时间节点", InteropSheet.Range("oaStyle"), 7, False))
            fontSty = ExcelApp.WorksheetFunction.VLookup("时间节点", InteropSheet.Range("oaStyle"), 8, False)
            Select Case fontSty
                Case 0
                    TmpfontSte = FontStyle.Regular
                Case 1
                    TmpfontSte = FontStyle.Bold
                Case 2
                    TmpfontSte = FontStyle.Italic
                Case 3
                    TmpfontSte = FontStyle.Underline
                Case 4
                    TmpfontSte = FontStyle.Strikeout
            End Select
            TmpfontName = ExcelApp.WorksheetFunction.VLookup("时间节点", InteropSheet.Range("oaStyle"), 5, False)
            TmpfontSize = ExcelApp.WorksheetFunction.VLookup("时间节点", InteropSheet.Range("oaStyle"), 6, False)
            _aoaCode.AOATimeItemStyles(3).TextFont = New Font(TmpfontName, TmpfontSize, TmpfontSte)
            _aoaCode.AOATimeItemStyles(3).IsUseBackGrand = IIf(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 10, 0, 0)).Value = 1, True, False)
            _aoaCode.AOATimeItemStyles(3).BackgrandStyle = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 11, 0, 0)).Value
            _aoaCode.AOATimeItemStyles(3).BackgrandHeight = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 12, 0, 0)).Value
            Try
                _aoaCode.AOATimeItemStyles(3).BackgrandColor = System.Drawing.Color.FromName(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 13, 0, 0)).Value)
            Catch ex As Exception
            End Try
            _aoaCode.AOATimeItemStyles(3).BackgrandHatch = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 14, 0, 0)).Value
            _aoaCode.AOATimeItemStyles(3).ImageLayout = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 15, 0, 0)).Value
            Try
                _aoaCode.AOATimeItemStyles(3).BackImage = FromBase64String(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 16, 0, 0)).Value)
            Catch ex As Exception
            End Try
            ' Style 4 reads only line width, dash style and color, taking them directly from cells
            ' of the matched row rather than through "oaStyle". It has no font or background
            ' settings.
            setoaotimesheet = ExcelApp.WorksheetFunction.Match("活动", InteropSheet.Range("A:A"), 0)
            _aoaCode.AOATimeItemStyles(4).LineWidth = InteropSheet.Cells(setoaotimesheet, 2).Value
            _aoaCode.AOATimeItemStyles(4).LineStyle = CType(InteropSheet.Cells(setoaotimesheet, 3).Value, System.Drawing.Drawing2D.DashStyle)
            _aoaCode.AOATimeItemStyles(4).LineColor = System.Drawing.Color.FromName(InteropSheet.Cells(setoaotimesheet, 4).Value)

        Catch ex As Exception
            MsgBox("样式加载出错")
        End Try

        ' This block is separate, so node styles still load even when the block above failed.
        Try
            ' The node row uses a different column order from the bar rows. Columns 2 to 4 hold
            ' the line settings, 5 the shape, 6 the region size, 7 and 8 the font name and size, 9
            ' the text color, 10 the style code and 11 the coding style.
            _aoaCode.ItemPointStyle.LineWidth = ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 2, False)
            _aoaCode.ItemPointStyle.LineStyle = CType(ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 3, False), System.Drawing.Drawing2D.DashStyle)
            _aoaCode.ItemPointStyle.LineColor = System.Drawing.Color.FromName(ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 4, False))
            _aoaCode.ItemPointStyle.Shape = ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 5, False)
            ' Both coordinates come from column 6, so the region is always square. For example, a
            ' cell value of 12 gives Point(12, 12).
            _aoaCode.ItemPointStyle.Region = New Point(ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 6, False), ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 6, False))
            _aoaCode.ItemPointStyle.TextColor = System.Drawing.Color.FromName(ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 9, False))
            TmpfontName = ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 7, False)
            TmpfontSize = ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 8, False)
            fontSty = ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 10, False)
            Select Case fontSty
                Case 0
                    TmpfontSte = FontStyle.Regular
                Case 1
                    TmpfontSte = FontStyle.Bold
                Case 2
                    TmpfontSte = FontStyle.Italic
                Case 3
                    TmpfontSte = FontStyle.Underline
                Case 4
                    TmpfontSte = FontStyle.Strikeout
            End Select
            _aoaCode.ItemPointStyle.TextFont = New Font(TmpfontName, TmpfontSize, TmpfontSte)
            _aoaCode.ItemPointStyle.CodingStyle = ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 11, False)
        Catch ex As Exception
            MsgBox("节点样式加载出错")
        End Try
        Try
            ' Unlike the Boolean flags above, this stores 1 or 0. A cell value of 1 gives 1, and
            ' anything else gives 0.
            _aoaCode.ItemPointStyle.UseLayoutImage = IIf(ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 12, False) = 1, 1, 0)
            ' Both image settings share one silent Try. If the lookup for the flag fails, the
            ' image is not attempted either.
            _aoaCode.ItemPointStyle.Image = FromBase64String(ExcelApp.WorksheetFunction.VLookup("节点", InteropSheet.Range("oaStyle"), 13, False))
        Catch ex As Exception
        End Try
        Try
            ' Layout settings come from the row labelled "字段配置", reading columns 2 to 8. CInt
            ' throws on text that cannot be converted, and that ends this block at the message
            ' box.
            setoaotimesheet = ExcelApp.WorksheetFunction.Match("字段配置", InteropSheet.Range("A:A"), 0)
            ' Math.Max sets a floor on each value. Widths here and on the next line cannot go
            ' below 0, while the default column width and the start row and column cannot go below
            ' 1. For example, a cell holding -5 gives 0 here but 1 for the start row.
            _aoaCellWidth = Math.Max(CInt(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 2, 0, 0)).Value), 0)
            LayerColumnWidth = Math.Max(CInt(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 3, 0, 0)).Value), 0)
            DefaultColumnWidth = Math.Max(CInt(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 4, 0, 0)).Value), 1)
            startaoarownum = Math.Max(CInt(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 5, 0, 0)).Value), 1)
            startaoacolnum = Math.Max(CInt(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 6, 0, 0)).Value), 1)
            _aoaCode.GanttRowClassType = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 7, 0, 0)).Value
            ' Both flags read the same column 8, so they are always equal. Any non-zero integer
            ' gives True.
            _ganttRows.FrontOpenItem = CBool(CInt(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 8, 0, 0)).Value))
            _ganttRows.EndOpenItem = CBool(CInt(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 8, 0, 0)).Value))
        Catch ex As Exception
            MsgBox("配置文件出错")
        End Try
        Try
            ' Eight fresh layouts are appended on every call. The indexed assignments below then
            ' address entries 0 to 7, which are the new ones only if the list was empty on entry.
            For iNum As Integer = 0 To 7
                AOAClassref.Add(New TimeItemTextLayout())
            Next
            For iNum As Integer = 0 To 7
                ' Rows are found by the label followed by the digit 0 to 7. If any one of them is
                ' missing, the loop stops there, and entries from that index onward keep their
                ' default values.
                setoaotimesheet = ExcelApp.WorksheetFunction.Match("内置时间刻度文本定义" & iNum.ToString(), InteropSheet.Range("A:A"), 0)
                Dim fn As String = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 2, 0, 0)).Value
                ' Column 3 is the font size, read as an Integer, so a fractional size in the cell
                ' is rounded.
                Dim frmt As Integer = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 3, 0, 0)).Value
                ' Here the cell value is cast straight to the FontStyle flags instead of going
                ' through the 0 to 4 mapping above. As a result, 3 means Bold plus Italic, 4 means
                ' Underline and 8 means Strikeout.
                Dim frmtstyle As FontStyle = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 4, 0, 0)).Value
                AOAClassref(iNum).Font = New Font(fn, frmt, frmtstyle)
                AOAClassref(iNum).Color = System.Drawing.Color.FromName(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 5, 0, 0)).Value)
                AOAClassref(iNum).Backcolor = System.Drawing.Color.FromName(InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 6, 0, 0)).Value)
                ' Columns 7 and 8 store the horizontal and vertical alignment values exactly as
                ' the cells hold them, with no range check.
                AOAClassref(iNum).HorzAlign = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 7, 0, 0)).Value
                AOAClassref(iNum).VertAlign = InteropSheet.Range(RowColToExcelRange(setoaotimesheet, 8, 0, 0)).Value
            Next
        Catch ex As Exception
            MsgBox("内置时间刻度文本定义未找到！")
        End Try
    End Sub
End Class
