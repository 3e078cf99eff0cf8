' Stand-in for MPXJ's SDEF writer, net.sf.mpxj.sdef: the Standard Data Exchange Format's fixed-column text records (VOLM, PROJ, CLDR, ACTV, PRED, PROG, END). SDEF has no hierarchy, so only tasks without children become activities; durations are whole working days of the project's minutes per day.

Imports System.Text

Namespace net.sf.mpxj.sdef

    Public Class SDEFWriter
        Public Sub write(projectFile As ProjectFile, stream As java.io.OutputStream)
            Dim pf As ProjectFile = projectFile
            Dim props As ProjectProperties = pf.getProjectProperties()
            Dim mpd As Double = MinutesPerDay(pf)
            Dim sb As New StringBuilder()
            Dim leaves As Generic.List(Of Task) = Tasks(pf).Where(Function(t) t.Children.size() = 0).ToList()
            Dim ids As New Generic.Dictionary(Of Task, String)
            For Each t As Task In leaves
                ids(t) = Left10(If(t.getWBS(), t.getID().ToString()))
            Next
            Dim cals As Generic.List(Of ProjectCalendar) = pf.getCalendars().Items
            Line(sb, "VOLM 1")
            Line(sb, "PROJ " & D(Now) & " " & Pad(If(props.getName(), "").ToUpperInvariant(), 4) & " " & Pad(props.getName(), 48) & " " & Pad("", 36) & " P " & Pad("", 6) & " " & D(props.getStartDate()) & " " & D(props.getFinishDate()))
            For i As Integer = 0 To cals.Count - 1
                Dim c As ProjectCalendar = cals(i)
                Dim days As New StringBuilder()
                For Each d As Day In Day.values()
                    days.Append(If(c.isWorkingDay(d), "Y", "N"))
                Next
                Line(sb, "CLDR " & CalCode(i) & " " & days.ToString() & " " & Pad(c.getName(), 30))
            Next
            For Each t As Task In leaves
                Dim cal As Integer = If(t.getCalendar() Is Nothing, 0, Math.Max(0, cals.IndexOf(t.getCalendar())))
                Dim ct As String = "  "
                If t.getConstraintType() Is ConstraintType.START_NO_EARLIER_THAN OrElse t.getConstraintType() Is ConstraintType.MUST_START_ON Then ct = "ES"
                If t.getConstraintType() Is ConstraintType.FINISH_NO_LATER_THAN OrElse t.getConstraintType() Is ConstraintType.MUST_FINISH_ON Then ct = "LF"
                Line(sb, "ACTV " & Pad(ids(t), 10) & " " & Pad(t.getName(), 30) & " " & Num3(Days(TaskHours(t), mpd)) & " " & If(ct.Trim() = "", Space(7), D(t.getConstraintDate())) & " " & ct & " " & CalCode(cal))
            Next
            For Each t As Task In leaves
                For Each r As Relation In Relations(t)
                    If Not ids.ContainsKey(r.getTargetTask()) Then Continue For
                    ' S start-to-start, F finish-to-finish, C (classic) finish-to-start.
                    Dim type As String = "C"
                    If r.getType() Is RelationType.START_START Then type = "S"
                    If r.getType() Is RelationType.FINISH_FINISH Then type = "F"
                    Line(sb, "PRED " & Pad(ids(t), 10) & " " & Pad(ids(r.getTargetTask()), 10) & " " & type & " " & Num4(Days(r.getLag().ToMinutes(mpd) / 60, mpd)))
                Next
            Next
            For Each t As Task In leaves
                Dim done As Double = Pct(t)
                Dim remaining As Long = Days(TaskHours(t) * (100 - done) / 100, mpd)
                Line(sb, "PROG " & Pad(ids(t), 10) & " " & If(done > 0, D(t.getStart()), Space(7)) & " " & If(done >= 100, D(t.getFinish()), Space(7)) & " " & Num3(remaining) & " " & Pad("", 12) & " " & Pad("", 12) & " " & Pad("", 12) & " " &
                    D(If(t.getEarlyStart(), t.getStart())) & " " & D(If(t.getEarlyFinish(), t.getFinish())) & " " & D(If(t.getLateStart(), t.getStart())) & " " & D(If(t.getLateFinish(), t.getFinish())) & " " & Num4(Days(If(Hours(t.getTotalSlack(), pf), 0), mpd)))
            Next
            Line(sb, "END")
            Dim bytes As Byte() = Encoding.ASCII.GetBytes(sb.ToString())
            stream.write(bytes, 0, bytes.Length)
            stream.close()
        End Sub

        Private Shared Sub Line(sb As StringBuilder, s As String)
            sb.Append(s.TrimEnd()).Append(vbCrLf)
        End Sub
        Private Shared Function Pad(s As String, width As Integer) As String
            s = If(s, "")
            Return If(s.Length > width, s.Substring(0, width), s.PadRight(width))
        End Function
        Private Shared Function Left10(s As String) As String
            Return If(s.Length > 10, s.Substring(0, 10), s)
        End Function
        Private Shared Function CalCode(index As Integer) As String
            Return "123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"(index Mod 35).ToString()
        End Function
        ''' <summary>SDEF dates: ddMMMyy in capitals, e.g. 02JAN24.</summary>
        Private Shared Function D(value As java.util.Date) As String
            If value Is Nothing Then Return Space(7)
            Return D(value.ToLocal())
        End Function
        Private Shared Function D(value As DateTime) As String
            Return value.ToString("ddMMMyy", Inv).ToUpperInvariant()
        End Function
        Private Shared Function Days(hours As Double, mpd As Double) As Long
            Return CLng(Math.Round(hours * 60 / If(mpd <= 0, 480, mpd)))
        End Function
        Private Shared Function Num3(v As Long) As String
            Return Math.Min(999L, Math.Max(0L, v)).ToString(Inv).PadLeft(3)
        End Function
        Private Shared Function Num4(v As Long) As String
            Return Math.Min(9999L, Math.Max(-999L, v)).ToString(Inv).PadLeft(4)
        End Function
    End Class

End Namespace
