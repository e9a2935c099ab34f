''' <summary>
''' Empty public class declaring no members or behavior.
''' </summary>
Public Class test

End Class
