Imports System.IO
Imports Microsoft.Office.Interop.Excel
Imports Xunit
Imports ExcelPlanAddin

''' <summary>The add-in's start and its jobs without a plan, through its own handlers on the Excel stand-in.</summary>
<Collection("AddIn")>
Public Class AddInTests
    Private ReadOnly fx As AddInFixture

    Public Sub New(fixture As AddInFixture)
        fx = fixture
    End Sub

    ''' <summary>Sets (or, with Nothing, deletes) a value under HKCU\Software\ExcelPlan; gives back the old one.</summary>
    Friend Shared Function SwapRegistryValue(name As String, value As String) As String
        Dim old As String = ExcelPlanModule.GetRegistValue(name)
        If value Is Nothing Then
            Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\ExcelPlan", True)
                key.DeleteValue(name, False)
            End Using
        Else
            ExcelPlanModule.SetRegistValue(name, value)
        End If
        Return old
    End Function

    <Fact>
    Public Sub Start_LeavesTheAddInUnlicensedWithItsRibbonJoined()
        Assert.Empty(fx.StartDialogs)
        Assert.Equal(0, ExcelPlanModule.licright)
        Assert.Same(fx.AddIn, ExcelPlanAddin.Access.AddInAccessor.ThisAddIn)
        Dim ribbon As ExcelPlanRibbon = fx.Ribbon
        Assert.NotNull(ribbon)
        Assert.True(fx.AddIn.Ribbons.Any(Function(r) r Is ribbon))
    End Sub

    ''' <summary>
    ''' NewPlanMenu makes a workbook from the shipped template; WorkbookOpen recognises it as a plan,
    ''' and the ExcelPlanDraw constructor, which looks its sheets up by hidden code names, refuses it
    ''' with its own message and closes it (design.md "Hidden strings").
    ''' </summary>
    <Fact>
    Public Sub NewPlanMenu_MakesThePlanWorkbookThatTheDrawConstructorRefusesAndCloses()
        Dim template As String = Path.Combine(Path.GetDirectoryName(GetType(ThisAddIn).Assembly.Location), "ExcelPlanTemp.xltx")
        Assert.True(File.Exists(template), "the template ships beside the add-in: " & template)
        Dim old As String = SwapRegistryValue("ExcelTemplatePath", template)
        Dim opened As Workbook = Nothing
        Dim onOpen As Microsoft.Office.Interop.Excel.Application.WorkbookOpenEventHandler = Sub(wb) opened = wb
        AddHandler fx.App.WorkbookOpen, onOpen
        Try
            Dim books As Integer = fx.App.Workbooks.Count
            Using d As New DialogCloser()
                fx.Ribbon.NewPlanMenu.PerformClick()
                Assert.NotNull(opened)
                Assert.True(ExcelPlanModule.IsExcelPlan(opened))
                Assert.Equal(ResourceStrings4.ResourceLookup.Get(440), d.Messages.FirstOrDefault())
                Assert.Equal(ResourceStrings4.ResourceLookup.Get(454), d.Dialogs(0).Caption)
            End Using
            Assert.Equal(books, fx.App.Workbooks.Count)
            Assert.Null(ExcelPlanModule.GetActiveExcelPlanDraw())
        Finally
            RemoveHandler fx.App.WorkbookOpen, onOpen
            SwapRegistryValue("ExcelTemplatePath", old)
        End Try
    End Sub

    <Fact>
    Public Sub RibbonButtonClick_ReachesItsHandler()
        Using d As New DialogCloser()
            fx.Ribbon.AbortButton.PerformClick()
            Assert.Contains(d.Dialogs, Function(s) s.FormType = GetType(AboutBox).Name)
            fx.Ribbon.FilterGallery.PerformButtonClick(fx.Ribbon.TimeperiodBT)
            Assert.Contains(d.Dialogs, Function(s) s.FormType = GetType(TimePeriodSelectForm).Name)
        End Using
    End Sub

    ''' <summary>
    ''' SheetActivate: a sheet with code name Sheet2 shows the add-in's cell menu and routes the
    ''' delete-sheet control (Id 847) to the add-in's macro; any other sheet undoes both.
    ''' </summary>
    <Fact>
    Public Sub SheetActivate_OnSheet2ShowsTheCellMenu()
        Dim wb As Workbook = fx.App.Workbooks.Add()
        Try
            Dim first As Worksheet = CType(wb.ActiveSheet, Worksheet)
            Dim planSheet As Worksheet = CType(wb.Worksheets.Add(), Worksheet)
            Assert.Equal("Sheet2", planSheet.CodeName)
            Assert.True(ChangeExcelMenu.newCellMenu.Visible)
            Assert.Equal(ChangeExcelMenu.KeyActionCatchDelSheet, fx.App.CommandBars.FindControl(Id:=847).OnAction)
            Assert.False(fx.Ribbon.PlanTab.Visible)

            first.Activate()
            Assert.False(ChangeExcelMenu.newCellMenu.Visible)
            Assert.Equal("", fx.App.CommandBars.FindControl(Id:=847).OnAction)
        Finally
            wb.Close(False)
        End Try
    End Sub

    ''' <summary>
    ''' The settings sheet's row lookup: Match on column A finds a label's row; a missing label is
    ''' written below the last used row of the sheet (Find "*" backwards by rows) and that row given.
    ''' </summary>
    <Fact>
    Public Sub RowFromMatchString_FindsOrAppendsTheLabel()
        Dim wb As Workbook = fx.App.Workbooks.Add()
        Try
            Dim ws As Worksheet = CType(wb.ActiveSheet, Worksheet)
            ws.Range("A1").Value = "<calendar>"
            ws.Range("A3").Value = "<legend>"
            ws.Range("C5").Value = 7
            Assert.Equal(3, ExcelPlanModule.GetRowFromMatchString(ws, "<legend>"))
            Assert.Equal(6, ExcelPlanModule.GetRowFromMatchString(ws, "<TimeItemTextLayout>"))
            Assert.Equal("<TimeItemTextLayout>", ws.Range("A6").Value)
        Finally
            wb.Close(False)
        End Try
    End Sub

    ''' <summary>The licence stays 0 with no key and with a wrong key, in both places the start reads it.</summary>
    <Theory>
    <InlineData("excelplanlicense", Nothing)>
    <InlineData("Lic", "0123456789ABCDEF0123456789ABCDEF")>
    Public Sub Licence_NoKeyOrWrongKeyGivesZero(valueName As String, storedKey As String)
        Dim old As String = SwapRegistryValue(valueName, storedKey)
        Try
            Dim level As Integer = If(valueName = "Lic", Registration.LicenseChecker.ReadReg(), ExcelPlanModule.getlicright())
            Assert.Equal(0, level)
        Finally
            SwapRegistryValue(valueName, old)
        End Try
    End Sub

    ''' <summary>
    ''' A relation cell holding only a task key ("A", no style field) links to that task with the
    ''' default finish-to-start style. The draw is one that refused a plain workbook; its rows are
    ''' filled here, as ReadGanttrows fills them, before it builds the links.
    ''' </summary>
    <Fact>
    Public Sub RelationWithOnlyAKey_LinksFinishToStart()
        Dim draw As ExcelPlanDraw = AddInFixture.RefusedDraw()
        Dim a As TimeItem = draw.ExcelGanttRows.AddNewTimeItem()
        a.TimeItemKey = "A"
        Dim b As TimeItem = draw.ExcelGanttRows.AddNewTimeItem()
        b.TimeItemKey = "B"
        b.TimeItemRelation = "A"
        GetType(ExcelPlanDraw).GetMethod("BuildTimeItemLinks", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(draw, Nothing)
        Assert.Equal(1, draw.ExcelGanttRows.TimeItemLinks.Count)
        Assert.Equal(TimeItemLinkStyle.StopToStart, draw.ExcelGanttRows.TimeItemLinks.GetTimeItemLinkStyle(b, a))
    End Sub

    ''' <summary>
    ''' An AOA activity drawn as a tiled picture with equal start and end (nothing left between the
    ''' node trims) is still placed, as a stretched one is. The draw is one that refused a plain
    ''' workbook, with a fresh sheet as its AOA sheet.
    ''' </summary>
    <Fact>
    Public Sub AoaTiledPictureLine_WithEqualEndsIsPlaced()
        Dim wb As Workbook = fx.App.Workbooks.Add()
        Try
            Dim draw As ExcelPlanDraw = AddInFixture.RefusedDraw()
            draw.AOAworkSheet = Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(CType(wb.ActiveSheet, Worksheet))
            Dim style As AOATimeItemStyle = draw.AOAPlan.AOATimeItemStyles(0)
            style.LineType = AOALineShape.Picture
            style.ImageLayout = 1
            GetType(ExcelPlanDraw).GetMethod("DrawLineItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(draw, {style, New Drawing.Bitmap(20, 10), 100.0F, 100.0F, 50.0F, False})
            Assert.Equal(Microsoft.Office.Core.MsoShapeType.msoPicture, draw.AOAworkSheet.Shapes.Item(1).Type)
        Finally
            wb.Close(False)
        End Try
    End Sub

    ''' <summary>
    ''' An AOA image node keeps its picture and carries its label on a clear text box laid over it,
    ''' as a picture has no text frame in Excel.
    ''' </summary>
    <Fact>
    Public Sub AoaImageNode_CarriesItsLabelOnATextBoxOverThePicture()
        Dim wb As Workbook = fx.App.Workbooks.Add()
        Try
            Dim draw As ExcelPlanDraw = AddInFixture.RefusedDraw()
            draw.AOAworkSheet = Microsoft.Office.Tools.Excel.Worksheet.GetVstoObject(CType(wb.ActiveSheet, Worksheet))
            draw.AOAPlan.ItemPointStyle.Image = New Drawing.Bitmap(20, 10)
            draw.AOAPlan.ItemPointStyle.TextFont = New Drawing.Font("Arial", 8)
            draw.AOAPlan.ItemPointStyle.Region = New Drawing.Point(20, 20)
            GetType(ExcelPlanDraw).GetMethod("DrawPointItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(draw, {Nothing, ShapeComboBox.AOAPointShape.PUBImage, 100, 50, "7"})
            Dim shapes As List(Of Shape) = draw.AOAworkSheet.Shapes.Cast(Of Shape)().ToList()
            Assert.Equal({Microsoft.Office.Core.MsoShapeType.msoPicture, Microsoft.Office.Core.MsoShapeType.msoTextBox}, shapes.Select(Function(s) s.Type).ToArray())
            Assert.Equal({"", "7"}, shapes.Select(Function(s) s.TextFrame.Characters().Text).ToArray())
            Assert.Equal({90.0F, 40.0F, 20.0F, 20.0F}, {shapes(1).Left, shapes(1).Top, shapes(1).Width, shapes(1).Height})
        Finally
            wb.Close(False)
        End Try
    End Sub

    ''' <summary>
    ''' The text style dialog holds the font that it edits (here a large one) apart from its own: the
    ''' dialog and its controls keep the form's font.
    ''' </summary>
    <Fact>
    Public Sub TextEditor_EditsAFontWithoutShowingItselfInIt()
        Using editor As New TextEditor()
            Dim own As Single = CType(editor, Windows.Forms.Form).Font.Size
            editor.Font = New Drawing.Font("Arial", 48)
            Assert.Equal(48.0F, editor.Font.Size)
            Assert.Equal({own, own}, {CType(editor, Windows.Forms.Form).Font.Size, editor.OKButton.Font.Size})
        End Using
    End Sub

    ''' <summary>
    ''' Loading the AOA styles from a settings sheet whose titles are not found keeps the styles as
    ''' they were and reads on: the later blocks show their messages and the eight text layouts
    ''' are added.
    ''' </summary>
    <Fact>
    Public Sub AoaStyles_WithoutTheirTitles_ReadOnToTheLaterSettings()
        Dim draw As ExcelPlanDraw = AddInFixture.RefusedDraw()
        Dim wb As Workbook = fx.App.Workbooks.Add()
        Try
            draw.ExcelApp = fx.App
            draw.InteropSheet = CType(wb.ActiveSheet, Worksheet)
            Using d As New DialogCloser()
                GetType(ExcelPlanFileWriter2).GetMethod("LoadAoaPlanStyles", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New ExcelPlanFileWriter2(draw), Nothing)
                Assert.Equal(4, d.Messages.Count)
            End Using
            Assert.Equal(8, draw.AOAClassref.Count)
        Finally
            wb.Close(False)
        End Try
    End Sub

    ''' <summary>
    ''' Saving through the older-format settings writer: its section labels sit in column A and each
    ''' section's values from column B on the label's row; the bar layouts fill the rows from the
    ''' layout label through its end label, a later save with fewer layouts clears the rows left
    ''' over, and the labels stay for the next save; with no Word output column chosen the CAD
    ''' output columns are still written. The save stops afterwards at the style rows, which it
    ''' finds by hidden labels.
    ''' </summary>
    <Fact>
    Public Sub OldFormatSettingsWriter_KeepsItsLabelsAndClearsUnusedLayoutRows()
        Dim draw As ExcelPlanDraw = AddInFixture.RefusedDraw()
        Dim wb As Workbook = fx.App.Workbooks.Add()
        Try
            Dim ws As Worksheet = CType(wb.ActiveSheet, Worksheet)
            draw.InteropSheet = ws
            draw.ExcelApp = fx.App
            Dim names As Object = GetType(Workbook).GetField("NameList", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(wb)
            names.GetType().GetMethod("AddInternal", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(names, {"是否绘制链接线", ws.Range("Z1"), Nothing})
            Dim labels() As String = {"时间单位比例缩放系数", "时间单位后缀", "周结构设置", "背景颜色设置", "样式类别名称", Nothing, Nothing, "样式类别名称结尾", "外部聚类字列表"}
            For r As Integer = 0 To labels.Length - 1
                ws.Range("A" & (10 + r)).Value = labels(r)
            Next
            For n As Integer = 0 To 5
                draw.TimeItemLayouts.Add()._name = "L" & n
            Next
            ws.Range("B18:C18").Value = "1"
            draw.outwordcol = {}
            draw.outcadcol = {2, 4}
            Dim writer As New ExcelPlanFileWriter(draw)
            For Each kept As Integer In {6, 1}
                While draw.TimeItemLayouts.Count > kept
                    draw.TimeItemLayouts.RemoveAt(kept)
                End While
                Assert.Contains("WriteStylesToSheet", Assert.ThrowsAny(Of Exception)(Sub() writer.WriteInfo()).StackTrace)
                Assert.Equal(labels, Enumerable.Range(10, labels.Length).Select(Function(r) CStr(ws.Range("A" & r).Value)).ToArray())
            Next
            Assert.Equal({"L0", Nothing, Nothing, Nothing}, Enumerable.Range(14, 4).Select(Function(r) CStr(ws.Range("B" & r).Value)).ToArray())
            Assert.Equal({"", "2->4"}, {ws.Range("B18").Text, ws.Range("C18").Text})
        Finally
            wb.Close(False)
        End Try
    End Sub

    ''' <summary>
    ''' Loading the older-format chart styles: each of the eight scale style rows is found by its key
    ''' in column A and gives its font (family from column B, size, style) to the AOA class layouts.
    ''' The groups before it are found by hidden labels and end in their own messages.
    ''' </summary>
    <Fact>
    Public Sub OldFormatStyleLoader_ReadsTheScaleFontsBesideTheirKeys()
        Dim draw As ExcelPlanDraw = AddInFixture.RefusedDraw()
        Dim wb As Workbook = fx.App.Workbooks.Add()
        Try
            Dim ws As Worksheet = CType(wb.ActiveSheet, Worksheet)
            draw.InteropSheet = ws
            draw.ExcelApp = fx.App
            For n As Integer = 0 To 7
                ws.Range("A" & (5 + n)).Value = "AOAScaleStyle" & n
                ws.Range("B" & (5 + n)).Value = "DejaVu Serif"
                ws.Range("C" & (5 + n)).Value = 12
                ws.Range("D" & (5 + n)).Value = 1
                ws.Range("E" & (5 + n)).Value = "Red"
                ws.Range("F" & (5 + n)).Value = "White"
            Next
            Using d As New DialogCloser()
                GetType(ExcelPlanFileWriter).GetMethod("LoadPlanStylesFromSheet", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New ExcelPlanFileWriter(draw), Nothing)
            End Using
            Assert.Equal(8, draw.AOAClassref.Count)
            For n As Integer = 0 To 7
                Assert.Equal("DejaVu Serif", draw.AOAClassref(n).Font.Name)
                Assert.Equal(12.0F, draw.AOAClassref(n).Font.Size)
                Assert.True(draw.AOAClassref(n).Font.Bold)
            Next
        Finally
            wb.Close(False)
        End Try
    End Sub
End Class
