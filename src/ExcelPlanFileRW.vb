Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel.XlRowCol
Public Class ExcelPlanFileRW
    Private m_ExcelDraw As ExcelPlanDraw

    Public Sub New(ByVal excelplan As ExcelPlanDraw)
        m_ExcelDraw = excelplan
    End Sub
    Public Sub ReadAllRef()
        ' If the cell is empty or unreadable, the error is swallowed and PlanFileName keeps its
        ' earlier value.
        Try
            m_ExcelDraw.PlanFileName = m_ExcelDraw.InteropSheet.Range(RowColToExcelRange(1, 2, 0, 0)).Value().ToString
        Catch ex As Exception
        End Try
        ' A tag that matches no case loads nothing.
        Select Case m_ExcelDraw.PlanFileName
            Case "Version2_7", "Version2_9"
                Dim tempfr As New ExcelPlanFileWriter(m_ExcelDraw)
                tempfr.ReadAllRef()
            Case CurrentFileVersion
                Dim tempfr As New ExcelPlanFileWriter2(m_ExcelDraw)
                tempfr.ReadAllRef()
        End Select
    End Sub

    Public Sub WriteInfo()
        ' Info is always written through ExcelPlanFileWriter2, whichever reader loaded the plan.
        Dim tempfw As New ExcelPlanFileWriter2(m_ExcelDraw)
        tempfw.WriteInfo()

    End Sub

End Class
