''' <summary>
''' Lets the user choose which worksheet columns hold each field of the active plan, and the row
''' where the Gantt area starts. On load the form reads those settings from the plan returned by
''' GetActiveExcelPlanDraw and shows each column relative to the hidden columns. On OK it checks
''' that the seven chosen columns are all different, then writes them back, adding the hidden-column
''' offset again. Cancel closes the form without changing the plan.
''' </summary>
Public Class PositionForm
    ''' <summary>
    ''' Plan whose settings the form edits, set once in Load; if it is Nothing, Load leaves the
    ''' controls unchanged and OK does nothing.
    ''' </summary>
    Dim MyExcelPlanDraw As ExcelPlanDraw
    Dim SheetFunction As Microsoft.Office.Interop.Excel.WorksheetFunction
    Private Sub PositionForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        MyExcelPlanDraw = GetActiveExcelPlanDraw()
        If Not MyExcelPlanDraw Is Nothing Then
            StartRowNUD.Value = MyExcelPlanDraw.startganttrownum
            ' Each combo shows the column number minus hidecol, so the user picks among visible
            ' columns; for example, codecolnum 5 with hidecol 2 is shown as "3".
            ItemCodeColCB.SelectedItem = (MyExcelPlanDraw.codecolnum - MyExcelPlanDraw.hidecol).ToString
            ItemNameColCB.SelectedItem = (MyExcelPlanDraw.itemcolnum - MyExcelPlanDraw.hidecol).ToString
            StartTimeColCB.SelectedItem = (MyExcelPlanDraw.starttimecol - MyExcelPlanDraw.hidecol).ToString
            EndTimeColCB.SelectedItem = (MyExcelPlanDraw.endtimecol - MyExcelPlanDraw.hidecol).ToString
            PeriodColCB.SelectedItem = (MyExcelPlanDraw.PeriodCol - MyExcelPlanDraw.hidecol).ToString
            FinishPercentColCB.SelectedItem = (MyExcelPlanDraw.finishpecentcol - MyExcelPlanDraw.hidecol).ToString
            GanttColCB.SelectedItem = (MyExcelPlanDraw.startganttcolnum - MyExcelPlanDraw.hidecol).ToString
        End If
    End Sub
    
    Private Sub OkButton_Click(sender As System.Object, e As System.EventArgs) Handles OkButton.Click
        If Not MyExcelPlanDraw Is Nothing Then
            ' Every pair of the seven columns is compared exactly once across this ElseIf chain
            ' (6+5+4+3+2+1 = 21 checks), so any duplicate shows the same error and nothing is
            ' written. A combo with no selection converts to 0, so two empty combos also count as
            ' a duplicate.
            If CInt(ItemCodeColCB.SelectedItem) = CInt(ItemNameColCB.SelectedItem) _
             Or CInt(ItemCodeColCB.SelectedItem) = CInt(StartTimeColCB.SelectedItem) _
             Or CInt(ItemCodeColCB.SelectedItem) = CInt(EndTimeColCB.SelectedItem) _
             Or CInt(ItemCodeColCB.SelectedItem) = CInt(PeriodColCB.SelectedItem) _
             Or CInt(ItemCodeColCB.SelectedItem) = CInt(FinishPercentColCB.SelectedItem) _
             Or CInt(ItemCodeColCB.SelectedItem) = CInt(GanttColCB.SelectedItem) Then
                MsgBox("选定列有重复", , "ERROR")
            ElseIf CInt(ItemNameColCB.SelectedItem) = CInt(StartTimeColCB.SelectedItem) _
             Or CInt(ItemNameColCB.SelectedItem) = CInt(EndTimeColCB.SelectedItem) _
             Or CInt(ItemNameColCB.SelectedItem) = CInt(PeriodColCB.SelectedItem) _
             Or CInt(ItemNameColCB.SelectedItem) = CInt(FinishPercentColCB.SelectedItem) _
             Or CInt(ItemNameColCB.SelectedItem) = CInt(GanttColCB.SelectedItem) Then
                MsgBox("选定列有重复", , "ERROR")
            ElseIf CInt(StartTimeColCB.SelectedItem) = CInt(EndTimeColCB.SelectedItem) _
             Or CInt(StartTimeColCB.SelectedItem) = CInt(PeriodColCB.SelectedItem) _
             Or CInt(StartTimeColCB.SelectedItem) = CInt(FinishPercentColCB.SelectedItem) _
             Or CInt(StartTimeColCB.SelectedItem) = CInt(GanttColCB.SelectedItem) Then
                MsgBox("选定列有重复", , "ERROR")
            ElseIf CInt(EndTimeColCB.SelectedItem) = CInt(PeriodColCB.SelectedItem) _
             Or CInt(EndTimeColCB.SelectedItem) = CInt(FinishPercentColCB.SelectedItem) _
             Or CInt(EndTimeColCB.SelectedItem) = CInt(GanttColCB.SelectedItem) Then
                MsgBox("选定列有重复", , "ERROR")
            ElseIf CInt(PeriodColCB.SelectedItem) = CInt(FinishPercentColCB.SelectedItem) _
             Or CInt(PeriodColCB.SelectedItem) = CInt(GanttColCB.SelectedItem) Then
                MsgBox("选定列有重复", , "ERROR")
            ElseIf CInt(FinishPercentColCB.SelectedItem) = CInt(GanttColCB.SelectedItem) Then
                MsgBox("选定列有重复", , "ERROR")
            Else
                ' Reached only when all seven columns differ. Each value gets hidecol added back,
                ' reversing Load; for example, "3" with hidecol 2 stores 5. The form stays open
                ' after saving.
                MyExcelPlanDraw.startganttrownum = StartRowNUD.Value
                MyExcelPlanDraw.codecolnum = CInt(ItemCodeColCB.SelectedItem) + MyExcelPlanDraw.hidecol
                MyExcelPlanDraw.itemcolnum = CInt(ItemNameColCB.SelectedItem) + MyExcelPlanDraw.hidecol
                MyExcelPlanDraw.starttimecol = CInt(StartTimeColCB.SelectedItem) + MyExcelPlanDraw.hidecol
                MyExcelPlanDraw.endtimecol = CInt(EndTimeColCB.SelectedItem) + MyExcelPlanDraw.hidecol
                MyExcelPlanDraw.PeriodCol = CInt(PeriodColCB.SelectedItem) + MyExcelPlanDraw.hidecol
                MyExcelPlanDraw.finishpecentcol = CInt(FinishPercentColCB.SelectedItem) + MyExcelPlanDraw.hidecol
                MyExcelPlanDraw.startganttcolnum = CInt(GanttColCB.SelectedItem) + MyExcelPlanDraw.hidecol
            End If
        End If
    End Sub

    Private Sub CancelBt_Click(sender As System.Object, e As System.EventArgs) Handles CancelBt.Click
        ' Closes the form without writing any setting back to the plan.
        Dispose()
    End Sub
End Class
