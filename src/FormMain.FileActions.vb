Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml

Partial Public Class FormMain

    Inherits Form

    ' ─── Delay (ms) before the AI starts thinking about suggestions ───

    ' --- GUI Project Exclusion Rules Ui

    Private Sub ExcludeFileTypeMenuItem_Click(sender As Object, e As EventArgs)

        Dim selectedNode As TreeNode = TreeView1.SelectedNode

        ' 1. Ensure the selected node is a file.
        If selectedNode Is Nothing OrElse Not TypeOf selectedNode.Tag Is FileInfo Then
            Return ' Exit if no file node is selected.
        End If

        ' 2. Determine which nodes to act upon (either the checked nodes or just the selected one).
        Dim nodesToProcess As New List(Of TreeNode)
        If selectedNode.Checked Then
            ' A checked selection acts on every checked file in the whole tree, not just under the
            ' selected node. An unchecked selection acts on that node alone, whatever else is
            ' checked.
            nodesToProcess = GetAllNodes(TreeView1.Nodes).
            Where(Function(n) n.Checked AndAlso TypeOf n.Tag Is FileInfo).
            ToList()
        Else
            nodesToProcess.Add(selectedNode)
        End If

        If nodesToProcess.Count = 0 Then Return ' No valid files to process.

        ' 3. Identify which TARGET list to modify and which ACTION to take based on the project's mode.
        Dim actionName As String = If(currentInclusionMode = "ExcludeAll", "Include", "Exclude")
        ' The list named after the current mode holds that mode's exceptions. In "ExcludeAll" mode
        ' an exception means "Include", otherwise "Exclude". Any other mode value, including
        ' Nothing, targets includeAllExceptionList.
        Dim listToModify As List(Of String) = If(currentInclusionMode = "ExcludeAll", excludeAllExceptionList, includeAllExceptionList)

        ' 4. Collect unique extensions from the files that are not yet in the target list.
        Dim extensionsToProcess As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        For Each n As TreeNode In nodesToProcess
            Dim nodeFile = DirectCast(n.Tag, FileInfo)
            ' Extension includes the leading dot, for example ".vb". Files without an extension
            ' give an empty string and get no rule. The lowercase form is what is stored and
            ' compared.
            Dim ext = nodeFile.Extension.ToLower()
            If Not String.IsNullOrEmpty(ext) AndAlso Not listToModify.Contains(ext) Then
                extensionsToProcess.Add(ext)
            End If
        Next

        If extensionsToProcess.Count = 0 Then
            CustomMessageBox.ShowMessage("All selected file types are already in the list.", "No Changes Needed", True, 3000, CustomMessageBox.MessageType.Info)
            Return
        End If

        ' 5. Prepare and show confirmation message.
        Dim extListStr = String.Join(", ", extensionsToProcess)
        Dim confirmationMessage As String
        If extensionsToProcess.Count = 1 Then
            confirmationMessage = $"{actionName} all files with extension '{extListStr}'?"
        Else
            confirmationMessage = $"{actionName} all files with extensions: {extListStr}?"
        End If

        If CustomMessageBox.ShowMessage(confirmationMessage, $"Confirm {actionName}", False, 0, CustomMessageBox.MessageType.Warning) = DialogResult.OK Then
            ' 6. Persist the new rules.
            listToModify.AddRange(extensionsToProcess)

            ' 7. Apply the changes to the current tree view and save to file.
            UpdateProjectExclusions()
            ' The list was already changed before this. UpdateProjectExclusions reports its own
            ' errors and never throws, so the tree is rebuilt and the rule stays in memory even
            ' when saving failed.
            RefreshCurrentProject()

            ' 8. Show a success notification.
            Dim successMessageType = If(extensionsToProcess.Count = 1, "Files with extension", "Files with the selected extensions")
            ' Gives "included" or "excluded".
            CustomMessageBox.ShowMessage($"{successMessageType} will now be {actionName.ToLower()}d.", "Rule(s) Added", True, 2000, CustomMessageBox.MessageType.Success)
        End If

    End Sub

    Private Sub ExcludeFolderMenuItem_Click(sender As Object, e As EventArgs)

        ' 1. Get context and compute paths/keys.
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode Is Nothing OrElse Not TypeOf selectedNode.Tag Is DirectoryInfo Then
            Return ' Exit if no folder node is selected.
        End If

        Dim di As DirectoryInfo = DirectCast(selectedNode.Tag, DirectoryInfo)
        Dim rootPath As String = GetProjectRootPath()
        ' Keys go through CanonicalRelPath here and for file keys, so both commands build the same
        ' text for a path. List.Contains is an exact, case-sensitive match.
        Dim relPath As String = Me.CanonicalRelPath(GetRelativePath(rootPath, di.FullName))
        Dim folderKey As String = "folder:" & relPath

        ' 2. Identify target list and action based on current mode.
        Dim actionName As String = If(currentInclusionMode = "ExcludeAll", "Include", "Exclude")
        Dim listToModify As List(Of String) = If(currentInclusionMode = "ExcludeAll", excludeAllExceptionList, includeAllExceptionList)

        ' 3. Check if rule already exists to prevent duplicates.
        If listToModify.Contains(folderKey) Then
            CustomMessageBox.ShowMessage("This folder is already in the list.", "Already Existed", True, 3000, CustomMessageBox.MessageType.Info)
            Return
        End If

        ' 4. Show confirmation message.
        Dim confirmationMessage As String = $"{actionName} folder '{relPath}' and all its contents?"

        If CustomMessageBox.ShowMessage(confirmationMessage, $"Confirm {actionName}", False, 0, CustomMessageBox.MessageType.Warning) = DialogResult.OK Then
            ' 5. Persist the new rule.
            listToModify.Add(folderKey)

            ' 6. Apply the changes to the current tree view and save to file.
            UpdateProjectExclusions()
            RefreshCurrentProject()

            ' 7. Show a success notification.
            CustomMessageBox.ShowMessage($"Folder '{relPath}' will now be {actionName.ToLower()}d.", "Rule Added", True, 2000, CustomMessageBox.MessageType.Success)
        End If

    End Sub

    Private Sub ExcludeFileMenuItem_Click(sender As Object, e As EventArgs)

        ' 1. Get context and determine nodes to operate on.
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode Is Nothing OrElse Not TypeOf selectedNode.Tag Is FileInfo Then
            Return ' Exit if no file node is selected.
        End If

        Dim nodesToProcess As New List(Of TreeNode)
        If selectedNode.Checked Then
            nodesToProcess = GetAllNodes(TreeView1.Nodes).
            Where(Function(n) n.Checked AndAlso TypeOf n.Tag Is FileInfo).
            ToList()
        Else
            nodesToProcess.Add(selectedNode)
        End If

        If nodesToProcess.Count = 0 Then Return

        ' 2. Determine which list to modify and which action to take.
        Dim actionName As String = If(currentInclusionMode = "ExcludeAll", "Include", "Exclude")
        Dim listToModify As List(Of String) = If(currentInclusionMode = "ExcludeAll", excludeAllExceptionList, includeAllExceptionList)
        Dim rootPath As String = GetProjectRootPath()

        ' 3. Collect keys for all files that are NOT already in the target list.
        Dim keysToProcess As New List(Of String)
        For Each n As TreeNode In nodesToProcess
            Dim fi = DirectCast(n.Tag, FileInfo)
            Dim relPath As String = Me.CanonicalRelPath(GetRelativePath(rootPath, fi.FullName))
            Dim fileKey As String = "file:" & relPath
            If Not listToModify.Contains(fileKey) Then
                keysToProcess.Add(fileKey)
            End If
        Next

        If keysToProcess.Count = 0 Then
            CustomMessageBox.ShowMessage("All selected files are already in the list.", "No Changes Needed", True, 3000, CustomMessageBox.MessageType.Info)
            Return
        End If

        ' 4. Prepare and show confirmation message.
        Dim confirmationMessage As String
        If keysToProcess.Count = 1 Then
            ' Extract only the filename from the relative path for a cleaner message.
            Dim fileName As String = Path.GetFileName(keysToProcess(0).Substring(5))
            confirmationMessage = $"{actionName} the file '{fileName}'?"
        Else
            confirmationMessage = $"{actionName} {keysToProcess.Count} selected files?"
        End If

        If CustomMessageBox.ShowMessage(confirmationMessage, $"Confirm {actionName}", False, 0, CustomMessageBox.MessageType.Warning) = DialogResult.OK Then
            ' 5. Persist the new rules.
            listToModify.AddRange(keysToProcess)

            ' 6. Apply the changes to the current tree view and save to file.
            UpdateProjectExclusions()
            RefreshCurrentProject()

            ' 7. Show a success notification.
            Dim successMessage As String = If(keysToProcess.Count = 1, "File will now be", $"{keysToProcess.Count} files will now be")
            CustomMessageBox.ShowMessage($"{successMessage} {actionName.ToLower()}d.", "Rule(s) Added", True, 2000, CustomMessageBox.MessageType.Success)
        End If

    End Sub

    Friend Shared Function CreateExceptionXml(ByVal rootName As String, ByVal exceptions As List(Of String)) As XElement
        Dim exceptionElem As XElement = New XElement(rootName, New XElement("files"), New XElement("folders"))
        Dim filesElem As XElement = exceptionElem.Element("files")
        Dim foldersElem As XElement = exceptionElem.Element("folders")
        For Each ex As String In exceptions
            ' Cases are tested top to bottom and the first true one wins. 7 and 5 are the lengths
            ' of "folder:" and "file:".
            Select Case True
                Case ex.StartsWith("folder:")
                    foldersElem.Add(New XElement("folder", ex.Substring(7)))
                Case ex.StartsWith("file:")
                    filesElem.Add(New XElement("file", ex.Substring(5)))
                Case Else
                    filesElem.Add(New XElement("extension", ex))
            End Select
        Next
        Return exceptionElem
    End Function

    ''' <summary>
    ''' For example, root "C:\Proj" and "c:\proj\src\a.vb" give "src\a.vb". Only one leading
    ''' separator is removed. An empty argument, or a path not starting with the root, returns
    ''' fullPath unchanged.
    ''' </summary>
    Friend Function GetRelativePath(ByVal rootPath As String, ByVal fullPath As String) As String
        If String.IsNullOrEmpty(rootPath) OrElse String.IsNullOrEmpty(fullPath) Then Return fullPath
        If fullPath.StartsWith(rootPath, StringComparison.OrdinalIgnoreCase) Then
            Dim relativePath As String = fullPath.Substring(rootPath.Length)
            If relativePath.StartsWith("\") OrElse relativePath.StartsWith("/") Then
                relativePath = relativePath.Substring(1)
            End If
            Return relativePath
        Else
            Return fullPath
        End If
    End Function

    ''' <summary>
    ''' Falls back to InitialPath when the tree is empty or its first node is not a folder.
    ''' </summary>
    Friend Function GetProjectRootPath() As String
        If TreeView1.Nodes.Count > 0 AndAlso TypeOf TreeView1.Nodes(0).Tag Is DirectoryInfo Then
            Return DirectCast(TreeView1.Nodes(0).Tag, DirectoryInfo).FullName
        Else
            Return InitialPath
        End If
    End Function

    Private Sub RefreshCurrentProject()
        ' Ensure the InitialPath is a valid directory.
        If String.IsNullOrWhiteSpace(InitialPath) OrElse Not Directory.Exists(InitialPath) Then
            Return ' No valid project to refresh.
        End If

        ' Show the "waiting" cursor.
        Me.Cursor = Cursors.WaitCursor

        ' Clear the TreeView1.
        TreeView1.Nodes.Clear()

        ' Reopen the project using the InitialPath.
        OpenProjectFolder(InitialPath)

        ' Revert to the default cursor.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Rewrites the FileInclusion block of the selected project type in ProjectSettings.pfpx. A
    ''' missing file, a DTD or bad XML lands in the Catch and shows a message.
    ''' </summary>
    Private Sub UpdateProjectExclusions()
        Try
            ' Load the project definitions XML document.
            Dim xmlPath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")
            Dim xmlDoc As XDocument
            Using reader As XmlReader = XmlReader.Create(xmlPath, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing})
                xmlDoc = XDocument.Load(reader)
            End Using
            ' Find the matching ProjectType node based on the ComboBox.
            Dim typeName = cmbProjectType.SelectedItem?.ToString()
            ' With no project type selected, or none matching by name, nothing is written. The
            ' in-memory lists keep their changes.
            If typeName Is Nothing Then Return
            ' Only a ProjectSettings root in no namespace is searched. A ProjectType without a
            ' name attribute never matches.
            Dim projectTypeElem = xmlDoc.Elements(XName.Get("ProjectSettings", "")).
                                  Elements(XName.Get("ProjectType", "")).FirstOrDefault(
                                      Function(elem) elem.@name = typeName)
            If projectTypeElem Is Nothing Then Exit Sub
            ' Locate or create the FileInclusion element for this project type.
            Dim inclusionElem = projectTypeElem.Elements(XName.Get("FileInclusion", "")).FirstOrDefault
            If inclusionElem Is Nothing Then
                inclusionElem = New XElement("FileInclusion")
                projectTypeElem.Add(inclusionElem)
            End If
            ' Clear any existing child nodes.
            inclusionElem.RemoveAll()
            ' Save the current mode.
            inclusionElem.Add(New XElement("Mode", currentInclusionMode))
            ' Create the two exception nodes using the centralized grouping method.
            inclusionElem.Add(CreateExceptionXml("IncludeAllExceptions", includeAllExceptionList))
            inclusionElem.Add(CreateExceptionXml("ExcludeAllExceptions", excludeAllExceptionList))
            ' Save the updated XML document.
            xmlDoc.Save(xmlPath)
        Catch ex As Exception
            CustomMessageBox.ShowMessage($"Error updating exclusions: {ex.Message}", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
        End Try
    End Sub

    Private Sub LocateDirectoryMenuItem_Click(sender As Object, e As EventArgs)
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode Is Nothing OrElse Not TypeOf selectedNode.Tag Is DirectoryInfo Then
            Return
        End If
        Dim selectedDirectory As DirectoryInfo = DirectCast(selectedNode.Tag, DirectoryInfo)
        Try
            ' Opens the folder itself in Explorer. The file command uses "/select," to highlight
            ' the file instead.
            System.Diagnostics.Process.Start("explorer.exe", selectedDirectory.FullName)
        Catch ex As Exception
            CustomMessageBox.ShowMessage($"Error locating directory '{selectedDirectory.FullName}': {ex.Message}", "Locate Directory Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
        End Try
    End Sub

    Private Sub DeleteFileMenuItem_Click(sender As Object, e As EventArgs)
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode Is Nothing OrElse Not TypeOf selectedNode.Tag Is FileInfo Then Return

        Dim selectedFile As FileInfo = DirectCast(selectedNode.Tag, FileInfo)

        If CustomMessageBox.ShowMessage($"Are you sure you want to delete the file '{selectedFile.Name}'?", "Delete File", False, 5000, CustomMessageBox.MessageType.Warning) = DialogResult.OK Then

            Try
                ' 1. Delete the file from disk
                selectedFile.Delete()

                ' 2. Remove the node from our own in-memory TreeView
                selectedNode.Remove()

                CustomMessageBox.ShowMessage($"File '{selectedFile.Name}' has been deleted successfully.", "Delete File Success", True, 5000, CustomMessageBox.MessageType.Success)
            Catch ex As Exception
                CustomMessageBox.ShowMessage($"Error deleting file '{selectedFile.Name}': {ex.Message}", "Delete File Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            End Try
        End If
    End Sub

    Private Sub LocateFileMenuItem_Click(sender As Object, e As EventArgs)
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode Is Nothing OrElse Not TypeOf selectedNode.Tag Is FileInfo Then
            Return
        End If
        Dim selectedFile As FileInfo = DirectCast(selectedNode.Tag, FileInfo)
        Try
            ' Open Windows Explorer and select the file.
            System.Diagnostics.Process.Start("explorer.exe", $"/select,""{selectedFile.FullName}""")
        Catch ex As Exception
            CustomMessageBox.ShowMessage($"Error locating file '{selectedFile.Name}': {ex.Message}", "Locate File Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
        End Try
    End Sub

    Private Sub NewFileMenuItem_Click(sender As Object, e As EventArgs)
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode Is Nothing Then Return
        Using inputDialog As New CustomInputBox("Enter the new filename:")
            If inputDialog.ShowDialog() = DialogResult.OK Then
                Dim filename As String = inputDialog.InputValue
                If Not String.IsNullOrWhiteSpace(filename) Then
                    If Not filename.EndsWith(".txt") Then
                    End If
                    CreateNewFile(selectedNode, filename)
                End If
            End If
        End Using
    End Sub

    Private Sub CreateNewFile(ByVal node As TreeNode, ByVal filename As String)
        Dim directoryPath As String

        ' A file node creates the new file in its containing folder. Nodes tagged with neither
        ' type are ignored.
        If TypeOf node.Tag Is DirectoryInfo Then
            directoryPath = DirectCast(node.Tag, DirectoryInfo).FullName
        ElseIf TypeOf node.Tag Is FileInfo Then
            directoryPath = DirectCast(node.Tag, FileInfo).DirectoryName
        Else
            Return
        End If

        ' --- VALIDATION STEP ---
        ' Check if the file extension is allowed by the current project's rules.
        Dim filePathToValidate As String = Path.Combine(directoryPath, filename)
        ' Create a temporary FileInfo object for validation only.
        Dim tempFileInfo As New FileInfo(filePathToValidate)

        If Not _projectTreeManager.IsFileValid(tempFileInfo) Then
            CustomMessageBox.ShowMessage($"The extension '{tempFileInfo.Extension}' is not permitted by the project's inclusion/exclusion rules.", "Invalid File Extension", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            Return ' Exit the sub if the extension is not allowed.
        End If

        ' --- FILE CREATION STEP ---
        Dim filePath As String = Path.Combine(directoryPath, filename)
        ' File.Create would truncate an existing file, so creation happens only when the name is
        ' free. Disposing the stream closes the new file right away.
        If Not File.Exists(filePath) Then
            ' Create the file and then dispose the handle to release it immediately.
            File.Create(filePath).Dispose()
            RefreshTreeView()
            CustomMessageBox.ShowMessage($"File '{filename}' has been created successfully in '{directoryPath}'.", "File Creation Success", True, 5000, CustomMessageBox.MessageType.Success)
        Else
            CustomMessageBox.ShowMessage("A file with this name already exists.", "File Creation Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
        End If
    End Sub

    Private Sub RefreshTreeView()
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode Is Nothing Then Return
        ' A file node's new file lands in its containing folder, so that folder is refilled with
        ' the project's rules.
        If TypeOf selectedNode.Tag Is FileInfo Then selectedNode = selectedNode.Parent
        If selectedNode Is Nothing OrElse Not TypeOf selectedNode.Tag Is DirectoryInfo Then Return

        ' Only the selected node's children are rebuilt, not the whole tree.
        selectedNode.Nodes.Clear()
        _projectTreeManager.PopulateOneFolder(selectedNode)
        selectedNode.Expand()
    End Sub

    ''' <summary>
    ''' Fills the whole subtree recursively, folders before files, with every entry listed as found
    ''' on disk. Folder nodes use image 0.
    ''' </summary>
    Private Sub PopulateNode(ByVal node As TreeNode, ByVal dirInfo As DirectoryInfo)
        For Each subDir As DirectoryInfo In dirInfo.GetDirectories()
            Dim dirNode As New TreeNode(subDir.Name) With {
                .Tag = subDir,
                .ImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX,
                .SelectedImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX
            }
            PopulateNode(dirNode, subDir)
            node.Nodes.Add(dirNode)
        Next

        For Each fileItem As FileInfo In dirInfo.GetFiles()
            Dim fileNode As New TreeNode(fileItem.Name) With {.Tag = fileItem}
            Dim iconIndex As Integer = iconManager.GetIconIndexForFile(fileItem.FullName)
            fileNode.ImageIndex = iconIndex
            fileNode.SelectedImageIndex = iconIndex
            node.Nodes.Add(fileNode)
        Next
    End Sub

    Private Sub QuickEditorMenuItem_Click(sender As Object, e As EventArgs)
        ' 1. Get the selected node from the TreeView.
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode Is Nothing Then Return

        ' 2. Check if the selected node represents a file.
        If Not TypeOf selectedNode.Tag Is FileInfo Then Return

        ' 3. Cast the node's tag to a FileInfo object.
        Dim selectedFile As FileInfo = DirectCast(selectedNode.Tag, FileInfo)

        ' 4. Create a new instance of the QuickEditorForm with the selected file's path.
        Dim quickEditor As New QuickEditorForm(selectedFile.FullName)

        ' 5. Subscribe to the FormClosed event.
        AddHandler quickEditor.FormClosed, Sub(s As Object, args As FormClosedEventArgs)
                                           End Sub

        ' 6. Show the QuickEditorForm as a modeless dialog, unless it closed (and was disposed)
        ' because the file could not be read.
        If Not quickEditor.IsDisposed Then quickEditor.Show()
    End Sub

    Private Sub ExternalEditorMenuItem_Click(sender As Object, e As EventArgs)
        ' 1. Get the selected node from the TreeView.
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode Is Nothing Then Return

        ' 2. Check if the selected node represents a file.
        If Not TypeOf selectedNode.Tag Is FileInfo Then Return

        ' 3. Cast the node's tag to a FileInfo object.
        Dim selectedFile As FileInfo = DirectCast(selectedNode.Tag, FileInfo)

        ' 4. Launch the external editor with the selected file's path.
        LaunchExternalEditor(selectedFile.FullName)

    End Sub

    ' ─────────────────────────────────────────────────────────
    ' HELPER that actually spawns the external editor process
    ' ─────────────────────────────────────────────────────────
    Private Sub LaunchExternalEditor(ByVal filePath As String)
        ' When the setting is off, this returns without any message, even from the menu command.
        If My.Settings.OpenWithExternalEditor Then
            Dim editorPath As String = My.Settings.ExternalEditorPath

            ' --- VALIDATE EDITOR PATH ---
            If String.IsNullOrWhiteSpace(editorPath) OrElse Not File.Exists(editorPath) Then
                CustomMessageBox.ShowMessage("The external editor path is not configured or the program was not found. Please check your preferences.", "External Editor Error", True, 4000, CustomMessageBox.MessageType.ErrorMessage)
                Return
            End If

            ' --- PROCEED WITH LAUNCH ---
            Try
                Dim arguments As String = My.Settings.ExternalEditorArgs
                ' Safely replace placeholder with the file path, quoted for spaces
                arguments = arguments.Replace("%1", $"""{filePath}""")
                Process.Start(editorPath, arguments)
            Catch ex As Exception
                CustomMessageBox.ShowMessage($"Error launching external editor: {ex.Message}", "Launch Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            End Try

        End If
    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        ' ─────────────────────────────────────────────────────
        ' Double-click on a FILE with "external editor" enabled
        ' ─────────────────────────────────────────────────────
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode Is Nothing Then Return
        If Not TypeOf selectedNode.Tag Is FileInfo Then Return

        Dim selectedFile As FileInfo = DirectCast(selectedNode.Tag, FileInfo)

        ' If OpenWithExternalEditor is enabled AND double-click should open the external editor,
        ' then launch it immediately instead of the QuickEditor.
        If My.Settings.OpenWithExternalEditor AndAlso My.Settings.DoubleClickToOpenEditor Then
            LaunchExternalEditor(selectedFile.FullName)
            Return
        End If

        ' If not launching external editor, then open the internal QuickEditor:
        Dim quickEditor As New QuickEditorForm(selectedFile.FullName)
        AddHandler quickEditor.FormClosed, Sub(s As Object, args As FormClosedEventArgs)
                                           End Sub
        If Not quickEditor.IsDisposed Then quickEditor.Show()
    End Sub

    Private Sub ShowWordCountToggle_Click(sender As Object, e As EventArgs)
        Dim showWordCountToggle As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        ' Saved immediately, so the choice survives a restart without another save.
        My.Settings.IncludeWordCountInTreeView = showWordCountToggle.Checked
        My.Settings.Save()
    End Sub

    Private Sub ToolStripMenuItem12_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem12.Click
        ' Load most recent snapshot
        _snapshotManager.HandleLoadMostRecentSnapshot()
    End Sub

    Private Sub ToolStripMenuPreferences_Click(sender As Object, e As EventArgs) Handles ToolStripMenuPreferences.Click
        Dim preferencesForm As New FormPreferences()
        preferencesForm.ShowDialog()
        preferencesForm.Dispose()
    End Sub

    Private Sub btnIdentifyDebugfiles_Click(sender As Object, e As EventArgs) Handles btnIdentifyDebugfiles.Click

        Me.Cursor = Cursors.WaitCursor
        Utils.SetStatusMessage("Identifying debug files. Please wait...")

        ' Extract potential file names from the prompt text.
        Dim extractedFileNames As List(Of String) = ExtractFileNames(txtPrompt.Text)
        Dim baseFolder As String = GetProjectBaseFolder()
        Dim foundFiles As New List(Of String)()

        ' Search for each file name in the base folder and its subdirectories.
        For Each fileName In extractedFileNames
            Try
                ' fileName is used as a search pattern, so "*" and "?" act as wildcards. Any
                ' exception, such as an invalid name or an unreadable subfolder, drops every match
                ' for that name.
                Dim files = Directory.GetFiles(baseFolder, fileName, SearchOption.AllDirectories)
                If files.Length > 0 Then
                    foundFiles.AddRange(files)
                End If
            Catch ex As Exception
                ' Names that cannot be searched are skipped.
            End Try
        Next
        ' A file matched through several names is listed and marked once.
        foundFiles = foundFiles.Distinct(StringComparer.OrdinalIgnoreCase).ToList()

        ' Update or add nodes in the tree view.
        For Each fullFilePath In foundFiles
            Dim existingNode As TreeNode = _snapshotManager.FindNodeByTag(TreeView1.Nodes, fullFilePath)
            If existingNode IsNot Nothing Then
                Dim nodeFileInfo = TryCast(existingNode.Tag, FileInfo)
                ' A node found by tag is marked only if it is a FileInfo with the same full path.
                ' Otherwise it is left alone and no new node is added.
                If nodeFileInfo IsNot Nothing AndAlso nodeFileInfo.FullName.Equals(fullFilePath, StringComparison.OrdinalIgnoreCase) Then
                    existingNode.Checked = True
                    existingNode.BackColor = Color.LightCoral
                End If
            Else
                ' If node not found, add it to the tree view.
                ' Here we assume adding to the first top-level node.
                If TreeView1.Nodes.Count > 0 Then
                    Dim parentNode = TreeView1.Nodes(0)
                    ' The new node is placed under the first top-level node, with its path taken
                    ' relative to baseFolder. Folder nodes that are missing are created on the
                    ' way.
                    Dim newNode = AddFileNodeToTree(parentNode, fullFilePath, baseFolder)
                    If newNode IsNot Nothing Then
                        newNode.Checked = True
                        newNode.BackColor = Color.LightCoral
                    End If
                End If
            End If
        Next

        ' Display a custom message box with identified files.
        If foundFiles.Count > 0 Then
            CustomMessageBox.ShowMessage("Identified files:" & vbCrLf & String.Join(vbCrLf, foundFiles),
                                         "Debug Files", False, 5000, CustomMessageBox.MessageType.Info)
        Else
            CustomMessageBox.ShowMessage("No debug files found.",
                                         "Debug Files", False, 5000, CustomMessageBox.MessageType.Info)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ' Helper method to add a file node to the tree view.
    Private Function AddFileNodeToTree(rootNode As TreeNode, filePath As String, baseFolder As String) As TreeNode
        ' Assumes filePath starts with baseFolder. For example, "C:\Proj" and "C:\Proj\src\a.vb"
        ' give "src\a.vb", split into {"src", "a.vb"}. Only DirectorySeparatorChar splits parts.
        Dim relativePath As String = filePath.Substring(baseFolder.Length).TrimStart(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        Dim pathParts As String() = relativePath.Split(Path.DirectorySeparatorChar)

        Dim currentNode As TreeNode = rootNode

        ' Walk through intermediate directories (all parts except the file name)
        For i As Integer = 0 To pathParts.Length - 2
            ' A folder not loaded yet (lazy placeholder) is loaded first, so its real children are searched.
            _projectTreeManager.LoadFolder(currentNode)
            Dim dirName As String = pathParts(i)
            Dim foundNode As TreeNode = Nothing

            For Each child As TreeNode In currentNode.Nodes
                ' An existing folder node is reused when its text matches case-insensitively and
                ' it is tagged as a directory.
                If child.Text.Equals(dirName, StringComparison.OrdinalIgnoreCase) AndAlso TypeOf child.Tag Is DirectoryInfo Then
                    foundNode = child
                    Exit For
                End If
            Next

            If foundNode Is Nothing Then
                Dim fullDirPath As String = Path.Combine(baseFolder, String.Join(Path.DirectorySeparatorChar, pathParts.Take(i + 1)))
                foundNode = New TreeNode(dirName)
                foundNode.Tag = New DirectoryInfo(fullDirPath)
                foundNode.ImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX
                foundNode.SelectedImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX
                currentNode.Nodes.Add(foundNode)
            End If

            currentNode = foundNode
        Next

        ' The file's own folder is loaded too, so the new node does not sit beside its placeholder.
        _projectTreeManager.LoadFolder(currentNode)

        ' For the final part, create the file node.
        Dim fileName As String = Path.GetFileName(filePath)
        Dim newFileInfo As New FileInfo(filePath)
        Dim fileNode As New TreeNode(fileName)
        fileNode.Tag = newFileInfo

        Dim iconIndex As Integer = iconManager.GetIconIndexForFile(filePath)
        fileNode.ImageIndex = iconIndex
        fileNode.SelectedImageIndex = iconIndex

        ' No duplicate check here. The caller adds a node only when FindNodeByTag found none.
        currentNode.Nodes.Add(fileNode)
        Return fileNode
    End Function

    Private Function ExtractPaths(text As String) As List(Of String)
        ' Matches an optional drive letter followed by backslash-separated path segments.
        Dim pattern As String = "(?:[A-Z]:)?\\(?:[^\\]+\\)*[^\\]*"
        Dim matches As MatchCollection = Regex.Matches(text, pattern, RegexOptions.IgnoreCase)
        Dim extractedPaths As New List(Of String)
        For Each m As Match In matches
            extractedPaths.Add(m.Value)
        Next
        Return extractedPaths.Distinct(StringComparer.OrdinalIgnoreCase).ToList()
    End Function

End Class
