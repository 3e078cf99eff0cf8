' Draws the calendar header of a Gantt plan into the DXF document. Three horizontal rules split
' the header band into a top, a middle and a bottom row. A date cursor then walks from
' _ganttStartDate to _endDate in steps chosen by _resolution2, and each step adds one column, with
' a label and a closing divider, to the bottom row. The middle and top rows group runs of those
' columns and close each group when a calendar boundary or the end date is reached. Labels come
' from GetDateTimeLable with the DateScaler of _planDrawer and are placed by DrawAlignedText;
' dividers are placed by DrawLine.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Tables

Partial Public Class DxfFileReadWrite

    ''' <summary>
    ''' All geometry here has Y decreasing downward from _originY. The header band is _lineSlots *
    ''' _scale tall and split into equal thirds, and every X is PlanLeft plus a column count times
    ''' the column width. A resolution with no Case below draws only the three horizontal rules.
    ''' </summary>
    Private Sub DrawTimeScale()
        ' The layer takes its weight from the index in _borderLineWidth and its colour from
        ' _lineColor, whatever its name says. Every divider and rule in the header uses it.
        Dim BlackLayer As New Layer("Black")
        BlackLayer.Lineweight = New Lineweight(GetLineWeightFromIndex(_borderLineWidth))
        BlackLayer.Color = New AciColor(_lineColor)

        ' These are Y positions, not heights. For example, _originY = 100, _lineSlots = 3 and
        ' _scale = 10 give 90 for the line under the top row and 80 for the line under the middle
        ' row.
        Dim TimeUnitHeightCalendar As Single = _originY - _lineSlots * _scale / 3.0F
        Dim TimeUnitHeightCalendar2 As Single = _originY - _lineSlots * _scale / 3.0F * 2.0F

        ' Despite its name this is also a Y position: the bottom edge of the band. With the
        ' numbers above it is 70. Bottom-row labels and dividers run from TimeUnitHeightCalendar2
        ' down to it.
        Dim VerticalLineLength As Single = _originY - _lineSlots * _scale

        ' Each rule spans from the left edge of the plan area (the label column width past
        ' _originX) to _borderRightX. No rule is drawn at _originY itself here; the top-row text
        ' boxes and dividers start there.
        Dim BorderLine = New Line(New Vector3(_originX + _maxTextWidth * _scale, TimeUnitHeightCalendar, 0), New Vector3(_borderRightX, TimeUnitHeightCalendar, 0))
        BorderLine.Layer = BlackLayer
        ' Weight and colour are copied from the layer onto the entity as well as assigning the
        ' layer, so the line carries those values itself.
        BorderLine.Lineweight = BlackLayer.Lineweight
        BorderLine.Color = BlackLayer.Color
        _document.AddEntity(BorderLine)
        BorderLine = New Line(New Vector3(_originX + _maxTextWidth * _scale, TimeUnitHeightCalendar2, 0), New Vector3(_borderRightX, TimeUnitHeightCalendar2, 0))
        BorderLine.Layer = BlackLayer
        BorderLine.Lineweight = BlackLayer.Lineweight
        BorderLine.Color = BlackLayer.Color
        _document.AddEntity(BorderLine)
        BorderLine = New Line(New Vector3(_originX + _maxTextWidth * _scale, VerticalLineLength, 0), New Vector3(_borderRightX, VerticalLineLength, 0))
        BorderLine.Layer = BlackLayer
        BorderLine.Lineweight = BlackLayer.Lineweight
        BorderLine.Color = BlackLayer.Color
        _document.AddEntity(BorderLine)

        ' Column k spans PlanLeft + k * _classSpacing * _scale to PlanLeft + (k + 1) *
        ' _classSpacing * _scale. For example, _originX = 0, _maxTextWidth = 50, _scale = 2 and
        ' _classSpacing = 10 give PlanLeft = 100, so column 3 runs from 160 to 180.
        Dim PlanLeft As Single = _originX + _maxTextWidth * _scale
        ' N is the column of the current step, and M and P are the first columns of the open
        ' middle-row and top-row groups. When a group closes, its start moves to N + 1, the column
        ' after the one just closed. i is used only by the weeks case, as the first day column of
        ' the open week, and starts at the Integer default of zero.
        Dim i As Integer
        Dim M As Integer = 0
        Dim N As Integer = 0
        Dim P As Integer = 0
        Dim Txt As String
        Dim TopLablel As String
        Dim CalendarLayer As New Layer("CalendarAxisText")
        ' Every loop below runs while the cursor is before _endDate. If _endDate is not after
        ' _ganttStartDate, no columns, labels or dividers are drawn, only the three rules.
        Dim RunDate As Date = _ganttStartDate
        ' Each Case closes a group on its natural boundary or on the last step, tested as "next
        ' step >= _endDate". This ensures a partial group at the right edge still gets its label
        ' and divider.
        Select Case _resolution2
            ' All three decade-style resolutions share one layout: ten-year columns in the bottom
            ' row and century groups in the middle row. The top row is left empty.
            Case TimeResolution.years20, TimeResolution.years10, TimeResolution.years100
                While RunDate < _endDate
                    ' The column label is always formatted with years10, whichever of the three
                    ' resolutions selected this Case.
                    Txt = GetDateTimeLable(RunDate, TimeResolution.years10, _planDrawer.DateScaler)
                    Call DrawAlignedText(PlanLeft + N * _classSpacing * _scale, TimeUnitHeightCalendar2, PlanLeft + (N + 1) * _classSpacing * _scale, VerticalLineLength, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                    Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, (PlanLeft + (N + 1) * _classSpacing * _scale), VerticalLineLength, DashStyle.Solid, BlackLayer)
                    ' A century group closes on a year divisible by 100 or on the last column.
                    ' Start 1950 and end 2030 give columns 1950 to 2020: the 2000 column closes
                    ' columns 0 to 5, and 2020 closes columns 6 to 8.
                    If RunDate.Year Mod 100 = 0 Or RunDate.AddYears(10) >= _endDate Then
                        ' The group label joins the years20 labels of the date a century earlier
                        ' and of the closing date, separated by a single character.
                        TopLablel = GetDateTimeLable(RunDate.AddYears(-100), TimeResolution.years20, _planDrawer.DateScaler) & ChrW(183) & GetDateTimeLable(RunDate, TimeResolution.years20, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + M * _classSpacing * _scale, TimeUnitHeightCalendar, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar2, StringAlignment.Center, StringAlignment.Center, TopLablel, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)

                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, DashStyle.Solid, BlackLayer)
                        ' The next century group begins at the column after the divider just
                        ' drawn.
                        M = N + 1
                    End If
                    N += 1
                    RunDate = RunDate.AddYears(10)
                End While

            ' Columns are single years; middle-row groups are decades closed on a year divisible
            ' by 10, and the top row stays empty.
            Case TimeResolution.years
                While RunDate < _endDate
                    Txt = GetDateTimeLable(RunDate, _resolution2, _planDrawer.DateScaler)
                    Call DrawAlignedText(PlanLeft + N * _classSpacing * _scale, TimeUnitHeightCalendar2, PlanLeft + (N + 1) * _classSpacing * _scale, VerticalLineLength, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                    Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, (PlanLeft + (N + 1) * _classSpacing * _scale), VerticalLineLength, DashStyle.Solid, BlackLayer)
                    ' Start 2015 and end 2031 give columns 2015 to 2030. The 2020 column closes
                    ' columns 0 to 5, and 2030, being both a decade year and the last column,
                    ' closes columns 6 to 15 once.
                    If RunDate.Year Mod 10 = 0 Or RunDate.AddYears(1) >= _endDate Then
                        ' _resolution2 + 1 is enum arithmetic: the label is formatted with
                        ' whatever TimeResolution value follows years.
                        TopLablel = GetDateTimeLable(RunDate.AddYears(-10), _resolution2 + 1, _planDrawer.DateScaler) & ChrW(183) & GetDateTimeLable(RunDate, _resolution2 + 1, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + M * _classSpacing * _scale, TimeUnitHeightCalendar, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar2, StringAlignment.Center, StringAlignment.Center, TopLablel, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, DashStyle.Solid, BlackLayer)
                        M = N + 1
                    End If
                    N += 1
                    RunDate = RunDate.AddYears(1)
                End While

            ' Columns are quarters, middle-row groups are years, and top-row groups close on the
            ' last quarter of a year ending in 9. The cursor advances three months at a time from
            ' the start date.
            Case TimeResolution.quarters
                While RunDate < _endDate
                    Txt = GetDateTimeLable(RunDate, _resolution2, _planDrawer.DateScaler)
                    Call DrawAlignedText(PlanLeft + N * _classSpacing * _scale, TimeUnitHeightCalendar2, PlanLeft + (N + 1) * _classSpacing * _scale, VerticalLineLength, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                    Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, (PlanLeft + (N + 1) * _classSpacing * _scale), VerticalLineLength, DashStyle.Solid, BlackLayer)
                    ' A year closes on the quarter starting in October. That month is reached only
                    ' when the start month is 1, 4, 7 or 10; otherwise the middle row closes only
                    ' on the last column.
                    If RunDate.Month = 10 Or RunDate.AddMonths(3) >= _endDate Then
                        Txt = GetDateTimeLable(RunDate, _resolution2 + 1, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + M * _classSpacing * _scale, TimeUnitHeightCalendar, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar2, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, DashStyle.Solid, BlackLayer)
                        M = N + 1
                    End If
                    ' VB's And binds tighter than Or, so this reads (year ends in 9 and month >=
                    ' 10) or last column. For example, the quarter starting 2029-10 closes a
                    ' top-row group and so does the final quarter.
                    If RunDate.Year Mod 10 = 9 And RunDate.Month >= 10 Or RunDate.AddMonths(3) >= _endDate Then
                        TopLablel = GetDateTimeLable(RunDate, _resolution2 + 2, _planDrawer.DateScaler)
                        ' Top-row boxes run from _originY down to TimeUnitHeightCalendar, spanning
                        ' columns P to N.
                        Call DrawAlignedText(PlanLeft + P * _classSpacing * _scale, _originY, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar, StringAlignment.Center, StringAlignment.Center, TopLablel, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), _originY, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, DashStyle.Solid, BlackLayer)
                        P = N + 1
                    End If
                    N += 1
                    RunDate = RunDate.AddMonths(3)
                End While

            ' Columns are months, middle-row groups close on months 3, 6, 9 and 12 (calendar
            ' quarters) and top-row groups close on month 12 (years).
            Case TimeResolution.months
                While RunDate < _endDate
                    Txt = GetDateTimeLable(RunDate, _resolution2, _planDrawer.DateScaler)
                    Call DrawAlignedText(PlanLeft + N * _classSpacing * _scale, TimeUnitHeightCalendar2, PlanLeft + (N + 1) * _classSpacing * _scale, VerticalLineLength, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                    Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, (PlanLeft + (N + 1) * _classSpacing * _scale), VerticalLineLength, DashStyle.Solid, BlackLayer)
                    ' Starting in May gives a first middle group of May and June, since June
                    ' closes it. This happens because the test is on the month number, not on the
                    ' months elapsed.
                    If RunDate.Month = 12 Or RunDate.Month = 3 Or RunDate.Month = 6 Or RunDate.Month = 9 Or RunDate.AddMonths(1) >= _endDate Then
                        Txt = GetDateTimeLable(RunDate, _resolution2 + 1, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + M * _classSpacing * _scale, TimeUnitHeightCalendar, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar2, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, DashStyle.Solid, BlackLayer)
                        M = N + 1
                    End If
                    ' Checked after the quarter test, so December closes a middle and a top group
                    ' on the same column, with both dividers at the same X.
                    If RunDate.Month = 12 Or RunDate.AddMonths(1) >= _endDate Then
                        TopLablel = GetDateTimeLable(RunDate, _resolution2 + 2, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + P * _classSpacing * _scale, _originY, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar, StringAlignment.Center, StringAlignment.Center, TopLablel, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), _originY, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, DashStyle.Solid, BlackLayer)
                        P = N + 1
                    End If
                    N += 1
                    RunDate = RunDate.AddMonths(1)
                End While

            ' Each step is one day, and a day column is a seventh of _classSpacing * _scale wide.
            ' So N counts days, and a week spans seven day columns. Bottom labels are weeks,
            ' middle labels months and top labels quarters.
            Case TimeResolution.weeks
                Dim RunDate1 As Date
                While RunDate < _endDate
                    RunDate1 = RunDate.AddDays(1)
                    ' A week closes on the day before StartOfWeek. The start date is excluded, so
                    ' when the plan starts on the last day of a week, that day gets no one-day
                    ' week box. Instead, i stays at zero and the day joins the following week.
                    If RunDate1.DayOfWeek = _planDrawer.DateScaler.StartOfWeek And RunDate <> _ganttStartDate Then
                        Txt = GetDateTimeLable(RunDate, _resolution2, _planDrawer.DateScaler)
                        ' The week box spans from i, the first day of the open week, to the
                        ' current day. Its label is formatted from the week's last day.
                        Call DrawAlignedText(PlanLeft + i * _classSpacing * _scale / 7.0F, TimeUnitHeightCalendar2, PlanLeft + (N + 1) * _classSpacing * _scale / 7.0F, VerticalLineLength, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale / 7.0F), TimeUnitHeightCalendar2, (PlanLeft + (N + 1) * _classSpacing * _scale / 7.0F), VerticalLineLength, DashStyle.Solid, BlackLayer)
                        i = N + 1
                    End If
                    RunDate1 = RunDate.AddDays(1)
                    ' The month closes on its last day, detected by the next day being the 1st.
                    If RunDate1.Day = 1 Or RunDate.AddDays(1) >= _endDate Then
                        TopLablel = GetDateTimeLable(RunDate, _resolution2 + 1, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + M * _classSpacing * _scale / 7.0F, TimeUnitHeightCalendar, PlanLeft + (N + 1) * _classSpacing * _scale / 7.0F, TimeUnitHeightCalendar2, StringAlignment.Center, StringAlignment.Center, TopLablel, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale / 7.0F), TimeUnitHeightCalendar, (PlanLeft + (N + 1) * _classSpacing * _scale / 7.0F), TimeUnitHeightCalendar2, DashStyle.Solid, BlackLayer)
                        M = N + 1
                    End If
                    RunDate1 = RunDate.AddDays(1)
                    ' This reads (month is 3, 6, 9 or 12 and tomorrow is the 1st) or last day. So
                    ' a quarter closes on 31 March, 30 June, 30 September and 31 December.
                    If RunDate.Month Mod 3 = 0 And RunDate1.Day = 1 Or RunDate.AddDays(1) >= _endDate Then
                        ' Two labels at offsets three and two past _resolution2 are concatenated
                        ' with no separator.
                        Txt = GetDateTimeLable(RunDate, _resolution2 + 3, _planDrawer.DateScaler) & GetDateTimeLable(RunDate, _resolution2 + 2, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + P * _classSpacing * _scale / 7.0F, _originY, PlanLeft + (N + 1) * _classSpacing * _scale / 7.0F, TimeUnitHeightCalendar, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale / 7.0F), _originY, (PlanLeft + (N + 1) * _classSpacing * _scale / 7.0F), TimeUnitHeightCalendar, DashStyle.Solid, BlackLayer)
                        P = N + 1
                    End If
                    ' In this Case every day advances N, so weekdays hidden elsewhere in the
                    ' scaler still take width here.
                    N += 1
                    RunDate = RunDate.AddDays(1)
                End While
            ' Columns are single days, but only days in VisibleDays get a column, label and
            ' divider. Middle groups are weeks and top groups are months.
            Case TimeResolution.days
                While RunDate < _endDate
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) Then
                        Txt = GetDateTimeLable(RunDate, _resolution2, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + N * _classSpacing * _scale, TimeUnitHeightCalendar2, PlanLeft + (N + 1) * _classSpacing * _scale, VerticalLineLength, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, (PlanLeft + (N + 1) * _classSpacing * _scale), VerticalLineLength, DashStyle.Solid, BlackLayer)
                    End If
                    ' The current day is the last of a week when the following day is StartOfWeek.
                    ' The week closes then or on the last day, visible or not.
                    If RunDate.AddDays(1).DayOfWeek = _planDrawer.DateScaler.StartOfWeek Or RunDate.AddDays(1) >= _endDate Then
                        Dim S As Integer
                        ' A hidden closing day added no column, so the week's divider sits at N
                        ' rather than N + 1. For example, with Saturday hidden and StartOfWeek
                        ' Sunday, a week whose Friday is column 4 closes at X of column 5.
                        If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) Then S = N + 1 Else S = N
                        TopLablel = GetDateTimeLable(RunDate, _resolution2 + 1, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + M * _classSpacing * _scale, TimeUnitHeightCalendar, PlanLeft + S * _classSpacing * _scale, TimeUnitHeightCalendar2, StringAlignment.Center, StringAlignment.Center, TopLablel, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + S * _classSpacing * _scale), TimeUnitHeightCalendar, (PlanLeft + S * _classSpacing * _scale), TimeUnitHeightCalendar2, DashStyle.Solid, BlackLayer)
                        M = N + 1
                    End If
                    ' A month closes on its last calendar day. Its label concatenates the formats
                    ' four and two past _resolution2.
                    If RunDate.AddDays(1).Day = 1 Or RunDate.AddDays(1) >= _endDate Then
                        Txt = GetDateTimeLable(RunDate, _resolution2 + 4, _planDrawer.DateScaler) & GetDateTimeLable(RunDate, _resolution2 + 2, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + P * _classSpacing * _scale, _originY, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), _originY, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, DashStyle.Solid, BlackLayer)
                        P = N + 1
                    End If
                    ' N advances only for visible days, which makes hidden days take no width.
                    ' Every X above depends on this count.
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) Then N += 1
                    RunDate = RunDate.AddDays(1)
                End While
            ' Columns are six-hour slots on visible days, middle groups are days and top groups
            ' are weeks. Hidden days contribute no columns but can still close a week.
            Case TimeResolution.hours6
                While RunDate < _endDate
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) Then
                        Txt = GetDateTimeLable(RunDate, _resolution2, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + N * _classSpacing * _scale, TimeUnitHeightCalendar2, PlanLeft + (N + 1) * _classSpacing * _scale, VerticalLineLength, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, (PlanLeft + (N + 1) * _classSpacing * _scale), VerticalLineLength, DashStyle.Solid, BlackLayer)

                        ' A day closes on its last slot, when adding six hours wraps to an hour
                        ' below 6. For example, 18:00 gives 00:00 of the next day. This test is
                        ' inside the visible-day block, so hidden days never close a middle group.
                        If (RunDate.AddHours(6).Hour < 6) Or RunDate.AddHours(6) >= _endDate Then
                            TopLablel = GetDateTimeLable(RunDate, _resolution2 + 1, _planDrawer.DateScaler)
                            Call DrawAlignedText(PlanLeft + M * _classSpacing * _scale, TimeUnitHeightCalendar, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar2, StringAlignment.Center, StringAlignment.Center, TopLablel, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                            Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, DashStyle.Solid, BlackLayer)
                            M = N + 1
                        End If
                    End If
                    ' This reads (last day of the week and last slot of that day) or last slot
                    ' overall. So a week closes after its final six-hour slot.
                    If RunDate.AddDays(1).DayOfWeek = _planDrawer.DateScaler.StartOfWeek And RunDate.AddHours(6).Hour < 6 Or RunDate.AddHours(6) >= _endDate Then
                        Dim S As Integer
                        ' As in days, a hidden closing day added no column, so the divider
                        ' stays at N.
                        If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) Then S = N + 1 Else S = N
                        Txt = GetDateTimeLable(RunDate, _resolution2 + 2, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + P * _classSpacing * _scale, _originY, PlanLeft + S * _classSpacing * _scale, TimeUnitHeightCalendar, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + S * _classSpacing * _scale), _originY, (PlanLeft + S * _classSpacing * _scale), TimeUnitHeightCalendar, DashStyle.Solid, BlackLayer)
                        P = N + 1
                    End If
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) Then N += 1
                    RunDate = RunDate.AddHours(6)
                End While
            ' Same layout as hours6 with three-hour slots. Days close when three hours later wraps
            ' below 3, for example 21:00 to 00:00, and the label offsets are two and three past
            ' _resolution2.
            Case TimeResolution.hours3
                While RunDate < _endDate
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) Then
                        Txt = GetDateTimeLable(RunDate, _resolution2, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + N * _classSpacing * _scale, TimeUnitHeightCalendar2, PlanLeft + (N + 1) * _classSpacing * _scale, VerticalLineLength, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, (PlanLeft + (N + 1) * _classSpacing * _scale), VerticalLineLength, DashStyle.Solid, BlackLayer)

                        If (RunDate.AddHours(3).Hour < 3) Or RunDate.AddHours(3) >= _endDate Then
                            TopLablel = GetDateTimeLable(RunDate, _resolution2 + 2, _planDrawer.DateScaler)
                            Call DrawAlignedText(PlanLeft + M * _classSpacing * _scale, TimeUnitHeightCalendar, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar2, StringAlignment.Center, StringAlignment.Center, TopLablel, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                            Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, DashStyle.Solid, BlackLayer)
                            M = N + 1
                        End If
                    End If
                    ' This reads (last day of week and last three-hour slot of the day) or last
                    ' slot overall. The divider uses S so a hidden closing day adds no column.
                    If RunDate.AddDays(1).DayOfWeek = _planDrawer.DateScaler.StartOfWeek And RunDate.AddHours(3).Hour < 3 Or RunDate.AddHours(3) >= _endDate Then
                        Dim S As Integer
                        If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) Then S = N + 1 Else S = N
                        Txt = GetDateTimeLable(RunDate, _resolution2 + 3, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + P * _classSpacing * _scale, _originY, PlanLeft + S * _classSpacing * _scale, TimeUnitHeightCalendar, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + S * _classSpacing * _scale), _originY, (PlanLeft + S * _classSpacing * _scale), TimeUnitHeightCalendar, DashStyle.Solid, BlackLayer)
                        P = N + 1
                    End If
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) Then N += 1
                    RunDate = RunDate.AddHours(3)
                End While
            ' A column needs both a visible day and an hour in VisibleHours, so hidden hours take
            ' no width. Middle groups are days and top groups are weeks.
            Case TimeResolution.hours
                While RunDate < _endDate
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) And _planDrawer.DateScaler.VisibleHours.Contains(RunDate.Hour) Then
                        Txt = GetDateTimeLable(RunDate, _resolution2, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + N * _classSpacing * _scale, TimeUnitHeightCalendar2, PlanLeft + (N + 1) * _classSpacing * _scale, VerticalLineLength, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, (PlanLeft + (N + 1) * _classSpacing * _scale), VerticalLineLength, DashStyle.Solid, BlackLayer)
                    End If
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) Then
                        ' A day closes at hour 23 on any visible day, even when hour 23 is not in
                        ' VisibleHours and so produced no column.
                        If RunDate.Hour = 23 Or RunDate.AddHours(1) >= _endDate Then
                            Txt = GetDateTimeLable(RunDate, _resolution2 + 3, _planDrawer.DateScaler)
                            Call DrawAlignedText(PlanLeft + M * _classSpacing * _scale, TimeUnitHeightCalendar, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar2, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                            Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, DashStyle.Solid, BlackLayer)
                            M = N + 1
                        End If
                    End If
                    ' This reads (last day of the week and hour 23) or last hour overall. It is
                    ' not limited to visible days.
                    If RunDate.AddDays(1).DayOfWeek = _planDrawer.DateScaler.StartOfWeek And RunDate.Hour = 23 Or RunDate.AddHours(1) >= _endDate Then
                        Txt = GetDateTimeLable(RunDate, _resolution2 + 4, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + P * _classSpacing * _scale, _originY, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), _originY, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, DashStyle.Solid, BlackLayer)
                        P = N + 1
                    End If
                    ' N advances under the same two filters that decide whether a column was
                    ' drawn, keeping X positions contiguous.
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) And _planDrawer.DateScaler.VisibleHours.Contains(RunDate.Hour) Then N += 1
                    RunDate = RunDate.AddHours(1)
                End While
            ' Columns are ten-minute slots within visible days and hours. Middle groups are hours,
            ' and top groups are half-days labelled with a literal date-time.
            Case TimeResolution.minutes10
                While RunDate < _endDate
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) And _planDrawer.DateScaler.VisibleHours.Contains(RunDate.Hour) Then
                        Txt = GetDateTimeLable(RunDate, _resolution2, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + N * _classSpacing * _scale, TimeUnitHeightCalendar2, PlanLeft + (N + 1) * _classSpacing * _scale, VerticalLineLength, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, (PlanLeft + (N + 1) * _classSpacing * _scale), VerticalLineLength, DashStyle.Solid, BlackLayer)
                        ' An hour closes on its last slot, when ten minutes later wraps below
                        ' minute 10. For example, 14:50 gives 15:00.
                        If RunDate.AddMinutes(10).Minute < 10 Or RunDate.AddMinutes(10) >= _endDate Then
                            TopLablel = GetDateTimeLable(RunDate, _resolution2 + 1, _planDrawer.DateScaler)
                            Call DrawAlignedText(PlanLeft + M * _classSpacing * _scale, TimeUnitHeightCalendar, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar2, StringAlignment.Center, StringAlignment.Center, TopLablel, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                            Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, DashStyle.Solid, BlackLayer)
                            M = N + 1
                        End If
                    End If
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) Then
                        ' The group closes after the slot at exactly 00:00 or 12:00, so top groups
                        ' run from the slot after one of these through the next. Its label shows
                        ' that closing time.
                        If ((RunDate.Hour = 12 Or RunDate.Hour = 0) And RunDate.Minute = 0) Or RunDate.AddMinutes(10) >= _endDate Then
                            ' A fixed custom format is used here rather than GetDateTimeLable. The
                            ' colon is replaced by the current culture's time separator.
                            TopLablel = RunDate.ToString("d.M.yy HH:mm")
                            Call DrawAlignedText(PlanLeft + P * _classSpacing * _scale, _originY, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar, StringAlignment.Center, StringAlignment.Center, TopLablel, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                            Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), _originY, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, DashStyle.Solid, BlackLayer)
                            P = N + 1
                        End If
                    End If
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) And _planDrawer.DateScaler.VisibleHours.Contains(RunDate.Hour) Then N += 1
                    RunDate = RunDate.AddMinutes(10)
                End While

            ' Columns are single minutes within visible days and hours. Middle groups are
            ' half-hours, and top groups are half-days.
            Case TimeResolution.minutes
                While RunDate < _endDate
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) And _planDrawer.DateScaler.VisibleHours.Contains(RunDate.Hour) Then
                        Txt = GetDateTimeLable(RunDate, _resolution2, _planDrawer.DateScaler)
                        Call DrawAlignedText(PlanLeft + N * _classSpacing * _scale, TimeUnitHeightCalendar2, PlanLeft + (N + 1) * _classSpacing * _scale, VerticalLineLength, StringAlignment.Center, StringAlignment.Center, Txt, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                        Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, (PlanLeft + (N + 1) * _classSpacing * _scale), VerticalLineLength, DashStyle.Solid, BlackLayer)
                        ' A half-hour closes on minute 29 or 59, the last minute column of each
                        ' half. For example, 10:00 to 10:29 is one group.
                        If RunDate.Minute = 29 Or RunDate.Minute = 59 Or RunDate.AddMinutes(1) >= _endDate Then
                            TopLablel = GetDateTimeLable(RunDate, _resolution2 + 2, _planDrawer.DateScaler)
                            Call DrawAlignedText(PlanLeft + M * _classSpacing * _scale, TimeUnitHeightCalendar, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar2, StringAlignment.Center, StringAlignment.Center, TopLablel, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                            Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar2, DashStyle.Solid, BlackLayer)
                            M = N + 1
                        End If
                    End If
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) Then
                        ' A half-day closes on 11:59 or 23:59, or on the last minute. The label
                        ' uses the same fixed format as minutes10, so it shows the closing minute.
                        If ((RunDate.Hour = 11 Or RunDate.Hour = 23) And RunDate.Minute = 59) Or RunDate.AddMinutes(1) >= _endDate Then
                            TopLablel = RunDate.ToString("d.M.yy HH:mm")
                            Call DrawAlignedText(PlanLeft + P * _classSpacing * _scale, _originY, PlanLeft + (N + 1) * _classSpacing * _scale, TimeUnitHeightCalendar, StringAlignment.Center, StringAlignment.Center, TopLablel, _planDrawer.DateScaler.MarkerTextFont, _planDrawer.DateScaler.MarkerTextColor, CalendarLayer)
                            Call DrawLine((PlanLeft + (N + 1) * _classSpacing * _scale), _originY, (PlanLeft + (N + 1) * _classSpacing * _scale), TimeUnitHeightCalendar, DashStyle.Solid, BlackLayer)
                            P = N + 1
                        End If
                    End If
                    ' As in the other filtered cases, N advances only for minutes that produced a
                    ' column.
                    If _planDrawer.DateScaler.VisibleDays.Contains(RunDate.DayOfWeek) And _planDrawer.DateScaler.VisibleHours.Contains(RunDate.Hour) Then N += 1
                    RunDate = RunDate.AddMinutes(1)
                End While
        End Select

    End Sub

End Class
