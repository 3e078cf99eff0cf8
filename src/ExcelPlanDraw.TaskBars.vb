' Draws Gantt task bars and the links between them as shapes on an Excel worksheet through COM
' interop. DrawTimeItems first deletes shapes from an earlier run that carry a fixed name. It then
' walks the gantt rows in order, sizes each bar from its row height and turns dates into X
' positions with GetColumnX. For each row it may also draw an actual-dates bar, a progress
' rectangle and cell texts, and it adds points to FrontLinePoints. DrawTimeItemLinks2 reads line
' settings with VLookup, then draws an arrow for every outgoing link of each data row. Both depend
' on startganttcolnum and GanttworkSheet being set first.
Imports Microsoft.Office.Interop
Imports System.Drawing
Partial Public Class ExcelPlanDraw

    ''' <summary>
    ''' Does nothing when there are no gantt rows, so _ganttRows(0) below always exists.
    ''' </summary>
    Private Sub DrawTimeItems()
        If _ganttRows.Count = 0 Then
            Exit Sub
        End If
        Dim Xoffset, Rowheight, RowHeightHalf, TodayXoffset As Int32
        Dim actualrowheight, actualbarlength As Single
        Dim FirstRowTimeItemLayout As TimeItemLayout = Nothing
        Dim actualbarstartXoffset, TextClolNum, actualbarYoffset As Int32
        Dim maxx As Int64
        Dim _shape As Excel.Shape
        Dim i, textrowheight, _FixedHeight, j As Int32
        ' maxx is the right edge of the sheet's last column minus 1. Every bar start and length
        ' below is clamped to it so shapes stay inside the sheet.
        maxx = GanttworkSheet.Range(RowColToExcelRange(1, GanttworkSheet.Columns.Count, 0, 0)).Left + GanttworkSheet.Range(RowColToExcelRange(1, GanttworkSheet.Columns.Count, 0, 0)).Width - 1
        ' Runs backwards because deleting a shape shifts the indices of the shapes after it. Only
        ' shapes named like the progress rectangles created further down are removed, so a redraw
        ' replaces them instead of stacking them.
        For j = GanttworkSheet.Shapes.Count To 1 Step -1
            _shape = GanttworkSheet.Shapes.Item(j)
            If _shape.Name = ResourceStrings3.StringTable.Get(1992) Then
                _shape.Delete()
            End If
        Next
        Try
            ' Resets the front-line polyline to one point: today's X at the top of the first gantt
            ' row. If GetColumnX throws, the error is swallowed and TodayXoffset stays 0.
            ReDim FrontLinePoints(0) '设置要绘制的实体图形的数组的下标
            TodayXoffset = CInt(GetColumnX(DefineTodayTime, startganttcolnum))
            FrontLinePoints(0) = New Point(TodayXoffset, GanttworkSheet.Range(RowColToExcelRange(_ganttRows(0).TimeItemRowNum, startganttcolnum, 0, 0)).Top)
        Catch ex As Exception
        End Try
        '取得当前的表格宽度，并用该宽度与任务横坐标比较，如果大于当前表格宽度，则不画任务
        If DrawActualBar Then
            Try

                ' The actual-bar layout is looked up once for all rows. If the lookup fails it
                ' stays Nothing, and the actual-bar drawing and texts in the loop then throw into
                ' their own empty catches.
                FirstRowTimeItemLayout = _timeItemLayouts.GetFromName(DrawActualBarStyleName)
                If FirstRowTimeItemLayout._timeItemStyle = ExcelPlanModule.TimeItemStyle.Image Then '如果是图片子弹
                    FirstRowTimeItemLayout.UseImage = FirstRowTimeItemLayout._imageIndex
                    FirstRowTimeItemLayout.UseLayout = FirstRowTimeItemLayout.ImageLayout
                End If
            Catch ex As Exception

            End Try
        End If

        For i = 0 To _ganttRows.Count - 1   '循环开始画任务
            ' Hidden rows are skipped completely, so they add no shapes and no front-line points.
            If CType(GanttworkSheet.Rows(_ganttRows(i).TimeItemRowNum), Microsoft.Office.Interop.Excel.Range).Hidden Then
                Continue For
            End If
            If DesignatedRowheight > 0 Then
                CType(GanttworkSheet.Rows(_ganttRows(i).TimeItemRowNum), Microsoft.Office.Interop.Excel.Range).RowHeight = DesignatedRowheight
            End If
            Dim TimeItemLayout As TimeItemLayout

            TimeItemLayout = _timeItemLayouts.GetFromName(_ganttRows(i).TimeItemLayoutName)
            ' A normal item with zero TimeItemTFloat, plus either a non-empty relation or an end
            ' equal to the project end, is redrawn with one fixed shared layout instead of its
            ' own.
            If _ganttRows.Item(i).TimeItemType = TimeItemTypeEnum.NormalTimeItem And _ganttRows.Item(i).TimeItemTFloat = 0 And (_ganttRows.Item(i).TimeItemRelation <> "" Or _ganttRows.Item(i).TimeItemEEndTime = _ganttRows.ProjectEndTime) Then
                TimeItemLayout = _timeItemLayouts.GetFromName(ResourceStrings3.StringTable.Get(2022))
            End If
            ' Bar height is the row height minus 2, scaled by RowScale, or the layout's fixed
            ' height. It is then capped at the row height and raised to at least 1. Example: a 20
            ' pt row with RowScale 0.5 gives 18 * 0.5 = 9; a fixed height of 30 is capped to 20.
            RowHeightHalf = CType(GanttworkSheet.Rows(_ganttRows(i).TimeItemRowNum), Microsoft.Office.Interop.Excel.Range).Height - 2
            RowHeightHalf = RowHeightHalf * RowScale
            If TimeItemLayout._FixedHeightUse Then
                RowHeightHalf = TimeItemLayout._FixedHeight
            End If
            _FixedHeight = CType(GanttworkSheet.Rows(_ganttRows(i).TimeItemRowNum), Microsoft.Office.Interop.Excel.Range).Height
            If RowHeightHalf > _FixedHeight Then '这个条形高度大于当前任务项的行高，则把rowheighthalf给行高
                RowHeightHalf = _FixedHeight
            End If
            If RowHeightHalf < 1 Then
                RowHeightHalf = 1
            End If
            Xoffset = GetColumnX(_ganttRows(i).TimeItemEStarTime, startganttcolnum) '要画的横坐标
            ' Y of the bar's top, so the bar sits centred in its row. Example: top 100, row 20,
            ' bar 9 gives 100 + 10 - 4.5 = 105.5, which CInt rounds to 106.
            Rowheight = CInt(GanttworkSheet.Range(RowColToExcelRange(_ganttRows(i).TimeItemRowNum, startganttcolnum, 0, 0)).Top + GanttworkSheet.Range(RowColToExcelRange(_ganttRows(i).TimeItemRowNum, startganttcolnum, 0, 0)).Height / 2 - RowHeightHalf / 2)
            If Xoffset > maxx Then    '这个条形的开始坐标大于最大X的时候,就不画了
                Xoffset = maxx
            End If
            Dim Xwidth As Int32
            Xwidth = GetColumnX(_ganttRows(i).TimeItemEEndTime, startganttcolnum) - Xoffset '画的长度
            ' Milestones become a square with side equal to the bar height, shifted left by half
            ' of it so they centre on the start date. Example: height 9 gives width 9 and Xoffset
            ' - 4.5, rounded when stored in the Int32.
            If _ganttRows.Item(i).TimeItemType = TimeItemTypeEnum.Milestone_Start Or _ganttRows.Item(i).TimeItemType = TimeItemTypeEnum.Milestone_End Then
                Xwidth = RowHeightHalf
                Xoffset = Xoffset - Xwidth / 2
            End If
            ' Trims the length so the bar ends at least one point before maxx.
            If Xwidth > (maxx - Xoffset - 1) Then '画的长度大于gunticharttable这个表格的最大横向值，就调整画的长度
                Xwidth = maxx - Xoffset - 1
            End If
            ' With WhichImageUse 0 the layout's own image is used. Any other value takes a per-row
            ' picture from ExcelGanttRows(i) via GetItemPicture.
            If TimeItemLayout._timeItemStyle = ExcelPlanModule.TimeItemStyle.Image Then '如果是图片子弹
                If TimeItemLayout.WhichImageUse = 0 Then '使用边框中选择的图片
                    TimeItemLayout.UseImage = TimeItemLayout._imageIndex
                    TimeItemLayout.UseLayout = TimeItemLayout.ImageLayout
                Else
                    TimeItemLayout.UseImage = GetItemPicture(ExcelGanttRows(i))
                    TimeItemLayout.UseLayout = ExcelGanttRows(i).ImageLayout
                End If
            End If
            Try
                If DrawActualBar = False Then
                    DrawTimeItem(GanttworkSheet, TimeItemLayout, Xoffset, Rowheight, Xwidth, RowHeightHalf)
                Else
                    ' In actual-bar mode the planned bar gets half the height minus 2, at least 1.
                    ' The actual bar goes 2 points below it. Example: 18 gives 7, so the planned
                    ' bar starts at Rowheight and the actual bar at Rowheight + 9. RowHeightHalf
                    ' is overwritten, so the progress rectangle and front line below use the
                    ' halved height.
                    actualrowheight = RowHeightHalf / 2 - 2
                    If actualrowheight < 1 Then
                        actualrowheight = 1
                    End If
                    RowHeightHalf = CInt(actualrowheight)
                    DrawTimeItem(GanttworkSheet, TimeItemLayout, Xoffset, Rowheight, Xwidth, actualrowheight)
                    ' The actual bar is drawn only when the actual start is strictly before the
                    ' actual end. It is clamped to maxx the same way as the planned bar.
                    If _ganttRows(i).TimeItemActualStarttime < _ganttRows(i).TimeItemActualEndtime Then
                        actualbarstartXoffset = GetColumnX(_ganttRows(i).TimeItemActualStarttime, startganttcolnum)
                        actualbarYoffset = CInt(Rowheight + actualrowheight + 2)
                        If actualbarstartXoffset > maxx Then
                            actualbarstartXoffset = maxx
                        End If
                        actualbarlength = GetColumnX(_ganttRows(i).TimeItemActualEndtime, startganttcolnum) - actualbarstartXoffset
                        If actualbarlength > (maxx - actualbarstartXoffset - 1) Then
                            actualbarlength = (maxx - actualbarstartXoffset - 1)
                        End If
                        DrawTimeItem(GanttworkSheet, FirstRowTimeItemLayout, actualbarstartXoffset, actualbarYoffset, actualbarlength, actualrowheight)
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                ' The progress rectangle's length is FinishPercentage times the bar length, for
                ' example 0.4 * 100 = 40. Its height is _PercentWidth, centred on the bar. The
                ' name it gets is the one deleted at the start of this method.
                If ShowProgress And _ganttRows(i).FinishPercentage > 0 Then
                    _shape = GanttworkSheet.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRectangle, Xoffset, Rowheight + RowHeightHalf / 2 - TimeItemLayout._PercentWidth / 2, _ganttRows(i).FinishPercentage * Xwidth, TimeItemLayout._PercentWidth)
                    _shape.Fill.ForeColor.RGB = RGB(TimeItemLayout._PercentColor.R, TimeItemLayout._PercentColor.G, TimeItemLayout._PercentColor.B)
                    _shape.Line.Weight = 1
                    _shape.Line.ForeColor.RGB = RGB(TimeItemLayout._frameColor.R, TimeItemLayout._frameColor.G, TimeItemLayout._frameColor.B)
                    _shape.Name = ResourceStrings3.StringTable.Get(1992)
                End If
            Catch ex As Exception
            End Try
            Try
                ' An item with TimeItemJibie 0 that started before today and is not finished bends
                ' the front line. Two points are added: the progress point on the bar's centre
                ' line, then today's X about half a row lower. Every other row adds only the today
                ' point, which keeps the line vertical there.
                If _ganttRows(i).TimeItemJibie = 0 And _ganttRows(i).TimeItemEStarTime < DefineTodayTime And _ganttRows(i).FinishPercentage < 1 Then
                    ' ReDim Preserve keeps the earlier points and grows the array by the number of
                    ' points being appended.
                    ReDim Preserve FrontLinePoints(0 To FrontLinePoints.Length - 1 + 2)
                    FrontLinePoints(FrontLinePoints.Length - 2) = New Point(CInt(Xoffset + _ganttRows(i).FinishPercentage * Xwidth), Rowheight + RowHeightHalf / 2)
                    FrontLinePoints(FrontLinePoints.Length - 1) = New Point(TodayXoffset, Rowheight + RowHeightHalf / 2 + _FixedHeight / 2)
                Else
                    ReDim Preserve FrontLinePoints(0 To FrontLinePoints.Length - 1 + 1)
                    FrontLinePoints(FrontLinePoints.Length - 1) = New Point(TodayXoffset, Rowheight + RowHeightHalf / 2 + _FixedHeight / 2)
                End If
            Catch ex As Exception
            End Try
            TextClolNum = hidecol + 2
            Try

                If DrawActualBar = False Then
                    textrowheight = CInt(RowHeightHalf)
                Else
                    textrowheight = CInt(actualrowheight)
                End If

                ' Each layout text's Text is read as a column offset from hidecol. Non-numeric
                ' text falls back to hidecol + 2. The cell at that column in the item's row goes
                ' to DrawCellText together with the bar geometry.
                For j = 0 To TimeItemLayout.LayoutTexts.Count - 1 '画文本
                    Try
                        TextClolNum = CInt(TimeItemLayout.LayoutTexts(j).Text) + hidecol
                    Catch ex As Exception
                        TextClolNum = hidecol + 2
                    End Try
                    DrawCellText(GanttworkSheet, Xoffset, Rowheight, Xwidth, textrowheight, TimeItemLayout.LayoutTexts(j), GanttworkSheet.Range(RowColToExcelRange(_ganttRows(i).TimeItemRowNum, TextClolNum, 0, 0)))
                Next
                ' The actual bar's texts follow the same column rule, using the actual bar's
                ' position and height.
                If DrawActualBar AndAlso _ganttRows(i).TimeItemActualStarttime < _ganttRows(i).TimeItemActualEndtime Then
                    For j = 0 To FirstRowTimeItemLayout.LayoutTexts.Count - 1 '画文本
                        Try
                            TextClolNum = CInt(FirstRowTimeItemLayout.LayoutTexts(j).Text) + hidecol
                        Catch ex As Exception
                            TextClolNum = hidecol + 2
                        End Try
                        DrawCellText(GanttworkSheet, actualbarstartXoffset, actualbarYoffset, actualbarlength, actualrowheight, FirstRowTimeItemLayout.LayoutTexts(j), GanttworkSheet.Range(RowColToExcelRange(_ganttRows(i).TimeItemRowNum, TextClolNum, 0, 0)))
                    Next
                End If
            Catch ex As Exception
            End Try
            ' When licright is 0, a message is shown once index 10 has been drawn, and the method
            ' returns. At most 11 rows get drawn and the remaining rows are left out.
            If ExcelPlanModule.licright = 0 Then
                If i >= 10 Then
                    MsgBox(ResourceStrings3.StringTable.Get(2034), MsgBoxStyle.OkOnly, ResourceStrings3.StringTable.Get(2064))
                    Exit Sub
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Joins the task bars with arrows. Each link connects the start or end date of its source row
    ''' to the start or end date of its target row, as chosen by its link style.
    ''' </summary>
    Private Sub DrawTimeItemLinks2()
        Dim startpoint, endpoint As Point
        ' These three lookups read columns 3, 4 and 5 of the same settings row in InteropSheet:
        ' line style, width, and a KnownColor value for the line colour.
        _linkLineStyle.linestyle = ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(2076), InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 3, False)
        _linkLineStyle.linewidth = ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(2076), InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 4, False)
        _linkLineStyle.linecolor = Color.FromKnownColor(ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(2076), InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 5, False))
        Dim colindex As Int32
        Dim EndColumnNum As Int32
        ' The last filled row of the given column plus one. It serves as the inclusive upper row
        ' bound of the loop.
        EndColumnNum = Me.GanttworkSheet.Range(ResourceStrings3.StringTable.Get(1636)).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row + 1
        ' Also read from the settings table, then used as the decimal-digit count for Math.Round
        ' below.
        colindex = ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1748), InteropSheet.Range(ResourceStrings3.StringTable.Get(772)), 3, False)
        Dim id As Int32
        For id = DataRowStart To EndColumnNum
            Dim outgoingLinks As ArrayList
            Dim timeitemindex As String
            Try
                timeitemindex = 0
                ' Rows with an empty key cell are skipped. So is any row where reading or
                ' converting the cell throws.
                If Me.GanttworkSheet.Range(ResourceStrings3.StringTable.Get(1946) & id.ToString).Value.ToString = "" Then
                    Continue For
                Else
                    ' Int truncates the cell value to a whole number before it is stored in the
                    ' String timeitemindex and used as a key.
                    timeitemindex = Int(Me.GanttworkSheet.Range(ResourceStrings3.StringTable.Get(1946) & id.ToString).Value)
                End If
            Catch ex As Exception
                Continue For
            End Try
            outgoingLinks = Me._ganttRows.TimeItemLinks.GetLinksFromStart(Me._ganttRows.GetTimeItemFormKey(timeitemindex))
            startpoint.Y = id
            ' Each step is stored in the Int32 Y, so intermediate values are rounded. The result
            ' is the row's top plus half its height minus that half rounded to colindex digits,
            ' which lands near the row's top.
            startpoint.Y = Me.GanttworkSheet.Range(ResourceStrings3.StringTable.Get(1946) & id.ToString).Top
            startpoint.Y = startpoint.Y + Me.GanttworkSheet.Range(ResourceStrings3.StringTable.Get(1946) & id.ToString).RowHeight / 2
            startpoint.Y = startpoint.Y - Math.Round(Me.GanttworkSheet.Range(ResourceStrings3.StringTable.Get(1946) & id.ToString).RowHeight / 2, colindex)
            Dim bb As TimeItemRelation
            For Each bb In outgoingLinks
                ' Match returns the target code's 1-based position in the lookup range. That
                ' position is then reused as a row number in the same column as the source rows.
                endpoint.Y = Me.WorksheetFunctions.Match(bb.Target.TimeItemCode, Me.GanttworkSheet.Range(ResourceStrings3.StringTable.Get(634)), 0)
                timeitemindex = endpoint.Y
                endpoint.Y = Me.GanttworkSheet.Range(ResourceStrings3.StringTable.Get(1946) & timeitemindex.ToString).Top
                endpoint.Y = endpoint.Y + +Me.GanttworkSheet.Range(ResourceStrings3.StringTable.Get(1946) & timeitemindex.ToString).RowHeight / 2
                endpoint.Y = endpoint.Y - Math.Round(Me.GanttworkSheet.Range(ResourceStrings3.StringTable.Get(1946) & timeitemindex.ToString).RowHeight / 2, colindex)
                ' The link style picks the edges to connect. StartToStop, for example, joins the
                ' source's start date to the target's end date.
                Select Case bb.TimeItemLinkStyle
                    Case ExcelPlanModule.TimeItemLinkStyle.StartToStop ' 开始――>完成
                        startpoint.X = GetColumnX(bb.Start.TimeItemEStarTime, startganttcolnum)
                        endpoint.X = GetColumnX(bb.Target.TimeItemEEndTime, startganttcolnum)
                    Case ExcelPlanModule.TimeItemLinkStyle.StartToStart '开始――>开始
                        startpoint.X = GetColumnX(bb.Start.TimeItemEStarTime, startganttcolnum)
                        endpoint.X = GetColumnX(bb.Target.TimeItemEStarTime, startganttcolnum)
                    Case ExcelPlanModule.TimeItemLinkStyle.StopToStart '完成――>开始
                        startpoint.X = GetColumnX(bb.Start.TimeItemEEndTime, startganttcolnum)
                        endpoint.X = GetColumnX(bb.Target.TimeItemEStarTime, startganttcolnum)
                    Case ExcelPlanModule.TimeItemLinkStyle.StopToStop '完成――>完成
                        startpoint.X = GetColumnX(bb.Start.TimeItemEEndTime, startganttcolnum)
                        endpoint.X = GetColumnX(bb.Target.TimeItemEEndTime, startganttcolnum)
                End Select
                ' The link style is passed along with the two points, so DrawLinkArrow can shape
                ' the arrow for that kind of link.
                DrawLinkArrow(startpoint, endpoint, _linkLineStyle, bb.TimeItemLinkStyle)
            Next

        Next
    End Sub


End Class
