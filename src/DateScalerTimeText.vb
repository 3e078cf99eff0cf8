Imports Microsoft.Vbe.Interop
Imports Microsoft.Office.Core
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DateScalerTimeText
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed objects may only be touched when disposing is True; on the finalizer path they
        ' may already be gone. The field is Nothing when the form holds no designer components.
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' This call runs even when disposing is False, so the base form always gets to release its
        ' own resources, after the components are disposed.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' No initial value is given, so this field reads as Nothing until code assigns it. The same
    ''' holds for _planDraw.
    ''' </summary>
    Private _scaler As DateScaler
    Private _planDraw As ExcelPlanDraw

End Class
