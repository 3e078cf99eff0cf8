' Stand-in for MPXJ's MPX reader and writer, net.sf.mpxj.mpx: the MPX 4.0 text format (comma-separated records: 10 header, 11 date and number settings, 20/25 base calendars and hours, 30 project header, 61 task field list, 70 tasks with outline level, dates, durations, percent complete, constraint, milestone and predecessors). Files are written as UTF-8 (code page field "UTF8"); the reader takes UTF-8 and falls back to Latin-1, and keeps only what the add-in takes (not records 20, 25 and 30, task durations or early/late dates).

Imports System.Text

Namespace net.sf.mpxj.mpx

    Friend Module MpxFormat
        ' Task field numbers of record 61.
        Friend Const FName As Integer = 1, FWbs As Integer = 2, FOutlineLevel As Integer = 3, FText1 As Integer = 4
        Friend Const FDuration As Integer = 40, FPercent As Integer = 44, FBaselineDuration As Integer = 42
        Friend Const FStart As Integer = 50, FFinish As Integer = 51, FEarlyStart As Integer = 52, FEarlyFinish As Integer = 53
        Friend Const FLateStart As Integer = 54, FLateFinish As Integer = 55, FConstraintDate As Integer = 68
        Friend Const FPredecessors As Integer = 70, FId As Integer = 90, FConstraintType As Integer = 91
        Friend Const FUniqueId As Integer = 98, FOutlineNumber As Integer = 99, FMilestone As Integer = 122

        Friend Function Quote(s As String) As String
            If s Is Nothing Then Return ""
            If s.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then Return """" & s.Replace("""", """""") & """"
            Return s
        End Function

        ''' <summary>Splits one record line on the separator, honouring double quotes.</summary>
        Friend Function Split(line As String, sep As Char) As Generic.List(Of String)
            Dim fields As New Generic.List(Of String)
            Dim sb As New StringBuilder()
            Dim inQuotes As Boolean = False
            Dim i As Integer = 0
            While i < line.Length
                Dim c As Char = line(i)
                If inQuotes Then
                    If c = """"c Then
                        If i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                            sb.Append(""""c)
                            i += 1
                        Else
                            inQuotes = False
                        End If
                    Else
                        sb.Append(c)
                    End If
                ElseIf c = """"c Then
                    inQuotes = True
                ElseIf c = sep Then
                    fields.Add(sb.ToString())
                    sb.Clear()
                Else
                    sb.Append(c)
                End If
                i += 1
            End While
            fields.Add(sb.ToString())
            Return fields
        End Function

        Friend Function DurationText(d As Duration) As String
            Return Fmt(d.getDuration()) & d.getUnits().ToString()
        End Function

        Friend Function ParseDuration(text As String) As Duration
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(text.Trim(), "^([-+]?\d+(?:\.\d+)?)\s*(e?)(mo|m|h|d|w|y)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New MPXJException("Unreadable MPX duration: " & text)
            Dim u As TimeUnit = TimeUnit.Parse(If(m.Groups(3).Value = "", "d", m.Groups(3).Value.ToLowerInvariant()))
            Return Duration.getInstance(Num(m.Groups(1).Value), u)
        End Function
    End Module

    ''' <summary>Date and number settings of record 11.</summary>
    Friend Class MpxSettings
        Friend DateOrder As Integer = 2 ' 0 MDY, 1 DMY, 2 YMD
        Friend DateSeparator As String = "-"
        Friend Time24 As Boolean = True
        Friend CurrencySymbol As String = "$"

        Friend Function DateFormat() As String
            Dim s As String = DateSeparator
            Dim d As String
            Select Case DateOrder
                Case 0 : d = "MM'" & s & "'dd'" & s & "'yyyy"
                Case 1 : d = "dd'" & s & "'MM'" & s & "'yyyy"
                Case Else : d = "yyyy'" & s & "'MM'" & s & "'dd"
            End Select
            Return d & If(Time24, " HH:mm", " hh:mm tt")
        End Function
        Friend Function ParseFormats() As String()
            Dim f As String = DateFormat()
            Return {f, f.Replace("yyyy", "yy"), f.Substring(0, f.IndexOf(" "c)), f.Substring(0, f.IndexOf(" "c)).Replace("yyyy", "yy")}
        End Function
    End Class

    Public Class MPXWriter
        Private _useLocaleDefaults As Boolean

        ''' <summary>When set, the date order, date separator, 12/24-hour clock and currency symbol come from the current culture; otherwise year-month-day, "-" and 24 hours.</summary>
        Public Sub setUseLocaleDefaults(value As Boolean)
            _useLocaleDefaults = value
        End Sub

        Public Sub write(projectFile As ProjectFile, fileName As String)
            Dim st As New MpxSettings()
            If _useLocaleDefaults Then
                Dim c As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
                Dim pattern As String = c.DateTimeFormat.ShortDatePattern.ToLowerInvariant()
                Dim iy As Integer = pattern.IndexOf("y"c), im As Integer = pattern.IndexOf("m"c), id As Integer = pattern.IndexOf("d"c)
                st.DateOrder = If(iy < im AndAlso iy < id, 2, If(id < im, 1, 0))
                Dim sep As String = c.DateTimeFormat.DateSeparator
                If sep <> "," AndAlso sep <> """" AndAlso sep.Length = 1 Then st.DateSeparator = sep
                st.Time24 = Not c.DateTimeFormat.ShortTimePattern.Contains("t")
                If c.NumberFormat.CurrencySymbol <> "," Then st.CurrencySymbol = c.NumberFormat.CurrencySymbol
            End If
            Dim df As String = st.DateFormat()
            Dim pf As ProjectFile = projectFile
            Dim props As ProjectProperties = pf.getProjectProperties()
            Dim sb As New StringBuilder()
            Dim nl As String = vbCrLf
            sb.Append("MPX,Microsoft Project for Windows,4.0,UTF8").Append(nl)
            ' 11: currency symbol, symbol position, currency digits, thousands separator, decimal separator,
            ' date order, time format, default start time, date separator, time separator, am, pm.
            sb.Append("11,").Append(Quote(st.CurrencySymbol)).Append(",0,2,"""",.,").Append(st.DateOrder).Append(",").Append(If(st.Time24, 1, 0)).Append(",480,").Append(Quote(st.DateSeparator)).Append(",:,am,pm").Append(nl)
            For Each c As ProjectCalendar In pf.getCalendars().Items
                sb.Append("20,").Append(Quote(c.getName()))
                For Each d As Day In Day.values()
                    sb.Append(",").Append(If(c.isWorkingDay(d), 1, 0))
                Next
                sb.Append(nl)
                For Each d As Day In Day.values()
                    Dim h As ProjectCalendarHours = c.getCalendarHours(d)
                    If h Is Nothing OrElse h.Ranges.Count = 0 Then Continue For
                    sb.Append("25,").Append(d.Value)
                    For Each r As DateRange In h.Ranges
                        sb.Append(",").Append(FormatDate(r.getStart(), "HH:mm")).Append(",").Append(FormatDate(r.getEnd(), "HH:mm"))
                    Next
                    sb.Append(nl)
                Next
            Next
            ' 30: title, company, manager, calendar, start, finish, schedule from (0 = from the start).
            sb.Append("30,").Append(Quote(props.getName())).Append(",,,").Append(Quote(If(pf.getCalendars().size() > 0, pf.getCalendars().Items(0).getName(), ""))).Append(",")
            sb.Append(FormatDate(props.getStartDate(), df)).Append(",").Append(FormatDate(props.getFinishDate(), df)).Append(",0").Append(nl)
            Dim fields As Integer() = {FId, FUniqueId, FName, FWbs, FText1, FOutlineLevel, FOutlineNumber, FDuration, FBaselineDuration, FPercent, FStart, FFinish, FEarlyStart, FEarlyFinish, FLateStart, FLateFinish, FConstraintType, FConstraintDate, FMilestone, FPredecessors}
            sb.Append("61,").Append(String.Join(",", fields)).Append(nl)
            For Each t As Task In Tasks(pf)
                sb.Append("70")
                For Each f As Integer In fields
                    sb.Append(",").Append(Quote(FieldText(t, f, df)))
                Next
                sb.Append(nl)
            Next
            System.IO.File.WriteAllText(fileName, sb.ToString(), New UTF8Encoding(False))
        End Sub

        Private Function FieldText(t As Task, f As Integer, df As String) As String
            Select Case f
                Case FId : Return t.getID().ToString()
                Case FUniqueId : Return t.getUniqueID().ToString()
                Case FName : Return t.getName()
                Case FWbs : Return t.getWBS()
                Case FText1 : Return t.getText(1)
                Case FOutlineLevel : Return t.getOutlineLevel().ToString()
                Case FOutlineNumber : Return OutlineNumber(t)
                Case FDuration : Return If(t.getDuration() Is Nothing, Nothing, DurationText(t.getDuration()))
                Case FBaselineDuration : Return If(t.getBaselineDuration() Is Nothing, Nothing, DurationText(t.getBaselineDuration()))
                Case FPercent : Return If(t.getPercentageComplete() Is Nothing, Nothing, Fmt(Pct(t)) & "%")
                Case FStart : Return FormatDate(t.getStart(), df)
                Case FFinish : Return FormatDate(t.getFinish(), df)
                Case FEarlyStart : Return FormatDate(t.getEarlyStart(), df)
                Case FEarlyFinish : Return FormatDate(t.getEarlyFinish(), df)
                Case FLateStart : Return FormatDate(t.getLateStart(), df)
                Case FLateFinish : Return FormatDate(t.getLateFinish(), df)
                Case FConstraintType : Return If(t.getConstraintType() Is Nothing, Nothing, t.getConstraintType().ToString())
                Case FConstraintDate : Return FormatDate(t.getConstraintDate(), df)
                Case FMilestone : Return If(t.getMilestone(), "Yes", "No")
                Case FPredecessors
                    Dim parts As New Generic.List(Of String)
                    For Each r As Relation In Relations(t)
                        Dim s As String = r.getTargetTask().getID().ToString() & r.getType().ToString()
                        Dim lag As Double = r.getLag().getDuration()
                        If lag <> 0 Then s &= If(lag > 0, "+", "") & DurationText(r.getLag())
                        parts.Add(s)
                    Next
                    Return String.Join(",", parts)
            End Select
            Return Nothing
        End Function
    End Class

    Public Class MPXReader
        ''' <summary>
        ''' Only records 11, 61 and 70 are taken here, so calendars, the project header and task
        ''' durations and early/late dates are dropped on reading, whereas MPXJ's MPXReader loads
        ''' calendars, project properties and task durations from an MPX file.
        ''' </summary>
        Public Function read(fileName As String) As ProjectFile
            Dim lines As String() = ReadText(fileName).Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
            If lines.Length = 0 OrElse Not lines(0).StartsWith("MPX") Then Throw New MPXJException("Not an MPX file: " & fileName)
            Dim sep As Char = lines(0)(3)
            Dim st As New MpxSettings()
            Dim formats As String() = st.ParseFormats()
            Dim pf As New ProjectFile()
            Dim builder As New TaskTreeBuilder(pf)
            Dim fields As Generic.List(Of Integer) = Nothing
            Dim byId As New Generic.Dictionary(Of String, Task)
            Dim preds As New Generic.List(Of KeyValuePair(Of Task, String))
            For Each line As String In lines.Skip(1)
                Dim r As Generic.List(Of String) = Split(line, sep)
                Dim g As Func(Of Integer, String) = Function(i) If(i < r.Count AndAlso r(i).Trim() <> "", r(i).Trim(), Nothing)
                Select Case r(0).Trim()
                    Case "11"
                        st.DateOrder = CInt(NumOr(g(6), 2))
                        st.Time24 = NumOr(g(7), 1) = 1
                        If g(9) IsNot Nothing Then st.DateSeparator = g(9)
                        formats = st.ParseFormats()
                    Case "61"
                        fields = New Generic.List(Of Integer)
                        For i As Integer = 1 To r.Count - 1
                            fields.Add(CInt(NumOr(r(i), -1)))
                        Next
                    Case "70"
                        If fields Is Nothing Then Throw New MPXJException("MPX task record before its field list (61): " & fileName)
                        Dim v As Func(Of Integer, String) = Function(f) If(fields.IndexOf(f) < 0, Nothing, g(fields.IndexOf(f) + 1))
                        Dim t As Task = builder.Add(CInt(NumOr(v(FOutlineLevel), 1)))
                        If v(FId) IsNot Nothing Then byId(v(FId)) = t
                        t.setName(v(FName))
                        t.setWBS(v(FWbs))
                        If v(FText1) IsNot Nothing Then t.setText(1, v(FText1))
                        If v(FBaselineDuration) IsNot Nothing Then t.setBaselineDuration(ParseDuration(v(FBaselineDuration)))
                        If v(FPercent) IsNot Nothing Then t.setPercentageComplete(java.lang.Double.valueOf(Num(v(FPercent).TrimEnd("%"c))))
                        t.setStart(ParseDate(v(FStart), formats))
                        t.setFinish(ParseDate(v(FFinish), formats))
                        If v(FConstraintType) IsNot Nothing Then t.setConstraintType(ConstraintType.FromText(v(FConstraintType)))
                        t.setConstraintDate(ParseDate(v(FConstraintDate), formats))
                        t.setMilestone(String.Equals(v(FMilestone), "Yes", StringComparison.OrdinalIgnoreCase))
                        If v(FPredecessors) IsNot Nothing Then preds.Add(New KeyValuePair(Of Task, String)(t, v(FPredecessors)))
                End Select
            Next
            For Each p As KeyValuePair(Of Task, String) In preds
                For Each item As String In p.Value.Split(","c)
                    Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(item.Trim(), "^(\d+)(FS|SS|FF|SF)?(?:([-+].+))?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    If Not m.Success Then Throw New MPXJException("Unreadable MPX predecessor: " & item)
                    Dim pred As Task = Nothing
                    If Not byId.TryGetValue(m.Groups(1).Value, pred) Then Continue For
                    Dim type As RelationType = If(m.Groups(2).Success, RelationType.Parse(m.Groups(2).Value), RelationType.FINISH_START)
                    Dim lag As Duration = If(m.Groups(3).Success, ParseDuration(m.Groups(3).Value), Duration.getInstance(0, TimeUnit.DAYS))
                    p.Key.addPredecessor(pred, type, lag)
                Next
            Next
            RollUp(pf)
            Return pf
        End Function
    End Class

End Namespace
