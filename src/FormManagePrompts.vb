' Edits pre-prompts kept in an XML settings file, grouped by project type or by a shared
' "Universal" group. On load, project type names are read from one settings file and every prompt
' from another into PromptList, and choosing a project or the Universal checkbox filters the list
' box by ProjectType. Add, edit, delete and reorder change PromptList, and each finished change
' rewrites the whole prompts file from it, so list order is file order. Prompt lookups go by Title
' alone, across every project type, and OriginalPrompt holds a snapshot of the prompt being
' edited, or Nothing while adding.
Imports System.IO
Imports System.Xml.Linq

Public Class FormManagePrompts
    ''' <summary>
    ''' Holds prompts of every project type in file order; the list box shows only the titles of the
    ''' current group.
    ''' </summary>
    Private PromptList As New List(Of Prompt)
    Private ProjectTypes As New List(Of String)
    ''' <summary>
    ''' Copy taken when a prompt is selected; Nothing tells the save handler to add a new prompt and
    ''' stops TextChanged from toggling the save button.
    ''' </summary>
    Private OriginalPrompt As Prompt = Nothing
    Private toolTip As ToolTip

    Private Sub FormManagePrompts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Utils.CustomTitleBar(Me, Utils.TitleBarType.Dialog, True)

        ' Initialize ToolTip
        toolTip = New ToolTip()
        SetToolTips()

        ' SET TABINDEX FOR EACH CONTROL
        txtPrepromptName.TabIndex = 0
        txtPromptContent.TabIndex = 1
        btnSavePrompt.TabIndex = 2

        ' Both files must be read before RefreshProjectList fills the combo box, and
        ' DisableControls keeps everything off until a project or Universal is chosen.
        LoadProjects()
        LoadPrompts()
        RefreshProjectList()
        DisableControls()

        ' Apply button state handlers
        Utils.ApplyButtonStateHandler(btnSavePrompt)
        Utils.ApplyButtonStateHandler(btnAddPrompt)
        Utils.ApplyButtonStateHandler(btnDeletePrompt)
        Utils.ApplyButtonStateHandler(btnMoveUp)
        Utils.ApplyButtonStateHandler(btnMoveDown)

        Utils.ChangeFormBackgroundColor(Me, Nothing)

        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)

    End Sub

    Private Sub SetToolTips()
        toolTip.SetToolTip(cbProjects, "Select a project to manage its pre-prompts.")
        toolTip.SetToolTip(chkIsUniversal, "Check to manage universal pre-prompts applicable to all projects.")
        toolTip.SetToolTip(lstPrePrompts, "Select a pre-prompt to view or edit its details.")
        toolTip.SetToolTip(txtPrepromptName, "Enter the title of the pre-prompt.")
        toolTip.SetToolTip(txtPromptContent, "Enter the content/description of the pre-prompt.")
        toolTip.SetToolTip(btnAddPrompt, "Click to add a new pre-prompt.")
        toolTip.SetToolTip(btnDeletePrompt, "Click to delete the selected pre-prompt.")
        toolTip.SetToolTip(btnMoveUp, "Click to move the selected pre-prompt up in the list.")
        toolTip.SetToolTip(btnMoveDown, "Click to move the selected pre-prompt down in the list.")
        toolTip.SetToolTip(btnSavePrompt, "Click to save the changes made to the pre-prompt.")
    End Sub

    ''' <summary>
    ''' Reads the name attribute of each ProjectType under the ProjectSettings root; if the file is
    ''' missing, an error is shown and ProjectTypes stays empty, leaving the combo box blank.
    ''' </summary>
    Private Sub LoadProjects()
        Dim projectSettingsPath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")
        If Not File.Exists(projectSettingsPath) Then
            MessageBox.Show("ProjectSettings.pfpx file not found.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim projectSettings As XDocument = XDocument.Load(projectSettingsPath)
        ProjectTypes = projectSettings.<ProjectSettings>.<ProjectType>.Select(Function(pt) pt.@name).ToList()
    End Sub

    ''' <summary>
    ''' Reads each Prompt under Prompts/Pre-prompts; a missing Title or Description child yields
    ''' Nothing through the VB Value axis property.
    ''' </summary>
    Private Sub LoadPrompts()
        Dim promptsListPath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "PromptsList.pfpx")
        If Not File.Exists(promptsListPath) Then
            MessageBox.Show("PromptsList.pfpx file not found.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim promptsDoc As XDocument = XDocument.Load(promptsListPath)
        Dim prompts = promptsDoc.<Prompts>.<Pre-prompts>.<Prompt>

        PromptList.Clear()
        For Each p As XElement In prompts
            Dim prompt As New Prompt() With {
                .ProjectType = p.@ProjectType,
                .Title = p.<Title>.Value,
                .Description = p.<Description>.Value
            }
            PromptList.Add(prompt)
        Next

    End Sub

    Private Sub RefreshProjectList()
        cbProjects.Items.Clear()
        cbProjects.Items.AddRange(ProjectTypes.ToArray())
        ' After the combo is refilled nothing is selected, so no prompts should be listed.
        lstPrePrompts.Items.Clear()
    End Sub

    Private Sub RefreshPromptList()
        lstPrePrompts.Items.Clear()
        ' The Universal checkbox overrides the combo; with neither set this is Nothing and the
        ' list stays empty.
        Dim selectedProject As String = If(chkIsUniversal.Checked, "Universal", cbProjects.SelectedItem?.ToString())

        If selectedProject IsNot Nothing Then
            For Each prompt As Prompt In PromptList.Where(Function(p) p.ProjectType = selectedProject)
                lstPrePrompts.Items.Add(prompt.Title)
            Next
        End If
    End Sub

    ''' <summary>
    ''' SelectedIndex becomes -1 when the Universal handler resets the combo, which briefly disables
    ''' everything before that handler re-enables the list controls.
    ''' </summary>
    Private Sub cbProjects_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbProjects.SelectedIndexChanged
        If cbProjects.SelectedIndex = -1 Then
            DisableControls()
        Else
            ' Unchecking raises CheckedChanged, but the combo already has a selection then, so it
            ' does not disable controls.
            chkIsUniversal.Checked = False
            RefreshPromptList()
            EnableControls(ENUM_ENABLE_CONTROLS.LIST_CONTROLS_ONLY)
        End If
    End Sub

    Private Sub chkIsUniversal_CheckedChanged(sender As Object, e As EventArgs) Handles chkIsUniversal.CheckedChanged
        If chkIsUniversal.Checked Then
            ' Resetting the combo fires its handler, which calls DisableControls; enabling must
            ' therefore come after this line.
            cbProjects.SelectedIndex = -1
            EnableControls(ENUM_ENABLE_CONTROLS.LIST_CONTROLS_ONLY)
        Else
            If cbProjects.SelectedIndex = -1 Then
                DisableControls()
            End If
        End If
        RefreshPromptList()
    End Sub

    ''' <summary>
    ''' Loads the first prompt with the selected title into the editor. Setting the text boxes fires
    ''' TextChanged before OriginalPrompt is replaced, so save is forced off only after the snapshot
    ''' and EnableControls.
    ''' </summary>
    Private Sub lstPrePrompts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPrePrompts.SelectedIndexChanged
        If lstPrePrompts.SelectedItem IsNot Nothing Then
            Dim selectedPromptTitle As String = lstPrePrompts.SelectedItem.ToString()
            Dim prompt As Prompt = PromptList.FirstOrDefault(Function(p) p.Title = selectedPromptTitle)

            If prompt IsNot Nothing Then
                txtPrepromptName.Text = prompt.Title
                txtPromptContent.Text = prompt.Description
                OriginalPrompt = New Prompt() With {.ProjectType = prompt.ProjectType, .Title = prompt.Title, .Description = prompt.Description}
                EnableControls()
                btnSavePrompt.Enabled = False
                btnSavePrompt.Text = "Save Prompt"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches the editor to add mode: OriginalPrompt is cleared so typing never disables save,
    ''' and ClearSelected raises a selection change with no item, which the selection handler
    ''' ignores.
    ''' </summary>
    Private Sub btnAddPrompt_Click(sender As Object, e As EventArgs) Handles btnAddPrompt.Click
        txtPrepromptName.Clear()
        txtPromptContent.Clear()
        lstPrePrompts.ClearSelected()
        btnSavePrompt.Text = "Add Prompt"
        EnableControls()
        btnSavePrompt.Enabled = True
        OriginalPrompt = Nothing
        txtPrepromptName.Focus()
    End Sub

    Private Sub btnDeletePrompt_Click(sender As Object, e As EventArgs) Handles btnDeletePrompt.Click
        If lstPrePrompts.SelectedItem IsNot Nothing Then
            Dim selectedPromptTitle As String = lstPrePrompts.SelectedItem.ToString()
            Dim result = CustomMessageBox.ShowMessage($"Are you sure you want to delete the pre-prompt '{selectedPromptTitle}'?", "Confirm Delete", False, 0, CustomMessageBox.MessageType.Warning)

            If result = DialogResult.OK Then
                ' Removes every prompt with this title in any project type, then persists at once.
                PromptList.RemoveAll(Function(p) p.Title = selectedPromptTitle)
                RefreshPromptList()
                ' The project or Universal stays chosen, so its list controls stay usable.
                EnableControls(ENUM_ENABLE_CONTROLS.LIST_CONTROLS_ONLY)
                SavePrompts()
            End If
        End If
    End Sub

    Private Sub btnMoveUp_Click(sender As Object, e As EventArgs) Handles btnMoveUp.Click
        MovePrompt(-1)
    End Sub

    Private Sub btnMoveDown_Click(sender As Object, e As EventArgs) Handles btnMoveDown.Click
        MovePrompt(1)
    End Sub

    ''' <summary>
    ''' Swaps the selected prompt with its neighbour in the filtered view by exchanging their slots
    ''' in PromptList, leaving other groups untouched. Example: PromptList [A(P1), X(P2), B(P1)]
    ''' shows A, B; moving B up swaps slots 0 and 2, giving [B, X, A].
    ''' </summary>
    Private Sub MovePrompt(direction As Integer)
        If lstPrePrompts.SelectedItem IsNot Nothing Then
            Dim selectedIndex As Integer = lstPrePrompts.SelectedIndex
            Dim newIndex As Integer = selectedIndex + direction

            ' Moving the top item up gives -1 and the bottom item down gives Count; both are
            ' ignored.
            If newIndex >= 0 AndAlso newIndex < lstPrePrompts.Items.Count Then
                Dim selectedPrompt As Prompt = PromptList.FirstOrDefault(Function(p) p.Title = lstPrePrompts.SelectedItem.ToString())
                Dim targetPrompt As Prompt = PromptList.FirstOrDefault(Function(p) p.Title = lstPrePrompts.Items(newIndex).ToString())

                If selectedPrompt IsNot Nothing AndAlso targetPrompt IsNot Nothing Then
                    Dim oldIndex As Integer = PromptList.IndexOf(selectedPrompt)
                    Dim targetIndex As Integer = PromptList.IndexOf(targetPrompt)
                    PromptList(targetIndex) = selectedPrompt
                    PromptList(oldIndex) = targetPrompt
                End If

                RefreshPromptList()
                ' Reselecting fires the selection handler, so the editor reloads the moved prompt.
                lstPrePrompts.SelectedIndex = newIndex
                SavePrompts()
            End If
        End If
    End Sub

    Private Sub btnSavePrompt_Click(sender As Object, e As EventArgs) Handles btnSavePrompt.Click
        If String.IsNullOrWhiteSpace(txtPrepromptName.Text) Then
            CustomMessageBox.ShowMessage("Pre-prompt title cannot be empty.", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            Return
        End If

        If String.IsNullOrWhiteSpace(txtPromptContent.Text) Then
            CustomMessageBox.ShowMessage("Pre-prompt description cannot be empty.", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            Return
        End If

        ' Rejects a title already used by another prompt. Editing "Foo" while keeping "Foo" passes
        ' because it matches OriginalPrompt; adding "Foo" when it exists fails.
        If PromptList.Any(Function(p) p.Title = txtPrepromptName.Text AndAlso (OriginalPrompt Is Nothing OrElse p.Title <> OriginalPrompt.Title)) Then
            CustomMessageBox.ShowMessage($"A pre-prompt with the title '{txtPrepromptName.Text}' already exists.", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            Return
        End If

        ' Used only for new prompts; an edited prompt keeps its original ProjectType.
        Dim selectedProject As String = If(chkIsUniversal.Checked, "Universal", cbProjects.SelectedItem?.ToString())

        If OriginalPrompt IsNot Nothing Then
            ' Found by the old title, since the title itself may be what changed.
            Dim prompt As Prompt = PromptList.FirstOrDefault(Function(p) p.Title = OriginalPrompt.Title)
            If prompt IsNot Nothing Then
                prompt.Title = txtPrepromptName.Text
                prompt.Description = txtPromptContent.Text
            End If
        Else
            Dim newPrompt As New Prompt() With {.ProjectType = selectedProject, .Title = txtPrepromptName.Text, .Description = txtPromptContent.Text}
            PromptList.Add(newPrompt)
        End If

        RefreshPromptList()
        SavePrompts()

        CustomMessageBox.ShowMessage("Pre-prompt saved successfully.", "Success", True, 2000, CustomMessageBox.MessageType.Success)

        ' Leaves all list and editing controls off until the project or Universal selection
        ' changes.
        DisableControls()
    End Sub

    ''' <summary>
    ''' Builds a fresh document holding only Prompts/Pre-prompts with one Prompt per list entry and
    ''' overwrites the file, so any other content in it is not kept.
    ''' </summary>
    Private Sub SavePrompts()
        Dim promptsListPath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "PromptsList.pfpx")
        Dim promptsDoc As New XDocument(New XElement("Prompts", New XElement("Pre-prompts")))

        For Each prompt In PromptList
            Dim promptElement = New XElement("Prompt",
                New XAttribute("ProjectType", prompt.ProjectType),
                New XElement("Title", prompt.Title),
                New XElement("Description", prompt.Description))
            ' First is the single Pre-prompts element created above.
            promptsDoc.<Prompts>.<Pre-prompts>.First.Add(promptElement)
        Next

        promptsDoc.Save(promptsListPath)
    End Sub

    ''' <summary>
    ''' ALL also enables the editing fields and save button; LIST_CONTROLS_ONLY enables list actions
    ''' but keeps editing off until a prompt is selected or Add is pressed.
    ''' </summary>
    Private Sub EnableControls(Optional ByVal scope As ENUM_ENABLE_CONTROLS = ENUM_ENABLE_CONTROLS.ALL)
        Select Case scope
            Case ENUM_ENABLE_CONTROLS.ALL
                btnAddPrompt.Enabled = True
                btnDeletePrompt.Enabled = True
                btnMoveUp.Enabled = True
                btnMoveDown.Enabled = True
                lstPrePrompts.Enabled = True
                txtPrepromptName.Enabled = True
                txtPromptContent.Enabled = True
                btnSavePrompt.Enabled = True
            Case ENUM_ENABLE_CONTROLS.LIST_CONTROLS_ONLY
                btnAddPrompt.Enabled = True
                btnDeletePrompt.Enabled = True
                btnMoveUp.Enabled = True
                btnMoveDown.Enabled = True
                lstPrePrompts.Enabled = True
                txtPrepromptName.Enabled = False
                txtPromptContent.Enabled = False
                btnSavePrompt.Enabled = False
        End Select
    End Sub

    Private Sub DisableControls()
        txtPrepromptName.Enabled = False
        txtPromptContent.Enabled = False
        btnAddPrompt.Enabled = False
        btnDeletePrompt.Enabled = False
        btnMoveUp.Enabled = False
        btnMoveDown.Enabled = False
        btnSavePrompt.Enabled = False
        lstPrePrompts.Enabled = False
    End Sub

    ''' <summary>
    ''' Only in edit mode: save is enabled when either field differs from the snapshot, e.g. typing
    ''' a character and deleting it turns save on and then off again.
    ''' </summary>
    Private Sub TextBox_TextChanged(sender As Object, e As EventArgs) Handles txtPrepromptName.TextChanged, txtPromptContent.TextChanged
        If OriginalPrompt IsNot Nothing Then
            btnSavePrompt.Enabled = (txtPrepromptName.Text <> OriginalPrompt.Title OrElse txtPromptContent.Text <> OriginalPrompt.Description)
        End If
    End Sub

    ''' <summary>
    ''' Scope for EnableControls; DisableControls covers the fully off state.
    ''' </summary>
    Public Enum ENUM_ENABLE_CONTROLS
        ALL
        LIST_CONTROLS_ONLY
    End Enum

End Class
