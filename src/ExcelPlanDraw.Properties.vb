Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel

Partial Public Class ExcelPlanDraw
#Region "ExcelDraw"

    ''' <summary>
    ''' Plain storage for the AOACode object; setting it triggers no other work and checks nothing,
    ''' so Nothing is accepted.
    ''' </summary>
    Public Property AOAPlan() As AOACode
        Get
            Return _aoaCode
        End Get
        Set(ByVal Value As AOACode)
            _aoaCode = Value
        End Set
    End Property
    ''' <summary>
    ''' DrawWorkBook and the read-only ExcelWorkBook share the _workbook field, so a workbook
    ''' assigned here is also what ExcelWorkBook returns.
    ''' </summary>
    Public Property DrawWorkBook() As Microsoft.Office.Interop.Excel.Workbook
        Get
            Return _workbook
        End Get
        Set(ByVal Value As Microsoft.Office.Interop.Excel.Workbook)
            _workbook = Value
        End Set
    End Property

    Public Property StartTime() As DateTime
        Get
            Return _startTime
        End Get
        Set(ByVal Value As DateTime)
            _startTime = Value
        End Set
    End Property

    Public Property EndTime() As DateTime
        Get
            Return _endTime
        End Get
        Set(ByVal Value As DateTime)
            _endTime = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores only the flag in _aoaOut; nothing else in this class changes when it is set.
    ''' </summary>
    Public Property AOAOut() As Boolean
        Get
            Return _aoaOut
        End Get
        Set(ByVal Value As Boolean)
            _aoaOut = Value
        End Set
    End Property

    ''' <summary>
    ''' TimeUnit and SheetTime are both TimeResolution values but use separate fields. Only TimeUnit
    ''' is also pushed into the date scaler; SheetTime stays in _scaleResolution.
    ''' </summary>
    Public Property TimeUnit() As TimeResolution
        Get
            Return _timeResolution
        End Get
        Set(ByVal Value As TimeResolution)
            _timeResolution = Value
            ' The date scaler is kept in step with the time unit. DateScaler must be assigned
            ' before this setter runs, or it throws NullReferenceException.
            _dateScaler.BackGroundScale = _timeResolution
        End Set
    End Property

    ''' <summary>
    ''' The getter reads DayColumnWidth, not the scaler, so both stay equal only while every width
    ''' change goes through this setter. Any value, including zero or negative, is stored and passed
    ''' on unchecked.
    ''' </summary>
    Public Property ColWidth() As Integer
        Get
            Return DayColumnWidth
        End Get
        Set(ByVal Value As Integer)
            DayColumnWidth = Value
            ' DateScaler must also be assigned before ColWidth is set.
            _dateScaler.WidthPerMainUnit = DayColumnWidth
        End Set
    End Property

    ''' <summary>
    ''' AOAColWidth is a name for the DefaultColumnWidth field. It has no range check and does not
    ''' touch the date scaler, unlike ColWidth.
    ''' </summary>
    Public Property AOAColWidth() As Integer
        Get
            Return DefaultColumnWidth
        End Get
        Set(ByVal Value As Integer)
            DefaultColumnWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' AOAClassWidth reads and writes LayerColumnWidth directly, with no validation.
    ''' </summary>
    Public Property AOAClassWidth() As Integer
        Get
            Return LayerColumnWidth
        End Get
        Set(ByVal Value As Integer)
            LayerColumnWidth = Value
        End Set
    End Property

    Public Property SheetTime() As TimeResolution
        Get
            Return _scaleResolution
        End Get
        Set(ByVal Value As TimeResolution)
            _scaleResolution = Value
        End Set
    End Property

    Public Property DrawGanttSplitLine() As Boolean
        Get
            Return _drawGanttSplitLine
        End Get
        Set(ByVal Value As Boolean)
            _drawGanttSplitLine = Value
        End Set
    End Property

    ''' <summary>
    ''' GanttDrawingBili stores its Single in RowScale unchanged. Zero or negative values are not
    ''' rejected here.
    ''' </summary>
    Public Property GanttDrawingBili() As Single
        Get
            Return RowScale
        End Get
        Set(ByVal Value As Single)
            RowScale = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a new scaler only swaps the reference. Values set earlier through TimeUnit or
    ''' ColWidth are not copied onto it, so the order is: DateScaler first, then TimeUnit and
    ''' ColWidth.
    ''' </summary>
    Public Property DateScaler() As DateScaler
        Get
            Return _dateScaler
        End Get
        Set(ByVal Value As DateScaler)
            _dateScaler = Value
        End Set
    End Property

    Public Property TimeItemLayouts() As TimeItemLayouts
        Get
            Return _timeItemLayouts
        End Get
        Set(ByVal Value As TimeItemLayouts)
            _timeItemLayouts = Value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the GanttRows object also changes what GanttRelations returns, because that
    ''' property reads through _ganttRows on each call.
    ''' </summary>
    Public Property ExcelGanttRows() As GanttRows
        Get
            Return _ganttRows
        End Get
        Set(ByVal Value As GanttRows)
            _ganttRows = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only view of the same _workbook field that DrawWorkBook sets.
    ''' </summary>
    Public ReadOnly Property ExcelWorkBook() As Microsoft.Office.Interop.Excel.Workbook
        Get
            Return _workbook
        End Get
    End Property
    ''' <summary>
    ''' DrawPercent is a name for the ShowProgress field.
    ''' </summary>
    Public Property DrawPercent() As Boolean
        Get
            Return ShowProgress
        End Get
        Set(ByVal Value As Boolean)
            ShowProgress = Value
        End Set
    End Property
    ''' <summary>
    ''' ExcelGanttRows must be set first, or reading this throws NullReferenceException.
    ''' </summary>
    Public ReadOnly Property GanttRelations() As TimeItemRelations
        Get
            ' The links object is fetched from the current rows each time, not cached, so callers
            ' keep a reference that may differ from later reads after the rows are replaced.
            Return _ganttRows.TimeItemLinks
        End Get
    End Property

    Public Property Linklinestyle() As LineStyle
        Get
            Return _linkLineStyle
        End Get
        Set(ByVal Value As LineStyle)
            _linkLineStyle = Value
        End Set
    End Property

    Public Property TimeItemTextLayouts() As TimeItemTextLayouts
        Get
            Return TextLayouts
        End Get
        Set(ByVal Value As TimeItemTextLayouts)
            TextLayouts = Value
        End Set
    End Property
    ''' <summary>
    ''' The row height is kept in the _aoaCellWidth field, and nothing else reads or derives it
    ''' here.
    ''' </summary>
    Public Property AOARowHeight() As Integer
        Get
            Return _aoaCellWidth
        End Get
        Set(ByVal Value As Integer)
            _aoaCellWidth = Value
        End Set
    End Property
    ''' <summary>
    ''' This is the default property, so instance(i) reads or writes _isWorkDay(i).
    ''' </summary>
    Default Public Property Scalerdayiscolor(ByVal index As Integer) As Boolean
        Get
            ' Outside 0 to 6 the getter returns False instead of throwing.
            If (index >= 0 And index <= 6) Then
                ' Assigning to the property name sets the return value. For example, instance(3)
                ' yields _isWorkDay(3), while instance(7) skips this line and yields False.
                Scalerdayiscolor = _isWorkDay(index)
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' The setter has no range check, so an index past the array bounds throws
            ' IndexOutOfRangeException.
            _isWorkDay(index) = Value
        End Set
    End Property

    Public Property Scalerdaycolor(ByVal index As Integer) As System.Drawing.Color
        Get

            ' Outside 0 to 6 the getter returns the default Color, which is Color.Empty.
            If (index >= 0 And index <= 6) Then
                ' For example, Scalerdaycolor(0) returns _dayColors(0), while Scalerdaycolor(-1)
                ' skips this assignment and returns Color.Empty.
                Scalerdaycolor = _dayColors(index)
            End If

        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' The setter has no range check, so an index past the array bounds throws
            ' IndexOutOfRangeException.
            _dayColors(index) = Value
        End Set
    End Property
#End Region

End Class
