' Writes one TimeItem into its worksheet row: plain fields go to their columns, links and actual
' times are joined into text cells, and the item's picture is drawn last. Any error shows a
' message instead of propagating.
Imports ExcelPlanAddin.ExcelPlanModule

Partial Public Class ExcelPlanDraw

    Public Sub WriteItem(writeitem As TimeItem)
        ' Stops the cell writes from raising Excel events; events are turned back on after the
        ' Try, even when an error was caught.
        ExcelApp.EnableEvents = False
        Try
            GanttworkSheet.Range(RowColToExcelRange(writeitem.TimeItemRowNum, codecolnum, 0, 0)).Value = writeitem.TimeItemCode
            GanttworkSheet.Range(RowColToExcelRange(writeitem.TimeItemRowNum, itemcolnum, 0, 0)).Value = writeitem.TimeItemName
            ' Value2 stores Start and Stop without Excel's Date conversion.
            GanttworkSheet.Range(RowColToExcelRange(writeitem.TimeItemRowNum, starttimecol, 0, 0)).Value2 = writeitem.Start
            GanttworkSheet.Range(RowColToExcelRange(writeitem.TimeItemRowNum, endtimecol, 0, 0)).Value2 = writeitem.Stop

            ' TimeItemPeriod is in ticks; TicksToTime converts it into the sheet's PeriodUnit.
            GanttworkSheet.Range(RowColToExcelRange(writeitem.TimeItemRowNum, PeriodCol, 0, 0)).Value = TicksToTime(writeitem.TimeItemPeriod, Me.PeriodUnit)
            GanttworkSheet.Range(RowColToExcelRange(writeitem.TimeItemRowNum, finishpecentcol, 0, 0)).Value = writeitem.FinishPercentage
            GanttworkSheet.Range(RowColToExcelRange(writeitem.TimeItemRowNum, 1, 0, 0)).Value = writeitem.TimeItemKey
            GanttworkSheet.Range(RowColToExcelRange(writeitem.TimeItemRowNum, 3, 0, 0)).Value = writeitem.TimeItemJibie

            'links
            Dim links As ArrayList = Me._ganttRows.TimeItemLinks.GetLinksFromStart(writeitem)
            Dim linkstr As String = ""
            ' Each outgoing link adds target key, integer link style and tag, separated by
            ' resource string 1614 and ended by string 1848.
            For Each relation As TimeItemRelation In links
                linkstr = linkstr & relation.Target.TimeItemKey & ResourceStrings3.StringTable.Get(1614)
                linkstr = linkstr & Int(relation.TimeItemLinkStyle).ToString & ResourceStrings3.StringTable.Get(1614)
                linkstr = linkstr & relation.Tag.ToString & ResourceStrings3.StringTable.Get(1848)
            Next

            ' Drops the last character; an empty or one-character string stays unchanged.
            If Len(linkstr) > 1 Then
                linkstr = Mid(linkstr, 1, Len(linkstr) - 1)
            End If

            GanttworkSheet.Range(RowColToExcelRange(writeitem.TimeItemRowNum, 2, 0, 0)).Value = linkstr

            'plan time
            Dim tempstring1 As String = writeitem.TimeItemType.ToString

            ' Five parts: item type, string 1848, actual start ticks, string 1614, actual end
            ' ticks.
            Dim strArray As String() = New String(4) _
			{tempstring1, ResourceStrings3.StringTable.Get(1848), writeitem.TimeItemActualStarttime.Ticks.ToString, ResourceStrings3.StringTable.Get(1614), writeitem.TimeItemActualEndtime.Ticks.ToString}

            tempstring1 = String.Concat(strArray)
            GanttworkSheet.Range(RowColToExcelRange(writeitem.TimeItemRowNum, 4, 0, 0)).Value = tempstring1

            GanttworkSheet.Range(RowColToExcelRange(writeitem.TimeItemRowNum, 5, 0, 0)).Value = writeitem.TimeItemLayoutName


            WriteItemPicture(writeitem)
        Catch exception1 As Exception
            MsgBox(ResourceStrings3.StringTable.Get(1854))
        End Try

        ExcelApp.EnableEvents = True
	End Sub
End Class
