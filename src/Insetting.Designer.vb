<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Insetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CancelBt = New System.Windows.Forms.Button()
        Me.OKBt = New System.Windows.Forms.Button()
        Me.RelationCB = New System.Windows.Forms.CheckBox()
        Me.TimeCB = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'CancelBt
        '
        Me.CancelBt.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBt.Location = New System.Drawing.Point(267, 252)
        Me.CancelBt.Name = "CancelBt"
        Me.CancelBt.Size = New System.Drawing.Size(75, 23)
        Me.CancelBt.TabIndex = 5
        Me.CancelBt.Text = "取消"
        Me.CancelBt.UseVisualStyleBackColor = True
        '
        'OKBt
        '
        Me.OKBt.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBt.Location = New System.Drawing.Point(174, 252)
        Me.OKBt.Name = "OKBt"
        Me.OKBt.Size = New System.Drawing.Size(75, 23)
        Me.OKBt.TabIndex = 4
        Me.OKBt.Text = "确定"
        Me.OKBt.UseVisualStyleBackColor = True
        '
        'RelationCB
        '
        Me.RelationCB.AutoSize = True
        Me.RelationCB.Checked = True
        Me.RelationCB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RelationCB.Location = New System.Drawing.Point(12, 33)
        Me.RelationCB.Name = "RelationCB"
        Me.RelationCB.Size = New System.Drawing.Size(72, 16)
        Me.RelationCB.TabIndex = 6
        Me.RelationCB.Text = "逻辑关系"
        Me.RelationCB.UseVisualStyleBackColor = True
        '
        'TimeCB
        '
        Me.TimeCB.AutoSize = True
        Me.TimeCB.Location = New System.Drawing.Point(12, 75)
        Me.TimeCB.Name = "TimeCB"
        Me.TimeCB.Size = New System.Drawing.Size(72, 16)
        Me.TimeCB.TabIndex = 7
        Me.TimeCB.Text = "时间设置"
        Me.TimeCB.UseVisualStyleBackColor = True
        '
        'Insetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(354, 287)
        Me.Controls.Add(Me.TimeCB)
        Me.Controls.Add(Me.RelationCB)
        Me.Controls.Add(Me.CancelBt)
        Me.Controls.Add(Me.OKBt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Insetting"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "选项"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CancelBt As System.Windows.Forms.Button
    Friend WithEvents OKBt As System.Windows.Forms.Button
    Friend WithEvents RelationCB As System.Windows.Forms.CheckBox
    Friend WithEvents TimeCB As System.Windows.Forms.CheckBox
End Class
