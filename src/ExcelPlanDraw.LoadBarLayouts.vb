' Builds the bar layouts for the plan drawing from a settings sheet, and holds a routine that
' copies date-scale label texts into _dateScaler. LoadTimeItems empties _timeItemLayouts, finds
' the block of layout rows between two heading labels, and adds one TimeItemLayout per named row
' with its style, brush, colours, flags, heights and image settings. Colours come from each cell's
' fill colour, not from its value. ReadPreSufTimeText_notused works only through VLookup on
' columns D onward of InteropSheet.
Imports ExcelPlanAddin.ExcelPlanModule
Imports Microsoft.Office.Interop.Excel

Imports System.Drawing
Imports System.Windows.Forms
Imports System
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.DateTime

Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.VisualStudio.Tools.Applications.Runtime

Partial Public Class ExcelPlanDraw

    ' Where LoadTimeItems finds the bar layouts on the settings sheet, as
    ' ExcelPlanFileWriter.LoadTimeItemLayouts reads them: the heading column searched, the
    ' headings of the first and last rows, and one column per layout field.
    Private ReadOnly HEAD_TIMEITEM_RC As String = Global.ResourceStrings3.StringTable.Get(826)
    Private ReadOnly _LAYOUT_TIMEITEM As String = Global.ResourceStrings3.StringTable.Get(944)
    Private ReadOnly _LAYOUT_TIMEITEM_IMG As String = Global.ResourceStrings3.StringTable.Get(974)
    ''' <summary>
    ''' Column numbers are 1-based sheet columns passed to RowColToExcelRange with the row index;
    ''' column 2 holds the layout name, and column 5 has no constant and is read directly in
    ''' LoadTimeItems.
    ''' </summary>
    Private Const _LAYOUT_TIMEITEM_SIZE_C As Integer = 2
    Private Const _LAYOUT_TIMEITEM_STYLE_C As Integer = 3
    Private Const _LAYOUT_TIMEITEM_BRUSH_C As Integer = 4
    Private Const _LAYOUT_TIMEITEM_COLOR_C As Integer = 6
    Private Const _LAYOUT_TIMEITEM_FRAMECOLOR_C As Integer = 7
    Private Const _LAYOUT_TIMEITEM_GRADIENT_C As Integer = 8
    Private Const _LAYOUT_TIMEITEM_HATCHSTYLE_C As Integer = 9
    Private Const _LAYOUT_TIMEITEM_SHADOW_C As Integer = 10
    Private Const _LAYOUT_TIMEITEM_SHADOWCOLOR_C As Integer = 11
    Private Const _LAYOUT_TIMEITEM_PERCENTCOLOR_C As Integer = 12
    Private Const _LAYOUT_TIMEITEM_DRAWPERCENT_C As Integer = 13
    Private Const _LAYOUT_TIMEITEM_PERCENTWIDTH_C As Integer = 14
    Private Const _LAYOUT_TIMEITEM_HEIGHTIFF_C As Integer = 15
    Private Const _LAYOUT_TIMEITEM_HEIGHT_C As Integer = 16
    Private Const _LAYOUT_TIMEITEM_WIIMG_C As Integer = 17
    Private Const _LAYOUT_TIMEITEM_IMGLAYOUT_C As Integer = 18
    Private Const _LAYOUT_TIMEITEM_IMG_C As Integer = 19
    Private Const _LAYOUT_TIMEITEM_STYLEDETAIL_C As Integer = 20

    ''' <summary>
    ''' Every value is looked up by the key in column D. WorksheetFunction.VLookup
    ''' throws when no match is found, so one failed lookup skips all later assignments and shows
    ''' the error, and fields set before it keep their new values.
    ''' </summary>
    Public Sub ReadPreSufTimeText_notused()
        Try
            'PreFix Text
            Me._dateScaler.PrefixYear = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:g"), 2, False)
            Me._dateScaler.SuffixYear = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:g"), 2, False)
            Me._dateScaler.PrefixQuarter = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:g"), 3, False)
            Me._dateScaler.SuffixQuarter = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:g"), 3, False)
            Me._dateScaler.PrefixMonth = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:g"), 4, False)
            Me._dateScaler.SuffixMonth = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:g"), 4, False)
            Me._dateScaler.PrefixWeek = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:P"), 5, False)
            Me._dateScaler.SuffixWeek = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:P"), 5, False)
            Me._dateScaler.PrefixDay = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:P"), 6, False)
            Me._dateScaler.SuffixDay = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:P"), 6, False)
            Me._dateScaler.PrefixHour = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:P"), 7, False)
            Me._dateScaler.SuffixHour = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:P"), 7, False)
            Me._dateScaler.PrefixMinute = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:P"), 8, False)
            Me._dateScaler.SuffixMinute = ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:P"), 8, False)

            ' Index 11 in D:P is column N and 13 is P, the last column of that range; CInt throws
            ' on text that is not numeric, which ends the method through the Catch.
            Me._dateScaler.MonthShowStyle = CInt(ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:P"), 11, False))
            Me._dateScaler.WeekShowStyle = CInt(ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:P"), 12, False))
            Me._dateScaler.DayShowStyle = CInt(ExcelApp.WorksheetFunction.VLookup("Year", InteropSheet.Range("D:P"), 13, False))

            ' Lookups of empty cells can leave these properties Nothing, so each one is reset to
            ' an empty string for later string use.
            If Me._dateScaler.PrefixYear Is Nothing Then Me._dateScaler.PrefixYear = ""
            If Me._dateScaler.SuffixYear Is Nothing Then Me._dateScaler.SuffixYear = ""
            If Me._dateScaler.PrefixQuarter Is Nothing Then Me._dateScaler.PrefixQuarter = ""
            If Me._dateScaler.SuffixQuarter Is Nothing Then Me._dateScaler.SuffixQuarter = ""
            If Me._dateScaler.PrefixMonth Is Nothing Then Me._dateScaler.PrefixMonth = ""
            If Me._dateScaler.SuffixMonth Is Nothing Then Me._dateScaler.SuffixMonth = ""
            If Me._dateScaler.PrefixWeek Is Nothing Then Me._dateScaler.PrefixWeek = ""
            If Me._dateScaler.SuffixWeek Is Nothing Then Me._dateScaler.SuffixWeek = ""
            If Me._dateScaler.PrefixDay Is Nothing Then Me._dateScaler.PrefixDay = ""
            If Me._dateScaler.SuffixDay Is Nothing Then Me._dateScaler.SuffixDay = ""
            If Me._dateScaler.PrefixHour Is Nothing Then Me._dateScaler.PrefixHour = ""
            If Me._dateScaler.SuffixHour Is Nothing Then Me._dateScaler.SuffixHour = ""
            If Me._dateScaler.PrefixMinute Is Nothing Then Me._dateScaler.PrefixMinute = ""
            If Me._dateScaler.SuffixMinute Is Nothing Then Me._dateScaler.SuffixMinute = ""
        Catch ex As Exception
            ' The full exception text, including its stack trace, is appended to the method name.
            MsgBox("ReadPreSufTimeText_notused" & ex.ToString)
        End Try
    End Sub

    Private Sub LoadTimeItems()
        Dim i As Integer
        Dim myTimeItemLayout As TimeItemLayout
        ' Clearing first means each call rebuilds the whole list from the sheet instead of
        ' appending duplicates.
        Me._timeItemLayouts.Clear()
        ' Match with type 0 needs an exact match and throws if the heading is absent; that error
        ' is not caught here and leaves the collection empty. The 1-based position within the
        ' heading range is used directly as a row number.
        Dim iStyleRowStart As Integer = CInt(ExcelApp.WorksheetFunction.Match(_LAYOUT_TIMEITEM, InteropSheet.Range(RowColToExcelRange(HEAD_TIMEITEM_RC)), 0))
        Dim iStyleRowEnd As Integer = CInt(ExcelApp.WorksheetFunction.Match(_LAYOUT_TIMEITEM_IMG, InteropSheet.Range(RowColToExcelRange(HEAD_TIMEITEM_RC)), 0))
        ' Both bounds are inclusive, so the two heading rows are themselves checked and taken as
        ' layouts if their name column is filled.
        For i = iStyleRowStart To iStyleRowEnd
            ' AndAlso makes the comparison with "" run only for a non-empty cell; rows with a
            ' blank name are skipped.
            If InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_SIZE_C)).Value IsNot Nothing _
            AndAlso InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_SIZE_C)).Value <> "" Then
                Try
                    ' The layout is added before its fields are read, so a row that fails partway
                    ' stays in the collection with the fields set so far.
                    myTimeItemLayout = Me._timeItemLayouts.Add()
                    myTimeItemLayout._name = InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_SIZE_C)).Value
                    ' The cell must hold a TimeItemStyle member name or a numeric string;
                    ' Enum.Parse is case-sensitive and throws on anything else, which sends this
                    ' row to the Catch.
                    myTimeItemLayout._timeItemStyle = CInt([Enum].Parse(GetType(TimeItemStyle), InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_STYLE_C)).Value))
                    myTimeItemLayout._brushKind = CInt(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_BRUSH_C)).Value)
                    myTimeItemLayout._FixedHeight = CInt(InteropSheet.Range(RowColToExcelRange(i, 5)).Value)
                    ' Interior.Color is the fill colour of the cell, so the user sets a colour by
                    ' shading the cell rather than typing a value.
                    myTimeItemLayout._color = ExcelColor2Color(CLng(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_COLOR_C)).Interior.Color))
                    myTimeItemLayout._frameColor = ExcelColor2Color(CLng(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_FRAMECOLOR_C)).Interior.Color))
                    myTimeItemLayout._gradientColor = ExcelColor2Color(CLng(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_GRADIENT_C)).Interior.Color))
                    myTimeItemLayout._hatchStyle = CInt(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_HATCHSTYLE_C)).Value)
                    ' A flag is True only when the cell converts to 1: 1 gives True, while 0, 2 or
                    ' an empty cell (CInt gives 0) give False.
                    myTimeItemLayout._shadow = CBool(IIf(CInt(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_SHADOW_C)).Value) = 1, True, False))
                    myTimeItemLayout._shadowColor = ExcelColor2Color(CLng(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_SHADOWCOLOR_C)).Interior.Color))
                    myTimeItemLayout._PercentColor = ExcelColor2Color(CLng(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_PERCENTCOLOR_C)).Interior.Color))
                    myTimeItemLayout._IsDrawPercent = CBool(IIf(CInt(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_DRAWPERCENT_C)).Value) = 1, True, False))
                    myTimeItemLayout._PercentWidth = CInt(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_PERCENTWIDTH_C)).Value)
                    myTimeItemLayout._FixedHeightUse = CBool(IIf(CInt(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_HEIGHTIFF_C)).Value) = 1, True, False))
                    ' This runs after the column 5 read, so the stored fixed height is the value
                    ' from the height column.
                    myTimeItemLayout._FixedHeight = CInt(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_HEIGHT_C)).Value)
                    myTimeItemLayout.WhichImageUse = CInt(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_WIIMG_C)).Value)
                    myTimeItemLayout.ImageLayout = CInt(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_IMGLAYOUT_C)).Value)
                    ' An empty image cell leaves _imageIndex at whatever default the new layout
                    ' has.
                    If Not InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_IMG_C)).Value Is Nothing Then
                        ' The image cell holds Base64 text, decoded here into the stored image
                        ' data.
                        myTimeItemLayout._imageIndex = FromBase64String(InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_IMG_C)).Value)
                    End If
                    myTimeItemLayout._timeItemStyleDetail = InteropSheet.Range(RowColToExcelRange(i, _LAYOUT_TIMEITEM_STYLEDETAIL_C)).Value
                    If myTimeItemLayout._timeItemStyleDetail Is Nothing Then
                        myTimeItemLayout._timeItemStyleDetail = "" '清除null，方便序列化 的时候 设为<...></...>格式
                    End If
                Catch ex As Exception
                    ' Each row has its own Try, so after this message the loop goes on with the
                    ' next row.
                    MsgBox(myTimeItemLayout._name + "样式试图定制时出错。ErrorMsg" + ex.Message)
                End Try
            End If
        Next

    End Sub

End Class
