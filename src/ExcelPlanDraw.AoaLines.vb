' Draws the network-plan lines, text boxes and front line as Excel shapes on the plan sheet, and
' handles the Gantt sheet's work-type and bar-style edits for the active row. For each node point,
' DrawAoaLines draws vertical lines to the rows of activities starting or ending there. Those
' lines take their x position from the point's time and their y positions from each activity's row
' centre. Style, colour and dash come from the plan's time-item styles, converted through
' ToMsoDashStyle. Every shape created here is given the name "aoatimeitempointshape".
Imports System.Drawing
Imports Microsoft.Office.Core

Partial Public Class ExcelPlanDraw

    ''' <summary>
    ''' For every node point, draws vertical connectors from the node's row to the rows of
    ''' activities that start at the node, then from the rows of activities that end at it back into
    ''' the node.
    ''' </summary>
    Private Sub DrawAoaLines()
        Dim sortaoaitems As New ArrayList
        ' Fills sortaoaitems once; the same list is then passed to both the head-point and
        ' end-point lookups for every node.
        Me._aoaCode.AOAItems.GetAOATimeItems(sortaoaitems)
        For Each atlk As AOATimeItemPoint In _aoaCode.AOATimeItemPoints
            ' A failure on one node is appended to the error log and the loop moves on to the next
            ' node; shapes already drawn for the failed node stay on the sheet.
            Try


                '画工作活动
                Dim selfaoastartTimeItems As ArrayList = Me._aoaCode.AOAItems.GetAOATimeItemsFromHeadPoint(atlk, sortaoaitems)
                Dim pointpos As Single = GetFractionalColumnX(atlk.PointTime, EndAoaColumn)
                ' Outgoing lines are shifted right by a quarter of the node marker width; the
                ' incoming lines below use a left shift instead, so the two sets sit on opposite
                ' sides of the node.
                pointpos += _aoaCode.ItemPointStyle.Region.X / 4

                ' Converts the item's position p and the plan start row s into a sheet row, p + s
                ' + 2; for example, p = 4 and s = 10 give row 16.
                Dim aoaheadPoint As Integer = _aoaCode.AOAItems.GetAOAItemPositionInAOAItems(atlk.AOATimeItem.AOATimeItems.AOAItem) + startaoarownum + 3 - 1
                ' The y value is the vertical centre of that row: the cell's Top plus half the row
                ' height.
                Dim selfstartrowtoppos As Single = AOAworkSheet.Range(RowColToExcelRange(aoaheadPoint, EndAoaColumn, 0, 0)).Top + CType(AOAworkSheet.Rows(aoaheadPoint), Microsoft.Office.Interop.Excel.Range).Height / 2
                For Each aoaitem As AOATimeItem In selfaoastartTimeItems
                    '画同头结点的工作活动
                    If aoaitem.TimeItemProperty <> AOATimeItemProperty.DummyActivity And atlk.AOATimeItem.AOATimeItems IsNot aoaitem.AOATimeItems Then
                        Dim aoaendpoint As Integer = _aoaCode.AOAItems.GetAOAItemPositionInAOAItems(aoaitem.AOATimeItems.AOAItem) + startaoarownum + 3 - 1
                        Dim selfendrowtoppos As Single = AOAworkSheet.Range(RowColToExcelRange(aoaendpoint, EndAoaColumn, 0, 0)).Top + CType(AOAworkSheet.Rows(aoaendpoint), Microsoft.Office.Interop.Excel.Range).Height / 2

                        Dim startrowtoppos As Single = selfstartrowtoppos
                        ' Moves the start a quarter of the marker height toward the target row,
                        ' off the node marker; with Region.Y = 20 the start moves 5 points up or
                        ' down.
                        If selfendrowtoppos > startrowtoppos Then
                            startrowtoppos += _aoaCode.ItemPointStyle.Region.Y / 4
                        Else
                            startrowtoppos -= _aoaCode.ItemPointStyle.Region.Y / 4
                        End If
                        Dim timeitemstyle As AOATimeItemStyle = _aoaCode.GetAOATimeItemStyle(aoaitem)
                        ' Start and end share the same x, so every connector is vertical; lines to
                        ' real activities get no arrowhead.
                        Dim sltimeshape As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddLine(pointpos, startrowtoppos, pointpos, selfendrowtoppos)
                        sltimeshape.Name = "aoatimeitempointshape"
                        sltimeshape.Line.DashStyle = ToMsoDashStyle(timeitemstyle.LineStyle)
                        sltimeshape.Line.ForeColor.RGB = RGB(timeitemstyle.LineColor.R, timeitemstyle.LineColor.G, timeitemstyle.LineColor.B)

                        sltimeshape.Line.Weight = timeitemstyle.LineWidth
                    ElseIf aoaitem.TimeItemProperty = AOATimeItemProperty.DummyActivity Then

                        ' A dummy activity's target row comes from its end point's item, not from
                        ' the item's own collection.
                        Dim aoaendpoint As Integer = AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(aoaitem.EndPoint.AOATimeItem.AOATimeItems.AOAItem) + startaoarownum + 3 - 1
                        Dim selfendrowtoppos As Single = AOAworkSheet.Range(RowColToExcelRange(aoaendpoint, EndAoaColumn, 0, 0)).Top + CType(AOAworkSheet.Rows(aoaendpoint), Microsoft.Office.Interop.Excel.Range).Height / 2

                        Dim startrowtoppos As Single = selfstartrowtoppos
                        ' Both ends are pulled in by a quarter marker height, so the arrow starts
                        ' and stops short of the two markers.
                        If selfendrowtoppos > startrowtoppos Then
                            startrowtoppos += _aoaCode.ItemPointStyle.Region.Y / 4
                            selfendrowtoppos -= _aoaCode.ItemPointStyle.Region.Y / 4
                        Else
                            startrowtoppos -= _aoaCode.ItemPointStyle.Region.Y / 4
                            selfendrowtoppos += _aoaCode.ItemPointStyle.Region.Y / 4
                        End If

                        Dim timeitemstyle As AOATimeItemStyle = _aoaCode.GetAOATimeItemStyle(aoaitem)
                        Dim sltimeshape As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddLine(pointpos, startrowtoppos, pointpos, selfendrowtoppos)
                        sltimeshape.Name = "aoatimeitempointshape"
                        sltimeshape.Line.DashStyle = ToMsoDashStyle(timeitemstyle.LineStyle)
                        sltimeshape.Line.ForeColor.RGB = RGB(timeitemstyle.LineColor.R, timeitemstyle.LineColor.G, timeitemstyle.LineColor.B)
                        sltimeshape.Line.Weight = timeitemstyle.LineWidth
                        ' Within the head-point loop, only dummy activities are drawn with an open
                        ' arrowhead at the target end.
                        sltimeshape.Line.EndArrowheadLength = MsoArrowheadLength.msoArrowheadShort
                        sltimeshape.Line.EndArrowheadStyle = MsoArrowheadStyle.msoArrowheadOpen
                        sltimeshape.Line.EndArrowheadWidth = MsoArrowheadWidth.msoArrowheadNarrow
                    End If

                Next
                ' Reuses the variable for activities that end at this node; these lines run from
                ' the activity's row into the node.
                selfaoastartTimeItems = Me._aoaCode.AOAItems.GetAOATimeItemsFromEndPoint(atlk, sortaoaitems)
                '画完成点工作活动
                pointpos = GetFractionalColumnX(atlk.PointTime, EndAoaColumn)
                pointpos -= _aoaCode.ItemPointStyle.Region.X / 4
                aoaheadPoint = _aoaCode.AOAItems.GetAOAItemPositionInAOAItems(atlk.AOATimeItem.AOATimeItems.AOAItem) + startaoarownum + 3 - 1
                selfstartrowtoppos = AOAworkSheet.Range(RowColToExcelRange(aoaheadPoint, EndAoaColumn, 0, 0)).Top + CType(AOAworkSheet.Rows(aoaheadPoint), Microsoft.Office.Interop.Excel.Range).Height / 2
                For Each aoaitem As AOATimeItem In selfaoastartTimeItems
                    If aoaitem.TimeItemProperty <> AOATimeItemProperty.DummyActivity And atlk.AOATimeItem.AOATimeItems IsNot aoaitem.AOATimeItems Then
                        Dim aoaendpoint As Integer = AOAPlan.AOAItems.GetAOAItemPositionInAOAItems(aoaitem.AOATimeItems.AOAItem) + startaoarownum + 3 - 1
                        ' Here the activity's row is the line's start, and the node's row is its
                        ' end.
                        Dim startrowtoppos As Single = AOAworkSheet.Range(RowColToExcelRange(aoaendpoint, EndAoaColumn, 0, 0)).Top + CType(AOAworkSheet.Rows(aoaendpoint), Microsoft.Office.Interop.Excel.Range).Height / 2

                        Dim selfendrowtoppos As Single = selfstartrowtoppos
                        ' Only the end at the node is pulled back by a quarter marker height,
                        ' toward the activity's row.
                        If selfendrowtoppos > startrowtoppos Then

                            selfendrowtoppos -= _aoaCode.ItemPointStyle.Region.Y / 4
                        Else

                            selfendrowtoppos += _aoaCode.ItemPointStyle.Region.Y / 4
                        End If
                        Dim timeitemstyle As AOATimeItemStyle = _aoaCode.GetAOATimeItemStyle(aoaitem)
                        Dim slshape As Microsoft.Office.Interop.Excel.Shape
                        ' Activities with a positive free float are drawn as a wavy polyline from
                        ' GetWaveLines, and the others as a straight line; Point holds integers,
                        ' so the coordinates are rounded.
                        If aoaitem.TimeItem.CalendarFFloat > 0 Then
                            Dim linerepsamepoint0 As New Point(pointpos, startrowtoppos)
                            Dim linerepsamepoint1 As New Point(pointpos, selfendrowtoppos)
                            Dim reinterspoints As Point() = GetWaveLines(linerepsamepoint0, linerepsamepoint1, 4)
                            ' AddPolyline takes an n-by-2 Single array whose column 0 holds x
                            ' values and column 1 holds y values.
                            Dim xyreinterspoints(reinterspoints.Length - 1, 1) As Single
                            For pint As Integer = 0 To reinterspoints.Length - 1
                                xyreinterspoints(pint, 0) = CType(reinterspoints.GetValue(pint), Point).X
                                xyreinterspoints(pint, 1) = CType(reinterspoints.GetValue(pint), Point).Y
                            Next
                            slshape = AOAworkSheet.Shapes.AddPolyline(xyreinterspoints)
                        Else
                            slshape = AOAworkSheet.Shapes.AddLine(pointpos, startrowtoppos, pointpos, selfendrowtoppos)
                        End If

                        slshape.Name = "aoatimeitempointshape"
                        slshape.Line.DashStyle = ToMsoDashStyle(timeitemstyle.LineStyle)
                        slshape.Line.ForeColor.RGB = RGB(timeitemstyle.LineColor.R, timeitemstyle.LineColor.G, timeitemstyle.LineColor.B)
                        slshape.Line.Weight = timeitemstyle.LineWidth
                        ' The arrowhead sits at the end point, so every incoming line points into
                        ' the node.
                        slshape.Line.EndArrowheadLength = MsoArrowheadLength.msoArrowheadShort
                        slshape.Line.EndArrowheadStyle = MsoArrowheadStyle.msoArrowheadOpen
                        slshape.Line.EndArrowheadWidth = MsoArrowheadWidth.msoArrowheadNarrow

                    End If

                Next


            Catch ex As Exception
                ' Errors are collected in _errorLog, one line per failed node, rather than being
                ' raised.
                Me._errorLog += "描绘计划线条出现错误。" + ex.Message + vbCrLf

            End Try
        Next


    End Sub

    ''' <summary>
    ''' Adds a horizontal text box with zero inner margins and no border at the given sheet position
    ''' and size.
    ''' </summary>
    Private Sub AddTextBox(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer, ByVal text As String)

        Dim textshape As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, left, top, width, height)
        ' The text is set through TextFrame2, while the margins are set through the older
        ' TextFrame.
        textshape.TextFrame2.TextRange.Text = text
        textshape.TextFrame.MarginBottom = 0
        textshape.TextFrame.MarginLeft = 0
        textshape.TextFrame.MarginRight = 0
        textshape.TextFrame.MarginTop = 0
        textshape.Line.Visible = MsoTriState.msoFalse
        textshape.Name = "aoatimeitempointshape"

    End Sub
    ''' <summary>
    ''' Joins consecutive FrontLinePoints with straight segments styled from time-item style 4; for
    ''' example, 3 points give 2 segments.
    ''' </summary>
    Private Sub DrawFrontLines()
        If Not Me._aoaCode.DrawFrontLine Then Exit Sub
        ' Nothing is drawn when the front line is switched off or when there are fewer than two
        ' points.
        If Me.FrontLinePoints.Length < 2 Then Exit Sub
        Dim i As Integer
        For i = 0 To FrontLinePoints.Count - 2
            Dim pointa As Point = Me.FrontLinePoints(i)
            Dim pointb As Point = Me.FrontLinePoints(i + 1)
            Dim rigshape As Microsoft.Office.Interop.Excel.Shape = AOAworkSheet.Shapes.AddLine(pointa.X, pointa.Y, pointb.X, pointb.Y)
            rigshape.Line.Weight = Me._aoaCode.AOATimeItemStyles(4).LineWidth
            rigshape.Line.ForeColor.RGB = RGB(Me._aoaCode.AOATimeItemStyles(4).LineColor.R, Me._aoaCode.AOATimeItemStyles(4).LineColor.G, Me._aoaCode.AOATimeItemStyles(4).LineColor.B)
            ' This Select has no Case Else, so a dash style outside these five keeps the new
            ' line's default dash.
            Select Case Me._aoaCode.AOATimeItemStyles(4).LineStyle
                Case Drawing2D.DashStyle.Solid
                    rigshape.Line.DashStyle = MsoLineDashStyle.msoLineSolid
                Case Drawing2D.DashStyle.Dash
                    rigshape.Line.DashStyle = MsoLineDashStyle.msoLineDash
                Case Drawing2D.DashStyle.Dot
                    rigshape.Line.DashStyle = MsoLineDashStyle.msoLineSysDot
                Case Drawing2D.DashStyle.DashDotDot
                    rigshape.Line.DashStyle = MsoLineDashStyle.msoLineDashDotDot
                Case Drawing2D.DashStyle.DashDot
                    rigshape.Line.DashStyle = MsoLineDashStyle.msoLineDashDot
            End Select
            rigshape.Name = "aoatimeitempointshape"

        Next

    End Sub
    ''' <summary>
    ''' Packs the colour into a number with red in the low byte and blue in the high byte; for
    ''' example, R=0x12, G=0x34 and B=0x56 give 0x563412.
    ''' </summary>
    Private Function ColorToBgr(ByVal excelcolor As System.Drawing.Color) As Double
        Dim ss As UInt32 = excelcolor.B
        ss = ss << 8
        ss += excelcolor.G
        ss = ss << 8
        ss += excelcolor.R

        Return ss

    End Function
    Private Function ToMsoDashStyle(ByVal dashstyle As System.Drawing.Drawing2D.DashStyle) As Microsoft.Office.Core.MsoLineDashStyle
        Select Case dashstyle
            Case Drawing2D.DashStyle.Solid
                ToMsoDashStyle = MsoLineDashStyle.msoLineSolid
            Case Drawing2D.DashStyle.Dash
                ToMsoDashStyle = MsoLineDashStyle.msoLineDash
            Case Drawing2D.DashStyle.Dot
                ToMsoDashStyle = MsoLineDashStyle.msoLineSysDot
            Case Drawing2D.DashStyle.DashDot
                ToMsoDashStyle = MsoLineDashStyle.msoLineDashDot
            Case Drawing2D.DashStyle.DashDotDot
                ToMsoDashStyle = MsoLineDashStyle.msoLineDashDotDot

            ' Custom or other unmapped dash styles fall back to a solid line.
            Case Else
                ToMsoDashStyle = MsoLineDashStyle.msoLineSolid
        End Select
    End Function

    ''' <summary>
    ''' Sets the active Gantt row's work type (1, 0 or -1) in column 3, updates the dependent cells,
    ''' then recalculates.
    ''' </summary>
    Public Sub changeworkproperty(ByVal workproperty As Integer)
        Dim jj As Integer = 0
        ' Events are off while cells are written, so these writes do not fire sheet handlers; they
        ' are switched back on both at the normal end and on the "No" exit.
        Me.ExcelApp.EnableEvents = False
        ' Acts only when the active cell is on the sheet whose CodeName matches this resource
        ' string.
        If GanttworkSheet.Application.ActiveCell.Worksheet.CodeName = Global.ResourceStrings3.StringTable.Get(246) Then
            Try
                ' Asks for confirmation before changing a row whose code cell is already filled,
                ' but only for types 1 and -1.
                If GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 1, 0, 0)).Value IsNot Nothing And (workproperty = -1 Or workproperty = 1) Then
                    If MsgBox(Global.ResourceStrings3.StringTable.Get(2468), MsgBoxStyle.YesNo, Global.ResourceStrings3.StringTable.Get(2504)) = MsgBoxResult.No Then
                        Me.ExcelApp.EnableEvents = True
                        Exit Sub
                    End If

                End If
                GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 3, 0, 0)).Value = workproperty

                If workproperty = 1 Then
                    ' Searches the rows below for the first numeric column 3 value and stores that
                    ' value plus one, with a minimum of 1; for example, 2 gives 3 and -1 gives 1.
                    ' If no numeric value is found, the 1 written above stays.
                    For jj = GanttworkSheet.Application.ActiveCell.Row + 1 To Me.GanttworkSheet.UsedRange.Rows.Count
                        If IsNumeric(GanttworkSheet.Range(RowColToExcelRange(jj, 3, 0, 0)).Value) Then
                            GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 3, 0, 0)).Value = Math.Max(CType(GanttworkSheet.Range(RowColToExcelRange(jj, 3, 0, 0)).Value, Integer) + 1, 1)
                            Exit For
                        End If
                    Next
                    If GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 1, 0, 0)).Value Is Nothing Then
                        ' A row without a code gets a newly generated one.
                        GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 1, 0, 0)).Value = Me.creatnewcode
                    End If

                    GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 2, 0, 0)).Value = ""
                    GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 4, 0, 0)).Value = 4

                    GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 5, 0, 0)).Value = Global.ResourceStrings2.StringResources.StringValue22
                End If
                If workproperty = 0 Then

                    ' Errors in the type-0 branch are swallowed silently, unlike the outer
                    ' handler, which shows a message.
                    Try

                        If GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 5, 0, 0)).Value = Global.ResourceStrings2.StringResources.StringValue22 Then
                            GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 4, 0, 0)).Value = 0
                            GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 5, 0, 0)).Value = Global.ResourceStrings2.StringResources.StringValue20
                        End If

                        If GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 1, 0, 0)).Value Is Nothing Or GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 1, 0, 0)).Value = "" Then
                            Me.WriteRowDefaults(GanttworkSheet.Application.ActiveCell.Row)
                        End If

                    Catch ex As Exception
                    End Try

                End If
                If workproperty = -1 Then
                    ' Type -1 clears columns 1 to 6 of the active row.
                    For jj = 1 To 6
                        GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, jj, 0, 0)).Value = Nothing
                    Next
                End If


            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' Recalculation runs after an error as well, but not after the user answers "No".
            ReCaculateAll()
        End If
        Me.ExcelApp.EnableEvents = True
    End Sub
    ''' <summary>
    ''' Assigns a bar layout name to the selected time item and mirrors it into column 5 of the
    ''' active row.
    ''' </summary>
    Public Sub ChangWorkBarStyle(ByVal stylename As String)
        Dim jj As Integer = 0
        If GanttworkSheet.Application.ActiveCell.Worksheet.CodeName = Global.ResourceStrings3.StringTable.Get(246) Then
            If Me.SelectedTimeItem Is Nothing Then Exit Sub
            Try
                Me.SelectedTimeItem.TimeItemLayoutName = stylename

                ' Events are not disabled here, so this write goes through Excel's normal change
                ' events.
                GanttworkSheet.Range(RowColToExcelRange(GanttworkSheet.Application.ActiveCell.Row, 5, 0, 0)).Value = stylename

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End If
    End Sub


    Private Sub HideSheetAndColumn()
        ' A very hidden sheet cannot be unhidden from Excel's sheet menu, only from code.
        Me.InteropSheet.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVeryHidden
        ' Hides the column range from the resource-string start to hidecol's letter by setting its
        ' width to 0.
        Me.GanttworkSheet.Range(Global.ResourceStrings3.StringTable.Get(634), ExcelPlanModule.GetColName(Me.hidecol) + Global.ResourceStrings3.StringTable.Get(796)).ColumnWidth = 0
    End Sub

End Class
