' Draws the activity-on-arrow part of a plan into the netDxf document `_document`. It covers a
' header column label with its separator lines, vertical grid lines for the class columns, and the
' nested class boxes with their names. For each row it also draws the activities: node shapes,
' lines, float waves, arrowheads, labels and milestones. DrawAoaLevel and DrawAoaItems both walk
' the AOAItems tree recursively and share `_rowIndex`, adding one for each row-taking item, so
' every pass needs `_rowIndex` set to its starting row beforehand. Horizontal positions come from
' `_currentX` (which DrawHeaderLabel moves right) and from DateToX. Vertical positions are
' `_originY2` minus rows times `_rowStep`, scaled by `_scale`.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Public Class DxfFileReadWrite
    Private _textHeightFactor As Single
    Private _textWidthFactor As Single
    Private _classTextLayer As netDxf.Tables.Layer

    ''' <summary>
    ''' Draws an orthogonal connector from p1 to p2 as three segments through two bend points, then
    ''' a filled arrowhead at p2. For p1 (10,50) and p2 (40,20) the points are (10,50), (11,50),
    ''' (11,20), (40,20).
    ''' </summary>
    Private Sub DrawArrow(ByVal p1 As PointF, ByVal p2 As PointF, ByVal linesyle As LineStyle, _
            style As TimeItemLinkStyle)
        Dim xy(3, 1) As Single
        xy(0, 0) = p1.X
        xy(0, 1) = p1.Y
        ' The first bend is one drawing unit beside p1, not multiplied by `_scale`. It goes right
        ' when p2 is at least 2 units to the right of p1, otherwise left.
        xy(1, 0) = p1.X + IIf(p2.X - p1.X >= 2, 1, -1)
        xy(1, 1) = xy(0, 1)
        xy(2, 0) = xy(1, 0)
        xy(2, 1) = p2.Y
        xy(3, 0) = p2.X
        xy(3, 1) = p2.Y

        ' GetUpperBound(0) is 3, so t runs 0 to 2 and each pass joins point t to point t+1.
        For t = 0 To xy.GetUpperBound(0) - 1
            DrawWeightedLine(xy(t, 0), xy(t, 1), xy(t + 1, 0), xy(t + 1, 1), linesyle.linecolor, linesyle.linewidth, linesyle.linestyle, Me._lineLayer)
        Next
        ' The first two vertices coincide, so the four-vertex solid fills a triangle. Its tip is
        ' at p2 and its base lies 5*`_scale` to the left, spanning 2*`_scale` above and below, so
        ' it always points toward +X.
        Dim sol As New netDxf.Entities.Solid
        sol.FirstVertex = New netDxf.Vector2(p2.X - 5 * _scale, p2.Y + 2 * _scale)
        sol.SecondVertex = New netDxf.Vector2(p2.X - 5 * _scale, p2.Y + 2 * _scale)
        sol.ThirdVertex = New netDxf.Vector2(p2.X - 5 * _scale, p2.Y - 2 * _scale)
        sol.FourthVertex = New netDxf.Vector2(p2.X, p2.Y)
        sol.Color = New netDxf.AciColor(linesyle.linecolor)
        sol.Layer = Me._lineLayer
        _document.AddEntity(sol)

    End Sub

    ''' <summary>
    ''' Writes the header column's title centered in the band of height `_lineSlots` below
    ''' `_originY2`, and draws the column's right separator and a horizontal line across the full
    ''' border width.
    ''' </summary>
    Private Sub DrawHeaderLabel()
        ' Moves `_currentX` to the right edge of the header column, which is one `_aoaClassWidth`
        ' wide per class level. The grid lines, class boxes and split lines below all start from
        ' `_currentX`, so they rely on this advance.
        Me._currentX += Me._planDrawer.AOAPlan.AOAItems.MaxLayer * Me._aoaClassWidth * Me._scale
        Dim i As Integer
        Dim l1 As New netDxf.Entities.Line(New netDxf.Vector3(_currentX, _originY2, 0), New netDxf.Vector3(_currentX, _originY2 - Me._lineSlots * Me.CADBili, 0))
        l1.Layer = New netDxf.Tables.Layer(Global.ResourceStrings3.StringTable.Get(34086))
        l1.Layer.Color = New netDxf.AciColor(_lineColor)
        l1.Lineweight = Me._baseLayer2.Lineweight
        _document.AddEntity(l1)
        ' Measures the title with the font of AOAClassref(0). The class levels in DrawAoaLevel use
        ' indices 1 to 7, so index 0 serves only this header.
        Dim titleSize As SizeF = Canvas.MeasureString(Global.ResourceStrings2.StringResources.StringValue28, _planDrawer.AOAClassref(0).Font)
        Dim astyle As New netDxf.Tables.TextStyle(Global.ResourceStrings3.StringTable.Get(34040), _planDrawer.GanttworkSheet.Range(RowColToExcelRange(_planDrawer.startganttrownum, _planDrawer.outcadcol(i) + _planDrawer.hidecol, 0, 0)).Font.Name)
        ' Shrinks the title proportionally to fit `_maxTextWidth`. Height is scaled first, while
        ' Width still holds the original value. For example, 200x20 with a limit of 100 becomes
        ' 100x10; in the other order the ratio would already be 1 and the height would stay 20.
        If titleSize.Width > _maxTextWidth Then
            titleSize.Height = titleSize.Height * (_maxTextWidth / titleSize.Width)
            titleSize.Width = titleSize.Width * (_maxTextWidth / titleSize.Width)
        End If
        ' Left edge of the column is `_currentX` minus its width. Subtracting half of (column
        ' width + title width), times `_scale`, centers the title horizontally; CInt rounds to
        ' whole units.
        Dim titleX As Integer = CInt(_currentX - (_planDrawer.AOAPlan.AOAItems.MaxLayer * Me._aoaClassWidth + titleSize.Width) * Me._scale / 2)
        ' Places the text baseline half the title height below the band's middle, so with
        ' BottomLeft alignment the text sits vertically centered in the band.
        Dim titleY As Integer = CInt(_originY2 - (_lineSlots + titleSize.Height) * Me._scale / 2)
        ' The text height is the measured height times `_textHeightRatio` and `_scale`, matching
        ' the ratio used for other measured text in this class.
        Dim titleText As New netDxf.Entities.Text(Global.ResourceStrings2.StringResources.StringValue28, New netDxf.Vector3(titleX, titleY, 0), titleSize.Height * Me._textHeightRatio * Me._scale, astyle)
        titleText.Layer = New netDxf.Tables.Layer(Global.ResourceStrings3.StringTable.Get(34110))
        titleText.Layer.Color = New netDxf.AciColor(_planDrawer.AOAClassref(0).Color.R, _planDrawer.AOAClassref(0).Color.G, _planDrawer.AOAClassref(0).Color.B)
        titleText.Alignment = netDxf.Entities.TextAlignment.BottomLeft
        _document.AddEntity(titleText)

        ' This line runs from `_originX` to `_borderRightX` using `_originY`, not `_originY2`, as
        ' its base.
        Dim l2 As New netDxf.Entities.Line(New netDxf.Vector3(_originX, _originY - _lineSlots * Me._scale, 0), New netDxf.Vector3(_borderRightX, _originY - _lineSlots * Me._scale, 0))
        l2.Layer = New netDxf.Tables.Layer(Global.ResourceStrings3.StringTable.Get(34086))
        l2.Layer.Color = New netDxf.AciColor(_lineColor)
        l2.Lineweight = Me._baseLayer2.Lineweight
        _document.AddEntity(l2)

    End Sub


    ''' <summary>
    ''' Draws one vertical line per class level boundary, from `_originY2` down through all
    ''' `_rowCount` rows.
    ''' </summary>
    Private Sub DrawGridLines()
        Dim lastx As Single = _currentX
        Dim lasty As Single = _originY2
        Dim newy As Single = _originY2 - _rowCount * _rowStep * _scale

        Dim linew As New netDxf.Tables.Layer(Global.ResourceStrings3.StringTable.Get(33642))
        Dim i As Integer
        For i = 0 To _planDrawer.AOAPlan.AOAItems.MaxLayer
            ' Each level takes `_maxTextWidth` divided by MaxLayer. With MaxLayer 3,
            ' `_maxTextWidth` 300 and `_scale` 1, i = 0, 1, 2, 3 give offsets 100, 100, 200, 300.
            ' Math.Max keeps the divisor at least 1, so MaxLayer 0 gives a single line at the full
            ' width.
            lastx = _currentX + Math.Max(i, 1) * _maxTextWidth / Math.Max(_planDrawer.AOAPlan.AOAItems.MaxLayer, 1) * Me._scale
            DrawLine(lastx, lasty, lastx, newy, DashStyle.Solid, linew)

        Next

    End Sub

    ''' <summary>
    ''' Recursively draws each class in aoa as a box with its name, nesting child classes one column
    ''' to the right. Non-class items only reserve a row through `_rowIndex`.
    ''' </summary>
    Private Sub DrawAoaLevel(ByVal aoa As AOAItems, ByVal layer As Integer)
        Dim lastrow As Single = _originY2
        Dim i As Integer
        ' Cycles the class style through AOAClassref indices 1 to 7; for example, layer 8 uses
        ' index 2.
        Dim ci As Integer = layer Mod 7
        Dim newy As Single
        Dim allhave As Boolean
        Dim lastx As Single
        Dim newx As Single
        ' With 0 or 1 levels every box starts at `_currentX`. Otherwise level n starts n column
        ' widths in, e.g. layer 2 of MaxLayer 3 with width 300 starts at 200*`_scale`.
        If _planDrawer.AOAPlan.AOAItems.MaxLayer = 0 Or _planDrawer.AOAPlan.AOAItems.MaxLayer = 1 Then
            lastx = _currentX
        Else
            lastx = _currentX + layer * _maxTextWidth / _planDrawer.AOAPlan.AOAItems.MaxLayer * Me._scale
        End If
        newx = _currentX + _maxTextWidth * Me._scale
        For i = 0 To aoa.Count - 1
            If aoa(i).IsClass Then
                ' The top of the class is taken from `_rowIndex` as it stands on arrival. None of
                ' its own rows have been counted yet, so this is the class's first row.
                lastrow = _originY2 - Me._rowIndex * Me._rowStep * Me._scale
                newy = lastrow - aoa(i).TotalRows * Me._rowStep * Me._scale
                ' Only the bottom edge, running to the right end of the column area, and the left
                ' edge of each box are drawn here.
                DrawLine(lastx, newy, newx, newy, DashStyle.Solid, Me._baseLayer2)
                DrawLine(lastx, lastrow, lastx, newy, DashStyle.Solid, Me._baseLayer2)
                allhave = True
                ' allhave stays True when no child has children of its own, which includes a class
                ' with no children at all.
                For j = 0 To aoa(i).SubAOAs.Count - 1
                    If aoa(i).SubAOAs(j).SubAOAs.Count > 0 Then
                        allhave = False
                        Exit For
                    End If
                Next
                ' Classes whose children are all leaves get the whole remaining width for their
                ' name. Otherwise the name is confined to its own column, leaving room for the
                ' nested boxes drawn by the recursion.
                If allhave Then
                    DrawWrappedText(lastx, lastrow, newx, newy, StringAlignment.Center, StringAlignment.Center, aoa(i).TimeItem.TimeItemName, Me._planDrawer.AOAClassref(ci + 1).Font, Me._planDrawer.AOAClassref(ci + 1).Color, _noteLayer)
                Else
                    DrawWrappedText(lastx, lastrow, lastx + _maxTextWidth / Math.Max(_planDrawer.AOAPlan.AOAItems.MaxLayer, 1) * Me._scale, newy, StringAlignment.Center, StringAlignment.Center, aoa(i).TimeItem.TimeItemName, Me._planDrawer.AOAClassref(ci + 1).Font, Me._planDrawer.AOAClassref(ci + 1).Color, _noteLayer)
                End If
                ' The recursion advances `_rowIndex` past this class's rows, so the next sibling's
                ' top lands directly below them.
                DrawAoaLevel(aoa(i).SubAOAs, layer + 1)
            Else
                ' Each non-class item takes exactly one row.
                Me._rowIndex += 1
            End If
        Next


    End Sub

    ''' <summary>
    ''' Recursively draws the activities of every node on its row and collects progress points into
    ''' `_arrowPoints`. Leaves advance `_rowIndex` by one; nodes with children hand their row
    ''' position on to the children.
    ''' </summary>
    Private Sub DrawAoaItems(ByVal aoa As AOAItems)
        Dim aoaEndY As Single
        Dim the9, the10, the13, thea1 As Single
        For a = 0 To aoa.Count - 1
            ' Exit Sub ends only the current recursion level. An enclosing level with further
            ' items reaches this check again with the same `_rowIndex`.
            If ExcelPlanModule.licright < 3 And _rowIndex > 5 Then
                MsgBox(Global.ResourceStrings3.StringTable.Get(2326), , Global.ResourceStrings3.StringTable.Get(2064))
                Exit Sub
            End If
            ' The activity line runs through the vertical middle of the current row, half a
            ' `_rowStep` below the row's top.
            aoaEndY = _originY2 - Me._rowIndex * Me._rowStep * Me._scale - (Me._rowStep * Me._scale / 2)
            For i = 0 To aoa(a).AOATimeItems.Count - 1

                ' Dummy activities are skipped before any arrow point is added, so they leave no
                ' trace in `_arrowPoints` or the drawing.
                If aoa(a).AOATimeItems(i).TimeItemProperty = AOATimeItemProperty.DummyActivity Then
                    Continue For
                End If
                ' the9 is the early start, the10 the early finish, and the13 the early finish plus
                ' free float (TimeItemFFloat, added as ticks); thea1 starts at the13 and becomes
                ' the end node position.
                the9 = DateToX(aoa(a).AOATimeItems(i).TimeItem.TimeItemEStarTime)
                the10 = DateToX(aoa(a).AOATimeItems(i).TimeItem.TimeItemEEndTime)
                the13 = DateToX(aoa(a).AOATimeItems(i).TimeItem.TimeItemEEndTime.AddTicks(aoa(a).AOATimeItems(i).TimeItem.TimeItemFFloat))
                thea1 = the13
                ' For leaf nodes with progress, one point marks the progress position, e.g. the9
                ' 100, the10 300 and 25 percent give x 150. Other activities add two points at
                ' `_markerX`, on the row's top and bottom edges.
                If aoa(a).SubAOAs.Count = 0 And aoa(a).AOATimeItems(i).TimeItem.FinishPercentage > 0.0 Then
                    ' ReDim Preserve takes the upper bound, so using Length grows the array by
                    ' one. `_arrowPoints` must already be an array, even an empty one, because
                    ' Length is read on it.
                    ReDim Preserve Me._arrowPoints(Me._arrowPoints.Length)
                    Me._arrowPoints(Me._arrowPoints.Length - 1).X = the9 + (the10 - the9) * aoa(a).AOATimeItems(i).TimeItem.FinishPercentage
                    Me._arrowPoints(Me._arrowPoints.Length - 1).Y = aoaEndY
                Else
                    ReDim Preserve Me._arrowPoints(Me._arrowPoints.Length + 1)
                    Me._arrowPoints(Me._arrowPoints.Length - 2).X = Me._markerX
                    Me._arrowPoints(Me._arrowPoints.Length - 2).Y = _originY2 - Me._rowIndex * Me._rowStep * Me._scale
                    Me._arrowPoints(Me._arrowPoints.Length - 1).X = Me._markerX
                    Me._arrowPoints(Me._arrowPoints.Length - 1).Y = _originY2 - (Me._rowIndex + 1) * Me._rowStep * Me._scale
                End If
                Select Case aoa(a).AOATimeItems(i).TimeItem.TimeItemType
                    Case TimeItemTypeEnum.NormalTimeItem, TimeItemTypeEnum.LineTimeItem
                        ' The node shape is drawn only when the head point's owning activity sits
                        ' in this same collection (a reference test). The line then starts half a
                        ' shape width to the right of the node center; otherwise it starts a
                        ' quarter width in.
                        If aoa(a).AOATimeItems(i).HeadPoint.AOATimeItem.AOATimeItems Is aoa(a).AOATimeItems(i).AOATimeItems Then
                            DrawAoaPointShape(aoa(a).AOATimeItems(i), Me._planDrawer.AOAPlan.ItemPointStyle.Shape, the9, aoaEndY, GetSerielStringfromNum(aoa(a).AOATimeItems(i).HeadPoint.PointNum, Me._planDrawer.AOAPlan.ItemPointStyle.CodingStyle))
                            Select Case Me._planDrawer.AOAPlan.ItemPointStyle.Shape
                                Case ShapeComboBox.AOAPointShape.Circle
                                    the9 += Me._planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * Me._scale
                                Case ShapeComboBox.AOAPointShape.Square
                                    the9 += Me._planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * Me._scale
                                Case ShapeComboBox.AOAPointShape.PUBImage
                                    the9 += Me._planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * Me._scale
                            End Select
                        Else
                            the9 += Me._planDrawer.AOAPlan.ItemPointStyle.Region.X / 4 * Me._scale
                        End If
                        ' Same test for the end point: when it belongs here, its shape is drawn at
                        ' thea1 and the line stops half a shape width short of it, otherwise a
                        ' quarter width short.
                        If aoa(a).AOATimeItems(i).EndPoint.AOATimeItem.AOATimeItems Is aoa(a).AOATimeItems(i).AOATimeItems Then
                            DrawAoaPointShape(aoa(a).AOATimeItems(i), Me._planDrawer.AOAPlan.ItemPointStyle.Shape, thea1, aoaEndY, GetSerielStringfromNum(aoa(a).AOATimeItems(i).EndPoint.PointNum, Me._planDrawer.AOAPlan.ItemPointStyle.CodingStyle))
                            Select Case Me._planDrawer.AOAPlan.ItemPointStyle.Shape
                                Case ShapeComboBox.AOAPointShape.Circle
                                    thea1 -= Me._planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * Me._scale
                                Case ShapeComboBox.AOAPointShape.Square
                                    thea1 -= Me._planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * Me._scale
                                Case ShapeComboBox.AOAPointShape.PUBImage
                                    thea1 -= Me._planDrawer.AOAPlan.ItemPointStyle.Region.X / 2 * Me._scale
                            End Select
                        Else
                            thea1 -= Me._planDrawer.AOAPlan.ItemPointStyle.Region.X / 4 * Me._scale
                        End If
                        ' Cascades the trimmed end back so that the9 <= the10 <= the13 <= thea1
                        ' holds. For example, with the10 200, the13 210 and a trimmed thea1 205,
                        ' the13 becomes 205.
                        If thea1 < the13 Then the13 = thea1
                        If the13 < the10 Then the10 = the13
                        If the10 < the9 Then the9 = the10

                        Dim astyle As AOATimeItemStyle
                        ' Style index 0 is for ordinary actual activities, 3 for zero-or-negative
                        ' total float activities with any Gantt link, and 2 for time activities.
                        Select Case aoa(a).AOATimeItems(i).TimeItemProperty
                            Case AOATimeItemProperty.ActualActivity
                                astyle = Me._planDrawer.AOAPlan.AOATimeItemStyles(0)
                                If (aoa(a).AOATimeItems(i).TimeItem.TimeItemTFloat <= 0) And (aoa(a).AOATimeItems(i).TimeItemProperty = AOATimeItemProperty.ActualActivity) Then
                                    If Me._planDrawer.GanttRelations.GetLinksFromStart(aoa(a).AOATimeItems(i).TimeItem).Count > 0 Or Me._planDrawer.GanttRelations.GetLinksFromTarget(aoa(a).AOATimeItems(i).TimeItem).Count > 0 Then
                                        astyle = Me._planDrawer.AOAPlan.AOATimeItemStyles(3)
                                    End If
                                End If
                            Case AOATimeItemProperty.DummyActivity
                                astyle = Me._planDrawer.AOAPlan.AOATimeItemStyles(1)
                            Case AOATimeItemProperty.TimeActivity
                                astyle = Me._planDrawer.AOAPlan.AOATimeItemStyles(2)
                            Case Else
                                astyle = Me._planDrawer.AOAPlan.AOATimeItemStyles(0)
                        End Select
                        If astyle.IsUseBackGrand Then
                            ' The background band spans the drawn activity from the9 to thea1 and
                            ' is centered on the row line, with its top half its height above
                            ' aoaEndY.
                            DrawBackground(astyle, the9, aoaEndY + astyle.BackgrandHeight / 2 * _scale, thea1 - the9, astyle.BackgrandHeight * _scale)
                        End If

                        If aoa(a).AOATimeItems(i).TimeItem.TimeItemType = TimeItemTypeEnum.NormalTimeItem Then
                            DrawWeightedLine(the9, aoaEndY, the10, aoaEndY, astyle.LineColor, astyle.LineWidth, astyle.LineStyle, Me._activityLayer)
                            If the13 > the10 Then
                                Dim l1 As New netDxf.Entities.LwPolyline
                                ' The wave amplitude is at least 4, or the background height when
                                ' a background is used and it is larger.
                                Dim tnum As Integer = Math.Max(4, IIf(astyle.IsUseBackGrand, astyle.BackgrandHeight, 0))
                                ' Point holds integers, so coordinates are scaled by 10 before the
                                ' call and divided by 10 afterwards, keeping one decimal place;
                                ' for example, 123.47 becomes 1235 and then 123.5.
                                Dim wavePoints() As Point = GetWaveLines(New Point(the10 * 10, aoaEndY * 10), New Point(the13 * 10, aoaEndY * 10), tnum * _scale * 10)
                                For i1 = 0 To wavePoints.Length - 1
                                    l1.Vertexes.Add(New netDxf.Entities.LwPolylineVertex(wavePoints(i1).X / 10, wavePoints(i1).Y / 10, 0))
                                Next
                                ' Maps the GDI+ dash style onto a DXF line type. DashDotDot shares
                                ' DashDot, and any style not listed falls back to Continuous.
                                Select Case astyle.LineStyle
                                    Case DashStyle.Solid
                                        l1.LineType = netDxf.Tables.LineType.Continuous
                                    Case DashStyle.Dash
                                        l1.LineType = netDxf.Tables.LineType.Dashed
                                    Case DashStyle.Dot
                                        l1.LineType = netDxf.Tables.LineType.Dot
                                    Case DashStyle.DashDot, DashStyle.DashDotDot
                                        l1.LineType = netDxf.Tables.LineType.DashDot
                                    Case Else
                                        l1.LineType = netDxf.Tables.LineType.Continuous
                                End Select
                                l1.Color = New netDxf.AciColor(astyle.LineColor)
                                l1.Lineweight = New netDxf.Lineweight(GetLineWeightFromIndex(astyle.LineWidth))
                                l1.Layer = Me._activityLayer
                                _document.AddEntity(l1)
                            End If
                            If thea1 > the13 Then
                                DrawWeightedLine(the13, aoaEndY, thea1, aoaEndY, astyle.LineColor, astyle.LineWidth, DashStyle.Dot, Me._dottedLayer)
                            End If
                            ' Arrowhead at the end node when that node belongs to this collection,
                            ' with the same triangle geometry as DrawArrow.
                            If aoa(a).AOATimeItems Is aoa(a).AOATimeItems(i).EndPoint.AOATimeItem.AOATimeItems Then
                                Dim objSolid As New netDxf.Entities.Solid
                                objSolid.FirstVertex = New netDxf.Vector2(thea1 - 5 * _scale, aoaEndY + 2 * _scale)
                                objSolid.SecondVertex = New netDxf.Vector2(thea1 - 5 * _scale, aoaEndY + 2 * _scale)
                                objSolid.ThirdVertex = New netDxf.Vector2(thea1 - 5 * _scale, aoaEndY - 2 * _scale)
                                objSolid.FourthVertex = New netDxf.Vector2(thea1, aoaEndY)
                                objSolid.Color = New netDxf.AciColor(astyle.LineColor)
                                objSolid.Layer = Me._activityLayer
                                _document.AddEntity(objSolid)
                            End If
                        End If
                        ' And binds tighter than Or, so the name is written when the flag for the
                        ' activity's kind is on. KLineWriteName adds actual activities with total
                        ' float at or below zero.
                        If Me._planDrawer.AOAPlan.ALineWriteName And (aoa(a).AOATimeItems(i).TimeItemProperty = AOATimeItemProperty.ActualActivity) _
                            Or Me._planDrawer.AOAPlan.DLineWriteName And (aoa(a).AOATimeItems(i).TimeItemProperty = AOATimeItemProperty.DummyActivity) Or _
                            Me._planDrawer.AOAPlan.TLineWriteName And (aoa(a).AOATimeItems(i).TimeItemProperty = AOATimeItemProperty.TimeActivity) Or _
                            (Me._planDrawer.AOAPlan.KLineWriteName) And (aoa(a).AOATimeItems(i).TimeItemProperty = AOATimeItemProperty.ActualActivity) And _
                            (aoa(a).AOATimeItems(i).TimeItem.TimeItemTFloat <= 0) Then
                            ' The name box sits above the line between the9 and the10: its bottom
                            ' is 4*`_scale` above the row line and its top is a font height
                            ' higher.
                            DrawAlignedText(the9, aoaEndY + (astyle.TextFont.Size + 4) * Me._scale, the10, aoaEndY + (4) * Me._scale, _
                               StringAlignment.Center, StringAlignment.Center, aoa(a).AOATimeItems(i).TimeItem.TimeItemName, astyle.TextFont, _
                               astyle.TextFontColor, _textLayer)
                        End If


                        ' The text list is rebuilt on every draw from clones of the style's layout
                        ' texts, so the style's own entries are never changed.
                        aoa(a).AOATimeItems(i).TimeItemTexts.Clear()
                        Dim lie As Integer = Me._planDrawer.hidecol + 2
                        Dim the As Integer = CInt(astyle.LineWidth)
                        For j = 0 To astyle.LayoutTexts.Count - 1
                            Dim acopytext As TimeItemText = CType(astyle.LayoutTexts(j).Clone, TimeItemText)
                            Try
                                ' A layout text's Text holds a worksheet column number counted
                                ' after the hidden columns. Non-numeric entries fall back to
                                ' column hidecol+2.
                                lie = CInt(astyle.LayoutTexts(j).Text) + Me._planDrawer.hidecol
                            Catch ex As Exception
                                lie = Me._planDrawer.hidecol + 2
                            End Try
                            Try
                                ' Reads the cell at the activity's worksheet row. If the read
                                ' fails, the clone keeps the style's text.
                                acopytext.Text = _planDrawer.GanttworkSheet.Range(RowColToExcelRange(aoa(a).AOATimeItems(i).TimeItem.TimeItemRowNum, lie, 0, 0)).Text
                            Catch ex As Exception

                            End Try
                            aoa(a).AOATimeItems(i).TimeItemTexts.Add(acopytext)
                        Next
                        If astyle.IsUseBackGrand Then
                            ' The text box height is the line width, or the background height when
                            ' that is larger; it is centered on the row line.
                            the = Math.Max(the, astyle.BackgrandHeight)
                        End If
                        DrawBarTexts(the9, aoaEndY + the / 2 * Me._scale, the10 - the9, the * Me._scale, aoa(a).AOATimeItems(i).TimeItemTexts)

                    Case TimeItemTypeEnum.Milestone_Start, TimeItemTypeEnum.Milestone_End
                        Dim pointStyle As AOATimeItemStyle = Me._planDrawer.AOAPlan.AOATimeItemStyles(0)
                        Dim aoapoint As TimeItemLayout = _planDrawer.TimeItemLayouts.GetFromName(aoa(a).AOATimeItems(i).TimeItem.TimeItemLayoutName)
                        ' The milestone is drawn with its named layout in a box of the point-style
                        ' region size, centered on the9 and the row line.
                        Me.DrawBar(aoapoint, the9 - _planDrawer.AOAPlan.ItemPointStyle.Region.X * Me._scale / 2, aoaEndY + _planDrawer.AOAPlan.ItemPointStyle.Region.Y * Me._scale / 2, _planDrawer.AOAPlan.ItemPointStyle.Region.X * Me._scale, _planDrawer.AOAPlan.ItemPointStyle.Region.Y * Me._scale)

                        Dim asd As String
                        asd = aoa(a).AOATimeItems(i).HeadPoint.PointNum.ToString
                        Dim stof As Single
                        Dim stosf As Single
                        ' The head point number is placed left of the marker, about half a font
                        ' size plus 2 units before the9, with its box sized from MeasureString
                        ' scaled like the title text.
                        stof = the9 - (_planDrawer.AOAPlan.ItemPointStyle.TextFont.Size + 4) * Me._scale / 2
                        stosf = aoaEndY + _planDrawer.AOAPlan.ItemPointStyle.TextFont.Size * Me._scale / 2
                        Dim size As SizeF = Canvas.MeasureString(asd, _planDrawer.AOAPlan.ItemPointStyle.TextFont)
                        size = New SizeF(size.Width * Me._scale * Me._textWidthRatio, size.Height * Me._scale * Me._textHeightRatio)
                        DrawAlignedText(stof, stosf, stof + size.Width, stosf - size.Height, StringAlignment.Center, StringAlignment.Center, asd, pointStyle.TextFont, pointStyle.TextFontColor, Me._textLayer)
                        If _planDrawer.AOAPlan.ALineWriteName Then
                            asd = aoa(a).AOATimeItems(i).TimeItem.TimeItemName
                            size = Canvas.MeasureString(asd, pointStyle.TextFont)
                            size = New SizeF(size.Width * Me._scale * Me._textWidthRatio, size.Height * Me._scale * Me._textHeightRatio)
                            ' The activity name starts just right of the marker's region and uses
                            ' the first activity style's font.
                            stof = the9 + _planDrawer.AOAPlan.ItemPointStyle.Region.X * Me._scale / 2
                            stosf = aoaEndY + pointStyle.TextFont.Size / 2 * Me._scale
                            DrawAlignedText(stof, stosf, stof + size.Width, stosf - size.Height, StringAlignment.Near, StringAlignment.Center, asd, pointStyle.TextFont, pointStyle.TextFontColor, Me._textLayer)
                        End If

                End Select
            Next
            ' A node with children does not take a row itself. Its children continue from the same
            ' `_rowIndex`, and an optional split line marks the row boundary below.
            If aoa(a).SubAOAs.Count > 0 Then
                If _planDrawer.AOAPlan.DrawSplitLine Then
                    DrawWeightedLine(Me._currentX, Me._originY2 - (Me._rowIndex + 1) * Me._rowStep * Me._scale, Me._borderRightX, Me._originY2 - (Me._rowIndex + 1) * Me._rowStep * Me._scale,
                   Color.Gray, _planDrawer.DrawSplitLineWidth, _planDrawer.DrawSplitLineStyle, _gridLayer)
                End If
                DrawAoaItems(aoa(a).SubAOAs)
            Else
                Me._rowIndex += 1
            End If
        Next
    End Sub

End Class
