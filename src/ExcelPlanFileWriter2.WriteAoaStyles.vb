' Copies the plan drawing's AOA layout and style settings into a worksheet. Each block finds a row
' by matching a label from the string table with GetRowFromMatchString, then writes the values
' into fixed columns of that row through RowColToExcelRange. Every value is taken from _planDraw
' under one With block. Booleans are stored as 1 or 0, colors by their Name, and images as text
' through ToBase64String. The blocks run in a fixed order: plan-wide sizes first, then the six
' time-item styles, then the item-point row, then eight class rows. Moving a column index here
' moves where that value lands in the sheet.
Imports Microsoft.Office.Interop.Excel
Imports System.Math
Imports System.Drawing.Imaging
Imports Win32 = Microsoft.Win32

Partial Public Class ExcelPlanFileWriter2

    ''' <summary>
    ''' Reads only _planDraw and writes only into its InteropSheet. Column 1 is never written by
    ''' this method; values on every located row start at column 2.
    ''' </summary>
    Private Sub WriteStyleSettings()
        ' i is reused by both loops below, and RowNum is replaced each time a new label row is
        ' located, so each block writes only to its own row.
        Dim i As Integer, RowNum As Integer
        Dim str As String

        With _planDraw

            ' The plan-wide row takes ten values in columns 2 to 11. Columns 7 and 9 to 11 come
            ' from AOAPlan, and column 8 comes from ExcelGanttRows.
            RowNum = GetRowFromMatchString(.InteropSheet, ResourceStrings3.StringTable.Get(1258))
            .InteropSheet.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOARowHeight

            .InteropSheet.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAClassWidth

            .InteropSheet.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAColWidth

            .InteropSheet.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .startaoarownum
            .InteropSheet.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .startaoacolnum

            .InteropSheet.Range(RowColToExcelRange(RowNum, 7, 0, 0)).Value = .AOAPlan.GanttRowClassType

            ' IIf evaluates both branches and returns Object; the boolean becomes the number 1 or
            ' 0 in the cell rather than True or False.
            .InteropSheet.Range(RowColToExcelRange(RowNum, 8, 0, 0)).Value = IIf(.ExcelGanttRows.FrontOpenItem, 1, 0)

            .InteropSheet.Range(RowColToExcelRange(RowNum, 9, 0, 0)).Value = .AOAPlan.AOAFormStyle

            .InteropSheet.Range(RowColToExcelRange(RowNum, 10, 0, 0)).Value = IIf(.AOAPlan.AllDummyWorkUseTime, 1, 0)

            .InteropSheet.Range(RowColToExcelRange(RowNum, 11, 0, 0)).Value = .AOAPlan.PointNumDot


            ' The row for AOATimeItemStyles(0) is the widest block: columns 2 to 19. Column 11
            ' holds the plan-level ALineWriteName flag, not a field of the style itself.
            RowNum = GetRowFromMatchString(.InteropSheet, ResourceStrings3.StringTable.Get(1020))
            .InteropSheet.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).LineType

            .InteropSheet.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).LineWidth

            .InteropSheet.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).LineStyle

            ' Color.Name gives the known color name for named colors and an eight-digit hex ARGB
            ' string for all others, so every color column holds text.
            .InteropSheet.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).LineColor.Name

            .InteropSheet.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).ShapeName
            .InteropSheet.Range(RowColToExcelRange(RowNum, 7, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).TextFont.Name
            .InteropSheet.Range(RowColToExcelRange(RowNum, 8, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).TextFont.Size
            .InteropSheet.Range(RowColToExcelRange(RowNum, 9, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).TextFontColor.Name
            ' TextFont.Style is a FontStyle flags value, so Bold together with Italic is written
            ' as the single combined value 3.
            .InteropSheet.Range(RowColToExcelRange(RowNum, 10, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).TextFont.Style

            .InteropSheet.Range(RowColToExcelRange(RowNum, 11, 0, 0)).Value = IIf(.AOAPlan.ALineWriteName, 1, 0)

            ' Columns 12 to 18 hold the background settings: the on/off flag, style, height,
            ' color, hatch, image layout and image.
            .InteropSheet.Range(RowColToExcelRange(RowNum, 12, 0, 0)).Value = IIf(.AOAPlan.AOATimeItemStyles(0).IsUseBackGrand, 1, 0)

            .InteropSheet.Range(RowColToExcelRange(RowNum, 13, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).BackgrandStyle
            .InteropSheet.Range(RowColToExcelRange(RowNum, 14, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).BackgrandHeight
            .InteropSheet.Range(RowColToExcelRange(RowNum, 15, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).BackgrandColor.Name

            .InteropSheet.Range(RowColToExcelRange(RowNum, 16, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).BackgrandHatch
            .InteropSheet.Range(RowColToExcelRange(RowNum, 17, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).ImageLayout

            ' The background image goes through ToBase64String so that it fits into one cell as
            ' text.
            .InteropSheet.Range(RowColToExcelRange(RowNum, 18, 0, 0)).Value = ToBase64String(.AOAPlan.AOATimeItemStyles(0).BackImage)

            ' str must be reset here because the loop only appends. With zero layout texts the
            ' loop runs from 0 to -1, never executes, and column 19 is written as an empty string.
            str = ""
            For i = 0 To .AOAPlan.AOATimeItemStyles(0).LayoutTexts.Count - 1
                ' Each entry is the layout name, a separator, the text, the same separator, and
                ' one of two string-table flags chosen by IsUsedColFormat. A second separator is
                ' added only between entries. For example, with two entries the result is entry0
                ' plus the separator plus entry1, with nothing trailing. Both IIf branches are
                ' always evaluated, which here means only extra string-table lookups.
                str = str + .AOAPlan.AOATimeItemStyles(0).LayoutTexts(i).TimeItemTextLayoutName + ResourceStrings3.StringTable.Get(1614) + .AOAPlan.AOATimeItemStyles(0).LayoutTexts(i).Text + ResourceStrings3.StringTable.Get(1614) + IIf(.AOAPlan.AOATimeItemStyles(0).LayoutTexts(i).IsUsedColFormat, ResourceStrings3.StringTable.Get(796), ResourceStrings3.StringTable.Get(1608)) + IIf(i = .AOAPlan.AOATimeItemStyles(0).LayoutTexts.Count - 1, "", ResourceStrings3.StringTable.Get(1848))

            Next
            .InteropSheet.Range(RowColToExcelRange(RowNum, 19, 0, 0)).Value = str

            ' AOATimeItemStyles(1) uses the same column positions as style 0, but skips columns 7
            ' to 11 and 19, so those cells in this row are left untouched.
            RowNum = GetRowFromMatchString(.InteropSheet, ResourceStrings3.StringTable.Get(1076))
            .InteropSheet.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).LineType

            .InteropSheet.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).LineWidth

            .InteropSheet.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).LineStyle

            .InteropSheet.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).LineColor.Name

            .InteropSheet.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).ShapeName

            .InteropSheet.Range(RowColToExcelRange(RowNum, 12, 0, 0)).Value = IIf(.AOAPlan.AOATimeItemStyles(1).IsUseBackGrand, 1, 0)

            .InteropSheet.Range(RowColToExcelRange(RowNum, 13, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).BackgrandStyle
            .InteropSheet.Range(RowColToExcelRange(RowNum, 14, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).BackgrandHeight
            .InteropSheet.Range(RowColToExcelRange(RowNum, 15, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).BackgrandColor.Name

            .InteropSheet.Range(RowColToExcelRange(RowNum, 16, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).BackgrandHatch
            .InteropSheet.Range(RowColToExcelRange(RowNum, 17, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).ImageLayout

            .InteropSheet.Range(RowColToExcelRange(RowNum, 18, 0, 0)).Value = ToBase64String(.AOAPlan.AOATimeItemStyles(1).BackImage)

            ' AOATimeItemStyles(2) fills columns 2 to 18. Its column 11 holds the plan-level
            ' TLineWriteName flag, matching how ALineWriteName is placed for style 0.
            RowNum = GetRowFromMatchString(.InteropSheet, ResourceStrings3.StringTable.Get(1112))
            .InteropSheet.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).LineType
            .InteropSheet.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).LineWidth
            .InteropSheet.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).LineStyle
            .InteropSheet.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).LineColor.Name
            .InteropSheet.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).ShapeName
            .InteropSheet.Range(RowColToExcelRange(RowNum, 7, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).TextFont.Name
            .InteropSheet.Range(RowColToExcelRange(RowNum, 8, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).TextFont.Size
            .InteropSheet.Range(RowColToExcelRange(RowNum, 9, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).TextFontColor.Name
            .InteropSheet.Range(RowColToExcelRange(RowNum, 10, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).TextFont.Style

            .InteropSheet.Range(RowColToExcelRange(RowNum, 11, 0, 0)).Value = IIf(.AOAPlan.TLineWriteName, 1, 0)

            .InteropSheet.Range(RowColToExcelRange(RowNum, 12, 0, 0)).Value = IIf(.AOAPlan.AOATimeItemStyles(2).IsUseBackGrand, 1, 0)

            .InteropSheet.Range(RowColToExcelRange(RowNum, 13, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).BackgrandStyle
            .InteropSheet.Range(RowColToExcelRange(RowNum, 14, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).BackgrandHeight
            .InteropSheet.Range(RowColToExcelRange(RowNum, 15, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).BackgrandColor.Name

            .InteropSheet.Range(RowColToExcelRange(RowNum, 16, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).BackgrandHatch
            .InteropSheet.Range(RowColToExcelRange(RowNum, 17, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).ImageLayout

            .InteropSheet.Range(RowColToExcelRange(RowNum, 18, 0, 0)).Value = ToBase64String(.AOAPlan.AOATimeItemStyles(2).BackImage)

            ' AOATimeItemStyles(3) repeats the layout of style 2, with KLineWriteName in column
            ' 11.
            RowNum = GetRowFromMatchString(.InteropSheet, ResourceStrings3.StringTable.Get(1146))
            .InteropSheet.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineType
            .InteropSheet.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineWidth
            .InteropSheet.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineStyle
            .InteropSheet.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineColor.Name
            .InteropSheet.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).ShapeName
            .InteropSheet.Range(RowColToExcelRange(RowNum, 7, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFont.Name
            .InteropSheet.Range(RowColToExcelRange(RowNum, 8, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFont.Size
            .InteropSheet.Range(RowColToExcelRange(RowNum, 9, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFontColor.Name
            .InteropSheet.Range(RowColToExcelRange(RowNum, 10, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFont.Style

            .InteropSheet.Range(RowColToExcelRange(RowNum, 11, 0, 0)).Value = IIf(.AOAPlan.KLineWriteName, 1, 0)

            .InteropSheet.Range(RowColToExcelRange(RowNum, 12, 0, 0)).Value = IIf(.AOAPlan.AOATimeItemStyles(3).IsUseBackGrand, 1, 0)

            .InteropSheet.Range(RowColToExcelRange(RowNum, 13, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).BackgrandStyle
            .InteropSheet.Range(RowColToExcelRange(RowNum, 14, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).BackgrandHeight
            .InteropSheet.Range(RowColToExcelRange(RowNum, 15, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).BackgrandColor.Name

            .InteropSheet.Range(RowColToExcelRange(RowNum, 16, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).BackgrandHatch
            .InteropSheet.Range(RowColToExcelRange(RowNum, 17, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).ImageLayout

            .InteropSheet.Range(RowColToExcelRange(RowNum, 18, 0, 0)).Value = ToBase64String(.AOAPlan.AOATimeItemStyles(3).BackImage)

            ' AOATimeItemStyles(4) writes only line width, line style and line color in columns 3
            ' to 5. Column 2 stays unwritten, so the columns line up with the other style rows.
            RowNum = GetRowFromMatchString(.InteropSheet, ResourceStrings3.StringTable.Get(1178))

            .InteropSheet.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(4).LineWidth

            .InteropSheet.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(4).LineStyle

            .InteropSheet.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(4).LineColor.Name

            ' AOATimeItemStyles(5) follows the column layout of style 1: line settings in 2 to 6
            ' and background settings in 12 to 18, with no font or layout-text columns.
            RowNum = GetRowFromMatchString(.InteropSheet, ResourceStrings3.StringTable.Get(2986))
            .InteropSheet.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).LineType
            .InteropSheet.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).LineWidth
            .InteropSheet.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).LineStyle
            .InteropSheet.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).LineColor.Name
            .InteropSheet.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).ShapeName

            .InteropSheet.Range(RowColToExcelRange(RowNum, 12, 0, 0)).Value = IIf(.AOAPlan.AOATimeItemStyles(5).IsUseBackGrand, 1, 0)

            .InteropSheet.Range(RowColToExcelRange(RowNum, 13, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).BackgrandStyle
            .InteropSheet.Range(RowColToExcelRange(RowNum, 14, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).BackgrandHeight
            .InteropSheet.Range(RowColToExcelRange(RowNum, 15, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).BackgrandColor.Name

            .InteropSheet.Range(RowColToExcelRange(RowNum, 16, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).BackgrandHatch
            .InteropSheet.Range(RowColToExcelRange(RowNum, 17, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).ImageLayout

            .InteropSheet.Range(RowColToExcelRange(RowNum, 18, 0, 0)).Value = ToBase64String(.AOAPlan.AOATimeItemStyles(5).BackImage)

            ' This row reuses the line and font settings of AOATimeItemStyles(3), but shifted one
            ' column left: line width sits in column 2 here rather than column 3. The
            ' ItemPointStyle values are placed between and after those settings.
            RowNum = GetRowFromMatchString(.InteropSheet, ResourceStrings3.StringTable.Get(1220))
            .InteropSheet.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineWidth
            .InteropSheet.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineStyle
            .InteropSheet.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineColor.Name

            .InteropSheet.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.ItemPointStyle.Shape
            ' Only the X coordinate of Region is stored; no other member of Region is written.
            .InteropSheet.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAPlan.ItemPointStyle.Region.X

            .InteropSheet.Range(RowColToExcelRange(RowNum, 7, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFont.Name
            .InteropSheet.Range(RowColToExcelRange(RowNum, 8, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFont.Size

            .InteropSheet.Range(RowColToExcelRange(RowNum, 9, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFontColor.Name
            .InteropSheet.Range(RowColToExcelRange(RowNum, 10, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFont.Style
            ' Columns 11 to 13 come from ItemPointStyle: coding style, the layout-image setting
            ' and the point image as Base64 text.
            .InteropSheet.Range(RowColToExcelRange(RowNum, 11, 0, 0)).Value = .AOAPlan.ItemPointStyle.CodingStyle
            .InteropSheet.Range(RowColToExcelRange(RowNum, 12, 0, 0)).Value = .AOAPlan.ItemPointStyle.UseLayoutImage

            .InteropSheet.Range(RowColToExcelRange(RowNum, 13, 0, 0)).Value = ToBase64String(.AOAPlan.ItemPointStyle.Image)


            ' Eight rows are written, one for each AOAClassref index from 0 to 7, so AOAClassref
            ' must hold at least eight entries. Each label is the string-table entry with the
            ' index appended; for i = 3 the searched label is that entry followed by "3".
            For i = 0 To 7
                RowNum = GetRowFromMatchString(.InteropSheet, ResourceStrings3.StringTable.Get(1294) + i.ToString)
                ' Columns 2 to 4 hold the font name, size and FontStyle value, in the same order
                ' used for the time-item fonts above.
                .InteropSheet.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAClassref(i).Font.Name

                .InteropSheet.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAClassref(i).Font.Size

                .InteropSheet.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAClassref(i).Font.Style
                .InteropSheet.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAClassref(i).Color.Name

                ' The background color is stored by Name, the same way as the foreground color in
                ' column 5.
                .InteropSheet.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAClassref(i).Backcolor.Name

                ' Horizontal alignment goes in column 7 and vertical alignment in column 8, the
                ' last columns written for each class row.
                .InteropSheet.Range(RowColToExcelRange(RowNum, 7, 0, 0)).Value = .AOAClassref(i).HorzAlign

                .InteropSheet.Range(RowColToExcelRange(RowNum, 8, 0, 0)).Value = .AOAClassref(i).VertAlign

            Next i

        End With

    End Sub


End Class
