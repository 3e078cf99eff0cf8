''' <summary>
''' Edits the time settings of the active ExcelPlanDraw: a designated-time flag, start and end
''' times, an edit time unit and a period unit. On load, the form reads these values from the object
''' and puts them into the checkbox, the two date pickers and two combo boxes, turning each
''' TimeResolution value into a Japanese item label. On OK, it maps the labels back to
''' TimeResolution values, writes everything to the same object, then calls WriteDesignedTime and
''' DrawGantt. The checkbox only enables or disables the pickers. Load must run before OK because
''' the object is fetched there.
''' </summary>
Public Class TimesetForm
    ''' <summary>
    ''' Fetched once in Load, so OK writes to the plan that was active when the form opened, not to
    ''' whichever is active when OK is clicked.
    ''' </summary>
    Dim NowExcelPlanDraw As ExcelPlanDraw
    Private Sub TimesetForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        NowExcelPlanDraw = ExcelPlanModule.GetActiveExcelPlanDraw()
        ' The pickers are disabled first because setting Checked to False when it is already False
        ' raises no CheckedChanged event. Only a change to True re-enables them through the
        ' handler below.
        StartDTP.Enabled = False
        EndDTP.Enabled = False
        ' Only the value 1 counts as on; 0 or any other value leaves the box unchecked.
        If NowExcelPlanDraw.designatedtimeused = 1 Then
            DCheckBox.Checked = True
        Else
            DCheckBox.Checked = False
        End If
        StartDTP.Value = NowExcelPlanDraw.StartTime
        EndDTP.Value = NowExcelPlanDraw.EndTime
        ' Default selection for when EditTimeUnit matches none of the six cases below. For
        ' example, quarters or weeks appear only in the period list, so either value falls back to
        ' "日".
        TimeUnitCB.SelectedItem = "日"
        If NowExcelPlanDraw.EditTimeUnit = ExcelPlanModule.TimeResolution.years Then
            TimeUnitCB.SelectedItem = "年"
        End If
        If NowExcelPlanDraw.EditTimeUnit = ExcelPlanModule.TimeResolution.months Then
            TimeUnitCB.SelectedItem = "月"
        End If
        If NowExcelPlanDraw.EditTimeUnit = ExcelPlanModule.TimeResolution.days Then
            TimeUnitCB.SelectedItem = "日"
        End If
        If NowExcelPlanDraw.EditTimeUnit = ExcelPlanModule.TimeResolution.hours Then
            TimeUnitCB.SelectedItem = "時間"
        End If
        If NowExcelPlanDraw.EditTimeUnit = ExcelPlanModule.TimeResolution.minutes Then
            TimeUnitCB.SelectedItem = "分"
        End If
        If NowExcelPlanDraw.EditTimeUnit = ExcelPlanModule.TimeResolution.seconds Then
            TimeUnitCB.SelectedItem = "秒"
        End If
        ' The period combo has no default. If PeriodUnit matches none of the ten cases, the combo
        ' keeps whatever selection it already had.
        If NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.years Then
            PeriodUnitCB.SelectedItem = "年"
        End If
        If NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.quarters Then
            PeriodUnitCB.SelectedItem = "四半期"
        End If
        If NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.months Then
            PeriodUnitCB.SelectedItem = "月"
        End If
        If NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.weeks Then
            PeriodUnitCB.SelectedItem = "週"
        End If
        If NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.days Then
            PeriodUnitCB.SelectedItem = "日"
        End If
        If NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.hours6 Then
            PeriodUnitCB.SelectedItem = "6時間"
        End If
        If NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.hours3 Then
            PeriodUnitCB.SelectedItem = "3時間"
        End If
        If NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.hours Then
            PeriodUnitCB.SelectedItem = "時間"
        End If
        If NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.minutes10 Then
            PeriodUnitCB.SelectedItem = "10分"
        End If
        If NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.minutes Then
            PeriodUnitCB.SelectedItem = "分"
        End If
    End Sub

    ''' <summary>
    ''' This handler only changes Enabled. The picker values are kept when the box is unchecked, and
    ''' OK still saves them.
    ''' </summary>
    Private Sub DCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles DCheckBox.CheckedChanged
        If DCheckBox.Checked = True Then
            StartDTP.Enabled = True
            EndDTP.Enabled = True
        Else
            StartDTP.Enabled = False
            EndDTP.Enabled = False
        End If
    End Sub

    Private Sub TimeUnitCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TimeUnitCB.SelectedIndexChanged
    End Sub

    Private Sub OKBt_Click(sender As Object, e As EventArgs) Handles OKBt.Click
        If DCheckBox.Checked = True Then
            ' Stored as 1 or 0, which matches the check that Load makes on this field.
            NowExcelPlanDraw.designatedtimeused = 1
        Else
            NowExcelPlanDraw.designatedtimeused = 0
        End If
        ' Both times are copied even when the box is unchecked, so StartTime and EndTime always
        ' take the current picker values.
        NowExcelPlanDraw.StartTime = StartDTP.Value
        NowExcelPlanDraw.EndTime = EndDTP.Value
        ' Each label is compared as an exact string. If TimeUnitCB has no selection or an unknown
        ' label, EditTimeUnit keeps its previous value.
        If TimeUnitCB.SelectedItem = "年" Then
            NowExcelPlanDraw.EditTimeUnit = ExcelPlanModule.TimeResolution.years
        End If
        If TimeUnitCB.SelectedItem = "月" Then
            NowExcelPlanDraw.EditTimeUnit = ExcelPlanModule.TimeResolution.months
        End If
        If TimeUnitCB.SelectedItem = "日" Then
            NowExcelPlanDraw.EditTimeUnit = ExcelPlanModule.TimeResolution.days
        End If
        If TimeUnitCB.SelectedItem = "時間" Then
            NowExcelPlanDraw.EditTimeUnit = ExcelPlanModule.TimeResolution.hours
        End If
        If TimeUnitCB.SelectedItem = "分" Then
            NowExcelPlanDraw.EditTimeUnit = ExcelPlanModule.TimeResolution.minutes
        End If
        If TimeUnitCB.SelectedItem = "秒" Then
            NowExcelPlanDraw.EditTimeUnit = ExcelPlanModule.TimeResolution.seconds
        End If
        ' "6時間", "3時間" and "時間" are distinct strings, so only an exact "時間" maps to hours. An
        ' unmatched label leaves PeriodUnit unchanged.
        If PeriodUnitCB.SelectedItem = "年" Then
            NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.years
        End If
        If PeriodUnitCB.SelectedItem = "四半期" Then
            NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.quarters
        End If
        If PeriodUnitCB.SelectedItem = "月" Then
            NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.months
        End If
        If PeriodUnitCB.SelectedItem = "週" Then
            NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.weeks
        End If
        If PeriodUnitCB.SelectedItem = "日" Then
            NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.days
        End If
        If PeriodUnitCB.SelectedItem = "6時間" Then
            NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.hours6
        End If
        If PeriodUnitCB.SelectedItem = "3時間" Then
            NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.hours3
        End If
        If PeriodUnitCB.SelectedItem = "時間" Then
            NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.hours
        End If
        If PeriodUnitCB.SelectedItem = "10分" Then
            NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.minutes10
        End If
        If PeriodUnitCB.SelectedItem = "分" Then
            NowExcelPlanDraw.PeriodUnit = ExcelPlanModule.TimeResolution.minutes
        End If
        ' Called only after every field above has been assigned, so both calls run with the new
        ' values.
        NowExcelPlanDraw.WriteDesignedTime()
        NowExcelPlanDraw.DrawGantt()
    End Sub
End Class
