Partial Public Class FormNameSearch

    ''' <summary>
    ''' Reads the text box directly, so a caller can read it after the dialog closes; it may be
    ''' empty because the prompt marks the name as optional.
    ''' </summary>
    Public ReadOnly Property SearchName As String
        Get
            Return txtName.Text
        End Get
    End Property

    Public Sub New()
        ' Initialize form properties
        Me.Text = "Name Your Search"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Size = New Size(400, 180)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False

        ' Initialize controls
        lblPrompt = New Label()
        txtName = New TextBox()
        btnOk = New Button()
        btnCancel = New Button()

        ' Configure controls
        lblPrompt.Text = "Enter a name for this pinned search (optional):"
        lblPrompt.Location = New Point(12, 15)
        lblPrompt.AutoSize = True

        txtName.Location = New Point(15, 40)
        txtName.Size = New Size(350, 27)

        btnOk.Text = "OK"
        btnOk.Location = New Point(100, 85)
        btnOk.Size = New Size(90, 32)
        AddHandler btnOk.Click, AddressOf btnOk_Click

        btnCancel.Text = "Cancel"
        btnCancel.Location = New Point(200, 85)
        btnCancel.Size = New Size(90, 32)
        AddHandler btnCancel.Click, AddressOf btnCancel_Click

        ' Enter clicks OK and Esc clicks Cancel, so the keyboard takes the same handlers as the
        ' buttons.
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel

        ' Add controls to the form
        Me.Controls.Add(lblPrompt)
        Me.Controls.Add(txtName)
        Me.Controls.Add(btnOk)
        Me.Controls.Add(btnCancel)

        ' Apply color scheme and font
        Utils.ChangeFormBackgroundColor(Me, Nothing)
        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)

        ' Set focus on textbox when form loads
        AddHandler Me.Load, Sub()
                                txtName.Focus()
                            End Sub
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs)
        ' ShowDialog returns this value, which tells the caller whether to use SearchName.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
