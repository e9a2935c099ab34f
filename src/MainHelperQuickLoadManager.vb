Option Strict On

Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json

''' <summary>
''' Loads the project tree from a JSON cache, reconciles it with disk in the background and keeps
''' expansion state in that cache.
''' </summary>
Public Class MainHelperQuickLoadManager

    Private _mainForm As FormMain

    Public Sub New(mainForm As FormMain)
        _mainForm = mainForm
    End Sub

    ''' <summary>
    ''' Returns a node even for an empty folder; only subfolders are dropped when they have no
    ''' children.
    ''' </summary>
    Public Function BuildFileSystemTree_Background(path As String, Optional progress As IProgress(Of String) = Nothing) As FileSystemNode
        ' Static keeps the last report time across calls and recursion on this instance, so the
        ' 150 ms window spans the whole walk.
        Static lastUpdate As Integer

        If Environment.TickCount - lastUpdate >= 150 Then
            If progress IsNot Nothing Then progress.Report(path)
            lastUpdate = Environment.TickCount
        End If
        If progress IsNot Nothing Then
            ' -- Report progress for every directory processed
            progress.Report(path)
        End If

        Dim rootDirInfo As New DirectoryInfo(path)
        Dim rootNode As New FileSystemNode With {.Name = rootDirInfo.Name, .FullPath = rootDirInfo.FullName, .IsDirectory = True}
        Dim projectRootPath As String = rootDirInfo.FullName

        ' Directories and files are read in separate Try blocks, so a denied directory listing
        ' does not stop the file listing. Exceptions other than UnauthorizedAccessException still
        ' propagate.
        Try
            For Each dir As DirectoryInfo In rootDirInfo.GetDirectories()
                If progress IsNot Nothing Then
                    progress.Report(dir.FullName) ' Report the directory being processed
                End If


                ' Canonicalized so it can be compared with exception entries stored without the
                ' "folder:" prefix.
                Dim relativeFolderPath As String = _mainForm.CanonicalRelPath(_mainForm.GetRelativePath(projectRootPath, dir.FullName))
                Dim isFolderExceptedInIncludeAllMode As Boolean = False

                ' Check if this folder is excepted in IncludeAll mode
                If _mainForm.currentInclusionMode = "IncludeAll" Then
                    For Each rule In _mainForm.includeAllExceptionList
                        If rule.StartsWith("folder:") Then
                            ' Strips the 7-character "folder:" prefix, e.g. "folder:src\gen"
                            ' becomes "src\gen".
                            Dim exceptedPath As String = rule.Substring(7)
                            ' The trailing backslash keeps "src\gen" from also excluding
                            ' "src\generated". The folder itself and all its descendants match.
                            If relativeFolderPath = exceptedPath OrElse relativeFolderPath.StartsWith(exceptedPath & "\") Then
                                isFolderExceptedInIncludeAllMode = True
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' Only add the folder if it is not excepted in IncludeAll mode.
                If Not isFolderExceptedInIncludeAllMode Then
                    Dim subNode = BuildFileSystemTree_Background(dir.FullName, progress)
                    ' Folders that end up with no children, whether empty or fully filtered, are
                    ' left out of the tree and therefore out of the cache.
                    If subNode.Children.Any() Then
                        rootNode.Children.Add(subNode)
                    End If
                End If
            Next
        Catch ex As UnauthorizedAccessException
            ' Skip directories we don't have access to
        End Try

        Try
            For Each file As FileInfo In rootDirInfo.GetFiles()
                Dim isBinary As Boolean = False
                ' IsBinaryFile is only called when hiding is enabled, so files are not inspected
                ' otherwise.
                If My.Settings.HideBinaryFiles Then
                    isBinary = _mainForm.IsBinaryFile(file.FullName)
                End If
                If Not My.Settings.HideBinaryFiles OrElse Not isBinary Then
                    If _mainForm._projectTreeManager.IsFileValid(file) Then
                        rootNode.Children.Add(New FileSystemNode With {.Name = file.Name, .FullPath = file.FullName, .IsDirectory = False})
                    End If
                End If
            Next
        Catch ex As UnauthorizedAccessException
            ' Skip files we don't have access to
        End Try

        Return rootNode
    End Function

    Private Sub UpdateSerializableNodeExpansion(sNode As SerializableTreeNode, expansionState As HashSet(Of String))
        ' Set the expansion state for the current node
        sNode.IsExpanded = expansionState.Contains(sNode.FullPath)

        ' Recursively call this function for all children
        For Each child In sNode.Children
            UpdateSerializableNodeExpansion(child, expansionState)
        Next
    End Sub

    Private Function GetCacheFilePath(projectPath As String) As String
        ' e.g. user's AppData\Roaming\PromptFusion\Cache\####.json
        ' Use SHA256 to anonymize the project folder name,
        ' storing <hash>.json in a subfolder "Cache" within the application data folder.
        Dim cacheFolder = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
            "PromptFusion", "Cache"
        )
        ' CreateDirectory does nothing if the folder already exists.
        Directory.CreateDirectory(cacheFolder)

        Using sha As New SHA256Managed()
            ' Lowercasing maps different casings of the same folder to one cache file. The 32-byte
            ' hash becomes 64 hex characters, giving a name like "3fa9...c1.json".
            Dim hashBytes = sha.ComputeHash(Encoding.UTF8.GetBytes(projectPath.ToLowerInvariant()))
            Dim hashString = BitConverter.ToString(hashBytes).Replace("-", "").ToLowerInvariant()
            Return Path.Combine(cacheFolder, hashString & ".json")
        End Using
    End Function

    ''' <summary>
    ''' Builds the UI tree nodes from a serializable node and its children.
    ''' </summary>
    ''' <param name="data"></param>
    ''' <param name="parentUiNode"></param>
    Private Sub PopulateTreeViewFromSerializableNode(data As SerializableTreeNode, parentUiNode As TreeNode)
        Dim displayName As String = data.Name
        If Not data.IsDirectory AndAlso My.Settings.IncludeWordCountInTreeView Then
            displayName = $"{data.Name} ({_mainForm.CountWords(True, data.FullPath)} words)"
        End If

        Dim node As New TreeNode(displayName)
        If data.IsDirectory Then
            node.Tag = New DirectoryInfo(data.FullPath)
            node.ImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX
            node.SelectedImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX
        Else
            node.Tag = New FileInfo(data.FullPath)
            Dim iconIndex = FormMain.iconManager.GetIconIndexForFile(data.FullPath)
            node.ImageIndex = iconIndex
            node.SelectedImageIndex = iconIndex
        End If

        If parentUiNode Is Nothing Then
            _mainForm.TreeView1.Nodes.Add(node)
        Else
            parentUiNode.Nodes.Add(node)
        End If

        ' Recurse children, folders first, then files, each sorted by Name asc.
        For Each child In data.Children.OrderBy(Function(c) Not c.IsDirectory).ThenBy(Function(c) c.Name)
            PopulateTreeViewFromSerializableNode(child, node)
        Next

        ' Children are added first so the node has something to expand.
        If data.IsExpanded Then
            node.Expand()
        End If
    End Sub

    ' Compare the newly built full tree to the old cached version, returning a diff.
    ' This is a naive approach: we look for added or removed nodes.
    ' Added== in live tree only, Removed== in cache only.
    ' If no changes, we skip the next step.


    ''' <summary>
    ''' Background sync: build a fresh tree on another thread, compare it with the cached tree,
    ''' then apply updates to the TreeView if there are diffs.
    ''' </summary>
    ''' <param name="projectFolder"></param>
    ''' <param name="cachedRootData"></param>
    Private Sub SyncTreeWithFileSystem(projectFolder As String, cachedRootData As SerializableTreeNode)

        ' 1) Build the current "live" tree (on BG thread)
        Dim liveTree As FileSystemNode = BuildFileSystemTree_Background(projectFolder)

        ' 2) Compare the live tree to the cached tree
        Dim diffs As New List(Of TreeUpdateAction)
        ' Only the children are compared, so the root nodes themselves never produce an action.
        CompareTrees(liveTree, cachedRootData, diffs)

        ' 3) If there are differences, apply them to the actual UI TreeView
        If diffs.Any() Then

            ' Update the UI on the UI thread via BeginInvoke
            _mainForm.BeginInvoke(Sub()
                                      _mainForm.ShowTempStatus("Changes detected to the tree structure, updating the tree", 1000)
                                      ApplyTreeUpdates(diffs)
                                  End Sub)
        End If

        ' Save the updated live tree into the cache for next time
        Dim expansionState As HashSet(Of String) = Nothing
        ' Invoke is queued behind the BeginInvoke above, so the expansion state is read after the
        ' diffs are applied. It blocks this background thread until the UI thread returns the set.
        _mainForm.Invoke(Sub()
                             expansionState = GetCurrentExpansionState()
                         End Sub)


        ' The cache is written from the live tree, not from the TreeView, so it is saved even when
        ' there were no diffs.
        Dim newSerializableRoot As SerializableTreeNode = ConvertFileSystemNodeToSerializable(liveTree, expansionState)
        SaveTreeCache(projectFolder, newSerializableRoot)
    End Sub

    ''' <summary>
    ''' Compare liveTree vs. cachedTree. Children found only in the live tree are recorded as added,
    ''' children found only in the cache are recorded as removed, and directories present in both
    ''' are compared recursively.
    ''' </summary>
    ''' <param name="liveParent"></param>
    ''' <param name="cachedParent"></param>
    ''' <param name="diffs"></param>
    Private Sub CompareTrees(liveParent As FileSystemNode, cachedParent As SerializableTreeNode, ByRef diffs As List(Of TreeUpdateAction))
        ' If live has children not in cache => "Add" actions
        ' If cache has children not in live => "Remove" actions
        ' If both have them, we do a recursive call for sub-diff

        Dim liveChildrenByPath = liveParent.Children.ToDictionary(Function(c) c.FullPath, StringComparer.OrdinalIgnoreCase)
        ' Two children whose paths differ only in letter case would make ToDictionary throw; that
        ' exception leaves the sync and sends QuickLoadProject to the full rebuild.
        Dim cachedChildrenByPath = cachedParent.Children.ToDictionary(Function(c) c.FullPath, StringComparer.OrdinalIgnoreCase)

        ' 1) Find new children in live not in cache
        For Each kvp In liveChildrenByPath
            If Not cachedChildrenByPath.ContainsKey(kvp.Key) Then
                diffs.Add(New TreeUpdateAction With {
                    .Type = TreeUpdateActionType.Add,
                    .ParentFullPath = liveParent.FullPath,
                    .NodeName = kvp.Value.Name,
                    .FullPath = kvp.Value.FullPath,
                    .IsDirectory = kvp.Value.IsDirectory
                })
            End If
        Next

        ' 2) Find removed children in a cache that don't exist in live
        For Each kvp In cachedChildrenByPath
            If Not liveChildrenByPath.ContainsKey(kvp.Key) Then
                diffs.Add(New TreeUpdateAction With {
                    .Type = TreeUpdateActionType.Remove,
                    .ParentFullPath = cachedParent.FullPath,
                    .NodeName = kvp.Value.Name,
                    .FullPath = kvp.Value.FullPath
                })
            End If
        Next

        ' 3) For children that exist in both, compare if they are directories => do a deeper compare
        For Each liveChild In liveChildrenByPath.Values
            ' An added directory is compared with an empty one, so its contents are added under
            ' it. Files present in both produce no action.
            If liveChild.IsDirectory Then
                Dim cachedChild As SerializableTreeNode = Nothing
                If Not cachedChildrenByPath.TryGetValue(liveChild.FullPath, cachedChild) Then cachedChild = New SerializableTreeNode With {.FullPath = liveChild.FullPath}
                ' Recursively compare subtrees
                CompareTrees(liveChild, cachedChild, diffs)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Apply a list of minimal changes to the actual TreeView (the UI). We do this synchronously on the UI thread.
    ''' For each TreeUpdateAction, find the parent node in the live TreeView, then remove or add as needed.
    ''' </summary>
    ''' <param name="actions"></param>
    Private Sub ApplyTreeUpdates(actions As List(Of TreeUpdateAction))
        ' This must happen on the main UI thread
        _mainForm.TreeView1.BeginUpdate()

        For Each act In actions
            ' The whole tree is searched for every action, matching case-insensitively. Actions
            ' whose parent is not in the TreeView are skipped.
            Dim parentNode = FindNodeByFullPath(_mainForm.TreeView1.Nodes, act.ParentFullPath)
            If parentNode Is Nothing Then
                ' Parent not found => shouldn't happen in well-structured diffs, ignore
                Continue For
            End If

            If act.Type = TreeUpdateActionType.Add Then
                ' For naive approach, we just create a new node
                Dim newText As String = act.NodeName
                If Not act.IsDirectory AndAlso My.Settings.IncludeWordCountInTreeView Then
                    newText = $"{act.NodeName} ({_mainForm.CountWords(True, act.FullPath)} words)"
                End If
                Dim newUiNode = New TreeNode(newText)
                If act.IsDirectory Then
                    newUiNode.Tag = New DirectoryInfo(act.FullPath)
                    newUiNode.ImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX
                    newUiNode.SelectedImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX
                Else
                    newUiNode.Tag = New FileInfo(act.FullPath)
                    Dim iconIndex = FormMain.iconManager.GetIconIndexForFile(act.FullPath)
                    newUiNode.ImageIndex = iconIndex
                    newUiNode.SelectedImageIndex = iconIndex
                End If
                ' New nodes are appended at the end of the parent, not placed in the
                ' folders-first, name-sorted order used when loading from the cache.
                parentNode.Nodes.Add(newUiNode)

            Else
                ' find child node in the parent's child collection
                Dim match = parentNode.Nodes.Cast(Of TreeNode)().
                    FirstOrDefault(Function(n)
                                       ' Nodes whose Tag is neither FileInfo nor DirectoryInfo get
                                       ' an empty path and never match.
                                       Dim nodeFullPath As String = ""
                                       If TypeOf n.Tag Is FileInfo Then
                                           nodeFullPath = DirectCast(n.Tag, FileInfo).FullName
                                       ElseIf TypeOf n.Tag Is DirectoryInfo Then
                                           nodeFullPath = DirectCast(n.Tag, DirectoryInfo).FullName
                                       End If
                                       Return nodeFullPath.Equals(act.FullPath, StringComparison.OrdinalIgnoreCase)
                                   End Function)
                If match IsNot Nothing Then
                    parentNode.Nodes.Remove(match)
                End If
            End If
        Next

        _mainForm.TreeView1.EndUpdate()
    End Sub


    ''' <summary>
    ''' Helper to find a UI TreeNode by matching the Tag's FullPath with a given path
    ''' </summary>
    ''' <param name="nodes"></param>
    ''' <param name="fullPath"></param>
    ''' <returns></returns>
    Private Function FindNodeByFullPath(nodes As TreeNodeCollection, fullPath As String) As TreeNode
        For Each n As TreeNode In nodes
            Dim nodeFullPath As String = ""
            If TypeOf n.Tag Is FileInfo Then
                nodeFullPath = DirectCast(n.Tag, FileInfo).FullName
            ElseIf TypeOf n.Tag Is DirectoryInfo Then
                nodeFullPath = DirectCast(n.Tag, DirectoryInfo).FullName
            End If
            If nodeFullPath.Equals(fullPath, StringComparison.OrdinalIgnoreCase) Then
                Return n
            End If
            ' Recurse
            Dim found = FindNodeByFullPath(n.Nodes, fullPath)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Build a list of currently expanded FULL PATHS so we can maintain them in new or synced trees.
    ''' </summary>
    ''' <returns></returns>
    Private Function GetCurrentExpansionState() As HashSet(Of String)
        ' Case-insensitive, matching the path comparisons used elsewhere in this class.
        Dim expanded As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        AddExpandedPaths(_mainForm.TreeView1.Nodes, expanded)
        Return expanded
    End Function

    Private Sub AddExpandedPaths(nodes As TreeNodeCollection, ByRef expandedPaths As HashSet(Of String))
        For Each n As TreeNode In nodes
            ' Only expanded directories are descended into, so expanded folders under a collapsed
            ' parent are not recorded and are saved as collapsed.
            If n.IsExpanded Then
                If TypeOf n.Tag Is DirectoryInfo Then
                    Dim di = DirectCast(n.Tag, DirectoryInfo)
                    expandedPaths.Add(di.FullName)
                    AddExpandedPaths(n.Nodes, expandedPaths)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Convert a FileSystemNode tree => SerializableTreeNode, marking directories found in the expansion state as expanded.
    ''' </summary>
    ''' <param name="fsNode"></param>
    ''' <param name="expansionState"></param>
    ''' <returns></returns>
    Private Function ConvertFileSystemNodeToSerializable(fsNode As FileSystemNode, expansionState As HashSet(Of String)) As SerializableTreeNode
        Dim sNode As New SerializableTreeNode With {
        .Name = fsNode.Name,
        .FullPath = fsNode.FullPath,
        .IsDirectory = fsNode.IsDirectory,
        .IsExpanded = If(fsNode.IsDirectory AndAlso expansionState.Contains(fsNode.FullPath), True, False)
    }
        ' Store the full tree in the JSON.
        For Each cfs In fsNode.Children
            sNode.Children.Add(ConvertFileSystemNodeToSerializable(cfs, expansionState))
        Next

        Return sNode
    End Function

    Private Sub SaveTreeCache(projectFolder As String, rootNode As SerializableTreeNode)
        Try
            Dim cacheFile As String = GetCacheFilePath(projectFolder)
            ' The whole tree is stored and the file is overwritten each time. Failures are
            ' swallowed, leaving the previous cache in place.
            Dim jsonString As String = JsonConvert.SerializeObject(rootNode, Formatting.None)
            File.WriteAllText(cacheFile, jsonString)
        Catch ex As Exception
            ' Not fatal if we can't store tree cache
        End Try
    End Sub

    ''' <summary>
    ''' Creates and saves the initial cache for a project after it is first selected.
    ''' This ensures the cache exists for subsequent fast loads.
    ''' </summary>
    ''' <param name="rootData">The FileSystemNode tree, built immediately for a new project.</param>
    ''' <param name="projectFolder">The path to the project folder.</param>
    Public Sub CreateAndSaveInitialCache(rootData As FileSystemNode, projectFolder As String)
        If Not My.Settings.EnableQuickLoad Then Return
        ' Reads the TreeView, so this must run on the UI thread.
        Dim expanded = GetCurrentExpansionState()
        Dim rootSerialized = ConvertFileSystemNodeToSerializable(rootData, expanded)
        SaveTreeCache(projectFolder, rootSerialized)
    End Sub

    ''' <summary>
    ''' Re-serializes the existing cache file on disk to update its IsExpanded states.
    ''' This allows us to be 100% accurate in preserving the tree expansion state.
    ''' </summary>
    Public Async Sub PersistExpansionStateToCacheAsync()
        ' Make sure there's a root path and nodes to work with
        If _mainForm.TreeView1.Nodes.Count = 0 OrElse String.IsNullOrWhiteSpace(_mainForm.InitialPath) Then
            Return
        End If

        Dim projectRootPath = _mainForm.GetProjectRootPath()
        Dim cacheFile = GetCacheFilePath(projectRootPath)
        ' Get the up-to-the-second expansion state from the current live TreeView.
        Dim expandedPaths = GetCurrentExpansionState()

        ' Offload file I/O and serialization to a background thread
        Await Task.Run(Sub()
                           Try
                               ' Expansion state is only written into an existing cache file;
                               ' without one nothing is persisted.
                               If File.Exists(cacheFile) Then
                                   Dim jsonContent = File.ReadAllText(cacheFile)
                                   Dim rootNodeFromCache = JsonConvert.DeserializeObject(Of SerializableTreeNode)(jsonContent)
                                   UpdateSerializableNodeExpansion(rootNodeFromCache, expandedPaths)
                                   Dim updatedJson = JsonConvert.SerializeObject(rootNodeFromCache, Formatting.None)
                                   File.WriteAllText(cacheFile, updatedJson)
                               End If
                           Catch ex As Exception
                               ' Ignore errors, failing to persist expansion state is not critical.
                           End Try
                       End Sub)
    End Sub

    ''' <summary>
    ''' Loads the TreeView nodes from a cached JSON if available.
    ''' Then calls SyncTreeWithFileSystem in the background to validate & update.
    ''' If no cache or invalid, fallback to the standard InitTreeView approach.
    ''' </summary>
    ''' <param name="projectFolder"></param>
    ''' <returns></returns>
    Public Async Function QuickLoadProject(projectFolder As String) As Task
        ' Set here and cleared only on the cache path; on fallback InitTreeView handles the
        ' rebuild.
        _mainForm.isPopulatingTreeView = True
        _mainForm.Cursor = Cursors.WaitCursor
        _mainForm.TreeView1.Nodes.Clear()
        Dim cacheFile As String = GetCacheFilePath(projectFolder)
        Dim fallback As Boolean = False

        If File.Exists(cacheFile) Then
            _mainForm.ShowTempStatus("Reading project structure from cache ..", 1000)
            Try
                ' File reading and JSON parsing run off the UI thread. Execution resumes on the UI
                ' thread, where the nodes are built.
                Dim cachedContent As String = Await Task.Run(Function() File.ReadAllText(cacheFile))
                Dim rootNode As SerializableTreeNode = Await Task.Run(Function() JsonConvert.DeserializeObject(Of SerializableTreeNode)(cachedContent))
                _mainForm.TreeView1.BeginUpdate()
                ' A cache that reads as nothing throws here; Finally still lets the tree redraw for
                ' the fallback rebuild.
                Try
                    PopulateTreeViewFromSerializableNode(rootNode, Nothing)
                Finally
                    _mainForm.TreeView1.EndUpdate()
                End Try
                If _mainForm.TreeView1.Nodes.Count > 0 Then
                    Dim topLevelNode = _mainForm.TreeView1.Nodes(0)
                    If topLevelNode.IsExpanded Then
                        topLevelNode.Expand()
                    End If
                    _mainForm.TreeView1.TopNode = topLevelNode
                    _mainForm.TreeView1.SelectedNode = topLevelNode
                End If
                _mainForm.TreeViewMessage(False, "Your project's files will appear here. To begin, you can:" & vbCrLf & vbCrLf _
                                            & "• Drag a new project folder here, or" & vbCrLf _
                                            & "• Add/edit projects via Projects > Manage Projects..., or" & vbCrLf _
                                            & "• Select a project from the dropdown," & vbCrLf)
                ' Controls are enabled before the background reconcile, so the user works with the
                ' cached tree while it is checked.
                Utils.EnableControls(Utils.APP_CONTROLS.ALL_CONTROLS, True)
                _mainForm.Cursor = Cursors.Default
                _mainForm.isPopulatingTreeView = False

                ' Kick off background reconcile
                Await Task.Run(Sub() SyncTreeWithFileSystem(projectFolder, rootNode))
            Catch ex As Exception
                ' Also reached when the background sync throws after the cached tree was already
                ' shown, so any sync failure ends in a full InitTreeView rebuild.
                fallback = True ' If JSON invalid, fallback
            End Try
        Else
            fallback = True
        End If

        If fallback Then
            ' If no cache or invalid, do a normal approach
            Await _mainForm._projectTreeManager.InitTreeView(projectFolder)
        End If
    End Function


End Class
