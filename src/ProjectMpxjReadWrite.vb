' Moves schedules between MPXJ project files or Primavera databases and the rows of the owning
' ExcelPlanDraw. When reading, ReadProject picks a file format from ProjectType, from the file
' extension or from DataServerType, and lets one reader fill mpxjfile and the flat task list.
' Writeintoplan then turns the task outline into TimeItem rows, rebuilds predecessor links from
' the unique IDs kept in each row's TaskLinkData, and writes row keys and relation text. When
' writing, each Write method creates a fresh ProjectFile, and BuildProjectFile rebuilds the task
' tree from the rows' TimeItemJibie values, fills each leaf through settaskvalue and adds
' predecessors before the chosen MPXJ writer saves it. Options from the INI file switch link
' building and day snapping, and ProjectType, the server settings and selectedProjectID must be
' set before ReadProject runs.
Imports System.IO
Imports ExcelPlanAddin.ExcelPlanModule

Partial Public Class ProjectMpxjReadWrite
    ''' <summary>
    ''' The caller sets this through ProjectType before ReadProject. ReadProject turns it into an
    ''' EnumFileFormat, using the file extension for MSProject, Primavera and Powerproject and
    ''' DataServerType for PrimaveraNet.
    ''' </summary>
    Public Enum EnumProjectType
        MSProject
        Primavera
        PrimaveraNet
        PrimaveraSqlite
        Powerproject
        Planer
        Phoenix
        Fastrack
        GanttProject
        TurboProject
        SDEF
    End Enum
    ''' <summary>
    ''' The file format read, finer than EnumProjectType: a product with one format shares its
    ''' EnumProjectType value, and the other formats of MSProject, Primavera, PrimaveraNet and
    ''' Powerproject follow SDEF.
    ''' </summary>
    Public Enum EnumFileFormat
        mpp = EnumProjectType.MSProject
        PrimaveraXer = EnumProjectType.Primavera
        primaveraNet = EnumProjectType.PrimaveraNet
        ssrcADO = EnumProjectType.PrimaveraSqlite
        Asta = EnumProjectType.Powerproject
        PlannerXml = EnumProjectType.Planer
        phoenix = EnumProjectType.Phoenix
        fastrack = EnumProjectType.Fastrack
        GanttProjectXml = EnumProjectType.GanttProject
        TurboProject = EnumProjectType.TurboProject
        SDEF = EnumProjectType.SDEF
        XML
        MPX
        mpd
        PrimaveraPMdb
        primaveraNetOracle
        AstaDataBase
    End Enum
    ''' <summary>
    ''' Picks the JDBC driver and URL form in ReadprimaveraNet. In ReadProject it also decides
    ''' whether a PrimaveraNet read becomes primaveraNet or primaveraNetOracle, and both of these go
    ''' to the same read method.
    ''' </summary>
    Public Enum EnumDataServerType
        MSSQL
        ORACLE
    End Enum

    ''' <summary>
    ''' The plan this object reads into and writes from. Reading appends TimeItem rows and links to
    ''' its ExcelGanttRows, and writing reads them back together with its DateScaler settings and
    ''' TimeItemLayouts.
    ''' </summary>
    Private planOwner As ExcelPlanDraw
    ''' <summary>
    ''' Path of the project file to read or write. For PrimaveraSqlite it names the SQLite database
    ''' placed in the JDBC URL.
    ''' </summary>
    Private _filename As String
    Private mppReader As net.sf.mpxj.mpp.MPPReader
    Private MPXreader As net.sf.mpxj.mpx.MPXReader
    Private XMLreader As net.sf.mpxj.mspdi.MSPDIReader
    Private MPDReader As net.sf.mpxj.mpd.MPDDatabaseReader
    Private PlannerReader As net.sf.mpxj.planner.PlannerReader
    Private PrimaveraReader As net.sf.mpxj.primavera.PrimaveraXERFileReader
    ''' <summary>
    ''' Serves both the SQLite read and the server Primavera reads, and each read replaces it with a
    ''' new reader.
    ''' </summary>
    Public PrimaveraNetReader As net.sf.mpxj.primavera.PrimaveraDatabaseReader
    Private PrimaveraPMReader As net.sf.mpxj.primavera.PrimaveraPMFileReader
    Private AstaReader As net.sf.mpxj.asta.AstaFileReader
    Private AstaDatabaseReader As net.sf.mpxj.asta.AstaDatabaseReader
    Private phoenixReader As net.sf.mpxj.phoenix.PhoenixReader
    Private fastrackReader As net.sf.mpxj.fasttrack.FastTrackReader
    Private GanttprojectReader As net.sf.mpxj.ganttproject.GanttProjectReader
    Private TurboProjectReader As net.sf.mpxj.turboproject.TurboProjectReader
    Private MPXwriter As net.sf.mpxj.mpx.MPXWriter
    Private MSPDIwriter As net.sf.mpxj.mspdi.MSPDIWriter
    Private PrimaveraPMwriter As net.sf.mpxj.primavera.PrimaveraPMFileWriter
    Private PlannerWriter As net.sf.mpxj.planner.PlannerWriter
    Private SDEFwriter As net.sf.mpxj.sdef.SDEFWriter
    Private PlannerWriterWrite As net.sf.mpxj.planner.PlannerWriter
    ''' <summary>
    ''' Flat list of all MPXJ tasks, summaries included, filled by whichever read method ran.
    ''' AddRowsByOutline walks it for outline level 1 tasks and reaches deeper tasks through their
    ''' child lists.
    ''' </summary>
    Private plane As java.util.List
    ''' <summary>
    ''' Holds the project just read, or the new project a Write method is building. CreateTimeItem
    ''' reads minutes per day from it to convert day-based lags and baselines, so it must be the
    ''' file the tasks came from.
    ''' </summary>
    Private mpxjfile As net.sf.mpxj.ProjectFile

    Private _projectType As EnumProjectType
    ''' <summary>
    ''' Starts as mpp, the zero member. A first ReadProject whose extension matches nothing for
    ''' MSProject, Primavera or Powerproject therefore dispatches to the mpp reader.
    ''' </summary>
    Private _fileFormat As EnumFileFormat
    Private _dataServerType As EnumDataServerType
    Private _primaveraServer As String
    Private _primaverDataBaseName As String
    Private _primaveraUser As String
    Private _primaveraPass As String
    ''' <summary>
    ''' The chosen project for the Primavera database reads. It is passed to setProjectID and also
    ''' used as the position in the list that readAll returns.
    ''' </summary>
    Public selectedProjectID As Integer
    ''' <summary>
    ''' Set from the INI file. When true, Writeintoplan builds predecessor links between the new
    ''' rows; when false, the rows come in without links from the file.
    ''' </summary>
    Private bAlwaysResourceAllocation As Boolean = True
    ''' <summary>
    ''' Set from the INI file. When true, CreateTimeItem widens each task to whole days before it
    ''' computes the period.
    ''' </summary>
    Private bTaskAsFinishPercent As Boolean = False
    ''' <summary>
    ''' This name is shared by CreateDefaultCalendar, which creates the calendar, and settaskvalue, which
    ''' looks it up.
    ''' </summary>
    Private defaultCalendarName As String = "Standard"
    ''' <summary>
    ''' Deepest outline level seen by AddRowsByOutline. Summary rows get TimeItemJibie equal to
    ''' maxtask minus their own level. A summary always has a deeper child, so its value is at least
    ''' 1, which keeps 0 for leaves.
    ''' </summary>
    Private maxtask As Integer = 0

    ''' <summary>
    ''' Builds an instance with no plan, no file name and no INI reading, so the option fields keep
    ''' their declared defaults.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Stores the plan and path, then loads the options from the INI file. An INI error is shown in
    ''' a message box and the defaults stay, so construction itself does not fail.
    ''' </summary>
    Public Sub New(ownerplan As ExcelPlanDraw, FileName As String)
        planOwner = ownerplan
        _filename = FileName
        Try
            ReadIniFile()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub ReadIniFile()
        ' The INI file sits in the add-in folder. ExcelAddinPath is concatenated directly with the
        ' file name, so it must end with a path separator.
        Dim file As System.IO.FileInfo = New System.IO.FileInfo(ExcelPlanModule.ExcelAddinPath + "mpxj.ini") ' <---------------- The INI File Name.
        Dim ini As New ReadWriteINIFile
        ' Without the file, both options keep their declared defaults: link building on, day
        ' snapping off.
        If (file.Exists) Then
            Using objReader As StreamReader = file.OpenText()
                ini.Contents = objReader.ReadToEnd()
                objReader.Close()
            End Using
            ' Only the exact text false turns link building off; any other value keeps it on.
            bAlwaysResourceAllocation = IIf(ini.GetValue("mpxjreadwrite", "always_Resource_Allocation") = "false", False, True)
            ' The rule is reversed here: only the exact text true turns day snapping on.
            bTaskAsFinishPercent = IIf(ini.GetValue("mpxjreadwrite", "Task_As_Finish_Percent") = "true", True, False)
        End If
    End Sub
    Public Sub ReadProject()
        ' The piece after the last dot is used as the extension. A name without a dot yields the
        ' whole name, which then matches no extension case.
        Dim nameParts() As String = _filename.Split(".")
        Dim extension As String
        Try
            ' The extension picks the reader only for MSProject, Primavera and Powerproject. An
            ' extension that matches nothing leaves _fileFormat at its previous value.
            Select Case Me.ProjectType
                Case EnumProjectType.MSProject
                    extension = CStr(nameParts.GetValue(nameParts.Length - 1)).ToLower
                    If extension = "mpp" Then
                        _fileFormat = EnumFileFormat.mpp
                    ElseIf extension = "mpt" Then
                        _fileFormat = EnumFileFormat.mpp
                    ElseIf extension = "mpx" Then
                        _fileFormat = EnumFileFormat.MPX
                    ElseIf extension = "xml" Then
                        _fileFormat = EnumFileFormat.XML
                    ElseIf extension = "mpd" Then
                        _fileFormat = EnumFileFormat.mpd
                    End If
                Case EnumProjectType.Primavera
                    extension = CStr(nameParts.GetValue(nameParts.Length - 1)).ToLower
                    If extension = "xer" Then
                        _fileFormat = EnumFileFormat.PrimaveraXer
                    ElseIf extension = "mpt" Then
                        _fileFormat = EnumFileFormat.PrimaveraPMdb
                    End If
                Case EnumProjectType.PrimaveraNet
                    Select Case Me.DataServerType
                        Case EnumDataServerType.MSSQL
                            _fileFormat = EnumFileFormat.primaveraNet
                        Case EnumDataServerType.ORACLE
                            _fileFormat = EnumFileFormat.primaveraNetOracle
                    End Select
                Case EnumProjectType.PrimaveraSqlite
                    _fileFormat = EnumFileFormat.ssrcADO
                Case EnumProjectType.Powerproject
                    extension = CStr(nameParts.GetValue(nameParts.Length - 1)).ToLower
                    If extension = "ppw" Then
                        _fileFormat = EnumFileFormat.Asta
                    ElseIf extension = "mdb" Then
                        _fileFormat = EnumFileFormat.AstaDataBase
                    End If
                Case EnumProjectType.Planer
                    _fileFormat = EnumFileFormat.PlannerXml
                Case EnumProjectType.Phoenix
                    _fileFormat = EnumFileFormat.phoenix
                Case EnumProjectType.Fastrack
                    _fileFormat = EnumFileFormat.fastrack
                Case EnumProjectType.GanttProject
                    _fileFormat = EnumFileFormat.GanttProjectXml
                Case EnumProjectType.TurboProject
                    _fileFormat = EnumFileFormat.TurboProject
                Case EnumProjectType.SDEF
                    _fileFormat = EnumFileFormat.SDEF
            End Select
            ' Each reader case leaves mpxjfile and plane set for Writeintoplan.
            Select Case _fileFormat
                Case EnumFileFormat.mpp
                    readMPPfile()
                Case EnumFileFormat.XML
                    readXMLfile()
                Case EnumFileFormat.MPX
                    readMPXfile()
                Case EnumFileFormat.mpd
                    readMPDfile()
                Case EnumFileFormat.PrimaveraXer
                    ReadPrimaveraFile()
                Case EnumFileFormat.PrimaveraPMdb
                    ReadprimaveraPMdb()
                Case EnumFileFormat.ssrcADO
                    ReadprimaveraSSR()
                Case EnumFileFormat.primaveraNet
                    ReadprimaveraNet()
                Case EnumFileFormat.primaveraNetOracle
                    ReadprimaveraNet()
                Case EnumFileFormat.Asta
                    ReadAstaFile()
                Case EnumFileFormat.AstaDataBase
                    ReadAstaDataBase()
                Case EnumFileFormat.PlannerXml
                    ReadPlannerXML()
                Case EnumFileFormat.phoenix
                    ReadPhoenixProject()
                Case EnumFileFormat.fastrack
                    ReadFastrackProject()
                Case EnumFileFormat.GanttProjectXml
                    ReadGanttprojectProject()
                Case EnumFileFormat.TurboProject
                    ReadTurboProject()
                Case EnumFileFormat.SDEF
            End Select
            ' Runs only after the reader succeeds. An exception from a reader skips this call and
            ' is shown in a message box titled ReadProject.
            Writeintoplan()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "ReadProject")
        End Try

    End Sub
    ''' <summary>
    ''' The order matters. Rows must exist before CreateTimeItemLinks scans them for predecessors, and
    ''' WriteRowKeysAndRelations needs both rows and links to build keys and relation text.
    ''' </summary>
    Private Sub Writeintoplan()
        ' An error in any step stops the remaining steps and is shown in a message box, but rows
        ' already added stay in the plan.
        Try
            setbaondarylink()
            AddRowsByOutline(plane)
            ' The INI option decides whether predecessor links are built at all; rows are added
            ' either way.
            If bAlwaysResourceAllocation Then
                CreateTimeItemLinks()
            End If
            addlinkitem()
            WriteRowKeysAndRelations()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Writeintoplan")
        End Try
    End Sub
    Private Sub readMPPfile()
        ' Each file reader below follows the same pattern. A new reader parses _filename into
        ' mpxjfile, and plane takes every task of the project, summaries included.
        mppReader = New net.sf.mpxj.mpp.MPPReader
        mpxjfile = mppReader.read(_filename)
        plane = mpxjfile.getAllTasks()
    End Sub
    Private Sub readMPXfile()
        MPXreader = New net.sf.mpxj.mpx.MPXReader
        mpxjfile = MPXreader.read(_filename)
        plane = mpxjfile.getAllTasks()
    End Sub
    Private Sub readXMLfile()

        XMLreader = New net.sf.mpxj.mspdi.MSPDIReader()
        mpxjfile = XMLreader.read(_filename)
        plane = mpxjfile.getAllTasks
    End Sub
    Private Sub readMPDfile()
        MPDReader = New net.sf.mpxj.mpd.MPDDatabaseReader
        mpxjfile = MPDReader.read(_filename)
        plane = mpxjfile.getAllTasks()
    End Sub
    Private Sub ReadPlannerFile()
        PlannerReader = New net.sf.mpxj.planner.PlannerReader
        mpxjfile = PlannerReader.read(_filename)
        plane = mpxjfile.getAllTasks
    End Sub
    Private Sub ReadPrimaveraFile()
        PrimaveraReader = New net.sf.mpxj.primavera.PrimaveraXERFileReader
        mpxjfile = PrimaveraReader.read(_filename)
        plane = mpxjfile.getAllTasks()
    End Sub
    Private Sub ReadprimaveraPMdb()
        PrimaveraPMReader = New net.sf.mpxj.primavera.PrimaveraPMFileReader
        mpxjfile = PrimaveraPMReader.read(_filename)
        plane = mpxjfile.getAllTasks
    End Sub
    ''' <summary>
    ''' Reads the chosen project from a Primavera SQLite database over JDBC instead of parsing a
    ''' file.
    ''' </summary>
    Private Sub ReadprimaveraSSR()
        PrimaveraNetReader = New net.sf.mpxj.primavera.PrimaveraDatabaseReader

        Dim cn As java.sql.Connection
        Dim props As java.util.Properties = New java.util.Properties()
        ' Here _filename is the SQLite file chosen in the Primavera database dialog. It is
        ' opened read-only and, as SQLite has no accounts, without a login.
        props.setProperty("readOnly", "true")
        ' The connection is opened before the Try, so a failure here leaves nothing to close and
        ' is handled by ReadProject.
        cn = java.sql.DriverManager.getConnection("jdbc:sqlite:" + _filename, props)
        Try
            ' The project is taken from readAll's list at position selectedProjectID.
            PrimaveraNetReader.setProjectID(selectedProjectID)
            PrimaveraNetReader.setConnection(cn)
            mpxjfile = PrimaveraNetReader.readAll().get(selectedProjectID)
            plane = mpxjfile.getAllTasks()
        Finally
            ' Closing in Finally releases the read-only SQLite file even when reading fails.
            cn.close()
        End Try
    End Sub
    ''' <summary>
    ''' Opens a connection to the Primavera database server with the stored login and reads the
    ''' chosen project through the database reader.
    ''' </summary>
    Private Sub ReadprimaveraNet()
        Dim cn As java.sql.Connection
        PrimaveraNetReader = New net.sf.mpxj.primavera.PrimaveraDatabaseReader
        Select Case Me.DataServerType
            Case EnumDataServerType.MSSQL
                ' Connects to SQL Server through the jTDS driver. The database name goes in as a
                ' URL property, and the login comes from PrimaveraUser and PrimaveraPass.
                cn = java.sql.DriverManager.getConnection("jdbc:jtds:sqlserver://" + PrimaveraServer + ";databaseName=" + PrimaverDataBaseName, PrimaveraUser, PrimaveraPass)
            Case EnumDataServerType.ORACLE
                ' Connects to Oracle through the thin driver, with PrimaverDataBaseName placed
                ' after the host and a colon in the URL.
                cn = java.sql.DriverManager.getConnection("jdbc:oracle:thin:@" + PrimaveraServer + ":" + PrimaverDataBaseName, PrimaveraUser, PrimaveraPass)
        End Select
        Try
            PrimaveraNetReader.setConnection(cn)
            PrimaveraNetReader.setProjectID(selectedProjectID)
            If Not PrimaveraNetReader Is Nothing Then
                mpxjfile = PrimaveraNetReader.readAll().get(selectedProjectID)
                plane = mpxjfile.getAllTasks()
            End If
        Finally
            ' cn stays Nothing when the server type matches neither case, so the close is guarded.
            If Not cn Is Nothing Then
                cn.close()
            End If
        End Try
    End Sub
    Private Sub ReadAstaFile()
        AstaReader = New net.sf.mpxj.asta.AstaFileReader()
        mpxjfile = AstaReader.read(_filename)
        plane = mpxjfile.getAllTasks
    End Sub
    Private Sub ReadAstaDataBase()
        AstaDatabaseReader = New net.sf.mpxj.asta.AstaDatabaseReader
        mpxjfile = AstaDatabaseReader.read(_filename)
        plane = mpxjfile.getAllTasks
    End Sub
    Private Sub ReadPlannerXML()
        PlannerReader = New net.sf.mpxj.planner.PlannerReader
        mpxjfile = PlannerReader.read(_filename)
        plane = mpxjfile.getAllTasks
    End Sub
    Private Sub ReadPhoenixProject()
        phoenixReader = New net.sf.mpxj.phoenix.PhoenixReader
        mpxjfile = phoenixReader.read(_filename)
        plane = mpxjfile.getAllTasks
    End Sub
    Private Sub ReadFastrackProject()
        fastrackReader = New net.sf.mpxj.fasttrack.FastTrackReader
        mpxjfile = fastrackReader.read(_filename)
        plane = mpxjfile.getAllTasks
    End Sub
    Private Sub ReadGanttprojectProject()
        GanttprojectReader = New net.sf.mpxj.ganttproject.GanttProjectReader
        mpxjfile = GanttprojectReader.read(_filename)
        plane = mpxjfile.getAllTasks
    End Sub
    Private Sub ReadTurboProject()
        TurboProjectReader = New net.sf.mpxj.turboproject.TurboProjectReader
        mpxjfile = TurboProjectReader.read(_filename)
        plane = mpxjfile.getAllTasks
    End Sub
    ''' <summary>
    ''' Adds one row per task to the plan in outline order and marks which rows are summaries.
    ''' </summary>
    Private Sub AddRowsByOutline(tasks As java.util.List)
        Dim i As Integer = 0
        Dim row As TimeItem

        ' The first pass finds the deepest outline level, so that summary rows can be given
        ' maxtask minus their level. Tasks without an outline level are ignored in both passes.
        For i = 0 To tasks.size - 1
            If Not CType(tasks.[get](i), net.sf.mpxj.Task).getOutlineLevel() Is Nothing Then
                maxtask = Math.Max(maxtask, CType(tasks.[get](i), net.sf.mpxj.Task).getOutlineLevel().intValue())
            End If
        Next


        ' In the second pass only outline level 1 tasks start a walk, and AddChildRows then adds
        ' each subtree depth first. Every summary row is therefore followed directly by its
        ' descendants, the order BuildProjectFile relies on.
        For i = 0 To tasks.size - 1
            If Not CType(tasks.[get](i), net.sf.mpxj.Task).getOutlineLevel() Is Nothing Then
                If CType(tasks.[get](i), net.sf.mpxj.Task).getOutlineLevel().intValue() = 1 Then
                    row = CreateTimeItem(CType(tasks.[get](i), net.sf.mpxj.Task))
                    planOwner.ExcelGanttRows.Add(row)
                    If CType(tasks.[get](i), net.sf.mpxj.Task).getChildTasks().size > 0 Then
                        ' Example: with maxtask 3, a level 1 summary gets 2, and a level 2 summary
                        ' under it gets 1. Leaf rows get 0.
                        row.TimeItemJibie = maxtask - CType(tasks.[get](i), net.sf.mpxj.Task).getOutlineLevel().intValue()
                        row.TimeItemType = ExcelPlanModule.TimeItemTypeEnum.NormalTimeItem
                        ' Summary rows take the third layout when the plan has at least three.
                        ' Otherwise they keep the layout CreateTimeItem gave them.
                        If planOwner.TimeItemLayouts.Count >= 3 Then
                            row.TimeItemLayoutName = planOwner.TimeItemLayouts(2)._name
                        End If
                        ' Name and code are set again here because CreateTimeItem returns
                        ' before setting them when a task has no start date.
                        row.TimeItemCode = IIf(Not CType(tasks.[get](i), net.sf.mpxj.Task).getText(1) Is Nothing, CType(tasks.[get](i), net.sf.mpxj.Task).getText(1), CType(tasks.[get](i), net.sf.mpxj.Task).getWBS())
                        row.TimeItemName = CType(tasks.[get](i), net.sf.mpxj.Task).getName()
                        AddChildRows(CType(tasks.[get](i), net.sf.mpxj.Task).getChildTasks())
                    Else
                        ' A level 1 task with no children becomes a plain leaf row.
                        row.TimeItemJibie = 0
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds each task of a child list as a row and recurses into its children right after it, which
    ''' gives depth-first order. Leaves get TimeItemJibie 0; summaries get the same layout, code and
    ''' name treatment as in AddRowsByOutline.
    ''' </summary>
    Private Sub AddChildRows(tasks As java.util.List)
        Dim i As Integer = 0
        Dim row As TimeItem
        For i = 0 To tasks.size - 1
            row = CreateTimeItem(CType(tasks.[get](i), net.sf.mpxj.Task))
            planOwner.ExcelGanttRows.Add(row)

            If CType(tasks.[get](i), net.sf.mpxj.Task).getChildTasks().size = 0 Then
                row.TimeItemJibie = 0
            Else
                row.TimeItemJibie = maxtask - CType(tasks.[get](i), net.sf.mpxj.Task).getOutlineLevel().intValue()
                row.TimeItemType = ExcelPlanModule.TimeItemTypeEnum.NormalTimeItem
                If planOwner.TimeItemLayouts.Count >= 3 Then
                    row.TimeItemLayoutName = planOwner.TimeItemLayouts(2)._name
                End If
                row.TimeItemCode = IIf(Not CType(tasks.[get](i), net.sf.mpxj.Task).getText(1) Is Nothing, CType(tasks.[get](i), net.sf.mpxj.Task).getText(1), CType(tasks.[get](i), net.sf.mpxj.Task).getWBS())
                row.TimeItemName = CType(tasks.[get](i), net.sf.mpxj.Task).getName()

                AddChildRows(CType(tasks.[get](i), net.sf.mpxj.Task).getChildTasks())
            End If
        Next
    End Sub
    Private Sub setbaondarylink()
    End Sub
    ''' <summary>
    ''' Converts one MPXJ task into a TimeItem. Its TaskLinkData keeps the unique ID, leaf
    ''' predecessors, link codes, lags in ticks and the baseline duration in hours for
    ''' CreateTimeItemLinks.
    ''' </summary>
    Private Function CreateTimeItem(task As net.sf.mpxj.Task) As TimeItem
        Dim i As Integer
        Dim newTimeItem As New TimeItem(Nothing)
        Dim linkData As New TaskLinkData
        ' Every list is created even when the task is cut short below. CreateTimeItemLinks can
        ' therefore read Predecessors.Count on any row.
        linkData.Predecessors = New ArrayList()
        linkData.LinkTypes = New ArrayList()
        linkData.LagValues = New ArrayList()
        linkData.SpareValues = New ArrayList()
        linkData.ReservedValues = New ArrayList()
        linkData.BaselineDurations = New ArrayList()
        ' A task without a start yields a bare row with no dates and no constraint. Its link data
        ' has no predecessors and UniqueId 0.
        If task.getStart Is Nothing Then
            newTimeItem.UserReference = linkData
            Return newTimeItem
        End If
        ' A failure while reading the name or code is swallowed and leaves those fields unset, so
        ' the import carries on with the rest of the task.
        Try
            newTimeItem.TimeItemName = task.getName()
            ' Custom text field 1 takes precedence over the WBS as the row code. BuildProjectFile
            ' later writes the code back to both.
            newTimeItem.TimeItemCode = IIf(Not task.getText(1) Is Nothing, task.getText(1), task.getWBS())
        Catch ex As Exception

        End Try

        If Not task.getStart Is Nothing Then
            newTimeItem.TimeItemEStarTime = ToDate(task.getStart)
        Else
            newTimeItem.TimeItemEStarTime = Date.Now
        End If
        ' A missing finish becomes the current time, and the clamp below keeps it from falling
        ' before the start.
        If Not task.getFinish Is Nothing Then
            newTimeItem.TimeItemEEndTime = ToDate(task.getFinish)
        Else
            newTimeItem.TimeItemEEndTime = Date.Now
        End If
        If Not task.getPercentageComplete Is Nothing Then
            ' MPXJ gives a percentage and the row stores a fraction, so 75 becomes 0.75.
            newTimeItem.FinishPercentage = task.getPercentageComplete().floatValue() / 100
        End If
        ' An end before the start is raised to the start, which gives a zero period instead of a
        ' negative one.
        If newTimeItem.TimeItemEEndTime < newTimeItem.TimeItemEStarTime Then
            newTimeItem.TimeItemEEndTime = newTimeItem.TimeItemEStarTime
        End If
        If bTaskAsFinishPercent Then
            ' Snapping happens before the period is computed, so the period covers whole days.
            SnapToResolution(newTimeItem, TimeResolution.days)
        End If
        ' The period is in .NET ticks of 100 ns. A task from 08:00 to 17:00 spans 9 hours, or
        ' 324,000,000,000 ticks. With day snapping the same task runs from 00:00 to 23:59:59, or
        ' 863,990,000,000 ticks.
        newTimeItem.TimeItemPeriod = (newTimeItem.TimeItemEEndTime.Subtract(newTimeItem.TimeItemEStarTime)).Ticks
        ' Milestones become start milestones and take the fourth layout of the plan.
        If task.getMilestone Then
            newTimeItem.TimeItemType = ExcelPlanModule.TimeItemTypeEnum.Milestone_Start
            newTimeItem.TimeItemLayoutName = planOwner.TimeItemLayouts(3)._name
        End If
        ' Each constraint type is compared by reference with the MPXJ enum constants. A task with
        ' no constraint type matches none of them and keeps the row's default limit type.
        If task.getConstraintType Is net.sf.mpxj.ConstraintType.AS_SOON_AS_POSSIBLE Then
            newTimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.Early
        End If
        If task.getConstraintType Is net.sf.mpxj.ConstraintType.AS_LATE_AS_POSSIBLE Then
            newTimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.Late
        End If
        If task.getConstraintType Is net.sf.mpxj.ConstraintType.FINISH_NO_EARLIER_THAN Then
            newTimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.NotEarlyFinished
        End If
        If task.getConstraintType Is net.sf.mpxj.ConstraintType.FINISH_NO_LATER_THAN Then
            newTimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.MustFinishedBefore
        End If
        If task.getConstraintType Is net.sf.mpxj.ConstraintType.MUST_FINISH_ON Then
            newTimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.MustFinishedAt
        End If
        If task.getConstraintType Is net.sf.mpxj.ConstraintType.MUST_START_ON Then
            newTimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.MustStartAt
        End If
        If task.getConstraintType Is net.sf.mpxj.ConstraintType.START_NO_EARLIER_THAN Then
            newTimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.NotEarlyStart
        End If
        If task.getConstraintType Is net.sf.mpxj.ConstraintType.START_NO_LATER_THAN Then
            newTimeItem.TimeItemLimitType = TimeItem.TimeLimitEnum.MustStartBefore
        End If
        ' The constraint date is kept whatever the constraint type; without a date the current
        ' time is stored.
        If Not task.getConstraintDate Is Nothing Then
            newTimeItem.LimitedTime = ToDate(task.getConstraintDate)
        Else
            newTimeItem.LimitedTime = Date.Now
        End If

        Dim predecessors As java.util.List = task.getPredecessors
        ' Other rows' Predecessors entries are matched against this unique ID in
        ' CreateTimeItemLinks.
        linkData.UniqueId = task.getUniqueID.intValue
        If Not predecessors Is Nothing Then
            For i = 0 To predecessors.size - 1
                ' Only predecessors with no child tasks are kept, so links to summary tasks are
                ' dropped. Predecessors, LagValues and LinkTypes are read back by the same index j
                ' in CreateTimeItemLinks.
                If CType(predecessors.[get](i), net.sf.mpxj.Relation).getTargetTask.getChildTasks().size() = 0 Then
                    linkData.Predecessors.Add(CType(predecessors.[get](i), net.sf.mpxj.Relation).getTargetTask().getUniqueID().intValue())
                    ' Lags are converted to ticks according to their unit text. Hours are
                    ' multiplied by 36,000,000,000, minutes by 600,000,000, and days go through
                    ' the project's minutes per day. Example: a 2 day lag at 480 minutes per day
                    ' is 2 × 480 × 600,000,000 = 576,000,000,000 ticks, or 16 hours. Any other
                    ' unit stores 0.
                    Select Case CType(predecessors.[get](i), net.sf.mpxj.Relation).getLag.getUnits().toString()
                        Case "h"
                            linkData.LagValues.Add(CType(predecessors.[get](i), net.sf.mpxj.Relation).getLag.getDuration * 36000000000.0)
                        Case "d"
                            linkData.LagValues.Add(CType(predecessors.[get](i), net.sf.mpxj.Relation).getLag.getDuration * mpxjfile.getProjectProperties().getMinutesPerDay().intValue * 600000000.0)
                        Case "m"
                            linkData.LagValues.Add(CType(predecessors.[get](i), net.sf.mpxj.Relation).getLag.getDuration * 600000000.0)
                        Case Else
                            linkData.LagValues.Add(0)
                    End Select
                    ' Stored as TimeItemLinkStyle values, which CreateTimeItemLinks casts back: SS 0,
                    ' SF 1, FS 2, FF 3.
                    If CType(predecessors.[get](i), net.sf.mpxj.Relation).getType Is net.sf.mpxj.RelationType.START_START Then
                        linkData.LinkTypes.Add(TimeItemLinkStyle.StartToStart)
                    End If
                    If CType(predecessors.[get](i), net.sf.mpxj.Relation).getType Is net.sf.mpxj.RelationType.START_FINISH Then
                        linkData.LinkTypes.Add(TimeItemLinkStyle.StartToStop)
                    End If
                    If CType(predecessors.[get](i), net.sf.mpxj.Relation).getType Is net.sf.mpxj.RelationType.FINISH_START Then
                        linkData.LinkTypes.Add(TimeItemLinkStyle.StopToStart)
                    End If
                    If CType(predecessors.[get](i), net.sf.mpxj.Relation).getType Is net.sf.mpxj.RelationType.FINISH_FINISH Then
                        linkData.LinkTypes.Add(TimeItemLinkStyle.StopToStop)
                    End If
                End If
            Next
        End If
        ' Only a task with a baseline duration gets an entry, so BaselineDurations holds zero or
        ' one value.
        If Not task.getBaselineDuration Is Nothing Then
            ' houzhui takes the last character of the duration's text, and the branches below read
            ' it as the unit.
            Dim houzhui As String = Mid(task.getBaselineDuration().toString(), task.getBaselineDuration().toString().Length, 1)
            If houzhui = "d" Then
                ' Days become hours through minutes per day. For example, 2 days at 480 minutes
                ' per day is 2 × 8 = 16 hours. The division is floating point, so 450 minutes per
                ' day gives 7.5 hours per day.
                linkData.BaselineDurations.Add(CSng(task.getBaselineDuration().getDuration() * (mpxjfile.getProjectProperties().getMinutesPerDay().intValue / 60)))
            ElseIf houzhui = "h" Then
                linkData.BaselineDurations.Add(CSng(task.getBaselineDuration().getDuration()))
            ElseIf houzhui = "m" Then
                linkData.BaselineDurations.Add(CSng(task.getBaselineDuration().getDuration() / 60))
            Else
                ' Any other unit text stores 1.
                linkData.BaselineDurations.Add(1)
            End If
        End If
        ' UserReference is the only place CreateTimeItemLinks finds this link data.
        newTimeItem.UserReference = linkData
        Return newTimeItem
    End Function
    ''' <summary>
    ''' Turns the predecessor IDs stored on each row into TimeItemRelation links. Every row must
    ''' carry a TaskLinkData, as rows from CreateTimeItem do.
    ''' </summary>
    Private Sub CreateTimeItemLinks()
        Dim i, j, n As Integer
        Dim objTimeItem As TimeItem
        Dim objBaseTimeItem As TimeItem
        Dim linkStyle As TimeItemLinkStyle
        Dim linkData As TaskLinkData
        ' For every row that has predecessors, each predecessor ID is searched across all rows.
        ' The cost therefore grows with the number of rows squared times the number of
        ' predecessors.
        For i = 0 To planOwner.ExcelGanttRows.Count - 1
            linkData = CType(planOwner.ExcelGanttRows(i).UserReference, TaskLinkData)
            If linkData.Predecessors.Count > 0 Then
                objBaseTimeItem = planOwner.ExcelGanttRows(i)
                For j = 0 To linkData.Predecessors.Count - 1
                    ' The link type at the same index j was stored as a TimeItemLinkStyle value
                    ' and is cast back here.
                    linkStyle = CType(linkData.LinkTypes(j), TimeItemLinkStyle)
                    For n = 0 To planOwner.ExcelGanttRows.Count - 1
                        ' The first row whose UniqueId matches wins. An ID with no matching row,
                        ' such as a task without an outline level, creates no link.
                        If linkData.Predecessors(j) = CType(planOwner.ExcelGanttRows(n).UserReference, TaskLinkData).UniqueId Then
                            objTimeItem = planOwner.ExcelGanttRows(n)
                            ' The matched predecessor row is passed before the row that owns the
                            ' predecessor list.
                            Dim timeItemLink As New TimeItemRelation(planOwner.ExcelGanttRows.TimeItemLinks, objTimeItem, objBaseTimeItem)
                            timeItemLink.TimeItemLinkStyle = linkStyle
                            ' Tag carries the lag in ticks, converted to Long.
                            timeItemLink.Tag = CLng(linkData.LagValues(j))
                            ' Negative lags are cleared to 0 for start-to-start, start-to-finish
                            ' and finish-to-finish links, so only finish-to-start links keep a
                            ' lead. Example: an SS lag of -36,000,000,000 ticks becomes 0, while
                            ' the same lag on an FS link stays.
                            If (timeItemLink.TimeItemLinkStyle = TimeItemLinkStyle.StartToStart Or timeItemLink.TimeItemLinkStyle = TimeItemLinkStyle.StartToStop Or timeItemLink.TimeItemLinkStyle = TimeItemLinkStyle.StopToStop) And timeItemLink.Tag < 0 Then
                                timeItemLink.Tag = 0
                            End If
                            timeItemLink.TagType = 1
                            planOwner.ExcelGanttRows.TimeItemLinks.AddLink(timeItemLink)
                            Exit For
                        End If
                    Next
                Next
            End If
        Next
    End Sub
    Private Sub addlinkitem()
    End Sub
    ''' <summary>
    ''' Gives each row its sheet row number and key, then writes the links starting at each row as
    ''' relation text.
    ''' </summary>
    Private Sub WriteRowKeysAndRelations()
        Dim i, j As Integer
        Dim link As TimeItemRelation
        Dim links As ArrayList
        For i = 0 To planOwner.ExcelGanttRows.Count - 1
            ' Row i goes to sheet row startganttrownum + 3 + i. Keys follow the row order: T0, T1
            ' and so on.
            planOwner.ExcelGanttRows(i).TimeItemRowNum = i + planOwner.startganttrownum + 3
            planOwner.ExcelGanttRows(i).TimeItemKey = "T" & i.ToString()
        Next
        ' All keys are assigned in the first loop before any are read here, because a link can
        ' target a row later in the list.
        For i = 0 To planOwner.ExcelGanttRows.Count - 1
            links = planOwner.ExcelGanttRows.TimeItemLinks.GetLinksFromStart(planOwner.ExcelGanttRows(i))
            For j = 0 To links.Count - 1
                link = CType(links(j), TimeItemRelation)
                ' Each link appends key:typeLag, with commas between the links of one row, added
                ' to whatever text the row already had. Example: links to T5 as FS with no lag and
                ' to T7 as SS with one hour give T5:FS0,T7:SS36000000000.
                planOwner.ExcelGanttRows(i).TimeItemRelation = planOwner.ExcelGanttRows(i).TimeItemRelation & link.Target.TimeItemKey & ":"
                Select Case link.TimeItemLinkStyle
                    Case TimeItemLinkStyle.StartToStart
                        planOwner.ExcelGanttRows(i).TimeItemRelation = planOwner.ExcelGanttRows(i).TimeItemRelation & "SS"
                    Case TimeItemLinkStyle.StartToStop
                        planOwner.ExcelGanttRows(i).TimeItemRelation = planOwner.ExcelGanttRows(i).TimeItemRelation & "SF"
                    Case TimeItemLinkStyle.StopToStart
                        planOwner.ExcelGanttRows(i).TimeItemRelation = planOwner.ExcelGanttRows(i).TimeItemRelation & "FS"
                    Case TimeItemLinkStyle.StopToStop
                        planOwner.ExcelGanttRows(i).TimeItemRelation = planOwner.ExcelGanttRows(i).TimeItemRelation & "FF"
                End Select
                ' The lag is written in raw ticks, as stored in Tag.
                planOwner.ExcelGanttRows(i).TimeItemRelation = planOwner.ExcelGanttRows(i).TimeItemRelation & link.Tag.ToString()
                If j < links.Count - 1 Then
                    planOwner.ExcelGanttRows(i).TimeItemRelation = planOwner.ExcelGanttRows(i).TimeItemRelation & ","
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Only the days resolution is handled. The start moves back to 00:00:00 and the end forward to
    ''' 23:59:59 on their own dates, and any other resolution leaves the item unchanged.
    ''' </summary>
    Private Sub SnapToResolution(item As TimeItem, resolution As TimeResolution)
        Select Case resolution
            Case TimeResolution.days
                item.TimeItemEStarTime = New Date(item.TimeItemEStarTime.Year, item.TimeItemEStarTime.Month, item.TimeItemEStarTime.Day, 0, 0, 0)
                item.TimeItemEEndTime = New Date(item.TimeItemEEndTime.Year, item.TimeItemEEndTime.Month, item.TimeItemEEndTime.Day, 23, 59, 59)
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' java.util.Date holds UTC milliseconds since 1970. Subtracting getTimezoneOffset, which is
    ''' UTC minus local time in minutes, yields the local wall-clock time. Example: in a zone eight
    ''' hours ahead of UTC the offset is -480, so 480 minutes are added. Any failure, including a
    ''' null date, returns the current time.
    ''' </summary>
    Private Function ToDate(value As java.util.Date) As Date
        Try
            Dim epoch As New Date(1970, 1, 1)
            ToDate = epoch.AddMilliseconds(value.getTime() - (value.getTimezoneOffset()) * 60 * 1000)
        Catch ex As Exception
            ToDate = Date.Now
        End Try


    End Function
    ''' <summary>
    ''' Builds a java.util.Date from local fields with the deprecated field constructor. That
    ''' constructor takes the year minus 1900 and a zero-based month, and milliseconds are dropped.
    ''' </summary>
    Private Function ToJavaDate(value As Date) As java.util.Date
        ToJavaDate = New java.util.Date(value.Year - 1900, value.Month - 1, value.Day, value.Hour, value.Minute, value.Second)
    End Function
    ''' <summary>
    ''' Every write method follows the same path: a fresh ProjectFile, BuildProjectFile to fill it
    ''' from the plan, then the format's writer saves it to _filename.
    ''' </summary>
    Public Sub WriteMPXProject()
        MPXwriter = New net.sf.mpxj.mpx.MPXWriter
        mppReader = New net.sf.mpxj.mpp.MPPReader
        mpxjfile = New net.sf.mpxj.ProjectFile
        BuildProjectFile()
        ' Locale defaults are switched on for the MPX output after the project is built.
        MPXwriter.setUseLocaleDefaults(True)
        MPXwriter.write(mpxjfile, _filename)
    End Sub
    Public Sub WriteXMLProject()
        MSPDIwriter = New net.sf.mpxj.mspdi.MSPDIWriter
        mppReader = New net.sf.mpxj.mpp.MPPReader
        mpxjfile = New net.sf.mpxj.ProjectFile
        ' The MSPDI XML save version is set before the project is built.
        MSPDIwriter.setSaveVersion(net.sf.mpxj.mspdi.SaveVersion.Project2003)
        BuildProjectFile()
        MSPDIwriter.write(mpxjfile, _filename)
    End Sub
    Public Sub WritePrimaveraPM()
        PrimaveraPMwriter = New net.sf.mpxj.primavera.PrimaveraPMFileWriter
        mpxjfile = New net.sf.mpxj.ProjectFile
        BuildProjectFile()
        PrimaveraPMwriter.write(mpxjfile, _filename)
    End Sub
    Public Sub WritePlanner()
        PlannerWriter = New net.sf.mpxj.planner.PlannerWriter
        mpxjfile = New net.sf.mpxj.ProjectFile
        BuildProjectFile()
        PlannerWriter.write(mpxjfile, _filename)
    End Sub
    Public Sub WriteSDEFProject()
        SDEFwriter = New net.sf.mpxj.sdef.SDEFWriter
        mpxjfile = New net.sf.mpxj.ProjectFile
        mppReader = New net.sf.mpxj.mpp.MPPReader
        BuildProjectFile()
        ' SDEF is written through a stream opened here and closed in Finally, even if writing
        ' fails.
        Dim output As java.io.OutputStream = New java.io.FileOutputStream(_filename)
        Try
            SDEFwriter.write(mpxjfile, output)
        Finally
            output.close()
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the MPXJ task tree from each row's TimeItemJibie. Slot k of mpxjtask holds the most
    ''' recent task at level k. Rows at MaxClass become top-level tasks, and other rows become
    ''' children of the latest task one level up. Rows must arrive parent before children, which is
    ''' the order AddRowsByOutline produces.
    ''' </summary>
    Private Sub BuildProjectFile()
        Dim i, e As Integer
        ' Automatic WBS and task IDs let MPXJ number the tasks as they are added.
        mpxjfile.getProjectConfig().setAutoWBS(True)
        mpxjfile.getProjectConfig().setAutoTaskID(True)

        ' Project start and finish come from the plan's overall range and are converted to
        ' local-field Java dates.
        mpxjfile.getProjectProperties().setStartDate(ToJavaDate(planOwner.ExcelGanttRows.ProjectStartTime))
        mpxjfile.getProjectProperties().setFinishDate(ToJavaDate(planOwner.ExcelGanttRows.ProjectEndTime))
        ' Thirty days per month and 1440 minutes per day treat every day as 24 working hours,
        ' which matches the all-day calendar that CreateDefaultCalendar builds.
        mpxjfile.getProjectProperties().setDaysPerMonth(java.lang.Integer.valueOf(30))
        mpxjfile.getProjectProperties().setMinutesPerDay(java.lang.Integer.valueOf(1440))
        ' The week start follows the plan's date scaler through ToMpxjDay, and the default work
        ' units follow its background scale.
        mpxjfile.getProjectProperties().setWeekStartDay(ToMpxjDay(planOwner.DateScaler.StartOfWeek))
        mpxjfile.getProjectProperties().setName("")
        SetDefaultWorkUnits(planOwner.DateScaler.BackGroundScale)
        ' The calendar must exist before any task, because settaskvalue looks it up by the
        ' defaultCalendarName.
        CreateDefaultCalendar()
        ' The array has MaxClass + 1 slots, 0 through MaxClass, one for each TimeItemJibie value.
        Dim mpxjtask(planOwner.ExcelGanttRows.MaxClass) As net.sf.mpxj.Task
        For i = 0 To planOwner.ExcelGanttRows.Count - 1
            ' Rows with TimeItemJibie 0 are leaf tasks and get full values through settaskvalue.
            ' Other rows are summaries and get only code and name.
            If planOwner.ExcelGanttRows(i).TimeItemJibie = 0 Then
                If i > 0 Then
                    ' Example with MaxClass 2 and rows A 2, B 1, c 0, d 0, E 1, f 0. A is top
                    ' level and B is added under A. c follows a summary, so it goes under slot 1,
                    ' which is B. d follows a leaf and joins c's parent B. E goes under A, and f
                    ' goes under E.
                    If planOwner.ExcelGanttRows(i - 1).TimeItemJibie > 0 Then
                        ' When the previous summary sits more than one level above the leaf, its
                        ' task is copied down to slot 1 so that the leaf lands directly under it.
                        ' Example: A at 2 followed by leaf x copies A into slot 1, and x is then
                        ' added under A.
                        For e = planOwner.ExcelGanttRows(i - 1).TimeItemJibie - 1 To 1 Step -1
                            mpxjtask(e) = mpxjtask(e + 1)
                        Next
                        mpxjtask(0) = mpxjtask(1).addTask
                    Else
                        ' A leaf after a leaf becomes its sibling, either under the same parent or
                        ' at top level when the previous leaf had no parent.
                        If mpxjtask(0).getParentTask Is Nothing Then
                            mpxjtask(0) = mpxjfile.addTask()
                        Else
                            mpxjtask(0) = mpxjtask(0).getParentTask.addTask()
                        End If
                    End If
                Else
                    ' When the first row is a leaf, it starts at top level.
                    mpxjtask(0) = mpxjfile.addTask()
                End If
                settaskvalue(planOwner.ExcelGanttRows(i), mpxjtask(0))
            Else
                ' Summary rows at MaxClass are top level. Other summaries go under the latest task
                ' one level up.
                If planOwner.ExcelGanttRows(i).TimeItemJibie = planOwner.ExcelGanttRows.MaxClass Then
                    mpxjtask(planOwner.ExcelGanttRows(i).TimeItemJibie) = mpxjfile.addTask()
                Else
                    mpxjtask(planOwner.ExcelGanttRows(i).TimeItemJibie) = mpxjtask(planOwner.ExcelGanttRows(i).TimeItemJibie + 1).addTask
                End If
                mpxjtask(planOwner.ExcelGanttRows(i).TimeItemJibie).setWBS(planOwner.ExcelGanttRows(i).TimeItemCode)
                mpxjtask(planOwner.ExcelGanttRows(i).TimeItemJibie).setText(1, planOwner.ExcelGanttRows(i).TimeItemCode)
                mpxjtask(planOwner.ExcelGanttRows(i).TimeItemJibie).setWBSLevel(planOwner.ExcelGanttRows(i).TimeItemCode)
                mpxjtask(planOwner.ExcelGanttRows(i).TimeItemJibie).setName(planOwner.ExcelGanttRows(i).TimeItemName)
            End If
        Next
        ' Links are added last, after settaskvalue has stored each leaf task's unique ID in its
        ' row.
        addwritelinkitem()
    End Sub
    ''' <summary>
    ''' Maps the plan's background scale to default work units. Quarters also map to YEARS, and
    ''' other values leave the default.
    ''' </summary>
    Private Sub SetDefaultWorkUnits(scale As TimeResolution)
        ' Minute and ten-minute scales map to minutes, and the three hour scales map to hours.
        Select Case scale
            Case TimeResolution.minutes, TimeResolution.minutes10
                mpxjfile.getProjectProperties().setDefaultWorkUnits(net.sf.mpxj.TimeUnit.MINUTES)
            Case TimeResolution.hours, TimeResolution.hours3, TimeResolution.hours6
                mpxjfile.getProjectProperties().setDefaultWorkUnits(net.sf.mpxj.TimeUnit.HOURS)
            Case TimeResolution.days
                mpxjfile.getProjectProperties().setDefaultWorkUnits(net.sf.mpxj.TimeUnit.DAYS)
            Case TimeResolution.weeks
                mpxjfile.getProjectProperties().setDefaultWorkUnits(net.sf.mpxj.TimeUnit.WEEKS)
            Case TimeResolution.months
                mpxjfile.getProjectProperties().setDefaultWorkUnits(net.sf.mpxj.TimeUnit.MONTHS)
            Case TimeResolution.years
                mpxjfile.getProjectProperties().setDefaultWorkUnits(net.sf.mpxj.TimeUnit.YEARS)
            Case TimeResolution.quarters
                mpxjfile.getProjectProperties().setDefaultWorkUnits(net.sf.mpxj.TimeUnit.YEARS)
            Case Else
        End Select
    End Sub
    Private Sub collectvalueset(objGanttTreeControl As GanttRows, subx As Integer)

    End Sub
    ''' <summary>
    ''' Copies one leaf row onto its MPXJ task. It then replaces the row's UserReference with the
    ''' task's unique ID, which addwritelinkitem uses to find the task, so after a write the row no
    ''' longer holds TaskLinkData.
    ''' </summary>
    Private Sub settaskvalue(item As TimeItem, ByRef task As net.sf.mpxj.Task)
        task.setWBS(item.TimeItemCode)
        task.setName(item.TimeItemName)
        ' Converts ticks to hours at 10^7 ticks per second times 3600 seconds, so 324,000,000,000
        ' ticks give 9 hours.
        Dim durationHours As Single = item.TimeItemPeriod / (10 ^ 7 * 60 * 60)
        Dim duration As net.sf.mpxj.Duration = net.sf.mpxj.Duration.getInstance(durationHours, net.sf.mpxj.TimeUnit.HOURS)
        task.setDuration(duration)
        task.setCalendar(mpxjfile.getCalendarByName(defaultCalendarName))
        ' Duration, actual duration, duration variance and baseline duration all receive the same
        ' hours, and total slack is set to 0.
        task.setActualDuration(net.sf.mpxj.Duration.getInstance(durationHours, net.sf.mpxj.TimeUnit.HOURS))
        task.setDurationVariance(net.sf.mpxj.Duration.getInstance(durationHours, net.sf.mpxj.TimeUnit.HOURS))
        task.setBaselineDuration(net.sf.mpxj.Duration.getInstance(durationHours, net.sf.mpxj.TimeUnit.HOURS))
        task.setTotalSlack(net.sf.mpxj.Duration.getInstance(0, net.sf.mpxj.TimeUnit.HOURS))
        task.setStart(ToJavaDate(item.TimeItemEStarTime))
        task.setFinish(ToJavaDate(item.TimeItemEEndTime))
        task.setEarlyStart(ToJavaDate(item.TimeItemEStarTime))
        task.setEarlyFinish(ToJavaDate(item.TimeItemEEndTime))
        ' Late dates come from the row's L start and end times, and early dates from its E times.
        task.setLateStart(ToJavaDate(item.TimeItemLStarTime))
        task.setLateFinish(ToJavaDate(item.TimeItemLEndTime))
        ' The stored fraction goes back to a percentage, so 0.75 becomes 75.
        task.setPercentageComplete(java.lang.Double.valueOf(item.FinishPercentage * 100))
        Select Case item.TimeItemType
            Case ExcelPlanModule.TimeItemTypeEnum.Milestone_Start, ExcelPlanModule.TimeItemTypeEnum.Milestone_End
                task.setMilestone(True)
            Case Else

        End Select
        item.UserReference = task.getUniqueID.intValue
        If item.TimeItemLimitType = TimeItem.TimeLimitEnum.Early Then
            task.setConstraintType(net.sf.mpxj.ConstraintType.AS_SOON_AS_POSSIBLE)
        End If
        If item.TimeItemLimitType = TimeItem.TimeLimitEnum.Late Then
            task.setConstraintType(net.sf.mpxj.ConstraintType.AS_LATE_AS_POSSIBLE)
        End If
        If item.TimeItemLimitType = TimeItem.TimeLimitEnum.NotEarlyFinished Then
            task.setConstraintType(net.sf.mpxj.ConstraintType.FINISH_NO_EARLIER_THAN)
        End If
        If item.TimeItemLimitType = TimeItem.TimeLimitEnum.MustFinishedBefore Then
            task.setConstraintType(net.sf.mpxj.ConstraintType.FINISH_NO_LATER_THAN)
        End If
        If item.TimeItemLimitType = TimeItem.TimeLimitEnum.MustFinishedAt Then
            task.setConstraintType(net.sf.mpxj.ConstraintType.MUST_FINISH_ON)
        End If
        If item.TimeItemLimitType = TimeItem.TimeLimitEnum.MustStartAt Then
            task.setConstraintType(net.sf.mpxj.ConstraintType.MUST_START_ON)
        End If
        If item.TimeItemLimitType = TimeItem.TimeLimitEnum.NotEarlyStart Then
            task.setConstraintType(net.sf.mpxj.ConstraintType.START_NO_EARLIER_THAN)
        End If
        If item.TimeItemLimitType = TimeItem.TimeLimitEnum.MustStartBefore Then
            task.setConstraintType(net.sf.mpxj.ConstraintType.START_NO_LATER_THAN)
        End If
        ' None clears the constraint type. A limit type not listed here leaves whatever constraint
        ' the task already had.
        If item.TimeItemLimitType = TimeItem.TimeLimitEnum.None Then
            task.setConstraintType(Nothing)
        End If
    End Sub
    ''' <summary>
    ''' For each plan link, finds the MPXJ task whose unique ID equals the UserReference of the
    ''' link's Target row and adds the Start row's task to it as a predecessor. Both rows must have
    ''' passed through settaskvalue, since only that puts an integer ID into UserReference.
    ''' </summary>
    Private Sub addwritelinkitem()
        Dim i, j As Integer

        Dim relationType As net.sf.mpxj.RelationType
        Dim predecessorTask As net.sf.mpxj.Task
        Dim Duration As net.sf.mpxj.Duration

        For i = 0 To planOwner.ExcelGanttRows.TimeItemLinks.Count - 1
            ' getAllTasks is scanned linearly for each link, and the first matching task receives
            ' the predecessor.
            For j = 0 To mpxjfile.getAllTasks().size - 1
                If CInt(planOwner.ExcelGanttRows.TimeItemLinks(i).Target.UserReference.ToString()) = CInt(mpxjfile.getAllTasks().get(j).getUniqueID().ToString()) Then
                    predecessorTask = mpxjfile.getTaskByUniqueID(java.lang.Integer.valueOf(planOwner.ExcelGanttRows.TimeItemLinks(i).Start.UserReference))
                    Select Case planOwner.ExcelGanttRows.TimeItemLinks(i).TimeItemLinkStyle
                        Case TimeItemLinkStyle.StartToStart
                            relationType = net.sf.mpxj.RelationType.START_START
                        Case TimeItemLinkStyle.StartToStop
                            relationType = net.sf.mpxj.RelationType.START_FINISH
                        Case TimeItemLinkStyle.StopToStart
                            relationType = net.sf.mpxj.RelationType.FINISH_START
                        Case TimeItemLinkStyle.StopToStop
                            relationType = net.sf.mpxj.RelationType.FINISH_FINISH
                        ' Any other style is written as finish-to-start.
                        Case Else
                            relationType = net.sf.mpxj.RelationType.FINISH_START
                    End Select
                    ' Tag holds ticks, and dividing by 600,000,000 ticks per minute gives the lag
                    ' in minutes. For example, 36,000,000,000 ticks become 60 minutes.
                    Duration = net.sf.mpxj.Duration.getInstance(planOwner.ExcelGanttRows.TimeItemLinks(i).Tag / (6 * 10 ^ 8), net.sf.mpxj.TimeUnit.MINUTES)
                    CType(mpxjfile.getAllTasks().get(j), net.sf.mpxj.Task).addPredecessor(predecessorTask, relationType, Duration)
                    Exit For
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Builds the calendar named by defaultCalendarName with all seven days working.
    ''' </summary>
    Private Sub CreateDefaultCalendar()
        ' The calendar is added to the file before it is named and filled.
        Dim calendar As net.sf.mpxj.ProjectCalendar = New net.sf.mpxj.ProjectCalendar(mpxjfile)
        mpxjfile.getCalendars().add(calendar)
        calendar.setName(defaultCalendarName)
        calendar.setWorkingDay(net.sf.mpxj.Day.MONDAY, True)
        calendar.setWorkingDay(net.sf.mpxj.Day.TUESDAY, True)
        calendar.setWorkingDay(net.sf.mpxj.Day.WEDNESDAY, True)
        calendar.setWorkingDay(net.sf.mpxj.Day.THURSDAY, True)
        calendar.setWorkingDay(net.sf.mpxj.Day.FRIDAY, True)
        calendar.setWorkingDay(net.sf.mpxj.Day.SATURDAY, True)
        calendar.setWorkingDay(net.sf.mpxj.Day.SUNDAY, True)
        ' The calendar's date range starts at the Java epoch.
        calendar.setDateRange(New net.sf.mpxj.DateRange(New java.util.Date(0L), New java.util.Date(9999, 1, 1)))
        For Each Day As net.sf.mpxj.Day In net.sf.mpxj.Day.values
            ' Every day gets one range from local midnight to the next local midnight. Example: in
            ' a zone eight hours ahead of UTC, epoch 0 reads 08:00 local, so dat1 is moved to
            ' eight hours before the epoch, which is 00:00 local. dat2 starts at 24 hours, also
            ' 08:00 local, and is moved to 16 hours, the following local midnight.
            Dim hours As net.sf.mpxj.ProjectCalendarHours = calendar.addCalendarHours(Day)
            Dim dat1 As New java.util.Date(0L)
            dat1.setTime((0 - dat1.getHours()) * 60 * 60 * 1000)
            Dim dat2 As New java.util.Date(24L * 60 * 60 * 1000)
            dat2.setTime((24 - dat2.getHours()) * 60 * 60 * 1000)
            hours.addRange(New net.sf.mpxj.DateRange(dat1, dat2))
        Next
    End Sub
    ''' <summary>
    ''' Searches the file's calendars in order for an exact name match and returns Nothing when none
    ''' matches.
    ''' </summary>
    Private Function getprojectcalendar(title As String) As net.sf.mpxj.ProjectCalendar
        For i As Integer = 0 To mpxjfile.getCalendars().size - 1
            Dim calendar As net.sf.mpxj.ProjectCalendar = CType(mpxjfile.getCalendars().[get](i), net.sf.mpxj.ProjectCalendar)
            If calendar.getName() = title Then
                Return calendar
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Maps each .NET weekday to the MPXJ day of the same name. Any value outside the seven
    ''' weekdays gives Sunday.
    ''' </summary>
    Private Function ToMpxjDay(day As System.DayOfWeek) As net.sf.mpxj.Day
        Select Case day
            Case DayOfWeek.Sunday
                Return net.sf.mpxj.Day.SUNDAY
            Case DayOfWeek.Monday
                Return net.sf.mpxj.Day.MONDAY
            Case DayOfWeek.Tuesday
                Return net.sf.mpxj.Day.TUESDAY
            Case DayOfWeek.Thursday
                Return net.sf.mpxj.Day.THURSDAY
            Case DayOfWeek.Wednesday
                Return net.sf.mpxj.Day.WEDNESDAY
            Case DayOfWeek.Friday
                Return net.sf.mpxj.Day.FRIDAY
            Case DayOfWeek.Saturday
                Return net.sf.mpxj.Day.SATURDAY
            Case Else
                Return net.sf.mpxj.Day.SUNDAY
        End Select
    End Function

    Public Property ProjectType() As EnumProjectType
        Get
            Return _projectType
        End Get
        Set(ByVal value As EnumProjectType)
            _projectType = value
        End Set
    End Property
    ''' <summary>
    ''' ReadProject reads this to choose the Primavera server format, and ReadprimaveraNet reads it
    ''' to choose the driver.
    ''' </summary>
    Public Property DataServerType() As EnumDataServerType
        Get
            Return _dataServerType
        End Get
        Set(ByVal value As EnumDataServerType)
            _dataServerType = value
        End Set
    End Property
    ''' <summary>
    ''' Host part of the JDBC URL for server Primavera reads. The user and password properties below
    ''' are sent as the login.
    ''' </summary>
    Public Property PrimaveraServer() As String
        Get
            Return _primaveraServer
        End Get
        Set(ByVal value As String)
            _primaveraServer = value
        End Set
    End Property
    Public Property PrimaveraUser() As String
        Get
            Return _primaveraUser
        End Get
        Set(ByVal value As String)
            _primaveraUser = value
        End Set
    End Property
    Public Property PrimaveraPass() As String
        Get
            Return _primaveraPass
        End Get
        Set(ByVal value As String)
            _primaveraPass = value
        End Set
    End Property
    Public Property PrimaverDataBaseName() As String
        Get
            Return _primaverDataBaseName
        End Get
        Set(ByVal value As String)
            _primaverDataBaseName = value
        End Set
    End Property

    ''' <summary>
    ''' Carried in TimeItem.UserReference between reading and CreateTimeItemLinks. As a structure it is
    ''' copied when stored, but the ArrayLists inside are shared references. Lag values are ticks,
    ''' and baseline durations are hours.
    ''' </summary>
    Friend Structure TaskLinkData
        ''' <summary>
        ''' MPXJ unique ID of the source task, or 0 for a task without a start.
        ''' </summary>
        Public UniqueId As Integer
        ''' <summary>
        ''' Unique IDs of leaf predecessors. The LinkTypes and LagValues entries at the same index
        ''' describe the same relation.
        ''' </summary>
        Public Predecessors As ArrayList
        Public LinkTypes As ArrayList
        ''' <summary>
        ''' Lag for each predecessor in ticks, stored as a Double, or 0 for an unrecognised unit.
        ''' </summary>
        Public LagValues As ArrayList
        Public SpareValues As ArrayList
        Public ReservedValues As ArrayList
        ''' <summary>
        ''' Holds at most one entry: the baseline in hours, or 1 for an unrecognised unit.
        ''' </summary>
        Public BaselineDurations As ArrayList
    End Structure
End Class
