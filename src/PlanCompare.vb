' Orders TimeItem objects by their TimeItemEStarTime value so that sorting routines taking a
' non-generic IComparer can arrange them. The comparer is nested inside PlanCompare under
' TimeItemComparer.
Imports ExcelPlanAddin.My
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports MSProject = Microsoft.Office.Interop.MSProject
Imports Microsoft.Office.Interop.MSProject
Imports System.Runtime.InteropServices.Marshal
Imports System.Management
Imports System.Collections.Generic
Imports Microsoft.Office.Interop.MSProject.XlPivotFieldDataType
Imports Microsoft.Vbe
Imports mpxj


Public Class PlanCompare
    Public Class TimeItemComparer

        Public Class EStartTimeComparer
            Implements IComparer


            ''' <summary>
            ''' Returns -1, 0 or 1 so that earlier start times sort first: if x's start time is
            ''' below y's, the result is -1, and equal times give 0.
            ''' </summary>
            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                If GetType(TimeItem).IsInstanceOfType(x) Then
                    Dim timeItemX As TimeItem = CType(x, TimeItem)
                    If GetType(TimeItem).IsInstanceOfType(y) Then
                        Dim timeItemY As TimeItem = CType(y, TimeItem)
                        If timeItemX.TimeItemEStarTime = timeItemY.TimeItemEStarTime Then
                            Return 0
                        ElseIf timeItemX.TimeItemEStarTime < timeItemY.TimeItemEStarTime Then
                            Return -1
                        Else
                            Return 1
                        End If
                    End If
                End If
                ' This line is reached whenever either argument is not a TimeItem, including
                ' Nothing, so a mixed or null entry makes the comparison throw instead of ordering
                ' it.
                Throw New System.Exception("调用EStartTimeComparer时类型不匹配！")
            End Function
        End Class


    End Class
End Class
