' Stand-in for MPXJ's project model (net.sf.mpxj.*, old API through IKVM): in-memory ProjectFile, Task, Relation, Duration, the Java enums (TimeUnit, RelationType, ConstraintType, Day), calendars and ProjectProperties holding what the add-in and the file readers put in them; the setters whose values nothing reads (ProjectConfig's, setDateRange, setWBSLevel) keep nothing.

Namespace net.sf.mpxj

    ''' <summary>Java enum TimeUnit; ToString gives the short unit text that the add-in matches ("m", "h", "d").</summary>
    Public NotInheritable Class TimeUnit
        ''' <summary>
        ''' Only six units exist in this stub, so Parse finds none of the elapsed units or percent
        ''' that MPXJ's TimeUnit also has, and a duration in such a unit cannot be made here.
        ''' </summary>
        Public Shared ReadOnly MINUTES As New TimeUnit("m", 1)
        Public Shared ReadOnly HOURS As New TimeUnit("h", 60)
        Public Shared ReadOnly DAYS As New TimeUnit("d", -1)
        Public Shared ReadOnly WEEKS As New TimeUnit("w", -2)
        Public Shared ReadOnly MONTHS As New TimeUnit("mo", -3)
        Public Shared ReadOnly YEARS As New TimeUnit("y", -4)
        Private ReadOnly _text As String
        Friend ReadOnly Kind As Integer
        Private Sub New(text As String, kind As Integer)
            _text = text
            Me.Kind = kind
        End Sub
        Public Overrides Function ToString() As String
            Return _text
        End Function
        ''' <summary>Minutes in one unit, with the project's minutes per day (weeks of 5 days, months of 20 days, years of 52 weeks).</summary>
        Friend Function InMinutes(minutesPerDay As Double) As Double
            Select Case Kind
                Case 1 : Return 1
                Case 60 : Return 60
                Case -1 : Return minutesPerDay
                ' Weeks are always 5 days and months 20 days in this stub, so a value set through
                ' setDaysPerMonth never reaches the conversion, unlike MPXJ, whose unit conversion
                ' takes the project's minutes per week and days per month.
                Case -2 : Return minutesPerDay * 5
                Case -3 : Return minutesPerDay * 20
                Case Else : Return minutesPerDay * 5 * 52
            End Select
        End Function
        Friend Shared Function Parse(text As String) As TimeUnit
            For Each u As TimeUnit In New TimeUnit() {MINUTES, HOURS, DAYS, WEEKS, MONTHS, YEARS}
                If u._text = text Then Return u
            Next
            Return Nothing
        End Function
    End Class

    Public NotInheritable Class Duration
        Private ReadOnly _duration As Double
        Private ReadOnly _units As TimeUnit
        Private Sub New(duration As Double, units As TimeUnit)
            _duration = duration
            _units = units
        End Sub
        Public Shared Function getInstance(duration As Double, units As TimeUnit) As Duration
            Return New Duration(duration, units)
        End Function
        Public Function getDuration() As Double
            Return _duration
        End Function
        Public Function getUnits() As TimeUnit
            Return _units
        End Function
        ''' <summary>Value then unit, e.g. "8.0h"; the add-in takes the last character as the unit.</summary>
        Public Overrides Function ToString() As String
            Dim s As String = _duration.ToString("0.0###", Globalization.CultureInfo.InvariantCulture)
            Return s & If(_units Is Nothing, "", _units.ToString())
        End Function
        Friend Function ToMinutes(minutesPerDay As Double) As Double
            Return _duration * If(_units Is Nothing, 1, _units.InMinutes(minutesPerDay))
        End Function
        Friend Function ConvertTo(units As TimeUnit, minutesPerDay As Double) As Duration
            Return New Duration(ToMinutes(minutesPerDay) / units.InMinutes(minutesPerDay), units)
        End Function
    End Class

    Public NotInheritable Class RelationType
        Public Shared ReadOnly FINISH_FINISH As New RelationType("FF")
        Public Shared ReadOnly FINISH_START As New RelationType("FS")
        Public Shared ReadOnly START_FINISH As New RelationType("SF")
        Public Shared ReadOnly START_START As New RelationType("SS")
        Private ReadOnly _text As String
        Private Sub New(text As String)
            _text = text
        End Sub
        Public Overrides Function ToString() As String
            Return _text
        End Function
        Friend Shared Function Parse(text As String) As RelationType
            For Each t As RelationType In New RelationType() {FINISH_FINISH, FINISH_START, START_FINISH, START_START}
                If String.Equals(t._text, text, StringComparison.OrdinalIgnoreCase) Then Return t
            Next
            Return Nothing
        End Function
    End Class

    Public NotInheritable Class ConstraintType
        Public Shared ReadOnly AS_SOON_AS_POSSIBLE As New ConstraintType(0, "As Soon As Possible")
        Public Shared ReadOnly AS_LATE_AS_POSSIBLE As New ConstraintType(1, "As Late As Possible")
        Public Shared ReadOnly MUST_START_ON As New ConstraintType(2, "Must Start On")
        Public Shared ReadOnly MUST_FINISH_ON As New ConstraintType(3, "Must Finish On")
        Public Shared ReadOnly START_NO_EARLIER_THAN As New ConstraintType(4, "Start No Earlier Than")
        Public Shared ReadOnly START_NO_LATER_THAN As New ConstraintType(5, "Start No Later Than")
        Public Shared ReadOnly FINISH_NO_EARLIER_THAN As New ConstraintType(6, "Finish No Earlier Than")
        Public Shared ReadOnly FINISH_NO_LATER_THAN As New ConstraintType(7, "Finish No Later Than")
        ''' <summary>The number MS Project files use (MSPDI ConstraintType).</summary>
        Friend ReadOnly Value As Integer
        Private ReadOnly _text As String
        Private Sub New(value As Integer, text As String)
            Me.Value = value
            _text = text
        End Sub
        Public Overrides Function ToString() As String
            Return _text
        End Function
        Friend Shared ReadOnly All As ConstraintType() = {AS_SOON_AS_POSSIBLE, AS_LATE_AS_POSSIBLE, MUST_START_ON, MUST_FINISH_ON, START_NO_EARLIER_THAN, START_NO_LATER_THAN, FINISH_NO_EARLIER_THAN, FINISH_NO_LATER_THAN}
        Friend Shared Function FromValue(v As Integer) As ConstraintType
            For Each c As ConstraintType In All
                If c.Value = v Then Return c
            Next
            Return Nothing
        End Function
        Friend Shared Function FromText(text As String) As ConstraintType
            For Each c As ConstraintType In All
                If String.Equals(c._text, text, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function
    End Class

    Public NotInheritable Class Day
        Public Shared ReadOnly SUNDAY As New Day(1, "Sunday")
        Public Shared ReadOnly MONDAY As New Day(2, "Monday")
        Public Shared ReadOnly TUESDAY As New Day(3, "Tuesday")
        Public Shared ReadOnly WEDNESDAY As New Day(4, "Wednesday")
        Public Shared ReadOnly THURSDAY As New Day(5, "Thursday")
        Public Shared ReadOnly FRIDAY As New Day(6, "Friday")
        Public Shared ReadOnly SATURDAY As New Day(7, "Saturday")
        ''' <summary>1 = Sunday ... 7 = Saturday, as MSPDI's DayType and MPX's day numbers.</summary>
        Friend ReadOnly Value As Integer
        Private ReadOnly _name As String
        Private Sub New(value As Integer, name As String)
            Me.Value = value
            _name = name
        End Sub
        Public Shared Function values() As Day()
            Return New Day() {SUNDAY, MONDAY, TUESDAY, WEDNESDAY, THURSDAY, FRIDAY, SATURDAY}
        End Function
        Friend ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
    End Class

    Public NotInheritable Class DateRange
        Private ReadOnly _start As java.util.Date
        Private ReadOnly _end As java.util.Date
        Public Sub New(startDate As java.util.Date, endDate As java.util.Date)
            _start = startDate
            _end = endDate
        End Sub
        Public Function getStart() As java.util.Date
            Return _start
        End Function
        Public Function getEnd() As java.util.Date
            Return _end
        End Function
    End Class

    Public Class ProjectCalendarHours
        Friend ReadOnly Ranges As New Generic.List(Of DateRange)
        Public Sub addRange(range As DateRange)
            Ranges.Add(range)
        End Sub
    End Class

    ''' <summary>Name, working days and hours of a week (the old API's base of ProjectCalendar).</summary>
    Public Class ProjectCalendarWeek
        Private _name As String
        Friend ReadOnly WorkingDays As New Generic.Dictionary(Of Day, Boolean)
        Friend ReadOnly Hours As New Generic.Dictionary(Of Day, ProjectCalendarHours)
        Public Function getName() As String
            Return _name
        End Function
        Public Sub setName(name As String)
            _name = name
        End Sub
        Public Sub setWorkingDay(day As Day, working As Boolean)
            WorkingDays(day) = working
        End Sub
        Public Function isWorkingDay(day As Day) As Boolean
            Dim w As Boolean
            Return WorkingDays.TryGetValue(day, w) AndAlso w
        End Function
        ''' <summary>
        ''' Empty body: the stub keeps no range, unlike MPXJ, where a calendar week records the span
        ''' of dates it applies to.
        ''' </summary>
        Public Sub setDateRange(range As DateRange)
        End Sub
        Public Function addCalendarHours(day As Day) As ProjectCalendarHours
            Dim h As New ProjectCalendarHours()
            Hours(day) = h
            Return h
        End Function
        Public Function getCalendarHours(day As Day) As ProjectCalendarHours
            Dim h As ProjectCalendarHours = Nothing
            Hours.TryGetValue(day, h)
            Return h
        End Function
    End Class

    Public Class ProjectCalendar
        Inherits ProjectCalendarWeek
        Friend UniqueID As Integer
        ''' <summary>
        ''' The file argument is ignored, unlike MPXJ, where a calendar keeps the project file it
        ''' was created for.
        ''' </summary>
        Public Sub New(file As ProjectFile)
        End Sub
    End Class

    Public Class ProjectCalendarContainer
        Private ReadOnly _items As New Generic.List(Of ProjectCalendar)
        Public Function add(calendar As ProjectCalendar) As Boolean
            If calendar.UniqueID = 0 Then calendar.UniqueID = _items.Count + 1
            _items.Add(calendar)
            Return True
        End Function
        Public Function [get](index As Integer) As Object
            Return _items(index)
        End Function
        Public Function size() As Integer
            Return _items.Count
        End Function
        Friend ReadOnly Property Items As Generic.List(Of ProjectCalendar)
            Get
                Return _items
            End Get
        End Property
    End Class

    Public Class ProjectConfig
        ''' <summary>
        ''' Empty bodies: the stub keeps neither setting, unlike MPXJ, where these turn automatic
        ''' WBS and ID numbering on or off; here ProjectFile.Register always hands out IDs whatever
        ''' is passed.
        ''' </summary>
        Public Sub setAutoWBS(value As Boolean)
        End Sub
        Public Sub setAutoTaskID(value As Boolean)
        End Sub
    End Class

    Public Class ProjectProperties
        Private _name As String
        Private _start As java.util.Date
        Private _finish As java.util.Date
        Private _daysPerMonth As java.lang.Number = java.lang.Integer.valueOf(20)
        Private _minutesPerDay As java.lang.Number = java.lang.Integer.valueOf(480)
        Private _weekStartDay As Day = Day.MONDAY
        Private _defaultWorkUnits As TimeUnit = TimeUnit.HOURS
        Public Function getName() As String
            Return _name
        End Function
        Public Sub setName(value As String)
            _name = value
        End Sub
        Public Function getStartDate() As java.util.Date
            Return _start
        End Function
        Public Sub setStartDate(value As java.util.Date)
            _start = value
        End Sub
        Public Function getFinishDate() As java.util.Date
            Return _finish
        End Function
        Public Sub setFinishDate(value As java.util.Date)
            _finish = value
        End Sub
        Public Function getDaysPerMonth() As java.lang.Number
            Return _daysPerMonth
        End Function
        Public Sub setDaysPerMonth(value As java.lang.Number)
            _daysPerMonth = value
        End Sub
        Public Function getMinutesPerDay() As java.lang.Number
            Return _minutesPerDay
        End Function
        Public Sub setMinutesPerDay(value As java.lang.Number)
            _minutesPerDay = value
        End Sub
        Public Function getWeekStartDay() As Day
            Return _weekStartDay
        End Function
        Public Sub setWeekStartDay(value As Day)
            _weekStartDay = value
        End Sub
        Public Function getDefaultWorkUnits() As TimeUnit
            Return _defaultWorkUnits
        End Function
        Public Sub setDefaultWorkUnits(value As TimeUnit)
            _defaultWorkUnits = value
        End Sub
        Friend ReadOnly Property MinutesPerDayValue As Double
            Get
                Return If(_minutesPerDay Is Nothing, 480, _minutesPerDay.doubleValue())
            End Get
        End Property
    End Class

    ''' <summary>A link held on the successor: getTargetTask is the predecessor (the old API's meaning, which the add-in relies on).</summary>
    Public Class Relation
        Private ReadOnly _target As Task
        Private ReadOnly _type As RelationType
        Private ReadOnly _lag As Duration
        Friend Sub New(target As Task, type As RelationType, lag As Duration)
            _target = target
            _type = If(type, RelationType.FINISH_START)
            _lag = If(lag, Duration.getInstance(0, TimeUnit.DAYS))
        End Sub
        Public Function getTargetTask() As Task
            Return _target
        End Function
        Public Function [getType]() As RelationType
            Return _type
        End Function
        Public Function getLag() As Duration
            Return _lag
        End Function
    End Class

    Public Class Task
        Private ReadOnly _file As ProjectFile
        Private ReadOnly _parent As Task
        Friend ReadOnly Children As New java.util.JList()
        Friend ReadOnly Predecessors As New java.util.JList()
        Private ReadOnly _text As New Generic.Dictionary(Of Integer, String)
        Private _uniqueID As java.lang.Integer
        Private _id As java.lang.Integer
        Private _outlineLevel As java.lang.Integer
        Private _name, _wbs As String
        Private _start, _finish, _earlyStart, _earlyFinish, _lateStart, _lateFinish, _constraintDate As java.util.Date
        Private _duration, _actualDuration, _durationVariance, _baselineDuration, _totalSlack As Duration
        Private _percent As java.lang.Number
        Private _milestone As Boolean
        Private _constraintType As ConstraintType
        Private _calendar As ProjectCalendar

        Friend Sub New(file As ProjectFile, parent As Task)
            _file = file
            _parent = parent
            _outlineLevel = java.lang.Integer.valueOf(If(parent Is Nothing, 1, parent._outlineLevel.intValue() + 1))
        End Sub

        ''' <summary>Adds a child task: it goes into the project's task list and gets the next IDs.</summary>
        Public Function addTask() As Task
            Dim t As New Task(_file, Me)
            Children.add(t)
            _file.Register(t)
            Return t
        End Function
        Public Function getParentTask() As Task
            Return _parent
        End Function
        Public Function getChildTasks() As java.util.List
            Return Children
        End Function
        Public Function getParentFile() As ProjectFile
            Return _file
        End Function

        Public Function addPredecessor(targetTask As Task, type As RelationType, lag As Duration) As Relation
            Dim r As New Relation(targetTask, type, lag)
            Predecessors.add(r)
            Return r
        End Function
        Public Function getPredecessors() As java.util.List
            Return Predecessors
        End Function

        Public Function getUniqueID() As java.lang.Integer
            Return _uniqueID
        End Function
        Public Sub setUniqueID(value As java.lang.Integer)
            _uniqueID = value
        End Sub
        Public Function getID() As java.lang.Integer
            Return _id
        End Function
        Public Sub setID(value As java.lang.Integer)
            _id = value
        End Sub
        Public Function getOutlineLevel() As java.lang.Integer
            Return _outlineLevel
        End Function
        Public Function getName() As String
            Return _name
        End Function
        Public Sub setName(value As String)
            _name = value
        End Sub
        Public Function getWBS() As String
            Return _wbs
        End Function
        Public Sub setWBS(value As String)
            _wbs = value
        End Sub
        ''' <summary>
        ''' Empty body: the stub stores nothing for the WBS level, unlike MPXJ, where the value is
        ''' kept on the task.
        ''' </summary>
        Public Sub setWBSLevel(value As String)
        End Sub
        Public Function getText(index As Integer) As String
            Dim s As String = Nothing
            _text.TryGetValue(index, s)
            Return s
        End Function
        Public Sub setText(index As Integer, value As String)
            _text(index) = value
        End Sub

        Public Function getStart() As java.util.Date
            Return _start
        End Function
        Public Sub setStart(value As java.util.Date)
            _start = value
        End Sub
        Public Function getFinish() As java.util.Date
            Return _finish
        End Function
        Public Sub setFinish(value As java.util.Date)
            _finish = value
        End Sub
        Public Function getEarlyStart() As java.util.Date
            Return _earlyStart
        End Function
        Public Sub setEarlyStart(value As java.util.Date)
            _earlyStart = value
        End Sub
        Public Function getEarlyFinish() As java.util.Date
            Return _earlyFinish
        End Function
        Public Sub setEarlyFinish(value As java.util.Date)
            _earlyFinish = value
        End Sub
        Public Function getLateStart() As java.util.Date
            Return _lateStart
        End Function
        Public Sub setLateStart(value As java.util.Date)
            _lateStart = value
        End Sub
        Public Function getLateFinish() As java.util.Date
            Return _lateFinish
        End Function
        Public Sub setLateFinish(value As java.util.Date)
            _lateFinish = value
        End Sub
        Public Function getConstraintDate() As java.util.Date
            Return _constraintDate
        End Function
        Public Sub setConstraintDate(value As java.util.Date)
            _constraintDate = value
        End Sub
        Public Function getConstraintType() As ConstraintType
            Return _constraintType
        End Function
        Public Sub setConstraintType(value As ConstraintType)
            _constraintType = value
        End Sub

        Public Function getDuration() As Duration
            Return _duration
        End Function
        Public Sub setDuration(value As Duration)
            _duration = value
        End Sub
        Public Function getActualDuration() As Duration
            Return _actualDuration
        End Function
        Public Sub setActualDuration(value As Duration)
            _actualDuration = value
        End Sub
        Public Function getDurationVariance() As Duration
            Return _durationVariance
        End Function
        Public Sub setDurationVariance(value As Duration)
            _durationVariance = value
        End Sub
        Public Function getBaselineDuration() As Duration
            Return _baselineDuration
        End Function
        Public Sub setBaselineDuration(value As Duration)
            _baselineDuration = value
        End Sub
        Public Function getTotalSlack() As Duration
            Return _totalSlack
        End Function
        Public Sub setTotalSlack(value As Duration)
            _totalSlack = value
        End Sub
        Public Function getPercentageComplete() As java.lang.Number
            Return _percent
        End Function
        Public Sub setPercentageComplete(value As java.lang.Number)
            _percent = value
        End Sub
        Public Function getMilestone() As Boolean
            Return _milestone
        End Function
        Public Sub setMilestone(value As Boolean)
            _milestone = value
        End Sub
        Public Function getCalendar() As ProjectCalendar
            Return _calendar
        End Function
        Public Sub setCalendar(value As ProjectCalendar)
            _calendar = value
        End Sub
    End Class

    Public Class ProjectFile
        Private ReadOnly _allTasks As New java.util.JList()
        Friend ReadOnly TopTasks As New java.util.JList()
        Private ReadOnly _calendars As New ProjectCalendarContainer()
        Private ReadOnly _properties As New ProjectProperties()
        Private ReadOnly _config As New ProjectConfig()
        Private _nextUniqueID As Integer = 1
        Private _nextID As Integer = 1

        ''' <summary>Adds a top-level task (outline level 1) with the next unique ID and ID.</summary>
        Public Function addTask() As Task
            Dim t As New Task(Me, Nothing)
            TopTasks.add(t)
            Register(t)
            Return t
        End Function
        Friend Sub Register(t As Task)
            t.setUniqueID(java.lang.Integer.valueOf(_nextUniqueID))
            t.setID(java.lang.Integer.valueOf(_nextID))
            _nextUniqueID += 1
            _nextID += 1
            _allTasks.add(t)
        End Sub
        ''' <summary>Every task, nested ones included, in the order they were added.</summary>
        Public Function getAllTasks() As java.util.List
            Return _allTasks
        End Function
        Public Function getTaskByUniqueID(id As java.lang.Integer) As Task
            If id Is Nothing Then Return Nothing
            For Each t As Task In _allTasks.Items
                If t.getUniqueID() IsNot Nothing AndAlso t.getUniqueID().intValue() = id.intValue() Then Return t
            Next
            Return Nothing
        End Function
        Public Function getCalendars() As ProjectCalendarContainer
            Return _calendars
        End Function
        Public Function getCalendarByName(name As String) As ProjectCalendar
            For Each c As ProjectCalendar In _calendars.Items
                If String.Equals(c.getName(), name, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function
        Public Function getProjectProperties() As ProjectProperties
            Return _properties
        End Function
        Public Function getProjectConfig() As ProjectConfig
            Return _config
        End Function
        Friend ReadOnly Property Tasks As Generic.List(Of Object)
            Get
                Return _allTasks.Items
            End Get
        End Property
    End Class

End Namespace
