' Writes the plan drawer's current settings back into its worksheet through
' _planDraw.InteropSheet. WriteInfo first fills fixed cells in rows 1 to 5. It then finds each
' labelled section by searching for a marker string with GetRowFromMatchString and writes that
' section's values in columns relative to the row it found. The time-item layout block is cleared
' and rewritten row by row. Lists are joined into single cells using a separator string from the
' resource table. Finally four more writer methods run in a fixed order. Every value comes from
' _planDraw, and every write targets its sheet.
Partial Public Class ExcelPlanFileWriter2


    ''' <summary>
    ''' RowColToExcelRange is called with zero end row and column to address one cell, and with a
    ''' real end row and column to address the block that gets cleared. An exception outside the two
    ''' Try blocks stops the method, so later sections and the trailing writer calls are skipped.
    ''' </summary>
    Public Sub WriteInfo()

        ' Rows 1 to 5 use hard-coded coordinates with no marker lookup, so the top of the sheet
        ' must keep exactly this layout. Row 1 column 6 is not written here.
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 2, 0, 0)).Value = Me._planDraw.LineLayoutName
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 3, 0, 0)).Value = Me._planDraw._caculatestyle
        ' Booleans are stored as 1 or 0 through IIf rather than as True/False text. The sections
        ' further down use "True"/"False" strings instead, so the format differs by section.
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 4, 0, 0)).Value = IIf(Me._planDraw.DrawPercent, 1, 0)
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 5, 0, 0)).Value = Me._planDraw.useSelectCalendar
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 7, 0, 0)).Value = Me._planDraw.DateScaler.StartOfWeek
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(1, 8, 0, 0)).Value = Me._planDraw.DateScaler.UnitDrawStyle

        ' The row 2 cells are written in the order 9, 8, then 2 to 7. Each cell is independent, so
        ' the order has no effect on the result.
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 9, 0, 0)).Value = Me._planDraw.codecolnum
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 8, 0, 0)).Value = Me._planDraw.itemcolnum
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 2, 0, 0)).Value = Me._planDraw.startganttrownum
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 3, 0, 0)).Value = Me._planDraw.startganttcolnum
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 4, 0, 0)).Value = Me._planDraw.starttimecol
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 5, 0, 0)).Value = Me._planDraw.endtimecol

        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 6, 0, 0)).Value = Me._planDraw.PeriodCol
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(2, 7, 0, 0)).Value = Me._planDraw.finishpecentcol

        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 4, 0, 0)).Value = Me._planDraw.designatedtimeused
        ' This flag goes to a cell whose address comes from the resource table. The same value is
        ' written again as 1/0 in the link-line section below, so it is stored in two places.
        If Me._planDraw.DrawLinkLine Then
            Me._planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(788)).Value = 1
        Else
            Me._planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(788)).Value = 0
        End If
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 5, 0, 0)).Value = Me._planDraw.TimeUnit
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 6, 0, 0)).Value = Me._planDraw.PeriodUnit
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(3, 7, 0, 0)).Value = Me._planDraw.EditTimeUnit

        ' ColWidth goes to row 5 column 2, while the neighbouring values go to row 4.
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(5, 2, 0, 0)).Value = Me._planDraw.ColWidth
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(4, 3, 0, 0)).Value = Me._planDraw.GanttDrawingBili
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(4, 7, 0, 0)).Value = IIf(Me._planDraw.DrawActualBar, 1, 0)
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(4, 8, 0, 0)).Value = Me._planDraw.DrawActualBarStyleName

        ' m is reused for each section. Every section's values start at column 2 of the row where
        ' its marker string was found.
        Dim m As Integer = ExcelPlanModule.GetRowFromMatchString(Me._planDraw.InteropSheet, "[连接线样式]")
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 2, 0, 0)).Value = IIf(Me._planDraw.DrawLinkLine, 1, 0)


        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 3, 0, 0)).Value = Me._planDraw.Linklinestyle.linestyle
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 4, 0, 0)).Value = Me._planDraw.Linklinestyle.linewidth
        ' Color.ToKnownColor returns 0 for a colour that was not created from a known colour. A
        ' custom RGB link colour is therefore stored as 0, and its actual value is not kept.
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 5, 0, 0)).Value = Int(Me._planDraw.Linklinestyle.linecolor.ToKnownColor())


        ' The prefixes go in columns 2 to 8, in the order year, quarter, month, week, day, hour,
        ' minute.
        m = ExcelPlanModule.GetRowFromMatchString(Me._planDraw.InteropSheet, "[日时间刻度参数]")
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 2, 0, 0)).Value = Me._planDraw.DateScaler.PrefixYear
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 3, 0, 0)).Value = Me._planDraw.DateScaler.PrefixQuarter
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 4, 0, 0)).Value = Me._planDraw.DateScaler.PrefixMonth
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 5, 0, 0)).Value = Me._planDraw.DateScaler.PrefixWeek

        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 6, 0, 0)).Value = Me._planDraw.DateScaler.PrefixDay
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 7, 0, 0)).Value = Me._planDraw.DateScaler.PrefixHour
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 8, 0, 0)).Value = Me._planDraw.DateScaler.PrefixMinute

        ' This row is found with a resource string rather than a literal. It uses the same column
        ' order as the prefix row, and also holds the month, week and day show styles in columns
        ' 11 to 13.
        m = ExcelPlanModule.GetRowFromMatchString(Me._planDraw.InteropSheet, ResourceStrings3.StringTable.Get(902))
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 2, 0, 0)).Value = Me._planDraw.DateScaler.SuffixYear
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 3, 0, 0)).Value = Me._planDraw.DateScaler.SuffixQuarter
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 4, 0, 0)).Value = Me._planDraw.DateScaler.SuffixMonth
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 5, 0, 0)).Value = Me._planDraw.DateScaler.SuffixWeek

        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 6, 0, 0)).Value = Me._planDraw.DateScaler.SuffixDay
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 7, 0, 0)).Value = Me._planDraw.DateScaler.SuffixHour
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 8, 0, 0)).Value = Me._planDraw.DateScaler.SuffixMinute

        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 11, 0, 0)).Value = Me._planDraw.DateScaler.MonthShowStyle
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 12, 0, 0)).Value = Me._planDraw.DateScaler.WeekShowStyle
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 13, 0, 0)).Value = Me._planDraw.DateScaler.DayShowStyle


        ' Each block is reset to 0 first, so a day or hour that is no longer visible does not keep
        ' a stale 1. Day index d lands in column d+2, so indexes 0 to 6 fill columns 2 to 8.
        m = ExcelPlanModule.GetRowFromMatchString(Me._planDraw.InteropSheet, "[星期]")
        Dim cols() As Integer = Me._planDraw.DateScaler.VisibleDays
        For i As Integer = 1 To 7
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, i + 1, 0, 0)).Value = 0
        Next
        For i As Integer = 0 To cols.Count - 1
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, cols(i) + 2, 0, 0)).Value = 1
        Next
        ' Hour index h lands in column h+9, so hour 0 is column 9 and hour 23 is column 32. This
        ' matches the 24 cells cleared just before.
        cols = Me._planDraw.DateScaler.VisibleHours
        For i As Integer = 1 To 24
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, i + 8, 0, 0)).Value = 0
        Next
        For i As Integer = 0 To cols.Count - 1
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, cols(i) + 9, 0, 0)).Value = 1
        Next

        ' The empty Catch means any failure here silently leaves the rest of this section
        ' unwritten, and the method goes on to the layouts.
        Try
            m = ExcelPlanModule.GetRowFromMatchString(Me._planDraw.InteropSheet, "[工作日颜色]")
            If Me._planDraw.DateScaler.IsDrawBackcolor Then
                Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 2, 0, 0)).Value = "True"
            Else
                Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 2, 0, 0)).Value = "False"
            End If
            ' Color.Name gives the known colour name for a named colour, and a hex ARGB string
            ' otherwise.
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, 3, 0, 0)).Value = Me._planDraw.DateScaler.BackColor.Name
            For i As Integer = 1 To 7
                ' The default indexed property of _planDraw is read with day indexes 0 to 6. The
                ' flags go in columns 4 to 10 and the colours in columns 11 to 17. When a flag is
                ' false, its colour cell is not touched and keeps whatever it held before.
                If Me._planDraw(i - 1) Then
                    Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, i + 3, 0, 0)).Value = "True"
                    Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, i + 3 + 7, 0, 0)).Value = Me._planDraw.Scalerdaycolor(i - 1).Name

                Else
                    Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(m, i + 3, 0, 0)).Value = "False"
                End If
            Next
        Catch ex As Exception

        End Try


        ' The layout rows start at the row of the first marker and end at the row of the second
        ' marker.
        Dim row1 As Integer = ExcelPlanModule.GetRowFromMatchString(Me._planDraw.InteropSheet, "[时标项]")
        Dim row2 As Integer = ExcelPlanModule.GetRowFromMatchString(Me._planDraw.InteropSheet, "[时间行定义-结束]")

        ' Clears values and formats from the marker row through the end-marker row, in columns 2
        ' to 26, the rows the layouts go to below. Stale layouts and fill colours do not survive;
        ' the markers in column A stay.
        Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1, 2, row2, 26)).Clear()

        ' Math.Min caps the loop at the number of rows between the markers. For example, with
        ' row1=20, row2=24 and 10 layouts, i runs 0 to 4, so only 5 layouts are written and the
        ' rest are dropped. With no layouts the upper bound is -1 and nothing is written.
        For i As Integer = 0 To Math.Min(row2 - row1, Me._planDraw.TimeItemLayouts.Count - 1)
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 2, 0, 0)).Value = Me._planDraw.TimeItemLayouts(i)._name
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 3, 0, 0)).Value = Me._planDraw.TimeItemLayouts(i)._timeItemStyle
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 4, 0, 0)).Value = Me._planDraw.TimeItemLayouts(i)._brushKind
            ' _FixedHeight is written here and again in column 16.
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 5, 0, 0)).Value = Me._planDraw.TimeItemLayouts(i)._FixedHeight
            ' RGB packs R + G*256 + B*65536, which is the byte order Excel's Interior.Color
            ' expects. Any alpha value is dropped.
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 6, 0, 0)).Interior.Color = RGB(Me._planDraw.TimeItemLayouts(i)._color.R, Me._planDraw.TimeItemLayouts(i)._color.G, Me._planDraw.TimeItemLayouts(i)._color.B)
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 7, 0, 0)).Interior.Color = RGB(Me._planDraw.TimeItemLayouts(i)._frameColor.R, Me._planDraw.TimeItemLayouts(i)._frameColor.G, Me._planDraw.TimeItemLayouts(i)._frameColor.B)
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 8, 0, 0)).Interior.Color = RGB(Me._planDraw.TimeItemLayouts(i)._gradientColor.R, Me._planDraw.TimeItemLayouts(i)._gradientColor.G, Me._planDraw.TimeItemLayouts(i)._gradientColor.B)
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 9, 0, 0)).Value = Me._planDraw.TimeItemLayouts(i)._hatchStyle
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 10, 0, 0)).Value = IIf(Me._planDraw.TimeItemLayouts(i)._shadow, 1, 0)
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 11, 0, 0)).Interior.Color = RGB(Me._planDraw.TimeItemLayouts(i)._shadowColor.R, Me._planDraw.TimeItemLayouts(i)._shadowColor.G, Me._planDraw.TimeItemLayouts(i)._shadowColor.B)
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 12, 0, 0)).Interior.Color = RGB(Me._planDraw.TimeItemLayouts(i)._PercentColor.R, Me._planDraw.TimeItemLayouts(i)._PercentColor.G, Me._planDraw.TimeItemLayouts(i)._PercentColor.B)

            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 13, 0, 0)).Value = IIf(Me._planDraw.TimeItemLayouts(i)._IsDrawPercent, 1, 0)
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 14, 0, 0)).Value = Me._planDraw.TimeItemLayouts(i)._PercentWidth
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 15, 0, 0)).Value = IIf(Me._planDraw.TimeItemLayouts(i)._FixedHeightUse, 1, 0)
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 16, 0, 0)).Value = Me._planDraw.TimeItemLayouts(i)._FixedHeight
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 17, 0, 0)).Value = Me._planDraw.TimeItemLayouts(i).WhichImageUse
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 18, 0, 0)).Value = Me._planDraw.TimeItemLayouts(i).ImageLayout


            ' The image index is written as a Base64 string produced by ExcelPlanModule.
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 19, 0, 0)).Value = ExcelPlanModule.ToBase64String(Me._planDraw.TimeItemLayouts(i)._imageIndex)
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 20, 0, 0)).Value = Me._planDraw.TimeItemLayouts(i)._timeItemStyleDetail

            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 21, 0, 0)).Value = Me._planDraw.TimeItemLayouts(i).ExcelDrawingName

            ' After the fills are set, the same cells also receive the colour names as values.
            ' Offsets 0, 1, 2, 5 and 6 map to columns 6, 7, 8, 11 and 12, which are exactly the
            ' filled cells. A failure stops the remaining names for this layout only; the loop
            ' continues with the next layout.
            Try
                With Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 6, 0, 0))
                    .Value = Me._planDraw.TimeItemLayouts(i)._color.Name
                    .Offset(0, 1).Value = Me._planDraw.TimeItemLayouts(i)._frameColor.Name
                    .Offset(0, 2).Value = Me._planDraw.TimeItemLayouts(i)._gradientColor.Name
                    .Offset(0, 5).Value = Me._planDraw.TimeItemLayouts(i)._shadowColor.Name
                    .Offset(0, 6).Value = Me._planDraw.TimeItemLayouts(i)._PercentColor.Name
                End With
            Catch ex As Exception

            End Try

            ' Each text entry becomes name, separator, text, separator, True/False. Entries are
            ' joined with "|", and no "|" follows the last entry. Two entries give "n1 s t1 s
            ' True|n2 s t2 s False", where s stands for the separator. A layout with no texts gets
            ' an empty cell.
            Dim info As String = ""
            For j As Integer = 0 To Me._planDraw.TimeItemLayouts(i).LayoutTexts.Count - 1
                info = info + Me._planDraw.TimeItemLayouts(i).LayoutTexts(j).TimeItemTextLayoutName + ResourceStrings3.StringTable.Get(1614) + Me._planDraw.TimeItemLayouts(i).LayoutTexts(j).Text + ResourceStrings3.StringTable.Get(1614) + IIf(Me._planDraw.TimeItemLayouts(i).LayoutTexts(j).IsUsedColFormat, "True", "False") + IIf(j = Me._planDraw.TimeItemLayouts(i).LayoutTexts.Count - 1, "", "|")
            Next j
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row1 + i, 22, 0, 0)).Value = info
        Next


        ' str is reused for both output lists. It is reset before the second list so the first
        ' list's text is not carried over.
        Dim str As String = ""
        Try
            Dim row As Integer = ExcelPlanModule.GetRowFromMatchString(Me._planDraw.InteropSheet, "[输出内容]")
            Dim i As Integer
            ' When the loop ends, i equals Length - 1, so the last element is appended without a
            ' separator. For example, {3, 5, 7} gives 3, sep, 5, sep, 7. An empty array gives an
            ' empty list.
            For i = 0 To Me._planDraw.outwordcol.Length - 2
                str = str + Me._planDraw.outwordcol(i).ToString + ResourceStrings3.StringTable.Get(1614)
            Next
            ' If outwordcol is Nothing, reading Length throws. The Catch below then also skips
            ' outcadcol, leaving both cells unwritten.
            If Me._planDraw.outwordcol.Length > 0 Then str = str + Me._planDraw.outwordcol(i).ToString
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row, 2, 0, 0)).Value = str

            str = ""
            ' The For loop assigns i again, so the append after this loop uses outcadcol's last
            ' index, not the one left over from outwordcol.
            For i = 0 To Me._planDraw.outcadcol.Length - 2
                str = str + Me._planDraw.outcadcol(i).ToString + ResourceStrings3.StringTable.Get(1614)
            Next
            If Me._planDraw.outcadcol.Length > 0 Then str = str + Me._planDraw.outcadcol(i).ToString
            Me._planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(row, 3, 0, 0)).Value = str
        Catch ex As Exception

        End Try


        ' These writer calls are reached only if every step above outside the guarded blocks
        ' succeeded. Each one writes a further part of the sheet from _planDraw.
        Me.WriteStyleSettings()
        Me.WriteTimeItemTexts()

        Me.WriteCalendarSettings()

        Me.WriteLegend()

    End Sub


End Class
