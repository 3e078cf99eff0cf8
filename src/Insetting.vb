' Settings form that reads config.ini from the add-in folder into iniFile on load and reflects two
' flags from its common section in the RelationCB and TimeCB checkboxes. On OK it stores both
' checkbox states back into iniFile and rewrites the file from iniFile.Contents.
Imports System.IO

Public Class Insetting
    Private planDraw As ExcelPlanDraw
    Private iniFile As New ReadWriteINIFile
    Private Sub Insetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        planDraw = GetActiveExcelPlanDraw()
        Dim configFile As FileInfo = New FileInfo(ExcelAddinPath + "config.ini")
        ' Creating an empty file first lets the OpenText call below succeed on first run.
        If Not configFile.Exists Then
            Using objWriter As StreamWriter = configFile.CreateText
                objWriter.Write("")
                objWriter.Flush()
                objWriter.Close()
            End Using
        End If
        Using objReader As StreamReader = configFile.OpenText
            iniFile.Contents = objReader.ReadToEnd()
            objReader.Close()
        End Using

        Dim relationValue = iniFile.GetValueAndAdd("common", "逻辑关系")
        ' Only the exact string "0" unchecks the box, so any other value, including an empty one,
        ' leaves it checked.
        If relationValue = "0" Then
            RelationCB.Checked = False
        Else
            RelationCB.Checked = True
        End If

        Dim timeValue = iniFile.GetValueAndAdd("common", "时间设置")
        If timeValue = "0" Then
            TimeCB.Checked = False
        Else
            TimeCB.Checked = True
        End If

    End Sub

    Private Sub OKBt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBt.Click
        ' Each state is stored as "1" or "0", which matches the load test that treats only "0" as
        ' unchecked.
        iniFile.SetValue("common", "逻辑关系", CStr(IIf(RelationCB.Checked, "1", "0")))

        iniFile.SetValue("common", "时间设置", CStr(IIf(TimeCB.Checked, "1", "0")))

        Dim configFile As FileInfo = New FileInfo(ExcelAddinPath + "config.ini")
        ' CreateText overwrites any existing file, so whatever iniFile.Contents holds becomes the
        ' entire file.
        Using objWriter As StreamWriter = configFile.CreateText
            objWriter.Write(iniFile.Contents)
            objWriter.Flush()
            objWriter.Close()
        End Using

    End Sub

End Class
