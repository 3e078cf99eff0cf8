' Reads line, font, background and image styles for six time-item styles, plus the node style,
' grid settings and eight text layouts, from rows of the worksheet held by _planDraw, and writes
' them onto _planDraw and its AOAPlan. Each group first finds its row by matching a title string
' in the title column with Excel's Match, then reads fixed columns of that row. The one local row
' number is shared by every group, so the order of reset, Match and reads matters. Reads are split
' into many Try blocks so that a bad cell loses only its own group, and the targets of the skipped
' lines keep their prior values; four groups also report a failure with a message box. Option
' Strict Off lets cell values convert implicitly to strings, numbers, booleans and enums, as in
' the plain assignments of font name and size.
Option Strict Off
Imports BSE.Windows.Forms
Imports System.Drawing

Imports Microsoft.Office.Interop
Imports System.Math


Partial Public Class ExcelPlanFileWriter2

    ''' <summary>
    ''' Takes no arguments and returns nothing: every value read lands on _planDraw, its AOAPlan,
    ''' ExcelGanttRows or AOAClassref. All reads go against _planDraw.InteropSheet, so it has to be
    ''' the sheet holding the titled style rows when this runs.
    ''' </summary>
    Private Sub LoadAoaPlanStyles()
        ' Row of the group being read. It starts at 0, and a failed Match leaves it unchanged
        ' because the exception fires before the assignment happens.
        Dim sAOARowNum As Integer
        Dim fontName As String
        Dim fontSize As Single
        Dim fontStyleCode As Integer
        Dim textStyle As FontStyle
        Try
            ' Match with type 0 needs an exact match and returns the 1-based position inside the
            ' title range; that position is then used directly as the row number for the column
            ' letters below. A missing title makes Match raise, so the whole block is skipped and
            ' style 0 keeps its previous settings.
            sAOARowNum = _planDraw.excelapp.WorksheetFunction.Match(rwt.GetResString(rwt.SSN.TimeItem), _planDraw.InteropSheet.Range(rwt.GetResString(rwt.SSN.TitleCol)), 0)

            ' Columns B to F of the matched row give line type, width, style, color and shape
            ' name, the same layout used by the other time-item styles below.
            _planDraw.AOAPlan.AOATimeItemStyles(0).LineType = CInt(_planDraw.InteropSheet.Range("B" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(0).LineWidth = CSng(_planDraw.InteropSheet.Range("C" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(0).LineStyle = CInt(_planDraw.InteropSheet.Range("D" & sAOARowNum.ToString).Value)
            ' Color.FromName does not throw on an unknown name; it returns a color with that name
            ' whose ARGB value is zero, so a misspelled color name gives an invisible line rather
            ' than an error.
            _planDraw.AOAPlan.AOATimeItemStyles(0).LineColor = CType(Color.FromName(_planDraw.InteropSheet.Range("E" & sAOARowNum.ToString).Value), Color)

            _planDraw.AOAPlan.AOATimeItemStyles(0).ShapeName = CStr(_planDraw.InteropSheet.Range("F" & sAOARowNum.ToString).Value)

            fontName = _planDraw.InteropSheet.Range("G" & sAOARowNum.ToString).Value
            ' The cell value converts to Single implicitly; text that is not a number raises here
            ' and skips the rest of the block, including the background fields.
            fontSize = _planDraw.InteropSheet.Range("H" & sAOARowNum.ToString).Value
            fontStyleCode = CInt(_planDraw.InteropSheet.Range("J" & sAOARowNum.ToString).Value)
            ' Only 0 to 4 are mapped, each to a single style. Any other number leaves textStyle
            ' as it was, either the style of the previous block or Regular, which is 0. For
            ' example, J = 1 gives Bold.
            Select Case fontStyleCode
                Case 0
                    textStyle = FontStyle.Regular
                Case 1
                    textStyle = FontStyle.Bold
                Case 2
                    textStyle = FontStyle.Italic
                Case 3
                    textStyle = FontStyle.Underline
                Case 4
                    textStyle = FontStyle.Strikeout
            End Select
            ' The text color is set before the font is built, so if New Font fails the color is
            ' already applied, while TextFont, the K flag and indexes 12 to 14 stay as they were.
            _planDraw.AOAPlan.AOATimeItemStyles(0).TextFontColor = CType(Color.FromName(_planDraw.InteropSheet.Range("I" & sAOARowNum.ToString).Value), Color)
            ' New Font raises when the size is not above zero, so an empty or zero H cell ends the
            ' block here. Example: G = Arial, H = 9, J = 1 gives a 9-point bold Arial.
            _planDraw.AOAPlan.AOATimeItemStyles(0).TextFont = New Font(fontName, fontSize, textStyle)
            ' Only a K value equal to 1 sets the flag; 0, 2 or an empty cell give False, and
            ' non-numeric text raises and ends the block. This flag is stored on AOAPlan, not on
            ' the style.
            _planDraw.AOAPlan.ALineWriteName = IIf(_planDraw.InteropSheet.Range("K" & sAOARowNum.ToString).Value = 1, True, False)
            ' From 12 on, columns are addressed by number through RowColToExcelRange rather than
            ' by letter; indexes 12, 13 and 14 hold the background switch, style and height.
            _planDraw.AOAPlan.AOATimeItemStyles(0).IsUseBackGrand = IIf(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 12, 0, 0)).Value = 1, True, False)
            _planDraw.AOAPlan.AOATimeItemStyles(0).BackgrandStyle = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 13, 0, 0)).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(0).BackgrandHeight = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 14, 0, 0)).Value)
        Catch ex As Exception

        End Try

        ' Background color has its own Try, so a bad color cell does not cost the fields read
        ' before or after it.
        Try
            ' sAOARowNum is 0 when the Match above fails, and each later style sets it back to 0
            ' before its own Match. A read of row 0 addresses no cell and so keeps the target's
            ' value, and the two unwrapped reads below are skipped.
            _planDraw.AOAPlan.AOATimeItemStyles(0).BackgrandColor = CType(Color.FromName(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 15, 0, 0)).Value), Color)
        Catch ex As Exception

        End Try


        ' This read is not wrapped in a Try. A cell of a found row that cannot convert to an
        ' integer raises out of the method, and none of the later styles, node, grid or layout
        ' settings are read.
        If sAOARowNum > 0 Then
            _planDraw.AOAPlan.AOATimeItemStyles(0).BackgrandHatch = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 16, 0, 0)).Value)

            _planDraw.AOAPlan.AOATimeItemStyles(0).ImageLayout = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 17, 0, 0)).Value)
        End If
        Try
            ' The cell at index 18 holds text that ExcelPlanModule.FromBase64String turns into the
            ' background image; any failure leaves BackImage unchanged.
            _planDraw.AOAPlan.AOATimeItemStyles(0).BackImage = ExcelPlanModule.FromBase64String(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 18, 0, 0)).Value)
        Catch ex As Exception

        End Try

        Dim tt1 As String
        ' Starts as an empty array, so when the index-19 cell can't be read or split, for example
        ' a cell with no value, the loop below runs zero times.
        Dim tt1r() As String = {}
        Dim timeitemtext As TimeItemText
        Try
            tt1 = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 19, 0, 0)).Value
            ' Entries are separated by semicolons and fields inside an entry by commas. Example:
            ' "L1,Start,是;L2,End,no" gives two entries, the first flagged True and the second
            ' False.
            tt1r = tt1.Split(";")
        Catch ex As Exception

        End Try
        ' Each entry has its own Try, so one malformed entry is dropped while the rest are still
        ' added. An entry with fewer than three fields, such as the empty one after a trailing
        ' semicolon, raises on tt11(1) or tt11(2) before Add and is skipped.
        For i As Integer = 0 To tt1r.Length - 1
            Try
                tt1 = tt1r(i)
                Dim tt11 As String() = tt1.Split(",")
                timeitemtext = New TimeItemText()
                timeitemtext.TimeItemTextLayoutName = tt11(0)
                timeitemtext.Text = tt11(1)
                ' The third field is compared with the literal in the code; a match gives True,
                ' anything else False, and CStr turns that into the text True or False before it
                ' is assigned.
                timeitemtext.IsUsedColFormat = CStr(IIf(tt11(2) = "是", True, False))
                ' Add appends, and nothing here clears LayoutTexts, so texts already in the list
                ' stay and running this method again adds the same entries a second time.
                _planDraw.AOAPlan.AOATimeItemStyles(0).LayoutTexts.Add(timeitemtext)
            Catch ex As Exception

            End Try

        Next

        ' Style 1 reads only the line, shape and background columns; no font, text color or K flag
        ' is read for it, so those keep whatever values style 1 already had.
        Try
            sAOARowNum = 0
            sAOARowNum = _planDraw.excelapp.WorksheetFunction.Match(rwt.GetResString(rwt.SSN.DummyWorkItem), _planDraw.InteropSheet.Range(rwt.GetResString(rwt.SSN.TitleCol)), 0)
            _planDraw.AOAPlan.AOATimeItemStyles(1).LineType = CInt(_planDraw.InteropSheet.Range("B" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(1).LineWidth = CSng(_planDraw.InteropSheet.Range("C" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(1).LineStyle = CInt(_planDraw.InteropSheet.Range("D" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(1).LineColor = Color.FromName(_planDraw.InteropSheet.Range("E" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(1).ShapeName = CStr(_planDraw.InteropSheet.Range("F" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(1).IsUseBackGrand = IIf(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 12, 0, 0)).Value = 1, True, False)
            _planDraw.AOAPlan.AOATimeItemStyles(1).BackgrandStyle = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 13, 0, 0)).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(1).BackgrandHeight = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 14, 0, 0)).Value)
        Catch ex As Exception

        End Try

        Try
            _planDraw.AOAPlan.AOATimeItemStyles(1).BackgrandColor = Color.FromName(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 15, 0, 0)).Value)
        Catch ex As Exception

        End Try
        If sAOARowNum > 0 Then
            _planDraw.AOAPlan.AOATimeItemStyles(1).BackgrandHatch = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 16, 0, 0)).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(1).ImageLayout = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 17, 0, 0)).Value)
        End If
        Try
            _planDraw.AOAPlan.AOATimeItemStyles(1).BackImage = ExcelPlanModule.FromBase64String(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 18, 0, 0)).Value)
        Catch ex As Exception

        End Try

        ' Style 2 follows the same layout as style 0, fonts included, but its K flag goes to
        ' TLineWriteName instead of ALineWriteName.
        Try
            sAOARowNum = 0
            sAOARowNum = _planDraw.excelapp.WorksheetFunction.Match(rwt.GetResString(rwt.SSN.VirtualWorkItem), _planDraw.InteropSheet.Range(rwt.GetResString(rwt.SSN.TitleCol)), 0)
            _planDraw.AOAPlan.AOATimeItemStyles(2).LineType = CInt(_planDraw.InteropSheet.Range("B" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(2).LineWidth = CSng(_planDraw.InteropSheet.Range("C" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(2).LineStyle = CInt(_planDraw.InteropSheet.Range("D" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(2).LineColor = Color.FromName(_planDraw.InteropSheet.Range("E" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(2).ShapeName = CStr(_planDraw.InteropSheet.Range("F" & sAOARowNum.ToString).Value)

            fontName = _planDraw.InteropSheet.Range("G" & sAOARowNum.ToString).Value
            fontSize = _planDraw.InteropSheet.Range("H" & sAOARowNum.ToString).Value
            fontStyleCode = CInt(_planDraw.InteropSheet.Range("J" & sAOARowNum.ToString).Value)
            Select Case fontStyleCode
                Case 0
                    textStyle = FontStyle.Regular
                Case 1
                    textStyle = FontStyle.Bold
                Case 2
                    textStyle = FontStyle.Italic
                Case 3
                    textStyle = FontStyle.Underline
                Case 4
                    textStyle = FontStyle.Strikeout
            End Select
            _planDraw.AOAPlan.AOATimeItemStyles(2).TextFontColor = Color.FromName(_planDraw.InteropSheet.Range("I" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(2).TextFont = New Font(fontName, fontSize, textStyle)
            _planDraw.AOAPlan.TLineWriteName = IIf(_planDraw.InteropSheet.Range("K" & sAOARowNum.ToString).Value = 1, True, False)
            _planDraw.AOAPlan.AOATimeItemStyles(2).IsUseBackGrand = IIf(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 12, 0, 0)).Value = 1, True, False)
            _planDraw.AOAPlan.AOATimeItemStyles(2).BackgrandStyle = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 13, 0, 0)).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(2).BackgrandHeight = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 14, 0, 0)).Value)
        Catch ex As Exception

        End Try

        Try
            _planDraw.AOAPlan.AOATimeItemStyles(2).BackgrandColor = Color.FromName(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 15, 0, 0)).Value)
        Catch ex As Exception

        End Try

        If sAOARowNum > 0 Then
            _planDraw.AOAPlan.AOATimeItemStyles(2).BackgrandHatch = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 16, 0, 0)).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(2).ImageLayout = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 17, 0, 0)).Value)
        End If

        Try
            _planDraw.AOAPlan.AOATimeItemStyles(2).BackImage = ExcelPlanModule.FromBase64String(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 18, 0, 0)).Value)
        Catch ex As Exception

        End Try

        ' Style 3 repeats the layout of style 2, with the K flag stored in KLineWriteName.
        Try
            sAOARowNum = 0
            sAOARowNum = _planDraw.excelapp.WorksheetFunction.Match(rwt.GetResString(rwt.SSN.TheoryWorkItem), _planDraw.InteropSheet.Range(rwt.GetResString(rwt.SSN.TitleCol)), 0)
            _planDraw.AOAPlan.AOATimeItemStyles(3).LineType = CInt(_planDraw.InteropSheet.Range("B" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(3).LineWidth = CSng(_planDraw.InteropSheet.Range("C" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(3).LineStyle = CInt(_planDraw.InteropSheet.Range("D" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(3).LineColor = Color.FromName(_planDraw.InteropSheet.Range("E" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(3).ShapeName = CStr(_planDraw.InteropSheet.Range("F" & sAOARowNum.ToString).Value)

            fontName = _planDraw.InteropSheet.Range("G" & sAOARowNum.ToString).Value
            fontSize = _planDraw.InteropSheet.Range("H" & sAOARowNum.ToString).Value
            fontStyleCode = CInt(_planDraw.InteropSheet.Range("J" & sAOARowNum.ToString).Value)
            Select Case fontStyleCode
                Case 0
                    textStyle = FontStyle.Regular
                Case 1
                    textStyle = FontStyle.Bold
                Case 2
                    textStyle = FontStyle.Italic
                Case 3
                    textStyle = FontStyle.Underline
                Case 4
                    textStyle = FontStyle.Strikeout
            End Select

            _planDraw.AOAPlan.AOATimeItemStyles(3).TextFontColor = Color.FromName(_planDraw.InteropSheet.Range("I" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(3).TextFont = New Font(fontName, fontSize, textStyle)
            _planDraw.AOAPlan.KLineWriteName = IIf(_planDraw.InteropSheet.Range("K" & sAOARowNum.ToString).Value = 1, True, False)
            _planDraw.AOAPlan.AOATimeItemStyles(3).IsUseBackGrand = IIf(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 12, 0, 0)).Value = 1, True, False)
            _planDraw.AOAPlan.AOATimeItemStyles(3).BackgrandStyle = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 13, 0, 0)).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(3).BackgrandHeight = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 14, 0, 0)).Value)

        Catch ex As Exception

        End Try

        Try
            _planDraw.AOAPlan.AOATimeItemStyles(3).BackgrandColor = Color.FromName(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 15, 0, 0)).Value)
        Catch ex As Exception

        End Try
        If sAOARowNum > 0 Then
            _planDraw.AOAPlan.AOATimeItemStyles(3).BackgrandHatch = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 16, 0, 0)).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(3).ImageLayout = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 17, 0, 0)).Value)
        End If
        Try
            _planDraw.AOAPlan.AOATimeItemStyles(3).BackImage = ExcelPlanModule.FromBase64String(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 18, 0, 0)).Value)
        Catch ex As Exception

        End Try

        ' Style 4 reads only width, style and color, through Cells with numeric columns 3 to 5,
        ' which are the C, D and E columns used by the other styles; no line type, shape or
        ' background is read.
        Try

            ' The row is not zeroed first here. A failed Match keeps the row from style 3, but the
            ' exception jumps straight to the message box and the next block zeroes the row, so
            ' that value is never read.
            sAOARowNum = _planDraw.excelapp.WorksheetFunction.Match(rwt.GetResString(6006), _planDraw.InteropSheet.Range(rwt.GetResString(rwt.SSN.TitleCol)), 0)
            _planDraw.AOAPlan.AOATimeItemStyles(4).LineWidth = CSng(_planDraw.InteropSheet.Cells(sAOARowNum, 3).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(4).LineStyle = CInt(_planDraw.InteropSheet.Cells(sAOARowNum, 4).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(4).LineColor = Color.FromName(_planDraw.InteropSheet.Cells(sAOARowNum, 5).Value)
        Catch ex As Exception
            ' A failure in this block, a missing title included, shows a modal message box with
            ' only an OK button, and reading waits until the user closes it.
            MsgBox("非关键工作线型读取失败", 0, Nothing)
        End Try


        ' Style 5 reads the same columns as style 1: line, shape and background, without font or K
        ' flag.
        Try

            sAOARowNum = 0
            sAOARowNum = _planDraw.excelapp.WorksheetFunction.Match(rwt.GetResString(1102), _planDraw.InteropSheet.Range(rwt.GetResString(rwt.SSN.TitleCol)), 0)
            _planDraw.AOAPlan.AOATimeItemStyles(5).LineType = CInt(_planDraw.InteropSheet.Range("B" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(5).LineWidth = CSng(_planDraw.InteropSheet.Range("C" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(5).LineStyle = CInt(_planDraw.InteropSheet.Range("D" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(5).LineColor = Color.FromName(_planDraw.InteropSheet.Range("E" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(5).ShapeName = CStr(_planDraw.InteropSheet.Range("F" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(5).IsUseBackGrand = IIf(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 12, 0, 0)).Value = 1, True, False)
            _planDraw.AOAPlan.AOATimeItemStyles(5).BackgrandStyle = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 13, 0, 0)).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(5).BackgrandHeight = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 14, 0, 0)).Value)
        Catch ex As Exception

        End Try

        Try
            _planDraw.AOAPlan.AOATimeItemStyles(5).BackgrandColor = Color.FromName(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 15, 0, 0)).Value)
        Catch ex As Exception

        End Try
        If sAOARowNum > 0 Then
            _planDraw.AOAPlan.AOATimeItemStyles(5).BackgrandHatch = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 16, 0, 0)).Value)
            _planDraw.AOAPlan.AOATimeItemStyles(5).ImageLayout = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 17, 0, 0)).Value)
        End If
        Try
            _planDraw.AOAPlan.AOATimeItemStyles(5).BackImage = ExcelPlanModule.FromBase64String(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 18, 0, 0)).Value)
        Catch ex As Exception

        End Try


        Try
            sAOARowNum = 0
            ' Node style row. Column F here is read as a number, not as a shape name as in the
            ' time-item rows.
            sAOARowNum = _planDraw.excelapp.WorksheetFunction.Match(rwt.GetResString(7001), _planDraw.InteropSheet.Range(rwt.GetResString(rwt.SSN.TitleCol)), 0)
            _planDraw.AOAPlan.ItemPointStyle.LineWidth = CSng(_planDraw.InteropSheet.Range("C" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.ItemPointStyle.LineStyle = CInt(_planDraw.InteropSheet.Range("D" & sAOARowNum.ToString).Value)
            _planDraw.AOAPlan.ItemPointStyle.LineColor = CType(Color.FromName(_planDraw.InteropSheet.Range("E" & sAOARowNum.ToString).Value), Color)
            _planDraw.AOAPlan.ItemPointStyle.Shape = CInt(_planDraw.InteropSheet.Range("F" & sAOARowNum.ToString).Value)
            ' Region's X and Y both come from column F, the same cell as Shape. Example: F = 6
            ' gives Shape 6 and Region (6, 6).
            _planDraw.AOAPlan.ItemPointStyle.Region = New Point(CInt(_planDraw.InteropSheet.Range("F" & sAOARowNum.ToString).Value), CInt(_planDraw.InteropSheet.Range("F" & sAOARowNum.ToString).Value))

            _planDraw.AOAPlan.ItemPointStyle.TextColor = CType(Color.FromName(_planDraw.InteropSheet.Range("I" & sAOARowNum.ToString).Value), Color)
            fontName = _planDraw.InteropSheet.Range("G" & sAOARowNum.ToString).Value
            fontSize = _planDraw.InteropSheet.Range("H" & sAOARowNum.ToString).Value
            fontStyleCode = CInt(_planDraw.InteropSheet.Range("J" & sAOARowNum.ToString).Value)
            Select Case fontStyleCode
                Case 0
                    textStyle = FontStyle.Regular
                Case 1
                    textStyle = FontStyle.Bold
                Case 2
                    textStyle = FontStyle.Italic
                Case 3
                    textStyle = FontStyle.Underline
                Case 4
                    textStyle = FontStyle.Strikeout
            End Select
            _planDraw.AOAPlan.ItemPointStyle.TextFont = New Font(fontName, fontSize, textStyle)
            ' K is stored as a number here, where the time-item rows turn it into a True/False
            ' flag.
            _planDraw.AOAPlan.ItemPointStyle.CodingStyle = CInt(_planDraw.InteropSheet.Range("K" & sAOARowNum.ToString).Value)
        Catch ex As Exception
            MsgBox("节点样式读取失败", 0, Nothing)
        End Try

        Try

            ' Reuses the node row from above. For nodes, index 18 is the use-image switch and 19
            ' the image, one column later than the time-item image; if the switch read fails, the
            ' image is not read either.
            _planDraw.AOAPlan.ItemPointStyle.UseLayoutImage = CInt(IIf(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 18, 0, 0)).Value = 1, 1, 0))
            _planDraw.AOAPlan.ItemPointStyle.Image = ExcelPlanModule.FromBase64String(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 19, 0, 0)).Value)
        Catch ex As Exception

        End Try

        Try
            ' The layout row is matched without zeroing first; a missing title raises before any
            ' read, so the leftover node row is never used.
            sAOARowNum = _planDraw.excelapp.WorksheetFunction.Match(rwt.GetResString(4007), _planDraw.InteropSheet.Range(rwt.GetResString(rwt.SSN.TitleCol)), 0)
            ' Math.Max sets floors: row height and class width at least 0; column width and start
            ' row and column at least 1. Example: a column width of 0 or -3 becomes 1, and a row
            ' height of -5 becomes 0.
            _planDraw.AOARowHeight = Math.Max(CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 2, 0, 0)).Value), 0)
            _planDraw.AOAClassWidth = Math.Max(CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 3, 0, 0)).Value), 0)
            _planDraw.AOAColWidth = Math.Max(CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 4, 0, 0)).Value), 1)
            _planDraw.startaoarownum = Math.Max(CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 5, 0, 0)).Value), 1)
            _planDraw.startaoacolnum = Math.Max(CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 6, 0, 0)).Value), 1)
            _planDraw.AOAPlan.GanttRowClassType = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 7, 0, 0)).Value)
            ' FrontOpenItem and EndOpenItem both read index 8, so they always end up equal, and
            ' any non-zero number gives True. Example: 2 sets both to True.
            _planDraw.ExcelGanttRows.FrontOpenItem = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 8, 0, 0)).Value) <> 0
            _planDraw.ExcelGanttRows.EndOpenItem = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 8, 0, 0)).Value) <> 0
            _planDraw.AOAPlan.AOAFormStyle = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 9, 0, 0)).Value)
            _planDraw.AOAPlan.AllDummyWorkUseTime = CBool(IIf(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 10, 0, 0)).Value = 1, True, False))
            _planDraw.AOAPlan.PointNumDot = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 11, 0, 0)).Value)
        Catch ex As Exception
            MsgBox("雷达图格式设置读取出错!", 0, Nothing)
        End Try
        Try
            Dim i As Integer = 0
            ' Eight new layouts are appended. AOAClassref(i) below addresses positions 0 to 7,
            ' which are these new items only when the list was empty on entry.
            For i = 0 To 7
                _planDraw.AOAClassref.Add(New TimeItemTextLayout)
            Next

            For i = 0 To 7
                ' Each layout row is titled with a fixed prefix followed by a digit from 0 to 7.
                ' One Try wraps the whole loop, so the first missing title or bad cell stops it:
                ' earlier layouts keep what was read and later ones stay as constructed.
                sAOARowNum = _planDraw.excelapp.WorksheetFunction.Match("文本布局" & i.ToString, _planDraw.InteropSheet.Range(rwt.GetResString(rwt.SSN.TitleCol)), 0)
                fontName = CStr(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 2, 0, 0)).Value)
                ' CInt rounds the size to a whole number with banker's rounding, so 10.5 gives 10
                ' and 11.5 gives 12.
                fontSize = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 3, 0, 0)).Value)
                ' The number is assigned to FontStyle directly, so it acts as combined flags
                ' rather than going through the 0 to 4 mapping used above. For example, 3 here
                ' means Bold plus Italic, while J = 3 in a style row means Underline.
                textStyle = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 4, 0, 0)).Value)
                _planDraw.AOAClassref(i).Font = New Font(fontName, fontSize, textStyle)
                _planDraw.AOAClassref(i).Color = Color.FromName(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 5, 0, 0)).Value)
                _planDraw.AOAClassref(i).Backcolor = Color.FromName(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 6, 0, 0)).Value)
                ' Both alignments are stored as the raw integers from indexes 7 and 8, with no
                ' range check.
                _planDraw.AOAClassref(i).HorzAlign = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 7, 0, 0)).Value)
                _planDraw.AOAClassref(i).VertAlign = CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(sAOARowNum, 8, 0, 0)).Value)
            Next
        Catch ex As Exception
            MsgBox("文本布局设置读取失败!", 0, Nothing)
        End Try

    End Sub

End Class
