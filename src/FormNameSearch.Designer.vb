Partial Public Class FormNameSearch
    Inherits Form

    Private lblPrompt As Label
    Private txtName As TextBox
    Private btnOk As Button
    Private btnCancel As Button

End Class
