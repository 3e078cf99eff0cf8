<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AOARef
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
        Me.CancelBT = New System.Windows.Forms.Button
        Me.OKBT = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.FrontLineCB = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.IFWBSCK = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.AOAstartcolCB = New System.Windows.Forms.ComboBox
        Me.AOAstartrowCB = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TimecolwidthNUD = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.colwidthNUD = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.RowHeightNUD = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.DummyUseTimeCK = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.AOAFormStryleCB = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.pointopenclose = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.AOAClassLB = New System.Windows.Forms.ListBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label8 = New System.Windows.Forms.Label
        Me.AOACOLMaxtimesCB = New System.Windows.Forms.ComboBox
        Me.IsAOAColTimesCB = New System.Windows.Forms.CheckBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.PointNumDotCB = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.TimecolwidthNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.colwidthNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RowHeightNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelBT
        '
        Me.CancelBT.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBT.Location = New System.Drawing.Point(265, 302)
        Me.CancelBT.Name = "CancelBT"
        Me.CancelBT.Size = New System.Drawing.Size(88, 24)
        Me.CancelBT.TabIndex = 23
        Me.CancelBT.Text = "取消"
        '
        'OKBT
        '
        Me.OKBT.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBT.Location = New System.Drawing.Point(147, 302)
        Me.OKBT.Name = "OKBT"
        Me.OKBT.Size = New System.Drawing.Size(88, 24)
        Me.OKBT.TabIndex = 22
        Me.OKBT.Text = "确定"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(2, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(363, 293)
        Me.TabControl1.TabIndex = 24
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.FrontLineCB)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.IFWBSCK)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.AOAstartcolCB)
        Me.TabPage1.Controls.Add(Me.AOAstartrowCB)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.TimecolwidthNUD)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.colwidthNUD)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.RowHeightNUD)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(355, 267)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "布点参数"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'FrontLineCB
        '
        Me.FrontLineCB.AutoSize = True
        Me.FrontLineCB.Location = New System.Drawing.Point(140, 230)
        Me.FrontLineCB.Name = "FrontLineCB"
        Me.FrontLineCB.Size = New System.Drawing.Size(15, 14)
        Me.FrontLineCB.TabIndex = 20
        Me.FrontLineCB.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 230)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "绘制前线"
        '
        'IFWBSCK
        '
        Me.IFWBSCK.AutoSize = True
        Me.IFWBSCK.Checked = True
        Me.IFWBSCK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.IFWBSCK.Location = New System.Drawing.Point(141, 194)
        Me.IFWBSCK.Name = "IFWBSCK"
        Me.IFWBSCK.Size = New System.Drawing.Size(15, 14)
        Me.IFWBSCK.TabIndex = 16
        Me.IFWBSCK.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 199)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "隐藏锚点"
        '
        'AOAstartcolCB
        '
        Me.AOAstartcolCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AOAstartcolCB.FormattingEnabled = True
        Me.AOAstartcolCB.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15"})
        Me.AOAstartcolCB.Location = New System.Drawing.Point(140, 159)
        Me.AOAstartcolCB.Name = "AOAstartcolCB"
        Me.AOAstartcolCB.Size = New System.Drawing.Size(121, 20)
        Me.AOAstartcolCB.TabIndex = 14
        '
        'AOAstartrowCB
        '
        Me.AOAstartrowCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AOAstartrowCB.FormattingEnabled = True
        Me.AOAstartrowCB.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15"})
        Me.AOAstartrowCB.Location = New System.Drawing.Point(141, 122)
        Me.AOAstartrowCB.Name = "AOAstartrowCB"
        Me.AOAstartrowCB.Size = New System.Drawing.Size(121, 20)
        Me.AOAstartrowCB.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 162)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 12)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "起始列"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 125)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "起始行"
        '
        'TimecolwidthNUD
        '
        Me.TimecolwidthNUD.Location = New System.Drawing.Point(141, 89)
        Me.TimecolwidthNUD.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.TimecolwidthNUD.Name = "TimecolwidthNUD"
        Me.TimecolwidthNUD.Size = New System.Drawing.Size(120, 21)
        Me.TimecolwidthNUD.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "时间列宽"
        '
        'colwidthNUD
        '
        Me.colwidthNUD.Location = New System.Drawing.Point(141, 53)
        Me.colwidthNUD.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.colwidthNUD.Name = "colwidthNUD"
        Me.colwidthNUD.Size = New System.Drawing.Size(120, 21)
        Me.colwidthNUD.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "分类列宽"
        '
        'RowHeightNUD
        '
        Me.RowHeightNUD.Location = New System.Drawing.Point(141, 16)
        Me.RowHeightNUD.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.RowHeightNUD.Name = "RowHeightNUD"
        Me.RowHeightNUD.Size = New System.Drawing.Size(120, 21)
        Me.RowHeightNUD.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "行高"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.DummyUseTimeCK)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.AOAFormStryleCB)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.pointopenclose)
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(355, 267)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "其他"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'DummyUseTimeCK
        '
        Me.DummyUseTimeCK.AutoSize = True
        Me.DummyUseTimeCK.Location = New System.Drawing.Point(141, 58)
        Me.DummyUseTimeCK.Name = "DummyUseTimeCK"
        Me.DummyUseTimeCK.Size = New System.Drawing.Size(15, 14)
        Me.DummyUseTimeCK.TabIndex = 24
        Me.DummyUseTimeCK.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(89, 12)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "所有虚工作都用时"
        '
        'AOAFormStryleCB
        '
        Me.AOAFormStryleCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AOAFormStryleCB.Enabled = False
        Me.AOAFormStryleCB.FormattingEnabled = True
        Me.AOAFormStryleCB.Items.AddRange(New Object() {"方格箭头式", "圆圈节点式"})
        Me.AOAFormStryleCB.Location = New System.Drawing.Point(141, 24)
        Me.AOAFormStryleCB.Name = "AOAFormStryleCB"
        Me.AOAFormStryleCB.Size = New System.Drawing.Size(121, 20)
        Me.AOAFormStryleCB.TabIndex = 22
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 12)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "样式"
        '
        'pointopenclose
        '
        Me.pointopenclose.AutoSize = True
        Me.pointopenclose.Location = New System.Drawing.Point(141, 87)
        Me.pointopenclose.Name = "pointopenclose"
        Me.pointopenclose.Size = New System.Drawing.Size(15, 14)
        Me.pointopenclose.TabIndex = 20
        Me.pointopenclose.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 89)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "节点开放"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.AOAClassLB)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(355, 267)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "分类"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'AOAClassLB
        '
        Me.AOAClassLB.ItemHeight = 12
        Me.AOAClassLB.Location = New System.Drawing.Point(6, 6)
        Me.AOAClassLB.Name = "AOAClassLB"
        Me.AOAClassLB.Size = New System.Drawing.Size(343, 256)
        Me.AOAClassLB.TabIndex = 27
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.AOACOLMaxtimesCB)
        Me.TabPage3.Controls.Add(Me.IsAOAColTimesCB)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(355, 267)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "时间刻度"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(152, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 12)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "1厘米时间数"
        '
        'AOACOLMaxtimesCB
        '
        Me.AOACOLMaxtimesCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AOACOLMaxtimesCB.FormattingEnabled = True
        Me.AOACOLMaxtimesCB.Items.AddRange(New Object() {"2", "3", "5", "10", "20", "25", "30", "40", "50"})
        Me.AOACOLMaxtimesCB.Location = New System.Drawing.Point(259, 40)
        Me.AOACOLMaxtimesCB.Name = "AOACOLMaxtimesCB"
        Me.AOACOLMaxtimesCB.Size = New System.Drawing.Size(79, 20)
        Me.AOACOLMaxtimesCB.TabIndex = 19
        '
        'IsAOAColTimesCB
        '
        Me.IsAOAColTimesCB.AutoSize = True
        Me.IsAOAColTimesCB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.IsAOAColTimesCB.Location = New System.Drawing.Point(15, 44)
        Me.IsAOAColTimesCB.Name = "IsAOAColTimesCB"
        Me.IsAOAColTimesCB.Size = New System.Drawing.Size(96, 16)
        Me.IsAOAColTimesCB.TabIndex = 0
        Me.IsAOAColTimesCB.Text = "绘制时间刻度"
        Me.IsAOAColTimesCB.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.PointNumDotCB)
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(355, 267)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "节点"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'PointNumDotCB
        '
        Me.PointNumDotCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PointNumDotCB.FormattingEnabled = True
        Me.PointNumDotCB.Items.AddRange(New Object() {"任意", "A", "B", "C", "D", "E"})
        Me.PointNumDotCB.Location = New System.Drawing.Point(166, 28)
        Me.PointNumDotCB.Name = "PointNumDotCB"
        Me.PointNumDotCB.Size = New System.Drawing.Size(121, 20)
        Me.PointNumDotCB.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(16, 31)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(101, 12)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "节点数后连接符号"
        '
        'AOARef
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(365, 338)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CancelBT)
        Me.Controls.Add(Me.OKBT)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AOARef"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "AOA参数设置"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.TimecolwidthNUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.colwidthNUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RowHeightNUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CancelBT As System.Windows.Forms.Button
    Friend WithEvents OKBT As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RowHeightNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents AOAClassLB As System.Windows.Forms.ListBox
    Friend WithEvents colwidthNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TimecolwidthNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents AOAstartcolCB As System.Windows.Forms.ComboBox
    Friend WithEvents AOAstartrowCB As System.Windows.Forms.ComboBox
    Friend WithEvents IFWBSCK As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents IsAOAColTimesCB As System.Windows.Forms.CheckBox
    Friend WithEvents AOACOLMaxtimesCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents FrontLineCB As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents pointopenclose As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents AOAFormStryleCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents DummyUseTimeCK As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PointNumDotCB As System.Windows.Forms.ComboBox
End Class
