''' <summary>
''' Manages the named time item layouts of the active ExcelPlanDraw. It lists their names and lets
''' the user add, delete, rename and edit them in TimeItemLayoutEditor. On load the list box is
''' filled from TimeItemLayouts in order, and later adds, deletes and renames change both the list
''' and the collection together, so list entries keep matching the layouts. Layouts are found by
''' comparing names as strings. Deletes and renames are passed on to the Gantt rows through
''' SetLayoutNameForGantt, so the rows follow the change.
''' </summary>
Public Class TimeItemLayoutName
    ''' <summary>
    ''' Fetched once in the constructor after InitializeComponent; every handler reads or edits its
    ''' TimeItemLayouts and ExcelGanttRows.
    ''' </summary>
    Private ExcelPlanDraw As ExcelPlanDraw
    Public Sub New()

        ' 该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ExcelPlanDraw = GetActiveExcelPlanDraw()
        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
    Private Sub TimeItemLayoutName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        For i = 0 To ExcelPlanDraw.TimeItemLayouts.Count - 1
            ListBox1.Items.Add(ExcelPlanDraw.TimeItemLayouts(i)._name)
        Next i
    End Sub

Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
    Dim i As Integer
    ' Refuses once the list holds more than ten names: with 11 entries the click stops here, while
    ' with 10 one more can still be added.
    If ListBox1.Items.Count > 10 Then
        MsgBox("超过10个时间项类型，请将类型精简一下吧！！")
        Exit Sub
    End If
    Dim r1 As String = InputBox("请键入时间项类型名称:", "时间项类型", "")
    ' An empty or cancelled input box returns an empty string, and nothing is added.
    If r1 <> "" Then
        For i = 0 To ListBox1.Items.Count - 1
            If r1 = ListBox1.Items(i) Then
                MsgBox("已经有重名的时间项类型了！")
                Exit Sub
            End If
        Next

        ' The new layout joins the collection and the list before the editor opens, so it is kept
        ' even if the editor is cancelled.
        Dim skintype = New TimeItemLayout
        skintype._name = r1
        ExcelPlanDraw.TimeItemLayouts.Add(skintype)
        ListBox1.Items.Add(skintype._name)
        Dim editor As TimeItemLayoutEditor = New TimeItemLayoutEditor(skintype)
        If editor.ShowDialog() = DialogResult.OK Then

        End If
        editor.Dispose()
    End If
End Sub

Private Sub DelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelButton.Click
    Dim i As Integer
    If ListBox1.SelectedItem Is Nothing Then
        Exit Sub
    End If
    ' The first four positions can't be deleted; this relies on the list order matching
    ' TimeItemLayouts from load.
    If ListBox1.SelectedIndex < 4 Then
        MsgBox("分组任务、任务、空行类型列不能删除！", , "")
        Exit Sub
    End If
    Dim r As MsgBoxResult = MsgBox("确定要删除这种时间项类型吗？", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "删除时间项类型")
    If r = MsgBoxResult.Yes Then
        For i = 0 To ExcelPlanDraw.TimeItemLayouts.Count - 1
            If ExcelPlanDraw.TimeItemLayouts(i)._name = CStr(ListBox1.SelectedItem) Then
                ' Gantt rows using the deleted layout are moved to DefaultLayout before it is
                ' removed.
                SetLayoutNameForGantt(ExcelPlanDraw.TimeItemLayouts(i)._name, "DefaultLayout")
                ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
                ExcelPlanDraw.TimeItemLayouts.Remove(i)
                Exit For
            End If
        Next
    End If
End Sub

Private Sub ReNameButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReNameButton.Click
    Dim i As Integer
    If ListBox1.SelectedItem Is Nothing Then Exit Sub
    ' Renaming protects the first five positions, one more than deleting.
    If ListBox1.SelectedIndex < 5 Then
        MsgBox("分组任务、任务、空行、日历里程碑时间项类型列不能改名！", , "")
        Exit Sub
    End If

    Dim r As Object = InputBox("请键入时间项类型名称:", "时间项类型", ListBox1.SelectedItem)
    ' The duplicate scan also compares against the selected entry itself, so entering the
    ' unchanged name is reported as a duplicate.
    If r <> "" Then
        For i = 0 To ListBox1.Items.Count - 1
            If r = ListBox1.Items(i) Then
                MsgBox("已经有重名的时间项类型了！")
                Exit Sub
            End If
            ' The update runs only on the last pass, after every existing name has passed the
            ' duplicate check.
            If i = ListBox1.Items.Count - 1 Then
                For j = 0 To ExcelPlanDraw.TimeItemLayouts.Count - 1
                    If ExcelPlanDraw.TimeItemLayouts(j)._name = CStr(ListBox1.SelectedItem) Then
                        Dim oldName As String = ExcelPlanDraw.TimeItemLayouts(j)._name
                        ListBox1.Items(ListBox1.SelectedIndex) = CStr(r)
                        ExcelPlanDraw.TimeItemLayouts(j)._name = r
                        ' Rows still carrying the old name are switched to the new one, so they
                        ' keep their layout.
                        SetLayoutNameForGantt(oldName, r)
                    End If
                Next j
            End If
        Next
    Else
        Exit Sub
    End If
End Sub

Private Sub ModifyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModifyButton.Click
    Dim i As Integer
    If ListBox1.SelectedItem Is Nothing Then Exit Sub
    ' Opens the editor on the first layout whose name matches; the dialog result is not checked.
    For i = 0 To ExcelPlanDraw.TimeItemLayouts.Count - 1
        If ExcelPlanDraw.TimeItemLayouts(i)._name = CStr(ListBox1.SelectedItem) Then
            Dim skintype_editer As TimeItemLayoutEditor = New TimeItemLayoutEditor(ExcelPlanDraw.TimeItemLayouts(i))
            If skintype_editer.ShowDialog() = DialogResult.OK Then
            End If
            skintype_editer.Dispose()
            Exit For
        End If
    Next
End Sub
''' <summary>
''' Rewrites every Gantt row whose layout name equals old; rows with other names are untouched.
''' </summary>
Private Sub SetLayoutNameForGantt(ByVal old As String, ByVal [new] As String)
    Dim j As Integer
    For j = 0 To ExcelPlanDraw.ExcelGanttRows.Count - 1
        If ExcelPlanDraw.ExcelGanttRows(j).TimeItemLayoutName = old Then
            ExcelPlanDraw.ExcelGanttRows(j).TimeItemLayoutName = [new]
        End If
    Next
End Sub

''' <summary>
''' A double-click behaves the same as the Modify button.
''' </summary>
Private Sub ListBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
    ModifyButton_Click(sender, e)
End Sub

Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

End Sub
End Class
