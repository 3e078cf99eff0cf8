<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimePeriodSelectForm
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
        Me.StartDTP = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EndDTP = New System.Windows.Forms.DateTimePicker()
        Me.CancelBT = New System.Windows.Forms.Button()
        Me.OKBT = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'StartDTP
        '
        Me.StartDTP.Location = New System.Drawing.Point(12, 29)
        Me.StartDTP.Name = "StartDTP"
        Me.StartDTP.Size = New System.Drawing.Size(200, 21)
        Me.StartDTP.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "起始时间"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "结束时间"
        '
        'EndDTP
        '
        Me.EndDTP.Location = New System.Drawing.Point(12, 68)
        Me.EndDTP.Name = "EndDTP"
        Me.EndDTP.Size = New System.Drawing.Size(200, 21)
        Me.EndDTP.TabIndex = 3
        '
        'CancelBT
        '
        Me.CancelBT.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBT.Location = New System.Drawing.Point(124, 108)
        Me.CancelBT.Name = "CancelBT"
        Me.CancelBT.Size = New System.Drawing.Size(88, 24)
        Me.CancelBT.TabIndex = 10
        Me.CancelBT.Text = "取消"
        '
        'OKBT
        '
        Me.OKBT.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBT.Location = New System.Drawing.Point(8, 108)
        Me.OKBT.Name = "OKBT"
        Me.OKBT.Size = New System.Drawing.Size(88, 24)
        Me.OKBT.TabIndex = 9
        Me.OKBT.Text = "确定"
        '
        'TimePeriodSelectForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(222, 144)
        Me.Controls.Add(Me.CancelBT)
        Me.Controls.Add(Me.OKBT)
        Me.Controls.Add(Me.EndDTP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StartDTP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TimePeriodSelectForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "选择时间段"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StartDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EndDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents CancelBT As System.Windows.Forms.Button
    Friend WithEvents OKBT As System.Windows.Forms.Button
End Class
