''' <summary>
''' Modal prompt. InputValue is set only by OK, so after Cancel or Escape it stays Nothing.
''' </summary>
Public Class CustomInputBox
    Public Property InputValue As String
    Public Sub New(prompt As String)
        ' Initialize the form
        InitializeComponent()

        ' Set the label to the provided prompt
        lblInputMessage.Text = prompt
    End Sub

    Private Sub CustomInputBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Apply the custom font and focus the input
        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)

        txtInput.Focus()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Set the input value and close the form
        InputValue = txtInput.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel and close the form
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Enter and Escape are caught before the text box sees them, and returning True ends their
    ''' handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Enter Then
            ' Simulate clicking the "OK" button
            btnOK.PerformClick()
            Return True
        ElseIf keyData = Keys.Escape Then
            ' Simulate clicking the "Cancel" button
            btnCancel.PerformClick()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
    ''' <summary>
    ''' Sends focus back to the text box so typing continues there.
    ''' </summary>
    Private Sub btnOK_GotFocus(sender As Object, e As EventArgs) Handles btnOK.GotFocus
        txtInput.Focus()
    End Sub
End Class
