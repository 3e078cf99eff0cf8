''' <summary>
''' A dialog for choosing a font, a text colour, a background colour and horizontal and vertical
''' text alignment. The values live in private fields that are exposed as properties. The caller
''' sets the properties before showing the form. On Load, FillControls fills the lists and copies
''' the field values into the text boxes and combos. Picking an entry in a list box copies it into
''' its text box, and UpdateValues reads those text boxes. Only the OK click runs UpdateValues, so
''' otherwise the properties keep the values the caller set.
''' </summary>
Public Class TextEditor
    Sub New()

        ' required by designer
        InitializeComponent()

        ' init defaults
        mFont = New Font("Arial", 10)
        mFontColor = Color.Black
        mBackColor = Color.White
        mVertAlign = StringAlignment.Center
        mHorzAlign = StringAlignment.Center
    End Sub

    Private Sub FontSetString_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Filling happens on Load rather than in the constructor, so properties set after
        ' construction are still shown.
        FillControls()
    End Sub

    Private Sub FillControls()
        ' fill the controls and set the initial values

        FontLB.Items.Clear()
        Dim i As Integer

        ' Fill the font list box with the names of the fonts.
        Try
            ' If listing the font families fails, a message box appears and the list stays partly
            ' filled, but the rest of the setup still runs.
            Dim families() As FontFamily = FontFamily.Families
            Dim family As FontFamily
            For i = 0 To families.Length - 1
                family = families(i)
                FontLB.Items.Add(family.Name)
            Next i
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        ' Initialize the font style list.
        FontStyleLB.Items.Clear()
        FontStyleLB.Items.Add("Regular")
        FontStyleLB.Items.Add("Italic")
        FontStyleLB.Items.Add("Bold")
        FontStyleLB.Items.Add("Strikeout")
        FontStyleLB.Items.Add("Underline")

        ' Initialize the font size list.
        FontSizeLB.Items.Clear()
        ' Gives 19 sizes: 5 through 12, then 14 to 28 in steps of 2, then 36, 48 and 72.
        For i = 5 To 12
            FontSizeLB.Items.Add(i.ToString())
        Next i
        For i = 14 To 28 Step 2
            FontSizeLB.Items.Add(i.ToString())
        Next i
        FontSizeLB.Items.Add("36")
        FontSizeLB.Items.Add("48")
        FontSizeLB.Items.Add("72")

        'set the alignment combos
        FontHCB.Items.Clear()
        ' The item order matters: indexes 0, 1 and 2 map to Near, Center and Far, both here and in
        ' UpdateValues.
        FontHCB.Items.Add("Izquierda")
        FontHCB.Items.Add("Centrado")
        FontHCB.Items.Add("Derecha")

        FontVCB.Items.Clear()
        FontVCB.Items.Add("Arriba")
        FontVCB.Items.Add("Centrado")
        FontVCB.Items.Add("Abajo")

        ' load the colors
        FontColorCB.ReloadColors()
        BackColorCB.ReloadColors()

        'load default values
        FontTB.Text = mFont.Name
        ' The checks run in order and the last match wins. A bold italic font shows "Bold", and a
        ' bold underlined one shows "Underline". "Regular" is set only when no style flag is on.
        If mFont.Italic Then
            FontStyleTB.Text = "Italic"
        End If
        If mFont.Style = FontStyle.Regular Then
            FontStyleTB.Text = "Regular"
        End If
        If mFont.Bold Then
            FontStyleTB.Text = "Bold"
        End If
        If mFont.Strikeout Then
            FontStyleTB.Text = "Strikeout"
        End If
        If mFont.Underline Then
            FontStyleTB.Text = "Underline"
        End If
        ' The Single size is shown as its text form, so 10 becomes "10".
        FontSizeTB.Text = mFont.Size
        ' Selection is by colour name, so it takes effect only if that exact name is among the
        ' combo's items.
        FontColorCB.SelectedItem = mFontColor.Name
        BackColorCB.SelectedItem = mBackColor.Name

        'align buttons
        Select Case mHorzAlign
            Case StringAlignment.Near
                FontHCB.SelectedIndex = 0
            Case StringAlignment.Center
                FontHCB.SelectedIndex = 1
            Case StringAlignment.Far
                FontHCB.SelectedIndex = 2
        End Select
        Select Case mVertAlign
            Case StringAlignment.Near
                FontVCB.SelectedIndex = 0
            Case StringAlignment.Center
                FontVCB.SelectedIndex = 1
            Case StringAlignment.Far
                FontVCB.SelectedIndex = 2
        End Select
    End Sub

    Private Sub UpdateValues()
        ' get the latest settings
        Dim NewSize As Single
        ' Text that does not parse keeps the current size, so "abc" with a 10-point font gives 10
        ' again.
        If Not Single.TryParse(FontSizeTB.Text, NewSize) Then NewSize = mFont.Size
        ' The style box holds a single name, so at most one style is applied. OR-ing Italic onto
        ' Regular gives plain Italic.
        Dim NewFont As New Font(FontTB.Text, NewSize, FontStyle.Regular)
        If FontStyleTB.Text = "Italic" Then NewFont = New Font(NewFont, NewFont.Style Or FontStyle.Italic)
        If FontStyleTB.Text = "Bold" Then NewFont = New Font(NewFont, FontStyle.Bold)
        If FontStyleTB.Text = "Strikeout" Then NewFont = New Font(NewFont, FontStyle.Strikeout)
        If FontStyleTB.Text = "Underline" Then NewFont = New Font(NewFont, FontStyle.Underline)
        mFont = NewFont
        mFontColor = Color.FromName(FontColorCB.SelectedItem.ToString())
        mBackColor = Color.FromName(BackColorCB.SelectedItem.ToString())

        'horizontal align
        Select Case FontHCB.SelectedIndex
            Case 0
                mHorzAlign = StringAlignment.Near
            Case 1
                mHorzAlign = StringAlignment.Center
            Case 2
                mHorzAlign = StringAlignment.Far
        End Select

        'vertical align
        Select Case FontVCB.SelectedIndex
            Case 0
                mVertAlign = StringAlignment.Near
            Case 1
                mVertAlign = StringAlignment.Center
            Case 2
                mVertAlign = StringAlignment.Far
        End Select
    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' This only stores the edits; the caller reads them back through the properties.
        UpdateValues()
    End Sub

    Private Sub FontLB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontLB.SelectedIndexChanged
        ' Each list only copies its choice into a text box, so the user may also type a value, and
        ' UpdateValues reads only the text boxes.
        If Not (FontLB.SelectedItem Is Nothing) Then
            FontTB.Text = FontLB.SelectedItem.ToString()
        End If
    End Sub

    Private Sub FontStyleLB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontStyleLB.SelectedIndexChanged
        If Not (FontStyleLB.SelectedItem Is Nothing) Then
            FontStyleTB.Text = FontStyleLB.SelectedItem.ToString()
        End If
    End Sub

    Private Sub FontSizeLB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontSizeLB.SelectedIndexChanged
        If Not (FontSizeLB.SelectedItem Is Nothing) Then
            FontSizeTB.Text = FontSizeLB.SelectedItem.ToString()
        End If
    End Sub

    ' PROPERTIES
    Dim mFont As Font
    Dim mFontColor As Color
    Dim mBackColor As Color
    ''' <summary>
    ''' These initialisers give Center even before the constructor body runs.
    ''' </summary>
    Dim mVertAlign As StringAlignment = StringAlignment.Center
    Dim mHorzAlign As StringAlignment = StringAlignment.Center

    ''' <summary>
    ''' The font being edited. It shadows the form's own Font, which the dialog and its controls
    ''' keep for showing themselves.
    ''' </summary>
    Public Shadows Property Font() As Font
        Get
            Return mFont
        End Get
        Set(ByVal value As Font)
            mFont = value
        End Set
    End Property

    Public Property Fontcolor() As Color
        Get
            Return mFontColor
        End Get
        Set(ByVal value As Color)
            mFontColor = value
        End Set
    End Property

    ''' <summary>
    ''' Visual Basic names ignore case, so this hides the form's own BackColor, like Font above. It
    ''' holds the edited background, not the dialog's.
    ''' </summary>
    Public Property Backcolor() As Color
        Get
            Return mBackColor
        End Get
        Set(ByVal value As Color)
            mBackColor = value
        End Set
    End Property

    Public Property VertAlign() As StringAlignment
        Get
            Return mVertAlign
        End Get
        Set(ByVal value As StringAlignment)
            mVertAlign = value
        End Set
    End Property

    ''' <summary>
    ''' Near, Center and Far here match combo indexes 0, 1 and 2.
    ''' </summary>
    Public Property HorzAlign() As StringAlignment
        Get
            Return mHorzAlign
        End Get
        Set(ByVal value As StringAlignment)
            mHorzAlign = value
        End Set
    End Property
End Class
