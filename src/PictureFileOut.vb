' Exports a chosen cell range of the workbook's schedule or timeline sheet as a WMF image file.
' The constructor picks the sheet and fills the four range combo boxes from the sheet's filled
' extent, and the file button supplies the output path. The output button copies the selections
' into the OutTop/OutBottom fields and opPictureSize, then calls PictureFileOutProc. That
' procedure zooms the window, copies the range as a picture, reads the metafile from the clipboard
' and saves it, then restores the window. OutSucceeded carries the result back to the button
' handler.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports ExcelPlanAddin.Access
Imports ClipboardInterop

Public Class PictureFileOut

    ''' <summary>
    ''' Row and column strings are later joined into A1 addresses, e.g. "B" &amp; "3" gives "B3".
    ''' </summary>
    Private OutTopRow As String      '出力コピー  開始行
    Private OutTopColumn As String   '出力コピー　開始列
    Private OutBottomRow As String   '出力コピー  終了行
    Private OutBottomColumn As String   '出力コピー  終了列

    ''' <summary>
    ''' Stored as a fraction, e.g. 0.5 for "50%", and multiplied by 100 to set the window zoom.
    ''' </summary>
    Private opPictureSize As Double   '出力倍率
    ''' <summary>
    ''' Reset to False at the start of each export and set True only after the file is saved.
    ''' </summary>
    Private OutSucceeded As Boolean   '出力結果


    Private OutPicFileName As String  'ファイル名

    Private ExcelPlanDraw As ExcelPlanDraw
    Private ExcelSheet As Excel.Worksheet

    ''' <summary>
    ''' Set by the Find searches in InitialScreen and used to size the combo lists and choose their
    ''' defaults.
    ''' </summary>
    Private StartRow As Integer            'データ入力シート上の開始行
    Private StartColumn As Integer         'データ入力シート上の開始列
    Private EndRow As Integer              'データ入力シート上の最終更新行
    Private EndColumn As Integer           'データ入力シート上の最終更新列

    'コンストラクタ
    Public Sub New(ByVal setexcelplandraw As ExcelPlanDraw)
        InitializeComponent()
        ExcelPlanDraw = setexcelplandraw
        InitialScreen()
    End Sub

    Private Sub InitialScreen()

        Try

            ExcelSheet = ExcelPlanDraw.ExcelWorkBook.ActiveSheet

            ' When the active sheet has neither code name, every worksheet is scanned and the loop
            ' stops at sheetSchedule.
            If ExcelSheet.CodeName <> "sheetSchedule" And ExcelSheet.CodeName <> "sheettimeline" Then
                'アクティブシートのCodeNameは、sheetSchedule,sheettimelineのどちらかがあればよい
                For Each SheetData As Excel.Worksheet In ExcelPlanDraw.ExcelWorkBook.Worksheets
                    ExcelSheet = SheetData
                    If ExcelSheet.CodeName = "sheetSchedule" Then
                        Exit For
                    End If
                Next
            End If
            If ExcelSheet.CodeName <> "sheetSchedule" And ExcelSheet.CodeName <> "sheettimeline" Then
                Me.Dispose()
            End If

            ExcelSheet.Activate()

            ' Searching "*" forward by rows or columns finds the first filled row or column, and
            ' backward finds the last. On an empty sheet Find returns Nothing, .Row throws, and
            ' the Catch below disposes the form.
            StartRow = ExcelSheet.Cells.Find("*", , , , Excel.XlSearchOrder.xlByRows, Excel.XlSearchDirection.xlNext).Row        '開始行
            StartColumn = ExcelSheet.Cells.Find("*", , , , Excel.XlSearchOrder.xlByColumns, Excel.XlSearchDirection.xlNext).Column  '開始列
            EndRow = ExcelSheet.Cells.Find("*", , , , Excel.XlSearchOrder.xlByRows, Excel.XlSearchDirection.xlPrevious).Row          '最終更新行
            EndColumn = ExcelSheet.Cells.Find("*", , , , Excel.XlSearchOrder.xlByColumns, Excel.XlSearchDirection.xlPrevious).Column    '最終更新列

            If ExcelPlanDraw.DateScaler.BackGroundScale = ExcelPlanModule.TimeResolution.weeks Then
                ' In weekly scale the used range's column count replaces the searched last column.
                EndColumn = ExcelSheet.UsedRange.Columns.Count  '日付が折り返しになっている場合における、最終更新列
            End If

            For CntData As Integer = 1 To Math.Max(EndRow, StartRow)
                StartRowCB.Items.Add(CntData.ToString)
            Next

            For CntData As Integer = 1 To Math.Max(EndColumn, StartColumn)
                StartColCB.Items.Add(ExcelPlanModule.GetColName(CntData))
            Next

            ' End lists run 10 past the data so the range can extend beyond it, e.g. EndRow 40
            ' gives items 1 to 50.
            For CntData As Integer = 1 To EndRow + 10
                EndRowCB.Items.Add(CntData.ToString)
            Next

            For CntData As Integer = 1 To EndColumn + 10
                EndColCB.Items.Add(ExcelPlanModule.GetColName(CntData))
            Next

            ' Selection matches by text, and each default value is within its list.
            StartRowCB.SelectedItem = StartRow.ToString             '開始行をコンボボックスに設定する
            StartColCB.SelectedItem = ExcelPlanModule.GetColName(StartColumn)  '開始列をコンボボックスに設定する
            EndRowCB.SelectedItem = EndRow.ToString             '終了行をコンボボックスに設定する
            EndColCB.SelectedItem = ExcelPlanModule.GetColName(EndColumn)  '終了列をコンボボックスに設定する

            PictureSizeCB.SelectedItem = "50%"

        Catch ex As Exception
            MsgBox(ex.Message)
            Me.Dispose()
        End Try

    End Sub

    Private Sub FileNameButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileNameButton.Click
        Dim dlg As New System.Windows.Forms.SaveFileDialog()
        dlg.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        dlg.Filter = "すべてのファイル(*.*)|*.*"
        If dlg.ShowDialog() = DialogResult.OK Then
            FileNameTextBox.Text = dlg.FileName
        End If
    End Sub

    Private Sub OutBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutBT.Click


        If FileNameTextBox.Text = "" Then

            MessageBox.Show("ファイルを指定して下さい", "ファイルエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Resetting DialogResult to None keeps a modally shown form open so a file can still
            ' be chosen.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub

        End If


        OutTopRow = StartRowCB.SelectedItem.ToString                      '出力開始行セット
        ' Column lists start at column 1, so index 0 maps to GetColName(1). Rows use the item text
        ' directly.
        OutTopColumn = ExcelPlanModule.GetColName(StartColCB.SelectedIndex + 1) '出力開始列セット
        OutBottomRow = EndRowCB.SelectedItem                      '出力終了行セット
        OutBottomColumn = ExcelPlanModule.GetColName(EndColCB.SelectedIndex + 1) '出力終了列セット
        ' For example, "75%" trims to "75", giving 0.75.
        opPictureSize = CSng(PictureSizeCB.SelectedItem.ToString.TrimEnd("%"c)) / 100   '出力倍率

        PictureFileOutProc()   '出力処理

        If OutSucceeded Then
            MessageBox.Show("ファイル（" & FileNameTextBox.Text & "）に出力しました。", "ファイル出力", MessageBoxButtons.OK, MessageBoxIcon.None)
        End If


    End Sub


    '----------------------------------
    'ピクチャーファイルを出力する
    '開始行から開始列、終了行から終了列
    '----------------------------------
    Private Sub PictureFileOutProc()
        ' The saved file is written as WMF whatever extension the name has.
        Dim Wmf As System.Drawing.Imaging.ImageFormat = Drawing.Imaging.ImageFormat.Wmf '出力するイメージのフォーマット指定

        With AddInAccessor.ThisAddIn.Application

            .ScreenUpdating = False

        End With

        'ウインドウの状態を保存
        Dim dispfLag As Boolean = CType((ExcelSheet.Application.ActiveWindow.DisplayGridlines), Boolean)
        ' Zoom and gridlines are captured before the Try so they can be restored after success or
        ' a caught error.
        Dim dispZoom As Integer = ExcelSheet.Application.ActiveWindow.Zoom

        Dim hWnd As IntPtr
        OutSucceeded = False

        Try

            'Clipboardのクリア
            My.Computer.Clipboard.Clear()

            'ウインドウの状態を設定
            ExcelSheet.Application.ActiveWindow.Zoom = opPictureSize * 100    'ズーム設定
            ' xlScreen copies the range as displayed, so the zoom sets the image scale and hidden
            ' gridlines stay out of it.
            ExcelSheet.Application.ActiveWindow.DisplayGridlines = False      'グリッド表示しない

            ExcelSheet.Range(OutTopColumn & OutTopRow, OutBottomColumn & OutBottomRow).CopyPicture _
                     (Excel.XlPictureAppearance.xlScreen, Excel.XlCopyPictureFormat.xlPicture)

            Dim pastedImg As System.Drawing.Imaging.Metafile

            ' If no metafile is returned, nothing is saved and OutSucceeded stays False with no
            ' message.
            pastedImg = ClipboardMetafile.GetEnhancedMetafile(hWnd)

            If pastedImg IsNot Nothing Then
                Try
                    pastedImg.Save(FileNameTextBox.Text, Wmf)
                    OutSucceeded = True
                Finally
                    ' The metafile is disposed even when Save throws. The exception then reaches
                    ' the outer Catch.
                    pastedImg.Dispose()
                End Try
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        'ウインドウの状態を戻す
        ExcelSheet.Application.ActiveWindow.Zoom = dispZoom
        ExcelSheet.Application.ActiveWindow.DisplayGridlines = dispfLag


        With AddInAccessor.ThisAddIn.Application

            ' Screen updating is turned back on last, after the window settings are restored.
            .ScreenUpdating = True

        End With


    End Sub


End Class
