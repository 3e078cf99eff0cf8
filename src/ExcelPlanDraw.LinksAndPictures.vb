' Draws dependency arrows between Gantt rows and saves, reads and deletes each item's picture on
' the sheet. DrawTimeItemLinks walks the link list, turns each end's row and date into a point
' through GetColumnX, and passes both points to DrawLinkArrow. A picture is kept as text in column
' 6 of the item's row: WriteItemPicture writes the layout value followed by Base64 image data, and
' GetItemPicture reads it back. Both X helpers measure from a given start column using the current
' time scaling.
Imports Microsoft.Office.Tools.Excel
Partial Public Class ExcelPlanDraw

    Private Sub DrawTimeItemLinks()
        Dim RectStart As System.Drawing.Point
        Dim RectTarget As System.Drawing.Point
        For j = 0 To _ganttRows.TimeItemLinks.Count - 1
            ' A link is skipped if either of its rows is hidden (zero height), since that end has
            ' no visible place to draw at.
            If GanttworkSheet.Rows(_ganttRows.TimeItemLinks.Item(j).Start.TimeItemRowNum).Height = 0 _
                Or GanttworkSheet.Rows(_ganttRows.TimeItemLinks.Item(j).Target.TimeItemRowNum).Height = 0 Then
                Continue For
            End If
            ' Y starts at the top of the row in column B. Without the actual bar the arrow meets
            ' the row halfway down; with it, a quarter down. For a 20-point row that adds 10 or 5.
            RectStart.Y = GanttworkSheet.Range("B" & _ganttRows.TimeItemLinks.Item(j).Start.TimeItemRowNum.ToString).Top
            RectTarget.Y = GanttworkSheet.Range("B" & _ganttRows.TimeItemLinks.Item(j).Target.TimeItemRowNum.ToString).Top
            If Not DrawActualBar Then
                RectStart.Y += GanttworkSheet.Range("B" & _ganttRows.TimeItemLinks.Item(j).Start.TimeItemRowNum.ToString).RowHeight / 2
                RectTarget.Y += +GanttworkSheet.Range("B" & _ganttRows.TimeItemLinks.Item(j).Target.TimeItemRowNum.ToString).RowHeight / 2
            Else
                RectStart.Y += GanttworkSheet.Range("B" & _ganttRows.TimeItemLinks.Item(j).Start.TimeItemRowNum.ToString).RowHeight / 4
                RectTarget.Y += +GanttworkSheet.Range("B" & _ganttRows.TimeItemLinks.Item(j).Target.TimeItemRowNum.ToString).RowHeight / 4
            End If

            ' The link style decides which date is used at each end: the item's start
            ' (TimeItemEStarTime) or its end (TimeItemEEndTime).
            Select Case _ganttRows.TimeItemLinks.Item(j).TimeItemLinkStyle
                Case ExcelPlanModule.TimeItemLinkStyle.StartToStart
                    RectStart.X = GetColumnX(_ganttRows.TimeItemLinks.Item(j).Start.TimeItemEStarTime, startganttcolnum)
                    RectTarget.X = GetColumnX(_ganttRows.TimeItemLinks.Item(j).Target.TimeItemEStarTime, startganttcolnum)
                Case ExcelPlanModule.TimeItemLinkStyle.StartToStop
                    RectStart.X = GetColumnX(_ganttRows.TimeItemLinks.Item(j).Start.TimeItemEStarTime, startganttcolnum)
                    RectTarget.X = GetColumnX(_ganttRows.TimeItemLinks.Item(j).Target.TimeItemEEndTime, startganttcolnum)
                Case ExcelPlanModule.TimeItemLinkStyle.StopToStart
                    RectStart.X = GetColumnX(_ganttRows.TimeItemLinks.Item(j).Start.TimeItemEEndTime, startganttcolnum)
                    RectTarget.X = GetColumnX(_ganttRows.TimeItemLinks.Item(j).Target.TimeItemEStarTime, startganttcolnum)
                Case ExcelPlanModule.TimeItemLinkStyle.StopToStop
                    RectStart.X = GetColumnX(_ganttRows.TimeItemLinks.Item(j).Start.TimeItemEEndTime, startganttcolnum)
                    RectTarget.X = GetColumnX(_ganttRows.TimeItemLinks.Item(j).Target.TimeItemEEndTime, startganttcolnum)
            End Select
            ' The style is passed on as well as the two points.
            DrawLinkArrow(RectStart, RectTarget, _linkLineStyle, _ganttRows.TimeItemLinks.Item(j).TimeItemLinkStyle)
        Next

    End Sub

    Public Function GetItemPicture(ByVal gtimeitem As TimeItem) As System.Drawing.Image
        Dim ipicture As System.Drawing.Image
        ' Only a value longer than 20 characters is read as holding an image. A shorter value,
        ' such as a bare layout value, returns Nothing.
        If GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(gtimeitem.TimeItemRowNum, 6, 0, 0)).Value IsNot Nothing Then
            If Len(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(gtimeitem.TimeItemRowNum, 6, 0, 0)).Value) > 20 Then
                ' The first character is dropped, and the rest is decoded as Base64.
                Dim myimage As String = Mid(GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(gtimeitem.TimeItemRowNum, 6, 0, 0)).Value, 2)
                ipicture = ExcelPlanModule.FromBase64String(myimage)
                Return ipicture
            End If
        End If
        Return Nothing
    End Function
    Public Sub WriteItemPicture(ByVal gtimeitem As TimeItem)
        ' The layout text always comes first. Image data is added only when an image exists, so an
        ' item with no image stores just the layout text.
        Dim downloadstring As String = gtimeitem.ImageLayout.ToString
        If gtimeitem.Image IsNot Nothing Then
            downloadstring += ExcelPlanModule.ToBase64String(gtimeitem.Image)
        End If
        GanttworkSheet.Range(ExcelPlanModule.RowColToExcelRange(gtimeitem.TimeItemRowNum, 6, 0, 0)).Value = downloadstring

    End Sub
    Public Sub DelItemPicture(ByVal gtimeitem As TimeItem)
        ' Only the first shape named "item" plus the item key is deleted. Any later shape with the
        ' same name stays.
        For Each myshape As Microsoft.Office.Interop.Excel.Shape In InteropSheet.Shapes
            If myshape.Name = "item" + gtimeitem.TimeItemKey Then
                myshape.Delete()
                Exit For
            End If
        Next
    End Sub


    ''' <summary>
    ''' The offset is scaled position × ColumnUnitWidth × DayColumnWidth. In weeks resolution it is
    ''' divided by 7, unless UnitDrawStyle is 1. For example, position 14 with both widths at 1 and
    ''' 5 gives 70, and the weekly case gives 10.
    ''' </summary>
    Private Function GetColumnX(ByVal xTime As Date, ByVal a As Integer) As Single
        Dim packUtimeLocation As Single
        packUtimeLocation = DrawSheet.Range(ExcelPlanModule.RowColToExcelRange(1, a, 0, 0)).Left
        If _timeResolution <> ExcelPlanModule.TimeResolution.weeks Or _dateScaler.UnitDrawStyle = 1 Then
            packUtimeLocation += ColumnUnitWidth * CalculateScaledPosition(xTime) * DayColumnWidth
        Else
            packUtimeLocation += (ColumnUnitWidth * CalculateScaledPosition(xTime) * DayColumnWidth) / 7
        End If

        Return packUtimeLocation
    End Function
    Private Function GetFractionalColumnX(ByVal xTime As Date, ByVal a As Integer) As Single
        Dim timeit As Single = CalculateScaledPosition(xTime)
        Dim packUtimeLocation As Single
        ' This uses real column widths. The whole part of the position picks the column, and the
        ' fraction sets how far into it. A position of 3.25 gives the left edge of column a+3 plus
        ' a quarter of that column's width.
        packUtimeLocation = DrawSheet.Range(ExcelPlanModule.RowColToExcelRange(1, (a + Int(timeit)), 0, 0)).Left
        packUtimeLocation += DrawSheet.Range(ExcelPlanModule.RowColToExcelRange(1, (a + Int(timeit)), 0, 0)).Width * (timeit - Int(timeit))
        Return packUtimeLocation
    End Function


End Class
