' Stand-in for MPXJ's Primavera P6 readers and writer, net.sf.mpxj.primavera: XER files (tab-separated tables PROJECT, PROJWBS, TASK, TASKPRED), PMXML files (P6 XML: WBS, Activity, Relationship, Calendar) and a P6 database through java.sql (SQLite: the same tables, queried with parameters). WBS elements become summary tasks, activities their children, TASKPRED rows predecessors.

Imports System.Xml.Linq

Namespace net.sf.mpxj.primavera

    ''' <summary>Rows of the P6 tables by column name (lower case), from an XER file or a database.</summary>
    Friend Class P6Tables
        Friend Projects As New Generic.List(Of Generic.Dictionary(Of String, String))
        Friend Wbs As New Generic.List(Of Generic.Dictionary(Of String, String))
        Friend Tasks As New Generic.List(Of Generic.Dictionary(Of String, String))
        Friend Preds As New Generic.List(Of Generic.Dictionary(Of String, String))

        Friend Shared Function V(row As Generic.Dictionary(Of String, String), col As String) As String
            Dim s As String = Nothing
            If row.TryGetValue(col, s) AndAlso Not String.IsNullOrWhiteSpace(s) Then Return s.Trim()
            Return Nothing
        End Function

        Friend Shared ReadOnly DateFormats As String() = {"yyyy-MM-dd HH:mm", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd'T'HH:mm:ss", "yyyy-MM-dd"}

        Private Shared Function D(row As Generic.Dictionary(Of String, String), ParamArray cols As String()) As java.util.Date
            For Each c As String In cols
                If V(row, c) IsNot Nothing Then Return ParseDate(V(row, c), DateFormats)
            Next
            Return Nothing
        End Function

        Friend Shared Function Constraint(code As String) As ConstraintType
            Select Case code
                Case "CS_ALAP" : Return ConstraintType.AS_LATE_AS_POSSIBLE
                Case "CS_MSO", "CS_MANDSTART" : Return ConstraintType.MUST_START_ON
                Case "CS_MEO", "CS_MANDFIN" : Return ConstraintType.MUST_FINISH_ON
                Case "CS_MSOA" : Return ConstraintType.START_NO_EARLIER_THAN
                Case "CS_MSOB" : Return ConstraintType.START_NO_LATER_THAN
                Case "CS_MEOA" : Return ConstraintType.FINISH_NO_EARLIER_THAN
                Case "CS_MEOB" : Return ConstraintType.FINISH_NO_LATER_THAN
                Case Else : Return ConstraintType.AS_SOON_AS_POSSIBLE
            End Select
        End Function

        ''' <summary>Builds the project with this proj_id.</summary>
        Friend Function Build(projId As String) As ProjectFile
            Dim pf As New ProjectFile()
            Dim proj = Projects.FirstOrDefault(Function(p) V(p, "proj_id") = projId)
            If proj Is Nothing Then Throw New MPXJException("No Primavera project with proj_id " & projId)
            Dim wbsRows = Wbs.Where(Function(w) V(w, "proj_id") = projId).ToList()
            Dim ids As New Generic.HashSet(Of String)(wbsRows.Select(Function(w) V(w, "wbs_id")))
            ' The project node (proj_node_flag Y) stands for the project itself; its children are the top level.
            Dim rootIds As New Generic.HashSet(Of String)(wbsRows.Where(Function(w) V(w, "proj_node_flag") = "Y").Select(Function(w) V(w, "wbs_id")))
            Dim acts = Tasks.Where(Function(t) V(t, "proj_id") = projId).ToList()
            Dim byTaskId As New Generic.Dictionary(Of String, Task)
            Dim seq As Func(Of Generic.Dictionary(Of String, String), Double) = Function(w) NumOr(V(w, "seq_num"), 0)

            Dim addActivities As Action(Of String, Task) =
                Sub(wbsId As String, parent As Task)
                    For Each a In acts.Where(Function(x) V(x, "wbs_id") = wbsId OrElse (wbsId Is Nothing AndAlso (V(x, "wbs_id") Is Nothing OrElse rootIds.Contains(V(x, "wbs_id")) OrElse Not ids.Contains(V(x, "wbs_id"))))).OrderBy(Function(x) V(x, "task_code"), StringComparer.Ordinal)
                        Dim t As Task = If(parent Is Nothing, pf.addTask(), parent.addTask())
                        byTaskId(V(a, "task_id")) = t
                        t.setName(V(a, "task_name"))
                        t.setWBS(V(a, "task_code"))
                        t.setStart(D(a, "act_start_date", "restart_date", "early_start_date", "target_start_date"))
                        t.setFinish(D(a, "act_end_date", "reend_date", "early_end_date", "target_end_date"))
                        If V(a, "phys_complete_pct") IsNot Nothing Then t.setPercentageComplete(java.lang.Double.valueOf(Num(V(a, "phys_complete_pct"))))
                        Dim type As String = V(a, "task_type")
                        t.setMilestone(type = "TT_Mile" OrElse type = "TT_FinMile")
                        t.setConstraintType(Constraint(V(a, "cstr_type")))
                        t.setConstraintDate(D(a, "cstr_date"))
                    Next
                End Sub

            Dim addWbs As Action(Of String, Task, String) = Nothing
            addWbs =
                Sub(parentId As String, parent As Task, parentCode As String)
                    Dim kids = wbsRows.Where(Function(w) V(w, "proj_node_flag") <> "Y" AndAlso
                        (V(w, "parent_wbs_id") = parentId OrElse (parentId Is Nothing AndAlso (V(w, "parent_wbs_id") Is Nothing OrElse rootIds.Contains(V(w, "parent_wbs_id")) OrElse Not ids.Contains(V(w, "parent_wbs_id")))))).OrderBy(seq).ThenBy(Function(w) V(w, "wbs_short_name"), StringComparer.Ordinal).ToList()
                    For Each w In kids
                        Dim t As Task = If(parent Is Nothing, pf.addTask(), parent.addTask())
                        Dim code As String = If(parentCode Is Nothing, V(w, "wbs_short_name"), parentCode & "." & V(w, "wbs_short_name"))
                        t.setName(V(w, "wbs_name"))
                        t.setWBS(code)
                        addWbs(V(w, "wbs_id"), t, code)
                        addActivities(V(w, "wbs_id"), t)
                    Next
                End Sub
            addWbs(Nothing, Nothing, Nothing)
            addActivities(Nothing, Nothing)

            For Each p In Preds.Where(Function(x) V(x, "proj_id") Is Nothing OrElse V(x, "proj_id") = projId)
                Dim succ As Task = Nothing, pred As Task = Nothing
                If Not byTaskId.TryGetValue(If(V(p, "task_id"), ""), succ) OrElse Not byTaskId.TryGetValue(If(V(p, "pred_task_id"), ""), pred) Then Continue For
                Dim type As RelationType
                Select Case V(p, "pred_type")
                    Case "PR_SS" : type = RelationType.START_START
                    Case "PR_FF" : type = RelationType.FINISH_FINISH
                    Case "PR_SF" : type = RelationType.START_FINISH
                    Case Else : type = RelationType.FINISH_START
                End Select
                succ.addPredecessor(pred, type, Duration.getInstance(NumOr(V(p, "lag_hr_cnt"), 0), TimeUnit.HOURS))
            Next
            RollUp(pf)
            Return pf
        End Function
    End Class

    Public Class PrimaveraXERFileReader
        ''' <summary>Reads the first project of the file.</summary>
        Public Function read(fileName As String) As ProjectFile
            Dim text As String = ReadText(fileName)
            If Not text.StartsWith("ERMHDR") Then Throw New MPXJException("Not a Primavera XER file: " & fileName)
            Dim tables As New P6Tables()
            Dim current As Generic.List(Of Generic.Dictionary(Of String, String)) = Nothing
            Dim cols As String() = Nothing
            For Each line As String In text.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
                Dim f As String() = line.Split(ControlChars.Tab)
                Select Case f(0)
                    Case "%T"
                        Select Case If(f.Length > 1, f(1).Trim(), "")
                            Case "PROJECT" : current = tables.Projects
                            Case "PROJWBS" : current = tables.Wbs
                            Case "TASK" : current = tables.Tasks
                            Case "TASKPRED" : current = tables.Preds
                            ' Any table other than these four is skipped by setting current to
                            ' Nothing, so its %R rows are dropped; MPXJ's XER reader also reads
                            ' other tables, such as calendars and resources.
                            Case Else : current = Nothing
                        End Select
                        cols = Nothing
                    Case "%F"
                        cols = f.Skip(1).Select(Function(c) c.Trim().ToLowerInvariant()).ToArray()
                    Case "%R"
                        If current Is Nothing OrElse cols Is Nothing Then Continue For
                        Dim row As New Generic.Dictionary(Of String, String)
                        For i As Integer = 0 To cols.Length - 1
                            row(cols(i)) = If(i + 1 < f.Length, f(i + 1), Nothing)
                        Next
                        current.Add(row)
                End Select
            Next
            If tables.Projects.Count = 0 Then Throw New MPXJException("The XER file holds no project: " & fileName)
            Return tables.Build(P6Tables.V(tables.Projects(0), "proj_id"))
        End Function
    End Class

    ''' <summary>
    ''' Reads P6 tables through a java.sql connection. listProjects and readAll list the projects in
    ''' proj_id order; the add-in picks one of readAll's by position, so setProjectID keeps nothing.
    ''' </summary>
    Public Class PrimaveraDatabaseReader
        Private _connection As java.sql.Connection

        Public Sub setConnection(connection As java.sql.Connection)
            _connection = connection
        End Sub
        ''' <summary>
        ''' The argument is ignored in this stub, unlike MPXJ, where the value passed to
        ''' setProjectID selects the project that the reader loads.
        ''' </summary>
        Public Sub setProjectID(projectID As Integer)
        End Sub

        ''' <summary>The project names (the project WBS node's name, else proj_short_name).</summary>
        Public Function listProjects() As java.util.Map
            Dim m As New java.util.JMap()
            For Each p In ProjectRows()
                m.Items.Add(p.Value)
            Next
            Return m
        End Function

        Public Function readAll() As java.util.List
            Dim l As New java.util.JList()
            For Each p In ProjectRows()
                l.add(Load(p.Key))
            Next
            Return l
        End Function

        Private Function Db() As System.Data.Common.DbConnection
            If _connection Is Nothing Then Throw New MPXJException("No database connection set")
            Return _connection.Db
        End Function

        Private Function ProjectRows() As Generic.List(Of KeyValuePair(Of String, String))
            Dim l As New Generic.List(Of KeyValuePair(Of String, String))
            Dim rows = Query("SELECT p.proj_id, p.proj_short_name, w.wbs_name FROM PROJECT p LEFT JOIN PROJWBS w ON w.proj_id = p.proj_id AND w.proj_node_flag = 'Y' ORDER BY p.proj_id", Nothing)
            For Each r In rows
                If l.Any(Function(x) x.Key = P6Tables.V(r, "proj_id")) Then Continue For
                l.Add(New KeyValuePair(Of String, String)(P6Tables.V(r, "proj_id"), If(P6Tables.V(r, "wbs_name"), P6Tables.V(r, "proj_short_name"))))
            Next
            Return l
        End Function

        ''' <summary>
        ''' Only the PROJECT, PROJWBS, TASK and TASKPRED tables are queried, so the project this
        ''' builds has no calendars, resources or assignments, whereas MPXJ's database reader also
        ''' loads those.
        ''' </summary>
        Private Function Load(projId As String) As ProjectFile
            Dim t As New P6Tables()
            t.Projects = Query("SELECT proj_id, proj_short_name FROM PROJECT WHERE proj_id = @p", projId)
            t.Wbs = Query("SELECT wbs_id, proj_id, parent_wbs_id, wbs_short_name, wbs_name, seq_num, proj_node_flag FROM PROJWBS WHERE proj_id = @p", projId)
            t.Tasks = Query("SELECT task_id, proj_id, wbs_id, task_code, task_name, task_type, phys_complete_pct, act_start_date, act_end_date, restart_date, reend_date, early_start_date, early_end_date, target_start_date, target_end_date, cstr_type, cstr_date FROM TASK WHERE proj_id = @p", projId)
            t.Preds = Query("SELECT task_id, pred_task_id, proj_id, pred_type, lag_hr_cnt FROM TASKPRED WHERE proj_id = @p", projId)
            Return t.Build(projId)
        End Function

        Private Function Query(sql As String, projId As String) As Generic.List(Of Generic.Dictionary(Of String, String))
            Dim result As New Generic.List(Of Generic.Dictionary(Of String, String))
            Using cmd As System.Data.Common.DbCommand = Db().CreateCommand()
                cmd.CommandText = sql
                If projId IsNot Nothing Then
                    Dim p As System.Data.Common.DbParameter = cmd.CreateParameter()
                    p.ParameterName = "@p"
                    p.Value = CLng(Num(projId))
                    cmd.Parameters.Add(p)
                End If
                Using r As System.Data.Common.DbDataReader = cmd.ExecuteReader()
                    While r.Read()
                        Dim row As New Generic.Dictionary(Of String, String)
                        For i As Integer = 0 To r.FieldCount - 1
                            Dim v As Object = r.GetValue(i)
                            Dim s As String
                            If v Is Nothing OrElse TypeOf v Is DBNull Then
                                s = Nothing
                            ElseIf TypeOf v Is DateTime Then
                                s = DirectCast(v, DateTime).ToString("yyyy-MM-dd HH:mm:ss", Inv)
                            ElseIf TypeOf v Is IFormattable Then
                                s = DirectCast(v, IFormattable).ToString(Nothing, Inv)
                            Else
                                s = v.ToString()
                            End If
                            row(r.GetName(i).ToLowerInvariant()) = s
                        Next
                        result.Add(row)
                    End While
                End Using
            End Using
            Return result
        End Function
    End Class

    Friend Module PmxmlFormat
        Friend ReadOnly Ns As XNamespace = "http://xmlns.oracle.com/Primavera/P6/V8.3/API/BusinessObjects"
        Friend Const DateFormat As String = "yyyy-MM-dd'T'HH:mm:ss"
        Friend Function ConstraintText(c As ConstraintType) As String
            If c Is ConstraintType.AS_LATE_AS_POSSIBLE Then Return "As Late As Possible"
            If c Is ConstraintType.MUST_START_ON Then Return "Start On"
            If c Is ConstraintType.MUST_FINISH_ON Then Return "Finish On"
            If c Is ConstraintType.START_NO_EARLIER_THAN Then Return "Start On or After"
            If c Is ConstraintType.START_NO_LATER_THAN Then Return "Start On or Before"
            If c Is ConstraintType.FINISH_NO_EARLIER_THAN Then Return "Finish On or After"
            If c Is ConstraintType.FINISH_NO_LATER_THAN Then Return "Finish On or Before"
            Return Nothing
        End Function
        Friend Function ConstraintOf(text As String) As ConstraintType
            Select Case text
                Case "As Late As Possible" : Return ConstraintType.AS_LATE_AS_POSSIBLE
                Case "Start On", "Mandatory Start" : Return ConstraintType.MUST_START_ON
                Case "Finish On", "Mandatory Finish" : Return ConstraintType.MUST_FINISH_ON
                Case "Start On or After" : Return ConstraintType.START_NO_EARLIER_THAN
                Case "Start On or Before" : Return ConstraintType.START_NO_LATER_THAN
                Case "Finish On or After" : Return ConstraintType.FINISH_NO_EARLIER_THAN
                Case "Finish On or Before" : Return ConstraintType.FINISH_NO_LATER_THAN
                Case Else : Return ConstraintType.AS_SOON_AS_POSSIBLE
            End Select
        End Function
        Friend ReadOnly RelationNames As String() = {"Finish to Start", "Start to Start", "Finish to Finish", "Start to Finish"}
        Friend ReadOnly RelationTypes As RelationType() = {RelationType.FINISH_START, RelationType.START_START, RelationType.FINISH_FINISH, RelationType.START_FINISH}
    End Module

    ''' <summary>Writes P6 XML: summary tasks as WBS, the other tasks as activities, predecessors between activities as relationships (lag in hours).</summary>
    Public Class PrimaveraPMFileWriter
        Public Sub write(projectFile As ProjectFile, fileName As String)
            Dim ns As XNamespace = PmxmlFormat.Ns
            Dim pf As ProjectFile = projectFile
            Dim props As ProjectProperties = pf.getProjectProperties()
            Dim mpd As Double = MinutesPerDay(pf)
            Dim root As New XElement(ns + "APIBusinessObjects")
            ' Each calendar gets only its standard work week here, with no holiday or exception
            ' dates, whereas MPXJ's PMXML writer also writes a calendar's exceptions.
            For Each c As ProjectCalendar In pf.getCalendars().Items
                Dim week As New XElement(ns + "StandardWorkWeek")
                For Each d As Day In Day.values()
                    Dim swh As New XElement(ns + "StandardWorkHours", New XElement(ns + "DayOfWeek", d.Name))
                    Dim h As ProjectCalendarHours = c.getCalendarHours(d)
                    If c.isWorkingDay(d) AndAlso h IsNot Nothing Then
                        For Each r As DateRange In h.Ranges
                            swh.Add(New XElement(ns + "WorkTime", New XElement(ns + "Start", FormatDate(r.getStart(), "HH:mm:ss")), New XElement(ns + "Finish", FormatDate(New java.util.Date(r.getEnd().getTime() - 60000L), "HH:mm:ss"))))
                        Next
                    End If
                    week.Add(swh)
                Next
                root.Add(New XElement(ns + "Calendar", New XElement(ns + "ObjectId", c.UniqueID), New XElement(ns + "Name", If(c.getName(), "")), New XElement(ns + "Type", "Global"), New XElement(ns + "HoursPerDay", Fmt(mpd / 60)), week))
            Next
            Const projectObjectId As Integer = 1
            Dim proj As New XElement(ns + "Project",
                New XElement(ns + "ObjectId", projectObjectId),
                New XElement(ns + "Id", "PROJECT"),
                New XElement(ns + "Name", If(props.getName(), "")))
            If props.getStartDate() IsNot Nothing Then proj.Add(New XElement(ns + "PlannedStartDate", FormatDate(props.getStartDate(), DateFormat)))
            If props.getFinishDate() IsNot Nothing Then proj.Add(New XElement(ns + "MustFinishByDate", FormatDate(props.getFinishDate(), DateFormat)))
            If pf.getCalendars().size() > 0 Then proj.Add(New XElement(ns + "ActivityDefaultCalendarObjectId", pf.getCalendars().Items(0).UniqueID))
            Dim all As Generic.List(Of Task) = Tasks(pf)
            Dim seq As Integer = 0
            For Each t As Task In all.Where(Function(x) x.Children.size() > 0)
                seq += 1
                Dim w As New XElement(ns + "WBS", New XElement(ns + "ObjectId", t.getUniqueID().intValue()))
                If t.getParentTask() IsNot Nothing Then w.Add(New XElement(ns + "ParentObjectId", t.getParentTask().getUniqueID().intValue()))
                w.Add(New XElement(ns + "ProjectObjectId", projectObjectId), New XElement(ns + "SequenceNumber", seq), New XElement(ns + "Code", If(t.getWBS(), "")), New XElement(ns + "Name", If(t.getName(), "")))
                proj.Add(w)
            Next
            For Each t As Task In all.Where(Function(x) x.Children.size() = 0)
                Dim a As New XElement(ns + "Activity", New XElement(ns + "ObjectId", t.getUniqueID().intValue()), New XElement(ns + "Id", If(t.getWBS(), t.getID().ToString())), New XElement(ns + "Name", If(t.getName(), "")))
                a.Add(New XElement(ns + "ProjectObjectId", projectObjectId))
                If t.getParentTask() IsNot Nothing Then a.Add(New XElement(ns + "WBSObjectId", t.getParentTask().getUniqueID().intValue()))
                If t.getCalendar() IsNot Nothing Then a.Add(New XElement(ns + "CalendarObjectId", t.getCalendar().UniqueID))
                a.Add(New XElement(ns + "Type", If(t.getMilestone(), "Finish Milestone", "Task Dependent")))
                a.Add(New XElement(ns + "PlannedDuration", Fmt(TaskHours(t))))
                If t.getStart() IsNot Nothing Then a.Add(New XElement(ns + "PlannedStartDate", FormatDate(t.getStart(), DateFormat)), New XElement(ns + "StartDate", FormatDate(t.getStart(), DateFormat)))
                If t.getFinish() IsNot Nothing Then a.Add(New XElement(ns + "PlannedFinishDate", FormatDate(t.getFinish(), DateFormat)), New XElement(ns + "FinishDate", FormatDate(t.getFinish(), DateFormat)))
                a.Add(New XElement(ns + "PercentCompleteType", "Physical"), New XElement(ns + "PhysicalPercentComplete", Fmt(Pct(t))))
                Dim ct As String = ConstraintText(t.getConstraintType())
                If ct IsNot Nothing Then
                    a.Add(New XElement(ns + "PrimaryConstraintType", ct))
                    If t.getConstraintDate() IsNot Nothing Then a.Add(New XElement(ns + "PrimaryConstraintDate", FormatDate(t.getConstraintDate(), DateFormat)))
                End If
                proj.Add(a)
            Next
            Dim relId As Integer = 0
            For Each t As Task In all.Where(Function(x) x.Children.size() = 0)
                For Each r As Relation In Relations(t)
                    If r.getTargetTask().Children.size() > 0 Then Continue For ' P6 links activities only
                    relId += 1
                    proj.Add(New XElement(ns + "Relationship",
                        New XElement(ns + "ObjectId", relId),
                        New XElement(ns + "PredecessorActivityObjectId", r.getTargetTask().getUniqueID().intValue()),
                        New XElement(ns + "SuccessorActivityObjectId", t.getUniqueID().intValue()),
                        New XElement(ns + "Type", RelationNames(Array.IndexOf(RelationTypes, r.getType()))),
                        New XElement(ns + "Lag", Fmt(r.getLag().ToMinutes(mpd) / 60))))
                Next
            Next
            ' Only calendars, WBS, activities and relationships are written, with no Resource or
            ' ResourceAssignment elements, unlike MPXJ's PMXML writer, which also exports the
            ' project's resources and assignments.
            root.Add(proj)
            Dim settings As New System.Xml.XmlWriterSettings With {.Indent = True, .Encoding = New System.Text.UTF8Encoding(False)}
            Using w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(fileName, settings)
                Call New XDocument(New XDeclaration("1.0", "UTF-8", Nothing), root).Save(w)
            End Using
        End Sub
    End Class

    ''' <summary>Reads the first project of a P6 XML file.</summary>
    Public Class PrimaveraPMFileReader
        Public Function read(fileName As String) As ProjectFile
            Dim doc As XDocument = LoadXml(fileName)
            Dim proj As XElement = Kid(doc.Root, "Project")
            If doc.Root.Name.LocalName <> "APIBusinessObjects" OrElse proj Is Nothing Then Throw New MPXJException("Not a Primavera PMXML file with a project: " & fileName)
            Const df As String = PmxmlFormat.DateFormat
            Dim pf As New ProjectFile()
            Dim cal As XElement = Kids(doc.Root, "Calendar").FirstOrDefault(Function(c) Val(c, "ObjectId") = Val(proj, "ActivityDefaultCalendarObjectId"))
            ' The default calendar's HoursPerDay is used only to set minutes per day; no
            ' ProjectCalendar is built from the Calendar elements, whereas MPXJ's PMXML reader
            ' creates the project's calendars from them.
            If cal IsNot Nothing AndAlso Val(cal, "HoursPerDay") IsNot Nothing Then pf.getProjectProperties().setMinutesPerDay(java.lang.Integer.valueOf(CInt(Num(Val(cal, "HoursPerDay")) * 60)))
            Dim wbs As Generic.List(Of XElement) = Kids(proj, "WBS").ToList()
            Dim wbsIds As New Generic.HashSet(Of String)(wbs.Select(Function(w) Val(w, "ObjectId")))
            Dim acts As Generic.List(Of XElement) = Kids(proj, "Activity").ToList()
            Dim byId As New Generic.Dictionary(Of String, Task)
            Dim addActs As Action(Of String, Task) =
                Sub(wbsId As String, parent As Task)
                    For Each a In acts.Where(Function(x) Val(x, "WBSObjectId") = wbsId OrElse (wbsId Is Nothing AndAlso (Val(x, "WBSObjectId") Is Nothing OrElse Not wbsIds.Contains(Val(x, "WBSObjectId")))))
                        Dim t As Task = If(parent Is Nothing, pf.addTask(), parent.addTask())
                        byId(Val(a, "ObjectId")) = t
                        t.setName(Val(a, "Name"))
                        t.setWBS(Val(a, "Id"))
                        t.setStart(ParseDate(If(Val(a, "StartDate"), Val(a, "PlannedStartDate")), df))
                        t.setFinish(ParseDate(If(Val(a, "FinishDate"), Val(a, "PlannedFinishDate")), df))
                        If Val(a, "PhysicalPercentComplete") IsNot Nothing Then t.setPercentageComplete(java.lang.Double.valueOf(Num(Val(a, "PhysicalPercentComplete"))))
                        Dim type As String = Val(a, "Type")
                        t.setMilestone(type = "Finish Milestone" OrElse type = "Start Milestone")
                        t.setConstraintType(ConstraintOf(Val(a, "PrimaryConstraintType")))
                        t.setConstraintDate(ParseDate(Val(a, "PrimaryConstraintDate"), df))
                    Next
                End Sub
            Dim addWbs As Action(Of String, Task) = Nothing
            addWbs =
                Sub(parentId As String, parent As Task)
                    For Each w In wbs.Where(Function(x) Val(x, "ParentObjectId") = parentId OrElse (parentId Is Nothing AndAlso (Val(x, "ParentObjectId") Is Nothing OrElse Not wbsIds.Contains(Val(x, "ParentObjectId"))))).OrderBy(Function(x) NumOr(Val(x, "SequenceNumber"), 0))
                        Dim t As Task = If(parent Is Nothing, pf.addTask(), parent.addTask())
                        t.setName(Val(w, "Name"))
                        t.setWBS(Val(w, "Code"))
                        addWbs(Val(w, "ObjectId"), t)
                        addActs(Val(w, "ObjectId"), t)
                    Next
                End Sub
            addWbs(Nothing, Nothing)
            addActs(Nothing, Nothing)
            For Each r As XElement In Kids(proj, "Relationship")
                Dim succ As Task = Nothing, pred As Task = Nothing
                If Not byId.TryGetValue(If(Val(r, "SuccessorActivityObjectId"), ""), succ) OrElse Not byId.TryGetValue(If(Val(r, "PredecessorActivityObjectId"), ""), pred) Then Continue For
                Dim i As Integer = Array.IndexOf(RelationNames, Val(r, "Type"))
                succ.addPredecessor(pred, If(i < 0, RelationType.FINISH_START, RelationTypes(i)), Duration.getInstance(NumOr(Val(r, "Lag"), 0), TimeUnit.HOURS))
            Next
            RollUp(pf)
            Return pf
        End Function
    End Class

End Namespace
