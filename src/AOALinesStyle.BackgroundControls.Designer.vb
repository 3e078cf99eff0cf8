Partial Class AOALinesStyle
    Inherits System.Windows.Forms.Form

    Public WithEvents ColorPickerComboBox1 As ColorPickerComboBox

    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox

    Public WithEvents FontPickerComboBox2 As FontPickerComboBox

    Public WithEvents ComboBox3 As System.Windows.Forms.ComboBox

    Friend WithEvents ALHatchStyleCB As ExcelPlanAddin.HatchStyleComboBox

    Friend WithEvents ALBrushKindComb As System.Windows.Forms.ComboBox

    Friend WithEvents ALBackGrandCB As System.Windows.Forms.CheckBox

    Friend WithEvents ALClearB As System.Windows.Forms.Button

    Friend WithEvents ALImageLayoutCB As System.Windows.Forms.ComboBox

    Friend WithEvents ALSelectPB As System.Windows.Forms.Button

    Friend WithEvents ALBackgroundColorComb As ExcelPlanAddin.ColorPickerComboBox

    Public WithEvents ALBGNUDHeignt As System.Windows.Forms.NumericUpDown

    Public WithEvents TLBGNUDHeignt As System.Windows.Forms.NumericUpDown

    Friend WithEvents TLBackgroundColorComb As ExcelPlanAddin.ColorPickerComboBox

    Friend WithEvents TLImageLayoutCB As System.Windows.Forms.ComboBox

    Friend WithEvents TLBackGrandCB As System.Windows.Forms.CheckBox

    Friend WithEvents TLBrushKindComb As System.Windows.Forms.ComboBox

    Public WithEvents kLBGNUDHeignt As System.Windows.Forms.NumericUpDown

    Friend WithEvents kLBGPicture As System.Windows.Forms.PictureBox

    Friend WithEvents kLBackgroundColorComb As ExcelPlanAddin.ColorPickerComboBox

    Friend WithEvents kLClearB As System.Windows.Forms.Button

    Friend WithEvents kLImageLayoutCB As System.Windows.Forms.ComboBox

    Friend WithEvents kLSelectPB As System.Windows.Forms.Button

    Friend WithEvents kLBackGrandCB As System.Windows.Forms.CheckBox

    Friend WithEvents kLHatchStyleCB As ExcelPlanAddin.HatchStyleComboBox

End Class
