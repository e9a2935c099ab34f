' A small editor window that loads one file as UTF-8 into a rich text box, marks it modified
' whenever the text differs from the loaded or last saved text, and writes it back on save. A
' second, read-only rich text box shows right-aligned line numbers. It is rebuilt when the text,
' font or size changes, and its scroll position is copied from the editor with the rich edit
' EM_GETSCROLLPOS and EM_SETSCROLLPOS messages. On load the form registers itself as an
' application message filter, so navigation keys, scroll messages and wheel messages sent to the
' editor queue a scroll sync. The filter is removed when closing starts and added back if closing
' is cancelled because the save failed.
Imports System.Text
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices

Public Class QuickEditorForm
    Implements IMessageFilter

#Region "Win32 API Declarations"
    ''' <summary>
    ''' Both aliases pass the POINT by reference, so SendMessage receives a pointer. The getter's
    ''' In/Out attributes bring the values written by the control back to the caller.
    ''' </summary>
    Private Declare Function SendMessageGetScroll Lib "user32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, <[In](), Out()> ByRef lParam As POINT) As IntPtr
    Private Declare Function SendMessageSetScroll Lib "user32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByRef lParam As POINT) As IntPtr
    Private Declare Function GetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
    Private Declare Function SetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer, ByVal nPos As Integer, ByVal bRedraw As Boolean) As Integer

    Private Const WM_VSCROLL As UInteger = &H115
    Private Const WM_HSCROLL As UInteger = &H114
    Private Const WM_MOUSEWHEEL As UInteger = &H20A
    Private Const WM_KEYDOWN As UInteger = &H100
    Private Const WM_USER As UInteger = &H400
    ''' <summary>
    ''' These rich edit messages are offsets from WM_USER and read or set the control's scroll
    ''' position, in pixels, as a POINT.
    ''' </summary>
    Private Const EM_GETSCROLLPOS As UInteger = WM_USER + 221
    Private Const EM_SETSCROLLPOS As UInteger = WM_USER + 222
    Private Const EM_LINESCROLL As UInteger = &HB6
    Private Const SB_VERT As Integer = 1

    ''' <summary>
    ''' Sequential layout keeps X before Y, matching the Win32 POINT that the scroll messages read
    ''' and write.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure POINT
        Public X As Integer
        Public Y As Integer
    End Structure
#End Region

    ''' <summary>
    ''' Baseline for change detection: the text as loaded, replaced only after a successful save.
    ''' </summary>
    Private originalText As String
    Private isTextChanged As Boolean = False
    Private filePath As String
    ''' <summary>
    ''' Last editor scroll position copied to the line numbers. It starts at (0,0), so a sync while
    ''' the editor is still at the origin sends nothing.
    ''' </summary>
    Private lastScrollPos As POINT

#Region "Form Load and Initialization"
    Public Sub New(filePath As String)
        InitializeComponent()
        Me.filePath = filePath
        Me.Text = $"Quick Editor - {Path.GetFileName(filePath)}"

        Try
            ' originalText is assigned before the editor text, so the TextChanged raised by the
            ' next line compares equal and does not mark the file modified. On a read error the
            ' editor is left empty, Close is requested, and the Return skips the state updates
            ' below.
            originalText = File.ReadAllText(Me.filePath, Encoding.UTF8)
            txtEditor.Text = originalText
        Catch ex As Exception
            CustomMessageBox.ShowMessage($"Error loading file: {ex.Message}", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            originalText = ""
            txtEditor.Text = ""
            Me.Close() ' Close the form if file can't be loaded
            Return
        End Try

        ' Ensure form isn't considered modified initially
        isTextChanged = False
        UpdateUIStates()
        UpdateStatusBar()
    End Sub

    ''' <summary>
    ''' Runs after the constructor, so the message filter is registered only once the form is
    ''' loading.
    ''' </summary>
    Private Sub QuickEditorForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Utils.CustomTitleBar(Me, Utils.TitleBarType.ResizeableRegular, True)

        Dim colorTable As New FlatColorTable()
        Dim renderer As New FlatMenuRenderer(colorTable)

        ToolStrip1.Renderer = renderer
        StatusStrip1.Renderer = renderer

        ' Add message filter to capture scroll events
        Application.AddMessageFilter(Me)

        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)

        ' Set word wrap off & Configure line numbering
        txtEditor.WordWrap = False
        ' With word wrap off, each entry of txtEditor.Lines is one visual row, which keeps the
        ' numbers column aligned with the text.
        txtEditor.ScrollBars = RichTextBoxScrollBars.Both

        ' Set up synchronized scrolling
        rtbLineNumbers.ReadOnly = True
        ' Without scroll bars, the numbers box moves only when SyncScrollPosition sets its
        ' position.
        rtbLineNumbers.ScrollBars = RichTextBoxScrollBars.None

        ' Initial display
        UpdateLineNumbers()
        SyncScrollPosition()
    End Sub
#End Region

#Region "Message Filter for Scroll Synchronization"
    ' Implement IMessageFilter to capture all messages
    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        ' Only process messages for the txtEditor
        If m.HWnd = txtEditor.Handle Then
            ' The filter sees messages for every window on this thread, hence the HWnd check
            ' above. BeginInvoke defers the sync until the editor has processed the message, so
            ' the position it reads is already the new one.
            Select Case m.Msg
                Case WM_KEYDOWN
                    ' Check for navigation keys that might cause scrolling
                    Dim key As Keys = CType(m.WParam.ToInt32(), Keys)
                    If key = Keys.PageUp OrElse key = Keys.PageDown OrElse
                           key = Keys.Home OrElse key = Keys.End OrElse
                           key = Keys.Up OrElse key = Keys.Down Then
                        ' Queue an update on the UI thread for when scrolling completes
                        BeginInvoke(New Action(AddressOf SyncScrollPosition))
                    End If
                Case WM_VSCROLL, WM_HSCROLL, WM_MOUSEWHEEL
                    ' Any scroll events
                    BeginInvoke(New Action(AddressOf SyncScrollPosition))
            End Select
        End If
        ' Returning False lets every message reach its control unchanged; the filter only
        ' observes.
        Return False ' Don't filter the message
    End Function
#End Region

#Region "Toolbar Button Handlers"
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveChanges()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Let FormClosing handle potential save prompt
        Me.Close()
    End Sub

    Private Sub btnUndo_Click(sender As Object, e As EventArgs) Handles btnUndo.Click
        If txtEditor.CanUndo Then txtEditor.Undo()
    End Sub

    Private Sub btnRedo_Click(sender As Object, e As EventArgs) Handles btnRedo.Click
        If txtEditor.CanRedo Then txtEditor.Redo()
    End Sub

    Private Sub btnCut_Click(sender As Object, e As EventArgs) Handles btnCut.Click
        txtEditor.Cut()
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        txtEditor.Copy()
    End Sub

    Private Sub btnPaste_Click(sender As Object, e As EventArgs) Handles btnPaste.Click
        txtEditor.Paste()
    End Sub
#End Region

#Region "Save Logic and Text Comparison"
    ''' <summary>
    ''' The baseline and the modified flag change only after the write succeeds. On failure
    ''' isTextChanged stays True, which FormClosing uses to detect that the save failed.
    ''' </summary>
    Private Sub SaveChanges()
        Try
            File.WriteAllText(filePath, txtEditor.Text, Encoding.UTF8)
            originalText = txtEditor.Text
            isTextChanged = False
            UpdateUIStates()
        Catch ex As Exception
            CustomMessageBox.ShowMessage($"Error saving file: {ex.Message}", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
        End Try
    End Sub

    ''' <summary>
    ''' Line endings are normalized because the editor's text can hold LF where the file had CRLF.
    ''' For example, "a" CRLF "b" and "a" LF "b" count as equal, so opening a Windows-style file
    ''' does not mark it modified.
    ''' </summary>
    Private Function TextsAreEqual(text1 As String, text2 As String) As Boolean
        Dim normalizedText1 As String = text1.Replace(vbCrLf, vbLf)
        Dim normalizedText2 As String = text2.Replace(vbCrLf, vbLf)
        Return String.Equals(normalizedText1, normalizedText2)
    End Function
#End Region

#Region "Text Change Events and Difference Tracking"
    Private Sub txtEditor_TextChanged(sender As Object, e As EventArgs) Handles txtEditor.TextChanged
        ' The flag comes from a full comparison, not from any edit. Typing a character and then
        ' undoing it clears the flag and disables Save again.
        isTextChanged = Not TextsAreEqual(txtEditor.Text, originalText)
        UpdateUIStates()
        UpdateLineNumbers() ' Update line numbers on text change
    End Sub

    Private Sub txtEditor_SelectionChanged(sender As Object, e As EventArgs) Handles txtEditor.SelectionChanged
        UpdateStatusBar()
        SyncScrollPosition() ' Ensure we update when selection changes
    End Sub

    ''' <summary>
    ''' Matching fonts keep the row heights equal, so number N sits beside line N.
    ''' </summary>
    Private Sub txtEditor_FontChanged(sender As Object, e As EventArgs) Handles txtEditor.FontChanged
        rtbLineNumbers.Font = txtEditor.Font
        UpdateLineNumbers()
    End Sub

    Private Sub txtEditor_Resize(sender As Object, e As EventArgs) Handles txtEditor.Resize
        UpdateLineNumbers()
        SyncScrollPosition()
    End Sub

    ' For the VScroll event, we need to handle it specifically because not all scroll changes trigger message events
    Private Sub txtEditor_VScroll(sender As Object, e As EventArgs) Handles txtEditor.VScroll
        SyncScrollPosition()
    End Sub

    ' Core method to ensure synchronized scrolling
    Private Sub SyncScrollPosition()
        ' Skip if we're disposing or disposed
        If Me.IsDisposed OrElse txtEditor.IsDisposed OrElse rtbLineNumbers.IsDisposed Then Return

        ' Get current scroll position of the text editor
        Try
            ' The point starts zeroed; if the message returns nothing, the sync compares against
            ' (0,0).
            Dim targetPos As New POINT
            targetPos = Nothing
            SendMessageGetScroll(txtEditor.Handle, EM_GETSCROLLPOS, IntPtr.Zero, targetPos)

            ' Only update if the position has changed
            If targetPos.Y <> lastScrollPos.Y OrElse targetPos.X <> lastScrollPos.X Then
                lastScrollPos = targetPos

                ' Set the same scroll position on the line numbers control
                SendMessageSetScroll(rtbLineNumbers.Handle, EM_SETSCROLLPOS, IntPtr.Zero, targetPos)

                ' Ensure the line numbers refresh
                rtbLineNumbers.Invalidate()

                ' Update status bar with new caret position after scrolling
                UpdateStatusBar()
            End If
        Catch ex As Exception
            ' Ignore any errors during scrolling sync
        End Try
    End Sub
#End Region

#Region "Form Closing Event"
    Private Sub QuickEditorForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Application.RemoveMessageFilter(Me)

        ' Any answer other than OK lets the close proceed without saving. OK saves, and the close
        ' is cancelled only if the flag is still set afterwards.
        If isTextChanged Then
            Dim result As DialogResult = CustomMessageBox.ShowMessage($"Do you want to save the changes you made to {Path.GetFileName(filePath)}?", "Unsaved Changes", False, 0, CustomMessageBox.MessageType.Warning)

            If result <> DialogResult.OK Then
                Return ' User clicked "No"
            Else ' User clicked "Yes"
                SaveChanges()
                If isTextChanged Then ' Check if save failed
                    e.Cancel = True
                    ' The form stays open, so its filter goes back in.
                    Application.AddMessageFilter(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "Keyboard Shortcuts"
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Ctrl+S goes through the button's click, so it follows the same path, and enabled state,
        ' as clicking Save.
        If keyData = (Keys.Control Or Keys.S) Then
            btnSave.PerformClick()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
#End Region

#Region "UI Update Methods"
    Private Sub UpdateLineNumbers()
        If rtbLineNumbers.IsDisposed Then Return

        ' Layout is suspended while the width and text change; the Finally resumes it even if a
        ' step throws.
        rtbLineNumbers.SuspendLayout()

        Try
            Dim lineCount As Integer = txtEditor.Lines.Length
            ' An empty editor has no entries in Lines but still shows one row, so it is numbered
            ' 1.
            If lineCount = 0 Then lineCount = 1

            Dim lineCountStr As String = lineCount.ToString()
            Using g As Graphics = Me.CreateGraphics()
                ' The width fits the largest number plus two spaces and 10 pixels of padding. At
                ' 120 lines, "120  " is measured, so the box widens only when a new digit is
                ' needed.
                Dim textSize As SizeF = g.MeasureString(lineCountStr & "  ", rtbLineNumbers.Font)
                rtbLineNumbers.Width = CInt(textSize.Width) + 10
            End Using

            Dim lineNumbers As New StringBuilder()
            For i As Integer = 1 To lineCount
                lineNumbers.AppendLine(i.ToString())
            Next
            ' Drops the newline added after the last number, so the box has no extra empty row to
            ' scroll into.
            If lineNumbers.Length > 2 Then lineNumbers.Length -= Environment.NewLine.Length

            Dim lastScroll As New POINT
            ' Replacing Text resets the box to the top, so its current position is saved here and
            ' restored after the rebuild, before the final sync to the editor.
            SendMessageGetScroll(rtbLineNumbers.Handle, EM_GETSCROLLPOS, IntPtr.Zero, lastScroll)

            rtbLineNumbers.Text = lineNumbers.ToString()
            ' Alignment applies to the selection, so every line is selected, right-aligned, then
            ' deselected.
            rtbLineNumbers.SelectAll()
            rtbLineNumbers.SelectionAlignment = HorizontalAlignment.Right
            rtbLineNumbers.DeselectAll()

            SendMessageSetScroll(rtbLineNumbers.Handle, EM_SETSCROLLPOS, IntPtr.Zero, lastScroll)
            SyncScrollPosition()
        Finally
            rtbLineNumbers.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' The undo and redo states are refreshed only here, which runs on load, on each text change
    ''' and after a save.
    ''' </summary>
    Private Sub UpdateUIStates()
        btnSave.Enabled = isTextChanged
        lblUnsavedIndicator.Visible = isTextChanged
        btnUndo.Enabled = txtEditor.CanUndo
        btnRedo.Enabled = txtEditor.CanRedo
    End Sub

    Private Sub UpdateStatusBar()
        If txtEditor.IsDisposed Then Return
        Try
            ' Line and column are both 1-based. With the caret at index 7 on a line starting at
            ' index 5, the column is 7 - 5 + 1 = 3.
            Dim currentLine As Integer = txtEditor.GetLineFromCharIndex(txtEditor.SelectionStart) + 1
            Dim currentCol As Integer = txtEditor.SelectionStart - txtEditor.GetFirstCharIndexOfCurrentLine() + 1
            lblLineCol.Text = $"Ln {currentLine}, Col {currentCol}"
            lblCharCount.Text = $"Length: {txtEditor.Text.Length}"
        Catch ex As Exception
            ' Ignore errors that might occur during disposal
        End Try
    End Sub

#End Region

End Class
