' Draws the header row of the exported task table into the DXF document, one column at a time for
' each index in outcadcol. The shared _currentX acts as a running cursor: each pass moves it right
' by the scaled Excel column width and draws a vertical separator there. The header text from the
' gantt start row is then centred between that separator and the previous one. The caller must set
' _currentX to the table's left edge first.
Imports System.Windows.Forms.MessageBox
Imports Microsoft.Vbe.Interop
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Resources

Imports mpx = mpxj
Imports System.Drawing.Text

Partial Public Class DxfFileReadWrite

    Private _heightScale As Single
    Private _widthScale As Single

    '把任务表中输出列的表头导入到CAD
    Private Sub DrawColumnLabels()
        Dim outcol As Integer
        Dim dxfline As netDxf.Entities.Line
        Dim outputsubtasksubstring As String
        Dim textsize As System.Drawing.SizeF
        Dim x1 As Integer
        Dim y1 As Integer
        For outcol = 0 To _planDrawer.outcadcol.Length - 1
            ' After this step _currentX is the column's right edge. For example, 100 plus width 10
            ' with both scales at 2 gives 140.
            Me._currentX = Me._currentX + Me._planDrawer.GanttworkSheet.Range(RowColToExcelRange(1, Me._planDrawer.outcadcol(outcol) + Me._planDrawer.hidecol, 0, 0)).ColumnWidth * Me._columnWidthScale * Me._scale
            dxfline = New netDxf.Entities.Line(New netDxf.Vector3(_currentX, _originY2, 0.0R), New netDxf.Vector3(_currentX, _originY2 - _lineSlots * Me.CADBili, 0.0R))
            dxfline.Layer = New netDxf.Tables.Layer(ResourceStrings3.StringTable.Get(34086))
            dxfline.Layer.Color = New netDxf.AciColor(_lineColor) '每个要素的layername不一样，只有颜色由图层设置控制
            dxfline.Lineweight = _baseLayer2.Lineweight
            _document.AddEntity(dxfline)

            ' The text is measured with the cell's own font, then scaled by the text ratios and
            ' _scale into drawing units.
            textsize = Canvas.MeasureString(_planDrawer.GanttworkSheet.Range(RowColToExcelRange(_planDrawer.startganttrownum, _planDrawer.outcadcol(outcol) + Me._planDrawer.hidecol, 0, 0)).Text.ToString, ExcelFont2Font(_planDrawer.GanttworkSheet.Range(RowColToExcelRange(_planDrawer.startganttrownum, Me._planDrawer.outcadcol(outcol) + Me._planDrawer.hidecol, 0, 0)).Font))
            textsize = New System.Drawing.SizeF(textsize.Width * Me._textWidthRatio * Me._scale, textsize.Height * Me._textHeightRatio * Me._scale)
            Dim excelfont As netDxf.Tables.TextStyle
            excelfont = New netDxf.Tables.TextStyle(ResourceStrings3.StringTable.Get(34040), Me._planDrawer.GanttworkSheet.Range(RowColToExcelRange(_planDrawer.startganttrownum, Me._planDrawer.outcadcol(outcol) + Me._planDrawer.hidecol, 0, 0)).Font.Name)
            ' Subtracting half of (column width + text width) from the right edge centres the
            ' text. With a right edge of 120, column width 20 and text width 8, x1 is 106, which
            ' leaves 6 units on each side. Assigning to an Integer rounds the result.
            x1 = _currentX - ((Me._planDrawer.GanttworkSheet.Range(RowColToExcelRange(1, Me._planDrawer.outcadcol(outcol) + Me._planDrawer.hidecol, 0, 0)).ColumnWidth * Me._columnWidthScale * Me._scale) + textsize.Width) / 2 '因为Text的起点是左下角
            ' Centres the text height within a band _lineSlots*_scale high below _originY2.
            y1 = _originY2 - (_lineSlots * Me._scale + textsize.Height) / 2 '因为Text的起点是左下角
            ' This horizontal line has the same endpoints on every pass, so it is added once per
            ' column.
            dxfline = New netDxf.Entities.Line(New netDxf.Vector3(_originX, _originY - _lineSlots * Me._scale, 0.0R), New netDxf.Vector3(_borderRightX, _originY - _lineSlots * Me._scale, 0.0R))
            dxfline.Layer = New netDxf.Tables.Layer(ResourceStrings3.StringTable.Get(34086))
            dxfline.Layer.Color = New netDxf.AciColor(_lineColor)
            dxfline.Lineweight = _baseLayer2.Lineweight
            _document.AddEntity(dxfline) '画底边的list
            outputsubtasksubstring = Me._planDrawer.GanttworkSheet.Range(RowColToExcelRange(_planDrawer.startganttrownum, _planDrawer.outcadcol(outcol) + Me._planDrawer.hidecol, 0, 0)).Text.ToString
            Dim subtask As netDxf.Entities.Text
            subtask = New netDxf.Entities.Text(outputsubtasksubstring, New netDxf.Vector3(x1, y1, 0.0R), textsize.Height, excelfont)
            subtask.Layer = New netDxf.Tables.Layer(ResourceStrings3.StringTable.Get(34110))
            ' The layer colour follows the cell's font colour.
            subtask.Layer.Color = New netDxf.AciColor(ExcelColor2Color(_planDrawer.GanttworkSheet.Range(RowColToExcelRange(_planDrawer.startganttrownum, _planDrawer.outcadcol(outcol) + Me._planDrawer.hidecol, 0, 0)).Font.Color)) '每个要素的layername不一样，只有颜色由图层设置控制
            ' Bottom-left alignment matches x1 and y1, which were computed as the lower-left
            ' corner.
            subtask.Alignment = netDxf.Entities.TextAlignment.BottomLeft
            _document.AddEntity(subtask)
        Next

    End Sub

End Class
