' Stand-in for Microsoft.Office.Interop.Excel: reading and writing workbook files (.xlsx/.xltx) through EPPlus 4.5.3.3 —
' sheets (names, code names, visibility), cell values and formats, merges, row heights, column widths, hidden rows and
' columns, outline levels, defined names, and the shapes EPPlus can read.
Imports System.IO
Imports System.Xml
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Excel

    Friend Module XlsxFile
        Private Const MainNs As String = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"

        ' ---- loading ---------------------------------------------------------------------------

        Public Sub Load(wb As Workbook, path As String)
            Using fs As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using pkg As New ExcelPackage(fs)
                    Dim book As ExcelWorkbook = pkg.Workbook
                    Try
                        Dim normal = book.Styles.NamedStyles.FirstOrDefault(Function(s) s.Name = "Normal")
                        If normal IsNot Nothing Then
                            wb.StandardFontName = normal.Style.Font.Name
                            wb.StandardFontSize = normal.Style.Font.Size
                        End If
                    Catch ex As Exception
                    End Try
                    For Each xs As ExcelWorksheet In book.Worksheets
                        Dim code As String = ReadCodeName(xs)
                        If String.IsNullOrEmpty(code) OrElse wb.FindSheetByCodeName(code) IsNot Nothing Then code = wb.NextCodeName()
                        Dim ws As New Worksheet(wb, xs.Name, code)
                        wb.SheetList.Add(ws)
                        LoadSheet(xs, ws)
                    Next
                    If wb.SheetList.Count = 0 Then wb.SheetList.Add(New Worksheet(wb, "Sheet1", "Sheet1"))
                    Dim active As Integer = 0
                    Try
                        active = book.View.ActiveTab
                    Catch ex As Exception
                    End Try
                    If active < 0 OrElse active >= wb.SheetList.Count Then active = 0
                    wb.SetActiveSheet(wb.SheetList(active))
                    For Each n As ExcelNamedRange In book.Names
                        AddName(wb, n, Nothing)
                    Next
                    For Each xs As ExcelWorksheet In book.Worksheets
                        Dim ws As Worksheet = wb.FindSheet(xs.Name)
                        For Each n As ExcelNamedRange In xs.Names
                            AddName(wb, n, ws)
                        Next
                    Next
                End Using
            End Using
        End Sub

        Private Function ReadCodeName(xs As ExcelWorksheet) As String
            Dim nsm As New XmlNamespaceManager(xs.WorksheetXml.NameTable)
            nsm.AddNamespace("x", MainNs)
            Dim a As XmlNode = xs.WorksheetXml.SelectSingleNode("/x:worksheet/x:sheetPr/@codeName", nsm)
            Return If(a Is Nothing, Nothing, a.Value)
        End Function

        Private Sub AddName(wb As Workbook, n As ExcelNamedRange, scope As Worksheet)
            Dim target As Range = Nothing
            Try
                target = wb.NameList.ParseRef(n.FullAddress)
                Dim ws As Worksheet = If(n.Worksheet Is Nothing, scope, wb.FindSheet(n.Worksheet.Name))
                Dim r1, c1, r2, c2 As Integer
                If target Is Nothing AndAlso ws IsNot Nothing AndAlso A1.TryParse(n.Address, r1, c1, r2, c2) Then target = New Range(ws, r1, c1, r2, c2)
            Catch ex As Exception
            End Try
            ' A name that refers to something other than a cell range, such as a constant or a
            ' formula, is kept here with no target, and Save then leaves it out of the file. Excel
            ' keeps what such a name refers to.
            wb.NameList.AddInternal(n.Name, target, scope)
        End Sub

        Private Sub LoadSheet(xs As ExcelWorksheet, ws As Worksheet)
            Select Case xs.Hidden
                Case eWorkSheetHidden.Hidden : ws.Visible = XlSheetVisibility.xlSheetHidden
                Case eWorkSheetHidden.VeryHidden : ws.Visible = XlSheetVisibility.xlSheetVeryHidden
            End Select
            ws.StandardWidth = xs.DefaultColWidth
            If xs.DefaultRowHeight > 0 Then ws.StandardHeight = xs.DefaultRowHeight
            Dim dimn As ExcelAddressBase = xs.Dimension
            Dim maxRow As Integer = If(dimn Is Nothing, 0, dimn.End.Row)
            Dim maxCol As Integer = If(dimn Is Nothing, 0, dimn.End.Column)
            If dimn IsNot Nothing Then
                For Each xc As ExcelRangeBase In xs.Cells(dimn.Address)
                    LoadCell(xs, xc, ws)
                Next
            End If
            ' Width, hidden flag and outline level are read only for columns up to the last used
            ' column or column 64, whichever is greater. Settings on later columns are lost,
            ' though Excel keeps them.
            For c As Integer = 1 To Math.Max(maxCol, 64)
                Dim col As ExcelColumn = xs.Column(c)
                If Math.Abs(col.Width - ws.StandardWidth) > 0.0001 Then ws.Col(c, True).Size = col.Width
                If col.Hidden Then ws.Col(c, True).Hidden = True
                If col.OutlineLevel > 0 Then ws.Col(c, True).Level = col.OutlineLevel
            Next
            ' Row settings are read only down to the last used row, so a hidden or resized row
            ' below all the data is lost on load, unlike in Excel.
            For r As Integer = 1 To maxRow
                Dim row As ExcelRow = xs.Row(r)
                If row.CustomHeight AndAlso Math.Abs(row.Height - ws.StandardHeight) > 0.0001 Then ws.Row(r, True).Size = row.Height
                If row.Hidden Then ws.Row(r, True).Hidden = True
                If row.OutlineLevel > 0 Then ws.Row(r, True).Level = row.OutlineLevel
            Next
            For Each m As String In xs.MergedCells
                If m Is Nothing Then Continue For
                Dim r1, c1, r2, c2 As Integer
                If A1.TryParse(m, r1, c1, r2, c2) Then ws.Merges.Add(New Integer() {r1, c1, r2, c2})
            Next
            Try
                ws.Outline.SummaryRow = If(xs.OutLineSummaryBelow, XlSummaryRow.xlSummaryBelow, XlSummaryRow.xlSummaryAbove)
            Catch ex As Exception
            End Try
            ' A drawing that throws while loading is skipped without notice, so the sheet can end
            ' up with fewer shapes than Excel would show.
            For Each d In xs.Drawings
                Try
                    LoadDrawing(d, ws)
                Catch ex As Exception
                End Try
            Next
        End Sub

        Private Sub LoadCell(xs As ExcelWorksheet, xc As ExcelRangeBase, ws As Worksheet)
            Dim r As Integer = xc.Start.Row, c As Integer = xc.Start.Column
            ' Only the stored value is read and formulas are not loaded, so a formula cell holds
            ' its last saved result as a constant. In Excel the formula itself is kept.
            Dim v As Object = xc.Value
            Dim st As ExcelStyle = xc.Style
            Dim fmt As String = st.Numberformat.Format
            If v IsNot Nothing Then
                If TypeOf v Is ExcelErrorValue Then
                    ' An error value becomes its text, so it behaves as a string here, while
                    ' Excel's Range.Value gives an error variant.
                    v = v.ToString()
                ElseIf A1.IsNumber(v) AndAlso Not TypeOf v Is DateTime AndAlso IsDateFormat(st.Numberformat.NumFmtID, fmt) Then
                    Try
                        v = DateTime.FromOADate(Convert.ToDouble(v))
                    Catch ex As ArgumentException
                    End Try
                ElseIf A1.IsNumber(v) AndAlso Not TypeOf v Is DateTime Then
                    v = Convert.ToDouble(v)
                ElseIf TypeOf v Is String AndAlso DirectCast(v, String) = "" Then
                    v = Nothing
                End If
            End If
            Dim cell As New Cell()
            cell.Value = v
            If Not String.IsNullOrEmpty(fmt) Then cell.NumberFormat = fmt
            Dim f As ExcelFont = st.Font
            If f.Name IsNot Nothing AndAlso f.Name <> ws.Parent.StandardFontName Then cell.FontName = f.Name
            If f.Size > 0 AndAlso f.Size <> ws.Parent.StandardFontSize Then cell.FontSize = CDbl(f.Size)
            cell.Bold = f.Bold
            cell.Italic = f.Italic
            cell.Strikethrough = f.Strike
            ' Only single and double underlines are told apart; the accounting underline styles
            ' load as plain single or double.
            If f.UnderLine Then
                cell.Underline = If(f.UnderLineType = ExcelUnderLineType.Double, XlUnderlineStyle.xlUnderlineStyleDouble, XlUnderlineStyle.xlUnderlineStyleSingle)
            End If
            Dim fc As Integer? = ColorOf(f.Color)
            If fc.HasValue Then cell.FontColor = fc.Value
            ' Only solid fills are read; patterned and gradient fills load as no interior colour.
            If st.Fill.PatternType = ExcelFillStyle.Solid Then
                Dim bg As Integer? = ColorOf(st.Fill.BackgroundColor)
                If bg.HasValue Then cell.InteriorColor = bg.Value
            End If
            cell.HAlign = HAlignOf(st.HorizontalAlignment)
            cell.VAlign = VAlignOf(st.VerticalAlignment)
            cell.WrapText = st.WrapText
            ' Only the four outer edges are read, so diagonal borders are left out.
            LoadBorder(cell, XlBordersIndex.xlEdgeLeft, st.Border.Left)
            LoadBorder(cell, XlBordersIndex.xlEdgeRight, st.Border.Right)
            LoadBorder(cell, XlBordersIndex.xlEdgeTop, st.Border.Top)
            LoadBorder(cell, XlBordersIndex.xlEdgeBottom, st.Border.Bottom)
            If cell.Value IsNot Nothing OrElse cell.HasFormat() Then ws.Store(A1.Key(r, c)) = cell
        End Sub

        Private Function IsDateFormat(id As Integer, fmt As String) As Boolean
            If (id >= 14 AndAlso id <= 22) OrElse (id >= 45 AndAlso id <= 47) Then Return True
            If String.IsNullOrEmpty(fmt) OrElse fmt = "General" Then Return False
            Dim f As String = System.Text.RegularExpressions.Regex.Replace(fmt, "\[[^\]]*\]|""[^""]*""|\\.", "")
            Return System.Text.RegularExpressions.Regex.IsMatch(f, "[ydhs]|m", System.Text.RegularExpressions.RegexOptions.IgnoreCase) AndAlso
                Not System.Text.RegularExpressions.Regex.IsMatch(f, "[0#?]")
        End Function

        Private Sub LoadBorder(cell As Cell, side As XlBordersIndex, b As ExcelBorderItem)
            If b Is Nothing OrElse b.Style = ExcelBorderStyle.None Then Return
            Dim ls As XlLineStyle = XlLineStyle.xlContinuous
            Dim w As XlBorderWeight = XlBorderWeight.xlThin
            Select Case b.Style
                Case ExcelBorderStyle.Dashed : ls = XlLineStyle.xlDash
                Case ExcelBorderStyle.Dotted : ls = XlLineStyle.xlDot
                Case ExcelBorderStyle.Hair : w = XlBorderWeight.xlHairline
                Case ExcelBorderStyle.DashDot : ls = XlLineStyle.xlDashDot
                Case ExcelBorderStyle.DashDotDot : ls = XlLineStyle.xlDashDotDot
                Case ExcelBorderStyle.Double : ls = XlLineStyle.xlDouble
                Case ExcelBorderStyle.Medium : w = XlBorderWeight.xlMedium
                Case ExcelBorderStyle.Thick : w = XlBorderWeight.xlThick
                Case ExcelBorderStyle.MediumDashed : ls = XlLineStyle.xlDash : w = XlBorderWeight.xlMedium
            End Select
            If cell.Borders Is Nothing Then cell.Borders = New Dictionary(Of Integer, BorderState)
            Dim col As Integer? = ColorOf(b.Color)
            cell.Borders(side) = New BorderState With {.LineStyle = ls, .Weight = w, .Color = If(col, 0)}
        End Sub

        ''' <summary>An ARGB colour of the file as Excel's BGR number; Nothing when the file gives none (or only a theme colour).</summary>
        Private Function ColorOf(c As ExcelColor) As Integer?
            If c Is Nothing Then Return Nothing
            Dim hex As String = c.Rgb
            If String.IsNullOrEmpty(hex) AndAlso c.Indexed > 0 Then
                Try
                    hex = c.LookupColor().TrimStart("#"c)
                Catch ex As Exception
                End Try
            End If
            If String.IsNullOrEmpty(hex) Then Return Nothing
            If hex.Length = 8 Then hex = hex.Substring(2)
            If hex.Length <> 6 Then Return Nothing
            Dim rgb As Integer
            If Not Integer.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, rgb) Then Return Nothing
            Return ((rgb >> 16) And &HFF) Or (rgb And &HFF00) Or ((rgb And &HFF) << 16)
        End Function

        Private Function ToArgb(bgr As Integer) As System.Drawing.Color
            Return System.Drawing.Color.FromArgb(255, bgr And &HFF, (bgr >> 8) And &HFF, (bgr >> 16) And &HFF)
        End Function

        Private Function HAlignOf(a As ExcelHorizontalAlignment) As Integer
            Select Case a
                Case ExcelHorizontalAlignment.Left : Return XlHAlign.xlHAlignLeft
                Case ExcelHorizontalAlignment.Center : Return XlHAlign.xlHAlignCenter
                Case ExcelHorizontalAlignment.CenterContinuous : Return XlHAlign.xlHAlignCenterAcrossSelection
                Case ExcelHorizontalAlignment.Right : Return XlHAlign.xlHAlignRight
                Case ExcelHorizontalAlignment.Fill : Return XlHAlign.xlHAlignFill
                Case ExcelHorizontalAlignment.Distributed : Return XlHAlign.xlHAlignDistributed
                Case ExcelHorizontalAlignment.Justify : Return XlHAlign.xlHAlignJustify
                Case Else : Return XlHAlign.xlHAlignGeneral
            End Select
        End Function

        Private Function VAlignOf(a As ExcelVerticalAlignment) As Integer
            Select Case a
                Case ExcelVerticalAlignment.Top : Return XlVAlign.xlVAlignTop
                Case ExcelVerticalAlignment.Center : Return XlVAlign.xlVAlignCenter
                ' Justified and distributed vertical alignment load as bottom.
                Case Else : Return XlVAlign.xlVAlignBottom
            End Select
        End Function

        Private Sub LoadDrawing(d As Drawing.ExcelDrawing, ws As Worksheet)
            Dim left As Single = CSng(ws.LeftOf(d.From.Column + 1) + d.From.ColumnOff / 12700.0)
            Dim top As Single = CSng(ws.TopOf(d.From.Row + 1) + d.From.RowOff / 12700.0)
            Dim right As Single = CSng(ws.LeftOf(d.To.Column + 1) + d.To.ColumnOff / 12700.0)
            Dim bottom As Single = CSng(ws.TopOf(d.To.Row + 1) + d.To.RowOff / 12700.0)
            Dim shp As Shape
            If TypeOf d Is Drawing.ExcelShape Then
                Dim xsh As Drawing.ExcelShape = DirectCast(d, Drawing.ExcelShape)
                Select Case xsh.Style
                    Case Global.eShapeStyle.Line, Global.eShapeStyle.StraightConnector1
                        shp = ws.Shapes.AddLine(left, top, right, bottom)
                    Case Global.eShapeStyle.RoundRect
                        shp = ws.Shapes.AddShape(MsoAutoShapeType.msoShapeRoundedRectangle, left, top, right - left, bottom - top)
                    Case Global.eShapeStyle.Ellipse
                        shp = ws.Shapes.AddShape(MsoAutoShapeType.msoShapeOval, left, top, right - left, bottom - top)
                    Case Global.eShapeStyle.Triangle
                        shp = ws.Shapes.AddShape(MsoAutoShapeType.msoShapeIsoscelesTriangle, left, top, right - left, bottom - top)
                    ' Any other preset geometry, such as arrows or stars, loads as a plain
                    ' rectangle.
                    Case Else
                        shp = ws.Shapes.AddShape(MsoAutoShapeType.msoShapeRectangle, left, top, right - left, bottom - top)
                End Select
                Try
                    If xsh.Fill.Style = Global.eFillStyle.NoFill Then
                        shp.Fill.Visible = MsoTriState.msoFalse
                    ElseIf xsh.Fill.Color.A > 0 Then
                        shp.Fill.ForeColor.RGB = ToBgr(xsh.Fill.Color)
                        shp.Fill.Transparency = CSng(xsh.Fill.Transparancy / 100.0)
                    End If
                    If xsh.Border.Fill.Style = Global.eFillStyle.NoFill Then
                        shp.Line.Visible = MsoTriState.msoFalse
                    Else
                        If xsh.Border.Fill.Color.A > 0 Then shp.Line.ForeColor.RGB = ToBgr(xsh.Border.Fill.Color)
                        If xsh.Border.Width > 0 Then shp.Line.Weight = CSng(xsh.Border.Width)
                    End If
                    ' Every arrowhead except an open arrow loads as a triangle, and SaveShape
                    ' writes every arrowhead as an open arrow. Arrowhead styles therefore do not
                    ' survive a load and save as they do in Excel.
                    If xsh.LineEnds.HeadEnd <> Global.eEndStyle.None Then shp.Line.BeginArrowheadStyle = ArrowOf(xsh.LineEnds.HeadEnd)
                    If xsh.LineEnds.TailEnd <> Global.eEndStyle.None Then shp.Line.EndArrowheadStyle = ArrowOf(xsh.LineEnds.TailEnd)
                    If Not String.IsNullOrEmpty(xsh.Text) Then shp.TextFrame.Replace(1, 0, xsh.Text)
                Catch ex As Exception
                End Try
            ElseIf TypeOf d Is Drawing.ExcelPicture Then
                Dim xp As Drawing.ExcelPicture = DirectCast(d, Drawing.ExcelPicture)
                shp = New Shape(ws, MsoShapeType.msoPicture, MsoAutoShapeType.msoShapeRectangle, d.Name) With {.Left = left, .Top = top, .Width = right - left, .Height = bottom - top, .BaseName = "Picture"}
                shp.Picture = New System.Drawing.Bitmap(xp.Image)
                shp.Fill.Visible = MsoTriState.msoFalse
                shp.Line.Visible = MsoTriState.msoFalse
                ws.Shapes.AddExisting(shp)
            Else
                ' Charts and other drawing kinds are not loaded at all.
                Return
            End If
            shp.Name = d.Name
        End Sub

        Private Function ArrowOf(e As Global.eEndStyle) As MsoArrowheadStyle
            Select Case e
                Case Global.eEndStyle.Arrow : Return MsoArrowheadStyle.msoArrowheadOpen
                Case Else : Return MsoArrowheadStyle.msoArrowheadTriangle
            End Select
        End Function

        Private Function ToBgr(c As System.Drawing.Color) As Integer
            Return c.R Or (CInt(c.G) << 8) Or (CInt(c.B) << 16)
        End Function

        ' ---- saving ----------------------------------------------------------------------------

        Public Sub Save(wb As Workbook, path As String)
            Using pkg As New ExcelPackage()
                For Each ws In wb.SheetList
                    Dim xs As ExcelWorksheet = pkg.Workbook.Worksheets.Add(ws.Name)
                    SaveSheet(ws, xs)
                Next
                For Each n As Name In wb.NameList.List
                    If n.Target Is Nothing Then Continue For
                    Dim xs As ExcelWorksheet = pkg.Workbook.Worksheets(n.Target.Sheet.Name)
                    Dim addr As ExcelRange = xs.Cells(A1.Address(n.Target.R1, n.Target.C1, n.Target.R2, n.Target.C2, True, True))
                    If n.Scope Is Nothing Then
                        pkg.Workbook.Names.Add(n.LocalName, addr)
                    Else
                        pkg.Workbook.Worksheets(n.Scope.Name).Names.Add(n.LocalName, addr)
                    End If
                Next
                If TypeOf wb.ActiveSheet Is Worksheet Then
                    Dim i As Integer = wb.SheetList.IndexOf(DirectCast(wb.ActiveSheet, Worksheet))
                    If i >= 0 Then pkg.Workbook.View.ActiveTab = i
                End If
                Dim dir As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(path))
                ' A missing folder is created here, whereas Excel's SaveAs fails when the folder
                ' does not exist.
                If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
                pkg.SaveAs(New FileInfo(path))
            End Using
        End Sub

        Private Sub SaveSheet(ws As Worksheet, xs As ExcelWorksheet)
            Dim doc As XmlDocument = xs.WorksheetXml
            Dim nsm As New XmlNamespaceManager(doc.NameTable)
            nsm.AddNamespace("x", MainNs)
            Dim root As XmlElement = doc.DocumentElement
            Dim pr As XmlElement = DirectCast(root.SelectSingleNode("x:sheetPr", nsm), XmlElement)
            If pr Is Nothing Then
                pr = doc.CreateElement("sheetPr", MainNs)
                root.InsertBefore(pr, root.FirstChild)
            End If
            pr.SetAttribute("codeName", ws.CodeName)
            Select Case CInt(ws.Visible)
                Case XlSheetVisibility.xlSheetHidden : xs.Hidden = eWorkSheetHidden.Hidden
                Case XlSheetVisibility.xlSheetVeryHidden : xs.Hidden = eWorkSheetHidden.VeryHidden
            End Select
            For Each kv In ws.Store
                Dim c As Cell = kv.Value
                Dim xc As ExcelRange = xs.Cells(A1.KeyRow(kv.Key), A1.KeyCol(kv.Key))
                SaveCell(ws, c, xc)
            Next
            For Each kv In ws.ColInfo
                Dim col As ExcelColumn = xs.Column(kv.Key)
                If Not Double.IsNaN(kv.Value.Size) Then col.Width = kv.Value.Size
                If kv.Value.Hidden Then col.Hidden = True
                If kv.Value.Level > 0 Then col.OutlineLevel = kv.Value.Level
            Next
            For Each kv In ws.RowInfo
                Dim row As ExcelRow = xs.Row(kv.Key)
                If Not Double.IsNaN(kv.Value.Size) Then row.Height = kv.Value.Size : row.CustomHeight = True
                If kv.Value.Hidden Then row.Hidden = True
                If kv.Value.Level > 0 Then row.OutlineLevel = kv.Value.Level
            Next
            For Each m In ws.Merges
                xs.Cells(m(0), m(1), m(2), m(3)).Merge = True
            Next
            xs.OutLineSummaryBelow = (ws.Outline.SummaryRow = XlSummaryRow.xlSummaryBelow)
            xs.DefaultColWidth = ws.StandardWidth
            xs.DefaultRowHeight = ws.StandardHeight
            For Each s As Shape In ws.ShapeList
                Try
                    SaveShape(ws, s, xs)
                Catch ex As Exception
                End Try
            Next
        End Sub

        Private Sub SaveCell(ws As Worksheet, c As Cell, xc As ExcelRange)
            ' Only values are written, so no formula ever reaches the file.
            If c.Value IsNot Nothing Then xc.Value = c.Value
            Dim st As ExcelStyle = xc.Style
            If c.NumberFormat <> "General" Then
                st.Numberformat.Format = c.NumberFormat
            ElseIf TypeOf c.Value Is DateTime Then
                ' A date in a General cell gets a fixed year-month-day format, while Excel applies
                ' the system's short date format.
                st.Numberformat.Format = If(DirectCast(c.Value, DateTime).TimeOfDay = TimeSpan.Zero, "yyyy-mm-dd", "yyyy-mm-dd h:mm")
            End If
            If Not c.HasFormat() Then Return
            If c.FontName IsNot Nothing Then st.Font.Name = c.FontName
            If c.FontSize IsNot Nothing Then st.Font.Size = CSng(c.FontSize)
            If c.Bold Then st.Font.Bold = True
            If c.Italic Then st.Font.Italic = True
            If c.Strikethrough Then st.Font.Strike = True
            If c.Underline <> XlUnderlineStyle.xlUnderlineStyleNone Then
                st.Font.UnderLine = True
                If c.Underline = XlUnderlineStyle.xlUnderlineStyleDouble OrElse c.Underline = XlUnderlineStyle.xlUnderlineStyleDoubleAccounting Then st.Font.UnderLineType = ExcelUnderLineType.Double
            End If
            If c.FontColor <> 0 Then st.Font.Color.SetColor(ToArgb(c.FontColor))
            If c.InteriorColor IsNot Nothing Then
                st.Fill.PatternType = ExcelFillStyle.Solid
                st.Fill.BackgroundColor.SetColor(ToArgb(CInt(c.InteriorColor)))
            End If
            Select Case c.HAlign
                Case XlHAlign.xlHAlignLeft : st.HorizontalAlignment = ExcelHorizontalAlignment.Left
                Case XlHAlign.xlHAlignCenter : st.HorizontalAlignment = ExcelHorizontalAlignment.Center
                Case XlHAlign.xlHAlignRight : st.HorizontalAlignment = ExcelHorizontalAlignment.Right
                Case XlHAlign.xlHAlignFill : st.HorizontalAlignment = ExcelHorizontalAlignment.Fill
                Case XlHAlign.xlHAlignJustify : st.HorizontalAlignment = ExcelHorizontalAlignment.Justify
                Case XlHAlign.xlHAlignDistributed : st.HorizontalAlignment = ExcelHorizontalAlignment.Distributed
                Case XlHAlign.xlHAlignCenterAcrossSelection : st.HorizontalAlignment = ExcelHorizontalAlignment.CenterContinuous
            End Select
            ' Bottom, justify and distributed vertical alignment write nothing, so all of them
            ' save as the default bottom alignment.
            Select Case c.VAlign
                Case XlVAlign.xlVAlignTop : st.VerticalAlignment = ExcelVerticalAlignment.Top
                Case XlVAlign.xlVAlignCenter : st.VerticalAlignment = ExcelVerticalAlignment.Center
            End Select
            If c.WrapText Then st.WrapText = True
            If c.Borders IsNot Nothing Then
                For Each kv In c.Borders
                    Dim item As ExcelBorderItem = Nothing
                    Select Case kv.Key
                        Case XlBordersIndex.xlEdgeLeft : item = st.Border.Left
                        Case XlBordersIndex.xlEdgeRight : item = st.Border.Right
                        Case XlBordersIndex.xlEdgeTop : item = st.Border.Top
                        Case XlBordersIndex.xlEdgeBottom : item = st.Border.Bottom
                    End Select
                    If item Is Nothing Then Continue For
                    Dim bs As ExcelBorderStyle = BorderStyleOf(kv.Value)
                    If bs = ExcelBorderStyle.None Then Continue For
                    item.Style = bs
                    If kv.Value.Color IsNot Nothing AndAlso CInt(kv.Value.Color) <> 0 Then item.Color.SetColor(ToArgb(CInt(kv.Value.Color)))
                Next
            End If
        End Sub

        Private Function BorderStyleOf(b As BorderState) As ExcelBorderStyle
            Dim ls As Integer = CInt(b.LineStyle), w As Integer = CInt(b.Weight)
            Select Case ls
                Case XlLineStyle.xlLineStyleNone : Return ExcelBorderStyle.None
                Case XlLineStyle.xlDash : Return If(w = XlBorderWeight.xlMedium, ExcelBorderStyle.MediumDashed, ExcelBorderStyle.Dashed)
                Case XlLineStyle.xlDot : Return ExcelBorderStyle.Dotted
                Case XlLineStyle.xlDashDot : Return ExcelBorderStyle.DashDot
                Case XlLineStyle.xlDashDotDot : Return ExcelBorderStyle.DashDotDot
                Case XlLineStyle.xlDouble : Return ExcelBorderStyle.Double
                Case Else
                    Select Case w
                        Case XlBorderWeight.xlHairline : Return ExcelBorderStyle.Hair
                        Case XlBorderWeight.xlMedium : Return ExcelBorderStyle.Medium
                        Case XlBorderWeight.xlThick : Return ExcelBorderStyle.Thick
                        Case Else : Return ExcelBorderStyle.Thin
                    End Select
            End Select
        End Function

        ''' <summary>Writes a shape EPPlus can express: autoshapes and lines as shapes, pictures as pictures, freeforms as their bounding rectangle's picture.</summary>
        Private Sub SaveShape(ws As Worksheet, s As Shape, xs As ExcelWorksheet)
            Dim name As String = s.Name
            Dim n As Integer = 2
            While xs.Drawings(name) IsNot Nothing
                name = s.Name & " (" & n & ")"
                n += 1
            End While
            Dim d As Drawing.ExcelDrawing
            If s.Type = MsoShapeType.msoPicture OrElse s.Type = MsoShapeType.msoFreeform Then
                Using bmp As System.Drawing.Bitmap = s.Render()
                    d = xs.Drawings.AddPicture(name, New System.Drawing.Bitmap(bmp))
                End Using
            Else
                Dim style As Global.eShapeStyle = Global.eShapeStyle.Rect
                Select Case s.AutoShapeType
                    Case MsoAutoShapeType.msoShapeRoundedRectangle : style = Global.eShapeStyle.RoundRect
                    Case MsoAutoShapeType.msoShapeOval : style = Global.eShapeStyle.Ellipse
                    Case MsoAutoShapeType.msoShapeIsoscelesTriangle : style = Global.eShapeStyle.Triangle
                End Select
                If s.Type = MsoShapeType.msoLine Then style = Global.eShapeStyle.Line
                Dim xsh As Drawing.ExcelShape = xs.Drawings.AddShape(name, style)
                If s.Fill.Visible = MsoTriState.msoFalse Then
                    xsh.Fill.Style = Global.eFillStyle.NoFill
                Else
                    xsh.Fill.Style = Global.eFillStyle.SolidFill
                    xsh.Fill.Color = ToArgb(s.Fill.ForeColor.RGB)
                    If s.Fill.Transparency > 0 Then xsh.Fill.Transparancy = CInt(s.Fill.Transparency * 100)
                End If
                If s.Line.Visible = MsoTriState.msoFalse Then
                    xsh.Border.Fill.Style = Global.eFillStyle.NoFill
                Else
                    xsh.Border.Fill.Style = Global.eFillStyle.SolidFill
                    xsh.Border.Fill.Color = ToArgb(s.Line.ForeColor.RGB)
                    xsh.Border.Width = s.Line.Weight
                End If
                If s.Line.EndArrowheadStyle <> MsoArrowheadStyle.msoArrowheadNone Then xsh.LineEnds.TailEnd = Global.eEndStyle.Arrow
                If s.Line.BeginArrowheadStyle <> MsoArrowheadStyle.msoArrowheadNone Then xsh.LineEnds.HeadEnd = Global.eEndStyle.Arrow
                If Not String.IsNullOrEmpty(s.TextFrame.Text) Then xsh.Text = s.TextFrame.Text
                d = xsh
            End If
            ' Points are turned into whole pixels at 4/3 per point and rounded. Shapes therefore
            ' move by up to half a pixel, and any size under one pixel grows to one, unlike
            ' Excel's exact positions.
            d.SetPosition(CInt(Math.Round(s.Top * 4 / 3)), CInt(Math.Round(s.Left * 4 / 3)))
            d.SetSize(Math.Max(1, CInt(Math.Round(s.Width * 4 / 3))), Math.Max(1, CInt(Math.Round(s.Height * 4 / 3))))
        End Sub
    End Module

End Namespace
