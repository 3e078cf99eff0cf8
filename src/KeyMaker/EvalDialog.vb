Namespace KeyMaker
Public Class EvalDialog
	''' <summary>
	''' Weak references let closed dialogs be collected while still being recorded here; the list is
	''' shared by all instances, so adding to it is done under a lock.
	''' </summary>
	Private Shared forms As New List(Of WeakReference)

	Shared _Key As String

	Shared _Serial As String


	Public Sub New()
		MyBase.New()
		SyncLock forms
			forms.Add(New WeakReference(Me))
		End SyncLock
		'
		' Required by the Windows Form Designer
		'
		InitializeComponent()
	End Sub

	Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
	End Sub

	Private Sub new_size(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
	End Sub

	Private Sub linkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkLabel1.LinkClicked
		Process.Start("mailto:support@planaddin.example")
	End Sub

	''' <summary>
	''' Creates a new dialog, fills in the state message and the serial number from ExcelPlanModule,
	''' then blocks until the user closes it.
	''' </summary>
	Public Shared Sub ShowIt(ByVal aCurrentState As String)
		Dim d As New EvalDialog()
		d.pvErrMsg.Text = aCurrentState
		d.pvSerial.Text = ExcelPlanModule.GetSerialNo()
		d.ShowDialog()
		If (d.DialogResult = DialogResult.OK) Then
		End If
	End Sub

	Public Shared ReadOnly Property Key() As String
		Get
			Return _Key
		End Get
	End Property

	Public Shared ReadOnly Property Serial() As String
		Get
			Return _Serial
		End Get
	End Property

	Private Sub EvalDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
	End Sub

	Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
		' An empty Label2 stores nothing. Otherwise its text is saved under "Lic", licright is
		' recomputed through getlicright, and RecordTimer is then enabled.
		If (Label2.Text <> "") Then
			ExcelPlanModule.SetRegistValue("Lic", Label2.Text)
			ExcelPlanModule.licright = ExcelPlanModule.getlicright()
			ExcelPlanModule.RecordTimer.Enabled = True
		End If
	End Sub
End Class
End Namespace
