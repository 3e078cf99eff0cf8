' Exports a project plan to two DXF drawings through netDxf: a network (AOA) diagram and a Gantt
' bar chart. The constructor copies the project dates, the AOA sizes and the per-layer line
' weights from the plan, and derives the header height from the legend widths. WriteDxffile
' normalises the date range and counts the time columns. For each enabled output it then creates a
' fresh DxfDocument, fills it through the matching sheet routine and saves it beside the given
' file name with a suffix. The drawing helpers share the moving cursor (_currentX, _originY2) and
' the frame bounds, so the order of calls and the cursor resets between them matter. Canvas must
' be assigned before export because both sheets measure the title text with it.
Imports System.Drawing
Imports System.IO
Imports System.Drawing.Drawing2D

Imports netDxf
Imports netDxf.Blocks
Imports netDxf.Entities
Imports netDxf.Tables
Imports netDxf.Header
Partial Public Class DxfFileReadWrite

    ''' <summary>
    ''' Plan that supplies the dates, worksheet, styles and items; it is set once in the constructor
    ''' and read by every drawing step.
    ''' </summary>
    Private _planDrawer As ExcelPlanDraw '当前绘图的图表

    Private _ganttStartDate As Date
    Private _endDate As Date
    Private _fileName As String
    ''' <summary>
    ''' Multiplied by _zoomFactor to give _rowStep for each Gantt row.
    ''' </summary>
    Private _ganttRowHeight As Integer = 20 'excel列标题的高度
    ''' <summary>
    ''' Height, in unscaled units, of the time-scale band; each sheet multiplies it by _scale to
    ''' find where the rows start and where the frame ends.
    ''' </summary>
    Private _lineSlots As Integer = 60 'excel横道图标题的高度
    Private _ganttOutEnabled As Boolean = True  '生成横道图
    Private _aoaOutEnabled As Boolean = True

    Private _resolution2 As TimeResolution
    ''' <summary>
    ''' Unscaled width of one time column, so the time area is _dayCount * _classSpacing wide before
    ''' scaling.
    ''' </summary>
    Private _classSpacing As Integer
    Private _rowStep As Integer '每个任务占的行数
    Private _aoaRowHeight As Integer = 30
    Private _dayCount As Integer '时间跨度占的时间间隔数

    Private _rowCount As Integer '总行数
    Private _maxTextWidth As Single '任务名称的宽度
    ''' <summary>
    ''' Converts worksheet units into drawing units and is applied to nearly every coordinate and
    ''' size.
    ''' </summary>
    Private _scale As Single = 0.2
    ''' <summary>
    ''' This ratio and the width ratio below shrink the GDI-measured title size before it becomes
    ''' DXF text height and width.
    ''' </summary>
    Private _textHeightRatio As Single = 0.42
    Private _textWidthRatio As Single = 0.72
    Public Canvas As Graphics
    Private _lineColor As Color = Color.Gray

    Private _borderLineWidth As Integer = 2
    Private _headerHeight As Integer = 50
    ''' <summary>
    ''' One scaled width per legend row; their sum becomes _headerHeight.
    ''' </summary>
    Private _classWidths() As Single
    Private _aoaClassWidth As Integer 'AOA节点的宽度
    Private _columnWidthScale As Single = 6.444
    Private _resolution As TimeResolution
    Private _drawRowBorder As Boolean = False
    Private _barHeightRatio As Single = 1.0
    Private _zoomFactor As Integer = 1
    Private _arrowPoints(0) As PointF

    Private _markerX As Single

    Private _document As DxfDocument
    Private _dxfVersion As DxfVersion
    ''' <summary>
    ''' _currentX and _originY2 act as a moving cursor that each helper starts from, while the four
    ''' fields below keep the fixed frame corners of the current sheet.
    ''' </summary>
    Private _currentX As Single = 0.0 '横坐标
    Private _originY2 As Single = 0.0 '纵坐标
    Private _originX As Single '横道起点横坐标
    Private _originY As Single '横道起点纵坐标
    Private _borderRightX As Single '横道末点横坐标
    Private _gridTopY As Single '横道末点纵坐标

    ''' <summary>
    ''' These layers are created once per instance and reused by both documents, so colours set
    ''' while drawing the AOA sheet remain when the Gantt sheet is drawn.
    ''' </summary>
    Private _lineLayer As New Layer("绿色（无边框）")
    Private _baseLayer2 As New Layer("辅助线")
    Private _noteLayer As New Layer("注释文本")
    Private _baseLayer As New Layer("任务节点图")
    Private _itemTextLayer As New Layer("任务名标注文字")
    Private _activityLayer As New Layer("任务时段线")
    Private _dottedLayer As New Layer("时段连接线")
    Private _timeItem2Layer As New Layer("虚线")
    Private _timeItem3Layer As New Layer("点线")
    Private _textLayer As New Layer("任务时段标注文字")
    Private _gridLayer As New Layer("任务ID标注文字")
    Private _gridLayer2 As New Layer("图框")
    Private _dependencyLayer As New Layer("依赖连接线")
    Private _todayLayer As New Layer("今天日期线")
    ''' <summary>
    ''' DrawAoaSheet overwrites this with 2.4 for square nodes and 2 for circles.
    ''' </summary>
    Private _pointRadius As Single = 2.0 '任务节点图的宽度 任务节点图由方形和圆形组成，不管放大还是缩小都一样大。如果改为与时间相对应，计算起来非常麻烦。

    Private _rowIndex As Integer = 0 'AOA图的列序号
    Private _columnIndex As Integer = 0 'AOA图当前节点的行号

    Public Sub New(ByVal ownerplan As ExcelPlanDraw, ByVal FileName As String)
        Dim tmplength As Single : tmplength = 0
        _planDrawer = ownerplan
        _fileName = FileName
        _ganttStartDate = ownerplan.ExcelGanttRows.ProjectStartTime
        _endDate = ownerplan.ExcelGanttRows.ProjectEndTime

        _ganttOutEnabled = True  '生成横道图
        _aoaOutEnabled = True

        _aoaClassWidth = _planDrawer.AOAClassWidth : _aoaRowHeight = _planDrawer.AOARowHeight
        ' ReDim sizes the widths to the legend row count, so entries in the comma list beyond that
        ' count are ignored and missing ones stay 0.
        ReDim _classWidths(_planDrawer.LengendRows - 1)
        Dim tmpstr() As String = _planDrawer.LegendRef(0, 5).Split(",")
        For i As Integer = 0 To Math.Min(_classWidths.Length - 1, tmpstr.Length - 1)
            If IsNumeric(tmpstr(i)) Then
                ' CInt rounds a decimal entry before scaling: the list "100,12.6,abc" gives 20,
                ' 2.6 and 0, so _headerHeight becomes CInt(22.6) = 23.
                _classWidths(i) = CInt(tmpstr(i)) * _scale
            Else
                _classWidths(i) = 0
            End If
            If _classWidths(i) < 0.0 Then _classWidths(i) = 0.0
            tmplength = tmplength + _classWidths(i)
        Next
        _headerHeight = CInt(tmplength)

        ' Each style's line-width index is turned into a DXF line weight on the matching layer;
        ' AOA time-item styles 0 to 3 map to four separate layers.
        _lineLayer.Lineweight = New Lineweight(GetLineWeightFromIndex(_planDrawer.Linklinestyle.linewidth))
        _activityLayer.Lineweight = New Lineweight(GetLineWeightFromIndex(CInt(_planDrawer.AOAPlan.AOATimeItemStyles(0).LineWidth)))
        _dottedLayer.Lineweight = New Lineweight(GetLineWeightFromIndex(CInt(_planDrawer.AOAPlan.AOATimeItemStyles(1).LineWidth)))
        _timeItem2Layer.Lineweight = New Lineweight(GetLineWeightFromIndex(CInt(_planDrawer.AOAPlan.AOATimeItemStyles(2).LineWidth)))
        _timeItem3Layer.Lineweight = New Lineweight(GetLineWeightFromIndex(CInt(_planDrawer.AOAPlan.AOATimeItemStyles(3).LineWidth)))
        _baseLayer.Lineweight = New Lineweight(GetLineWeightFromIndex(CInt(_planDrawer.AOAPlan.ItemPointStyle.LineWidth)))
    End Sub

    Public Sub WriteDxffile()
        ' The frame layers are styled at export time, so _borderLineWidth and _lineColor can still
        ' be changed before WriteDxffile is called.
        _baseLayer2.Lineweight = New Lineweight(GetLineWeightFromIndex(_borderLineWidth))
        _baseLayer2.Color = New AciColor(_lineColor)
        _gridLayer2.Lineweight = New Lineweight(GetLineWeightFromIndex(_borderLineWidth))
        _gridLayer2.Color = New AciColor(_lineColor)

        Dim tmpdt As Date
        ' An end date before the start is raised to the start, so the span is never negative
        ' before snapping.
        _endDate = IIf(_endDate < _ganttStartDate, _ganttStartDate, _endDate)
        ' Both ends are snapped to the time resolution, with True for the start and False for the
        ' end; the swap below restores the order if snapping inverts it.
        _ganttStartDate = GetIntDateTime(_ganttStartDate, _resolution2, _planDrawer.DateScaler.StartOfWeek, True)
        _endDate = GetIntDateTime(_endDate, _resolution2, _planDrawer.DateScaler.StartOfWeek, False)
        If _ganttStartDate > _endDate Then
            tmpdt = _endDate
            _endDate = _ganttStartDate
            _ganttStartDate = tmpdt
        End If

        ' Columns run from the start to the end position plus one, so an end position of 9.4 gives
        ' 10 columns.
        _dayCount = CInt(Int(MeasureDatePosition(_endDate)) + 1)

        ' The AOA drawing is built first, then the Gantt drawing; each gets a new DxfDocument
        ' because the sheet routines add entities to _document.
        If _aoaOutEnabled Then
            _document = New DxfDocument()
            DrawAoaSheet()
            Try
                Dim tmpdirecory As String = Path.GetDirectoryName(_fileName)
                Dim tmpfilename As String = Path.GetFileNameWithoutExtension(_fileName)
                Dim tmpext As String = Path.GetExtension(_fileName)
                _document.DrawingVariables.AcadVer = _dxfVersion
                ' "C:\out\plan.dxf" is saved as "C:\out\plan_a.dxf"; a failure is shown in a
                ' message box and does not stop the Gantt export.
                _document.Save(tmpdirecory & "\" & tmpfilename & "_a" & tmpext, False)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "提示")
            End Try
        End If

        If _ganttOutEnabled Then
            _document = New DxfDocument()
            DrawGanttSheet()
            Try
                Dim tmpdirecory As String = Path.GetDirectoryName(_fileName)
                Dim tmpfilename As String = Path.GetFileNameWithoutExtension(_fileName)
                Dim tmpext As String = Path.GetExtension(_fileName)
                _document.DrawingVariables.AcadVer = _dxfVersion
                ' Same naming as the AOA file, with the suffix "_b".
                _document.Save(tmpdirecory & "\" & tmpfilename & "_b" & tmpext, False)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "提示")
            End Try
        End If

    End Sub

    Private Sub DrawGanttSheet()
        Dim tmpstr As String
        Dim tmptextstyle As TextStyle
        Dim tmptext As Text
        Dim tmpsize As SizeF

        ' The AOA pass leaves its widths and cursor in these shared fields, so they are reset
        ' here.
        _maxTextWidth = 0 : _currentX = 0
        _rowIndex = 0
        _rowStep = _ganttRowHeight * _zoomFactor : _rowCount = _planDrawer.ExcelGanttRows.Count
        ' Label width is the sum of the exported worksheet column widths, with each column index
        ' shifted by hidecol, converted by _columnWidthScale before _scale is applied.
        For i As Integer = 0 To _planDrawer.outcadcol.Length - 1
            _maxTextWidth = _maxTextWidth + _planDrawer.GanttworkSheet.Range(RowColToExcelRange(1, _planDrawer.outcadcol(i) + _planDrawer.hidecol, 0, 0)).ColumnWidth * _columnWidthScale
        Next

        ' The title in A1 is measured with GDI in its Excel font, then scaled into drawing units.
        tmpsize = Canvas.MeasureString(_planDrawer.GanttworkSheet.Range("A1").Value, ExcelFont2Font(_planDrawer.GanttworkSheet.Range("A1").Font))
        tmpsize = New SizeF(tmpsize.Width * _textWidthRatio * _scale, tmpsize.Height * _textHeightRatio * _scale)
        ' The title baseline sits above all rows, the header band, its own height and a 2-unit
        ' gap.
        _originY2 = (_rowCount * _rowStep) * _scale + tmpsize.Height + _headerHeight + 2
        ' Centres the title over the label area plus the time area.
        _currentX = (((_maxTextWidth + _dayCount * _classSpacing)) * _scale - tmpsize.Width) / 2
        tmptextstyle = New TextStyle("标题文字", _planDrawer.GanttworkSheet.Range("A1").Font.Name)

        tmpstr = _planDrawer.GanttworkSheet.Range("A1").Value
        tmptext = New Text(tmpstr, New netDxf.Vector3(_currentX, _originY2, 0), tmpsize.Height, tmptextstyle)
        tmptext.Layer = New Layer("注释文本")
        tmptext.Layer.Color = New AciColor(ExcelColor2Color(_planDrawer.GanttworkSheet.Range("A1").Interior.Color))
        tmptext.Alignment = TextAlignment.BottomLeft
        _document.AddEntity(tmptext)

        _currentX = 0
        ' Steps below the title and its gap to get the top edge of the frame.
        _originY2 = _originY2 - tmpsize.Height - 2

        _originX = _currentX
        _originY = _originY2
        ' Right edge covers labels plus all time columns; the bottom edge lies below the
        ' time-scale band and every row.
        _borderRightX = _originX + ((_maxTextWidth + _dayCount * _classSpacing) * _scale)
        _gridTopY = _originY - (_lineSlots + _rowCount * _rowStep) * _scale

        DrawColumnLabels()

        ' The cursor moves to the right edge of the frame before the time scale is drawn.
        _currentX = (_maxTextWidth + _dayCount * _classSpacing) * _scale : _originY2 = _originY

        DrawTimeScale()
        DrawVerticalGridLines()
        ' Row content begins just under the time-scale band.
        _originY2 = _originY - _lineSlots * _scale
        DrawTimeItemTexts(_planDrawer.ExcelGanttRows)


        ' The cursor is placed at the left edge of the time area before the today-marker position
        ' is computed.
        _currentX = _originX + _maxTextWidth * _scale
        If _planDrawer.DefineTodayLine Then
            _markerX = DateToX(_planDrawer.DefineTodayTime)
        Else
            _markerX = DateToX(Date.Now)
        End If

        ' Each following step resets the cursor to the top-left of the time area because the step
        ' before it moves the cursor.
        _currentX = _originX + _maxTextWidth * _scale
        _originY2 = _originY - _lineSlots * _scale
        DrawTimeItems(_planDrawer.ExcelGanttRows)

        _currentX = _originX + _maxTextWidth * _scale
        _originY2 = _originY - _lineSlots * _scale
        If _planDrawer.DrawLinkLine Then
            DrawRelationLinks(_planDrawer.ExcelGanttRows)
        End If

        _currentX = _originX + _maxTextWidth * _scale
        _originY2 = _originY - _lineSlots * _scale
        If _planDrawer.DrawFrontLine Then
            DrawFrontLine()
        End If

        ' The legend starts at the frame's bottom-left corner; argument 1 is used here and 2 for
        ' the AOA sheet.
        _currentX = _originX : _originY2 = _gridTopY
        DrawLegend(1)

        DrawHeaderBand()

    End Sub

    Private Sub DrawAoaSheet()

        Dim tmpstr As String
        Dim tmptextstyle As TextStyle
        Dim tmptext As Text
        Dim tmpsize As SizeF
        _maxTextWidth = 0 : _currentX = 0
        ' AOA rows use the AOA row height, and the row count comes from AOAItems.TotalRows.
        _rowStep = _aoaRowHeight * _zoomFactor : _rowCount = _planDrawer.AOAPlan.AOAItems.TotalRows

        ' The layer colours come from the AOA styles; the node and ID layers stay gray.
        _baseLayer.Color = New AciColor(Color.Gray)
        _itemTextLayer.Color = New AciColor(_planDrawer.AOAPlan.ItemPointStyle.TextColor)
        _activityLayer.Color = New AciColor(_planDrawer.AOAPlan.AOATimeItemStyles(0).LineColor)
        _dottedLayer.Color = New AciColor(_planDrawer.AOAPlan.AOATimeItemStyles(1).LineColor)
        _timeItem2Layer.Color = New AciColor(_planDrawer.AOAPlan.AOATimeItemStyles(2).LineColor)
        _timeItem3Layer.Color = New AciColor(_planDrawer.AOAPlan.AOATimeItemStyles(3).LineColor)
        _textLayer.Color = New AciColor(_planDrawer.AOAPlan.AOATimeItemStyles(0).TextFontColor)
        _gridLayer.Color = New AciColor(Color.Gray)

        ' The label area is one AOA class width for each level up to MaxLayer.
        _maxTextWidth = _planDrawer.AOAClassWidth * _planDrawer.AOAPlan.AOAItems.MaxLayer
        tmpsize = Canvas.MeasureString(_planDrawer.GanttworkSheet.Range("A1").Value, ExcelFont2Font(_planDrawer.GanttworkSheet.Range("A1").Font))
        tmpsize = New SizeF(tmpsize.Width * _textWidthRatio * _scale, tmpsize.Height * _textHeightRatio * _scale)
        ' The title is placed and centred the same way as on the Gantt sheet.
        _originY2 = (_rowCount * _rowStep) * _scale + tmpsize.Height + _headerHeight + 2
        _currentX = (((_maxTextWidth + _dayCount * _classSpacing)) * _scale - tmpsize.Width) / 2
        tmptextstyle = New TextStyle("标题文字", _planDrawer.GanttworkSheet.Range("A1").Font.Name)
        tmpstr = _planDrawer.GanttworkSheet.Range("A1").Value
        tmptext = New Text(tmpstr, New netDxf.Vector3(_currentX, _originY2, 0), tmpsize.Height, tmptextstyle)
        tmptext.Layer = New Layer("注释文本")
        tmptext.Layer.Color = New AciColor(ExcelColor2Color(_planDrawer.GanttworkSheet.Range("A1").Interior.Color))
        tmptext.Alignment = TextAlignment.BottomLeft
        _document.AddEntity(tmptext)

        _currentX = 0
        _originY2 = _originY2 - tmpsize.Height - 2

        _originX = _currentX
        _originY = _originY2
        _borderRightX = _originX + ((_maxTextWidth + _dayCount * _classSpacing) * _scale)
        _gridTopY = _originY - (_lineSlots + _rowCount * _rowStep) * _scale

        DrawHeaderLabel()
        _currentX = (_maxTextWidth + _dayCount * _classSpacing) * _scale : _originY2 = _originY
        DrawTimeScale()


        ' The row counter is reset before the level walk starts at depth 0.
        _rowIndex = 0
        _currentX = 0 : _originY2 = _originY - _lineSlots * _scale
        DrawAoaLevel(_planDrawer.AOAPlan.AOAItems, 0)

        ' A vertical separator between the label area and the time area runs from below the time
        ' scale down to the frame bottom.
        DrawLine(_originX + _maxTextWidth * _scale, _originY - _lineSlots * _scale, _originX + _maxTextWidth * _scale, _gridTopY, DashStyle.Solid, _baseLayer2)

        If _planDrawer.DefineTodayLine Then
            _markerX = DateToX(_planDrawer.DefineTodayTime)
        Else
            _markerX = DateToX(Date.Now)
        End If
        ' Any other shape keeps the previous radius.
        Select Case _planDrawer.AOAPlan.ItemPointStyle.Shape
            Case ShapeComboBox.AOAPointShape.Square
                _pointRadius = 2.4
            Case ShapeComboBox.AOAPointShape.Circle
                _pointRadius = 2
        End Select

        _currentX = _originX + _maxTextWidth * _scale
        _originY2 = _originY - _lineSlots * _scale
        ' The row counter is reset again because DrawAoaLevel advanced it.
        _rowIndex = 0
        DrawAoaItems(_planDrawer.AOAPlan.AOAItems)

        DrawAllItemLinks()

        _currentX = _originX + _maxTextWidth * _scale
        _originY2 = _originY - _lineSlots * _scale
        If _planDrawer.AOAPlan.DrawFrontLine Then
            DrawFrontLine()
        End If

        _currentX = _originX : _originY2 = _gridTopY
        DrawLegend(2)

        DrawHeaderBand()

    End Sub


End Class
