<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrimaveraDatabase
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.CancelBT = New System.Windows.Forms.Button
        Me.OKBT = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.DatabaseADTB = New System.Windows.Forms.TextBox
        Me.DatabaseNameTB = New System.Windows.Forms.TextBox
        Me.UseNameTB = New System.Windows.Forms.TextBox
        Me.PassTB = New System.Windows.Forms.TextBox
        Me.LinkCB = New System.Windows.Forms.ComboBox
        Me.LinkBT = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.DataBaseTypeCB = New System.Windows.Forms.ComboBox
        Me.SQLPanel = New System.Windows.Forms.Panel
        Me.SQLitePanel = New System.Windows.Forms.Panel
        Me.FileNameButton = New System.Windows.Forms.Button
        Me.FileNameTextBox = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.SQLPanel.SuspendLayout()
        Me.SQLitePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "数据服务器:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "数据库名称:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "用户名:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 133)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "密码:"
        '
        'CancelBT
        '
        Me.CancelBT.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBT.Location = New System.Drawing.Point(234, 296)
        Me.CancelBT.Name = "CancelBT"
        Me.CancelBT.Size = New System.Drawing.Size(75, 23)
        Me.CancelBT.TabIndex = 17
        Me.CancelBT.Text = "取消"
        '
        'OKBT
        '
        Me.OKBT.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBT.Location = New System.Drawing.Point(138, 296)
        Me.OKBT.Name = "OKBT"
        Me.OKBT.Size = New System.Drawing.Size(75, 23)
        Me.OKBT.TabIndex = 16
        Me.OKBT.Text = "确定"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 248)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "选择工程"
        '
        'DatabaseADTB
        '
        Me.DatabaseADTB.Location = New System.Drawing.Point(137, 10)
        Me.DatabaseADTB.Name = "DatabaseADTB"
        Me.DatabaseADTB.Size = New System.Drawing.Size(171, 21)
        Me.DatabaseADTB.TabIndex = 19
        Me.DatabaseADTB.Text = "SERVER\PMDB"
        '
        'DatabaseNameTB
        '
        Me.DatabaseNameTB.Location = New System.Drawing.Point(137, 50)
        Me.DatabaseNameTB.Name = "DatabaseNameTB"
        Me.DatabaseNameTB.Size = New System.Drawing.Size(171, 21)
        Me.DatabaseNameTB.TabIndex = 20
        Me.DatabaseNameTB.Text = "PMDB"
        '
        'UseNameTB
        '
        Me.UseNameTB.Location = New System.Drawing.Point(137, 91)
        Me.UseNameTB.Name = "UseNameTB"
        Me.UseNameTB.Size = New System.Drawing.Size(171, 21)
        Me.UseNameTB.TabIndex = 21
        Me.UseNameTB.Text = "sa"
        '
        'PassTB
        '
        Me.PassTB.Location = New System.Drawing.Point(137, 130)
        Me.PassTB.Name = "PassTB"
        Me.PassTB.Size = New System.Drawing.Size(171, 21)
        Me.PassTB.TabIndex = 22
        Me.PassTB.Text = "sa"
        '
        'LinkCB
        '
        Me.LinkCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LinkCB.FormattingEnabled = True
        Me.LinkCB.Location = New System.Drawing.Point(138, 240)
        Me.LinkCB.Name = "LinkCB"
        Me.LinkCB.Size = New System.Drawing.Size(171, 20)
        Me.LinkCB.TabIndex = 23
        '
        'LinkBT
        '
        Me.LinkBT.Location = New System.Drawing.Point(138, 208)
        Me.LinkBT.Name = "LinkBT"
        Me.LinkBT.Size = New System.Drawing.Size(171, 23)
        Me.LinkBT.TabIndex = 24
        Me.LinkBT.Text = "连 接"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 12)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "数据库类型"
        '
        'DataBaseTypeCB
        '
        Me.DataBaseTypeCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DataBaseTypeCB.FormattingEnabled = True
        Me.DataBaseTypeCB.Items.AddRange(New Object() {"MSSQLServer", "Oracle", "SQLite"})
        Me.DataBaseTypeCB.Location = New System.Drawing.Point(138, 12)
        Me.DataBaseTypeCB.Name = "DataBaseTypeCB"
        Me.DataBaseTypeCB.Size = New System.Drawing.Size(171, 20)
        Me.DataBaseTypeCB.TabIndex = 26
        '
        'SQLPanel
        '
        Me.SQLPanel.Controls.Add(Me.DatabaseNameTB)
        Me.SQLPanel.Controls.Add(Me.Label1)
        Me.SQLPanel.Controls.Add(Me.Label2)
        Me.SQLPanel.Controls.Add(Me.Label3)
        Me.SQLPanel.Controls.Add(Me.Label4)
        Me.SQLPanel.Controls.Add(Me.PassTB)
        Me.SQLPanel.Controls.Add(Me.DatabaseADTB)
        Me.SQLPanel.Controls.Add(Me.UseNameTB)
        Me.SQLPanel.Location = New System.Drawing.Point(1, 38)
        Me.SQLPanel.Name = "SQLPanel"
        Me.SQLPanel.Size = New System.Drawing.Size(329, 164)
        Me.SQLPanel.TabIndex = 27
        '
        'SQLitePanel
        '
        Me.SQLitePanel.Controls.Add(Me.FileNameButton)
        Me.SQLitePanel.Controls.Add(Me.FileNameTextBox)
        Me.SQLitePanel.Controls.Add(Me.Label7)
        Me.SQLitePanel.Location = New System.Drawing.Point(1, 38)
        Me.SQLitePanel.Name = "SQLitePanel"
        Me.SQLitePanel.Size = New System.Drawing.Size(329, 164)
        Me.SQLitePanel.TabIndex = 28
        '
        'FileNameButton
        '
        Me.FileNameButton.Location = New System.Drawing.Point(265, 75)
        Me.FileNameButton.Name = "FileNameButton"
        Me.FileNameButton.Size = New System.Drawing.Size(43, 23)
        Me.FileNameButton.TabIndex = 30
        Me.FileNameButton.Text = "..."
        Me.FileNameButton.UseVisualStyleBackColor = True
        '
        'FileNameTextBox
        '
        Me.FileNameTextBox.BackColor = System.Drawing.Color.White
        Me.FileNameTextBox.Enabled = False
        Me.FileNameTextBox.ForeColor = System.Drawing.Color.Black
        Me.FileNameTextBox.Location = New System.Drawing.Point(67, 68)
        Me.FileNameTextBox.Multiline = True
        Me.FileNameTextBox.Name = "FileNameTextBox"
        Me.FileNameTextBox.Size = New System.Drawing.Size(192, 44)
        Me.FileNameTextBox.TabIndex = 29
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "选择文件"
        '
        'PrimaveraDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(330, 337)
        Me.Controls.Add(Me.SQLitePanel)
        Me.Controls.Add(Me.SQLPanel)
        Me.Controls.Add(Me.DataBaseTypeCB)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LinkBT)
        Me.Controls.Add(Me.LinkCB)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CancelBT)
        Me.Controls.Add(Me.OKBT)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrimaveraDatabase"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "数据库设置"
        Me.SQLPanel.ResumeLayout(False)
        Me.SQLPanel.PerformLayout()
        Me.SQLitePanel.ResumeLayout(False)
        Me.SQLitePanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CancelBT As System.Windows.Forms.Button
    Friend WithEvents OKBT As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LinkBT As System.Windows.Forms.Button
    Public WithEvents LinkCB As System.Windows.Forms.ComboBox
    Public WithEvents DatabaseADTB As System.Windows.Forms.TextBox
    Public WithEvents DatabaseNameTB As System.Windows.Forms.TextBox
    Public WithEvents UseNameTB As System.Windows.Forms.TextBox
    Public WithEvents PassTB As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents DataBaseTypeCB As System.Windows.Forms.ComboBox
    Friend WithEvents SQLPanel As System.Windows.Forms.Panel
    Friend WithEvents SQLitePanel As System.Windows.Forms.Panel
    Friend WithEvents FileNameButton As System.Windows.Forms.Button
    Friend WithEvents FileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label

End Class
