' Adds to the DXF export the background rectangles of plan items and the vertical connector lines
' and arrowheads that join event points lying on different rows. Each shape is built as a netDxf
' entity and added straight to _document. Links go on _activityLayer, except dummy activities,
' which go on _dottedLayer in the style AOATimeItemStyles(1). X positions come from DateToX and
' are shifted sideways by a quarter of ItemPointStyle.Region.X. Y positions are row centres below
' _originY2, and a line's node end is pulled toward the other end by Region.Y / _pointRadius so it
' starts at the node's edge rather than its centre. DrawItemLinks works outward from one time
' item, while DrawAllItemLinks walks every AOATimeItemPoint of the plan.
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Tables
Imports System.Drawing

Partial Public Class DxfFileReadWrite

    ''' <summary>
    ''' Draws a rectangle whose top-left corner is (aX, aY), extending aWidth to the right and
    ''' aHeight downward, since Y falls as rows go down. BackgrandStyle 0 or 2 gives an outline plus
    ''' a solid fill, 1 gives an outline plus a line hatch, and any other value draws nothing.
    ''' </summary>
    Private Sub DrawBackground(aaoaTimeItemStyle As AOATimeItemStyle, aX As Single, aY As Single, _
                                         aWidth As Single, aHeight As Single)
        ' A zero or negative size returns before any entity is created, so degenerate rectangles
        ' never reach the document.
        If aWidth <= 0 Or aHeight <= 0 Then Exit Sub

        Select Case aaoaTimeItemStyle.BackgrandStyle
            Case 0, 2 'color
                'background
                Dim lwpBackGrand As New LwPolyline
                ' The outline goes top-left, top-right, bottom-right, bottom-left, and IsClosed
                ' supplies the edge back to the start.
                lwpBackGrand.Vertexes.Add(New LwPolylineVertex(aX, aY))
                lwpBackGrand.Vertexes.Add(New LwPolylineVertex(aX + aWidth, aY))
                lwpBackGrand.Vertexes.Add(New LwPolylineVertex(aX + aWidth, aY - aHeight))
                lwpBackGrand.Vertexes.Add(New LwPolylineVertex(aX, aY - aHeight))
                lwpBackGrand.IsClosed = True
                lwpBackGrand.Color = New AciColor(aaoaTimeItemStyle.BackgrandColor)
                lwpBackGrand.Layer = _activityLayer
                _document.AddEntity(lwpBackGrand)

                ' DXF Solid corners are read in zigzag order, so the third and fourth corners are
                ' swapped relative to the outline; top-left, top-right, bottom-left, bottom-right
                ' gives a filled rectangle instead of a bow tie.
                Dim solBackGrand As New Solid
                solBackGrand.FirstVertex = New Vector2(aX, aY)
                solBackGrand.SecondVertex = New Vector2(aX + aWidth, aY)
                solBackGrand.ThirdVertex = New Vector2(aX, aY - aHeight)
                solBackGrand.FourthVertex = New Vector2(aX + aWidth, aY - aHeight)
                solBackGrand.Color = New AciColor(aaoaTimeItemStyle.BackgrandColor)
                solBackGrand.Layer = _activityLayer
                _document.AddEntity(solBackGrand)

            Case 1 'hatch
                Dim lwpBackGrand As New LwPolyline
                lwpBackGrand.Vertexes.Add(New LwPolylineVertex(aX, aY))
                lwpBackGrand.Vertexes.Add(New LwPolylineVertex(aX + aWidth, aY))
                lwpBackGrand.Vertexes.Add(New LwPolylineVertex(aX + aWidth, aY - aHeight))
                lwpBackGrand.Vertexes.Add(New LwPolylineVertex(aX, aY - aHeight))
                lwpBackGrand.IsClosed = True
                lwpBackGrand.Color = New AciColor(aaoaTimeItemStyle.BackgrandColor)
                lwpBackGrand.Layer = _activityLayer
                _document.AddEntity(lwpBackGrand)

                ' The outline polyline just added becomes the single boundary path of the hatch.
                Dim hboundaryPaths As New List(Of HatchBoundaryPath)
                Dim epBoundaryPaths As New List(Of EntityObject)
                epBoundaryPaths.Add(lwpBackGrand)
                hboundaryPaths.Add(New HatchBoundaryPath(epBoundaryPaths))

                ' The third argument False makes the hatch non-associative, so it keeps no link to
                ' the boundary polyline.
                Dim hatBackGrand As New Hatch(HatchPattern.Line, hboundaryPaths, False)

                ' A throwaway TimeItemLayout carries only a hatch style and a colour so that
                ' ApplyHatchStyle can be reused; the hatch takes LineColor, not BackgrandColor.
                Dim TypeOfTimeItemInLayer As New TimeItemLayout
                TypeOfTimeItemInLayer._hatchStyle = aaoaTimeItemStyle.BackgrandHatch
                TypeOfTimeItemInLayer._color = aaoaTimeItemStyle.LineColor
                Me.ApplyHatchStyle(TypeOfTimeItemInLayer, hatBackGrand)

                _document.AddEntity(hatBackGrand)
        End Select
    End Sub

    ''' <summary>
    ''' For an ordinary item, draws a vertical link at its end-time column to each non-dummy item
    ''' from GetAOATimeItemsFromStart on another row. Then, when nothing targets it and it owns its
    ''' head point, it joins the other items sharing that head point at its start column. For a
    ''' dummy activity it draws one dotted arrow between the rows of its end point and its head
    ''' point.
    ''' </summary>
    Private Sub DrawItemLinks(aTimeItem As AOATimeItem)
        Dim tmpTimeItem As AOATimeItem
        Dim arrTo As New ArrayList
        Dim arrFrom As New ArrayList
        Dim aX, aY, bY As Single

        Dim LineLeft As Single

        Dim intLine As Integer
        Dim winTitleStyle As AOATimeItemStyle
        Dim lwpFFloat As LwPolyline
        Dim solArrow As Solid
        Dim pWaveLines() As Point

        Dim WPStart, WPEnd As Point

        ' The links in the first loop and the dummy link are placed relative to this X, with the
        ' node offset added or subtracted per case below.
        LineLeft = DateToX(aTimeItem.TimeItem.TimeItemHEEndTime)
        Dim m As Integer

        If aTimeItem.TimeItemProperty <> AOATimeItemProperty.DummyActivity Then
            arrTo = _planDrawer.AOAPlan.AOATimeItemLinkLib.GetAOATimeItemsFromStart(aTimeItem)
            For Each tmpTimeItem In arrTo
                ' Items on the same row (the same AOATimeItems) and dummies are skipped, so only
                ' cross-row connectors are drawn.
                If tmpTimeItem.AOATimeItems IsNot aTimeItem.AOATimeItems _
                    And tmpTimeItem.TimeItemProperty <> AOATimeItemProperty.DummyActivity Then
                    'firstPoint

                    m = _planDrawer.AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(tmpTimeItem.AOATimeItems.AOAItem) - 1

                    ' Row centre: the position minus one is the number of rows above; e.g.
                    ' _originY2 = 100, _rowStep = 20, _scale = 1 and position 3 give m = 2 and aY
                    ' = 100 - 40 - 10 = 50.
                    aY = _originY2 - m * _rowStep * _scale - _rowStep * _scale / 2

                    ' When tmpTimeItem's head point lies on its own row, the link runs just left
                    ' of the node at LineLeft, between aTimeItem's row and tmpTimeItem's row, and
                    ' only the tmpTimeItem end is trimmed.
                    If tmpTimeItem.HeadPoint.AOATimeItem.AOATimeItems Is tmpTimeItem.AOATimeItems Then
                        'headPoint

                        m = _planDrawer.AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(aTimeItem.AOATimeItems.AOAItem) - 1

                        bY = _originY2 - m * _rowStep * _scale - _rowStep * _scale / 2
                        aX = LineLeft - _planDrawer.AOAPlan.ItemPointStyle.Region.X / 4 * _scale

                        If aY > bY Then
                            ' The tmpTimeItem end moves toward bY; e.g. Region.Y = 8, _pointRadius
                            ' = 2 and _scale = 1 shift it by 4 units.
                            aY = aY - _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                        Else
                            aY = aY + _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                        End If

                    Else
                        ' Otherwise the link sits just right of the node and runs from
                        ' tmpTimeItem's row to the row of aTimeItem's end point, with only the
                        ' end-point side trimmed.
                        aX = LineLeft + _planDrawer.AOAPlan.ItemPointStyle.Region.X / 4 * _scale

                        m = _planDrawer.AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(aTimeItem.EndPoint.AOATimeItem.AOATimeItems.AOAItem) - 1

                        bY = _originY2 - m * _rowStep * _scale - _rowStep * _scale / 2

                        If aY > bY Then
                            bY = bY + _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                        Else
                            bY = bY - _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                        End If

                    End If
                    ' In the head-point case the style is aTimeItem's, and a positive
                    ' CalendarFFloat turns the line into a wave; in the other case tmpTimeItem's
                    ' style is used and the line is always straight.
                    If tmpTimeItem.HeadPoint.AOATimeItem.AOATimeItems Is tmpTimeItem.AOATimeItems Then
                        winTitleStyle = _planDrawer.AOAPlan.GetAOATimeItemStyle(aTimeItem)

                        'draw line in dxf files
                        If aTimeItem.TimeItem.CalendarFFloat > 0 Then
                            ' System.Drawing.Point holds integers, so coordinates are multiplied
                            ' by 10 before the implicit rounding and divided by 10 afterwards,
                            ' keeping one decimal place; e.g. 12.34 becomes 123 and then 12.3.
                            WPStart = New Point(aX * 10, bY * 10)
                            WPEnd = New Point(aX * 10, aY * 10)
                            pWaveLines = GetWaveLines(WPStart, WPEnd, 40 * _scale)

                            lwpFFloat = New LwPolyline
                            ' Each wave point becomes one vertex of an open polyline.
                            For intLine = 0 To pWaveLines.Length - 1
                                lwpFFloat.Vertexes.Add(New LwPolylineVertex(pWaveLines(intLine).X / 10, pWaveLines(intLine).Y / 10))
                            Next
                            lwpFFloat.Color = New AciColor(winTitleStyle.LineColor)
                            lwpFFloat.Lineweight = New Lineweight(GetLineWeightFromIndex(winTitleStyle.LineWidth))
                            lwpFFloat.Layer = _activityLayer

                            _document.AddEntity(lwpFFloat)
                        Else
                            DrawWeightedLine(aX, bY, aX, aY, winTitleStyle.LineColor, winTitleStyle.LineWidth, winTitleStyle.LineStyle, _activityLayer)
                        End If

                    Else
                        winTitleStyle = _planDrawer.AOAPlan.GetAOATimeItemStyle(tmpTimeItem)

                        DrawWeightedLine(aX, bY, aX, aY, winTitleStyle.LineColor, winTitleStyle.LineWidth, winTitleStyle.LineStyle, _activityLayer)

                    End If

                    ' An arrowhead is added only when tmpTimeItem is the item that owns its head
                    ' point, and it takes whichever style the branch above chose.
                    If tmpTimeItem.HeadPoint.AOATimeItem Is tmpTimeItem Then
                        solArrow = New Solid
                        ' With the first two vertices equal, the Solid is a triangle. Its tip is
                        ' at (aX, aY) and its base is 4 * _scale wide, 5 * _scale back along the
                        ' line, so it points up when aY is above bY and down otherwise.
                        If aY > bY Then
                            solArrow.FirstVertex = New Vector2(aX, aY)
                            solArrow.SecondVertex = New Vector2(aX, aY)
                            solArrow.ThirdVertex = New Vector2(aX - 2 * _scale, aY - 5 * _scale)
                            solArrow.FourthVertex = New Vector2(aX + 2 * _scale, aY - 5 * _scale)
                        Else
                            solArrow.FirstVertex = New Vector2(aX - 2 * _scale, aY + 5 * _scale)
                            solArrow.SecondVertex = New Vector2(aX + 2 * _scale, aY + 5 * _scale)
                            solArrow.ThirdVertex = New Vector2(aX, aY)
                            solArrow.FourthVertex = New Vector2(aX, aY)
                        End If

                        solArrow.Color = New AciColor(winTitleStyle.LineColor)

                        solArrow.Layer = _activityLayer

                        _document.AddEntity(solArrow)
                    End If
                End If
            Next

            arrTo = _planDrawer.AOAPlan.AOATimeItemLinkLib.GetAOATimeItemsFromTarget(aTimeItem) 'focus on AOAItem with same endPoint
            ' This runs only when no item is returned for aTimeItem's target and aTimeItem owns
            ' its head point.
            If arrTo.Count = 0 And aTimeItem.HeadPoint.AOATimeItem Is aTimeItem Then 'there is no dummyAcitivity with aTimeItem belong to
                arrFrom = _planDrawer.AOAPlan.AOATimeItemLinkLib.GetHAOAItemsFromPoint(aTimeItem.HeadPoint)
                ' More than one entry means at least one other item shares the head point.
                ' Removing aTimeItem leaves just those others, and Remove does nothing if
                ' aTimeItem is absent.
                If arrFrom.Count > 1 Then
                    arrFrom.Remove(aTimeItem)
                    ' These links sit just left of the node at aTimeItem's start time. Each runs
                    ' from another item's trimmed row edge to the centre of aTimeItem's row and
                    ' gets no arrowhead.
                    aX = DateToX(aTimeItem.TimeItem.TimeItemEStarTime)
                    'sut node point
                    aX = aX - _planDrawer.AOAPlan.ItemPointStyle.Region.X / 4 * _scale
                    m = _planDrawer.AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(aTimeItem.AOATimeItems.AOAItem) - 1

                    bY = _originY2 - m * _rowStep * _scale - _rowStep * _scale / 2

                    For Each tmpTimeItem In arrFrom
                        m = _planDrawer.AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(tmpTimeItem.AOATimeItems.AOAItem) - 1

                        aY = _originY2 - m * _rowStep * _scale - _rowStep * _scale / 2

                        ' The other item's end is trimmed toward aTimeItem's row.
                        If bY > aY Then
                            aY = aY + _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                        Else
                            aY = aY - _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                        End If

                        winTitleStyle = _planDrawer.AOAPlan.GetAOATimeItemStyle(tmpTimeItem)

                        DrawWeightedLine(aX, aY, aX, bY, winTitleStyle.LineColor, winTitleStyle.LineWidth, winTitleStyle.LineStyle, _activityLayer)
                    Next
                End If
            End If
        Else
            'dummy activity
            aX = LineLeft - _planDrawer.AOAPlan.ItemPointStyle.Region.X / 4 * _scale
            ' A dummy is drawn just left of its end-time node, from the row of its end point's
            ' item to the row of its head point's item.
            m = _planDrawer.AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(aTimeItem.EndPoint.AOATimeItem.AOATimeItems.AOAItem) - 1
            bY = _originY2 - m * _rowStep * _scale - _rowStep * _scale / 2
            m = _planDrawer.AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(aTimeItem.HeadPoint.AOATimeItem.AOATimeItems.AOAItem) - 1
            aY = _originY2 - m * _rowStep * _scale - _rowStep * _scale / 2

            solArrow = New Solid
            ' Both ends move toward each other by the node offset, and the arrow tip sits at aY,
            ' the head-point end; equal rows fall into the Else branch.
            If aY > bY Then
                bY = bY + _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                aY = aY - _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                DrawWeightedLine(aX, bY, aX, aY, _planDrawer.AOAPlan.AOATimeItemStyles(1).LineColor, _planDrawer.AOAPlan.AOATimeItemStyles(1).LineWidth, _planDrawer.AOAPlan.AOATimeItemStyles(1).LineStyle, _dottedLayer)
                solArrow.FirstVertex = New Vector2(aX, aY)
                solArrow.SecondVertex = New Vector2(aX, aY)
                solArrow.ThirdVertex = New Vector2(aX - 2 * _scale, aY - 5 * _scale)
                solArrow.FourthVertex = New Vector2(aX + 2 * _scale, aY - 5 * _scale)
            Else
                bY = bY - _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                aY = aY + _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                DrawWeightedLine(aX, bY, aX, aY, _planDrawer.AOAPlan.AOATimeItemStyles(1).LineColor, _planDrawer.AOAPlan.AOATimeItemStyles(1).LineWidth, _planDrawer.AOAPlan.AOATimeItemStyles(1).LineStyle, _dottedLayer)
                solArrow.FirstVertex = New Vector2(aX - 2 * _scale, aY + 5 * _scale)
                solArrow.SecondVertex = New Vector2(aX + 2 * _scale, aY + 5 * _scale)
                solArrow.ThirdVertex = New Vector2(aX, aY)
                solArrow.FourthVertex = New Vector2(aX, aY)
            End If

            solArrow.Color = New AciColor(_planDrawer.AOAPlan.AOATimeItemStyles(1).LineColor)

            solArrow.Layer = _dottedLayer

            _document.AddEntity(solArrow)

        End If

    End Sub

    ''' <summary>
    ''' For every event point, draws the connectors leaving it on its right side and those arriving
    ''' on its left side, searching the item list gathered once into arrTemp. Outgoing non-dummy
    ''' links get no arrowhead, and outgoing dummies get a dotted arrow toward their end point.
    ''' Incoming non-dummy links get an arrow into the node and are drawn as a wave when
    ''' CalendarFFloat is positive.
    ''' </summary>
    Private Sub DrawAllItemLinks()

        Dim arrTemp As New ArrayList
        Dim tmpTimeItem As AOATimeItem
        Dim tmpTimeItemPoint As AOATimeItemPoint
        Dim arr As New ArrayList
        ' GetAOATimeItems fills arrTemp, which then serves as the search list for both per-point
        ' queries below.
        _planDrawer.AOAPlan.AOAItems.GetAOATimeItems(arrTemp)
        Dim aX, aY, bY, cY As Single
        Dim intLine As Integer

        Dim winTitleStyle As AOATimeItemStyle
        Dim lwpFFloat As LwPolyline
        Dim solArrow As Solid
        Dim pWaveLines() As Point
        Dim WPStart, WPEnd As Point
        Dim m As Integer

        For Each tmpTimeItemPoint In _planDrawer.AOAPlan.AOATimeItemPoints
            ' arr holds the items whose head point is this point, and their links sit a quarter of
            ' Region.X right of the point time.
            arr = _planDrawer.AOAPlan.AOAItems.GetAOATimeItemsFromHeadPoint(tmpTimeItemPoint, arrTemp)
            'draw start point
            aX = DateToX(tmpTimeItemPoint.PointTime) + _planDrawer.AOAPlan.ItemPointStyle.Region.X / 4 * _scale

            ' aY is the row centre of the item that owns the point, and both loops measure from
            ' it.
            m = _planDrawer.AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(tmpTimeItemPoint.AOATimeItem.AOATimeItems.AOAItem) - 1
            aY = _originY2 - m * _rowStep * _scale - _rowStep * _scale / 2

            For Each tmpTimeItem In arr
                ' Only non-dummy items on another row get a plain connector; the Else branch draws
                ' dummies from any row and draws nothing for same-row non-dummies.
                If tmpTimeItem.TimeItemProperty <> AOATimeItemProperty.DummyActivity And tmpTimeItemPoint.AOATimeItem.AOATimeItems IsNot tmpTimeItem.AOATimeItems Then
                    m = _planDrawer.AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(tmpTimeItem.AOATimeItems.AOAItem) - 1
                    bY = _originY2 - m * _rowStep * _scale - _rowStep * _scale / 2
                    cY = aY
                    ' Only the node end cY is moved to the node edge, while bY stays at the other
                    ' row's centre.
                    If bY > cY Then
                        cY = aY + _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                    Else
                        cY = aY - _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                    End If

                    winTitleStyle = _planDrawer.AOAPlan.GetAOATimeItemStyle(tmpTimeItem)

                    DrawWeightedLine(aX, cY, aX, bY, winTitleStyle.LineColor, winTitleStyle.LineWidth, winTitleStyle.LineStyle, _activityLayer)
                Else
                    If tmpTimeItem.TimeItemProperty = AOATimeItemProperty.DummyActivity Then
                        m = _planDrawer.AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(tmpTimeItem.EndPoint.AOATimeItem.AOATimeItems.AOAItem) - 1
                        bY = _originY2 - m * _rowStep * _scale - _rowStep * _scale / 2
                        cY = aY

                        ' For a dummy both ends are trimmed: cY moves toward the dummy's end-point
                        ' row and bY moves back toward this node.
                        If bY > cY Then
                            cY = aY + _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                            bY = bY - _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                        Else
                            cY = aY - _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                            bY = bY + _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                        End If
                        ' Dummies use the dotted style AOATimeItemStyles(1) on _dottedLayer,
                        ' whatever the item's own style.
                        DrawWeightedLine(aX, cY, aX, bY, _planDrawer.AOAPlan.AOATimeItemStyles(1).LineColor, _planDrawer.AOAPlan.AOATimeItemStyles(1).LineWidth, _planDrawer.AOAPlan.AOATimeItemStyles(1).LineStyle, _dottedLayer)

                        solArrow = New Solid
                        ' The tip is at bY, so the arrow points away from this node toward the
                        ' dummy's end point.
                        If bY > cY Then
                            solArrow.FirstVertex = New Vector2(aX, bY)
                            solArrow.SecondVertex = New Vector2(aX, bY)
                            solArrow.ThirdVertex = New Vector2(aX - 2 * _scale, bY - 5 * _scale)
                            solArrow.FourthVertex = New Vector2(aX + 2 * _scale, bY - 5 * _scale)
                        Else
                            solArrow.FirstVertex = New Vector2(aX - 2 * _scale, bY + 5 * _scale)
                            solArrow.SecondVertex = New Vector2(aX + 2 * _scale, bY + 5 * _scale)
                            solArrow.ThirdVertex = New Vector2(aX, bY)
                            solArrow.FourthVertex = New Vector2(aX, bY)
                        End If

                        solArrow.Color = New AciColor(_planDrawer.AOAPlan.AOATimeItemStyles(1).LineColor)

                        solArrow.Layer = _dottedLayer

                        _document.AddEntity(solArrow)
                    End If
                End If
            Next

            ' arr now holds the items whose end point is this point, and their links sit a quarter
            ' of Region.X left of the point time.
            arr = _planDrawer.AOAPlan.AOAItems.GetAOATimeItemsFromEndPoint(tmpTimeItemPoint, arrTemp)
            'draw end point
            aX = DateToX(tmpTimeItemPoint.PointTime) - _planDrawer.AOAPlan.ItemPointStyle.Region.X / 4 * _scale

            m = _planDrawer.AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(tmpTimeItemPoint.AOATimeItem.AOATimeItems.AOAItem) - 1
            aY = _originY2 - m * _rowStep * _scale - _rowStep * _scale / 2

            For Each tmpTimeItem In arr
                ' Dummies and same-row items get nothing in this pass, because their links were
                ' handled from the head-point side.
                If tmpTimeItem.TimeItemProperty <> AOATimeItemProperty.DummyActivity And tmpTimeItemPoint.AOATimeItem.AOATimeItems IsNot tmpTimeItem.AOATimeItems Then
                    m = _planDrawer.AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(tmpTimeItem.AOATimeItems.AOAItem) - 1
                    bY = _originY2 - m * _rowStep * _scale - _rowStep * _scale / 2
                    cY = aY

                    ' The node end cY is trimmed toward the other item's row; bY stays at that
                    ' row's centre.
                    If cY > bY Then
                        cY = aY - _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                    Else
                        cY = aY + _planDrawer.AOAPlan.ItemPointStyle.Region.Y / _pointRadius * _scale
                    End If

                    winTitleStyle = _planDrawer.AOAPlan.GetAOATimeItemStyle(tmpTimeItem)

                    ' The wave is built as in DrawItemLinks, with tenth-unit precision through the
                    ' integer Point conversion.
                    If tmpTimeItem.TimeItem.CalendarFFloat > 0 Then
                        WPStart = New Point(aX * 10, bY * 10)
                        WPEnd = New Point(aX * 10, cY * 10)
                        pWaveLines = GetWaveLines(WPStart, WPEnd, 40 * _scale)

                        lwpFFloat = New LwPolyline
                        For intLine = 0 To pWaveLines.Length - 1
                            lwpFFloat.Vertexes.Add(New LwPolylineVertex(pWaveLines(intLine).X / 10, pWaveLines(intLine).Y / 10))
                        Next
                        lwpFFloat.Color = New AciColor(winTitleStyle.LineColor)
                        lwpFFloat.Lineweight = New Lineweight(GetLineWeightFromIndex(winTitleStyle.LineWidth))
                        lwpFFloat.Layer = _activityLayer

                        _document.AddEntity(lwpFFloat)
                    Else
                        DrawWeightedLine(aX, bY, aX, cY, winTitleStyle.LineColor, winTitleStyle.LineWidth, winTitleStyle.LineStyle, _activityLayer)
                    End If

                    ' The tip is at cY, the trimmed node end, so each incoming arrow points into
                    ' the node: upward when the node's row is above and downward otherwise.
                    solArrow = New Solid
                    If cY > bY Then
                        solArrow.FirstVertex = New Vector2(aX, cY)
                        solArrow.SecondVertex = New Vector2(aX, cY)
                        solArrow.ThirdVertex = New Vector2(aX - 2 * _scale, cY - 5 * _scale)
                        solArrow.FourthVertex = New Vector2(aX + 2 * _scale, cY - 5 * _scale)
                    Else
                        solArrow.FirstVertex = New Vector2(aX - 2 * _scale, cY + 5 * _scale)
                        solArrow.SecondVertex = New Vector2(aX + 2 * _scale, cY + 5 * _scale)
                        solArrow.ThirdVertex = New Vector2(aX, cY)
                        solArrow.FourthVertex = New Vector2(aX, cY)
                    End If

                    solArrow.Color = New AciColor(winTitleStyle.LineColor)

                    solArrow.Layer = _activityLayer

                    _document.AddEntity(solArrow)

                End If
            Next
        Next
    End Sub

End Class
