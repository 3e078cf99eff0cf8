' Stand-in for MPXJ's MSPDI (Microsoft Project XML) reader and writer, net.sf.mpxj.mspdi: writes the Project XML schema's project properties, calendars, tasks (outline, dates, durations, percent complete, milestone, constraint, Text1, baseline duration) and predecessor links, and reads back the minutes per day, the tasks and the links with the fields the add-in takes (not the calendars, durations, early/late dates, slack or variance).

Imports System.Xml.Linq

Namespace net.sf.mpxj.mspdi

    ''' <summary>
    ''' Only one save version exists in this stub; MPXJ's SaveVersion names several Project
    ''' releases.
    ''' </summary>
    Public Enum SaveVersion
        Project2003 = 11
    End Enum

    Friend Module MspdiFormat
        Friend ReadOnly Ns As XNamespace = "http://schemas.microsoft.com/project"
        Friend Const DateFormat As String = "yyyy-MM-dd'T'HH:mm:ss"
        Friend Const Text1FieldID As String = "188743731"

        ''' <summary>MSPDI duration format codes (3 m, 5 h, 7 d, 9 w, 11 mo; years have none and are written as days).</summary>
        Friend Function FormatCode(u As TimeUnit) As Integer
            If u Is TimeUnit.MINUTES Then Return 3
            If u Is TimeUnit.HOURS Then Return 5
            If u Is TimeUnit.WEEKS Then Return 9
            If u Is TimeUnit.MONTHS Then Return 11
            Return 7
        End Function
        Friend Function UnitOf(code As Integer) As TimeUnit
            Select Case code
                Case 3, 4 : Return TimeUnit.MINUTES
                Case 5, 6 : Return TimeUnit.HOURS
                Case 9, 10 : Return TimeUnit.WEEKS
                Case 11, 12 : Return TimeUnit.MONTHS
                Case Else : Return TimeUnit.DAYS
            End Select
        End Function

        ''' <summary>ISO-8601 duration text such as PT8H30M0S.</summary>
        Friend Function IsoDuration(minutes As Double) As String
            Dim neg As Boolean = minutes < 0
            Dim totalSeconds As Long = CLng(Math.Round(Math.Abs(minutes) * 60))
            Dim h As Long = totalSeconds \ 3600, m As Long = (totalSeconds Mod 3600) \ 60, s As Long = totalSeconds Mod 60
            Return If(neg, "-", "") & "PT" & h & "H" & m & "M" & s & "S"
        End Function
        Friend Function ParseIsoMinutes(text As String) As Double
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(text.Trim(), "^(-)?P(?:(\d+(?:\.\d+)?)Y)?(?:(\d+(?:\.\d+)?)M)?(?:(\d+(?:\.\d+)?)D)?(?:T(?:(\d+(?:\.\d+)?)H)?(?:(\d+(?:\.\d+)?)M)?(?:(\d+(?:\.\d+)?)S)?)?$")
            If Not m.Success Then Throw New MPXJException("Unreadable MSPDI duration: " & text)
            Dim v As Double = NumOr(m.Groups(4).Value, 0) * 24 * 60 + NumOr(m.Groups(5).Value, 0) * 60 + NumOr(m.Groups(6).Value, 0) + NumOr(m.Groups(7).Value, 0) / 60
            Return If(m.Groups(1).Success, -v, v)
        End Function
    End Module

    Public Class MSPDIWriter
        Private _saveVersion As SaveVersion

        Public Sub setSaveVersion(version As SaveVersion)
            _saveVersion = version
        End Sub

        Public Sub write(projectFile As ProjectFile, fileName As String)
            Dim doc As XDocument = Build(projectFile)
            Dim settings As New System.Xml.XmlWriterSettings With {.Indent = True, .Encoding = New System.Text.UTF8Encoding(False)}
            Using w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(fileName, settings)
                doc.Save(w)
            End Using
        End Sub

        ''' <summary>
        ''' No Resources or Assignments sections are built in this stub, unlike MPXJ's MSPDIWriter,
        ''' which writes both.
        ''' </summary>
        Private Function Build(pf As ProjectFile) As XDocument
            Dim ns As XNamespace = MspdiFormat.Ns
            Dim props As ProjectProperties = pf.getProjectProperties()
            Dim mpd As Double = MinutesPerDay(pf)
            Dim root As New XElement(ns + "Project")
            root.Add(New XElement(ns + "SaveVersion", CInt(_saveVersion)))
            root.Add(New XElement(ns + "Name", If(props.getName(), "")))
            If props.getStartDate() IsNot Nothing Then root.Add(New XElement(ns + "StartDate", FormatDate(props.getStartDate(), DateFormat)))
            If props.getFinishDate() IsNot Nothing Then root.Add(New XElement(ns + "FinishDate", FormatDate(props.getFinishDate(), DateFormat)))
            root.Add(New XElement(ns + "CalendarUID", If(pf.getCalendars().size() > 0, pf.getCalendars().Items(0).UniqueID, 0)))
            root.Add(New XElement(ns + "WeekStartDay", props.getWeekStartDay().Value - 1))
            root.Add(New XElement(ns + "MinutesPerDay", CLng(mpd)))
            root.Add(New XElement(ns + "DaysPerMonth", If(props.getDaysPerMonth() Is Nothing, 20, props.getDaysPerMonth().intValue())))
            root.Add(New XElement(ns + "WorkFormat", Math.Max(1, Array.IndexOf(New TimeUnit() {TimeUnit.MINUTES, TimeUnit.HOURS, TimeUnit.DAYS, TimeUnit.WEEKS, TimeUnit.MONTHS}, props.getDefaultWorkUnits()) + 1)))
            root.Add(New XElement(ns + "ExtendedAttributes",
                New XElement(ns + "ExtendedAttribute", New XElement(ns + "FieldID", Text1FieldID), New XElement(ns + "FieldName", "Text1"))))

            Dim cals As New XElement(ns + "Calendars")
            For Each c As ProjectCalendar In pf.getCalendars().Items
                Dim ce As New XElement(ns + "Calendar", New XElement(ns + "UID", c.UniqueID), New XElement(ns + "Name", If(c.getName(), "")), New XElement(ns + "IsBaseCalendar", 1))
                Dim days As New XElement(ns + "WeekDays")
                For Each d As Day In Day.values()
                    Dim wd As New XElement(ns + "WeekDay", New XElement(ns + "DayType", d.Value), New XElement(ns + "DayWorking", If(c.isWorkingDay(d), 1, 0)))
                    Dim h As ProjectCalendarHours = c.getCalendarHours(d)
                    If c.isWorkingDay(d) AndAlso h IsNot Nothing AndAlso h.Ranges.Count > 0 Then
                        Dim wts As New XElement(ns + "WorkingTimes")
                        For Each r As DateRange In h.Ranges
                            wts.Add(New XElement(ns + "WorkingTime", New XElement(ns + "FromTime", FormatDate(r.getStart(), "HH:mm:ss")), New XElement(ns + "ToTime", FormatDate(r.getEnd(), "HH:mm:ss"))))
                        Next
                        wd.Add(wts)
                    End If
                    days.Add(wd)
                Next
                ce.Add(days)
                cals.Add(ce)
            Next
            root.Add(cals)

            Dim tasksEl As New XElement(ns + "Tasks")
            For Each t As Task In Tasks(pf)
                Dim te As New XElement(ns + "Task")
                te.Add(New XElement(ns + "UID", t.getUniqueID().intValue()))
                te.Add(New XElement(ns + "ID", t.getID().intValue()))
                te.Add(New XElement(ns + "Name", If(t.getName(), "")))
                If t.getWBS() IsNot Nothing Then te.Add(New XElement(ns + "WBS", t.getWBS()))
                te.Add(New XElement(ns + "OutlineNumber", OutlineNumber(t)))
                te.Add(New XElement(ns + "OutlineLevel", t.getOutlineLevel().intValue()))
                If t.getStart() IsNot Nothing Then te.Add(New XElement(ns + "Start", FormatDate(t.getStart(), DateFormat)))
                If t.getFinish() IsNot Nothing Then te.Add(New XElement(ns + "Finish", FormatDate(t.getFinish(), DateFormat)))
                If t.getDuration() IsNot Nothing Then
                    te.Add(New XElement(ns + "Duration", IsoDuration(t.getDuration().ToMinutes(mpd))))
                    te.Add(New XElement(ns + "DurationFormat", FormatCode(t.getDuration().getUnits())))
                End If
                te.Add(New XElement(ns + "Milestone", If(t.getMilestone(), 1, 0)))
                te.Add(New XElement(ns + "Summary", If(t.Children.size() > 0, 1, 0)))
                If t.getEarlyStart() IsNot Nothing Then te.Add(New XElement(ns + "EarlyStart", FormatDate(t.getEarlyStart(), DateFormat)))
                If t.getEarlyFinish() IsNot Nothing Then te.Add(New XElement(ns + "EarlyFinish", FormatDate(t.getEarlyFinish(), DateFormat)))
                If t.getLateStart() IsNot Nothing Then te.Add(New XElement(ns + "LateStart", FormatDate(t.getLateStart(), DateFormat)))
                If t.getLateFinish() IsNot Nothing Then te.Add(New XElement(ns + "LateFinish", FormatDate(t.getLateFinish(), DateFormat)))
                ' Variance and slack are in tenths of a minute.
                If t.getDurationVariance() IsNot Nothing Then te.Add(New XElement(ns + "DurationVariance", Fmt(Math.Round(t.getDurationVariance().ToMinutes(mpd) * 10))))
                If t.getTotalSlack() IsNot Nothing Then te.Add(New XElement(ns + "TotalSlack", Fmt(Math.Round(t.getTotalSlack().ToMinutes(mpd) * 10))))
                If t.getPercentageComplete() IsNot Nothing Then te.Add(New XElement(ns + "PercentComplete", CInt(Math.Round(Pct(t)))))
                If t.getActualDuration() IsNot Nothing Then te.Add(New XElement(ns + "ActualDuration", IsoDuration(t.getActualDuration().ToMinutes(mpd))))
                If t.getConstraintType() IsNot Nothing Then te.Add(New XElement(ns + "ConstraintType", t.getConstraintType().Value))
                If t.getCalendar() IsNot Nothing Then te.Add(New XElement(ns + "CalendarUID", t.getCalendar().UniqueID))
                If t.getConstraintDate() IsNot Nothing Then te.Add(New XElement(ns + "ConstraintDate", FormatDate(t.getConstraintDate(), DateFormat)))
                For Each r As Relation In Relations(t)
                    te.Add(New XElement(ns + "PredecessorLink",
                        New XElement(ns + "PredecessorUID", r.getTargetTask().getUniqueID().intValue()),
                        New XElement(ns + "Type", LinkCode(r.getType())),
                        New XElement(ns + "LinkLag", Fmt(Math.Round(r.getLag().ToMinutes(mpd) * 10))),
                        New XElement(ns + "LagFormat", FormatCode(r.getLag().getUnits()))))
                Next
                If t.getText(1) IsNot Nothing Then
                    te.Add(New XElement(ns + "ExtendedAttribute", New XElement(ns + "FieldID", Text1FieldID), New XElement(ns + "Value", t.getText(1))))
                End If
                If t.getBaselineDuration() IsNot Nothing Then
                    te.Add(New XElement(ns + "Baseline", New XElement(ns + "Number", 0),
                        New XElement(ns + "Duration", IsoDuration(t.getBaselineDuration().ToMinutes(mpd))),
                        New XElement(ns + "DurationFormat", FormatCode(t.getBaselineDuration().getUnits()))))
                End If
                tasksEl.Add(te)
            Next
            root.Add(tasksEl)
            Return New XDocument(New XDeclaration("1.0", "UTF-8", "yes"), root)
        End Function

        ''' <summary>MSPDI link types: 0 FF, 1 FS, 2 SF, 3 SS.</summary>
        Friend Shared Function LinkCode(t As RelationType) As Integer
            If t Is RelationType.FINISH_FINISH Then Return 0
            If t Is RelationType.START_FINISH Then Return 2
            If t Is RelationType.START_START Then Return 3
            Return 1
        End Function
    End Class

    Public Class MSPDIReader
        ''' <summary>
        ''' Calendars, task durations, actual durations, early and late dates, slack and resources
        ''' are not read in this stub, whereas MPXJ's MSPDIReader loads them from the same XML.
        ''' </summary>
        Public Function read(fileName As String) As ProjectFile
            Dim doc As XDocument = LoadXml(fileName)
            Dim root As XElement = doc.Root
            If root.Name.LocalName <> "Project" Then Throw New MPXJException("Not a Microsoft Project XML (MSPDI) file: " & fileName)
            Dim pf As New ProjectFile()
            Dim props As ProjectProperties = pf.getProjectProperties()
            Const df As String = MspdiFormat.DateFormat
            If Val(root, "MinutesPerDay") IsNot Nothing Then props.setMinutesPerDay(java.lang.Integer.valueOf(CInt(Num(Val(root, "MinutesPerDay")))))
            Dim mpd As Double = MinutesPerDay(pf)

            Dim byUid As New Generic.Dictionary(Of String, Task)
            Dim links As New Generic.List(Of KeyValuePair(Of Task, XElement))
            Dim builder As New TaskTreeBuilder(pf)
            Dim tasksEl As XElement = Kid(root, "Tasks")
            If tasksEl IsNot Nothing Then
                For Each te As XElement In Kids(tasksEl, "Task")
                    If Val(te, "IsNull") = "1" Then Continue For
                    Dim level As Integer = CInt(NumOr(Val(te, "OutlineLevel"), 1))
                    ' Outline level 0 is the project summary task, which the add-in does not import.
                    If level = 0 Then Continue For
                    Dim t As Task = builder.Add(level)
                    If Val(te, "UID") IsNot Nothing Then byUid(Val(te, "UID")) = t
                    t.setName(Val(te, "Name"))
                    t.setWBS(Val(te, "WBS"))
                    t.setStart(ParseDate(Val(te, "Start"), df))
                    t.setFinish(ParseDate(Val(te, "Finish"), df))
                    If Val(te, "PercentComplete") IsNot Nothing Then t.setPercentageComplete(java.lang.Double.valueOf(Num(Val(te, "PercentComplete"))))
                    t.setMilestone(Val(te, "Milestone") = "1")
                    If Val(te, "ConstraintType") IsNot Nothing Then t.setConstraintType(ConstraintType.FromValue(CInt(Num(Val(te, "ConstraintType")))))
                    t.setConstraintDate(ParseDate(Val(te, "ConstraintDate"), df))
                    For Each ea As XElement In Kids(te, "ExtendedAttribute")
                        If Val(ea, "FieldID") = Text1FieldID Then t.setText(1, Val(ea, "Value"))
                    Next
                    For Each b As XElement In Kids(te, "Baseline")
                        If NumOr(Val(b, "Number"), 0) = 0 AndAlso Val(b, "Duration") IsNot Nothing Then
                            Dim bu As TimeUnit = UnitOf(CInt(NumOr(Val(b, "DurationFormat"), 7)))
                            t.setBaselineDuration(Duration.getInstance(ParseIsoMinutes(Val(b, "Duration")), TimeUnit.MINUTES).ConvertTo(bu, mpd))
                        End If
                    Next
                    For Each pl As XElement In Kids(te, "PredecessorLink")
                        links.Add(New KeyValuePair(Of Task, XElement)(t, pl))
                    Next
                Next
            End If
            For Each l As KeyValuePair(Of Task, XElement) In links
                Dim pred As Task = Nothing
                If Not byUid.TryGetValue(If(Val(l.Value, "PredecessorUID"), ""), pred) Then Continue For
                Dim type As RelationType
                Select Case CInt(NumOr(Val(l.Value, "Type"), 1))
                    Case 0 : type = RelationType.FINISH_FINISH
                    Case 2 : type = RelationType.START_FINISH
                    Case 3 : type = RelationType.START_START
                    Case Else : type = RelationType.FINISH_START
                End Select
                ' LinkLag is in tenths of a minute, shown in the unit LagFormat names.
                Dim lagUnits As TimeUnit = UnitOf(CInt(NumOr(Val(l.Value, "LagFormat"), 7)))
                Dim lag As Duration = Duration.getInstance(NumOr(Val(l.Value, "LinkLag"), 0) / 10, TimeUnit.MINUTES).ConvertTo(lagUnits, mpd)
                l.Key.addPredecessor(pred, type, lag)
            Next
            RollUp(pf)
            Return pf
        End Function
    End Class

End Namespace
