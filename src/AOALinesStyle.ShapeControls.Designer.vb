Partial Class AOALinesStyle
    Inherits System.Windows.Forms.Form

    Friend WithEvents kLBrushKindComb As System.Windows.Forms.ComboBox
    Public WithEvents UseTimeItemImage As System.Windows.Forms.CheckBox
    Friend WithEvents ClearBT As System.Windows.Forms.Button
    Public WithEvents AOAPointPicture As System.Windows.Forms.PictureBox
    Public WithEvents ALineTypeCB As System.Windows.Forms.ComboBox
    Friend WithEvents AShapeNameCB As System.Windows.Forms.ComboBox
    Friend WithEvents KShapeNameCB As System.Windows.Forms.ComboBox
    Public WithEvents KLineTypeCB As System.Windows.Forms.ComboBox
    Friend WithEvents TShapeNameCB As System.Windows.Forms.ComboBox
    Public WithEvents TLineTypeCB As System.Windows.Forms.ComboBox
    Friend WithEvents DShapeNameCB As System.Windows.Forms.ComboBox
    Friend WithEvents FShapeNameCB As System.Windows.Forms.ComboBox
    Public WithEvents FLineTypeCB As System.Windows.Forms.ComboBox
    Public WithEvents FLineColorPickerCB As ColorPickerComboBox
    Public WithEvents FLineStyleCB As LineStyleComboBox
    Public WithEvents FLineUD As System.Windows.Forms.NumericUpDown
    Public WithEvents FLBGNUDHeignt As System.Windows.Forms.NumericUpDown
    Friend WithEvents FLBackgroundColorComb As ColorPickerComboBox
    Friend WithEvents FLClearB As System.Windows.Forms.Button
    Friend WithEvents FLImageLayoutCB As System.Windows.Forms.ComboBox
    Friend WithEvents FLSelectPB As System.Windows.Forms.Button
    Friend WithEvents FLBackGrandCB As System.Windows.Forms.CheckBox
    Friend WithEvents FLHatchStyleCB As HatchStyleComboBox
    Friend WithEvents FLBrushKindComb As System.Windows.Forms.ComboBox
End Class
