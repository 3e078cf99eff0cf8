<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Legend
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label19 = New System.Windows.Forms.Label
        Me.RightWidthNU4 = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.RightWidthNU3 = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.RightWidthNU2 = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.RightWidthNU1 = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New System.Windows.Forms.Label
        Me.LegendWidthNU = New System.Windows.Forms.NumericUpDown
        Me.LegendTextGV = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.RepeatLegend = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.PrintLegend = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.RightItalic = New System.Windows.Forms.CheckBox
        Me.RightBold = New System.Windows.Forms.CheckBox
        Me.RightFontSize = New System.Windows.Forms.ComboBox
        Me.RightFontPick = New ExcelPlanAddin.FontPickerComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.MidItalic = New System.Windows.Forms.CheckBox
        Me.MidBold = New System.Windows.Forms.CheckBox
        Me.MidFontSize = New System.Windows.Forms.ComboBox
        Me.MidFontPick = New ExcelPlanAddin.FontPickerComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LegendItalic = New System.Windows.Forms.CheckBox
        Me.LegendBold = New System.Windows.Forms.CheckBox
        Me.LegendFontSize = New System.Windows.Forms.ComboBox
        Me.LegendFontPick = New ExcelPlanAddin.FontPickerComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.CancelBT = New System.Windows.Forms.Button
        Me.OutBT = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.RightWidthNU4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightWidthNU3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightWidthNU2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightWidthNU1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LegendWidthNU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LegendTextGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(2, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(882, 340)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.RightWidthNU4)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.RightWidthNU3)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.RightWidthNU2)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.RightWidthNU1)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.LegendWidthNU)
        Me.TabPage1.Controls.Add(Me.LegendTextGV)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(874, 314)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "LEGEND ROWS"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(666, 6)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(57, 21)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "Width 4 :"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RightWidthNU4
        '
        Me.RightWidthNU4.Location = New System.Drawing.Point(729, 6)
        Me.RightWidthNU4.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.RightWidthNU4.Name = "RightWidthNU4"
        Me.RightWidthNU4.Size = New System.Drawing.Size(67, 21)
        Me.RightWidthNU4.TabIndex = 11
        Me.RightWidthNU4.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(516, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 21)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Width 3 :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RightWidthNU3
        '
        Me.RightWidthNU3.Location = New System.Drawing.Point(579, 8)
        Me.RightWidthNU3.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.RightWidthNU3.Name = "RightWidthNU3"
        Me.RightWidthNU3.Size = New System.Drawing.Size(67, 21)
        Me.RightWidthNU3.TabIndex = 9
        Me.RightWidthNU3.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(367, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(57, 21)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Width 2 :"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RightWidthNU2
        '
        Me.RightWidthNU2.Location = New System.Drawing.Point(430, 8)
        Me.RightWidthNU2.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.RightWidthNU2.Name = "RightWidthNU2"
        Me.RightWidthNU2.Size = New System.Drawing.Size(67, 21)
        Me.RightWidthNU2.TabIndex = 7
        Me.RightWidthNU2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(214, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(57, 21)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Width 1 :"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RightWidthNU1
        '
        Me.RightWidthNU1.Location = New System.Drawing.Point(277, 10)
        Me.RightWidthNU1.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.RightWidthNU1.Name = "RightWidthNU1"
        Me.RightWidthNU1.Size = New System.Drawing.Size(71, 21)
        Me.RightWidthNU1.TabIndex = 5
        Me.RightWidthNU1.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 21)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Width :"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LegendWidthNU
        '
        Me.LegendWidthNU.Location = New System.Drawing.Point(71, 8)
        Me.LegendWidthNU.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.LegendWidthNU.Name = "LegendWidthNU"
        Me.LegendWidthNU.Size = New System.Drawing.Size(73, 21)
        Me.LegendWidthNU.TabIndex = 3
        Me.LegendWidthNU.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'LegendTextGV
        '
        Me.LegendTextGV.AllowUserToAddRows = False
        Me.LegendTextGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.LegendTextGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.LegendTextGV.ColumnHeadersHeight = 30
        Me.LegendTextGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.LegendTextGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6})
        Me.LegendTextGV.Location = New System.Drawing.Point(6, 44)
        Me.LegendTextGV.MultiSelect = False
        Me.LegendTextGV.Name = "LegendTextGV"
        Me.LegendTextGV.RowHeadersVisible = False
        Me.LegendTextGV.RowTemplate.Height = 23
        Me.LegendTextGV.Size = New System.Drawing.Size(865, 265)
        Me.LegendTextGV.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.HeaderText = "Year"
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.ToolTipText = "Mid Font"
        Me.Column1.Width = 200
        '
        'Column2
        '
        Me.Column2.HeaderText = "Quarter"
        Me.Column2.Name = "Column2"
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 150
        '
        'Column3
        '
        Me.Column3.HeaderText = "Month"
        Me.Column3.Name = "Column3"
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 150
        '
        'Column4
        '
        Me.Column4.HeaderText = "Week"
        Me.Column4.Name = "Column4"
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 150
        '
        'Column5
        '
        Me.Column5.HeaderText = "Month Name"
        Me.Column5.Name = "Column5"
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 150
        '
        'Column6
        '
        Me.Column6.HeaderText = "Pass"
        Me.Column6.Name = "Column6"
        Me.Column6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 50
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.RepeatLegend)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.PrintLegend)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(874, 314)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "LEGEND FONT"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'RepeatLegend
        '
        Me.RepeatLegend.AutoSize = True
        Me.RepeatLegend.Location = New System.Drawing.Point(314, 280)
        Me.RepeatLegend.Name = "RepeatLegend"
        Me.RepeatLegend.Size = New System.Drawing.Size(15, 14)
        Me.RepeatLegend.TabIndex = 12
        Me.RepeatLegend.UseVisualStyleBackColor = True
        Me.RepeatLegend.Visible = False
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(223, 276)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(61, 20)
        Me.Label14.TabIndex = 11
        Me.Label14.Text = "Repeat :"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label14.Visible = False
        '
        'PrintLegend
        '
        Me.PrintLegend.AutoSize = True
        Me.PrintLegend.Location = New System.Drawing.Point(103, 280)
        Me.PrintLegend.Name = "PrintLegend"
        Me.PrintLegend.Size = New System.Drawing.Size(15, 14)
        Me.PrintLegend.TabIndex = 10
        Me.PrintLegend.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 276)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Print :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RightItalic)
        Me.GroupBox3.Controls.Add(Me.RightBold)
        Me.GroupBox3.Controls.Add(Me.RightFontSize)
        Me.GroupBox3.Controls.Add(Me.RightFontPick)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Location = New System.Drawing.Point(601, 7)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(250, 250)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Right Font"
        '
        'RightItalic
        '
        Me.RightItalic.AutoSize = True
        Me.RightItalic.Location = New System.Drawing.Point(97, 139)
        Me.RightItalic.Name = "RightItalic"
        Me.RightItalic.Size = New System.Drawing.Size(15, 14)
        Me.RightItalic.TabIndex = 20
        Me.RightItalic.UseVisualStyleBackColor = True
        '
        'RightBold
        '
        Me.RightBold.AutoSize = True
        Me.RightBold.Location = New System.Drawing.Point(97, 103)
        Me.RightBold.Name = "RightBold"
        Me.RightBold.Size = New System.Drawing.Size(15, 14)
        Me.RightBold.TabIndex = 19
        Me.RightBold.UseVisualStyleBackColor = True
        '
        'RightFontSize
        '
        Me.RightFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RightFontSize.FormattingEnabled = True
        Me.RightFontSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.RightFontSize.Location = New System.Drawing.Point(97, 64)
        Me.RightFontSize.Name = "RightFontSize"
        Me.RightFontSize.Size = New System.Drawing.Size(124, 20)
        Me.RightFontSize.TabIndex = 18
        '
        'RightFontPick
        '
        Me.RightFontPick.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.RightFontPick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RightFontPick.FormattingEnabled = True
        Me.RightFontPick.Location = New System.Drawing.Point(97, 22)
        Me.RightFontPick.Name = "RightFontPick"
        Me.RightFontPick.SelectFontName = ""
        Me.RightFontPick.Size = New System.Drawing.Size(124, 22)
        Me.RightFontPick.TabIndex = 17
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 135)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(61, 20)
        Me.Label15.TabIndex = 15
        Me.Label15.Text = "Italic :"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(6, 99)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(61, 20)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "Bold :"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(6, 63)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(61, 20)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = "Size :"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(6, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(61, 20)
        Me.Label18.TabIndex = 12
        Me.Label18.Text = "Font :"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.MidItalic)
        Me.GroupBox2.Controls.Add(Me.MidBold)
        Me.GroupBox2.Controls.Add(Me.MidFontSize)
        Me.GroupBox2.Controls.Add(Me.MidFontPick)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Location = New System.Drawing.Point(311, 7)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(250, 250)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Mid Font"
        '
        'MidItalic
        '
        Me.MidItalic.AutoSize = True
        Me.MidItalic.Location = New System.Drawing.Point(97, 141)
        Me.MidItalic.Name = "MidItalic"
        Me.MidItalic.Size = New System.Drawing.Size(15, 14)
        Me.MidItalic.TabIndex = 20
        Me.MidItalic.UseVisualStyleBackColor = True
        '
        'MidBold
        '
        Me.MidBold.AutoSize = True
        Me.MidBold.Location = New System.Drawing.Point(97, 105)
        Me.MidBold.Name = "MidBold"
        Me.MidBold.Size = New System.Drawing.Size(15, 14)
        Me.MidBold.TabIndex = 19
        Me.MidBold.UseVisualStyleBackColor = True
        '
        'MidFontSize
        '
        Me.MidFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MidFontSize.FormattingEnabled = True
        Me.MidFontSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.MidFontSize.Location = New System.Drawing.Point(97, 66)
        Me.MidFontSize.Name = "MidFontSize"
        Me.MidFontSize.Size = New System.Drawing.Size(121, 20)
        Me.MidFontSize.TabIndex = 18
        '
        'MidFontPick
        '
        Me.MidFontPick.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.MidFontPick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MidFontPick.FormattingEnabled = True
        Me.MidFontPick.Location = New System.Drawing.Point(97, 24)
        Me.MidFontPick.Name = "MidFontPick"
        Me.MidFontPick.SelectFontName = ""
        Me.MidFontPick.Size = New System.Drawing.Size(121, 22)
        Me.MidFontPick.TabIndex = 17
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 137)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 20)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Italic :"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 101)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 20)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Bold :"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 65)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(61, 20)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Size :"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 26)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(61, 20)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Font :"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LegendItalic)
        Me.GroupBox1.Controls.Add(Me.LegendBold)
        Me.GroupBox1.Controls.Add(Me.LegendFontSize)
        Me.GroupBox1.Controls.Add(Me.LegendFontPick)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(250, 250)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Legend Font"
        '
        'LegendItalic
        '
        Me.LegendItalic.AutoSize = True
        Me.LegendItalic.Location = New System.Drawing.Point(97, 144)
        Me.LegendItalic.Name = "LegendItalic"
        Me.LegendItalic.Size = New System.Drawing.Size(15, 14)
        Me.LegendItalic.TabIndex = 10
        Me.LegendItalic.UseVisualStyleBackColor = True
        '
        'LegendBold
        '
        Me.LegendBold.AutoSize = True
        Me.LegendBold.Location = New System.Drawing.Point(97, 108)
        Me.LegendBold.Name = "LegendBold"
        Me.LegendBold.Size = New System.Drawing.Size(15, 14)
        Me.LegendBold.TabIndex = 9
        Me.LegendBold.UseVisualStyleBackColor = True
        '
        'LegendFontSize
        '
        Me.LegendFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LegendFontSize.FormattingEnabled = True
        Me.LegendFontSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.LegendFontSize.Location = New System.Drawing.Point(97, 69)
        Me.LegendFontSize.Name = "LegendFontSize"
        Me.LegendFontSize.Size = New System.Drawing.Size(123, 20)
        Me.LegendFontSize.TabIndex = 8
        '
        'LegendFontPick
        '
        Me.LegendFontPick.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.LegendFontPick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LegendFontPick.FormattingEnabled = True
        Me.LegendFontPick.Location = New System.Drawing.Point(97, 27)
        Me.LegendFontPick.Name = "LegendFontPick"
        Me.LegendFontPick.SelectFontName = ""
        Me.LegendFontPick.Size = New System.Drawing.Size(123, 22)
        Me.LegendFontPick.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 140)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 20)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Italic :"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 20)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Bold :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 20)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Size :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 20)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Font :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CancelBT
        '
        Me.CancelBT.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBT.Location = New System.Drawing.Point(798, 348)
        Me.CancelBT.Name = "CancelBT"
        Me.CancelBT.Size = New System.Drawing.Size(75, 23)
        Me.CancelBT.TabIndex = 25
        Me.CancelBT.Text = "Cancel"
        '
        'OutBT
        '
        Me.OutBT.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OutBT.Location = New System.Drawing.Point(698, 348)
        Me.OutBT.Name = "OutBT"
        Me.OutBT.Size = New System.Drawing.Size(75, 23)
        Me.OutBT.TabIndex = 24
        Me.OutBT.Text = "OK"
        '
        'Legend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(885, 383)
        Me.Controls.Add(Me.CancelBT)
        Me.Controls.Add(Me.OutBT)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Legend"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Legend Set"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.RightWidthNU4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightWidthNU3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightWidthNU2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightWidthNU1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LegendWidthNU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LegendTextGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents CancelBT As System.Windows.Forms.Button
    Friend WithEvents OutBT As System.Windows.Forms.Button
    Friend WithEvents LegendTextGV As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RightWidthNU1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LegendWidthNU As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents RightWidthNU2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LegendFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents LegendFontPick As ExcelPlanAddin.FontPickerComboBox
    Friend WithEvents LegendItalic As System.Windows.Forms.CheckBox
    Friend WithEvents LegendBold As System.Windows.Forms.CheckBox
    Friend WithEvents RightItalic As System.Windows.Forms.CheckBox
    Friend WithEvents RightBold As System.Windows.Forms.CheckBox
    Friend WithEvents RightFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents RightFontPick As ExcelPlanAddin.FontPickerComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents MidItalic As System.Windows.Forms.CheckBox
    Friend WithEvents MidBold As System.Windows.Forms.CheckBox
    Friend WithEvents MidFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents MidFontPick As ExcelPlanAddin.FontPickerComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents RepeatLegend As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PrintLegend As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents RightWidthNU4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RightWidthNU3 As System.Windows.Forms.NumericUpDown
End Class
