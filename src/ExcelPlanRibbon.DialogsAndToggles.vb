' Ribbon event handlers that connect buttons, check boxes and drop-downs to the plan of the active
' workbook. Each handler fetches that plan again through GetActiveExcelPlanDraw. Most handlers
' open a modal form or copy a control's state into a field of the plan. The paste handler writes
' the row held in CopyData onto the Gantt sheet, blanks the source row for a move, and then
' recalculates. ShowItemProperty and LoadBarStyles keep the two drop-downs in step with the
' selected item and the plan's layouts, and the selection handlers send those same labels back to
' the plan. Import and export go through ProjectMpxjReadWrite, and licright limits what a trial
' can do.
Imports Microsoft.Office.Tools.Ribbon
Imports ExcelPlanAddin.KeyMaker
Imports System.IO
Imports Microsoft.Win32
Partial Public Class ExcelPlanRibbon
    Inherits Microsoft.Office.Tools.Ribbon.OfficeRibbon

    ''' <summary>
    ''' Pastes the row held in CopyData onto the active cell's row of the Gantt sheet. When
    ''' CopyData.Iscopy is false the paste acts as a move, so the source row is cleared afterwards.
    ''' </summary>
    Private Sub PasteCopiedRowData(ByVal sender As System.Object, _
            ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) _
            Handles PasteBt.Click
        Dim ExcelPlan1 As ExcelPlanDraw
        ExcelPlan1 = GetActiveExcelPlanDraw()
        Dim row1 As Integer, col1 As Integer
        Dim datarange2 As Microsoft.Office.Interop.Excel.Range
        Try
            If ExcelPlan1 IsNot Nothing Then
                ' Excel events stay off while many cells are written, so sheet change handlers do
                ' not fire once per cell. Events are turned back on after the outer Try, so an
                ' exception caught along the way still restores them.
                ExcelPlan1.ExcelWorkBook.Application.EnableEvents = False
                ' The paste only happens when the active sheet is this plan's Gantt sheet; on any
                ' other sheet the handler does nothing.
                If ExcelPlan1.GanttworkSheet Is Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(ExcelPlan1.ExcelWorkBook.Application.ActiveWorkbook.ActiveSheet) Then
                    row1 = ExcelPlan1.ExcelWorkBook.Application.ActiveCell.Row
                    ' Rows above startganttrownum + 3 are skipped, so a paste there writes
                    ' nothing.
                    If row1 >= ExcelPlan1.startganttrownum + 3 Then
                        ' Every target cell is addressed as an offset from column A of the row.
                        ' Offset(0, n - 1) therefore reaches column n; for example, codecolnum = 7
                        ' gives offset 6, which is column G.
                        datarange2 = ExcelPlan1.GanttworkSheet.Range("A" & row1.ToString, )
                        ' A copy gets a fresh code from creatnewcode for column A. A move keeps
                        ' the original value from hidecol(0), so the item keeps its identity.
                        If CopyData.Iscopy Then
                            datarange2.Value = ExcelPlan1.creatnewcode()
                        Else
                            datarange2.Value = CopyData.hidecol(0)
                        End If
                        ' Columns B to F (offsets 1 to 5) take hidecol(1) to hidecol(5) unchanged
                        ' in both cases.
                        For col1 = 1 To 5
                            datarange2.Offset(0, col1).Value = CopyData.hidecol(col1)
                        Next
                        datarange2.Offset(0, ExcelPlan1.codecolnum - 1).Value = CopyData.codecol
                        datarange2.Offset(0, ExcelPlan1.itemcolnum - 1).Value = CopyData.itemcol
                        ' A date equal to DateTime.MinValue counts as empty. In that case the
                        ' target cell keeps whatever it held before and is not overwritten.
                        If CopyData.starttimecol > System.DateTime.MinValue Then
                            datarange2.Offset(0, ExcelPlan1.starttimecol - 1).Value = CopyData.starttimecol
                        End If
                        If CopyData.endtimecol > System.DateTime.MinValue Then
                            datarange2.Offset(0, ExcelPlan1.endtimecol - 1).Value = CopyData.endtimecol
                        End If
                        datarange2.Offset(0, ExcelPlan1.PeriodCol - 1).Value = CopyData.PeriodCol
                        datarange2.Offset(0, ExcelPlan1.finishpecentcol - 1).Value = CopyData.finishpecentcol


                        Try
                            If Not CopyData.Iscopy Then
                                ' The source row is cleared only for a move with a recorded source
                                ' row. The check row1 <> CopyRow keeps a paste onto its own row
                                ' from wiping the values it just wrote.
                                If CopyData.CopyRow > 0 And row1 <> CopyData.CopyRow Then
                                    datarange2 = ExcelPlan1.GanttworkSheet.Range("A" & CopyData.CopyRow.ToString, )
                                    ' Unlike the write loop, this loop starts at offset 0, so
                                    ' column A of the source row is blanked as well.
                                    For col1 = 0 To 5
                                        datarange2.Offset(0, col1).Value = ""
                                    Next
                                    datarange2.Offset(0, ExcelPlan1.codecolnum - 1).Value = ""
                                    datarange2.Offset(0, ExcelPlan1.itemcolnum - 1).Value = ""
                                    datarange2.Offset(0, ExcelPlan1.starttimecol - 1).Value = ""
                                    datarange2.Offset(0, ExcelPlan1.endtimecol - 1).Value = ""
                                    datarange2.Offset(0, ExcelPlan1.PeriodCol - 1).Value = ""
                                    datarange2.Offset(0, ExcelPlan1.finishpecentcol - 1).Value = ""
                                    ' Resetting CopyRow to 0 makes the CopyRow > 0 test fail on
                                    ' later pastes, so a repeated paste does not clear any row.
                                    CopyData.CopyRow = 0
                                End If
                            End If
                            ' This runs after both the write and the clear, so the recalculation
                            ' sees the final layout. Any exception here is shown in a
                            ' message.
                            Call ExcelPlan1.ReCaculateAll()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    End If

                End If
            End If
        Catch ex1 As Exception
            MsgBox(ex1.Message)
        End Try
        If ExcelPlan1 IsNot Nothing Then
            ExcelPlan1.ExcelWorkBook.Application.EnableEvents = True
        End If
    End Sub


    ''' <summary>
    ''' Opens the Gantt position form as a modal dialog; the ribbon waits until it closes.
    ''' </summary>
    Private Sub ShowPositionForm(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles GanttPositionButton.Click
        Dim PosForm As New PositionForm
        PosForm.ShowDialog()
    End Sub

    Private Sub ShowTimesetForm(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles BarTimeBt.Click
        Dim Timeform As New TimesetForm
        Timeform.ShowDialog()
    End Sub

    Private Sub ShowTimeItemLayoutNameForm(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles BarStyleBt.Click
        Dim timeitemsetname As New TimeItemLayoutName
        timeitemsetname.ShowDialog()
    End Sub

    ''' <summary>
    ''' Mirrors the check box into useSelectCalendar as 1 when checked and 0 when unchecked.
    ''' </summary>
    Private Sub OnUseSelectCalendarChanged(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DateChB.Click
        Dim ExcelPlan2 As ExcelPlanDraw
        ExcelPlan2 = GetActiveExcelPlanDraw()
        If DateChB.Checked = False Then
            ExcelPlan2.useSelectCalendar = 0
        End If
        If DateChB.Checked = True Then
            ExcelPlan2.useSelectCalendar = 1
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the check box into _caculatestyle as 1 when checked and 0 when unchecked.
    ''' </summary>
    Private Sub OnOnTimeCheckChanged(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles IsOntimeChBox.Click
        Dim ExcelPlan2 As ExcelPlanDraw
        ExcelPlan2 = GetActiveExcelPlanDraw()
        If IsOntimeChBox.Checked = False Then
            ExcelPlan2._caculatestyle = 0
        End If
        If IsOntimeChBox.Checked = True Then
            ExcelPlan2._caculatestyle = 1
        End If
    End Sub

    Private Sub ShowDateScalerDialog(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ScalerBt.Click
        Dim ExcelPlan2 As ExcelPlanDraw
        ExcelPlan2 = GetActiveExcelPlanDraw()
        ' The dialog is given the plan's DateScaler object.
        Dim datescalretext As New DateScalerTimeText(ExcelPlan2.DateScaler)
        datescalretext.ShowDialog()
    End Sub


    ''' <summary>
    ''' Copies the check box state straight into DrawPercent.
    ''' </summary>
    Private Sub OnDrawPercentChanged(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles PercentChB.Click
        Dim ExcelPlan2 As ExcelPlanDraw
        ExcelPlan2 = GetActiveExcelPlanDraw()
        If PercentChB.Checked = True Then
            ExcelPlan2.DrawPercent = True
        End If
        If PercentChB.Checked = False Then
            ExcelPlan2.DrawPercent = False
        End If
    End Sub

    Private Sub ActivateGanttSheet(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ViewGanttBt.Click
        Dim ExcelPlan1 As ExcelPlanDraw
        ExcelPlan1 = GetActiveExcelPlanDraw()
        Try
            ExcelPlan1.GanttworkSheet.Activate()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ActivateAoaSheet(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ViewAOABt.Click
        Dim ExcelPlan1 As ExcelPlanDraw
        ExcelPlan1 = GetActiveExcelPlanDraw()
        Try
            ExcelPlan1.AOAworkSheet.Activate()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculation sits outside the Try, so ReCaculateAll still runs after activating the sheet
    ''' fails and its message has been shown.
    ''' </summary>
    Private Sub ActivateGanttSheetAndRecalculate(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ReBarBt.Click
        Dim ExcelPlan1 As ExcelPlanDraw
        ExcelPlan1 = GetActiveExcelPlanDraw()
        Try
            ExcelPlan1.GanttworkSheet.Activate()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ExcelPlan1.ReCaculateAll()
    End Sub

    ''' <summary>
    ''' The four handlers below differ only in the mode number given to TimeItemSet along with the
    ''' selected item: ItemStyleButton passes 0, ItemTimeButton 1, ItemRelationButton 2 and
    ''' ItemPictureButton 3.
    ''' </summary>
    Private Sub OpenTimeItemSetWithMode1(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ItemTimeButton.Click
        Dim ExcelPlan1 As ExcelPlanDraw
        ExcelPlan1 = GetActiveExcelPlanDraw()
        Dim frm1 As New TimeItemSet(ExcelPlan1.SelectedTimeItem, 1)
        frm1.ShowDialog()
    End Sub

    Private Sub OpenTimeItemSetWithMode0(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ItemStyleButton.Click
        Dim ExcelPlan1 As ExcelPlanDraw
        ExcelPlan1 = GetActiveExcelPlanDraw()
        Dim frm1 As New TimeItemSet(ExcelPlan1.SelectedTimeItem, 0)
        frm1.ShowDialog()
    End Sub

    Private Sub OpenTimeItemSetWithMode2(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ItemRelationButton.Click
        Dim ExcelPlan1 As ExcelPlanDraw
        ExcelPlan1 = GetActiveExcelPlanDraw()
        Dim frm1 As New TimeItemSet(ExcelPlan1.SelectedTimeItem, 2)
        frm1.ShowDialog()
    End Sub

    Private Sub OpenTimeItemSetWithMode3(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ItemPictureButton.Click
        Dim ExcelPlan1 As ExcelPlanDraw
        ExcelPlan1 = GetActiveExcelPlanDraw()
        Dim frm1 As New TimeItemSet(ExcelPlan1.SelectedTimeItem, 3)
        frm1.ShowDialog()
    End Sub

    Private Sub ShowDrawingStyleForm(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles BarRefBt.Click
        Dim frm1 As New DrawingStyle
        frm1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Updates both drop-downs to describe TimeItem1. RowPropertyDP picks item 0 for level 0, item
    ''' 1 for a level above 0, and item 2 when no item is given. A negative level leaves
    ''' RowPropertyDP as it was.
    ''' </summary>
    Public Sub ShowItemProperty(ByVal TimeItem1 As TimeItem)
        ' The bar style selection is cleared first. If no layout name matches below, the drop-down
        ' shows nothing rather than the previous item's style.
        ItemBarDD.SelectedItem = Nothing
        If TimeItem1 IsNot Nothing Then
            If TimeItem1.TimeItemJibie = 0 Then
                RowPropertyDP.SelectedItem = RowPropertyDP.Items.Item(0)
            ElseIf TimeItem1.TimeItemJibie > 0 Then
                RowPropertyDP.SelectedItem = RowPropertyDP.Items.Item(1)
            End If
            Dim ProCol As Integer = 0
            ' A linear search by label; the first entry whose label equals TimeItemLayoutName is
            ' selected. The match depends on LoadBarStyles having filled the list with layout
            ' names.
            For ProCol = 0 To ItemBarDD.Items.Count - 1
                If ItemBarDD.Items.Item(ProCol).Label = TimeItem1.TimeItemLayoutName Then
                    ItemBarDD.SelectedItem = ItemBarDD.Items.Item(ProCol)
                    Exit For
                End If
            Next
        Else
            RowPropertyDP.SelectedItem = RowPropertyDP.Items.Item(2)
        End If

    End Sub

    Private Sub OnRowPropertyDropDownChanged(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles RowPropertyDP.SelectionChanged
        Dim ExcelPlan1 As ExcelPlanDraw
        ExcelPlan1 = GetActiveExcelPlanDraw()
        ' The plan is told which item style to use by comparing the selected label with the three
        ' fixed labels. Any other label does nothing.
        Dim Propertyname As String = CType(sender, Microsoft.Office.Tools.Ribbon.RibbonDropDown).SelectedItem.Label
        If Propertyname = "事件" Then
            ExcelPlan1.changeworkproperty(EnumPlanBase.EnumTimeItemStyle.GenQueue)
        ElseIf Propertyname = "总事件" Then
            ExcelPlan1.changeworkproperty(EnumPlanBase.EnumTimeItemStyle.MainQueue)
        ElseIf Propertyname = "活动" Then
            ExcelPlan1.changeworkproperty(EnumPlanBase.EnumTimeItemStyle.ActionObject)
        Else

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the bar style drop-down from scratch, with one entry per layout in collection
    ''' order, labelled with the layout's _name. OnBarStyleDropDownChanged and ShowItemProperty both
    ''' rely on these labels.
    ''' </summary>
    Public Sub LoadBarStyles()
        Dim CmdBar As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem
        Me.ItemBarDD.Items.Clear()
        Dim excelplan1 As ExcelPlanDraw
        excelplan1 = GetActiveExcelPlanDraw()
        Dim BarStyle1 As TimeItemLayout
        For Each BarStyle1 In excelplan1.TimeItemLayouts
            CmdBar = New Microsoft.Office.Tools.Ribbon.RibbonDropDownItem
            CmdBar.Label = BarStyle1._name
            Me.ItemBarDD.Items.Add(CmdBar)
        Next
    End Sub

    Private Sub OnBarStyleDropDownChanged(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ItemBarDD.SelectionChanged
        Dim ExcelPlan1 As ExcelPlanDraw
        ExcelPlan1 = GetActiveExcelPlanDraw()
        ' Passes the selected label, which is a layout name, to the plan so it can apply that
        ' style.
        ExcelPlan1.ChangWorkBarStyle  _
           (ItemBarDD.SelectedItem.Label)
    End Sub

    Private Sub ShowSystemSetForm(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles SystemSetBT.Click
        Dim SetsystemForm1 As New SystemsetForm
        SetsystemForm1.ShowDialog()
    End Sub

    Private Sub ShowAboutBox(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles AbortButton.Click
        Dim AboutForm1 As New AboutBox
        AboutForm1.ShowDialog()
    End Sub

    Public Sub RegisterButton_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles RegisterButton.Click

        Dim code As String = ""
        ' Picks the resource string for the license level: values 1, 2 and 3 each have their own
        ' string, and any other value falls back to StringValue24. The chosen string is then
        ' passed to EvalDialog.
        Select Case licright
            Case 1
                code = ResourceStrings2.StringResources.StringValue25
            Case 2
                code = ResourceStrings2.StringResources.StringValue26
            Case 3
                code = ResourceStrings2.StringResources.StringValue27
            Case Else
                code = ResourceStrings2.StringResources.StringValue24
        End Select
        EvalDialog.ShowIt(code)
    End Sub

    Private Sub ImportMsProjectFile(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ProjectInBt.Click
        Dim projectpath As String = GetProjectPath()
        Dim opFileDialog1 As New OpenFileDialog
        ' The dialog starts in the folder that GetProjectPath returns. After an import, the folder
        ' of the chosen file is stored under RegisterPathStr.
        opFileDialog1.InitialDirectory = projectpath
        opFileDialog1.Filter = "mppFile|*.mpp"
        If opFileDialog1.ShowDialog = DialogResult.OK Then

            Try
                Dim workbook As Microsoft.Office.Interop.Excel.Workbook
                ' A new workbook is created from the template before the plan is fetched. Excel
                ' makes a newly added workbook the active one, so the plan fetched next is the one
                ' the import fills.
                workbook = Access.AddInAccessor.ThisAddIn.Application.Workbooks.Add(GetTemplatePath())
                Dim excelplan1 As ExcelPlanDraw
                excelplan1 = GetActiveExcelPlanDraw()
                Dim Projectxml As New ProjectMpxjReadWrite(excelplan1, opFileDialog1.FileName)
                Projectxml.ProjectType = ProjectMpxjReadWrite.EnumProjectType.MSProject
                Projectxml.ReadProject()

                ' When licright is 2 or below, the list is cut down to its first 15 rows. Each
                ' pass removes index 15; for example, with 20 rows the loop runs 5 times and
                ' indices 0 to 14 remain. With 15 rows or fewer the loop does not run.
                If licright <= 2 Then
                    '如果是来试用版的,那么只能导入15行任务
                    '删除多余的任务行
                    For i As Integer = 15 To excelplan1.ExcelGanttRows.Count - 1
                        excelplan1.ExcelGanttRows.RemoveAt(15)
                    Next
                    ' Every relation is dropped, not only those that touch removed rows.
                    excelplan1.GanttRelations.Clear()
                    MsgBox("试用版只能导入16行任务,请注册使用所有功能", MsgBoxStyle.OkOnly, "试用版")

                End If

                ' The rows read from the file reach the sheet only through this write, after any
                ' trial truncation.
                excelplan1.WriteAllGanttToExcel()


            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' This runs outside the Try, so the folder is stored even when the import throws.
            SetRegistValue(RegisterPathStr, Path.GetDirectoryName(opFileDialog1.FileName))
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as the MS Project import, but reads a Primavera file. After writing,
    ''' it also calls ShowGanttOutline.
    ''' </summary>
    Private Sub ImportPrimaveraFile(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles PrimaveraInBt.Click
        Dim projectpath As String = GetProjectPath()
        Dim opFileDialog1 As New OpenFileDialog
        opFileDialog1.InitialDirectory = projectpath
        opFileDialog1.Filter = "PrimaveraFile|*.xer"
        If opFileDialog1.ShowDialog = DialogResult.OK Then

            Try
                Dim workbook As Microsoft.Office.Interop.Excel.Workbook
                workbook = Access.AddInAccessor.ThisAddIn.Application.Workbooks.Add(GetTemplatePath())
                Dim excelplan1 As ExcelPlanDraw
                excelplan1 = GetActiveExcelPlanDraw()
                Dim Projectxml As New ProjectMpxjReadWrite(excelplan1, opFileDialog1.FileName)
                Projectxml.ProjectType = ProjectMpxjReadWrite.EnumProjectType.Primavera
                Projectxml.ReadProject()
                If licright <= 2 Then
                    '删除多余的任务行
                    For i As Integer = 15 To excelplan1.ExcelGanttRows.Count - 1
                        excelplan1.ExcelGanttRows.RemoveAt(15)
                    Next
                    excelplan1.GanttRelations.Clear()
                    MsgBox("试用版只能导入16行任务,请注册使用所有功能", MsgBoxStyle.OkOnly, "试用版")
                End If

                excelplan1.WriteAllGanttToExcel()
                excelplan1.ShowGanttOutline()

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            SetRegistValue(RegisterPathStr, Path.GetDirectoryName(opFileDialog1.FileName))
        End If
    End Sub


    Private Sub ExportXmlProject(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ProjectOutBt.Click
        ' When licright is 2 or below, the handler returns before any dialog opens.
        If licright <= 2 Then
            MsgBox("所有版本都不能输出为XML文件", MsgBoxStyle.OkOnly, "试用版")
            Exit Sub

        End If

        Dim projectpath As String = GetProjectPath()
        Dim savefiledialog1 As New SaveFileDialog
        savefiledialog1.InitialDirectory = projectpath
        savefiledialog1.Filter = "mppFile|*.xmlProject"
        If savefiledialog1.ShowDialog = DialogResult.OK Then
            Dim excelplan1 As ExcelPlanDraw
            excelplan1 = GetActiveExcelPlanDraw()
            ' Writes the active plan to the chosen path. There is no Try here, so a failure while
            ' writing is not turned into a message box.
            Dim writProject As New ProjectMpxjReadWrite(excelplan1, savefiledialog1.FileName)
            writProject.WriteXMLProject()
            MessageBox.Show("甘特图已经输出到项目文件:" + savefiledialog1.FileName, "输出成功", MessageBoxButtons.OK, MessageBoxIcon.None)
        End If

    End Sub


End Class
