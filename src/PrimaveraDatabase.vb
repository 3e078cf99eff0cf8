' Connects to a Primavera project database over JDBC, lists its projects, and imports the chosen
' one into a new Excel workbook as Gantt rows. LinkBT opens a connection for the selected database
' type, passes it to the shared PrimaveraNetReader to fill LinkCB, and then closes it. OKBT does
' not reuse that connection: it gives ProjectMpxjReadWrite the same server, name, user, password
' and list position, and that class reads the project before the Gantt is drawn. Server, type,
' database name and user (not the password) are kept in the "Primavera" section of ExcelAdd.ini,
' loaded when the form opens and saved after each import attempt.
Imports java.sql
Imports java.util
Imports net.sf.mpxj.primavera

Public Class PrimaveraDatabase
    ''' <summary>
    ''' Each LinkBT click gives this reader a new connection before it lists projects.
    ''' </summary>
    Public PrimaveraNetReader As New net.sf.mpxj.primavera.PrimaveraDatabaseReader

    Private Sub LinkBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkBT.Click
        Dim cn As Connection
        Dim linknum As Integer
        Dim selitems As Map
        Dim item As Object

        ' The list is cleared first, so a failed connection leaves no projects from an earlier
        ' click.
        LinkCB.Items.Clear()
        ' The three server fields must be filled even for SQLite, which connects only through
        ' FileNameTextBox.
        If (DatabaseADTB.Text = "" Or DatabaseNameTB.Text = "" Or UseNameTB.Text = "") Then
            MsgBox("数据库地址、数据库名称、账号名称不能为空！")
            Exit Sub
        End If
        Try
            ' The type checks are separate Ifs, and at most one matches a given item; where a
            ' branch loads and registers a driver, it does so before getConnection.
            If (DataBaseTypeCB.SelectedItem.ToString() = "MSSQLServer") Then
                Dim str As String
                str = ExcelAddinPath & "net.sourceforge.jtds.dll"
                java.lang.Runtime.getRuntime.load(str)
                DriverManager.registerDriver(New net.sourceforge.jtds.jdbc.Driver)

                cn = DriverManager.getConnection("jdbc:jtds:sqlserver://" & DatabaseADTB.Text & "/" & DatabaseNameTB.Text, UseNameTB.Text, PassTB.Text)
            End If
            ' This branch registers no driver itself and puts port 1433 between server and
            ' database name in the URL.
            If (DataBaseTypeCB.SelectedItem.ToString() = "MSSQLowS") Then
                cn = DriverManager.getConnection("jdbc:sqlserver://" & DatabaseADTB.Text & ":1433/" & DatabaseNameTB.Text, UseNameTB.Text, PassTB.Text)
            End If
            If (DataBaseTypeCB.SelectedItem.ToString() = "Oracle") Then
                Dim str As String
                str = ExcelAddinPath & "ojdbc14.jar"
                java.lang.Runtime.getRuntime.load(str)
                DriverManager.registerDriver(New oracle.jdbc.driver.OracleDriver)
                cn = DriverManager.getConnection("jdbc:oracle:thin:@" & DatabaseADTB.Text & ":1521:" & DatabaseNameTB.Text, UseNameTB.Text, PassTB.Text)
            End If

            If (DataBaseTypeCB.SelectedItem.ToString() = "SQLite") Then
                Dim str As String
                str = ExcelAddinPath & "sqlite-jdbc-3.8.10.1.jar"
                java.lang.Runtime.getRuntime.load(str)
                DriverManager.registerDriver(New org.sqlite.JDBC)
                Dim [readOnly] As Properties
                [readOnly] = New Properties
                ' The file is opened with the readOnly property, because listing projects only
                ' needs to read it.
                [readOnly].setProperty("readOnly", "true")
                cn = DriverManager.getConnection("jdbc:sqlite:" + FileNameTextBox.Text, [readOnly])
            End If

            ' listProjects returns a Map, and only its values go into the combo, in the order
            ' values.toArray gives them.
            PrimaveraNetReader.setConnection(cn)
            selitems = (PrimaveraNetReader.listProjects())
            For linknum = 0 To selitems.size - 1
                item = (selitems.values.toArray())(linknum)
                LinkCB.Items.Add(item)
                ' This is set on every pass, but it always picks item 0, so after listing the
                ' first project is the current selection.
                LinkCB.SelectedItem = LinkCB.Items.Item(0)
            Next

        Catch ex As Exception

            MsgBox(ex.Message)
        Finally
            ' The connection is closed whether listing worked or threw.
            If cn IsNot Nothing Then
                cn.close()
            End If
        End Try
    End Sub

    Private Sub OKBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBT.Click
        Dim writerWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim planDraw As ExcelPlanAddin.ExcelPlanDraw
        Dim projectMpxjWriter As ExcelPlanAddin.ProjectMpxjReadWrite

        ' Setting DialogResult to None keeps the dialog open so the user can correct the input.
        If LinkCB.SelectedItem Is Nothing Then
            MsgBox("请选择连接！", , "提示")
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If
        ' SQLite reads from a file, so a file name is required instead of server fields.
        If CStr(DataBaseTypeCB.SelectedItem) = "SQLite" And FileNameTextBox.Text = "" Then
            MsgBox("数据库名不能为空！")
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If
        Try

            ' The new workbook is created from the template before the project is read, so it
            ' still exists if reading later fails.
            writerWorkBook = ExcelPlanAddin.Access.AddInAccessor.ThisAddIn.Application.Workbooks.Add(GetTemplatePath())
            planDraw = GetActiveExcelPlanDraw()

            projectMpxjWriter = New ExcelPlanAddin.ProjectMpxjReadWrite(planDraw, FileNameTextBox.Text)
            ' "MSSQLowS" falls to Case Else, which leaves the sub here, after the workbook is
            ' created and before setPrimaveraDB runs.
            Select Case (DataBaseTypeCB.SelectedItem.ToString())
                Case "MSSQLServer"
                    projectMpxjWriter.DataServerType = ExcelPlanAddin.ProjectMpxjReadWrite.EnumDataServerType.MSSQL
                    projectMpxjWriter.ProjectType = ExcelPlanAddin.ProjectMpxjReadWrite.EnumProjectType.PrimaveraNet
                Case "Oracle"
                    projectMpxjWriter.DataServerType = ExcelPlanAddin.ProjectMpxjReadWrite.EnumDataServerType.ORACLE
                    projectMpxjWriter.ProjectType = ExcelPlanAddin.ProjectMpxjReadWrite.EnumProjectType.PrimaveraNet
                Case "SQLite"
                    projectMpxjWriter.ProjectType = ExcelPlanAddin.ProjectMpxjReadWrite.EnumProjectType.PrimaveraSqlite
                Case Else
                    Exit Sub
            End Select
            projectMpxjWriter.PrimaveraServer = DatabaseADTB.Text
            projectMpxjWriter.PrimaverDataBaseName = DatabaseNameTB.Text
            projectMpxjWriter.PrimaveraUser = UseNameTB.Text
            projectMpxjWriter.PrimaveraPass = PassTB.Text
            ' The combo position is passed rather than a key from the Map, so it only identifies a
            ' project through the order in which LinkBT listed them.
            projectMpxjWriter.selectedProjectID = LinkCB.SelectedIndex
            projectMpxjWriter.ReadProject()
            ' Only the first 15 Gantt rows are kept. With 40 rows the loop runs for i = 15 to 39,
            ' removing index 15 twenty-five times. All relations are also cleared.
            If (licright <= 2) Then
                Dim i As Integer
                For i = 15 To planDraw.ExcelGanttRows.Count - 1
                    planDraw.ExcelGanttRows.RemoveAt(15)
                Next
                planDraw.GanttRelations.Clear()
                MsgBox("试用功能：只能输出前15行甘特条目、没有关系条目！完整功能请与作者联系！", , "提示")
            End If


            ' Writing happens after any trimming, so Excel receives the reduced row set.
            planDraw.WriteAllGanttToExcel()
            planDraw.ShowGanttOutline()
        Catch ex As Exception

            MsgBox(ex.Message)
        End Try
        ' This runs after a successful import and after a caught exception, so the entered
        ' settings are saved either way.
        Call setPrimaveraDB()

    End Sub

    Private Sub PrimaveraDatabase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LinkCB.Items.Clear()
        Call GetPrimaveraDB()
    End Sub
    Private Sub GetPrimaveraDB()
        ' If ExcelAdd.ini is missing, an empty one is created so ReadWriteINIFile has a file to
        ' open.
        Dim f As New System.IO.FileInfo(ExcelAddinPath + "ExcelAdd.ini")
        Dim s As System.IO.StreamWriter
        Dim settingFile As ReadWriteINIFile
        If Not f.Exists Then
            s = f.CreateText
            Try
                s.Write("")
                s.Flush()
                s.Close()
            Finally
                If Not s Is Nothing Then
                    s.Dispose()
                End If
            End Try
        End If
        settingFile = New ReadWriteINIFile(ExcelAddinPath + "ExcelAdd.ini")

        ' Each key is read in its own Try, so a failed lookup replaces only that field with its
        ' default.
        Try

            DatabaseADTB.Text = settingFile.FindSection("Primavera").FindKey("Database").Value
        Catch
            DatabaseADTB.Text = "SERVER\PMDB"
        End Try
        Try

            ' If the stored type is not in the list, SelectedItem stays Nothing, and the first
            ' type is chosen instead.
            DataBaseTypeCB.SelectedItem = settingFile.FindSection("Primavera").FindKey("DatabaseType").Value
            If (DataBaseTypeCB.SelectedItem Is Nothing) Then
                DataBaseTypeCB.SelectedIndex = 0
            End If
        Catch
            DataBaseTypeCB.SelectedIndex = 0
        End Try
        Try

            DatabaseNameTB.Text = settingFile.FindSection("Primavera").FindKey("DBName").Value
        Catch
            DatabaseNameTB.Text = "PMDB"
        End Try
        Try

            UseNameTB.Text = settingFile.FindSection("Primavera").FindKey("User").Value
        Catch
            UseNameTB.Text = "sa"
        End Try
    End Sub
    Private Sub setPrimaveraDB()
        Dim f As New System.IO.FileInfo(ExcelAddinPath + "ExcelAdd.ini")
        Dim s As System.IO.StreamWriter
        Dim settingFile As ReadWriteINIFile

        If Not f.Exists Then
            s = f.CreateText
            Try
                s.Write("")
                s.Flush()
                s.Close()
            Finally
                If Not s Is Nothing Then
                    s.Dispose()
                End If
            End Try
        End If
        settingFile = New ReadWriteINIFile(ExcelAddinPath + "ExcelAdd.ini")
        ' A throwing FindSection is taken to mean the section is absent, and the section is added
        ' before any key is written.
        Try

            settingFile.FindSection("Primavera")
        Catch ex As Exception
            settingFile.Sections.Add(New ReadWriteINIFile.Section("Primavera"))
        End Try

        ' Each key is updated in place, or added with the current value when its lookup throws.
        Try

            settingFile.FindSection("Primavera").FindKey("Database").Value = DatabaseADTB.Text
        Catch ex As Exception
            settingFile.FindSection("Primavera").Keys.Add(New ReadWriteINIFile.Key("Database", DatabaseADTB.Text))
        End Try
        Try

            settingFile.FindSection("Primavera").FindKey("DatabaseType").Value = CStr(DataBaseTypeCB.SelectedItem)
        Catch ex As Exception
            settingFile.FindSection("Primavera").Keys.Add(New ReadWriteINIFile.Key("DatabaseType", CStr(DataBaseTypeCB.SelectedItem)))
        End Try
        Try

            settingFile.FindSection("Primavera").FindKey("DBName").Value = DatabaseNameTB.Text
        Catch ex As Exception
            settingFile.FindSection("Primavera").Keys.Add(New ReadWriteINIFile.Key("DBName", DatabaseNameTB.Text))
        End Try
        Try

            settingFile.FindSection("Primavera").FindKey("User").Value = UseNameTB.Text
        Catch ex As Exception
            settingFile.FindSection("Primavera").Keys.Add(New ReadWriteINIFile.Key("User", UseNameTB.Text))
        End Try


        ' The whole settings object is written back to the same path it was loaded from.
        settingFile.SaveFile(ExcelAddinPath + "ExcelAdd.ini")
    End Sub

    Private Sub DataBaseTypeCB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataBaseTypeCB.SelectedIndexChanged
        ' SQLite shows the file-picker panel and hides the server fields; every other type does
        ' the reverse.
        If (DataBaseTypeCB.SelectedItem = "SQLite") Then
            SQLitePanel.Visible = True
            SQLPanel.Visible = False
        Else
            SQLitePanel.Visible = False
            SQLPanel.Visible = True
        End If
    End Sub

    Private Sub FileNameButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileNameButton.Click
        Dim filepath As String = GetProjectPath()
        Dim fdlg As OpenFileDialog

        fdlg = New OpenFileDialog()
        ' The dialog opens in the folder returned by GetProjectPath.
        fdlg.InitialDirectory = filepath
        fdlg.Filter = "Primavera数据文件(*.db3)|*.db3|所有文件(*.*)|*.*"

        If fdlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                FileNameTextBox.Text = fdlg.FileName
            Catch ex As Exception

                MsgBox(ex.Message)
            End Try

            ' The folder of the chosen file is stored where GetProjectPath reads it.
            SetRegistValue(RegisterPathStr, System.IO.Path.GetDirectoryName(fdlg.FileName))
        End If
    End Sub

End Class
