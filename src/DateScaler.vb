' Holds the settings for a time scale: the unit each column stands for and its width, the label
' prefixes, suffixes and font, which weekdays and hours are shown, and where a week begins.
' Visibility is kept in two boolean arrays indexed by DayOfWeek value and by hour. HideDays and
' HideHours always leave at least one entry of each set visible, and VisibleWeekStart relies on
' that for its loop to end. The first visible day of the week is cached in a field, which is
' refreshed when StartOfWeek is set or VisibleWeekStartDay is read. WeekNumber and TimeSpanPerUnit
' turn dates and the chosen resolution into week numbers and tick counts.
Imports System.Drawing
Public Class DateScaler
    Private m_lDateResolution As TimeResolution
    Private m_dWidthPerMainUnit As Double
    Private m_BackPen As System.Drawing.Pen
    Private m_BackColor As Color
    Private m_EnableBackColor As Boolean
    Private m_MarkerTextColor As Color
    Private m_MarkerTextFont As Font
    Private m_iShortMonthLimit, m_iShortWeekLimit As Integer
    Private m_PrefixQuarter, m_PrefixYear, m_PrefixMonth, _
            m_PrefixWeek, m_PrefixDay, m_PrefixHour, m_PrefixMinute, m_PrefixSecond As String
    Private m_SuffixQuarter, m_SuffixYear, m_SuffixMonth, _
            m_SuffixWeek, m_SuffixDay, m_SuffixHour, m_SuffixMinute, m_SuffixSecond As String
    Private m_dUnitDrawStyle As Integer
    Private m_bWeekDisp As Boolean
    ''' <summary>
    ''' Stored as Single but exposed through the Integer WidthPerMainUnit property, so whatever is
    ''' read back is a whole number.
    ''' </summary>
    Private m_shWidthPerMainUnit As Single
    Private m_shDayShowStyle, m_shWeekShowStyle, m_shMonthShowStyle As Integer
    ''' <summary>
    ''' The configured first day of a week; m_VisibleWeekStartDay is the first visible day at or
    ''' after it, cached for VisibleWeekStart.
    ''' </summary>
    Private m_beginningOfWeek As DayOfWeek
    Private m_VisibleWeekStartDay As DayOfWeek
    Private m_WeekSpan As Integer
    ''' <summary>
    ''' One flag per DayOfWeek value, Sunday at 0 through Saturday at 6; m_bDisplayHour holds one
    ''' flag per hour 0 to 23.
    ''' </summary>
    Private m_bDisplayDay(6) As Boolean
    Private m_bDisplayHour(23) As Boolean
    ' Defaults of a new scaler: the marker font family and the year and month suffixes.
    Private Const DefaultFontStyle As String = "Arial"
    Private Const YearLocalLabel As String = "年"
    Private Const MonthLocalLabel As String = "月"
    ''' <summary>
    ''' Starts at day resolution with every weekday and hour visible, weeks beginning on Monday, a
    ''' width of 30 per main unit, and the year and month labels as the only suffixes.
    ''' </summary>
    Public Sub New()
        m_lDateResolution = TimeResolution.days
        m_BackColor = Color.White
        m_EnableBackColor = False
        m_MarkerTextColor = Color.Black
        m_MarkerTextFont = New Font(DefaultFontStyle, 8.0!)
        m_iShortMonthLimit = 30
        m_iShortWeekLimit = 10
        m_PrefixQuarter = ""
        m_PrefixYear = ""
        m_SuffixQuarter = ""
        m_PrefixMonth = ""
        m_SuffixMonth = MonthLocalLabel
        m_PrefixDay = ""
        m_SuffixYear = YearLocalLabel
        m_SuffixDay = ""
        m_PrefixHour = ""
        m_SuffixHour = ""
        m_PrefixMinute = ""
        m_SuffixMinute = ""
        m_PrefixSecond = ""
        m_SuffixSecond = ""
        m_PrefixWeek = ""
        m_SuffixWeek = ""
        m_bWeekDisp = True
        m_dUnitDrawStyle = 0
        m_shWidthPerMainUnit = 30.0!
        m_shDayShowStyle = 0
        m_shWeekShowStyle = 0
        m_shMonthShowStyle = 0
        m_beginningOfWeek = DayOfWeek.Monday
        m_VisibleWeekStartDay = DayOfWeek.Monday
        m_WeekSpan = 0
        For i As Integer = 0 To 6
            m_bDisplayDay(i) = True
        Next
        For i As Integer = 0 To 23
            m_bDisplayHour(i) = True
        Next
    End Sub
    ''' <summary>
    ''' True only when both the weekday and the hour of the time are visible; with Saturday hidden,
    ''' any Saturday time gives False whatever its hour.
    ''' </summary>
    Public Function Exists(ByVal time As DateTime) As Boolean
        If m_bDisplayDay(time.DayOfWeek) And m_bDisplayHour(time.Hour) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Hides the given days, then looks for any day still visible. If all seven are hidden it shows
    ''' Sunday again and returns False, leaving the other days hidden; otherwise it returns True. A
    ''' value outside 0 to 6 throws on the array index. The cached visible week start is not
    ''' refreshed here.
    ''' </summary>
    Public Function HideDays(ByVal daysToHide() As DayOfWeek) As Boolean
        For Each d As DayOfWeek In daysToHide
            m_bDisplayDay(d) = False
        Next

        Dim cur As Integer = 0
        While cur < 7 AndAlso m_bDisplayDay(cur) = False
            cur += 1
        End While
        If cur = 7 Then
            m_bDisplayDay(DayOfWeek.Sunday) = True
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same rule as HideDays for hours: each value must be 0 to 23, and if all 24 end up hidden,
    ''' hour 12 is shown again and the result is False.
    ''' </summary>
    Public Function HideHours(ByVal hoursToHide() As Integer) As Boolean
        For Each h As Integer In hoursToHide
            m_bDisplayHour(h) = False
        Next

        Dim cur As Integer = 0
        While cur < 24 AndAlso m_bDisplayHour(cur) = False
            cur += 1
        End While
        If cur = 24 Then
            m_bDisplayHour(12) = True
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Only turns flags on, so it can't leave every day hidden; values outside 0 to 6 throw, as
    ''' with ShowHours for values outside 0 to 23.
    ''' </summary>
    Public Sub ShowDays(ByVal daysToShow() As DayOfWeek)
        For Each d As DayOfWeek In daysToShow
            m_bDisplayDay(d) = True
        Next
    End Sub
    Public Sub ShowHours(ByVal hoursToShow() As Integer)
        For Each h As Integer In hoursToShow
            m_bDisplayHour(h) = True
        Next
    End Sub
    Public Property BackColor() As Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal Value As Color)
            m_BackColor = Value
        End Set
    End Property
    Public Property MarkerTextColor() As Color
        Get
            Return m_MarkerTextColor
        End Get
        Set(ByVal Value As Color)
            m_MarkerTextColor = Value
        End Set
    End Property
    Public Property MarkerTextFont() As Font
        Get
            Return m_MarkerTextFont
        End Get
        Set(ByVal Value As Font)
            m_MarkerTextFont = Value
        End Set
    End Property
    Public Property BackGroundScale() As TimeResolution
        Get
            Return m_lDateResolution
        End Get
        Set(ByVal Value As TimeResolution)
            m_lDateResolution = Value
        End Set
    End Property
    Public Property PrefixYear() As String
        Get
            Return m_PrefixYear
        End Get
        Set(ByVal Value As String)
            m_PrefixYear = Value
        End Set
    End Property
    Public Property SuffixYear() As String
        Get
            Return m_SuffixYear
        End Get
        Set(ByVal Value As String)
            m_SuffixYear = Value
        End Set
    End Property
    Public Property PrefixQuarter() As String
        Get
            Return m_PrefixQuarter
        End Get
        Set(ByVal Value As String)
            m_PrefixQuarter = Value
        End Set
    End Property
    Public Property SuffixQuarter() As String
        Get
            Return m_SuffixQuarter
        End Get
        Set(ByVal Value As String)
            m_SuffixQuarter = Value
        End Set
    End Property
    Public Property PrefixMonth() As String
        Get
            Return m_PrefixMonth
        End Get
        Set(ByVal Value As String)
            m_PrefixMonth = Value
        End Set
    End Property
    Public Property SuffixMonth() As String
        Get
            Return m_SuffixMonth
        End Get
        Set(ByVal Value As String)
            m_SuffixMonth = Value
        End Set
    End Property
    Public Property PrefixWeek() As String
        Get
            Return m_PrefixWeek
        End Get
        Set(ByVal Value As String)
            m_PrefixWeek = Value
        End Set
    End Property
    Public Property SuffixWeek() As String
        Get
            Return m_SuffixWeek
        End Get
        Set(ByVal Value As String)
            m_SuffixWeek = Value
        End Set
    End Property
    Public Property PrefixDay() As String
        Get
            Return m_PrefixDay
        End Get
        Set(ByVal Value As String)
            m_PrefixDay = Value
        End Set
    End Property
    Public Property SuffixDay() As String
        Get
            Return m_SuffixDay
        End Get
        Set(ByVal Value As String)
            m_SuffixDay = Value
        End Set
    End Property
    Public Property PrefixHour() As String
        Get
            Return m_PrefixHour
        End Get
        Set(ByVal Value As String)
            m_PrefixHour = Value
        End Set
    End Property
    Public Property SuffixHour() As String
        Get
            Return m_SuffixHour
        End Get
        Set(ByVal Value As String)
            m_SuffixHour = Value
        End Set
    End Property
    Public Property PrefixMinute() As String
        Get
            Return m_PrefixMinute
        End Get
        Set(ByVal Value As String)
            m_PrefixMinute = Value
        End Set
    End Property
    Public Property SuffixMinute() As String
        Get
            Return m_SuffixMinute
        End Get
        Set(ByVal Value As String)
            m_SuffixMinute = Value
        End Set
    End Property
    Public Property PrefixSecond() As String
        Get
            Return m_PrefixSecond
        End Get
        Set(ByVal Value As String)
            m_PrefixSecond = Value
        End Set
    End Property
    Public Property SuffixSecond() As String
        Get
            Return m_SuffixSecond
        End Get
        Set(ByVal Value As String)
            m_SuffixSecond = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads convert the Single field to Integer with rounding; writes store the whole number
    ''' given.
    ''' </summary>
    Public Property WidthPerMainUnit() As Integer
        Get
            Return m_shWidthPerMainUnit
        End Get
        Set(ByVal Value As Integer)
            m_shWidthPerMainUnit = Value
        End Set
    End Property
    Public Property DayShowStyle() As Integer
        Get
            Return m_shDayShowStyle
        End Get
        Set(ByVal Value As Integer)
            m_shDayShowStyle = Value
        End Set
    End Property
    Public Property WeekShowStyle() As Integer
        Get
            Return m_shWeekShowStyle
        End Get
        Set(ByVal Value As Integer)
            m_shWeekShowStyle = Value
        End Set
    End Property
    Public Property MonthShowStyle() As Integer
        Get
            Return m_shMonthShowStyle
        End Get
        Set(ByVal Value As Integer)
            m_shMonthShowStyle = Value
        End Set
    End Property
    ''' <summary>
    ''' Sizes the array to the number of visible days and fills it in Sunday-to-Saturday order;
    ''' hiding Saturday and Sunday gives Monday through Friday. With no day visible, dSize - 1 is -1
    ''' and the array is empty.
    ''' </summary>
    Public ReadOnly Property VisibleDays() As DayOfWeek()
        Get
            Dim dSize As Integer = 0
            For i As Integer = 0 To 6
                If m_bDisplayDay(i) Then dSize += 1
            Next

            Dim res(dSize - 1) As DayOfWeek
            Dim j As Integer = 0
            For i As Integer = 0 To 6
                If m_bDisplayDay(i) Then
                    res(j) = CType(i, DayOfWeek)
                    j += 1
                End If
            Next
            Return res
        End Get
    End Property

    ''' <summary>
    ''' Same two passes as VisibleDays over the 24 hour flags, giving visible hours in ascending
    ''' order.
    ''' </summary>
    Public ReadOnly Property VisibleHours() As Integer()
        Get
            Dim dSize As Integer = 0
            For i As Integer = 0 To 23
                If m_bDisplayHour(i) Then dSize += 1
            Next

            Dim res(dSize - 1) As Integer
            Dim j As Integer = 0
            For i As Integer = 0 To 23
                If m_bDisplayHour(i) Then
                    res(j) = CType(i, Integer)
                    j += 1
                End If
            Next
            Return res
        End Get
    End Property

    Public Property StartOfWeek() As DayOfWeek
        Get
            Return m_beginningOfWeek
        End Get
        Set(ByVal Value As DayOfWeek)
            m_beginningOfWeek = Value
            ' Reading VisibleWeekStartDay here is what updates the cached field, since that getter
            ' writes m_VisibleWeekStartDay itself.
            m_VisibleWeekStartDay = VisibleWeekStartDay
        End Set
    End Property
    Public Property UnitDrawStyle() As Integer
        Get
            Return m_dUnitDrawStyle
        End Get
        Set(ByVal Value As Integer)
            ' Any value above 1 becomes 0; negative values are stored as given.
            If Value > 1 Then Value = 0
            m_dUnitDrawStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Moves time back 0 to 6 days to the latest cached visible week start day on or before it,
    ''' keeping the time of day, then steps forward over hidden days. For a Wednesday with Monday as
    ''' start, 1 - 3 gives -2 days; for a Sunday, 1 - 0 - 7 gives -6, the Monday before. The forward
    ''' loop ends only because some day is always visible.
    ''' </summary>
    Public Function VisibleWeekStart(ByVal time As DateTime) As DateTime
        Dim res As DateTime = time.AddDays(IIf(m_VisibleWeekStartDay <= time.DayOfWeek, _
                                               m_VisibleWeekStartDay - time.DayOfWeek, m_VisibleWeekStartDay - time.DayOfWeek - 7))
        While m_bDisplayDay(res.DayOfWeek) = False
            res = res.AddDays(1)
        End While
        Return res
    End Function

    Public ReadOnly Property VisibleWeekStartDay() As DayOfWeek
        Get
            Dim i As Integer = 0
            ' Steps forward from the configured start, wrapping with Mod 7, to the first visible
            ' day. With the week starting Saturday and Saturday and Sunday hidden, i runs to 2 and
            ' the result is Monday. The Mod keeps the index in range before i is tested, and if no
            ' day were visible, i would reach 7 and the start itself would come back.
            While m_bDisplayDay((m_beginningOfWeek + i) Mod 7) = False AndAlso i < 7
                i += 1
            End While
            m_VisibleWeekStartDay = (m_beginningOfWeek + i) Mod 7
            Return m_VisibleWeekStartDay
        End Get
    End Property

    ''' <summary>
    ''' Days from Monday forward to the configured week start: Monday gives 0 and Saturday 5, while
    ''' Sunday, whose DayOfWeek value is 0, is handled apart as 6. The result is also stored in
    ''' m_WeekSpan.
    ''' </summary>
    Public ReadOnly Property WeekSpan() As Integer
        Get
            Select Case m_beginningOfWeek
                Case DayOfWeek.Friday, DayOfWeek.Monday, DayOfWeek.Saturday, _
                    DayOfWeek.Thursday, DayOfWeek.Tuesday, DayOfWeek.Wednesday
                    m_WeekSpan = m_beginningOfWeek - 1
                Case DayOfWeek.Sunday
                    m_WeekSpan = 6
            End Select
            Return m_WeekSpan
        End Get
    End Property

    Public Property ShowWeekNumbers() As Boolean
        Get
            Return m_bWeekDisp
        End Get
        Set(ByVal Value As Boolean)
            m_bWeekDisp = Value
        End Set
    End Property

    Public Property IsDrawBackcolor() As Boolean
        Get
            Return m_EnableBackColor
        End Get
        Set(ByVal Value As Boolean)
            m_EnableBackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Numbering is only produced for weeks starting Sunday or Monday; any other start returns -1.
    ''' </summary>
    Public Function WeekNumber(ByVal time As DateTime) As Integer
        If (m_beginningOfWeek <> DayOfWeek.Sunday AndAlso m_beginningOfWeek <> DayOfWeek.Monday) Then
            Return -1
        End If
        Dim t2 As DateTime

        ' With Sunday-started weeks a Sunday is moved to the following Monday, so it is numbered
        ' with the days after it.
        If time.DayOfWeek = DayOfWeek.Sunday AndAlso m_beginningOfWeek = DayOfWeek.Sunday Then
            t2 = time.AddDays(1)
        Else
            t2 = New DateTime(time.Ticks)
        End If

        ' yearShift is 1 for January and February and 0 otherwise, so the year is counted from
        ' March and a leap day falls at its end; adding 4800 keeps y positive.
        Dim yearShift As Integer = (14 - t2.Month) \ 12
        Dim y As Integer = t2.Year + 4800 - yearShift
        ' m runs from 0 for March to 11 for February. For 2000-01-01 this gives yearShift 1, y
        ' 6799 and m 10, and the Julian day number below comes to 2451545.
        Dim m As Integer = t2.Month + 12 * yearShift - 3

        'Compute Julian date.
        Dim jd As Long = CLng(t2.Day + (153 * m + 2) \ 5 + 365 * y + y \ 4 - y \ 100 + y \ 400 - 32045)

        'Start with converting Julian to Gregorian day of week base value.
        Dim i As Long = (jd + 31741 - (jd Mod 7)) Mod 146097 Mod 36524 Mod 1461

        'Correct the leap year value.
        Dim j As Long = i \ 1460
        ' Continuing 2000-01-01: jd Mod 7 is 5, i is 1093, j is 0 and d becomes 363, a zero-based
        ' day count from the start of its week-based year.
        Dim d As Integer = CInt((i - j) Mod 365 + j)

        ' Seven days per week, counting from 1: d of 363 gives week 52, so 2000-01-01, a Saturday,
        ' falls in the last week of 1999 as ISO 8601 numbers weeks.
        Return d \ 7 + 1
    End Function

    ''' <summary>
    ''' Length of one unit of the current resolution in 100-nanosecond ticks, as DateTime counts
    ''' them; a day is 864,000,000,000. Calendar units are fixed: a month is 30 days, a quarter 90
    ''' and a year 365, so real month and leap-year lengths are not followed. secondsBy10 is a tenth
    ''' of a second, and a resolution not listed returns 0.
    ''' </summary>
    Public ReadOnly Property TimeSpanPerUnit() As Long
        Get
            Select Case m_lDateResolution
                Case TimeResolution.years1000
                    Return 315360000000000000L
                Case TimeResolution.years100
                    Return 31536000000000000L
                Case TimeResolution.years10
                    Return 3153600000000000L
                Case TimeResolution.years
                    Return 315360000000000L
                Case TimeResolution.quarters
                    Return 77760000000000L
                Case TimeResolution.months
                    Return 25920000000000L
                Case TimeResolution.weeks
                    Return 6048000000000L
                Case TimeResolution.days
                    Return 864000000000L
                Case TimeResolution.hours6
                    Return 216000000000L
                Case TimeResolution.hours3
                    Return 108000000000L
                Case TimeResolution.hours
                    Return 36000000000L
                Case TimeResolution.minutes10
                    Return 6000000000L
                Case TimeResolution.minutes
                    Return 600000000L
                Case TimeResolution.seconds10
                    Return 100000000L
                Case TimeResolution.seconds
                    Return 10000000L
                Case TimeResolution.secondsBy10
                    Return 1000000L
                Case Else
                    Return 0
            End Select
        End Get
    End Property
End Class
