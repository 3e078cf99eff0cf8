Partial Public Class ReadWriteINIFile

    ''' <summary>
    ''' Thrown by LoadFile() and SaveFile() when no file was given and none is stored.
    ''' </summary>
    Public Class FileNotSpecifiedException
        Inherits Exception
        Public Sub New()
            MyBase.New("No INI file was specified.")
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by FindSection when no section has the name asked for.
    ''' </summary>
    Public Class SectionNotFoundException
        Inherits Exception
        Public Sub New(ByVal SectionName As String)
            MyBase.New("INI section not found: " & SectionName)
        End Sub
    End Class

End Class
