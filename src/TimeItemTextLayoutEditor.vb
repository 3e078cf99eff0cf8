''' <summary>
''' A form that edits a TimeItemTextLayout: font, italic style, size, underline, strikeout, bold,
''' colour, horizontal and vertical alignment, inside/outside placement and X/Y padding. The
''' constructor that takes a layout fills every list with its choices and copies the layout's values
''' into the controls via ReadTextLayout. The three list boxes only copy a clicked entry into their
''' text box. Button1 runs SaveTextLayout, which rebuilds the values from the controls and writes
''' them into the same layout object that the TimeItemTextLayout property returns.
''' </summary>
Public Class TimeItemTextLayoutEditor

    ''' <summary>
    ''' Starts as a fresh layout, so the parameterless constructor yields a usable object, but that
    ''' constructor never calls ReadTextLayout and leaves the lists empty.
    ''' </summary>
    Private TimeItemTextLayout_ As New TimeItemTextLayout
    Sub New()
        InitializeComponent()
    End Sub


    Sub New(ByVal aTimeItemTextLayout As TimeItemTextLayout)
        Me.New()

        ' A Nothing argument is swapped for a default layout, so ReadTextLayout can always read
        ' its Font, Color and Padding.
        If aTimeItemTextLayout Is Nothing Then aTimeItemTextLayout = New TimeItemTextLayout

        TimeItemTextLayout_ = aTimeItemTextLayout
        ReadTextLayout()

    End Sub
    Private Sub ReadTextLayout()
        Dim bFontItalic As Boolean = True

        'Textfonts eintragen
        ListBox1.Items.Clear()

        ' A failure while listing installed fonts is shown in a message box, and the remaining
        ' lists are still filled.
        Try
            For Each ff As FontFamily In FontFamily.Families
                ListBox1.Items.Add(ff.Name)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message())
        End Try

        ListBox2.Items.Clear()
        ListBox2.Items.Add(ResourceStrings3.StringTable.Get(3662))
        ListBox2.Items.Add(ResourceStrings3.StringTable.Get(17282))

        ListBox3.Items.Clear()
        ' The size list holds 5 to 12 in steps of 1, then 14 to 28 in steps of 2, then 32, 36 and
        ' 40, which is 19 entries.
        For i As Integer = 5 To 12
            ListBox3.Items.Add(i.ToString())
        Next
        For i As Integer = 14 To 28 Step 2
            ListBox3.Items.Add(i.ToString())
        Next
        ListBox3.Items.Add("32")
        ListBox3.Items.Add("36")
        ListBox3.Items.Add("40")

        ComboBox2.Items.Clear()
        ' Entry order 0, 1, 2 maps to StringAlignment Near, Center and Far, here and in
        ' SaveTextLayout; ComboBox3 follows the same order.
        ComboBox2.Items.Add(ResourceStrings3.StringTable.Get(29776))
        ComboBox2.Items.Add(ResourceStrings3.StringTable.Get(29784))
        ComboBox2.Items.Add(ResourceStrings3.StringTable.Get(29792))

        ComboBox3.Items.Clear()
        ComboBox3.Items.Add(ResourceStrings3.StringTable.Get(29800))
        ComboBox3.Items.Add(ResourceStrings3.StringTable.Get(29784))
        ComboBox3.Items.Add(ResourceStrings3.StringTable.Get(29808))

        FontColorComb.ReloadColors()

        ComboBox4.Items.Clear()
        ComboBox4.Items.Add(ResourceStrings3.StringTable.Get(32576))
        ComboBox4.Items.Add(ResourceStrings3.StringTable.Get(32584))

        'Textformat  einlesen
        TextBox1.Text = TimeItemTextLayout_.Font.Name
        If TimeItemTextLayout_.Font.Italic Then
            TextBox2.Text = ResourceStrings3.StringTable.Get(17282)
        Else
            TextBox2.Text = ResourceStrings3.StringTable.Get(3662)
        End If

        ' The Single size becomes text by implicit conversion; for example, 9.75 shows as "9.75".
        TextBox3.Text = TimeItemTextLayout_.Font.Size

        ' These checks only ever tick a box and never clear one.
        If TimeItemTextLayout_.Font.Underline Then
            CheckBox1.Checked = True
        End If
        If TimeItemTextLayout_.Font.Strikeout Then
            CheckBox2.Checked = True
        End If
        If TimeItemTextLayout_.Font.Bold Then
            CheckBox3.Checked = True
        End If
        ' The colour is matched by name, and SaveTextLayout turns the selected name back into a
        ' colour with Color.FromName.
        FontColorComb.SelectedItem = TimeItemTextLayout_.Color.Name
        Select Case TimeItemTextLayout_.HorzAlign
            Case StringAlignment.Near
                ComboBox2.SelectedIndex = 0
            Case StringAlignment.Center
                ComboBox2.SelectedIndex = 1
            Case StringAlignment.Far
                ComboBox2.SelectedIndex = 2
        End Select
        Select Case TimeItemTextLayout_.VertAlign
            Case StringAlignment.Near
                ComboBox3.SelectedIndex = 0
            Case StringAlignment.Center
                ComboBox3.SelectedIndex = 1
            Case StringAlignment.Far
                ComboBox3.SelectedIndex = 2
        End Select
        ' The two branches cover both Boolean values, so False selects entry 0 and True selects
        ' entry 1.
        If TimeItemTextLayout_.OutsideText = False Then
            ComboBox4.SelectedIndex = 0
        ElseIf TimeItemTextLayout_.OutsideText = bFontItalic Then
            ComboBox4.SelectedIndex = 1
        End If
        TextBox4.Text = TimeItemTextLayout_.Padding.X
        TextBox5.Text = TimeItemTextLayout_.Padding.Y

    End Sub
   
    ''' <summary>
    ''' SaveTextLayout reads the text boxes, not the lists, so a typed value counts the same as a
    ''' clicked one.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        TextBox1.Text = ListBox1.SelectedItem.ToString()
    End Sub
    Private Sub ListBox2_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        TextBox2.Text = ListBox2.SelectedItem.ToString()
    End Sub
    Private Sub ListBox3_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3.SelectedIndexChanged
        TextBox3.Text = ListBox3.SelectedItem.ToString()
    End Sub

    Private Sub SaveTextLayout()

        ' Style starts as Regular and each ticked option is ORed in; every New Font(aFont, style)
        ' keeps the family and size.
        Dim aSize As Single
        ' Unparsable size text keeps the current size; for example, "abc" with a 10 pt font gives
        ' 10.
        If Not Single.TryParse(TextBox3.Text, aSize) Then aSize = TimeItemTextLayout_.Font.Size
        Dim aFont As Font = New Font(TextBox1.Text, aSize, FontStyle.Regular)
        ' Italic is detected by matching the same string table entry that ReadTextLayout writes
        ' for an italic font.
        If TextBox2.Text = ResourceStrings3.StringTable.Get(17282) Then
            aFont = New Font(aFont, aFont.Style Or FontStyle.Italic)
        End If
        If CheckBox1.Checked Then
            aFont = New Font(aFont, aFont.Style Or FontStyle.Underline)
        End If
        If CheckBox2.Checked Then
            aFont = New Font(aFont, aFont.Style Or FontStyle.Strikeout)
        End If
        If CheckBox3.Checked Then
            aFont = New Font(aFont, aFont.Style Or FontStyle.Bold)
        End If
        TimeItemTextLayout_.Font = aFont


        TimeItemTextLayout_.Color = Color.FromName(FontColorComb.SelectedItem.ToString())

        ' SelectedIndex -1 matches no case, so the stored alignment stays unchanged; the same
        ' holds for the two Select blocks below.
        Select Case ComboBox2.SelectedIndex
            Case 0
                TimeItemTextLayout_.HorzAlign = StringAlignment.Near
            Case 1
                TimeItemTextLayout_.HorzAlign = StringAlignment.Center
            Case 2
                TimeItemTextLayout_.HorzAlign = StringAlignment.Far
        End Select

        Select Case ComboBox3.SelectedIndex
            Case 0
                TimeItemTextLayout_.VertAlign = StringAlignment.Near
            Case 1
                TimeItemTextLayout_.VertAlign = StringAlignment.Center
            Case 2
                TimeItemTextLayout_.VertAlign = StringAlignment.Far
        End Select

        Select Case ComboBox4.SelectedIndex
            Case 0
                TimeItemTextLayout_.OutsideText = False
            Case 1
                TimeItemTextLayout_.OutsideText = True
        End Select

        ' Only X and Y carry padding, while width and height are 0; the text is converted to
        ' Integer implicitly, so non-numeric text throws InvalidCastException.
        TimeItemTextLayout_.Padding = New Rectangle(TextBox4.Text, TextBox5.Text, 0, 0)

    End Sub

    Public Property TimeItemTextLayout() As TimeItemTextLayout
        Get
            Return TimeItemTextLayout_
        End Get
        Set(ByVal value As TimeItemTextLayout)
            ' Setting the property does not call ReadTextLayout, so the controls keep showing the
            ' earlier layout.
            TimeItemTextLayout_ = value
        End Set
    End Property

    ''' <summary>
    ''' The changes reach the layout object only here; closing without clicking leaves it as it was.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SaveTextLayout()
    End Sub

End Class
