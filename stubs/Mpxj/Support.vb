' Stand-in for MPXJ's internal helpers: shared code of the file readers and writers here (building the task tree from outline levels, rolling summary dates up, dates and numbers in invariant text). Friend only.

Imports System.Globalization
Imports System.Xml.Linq

Namespace net.sf.mpxj

    ''' <summary>Adds tasks by outline level: level 1 to the project, level n under the last task of level n-1.</summary>
    Friend Class TaskTreeBuilder
        Private ReadOnly _file As ProjectFile
        Private ReadOnly _stack As New Generic.List(Of Task)
        Friend Sub New(file As ProjectFile)
            _file = file
        End Sub
        Friend Function Add(level As Integer) As Task
            If level < 1 Then level = 1
            If level > _stack.Count + 1 Then level = _stack.Count + 1
            Dim t As Task = If(level = 1, _file.addTask(), _stack(level - 2).addTask())
            While _stack.Count >= level
                _stack.RemoveAt(_stack.Count - 1)
            End While
            _stack.Add(t)
            Return t
        End Function
    End Class

    Friend Module Support
        Friend ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        Friend Function Tasks(file As ProjectFile) As Generic.List(Of Task)
            Dim l As New Generic.List(Of Task)
            For Each o As Object In file.Tasks
                l.Add(DirectCast(o, Task))
            Next
            Return l
        End Function

        Friend Function ChildList(t As Task) As Generic.List(Of Task)
            Dim l As New Generic.List(Of Task)
            For Each o As Object In t.Children.Items
                l.Add(DirectCast(o, Task))
            Next
            Return l
        End Function

        Friend Function TopList(file As ProjectFile) As Generic.List(Of Task)
            Dim l As New Generic.List(Of Task)
            For Each o As Object In file.TopTasks.Items
                l.Add(DirectCast(o, Task))
            Next
            Return l
        End Function

        ''' <summary>Summary tasks with no dates of their own take the earliest start and latest finish of their children.</summary>
        Friend Sub RollUp(file As ProjectFile)
            For Each t As Task In TopList(file)
                RollUp(t)
            Next
        End Sub
        Private Sub RollUp(t As Task)
            Dim kids As Generic.List(Of Task) = ChildList(t)
            If kids.Count = 0 Then Return
            Dim s As java.util.Date = Nothing, f As java.util.Date = Nothing
            For Each k As Task In kids
                RollUp(k)
                If k.getStart() IsNot Nothing AndAlso (s Is Nothing OrElse k.getStart().getTime() < s.getTime()) Then s = k.getStart()
                If k.getFinish() IsNot Nothing AndAlso (f Is Nothing OrElse k.getFinish().getTime() > f.getTime()) Then f = k.getFinish()
            Next
            If t.getStart() Is Nothing Then t.setStart(s)
            If t.getFinish() Is Nothing Then t.setFinish(f)
        End Sub

        ''' <summary>A task's start, or for a summary without one the earliest start below it.</summary>
        Friend Function SpanStart(t As Task) As java.util.Date
            If t.getStart() IsNot Nothing Then Return t.getStart()
            Return ChildList(t).Select(Function(k) SpanStart(k)).Where(Function(d) d IsNot Nothing).OrderBy(Function(d) d.getTime()).FirstOrDefault()
        End Function
        ''' <summary>A task's finish, or for a summary without one the latest finish below it.</summary>
        Friend Function SpanFinish(t As Task) As java.util.Date
            If t.getFinish() IsNot Nothing Then Return t.getFinish()
            Return ChildList(t).Select(Function(k) SpanFinish(k)).Where(Function(d) d IsNot Nothing).OrderByDescending(Function(d) d.getTime()).FirstOrDefault()
        End Function

        Friend Function MinutesPerDay(file As ProjectFile) As Double
            Return file.getProjectProperties().MinutesPerDayValue
        End Function

        ''' <summary>Outline number such as 1.2.3, from the position among siblings.</summary>
        Friend Function OutlineNumber(t As Task) As String
            Dim p As Task = t.getParentTask()
            Dim siblings As java.util.JList = If(p Is Nothing, t.getParentFile().TopTasks, p.Children)
            Dim n As String = (siblings.Items.IndexOf(t) + 1).ToString(Inv)
            Return If(p Is Nothing, n, OutlineNumber(p) & "." & n)
        End Function

        Friend Function FormatDate(d As java.util.Date, format As String) As String
            If d Is Nothing Then Return Nothing
            Return d.ToLocal().ToString(format, Inv)
        End Function

        Friend Function ParseDate(text As String, ParamArray formats As String()) As java.util.Date
            If String.IsNullOrWhiteSpace(text) Then Return Nothing
            Dim dt As DateTime
            If DateTime.TryParseExact(text.Trim(), formats, Inv, DateTimeStyles.AllowWhiteSpaces, dt) Then
                Return java.util.Date.FromLocal(dt)
            End If
            Throw New MPXJException("Unreadable date: " & text)
        End Function

        Friend Function Num(text As String) As Double
            Return Double.Parse(text.Trim(), NumberStyles.Float, Inv)
        End Function

        Friend Function NumOr(text As String, fallback As Double) As Double
            Dim v As Double
            If text IsNot Nothing AndAlso Double.TryParse(text.Trim(), NumberStyles.Float, Inv, v) Then Return v
            Return fallback
        End Function

        Friend Function Fmt(v As Double) As String
            Return v.ToString("0.####", Inv)
        End Function

        ''' <summary>File text: UTF-8 when the bytes are valid UTF-8, else Latin-1.</summary>
        Friend Function ReadText(fileName As String) As String
            Dim bytes As Byte() = System.IO.File.ReadAllBytes(fileName)
            Try
                Return New System.Text.UTF8Encoding(False, True).GetString(bytes).TrimStart(ChrW(&HFEFF))
            Catch ex As System.Text.DecoderFallbackException
                Return System.Text.Encoding.GetEncoding(28591).GetString(bytes)
            End Try
        End Function

        Friend Function LoadXml(fileName As String) As XDocument
            Try
                Return XDocument.Load(fileName)
            Catch ex As System.Xml.XmlException
                Throw New MPXJException("Not a readable XML file: " & fileName & ": " & ex.Message, ex)
            End Try
        End Function

        ''' <summary>Child elements by local name, whatever the namespace.</summary>
        Friend Function Kids(e As XElement, name As String) As Generic.IEnumerable(Of XElement)
            Return e.Elements().Where(Function(x) x.Name.LocalName = name)
        End Function
        Friend Function Kid(e As XElement, name As String) As XElement
            Return Kids(e, name).FirstOrDefault()
        End Function
        ''' <summary>The value of a child element, or of an attribute of that name; Nothing when absent or empty.</summary>
        Friend Function Val(e As XElement, name As String) As String
            Dim k As XElement = Kid(e, name)
            Dim s As String = Nothing
            If k IsNot Nothing Then
                s = k.Value
            Else
                Dim a As XAttribute = e.Attributes().FirstOrDefault(Function(x) x.Name.LocalName = name)
                If a IsNot Nothing Then s = a.Value
            End If
            If String.IsNullOrEmpty(s) Then Return Nothing
            Return s
        End Function

        Friend Function Pct(t As Task) As Double
            Return If(t.getPercentageComplete() Is Nothing, 0, t.getPercentageComplete().doubleValue())
        End Function

        ''' <summary>Duration in hours (Nothing when unset).</summary>
        Friend Function Hours(d As Duration, file As ProjectFile) As Double?
            If d Is Nothing Then Return Nothing
            Return d.ToMinutes(MinutesPerDay(file)) / 60
        End Function

        ''' <summary>A task's duration in hours: its own, else finish minus start.</summary>
        Friend Function TaskHours(t As Task) As Double
            Dim h As Double? = Hours(t.getDuration(), t.getParentFile())
            If h.HasValue Then Return h.Value
            If t.getStart() IsNot Nothing AndAlso t.getFinish() IsNot Nothing Then
                Return (t.getFinish().getTime() - t.getStart().getTime()) / 3600000.0
            End If
            Return 0
        End Function

        Friend Function Relations(t As Task) As Generic.List(Of Relation)
            Dim l As New Generic.List(Of Relation)
            For Each o As Object In t.Predecessors.Items
                l.Add(DirectCast(o, Relation))
            Next
            Return l
        End Function
    End Module

End Namespace
