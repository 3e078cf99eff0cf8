Imports System.Globalization
Imports Xunit
Imports ExcelPlanAddin
Imports ExcelPlanAddin.ExcelPlanModule

''' <summary>The add-in's own rules that run without a plan and that the jobs rest on.</summary>
Public Class RulesTests

    ''' <summary>
    ''' Parses a test date in the invariant culture, accepting only a bare date, a date with hours
    ''' and minutes, or one with seconds; any other text throws FormatException, so every date
    ''' string in the data below must use one of these three forms.
    ''' </summary>
    Private Shared Function D(s As String) As Date
        Return Date.ParseExact(s, {"yyyy-MM-dd", "yyyy-MM-dd HH:mm", "yyyy-MM-dd HH:mm:ss"}, CultureInfo.InvariantCulture, DateTimeStyles.None)
    End Function

    ''' <summary>
    ''' Column letters are counted in base 26 with no zero digit: 27 is A then A ("AA"), 703 is 26 +
    ''' 26·26 + 1 ("AAA"), and 16384 is 24·676 + 6·26 + 4 ("XFD").
    ''' </summary>
    <Theory>
    <InlineData(1, "A")>
    <InlineData(27, "AA")>
    <InlineData(52, "AZ")>
    <InlineData(703, "AAA")>
    <InlineData(728, "AAZ")>
    <InlineData(16384, "XFD")>
    Public Sub ColumnNames_RoundTrip(column As Integer, name As String)
        Assert.Equal(name, GetColName(column))
        ' The name is passed back in lower case, so this also checks that the letter-to-number
        ' lookup ignores case.
        Assert.Equal(column, GetNumFromCol(name.ToLower()))
    End Sub

    <Fact>
    Public Sub ColumnName_OfZero_IsRefusedWithAMessage()
        ' Column 0 has no name. The call must return an empty string and show exactly one message,
        ' which the DialogCloser records so that no dialog stays open during the run.
        Using d As New DialogCloser()
            Assert.Equal("", GetColName(0))
            Assert.Single(d.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' A second row and column of 0 give a single-cell address. Column 28 is AB (26 + 2). A first
    ''' row of 0 gives an empty address.
    ''' </summary>
    <Theory>
    <InlineData(2, 4, 0, 0, "D2")>
    <InlineData(1, 1, 3, 28, "A1:AB3")>
    <InlineData(0, 4, 0, 0, "")>
    Public Sub RowColToExcelRange_GivesA1Addresses(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer, address As String)
        Assert.Equal(address, RowColToExcelRange(row1, col1, row2, col2))
    End Sub

    ''' <summary>
    ''' The time-grid bounds that the time scale is drawn on: the start of the unit, or its end; a
    ''' quarter's end is given as the end of the quarter's first month.
    ''' </summary>
    <Theory>
    <InlineData(TimeResolution.years, True, "2024-05-15 13:47:30", "2024-01-01")>
    <InlineData(TimeResolution.years, False, "2024-05-15 13:47:30", "2025-01-01")>
    <InlineData(TimeResolution.quarters, True, "2024-05-15 13:47:30", "2024-04-01")>
    <InlineData(TimeResolution.months, True, "2024-05-15 13:47:30", "2024-05-01")>
    <InlineData(TimeResolution.months, False, "2024-01-31 13:47:30", "2024-01-31")>
    <InlineData(TimeResolution.quarters, False, "2024-05-15 13:47:30", "2024-04-30")>
    <InlineData(TimeResolution.weeks, True, "2024-05-15 13:47:30", "2024-05-13")>
    <InlineData(TimeResolution.weeks, False, "2024-05-15 13:47:30", "2024-05-19 23:59:59")>
    <InlineData(TimeResolution.weeks, True, "2024-05-19 10:00", "2024-05-13")>
    <InlineData(TimeResolution.days, False, "2024-12-31 13:47:30", "2025-01-01")>
    <InlineData(TimeResolution.hours6, True, "2024-05-15 13:47:30", "2024-05-15 12:00")>
    <InlineData(TimeResolution.hours6, False, "2024-05-15 13:47:30", "2024-05-15 18:00")>
    <InlineData(TimeResolution.minutes10, False, "2024-05-15 13:47:30", "2024-05-15 13:50")>
    <InlineData(TimeResolution.minutes10, False, "2024-05-15 13:55", "2024-05-15 13:59")>
    <InlineData(TimeResolution.minutes, False, "2024-05-15 13:47:30", "2024-05-15 13:47:59")>
    Public Sub GetIntDateTime_GivesTheUnitBounds(unit As TimeResolution, isSmall As Boolean, at As String, bound As String)
        ' Monday is passed as the first day of the week. Wednesday 15 May therefore lies in the
        ' week from Monday 13 May to Sunday 19 May 23:59:59. A Sunday input still maps back to the
        ' Monday before it.
        Assert.Equal(D(bound), GetIntDateTime(D(at), unit, DayOfWeek.Monday, isSmall))
    End Sub

    ''' <summary>
    ''' Each case divides the span by the length of the unit: 14 days are 2 weeks and 1 day is 24
    ''' hours. The month case needs 60 days to give 2, which only holds for a 30-day month.
    ''' </summary>
    <Theory>
    <InlineData(TimeResolution.days, 2, 2.0F)>
    <InlineData(TimeResolution.weeks, 14, 2.0F)>
    <InlineData(TimeResolution.hours, 1, 24.0F)>
    <InlineData(TimeResolution.months, 60, 2.0F)>
    Public Sub TicksToTime_CountsUnits(unit As TimeResolution, days As Integer, count As Single)
        Assert.Equal(count, TicksToTime(TimeSpan.FromDays(days).Ticks, unit), 3)
    End Sub

    ''' <summary>
    ''' Non-scale hour and minute scales: a calendar day between the start day and the checked day
    ''' counts whole, also when the checked clock time is earlier than the start's.
    ''' </summary>
    <Theory>
    <InlineData(TimeResolution.hours6, "2024-05-13 18:00", "2024-05-15 06:00", 6.0F)>
    <InlineData(TimeResolution.hours, "2024-05-13 20:00", "2024-05-15 08:30", 36.5F)>
    <InlineData(TimeResolution.minutes10, "2024-05-13", "2024-05-15", 288.0F)>
    Public Sub ScaledPosition_CountsTheDayInBetween(unit As TimeResolution, start As String, at As String, position As Single)
        ' No constructor runs, so the draw holds only the scaler and the three private fields set
        ' below. The method under test reads nothing else.
        Dim draw As ExcelPlanDraw = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(ExcelPlanDraw))
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        draw.DateScaler = New DateScaler()
        GetType(ExcelPlanDraw).GetField("_startTime", flags).SetValue(draw, D(start))
        ' The end is fixed after every checked date, so no position falls beyond the grid.
        GetType(ExcelPlanDraw).GetField("_endTime", flags).SetValue(draw, D("2024-05-20"))
        GetType(ExcelPlanDraw).GetField("_timeResolution", flags).SetValue(draw, unit)
        ' Worked example for the hours case: 4 hours are left on the 13th, the whole 14th adds 24,
        ' and the 15th adds 8.5, giving 36.5. The 15th's 08:30 is earlier than the start's 20:00,
        ' yet the 14th still counts in full.
        Assert.Equal(position, CSng(GetType(ExcelPlanDraw).GetMethod("CalculateScaledPosition", flags).Invoke(draw, {D(at)})), 3)
    End Sub

    ''' <summary>
    ''' Adds a row to the given collection with the given type and dates and returns it, so that
    ''' links can be made between rows.
    ''' </summary>
    Private Shared Function Row(rows As GanttRows, start As String, [stop] As String, Optional type As TimeItemTypeEnum = TimeItemTypeEnum.NormalTimeItem) As TimeItem
        Dim t As TimeItem = rows.AddNewTimeItem()
        t.TimeItemType = type
        t.Start = D(start)
        t.Stop = D([stop])
        Return t
    End Function

    ''' <summary>
    ''' Forward pass per relation kind and lag: the successor moves to the date the link asks
    ''' (finish-to-start keeps one second between the two, and a start milestone adds neither lag
    ''' nor second) and keeps its length.
    ''' </summary>
    <Theory>
    <InlineData(TimeItemLinkStyle.StopToStart, TimeItemTypeEnum.NormalTimeItem, 1, "2024-01-04 00:00:01", "2024-01-06 00:00:01")>
    <InlineData(TimeItemLinkStyle.StopToStart, TimeItemTypeEnum.Milestone_Start, 1, "2024-01-01", "2024-01-03")>
    <InlineData(TimeItemLinkStyle.StartToStart, TimeItemTypeEnum.NormalTimeItem, 1, "2024-01-02", "2024-01-04")>
    <InlineData(TimeItemLinkStyle.StopToStop, TimeItemTypeEnum.NormalTimeItem, 0, "2024-01-01", "2024-01-03")>
    <InlineData(TimeItemLinkStyle.StartToStop, TimeItemTypeEnum.NormalTimeItem, 0, "2023-12-30", "2024-01-01")>
    Public Sub ForwardPass_PlacesTheSuccessorByItsRelation(style As TimeItemLinkStyle, predType As TimeItemTypeEnum, lagDays As Integer, start As String, [stop] As String)
        Dim rows As New GanttRows()
        Dim pred As TimeItem = Row(rows, "2024-01-01", "2024-01-03", predType)
        Dim succ As TimeItem = Row(rows, "2024-01-10", "2024-01-12")
        ' The link's Tag carries the lag as ticks; the calculation reads it from there.
        rows.TimeItemLinks.AddLink(pred, succ, style).Tag = TimeSpan.FromDays(lagDays).Ticks
        ' Worked example for the first case: the predecessor ends on Jan 3, the lag adds 1 day,
        ' and one second is added. The successor's early start is therefore Jan 4 00:00:01, and
        ' its 2-day length ends it on Jan 6 00:00:01. The other cases also pull the successor
        ' earlier from its Jan 10 start, so the pass can move rows in either direction.
        rows.TimeCalculate_noCalendar()
        Assert.Equal(D(start), succ.TimeItemEStarTime)
        Assert.Equal(D([stop]), succ.TimeItemEEndTime)
    End Sub

    ''' <summary>Backward pass and floats: a short side branch gets the slack, the driving chain none.</summary>
    <Fact>
    Public Sub BackwardPass_GivesLateDatesAndFloats()
        Dim rows As New GanttRows()
        Dim a As TimeItem = Row(rows, "2024-01-01", "2024-01-03")
        Dim b As TimeItem = Row(rows, "2024-01-01", "2024-01-02")
        Dim c As TimeItem = Row(rows, "2024-01-01", "2024-01-02")
        ' Row a plus the 1-day lag drives b: b's early start is Jan 4 00:00:01 and its early end
        ' is Jan 5 00:00:01. Row c, whose link has no lag, would allow b to start on Jan 2
        ' 00:00:01.
        rows.TimeItemLinks.AddLink(a, b, TimeItemLinkStyle.StopToStart).Tag = TimeSpan.FromDays(1).Ticks
        rows.TimeItemLinks.AddLink(c, b, TimeItemLinkStyle.StopToStart)
        rows.TimeCalculate_noCalendar()

        ' b ends the project, so its late end equals its early end.
        Assert.Equal(D("2024-01-05 00:00:01"), b.TimeItemLEndTime)
        Assert.Equal(D("2024-01-01"), a.TimeItemLStarTime)
        Assert.Equal(0L, a.TimeItemTFloat)
        ' c must finish one second before b's late start of Jan 4 00:00:01, which gives Jan 4.
        ' Going back c's 1-day length gives a late start of Jan 3. That leaves 2 days against its
        ' Jan 1 early start, and the same 2 days against b's early start.
        Assert.Equal(D("2024-01-03"), c.TimeItemLStarTime)
        Assert.Equal(TimeSpan.FromDays(2).Ticks, c.TimeItemTFloat)
        Assert.Equal(TimeSpan.FromDays(2).Ticks, c.TimeItemFFloat)
        Assert.Equal(D("2024-01-01"), rows.ProjectStartTime)
        Assert.Equal(D("2024-01-05 00:00:01"), rows.ProjectEndTime)
    End Sub

    <Fact>
    Public Sub SummaryRow_SpansItsChildren()
        Dim rows As New GanttRows()
        Dim summary As TimeItem = Row(rows, "2024-03-01", "2024-03-02")
        ' Only this first row gets TimeItemJibie 1; the later rows keep their default. The
        ' summary's own March dates are replaced by the earliest child start (Jan 2) and the
        ' latest child end (Jan 8). MaxClass reports the level 1 that was set.
        summary.TimeItemJibie = 1
        Row(rows, "2024-01-02", "2024-01-04")
        Row(rows, "2024-01-03", "2024-01-08")
        rows.TimeCalculate_noCalendar()
        Assert.Equal(D("2024-01-02"), summary.TimeItemEStarTime)
        Assert.Equal(D("2024-01-08"), summary.TimeItemEEndTime)
        Assert.Equal(1, rows.MaxClass)
    End Sub

    <Fact>
    Public Sub RelationCheck_RefusesSelfLinksDuplicatesAndLoops()
        Dim rows As New GanttRows()
        Dim a As TimeItem = Row(rows, "2024-01-01", "2024-01-02")
        Dim b As TimeItem = Row(rows, "2024-01-02", "2024-01-03")
        Dim links As TimeItemRelations = rows.TimeItemLinks
        ' ValidateLink returns an empty string when the link is allowed, and a non-empty message
        ' otherwise.
        Assert.Equal("", links.ValidateLink(a, b, TimeItemLinkStyle.StopToStart))
        links.AddLink(a, b, TimeItemLinkStyle.StopToStart)
        ' These three cases are refused: a row linked to itself, a repeat of the existing a→b
        ' link, and b→a, which would close the loop a→b→a.
        Assert.NotEqual("", links.ValidateLink(a, a, TimeItemLinkStyle.StopToStart))
        Assert.NotEqual("", links.ValidateLink(a, b, TimeItemLinkStyle.StopToStart))
        Assert.NotEqual("", links.ValidateLink(b, a, TimeItemLinkStyle.StopToStart))
    End Sub

    ''' <summary>AOA nodes are ordered by their time, and a node already in the list is not added again.</summary>
    <Fact>
    Public Sub AoaPoints_SortByTime_AndRefuseADuplicate()
        Dim points As New AOATimeItemPoints()
        ' The points are added out of order (days 5, 1, 3), so that the Sort call has work to do.
        For Each day As Integer In {5, 1, 3}
            points.AddItem().PointTime = New Date(2024, 1, day)
        Next
        points.Sort()
        Assert.Equal({1, 3, 5}, points.Cast(Of AOATimeItemPoint)().Select(Function(p) p.PointTime.Day).ToArray())
        ' Passing a point that is already in the list must return Nothing instead of adding it a
        ' second time.
        Assert.Null(points.AddItem(points.Cast(Of AOATimeItemPoint)().First()))
    End Sub

    ''' <summary>The INI reader behind mpxj.ini, config.ini and ExcelAdd.ini.</summary>
    <Fact>
    Public Sub IniFile_ReadsSectionsAndKeys()
        Dim ini As New ReadWriteINIFile()
        ' The text has a leading comment line, a value that itself contains "=", and a bare line
        ' with no "=".
        ini.Contents = "; settings" & vbCrLf & "[Primavera]" & vbCrLf & "Database=SERVER\PMDB" & vbCrLf & "Url=a=b" & vbCrLf & "[mpxjreadwrite]" & vbCrLf & "bare"
        ' Section and key names are matched regardless of case.
        Assert.Equal("SERVER\PMDB", ini.GetValue("primavera", "DATABASE"))
        ' Only the first "=" splits the line, so the value keeps "a=b".
        Assert.Equal("a=b", ini.FindSection("Primavera").FindKey("url").Value)
        ' A bare line becomes a key with a Nothing value.
        Assert.Null(ini.GetValue("mpxjreadwrite", "bare"))
        ' A missing key and a missing section throw different exceptions.
        Assert.Throws(Of KeyNotFoundException)(Function() ini.GetValue("Primavera", "User"))
        Assert.Throws(Of ReadWriteINIFile.SectionNotFoundException)(Function() ini.FindSection("Other"))

        ' GetValueAndAdd creates the missing section and key with an empty value, so the SetValue
        ' call that follows has an entry to fill.
        Assert.Equal("", ini.GetValueAndAdd("Other", "User"))
        ini.SetValue("Other", "User", "sa")
        Dim again As New ReadWriteINIFile()
        ' Loading the written text into a fresh reader checks that Contents writes the new value
        ' out and keeps the comment at the top.
        again.Contents = ini.Contents
        Assert.Equal("sa", again.GetValue("Other", "User"))
        Assert.StartsWith("; settings", again.Contents)
    End Sub

    ''' <summary>A recalculation after the latest-ending and earliest-starting row is removed takes the project dates and end items' late ends from the rows left.</summary>
    <Fact>
    Public Sub Recalculation_AfterTheLatestRowIsRemoved_ForgetsIt()
        Dim rows As New GanttRows()
        Dim a As TimeItem = Row(rows, "2024-01-02", "2024-01-03")
        Dim b As TimeItem = Row(rows, "2024-01-04", "2024-01-05")
        ' This row spans Jan 1 to Feb 1. After the first calculation it sets both project bounds.
        Dim gone As TimeItem = Row(rows, "2024-01-01", "2024-02-01")
        rows.TimeItemLinks.AddLink(a, b, TimeItemLinkStyle.StopToStart)
        rows.TimeCalculate_noCalendar()
        ' The second calculation must not keep any date from the removed row. The forward pass
        ' moves b to just after a's end, so b's dates are compared as computed values, not as
        ' literals.
        rows.Remove(gone)
        rows.TimeCalculate_noCalendar()
        Assert.Equal(b.TimeItemEEndTime, b.TimeItemLEndTime)
        Assert.Equal(D("2024-01-02"), rows.ProjectStartTime)
        Assert.Equal(b.TimeItemEEndTime, rows.ProjectEndTime)
    End Sub

    ''' <summary>An unlinked row that ends after a linked row which the forward pass moved earlier gives the project end.</summary>
    <Fact>
    Public Sub ProjectEnd_IsTheLatestRowAfterTheForwardPass()
        Dim rows As New GanttRows()
        Dim a As TimeItem = Row(rows, "2024-01-01", "2024-01-02")
        ' Row a ends on Jan 2, so the link pulls this 5-day row back from Jan 15. It then runs
        ' from Jan 2 00:00:01 to Jan 7 00:00:01.
        Dim moved As TimeItem = Row(rows, "2024-01-15", "2024-01-20")
        Row(rows, "2024-01-03", "2024-01-10")
        rows.TimeItemLinks.AddLink(a, moved, TimeItemLinkStyle.StopToStart)
        rows.TimeCalculate_noCalendar()
        Assert.Equal(D("2024-01-07 00:00:01"), moved.TimeItemEEndTime)
        ' With nothing after it, the moved row's late end takes the project end of Jan 10 from the
        ' unlinked row that ends last.
        Assert.Equal(D("2024-01-10"), moved.TimeItemLEndTime)
        Assert.Equal(D("2024-01-10"), rows.ProjectEndTime)
    End Sub

    ''' <summary>A cell font in bold italic is taken over, underlined or not.</summary>
    <Theory>
    <InlineData(False, Drawing.FontStyle.Regular)>
    <InlineData(True, Drawing.FontStyle.Underline)>
    Public Sub ExcelFont_InBoldItalic_BecomesANetFont(underline As Boolean, style As Drawing.FontStyle)
        ' Uses Excel through COM interop, so Excel must be installed where the test runs. A new
        ' workbook's A1 cell supplies a live Font object.
        Dim font As Microsoft.Office.Interop.Excel.Font = New Microsoft.Office.Interop.Excel.Application().Workbooks.Add().ActiveSheet.Range("A1").Font
        font.FontStyle = "Bold Italic"
        font.Underline = underline
        ' The whole Style value is compared, so the expected value must match every flag exactly.
        Assert.Equal(style, ExcelFont2Font(font).Style)
    End Sub

    ''' <summary>The RTF bar position on the hour scale counts the end day's hours up to the point's time only.</summary>
    <Theory>
    <InlineData("2024-05-13 20:00", "2024-05-14 08:30", 12.5F)>
    <InlineData("2024-05-13 20:00", "2024-05-15 02:00", 30.0F)>
    Public Sub GridNumber_OnTheHourScale_StopsAtThePointTime(start As String, at As String, position As Single)
        Dim draw As ExcelPlanDraw = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(ExcelPlanDraw))
        draw.DateScaler = New DateScaler()
        ' Worked example for the first case: 4 hours on the 13th plus 8.5 hours on the 14th give
        ' 12.5. For the second case, 4 + 24 + 2 give 30. The end day counts only up to the point's
        ' time.
        Assert.Equal(position, GetGridNumAccordTime(draw, D(start), D("2024-05-20"), D(at), TimeResolution.hours), 3)
    End Sub

    ''' <summary>Letter numbering of AOA nodes counts as column names do.</summary>
    <Theory>
    <InlineData(52, CodeNumStyle.UpperEnglishName, "AZ")>
    <InlineData(702, CodeNumStyle.UpperEnglishName, "ZZ")>
    <InlineData(703, CodeNumStyle.UpperEnglishName, "AAA")>
    <InlineData(78, CodeNumStyle.LowerEnglishName, "bz")>
    <InlineData(731, CodeNumStyle.LowerEnglishName, "abc")>
    Public Sub LetterNumbering_CountsAsColumnNames(num As Integer, style As CodeNumStyle, text As String)
        ' Letters count like column names: 702 is 26 + 26·26 ("ZZ"). In lower case, 78 is 2·26 +
        ' 26 ("bz") and 731 is 676 + 2·26 + 3 ("abc").
        Assert.Equal(text, GetSerielStringfromNum(num, style))
    End Sub
End Class
