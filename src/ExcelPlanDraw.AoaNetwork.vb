' Draws an activity-on-arrow network onto AOAworkSheet as Excel shapes, one sheet row per AOA
' item, and recurses into nested SubAOAs. For each time item, GetFractionalColumnX turns the early
' start, the early end and the early end plus free float into horizontal point positions. Those
' positions are trimmed for node size and for the sheet's right edge, and then nodes, bars, float
' connectors, dashed tails, name labels and layout cell texts are drawn. DataRowStart is shared
' state: it is the row being drawn, and it advances once per item without SubAOAs, so a nested
' call continues from the row where its caller stopped. Progress-line points are appended to the
' shared FrontLinePoints array, and an error in one item is added to _errorLog so the loop can go
' on to the next item.
Imports ExcelPlanAddin.ExcelPlanModule
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Reflection
Imports Microsoft.Office.Interop.Excel
Imports System.Drawing
Imports System.CodeDom

Partial Public Class ExcelPlanDraw


#Region "绘制Gantt图时所用到的元素"
    ''' <summary>
    ''' Besides its use for Gantt charts, this column sets the vertical reference cell for drawy,
    ''' and it is the left end of the split-line range drawn before a nested AOA.
    ''' </summary>
    Dim _ganttStartColumn As Integer   '该项目所画Gantt图的开始列
#End Region
    ''' <summary>
    ''' Expects DataRowStart to point at the first row to draw. It is called again for each SubAOAs
    ''' collection, so one call covers a whole subtree of rows.
    ''' </summary>
    Private Sub DrawAoaNetwork(ByVal items As AOAItems)
        Dim i As Integer
        Dim TodayLen As Integer
        Dim rigstarttime As Single
        Try
            ' TodayLen is the x position of DefineTodayTime, the end point of every progress-line
            ' segment. It stays 0 when _ganttRows is empty or the lookup throws.
            If _ganttRows.Count > 0 Then
                TodayLen = GetFractionalColumnX(DefineTodayTime, EndAoaColumn)
            End If
        Catch ex As Exception
            _errorLog &= "获取到当前进度日所在绘图点时出错，错误信息为：" & ex.Message & vbCrLf
        End Try

        ' The right edge in points of the sheet's last column, less one point. Every x position
        ' below is clamped to this value so shapes never extend past the sheet.
        Dim Coldiff As Long = AOAworkSheet.Range(ExcelPlanModule.RowColToExcelRange(1, AOAworkSheet.Columns.Count, 0, 0), Type.Missing).Left + AOAworkSheet.Range(ExcelPlanModule.RowColToExcelRange(1, AOAworkSheet.Columns.Count, 0, 0), Type.Missing).Width - 1
        With items
        For i = 0 To .Count - 1
            Try
            ' Once licright is below 2 and drawing has reached seven rows past startaoarownum, a
            ' message box is shown and this call returns. A recursive caller then resumes its own
            ' loop, meets the same check on its next item, and also returns.
            If (ExcelPlanModule.licright < 2) And (DataRowStart >= startaoarownum + 7 * 1) Then
                MsgBox("您的注册授权已到期，请重新购买授权ID。" & vbCrLf & "插件功能已受限制！", ,
                   "无限授权ID(永久授权)：<LICENSE_ID>")
                Exit Sub
            End If
            ' Ensures at most one progress-line entry per row: it is set once a two-point pair has
            ' been added for an item in this row.
            Dim isdummy As Boolean = False
            Dim sglitemHeight As Single = AOAworkSheet.Rows(DataRowStart, Type.Missing).RowHeight
            ' Vertical centre of the current row, measured from the top of the cell at
            ' DataRowStart in the Gantt start column. Every shape on this row is centred on it.
            Dim drawy As Single = AOAworkSheet.Range(ExcelPlanModule.RowColToExcelRange(DataRowStart, _ganttStartColumn, 0, 0), Type.Missing).Top + sglitemHeight * 1 / 2
            Dim rigendtime As Single

            Dim rigftime As Single
            Dim rigtotaltime As Single
            For i0 = 0 To .Item(i).AOATimeItems.Count - 1
                If .Item(i).AOATimeItems.Item(i0).TimeItemProperty = AOATimeItemProperty.DummyActivity Then
                    Continue For
                End If
                ' The three x positions come from early start, early end, and early end plus free
                ' float (TimeItemFFloat, added as ticks).
                rigstarttime = GetFractionalColumnX(.Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemEStarTime, EndAoaColumn)
                rigendtime = GetFractionalColumnX(.Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemEEndTime, EndAoaColumn)
                rigftime = GetFractionalColumnX(.Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemEEndTime.AddTicks(.Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemFFloat), EndAoaColumn)
                ' rigtotaltime begins at the float end, and the end-node inset below pulls it
                ' left. It is therefore the far right of everything drawn for the item, and the
                ' later ordering checks keep rigftime and rigendtime at or below it.
                rigtotaltime = rigftime
                ' These copies keep the untrimmed start and end. The progress-line point is
                ' interpolated on them, so node insets and edge clamping do not shift it.
                Dim isgptchitemstarttime As Single = rigstarttime
                Dim isgptchitemendtime As Single = rigendtime
                Select Case .Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemType
                    Case TimeItemTypeEnum.NormalTimeItem, TimeItemTypeEnum.LineTimeItem
                        ' The start node is drawn only by the item that owns the head point, so a
                        ' node shared by several arrows is drawn once.
                        If .Item(i).AOATimeItems.Item(i0).HeadPoint.AOATimeItem Is .Item(i).AOATimeItems.Item(i0) Then
                            DrawPointItem(.Item(i).AOATimeItems.Item(i0), _aoaCode.ItemPointStyle.Shape, rigstarttime, drawy, ExcelPlanModule.GetSerielStringfromNum(.Item(i).AOATimeItems.Item(i0).HeadPoint.PointNum, _aoaCode.ItemPointStyle.CodingStyle))
                        End If
                        ' If the head node belongs to an item in the same collection, the arrow
                        ' begins after half the node width, but only for circle, picture and
                        ' square shapes. For any other shape the start is not moved in this
                        ' branch, and when the node belongs to another collection the start moves
                        ' a quarter of the width.
                        If .Item(i).AOATimeItems.Item(i0).HeadPoint.AOATimeItem.AOATimeItems Is .Item(i).AOATimeItems.Item(i0).AOATimeItems Then
                            Select Case _aoaCode.ItemPointStyle.Shape
                                Case ShapeComboBox.AOAPointShape.Circle, ShapeComboBox.AOAPointShape.PUBImage, ShapeComboBox.AOAPointShape.Square
                                    rigstarttime += _aoaCode.ItemPointStyle.Region.X / 2
                            End Select
                        Else
                            rigstarttime += _aoaCode.ItemPointStyle.Region.X / 4
                        End If
                        ' Only the item that owns the end point draws the end node. The node is
                        ' placed at rigtotaltime, before that value is inset for the node width.
                        If .Item(i).AOATimeItems.Item(i0).EndPoint.AOATimeItem Is .Item(i).AOATimeItems.Item(i0) Then
                            Select Case _aoaCode.ItemPointStyle.CodingStyle
                                Case CodeNumStyle.UpperEnglishName, CodeNumStyle.Sequence, CodeNumStyle.Roman
                                    DrawPointItem(.Item(i).AOATimeItems.Item(i0), _aoaCode.ItemPointStyle.Shape, rigtotaltime, drawy, ExcelPlanModule.GetSerielStringfromNum(.Item(i).AOATimeItems.Item(i0).EndPoint.PointNum, _aoaCode.ItemPointStyle.CodingStyle))
                                Case CodeNumStyle.Time
                                    ' With the Figured scale style, the node label is the end
                                    ' date. Otherwise it is the elapsed scale units since
                                    ' _projectStartTime.
                                    If _dateScaler.UnitDrawStyle = UnitDrawStyles.Figured Then
                                        DrawPointItem(.Item(i).AOATimeItems(i0), _aoaCode.ItemPointStyle.Shape, rigtotaltime, drawy, .Item(i).AOATimeItems.Item(i0).EndPoint.PointTime.ToShortDateString)
                                    Else
                                        ' Elapsed ticks are divided by TimeSpanPerUnit and rounded
                                        ' to PointNumDot decimals. For example, 36 hours on a
                                        ' one-day unit gives 1.5, and with PointNumDot 0,
                                        ' Math.Round's default to-even rule turns that into 2.
                                        Dim timestr As String = Math.Round((.Item(i).AOATimeItems.Item(i0).EndPoint.PointTime.Subtract(_projectStartTime).Ticks / _dateScaler.TimeSpanPerUnit), _aoaCode.PointNumDot)
                                        DrawPointItem(.Item(i).AOATimeItems.Item(i0), _aoaCode.ItemPointStyle.Shape, rigtotaltime, drawy, timestr)
                                    End If
                            End Select

                        End If
                        ' Mirrors the start inset: the right end is pulled in by half or a quarter
                        ' of the node width, so the arrow stops at the end node's edge.
                        If .Item(i).AOATimeItems.Item(i0).EndPoint.AOATimeItem.AOATimeItems Is .Item(i).AOATimeItems.Item(i0).AOATimeItems Then
                            Select Case _aoaCode.ItemPointStyle.Shape
                                Case ShapeComboBox.AOAPointShape.Circle, ShapeComboBox.AOAPointShape.PUBImage, ShapeComboBox.AOAPointShape.Square
                                    rigtotaltime -= _aoaCode.ItemPointStyle.Region.X / 2
                            End Select
                        Else
                            rigtotaltime -= _aoaCode.ItemPointStyle.Region.X / 4
                        End If
                        ' An item that starts beyond the right edge ends this row's inner loop, so
                        ' later items in the row are not drawn at all.
                        If rigstarttime > Coldiff Then
                            Exit For
                        End If
                        If rigendtime > Coldiff Then
                            rigendtime = Coldiff
                        End If
                        If rigftime > Coldiff Then
                            rigftime = Coldiff
                        End If
                        If rigtotaltime > Coldiff Then
                            rigtotaltime = Coldiff
                        End If
                        ' Enforces start <= end <= float end <= total by pulling each left value
                        ' down to the next one. For example, start 110, end 300, float end 350 and
                        ' total 340 after insets give a float end of 340.
                        If rigtotaltime < rigftime Then
                            rigftime = rigtotaltime
                        End If
                        If rigftime < rigendtime Then
                            rigendtime = rigftime
                        End If
                        If rigendtime < rigstarttime Then
                            rigstarttime = rigendtime
                        End If '点和箭头不得超过边框

                        Dim thisitemstyle As AOATimeItemStyle
                        Select Case .Item(i).AOATimeItems.Item(i0).TimeItemProperty

                            Case AOATimeItemProperty.ActualActivity
                                ' Actual activities use style 0. If total float is zero or
                                ' negative and the item has any link starting or ending at it,
                                ' they switch to style 3.
                                thisitemstyle = _aoaCode.AOATimeItemStyles.Item(0)
                                If (.Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemTFloat <= 0) And .Item(i).AOATimeItems.Item(i0).TimeItemProperty = AOATimeItemProperty.ActualActivity Then
                                    If (_ganttRows.TimeItemLinks.GetLinksFromStart(.Item(i).AOATimeItems.Item(i0).TimeItem).Count > 0) Or (_ganttRows.TimeItemLinks.GetLinksFromTarget(.Item(i).AOATimeItems.Item(i0).TimeItem).Count > 0) Then
                                        thisitemstyle = _aoaCode.AOATimeItemStyles.Item(3)
                                    End If
                                End If
                            Case AOATimeItemProperty.DummyActivity
                                thisitemstyle = _aoaCode.AOATimeItemStyles.Item(1)
                            Case AOATimeItemProperty.TimeActivity
                                thisitemstyle = _aoaCode.AOATimeItemStyles.Item(2)
                            Case Else
                                thisitemstyle = _aoaCode.AOATimeItemStyles.Item(0)
                        End Select
                        ' The background band covers the whole span from start to total, and its
                        ' height BackgrandHeight is centred on drawy.
                        If thisitemstyle.IsUseBackGrand Then
                            DrawBackground(AOAworkSheet, thisitemstyle, rigstarttime, drawy - thisitemstyle.BackgrandHeight / 2, rigtotaltime - rigstarttime, thisitemstyle.BackgrandHeight)
                        End If
                        ' Bars, connectors and dashed tails are drawn only for NormalTimeItem.
                        ' LineTimeItem gets nodes, a background, labels and layout texts but no
                        ' line.
                        If .Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemType = TimeItemTypeEnum.NormalTimeItem Then
                            Dim drawhead As Boolean = False
                            ' An arrowhead is allowed only when the end node belongs to this same
                            ' row's collection.
                            If .Item(i).AOATimeItems Is .Item(i).AOATimeItems.Item(i0).EndPoint.AOATimeItem.AOATimeItems Then
                                drawhead = True
                            End If
                            ' The solid bar ends with the arrowhead only when nothing follows it,
                            ' that is, when the early end already equals the total end.
                            DrawLineItem(thisitemstyle, .Item(i).AOATimeItems.Item(i0).TimeItem.Image, rigstarttime, rigendtime, drawy, drawhead And IIf(rigendtime = rigtotaltime, True, False))

                            If rigftime > rigendtime Then
                                ' The free-float part uses style 5 from early end to float end,
                                ' and it takes the arrowhead if it reaches the total end.
                                DrawConnector(_aoaCode.AOATimeItemStyles.Item(5), rigendtime, rigftime, drawy, drawhead And IIf(rigftime = rigtotaltime, True, False))
                            End If

                            If rigtotaltime > rigftime Then
                                ' Any span left between the float end and the total end is drawn
                                ' dashed, with the arrowhead whenever drawhead is set.
                                DrawDashedLine(thisitemstyle, rigftime, rigtotaltime, drawy, drawhead And True)
                            End If
                        End If

                        ' A name is written when the matching flag is on for the item kind: A for
                        ' actual, D for dummy, T for time activities, and K for actual activities
                        ' with total float at or below zero.
                        If ((_aoaCode.ALineWriteName) And (.Item(i).AOATimeItems.Item(i0).TimeItemProperty = AOATimeItemProperty.ActualActivity)) Or ((_aoaCode.DLineWriteName) And (.Item(i).AOATimeItems.Item(i0).TimeItemProperty = AOATimeItemProperty.DummyActivity)) Or ((_aoaCode.TLineWriteName) And (.Item(i).AOATimeItems.Item(i0).TimeItemProperty = AOATimeItemProperty.TimeActivity)) Or ((_aoaCode.KLineWriteName) And (.Item(i).AOATimeItems.Item(i0).TimeItemProperty = AOATimeItemProperty.ActualActivity) And (.Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemTFloat <= 0)) Then
                            Dim textFont As System.Drawing.Font = New System.Drawing.Font(thisitemstyle.TextFont.FontFamily, thisitemstyle.TextFont.Size, thisitemstyle.TextFont.Style, thisitemstyle.TextFont.Unit)
                            Dim lenthbytestr() As Byte = System.Text.Encoding.Default.GetBytes(.Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemName)
                            ' Label width is estimated as byte count under the system default
                            ' encoding, divided by 2, times ColumnUnitWidth, times font size over
                            ' 6. For example, 4 bytes, unit width 10 and size 12 give 4/2*10*2 =
                            ' 40 points.
                            Dim oneColself As Integer = lenthbytestr.Length / 2 * ColumnUnitWidth * (textFont.Size / 6)
                            textFont.Dispose()
                            Dim shapeleft As Integer
                            ' When the bar is narrower than the text, the label is left-aligned at
                            ' the start and capped to the total span. Otherwise it is centred over
                            ' the start-to-end bar.
                            If rigendtime - rigstarttime < oneColself Then
                                shapeleft = rigstarttime
                                oneColself = Math.Min(rigtotaltime - rigstarttime, oneColself)
                            Else
                                shapeleft = rigstarttime + (rigendtime - rigstarttime) / 2 - oneColself / 2
                            End If
                            ' The textbox sits just above the line: its bottom is drawy minus the
                            ' line width, and its height is the font size.
                            Dim drawtextbox As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, shapeleft, drawy - thisitemstyle.TextFont.Size - thisitemstyle.LineWidth, oneColself, thisitemstyle.TextFont.Size)
                            drawtextbox.Name = "Chart"
                            drawtextbox.TextFrame.Characters(Type.Missing, Type.Missing).Text = .Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemName
                            drawtextbox.TextFrame.Characters(Type.Missing, Type.Missing).Font.Size = thisitemstyle.TextFont.Size
                            drawtextbox.TextFrame.Characters(Type.Missing, Type.Missing).Font.Name = thisitemstyle.TextFont.Name
                            drawtextbox.TextFrame.Characters(Type.Missing, Type.Missing).Font.Color = ColorToBgr(thisitemstyle.TextFontColor)
                            drawtextbox.TextFrame.Characters(Type.Missing, Type.Missing).Font.Italic = thisitemstyle.TextFont.Italic
                            drawtextbox.TextFrame.Characters(Type.Missing, Type.Missing).Font.Bold = thisitemstyle.TextFont.Bold
                            drawtextbox.TextFrame.Characters(Type.Missing, Type.Missing).Font.Strikethrough = thisitemstyle.TextFont.Strikeout
                            drawtextbox.TextFrame.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
                            drawtextbox.TextFrame.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
                            drawtextbox.TextFrame.MarginBottom = 0
                            drawtextbox.TextFrame.MarginLeft = 0
                            drawtextbox.TextFrame.MarginRight = 0
                            drawtextbox.TextFrame.MarginTop = 0
                            drawtextbox.Fill.Transparency = 1
                            drawtextbox.Line.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                        End If
                        ' The default layout column is two past hidecol. Each layout text's Text
                        ' is read as a column offset from hidecol, and the default is used again
                        ' when it does not parse.
                        Dim layoutcolnum As Integer = hidecol + 2
                        Dim rowhigh As Integer
                        If thisitemstyle.IsUseBackGrand Then
                            rowhigh = thisitemstyle.BackgrandHeight
                        Else
                            rowhigh = thisitemstyle.LineWidth
                        End If
                        For i2 = 0 To thisitemstyle.LayoutTexts.Count - 1
                            Try
                                layoutcolnum = CInt(thisitemstyle.LayoutTexts.Item(i2).Text) + hidecol
                            Catch ex As Exception
                                layoutcolnum = hidecol + 2
                            End Try
                            ' Copies the Gantt sheet cell at the item's row and layout column into
                            ' a box spanning start to end, with height rowhigh centred on drawy.
                            DrawCellText(AOAworkSheet, rigstarttime, drawy - rowhigh / 2, rigendtime - rigstarttime, rowhigh, thisitemstyle.LayoutTexts.Item(i2), GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(.Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemRowNum, layoutcolnum, 0, 0), Type.Missing))
                        Next i2
                    Case TimeItemTypeEnum.Milestone_Start, TimeItemTypeEnum.Milestone_End
                        ' A milestone is drawn as one node-sized shape from its layout, centred on
                        ' the start x. Float, clamping and the style selection above do not apply
                        ' to it.
                        Dim pointshape As Microsoft.Office.Interop.Excel.Shape = DrawTimeItem(AOAworkSheet, _timeItemLayouts.GetFromName(.Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemLayoutName), rigstarttime - _aoaCode.ItemPointStyle.Region.X / 2, drawy - _aoaCode.ItemPointStyle.Region.Y / 2, _aoaCode.ItemPointStyle.Region.X, _aoaCode.ItemPointStyle.Region.Y)
                        pointshape.Name = "Chart"
                        ' An overlaid transparent textbox of the same size, centred, shows the
                        ' head point number as plain digits without the coding style.
                        Dim pointtext As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, rigstarttime - _aoaCode.ItemPointStyle.Region.X / 2, drawy - _aoaCode.ItemPointStyle.Region.Y / 2, _aoaCode.ItemPointStyle.Region.X, _aoaCode.ItemPointStyle.Region.Y)
                        pointtext.TextFrame.Characters(Type.Missing, Type.Missing).Text = .Item(i).AOATimeItems.Item(i0).HeadPoint.PointNum.ToString
                        pointtext.TextFrame.MarginBottom = 0
                        pointtext.TextFrame.MarginLeft = 0
                        pointtext.TextFrame.MarginRight = 0
                        pointtext.TextFrame.MarginTop = 0
                        pointtext.Fill.Transparency = 1
                        pointtext.Line.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                        pointtext.TextFrame.Characters(Type.Missing, Type.Missing).Font.Size = _aoaCode.ItemPointStyle.TextFont.Size
                        pointtext.TextFrame.Characters(Type.Missing, Type.Missing).Font.Bold = _aoaCode.ItemPointStyle.TextFont.Bold
                        pointtext.TextFrame.Characters(Type.Missing, Type.Missing).Font.Color = ColorToBgr(_aoaCode.ItemPointStyle.TextColor)
                        pointtext.TextFrame.Characters(Type.Missing, Type.Missing).Font.Underline = IIf(_aoaCode.ItemPointStyle.TextFont.Underline, Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleSingle, Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone)
                        pointtext.TextFrame.Characters(Type.Missing, Type.Missing).Font.Strikethrough = _aoaCode.ItemPointStyle.TextFont.Strikeout
                        pointtext.TextFrame.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
                        pointtext.TextFrame.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
                        ' With ALineWriteName on, the milestone name uses activity style 0 and is
                        ' placed to the right of the node, vertically centred on drawy.
                        If _aoaCode.ALineWriteName Then
                            Dim thisitemstyle As AOATimeItemStyle
                            thisitemstyle = _aoaCode.AOATimeItemStyles.Item(0)
                            Dim textFont As System.Drawing.Font = New System.Drawing.Font(thisitemstyle.TextFont.FontFamily, thisitemstyle.TextFont.Size, thisitemstyle.TextFont.Style, thisitemstyle.TextFont.Unit)
                            Dim lenthbytestr() As Byte = System.Text.Encoding.Default.GetBytes(.Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemName)
                            Dim oneColself As Integer = lenthbytestr.Length / 2 * ColumnUnitWidth * (textFont.Size / 6)
                            textFont.Dispose()
                            Dim pointtext1 As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, CInt(rigstarttime + _aoaCode.ItemPointStyle.Region.X / 2), drawy - thisitemstyle.TextFont.Size / 2, oneColself, thisitemstyle.TextFont.Size)
                            pointtext1.Name = "Chart"
                            pointtext1.TextFrame.Characters(Type.Missing, Type.Missing).Text = .Item(i).AOATimeItems.Item(i0).TimeItem.TimeItemName
                            pointtext1.TextFrame.Characters(Type.Missing, Type.Missing).Font.Size = thisitemstyle.TextFont.Size
                            pointtext1.TextFrame.Characters(Type.Missing, Type.Missing).Font.Name = thisitemstyle.TextFont.Name

                            pointtext1.TextFrame.Characters(Type.Missing, Type.Missing).Font.Color = ColorToBgr(thisitemstyle.TextFontColor)
                            pointtext1.TextFrame.Characters(Type.Missing, Type.Missing).Font.Italic = thisitemstyle.TextFont.Italic
                            pointtext1.TextFrame.Characters(Type.Missing, Type.Missing).Font.Bold = thisitemstyle.TextFont.Bold
                            pointtext1.TextFrame.Characters(Type.Missing, Type.Missing).Font.Strikethrough = thisitemstyle.TextFont.Strikeout
                            pointtext1.TextFrame.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
                            pointtext1.TextFrame.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
                            pointtext1.TextFrame.MarginBottom = 0
                            pointtext1.TextFrame.MarginLeft = 0
                            pointtext1.TextFrame.MarginRight = 0
                            pointtext1.TextFrame.MarginTop = 0
                            pointtext1.Fill.Transparency = 1
                            pointtext1.Line.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                        End If
                End Select
                Try
                    ' When a level-0 item started before today and is not finished, its progress
                    ' point is start + FinishPercentage × (end − start) on the row centre. It is
                    ' paired with a point at today's x on the row's bottom edge. For example, 40%
                    ' of a span from 100 to 300 gives x = 180.
                    If (.Item(i).AOATimeItems(i0).TimeItem.TimeItemJibie = 0) And (.Item(i).AOATimeItems(i0).TimeItem.TimeItemEStarTime < DefineTodayTime) And (.Item(i).AOATimeItems(i0).TimeItem.FinishPercentage < 1) Then
                        If Not isdummy Then
                            ReDim Preserve FrontLinePoints(FrontLinePoints.Length - 1 + 2)
                            FrontLinePoints(FrontLinePoints.Length - 2) = New System.Drawing.Point(System.Math.Round(isgptchitemstarttime + .Item(i).AOATimeItems(i0).TimeItem.FinishPercentage * (isgptchitemendtime - isgptchitemstarttime)), System.Math.Round(drawy))
                            FrontLinePoints(FrontLinePoints.Length - 1) = New System.Drawing.Point(TodayLen, System.Math.Round(drawy + sglitemHeight / 2))
                            isdummy = True
                        End If
                    ElseIf (.Item(i).AOATimeItems(i0).TimeItem.TimeItemJibie = 0) And (.Item(i).AOATimeItems(i0).TimeItem.TimeItemEStarTime > DefineTodayTime) And (.Item(i).AOATimeItems(i0).TimeItem.FinishPercentage > 0) And (.Item(i).AOATimeItems(i0).TimeItem.FinishPercentage < 1) Then
                        If Not isdummy Then
                            ReDim Preserve FrontLinePoints(FrontLinePoints.Length - 1 + 2)
                            FrontLinePoints(FrontLinePoints.Length - 2) = New System.Drawing.Point(System.Math.Round(isgptchitemstarttime + .Item(i).AOATimeItems(i0).TimeItem.FinishPercentage * (isgptchitemendtime - isgptchitemstarttime)), System.Math.Round(drawy))
                            FrontLinePoints(FrontLinePoints.Length - 1) = New System.Drawing.Point(TodayLen, System.Math.Round(drawy + sglitemHeight / 2))
                            isdummy = True
                        End If
                    ElseIf (Not isdummy) And (i0 = (.Item(i).AOATimeItems.Count - 1)) Then

                        ReDim Preserve FrontLinePoints(FrontLinePoints.Length - 1 + 1)
                        FrontLinePoints(FrontLinePoints.Length - 1) = New System.Drawing.Point(TodayLen, System.Math.Round(drawy + sglitemHeight / 2))
                    End If
                Catch ex As Exception
                End Try

            Next i0

            If .Item(i).SubAOAs.Count > 0 Then '如果存在SubAOA则递归转入SubAOA的画图函数。
                If _aoaCode.DrawSplitLine Then
                    ' The split line is a top border on DataRowStart, from the Gantt start column
                    ' to column _rowOffset. The DashStyle setting maps to the matching Excel line
                    ' style, and any other value draws nothing.
                    Dim rowend As String = GetColName(_rowOffset) & DataRowStart.ToString
                    Dim rowbegin As String = GetColName(_ganttStartColumn) & DataRowStart.ToString
                    Select Case _aoaCode.DrawSplitLineStyle
                        Case System.Drawing.Drawing2D.DashStyle.DashDot
                            AOAworkSheet.Range(rowbegin & ":" & rowend, Type.Missing).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlDashDot
                        Case System.Drawing.Drawing2D.DashStyle.Dash
                            AOAworkSheet.Range(rowbegin & ":" & rowend, Type.Missing).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlDash
                        Case System.Drawing.Drawing2D.DashStyle.Dot
                            AOAworkSheet.Range(rowbegin & ":" & rowend, Type.Missing).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlDot
                        Case System.Drawing.Drawing2D.DashStyle.Solid
                            AOAworkSheet.Range(rowbegin & ":" & rowend, Type.Missing).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlContinuous
                        Case System.Drawing.Drawing2D.DashStyle.DashDotDot
                            AOAworkSheet.Range(rowbegin & ":" & rowend, Type.Missing).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlDashDotDot
                    End Select
                End If

                ' No row advance happens here, so the first nested item is drawn on the same row
                ' as this parent. The nested call leaves DataRowStart after its last row.
                DrawAoaNetwork(.Item(i).SubAOAs)
            Else
                ' Only items without SubAOAs move to the next row.
                DataRowStart += 1
            End If
            Catch ex As Exception
                ' An exception in one item is appended to _errorLog, and DataRowStart is then not
                ' advanced for that item before the loop moves on.
                _errorLog &= "获取到当前进度日所在绘图点时出错，错误信息为：" & ex.Message & vbCrLf
            End Try
        Next i
        End With

    End Sub

End Class
