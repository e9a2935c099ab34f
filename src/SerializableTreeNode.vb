''' <summary>
''' A tree node with the same fields plus an expanded flag; Children starts empty and nests further
''' nodes.
''' </summary>
Public Class SerializableTreeNode
    Public Name As String
    Public FullPath As String
    Public IsDirectory As Boolean
    Public IsExpanded As Boolean
    Public Children As New List(Of SerializableTreeNode)
End Class
