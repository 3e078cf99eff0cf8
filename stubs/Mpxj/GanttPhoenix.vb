' Stand-in for MPXJ's GanttProject and Phoenix readers (net.sf.mpxj.ganttproject, net.sf.mpxj.phoenix): GanttProject .gan XML (nested tasks with start date, duration in working days of the project's default week, completion, milestones, depend links with type and lag in days) and Phoenix Project Manager .ppx XML (the last storepoint's activities and relationships; no hierarchy is taken from activity codes, so activities are top level).

Imports System.Xml.Linq

Namespace net.sf.mpxj.ganttproject

    Public Class GanttProjectReader
        Public Function read(fileName As String) As ProjectFile
            Dim doc As XDocument = LoadXml(fileName)
            If doc.Root.Name.LocalName <> "project" Then Throw New MPXJException("Not a GanttProject file: " & fileName)
            ' Only tasks and their dependencies go into the project. MPXJ's GanttProjectReader
            ' also reads resources, assignments and calendars, while this stub uses the default
            ' week only to place finish dates.
            Dim pf As New ProjectFile()
            ' default-week: 1 marks a weekend (non-working) day.
            Dim weekend(6) As Boolean
            weekend(0) = True : weekend(6) = True
            Dim week As XElement = doc.Root.Descendants().FirstOrDefault(Function(x) x.Name.LocalName = "default-week")
            For Each d As Day In Day.values()
                If week IsNot Nothing Then weekend(d.Value - 1) = Val(week, Planner_DayAttr(d)) = "1"
            Next
            Dim byId As New Generic.Dictionary(Of String, Task)
            Dim links As New Generic.List(Of KeyValuePair(Of Task, XElement))
            Dim addTasks As Action(Of XElement, Task) = Nothing
            addTasks =
                Sub(container As XElement, parent As Task)
                    For Each te As XElement In Kids(container, "task")
                        Dim t As Task = If(parent Is Nothing, pf.addTask(), parent.addTask())
                        byId(Val(te, "id")) = t
                        t.setName(Val(te, "name"))
                        Dim days As Double = NumOr(Val(te, "duration"), 0)
                        Dim startDay As DateTime = DateTime.ParseExact(Val(te, "start"), "yyyy-MM-dd", Inv)
                        t.setStart(java.util.Date.FromLocal(startDay))
                        t.setMilestone(Val(te, "meeting") = "true")
                        ' The task runs over whole working days: its finish is the end (midnight) of the last one.
                        Dim finishDay As DateTime = startDay
                        Dim left As Integer = CInt(Math.Ceiling(days))
                        While left > 0
                            If Not weekend(CInt(finishDay.DayOfWeek)) Then left -= 1
                            finishDay = finishDay.AddDays(1)
                        End While
                        t.setFinish(java.util.Date.FromLocal(If(t.getMilestone(), startDay, finishDay)))
                        t.setPercentageComplete(java.lang.Double.valueOf(NumOr(Val(te, "complete"), 0)))
                        t.setConstraintType(ConstraintType.AS_SOON_AS_POSSIBLE)
                        For Each dep As XElement In Kids(te, "depend")
                            links.Add(New KeyValuePair(Of Task, XElement)(t, dep))
                        Next
                        addTasks(te, t)
                    Next
                End Sub
            Dim tasksEl As XElement = Kid(doc.Root, "tasks")
            If tasksEl IsNot Nothing Then addTasks(tasksEl, Nothing)
            ' A depend element sits on the predecessor and names its successor.
            For Each l As KeyValuePair(Of Task, XElement) In links
                Dim succ As Task = Nothing
                If Not byId.TryGetValue(If(Val(l.Value, "id"), ""), succ) Then Continue For
                Dim type As RelationType
                Select Case Val(l.Value, "type")
                    Case "1" : type = RelationType.START_START
                    Case "3" : type = RelationType.FINISH_FINISH
                    Case "4" : type = RelationType.START_FINISH
                    Case Else : type = RelationType.FINISH_START
                End Select
                succ.addPredecessor(l.Key, type, Duration.getInstance(NumOr(Val(l.Value, "difference"), 0), TimeUnit.DAYS))
            Next
            RollUp(pf)
            Return pf
        End Function

        Private Shared Function Planner_DayAttr(d As Day) As String
            Return {"sun", "mon", "tue", "wed", "thu", "fri", "sat"}(d.Value - 1)
        End Function
    End Class

End Namespace

Namespace net.sf.mpxj.phoenix

    Public Class PhoenixReader
        Private Shared ReadOnly DateFormats As String() = {"yyyyMMdd'T'HHmmss", "yyyyMMdd'T'HHmm", "yyyy-MM-dd'T'HH:mm:ss", "yyyyMMdd"}

        Public Function read(fileName As String) As ProjectFile
            Dim doc As XDocument = LoadXml(fileName)
            If doc.Root.Name.LocalName <> "project" Then Throw New MPXJException("Not a Phoenix project file: " & fileName)
            Dim storepoint As XElement = doc.Root.Descendants().Where(Function(x) x.Name.LocalName = "storepoint").LastOrDefault()
            If storepoint Is Nothing Then Throw New MPXJException("The Phoenix file holds no storepoint: " & fileName)
            Dim pf As New ProjectFile()
            ' Only activities and relationships are taken from the storepoint. MPXJ's
            ' PhoenixReader also reads its resources and assignments.
            Dim byUuid As New Generic.Dictionary(Of String, Task)
            Dim acts As XElement = Kid(storepoint, "activities")
            If acts IsNot Nothing Then
                For Each a As XElement In Kids(acts, "activity")
                    Dim t As Task = pf.addTask()
                    byUuid(If(Val(a, "uuid"), "")) = t
                    t.setName(Val(a, "title"))
                    t.setWBS(Val(a, "id"))
                    t.setStart(ParseDate(If(If(Val(a, "actual_start"), Val(a, "early_start")), Val(a, "start")), DateFormats))
                    t.setFinish(ParseDate(If(If(Val(a, "actual_finish"), Val(a, "early_finish")), Val(a, "finish")), DateFormats))
                    Dim pct As String = If(Val(a, "physical_percent_complete"), Val(a, "complete"))
                    If pct IsNot Nothing Then t.setPercentageComplete(java.lang.Double.valueOf(Num(pct.TrimEnd("%"c))))
                    Dim type As String = If(Val(a, "type"), "")
                    t.setMilestone(type.IndexOf("milestone", StringComparison.OrdinalIgnoreCase) >= 0)
                    t.setConstraintType(ConstraintType.AS_SOON_AS_POSSIBLE)
                Next
            End If
            Dim rels As XElement = Kid(storepoint, "relationships")
            If rels IsNot Nothing Then
                For Each r As XElement In Kids(rels, "relationship")
                    Dim succ As Task = Nothing, pred As Task = Nothing
                    If Not byUuid.TryGetValue(If(Val(r, "successor_activity"), ""), succ) OrElse Not byUuid.TryGetValue(If(Val(r, "predecessor_activity"), ""), pred) Then Continue For
                    Dim type As RelationType
                    Select Case Val(r, "type")
                        Case "StartToStart" : type = RelationType.START_START
                        Case "FinishToFinish" : type = RelationType.FINISH_FINISH
                        Case "StartToFinish" : type = RelationType.START_FINISH
                        Case Else : type = RelationType.FINISH_START
                    End Select
                    Dim lag As String = Val(r, "lag")
                    succ.addPredecessor(pred, type, If(lag Is Nothing, Duration.getInstance(0, TimeUnit.DAYS), ParsePhoenixDuration(lag)))
                Next
            End If
            RollUp(pf)
            Return pf
        End Function

        ''' <summary>Durations such as "5d", "4.5h", "30m" or a bare number of days.</summary>
        Private Shared Function ParsePhoenixDuration(text As String) As Duration
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(text.Trim(), "^([-+]?\d+(?:\.\d+)?)\s*(mo|m|h|d|w|y)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New MPXJException("Unreadable Phoenix duration: " & text)
            Return Duration.getInstance(Num(m.Groups(1).Value), TimeUnit.Parse(If(m.Groups(2).Value = "", "d", m.Groups(2).Value.ToLowerInvariant())))
        End Function
    End Class

End Namespace
