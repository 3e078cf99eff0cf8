<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PositionForm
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
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelBt = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StartRowNUD = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.StartTimeColCB = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.EndTimeColCB = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PeriodColCB = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GanttColCB = New System.Windows.Forms.ComboBox()
        Me.ItemNameColCB = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.FinishPercentColCB = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ItemCodeColCB = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        CType(Me.StartRowNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Location = New System.Drawing.Point(48, 316)
        Me.OkButton.Name = "OKBt"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 0
        Me.OkButton.Text = "确定"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelBt
        '
        Me.CancelBt.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBt.Location = New System.Drawing.Point(141, 316)
        Me.CancelBt.Name = "CancelBt"
        Me.CancelBt.Size = New System.Drawing.Size(75, 23)
        Me.CancelBt.TabIndex = 1
        Me.CancelBt.Text = "取消"
        Me.CancelBt.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "起始行"
        '
        'StartRowNUD
        '
        Me.StartRowNUD.Location = New System.Drawing.Point(95, 12)
        Me.StartRowNUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.StartRowNUD.Name = "StartRowNUD"
        Me.StartRowNUD.Size = New System.Drawing.Size(120, 21)
        Me.StartRowNUD.TabIndex = 4
        Me.StartRowNUD.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 132)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "起始时间列"
        '
        'StartTimeColCB
        '
        Me.StartTimeColCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StartTimeColCB.FormattingEnabled = True
        Me.StartTimeColCB.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O"})
        Me.StartTimeColCB.Location = New System.Drawing.Point(94, 129)
        Me.StartTimeColCB.Name = "StartTimeColCB"
        Me.StartTimeColCB.Size = New System.Drawing.Size(121, 20)
        Me.StartTimeColCB.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 174)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "结束时间列"
        '
        'EndTimeColCB
        '
        Me.EndTimeColCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EndTimeColCB.FormattingEnabled = True
        Me.EndTimeColCB.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O"})
        Me.EndTimeColCB.Location = New System.Drawing.Point(94, 166)
        Me.EndTimeColCB.Name = "EndTimeColCB"
        Me.EndTimeColCB.Size = New System.Drawing.Size(121, 20)
        Me.EndTimeColCB.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 213)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "工期时间列"
        '
        'PeriodColCB
        '
        Me.PeriodColCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PeriodColCB.FormattingEnabled = True
        Me.PeriodColCB.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O"})
        Me.PeriodColCB.Location = New System.Drawing.Point(95, 205)
        Me.PeriodColCB.Name = "PeriodColCB"
        Me.PeriodColCB.Size = New System.Drawing.Size(121, 20)
        Me.PeriodColCB.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 286)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "甘特图列"
        '
        'GanttColCB
        '
        Me.GanttColCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GanttColCB.FormattingEnabled = True
        Me.GanttColCB.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O"})
        Me.GanttColCB.Location = New System.Drawing.Point(95, 278)
        Me.GanttColCB.Name = "GanttColCB"
        Me.GanttColCB.Size = New System.Drawing.Size(121, 20)
        Me.GanttColCB.TabIndex = 12
        '
        'ItemNameColCB
        '
        Me.ItemNameColCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ItemNameColCB.FormattingEnabled = True
        Me.ItemNameColCB.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O"})
        Me.ItemNameColCB.Location = New System.Drawing.Point(94, 92)
        Me.ItemNameColCB.Name = "ItemNameColCB"
        Me.ItemNameColCB.Size = New System.Drawing.Size(121, 20)
        Me.ItemNameColCB.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 95)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 12)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "工作内容列"
        '
        'FinishPercentColCB
        '
        Me.FinishPercentColCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FinishPercentColCB.FormattingEnabled = True
        Me.FinishPercentColCB.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O"})
        Me.FinishPercentColCB.Location = New System.Drawing.Point(95, 241)
        Me.FinishPercentColCB.Name = "FinishPercentColCB"
        Me.FinishPercentColCB.Size = New System.Drawing.Size(121, 20)
        Me.FinishPercentColCB.TabIndex = 16
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 249)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 12)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "累计完成比例"
        '
        'ItemCodeColCB
        '
        Me.ItemCodeColCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ItemCodeColCB.FormattingEnabled = True
        Me.ItemCodeColCB.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O"})
        Me.ItemCodeColCB.Location = New System.Drawing.Point(93, 54)
        Me.ItemCodeColCB.Name = "ItemCodeColCB"
        Me.ItemCodeColCB.Size = New System.Drawing.Size(121, 20)
        Me.ItemCodeColCB.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 57)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "计划编号"
        '
        'PositionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(239, 351)
        Me.Controls.Add(Me.ItemCodeColCB)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.FinishPercentColCB)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ItemNameColCB)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GanttColCB)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PeriodColCB)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.EndTimeColCB)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.StartTimeColCB)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.StartRowNUD)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CancelBt)
        Me.Controls.Add(Me.OkButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PositionForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "设置"
        CType(Me.StartRowNUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelBt As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StartRowNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents StartTimeColCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents EndTimeColCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PeriodColCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GanttColCB As System.Windows.Forms.ComboBox
    Friend WithEvents ItemNameColCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FinishPercentColCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ItemCodeColCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
