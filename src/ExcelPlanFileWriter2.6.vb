Imports Microsoft.Office.Interop.Excel
Imports System.Math
Imports System.Drawing.Imaging
Imports Win32 = Microsoft.Win32

Partial Public Class ExcelPlanFileWriter2

    ''' <summary>
    ''' Writes the plan's drawing settings into the parameter sheet. Each block looks up the row
    ''' whose label matches a resource string, then fills fixed columns from 2 onward. A reader must
    ''' use the same labels and column numbers. The row is found by label on every block, so this
    ''' code does not rely on row order in the sheet.
    ''' </summary>
    Private Sub WriteStyleSettings()
        Dim i As Integer, RowNum As Integer
        Dim str As String

        With _planDraw

            ' Flags in this and later rows are stored as 1 or 0 rather than True or False.
            RowNum = GetRowFromMatchString(.M53Bah3UaY, ResourceStrings3.StringTable.Get(1258))
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOARowHeight

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAClassWidth

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAColWidth

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .startaoarownum
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .startaoacolnum

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 7, 0, 0)).Value = .AOAPlan.GanttRowClassType

            ' This flag comes from the Gantt rows object rather than the plan, though it is kept
            ' in the same row.
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 8, 0, 0)).Value = IIf(.ExcelGanttRows.FrontOpenItem, 1, 0)

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 9, 0, 0)).Value = .AOAPlan.AOAFormStyle

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 10, 0, 0)).Value = IIf(.AOAPlan.AllDummyWorkUseTime, 1, 0)

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 11, 0, 0)).Value = .AOAPlan.PointNumDot


            RowNum = GetRowFromMatchString(.M53Bah3UaY, ResourceStrings3.StringTable.Get(1020))
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).LineType

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).LineWidth

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).LineStyle

            ' Colours are stored by Color.Name. That is the colour's name for a known colour, and
            ' for any other colour its ARGB value as eight hex digits, such as "ff336699".
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).LineColor.Name

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).ShapeName
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 7, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).TextFont.Name
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 8, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).TextFont.Size
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 9, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).TextFontColor.Name
            ' FontStyle is a flag set, so combined styles land in one cell as their sum; Bold (1)
            ' with Italic (2) gives 3.
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 10, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).TextFont.Style

            ' Whether names are drawn on this kind of line is a plan setting, not part of the
            ' style, but it is stored in column 11 of the style's row.
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 11, 0, 0)).Value = IIf(.AOAPlan.ALineWriteName, 1, 0)

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 12, 0, 0)).Value = IIf(.AOAPlan.AOATimeItemStyles(0).IsUseBackGrand, 1, 0)

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 13, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).BackgrandStyle
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 14, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).BackgrandHeight
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 15, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).BackgrandColor.Name

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 16, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).BackgrandHatch
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 17, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(0).ImageLayout

            ' Background images are saved as Base64 text so that each one fits in a single cell.
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 18, 0, 0)).Value = ToBase64String(.AOAPlan.AOATimeItemStyles(0).BackImage)

            ' Starting empty means a style with no layout texts writes an empty cell.
            str = ""
            For i = 0 To .AOAPlan.AOATimeItemStyles(0).LayoutTexts.Count - 1
                ' Each entry is the layout name, its text and a column-format marker, joined by
                ' the field separator (1614). Entries are joined by 1848, with none after the
                ' last. Two entries give name, 1614, text, 1614, marker, 1848, name, 1614, text,
                ' 1614, marker. A name or text that contains either separator cannot be split back
                ' into the same entries.
                str = str + .AOAPlan.AOATimeItemStyles(0).LayoutTexts(i).TimeItemTextLayoutName + ResourceStrings3.StringTable.Get(1614) + .AOAPlan.AOATimeItemStyles(0).LayoutTexts(i).Text + ResourceStrings3.StringTable.Get(1614) + IIf(.AOAPlan.AOATimeItemStyles(0).LayoutTexts(i).IsUsedColFormat, ResourceStrings3.StringTable.Get(796), ResourceStrings3.StringTable.Get(1608)) + IIf(i = .AOAPlan.AOATimeItemStyles(0).LayoutTexts.Count - 1, "", ResourceStrings3.StringTable.Get(1848))

            Next
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 19, 0, 0)).Value = str

            RowNum = GetRowFromMatchString(.M53Bah3UaY, ResourceStrings3.StringTable.Get(1076))
            ' This kind of line has no text settings, so columns 7 to 11 of its row are not
            ' written and keep their old contents.
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).LineType

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).LineWidth

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).LineStyle

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).LineColor.Name

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).ShapeName

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 12, 0, 0)).Value = IIf(.AOAPlan.AOATimeItemStyles(1).IsUseBackGrand, 1, 0)

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 13, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).BackgrandStyle
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 14, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).BackgrandHeight
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 15, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).BackgrandColor.Name

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 16, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).BackgrandHatch
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 17, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(1).ImageLayout

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 18, 0, 0)).Value = ToBase64String(.AOAPlan.AOATimeItemStyles(1).BackImage)

            RowNum = GetRowFromMatchString(.M53Bah3UaY, ResourceStrings3.StringTable.Get(1112))
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).LineType
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).LineWidth
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).LineStyle
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).LineColor.Name
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).ShapeName
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 7, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).TextFont.Name
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 8, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).TextFont.Size
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 9, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).TextFontColor.Name
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 10, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).TextFont.Style

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 11, 0, 0)).Value = IIf(.AOAPlan.TLineWriteName, 1, 0)

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 12, 0, 0)).Value = IIf(.AOAPlan.AOATimeItemStyles(2).IsUseBackGrand, 1, 0)

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 13, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).BackgrandStyle
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 14, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).BackgrandHeight
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 15, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).BackgrandColor.Name

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 16, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).BackgrandHatch
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 17, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(2).ImageLayout

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 18, 0, 0)).Value = ToBase64String(.AOAPlan.AOATimeItemStyles(2).BackImage)

            RowNum = GetRowFromMatchString(.M53Bah3UaY, ResourceStrings3.StringTable.Get(1146))
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineType
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineWidth
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineStyle
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineColor.Name
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).ShapeName
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 7, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFont.Name
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 8, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFont.Size
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 9, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFontColor.Name
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 10, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFont.Style

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 11, 0, 0)).Value = IIf(.AOAPlan.KLineWriteName, 1, 0)

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 12, 0, 0)).Value = IIf(.AOAPlan.AOATimeItemStyles(3).IsUseBackGrand, 1, 0)

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 13, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).BackgrandStyle
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 14, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).BackgrandHeight
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 15, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).BackgrandColor.Name

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 16, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).BackgrandHatch
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 17, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).ImageLayout

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 18, 0, 0)).Value = ToBase64String(.AOAPlan.AOATimeItemStyles(3).BackImage)

            ' Only width, style and colour are written for this line, in columns 3 to 5. Column 2
            ' and the rest of the row keep whatever they held.
            RowNum = GetRowFromMatchString(.M53Bah3UaY, ResourceStrings3.StringTable.Get(1178))

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(4).LineWidth

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(4).LineStyle

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(4).LineColor.Name

            RowNum = GetRowFromMatchString(.M53Bah3UaY, ResourceStrings3.StringTable.Get(2986))
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).LineType
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).LineWidth
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).LineStyle
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).LineColor.Name
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).ShapeName

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 12, 0, 0)).Value = IIf(.AOAPlan.AOATimeItemStyles(5).IsUseBackGrand, 1, 0)

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 13, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).BackgrandStyle
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 14, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).BackgrandHeight
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 15, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).BackgrandColor.Name

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 16, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).BackgrandHatch
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 17, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(5).ImageLayout

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 18, 0, 0)).Value = ToBase64String(.AOAPlan.AOATimeItemStyles(5).BackImage)

            ' The node row has its own column layout. Line width, style and colour start at column
            ' 2, one column left of the other rows, and the point shape and region X follow in
            ' columns 5 and 6. Its line and text values are read from style 3, the same style
            ' written to the row above.
            RowNum = GetRowFromMatchString(.M53Bah3UaY, ResourceStrings3.StringTable.Get(1220))
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineWidth
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineStyle
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).LineColor.Name

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAPlan.ItemPointStyle.Shape
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAPlan.ItemPointStyle.Region.X

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 7, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFont.Name
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 8, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFont.Size

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 9, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFontColor.Name
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 10, 0, 0)).Value = .AOAPlan.AOATimeItemStyles(3).TextFont.Style
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 11, 0, 0)).Value = .AOAPlan.ItemPointStyle.CodingStyle
            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 12, 0, 0)).Value = .AOAPlan.ItemPointStyle.UseLayoutImage

            .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 13, 0, 0)).Value = ToBase64String(.AOAPlan.ItemPointStyle.Image)


            ' Eight class levels, 0 to 7, each have their own row. The row's label is the base
            ' string with the level number added, so level 3 is found by the base text followed by
            ' "3".
            For i = 0 To 7
                RowNum = GetRowFromMatchString(.M53Bah3UaY, ResourceStrings3.StringTable.Get(1294) + i.ToString)
                .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 2, 0, 0)).Value = .AOAClassref(i).Font.Name

                .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 3, 0, 0)).Value = .AOAClassref(i).Font.Size

                .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 4, 0, 0)).Value = .AOAClassref(i).Font.Style
                .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 5, 0, 0)).Value = .AOAClassref(i).Color.Name

                .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 6, 0, 0)).Value = .AOAClassref(i).Backcolor.Name

                .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 7, 0, 0)).Value = .AOAClassref(i).HorzAlign

                .M53Bah3UaY.Range(RowColToExcelRange(RowNum, 8, 0, 0)).Value = .AOAClassref(i).VertAlign

            Next i

        End With

    End Sub


End Class
