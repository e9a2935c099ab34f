Imports System.IO

''' <summary>
''' Class to manage all node-expanding/collapsing and treeview related schenanigans.
''' </summary>
Public Class MainHelperProjectTreeManager

    Private ReadOnly _mainForm As FormMain
    Friend isPopulatingTreeView As Boolean = False

    Public Sub New(mainForm As FormMain)
        _mainForm = mainForm
    End Sub

    ''' <summary>
    ''' Handles the actual population of the TreeView when a directory node is expanded.
    ''' </summary>
    Public Sub HandleTreeViewBeforeExpand(e As TreeViewCancelEventArgs)
        LoadFolder(e.Node)
    End Sub

    ''' <summary>
    ''' Loads a folder node that still holds the placeholder; any other node is left as it is.
    ''' </summary>
    Public Sub LoadFolder(node As TreeNode)

        ' Check if this is a directory node with the placeholder
        If node IsNot Nothing AndAlso
       TypeOf node.Tag Is System.IO.DirectoryInfo AndAlso
       node.Nodes.Count = 1 AndAlso
       node.Nodes(0).Text = "DUMMY" Then

            ' EndUpdate sits in Finally so redrawing resumes even if reading the directory
            ' throws. The exception itself still propagates.
            _mainForm.TreeView1.BeginUpdate()

            Try
                ' Remove the placeholder
                node.Nodes.Clear()

                ' Load actual children
                PopulateOneFolder(node)
            Finally
                _mainForm.TreeView1.EndUpdate()
            End Try
        End If
    End Sub

    Public Sub HandleTreeViewAfterCollapse(node As TreeNode)
        ' A collapsed folder reopens showing one level, not whatever was open beneath it.
        CollapseDescendants(node)
    End Sub

    Public Sub PopulateTreeViewFromData(data As FileSystemNode, parentUiNode As TreeNode, Optional level As Integer = 0)

        ' Create the visual node for the current piece of data
        Dim newUiNode As New TreeNode(data.Name)

        If data.IsDirectory Then
            newUiNode.Tag = New IO.DirectoryInfo(data.FullPath)
            If My.Settings.UseFileIcons Then
                newUiNode.ImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX ' folder icon
                newUiNode.SelectedImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX
            End If
        Else
            newUiNode.Tag = New IO.FileInfo(data.FullPath)
            If My.Settings.UseFileIcons Then
                Dim iconIndex As Integer = FormMain.iconManager.GetIconIndexForFile(data.FullPath)
                newUiNode.ImageIndex = iconIndex
                newUiNode.SelectedImageIndex = iconIndex
            End If
            If My.Settings.IncludeWordCountInTreeView Then
                ' Counts words for every file at this level during population, on the UI
                ' thread.
                newUiNode.Text = $"{data.Name} ({_mainForm.CountWords(True, data.FullPath)} words)"
            End If
        End If

        ' Add the new node to its parent in the UI
        If parentUiNode Is Nothing Then
            _mainForm.TreeView1.Nodes.Add(newUiNode)
        Else
            parentUiNode.Nodes.Add(newUiNode)
        End If

        ' Recurse for children at the top level; deeper folders get a placeholder
        If level > 0 AndAlso data.IsDirectory = True AndAlso data.Children.Count = 0 Then
        ElseIf level >= 1 Then

            If data.IsDirectory AndAlso data.Children.Any Then
                AddDummy(newUiNode)
            End If

        Else

            ' False sorts before True, so directories come first, then names in order.
            ' Children are only added under the root (level 0). Each level-1 folder gets a
            ' placeholder instead, so deeper data is not turned into nodes here.
            For Each childNode In data.Children.OrderBy(Function(c) c.IsDirectory = False).ThenBy(Function(c) c.Name)
                PopulateTreeViewFromData(childNode, newUiNode, level + 1)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Loads one folder's worth of nodes into the tree from the file system.
    ''' </summary>
    ''' <param name="parent">The parent tree node to populate with the contents of
    ''' its directory.<see cref="TreeNode"/></param>
    Public Sub PopulateOneFolder(parent As TreeNode)

        ' Get the directory path from the parent node's Tag.
        Dim dirInfo As IO.DirectoryInfo = CType(parent.Tag, IO.DirectoryInfo)

        ' --- Add Subdirectory Nodes ---

        Dim subdirs As IO.DirectoryInfo() = dirInfo.GetDirectories()
        ' Subfolders are added before files, each in the order the file system returns them.
        ' They are not sorted by name.
        For Each sub_dir As IO.DirectoryInfo In subdirs

            ' FolderHasDisplayableContent walks the whole subtree until it finds one valid
            ' file. On deep trees this can dominate expand time.
            If ShouldIncludeDir(sub_dir) AndAlso FolderHasDisplayableContent(sub_dir) Then
                Dim dirNode As New TreeNode(sub_dir.Name)
                dirNode.Tag = sub_dir
                dirNode.ImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX
                dirNode.SelectedImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX
                ' Every kept subfolder gets a placeholder. Its children are loaded from disk
                ' only when it is expanded.
                AddDummy(dirNode)
                parent.Nodes.Add(dirNode)
            End If

        Next

        ' ---- Add File Nodes ----

        For Each file As IO.FileInfo In dirInfo.GetFiles()

            If IsFileValid(file) = True Then

                Dim newNode As New TreeNode(file.Name)
                If My.Settings.IncludeWordCountInTreeView Then newNode.Text = $"{file.Name} ({_mainForm.CountWords(True, file.FullName)} words)"
                newNode.Tag = file
                Dim iconIndex As Integer = FormMain.iconManager.GetIconIndexForFile(file.FullName)
                newNode.ImageIndex = iconIndex
                newNode.SelectedImageIndex = iconIndex
                parent.Nodes.Add(newNode)

            End If

        Next

    End Sub

    Public Sub RefreshTreeForBinaryFilter()
        ' Re-populate the tree to reflect the current filter state.
        ' This is the most reliable way to ensure the tree matches all filter settings.
        If Not String.IsNullOrWhiteSpace(_mainForm.InitialPath) AndAlso Directory.Exists(_mainForm.InitialPath) Then
            ' Simple wait cursor for visual feedback.
            _mainForm.Cursor = Cursors.WaitCursor
            ' The whole tree is rebuilt rather than filtered in place, so all filter settings
            ' are applied again from disk.
            _mainForm.TreeView1.Nodes.Clear()
            _mainForm.OpenProjectFolder(_mainForm.InitialPath)
            _mainForm.Cursor = Cursors.Default
        End If
    End Sub

    Public Function IsFileValid(file As System.IO.FileInfo) As Boolean

        ' Filter out binary files ...
        If My.Settings.HideBinaryFiles AndAlso _mainForm.IsBinaryFile(file.FullName) Then
            Return False  ' Skip binary files
        End If

        ' --- Pre-computation ---
        Dim fileExtension As String = file.Extension.ToLower()
        Dim projectRootPath As String = _mainForm.GetProjectRootPath()
        Dim relativePath As String = _mainForm.CanonicalRelPath(
                _mainForm.GetRelativePath(projectRootPath, file.FullName)
            )
        Dim parentRelativePath As String = _mainForm.CanonicalRelPath(
                _mainForm.GetRelativePath(projectRootPath, file.DirectoryName)
            )

        ' Do we need to check include/exclude ...

        Dim matchesRule As Func(Of List(Of String), Boolean) =
                Function(exceptionList As List(Of String)) As Boolean
                    ' --- Check file type ---
                    If exceptionList.Contains(fileExtension) Then
                        Return True
                    End If

                    ' --- Check file path ---
                    If exceptionList.Contains($"file:{relativePath}") Then
                        Return True
                    End If
                    ' --- Check directory path ---
                    For Each entry As String In exceptionList
                        If entry.StartsWith("folder:") Then
                            Dim dirPath As String = entry.Substring("folder:".Length)
                            ' Match if the parent path is the folder itself or one of its subfolders
                            If parentRelativePath = dirPath OrElse
                                parentRelativePath.StartsWith(dirPath & "\") Then
                                Return True
                            End If
                        End If
                    Next

                    Return False
                End Function

        ' In ExcludeAll mode a file is shown only if a rule matches it. In any other mode
        ' every file is shown unless a rule matches it. Both modes read from different lists.
        If _mainForm.currentInclusionMode = "ExcludeAll" Then
            Return matchesRule(_mainForm.excludeAllExceptionList)
        Else
            Return Not matchesRule(_mainForm.includeAllExceptionList)
        End If

    End Function

    ' --- Efficient helper to determine if a directory should be included ---

    Public Function ShouldIncludeDir(dir As System.IO.DirectoryInfo) As Boolean

        Dim projectRootPath As String = _mainForm.GetProjectRootPath()
        Dim relativeDirPath As String = _mainForm.CanonicalRelPath(
        _mainForm.GetRelativePath(projectRootPath, dir.FullName))

        ' Choose the right rule list.
        Dim ruleList As List(Of String) =
            If(_mainForm.currentInclusionMode = "ExcludeAll",
               _mainForm.excludeAllExceptionList,
               _mainForm.includeAllExceptionList)

        ' See if any exception target this folder or any subfolder of it.
        Dim folderMatches As Func(Of String, Boolean) =
            Function(rule As String) As Boolean
                ' Only called after the rule is known to start with "folder:". Any other rule
                ' would lose its first seven characters, or throw if shorter.
                Dim target As String = rule.Substring("folder:".Length)

                Return relativeDirPath.Equals(target,
                                                StringComparison.OrdinalIgnoreCase) _
            OrElse relativeDirPath.StartsWith(target & "\",
                                                StringComparison.OrdinalIgnoreCase)
            End Function

        If _mainForm.currentInclusionMode = "ExcludeAll" Then
            ' In ExcludeAll mode, folders are skipped unless *they* are
            ' explicitly listed—then we keep traversing deeper.
            For Each rule As String In ruleList
                ' A folder is kept only if it equals a listed folder, lies beneath one, or lies
                ' on the way to one. Files matched by extension or by "file:" inside an unlisted
                ' folder are never reached through this walk.
                If rule.StartsWith("folder:") AndAlso (folderMatches(rule) OrElse
                    rule.Substring("folder:".Length).StartsWith(relativeDirPath & "\", StringComparison.OrdinalIgnoreCase)) Then
                    Return True
                End If
            Next
            Return False

        Else
            ' In IncludeAll mode, we walk everything unless the folder is
            ' explicitly listed as an exception.
            For Each rule As String In ruleList
                If rule.StartsWith("folder:") AndAlso folderMatches(rule) Then
                    Return False
                End If
            Next
            Return True
        End If

    End Function

    ''' <summary>
    ''' Determines if a folder contains any valid, displayable files, checking subfolders recursively.
    ''' </summary>
    ''' <param name="dir">The directory to check.</param>
    ''' <returns>True if the folder or any of its descendants contain valid files; otherwise, False.</returns>
    Public Function FolderHasDisplayableContent(dir As System.IO.DirectoryInfo) As Boolean
        ' Check for any valid files directly in this directory.
        Try
            ' Files and subfolders are read in separate Try blocks, so an unreadable file list
            ' still lets subfolders be checked. A folder that cannot be read at all counts as
            ' having no content and is hidden.
            For Each file As System.IO.FileInfo In dir.GetFiles()
                If IsFileValid(file) = True Then
                    Return True ' Found a valid file, so we can show the folder.
                End If
            Next
        Catch ex As Exception
            ' Ignore directories we don't have permission to read.
        End Try

        ' If this directory doesn't have any valid files, recurse into its subdirectories.
        Try
            For Each subDir As System.IO.DirectoryInfo In dir.GetDirectories()
                ' Only recurse into subdirectories that aren't explicitly excluded.
                If ShouldIncludeDir(subDir) AndAlso FolderHasDisplayableContent(subDir) Then
                    Return True ' Found a subfolder with valid content.
                End If
            Next
        Catch ex As Exception
            ' Ignore directories we don't have permission to read.
        End Try

        Return False ' No valid files found in this branch of the tree.
    End Function

    ''' <summary>
    ''' Saves the paths of all currently expanded folder nodes to the settings file.
    ''' These paths are saved as relative paths, so they are portable and will work
    ''' regardless of where the project folder is located on the user's drive.
    ''' This allows us to recreate the UI expansion status at the next project reload.
    ''' </summary>
    ''' <param name="projectType">The project type whose settings are being saved</param>

    Public Sub SaveExpansionSnapshot(projectType As String)

        ' With an empty tree the existing snapshot is left untouched rather than overwritten
        ' with nothing.
        If _mainForm.TreeView1.Nodes.Count = 0 Then Return

        ' ---- Find the current settings file ----

        Dim projectSettingsFullPath As String = IO.Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")
        ' The settings file must already exist; Load throws otherwise.
        Dim settingsDoc As XDocument = XDocument.Load(projectSettingsFullPath)
        Dim targetProjectTypeElement = settingsDoc.Elements("ProjectSettings").Elements("ProjectType").
           FirstOrDefault(Function(x) x.@name = projectType)
        If targetProjectTypeElement Is Nothing Then Return ' no settings file for this project type ...

        ' --- Remove any existing saved snapshot ---

        targetProjectTypeElement.Elements("TreeExpansion").Remove()

        ' ---- Create a new snapshot collection ----

        Dim rootPath As String = _mainForm.GetProjectRootPath()
        Dim treeExpandNode As New XElement("TreeExpansion")

        For Each node As TreeNode In _mainForm.GetAllNodes(_mainForm.TreeView1.Nodes)

            ' Placeholder nodes have no DirectoryInfo tag and are skipped. File nodes are
            ' skipped the same way.
            If node.IsExpanded AndAlso TypeOf node.Tag Is System.IO.DirectoryInfo Then
                Dim relPath As String =
                    _mainForm.CanonicalRelPath(_mainForm.GetRelativePath(rootPath, CType(node.Tag, System.IO.DirectoryInfo).FullName))
                treeExpandNode.Add(
                    New XElement("Expanded",
                        New XAttribute("Dir", relPath)
                    )
                )
            End If

        Next

        ' ---- Add the new snapshot to the project node ----

        targetProjectTypeElement.Add(treeExpandNode)
        settingsDoc.Save(projectSettingsFullPath)

    End Sub

    ''' <summary>
    ''' Reads the saved list of expanded folders from settings and restores the tree view
    ''' to its previous expansion state. It locates each folder by traversing the tree
    ''' structure along its relative path.
    ''' </summary>
    Public Sub RestoreExpansionSnapshot()

        If _mainForm.TreeView1.Nodes.Count = 0 Then Return

        ' ---- Find the current settings file ----

        Dim projectSettingsFullPath As String = IO.Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")
        If System.IO.File.Exists(projectSettingsFullPath) = False Then Return
        ' CStr of a missing selection yields Nothing, which the next check rejects.
        Dim projType As String = CStr(_mainForm.cmbProjectType.SelectedItem)
        If String.IsNullOrWhiteSpace(projType) = True Then Return
        Dim settings_doc As XDocument = XDocument.Load(projectSettingsFullPath)
        Dim targetProjectTypeElement = settings_doc.Elements("ProjectSettings").Elements("ProjectType").
           FirstOrDefault(Function(x) x.@name = projType)
        If targetProjectTypeElement Is Nothing Then Return  ' no settings file for this project type ...
        Dim treeElement As XElement = targetProjectTypeElement.Elements("TreeExpansion").FirstOrDefault()
        If treeElement Is Nothing Then Return ' no saved expansion snapshot ...

        ' ---- Try to expand each folder ...

        Dim startingNode As TreeNode = _mainForm.TreeView1.Nodes(0)

        _mainForm.TreeView1.BeginUpdate() ' Avoid flicker

        Try
            ' ---- Loop through the saved relative paths ... ----
            For Each expandNode In treeElement.Elements("Expanded")

                Dim relPath As String = expandNode.@Dir.Trim()
                ' The root's own path comes back as empty or ".". It needs no walk because the
                ' root is expanded separately.
                If String.IsNullOrEmpty(relPath) OrElse relPath = "." Then Continue For

                Dim seps = {System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar}
                ' Both separators are accepted, so "a/b" and "a\b" walk the same nodes.
                Dim segments = relPath.Split(seps, StringSplitOptions.RemoveEmptyEntries)

                ' ---- Walk down the node tree matching each segment of relPath ... ----
                Dim current As TreeNode = startingNode

                For Each seg In segments

                    ' Matches on node text, which for folders is the folder name. Files may
                    ' carry a word-count suffix, but only folders are looked up here.
                    Dim matched As TreeNode =
                    current.Nodes.
                        Cast(Of TreeNode)().
                        FirstOrDefault(Function(n) n.Text.Equals(seg, StringComparison.OrdinalIgnoreCase))

                    ' The segment may sit under a folder not yet loaded. Expanding relies on
                    ' BeforeExpand handling to swap the placeholder for real children before
                    ' matching again.
                    If matched Is Nothing AndAlso current.Nodes.Count = 1 AndAlso current.Nodes(0).Text = "DUMMY" Then
                        current.Expand()                    ' Load its children
                        matched = current.Nodes.
                        Cast(Of TreeNode)().
                        FirstOrDefault(Function(n) n.Text.Equals(seg, StringComparison.OrdinalIgnoreCase))
                    End If

                    If matched Is Nothing Then Exit For ' we're DONE with this path - must've been deleted or something

                    ' Expand it if it is a folder
                    If matched.Nodes.Count = 1 AndAlso matched.Nodes(0).Text = "DUMMY" Then matched.Expand()
                    current = matched ' move down into that child

                Next

            Next
        Finally
            _mainForm.TreeView1.EndUpdate()
        End Try
    End Sub

    Public Sub CollapseDescendants(parent As TreeNode)
        For Each child As TreeNode In parent.Nodes
            If child.IsExpanded Then child.Collapse()
            ' Recurses even into children that are not expanded, so nested open folders are
            ' closed too.
            If child.Nodes.Count > 0 Then CollapseDescendants(child)
        Next
    End Sub

    Public Function AddDummy(node As TreeNode) As TreeNode
        Return node.Nodes.Add("DUMMY")
    End Function

    ''' <summary>
    ''' Asynchronously populates the TreeView with the folder and file structure based on the provided root directory.
    ''' Displays a loading indicator while building the tree.
    ''' </summary>
    ''' <param name="strRootDirectory">The root directory to initialize the tree with.</param>
    ''' <returns>A task representing the asynchronous operation.</returns>
    Public Async Function InitTreeView(strRootDirectory As String) As Task

        ' True for the whole rebuild, including snapshot restore, so code checking this flag
        ' can tell these expansions apart from user actions.
        _mainForm.isPopulatingTreeView = True
        _mainForm.Cursor = Cursors.WaitCursor
        _mainForm.TreeView1.Nodes.Clear()

        ' ---- Create the AsyncMessage ... ----

        Dim myLoadingMsg As AsyncMessage = AsyncMessage.ShowLoadingMessage("Scanning project structure…", "Loading Data")
        ' Progress is created on the UI thread, so this callback runs there and may touch the
        ' loading message. The background scan never does.
        Dim populateProgress = New Progress(Of String)(
        Sub(currentFolder)
            ' Format the path to a relative path, with a fallback for the root.
            Dim relativePath = currentFolder.Replace(strRootDirectory, "").TrimStart("\"c, "/"c)
            If String.IsNullOrEmpty(relativePath) Then
                relativePath = "<Project Root>"
            End If

            ' Truncate long paths for cleaner UI.
            If relativePath.Length > 20 Then
                ' A 30-character path becomes "…" followed by its last 20 characters.
                relativePath = "…" & relativePath.Substring(relativePath.Length - 20)
            End If

            ' Update the loading message text.
            myLoadingMsg.UpdateMessage($"Scanning project structure…{Environment.NewLine}{relativePath}")
        End Sub)

        Try

            ' ---- Build the tree data in a background thread ----

            Dim treeDataRoot As FileSystemNode = Await Task.Run(Function()
                                                                    ' Only the data tree is built off the UI thread. All
                                                                    ' TreeView changes happen after the Await, back on
                                                                    ' the UI thread.
                                                                    Return _mainForm.quickLoadManager.BuildFileSystemTree_Background(strRootDirectory, populateProgress)
                                                                End Function)

            ' ---- POPULATE THE TREEVIEW: Fast synchronous operation on the main UI thread ----

            _mainForm.TreeView1.BeginUpdate() ' Use BeginUpdate for an additional performance boost.
            Try

                ' Add all the nodes to the tree ...
                PopulateTreeViewFromData(treeDataRoot, Nothing, 0) ' show 1 levels deep initially

                If _mainForm.TreeView1.Nodes.Count > 0 Then
                    Dim rootNode As TreeNode = _mainForm.TreeView1.Nodes(0)
                    rootNode.Expand()
                    _mainForm.TreeView1.TopNode = rootNode
                    _mainForm.TreeView1.SelectedNode = rootNode
                End If

            Finally
                ' RestoreExpansionSnapshot does its own Begin/EndUpdate, so this batch has to be
                ' closed first, and it is closed even when populating throws.
                _mainForm.TreeView1.EndUpdate() ' This one fast call triggers the update.
            End Try

            ' Nodes loaded, now we can restore the manual expand/collapse

            RestoreExpansionSnapshot()

            ' The new TreeView is built.  Optionally, start the following task ...

            If My.Settings.EnableQuickLoad = True Then
                ' Uses the same data tree that was just displayed, so the cache matches what
                ' was scanned.
                _mainForm.quickLoadManager.CreateAndSaveInitialCache(treeDataRoot, strRootDirectory)
            End If

        Finally
            If myLoadingMsg IsNot Nothing Then myLoadingMsg.Dispose()
            _mainForm.Cursor = Cursors.Default
            _mainForm.TreeViewMessage(False, "Your project's files will appear here. To begin, you can:" & vbCrLf & vbCrLf &
                                      "• Drag a new project folder here, or" & vbCrLf &
                                      "• Add/edit projects via Projects > Manage Projects..., or" & vbCrLf &
                                      "• Select a project from the dropdown," & vbCrLf)
            ' Reset in Finally so a failed scan does not leave the flag stuck at True.
            _mainForm.isPopulatingTreeView = False
        End Try

    End Function

End Class
