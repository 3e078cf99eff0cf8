' Draws plan graphics onto Excel sheets with interop shapes: template shapes copied to a sheet,
' elbow link arrows, text boxes for cell text, front-line segments on the Gantt sheet, and the
' full AOA sheet. WriteAOAExcelFile is the entry point. It validates the data, sizes and clears
' the layer columns, and writes the header and time scale. It then draws the items, removes old
' text boxes named "Line", and draws the network, lines and front line. Errors from text boxes
' collect in _errorLog, which that method resets at its start and shows at its end.
Option Strict Off
Imports Microsoft.Office.Tools.Excel.Extensions
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports Office = Microsoft.Office.Core

Imports ExcelPlanData

Partial Public Class ExcelPlanDraw

    Private DataColumnStart As Integer

    ''' <summary>
    ''' Copies the named drawing onto the target sheet and fits it to a band. Paste does not return
    ''' the new shape, so the duplicate gets a temporary string-table name and is found again by
    ''' that name on the target sheet. It is then renamed to the shared drawing name used by the
    ''' other Gantt shapes here. Shapes whose AutoShapeType is mixed are treated as lines and the
    ''' rest are sized as bars of height thickness.
    ''' </summary>
    Private Function CopyShapeToSheet(ByVal sheet As Microsoft.Office.Tools.Excel.Worksheet, ByVal shapeName As String, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal thickness As Single) As Microsoft.Office.Interop.Excel.Shape
        Dim shp As Microsoft.Office.Interop.Excel.Shape = GetExcelDrawingFromName(Me, shapeName).Duplicate()
        shp.Name = Global.ResourceStrings3.StringTable.Get(2194)
        ' Cut and Paste go through the clipboard, so any clipboard content is replaced.
        shp.Cut()
        sheet.Paste()
        shp = sheet.Shapes.Item(Global.ResourceStrings3.StringTable.Get(2194))
        shp.Name = Global.ResourceStrings3.StringTable.Get(1992)
        shp.Left = left
        shp.Top = top
        shp.Width = width
        If shp.AutoShapeType = Office.MsoAutoShapeType.msoShapeMixed Then
            ' A line is flattened to zero height and no rotation, then moved down half the
            ' thickness so the stroke centres in the band, e.g. top 100 and thickness 8 give top
            ' 104.
            shp.Line.Weight = thickness
            shp.Height = 0
            shp.Rotation = 0
            shp.Top = shp.Top + thickness / 2
            ' With arrowheads the stroke is thinned so the head stays within the band: thickness
            ' 12 gives weight 3 for wide heads, 4 for medium and 6 for narrow. The checks run in
            ' that order, so the widest head on either end decides.
            If shp.Line.BeginArrowheadStyle <> Office.MsoArrowheadStyle.msoArrowheadNone Or shp.Line.EndArrowheadStyle <> Office.MsoArrowheadStyle.msoArrowheadNone Then
                If shp.Line.BeginArrowheadWidth = Office.MsoArrowheadWidth.msoArrowheadWide Or shp.Line.EndArrowheadWidth = Office.MsoArrowheadWidth.msoArrowheadWide Then
                    shp.Line.Weight = thickness / 4
                ElseIf shp.Line.BeginArrowheadWidth = Office.MsoArrowheadWidth.msoArrowheadWidthMedium Or shp.Line.EndArrowheadWidth = Office.MsoArrowheadWidth.msoArrowheadWidthMedium Then
                    shp.Line.Weight = thickness / 3
                ElseIf shp.Line.BeginArrowheadWidth = Office.MsoArrowheadWidth.msoArrowheadNarrow Or shp.Line.EndArrowheadWidth = Office.MsoArrowheadWidth.msoArrowheadNarrow Then
                    shp.Line.Weight = thickness / 2
                End If
            End If
        Else
            shp.Height = thickness
        End If
        Return shp
    End Function

    ''' <summary>
    ''' Draws a four-point elbow connector on the Gantt sheet: a short horizontal step out of
    ''' startPoint, a vertical run to the end's Y, then a horizontal run into endPoint with a narrow
    ''' open arrowhead.
    ''' </summary>
    Private Sub DrawLinkArrow(ByVal startPoint As Point, ByVal endPoint As Point, ByVal style As LineStyle, ByVal linkStyle As TimeItemLinkStyle)
        Dim shp As Microsoft.Office.Interop.Excel.Shape
        Dim points() As Point
        Dim coords(3, 1) As Single
        coords(0, 0) = startPoint.X
        coords(0, 1) = startPoint.Y
        ' The step goes 10 right when the end is at least 20 to the right, otherwise 10 left.
        ' Start (100,50) and end (150,80) give (100,50),(110,50),(110,80),(150,80). An end at
        ' (110,80) gives a first step to x 90.
        coords(1, 0) = CSng(startPoint.X + IIf(endPoint.X - startPoint.X >= 20, 10, -10))
        coords(1, 1) = coords(0, 1)
        coords(2, 0) = coords(1, 0)
        coords(2, 1) = endPoint.Y
        coords(3, 0) = endPoint.X
        coords(3, 1) = endPoint.Y
        points = New Point() {New Point(CInt(coords(0, 0)), CInt(coords(0, 1))), New Point(CInt(coords(1, 0)), CInt(coords(1, 1))), New Point(CInt(coords(2, 0)), CInt(coords(2, 1))), New Point(CInt(coords(3, 0)), CInt(coords(3, 1)))}
        ' AddPolyline takes the 4x2 array as rows of x,y in points.
        shp = GanttworkSheet.Shapes.AddPolyline(coords)
        shp.Line.EndArrowheadLength = Office.MsoArrowheadLength.msoArrowheadShort
        shp.Line.EndArrowheadStyle = Office.MsoArrowheadStyle.msoArrowheadOpen
        shp.Line.EndArrowheadWidth = Office.MsoArrowheadWidth.msoArrowheadNarrow
        shp.Line.Weight = style.linewidth
        shp.Line.ForeColor.RGB = RGB(style.linecolor.R, style.linecolor.G, style.linecolor.B)
        ' Dash styles outside these five cases keep Excel's default line dash.
        Select Case style.linestyle
            Case System.Drawing.Drawing2D.DashStyle.Solid
                shp.Line.DashStyle = Office.MsoLineDashStyle.msoLineSolid
            Case System.Drawing.Drawing2D.DashStyle.Dot
                shp.Line.DashStyle = Office.MsoLineDashStyle.msoLineSysDot
            Case System.Drawing.Drawing2D.DashStyle.Dash
                shp.Line.DashStyle = Office.MsoLineDashStyle.msoLineDash
            Case System.Drawing.Drawing2D.DashStyle.DashDot
                shp.Line.DashStyle = Office.MsoLineDashStyle.msoLineDashDot
            Case System.Drawing.Drawing2D.DashStyle.DashDotDot
                shp.Line.DashStyle = Office.MsoLineDashStyle.msoLineDashDotDot
        End Select
        shp.Line.EndArrowheadLength = Office.MsoArrowheadLength.msoArrowheadShort
        shp.Line.EndArrowheadStyle = Office.MsoArrowheadStyle.msoArrowheadOpen
        shp.Line.EndArrowheadWidth = Office.MsoArrowheadWidth.msoArrowheadNarrow
        shp.Name = Global.ResourceStrings3.StringTable.Get(1992)
    End Sub

    ''' <summary>
    ''' Adds a text box with the cell's displayed text, placed relative to the box given by left,
    ''' top, width and height. Empty text returns at once and Nothing text does nothing. Font and
    ''' colour come from the item's layout or, when IsUsedColFormat is set, from the cell's own
    ''' format.
    ''' </summary>
    Private Sub DrawCellText(ByRef sheet As Microsoft.Office.Tools.Excel.Worksheet, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single, ByVal itemText As TimeItemText, ByVal cell As Microsoft.Office.Interop.Excel.Range)
        Dim layout As TimeItemTextLayout
        Dim bytes() As Byte
        Dim rect As Rectangle
        Dim text As String = CStr(cell.Text)
        Dim textColor As Color
        Dim textFont As Font
        Dim isOutside As Boolean
        If text IsNot Nothing Then
            If text.Length = 0 Then
                Exit Sub
            End If
            layout = TextLayouts.GetFromName(itemText.TimeItemTextLayoutName)
            rect = New Rectangle(CInt(left), CInt(top), CInt(width), CInt(height))
            Select Case itemText.IsUsedColFormat
                Case False
                    textFont = layout.Font
                    textColor = layout.Color
                Case True
                    textColor = ExcelColor2Color(CLng(cell.Font.Color))
                    textFont = ExcelFont2Font(cell.Font)
            End Select
            ' The width is estimated, not measured: byte length under the system default encoding,
            ' halved, times ColumnUnitWidth, scaled by font size over 6. With a single-byte
            ' encoding, "AB" at size 12 and ColumnUnitWidth 6 gives 2/2*6*2 = 12. Characters that
            ' take two bytes count double.
            bytes = System.Text.Encoding.Default.GetBytes(text)
            rect.Width = CInt(bytes.Length / 2 * ColumnUnitWidth * (textFont.Size / 6))
            rect.Height = CInt(textFont.Size)
            isOutside = layout.OutsideText
            ' Inside the box, Near, Center and Far align the text box to the box's left, middle or
            ' right (top, middle or bottom), then add the layout padding.
            If Not isOutside Then
                Select Case layout.HorzAlign
                    Case StringAlignment.Near
                        rect.X = CInt(left + layout.Padding.X)
                    Case StringAlignment.Center
                        rect.X = CInt(left + width / 2 - rect.Width / 2 + layout.Padding.X)
                    Case StringAlignment.Far
                        rect.X = CInt(left + width - rect.Width + layout.Padding.X)
                End Select
                Select Case layout.VertAlign
                    Case StringAlignment.Near
                        rect.Y = CInt(top + layout.Padding.Y)
                    Case StringAlignment.Center
                        rect.Y = CInt(top + height / 2 - rect.Height / 2 + layout.Padding.Y)
                    Case StringAlignment.Far
                        rect.Y = CInt(top + height - rect.Height + layout.Padding.Y)
                End Select
            Else
                ' Outside the box, Near puts the text box fully before the left edge or above the
                ' top, and Far puts it just past the right edge or below the bottom. Center is the
                ' same as inside.
                Select Case layout.HorzAlign
                    Case StringAlignment.Near
                        rect.X = CInt(left - rect.Width + layout.Padding.X)
                    Case StringAlignment.Center
                        rect.X = CInt(left + width / 2 - rect.Width / 2 + layout.Padding.X)
                    Case StringAlignment.Far
                        rect.X = CInt(left + width + layout.Padding.X)
                End Select
                Select Case layout.VertAlign
                    Case StringAlignment.Near
                        rect.Y = CInt(top - rect.Height + layout.Padding.Y)
                    Case StringAlignment.Center
                        rect.Y = CInt(top + height / 2 - rect.Height / 2 + layout.Padding.Y)
                    Case StringAlignment.Far
                        rect.Y = CInt(top + height + layout.Padding.Y)
                End Select
            End If
            ' A failed text box is logged instead of thrown, so one bad cell does not stop the
            ' drawing.
            Try
                AddTextBox(sheet, rect.X, rect.Y, rect.Width, rect.Height, text, textFont, textColor)
            Catch ex As Exception
                _errorLog &= ex.Message & vbCrLf
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates a borderless, fully transparent text box with zero margins and left alignment, so
    ''' the text starts exactly at the computed left.
    ''' </summary>
    Private Sub AddTextBox(ByRef sheet As Microsoft.Office.Tools.Excel.Worksheet, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single, ByVal text As String, ByVal textFont As Font, ByVal textColor As Color)
        Dim shp As Microsoft.Office.Interop.Excel.Shape = sheet.Shapes.AddTextbox(Office.MsoTextOrientation.msoTextOrientationHorizontal, left, top, width, height)
        shp.TextFrame.Characters().Text = text
        shp.TextFrame.Characters().Font.Size = textFont.Size
        shp.TextFrame.Characters().Font.Name = textFont.Name
        ' ColorToBgr converts the colour for Excel, whose colour values use blue-green-red byte
        ' order.
        shp.TextFrame.Characters().Font.Color = ColorToBgr(textColor)
        shp.TextFrame.Characters().Font.Italic = textFont.Italic
        shp.TextFrame.Characters().Font.Bold = textFont.Bold
        shp.TextFrame.Characters().Font.Strikethrough = textFont.Strikeout
        shp.TextFrame.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
        shp.TextFrame.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
        shp.TextFrame.MarginBottom = 0
        shp.TextFrame.MarginLeft = 0
        shp.TextFrame.MarginRight = 0
        shp.TextFrame.MarginTop = 0
        shp.Fill.Transparency = 1
        shp.Line.Visible = Office.MsoTriState.msoFalse
        ' Naming decides cleanup. On the Gantt sheet it gets the shared drawing name. On the AOA
        ' sheet it gets "Line", which WriteAOAExcelFile deletes before redrawing. On other sheets
        ' Excel's default name stays.
        If sheet Is GanttworkSheet Then
            shp.Name = Global.ResourceStrings3.StringTable.Get(1992)
        ElseIf sheet Is AOAworkSheet Then
            shp.Name = "Line"
        End If
    End Sub

    ''' <summary>
    ''' Joins consecutive FrontLinePoints with straight Gantt-sheet lines in FrontLineStyle, so n
    ''' points give n-1 segments. Nothing is drawn unless DrawFrontLine is set and there are at
    ''' least two points.
    ''' </summary>
    Private Sub DrawFrontLines2()
        Dim i As Integer
        Dim fromPoint, toPoint As Point
        Dim shp As Microsoft.Office.Interop.Excel.Shape
        If DrawFrontLine Then
            If FrontLinePoints.Length > 1 Then
                For i = 0 To FrontLinePoints.Count() - 2
                    fromPoint = CType(FrontLinePoints.GetValue(i), Point)
                    toPoint = CType(FrontLinePoints.GetValue(i + 1), Point)
                    shp = GanttworkSheet.Shapes.AddLine(fromPoint.X, fromPoint.Y, toPoint.X, toPoint.Y)
                    shp.Line.Weight = FrontLineStyle.linewidth
                    shp.Line.ForeColor.RGB = RGB(FrontLineStyle.linecolor.R, FrontLineStyle.linecolor.G, FrontLineStyle.linecolor.B)
                    Select Case FrontLineStyle.linestyle
                        Case System.Drawing.Drawing2D.DashStyle.Solid
                            shp.Line.DashStyle = Office.MsoLineDashStyle.msoLineSolid
                        Case System.Drawing.Drawing2D.DashStyle.Dot
                            shp.Line.DashStyle = Office.MsoLineDashStyle.msoLineSysDot
                        Case System.Drawing.Drawing2D.DashStyle.Dash
                            shp.Line.DashStyle = Office.MsoLineDashStyle.msoLineDash
                        Case System.Drawing.Drawing2D.DashStyle.DashDot
                            shp.Line.DashStyle = Office.MsoLineDashStyle.msoLineDashDot
                        Case System.Drawing.Drawing2D.DashStyle.DashDotDot
                            shp.Line.DashStyle = Office.MsoLineDashStyle.msoLineDashDotDot
                    End Select
                    shp.Name = Global.ResourceStrings3.StringTable.Get(1992)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Collects the Gantt rows whose TimeItemFFloat or TimeItemTFloat is below zero, in row order.
    ''' An empty list means the AOA sheet may be drawn.
    ''' </summary>
    Function GetGanttNegativeFloat() As ArrayList
        Dim retarr As New ArrayList
        Dim i As Integer
        For i = 0 To Me._ganttRows.Count - 1
            If (Me._ganttRows(i).TimeItemFFloat < 0 Or Me._ganttRows(i).TimeItemTFloat < 0) Then
                retarr.Add(Me._ganttRows(i))
            End If
        Next
        Return retarr
    End Function

    ''' <summary>
    ''' Rebuilds the whole AOA sheet. Exits before ScreenUpdating is turned off leave it unchanged.
    ''' </summary>
    Sub WriteAOAExcelFile()
        _errorLog = ""
        Dim item As Microsoft.Office.Interop.Excel.Shape
        If AOAworkSheet Is Nothing Then
            MsgBox("未定义AOA工作表!", vbOKOnly)
        Else
            ' Rows are recalculated only when none exist yet.
            If _ganttRows.Count = 0 Then ReCaculateAll()
            ' Without at least one layer there are no layer columns, so the sheet is left as it
            ' is.
            If _aoaCode.AOAItems.MaxLayer < 1 Then
                Exit Sub
            End If
            Dim negativearr As ArrayList = GetGanttNegativeFloat()
            If negativearr.Count > 0 Then
                MsgBox(ResourceStrings2.StringResources.StringValue38, vbOKOnly, "")
                Exit Sub
            End If
            Me.ExcelApp.ScreenUpdating = False
            ' The time scale starts at the first column after the layer columns, e.g. start column
            ' 2 and three layers put the layers in 2 to 4 and the scale at 5.
            Me.EndAoaColumn = startaoacolnum + _aoaCode.AOAItems.MaxLayer
            ' Weekly resolution with draw style 0 uses columns a seventh of the default width.
            ' ColumnUnitWidth is multiplied by 7 there, so it is again measured against the full
            ' default width.
            If _timeResolution <> TimeResolution.weeks Or _dateScaler.UnitDrawStyle = 1 Then
                Me.AOAworkSheet.Columns.ColumnWidth = Me.DefaultColumnWidth
                Me.ColumnUnitWidth = Me.AOAworkSheet.Columns(Me.EndAoaColumn).Width / Me.DefaultColumnWidth
            Else
                Me.AOAworkSheet.Columns.ColumnWidth = Me.DefaultColumnWidth / 7
                Me.ColumnUnitWidth = Me.AOAworkSheet.Columns(Me.EndAoaColumn).Width / Me.DefaultColumnWidth * 7
            End If
            Dim col As Integer
            ' Layer columns get their own width after the blanket width set above.
            For col = 1 To _aoaCode.AOAItems.MaxLayer
                Me.AOAworkSheet.Range(GetColName(Me.startaoacolnum + col - 1) & ":" & GetColName(Me.startaoacolnum + col - 1), ).ColumnWidth = Me.LayerColumnWidth
            Next
            ' The block spans three header rows plus TotalRows item rows. It is unmerged first,
            ' because the header merged by an earlier run would block clearing it.
            Me.AOAworkSheet.Range(GetColName(Me.startaoacolnum) & Me.startaoarownum.ToString & ":" & GetColName(Me.startaoacolnum + _aoaCode.AOAItems.MaxLayer - 1) & (Me.startaoarownum + 3 + _aoaCode.AOAItems.TotalRows - 1).ToString, ).UnMerge()
            Me.AOAworkSheet.Range(GetColName(Me.startaoacolnum) & Me.startaoarownum.ToString & ":" & GetColName(Me.startaoacolnum + _aoaCode.AOAItems.MaxLayer - 1) & (Me.startaoarownum + 3 + _aoaCode.AOAItems.TotalRows - 1).ToString, ).Clear()

            Me.WriteAoaHeader()

            ' DataRowStart and DrawSheet point the shared time-scale drawing at the AOA sheet's
            ' header row.
            Me.DataRowStart = Me.startaoarownum
            Me.DrawSheet = Me.AOAworkSheet
            If _dateScaler.UnitDrawStyle = 0 Then
                Me.DrawTimeHeader(EndAoaColumn)
            Else
                Me.DrawTimeline(EndAoaColumn)
            End If

            If Me.IsUseAOAScaleTimes Then
                Me.BuildTimeBuckets()
                Me.ApplyColumnWidths()
            End If

            Me.DrawAoaItems(_aoaCode.AOAItems, Me.startaoarownum + 3, Me.startaoacolnum)

            Dim endaddress, startaddress As String

            startaddress = GetColName(Me.startaoacolnum) & Me.startaoarownum.ToString
            ' The last row, start + 2 + TotalRows, matches the last row cleared above.
            endaddress = GetColName(Me.startaoacolnum + _aoaCode.AOAItems.MaxLayer - 1) & (Me.startaoarownum + 2 + _aoaCode.AOAItems.TotalRows).ToString
            Me.AOAworkSheet.Range(startaddress & ":" & endaddress).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            Me.AOAworkSheet.Range(startaddress & ":" & endaddress).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            Me.AOAworkSheet.Range(startaddress & ":" & endaddress).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            Me.AOAworkSheet.Range(startaddress & ":" & endaddress).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

            Me.AOAworkSheet.Range(startaddress & ":" & GetColName(Me.startaoacolnum + _aoaCode.AOAItems.MaxLayer - 1) & (Me.startaoarownum + 2 + _aoaCode.AOAItems.TotalRows).ToString).BorderAround(Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous, Microsoft.Office.Interop.Excel.XlBorderWeight.xlMedium)


            ' Deletion runs from the last shape down so removing one does not shift the indexes
            ' still to visit.
            For j As Integer = Me.AOAworkSheet.Shapes.Count To 1 Step -1
                item = Me.AOAworkSheet.Shapes.Item(j)
                If item.Name = "Line" Then
                    item.Delete()
                End If
            Next
            ' The front line is reset to a single point: the x of DefineTodayTime at the top of
            ' the first Gantt row. Any failure here is caught and ignored, so the network still
            ' draws.
            Try
                If Me._ganttRows.Count > 0 Then
                    ReDim FrontLinePoints(0)
                    Dim x As Integer
                    x = GetFractionalColumnX(Me.DefineTodayTime, Me.EndAoaColumn)
                    FrontLinePoints.SetValue(New Point(x, Me.AOAworkSheet.Range(RowColToExcelRange(Me._ganttRows(0).TimeItemRowNum, Me.EndAoaColumn, 0, 0)).Top), 0)
                End If
            Catch ex As Exception
            End Try
            ' Item drawing starts below the three header rows, and the network's time positions
            ' start at EndAoaColumn.
            Me.DataRowStart = Me.startaoarownum + 3
            Me._ganttStartColumn = Me.EndAoaColumn
            Me.DrawAoaNetwork(_aoaCode.AOAItems)
            Me.DrawAoaLines()
            Me.DataRowStart = Me.startaoarownum + 3
            If _aoaCode.DrawFrontLine Then Me.DrawFrontLines()
        End If
        ' Reached both after drawing and when no AOA sheet is defined. Errors logged during the
        ' run are shown together.
        Me.ExcelApp.ScreenUpdating = True
        If _errorLog.Length > 0 Then MsgBox(_errorLog, MsgBoxStyle.OkOnly, Global.ResourceStrings3.StringTable.Get(2266))
    End Sub

    ''' <summary>
    ''' Writes the string-table title into the top-left cell and merges the three header rows across
    ''' all layer columns. It styles that cell from AOAClassref(0). The value goes in before Merge,
    ''' and the rest of the range was just cleared, so the title is what remains in the merged cell.
    ''' </summary>
    Private Sub WriteAoaHeader()
        Me.AOAworkSheet.Range(RowColToExcelRange(Me.startaoarownum, Me.startaoacolnum, 0, 0)).value = Global.ResourceStrings3.StringTable.Get(2284)
        Me.AOAworkSheet.Range(GetColName(Me.startaoacolnum) & Me.startaoarownum.ToString & ":" & GetColName(Me.startaoacolnum + _aoaCode.AOAItems.MaxLayer - 1) & (Me.startaoarownum + 2).ToString, ).Merge()
        Me.AOAworkSheet.Range(RowColToExcelRange(Me.startaoarownum, Me.startaoacolnum, 0, 0)).Font.Size = Me.AOAClassref(0).Font.Size
        Me.AOAworkSheet.Range(RowColToExcelRange(Me.startaoarownum, Me.startaoacolnum, 0, 0)).Font.Name = Me.AOAClassref(0).Font.Name
        Me.AOAworkSheet.Range(RowColToExcelRange(Me.startaoarownum, Me.startaoacolnum, 0, 0)).Font.Bold = Me.AOAClassref(0).Font.Bold
        Me.AOAworkSheet.Range(RowColToExcelRange(Me.startaoarownum, Me.startaoacolnum, 0, 0)).Font.Italic = Me.AOAClassref(0).Font.Italic
        Me.AOAworkSheet.Range(RowColToExcelRange(Me.startaoarownum, Me.startaoacolnum, 0, 0)).Font.Color = ColorToBgr(Me.AOAClassref(0).Color)
        Me.AOAworkSheet.Range(RowColToExcelRange(Me.startaoarownum, Me.startaoacolnum, 0, 0)).Interior.Color = ColorToBgr(Me.AOAClassref(0).Backcolor)
        Me.AOAworkSheet.Range(RowColToExcelRange(Me.startaoarownum, Me.startaoacolnum, 0, 0)).VerticalAlignment = NetAlignmentToExcelVAlignment(Me.AOAClassref(0).VertAlign)
        Me.AOAworkSheet.Range(RowColToExcelRange(Me.startaoarownum, Me.startaoacolnum, 0, 0)).HorizontalAlignment = NetAlignmentToExcelHAlignment(Me.AOAClassref(0).HorzAlign)
    End Sub
End Class
