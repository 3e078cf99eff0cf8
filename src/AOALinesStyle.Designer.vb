<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AOALinesStyle
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    'Required by the Windows Form Designer. The Box-named fields below (ALineUpDown, ALineStyleBox, ...) are
    'renamed copies from another version of this form; the code uses the CB-named controls, so only those are created.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.AoaLineTab = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ALineTypeCB = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ALineUD = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ALineStyleCB = New Global.ExcelPlanAddin.LineStyleComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ALineColorPickerCB = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.AShapeNameCB = New System.Windows.Forms.ComboBox()
        Me.AShowName = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ALineFontName = New Global.ExcelPlanAddin.FontPickerComboBox()
        Me.ALineFontSize = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ALineFontStyle = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ALineFontColor = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.ALBackGrandCB = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ALBrushKindComb = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ALBGNUDHeignt = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ALBackgroundColorComb = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ALHatchStyleCB = New Global.ExcelPlanAddin.HatchStyleComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ALImageLayoutCB = New System.Windows.Forms.ComboBox()
        Me.ALSelectPB = New System.Windows.Forms.Button()
        Me.ALClearB = New System.Windows.Forms.Button()
        Me.ALBGPicture = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.DLineTypeCB = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.DLineUD = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.DLineStyleCB = New Global.ExcelPlanAddin.LineStyleComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.DColorPickerCB = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.DShapeNameCB = New System.Windows.Forms.ComboBox()
        Me.DShowName = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.DLineFontName = New Global.ExcelPlanAddin.FontPickerComboBox()
        Me.DLineFontSize = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.DLineFontStyle = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.DLineFontColor = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.DLBackGrandCB = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.DLBrushKindComb = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.DLBGNUDHeignt = New System.Windows.Forms.NumericUpDown()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.DLBackgroundColorComb = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.DLHatchStyleCB = New Global.ExcelPlanAddin.HatchStyleComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.DLImageLayoutCB = New System.Windows.Forms.ComboBox()
        Me.DLSelectPB = New System.Windows.Forms.Button()
        Me.DLClearB = New System.Windows.Forms.Button()
        Me.DLBGPicture = New System.Windows.Forms.PictureBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TLineTypeCB = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TLineUD = New System.Windows.Forms.NumericUpDown()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TLineStyleCB = New Global.ExcelPlanAddin.LineStyleComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TColorPickerCB = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TShapeNameCB = New System.Windows.Forms.ComboBox()
        Me.TShowName = New System.Windows.Forms.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TLineFontName = New Global.ExcelPlanAddin.FontPickerComboBox()
        Me.TLineFontSize = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TLineFontStyle = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TLineFontColor = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.TLBackGrandCB = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TLBrushKindComb = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TLBGNUDHeignt = New System.Windows.Forms.NumericUpDown()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TLBackgroundColorComb = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TLHatchStyleCB = New Global.ExcelPlanAddin.HatchStyleComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TLImageLayoutCB = New System.Windows.Forms.ComboBox()
        Me.TLSelectPB = New System.Windows.Forms.Button()
        Me.TLClearB = New System.Windows.Forms.Button()
        Me.TLBGPicture = New System.Windows.Forms.PictureBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.KLineTypeCB = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.KLineUD = New System.Windows.Forms.NumericUpDown()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.KLineStyleCB = New Global.ExcelPlanAddin.LineStyleComboBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.KColorPickerCB = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.KShapeNameCB = New System.Windows.Forms.ComboBox()
        Me.KShowName = New System.Windows.Forms.CheckBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.KLineFontName = New Global.ExcelPlanAddin.FontPickerComboBox()
        Me.KLineFontSize = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.KLineFontStyle = New System.Windows.Forms.ComboBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.KLineFontColor = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.kLBackGrandCB = New System.Windows.Forms.CheckBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.kLBrushKindComb = New System.Windows.Forms.ComboBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.kLBGNUDHeignt = New System.Windows.Forms.NumericUpDown()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.kLBackgroundColorComb = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.kLHatchStyleCB = New Global.ExcelPlanAddin.HatchStyleComboBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.kLImageLayoutCB = New System.Windows.Forms.ComboBox()
        Me.kLSelectPB = New System.Windows.Forms.Button()
        Me.kLClearB = New System.Windows.Forms.Button()
        Me.kLBGPicture = New System.Windows.Forms.PictureBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.FLineTypeCB = New System.Windows.Forms.ComboBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.FLineUD = New System.Windows.Forms.NumericUpDown()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.FLineStyleCB = New Global.ExcelPlanAddin.LineStyleComboBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.FLineColorPickerCB = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.FShapeNameCB = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.QLineUD = New System.Windows.Forms.NumericUpDown()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.QLineStyleCB = New Global.ExcelPlanAddin.LineStyleComboBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.QColorPickerCB = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.FLBackGrandCB = New System.Windows.Forms.CheckBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.FLBrushKindComb = New System.Windows.Forms.ComboBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.FLBGNUDHeignt = New System.Windows.Forms.NumericUpDown()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.FLBackgroundColorComb = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.FLHatchStyleCB = New Global.ExcelPlanAddin.HatchStyleComboBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.FLImageLayoutCB = New System.Windows.Forms.ComboBox()
        Me.FLSelectPB = New System.Windows.Forms.Button()
        Me.FLClearB = New System.Windows.Forms.Button()
        Me.FLBGPicture = New System.Windows.Forms.PictureBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.HeadLineShape = New Global.ExcelPlanAddin.ShapeComboBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.HeadLineSize = New System.Windows.Forms.NumericUpDown()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.HeadLineWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.HeadLineStyle = New Global.ExcelPlanAddin.LineStyleComboBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.HeadLineColor = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.HeadCodeStyle = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.HeadFontName = New Global.ExcelPlanAddin.FontPickerComboBox()
        Me.HeadFontSize = New System.Windows.Forms.ComboBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.HeadFontShape = New System.Windows.Forms.ComboBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.HeadFontColor = New Global.ExcelPlanAddin.ColorPickerComboBox()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.AOAPointPicture = New System.Windows.Forms.PictureBox()
        Me.PicButton = New System.Windows.Forms.Button()
        Me.ClearBT = New System.Windows.Forms.Button()
        Me.UseTimeItemImage = New System.Windows.Forms.CheckBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.WZUsedColCB = New System.Windows.Forms.ComboBox()
        Me.WZContentCB = New System.Windows.Forms.ComboBox()
        Me.WZPositionCB = New System.Windows.Forms.ComboBox()
        Me.DELBT = New System.Windows.Forms.Button()
        Me.AddBT = New System.Windows.Forms.Button()
        Me.ItemsListView = New System.Windows.Forms.ListView()
        Me.FItemKind = New System.Windows.Forms.ColumnHeader()
        Me.FPosition = New System.Windows.Forms.ColumnHeader()
        Me.FContent = New System.Windows.Forms.ColumnHeader()
        Me.FItemUsed = New System.Windows.Forms.ColumnHeader()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.AoaLineTab.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        CType(Me.ALineUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ALBGNUDHeignt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ALBGPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DLineUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DLBGNUDHeignt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DLBGPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TLineUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TLBGNUDHeignt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TLBGPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KLineUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.kLBGNUDHeignt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.kLBGPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FLineUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QLineUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FLBGNUDHeignt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FLBGPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HeadLineSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HeadLineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AOAPointPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.AoaLineTab.Controls.Add(Me.TabPage1)
        Me.AoaLineTab.Controls.Add(Me.TabPage2)
        Me.AoaLineTab.Controls.Add(Me.TabPage3)
        Me.AoaLineTab.Controls.Add(Me.TabPage4)
        Me.AoaLineTab.Controls.Add(Me.TabPage5)
        Me.AoaLineTab.Controls.Add(Me.TabPage6)
        Me.AoaLineTab.Controls.Add(Me.TabPage7)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox11)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ALineTypeCB)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ALineUD)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ALineStyleCB)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.ALineColorPickerCB)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.AShapeNameCB)
        Me.GroupBox1.Controls.Add(Me.AShowName)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.ALineFontName)
        Me.GroupBox1.Controls.Add(Me.ALineFontSize)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.ALineFontStyle)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.ALineFontColor)
        Me.GroupBox11.Controls.Add(Me.ALBackGrandCB)
        Me.GroupBox11.Controls.Add(Me.Label9)
        Me.GroupBox11.Controls.Add(Me.ALBrushKindComb)
        Me.GroupBox11.Controls.Add(Me.Label10)
        Me.GroupBox11.Controls.Add(Me.ALBGNUDHeignt)
        Me.GroupBox11.Controls.Add(Me.Label11)
        Me.GroupBox11.Controls.Add(Me.ALBackgroundColorComb)
        Me.GroupBox11.Controls.Add(Me.Label12)
        Me.GroupBox11.Controls.Add(Me.ALHatchStyleCB)
        Me.GroupBox11.Controls.Add(Me.Label13)
        Me.GroupBox11.Controls.Add(Me.ALImageLayoutCB)
        Me.GroupBox11.Controls.Add(Me.ALSelectPB)
        Me.GroupBox11.Controls.Add(Me.ALClearB)
        Me.GroupBox11.Controls.Add(Me.ALBGPicture)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox23)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.DLineTypeCB)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.DLineUD)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.DLineStyleCB)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.DColorPickerCB)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.DShapeNameCB)
        Me.GroupBox2.Controls.Add(Me.DShowName)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.DLineFontName)
        Me.GroupBox2.Controls.Add(Me.DLineFontSize)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.DLineFontStyle)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.DLineFontColor)
        Me.GroupBox23.Controls.Add(Me.DLBackGrandCB)
        Me.GroupBox23.Controls.Add(Me.Label22)
        Me.GroupBox23.Controls.Add(Me.DLBrushKindComb)
        Me.GroupBox23.Controls.Add(Me.Label23)
        Me.GroupBox23.Controls.Add(Me.DLBGNUDHeignt)
        Me.GroupBox23.Controls.Add(Me.Label24)
        Me.GroupBox23.Controls.Add(Me.DLBackgroundColorComb)
        Me.GroupBox23.Controls.Add(Me.Label25)
        Me.GroupBox23.Controls.Add(Me.DLHatchStyleCB)
        Me.GroupBox23.Controls.Add(Me.Label26)
        Me.GroupBox23.Controls.Add(Me.DLImageLayoutCB)
        Me.GroupBox23.Controls.Add(Me.DLSelectPB)
        Me.GroupBox23.Controls.Add(Me.DLClearB)
        Me.GroupBox23.Controls.Add(Me.DLBGPicture)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Controls.Add(Me.GroupBox14)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.TLineTypeCB)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.TLineUD)
        Me.GroupBox3.Controls.Add(Me.Label29)
        Me.GroupBox3.Controls.Add(Me.TLineStyleCB)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.TColorPickerCB)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Controls.Add(Me.TShapeNameCB)
        Me.GroupBox3.Controls.Add(Me.TShowName)
        Me.GroupBox3.Controls.Add(Me.Label32)
        Me.GroupBox3.Controls.Add(Me.TLineFontName)
        Me.GroupBox3.Controls.Add(Me.TLineFontSize)
        Me.GroupBox3.Controls.Add(Me.Label33)
        Me.GroupBox3.Controls.Add(Me.TLineFontStyle)
        Me.GroupBox3.Controls.Add(Me.Label34)
        Me.GroupBox3.Controls.Add(Me.TLineFontColor)
        Me.GroupBox14.Controls.Add(Me.TLBackGrandCB)
        Me.GroupBox14.Controls.Add(Me.Label35)
        Me.GroupBox14.Controls.Add(Me.TLBrushKindComb)
        Me.GroupBox14.Controls.Add(Me.Label36)
        Me.GroupBox14.Controls.Add(Me.TLBGNUDHeignt)
        Me.GroupBox14.Controls.Add(Me.Label37)
        Me.GroupBox14.Controls.Add(Me.TLBackgroundColorComb)
        Me.GroupBox14.Controls.Add(Me.Label38)
        Me.GroupBox14.Controls.Add(Me.TLHatchStyleCB)
        Me.GroupBox14.Controls.Add(Me.Label39)
        Me.GroupBox14.Controls.Add(Me.TLImageLayoutCB)
        Me.GroupBox14.Controls.Add(Me.TLSelectPB)
        Me.GroupBox14.Controls.Add(Me.TLClearB)
        Me.GroupBox14.Controls.Add(Me.TLBGPicture)
        Me.TabPage4.Controls.Add(Me.GroupBox4)
        Me.TabPage4.Controls.Add(Me.GroupBox16)
        Me.GroupBox4.Controls.Add(Me.Label40)
        Me.GroupBox4.Controls.Add(Me.KLineTypeCB)
        Me.GroupBox4.Controls.Add(Me.Label41)
        Me.GroupBox4.Controls.Add(Me.KLineUD)
        Me.GroupBox4.Controls.Add(Me.Label42)
        Me.GroupBox4.Controls.Add(Me.KLineStyleCB)
        Me.GroupBox4.Controls.Add(Me.Label43)
        Me.GroupBox4.Controls.Add(Me.KColorPickerCB)
        Me.GroupBox4.Controls.Add(Me.Label44)
        Me.GroupBox4.Controls.Add(Me.KShapeNameCB)
        Me.GroupBox4.Controls.Add(Me.KShowName)
        Me.GroupBox4.Controls.Add(Me.Label45)
        Me.GroupBox4.Controls.Add(Me.KLineFontName)
        Me.GroupBox4.Controls.Add(Me.KLineFontSize)
        Me.GroupBox4.Controls.Add(Me.Label46)
        Me.GroupBox4.Controls.Add(Me.KLineFontStyle)
        Me.GroupBox4.Controls.Add(Me.Label47)
        Me.GroupBox4.Controls.Add(Me.KLineFontColor)
        Me.GroupBox16.Controls.Add(Me.kLBackGrandCB)
        Me.GroupBox16.Controls.Add(Me.Label48)
        Me.GroupBox16.Controls.Add(Me.kLBrushKindComb)
        Me.GroupBox16.Controls.Add(Me.Label49)
        Me.GroupBox16.Controls.Add(Me.kLBGNUDHeignt)
        Me.GroupBox16.Controls.Add(Me.Label50)
        Me.GroupBox16.Controls.Add(Me.kLBackgroundColorComb)
        Me.GroupBox16.Controls.Add(Me.Label51)
        Me.GroupBox16.Controls.Add(Me.kLHatchStyleCB)
        Me.GroupBox16.Controls.Add(Me.Label52)
        Me.GroupBox16.Controls.Add(Me.kLImageLayoutCB)
        Me.GroupBox16.Controls.Add(Me.kLSelectPB)
        Me.GroupBox16.Controls.Add(Me.kLClearB)
        Me.GroupBox16.Controls.Add(Me.kLBGPicture)
        Me.TabPage5.Controls.Add(Me.GroupBox19)
        Me.TabPage5.Controls.Add(Me.GroupBox5)
        Me.TabPage5.Controls.Add(Me.GroupBox21)
        Me.GroupBox19.Controls.Add(Me.Label53)
        Me.GroupBox19.Controls.Add(Me.FLineTypeCB)
        Me.GroupBox19.Controls.Add(Me.Label54)
        Me.GroupBox19.Controls.Add(Me.FLineUD)
        Me.GroupBox19.Controls.Add(Me.Label55)
        Me.GroupBox19.Controls.Add(Me.FLineStyleCB)
        Me.GroupBox19.Controls.Add(Me.Label56)
        Me.GroupBox19.Controls.Add(Me.FLineColorPickerCB)
        Me.GroupBox19.Controls.Add(Me.Label57)
        Me.GroupBox19.Controls.Add(Me.FShapeNameCB)
        Me.GroupBox5.Controls.Add(Me.Label58)
        Me.GroupBox5.Controls.Add(Me.QLineUD)
        Me.GroupBox5.Controls.Add(Me.Label59)
        Me.GroupBox5.Controls.Add(Me.QLineStyleCB)
        Me.GroupBox5.Controls.Add(Me.Label60)
        Me.GroupBox5.Controls.Add(Me.QColorPickerCB)
        Me.GroupBox21.Controls.Add(Me.FLBackGrandCB)
        Me.GroupBox21.Controls.Add(Me.Label61)
        Me.GroupBox21.Controls.Add(Me.FLBrushKindComb)
        Me.GroupBox21.Controls.Add(Me.Label62)
        Me.GroupBox21.Controls.Add(Me.FLBGNUDHeignt)
        Me.GroupBox21.Controls.Add(Me.Label63)
        Me.GroupBox21.Controls.Add(Me.FLBackgroundColorComb)
        Me.GroupBox21.Controls.Add(Me.Label65)
        Me.GroupBox21.Controls.Add(Me.FLHatchStyleCB)
        Me.GroupBox21.Controls.Add(Me.Label66)
        Me.GroupBox21.Controls.Add(Me.FLImageLayoutCB)
        Me.GroupBox21.Controls.Add(Me.FLSelectPB)
        Me.GroupBox21.Controls.Add(Me.FLClearB)
        Me.GroupBox21.Controls.Add(Me.FLBGPicture)
        Me.TabPage6.Controls.Add(Me.GroupBox6)
        Me.TabPage6.Controls.Add(Me.GroupBox7)
        Me.TabPage6.Controls.Add(Me.GroupBox17)
        Me.GroupBox6.Controls.Add(Me.Label70)
        Me.GroupBox6.Controls.Add(Me.HeadLineShape)
        Me.GroupBox6.Controls.Add(Me.Label71)
        Me.GroupBox6.Controls.Add(Me.HeadLineSize)
        Me.GroupBox6.Controls.Add(Me.Label72)
        Me.GroupBox6.Controls.Add(Me.HeadLineWidth)
        Me.GroupBox6.Controls.Add(Me.Label73)
        Me.GroupBox6.Controls.Add(Me.HeadLineStyle)
        Me.GroupBox6.Controls.Add(Me.Label74)
        Me.GroupBox6.Controls.Add(Me.HeadLineColor)
        Me.GroupBox6.Controls.Add(Me.Label75)
        Me.GroupBox6.Controls.Add(Me.HeadCodeStyle)
        Me.GroupBox7.Controls.Add(Me.Label76)
        Me.GroupBox7.Controls.Add(Me.HeadFontName)
        Me.GroupBox7.Controls.Add(Me.HeadFontSize)
        Me.GroupBox7.Controls.Add(Me.Label77)
        Me.GroupBox7.Controls.Add(Me.HeadFontShape)
        Me.GroupBox7.Controls.Add(Me.Label78)
        Me.GroupBox7.Controls.Add(Me.HeadFontColor)
        Me.GroupBox17.Controls.Add(Me.AOAPointPicture)
        Me.GroupBox17.Controls.Add(Me.PicButton)
        Me.GroupBox17.Controls.Add(Me.ClearBT)
        Me.GroupBox17.Controls.Add(Me.UseTimeItemImage)
        Me.TabPage7.Controls.Add(Me.WZUsedColCB)
        Me.TabPage7.Controls.Add(Me.WZContentCB)
        Me.TabPage7.Controls.Add(Me.WZPositionCB)
        Me.TabPage7.Controls.Add(Me.DELBT)
        Me.TabPage7.Controls.Add(Me.AddBT)
        Me.TabPage7.Controls.Add(Me.ItemsListView)
        Me.AoaLineTab.Location = New System.Drawing.Point(8, 8)
        Me.AoaLineTab.Name = "AoaLineTab"
        Me.AoaLineTab.SelectedIndex = 0
        Me.AoaLineTab.Size = New System.Drawing.Size(504, 360)
        Me.AoaLineTab.TabIndex = 0
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(496, 334)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "实工作 (A)"
        Me.TabPage1.UseVisualStyleBackColor = True
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(236, 290)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "线条"
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "线型"
        Me.ALineTypeCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ALineTypeCB.FormattingEnabled = True
        Me.ALineTypeCB.Items.AddRange([Enum].GetNames(GetType(AOALineShape)))
        Me.ALineTypeCB.Location = New System.Drawing.Point(88, 20)
        Me.ALineTypeCB.Name = "ALineTypeCB"
        Me.ALineTypeCB.Size = New System.Drawing.Size(136, 22)
        Me.ALineTypeCB.TabIndex = 1
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "线宽"
        Me.ALineUD.DecimalPlaces = 2
        Me.ALineUD.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.ALineUD.Location = New System.Drawing.Point(88, 48)
        Me.ALineUD.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.ALineUD.Name = "ALineUD"
        Me.ALineUD.Size = New System.Drawing.Size(80, 21)
        Me.ALineUD.TabIndex = 3
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "线条样式"
        Me.ALineStyleCB.Location = New System.Drawing.Point(88, 76)
        Me.ALineStyleCB.Name = "ALineStyleCB"
        Me.ALineStyleCB.Size = New System.Drawing.Size(136, 22)
        Me.ALineStyleCB.TabIndex = 5
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "线条颜色"
        Me.ALineColorPickerCB.Location = New System.Drawing.Point(88, 104)
        Me.ALineColorPickerCB.Name = "ALineColorPickerCB"
        Me.ALineColorPickerCB.Size = New System.Drawing.Size(136, 22)
        Me.ALineColorPickerCB.TabIndex = 7
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "图形"
        Me.AShapeNameCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AShapeNameCB.FormattingEnabled = True
        Me.AShapeNameCB.Location = New System.Drawing.Point(88, 132)
        Me.AShapeNameCB.Name = "AShapeNameCB"
        Me.AShapeNameCB.Size = New System.Drawing.Size(136, 22)
        Me.AShapeNameCB.TabIndex = 9
        Me.AShowName.Location = New System.Drawing.Point(8, 160)
        Me.AShowName.Name = "AShowName"
        Me.AShowName.Size = New System.Drawing.Size(200, 22)
        Me.AShowName.TabIndex = 10
        Me.AShowName.Text = "显示名称"
        Me.AShowName.UseVisualStyleBackColor = True
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 191)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "字体"
        Me.ALineFontName.Location = New System.Drawing.Point(88, 188)
        Me.ALineFontName.Name = "ALineFontName"
        Me.ALineFontName.Size = New System.Drawing.Size(88, 22)
        Me.ALineFontName.TabIndex = 12
        Me.ALineFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ALineFontSize.FormattingEnabled = True
        Me.ALineFontSize.Location = New System.Drawing.Point(180, 188)
        Me.ALineFontSize.Name = "ALineFontSize"
        Me.ALineFontSize.Size = New System.Drawing.Size(44, 22)
        Me.ALineFontSize.TabIndex = 13
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 219)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "字形"
        Me.ALineFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ALineFontStyle.FormattingEnabled = True
        Me.ALineFontStyle.Location = New System.Drawing.Point(88, 216)
        Me.ALineFontStyle.Name = "ALineFontStyle"
        Me.ALineFontStyle.Size = New System.Drawing.Size(136, 22)
        Me.ALineFontStyle.TabIndex = 15
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 247)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "文字颜色"
        Me.ALineFontColor.Location = New System.Drawing.Point(88, 244)
        Me.ALineFontColor.Name = "ALineFontColor"
        Me.ALineFontColor.Size = New System.Drawing.Size(136, 22)
        Me.ALineFontColor.TabIndex = 17
        Me.GroupBox11.Location = New System.Drawing.Point(250, 6)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(236, 320)
        Me.GroupBox11.TabIndex = 1
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "背景"
        Me.ALBackGrandCB.Location = New System.Drawing.Point(8, 20)
        Me.ALBackGrandCB.Name = "ALBackGrandCB"
        Me.ALBackGrandCB.Size = New System.Drawing.Size(200, 22)
        Me.ALBackGrandCB.TabIndex = 0
        Me.ALBackGrandCB.Text = "使用背景"
        Me.ALBackGrandCB.UseVisualStyleBackColor = True
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 51)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "背景样式"
        Me.ALBrushKindComb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ALBrushKindComb.FormattingEnabled = True
        Me.ALBrushKindComb.Items.AddRange(New Object() {"颜色", "阵列", "图片"})
        Me.ALBrushKindComb.Location = New System.Drawing.Point(88, 48)
        Me.ALBrushKindComb.Name = "ALBrushKindComb"
        Me.ALBrushKindComb.Size = New System.Drawing.Size(136, 22)
        Me.ALBrushKindComb.TabIndex = 2
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 79)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "背景高度"
        Me.ALBGNUDHeignt.Location = New System.Drawing.Point(88, 76)
        Me.ALBGNUDHeignt.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.ALBGNUDHeignt.Name = "ALBGNUDHeignt"
        Me.ALBGNUDHeignt.Size = New System.Drawing.Size(80, 21)
        Me.ALBGNUDHeignt.TabIndex = 4
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 107)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "背景颜色"
        Me.ALBackgroundColorComb.Location = New System.Drawing.Point(88, 104)
        Me.ALBackgroundColorComb.Name = "ALBackgroundColorComb"
        Me.ALBackgroundColorComb.Size = New System.Drawing.Size(136, 22)
        Me.ALBackgroundColorComb.TabIndex = 6
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 135)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "阵列样式"
        Me.ALHatchStyleCB.Location = New System.Drawing.Point(88, 132)
        Me.ALHatchStyleCB.Name = "ALHatchStyleCB"
        Me.ALHatchStyleCB.Size = New System.Drawing.Size(136, 22)
        Me.ALHatchStyleCB.TabIndex = 8
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 163)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "图片布局"
        Me.ALImageLayoutCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ALImageLayoutCB.FormattingEnabled = True
        Me.ALImageLayoutCB.Items.AddRange(New Object() {"拉伸", "平铺"})
        Me.ALImageLayoutCB.Location = New System.Drawing.Point(88, 160)
        Me.ALImageLayoutCB.Name = "ALImageLayoutCB"
        Me.ALImageLayoutCB.Size = New System.Drawing.Size(136, 22)
        Me.ALImageLayoutCB.TabIndex = 10
        Me.ALSelectPB.Location = New System.Drawing.Point(8, 188)
        Me.ALSelectPB.Name = "ALSelectPB"
        Me.ALSelectPB.Size = New System.Drawing.Size(80, 23)
        Me.ALSelectPB.TabIndex = 11
        Me.ALSelectPB.Text = "选择图片"
        Me.ALSelectPB.UseVisualStyleBackColor = True
        Me.ALClearB.Location = New System.Drawing.Point(96, 188)
        Me.ALClearB.Name = "ALClearB"
        Me.ALClearB.Size = New System.Drawing.Size(80, 23)
        Me.ALClearB.TabIndex = 12
        Me.ALClearB.Text = "清除"
        Me.ALClearB.UseVisualStyleBackColor = True
        Me.ALBGPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ALBGPicture.Location = New System.Drawing.Point(8, 216)
        Me.ALBGPicture.Name = "ALBGPicture"
        Me.ALBGPicture.Size = New System.Drawing.Size(120, 80)
        Me.ALBGPicture.TabIndex = 13
        Me.ALBGPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ALBGPicture.TabStop = False
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(496, 334)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "虚工作 (D)"
        Me.TabPage2.UseVisualStyleBackColor = True
        Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(236, 290)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "线条"
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 23)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "线型"
        Me.DLineTypeCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DLineTypeCB.FormattingEnabled = True
        Me.DLineTypeCB.Items.AddRange([Enum].GetNames(GetType(AOALineShape)))
        Me.DLineTypeCB.Location = New System.Drawing.Point(88, 20)
        Me.DLineTypeCB.Name = "DLineTypeCB"
        Me.DLineTypeCB.Size = New System.Drawing.Size(136, 22)
        Me.DLineTypeCB.TabIndex = 1
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 51)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "线宽"
        Me.DLineUD.DecimalPlaces = 2
        Me.DLineUD.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.DLineUD.Location = New System.Drawing.Point(88, 48)
        Me.DLineUD.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.DLineUD.Name = "DLineUD"
        Me.DLineUD.Size = New System.Drawing.Size(80, 21)
        Me.DLineUD.TabIndex = 3
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 79)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "线条样式"
        Me.DLineStyleCB.Location = New System.Drawing.Point(88, 76)
        Me.DLineStyleCB.Name = "DLineStyleCB"
        Me.DLineStyleCB.Size = New System.Drawing.Size(136, 22)
        Me.DLineStyleCB.TabIndex = 5
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 107)
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "线条颜色"
        Me.DColorPickerCB.Location = New System.Drawing.Point(88, 104)
        Me.DColorPickerCB.Name = "DColorPickerCB"
        Me.DColorPickerCB.Size = New System.Drawing.Size(136, 22)
        Me.DColorPickerCB.TabIndex = 7
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(8, 135)
        Me.Label18.Name = "Label18"
        Me.Label18.Text = "图形"
        Me.DShapeNameCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DShapeNameCB.FormattingEnabled = True
        Me.DShapeNameCB.Location = New System.Drawing.Point(88, 132)
        Me.DShapeNameCB.Name = "DShapeNameCB"
        Me.DShapeNameCB.Size = New System.Drawing.Size(136, 22)
        Me.DShapeNameCB.TabIndex = 9
        Me.DShowName.Location = New System.Drawing.Point(8, 160)
        Me.DShowName.Name = "DShowName"
        Me.DShowName.Size = New System.Drawing.Size(200, 22)
        Me.DShowName.TabIndex = 10
        Me.DShowName.Text = "显示名称"
        Me.DShowName.UseVisualStyleBackColor = True
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 191)
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "字体"
        Me.DLineFontName.Location = New System.Drawing.Point(88, 188)
        Me.DLineFontName.Name = "DLineFontName"
        Me.DLineFontName.Size = New System.Drawing.Size(88, 22)
        Me.DLineFontName.TabIndex = 12
        Me.DLineFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DLineFontSize.FormattingEnabled = True
        Me.DLineFontSize.Location = New System.Drawing.Point(180, 188)
        Me.DLineFontSize.Name = "DLineFontSize"
        Me.DLineFontSize.Size = New System.Drawing.Size(44, 22)
        Me.DLineFontSize.TabIndex = 13
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(8, 219)
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "字形"
        Me.DLineFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DLineFontStyle.FormattingEnabled = True
        Me.DLineFontStyle.Location = New System.Drawing.Point(88, 216)
        Me.DLineFontStyle.Name = "DLineFontStyle"
        Me.DLineFontStyle.Size = New System.Drawing.Size(136, 22)
        Me.DLineFontStyle.TabIndex = 15
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(8, 247)
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "文字颜色"
        Me.DLineFontColor.Location = New System.Drawing.Point(88, 244)
        Me.DLineFontColor.Name = "DLineFontColor"
        Me.DLineFontColor.Size = New System.Drawing.Size(136, 22)
        Me.DLineFontColor.TabIndex = 17
        Me.GroupBox23.Location = New System.Drawing.Point(250, 6)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(236, 320)
        Me.GroupBox23.TabIndex = 1
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "背景"
        Me.DLBackGrandCB.Location = New System.Drawing.Point(8, 20)
        Me.DLBackGrandCB.Name = "DLBackGrandCB"
        Me.DLBackGrandCB.Size = New System.Drawing.Size(200, 22)
        Me.DLBackGrandCB.TabIndex = 0
        Me.DLBackGrandCB.Text = "使用背景"
        Me.DLBackGrandCB.UseVisualStyleBackColor = True
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(8, 51)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "背景样式"
        Me.DLBrushKindComb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DLBrushKindComb.FormattingEnabled = True
        Me.DLBrushKindComb.Items.AddRange(New Object() {"颜色", "阵列", "图片"})
        Me.DLBrushKindComb.Location = New System.Drawing.Point(88, 48)
        Me.DLBrushKindComb.Name = "DLBrushKindComb"
        Me.DLBrushKindComb.Size = New System.Drawing.Size(136, 22)
        Me.DLBrushKindComb.TabIndex = 2
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(8, 79)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "背景高度"
        Me.DLBGNUDHeignt.Location = New System.Drawing.Point(88, 76)
        Me.DLBGNUDHeignt.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.DLBGNUDHeignt.Name = "DLBGNUDHeignt"
        Me.DLBGNUDHeignt.Size = New System.Drawing.Size(80, 21)
        Me.DLBGNUDHeignt.TabIndex = 4
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(8, 107)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "背景颜色"
        Me.DLBackgroundColorComb.Location = New System.Drawing.Point(88, 104)
        Me.DLBackgroundColorComb.Name = "DLBackgroundColorComb"
        Me.DLBackgroundColorComb.Size = New System.Drawing.Size(136, 22)
        Me.DLBackgroundColorComb.TabIndex = 6
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(8, 135)
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "阵列样式"
        Me.DLHatchStyleCB.Location = New System.Drawing.Point(88, 132)
        Me.DLHatchStyleCB.Name = "DLHatchStyleCB"
        Me.DLHatchStyleCB.Size = New System.Drawing.Size(136, 22)
        Me.DLHatchStyleCB.TabIndex = 8
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(8, 163)
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "图片布局"
        Me.DLImageLayoutCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DLImageLayoutCB.FormattingEnabled = True
        Me.DLImageLayoutCB.Items.AddRange(New Object() {"拉伸", "平铺"})
        Me.DLImageLayoutCB.Location = New System.Drawing.Point(88, 160)
        Me.DLImageLayoutCB.Name = "DLImageLayoutCB"
        Me.DLImageLayoutCB.Size = New System.Drawing.Size(136, 22)
        Me.DLImageLayoutCB.TabIndex = 10
        Me.DLSelectPB.Location = New System.Drawing.Point(8, 188)
        Me.DLSelectPB.Name = "DLSelectPB"
        Me.DLSelectPB.Size = New System.Drawing.Size(80, 23)
        Me.DLSelectPB.TabIndex = 11
        Me.DLSelectPB.Text = "选择图片"
        Me.DLSelectPB.UseVisualStyleBackColor = True
        Me.DLClearB.Location = New System.Drawing.Point(96, 188)
        Me.DLClearB.Name = "DLClearB"
        Me.DLClearB.Size = New System.Drawing.Size(80, 23)
        Me.DLClearB.TabIndex = 12
        Me.DLClearB.Text = "清除"
        Me.DLClearB.UseVisualStyleBackColor = True
        Me.DLBGPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DLBGPicture.Location = New System.Drawing.Point(8, 216)
        Me.DLBGPicture.Name = "DLBGPicture"
        Me.DLBGPicture.Size = New System.Drawing.Size(120, 80)
        Me.DLBGPicture.TabIndex = 13
        Me.DLBGPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.DLBGPicture.TabStop = False
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(496, 334)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "时间工作 (T)"
        Me.TabPage3.UseVisualStyleBackColor = True
        Me.GroupBox3.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(236, 290)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "线条"
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(8, 23)
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "线型"
        Me.TLineTypeCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TLineTypeCB.FormattingEnabled = True
        Me.TLineTypeCB.Items.AddRange([Enum].GetNames(GetType(AOALineShape)))
        Me.TLineTypeCB.Location = New System.Drawing.Point(88, 20)
        Me.TLineTypeCB.Name = "TLineTypeCB"
        Me.TLineTypeCB.Size = New System.Drawing.Size(136, 22)
        Me.TLineTypeCB.TabIndex = 1
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(8, 51)
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "线宽"
        Me.TLineUD.DecimalPlaces = 2
        Me.TLineUD.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.TLineUD.Location = New System.Drawing.Point(88, 48)
        Me.TLineUD.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.TLineUD.Name = "TLineUD"
        Me.TLineUD.Size = New System.Drawing.Size(80, 21)
        Me.TLineUD.TabIndex = 3
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(8, 79)
        Me.Label29.Name = "Label29"
        Me.Label29.Text = "线条样式"
        Me.TLineStyleCB.Location = New System.Drawing.Point(88, 76)
        Me.TLineStyleCB.Name = "TLineStyleCB"
        Me.TLineStyleCB.Size = New System.Drawing.Size(136, 22)
        Me.TLineStyleCB.TabIndex = 5
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(8, 107)
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "线条颜色"
        Me.TColorPickerCB.Location = New System.Drawing.Point(88, 104)
        Me.TColorPickerCB.Name = "TColorPickerCB"
        Me.TColorPickerCB.Size = New System.Drawing.Size(136, 22)
        Me.TColorPickerCB.TabIndex = 7
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(8, 135)
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "图形"
        Me.TShapeNameCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TShapeNameCB.FormattingEnabled = True
        Me.TShapeNameCB.Location = New System.Drawing.Point(88, 132)
        Me.TShapeNameCB.Name = "TShapeNameCB"
        Me.TShapeNameCB.Size = New System.Drawing.Size(136, 22)
        Me.TShapeNameCB.TabIndex = 9
        Me.TShowName.Location = New System.Drawing.Point(8, 160)
        Me.TShowName.Name = "TShowName"
        Me.TShowName.Size = New System.Drawing.Size(200, 22)
        Me.TShowName.TabIndex = 10
        Me.TShowName.Text = "显示名称"
        Me.TShowName.UseVisualStyleBackColor = True
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(8, 191)
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "字体"
        Me.TLineFontName.Location = New System.Drawing.Point(88, 188)
        Me.TLineFontName.Name = "TLineFontName"
        Me.TLineFontName.Size = New System.Drawing.Size(88, 22)
        Me.TLineFontName.TabIndex = 12
        Me.TLineFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TLineFontSize.FormattingEnabled = True
        Me.TLineFontSize.Location = New System.Drawing.Point(180, 188)
        Me.TLineFontSize.Name = "TLineFontSize"
        Me.TLineFontSize.Size = New System.Drawing.Size(44, 22)
        Me.TLineFontSize.TabIndex = 13
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(8, 219)
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "字形"
        Me.TLineFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TLineFontStyle.FormattingEnabled = True
        Me.TLineFontStyle.Location = New System.Drawing.Point(88, 216)
        Me.TLineFontStyle.Name = "TLineFontStyle"
        Me.TLineFontStyle.Size = New System.Drawing.Size(136, 22)
        Me.TLineFontStyle.TabIndex = 15
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(8, 247)
        Me.Label34.Name = "Label34"
        Me.Label34.Text = "文字颜色"
        Me.TLineFontColor.Location = New System.Drawing.Point(88, 244)
        Me.TLineFontColor.Name = "TLineFontColor"
        Me.TLineFontColor.Size = New System.Drawing.Size(136, 22)
        Me.TLineFontColor.TabIndex = 17
        Me.GroupBox14.Location = New System.Drawing.Point(250, 6)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(236, 320)
        Me.GroupBox14.TabIndex = 1
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "背景"
        Me.TLBackGrandCB.Location = New System.Drawing.Point(8, 20)
        Me.TLBackGrandCB.Name = "TLBackGrandCB"
        Me.TLBackGrandCB.Size = New System.Drawing.Size(200, 22)
        Me.TLBackGrandCB.TabIndex = 0
        Me.TLBackGrandCB.Text = "使用背景"
        Me.TLBackGrandCB.UseVisualStyleBackColor = True
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(8, 51)
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "背景样式"
        Me.TLBrushKindComb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TLBrushKindComb.FormattingEnabled = True
        Me.TLBrushKindComb.Items.AddRange(New Object() {"颜色", "阵列", "图片"})
        Me.TLBrushKindComb.Location = New System.Drawing.Point(88, 48)
        Me.TLBrushKindComb.Name = "TLBrushKindComb"
        Me.TLBrushKindComb.Size = New System.Drawing.Size(136, 22)
        Me.TLBrushKindComb.TabIndex = 2
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(8, 79)
        Me.Label36.Name = "Label36"
        Me.Label36.Text = "背景高度"
        Me.TLBGNUDHeignt.Location = New System.Drawing.Point(88, 76)
        Me.TLBGNUDHeignt.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.TLBGNUDHeignt.Name = "TLBGNUDHeignt"
        Me.TLBGNUDHeignt.Size = New System.Drawing.Size(80, 21)
        Me.TLBGNUDHeignt.TabIndex = 4
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(8, 107)
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "背景颜色"
        Me.TLBackgroundColorComb.Location = New System.Drawing.Point(88, 104)
        Me.TLBackgroundColorComb.Name = "TLBackgroundColorComb"
        Me.TLBackgroundColorComb.Size = New System.Drawing.Size(136, 22)
        Me.TLBackgroundColorComb.TabIndex = 6
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(8, 135)
        Me.Label38.Name = "Label38"
        Me.Label38.Text = "阵列样式"
        Me.TLHatchStyleCB.Location = New System.Drawing.Point(88, 132)
        Me.TLHatchStyleCB.Name = "TLHatchStyleCB"
        Me.TLHatchStyleCB.Size = New System.Drawing.Size(136, 22)
        Me.TLHatchStyleCB.TabIndex = 8
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(8, 163)
        Me.Label39.Name = "Label39"
        Me.Label39.Text = "图片布局"
        Me.TLImageLayoutCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TLImageLayoutCB.FormattingEnabled = True
        Me.TLImageLayoutCB.Items.AddRange(New Object() {"拉伸", "平铺"})
        Me.TLImageLayoutCB.Location = New System.Drawing.Point(88, 160)
        Me.TLImageLayoutCB.Name = "TLImageLayoutCB"
        Me.TLImageLayoutCB.Size = New System.Drawing.Size(136, 22)
        Me.TLImageLayoutCB.TabIndex = 10
        Me.TLSelectPB.Location = New System.Drawing.Point(8, 188)
        Me.TLSelectPB.Name = "TLSelectPB"
        Me.TLSelectPB.Size = New System.Drawing.Size(80, 23)
        Me.TLSelectPB.TabIndex = 11
        Me.TLSelectPB.Text = "选择图片"
        Me.TLSelectPB.UseVisualStyleBackColor = True
        Me.TLClearB.Location = New System.Drawing.Point(96, 188)
        Me.TLClearB.Name = "TLClearB"
        Me.TLClearB.Size = New System.Drawing.Size(80, 23)
        Me.TLClearB.TabIndex = 12
        Me.TLClearB.Text = "清除"
        Me.TLClearB.UseVisualStyleBackColor = True
        Me.TLBGPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TLBGPicture.Location = New System.Drawing.Point(8, 216)
        Me.TLBGPicture.Name = "TLBGPicture"
        Me.TLBGPicture.Size = New System.Drawing.Size(120, 80)
        Me.TLBGPicture.TabIndex = 13
        Me.TLBGPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.TLBGPicture.TabStop = False
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(496, 334)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "关键工作 (K)"
        Me.TabPage4.UseVisualStyleBackColor = True
        Me.GroupBox4.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(236, 290)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "线条"
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(8, 23)
        Me.Label40.Name = "Label40"
        Me.Label40.Text = "线型"
        Me.KLineTypeCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KLineTypeCB.FormattingEnabled = True
        Me.KLineTypeCB.Items.AddRange([Enum].GetNames(GetType(AOALineShape)))
        Me.KLineTypeCB.Location = New System.Drawing.Point(88, 20)
        Me.KLineTypeCB.Name = "KLineTypeCB"
        Me.KLineTypeCB.Size = New System.Drawing.Size(136, 22)
        Me.KLineTypeCB.TabIndex = 1
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(8, 51)
        Me.Label41.Name = "Label41"
        Me.Label41.Text = "线宽"
        Me.KLineUD.DecimalPlaces = 2
        Me.KLineUD.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.KLineUD.Location = New System.Drawing.Point(88, 48)
        Me.KLineUD.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.KLineUD.Name = "KLineUD"
        Me.KLineUD.Size = New System.Drawing.Size(80, 21)
        Me.KLineUD.TabIndex = 3
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(8, 79)
        Me.Label42.Name = "Label42"
        Me.Label42.Text = "线条样式"
        Me.KLineStyleCB.Location = New System.Drawing.Point(88, 76)
        Me.KLineStyleCB.Name = "KLineStyleCB"
        Me.KLineStyleCB.Size = New System.Drawing.Size(136, 22)
        Me.KLineStyleCB.TabIndex = 5
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(8, 107)
        Me.Label43.Name = "Label43"
        Me.Label43.Text = "线条颜色"
        Me.KColorPickerCB.Location = New System.Drawing.Point(88, 104)
        Me.KColorPickerCB.Name = "KColorPickerCB"
        Me.KColorPickerCB.Size = New System.Drawing.Size(136, 22)
        Me.KColorPickerCB.TabIndex = 7
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(8, 135)
        Me.Label44.Name = "Label44"
        Me.Label44.Text = "图形"
        Me.KShapeNameCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KShapeNameCB.FormattingEnabled = True
        Me.KShapeNameCB.Location = New System.Drawing.Point(88, 132)
        Me.KShapeNameCB.Name = "KShapeNameCB"
        Me.KShapeNameCB.Size = New System.Drawing.Size(136, 22)
        Me.KShapeNameCB.TabIndex = 9
        Me.KShowName.Location = New System.Drawing.Point(8, 160)
        Me.KShowName.Name = "KShowName"
        Me.KShowName.Size = New System.Drawing.Size(200, 22)
        Me.KShowName.TabIndex = 10
        Me.KShowName.Text = "显示名称"
        Me.KShowName.UseVisualStyleBackColor = True
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(8, 191)
        Me.Label45.Name = "Label45"
        Me.Label45.Text = "字体"
        Me.KLineFontName.Location = New System.Drawing.Point(88, 188)
        Me.KLineFontName.Name = "KLineFontName"
        Me.KLineFontName.Size = New System.Drawing.Size(88, 22)
        Me.KLineFontName.TabIndex = 12
        Me.KLineFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KLineFontSize.FormattingEnabled = True
        Me.KLineFontSize.Location = New System.Drawing.Point(180, 188)
        Me.KLineFontSize.Name = "KLineFontSize"
        Me.KLineFontSize.Size = New System.Drawing.Size(44, 22)
        Me.KLineFontSize.TabIndex = 13
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(8, 219)
        Me.Label46.Name = "Label46"
        Me.Label46.Text = "字形"
        Me.KLineFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KLineFontStyle.FormattingEnabled = True
        Me.KLineFontStyle.Location = New System.Drawing.Point(88, 216)
        Me.KLineFontStyle.Name = "KLineFontStyle"
        Me.KLineFontStyle.Size = New System.Drawing.Size(136, 22)
        Me.KLineFontStyle.TabIndex = 15
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(8, 247)
        Me.Label47.Name = "Label47"
        Me.Label47.Text = "文字颜色"
        Me.KLineFontColor.Location = New System.Drawing.Point(88, 244)
        Me.KLineFontColor.Name = "KLineFontColor"
        Me.KLineFontColor.Size = New System.Drawing.Size(136, 22)
        Me.KLineFontColor.TabIndex = 17
        Me.GroupBox16.Location = New System.Drawing.Point(250, 6)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(236, 320)
        Me.GroupBox16.TabIndex = 1
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "背景"
        Me.kLBackGrandCB.Location = New System.Drawing.Point(8, 20)
        Me.kLBackGrandCB.Name = "kLBackGrandCB"
        Me.kLBackGrandCB.Size = New System.Drawing.Size(200, 22)
        Me.kLBackGrandCB.TabIndex = 0
        Me.kLBackGrandCB.Text = "使用背景"
        Me.kLBackGrandCB.UseVisualStyleBackColor = True
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(8, 51)
        Me.Label48.Name = "Label48"
        Me.Label48.Text = "背景样式"
        Me.kLBrushKindComb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.kLBrushKindComb.FormattingEnabled = True
        Me.kLBrushKindComb.Items.AddRange(New Object() {"颜色", "阵列", "图片"})
        Me.kLBrushKindComb.Location = New System.Drawing.Point(88, 48)
        Me.kLBrushKindComb.Name = "kLBrushKindComb"
        Me.kLBrushKindComb.Size = New System.Drawing.Size(136, 22)
        Me.kLBrushKindComb.TabIndex = 2
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(8, 79)
        Me.Label49.Name = "Label49"
        Me.Label49.Text = "背景高度"
        Me.kLBGNUDHeignt.Location = New System.Drawing.Point(88, 76)
        Me.kLBGNUDHeignt.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.kLBGNUDHeignt.Name = "kLBGNUDHeignt"
        Me.kLBGNUDHeignt.Size = New System.Drawing.Size(80, 21)
        Me.kLBGNUDHeignt.TabIndex = 4
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(8, 107)
        Me.Label50.Name = "Label50"
        Me.Label50.Text = "背景颜色"
        Me.kLBackgroundColorComb.Location = New System.Drawing.Point(88, 104)
        Me.kLBackgroundColorComb.Name = "kLBackgroundColorComb"
        Me.kLBackgroundColorComb.Size = New System.Drawing.Size(136, 22)
        Me.kLBackgroundColorComb.TabIndex = 6
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(8, 135)
        Me.Label51.Name = "Label51"
        Me.Label51.Text = "阵列样式"
        Me.kLHatchStyleCB.Location = New System.Drawing.Point(88, 132)
        Me.kLHatchStyleCB.Name = "kLHatchStyleCB"
        Me.kLHatchStyleCB.Size = New System.Drawing.Size(136, 22)
        Me.kLHatchStyleCB.TabIndex = 8
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(8, 163)
        Me.Label52.Name = "Label52"
        Me.Label52.Text = "图片布局"
        Me.kLImageLayoutCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.kLImageLayoutCB.FormattingEnabled = True
        Me.kLImageLayoutCB.Items.AddRange(New Object() {"拉伸", "平铺"})
        Me.kLImageLayoutCB.Location = New System.Drawing.Point(88, 160)
        Me.kLImageLayoutCB.Name = "kLImageLayoutCB"
        Me.kLImageLayoutCB.Size = New System.Drawing.Size(136, 22)
        Me.kLImageLayoutCB.TabIndex = 10
        Me.kLSelectPB.Location = New System.Drawing.Point(8, 188)
        Me.kLSelectPB.Name = "kLSelectPB"
        Me.kLSelectPB.Size = New System.Drawing.Size(80, 23)
        Me.kLSelectPB.TabIndex = 11
        Me.kLSelectPB.Text = "选择图片"
        Me.kLSelectPB.UseVisualStyleBackColor = True
        Me.kLClearB.Location = New System.Drawing.Point(96, 188)
        Me.kLClearB.Name = "kLClearB"
        Me.kLClearB.Size = New System.Drawing.Size(80, 23)
        Me.kLClearB.TabIndex = 12
        Me.kLClearB.Text = "清除"
        Me.kLClearB.UseVisualStyleBackColor = True
        Me.kLBGPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.kLBGPicture.Location = New System.Drawing.Point(8, 216)
        Me.kLBGPicture.Name = "kLBGPicture"
        Me.kLBGPicture.Size = New System.Drawing.Size(120, 80)
        Me.kLBGPicture.TabIndex = 13
        Me.kLBGPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.kLBGPicture.TabStop = False
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(496, 334)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "连接线 (F) / 前锋线 (Q)"
        Me.TabPage5.UseVisualStyleBackColor = True
        Me.GroupBox19.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(236, 164)
        Me.GroupBox19.TabIndex = 0
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "连接线 (F)"
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(8, 23)
        Me.Label53.Name = "Label53"
        Me.Label53.Text = "线型"
        Me.FLineTypeCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FLineTypeCB.FormattingEnabled = True
        Me.FLineTypeCB.Items.AddRange([Enum].GetNames(GetType(AOALineShape)))
        Me.FLineTypeCB.Location = New System.Drawing.Point(88, 20)
        Me.FLineTypeCB.Name = "FLineTypeCB"
        Me.FLineTypeCB.Size = New System.Drawing.Size(136, 22)
        Me.FLineTypeCB.TabIndex = 1
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(8, 51)
        Me.Label54.Name = "Label54"
        Me.Label54.Text = "线宽"
        Me.FLineUD.DecimalPlaces = 2
        Me.FLineUD.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.FLineUD.Location = New System.Drawing.Point(88, 48)
        Me.FLineUD.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.FLineUD.Name = "FLineUD"
        Me.FLineUD.Size = New System.Drawing.Size(80, 21)
        Me.FLineUD.TabIndex = 3
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(8, 79)
        Me.Label55.Name = "Label55"
        Me.Label55.Text = "线条样式"
        Me.FLineStyleCB.Location = New System.Drawing.Point(88, 76)
        Me.FLineStyleCB.Name = "FLineStyleCB"
        Me.FLineStyleCB.Size = New System.Drawing.Size(136, 22)
        Me.FLineStyleCB.TabIndex = 5
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(8, 107)
        Me.Label56.Name = "Label56"
        Me.Label56.Text = "线条颜色"
        Me.FLineColorPickerCB.Location = New System.Drawing.Point(88, 104)
        Me.FLineColorPickerCB.Name = "FLineColorPickerCB"
        Me.FLineColorPickerCB.Size = New System.Drawing.Size(136, 22)
        Me.FLineColorPickerCB.TabIndex = 7
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(8, 135)
        Me.Label57.Name = "Label57"
        Me.Label57.Text = "图形"
        Me.FShapeNameCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FShapeNameCB.FormattingEnabled = True
        Me.FShapeNameCB.Location = New System.Drawing.Point(88, 132)
        Me.FShapeNameCB.Name = "FShapeNameCB"
        Me.FShapeNameCB.Size = New System.Drawing.Size(136, 22)
        Me.FShapeNameCB.TabIndex = 9
        Me.GroupBox5.Location = New System.Drawing.Point(6, 176)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(236, 110)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "前锋线 (Q)"
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(8, 23)
        Me.Label58.Name = "Label58"
        Me.Label58.Text = "线宽"
        Me.QLineUD.DecimalPlaces = 2
        Me.QLineUD.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.QLineUD.Location = New System.Drawing.Point(88, 20)
        Me.QLineUD.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.QLineUD.Name = "QLineUD"
        Me.QLineUD.Size = New System.Drawing.Size(80, 21)
        Me.QLineUD.TabIndex = 1
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(8, 51)
        Me.Label59.Name = "Label59"
        Me.Label59.Text = "线条样式"
        Me.QLineStyleCB.Location = New System.Drawing.Point(88, 48)
        Me.QLineStyleCB.Name = "QLineStyleCB"
        Me.QLineStyleCB.Size = New System.Drawing.Size(136, 22)
        Me.QLineStyleCB.TabIndex = 3
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(8, 79)
        Me.Label60.Name = "Label60"
        Me.Label60.Text = "线条颜色"
        Me.QColorPickerCB.Location = New System.Drawing.Point(88, 76)
        Me.QColorPickerCB.Name = "QColorPickerCB"
        Me.QColorPickerCB.Size = New System.Drawing.Size(136, 22)
        Me.QColorPickerCB.TabIndex = 5
        Me.GroupBox21.Location = New System.Drawing.Point(250, 6)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(236, 320)
        Me.GroupBox21.TabIndex = 2
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "背景"
        Me.FLBackGrandCB.Location = New System.Drawing.Point(8, 20)
        Me.FLBackGrandCB.Name = "FLBackGrandCB"
        Me.FLBackGrandCB.Size = New System.Drawing.Size(200, 22)
        Me.FLBackGrandCB.TabIndex = 0
        Me.FLBackGrandCB.Text = "使用背景"
        Me.FLBackGrandCB.UseVisualStyleBackColor = True
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(8, 51)
        Me.Label61.Name = "Label61"
        Me.Label61.Text = "背景样式"
        Me.FLBrushKindComb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FLBrushKindComb.FormattingEnabled = True
        Me.FLBrushKindComb.Items.AddRange(New Object() {"颜色", "阵列", "图片"})
        Me.FLBrushKindComb.Location = New System.Drawing.Point(88, 48)
        Me.FLBrushKindComb.Name = "FLBrushKindComb"
        Me.FLBrushKindComb.Size = New System.Drawing.Size(136, 22)
        Me.FLBrushKindComb.TabIndex = 2
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(8, 79)
        Me.Label62.Name = "Label62"
        Me.Label62.Text = "背景高度"
        Me.FLBGNUDHeignt.Location = New System.Drawing.Point(88, 76)
        Me.FLBGNUDHeignt.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.FLBGNUDHeignt.Name = "FLBGNUDHeignt"
        Me.FLBGNUDHeignt.Size = New System.Drawing.Size(80, 21)
        Me.FLBGNUDHeignt.TabIndex = 4
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(8, 107)
        Me.Label63.Name = "Label63"
        Me.Label63.Text = "背景颜色"
        Me.FLBackgroundColorComb.Location = New System.Drawing.Point(88, 104)
        Me.FLBackgroundColorComb.Name = "FLBackgroundColorComb"
        Me.FLBackgroundColorComb.Size = New System.Drawing.Size(136, 22)
        Me.FLBackgroundColorComb.TabIndex = 6
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(8, 135)
        Me.Label65.Name = "Label65"
        Me.Label65.Text = "阵列样式"
        Me.FLHatchStyleCB.Location = New System.Drawing.Point(88, 132)
        Me.FLHatchStyleCB.Name = "FLHatchStyleCB"
        Me.FLHatchStyleCB.Size = New System.Drawing.Size(136, 22)
        Me.FLHatchStyleCB.TabIndex = 8
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(8, 163)
        Me.Label66.Name = "Label66"
        Me.Label66.Text = "图片布局"
        Me.FLImageLayoutCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FLImageLayoutCB.FormattingEnabled = True
        Me.FLImageLayoutCB.Items.AddRange(New Object() {"拉伸", "平铺"})
        Me.FLImageLayoutCB.Location = New System.Drawing.Point(88, 160)
        Me.FLImageLayoutCB.Name = "FLImageLayoutCB"
        Me.FLImageLayoutCB.Size = New System.Drawing.Size(136, 22)
        Me.FLImageLayoutCB.TabIndex = 10
        Me.FLSelectPB.Location = New System.Drawing.Point(8, 188)
        Me.FLSelectPB.Name = "FLSelectPB"
        Me.FLSelectPB.Size = New System.Drawing.Size(80, 23)
        Me.FLSelectPB.TabIndex = 11
        Me.FLSelectPB.Text = "选择图片"
        Me.FLSelectPB.UseVisualStyleBackColor = True
        Me.FLClearB.Location = New System.Drawing.Point(96, 188)
        Me.FLClearB.Name = "FLClearB"
        Me.FLClearB.Size = New System.Drawing.Size(80, 23)
        Me.FLClearB.TabIndex = 12
        Me.FLClearB.Text = "清除"
        Me.FLClearB.UseVisualStyleBackColor = True
        Me.FLBGPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FLBGPicture.Location = New System.Drawing.Point(8, 216)
        Me.FLBGPicture.Name = "FLBGPicture"
        Me.FLBGPicture.Size = New System.Drawing.Size(120, 80)
        Me.FLBGPicture.TabIndex = 13
        Me.FLBGPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.FLBGPicture.TabStop = False
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(496, 334)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "节点"
        Me.TabPage6.UseVisualStyleBackColor = True
        Me.GroupBox6.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(236, 200)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "节点"
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(8, 23)
        Me.Label70.Name = "Label70"
        Me.Label70.Text = "节点形状"
        Me.HeadLineShape.Location = New System.Drawing.Point(88, 20)
        Me.HeadLineShape.Name = "HeadLineShape"
        Me.HeadLineShape.Size = New System.Drawing.Size(136, 22)
        Me.HeadLineShape.TabIndex = 1
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(8, 51)
        Me.Label71.Name = "Label71"
        Me.Label71.Text = "节点大小"
        Me.HeadLineSize.Location = New System.Drawing.Point(88, 48)
        Me.HeadLineSize.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.HeadLineSize.Name = "HeadLineSize"
        Me.HeadLineSize.Size = New System.Drawing.Size(80, 21)
        Me.HeadLineSize.TabIndex = 3
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(8, 79)
        Me.Label72.Name = "Label72"
        Me.Label72.Text = "线宽"
        Me.HeadLineWidth.DecimalPlaces = 2
        Me.HeadLineWidth.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.HeadLineWidth.Location = New System.Drawing.Point(88, 76)
        Me.HeadLineWidth.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.HeadLineWidth.Name = "HeadLineWidth"
        Me.HeadLineWidth.Size = New System.Drawing.Size(80, 21)
        Me.HeadLineWidth.TabIndex = 5
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(8, 107)
        Me.Label73.Name = "Label73"
        Me.Label73.Text = "线条样式"
        Me.HeadLineStyle.Location = New System.Drawing.Point(88, 104)
        Me.HeadLineStyle.Name = "HeadLineStyle"
        Me.HeadLineStyle.Size = New System.Drawing.Size(136, 22)
        Me.HeadLineStyle.TabIndex = 7
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(8, 135)
        Me.Label74.Name = "Label74"
        Me.Label74.Text = "线条颜色"
        Me.HeadLineColor.Location = New System.Drawing.Point(88, 132)
        Me.HeadLineColor.Name = "HeadLineColor"
        Me.HeadLineColor.Size = New System.Drawing.Size(136, 22)
        Me.HeadLineColor.TabIndex = 9
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(8, 163)
        Me.Label75.Name = "Label75"
        Me.Label75.Text = "编号样式"
        Me.HeadCodeStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HeadCodeStyle.FormattingEnabled = True
        Me.HeadCodeStyle.Location = New System.Drawing.Point(88, 160)
        Me.HeadCodeStyle.Name = "HeadCodeStyle"
        Me.HeadCodeStyle.Size = New System.Drawing.Size(136, 22)
        Me.HeadCodeStyle.TabIndex = 11
        Me.GroupBox7.Location = New System.Drawing.Point(250, 6)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(236, 110)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "文字"
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(8, 23)
        Me.Label76.Name = "Label76"
        Me.Label76.Text = "字体"
        Me.HeadFontName.Location = New System.Drawing.Point(88, 20)
        Me.HeadFontName.Name = "HeadFontName"
        Me.HeadFontName.Size = New System.Drawing.Size(88, 22)
        Me.HeadFontName.TabIndex = 1
        Me.HeadFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HeadFontSize.FormattingEnabled = True
        Me.HeadFontSize.Location = New System.Drawing.Point(180, 20)
        Me.HeadFontSize.Name = "HeadFontSize"
        Me.HeadFontSize.Size = New System.Drawing.Size(44, 22)
        Me.HeadFontSize.TabIndex = 2
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(8, 51)
        Me.Label77.Name = "Label77"
        Me.Label77.Text = "字形"
        Me.HeadFontShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HeadFontShape.FormattingEnabled = True
        Me.HeadFontShape.Location = New System.Drawing.Point(88, 48)
        Me.HeadFontShape.Name = "HeadFontShape"
        Me.HeadFontShape.Size = New System.Drawing.Size(136, 22)
        Me.HeadFontShape.TabIndex = 4
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(8, 79)
        Me.Label78.Name = "Label78"
        Me.Label78.Text = "文字颜色"
        Me.HeadFontColor.Location = New System.Drawing.Point(88, 76)
        Me.HeadFontColor.Name = "HeadFontColor"
        Me.HeadFontColor.Size = New System.Drawing.Size(136, 22)
        Me.HeadFontColor.TabIndex = 6
        Me.GroupBox17.Location = New System.Drawing.Point(250, 122)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(236, 150)
        Me.GroupBox17.TabIndex = 2
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "图片"
        Me.AOAPointPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AOAPointPicture.Location = New System.Drawing.Point(8, 20)
        Me.AOAPointPicture.Name = "AOAPointPicture"
        Me.AOAPointPicture.Size = New System.Drawing.Size(100, 80)
        Me.AOAPointPicture.TabIndex = 0
        Me.AOAPointPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.AOAPointPicture.TabStop = False
        Me.PicButton.Location = New System.Drawing.Point(120, 20)
        Me.PicButton.Name = "PicButton"
        Me.PicButton.Size = New System.Drawing.Size(80, 23)
        Me.PicButton.TabIndex = 1
        Me.PicButton.Text = ResourceStrings3.StringTable.Get(11394)
        Me.PicButton.UseVisualStyleBackColor = True
        Me.ClearBT.Location = New System.Drawing.Point(120, 52)
        Me.ClearBT.Name = "ClearBT"
        Me.ClearBT.Size = New System.Drawing.Size(80, 23)
        Me.ClearBT.TabIndex = 2
        Me.ClearBT.Text = ResourceStrings3.StringTable.Get(11270)
        Me.ClearBT.UseVisualStyleBackColor = True
        Me.UseTimeItemImage.Location = New System.Drawing.Point(8, 110)
        Me.UseTimeItemImage.Name = "UseTimeItemImage"
        Me.UseTimeItemImage.Size = New System.Drawing.Size(200, 22)
        Me.UseTimeItemImage.TabIndex = 3
        Me.UseTimeItemImage.Text = "使用工作的图片"
        Me.UseTimeItemImage.UseVisualStyleBackColor = True
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(496, 334)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = ResourceStrings3.StringTable.Get(18052)
        Me.TabPage7.UseVisualStyleBackColor = True
        Me.WZUsedColCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WZUsedColCB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.WZUsedColCB.FormattingEnabled = True
        Me.WZUsedColCB.Items.AddRange(New Object() {ResourceStrings3.StringTable.Get(16822), ResourceStrings3.StringTable.Get(16828)})
        Me.WZUsedColCB.Location = New System.Drawing.Point(231, 195)
        Me.WZUsedColCB.Name = "WZUsedColCB"
        Me.WZUsedColCB.Size = New System.Drawing.Size(96, 20)
        Me.WZUsedColCB.TabIndex = 5
        Me.WZUsedColCB.Visible = False
        Me.WZContentCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WZContentCB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.WZContentCB.FormattingEnabled = True
        Me.WZContentCB.Items.AddRange(New Object() {ResourceStrings3.StringTable.Get(796), ResourceStrings3.StringTable.Get(1784), ResourceStrings3.StringTable.Get(1790), ResourceStrings3.StringTable.Get(16860), ResourceStrings3.StringTable.Get(1974), ResourceStrings3.StringTable.Get(16866), ResourceStrings3.StringTable.Get(16872), ResourceStrings3.StringTable.Get(578), ResourceStrings3.StringTable.Get(16878), ResourceStrings3.StringTable.Get(1966), ResourceStrings3.StringTable.Get(16884), ResourceStrings3.StringTable.Get(16892), ResourceStrings3.StringTable.Get(16900), ResourceStrings3.StringTable.Get(16908), ResourceStrings3.StringTable.Get(16916), ResourceStrings3.StringTable.Get(16924), ResourceStrings3.StringTable.Get(16932), ResourceStrings3.StringTable.Get(16940), ResourceStrings3.StringTable.Get(16948), ResourceStrings3.StringTable.Get(16956)})
        Me.WZContentCB.Location = New System.Drawing.Point(122, 195)
        Me.WZContentCB.Name = "WZContentCB"
        Me.WZContentCB.Size = New System.Drawing.Size(103, 20)
        Me.WZContentCB.TabIndex = 4
        Me.WZContentCB.Visible = False
        Me.WZPositionCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WZPositionCB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.WZPositionCB.FormattingEnabled = True
        Me.WZPositionCB.Location = New System.Drawing.Point(47, 195)
        Me.WZPositionCB.Name = "WZPositionCB"
        Me.WZPositionCB.Size = New System.Drawing.Size(69, 20)
        Me.WZPositionCB.TabIndex = 3
        Me.WZPositionCB.Visible = False
        Me.DELBT.Location = New System.Drawing.Point(410, 41)
        Me.DELBT.Name = "DELBT"
        Me.DELBT.Size = New System.Drawing.Size(75, 23)
        Me.DELBT.TabIndex = 2
        Me.DELBT.Text = ResourceStrings3.StringTable.Get(17032)
        Me.DELBT.UseVisualStyleBackColor = True
        Me.AddBT.Location = New System.Drawing.Point(410, 3)
        Me.AddBT.Name = "AddBT"
        Me.AddBT.Size = New System.Drawing.Size(75, 23)
        Me.AddBT.TabIndex = 1
        Me.AddBT.Text = ResourceStrings3.StringTable.Get(17054)
        Me.AddBT.UseVisualStyleBackColor = True
        Me.ItemsListView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ItemsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.FItemKind, Me.FPosition, Me.FContent, Me.FItemUsed})
        Me.ItemsListView.FullRowSelect = True
        Me.ItemsListView.GridLines = True
        Me.ItemsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ItemsListView.HideSelection = False
        Me.ItemsListView.Location = New System.Drawing.Point(3, 3)
        Me.ItemsListView.MultiSelect = False
        Me.ItemsListView.Name = "ItemsListView"
        Me.ItemsListView.Size = New System.Drawing.Size(400, 320)
        Me.ItemsListView.TabIndex = 0
        Me.ItemsListView.UseCompatibleStateImageBehavior = False
        Me.ItemsListView.View = System.Windows.Forms.View.Details
        Me.FItemKind.Text = ResourceStrings3.StringTable.Get(17092)
        Me.FItemKind.Width = 40
        Me.FPosition.Text = ResourceStrings3.StringTable.Get(6966)
        Me.FPosition.Width = 110
        Me.FContent.Text = ResourceStrings3.StringTable.Get(17100)
        Me.FContent.Width = 140
        Me.FItemUsed.Text = ResourceStrings3.StringTable.Get(17108)
        Me.FItemUsed.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.FItemUsed.Width = 100
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(336, 376)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 24)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = ResourceStrings3.StringTable.Get(16610)
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(424, 376)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 24)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = ResourceStrings3.StringTable.Get(16584)
        Me.Button2.UseVisualStyleBackColor = True
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(520, 410)
        Me.Controls.Add(Me.AoaLineTab)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AOALinesStyle"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "网络图线条样式"
        Me.AoaLineTab.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        CType(Me.ALineUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ALBGNUDHeignt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ALBGPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DLineUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DLBGNUDHeignt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DLBGPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TLineUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TLBGNUDHeignt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TLBGPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KLineUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.kLBGNUDHeignt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.kLBGPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FLineUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QLineUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FLBGNUDHeignt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FLBGPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HeadLineSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HeadLineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AOAPointPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents AoaLineTab As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ALineUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents ALineStyleBox As ExcelPlanAddin.LineStyleComboBox
    Friend WithEvents ALineColorPicker As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents DLineUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents DColorPicker As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents DLineStyleBox As ExcelPlanAddin.LineStyleComboBox
    Friend WithEvents TColorPicker As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents TLineStyleBox As ExcelPlanAddin.LineStyleComboBox
    Friend WithEvents TLineUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents KColorPicker As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents KLineStyleBox As ExcelPlanAddin.LineStyleComboBox
    Friend WithEvents KLineUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents QColorPicker As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents QLineStyleBox As ExcelPlanAddin.LineStyleComboBox
    Friend WithEvents QLineUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents FontPickerBox1 As ExcelPlanAddin.FontPickerComboBox
    Friend WithEvents ColorPickerBox1 As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents FontPickerBox2 As ExcelPlanAddin.FontPickerComboBox
    Friend WithEvents ALHatchStyleBox As ExcelPlanAddin.HatchStyleComboBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents ALBrushKindBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents ALBackGrandCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ALClearButton As System.Windows.Forms.Button
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents ALImageLayoutBox As System.Windows.Forms.ComboBox
    Friend WithEvents ALSelectButton As System.Windows.Forms.Button
    Friend WithEvents ALBackgroundColorBox As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents ALBGPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ALBGHeightUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents TLBGHeightUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents TLBGPicture As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents TLBackgroundColorBox As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TLClearB As System.Windows.Forms.Button
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents TLImageLayoutBox As System.Windows.Forms.ComboBox
    Friend WithEvents TLSelectPB As System.Windows.Forms.Button
    Friend WithEvents TLBackGrandCheck As System.Windows.Forms.CheckBox
    Friend WithEvents TLHatchStyleCB As ExcelPlanAddin.HatchStyleComboBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents TLBrushKindBox As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents KLBGHeightUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents KLBGPicture2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents KLBackgroundColorBox As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents KLClearButton As System.Windows.Forms.Button
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents KLImageLayoutBox As System.Windows.Forms.ComboBox
    Friend WithEvents KLSelectButton As System.Windows.Forms.Button
    Friend WithEvents KLBackGrandCheck As System.Windows.Forms.CheckBox
    Friend WithEvents KLHatchStyleBox As ExcelPlanAddin.HatchStyleComboBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents KLBrushKindBox As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents UseTimeItemImageCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents PicButton As System.Windows.Forms.Button
    Friend WithEvents ALineTypeBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents AShapeNameBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents KShapeNameBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents KLineTypeBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents TShapeNameBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents TLineTypeBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents DShapeNameBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents FShapeNameBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents FLineTypeBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents FLineColorPicker As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents FLineStyleBox As ExcelPlanAddin.LineStyleComboBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents FLineUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents FLBGHeightUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents FLBGPicture As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents FLBackgroundColorBox As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents FLClearButton As System.Windows.Forms.Button
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents FLImageLayoutBox As System.Windows.Forms.ComboBox
    Friend WithEvents FLSelectButton As System.Windows.Forms.Button
    Friend WithEvents FLBackGrandCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FLHatchStyleBox As ExcelPlanAddin.HatchStyleComboBox
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents FLBrushKindBox As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents DLBGHeightUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents DLBGPicture As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents DLBackgroundColorBox As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents DLClearButton As System.Windows.Forms.Button
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents DLImageLayoutBox As System.Windows.Forms.ComboBox
    Friend WithEvents DLSelectButton As System.Windows.Forms.Button
    Friend WithEvents DLBackGrandCheck As System.Windows.Forms.CheckBox
    Friend WithEvents DLHatchStyleBox As ExcelPlanAddin.HatchStyleComboBox
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents DLBrushKindBox As System.Windows.Forms.ComboBox
    Friend WithEvents DLineTypeBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents WzUsedColBox As System.Windows.Forms.ComboBox
    Friend WithEvents WzContentBox As System.Windows.Forms.ComboBox
    Friend WithEvents WzPositionBox As System.Windows.Forms.ComboBox
    Friend WithEvents DelButton As System.Windows.Forms.Button
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents ItemsListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader

    Private _excelPlanDraw As ExcelPlanAddin.ExcelPlanDraw
End Class
