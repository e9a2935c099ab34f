''' <summary>
''' Prepares the about dialog on load: applies the shared title bar, button, background and font
''' styling, fills the name and build labels, then picks one license message by testing licensed, a
''' trial reporting -1 elapsed days, expired and running trial in that order.
''' </summary>
Public Class FormAbout

    Private Sub FormAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Utils.CustomTitleBar(Me, Utils.TitleBarType.Dialog, False)
        Utils.ApplyButtonStateHandler(btnClose)
        Utils.ChangeFormBackgroundColor(Me, Nothing)
        ' The custom font is loaded before it is applied to the form's controls.
        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)

        lblAppName.Text = Utils.GetAppName()
        lblBuild.Text = Utils.GetBuildDetails()

        ' The same states as LicenseManager.ActivateLicense, read without its side effects (no trial is created here).
        Dim license As New LicenseManager()
        If license.IsValidLicense() Then
            lblLicense.Text = "This product is Licensed. " & license.GetLicenseEdition() & " Edition"
        ElseIf license.GetTrialDaysElapsed() = -1 Then
            lblLicense.Text = "This product is in Trial Mode. " & (license.GetTotalTrialDays() - 1) & " days left."
        ElseIf license.GetTrialDaysElapsed() > license.GetTotalTrialDays() Then
            lblLicense.Text = "This product has expired"
        Else
            lblLicense.Text = "This product is in Trial Mode. " & license.GetTrialDaysLeft() & " days left."
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
