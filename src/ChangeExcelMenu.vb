Imports Microsoft.Office
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports ExcelPlanAddin.Access
Public Module ChangeExcelMenu

    Public newCellMenu As Microsoft.Office.Core.CommandBarPopup
    Public newCellMenu_TimeItem As Microsoft.Office.Core.CommandBarButton
    Public DelSheetMenu As Microsoft.Office.Core.CommandBarControl
    ' Macro that the built-in delete-sheet control is routed to while the plan sheet is active.
    Public Const KeyActionCatchDelSheet As String = "MyDelSht"
    ' Code name of the plan's data sheet (the sheet ThisAddIn watches as "Sheet2").
    Public Const dataWorkSheetName As String = "Sheet2"
    Public Const DisableDeleteSPsDailog As String = "计划表不能删除。"

    ''' <summary>
    ''' Adds the add-in's popup to Excel's cell context menu, with one button that opens the
    ''' selected task's settings (MyAddDateItem). Temporary, so Excel drops it when it closes.
    ''' </summary>
    Public Sub CreatCellMenu()
        Dim cellBar As Microsoft.Office.Core.CommandBar = AddInAccessor.ThisAddIn.Application.CommandBars("Cell")
        newCellMenu = CType(cellBar.Controls.Add(Type:=MsoControlType.msoControlPopup, Temporary:=True), CommandBarPopup)
        newCellMenu.Caption = "ExcelPlan"
        newCellMenu_TimeItem = CType(newCellMenu.Controls.Add(Type:=MsoControlType.msoControlButton, Temporary:=True), CommandBarButton)
        newCellMenu_TimeItem.Caption = "任务设置..."
        AddHandler newCellMenu_TimeItem.Click, AddressOf MyAddDateItem
    End Sub
    Private Sub MyAddDateItem(ByVal Cancel As CommandBarButton, ByRef Handled As Boolean)
        Dim XDraw As ExcelPlanDraw = GetActiveExcelPlanDraw()
        Dim box As New TimeItemSet(XDraw.SelectedTimeItem, 0)
        box.ShowDialog()
    End Sub
    ''' <summary>
    ''' Routes the command bar control with this Id to the KeyActionCatchDelSheet macro, so clicking
    ''' it runs that macro. ResSht clears OnAction to undo this.
    ''' </summary>
    Public Sub DelSht()
        DelSheetMenu = AddInAccessor.ThisAddIn.Application.CommandBars.FindControl(Id:=847)
        DelSheetMenu.OnAction = KeyActionCatchDelSheet
    End Sub
    Public Sub ResSht()

        DelSheetMenu = AddInAccessor.ThisAddIn.Application.CommandBars.FindControl(Id:=847)
        DelSheetMenu.OnAction = ""
    End Sub
    Public Sub MyDelSht()
        ' CodeName is compared because it stays the same when the user renames the sheet tab.
        If CType(AddInAccessor.ThisAddIn.Application.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet).CodeName = dataWorkSheetName Then
            MsgBox(DisableDeleteSPsDailog)
            Exit Sub
        End If
        CType(AddInAccessor.ThisAddIn.Application.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet).Delete()
    End Sub
End Module
