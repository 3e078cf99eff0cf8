' Fills the shared _planDraw object with plan-drawing settings read from the active interop
' worksheet. ReadPreSufTimeText sets the date scaler's prefix and suffix labels and its show
' styles, using exact-match lookups on label keys in column A. ReadTimeItemLayouts rebuilds the
' time item layout collection from the column B rows between the "Name" and "FixedHeightUse"
' markers. Both routines need _planDraw.ExcelApp and InteropSheet to be set first. Errors are
' shown in a message box or swallowed, so settings can be left partly updated.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports ExcelPlanAddin.ExcelPlanModule
Imports System.Data.OleDb
Imports Microsoft.Office.Interop.Excel
Imports System.Drawing.Text
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic


Partial Public Class ExcelPlanFileWriter2
    ''' <summary>
    ''' Every VLookup passes 0 as range_lookup, which asks for an exact match. If a key is missing,
    ''' WorksheetFunction.VLookup raises an error and control jumps to the Catch, so any later
    ''' property keeps its earlier value. Year labels come from column B. Quarter through minute
    ''' labels come from columns C to H (indexes 3 to 8) of A:M, so a unit's prefix and suffix sit
    ''' in the same column on different rows.
    ''' </summary>
    Public Sub ReadPreSufTimeText()
        Try
            _planDraw.DateScaler.PrefixYear = _planDraw.ExcelApp.WorksheetFunction.VLookup("Prefix Year", _planDraw.InteropSheet.Range("A:B"), 2, 0)
            _planDraw.DateScaler.SuffixYear = _planDraw.ExcelApp.WorksheetFunction.VLookup("Suffix Year", _planDraw.InteropSheet.Range("A:B"), 2, 0)
            _planDraw.DateScaler.PrefixQuarter = _planDraw.ExcelApp.WorksheetFunction.VLookup("Prefix Quarter", _planDraw.InteropSheet.Range("A:M"), 3, 0)
            _planDraw.DateScaler.SuffixQuarter = _planDraw.ExcelApp.WorksheetFunction.VLookup("Suffix Quarter", _planDraw.InteropSheet.Range("A:M"), 3, 0)
            _planDraw.DateScaler.PrefixMonth = _planDraw.ExcelApp.WorksheetFunction.VLookup("Prefix Month", _planDraw.InteropSheet.Range("A:M"), 4, 0)
            _planDraw.DateScaler.SuffixMonth = _planDraw.ExcelApp.WorksheetFunction.VLookup("Suffix Month", _planDraw.InteropSheet.Range("A:M"), 4, 0)
            _planDraw.DateScaler.PrefixWeek = _planDraw.ExcelApp.WorksheetFunction.VLookup("Prefix Week", _planDraw.InteropSheet.Range("A:M"), 5, 0)
            _planDraw.DateScaler.SuffixWeek = _planDraw.ExcelApp.WorksheetFunction.VLookup("Suffix Week", _planDraw.InteropSheet.Range("A:M"), 5, 0)
            _planDraw.DateScaler.PrefixDay = _planDraw.ExcelApp.WorksheetFunction.VLookup("Prefix Day", _planDraw.InteropSheet.Range("A:M"), 6, 0)
            _planDraw.DateScaler.SuffixDay = _planDraw.ExcelApp.WorksheetFunction.VLookup("Suffix Day", _planDraw.InteropSheet.Range("A:M"), 6, 0)
            _planDraw.DateScaler.PrefixHour = _planDraw.ExcelApp.WorksheetFunction.VLookup("Prefix Hour", _planDraw.InteropSheet.Range("A:M"), 7, 0)
            _planDraw.DateScaler.SuffixHour = _planDraw.ExcelApp.WorksheetFunction.VLookup("Suffix Hour", _planDraw.InteropSheet.Range("A:M"), 7, 0)
            _planDraw.DateScaler.PrefixMinute = _planDraw.ExcelApp.WorksheetFunction.VLookup("Prefix Minute", _planDraw.InteropSheet.Range("A:M"), 8, 0)
            _planDraw.DateScaler.SuffixMinute = _planDraw.ExcelApp.WorksheetFunction.VLookup("Suffix Minute", _planDraw.InteropSheet.Range("A:M"), 8, 0)
            ' All three show styles are read from the "Suffix Month" row, taking columns K, L and
            ' M (indexes 11, 12 and 13).
            _planDraw.DateScaler.MonthShowStyle = _planDraw.ExcelApp.WorksheetFunction.VLookup("Suffix Month", _planDraw.InteropSheet.Range("A:M"), 11, 0)
            _planDraw.DateScaler.WeekShowStyle = _planDraw.ExcelApp.WorksheetFunction.VLookup("Suffix Month", _planDraw.InteropSheet.Range("A:M"), 12, 0)
            _planDraw.DateScaler.DayShowStyle = _planDraw.ExcelApp.WorksheetFunction.VLookup("Suffix Month", _planDraw.InteropSheet.Range("A:M"), 13, 0)

            ' Any Nothing among the fourteen label properties is turned into an empty string. The
            ' three show styles are not normalized here.
            If _planDraw.DateScaler.PrefixYear Is Nothing Then _planDraw.DateScaler.PrefixYear = ""
            If _planDraw.DateScaler.SuffixYear Is Nothing Then _planDraw.DateScaler.SuffixYear = ""
            If _planDraw.DateScaler.PrefixQuarter Is Nothing Then _planDraw.DateScaler.PrefixQuarter = ""
            If _planDraw.DateScaler.SuffixQuarter Is Nothing Then _planDraw.DateScaler.SuffixQuarter = ""
            If _planDraw.DateScaler.PrefixMonth Is Nothing Then _planDraw.DateScaler.PrefixMonth = ""
            If _planDraw.DateScaler.SuffixMonth Is Nothing Then _planDraw.DateScaler.SuffixMonth = ""
            If _planDraw.DateScaler.PrefixWeek Is Nothing Then _planDraw.DateScaler.PrefixWeek = ""
            If _planDraw.DateScaler.SuffixWeek Is Nothing Then _planDraw.DateScaler.SuffixWeek = ""
            If _planDraw.DateScaler.PrefixDay Is Nothing Then _planDraw.DateScaler.PrefixDay = ""
            If _planDraw.DateScaler.SuffixDay Is Nothing Then _planDraw.DateScaler.SuffixDay = ""
            If _planDraw.DateScaler.PrefixHour Is Nothing Then _planDraw.DateScaler.PrefixHour = ""
            If _planDraw.DateScaler.SuffixHour Is Nothing Then _planDraw.DateScaler.SuffixHour = ""
            If _planDraw.DateScaler.PrefixMinute Is Nothing Then _planDraw.DateScaler.PrefixMinute = ""
            If _planDraw.DateScaler.SuffixMinute Is Nothing Then _planDraw.DateScaler.SuffixMinute = ""

        Catch ex As Exception
            ' This step is skipped if an earlier lookup failed, so labels may still hold Nothing
            ' after an error.
            MsgBox("Err :ReadTimeItemText(). " + ex.Message())
        End Try
    End Sub

    ''' <summary>
    ''' Clears the layout collection and then adds one TimeItemLayout for each non-blank column B
    ''' cell in the marker range. Each layout reads its fields from columns 3 to 22 of its row.
    ''' </summary>
    Private Sub ReadTimeItemLayouts()
        ' The collection is cleared before the markers are found. If either marker is missing,
        ' Match throws, the outer Catch swallows the error, and the collection is left empty.
        _planDraw.TimeItemLayouts.Clear()
        Dim tdrawstyle As TimeItemLayout
        Dim i As Integer
        Dim temprow As Integer
        Dim maxrows As Integer
        Try
            ' Match runs over all of B:B, so the position it returns is the sheet row number. For
            ' example, "Name" in B5 and "FixedHeightUse" in B12 make the loop scan rows 5 through
            ' 12, including both marker rows.
            temprow = _planDraw.ExcelApp.WorksheetFunction.Match("Name", _planDraw.InteropSheet.Range("B:B"), 0)
            maxrows = _planDraw.ExcelApp.WorksheetFunction.Match("FixedHeightUse", _planDraw.InteropSheet.Range("B:B"), 0)

            For i = temprow To maxrows
                ' Rows whose column B cell is Nothing or an empty string are skipped without a
                ' message.
                If _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 2, 0, 0)).Value Is Nothing = False Then
                    If _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 2, 0, 0)).Value <> "" Then
                        Try
                            ' The layout is added before its fields are set. A row that fails
                            ' partway therefore stays in the collection, with only the fields
                            ' before the failing column filled.
                            tdrawstyle = _planDraw.TimeItemLayouts.Add()
                            tdrawstyle._name = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 2, 0, 0)).Value
                            ' Column 3 must hold the exact name of a TimeItemStyle member.
                            ' Otherwise Enum.Parse throws and the rest of the row is abandoned.
                            tdrawstyle._timeItemStyle = [Enum].Parse(GetType(ExcelPlanModule.TimeItemStyle), _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 3, 0, 0)).Value)
                            tdrawstyle._brushKind = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 4, 0, 0)).Value
                            ' _FixedHeight is assigned again from column 16 further down, so the
                            ' value kept is the one from column 16.
                            tdrawstyle._FixedHeight = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 5, 0, 0)).Value
                            ' Colors come from each cell's fill (Interior.Color), not from its
                            ' value, and ExcelColor2Color converts them.
                            tdrawstyle._color = ExcelPlanModule.ExcelColor2Color(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 6, 0, 0)).Interior.Color)
                            tdrawstyle._frameColor = ExcelPlanModule.ExcelColor2Color(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 7, 0, 0)).Interior.Color)
                            tdrawstyle._gradientColor = ExcelPlanModule.ExcelColor2Color(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 8, 0, 0)).Interior.Color)
                            tdrawstyle._hatchStyle = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 9, 0, 0)).Value
                            ' The flags in columns 10, 13 and 15 are True only when the cell
                            ' converts to the integer 1. A blank cell converts to 0 and gives
                            ' False. Non-numeric text makes CInt throw, which fails the row.
                            tdrawstyle._shadow = IIf(CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 10, 0, 0)).Value) = 1, True, False)
                            tdrawstyle._shadowColor = ExcelPlanModule.ExcelColor2Color(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 11, 0, 0)).Interior.Color)
                            tdrawstyle._PercentColor = ExcelPlanModule.ExcelColor2Color(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 12, 0, 0)).Interior.Color)
                            tdrawstyle._IsDrawPercent = IIf(CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 13, 0, 0)).Value) = 1, True, False)
                            tdrawstyle._PercentWidth = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 14, 0, 0)).Value
                            tdrawstyle._FixedHeightUse = IIf(CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 15, 0, 0)).Value) = 1, True, False)
                            tdrawstyle._FixedHeight = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 16, 0, 0)).Value
                            tdrawstyle.WhichImageUse = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 17, 0, 0)).Value
                            tdrawstyle.ImageLayout = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 18, 0, 0)).Value
                            ' Column 19 is optional. When it has a value, that value is passed
                            ' through FromBase64String and stored in _imageIndex.
                            If _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 19, 0, 0)).Value Is Nothing = False Then tdrawstyle._imageIndex = ExcelPlanModule.FromBase64String(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 19, 0, 0)).Value)
                            tdrawstyle._timeItemStyleDetail = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 20, 0, 0)).Value
                            ' A blank column 20 is stored as an empty string rather than Nothing.
                            If tdrawstyle._timeItemStyleDetail Is Nothing Then tdrawstyle._timeItemStyleDetail = ""
                            tdrawstyle.ExcelDrawingName = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 21, 0, 0)).Value
                            ' Column 22 holds the layout texts: entries separated by ";", each
                            ' written as "layoutName,text,flag". If the cell is empty, tstr is
                            ' Nothing, Split throws inside this Try, and tStrs stays an empty
                            ' array, so the layout gets no texts.
                            Dim tStrs As String() = New String() {}
                            Try
                                Dim tstr As String = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(i, 22, 0, 0)).Value
                                tStrs = tstr.Split(";")
                            Catch ex As Exception
                            End Try

                            ' Each entry is parsed on its own. For example,
                            ' "A,Start,TRUE;B,End,false" gives two texts: A with IsUsedColFormat
                            ' True and B with False, because the flag must be exactly "TRUE". An
                            ' entry with fewer than three comma-separated parts, such as one left
                            ' by a trailing ";", throws an index error and is silently skipped.
                            For jii As Integer = 0 To tStrs.Length - 1
                                Try
                                    Dim tstr As String = tStrs(jii)
                                    Dim ttimeitemstr As String() = tstr.Split(",")
                                    Dim aTimeItemText As New TimeItemText
                                    aTimeItemText.TimeItemTextLayoutName = ttimeitemstr(0)
                                    ' The text keeps only what lies between the first and second
                                    ' commas, so a comma inside the text splits it.
                                    aTimeItemText.Text = ttimeitemstr(1)
                                    aTimeItemText.IsUsedColFormat = IIf(ttimeitemstr(2) = "TRUE", True, False)
                                    tdrawstyle.LayoutTexts.Add(aTimeItemText)
                                Catch ex As Exception

                                End Try
                            Next
                        Catch ex As Exception
                            ' A failure in one row shows that row's layout name and the error
                            ' message, and the loop then moves on to the next row.
                            MsgBox(tdrawstyle._name & "read fail as :" & ex.Message)
                        End Try
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
