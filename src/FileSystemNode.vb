''' <summary>
''' One file-system entry whose Children list starts empty and nests further nodes to form a tree.
''' </summary>
Public Class FileSystemNode
    Public Name As String
    Public FullPath As String
    Public IsDirectory As Boolean
    Public Children As New List(Of FileSystemNode)
End Class
