<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DxfFileOut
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.SheetTimeCB = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TimeUnitCB = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.EndTimeDTP = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.StartTimeDTP = New System.Windows.Forms.DateTimePicker
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CAD2010RB = New System.Windows.Forms.RadioButton
        Me.CAD2007RB = New System.Windows.Forms.RadioButton
        Me.CAD2004RB = New System.Windows.Forms.RadioButton
        Me.CAD2013RB = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.BarBiliCB = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.DGSCB = New System.Windows.Forms.CheckBox
        Me.ColWidthNU = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.CancelBT = New System.Windows.Forms.Button
        Me.OutBT = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.AOACB = New System.Windows.Forms.CheckBox
        Me.GanttCB = New System.Windows.Forms.CheckBox
        Me.FileNameButton = New System.Windows.Forms.Button
        Me.FileNameTextBox = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.CADUNP = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.TableLineCPC = New ExcelPlanAddin.ColorPickerComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TableLineWidthCB = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.ColWidthNU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.CADUNP, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.GroupBox1.Size = New System.Drawing.Size(390, 89)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "各表時間間隔"
        '
        'SheetTimeCB
        '
        Me.SheetTimeCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SheetTimeCB.FormattingEnabled = True
        Me.SheetTimeCB.Items.AddRange(New Object() {"１日", "１時間", "１分間", "１秒間"})
        Me.SheetTimeCB.Location = New System.Drawing.Point(274, 62)
        Me.SheetTimeCB.Name = "SheetTimeCB"
        Me.SheetTimeCB.Size = New System.Drawing.Size(110, 20)
        Me.SheetTimeCB.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(204, 65)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "単位時間"
        '
        'TimeUnitCB
        '
        Me.TimeUnitCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TimeUnitCB.FormattingEnabled = True
        Me.TimeUnitCB.Items.AddRange(New Object() {"１分間", "年", "１時間", "６時間", "１２時間", "３日", "７日", "１時間半", "３０分間", "２０分間", "１０分間"})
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
        Me.Label6.Text = "時間単位"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(204, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = Global.Microsoft.VisualBasic.ChrW(32066) & Global.Microsoft.VisualBasic.ChrW(32066) & Global.Microsoft.VisualBasic.ChrW(26178) & Global.Microsoft.VisualBasic.ChrW(38291)
        '
        'EndTimeDTP
        '
        Me.EndTimeDTP.Location = New System.Drawing.Point(274, 20)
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
        Me.Label1.Text = Global.Microsoft.VisualBasic.ChrW(38283) & Global.Microsoft.VisualBasic.ChrW(22987) & Global.Microsoft.VisualBasic.ChrW(26178) & Global.Microsoft.VisualBasic.ChrW(38291)
        '
        'StartTimeDTP
        '
        Me.StartTimeDTP.Location = New System.Drawing.Point(75, 20)
        Me.StartTimeDTP.Name = "StartTimeDTP"
        Me.StartTimeDTP.Size = New System.Drawing.Size(110, 21)
        Me.StartTimeDTP.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CAD2010RB)
        Me.GroupBox2.Controls.Add(Me.CAD2007RB)
        Me.GroupBox2.Controls.Add(Me.CAD2004RB)
        Me.GroupBox2.Controls.Add(Me.CAD2013RB)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 120)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(390, 46)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "CADバージョン，設定"
        '
        'CAD2010RB
        '
        Me.CAD2010RB.AutoSize = True
        Me.CAD2010RB.Location = New System.Drawing.Point(206, 20)
        Me.CAD2010RB.Name = "CAD2010RB"
        Me.CAD2010RB.Size = New System.Drawing.Size(65, 16)
        Me.CAD2010RB.TabIndex = 3
        Me.CAD2010RB.TabStop = True
        Me.CAD2010RB.Text = "2010以後"
        Me.CAD2010RB.UseVisualStyleBackColor = True
        Me.CAD2010RB.Visible = False
        '
        'CAD2007RB
        '
        Me.CAD2007RB.AutoSize = True
        Me.CAD2007RB.Location = New System.Drawing.Point(101, 20)
        Me.CAD2007RB.Name = "CAD2007RB"
        Me.CAD2007RB.Size = New System.Drawing.Size(65, 16)
        Me.CAD2007RB.TabIndex = 2
        Me.CAD2007RB.TabStop = True
        Me.CAD2007RB.Text = "2007以後"
        Me.CAD2007RB.UseVisualStyleBackColor = True
        Me.CAD2007RB.Visible = False
        '
        'CAD2004RB
        '
        Me.CAD2004RB.AutoSize = True
        Me.CAD2004RB.Location = New System.Drawing.Point(9, 20)
        Me.CAD2004RB.Name = "CAD2004RB"
        Me.CAD2004RB.Size = New System.Drawing.Size(65, 16)
        Me.CAD2004RB.TabIndex = 1
        Me.CAD2004RB.TabStop = True
        Me.CAD2004RB.Text = "2004以後"
        Me.CAD2004RB.UseVisualStyleBackColor = True
        '
        'CAD2013RB
        '
        Me.CAD2013RB.AutoSize = True
        Me.CAD2013RB.Location = New System.Drawing.Point(315, 20)
        Me.CAD2013RB.Name = "CAD2013RB"
        Me.CAD2013RB.Size = New System.Drawing.Size(65, 16)
        Me.CAD2013RB.TabIndex = 0
        Me.CAD2013RB.TabStop = True
        Me.CAD2013RB.Text = "2013以後"
        Me.CAD2013RB.UseVisualStyleBackColor = True
        Me.CAD2013RB.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TableLineWidthCB)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.TableLineCPC)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.DGSCB)
        Me.GroupBox3.Controls.Add(Me.ColWidthNU)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 184)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(203, 167)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "表出力設定"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(10, 130)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 12)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "行間インデッ"
        '
        'BarBiliCB
        '
        Me.BarBiliCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BarBiliCB.FormattingEnabled = True
        Me.BarBiliCB.Items.AddRange(New Object() {"1", "0.9", "0.8", "0.7", "0.6"})
        Me.BarBiliCB.Location = New System.Drawing.Point(109, 77)
        Me.BarBiliCB.Name = "BarBiliCB"
        Me.BarBiliCB.Size = New System.Drawing.Size(47, 20)
        Me.BarBiliCB.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 85)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 12)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "バーの太さ　："
        '
        'DGSCB
        '
        Me.DGSCB.AutoSize = True
        Me.DGSCB.Location = New System.Drawing.Point(93, 57)
        Me.DGSCB.Name = "DGSCB"
        Me.DGSCB.Size = New System.Drawing.Size(15, 14)
        Me.DGSCB.TabIndex = 5
        Me.DGSCB.UseVisualStyleBackColor = True
        '
        'ColWidthNU
        '
        Me.ColWidthNU.Location = New System.Drawing.Point(93, 20)
        Me.ColWidthNU.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ColWidthNU.Name = "ColWidthNU"
        Me.ColWidthNU.Size = New System.Drawing.Size(95, 21)
        Me.ColWidthNU.TabIndex = 4
        Me.ColWidthNU.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = Global.Microsoft.VisualBasic.ChrW(21015) & Global.Microsoft.VisualBasic.ChrW(24133)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "ガント分割線"
        '
        'CancelBT
        '
        Me.CancelBT.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBT.Location = New System.Drawing.Point(327, 396)
        Me.CancelBT.Name = "CancelBT"
        Me.CancelBT.Size = New System.Drawing.Size(75, 23)
        Me.CancelBT.TabIndex = 23
        Me.CancelBT.Text = "キャンセル"
        '
        'OutBT
        '
        Me.OutBT.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OutBT.Location = New System.Drawing.Point(227, 396)
        Me.OutBT.Name = "OutBT"
        Me.OutBT.Size = New System.Drawing.Size(75, 23)
        Me.OutBT.TabIndex = 22
        Me.OutBT.Text = Global.Microsoft.VisualBasic.ChrW(20986) & Global.Microsoft.VisualBasic.ChrW(21147)
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.AOACB)
        Me.GroupBox4.Controls.Add(Me.GanttCB)
        Me.GroupBox4.Controls.Add(Me.BarBiliCB)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Location = New System.Drawing.Point(218, 184)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(182, 113)
        Me.GroupBox4.TabIndex = 24
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "DXF出力"
        '
        'AOACB
        '
        Me.AOACB.AutoSize = True
        Me.AOACB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AOACB.Location = New System.Drawing.Point(6, 55)
        Me.AOACB.Name = "AOACB"
        Me.AOACB.Size = New System.Drawing.Size(120, 16)
        Me.AOACB.TabIndex = 5
        Me.AOACB.Text = "アロー図(新表３)"
        Me.AOACB.UseVisualStyleBackColor = True
        '
        'GanttCB
        '
        Me.GanttCB.AutoSize = True
        Me.GanttCB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GanttCB.Location = New System.Drawing.Point(6, 21)
        Me.GanttCB.Name = "GanttCB"
        Me.GanttCB.Size = New System.Drawing.Size(120, 16)
        Me.GanttCB.TabIndex = 4
        Me.GanttCB.Text = "ガント時間表(新表２)"
        Me.GanttCB.UseVisualStyleBackColor = True
        '
        'FileNameButton
        '
        Me.FileNameButton.Location = New System.Drawing.Point(347, 357)
        Me.FileNameButton.Name = "FileNameButton"
        Me.FileNameButton.Size = New System.Drawing.Size(55, 23)
        Me.FileNameButton.TabIndex = 27
        Me.FileNameButton.Text = "変更"
        Me.FileNameButton.UseVisualStyleBackColor = True
        '
        'FileNameTextBox
        '
        Me.FileNameTextBox.BackColor = System.Drawing.Color.White
        Me.FileNameTextBox.Enabled = False
        Me.FileNameTextBox.ForeColor = System.Drawing.Color.Black
        Me.FileNameTextBox.Location = New System.Drawing.Point(82, 357)
        Me.FileNameTextBox.Name = "FileNameTextBox"
        Me.FileNameTextBox.Size = New System.Drawing.Size(256, 21)
        Me.FileNameTextBox.TabIndex = 26
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 360)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "保存ファイル："
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.CADUNP)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Location = New System.Drawing.Point(218, 303)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(178, 48)
        Me.GroupBox5.TabIndex = 28
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "単位長さ"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.Location = New System.Drawing.Point(140, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(16, 16)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "m"
        '
        'CADUNP
        '
        Me.CADUNP.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.CADUNP.Location = New System.Drawing.Point(85, 20)
        Me.CADUNP.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.CADUNP.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CADUNP.Name = "CADUNP"
        Me.CADUNP.Size = New System.Drawing.Size(49, 21)
        Me.CADUNP.TabIndex = 8
        Me.CADUNP.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(26, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "１　＝　10"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.HotPink
        Me.Label12.Location = New System.Drawing.Point(18, 407)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(137, 12)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "ピンク→設定。自由に変えられる。"
        '
        'TableLineCPC
        '
        Me.TableLineCPC.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.TableLineCPC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TableLineCPC.FormattingEnabled = True
        Me.TableLineCPC.Location = New System.Drawing.Point(93, 127)
        Me.TableLineCPC.Name = "TableLineCPC"
        Me.TableLineCPC.SelectedColor = System.Drawing.Color.Empty
        Me.TableLineCPC.Size = New System.Drawing.Size(95, 22)
        Me.TableLineCPC.TabIndex = 9
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 101)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(65, 12)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "罫線の太さ　："
        '
        'TableLineWidthCB
        '
        Me.TableLineWidthCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TableLineWidthCB.FormattingEnabled = True
        Me.TableLineWidthCB.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "10", "15", "20", "25", "30", "35", "40", "45", "50", "60"})
        Me.TableLineWidthCB.Location = New System.Drawing.Point(93, 98)
        Me.TableLineWidthCB.Name = "TableLineWidthCB"
        Me.TableLineWidthCB.Size = New System.Drawing.Size(97, 20)
        Me.TableLineWidthCB.TabIndex = 19
        '
        'DxfFileOut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 431)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.FileNameButton)
        Me.Controls.Add(Me.FileNameTextBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.CancelBT)
        Me.Controls.Add(Me.OutBT)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DxfFileOut"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Cad出力設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.ColWidthNU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.CADUNP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EndTimeDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StartTimeDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CAD2004RB As System.Windows.Forms.RadioButton
    Friend WithEvents CAD2013RB As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ColWidthNU As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CancelBT As System.Windows.Forms.Button
    Friend WithEvents OutBT As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GanttCB As System.Windows.Forms.CheckBox
    Friend WithEvents AOACB As System.Windows.Forms.CheckBox
    Friend WithEvents FileNameButton As System.Windows.Forms.Button
    Friend WithEvents FileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TimeUnitCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SheetTimeCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents DGSCB As System.Windows.Forms.CheckBox
    Friend WithEvents BarBiliCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CAD2010RB As System.Windows.Forms.RadioButton
    Friend WithEvents CAD2007RB As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CADUNP As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TableLineCPC As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TableLineWidthCB As System.Windows.Forms.ComboBox
End Class
