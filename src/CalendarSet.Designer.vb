<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalendarSet
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CancelBt = New System.Windows.Forms.Button
        Me.OKBt = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CalendarSpaceNUD = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.DayColWidthNUD = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ShownextCB = New System.Windows.Forms.CheckBox
        Me.ShowlastCB = New System.Windows.Forms.CheckBox
        Me.ShowAllCB = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.StartColCB = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.StartRowCB = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.CalendarName_Height_UD = New System.Windows.Forms.NumericUpDown
        Me.Label12 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.CalendarYearMonth_font_style_CB = New System.Windows.Forms.ComboBox
        Me.CalendarYearMonth_font_size_CB = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Calendarname_font_Style_CB = New System.Windows.Forms.ComboBox
        Me.Calendarname_font_size_CB = New System.Windows.Forms.ComboBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.CalendarNameTB = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.CalendarDay_Height_UD = New System.Windows.Forms.NumericUpDown
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Calendarday_font_style_CB = New System.Windows.Forms.ComboBox
        Me.Calendarday_font_size_CB = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.CalendarWeek_Height_UD = New System.Windows.Forms.NumericUpDown
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Calendarweek_font_style_CB = New System.Windows.Forms.ComboBox
        Me.Calendarweek_font_size_CB = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.CalendarBarText_font_style_CB = New System.Windows.Forms.ComboBox
        Me.CalendarBarText_font_size_CB = New System.Windows.Forms.ComboBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.CalendarBarsHeight_UD = New System.Windows.Forms.NumericUpDown
        Me.Label30 = New System.Windows.Forms.Label
        Me.CalendarBar_Height_UD = New System.Windows.Forms.NumericUpDown
        Me.Label25 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Calendar_print_howcalendar_CB = New System.Windows.Forms.ComboBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Calendar_print_onepagewidth_CB = New System.Windows.Forms.CheckBox
        Me.CalendarYearMonth_backcolor_CB = New ExcelPlanAddin.ColorPickerComboBox
        Me.CalendarYearMonth_font_CB = New ExcelPlanAddin.FontPickerComboBox
        Me.CalendarYearMonth_font_color_CB = New ExcelPlanAddin.ColorPickerComboBox
        Me.Calendarname_backcolor_CB = New ExcelPlanAddin.ColorPickerComboBox
        Me.Calendarname_font_CB = New ExcelPlanAddin.FontPickerComboBox
        Me.Calendarname_font_color_CB = New ExcelPlanAddin.ColorPickerComboBox
        Me.Calendarday_backcolor_CB = New ExcelPlanAddin.ColorPickerComboBox
        Me.Calendarday_font_CB = New ExcelPlanAddin.FontPickerComboBox
        Me.Calendarday_font_color_CB = New ExcelPlanAddin.ColorPickerComboBox
        Me.Calendarweek_backcolor_CB = New ExcelPlanAddin.ColorPickerComboBox
        Me.Calendarweek_font_CB = New ExcelPlanAddin.FontPickerComboBox
        Me.Calendarweek_font_color_CB = New ExcelPlanAddin.ColorPickerComboBox
        Me.CalendarBarText_font_CB = New ExcelPlanAddin.FontPickerComboBox
        Me.CalendarBarText_font_color_CB = New ExcelPlanAddin.ColorPickerComboBox
        Me.CalendarBarsBackColor_CB = New ExcelPlanAddin.ColorPickerComboBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.CalendarSpaceNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DayColWidthNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.CalendarName_Height_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.CalendarDay_Height_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.CalendarWeek_Height_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.CalendarBarsHeight_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CalendarBar_Height_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelBt
        '
        Me.CancelBt.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBt.Location = New System.Drawing.Point(353, 284)
        Me.CancelBt.Name = "CancelBt"
        Me.CancelBt.Size = New System.Drawing.Size(88, 24)
        Me.CancelBt.TabIndex = 23
        Me.CancelBt.Text = "Cancel"
        '
        'OKBt
        '
        Me.OKBt.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBt.Location = New System.Drawing.Point(233, 284)
        Me.OKBt.Name = "OKBt"
        Me.OKBt.Size = New System.Drawing.Size(88, 24)
        Me.OKBt.TabIndex = 22
        Me.OKBt.Text = "OK"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(1, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(464, 273)
        Me.TabControl1.TabIndex = 24
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(456, 247)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Normal"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CalendarSpaceNUD)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.DayColWidthNUD)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(250, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(203, 100)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Layout"
        '
        'CalendarSpaceNUD
        '
        Me.CalendarSpaceNUD.Location = New System.Drawing.Point(76, 58)
        Me.CalendarSpaceNUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CalendarSpaceNUD.Name = "CalendarSpaceNUD"
        Me.CalendarSpaceNUD.Size = New System.Drawing.Size(120, 21)
        Me.CalendarSpaceNUD.TabIndex = 7
        Me.CalendarSpaceNUD.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Space(M)"
        '
        'DayColWidthNUD
        '
        Me.DayColWidthNUD.Location = New System.Drawing.Point(76, 23)
        Me.DayColWidthNUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.DayColWidthNUD.Name = "DayColWidthNUD"
        Me.DayColWidthNUD.Size = New System.Drawing.Size(120, 21)
        Me.DayColWidthNUD.TabIndex = 5
        Me.DayColWidthNUD.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Width"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ShownextCB)
        Me.GroupBox2.Controls.Add(Me.ShowlastCB)
        Me.GroupBox2.Controls.Add(Me.ShowAllCB)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 129)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(446, 100)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Show"
        '
        'ShownextCB
        '
        Me.ShownextCB.AutoSize = True
        Me.ShownextCB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ShownextCB.Location = New System.Drawing.Point(235, 65)
        Me.ShownextCB.Name = "ShownextCB"
        Me.ShownextCB.Size = New System.Drawing.Size(108, 16)
        Me.ShownextCB.TabIndex = 2
        Me.ShownextCB.Text = "Draw next month"
        Me.ShownextCB.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ShownextCB.UseVisualStyleBackColor = True
        '
        'ShowlastCB
        '
        Me.ShowlastCB.AutoSize = True
        Me.ShowlastCB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ShowlastCB.Location = New System.Drawing.Point(6, 65)
        Me.ShowlastCB.Name = "ShowlastCB"
        Me.ShowlastCB.Size = New System.Drawing.Size(132, 16)
        Me.ShowlastCB.TabIndex = 1
        Me.ShowlastCB.Text = "Draw Pre Next month"
        Me.ShowlastCB.UseVisualStyleBackColor = True
        '
        'ShowAllCB
        '
        Me.ShowAllCB.AutoSize = True
        Me.ShowAllCB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ShowAllCB.Checked = True
        Me.ShowAllCB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowAllCB.Location = New System.Drawing.Point(6, 24)
        Me.ShowAllCB.Name = "ShowAllCB"
        Me.ShowAllCB.Size = New System.Drawing.Size(132, 16)
        Me.ShowAllCB.TabIndex = 0
        Me.ShowAllCB.Text = "Draw Calendar with All"
        Me.ShowAllCB.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.StartColCB)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.StartRowCB)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(210, 100)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Calendar start"
        '
        'StartColCB
        '
        Me.StartColCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StartColCB.FormattingEnabled = True
        Me.StartColCB.Items.AddRange(New Object() {ChrW(Keys.Oemtilde), ChrW(Keys.D1), ChrW(Keys.D2), ChrW(Keys.D3), ChrW(Keys.D4), ChrW(Keys.D5), ChrW(Keys.D6), ChrW(Keys.A), ChrW(Keys.D7), ChrW(Keys.D8), ChrW(Keys.D9), ChrW(Keys.D0), ChrW(Keys.OemMinus), ChrW(Keys.Oemplus), ChrW(Keys.Back)})
        Me.StartColCB.Location = New System.Drawing.Point(96, 57)
        Me.StartColCB.Name = "StartColCB"
        Me.StartColCB.Size = New System.Drawing.Size(59, 20)
        Me.StartColCB.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Column"
        '
        'StartRowCB
        '
        Me.StartRowCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StartRowCB.FormattingEnabled = True
        Me.StartRowCB.Items.AddRange(New Object() {ChrW(Keys.Oemtilde), ChrW(Keys.D1), ChrW(Keys.D2), ChrW(Keys.D3), ChrW(Keys.D4), ChrW(Keys.D5), ChrW(Keys.D6), ChrW(Keys.A), ChrW(Keys.D7), ChrW(Keys.D8), ChrW(Keys.D9), ChrW(Keys.D0), ChrW(Keys.OemMinus), ChrW(Keys.Oemplus), ChrW(Keys.Back)})
        Me.StartRowCB.Location = New System.Drawing.Point(96, 24)
        Me.StartRowCB.Name = "StartRowCB"
        Me.StartRowCB.Size = New System.Drawing.Size(59, 20)
        Me.StartRowCB.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Row="
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CalendarName_Height_UD)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.CalendarNameTB)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(456, 247)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Calendar name"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CalendarName_Height_UD
        '
        Me.CalendarName_Height_UD.Location = New System.Drawing.Point(316, 15)
        Me.CalendarName_Height_UD.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.CalendarName_Height_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CalendarName_Height_UD.Name = "CalendarName_Height_UD"
        Me.CalendarName_Height_UD.Size = New System.Drawing.Size(120, 21)
        Me.CalendarName_Height_UD.TabIndex = 7
        Me.CalendarName_Height_UD.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(246, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 12)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Height"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.CalendarYearMonth_backcolor_CB)
        Me.GroupBox5.Controls.Add(Me.CalendarYearMonth_font_CB)
        Me.GroupBox5.Controls.Add(Me.CalendarYearMonth_font_style_CB)
        Me.GroupBox5.Controls.Add(Me.CalendarYearMonth_font_color_CB)
        Me.GroupBox5.Controls.Add(Me.CalendarYearMonth_font_size_CB)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Location = New System.Drawing.Point(246, 42)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(190, 199)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Month Year"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(22, 164)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 48
        Me.Label7.Text = "Bakcolor"
        '
        'CalendarYearMonth_font_style_CB
        '
        Me.CalendarYearMonth_font_style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalendarYearMonth_font_style_CB.FormattingEnabled = True
        Me.CalendarYearMonth_font_style_CB.Location = New System.Drawing.Point(69, 123)
        Me.CalendarYearMonth_font_style_CB.Name = "CalendarYearMonth_font_style_CB"
        Me.CalendarYearMonth_font_style_CB.Size = New System.Drawing.Size(115, 20)
        Me.CalendarYearMonth_font_style_CB.TabIndex = 45
        '
        'CalendarYearMonth_font_size_CB
        '
        Me.CalendarYearMonth_font_size_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalendarYearMonth_font_size_CB.FormattingEnabled = True
        Me.CalendarYearMonth_font_size_CB.Location = New System.Drawing.Point(69, 51)
        Me.CalendarYearMonth_font_size_CB.Name = "CalendarYearMonth_font_size_CB"
        Me.CalendarYearMonth_font_size_CB.Size = New System.Drawing.Size(115, 20)
        Me.CalendarYearMonth_font_size_CB.TabIndex = 43
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 131)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Style"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(22, 89)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 12)
        Me.Label9.TabIndex = 41
        Me.Label9.Text = "Color"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(22, 54)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 12)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "Size"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(22, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 39
        Me.Label11.Text = "Font"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Calendarname_backcolor_CB)
        Me.GroupBox4.Controls.Add(Me.Calendarname_font_CB)
        Me.GroupBox4.Controls.Add(Me.Calendarname_font_Style_CB)
        Me.GroupBox4.Controls.Add(Me.Calendarname_font_color_CB)
        Me.GroupBox4.Controls.Add(Me.Calendarname_font_size_CB)
        Me.GroupBox4.Controls.Add(Me.Label26)
        Me.GroupBox4.Controls.Add(Me.Label27)
        Me.GroupBox4.Controls.Add(Me.Label28)
        Me.GroupBox4.Controls.Add(Me.Label29)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 42)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(190, 199)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Calendar name"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 164)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "Bakcolor"
        '
        'Calendarname_font_Style_CB
        '
        Me.Calendarname_font_Style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarname_font_Style_CB.FormattingEnabled = True
        Me.Calendarname_font_Style_CB.Location = New System.Drawing.Point(69, 123)
        Me.Calendarname_font_Style_CB.Name = "Calendarname_font_Style_CB"
        Me.Calendarname_font_Style_CB.Size = New System.Drawing.Size(115, 20)
        Me.Calendarname_font_Style_CB.TabIndex = 45
        '
        'Calendarname_font_size_CB
        '
        Me.Calendarname_font_size_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarname_font_size_CB.FormattingEnabled = True
        Me.Calendarname_font_size_CB.Location = New System.Drawing.Point(69, 51)
        Me.Calendarname_font_size_CB.Name = "Calendarname_font_size_CB"
        Me.Calendarname_font_size_CB.Size = New System.Drawing.Size(115, 20)
        Me.Calendarname_font_size_CB.TabIndex = 43
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(22, 131)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(29, 12)
        Me.Label26.TabIndex = 42
        Me.Label26.Text = "Style"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(22, 89)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(29, 12)
        Me.Label27.TabIndex = 41
        Me.Label27.Text = "Color"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(22, 54)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(29, 12)
        Me.Label28.TabIndex = 40
        Me.Label28.Text = "Size"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(22, 23)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(29, 12)
        Me.Label29.TabIndex = 39
        Me.Label29.Text = "Font"
        '
        'CalendarNameTB
        '
        Me.CalendarNameTB.Location = New System.Drawing.Point(78, 15)
        Me.CalendarNameTB.Name = "CalendarNameTB"
        Me.CalendarNameTB.Size = New System.Drawing.Size(121, 21)
        Me.CalendarNameTB.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Caption"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(456, 247)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "It week-day"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CalendarDay_Height_UD)
        Me.GroupBox7.Controls.Add(Me.Label19)
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Controls.Add(Me.Calendarday_backcolor_CB)
        Me.GroupBox7.Controls.Add(Me.Calendarday_font_CB)
        Me.GroupBox7.Controls.Add(Me.Calendarday_font_style_CB)
        Me.GroupBox7.Controls.Add(Me.Calendarday_font_color_CB)
        Me.GroupBox7.Controls.Add(Me.Calendarday_font_size_CB)
        Me.GroupBox7.Controls.Add(Me.Label21)
        Me.GroupBox7.Controls.Add(Me.Label22)
        Me.GroupBox7.Controls.Add(Me.Label23)
        Me.GroupBox7.Controls.Add(Me.Label24)
        Me.GroupBox7.Location = New System.Drawing.Point(246, 13)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(190, 231)
        Me.GroupBox7.TabIndex = 7
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Day"
        '
        'CalendarDay_Height_UD
        '
        Me.CalendarDay_Height_UD.Location = New System.Drawing.Point(70, 204)
        Me.CalendarDay_Height_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CalendarDay_Height_UD.Name = "CalendarDay_Height_UD"
        Me.CalendarDay_Height_UD.Size = New System.Drawing.Size(114, 21)
        Me.CalendarDay_Height_UD.TabIndex = 52
        Me.CalendarDay_Height_UD.Value = New Decimal(New Integer() {22, 0, 0, 0})
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(22, 208)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(41, 12)
        Me.Label19.TabIndex = 51
        Me.Label19.Text = "Height"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(22, 164)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(41, 12)
        Me.Label20.TabIndex = 48
        Me.Label20.Text = "Bakcolor"
        '
        'Calendarday_font_style_CB
        '
        Me.Calendarday_font_style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarday_font_style_CB.FormattingEnabled = True
        Me.Calendarday_font_style_CB.Location = New System.Drawing.Point(69, 123)
        Me.Calendarday_font_style_CB.Name = "Calendarday_font_style_CB"
        Me.Calendarday_font_style_CB.Size = New System.Drawing.Size(115, 20)
        Me.Calendarday_font_style_CB.TabIndex = 45
        '
        'Calendarday_font_size_CB
        '
        Me.Calendarday_font_size_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarday_font_size_CB.FormattingEnabled = True
        Me.Calendarday_font_size_CB.Location = New System.Drawing.Point(69, 51)
        Me.Calendarday_font_size_CB.Name = "Calendarday_font_size_CB"
        Me.Calendarday_font_size_CB.Size = New System.Drawing.Size(115, 20)
        Me.Calendarday_font_size_CB.TabIndex = 43
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(22, 131)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(29, 12)
        Me.Label21.TabIndex = 42
        Me.Label21.Text = "Style"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(22, 89)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(29, 12)
        Me.Label22.TabIndex = 41
        Me.Label22.Text = "Color"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(22, 54)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(29, 12)
        Me.Label23.TabIndex = 40
        Me.Label23.Text = "Size"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(22, 23)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(29, 12)
        Me.Label24.TabIndex = 39
        Me.Label24.Text = "Font"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CalendarWeek_Height_UD)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.Calendarweek_backcolor_CB)
        Me.GroupBox6.Controls.Add(Me.Calendarweek_font_CB)
        Me.GroupBox6.Controls.Add(Me.Calendarweek_font_style_CB)
        Me.GroupBox6.Controls.Add(Me.Calendarweek_font_color_CB)
        Me.GroupBox6.Controls.Add(Me.Calendarweek_font_size_CB)
        Me.GroupBox6.Controls.Add(Me.Label14)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Location = New System.Drawing.Point(7, 13)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(190, 231)
        Me.GroupBox6.TabIndex = 6
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Week"
        '
        'CalendarWeek_Height_UD
        '
        Me.CalendarWeek_Height_UD.Location = New System.Drawing.Point(70, 204)
        Me.CalendarWeek_Height_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CalendarWeek_Height_UD.Name = "CalendarWeek_Height_UD"
        Me.CalendarWeek_Height_UD.Size = New System.Drawing.Size(114, 21)
        Me.CalendarWeek_Height_UD.TabIndex = 50
        Me.CalendarWeek_Height_UD.Value = New Decimal(New Integer() {22, 0, 0, 0})
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(21, 206)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(41, 12)
        Me.Label18.TabIndex = 49
        Me.Label18.Text = "Height"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(22, 164)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 12)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "Bakcolor"
        '
        'Calendarweek_font_style_CB
        '
        Me.Calendarweek_font_style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarweek_font_style_CB.FormattingEnabled = True
        Me.Calendarweek_font_style_CB.Location = New System.Drawing.Point(69, 123)
        Me.Calendarweek_font_style_CB.Name = "Calendarweek_font_style_CB"
        Me.Calendarweek_font_style_CB.Size = New System.Drawing.Size(115, 20)
        Me.Calendarweek_font_style_CB.TabIndex = 45
        '
        'Calendarweek_font_size_CB
        '
        Me.Calendarweek_font_size_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarweek_font_size_CB.FormattingEnabled = True
        Me.Calendarweek_font_size_CB.Location = New System.Drawing.Point(69, 51)
        Me.Calendarweek_font_size_CB.Name = "Calendarweek_font_size_CB"
        Me.Calendarweek_font_size_CB.Size = New System.Drawing.Size(115, 20)
        Me.Calendarweek_font_size_CB.TabIndex = 43
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(22, 131)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 12)
        Me.Label14.TabIndex = 42
        Me.Label14.Text = "Style"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(22, 89)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(29, 12)
        Me.Label15.TabIndex = 41
        Me.Label15.Text = "Color"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(22, 54)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 12)
        Me.Label16.TabIndex = 40
        Me.Label16.Text = "Size"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(22, 23)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 12)
        Me.Label17.TabIndex = 39
        Me.Label17.Text = "Font"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox9)
        Me.TabPage4.Controls.Add(Me.GroupBox8)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(456, 247)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Data bar"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.CalendarBarText_font_CB)
        Me.GroupBox9.Controls.Add(Me.CalendarBarText_font_style_CB)
        Me.GroupBox9.Controls.Add(Me.CalendarBarText_font_color_CB)
        Me.GroupBox9.Controls.Add(Me.CalendarBarText_font_size_CB)
        Me.GroupBox9.Controls.Add(Me.Label31)
        Me.GroupBox9.Controls.Add(Me.Label32)
        Me.GroupBox9.Controls.Add(Me.Label33)
        Me.GroupBox9.Controls.Add(Me.Label34)
        Me.GroupBox9.Location = New System.Drawing.Point(246, 13)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(190, 231)
        Me.GroupBox9.TabIndex = 8
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Data bar title"
        '
        'CalendarBarText_font_style_CB
        '
        Me.CalendarBarText_font_style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalendarBarText_font_style_CB.FormattingEnabled = True
        Me.CalendarBarText_font_style_CB.Location = New System.Drawing.Point(69, 176)
        Me.CalendarBarText_font_style_CB.Name = "CalendarBarText_font_style_CB"
        Me.CalendarBarText_font_style_CB.Size = New System.Drawing.Size(115, 20)
        Me.CalendarBarText_font_style_CB.TabIndex = 45
        '
        'CalendarBarText_font_size_CB
        '
        Me.CalendarBarText_font_size_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalendarBarText_font_size_CB.FormattingEnabled = True
        Me.CalendarBarText_font_size_CB.Location = New System.Drawing.Point(69, 73)
        Me.CalendarBarText_font_size_CB.Name = "CalendarBarText_font_size_CB"
        Me.CalendarBarText_font_size_CB.Size = New System.Drawing.Size(115, 20)
        Me.CalendarBarText_font_size_CB.TabIndex = 43
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(22, 179)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(29, 12)
        Me.Label31.TabIndex = 42
        Me.Label31.Text = "Style"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(22, 128)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(29, 12)
        Me.Label32.TabIndex = 41
        Me.Label32.Text = "Color"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(22, 76)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(29, 12)
        Me.Label33.TabIndex = 40
        Me.Label33.Text = "Size"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(22, 23)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(29, 12)
        Me.Label34.TabIndex = 39
        Me.Label34.Text = "Font"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CalendarBarsBackColor_CB)
        Me.GroupBox8.Controls.Add(Me.Label35)
        Me.GroupBox8.Controls.Add(Me.CalendarBarsHeight_UD)
        Me.GroupBox8.Controls.Add(Me.Label30)
        Me.GroupBox8.Controls.Add(Me.CalendarBar_Height_UD)
        Me.GroupBox8.Controls.Add(Me.Label25)
        Me.GroupBox8.Location = New System.Drawing.Point(7, 13)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(200, 231)
        Me.GroupBox8.TabIndex = 0
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Data bar"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(6, 131)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(65, 12)
        Me.Label35.TabIndex = 45
        Me.Label35.Text = "BackColor"
        '
        'CalendarBarsHeight_UD
        '
        Me.CalendarBarsHeight_UD.Location = New System.Drawing.Point(74, 76)
        Me.CalendarBarsHeight_UD.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.CalendarBarsHeight_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CalendarBarsHeight_UD.Name = "CalendarBarsHeight_UD"
        Me.CalendarBarsHeight_UD.Size = New System.Drawing.Size(120, 21)
        Me.CalendarBarsHeight_UD.TabIndex = 11
        Me.CalendarBarsHeight_UD.Value = New Decimal(New Integer() {75, 0, 0, 0})
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(4, 80)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(65, 12)
        Me.Label30.TabIndex = 10
        Me.Label30.Text = "Bar height"
        '
        'CalendarBar_Height_UD
        '
        Me.CalendarBar_Height_UD.Location = New System.Drawing.Point(74, 20)
        Me.CalendarBar_Height_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CalendarBar_Height_UD.Name = "CalendarBar_Height_UD"
        Me.CalendarBar_Height_UD.Size = New System.Drawing.Size(120, 21)
        Me.CalendarBar_Height_UD.TabIndex = 9
        Me.CalendarBar_Height_UD.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(4, 24)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(53, 12)
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "Margin(L)"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Calendar_print_howcalendar_CB)
        Me.TabPage5.Controls.Add(Me.Label36)
        Me.TabPage5.Controls.Add(Me.Calendar_print_onepagewidth_CB)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(456, 247)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Print Set"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Calendar_print_howcalendar_CB
        '
        Me.Calendar_print_howcalendar_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendar_print_howcalendar_CB.FormattingEnabled = True
        Me.Calendar_print_howcalendar_CB.Items.AddRange(New Object() {ChrW(Keys.Oemtilde), ChrW(Keys.D1), ChrW(Keys.D2), ChrW(Keys.D3), ChrW(Keys.D4), ChrW(Keys.D5), ChrW(Keys.D6), ChrW(Keys.A), ChrW(Keys.D7), ChrW(Keys.D8), ChrW(Keys.D9), ChrW(Keys.D0), ChrW(Keys.OemMinus), ChrW(Keys.Oemplus), ChrW(Keys.Back)})
        Me.Calendar_print_howcalendar_CB.Location = New System.Drawing.Point(175, 63)
        Me.Calendar_print_howcalendar_CB.Name = "Calendar_print_howcalendar_CB"
        Me.Calendar_print_howcalendar_CB.Size = New System.Drawing.Size(59, 20)
        Me.Calendar_print_howcalendar_CB.TabIndex = 16
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(16, 66)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(125, 12)
        Me.Label36.TabIndex = 9
        Me.Label36.Text = "One sheet month number"
        '
        'Calendar_print_onepagewidth_CB
        '
        Me.Calendar_print_onepagewidth_CB.AutoSize = True
        Me.Calendar_print_onepagewidth_CB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Calendar_print_onepagewidth_CB.Checked = True
        Me.Calendar_print_onepagewidth_CB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Calendar_print_onepagewidth_CB.Location = New System.Drawing.Point(18, 23)
        Me.Calendar_print_onepagewidth_CB.Name = "Calendar_print_onepagewidth_CB"
        Me.Calendar_print_onepagewidth_CB.Size = New System.Drawing.Size(174, 16)
        Me.Calendar_print_onepagewidth_CB.TabIndex = 1
        Me.Calendar_print_onepagewidth_CB.Text = "Every month one Excel sheet "
        Me.Calendar_print_onepagewidth_CB.UseVisualStyleBackColor = True
        '
        'CalendarYearMonth_backcolor_CB
        '
        Me.CalendarYearMonth_backcolor_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CalendarYearMonth_backcolor_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalendarYearMonth_backcolor_CB.FormattingEnabled = True
        Me.CalendarYearMonth_backcolor_CB.Location = New System.Drawing.Point(69, 161)
        Me.CalendarYearMonth_backcolor_CB.Name = "CalendarYearMonth_backcolor_CB"
        Me.CalendarYearMonth_backcolor_CB.SelectedColor = System.Drawing.Color.Empty
        Me.CalendarYearMonth_backcolor_CB.Size = New System.Drawing.Size(115, 22)
        Me.CalendarYearMonth_backcolor_CB.TabIndex = 47
        '
        'CalendarYearMonth_font_CB
        '
        Me.CalendarYearMonth_font_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.CalendarYearMonth_font_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalendarYearMonth_font_CB.FormattingEnabled = True
        Me.CalendarYearMonth_font_CB.Location = New System.Drawing.Point(69, 20)
        Me.CalendarYearMonth_font_CB.Name = "CalendarYearMonth_font_CB"
        Me.CalendarYearMonth_font_CB.SelectFontName = ""
        Me.CalendarYearMonth_font_CB.Size = New System.Drawing.Size(115, 22)
        Me.CalendarYearMonth_font_CB.TabIndex = 46
        '
        'CalendarYearMonth_font_color_CB
        '
        Me.CalendarYearMonth_font_color_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CalendarYearMonth_font_color_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalendarYearMonth_font_color_CB.FormattingEnabled = True
        Me.CalendarYearMonth_font_color_CB.Location = New System.Drawing.Point(69, 86)
        Me.CalendarYearMonth_font_color_CB.Name = "CalendarYearMonth_font_color_CB"
        Me.CalendarYearMonth_font_color_CB.SelectedColor = System.Drawing.Color.Empty
        Me.CalendarYearMonth_font_color_CB.Size = New System.Drawing.Size(115, 22)
        Me.CalendarYearMonth_font_color_CB.TabIndex = 44
        '
        'Calendarname_backcolor_CB
        '
        Me.Calendarname_backcolor_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Calendarname_backcolor_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarname_backcolor_CB.FormattingEnabled = True
        Me.Calendarname_backcolor_CB.Location = New System.Drawing.Point(69, 161)
        Me.Calendarname_backcolor_CB.Name = "Calendarname_backcolor_CB"
        Me.Calendarname_backcolor_CB.SelectedColor = System.Drawing.Color.Empty
        Me.Calendarname_backcolor_CB.Size = New System.Drawing.Size(115, 22)
        Me.Calendarname_backcolor_CB.TabIndex = 47
        '
        'Calendarname_font_CB
        '
        Me.Calendarname_font_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Calendarname_font_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarname_font_CB.FormattingEnabled = True
        Me.Calendarname_font_CB.Location = New System.Drawing.Point(69, 20)
        Me.Calendarname_font_CB.Name = "Calendarname_font_CB"
        Me.Calendarname_font_CB.SelectFontName = ""
        Me.Calendarname_font_CB.Size = New System.Drawing.Size(115, 22)
        Me.Calendarname_font_CB.TabIndex = 46
        '
        'Calendarname_font_color_CB
        '
        Me.Calendarname_font_color_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Calendarname_font_color_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarname_font_color_CB.FormattingEnabled = True
        Me.Calendarname_font_color_CB.Location = New System.Drawing.Point(69, 86)
        Me.Calendarname_font_color_CB.Name = "Calendarname_font_color_CB"
        Me.Calendarname_font_color_CB.SelectedColor = System.Drawing.Color.Empty
        Me.Calendarname_font_color_CB.Size = New System.Drawing.Size(115, 22)
        Me.Calendarname_font_color_CB.TabIndex = 44
        '
        'Calendarday_backcolor_CB
        '
        Me.Calendarday_backcolor_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Calendarday_backcolor_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarday_backcolor_CB.FormattingEnabled = True
        Me.Calendarday_backcolor_CB.Location = New System.Drawing.Point(69, 161)
        Me.Calendarday_backcolor_CB.Name = "Calendarday_backcolor_CB"
        Me.Calendarday_backcolor_CB.SelectedColor = System.Drawing.Color.Empty
        Me.Calendarday_backcolor_CB.Size = New System.Drawing.Size(115, 22)
        Me.Calendarday_backcolor_CB.TabIndex = 47
        '
        'Calendarday_font_CB
        '
        Me.Calendarday_font_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Calendarday_font_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarday_font_CB.FormattingEnabled = True
        Me.Calendarday_font_CB.Location = New System.Drawing.Point(69, 20)
        Me.Calendarday_font_CB.Name = "Calendarday_font_CB"
        Me.Calendarday_font_CB.SelectFontName = ""
        Me.Calendarday_font_CB.Size = New System.Drawing.Size(115, 22)
        Me.Calendarday_font_CB.TabIndex = 46
        '
        'Calendarday_font_color_CB
        '
        Me.Calendarday_font_color_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Calendarday_font_color_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarday_font_color_CB.FormattingEnabled = True
        Me.Calendarday_font_color_CB.Location = New System.Drawing.Point(69, 86)
        Me.Calendarday_font_color_CB.Name = "Calendarday_font_color_CB"
        Me.Calendarday_font_color_CB.SelectedColor = System.Drawing.Color.Empty
        Me.Calendarday_font_color_CB.Size = New System.Drawing.Size(115, 22)
        Me.Calendarday_font_color_CB.TabIndex = 44
        '
        'Calendarweek_backcolor_CB
        '
        Me.Calendarweek_backcolor_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Calendarweek_backcolor_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarweek_backcolor_CB.FormattingEnabled = True
        Me.Calendarweek_backcolor_CB.Location = New System.Drawing.Point(69, 161)
        Me.Calendarweek_backcolor_CB.Name = "Calendarweek_backcolor_CB"
        Me.Calendarweek_backcolor_CB.SelectedColor = System.Drawing.Color.Empty
        Me.Calendarweek_backcolor_CB.Size = New System.Drawing.Size(115, 22)
        Me.Calendarweek_backcolor_CB.TabIndex = 47
        '
        'Calendarweek_font_CB
        '
        Me.Calendarweek_font_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Calendarweek_font_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarweek_font_CB.FormattingEnabled = True
        Me.Calendarweek_font_CB.Location = New System.Drawing.Point(69, 20)
        Me.Calendarweek_font_CB.Name = "Calendarweek_font_CB"
        Me.Calendarweek_font_CB.SelectFontName = ""
        Me.Calendarweek_font_CB.Size = New System.Drawing.Size(115, 22)
        Me.Calendarweek_font_CB.TabIndex = 46
        '
        'Calendarweek_font_color_CB
        '
        Me.Calendarweek_font_color_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Calendarweek_font_color_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Calendarweek_font_color_CB.FormattingEnabled = True
        Me.Calendarweek_font_color_CB.Location = New System.Drawing.Point(69, 86)
        Me.Calendarweek_font_color_CB.Name = "Calendarweek_font_color_CB"
        Me.Calendarweek_font_color_CB.SelectedColor = System.Drawing.Color.Empty
        Me.Calendarweek_font_color_CB.Size = New System.Drawing.Size(115, 22)
        Me.Calendarweek_font_color_CB.TabIndex = 44
        '
        'CalendarBarText_font_CB
        '
        Me.CalendarBarText_font_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.CalendarBarText_font_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalendarBarText_font_CB.FormattingEnabled = True
        Me.CalendarBarText_font_CB.Location = New System.Drawing.Point(69, 20)
        Me.CalendarBarText_font_CB.Name = "CalendarBarText_font_CB"
        Me.CalendarBarText_font_CB.SelectFontName = ""
        Me.CalendarBarText_font_CB.Size = New System.Drawing.Size(115, 22)
        Me.CalendarBarText_font_CB.TabIndex = 46
        '
        'CalendarBarText_font_color_CB
        '
        Me.CalendarBarText_font_color_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CalendarBarText_font_color_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalendarBarText_font_color_CB.FormattingEnabled = True
        Me.CalendarBarText_font_color_CB.Location = New System.Drawing.Point(69, 125)
        Me.CalendarBarText_font_color_CB.Name = "CalendarBarText_font_color_CB"
        Me.CalendarBarText_font_color_CB.SelectedColor = System.Drawing.Color.Empty
        Me.CalendarBarText_font_color_CB.Size = New System.Drawing.Size(115, 22)
        Me.CalendarBarText_font_color_CB.TabIndex = 44
        '
        'CalendarBarsBackColor_CB
        '
        Me.CalendarBarsBackColor_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CalendarBarsBackColor_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalendarBarsBackColor_CB.FormattingEnabled = True
        Me.CalendarBarsBackColor_CB.Location = New System.Drawing.Point(74, 128)
        Me.CalendarBarsBackColor_CB.Name = "CalendarBarsBackColor_CB"
        Me.CalendarBarsBackColor_CB.SelectedColor = System.Drawing.Color.Empty
        Me.CalendarBarsBackColor_CB.Size = New System.Drawing.Size(115, 22)
        Me.CalendarBarsBackColor_CB.TabIndex = 46
        '
        'CalendarSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(464, 320)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CancelBt)
        Me.Controls.Add(Me.OKBt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CalendarSet"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Calendar Set"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.CalendarSpaceNUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DayColWidthNUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.CalendarName_Height_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.CalendarDay_Height_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.CalendarWeek_Height_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.CalendarBarsHeight_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CalendarBar_Height_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CancelBt As System.Windows.Forms.Button
    Friend WithEvents OKBt As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StartRowCB As System.Windows.Forms.ComboBox
    Friend WithEvents StartColCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ShowAllCB As System.Windows.Forms.CheckBox
    Friend WithEvents ShownextCB As System.Windows.Forms.CheckBox
    Friend WithEvents ShowlastCB As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DayColWidthNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents CalendarSpaceNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CalendarNameTB As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Calendarname_font_CB As ExcelPlanAddin.FontPickerComboBox
    Public WithEvents Calendarname_font_Style_CB As System.Windows.Forms.ComboBox
    Public WithEvents Calendarname_font_color_CB As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents Calendarname_font_size_CB As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Calendarname_backcolor_CB As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents CalendarName_Height_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents CalendarYearMonth_backcolor_CB As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents CalendarYearMonth_font_CB As ExcelPlanAddin.FontPickerComboBox
    Public WithEvents CalendarYearMonth_font_style_CB As System.Windows.Forms.ComboBox
    Public WithEvents CalendarYearMonth_font_color_CB As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents CalendarYearMonth_font_size_CB As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CalendarWeek_Height_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Calendarweek_backcolor_CB As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents Calendarweek_font_CB As ExcelPlanAddin.FontPickerComboBox
    Public WithEvents Calendarweek_font_style_CB As System.Windows.Forms.ComboBox
    Public WithEvents Calendarweek_font_color_CB As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents Calendarweek_font_size_CB As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Calendarday_backcolor_CB As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents Calendarday_font_CB As ExcelPlanAddin.FontPickerComboBox
    Public WithEvents Calendarday_font_style_CB As System.Windows.Forms.ComboBox
    Public WithEvents Calendarday_font_color_CB As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents Calendarday_font_size_CB As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents CalendarDay_Height_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Public WithEvents CalendarBarText_font_CB As ExcelPlanAddin.FontPickerComboBox
    Public WithEvents CalendarBarText_font_style_CB As System.Windows.Forms.ComboBox
    Public WithEvents CalendarBarText_font_color_CB As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents CalendarBarText_font_size_CB As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents CalendarBar_Height_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents CalendarBarsHeight_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents CalendarBarsBackColor_CB As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Calendar_print_onepagewidth_CB As System.Windows.Forms.CheckBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Calendar_print_howcalendar_CB As System.Windows.Forms.ComboBox
End Class
