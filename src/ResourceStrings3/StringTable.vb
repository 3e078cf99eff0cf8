Namespace Global.ResourceStrings3
    ''' <summary>
    ''' The add-in's numbered string table. Its texts are not part of the repository, so each id
    ''' gives a fixed placeholder made from the id alone, e.g. Get(634) gives "&lt;string 634&gt;".
    ''' ResourceStrings4.ResourceLookup is the same table under another name.
    ''' </summary>
    Public Module StringTable
        Public Function [Get](ByVal id As Integer) As String
            Return "<string " & id.ToString(System.Globalization.CultureInfo.InvariantCulture) & ">"
        End Function
    End Module
End Namespace
