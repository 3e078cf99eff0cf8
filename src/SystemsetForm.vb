''' <summary>
''' Settings dialog that edits the template file path and the program language. Load fills the
''' controls from the current values; OK writes the path through SetRegistValue and sets
''' SoftLanguage from the chosen entry.
''' </summary>
Public Class SystemsetForm

    Private Sub SystemsetForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.TemplatePathTB.Text = GetTemplatePath()
        ' A culture other than these names leaves LanguageCB's selection as it was.
        Select Case ExcelPlanModule.SoftLanguage.Name
            Case "en-US"
                Me.LanguageCB.SelectedIndex = 0
            Case "zh-Hans", "zh-CHS"
                Me.LanguageCB.SelectedIndex = 1

        End Select

    End Sub

    Private Sub PathBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PathBT.Click

        Dim ofdTemplate As New OpenFileDialog()

        ofdTemplate.InitialDirectory = ExcelAddinPath
        ofdTemplate.Filter = ResourceStrings3.StringTable.Get(29370)

        If ofdTemplate.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.TemplatePathTB.Text = ofdTemplate.FileName
        End If

    End Sub

    Private Sub OKBt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBt.Click


        ' The path is saved as typed, with no check that the file exists.
        SetRegistValue(ResourceStrings3.StringTable.Get(3116), Me.TemplatePathTB.Text)

        'Set language
        Select Case Me.LanguageCB.SelectedIndex
            ' The index order must match the one used in Load: 0 is en-US and 1 is zh-Hans. With
            ' no selection (-1), SoftLanguage is left unchanged.
            Case 0
                SoftLanguage = Globalization.CultureInfo.GetCultureInfo("en-US")

            Case 1
                SoftLanguage = Globalization.CultureInfo.GetCultureInfo("zh-Hans")
        End Select

    End Sub
End Class
