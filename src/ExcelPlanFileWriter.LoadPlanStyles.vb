' Reads the plan's drawing styles from a settings worksheet into the shared `_planDraw` state:
' line, text and background styles for the time items, the event-point style, the Gantt area sizes
' and eight time-scale text layouts. Each setting row is found by its key text in column A, using
' either an exact-match `VLookup` over the range named by string 1058 or a `Match` that gives the
' row number. Later cells of that row are then read by position. The work is split into five
' independent `Try` blocks. A failure shows a message, where the block has one, and skips only the
' rest of that block, so earlier assignments stay in place and the next block still runs.
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Drawing.Drawing2D

Partial Public Class ExcelPlanFileWriter

    ''' <summary>
    ''' Fills `_planDraw` from `_planDraw.InteropSheet` in a fixed order. `_planDraw.ExcelApp`,
    ''' `InteropSheet` and `AOAPlan` must already exist, because every step reads through them.
    ''' `WorksheetFunction.Match` and `VLookup` raise an error instead of returning `#N/A` when a
    ''' key is absent, and that error lands in the enclosing `Catch`.
    ''' </summary>
    Private Sub LoadPlanStylesFromSheet()
        Dim tempfaceName As String
        Dim tempfontSize As Single
        ' Starts as `Regular` (0) and is never reset between sections, so a sheet code outside 0–4
        ' keeps whatever style the previous section mapped.
        Dim tempFontStyle As FontStyle
        ' Row of the Gantt-area settings. It is kept separate from `classpos`, which the time-item
        ' sections reuse.
        Dim tempclasspos As Integer

        '1、bar设置分解
        '处理时标类型0的设置
        Dim classpos As Integer
        ' Raw font-style code read from the sheet before it is mapped to a `FontStyle` by the
        ' `Select Case` blocks.
        Dim tempint As Integer
        ' Time-item styles 0 to 4 share this block, so one bad cell anywhere stops every style
        ' after it; for example, a bad width for style 2 leaves styles 2, 3 and 4 unchanged.
        Try
            ' `Match` with type 0 is an exact search over all of column A, so the returned
            ' position equals the worksheet row of the key. That row feeds the column 10–16
            ' background reads below.
            classpos = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1020), _planDraw.InteropSheet.Range("A:A"), 0))
            ' `VLookup` column numbers count from the first column of the 1058 range. Here 2 is
            ' width, 3 is dash style, 4 is color name, 5 is font name, 6 is size, 7 is text color,
            ' 8 is style code and 9 is the show-name flag.
            _planDraw.AOAPlan.AOATimeItemStyles(0).LineWidth = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1020), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 2, False), Single)
            _planDraw.AOAPlan.AOATimeItemStyles(0).LineStyle = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1020), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 3, False), DashStyle)
            ' `Color.FromName` does not raise for an unknown name; it yields a color whose ARGB
            ' components are all zero, so a misspelt name draws nothing visible rather than
            ' stopping the block.
            _planDraw.AOAPlan.AOATimeItemStyles(0).LineColor = Color.FromName(CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1020), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 4, False)))
            'ÊÇ·ñÏÔÊ¾±êÌâ
            _planDraw.AOAPlan.ALineWriteName = IIf(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1020), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 9, False) = 1, True, False)

            '文本
            _planDraw.AOAPlan.AOATimeItemStyles(0).TextFontColor = Color.FromName(CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1020), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 7, False)))
            ' Sheet codes are not `FontStyle` values. 3 maps to `Underline` (enum value 4) and 4
            ' maps to `Strikeout` (enum value 8), so only one style can be chosen per row here.
            tempint = CInt(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1020), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 8, False))
            Select Case tempint
                Case 0
                    tempFontStyle = FontStyle.Regular
                Case 1
                    tempFontStyle = FontStyle.Bold
                Case 2
                    tempFontStyle = FontStyle.Italic
                Case 3
                    tempFontStyle = FontStyle.Underline
                Case 4
                    tempFontStyle = FontStyle.Strikeout
            End Select
            ' The face name comes from column 5 and the size from column 6; both are combined with
            ' the mapped style on the next lines to build the font.
            tempfaceName = CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1020), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 5, False))
            tempfontSize = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1020), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 6, False), Single)
            ' `New Font` raises on a size of zero or less, which ends this block with the error
            ' message.
            _planDraw.AOAPlan.AOATimeItemStyles(0).TextFont = New Font(tempfaceName, tempfontSize, tempFontStyle)
            'ÊÇ·ñÐèÒªÕÚÕÖ
            _planDraw.AOAPlan.AOATimeItemStyles(0).IsUseBackGrand = IIf(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 10, 0, 0)).Value = 1, True, False)
            '背景样式
            _planDraw.AOAPlan.AOATimeItemStyles(0).BackgrandStyle = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 11, 0, 0)).Value, Integer)
            '背景高度
            _planDraw.AOAPlan.AOATimeItemStyles(0).BackgrandHeight = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 12, 0, 0)).Value, Integer)
            ' A bad background color only skips this one assignment; the previous `BackgrandColor`
            ' stays and the rest of the style is still read.
            Try
                '背景颜色
                _planDraw.AOAPlan.AOATimeItemStyles(0).BackgrandColor = Color.FromName(CStr(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 13, 0, 0)).Value))
            Catch ex As Exception
            End Try
            '背景阴影
            _planDraw.AOAPlan.AOATimeItemStyles(0).BackgrandHatch = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 14, 0, 0)).Value, HatchStyle)
            '布局
            _planDraw.AOAPlan.AOATimeItemStyles(0).ImageLayout = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 15, 0, 0)).Value, Integer)
            ''背景图片
            Try
                ' Any failure reading or converting column 16 is swallowed, leaving the current
                ' `BackImage` in place.
                _planDraw.AOAPlan.AOATimeItemStyles(0).BackImage = FromBase64String(CStr(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 16, 0, 0)).Value))
            Catch ex As Exception
            End Try

            ' Style 1 uses key 1076 and reads only line, name-flag and text settings. `classpos`
            ' is not updated for it, and its background fields are not set here.
            _planDraw.AOAPlan.AOATimeItemStyles(1).LineWidth = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1076), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 2, False), Single)
            _planDraw.AOAPlan.AOATimeItemStyles(1).LineStyle = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1076), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 3, False), DashStyle)
            _planDraw.AOAPlan.AOATimeItemStyles(1).LineColor = Color.FromName(CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1076), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 4, False)))
            'ÊÇ·ñÏÔÊ¾±êÌâ
            _planDraw.AOAPlan.DLineWriteName = IIf(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1076), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 9, False) = 1, True, False)

            '文本
            _planDraw.AOAPlan.AOATimeItemStyles(1).TextFontColor = Color.FromName(CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1076), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 7, False)))
            ' Same 0–4 code mapping as style 0; an unmapped code inherits the style mapped for
            ' style 0.
            tempint = CInt(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1076), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 8, False))
            Select Case tempint
                Case 0
                    tempFontStyle = FontStyle.Regular
                Case 1
                    tempFontStyle = FontStyle.Bold
                Case 2
                    tempFontStyle = FontStyle.Italic
                Case 3
                    tempFontStyle = FontStyle.Underline
                Case 4
                    tempFontStyle = FontStyle.Strikeout
            End Select
            tempfaceName = CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1076), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 5, False))
            tempfontSize = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1076), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 6, False), Single)
            ' Face name, size and mapped style for style 1, taken from columns 5, 6 and 8 of the
            ' 1076 row.
            _planDraw.AOAPlan.AOATimeItemStyles(1).TextFont = New Font(tempfaceName, tempfontSize, tempFontStyle)

            '处理时标类型+-M的设置
            classpos = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1112), _planDraw.InteropSheet.Range("A:A"), 0))
            ' Style 2 uses key 1112, and `classpos` has just been moved to its row, so its columns
            ' 10–16 background reads come from that row.
            _planDraw.AOAPlan.AOATimeItemStyles(2).LineWidth = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1112), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 2, False), Single)
            _planDraw.AOAPlan.AOATimeItemStyles(2).LineStyle = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1112), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 3, False), DashStyle)
            ' Unlike styles 0, 1 and 3, style 2 guards its line color and text color separately,
            ' so a bad name there does not stop the rest of its settings.
            Try
                _planDraw.AOAPlan.AOATimeItemStyles(2).LineColor = Color.FromName(CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1112), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 4, False)))
            Catch ex As Exception

            End Try
            'ÊÇ·ñÏÔÊ¾±êÌâ
            _planDraw.AOAPlan.TLineWriteName = IIf(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1112), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 9, False) = 1, True, False)

            '文本

            Try
                ' On failure the previous text color of style 2 is kept.
                _planDraw.AOAPlan.AOATimeItemStyles(2).TextFontColor = Color.FromName(CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1112), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 7, False)))
            Catch ex As Exception

            End Try
            ' Code from column 8 of the 1112 row, mapped the same way as for the earlier styles.
            tempint = CInt(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1112), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 8, False))
            Select Case tempint
                Case 0
                    tempFontStyle = FontStyle.Regular
                Case 1
                    tempFontStyle = FontStyle.Bold
                Case 2
                    tempFontStyle = FontStyle.Italic
                Case 3
                    tempFontStyle = FontStyle.Underline
                Case 4
                    tempFontStyle = FontStyle.Strikeout
            End Select
            tempfaceName = CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1112), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 5, False))
            tempfontSize = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1112), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 6, False), Single)
            ' Builds style 2's font; a size of zero or less raises here and ends the whole
            ' time-item block.
            _planDraw.AOAPlan.AOATimeItemStyles(2).TextFont = New Font(tempfaceName, tempfontSize, tempFontStyle)
            'ÊÇ·ñÐèÒªÕÚÕÖ
            _planDraw.AOAPlan.AOATimeItemStyles(2).IsUseBackGrand = IIf(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 10, 0, 0)).Value = 1, True, False)
            '背景样式
            _planDraw.AOAPlan.AOATimeItemStyles(2).BackgrandStyle = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 11, 0, 0)).Value, Integer)
            '背景高度
            _planDraw.AOAPlan.AOATimeItemStyles(2).BackgrandHeight = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 12, 0, 0)).Value, Integer)
            ' Same swallowed background-color read as style 0, here for the 1112 row.
            Try
                '背景颜色
                _planDraw.AOAPlan.AOATimeItemStyles(2).BackgrandColor = Color.FromName(CStr(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 13, 0, 0)).Value))
            Catch ex As Exception
            End Try
            '背景阴影
            _planDraw.AOAPlan.AOATimeItemStyles(2).BackgrandHatch = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 14, 0, 0)).Value, HatchStyle)
            '布局
            _planDraw.AOAPlan.AOATimeItemStyles(2).ImageLayout = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 15, 0, 0)).Value, Integer)
            ''背景图片
            Try
                ' A failed image read for style 2 is ignored, as it is for style 0.
                _planDraw.AOAPlan.AOATimeItemStyles(2).BackImage = FromBase64String(CStr(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 16, 0, 0)).Value))
            Catch ex As Exception
            End Try


            '处理时标类型W+-P的设置
            classpos = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1146), _planDraw.InteropSheet.Range("A:A"), 0))
            ' Style 3 uses key 1146; `classpos` was re-matched just above so its background cells
            ' come from this row.
            _planDraw.AOAPlan.AOATimeItemStyles(3).LineWidth = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1146), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 2, False), Single)
            _planDraw.AOAPlan.AOATimeItemStyles(3).LineStyle = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1146), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 3, False), DashStyle)
            _planDraw.AOAPlan.AOATimeItemStyles(3).LineColor = Color.FromName(CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1146), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 4, False)))
            'ÊÇ·ñÏÔÊ¾±êÌâ
            _planDraw.AOAPlan.KLineWriteName = IIf(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1146), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 9, False) = 1, True, False)

            '文本
            _planDraw.AOAPlan.AOATimeItemStyles(3).TextFontColor = Color.FromName(CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1146), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 7, False)))
            ' Column 8 code for style 3; codes 0–4 map as before.
            tempint = CInt(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1146), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 8, False))
            Select Case tempint
                Case 0
                    tempFontStyle = FontStyle.Regular
                Case 1
                    tempFontStyle = FontStyle.Bold
                Case 2
                    tempFontStyle = FontStyle.Italic
                Case 3
                    tempFontStyle = FontStyle.Underline
                Case 4
                    tempFontStyle = FontStyle.Strikeout
            End Select
            tempfaceName = CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1146), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 5, False))
            tempfontSize = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1146), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 6, False), Single)
            ' Font for style 3 from columns 5 and 6 of the 1146 row.
            _planDraw.AOAPlan.AOATimeItemStyles(3).TextFont = New Font(tempfaceName, tempfontSize, tempFontStyle)
            'ÊÇ·ñÐèÒªÕÚÕÖ
            _planDraw.AOAPlan.AOATimeItemStyles(3).IsUseBackGrand = IIf(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 10, 0, 0)).Value = 1, True, False)
            '背景样式
            _planDraw.AOAPlan.AOATimeItemStyles(3).BackgrandStyle = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 11, 0, 0)).Value, Integer)
            '背景高度
            _planDraw.AOAPlan.AOATimeItemStyles(3).BackgrandHeight = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 12, 0, 0)).Value, Integer)
            ' Background color failure for style 3 is swallowed like the others.
            Try
                '背景颜色
                _planDraw.AOAPlan.AOATimeItemStyles(3).BackgrandColor = Color.FromName(CStr(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 13, 0, 0)).Value))
            Catch ex As Exception
            End Try
            '背景阴影
            _planDraw.AOAPlan.AOATimeItemStyles(3).BackgrandHatch = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 14, 0, 0)).Value, HatchStyle)
            '布局
            _planDraw.AOAPlan.AOATimeItemStyles(3).ImageLayout = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 15, 0, 0)).Value, Integer)
            ''背景图片
            Try
                ' Column 16 image for style 3; errors are ignored.
                _planDraw.AOAPlan.AOATimeItemStyles(3).BackImage = FromBase64String(CStr(_planDraw.InteropSheet.Range(RowColToExcelRange(classpos, 16, 0, 0)).Value))
            Catch ex As Exception
            End Try


            '处理AOA空实节点
            classpos = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1178), _planDraw.InteropSheet.Range("A:A"), 0))
            ' Style 4 reads worksheet cells B, C and D of its `Match` row directly instead of
            ' using `VLookup`, so its values must sit in those exact columns. Only its width, dash
            ' style and line color are set.
            With _planDraw.InteropSheet
                ' `Cells(row, col)` returns an untyped object, so it is cast to `Excel.Range` to
                ' reach `Value`.
                _planDraw.AOAPlan.AOATimeItemStyles(4).LineWidth = CType(CType(.Cells(classpos, 2), Excel.Range).Value, Single)
                _planDraw.AOAPlan.AOATimeItemStyles(4).LineStyle = CType(CType(.Cells(classpos, 3), Excel.Range).Value, DashStyle)
                _planDraw.AOAPlan.AOATimeItemStyles(4).LineColor = Color.FromName(CStr(CType(.Cells(classpos, 4), Excel.Range).Value))
            End With


        Catch ex As Exception
            ' Shown once for whatever failed first in the time-item block; execution then
            ' continues with the point-style block.
            MsgBox("bar节点设置分解中有错误，请检查AOATimeItemStyle1_COMM项。") '此错误在此结束，不再考虑其他问题。
        End Try
        '2、找PointStyle的设置行, 
        Try
            ' The event-point style uses key 1220 with different column meanings from the time
            ' items. Here 5 is shape, 6 is size, 7 is font name, 8 is font size, 9 is text color,
            ' 10 is style code, 11 is coding style, 12 is the image flag and 13 is the image.
            _planDraw.AOAPlan.ItemPointStyle.LineWidth = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 2, False), Single)
            _planDraw.AOAPlan.ItemPointStyle.LineStyle = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 3, False), DashStyle)
            _planDraw.AOAPlan.ItemPointStyle.LineColor = Color.FromName(CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 4, False)))
            ' The cell number is cast straight to `ShapeComboBox.AOAPointShape`, so it must match
            ' that enum's numbering.
            _planDraw.AOAPlan.ItemPointStyle.Shape = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 5, False), ShapeComboBox.AOAPointShape)
            ' Column 6 is used for both coordinates, so the region is always square; a cell of 6
            ' gives `Point(6, 6)`.
            _planDraw.AOAPlan.ItemPointStyle.Region = New Point(CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 6, False), Integer), CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 6, False), Integer))
            _planDraw.AOAPlan.ItemPointStyle.TextColor = Color.FromName(CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 9, False)))
            tempfaceName = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 7, False), String)
            tempfontSize = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 8, False), Single)
            ' Style code in column 10, mapped through the same 0–4 table as the time items. An
            ' unmapped value keeps the style left over from the last time-item section.
            tempint = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 10, False), Integer)
            Select Case tempint
                Case 0
                    tempFontStyle = FontStyle.Regular
                Case 1
                    tempFontStyle = FontStyle.Bold
                Case 2
                    tempFontStyle = FontStyle.Italic
                Case 3
                    tempFontStyle = FontStyle.Underline
                Case 4
                    tempFontStyle = FontStyle.Strikeout
            End Select
            ' Builds the point font from columns 7, 8 and the mapped style; a non-positive size
            ' raises and shows the point-style message.
            _planDraw.AOAPlan.ItemPointStyle.TextFont = New Font(tempfaceName, tempfontSize, tempFontStyle)
            ' The number is cast directly to `CodeNumStyle`, so the sheet must store that enum's
            ' numeric value.
            _planDraw.AOAPlan.ItemPointStyle.CodingStyle = CType(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 11, False), CodeNumStyle)
        Catch ex As Exception
            MsgBox("事件点节点设置分解中有错误，请检查AOAItemPointStyle项。")
        End Try
        '处理事件点节点布局和图例
        Try
            ' `UseLayoutImage` is stored as 1 or 0 rather than a `Boolean`; only a cell equal to 1
            ' gives 1.
            If IIf(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 12, False) = 1, True, False) Then
                _planDraw.AOAPlan.ItemPointStyle.UseLayoutImage = 1
            Else
                _planDraw.AOAPlan.ItemPointStyle.UseLayoutImage = 0
            End If
            ' This block has no message, so a missing column 12 or 13, or an image that fails to
            ' convert, is ignored silently.
            _planDraw.AOAPlan.ItemPointStyle.Image = FromBase64String(CStr(_planDraw.ExcelApp.WorksheetFunction.VLookup(ResourceStrings3.StringTable.Get(1220), _planDraw.InteropSheet.Range(ResourceStrings3.StringTable.Get(1058)), 13, False)))
        Catch ex As Exception

        End Try
        '甘特区域的格式设置
        Try

            ' Gantt-area settings are read by position from the matched row, columns 2 to 8.
            tempclasspos = CInt(_planDraw.ExcelApp.WorksheetFunction.Match(ResourceStrings3.StringTable.Get(1258), _planDraw.InteropSheet.Range("A:A"), 0))
            ' `CInt` of a blank cell gives 0, and `Math.Max` clamps the result. Row height and
            ' class width stay at 0 or above, so a cell of -3 becomes 0.
            _planDraw.AOARowHeight = Math.Max(CInt(_planDraw.InteropSheet.Range(RowColToExcelRange(tempclasspos, 2, 0, 0)).Value), 0)
            _planDraw.AOAClassWidth = Math.Max(CInt(_planDraw.InteropSheet.Range(RowColToExcelRange(tempclasspos, 3, 0, 0)).Value), 0)
            ' Column width and the two start numbers are clamped to at least 1, so a blank or zero
            ' cell becomes 1.
            _planDraw.AOAColWidth = Math.Max(CInt(_planDraw.InteropSheet.Range(RowColToExcelRange(tempclasspos, 4, 0, 0)).Value), 1)
            _planDraw.startaoarownum = Math.Max(CInt(_planDraw.InteropSheet.Range(RowColToExcelRange(tempclasspos, 5, 0, 0)).Value), 1)
            _planDraw.startaoacolnum = Math.Max(CInt(_planDraw.InteropSheet.Range(RowColToExcelRange(tempclasspos, 6, 0, 0)).Value), 1)

            ' The row class type is not clamped; any integer in column 7 is stored as is.
            _planDraw.AOAPlan.GanttRowClassType = CInt(_planDraw.InteropSheet.Range(RowColToExcelRange(tempclasspos, 7, 0, 0)).Value)
            ' Both `FrontOpenItem` and `EndOpenItem` take their value from column 8; any nonzero
            ' number makes them `True`.
            _planDraw.ExcelGanttRows.FrontOpenItem = (CInt(_planDraw.InteropSheet.Range(RowColToExcelRange(tempclasspos, 8, 0, 0)).Value) <> 0)
            _planDraw.ExcelGanttRows.EndOpenItem = (CInt(_planDraw.InteropSheet.Range(RowColToExcelRange(tempclasspos, 8, 0, 0)).Value) <> 0)

        Catch ex As Exception
            ' Shown when the key is missing or a cell in columns 2–8 cannot be converted to an
            ' integer.
            MsgBox("甘特图区域格式设置有错！请检查AOATimeItemStyleROWHEIGHT项到AOATimeItemStyleEndOpenItem顶中是否都有设置数值。")
        End Try

        '处理时间刻度设置
        Dim scalestyleCount As Integer
        ' Worksheet row of the current `AOAScaleStyle` key, found again on each pass of the loop.
        Dim readrowpos As Integer
        ' The scale layouts are filled by index, so this block appends eight new
        ' `TimeItemTextLayout` objects first. Indexes 0–7 refer to those new objects only if
        ' `AOAClassref` was empty before the call.
        Try
            For scalestyleCount = 0 To 7
                _planDraw.AOAClassref.Add(New TimeItemTextLayout)
            Next
            For scalestyleCount = 0 To 7
                ' Rows are found by exact text "AOAScaleStyle0" to "AOAScaleStyle7" in column A;
                ' the values follow from column B. If any of the eight is missing, the loop stops
                ' there and later scale styles keep their blank layouts.
                readrowpos = CInt(_planDraw.ExcelApp.WorksheetFunction.Match("AOAScaleStyle" & scalestyleCount.ToString, _planDraw.InteropSheet.Range("A:A"), 0))
                ' Columns 2–8 of the row hold face name, size, style, text color, back color and
                ' the horizontal and vertical alignment.
                tempfaceName = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(readrowpos, 2, 0, 0)).Value, String)
                ' The size passes through `Integer` before reaching the `Single`, so fractions are
                ' rounded with banker's rounding; for example, 10.5 becomes 10 and 11.5 becomes
                ' 12.
                tempfontSize = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(readrowpos, 3, 0, 0)).Value, Integer)
                ' Unlike the earlier sections, this is a direct `FontStyle` flag value, so styles
                ' can combine; 3 means `Bold` plus `Italic`, and 4 means `Underline`.
                tempFontStyle = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(readrowpos, 4, 0, 0)).Value, System.Drawing.FontStyle)
                _planDraw.AOAClassref(scalestyleCount).Font = New Font(tempfaceName, tempfontSize, tempFontStyle)
                _planDraw.AOAClassref(scalestyleCount).Color = Color.FromName(CStr(_planDraw.InteropSheet.Range(RowColToExcelRange(readrowpos, 5, 0, 0)).Value))
                _planDraw.AOAClassref(scalestyleCount).Backcolor = Color.FromName(CStr(_planDraw.InteropSheet.Range(RowColToExcelRange(readrowpos, 6, 0, 0)).Value))
                ' Alignment cells use `StringAlignment` numbers: 0 is `Near`, 1 is `Center` and 2
                ' is `Far`.
                _planDraw.AOAClassref(scalestyleCount).HorzAlign = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(readrowpos, 7, 0, 0)).Value, StringAlignment)
                _planDraw.AOAClassref(scalestyleCount).VertAlign = CType(_planDraw.InteropSheet.Range(RowColToExcelRange(readrowpos, 8, 0, 0)).Value, StringAlignment)
            Next
        Catch ex As Exception
            ' Shown after the first scale row that cannot be found or converted; any layouts
            ' already filled keep their values.
            MsgBox("时间刻度设置分解中有错误，请检查AOAScaleStyle项。")
        End Try
    End Sub

End Class
