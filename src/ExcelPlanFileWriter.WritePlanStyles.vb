' Saves the plan's drawing layout and display styles into a worksheet through Excel interop, one
' sheet row per style. Each row is found by searching a key column with the worksheet Match
' function, and its settings are then written across consecutive columns starting at column 2.
' Colors are stored by name, fonts as name, size and style, true/false settings as 1 or 0, and
' images as Base64 text, so code that reads the sheet back must use the same column order for each
' row. All values come from the shared _planDraw object, and its sheet must already contain every
' key row before this runs.
Partial Public Class ExcelPlanFileWriter

    ''' <summary>
    ''' Writes in a fixed order: the layout row, time item styles 0 to 4, the point style row, then
    ''' eight class rows. The sheet is changed in place and nothing is returned. If any lookup
    ''' fails, the rows before it are already written and the rows after it are not.
    ''' </summary>
    Private Sub WriteStylesToSheet()
        ' Holds the position returned by the current Match lookup and is reused by every block, so
        ' each block must do its own lookup before writing.
        Dim x As Integer

        ' Match type 0 asks for an exact match and returns the key's 1-based position within the
        ' lookup range, which is then passed as the row argument of RowColToExcelRange. When the
        ' key is absent, WorksheetFunction.Match raises a COM error rather than returning a value.
        x = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1258), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(826)), 0))

        ' Columns 2 to 6 hold the row height, class width, column width, and the starting row and
        ' column numbers, each written exactly as _planDraw holds it.
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 2, 0, 0)).Value = _planDraw.AOARowHeight
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 3, 0, 0)).Value = _planDraw.AOAClassWidth
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 4, 0, 0)).Value = _planDraw.AOAColWidth
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 5, 0, 0)).Value = _planDraw.startaoarownum
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 6, 0, 0)).Value = _planDraw.startaoacolnum
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 7, 0, 0)).Value = _planDraw.AOAPlan.GanttRowClassType
        ' IIf turns the flag into 1 or 0 so the cell holds a number, not the text True or False.
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 8, 0, 0)).Value = IIf(_planDraw.ExcelGanttRows.FrontOpenItem, 1, 0)


        ' 写时标样式
        x = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1020), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1592)), 0))
        ' Element 0 gets the full 15-column layout: line in columns 2 to 4, text in 5 to 8, the
        ' name-writing flag in 9, background in 10 to 14, and image layout and image in 15 and 16.
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 2, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(0).LineWidth
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 3, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(0).LineStyle
        ' Color.Name gives a known color's name, or for a color without one its ARGB value as
        ' eight hex digits.
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 4, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(0).LineColor.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 5, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(0).TextFont.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 6, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(0).TextFont.Size
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 7, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(0).TextFontColor.Name
        ' FontStyle is a flag set, so the cell receives the combined number; for example, Bold (1)
        ' plus Italic (2) is stored as 3.
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 8, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(0).TextFont.Style
        ' The name-writing flag comes from the plan itself, not from the style element, yet it is
        ' stored in this element's row.
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 9, 0, 0)).Value = IIf(_planDraw.AOAPlan.ALineWriteName, 1, 0)
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 10, 0, 0)).Value = IIf(_planDraw.AOAPlan.AOATimeItemStyles(0).IsUseBackGrand, 1, 0)
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 11, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(0).BackgrandStyle
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 12, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(0).BackgrandHeight
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 13, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(0).BackgrandColor.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 14, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(0).BackgrandHatch
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 15, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(0).ImageLayout
        ' The image is turned into Base64 text by ToBase64String so that it can be kept in a
        ' single cell.
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 16, 0, 0)).Value = ToBase64String(_planDraw.AOAPlan.AOATimeItemStyles(0).BackImage)

        ' Element 1 writes only columns 2 to 9, so its row has no background or image columns.
        x = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1076), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1592)), 0))
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 2, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(1).LineWidth
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 3, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(1).LineStyle
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 4, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(1).LineColor.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 5, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(1).TextFont.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 6, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(1).TextFont.Size
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 7, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(1).TextFontColor.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 8, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(1).TextFont.Style
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 9, 0, 0)).Value = IIf(_planDraw.AOAPlan.KLineWriteName, 1, 0)


        ' Element 2 uses the same 15-column layout as element 0, with TLineWriteName in column 9.
        x = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1112), CType(_planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1592)), Microsoft.Office.Interop.Excel.Range), 0))
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 2, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(2).LineWidth
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 3, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(2).LineStyle
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 4, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(2).LineColor.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 5, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(2).TextFont.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 6, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(2).TextFont.Size
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 7, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(2).TextFontColor.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 8, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(2).TextFont.Style
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 9, 0, 0)).Value = IIf(_planDraw.AOAPlan.TLineWriteName, 1, 0)
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 10, 0, 0)).Value = IIf(_planDraw.AOAPlan.AOATimeItemStyles(2).IsUseBackGrand, 1, 0)
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 11, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(2).BackgrandStyle
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 12, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(2).BackgrandHeight
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 13, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(2).BackgrandColor.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 14, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(2).BackgrandHatch
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 15, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(2).ImageLayout
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 16, 0, 0)).Value = ToBase64String(_planDraw.AOAPlan.AOATimeItemStyles(2).BackImage)


        ' Element 3 uses the same 15-column layout, with DLineWriteName in column 9.
        x = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1146), CType(_planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1592)), Microsoft.Office.Interop.Excel.Range), 0))
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 2, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).LineWidth
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 3, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).LineStyle
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 4, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).LineColor.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 5, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).TextFont.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 6, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).TextFont.Size
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 7, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).TextFontColor.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 8, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).TextFont.Style
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 9, 0, 0)).Value = IIf(_planDraw.AOAPlan.DLineWriteName, 1, 0)
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 10, 0, 0)).Value = IIf(_planDraw.AOAPlan.AOATimeItemStyles(3).IsUseBackGrand, 1, 0)
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 11, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).BackgrandStyle
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 12, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).BackgrandHeight
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 13, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).BackgrandColor.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 14, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).BackgrandHatch
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 15, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).ImageLayout
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 16, 0, 0)).Value = ToBase64String(_planDraw.AOAPlan.AOATimeItemStyles(3).BackImage)


        ' Element 4 is looked up in another key range, and only its line width, style and color
        ' are written, in columns 2 to 4.
        x = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1178), CType(_planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1620)), Microsoft.Office.Interop.Excel.Range), 0))
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 2, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(4).LineWidth
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 3, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(4).LineStyle
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 4, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(4).LineColor.Name

        ' The point style row has its own column order. Columns 2 to 4 hold the line settings, 5
        ' and 6 the point shape and region X, 7 to 10 the text settings, and 11 to 13 the coding
        ' style, layout-image setting and image. The line and text values here are read from
        ' element 3.
        x = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1220), CType(_planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1620)), Microsoft.Office.Interop.Excel.Range), 0))
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 2, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).LineWidth
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 3, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).LineStyle
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 4, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).LineColor.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 5, 0, 0)).Value = _planDraw.AOAPlan.ItemPointStyle.Shape
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 6, 0, 0)).Value = _planDraw.AOAPlan.ItemPointStyle.Region.X
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 7, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).TextFont.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 8, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).TextFont.Size
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 9, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).TextFontColor.Name
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 10, 0, 0)).Value = _planDraw.AOAPlan.AOATimeItemStyles(3).TextFont.Style
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 11, 0, 0)).Value = _planDraw.AOAPlan.ItemPointStyle.CodingStyle
        ' UseLayoutImage is written as it is returned, not converted to 1 or 0 like the other
        ' flags.
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 12, 0, 0)).Value = _planDraw.AOAPlan.ItemPointStyle.UseLayoutImage
        _planDraw.InteropSheet.Range(RowColToExcelRange(x, 13, 0, 0)).Value = ToBase64String(_planDraw.AOAPlan.ItemPointStyle.Image)


        ' 写类别样式
        For i As Integer = 0 To 7
            ' The key is the table text followed by the loop index, so i = 5 searches for that
            ' text ending in "5". All eight keys must be present in the range, and AOAClassref
            ' must hold entries 0 to 7.
            x = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1294) & i.ToString, _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1620)), 0))

            ' Class rows use columns 2 to 8: font name, size and style, text color and back color
            ' names, then horizontal and vertical alignment, written as held.
            _planDraw.InteropSheet.Range(RowColToExcelRange(x, 2, 0, 0)).Value = _planDraw.AOAClassref(i).Font.Name
            _planDraw.InteropSheet.Range(RowColToExcelRange(x, 3, 0, 0)).Value = _planDraw.AOAClassref(i).Font.Size
            _planDraw.InteropSheet.Range(RowColToExcelRange(x, 4, 0, 0)).Value = _planDraw.AOAClassref(i).Font.Style
            _planDraw.InteropSheet.Range(RowColToExcelRange(x, 5, 0, 0)).Value = _planDraw.AOAClassref(i).Color.Name
            _planDraw.InteropSheet.Range(RowColToExcelRange(x, 6, 0, 0)).Value = _planDraw.AOAClassref(i).Backcolor.Name
            _planDraw.InteropSheet.Range(RowColToExcelRange(x, 7, 0, 0)).Value = _planDraw.AOAClassref(i).HorzAlign
            _planDraw.InteropSheet.Range(RowColToExcelRange(x, 8, 0, 0)).Value = _planDraw.AOAClassref(i).VertAlign
        Next


    End Sub
End Class
