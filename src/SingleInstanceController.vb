' Runs the application as a single instance with FormMain as its main form; launching it again
' raises StartupNextInstance in the running copy, which restores that form from the tray instead
' of opening another window.
Imports Microsoft.VisualBasic.ApplicationServices

Public Class SingleInstanceController
    Inherits WindowsFormsApplicationBase

    Public Sub New()
        MyBase.IsSingleInstance = True
        AddHandler Me.StartupNextInstance, AddressOf App_StartupNextInstance
    End Sub

    Protected Overrides Sub OnCreateMainForm()
        MainForm = New FormMain()
    End Sub

    Private Sub App_StartupNextInstance(ByVal sender As Object, ByVal e As StartupNextInstanceEventArgs)
        Dim frmMain As FormMain = CType(Me.MainForm, FormMain)
        frmMain?.RestoreFromTray()
    End Sub
End Class
