''' <summary>
''' Holds one project's settings (name, inclusion mode with two exception lists, paths, compression
''' level and a sequence number), and Clone copies them so that the copy's exception lists can
''' change without affecting the original.
''' </summary>
Public Class Project
    Public Property Name As String
    Public Property InclusionMode As String
    Public Property IncludeAllExceptions As List(Of String)
    Public Property ExcludeAllExceptions As List(Of String)
    Public Property InnerProjectPath As String
    Public Property LastOpenedPath As String
    Public Property IsLastOpenedProject As Boolean
    Public Property CompressionLevel As Integer = 0

    Public Property ShortSequence As Integer

    ''' <summary>
    ''' Starts with empty lists and strings rather than Nothing, and with the "IncludeAll" mode.
    ''' </summary>
    Public Sub New()
        IncludeAllExceptions = New List(Of String)()
        ExcludeAllExceptions = New List(Of String)()
        InnerProjectPath = String.Empty
        LastOpenedPath = String.Empty
        Name = String.Empty
        InclusionMode = "IncludeAll"
    End Sub

    Public Function Clone() As Project
        ' MemberwiseClone copies fields shallowly, so both projects would share the same list
        ' objects until the next two lines replace them with new lists.
        Dim clonedProject As Project = DirectCast(Me.MemberwiseClone(), Project)
        clonedProject.IncludeAllExceptions = New List(Of String)(Me.IncludeAllExceptions)
        clonedProject.ExcludeAllExceptions = New List(Of String)(Me.ExcludeAllExceptions)
        Return clonedProject
    End Function
End Class
