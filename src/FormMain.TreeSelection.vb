Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class FormMain
    Inherits Form

    Private Sub btnSortProjects_Click(sender As Object, e As EventArgs) Handles btnSortProjects.Click

        Dim sortedList As List(Of String) = Nothing
        Dim sortMessage As String = ""

        boolSortPressed = True

        ' Determine the next sort order in the cycle
        Select Case currentProjectSort
            ' Each click moves to the next order in the cycle Regular, GroupedByType,
            ' Alphabetical, then back to Regular.
            Case ProjectSortOrder.Regular
                ' sortedList stays Nothing on this branch. The grouped branch below fills the
                ' combo itself.
                currentProjectSort = ProjectSortOrder.GroupedByType
            Case ProjectSortOrder.GroupedByType
                currentProjectSort = ProjectSortOrder.Alphabetical
                ' Create a sorted copy and set the message
                sortedList = originalProjectList.OrderBy(Function(s) s).ToList()
                sortMessage = "Sort order: Alphabetical"
            Case ProjectSortOrder.Alphabetical
                currentProjectSort = ProjectSortOrder.Regular
                ' Use a copy of the original list and set the message
                sortedList = originalProjectList.ToList()
                sortMessage = "Sort order: Regular"
        End Select

        'Specific grouping and default selection for "Grouped by Project Type" mode
        If currentProjectSort = ProjectSortOrder.GroupedByType Then
            Dim groupedList As IOrderedEnumerable(Of IGrouping(Of String, String)) =
                originalProjectList.GroupBy(Function(proj) GetProjectType(proj)) _
                                   .OrderBy(Function(g) g.Key)

            ' Each group starts with a "--- " header entry followed by its projects in
            ' alphabetical order.
            cmbProjectType.Items.Clear()
            For Each group As IGrouping(Of String, String) In groupedList
                cmbProjectType.Items.Add("--- " & group.Key)
                For Each item In group.OrderBy(Function(str) str)
                    cmbProjectType.Items.Add(item)
                Next
            Next

            ' **DEFAULT SELECTION LOGIC**
            If cmbProjectType.Items.Count > 0 Then
                ' Index 0 is always a "--- " header, so the first project is the one after it.
                cmbProjectType.SelectedIndex = 1
            End If
            ' Override the message for this mode.
            sortMessage = "Sort order: Grouped by Project Type"

        Else
            ' For other modes, populate normally and select the first item
            If sortedList IsNot Nothing Then
                cmbProjectType.Items.Clear()
                For Each item In sortedList
                    cmbProjectType.Items.Add(item)
                Next
                If cmbProjectType.Items.Count > 0 Then
                    cmbProjectType.SelectedIndex = 0
                End If
            End If
        End If

        ' Show the sort order status just set.
        lblSortOrder.Text = sortMessage
        lblSortOrder.Visible = True
        lblSortOrder.BringToFront()

        ' Reset the timer and start it
        sortTimer.Stop()
        sortTimer.Start()

    End Sub

    Private Sub sortTimer_Tick(sender As Object, e As EventArgs) Handles sortTimer.Tick
        ' Clear the status message and hide the label
        lblSortOrder.Text = ""
        lblSortOrder.Visible = False

        ' Stopping here makes the timer fire only once per click.
        sortTimer.Stop()
    End Sub

    Private Sub btnAddtoPrePrompt_Click(sender As Object, e As EventArgs) Handles btnAddtoPrePrompt.Click
        ' Ensure a project type is selected first
        If cmbProjectType.SelectedItem Is Nothing Then
            CustomMessageBox.ShowMessage("Please select a project type first.", "Project Required", True, 3000, CustomMessageBox.MessageType.Warning)
            Return
        End If

        ' Open FormPromptList to allow user to select a prompt
        Using frm As New FormPromptList()
            ' In grouped mode the selected item can be a "--- " header string, and it is passed
            ' here unchanged.
            frm.LoadPrompts(cmbProjectType.SelectedItem.ToString())

            If frm.ShowDialog() = DialogResult.OK Then
                ' An empty prompt selection leaves the current prompt text in place.
                If Not String.IsNullOrEmpty(frm.SelectedPromptText) Then
                    Me.txtPrompt.Text = frm.SelectedPromptText
                End If
            End If
        End Using

    End Sub

    Private Sub SearchAndSelectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SearchAndSelectToolStripMenuItem.Click
        ' Create a new instance of FormSearchandSelect
        Using searchForm As New FormSearchandSelect()
            ' Show the form as a dialog and check the result
            If searchForm.ShowDialog() = DialogResult.OK Then
                ' Any filter is cleared before the search and reapplied afterwards only if the
                ' dialog asks for it.
                ClearTreeFilter()
                ' This resets only background colours. Checked states from earlier selections
                ' remain and add to the search results.
                ClearHighlightedItems(TreeView1.Nodes)  'clear current selections
                IsSearchMode = True
                Me.Cursor = Cursors.WaitCursor
                Try
                    ' Perform the advanced search
                    PerformAdvancedSearch(TreeView1.Nodes, searchForm)
                    'update Ui
                    UpdateSelectedFilesCountAndWordCount()
                    ' Apply filter to tree view(show selected only) if specified
                    If searchForm.ApplyFilterToTree Then
                        ApplyTreeFilter()
                    End If
                Finally
                    Me.Cursor = Cursors.Default
                End Try
            End If
        End Using
        ' This runs after the Using block, so the flag is reset on cancel as well as after a
        ' completed search.
        IsSearchMode = False
    End Sub

    Private Sub PerformAdvancedSearch(ByVal nodes As TreeNodeCollection, ByVal criteria As FormSearchandSelect)
        '  --- Performs the search based on the provided criteria. ---

        Dim highlightColor = Color.FromArgb(161, 236, 236)
        Dim searchPattern As String = ""

        ' --- Pre-compile search text from wildcards to regex for better performance ---
        If Not String.IsNullOrWhiteSpace(criteria.SearchText) Then
            If criteria.UseRegex Then
                searchPattern = criteria.SearchText
                Try
                    ' Compile the regex pattern for validation.
                    Dim regex As New Regex(searchPattern)
                Catch ex As ArgumentException
                    CustomMessageBox.ShowMessage($"Invalid Regular Expression provided: {ex.Message}", "Search Error", True, 4000, CustomMessageBox.MessageType.ErrorMessage)
                    Return ' Stop invalid search
                End Try
            Else
                searchPattern = Utils.WildcardToRegex(criteria.SearchText)
            End If
        End If

        ' --- Recursively search the tree ---
        For Each node As TreeNode In nodes
            ' Only file nodes are tested. Folder nodes are never checked by the search, but their
            ' children are still searched.
            If TypeOf node.Tag Is FileInfo Then
                Dim fileInfo = DirectCast(node.Tag, FileInfo)
                Dim matchesAllCriteria = True ' Assume a match until proven otherwise

                ' --- Check Text Match (Filename and/or Content) ---
                If Not String.IsNullOrWhiteSpace(criteria.SearchText) Then
                    Dim textMatch = False

                    ' 1. Check filename if option is enabled
                    If Not textMatch AndAlso criteria.SearchInFileNames Then
                        ' Use the unified searchPattern
                        If Regex.IsMatch(fileInfo.Name, searchPattern, RegexOptions.IgnoreCase) Then
                            textMatch = True
                        End If
                    End If

                    ' 2. Check content (Deep Search) if enabled
                    If Not textMatch AndAlso criteria.IsDeepSearchEnabled Then
                        ' A file that cannot be read counts as a non-match instead of stopping the
                        ' search.
                        Try
                            Dim fileContent = _promptGenerator.ReadFileContent(fileInfo.FullName)

                            Dim contentPattern As String = searchPattern
                            If Not criteria.UseRegex Then
                                ' In wildcard mode, leading and trailing ^ and $ characters are
                                ' stripped, so the content match can hit anywhere in the file. A
                                ' user-supplied regex keeps its anchors.
                                contentPattern = contentPattern.Trim("^"c, "$"c)
                            End If

                            If Regex.IsMatch(fileContent, contentPattern, RegexOptions.IgnoreCase) Then
                                textMatch = True
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                    If Not textMatch Then
                        matchesAllCriteria = False
                    End If
                End If

                ' --- Check File Properties (only if text match was successful) ---
                If matchesAllCriteria Then
                    ' --- Check File Size ---
                    If criteria.EnableFileSizeFilter Then
                        ' Length / 1024 is floating-point division, so 1536 bytes gives 1.5 KB.
                        ' Both bounds are inclusive.
                        Dim fileSizeKb As Decimal = CDec(fileInfo.Length / 1024)
                        If fileSizeKb < criteria.MinFileSizeKB OrElse fileSizeKb > criteria.MaxFileSizeKB Then
                            matchesAllCriteria = False
                        End If
                    End If

                    ' --- Check Last Modified Date ---
                    If criteria.EnableDateFilter Then
                        ' The comparison uses the full DateTime. A file written on the ToDate day
                        ' but later than ToDate's time of day is excluded.
                        If fileInfo.LastWriteTime < criteria.FromDate OrElse fileInfo.LastWriteTime > criteria.ToDate Then
                            matchesAllCriteria = False
                        End If
                    End If
                End If

                ' --- Final Action: If all criteria passed, select and style the node ---
                If matchesAllCriteria Then
                    ' Matches are only ever checked. Files that do not match keep whatever checked
                    ' state they already had.
                    node.Checked = True
                    If criteria.HighlightResults Then
                        node.BackColor = highlightColor
                    End If
                End If
            End If

            '  --- Recursive call for child nodes ---
            ' A folder not loaded yet is loaded first, so its files are searched too.
            _projectTreeManager.LoadFolder(node)
            If node.Nodes.Count > 0 Then
                PerformAdvancedSearch(node.Nodes, criteria)
            End If
        Next
    End Sub

    ''' <summary>
    ''' This counts only file nodes currently loaded into the tree, including those under collapsed
    ''' folders. Folder nodes are not counted.
    ''' </summary>
    Private Function CountFiles(ByVal nodes As TreeNodeCollection) As Integer
        '  --- Recursively count the number of files in the tree. ---

        Dim count As Integer = 0
        For Each node As TreeNode In nodes
            If TypeOf node.Tag Is FileInfo Then
                count += 1
            End If
            If node.Nodes.Count > 0 Then
                count += CountFiles(node.Nodes)
            End If
        Next
        Return count
    End Function

    Private Sub UpdateStatus(ByVal message As String)

        ' Invoke blocks the calling thread until the UI thread has set the message. Refresh
        ' repaints the label at once, even while the UI thread is busy.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(
            Sub()

                Utils.SetStatusMessage(message)
                lblStatus.Refresh()

            End Sub))
        Else
            Utils.SetStatusMessage(message)
            lblStatus.Refresh()
        End If

    End Sub

    Private Sub HighlightTreeNodes(ByVal searchText As String)
        ' Without this return, an empty string would be contained in every node's text and every
        ' node would be checked.
        If String.IsNullOrEmpty(searchText) Then Return

        ' Get the root nodes of the tree
        Dim nodes As TreeNodeCollection = TreeView1.Nodes

        ' Clear previous highlights
        ClearSelection(nodes)

        ' Perform the highlight recursively
        FindAndHighlightNodes(nodes, searchText)

        ' Expand all nodes
        TreeView1.ExpandAll()
    End Sub
    ''' <summary>
    ''' Only BackColor is reset here. Checked states are left alone.
    ''' </summary>
    Private Sub ClearSelection(ByVal nodes As TreeNodeCollection)
        For Each node As TreeNode In nodes
            node.BackColor = SystemColors.Window
            If node.Nodes.Count > 0 Then
                ClearSelection(node.Nodes)
            End If
        Next
    End Sub

    ''' <summary>
    ''' This is a case-insensitive substring match on node text. It covers folders as well as files,
    ''' and matching nodes are checked.
    ''' </summary>
    Private Sub FindAndHighlightNodes(ByVal nodes As TreeNodeCollection, ByVal searchText As String)
        Dim highlightColor = Color.FromArgb(161, 236, 236)
        For Each node As TreeNode In nodes
            ' Check nodes that match the search text
            If node.Text.ToLower.Contains(searchText.ToLower) Then
                node.Checked = True
            End If
            ' Recursively search in child nodes
            If node.Nodes.Count > 0 Then
                FindAndHighlightNodes(node.Nodes, searchText)
            End If
        Next
    End Sub

    Private Sub ClearHighlightedItems(ByVal nodes As TreeNodeCollection)
        For Each node As TreeNode In nodes
            ' Clear backcolor
            node.BackColor = SystemColors.Window
            ' Recursively search in child nodes
            If node.Nodes.Count > 0 Then
                ClearHighlightedItems(node.Nodes)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checked nodes are coloured, but nodes that are unchecked keep any colour they already have.
    ''' </summary>
    Private Sub HighlightCheckedItems(ByVal nodes As TreeNodeCollection)
        Dim highlightColor = Color.FromArgb(161, 236, 236)
        For Each node As TreeNode In nodes
            'highlight checked nodes
            If node.Checked Then
                node.BackColor = highlightColor
            End If
            ' Recursively search in child nodes
            If node.Nodes.Count > 0 Then
                HighlightCheckedItems(node.Nodes)
            End If
        Next
    End Sub

    Private Sub ClearAllHighlightsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearAllHighlightsToolStripMenuItem.Click

        ' Clear highlighted items recursively starting from the root node
        ClearHighlightedItems(TreeView1.Nodes)

    End Sub

    Private Sub HighlightSelectedItemsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HighlightSelectedItemsToolStripMenuItem.Click

        ' Highlight checked items recursively starting from the root node
        HighlightCheckedItems(TreeView1.Nodes)

    End Sub

    Private Sub SelectAllItems(ByVal nodes As TreeNodeCollection)
        For Each node As TreeNode In nodes
            node.Checked = True

            If node.Nodes.Count > 0 Then
                SelectAllItems(node.Nodes)
            End If
        Next
    End Sub

    Private Sub UnselectAllItems(ByVal nodes As TreeNodeCollection)
        For Each node As TreeNode In nodes
            node.Checked = False

            If node.Nodes.Count > 0 Then
                UnselectAllItems(node.Nodes)
            End If
        Next
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectAllToolStripMenuItem.Click

        ' Only the first root node is set, and the tree must have at least one node.
        TreeView1.Nodes(0).Checked = True

    End Sub

    Private Sub UnselectAllItemsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnselectAllItemsToolStripMenuItem.Click

        ' Only the first root node is set, and the tree must have at least one node.
        TreeView1.Nodes(0).Checked = False

    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        _snapshotManager.HandleSaveSnapshotClick()
    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        _snapshotManager.HandleLoadSnapshotClick()
    End Sub

    Private Sub ManageProjectsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManageProjectsToolStripMenuItem.Click
        ' Create and show the Manage Projects form as a modal dialog
        Dim manageProjectsForm As New FormManageProjects
        ' Project types are reloaded from ProjectSettings.pfpx after the dialog closes, whatever
        ' result it returned.
        manageProjectsForm.ShowDialog()
        manageProjectsForm.Dispose()

        'update UI
        LoadProjectTypesFromXML(Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx"))
    End Sub

    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        Dim managePrompts As New FormManagePrompts
        managePrompts.ShowDialog()
        managePrompts.Dispose()
    End Sub

    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        Dim shortcutsForm As New FormManagePromptShortcuts()
        AddHandler shortcutsForm.ShortcutsUpdated, AddressOf OnShortcutsUpdated
        shortcutsForm.ShowDialog()
        shortcutsForm.Dispose()
    End Sub

    Private Sub ToolStripMenuItem7_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem7.Click
        SavePrePrompt(txtPrompt.Text)
    End Sub

    Private Sub ToolStripMenuItem8_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem8.Click
        CopyTreeStructureToPrompt()
    End Sub

    Private Sub AboutToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem1.Click
        Dim aboutform As New FormAbout
        aboutform.ShowDialog()
        aboutform.Dispose()
    End Sub

    Private Sub ToolStripMenuItem9_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem9.Click
        Dim formRegister As New FormRegisterLicense
        formRegister.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItem11_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem11.Click
        Process.Start("https://www.softwarehouse.example/promptfusion")
    End Sub

    Private Sub ToolStripMenuItem10_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem10.Click
        Process.Start("https://www.softwarehouse.example/promptfusion")
    End Sub

    ''' <summary>
    ''' Sets every file node between the two nodes, in on-screen order, to checkedState. Folder
    ''' nodes in the range keep their state, and files inside collapsed folders are skipped because
    ''' they are not in the visible list.
    ''' </summary>
    Private Sub PerformShiftSelection(startNode As TreeNode, endNode As TreeNode, checkedState As Boolean)
        ' Temporarily unhook the main event handler to stop UpdateParentNodeState
        ' from being called for every child node until we're done.
        RemoveHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        Try
            ' 1. Get a flat list of all visible nodes in the tree.
            Dim visibleNodes As List(Of TreeNode) = GetAllNodesAsList(TreeView1.Nodes)

            ' 2. Find the index of the start and end nodes in the flat list.
            Dim startIndex As Integer = visibleNodes.IndexOf(startNode)
            Dim endIndex As Integer = visibleNodes.IndexOf(endNode)

            ' 3. Ensure valid indices were found and the range is correct.
            If startIndex >= 0 AndAlso endIndex >= 0 Then
                ' The range does not depend on click direction: start 7 and end 3 give indices 3
                ' to 7, both included.
                Dim lowerIndex As Integer = Math.Min(startIndex, endIndex)
                Dim upperIndex As Integer = Math.Max(startIndex, endIndex)

                ' 4. Loop through the nodes in the flat list and set their checked state.
                For i As Integer = lowerIndex To upperIndex
                    ' Only apply the change to files, not folders in the range.
                    If TypeOf visibleNodes(i).Tag Is FileInfo Then
                        ' TreeView1_AfterCheck is detached at this point, so it does not run for
                        ' any of these changes.
                        visibleNodes(i).Checked = checkedState
                    End If
                Next
            End If
        Finally
            ' Always re-hook the event handler.
            AddHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
            ' The counts are refreshed once, after the whole range is applied. This also runs when
            ' no range was found.
            UpdateSelectedFilesCountAndWordCount()
        End Try
    End Sub

    ''' <summary>
    ''' Converts a TreeNodeCollection to a flat List(Of TreeNode) in visual order.
    ''' This respects the expansion state of the nodes.
    ''' </summary>
    Private Function GetAllNodesAsList(nodes As TreeNodeCollection) As List(Of TreeNode)
        Dim nodeList As New List(Of TreeNode)
        AddNodesToList(nodes, nodeList)
        Return nodeList
    End Function

    Private Sub AddNodesToList(nodes As TreeNodeCollection, nodeList As List(Of TreeNode))
        For Each node As TreeNode In nodes
            nodeList.Add(node)
            ' Only recurse if the node is expanded and has children.
            If node.IsExpanded AndAlso node.Nodes.Count > 0 Then
                AddNodesToList(node.Nodes, nodeList)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recursively expands a node and all its child nodes, including those that were collapsed.
    ''' </summary>
    Private Sub ExpandBranch(node As TreeNode)
        If node IsNot Nothing Then
            ' If the node has collapsed children (with a dummy), we need to expand it
            ' programmatically to trigger the BeforeExpand event and load the children.
            If node.Nodes.Count = 1 AndAlso node.Nodes(0).Text = "DUMMY" Then
                node.Expand() ' This expands the node and trigger BeforeExpand
            End If

            ' Expand the current node itself(after possible dummy load)
            node.Expand()

            ' Iterate through its children and recurse into directories.
            For Each childNode As TreeNode In node.Nodes
                ' Only folder children are recursed into. File nodes have nothing to expand.
                If TypeOf childNode.Tag Is DirectoryInfo Then
                    ExpandBranch(childNode)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Recursively collapses a node and all its child nodes.
    ''' </summary>
    Private Sub CollapseBranch(node As TreeNode)
        If node IsNot Nothing Then
            ' Iterate through children and recurse first (collapse bottom-up)
            For Each childNode In node.Nodes
                CollapseBranch(childNode)
            Next

            ' Collapse the current node
            node.Collapse()
        End If
    End Sub

    Private Sub ExpandAllMenuItem_Click(sender As Object, e As EventArgs)
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode IsNot Nothing Then
            ' Use BeginUpdate for a smooth expansion and EndUpdate to refresh the view
            TreeView1.BeginUpdate()
            Try
                ExpandBranch(selectedNode)
            Finally
                TreeView1.EndUpdate()
            End Try
        End If
    End Sub

    Private Sub CollapseAllMenuItem_Click(sender As Object, e As EventArgs)
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode IsNot Nothing Then
            ' Use BeginUpdate for a smooth collapse and EndUpdate to refresh the view
            TreeView1.BeginUpdate()
            Try
                CollapseBranch(selectedNode)
            Finally
                TreeView1.EndUpdate()
            End Try
        End If
    End Sub

    Private Sub LoadAllFolders(nodes As TreeNodeCollection)
        For Each node As TreeNode In nodes
            _projectTreeManager.LoadFolder(node)
            LoadAllFolders(node.Nodes)
        Next
    End Sub

    Private Sub SelectDependenciesMenuItem_Click(sender As Object, e As EventArgs)

        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode Is Nothing Then Return

        If cmbProjectType.SelectedItem Is Nothing Then
            CustomMessageBox.ShowMessage("A project must be loaded to select dependencies.", "Project Required", True, 3000, CustomMessageBox.MessageType.Info)
            Return
        End If

        ' In grouped mode this can be a "--- " header string rather than a project name.
        Dim selectedType As String = cmbProjectType.SelectedItem.ToString()

        ' Folders not loaded yet are loaded first, so dependencies in them can be found.
        LoadAllFolders(TreeView1.Nodes)

        Using depForm As New FormDependencySelector(selectedNode, TreeView1, selectedType)
            If depForm.HasDependencies Then
                depForm.ShowDialog(Me)
            End If
        End Using

    End Sub

    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        ' Check if the tree is filtered and the node clicked is the root node.
        If isTreeFiltered AndAlso TreeView1.Nodes.Count > 0 AndAlso e.Node Is TreeView1.Nodes(0) Then
            Dim hitTestInfo = TreeView1.HitTest(e.Location)
            ' Only clear the filter if the user clicked on the root node's icon or text, not its checkbox.
            If hitTestInfo.Location = TreeViewHitTestLocations.Image OrElse hitTestInfo.Location = TreeViewHitTestLocations.Label Then
                ClearTreeFilter()
                Return ' The filter is now cleared; no further action is needed for this click.
            End If
        End If

        ' Check for a left-click on the state image for shift-selection.
        If e.Button = MouseButtons.Left AndAlso TreeView1.HitTest(e.Location).Location = TreeViewHitTestLocations.StateImage Then
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift AndAlso lastClickedNode IsNot Nothing Then
                ' This handler runs first, so e.Node.Checked still holds the OLD state here.
                ' That old state is what we want to apply to the range.
                PerformShiftSelection(lastClickedNode, e.Node, e.Node.Checked)
            End If
            ' Store the node that was clicked just before the state changes.
            lastClickedNode = e.Node
        End If

        If e.Button = MouseButtons.Right Then
            TreeView1.SelectedNode = e.Node
            ' A new menu is built on every right-click, so its items always match the clicked
            ' node's type and the current settings. The previous one is closed by now.
            lastTreeContextMenu?.Dispose()
            Dim contextMenu As New ContextMenuStrip With {
            .Renderer = flatRenderer,
            .BackColor = flatColours.SubMenuBackColour,
            .ForeColor = flatColours.ForeColour
        }
            lastTreeContextMenu = contextMenu

            ' File-specific options
            If TypeOf e.Node.Tag Is FileInfo Then
                Dim quickEditorMenuItem As New ToolStripMenuItem("Quick Editor ...")
                AddHandler quickEditorMenuItem.Click, AddressOf QuickEditorMenuItem_Click
                contextMenu.Items.Add(quickEditorMenuItem)

                Dim externalEditorMenuItem As New ToolStripMenuItem("Open in External Editor")
                AddHandler externalEditorMenuItem.Click, AddressOf ExternalEditorMenuItem_Click
                ' The item is always shown. It is enabled only when the setting is on and an
                ' editor path is set.
                externalEditorMenuItem.Enabled = My.Settings.OpenWithExternalEditor AndAlso Not String.IsNullOrWhiteSpace(My.Settings.ExternalEditorPath)
                contextMenu.Items.Add(externalEditorMenuItem)

                Dim openWithMenuItem As New ToolStripMenuItem("Open With ...")
                AddHandler openWithMenuItem.Click, AddressOf OpenWithMenuItem_Click
                contextMenu.Items.Add(openWithMenuItem)

                Dim locateFileMenuItem As New ToolStripMenuItem("Locate File")
                AddHandler locateFileMenuItem.Click, AddressOf LocateFileMenuItem_Click
                contextMenu.Items.Add(locateFileMenuItem)
            End If

            ' Directory-specific options
            If TypeOf e.Node.Tag Is DirectoryInfo Then
                Dim newFileMenuItem As New ToolStripMenuItem("New File ...")
                AddHandler newFileMenuItem.Click, AddressOf NewFileMenuItem_Click
                contextMenu.Items.Add(newFileMenuItem)

                Dim locateDirectoryMenuItem As New ToolStripMenuItem("Locate")
                AddHandler locateDirectoryMenuItem.Click, AddressOf LocateDirectoryMenuItem_Click
                contextMenu.Items.Add(locateDirectoryMenuItem)

                Dim expandAllMenuItem As New ToolStripMenuItem("Expand All …")
                AddHandler expandAllMenuItem.Click, AddressOf ExpandAllMenuItem_Click
                contextMenu.Items.Add(expandAllMenuItem)
            End If

            ' Add "Include/Exclude" options only if the current mode is "Include All"
            If currentInclusionMode = "IncludeAll" Then
                If contextMenu.Items.Count > 0 Then
                    contextMenu.Items.Add(New ToolStripSeparator())
                End If

                If TypeOf e.Node.Tag Is FileInfo Then
                    Dim excludeMenuItem As New ToolStripMenuItem("Exclude file type")
                    AddHandler excludeMenuItem.Click, AddressOf ExcludeFileTypeMenuItem_Click
                    contextMenu.Items.Add(excludeMenuItem)

                    Dim excludeFileMenuItem As New ToolStripMenuItem("Exclude file")
                    AddHandler excludeFileMenuItem.Click, AddressOf ExcludeFileMenuItem_Click
                    contextMenu.Items.Add(excludeFileMenuItem)
                End If

                If TypeOf e.Node.Tag Is DirectoryInfo Then
                    Dim excludeFolderMenuItem As New ToolStripMenuItem("Exclude folder")
                    AddHandler excludeFolderMenuItem.Click, AddressOf ExcludeFolderMenuItem_Click
                    contextMenu.Items.Add(excludeFolderMenuItem)
                End If
            End If

            ' Add separator if there are items above and no separator is at the end.
            If contextMenu.Items.Count > 0 AndAlso TypeOf contextMenu.Items(contextMenu.Items.Count - 1) IsNot ToolStripSeparator Then
                contextMenu.Items.Add(New ToolStripSeparator())
            End If

            ' Common menu items
            Dim selectDependenciesMenuItem As New ToolStripMenuItem("Select Dependencies ...")
            AddHandler selectDependenciesMenuItem.Click, AddressOf SelectDependenciesMenuItem_Click
            contextMenu.Items.Add(selectDependenciesMenuItem)

            ' e.Location is in TreeView1 client coordinates, which matches the control passed
            ' here.
            contextMenu.Show(TreeView1, e.Location)
        End If
    End Sub

    Private Sub OpenWithMenuItem_Click(sender As Object, e As EventArgs)

        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode IsNot Nothing AndAlso TypeOf selectedNode.Tag Is FileInfo Then
            Dim fileInfo As FileInfo = DirectCast(selectedNode.Tag, FileInfo)
            Try
                Process.Start("rundll32.exe", $"shell32.dll,OpenAs_RunDLL {fileInfo.FullName}")
            Catch ex As Exception
                CustomMessageBox.ShowMessage($"Error opening 'Open With' dialog for '{fileInfo.Name}': {ex.Message}", "Open With Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            End Try
        End If

    End Sub

End Class
