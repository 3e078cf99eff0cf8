Imports System.Reflection
Imports Microsoft.Win32
Imports System.IO
Imports System.ComponentModel
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Text
Imports System.Management
Imports System.Drawing
Imports Excel = Microsoft.Office.Interop.Excel
Imports ExcelPlanAddin.Access
Imports Licensing


''' <summary>
''' Shared helpers for an Excel planning add-in. The rest of the add-in calls these module-level
''' fields and functions directly. Per-user settings live under
''' HKEY_CURRENT_USER\Software\ExcelPlan, and the template, image and project folders are derived
''' from them with fallbacks; other helpers convert between row/column numbers and A1 references.
''' Time-axis helpers snap dates to grid-cell edges, turn dates into ruler captions and turn a date
''' into a fractional grid position that skips hidden days and hours. Bar pictures are made by
''' drawing a temporary shape on the active sheet, copying it as a bitmap through the clipboard and
''' deleting it. Licensing builds a machine serial from the CPU id and a network adapter's MAC,
''' matches it against the stored key and checks it over HTTP; InitAddinPath must run before the
''' path helpers, and getlicright before CheckLicense, because they fill ExcelAddinPath and regcode.
''' </summary>
Public Module ExcelPlanModule
    ''' <summary>
    ''' Template file names for the older .xlt and the newer .xltx workbook formats.
    ''' </summary>
    Public Const ExclePlanConst_TEMPLATE_2003 As String = "ExcelPlanTemp.xlt"
    Public Const ExclePlanConst_TEMPLATE_2007 As String = "ExcelPlanTemp.xltx"

    ''' <summary>
    ''' Folder of the add-in assembly, with forward slashes and a trailing slash, filled by
    ''' InitAddinPath. GetTemplatePath and GetImagePath append file and folder names to it directly.
    ''' If InitAddinPath has not run yet, their defaults lose the folder part.
    ''' </summary>
    Public ExcelAddinPath As String
    ''' <summary>
    ''' Version text read from the add-in's resources when the module is first used.
    ''' </summary>
    Public CurrentFileVersion As String = My.Resources.ResourceManager.GetString("systemfileversion")

    ''' <summary>
    ''' May be Nothing, so ShowCommand checks it before changing its visibility.
    ''' </summary>
    Public ExcelPlanPane As Microsoft.Office.Tools.CustomTaskPane '记录居于Excel界面的窗口
    Public ExcelVersion As String '记录Excel的版本
    Public CopyData As ItemData '用于复制和粘贴数据的变量
    Public lic As License
    ''' <summary>
    ''' Licence level. getlicright yields 0 to 3 for the stored key, and CheckLicense forces this
    ''' field to 0 when the key is revoked.
    ''' </summary>
    Public licright As Integer
    ''' <summary>
    ''' Machine serial from GetSerialNo. It is set as a side effect of getlicright and sent in both
    ''' CheckLicense requests.
    ''' </summary>
    Public regcode As String
    ''' <summary>
    ''' CheckLicense disables this timer once the check request returns a non-empty body.
    ''' </summary>
    Public RecordTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer
    ''' <summary>
    ''' Set only after the first CheckLicense request gets a response, so that request is made once
    ''' while the add-in is loaded. A failed attempt leaves it False, and the next call tries again.
    ''' </summary>
    Private TreadUrl1lock As Boolean = False

    ''' <summary>
    ''' Palette table of three rows by 56 columns. Row 0 is compared with red, row 1 with green and
    ''' row 2 with blue. GetSimilarXLSColor refills it on every call.
    ''' </summary>
    Private RotChete(,) As Integer
    ''' <summary>
    ''' Defaults to the culture of the installed OS user interface. Change it through SoftLanguage
    ''' so that the resource manager is rebuilt as well.
    ''' </summary>
    Public ExcelPlanLanguage As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InstalledUICulture
    ''' <summary>
    ''' Stays Nothing until ApplyLanguageResources has run at least once.
    ''' </summary>
    Friend _resourceManager As System.Resources.ResourceManager

    ''' <summary>
    ''' 获取或者设置软件的使用语言
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SoftLanguage() As System.Globalization.CultureInfo
        Get
            Return ExcelPlanLanguage
        End Get
        Set(ByVal UICulture As System.Globalization.CultureInfo)
            ' Assigning the field alone would leave _resourceManager on the old language, so the
            ' setter reloads the resources right after storing the culture.
            ExcelPlanLanguage = UICulture
            ApplyLanguageResources()

        End Set
    End Property
    ''' <summary>
    ''' Chooses the resource set by the exact culture name. Only zh-CN and zh-Hans load the Chinese
    ''' strings, so zh-TW, zh-Hant, plain zh and every other culture get the English set. Each call
    ''' creates a new ResourceManager for the active assembly.
    ''' </summary>
    Friend Sub ApplyLanguageResources()
        Dim languageresx As String

        languageresx = ExcelPlanLanguage.Name


        Select Case languageresx
            Case "zh-CN", "zh-Hans"
                _resourceManager = New System.Resources.ResourceManager("ExcelPlanAddin.resourcestring", System.Reflection.Assembly.GetExecutingAssembly())
            Case Else
                _resourceManager = New System.Resources.ResourceManager("ExcelPlanAddin.resourcestringEn", System.Reflection.Assembly.GetExecutingAssembly())

        End Select

    End Sub

    ''' <summary>
    ''' Makes two HTTP GET requests that carry regcode, so getlicright must have filled regcode
    ''' first. Each request sits in its own handler, so a network error only skips that step and
    ''' never reaches the caller. The first request's response is never read. The second reply is
    ''' read as text and can revoke the licence or stop RecordTimer. A serial equal to a fixed
    ''' blocked value is revoked locally whatever the network did.
    ''' </summary>
    Friend Sub CheckLicense()
        Dim responsetext As String
        Dim url As String
        Dim response As WebResponse
        Try
            ' The lock is set only after GetResponse returns. An exception thrown while connecting
            ' therefore leaves it False for a retry on the next call.
            If Not TreadUrl1lock Then
                url = "http://license.example/record?code=" & regcode & "&source=addin"
                response = WebRequest.Create(url).GetResponse()
                TreadUrl1lock = True
            End If
        Catch ex As Exception

        End Try

        Try
            url = "http://license.example/check?code=" & regcode
            Dim responsestream As Stream = WebRequest.Create(url).GetResponse().GetResponseStream()
            ' The body is decoded as UTF-8 and compared exactly afterwards, so case and any
            ' trailing whitespace or newline matter.
            Dim reader As StreamReader = New StreamReader(responsestream, Encoding.UTF8)
            responsetext = reader.ReadToEnd()
            ' A body of exactly REVOKED sets the licence level to 0 and writes an empty string
            ' over the stored key in the registry.
            If responsetext = "REVOKED" Then
                licright = 0
                SetRegistValue("excelplanlicense", "")
            End If
            ' Any non-empty reply, REVOKED or not, switches RecordTimer off. An empty body, or a
            ' request that threw before this point, leaves the timer as it was.
            If responsetext IsNot Nothing Then
                If Not (responsetext = "") Then RecordTimer.Enabled = False
            End If
        Catch ex As Exception

        End Try

        ' This check runs after both requests and outside their handlers, so a listed serial is
        ' revoked even when the server cannot be reached.
        If regcode = "BLOCKED_SERIAL" Then
            licright = 0
            SetRegistValue("excelplanlicense", "")
        End If
    End Sub

    ''' <summary>
    ''' Returns the sheet row in column A that holds exactly MatchString, and adds the string when
    ''' it is absent. WorksheetFunction.Match raises when nothing matches. The handler then writes
    ''' the string into column A of the row just below the last used row of the whole sheet, so the
    ''' next lookup finds it. For example, if the last non-empty cell is in row 12, the string goes
    ''' into A13 and 13 is returned.
    ''' </summary>
    Public Function GetRowFromMatchString(ByVal TWorksheet As Excel.Worksheet, ByVal MatchString As String) As Integer
        Try
            ' Match type 0 means an exact match. The searched range starts at A1, so the position
            ' Match returns equals the sheet row number.
            GetRowFromMatchString = TWorksheet.Application.WorksheetFunction.Match(MatchString, TWorksheet.Range("A:A"), 0)

        Catch ex As Exception
            ' Find for "*" with xlPrevious, searching by rows from the default top-left start
            ' cell, wraps round to the last non-empty cell of the sheet. Its row plus one is the
            ' first row below all data.
            GetRowFromMatchString = TWorksheet.Cells.Find("*", , , , Excel.XlSearchOrder.xlByRows, Excel.XlSearchDirection.xlPrevious).Row + 1
            ' When that row is at or past the sheet's last row, nothing is written, but the row
            ' number is still returned.
            If GetRowFromMatchString < TWorksheet.Rows.Count Then
                TWorksheet.Range("A" & GetRowFromMatchString.ToString).Value = MatchString
            End If
        End Try
    End Function
    ''' <summary>
    ''' Deletes every file named seachname under direc, descending into subfolders depth first. A
    ''' file that cannot be deleted is skipped. An error while listing a folder abandons the rest of
    ''' that folder's entries. Each recursive call has its own handler, so a failure deep in the
    ''' tree does not end the parent folder's loop.
    ''' </summary>
    Private Sub SearchDirecorty(ByVal direc As String, ByVal seachname As String)




        Dim ListDir As DirectoryInfo
        ListDir = New DirectoryInfo(direc)
        Try
            Dim MyFSI As FileSystemInfo
            For Each MyFSI In ListDir.GetFileSystemInfos
                If TypeOf MyFSI Is DirectoryInfo Then
                    SearchDirecorty(MyFSI.FullName, seachname)
                Else
                    Dim thename As String
                    ' FileSystemInfo.Name never contains a backslash, so LastIndexOf returns -1,
                    ' the substring starts at 0, and the whole name is compared.
                    thename = MyFSI.Name.Substring(MyFSI.Name.LastIndexOf("\") + 1)
                    If thename = seachname Then
                        Try
                            ' direc, a backslash and the entry name together form the same path as
                            ' the entry's FullName.
                            File.Delete(direc & "\" & MyFSI.Name)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the plan ribbon tab and the task pane when WB passes IsExcelPlan, and hides both
    ''' otherwise. This keeps the plan commands visible only while a plan workbook is the one being
    ''' shown.
    ''' </summary>
    Public Sub ShowCommand(ByVal WB As Excel.Workbook)
        If IsExcelPlan(WB) = True Then
            AddInAccessor.GetRibbonHost().ExcelPlanRibbon.PlanTab.Visible = True
            ' LoadBarStyles runs every time a plan workbook is shown, not just the first time.
            AddInAccessor.GetRibbonHost().ExcelPlanRibbon.LoadBarStyles()
            If ExcelPlanPane IsNot Nothing Then
                ExcelPlanPane.Visible = True
            End If

            Try
                ' The ribbon object is used late bound through Object. Any exception from the
                ' Invalidate call is swallowed, so the tab and pane stay visible either way.
                Dim ribbonUI As Object = AddInAccessor.GetRibbonHost().ExcelPlanRibbon.Ribbon.RibbonUI
                ribbonUI.Invalidate("excelplantab")
            Catch ex As Exception

            End Try


        Else
            AddInAccessor.GetRibbonHost().ExcelPlanRibbon.PlanTab.Visible = False
            If ExcelPlanPane IsNot Nothing Then
                ExcelPlanPane.Visible = False
            End If
            ' Only the non-plan branch touches newCellMenu. Showing a plan workbook leaves that
            ' menu as it was.
            ChangeExcelMenu.newCellMenu.Visible = False
        End If
    End Sub

    Public Sub HideCommand()
    End Sub
    Public Sub showtabactivate()
    End Sub
    ''' <summary>
    ''' A workbook counts as a plan only when two things hold: the sheet whose tab name is ExcelPlan
    ''' has the text ExcelPlandata in B7, and at least one worksheet has the code name ExcelPlan. If
    ''' no sheet has that tab name, Sheets raises inside the Try and the result is False. If B7
    ''' matches but no code name does, the loop ends and the function returns its default, False.
    ''' </summary>
    Public Function IsExcelPlan(ByVal WB As Excel.Workbook) As Boolean
        Try
            If WB.Sheets("ExcelPlan").Range("B7", "B7").Value = "ExcelPlandata" Then
                Dim sheet As Excel.Worksheet

                For Each sheet In WB.Worksheets
                    If sheet.CodeName = "ExcelPlan" Then
                        IsExcelPlan = True
                        Exit Function
                    End If

                Next
            Else
                IsExcelPlan = False
            End If
        Catch ex As Exception
            IsExcelPlan = False
        End Try
    End Function


    Friend Sub InitAddinPath()

        '首列是模板路径名
        Dim ExcelAddinFullPath As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase.ToString()
        Dim strTemp As String
        ' "file:///" goes; where paths start at "/", that slash stays.
        ExcelAddinFullPath = Right(ExcelAddinFullPath, Len(ExcelAddinFullPath) - IIf(IO.Path.DirectorySeparatorChar = "/"c, 7, 8))
        strTemp = ExcelAddinFullPath
        Dim ab() As String = strTemp.Split("/"c)
        strTemp = ab(ab.Count - 1)
        ' Cutting the length of the last segment keeps everything up to and including the final
        ' slash, so callers can append a file name without adding a separator.
        ExcelAddinFullPath = Left(ExcelAddinFullPath, Len(ExcelAddinFullPath) - Len(strTemp))
        ExcelAddinFullPath = Replace(ExcelAddinFullPath, "file:/", "\")
        ExcelAddinPath = ExcelAddinFullPath
    End Sub
    ''' <summary>
    ''' Returns the template path held in the registry value ExcelTemplatePath. It falls back to
    ''' ExcelPlanTemp.xltx in the add-in folder when the value is missing, empty, or names a file
    ''' that no longer exists. Every fallback is written back to the registry, so later calls start
    ''' from that value.
    ''' </summary>
    Public Function GetTemplatePath() As String
        Dim TemplatePath As String = GetRegistValue("ExcelTemplatePath") '获取模板所在路径，从系统注册表读取

        If TemplatePath = Nothing Then ' 如果不存在，将置初始值为插件目录下的模板文件
            TemplatePath = ExcelAddinPath & "ExcelPlanTemp.xltx"
            SetRegistValue("ExcelTemplatePath", TemplatePath)

        ElseIf TemplatePath = "" Then
            TemplatePath = ExcelAddinPath & "ExcelPlanTemp.xltx"
            SetRegistValue("ExcelTemplatePath", TemplatePath)
        Else
            ' FileInfo is used here, so the value must name a file. A folder path fails the Exists
            ' test and is replaced by the default.
            Dim tdirectoryinfo As FileInfo = New FileInfo(TemplatePath)
            If tdirectoryinfo.Exists = False Then
                '文件必须先存在
                TemplatePath = ExcelAddinPath & "ExcelPlanTemp.xltx"
                SetRegistValue("ExcelTemplatePath", TemplatePath)
            End If
        End If
        Return TemplatePath
    End Function

    ''' <summary>
    ''' Follows the same pattern as GetTemplatePath for the ImageFilePath value, except that the
    ''' value must be an existing folder. The default is an imageLib subfolder of the add-in folder,
    ''' and it is stored whether or not that folder exists yet.
    ''' </summary>
    Public Function GetImagePath() As String
        Dim ImagePath As String = GetRegistValue("ImageFilePath") '读取保存图片的路径

        If ImagePath = Nothing Then ' 如果不存在，将重新设置图片路径为插件所在目录
            ImagePath = ExcelAddinPath & ("/imageLib")
            SetRegistValue("ImageFilePath", ImagePath)
        ElseIf ImagePath = "" Then
            ImagePath = ExcelAddinPath & ("/imageLib")
            SetRegistValue("ImageFilePath", ImagePath)
        Else
            Dim tdirectoryinfo As DirectoryInfo = New DirectoryInfo(ImagePath)
            If tdirectoryinfo.Exists = False Then '目录必须存在
                ImagePath = ExcelAddinPath & ("/imageLib")
                SetRegistValue("ImageFilePath", ImagePath)
            End If

        End If
        Return ImagePath
    End Function

    ''' <summary>
    ''' Returns the ProjectFilePath folder, or the user's My Documents folder when the value is
    ''' missing, empty or no longer exists. Unlike the template and image helpers, this fallback is
    ''' not written back, so the registry keeps the old value.
    ''' </summary>
    Public Function GetProjectPath() As String
        Dim ProjectPath As String = GetRegistValue("ProjectFilePath") '系统注冊表读取项目保存路径

        If ProjectPath = Nothing Or ProjectPath = "" Then ' 如果不存在，设置路径为“我的文档”路径下
            ProjectPath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Else
            Dim tdirectoryinfo As DirectoryInfo = New DirectoryInfo(ProjectPath)
            If tdirectoryinfo.Exists = False Then '目录必须存在
                ProjectPath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End If

        End If
        Return ProjectPath
    End Function

    ''' <summary>
    ''' Inserts a whole row above the active cell's row on the active sheet, shifting that row and
    ''' everything below it down by one. Any error is swallowed, so the caller gets no sign that the
    ''' insert failed.
    ''' </summary>
    Public Sub AddSheetRow() '增行
        Dim Trng As Excel.Range

        Try
            Dim trow As Integer

            trow = AddInAccessor.ThisAddIn.Application.ActiveCell.Row   '获取选中单元格行号
            ' Rows(trow) returns the entire sheet row, so Insert and Delete act on full rows
            ' rather than on the selected cells.
            Trng = CType(AddInAccessor.ThisAddIn.Application.ActiveWorkbook.ActiveSheet, Excel.Worksheet).Rows(trow)  '选中该行


            Trng.Insert()

        Catch ex As Exception

        End Try
        ' Events are switched back on outside the Try, so this runs whether the insert succeeded
        ' or threw.
        AddInAccessor.ThisAddIn.Application.EnableEvents = True
    End Sub
    ''' <summary>
    ''' Deletes the whole row under the active cell and moves the rows below it up. Errors are
    ''' swallowed, and events are switched back on afterwards, as in AddSheetRow.
    ''' </summary>
    Public Sub DelSheetRow() '删行
        Dim Trng As Excel.Range

        Try
            Dim trow As Integer

            trow = AddInAccessor.ThisAddIn.Application.ActiveCell.Row
            Trng = CType(AddInAccessor.ThisAddIn.Application.ActiveWorkbook.ActiveSheet, Excel.Worksheet).Rows(trow)


            Trng.Delete()

        Catch ex As Exception

        End Try
        AddInAccessor.ThisAddIn.Application.EnableEvents = True

    End Sub
    ''' <summary>
    ''' Puts the active cell's entire row on Excel's cut clipboard. There is no handler here, so any
    ''' error reaches the caller.
    ''' </summary>
    Public Sub CutSheetRow() '剪切行
        Dim Trng As Excel.Range

        Dim trow As Integer

        trow = AddInAccessor.ThisAddIn.Application.ActiveCell.Row
        Trng = CType(AddInAccessor.ThisAddIn.Application.ActiveWorkbook.ActiveSheet, Excel.Worksheet).Rows(trow)


        Trng.Cut()

    End Sub
    ''' <summary>
    ''' Copies only the data columns of the active cell's row: column 1 up to the column just before
    ''' the chart area (startganttcolnum - 1), taken from the gantt sheet of the active workbook's
    ''' plan. The row number comes from the active cell even when another sheet is active. With
    ''' startganttcolnum 6 and active row 9, the copied range is A9:E9.
    ''' </summary>
    Public Sub CopySheetRow()  '复制行
        Dim Trng As Excel.Range

        Dim trow As Integer
        trow = AddInAccessor.ThisAddIn.Application.ActiveCell.Row

        Trng = GetActiveExcelPlanDraw.GanttworkSheet.Range(RowColToExcelRange(trow, 1, trow, GetActiveExcelPlanDraw.startganttcolnum - 1))
        Trng.Copy()
    End Sub
    ''' <summary>
    ''' Pastes the copied cells as values only into the same data columns of the active row. It then
    ''' gives the row a fresh code from creatnewcode in column 1, so the pasted row does not keep
    ''' the code of the row it came from. The paste is refused with a message unless the active
    ''' sheet's code name is ExcelPlan.
    ''' </summary>
    Public Sub PasteSheetRow() '粘帖行
        Try
            If CType(AddInAccessor.ThisAddIn.Application.ActiveSheet, Excel.Worksheet).CodeName <> "ExcelPlan" Then
                MsgBox(My.Resources.ResourceManager.GetString("noganttsheetactive"))
                Exit Sub
            End If

            Dim Trng As Excel.Range

            Dim trow As Integer
            trow = AddInAccessor.ThisAddIn.Application.ActiveCell.Row

            Trng = GetActiveExcelPlanDraw.GanttworkSheet.Range(RowColToExcelRange(trow, 1, trow, GetActiveExcelPlanDraw.startganttcolnum - 1))
            ' xlPasteValues writes only the values: the target keeps its own formatting, and
            ' formulas in the source arrive as their results.
            Trng.PasteSpecial(Excel.XlPasteType.xlPasteValues, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)

            GetActiveExcelPlanDraw.GanttworkSheet.Range(RowColToExcelRange(trow, 1)).Value = GetActiveExcelPlanDraw.creatnewcode()
        Catch ex As Exception

        End Try

        ' Events are switched back on after the Try, whatever happened inside it.
        AddInAccessor.ThisAddIn.Application.EnableEvents = True

    End Sub
    ''' <summary>
    ''' Walks the add-in's plan list and returns the one whose workbook is the same COM object as
    ''' the active workbook, compared by reference. Returns Nothing when no plan belongs to the
    ''' active workbook.
    ''' </summary>
    Public Function GetActiveExcelPlanDraw() As ExcelPlanDraw
        For Each aDraw As ExcelPlanDraw In AddInAccessor.ThisAddIn.ExcelPlanDraws
            If aDraw.ExcelWorkBook Is AddInAccessor.ThisAddIn.Application.ActiveWorkbook Then
                Return aDraw
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 依据行号指定序号，得到序号代码，如A,BC
    ''' </summary>
    ''' <param name="y">要得到的序号</param>
    ''' <returns>返回的序号码</returns>
    ''' <remarks></remarks>
    Public Function GetColName(ByVal y As Integer) As String

        Dim i As Integer
        Dim mx As Integer = 1
        Dim aa(25) As String
        Dim colName As String = ""
        Dim bn As Integer
        Dim mn As Single

        ' Zero or negative numbers are rejected with a message box and an empty result.
        If y <= 0 Then
            MsgBox(My.Resources.ResourceManager.GetString("getresultindexerror"))
            Return ""
        End If

        For i = 0 To 25
            aa(i) = Chr(65 + i)
        Next
        '/////////////////////////////////找最大的位数
        mn = y
        ' While mn is above 26 it is divided by 26, after the 26 one-letter names have been
        ' removed on the first pass; each pass adds one letter to mx. For 703 the loop runs twice
        ' and gives three letters.
        Do While mn > 26
            If mx = 1 Then mn = mn - 26
            mn = mn / 26
            mx = mx + 1
        Loop

        bn = y  '剩余的量
        If mx > 1 Then
            For i = 1 To mx - 1
                ' Afterwards bn is the 1-based position among names of exactly mx letters. For
                ' 703, subtracting 26 and 676 leaves 1, the first three-letter name, AAA.
                bn = bn - 26 ^ i
            Next
            '//////////////////////////

            For i = mx To 2 Step -1  '从最高位开始
                mn = bn \ (26 ^ (i - 1))
                If mn > 0 Then

                    ' An exact multiple means this place takes the previous letter and the lower
                    ' places end in Z. For example, 52 becomes AZ rather than B followed by a zero
                    ' digit.
                    If bn Mod (26 ^ (i - 1)) = 0 Then
                        colName = colName & aa(mn - 1)
                        bn = bn - (mn - 1) * (26 ^ (i - 1))
                    Else
                        colName = colName & aa(mn)
                        bn = bn - mn * (26 ^ (i - 1))
                    End If
                Else
                    ' A zero quotient means this place holds the first letter, because names of
                    ' one length count upward from all A's.
                    colName = colName & "A"
                    bn = bn
                End If
            Next
        End If
        If bn = 0 Then
            colName = colName & "Z"
        Else
            colName = colName & aa(bn - 1)

        End If
        Return colName

    End Function
    ''' <summary>
    ''' 根据序号代码得到序号
    ''' </summary>
    ''' <param name="s">序号代码，如A,AB</param>
    ''' <returns>返回序号</returns>
    ''' <remarks></remarks>
    Public Function GetNumFromCol(ByVal s As String) As Integer
        ' Reads the letters as base-26 digits with no zero, A being 1, most significant letter
        ' first. For example, AB gives 1 * 26 + 2 = 28. Lower-case input works because of UCase,
        ' and an empty string gives 0.
        s = UCase(s)
        For i As Integer = 1 To Len(s)
            GetNumFromCol = GetNumFromCol + (Asc(Mid(s, i, 1)) - 65 + 1) * (26 ^ (Len(s) - i))
        Next
    End Function
    ''' <summary>
    ''' 将矩形的格子坐标转化为Excel的对应范围
    ''' </summary>
    ''' <param name="row1">起点行号 </param>
    ''' <param name="col1">起点列号</param>
    ''' <param name="row2">可选，终点行号，默认将不返回范围，只返回起点行列值</param>
    ''' <param name="col2">可选，终点列号</param>
    ''' <returns>返回格式为"A1"或者"A1：B9"或者为""（出错时) </returns>
    ''' <remarks>所有的行列号的取值范围都是从1开始</remarks>
    Public Function RowColToExcelRange(ByVal row1 As Integer, ByVal col1 As Integer, Optional ByVal row2 As Integer = 0, Optional ByVal col2 As Integer = 0) As String
        ' Builds an A1-style reference: (2, 1) gives A2 and (2, 1, 5, 3) gives A2:C5. The end
        ' corner is added only when both row2 and col2 are positive, so leaving them at 0 returns
        ' a single cell.
        RowColToExcelRange = ""
        If row1 > 0 And col1 > 0 Then
            RowColToExcelRange = GetColName(col1) & row1.ToString
        End If
        If row2 > 0 And col2 > 0 Then
            RowColToExcelRange = RowColToExcelRange & ":" & GetColName(col2) & row2.ToString
        End If
    End Function
    ''' <summary>
    ''' 得到时间格子的时间标识用于从二进制流中读入数据
    ''' </summary>
    ''' <param name="adatetime">未规格化的时间</param>
    ''' <param name="dateformat">时间单位</param>
    ''' <param name="firstday">每周的起始天数</param>
    ''' <param name="issmall">true为小值，false为大值</param>
    ''' <returns>时间格子的时间标识</returns>
    ''' <remarks></remarks>
    Public Function GetIntDateTime(ByVal adatetime As DateTime, ByVal dateformat As TimeResolution, ByVal firstday As DayOfWeek, ByVal issmall As Boolean) As DateTime
        ' Snaps adatetime to the lower edge (issmall True) or upper edge (issmall False) of the
        ' grid cell that contains it at the given resolution. For most units the upper edge is the
        ' start of the next cell. For weeks, months, minutes and the last ten minutes of an hour
        ' it is instead the last moment, or last day, still inside the cell.
        Select Case dateformat
            ' All three decade-and-larger units snap to a multiple of ten years: 2023 gives
            ' 2020-01-01, or 2030-01-01 as the upper edge. years20 has no case in this Select, so
            ' it falls through and returns the default Date.
            Case TimeResolution.years1000, TimeResolution.years100, TimeResolution.years10
                Return New Date(IIf(issmall, Int(adatetime.Year / 10) * 10, Int(adatetime.Year / 10) * 10 + 10), 1, 1, 0, 0, 0)
            Case TimeResolution.years
                ' years gives 1 January of the same year, or of the next year as the upper edge.
                Return New Date(IIf(issmall, adatetime.Year, adatetime.Year + 1), 1, 1, 0, 0, 0)
            Case TimeResolution.quarters
                ' Int(Month / 3 - 0.01) * 3 + 1 gives the first month of the quarter. May gives 5
                ' / 3 - 0.01 = 1.66, Int 1, month 4; March gives 0.99, Int 0, month 1. The lower
                ' edge is day 1 of that month.
                Return New Date(adatetime.Year, Int(adatetime.Month / 3 - 0.01) * 3 + 1, IIf(issmall, 1, Date.DaysInMonth(adatetime.Year, Int(adatetime.Month / 3 - 0.01) * 3 + 1)), 0, 0, 0)
            Case TimeResolution.months
                ' months gives day 1 at midnight, or the month's last day at midnight as the upper
                ' edge.
                Return New Date(adatetime.Year, adatetime.Month, IIf(issmall, 1, Date.DaysInMonth(adatetime.Year, adatetime.Month)), 0, 0, 0)
            Case TimeResolution.weeks
                If issmall = True Then
                    ' Moves back to the latest firstday on or before the date. With Monday as
                    ' firstday, a Wednesday moves back 2 days and a Sunday moves back 6.
                    GetIntDateTime = adatetime.AddDays(IIf((adatetime.DayOfWeek >= firstday), firstday - adatetime.DayOfWeek, firstday - adatetime.DayOfWeek - 7))
                Else
                    ' Moves forward to the day before the next firstday. With Monday as firstday,
                    ' a Wednesday moves 4 days to Sunday and a Sunday stays where it is. The time
                    ' is then set to 23:59:59.
                    GetIntDateTime = adatetime.AddDays(IIf((adatetime.DayOfWeek >= firstday), (6 - adatetime.DayOfWeek + firstday), (firstday - 1 - adatetime.DayOfWeek)))
                End If
                Return New Date(GetIntDateTime.Year, GetIntDateTime.Month, GetIntDateTime.Day, IIf(issmall, 0, 23), IIf(issmall, 0, 59), IIf(issmall, 0, 59))

            Case TimeResolution.days
                ' The upper edge is midnight at the start of the next day. Each part is read from
                ' AddDays(1), so month and year ends roll over correctly.
                Return New Date(IIf(issmall, adatetime.Year, adatetime.AddDays(1).Year), IIf(issmall, adatetime.Month, adatetime.AddDays(1).Month), IIf(issmall, adatetime.Day, adatetime.AddDays(1).Day), 0, 0, 0)
            Case TimeResolution.hours6
                ' Floors the hour to a multiple of 6, so 14:20 gives 12:00. The upper edge adds 6
                ' hours, which can cross into the next day.
                Return New Date(adatetime.Year, adatetime.Month, adatetime.Day, Int(adatetime.Hour / 6) * 6, 0, 0).AddHours(IIf(issmall, 0, 6))
            Case TimeResolution.hours3
                ' Same as the six-hour case with three-hour blocks: 14:20 gives 12:00, and the
                ' upper edge is 15:00.
                Return New Date(adatetime.Year, adatetime.Month, adatetime.Day, Int(adatetime.Hour / 3) * 3, 0, 0).AddHours(IIf(issmall, 0, 3))
            Case TimeResolution.hours
                ' The lower edge truncates to the hour. The upper edge is the next whole hour,
                ' again read from AddHours(1) so that day, month and year roll over.
                Return New Date(IIf(issmall, adatetime.Year, adatetime.AddHours(1).Year), IIf(issmall, adatetime.Month, adatetime.AddHours(1).Month), IIf(issmall, adatetime.Day, adatetime.AddHours(1).Day), IIf(issmall, adatetime.Hour, adatetime.AddHours(1).Hour), 0, 0)
            Case TimeResolution.minutes10
                ' From minute 50 on, the next ten-minute mark would be 60, which the Date
                ' constructor rejects. So the upper edge stays at minute 59 of the same hour:
                ' 12:47 gives 12:50, while 12:53 gives 12:59.
                If adatetime.Minute < 50 Then
                    Return New Date(adatetime.Year, adatetime.Month, adatetime.Day, adatetime.Hour, IIf(issmall, Int(adatetime.Minute / 10) * 10, (Int(adatetime.Minute / 10) + 1) * 10), 0)
                Else
                    Return New Date(adatetime.Year, adatetime.Month, adatetime.Day, adatetime.Hour, IIf(issmall, Int(adatetime.Minute / 10) * 10, 59), 0)
                End If

            Case TimeResolution.minutes
                ' minutes keeps the minute and sets the seconds to 0, or to 59 for the upper edge.
                Return New Date(adatetime.Year, adatetime.Month, adatetime.Day, adatetime.Hour, adatetime.Minute, IIf(issmall, 0, 59))
            Case TimeResolution.secondsBy10, TimeResolution.seconds, TimeResolution.seconds10
                ' Second-level units come back unchanged, with no snapping.
                Return adatetime
        End Select
    End Function
    ''' <summary>
    ''' 将日期转化为时间标尺文字
    ''' </summary>
    ''' <param name="drawmarker">日期</param>
    ''' <param name="timeunit">时间单位</param>
    ''' <param name="presuftimetext">时间标尺文字定义 </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDateTimeLable(ByVal drawmarker As DateTime, ByVal timeunit As TimeResolution, ByVal presuftimetext As DateScaler) As String
        ' Builds the time-ruler caption for one grid cell. The number or name is wrapped in the
        ' prefix and suffix text held by the DateScaler for that unit. A style code not listed for
        ' a unit, and any unit with no case here such as secondsBy10, gives an empty string.
        GetDateTimeLable = ""
        Select Case timeunit
            Case TimeResolution.years1000, TimeResolution.years100, TimeResolution.years20, TimeResolution.years10, TimeResolution.years
                GetDateTimeLable = presuftimetext.PrefixYear & drawmarker.Year.ToString & presuftimetext.SuffixYear
            Case TimeResolution.quarters
                ' Passing False leaves the year out, so only the quarter number 1 to 4 appears
                ' between its prefix and suffix.
                GetDateTimeLable = QuarterLabel(drawmarker, False, presuftimetext)
            Case TimeResolution.months
                Select Case presuftimetext.MonthShowStyle
                    Case 0
                        ' Style 0 writes the month number without padding, 1 to 12.
                        GetDateTimeLable = presuftimetext.PrefixMonth & drawmarker.Month.ToString & presuftimetext.SuffixMonth
                    Case 1
                        ' MMM gives the abbreviated month name in the current thread culture.
                        GetDateTimeLable = presuftimetext.PrefixMonth & drawmarker.ToString("MMM") & presuftimetext.SuffixMonth
                    Case 2
                        ' Style 2 spells the month in Chinese numerals through NumToCNum, so 12
                        ' becomes 十二.
                        GetDateTimeLable = presuftimetext.PrefixMonth & NumToCNum(drawmarker.Month) & presuftimetext.SuffixMonth
                End Select
            Case TimeResolution.weeks
                Select Case presuftimetext.WeekShowStyle
                    Case 0
                        Dim Daysofpyear As Integer
                        Dim dstart As Date
                        ' Week style 0 numbers the weeks within the year. Daysofpyear counts the
                        ' January days before the first day that starts a week, and a later date
                        ' gets Int((DayOfYear - Daysofpyear - 0.1) / 7) + 1. With 1 January on a
                        ' Monday and weeks starting on Sunday, Daysofpyear is 6, so 10 January is
                        ' week 1 and Sunday 14 January starts week 2. The -0.1 keeps the seventh
                        ' day of each week, such as Saturday 13 January, in that week instead of
                        ' moving it to the next. Dates before the first week start are relabelled
                        ' as 31 December of the previous year and counted again.
                        Do
                            dstart = New Date(drawmarker.Year, 1, 1)
                            With dstart
                                Select Case .DayOfWeek
                                    Case presuftimetext.StartOfWeek
                                        Daysofpyear = 0
                                    Case Is > presuftimetext.StartOfWeek
                                        Daysofpyear = 7 - .DayOfWeek + presuftimetext.StartOfWeek
                                    Case Is < presuftimetext.StartOfWeek
                                        Daysofpyear = presuftimetext.StartOfWeek - .DayOfWeek
                                End Select
                            End With
                            If drawmarker.DayOfYear > Daysofpyear Then

                                GetDateTimeLable = presuftimetext.PrefixWeek & (Int((drawmarker.DayOfYear - Daysofpyear - 0.1) / 7) + 1).ToString & presuftimetext.SuffixWeek
                                Exit Do
                            Else
                                drawmarker = New Date(drawmarker.Year - 1, 12, 31)
                            End If
                        Loop

                    Case 1
                        ' Style 1 shows the week's date range; see WeekRangeLabel.
                        GetDateTimeLable = WeekRangeLabel(drawmarker, presuftimetext)
                    Case 2
                        ' Style 2 shows the day of the month of the given date.
                        GetDateTimeLable = presuftimetext.PrefixWeek & drawmarker.Day.ToString & presuftimetext.SuffixWeek
                End Select
            Case TimeResolution.days
                Select Case presuftimetext.DayShowStyle
                    Case 0
                        ' Day style 0 writes the day of the month, 1 to 31.
                        GetDateTimeLable = presuftimetext.PrefixDay & drawmarker.Day.ToString & presuftimetext.SuffixDay
                    Case 1
                        ' Style 1 writes the abbreviated month name of the date.
                        GetDateTimeLable = presuftimetext.PrefixDay & drawmarker.ToString("MMM") & presuftimetext.SuffixDay
                    Case 2
                        ' DayOfWeek 0 is Sunday, written as 日. Monday to Saturday become the
                        ' Chinese numerals one to six.
                        If drawmarker.DayOfWeek = 0 Then
                            GetDateTimeLable = presuftimetext.PrefixDay & "日" & presuftimetext.SuffixDay
                        Else
                            GetDateTimeLable = presuftimetext.PrefixDay & NumToCNum(Int(drawmarker.DayOfWeek)) & presuftimetext.SuffixDay
                        End If
                    Case 3
                        If drawmarker.DayOfWeek = 0 Then
                            GetDateTimeLable = "日"
                        Else
                            GetDateTimeLable = NumToCNum(Int(drawmarker.DayOfWeek))
                        End If
                        ' Style 3 joins the day of the month, 日 and the weekday character, so the
                        ' 15th falling on a Wednesday gives 15日三. No prefix or suffix is used in
                        ' this style.
                        GetDateTimeLable = drawmarker.Day.ToString & "日" & GetDateTimeLable
                End Select
            Case TimeResolution.hours6
                GetDateTimeLable = presuftimetext.PrefixHour & drawmarker.Hour.ToString & presuftimetext.SuffixHour
            Case TimeResolution.hours3
                GetDateTimeLable = presuftimetext.PrefixHour & drawmarker.Hour.ToString & presuftimetext.SuffixHour
            Case TimeResolution.hours
                GetDateTimeLable = presuftimetext.PrefixHour & drawmarker.Hour.ToString & presuftimetext.SuffixHour
            Case TimeResolution.minutes10, TimeResolution.minutes
                GetDateTimeLable = presuftimetext.PrefixMinute & drawmarker.Minute.ToString & presuftimetext.SuffixMinute
            Case TimeResolution.seconds, TimeResolution.seconds10
                GetDateTimeLable = presuftimetext.PrefixSecond & drawmarker.Second.ToString & presuftimetext.SuffixSecond
        End Select
    End Function
    ''' <summary>
    ''' 将一个数字转化为中文数字
    ''' </summary>
    ''' <param name="Anum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NumToCNum(ByVal ANum As Integer) As String
        ' Writes an integer in Chinese numerals. Place values are taken off from the largest down,
        ' and each non-zero place appends its digit and unit. For 123 this gives 一百, then 二十, then
        ' 三. When nothing precedes the tens place, only 十 is written, so 12 becomes 十二. Zero
        ' returns 零 and negative numbers get a leading minus sign. In this module the callers pass
        ' months 1 to 12 and weekdays 1 to 6.
        Dim IsZh As Boolean, Alen As Integer, Cent As Integer
        IsZh = IIf(ANum >= 0, True, False)
        Alen = Math.Abs(ANum)
        Cent = 1
        NumToCNum = ""
        If Alen = 0 Then
            Return "零"
        End If
        If Alen >= 100000000 Then
            Cent = Int(Alen / 100000000)
            NumToCNum = NumToCNum & DigitToCNum(Cent) & "亿"
            Alen = Alen - Cent * 100000000
        End If
        If 10000000 <= Alen And Alen < 100000000 Then
            Cent = Int(Alen / 10000000)
            NumToCNum = NumToCNum & DigitToCNum(Cent) & "千"
            Alen = Alen - Cent * 10000000
        End If
        If 1000000 <= Alen And Alen < 10000000 Then
            Cent = Int(Alen / 1000000)
            NumToCNum = NumToCNum & DigitToCNum(Cent) & "百"
            Alen = Alen - Cent * 1000000
        End If
        If 100000 <= Alen And Alen < 1000000 Then
            Cent = Int(Alen / 100000)
            If (NumToCNum = "") Then
                NumToCNum = "十"
            Else
                NumToCNum = NumToCNum & DigitToCNum(Cent) & "十"
            End If
            Alen = Alen - Cent * 100000
        End If
        If 10000 <= Alen And Alen < 100000 Then
            Cent = Int(Alen / 10000)
            NumToCNum = NumToCNum & DigitToCNum(Cent) & "万"
            Alen = Alen - Cent * 10000
        End If
        If 1000 <= Alen And Alen < 10000 Then
            Cent = Int(Alen / 1000)
            NumToCNum = NumToCNum & DigitToCNum(Cent) & "千"
            Alen = Alen - Cent * 1000
        End If
        If 100 <= Alen And Alen < 1000 Then
            Cent = Int(Alen / 100)
            NumToCNum = NumToCNum & DigitToCNum(Cent) & "百"
            Alen = Alen - Cent * 100
        End If
        If 10 <= Alen And Alen < 100 Then
            Cent = Int(Alen / 10)
            If (NumToCNum = "") Then
                NumToCNum = "十"
            Else
                NumToCNum = NumToCNum & DigitToCNum(Cent) & "十"
            End If
            Alen = Alen - Cent * 10
        End If
        If 1 <= Alen And Alen < 10 Then
            NumToCNum = NumToCNum & DigitToCNum(Alen)
        End If

        If Not IsZh Then
            NumToCNum = "-" & NumToCNum & ""     '加上负数标志
        End If
        Return NumToCNum

    End Function
    ''' <summary>
    ''' Maps 0 to 9 onto one Chinese numeral each. 0 gives an empty string, so a zero place adds
    ''' nothing. Values above 9 come back as ordinary decimal digits.
    ''' </summary>
    Private Function DigitToCNum(ByVal a As Integer) As String
        Select Case a
            Case 0
                Return ""
            Case 1
                Return "一"
            Case 2
                Return "二"
            Case 3
                Return "三"
            Case 4
                Return "四"
            Case 5
                Return "五"
            Case 6
                Return "六"
            Case 7
                Return "七"
            Case 8
                Return "八"
            Case 9
                Return "九"
            Case Else
                Return a.ToString
        End Select
    End Function

    Private Function QuarterLabel(ByVal a As DateTime, ByVal b As Boolean, ByVal d As DateScaler) As String

        Dim tint As Integer

        ' The quarter is Int((Month - 1) / 3) + 1, so May gives Int(4 / 3) + 1 = 2.
        tint = Int((a.Month - 1) / 3) + 1
        QuarterLabel = ""
        If b = True Then
            ' With b True, the year and its own prefix and suffix come first, followed by a
            ' full-width comma.
            QuarterLabel = d.PrefixYear & a.ToString("yyyy") & d.SuffixYear & "，"
        End If
        QuarterLabel = QuarterLabel & d.PrefixQuarter & tint.ToString & d.SuffixQuarter


    End Function
    '设置某个日期内的周局部文字
    Private Function WeekRangeLabel(ByVal a As DateTime, ByVal b As DateScaler) As String
        Dim starttext As String
        Dim startdate As Date
        Dim enddate As Date

        ' The week start comes from the DateScaler, and the end is six days later, giving a label
        ' such as 03/04-03/10. The invariant culture keeps / as the separator, because a custom
        ' format replaces / with the culture's date separator.
        startdate = b.VisibleWeekStart(a)
        enddate = startdate.AddDays(6)
        starttext = startdate.ToString("MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        starttext = starttext & enddate.ToString("-MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        Return starttext

    End Function

    ''' <summary>
    ''' 将用户自定义颜色如透明色转化为其相应的已知颜色
    ''' </summary>
    ''' <param name="acolor">放转化的颜色值</param>
    ''' <returns>转化的后的颜色值</returns>
    ''' <remarks></remarks>
    Public Function ColorToKnownColor(ByVal acolor As System.Drawing.Color) As System.Drawing.Color

        Dim iKnowColors() As String
        Dim i As Integer
        ' ToKnownColor returns 0 for a colour that was not created from a known name; only then
        ' are the KnownColor names scanned. The first name in enum value order whose red, green
        ' and blue all match is returned. Alpha is not compared, so a transparent colour can come
        ' back as an opaque named one. With no match, the input is returned unchanged.
        If acolor.ToKnownColor = 0 Then
            iKnowColors = System.Enum.GetNames(GetType(KnownColor))
            For i = 0 To iKnowColors.Length - 1

                If (System.Drawing.Color.FromName(iKnowColors(i)).R = acolor.R) And (System.Drawing.Color.FromName(iKnowColors(i)).G = acolor.G) And (System.Drawing.Color.FromName(iKnowColors(i)).B = acolor.B) Then
                    Return System.Drawing.Color.FromName(iKnowColors(i))
                End If
            Next i

        End If
        Return acolor
    End Function
    ''' <summary>
    ''' 将时间ticks值转化为对应时间单位的数量
    ''' </summary>
    ''' <param name="ticks">需要转化的数值，单位windows下的时间ticks</param>
    ''' <param name="format">时间单位</param>
    ''' <returns>转化后的数量</returns>
    ''' <remarks></remarks>
    Public Function TicksToTime(ByVal ticks As Long, ByVal format As TimeResolution) As Single
        ' Divides a tick count by the length of one unit; a tick is 100 ns, so a day is
        ' 864,000,000,000 ticks. A year is taken as 365 days, a month as 30 days and a week as 7
        ' days. Quarters share the month divisor, so they come back as months. Second-level units
        ' match no case and return 0. Two days, 1,728,000,000,000 ticks, give 2 in days and about
        ' 0.2857 in weeks.
        Try
            Select Case format
                Case TimeResolution.years1000, TimeResolution.years100, TimeResolution.years20, TimeResolution.years10, TimeResolution.years
                    Return ticks / 315360000000000
                Case TimeResolution.quarters, TimeResolution.months
                    Return ticks / 25920000000000
                Case TimeResolution.weeks
                    Return ticks / 6048000000000
                Case TimeResolution.days
                    Return ticks / 864000000000
                Case TimeResolution.hours6
                    Return ticks / 216000000000
                Case TimeResolution.hours3
                    Return ticks / 108000000000
                Case TimeResolution.hours
                    Return ticks / 36000000000
                Case TimeResolution.minutes10
                    Return ticks / 6000000000
                Case TimeResolution.minutes
                    Return ticks / 600000000
            End Select
        Catch ex As Exception
            TicksToTime = 0
        End Try

    End Function
    ''' <summary>
    ''' 获取各种时间单位对应的日期时间或者时间格式
    ''' </summary>
    ''' <param name="dateformat">时间单位</param>
    ''' <returns>日期时间或者时间格式</returns>
    ''' <remarks></remarks>
    Public Function GetFormatString(ByVal dateformat As ExcelPlanModule.TimeResolution) As String
        ' Gives a .NET custom date format for captions. Coarse units show the full date and time,
        ' days to hours drop the year, minute units keep only the time, and second units keep
        ' minutes and seconds. In these formats M is the month and m is the minute. years100 has
        ' no case and falls to Case Else.
        Select Case dateformat
            Case TimeResolution.years1000, TimeResolution.years20, TimeResolution.years10, TimeResolution.years
                Return "yyyy-M-d H:m:s"
            Case TimeResolution.quarters, TimeResolution.months
                Return "yyyy-M-d H:m:s"
            Case TimeResolution.weeks, TimeResolution.days
                Return "M-d H:m:s"
            Case TimeResolution.hours6, TimeResolution.hours3, TimeResolution.hours
                Return "M-d H:m:s"
            Case TimeResolution.minutes10, TimeResolution.minutes
                Return "H:m:s"
            Case TimeResolution.seconds, TimeResolution.seconds10, TimeResolution.secondsBy10
                Return "m:s"
            Case Else
                Return "M-d H:m:s"

        End Select
    End Function
#Region "Image to Base64 and Base64 to Image"
    ''' <summary>
    ''' PNG is the default format for the one-argument overload.
    ''' </summary>
    Public Function ToBase64String(ByVal img As Image) As String
        Return ToBase64String(img, Imaging.ImageFormat.Png)
    End Function
    Public Function ToBase64String(ByVal img As Image, ByVal format As Imaging.ImageFormat) As String
        ' An image of Nothing gives an empty string rather than an error.
        If img IsNot Nothing Then
            ' Convert Image to byte[]
            Dim ms As New MemoryStream()
            img.Save(ms, format)
            Dim imageBytes() As Byte = ms.ToArray()

            ' Convert byte[] to Base64 String
            Return Convert.ToBase64String(imageBytes)
        Else
            Return String.Empty
        End If
    End Function
    Public Function ToBase64HtmlString(ByVal img As Image) As String
        Return ToBase64HtmlString(img, Imaging.ImageFormat.Png)
    End Function
    ''' <summary>
    ''' Builds a data URI: data:image/png;base64, followed by the encoded image bytes. Only PNG and
    ''' GIF pick their own MIME type here. Formats are compared through ImageFormat.Guid, because
    ''' separate ImageFormat instances for the same format are not the same object.
    ''' </summary>
    Public Function ToBase64HtmlString(ByVal img As Image, ByVal format As Imaging.ImageFormat) As String
        Dim mimeType As String = "image/png"
        If format.Guid = Imaging.ImageFormat.Png.Guid Then
            mimeType = "image/png"
        ElseIf format.Guid = Imaging.ImageFormat.Gif.Guid Then
            mimeType = "image/gif"
        End If

        ' Format: data:[<mime type>][;charset=<charset>][;base64],<encoded data>
        Return String.Format("data:{0};base64,", mimeType) & ToBase64String(img, format)
    End Function
    ''' <summary>
    ''' Decodes Base64 text into a new Bitmap. Image.FromStream needs its stream for the whole life
    ''' of the image, so the decoded picture is painted onto a fresh Bitmap of the same size and
    ''' that copy is returned. Invalid Base64 text raises from Convert, before the Try. Bytes that
    ''' do not form an image are caught, and Nothing is returned.
    ''' </summary>
    Public Function FromBase64String(ByVal base64Str As String) As Image
        Dim filebytes() As Byte
        Dim bimage As Image = Nothing
        Dim nbitmap As Bitmap = Nothing
        Dim ms As New MemoryStream()

        filebytes = Convert.FromBase64String(base64Str)
        ms.Write(filebytes, 0, filebytes.Length)
        ms.Position = 0

        Dim g As Graphics

        Try
            bimage = Image.FromStream(ms)
            If bimage IsNot Nothing Then

                nbitmap = New Bitmap(bimage.Width, bimage.Height)
                g = Graphics.FromImage(nbitmap)
                g.DrawImage(bimage, New Rectangle(0, 0, nbitmap.Width, nbitmap.Height))
            End If
        Catch ex As Exception

        End Try
        Return nbitmap
    End Function

    Public Function FromBase64HtmlString(ByVal str As String) As Image
        ' Splitting on commas and keeping the last part strips a data URI header such as
        ' data:image/png;base64,. Plain Base64 contains no comma, so it passes through whole.
        Dim ss() As String = str.Split(","c)

        If ss.Length > 0 Then
            Return FromBase64String(ss(ss.Length - 1))
        Else
            Return FromBase64String(str)
        End If

    End Function

#End Region


    ''' <summary>
    ''' Maps a GDI+ hatch style onto the Office fill pattern of matching name. The diagonals cross
    ''' over: ForwardDiagonal gives DownwardDiagonal and BackwardDiagonal gives UpwardDiagonal.
    ''' LargeGrid has the same value as Cross in HatchStyle, so it lands in the Cross case. Any
    ''' style without a case gets the solid-diamond pattern.
    ''' </summary>
    Public Function ToofficePanttern(ByVal netpattern As System.Drawing.Drawing2D.HatchStyle) As Microsoft.Office.Core.MsoPatternType
        Select Case netpattern
            Case System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternUpwardDiagonal
            Case System.Drawing.Drawing2D.HatchStyle.Cross
                Return Microsoft.Office.Core.MsoPatternType.msoPatternCross
            Case System.Drawing.Drawing2D.HatchStyle.DarkDownwardDiagonal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternWideUpwardDiagonal
            Case System.Drawing.Drawing2D.HatchStyle.DarkHorizontal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDarkHorizontal
            Case System.Drawing.Drawing2D.HatchStyle.DarkUpwardDiagonal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDarkUpwardDiagonal
            Case System.Drawing.Drawing2D.HatchStyle.DarkVertical
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDarkVertical
            Case System.Drawing.Drawing2D.HatchStyle.DashedDownwardDiagonal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDashedDownwardDiagonal
            Case System.Drawing.Drawing2D.HatchStyle.DashedHorizontal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDashedHorizontal
            Case System.Drawing.Drawing2D.HatchStyle.DashedUpwardDiagonal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDashedUpwardDiagonal
            Case System.Drawing.Drawing2D.HatchStyle.DashedVertical
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDashedVertical
            Case System.Drawing.Drawing2D.HatchStyle.DiagonalBrick
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDiagonalBrick
            Case System.Drawing.Drawing2D.HatchStyle.DiagonalCross
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDiagonalCross
            Case System.Drawing.Drawing2D.HatchStyle.Divot
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDivot
            Case System.Drawing.Drawing2D.HatchStyle.DottedDiamond
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDottedDiamond
            Case System.Drawing.Drawing2D.HatchStyle.DottedGrid
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDottedGrid
            Case System.Drawing.Drawing2D.HatchStyle.ForwardDiagonal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternDownwardDiagonal
            Case System.Drawing.Drawing2D.HatchStyle.Horizontal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternHorizontal
            Case System.Drawing.Drawing2D.HatchStyle.HorizontalBrick
                Return Microsoft.Office.Core.MsoPatternType.msoPatternHorizontalBrick
            Case System.Drawing.Drawing2D.HatchStyle.LargeCheckerBoard
                Return Microsoft.Office.Core.MsoPatternType.msoPatternLargeCheckerBoard
            Case System.Drawing.Drawing2D.HatchStyle.LargeConfetti
                Return Microsoft.Office.Core.MsoPatternType.msoPatternLargeConfetti
            Case System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternLightDownwardDiagonal
            Case System.Drawing.Drawing2D.HatchStyle.LightHorizontal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternLightHorizontal
            Case System.Drawing.Drawing2D.HatchStyle.LightUpwardDiagonal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternLightUpwardDiagonal
            Case System.Drawing.Drawing2D.HatchStyle.LightVertical
                Return Microsoft.Office.Core.MsoPatternType.msoPatternLightVertical
            Case System.Drawing.Drawing2D.HatchStyle.NarrowHorizontal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternNarrowHorizontal
            Case System.Drawing.Drawing2D.HatchStyle.NarrowVertical
                Return Microsoft.Office.Core.MsoPatternType.msoPatternNarrowVertical
            Case System.Drawing.Drawing2D.HatchStyle.OutlinedDiamond
                Return Microsoft.Office.Core.MsoPatternType.msoPatternOutlinedDiamond
            Case System.Drawing.Drawing2D.HatchStyle.Percent05
                Return Microsoft.Office.Core.MsoPatternType.msoPattern5Percent
            Case System.Drawing.Drawing2D.HatchStyle.Percent10
                Return Microsoft.Office.Core.MsoPatternType.msoPattern10Percent
            Case System.Drawing.Drawing2D.HatchStyle.Percent20
                Return Microsoft.Office.Core.MsoPatternType.msoPattern20Percent
            Case System.Drawing.Drawing2D.HatchStyle.Percent25
                Return Microsoft.Office.Core.MsoPatternType.msoPattern25Percent
            Case System.Drawing.Drawing2D.HatchStyle.Percent30
                Return Microsoft.Office.Core.MsoPatternType.msoPattern30Percent
            Case System.Drawing.Drawing2D.HatchStyle.Percent40
                Return Microsoft.Office.Core.MsoPatternType.msoPattern40Percent
            Case System.Drawing.Drawing2D.HatchStyle.Percent50
                Return Microsoft.Office.Core.MsoPatternType.msoPattern50Percent
            Case System.Drawing.Drawing2D.HatchStyle.Percent60
                Return Microsoft.Office.Core.MsoPatternType.msoPattern60Percent
            Case System.Drawing.Drawing2D.HatchStyle.Percent70
                Return Microsoft.Office.Core.MsoPatternType.msoPattern70Percent
            Case System.Drawing.Drawing2D.HatchStyle.Percent75
                Return Microsoft.Office.Core.MsoPatternType.msoPattern75Percent
            Case System.Drawing.Drawing2D.HatchStyle.Percent80
                Return Microsoft.Office.Core.MsoPatternType.msoPattern80Percent
            Case System.Drawing.Drawing2D.HatchStyle.Percent90
                Return Microsoft.Office.Core.MsoPatternType.msoPattern90Percent
            Case System.Drawing.Drawing2D.HatchStyle.Plaid
                Return Microsoft.Office.Core.MsoPatternType.msoPatternPlaid
            Case System.Drawing.Drawing2D.HatchStyle.Shingle
                Return Microsoft.Office.Core.MsoPatternType.msoPatternShingle
            Case System.Drawing.Drawing2D.HatchStyle.SmallCheckerBoard
                Return Microsoft.Office.Core.MsoPatternType.msoPatternSmallCheckerBoard
            Case System.Drawing.Drawing2D.HatchStyle.SmallConfetti
                Return Microsoft.Office.Core.MsoPatternType.msoPatternSmallConfetti
            Case System.Drawing.Drawing2D.HatchStyle.SmallGrid
                Return Microsoft.Office.Core.MsoPatternType.msoPatternSmallGrid
            Case System.Drawing.Drawing2D.HatchStyle.SolidDiamond
                Return Microsoft.Office.Core.MsoPatternType.msoPatternSolidDiamond
            Case System.Drawing.Drawing2D.HatchStyle.Sphere
                Return Microsoft.Office.Core.MsoPatternType.msoPatternSphere
            Case System.Drawing.Drawing2D.HatchStyle.Trellis
                Return Microsoft.Office.Core.MsoPatternType.msoPatternTrellis
            Case System.Drawing.Drawing2D.HatchStyle.Vertical
                Return Microsoft.Office.Core.MsoPatternType.msoPatternVertical
            Case System.Drawing.Drawing2D.HatchStyle.Wave
                Return Microsoft.Office.Core.MsoPatternType.msoPatternWave
            Case System.Drawing.Drawing2D.HatchStyle.Weave
                Return Microsoft.Office.Core.MsoPatternType.msoPatternWeave
            Case System.Drawing.Drawing2D.HatchStyle.WideDownwardDiagonal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternWideDownwardDiagonal
            Case System.Drawing.Drawing2D.HatchStyle.WideUpwardDiagonal
                Return Microsoft.Office.Core.MsoPatternType.msoPatternWideUpwardDiagonal
            Case System.Drawing.Drawing2D.HatchStyle.ZigZag
                Return Microsoft.Office.Core.MsoPatternType.msoPatternZigZag
            Case Else
                Return Microsoft.Office.Core.MsoPatternType.msoPatternSolidDiamond
        End Select
    End Function

#Region "注册表读写"
    ''' <summary>
    ''' Reads a string from HKEY_CURRENT_USER\Software\ExcelPlan. Both keys are opened writable, and
    ''' either one is created when missing, so even a read can change the registry. A missing value
    ''' comes back as Nothing, which the callers test for.
    ''' </summary>
    Public Function GetRegistValue(ByVal refname As String) As String
        Dim rootkey As RegistryKey = My.Computer.Registry.CurrentUser
        Dim subkey As RegistryKey = rootkey.OpenSubKey("Software", True)
        If subkey Is Nothing Then subkey = rootkey.CreateSubKey("Software")
        rootkey = subkey
        subkey = subkey.OpenSubKey("ExcelPlan", True)
        If subkey Is Nothing Then subkey = rootkey.CreateSubKey("ExcelPlan")
        Return CStr(subkey.GetValue(refname))
    End Function
    ''' <summary>
    ''' Writes a string value under the same key path as GetRegistValue, creating the keys on the
    ''' way when they are absent.
    ''' </summary>
    Public Sub SetRegistValue(ByVal refname As String, ByVal refvalue As String)
        Dim rootkey As RegistryKey = My.Computer.Registry.CurrentUser
        Dim subkey As RegistryKey = rootkey.OpenSubKey("Software", True)
        If subkey Is Nothing Then subkey = rootkey.CreateSubKey("Software")
        rootkey = subkey
        subkey = subkey.OpenSubKey("ExcelPlan", True)
        If subkey Is Nothing Then subkey = rootkey.CreateSubKey("ExcelPlan")
        subkey.SetValue(refname, refvalue)
    End Sub
#End Region

#Region "时间轴绘制"

    ''' <summary>
    ''' Line appearance settings. Without changes, a new instance describes a solid black line two
    ''' units wide.
    ''' </summary>
    Public Class LineStyle
        Public linename As String
        Public linecolor As Drawing.Color = System.Drawing.Color.Black
        Public linewidth As Integer = 2
        Public linestyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid

    End Class

    ''' <summary>
    ''' Fill kinds used by GetGanttBarPicture. GradientHorizontal is applied with Office's
    ''' msoGradientVertical style and GradientVertical with msoGradientHorizontal; HatchBrush uses
    ''' the pattern from ToofficePanttern.
    ''' </summary>
    Public Enum BrushKind As Integer
        Solid = 0
        GradientHorizontal = 1
        GradientVertical = 2
        GradientDiagonal = 3
        HatchBrush = 4
    End Enum

    ''' <summary>
    ''' Type of the module-wide CopyData field. It is a structure, so assigning it copies every
    ''' field, though the hidecol array is still shared by reference.
    ''' </summary>
    Public Structure ItemData
        ''' <summary>
        ''' 主要用于是否是复制同一事物还是两不同事物之间的复制，false为同一事物，ture表示不同事物之间
        ''' </summary>
        ''' <remarks></remarks>
        Public Iscopy As Boolean
        Public CopyRow As Integer

        '''<summary>
        '''复制数据中的隐藏字段
        '''</summary>
        '''<remarks></remarks>
        Public hidecol() As String

        Public codecol As String '编号列
        Public itemcol As String '名称列
        Public starttimecol As DateTime '开始时间列
        Public endtimecol As DateTime '结束时间列
        Public PeriodCol As Single '持续时间数
        Public finishpecentcol As Single '完成百分比
    End Structure
#End Region
    ''' <summary>
    ''' Prefix and suffix texts for each ruler unit, plus the numeric display style codes. Being a
    ''' structure, it is copied whole on assignment.
    ''' </summary>
    Public Structure PreSufText
        Public PreYear As String
        Public SufYear As String
        Public PreQuarter As String
        Public SufQuarter As String
        Public PreMonth As String
        Public SufMonth As String
        Public PreWeek As String
        Public SufWeek As String
        Public PreDay As String
        Public SufDay As String
        Public PreHour As String
        Public SufHour As String
        Public Preminutes As String
        Public Sufminutes As String
        Public MonthShowStyle As Integer  '0,'1','2'分别表示数字，英文、中文名称
        Public WeakhowStyle As Integer  '0,'1','2'分别表示为第几周，日期区段、使用数字
        Public DayShowStyle As Integer  '0,'1','2','3'分别表示为1-31数字、英文短名称、中文汉字、日期加中文星期

    End Structure

    Public Enum TimeItemLinkDrawStyle As Integer
        ZStyle = 0
        Straight = 1
        Nurb = 2
    End Enum

    Public Enum TimeItemLinkStyle As Integer
        StartToStart = 0
        StartToStop = 1
        StopToStart = 2
        StopToStop = 3
    End Enum

    ''' <summary>
    ''' Bar shapes drawn by GetGanttBarPicture, which has one drawing case for each of these eight
    ''' values.
    ''' </summary>
    Public Enum TimeItemStyle As Integer
        Square = 0
        Span = 1
        SpanWithTimeInPoint = 2
        TriangleSquare = 3
        LineWEnd = 4
        Romb = 5
        Image = 6
        User = 7
    End Enum

    ''' <summary>
    ''' Grid resolutions, numbered from the finest (0) to the coarsest (16). The Select Case blocks
    ''' in this module branch on these values, and not every block covers every value.
    ''' </summary>
    Public Enum TimeResolution As Integer
        secondsBy10 = 0
        seconds = 1
        seconds10 = 2
        minutes = 3
        minutes10 = 4
        hours = 5
        hours3 = 6
        hours6 = 7
        days = 8
        weeks = 9
        months = 10
        quarters = 11
        years = 12
        years10 = 13
        years20 = 14
        years100 = 15
        years1000 = 16
    End Enum



#Region "获取颜色、字体相对应的Excel颜色字体"
    ''' <summary>
    ''' 将BGR颜色定义转化为RGB颜色定义
    ''' </summary>
    ''' <param name="myColor">用BGR颜色定义的颜色值</param>
    ''' <returns>用RGB颜色定义的颜色值</returns>
    ''' <remarks></remarks>
    Public Function ExcelColor2Color(ByVal myColor As Long) As System.Drawing.Color
        ' Excel stores a colour as an integer in BGR order, with red in the low byte. 255 gives
        ' red (255, 0, 0), and 16711680, hex FF0000, gives blue.
        Dim r, g, b As Integer
        r = (myColor Mod 256)
        g = (myColor \ 256) Mod 256
        b = (myColor \ 256 \ 256)
        Return Color.FromArgb(r, g, b)
    End Function
    ''' <summary>
    ''' The inverse of ExcelColor2Color: it packs the channels as B * 65536 + G * 256 + R, so pure
    ''' red becomes 255. Alpha is dropped, and the result is returned as a Double.
    ''' </summary>
    Public Function ColorToDouble(ByVal color As Color) As Double
        Dim lrgb As UInt32
        lrgb = color.B
        lrgb <<= 8
        lrgb += color.G
        lrgb <<= 8
        lrgb += color.R

        Return lrgb
    End Function
    ''' <summary>
    ''' 将BGR颜色定义转化为16进制颜色字符串
    ''' </summary>
    ''' <param name="myColor">BGR颜色定义方式定义的颜色值</param>
    ''' <returns>16进制颜色字符串</returns>
    ''' <remarks></remarks>
    Public Function ExcelColor2HEX(ByVal myColor As Long) As String
        ' Plain lower-case hexadecimal of the BGR integer, with no padding and no # sign. 255
        ' gives ff, and 16711680 gives ff0000, which is blue in this channel order.
        Return Convert.ToString(myColor, 16)
    End Function
    ''' <summary>
    ''' 由颜色值，在颜色数组中查找相同的颜色，找到，则返回对应颜色的颜色代码。未找到，则找相近的颜色。
    ''' </summary>
    ''' <param name="rgbColour">该颜色值匹配颜色数组时，是自动将透明color转化为color值，因此必须保证该值不是透明色，即a值为255</param>
    ''' <returns>返回对应的颜色码，用于作为单元格颜色填充值</returns>
    ''' <remarks></remarks>
    Public Function GetSimilarXLSColor(ByVal rgbColour As Color) As Short
        'returns a close match for colour using
        'the ColorIndex palette (XLS file format)
        Dim lDeltaMin As Integer = 255 * 255
        Dim lIdx As Integer
        Dim iReturnVal As Short

        'this is reinitialising the ColorIndex
        'palette (the 56 colours in the palette)

        RotChete = {{0, 255, 255, 0, 0, 255, 255, 0, 128, 0, 0, 128, 128, 0, 192, 128, 153, 153, 255, 204, 102, 255, 0, _
                    204, 0, 255, 255, 0, 128, 128, 0, 0, 0, 204, 204, 255, 153, 255, 204, 255, 51, 51, 153, 255, 255, 255, _
                    102, 150, 0, 51, 0, 51, 153, 153, 51, 51}, {0, 255, 0, 255, 0, 255, 0, 255, 0, 128, 0, 128, 0, 128, 192, _
                    128, 153, 51, 255, 255, 0, 128, 102, 204, 0, 0, 255, 255, 0, 0, 128, 0, 204, 255, 255, 255, 204, 153, _
                    153, 204, 102, 204, 204, 204, 153, 102, 102, 150, 51, 153, 51, 51, 51, 51, 51, 51}, {0, 255, 0, 0, 255, 0, _
                    255, 255, 0, 0, 128, 0, 128, 128, 192, 128, 255, 102, 204, 255, 102, 128, 204, 255, 128, 255, 0, 255, 128, _
                    0, 128, 255, 255, 255, 204, 153, 255, 204, 255, 153, 255, 204, 0, 0, 0, 0, 153, 150, 102, 102, 0, 0, 0, 102, _
                    153, 51}}
        '
        'we loop through all 56 colours in the ColorIndex palette and keep
        'the one with the smallest weighted square-of-differences
        '
        For lIdx = 0 To 55
            ' The distance weights red by 0.3, green by 0.59 and blue by 0.11, so a green
            ' difference counts most. The test is strictly greater-than, so on a tie the earlier
            ' palette entry wins. The stored minimum is converted to Integer, which rounds it.
            If lDeltaMin > (RotChete(0, lIdx) - rgbColour.R) ^ 2 * 0.3 + (RotChete(1, lIdx) - rgbColour.G) ^ 2 * 0.59 + (RotChete(2, lIdx) - rgbColour.B) ^ 2 * 0.11 Then
                lDeltaMin = (RotChete(0, lIdx) - rgbColour.R) ^ 2 * 0.3 + (RotChete(1, lIdx) - rgbColour.G) ^ 2 * 0.59 + (RotChete(2, lIdx) - rgbColour.B) ^ 2 * 0.11
                iReturnVal = lIdx
            End If
        Next
        ' Palette columns are counted from 0 while Excel's ColorIndex starts at 1, hence the plus
        ' one. A colour identical to a palette entry has distance 0 and returns that entry's
        ' index.
        Return iReturnVal + 1
    End Function
    ''' <summary>
    ''' 将Excel字体转化为Dot。Net字体
    ''' </summary>
    ''' <param name="_font">Excel字体</param>
    ''' <returns>dot.net字体</returns>
    ''' <remarks></remarks>
    Public Function ExcelFont2Font(ByVal _font As Excel.Font) As Drawing.Font

        ' Only one style is carried over. The FontStyle text is compared with the Chinese and
        ' English names for regular, bold and italic, and underline is checked only when none of
        ' those match. Combined texts such as Bold Italic fall through to the underline test and
        ' otherwise to Regular.
        Dim myfontstyle As System.Drawing.FontStyle
        Dim i As Object = _font.FontStyle
        If (i = "常规") OrElse (i = "Regular") Then
            myfontstyle = System.Drawing.FontStyle.Regular
        ElseIf (i = "加粗") OrElse (i = "Bold") Then
            myfontstyle = System.Drawing.FontStyle.Bold
        ElseIf (i = "斜体") OrElse (i = "Italic") Then
            myfontstyle = System.Drawing.FontStyle.Italic
        ElseIf (_font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleSingle) OrElse (_font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleDouble) OrElse (_font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleDoubleAccounting) OrElse (_font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleSingleAccounting) Then
            myfontstyle = System.Drawing.FontStyle.Underline
        Else
            myfontstyle = System.Drawing.FontStyle.Regular
        End If
        If _font IsNot Nothing Then
            Return New System.Drawing.Font(_font.Name.ToString(), CType(_font.Size, Single), myfontstyle)
        Else
            Return New System.Drawing.Font("宋体", 8)
        End If

    End Function
    ''' <summary>
    ''' 将netFont转化为Excel字体
    ''' </summary>
    ''' <param name="excelfont">目的Excel字体</param>
    ''' <param name="netfont">源dot.net字体</param>
    ''' <remarks></remarks>
    Public Sub Font2ExcelFont(ByRef excelfont As Excel.Font, ByVal netfont As Drawing.Font)
        ' Copies the name, size, italic, bold and underline flags from the .NET font onto the
        ' Excel font object that was passed in.
        excelfont.Name = netfont.Name
        excelfont.Size = netfont.Size
        excelfont.Italic = netfont.Italic
        excelfont.Bold = netfont.Bold
        excelfont.Underline = netfont.Underline
    End Sub
#End Region

#Region "软件注册"

    ''' <summary>
    ''' Queries WMI for network adapters whose PNPDeviceID starts with PCI. It returns the MAC
    ''' address of the last adapter whose status text equals the fixed text tested below, or Nothing
    ''' when none does.
    ''' </summary>
    Public Function GetLocalMac() As String '获取网卡物理地址
        Dim macAddress As String = Nothing
        Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher("Select MacAddress,Name,status From Win32_NetworkAdapter Where PNPDeviceID Like 'PCI%'")
        Dim moc As ManagementObjectCollection = searcher.Get()
        Dim mo As ManagementObject
        For Each mo In moc
            If mo("status").ToString = "遗失的连接" Then
                macAddress = mo("MacAddress").ToString

            End If
        Next
        Return macAddress
    End Function
    ''' <summary>
    ''' Takes the physical address of the first interface the system lists. PhysicalAddress.ToString
    ''' gives hex digits without separators.
    ''' </summary>
    Public Function GetNoNetLocalMac() As String
        Dim macAddress As String = Nothing

        Dim nics() As NetworkInterface
        nics = NetworkInterface.GetAllNetworkInterfaces()
        macAddress = nics.First().GetPhysicalAddress.ToString
        Return macAddress
    End Function
    ''' <summary>
    ''' Returns the ProcessorId of the last processor instance WMI lists, or a fixed fallback text
    ''' when the query throws.
    ''' </summary>
    Public Function GetCpuID() As String
        Try
            Dim str As String = ""
            Dim search As ManagementClass = New ManagementClass("Win32_Processor")

            Dim info As ManagementObject
            Dim moc1 As ManagementObjectCollection = search.GetInstances()
            For Each info In moc1
                str = info.Properties("ProcessorId").Value.ToString()
            Next
            moc1 = Nothing

            search = Nothing

            Return (str)
        Catch
            Return "无处理器"
        End Try
    End Function
    ''' <summary>
    ''' 根据注册表中保存的注册码和本机序列号判断软件的授权级别
    ''' </summary>
    ''' <returns>授权级别，0表示未注册</returns>
    ''' <remarks></remarks>
    Public Function getlicright() As Integer
        ' Tries licence levels 3, 2 and 1 in that order, so the highest matching level wins. For
        ' each level, the level's prefix, the machine serial and the level's suffix are joined and
        ' passed with the stored registry key to KeyMatches; the first match returns that level,
        ' and no match returns 0. As a side effect it stores the serial in regcode, which
        ' CheckLicense needs.
        Dim regstr As String
        Dim i As Integer

        regstr = GetRegistValue("excelplanlicense")
        ' A missing registry value is treated as an empty string before matching.
        If regstr Is Nothing Then regstr = ""
        regcode = GetSerialNo()
        For i = 3 To 1 Step -1
            If EvalLicenseProvider.KeyMatches(EvalLicenseProvider.KeyHasher.KeyPrefixes(i) & regcode & EvalLicenseProvider.KeyHasher.KeySuffixes(i), regstr) = True Then

                If i = 3 Then
                    Return 3
                ElseIf i = 2 Then
                    Return 2
                ElseIf i = 1 Then
                    Return 1
                End If

            End If

        Next
        Return 0
    End Function
    ''' <summary>
    ''' Builds a serial by interleaving the CPU id and the MAC with its colons removed. Odd
    ''' positions take the CPU id's character at that position and even positions take the MAC's.
    ''' With MAC AABBCC and CPU id 123456, the result is 1A3B5C. The length is that of the shorter
    ''' string, so an empty source gives an empty serial.
    ''' </summary>
    Public Function GetSerialNo() As String
        Dim si As Integer
        Dim mymac, mycpuid As String

        GetSerialNo = ""
        mymac = GetLocalMac()
        ' When no adapter passes the WMI filter, the address of the first interface the system
        ' lists is used instead.
        If mymac Is Nothing Then
            mymac = GetNoNetLocalMac()
        End If
        mycpuid = GetCpuID()
        If mymac Is Nothing Then mymac = ""
        If mycpuid Is Nothing Then mycpuid = ""
        mymac = mymac.Replace(":", "")
        Try
            For si = 1 To Math.Min(mymac.Length, mycpuid.Length)
                If si Mod 2 = 0 Then
                    GetSerialNo = GetSerialNo & Mid(mymac, si, 1)
                Else
                    GetSerialNo = GetSerialNo & Mid(mycpuid, si, 1)
                End If
            Next
        Catch ex As Exception

        End Try

    End Function
#End Region

    ''' <summary>
    ''' Reinterprets text: each character is taken as one ISO-8859-1 byte, and the bytes are then
    ''' decoded as GB2312. ISO-8859-1 maps every byte value 0 to 255 to exactly one character, so no
    ''' bytes are lost. GBToIso does the reverse.
    ''' </summary>
    Public Function IsoToGB(ByVal Isostring As String) As String
        Dim strIso As System.Text.Encoding = Encoding.GetEncoding("ISO-8859-1")
        Dim b() As Byte = strIso.GetBytes(Isostring)

        Return Encoding.GetEncoding("gb2312").GetString(b)
    End Function
    Public Function GBToIso(ByVal gbstring As String) As String
        Dim gb2312 As System.Text.Encoding = Encoding.GetEncoding("gb2312")
        Dim b() As Byte = gb2312.GetBytes(gbstring)


        Return Encoding.GetEncoding("ISO-8859-1").GetString(b)
    End Function

#Region "时间轴绘制"

    ''' <summary>
    ''' 根据绘制控件的类型，获取时间轴代表数值转化为时间轴格子数
    ''' </summary>
    ''' <param name="owner">绘制控件</param>
    ''' <param name="Starttime">起始时间段</param>
    ''' <param name="Endtime">截至时间段</param>
    ''' <param name="PTime">传入的时间值</param>
    ''' <param name="Timeunit">单位时间单位</param>
    ''' <returns>返回的时间点对应于时间轴的格子数</returns>
    ''' <remarks></remarks>
    Public Function GetGridNumAccordTime(ByVal owner As ExcelPlanDraw, ByVal Starttime As Date, ByVal Endtime As Date, ByVal PTime As DateTime, ByVal Timeunit As ExcelPlanModule.TimeResolution) As Single
        ' Returns how many grid cells lie between Starttime and PTime at the given unit, with
        ' fractions for partly covered cells. PTime is first clamped into the range Starttime to
        ' Endtime. From days down, only days in owner.DateScaler.VisibleDays are counted, and from
        ' hours down only hours in VisibleHours, so hidden time takes no width on the axis.
        ' Second-level units have no case and give 0.
        Dim d As Integer
        Dim f As TimeSpan
        Dim numvalue As Single

        If PTime > Endtime Then PTime = Endtime

        If PTime < Starttime Then PTime = Starttime

        GetGridNumAccordTime = 0
        Select Case Timeunit

            Case Is = TimeResolution.years1000
                ' years1000 and years100 use only the difference in calendar years, divided by the
                ' unit size.
                numvalue = (PTime.Year - Starttime.Year) / 1000
                If numvalue < 0 Then numvalue = 0
                Return numvalue
            Case Is = TimeResolution.years100
                numvalue = (PTime.Year - Starttime.Year) / 100
                If numvalue < 0 Then numvalue = 0
                Return numvalue
            Case Is = TimeResolution.years10
                ' Decades also add months as twelfths of a tenth of the unit, so 2020-03 to
                ' 2025-09 gives 0.5 + 6 / 120 = 0.55.
                numvalue = ((PTime.Year - Starttime.Year) / 10 + (PTime.Month - Starttime.Month) / 120)
                If numvalue < 0 Then numvalue = 0
                Return numvalue
            Case Is = TimeResolution.years
                ' From 2020-03 to 2021-09 gives 1 + 6 / 12 = 1.5 years. Days are ignored.
                numvalue = ((PTime.Year - Starttime.Year) + (PTime.Month - Starttime.Month) / 12)
                If numvalue < 0 Then numvalue = 0
                Return numvalue
            Case Is = TimeResolution.quarters
                ' Quarters count four per year plus the month difference divided by 3, so a
                ' two-month gap is two thirds of a quarter.
                numvalue = ((PTime.Year - Starttime.Year) * 4 + (PTime.Month - Starttime.Month) / 3)
                If numvalue < 0 Then numvalue = 0
                Return numvalue
            Case Is = TimeResolution.months
                ' The day difference counts as thirtieths of a month, whatever the month's real
                ' length.
                numvalue = ((PTime.Year - Starttime.Year) * 12 + (PTime.Month - Starttime.Month) + (PTime.Day - Starttime.Day) / 30)
                If numvalue < 0 Then numvalue = 0
                Return numvalue
            Case Is = TimeResolution.weeks
                f = PTime.Subtract(Starttime)
                ' Weeks use the exact time span divided by 7, with hidden days included.
                numvalue = f.TotalDays / 7
                If numvalue < 0 Then numvalue = 0
                Return numvalue
            Case Is = TimeResolution.days
                Dim e As Integer
                f = PTime.Subtract(Starttime)
                ' Int(TotalDays) whole days are walked from Starttime, and each one that falls on
                ' a visible weekday adds a cell. PTime's own day then adds its hours as
                ' twenty-fourths. For example, Monday 00:00 to the next Monday 12:00 with weekends
                ' hidden counts five weekdays plus 0.5, giving 5.5.
                e = Int(f.TotalDays) - 1

                For d = 0 To e
                    If owner.DateScaler.VisibleDays.Contains(Starttime.AddDays(d).DayOfWeek) Then

                        numvalue = numvalue + 1
                    End If
                Next
                If owner.DateScaler.VisibleDays.Contains(PTime.DayOfWeek) Then numvalue = numvalue + (PTime.Hour) / 24
                If numvalue < 0 Then numvalue = 0
                Return numvalue
            Case Is = TimeResolution.hours6
                Dim e As Integer
                ' Six-hour blocks, four per day. The start day adds the blocks left after its
                ' start hour, each visible day strictly between the two dates adds 4, and PTime's
                ' day adds Hour / 6. Monday 18:00 to Wednesday 12:00 with every day visible gives
                ' 1 + 4 + 2 = 7.
                If owner.DateScaler.VisibleDays.Contains(Starttime.DayOfWeek) Then
                    ' When both times fall on the same day, the block difference is returned at
                    ' once and the day loop is skipped.
                    If Starttime.Year = PTime.Year And Starttime.Month = PTime.Month And Starttime.Day = PTime.Day Then
                        numvalue = numvalue + (PTime.Hour - Starttime.Hour) / 6
                        Return numvalue
                    Else
                        numvalue = numvalue + (24 - Starttime.Hour) / 6
                    End If

                End If
                f = PTime.Date.Subtract(Starttime.Date)
                e = Int(f.TotalDays) - 1
                For d = 1 To e
                    If owner.DateScaler.VisibleDays.Contains(Starttime.AddDays(d).DayOfWeek) Then

                        numvalue = numvalue + 4
                    End If
                Next

                If owner.DateScaler.VisibleDays.Contains(PTime.DayOfWeek) Then numvalue = numvalue + (PTime.Hour) / 6
                If numvalue < 0 Then numvalue = 0
                Return numvalue
            Case Is = TimeResolution.hours3
                Dim e As Integer
                ' Same scheme as the six-hour case, with eight three-hour blocks per day.
                If owner.DateScaler.VisibleDays.Contains(Starttime.DayOfWeek) Then
                    If Starttime.Year = PTime.Year And Starttime.Month = PTime.Month And Starttime.Day = PTime.Day Then
                        numvalue = numvalue + (PTime.Hour - Starttime.Hour) / 3
                        Return numvalue
                    Else
                        numvalue = numvalue + (24 - Starttime.Hour) / 3
                    End If

                End If
                f = PTime.Date.Subtract(Starttime.Date)
                e = Int(f.TotalDays) - 1
                For d = 1 To e
                    If owner.DateScaler.VisibleDays.Contains(Starttime.AddDays(d).DayOfWeek) Then

                        numvalue = numvalue + 8
                    End If
                Next

                If owner.DateScaler.VisibleDays.Contains(PTime.DayOfWeek) Then numvalue = numvalue + (PTime.Hour) / 3
                If numvalue < 0 Then numvalue = 0
                Return numvalue
            Case Is = TimeResolution.hours

                Dim e As Integer

                ' Hours count only entries in VisibleHours. On the same day, each visible hour
                ' from Starttime's hour up to the hour before PTime's adds one, the start minutes
                ' are taken off and PTime's minutes are added. With hours 8 to 17 visible, 9:30 to
                ' 11:15 gives 2 - 0.5 + 0.25 = 1.75.
                If owner.DateScaler.VisibleDays.Contains(Starttime.DayOfWeek) Then
                    If Starttime.Year = PTime.Year And Starttime.Month = PTime.Month And Starttime.Day = PTime.Day Then

                        For d = Starttime.Hour To PTime.Hour - 1
                            If owner.DateScaler.VisibleHours.Contains(d) Then
                                numvalue = numvalue + 1
                            End If
                        Next
                        If owner.DateScaler.VisibleHours.Contains(Starttime.Hour) Then
                            numvalue = numvalue - ((Starttime.Minute) / 60)
                        End If
                        If owner.DateScaler.VisibleHours.Contains(PTime.Hour) Then
                            numvalue = numvalue + ((PTime.Minute) / 60)
                        End If
                        Return numvalue
                    Else
                        ' On a different day, the start day contributes every visible hour from
                        ' its start hour through 23, without taking off the start minutes.
                        For d = Starttime.Hour To 23
                            If owner.DateScaler.VisibleHours.Contains(d) Then
                                numvalue = numvalue + 1
                            End If
                        Next
                    End If

                End If
                f = PTime.Date.Subtract(Starttime.Date)
                e = Int(f.TotalDays) - 1
                For d = 1 To e
                    If owner.DateScaler.VisibleDays.Contains(Starttime.AddDays(d).DayOfWeek) Then

                        ' Each visible day strictly between the two dates adds the number of
                        ' visible hours.
                        numvalue = numvalue + owner.DateScaler.VisibleHours.Count
                    End If
                Next
                If owner.DateScaler.VisibleDays.Contains(PTime.DayOfWeek) Then
                    ' PTime's day adds each visible hour before its own hour, plus the minutes of
                    ' its own hour as a fraction when that hour is visible.
                    For d = 0 To PTime.Hour - 1
                        If owner.DateScaler.VisibleHours.Contains(d) Then
                            numvalue = numvalue + 1
                        End If
                    Next
                    If owner.DateScaler.VisibleHours.Contains(PTime.Hour) Then
                        numvalue = numvalue + ((PTime.Minute) / 60)
                    End If
                End If
                If numvalue < 0 Then numvalue = 0
                Return numvalue
            Case Is = TimeResolution.minutes10
                Dim e As Integer

                ' Ten-minute steps, six per visible hour. The start hour adds (60 - minute) / 10
                ' and PTime's hour adds minute / 10. For example, 9:20 to 10:40 on the same day
                ' with both hours visible gives 4 + 4 = 8.
                If owner.DateScaler.VisibleDays.Contains(Starttime.DayOfWeek) Then
                    If Starttime.Year = PTime.Year And Starttime.Month = PTime.Month And Starttime.Day = PTime.Day Then
                        If Starttime.Year = PTime.Year And Starttime.Month = PTime.Month And Starttime.Day = PTime.Day And Starttime.Hour = PTime.Hour Then
                            If owner.DateScaler.VisibleHours.Contains(Starttime.Hour) Then
                                numvalue = numvalue + (PTime.Minute - Starttime.Minute) / 10
                            End If
                        Else
                            If owner.DateScaler.VisibleHours.Contains(Starttime.Hour) Then
                                numvalue = numvalue + (60 - Starttime.Minute) / 10
                            End If
                            For d = Starttime.Hour + 1 To PTime.Hour - 1
                                If owner.DateScaler.VisibleHours.Contains(d) Then
                                    numvalue = numvalue + 6
                                End If
                            Next

                            If owner.DateScaler.VisibleHours.Contains(PTime.Hour) Then
                                numvalue = numvalue + ((PTime.Minute) / 10)
                            End If
                        End If

                        Return numvalue
                    Else
                        If owner.DateScaler.VisibleHours.Contains(Starttime.Hour) Then
                            numvalue = numvalue + (60 - Starttime.Minute) / 10
                        End If

                        For d = Starttime.Hour + 1 To 23
                            If owner.DateScaler.VisibleHours.Contains(d) Then
                                numvalue = numvalue + 6
                            End If
                        Next
                    End If

                End If
                f = PTime.Date.Subtract(Starttime.Date)
                e = Int(f.TotalDays) - 1
                For d = 1 To e
                    If owner.DateScaler.VisibleDays.Contains(Starttime.AddDays(d).DayOfWeek) Then

                        numvalue = numvalue + owner.DateScaler.VisibleHours.Count * 6
                    End If
                Next
                If owner.DateScaler.VisibleDays.Contains(PTime.DayOfWeek) Then
                    For d = 0 To PTime.Hour - 1
                        If owner.DateScaler.VisibleHours.Contains(d) Then
                            numvalue = numvalue + 6
                        End If
                    Next
                    If owner.DateScaler.VisibleHours.Contains(PTime.Hour) Then
                        numvalue = numvalue + ((PTime.Minute) / 10)
                    End If
                End If
                If numvalue < 0 Then numvalue = 0
                Return numvalue
            Case Is = TimeResolution.minutes
                Dim e As Integer

                ' Same layout as the ten-minute case, counted in whole minutes: 60 per visible
                ' hour and VisibleHours.Count * 60 per visible day.
                If owner.DateScaler.VisibleDays.Contains(Starttime.DayOfWeek) Then
                    If Starttime.Year = PTime.Year And Starttime.Month = PTime.Month And Starttime.Day = PTime.Day Then
                        If Starttime.Year = PTime.Year And Starttime.Month = PTime.Month And Starttime.Day = PTime.Day And Starttime.Hour = PTime.Hour Then
                            If owner.DateScaler.VisibleHours.Contains(Starttime.Hour) Then
                                numvalue = numvalue + (PTime.Minute - Starttime.Minute)
                            End If
                        Else
                            If owner.DateScaler.VisibleHours.Contains(Starttime.Hour) Then
                                numvalue = numvalue + (60 - Starttime.Minute)
                            End If

                            For d = Starttime.Hour + 1 To PTime.Hour - 1
                                If owner.DateScaler.VisibleHours.Contains(d) Then
                                    numvalue = numvalue + 60
                                End If
                            Next

                            If owner.DateScaler.VisibleHours.Contains(PTime.Hour) Then
                                numvalue = numvalue + ((PTime.Minute))
                            End If
                        End If

                        Return numvalue
                    Else
                        If owner.DateScaler.VisibleHours.Contains(Starttime.Hour) Then
                            numvalue = numvalue + (60 - Starttime.Minute)
                        End If

                        For d = Starttime.Hour + 1 To 23
                            If owner.DateScaler.VisibleHours.Contains(d) Then
                                numvalue = numvalue + 60
                            End If
                        Next
                    End If

                End If
                f = PTime.Date.Subtract(Starttime.Date)
                e = Int(f.TotalDays) - 1
                For d = 1 To e
                    If owner.DateScaler.VisibleDays.Contains(Starttime.AddDays(d).DayOfWeek) Then

                        numvalue = numvalue + owner.DateScaler.VisibleHours.Count * 60
                    End If
                Next
                If owner.DateScaler.VisibleDays.Contains(PTime.DayOfWeek) Then
                    For d = 0 To PTime.Hour - 1
                        If owner.DateScaler.VisibleHours.Contains(d) Then
                            numvalue = numvalue + 60
                        End If
                    Next
                    If owner.DateScaler.VisibleHours.Contains(PTime.Hour) Then
                        numvalue = numvalue + ((PTime.Minute))
                    End If
                End If
                If numvalue < 0 Then numvalue = 0
                Return numvalue
        End Select

    End Function

    ''' <summary>
    ''' 获取时间链接的各种链接处的图片
    ''' </summary>
    ''' <param name="barlayout">时间链接的格式定义</param>
    ''' <param name="x">绘制的左下角x坐标，相对于Excel工作表中的左上角像素位置</param>
    ''' <param name="y">绘制的左下角y坐标，相对于Excel工作表中的左上角像素位置</param>
    ''' <param name="width">绘制的宽度</param>
    ''' <param name="height">绘制的长度</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGanttBarPicture(ByVal barlayout As TimeItemLayout, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) As Drawing.Image
        Dim tshp As Excel.Shape
        Dim tshps As Excel.Shapes
        Dim tfree As Excel.FreeformBuilder
        Dim leng As Integer
        Dim halfHeight As Integer
        Dim ppoint() As Drawing.Point
        Dim Width1 As Integer

        ' Every style draws on the active sheet's Shapes collection. Apart from Image and User,
        ' which use a picture file or a copied shape, each case builds a temporary shape, copies
        ' it as a screen bitmap, deletes it, and returns the image the clipboard now holds. The
        ' clipboard's earlier content is therefore replaced, and the copy must come before the
        ' delete. An Image style with no UseImage returns Nothing.
        tshps = AddInAccessor.ThisAddIn.Application.ActiveSheet.Shapes

        Select Case barlayout._timeItemStyle
            Case Is = TimeItemStyle.Square

                ' Square is a rounded rectangle at the given position and size.
                tshp = tshps.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRoundedRectangle, x, y, width, height)
                ' The RGB function packs the colour in Excel's BGR order, with red in the low
                ' byte.
                tshp.Fill.ForeColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)

                ' Solid needs nothing beyond ForeColor. The gradient cases blend ForeColor into
                ' _gradientColor. The hatch case applies the mapped Office pattern, with _color as
                ' the back colour. Every style below repeats this block on its own shape.
                Select Case barlayout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)

                    Case BrushKind.GradientVertical
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        tshp.Fill.Patterned(ToofficePanttern(barlayout._hatchStyle))
                        tshp.Fill.BackColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                End Select

                tshp.Line.Weight = 1.0
                tshp.Line.ForeColor.RGB = RGB(barlayout._frameColor.R, barlayout._frameColor.G, barlayout._frameColor.B)
                If barlayout._shadow = True Then
                    tshp.Shadow.Visible = True
                    tshp.Shadow.ForeColor.RGB = RGB(barlayout._shadowColor.R, barlayout._shadowColor.G, barlayout._shadowColor.B)

                End If

                ' xlScreen with xlBitmap copies the shape as it appears on screen, and the shape
                ' is removed only after the copy.
                tshp.CopyPicture(Excel.XlPictureAppearance.xlScreen, Excel.XlCopyPictureFormat.xlBitmap)
                tshp.Delete()

                Return My.Computer.Clipboard.GetImage()

            Case Is = TimeItemStyle.Span

                ' Span is a bar whose lower edge has a pointed foot at each end. Width1, half the
                ' width of one foot, is two thirds of half the height but at most a quarter of the
                ' width, so each foot is at most half the bar. Height 12 and width 100 give
                ' halfHeight 6 and Width1 4.
                halfHeight = height / 2
                Width1 = Math.Min(2 * halfHeight / 3, width / 4)   ' '计算箭头的宽度


                ' Nine points trace the outline clockwise on screen, starting at the top-left
                ' corner and ending where they began, so the freeform closes.
                ReDim ppoint(8)
                ppoint(0) = New Point(x, y)
                ppoint(1) = New Point(x + width, y)
                ppoint(2) = New Point(x + width, y + height - halfHeight)
                ppoint(3) = New Point(x + width - Width1, y + height)
                ppoint(4) = New Point(x + width - 2 * Width1, y + height - halfHeight)
                ppoint(5) = New Point(x + 2 * Width1, y + height - halfHeight)
                ppoint(6) = New Point(x + Width1, y + height)
                ppoint(7) = New Point(x, y + height - halfHeight)
                ppoint(8) = New Point(x, y)

                ' BuildFreeform starts at point 0, and AddNodes adds a straight corner segment to
                ' each later point before ConvertToShape turns the path into a real shape.
                tfree = tshps.BuildFreeform(Microsoft.Office.Core.MsoEditingType.msoEditingCorner, ppoint(0).X, ppoint(0).Y)

                For leng = 1 To ppoint.Count - 1

                    tfree.AddNodes(Microsoft.Office.Core.MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingCorner, ppoint(leng).X, ppoint(leng).Y)

                Next
                tshp = tfree.ConvertToShape()
                tshp.Fill.ForeColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                tshp.Line.Weight = 1.0
                tshp.Line.ForeColor.RGB = RGB(barlayout._frameColor.R, barlayout._frameColor.G, barlayout._frameColor.B)

                Select Case barlayout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)

                    Case BrushKind.GradientVertical
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        tshp.Fill.Patterned(ToofficePanttern(barlayout._hatchStyle))
                        tshp.Fill.BackColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                End Select
                If barlayout._shadow = True Then
                    tshp.Shadow.Visible = True
                    tshp.Shadow.ForeColor.RGB = RGB(barlayout._shadowColor.R, barlayout._shadowColor.G, barlayout._shadowColor.B)

                End If
                ' xlMoveAndSize ties the shape to the cells under it; the shape is deleted
                ' straight after the copy.
                tshp.Placement = Excel.XlPlacement.xlMoveAndSize
                tshp.CopyPicture(Excel.XlPictureAppearance.xlScreen, Excel.XlCopyPictureFormat.xlBitmap)
                tshp.Delete()
                Return My.Computer.Clipboard.GetImage()
            Case Is = TimeItemStyle.SpanWithTimeInPoint
                halfHeight = height / 2
                Width1 = Math.Min(2 * halfHeight / 3, width / 4)   ' '计算箭头的宽度
                ' The outline is widened by Width1 on each side so that the foot tips land exactly
                ' on the original x and x + width. For example, the left tip is at (x - Width1) +
                ' Width1 = x.
                x = x - Width1
                width = width + Width1 * 2
                ReDim ppoint(8)
                ppoint(0) = New Point(x, y)

                ppoint(1) = New Point(x + width, y)
                ppoint(2) = New Point(x + width, y + height - halfHeight)

                ppoint(3) = New Point(x + width - Width1, y + height)
                ppoint(4) = New Point(x + width - 2 * Width1, y + height - halfHeight)

                ppoint(5) = New Point(x + 2 * Width1, y + height - halfHeight)

                ppoint(6) = New Point(x + Width1, y + height)
                ppoint(7) = New Point(x, y + height - halfHeight)
                ppoint(8) = New Point(x, y)

                tfree = tshps.BuildFreeform(Microsoft.Office.Core.MsoEditingType.msoEditingCorner, ppoint(0).X, ppoint(0).Y)

                For leng = 1 To ppoint.Count - 1
                    tfree.AddNodes(Microsoft.Office.Core.MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingCorner, ppoint(leng).X, ppoint(leng).Y)

                Next
                tshp = tfree.ConvertToShape()
                tshp.Fill.ForeColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                tshp.Line.Weight = 1.0
                tshp.Line.ForeColor.RGB = RGB(barlayout._frameColor.R, barlayout._frameColor.G, barlayout._frameColor.B)

                Select Case barlayout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)

                    Case BrushKind.GradientVertical
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        tshp.Fill.Patterned(ToofficePanttern(barlayout._hatchStyle))
                        tshp.Fill.BackColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                End Select
                If barlayout._shadow = True Then
                    tshp.Shadow.Visible = True
                    tshp.Shadow.ForeColor.RGB = RGB(barlayout._shadowColor.R, barlayout._shadowColor.G, barlayout._shadowColor.B)

                End If
                tshp.Placement = Excel.XlPlacement.xlMoveAndSize

                tshp.CopyPicture(Excel.XlPictureAppearance.xlScreen, Excel.XlCopyPictureFormat.xlBitmap)
                tshp.Delete()
                Return My.Computer.Clipboard.GetImage()

            Case Is = TimeItemStyle.TriangleSquare
                Dim tbit As Bitmap

                Dim g As Graphics


                Dim lenoftriangle As Integer

                ' TriangleSquare is composed in a bitmap of width by height from three shapes.
                ' Each shape is copied through the clipboard and painted in turn, so later pieces
                ' cover earlier ones where they overlap.
                lenoftriangle = height
                tbit = New Bitmap(width, height)
                g = Graphics.FromImage(tbit)

                ' The middle strip is height / 1.75 tall and starts a quarter of the height down.
                ' Height 16 gives a strip 9 units tall that starts 4 units below the top.
                tshp = tshps.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRectangle, x, y + height / 2 - lenoftriangle / 4, width, lenoftriangle / 1.75)
                tshp.Fill.ForeColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                tshp.Line.Weight = 1.0
                tshp.Line.ForeColor.RGB = RGB(barlayout._frameColor.R, barlayout._frameColor.G, barlayout._frameColor.B)
                Select Case barlayout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)

                    Case BrushKind.GradientVertical
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        tshp.Fill.Patterned(ToofficePanttern(barlayout._hatchStyle))
                        tshp.Fill.BackColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                End Select

                If barlayout._shadow = True Then
                    tshp.Shadow.Visible = True
                    tshp.Shadow.ForeColor.RGB = RGB(barlayout._shadowColor.R, barlayout._shadowColor.G, barlayout._shadowColor.B)

                End If
                tshp.CopyPicture(Excel.XlPictureAppearance.xlScreen, Excel.XlCopyPictureFormat.xlBitmap)
                g.DrawImage(My.Computer.Clipboard.GetImage(), 0, CInt(height / 2 - lenoftriangle / 4), width, CInt(lenoftriangle / 1.75))

                tshp.Delete()


                ' The triangle is height by height and centred on x. It is painted at the bitmap's
                ' left edge.
                tshp = tshps.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeIsoscelesTriangle, x - height / 2, y, height, height)
                tshp.Fill.ForeColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                tshp.Line.Weight = 1.0
                tshp.Line.ForeColor.RGB = RGB(barlayout._frameColor.R, barlayout._frameColor.G, barlayout._frameColor.B)

                Select Case barlayout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)

                    Case BrushKind.GradientVertical
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        tshp.Fill.Patterned(ToofficePanttern(barlayout._hatchStyle))
                        tshp.Fill.BackColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                End Select
                If barlayout._shadow = True Then
                    tshp.Shadow.Visible = True
                    tshp.Shadow.ForeColor.RGB = RGB(barlayout._shadowColor.R, barlayout._shadowColor.G, barlayout._shadowColor.B)
                End If

                tshp.CopyPicture(Excel.XlPictureAppearance.xlScreen, Excel.XlCopyPictureFormat.xlBitmap)

                g.DrawImage(My.Computer.Clipboard.GetImage(), 0, 0, height, height)

                tshp.Delete()
                ' The end piece is placed at x + width - height / 2, turned 180 degrees, and
                ' painted at the right end of the bitmap.
                tshp = tshps.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRectangle, x + width - height / 2, y, height, height)
                tshp.Rotation = 180
                tshp.Fill.ForeColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                tshp.Line.Weight = 1.0
                tshp.Line.ForeColor.RGB = RGB(barlayout._frameColor.R, barlayout._frameColor.G, barlayout._frameColor.B)
                tshp.Placement = Excel.XlPlacement.xlMoveAndSize

                Select Case barlayout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)

                    Case BrushKind.GradientVertical
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        tshp.Fill.Patterned(ToofficePanttern(barlayout._hatchStyle))
                        tshp.Fill.BackColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                End Select
                If barlayout._shadow = True Then
                    tshp.Shadow.Visible = True
                    tshp.Shadow.ForeColor.RGB = RGB(barlayout._shadowColor.R, barlayout._shadowColor.G, barlayout._shadowColor.B)

                End If
                tshp.CopyPicture(Excel.XlPictureAppearance.xlScreen, Excel.XlCopyPictureFormat.xlBitmap)
                g.DrawImage(My.Computer.Clipboard.GetImage(), CInt(width - height / 2), 0, height, height)
                tshp.Delete()
                ' The Graphics object is disposed before the finished bitmap is handed to the
                ' caller.
                g.Dispose()
                Return tbit

            Case Is = TimeItemStyle.LineWEnd
                Dim len0fgradus As Integer

                ' LineWEnd is an I-beam outline: end posts 5 units wide and the full height,
                ' joined by a bar across the middle third. Height 12 gives len0fgradus 4, so the
                ' bar runs from 4 to 8 below the top. The width must be more than 10 for the two
                ' posts to stay apart.
                len0fgradus = height / 3

                ReDim ppoint(12)
                ppoint(0) = New Point(x, y)
                ppoint(1) = New Point(x + 5, y)
                ppoint(2) = New Point(x + 5, y + len0fgradus)
                ppoint(3) = New Point(x + width - 5, y + len0fgradus)
                ppoint(4) = New Point(x + width - 5, y)
                ppoint(5) = New Point(x + width, y)
                ppoint(6) = New Point(x + width, y + height)
                ppoint(7) = New Point(x + width - 5, y + height)
                ppoint(8) = New Point(x + width - 5, y + height - len0fgradus)
                ppoint(9) = New Point(x + 5, y + height - len0fgradus)
                ppoint(10) = New Point(x + 5, y + height)
                ppoint(11) = New Point(x, y + height)
                ppoint(12) = New Point(x, y)
                tfree = tshps.BuildFreeform(Microsoft.Office.Core.MsoEditingType.msoEditingCorner, ppoint(0).X, ppoint(0).Y)

                For leng = 1 To ppoint.Count - 1
                    tfree.AddNodes(Microsoft.Office.Core.MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingCorner, ppoint(leng).X, ppoint(leng).Y)

                Next
                tshp = tfree.ConvertToShape()
                tshp.Fill.ForeColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)

                tshp.Line.Weight = 1.0
                tshp.Line.ForeColor.RGB = RGB(barlayout._frameColor.R, barlayout._frameColor.G, barlayout._frameColor.B)
                tshp.Placement = Excel.XlPlacement.xlMoveAndSize

                Select Case barlayout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)

                    Case BrushKind.GradientVertical
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        tshp.Fill.Patterned(ToofficePanttern(barlayout._hatchStyle))
                        tshp.Fill.BackColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                End Select
                If barlayout._shadow = True Then
                    tshp.Shadow.Visible = True
                    tshp.Shadow.ForeColor.RGB = RGB(barlayout._shadowColor.R, barlayout._shadowColor.G, barlayout._shadowColor.B)

                End If
                tshp.CopyPicture(Excel.XlPictureAppearance.xlScreen, Excel.XlCopyPictureFormat.xlBitmap)
                tshp.Delete()
                Return My.Computer.Clipboard.GetImage()

            Case Is = TimeItemStyle.Romb
                Dim leng2Width As Integer
                Dim lengthoftop As Integer

                ' Romb is a diamond whose corners sit at the midpoints of the four sides of the
                ' given box.
                leng2Width = height / 2
                lengthoftop = width / 2

                ReDim ppoint(4)

                ppoint(0) = New Point(x + lengthoftop, y)
                ppoint(1) = New Point(x + width, y + leng2Width)
                ppoint(2) = New Point(x + lengthoftop, y + height)
                ppoint(3) = New Point(x, y + leng2Width)
                ppoint(4) = New Point(x + lengthoftop, y)

                tfree = tshps.BuildFreeform(Microsoft.Office.Core.MsoEditingType.msoEditingCorner, ppoint(0).X, ppoint(0).Y)

                For leng = 1 To ppoint.Count - 1
                    tfree.AddNodes(Microsoft.Office.Core.MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingCorner, ppoint(leng).X, ppoint(leng).Y)

                Next
                tshp = tfree.ConvertToShape()
                tshp.Fill.ForeColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                tshp.Line.Weight = 1.0
                tshp.Line.ForeColor.RGB = RGB(barlayout._frameColor.R, barlayout._frameColor.G, barlayout._frameColor.B)
                tshp.Placement = Excel.XlPlacement.xlMoveAndSize


                Select Case barlayout._brushKind
                    Case BrushKind.Solid
                    Case BrushKind.GradientHorizontal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)

                    Case BrushKind.GradientVertical
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientHorizontal, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.GradientDiagonal
                        tshp.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
                        tshp.Fill.BackColor.RGB = RGB(barlayout._gradientColor.R, barlayout._gradientColor.G, barlayout._gradientColor.B)
                    Case BrushKind.HatchBrush
                        tshp.Fill.Patterned(ToofficePanttern(barlayout._hatchStyle))
                        tshp.Fill.BackColor.RGB = RGB(barlayout._color.R, barlayout._color.G, barlayout._color.B)
                End Select
                If barlayout._shadow = True Then
                    tshp.Shadow.Visible = True
                    tshp.Shadow.ForeColor.RGB = RGB(barlayout._shadowColor.R, barlayout._shadowColor.G, barlayout._shadowColor.B)

                End If
                tshp.CopyPicture(Excel.XlPictureAppearance.xlScreen, Excel.XlCopyPictureFormat.xlBitmap)
                tshp.Delete()
                Return My.Computer.Clipboard.GetImage()
            Case Is = TimeItemStyle.Image
                If barlayout.UseImage IsNot Nothing Then
                    Dim barfilename As String
                    Dim tshape As Excel.Shape

                    ' The image reaches Excel through a fixed file name in the temp folder, which
                    ' is overwritten on every call.
                    barfilename = System.IO.Path.GetTempPath & "barimage.bmp"
                    ' UseLayout 0 saves the image as it is, and AddPicture later stretches it to
                    ' width by height.
                    If barlayout.UseLayout = 0 Then
                        barlayout.UseImage.Save(barfilename)
                    Else
                        Dim barBitmap As Bitmap = New Bitmap(width, height)
                        Dim barGraphics As Graphics = Graphics.FromImage(barBitmap)

                        ' Otherwise the image is scaled to the bar height and tiled from left to
                        ' right. A 20 by 10 image on a 100 by 20 bar is scaled by 2 to 40 wide,
                        ' and tiles are drawn at 0, 40 and 80, the last one cut off at the bitmap
                        ' edge.
                        Dim awidthratio As Single = height / barlayout.UseImage.Height
                        Dim awidthnum As Integer
                        For awidthnum = 0 To width / (barlayout.UseImage.Width * awidthratio)
                            barGraphics.DrawImage(barlayout.UseImage, awidthnum * (barlayout.UseImage.Width * awidthratio), 0, barlayout.UseImage.Width * awidthratio, height)
                        Next
                        barBitmap.Save(barfilename)
                    End If


                    ' The picture is embedded rather than linked (LinkToFile false,
                    ' SaveWithDocument true), placed at the bar's position and size.
                    tshape = tshps.AddPicture(barfilename,
                        Microsoft.Office.Core.MsoTriState.msoFalse,
                        Microsoft.Office.Core.MsoTriState.msoTrue,
                         x,
                        y,
                        width,
                        height)

                    tshape.Placement = Excel.XlPlacement.xlMoveAndSize
                    If barlayout._shadow = True Then
                        tshape.Shadow.Visible = True
                        tshape.Shadow.ForeColor.RGB = RGB(barlayout._shadowColor.R, barlayout._shadowColor.G, barlayout._shadowColor.B)
                    End If
                    tshape.CopyPicture(Excel.XlPictureAppearance.xlScreen, Excel.XlCopyPictureFormat.xlBitmap)
                    tshape.Delete()
                    Return My.Computer.Clipboard.GetImage()

                End If
            Case Is = TimeItemStyle.User
                'AutoShape

                Dim adraw As ExcelPlanDraw = GetActiveExcelPlanDraw()
                ' The User style duplicates a named shape from the plan's drawing sheet;
                ' GetExcelDrawingFromName supplies a labelled placeholder when the name is
                ' unknown. The duplicate is moved and sized, copied with CopyPicture's default
                ' arguments, then deleted.
                Dim tshpn As Excel.Shape = GetExcelDrawingFromName(adraw, barlayout.ExcelDrawingName).Duplicate()
                tshpn.Name = "copy"
                tshpn.Left = x
                tshpn.Top = y
                tshpn.Width = width
                Select Case tshpn.AutoShapeType
                    Case Microsoft.Office.Core.MsoAutoShapeType.msoShapeMixed  '代表为直线段
                        ' For a line shape, the line thickness stands for the bar height. The line
                        ' is flattened to height 0, unrotated, and moved down by half the height
                        ' to sit in the middle. If either end has an arrowhead, the wider the
                        ' arrowhead setting the thinner the line: a quarter of the height for
                        ' wide, a third for medium and half for narrow.
                        tshpn.Line.Weight = height
                        tshpn.Height = 0
                        tshpn.Rotation = 0
                        tshpn.Top = tshpn.Top + height / 2
                        If tshpn.Line.BeginArrowheadStyle <> Microsoft.Office.Core.MsoArrowheadStyle.msoArrowheadNone Or tshpn.Line.EndArrowheadStyle <> Microsoft.Office.Core.MsoArrowheadStyle.msoArrowheadNone Then
                            If tshpn.Line.BeginArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadWide Or tshpn.Line.EndArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadWide Then
                                tshpn.Line.Weight = height / 4
                            ElseIf tshpn.Line.BeginArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadWidthMedium Or tshpn.Line.EndArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadWidthMedium Then
                                tshpn.Line.Weight = height / 3
                            ElseIf tshpn.Line.BeginArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadNarrow Or tshpn.Line.EndArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadNarrow Then
                                tshpn.Line.Weight = height / 2
                            End If
                        End If
                    Case Else
                        tshpn.Height = height
                End Select

                tshpn.CopyPicture()
                tshpn.Delete()
                Return My.Computer.Clipboard.GetImage()
        End Select
    End Function
    ''' <summary>
    ''' 获取Excel中的自选图形
    ''' </summary>
    ''' <param name="excelshapename">自选图形的名称</param>
    ''' <param name="width">要获取的图像的宽度</param>
    ''' <param name="height">要获取的图像的长度</param>
    ''' <returns>返回获取的图象</returns>
    ''' <remarks></remarks>
    Public Function GetExcelShapePicture(ByVal excelshapename As String, ByVal width As Integer, ByVal height As Integer) As Drawing.Image


        'AutoShape
        Dim Atab As ExcelPlanDraw = GetActiveExcelPlanDraw()
        ' Uses the same resizing rules as the User case of GetGanttBarPicture. Left and Top are
        ' not set, so the duplicate keeps the original's position while it is copied.
        Dim tshape As Excel.Shape = GetExcelDrawingFromName(Atab, excelshapename).Duplicate()
        tshape.Name = "copy"

        tshape.Width = width
        Select Case tshape.AutoShapeType
            Case Microsoft.Office.Core.MsoAutoShapeType.msoShapeMixed  '代表为直线段
                tshape.Line.Weight = height
                tshape.Height = 0
                tshape.Rotation = 0
                tshape.Top = tshape.Top + height / 2
                If tshape.Line.BeginArrowheadStyle <> Microsoft.Office.Core.MsoArrowheadStyle.msoArrowheadNone Or tshape.Line.EndArrowheadStyle <> Microsoft.Office.Core.MsoArrowheadStyle.msoArrowheadNone Then
                    If tshape.Line.BeginArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadWide Or tshape.Line.EndArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadWide Then
                        tshape.Line.Weight = height / 4
                    ElseIf tshape.Line.BeginArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadWidthMedium Or tshape.Line.EndArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadWidthMedium Then
                        tshape.Line.Weight = height / 3
                    ElseIf tshape.Line.BeginArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadNarrow Or tshape.Line.EndArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadNarrow Then
                        tshape.Line.Weight = height / 2
                    End If
                End If
            Case Else
                tshape.Height = height
        End Select

        tshape.CopyPicture(Excel.XlPictureAppearance.xlScreen, Excel.XlCopyPictureFormat.xlBitmap)
        tshape.Delete()
        Return My.Computer.Clipboard.GetImage()

    End Function

    ''' <summary>
    ''' Turns a sequence number into its code text. The English-name styles use letter names like
    ''' spreadsheet columns: 1 to 26 are A to Z, and 27 is AA. The letters are built from the last
    ''' one backwards. Numbers below 1 come back as plain digits.
    ''' </summary>
    Public Function GetSerielStringfromNum(ByVal num As Integer, ByVal style As CodeNumStyle) As String
        Dim titem, dividnum As Integer
        Dim numlist As ArrayList
        GetSerielStringfromNum = ""
        titem = 0
        Select Case style
            Case CodeNumStyle.None
                GetSerielStringfromNum = ""
            Case CodeNumStyle.Sequence
                GetSerielStringfromNum = num.ToString
            Case CodeNumStyle.UpperEnglishName
                If num < 1 Then Return num.ToString
                numlist = New ArrayList
                ' (num - 1) Mod 26 + 1 gives the last letter as 1 to 26. For 52 this is 26, so the
                ' result is AZ rather than a zero digit.
                dividnum = (num - 1) Mod 26 + 1
                If num > 26 Then
                    numlist.Add(Chr(64 + dividnum))
                Else
                    Return Chr(64 + num).ToString
                End If
                ' Each loop pass removes the letter just taken and divides by 26 for the next
                ' place. For 53, the last letter is A, leaving 52, which divides to 2 and adds B,
                ' so the reversed list reads BA. For 703 the passes give A, A and A.
                dividnum = num - dividnum
                Do While True
                    If dividnum < 26 Then Exit Do
                    dividnum = Int(dividnum / 26)
                    If dividnum >= 1 And dividnum <= 26 Then
                        numlist.Add(Chr(64 + dividnum))
                    Else
                        numlist.Add(Chr(64 + (dividnum - 1) Mod 26 + 1))
                    End If
                    dividnum = dividnum - ((dividnum - 1) Mod 26 + 1)

                Loop
                For titem = numlist.Count - 1 To 0 Step -1
                    GetSerielStringfromNum = GetSerielStringfromNum + numlist.Item(titem)
                Next
            Case CodeNumStyle.LowerEnglishName
                If num < 1 Then Return num.ToString
                numlist = New ArrayList
                ' Same steps as the upper-case branch, offset to the lower-case letters.
                dividnum = (num - 1) Mod 26 + 1
                If num > 26 Then
                    numlist.Add(Chr(96 + dividnum))
                Else
                    Return Chr(96 + num).ToString
                End If
                dividnum = num - dividnum
                Do While True
                    If dividnum < 26 Then Exit Do
                    dividnum = Int(dividnum / 26)
                    If dividnum >= 1 And dividnum <= 26 Then
                        numlist.Add(Chr(96 + dividnum))
                    Else
                        numlist.Add(Chr(96 + (dividnum - 1) Mod 26 + 1))
                    End If
                    dividnum = dividnum - ((dividnum - 1) Mod 26 + 1)

                Loop
                For titem = numlist.Count - 1 To 0 Step -1
                    GetSerielStringfromNum = GetSerielStringfromNum + numlist.Item(titem)
                Next
        End Select
    End Function

    ''' <summary>
    ''' 获取某个点乘以某种角度的点位置
    ''' </summary>
    ''' <param name="sp">起始点</param>
    ''' <param name="tp">终点</param>
    ''' <param name="space">间距，两条波浪线之间的相距的格数</param>
    ''' <returns>获取的相应的点数组，如果直线段小于一个波浪线的长度，则取原始线段，两头点</returns>
    ''' <remarks></remarks>
    Public Function GetWaveLines(ByVal sp As Point, ByVal tp As Point, ByVal space As Integer) As Point()
        ' Returns the points of a zigzag from sp to tp whose peaks lie half of space to each side
        ' of the line. When the segment is no longer than space, only its two ends are returned.
        Dim pbefore As PointF
        Dim length As Integer

        pbefore = New Point(sp.X, sp.Y)
        length = Math.Sqrt(Math.Pow(tp.Y - sp.Y, 2) + Math.Pow(tp.X - sp.X, 2))
        If length <= space Then
            Dim tpoint(1) As Point
            tpoint.SetValue(sp, 0)
            tpoint.SetValue(tp, 1)
            Return tpoint
        End If
        Dim cl1, angle, minangle, maxangle As Single
        Dim sidenum As Integer
        ' cl1 is space times the square root of 2: one leg of the zigzag, running at 45 degrees to
        ' the line.
        cl1 = space / (Math.Cos(Math.PI / 4))  '长边的长度
        ' The y difference is flipped because screen y grows downward. A vertical line divides by
        ' zero in Double arithmetic, and Atan of an infinity is plus or minus pi/2, so no special
        ' case is needed.
        angle = Math.Atan((sp.Y - tp.Y) / (tp.X - sp.X))        '获取对应于X轴正方向的弧度
        If sp.Y > tp.Y And sp.X > tp.X Then angle = Math.PI + angle
        If tp.Y > sp.Y And sp.X > tp.X Then angle = 3 * Math.PI / 2 - angle
        If tp.Y > sp.Y And sp.X < tp.X Then angle = 2 * Math.PI + angle
        ' sidenum is the number of full legs between the half-size first and last parts. The array
        ' holds sp, a half step, a half leg, the alternating legs, the point before tp, and tp.
        sidenum = length / space - 1.5
        Dim tpoints(Math.Max(sidenum + 4, 3) - 1) As Point

        tpoints.SetValue(sp, 0)

        ' 求得在0-2Pi旋转的象限下
        maxangle = angle + Math.PI / 4
        If maxangle > 2 * Math.PI Then maxangle = maxangle - 2 * Math.PI
        minangle = angle - Math.PI / 4
        If minangle < 0 Then minangle = minangle + 2 * Math.PI
        pbefore = New PointF(sp.X + Math.Cos(angle) * space / 2, sp.Y - Math.Sin(angle) * space / 2)
        tpoints.SetValue(New Point(pbefore.X, pbefore.Y), 1)
        pbefore = New PointF(pbefore.X + Math.Cos(minangle) * cl1 / 2, pbefore.Y - Math.Sin(minangle) * cl1 / 2)
        tpoints.SetValue(New Point(pbefore.X, pbefore.Y), 2)
        Dim tint As Integer
        For tint = 3 To tpoints.Length - 3
            If tint Mod 2 = 1 Then
                pbefore = New Point(pbefore.X + cl1 * Math.Cos(maxangle), pbefore.Y - cl1 * Math.Sin(maxangle))
                tpoints.SetValue(New Point(pbefore.X, pbefore.Y), tint)
            Else
                pbefore = New Point(pbefore.X + cl1 * Math.Cos(minangle), pbefore.Y - cl1 * Math.Sin(minangle))
                tpoints.SetValue(New Point(pbefore.X, pbefore.Y), tint)
            End If
        Next
        If tpoints.Length > 3 Then
            ' With sp (0, 10), tp (100, 10) and space 10, sidenum is 8 and there are 12 points.
            ' They run (0,10), (5,10), (10,15), (20,5), (30,15) and so on up to (80,5), then
            ' (85,10) and (100,10). Here 1 / 2 is 0.5, because / is floating-point division in
            ' Visual Basic.
            tpoints.SetValue(New Point(sp.X + Math.Cos(angle) * space * (sidenum + 1 / 2), sp.Y - Math.Sin(angle) * space * (sidenum + 1 / 2)), tpoints.Length - 2)
        End If
        If tpoints.Length > 3 Then
            tpoints.SetValue(tp, tpoints.Length - 1)
        End If
        Return tpoints

    End Function
    ''' <summary>
    ''' 获取波浪线图像
    ''' </summary>
    ''' <param name="width">宽度</param>
    ''' <param name="height">高度</param>
    ''' <param name="space">波浪间距</param>
    ''' <param name="linecolor">线颜色</param>
    ''' <param name="linewidth">线宽度</param>
    ''' <param name="backcolor">线背景颜色</param>
    ''' <param name="direction">平行方向，0-平行于X轴，即上下绘制，1-平行于Y轴，即左右绘制</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetWaveLinesImage(ByVal width As Integer, ByVal height As Integer, ByVal space As Integer, ByVal linecolor As Color, ByVal linewidth As Integer, ByVal backcolor As Color, ByVal direction As Integer) As Bitmap
        ' Direction 0 draws the zigzag across the middle of the image from left to right;
        ' direction 1 draws it from top to bottom. The background is cleared to backcolor before
        ' the lines are drawn.
        Dim rpoints() As Point = Nothing
        Select Case direction
            Case 0
                rpoints = GetWaveLines(New Point(0, height / 2), New Point(width, height / 2), space)
            Case 1
                rpoints = GetWaveLines(New Point(width / 2, 0), New Point(width / 2, height), space)
        End Select

        Dim t0bp2 As Image = New Bitmap(width, height)
        Dim tdrawingg1 As Graphics = Graphics.FromImage(t0bp2)


        tdrawingg1.Clear(backcolor)
        Dim mdrawpen1leftupper As System.Drawing.Pen = New Pen(linecolor, linewidth)
        tdrawingg1.DrawLines(mdrawpen1leftupper, rpoints)
        Return CType(t0bp2, Bitmap)

    End Function
    ''' <summary>
    ''' 获取时间链接的标注文本
    ''' </summary>
    ''' <param name="astring">标注文本的数组符号，可选：_LeftStringSymbol0,_RightStringSymbol0,_LeftStringSymbol1,_RightStringSymbol1,_LeftStringSymbol2,_RightStringSymbol2,_LeftStringSymbol3,_RightStringSymbol3</param>
    ''' <param name="atimeitem">时间项类型</param>
    ''' <param name="DateEditFormat">时间项日期轴的显示粒度</param>
    ''' <param name="dotnum">显示的小数点位数</param>
    ''' <returns>最终显示的标注文本</returns>
    ''' <remarks></remarks>
    Public Function GetTrueTimeItemString(ByVal astring As String, ByVal atimeitem As TimeItem, ByVal DateEditFormat As TimeResolution, ByVal dotnum As Integer) As String
        ' Replaces one placeholder keyword with text from the time item. Keywords give the code,
        ' the name, the four dates formatted by GetFormatString, the length and two float values
        ' in days, hours, minutes or seconds, the finish percentage, or the remark. An unlisted
        ' keyword, a Nothing item, or a length asked for in any other unit comes back unchanged.
        Dim dtemp As Date
        If atimeitem Is Nothing Then
            Return astring
        End If
        Select Case astring
            Case "Code"
                Return atimeitem.TimeItemCode
            Case "Name"
                Return atimeitem.TimeItemName
            Case "StartTime"
                dtemp = atimeitem.TimeItemEStarTime
                Return dtemp.ToString(GetFormatString(DateEditFormat))
            Case "EndTime"
                dtemp = atimeitem.TimeItemEEndTime
                Return dtemp.ToString(GetFormatString(DateEditFormat))
            Case "StartPlanTime"
                dtemp = atimeitem.TimeItemLStarTime
                Return dtemp.ToString(GetFormatString(DateEditFormat))
            Case "EndPlanTime"
                dtemp = atimeitem.TimeItemLEndTime
                Return dtemp.ToString(GetFormatString(DateEditFormat))
            Case "Duration"
                Select Case DateEditFormat
                    Case TimeResolution.days
                        If dotnum = 0 Then
                            ' Lengths are in ticks, 864,000,000,000 per day. With dotnum 0, one is
                            ' added before truncating, so 2.5 days shows as 3天. Otherwise the
                            ' value is rounded to dotnum decimal places.
                            Return Int(atimeitem.TimeItemPeriod / 864000000000 + 1).ToString & "天"
                        Else
                            Return Math.Round(atimeitem.TimeItemPeriod / 864000000000, dotnum).ToString & "天"
                        End If
                    Case TimeResolution.hours
                        If dotnum = 0 Then
                            ' The hours branch multiplies the day count by 24 before truncating or
                            ' rounding.
                            Return Int(atimeitem.TimeItemPeriod / 864000000000 * 24 + 1).ToString & "个3小时"
                        Else
                            Return Math.Round(atimeitem.TimeItemPeriod / 864000000000 * 24, dotnum).ToString & "个3小时"
                        End If
                    Case TimeResolution.minutes
                        If dotnum = 0 Then

                            Return Int(atimeitem.TimeItemPeriod / 864000000000 * 24 * 60 + 1).ToString & "分钟"
                        Else
                            Return Math.Round(atimeitem.TimeItemPeriod / 864000000000 * 24 * 60, dotnum).ToString & "分钟"
                        End If
                    Case TimeResolution.seconds
                        If dotnum = 0 Then

                            Return Int(atimeitem.TimeItemPeriod / 864000000000 * 24 * 60 * 60 + 1).ToString & "秒"
                        Else
                            Return Math.Round(atimeitem.TimeItemPeriod / 864000000000 * 24 * 60 * 60, dotnum).ToString & "秒"
                        End If
                    Case Else
                        Return astring
                End Select
            Case "FStarTime"
                Select Case DateEditFormat
                    Case TimeResolution.days
                        If dotnum = 0 Then
                            Return Int(atimeitem.TimeItemFFloat / 864000000000 + 1).ToString & "天"
                        Else
                            Return Math.Round(atimeitem.TimeItemFFloat / 864000000000, dotnum).ToString & "天"
                        End If
                    Case TimeResolution.hours
                        If dotnum = 0 Then
                            Return Int(atimeitem.TimeItemFFloat / 864000000000 * 24 + 1).ToString & "个3小时"
                        Else
                            Return Math.Round(atimeitem.TimeItemFFloat / 864000000000 * 24, dotnum).ToString & "个3小时"
                        End If
                    Case TimeResolution.minutes
                        If dotnum = 0 Then

                            Return Int(atimeitem.TimeItemFFloat / 864000000000 * 24 * 60 + 1).ToString & "分钟"
                        Else
                            Return Math.Round(atimeitem.TimeItemFFloat / 864000000000 * 24 * 60, dotnum).ToString & "分钟"
                        End If
                    Case TimeResolution.seconds
                        If dotnum = 0 Then

                            Return Int(atimeitem.TimeItemFFloat / 864000000000 * 24 * 60 * 60 + 1).ToString & "秒"
                        Else
                            Return Math.Round(atimeitem.TimeItemFFloat / 864000000000 * 24 * 60 * 60, dotnum).ToString & "秒"
                        End If
                    Case Else
                        Return astring
                End Select
            Case "TStartTime"
                Select Case DateEditFormat
                    Case TimeResolution.days
                        If dotnum = 0 Then
                            Return Int(atimeitem.TimeItemTFloat / 864000000000 + 1).ToString & "天"
                        Else
                            Return Math.Round(atimeitem.TimeItemTFloat / 864000000000, dotnum).ToString & "天"
                        End If
                    Case TimeResolution.hours
                        If dotnum = 0 Then
                            Return Int(atimeitem.TimeItemTFloat / 864000000000 * 24 + 1).ToString & "个3小时"
                        Else
                            Return Math.Round(atimeitem.TimeItemTFloat / 864000000000 * 24, dotnum).ToString & "个3小时"
                        End If
                    Case TimeResolution.minutes
                        If dotnum = 0 Then

                            Return Int(atimeitem.TimeItemTFloat / 864000000000 * 24 * 60 + 1).ToString & "分钟"
                        Else
                            Return Math.Round(atimeitem.TimeItemTFloat / 864000000000 * 24 * 60, dotnum).ToString & "分钟"
                        End If
                    Case TimeResolution.seconds
                        If dotnum = 0 Then

                            Return Int(atimeitem.TimeItemTFloat / 864000000000 * 24 * 60 * 60 + 1).ToString & "秒"
                        Else
                            Return Math.Round(atimeitem.TimeItemTFloat / 864000000000 * 24 * 60 * 60, dotnum).ToString & "秒"
                        End If
                    Case Else
                        Return astring
                End Select
            Case "FinishPercent"
                ' FinishPercentage is a fraction, so 0.456 with dotnum 1 shows 45.6% followed by a
                ' space.
                Return Math.Round(atimeitem.FinishPercentage * 100, dotnum).ToString & "% "

            Case "Remark"
                Return atimeitem.Remark
        End Select

        Return astring
    End Function

#End Region


#Region "Excel画布操作"
    ''' <summary>
    '''遍历所有可操作的ExcelDrawing自动图形
    ''' </summary>
    ''' <returns>返回所有自选图形的名称列表</returns>
    ''' <remarks></remarks>
    Public Function GetExcelDrawingName(ByVal owner As ExcelPlanDraw) As String()
        ' Lists the names of all shapes on the plan's drawing sheet, in collection order. With no
        ' drawing sheet, ReDim to -1 gives an empty array rather than Nothing.
        Dim aname As ArrayList = New ArrayList
        Dim tshp As Excel.Shape
        Dim stringa() As String
        Dim i As Integer
        If owner.ExcelDrawingWorkSheet IsNot Nothing Then
            For Each tshp In owner.ExcelDrawingWorkSheet.Shapes
                aname.Add(tshp.Name)
            Next
        End If


        ReDim stringa(aname.Count - 1)
        For i = 0 To stringa.Length - 1
            stringa(i) = aname.Item(i)

        Next
        Return stringa


    End Function
    ''' <summary>
    ''' 获取Excel中的自选图形
    ''' </summary>
    ''' <param name="owner">自选图形绘制区域</param>
    ''' <param name="name">自选图形的名称</param>
    ''' <returns>获取的自选图形</returns>
    ''' <remarks></remarks>
    Public Function GetExcelDrawingFromName(ByVal owner As ExcelPlanDraw, ByVal name As String) As Excel.Shape
        ' Returns the first shape on the drawing sheet whose name matches exactly. When none
        ' matches, a 10 by 10 rounded rectangle with a notice text is added at the sheet's
        ' top-left and returned. It keeps Excel's automatic name, so a later lookup of the same
        ' name adds another one.
        Dim tshp As Excel.Shape = Nothing
        If owner.ExcelDrawingWorkSheet IsNot Nothing Then
            For Each ashp As Excel.Shape In owner.ExcelDrawingWorkSheet.Shapes
                If name = ashp.Name Then
                    tshp = ashp
                    Exit For
                End If
            Next
        End If
        If tshp Is Nothing Then
            tshp = owner.ExcelDrawingWorkSheet.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRoundedRectangle, 0, 0, 10, 10)
            tshp.TextFrame2.TextRange.Characters(-1, -1).Text = "图片未定义"
        End If
        Return tshp

    End Function
#End Region


#Region "其它常用功能"
    ''' <summary>
    ''' Maps Near, Center and Far, the only StringAlignment values, to top, centre and bottom.
    ''' </summary>
    Public Function NetAlignmentToExcelVAlignment(ByVal netalignment As Drawing.StringAlignment) As Excel.XlVAlign
        Select Case netalignment
            Case Drawing.StringAlignment.Near
                Return Excel.XlVAlign.xlVAlignTop
            Case Drawing.StringAlignment.Center
                Return Excel.XlVAlign.xlVAlignCenter
            Case Drawing.StringAlignment.Far
                Return Excel.XlVAlign.xlVAlignBottom

        End Select
    End Function
    ''' <summary>
    ''' The same mapping for horizontal alignment: Near is left, Center is centre and Far is right.
    ''' </summary>
    Public Function NetAlignmentToExcelHAlignment(ByVal netalignment As Drawing.StringAlignment) As Excel.XlHAlign
        Select Case netalignment
            Case Drawing.StringAlignment.Near
                Return Excel.XlHAlign.xlHAlignLeft
            Case Drawing.StringAlignment.Center
                Return Excel.XlHAlign.xlHAlignCenter
            Case Drawing.StringAlignment.Far
                Return Excel.XlHAlign.xlHAlignRight

        End Select
    End Function
    ''' <summary>
    ''' Any other vertical setting, such as justify or distributed, becomes Center.
    ''' </summary>
    Public Function ExcelVAlignmentToNetAlignment(ByVal excelalignment As Excel.XlVAlign) As Drawing.StringAlignment
        Select Case excelalignment
            Case Excel.XlVAlign.xlVAlignTop
                Return Drawing.StringAlignment.Near
            Case Excel.XlVAlign.xlVAlignCenter
                Return Drawing.StringAlignment.Center

            Case Excel.XlVAlign.xlVAlignBottom
                Return Drawing.StringAlignment.Far
            Case Else
                Return Drawing.StringAlignment.Center
        End Select
    End Function
    ''' <summary>
    ''' The parameter is typed XlVAlign, so the horizontal constants are cast to that type and
    ''' compared by their numeric values. Anything else, such as general or fill, becomes Center.
    ''' </summary>
    Public Function ExcelHAlignmentToNetAlignment(ByVal excelalignment As Excel.XlVAlign) As Drawing.StringAlignment
        Select Case excelalignment
            Case CType(Excel.XlHAlign.xlHAlignLeft, Excel.XlVAlign)
                Return Drawing.StringAlignment.Near
            Case CType(Excel.XlHAlign.xlHAlignCenter, Excel.XlVAlign)
                Return Drawing.StringAlignment.Center

            Case CType(Excel.XlHAlign.xlHAlignRight, Excel.XlVAlign)
                Return Drawing.StringAlignment.Far
            Case Else
                Return Drawing.StringAlignment.Center
        End Select
    End Function
#End Region


End Module
