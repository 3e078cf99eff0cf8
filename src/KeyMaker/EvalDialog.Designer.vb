Namespace KeyMaker
Partial Class EvalDialog
    Inherits System.Windows.Forms.Form

    '重载Dispose();
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    #Region " Windows Form Designer generated code "

    Private components As System.ComponentModel.IContainer

    #End Region

    Private WithEvents CloseButton As System.Windows.Forms.Button
    Private pvErrMsg As System.Windows.Forms.Label
    Private pvSerial As System.Windows.Forms.TextBox
    Private Label2 As System.Windows.Forms.TextBox
    Private pvNo As System.Windows.Forms.Label
    Private Label3 As System.Windows.Forms.Label
    Private WithEvents linkLabel1 As System.Windows.Forms.LinkLabel
    Private timer1 As System.Windows.Forms.Timer
    Private WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.CloseButton = New System.Windows.Forms.Button
        Me.pvErrMsg = New System.Windows.Forms.Label
        Me.pvSerial = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.TextBox
        Me.pvNo = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.linkLabel1 = New System.Windows.Forms.LinkLabel
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OkButton = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(318, 106)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(73, 26)
        Me.CloseButton.TabIndex = 0
        Me.CloseButton.Text = "关闭"
        '
        'pvErrMsg
        '
        Me.pvErrMsg.BackColor = System.Drawing.Color.Transparent
        Me.pvErrMsg.Font = New System.Drawing.Font("宋体", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pvErrMsg.ForeColor = System.Drawing.Color.Maroon
        Me.pvErrMsg.Location = New System.Drawing.Point(6, 161)
        Me.pvErrMsg.Name = "pvErrMsg"
        Me.pvErrMsg.Size = New System.Drawing.Size(119, 32)
        Me.pvErrMsg.TabIndex = 2
        '
        'pvSerial
        '
        Me.pvSerial.Location = New System.Drawing.Point(156, 16)
        Me.pvSerial.Name = "pvSerial"
        Me.pvSerial.ReadOnly = True
        Me.pvSerial.Size = New System.Drawing.Size(235, 21)
        Me.pvSerial.TabIndex = 4
        Me.pvSerial.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(156, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(235, 21)
        Me.Label2.TabIndex = 5
        Me.Label2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pvNo
        '
        Me.pvNo.BackColor = System.Drawing.Color.Transparent
        Me.pvNo.Location = New System.Drawing.Point(65, 20)
        Me.pvNo.Name = "pvNo"
        Me.pvNo.Size = New System.Drawing.Size(60, 17)
        Me.pvNo.TabIndex = 6
        Me.pvNo.Text = "序列号:"
        Me.pvNo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(73, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 21)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "注册码:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'linkLabel1
        '
        Me.linkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.linkLabel1.Location = New System.Drawing.Point(8, 114)
        Me.linkLabel1.Name = "linkLabel1"
        Me.linkLabel1.Size = New System.Drawing.Size(73, 18)
        Me.linkLabel1.TabIndex = 8
        Me.linkLabel1.TabStop = True
        Me.linkLabel1.Text = "联. 系. 我. 们"
        '
        'OkButton
        '
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Location = New System.Drawing.Point(226, 106)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(73, 26)
        Me.OkButton.TabIndex = 9
        Me.OkButton.Text = "确定"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 141)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 12)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "当前授权状态:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(131, 141)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(274, 53)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "请输入注册码"
        '
        'EvalDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(406, 203)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.linkLabel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.pvNo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pvSerial)
        Me.Controls.Add(Me.pvErrMsg)
        Me.Controls.Add(Me.CloseButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EvalDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "请注册..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
