' Recursively draws a tree of AOA items on the AOA worksheet. Each class item writes its name into
' a cell merged down over its TotalRows, styled from the AOAClassref entry picked by a day index.
' Its SubAOAs are then drawn one column to the right, starting at the same row. Other items only
' move down one row, setting that row's height when _aoaCellWidth is positive.
Option Strict Off
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Interop.Excel

Partial Public Class ExcelPlanDraw

    Private Sub DrawAoaItems(ByVal AOAList As AOAItems, ByVal row As Integer, ByVal anaColnum As Integer)
        Dim displayColnum As Integer
        Dim daycounter As Integer
        ' Day index from the column offset, e.g. anaColnum = startaoacolnum + 9 gives 2.
        daycounter = (anaColnum - startaoacolnum) Mod 7

        For displayColnum = 0 To AOAList.Count - 1
            If AOAList.Item(displayColnum).IsClass Then
                AOAworkSheet.Range(RowColToExcelRange(row, anaColnum, 0, 0)).Value = AOAList.Item(displayColnum).TimeItem.TimeItemName
                AOAworkSheet.Range(RowColToExcelRange(row, anaColnum, 0, 0)).WrapText = True
                ' The merge covers row through row + TotalRows - 1, e.g. row 5 with TotalRows 3
                ' merges rows 5 to 7.
                AOAworkSheet.Range(GetColName(anaColnum) & row.ToString() & ":" & GetColName(anaColnum) & (row + AOAList.Item(displayColnum).TotalRows - 1).ToString()).Merge()
                AOAworkSheet.Range(RowColToExcelRange(row, anaColnum, 0, 0)).Font.Size = AOAClassref.Item(daycounter).Font.Size
                AOAworkSheet.Range(RowColToExcelRange(row, anaColnum, 0, 0)).Font.Name = AOAClassref.Item(daycounter).Font.Name
                AOAworkSheet.Range(RowColToExcelRange(row, anaColnum, 0, 0)).Font.Bold = AOAClassref.Item(daycounter).Font.Bold
                AOAworkSheet.Range(RowColToExcelRange(row, anaColnum, 0, 0)).Font.Italic = AOAClassref.Item(daycounter).Font.Italic
                AOAworkSheet.Range(RowColToExcelRange(row, anaColnum, 0, 0)).Font.Color = ColorToBgr(AOAClassref.Item(daycounter).Color)
                AOAworkSheet.Range(RowColToExcelRange(row, anaColnum, 0, 0)).Interior.Color = ColorToBgr(AOAClassref.Item(daycounter).Backcolor)
                AOAworkSheet.Range(RowColToExcelRange(row, anaColnum, 0, 0)).VerticalAlignment = _
                    NetAlignmentToExcelVAlignment(AOAClassref.Item(daycounter).VertAlign)
                AOAworkSheet.Range(RowColToExcelRange(row, anaColnum, 0, 0)).HorizontalAlignment = _
                    NetAlignmentToExcelHAlignment(AOAClassref.Item(daycounter).HorzAlign)
                ' Children start at this same row, so they fill the rows beside the merged block.
                DrawAoaItems(AOAList.Item(displayColnum).SubAOAs, row, anaColnum + 1)
                ' Moves past the whole block so the next sibling starts below it; row is ByVal, so
                ' the caller's row is unchanged.
                row = row + AOAList.Item(displayColnum).TotalRows
            Else
                ' A value of zero or less leaves the row's existing height as it is.
                If _aoaCellWidth > 0 Then
                    CType(AOAworkSheet.Rows(row), Microsoft.Office.Interop.Excel.Range).RowHeight = _aoaCellWidth
                End If
                row = row + 1
            End If

        Next
    End Sub

End Class
