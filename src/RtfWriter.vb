' Exports a plan's Gantt chart from an Excel worksheet into an RTF document built with
' XUtilityLib.RtfWriter. The constructor binds the writer to an ExcelPlanDraw and a target file
' and takes the project's start and end times as the default range; the public properties set
' paper, margins, column and row sizes and the time unit. WriteRtfFile runs the whole export: it
' orders and aligns the time range, works out how many time columns fit beside the exported text
' columns, builds one table, fills the text cells, the two-row time scale and the bar images, then
' saves. The private steps share mutable fields (table, startgantt, startgantt2, frozencol,
' columnwidth), so they only work in the order WriteRtfFile calls them.
Imports System.Reflection
Imports XUtilityLib.RtfWriter

Public Class RtfWriter

    ''' <summary>
    ''' Source of everything exported: worksheet cells, task rows, date scaler and bar layouts. It
    ''' is set once, in the constructor.
    ''' </summary>
    Dim planDraw As ExcelPlanDraw

    '<name="自定义">

    Private starttime1 As Date

    '以下根据用户定义变化
    Private EndTime1 As Date
    '   <name="fileformat" displayname="文件保存格式"  >
    Private FileFormat1 As String = "*.rtf ,rtf文件|*.rtf|*.所有文件|*.*"
    ''' <summary>
    ''' Path passed to rtfdoc.save at the end of WriteRtfFile.
    ''' </summary>
    Private fileName As String


    Private drawgantt As Boolean = True
    Private drawaoa As Boolean = True
    ''' <summary>
    ''' Resolution of one time column; the TimeUnit setter never stores weeks here.
    ''' </summary>
    Private TimeResL As TimeResolution

    ''' <summary>
    ''' At first this is the requested time column width, used only to estimate how many columns
    ''' fit. WriteRtfFile then overwrites it with the width that fills the page exactly, or 0 when
    ''' no time column fits, and every later bar position and width is computed from that value.
    ''' </summary>
    Private columnwidth As Integer
    ''' <summary>
    ''' Applied to every table row; it is also the base height of each bar image before GanttBili
    ''' scales it.
    ''' </summary>
    Private rowsheight1 As Integer

    Private sheettimeresL As TimeResolution
    Private drawsplitline As Boolean = False

    ''' <summary>
    ''' 越小，柱子越扁平
    ''' </summary>
    ''' <remarks></remarks>
    Private GanttBili As Single = 1.0!




    ''' <summary>
    ''' GetWidth maps only Letter, A3 and A4 to widths; for any other size paperwidth and pagelong
    ''' keep their previous values, which are 0 on a new instance.
    ''' </summary>
    Private papersize1 As PaperSize = PaperSize.A4
    ''' <summary>
    ''' Usable table width, in the same units as the margins and column widths; filled by GetWidth
    ''' before any layout maths.
    ''' </summary>
    Private paperwidth As Integer

    ''' <summary>
    ''' Page height counterpart of paperwidth; it only matters when Portrait swaps the two.
    ''' </summary>
    Private pagelong As Integer
    Private paperorient As PaperOrientation = PaperOrientation.Landscape

    Private papertopmargin1 As Integer

    Private paperleftmargin1 As Integer

    Private paperrightmargin1 As Integer

    Private paperbottommargin1 As Integer

    ''' <summary>
    ''' Main table holding the header rows, the task text and the merged timeline cells;
    ''' drawganttbar later points this field at a second table.
    ''' </summary>
    Private table As RtfTable

    ''' <summary>
    ''' Multiplier that turns an Excel ColumnWidth into a table column width. Example: a sheet
    ''' column 10 wide becomes 64.44.
    ''' </summary>
    Private colwidthfactor As Single = 6.444!

    Private licp1 As Integer = 1

    Public Property StartTime() As Date
        Get
            StartTime = Me.starttime1
        End Get
        Set(ByVal value As Date)
            starttime1 = value
        End Set
    End Property

    Public Property EndTime() As Date
        Get
            EndTime = Me.EndTime1
        End Get
        Set(ByVal value As Date)
            EndTime1 = value
        End Set
    End Property

    Public Property FileFormat() As String
        Get
            FileFormat = Me.FileFormat1
        End Get
        Set(ByVal value As String)
            FileFormat1 = value
        End Set
    End Property

    Public Property GanttOut() As Boolean
        Get
            GanttOut = Me.drawgantt
        End Get
        Set(ByVal value As Boolean)
            Me.drawgantt = value
        End Set
    End Property
    Public Property AOAOut() As Boolean
        Get
            AOAOut = Me.drawaoa
        End Get
        Set(ByVal value As Boolean)
            Me.drawaoa = value
        End Set
    End Property

    ''' <summary>
    ''' Weeks is stored as days, so the weeks branch in drawwetimeline is never reached through this
    ''' property.
    ''' </summary>
    Public Property TimeUnit() As TimeResolution
        Get
            TimeUnit = Me.TimeResL
        End Get
        Set(ByVal value As TimeResolution)
            If value = TimeResolution.weeks Then
                value = TimeResolution.days
            End If
            Me.TimeResL = value
        End Set
    End Property


    ''' <summary>
    ''' The value set here is overwritten during WriteRtfFile, so reading it after an export gives
    ''' the computed width, not the requested one.
    ''' </summary>
    Public Property ColWidth() As Integer
        Get
            ColWidth = Me.columnwidth
        End Get
        Set(ByVal value As Integer)
            Me.columnwidth = value
        End Set
    End Property

    Public Property RowsHeight() As Integer
        Get
            RowsHeight = Me.rowsheight1
        End Get
        Set(ByVal value As Integer)
            Me.rowsheight1 = value
        End Set
    End Property

    Public Property SheetTime() As TimeResolution
        Get
            SheetTime = Me.sheettimeresL
        End Get
        Set(ByVal value As TimeResolution)
            sheettimeresL = value
        End Set
    End Property

    Public Property DrawGanttSplitLine() As Boolean
        Get
            DrawGanttSplitLine = Me.drawsplitline
        End Get
        Set(ByVal value As Boolean)
            Me.drawsplitline = value
        End Set
    End Property
    Public Property GanttDrawingBili As Single
        Get
            Return Me.GanttBili
        End Get
        Set(value As Single)
            Me.GanttBili = value
        End Set
    End Property

    Public Property PaperSize As PaperSize
        Get
            Return Me.papersize1
        End Get
        Set(value As PaperSize)
            Me.papersize1 = value
        End Set
    End Property

    Public Property PaperOrientation As PaperOrientation
        Get
            PaperOrientation = Me.paperorient
        End Get
        Set(value As PaperOrientation)
            Me.paperorient = value
        End Set
    End Property

    Public Property PaperTopMargin As Integer
        Get
            Return Me.papertopmargin1
        End Get
        Set(value As Integer)
            Me.papertopmargin1 = value
        End Set
    End Property

    Public Property PaperLeftMargin As Integer
        Get
            Return Me.paperleftmargin1
        End Get
        Set(value As Integer)
            Me.paperleftmargin1 = value
        End Set
    End Property

    Public Property PaperRightMargin As Integer
        Get
            Return Me.paperrightmargin1
        End Get
        Set(value As Integer)
            Me.paperrightmargin1 = value
        End Set
    End Property

    Public Property PaperBottomMargin As Integer
        Get
            Return Me.paperbottommargin1
        End Get
        Set(value As Integer)
            Me.paperbottommargin1 = value
        End Set
    End Property


    ''' <summary>
    ''' 以下为rtf创建过程中临时使用的变量，不可以自定义
    ''' </summary>
    ''' <remarks></remarks>
    '  <name="自定义属性">
    Private rtfdoc As RtfDocument

    Private ganttrowstart As Integer = 1

    ''' <summary>
    ''' Number of text columns plus the number of time columns of the requested width that fit in
    ''' the space left on the page.
    ''' </summary>
    Private fittingColumnCount As Integer

    ''' <summary>
    ''' Total number of table columns: the exported text columns first, then the time columns. Every
    ''' column loop and every clipping check counts against it.
    ''' </summary>
    Private frozencol As Integer

    Private tablewidth As Integer

    Private reservedcol As Integer

    Private reservedrows As Integer = 5

    ''' <summary>
    ''' Only stores references and default times; no document is created until WriteRtfFile.
    ''' </summary>
    Public Sub New(ByVal ownerplan As ExcelPlanDraw, ByVal FileName As String)
        planDraw = ownerplan
        Me.fileName = FileName

        ' Defaults the exported range to the whole project; callers may narrow it through
        ' StartTime and EndTime before WriteRtfFile.
        starttime1 = planDraw.ExcelGanttRows.ProjectStartTime
        EndTime1 = planDraw.ExcelGanttRows.ProjectEndTime
    End Sub

    ''' <summary>
    ''' Each call builds a fresh document, but the fields startgantt, startgantt2, tablewidth and
    ''' columnwidth carry over from the previous call, and the range fields are rewritten in place.
    ''' </summary>
    Public Sub WriteRtfFile()
        ' The document's language is Simplified Chinese whatever the sheet contains.
        rtfdoc = New RtfDocument(papersize1, paperorient, Lcid.SimplifiedChinese)
        ' Swapping makes the range ascending, so a reversed StartTime and EndTime still export the
        ' same span.
        If Me.starttime1 > Me.EndTime1 Then
            Dim earlier = Me.EndTime1
            Me.EndTime1 = Me.starttime1
            Me.starttime1 = earlier
        End If
        ' Both ends pass through GetIntDateTime with the date scaler's start of week. The start
        ' passes True and the end passes False, and the results replace the stored range.
        Me.starttime1 = GetIntDateTime(Me.starttime1, Me.TimeResL, planDraw.DateScaler.StartOfWeek, True)
        Me.EndTime1 = GetIntDateTime(Me.EndTime1, Me.TimeResL, planDraw.DateScaler.StartOfWeek, False)
        ' Margins go straight into the document and are subtracted again below when the width left
        ' for time columns is computed.
        rtfdoc.Margins(Direction.Top) = papertopmargin1
        rtfdoc.Margins(Direction.Left) = paperleftmargin1
        rtfdoc.Margins(Direction.Right) = paperrightmargin1
        rtfdoc.Margins(Direction.Bottom) = paperbottommargin1
        ' Must run before the width maths below, because paperwidth is set only here.
        GetWidth()
        Dim title = rtfdoc.addParagraph()
        ' The title paragraph takes both its text and its font name from sheet cell B1 and is
        ' centred above the table.
        title.DefaultCharFormat.Font = rtfdoc.createFont(planDraw.GanttworkSheet.Range("B1").Font.Name)
        title.Text = planDraw.GanttworkSheet.Range("B1").Value
        title.Alignment = Align.Center

        Dim textColumnsWidth As Integer
        ' outwordcol lists the exported columns as offsets, and hidecol is added to reach the real
        ' sheet column. Each width is scaled by colwidthfactor and added to an Integer, so every
        ' step is rounded.
        For i As Integer = 0 To planDraw.outwordcol.Length - 1
            textColumnsWidth += planDraw.GanttworkSheet.Columns(planDraw.outwordcol(i) + planDraw.hidecol).ColumnWidth * colwidthfactor
        Next
        ' Example: A4 landscape gives 849; with text columns totalling 300, margins of 40 each and
        ' a requested column width of 20, (849 - 300 - 80) / 20 = 23.45. Adding 3 text columns
        ' gives 26.45, which CInt rounds to 26.
        fittingColumnCount = CInt(planDraw.outwordcol.Length + (Me.paperwidth - textColumnsWidth - Me.paperleftmargin1 - Me.paperrightmargin1) / Me.columnwidth)
        ' The time columns are also capped by the number of grid cells the range needs at this
        ' resolution, so a short range never produces empty trailing columns.
        Me.frozencol = CInt(Math.Min(CSng(fittingColumnCount), planDraw.outwordcol.Length + GetGridNumAccordTime(planDraw, Me.starttime1, Me.EndTime1, Me.EndTime1, Me.TimeResL)))


        ' When even the text columns do not fit, the export stops here with a message box and no
        ' file is written.
        If frozencol < planDraw.outwordcol.Length Then
            MsgBox("版面宽度不足以放下时间单元，提高时间精度将不由此导致，请检查设置！")
            Exit Sub
        End If
        ' Two header rows plus one row per task, or two per task when actual bars are drawn.
        ' Example: 10 tasks with actual bars give 22 rows.
        table = rtfdoc.addTable((planDraw.ExcelGanttRows.Count * IIf(planDraw.DrawActualBar, 2, 1)) + 2, Me.frozencol)
        table.setInnerBorder(BorderStyle.Single, 1.5!)
        table.setOuterBorder(BorderStyle.Single, 3!)
        table.Alignment = Align.None
        Dim textColWidth As Single
        ' Widths are read from sheet row 1 of each exported column, so the RTF text columns keep
        ' the sheet's proportions.
        For i As Integer = 0 To Math.Min(planDraw.outwordcol.Length, frozencol) - 1
            textColWidth = planDraw.GanttworkSheet.Range(RowColToExcelRange(1, planDraw.outwordcol(i) + planDraw.hidecol, 0, 0), Missing.Value).ColumnWidth * colwidthfactor
            table.setColWidth(i, textColWidth)

            tablewidth += textColWidth
        Next
        ' The time column width is recomputed so the time columns exactly fill what is left.
        ' Example: 469 left over 23 time columns gives 20.39, which rounds to 20. With no time
        ' columns it becomes 0, and every bar width computed from it is then 0.
        If Me.frozencol > planDraw.outwordcol.Length Then
            Me.columnwidth = CInt((Me.paperwidth - textColumnsWidth - Me.paperleftmargin1 - Me.paperrightmargin1) / (Me.frozencol - planDraw.outwordcol.Length))
        Else
            Me.columnwidth = 0
        End If
        ' Only the time columns get the uniform width; the text columns keep the widths set above.
        For i As Integer = planDraw.outwordcol.Length To Me.frozencol - 1
            table.setColWidth(i, Me.columnwidth)
            tablewidth += Me.columnwidth

        Next

        ' Every row, header rows included, gets the same fixed height.
        For j As Integer = 0 To table.RowCount - 1
            table.setRowHeight(j, rowsheight1)
        Next

        ' setheadtxt fills rows 0 and 1 of the text columns. outgJLLevel then writes the task text
        ' from row 2 onward and moves startgantt past each task, and drawganttline styles the time
        ' header cells before any text goes into them.
        setheadtxt()
        ' outgJLLevel reads and advances startgantt, so it must point at the first task row first.
        startgantt = 2
        ' The two header rows are marked as the table's title rows.
        table.TitleRowCount = 2
        outgJLLevel()
        drawganttline()
        ' drawwetimeline writes into rows startgantt and startgantt + 1 starting at column
        ' startgantt2. Pointing them at row 0 and the first time column puts the time scale in the
        ' header rows.
        If Me.frozencol > planDraw.outwordcol.Length Then
            startgantt = 0
            startgantt2 = planDraw.outwordcol.Length
            drawwetimeline()
        End If

        If Me.frozencol > planDraw.outwordcol.Length Then


            ' Every task row, from index 2 to the last, gets its time columns merged into one wide
            ' cell. Bars are then single images placed inside that cell by left margin rather than
            ' drawn per column.
            For i As Integer = 1 To table.RowCount - 2
                table.merge(i + 1, planDraw.outwordcol.Length, 1, Me.frozencol - planDraw.outwordcol.Length)
            Next

        End If

        ' Reset because outgJLLevel left startgantt past the last row; AddGanttBarImages walks the
        ' task rows again with the same step size.
        startgantt = 2

        startgantt2 = planDraw.outwordcol.Length
        ' With no time columns there is no merged cell to hold images, so bars are skipped.
        If Me.frozencol > planDraw.outwordcol.Length Then
            AddGanttBarImages()
        End If
        ' Appends a separate 5 by 5 table after the main one and points the table field at it.
        drawganttbar()




        ' A failed save is reported in a message box and not rethrown, so the caller cannot tell
        ' success from failure.
        Try
            rtfdoc.save(fileName)
        Catch e As Exception
            MsgBox(e.Message)

        End Try

    End Sub
    ''' <summary>
    ''' Header text for the text columns. Each is a cell merged down over both header rows, with its
    ''' text and font taken from the sheet's header row startganttrownum.
    ''' </summary>
    Private Sub setheadtxt()
        ' The bound is the smaller of the text column count and frozencol, so a header is never
        ' written beyond the table's width.
        For i As Integer = 0 To Math.Min(planDraw.outwordcol.Length - 1, Me.frozencol - 1)
            ' Merge the cell at row 0 across two rows and one column, so the header spans both
            ' time scale rows.
            table.merge(0, i, 2, 1)

            ' Text, not Value, is read, so the RTF shows the cell as Excel displays it, with its
            ' number format applied.
            Dim sheetCell = planDraw.GanttworkSheet.Range(RowColToExcelRange(planDraw.startganttrownum, planDraw.hidecol + planDraw.outwordcol.GetValue(i), 0, 0), Missing.Value)
            table.cell(0, i).addParagraph().Text = sheetCell.Text
            table.cell(0, i).Alignment = Align.Center
            table.cell(0, i).AlignmentVertical = AlignVertical.Middle
            table.cell(0, i).DefaultCharFormat.Font = rtfdoc.createFont(sheetCell.Font.Name)
            table.cell(0, i).DefaultCharFormat.FontSize = sheetCell.Font.Size
            ' Each Excel font flag that is set adds the matching RTF style; flags that are off add
            ' nothing, so the cell keeps the default.
            If sheetCell.Font.Bold Then table.cell(0, i).DefaultCharFormat.FontStyle.addStyle(FontStyleFlag.Bold)
            If sheetCell.Font.Italic Then table.cell(0, i).DefaultCharFormat.FontStyle.addStyle(FontStyleFlag.Italic)
            If sheetCell.Font.Strikethrough Then table.cell(0, i).DefaultCharFormat.FontStyle.addStyle(FontStyleFlag.Strike)
            ' Every Excel underline style other than none, double included, becomes a plain RTF
            ' underline.
            If sheetCell.Font.Underline <> Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone Then

                table.cell(0, i).DefaultCharFormat.FontStyle.addStyle(FontStyleFlag.Underline)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Copies each task's text columns from the sheet row named by TimeItemRowNum into the task's
    ''' block of rows, starting at startgantt.
    ''' </summary>
    Private Sub outgJLLevel()
        Dim sheetCell As Microsoft.Office.Interop.Excel.Range
        ' Tasks are written in ExcelGanttRows order, and AddGanttBarImages relies on that same
        ' order to match bars to rows.
        For j As Integer = 0 To planDraw.ExcelGanttRows.Count - 1
            For i As Integer = 0 To Math.Min(planDraw.outwordcol.Length - 1, Me.frozencol - 1)
                ' outwordcol.GetValue returns Object, and the addition is resolved at run time, as
                ' in setheadtxt.
                sheetCell = planDraw.GanttworkSheet.Range(RowColToExcelRange(planDraw.ExcelGanttRows(j).TimeItemRowNum, planDraw.hidecol + planDraw.outwordcol.GetValue(i), 0, 0), Missing.Value)

                ' With actual bars the text cell spans both the planned and the actual row of the
                ' task, so the text sits once beside both bars.
                table.merge(startgantt, i, IIf(planDraw.DrawActualBar, 2, 1), 1)
                table.cell(startgantt, i).addParagraph().Text = (sheetCell.Text)

                table.cell(startgantt, i).DefaultCharFormat.Font = rtfdoc.createFont(sheetCell.Font.Name)
                table.cell(startgantt, i).DefaultCharFormat.FontSize = sheetCell.Font.Size
                If sheetCell.Font.Bold Then table.cell(startgantt, i).DefaultCharFormat.FontStyle.addStyle(FontStyleFlag.Bold)
                If sheetCell.Font.Italic Then table.cell(startgantt, i).DefaultCharFormat.FontStyle.addStyle(FontStyleFlag.Italic)
                If sheetCell.Font.Underline <> Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone Then table.cell(startgantt, i).DefaultCharFormat.FontStyle.addStyle(FontStyleFlag.Underline)

                If sheetCell.Font.Strikethrough Then table.cell(startgantt, i).DefaultCharFormat.FontStyle.addStyle(FontStyleFlag.Strike)
                ' Only left, centre and right are mapped; other Excel alignments, such as general,
                ' leave the RTF cell's default.
                Select Case (sheetCell.HorizontalAlignment)
                    Case Microsoft.Office.Interop.Excel.Constants.xlLeft
                        table.cell(startgantt, i).Alignment = Align.Left
                    Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                        table.cell(startgantt, i).Alignment = Align.Center
                    Case Microsoft.Office.Interop.Excel.Constants.xlRight
                        table.cell(startgantt, i).Alignment = Align.Right
                End Select
                ' Vertical alignment is mapped the same way: top, centre and bottom only.
                Select Case (sheetCell.VerticalAlignment)
                    Case Microsoft.Office.Interop.Excel.Constants.xlTop
                        table.cell(startgantt, i).AlignmentVertical = AlignVertical.Top
                    Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                        table.cell(startgantt, i).AlignmentVertical = AlignVertical.Middle
                    Case Microsoft.Office.Interop.Excel.Constants.xlBottom
                        table.cell(startgantt, i).AlignmentVertical = AlignVertical.Bottom
                End Select




            Next
            ' The cursor moves 2 rows per task with actual bars and 1 without. outgJLLevel and
            ' AddGanttBarImages must advance it in the same steps.
            startgantt += 1 * IIf(planDraw.DrawActualBar, 2, 1)

        Next


    End Sub

    ''' <summary>
    ''' 写时间标记线
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub drawganttline()

        ' Styles every time column cell in header rows 0 and 1 with the date scaler's marker font,
        ' size, style flags and colour before drawwetimeline adds text. A single font descriptor
        ' is created and shared by all of these cells.
        Dim scaleFont As FontDescriptor = rtfdoc.createFont(planDraw.DateScaler.MarkerTextFont.Name)
        For j As Integer = 0 To 1
            For i As Integer = planDraw.outwordcol.Length To Me.frozencol - 1
                table.cell(j, i).DefaultCharFormat.Font = scaleFont
                table.cell(j, i).DefaultCharFormat.FontSize = planDraw.DateScaler.MarkerTextFont.Size
                If planDraw.DateScaler.MarkerTextFont.Bold Then table.cell(j, i).DefaultCharFormat.FontStyle.addStyle(FontStyleFlag.Bold)
                If planDraw.DateScaler.MarkerTextFont.Italic Then table.cell(j, i).DefaultCharFormat.FontStyle.addStyle(FontStyleFlag.Italic)
                If planDraw.DateScaler.MarkerTextFont.Underline Then table.cell(j, i).DefaultCharFormat.FontStyle.addStyle(FontStyleFlag.Underline)
                If planDraw.DateScaler.MarkerTextFont.Strikeout Then table.cell(j, i).DefaultCharFormat.FontStyle.addStyle(FontStyleFlag.Strike)
                ' Only R, G and B are copied into the RTF colour; any alpha in MarkerTextColor is
                ' dropped.
                table.cell(j, i).DefaultCharFormat.FgColor = rtfdoc.createColor(New Color(planDraw.DateScaler.MarkerTextColor.R, planDraw.DateScaler.MarkerTextColor.G, planDraw.DateScaler.MarkerTextColor.B))
            Next

        Next

    End Sub

    '全局变量，记录甘特线写入的高度位置
    Dim startgantt As Integer = 2
    ''' <summary>
    ''' Index of the first time column, equal to the text column count whenever it is read.
    ''' </summary>
    Dim startgantt2 As Integer = 1
    ''' <summary>
    ''' Writes the two-tier time scale. Row startgantt + 1 gets one label per time column, and row
    ''' startgantt gets coarser labels, each merged across the columns of its span.
    ''' </summary>
    Private Sub drawwetimeline()

        ' Walks forward one column step at a time from the aligned start.
        Dim cellTime As Date = Me.starttime1
        Dim r As Integer = 0
        ' Always 0, so every mergeStartCol below is simply the current column.
        Dim ganttline As Integer = 0
        Select Case Me.TimeResL
            ' All three decade-type resolutions step ten years per column and use the same labels.
            Case TimeResolution.years10, TimeResolution.years20, TimeResolution.years100

                ' An opening coarse label is written before the loop in every branch, so leading
                ' columns before the first full span still carry one.
                table.cell(startgantt, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, TimeResolution.years20, planDraw.DateScaler)
                table.cell(startgantt, startgantt2 + r).Alignment = Align.Center
                table.cell(startgantt, startgantt2 + r).AlignmentVertical = AlignVertical.Middle

                ' Every branch stops at the end time or when the next column would pass frozencol
                ' - 1, whichever comes first.
                Do While cellTime < Me.EndTime1

                    table.cell(startgantt + 1, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, TimeResolution.years10, planDraw.DateScaler)

                    table.cell(startgantt + 1, startgantt2 + r).Alignment = Align.Center
                    table.cell(startgantt + 1, startgantt2 + r).AlignmentVertical = AlignVertical.Middle


                    ' At each century a label covering that year to year + 99 is merged over ten
                    ' columns, clipped at the last column. Example: a start of 1980 puts 2000 in
                    ' column offset 2, and offsets 2 to 11 are merged.
                    If cellTime.Year Mod 100 = 0 Then
                        Dim mergeStartCol As Integer = startgantt2 + r - ganttline
                        Dim mergeEndCol As Integer = mergeStartCol + 9
                        If mergeEndCol > Me.frozencol - 1 Then mergeEndCol = Me.frozencol - 1
                        ' The label is two year20 labels joined by 至.
                        table.cell(startgantt, mergeStartCol).addParagraph().Text = GetDateTimeLable(cellTime, TimeResolution.years20, planDraw.DateScaler) & "至" & GetDateTimeLable(cellTime.AddYears(99), TimeResolution.years20, planDraw.DateScaler)

                        table.cell(startgantt, mergeStartCol).Alignment = Align.Center
                        table.cell(startgantt, mergeStartCol).AlignmentVertical = AlignVertical.Middle
                        If mergeEndCol > mergeStartCol Then
                            table.merge(startgantt, (mergeStartCol), 1, mergeEndCol - mergeStartCol + 1)
                        End If
                    End If
                    r = (r + 1)
                    ' The limit is checked after r moves, so a column is never written past the
                    ' table edge.
                    If Me.frozencol - 1 < startgantt2 + r Then Exit Do
                    cellTime = cellTime.AddYears(10)
                Loop

            ' One column per year. The coarse row uses the label of the resolution one enum step
            ' above.
            Case TimeResolution.years

                table.cell(startgantt, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 1, TimeResolution), planDraw.DateScaler)

                table.cell(startgantt, startgantt2 + r).Alignment = Align.Center
                table.cell(startgantt, startgantt2 + r).AlignmentVertical = AlignVertical.Middle

                Do While cellTime < Me.EndTime1


                    table.cell(startgantt + 1, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, Me.TimeResL, planDraw.DateScaler)

                    table.cell(startgantt + 1, startgantt2 + r).Alignment = Align.Center
                    table.cell(startgantt + 1, startgantt2 + r).AlignmentVertical = AlignVertical.Middle


                    ' Every year divisible by ten starts a ten-column span labelled with its first
                    ' and last year.
                    If cellTime.Year Mod 10 = 0 Then
                        Dim mergeStartCol As Integer = startgantt2 + r - ganttline
                        Dim mergeEndCol As Integer = mergeStartCol + 9
                        If mergeEndCol > Me.frozencol - 1 Then mergeEndCol = Me.frozencol - 1

                        table.cell(startgantt, mergeStartCol).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 1, TimeResolution), planDraw.DateScaler) & "至" & GetDateTimeLable(cellTime.AddYears(9), CType(Me.TimeResL + 1, TimeResolution), planDraw.DateScaler)

                        table.cell(startgantt, mergeStartCol).Alignment = Align.Center
                        table.cell(startgantt, mergeStartCol).AlignmentVertical = AlignVertical.Middle
                        If mergeEndCol > mergeStartCol Then
                            table.merge(startgantt, (mergeStartCol), 1, mergeEndCol - mergeStartCol + 1)
                        End If
                    End If

                    r = (r + 1)
                    If Me.frozencol - 1 < startgantt2 + r Then Exit Do
                    cellTime = cellTime.AddYears(1)

                Loop

            ' One column per quarter, advancing three months at a time; each January starts a
            ' four-column year span.
            Case TimeResolution.quarters


                table.cell(startgantt, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 1, TimeResolution), planDraw.DateScaler)

                table.cell(startgantt, startgantt2 + r).Alignment = Align.Center
                table.cell(startgantt, startgantt2 + r).AlignmentVertical = AlignVertical.Middle

                ' Example: a range starting in July gives Jul at r 0, Oct at r 1 and Jan at r 2,
                ' so offsets 0 to 1 merge under the opening label and the year label spans offsets
                ' 2 to 5.
                Do While cellTime < Me.EndTime1

                    table.cell(startgantt + 1, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, Me.TimeResL, planDraw.DateScaler)

                    table.cell(startgantt + 1, startgantt2 + r).Alignment = Align.Center
                    table.cell(startgantt + 1, startgantt2 + r).AlignmentVertical = AlignVertical.Middle

                    If cellTime.Month = 1 Then
                        ' When the first January comes after one to three leading cells, those
                        ' cells are merged under the opening label written before the loop.
                        If r < 4 And r > 0 Then table.merge(startgantt, startgantt2, 1, r)

                        Dim mergeStartCol As Integer = startgantt2 + r - ganttline
                        Dim mergeEndCol As Integer = mergeStartCol + 3
                        If mergeEndCol > Me.frozencol - 1 Then mergeEndCol = Me.frozencol - 1

                        table.cell(startgantt, mergeStartCol).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 1, TimeResolution), planDraw.DateScaler)

                        table.cell(startgantt, mergeStartCol).Alignment = Align.Center
                        table.cell(startgantt, mergeStartCol).AlignmentVertical = AlignVertical.Middle
                        If mergeEndCol > mergeStartCol Then
                            table.merge(startgantt, mergeStartCol, 1, mergeEndCol - mergeStartCol + 1)
                        End If

                    End If
                    r = (r + 1)
                    If Me.frozencol - 1 < startgantt2 + r Then Exit Do
                    cellTime = cellTime.AddMonths(3)
                Loop

            ' One column per month; months 1, 4, 7 and 10 start three-column spans in the coarse
            ' row.
            Case TimeResolution.months


                table.cell(startgantt, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 1, TimeResolution), planDraw.DateScaler)

                table.cell(startgantt, startgantt2 + r).Alignment = Align.Center
                table.cell(startgantt, startgantt2 + r).AlignmentVertical = AlignVertical.Middle

                Do While cellTime < Me.EndTime1


                    table.cell(startgantt + 1, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, Me.TimeResL, planDraw.DateScaler)

                    table.cell(startgantt + 1, startgantt2 + r).Alignment = Align.Center
                    table.cell(startgantt + 1, startgantt2 + r).AlignmentVertical = AlignVertical.Middle

                    If cellTime.Month = 1 Or cellTime.Month = 4 Or
                          cellTime.Month = 7 Or cellTime.Month = 10 Then
                        ' Leading months before the first quarter start, at most two, are merged
                        ' under the opening label.
                        If r < 3 And r > 0 Then table.merge(startgantt, startgantt2, 1, r)

                        Dim mergeStartCol As Integer = startgantt2 + r
                        Dim mergeEndCol As Integer = mergeStartCol + 2
                        If mergeEndCol > Me.frozencol - 1 Then mergeEndCol = Me.frozencol - 1

                        table.cell(startgantt, mergeStartCol).addParagraph().Text =
                        GetDateTimeLable(cellTime, CType(Me.TimeResL + 1, TimeResolution), planDraw.DateScaler)
                        table.cell(startgantt, mergeStartCol).Alignment = Align.Center
                        table.cell(startgantt, mergeStartCol).AlignmentVertical = AlignVertical.Middle
                        If mergeEndCol > mergeStartCol Then
                            table.merge(startgantt, (mergeStartCol), 1, mergeEndCol - mergeStartCol + 1)
                        End If
                    End If
                    r = (r + 1)
                    If Me.frozencol - 1 < startgantt2 + r Then Exit Do
                    cellTime = cellTime.AddMonths(1)

                Loop


            ' Empty branch: weeks matches here and writes nothing, but the TimeUnit setter never
            ' stores weeks.
            Case TimeResolution.weeks
            Case TimeResolution.days
                ' One column per visible weekday; days not in VisibleDays are stepped over without
                ' using a column, because r moves only on visible days.
                table.cell(startgantt, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 1, TimeResolution), planDraw.DateScaler)

                table.cell(startgantt, startgantt2 + r).Alignment = Align.Center
                table.cell(startgantt, startgantt2 + r).AlignmentVertical = AlignVertical.Middle
                Do While cellTime < Me.EndTime1
                    ' Hidden days get no bottom label and no column.
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) Then
                        table.cell(startgantt + 1, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, Me.TimeResL, planDraw.DateScaler)
                        table.cell(startgantt + 1, startgantt2 + r).Alignment = Align.Center
                        table.cell(startgantt + 1, startgantt2 + r).AlignmentVertical = AlignVertical.Middle
                    End If
                    ' A new coarse span starts on each StartOfWeek day, whether or not that day
                    ' itself is visible.
                    If cellTime.DayOfWeek = planDraw.DateScaler.StartOfWeek Then
                        ' For the first week boundary within seven days of the start, the visible
                        ' days before it are counted and merged under the opening label.
                        If cellTime.Subtract(Me.starttime1).TotalDays < 7 Then
                            Dim leadingDays As Integer = 0
                            For i2 As Integer = 0 To cellTime.Subtract(Me.starttime1).TotalDays - 1
                                If planDraw.DateScaler.VisibleDays.Contains(Me.starttime1.AddDays(i2).DayOfWeek) Then
                                    leadingDays += 1
                                End If
                            Next
                            ' Example: Monday to Friday visible, week starting Monday, range
                            ' starting on a Wednesday. At the first Monday r is 3, leadingDays
                            ' counts Wednesday, Thursday and Friday, so offsets 0 to 2 merge.
                            ' Starting on a Monday gives r = 0 and no merge.
                            If r > 0 Then table.merge(startgantt, startgantt2, 1, leadingDays)
                        End If
                        Dim mergeStartCol As Integer = startgantt2 + r - ganttline
                        Dim visibleDayCount As Integer = 0
                        visibleDayCount = planDraw.DateScaler.VisibleDays.Count
                        ' The week span covers as many columns as there are visible days. Example:
                        ' five visible days give offsets r to r + 4, clipped at the last column.
                        Dim mergeEndCol As Integer = mergeStartCol + visibleDayCount - 1
                        If mergeEndCol > Me.frozencol - 1 Then mergeEndCol = Me.frozencol - 1
                        table.cell(startgantt, mergeStartCol).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 1, TimeResolution), planDraw.DateScaler)

                        table.cell(startgantt, mergeStartCol).Alignment = Align.Center
                        table.cell(startgantt, mergeStartCol).AlignmentVertical = AlignVertical.Middle
                        If mergeEndCol > mergeStartCol Then
                            table.merge(startgantt, (mergeStartCol), 1, mergeEndCol - mergeStartCol + 1)
                        End If
                    End If
                    ' r moves only for visible days, which keeps the column index in step with the
                    ' bottom labels.
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) Then r = (r + 1)
                    If Me.frozencol - 1 < startgantt2 + r Then Exit Do
                    cellTime = cellTime.AddDays(1)

                Loop

            ' Four columns per day, six hours each; at hour 0 on a visible day a four-column day
            ' span starts.
            Case TimeResolution.hours6
                table.cell(startgantt, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 1, TimeResolution), planDraw.DateScaler)

                table.cell(startgantt, startgantt2 + r).Alignment = Align.Center
                table.cell(startgantt, startgantt2 + r).AlignmentVertical = AlignVertical.Middle
                Do While cellTime < Me.EndTime1
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) Then
                        table.cell(startgantt + 1, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, Me.TimeResL, planDraw.DateScaler)
                        table.cell(startgantt + 1, startgantt2 + r).Alignment = Align.Center
                        table.cell(startgantt + 1, startgantt2 + r).AlignmentVertical = AlignVertical.Middle

                        ' The leading merge covers at most two cells before the first midnight.
                        If cellTime.Hour = 0 Then
                            If r < 3 And r > 0 Then table.merge(startgantt, startgantt2, 1, r)
                            Dim mergeStartCol As Integer = startgantt2 + r - ganttline
                            Dim mergeEndCol As Integer = mergeStartCol + 3
                            If mergeEndCol > Me.frozencol - 1 Then mergeEndCol = Me.frozencol - 1
                            table.cell(startgantt, mergeStartCol).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 1, TimeResolution), planDraw.DateScaler)

                            table.cell(startgantt, mergeStartCol).Alignment = Align.Center
                            table.cell(startgantt, mergeStartCol).AlignmentVertical = AlignVertical.Middle
                            If mergeEndCol > mergeStartCol Then
                                table.merge(startgantt, (mergeStartCol), 1, mergeEndCol - mergeStartCol + 1)
                            End If
                        End If
                    End If
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) Then r = (r + 1)
                    If Me.frozencol - 1 < startgantt2 + r Then Exit Do
                    cellTime = cellTime.AddHours(6)
                Loop

            ' Eight columns per day, three hours each. The coarse labels use the resolution two
            ' enum steps above.
            Case TimeResolution.hours3
                table.cell(startgantt, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 2, TimeResolution), planDraw.DateScaler)

                table.cell(startgantt, startgantt2 + r).Alignment = Align.Center
                table.cell(startgantt, startgantt2 + r).AlignmentVertical = AlignVertical.Middle
                Do While cellTime < Me.EndTime1
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) Then
                        table.cell(startgantt + 1, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, Me.TimeResL, planDraw.DateScaler)
                        table.cell(startgantt + 1, startgantt2 + r).Alignment = Align.Center
                        table.cell(startgantt + 1, startgantt2 + r).AlignmentVertical = AlignVertical.Middle

                        If cellTime.Hour = 0 Then
                            ' Up to six leading cells before the first midnight merge under the
                            ' opening label.
                            If r < 7 And r > 0 Then table.merge(startgantt, startgantt2, 1, r)
                            Dim mergeStartCol As Integer = startgantt2 + r - ganttline
                            Dim mergeEndCol As Integer = mergeStartCol + 7
                            If mergeEndCol > Me.frozencol - 1 Then mergeEndCol = Me.frozencol - 1
                            table.cell(startgantt, mergeStartCol).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 2, TimeResolution), planDraw.DateScaler)

                            table.cell(startgantt, mergeStartCol).Alignment = Align.Center
                            table.cell(startgantt, mergeStartCol).AlignmentVertical = AlignVertical.Middle
                            If mergeEndCol > mergeStartCol Then
                                table.merge(startgantt, (mergeStartCol), 1, mergeEndCol - mergeStartCol + 1)
                            End If
                        End If
                    End If
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) Then r = (r + 1)
                    If Me.frozencol - 1 < startgantt2 + r Then Exit Do
                    cellTime = cellTime.AddHours(3)
                Loop

            ' One column per hour, but only for hours in VisibleHours on days in VisibleDays; the
            ' coarse row uses the resolution three enum steps above.
            Case TimeResolution.hours
                table.cell(startgantt, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 3, TimeResolution), planDraw.DateScaler)

                table.cell(startgantt, startgantt2 + r).Alignment = Align.Center
                table.cell(startgantt, startgantt2 + r).AlignmentVertical = AlignVertical.Middle
                Do While cellTime < Me.EndTime1
                    ' Both the day and the hour must be visible for a bottom label; the day span
                    ' below only needs a visible day.
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) And
                            planDraw.DateScaler.VisibleHours.Contains(cellTime.Hour) Then
                        table.cell(startgantt + 1, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, Me.TimeResL, planDraw.DateScaler)
                        table.cell(startgantt + 1, startgantt2 + r).Alignment = Align.Center
                        table.cell(startgantt + 1, startgantt2 + r).AlignmentVertical = AlignVertical.Middle
                    End If
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) Then
                        If cellTime.Hour = 0 Then
                            ' Leading hours are merged only when this midnight falls within one
                            ' day of the start, that is at the first midnight.
                            If (cellTime.Subtract(Me.starttime1)).TotalDays < 1 And r > 0 Then table.merge(startgantt, startgantt2, 1, r)
                            Dim mergeStartCol As Integer = startgantt2 + r - ganttline
                            ' Each day span is as wide as the number of visible hours. Example:
                            ' hours 8 to 17 visible give ten merged columns.
                            Dim visibleHourCount As Integer = planDraw.DateScaler.VisibleHours.Count
                            Dim mergeEndCol As Integer = mergeStartCol + visibleHourCount - 1
                            If mergeEndCol > Me.frozencol - 1 Then mergeEndCol = Me.frozencol - 1
                            table.cell(startgantt, mergeStartCol).addParagraph().Text = GetDateTimeLable(cellTime, CType(Me.TimeResL + 3, TimeResolution), planDraw.DateScaler)

                            table.cell(startgantt, mergeStartCol).Alignment = Align.Center
                            table.cell(startgantt, mergeStartCol).AlignmentVertical = AlignVertical.Middle
                            If mergeEndCol > mergeStartCol Then
                                table.merge(startgantt, (mergeStartCol), 1, mergeEndCol - mergeStartCol + 1)
                            End If
                        End If
                    End If
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) And
                            planDraw.DateScaler.VisibleHours.Contains(cellTime.Hour) Then r = (r + 1)
                    If Me.frozencol - 1 < startgantt2 + r Then Exit Do
                    cellTime = cellTime.AddHours(1)
                Loop

            ' Ten-minute columns; the coarse row shows H:mm at each full hour (for example 9:00)
            ' and merges six columns.
            Case TimeResolution.minutes10
                table.cell(startgantt, startgantt2 + r).addParagraph().Text = cellTime.ToString("H:mm")

                table.cell(startgantt, startgantt2 + r).Alignment = Align.Center
                table.cell(startgantt, startgantt2 + r).AlignmentVertical = AlignVertical.Middle
                Do While cellTime < Me.EndTime1
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) And
                            planDraw.DateScaler.VisibleHours.Contains(cellTime.Hour) Then
                        table.cell(startgantt + 1, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, Me.TimeResL, planDraw.DateScaler)
                        table.cell(startgantt + 1, startgantt2 + r).Alignment = Align.Center
                        table.cell(startgantt + 1, startgantt2 + r).AlignmentVertical = AlignVertical.Middle

                        ' Only full hours start a span, and the leading merge applies only within
                        ' the first hour after the start.
                        If cellTime.Minute = 0 Then
                            If (cellTime.Subtract(Me.starttime1)).TotalHours < 1 And r > 0 Then table.merge(startgantt, startgantt2, 1, r)
                            Dim mergeStartCol As Integer = startgantt2 + r - ganttline
                            Dim mergeEndCol As Integer = mergeStartCol + 5
                            If mergeEndCol > Me.frozencol - 1 Then mergeEndCol = Me.frozencol - 1
                            table.cell(startgantt, mergeStartCol).addParagraph().Text = cellTime.ToString("H:mm")

                            table.cell(startgantt, mergeStartCol).Alignment = Align.Center
                            table.cell(startgantt, mergeStartCol).AlignmentVertical = AlignVertical.Middle
                            If mergeEndCol > mergeStartCol Then
                                table.merge(startgantt, (mergeStartCol), 1, mergeEndCol - mergeStartCol + 1)
                            End If
                        End If
                    End If
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) And
                            planDraw.DateScaler.VisibleHours.Contains(cellTime.Hour) Then r = (r + 1)
                    If Me.frozencol - 1 < startgantt2 + r Then Exit Do
                    cellTime = cellTime.AddMinutes(10)
                Loop

            ' One-minute columns; spans start on the hour and the half hour and merge thirty
            ' columns.
            Case TimeResolution.minutes
                table.cell(startgantt, startgantt2 + r).addParagraph().Text = cellTime.ToString("H:mm")

                table.cell(startgantt, startgantt2 + r).Alignment = Align.Center
                table.cell(startgantt, startgantt2 + r).AlignmentVertical = AlignVertical.Middle
                Do While cellTime < Me.EndTime1
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) And
                            planDraw.DateScaler.VisibleHours.Contains(cellTime.Hour) Then
                        table.cell(startgantt + 1, startgantt2 + r).addParagraph().Text = GetDateTimeLable(cellTime, Me.TimeResL, planDraw.DateScaler)
                        table.cell(startgantt + 1, startgantt2 + r).Alignment = Align.Center
                        table.cell(startgantt + 1, startgantt2 + r).AlignmentVertical = AlignVertical.Middle

                        ' The leading merge applies only within the first half hour after the
                        ' start.
                        If cellTime.Minute = 0 Or cellTime.Minute = 30 Then
                            If (cellTime.Subtract(Me.starttime1)).TotalHours < 0.5 And r > 0 Then table.merge(startgantt, startgantt2, 1, r)
                            Dim mergeStartCol As Integer = startgantt2 + r - ganttline
                            Dim mergeEndCol As Integer = mergeStartCol + 29
                            If mergeEndCol > Me.frozencol - 1 Then mergeEndCol = Me.frozencol - 1
                            table.cell(startgantt, mergeStartCol).addParagraph().Text = cellTime.ToString("H:mm")

                            table.cell(startgantt, mergeStartCol).Alignment = Align.Center
                            table.cell(startgantt, mergeStartCol).AlignmentVertical = AlignVertical.Middle
                            If mergeEndCol > mergeStartCol Then
                                table.merge(startgantt, (mergeStartCol), 1, mergeEndCol - mergeStartCol + 1)
                            End If
                        End If
                    End If
                    If planDraw.DateScaler.VisibleDays.Contains(cellTime.DayOfWeek) And
                            planDraw.DateScaler.VisibleHours.Contains(cellTime.Hour) Then r = (r + 1)
                    If Me.frozencol - 1 < startgantt2 + r Then Exit Do
                    cellTime = cellTime.AddMinutes(1)
                Loop

        End Select

    End Sub

    ''' <summary>
    ''' Places one planned bar image per task, plus an actual bar when DrawActualBar is set, inside
    ''' the merged timeline cell of that task's row. Horizontal position comes from the left margin,
    ''' so the cells merged earlier must exist.
    ''' </summary>
    Private Sub AddGanttBarImages()

        ' One layout is looked up once and used for every actual bar.
        Dim actualBarLayout As TimeItemLayout = Nothing

        actualBarLayout = planDraw.TimeItemLayouts.GetFromName(planDraw.DrawActualBarStyleName)

        For i As Integer = 0 To planDraw.ExcelGanttRows.Count - 1
            ' Trial limit: with licright below 2, placing stops once startgantt reaches 10. That
            ' leaves bars for the first 8 tasks with single rows and 4 with double rows; the
            ' document is still saved afterwards.
            If ExcelPlanModule.licright < 2 And startgantt >= 10 Then
                MsgBox("该功能在试用版中受限，注册后可使用！", , "详情请联系开发商")
                Exit Sub
            End If

            ' Each planned bar uses the layout named on its row, unless the override below
            ' applies.
            Dim drawlayout = planDraw.TimeItemLayouts.GetFromName(planDraw.ExcelGanttRows(i).TimeItemLayoutName)


            ' Tasks of type NormalTimeItem with TimeItemTFloat 0 and a non-empty TimeItemRelation are
            ' drawn with the fixed layout of that name, whatever layout the row names.
            If planDraw.ExcelGanttRows(i).TimeItemType = TimeItemTypeEnum.NormalTimeItem And planDraw.ExcelGanttRows(i).TimeItemTFloat = 0 And planDraw.ExcelGanttRows(i).TimeItemRelation <> "" Then
                drawlayout = planDraw.TimeItemLayouts.GetFromName("首尾锁定预留")

            End If
            ' Example: a row height of 20 with GanttBili 0.6 gives a bar 12 high.
            Dim barHeight As Integer = rowsheight1
            barHeight = CInt(barHeight * GanttBili)

            ' A layout with a fixed height replaces the scaled height entirely.
            If drawlayout._FixedHeightUse Then barHeight = drawlayout._FixedHeight


            ' Clamped to 1 so a tiny row or ratio still yields a visible image.
            If barHeight < 1 Then

                barHeight = 1

            End If

            ' startCell is the grid offset of the planned start from the first time column.
            Dim startCell = GetGridNumAccordTime(planDraw, Me.starttime1, Me.EndTime1, planDraw.ExcelGanttRows(i).TimeItemEStarTime, Me.TimeResL)

            ' A bar starting after the last time column is skipped entirely, but its rows are
            ' still stepped past below.
            If Not (startCell > frozencol - planDraw.outwordcol.Length) Then

                Dim endCell = GetGridNumAccordTime(planDraw, Me.starttime1, Me.EndTime1, planDraw.ExcelGanttRows(i).TimeItemEEndTime, Me.TimeResL)
                ' The end is clipped to the last time column, so bars running past the range are
                ' cut off at the table edge.
                If endCell > frozencol - planDraw.outwordcol.Length Then endCell = frozencol - planDraw.outwordcol.Length

                Dim longganttbarlong As Integer = barHeight


                ' Width is the number of cells spanned times the cell width. Milestones
                ' (Milestone_Start and Milestone_End) are drawn square, as wide as they are high.
                Dim barWidth As Integer = (endCell - startCell) * Me.columnwidth
                If planDraw.ExcelGanttRows(i).TimeItemType = TimeItemTypeEnum.Milestone_Start Or planDraw.ExcelGanttRows(i).TimeItemType = TimeItemTypeEnum.Milestone_End Then barWidth = longganttbarlong

                ' Zero or negative widths, such as a task starting and ending in the same cell,
                ' produce no image.
                If Not (barWidth <= 0 Or longganttbarlong <= 0) Then
                    ' The image goes into the first time column's cell; after the merge that cell
                    ' spans the whole timeline.
                    Dim extimage = table.cell(startgantt, startgantt2).addImage(GetGanttBarPicture(drawlayout, 0, 0, barWidth, longganttbarlong))
                    ' Example: startCell 3 with columns 20 wide gives a left margin of 60, and end
                    ' cell 7 gives a bar 80 wide.
                    extimage.Margins(Direction.Left) = startCell * Me.columnwidth
                    ' The top margin centres the scaled bar in the row. Example: height 20 and
                    ' GanttBili 0.6 give (20 × 0.4) / 2 = 4.
                    extimage.Margins(Direction.Top) = (rowsheight1 * (1.0! - GanttBili)) / 2.0!
                    ' Some bar styles are shifted left so their marker shape lines up with the
                    ' start time.
                    Select Case drawlayout._timeItemStyle
                        Case TimeItemStyle.SpanWithTimeInPoint
                            ' SpanWithTimeInPoint shifts left by a third of the height or a
                            ' quarter of the width, whichever is smaller.
                            Dim leftoffset As Integer = Math.Min(CInt(longganttbarlong / 3), CInt(barWidth / 4))
                            extimage.Margins(Direction.Left) -= leftoffset
                        Case TimeItemStyle.Romb
                            ' Romb shifts left by the smaller of half the height and half the
                            ' width, divided by the constant below.
                            Dim x As Integer = CInt(Math.Min(longganttbarlong / 2, barWidth / 2))
                            x = CInt(x / 0.866)
                            extimage.Margins(Direction.Left) -= x
                    End Select

                    ' The actual bar goes in the second row of the task's block, computed in the
                    ' same way from the actual start and end.
                    If planDraw.DrawActualBar Then


                        Dim actualStartCell = GetGridNumAccordTime(planDraw, Me.starttime1, Me.EndTime1, planDraw.ExcelGanttRows(i).TimeItemActualStarttime, Me.TimeResL)
                        ' Actual bars starting beyond the timeline are skipped.
                        If Not (actualStartCell > frozencol - planDraw.outwordcol.Length) Then
                            Dim ganttw = GetGridNumAccordTime(planDraw, Me.starttime1, Me.EndTime1, planDraw.ExcelGanttRows(i).TimeItemActualEndtime, Me.TimeResL) - actualStartCell
                            ' ganttw is clipped so the bar ends at the last time column.
                            If actualStartCell + ganttw > frozencol - planDraw.outwordcol.Length Then ganttw = frozencol - planDraw.outwordcol.Length - actualStartCell

                            Dim longganttbarhigh As Single = barHeight
                            ganttw *= Me.columnwidth
                            ' The checks here are on Single values, but ganttw is already a whole
                            ' number of columns times the width.
                            If Not (ganttw <= 0.0! Or longganttbarhigh <= 0.0!) Then

                                extimage = table.cell(startgantt + 1, startgantt2).addImage(GetGanttBarPicture(actualBarLayout, 0, 0, ganttw, longganttbarhigh))
                                extimage.Margins(Direction.Left) = actualStartCell * Me.columnwidth
                                extimage.Margins(Direction.Top) = (rowsheight1 * (1.0! - GanttBili)) / 2.0!
                                Select Case actualBarLayout._timeItemStyle
                                    Case TimeItemStyle.SpanWithTimeInPoint
                                        Dim leftoffset = Math.Min(longganttbarhigh / 3.0!, ganttw / 4.0!)
                                        extimage.Margins(Direction.Left) -= leftoffset
                                    Case TimeItemStyle.Romb
                                        Dim x = Math.Min(longganttbarhigh / 2.0!, ganttw / 2.0!)
                                        x = CSng(x / 0.866)
                                        extimage.Margins(Direction.Left) -= x

                                End Select
                                ' Only when an actual bar is drawn does the line between the
                                ' planned and actual rows become dotted, making the pair read as
                                ' one task.
                                table.cell(startgantt, startgantt2).Borders(Direction.Bottom).Style = BorderStyle.Dotted

                                table.cell(startgantt + 1, startgantt2).Borders(Direction.Top).Style = BorderStyle.Dotted
                            End If
                        End If
                    End If
                End If
            End If

            ' Advance by the same step as outgJLLevel, so each task's bars land on the rows
            ' holding its text.
            startgantt += 1 * IIf(planDraw.DrawActualBar, 2, 1)

        Next
    End Sub

    ''' <summary>
    ''' Sets paperwidth and pagelong for the chosen paper. Portrait swaps them, so paperwidth is
    ''' always the printable direction the table spans.
    ''' </summary>
    Private Sub GetWidth()
        ' Example: A4 landscape gives paperwidth 849; A4 portrait gives 600.
        Select Case papersize1
            Case PaperSize.Letter
                paperwidth = 798
                pagelong = 617
            Case PaperSize.A3
                paperwidth = 1200
                pagelong = 849
            Case PaperSize.A4
                paperwidth = 849
                pagelong = 600
        End Select
        Dim swap As Integer

        If paperorient = PaperOrientation.Portrait Then
            swap = paperwidth
            paperwidth = pagelong
            pagelong = swap
        End If

    End Sub

    ''' <summary>
    ''' Runs last in WriteRtfFile, after all bars are placed. It appends a second 5 by 5 table with
    ''' the same borders, and from then on the table field refers to that table.
    ''' </summary>
    Private Sub drawganttbar()
        table = rtfdoc.addTable(5, 5)
        table.setInnerBorder(BorderStyle.Single, 1.5!)
        table.setOuterBorder(BorderStyle.Single, 3!)
        table.Alignment = Align.None

    End Sub

End Class
