''' <summary>
''' Texts shared by the style dialogs (imported by AOALinesStyle).
''' </summary>
Public Module MySharedFunctions

    ' Font style list entries.
    Public Const COMM_NORMAL As String = "Normal"
    Public Const COMM_BOLD As String = "Bold"
    Public Const COMM_ItalIC As String = "Italic"
    Public Const COMM_BOLD_ITALIC As String = "Bold Italic"
    Public Const COMM_UNDERLINE As String = "Underline"

    ' Node heading style list entries.
    Public Const COMM_HDS_CODE As String = "Code"
    Public Const COMM_HDS_NAME As String = "Name"
    Public Const COMM_HDS_CODE_NAME As String = "Code + name"
    Public Const COMM_HDS_NAME_CODE As String = "Name + code"
    Public Const COMM_HDS_LOGIC_CODE As String = "Logic code"

End Module
