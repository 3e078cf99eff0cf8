<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimeItemLayoutName
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents DelButton As System.Windows.Forms.Button
    Friend WithEvents ReNameButton As System.Windows.Forms.Button
    Friend WithEvents ModifyButton As System.Windows.Forms.Button

    '需要 Windows 窗体设计器
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.AddButton = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.DelButton = New System.Windows.Forms.Button
        Me.ReNameButton = New System.Windows.Forms.Button
        Me.ModifyButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(8, 24)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(136, 232)
        Me.ListBox1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "时间项类型列表"
        '
        'AddButton
        '
        Me.AddButton.Location = New System.Drawing.Point(152, 32)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(64, 23)
        Me.AddButton.TabIndex = 2
        Me.AddButton.Text = "添加"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(136, 272)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 24)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "取消(&C)"
        '
        'Button3
        '
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button3.Location = New System.Drawing.Point(16, 272)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(88, 24)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "确定(&O)"
        '
        'DelButton
        '
        Me.DelButton.Location = New System.Drawing.Point(152, 64)
        Me.DelButton.Name = "DelButton"
        Me.DelButton.Size = New System.Drawing.Size(64, 23)
        Me.DelButton.TabIndex = 5
        Me.DelButton.Text = "删除"
        '
        'ReNameButton
        '
        Me.ReNameButton.Location = New System.Drawing.Point(152, 96)
        Me.ReNameButton.Name = "ReNameButton"
        Me.ReNameButton.Size = New System.Drawing.Size(64, 23)
        Me.ReNameButton.TabIndex = 6
        Me.ReNameButton.Text = "重命名"
        '
        'ModifyButton
        '
        Me.ModifyButton.Location = New System.Drawing.Point(152, 128)
        Me.ModifyButton.Name = "ModifyButton"
        Me.ModifyButton.Size = New System.Drawing.Size(64, 23)
        Me.ModifyButton.TabIndex = 7
        Me.ModifyButton.Text = "修改布局"
        '
        'TimeItemLayoutName
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(248, 302)
        Me.Controls.Add(Me.ModifyButton)
        Me.Controls.Add(Me.ReNameButton)
        Me.Controls.Add(Me.DelButton)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.AddButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TimeItemLayoutName"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "时间项类型名称编辑"
        Me.ResumeLayout(False)

    End Sub

End Class
