<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimesetForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CancelBt = New System.Windows.Forms.Button()
        Me.OKBt = New System.Windows.Forms.Button()
        Me.DCheckBox = New System.Windows.Forms.CheckBox()
        Me.StartDTP = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EndDTP = New System.Windows.Forms.DateTimePicker()
        Me.TimeUnitCB = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PeriodUnitCB = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'CancelBt
        '
        Me.CancelBt.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBt.Location = New System.Drawing.Point(228, 224)
        Me.CancelBt.Name = "CancelBt"
        Me.CancelBt.Size = New System.Drawing.Size(75, 23)
        Me.CancelBt.TabIndex = 3
        Me.CancelBt.Text = "キャンセル"
        Me.CancelBt.UseVisualStyleBackColor = True
        '
        'OKBt
        '
        Me.OKBt.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBt.Location = New System.Drawing.Point(135, 224)
        Me.OKBt.Name = "OKBt"
        Me.OKBt.Size = New System.Drawing.Size(75, 23)
        Me.OKBt.TabIndex = 2
        Me.OKBt.Text = "OK"
        Me.OKBt.UseVisualStyleBackColor = True
        '
        'DCheckBox
        '
        Me.DCheckBox.AutoSize = True
        Me.DCheckBox.Location = New System.Drawing.Point(12, 12)
        Me.DCheckBox.Name = "DCheckBox"
        Me.DCheckBox.Size = New System.Drawing.Size(120, 16)
        Me.DCheckBox.TabIndex = 4
        Me.DCheckBox.Text = "指定時間を使用する"
        Me.DCheckBox.UseVisualStyleBackColor = True
        '
        'StartDTP
        '
        Me.StartDTP.Location = New System.Drawing.Point(12, 72)
        Me.StartDTP.Name = "StartDTP"
        Me.StartDTP.Size = New System.Drawing.Size(137, 21)
        Me.StartDTP.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "開始時間"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(167, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "終了時間"
        '
        'EndDTP
        '
        Me.EndDTP.Location = New System.Drawing.Point(167, 72)
        Me.EndDTP.Name = "EndDTP"
        Me.EndDTP.Size = New System.Drawing.Size(137, 21)
        Me.EndDTP.TabIndex = 7
        '
        'TimeUnitCB
        '
        Me.TimeUnitCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TimeUnitCB.FormattingEnabled = True
        Me.TimeUnitCB.Items.AddRange(New Object() {"年", "月", "日", "時間", "分", "秒"})
        Me.TimeUnitCB.Location = New System.Drawing.Point(12, 147)
        Me.TimeUnitCB.Name = "TimeUnitCB"
        Me.TimeUnitCB.Size = New System.Drawing.Size(137, 20)
        Me.TimeUnitCB.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 12)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "表示目盛の単位"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(165, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "一目盛の"
        '
        'PeriodUnitCB
        '
        Me.PeriodUnitCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PeriodUnitCB.FormattingEnabled = True
        Me.PeriodUnitCB.Items.AddRange(New Object() {"年", "四半期", "月", "週", "日", "6時間", "3時間", "時間", "10分", "分"})
        Me.PeriodUnitCB.Location = New System.Drawing.Point(166, 147)
        Me.PeriodUnitCB.Name = "PeriodUnitCB"
        Me.PeriodUnitCB.Size = New System.Drawing.Size(137, 20)
        Me.PeriodUnitCB.TabIndex = 12
        '
        'TimesetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(316, 273)
        Me.Controls.Add(Me.PeriodUnitCB)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TimeUnitCB)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.EndDTP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StartDTP)
        Me.Controls.Add(Me.DCheckBox)
        Me.Controls.Add(Me.CancelBt)
        Me.Controls.Add(Me.OKBt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TimesetForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "時間設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CancelBt As System.Windows.Forms.Button
    Friend WithEvents OKBt As System.Windows.Forms.Button
    Friend WithEvents DCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StartDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EndDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents TimeUnitCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PeriodUnitCB As System.Windows.Forms.ComboBox
End Class
