' Copies the settings form's controls onto two shared objects, _scaler and _planDraw, and then
' draws with them. On load the form gets _planDraw from GetActiveExcelPlanDraw and then fills its
' controls. On a click of Button1, ApplyScalerSettings writes the text boxes, combo boxes, check
' boxes and color pickers back, and DrawGantt is called. Text boxes give a prefix and suffix per
' time unit, and combo box indexes give show styles, start of week and draw style. The time-unit
' combo is matched against resource strings to pick a TimeResolution, and seven weekday and
' twenty-four hour check boxes are split into show and hide lists for the scaler.
Imports Microsoft.Office.Interop
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class DateScalerTimeText
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pushes the current state of the form's controls into _scaler and _planDraw and returns
    ''' nothing. Combo box values other than the time unit and the column width are passed as
    ''' SelectedIndex. The item order in MonthCB, WeekCB, DayCB, WeekStartday and TimeStyleCB is
    ''' therefore the number stored, and reordering those items in the designer changes the stored
    ''' setting.
    ''' </summary>
    Private Sub ApplyScalerSettings()
        ' Year and quarter labels get only a prefix and a suffix; unlike month, week and day, no
        ' show-style combo is read for them here.
        _scaler.PrefixYear = prefixYearTB.Text
        _scaler.SuffixYear = suffixYearTB.Text
        _scaler.PrefixQuarter = prefixQuarterTB.Text
        _scaler.SuffixQuarter = suffixQuarterTB.Text

        _scaler.PrefixMonth = prefixMonthTB.Text
        _scaler.SuffixMonth = suffixMonthTB.Text
        ' ComboBox.SelectedIndex is -1 when nothing is selected, and that -1 is passed on as the
        ' show style unchanged.
        _scaler.MonthShowStyle = MonthCB.SelectedIndex

        _scaler.PrefixWeek = prefixWeekTB.Text
        _scaler.SuffixWeek = suffixWeekTB.Text
        _scaler.WeekShowStyle = WeekCB.SelectedIndex

        _scaler.PrefixDay = prefixDayTB.Text
        _scaler.SuffixDay = suffixDayTB.Text
        _scaler.DayShowStyle = DayCB.SelectedIndex

        ' These four local arrays start as Nothing and grow by one slot per check box. A list that
        ' never gets an entry stays Nothing and is not passed to the scaler.
        Dim ActiveWeekdays() As DayOfWeek
        Dim ConfirmedHideHours() As Integer
        Dim HiddenWeekdays() As DayOfWeek
        Dim ConfirmedShowHours() As Integer
        ' set header color
        If _planDraw IsNot Nothing Then
            ' Index i of the day flag (_planDraw(i)) and Scalerdaycolor is taken from CheckBoxColor i and DayColorCP i.
            ' Renumbering the controls shifts which slot each setting goes to.
            _planDraw(0) = CheckBoxColor0.Checked
            _planDraw(1) = CheckBoxColor1.Checked
            _planDraw(2) = CheckBoxColor2.Checked
            _planDraw(3) = CheckBoxColor3.Checked
            _planDraw(4) = CheckBoxColor4.Checked
            _planDraw(5) = CheckBoxColor5.Checked
            _planDraw(6) = CheckBoxColor6.Checked
            ' Colors are copied even when the matching CheckBoxColor is unchecked, so the picked
            ' color is stored in Scalerdaycolor whether or not its day flag is on.
            _planDraw.Scalerdaycolor(0) = DayColorCP0.SelectedColor
            _planDraw.Scalerdaycolor(1) = DayColorCP1.SelectedColor
            _planDraw.Scalerdaycolor(2) = DayColorCP2.SelectedColor
            _planDraw.Scalerdaycolor(3) = DayColorCP3.SelectedColor
            _planDraw.Scalerdaycolor(4) = DayColorCP4.SelectedColor
            _planDraw.Scalerdaycolor(5) = DayColorCP5.SelectedColor
            _planDraw.Scalerdaycolor(6) = DayColorCP6.SelectedColor
        End If


        ' TimeScaler Text
        _scaler.PrefixHour = prefixHourTB.Text
        ' Hour and minute prefixes and suffixes are written every time, whichever time unit is
        ' chosen below.
        _scaler.SuffixHour = suffixHourTB.Text
        _scaler.PrefixMinute = prefixMinuteTB.Text
        _scaler.SuffixMinute = suffixMinuteTB.Text

        ' The selected item is compared as text with each resource string in turn. These are
        ' independent Ifs, not an ElseIf chain. If the item matches none of them, TimeUnit keeps
        ' its previous value, and if two resources held the same text, the later check would win.
        If TimeUnitCB.SelectedItem = My.Resources.DateMetric_years Then _planDraw.TimeUnit = TimeResolution.years

        If TimeUnitCB.SelectedItem = My.Resources.DateMetric_quarters Then _planDraw.TimeUnit = TimeResolution.quarters

        If TimeUnitCB.SelectedItem = My.Resources.DateMetric_months Then _planDraw.TimeUnit = TimeResolution.months

        If TimeUnitCB.SelectedItem = My.Resources.DateMetric_weeks Then _planDraw.TimeUnit = TimeResolution.weeks

        If TimeUnitCB.SelectedItem = My.Resources.DateMetric_days Then _planDraw.TimeUnit = TimeResolution.days

        ' The match is by resource text, not by list position. Items can therefore be reordered in
        ' TimeUnitCB without changing which TimeResolution, such as hours6 or hours3, each one
        ' selects.
        If TimeUnitCB.SelectedItem = My.Resources.DateMetric_6hours Then _planDraw.TimeUnit = TimeResolution.hours6

        If TimeUnitCB.SelectedItem = My.Resources.DateMetric_3hours Then _planDraw.TimeUnit = TimeResolution.hours3

        If TimeUnitCB.SelectedItem = My.Resources.DateMetric_hours Then _planDraw.TimeUnit = TimeResolution.hours

        If TimeUnitCB.SelectedItem = My.Resources.DateMetric_10minutes Then _planDraw.TimeUnit = TimeResolution.minutes10

        If TimeUnitCB.SelectedItem = My.Resources.DateMetric_minutes Then _planDraw.TimeUnit = TimeResolution.minutes

        ' Both settings store the raw list index, so the order of entries in WeekStartday and
        ' TimeStyleCB is what _scaler receives as the value.
        _scaler.StartOfWeek = WeekStartday.SelectedIndex
        _scaler.UnitDrawStyle = TimeStyleCB.SelectedIndex

        ' The selected list item itself, not its index, is assigned as the column width.
        _planDraw.ColWidth = UnitWidthCB.SelectedItem
        ' AOAColWidth is read back from ColWidth after the assignment above, so both widths end up
        ' equal. Placing this line before the previous one would copy the old width instead.
        _planDraw.AOAColWidth = _planDraw.ColWidth

        ' Day show/hide CheckBox
        If CheckBoxday1.Checked Then
            ' Monday is handled first, so neither list can hold entries yet, and a plain ReDim to
            ' one slot is enough.
            ReDim ActiveWeekdays(0)
            ActiveWeekdays(0) = DayOfWeek.Monday
        Else
            ' ReDim Preserve on an array that is still Nothing just creates a one-slot array, so
            ' HiddenWeekdays becomes {Monday}.
            ReDim Preserve HiddenWeekdays(0)
            HiddenWeekdays(0) = DayOfWeek.Monday
        End If
        ' From Tuesday on, each day is appended. ReDim Preserve with the current Length as the new
        ' upper bound adds exactly one slot, and the day is written into that last slot. Each
        ' weekday lands in exactly one of the two lists, so their lengths always add up to seven.
        If CheckBoxday2.Checked Then
            If ActiveWeekdays Is Nothing Then
                ReDim ActiveWeekdays(0)
            Else
                ReDim Preserve ActiveWeekdays(ActiveWeekdays.Length)
            End If
            ActiveWeekdays(ActiveWeekdays.Length - 1) = DayOfWeek.Tuesday
        Else
            If HiddenWeekdays Is Nothing Then
                ReDim HiddenWeekdays(0)
            Else
                ReDim Preserve HiddenWeekdays(HiddenWeekdays.Length)
            End If
            HiddenWeekdays(HiddenWeekdays.Length - 1) = DayOfWeek.Tuesday
        End If
        If CheckBoxday3.Checked Then
            If ActiveWeekdays Is Nothing Then
                ReDim ActiveWeekdays(0)
            Else
                ReDim Preserve ActiveWeekdays(ActiveWeekdays.Length)
            End If
            ActiveWeekdays(ActiveWeekdays.Length - 1) = DayOfWeek.Wednesday
        Else
            If HiddenWeekdays Is Nothing Then
                ReDim HiddenWeekdays(0)
            Else
                ReDim Preserve HiddenWeekdays(HiddenWeekdays.Length)
            End If
            HiddenWeekdays(HiddenWeekdays.Length - 1) = DayOfWeek.Wednesday
        End If
        If CheckBoxday4.Checked Then
            If ActiveWeekdays Is Nothing Then
                ReDim ActiveWeekdays(0)
            Else
                ReDim Preserve ActiveWeekdays(ActiveWeekdays.Length)
            End If
            ActiveWeekdays(ActiveWeekdays.Length - 1) = DayOfWeek.Thursday
        Else
            If HiddenWeekdays Is Nothing Then
                ReDim HiddenWeekdays(0)
            Else
                ReDim Preserve HiddenWeekdays(HiddenWeekdays.Length)
            End If
            HiddenWeekdays(HiddenWeekdays.Length - 1) = DayOfWeek.Thursday
        End If


        ' Friday follows the same append step; at this point ActiveWeekdays and HiddenWeekdays
        ' hold four days between them.
        If CheckBoxday5.Checked Then
            If ActiveWeekdays Is Nothing Then
                ReDim ActiveWeekdays(0)
            Else
                ReDim Preserve ActiveWeekdays(ActiveWeekdays.Length)
            End If
            ActiveWeekdays(ActiveWeekdays.Length - 1) = DayOfWeek.Friday
        Else
            If HiddenWeekdays Is Nothing Then
                ReDim HiddenWeekdays(0)
            Else
                ReDim Preserve HiddenWeekdays(HiddenWeekdays.Length)
            End If
            HiddenWeekdays(HiddenWeekdays.Length - 1) = DayOfWeek.Friday
        End If


        ' After the Saturday step, the two lists hold six days in total.
        If CheckBoxday6.Checked Then
            If ActiveWeekdays Is Nothing Then
                ReDim ActiveWeekdays(0)
            Else
                ReDim Preserve ActiveWeekdays(ActiveWeekdays.Length)
            End If
            ActiveWeekdays(ActiveWeekdays.Length - 1) = DayOfWeek.Saturday
        Else
            If HiddenWeekdays Is Nothing Then
                ReDim HiddenWeekdays(0)
            Else
                ReDim Preserve HiddenWeekdays(HiddenWeekdays.Length)
            End If
            HiddenWeekdays(HiddenWeekdays.Length - 1) = DayOfWeek.Saturday
        End If
        ' CheckBoxday7 is Sunday, so both lists are ordered Monday to Sunday rather than in
        ' DayOfWeek numeric order, where Sunday is 0.
        If CheckBoxday7.Checked Then
            If ActiveWeekdays Is Nothing Then
                ReDim ActiveWeekdays(0)
            Else
                ReDim Preserve ActiveWeekdays(ActiveWeekdays.Length)
            End If
            ActiveWeekdays(ActiveWeekdays.Length - 1) = DayOfWeek.Sunday
        Else
            If HiddenWeekdays Is Nothing Then
                ReDim HiddenWeekdays(0)
            Else
                ReDim Preserve HiddenWeekdays(HiddenWeekdays.Length)
            End If
            HiddenWeekdays(HiddenWeekdays.Length - 1) = DayOfWeek.Sunday
        End If

        ' Example: with only CheckBoxday1 to CheckBoxday5 checked, ShowDays gets {Monday, Tuesday,
        ' Wednesday, Thursday, Friday} and HideDays gets {Saturday, Sunday}. With all seven
        ' checked, HideDays is not called at all, and ShowDays is skipped when none is checked.
        ' ShowDays always runs before HideDays.
        If ActiveWeekdays IsNot Nothing Then _scaler.ShowDays(ActiveWeekdays)
        If HiddenWeekdays IsNot Nothing Then _scaler.HideDays(HiddenWeekdays)

        ' Hour show/hide CheckBox
        If CheckBoxhour1.Checked Then
            ' Hour boxes are numbered from 1 but stand for hours 0 to 23, so CheckBoxhourN adds
            ' hour N-1. Unlike the day block, every box here, including the first, uses the
            ' Nothing check before appending one slot.
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 0
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 0
        End If


        ' CheckBoxhour2 adds hour 1. Each box appends to exactly one of the two lists, so entries
        ' stay in ascending hour order within each list.
        If CheckBoxhour2.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 1
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 1
        End If
        If CheckBoxhour3.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 2
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 2
        End If

        If CheckBoxhour4.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 3
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 3
        End If

        ' CheckBoxhour5 stands for hour 4. The hour values are literals, so renumbering these
        ' boxes changes which hour each box controls.
        If CheckBoxhour5.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 4
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 4
        End If
        If CheckBoxhour6.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 5
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 5
        End If
        If CheckBoxhour7.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 6
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 6
        End If
        ' CheckBoxhour8 adds hour 7; after this step the show and hide lists hold eight hours
        ' between them.
        If CheckBoxhour8.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 7
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 7
        End If
        If CheckBoxhour9.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 8
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 8
        End If
        If CheckBoxhour10.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 9
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 9
        End If
        If CheckBoxhour11.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 10
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 10
        End If
        If CheckBoxhour12.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 11
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 11
        End If
        ' CheckBoxhour13 adds hour 12, the first hour of the afternoon, using the same
        ' show-or-hide append as the boxes above.
        If CheckBoxhour13.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 12
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 12
        End If
        If CheckBoxhour14.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 13
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 13
        End If
        If CheckBoxhour15.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 14
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 14
        End If
        If CheckBoxhour16.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 15
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 15
        End If
        If CheckBoxhour17.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 16
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 16
        End If
        ' CheckBoxhour18 adds hour 17, again to whichever list its checked state selects.
        If CheckBoxhour18.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 17
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 17
        End If
        If CheckBoxhour19.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 18
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 18
        End If
        If CheckBoxhour20.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 19
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 19
        End If
        If CheckBoxhour21.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 20
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 20
        End If
        If CheckBoxhour22.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 21
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 21
        End If
        If CheckBoxhour23.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 22
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 22
        End If
        ' CheckBoxhour24 covers hour 23, the last hour of the day. After this step the show and
        ' hide lists together hold each of the 24 hours exactly once.
        If CheckBoxhour24.Checked Then
            If ConfirmedShowHours Is Nothing Then
                ReDim ConfirmedShowHours(0)
            Else
                ReDim Preserve ConfirmedShowHours(ConfirmedShowHours.Length)
            End If
            ConfirmedShowHours(ConfirmedShowHours.Length - 1) = 23
        Else
            If ConfirmedHideHours Is Nothing Then
                ReDim ConfirmedHideHours(0)
            Else
                ReDim Preserve ConfirmedHideHours(ConfirmedHideHours.Length)
            End If
            ConfirmedHideHours(ConfirmedHideHours.Length - 1) = 23
        End If
        ' Example: checking only CheckBoxhour9 through CheckBoxhour18 gives ShowHours {8, 9, 10,
        ' 11, 12, 13, 14, 15, 16, 17}, ten hours. HideHours then gets {0 to 7, 18 to 23}, fourteen
        ' hours. As with days, an empty side is skipped, and ShowHours runs before HideHours.
        If ConfirmedShowHours IsNot Nothing Then _scaler.ShowHours(ConfirmedShowHours)
        If ConfirmedHideHours IsNot Nothing Then _scaler.HideHours(ConfirmedHideHours)

        ' set backcolor of scaler
        _scaler.IsDrawBackcolor = ScalerBackCB.Checked
        ' The picked color is written whether or not IsDrawBackcolor is on, so the picker's value
        ' is stored in either case.
        _scaler.BackColor = ScalerbackColorPB.SelectedColor
    End Sub

    ''' <summary>
    ''' Load handler: _planDraw is fetched first and only then are the controls filled, so
    ''' LoadSettingsToControls runs with _planDraw already assigned. Each load replaces any earlier
    ''' _planDraw with the result of GetActiveExcelPlanDraw.
    ''' </summary>
    Private Sub OnFormLoad(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _planDraw = GetActiveExcelPlanDraw()
        LoadSettingsToControls()
    End Sub

    ''' <summary>
    ''' Button1 applies the settings and then draws, in that order, so the Gantt uses the values
    ''' currently shown in the form. Drawing first would use whatever settings were applied before.
    ''' </summary>
    Private Sub OnDrawButtonClick(ByVal Sender As System.Object, ByVal e As System.EventArgs) _
    Handles Button1.Click
        ApplyScalerSettings()
        ' DrawGantt runs right after ApplyScalerSettings has written TimeUnit, ColWidth,
        ' AOAColWidth and the day flags and colors onto _planDraw.
        _planDraw.DrawGantt()
    End Sub

End Class
