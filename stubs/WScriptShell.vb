' Stands in for the Windows Script Host COM object "WScript.Shell" (Windows only), which
' Utils.ApplyStartupSetting makes with CreateObject to write the startup shortcut.
<System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WScriptShell
    Public Function CreateShortcut(pathLink As String) As Object
        Return New WshShortcut With {.FullName = pathLink}
    End Function
End Class

' Stands in for the shortcut object of WScript.Shell: Save writes a plain text file holding the target.
Public Class WshShortcut
    Public Property FullName As String
    Public Property TargetPath As String

    Public Sub Save()
        System.IO.File.WriteAllText(FullName, TargetPath)
    End Sub
End Class
