' Reads drawing settings from the plan's layout sheet into _planDraw: text layouts for time items,
' calendar settings, and legend text. Each loader finds a marker string with
' WorksheetFunction.Match over one fixed range and uses the returned position as the row number
' passed to ExcelPlanModule.RowColToExcelRange, reading values from column 2 rightward. Values are
' converted as they are read: colors by name through Color.FromName, font styles and alignments by
' casting the cell's number to the enum. Failures are reported with MsgBox rather than raised, so
' callers carry on with whatever was loaded before the error.
Imports Microsoft.Office.Interop
Imports System.Drawing
Imports mpxj
Imports net.sf.mpxj
Imports net.sf.mpxj.reader
Imports System.Globalization
Imports net.sf.mpxj.common

Partial Public Class ExcelPlanFileWriter2
    ' ReadDraw sheet 
    Private Sub LoadTimeItemLayouts()

        Dim startrow As Integer
        Dim Endrow As Integer
        'Find range
        Try
            ' Match type 0 needs an exact hit; if either marker is missing it throws, and the
            ' Catch reports it and returns without adding any layout.
            startrow = _planDraw.ExcelApp.WorksheetFunction.Match("<TimeItemTextLayout>", _planDraw.InteropSheet.Range("\I\B\M\XpkwdfepMrppbfffbllkHGdIeeeYXWijpeNIRJkbbjcix"), 0)
            Endrow = _planDraw.ExcelApp.WorksheetFunction.Match("</TimeItemTextLayout>", _planDraw.InteropSheet.Range("\I\B\M\XpkwdfepMrppbfffbllkHGdIeeeYXWijpeNIRJkbbjcix"), 0)

        Catch ex As Exception
            MsgBox("no find TimeItemtextLayout range")
            Exit Sub
        End Try

        Dim count As Integer
        ' The loop includes both marker rows; any row is processed only if its column 2 holds a
        ' non-empty name, so blank rows add nothing.
        For count = startrow To Endrow
            Try

                Dim RowName As String = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 2, 0, 0)).Value
                If IsNothing(RowName) = False Then
                    If RowName = "" = False Then
                        ' The layout is added only after all its cells are read, so a row that fails
                        ' is not added to the collection and is reported in the Catch.
                        Dim textItemLayout As New TimeItemTextLayout
                        textItemLayout.Name = RowName

                        ' RowName is reused to hold the font family from column 3; columns 3 to 5
                        ' give family, integer size and a FontStyle number, for example 1 for Bold
                        ' or 3 for Bold plus Italic.
                        RowName = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 3, 0, 0)).Value
                        Dim fontsize As Integer = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 4, 0, 0)).Value
                        Dim textStyle As FontStyle = CType(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 5, 0, 0)).Value, FontStyle)

                        textItemLayout.Font = New Font(RowName, fontsize, textStyle)
                        textItemLayout.Color = System.Drawing.Color.FromName(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 6, 0, 0)).Value)
                        textItemLayout.Backcolor = System.Drawing.Color.FromName(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 7, 0, 0)).Value)

                        ' Columns 8 and 9 hold StringAlignment numbers: 0 is Near, 1 is Center, 2
                        ' is Far.
                        textItemLayout.HorzAlign = CType(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 8, 0, 0)).Value, StringAlignment)
                        textItemLayout.VertAlign = CType(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 9, 0, 0)).Value, StringAlignment)
                        ' Any nonzero value in column 10 turns OutsideText on, so a cell holding 2
                        ' gives True here.
                        textItemLayout.OutsideText = IIf(CInt(_planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 10, 0, 0)).Value) = 0, False, True)
                        Dim bufX As Integer = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 11, 0, 0)).Value
                        Dim bufY As Integer = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 12, 0, 0)).Value
                        Dim bufW As Integer = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 13, 0, 0)).Value
                        Dim bufH As Integer = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(count, 14, 0, 0)).Value
                        ' Columns 11 to 14 are the X, Y, width and height of the padding, stored
                        ' together as one Rectangle.
                        textItemLayout.Padding = New Rectangle(bufX, bufY, bufW, bufH)
                        _planDraw.TimeItemTextLayouts.Add(textItemLayout)

                    End If
                End If

            Catch ex As Exception
                ' The message names the failing row and the loop goes on, so one bad row does not
                ' stop later layouts from loading.
                MsgBox("TimeItemTextLayout row " & count & " could not be read: " & ex.Message)

            End Try
        Next count
    End Sub
    ''' <summary>
    ''' Reads five consecutive rows starting at column 2 of the &lt;calendar&gt; marker row,
    ''' stepping down with Offset(1, 0) and across with Offset(0, n); a cell's position, not a
    ''' label, decides which setting it fills. One Try covers every read, so any exception, from a
    ''' missing marker or an unusable cell, stops the load there with the same message and keeps the
    ''' fields already set.
    ''' </summary>
    Private Sub LoadCalendarSettings()
        Dim startrow As Integer
        Try
            startrow = _planDraw.ExcelApp.WorksheetFunction.Match("<calendar>", _planDraw.InteropSheet.Range("\I\B\M\XpkwdfepMrppbfffbllkHGdIeeeYXWijpeNIRJkbbjcix"), 0)
            Dim bufRange As Microsoft.Office.Interop.Excel.Range = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(startrow, 2, 0, 0))
            _planDraw.CalendarStartrow = bufRange.Value
            _planDraw.CalendarStartcol = bufRange.Offset(0, 1).Value
            _planDraw.CalendarDayWidth = bufRange.Offset(0, 2).Value
            _planDraw.Calendarspace_Height = bufRange.Offset(0, 3).Value
            _planDraw.CalendarStyle = bufRange.Offset(0, 4).Value
            ' Only the value 1 sets these flags; 0, 2 or any other number gives False, unlike
            ' OutsideText, where any nonzero value is True.
            _planDraw.Calendar_drawpromonth = IIf(CInt(bufRange.Offset(0, 5).Value) = 1, True, False)
            _planDraw.Calendar_drawnextmonth = IIf(CInt(bufRange.Offset(0, 6).Value) = 1, True, False)
            bufRange = bufRange.Offset(1, 0)
            _planDraw.CalendarName = bufRange.Value
            _planDraw.CalendarName_Height = bufRange.Offset(0, 1).Value
            ' Font family, size and style sit in three adjacent cells; ToString on an empty family
            ' cell throws, which ends the whole load through the Catch.
            _planDraw.Calendarname_font = New Font(bufRange.Offset(0, 2).Value.ToString, CSng(bufRange.Offset(0, 3).Value), CType(bufRange.Offset(0, 4).Value, FontStyle))
            _planDraw.Calendarname_fontcolor = Color.FromName(bufRange.Offset(0, 5).Value)
            _planDraw.Calendarname_backcolor = Color.FromName(bufRange.Offset(0, 6).Value)
            _planDraw.CalendarYearMonth_font = New Font(bufRange.Offset(0, 7).Value.ToString, CSng(bufRange.Offset(0, 8).Value), CType(bufRange.Offset(0, 9).Value, FontStyle))
            _planDraw.CalendarYearMonth_fontcolor = Color.FromName(bufRange.Offset(0, 10).Value)
            _planDraw.CalendarYearMonth_backcolor = Color.FromName(bufRange.Offset(0, 11).Value)
            bufRange = bufRange.Offset(1, 0)
            ' The third row holds week and day settings side by side: week height, font and colors
            ' at offsets 0 to 5, day height at 6, day font and colors at 7 to 11.
            _planDraw.CalendarWeek_Height = bufRange.Value
            _planDraw.Calendarweek_font = New Font(bufRange.Offset(0, 1).Value.ToString, CSng(bufRange.Offset(0, 2).Value), CType(bufRange.Offset(0, 3).Value, FontStyle))
            _planDraw.Calendarweek_fontcolor = Color.FromName(bufRange.Offset(0, 4).Value)
            _planDraw.Calendarweek_color = Color.FromName(bufRange.Offset(0, 5).Value)
            _planDraw.CalendarDay_Height = bufRange.Offset(0, 6).Value
            _planDraw.Calendarday_font = New Font(bufRange.Offset(0, 7).Value.ToString, CSng(bufRange.Offset(0, 8).Value), CType(bufRange.Offset(0, 9).Value, FontStyle))
            _planDraw.Calendarday_fontcolor = Color.FromName(bufRange.Offset(0, 10).Value)
            _planDraw.Calendarday_color = Color.FromName(bufRange.Offset(0, 11).Value)
            bufRange = bufRange.Offset(1, 0)
            _planDraw.CalendarBar_Height = bufRange.Value
            _planDraw.CalendarBarsHeight = bufRange.Offset(0, 1).Value
            _planDraw.CalendarBarText_font = New Font(bufRange.Offset(0, 2).Value.ToString, CSng(bufRange.Offset(0, 3).Value), CType(bufRange.Offset(0, 4).Value, FontStyle))
            _planDraw.CalendarBarText_color = Color.FromName(bufRange.Offset(0, 5).Value)
            _planDraw.CalendarBarsBackColor = Color.FromName(bufRange.Offset(0, 6).Value)
            bufRange = bufRange.Offset(1, 0)
            ' Fifth row: the print flag, again True only for 1, then the value stored in
            ' Calendar_print_howcalendar.
            _planDraw.Calendar_print_onepagewidth = IIf(CInt(bufRange.Value) = 1, True, False)
            _planDraw.Calendar_print_howcalendar = bufRange.Offset(0, 1).Value
        Catch ex As Exception
            MsgBox("no find <calendar> command.")
        End Try

    End Sub

    ''' <summary>
    ''' Each block has its own Try, so a missing wordBlock_A marker does not prevent wordBlock_B
    ''' from loading.
    ''' </summary>
    Private Sub LoadLegendText()
        Dim startrow As Integer
        Try
            startrow = _planDraw.ExcelApp.WorksheetFunction.Match("<legend>wordBlock_A", _planDraw.InteropSheet.Range("\I\B\M\XpkwdfepMrppbfffbllkHGdIeeeYXWijpeNIRJkbbjcix"), 0)

            Dim bufRange As Microsoft.Office.Interop.Excel.Range = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(startrow, 2, 0, 0))
            ' Fills both rows of LegendRef from the marker row and the row below it, one cell for
            ' each index of its second dimension.
            For i As Integer = 0 To _planDraw.LegendRef.GetUpperBound(1)
                _planDraw.LegendRef(0, i) = bufRange.Offset(0, i).Value
            Next
            For i As Integer = 0 To _planDraw.LegendRef.GetUpperBound(1)
                _planDraw.LegendRef(1, i) = bufRange.Offset(1, i).Value
            Next
        Catch ex As Exception
            MsgBox("no find <legend>wordBlock_A command.")
        End Try
        'LegendText
        Dim startrowB As Integer
        Try
            startrowB = _planDraw.ExcelApp.WorksheetFunction.Match("<legend>wordBlock_B", _planDraw.InteropSheet.Range("\I\B\M\XpkwdfepMrppbfffbllkHGdIeeeYXWijpeNIRJkbbjcix"), 0)

            Dim bufRange As Microsoft.Office.Interop.Excel.Range = _planDraw.InteropSheet.Range(ExcelPlanModule.RowColToExcelRange(startrowB, 2, 0, 0))
            ' Each of the seven groups is five columns wide and the cell offset is i * 5 + c, so
            ' group 2, item 3 comes from offset 13. Groups stay separate only while the first
            ' bound of LegendText is at most 4.
            For i As Integer = 0 To 6
                For c As Integer = 0 To _planDraw.LegendText.GetUpperBound(0)
                    _planDraw.LegendText(c, i) = bufRange.Offset(0, i * 5 + c).Value
                Next
            Next
            ' The row below supplies groups 7 to 13 of LegendText, so its second dimension must
            ' reach index 13 or the loop throws and the Catch reports it.
            For i As Integer = 0 To 6
                For c As Integer = 0 To _planDraw.LegendText.GetUpperBound(0)
                    _planDraw.LegendText(c, i + 7) = bufRange.Offset(1, i * 5 + c).Value
                Next
            Next


        Catch ex As Exception
            MsgBox("no find <legend>wordBlock_B command.")
        End Try

    End Sub
End Class
