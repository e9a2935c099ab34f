''' <summary>
''' Holds one listed prompt with its title, text, use frequency and last-read date.
''' </summary>
Public Class PromptItem
    Public Property Title As String
    Public Property Description As String
    Public Property Frequency As Integer
    Public Property LastRead As Date
End Class
