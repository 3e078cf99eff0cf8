' Writes the chart's layout settings and drawing styles into fixed rows of a worksheet through
' Excel interop. Each block finds its row by exact-matching a key string from the resource table
' within a key column range. It then fills that row from column 2 rightward with numbers, color
' names, font names, 1/0 flags and Base64 text for images. Values are located only by key row and
' column position, so the column order used here is the stored layout.
Imports System.Management
Imports System.Xml.XPath
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Vbe.Interop
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports net.sf.mpxj
Imports net.sf.mpxj.MpxjUtilities
Imports net.sf.mpxj.reader
Imports net.sf.mpxj.writer

Partial Public Class ExcelPlanDraw

    ''' <summary>
    ''' Fills the general settings row, five time item style rows, a point style row and eight class
    ''' rows, in that order. A key missing from its search range makes WorksheetFunction.Match raise
    ''' an error, so the method stops partway and leaves the earlier rows already written.
    ''' </summary>
    Private Sub WritePlanStyles()
        ' Inside this block, .Match resolves to ExcelApp.WorksheetFunction.Match, Excel's own
        ' lookup, and runs against the live sheet.
        With ExcelApp.WorksheetFunction
            Dim p As Integer

            ' Match with type 0 returns the 1-based position of the exact key within the searched
            ' range, for example 3 when the key sits in the range's third cell. That position is
            ' passed unchanged as the first argument of RowColToExcelRange for every cell in the
            ' row.
            Dim r As Integer = .Match(ResourceStrings4.ResourceLookup.Get(1258), InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(826)), 0)
            InteropSheet.Range(RowColToExcelRange(r, 2, 0, 0)).Value = _aoaCellWidth
            InteropSheet.Range(RowColToExcelRange(r, 3, 0, 0)).Value = LayerColumnWidth
            InteropSheet.Range(RowColToExcelRange(r, 4, 0, 0)).Value = DefaultColumnWidth
            InteropSheet.Range(RowColToExcelRange(r, 5, 0, 0)).Value = startaoarownum
            InteropSheet.Range(RowColToExcelRange(r, 6, 0, 0)).Value = startaoacolnum
            InteropSheet.Range(RowColToExcelRange(r, 7, 0, 0)).Value = _aoaCode.GanttRowClassType
            ' IIf turns the boolean into 1 or 0, so the sheet holds a number rather than Excel's
            ' TRUE or FALSE. The same conversion is used for the other flags below.
            InteropSheet.Range(RowColToExcelRange(r, 8, 0, 0)).Value = IIf(_ganttRows.FrontOpenItem, 1, 0)

            ' The rows for time item styles 0 to 3 are all searched in the same key range. Style 0
            ' gets the full set of columns: line in 2 to 4, text font in 5 to 8, the name flag in
            ' 9, background in 10 to 14, image layout in 15 and the image in 16.
            r = .Match(ResourceStrings4.ResourceLookup.Get(1020), InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(1592)), 0)
            InteropSheet.Range(RowColToExcelRange(r, 2, 0, 0)).Value = _aoaCode.AOATimeItemStyles(0).LineWidth
            InteropSheet.Range(RowColToExcelRange(r, 3, 0, 0)).Value = _aoaCode.AOATimeItemStyles(0).LineStyle
            ' Color.Name gives the known color name when there is one, otherwise the ARGB value as
            ' hex text.
            InteropSheet.Range(RowColToExcelRange(r, 4, 0, 0)).Value = _aoaCode.AOATimeItemStyles(0).LineColor.Name
            InteropSheet.Range(RowColToExcelRange(r, 5, 0, 0)).Value = _aoaCode.AOATimeItemStyles(0).TextFont.Name
            InteropSheet.Range(RowColToExcelRange(r, 6, 0, 0)).Value = _aoaCode.AOATimeItemStyles(0).TextFont.Size
            InteropSheet.Range(RowColToExcelRange(r, 7, 0, 0)).Value = _aoaCode.AOATimeItemStyles(0).TextFontColor.Name
            ' Font.Style holds combined FontStyle flags, for example Bold (1) plus Italic (2) is
            ' stored as 3.
            InteropSheet.Range(RowColToExcelRange(r, 8, 0, 0)).Value = _aoaCode.AOATimeItemStyles(0).TextFont.Style
            ' The name flag for this row comes from _aoaCode.ALineWriteName, not from the style
            ' object.
            InteropSheet.Range(RowColToExcelRange(r, 9, 0, 0)).Value = IIf(_aoaCode.ALineWriteName, 1, 0)
            InteropSheet.Range(RowColToExcelRange(r, 10, 0, 0)).Value = IIf(_aoaCode.AOATimeItemStyles(0).IsUseBackGrand, 1, 0)
            InteropSheet.Range(RowColToExcelRange(r, 11, 0, 0)).Value = _aoaCode.AOATimeItemStyles(0).BackgrandStyle
            InteropSheet.Range(RowColToExcelRange(r, 12, 0, 0)).Value = _aoaCode.AOATimeItemStyles(0).BackgrandHeight
            InteropSheet.Range(RowColToExcelRange(r, 13, 0, 0)).Value = _aoaCode.AOATimeItemStyles(0).BackgrandColor.Name
            InteropSheet.Range(RowColToExcelRange(r, 14, 0, 0)).Value = _aoaCode.AOATimeItemStyles(0).BackgrandHatch
            InteropSheet.Range(RowColToExcelRange(r, 15, 0, 0)).Value = _aoaCode.AOATimeItemStyles(0).ImageLayout
            ' The background image is stored as Base64 text in a single cell, so the encoded text
            ' has to fit within Excel's 32,767 character limit for cell contents.
            InteropSheet.Range(RowColToExcelRange(r, 16, 0, 0)).Value = ToBase64String(_aoaCode.AOATimeItemStyles(0).BackImage)

            ' Style 1 fills only columns 2 to 9. It has no background or image columns, so any
            ' cells to the right are left as they were.
            r = .Match(ResourceStrings4.ResourceLookup.Get(1076), InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(1592)), 0)
            InteropSheet.Range(RowColToExcelRange(r, 2, 0, 0)).Value = _aoaCode.AOATimeItemStyles(1).LineWidth
            InteropSheet.Range(RowColToExcelRange(r, 3, 0, 0)).Value = _aoaCode.AOATimeItemStyles(1).LineStyle
            InteropSheet.Range(RowColToExcelRange(r, 4, 0, 0)).Value = _aoaCode.AOATimeItemStyles(1).LineColor.Name
            InteropSheet.Range(RowColToExcelRange(r, 5, 0, 0)).Value = _aoaCode.AOATimeItemStyles(1).TextFont.Name
            InteropSheet.Range(RowColToExcelRange(r, 6, 0, 0)).Value = _aoaCode.AOATimeItemStyles(1).TextFont.Size
            InteropSheet.Range(RowColToExcelRange(r, 7, 0, 0)).Value = _aoaCode.AOATimeItemStyles(1).TextFontColor.Name
            InteropSheet.Range(RowColToExcelRange(r, 8, 0, 0)).Value = _aoaCode.AOATimeItemStyles(1).TextFont.Style
            InteropSheet.Range(RowColToExcelRange(r, 9, 0, 0)).Value = IIf(_aoaCode.KLineWriteName, 1, 0)

            ' Style 2 uses the same sixteen-column layout as style 0, with its name flag taken
            ' from TLineWriteName.
            r = .Match(ResourceStrings4.ResourceLookup.Get(1112), InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(1592)), 0)
            InteropSheet.Range(RowColToExcelRange(r, 2, 0, 0)).Value = _aoaCode.AOATimeItemStyles(2).LineWidth
            InteropSheet.Range(RowColToExcelRange(r, 3, 0, 0)).Value = _aoaCode.AOATimeItemStyles(2).LineStyle
            InteropSheet.Range(RowColToExcelRange(r, 4, 0, 0)).Value = _aoaCode.AOATimeItemStyles(2).LineColor.Name
            InteropSheet.Range(RowColToExcelRange(r, 5, 0, 0)).Value = _aoaCode.AOATimeItemStyles(2).TextFont.Name
            InteropSheet.Range(RowColToExcelRange(r, 6, 0, 0)).Value = _aoaCode.AOATimeItemStyles(2).TextFont.Size
            InteropSheet.Range(RowColToExcelRange(r, 7, 0, 0)).Value = _aoaCode.AOATimeItemStyles(2).TextFontColor.Name
            InteropSheet.Range(RowColToExcelRange(r, 8, 0, 0)).Value = _aoaCode.AOATimeItemStyles(2).TextFont.Style
            InteropSheet.Range(RowColToExcelRange(r, 9, 0, 0)).Value = IIf(_aoaCode.TLineWriteName, 1, 0)
            InteropSheet.Range(RowColToExcelRange(r, 10, 0, 0)).Value = IIf(_aoaCode.AOATimeItemStyles(2).IsUseBackGrand, 1, 0)
            InteropSheet.Range(RowColToExcelRange(r, 11, 0, 0)).Value = _aoaCode.AOATimeItemStyles(2).BackgrandStyle
            InteropSheet.Range(RowColToExcelRange(r, 12, 0, 0)).Value = _aoaCode.AOATimeItemStyles(2).BackgrandHeight
            InteropSheet.Range(RowColToExcelRange(r, 13, 0, 0)).Value = _aoaCode.AOATimeItemStyles(2).BackgrandColor.Name
            InteropSheet.Range(RowColToExcelRange(r, 14, 0, 0)).Value = _aoaCode.AOATimeItemStyles(2).BackgrandHatch
            InteropSheet.Range(RowColToExcelRange(r, 15, 0, 0)).Value = _aoaCode.AOATimeItemStyles(2).ImageLayout
            InteropSheet.Range(RowColToExcelRange(r, 16, 0, 0)).Value = ToBase64String(_aoaCode.AOATimeItemStyles(2).BackImage)

            ' Style 3 also uses the full layout, with its name flag taken from DLineWriteName.
            r = .Match(ResourceStrings4.ResourceLookup.Get(1146), InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(1592)), 0)
            InteropSheet.Range(RowColToExcelRange(r, 2, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).LineWidth
            InteropSheet.Range(RowColToExcelRange(r, 3, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).LineStyle
            InteropSheet.Range(RowColToExcelRange(r, 4, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).LineColor.Name
            InteropSheet.Range(RowColToExcelRange(r, 5, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).TextFont.Name
            InteropSheet.Range(RowColToExcelRange(r, 6, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).TextFont.Size
            InteropSheet.Range(RowColToExcelRange(r, 7, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).TextFontColor.Name
            InteropSheet.Range(RowColToExcelRange(r, 8, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).TextFont.Style
            InteropSheet.Range(RowColToExcelRange(r, 9, 0, 0)).Value = IIf(_aoaCode.DLineWriteName, 1, 0)
            InteropSheet.Range(RowColToExcelRange(r, 10, 0, 0)).Value = IIf(_aoaCode.AOATimeItemStyles(3).IsUseBackGrand, 1, 0)
            InteropSheet.Range(RowColToExcelRange(r, 11, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).BackgrandStyle
            InteropSheet.Range(RowColToExcelRange(r, 12, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).BackgrandHeight
            InteropSheet.Range(RowColToExcelRange(r, 13, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).BackgrandColor.Name
            InteropSheet.Range(RowColToExcelRange(r, 14, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).BackgrandHatch
            InteropSheet.Range(RowColToExcelRange(r, 15, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).ImageLayout
            InteropSheet.Range(RowColToExcelRange(r, 16, 0, 0)).Value = ToBase64String(_aoaCode.AOATimeItemStyles(3).BackImage)

            ' This row and the ones below are searched in a different key range. Style 4 fills
            ' only its line width, line style and line color.
            r = .Match(ResourceStrings4.ResourceLookup.Get(1178), InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(1620)), 0)
            InteropSheet.Range(RowColToExcelRange(r, 2, 0, 0)).Value = _aoaCode.AOATimeItemStyles(4).LineWidth
            InteropSheet.Range(RowColToExcelRange(r, 3, 0, 0)).Value = _aoaCode.AOATimeItemStyles(4).LineStyle
            InteropSheet.Range(RowColToExcelRange(r, 4, 0, 0)).Value = _aoaCode.AOATimeItemStyles(4).LineColor.Name

            ' This row takes its line and text values from AOATimeItemStyles(3) and mixes in the
            ' ItemPointStyle settings. Because of the shape and region columns, the text font
            ' moves to columns 7 to 10 here instead of 5 to 8.
            r = .Match(ResourceStrings4.ResourceLookup.Get(1220), InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(1620)), 0)
            InteropSheet.Range(RowColToExcelRange(r, 2, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).LineWidth
            InteropSheet.Range(RowColToExcelRange(r, 3, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).LineStyle
            InteropSheet.Range(RowColToExcelRange(r, 4, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).LineColor.Name
            InteropSheet.Range(RowColToExcelRange(r, 5, 0, 0)).Value = _aoaCode.ItemPointStyle.Shape
            ' Only the X coordinate of the region is stored.
            InteropSheet.Range(RowColToExcelRange(r, 6, 0, 0)).Value = _aoaCode.ItemPointStyle.Region.X

            InteropSheet.Range(RowColToExcelRange(r, 7, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).TextFont.Name
            InteropSheet.Range(RowColToExcelRange(r, 8, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).TextFont.Size
            InteropSheet.Range(RowColToExcelRange(r, 9, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).TextFontColor.Name
            InteropSheet.Range(RowColToExcelRange(r, 10, 0, 0)).Value = _aoaCode.AOATimeItemStyles(3).TextFont.Style
            InteropSheet.Range(RowColToExcelRange(r, 11, 0, 0)).Value = _aoaCode.ItemPointStyle.CodingStyle
            ' UseLayoutImage is written as it is, without the 1/0 conversion applied to the other
            ' flags.
            InteropSheet.Range(RowColToExcelRange(r, 12, 0, 0)).Value = _aoaCode.ItemPointStyle.UseLayoutImage
            InteropSheet.Range(RowColToExcelRange(r, 13, 0, 0)).Value = ToBase64String(_aoaCode.ItemPointStyle.Image)


            ' There are eight class rows, indexes 0 to 7, each keyed by the resource text with the
            ' index appended, for example the prefix followed by "5". AOAClassref must therefore
            ' have at least eight entries.
            For p = 0 To 7
                r = .Match(ResourceStrings4.ResourceLookup.Get(1294) & p.ToString, InteropSheet.Range(ResourceStrings4.ResourceLookup.Get(1620)), 0)
                ' Font name and size come first, and the font style follows in column 4, unlike
                ' the time item rows where the text color sits between size and style.
                InteropSheet.Range(RowColToExcelRange(r, 2, 0, 0)).Value = AOAClassref(p).Font.Name
                InteropSheet.Range(RowColToExcelRange(r, 3, 0, 0)).Value = AOAClassref(p).Font.Size

                InteropSheet.Range(RowColToExcelRange(r, 4, 0, 0)).Value = AOAClassref(p).Font.Style
                InteropSheet.Range(RowColToExcelRange(r, 5, 0, 0)).Value = AOAClassref(p).Color.Name
                ' Text color and back color are stored as Color.Name strings, in the same form as
                ' the colors above.
                InteropSheet.Range(RowColToExcelRange(r, 6, 0, 0)).Value = AOAClassref(p).Backcolor.Name
                ' The horizontal and vertical alignment values are written as stored, with no
                ' conversion.
                InteropSheet.Range(RowColToExcelRange(r, 7, 0, 0)).Value = AOAClassref(p).HorzAlign
                InteropSheet.Range(RowColToExcelRange(r, 8, 0, 0)).Value = AOAClassref(p).VertAlign
            Next p

        End With
    End Sub

End Class
