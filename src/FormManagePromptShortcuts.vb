Imports System.IO

''' <summary>
''' Keeps ShortcutList and the ListBox in the same order, so a ListBox index is also a ShortcutList
''' index.
''' </summary>
Public Class FormManagePromptShortcuts
    Private ShortcutList As New List(Of String)
    Private toolTip As ToolTip

    ' Event to notify that shortcuts have been updated
    Public Event ShortcutsUpdated()

    ' Form Load Event
    Private Sub FormManagePromptShortcuts_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' ***** COMMON CODE STARTS *****
        Utils.CustomTitleBar(Me, Utils.TitleBarType.Dialog, False)

        ' Initialize ToolTip
        toolTip = New ToolTip()

        ' Set ToolTips for controls
        SetToolTips()

        ' Set tab indexes
        txtPromptContent.TabIndex = 0
        btnSavePrompt.TabIndex = 1

        ' Load shortcuts into the ListBox
        LoadShortcuts()
        ' LoadShortcuts must run first, since this only copies ShortcutList into the ListBox.
        RefreshShortcutList()

        ' Initially disable controls until an item is selected or added
        DisableControls()

        ' Apply button state handlers
        Utils.ApplyButtonStateHandler(btnSavePrompt)
        Utils.ApplyButtonStateHandler(btnAddPrompt)
        Utils.ApplyButtonStateHandler(btnDeletePrompt)
        Utils.ApplyButtonStateHandler(btnMoveUp)
        Utils.ApplyButtonStateHandler(btnMoveDown)

        ' Set the form background color and font
        Utils.ChangeFormBackgroundColor(Me, Nothing)
        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)
        ' ***** COMMON CODE ENDS *****


    End Sub

    ' Set tooltips for controls
    Private Sub SetToolTips()
        toolTip.SetToolTip(lstPromptShortcuts, "Select a prompt shortcut to view or edit its details.")
        toolTip.SetToolTip(txtPromptContent, "Enter the content/description of the prompt shortcut.")
        toolTip.SetToolTip(btnAddPrompt, "Click to add a new prompt shortcut.")
        toolTip.SetToolTip(btnDeletePrompt, "Click to delete the selected prompt shortcut.")
        toolTip.SetToolTip(btnMoveUp, "Click to move the selected prompt shortcut up in the list.")
        toolTip.SetToolTip(btnMoveDown, "Click to move the selected prompt shortcut down in the list.")
        toolTip.SetToolTip(btnSavePrompt, "Click to save the changes made to the prompt shortcut.")
    End Sub

    ' Load shortcuts from XML
    Private Sub LoadShortcuts()
        Dim settingsFilePath As String = System.IO.Path.Combine(Utils.GetPath(Utils.PathType.Settings), "PromptShortcuts.pfpx")
        If Not File.Exists(settingsFilePath) Then
            MessageBox.Show("PromptsList.pfpx file not found.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The dialog still opens, with an empty list.
            Return
        End If

        ' Only Prompt elements under a Prompts root and a Shortcuts child are read; any other
        ' layout yields an empty list.
        Dim prompts As IEnumerable(Of XElement) = XDocument.Load(settingsFilePath).Elements("Prompts").Elements("Shortcuts").Elements("Prompt")

        ShortcutList.Clear()
        For Each prompt As XElement In prompts
            ShortcutList.Add(prompt.Value)
        Next
    End Sub

    ' Save shortcuts to XML
    Private Sub SaveShortcuts()
        Dim settingsFilePath As String = System.IO.Path.Combine(Utils.GetPath(Utils.PathType.Settings), "PromptShortcuts.pfpx")
        ' A missing file is started afresh, as the dialog opened with an empty list.
        Dim doc As XDocument = If(File.Exists(settingsFilePath), XDocument.Load(settingsFilePath), New XDocument(New XElement("Prompts", New XElement("Shortcuts"))))
        Dim shortcutsElement As XElement = doc.Elements("Prompts").Elements("Shortcuts").FirstOrDefault()

        If shortcutsElement IsNot Nothing Then
            ' RemoveAll also drops attributes on Shortcuts; the children are then rewritten in
            ' list order.
            shortcutsElement.RemoveAll() ' Remove all existing nodes
        End If

        For Each shortcut As String In ShortcutList
            Dim newPrompt As New XElement("Prompt", shortcut)
            ' The file must already contain Prompts/Shortcuts; First() throws if it is absent.
            doc.Elements("Prompts").Elements("Shortcuts").First().Add(newPrompt)
        Next

        ' The whole document is rewritten, so elements outside Shortcuts are kept.
        doc.Save(settingsFilePath)
    End Sub

    ' Refresh the shortcut ListBox
    Private Sub RefreshShortcutList()
        lstPromptShortcuts.Items.Clear()
        For Each shortcut As String In ShortcutList
            lstPromptShortcuts.Items.Add(shortcut)
        Next
    End Sub

    ' ListBox selection changed event
    Private Sub lstPromptShortcuts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPromptShortcuts.SelectedIndexChanged
        If lstPromptShortcuts.SelectedItem IsNot Nothing Then
            txtPromptContent.Text = lstPromptShortcuts.SelectedItem.ToString()
            EnableControls() ' Enable controls when an item is selected
            ' Must come after the Text assignment above, because that assignment fires
            ' TextChanged, which re-enables Save.
            btnSavePrompt.Enabled = False ' Disable SavePrompt button
            btnSavePrompt.Text = "Save Prompt" ' Ensure correct state for selected item
        End If
    End Sub

    ' Add Prompt button click event
    Private Sub btnAddPrompt_Click(sender As Object, e As EventArgs) Handles btnAddPrompt.Click

        ' Check if the maximum number of prompts has been reached
        If ShortcutList.Count >= 5 Then
            CustomMessageBox.ShowMessage("A maximum of 5 prompt shortcuts are allowed.", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            Return
        End If

        txtPromptContent.Clear()
        lstPromptShortcuts.ClearSelected()
        btnSavePrompt.Text = "Add Prompt"
        EnableControls() ' Enable controls when adding a new prompt
        ' Comes after Clear(), whose TextChanged would otherwise leave Save disabled for the empty
        ' box.
        btnSavePrompt.Enabled = True ' Enable SavePrompt button
        txtPromptContent.Focus()
    End Sub

    ' Delete Prompt button click event
    Private Sub btnDeletePrompt_Click(sender As Object, e As EventArgs) Handles btnDeletePrompt.Click

        If lstPromptShortcuts.SelectedItem IsNot Nothing Then
            If CustomMessageBox.ShowMessage("Are you sure you want to delete the prompt shortcut?", "Confirm Delete", False, 0, CustomMessageBox.MessageType.Warning) = DialogResult.OK Then
                ' Removed by position, so with duplicate shortcuts the selected copy goes.
                ShortcutList.RemoveAt(lstPromptShortcuts.SelectedIndex)
                RefreshShortcutList()
                DisableControls() ' Disable controls after deletion
                SaveShortcuts()
            End If
        End If
    End Sub

    ' Move Up button click event
    Private Sub btnMoveUp_Click(sender As Object, e As EventArgs) Handles btnMoveUp.Click
        MovePrompt(-1)
    End Sub

    ' Move Down button click event
    Private Sub btnMoveDown_Click(sender As Object, e As EventArgs) Handles btnMoveDown.Click
        MovePrompt(1)
    End Sub

    ' Move prompt up or down in the list
    Private Sub MovePrompt(direction As Integer)
        If lstPromptShortcuts.SelectedItem IsNot Nothing Then
            Dim selectedIndex As Integer = lstPromptShortcuts.SelectedIndex
            Dim newIndex As Integer = selectedIndex + direction
            ' Moving the top item up or the bottom item down is a no-op; with 5 items, index 4 + 1
            ' = 5 fails this check.
            If newIndex >= 0 AndAlso newIndex < ShortcutList.Count Then
                Dim temp As String = ShortcutList(selectedIndex)
                ShortcutList(selectedIndex) = ShortcutList(newIndex)
                ShortcutList(newIndex) = temp
                RefreshShortcutList()
                ' Refreshing cleared the selection; reselecting fires SelectedIndexChanged, which
                ' reloads the text box and controls.
                lstPromptShortcuts.SelectedIndex = newIndex
                ' Every reorder is written to disk at once, not only on Save.
                SaveShortcuts()
            End If
        End If
    End Sub

    ' Save Prompt button click event
    Private Sub btnSavePrompt_Click(sender As Object, e As EventArgs) Handles btnSavePrompt.Click
        If String.IsNullOrWhiteSpace(txtPromptContent.Text) Then
            CustomMessageBox.ShowMessage("Prompt content cannot be empty.", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            Return
        End If

        ' The button caption is the add/edit mode flag, so it must match the text set in
        ' btnAddPrompt_Click exactly.
        If btnSavePrompt.Text = "Add Prompt" Then
            ' The five-item limit is checked only when Add is clicked, not here.
            ShortcutList.Add(txtPromptContent.Text)
        ElseIf lstPromptShortcuts.SelectedItem IsNot Nothing Then
            Dim selectedIndex As Integer = lstPromptShortcuts.SelectedIndex
            ' Valid only because RefreshShortcutList keeps ListBox positions equal to ShortcutList
            ' positions.
            ShortcutList(selectedIndex) = txtPromptContent.Text
        End If

        RefreshShortcutList()
        SaveShortcuts()
        CustomMessageBox.ShowMessage("Prompt saved successfully.", "Success", True, 2000, CustomMessageBox.MessageType.Success)
        DisableControls() ' Disable controls after saving
    End Sub

    ' Enable controls for editing
    Private Sub EnableControls()
        txtPromptContent.Enabled = True
        btnAddPrompt.Enabled = True
        btnDeletePrompt.Enabled = True
        btnMoveUp.Enabled = True
        btnMoveDown.Enabled = True
        btnSavePrompt.Enabled = True
        lstPromptShortcuts.Enabled = True
    End Sub

    ' Disable controls after saving or when idle
    Private Sub DisableControls()
        txtPromptContent.Enabled = False
        btnSavePrompt.Enabled = False
    End Sub

    ' Event handler for text box text changed
    Private Sub TextBox_TextChanged(sender As Object, e As EventArgs) Handles txtPromptContent.TextChanged
        ' Whitespace-only content keeps Save disabled, matching the check in btnSavePrompt_Click.
        btnSavePrompt.Enabled = Not String.IsNullOrWhiteSpace(txtPromptContent.Text)
    End Sub

    ' Override OnFormClosing to raise the ShortcutsUpdated event
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        ' Raised on every close, even if a FormClosing handler cancelled it and even if nothing
        ' changed.
        RaiseEvent ShortcutsUpdated() ' Raise the event to notify the parent form
    End Sub
End Class
