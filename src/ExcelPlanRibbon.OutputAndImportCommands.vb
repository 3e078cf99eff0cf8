' Ribbon button handlers that work on the plan returned by GetActiveExcelPlanDraw. They copy its
' sheets to a new workbook, open the export, settings, legend, calendar and reference dialogs,
' rebuild the AOA sheet, change the selected task's level, and import or export project files
' through ProjectMpxjReadWrite. Each import adds a workbook from the template, reads the chosen
' file into the active plan, trims the plan when licright is 2 or less, writes all Gantt rows to
' Excel and saves the file's folder with SetRegistValue. Handlers that turn ScreenUpdating off
' turn it back on after their Try block, and caught errors are shown with MsgBox.
Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms
Imports System.Management
Imports System.IO
Imports Microsoft.Win32
Imports ExcelPlanAddin.Access

Partial Public Class ExcelPlanRibbon
    Inherits Microsoft.Office.Tools.Ribbon.OfficeRibbon

    ''' <summary>
    ''' Copies every sheet of the active plan's workbook, except the two with the code names checked
    ''' below, into a fresh workbook. It then makes the ExcelPlanPara sheet the active sheet in both
    ''' workbooks and leaves the new workbook in front.
    ''' </summary>
    Private Sub CopySheetsToNewWorkbook(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ExcelOutBt.Click

        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()

        ' Screen updating stays off for the whole copy loop and is turned back on after the Try
        ' block, so it is restored even when a copy fails.
        AddInAccessor.ThisAddIn.Application.ScreenUpdating = False
        Try
            Dim mywb As Workbook
            mywb = AddInAccessor.ThisAddIn.Application.Workbooks.Add
            Dim GanttWs As Worksheet
            Dim n As Integer
            For Each GanttWs In activePlan.ExcelWorkBook.Worksheets

                ' Sheets are matched by CodeName and not by tab name, so renaming a tab does not
                ' change which sheets are skipped.
                If GanttWs.CodeName <> "excelplan_zhenduan" And GanttWs.CodeName <> "ExcelPlan_information" Then

                    n += 1
                    GanttWs.Activate()
                    GanttWs.Select()
                    ' Each copy goes before sheet n of the new workbook, and n counts only copied
                    ' sheets, so the source order is kept. The first copy lands before sheet 1.
                    ' The second lands before sheet 2, which by then is the first blank sheet. The
                    ' copies therefore come first, followed by the workbook's own blank sheets.
                    GanttWs.Copy(mywb.Worksheets(n))
                    ' Column 1 is deleted only from the copy of ExcelPlanPara. The source sheet
                    ' keeps it.
                    If GanttWs.CodeName = "ExcelPlanPara" Then CType(mywb.Worksheets(n), Worksheet).Columns("1").delete()
                End If

            Next
            ' Exit For stops at the first sheet whose CodeName matches, so the source workbook
            ' ends with that sheet active.
            For Each GanttWs In activePlan.ExcelWorkBook.Worksheets
                If GanttWs.CodeName = "ExcelPlanPara" Then
                    GanttWs.Activate()
                    Exit For
                End If
            Next
            ' This loop has no Exit For, so if several copied sheets have the ExcelPlanPara code
            ' name, the last one is the active sheet.
            For Each GanttWs In mywb.Worksheets
                If GanttWs.CodeName = "ExcelPlanPara" Then GanttWs.Activate()

            Next
            ' The new workbook is activated last so that it, and not the source workbook, is the
            ' one left in front.
            mywb.Activate()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        AddInAccessor.ThisAddIn.Application.ScreenUpdating = True
    End Sub
    ''' <summary>
    ''' 设置菜单
    ''' </summary>
    Private Sub ShowOutputSettings(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles OutSetBt.Click
        ' The returned plan is discarded. The call is made only for its effect before the settings
        ' dialog opens.
        GetActiveExcelPlanDraw()
        Dim myOutSetting As New OutSetting
        myOutSetting.ShowDialog()
    End Sub
    ''' <summary>
    ''' 输出word
    ''' </summary>
    Private Sub ExportRtfFile(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles WordOutBt.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Dim myRtfFileOut As RtfFileOut = New RtfFileOut(activePlan)
        myRtfFileOut.ShowDialog()

    End Sub
    ''' <summary>
    ''' 箭线前端处理
    ''' </summary>
    Private Sub ShowAoaLinesStyle(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles AOARefBT.Click
        Dim myExcelPlanDraw As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Dim myAOALinesStyle As New AOALinesStyle(myExcelPlanDraw)
        myAOALinesStyle.ShowDialog()
    End Sub
    ''' <summary>
    ''' 重新生成AOA
    ''' </summary>
    Private Sub SortAoaByWbs(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ReAOABt.Click
        Dim myExcelPlanDraw As ExcelPlanDraw = GetActiveExcelPlanDraw()
        '按WBS排序
        myExcelPlanDraw.AOAPlan.SortByWBS()
        ' The AOA plan is sorted by WBS before it is written, so the sheet reflects the new order.
        ' Activation comes last, and if it fails the sheet has already been rewritten.
        myExcelPlanDraw.WriteAOAExcelFile()
        Try
            myExcelPlanDraw.AOAworkSheet.Activate()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    Private Sub ExportDxfFile(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles CADOutBt.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Dim myDxfFileOut As DxfFileOut = New DxfFileOut(activePlan)
        myDxfFileOut.ShowDialog()
    End Sub
    ''' <summary>
    ''' 图片输出
    ''' </summary>
    Private Sub ExportPictureFile(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles PictureoutBt.Click
        AddInAccessor.ThisAddIn.Application.ScreenUpdating = False
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Dim myPictureFileOut As PictureFileOut = New PictureFileOut(activePlan)

        ' An exception from the dialog is shown rather than rethrown, so screen updating, turned
        ' off above, is still restored.
        Try
            myPictureFileOut.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        AddInAccessor.ThisAddIn.Application.ScreenUpdating = True
    End Sub

    Private Sub ShowAoaReference(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles AOABT.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Dim AOARef As New AOARef(activePlan)
        AOARef.ShowDialog()
    End Sub

    ''' <summary>
    ''' 任务降级
    ''' </summary>
    Private Sub IncreaseItemLevel(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles UPButton.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        ' Nothing happens when no time item is selected.
        If Not activePlan.SelectedTimeItem Is Nothing Then
            If activePlan.SelectedTimeItem.TimeItemJibie > 0 Then

                ' A positive level is raised by one, for example 2 becomes 3. The item is written
                ' back before the whole plan is recalculated. A level of 0 or less gets only the
                ' message.
                activePlan.SelectedTimeItem.TimeItemJibie += 1
                activePlan.WriteItem(activePlan.SelectedTimeItem)
                activePlan.ReCaculateAll()
            Else
                MsgBox("已最后一行了，无法降级")
            End If
        End If

    End Sub
    ''' <summary>
    ''' 任务升级
    ''' </summary>
    Private Sub DecreaseItemLevel(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DownButton.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()

        If Not activePlan.SelectedTimeItem Is Nothing Then
            ' A level is lowered only while it is above 1, for example 3 becomes 2, so it never
            ' goes below 1. A level of exactly 1 gets the message. A level of 0 or less is left
            ' unchanged with no message.
            If activePlan.SelectedTimeItem.TimeItemJibie > 1 Then

                activePlan.SelectedTimeItem.TimeItemJibie -= 1
                activePlan.WriteItem(activePlan.SelectedTimeItem)
                activePlan.ReCaculateAll()
            ElseIf activePlan.SelectedTimeItem.TimeItemJibie = 1 Then
                MsgBox("已第一行了，无法升级")
            End If

        End If

    End Sub

    Private Sub OpenAddinPath(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles HelpBT.Click
        Try
            ' The path is built by plain string concatenation, so ExcelAddinPath must already end
            ' with a path separator. Process.Start opens the page with the system's default
            ' handler, and any failure is shown in a message box.
            System.Diagnostics.Process.Start(ExcelAddinPath + "help\index.htm")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub ShowInsetting(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles InSetBt.Click
        ' As in ShowOutputSettings, the returned plan is not used before the dialog is shown.
        GetActiveExcelPlanDraw()
        Dim myInSetting As New Insetting
        myInSetting.ShowDialog()

    End Sub

    Private Sub ShowCalendarSettings(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles CalendarBT.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Dim mycalendar As CalendarSet = New CalendarSet(activePlan)
        mycalendar.ShowDialog()

    End Sub

    ''' <summary>
    ''' Both gallery handlers are empty, so clicking the gallery or its button has no effect here.
    ''' </summary>
    Private Sub DoNothing(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ItemGallery.ButtonClick

    End Sub

    Private Sub DoNothingPlaceholder(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ItemGallery.Click

    End Sub

    Private Sub ShowCalendarSheet(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ViewCalendarBt.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Try
            activePlan.CalendarworkSheet.Activate()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub DrawCalendarSheet(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ReCalendarBt.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Try
            ' A failure to activate the calendar sheet is only reported. DrawCalendar still runs
            ' afterward.
            activePlan.CalendarworkSheet.Activate()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        activePlan.DrawCalendar()
    End Sub

    Private Sub ShowLegend(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles OutLegendSetBt.Click
        Dim activePlan As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Dim myLegend As Legend = New Legend(activePlan)
        myLegend.ShowDialog()
    End Sub
    ''' <summary>
    '''     导入Primavera数据库
    ''' </summary>
    Private Sub ShowPrimaveraDatabase(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles PrimaveraDatabaseInBt.Click
        Dim PrimaveraDatabase As PrimaveraDatabase = New PrimaveraDatabase()
        PrimaveraDatabase.ShowDialog()
    End Sub
    ''' <summary>
    '''     导入poewr project
    ''' </summary>
    Private Sub ImportPowerproject(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles PowerProjectInBt.Click
        Dim strPath As String = GetProjectPath()

        Dim GetPanFileName As New OpenFileDialog
        GetPanFileName.InitialDirectory = strPath
        GetPanFileName.Filter = "powerproject文件(*.xml)|*.xml"


        If GetPanFileName.ShowDialog = DialogResult.OK Then
            Try
                Dim mywb As Workbook
                ' Workbooks.Add with the template path makes the new workbook Excel's active one
                ' before GetActiveExcelPlanDraw is called, so this call must come first. The mywb
                ' variable is not used after this.
                mywb = AddInAccessor.ThisAddIn.Application.Workbooks.Add(ExcelPlanModule.GetTemplatePath)
                Dim myActiveExcelPlanDraw As ExcelPlanDraw = GetActiveExcelPlanDraw()
                Dim projectReader As New ProjectMpxjReadWrite(myActiveExcelPlanDraw, GetPanFileName.FileName)
                projectReader.ProjectType = ProjectMpxjReadWrite.EnumProjectType.Powerproject
                projectReader.ReadProject()
                ' This branch runs when licright is 2 or less.
                If Not ExcelPlanModule.licright > 2 Then

                    ' The loop end is evaluated once, and each pass removes index 15, so only the
                    ' first 15 rows remain. For example, with 40 rows the loop runs 25 times and
                    ' leaves indices 0 to 14. With 15 rows or fewer, the loop does not run.
                    For n As Integer = 15 To myActiveExcelPlanDraw.ExcelGanttRows.Count - 1
                        myActiveExcelPlanDraw.ExcelGanttRows.RemoveAt(15)
                    Next
                    ' All Gantt relations are cleared, including those between the rows that are
                    ' kept.
                    myActiveExcelPlanDraw.GanttRelations.Clear()
                    MsgBox("免费版限制100个任务", , "support@vendor.example")
                End If
                myActiveExcelPlanDraw.WriteAllGanttToExcel()

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' The chosen file's folder is saved under RegisterPathStr outside the Try block, so it
            ' is stored even when the import fails.
            SetRegistValue(RegisterPathStr, Path.GetDirectoryName(GetPanFileName.FileName))
        End If
    End Sub
    ''' <summary>
    ''' 导出Primavera Project文件
    ''' </summary>
    Private Sub ExportPrimaveraFile(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles PrimaveraOutBt.Click
        ' Export is refused when licright is 2 or less. This is the same threshold the imports use
        ' for trimming.
        If licright <= 2 Then
            MsgBox("免费版不能输出", , "support@vendor.example")
            Exit Sub
        End If
        Dim strPath As String = GetProjectPath()
        Dim GetPanFileName As New SaveFileDialog
        GetPanFileName.InitialDirectory = strPath
        GetPanFileName.Filter = "Primavera文件(*.XER)|*.XER"

        If GetPanFileName.ShowDialog() = DialogResult.OK Then

            Dim myActiveExcelPlanDraw As ExcelPlanDraw = GetActiveExcelPlanDraw()
            Dim projectWriter As New ProjectMpxjReadWrite(myActiveExcelPlanDraw, GetPanFileName.FileName)
            ' There is no Try around the write, so an exception here propagates from the handler
            ' and the completion message is not shown.
            projectWriter.WritePrimaveraPM()
            System.Windows.Forms.MessageBox.Show("导出primavera project文件完成，路径:" & GetPanFileName.FileName, "示例软件", MessageBoxButtons.OK, MessageBoxIcon.None)
        End If
    End Sub
    ''' <summary>
    '''     导入planer数据
    ''' </summary>
    Private Sub ImportPlaner(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles PlanerInBt.Click
        Dim strPath As String = GetProjectPath()

        Dim GetPanFileName As New OpenFileDialog
        GetPanFileName.InitialDirectory = strPath
        GetPanFileName.Filter = "Planner文件(*.pod)|*.pod"


        If GetPanFileName.ShowDialog = DialogResult.OK Then
            Try
                Dim mywb As Workbook
                ' This import follows the same steps as ImportPowerproject, with only the file
                ' filter and ProjectType changed.
                mywb = AddInAccessor.ThisAddIn.Application.Workbooks.Add(ExcelPlanModule.GetTemplatePath)
                Dim myActiveExcelPlanDraw As ExcelPlanDraw = GetActiveExcelPlanDraw()
                Dim projectReader As New ProjectMpxjReadWrite(myActiveExcelPlanDraw, GetPanFileName.FileName)
                projectReader.ProjectType = ProjectMpxjReadWrite.EnumProjectType.Planer
                projectReader.ReadProject()
                If Not ExcelPlanModule.licright > 2 Then

                    ' This keeps the first 15 rows in the same way as the other imports.
                    For n As Integer = 15 To myActiveExcelPlanDraw.ExcelGanttRows.Count - 1
                        myActiveExcelPlanDraw.ExcelGanttRows.RemoveAt(15)
                    Next
                    myActiveExcelPlanDraw.GanttRelations.Clear()
                    MsgBox("免费版限制100个任务", , "support@vendor.example")
                End If
                myActiveExcelPlanDraw.WriteAllGanttToExcel()

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' The folder is saved even if reading the file threw an error.
            SetRegistValue(RegisterPathStr, Path.GetDirectoryName(GetPanFileName.FileName))
        End If
    End Sub
    ''' <summary>
    '''  导入Phoenix Project文件
    ''' </summary>
    Private Sub ImportPhoenix(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles PhoenixBt.Click
        Dim strPath As String = GetProjectPath()

        Dim GetPanFileName As New OpenFileDialog
        GetPanFileName.InitialDirectory = strPath
        GetPanFileName.Filter = "Phoenix文件(*.ppx)|*.ppx"


        If GetPanFileName.ShowDialog = DialogResult.OK Then
            Try
                Dim mywb As Workbook
                ' The template workbook must be added before GetActiveExcelPlanDraw is called, in
                ' the same way as the other imports.
                mywb = AddInAccessor.ThisAddIn.Application.Workbooks.Add(ExcelPlanModule.GetTemplatePath)
                Dim myActiveExcelPlanDraw As ExcelPlanDraw = GetActiveExcelPlanDraw()
                Dim projectReader As New ProjectMpxjReadWrite(myActiveExcelPlanDraw, GetPanFileName.FileName)
                projectReader.ProjectType = ProjectMpxjReadWrite.EnumProjectType.Phoenix
                projectReader.ReadProject()
                If Not ExcelPlanModule.licright > 2 Then

                    ' The first 15 rows are kept, and all relations are cleared below.
                    For n As Integer = 15 To myActiveExcelPlanDraw.ExcelGanttRows.Count - 1
                        myActiveExcelPlanDraw.ExcelGanttRows.RemoveAt(15)
                    Next
                    myActiveExcelPlanDraw.GanttRelations.Clear()
                    MsgBox("免费版限制100个任务", , "support@vendor.example")
                End If
                myActiveExcelPlanDraw.WriteAllGanttToExcel()

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' The folder is saved whether or not the import succeeded.
            SetRegistValue(RegisterPathStr, Path.GetDirectoryName(GetPanFileName.FileName))
        End If
    End Sub
    ''' <summary>
    '''     导入fastrack数据
    ''' </summary>
    Private Sub ImportFastrack(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles FastTrackBt.Click
        Dim strPath As String = GetProjectPath()

        Dim GetPanFileName As New OpenFileDialog
        GetPanFileName.InitialDirectory = strPath
        GetPanFileName.Filter = "FastTrack文件(*.vta)|*.vta"


        If GetPanFileName.ShowDialog = DialogResult.OK Then
            Try
                Dim mywb As Workbook
                ' This import uses the same steps as the other imports, with only the file filter
                ' and ProjectType changed.
                mywb = AddInAccessor.ThisAddIn.Application.Workbooks.Add(ExcelPlanModule.GetTemplatePath)
                Dim myActiveExcelPlanDraw As ExcelPlanDraw = GetActiveExcelPlanDraw()
                Dim projectReader As New ProjectMpxjReadWrite(myActiveExcelPlanDraw, GetPanFileName.FileName)
                projectReader.ProjectType = ProjectMpxjReadWrite.EnumProjectType.Fastrack
                projectReader.ReadProject()
                If Not ExcelPlanModule.licright > 2 Then

                    ' When licright is 2 or less, rows from index 15 onward are removed, leaving
                    ' 15 rows at most.
                    For n As Integer = 15 To myActiveExcelPlanDraw.ExcelGanttRows.Count - 1
                        myActiveExcelPlanDraw.ExcelGanttRows.RemoveAt(15)
                    Next
                    myActiveExcelPlanDraw.GanttRelations.Clear()
                    MsgBox("免费版限制100个任务", , "support@vendor.example")
                End If
                myActiveExcelPlanDraw.WriteAllGanttToExcel()

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' The folder is saved under RegisterPathStr even when the import failed.
            SetRegistValue(RegisterPathStr, Path.GetDirectoryName(GetPanFileName.FileName))
        End If
    End Sub
End Class
