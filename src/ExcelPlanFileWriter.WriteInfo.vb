' Saves the plan drawing's settings into the settings worksheet so they travel with the workbook.
' Fixed settings go to fixed cells. Other sections are found at run time: WorksheetFunction.Match
' looks up a label in A1:A2000, and the values are written across that label's row. Sections
' wrapped in Try are skipped silently when their label is missing or a value cannot be read. A
' missing label outside a Try ends the whole save at that point. The four section writers at the
' end run only after all of this succeeds.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel
Imports System.Windows.Forms
Imports ExcelPlanAddin.ExcelPlanModule

Partial Public Class ExcelPlanFileWriter

    ' Texts of the on/off flags on the settings sheet, as ExcelPlanFileWriter2.WriteInfo writes them.
    Private Const _true As String = "True"
    Private Const _false As String = "False"

    ''' <summary>
    ''' Reads everything from _planDraw and writes only to _planDraw.InteropSheet; it returns
    ''' nothing and changes no drawing state.
    ''' </summary>
    Public Sub WriteInfo()


        _planDraw.InteropSheet.Range(RowColToExcelRange(1, 3)).Value = _planDraw._caculatestyle

        ' IIf returns a boxed 1 or 0, so the cell holds a number rather than the text True or
        ' False.
        _planDraw.InteropSheet.Range(RowColToExcelRange(1, 4)).Value = IIf(_planDraw.DrawPercent = True, 1, 0)
        _planDraw.InteropSheet.Range(RowColToExcelRange(1, 5)).Value = _planDraw.useSelectCalendar
        ' The week-start setting is stored as its integer value, so a reader must cast it back to
        ' the same enum.
        _planDraw.InteropSheet.Range(RowColToExcelRange(1, 7)).Value = CInt(_planDraw.DateScaler.StartOfWeek)
        _planDraw.InteropSheet.Range(RowColToExcelRange(1, 8)).Value = _planDraw.DateScaler.UnitDrawStyle
        _planDraw.InteropSheet.Range(RowColToExcelRange(2, 9)).Value = _planDraw.codecolnum
        _planDraw.InteropSheet.Range(RowColToExcelRange(2, 8)).Value = _planDraw.itemcolnum

        _planDraw.InteropSheet.Range(RowColToExcelRange(2, 2)).Value = _planDraw.startganttrownum
        _planDraw.InteropSheet.Range(RowColToExcelRange(2, 3)).Value = _planDraw.startganttcolnum
        _planDraw.InteropSheet.Range(RowColToExcelRange(2, 4)).Value = _planDraw.starttimecol
        _planDraw.InteropSheet.Range(RowColToExcelRange(2, 5)).Value = _planDraw.endtimecol
        _planDraw.InteropSheet.Range(RowColToExcelRange(2, 6)).Value = _planDraw.PeriodCol
        _planDraw.InteropSheet.Range(RowColToExcelRange(2, 7)).Value = _planDraw.finishpecentcol
        _planDraw.InteropSheet.Range(RowColToExcelRange(3, 4)).Value = _planDraw.designatedtimeused

        ' The same link-line flag is written again to row 7, column 2 below, so both places stay
        ' in step; this named cell must exist in the workbook.
        If _planDraw.DrawLinkLine = True Then
            _planDraw.InteropSheet.Range("是否绘制链接线").Value = 1
        Else
            _planDraw.InteropSheet.Range("是否绘制链接线").Value = 0
        End If
        _planDraw.InteropSheet.Range(RowColToExcelRange(3, 5)).Value = _planDraw.TimeUnit
        _planDraw.InteropSheet.Range(RowColToExcelRange(3, 6)).Value = _planDraw.PeriodUnit
        _planDraw.InteropSheet.Range(RowColToExcelRange(3, 7)).Value = _planDraw.EditTimeUnit

        _planDraw.InteropSheet.Range(RowColToExcelRange(5, 2)).Value = _planDraw.ColWidth
        _planDraw.InteropSheet.Range(RowColToExcelRange(4, 3)).Value = _planDraw.GanttDrawingBili
        _planDraw.InteropSheet.Range(RowColToExcelRange(4, 7)).Value = IIf(_planDraw.DrawActualBar = True, 1, 0)
        _planDraw.InteropSheet.Range(RowColToExcelRange(4, 8)).Value = _planDraw.DrawActualBarStyleName

        _planDraw.InteropSheet.Range(RowColToExcelRange(7, 2)).Value = IIf(_planDraw.DrawLinkLine, 1, 0)
        _planDraw.InteropSheet.Range(RowColToExcelRange(7, 3)).Value = _planDraw.Linklinestyle.linestyle
        _planDraw.InteropSheet.Range(RowColToExcelRange(7, 4)).Value = _planDraw.Linklinestyle.linewidth
        ' Only the KnownColor number is kept; a colour built from raw RGB has no known colour, so
        ' it is stored as 0 and its exact shade is lost.
        _planDraw.InteropSheet.Range(RowColToExcelRange(7, 5)).Value = Int(_planDraw.Linklinestyle.linecolor.ToKnownColor)

        Dim lastrowindex As Integer
        ' The match type 0 asks for an exact match. Because the range starts at A1, the position
        ' Match returns is also the sheet row. If the label is not in A1:A2000, Match raises an
        ' error, and no Try catches it here.
        lastrowindex = _planDraw.ExcelApp.WorksheetFunction.Match("时间单位比例缩放系数", _planDraw.InteropSheet.Range("A1:A2000"), 0)
        ' The seven scale prefixes fill columns 2 through 8 of the label's row, in order from year
        ' to minute.
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 2)).Value = _planDraw.DateScaler.PrefixYear
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 3)).Value = _planDraw.DateScaler.PrefixQuarter
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 4)).Value = _planDraw.DateScaler.PrefixMonth
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 5)).Value = _planDraw.DateScaler.PrefixWeek
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 6)).Value = _planDraw.DateScaler.PrefixDay
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 7)).Value = _planDraw.DateScaler.PrefixHour
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 8)).Value = _planDraw.DateScaler.PrefixMinute

        lastrowindex = _planDraw.ExcelApp.WorksheetFunction.Match("时间单位后缀", _planDraw.InteropSheet.Range("A1:A2000"), 0)
        ' The suffix row uses the same column order as the prefix row, year in column 2 through
        ' minute in column 8.
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 2)).Value = _planDraw.DateScaler.SuffixYear
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 3)).Value = _planDraw.DateScaler.SuffixQuarter
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 4)).Value = _planDraw.DateScaler.SuffixMonth
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 5)).Value = _planDraw.DateScaler.SuffixWeek
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 6)).Value = _planDraw.DateScaler.SuffixDay
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 7)).Value = _planDraw.DateScaler.SuffixHour
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 8)).Value = _planDraw.DateScaler.SuffixMinute

        ' The show styles share the suffix row and are placed in columns 11 to 13, after the gap
        ' at 9 and 10.
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 11)).Value = _planDraw.DateScaler.MonthShowStyle
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 12)).Value = _planDraw.DateScaler.WeekShowStyle
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex, 13)).Value = _planDraw.DateScaler.DayShowStyle

        Dim lastrowindex1 As Integer
        lastrowindex1 = _planDraw.ExcelApp.WorksheetFunction.Match("周结构设置", _planDraw.InteropSheet.Range("A1:A2000"), 0)
        Dim shownum() As Integer = _planDraw.DateScaler.VisibleDays
        For i As Integer = 1 To 7
            ' First all seven day cells, columns 2 to 8, are cleared to 0, so a day that is no
            ' longer visible does not keep an old 1.
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex1, i + 1)).Value = 0
        Next
        For i As Integer = 0 To shownum.Count - 1
            ' A day value d marks column d + 2. For example, VisibleDays {0, 6} sets columns 2 and
            ' 8 to 1 and leaves 3 to 7 at 0.
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex1, shownum(i) + 2)).Value = 1
        Next

        shownum = _planDraw.DateScaler.VisibleHours
        For i As Integer = 1 To 24
            ' The 24 hour cells, columns 9 to 32 on the same row, are reset to 0 before the
            ' visible hours are marked.
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex1, i + 8)).Value = 0
        Next
        For i As Integer = 0 To shownum.Count - 1
            ' Hour h marks column h + 9, so hour 0 lands in column 9 and hour 23 in column 32, the
            ' last one cleared above.
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex1, shownum(i) + 9)).Value = 1
        Next

        Try
            ' Everything in this block is optional. A missing label, or any failure part way
            ' through, leaves the rest of this row unwritten and the save carries on.
            lastrowindex1 = _planDraw.ExcelApp.WorksheetFunction.Match("背景颜色设置", _planDraw.InteropSheet.Range("A1:A2000"), 0)
            If _planDraw.DateScaler.IsDrawBackcolor Then
                _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex1, 2)).Value = _true
            Else
                _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex1, 2)).Value = _false
            End If
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex1, 3)).Value = _planDraw.DateScaler.BackColor.Name
            For i As Integer = 1 To 7
                ' The default indexed member of _planDraw is read for day i - 1. Its flag goes to
                ' columns 4 to 10. Only when it is true is the colour name written seven columns
                ' further right, in columns 11 to 17.
                If _planDraw(i - 1) Then
                    _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex1, i + 3)).Value = _true
                    _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex1, i + 3 + 7)).Value = _planDraw.Scalerdaycolor(i - 1).Name
                Else
                    _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex1, i + 3)).Value = _false
                End If
            Next
        Catch ex As Exception
        End Try

        Dim lastrowindex2 As Integer
        lastrowindex2 = _planDraw.ExcelApp.WorksheetFunction.Match("样式类别名称", _planDraw.InteropSheet.Range("A1:A2000"), 0)
        Dim lastrowindex3 As Integer
        lastrowindex3 = _planDraw.ExcelApp.WorksheetFunction.Match("样式类别名称结尾", _planDraw.InteropSheet.Range("A1:A2000"), 0)

        ' Clear removes both values and formatting over columns 2 to 26 of the span. This also
        ' wipes the fill colours left by earlier saves before new ones are painted.
        _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2, 2, lastrowindex3, 26)).Clear()
        Dim itemlayouts As String
        ' The layouts fill the rows from the start label through the end label, the span cleared
        ' above; the labels sit in column A, so no layout overwrites them. With markers at rows 40
        ' and 60 and 25 layouts, i runs 0..20 and the remaining layouts are not written.
        For i As Integer = 0 To Math.Min(lastrowindex3 - lastrowindex2, _planDraw.TimeItemLayouts.Count - 1)
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 2)).Value = _planDraw.TimeItemLayouts(i)._name

            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 3)).Value = _planDraw.TimeItemLayouts(i)._timeItemStyle
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 4)).Value = CInt(_planDraw.TimeItemLayouts(i)._brushKind)
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 5)).Value = _planDraw.TimeItemLayouts(i)._FixedHeight
            ' VB's RGB computes R + G*256 + B*65536, the order Excel's Interior.Color expects.
            ' Pure red (255, 0, 0) gives 255.
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 6)).Interior.Color = RGB(_planDraw.TimeItemLayouts(i)._color.R, _planDraw.TimeItemLayouts(i)._color.G, _planDraw.TimeItemLayouts(i)._color.B)
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 7)).Interior.Color = RGB(_planDraw.TimeItemLayouts(i)._frameColor.R, _planDraw.TimeItemLayouts(i)._frameColor.G, _planDraw.TimeItemLayouts(i)._frameColor.B)
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 8)).Interior.Color = RGB(_planDraw.TimeItemLayouts(i)._gradientColor.R, _planDraw.TimeItemLayouts(i)._gradientColor.G, _planDraw.TimeItemLayouts(i)._gradientColor.B)
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 9)).Value = _planDraw.TimeItemLayouts(i)._hatchStyle
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 10)).Value = IIf(_planDraw.TimeItemLayouts(i)._shadow = True, 1, 0)
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 11)).Interior.Color = RGB(_planDraw.TimeItemLayouts(i)._shadowColor.R, _planDraw.TimeItemLayouts(i)._shadowColor.G, _planDraw.TimeItemLayouts(i)._shadowColor.B)
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 12)).Interior.Color = RGB(_planDraw.TimeItemLayouts(i)._PercentColor.R, _planDraw.TimeItemLayouts(i)._PercentColor.G, _planDraw.TimeItemLayouts(i)._PercentColor.B)
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 13)).Value = IIf(_planDraw.TimeItemLayouts(i)._IsDrawPercent = True, 1, 0)
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 14)).Value = _planDraw.TimeItemLayouts(i)._PercentWidth

            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 15)).Value = IIf(_planDraw.TimeItemLayouts(i)._FixedHeightUse = True, 1, 0)
            ' _FixedHeight is written to both column 5 and column 16, so either column can be read
            ' back.
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 16)).Value = _planDraw.TimeItemLayouts(i)._FixedHeight
            ' Columns 17 to 20 hold the image choice and layout, the image index encoded by
            ' ExcelPlanModule.ToBase64String, and the style detail.
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 17)).Value = _planDraw.TimeItemLayouts(i).WhichImageUse
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 18)).Value = _planDraw.TimeItemLayouts(i).ImageLayout
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 19)).Value = ExcelPlanModule.ToBase64String(_planDraw.TimeItemLayouts(i)._imageIndex)
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 20)).Value = _planDraw.TimeItemLayouts(i)._timeItemStyleDetail
            Try
                ' The offsets 0, 1, 2, 5 and 6 from column 6 reach columns 6, 7, 8, 11 and 12, the
                ' cells just filled with colour. Each of them ends up with both a fill and the
                ' colour's name as text. A failure here skips only the names for this layout.
                With _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex2 + i, 6))
                    .Value = _planDraw.TimeItemLayouts(i)._color.Name
                    .Offset(0, 1).Value = _planDraw.TimeItemLayouts(i)._frameColor.Name
                    .Offset(0, 2).Value = _planDraw.TimeItemLayouts(i)._gradientColor.Name
                    .Offset(0, 5).Value = _planDraw.TimeItemLayouts(i)._shadowColor.Name
                    .Offset(0, 6).Value = _planDraw.TimeItemLayouts(i)._PercentColor.Name
                End With

            Catch ex As Exception
            End Try

        Next

        itemlayouts = ""
        Try
            Dim i As Integer
            ' Both column lists go into the row of this label. A missing label, or an array that
            ' is Nothing, skips both.
            lastrowindex1 = _planDraw.ExcelApp.WorksheetFunction.Match("外部聚类字列表", _planDraw.InteropSheet.Range("A1:A2000"), 0)
            ' After this loop i equals Length - 1, so the last element is appended without a
            ' trailing separator; {3, 5, 7} becomes "3->5->7". An empty array writes an empty
            ' list; a Nothing array throws here and the Catch swallows it.
            For i = 0 To _planDraw.outwordcol.Length - 2
                itemlayouts = itemlayouts + _planDraw.outwordcol(i).ToString + "->"
            Next
            If _planDraw.outwordcol.Length > 0 Then itemlayouts = itemlayouts + _planDraw.outwordcol(i).ToString
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex1, 2)).Value = itemlayouts

            itemlayouts = ""
            ' This loop reuses i, so the append below uses the last index of outcadcol, not of
            ' outwordcol. The joining rule is the same, and the result goes to column 3.
            For i = 0 To _planDraw.outcadcol.Length - 2
                itemlayouts = itemlayouts + _planDraw.outcadcol(i).ToString + "->"
            Next
            If _planDraw.outcadcol.Length > 0 Then itemlayouts = itemlayouts + _planDraw.outcadcol(i).ToString
            _planDraw.InteropSheet.Range(RowColToExcelRange(lastrowindex1, 3)).Value = itemlayouts
        Catch

        End Try

        ' These writers run in this fixed order, and only after every step above has finished
        ' without an uncaught error.
        WriteStylesToSheet()
        WriteTimeItemTexts()
        WriteCalendarSettings()
        WriteLegend()
    End Sub

End Class
