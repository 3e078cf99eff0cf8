' Supplies Office with the add-in's ribbon markup and keeps the ribbon object Office passes back
' after loading. GetCustomUI returns the text of the embedded resource ExcelPlanAddin.ribbon.xml,
' found by a case-insensitive name match, and Ribbon_Load stores its IRibbonUI argument in a
' field.
Imports System.Drawing
Imports System.Runtime.InteropServices.Marshal
Imports System.Xml
Imports System.IO
Imports Office = Microsoft.Office.Core
Imports System.Windows.Forms
Imports System.Reflection
Imports mpxj

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Ribbon
    Implements Office.IRibbonExtensibility
    Private ribbon As Office.IRibbonUI


#Region "IRibbonExtensibility Members"

    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Office.IRibbonExtensibility.GetCustomUI
        Return GetResourceText("ExcelPlanAddin.ribbon.xml")
    End Function

    Public Sub Ribbon_Load(ByVal ribbonUI As Office.IRibbonUI)
        Me.ribbon = ribbonUI
    End Sub

#End Region


#Region "Helper Functions"
    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Dim asm As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim resourceNames As String() = asm.GetManifestResourceNames()
        For i As Integer = 0 To resourceNames.Length - 1
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                Using resourceReader As New StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                    If resourceReader IsNot Nothing Then
                        Return resourceReader.ReadToEnd()
                    End If
                End Using
            End If
        Next
        ' Reached when no manifest resource name matches, so GetCustomUI returns no markup.
        Return Nothing
    End Function


#End Region


End Class
