<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PictureFileOut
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.StartRowCB = New System.Windows.Forms.ComboBox
        Me.StartColCB = New System.Windows.Forms.ComboBox
        Me.EndColCB = New System.Windows.Forms.ComboBox
        Me.EndRowCB = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.PictureSizeCB = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.FileNameButton = New System.Windows.Forms.Button
        Me.FileNameTextBox = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.CancelBT = New System.Windows.Forms.Button
        Me.OutBT = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "開始行："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(206, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "開始列："
        '
        'StartRowCB
        '
        Me.StartRowCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StartRowCB.FormattingEnabled = True
        Me.StartRowCB.Location = New System.Drawing.Point(88, 17)
        Me.StartRowCB.Name = "StartRowCB"
        Me.StartRowCB.Size = New System.Drawing.Size(85, 20)
        Me.StartRowCB.TabIndex = 3
        '
        'StartColCB
        '
        Me.StartColCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StartColCB.FormattingEnabled = True
        Me.StartColCB.Location = New System.Drawing.Point(279, 17)
        Me.StartColCB.Name = "StartColCB"
        Me.StartColCB.Size = New System.Drawing.Size(85, 20)
        Me.StartColCB.TabIndex = 4
        '
        'EndColCB
        '
        Me.EndColCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EndColCB.FormattingEnabled = True
        Me.EndColCB.Location = New System.Drawing.Point(279, 58)
        Me.EndColCB.Name = "EndColCB"
        Me.EndColCB.Size = New System.Drawing.Size(85, 20)
        Me.EndColCB.TabIndex = 8
        '
        'EndRowCB
        '
        Me.EndRowCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EndRowCB.FormattingEnabled = True
        Me.EndRowCB.Location = New System.Drawing.Point(88, 58)
        Me.EndRowCB.Name = "EndRowCB"
        Me.EndRowCB.Size = New System.Drawing.Size(85, 20)
        Me.EndRowCB.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(206, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "終了列："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "終了行："
        '
        'PictureSizeCB
        '
        Me.PictureSizeCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PictureSizeCB.Enabled = False
        Me.PictureSizeCB.FormattingEnabled = True
        Me.PictureSizeCB.Items.AddRange(New Object() {"12.50%", "25%", "50%", "100%", "150%", "200%"})
        Me.PictureSizeCB.Location = New System.Drawing.Point(88, 124)
        Me.PictureSizeCB.Name = "PictureSizeCB"
        Me.PictureSizeCB.Size = New System.Drawing.Size(85, 20)
        Me.PictureSizeCB.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "倍率変更："
        '
        'FileNameButton
        '
        Me.FileNameButton.Location = New System.Drawing.Point(309, 220)
        Me.FileNameButton.Name = "FileNameButton"
        Me.FileNameButton.Size = New System.Drawing.Size(55, 23)
        Me.FileNameButton.TabIndex = 32
        Me.FileNameButton.Text = "選択..."
        Me.FileNameButton.UseVisualStyleBackColor = True
        '
        'FileNameTextBox
        '
        Me.FileNameTextBox.BackColor = System.Drawing.Color.White
        Me.FileNameTextBox.Enabled = False
        Me.FileNameTextBox.ForeColor = System.Drawing.Color.Black
        Me.FileNameTextBox.Location = New System.Drawing.Point(14, 220)
        Me.FileNameTextBox.Name = "FileNameTextBox"
        Me.FileNameTextBox.Size = New System.Drawing.Size(286, 21)
        Me.FileNameTextBox.TabIndex = 31
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 195)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "保存先："
        '
        'CancelBT
        '
        Me.CancelBT.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBT.Location = New System.Drawing.Point(289, 277)
        Me.CancelBT.Name = "CancelBT"
        Me.CancelBT.Size = New System.Drawing.Size(75, 23)
        Me.CancelBT.TabIndex = 29
        Me.CancelBT.Text = "キャンセル"
        '
        'OutBT
        '
        Me.OutBT.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OutBT.Location = New System.Drawing.Point(189, 277)
        Me.OutBT.Name = "OutBT"
        Me.OutBT.Size = New System.Drawing.Size(75, 23)
        Me.OutBT.TabIndex = 28
        Me.OutBT.Text = "出力"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(12, 86)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(352, 10)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(14, 166)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(352, 10)
        Me.GroupBox2.TabIndex = 36
        Me.GroupBox2.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(12, 282)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(173, 12)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "*倍率は編集不可能です（固定）"
        '
        'PictureFileOut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 312)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.FileNameButton)
        Me.Controls.Add(Me.FileNameTextBox)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CancelBT)
        Me.Controls.Add(Me.OutBT)
        Me.Controls.Add(Me.PictureSizeCB)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.EndColCB)
        Me.Controls.Add(Me.EndRowCB)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.StartColCB)
        Me.Controls.Add(Me.StartRowCB)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PictureFileOut"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "ExcelPlan:ピクチャーファイル保存"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents StartRowCB As System.Windows.Forms.ComboBox
    Friend WithEvents StartColCB As System.Windows.Forms.ComboBox
    Friend WithEvents EndColCB As System.Windows.Forms.ComboBox
    Friend WithEvents EndRowCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureSizeCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FileNameButton As System.Windows.Forms.Button
    Friend WithEvents FileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CancelBT As System.Windows.Forms.Button
    Friend WithEvents OutBT As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
