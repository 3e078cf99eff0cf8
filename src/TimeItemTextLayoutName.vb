''' <summary>
''' Dialog for managing a shared collection of named panel text layouts. It lists their names in
''' ListBox1 and lets the user add, delete, rename or edit a layout. The list box and the collection
''' are matched by name rather than by position, so each action looks for the collection entry whose
''' Name equals the selected list text. Adding and modifying both pass a layout object to
''' TimeItemTextLayoutEditor, which is shown as a modal dialog. The first five list positions count
''' as system layouts, which cannot be deleted or renamed.
''' </summary>
Public Class TimeItemTextLayoutName

    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

    ''' <summary>
    ''' Keeps the caller's collection, so every addition, rename and deletion made here changes that
    ''' same collection. Load reads this field to fill the list.
    ''' </summary>
    Public Sub New(ByVal aTimeItemTextLayouts As TimeItemTextLayouts)

        Me.mTimeItemTextLayouts = aTimeItemTextLayouts
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

    Private mTimeItemTextLayouts As TimeItemTextLayouts '需要编辑的版面集合

    Private Sub TimeItemTextLayoutName_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the list in collection order, so when the dialog opens, the first five list
        ' positions are the first five layouts.
        For i As Integer = 0 To mTimeItemTextLayouts.Count - 1

            Me.ListBox1.Items.Add(mTimeItemTextLayouts.Item(i).Name)
        Next
    End Sub
    '添加一个新的版面
    Private Sub AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddButton.Click
        ' The cap of ten counts every layout in the collection, including the protected first
        ' five.
        If mTimeItemTextLayouts.Count >= 10 Then
            MsgBox("最多可添加10组面板文字版面.")
        Else
            Dim myLayoutName As String
            myLayoutName = InputBox("请输入新的面板文字版面名称..", "面板文字版面", "<<请输入版面名称>>")
            If myLayoutName Is Nothing Then Exit Sub
            '1.更新列表内容.
            If myLayoutName <> "" Then
                For i As Integer = 0 To Me.ListBox1.Items.Count - 1
                    If myLayoutName = CStr(Me.ListBox1.Items(i)) Then
                        MsgBox("名称已经存在！请使用其他名称.")
                        Exit Sub
                    End If
                Next
                ' The new layout is added both to the collection and to the end of the list, which
                ' keeps their order aligned. It is then opened in the editor right away.
                Dim myNewLayout As New TimeItemTextLayout
                myNewLayout.Name = myLayoutName
                mTimeItemTextLayouts.Add(myNewLayout)
                Me.ListBox1.Items.Add(myNewLayout.Name)

                '2. 开启编辑该版面的对话框
                Dim myEditor As New TimeItemTextLayoutEditor(myNewLayout)
                If (myEditor.ShowDialog = Windows.Forms.DialogResult.OK) Then
                End If
                myEditor.Dispose()
            End If
        End If
    End Sub
   
    '删除一个版面
    Private Sub DelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DelButton.Click
        If Me.ListBox1.SelectedItem Is Nothing Then Exit Sub
        If Me.ListBox1.SelectedIndex < 5 Then
            MsgBox("系统版面不能删除", , "")
        Else
            Dim myMsgR As MsgBoxResult
            myMsgR = MsgBox("删除当前面板文字版面。" & vbCrLf & "删除后将不可撤销。确定要删除么？", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "确认删除")
            If myMsgR = MsgBoxResult.Yes Then
                For i As Integer = 0 To mTimeItemTextLayouts.Count - 1
                    ' The layout is found by name, not by index. The list entry is removed first,
                    ' while SelectedIndex still points at it, and then the collection entry at
                    ' position i is removed.
                    If mTimeItemTextLayouts(i).Name = CStr(Me.ListBox1.SelectedItem) Then
                        UpdateLayoutOptionName(mTimeItemTextLayouts(i).Name, "")
                        Me.ListBox1.Items.RemoveAt(Me.ListBox1.SelectedIndex)
                        mTimeItemTextLayouts.Remove(i)
                        Exit For
                    End If
                Next
            Else

            End If
        End If
    End Sub
    '重命名版面
    Private Sub ReNameButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReNameButton.Click
        If Me.ListBox1.SelectedItem Is Nothing Then Exit Sub
        If Me.ListBox1.SelectedIndex < 5 Then
            MsgBox("系统版面不能重命名.", , "")
        Else
            Dim oldLayoutName, myNewLayoutName As String
            ' Saved before the list changes, because SelectedItem later holds the new name.
            oldLayoutName = Me.ListBox1.SelectedItem
            myNewLayoutName = InputBox("请输入新的面板文字版面名称..", "面板文字版面", oldLayoutName)

            If myNewLayoutName <> "" Then
                For i As Integer = 0 To Me.ListBox1.Items.Count - 1
                    If myNewLayoutName = CStr(Me.ListBox1.Items(i)) Then
                        MsgBox("名称已经存在！请使用其他名称.")
                        Exit Sub
                    End If
                    ' The rename runs only after the last list entry has been compared with no
                    ' match. The old name is itself in the list, so re-entering the unchanged name
                    ' is rejected as already existing.
                    If i = Me.ListBox1.Items.Count - 1 Then '全部比对完成
                        For l As Integer = 0 To mTimeItemTextLayouts.Count - 1
                            If mTimeItemTextLayouts(l).Name = CStr(Me.ListBox1.SelectedItem) Then
                                ' Removing and re-adding moves the renamed entry to the end of the
                                ' list. The removed index was at least 5, so the new index is also
                                ' 5 or more, and the entry can still be renamed or deleted.
                                Me.ListBox1.Items.RemoveAt(Me.ListBox1.SelectedIndex)
                                Me.ListBox1.Items.Add(myNewLayoutName)
                                Me.ListBox1.SelectedItem = myNewLayoutName
                                mTimeItemTextLayouts(l).Name = myNewLayoutName
                                UpdateLayoutOptionName(oldLayoutName, myNewLayoutName)
                            End If
                        Next
                    End If
                Next
            Else
                Exit Sub
            End If
        End If
    End Sub
    '更改设置
    Private Sub ModifyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModifyButton.Click
        If Me.ListBox1.SelectedItem Is Nothing Then Exit Sub
        ' Opens the editor on the first layout whose name matches the selection. The dialog result
        ' is not acted on, and the editor is disposed after it closes.
        For i As Integer = 0 To mTimeItemTextLayouts.Count - 1
            If Me.mTimeItemTextLayouts(i).Name = CStr(Me.ListBox1.SelectedItem) Then
                Dim myEditor As New TimeItemTextLayoutEditor(Me.mTimeItemTextLayouts(i))
                If (myEditor.ShowDialog = Windows.Forms.DialogResult.OK) Then
                End If
                myEditor.Dispose()
                Exit For
            End If
        Next
    End Sub

    Private Sub UpdateLayoutOptionName(ByVal oldLayoutName As String, ByVal newLayoutName As String)
    End Sub

    ''' <summary>
    ''' Double-clicking an entry does the same as the modify button.
    ''' </summary>
    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        ModifyButton_Click(sender, e)
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub
End Class
