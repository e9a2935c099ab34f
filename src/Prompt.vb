''' <summary>
''' Plain data holder for one saved pre-prompt: its project type, title and description text.
''' </summary>
Public Class Prompt
    Public Property ProjectType As String
    Public Property Title As String
    Public Property Description As String
End Class
