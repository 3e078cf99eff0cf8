<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DrawingStyle
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.OKBT = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BarBiliNUD = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GanttOutlineCB = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BarStyleComboBox = New System.Windows.Forms.ComboBox()
        Me.DrawActualBarCK = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RowHTB = New System.Windows.Forms.TextBox()
        Me.DesignHCK = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LineColorCP = New ExcelPlanAddin.ColorPickerComboBox()
        Me.LineWidthCB = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LineStyleCB = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DrawLinkCK = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.IsDrawFrontLineCK = New System.Windows.Forms.CheckBox()
        Me.DefineTodayLineCB = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.DefineTodayTimeDP = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.FrontlineColorCB = New ExcelPlanAddin.ColorPickerComboBox()
        Me.FrontlineWidthCB = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.FrontlineStyle = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        CType(Me.BarBiliNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(315, 478)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 24)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "取消"
        '
        'OKBT
        '
        Me.OKBT.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBT.Location = New System.Drawing.Point(171, 478)
        Me.OKBT.Name = "OKBT"
        Me.OKBT.Size = New System.Drawing.Size(88, 24)
        Me.OKBT.TabIndex = 7
        Me.OKBT.Text = "确定"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(168, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "甘特图比例"
        '
        'BarBiliNUD
        '
        Me.BarBiliNUD.DecimalPlaces = 1
        Me.BarBiliNUD.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.BarBiliNUD.Location = New System.Drawing.Point(262, 69)
        Me.BarBiliNUD.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BarBiliNUD.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.BarBiliNUD.Name = "BarBiliNUD"
        Me.BarBiliNUD.Size = New System.Drawing.Size(120, 21)
        Me.BarBiliNUD.TabIndex = 10
        Me.BarBiliNUD.Value = New Decimal(New Integer() {8, 0, 0, 65536})
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GanttOutlineCB)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.BarStyleComboBox)
        Me.GroupBox1.Controls.Add(Me.DrawActualBarCK)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.RowHTB)
        Me.GroupBox1.Controls.Add(Me.DesignHCK)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.BarBiliNUD)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(391, 174)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "甘特图"
        '
        'GanttOutlineCB
        '
        Me.GanttOutlineCB.AutoSize = True
        Me.GanttOutlineCB.Location = New System.Drawing.Point(15, 67)
        Me.GanttOutlineCB.Name = "GanttOutlineCB"
        Me.GanttOutlineCB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GanttOutlineCB.Size = New System.Drawing.Size(78, 16)
        Me.GanttOutlineCB.TabIndex = 34
        Me.GanttOutlineCB.Text = "任务轮廓"
        Me.GanttOutlineCB.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(176, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "条形样式"
        '
        'BarStyleComboBox
        '
        Me.BarStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BarStyleComboBox.Location = New System.Drawing.Point(261, 133)
        Me.BarStyleComboBox.Name = "BarStyleComboBox"
        Me.BarStyleComboBox.Size = New System.Drawing.Size(121, 20)
        Me.BarStyleComboBox.TabIndex = 32
        '
        'DrawActualBarCK
        '
        Me.DrawActualBarCK.AutoSize = True
        Me.DrawActualBarCK.Location = New System.Drawing.Point(15, 137)
        Me.DrawActualBarCK.Name = "DrawActualBarCK"
        Me.DrawActualBarCK.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DrawActualBarCK.Size = New System.Drawing.Size(84, 16)
        Me.DrawActualBarCK.TabIndex = 15
        Me.DrawActualBarCK.Text = "绘制实际条"
        Me.DrawActualBarCK.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(15, 103)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(367, 10)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        '
        'RowHTB
        '
        Me.RowHTB.Location = New System.Drawing.Point(262, 24)
        Me.RowHTB.Name = "RowHTB"
        Me.RowHTB.Size = New System.Drawing.Size(120, 21)
        Me.RowHTB.TabIndex = 13
        '
        'DesignHCK
        '
        Me.DesignHCK.AutoSize = True
        Me.DesignHCK.Location = New System.Drawing.Point(15, 20)
        Me.DesignHCK.Name = "DesignHCK"
        Me.DesignHCK.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DesignHCK.Size = New System.Drawing.Size(78, 16)
        Me.DesignHCK.TabIndex = 12
        Me.DesignHCK.Text = "指定行高"
        Me.DesignHCK.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(206, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "行高"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LineColorCP)
        Me.GroupBox2.Controls.Add(Me.LineWidthCB)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.LineStyleCB)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.DrawLinkCK)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 192)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(391, 112)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "链接线"
        '
        'LineColorCP
        '
        Me.LineColorCP.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.LineColorCP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LineColorCP.FormattingEnabled = True
        Me.LineColorCP.Location = New System.Drawing.Point(261, 75)
        Me.LineColorCP.Name = "LineColorCP"
        Me.LineColorCP.SelectedColor = System.Drawing.Color.Empty
        Me.LineColorCP.Size = New System.Drawing.Size(121, 22)
        Me.LineColorCP.TabIndex = 19
        '
        'LineWidthCB
        '
        Me.LineWidthCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LineWidthCB.FormattingEnabled = True
        Me.LineWidthCB.Items.AddRange(New Object() {"0", "0.25", "0.5", "0.75", "1", "1.5", "2.25", "3", "4.5", "6", "8", "12", "18", "24", "36"})
        Me.LineWidthCB.Location = New System.Drawing.Point(71, 72)
        Me.LineWidthCB.Name = "LineWidthCB"
        Me.LineWidthCB.Size = New System.Drawing.Size(97, 20)
        Me.LineWidthCB.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(194, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "颜色"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "粗细"
        '
        'LineStyleCB
        '
        Me.LineStyleCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LineStyleCB.FormattingEnabled = True
        Me.LineStyleCB.Items.AddRange(New Object() {"实线", "虚线", "点线"})
        Me.LineStyleCB.Location = New System.Drawing.Point(261, 30)
        Me.LineStyleCB.Name = "LineStyleCB"
        Me.LineStyleCB.Size = New System.Drawing.Size(121, 20)
        Me.LineStyleCB.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(194, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "样式"
        '
        'DrawLinkCK
        '
        Me.DrawLinkCK.AutoSize = True
        Me.DrawLinkCK.Location = New System.Drawing.Point(15, 32)
        Me.DrawLinkCK.Name = "DrawLinkCK"
        Me.DrawLinkCK.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DrawLinkCK.Size = New System.Drawing.Size(84, 16)
        Me.DrawLinkCK.TabIndex = 13
        Me.DrawLinkCK.Text = "是否绘制"
        Me.DrawLinkCK.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.FrontlineColorCB)
        Me.GroupBox4.Controls.Add(Me.FrontlineWidthCB)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.FrontlineStyle)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.GroupBox5)
        Me.GroupBox4.Controls.Add(Me.DefineTodayTimeDP)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.DefineTodayLineCB)
        Me.GroupBox4.Controls.Add(Me.IsDrawFrontLineCK)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 321)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(391, 151)
        Me.GroupBox4.TabIndex = 13
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "前置线"
        '
        'IsDrawFrontLineCK
        '
        Me.IsDrawFrontLineCK.AutoSize = True
        Me.IsDrawFrontLineCK.Location = New System.Drawing.Point(15, 29)
        Me.IsDrawFrontLineCK.Name = "IsDrawFrontLineCK"
        Me.IsDrawFrontLineCK.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.IsDrawFrontLineCK.Size = New System.Drawing.Size(84, 16)
        Me.IsDrawFrontLineCK.TabIndex = 14
        Me.IsDrawFrontLineCK.Text = "是否绘制"
        Me.IsDrawFrontLineCK.UseVisualStyleBackColor = True
        '
        'DefineTodayLineCB
        '
        Me.DefineTodayLineCB.AutoSize = True
        Me.DefineTodayLineCB.Location = New System.Drawing.Point(15, 124)
        Me.DefineTodayLineCB.Name = "DefineTodayLineCB"
        Me.DefineTodayLineCB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DefineTodayLineCB.Size = New System.Drawing.Size(72, 16)
        Me.DefineTodayLineCB.TabIndex = 15
        Me.DefineTodayLineCB.Text = "今天线"
        Me.DefineTodayLineCB.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(194, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "前置时间"
        '
        'DefineTodayTimeDP
        '
        Me.DefineTodayTimeDP.Location = New System.Drawing.Point(262, 122)
        Me.DefineTodayTimeDP.Name = "DefineTodayTimeDP"
        Me.DefineTodayTimeDP.Size = New System.Drawing.Size(120, 21)
        Me.DefineTodayTimeDP.TabIndex = 17
        '
        'GroupBox5
        '
        Me.GroupBox5.Location = New System.Drawing.Point(6, 102)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(374, 10)
        Me.GroupBox5.TabIndex = 18
        Me.GroupBox5.TabStop = False
        '
        'FrontlineColorCB
        '
        Me.FrontlineColorCB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.FrontlineColorCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FrontlineColorCB.FormattingEnabled = True
        Me.FrontlineColorCB.Location = New System.Drawing.Point(261, 74)
        Me.FrontlineColorCB.Name = "FrontlineColorCB"
        Me.FrontlineColorCB.SelectedColor = System.Drawing.Color.Empty
        Me.FrontlineColorCB.Size = New System.Drawing.Size(121, 22)
        Me.FrontlineColorCB.TabIndex = 25
        '
        'FrontlineWidthCB
        '
        Me.FrontlineWidthCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FrontlineWidthCB.FormattingEnabled = True
        Me.FrontlineWidthCB.Items.AddRange(New Object() {"0", "0.25", "0.5", "0.75", "1", "1.5", "2.25", "3", "4.5", "6", "8", "12", "18", "24", "36"})
        Me.FrontlineWidthCB.Location = New System.Drawing.Point(71, 71)
        Me.FrontlineWidthCB.Name = "FrontlineWidthCB"
        Me.FrontlineWidthCB.Size = New System.Drawing.Size(97, 20)
        Me.FrontlineWidthCB.TabIndex = 24
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(194, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "颜色"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(13, 74)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 12)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "粗细"
        '
        'FrontlineStyle
        '
        Me.FrontlineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FrontlineStyle.FormattingEnabled = True
        Me.FrontlineStyle.Items.AddRange(New Object() {"实线", "虚线", "点线"})
        Me.FrontlineStyle.Location = New System.Drawing.Point(261, 29)
        Me.FrontlineStyle.Name = "FrontlineStyle"
        Me.FrontlineStyle.Size = New System.Drawing.Size(121, 20)
        Me.FrontlineStyle.TabIndex = 21
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(194, 29)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 12)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "样式"
        '
        'DrawingStyle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(415, 514)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.OKBT)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DrawingStyle"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "图形样式"
        CType(Me.BarBiliNUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents OKBT As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BarBiliNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DesignHCK As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RowHTB As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DrawLinkCK As System.Windows.Forms.CheckBox
    Friend WithEvents LineStyleCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LineWidthCB As System.Windows.Forms.ComboBox
    Friend WithEvents LineColorCP As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents DrawActualBarCK As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BarStyleComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GanttOutlineCB As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents DefineTodayLineCB As System.Windows.Forms.CheckBox
    Friend WithEvents IsDrawFrontLineCK As System.Windows.Forms.CheckBox
    Friend WithEvents DefineTodayTimeDP As System.Windows.Forms.DateTimePicker
    Friend WithEvents FrontlineColorCB As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents FrontlineWidthCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents FrontlineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
End Class
