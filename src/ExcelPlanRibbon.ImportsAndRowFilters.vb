' Ribbon button handlers that import Gantt Project and TurboProject files into a new workbook
' built from the template, export the active plan to an MPP file, filter which work rows are
' shown, and open the time item text layout editor. Each handler resolves the ExcelPlanDraw for
' the active workbook through GetActiveExcelPlanDraw, then hands the work to that object or to
' ProjectMpxjReadWrite. Both imports follow one sequence: read the file, cut the rows to 15 when
' licright is 2 or less, then write all Gantt data to the sheet. The same licright check blocks
' the export.
Imports BSE.Windows.Forms
Partial Public Class ExcelPlanRibbon
    Inherits Microsoft.Office.Tools.Ribbon.OfficeRibbon

    ''' <summary>
    ''' Opens the chosen .gan file in a new template workbook. The file dialog starts in the folder
    ''' returned by GetProjectPath.
    ''' </summary>
    Private Sub ImportGanttProject(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles GanttProjectBt.Click
        Dim pt As String

        pt = GetProjectPath()
        Dim OpenFileDialog1 = New OpenFileDialog()
        OpenFileDialog1.InitialDirectory = pt
        OpenFileDialog1.Filter = "Gantt Project file(*.gan)|*.gan"

        If (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            Try
                ' Workbooks.Add makes the new workbook active, so the ExcelPlanDraw fetched next
                ' belongs to it and not to the workbook that was open before.
                With ExcelPlanAddin.Access.AddInAccessor.ThisAddIn.Application.Workbooks.Add(GetTemplatePath())

                    Dim edr As ExcelPlanDraw = GetActiveExcelPlanDraw()
                    Dim io As ProjectMpxjReadWrite = New ProjectMpxjReadWrite(edr, OpenFileDialog1.FileName)
                    io.ProjectType = ProjectMpxjReadWrite.EnumProjectType.GanttProject
                    ' ReadProject fills edr's rows and relations in memory; nothing reaches the
                    ' sheet until WriteAllGanttToExcel runs below.
                    io.ReadProject()
                    If licright <= 2 Then
                        ' The loop's end bound is evaluated once, so removing index 15 repeatedly
                        ' keeps rows 0 to 14. With 20 rows, i runs from 15 to 19 and deletes five
                        ' rows. With 15 rows or fewer the loop does not run, but the relations are
                        ' still cleared.
                        For i As Integer = 15 To edr.ExcelGanttRows.Count - 1
                            edr.ExcelGanttRows.RemoveAt(15)
                        Next
                        edr.GanttRelations.Clear()
                        MsgBox("试用版最多只能输入15个工作。输入统计图时所有的跟纵关系也被清除了。", MsgBoxStyle.OkOnly, "")
                    End If
                    edr.WriteAllGanttToExcel()

                End With

            Catch ex As Exception
                ' A failure while creating, reading or writing is only reported, and the new
                ' workbook stays open.
                MsgBox(ex.Message)
            End Try
            ' This runs outside the Try, so the chosen folder is saved under RegisterPathStr even
            ' when the import failed.
            SetRegistValue(RegisterPathStr, System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName))


        End If
    End Sub

    ''' <summary>
    ''' Uses the same sequence as ImportGanttProject; only the XML file filter and the TurboProject
    ''' project type differ.
    ''' </summary>
    Private Sub ImportTurboProject(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles TurboProjectBt.Click
        Dim pt As String

        pt = GetProjectPath()
        Dim OpenFileDialog1 = New OpenFileDialog()
        OpenFileDialog1.InitialDirectory = pt
        OpenFileDialog1.Filter = "TurboProject file(*.xml)|*.xml"

        If (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            Try
                With ExcelPlanAddin.Access.AddInAccessor.ThisAddIn.Application.Workbooks.Add(GetTemplatePath())

                    Dim edr As ExcelPlanDraw = GetActiveExcelPlanDraw()
                    Dim io As ProjectMpxjReadWrite = New ProjectMpxjReadWrite(edr, OpenFileDialog1.FileName)
                    io.ProjectType = ProjectMpxjReadWrite.EnumProjectType.TurboProject
                    io.ReadProject()
                    If licright <= 2 Then
                        ' Keeps the first 15 rows, exactly as in the Gantt import.
                        For i As Integer = 15 To edr.ExcelGanttRows.Count - 1
                            edr.ExcelGanttRows.RemoveAt(15)
                        Next
                        edr.GanttRelations.Clear()
                        MsgBox("试用版最多只能输入15个工作。输入统计图时所有的跟纵关系也被清除了。", MsgBoxStyle.OkOnly, "")
                    End If
                    edr.WriteAllGanttToExcel()

                End With

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            SetRegistValue(RegisterPathStr, System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName))

        End If
    End Sub

    Private Sub ExportPlanner(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles PlannerOutBt.Click
        ' The check comes before any dialog, so with licright at 2 or less nothing is asked for or
        ' written.
        If licright <= 2 Then
            MsgBox("试用版不能导出。", MsgBoxStyle.OkOnly, "")
            Return
        End If
        Dim pt As String

        pt = GetProjectPath()

        Dim SaveFileDialog1 = New SaveFileDialog

        SaveFileDialog1.InitialDirectory = pt
        SaveFileDialog1.Filter = "MPP file(*.mpp)|*.mpp"

        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
            Dim io As ProjectMpxjReadWrite = New ProjectMpxjReadWrite(activePlan, SaveFileDialog1.FileName)
            ' This call has no Try around it, so an exception from the writer leaves this handler
            ' and the confirmation is not shown.
            io.WritePlanner()
            MessageBox.Show("已经写入项目文件" & SaveFileDialog1.FileName, "Excel Plan", MessageBoxButtons.OK, MessageBoxIcon.None)
        End If
    End Sub

    Private Sub ShowAllWorkRows(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ShowAllRowsBT.Click

        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        activePlan.ShowAllRows()
    End Sub

    Private Sub ShowFinishedWorkRows(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles FinishWorksBT.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        activePlan.ShowFinishedWorkRows()
    End Sub

    Private Sub ShowUnfinishedWorkRows(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles UnFinishedWorkBT.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        activePlan.ShowUnFinishedWorkRows()
    End Sub

    Private Sub ShowTimePeriodWorkRows(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles TimeperiodBT.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()

        Dim fm As New TimePeriodSelectForm
        If fm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The filter is applied only when the form returns OK, using the start and end times
            ' chosen in it.
            activePlan.ShowTimePeriodWorkRows(fm.StartTime, fm.EndTime)
        End If
    End Sub

    Private Sub EditTimeItemTextLayout(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles TextLayoutBT.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Dim fm As New TimeItemTextLayoutName(activePlan.TimeItemTextLayouts)
        ' The dialog result is ignored; the form is given the plan's TimeItemTextLayouts through
        ' its constructor.
        fm.ShowDialog()
    End Sub

End Class
