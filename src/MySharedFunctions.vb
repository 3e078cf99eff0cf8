''' <summary>
''' Texts shared by the style dialogs (imported by AOALinesStyle).
''' </summary>
Public Module MySharedFunctions

    ' Font style list entries.
    Public Const COMM_NORMAL As String = "常规"
    Public Const COMM_BOLD As String = "粗体"
    Public Const COMM_ItalIC As String = "斜体"
    Public Const COMM_BOLD_ITALIC As String = "粗斜体"
    Public Const COMM_UNDERLINE As String = "下划线"

    ' Node heading style list entries.
    Public Const COMM_HDS_CODE As String = "编号"
    Public Const COMM_HDS_NAME As String = "名称"
    Public Const COMM_HDS_CODE_NAME As String = "编号+名称"
    Public Const COMM_HDS_NAME_CODE As String = "名称+编号"
    Public Const COMM_HDS_LOGIC_CODE As String = "逻辑编号"

End Module
