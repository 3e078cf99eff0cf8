' Stand-in for MPXJ's readers of binary formats (net.sf.mpxj.mpp.MPPReader, mpd.MPDDatabaseReader, asta.AstaFileReader/AstaDatabaseReader, fasttrack.FastTrackReader, turboproject.TurboProjectReader) and MPXJException: no served package reads MPP, MPD, Asta, FastTrack or TurboProject files, so these are plain stand-ins whose read throws "format not readable here". The text and XML formats are read for real in Mspdi.vb, Mpx.vb, Primavera.vb, Planner.vb and GanttPhoenix.vb.

Namespace net.sf.mpxj
    ''' <summary>Thrown by the readers and writers, as MPXJ's MPXJException.</summary>
    Public Class MPXJException
        Inherits System.Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Friend Module NotReadable
        Friend Function Refuse(format As String, fileName As String) As ProjectFile
            Throw New MPXJException(format & " format not readable here: no package on this machine reads " & format & " files (" & fileName & ")")
        End Function
    End Module
End Namespace

Namespace net.sf.mpxj.mpp
    Public Class MPPReader
        Public Function read(fileName As String) As ProjectFile
            Return Refuse("Microsoft Project MPP", fileName)
        End Function
    End Class
End Namespace

Namespace net.sf.mpxj.mpd
    Public Class MPDDatabaseReader
        Public Function read(fileName As String) As ProjectFile
            Return Refuse("Microsoft Project MPD database", fileName)
        End Function
    End Class
End Namespace

Namespace net.sf.mpxj.asta
    Public Class AstaFileReader
        Public Function read(fileName As String) As ProjectFile
            Return Refuse("Asta Powerproject PP", fileName)
        End Function
    End Class
    Public Class AstaDatabaseReader
        Public Function read(fileName As String) As ProjectFile
            Return Refuse("Asta Powerproject MDB database", fileName)
        End Function
    End Class
End Namespace

Namespace net.sf.mpxj.fasttrack
    Public Class FastTrackReader
        Public Function read(fileName As String) As ProjectFile
            Return Refuse("FastTrack FTS", fileName)
        End Function
    End Class
End Namespace

Namespace net.sf.mpxj.turboproject
    Public Class TurboProjectReader
        Public Function read(fileName As String) As ProjectFile
            Return Refuse("TurboProject PEP", fileName)
        End Function
    End Class
End Namespace






