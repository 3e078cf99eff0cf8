<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimeItemSet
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
        Me.CancelBt = New System.Windows.Forms.Button
        Me.OKBt = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label7 = New System.Windows.Forms.Label
        Me.PercentTB = New System.Windows.Forms.TextBox
        Me.BarStyleComboBox = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.ItemTypeCM = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.CodeTB = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.NameTB = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.ActualendDTP = New System.Windows.Forms.DateTimePicker
        Me.ActualstartDTP = New System.Windows.Forms.DateTimePicker
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.TFLabel = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.TWText = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.LimitedDateComboBox = New System.Windows.Forms.DateTimePicker
        Me.Label14 = New System.Windows.Forms.Label
        Me.LimitedComboBox = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.TPLabel = New System.Windows.Forms.Label
        Me.FFLabel = New System.Windows.Forms.Label
        Me.TPText = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.LFText = New System.Windows.Forms.TextBox
        Me.LSText = New System.Windows.Forms.TextBox
        Me.TFloatText = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.FFloatText = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.EendDTP = New System.Windows.Forms.DateTimePicker
        Me.EstartDTP = New System.Windows.Forms.DateTimePicker
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.ItemsListview = New System.Windows.Forms.ListView
        Me.ItemKeyHeader = New System.Windows.Forms.ColumnHeader
        Me.ItemCodeHeader = New System.Windows.Forms.ColumnHeader
        Me.ItemNameHeader = New System.Windows.Forms.ColumnHeader
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RlationRB4 = New System.Windows.Forms.RadioButton
        Me.RlationRB3 = New System.Windows.Forms.RadioButton
        Me.RlationRB2 = New System.Windows.Forms.RadioButton
        Me.RlationRB1 = New System.Windows.Forms.RadioButton
        Me.Label17 = New System.Windows.Forms.Label
        Me.YanshiTB = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.RelationCB = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.DELBT = New System.Windows.Forms.Button
        Me.AddBT = New System.Windows.Forms.Button
        Me.RelationListView = New System.Windows.Forms.ListView
        Me.RelationKeyHeader = New System.Windows.Forms.ColumnHeader
        Me.RelationCodeHeader = New System.Windows.Forms.ColumnHeader
        Me.RelationNameHeader = New System.Windows.Forms.ColumnHeader
        Me.RelationStyleHeader = New System.Windows.Forms.ColumnHeader
        Me.RelationLagHeader = New System.Windows.Forms.ColumnHeader
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.ClearBT = New System.Windows.Forms.Button
        Me.Label20 = New System.Windows.Forms.Label
        Me.ImageLayoutCB = New System.Windows.Forms.ComboBox
        Me.PicButton = New System.Windows.Forms.Button
        Me.TimeItemPicture = New System.Windows.Forms.PictureBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.TimeItemPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CancelBt
        '
        Me.CancelBt.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBt.Location = New System.Drawing.Point(395, 295)
        Me.CancelBt.Name = "CancelBt"
        Me.CancelBt.Size = New System.Drawing.Size(75, 23)
        Me.CancelBt.TabIndex = 5
        Me.CancelBt.Text = "取消"
        Me.CancelBt.UseVisualStyleBackColor = True
        '
        'OKBt
        '
        Me.OKBt.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBt.Location = New System.Drawing.Point(302, 295)
        Me.OKBt.Name = "OKBt"
        Me.OKBt.Size = New System.Drawing.Size(75, 23)
        Me.OKBt.TabIndex = 4
        Me.OKBt.Text = "确定"
        Me.OKBt.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(-2, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(487, 276)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.PercentTB)
        Me.TabPage1.Controls.Add(Me.BarStyleComboBox)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.ItemTypeCM)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.CodeTB)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.NameTB)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(479, 250)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "常规"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 174)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "完成百分比"
        '
        'PercentTB
        '
        Me.PercentTB.Location = New System.Drawing.Point(65, 171)
        Me.PercentTB.Name = "PercentTB"
        Me.PercentTB.Size = New System.Drawing.Size(160, 21)
        Me.PercentTB.TabIndex = 32
        '
        'BarStyleComboBox
        '
        Me.BarStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BarStyleComboBox.Location = New System.Drawing.Point(306, 101)
        Me.BarStyleComboBox.Name = "BarStyleComboBox"
        Me.BarStyleComboBox.Size = New System.Drawing.Size(160, 20)
        Me.BarStyleComboBox.TabIndex = 31
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(231, 105)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 16)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "条形样式"
        '
        'ItemTypeCM
        '
        Me.ItemTypeCM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ItemTypeCM.Location = New System.Drawing.Point(65, 101)
        Me.ItemTypeCM.Name = "ItemTypeCM"
        Me.ItemTypeCM.Size = New System.Drawing.Size(160, 20)
        Me.ItemTypeCM.TabIndex = 29
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 105)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "类型"
        '
        'CodeTB
        '
        Me.CodeTB.Location = New System.Drawing.Point(65, 27)
        Me.CodeTB.Name = "CodeTB"
        Me.CodeTB.Size = New System.Drawing.Size(160, 21)
        Me.CodeTB.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 16)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "编号"
        '
        'NameTB
        '
        Me.NameTB.Location = New System.Drawing.Point(305, 30)
        Me.NameTB.Name = "NameTB"
        Me.NameTB.Size = New System.Drawing.Size(161, 21)
        Me.NameTB.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(231, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "名称"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ActualendDTP)
        Me.TabPage2.Controls.Add(Me.ActualstartDTP)
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.TFLabel)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.TWText)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.LimitedDateComboBox)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.LimitedComboBox)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.TPLabel)
        Me.TabPage2.Controls.Add(Me.FFLabel)
        Me.TabPage2.Controls.Add(Me.TPText)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.LFText)
        Me.TabPage2.Controls.Add(Me.LSText)
        Me.TabPage2.Controls.Add(Me.TFloatText)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.FFloatText)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.EendDTP)
        Me.TabPage2.Controls.Add(Me.EstartDTP)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(479, 250)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "进度"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ActualendDTP
        '
        Me.ActualendDTP.Location = New System.Drawing.Point(308, 215)
        Me.ActualendDTP.Name = "ActualendDTP"
        Me.ActualendDTP.Size = New System.Drawing.Size(170, 21)
        Me.ActualendDTP.TabIndex = 74
        '
        'ActualstartDTP
        '
        Me.ActualstartDTP.Location = New System.Drawing.Point(65, 215)
        Me.ActualstartDTP.Name = "ActualstartDTP"
        Me.ActualstartDTP.Size = New System.Drawing.Size(170, 21)
        Me.ActualstartDTP.TabIndex = 73
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(241, 219)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 16)
        Me.Label21.TabIndex = 72
        Me.Label21.Text = "实际完成"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(1, 219)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(56, 16)
        Me.Label22.TabIndex = 71
        Me.Label22.Text = "实际开始"
        '
        'TFLabel
        '
        Me.TFLabel.Location = New System.Drawing.Point(433, 107)
        Me.TFLabel.Name = "TFLabel"
        Me.TFLabel.Size = New System.Drawing.Size(36, 16)
        Me.TFLabel.TabIndex = 70
        Me.TFLabel.Text = "天"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(433, 142)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(36, 16)
        Me.Label19.TabIndex = 69
        Me.Label19.Text = "秒"
        '
        'TWText
        '
        Me.TWText.Location = New System.Drawing.Point(308, 139)
        Me.TWText.Name = "TWText"
        Me.TWText.ReadOnly = True
        Me.TWText.Size = New System.Drawing.Size(112, 21)
        Me.TWText.TabIndex = 68
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(243, 144)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(56, 16)
        Me.Label18.TabIndex = 67
        Me.Label18.Text = "总浮动"
        '
        'LimitedDateComboBox
        '
        Me.LimitedDateComboBox.Location = New System.Drawing.Point(308, 179)
        Me.LimitedDateComboBox.Name = "LimitedDateComboBox"
        Me.LimitedDateComboBox.Size = New System.Drawing.Size(170, 21)
        Me.LimitedDateComboBox.TabIndex = 66
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(243, 183)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 16)
        Me.Label14.TabIndex = 65
        Me.Label14.Text = "限制日期"
        '
        'LimitedComboBox
        '
        Me.LimitedComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LimitedComboBox.Location = New System.Drawing.Point(63, 180)
        Me.LimitedComboBox.Name = "LimitedComboBox"
        Me.LimitedComboBox.Size = New System.Drawing.Size(170, 20)
        Me.LimitedComboBox.TabIndex = 64
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(1, 184)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 16)
        Me.Label15.TabIndex = 63
        Me.Label15.Text = "限制类型"
        '
        'TPLabel
        '
        Me.TPLabel.Location = New System.Drawing.Point(203, 144)
        Me.TPLabel.Name = "TPLabel"
        Me.TPLabel.Size = New System.Drawing.Size(36, 16)
        Me.TPLabel.TabIndex = 62
        Me.TPLabel.Text = "天"
        '
        'FFLabel
        '
        Me.FFLabel.Location = New System.Drawing.Point(203, 110)
        Me.FFLabel.Name = "FFLabel"
        Me.FFLabel.Size = New System.Drawing.Size(36, 16)
        Me.FFLabel.TabIndex = 61
        Me.FFLabel.Text = "天"
        '
        'TPText
        '
        Me.TPText.Location = New System.Drawing.Point(65, 141)
        Me.TPText.Name = "TPText"
        Me.TPText.ReadOnly = True
        Me.TPText.Size = New System.Drawing.Size(112, 21)
        Me.TPText.TabIndex = 60
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(1, 146)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 16)
        Me.Label9.TabIndex = 59
        Me.Label9.Text = "期望时间"
        '
        'LFText
        '
        Me.LFText.Location = New System.Drawing.Point(308, 71)
        Me.LFText.Name = "LFText"
        Me.LFText.ReadOnly = True
        Me.LFText.Size = New System.Drawing.Size(170, 21)
        Me.LFText.TabIndex = 58
        '
        'LSText
        '
        Me.LSText.Location = New System.Drawing.Point(65, 71)
        Me.LSText.Name = "LSText"
        Me.LSText.ReadOnly = True
        Me.LSText.Size = New System.Drawing.Size(170, 21)
        Me.LSText.TabIndex = 57
        '
        'TFloatText
        '
        Me.TFloatText.Location = New System.Drawing.Point(308, 107)
        Me.TFloatText.Name = "TFloatText"
        Me.TFloatText.ReadOnly = True
        Me.TFloatText.Size = New System.Drawing.Size(112, 21)
        Me.TFloatText.TabIndex = 56
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(243, 112)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 16)
        Me.Label10.TabIndex = 55
        Me.Label10.Text = "总浮动"
        '
        'FFloatText
        '
        Me.FFloatText.Location = New System.Drawing.Point(65, 107)
        Me.FFloatText.Name = "FFloatText"
        Me.FFloatText.ReadOnly = True
        Me.FFloatText.Size = New System.Drawing.Size(112, 21)
        Me.FFloatText.TabIndex = 54
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(1, 110)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 16)
        Me.Label11.TabIndex = 53
        Me.Label11.Text = "自由浮动"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(243, 73)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 16)
        Me.Label12.TabIndex = 52
        Me.Label12.Text = "最晚完成"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(1, 76)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 16)
        Me.Label13.TabIndex = 51
        Me.Label13.Text = "最早开始"
        '
        'EendDTP
        '
        Me.EendDTP.Location = New System.Drawing.Point(308, 34)
        Me.EendDTP.Name = "EendDTP"
        Me.EendDTP.Size = New System.Drawing.Size(170, 21)
        Me.EendDTP.TabIndex = 50
        '
        'EstartDTP
        '
        Me.EstartDTP.Location = New System.Drawing.Point(65, 34)
        Me.EstartDTP.Name = "EstartDTP"
        Me.EstartDTP.Size = New System.Drawing.Size(170, 21)
        Me.EstartDTP.TabIndex = 49
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(241, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 48
        Me.Label4.Text = "完成时间"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(-2, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 47
        Me.Label3.Text = "开始时间"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ItemsListview)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Controls.Add(Me.YanshiTB)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.RelationCB)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.DELBT)
        Me.TabPage3.Controls.Add(Me.AddBT)
        Me.TabPage3.Controls.Add(Me.RelationListView)
        Me.TabPage3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(479, 250)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "依赖"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'ItemsListview
        '
        Me.ItemsListview.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.ItemsListview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ItemsListview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ItemKeyHeader, Me.ItemCodeHeader, Me.ItemNameHeader})
        Me.ItemsListview.FullRowSelect = True
        Me.ItemsListview.GridLines = True
        Me.ItemsListview.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ItemsListview.HideSelection = False
        Me.ItemsListview.Location = New System.Drawing.Point(0, 3)
        Me.ItemsListview.Name = "ItemsListview"
        Me.ItemsListview.Size = New System.Drawing.Size(368, 226)
        Me.ItemsListview.TabIndex = 9
        Me.ItemsListview.UseCompatibleStateImageBehavior = False
        Me.ItemsListview.View = System.Windows.Forms.View.Details
        Me.ItemsListview.Visible = False
        '
        'ItemKeyHeader
        '
        Me.ItemKeyHeader.Text = "key"
        Me.ItemKeyHeader.Width = 0
        '
        'ItemCodeHeader
        '
        Me.ItemCodeHeader.Text = "编号"
        Me.ItemCodeHeader.Width = 100
        '
        'ItemNameHeader
        '
        Me.ItemNameHeader.Text = "名称"
        Me.ItemNameHeader.Width = 250
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RlationRB4)
        Me.GroupBox1.Controls.Add(Me.RlationRB3)
        Me.GroupBox1.Controls.Add(Me.RlationRB2)
        Me.GroupBox1.Controls.Add(Me.RlationRB1)
        Me.GroupBox1.Location = New System.Drawing.Point(377, 70)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(99, 114)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "依赖关系"
        '
        'RlationRB4
        '
        Me.RlationRB4.AutoSize = True
        Me.RlationRB4.Location = New System.Drawing.Point(6, 85)
        Me.RlationRB4.Name = "RlationRB4"
        Me.RlationRB4.Size = New System.Drawing.Size(77, 16)
        Me.RlationRB4.TabIndex = 3
        Me.RlationRB4.TabStop = True
        Me.RlationRB4.Text = "完成->完成"
        Me.RlationRB4.UseVisualStyleBackColor = True
        '
        'RlationRB3
        '
        Me.RlationRB3.AutoSize = True
        Me.RlationRB3.Location = New System.Drawing.Point(6, 64)
        Me.RlationRB3.Name = "RlationRB3"
        Me.RlationRB3.Size = New System.Drawing.Size(77, 16)
        Me.RlationRB3.TabIndex = 2
        Me.RlationRB3.TabStop = True
        Me.RlationRB3.Text = "开始->完成"
        Me.RlationRB3.UseVisualStyleBackColor = True
        '
        'RlationRB2
        '
        Me.RlationRB2.AutoSize = True
        Me.RlationRB2.Location = New System.Drawing.Point(6, 42)
        Me.RlationRB2.Name = "RlationRB2"
        Me.RlationRB2.Size = New System.Drawing.Size(77, 16)
        Me.RlationRB2.TabIndex = 1
        Me.RlationRB2.TabStop = True
        Me.RlationRB2.Text = "完成->开始"
        Me.RlationRB2.UseVisualStyleBackColor = True
        '
        'RlationRB1
        '
        Me.RlationRB1.AutoSize = True
        Me.RlationRB1.Checked = True
        Me.RlationRB1.Location = New System.Drawing.Point(6, 20)
        Me.RlationRB1.Name = "RlationRB1"
        Me.RlationRB1.Size = New System.Drawing.Size(77, 16)
        Me.RlationRB1.TabIndex = 0
        Me.RlationRB1.TabStop = True
        Me.RlationRB1.Text = "开始->开始"
        Me.RlationRB1.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(426, 202)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 12)
        Me.Label17.TabIndex = 14
        Me.Label17.Text = "秒"
        '
        'YanshiTB
        '
        Me.YanshiTB.Location = New System.Drawing.Point(296, 199)
        Me.YanshiTB.Name = "YanshiTB"
        Me.YanshiTB.Size = New System.Drawing.Size(124, 21)
        Me.YanshiTB.TabIndex = 13
        Me.YanshiTB.Text = "0"
        Me.YanshiTB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(237, 203)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 12)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "类型"
        '
        'RelationCB
        '
        Me.RelationCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RelationCB.FormattingEnabled = True
        Me.RelationCB.Location = New System.Drawing.Point(87, 200)
        Me.RelationCB.Name = "RelationCB"
        Me.RelationCB.Size = New System.Drawing.Size(121, 20)
        Me.RelationCB.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 203)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "类型"
        '
        'DELBT
        '
        Me.DELBT.Location = New System.Drawing.Point(389, 41)
        Me.DELBT.Name = "DELBT"
        Me.DELBT.Size = New System.Drawing.Size(75, 23)
        Me.DELBT.TabIndex = 2
        Me.DELBT.Text = "删除"
        Me.DELBT.UseVisualStyleBackColor = True
        '
        'AddBT
        '
        Me.AddBT.Location = New System.Drawing.Point(389, 3)
        Me.AddBT.Name = "AddBT"
        Me.AddBT.Size = New System.Drawing.Size(75, 23)
        Me.AddBT.TabIndex = 1
        Me.AddBT.Text = "添加"
        Me.AddBT.UseVisualStyleBackColor = True
        '
        'RelationListView
        '
        Me.RelationListView.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.RelationListView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RelationListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.RelationKeyHeader, Me.RelationCodeHeader, Me.RelationNameHeader, Me.RelationStyleHeader, Me.RelationLagHeader})
        Me.RelationListView.FullRowSelect = True
        Me.RelationListView.GridLines = True
        Me.RelationListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.RelationListView.Location = New System.Drawing.Point(3, 3)
        Me.RelationListView.MultiSelect = False
        Me.RelationListView.Name = "RelationListView"
        Me.RelationListView.Size = New System.Drawing.Size(368, 181)
        Me.RelationListView.TabIndex = 0
        Me.RelationListView.UseCompatibleStateImageBehavior = False
        Me.RelationListView.View = System.Windows.Forms.View.Details
        '
        'RelationKeyHeader
        '
        Me.RelationKeyHeader.Text = "key"
        Me.RelationKeyHeader.Width = 0
        '
        'RelationCodeHeader
        '
        Me.RelationCodeHeader.Text = "编号"
        '
        'RelationNameHeader
        '
        Me.RelationNameHeader.Text = "名称"
        Me.RelationNameHeader.Width = 160
        '
        'RelationStyleHeader
        '
        Me.RelationStyleHeader.Text = "类型"
        Me.RelationStyleHeader.Width = 70
        '
        'RelationLagHeader
        '
        Me.RelationLagHeader.Text = "延时"
        Me.RelationLagHeader.Width = 80
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ClearBT)
        Me.TabPage4.Controls.Add(Me.Label20)
        Me.TabPage4.Controls.Add(Me.ImageLayoutCB)
        Me.TabPage4.Controls.Add(Me.PicButton)
        Me.TabPage4.Controls.Add(Me.TimeItemPicture)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(479, 250)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "工作图片"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ClearBT
        '
        Me.ClearBT.Location = New System.Drawing.Point(17, 60)
        Me.ClearBT.Name = "ClearBT"
        Me.ClearBT.Size = New System.Drawing.Size(75, 23)
        Me.ClearBT.TabIndex = 14
        Me.ClearBT.Text = "清除图片"
        Me.ClearBT.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(17, 107)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(53, 12)
        Me.Label20.TabIndex = 13
        Me.Label20.Text = "显示方式"
        '
        'ImageLayoutCB
        '
        Me.ImageLayoutCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ImageLayoutCB.FormattingEnabled = True
        Me.ImageLayoutCB.Items.AddRange(New Object() {"等比例", "拉伸"})
        Me.ImageLayoutCB.Location = New System.Drawing.Point(17, 137)
        Me.ImageLayoutCB.Name = "ImageLayoutCB"
        Me.ImageLayoutCB.Size = New System.Drawing.Size(75, 20)
        Me.ImageLayoutCB.TabIndex = 12
        '
        'PicButton
        '
        Me.PicButton.Location = New System.Drawing.Point(17, 17)
        Me.PicButton.Name = "PicButton"
        Me.PicButton.Size = New System.Drawing.Size(75, 23)
        Me.PicButton.TabIndex = 11
        Me.PicButton.Text = "选择图片"
        Me.PicButton.UseVisualStyleBackColor = True
        '
        'TimeItemPicture
        '
        Me.TimeItemPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TimeItemPicture.Location = New System.Drawing.Point(163, 17)
        Me.TimeItemPicture.Name = "TimeItemPicture"
        Me.TimeItemPicture.Size = New System.Drawing.Size(299, 201)
        Me.TimeItemPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TimeItemPicture.TabIndex = 10
        Me.TimeItemPicture.TabStop = False
        '
        'TimeItemSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(482, 330)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CancelBt)
        Me.Controls.Add(Me.OKBt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TimeItemSet"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "工作属性"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.TimeItemPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CancelBt As System.Windows.Forms.Button
    Friend WithEvents OKBt As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PercentTB As System.Windows.Forms.TextBox
    Friend WithEvents BarStyleComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ItemTypeCM As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CodeTB As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NameTB As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TWText As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents LimitedDateComboBox As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LimitedComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TPLabel As System.Windows.Forms.Label
    Friend WithEvents FFLabel As System.Windows.Forms.Label
    Friend WithEvents TPText As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LFText As System.Windows.Forms.TextBox
    Friend WithEvents LSText As System.Windows.Forms.TextBox
    Friend WithEvents TFloatText As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents FFloatText As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents EendDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents EstartDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ClearBT As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ImageLayoutCB As System.Windows.Forms.ComboBox
    Friend WithEvents PicButton As System.Windows.Forms.Button
    Friend WithEvents TimeItemPicture As System.Windows.Forms.PictureBox
    Friend WithEvents RelationListView As System.Windows.Forms.ListView
    Friend WithEvents RelationKeyHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents RelationCodeHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents RelationNameHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents RelationStyleHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DELBT As System.Windows.Forms.Button
    Friend WithEvents AddBT As System.Windows.Forms.Button
    Friend WithEvents TFLabel As System.Windows.Forms.Label
    Friend WithEvents RelationLagHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ItemsListview As System.Windows.Forms.ListView
    Friend WithEvents ItemKeyHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ItemCodeHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ItemNameHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents YanshiTB As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents RelationCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RlationRB1 As System.Windows.Forms.RadioButton
    Friend WithEvents RlationRB4 As System.Windows.Forms.RadioButton
    Friend WithEvents RlationRB3 As System.Windows.Forms.RadioButton
    Friend WithEvents RlationRB2 As System.Windows.Forms.RadioButton
    Friend WithEvents ActualendDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents ActualstartDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
End Class
