''' <summary>
''' Entry point that hands command-line arguments to the single-instance controller.
''' </summary>
Public Module Program

    <STAThread()>
    Public Sub Main(ByVal args As String())
        Dim controller As New SingleInstanceController()
        controller.Run(args)
    End Sub

End Module
