' Ribbon button handlers that create a plan workbook from a template and insert, delete, copy or
' cut whole rows of the active plan's Gantt worksheet. Each row handler first gets the active plan
' through GetActiveExcelPlanDraw. It acts only when the active sheet is that plan's Gantt
' worksheet and the active cell lies at or below startganttrownum + 3. Copy and cut share the
' CopyData state: copying snapshots the row's cell values and its row number, and cut reuses the
' copy routine and then clears the copy flag. Deleting is followed by a full recalculation of the
' plan.
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports System
Imports System.Windows.Forms
Imports Microsoft.Office.Tools
Imports ExcelPlanAddin.Access

Imports Microsoft.VisualBasic
Partial Public Class ExcelPlanRibbon
    Inherits OfficeRibbon

    Private WithEvents OtherProjectGallery As RibbonGallery

    Private Sub RibbonLoad(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs)

    End Sub

    ''' <summary>
    ''' Workbooks.Add with a path creates a new workbook based on that template file; any failure,
    ''' such as an unreadable template, is shown in a message box instead of reaching Office.
    ''' </summary>
    Private Sub CreateNewWorkbook(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles NewPlanMenu.Click
        Try
            Dim book As Workbook = AddInAccessor.ThisAddIn.Application.Workbooks.Add(GetTemplatePath())
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub InsertGanttRow(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles InsertBt.Click
        Dim myplanworkbook As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Try
            If Not (myplanworkbook Is Nothing) Then
                ' GetVstoObject wraps the active sheet so it can be compared by reference with the
                ' plan's Gantt worksheet; on any other sheet the handler silently does nothing.
                If myplanworkbook.GanttworkSheet Is Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(myplanworkbook.ExcelWorkBook.Application.ActiveWorkbook.ActiveSheet) Then
                    Dim myrownum As Integer = myplanworkbook.ExcelWorkBook.Application.ActiveCell.Row
                    ' Rows above the Gantt area are rejected with a warning: with startganttrownum
                    ' 5, row 8 and below are accepted and row 7 is refused.
                    If myrownum >= myplanworkbook.startganttrownum + 3 Then
                        Dim myrange As Range = myplanworkbook.GanttworkSheet.Rows(myrownum)
                        ' Inserting on the whole row shifts the current row and everything below
                        ' it down by one.
                        myrange.Insert()
                    Else
                        MsgBox("在非甘特图部分无法操作", MsgBoxStyle.OkOnly)
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub DeleteGanttRow(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DeleteBt.Click
        Dim myplanworkbook As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Try
            If Not (myplanworkbook Is Nothing) Then
                If myplanworkbook.GanttworkSheet Is Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(myplanworkbook.ExcelWorkBook.Application.ActiveWorkbook.ActiveSheet) Then
                    Dim myrownum As Integer = myplanworkbook.ExcelWorkBook.Application.ActiveCell.Row
                    If myrownum >= myplanworkbook.startganttrownum + 3 Then
                        Dim myrange As Range = myplanworkbook.GanttworkSheet.Rows(myrownum)
                        myrange.Delete()

                    Else
                        MsgBox("在非甘特图部分无法操作", MsgBoxStyle.OkOnly)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Recalculation sits after the Try block, so it runs whenever an active plan was found,
        ' even when the row was refused or the deletion raised an exception.
        If Not (myplanworkbook Is Nothing) Then
            myplanworkbook.ReCaculateAll()
        End If
    End Sub

    Private Sub PasteGanttRow(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles CutBt.Click
        Dim myplanworkbook As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Dim myrownum As Integer
        Try
            If Not (myplanworkbook Is Nothing) Then
                ' Events are switched off while the row is captured so worksheet event handlers do
                ' not react; they are switched back on after the Try block, so they return even
                ' when an exception was swallowed.
                myplanworkbook.ExcelWorkBook.Application.EnableEvents = False
                If myplanworkbook.GanttworkSheet Is Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(myplanworkbook.ExcelWorkBook.Application.ActiveWorkbook.ActiveSheet) Then

                    myrownum = myplanworkbook.ExcelWorkBook.Application.ActiveCell.Row

                    If myrownum >= myplanworkbook.startganttrownum + 3 Then

                        ' The copy handler repeats the sheet and row checks and snapshots the row.
                        ' Afterwards Iscopy is set to False here, while the Copy button leaves it
                        ' True, and CopyRow is set again to the same row.
                        CopyGanttRow(sender, e)
                        CopyData.Iscopy = False
                        CopyData.CopyRow = myrownum

                    End If
                End If
            End If

        Catch ex As Exception

        End Try
        If Not (myplanworkbook Is Nothing) Then
            myplanworkbook.ExcelWorkBook.Application.EnableEvents = True
        End If

    End Sub

    Private Sub CopyGanttRow(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles CopyBt.Click

        Dim myplanworkbook As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Dim myrownum As Integer
        Dim myrange As Range
        Dim m As Integer
        Try
            If Not (myplanworkbook Is Nothing) Then
                If myplanworkbook.GanttworkSheet Is Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(myplanworkbook.ExcelWorkBook.Application.ActiveWorkbook.ActiveSheet) Then

                    myrownum = myplanworkbook.ExcelWorkBook.Application.ActiveCell.Row
                    If myrownum >= myplanworkbook.startganttrownum + 3 Then
                        CopyData.Iscopy = True
                        CopyData.CopyRow = myrownum
                        ' Offsets are counted from column A, so each 1-based column number is
                        ' reduced by one: a codecolnum of 7 gives Offset(0, 6), which is column G.
                        myrange = myplanworkbook.GanttworkSheet.Range("a" & myrownum.ToString)

                        ' Columns A through F (offsets 0 to 5) are stored in hidecol(0) to
                        ' hidecol(5).
                        For m = 0 To 5
                            CopyData.hidecol(m) = myrange.Offset(0, m).Value
                        Next

                        CopyData.codecol = myrange.Offset(0, myplanworkbook.codecolnum - 1).Value
                        CopyData.itemcol = myrange.Offset(0, myplanworkbook.itemcolnum - 1).Value
                        ' Each of the four time and progress columns is read in its own Try, so a
                        ' failed read stores Nothing for that field alone and the later fields are
                        ' still captured.
                        Try
                            CopyData.starttimecol = myrange.Offset(0, myplanworkbook.starttimecol - 1).Value
                        Catch ex As Exception
                            CopyData.starttimecol = Nothing
                        End Try
                        Try
                            CopyData.endtimecol = myrange.Offset(0, myplanworkbook.endtimecol - 1).Value
                        Catch ex As Exception
                            CopyData.endtimecol = Nothing
                        End Try
                        Try
                            CopyData.PeriodCol = myrange.Offset(0, myplanworkbook.PeriodCol - 1).Value
                        Catch ex As Exception
                            CopyData.PeriodCol = Nothing
                        End Try
                        Try
                            CopyData.finishpecentcol = myrange.Offset(0, myplanworkbook.finishpecentcol - 1).Value
                        Catch ex As Exception
                            CopyData.finishpecentcol = Nothing
                        End Try
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub
End Class
