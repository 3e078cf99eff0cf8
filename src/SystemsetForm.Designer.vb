<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SystemsetForm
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
        Me.CancelBt = New System.Windows.Forms.Button
        Me.OKBt = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PathBT = New System.Windows.Forms.Button
        Me.TemplatePathTB = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.LanguageCB = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelBt
        '
        Me.CancelBt.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBt.Location = New System.Drawing.Point(205, 238)
        Me.CancelBt.Name = "CancelBt"
        Me.CancelBt.Size = New System.Drawing.Size(75, 23)
        Me.CancelBt.TabIndex = 5
        Me.CancelBt.Text = "Cancel"
        Me.CancelBt.UseVisualStyleBackColor = True
        '
        'OKBt
        '
        Me.OKBt.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBt.Location = New System.Drawing.Point(112, 238)
        Me.OKBt.Name = "OKBt"
        Me.OKBt.Size = New System.Drawing.Size(75, 23)
        Me.OKBt.TabIndex = 4
        Me.OKBt.Text = "OK"
        Me.OKBt.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PathBT)
        Me.GroupBox1.Controls.Add(Me.TemplatePathTB)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(268, 105)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Template File Path:"
        '
        'PathBT
        '
        Me.PathBT.Location = New System.Drawing.Point(235, 20)
        Me.PathBT.Name = "PathBT"
        Me.PathBT.Size = New System.Drawing.Size(27, 58)
        Me.PathBT.TabIndex = 4
        Me.PathBT.Text = "..."
        Me.PathBT.UseVisualStyleBackColor = True
        '
        'TemplatePathTB
        '
        Me.TemplatePathTB.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TemplatePathTB.Location = New System.Drawing.Point(19, 20)
        Me.TemplatePathTB.Multiline = True
        Me.TemplatePathTB.Name = "TemplatePathTB"
        Me.TemplatePathTB.ReadOnly = True
        Me.TemplatePathTB.Size = New System.Drawing.Size(209, 58)
        Me.TemplatePathTB.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LanguageCB)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 132)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(268, 90)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Language:"
        '
        'LanguageCB
        '
        Me.LanguageCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LanguageCB.FormattingEnabled = True
        Me.LanguageCB.Items.AddRange(New Object() {"English", "Chinese [Simpled]"})
        Me.LanguageCB.Location = New System.Drawing.Point(19, 32)
        Me.LanguageCB.Name = "LanguageCB"
        Me.LanguageCB.Size = New System.Drawing.Size(209, 20)
        Me.LanguageCB.TabIndex = 0
        '
        'SystemsetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CancelBt)
        Me.Controls.Add(Me.OKBt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SystemsetForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "System set"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CancelBt As System.Windows.Forms.Button
    Friend WithEvents OKBt As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PathBT As System.Windows.Forms.Button
    Friend WithEvents TemplatePathTB As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LanguageCB As System.Windows.Forms.ComboBox
End Class
