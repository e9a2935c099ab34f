''' <summary>
''' One tree change: its kind, the parent's path, the node's name and path, and a directory flag.
''' </summary>
Public Class TreeUpdateAction
    Public Type As TreeUpdateActionType
    Public ParentFullPath As String
    Public NodeName As String
    Public FullPath As String
    Public IsDirectory As Boolean
End Class
