Imports System.IO
Imports System.Reflection
Imports Xunit
Imports ExcelPlanAddin

''' <summary>Library work through the add-in's own code, up to where that code shows the result.</summary>
<Collection("AddIn")>
Public Class LibraryTests

    Private Shared Function TempFile(name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "ExcelPlanAddin.Tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, name)
    End Function

    ''' <summary>A SQLite file of that name in a fresh temporary folder, made by the SQL given.</summary>
    Private Shared Function SqliteFile(name As String, sql As String) As String
        Dim db As String = TempFile(name)
        SQLitePCL.raw.SetProvider(New SQLitePCL.SQLite3Provider_e_sqlite3())
        Using cn As New Microsoft.Data.Sqlite.SqliteConnection("Data Source=" & db)
            cn.Open()
            Using cmd = cn.CreateCommand()
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Microsoft.Data.Sqlite.SqliteConnection.ClearAllPools()
        Return db
    End Function

    ''' <summary>
    ''' An import picks its reader by the file's extension: an MPX file named .mpx is read and its
    ''' task handed on to the plan, which without a plan ends in Writeintoplan's message; the same
    ''' text named .mpp goes to the MPP reader, which cannot read it here.
    ''' </summary>
    <Theory>
    <InlineData("plan.mpx", "Writeintoplan", "Pour the slab")>
    <InlineData("plan.mpp", "ReadProject", Nothing)>
    Public Sub MsProjectImport_PicksTheReaderByExtension(fileName As String, stopsIn As String, read As String)
        Dim file As String = TempFile(fileName)
        IO.File.WriteAllText(file, "MPX,Microsoft Project for Windows,4.0,ANSI" & vbCrLf &
                                   "61,1,3,50,51" & vbCrLf &
                                   "70,Pour the slab,1,2024-01-02 08:00,2024-01-05 17:00" & vbCrLf)
        Dim reader As New ProjectMpxjReadWrite(ExcelPlanModule.GetActiveExcelPlanDraw(), file)
        reader.ProjectType = ProjectMpxjReadWrite.EnumProjectType.MSProject
        Using d As New DialogCloser()
            reader.ReadProject()
            Assert.Equal(stopsIn, Assert.Single(d.Dialogs).Caption)
        End Using
        Dim tasks As java.util.List = GetType(ProjectMpxjReadWrite).GetField("plane", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(reader)
        Assert.Equal(read, If(tasks Is Nothing, Nothing, String.Join(",", tasks.toArray().Select(Function(t) t.getName()))))
    End Sub

    Private Shared Sub RaiseClick(button As Windows.Forms.Button)
        GetType(Windows.Forms.Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(button, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' The Primavera database dialog's Link button lists the projects of a SQLite database (the
    ''' project WBS node's name, else the short name), the first one selected; with a required box
    ''' empty it lists nothing and says so.
    ''' </summary>
    <Fact>
    Public Sub PrimaveraDatabase_LinkListsTheProjectsOfASqliteFile()
        Dim db As String = SqliteFile("p6.db", "CREATE TABLE PROJECT (proj_id INTEGER, proj_short_name TEXT);" &
            "CREATE TABLE PROJWBS (wbs_id INTEGER, proj_id INTEGER, parent_wbs_id INTEGER, wbs_short_name TEXT, wbs_name TEXT, seq_num INTEGER, proj_node_flag TEXT);" &
            "INSERT INTO PROJECT VALUES (2, 'TUN'), (1, 'BRG');" &
            "INSERT INTO PROJWBS VALUES (10, 1, NULL, 'BRG', 'Bridge', 1, 'Y'), (11, 1, 10, 'D', 'Deck', 1, 'N');")

        Using form As New PrimaveraDatabase(), d As New DialogCloser()
            form.DataBaseTypeCB.SelectedItem = "SQLite"
            form.FileNameTextBox.Text = db
            form.DatabaseADTB.Text = "local"
            form.DatabaseNameTB.Text = "PMDB"
            form.UseNameTB.Text = "sa"
            RaiseClick(form.LinkBT)
            Assert.Empty(d.Dialogs)
            Assert.Equal({"Bridge", "TUN"}, form.LinkCB.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray())
            Assert.Equal("Bridge", form.LinkCB.SelectedItem.ToString())

            form.UseNameTB.Text = ""
            RaiseClick(form.LinkBT)
            Assert.Empty(form.LinkCB.Items)
            Assert.Single(d.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' OK in the Primavera database dialog saves its settings into the add-in's ini file and keeps
    ''' the other sections stored there.
    ''' </summary>
    <Fact>
    Public Sub PrimaveraDatabase_OkKeepsTheOtherIniSettings()
        Dim dir As String = Path.GetDirectoryName(TempFile("ExcelAdd.ini")) & Path.DirectorySeparatorChar
        IO.File.WriteAllText(dir & "ExcelAdd.ini", "[Other]" & vbCrLf & "Key=kept" & vbCrLf)
        Dim oldPath As String = ExcelPlanModule.ExcelAddinPath
        ExcelPlanModule.ExcelAddinPath = dir
        Try
            Using form As New PrimaveraDatabase(), d As New DialogCloser()
                form.DataBaseTypeCB.SelectedItem = "MSSQLServer"
                form.LinkCB.Items.Add("Bridge")
                form.LinkCB.SelectedIndex = 0
                RaiseClick(form.OKBT)
            End Using
        Finally
            ExcelPlanModule.ExcelAddinPath = oldPath
        End Try
        Dim ini As String = IO.File.ReadAllText(dir & "ExcelAdd.ini")
        Assert.Contains("Key=kept", ini)
        Assert.Contains("DatabaseType=MSSQLServer", ini)
    End Sub

    ''' <summary>
    ''' DXF wrapped text (one letter a cell 1.4 letter heights square, each column filled top down)
    ''' keeps its letters inside the box: top alignment starts the first cell at the box's top, bottom
    ''' alignment ends the last row's cell at its bottom. The draw is one that refused a plain workbook.
    ''' </summary>
    <Theory>
    <InlineData(Drawing.StringAlignment.Near)>
    <InlineData(Drawing.StringAlignment.Far)>
    Public Sub DxfWrappedText_StaysInsideItsBox(vr As Drawing.StringAlignment)
        Dim draw As ExcelPlanDraw = AddInFixture.RefusedDraw()
        draw.LegendRef(0, 5) = "100"
        Dim file As String = TempFile("plan.dxf")
        Dim dxf As New DxfFileReadWrite(draw, file) With {.Canvas = Drawing.Graphics.FromImage(New Drawing.Bitmap(1, 1))}
        Dim doc As New netDxf.DxfDocument()
        GetType(DxfFileReadWrite).GetField("_document", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(dxf, doc)
        GetType(DxfFileReadWrite).GetMethod("DrawWrappedText", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dxf, {0.0F, 100.0F, 50.0F, 0.0F, Drawing.StringAlignment.Near, vr, "ABCDEF", New Drawing.Font("Arial", 10), Drawing.Color.Black, New netDxf.Tables.Layer("t")})
        doc.Save(file, False)
        ' Each letter's insertion y (group 20) and height (group 40), from the ENTITIES section.
        Dim lines As String() = IO.File.ReadAllLines(file)
        Dim ys As New List(Of Double), h As Double
        For i As Integer = Array.IndexOf(lines, "ENTITIES") + 1 To lines.Length - 2 Step 2
            If lines(i).Trim() = "20" Then ys.Add(Double.Parse(lines(i + 1), Globalization.CultureInfo.InvariantCulture))
            If lines(i).Trim() = "40" Then h = Double.Parse(lines(i + 1), Globalization.CultureInfo.InvariantCulture)
        Next
        Assert.Equal(6, ys.Count)
        Assert.InRange(ys.Min(), 0.0, 100.0 - h)
        Assert.InRange(ys.Max(), 0.0, 100.0 - h)
        If vr = Drawing.StringAlignment.Near Then Assert.Equal(100.0, ys(0) + 1.4 * h, 3) Else Assert.Equal(0.0, ys.Min(), 3)
    End Sub

    ''' <summary>
    ''' The Primavera import of a SQLite file (the dialog's SQLite choice) opens that file, with no
    ''' login, and hands its tasks on to the plan, which without a plan ends in Writeintoplan's
    ''' message.
    ''' </summary>
    <Fact>
    Public Sub PrimaveraSqliteImport_ReadsTheChosenFile()
        Dim db As String = SqliteFile("p6.db3", "CREATE TABLE PROJECT (proj_id INTEGER, proj_short_name TEXT);" &
            "CREATE TABLE PROJWBS (wbs_id INTEGER, proj_id INTEGER, parent_wbs_id INTEGER, wbs_short_name TEXT, wbs_name TEXT, seq_num INTEGER, proj_node_flag TEXT);" &
            "CREATE TABLE TASK (task_id INTEGER, proj_id INTEGER, wbs_id INTEGER, task_code TEXT, task_name TEXT, task_type TEXT, phys_complete_pct REAL, act_start_date TEXT, act_end_date TEXT, restart_date TEXT, reend_date TEXT, early_start_date TEXT, early_end_date TEXT, target_start_date TEXT, target_end_date TEXT, cstr_type TEXT, cstr_date TEXT);" &
            "CREATE TABLE TASKPRED (task_id INTEGER, pred_task_id INTEGER, proj_id INTEGER, pred_type TEXT, lag_hr_cnt REAL);" &
            "INSERT INTO PROJECT VALUES (1, 'BRG');" &
            "INSERT INTO TASK (task_id, proj_id, task_code, task_name, target_start_date, target_end_date) VALUES (5, 1, 'A10', 'Pour the slab', '2024-01-02 08:00', '2024-01-05 17:00');")
        java.sql.DriverManager.registerDriver(New org.sqlite.JDBC)

        Dim reader As New ProjectMpxjReadWrite(ExcelPlanModule.GetActiveExcelPlanDraw(), db)
        reader.ProjectType = ProjectMpxjReadWrite.EnumProjectType.PrimaveraSqlite
        Using d As New DialogCloser()
            reader.ReadProject()
            Assert.Equal("Writeintoplan", Assert.Single(d.Dialogs).Caption)
        End Using
        Dim tasks As java.util.List = GetType(ProjectMpxjReadWrite).GetField("plane", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(reader)
        Assert.Equal({"Pour the slab"}, tasks.toArray().Select(Function(t) CStr(t.getName())).ToArray())
    End Sub
End Class
