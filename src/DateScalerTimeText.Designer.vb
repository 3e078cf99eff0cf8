Partial Class DateScalerTimeText
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.suffixYearTB = New System.Windows.Forms.TextBox
        Me.prefixYearTB = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.suffixQuarterTB = New System.Windows.Forms.TextBox
        Me.prefixQuarterTB = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.MonthCB = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.suffixMonthTB = New System.Windows.Forms.TextBox
        Me.prefixMonthTB = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.WeekCB = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.suffixWeekTB = New System.Windows.Forms.TextBox
        Me.prefixWeekTB = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.DayCB = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.suffixDayTB = New System.Windows.Forms.TextBox
        Me.prefixDayTB = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.suffixHourTB = New System.Windows.Forms.TextBox
        Me.prefixHourTB = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.suffixMinuteTB = New System.Windows.Forms.TextBox
        Me.prefixMinuteTB = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.TimeUnitCB = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.CheckBoxday7 = New System.Windows.Forms.CheckBox
        Me.CheckBoxday6 = New System.Windows.Forms.CheckBox
        Me.CheckBoxday5 = New System.Windows.Forms.CheckBox
        Me.CheckBoxday4 = New System.Windows.Forms.CheckBox
        Me.CheckBoxday3 = New System.Windows.Forms.CheckBox
        Me.CheckBoxday2 = New System.Windows.Forms.CheckBox
        Me.CheckBoxday1 = New System.Windows.Forms.CheckBox
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.CheckBoxhour24 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour23 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour22 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour21 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour20 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour19 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour18 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour17 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour16 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour15 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour14 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour13 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour12 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour11 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour10 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour9 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour8 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour7 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour6 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour5 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour4 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour3 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour2 = New System.Windows.Forms.CheckBox
        Me.CheckBoxhour1 = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.WeekStartday = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.UnitWidthCB = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.TimeStyleCB = New System.Windows.Forms.ComboBox
        Me.CheckBoxColor1 = New System.Windows.Forms.CheckBox
        Me.CheckBoxColor2 = New System.Windows.Forms.CheckBox
        Me.CheckBoxColor3 = New System.Windows.Forms.CheckBox
        Me.CheckBoxColor4 = New System.Windows.Forms.CheckBox
        Me.CheckBoxColor5 = New System.Windows.Forms.CheckBox
        Me.CheckBoxColor6 = New System.Windows.Forms.CheckBox
        Me.CheckBoxColor0 = New System.Windows.Forms.CheckBox
        Me.DayColorCP0 = New ExcelPlanAddin.ColorPickerComboBox
        Me.DayColorCP6 = New ExcelPlanAddin.ColorPickerComboBox
        Me.DayColorCP5 = New ExcelPlanAddin.ColorPickerComboBox
        Me.DayColorCP4 = New ExcelPlanAddin.ColorPickerComboBox
        Me.DayColorCP3 = New ExcelPlanAddin.ColorPickerComboBox
        Me.DayColorCP2 = New ExcelPlanAddin.ColorPickerComboBox
        Me.DayColorCP1 = New ExcelPlanAddin.ColorPickerComboBox
        Me.TabPage10 = New System.Windows.Forms.TabPage
        Me.ScalerbackColorPB = New ExcelPlanAddin.ColorPickerComboBox
        Me.ScalerBackCB = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(273, 479)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 24)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Annuleren"
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(157, 479)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 24)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Goed"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Location = New System.Drawing.Point(0, 77)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(365, 179)
        Me.TabControl1.TabIndex = 7
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.suffixYearTB)
        Me.TabPage1.Controls.Add(Me.prefixYearTB)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(357, 153)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Jaar"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'suffixYearTB
        '
        Me.suffixYearTB.Location = New System.Drawing.Point(82, 56)
        Me.suffixYearTB.Name = "suffixYearTB"
        Me.suffixYearTB.Size = New System.Drawing.Size(121, 21)
        Me.suffixYearTB.TabIndex = 3
        '
        'prefixYearTB
        '
        Me.prefixYearTB.Location = New System.Drawing.Point(82, 15)
        Me.prefixYearTB.Name = "prefixYearTB"
        Me.prefixYearTB.Size = New System.Drawing.Size(121, 21)
        Me.prefixYearTB.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Achter"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Voor"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.suffixQuarterTB)
        Me.TabPage2.Controls.Add(Me.prefixQuarterTB)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(357, 153)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Kwartaal"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'suffixQuarterTB
        '
        Me.suffixQuarterTB.Location = New System.Drawing.Point(82, 56)
        Me.suffixQuarterTB.Name = "suffixQuarterTB"
        Me.suffixQuarterTB.Size = New System.Drawing.Size(121, 21)
        Me.suffixQuarterTB.TabIndex = 9
        '
        'prefixQuarterTB
        '
        Me.prefixQuarterTB.Location = New System.Drawing.Point(82, 15)
        Me.prefixQuarterTB.Name = "prefixQuarterTB"
        Me.prefixQuarterTB.Size = New System.Drawing.Size(121, 21)
        Me.prefixQuarterTB.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Achter"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Voor"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.MonthCB)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.suffixMonthTB)
        Me.TabPage3.Controls.Add(Me.prefixMonthTB)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(357, 153)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Maand"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'MonthCB
        '
        Me.MonthCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MonthCB.FormattingEnabled = True
        Me.MonthCB.Location = New System.Drawing.Point(82, 94)
        Me.MonthCB.Name = "MonthCB"
        Me.MonthCB.Size = New System.Drawing.Size(121, 20)
        Me.MonthCB.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(22, 102)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Stijl"
        '
        'suffixMonthTB
        '
        Me.suffixMonthTB.Location = New System.Drawing.Point(82, 56)
        Me.suffixMonthTB.Name = "suffixMonthTB"
        Me.suffixMonthTB.Size = New System.Drawing.Size(121, 21)
        Me.suffixMonthTB.TabIndex = 9
        '
        'prefixMonthTB
        '
        Me.prefixMonthTB.Location = New System.Drawing.Point(82, 15)
        Me.prefixMonthTB.Name = "prefixMonthTB"
        Me.prefixMonthTB.Size = New System.Drawing.Size(121, 21)
        Me.prefixMonthTB.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 65)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Achter"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(22, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 12)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Voor"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.WeekCB)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.suffixWeekTB)
        Me.TabPage4.Controls.Add(Me.prefixWeekTB)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(357, 153)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Week"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'WeekCB
        '
        Me.WeekCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeekCB.FormattingEnabled = True
        Me.WeekCB.Location = New System.Drawing.Point(82, 94)
        Me.WeekCB.Name = "WeekCB"
        Me.WeekCB.Size = New System.Drawing.Size(121, 20)
        Me.WeekCB.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(22, 102)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 12)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Stijl"
        '
        'suffixWeekTB
        '
        Me.suffixWeekTB.Location = New System.Drawing.Point(82, 56)
        Me.suffixWeekTB.Name = "suffixWeekTB"
        Me.suffixWeekTB.Size = New System.Drawing.Size(121, 21)
        Me.suffixWeekTB.TabIndex = 9
        '
        'prefixWeekTB
        '
        Me.prefixWeekTB.Location = New System.Drawing.Point(82, 15)
        Me.prefixWeekTB.Name = "prefixWeekTB"
        Me.prefixWeekTB.Size = New System.Drawing.Size(121, 21)
        Me.prefixWeekTB.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(22, 65)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Achter"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(22, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 12)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Voor"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.DayCB)
        Me.TabPage5.Controls.Add(Me.Label13)
        Me.TabPage5.Controls.Add(Me.suffixDayTB)
        Me.TabPage5.Controls.Add(Me.prefixDayTB)
        Me.TabPage5.Controls.Add(Me.Label14)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(357, 153)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Dag"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'DayCB
        '
        Me.DayCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DayCB.FormattingEnabled = True
        Me.DayCB.Location = New System.Drawing.Point(82, 94)
        Me.DayCB.Name = "DayCB"
        Me.DayCB.Size = New System.Drawing.Size(121, 20)
        Me.DayCB.TabIndex = 11
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(22, 102)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 12)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Stijl"
        '
        'suffixDayTB
        '
        Me.suffixDayTB.Location = New System.Drawing.Point(82, 56)
        Me.suffixDayTB.Name = "suffixDayTB"
        Me.suffixDayTB.Size = New System.Drawing.Size(121, 21)
        Me.suffixDayTB.TabIndex = 9
        '
        'prefixDayTB
        '
        Me.prefixDayTB.Location = New System.Drawing.Point(82, 15)
        Me.prefixDayTB.Name = "prefixDayTB"
        Me.prefixDayTB.Size = New System.Drawing.Size(121, 21)
        Me.prefixDayTB.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(22, 65)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 12)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "Achter"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(22, 24)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(29, 12)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "Voor"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.suffixHourTB)
        Me.TabPage6.Controls.Add(Me.prefixHourTB)
        Me.TabPage6.Controls.Add(Me.Label17)
        Me.TabPage6.Controls.Add(Me.Label18)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(357, 153)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Uur"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'suffixHourTB
        '
        Me.suffixHourTB.Location = New System.Drawing.Point(82, 56)
        Me.suffixHourTB.Name = "suffixHourTB"
        Me.suffixHourTB.Size = New System.Drawing.Size(121, 21)
        Me.suffixHourTB.TabIndex = 9
        '
        'prefixHourTB
        '
        Me.prefixHourTB.Location = New System.Drawing.Point(82, 15)
        Me.prefixHourTB.Name = "prefixHourTB"
        Me.prefixHourTB.Size = New System.Drawing.Size(121, 21)
        Me.prefixHourTB.TabIndex = 8
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(22, 65)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 12)
        Me.Label17.TabIndex = 7
        Me.Label17.Text = "Achter"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(22, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(29, 12)
        Me.Label18.TabIndex = 6
        Me.Label18.Text = "Voor"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.suffixMinuteTB)
        Me.TabPage7.Controls.Add(Me.prefixMinuteTB)
        Me.TabPage7.Controls.Add(Me.Label20)
        Me.TabPage7.Controls.Add(Me.Label21)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(357, 153)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Minuut"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'suffixMinuteTB
        '
        Me.suffixMinuteTB.Location = New System.Drawing.Point(82, 56)
        Me.suffixMinuteTB.Name = "suffixMinuteTB"
        Me.suffixMinuteTB.Size = New System.Drawing.Size(121, 21)
        Me.suffixMinuteTB.TabIndex = 9
        '
        'prefixMinuteTB
        '
        Me.prefixMinuteTB.Location = New System.Drawing.Point(82, 15)
        Me.prefixMinuteTB.Name = "prefixMinuteTB"
        Me.prefixMinuteTB.Size = New System.Drawing.Size(121, 21)
        Me.prefixMinuteTB.TabIndex = 8
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(22, 65)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(29, 12)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Achter"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(22, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(29, 12)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "Voor"
        '
        'TimeUnitCB
        '
        Me.TimeUnitCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TimeUnitCB.FormattingEnabled = True
        Me.TimeUnitCB.Items.AddRange(New Object() {My.Resources.DateMetric_years, My.Resources.DateMetric_quarters, My.Resources.DateMetric_months, My.Resources.DateMetric_weeks, My.Resources.DateMetric_days, My.Resources.DateMetric_6hours, My.Resources.DateMetric_3hours, My.Resources.DateMetric_hours, My.Resources.DateMetric_10minutes, My.Resources.DateMetric_minutes})
        Me.TimeUnitCB.Location = New System.Drawing.Point(60, 12)
        Me.TimeUnitCB.Name = "TimeUnitCB"
        Me.TimeUnitCB.Size = New System.Drawing.Size(68, 20)
        Me.TimeUnitCB.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(1, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Tijdseenheid"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Controls.Add(Me.TabPage10)
        Me.TabControl2.Location = New System.Drawing.Point(0, 262)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(365, 202)
        Me.TabControl2.TabIndex = 15
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.DayColorCP0)
        Me.TabPage8.Controls.Add(Me.CheckBoxColor0)
        Me.TabPage8.Controls.Add(Me.DayColorCP6)
        Me.TabPage8.Controls.Add(Me.CheckBoxColor6)
        Me.TabPage8.Controls.Add(Me.DayColorCP5)
        Me.TabPage8.Controls.Add(Me.CheckBoxColor5)
        Me.TabPage8.Controls.Add(Me.DayColorCP4)
        Me.TabPage8.Controls.Add(Me.CheckBoxColor4)
        Me.TabPage8.Controls.Add(Me.DayColorCP3)
        Me.TabPage8.Controls.Add(Me.CheckBoxColor3)
        Me.TabPage8.Controls.Add(Me.DayColorCP2)
        Me.TabPage8.Controls.Add(Me.CheckBoxColor2)
        Me.TabPage8.Controls.Add(Me.DayColorCP1)
        Me.TabPage8.Controls.Add(Me.CheckBoxColor1)
        Me.TabPage8.Controls.Add(Me.CheckBoxday7)
        Me.TabPage8.Controls.Add(Me.CheckBoxday6)
        Me.TabPage8.Controls.Add(Me.CheckBoxday5)
        Me.TabPage8.Controls.Add(Me.CheckBoxday4)
        Me.TabPage8.Controls.Add(Me.CheckBoxday3)
        Me.TabPage8.Controls.Add(Me.CheckBoxday2)
        Me.TabPage8.Controls.Add(Me.CheckBoxday1)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(357, 176)
        Me.TabPage8.TabIndex = 0
        Me.TabPage8.Text = "Dag"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'CheckBoxday7
        '
        Me.CheckBoxday7.AutoSize = True
        Me.CheckBoxday7.Location = New System.Drawing.Point(8, 154)
        Me.CheckBoxday7.Name = "CheckBoxday7"
        Me.CheckBoxday7.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxday7.TabIndex = 6
        Me.CheckBoxday7.Text = "Zater"
        Me.CheckBoxday7.UseVisualStyleBackColor = True
        '
        'CheckBoxday6
        '
        Me.CheckBoxday6.AutoSize = True
        Me.CheckBoxday6.Location = New System.Drawing.Point(178, 108)
        Me.CheckBoxday6.Name = "CheckBoxday6"
        Me.CheckBoxday6.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxday6.TabIndex = 5
        Me.CheckBoxday6.Text = "Vrij"
        Me.CheckBoxday6.UseVisualStyleBackColor = True
        '
        'CheckBoxday5
        '
        Me.CheckBoxday5.AutoSize = True
        Me.CheckBoxday5.Location = New System.Drawing.Point(6, 108)
        Me.CheckBoxday5.Name = "CheckBoxday5"
        Me.CheckBoxday5.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxday5.TabIndex = 4
        Me.CheckBoxday5.Text = "Don"
        Me.CheckBoxday5.UseVisualStyleBackColor = True
        '
        'CheckBoxday4
        '
        Me.CheckBoxday4.AutoSize = True
        Me.CheckBoxday4.Location = New System.Drawing.Point(178, 61)
        Me.CheckBoxday4.Name = "CheckBoxday4"
        Me.CheckBoxday4.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxday4.TabIndex = 3
        Me.CheckBoxday4.Text = "Woen"
        Me.CheckBoxday4.UseVisualStyleBackColor = True
        '
        'CheckBoxday3
        '
        Me.CheckBoxday3.AutoSize = True
        Me.CheckBoxday3.Location = New System.Drawing.Point(8, 61)
        Me.CheckBoxday3.Name = "CheckBoxday3"
        Me.CheckBoxday3.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxday3.TabIndex = 2
        Me.CheckBoxday3.Text = "Diens"
        Me.CheckBoxday3.UseVisualStyleBackColor = True
        '
        'CheckBoxday2
        '
        Me.CheckBoxday2.AutoSize = True
        Me.CheckBoxday2.Location = New System.Drawing.Point(178, 18)
        Me.CheckBoxday2.Name = "CheckBoxday2"
        Me.CheckBoxday2.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxday2.TabIndex = 1
        Me.CheckBoxday2.Text = "Maan"
        Me.CheckBoxday2.UseVisualStyleBackColor = True
        '
        'CheckBoxday1
        '
        Me.CheckBoxday1.AutoSize = True
        Me.CheckBoxday1.Location = New System.Drawing.Point(8, 18)
        Me.CheckBoxday1.Name = "CheckBoxday1"
        Me.CheckBoxday1.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxday1.TabIndex = 0
        Me.CheckBoxday1.Text = "Zond"
        Me.CheckBoxday1.UseVisualStyleBackColor = True
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.CheckBoxhour24)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour23)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour22)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour21)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour20)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour19)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour18)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour17)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour16)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour15)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour14)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour13)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour12)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour11)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour10)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour9)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour8)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour7)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour6)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour5)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour4)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour3)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour2)
        Me.TabPage9.Controls.Add(Me.CheckBoxhour1)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(357, 176)
        Me.TabPage9.TabIndex = 1
        Me.TabPage9.Text = "Uur"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'CheckBoxhour24
        '
        Me.CheckBoxhour24.AutoSize = True
        Me.CheckBoxhour24.Location = New System.Drawing.Point(297, 138)
        Me.CheckBoxhour24.Name = "CheckBoxhour24"
        Me.CheckBoxhour24.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour24.TabIndex = 24
        Me.CheckBoxhour24.Text = "Uur24"
        Me.CheckBoxhour24.UseVisualStyleBackColor = True
        '
        'CheckBoxhour23
        '
        Me.CheckBoxhour23.AutoSize = True
        Me.CheckBoxhour23.Location = New System.Drawing.Point(233, 138)
        Me.CheckBoxhour23.Name = "CheckBoxhour23"
        Me.CheckBoxhour23.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour23.TabIndex = 23
        Me.CheckBoxhour23.Text = "Uur23"
        Me.CheckBoxhour23.UseVisualStyleBackColor = True
        '
        'CheckBoxhour22
        '
        Me.CheckBoxhour22.AutoSize = True
        Me.CheckBoxhour22.Location = New System.Drawing.Point(185, 138)
        Me.CheckBoxhour22.Name = "CheckBoxhour22"
        Me.CheckBoxhour22.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour22.TabIndex = 22
        Me.CheckBoxhour22.Text = "Uur22"
        Me.CheckBoxhour22.UseVisualStyleBackColor = True
        '
        'CheckBoxhour21
        '
        Me.CheckBoxhour21.AutoSize = True
        Me.CheckBoxhour21.Location = New System.Drawing.Point(128, 138)
        Me.CheckBoxhour21.Name = "CheckBoxhour21"
        Me.CheckBoxhour21.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour21.TabIndex = 21
        Me.CheckBoxhour21.Text = "Uur21"
        Me.CheckBoxhour21.UseVisualStyleBackColor = True
        '
        'CheckBoxhour20
        '
        Me.CheckBoxhour20.AutoSize = True
        Me.CheckBoxhour20.Location = New System.Drawing.Point(68, 138)
        Me.CheckBoxhour20.Name = "CheckBoxhour20"
        Me.CheckBoxhour20.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour20.TabIndex = 20
        Me.CheckBoxhour20.Text = "Uur20"
        Me.CheckBoxhour20.UseVisualStyleBackColor = True
        '
        'CheckBoxhour19
        '
        Me.CheckBoxhour19.AutoSize = True
        Me.CheckBoxhour19.Location = New System.Drawing.Point(8, 138)
        Me.CheckBoxhour19.Name = "CheckBoxhour19"
        Me.CheckBoxhour19.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour19.TabIndex = 19
        Me.CheckBoxhour19.Text = "Uur19"
        Me.CheckBoxhour19.UseVisualStyleBackColor = True
        '
        'CheckBoxhour18
        '
        Me.CheckBoxhour18.AutoSize = True
        Me.CheckBoxhour18.Location = New System.Drawing.Point(297, 94)
        Me.CheckBoxhour18.Name = "CheckBoxhour18"
        Me.CheckBoxhour18.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour18.TabIndex = 18
        Me.CheckBoxhour18.Text = "Uur18"
        Me.CheckBoxhour18.UseVisualStyleBackColor = True
        '
        'CheckBoxhour17
        '
        Me.CheckBoxhour17.AutoSize = True
        Me.CheckBoxhour17.Location = New System.Drawing.Point(233, 94)
        Me.CheckBoxhour17.Name = "CheckBoxhour17"
        Me.CheckBoxhour17.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour17.TabIndex = 17
        Me.CheckBoxhour17.Text = "Uur17"
        Me.CheckBoxhour17.UseVisualStyleBackColor = True
        '
        'CheckBoxhour16
        '
        Me.CheckBoxhour16.AutoSize = True
        Me.CheckBoxhour16.Location = New System.Drawing.Point(185, 94)
        Me.CheckBoxhour16.Name = "CheckBoxhour16"
        Me.CheckBoxhour16.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour16.TabIndex = 16
        Me.CheckBoxhour16.Text = "Uur16"
        Me.CheckBoxhour16.UseVisualStyleBackColor = True
        '
        'CheckBoxhour15
        '
        Me.CheckBoxhour15.AutoSize = True
        Me.CheckBoxhour15.Location = New System.Drawing.Point(128, 94)
        Me.CheckBoxhour15.Name = "CheckBoxhour15"
        Me.CheckBoxhour15.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour15.TabIndex = 15
        Me.CheckBoxhour15.Text = "Uur15"
        Me.CheckBoxhour15.UseVisualStyleBackColor = True
        '
        'CheckBoxhour14
        '
        Me.CheckBoxhour14.AutoSize = True
        Me.CheckBoxhour14.Location = New System.Drawing.Point(68, 94)
        Me.CheckBoxhour14.Name = "CheckBoxhour14"
        Me.CheckBoxhour14.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour14.TabIndex = 14
        Me.CheckBoxhour14.Text = "Uur14"
        Me.CheckBoxhour14.UseVisualStyleBackColor = True
        '
        'CheckBoxhour13
        '
        Me.CheckBoxhour13.AutoSize = True
        Me.CheckBoxhour13.Location = New System.Drawing.Point(8, 94)
        Me.CheckBoxhour13.Name = "CheckBoxhour13"
        Me.CheckBoxhour13.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour13.TabIndex = 13
        Me.CheckBoxhour13.Text = "Uur13"
        Me.CheckBoxhour13.UseVisualStyleBackColor = True
        '
        'CheckBoxhour12
        '
        Me.CheckBoxhour12.AutoSize = True
        Me.CheckBoxhour12.Location = New System.Drawing.Point(297, 49)
        Me.CheckBoxhour12.Name = "CheckBoxhour12"
        Me.CheckBoxhour12.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour12.TabIndex = 12
        Me.CheckBoxhour12.Text = "Uur12"
        Me.CheckBoxhour12.UseVisualStyleBackColor = True
        '
        'CheckBoxhour11
        '
        Me.CheckBoxhour11.AutoSize = True
        Me.CheckBoxhour11.Location = New System.Drawing.Point(233, 49)
        Me.CheckBoxhour11.Name = "CheckBoxhour11"
        Me.CheckBoxhour11.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxhour11.TabIndex = 11
        Me.CheckBoxhour11.Text = "Uur11"
        Me.CheckBoxhour11.UseVisualStyleBackColor = True
        '
        'CheckBoxhour10
        '
        Me.CheckBoxhour10.AutoSize = True
        Me.CheckBoxhour10.Location = New System.Drawing.Point(185, 49)
        Me.CheckBoxhour10.Name = "CheckBoxhour10"
        Me.CheckBoxhour10.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxhour10.TabIndex = 10
        Me.CheckBoxhour10.Text = "Uur10"
        Me.CheckBoxhour10.UseVisualStyleBackColor = True
        '
        'CheckBoxhour9
        '
        Me.CheckBoxhour9.AutoSize = True
        Me.CheckBoxhour9.Location = New System.Drawing.Point(128, 49)
        Me.CheckBoxhour9.Name = "CheckBoxhour9"
        Me.CheckBoxhour9.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxhour9.TabIndex = 9
        Me.CheckBoxhour9.Text = "Uur09"
        Me.CheckBoxhour9.UseVisualStyleBackColor = True
        '
        'CheckBoxhour8
        '
        Me.CheckBoxhour8.AutoSize = True
        Me.CheckBoxhour8.Location = New System.Drawing.Point(68, 49)
        Me.CheckBoxhour8.Name = "CheckBoxhour8"
        Me.CheckBoxhour8.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxhour8.TabIndex = 8
        Me.CheckBoxhour8.Text = "Uur08"
        Me.CheckBoxhour8.UseVisualStyleBackColor = True
        '
        'CheckBoxhour7
        '
        Me.CheckBoxhour7.AutoSize = True
        Me.CheckBoxhour7.Location = New System.Drawing.Point(8, 49)
        Me.CheckBoxhour7.Name = "CheckBoxhour7"
        Me.CheckBoxhour7.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxhour7.TabIndex = 7
        Me.CheckBoxhour7.Text = "Uur07"
        Me.CheckBoxhour7.UseVisualStyleBackColor = True
        '
        'CheckBoxhour6
        '
        Me.CheckBoxhour6.AutoSize = True
        Me.CheckBoxhour6.Location = New System.Drawing.Point(297, 6)
        Me.CheckBoxhour6.Name = "CheckBoxhour6"
        Me.CheckBoxhour6.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxhour6.TabIndex = 6
        Me.CheckBoxhour6.Text = "Uur06"
        Me.CheckBoxhour6.UseVisualStyleBackColor = True
        '
        'CheckBoxhour5
        '
        Me.CheckBoxhour5.AutoSize = True
        Me.CheckBoxhour5.Location = New System.Drawing.Point(233, 6)
        Me.CheckBoxhour5.Name = "CheckBoxhour5"
        Me.CheckBoxhour5.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxhour5.TabIndex = 5
        Me.CheckBoxhour5.Text = "Uur05"
        Me.CheckBoxhour5.UseVisualStyleBackColor = True
        '
        'CheckBoxhour4
        '
        Me.CheckBoxhour4.AutoSize = True
        Me.CheckBoxhour4.Location = New System.Drawing.Point(185, 6)
        Me.CheckBoxhour4.Name = "CheckBoxhour4"
        Me.CheckBoxhour4.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxhour4.TabIndex = 4
        Me.CheckBoxhour4.Text = "Uur04"
        Me.CheckBoxhour4.UseVisualStyleBackColor = True
        '
        'CheckBoxhour3
        '
        Me.CheckBoxhour3.AutoSize = True
        Me.CheckBoxhour3.Location = New System.Drawing.Point(128, 6)
        Me.CheckBoxhour3.Name = "CheckBoxhour3"
        Me.CheckBoxhour3.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxhour3.TabIndex = 3
        Me.CheckBoxhour3.Text = "Uur03"
        Me.CheckBoxhour3.UseVisualStyleBackColor = True
        '
        'CheckBoxhour2
        '
        Me.CheckBoxhour2.AutoSize = True
        Me.CheckBoxhour2.Location = New System.Drawing.Point(68, 6)
        Me.CheckBoxhour2.Name = "CheckBoxhour2"
        Me.CheckBoxhour2.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxhour2.TabIndex = 2
        Me.CheckBoxhour2.Text = "Uur02"
        Me.CheckBoxhour2.UseVisualStyleBackColor = True
        '
        'CheckBoxhour1
        '
        Me.CheckBoxhour1.AutoSize = True
        Me.CheckBoxhour1.Location = New System.Drawing.Point(8, 6)
        Me.CheckBoxhour1.Name = "CheckBoxhour1"
        Me.CheckBoxhour1.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxhour1.TabIndex = 1
        Me.CheckBoxhour1.Text = "Uur01"
        Me.CheckBoxhour1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(1, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Start dag"
        '
        'WeekStartday
        '
        Me.WeekStartday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeekStartday.FormattingEnabled = True
        Me.WeekStartday.Items.AddRange(New Object() {"Zond", "Maan", "Diens", "Woen", "Don", "Vrij", "Zater"})
        Me.WeekStartday.Location = New System.Drawing.Point(60, 51)
        Me.WeekStartday.Name = "WeekStartday"
        Me.WeekStartday.Size = New System.Drawing.Size(68, 20)
        Me.WeekStartday.TabIndex = 17
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(204, 54)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 12)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "Eenheids"
        '
        'UnitWidthCB
        '
        Me.UnitWidthCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UnitWidthCB.FormattingEnabled = True
        Me.UnitWidthCB.Items.AddRange(New Object() {""})
        Me.UnitWidthCB.Location = New System.Drawing.Point(263, 51)
        Me.UnitWidthCB.Name = "UnitWidthCB"
        Me.UnitWidthCB.Size = New System.Drawing.Size(68, 20)
        Me.UnitWidthCB.TabIndex = 19
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(204, 15)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(53, 12)
        Me.Label19.TabIndex = 20
        Me.Label19.Text = "Tijdsstijl"
        '
        'TimeStyleCB
        '
        Me.TimeStyleCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TimeStyleCB.FormattingEnabled = True
        Me.TimeStyleCB.Items.AddRange(New Object() {"h:mm", "h_h:mm"})
        Me.TimeStyleCB.Location = New System.Drawing.Point(263, 12)
        Me.TimeStyleCB.Name = "TimeStyleCB"
        Me.TimeStyleCB.Size = New System.Drawing.Size(68, 20)
        Me.TimeStyleCB.TabIndex = 21
        '
        'CheckBoxColor1
        '
        Me.CheckBoxColor1.AutoSize = True
        Me.CheckBoxColor1.Location = New System.Drawing.Point(61, 20)
        Me.CheckBoxColor1.Name = "CheckBoxColor1"
        Me.CheckBoxColor1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxColor1.TabIndex = 7
        Me.CheckBoxColor1.UseVisualStyleBackColor = True
        '
        'CheckBoxColor2
        '
        Me.CheckBoxColor2.AutoSize = True
        Me.CheckBoxColor2.Location = New System.Drawing.Point(240, 20)
        Me.CheckBoxColor2.Name = "CheckBoxColor2"
        Me.CheckBoxColor2.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxColor2.TabIndex = 21
        Me.CheckBoxColor2.UseVisualStyleBackColor = True
        '
        'CheckBoxColor3
        '
        Me.CheckBoxColor3.AutoSize = True
        Me.CheckBoxColor3.Location = New System.Drawing.Point(61, 64)
        Me.CheckBoxColor3.Name = "CheckBoxColor3"
        Me.CheckBoxColor3.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxColor3.TabIndex = 23
        Me.CheckBoxColor3.UseVisualStyleBackColor = True
        '
        'CheckBoxColor4
        '
        Me.CheckBoxColor4.AutoSize = True
        Me.CheckBoxColor4.Location = New System.Drawing.Point(240, 63)
        Me.CheckBoxColor4.Name = "CheckBoxColor4"
        Me.CheckBoxColor4.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxColor4.TabIndex = 25
        Me.CheckBoxColor4.UseVisualStyleBackColor = True
        '
        'CheckBoxColor5
        '
        Me.CheckBoxColor5.AutoSize = True
        Me.CheckBoxColor5.Location = New System.Drawing.Point(61, 111)
        Me.CheckBoxColor5.Name = "CheckBoxColor5"
        Me.CheckBoxColor5.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxColor5.TabIndex = 27
        Me.CheckBoxColor5.UseVisualStyleBackColor = True
        '
        'CheckBoxColor6
        '
        Me.CheckBoxColor6.AutoSize = True
        Me.CheckBoxColor6.Location = New System.Drawing.Point(240, 108)
        Me.CheckBoxColor6.Name = "CheckBoxColor6"
        Me.CheckBoxColor6.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxColor6.TabIndex = 29
        Me.CheckBoxColor6.UseVisualStyleBackColor = True
        '
        'CheckBoxColor0
        '
        Me.CheckBoxColor0.AutoSize = True
        Me.CheckBoxColor0.Location = New System.Drawing.Point(61, 157)
        Me.CheckBoxColor0.Name = "CheckBoxColor0"
        Me.CheckBoxColor0.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxColor0.TabIndex = 31
        Me.CheckBoxColor0.UseVisualStyleBackColor = True
        '
        'DayColorCP0
        '
        Me.DayColorCP0.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DayColorCP0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DayColorCP0.FormattingEnabled = True
        Me.DayColorCP0.Location = New System.Drawing.Point(82, 154)
        Me.DayColorCP0.Name = "DayColorCP0"
        Me.DayColorCP0.SelectedColor = System.Drawing.Color.Empty
        Me.DayColorCP0.Size = New System.Drawing.Size(82, 22)
        Me.DayColorCP0.TabIndex = 32
        '
        'DayColorCP6
        '
        Me.DayColorCP6.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DayColorCP6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DayColorCP6.FormattingEnabled = True
        Me.DayColorCP6.Location = New System.Drawing.Point(259, 106)
        Me.DayColorCP6.Name = "DayColorCP6"
        Me.DayColorCP6.SelectedColor = System.Drawing.Color.Empty
        Me.DayColorCP6.Size = New System.Drawing.Size(82, 22)
        Me.DayColorCP6.TabIndex = 30
        '
        'DayColorCP5
        '
        Me.DayColorCP5.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DayColorCP5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DayColorCP5.FormattingEnabled = True
        Me.DayColorCP5.Location = New System.Drawing.Point(82, 108)
        Me.DayColorCP5.Name = "DayColorCP5"
        Me.DayColorCP5.SelectedColor = System.Drawing.Color.Empty
        Me.DayColorCP5.Size = New System.Drawing.Size(82, 22)
        Me.DayColorCP5.TabIndex = 28
        '
        'DayColorCP4
        '
        Me.DayColorCP4.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DayColorCP4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DayColorCP4.FormattingEnabled = True
        Me.DayColorCP4.Location = New System.Drawing.Point(259, 61)
        Me.DayColorCP4.Name = "DayColorCP4"
        Me.DayColorCP4.SelectedColor = System.Drawing.Color.Empty
        Me.DayColorCP4.Size = New System.Drawing.Size(82, 22)
        Me.DayColorCP4.TabIndex = 26
        '
        'DayColorCP3
        '
        Me.DayColorCP3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DayColorCP3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DayColorCP3.FormattingEnabled = True
        Me.DayColorCP3.Location = New System.Drawing.Point(82, 61)
        Me.DayColorCP3.Name = "DayColorCP3"
        Me.DayColorCP3.SelectedColor = System.Drawing.Color.Empty
        Me.DayColorCP3.Size = New System.Drawing.Size(82, 22)
        Me.DayColorCP3.TabIndex = 24
        '
        'DayColorCP2
        '
        Me.DayColorCP2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DayColorCP2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DayColorCP2.FormattingEnabled = True
        Me.DayColorCP2.Location = New System.Drawing.Point(259, 18)
        Me.DayColorCP2.Name = "DayColorCP2"
        Me.DayColorCP2.SelectedColor = System.Drawing.Color.Empty
        Me.DayColorCP2.Size = New System.Drawing.Size(82, 22)
        Me.DayColorCP2.TabIndex = 22
        '
        'DayColorCP1
        '
        Me.DayColorCP1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DayColorCP1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DayColorCP1.FormattingEnabled = True
        Me.DayColorCP1.Location = New System.Drawing.Point(82, 17)
        Me.DayColorCP1.Name = "DayColorCP1"
        Me.DayColorCP1.SelectedColor = System.Drawing.Color.Empty
        Me.DayColorCP1.Size = New System.Drawing.Size(82, 22)
        Me.DayColorCP1.TabIndex = 20
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.ScalerbackColorPB)
        Me.TabPage10.Controls.Add(Me.ScalerBackCB)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(357, 176)
        Me.TabPage10.TabIndex = 2
        Me.TabPage10.Text = "Achtergrond"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'ScalerbackColorPB
        '
        Me.ScalerbackColorPB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ScalerbackColorPB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScalerbackColorPB.FormattingEnabled = True
        Me.ScalerbackColorPB.Location = New System.Drawing.Point(121, 20)
        Me.ScalerbackColorPB.Name = "ScalerbackColorPB"
        Me.ScalerbackColorPB.SelectedColor = System.Drawing.Color.Empty
        Me.ScalerbackColorPB.Size = New System.Drawing.Size(82, 22)
        Me.ScalerbackColorPB.TabIndex = 22
        '
        'ScalerBackCB
        '
        Me.ScalerBackCB.AutoSize = True
        Me.ScalerBackCB.Location = New System.Drawing.Point(12, 22)
        Me.ScalerBackCB.Name = "ScalerBackCB"
        Me.ScalerBackCB.Size = New System.Drawing.Size(84, 16)
        Me.ScalerBackCB.TabIndex = 21
        Me.ScalerBackCB.Text = "Tot Kolom Z"
        Me.ScalerBackCB.UseVisualStyleBackColor = True
        '
        'DateScalerTimeText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(367, 512)
        Me.Controls.Add(Me.TimeStyleCB)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.UnitWidthCB)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.WeekStartday)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TimeUnitCB)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DateScalerTimeText"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Plan versie"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
