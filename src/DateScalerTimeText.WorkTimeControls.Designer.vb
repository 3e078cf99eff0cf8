Partial Class DateScalerTimeText
    Inherits System.Windows.Forms.Form

#Region "Windows Form-Designer-generierter Code"

    Public Sub New(ByVal scaler As ExcelPlanAddin.DateScaler)
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        Me.InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me._scaler = scaler


    End Sub

    Friend WithEvents CheckBoxday4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxday3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxday2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour18 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour17 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour16 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour15 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour14 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour13 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour12 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour24 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour23 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour22 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour21 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour20 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxhour19 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents WeekStartday As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents UnitWidthCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TimeStyleCB As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxColor1 As System.Windows.Forms.CheckBox
    Friend WithEvents DayColorCP1 As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents DayColorCP0 As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents CheckBoxColor0 As System.Windows.Forms.CheckBox
    Friend WithEvents DayColorCP6 As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents CheckBoxColor6 As System.Windows.Forms.CheckBox
    Friend WithEvents DayColorCP5 As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents CheckBoxColor5 As System.Windows.Forms.CheckBox
    Friend WithEvents DayColorCP4 As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents CheckBoxColor4 As System.Windows.Forms.CheckBox
    Friend WithEvents DayColorCP3 As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents CheckBoxColor3 As System.Windows.Forms.CheckBox
    Friend WithEvents DayColorCP2 As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents CheckBoxColor2 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents ScalerbackColorPB As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents ScalerBackCB As System.Windows.Forms.CheckBox
#End Region
End Class
