<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CButton = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.FontVCB = New System.Windows.Forms.ComboBox()
        Me.FontHCB = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FontSizeLB = New System.Windows.Forms.ListBox()
        Me.FontSizeTB = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FontStyleLB = New System.Windows.Forms.ListBox()
        Me.FontStyleTB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FontTB = New System.Windows.Forms.TextBox()
        Me.FontColorCb = New ExcelPlanAddin.ColorPickerComboBox()
        Me.FontLB = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BackColorCB = New ExcelPlanAddin.ColorPickerComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CButton
        '
        Me.CButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CButton.Location = New System.Drawing.Point(237, 279)
        Me.CButton.Name = "CButton"
        Me.CButton.Size = New System.Drawing.Size(88, 24)
        Me.CButton.TabIndex = 23
        Me.CButton.Text = "Cancelar"
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Location = New System.Drawing.Point(117, 279)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(88, 24)
        Me.OKButton.TabIndex = 22
        Me.OKButton.Text = "Aceptar"
        '
        'FontVCB
        '
        Me.FontVCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FontVCB.Location = New System.Drawing.Point(70, 52)
        Me.FontVCB.Name = "FontVCB"
        Me.FontVCB.Size = New System.Drawing.Size(72, 20)
        Me.FontVCB.TabIndex = 2
        '
        'FontHCB
        '
        Me.FontHCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FontHCB.Location = New System.Drawing.Point(70, 24)
        Me.FontHCB.Name = "FontHCB"
        Me.FontHCB.Size = New System.Drawing.Size(72, 20)
        Me.FontHCB.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.FontVCB)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.FontHCB)
        Me.GroupBox2.Location = New System.Drawing.Point(21, 160)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(155, 100)
        Me.GroupBox2.TabIndex = 33
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Posición"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Vertical:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Horizontal:"
        '
        'FontSizeLB
        '
        Me.FontSizeLB.ItemHeight = 12
        Me.FontSizeLB.Location = New System.Drawing.Point(267, 51)
        Me.FontSizeLB.Name = "FontSizeLB"
        Me.FontSizeLB.Size = New System.Drawing.Size(64, 88)
        Me.FontSizeLB.TabIndex = 32
        '
        'FontSizeTB
        '
        Me.FontSizeTB.BackColor = System.Drawing.SystemColors.HighlightText
        Me.FontSizeTB.Location = New System.Drawing.Point(267, 27)
        Me.FontSizeTB.Name = "FontSizeTB"
        Me.FontSizeTB.ReadOnly = True
        Me.FontSizeTB.Size = New System.Drawing.Size(64, 21)
        Me.FontSizeTB.TabIndex = 31
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(267, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "&Tamaño:"
        '
        'FontStyleLB
        '
        Me.FontStyleLB.ItemHeight = 12
        Me.FontStyleLB.Location = New System.Drawing.Point(159, 51)
        Me.FontStyleLB.Name = "FontStyleLB"
        Me.FontStyleLB.Size = New System.Drawing.Size(84, 88)
        Me.FontStyleLB.TabIndex = 29
        '
        'FontStyleTB
        '
        Me.FontStyleTB.BackColor = System.Drawing.SystemColors.HighlightText
        Me.FontStyleTB.Location = New System.Drawing.Point(159, 27)
        Me.FontStyleTB.Name = "FontStyleTB"
        Me.FontStyleTB.ReadOnly = True
        Me.FontStyleTB.Size = New System.Drawing.Size(84, 21)
        Me.FontStyleTB.TabIndex = 28
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(159, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "&Estilo:"
        '
        'FontTB
        '
        Me.FontTB.BackColor = System.Drawing.SystemColors.HighlightText
        Me.FontTB.Location = New System.Drawing.Point(19, 27)
        Me.FontTB.Name = "FontTB"
        Me.FontTB.ReadOnly = True
        Me.FontTB.Size = New System.Drawing.Size(120, 21)
        Me.FontTB.TabIndex = 25
        '
        'FontColorCb
        '
        Me.FontColorCb.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.FontColorCb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FontColorCb.Location = New System.Drawing.Point(63, 20)
        Me.FontColorCb.Name = "FontColorCb"
        Me.FontColorCb.SelectedColor = System.Drawing.Color.Empty
        Me.FontColorCb.Size = New System.Drawing.Size(80, 22)
        Me.FontColorCb.TabIndex = 34
        '
        'FontLB
        '
        Me.FontLB.ItemHeight = 12
        Me.FontLB.Location = New System.Drawing.Point(19, 51)
        Me.FontLB.Name = "FontLB"
        Me.FontLB.Size = New System.Drawing.Size(120, 88)
        Me.FontLB.TabIndex = 26
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(19, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 16)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "&Fuente:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BackColorCB)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.FontColorCb)
        Me.GroupBox1.Location = New System.Drawing.Point(182, 160)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(149, 100)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Colores"
        '
        'BackColorCB
        '
        Me.BackColorCB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.BackColorCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BackColorCB.Location = New System.Drawing.Point(63, 52)
        Me.BackColorCB.Name = "BackColorCB"
        Me.BackColorCB.SelectedColor = System.Drawing.Color.Empty
        Me.BackColorCB.Size = New System.Drawing.Size(80, 22)
        Me.BackColorCB.TabIndex = 37
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 55)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "Fondo:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(5, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Texto:"
        '
        'TextEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(347, 316)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.FontSizeLB)
        Me.Controls.Add(Me.FontSizeTB)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.FontStyleLB)
        Me.Controls.Add(Me.FontStyleTB)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.FontTB)
        Me.Controls.Add(Me.FontLB)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CButton)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FontSetString"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Buscar"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents FontVCB As System.Windows.Forms.ComboBox
    Friend WithEvents FontHCB As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FontSizeLB As System.Windows.Forms.ListBox
    Friend WithEvents FontSizeTB As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FontStyleLB As System.Windows.Forms.ListBox
    Friend WithEvents FontStyleTB As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FontTB As System.Windows.Forms.TextBox
    Friend WithEvents FontColorCb As ColorPickerComboBox
    Friend WithEvents FontLB As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BackColorCB As ColorPickerComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
