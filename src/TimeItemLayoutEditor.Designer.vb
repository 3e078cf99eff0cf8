<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimeItemLayoutEditor
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.UseTimeItemImage = New System.Windows.Forms.CheckBox()
        Me.ClearBT = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ImageLayoutCB = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.PicButton = New System.Windows.Forms.Button()
        Me.TimeItemPicture = New System.Windows.Forms.PictureBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.PercentComboBox = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PercentCheck = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.BrushKindComb = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.shadowCheck = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.FixLengthNumeric = New System.Windows.Forms.NumericUpDown()
        Me.FixLengthCheck = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.FixHightNumeric = New System.Windows.Forms.NumericUpDown()
        Me.FixHeightCheck = New System.Windows.Forms.CheckBox()
        Me.TopInsetNumeric = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BottomInsetNumeric = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DrawFloatCheck = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ExcelDrawCB = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.WZUsedColCB = New System.Windows.Forms.ComboBox()
        Me.WZContentCB = New System.Windows.Forms.ComboBox()
        Me.WZPositionCB = New System.Windows.Forms.ComboBox()
        Me.DELBT = New System.Windows.Forms.Button()
        Me.AddBT = New System.Windows.Forms.Button()
        Me.ItemsListview = New System.Windows.Forms.ListView()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.GanttFloatBarCB = New Global.ExcelPlanAddin.GanttBarComboBox()
        Me.GanttBarCB = New Global.ExcelPlanAddin.GanttBarComboBox()
        Me.HatchStyleCB = New Global.ExcelPlanAddin.HatchStyleComboBox()
        Me.shadowColorComb = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.gradientColorComb = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.frameColorComb = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.BackgroundColorComb = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.PercentColorCombo = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.TabPage4.SuspendLayout()
        CType(Me.TimeItemPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.FixLengthNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FixHightNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopInsetNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomInsetNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.SuspendLayout()
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(328, 264)
        Me.Button2.Name = ResourceStrings3.StringTable.Get(16566)
        Me.Button2.Size = New System.Drawing.Size(88, 24)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = ResourceStrings3.StringTable.Get(16584)
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(208, 264)
        Me.Button1.Name = ResourceStrings3.StringTable.Get(16592)
        Me.Button1.Size = New System.Drawing.Size(88, 24)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = ResourceStrings3.StringTable.Get(16610)
        Me.TabPage4.Controls.Add(Me.UseTimeItemImage)
        Me.TabPage4.Controls.Add(Me.ClearBT)
        Me.TabPage4.Controls.Add(Me.Label18)
        Me.TabPage4.Controls.Add(Me.ImageLayoutCB)
        Me.TabPage4.Controls.Add(Me.Label16)
        Me.TabPage4.Controls.Add(Me.PicButton)
        Me.TabPage4.Controls.Add(Me.TimeItemPicture)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = ResourceStrings3.StringTable.Get(14052)
        Me.TabPage4.Size = New System.Drawing.Size(424, 230)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = ResourceStrings3.StringTable.Get(5518)
        Me.TabPage4.UseVisualStyleBackColor = True
        Me.UseTimeItemImage.AutoSize = True
        Me.UseTimeItemImage.Location = New System.Drawing.Point(28, 172)
        Me.UseTimeItemImage.Name = ResourceStrings3.StringTable.Get(15758)
        Me.UseTimeItemImage.Size = New System.Drawing.Size(96, 16)
        Me.UseTimeItemImage.TabIndex = 11
        Me.UseTimeItemImage.Text = ResourceStrings3.StringTable.Get(15794)
        Me.UseTimeItemImage.UseVisualStyleBackColor = True
        Me.ClearBT.Location = New System.Drawing.Point(28, 71)
        Me.ClearBT.Name = ResourceStrings3.StringTable.Get(15810)
        Me.ClearBT.Size = New System.Drawing.Size(75, 23)
        Me.ClearBT.TabIndex = 5
        Me.ClearBT.Text = ResourceStrings3.StringTable.Get(11270)
        Me.ClearBT.UseVisualStyleBackColor = True
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(26, 110)
        Me.Label18.Name = ResourceStrings3.StringTable.Get(16530)
        Me.Label18.Size = New System.Drawing.Size(53, 12)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = ResourceStrings3.StringTable.Get(11300)
        Me.ImageLayoutCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ImageLayoutCB.FormattingEnabled = True
        Me.ImageLayoutCB.Items.AddRange(New Object() {ResourceStrings3.StringTable.Get(11312), ResourceStrings3.StringTable.Get(11324)})
        Me.ImageLayoutCB.Location = New System.Drawing.Point(28, 136)
        Me.ImageLayoutCB.Name = ResourceStrings3.StringTable.Get(29816)
        Me.ImageLayoutCB.Size = New System.Drawing.Size(75, 20)
        Me.ImageLayoutCB.TabIndex = 3
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Tomato
        Me.Label16.Location = New System.Drawing.Point(214, 202)
        Me.Label16.Name = ResourceStrings3.StringTable.Get(14872)
        Me.Label16.Size = New System.Drawing.Size(137, 12)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = ResourceStrings3.StringTable.Get(29846)
        Me.PicButton.Location = New System.Drawing.Point(28, 30)
        Me.PicButton.Name = ResourceStrings3.StringTable.Get(15828)
        Me.PicButton.Size = New System.Drawing.Size(75, 23)
        Me.PicButton.TabIndex = 1
        Me.PicButton.Text = ResourceStrings3.StringTable.Get(11394)
        Me.PicButton.UseVisualStyleBackColor = True
        Me.TimeItemPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TimeItemPicture.Location = New System.Drawing.Point(140, 15)
        Me.TimeItemPicture.Name = ResourceStrings3.StringTable.Get(29872)
        Me.TimeItemPicture.Size = New System.Drawing.Size(281, 173)
        Me.TimeItemPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TimeItemPicture.TabIndex = 0
        Me.TimeItemPicture.TabStop = False
        Me.TabPage5.Controls.Add(Me.PercentComboBox)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Controls.Add(Me.Label14)
        Me.TabPage5.Controls.Add(Me.PercentColorCombo)
        Me.TabPage5.Controls.Add(Me.PercentCheck)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = ResourceStrings3.StringTable.Get(15694)
        Me.TabPage5.Size = New System.Drawing.Size(424, 230)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = ResourceStrings3.StringTable.Get(4142)
        Me.TabPage5.UseVisualStyleBackColor = True
        Me.PercentComboBox.FormattingEnabled = True
        Me.PercentComboBox.Location = New System.Drawing.Point(258, 61)
        Me.PercentComboBox.Name = ResourceStrings3.StringTable.Get(29906)
        Me.PercentComboBox.Size = New System.Drawing.Size(121, 20)
        Me.PercentComboBox.TabIndex = 15
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(202, 64)
        Me.Label15.Name = ResourceStrings3.StringTable.Get(14890)
        Me.Label15.Size = New System.Drawing.Size(29, 12)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = ResourceStrings3.StringTable.Get(29940)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(17, 64)
        Me.Label14.Name = ResourceStrings3.StringTable.Get(14936)
        Me.Label14.Size = New System.Drawing.Size(29, 12)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = ResourceStrings3.StringTable.Get(11242)
        Me.PercentCheck.AutoSize = True
        Me.PercentCheck.Location = New System.Drawing.Point(19, 18)
        Me.PercentCheck.Name = ResourceStrings3.StringTable.Get(29948)
        Me.PercentCheck.Size = New System.Drawing.Size(84, 16)
        Me.PercentCheck.TabIndex = 0
        Me.PercentCheck.Text = ResourceStrings3.StringTable.Get(4142)
        Me.PercentCheck.UseVisualStyleBackColor = True
        Me.TabPage2.Controls.Add(Me.HatchStyleCB)
        Me.TabPage2.Controls.Add(Me.shadowColorComb)
        Me.TabPage2.Controls.Add(Me.gradientColorComb)
        Me.TabPage2.Controls.Add(Me.frameColorComb)
        Me.TabPage2.Controls.Add(Me.BackgroundColorComb)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.BrushKindComb)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.shadowCheck)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = ResourceStrings3.StringTable.Get(12172)
        Me.TabPage2.Size = New System.Drawing.Size(424, 230)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = ResourceStrings3.StringTable.Get(29976)
        Me.TabPage2.UseVisualStyleBackColor = True
        Me.Label17.Location = New System.Drawing.Point(216, 163)
        Me.Label17.Name = ResourceStrings3.StringTable.Get(16512)
        Me.Label17.Size = New System.Drawing.Size(72, 16)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "阵列"
        Me.BrushKindComb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BrushKindComb.Location = New System.Drawing.Point(88, 160)
        Me.BrushKindComb.Name = ResourceStrings3.StringTable.Get(29990)
        Me.BrushKindComb.Size = New System.Drawing.Size(112, 20)
        Me.BrushKindComb.TabIndex = 23
        Me.Label13.Location = New System.Drawing.Point(8, 168)
        Me.Label13.Name = ResourceStrings3.StringTable.Get(13286)
        Me.Label13.Size = New System.Drawing.Size(64, 16)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = ResourceStrings3.StringTable.Get(30020)
        Me.Label11.Location = New System.Drawing.Point(216, 128)
        Me.Label11.Name = ResourceStrings3.StringTable.Get(13350)
        Me.Label11.Size = New System.Drawing.Size(72, 16)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = ResourceStrings3.StringTable.Get(30032)
        Me.shadowCheck.Location = New System.Drawing.Point(8, 120)
        Me.shadowCheck.Name = ResourceStrings3.StringTable.Get(30042)
        Me.shadowCheck.Size = New System.Drawing.Size(184, 24)
        Me.shadowCheck.TabIndex = 17
        Me.shadowCheck.Text = ResourceStrings3.StringTable.Get(30068)
        Me.Label10.Location = New System.Drawing.Point(8, 72)
        Me.Label10.Name = ResourceStrings3.StringTable.Get(12318)
        Me.Label10.Size = New System.Drawing.Size(72, 16)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = ResourceStrings3.StringTable.Get(30080)
        Me.Label9.Location = New System.Drawing.Point(216, 24)
        Me.Label9.Name = ResourceStrings3.StringTable.Get(12362)
        Me.Label9.Size = New System.Drawing.Size(72, 16)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = ResourceStrings3.StringTable.Get(30090)
        Me.Label8.Location = New System.Drawing.Point(8, 24)
        Me.Label8.Name = ResourceStrings3.StringTable.Get(12406)
        Me.Label8.Size = New System.Drawing.Size(72, 16)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = ResourceStrings3.StringTable.Get(30100)
        Me.TabPage1.Controls.Add(Me.GanttFloatBarCB)
        Me.TabPage1.Controls.Add(Me.GanttBarCB)
        Me.TabPage1.Controls.Add(Me.NameTextBox)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.DrawFloatCheck)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = ResourceStrings3.StringTable.Get(10994)
        Me.TabPage1.Size = New System.Drawing.Size(424, 230)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = ResourceStrings3.StringTable.Get(162)
        Me.TabPage1.UseVisualStyleBackColor = True
        Me.NameTextBox.Location = New System.Drawing.Point(72, 9)
        Me.NameTextBox.Name = ResourceStrings3.StringTable.Get(30110)
        Me.NameTextBox.Size = New System.Drawing.Size(112, 21)
        Me.NameTextBox.TabIndex = 1
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.FixLengthNumeric)
        Me.GroupBox1.Controls.Add(Me.FixLengthCheck)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.FixHightNumeric)
        Me.GroupBox1.Controls.Add(Me.FixHeightCheck)
        Me.GroupBox1.Controls.Add(Me.TopInsetNumeric)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.BottomInsetNumeric)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox1.Name = ResourceStrings3.StringTable.Get(16162)
        Me.GroupBox1.Size = New System.Drawing.Size(408, 136)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = ResourceStrings3.StringTable.Get(30136)
        Me.Label7.Location = New System.Drawing.Point(184, 96)
        Me.Label7.Name = ResourceStrings3.StringTable.Get(16350)
        Me.Label7.Size = New System.Drawing.Size(48, 16)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = ResourceStrings3.StringTable.Get(30144)
        Me.FixLengthNumeric.Location = New System.Drawing.Point(248, 96)
        Me.FixLengthNumeric.Name = ResourceStrings3.StringTable.Get(30154)
        Me.FixLengthNumeric.Size = New System.Drawing.Size(112, 21)
        Me.FixLengthNumeric.TabIndex = 9
        Me.FixLengthCheck.Location = New System.Drawing.Point(8, 96)
        Me.FixLengthCheck.Name = ResourceStrings3.StringTable.Get(30190)
        Me.FixLengthCheck.Size = New System.Drawing.Size(160, 24)
        Me.FixLengthCheck.TabIndex = 8
        Me.FixLengthCheck.Text = ResourceStrings3.StringTable.Get(30222)
        Me.Label6.Location = New System.Drawing.Point(184, 60)
        Me.Label6.Name = ResourceStrings3.StringTable.Get(16398)
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = ResourceStrings3.StringTable.Get(30234)
        Me.FixHightNumeric.Location = New System.Drawing.Point(248, 56)
        Me.FixHightNumeric.Name = ResourceStrings3.StringTable.Get(30244)
        Me.FixHightNumeric.Size = New System.Drawing.Size(112, 21)
        Me.FixHightNumeric.TabIndex = 6
        Me.FixHeightCheck.Location = New System.Drawing.Point(8, 56)
        Me.FixHeightCheck.Name = ResourceStrings3.StringTable.Get(30278)
        Me.FixHeightCheck.Size = New System.Drawing.Size(160, 24)
        Me.FixHeightCheck.TabIndex = 5
        Me.FixHeightCheck.Text = ResourceStrings3.StringTable.Get(30310)
        Me.TopInsetNumeric.Location = New System.Drawing.Point(248, 24)
        Me.TopInsetNumeric.Name = ResourceStrings3.StringTable.Get(30322)
        Me.TopInsetNumeric.Size = New System.Drawing.Size(112, 21)
        Me.TopInsetNumeric.TabIndex = 4
        Me.Label5.Location = New System.Drawing.Point(184, 24)
        Me.Label5.Name = ResourceStrings3.StringTable.Get(16382)
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = ResourceStrings3.StringTable.Get(30356)
        Me.BottomInsetNumeric.Location = New System.Drawing.Point(64, 24)
        Me.BottomInsetNumeric.Name = ResourceStrings3.StringTable.Get(30366)
        Me.BottomInsetNumeric.Size = New System.Drawing.Size(112, 21)
        Me.BottomInsetNumeric.TabIndex = 2
        Me.Label4.Location = New System.Drawing.Point(8, 24)
        Me.Label4.Name = ResourceStrings3.StringTable.Get(16366)
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = ResourceStrings3.StringTable.Get(30406)
        Me.Label3.Location = New System.Drawing.Point(192, 48)
        Me.Label3.Name = ResourceStrings3.StringTable.Get(7088)
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = ResourceStrings3.StringTable.Get(30416)
        Me.DrawFloatCheck.Location = New System.Drawing.Point(8, 48)
        Me.DrawFloatCheck.Name = ResourceStrings3.StringTable.Get(30428)
        Me.DrawFloatCheck.Size = New System.Drawing.Size(176, 24)
        Me.DrawFloatCheck.TabIndex = 4
        Me.DrawFloatCheck.Text = ResourceStrings3.StringTable.Get(30460)
        Me.Label2.Location = New System.Drawing.Point(192, 16)
        Me.Label2.Name = ResourceStrings3.StringTable.Get(7056)
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = ResourceStrings3.StringTable.Get(11982)
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = ResourceStrings3.StringTable.Get(7072)
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = ResourceStrings3.StringTable.Get(11812)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = ResourceStrings3.StringTable.Get(17442)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(432, 256)
        Me.TabControl1.TabIndex = 0
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.ExcelDrawCB)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = ResourceStrings3.StringTable.Get(13122)
        Me.TabPage3.Size = New System.Drawing.Size(424, 230)
        Me.TabPage3.TabIndex = 5
        Me.TabPage3.Text = ResourceStrings3.StringTable.Get(30470)
        Me.TabPage3.UseVisualStyleBackColor = True
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Tomato
        Me.Label19.Location = New System.Drawing.Point(21, 104)
        Me.Label19.Name = ResourceStrings3.StringTable.Get(16548)
        Me.Label19.Size = New System.Drawing.Size(149, 12)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = ResourceStrings3.StringTable.Get(30484)
        Me.ExcelDrawCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ExcelDrawCB.FormattingEnabled = True
        Me.ExcelDrawCB.Location = New System.Drawing.Point(124, 51)
        Me.ExcelDrawCB.Name = ResourceStrings3.StringTable.Get(30512)
        Me.ExcelDrawCB.Size = New System.Drawing.Size(121, 20)
        Me.ExcelDrawCB.TabIndex = 1
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(21, 54)
        Me.Label12.Name = ResourceStrings3.StringTable.Get(13304)
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = ResourceStrings3.StringTable.Get(11934)
        Me.TabPage6.Controls.Add(Me.WZUsedColCB)
        Me.TabPage6.Controls.Add(Me.WZContentCB)
        Me.TabPage6.Controls.Add(Me.WZPositionCB)
        Me.TabPage6.Controls.Add(Me.DELBT)
        Me.TabPage6.Controls.Add(Me.AddBT)
        Me.TabPage6.Controls.Add(Me.ItemsListview)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = ResourceStrings3.StringTable.Get(16414)
        Me.TabPage6.Size = New System.Drawing.Size(424, 230)
        Me.TabPage6.TabIndex = 6
        Me.TabPage6.Text = ResourceStrings3.StringTable.Get(18052)
        Me.TabPage6.UseVisualStyleBackColor = True
        Me.WZUsedColCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WZUsedColCB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.WZUsedColCB.FormattingEnabled = True
        Me.WZUsedColCB.Items.AddRange(New Object() {"禁用", "启用"})
        Me.WZUsedColCB.Location = New System.Drawing.Point(231, 195)
        Me.WZUsedColCB.Name = ResourceStrings3.StringTable.Get(16834)
        Me.WZUsedColCB.Size = New System.Drawing.Size(96, 20)
        Me.WZUsedColCB.TabIndex = 15
        Me.WZUsedColCB.Visible = False
        Me.WZContentCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WZContentCB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.WZContentCB.FormattingEnabled = True
        Me.WZContentCB.Items.AddRange(New Object() {ResourceStrings3.StringTable.Get(796), ResourceStrings3.StringTable.Get(1784), ResourceStrings3.StringTable.Get(1790), ResourceStrings3.StringTable.Get(16860), ResourceStrings3.StringTable.Get(1974), ResourceStrings3.StringTable.Get(16866), ResourceStrings3.StringTable.Get(16872), ResourceStrings3.StringTable.Get(578), ResourceStrings3.StringTable.Get(16878), ResourceStrings3.StringTable.Get(1966), ResourceStrings3.StringTable.Get(16884), ResourceStrings3.StringTable.Get(16892), ResourceStrings3.StringTable.Get(16900), ResourceStrings3.StringTable.Get(16908), ResourceStrings3.StringTable.Get(16916), ResourceStrings3.StringTable.Get(16924), ResourceStrings3.StringTable.Get(16932), ResourceStrings3.StringTable.Get(16940), ResourceStrings3.StringTable.Get(16948), ResourceStrings3.StringTable.Get(16956)})
        Me.WZContentCB.Location = New System.Drawing.Point(122, 195)
        Me.WZContentCB.Name = ResourceStrings3.StringTable.Get(16964)
        Me.WZContentCB.Size = New System.Drawing.Size(103, 20)
        Me.WZContentCB.TabIndex = 14
        Me.WZContentCB.Visible = False
        Me.WZPositionCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WZPositionCB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.WZPositionCB.FormattingEnabled = True
        Me.WZPositionCB.Location = New System.Drawing.Point(47, 195)
        Me.WZPositionCB.Name = ResourceStrings3.StringTable.Get(16990)
        Me.WZPositionCB.Size = New System.Drawing.Size(69, 20)
        Me.WZPositionCB.TabIndex = 13
        Me.WZPositionCB.Visible = False
        Me.DELBT.Location = New System.Drawing.Point(342, 41)
        Me.DELBT.Name = ResourceStrings3.StringTable.Get(17018)
        Me.DELBT.Size = New System.Drawing.Size(75, 23)
        Me.DELBT.TabIndex = 12
        Me.DELBT.Text = ResourceStrings3.StringTable.Get(17032)
        Me.DELBT.UseVisualStyleBackColor = True
        Me.AddBT.Location = New System.Drawing.Point(342, 3)
        Me.AddBT.Name = ResourceStrings3.StringTable.Get(17040)
        Me.AddBT.Size = New System.Drawing.Size(75, 23)
        Me.AddBT.TabIndex = 11
        Me.AddBT.Text = ResourceStrings3.StringTable.Get(17054)
        Me.AddBT.UseVisualStyleBackColor = True
        Me.ItemsListview.Alignment = System.Windows.Forms.ListViewAlignment.Default
        Me.ItemsListview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ItemsListview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader1})
        Me.ItemsListview.FullRowSelect = True
        Me.ItemsListview.GridLines = True
        Me.ItemsListview.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ItemsListview.HideSelection = False
        Me.ItemsListview.Location = New System.Drawing.Point(-4, 2)
        Me.ItemsListview.MultiSelect = False
        Me.ItemsListview.Name = ResourceStrings3.StringTable.Get(17062)
        Me.ItemsListview.Scrollable = False
        Me.ItemsListview.Size = New System.Drawing.Size(340, 225)
        Me.ItemsListview.TabIndex = 10
        Me.ItemsListview.UseCompatibleStateImageBehavior = False
        Me.ItemsListview.View = System.Windows.Forms.View.Details
        Me.ColumnHeader6.Text = ResourceStrings3.StringTable.Get(17092)
        Me.ColumnHeader6.Width = 40
        Me.ColumnHeader7.Text = ResourceStrings3.StringTable.Get(6966)
        Me.ColumnHeader7.Width = 80
        Me.ColumnHeader8.Text = ResourceStrings3.StringTable.Get(17100)
        Me.ColumnHeader8.Width = 110
        Me.ColumnHeader1.Text = ResourceStrings3.StringTable.Get(17108)
        Me.ColumnHeader1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader1.Width = 100
        Me.GanttFloatBarCB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.GanttFloatBarCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GanttFloatBarCB.FormattingEnabled = True
        Me.GanttFloatBarCB.Location = New System.Drawing.Point(256, 42)
        Me.GanttFloatBarCB.Name = ResourceStrings3.StringTable.Get(30538)
        Me.GanttFloatBarCB.Selectedbar = ExcelPlanModule.TimeItemStyle.Square
        Me.GanttFloatBarCB.Size = New System.Drawing.Size(121, 22)
        Me.GanttFloatBarCB.TabIndex = 9
        Me.GanttBarCB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.GanttBarCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GanttBarCB.FormattingEnabled = True
        Me.GanttBarCB.Location = New System.Drawing.Point(256, 8)
        Me.GanttBarCB.Name = ResourceStrings3.StringTable.Get(30572)
        Me.GanttBarCB.Selectedbar = ExcelPlanModule.TimeItemStyle.Square
        Me.GanttBarCB.Size = New System.Drawing.Size(121, 22)
        Me.GanttBarCB.TabIndex = 8
        Me.HatchStyleCB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.HatchStyleCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HatchStyleCB.FormattingEnabled = True
        Me.HatchStyleCB.Location = New System.Drawing.Point(296, 160)
        Me.HatchStyleCB.Name = ResourceStrings3.StringTable.Get(30596)
        Me.HatchStyleCB.SelectedHatchStyle = System.Drawing.Drawing2D.HatchStyle.Horizontal
        Me.HatchStyleCB.Size = New System.Drawing.Size(113, 22)
        Me.HatchStyleCB.TabIndex = 25
        Me.shadowColorComb.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.shadowColorComb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.shadowColorComb.Location = New System.Drawing.Point(296, 120)
        Me.shadowColorComb.Name = ResourceStrings3.StringTable.Get(30624)
        Me.shadowColorComb.SelectedColor = System.Drawing.Color.Empty
        Me.shadowColorComb.Size = New System.Drawing.Size(112, 22)
        Me.shadowColorComb.TabIndex = 18
        Me.gradientColorComb.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.gradientColorComb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.gradientColorComb.Location = New System.Drawing.Point(88, 64)
        Me.gradientColorComb.Name = ResourceStrings3.StringTable.Get(30658)
        Me.gradientColorComb.SelectedColor = System.Drawing.Color.Empty
        Me.gradientColorComb.Size = New System.Drawing.Size(112, 22)
        Me.gradientColorComb.TabIndex = 15
        Me.frameColorComb.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.frameColorComb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.frameColorComb.Location = New System.Drawing.Point(296, 16)
        Me.frameColorComb.Name = ResourceStrings3.StringTable.Get(30696)
        Me.frameColorComb.SelectedColor = System.Drawing.Color.Empty
        Me.frameColorComb.Size = New System.Drawing.Size(112, 22)
        Me.frameColorComb.TabIndex = 13
        Me.BackgroundColorComb.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.BackgroundColorComb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BackgroundColorComb.Location = New System.Drawing.Point(88, 16)
        Me.BackgroundColorComb.Name = ResourceStrings3.StringTable.Get(30728)
        Me.BackgroundColorComb.SelectedColor = System.Drawing.Color.Empty
        Me.BackgroundColorComb.Size = New System.Drawing.Size(112, 22)
        Me.BackgroundColorComb.TabIndex = 11
        Me.PercentColorCombo.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.PercentColorCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PercentColorCombo.Location = New System.Drawing.Point(75, 61)
        Me.PercentColorCombo.Name = ResourceStrings3.StringTable.Get(30770)
        Me.PercentColorCombo.SelectedColor = System.Drawing.Color.Empty
        Me.PercentColorCombo.Size = New System.Drawing.Size(112, 22)
        Me.PercentColorCombo.TabIndex = 12
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(432, 302)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = ResourceStrings3.StringTable.Get(30808)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = ResourceStrings3.StringTable.Get(30852)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.TimeItemPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.FixLengthNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FixHightNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopInsetNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomInsetNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents UseTimeItemImage As System.Windows.Forms.CheckBox
    Friend WithEvents ClearBT As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ImageLayoutCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents PicButton As System.Windows.Forms.Button
    Friend WithEvents TimeItemPicture As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents PercentComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PercentColorCombo As Global.ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents PercentCheck As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents HatchStyleCB As Global.ExcelPlanAddin.HatchStyleComboBox
    Friend WithEvents shadowColorComb As Global.ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents gradientColorComb As Global.ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents frameColorComb As Global.ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents BackgroundColorComb As Global.ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents BrushKindComb As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents shadowCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GanttFloatBarCB As Global.ExcelPlanAddin.GanttBarComboBox
    Friend WithEvents GanttBarCB As Global.ExcelPlanAddin.GanttBarComboBox
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents FixLengthNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents FixLengthCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FixHightNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents FixHeightCheck As System.Windows.Forms.CheckBox
    Friend WithEvents TopInsetNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BottomInsetNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DrawFloatCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ExcelDrawCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents ItemsListview As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents DELBT As System.Windows.Forms.Button
    Friend WithEvents AddBT As System.Windows.Forms.Button
    Friend WithEvents WZPositionCB As System.Windows.Forms.ComboBox
    Friend WithEvents WZUsedColCB As System.Windows.Forms.ComboBox
    Friend WithEvents WZContentCB As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
