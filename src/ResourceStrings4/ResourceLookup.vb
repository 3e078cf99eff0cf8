Namespace Global.ResourceStrings4
    ''' <summary>
    ''' The numbered string table of ResourceStrings3.StringTable under the name some files use; the
    ''' ids are the same.
    ''' </summary>
    Public Module ResourceLookup
        Public Function [Get](ByVal id As Integer) As String
            Return Global.ResourceStrings3.StringTable.Get(id)
        End Function
    End Module
End Namespace
