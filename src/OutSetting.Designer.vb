<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutSetting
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.WordColCB15 = New System.Windows.Forms.CheckBox()
        Me.WordColCB14 = New System.Windows.Forms.CheckBox()
        Me.WordColCB13 = New System.Windows.Forms.CheckBox()
        Me.WordColCB12 = New System.Windows.Forms.CheckBox()
        Me.WordColCB11 = New System.Windows.Forms.CheckBox()
        Me.WordColCB10 = New System.Windows.Forms.CheckBox()
        Me.WordColCB9 = New System.Windows.Forms.CheckBox()
        Me.WordColCB8 = New System.Windows.Forms.CheckBox()
        Me.WordColCB7 = New System.Windows.Forms.CheckBox()
        Me.WordColCB6 = New System.Windows.Forms.CheckBox()
        Me.WordColCB5 = New System.Windows.Forms.CheckBox()
        Me.WordColCB4 = New System.Windows.Forms.CheckBox()
        Me.WordColCB3 = New System.Windows.Forms.CheckBox()
        Me.WordColCB2 = New System.Windows.Forms.CheckBox()
        Me.WordColCB1 = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CADColCB15 = New System.Windows.Forms.CheckBox()
        Me.CADColCB14 = New System.Windows.Forms.CheckBox()
        Me.CADColCB13 = New System.Windows.Forms.CheckBox()
        Me.CADColCB12 = New System.Windows.Forms.CheckBox()
        Me.CADColCB11 = New System.Windows.Forms.CheckBox()
        Me.CADColCB10 = New System.Windows.Forms.CheckBox()
        Me.CADColCB9 = New System.Windows.Forms.CheckBox()
        Me.CADColCB8 = New System.Windows.Forms.CheckBox()
        Me.CADColCB7 = New System.Windows.Forms.CheckBox()
        Me.CADColCB6 = New System.Windows.Forms.CheckBox()
        Me.CADColCB5 = New System.Windows.Forms.CheckBox()
        Me.CADColCB4 = New System.Windows.Forms.CheckBox()
        Me.CADColCB3 = New System.Windows.Forms.CheckBox()
        Me.CADColCB2 = New System.Windows.Forms.CheckBox()
        Me.CADColCB1 = New System.Windows.Forms.CheckBox()
        Me.CancelBt = New System.Windows.Forms.Button()
        Me.OKBt = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(2, -1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(315, 215)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(307, 189)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Word导出列"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.WordColCB15)
        Me.GroupBox1.Controls.Add(Me.WordColCB14)
        Me.GroupBox1.Controls.Add(Me.WordColCB13)
        Me.GroupBox1.Controls.Add(Me.WordColCB12)
        Me.GroupBox1.Controls.Add(Me.WordColCB11)
        Me.GroupBox1.Controls.Add(Me.WordColCB10)
        Me.GroupBox1.Controls.Add(Me.WordColCB9)
        Me.GroupBox1.Controls.Add(Me.WordColCB8)
        Me.GroupBox1.Controls.Add(Me.WordColCB7)
        Me.GroupBox1.Controls.Add(Me.WordColCB6)
        Me.GroupBox1.Controls.Add(Me.WordColCB5)
        Me.GroupBox1.Controls.Add(Me.WordColCB4)
        Me.GroupBox1.Controls.Add(Me.WordColCB3)
        Me.GroupBox1.Controls.Add(Me.WordColCB2)
        Me.GroupBox1.Controls.Add(Me.WordColCB1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(298, 177)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "导出列"
        '
        'WordColCB15
        '
        Me.WordColCB15.AutoSize = True
        Me.WordColCB15.Location = New System.Drawing.Point(235, 96)
        Me.WordColCB15.Name = "WordColCB15"
        Me.WordColCB15.Size = New System.Drawing.Size(36, 16)
        Me.WordColCB15.TabIndex = 14
        Me.WordColCB15.Text = "15"
        Me.WordColCB15.UseVisualStyleBackColor = True
        '
        'WordColCB14
        '
        Me.WordColCB14.AutoSize = True
        Me.WordColCB14.Location = New System.Drawing.Point(178, 96)
        Me.WordColCB14.Name = "WordColCB14"
        Me.WordColCB14.Size = New System.Drawing.Size(36, 16)
        Me.WordColCB14.TabIndex = 13
        Me.WordColCB14.Text = "14"
        Me.WordColCB14.UseVisualStyleBackColor = True
        '
        'WordColCB13
        '
        Me.WordColCB13.AutoSize = True
        Me.WordColCB13.Location = New System.Drawing.Point(123, 96)
        Me.WordColCB13.Name = "WordColCB13"
        Me.WordColCB13.Size = New System.Drawing.Size(36, 16)
        Me.WordColCB13.TabIndex = 12
        Me.WordColCB13.Text = "13"
        Me.WordColCB13.UseVisualStyleBackColor = True
        '
        'WordColCB12
        '
        Me.WordColCB12.AutoSize = True
        Me.WordColCB12.Location = New System.Drawing.Point(66, 96)
        Me.WordColCB12.Name = "WordColCB12"
        Me.WordColCB12.Size = New System.Drawing.Size(36, 16)
        Me.WordColCB12.TabIndex = 11
        Me.WordColCB12.Text = "12"
        Me.WordColCB12.UseVisualStyleBackColor = True
        '
        'WordColCB11
        '
        Me.WordColCB11.AutoSize = True
        Me.WordColCB11.Location = New System.Drawing.Point(6, 96)
        Me.WordColCB11.Name = "WordColCB11"
        Me.WordColCB11.Size = New System.Drawing.Size(36, 16)
        Me.WordColCB11.TabIndex = 10
        Me.WordColCB11.Text = "11"
        Me.WordColCB11.UseVisualStyleBackColor = True
        '
        'WordColCB10
        '
        Me.WordColCB10.AutoSize = True
        Me.WordColCB10.Location = New System.Drawing.Point(235, 57)
        Me.WordColCB10.Name = "WordColCB10"
        Me.WordColCB10.Size = New System.Drawing.Size(36, 16)
        Me.WordColCB10.TabIndex = 9
        Me.WordColCB10.Text = "10"
        Me.WordColCB10.UseVisualStyleBackColor = True
        '
        'WordColCB9
        '
        Me.WordColCB9.AutoSize = True
        Me.WordColCB9.Location = New System.Drawing.Point(178, 57)
        Me.WordColCB9.Name = "WordColCB9"
        Me.WordColCB9.Size = New System.Drawing.Size(30, 16)
        Me.WordColCB9.TabIndex = 8
        Me.WordColCB9.Text = "9"
        Me.WordColCB9.UseVisualStyleBackColor = True
        '
        'WordColCB8
        '
        Me.WordColCB8.AutoSize = True
        Me.WordColCB8.Location = New System.Drawing.Point(123, 57)
        Me.WordColCB8.Name = "WordColCB8"
        Me.WordColCB8.Size = New System.Drawing.Size(30, 16)
        Me.WordColCB8.TabIndex = 7
        Me.WordColCB8.Text = "8"
        Me.WordColCB8.UseVisualStyleBackColor = True
        '
        'WordColCB7
        '
        Me.WordColCB7.AutoSize = True
        Me.WordColCB7.Location = New System.Drawing.Point(66, 57)
        Me.WordColCB7.Name = "WordColCB7"
        Me.WordColCB7.Size = New System.Drawing.Size(30, 16)
        Me.WordColCB7.TabIndex = 6
        Me.WordColCB7.Text = "7"
        Me.WordColCB7.UseVisualStyleBackColor = True
        '
        'WordColCB6
        '
        Me.WordColCB6.AutoSize = True
        Me.WordColCB6.Location = New System.Drawing.Point(6, 57)
        Me.WordColCB6.Name = "WordColCB6"
        Me.WordColCB6.Size = New System.Drawing.Size(30, 16)
        Me.WordColCB6.TabIndex = 5
        Me.WordColCB6.Text = "6"
        Me.WordColCB6.UseVisualStyleBackColor = True
        '
        'WordColCB5
        '
        Me.WordColCB5.AutoSize = True
        Me.WordColCB5.Location = New System.Drawing.Point(235, 20)
        Me.WordColCB5.Name = "WordColCB5"
        Me.WordColCB5.Size = New System.Drawing.Size(30, 16)
        Me.WordColCB5.TabIndex = 4
        Me.WordColCB5.Text = "5"
        Me.WordColCB5.UseVisualStyleBackColor = True
        '
        'WordColCB4
        '
        Me.WordColCB4.AutoSize = True
        Me.WordColCB4.Location = New System.Drawing.Point(178, 20)
        Me.WordColCB4.Name = "WordColCB4"
        Me.WordColCB4.Size = New System.Drawing.Size(30, 16)
        Me.WordColCB4.TabIndex = 3
        Me.WordColCB4.Text = "4"
        Me.WordColCB4.UseVisualStyleBackColor = True
        '
        'WordColCB3
        '
        Me.WordColCB3.AutoSize = True
        Me.WordColCB3.Location = New System.Drawing.Point(123, 20)
        Me.WordColCB3.Name = "WordColCB3"
        Me.WordColCB3.Size = New System.Drawing.Size(30, 16)
        Me.WordColCB3.TabIndex = 2
        Me.WordColCB3.Text = "3"
        Me.WordColCB3.UseVisualStyleBackColor = True
        '
        'WordColCB2
        '
        Me.WordColCB2.AutoSize = True
        Me.WordColCB2.Location = New System.Drawing.Point(66, 20)
        Me.WordColCB2.Name = "WordColCB2"
        Me.WordColCB2.Size = New System.Drawing.Size(30, 16)
        Me.WordColCB2.TabIndex = 1
        Me.WordColCB2.Text = "2"
        Me.WordColCB2.UseVisualStyleBackColor = True
        '
        'WordColCB1
        '
        Me.WordColCB1.AutoSize = True
        Me.WordColCB1.Location = New System.Drawing.Point(6, 20)
        Me.WordColCB1.Name = "WordColCB1"
        Me.WordColCB1.Size = New System.Drawing.Size(30, 16)
        Me.WordColCB1.TabIndex = 0
        Me.WordColCB1.Text = "1"
        Me.WordColCB1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(307, 189)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "CAD导出列"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CADColCB15)
        Me.GroupBox2.Controls.Add(Me.CADColCB14)
        Me.GroupBox2.Controls.Add(Me.CADColCB13)
        Me.GroupBox2.Controls.Add(Me.CADColCB12)
        Me.GroupBox2.Controls.Add(Me.CADColCB11)
        Me.GroupBox2.Controls.Add(Me.CADColCB10)
        Me.GroupBox2.Controls.Add(Me.CADColCB9)
        Me.GroupBox2.Controls.Add(Me.CADColCB8)
        Me.GroupBox2.Controls.Add(Me.CADColCB7)
        Me.GroupBox2.Controls.Add(Me.CADColCB6)
        Me.GroupBox2.Controls.Add(Me.CADColCB5)
        Me.GroupBox2.Controls.Add(Me.CADColCB4)
        Me.GroupBox2.Controls.Add(Me.CADColCB3)
        Me.GroupBox2.Controls.Add(Me.CADColCB2)
        Me.GroupBox2.Controls.Add(Me.CADColCB1)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(298, 177)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "导出列"
        '
        'CADColCB15
        '
        Me.CADColCB15.AutoSize = True
        Me.CADColCB15.Location = New System.Drawing.Point(235, 96)
        Me.CADColCB15.Name = "CADColCB15"
        Me.CADColCB15.Size = New System.Drawing.Size(36, 16)
        Me.CADColCB15.TabIndex = 14
        Me.CADColCB15.Text = "15"
        Me.CADColCB15.UseVisualStyleBackColor = True
        '
        'CADColCB14
        '
        Me.CADColCB14.AutoSize = True
        Me.CADColCB14.Location = New System.Drawing.Point(178, 96)
        Me.CADColCB14.Name = "CADColCB14"
        Me.CADColCB14.Size = New System.Drawing.Size(36, 16)
        Me.CADColCB14.TabIndex = 13
        Me.CADColCB14.Text = "14"
        Me.CADColCB14.UseVisualStyleBackColor = True
        '
        'CADColCB13
        '
        Me.CADColCB13.AutoSize = True
        Me.CADColCB13.Location = New System.Drawing.Point(123, 96)
        Me.CADColCB13.Name = "CADColCB13"
        Me.CADColCB13.Size = New System.Drawing.Size(36, 16)
        Me.CADColCB13.TabIndex = 12
        Me.CADColCB13.Text = "13"
        Me.CADColCB13.UseVisualStyleBackColor = True
        '
        'CADColCB12
        '
        Me.CADColCB12.AutoSize = True
        Me.CADColCB12.Location = New System.Drawing.Point(66, 96)
        Me.CADColCB12.Name = "CADColCB12"
        Me.CADColCB12.Size = New System.Drawing.Size(36, 16)
        Me.CADColCB12.TabIndex = 11
        Me.CADColCB12.Text = "12"
        Me.CADColCB12.UseVisualStyleBackColor = True
        '
        'CADColCB11
        '
        Me.CADColCB11.AutoSize = True
        Me.CADColCB11.Location = New System.Drawing.Point(6, 96)
        Me.CADColCB11.Name = "CADColCB11"
        Me.CADColCB11.Size = New System.Drawing.Size(36, 16)
        Me.CADColCB11.TabIndex = 10
        Me.CADColCB11.Text = "11"
        Me.CADColCB11.UseVisualStyleBackColor = True
        '
        'CADColCB10
        '
        Me.CADColCB10.AutoSize = True
        Me.CADColCB10.Location = New System.Drawing.Point(235, 57)
        Me.CADColCB10.Name = "CADColCB10"
        Me.CADColCB10.Size = New System.Drawing.Size(36, 16)
        Me.CADColCB10.TabIndex = 9
        Me.CADColCB10.Text = "10"
        Me.CADColCB10.UseVisualStyleBackColor = True
        '
        'CADColCB9
        '
        Me.CADColCB9.AutoSize = True
        Me.CADColCB9.Location = New System.Drawing.Point(178, 57)
        Me.CADColCB9.Name = "CADColCB9"
        Me.CADColCB9.Size = New System.Drawing.Size(30, 16)
        Me.CADColCB9.TabIndex = 8
        Me.CADColCB9.Text = "9"
        Me.CADColCB9.UseVisualStyleBackColor = True
        '
        'CADColCB8
        '
        Me.CADColCB8.AutoSize = True
        Me.CADColCB8.Location = New System.Drawing.Point(123, 57)
        Me.CADColCB8.Name = "CADColCB8"
        Me.CADColCB8.Size = New System.Drawing.Size(30, 16)
        Me.CADColCB8.TabIndex = 7
        Me.CADColCB8.Text = "8"
        Me.CADColCB8.UseVisualStyleBackColor = True
        '
        'CADColCB7
        '
        Me.CADColCB7.AutoSize = True
        Me.CADColCB7.Location = New System.Drawing.Point(66, 57)
        Me.CADColCB7.Name = "CADColCB7"
        Me.CADColCB7.Size = New System.Drawing.Size(30, 16)
        Me.CADColCB7.TabIndex = 6
        Me.CADColCB7.Text = "7"
        Me.CADColCB7.UseVisualStyleBackColor = True
        '
        'CADColCB6
        '
        Me.CADColCB6.AutoSize = True
        Me.CADColCB6.Location = New System.Drawing.Point(6, 57)
        Me.CADColCB6.Name = "CADColCB6"
        Me.CADColCB6.Size = New System.Drawing.Size(30, 16)
        Me.CADColCB6.TabIndex = 5
        Me.CADColCB6.Text = "6"
        Me.CADColCB6.UseVisualStyleBackColor = True
        '
        'CADColCB5
        '
        Me.CADColCB5.AutoSize = True
        Me.CADColCB5.Location = New System.Drawing.Point(235, 20)
        Me.CADColCB5.Name = "CADColCB5"
        Me.CADColCB5.Size = New System.Drawing.Size(30, 16)
        Me.CADColCB5.TabIndex = 4
        Me.CADColCB5.Text = "5"
        Me.CADColCB5.UseVisualStyleBackColor = True
        '
        'CADColCB4
        '
        Me.CADColCB4.AutoSize = True
        Me.CADColCB4.Location = New System.Drawing.Point(178, 20)
        Me.CADColCB4.Name = "CADColCB4"
        Me.CADColCB4.Size = New System.Drawing.Size(30, 16)
        Me.CADColCB4.TabIndex = 3
        Me.CADColCB4.Text = "4"
        Me.CADColCB4.UseVisualStyleBackColor = True
        '
        'CADColCB3
        '
        Me.CADColCB3.AutoSize = True
        Me.CADColCB3.Location = New System.Drawing.Point(123, 20)
        Me.CADColCB3.Name = "CADColCB3"
        Me.CADColCB3.Size = New System.Drawing.Size(30, 16)
        Me.CADColCB3.TabIndex = 2
        Me.CADColCB3.Text = "3"
        Me.CADColCB3.UseVisualStyleBackColor = True
        '
        'CADColCB2
        '
        Me.CADColCB2.AutoSize = True
        Me.CADColCB2.Location = New System.Drawing.Point(66, 20)
        Me.CADColCB2.Name = "CADColCB2"
        Me.CADColCB2.Size = New System.Drawing.Size(30, 16)
        Me.CADColCB2.TabIndex = 1
        Me.CADColCB2.Text = "2"
        Me.CADColCB2.UseVisualStyleBackColor = True
        '
        'CADColCB1
        '
        Me.CADColCB1.AutoSize = True
        Me.CADColCB1.Location = New System.Drawing.Point(6, 20)
        Me.CADColCB1.Name = "CADColCB1"
        Me.CADColCB1.Size = New System.Drawing.Size(30, 16)
        Me.CADColCB1.TabIndex = 0
        Me.CADColCB1.Text = "1"
        Me.CADColCB1.UseVisualStyleBackColor = True
        '
        'CancelBt
        '
        Me.CancelBt.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBt.Location = New System.Drawing.Point(238, 227)
        Me.CancelBt.Name = "CancelBt"
        Me.CancelBt.Size = New System.Drawing.Size(75, 23)
        Me.CancelBt.TabIndex = 3
        Me.CancelBt.Text = "取消"
        Me.CancelBt.UseVisualStyleBackColor = True
        '
        'OKBt
        '
        Me.OKBt.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBt.Location = New System.Drawing.Point(145, 227)
        Me.OKBt.Name = "OKBt"
        Me.OKBt.Size = New System.Drawing.Size(75, 23)
        Me.OKBt.TabIndex = 2
        Me.OKBt.Text = "确定"
        Me.OKBt.UseVisualStyleBackColor = True
        '
        'OutSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(318, 262)
        Me.Controls.Add(Me.CancelBt)
        Me.Controls.Add(Me.OKBt)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OutSetting"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "导出设置"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents CancelBt As System.Windows.Forms.Button
    Friend WithEvents OKBt As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents WordColCB1 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB2 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB5 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB4 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB3 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB15 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB14 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB13 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB12 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB11 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB10 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB9 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB8 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB7 As System.Windows.Forms.CheckBox
    Friend WithEvents WordColCB6 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CADColCB15 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB14 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB13 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB12 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB11 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB10 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB9 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB8 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB7 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB6 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB5 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB4 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB3 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB2 As System.Windows.Forms.CheckBox
    Friend WithEvents CADColCB1 As System.Windows.Forms.CheckBox
End Class
