Imports ExcelPlanAddin

Namespace Global.Registration
    ''' <summary>
    ''' The registration kept in the registry (HKCU\Software\ExcelPlan, value "Lic", the key that
    ''' EvalLicenseProvider also reads) checked against this machine's network adapter address.
    ''' </summary>
    Friend Module LicenseChecker
        ''' <summary>
        ''' Returns the licence level (3 to 1) whose key matches the stored value, or 0 when there is
        ''' no stored key or it matches none.
        ''' </summary>
        Public Function ReadReg() As Integer
            Dim storedKey As String = ExcelPlanAddin.ExcelPlanModule.GetRegistValue("Lic")
            If String.IsNullOrEmpty(storedKey) Then Return 0
            Dim localMac As String = ExcelPlanAddin.ExcelPlanModule.GetLocalMac()
            If localMac Is Nothing Then localMac = ""
            For i As Integer = 3 To 1 Step -1
                If Global.Licensing.EvalLicenseProvider.KeyMatches(Global.Licensing.EvalLicenseProvider.KeyHasher.KeyPrefixes(i) & localMac & Global.Licensing.EvalLicenseProvider.KeyHasher.KeySuffixes(i), storedKey) Then Return i
            Next
            Return 0
        End Function
    End Module
End Namespace
