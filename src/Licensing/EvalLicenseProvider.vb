Imports ExcelPlanAddin
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.Windows.Forms

Namespace Global.Licensing
Friend Class EvalLicenseProvider
	Inherits LicFileLicenseProvider

	Public Class KeyHasher
		Friend Shared KeySuffixes As String() = New String(3) {" - ", " * ", " # ", " @ "}
		Friend Shared KeyPrefixes As String() = New String(3) {"<KEY_PREFIX_0>", "<KEY_PREFIX_1>", "<KEY_PREFIX_2>", "<KEY_PREFIX_3>"}

		Friend Shared Function ComputeMd5Hex(ByVal m_plainText As String) As String
			' First we must create an instance of the MD5CryptoServiceProvider.
			Dim md5Hasher As New MD5CryptoServiceProvider()
			' Now, we call MD5.ComputeHash by passing it the byte array. It returns a byte array.
			Dim hashedDataBytes As Byte() = md5Hasher.ComputeHash(System.Text.Encoding.ASCII.GetBytes(m_plainText))
			' Finally, convert the returned hash data to a human readable string.
			Return BytesToHex(hashedDataBytes)
		End Function 'ComputeMd5Hex

		Private Shared Function HexDigit(ByVal aDigit As Integer) As String
			Select Case aDigit
				Case 0 To 9
					Return aDigit.ToString()
				Case 10
					Return "A"
				Case 11
					Return "B"
				Case 12
					Return "C"
				Case 13
					Return "D"
				Case 14
					Return "E"
				Case 15
					Return "F"
				Case Else
					Return ""
			End Select
		End Function

		Private Shared Function BytesToHex(ByVal bytes As Byte()) As String
			Dim s As String = ""
			For i As Integer = 0 To bytes.Length - 1
				Dim j, k As Integer
				j = CInt(Math.Floor(bytes(i) / 16))
				k = bytes(i) Mod 16
				s += HexDigit(j) + HexDigit(k)
			Next i
			Return s
		End Function

		Friend Shared Function HashEquals(ByVal m_plainText As String, ByVal m_hashedText As String) As Boolean
			Return (ComputeMd5Hex(m_plainText) = m_hashedText)
		End Function 'HashEquals

	End Class 'KeyHasher

	Private Shared localMac As String
	Private Shared storedKey As String
	Private Shared showingDialog As Boolean = False
	Private Shared checkTimer As Timer

	''// You may need to give the correct type of license that should be used as a result.
	Private Class EvalLicense
        Inherits License

        Private licenseKeyValue As String = ""

        Friend Sub New(ByVal key As String)
            licenseKeyValue = key
        End Sub

        ''// You need to provide this override to return the license key you want to give to
        ''// the component. This property copied around to components that we create using
        ''// this license context.
        Public Overrides ReadOnly Property LicenseKey() As String
            Get
                Return licenseKeyValue
            End Get
        End Property

        Public Overrides Sub Dispose()
            ''// You need to implement this coz we derived from base class
        End Sub
    End Class

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function GetLicense(ByVal aLcCx As LicenseContext, ByVal aType As Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
        storedKey = ExcelPlanAddin.ExcelPlanModule.GetRegistValue("Lic")

        If (storedKey Is Nothing) Then storedKey = ""
        localMac = ExcelPlanAddin.ExcelPlanModule.GetLocalMac()
        If (localMac Is Nothing) Then localMac = ""
        For i As Integer = 3 To 1 Step -1
            If (KeyMatches(KeyHasher.KeyPrefixes(i) + localMac + KeyHasher.KeySuffixes(i), storedKey)) Then
                If (i = 3) Then Return New EvalLicense("试用版")
                If (i = 2) Then Return New EvalLicense("开发版")
                If (i = 1) Then Return New EvalLicense("商务版")
            End If
        Next
        Return New EvalLicense("授权错误")
    End Function

    Private Shared Sub OnCheckTimerTick(ByVal sender As Object, ByVal e As EventArgs)
        If (ExcelPlanAddin.Access.AddInAccessor.GetRibbonHost().ExcelPlanRibbon.PlanTab.Visible And showingDialog = False) Then
            showingDialog = True
            ShowEvalDialog()
            showingDialog = False

        End If
    End Sub
    '当key有效返回true,否则false.
    Protected Overrides Function IsKeyValid(ByVal lpKey As String, ByVal aType As Type) As Boolean
        Return True
    End Function

	Public Shared Sub ShowEvalDialog()
		Dim state As String = "请注册..."
		ExcelPlanAddin.KeyMaker.EvalDialog.ShowIt(state)
	End Sub


	Public Shared Function KeyMatches(ByVal m_plainText As String, ByVal m_hashedText As String) As Boolean
		Return (KeyHasher.ComputeMd5Hex(m_plainText) = m_hashedText)
	End Function
End Class
End Namespace
