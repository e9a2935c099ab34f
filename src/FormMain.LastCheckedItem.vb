' Handles tree navigation and a few menu commands for the main form: finding a file node by a
' relative path, scrolling to the saved last-checked item, running the add-project and application
' wizard dialogs, confirming exit, and disposal. ScrolltoCheckedItem reads a path stored per
' project type and hands it to FindNodeByRelativePath. That function loads each folder along the
' path through _projectTreeManager before it searches the tree. The scaffolding handler needs a
' selected project type and a non-blank InitialPath.
Imports System.IO
Imports System.Text.RegularExpressions
Imports PromptFusion.CustomMessageBox

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Function ExtractFileNames(text As String) As List(Of String)
        ' Matches a run of word characters, hyphens or dots, then a dot and word characters. For
        ' example, "edit main.vb and Main.VB" yields "main.vb" and "Main.VB".
        Dim pattern As String = "\b[\w\-.]+\.[\w]+\b"
        Dim matches As MatchCollection = Regex.Matches(text, pattern)
        Dim fileNames As New List(Of String)

        For Each m As Match In matches
            fileNames.Add(m.Value)
        Next

        ' Duplicates are removed ignoring case and the first occurrence is kept, so the example
        ' above returns only "main.vb".
        Return fileNames.Distinct(StringComparer.OrdinalIgnoreCase).ToList()
    End Function

    Private Function GetProjectBaseFolder() As String
        Return InitialPath
    End Function

    Private Sub mnuGenerateProjectScaffolding_Click(sender As Object, e As EventArgs) Handles mnuGenerateProjectScaffolding.Click
        ' Both a project type and a loaded base path are required, because each dialog below is
        ' built from InitialPath.
        If cmbProjectType.SelectedItem Is Nothing OrElse String.IsNullOrWhiteSpace(InitialPath) Then
            CustomMessageBox.ShowMessage("Please load a project before proceeding with the Application Wizard.", "Project Not Loaded", True, 5000, MessageType.Warning)
            Exit Sub
        End If

        Using addProjectForm As New FormAddProject(InitialPath, True)
            If addProjectForm.ShowDialog(Me) = DialogResult.OK Then
                Dim finalProjectName As String
                Dim finalProjectPath As String
                Dim projectNameOnly As String = addProjectForm.ProjectNameOnly
                Dim projectTypeOnly As String = addProjectForm.ProjectTypeOnly

                ' When the current directory was chosen, the project is not registered again.
                ' Otherwise AddNewProject records it first, with the shortcut flag from the
                ' dialog.
                If addProjectForm.UsedCurrentDirectory Then
                    finalProjectName = addProjectForm.FinalProjectName
                    finalProjectPath = addProjectForm.FinalProjectPath
                Else
                    AddNewProject(addProjectForm.FinalProjectName, addProjectForm.FinalProjectPath, addProjectForm.AddToShortcut)
                    finalProjectName = addProjectForm.FinalProjectName
                    finalProjectPath = addProjectForm.FinalProjectPath
                End If

                Using wizardForm As New FormApplicationWizard(finalProjectName, finalProjectPath, projectNameOnly, projectTypeOnly)
                    If wizardForm.ShowDialog(Me) = DialogResult.OK Then
                        Me.Cursor = Cursors.WaitCursor
                        Utils.SetStatusMessage("Reloading project to show new files...")
                        ' The nodes are cleared before OpenProjectFolder, so the tree is rebuilt
                        ' from disk and shows the files the wizard created.
                        TreeView1.Nodes.Clear()
                        OpenProjectFolder(finalProjectPath)
                        Me.Cursor = Cursors.Default
                        Utils.SetStatusMessage("Project reloaded with newly created files.")
                    End If
                End Using
            End If
        End Using
    End Sub

    Private Function FindNodeByRelativePath(targetRelativePath As String) As TreeNode
        Dim rootPath As String = GetProjectRootPath()
        If String.IsNullOrEmpty(rootPath) Then
            Return Nothing
        End If

        Dim targetCanonical As String = CanonicalRelPath(targetRelativePath)

        ' Folders on the way that are not loaded yet are loaded first, so a file deeper down is found.
        Dim folder As TreeNode = If(TreeView1.Nodes.Count > 0, TreeView1.Nodes(0), Nothing)
        For Each segment As String In targetCanonical.Split("\"c).Reverse().Skip(1).Reverse()
            folder = folder?.Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(n) TypeOf n.Tag Is DirectoryInfo AndAlso n.Text.Equals(segment, StringComparison.OrdinalIgnoreCase))
            If folder IsNot Nothing Then _projectTreeManager.LoadFolder(folder)
        Next

        ' Every node is scanned, and each file's path is reduced to the same canonical relative
        ' form for a case-insensitive match. The first matching node is returned.
        For Each node As TreeNode In GetAllNodes(TreeView1.Nodes)
            If TypeOf node.Tag Is FileInfo Then
                Dim fileInfo As FileInfo = DirectCast(node.Tag, FileInfo)
                If CanonicalRelPath(GetRelativePath(rootPath, fileInfo.FullName)).Equals(targetCanonical, StringComparison.OrdinalIgnoreCase) Then
                    Return node
                End If
            End If
        Next

        Return Nothing
    End Function

    Private Sub btnReadCheckedItem_Click(sender As Object, e As EventArgs)
        Call ScrolltoCheckedItem()
    End Sub

    ''' <summary>
    ''' Scrolls the treeview to the last checked item, then unchecks it.
    ''' </summary>
    Public Sub ScrolltoCheckedItem()

        ' When the setting is off, the method returns silently, without checking the project or
        ' showing any message.
        If My.Settings.RememberTreeScrollPosition = False Then
            Exit Sub
        End If

        If cmbProjectType.SelectedItem Is Nothing Then
            CustomMessageBox.ShowMessage("Please select a project first.", "Project Required", True, 3000, MessageType.Warning)
            Exit Sub
        End If
        Dim projectTypeName As String = cmbProjectType.SelectedItem.ToString()
        Dim lastCheckedItemPath As String = LoadLastCheckedItem(projectTypeName)

        ' A blank saved path means nothing is stored for this project type, so no message is
        ' shown.
        If Not String.IsNullOrWhiteSpace(lastCheckedItemPath) Then
            Dim nodeToCheck As TreeNode = FindNodeByRelativePath(lastCheckedItemPath)

            If nodeToCheck IsNot Nothing Then
                ' Everything is unchecked before the target is shown, so afterwards no node stays
                ' checked. The counts are then refreshed to match.
                ClearAll() ' Uncheck everything first
                nodeToCheck.EnsureVisible()
                nodeToCheck.Checked = False
                ShowTempStatus("Scrolled to last saved item.", 1500)
                UpdateSelectedFilesCountAndWordCount()
            Else
                CustomMessageBox.ShowMessage($"The saved item '{lastCheckedItemPath}' could not be found in the current project tree.", "Item Not Found", True, 4000, MessageType.Warning)
            End If
        End If
    End Sub

    Private Sub ExitToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem1.Click
        Dim result As DialogResult

        ' Exit happens only on OK; any other result leaves the application running.
        result = CustomMessageBox.ShowMessage("Are you sure you want to exit PromptFusion?", "Confirm Exit", False, 0, MessageType.Warning)

        If result = DialogResult.OK Then
            Application.Exit()
        End If
    End Sub

    Private Sub ClearAllFiltersFromTheTreeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearAllFiltersFromTheTreeToolStripMenuItem.Click
        ClearTreeFilter()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are disposed only when disposing is True, not on a finalizer
            ' call.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' Hotkey id 1 is released for this window's handle. It sits inside Try so the base
            ' Dispose still runs in Finally. Application.Exit under Mono closes (and so disposes)
            ' each form before disposing it again, when Me.Handle would throw.
            If IsHandleCreated Then UnregisterHotKey(Me.Handle, HOTKEY_ID)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
