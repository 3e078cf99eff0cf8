' The stand-in host for Excel: one window that creates the Excel stand-in, loads the add-in as VSTO does, shows its
' ribbon (tabs, groups, controls, Office-menu items), the active sheet as a grid with its sheet tabs, and the sheet's shapes.
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

Namespace ExcelHost

    Public Class HostForm
        Inherits Form

        Private WithEvents _app As Excel.Application
        Private _addIn As ExcelPlanAddin.ThisAddIn
        Private ReadOnly _menu As New MenuStrip()
        Private ReadOnly _officeMenu As New ToolStripMenuItem("Office")
        Private ReadOnly _ribbonTabs As New TabControl() With {.Dock = DockStyle.Top, .Height = 136}
        Private ReadOnly _grid As New DataGridView() With {.Dock = DockStyle.Fill, .VirtualMode = True, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False, .RowHeadersWidth = 56}
        Private ReadOnly _sheetTabs As New ToolStrip() With {.Dock = DockStyle.Bottom, .GripStyle = ToolStripGripStyle.Hidden}
        Private ReadOnly _shapes As New ListView() With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
        Private ReadOnly _status As New ToolStripStatusLabel()
        ''' <summary>The shown sheet's cell texts by (row, column), both 1-based.</summary>
        Private ReadOnly _cells As New Dictionary(Of Long, String)
        Private _shownSheet As Excel.Worksheet
        Private _loading As Boolean
        Private _refreshPosted As Boolean
        Private _selectionPending As Boolean

        Public Sub New()
            Text = "Excel host"
            Size = New Size(1200, 800)
            Dim fileMenu As New ToolStripMenuItem("File")
            fileMenu.DropDownItems.Add("New", Nothing, Sub() Act(Sub() _app.Workbooks.Add()))
            fileMenu.DropDownItems.Add("Open...", Nothing, Sub() OpenWorkbook())
            fileMenu.DropDownItems.Add("Save", Nothing, Sub() SaveWorkbook(False))
            fileMenu.DropDownItems.Add("Save As...", Nothing, Sub() SaveWorkbook(True))
            fileMenu.DropDownItems.Add("Close", Nothing, Sub() Act(Sub() If _app.ActiveWorkbook IsNot Nothing Then _app.ActiveWorkbook.Close()))
            fileMenu.DropDownItems.Add("Exit", Nothing, Sub() Close())
            _menu.Items.Add(fileMenu)
            _menu.Items.Add(_officeMenu)
            For Each h In {"Name", "Kind", "Left", "Top", "Width", "Height", "Fill", "Line", "Text"}
                _shapes.Columns.Add(h, If(h = "Name" OrElse h = "Text" OrElse h = "Kind", 110, 56))
            Next
            Dim split As New SplitContainer() With {.Dock = DockStyle.Fill, .Orientation = Orientation.Vertical}
            split.Panel1.Controls.Add(_grid)
            split.Panel1.Controls.Add(_sheetTabs)
            split.Panel2.Controls.Add(_shapes)
            Dim statusStrip As New StatusStrip()
            statusStrip.Items.Add(_status)
            Controls.Add(split)
            Controls.Add(_ribbonTabs)
            Controls.Add(_menu)
            Controls.Add(statusStrip)
            MainMenuStrip = _menu
            AddHandler Shown, Sub() split.SplitterDistance = CInt(ClientSize.Width * 0.65)
            AddHandler _grid.CellValueNeeded, AddressOf GridCellValueNeeded
            AddHandler _grid.CellValuePushed, AddressOf GridCellValuePushed
            AddHandler _grid.SelectionChanged, Sub() If Not _loading Then _selectionPending = True
            AddHandler _grid.MouseUp, Sub() ReportSelection()
            AddHandler _grid.KeyUp, Sub() ReportSelection()

            _app = New Excel.Application()
            Try
                _addIn = New ExcelPlanAddin.ThisAddIn()
                _addIn.HostStartup(_app)
                For Each rb As OfficeRibbon In _addIn.Ribbons
                    AddHandler rb.Invalidated, Sub() PostRefresh()
                Next
            Catch ex As Exception
                ShowError(ex)
            End Try
            RefreshAll()
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            Try
                If _addIn IsNot Nothing Then _addIn.HostShutdown()
            Catch ex As Exception
                ShowError(ex)
            End Try
            MyBase.OnFormClosing(e)
        End Sub

        ''' <summary>Shows an error from the add-in or the stand-ins; the host goes on.</summary>
        Public Shared Sub ShowError(ex As Exception)
            Console.Error.WriteLine(ex.ToString())
            Dim msg As String = ex.GetType().Name & ": " & ex.Message
            Dim inner As Exception = ex.InnerException
            While inner IsNot Nothing
                msg &= vbCrLf & inner.GetType().Name & ": " & inner.Message
                inner = inner.InnerException
            End While
            MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        ''' <summary>Runs a user's action; its errors are shown; the view is refreshed afterwards.</summary>
        Private Sub Act(action As Action)
            Try
                action()
            Catch ex As Exception
                ShowError(ex)
            End Try
            PostRefresh()
        End Sub

        ' ---- Excel's events: the view follows them -------------------------------------------------------

        Private Sub AppEvent() Handles _app.SheetActivate, _app.SheetChange, _app.WorkbookActivate, _app.WorkbookOpen
            PostRefresh()
        End Sub

        ''' <summary>Refreshes once the current handler has returned (the clicked control may be rebuilt).</summary>
        Private Sub PostRefresh()
            If _refreshPosted OrElse Not IsHandleCreated Then Return
            _refreshPosted = True
            BeginInvoke(New Action(AddressOf RefreshAll))
        End Sub

        Private Sub RefreshAll()
            _refreshPosted = False
            Dim focused As Control = ActiveControl
            While TypeOf focused Is ContainerControl AndAlso DirectCast(focused, ContainerControl).ActiveControl IsNot Nothing
                focused = DirectCast(focused, ContainerControl).ActiveControl
            End While
            Try
                BuildRibbon()
                ShowSheet()
                ShowShapes()
            Catch ex As Exception
                ShowError(ex)
            End Try
            If focused IsNot Nothing AndAlso Not focused.IsDisposed AndAlso focused.CanFocus Then focused.Focus()
        End Sub

        ' ---- ribbon -------------------------------------------------------------------------------------

        Private Shared Function Caption(label As String, name As String) As String
            Return If(String.IsNullOrEmpty(label), If(name, ""), label)
        End Function

        Private Sub BuildRibbon()
            Dim ribbons As OfficeRibbon() = If(_addIn Is Nothing, New OfficeRibbon() {}, _addIn.Ribbons)
            _officeMenu.DropDownItems.Clear()
            For Each rb In ribbons
                For Each c As RibbonControl In rb.OfficeMenu.Items
                    Dim b As RibbonButton = TryCast(c, RibbonButton)
                    ' Only visible buttons reach this Office menu. A menu, split button, gallery
                    ' or any other control kind that the add-in puts in its Office menu is left
                    ' out here, while Office shows it.
                    If Not c.Visible OrElse b Is Nothing Then Continue For
                    Dim item As New ToolStripMenuItem(Caption(b.Label, b.Name), Nothing, Sub() Act(AddressOf b.PerformClick)) With {.Enabled = b.Enabled}
                    _officeMenu.DropDownItems.Add(item)
                Next
            Next
            Dim selected As Object = If(_ribbonTabs.SelectedTab Is Nothing, Nothing, _ribbonTabs.SelectedTab.Tag)
            Dim old As New List(Of TabPage)(_ribbonTabs.TabPages.Cast(Of TabPage)())
            _ribbonTabs.TabPages.Clear()
            For Each p In old
                p.Dispose()
            Next
            For Each rb In ribbons
                For Each t As RibbonTab In rb.Tabs
                    If Not t.Visible Then Continue For
                    Dim page As New TabPage(Caption(t.Label, t.Name)) With {.Tag = t, .AutoScroll = True}
                    Dim x As Integer = 2
                    For Each g As RibbonGroup In t.Groups
                        If Not g.Visible Then Continue For
                        Dim box As GroupBox = BuildGroup(g)
                        box.Location = New Point(x, 2)
                        page.Controls.Add(box)
                        x += box.Width + 4
                    Next
                    _ribbonTabs.TabPages.Add(page)
                    If t Is selected Then _ribbonTabs.SelectedTab = page
                Next
            Next
            If _ribbonTabs.TabPages.Count = 0 Then _ribbonTabs.TabPages.Add(New TabPage("(no ribbon tab is visible now)"))
        End Sub

        ''' <summary>A group's controls in columns of three, as the ribbon lays out small controls.</summary>
        Private Function BuildGroup(g As RibbonGroup) As GroupBox
            Const rowH As Integer = 27, top As Integer = 18
            Dim box As New GroupBox() With {.Text = Caption(g.Label, g.Name), .Height = top + 3 * rowH + 8}
            Dim x As Integer = 6, y As Integer = top, colW As Integer = 0
            For Each c As RibbonControl In g.Items
                If Not c.Visible Then Continue For
                Dim ctl As Control = BuildControl(c)
                If ctl Is Nothing Then
                    ' A separator draws no line here, unlike Office. It only ends the current
                    ' column, so the next control starts a new column even when fewer than three
                    ' rows are filled.
                    If y > top Then x += colW + 6 : y = top : colW = 0
                    Continue For
                End If
                ctl.Enabled = c.Enabled
                If y + rowH > top + 3 * rowH Then x += colW + 6 : y = top : colW = 0
                ctl.Location = New Point(x, y)
                box.Controls.Add(ctl)
                colW = Math.Max(colW, ctl.Width)
                y += rowH
            Next
            box.Width = Math.Max(x + colW + 6, TextRenderer.MeasureText(box.Text, box.Font).Width + 16)
            Return box
        End Function

        Private Function TextWidth(s As String) As Integer
            Return Math.Min(Math.Max(TextRenderer.MeasureText(s, Font).Width + 16, 50), 220)
        End Function

        ''' <summary>A WinForms control that raises the stand-in control's events; Nothing for a separator.</summary>
        Private Function BuildControl(c As RibbonControl) As Control
            Dim text As String = Caption(c.Label, c.Name)
            If TypeOf c Is RibbonButton Then
                Dim b As RibbonButton = DirectCast(c, RibbonButton)
                Dim btn As New Button() With {.Text = text, .Height = 24, .Width = TextWidth(text)}
                AddHandler btn.Click, Sub() Act(AddressOf b.PerformClick)
                Return btn
            ElseIf TypeOf c Is RibbonCheckBox Then
                Dim cb As RibbonCheckBox = DirectCast(c, RibbonCheckBox)
                Dim chk As New CheckBox() With {.Text = text, .Checked = cb.Checked, .Height = 24, .Width = TextWidth(text) + 8}
                AddHandler chk.Click, Sub() Act(AddressOf cb.PerformClick)
                Return chk
            ElseIf TypeOf c Is RibbonDropDown Then
                Dim dd As RibbonDropDown = DirectCast(c, RibbonDropDown)
                Dim panel As New Panel() With {.Height = 24}
                Dim combo As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 130}
                For Each item As RibbonDropDownItem In dd.Items
                    combo.Items.Add(Caption(item.Label, item.Name))
                Next
                combo.SelectedIndex = If(dd.SelectedItem Is Nothing, -1, dd.Items.IndexOf(dd.SelectedItem))
                Dim lx As Integer = 0
                If dd.ShowLabel Then
                    panel.Controls.Add(New Label() With {.Text = text, .AutoSize = False, .Width = TextWidth(text) - 10, .Height = 22, .TextAlign = ContentAlignment.MiddleLeft})
                    lx = TextWidth(text) - 8
                End If
                combo.Location = New Point(lx, 0)
                panel.Controls.Add(combo)
                panel.Width = lx + combo.Width
                AddHandler combo.SelectionChangeCommitted, Sub() Act(Sub() dd.PerformSelectionChanged(If(combo.SelectedIndex < 0, Nothing, dd.Items(combo.SelectedIndex))))
                Return panel
            ElseIf TypeOf c Is RibbonGallery Then
                Dim gal As RibbonGallery = DirectCast(c, RibbonGallery)
                ' A gallery becomes a button whose drop-down lists only the gallery's visible
                ' buttons. Its items, which Office shows as the gallery's grid of choices, are not
                ' offered, so no item can be picked here.
                Dim btn As New Button() With {.Text = text & " ▾", .Height = 24, .Width = TextWidth(text & " ▾")}
                Dim menu As New ContextMenuStrip()
                For Each gb As RibbonButton In gal.Buttons
                    If Not gb.Visible Then Continue For
                    Dim button As RibbonButton = gb
                    menu.Items.Add(New ToolStripMenuItem(Caption(gb.Label, gb.Name), Nothing, Sub() Act(Sub() gal.PerformButtonClick(button))) With {.Enabled = gb.Enabled})
                Next
                AddHandler btn.Click, Sub() menu.Show(btn, New Point(0, btn.Height))
                Return btn
            ElseIf TypeOf c Is RibbonSeparator Then
                Return Nothing
            Else
                ' Any other control kind, such as a menu, split button, edit box or toggle button,
                ' is shown as an inert label. In Office these take input, so their handlers cannot
                ' be reached from this host.
                Return New Label() With {.Text = text, .AutoSize = False, .Height = 22, .Width = TextWidth(text), .TextAlign = ContentAlignment.MiddleLeft}
            End If
        End Function

        ' ---- the active sheet ---------------------------------------------------------------------------

        Private Shared Function ColumnLetters(c As Integer) As String
            Dim s As String = ""
            While c > 0
                s = ChrW(AscW("A"c) + (c - 1) Mod 26) & s
                c = (c - 1) \ 26
            End While
            Return s
        End Function

        Private Sub ShowSheet()
            Dim wb As Excel.Workbook = _app.ActiveWorkbook
            Dim ws As Excel.Worksheet = TryCast(_app.ActiveSheet, Excel.Worksheet)
            Text = "Excel host" & If(wb Is Nothing, "", " - " & wb.FullName)
            _loading = True
            Try
                _sheetTabs.Items.Clear()
                If wb IsNot Nothing Then
                    For Each s As Object In wb.Worksheets
                        Dim sheet As Excel.Worksheet = TryCast(s, Excel.Worksheet)
                        If sheet Is Nothing Then Continue For
                        ' Hidden sheets still get a tab here, marked "(hidden)", and can be
                        ' activated from it. Excel shows no tab at all for a hidden sheet.
                        Dim hidden As Boolean = CInt(sheet.Visible) <> Excel.XlSheetVisibility.xlSheetVisible
                        Dim tab As New ToolStripButton(sheet.Name & If(hidden, " (hidden)", "")) With {.Checked = sheet Is ws}
                        AddHandler tab.Click, Sub() Act(AddressOf sheet.Activate)
                        _sheetTabs.Items.Add(tab)
                    Next
                End If
                _cells.Clear()
                _shownSheet = ws
                If ws Is Nothing Then
                    _grid.RowCount = 0
                    _grid.ColumnCount = 0
                    _status.Text = If(wb Is Nothing, "No workbook open: File > New or Open", "")
                    Return
                End If
                ' Only each used cell's displayed text is kept. Fonts, fills, borders, column
                ' widths and merged cells, which Excel shows, never reach the grid.
                For Each cell As Excel.Range In ws.GetUsedCells()
                    _cells(CLng(cell.Row) << 16 Or cell.Column) = CStr(cell.Text)
                Next
                Dim used As Excel.Range = ws.UsedRange
                ' The grid is capped at 10000 rows and 1000 columns, far fewer than an Excel sheet
                ' has, so cells past the cap are not shown. Inside the cap it covers the used
                ' range plus 20 rows and 5 columns, and at least 50 rows by 26 columns. A used
                ' range ending at row 100, column C gives 120 rows and 26 columns.
                Dim rows As Integer = Math.Min(Math.Max(used.Row + used.Rows.Count - 1 + 20, 50), 10000)
                Dim cols As Integer = Math.Min(Math.Max(used.Column + used.Columns.Count - 1 + 5, 26), 1000)
                If _grid.ColumnCount <> cols Then
                    _grid.ColumnCount = cols
                    For c As Integer = 0 To cols - 1
                        _grid.Columns(c).HeaderText = ColumnLetters(c + 1)
                        _grid.Columns(c).Width = 64
                        _grid.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
                    Next
                End If
                If _grid.RowCount <> rows Then
                    _grid.RowCount = rows
                    For r As Integer = 0 To rows - 1
                        _grid.Rows(r).HeaderCell.Value = "   " & (r + 1)
                    Next
                End If
                ' The grid shows the sheet's selection.
                Dim sel As Excel.Range = TryCast(_app.Selection, Excel.Range)
                _grid.ClearSelection()
                ' A selection that starts outside the shown rows or columns is not mirrored at
                ' all, and one that runs past the cap is clipped to it. Excel always shows its
                ' whole selection.
                If sel IsNot Nothing AndAlso sel.Row <= rows AndAlso sel.Column <= cols Then
                    _grid.CurrentCell = _grid(sel.Column - 1, sel.Row - 1)
                    For r As Integer = sel.Row To Math.Min(sel.Row + sel.Rows.Count - 1, rows)
                        For c As Integer = sel.Column To Math.Min(sel.Column + sel.Columns.Count - 1, cols)
                            _grid(c - 1, r - 1).Selected = True
                        Next
                    Next
                End If
                _status.Text = wb.FullName & "  -  " & ws.Name & "!" & If(sel Is Nothing, "", sel.Address(False, False))
                _grid.Invalidate()
            Finally
                _loading = False
                _selectionPending = False
            End Try
        End Sub

        Private Sub GridCellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs)
            Dim s As String = Nothing
            If _cells.TryGetValue(CLng(e.RowIndex + 1) << 16 Or (e.ColumnIndex + 1), s) Then e.Value = s
        End Sub

        ''' <summary>A user's edit in the grid: the stand-in's UserEdit, which raises SheetChange.</summary>
        Private Sub GridCellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs)
            If _loading OrElse _shownSheet Is Nothing Then Return
            Dim ws As Excel.Worksheet = _shownSheet
            Dim value As Object = If(e.Value Is Nothing, Nothing, CStr(e.Value))
            Act(Sub() _app.UserEdit(DirectCast(ws.Cells(e.RowIndex + 1, e.ColumnIndex + 1), Excel.Range), value))
        End Sub

        ''' <summary>A user's selection in the grid (reported when the mouse or key is released): UserSelect, which raises SheetSelectionChange.</summary>
        Private Sub ReportSelection()
            If Not _selectionPending OrElse _shownSheet Is Nothing OrElse _grid.SelectedCells.Count = 0 Then Return
            _selectionPending = False
            Dim r1 As Integer = Integer.MaxValue, c1 As Integer = Integer.MaxValue, r2 As Integer = 0, c2 As Integer = 0
            For Each cell As DataGridViewCell In _grid.SelectedCells
                r1 = Math.Min(r1, cell.RowIndex + 1) : r2 = Math.Max(r2, cell.RowIndex + 1)
                c1 = Math.Min(c1, cell.ColumnIndex + 1) : c2 = Math.Max(c2, cell.ColumnIndex + 1)
            Next
            Dim ws As Excel.Worksheet = _shownSheet
            Act(Sub() _app.UserSelect(ws.Range(ws.Cells(r1, c1), ws.Cells(r2, c2))))
        End Sub

        ' ---- shapes -------------------------------------------------------------------------------------

        Private Shared Function ColourText(visible As MsoTriState, rgb As Integer) As String
            If visible = MsoTriState.msoFalse Then Return "none"
            Return String.Format("#{0:X2}{1:X2}{2:X2}", rgb And &HFF, (rgb >> 8) And &HFF, (rgb >> 16) And &HFF)
        End Function

        ''' <summary>
        ''' Shapes are listed with their kind, position, size, colours and text instead of being
        ''' drawn over the cells as Excel draws them.
        ''' </summary>
        Private Sub ShowShapes()
            _shapes.BeginUpdate()
            _shapes.Items.Clear()
            If _shownSheet IsNot Nothing Then
                For Each s As Excel.Shape In _shownSheet.Shapes
                    Dim kind As String = s.Type.ToString()
                    If s.Type = MsoShapeType.msoAutoShape Then kind &= "/" & s.AutoShapeType.ToString()
                    Dim item As New ListViewItem(s.Name)
                    item.SubItems.AddRange({kind, s.Left.ToString("0.#"), s.Top.ToString("0.#"), s.Width.ToString("0.#"), s.Height.ToString("0.#"),
                        ColourText(s.Fill.Visible, s.Fill.ForeColor.RGB), ColourText(s.Line.Visible, s.Line.ForeColor.RGB), s.TextFrame.AllText})
                    _shapes.Items.Add(item)
                Next
            End If
            _shapes.EndUpdate()
        End Sub

        ' ---- workbooks ----------------------------------------------------------------------------------

        Private Sub OpenWorkbook()
            Using dlg As New OpenFileDialog() With {.Filter = "Excel workbooks and templates (*.xlsx;*.xltx)|*.xlsx;*.xltx|All files (*.*)|*.*"}
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
                Dim path As String = dlg.FileName
                Act(Sub() _app.Workbooks.Open(path))
            End Using
        End Sub

        ''' <summary>Save; SaveAs with a dialog when asked or when the workbook has never been saved.</summary>
        Private Sub SaveWorkbook(saveAs As Boolean)
            Dim wb As Excel.Workbook = _app.ActiveWorkbook
            If wb Is Nothing Then Return
            If saveAs OrElse wb.Path = "" Then
                Using dlg As New SaveFileDialog() With {.Filter = "Excel workbook (*.xlsx)|*.xlsx|Excel template (*.xltx)|*.xltx", .FileName = wb.Name}
                    If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
                    Dim path As String = dlg.FileName
                    Act(Sub() wb.SaveAs(path))
                End Using
            Else
                Act(AddressOf wb.Save)
            End If
        End Sub

    End Class

End Namespace
