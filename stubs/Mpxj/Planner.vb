' Stand-in for MPXJ's Planner reader and writer, net.sf.mpxj.planner: GNOME Planner XML (.planner/.mrproject): project, calendars with day types and the default week, nested tasks with start, end, work (seconds), percent complete, milestone type, constraint (Planner has must-start-on and start-no-earlier-than only) and predecessors with lag in seconds. Times are written in UTC (yyyyMMddTHHmmssZ). The reader takes the tasks and predecessors only, without work or notes.

Imports System.Xml.Linq

Namespace net.sf.mpxj.planner

    Friend Module PlannerFormat
        Friend Function FormatUtc(d As java.util.Date) As String
            If d Is Nothing Then Return Nothing
            Return d.ToUtc().ToString("yyyyMMdd'T'HHmmss'Z'", Inv)
        End Function
        Friend Function ParseUtc(s As String) As java.util.Date
            If String.IsNullOrEmpty(s) Then Return Nothing
            Dim dt As DateTime
            If DateTime.TryParseExact(s, "yyyyMMdd'T'HHmmss'Z'", Inv, Globalization.DateTimeStyles.AssumeUniversal Or Globalization.DateTimeStyles.AdjustToUniversal, dt) Then Return java.util.Date.FromUtc(dt)
            If DateTime.TryParseExact(s, "yyyyMMdd'T'HHmmss", Inv, Globalization.DateTimeStyles.None, dt) Then Return java.util.Date.FromLocal(dt)
            Throw New MPXJException("Unreadable Planner date: " & s)
        End Function
        Friend ReadOnly DayAttrs As String() = {"sun", "mon", "tue", "wed", "thu", "fri", "sat"}
    End Module

    Public Class PlannerWriter
        Public Sub write(projectFile As ProjectFile, fileName As String)
            Dim pf As ProjectFile = projectFile
            Dim props As ProjectProperties = pf.getProjectProperties()
            Dim mpd As Double = MinutesPerDay(pf)
            Dim start As java.util.Date = props.getStartDate()
            If start Is Nothing Then start = Tasks(pf).Where(Function(t) t.getStart() IsNot Nothing).Select(Function(t) t.getStart()).OrderBy(Function(d) d.getTime()).FirstOrDefault()
            Dim root As New XElement("project", New XAttribute("name", If(props.getName(), "")), New XAttribute("company", ""), New XAttribute("manager", ""), New XAttribute("phase", ""),
                New XAttribute("project-start", If(FormatUtc(start), "")), New XAttribute("mrproject-version", "2"), New XAttribute("calendar", If(pf.getCalendars().size() > 0, pf.getCalendars().Items(0).UniqueID, 1)))
            root.Add(New XElement("properties"), New XElement("phases"))
            ' Day types 0 working, 1 non-working, 2 use base; each calendar gets its own working-day type from 3 on.
            Dim dayTypes As New XElement("day-types",
                New XElement("day-type", New XAttribute("id", 0), New XAttribute("name", "Working"), New XAttribute("description", "A default working day")),
                New XElement("day-type", New XAttribute("id", 1), New XAttribute("name", "Nonworking"), New XAttribute("description", "A default non working day")),
                New XElement("day-type", New XAttribute("id", 2), New XAttribute("name", "Use base"), New XAttribute("description", "Use day from base calendar")))
            Dim cals As New XElement("calendars", dayTypes)
            For Each c As ProjectCalendar In pf.getCalendars().Items
                Dim week As New XElement("default-week")
                For Each d As Day In Day.values()
                    week.Add(New XAttribute(DayAttrs(d.Value - 1), If(c.isWorkingDay(d), 0, 1)))
                Next
                Dim over As New XElement("overridden-day-type", New XAttribute("id", 0))
                Dim firstWorking As ProjectCalendarHours = Day.values().Where(Function(d) c.isWorkingDay(d)).Select(Function(d) c.getCalendarHours(d)).FirstOrDefault(Function(h) h IsNot Nothing)
                If firstWorking IsNot Nothing Then
                    For Each r As DateRange In firstWorking.Ranges
                        Dim a As String = FormatDate(r.getStart(), "HHmm")
                        Dim b As String = FormatDate(r.getEnd(), "HHmm")
                        If b = "0000" Then b = "2400"
                        over.Add(New XElement("interval", New XAttribute("start", a), New XAttribute("end", b)))
                    Next
                End If
                ' The days element is always written empty in this stub, so no calendar exception
                ' dates reach the file, whereas MPXJ's PlannerWriter lists each calendar's
                ' exception days there.
                cals.Add(New XElement("calendar", New XAttribute("id", c.UniqueID), New XAttribute("name", If(c.getName(), "")), week, New XElement("overridden-day-types", over), New XElement("days")))
            Next
            root.Add(cals)
            Dim tasksEl As New XElement("tasks")
            For Each t As Task In TopList(pf)
                tasksEl.Add(TaskElement(t, mpd))
            Next
            ' The resource-groups, resources and allocations elements are added empty here, unlike
            ' MPXJ's PlannerWriter, which fills them from the project's resources and resource
            ' assignments.
            root.Add(tasksEl, New XElement("resource-groups"), New XElement("resources"), New XElement("allocations"))
            Dim settings As New System.Xml.XmlWriterSettings With {.Indent = True, .Encoding = New System.Text.UTF8Encoding(False)}
            Using w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(fileName, settings)
                Call New XDocument(New XDeclaration("1.0", "UTF-8", Nothing), root).Save(w)
            End Using
        End Sub

        Private Function TaskElement(t As Task, mpd As Double) As XElement
            ' The note attribute is always empty in this stub, whereas MPXJ's PlannerWriter writes
            ' the task's notes into it.
            Dim e As New XElement("task", New XAttribute("id", t.getUniqueID().intValue()), New XAttribute("name", If(t.getName(), "")), New XAttribute("note", ""),
                New XAttribute("work", CLng(Math.Round(TaskHours(t) * 3600))))
            ' Planner gives every task dates; a summary without its own takes its children's span.
            Dim s As java.util.Date = SpanStart(t), f As java.util.Date = SpanFinish(t)
            If s IsNot Nothing Then e.Add(New XAttribute("start", FormatUtc(s)), New XAttribute("work-start", FormatUtc(s)))
            If f IsNot Nothing Then e.Add(New XAttribute("end", FormatUtc(f)))
            e.Add(New XAttribute("percent-complete", CInt(Math.Round(Pct(t)))), New XAttribute("priority", 0), New XAttribute("type", If(t.getMilestone(), "milestone", "normal")), New XAttribute("scheduling", "fixed-work"))
            Dim ct As ConstraintType = t.getConstraintType()
            Dim ctText As String = Nothing
            If ct Is ConstraintType.MUST_START_ON Then ctText = "must-start-on"
            If ct Is ConstraintType.START_NO_EARLIER_THAN Then ctText = "start-no-earlier-than"
            If ctText IsNot Nothing AndAlso t.getConstraintDate() IsNot Nothing Then e.Add(New XElement("constraint", New XAttribute("type", ctText), New XAttribute("time", FormatUtc(t.getConstraintDate()))))
            Dim rels As Generic.List(Of Relation) = Relations(t)
            If rels.Count > 0 Then
                Dim ps As New XElement("predecessors")
                Dim n As Integer = 0
                For Each r As Relation In rels
                    n += 1
                    ps.Add(New XElement("predecessor", New XAttribute("id", n), New XAttribute("predecessor-id", r.getTargetTask().getUniqueID().intValue()),
                        New XAttribute("type", r.getType().ToString()), New XAttribute("lag", CLng(Math.Round(r.getLag().ToMinutes(mpd) * 60)))))
                Next
                e.Add(ps)
            End If
            For Each c As Task In ChildList(t)
                e.Add(TaskElement(c, mpd))
            Next
            Return e
        End Function
    End Class

    Public Class PlannerReader
        Public Function read(fileName As String) As ProjectFile
            Dim doc As XDocument = LoadXml(fileName)
            If doc.Root.Name.LocalName <> "project" Then Throw New MPXJException("Not a Planner file: " & fileName)
            Dim pf As New ProjectFile()
            Dim byId As New Generic.Dictionary(Of String, Task)
            Dim preds As New Generic.List(Of KeyValuePair(Of Task, XElement))
            Dim addTasks As Action(Of XElement, Task) = Nothing
            addTasks =
                Sub(container As XElement, parent As Task)
                    For Each te As XElement In Kids(container, "task")
                        Dim t As Task = If(parent Is Nothing, pf.addTask(), parent.addTask())
                        byId(Val(te, "id")) = t
                        t.setName(Val(te, "name"))
                        t.setStart(ParseUtc(Val(te, "start")))
                        t.setFinish(ParseUtc(Val(te, "end")))
                        t.setPercentageComplete(java.lang.Double.valueOf(NumOr(Val(te, "percent-complete"), 0)))
                        t.setMilestone(Val(te, "type") = "milestone")
                        Dim c As XElement = Kid(te, "constraint")
                        If c IsNot Nothing Then
                            t.setConstraintType(If(Val(c, "type") = "must-start-on", ConstraintType.MUST_START_ON, ConstraintType.START_NO_EARLIER_THAN))
                            t.setConstraintDate(ParseUtc(Val(c, "time")))
                        Else
                            t.setConstraintType(ConstraintType.AS_SOON_AS_POSSIBLE)
                        End If
                        Dim ps As XElement = Kid(te, "predecessors")
                        If ps IsNot Nothing Then
                            For Each p As XElement In Kids(ps, "predecessor")
                                preds.Add(New KeyValuePair(Of Task, XElement)(t, p))
                            Next
                        End If
                        addTasks(te, t)
                    Next
                End Sub
            Dim tasksEl As XElement = Kid(doc.Root, "tasks")
            If tasksEl IsNot Nothing Then addTasks(tasksEl, Nothing)
            For Each p As KeyValuePair(Of Task, XElement) In preds
                Dim pred As Task = Nothing
                If Not byId.TryGetValue(If(Val(p.Value, "predecessor-id"), ""), pred) Then Continue For
                Dim type As RelationType = If(RelationType.Parse(If(Val(p.Value, "type"), "FS")), RelationType.FINISH_START)
                p.Key.addPredecessor(pred, type, Duration.getInstance(NumOr(Val(p.Value, "lag"), 0) / 3600, TimeUnit.HOURS))
            Next
            RollUp(pf)
            Return pf
        End Function
    End Class

End Namespace
