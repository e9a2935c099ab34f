''' <summary>
''' Lets the user enter a serial key and checks it with LicenseManager against the application's
''' name and version. A valid key is saved and activated, the edition is shown, and the form closes.
''' An invalid key still runs activation, then shows an error and leaves the form open for another
''' try.
''' </summary>
Public Class FormRegisterLicense

    Private licManager As LicenseManager = New LicenseManager()

    Private Sub btnValidate_Click(sender As Object, e As EventArgs) Handles btnValidate.Click
        ' Retrieve the values from the text boxes
        Dim serialNumber As String = txtSerialNumber.Text

        If licManager.ValidateSerialKey(serialNumber, GetAppName(), GetAppVersion()) Then
            licManager.SaveSerialKey(serialNumber)
            ' Activation runs after saving, and its returned info supplies the edition named in
            ' the message.
            Dim info = licManager.ActivateLicense()
            CustomMessageBox.ShowMessage($"Thank you for validating your license ({info.Edition} Edition)! Your application is now fully activated.", "Success", True, 5000, CustomMessageBox.MessageType.Success)
            Me.Close()
        Else
            ' The form is not closed here, so the user can correct the key.
            licManager.ActivateLicense()
            CustomMessageBox.ShowMessage("Invalid license key. Please try again.", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    Private Sub FormRegisterLicense_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        LoadCustomFont()
        ApplyCustomFontToAllControls(Me)
    End Sub


End Class
