<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RtfFileOut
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SheetTimeCB = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TimeUnitCB = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EndTimeDTP = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StartTimeDTP = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RowHeightNU = New System.Windows.Forms.NumericUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.BarBiliCB = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SplitLineCheckBox = New System.Windows.Forms.CheckBox()
        Me.ColWidthNU = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CancelBT = New System.Windows.Forms.Button()
        Me.OutBT = New System.Windows.Forms.Button()
        Me.FileNameButton = New System.Windows.Forms.Button()
        Me.FileNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PaperOrientation = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PageCB = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.BJUDRIGHT = New System.Windows.Forms.NumericUpDown()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.BJUDLEFT = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.BJUDDOWN = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.BJUDUP = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.RowHeightNU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ColWidthNU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.BJUDRIGHT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BJUDLEFT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BJUDDOWN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BJUDUP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SheetTimeCB)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TimeUnitCB)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.EndTimeDTP)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.StartTimeDTP)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(447, 89)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "时间范围"
        '
        'SheetTimeCB
        '
        Me.SheetTimeCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SheetTimeCB.FormattingEnabled = True
        Me.SheetTimeCB.Items.AddRange(New Object() {"天", "小时", "分钟", "秒钟"})
        Me.SheetTimeCB.Location = New System.Drawing.Point(315, 62)
        Me.SheetTimeCB.Name = "SheetTimeCB"
        Me.SheetTimeCB.Size = New System.Drawing.Size(110, 20)
        Me.SheetTimeCB.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(245, 65)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "工作表间隔"
        '
        'TimeUnitCB
        '
        Me.TimeUnitCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TimeUnitCB.FormattingEnabled = True
        Me.TimeUnitCB.Items.AddRange(New Object() {"分钟", "天", "小时", "月", "季度", "年", "半年", "百分之一", "千分之一", "万分之一", "十万分之一"})
        Me.TimeUnitCB.Location = New System.Drawing.Point(75, 62)
        Me.TimeUnitCB.Name = "TimeUnitCB"
        Me.TimeUnitCB.Size = New System.Drawing.Size(110, 20)
        Me.TimeUnitCB.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "背景刻度"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(245, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "结束时间"
        '
        'EndTimeDTP
        '
        Me.EndTimeDTP.Location = New System.Drawing.Point(315, 20)
        Me.EndTimeDTP.Name = "EndTimeDTP"
        Me.EndTimeDTP.Size = New System.Drawing.Size(110, 21)
        Me.EndTimeDTP.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "开始时间"
        '
        'StartTimeDTP
        '
        Me.StartTimeDTP.Location = New System.Drawing.Point(75, 20)
        Me.StartTimeDTP.Name = "StartTimeDTP"
        Me.StartTimeDTP.Size = New System.Drawing.Size(110, 21)
        Me.StartTimeDTP.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RowHeightNU)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.BarBiliCB)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.SplitLineCheckBox)
        Me.GroupBox3.Controls.Add(Me.ColWidthNU)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 117)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(163, 135)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "画图设置"
        '
        'RowHeightNU
        '
        Me.RowHeightNU.Location = New System.Drawing.Point(92, 49)
        Me.RowHeightNU.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.RowHeightNU.Name = "RowHeightNU"
        Me.RowHeightNU.Size = New System.Drawing.Size(67, 21)
        Me.RowHeightNU.TabIndex = 9
        Me.RowHeightNU.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(9, 58)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(29, 12)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "行高"
        '
        'BarBiliCB
        '
        Me.BarBiliCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BarBiliCB.FormattingEnabled = True
        Me.BarBiliCB.Items.AddRange(New Object() {"0.3", "0.4", "0.5", "0.6", "0.7"})
        Me.BarBiliCB.Location = New System.Drawing.Point(90, 109)
        Me.BarBiliCB.Name = "BarBiliCB"
        Me.BarBiliCB.Size = New System.Drawing.Size(67, 20)
        Me.BarBiliCB.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 112)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 12)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "任务条高宽比"
        '
        'SplitLineCheckBox
        '
        Me.SplitLineCheckBox.AutoSize = True
        Me.SplitLineCheckBox.Location = New System.Drawing.Point(90, 80)
        Me.SplitLineCheckBox.Name = "SplitLineCheckBox"
        Me.SplitLineCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.SplitLineCheckBox.TabIndex = 5
        Me.SplitLineCheckBox.UseVisualStyleBackColor = True
        '
        'ColWidthNU
        '
        Me.ColWidthNU.Location = New System.Drawing.Point(92, 17)
        Me.ColWidthNU.Minimum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.ColWidthNU.Name = "ColWidthNU"
        Me.ColWidthNU.Size = New System.Drawing.Size(67, 21)
        Me.ColWidthNU.TabIndex = 4
        Me.ColWidthNU.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "列款像素"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "选择分隔线"
        '
        'CancelBT
        '
        Me.CancelBT.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBT.Location = New System.Drawing.Point(384, 307)
        Me.CancelBT.Name = "CancelBT"
        Me.CancelBT.Size = New System.Drawing.Size(75, 23)
        Me.CancelBT.TabIndex = 23
        Me.CancelBT.Text = "取消"
        '
        'OutBT
        '
        Me.OutBT.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OutBT.Location = New System.Drawing.Point(284, 307)
        Me.OutBT.Name = "OutBT"
        Me.OutBT.Size = New System.Drawing.Size(75, 23)
        Me.OutBT.TabIndex = 22
        Me.OutBT.Text = "输出"
        '
        'FileNameButton
        '
        Me.FileNameButton.Location = New System.Drawing.Point(404, 268)
        Me.FileNameButton.Name = "FileNameButton"
        Me.FileNameButton.Size = New System.Drawing.Size(55, 23)
        Me.FileNameButton.TabIndex = 27
        Me.FileNameButton.Text = "...."
        Me.FileNameButton.UseVisualStyleBackColor = True
        '
        'FileNameTextBox
        '
        Me.FileNameTextBox.BackColor = System.Drawing.Color.White
        Me.FileNameTextBox.Enabled = False
        Me.FileNameTextBox.ForeColor = System.Drawing.Color.Black
        Me.FileNameTextBox.Location = New System.Drawing.Point(69, 268)
        Me.FileNameTextBox.Name = "FileNameTextBox"
        Me.FileNameTextBox.Size = New System.Drawing.Size(326, 21)
        Me.FileNameTextBox.TabIndex = 26
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 271)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "文件路径"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.PaperOrientation)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.PageCB)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Location = New System.Drawing.Point(202, 117)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(112, 135)
        Me.GroupBox5.TabIndex = 28
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "纸张属性"
        '
        'PaperOrientation
        '
        Me.PaperOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PaperOrientation.FormattingEnabled = True
        Me.PaperOrientation.Items.AddRange(New Object() {"横向", "竖向"})
        Me.PaperOrientation.Location = New System.Drawing.Point(39, 86)
        Me.PaperOrientation.Name = "PaperOrientation"
        Me.PaperOrientation.Size = New System.Drawing.Size(67, 20)
        Me.PaperOrientation.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(4, 91)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 12)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "方向"
        '
        'PageCB
        '
        Me.PageCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PageCB.FormattingEnabled = True
        Me.PageCB.Items.AddRange(New Object() {"Letter 8.5  11", "A3 297  420", "A4 210  297"})
        Me.PageCB.Location = New System.Drawing.Point(41, 17)
        Me.PageCB.Name = "PageCB"
        Me.PageCB.Size = New System.Drawing.Size(67, 20)
        Me.PageCB.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 12)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "型号"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.BJUDRIGHT)
        Me.GroupBox6.Controls.Add(Me.Label14)
        Me.GroupBox6.Controls.Add(Me.BJUDLEFT)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.BJUDDOWN)
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Controls.Add(Me.BJUDUP)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Location = New System.Drawing.Point(343, 117)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(116, 135)
        Me.GroupBox6.TabIndex = 29
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "页边距"
        '
        'BJUDRIGHT
        '
        Me.BJUDRIGHT.Location = New System.Drawing.Point(38, 103)
        Me.BJUDRIGHT.Name = "BJUDRIGHT"
        Me.BJUDRIGHT.Size = New System.Drawing.Size(56, 21)
        Me.BJUDRIGHT.TabIndex = 16
        Me.BJUDRIGHT.Value = New Decimal(New Integer() {72, 0, 0, 0})
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 105)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(17, 12)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "右"
        '
        'BJUDLEFT
        '
        Me.BJUDLEFT.Location = New System.Drawing.Point(38, 76)
        Me.BJUDLEFT.Name = "BJUDLEFT"
        Me.BJUDLEFT.Size = New System.Drawing.Size(56, 21)
        Me.BJUDLEFT.TabIndex = 14
        Me.BJUDLEFT.Value = New Decimal(New Integer() {72, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(17, 12)
        Me.Label13.TabIndex = 13
        Me.Label13.Text = "左"
        '
        'BJUDDOWN
        '
        Me.BJUDDOWN.Location = New System.Drawing.Point(38, 49)
        Me.BJUDDOWN.Name = "BJUDDOWN"
        Me.BJUDDOWN.Size = New System.Drawing.Size(56, 21)
        Me.BJUDDOWN.TabIndex = 12
        Me.BJUDDOWN.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 51)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 12)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "下"
        '
        'BJUDUP
        '
        Me.BJUDUP.Location = New System.Drawing.Point(38, 20)
        Me.BJUDUP.Name = "BJUDUP"
        Me.BJUDUP.Size = New System.Drawing.Size(56, 21)
        Me.BJUDUP.TabIndex = 10
        Me.BJUDUP.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 12)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "上"
        '
        'RtfFileOut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(471, 342)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.FileNameButton)
        Me.Controls.Add(Me.FileNameTextBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CancelBT)
        Me.Controls.Add(Me.OutBT)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RtfFileOut"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "输出RTF矢量纸"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.RowHeightNU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ColWidthNU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.BJUDRIGHT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BJUDLEFT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BJUDDOWN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BJUDUP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EndTimeDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StartTimeDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ColWidthNU As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CancelBT As System.Windows.Forms.Button
    Friend WithEvents OutBT As System.Windows.Forms.Button
    Friend WithEvents FileNameButton As System.Windows.Forms.Button
    Friend WithEvents FileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TimeUnitCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SheetTimeCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SplitLineCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents BarBiliCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents PageCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PaperOrientation As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents BJUDDOWN As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents BJUDUP As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents BJUDRIGHT As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents BJUDLEFT As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents RowHeightNU As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label15 As System.Windows.Forms.Label
End Class
