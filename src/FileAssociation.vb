' Registers the .pftx extension in the registry's classes root so the shell opens those files with
' this executable and shows a bundled icon. The extension points to a progId whose subkeys hold
' the description, icon and open command, then the shell is told that associations changed.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Public Class FileAssociation
    <DllImport("shell32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Sub SHChangeNotify(ByVal wEventId As Integer, ByVal uFlags As Integer, ByVal dwItem1 As IntPtr, ByVal dwItem2 As IntPtr)
    End Sub

    Public Shared Sub AssociateFileType()
        Dim fileExtension As String = ".pftx"
        Dim fileDescription As String = "PFTX File"
        ' The extension's default value names this progId, so both strings must match for Windows
        ' to find the icon and command.
        Dim progId As String = "PFTXFile"
        Dim appPath As String = Application.ExecutablePath
        Dim iconPath As String = System.IO.Path.Combine(Application.StartupPath, "TreeIcon.ico")

        ' Create the file type association
        Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey(fileExtension)
            If key IsNot Nothing Then
                key.SetValue("", progId)
            End If
        End Using

        Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey(progId)
            If key IsNot Nothing Then
                key.SetValue("", fileDescription)
            End If
        End Using

        ' Set the icon for the file type
        Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey($"{progId}\DefaultIcon")
            If key IsNot Nothing Then
                key.SetValue("", iconPath)
            End If
        End Using

        ' Set the open command
        Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey($"{progId}\shell\open\command")
            If key IsNot Nothing Then
                ' Both quoted paths survive spaces, e.g. "C:\My App\app.exe" "C:\a b.pftx".
                key.SetValue("", $"""{appPath}"" ""%1""")
            End If
        End Using

        ' Notify the system
        SHChangeNotify(&H8000000, &H1000, IntPtr.Zero, IntPtr.Zero)
    End Sub
End Class
