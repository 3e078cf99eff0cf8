' Reads an enhanced metafile from the Windows clipboard and returns it as a managed Metafile, or
' Nothing when the clipboard cannot be opened or holds no such format. The clipboard is opened
' against the given owner window, queried, read, and then closed in a Finally block whenever it
' was opened.
Imports ExcelPlanAddin
Imports System.Drawing.Imaging

Namespace Global.ClipboardInterop

Friend Module ClipboardMetafile

    Private Declare Function OpenClipboard Lib "user32.dll" (ByVal hWndNewOwner As IntPtr) As Boolean

    Private Declare Function IsClipboardFormatAvailable Lib "user32.dll" (ByVal format As Integer) As Integer

    Private Declare Function GetClipboardData Lib "user32.dll" (ByVal format As Integer) As IntPtr

    Private Declare Function CloseClipboard Lib "user32.dll" () As Integer

    Private Declare Function CopyEnhMetaFile Lib "gdi32.dll" (ByVal hemfSrc As IntPtr, ByVal lpszFile As String) As IntPtr

    Private Const CF_ENHMETAFILE As Integer = 14

    Public Function GetEnhancedMetafile(ByVal ownerHandle As IntPtr) As Metafile
        Dim result As Metafile = Nothing

        If OpenClipboard(ownerHandle) Then
            Try
                If IsClipboardFormatAvailable(CF_ENHMETAFILE) <> 0 Then
                    Dim handle As IntPtr = GetClipboardData(CF_ENHMETAFILE)
                    ' The clipboard owns its handle, so the Metafile takes a private copy.
                    Dim copyHandle As IntPtr = CopyEnhMetaFile(handle, Nothing)
                    ' Passing True makes the Metafile delete the copied handle when it is
                    ' disposed, so the copy has exactly one owner.
                    result = New System.Drawing.Imaging.Metafile(copyHandle, True)
                End If
            Finally
                CloseClipboard()
            End Try
        End If

        Return result
    End Function
End Module
End Namespace
