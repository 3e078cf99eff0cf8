Partial Class AOALinesStyle
    Inherits System.Windows.Forms.Form

    Public WithEvents HeadLineColor As ColorPickerComboBox
    Public WithEvents HeadLineStyle As LineStyleComboBox
    Public WithEvents HeadLineWidth As System.Windows.Forms.NumericUpDown
    Public WithEvents HeadCodeStyle As System.Windows.Forms.ComboBox
    Public WithEvents HeadFontShape As System.Windows.Forms.ComboBox
    Public WithEvents HeadFontColor As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents HeadFontSize As System.Windows.Forms.ComboBox
    Public WithEvents HeadLineShape As ExcelPlanAddin.ShapeComboBox
    Public WithEvents DShowName As System.Windows.Forms.CheckBox
    Public WithEvents TShowName As System.Windows.Forms.CheckBox
    Public WithEvents KShowName As System.Windows.Forms.CheckBox
    Public WithEvents HeadFontName As ExcelPlanAddin.FontPickerComboBox
    Public WithEvents ALineFontName As ExcelPlanAddin.FontPickerComboBox
    Public WithEvents ALineFontStyle As System.Windows.Forms.ComboBox
    Public WithEvents ALineFontColor As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents ALineFontSize As System.Windows.Forms.ComboBox
    Public WithEvents DLineFontName As ExcelPlanAddin.FontPickerComboBox
    Public WithEvents DLineFontStyle As System.Windows.Forms.ComboBox
    Public WithEvents DLineFontColor As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents DLineFontSize As System.Windows.Forms.ComboBox
    Public WithEvents TLineFontName As ExcelPlanAddin.FontPickerComboBox
    Public WithEvents TLineFontStyle As System.Windows.Forms.ComboBox
    Public WithEvents TLineFontColor As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents TLineFontSize As System.Windows.Forms.ComboBox
    Public WithEvents KLineFontName As ExcelPlanAddin.FontPickerComboBox
    Public WithEvents KLineFontStyle As System.Windows.Forms.ComboBox
    Public WithEvents KLineFontColor As ExcelPlanAddin.ColorPickerComboBox
    Public WithEvents KLineFontSize As System.Windows.Forms.ComboBox
    Public WithEvents FontPickerComboBox1 As FontPickerComboBox
End Class
