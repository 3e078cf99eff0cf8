' Excel add-in that gives each workbook passing IsExcelPlan its own ExcelPlanDraw and routes Excel
' application events to it. Workbooks are matched to their ExcelPlanDraw by reference identity
' with ExcelWorkBook. Startup records an ExcelVersion string and sets licright. If getlicright
' gives 0, it tries the registry plus a delayed one-shot device check. It also starts a repeating
' timer that runs ExcelPlanModule.CheckLicense on background threads. Sheet edits and selections
' go to the matching draw, saves write its file info, closes remove its tagged calendars, and
' shutdown clears the list and disposes ExcelPlanModule.lic.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Threading


<System.ComponentModel.LicenseProvider(GetType(Global.Licensing.EvalLicenseProvider))> _
Partial Public Class ThisAddIn
Inherits Microsoft.Office.Tools.AddIn

   ''' <summary>
   ''' One entry per workbook opened that passed IsExcelPlan. Entries are added only in the
   ''' WorkbookOpen handler and removed only by the Clear at shutdown.
   ''' </summary>
   Public ExcelPlanDraws As New ArrayList
   ''' <summary>
   ''' One-shot timer: its Tick handler disables it, so the device check runs once, a minute after
   ''' startup.
   ''' </summary>
   Private TR_Timer As New System.Windows.Forms.Timer


    ''' <summary>
    ''' Order matters: the cell menu must exist before it is hidden here and toggled by the
    ''' SheetActivate handler. Language resources are applied after the license state is settled.
    ''' </summary>
    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup

        ExcelPlanModule.InitAddinPath()
        ChangeExcelMenu.CreatCellMenu()
        ChangeExcelMenu.newCellMenu.Visible = False

        ' Application.Version looks like "14.0", so only the part before the first dot is used,
        ' e.g. "14.0" gives 14, mapped to "2010". A non-numeric major part leaves ExcelVersion
        ' unchanged.
        Dim v As String() = Application.Version.Split("."c)

        If IsNumeric(v(0)) Then

            Dim i As Integer = CInt(v(0))

            ' Any major version not listed falls to Else: "16.0" gives 16, so "2016", and 13 would
            ' also give "2016".
            If i < 12 Then
                ExcelVersion = "2003"
            ElseIf i = 12 Then
                ExcelVersion = "2007"
            ElseIf i = 14 Then
                ExcelVersion = "2010"
            ElseIf i = 15 Then
                ExcelVersion = "2013"
            Else
                ExcelVersion = "2016"
            End If

        End If

        ' ReDim without Preserve makes hidecol a fresh six-element array, indices 0 to 5,
        ' discarding any earlier contents.
        ReDim ExcelPlanModule.CopyData.hidecol(5)

        licright = getlicright()

        ' The registry and device path runs only when getlicright returns 0.
        If licright = 0 Then

            licright = Global.Registration.LicenseChecker.ReadReg()
            If licright > 0 Then
                ' If the native initialisation throws, licright goes back to 0 and TR_Timer is
                ' never started.
                Try

                    If IntPtr.Size = 8 Then
                        Global.DeviceCrypto.HidDeviceBridge.IniSM2Native64()
                    Else
                        Global.DeviceCrypto.HidDeviceBridge.IniSM2()
                    End If

                    TR_Timer.Interval = 60000
                    TR_Timer.Enabled = True
                    AddHandler TR_Timer.Tick, AddressOf TR_Timer_Tick

                Catch ex As Exception
                    licright = 0

                End Try

            End If

        End If

        ExcelPlanModule.ApplyLanguageResources()

        ' Unlike TR_Timer, this one keeps firing every 70 seconds for the whole session.
        ExcelPlanModule.RecordTimer.Interval = 70000
        ExcelPlanModule.RecordTimer.Enabled = True
        AddHandler ExcelPlanModule.RecordTimer.Tick, AddressOf OnRecordTimerTick

    End Sub

    Private Sub TR_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)

        If Global.DeviceCrypto.HidDeviceBridge.IsDevicePresent() = False Then licright = 0
        TR_Timer.Enabled = False

    End Sub

    Friend Sub OnRecordTimerTick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Each tick with a network available starts a new thread. IsBackground keeps these threads
        ' from holding the process open when Excel exits.
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
            Dim t As New Thread(AddressOf ExcelPlanModule.CheckLicense)
            t.IsBackground = True
            t.Start()
        End If

    End Sub

    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown

        Try
            ExcelPlanDraws.Clear()

        Catch ex As Exception
        End Try
        If ExcelPlanModule.lic IsNot Nothing Then
            ExcelPlanModule.lic.Dispose()
            ExcelPlanModule.lic = Nothing
        End If


    End Sub

    ''' <summary>
    ''' Chart sheets and worksheets with any other CodeName take the Else branch, hiding the custom
    ''' menu.
    ''' </summary>
    Private Sub Me_ExcelPlanSheetChange(ByVal Sh As Object) Handles Application.SheetActivate

        If TypeOf Sh Is Worksheet AndAlso DirectCast(Sh, Worksheet).CodeName = "Sheet2" Then
            ChangeExcelMenu.newCellMenu.Visible = True
            ChangeExcelMenu.DelSht()
        Else
            ChangeExcelMenu.newCellMenu.Visible = False
            ChangeExcelMenu.ResSht()
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handles SheetChange, i.e. cell edits.
    ''' </summary>
    Private Sub ExcelSelectionChange(ByVal Sh As Object, ByVal Target As Range) Handles Application.SheetChange

            Dim ExcelPlanDraw As ExcelPlanDraw

            If IsExcelPlan(Target.Application.ActiveWorkbook) Then

                For Each ExcelPlanDraw In ExcelPlanDraws
                    If ExcelPlanDraw.ExcelWorkBook Is Target.Application.ActiveWorkbook Then
                        Exit For
                    End If
                Next


                ' When the loop finds no match, VB leaves the variable on the last list item, or
                ' Nothing for an empty list, so both cases are caught here.
                If ExcelPlanDraw Is Nothing OrElse ExcelPlanDraw.ExcelWorkBook IsNot Target.Application.ActiveWorkbook Then Exit Sub


                ' A Sheet2 edit reaches SheetChange only when _caculatestyle is positive.
                ' Otherwise a Sheet2 edit falls through and is ignored, since only Sheet3 is
                ' checked next.
                If ExcelPlanDraw._caculatestyle > 0 Then

                If Target.Worksheet.CodeName = "Sheet2" Then

                    ExcelPlanDraw.SheetChange(Target)
                    Exit Sub
                End If

                End If

                If Target.Worksheet.CodeName = "Sheet3" Then

                    ExcelPlanDraw.CalendarSheetChange(Target)
                End If

            End If


    End Sub


    Private Sub ExcelSheetSelectionChange(ByVal Sh As Object, ByVal Target As Range) Handles Application.SheetSelectionChange

        Dim ExcelPlanDraw As ExcelPlanDraw

        If IsExcelPlan(Target.Application.ActiveWorkbook) Then
            ' Only selections on Sheet2 are forwarded, to the first draw owning the active
            ' workbook.
            If Target.Worksheet.CodeName = "Sheet2" Then

                For Each ExcelPlanDraw In ExcelPlanDraws
                    If ExcelPlanDraw.ExcelWorkBook Is Target.Application.ActiveWorkbook Then
                        ExcelPlanDraw.SheetSelectionChange(Target)
                        Exit For
                    End If
                Next
            End If

        End If

    End Sub


    Private Sub Me_ExcelPlanThisWorkbookActivate(ByVal Sh As Workbook) Handles Application.WorkbookActivate
        ShowCommand(Sh)
    End Sub


    Private Sub Me_ExcelPlanThisWorkbookBeforeClose(ByVal Sh As Workbook, ByRef Cancel As Boolean) Handles Application.WorkbookBeforeClose



        Dim month As Excel.Worksheet = Nothing    'declares a variable of type Worksheet
        Dim ms As Object

        If (IsExcelPlan(Sh) = True) Then


            For Each ws As Object In Sh.Worksheets
                If ws.CodeName = "Sheet2" Then
                    month = ws ' returns the Worksheet object

                    Exit For

                End If

            Next


            ' Matching calendars are gathered first and deleted in a second loop, so the Controls
            ' collection is not modified while it is being enumerated.
            Dim toDelete As New ArrayList
            For Each ms In Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(month).Controls
                If TypeOf (ms) Is Microsoft.Office.Tools.Excel.Controls.MonthCalendar Then
                    If DirectCast(ms, Microsoft.Office.Tools.Excel.Controls.MonthCalendar).Tag = "Planpai" Then
                        toDelete.Add(ms)
                    End If
                End If
            Next
            For Each ms In toDelete
                DirectCast(ms, Microsoft.Office.Tools.Excel.Controls.MonthCalendar).Delete()
            Next

        End If

        ' A count of 1 means the workbook now closing is the last open one, so the ribbon's
        ' PlanTab is hidden.
        If Application.Workbooks.Count = 1 Then
            Access.AddInAccessor.GetRibbonHost().ExcelPlanRibbon.PlanTab.Visible = False
        End If

    End Sub

    Private Sub Me_ExcelPlanThisWorkbookBeforeSave(ByVal Sh As Workbook, ByVal SaveAsUI As Boolean, ByRef Cancel As Boolean) Handles Application.WorkbookBeforeSave
        Dim month As Excel.Worksheet = Nothing    'declares a variable of type Worksheet


        If IsExcelPlan(Sh) = True Then

            For Each ws As Object In Sh.Worksheets
                If ws.CodeName = "Sheet2" Then
                    month = ws ' returns the Worksheet object

                    Exit For
                End If
            Next

            For Each tL As ExcelPlanDraw In ExcelPlanDraws
                If tL.ExcelWorkBook Is Sh Then

                    ' Only the first draw whose workbook is the one being saved writes its info.
                    tL.FileWriter.WriteInfo()
                    Exit For
                End If

            Next

        End If

    End Sub

Private Sub Me_ExcelPlanThisWorkbookOpen(ByVal Sh As Workbook) Handles Application.WorkbookOpen

        Dim tL As ExcelPlanDraw
        If IsExcelPlan(Sh) = True Then

            tL = New ExcelPlanDraw(Sh)
            ' The draw is added before the Try, so it stays registered even if reading rows or the
            ' time calculation throws.
            ExcelPlanDraws.Add(tL)  '把ExcelPlanDraw加入集合中

            Try

                tL.ReadGanttrows()
                tL.ExcelGanttRows.TimeCalculate_noCalendar()
                ' An empty Path means the workbook has never been saved, so Excel's default save
                ' format is set to xlOpenXMLWorkbook.
                If DirectCast(Sh, Workbook).Path = "" Then DirectCast(Sh, Workbook).Application.DefaultSaveFormat = Excel.XlFileFormat.xlOpenXMLWorkbook
            Catch ex As Exception
                ' Any load error is shown to the user in a message box rather than aborting the
                ' open.
                MsgBox(ex.Message)

            End Try
        End If

    End Sub

End Class
