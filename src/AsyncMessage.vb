Imports System.Windows.Forms

''' <summary>
''' Non-modal overlay that stays on top. Its caller must close it, since nothing here does.
''' </summary>
Public Class AsyncMessage
    Private Sub AsyncMessage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.TopMost = True ' Bring message to front

        With txtMessageBox
            .ReadOnly = True
            .TabStop = False
            .Cursor = Cursors.Arrow
            .BorderStyle = BorderStyle.None
        End With
        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)
    End Sub
    ''' <summary>
    ''' Shows the form without blocking and returns it so later work can update or close it. Call
    ''' this on the UI thread.
    ''' </summary>
    Public Shared Function ShowLoadingMessage(ByVal text As String, ByVal title As String) As AsyncMessage
        Dim loadingMessage As New AsyncMessage()
        loadingMessage.txtMessageBox.Text = text
        loadingMessage.Text = title
        loadingMessage.Show()
        Return loadingMessage
    End Function

    ''' <summary>
    ''' The off-screen dummy box takes focus instead, so the read-only text never shows a caret.
    ''' </summary>
    Private Sub txtMessageBox_Enter(sender As Object, e As EventArgs) Handles txtMessageBox.Enter
        ' Shift focus to txtBoxDummy
        txtBoxDummy.Focus()
    End Sub

    ' Handler for the GotFocus event of txtMessageBox
    Private Sub txtMessageBox_GotFocus(sender As Object, e As EventArgs) Handles txtMessageBox.GotFocus
        ' Shift focus to txtBoxDummy
        txtBoxDummy.Focus()
    End Sub
    ''' <summary>
    ''' Callable from any thread. Off the UI thread the update is queued and runs after this
    ''' returns.
    ''' </summary>
    Public Sub UpdateMessage(ByVal newText As String)
        ' Check if we are in a different thread than the UI thread
        If Me.InvokeRequired Then
            ' We are in a different thread, so use BeginInvoke to call this method in the UI thread
            Me.BeginInvoke(New Action(Of String)(AddressOf UpdateMessage), newText)
        Else
            ' We are in the UI thread, so we can update the text box's text
            txtMessageBox.Text = newText
            ' Moving the caret to the end scrolls long text to its latest lines.
            txtMessageBox.SelectionStart = txtMessageBox.TextLength
            txtMessageBox.ScrollToCaret()
        End If
    End Sub

End Class
