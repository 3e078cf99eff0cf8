' Stand-in for the java.lang, java.util and java.io classes of the IKVM-compiled MPXJ that the add-in calls: plain .NET objects with Java's meaning (boxed numbers, List/Map, Date counted in milliseconds from 1970 UTC with Java's year-1900 and 0-based month constructors, Properties, a file output stream, Runtime.load).

Namespace java.lang

    ''' <summary>Java's boxed number base: the add-in reads intValue and floatValue.</summary>
    Public MustInherit Class Number
        Public MustOverride Function doubleValue() As Double
        Public Function intValue() As Integer
            ' Java truncates toward zero.
            Return CInt(Math.Truncate(doubleValue()))
        End Function
        Public Function floatValue() As Single
            Return CSng(doubleValue())
        End Function
    End Class

    Public NotInheritable Class [Integer]
        Inherits Number
        Private ReadOnly _value As Integer
        Public Sub New(value As Integer)
            _value = value
        End Sub
        Public Shared Function valueOf(value As Integer) As [Integer]
            Return New [Integer](value)
        End Function
        Public Overrides Function doubleValue() As Double
            Return _value
        End Function
        Public Overrides Function ToString() As String
            Return _value.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class

    Public NotInheritable Class [Double]
        Inherits Number
        Private ReadOnly _value As Double
        Public Sub New(value As Double)
            _value = value
        End Sub
        Public Shared Function valueOf(value As Double) As [Double]
            Return New [Double](value)
        End Function
        Public Overrides Function doubleValue() As Double
            Return _value
        End Function
    End Class

    Public NotInheritable Class Runtime
        Private Shared ReadOnly _instance As New Runtime()
        Private Sub New()
        End Sub
        Public Shared Function getRuntime() As Runtime
            Return _instance
        End Function
        ''' <summary>
        ''' The add-in loads the JDBC driver's jar/dll from its folder. The drivers are part of this
        ''' stand-in, so there is nothing to map into the process.
        ''' </summary>
        Public Sub load(filename As String)
        End Sub
    End Class

End Namespace

Namespace java.util

    Public Interface Collection
        Function size() As Integer
        Function toArray() As Object()
    End Interface

    Public Interface List
        Inherits Collection
        Function [get](index As Integer) As Object
        Function add(item As Object) As Boolean
    End Interface

    Public Interface Map
        Function size() As Integer
        Function values() As Collection
    End Interface

    ''' <summary>An ordered list (Java's ArrayList); kept Friend so it hides no name in files that import java.util.</summary>
    Friend Class JList
        Implements List
        Friend ReadOnly Items As New System.Collections.Generic.List(Of Object)
        Public Sub New()
        End Sub
        Public Sub New(source As IEnumerable)
            For Each o As Object In source
                Items.Add(o)
            Next
        End Sub
        Public Function [get](index As Integer) As Object Implements List.get
            If index < 0 OrElse index >= Items.Count Then
                Throw New IndexOutOfRangeException("Index: " & index & ", Size: " & Items.Count)
            End If
            Return Items(index)
        End Function
        Public Function add(item As Object) As Boolean Implements List.add
            Items.Add(item)
            Return True
        End Function
        Public Function size() As Integer Implements Collection.size
            Return Items.Count
        End Function
        Public Function toArray() As Object() Implements Collection.toArray
            Return Items.ToArray()
        End Function
    End Class

    ''' <summary>A map's values in insertion order (Java's LinkedHashMap): its size and values are all that is read, so no keys are kept.</summary>
    Friend Class JMap
        Implements Map
        Friend ReadOnly Items As New System.Collections.Generic.List(Of Object)
        Public Function size() As Integer Implements Map.size
            Return Items.Count
        End Function
        Public Function values() As Collection Implements Map.values
            Return New JList(Items)
        End Function
    End Class

    ''' <summary>
    ''' Java's Date: milliseconds since 1970-01-01 UTC. The field constructor and getHours work in
    ''' the local time zone, with years counted from 1900 and months from 0, as in Java.
    ''' </summary>
    Public Class [Date]
        Private _ms As Long
        Private Shared ReadOnly Epoch As New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)

        Public Sub New(time As Long)
            _ms = time
        End Sub
        Public Sub New(year As Integer, month As Integer, day As Integer)
            Me.New(year, month, day, 0, 0, 0)
        End Sub
        Public Sub New(year As Integer, month As Integer, day As Integer, hrs As Integer, min As Integer, sec As Integer)
            ' Java lets fields overflow (month 12 is January of the next year) and allows years past
            ' 9999 (the add-in asks for year 9999 + 1900), so the day count is computed here.
            Dim y As Long = 1900L + year + CLng(Math.Floor(month / 12.0))
            Dim m As Integer = ((month Mod 12) + 12) Mod 12
            Dim localMs As Long = (DaysFromCivil(y, m + 1, 1) + day - 1) * 86400000L + hrs * 3600000L + min * 60000L + sec * 1000L
            If localMs > -62135424000000L AndAlso localMs < 253402128000000L Then
                _ms = FromLocal(DateTime.SpecifyKind(Epoch.AddMilliseconds(localMs), DateTimeKind.Unspecified))._ms
            Else
                _ms = localMs - CLng(TimeZoneInfo.Local.BaseUtcOffset.TotalMilliseconds)
            End If
        End Sub

        ''' <summary>Days from 1970-01-01 to the given proleptic Gregorian date.</summary>
        Private Shared Function DaysFromCivil(y As Long, m As Integer, d As Integer) As Long
            If m <= 2 Then y -= 1
            Dim era As Long = If(y >= 0, y, y - 399) \ 400
            Dim yoe As Long = y - era * 400
            Dim mp As Long = (m + 9) Mod 12
            Dim doy As Long = (153 * mp + 2) \ 5 + d - 1
            Dim doe As Long = yoe * 365 + yoe \ 4 - yoe \ 100 + doy
            Return era * 146097 + doe - 719468
        End Function

        Public Function getTime() As Long
            Return _ms
        End Function
        Public Sub setTime(time As Long)
            _ms = time
        End Sub
        ''' <summary>Minutes to add to local time to get UTC (negative east of Greenwich), as in Java.</summary>
        Public Function getTimezoneOffset() As Integer
            If _ms < -62135424000000L OrElse _ms > 253402128000000L Then
                Return -CInt(TimeZoneInfo.Local.BaseUtcOffset.TotalMinutes)
            End If
            Return -CInt(TimeZoneInfo.Local.GetUtcOffset(Epoch.AddMilliseconds(_ms)).TotalMinutes)
        End Function
        Public Function getHours() As Integer
            Dim localMs As Long = _ms - getTimezoneOffset() * 60000L
            Return CInt((((localMs Mod 86400000L) + 86400000L) Mod 86400000L) \ 3600000L)
        End Function

        ''' <summary>The local wall-clock time of this instant (used by the file readers and writers).</summary>
        Friend Function ToLocal() As DateTime
            Return TimeZoneInfo.ConvertTimeFromUtc(Epoch.AddMilliseconds(_ms), TimeZoneInfo.Local)
        End Function
        Friend Function ToUtc() As DateTime
            Return Epoch.AddMilliseconds(_ms)
        End Function
        Friend Shared Function FromLocal(local As DateTime) As [Date]
            Dim unspecified As DateTime = DateTime.SpecifyKind(local, DateTimeKind.Unspecified)
            Dim utc As DateTime
            Try
                utc = TimeZoneInfo.ConvertTimeToUtc(unspecified, TimeZoneInfo.Local)
            Catch ex As ArgumentException
                ' A wall-clock time skipped by a daylight-saving change: take the standard offset.
                utc = DateTime.SpecifyKind(unspecified - TimeZoneInfo.Local.BaseUtcOffset, DateTimeKind.Utc)
            End Try
            Return New [Date](CLng((utc - Epoch).TotalMilliseconds))
        End Function
        Friend Shared Function FromUtc(utc As DateTime) As [Date]
            Return New [Date](CLng((DateTime.SpecifyKind(utc, DateTimeKind.Utc) - Epoch).TotalMilliseconds))
        End Function
    End Class

    ''' <summary>Java's Properties: string keys and values.</summary>
    Public Class Properties
        Private ReadOnly _map As New System.Collections.Generic.Dictionary(Of String, String)(StringComparer.Ordinal)
        Public Function setProperty(key As String, value As String) As Object
            Dim old As String = Nothing
            _map.TryGetValue(key, old)
            _map(key) = value
            Return old
        End Function
        Public Function getProperty(key As String) As String
            Dim v As String = Nothing
            _map.TryGetValue(key, v)
            Return v
        End Function
    End Class

End Namespace

Namespace java.io

    Public MustInherit Class OutputStream
        Public MustOverride Sub write(b As Byte(), off As Integer, len As Integer)
        Public Overridable Sub close()
        End Sub
    End Class

    ''' <summary>Opens (creates or truncates) the file at once, as Java does.</summary>
    Public Class FileOutputStream
        Inherits OutputStream
        Private _stream As System.IO.FileStream
        Public Sub New(name As String)
            _stream = New System.IO.FileStream(name, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        End Sub
        Public Overrides Sub write(b As Byte(), off As Integer, len As Integer)
            If _stream Is Nothing Then Throw New System.IO.IOException("Stream Closed")
            _stream.Write(b, off, len)
        End Sub
        Public Overrides Sub close()
            If _stream IsNot Nothing Then
                _stream.Dispose()
                _stream = Nothing
            End If
        End Sub
    End Class

End Namespace
