Namespace Global.TableEntries
    Partial Friend Class ViewportTableEntry

        ''' <summary>The part of the class that [Default] calls: an entry with the given name.</summary>
        Friend Sub New(ByVal name As String)
            MyBase.New(name)
        End Sub
    End Class
End Namespace
