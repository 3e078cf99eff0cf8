' Copies the scale settings held in _scaler and _planDraw into the form's controls. These cover
' the prefix and suffix text for each time level, the format lists, the time unit, the week start
' and unit width, the visible weekdays and hours, the per-day colors and the scale background.
' LoadSettingsToControls only writes to controls and reads nothing back. Each combo box gets its
' items before a stored index or text selects one, so that order must hold. A second call would
' add the items again.
Partial Class DateScalerTimeText
    Inherits System.Windows.Forms.Form

#Region "修改比例尺文本Designer"
    Private Sub LoadSettingsToControls()
        prefixYearTB.Text = _scaler.PrefixYear
        suffixYearTB.Text = _scaler.SuffixYear
        prefixQuarterTB.Text = _scaler.PrefixQuarter
        suffixQuarterTB.Text = _scaler.SuffixQuarter
        prefixMonthTB.Text = _scaler.PrefixMonth
        suffixMonthTB.Text = _scaler.SuffixMonth
        ' MonthShowStyle is read as a position in these three entries, so 0 selects "MM" and 2
        ' selects "MMMM". A value outside 0 to 2, other than -1, makes SelectedIndex throw.
        MonthCB.Items.Add("MM")
        MonthCB.Items.Add("yyyy.MM")
        MonthCB.Items.Add("MMMM")
        MonthCB.SelectedIndex = _scaler.MonthShowStyle

        prefixWeekTB.Text = _scaler.PrefixWeek
        suffixWeekTB.Text = _scaler.SuffixWeek
        ' WeekShowStyle indexes these three entries the same way. For example, 1 selects
        ' "yyyy.ww".
        WeekCB.Items.Add("ww")
        WeekCB.Items.Add("yyyy.ww")
        WeekCB.Items.Add("ddd")
        WeekCB.SelectedIndex = _scaler.WeekShowStyle

        prefixDayTB.Text = _scaler.PrefixDay
        suffixDayTB.Text = _scaler.SuffixDay
        ' DayShowStyle indexes four entries, 0 to 3. For example, 3 selects "MMM.dd".
        DayCB.Items.Add("dd")
        DayCB.Items.Add("MM.dd")
        DayCB.Items.Add("ddd")
        DayCB.Items.Add("MMM.dd")
        DayCB.SelectedIndex = _scaler.DayShowStyle

        ' ReloadColors runs on all seven day pickers here, before their SelectedColor is assigned
        ' further down.
        DayColorCP1.ReloadColors()
        DayColorCP2.ReloadColors()
        DayColorCP3.ReloadColors()
        DayColorCP4.ReloadColors()
        DayColorCP5.ReloadColors()
        DayColorCP6.ReloadColors()
        DayColorCP0.ReloadColors()

        prefixHourTB.Text = _scaler.PrefixHour
        suffixHourTB.Text = _scaler.SuffixHour
        prefixMinuteTB.Text = _scaler.PrefixMinute
        suffixMinuteTB.Text = _scaler.SuffixMinute

        '格式化单位长度等方面的内容
        If _planDraw.TimeUnit = TimeResolution.years Then
            ' Each TimeResolution value is matched to one label, and the item is chosen by text.
            ' These strings must equal items already present in TimeUnitCB for the selection to
            ' take.
            TimeUnitCB.SelectedItem = ("年")
        End If
        If _planDraw.TimeUnit = TimeResolution.quarters Then
            TimeUnitCB.SelectedItem = ("季度")
        End If
        If _planDraw.TimeUnit = TimeResolution.months Then
            TimeUnitCB.SelectedItem = ("月")
        End If
        If _planDraw.TimeUnit = TimeResolution.weeks Then
            TimeUnitCB.SelectedItem = ("周")
        End If
        If _planDraw.TimeUnit = TimeResolution.days Then
            TimeUnitCB.SelectedItem = ("天")
        End If
        If _planDraw.TimeUnit = TimeResolution.hours6 Then
            TimeUnitCB.SelectedItem = ("6小时")
        End If
        If _planDraw.TimeUnit = TimeResolution.hours3 Then
            TimeUnitCB.SelectedItem = ("3小时")
        End If
        If _planDraw.TimeUnit = TimeResolution.hours Then
            TimeUnitCB.SelectedItem = ("小时")
        End If
        If _planDraw.TimeUnit = TimeResolution.minutes10 Then
            TimeUnitCB.SelectedItem = ("10分钟")
        End If
        If _planDraw.TimeUnit = TimeResolution.minutes Then
            TimeUnitCB.SelectedItem = ("分钟")
        End If

        ' StartOfWeek is used directly as a position in WeekStartday's item list.
        WeekStartday.SelectedIndex = _scaler.StartOfWeek

        TimeStyleCB.SelectedIndex = _scaler.UnitDrawStyle
        ' Adds "0" to "40", 41 entries. The width is then selected by its text, so a ColWidth of
        ' 25 selects "25", while a width above 40 matches no entry.
        For index As Integer = 0 To 40
            UnitWidthCB.Items.Add(index.ToString())
        Next
        UnitWidthCB.SelectedItem = _planDraw.ColWidth.ToString()

        ' Day number 0 maps to CheckBoxday7, and 1 to 6 map to the boxes of the same number. For
        ' example, {1,2,3,4,5} checks boxes 1 to 5. Other values are ignored, and boxes are only
        ' set to checked here, never cleared.
        For index As Integer = 0 To _scaler.VisibleDays.Length - 1
            Select Case _scaler.VisibleDays(index)
                Case 1
                    CheckBoxday1.Checked = True
                Case 2
                    CheckBoxday2.Checked = True
                Case 3
                    CheckBoxday3.Checked = True
                Case 4
                    CheckBoxday4.Checked = True
                Case 5
                    CheckBoxday5.Checked = True
                Case 6
                    CheckBoxday6.Checked = True
                Case 0
                    CheckBoxday7.Checked = True
            End Select
        Next
        If Not _planDraw Is Nothing Then
            ' Index i of _planDraw's default indexer and of Scalerdaycolor both feed the pair
            ' CheckBoxColor i and DayColorCP i, for i from 0 to 6.
            CheckBoxColor0.Checked = _planDraw(0)
            CheckBoxColor1.Checked = _planDraw(1)
            CheckBoxColor2.Checked = _planDraw(2)
            CheckBoxColor3.Checked = _planDraw(3)
            CheckBoxColor4.Checked = _planDraw(4)
            CheckBoxColor5.Checked = _planDraw(5)
            CheckBoxColor6.Checked = _planDraw(6)
            DayColorCP0.SelectedColor = _planDraw.Scalerdaycolor(0)
            DayColorCP1.SelectedColor = _planDraw.Scalerdaycolor(1)
            DayColorCP2.SelectedColor = _planDraw.Scalerdaycolor(2)
            DayColorCP3.SelectedColor = _planDraw.Scalerdaycolor(3)
            DayColorCP4.SelectedColor = _planDraw.Scalerdaycolor(4)
            DayColorCP5.SelectedColor = _planDraw.Scalerdaycolor(5)
            DayColorCP6.SelectedColor = _planDraw.Scalerdaycolor(6)
        End If

        ' Hours are offset by one: hour 0 checks CheckBoxhour1 and hour 23 checks CheckBoxhour24.
        ' For example, {8, 17} checks boxes 9 and 18. Values outside 0 to 23 are ignored.
        For index As Integer = 0 To _scaler.VisibleHours.Length - 1
            Select Case _scaler.VisibleHours(index)
                Case 0
                    CheckBoxhour1.Checked = True
                Case 1
                    CheckBoxhour2.Checked = True
                Case 2
                    CheckBoxhour3.Checked = True
                Case 3
                    CheckBoxhour4.Checked = True
                Case 4
                    CheckBoxhour5.Checked = True
                Case 5
                    CheckBoxhour6.Checked = True
                Case 6
                    CheckBoxhour7.Checked = True
                Case 7
                    CheckBoxhour8.Checked = True
                Case 8
                    CheckBoxhour9.Checked = True
                Case 9
                    CheckBoxhour10.Checked = True
                Case 10
                    CheckBoxhour11.Checked = True
                Case 11
                    CheckBoxhour12.Checked = True
                Case 12
                    CheckBoxhour13.Checked = True
                Case 13
                    CheckBoxhour14.Checked = True
                Case 14
                    CheckBoxhour15.Checked = True
                Case 15
                    CheckBoxhour16.Checked = True
                Case 16
                    CheckBoxhour17.Checked = True
                Case 17
                    CheckBoxhour18.Checked = True
                Case 18
                    CheckBoxhour19.Checked = True
                Case 19
                    CheckBoxhour20.Checked = True
                Case 20
                    CheckBoxhour21.Checked = True
                Case 21
                    CheckBoxhour22.Checked = True
                Case 22
                    CheckBoxhour23.Checked = True
                Case 23
                    CheckBoxhour24.Checked = True
            End Select
        Next
        ' Follows the same order as the day pickers, reloading before the color is set. Whether
        ' the background is drawn is set separately from the color itself.
        ScalerbackColorPB.ReloadColors()
        ScalerBackCB.Checked = _scaler.IsDrawBackcolor
        ScalerbackColorPB.SelectedColor = _scaler.BackColor
    End Sub
#End Region

End Class
