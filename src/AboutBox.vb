''' <summary>
''' The About box that the ribbon's About button opens: it shows the add-in's title, version,
''' copyright and description, read from the assembly attributes as My.Application.Info reads them.
''' </summary>
Public Class AboutBox

    ' My.Application.Info describes the entry assembly, which is the host program whenever the
    ' host is managed; this reads the same information from the add-in's own assembly.
    Private ReadOnly _info As New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(AboutBox).Assembly)

    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without a title attribute the assembly name stands in for it.
        Dim title As String = _info.Title
        If title = "" Then title = _info.AssemblyName
        Me.Text = String.Format("关于 {0}", title)
        Me.LabelProductName.Text = title
        Me.LabelVersion.Text = String.Format("版本 {0}", _info.Version.ToString)
        Me.LabelCopyright.Text = _info.Copyright
        Me.TextBoxDescription.Text = _info.Description
    End Sub

    Private Sub OnOkButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
