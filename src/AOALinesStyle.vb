' Builds a style-settings dialog for plan drawing lines. On load it fills the combo boxes for each
' line group (line style, color, font, hatch, shape, sizes and font styles), then loads the plan's
' current settings into them. The constructor keeps the ExcelPlanDraw it is given in
' _excelPlanDraw for the rest of the class to work against. Button handlers pick or clear the
' point picture and apply the edited line styles. Controls are declared WithEvents so the Handles
' clauses below can attach to their events.
Imports System.Drawing
Imports System.Windows.Forms
Imports ExcelPlanAddin.MySharedFunctions
Imports System


Partial Public Class AOALinesStyle
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared Public rather than Friend, like DLineTypeCB, so this control can be reached from
    ''' outside the assembly; the other controls here stay Friend.
    ''' </summary>
    Public WithEvents DLBGNUDHeignt As System.Windows.Forms.NumericUpDown
    Friend WithEvents DLBackgroundColorComb As ExcelPlanAddin.ColorPickerComboBox
    Friend WithEvents DLClearB As System.Windows.Forms.Button
    Friend WithEvents DLImageLayoutCB As System.Windows.Forms.ComboBox
    Friend WithEvents DLSelectPB As System.Windows.Forms.Button
    Friend WithEvents DLBackGrandCB As System.Windows.Forms.CheckBox
    Friend WithEvents DLHatchStyleCB As ExcelPlanAddin.HatchStyleComboBox
    Friend WithEvents DLBrushKindComb As System.Windows.Forms.ComboBox
    Public WithEvents DLineTypeCB As System.Windows.Forms.ComboBox
    Friend WithEvents WZUsedColCB As System.Windows.Forms.ComboBox
    Friend WithEvents WZContentCB As System.Windows.Forms.ComboBox
    Friend WithEvents WZPositionCB As System.Windows.Forms.ComboBox
    Friend WithEvents DELBT As System.Windows.Forms.Button
    Friend WithEvents AddBT As System.Windows.Forms.Button
    ''' <summary>
    ''' The four column headers are WithEvents fields like the other controls, so handlers in this
    ''' partial class can bind to them with Handles.
    ''' </summary>
    Friend WithEvents FItemKind As System.Windows.Forms.ColumnHeader
    Friend WithEvents FItemUsed As System.Windows.Forms.ColumnHeader
    Friend WithEvents FPosition As System.Windows.Forms.ColumnHeader
    Friend WithEvents FContent As System.Windows.Forms.ColumnHeader

    ''' <summary>
    ''' 重新初始化界面
    ''' </summary>
    Public Sub reset()
        ' Fills the item lists of every style combo box, appending items without clearing them
        ' first; OnFormLoad calls it once on each load.
        Me.ALineStyleCB.Reloadlinestyles()
        Me.ALineColorPickerCB.ReloadColors()
        Me.ALineFontName.ReloadFonts()
        Me.ALineFontColor.ReloadColors()

        Me.ALBackgroundColorComb.ReloadColors()
        Me.ALHatchStyleCB.ReloadHatchStyles()

        Me.DLineStyleCB.Reloadlinestyles()
        Me.DColorPickerCB.ReloadColors()
        Me.DLineFontName.ReloadFonts()
        Me.DLineFontColor.ReloadColors()

        Me.DLBackgroundColorComb.ReloadColors()
        Me.DLHatchStyleCB.ReloadHatchStyles()

        Me.TLineStyleCB.Reloadlinestyles()
        Me.TColorPickerCB.ReloadColors()
        Me.TLineFontName.ReloadFonts()
        Me.TLineFontColor.ReloadColors()

        Me.TLBackgroundColorComb.ReloadColors()
        Me.TLHatchStyleCB.ReloadHatchStyles()

        Me.KLineStyleCB.Reloadlinestyles()
        Me.KColorPickerCB.ReloadColors()
        Me.KLineFontName.ReloadFonts()
        Me.KLineFontColor.ReloadColors()

        Me.kLBackgroundColorComb.ReloadColors()
        Me.kLHatchStyleCB.ReloadHatchStyles()


        Me.FLineStyleCB.Reloadlinestyles()
        Me.FLineColorPickerCB.ReloadColors()
        Me.FLBackgroundColorComb.ReloadColors()
        Me.FLHatchStyleCB.ReloadHatchStyles()

        Me.QLineStyleCB.Reloadlinestyles()
        Me.QColorPickerCB.ReloadColors()

        Me.HeadLineStyle.Reloadlinestyles()
        Me.HeadLineColor.ReloadColors()
        Me.HeadLineShape.ReloadShapes()
        Me.HeadFontName.ReloadFonts()
        Me.HeadFontColor.ReloadColors()

        ' The five header code styles go in a fixed order, so each item's index follows the order
        ' of these COMM_HDS constants.
        Me.HeadCodeStyle.Items.Add(COMM_HDS_CODE)
        Me.HeadCodeStyle.Items.Add(COMM_HDS_NAME)
        Me.HeadCodeStyle.Items.Add(COMM_HDS_CODE_NAME)
        Me.HeadCodeStyle.Items.Add(COMM_HDS_NAME_CODE)
        Me.HeadCodeStyle.Items.Add(COMM_HDS_LOGIC_CODE)

        ' Sizes are Single so every item has the same type as the 36.0F, 48.0F and 72.0F added
        ' later. This loop adds 5 to 12 in steps of 1, which is eight sizes.
        Dim li As Single = 5
        While li <= 12
            Me.HeadFontSize.Items.Add(li)
            Me.ALineFontSize.Items.Add(li)
            Me.DLineFontSize.Items.Add(li)
            Me.TLineFontSize.Items.Add(li)
            Me.KLineFontSize.Items.Add(li)
            li = li + 1
        End While

        ' Resumes at 14, skipping 13, and adds 14 to 28 in steps of 2, eight more sizes. With the
        ' three large sizes below, each of the five lists holds 19 entries.
        li = 14
        While li <= 28
            Me.HeadFontSize.Items.Add(li)
            Me.ALineFontSize.Items.Add(li)
            Me.DLineFontSize.Items.Add(li)
            Me.TLineFontSize.Items.Add(li)
            Me.KLineFontSize.Items.Add(li)
            li = li + 2
        End While

        ' The header list and the A, D, T and K line lists all get the same three large sizes, so
        ' the five size lists stay identical.
        Me.HeadFontSize.Items.Add(36.0F)
        Me.HeadFontSize.Items.Add(48.0F)
        Me.HeadFontSize.Items.Add(72.0F)

        Me.ALineFontSize.Items.Add(36.0F)
        Me.ALineFontSize.Items.Add(48.0F)
        Me.ALineFontSize.Items.Add(72.0F)

        Me.DLineFontSize.Items.Add(36.0F)
        Me.DLineFontSize.Items.Add(48.0F)
        Me.DLineFontSize.Items.Add(72.0F)

        Me.TLineFontSize.Items.Add(36.0F)
        Me.TLineFontSize.Items.Add(48.0F)
        Me.TLineFontSize.Items.Add(72.0F)

        Me.KLineFontSize.Items.Add(36.0F)
        Me.KLineFontSize.Items.Add(48.0F)
        Me.KLineFontSize.Items.Add(72.0F)

        ' The same five font style entries, in the same order, go into the header list and each of
        ' the four line font style lists.
        Me.HeadFontShape.Items.Add(COMM_NORMAL)
        Me.HeadFontShape.Items.Add(COMM_BOLD)
        Me.HeadFontShape.Items.Add(COMM_ItalIC)
        Me.HeadFontShape.Items.Add(COMM_BOLD_ITALIC)
        Me.HeadFontShape.Items.Add(COMM_UNDERLINE)

        Me.ALineFontStyle.Items.Add(COMM_NORMAL)
        Me.ALineFontStyle.Items.Add(COMM_BOLD)
        Me.ALineFontStyle.Items.Add(COMM_ItalIC)
        Me.ALineFontStyle.Items.Add(COMM_BOLD_ITALIC)
        Me.ALineFontStyle.Items.Add(COMM_UNDERLINE)

        Me.DLineFontStyle.Items.Add(COMM_NORMAL)
        Me.DLineFontStyle.Items.Add(COMM_BOLD)
        Me.DLineFontStyle.Items.Add(COMM_ItalIC)
        Me.DLineFontStyle.Items.Add(COMM_BOLD_ITALIC)
        Me.DLineFontStyle.Items.Add(COMM_UNDERLINE)

        Me.TLineFontStyle.Items.Add(COMM_NORMAL)
        Me.TLineFontStyle.Items.Add(COMM_BOLD)
        Me.TLineFontStyle.Items.Add(COMM_ItalIC)
        Me.TLineFontStyle.Items.Add(COMM_BOLD_ITALIC)
        Me.TLineFontStyle.Items.Add(COMM_UNDERLINE)

        Me.KLineFontStyle.Items.Add(COMM_NORMAL)
        Me.KLineFontStyle.Items.Add(COMM_BOLD)
        Me.KLineFontStyle.Items.Add(COMM_ItalIC)
        Me.KLineFontStyle.Items.Add(COMM_BOLD_ITALIC)
        Me.KLineFontStyle.Items.Add(COMM_UNDERLINE)

    End Sub

    ''' <summary>
    ''' reset must run before LoadAoaPlanToControls so the lists already hold their items when the
    ''' plan's settings are loaded into the controls.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.reset()
        LoadAoaPlanToControls()
    End Sub



    ''' <summary>
    ''' Only stores the plan; the combo lists are filled later in OnFormLoad, not here.
    ''' </summary>
    Sub New(ByVal excelplan As ExcelPlanDraw)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

        _excelPlanDraw = excelplan

    End Sub


    ''' <summary>
    ''' Passes the AOAPointPicture box to ChooseBackgroundImage.
    ''' </summary>
    Private Sub OnPointPictureRefresh(ByVal sender As Object, ByVal e As EventArgs) Handles PicButton.Click
        ChooseBackgroundImage(Me.AOAPointPicture)
    End Sub

    Private Sub OnPointPictureCleared(ByVal sender As Object, ByVal e As EventArgs) Handles ClearBT.Click
        ' Empties the picture box by setting Image to Nothing, with no prompt.
        Me.AOAPointPicture.Image = Nothing
    End Sub

    ''' <summary>
    ''' Button1 applies the edited styles through ApplyLineStyles.
    ''' </summary>
    Private Sub OnRefreshRequested(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ApplyLineStyles()
    End Sub


End Class
