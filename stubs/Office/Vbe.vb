' Stand-in for Microsoft.Vbe.Interop: a workbook's VBA project, whose components are its sheets' code modules; renaming a component renames the sheet's code name.
Imports Microsoft.Office.Interop.Excel

Namespace Microsoft.Vbe.Interop

    Public Class VBProject
        Private ReadOnly _wb As Workbook
        Friend Sub New(wb As Workbook)
            _wb = wb
        End Sub
        Public ReadOnly Property VBComponents As VBComponents
            Get
                Return New VBComponents(_wb)
            End Get
        End Property
    End Class

    Public Class VBComponents
        Private ReadOnly _wb As Workbook
        Friend Sub New(wb As Workbook)
            _wb = wb
        End Sub
        ''' <summary>The component whose name is a sheet's code name (or its 1-based position among the sheets).</summary>
        Default Public ReadOnly Property Item(index As Object) As VBComponent
            Get
                If TypeOf index Is String Then
                    For Each ws As Worksheet In _wb.SheetList
                        If String.Equals(ws.CodeName, CStr(index), StringComparison.OrdinalIgnoreCase) Then Return New VBComponent(ws)
                    Next
                    Throw New Global.System.Runtime.InteropServices.COMException("Subscript out of range", &H8002000B)
                End If
                Return New VBComponent(_wb.SheetList(CInt(index) - 1))
            End Get
        End Property
    End Class

    Public Class VBComponent
        Private ReadOnly _ws As Worksheet
        Friend Sub New(ws As Worksheet)
            _ws = ws
        End Sub
        Public Property Name As String
            Get
                Return _ws.CodeName
            End Get
            Set(value As String)
                _ws.SetCodeName(value)
            End Set
        End Property
    End Class

End Namespace
