''' <summary>
''' Settings dialog that copies calendar layout values from an ExcelPlanDraw into its controls and
''' writes the edited values back when OK is clicked. The constructor stores the ExcelPlanDraw and
''' calls mLoadObject, which first fills the font, size, style and colour boxes and then selects the
''' stored values. mSaveObject reads the same controls back into that object, building a new Font
''' for each text row from its name, size and style boxes. Five text rows (name, year-month, week,
''' day and bar text) are handled alike, and style index 0 to 4 maps to Regular, Bold, Italic,
''' Underline and Strikeout in both directions. Both methods use On Error Resume Next, so a failing
''' statement is skipped and the rest still runs.
''' </summary>
Public Class CalendarSet
    ''' <summary>
    ''' The settings object that load and save both work on; every value this form shows or edits is
    ''' read from it or assigned to it.
    ''' </summary>
    Private planDraw As ExcelPlanDraw

    ''' <summary>
    ''' Order matters: InitializeComponent creates the controls, and planDraw must be set before
    ''' mLoadObject, because every line there reads from it.
    ''' </summary>
    Public Sub New(ByVal excelplan As ExcelPlanDraw)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        planDraw = excelplan
        mLoadObject()
    End Sub

    ''' <summary>
    ''' Fills the choice lists first and only then selects stored values, because each selection
    ''' looks for an entry that must already be in its box. It runs from the constructor; a second
    ''' call would append the sizes and styles again.
    ''' </summary>
    Private Sub mLoadObject()
        Dim styleIndex As Integer
        ' A statement that throws, such as reading a property of a font that is Nothing, is
        ' skipped, so that control keeps its designer state and the rest of the form still loads.
        On Error Resume Next
        '--Load font list and styles
        Calendarname_font_CB.ReloadFonts()
        CalendarYearMonth_font_CB.ReloadFonts()
        Calendarweek_font_CB.ReloadFonts()
        Calendarday_font_CB.ReloadFonts()
        CalendarBarText_font_CB.ReloadFonts()

        ' Every size box gets the same entries in the same order: 5 to 12 in steps of 1 (8
        ' values), then 14 to 28 in steps of 2 (8 values), then 36, 48 and 72, giving 19 in all.
        ' The items are Single, so the later SelectedItem = font.Size finds a match only if the
        ' size equals an entry, e.g. 9 matches but 13 or 10.5 do not.
        For fontSize As Single = 5 To 12
            Calendarname_font_size_CB.Items.Add(fontSize)
            CalendarYearMonth_font_size_CB.Items.Add(fontSize)
            Calendarweek_font_size_CB.Items.Add(fontSize)
            Calendarday_font_size_CB.Items.Add(fontSize)
            CalendarBarText_font_size_CB.Items.Add(fontSize)
        Next

        For fontSize As Single = 14 To 28 Step 2
            Calendarname_font_size_CB.Items.Add(fontSize)
            CalendarYearMonth_font_size_CB.Items.Add(fontSize)
            Calendarweek_font_size_CB.Items.Add(fontSize)
            Calendarday_font_size_CB.Items.Add(fontSize)
            CalendarBarText_font_size_CB.Items.Add(fontSize)
        Next

        ' Appended after the stepped ranges, which keeps each size list in ascending order.
        Calendarname_font_size_CB.Items.Add(36.0F)
        Calendarname_font_size_CB.Items.Add(48.0F)
        Calendarname_font_size_CB.Items.Add(72.0F)

        CalendarYearMonth_font_size_CB.Items.Add(36.0F)
        CalendarYearMonth_font_size_CB.Items.Add(48.0F)
        CalendarYearMonth_font_size_CB.Items.Add(72.0F)

        Calendarweek_font_size_CB.Items.Add(36.0F)
        Calendarweek_font_size_CB.Items.Add(48.0F)
        Calendarweek_font_size_CB.Items.Add(72.0F)

        Calendarday_font_size_CB.Items.Add(36.0F)
        Calendarday_font_size_CB.Items.Add(48.0F)
        Calendarday_font_size_CB.Items.Add(72.0F)

        CalendarBarText_font_size_CB.Items.Add(36.0F)
        CalendarBarText_font_size_CB.Items.Add(48.0F)
        CalendarBarText_font_size_CB.Items.Add(72.0F)

        ' Each style box gets five entries in the same order. Only their positions matter to the
        ' code: index 0 to 4 is read as Regular, Bold, Italic, Underline and Strikeout below and
        ' in mSaveObject, so changing the order or count breaks both mappings.
        Calendarname_font_Style_CB.Items.Add(ChrW(Keys.Oemtilde))
        Calendarname_font_Style_CB.Items.Add(ChrW(Keys.Escape))
        Calendarname_font_Style_CB.Items.Add(ChrW(Keys.CapsLock))
        Calendarname_font_Style_CB.Items.Add(ChrW(Keys.Scroll))
        Calendarname_font_Style_CB.Items.Add(ChrW(Keys.Pause))

        CalendarYearMonth_font_style_CB.Items.Add(ChrW(Keys.Oemtilde))
        CalendarYearMonth_font_style_CB.Items.Add(ChrW(Keys.Escape))
        CalendarYearMonth_font_style_CB.Items.Add(ChrW(Keys.CapsLock))
        CalendarYearMonth_font_style_CB.Items.Add(ChrW(Keys.Scroll))
        CalendarYearMonth_font_style_CB.Items.Add(ChrW(Keys.Pause))

        Calendarweek_font_style_CB.Items.Add(ChrW(Keys.Oemtilde))
        Calendarweek_font_style_CB.Items.Add(ChrW(Keys.Escape))
        Calendarweek_font_style_CB.Items.Add(ChrW(Keys.CapsLock))
        Calendarweek_font_style_CB.Items.Add(ChrW(Keys.Scroll))
        Calendarweek_font_style_CB.Items.Add(ChrW(Keys.Pause))

        Calendarday_font_style_CB.Items.Add(ChrW(Keys.Oemtilde))
        Calendarday_font_style_CB.Items.Add(ChrW(Keys.Escape))
        Calendarday_font_style_CB.Items.Add(ChrW(Keys.CapsLock))
        Calendarday_font_style_CB.Items.Add(ChrW(Keys.Scroll))
        Calendarday_font_style_CB.Items.Add(ChrW(Keys.Pause))

        CalendarBarText_font_style_CB.Items.Add(ChrW(Keys.Oemtilde))
        CalendarBarText_font_style_CB.Items.Add(ChrW(Keys.Escape))
        CalendarBarText_font_style_CB.Items.Add(ChrW(Keys.CapsLock))
        CalendarBarText_font_style_CB.Items.Add(ChrW(Keys.Scroll))
        CalendarBarText_font_style_CB.Items.Add(ChrW(Keys.Pause))

        '--Reload colors
        Calendarname_font_color_CB.ReloadColors()
        CalendarYearMonth_font_color_CB.ReloadColors()
        Calendarweek_font_color_CB.ReloadColors()
        Calendarday_font_color_CB.ReloadColors()
        CalendarBarText_font_color_CB.ReloadColors()

        Calendarname_backcolor_CB.ReloadColors()
        CalendarYearMonth_backcolor_CB.ReloadColors()
        Calendarweek_backcolor_CB.ReloadColors()
        Calendarday_backcolor_CB.ReloadColors()
        CalendarBarsBackColor_CB.ReloadColors()
        '----show infor
        StartRowCB.SelectedItem = planDraw.CalendarStartrow.ToString
        StartColCB.SelectedItem = planDraw.CalendarStartcol.ToString
        ' NumericUpDown.Value throws if the stored number is outside the control's Minimum and
        ' Maximum; the error is skipped and the control keeps its designer value.
        DayColWidthNUD.Value = planDraw.CalendarDayWidth
        CalendarSpaceNUD.Value = planDraw.Calendarspace_Height

        ' Only CalendarStyle 1 checks the box, and any other value unchecks it; mSaveObject writes
        ' back only 1 or 0.
        ShowAllCB.Checked = IIf(planDraw.CalendarStyle = 1, True, False)
        ShowlastCB.Checked = planDraw.Calendar_drawpromonth
        ShownextCB.Checked = planDraw.Calendar_drawnextmonth

        CalendarNameTB.Text = planDraw.CalendarName
        CalendarName_Height_UD.Value = planDraw.CalendarName_Height

        Calendarname_font_CB.SelectedItem = planDraw.Calendarname_font.Name
        Calendarname_font_size_CB.SelectedItem = planDraw.Calendarname_font.Size
        ' Only single styles match a case. A combined style such as Bold plus Italic matches none,
        ' so the style box is left with no selection.
        Select Case planDraw.Calendarname_font.Style
            Case FontStyle.Regular
                styleIndex = 0
            Case FontStyle.Bold
                styleIndex = 1
            Case FontStyle.Italic
                styleIndex = 2
            Case FontStyle.Underline
                styleIndex = 3
            Case FontStyle.Strikeout
                styleIndex = 4
            Case Else
                styleIndex = -1
        End Select
        ' A SelectedIndex of -1 clears the selection, and mSaveObject reads that as keeping the
        ' font's current style.
        Calendarname_font_Style_CB.SelectedIndex = styleIndex
        Calendarname_font_color_CB.SelectedColor = planDraw.Calendarname_fontcolor
        Calendarname_backcolor_CB.SelectedColor = planDraw.Calendarname_backcolor

        CalendarYearMonth_font_CB.SelectedItem = planDraw.CalendarYearMonth_font.Name
        CalendarYearMonth_font_size_CB.SelectedItem = planDraw.CalendarYearMonth_font.Size
        Select Case planDraw.CalendarYearMonth_font.Style
            Case FontStyle.Regular
                styleIndex = 0
            Case FontStyle.Bold
                styleIndex = 1
            Case FontStyle.Italic
                styleIndex = 2
            Case FontStyle.Underline
                styleIndex = 3
            Case FontStyle.Strikeout
                styleIndex = 4
            Case Else
                styleIndex = -1
        End Select
        CalendarYearMonth_font_style_CB.SelectedIndex = styleIndex
        CalendarYearMonth_font_color_CB.SelectedColor = planDraw.CalendarYearMonth_fontcolor
        CalendarYearMonth_backcolor_CB.SelectedColor = planDraw.CalendarYearMonth_backcolor

        Calendarweek_font_CB.SelectedItem = planDraw.Calendarweek_font.Name
        Calendarweek_font_size_CB.SelectedItem = planDraw.Calendarweek_font.Size
        Select Case planDraw.Calendarweek_font.Style
            Case FontStyle.Regular
                styleIndex = 0
            Case FontStyle.Bold
                styleIndex = 1
            Case FontStyle.Italic
                styleIndex = 2
            Case FontStyle.Underline
                styleIndex = 3
            Case FontStyle.Strikeout
                styleIndex = 4
            Case Else
                styleIndex = -1
        End Select
        Calendarweek_font_style_CB.SelectedIndex = styleIndex
        Calendarweek_font_color_CB.SelectedColor = planDraw.Calendarweek_fontcolor
        Calendarweek_backcolor_CB.SelectedColor = planDraw.Calendarweek_color
        ' Of the four rows above, only the name, week and day rows have a height box.
        CalendarWeek_Height_UD.Value = planDraw.CalendarWeek_Height

        Calendarday_font_CB.SelectedItem = planDraw.Calendarday_font.Name
        Calendarday_font_size_CB.SelectedItem = planDraw.Calendarday_font.Size
        Select Case planDraw.Calendarday_font.Style
            Case FontStyle.Regular
                styleIndex = 0
            Case FontStyle.Bold
                styleIndex = 1
            Case FontStyle.Italic
                styleIndex = 2
            Case FontStyle.Underline
                styleIndex = 3
            Case FontStyle.Strikeout
                styleIndex = 4
            Case Else
                styleIndex = -1
        End Select
        Calendarday_font_style_CB.SelectedIndex = styleIndex
        Calendarday_font_color_CB.SelectedColor = planDraw.Calendarday_fontcolor
        Calendarday_backcolor_CB.SelectedColor = planDraw.Calendarday_color
        CalendarDay_Height_UD.Value = planDraw.CalendarDay_Height

        ' The bars have two heights, CalendarBar_Height and CalendarBarsHeight, each with its own
        ' box. The bar text has a font colour but uses the shared bars back colour.
        CalendarBar_Height_UD.Value = planDraw.CalendarBar_Height
        CalendarBarsHeight_UD.Value = planDraw.CalendarBarsHeight
        CalendarBarsBackColor_CB.SelectedColor = planDraw.CalendarBarsBackColor
        CalendarBarText_font_CB.SelectedItem = planDraw.CalendarBarText_font.Name
        CalendarBarText_font_size_CB.SelectedItem = planDraw.CalendarBarText_font.Size
        Select Case planDraw.CalendarBarText_font.Style
            Case FontStyle.Regular
                styleIndex = 0
            Case FontStyle.Bold
                styleIndex = 1
            Case FontStyle.Italic
                styleIndex = 2
            Case FontStyle.Underline
                styleIndex = 3
            Case FontStyle.Strikeout
                styleIndex = 4
            Case Else
                styleIndex = -1
        End Select
        CalendarBarText_font_style_CB.SelectedIndex = styleIndex
        CalendarBarText_font_color_CB.SelectedColor = planDraw.CalendarBarText_color

        Calendar_print_onepagewidth_CB.Checked = planDraw.Calendar_print_onepagewidth
        ' Selected by its string form here, but saved in mSaveObject as the raw selected item,
        ' which is converted implicitly to the property's type.
        Calendar_print_howcalendar_CB.SelectedItem = planDraw.Calendar_print_howcalendar.ToString
    End Sub

    ''' <summary>
    ''' Reverse of mLoadObject: it copies every control back into planDraw and replaces each of the
    ''' five fonts with a new Font built from the selected name, size and style. In the shown code
    ''' it is called only from the OK handler.
    ''' </summary>
    Private Sub mSaveObject()
        ' Starts as Regular (0). If a style box has SelectedIndex -1, the row's current font
        ' style is kept.
        Dim selectedStyle As FontStyle
        ' With errors skipped, a row whose font or size box has nothing selected throws while its
        ' Font is being built. That row keeps its old font, while its colours and every later row
        ' are still saved.
        On Error Resume Next

        ' SelectedItem is an Object, so these two lines rely on implicit conversion to the
        ' properties' types.
        planDraw.CalendarStartrow = StartRowCB.SelectedItem
        planDraw.CalendarStartcol = StartColCB.SelectedItem
        ' The Decimal values of these two boxes are narrowed implicitly, while the heights below
        ' use CSng explicitly.
        planDraw.CalendarDayWidth = DayColWidthNUD.Value
        planDraw.Calendarspace_Height = CalendarSpaceNUD.Value

        ' Only 1 or 0 is written, so a stored CalendarStyle of 2 loads unchecked and is saved as
        ' 0.
        planDraw.CalendarStyle = IIf(ShowAllCB.Checked, 1, 0)
        planDraw.Calendar_drawpromonth = ShowlastCB.Checked
        planDraw.Calendar_drawnextmonth = ShownextCB.Checked

        planDraw.CalendarName = CalendarNameTB.Text
        planDraw.CalendarName_Height = CSng(CalendarName_Height_UD.Value)

        ' Inverse of the load mapping. Index 0 to 4 gives one style, and -1 falls to Case Else and
        ' keeps the current style. For example, a Bold plus Italic font loads with no selection
        ' and is saved as Bold plus Italic again.
        Select Case Calendarname_font_Style_CB.SelectedIndex
            Case 0
                selectedStyle = FontStyle.Regular
            Case 1
                selectedStyle = FontStyle.Bold
            Case 2
                selectedStyle = FontStyle.Italic
            Case 3
                selectedStyle = FontStyle.Underline
            Case 4
                selectedStyle = FontStyle.Strikeout
            Case Else
                selectedStyle = planDraw.Calendarname_font.Style
        End Select
        ' The name comes from the item's text and the size from the list's Single item, e.g. 14
        ' gives a 14-point font.
        planDraw.Calendarname_font = New Font(Calendarname_font_CB.SelectedItem.ToString, CSng(Calendarname_font_size_CB.SelectedItem), selectedStyle)
        planDraw.Calendarname_fontcolor = Calendarname_font_color_CB.SelectedColor
        planDraw.Calendarname_backcolor = Calendarname_backcolor_CB.SelectedColor

        Select Case CalendarYearMonth_font_style_CB.SelectedIndex
            Case 0
                selectedStyle = FontStyle.Regular
            Case 1
                selectedStyle = FontStyle.Bold
            Case 2
                selectedStyle = FontStyle.Italic
            Case 3
                selectedStyle = FontStyle.Underline
            Case 4
                selectedStyle = FontStyle.Strikeout
            Case Else
                selectedStyle = planDraw.CalendarYearMonth_font.Style
        End Select
        planDraw.CalendarYearMonth_font = New Font(CalendarYearMonth_font_CB.SelectedItem.ToString, CSng(CalendarYearMonth_font_size_CB.SelectedItem), selectedStyle)
        planDraw.CalendarYearMonth_fontcolor = CalendarYearMonth_font_color_CB.SelectedColor
        planDraw.CalendarYearMonth_backcolor = CalendarYearMonth_backcolor_CB.SelectedColor

        Select Case Calendarweek_font_style_CB.SelectedIndex
            Case 0
                selectedStyle = FontStyle.Regular
            Case 1
                selectedStyle = FontStyle.Bold
            Case 2
                selectedStyle = FontStyle.Italic
            Case 3
                selectedStyle = FontStyle.Underline
            Case 4
                selectedStyle = FontStyle.Strikeout
            Case Else
                selectedStyle = planDraw.Calendarweek_font.Style
        End Select
        planDraw.Calendarweek_font = New Font(Calendarweek_font_CB.SelectedItem.ToString, CSng(Calendarweek_font_size_CB.SelectedItem), selectedStyle)
        planDraw.Calendarweek_fontcolor = Calendarweek_font_color_CB.SelectedColor
        planDraw.Calendarweek_color = Calendarweek_backcolor_CB.SelectedColor
        ' Week and day heights are stored as Single through CSng.
        planDraw.CalendarWeek_Height = CSng(CalendarWeek_Height_UD.Value)

        Select Case Calendarday_font_style_CB.SelectedIndex
            Case 0
                selectedStyle = FontStyle.Regular
            Case 1
                selectedStyle = FontStyle.Bold
            Case 2
                selectedStyle = FontStyle.Italic
            Case 3
                selectedStyle = FontStyle.Underline
            Case 4
                selectedStyle = FontStyle.Strikeout
            Case Else
                selectedStyle = planDraw.Calendarday_font.Style
        End Select
        planDraw.Calendarday_font = New Font(Calendarday_font_CB.SelectedItem.ToString, CSng(Calendarday_font_size_CB.SelectedItem), selectedStyle)
        planDraw.Calendarday_fontcolor = Calendarday_font_color_CB.SelectedColor
        planDraw.Calendarday_color = Calendarday_backcolor_CB.SelectedColor
        planDraw.CalendarDay_Height = CSng(CalendarDay_Height_UD.Value)

        ' Bar heights are stored directly, and the bar text font is built after them in the same
        ' way as the other rows.
        planDraw.CalendarBar_Height = CSng(CalendarBar_Height_UD.Value)
        planDraw.CalendarBarsHeight = CSng(CalendarBarsHeight_UD.Value)
        planDraw.CalendarBarsBackColor = CalendarBarsBackColor_CB.SelectedColor

        Select Case CalendarBarText_font_style_CB.SelectedIndex
            Case 0
                selectedStyle = FontStyle.Regular
            Case 1
                selectedStyle = FontStyle.Bold
            Case 2
                selectedStyle = FontStyle.Italic
            Case 3
                selectedStyle = FontStyle.Underline
            Case 4
                selectedStyle = FontStyle.Strikeout
            Case Else
                selectedStyle = planDraw.CalendarBarText_font.Style
        End Select
        planDraw.CalendarBarText_font = New Font(CalendarBarText_font_CB.SelectedItem.ToString, CSng(CalendarBarText_font_size_CB.SelectedItem), selectedStyle)
        planDraw.CalendarBarText_color = CalendarBarText_font_color_CB.SelectedColor


        ' The print options come last; a failure in any earlier row does not stop them from being
        ' saved.
        planDraw.Calendar_print_onepagewidth = Calendar_print_onepagewidth_CB.Checked
        planDraw.Calendar_print_howcalendar = Calendar_print_howcalendar_CB.SelectedItem
    End Sub


    ''' <summary>
    ''' OK only calls mSaveObject. Nothing in the shown code writes to planDraw except this handler,
    ''' so values edited on the form are not stored unless OK is clicked.
    ''' </summary>
    Private Sub mok_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBt.Click
        mSaveObject()
    End Sub

End Class
