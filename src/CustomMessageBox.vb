Imports System.Windows.Forms

''' <summary>
''' Modal message colored by type. It shows OK and Cancel, or a single OK when it closes itself
''' after a delay.
''' </summary>
Public Class CustomMessageBox
    Public Enum MessageType
        Info
        Warning
        Success
        ErrorMessage
    End Enum

    ' Define a dictionary to map message types to colors
    Private Shared ReadOnly MessageColors As New Dictionary(Of MessageType, Color) From {
        {MessageType.Info, ColorTranslator.FromHtml("#969696")}, ' Gray for info
        {MessageType.Warning, ColorTranslator.FromHtml("#e68a00")}, ' Orange for warnings
        {MessageType.Success, ColorTranslator.FromHtml("#14af64")}, ' Green for success
        {MessageType.ErrorMessage, ColorTranslator.FromHtml("#c20000")} ' Red for errors
    }

    ''' <summary>
    ''' Works like AsyncMessage.ShowLoadingMessage. The caller must close the returned form.
    ''' </summary>
    Public Shared Function ShowLoadingMessage(ByVal text As String, ByVal title As String) As AsyncMessage
        Dim loadingMessage As New AsyncMessage()
        loadingMessage.txtMessageBox.Text = text
        loadingMessage.Text = title
        loadingMessage.Show()
        Return loadingMessage
    End Function
    ''' <summary>
    ''' A Forms timer, so Tick runs on the UI thread. It is started only for auto-close.
    ''' </summary>
    Private WithEvents timer As New Timer()
    ''' <summary>
    ''' Returns OK for OK, Enter or auto-close, and Cancel for Cancel or Escape. autoCloseDuration
    ''' is in milliseconds.
    ''' </summary>
    Public Shared Function ShowMessage(ByVal text As String, ByVal title As String, Optional ByVal autoClose As Boolean = False, Optional ByVal autoCloseDuration As Integer = 5000, Optional ByVal messageType As MessageType = MessageType.Info) As DialogResult
        Using messageBox As New CustomMessageBox()
            ' Set properties
            messageBox.txtMessageBox.Multiline = True
            messageBox.txtMessageBox.Text = text
            messageBox.txtMessageBox.ReadOnly = True
            messageBox.Text = title

            ' Ensure buttons return proper DialogResult values for correct mapping
            messageBox.btnOK.DialogResult = DialogResult.OK
            messageBox.btnCancel.DialogResult = DialogResult.Cancel

            ' Assign buttons to the form for keyboard shortcuts and default/cancel actions
            messageBox.AcceptButton = messageBox.btnOK
            messageBox.CancelButton = messageBox.btnCancel

            messageBox.FormBorderStyle = FormBorderStyle.None

            ' Set message text to prevent text cut
            messageBox.txtMessageBox.Text = text

            ' Set font size to a smaller value to prevent text cut if text is very long
            If text.Length > 150 Then
                ' Text over 150 characters gets a scroll bar and a 10-point font. Text of Nothing
                ' throws at the length check above.
                messageBox.txtMessageBox.ScrollBars = ScrollBars.Vertical
                messageBox.txtMessageBox.Font = New Font(messageBox.txtMessageBox.Font.FontFamily, 10)
            Else
                messageBox.txtMessageBox.ScrollBars = ScrollBars.None
            End If

            ' Apply background color based on message type
            If MessageColors.ContainsKey(messageType) Then
                ' Every enum value has a color, so the fallback below is reached only by values
                ' cast outside the enum.
                messageBox.BackColor = MessageColors(messageType)
                messageBox.txtMessageBox.BackColor = MessageColors(messageType)
            Else
                messageBox.BackColor = SystemColors.Control ' Default color if no specific type is provided
                messageBox.txtMessageBox.BackColor = SystemColors.Control
            End If

            ' Handle auto close functionality
            If autoClose Then
                ' At the designed width of 402 and OK width of 90, OK lands at (402 - 90) \ 2 =
                ' 156.
                messageBox.btnCancel.Visible = False
                ' Centre the OK button horizontally in the client area
                messageBox.btnOK.Location = New Point((messageBox.ClientSize.Width - messageBox.btnOK.Width) \ 2, messageBox.btnOK.Location.Y)
                ' Must be at least 1, or the Interval setter throws.
                messageBox.timer.Interval = autoCloseDuration ' Set the timer interval
                messageBox.timer.Start()
            Else
                ' At the designed sizes OK starts at 201 - 90 - 10 = 101 and Cancel at 211,
                ' leaving 20 pixels between them.
                messageBox.btnCancel.Visible = True
                ' Adjust x-coordinate for the OK button to be left of center
                messageBox.btnOK.Location = New Point(CInt((messageBox.ClientSize.Width / 2) - messageBox.btnOK.Width - 10), messageBox.btnOK.Location.Y)
                ' Adjust x-coordinate for the Cancel button to be right of center
                messageBox.btnCancel.Location = New Point(CInt((messageBox.ClientSize.Width / 2) + 10), messageBox.btnCancel.Location.Y)
            End If

            ' Load custom font and apply to all controls
            Utils.LoadCustomFont()
            Utils.ApplyCustomFontToAllControls(messageBox)

            ' Set topmost to true
            messageBox.TopMost = True
            messageBox.BringToFront()

            ' Show the dialog
            messageBox.ShowDialog()
            ' Its timer stops with the box, whichever closed it.
            messageBox.timer.Dispose()
            ' Read before End Using disposes the form.
            Return messageBox.DialogResult
        End Using
    End Function

    ''' <summary>
    ''' An auto-close reports OK, the same as pressing OK.
    ''' </summary>
    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        ' Close the message box
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CustomMessageBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
End Class
