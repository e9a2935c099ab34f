Imports System.IO
Imports Newtonsoft.Json
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Partial Public Class FormMain
    Inherits Form

#Region "Global Declarations"

    'For TXT Exceptiom list

#Region "Auto-Suggestions UI"

#End Region

#End Region
    ' Apply auto-selection of files (checkboxes) based on file names extracted from the prompt text.
    Private Sub ApplyAutoSelectionFromPromptText(Optional clearPreviousSelection As Boolean = False)
        If Not My.Settings.AutoSelectFilesFromTree OrElse TreeView1.Nodes.Count = 0 Then Exit Sub
        ' Names are collected case-insensitively, so repeated mentions of one file collapse into a
        ' single entry.
        Dim fileNames As HashSet(Of String) = New HashSet(Of String)(ExtractFileNames(txtPrompt.Text), StringComparer.OrdinalIgnoreCase)
        If fileNames.Count = 0 Then Exit Sub

        ' Create a set of base filenames (without extensions) from FileInfo objects
        Dim basePromptFiles As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each fileNameWithExt In fileNames
            Dim baseFileName As String = Path.GetFileNameWithoutExtension(fileNameWithExt)
            If Not String.IsNullOrEmpty(baseFileName) Then
                basePromptFiles.Add(baseFileName)
            End If
        Next


        ' Prevent recursive AfterCheck loops
        RemoveHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        ' AfterCheck is detached above so the checks made here do not run its per-node logic.
        ' Re-attaching it in Finally keeps the handler wired even if the loop throws.
        Try
            ' 1) Uncheck everything FIRST (keeps state tidy & avoids accumulation).
            If clearPreviousSelection Then
                For Each node In GetAllNodes(TreeView1.Nodes)
                    If TypeOf node.Tag Is FileInfo AndAlso node.Checked Then node.Checked = False
                Next
            End If


            For Each node In GetAllNodes(TreeView1.Nodes)
                If TypeOf node.Tag Is FileInfo Then
                    Dim fileName As String = CType(node.Tag, FileInfo).Name
                    Dim baseFileName As String = Path.GetFileNameWithoutExtension(fileName)
                    ' Matching uses the full file name with its extension and ignores case. For
                    ' example, "form1.VB" in the prompt checks the node "Form1.vb". Nodes are only
                    ' ever checked here; unchecking happens only through clearPreviousSelection.
                    If fileNames.Contains(fileName) AndAlso Not node.Checked Then node.Checked = True
                End If
            Next

        Finally
            AddHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        End Try

        ' The handler was off during the loop, so counts are refreshed once here instead of once
        ' per node.
        UpdateSelectedFilesCountAndWordCount()
    End Sub

#Region "Auto-Suggestions candidates dropdown"


    Private Sub lstSuggestions_KeyDown(sender As Object, e As KeyEventArgs) Handles lstSuggestions.KeyDown
        Select Case e.KeyCode
            Case Keys.Tab, Keys.Enter
                If lstSuggestions.SelectedItem IsNot Nothing Then
                    InsertSelectedItem(lstSuggestions.SelectedItem.ToString)
                End If
                e.Handled = True
            Case Keys.Escape
                HideListBox()
                txtPrompt.Focus()
                e.Handled = True
            Case Keys.Up
                ' On the first item, Up hands focus back to the prompt. On any other item the key
                ' is left unhandled so the list box moves the selection itself.
                If lstSuggestions.SelectedIndex <= 0 Then
                    txtPrompt.Focus()
                    e.Handled = True
                End If
        End Select
    End Sub

    Private Sub txtPrompt_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPrompt.KeyDown
        wasBackspacePressed = (e.KeyCode = Keys.Back)
        If lstSuggestions.Visible Then
            ' Navigation and selection handling
            Select Case e.KeyCode
                Case Keys.Up
                    ' Up and Down move within the list bounds. SuppressKeyPress stops the key from
                    ' also moving the caret in the prompt box.
                    If lstSuggestions.SelectedIndex > 0 Then lstSuggestions.SelectedIndex -= 1
                    e.Handled = True
                    e.SuppressKeyPress = True
                Case Keys.Down
                    If lstSuggestions.SelectedIndex < lstSuggestions.Items.Count - 1 Then lstSuggestions.SelectedIndex += 1
                    e.Handled = True
                    e.SuppressKeyPress = True
                ' Suppressing these keys keeps Enter from adding a newline and Tab from adding a
                ' tab to the prompt.
                Case Keys.Tab, Keys.Enter
                    If lstSuggestions.SelectedItem IsNot Nothing Then
                        InsertSelectedItem(lstSuggestions.SelectedItem.ToString)
                    End If
                    e.Handled = True
                    e.SuppressKeyPress = True
                Case Keys.Escape
                    HideListBox()
                    e.Handled = True
                    e.SuppressKeyPress = True
            End Select

            ' Restart idle hide timer on any key when list is visible
            If lstSuggestions.Visible Then
                ' Escape has just hidden the list, so this second visibility check keeps the idle
                ' timer from restarting after it.
                ResetSuggestionsIdleTimer()
            End If

            ' Reposition list box
            PositionSuggestionsNearCaret()
        End If
    End Sub

    Private Sub txtPrompt_VScroll(sender As Object, e As EventArgs) Handles txtPrompt.VScroll
        If lstSuggestions.Visible Then PositionSuggestionsNearCaret()
    End Sub

    Private Sub txtPrompt_MouseUp(sender As Object, e As MouseEventArgs) Handles txtPrompt.MouseUp
        ' Right clicks are skipped, so opening a context menu does not move the list.
        If lstSuggestions.Visible AndAlso e.Button <> MouseButtons.Right Then
            ' Use BeginInvoke so the selection has updated before we read SelectionStart
            BeginInvoke(New Action(AddressOf PositionSuggestionsNearCaret))
        End If
    End Sub

    Private Sub LstSuggestions_MouseClick(sender As Object, e As MouseEventArgs)
        If lstSuggestions.SelectedItem IsNot Nothing Then
            InsertSelectedItem(lstSuggestions.SelectedItem.ToString)
        End If
    End Sub

    Private Sub LstSuggestions_DrawItem(sender As Object, e As DrawItemEventArgs)
        ' Index is -1 when there is no item to draw, for example when the list is empty.
        If e.Index < 0 Then Exit Sub

        e.DrawBackground()

        ' Try to get the SuggestionItem object
        Dim item As SuggestionItem = TryCast(lstSuggestions.Items(e.Index), SuggestionItem)

        ' If item is not a SuggestionItem, just draw it with default colors
        If item Is Nothing Then
            Using defaultBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(lstSuggestions.Items(e.Index).ToString(), e.Font, defaultBrush, e.Bounds, StringFormat.GenericDefault)
            End Using
            Exit Sub
        End If

        ' Determine brush based on selection state
        Dim textBrush As Brush
        ' The selection highlight takes precedence over the purple colour used for files already
        ' checked in the tree.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            textBrush = SystemBrushes.HighlightText
        ElseIf item.IsSelected Then
            textBrush = Brushes.Purple
        Else
            textBrush = SystemBrushes.ControlText
        End If

        ' Draw the filename (not full path)
        e.Graphics.DrawString(item.FileName, e.Font, textBrush, e.Bounds, StringFormat.GenericDefault)
        e.DrawFocusRectangle()
    End Sub

    Private Function GetCurrentWord(text As String, cursorPos As Integer) As String
        Dim start = cursorPos
        ' This scans back to the previous whitespace or the start of the text. For example, "see
        ' Form" with the caret at 8 gives "Form". cursorPos must lie between 0 and text.Length.
        While start > 0 AndAlso Not Char.IsWhiteSpace(text(start - 1))
            start -= 1
        End While
        Return text.Substring(start, cursorPos - start).Trim() ' Trim to remove any trailing spaces

    End Function

    ''' <summary>
    ''' Returns the file names in the TreeView that start with the search text
    ''' and uses IsSelected to hightlight item in listbox based on whether checkbox was checked or not (in TreeView)
    ''' </summary>
    ''' <returns>Matches to search string</returns>
    Private Function GetMatchingFileNames(searchText As String) As List(Of SuggestionItem)
        Dim items As New List(Of SuggestionItem)()

        For Each node In GetAllNodes(TreeView1.Nodes)

            If TypeOf node.Tag Is FileInfo Then
                Dim fileName As String = CType(node.Tag, FileInfo).Name
                ' This is a case-insensitive prefix match, so an empty searchText matches every
                ' file in the tree.
                If fileName.ToLower().StartsWith(searchText.ToLower()) Then
                    items.Add(New SuggestionItem() With {.FileName = fileName, .IsSelected = node.Checked})
                End If
            End If
        Next
        ' Files already checked in the tree come first, then the rest alphabetically. For example,
        ' checked "b.vb" is listed before unchecked "a.vb".
        Return items.OrderByDescending(Function(s) s.IsSelected).ThenBy(Function(s) s.FileName).ToList()

    End Function

    ' Fill the suggestions list box and select the first item
    Private Sub PopulateListBox(suggestions As List(Of SuggestionItem))
        lstSuggestions.Items.Clear()
        For Each item In suggestions
            lstSuggestions.Items.Add(item)
        Next
        If lstSuggestions.Items.Count > 0 Then
            ' The first item is preselected so Tab or Enter can insert it without any arrow
            ' navigation.
            lstSuggestions.SelectedIndex = 0
        End If
    End Sub

    Private Sub ShowListBox()
        ' The list is moved into the prompt box's parent so it can float above that box's sibling
        ' controls.
        If lstSuggestions.Parent IsNot txtPrompt.Parent Then
            txtPrompt.Parent.Controls.Add(lstSuggestions)
        End If
        PositionSuggestionsNearCaret()
        lstSuggestions.Visible = True
        lstSuggestions.BringToFront()   ' make sure it's above other free-floating views
        ResetSuggestionsIdleTimer()
    End Sub

    Private Sub HideListBox()
        lstSuggestions.Visible = False
        StopSuggestionsIdleTimer()
    End Sub

    Private Sub InsertSelectedItem(selectedText As String)
        Dim cursorPos = txtPrompt.SelectionStart

        ' Find the start and end of the current word
        Dim start = cursorPos
        While start > 0 AndAlso Not Char.IsWhiteSpace(txtPrompt.Text(start - 1))
            start -= 1
        End While
        Dim endPos = cursorPos
        While endPos < txtPrompt.Text.Length AndAlso Not Char.IsWhiteSpace(txtPrompt.Text(endPos))
            endPos += 1
        End While

        ' Replace the current word with the selected suggestion
        Dim newText = txtPrompt.Text.Substring(0, start) & selectedText & " " & txtPrompt.Text.Substring(endPos)
        txtPrompt.Text = newText
        txtPrompt.SelectionStart = start + selectedText.Length + 1 ' Move cursor to the end of the inserted text
        HideListBox()
        txtPrompt.Focus()
    End Sub

#End Region

#Region "System Tray Icon"

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Handle the double-click event
        RestoreFromTray()
    End Sub

    Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As ApplicationServices.StartupNextInstanceEventArgs)
        ' Restore (un-minimize) the secondary instance.
        RestoreFromTray()
    End Sub

#End Region

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' &H312 is WM_HOTKEY. The id 1 must match the id passed to UnregisterHotKey in
        ' FormClosing.
        If m.Msg = &H312 AndAlso m.WParam.ToInt32() = HOTKEY_ID Then
            ' Handle the hotkey event
            RestoreFromTray()
        End If
    End Sub

    Private Sub MinimizeToTray()
        Me.Hide() ' Hide the form
        NotifyIcon1.Visible = True ' Make the icon visible
        isMinimizedToTray = True
    End Sub

    Public Sub RestoreFromTray()
        ' Show and Normal are applied only when the window is hidden or minimized. Activate always
        ' runs, so an already visible window is brought forward.
        If isMinimizedToTray OrElse Me.WindowState = FormWindowState.Minimized Then
            Me.Show()
            Me.WindowState = FormWindowState.Normal
            isMinimizedToTray = False
        End If
        Me.Activate()
    End Sub

    Private Sub ShowPromptFusionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowPromptFusionToolStripMenuItem.Click
        ' Restore the form from the tray
        RestoreFromTray()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        ' Exit the program
        NotifyIcon1.Visible = False ' Hide the tray icon
        Application.Exit()
    End Sub

    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The expansion snapshot is saved on every close attempt, including one that only hides to
        ' the tray.
        _projectTreeManager.SaveExpansionSnapshot(lastProjectName)

        'Save last used Prompt for Project
        If My.Settings.RememberPromptSpecificToProject AndAlso cmbProjectType.SelectedItem IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(txtPrompt.Text) Then
            SaveProjectSpecificPrompt(cmbProjectType.SelectedItem.ToString())
        End If

        ' If user is closing and the setting is enabled
        If e.CloseReason = CloseReason.UserClosing AndAlso My.Settings.CollapseToTray Then
            e.Cancel = True ' Cancel the close event
            MinimizeToTray() ' Minimize to tray instead
        End If

        ' Cleanup global hot key
        If Not e.Cancel Then
            UnregisterHotKey(Me.Handle, HOTKEY_ID)
            NotifyIcon1.Visible = False ' Hide the tray icon
        End If
    End Sub

    Private Sub BlinkTimer_Tick(sender As Object, e As EventArgs)
        'We are only toggling background color due to accessibility issue.
        '"When the blinking continues, or rapid screen changes occur, and the changes continue for five seconds or longer, they may be perceived by the user as interfering with the ability to read the screen," 
        'https://www.w3.org/WAI/WCAG21/Understanding/three-flashes-or-below-threshold.html#dfn-what-flashes

        ' Toggle the appearance of the button to create a blinking effect
        If btnSelectProject.BackColor = originalLoadButtonColor Then
            btnSelectProject.BackColor = Color.AliceBlue
        Else
            btnSelectProject.BackColor = originalLoadButtonColor
        End If
    End Sub

    Private Sub btnPrevPromptinHistory_Click(sender As Object, e As EventArgs) Handles btnPrevPromptinHistory.Click
        If promptHistory Is Nothing OrElse promptHistory.Count = 0 Then Exit Sub

        ' Prev moves up the index and Next moves down, and both wrap around. For example, with 3
        ' entries, Prev from index 2 goes to 0 and Next from 0 goes to 2.
        currentHistoryIndex += 1
        If currentHistoryIndex >= promptHistory.Count Then currentHistoryIndex = 0
        txtPrompt.Text = promptHistory(currentHistoryIndex)
    End Sub

    Private Sub btnNextPromptinHistory_Click(sender As Object, e As EventArgs) Handles btnNextPromptinHistory.Click
        If promptHistory Is Nothing OrElse promptHistory.Count = 0 Then Exit Sub

        currentHistoryIndex -= 1
        If currentHistoryIndex < 0 Then currentHistoryIndex = promptHistory.Count - 1
        txtPrompt.Text = promptHistory(currentHistoryIndex)
    End Sub

    Private Function RequestAdministratorPrivileges() As Boolean
        ' Check if the application is running with administrator privileges
        Dim identity = System.Security.Principal.WindowsIdentity.GetCurrent()
        Dim principal = New System.Security.Principal.WindowsPrincipal(identity)

        If Not principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) Then
            ' If not running as administrator, restart the application with elevated privileges
            Dim startInfo As New ProcessStartInfo With {.UseShellExecute = True, .WorkingDirectory = Environment.CurrentDirectory, .FileName = Application.ExecutablePath, .Verb = "runas"}
            Try
                Process.Start(startInfo)
                Application.Exit()
                ' True means a new elevated process was started and Application.Exit was already
                ' called, so the caller should stop its own startup.
                Return True ' Indicate elevation was requested
            Catch ex As Exception
                MessageBox.Show("The application needs to be run as an administrator.", "Elevation Required", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End Try
        End If

        Return False ' Indicate no elevation was requested
    End Function

    Private Sub LoadProjectTypesFromXML(filePath As String)
        Try
            ' Check if the settings file exists, create it if it doesn't
            Utils.CreateProjectSettingsFileIfMissing(filePath)

            Dim xmlDoc As XDocument = XDocument.Load(filePath)
            Dim projectTypeNodes As IEnumerable(Of XElement) = xmlDoc.Elements("ProjectSettings").Elements("ProjectType")
            Dim lastOpenedIndex As Integer = -1
            Dim indexCounter As Integer = 0

            cmbProjectType.Items.Clear()
            originalProjectList.Clear()

            For Each projectTypeNode In projectTypeNodes
                Dim projectName As String = projectTypeNode.Attribute("name").Value
                cmbProjectType.Items.Add(projectName)
                originalProjectList.Add(projectName) ' Save the original list

                ' Check if this project is marked as last opened
                Dim isLastOpened As Boolean = CBool(projectTypeNode.Elements("IsLastOpenedProject").Value)
                If isLastOpened Then
                    lastOpenedIndex = indexCounter
                End If

                indexCounter += 1
            Next

            LoadProjectShortcutsMenu()

            ' If a last opened project is found, set it as the selected item
            If lastOpenedIndex <> -1 Then
                ' Setting SelectedIndex raises SelectedIndexChanged when the index actually
                ' changes.
                cmbProjectType.SelectedIndex = lastOpenedIndex
                Dim selectedProject As XElement = projectTypeNodes.ElementAt(lastOpenedIndex)

            Else
                TreeView1.Nodes.Clear() ' This will remove all nodes fro prior project
                If cmbProjectType.Items.Count > 0 Then
                    cmbProjectType.SelectedIndex = 0 'Set Others as default
                    TreeViewMessage(True)
                    ' Order matters here: everything is enabled first, then the non-tree controls
                    ' are disabled again. Only the tree-related controls end up usable until a
                    ' project is loaded.
                    Utils.EnableControls(Utils.APP_CONTROLS.ALL_CONTROLS, True)
                    Utils.EnableControls(Utils.APP_CONTROLS.NON_TREE_CONTROLS, False)
                Else
                    TreeViewMessage(True)
                    Utils.EnableControls(Utils.APP_CONTROLS.ALL_CONTROLS, False)
                End If
            End If

        Catch ex As Exception
            CustomMessageBox.ShowMessage($"Error loading projects: {ex.Message}", "Load Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
        End Try
    End Sub

    Private Function GetProjectType(projectName As String) As String
        ' Extract the project type from the project name, this code is now needed since XML is converted to flat structure
        Dim nameParts As String() = projectName.Split("-"c)
        Dim projectType As String
        If nameParts.Length > 1 Then
            ' Assuming the project type is the last part after the hyphen and trimming extra spaces
            projectType = nameParts(nameParts.Length - 1).Trim()
        Else
            ' If no hyphen is found, use a default category
            projectType = "Others"
        End If
        Return projectType
    End Function

    Friend Sub TreeViewMessage(EnableView As Boolean, Optional Message As String = "Your project's files will appear here. To begin, you can:" & vbCrLf & vbCrLf &
           "• Drag a new project folder here, or" & vbCrLf &
           "• Add/edit projects via Projects > Manage Projects..., or" & vbCrLf &
           "• Select a project from the dropdown," & vbCrLf)
        ' Enable/disable label for appropriate status message

        If lblTreeViewMessage Is Nothing Then
            ' Create the label if it doesn't exist
            lblTreeViewMessage = New Label()
            lblTreeViewMessage.ForeColor = Color.FromArgb(100, 100, 100)
            lblTreeViewMessage.BackColor = Color.White
            lblTreeViewMessage.TextAlign = ContentAlignment.TopLeft
            lblTreeViewMessage.AutoSize = False
            lblTreeViewMessage.Size = New Size(TreeView1.Width - 20, 150) ' Approximate size for 10 lines of text
            ' The label sits 10 px in from the tree and is offset by half the tree height minus
            ' 270. For example, Y 30 and height 600 give 30 + 10 + 300 - 270 = 70. Height / 2 is a
            ' Double, so CInt rounds it.
            lblTreeViewMessage.Location = New Point(TreeView1.Location.X + 10, CInt(TreeView1.Location.Y + 10 + ((TreeView1.Height / 2)) - 270))
            TreeView1.Parent.Controls.Add(lblTreeViewMessage)
            lblTreeViewMessage.BringToFront()
            Utils.ApplyCustomFontToControl(lblTreeViewMessage, 1, 12, FontStyle.Bold)
        End If
        If EnableView Then
            lblTreeViewMessage.Visible = EnableView
            lblTreeViewMessage.Text = Message
        Else
            lblTreeViewMessage.Visible = EnableView
            ' Hiding the message means a tree is shown, so the view scrolls to the checked item.
            ScrolltoCheckedItem()
        End If

    End Sub

    Private Sub LoadPromptShortcuts(filePath As String)
        Try
            Dim xmlDoc As XDocument = XDocument.Load(filePath)
            Dim shortcutNodes As IEnumerable(Of XElement) = xmlDoc.Elements("Prompts").Elements("Shortcuts").Elements()

            ' Add a separator before the first shortcut only if there are shortcuts to add
            If shortcutNodes.Any() Then
                Dim separator As New ToolStripSeparator()
                PromptsToolStripMenuItem.DropDownItems.Add(separator)
            End If

            Dim index As Integer = 1
            For Each shortcutNode In shortcutNodes
                ' Only the first six shortcuts are loaded. They are numbered from 1 so that "D" &
                ' index parses to Keys.D1 through Keys.D6.
                If index > 6 Then Exit For ' Limit to 6 shortcuts as listed in settings

                Dim promptText As String = shortcutNode.Value
                promptShortcutsDict(index) = promptText

                Dim shortcutKey As Keys = CType([Enum].Parse(GetType(Keys), "D" & index), Keys)
                AddPromptShortcutToMenu(promptText, shortcutKey, index)

                index += 1
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AddPromptShortcutToMenu(promptText As String, shortcutKey As Keys, index As Integer)
        ' Labels longer than 20 characters are cut to 20 plus "...". For example, a 25-character
        ' prompt shows its first 20 characters.
        Dim shortcutName As String = If(promptText.Length > 20, promptText.Substring(0, 20) & "...", promptText)
        Dim menuItem As New ToolStripMenuItem($"Prompt Shortcut {index}: {shortcutName}")
        menuItem.Tag = index
        AddHandler menuItem.Click, AddressOf PromptShortcut_Click
        PromptsToolStripMenuItem.DropDownItems.Add(menuItem)
    End Sub

    Private Sub PromptShortcut_Click(sender As Object, e As EventArgs)
        Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim index As Integer = CInt(menuItem.Tag)
        If promptShortcutsDict.ContainsKey(index) Then
            ' The shortcut text is appended on a new line. If the prompt is empty, the result
            ' starts with a line break.
            txtPrompt.Text &= Environment.NewLine & promptShortcutsDict(index)
        End If
    End Sub

    Private Sub cmbProjectType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProjectType.SelectedIndexChanged
        ' Save the last prompt and last selected projects (snapshot) before changing to new
        If My.Settings.RememberPromptSpecificToProject AndAlso lastProjectNameForPrompt IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(txtPrompt.Text) Then
            SaveProjectSpecificPrompt(lastProjectNameForPrompt)
        End If

        If lastProjectName IsNot Nothing AndAlso TreeView1.Nodes.Count > 0 Then
            _projectTreeManager.SaveExpansionSnapshot(lastProjectName)
        End If

        ' Both names are updated only after the previous project's prompt and snapshot have been
        ' saved.
        lastProjectName = CStr(cmbProjectType.SelectedItem)
        lastProjectNameForPrompt = lastProjectName
        UpdateExtensionsAndPathBasedOnProjectType()


        If My.Settings.RememberPromptSpecificToProject AndAlso lastProjectNameForPrompt IsNot Nothing Then
            Dim savedPrompt As String = LoadProjectSpecificPrompt(lastProjectNameForPrompt)
            If Not String.IsNullOrWhiteSpace(savedPrompt) Then
                txtPrompt.Text = savedPrompt
            Else
                ' No saved prompt for this project, keep txtPrompt empty (default)
                txtPrompt.Text = String.Empty
            End If
        End If
        'This is disabling text coloring when sorting. Since there is no change in FileInfo.LastWriteTime
        If cmbProjectType.SelectedItem IsNot Nothing And Not boolSortPressed Then
            blinkTimer.Start() ' Start blinking as soon as a new project combo item is selected
        End If
        'This is to handle initial load
        If IsInitialized = False Then
            ' The last-project prompt is offered only on the first selection after startup.
            IsInitialized = True ' Set the flag to true after the initial load
            If IsLastOpenedProject = True Then 'Load only if "LoadLastProject was checked in Settings"

                Dim choice As DialogResult = CustomMessageBox.ShowMessage("This will load last opened project. Proceed?", "Load Last Project", False, 5000, CustomMessageBox.MessageType.Info)
                If choice = DialogResult.OK Then
                    AutoOpenLastProjectIfApplicable()
                    blinkTimer.Stop() ' Stop blinking as soon as a project is loaded. This is also reflected in OpenProjectFolder() method.
                    btnSelectProject.BackColor = originalLoadButtonColor
                End If
            End If
        End If
        boolSortPressed = False
    End Sub

    Friend Shared Function CanonicalRelPath(raw As String) As String
        ' Final-save canonicalisation – keeps all older files compatible
        Return raw.Replace("/"c, "\"c).Trim().ToLowerInvariant()
    End Function

    ''' <summary>
    ''' Reads back what CreateExceptionXml wrote: extensions as they are, files as "file:" and
    ''' folders as "folder:" keys. Nothing gives an empty list.
    ''' </summary>
    Friend Shared Function ParseExceptionNode(node As XElement) As List(Of String)
        Dim exceptions As New List(Of String)
        If node Is Nothing Then Return exceptions
        For Each ext As XElement In node.Elements("files").Elements("extension")
            exceptions.Add(ext.Value.Trim().ToLowerInvariant())
        Next
        For Each fileNode As XElement In node.Elements("files").Elements("file")
            exceptions.Add("file:" & CanonicalRelPath(fileNode.Value))
        Next
        For Each folderNode As XElement In node.Elements("folders").Elements("folder")
            exceptions.Add("folder:" & CanonicalRelPath(folderNode.Value))
        Next
        Return exceptions
    End Function

    Private Sub UpdateExtensionsAndPathBasedOnProjectType()
        If cmbProjectType.SelectedItem Is Nothing Then Exit Sub
        Dim selectedProjectName As String = cmbProjectType.SelectedItem.ToString()
        Dim filePath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")
        If Not File.Exists(filePath) Then Exit Sub
        Dim xmlDoc As XDocument = XDocument.Load(filePath)
        Dim projectTypeNode As XElement =
            xmlDoc.Elements("ProjectSettings").Elements("ProjectType").
            FirstOrDefault(Function(p) p.Attribute("name").Value = selectedProjectName)
        If projectTypeNode Is Nothing Then Exit Sub

        ' Mode and both exception lists are reset first so a previous project's settings never
        ' carry over to a project that lacks them.
        currentInclusionMode = "IncludeAll"
        includeAllExceptionList.Clear()
        excludeAllExceptionList.Clear()
        Dim fileInclusionNode As XElement = projectTypeNode.Elements("FileInclusion").FirstOrDefault()

        If fileInclusionNode IsNot Nothing Then
            Dim modeNode = fileInclusionNode.Elements("Mode").FirstOrDefault()
            currentInclusionMode = If(modeNode IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(modeNode.Value),
                                      modeNode.Value, "IncludeAll")

            includeAllExceptionList = ParseExceptionNode(fileInclusionNode.Elements("IncludeAllExceptions").FirstOrDefault())
            excludeAllExceptionList = ParseExceptionNode(fileInclusionNode.Elements("ExcludeAllExceptions").FirstOrDefault())

            ' Support legacy format mid-upgrade: if the new node is absent fall back to old Exceptions node and
            ' still treat it as IncludeAll so existing behaviour doesn’t change.
            If includeAllExceptionList.Count = 0 AndAlso excludeAllExceptionList.Count = 0 Then
                Dim legacyNode = fileInclusionNode.Elements("Exceptions").FirstOrDefault()
                If legacyNode IsNot Nothing Then
                    includeAllExceptionList = ParseExceptionNode(legacyNode)
                    currentInclusionMode = "IncludeAll"
                End If
            End If

        Else

            'The below stays unmodified in rare case the < FileInclusion > -> < Mode > node has got corrupted or not inserted in XML
            ' Legacy behavior mode=IncludeAll
            Dim extensionNodes As IEnumerable(Of XElement) = projectTypeNode.Elements("Extensions").Elements("Extension")
            ' Extensions are trimmed and lowercased before they are added to the IncludeAll
            ' exceptions.
            Dim extensions As IEnumerable(Of String) = extensionNodes.Select(Function(ext) ext.Value.Trim().ToLower())
            includeAllExceptionList.AddRange(extensions)
            currentInclusionMode = "IncludeAll"
        End If

        ' Split path and prompt path
        InnerProjectPath = projectTypeNode.Attribute("innerProjectPath").Value
        InitialPath = projectTypeNode.Elements("LastOpenedPath").Value
        IsLastOpenedProject = CBool(projectTypeNode.Elements("IsLastOpenedProject").Value)

        Dim compressionLevel As Integer = 0
        Dim compressionNode As XElement = projectTypeNode.Elements("CompressionLevel").FirstOrDefault()

        ' A missing or non-integer CompressionLevel falls back to 0. The value is Shared, so it
        ' applies to every instance.
        If compressionNode IsNot Nothing AndAlso Integer.TryParse(compressionNode.Value, compressionLevel) Then
            ActiveCompressionLevel = compressionLevel
        Else
            ActiveCompressionLevel = 0
        End If

    End Sub

    Private Sub AutoOpenLastProjectIfApplicable()
        ' The folder opens only when the project is flagged and has a saved path.
        If IsLastOpenedProject AndAlso Not String.IsNullOrEmpty(InitialPath) Then
            OpenProjectFolder(InitialPath)
            Utils.EnableControls(Utils.APP_CONTROLS.ALL_CONTROLS, True)
        End If
    End Sub

    Private Sub ResetSuggestionsIdleTimer()
        If suggestionsIdleTimer Is Nothing Then
            suggestionsIdleTimer = New Timer() With {.Interval = SUGGESTIONS_IDLE_MS}
            AddHandler suggestionsIdleTimer.Tick, Sub() HideListBox()
        End If
        suggestionsIdleTimer.Stop()
        suggestionsIdleTimer.Start()
    End Sub

    Private Sub StopSuggestionsIdleTimer()
        suggestionsIdleTimer?.Stop()
    End Sub

    Private Sub Suggestions_KeepAlive(sender As Object, e As EventArgs)
        If lstSuggestions.Visible Then ResetSuggestionsIdleTimer()
    End Sub

    ''' <summary>
    ''' Keeps the pre-prompt under the project's entry in ProjectSettings.pfpx. Errors are
    ''' swallowed, since this runs while the form closes.
    ''' </summary>
    Friend Sub SaveProjectSpecificPrompt(projectName As String)
        Try
            Dim xmlFilePath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")
            If Not File.Exists(xmlFilePath) Then Return
            Dim doc As XDocument = XDocument.Load(xmlFilePath)
            Dim projectNode = doc.Elements("ProjectSettings").Elements("ProjectType").
                FirstOrDefault(Function(p) CStr(p.Attribute("name")) = projectName)
            If projectNode Is Nothing Then Return
            projectNode.Elements("ProjectPrompt").Remove()
            projectNode.Add(New XElement("ProjectPrompt", txtPrompt.Text))
            doc.Save(xmlFilePath)
        Catch ex As Exception
        End Try
    End Sub

    Private Function LoadProjectSpecificPrompt(projectName As String) As String
        Try
            Dim xmlFilePath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")
            If Not File.Exists(xmlFilePath) Then Return String.Empty
            Dim projectNode = XDocument.Load(xmlFilePath).Elements("ProjectSettings").Elements("ProjectType").
                FirstOrDefault(Function(p) CStr(p.Attribute("name")) = projectName)
            If projectNode IsNot Nothing Then Return If(projectNode.Element("ProjectPrompt")?.Value, String.Empty)
        Catch ex As Exception
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Lists the projects whose ShortSequence is above 0, in that order, at the end of the
    ''' Projects menu. Items added by an earlier call are removed first.
    ''' </summary>
    Private Sub LoadProjectShortcutsMenu()
        For Each oldItem In ProjectsToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().
            Where(Function(i) TypeOf i.Tag Is ProjectShortcutMenuItemInfo).ToList()
            ProjectsToolStripMenuItem.DropDownItems.Remove(oldItem)
        Next

        Dim xmlFilePath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")
        Dim shortcuts As New List(Of ProjectShortcutMenuItemInfo)
        For Each projectNode In XDocument.Load(xmlFilePath).Elements("ProjectSettings").Elements("ProjectType")
            Dim sequence As Integer = 0
            Integer.TryParse(projectNode.Element("ShortSequence")?.Value, sequence)
            If sequence > 0 Then shortcuts.Add(New ProjectShortcutMenuItemInfo With {.Name = projectNode.Attribute("name").Value, .Sequence = sequence})
        Next
        If shortcuts.Count = 0 Then Return

        ProjectsToolStripMenuItem.DropDownItems.Add(New ToolStripSeparator() With {.Tag = New ProjectShortcutMenuItemInfo()})
        For Each shortcut In shortcuts.OrderBy(Function(s) s.Sequence)
            Dim menuItem As New ToolStripMenuItem(shortcut.Name) With {.Tag = shortcut}
            AddHandler menuItem.Click, Sub(sender, e)
                                           Dim projectName As String = DirectCast(DirectCast(sender, ToolStripMenuItem).Tag, ProjectShortcutMenuItemInfo).Name
                                           Dim index As Integer = cmbProjectType.Items.IndexOf(projectName)
                                           If index < 0 Then Return
                                           cmbProjectType.SelectedIndex = index
                                           btnSelectProject.PerformClick()
                                       End Sub
            ProjectsToolStripMenuItem.DropDownItems.Add(menuItem)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the prompt shortcut items of the Prompts menu after the shortcuts were edited.
    ''' </summary>
    Private Sub OnShortcutsUpdated()
        For Each oldItem In PromptsToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().
            Where(Function(i) i.Text.StartsWith("Prompt Shortcut ")).ToList()
            PromptsToolStripMenuItem.DropDownItems.Remove(oldItem)
        Next
        Dim items = PromptsToolStripMenuItem.DropDownItems
        If items.Count > 0 AndAlso TypeOf items(items.Count - 1) Is ToolStripSeparator Then items.RemoveAt(items.Count - 1)
        promptShortcutsDict.Clear()
        LoadPromptShortcuts(Path.Combine(GetPath(PathType.Settings), "PromptShortcuts.pfpx"))
    End Sub

End Class
