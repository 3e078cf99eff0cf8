' Holds the layout settings, column positions and worksheet references for one plan workbook, and
' attaches a pop-up month calendar to the Gantt sheet's date columns. The constructor finds the
' sheets by code name and closes the workbook if InteropSheet or GanttworkSheet is missing.
' Otherwise it reads the start and end column numbers from InteropSheet, adds any missing AOA or
' calendar sheet, fills the legend defaults, and then loads stored settings through
' ExcelPlanFileRW. SheetSelectionChange shows or hides the calendar and reports the selected row's
' item to the ribbon. OnCalendarDateSelected writes the picked date back into the active cell.
Imports Excel = Microsoft.Office.Interop.Excel
Imports ExcelPlanAddin.Access

Partial Public Class ExcelPlanDraw
	Friend PlanFileName As String

	''' <summary>
	''' Field initializers run before the constructor body, so AOACode receives this instance before
	''' any worksheet field has been assigned.
	''' </summary>
	Private _aoaCode As New AOACode(Me)
	Private _startTime As Date
	Private _endTime As Date
	Public designatedtimeused As Integer = 0
	Private _timeResolution As TimeResolution = TimeResolution.days
	Public PeriodUnit As TimeResolution = TimeResolution.days
	Public EditTimeUnit As TimeResolution = TimeResolution.days
	Private DayColumnWidth As Integer = 4
	Private DefaultColumnWidth As Integer = 4
	Private LayerColumnWidth As Integer = 15
	Public AOAClassref As New TimeItemTextLayouts
	Private _aoaCellWidth As Integer = 20
	Public startaoacolnum As Integer = 1
	Private EndAoaColumn As Integer = 2
	Public startaoarownum As Integer = 2
	Private _scaleResolution As TimeResolution
	Private _drawGanttSplitLine As Boolean = False
	Public DesignatedRowheight As Integer = 0
	Private RowScale As Single = 0.8F
	Private ShowProgress As Boolean = True
	Private ColumnUnitWidth As Single = 6.444F
	Private _rowOffset As Integer
	Private _aoaOut As Boolean = False

#Region "drawing property"

	Public DrawLinkLine As Boolean = False
	Private _linkLineStyle As New LineStyle

	''' <summary>
	''' 是否画定义的Today时间线
	''' </summary>
	''' <remarks></remarks>
	Public DefineTodayLine As Boolean = False
	''' <summary>
	''' 定义的Today时间
	''' </summary>
	''' <remarks></remarks>
	Public DefineTodayTime As Date = Now
	''' <summary>
	''' 是否画时间前端实线区分的竖线
	''' </summary>
	''' <remarks></remarks>
	Public DrawFrontLine As Boolean = False
	''' <summary>
	''' 时间前端实线区分的竖线的颜色
	''' </summary>
	''' <remarks></remarks>
	Public FrontLineStyle As New LineStyle

	''' <summary>
	''' 拐点的连线
	''' </summary>
	''' <remarks></remarks>
	Private FrontLinePoints As Point()

	Public DrawSplitLine As Boolean = True
	Public DrawSplitLineStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
	Public DrawSplitLineWidth As Integer = 2
#End Region

#Region "temp var for drawing"
	Private _ganttRows As New GanttRows
	Private _dateScaler As New DateScaler

	Private _projectStartTime As Date
	Private _endDate As Date
	''' <summary>
	''' An upper bound of 6 gives seven entries, indexed 0 to 6, one per weekday.
	''' </summary>
	Private _isWorkDay(6) As Boolean
	''' <summary>
	''' 星期颜色数组
	''' </summary>
	''' <remarks></remarks>
	Private _dayColors(6) As Color

	Private _timeItemLayouts As New TimeItemLayouts
	Private TextLayouts As New TimeItemTextLayouts

	''' <summary>
	''' 显示AOA口的相对gantt定义的计算方式
	''' </summary>
	Public _caculatestyle As Integer = 1

#End Region
#Region "publish"

	''' <summary>
	''' the application object
	''' </summary>
	''' <remarks></remarks>
	Friend ExcelApp As Excel.Application
	Friend _workbook As Excel.Workbook

	Public GanttworkSheet As Microsoft.Office.Tools.Excel.Worksheet
	Public AOAworkSheet As Microsoft.Office.Tools.Excel.Worksheet
	Public CalendarworkSheet As Microsoft.Office.Tools.Excel.Worksheet
	Public ExcelDrawingWorkSheet As Microsoft.Office.Tools.Excel.Worksheet
	Public SelectedTimeItem As TimeItem

	Private DrawSheet As Microsoft.Office.Tools.Excel.Worksheet
	Friend InteropSheet As Excel.Worksheet
	Private WorksheetFunctions As Excel.WorksheetFunction
	Friend FileWriter As ExcelPlanFileRW
	''' <summary>The file version tag that ExcelPlanFileWriter2.WriteInfo puts in B1 of the settings sheet.</summary>
	Friend ReadOnly Property LineLayoutName As String = ExcelPlanModule.CurrentFileVersion

#End Region

	Private _projectStartRow As Integer
	Private DataRowStart As Integer = 2

	''' <summary>
	''' Gantt Draw start row（relative sheet row address）
	''' </summary>
	''' <remarks></remarks>
	Public startganttrownum As Integer = 2
	Public hidecol As Integer = 6
	Private LastUsedRow As Integer = 5
	''' <summary>
	''' itemname col 
	''' </summary>
	''' <remarks></remarks>
	Public itemcolnum As Integer = 8
	''' <summary>
	''' gantt item num col
	''' </summary>
	''' <remarks></remarks>
	Public codecolnum As Integer = 7
	''' <summary>
	''' Gantt start Col
	''' </summary>
	''' <remarks></remarks>
	Public startganttcolnum As Integer = 13
	''' <summary>
	''' Gantt start time col
	''' </summary>
	''' <remarks></remarks>
	Public starttimecol As Integer = 9
	''' <summary>
	''' Gantt end time col
	''' </summary>
	''' <remarks></remarks>
	Public endtimecol As Integer = 10
	''' <summary>
	''' Gantt Period col
	''' </summary>
	''' <remarks></remarks>
	Public PeriodCol As Integer = 11
	Public finishpecentcol As Integer = 12
	Public outwordcol() As Integer = {1, 2, 3, 4, 5}
	Public outcadcol() As Integer = {1, 2, 3, 4, 5}

	Private _calendarPicker As Microsoft.Office.Tools.Excel.Controls.MonthCalendar
	Private _datePicker As Microsoft.Office.Tools.Excel.Controls.DateTimePicker
	''' <summary>
	''' Only the value 1 turns on the pop-up calendar; any other value hides an existing picker when
	''' a date cell is selected.
	''' </summary>
	Public useSelectCalendar As Integer = 1
	Public LegendPrint As Boolean = False
	Public LegendRepeat As Boolean = False
	''' <summary>
	''' The bounds (4, 13) give 5 rows of 14 strings; the constructor sets every one of them to an
	''' empty string.
	''' </summary>
	Public LegendText(4, 13) As String
	Public LengendRows As Integer = 7
	''' <summary>
	''' The bounds (1, 17) give 2 rows of 18 entries. The constructor fills indices 0 to 5 directly,
	''' then three groups of four for k = 0 to 2, at 6–9, 10–13 and 14–17, covering every slot.
	''' </summary>
	Public LegendRef(1, 17) As String
	Public CalendarStartrow As Integer = 2
	Public CalendarStartcol As Integer = 2
	Public CalendarName As String = ResourceStrings4.ResourceLookup.Get(316)
	Public Calendarname_font As New Font(ResourceStrings4.ResourceLookup.Get(154), 20.0F, FontStyle.Regular)
	Public Calendarname_backcolor As Color = Color.LightYellow
	Public Calendarname_fontcolor As Color = Color.Black
	Public CalendarYearMonth_font As New Font(ResourceStrings4.ResourceLookup.Get(154), 20.0F, FontStyle.Regular)
	Public CalendarYearMonth_backcolor As Color = Color.LightYellow
	Public CalendarYearMonth_fontcolor As Color = Color.Black
	Public Calendarweek_font As New Font(ResourceStrings4.ResourceLookup.Get(154), 16.0F, FontStyle.Regular)
	Public Calendarweek_fontcolor As Color = Color.Blue
	Public Calendarweek_color As Color = Color.Orange
	Public Calendarday_font As New Font(ResourceStrings4.ResourceLookup.Get(154), 20.0F, FontStyle.Regular)
	Public Calendarday_fontcolor As Color = Color.Black
	Public Calendarday_color As Color = Color.LightGray
	Public CalendarName_Height As Single = 30.0F
	Public CalendarBlank_Height As Single = 30.0F
	Public CalendarWeek_Height As Single = 22.0F
	Public CalendarDay_Height As Single = 22.0F
	Public CalendarBar_Height As Single = 15.0F
	Public CalendarBarText_font As New Font(ResourceStrings4.ResourceLookup.Get(154), 10.0F, FontStyle.Bold)
	Public CalendarBarText_color As Color = Color.White
	Public Calendarspace_Height As Single = 20.0F
	Public CalendarDayWidth As Single = 15.0F
	Public CalendarBarsHeight As Single = 75.0F
	Public CalendarBarsBackColor As Color = Color.White
	Public CalendarStyle As Integer = 1
	Public Calendar_drawpromonth As Boolean = False
	Public Calendar_drawnextmonth As Boolean = False
	Public Calendar_print_onepagewidth As Boolean = True
	Public Calendar_print_howcalendar As Integer = 1
	Public DrawActualBar As Boolean = False
	Public DrawActualBarStyleName As String

	Public IsUseAOAScaleTimes As Boolean = True
	Private _periodCounts As New Dictionary(Of Date, Integer)
	Public AOAScaleMaxTimes As Integer = 10

	''' <summary>
	''' 是否将AOA的outline值设置为和Gantt的showoutline一样
	''' </summary>
	''' <remarks></remarks>
	Public GanttOutline As Boolean = True

	Private _errorLog As String

	Public Sub New(ByVal newworkbook As Excel.Workbook)
		Dim sheet As Excel.Worksheet
		Dim newSheet As Excel.Worksheet
		Dim i, j, k As Integer

		_workbook = newworkbook
		For Each sheet In newworkbook.Worksheets
			If sheet.CodeName = ResourceStrings4.ResourceLookup.Get(328) Then InteropSheet = sheet
			If sheet.CodeName = ResourceStrings4.ResourceLookup.Get(246) Then GanttworkSheet = Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(sheet)
			If sheet.CodeName = ResourceStrings4.ResourceLookup.Get(356) Then AOAworkSheet = Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(sheet)
			If sheet.CodeName = ResourceStrings4.ResourceLookup.Get(376) Then CalendarworkSheet = Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(sheet)
			If sheet.CodeName = ResourceStrings4.ResourceLookup.Get(406) Then ExcelDrawingWorkSheet = Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(sheet)
		Next

		' When this branch is taken, the workbook is closed and ExcelApp, FileWriter and the other
		' sheet references stay Nothing.
		If InteropSheet Is Nothing Or GanttworkSheet Is Nothing Then
			MsgBox(ResourceStrings4.ResourceLookup.Get(440), MsgBoxStyle.OkOnly, ResourceStrings4.ResourceLookup.Get(454))
			newworkbook.Close()
		Else
			ExcelApp = AddInAccessor.ThisAddIn.Application
			' The column numbers come from the cells that RowColToExcelRange addresses in row 2 of
			' InteropSheet, so a workbook can relocate its date columns.
			starttimecol = CInt(InteropSheet.Range(RowColToExcelRange(2, 4, 0, 0)).Value)
			endtimecol = CInt(InteropSheet.Range(RowColToExcelRange(2, 5, 0, 0)).Value)
			' A missing sheet is added, and its VBA component is renamed to the code name that the
			' loop above searches for, so the same lookup finds it when the workbook is next
			' opened. This needs access to the VB project. A failure at any step only shows a
			' message, and the affected sheet reference can remain Nothing.
			Try
				If AOAworkSheet Is Nothing Then
					newSheet = CType(_workbook.Worksheets.Add(), Excel.Worksheet)
					_workbook.VBProject.VBComponents.Item(newSheet.CodeName).Name = ResourceStrings4.ResourceLookup.Get(356)
					newSheet.Name = ResourceStrings4.ResourceLookup.Get(462)
					AOAworkSheet = Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(newSheet)
				End If
				If CalendarworkSheet Is Nothing Then
					newSheet = CType(_workbook.Worksheets.Add(), Excel.Worksheet)
					_workbook.VBProject.VBComponents.Item(newSheet.CodeName).Name = ResourceStrings4.ResourceLookup.Get(376)
					newSheet.Name = ResourceStrings4.ResourceLookup.Get(472)
					CalendarworkSheet = Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(newSheet)
				End If
			Catch ex As Exception
				MsgBox(ResourceStrings4.ResourceLookup.Get(480), MsgBoxStyle.OkOnly)
			End Try

			' The legend arrays are given defaults here, before ReadAllRef runs.
			For i = 0 To LegendText.GetUpperBound(0)
				For j = 0 To LegendText.GetUpperBound(1)
					LegendText(i, j) = ""
				Next
			Next
			For i = 0 To LegendRef.GetUpperBound(0)
				LegendRef(i, 0) = ResourceStrings4.ResourceLookup.Get(510)
				LegendRef(i, 1) = ResourceStrings4.ResourceLookup.Get(520)
				LegendRef(i, 2) = ResourceStrings4.ResourceLookup.Get(528)
				LegendRef(i, 3) = ResourceStrings4.ResourceLookup.Get(520)
				LegendRef(i, 4) = ResourceStrings4.ResourceLookup.Get(528)
				LegendRef(i, 5) = ResourceStrings4.ResourceLookup.Get(538)
				For k = 0 To 2
					LegendRef(i, 6 + k * 4) = ResourceStrings4.ResourceLookup.Get(154)
					LegendRef(i, 7 + k * 4) = ResourceStrings4.ResourceLookup.Get(578)
					LegendRef(i, 8 + k * 4) = ResourceStrings4.ResourceLookup.Get(584)
					LegendRef(i, 9 + k * 4) = ResourceStrings4.ResourceLookup.Get(584)
				Next
			Next
			' ReadAllRef runs after the legend defaults and the red front-line colour are set, so
			' any value it assigns takes precedence over those defaults.
			FileWriter = New ExcelPlanFileRW(Me)
			FrontLineStyle.linecolor = Color.Red
			FileWriter.ReadAllRef()
			HideSheetAndColumn()
		End If
	End Sub

	''' <summary>
	''' Creates or finds the single MonthCalendar lazily. It first searches the sheet's controls for
	''' one whose tagged property matches the marker string, so a picker that already exists is
	''' reused rather than duplicated. Either way, the DateSelected handler is attached before the
	''' method returns.
	''' </summary>
	Private Sub EnsureCalendarPicker()
		If _calendarPicker Is Nothing Then
			For Each ctrl As Object In GanttworkSheet.Controls
				If CallByName(ctrl, ResourceStrings4.ResourceLookup.Get(598), CallType.Get) = ResourceStrings4.ResourceLookup.Get(608) Then
					If TypeOf ctrl Is Microsoft.Office.Tools.Excel.Controls.MonthCalendar Then
						_calendarPicker = CType(ctrl, Microsoft.Office.Tools.Excel.Controls.MonthCalendar)
						AddHandler _calendarPicker.DateSelected, AddressOf OnCalendarDateSelected
						Return
					End If
				End If
			Next
			' No tagged picker was found, so a hidden one is added and tagged for the search
			' above.
			_calendarPicker = GanttworkSheet.Controls.AddMonthCalendar(GanttworkSheet.Range(ResourceStrings4.ResourceLookup.Get(634)), ResourceStrings4.ResourceLookup.Get(642))
			_calendarPicker.Tag = ResourceStrings4.ResourceLookup.Get(608)
			_calendarPicker.Visible = False
			AddHandler _calendarPicker.DateSelected, AddressOf OnCalendarDateSelected
		End If
	End Sub

	''' <summary>
	''' The picker is hidden first, so it closes even when the write below fails.
	''' </summary>
	Private Sub OnCalendarDateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs)
		_calendarPicker.Visible = False
		Try
			Dim col As Integer = GanttworkSheet.Application.ActiveCell.Column
			' For a start date, the pick is rejected if the row's end cell holds an earlier date.
			' For example, with an end of 10 March, picking 12 March shows the message and leaves
			' the cell unchanged, while picking 8 March writes 8 March. An empty end cell makes
			' the first test false, so the date is written.
			If col = starttimecol Then
				If GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, endtimecol, 0, 0)).Value IsNot Nothing And CDate(GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, endtimecol, 0, 0)).Value) < e.Start Then
					MsgBox(ResourceStrings4.ResourceLookup.Get(666), MsgBoxStyle.OkOnly, ResourceStrings4.ResourceLookup.Get(694))
				Else
					GanttworkSheet.Application.ActiveCell.Value = e.Start
				End If
			ElseIf col = endtimecol Then
				' For an end date, the pick is rejected if the row's start cell holds a later date
				' than the pick. The check uses the start of the selected range, while the cell
				' receives its end.
				If GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, starttimecol, 0, 0)).Value IsNot Nothing And CDate(GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, starttimecol, 0, 0)).Value) > e.Start Then
					MsgBox(ResourceStrings4.ResourceLookup.Get(666), MsgBoxStyle.OkOnly, ResourceStrings4.ResourceLookup.Get(694))
				Else
					GanttworkSheet.Application.ActiveCell.Value = e.End
				End If
			End If
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Runs on each selection change. It uses the first column and row of Target to decide whether
	''' the picker is shown, and then reports which Gantt item the row belongs to.
	''' </summary>
	Public Sub SheetSelectionChange(ByVal Target As Excel.Range)
		Dim i As Integer
		Select Case Target.Column
			Case starttimecol, endtimecol
				If Target.Row >= startganttrownum + 3 Then
					If useSelectCalendar = 1 Then
						EnsureCalendarPicker()
						' The picker is placed just below the active cell, aligned with its left
						' edge.
						_calendarPicker.Left = CDbl(GanttworkSheet.Application.ActiveCell.Left)
						_calendarPicker.Top = CDbl(GanttworkSheet.Application.ActiveCell.Top + GanttworkSheet.Application.ActiveCell.Height)
						' The picker opens on the cell's current date, or on today's date if the
						' cell holds no date.
						If IsDate(Target.Value) Then
							_calendarPicker.SetDate(CDate(Target.Value))
						Else
							_calendarPicker.SetDate(Now)
						End If
						_calendarPicker.Visible = True
					ElseIf _calendarPicker IsNot Nothing Then
						_calendarPicker.Visible = False
					End If
				ElseIf _calendarPicker IsNot Nothing Then
					_calendarPicker.Visible = False
				End If
			Case Else
				If _calendarPicker IsNot Nothing Then
					If _calendarPicker.Visible Then _calendarPicker.Visible = False
				End If
		End Select

		' The search is linear and compares column 1 of the selected row with each row's
		' TimeItemKey. The first match wins, and if nothing matches, Nothing is passed to the
		' ribbon, which clears its item display.
		SelectedTimeItem = Nothing
		For i = 0 To _ganttRows.Count - 1
			If _ganttRows(i).TimeItemKey = GanttworkSheet.Range(RowColToExcelRange(Target.Row, 1, Target.Row, 1)).Value Then
				SelectedTimeItem = _ganttRows(i)
				Exit For
			End If
		Next
		AddInAccessor.GetRibbonHost().ExcelPlanRibbon.ShowItemProperty(SelectedTimeItem)
	End Sub

End Class
