Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class FormMain
    Inherits Form

#Region " Prompt Generator "
    Private Sub GeneratePrompt(ByVal sender As Object, ByVal e As EventArgs) Handles btnGeneratePrompt.Click
        Dim anyItemSelected As Boolean = _promptGenerator.AnyItemsSelected(TreeView1.Nodes)
        Dim promptEmpty As Boolean = String.IsNullOrWhiteSpace(txtPrompt.Text)

        If Not anyItemSelected Then

            If promptEmpty Then
                'Nothing of interest is selected in the Tree nor contains Pre-prompt text
                StartBorderBlink({rectanglePanel, SplitContainer1.Panel1})
                CustomMessageBox.ShowMessage($"Please select an item from the Project tree or type in the Pre-prompt.",
                                     "Error",
                                     True,
                                     5000,
                                     CustomMessageBox.MessageType.ErrorMessage)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If

        ' The blink only points at the half that is missing; generation still continues with the
        ' other half.
        If Not anyItemSelected Then
            StartBorderBlink({SplitContainer1.Panel1})
        ElseIf promptEmpty Then
            StartBorderBlink({rectanglePanel})
        End If

        'called here to trigger With checkbox ticks
        ApplyAutoSelectionFromPromptText(False)
        ' Re-checked after auto-selection because that call can tick tree items. Generation goes
        ' ahead when items are selected or the pre-prompt has text.
        If Not (_promptGenerator.AnyItemsSelected(TreeView1.Nodes) OrElse (Not String.IsNullOrWhiteSpace(txtPrompt.Text))) Then
            CustomMessageBox.ShowMessage($"Please select an item from the Project tree and type in the Pre-prompt.",
                                         "Error",
                                         True,
                                         5000,
                                         CustomMessageBox.MessageType.ErrorMessage)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Utils.SetStatusMessage($"Status Messages. Ready.")

        ' The clipboard is cleared before anything is built, so cancelling the save dialog below
        ' leaves it empty.
        Clipboard.Clear()

        Dim SBbulkText As New StringBuilder

        ' Get the project root path for relative path calculation
        Dim projectRootPath As String = String.Empty
        ' The root comes from the first top-level node only when it holds a DirectoryInfo.
        ' Otherwise it stays empty and absolute paths are used.
        If TreeView1.Nodes.Count > 0 AndAlso TypeOf TreeView1.Nodes(0).Tag Is DirectoryInfo Then
            projectRootPath = DirectCast(TreeView1.Nodes(0).Tag, DirectoryInfo).FullName
        End If

        If My.Settings.IncludeProjectTree Then

            AppendProjectTree(SBbulkText)

        End If

        Dim totalCharacterCount = 0
        Dim preCompWordCount = 0

        'Collect the file content
        For Each node As TreeNode In GetAllNodes(TreeView1.Nodes)

            If node.Checked AndAlso TypeOf node.Tag Is FileInfo Then

                Dim fileItem As FileInfo = DirectCast(node.Tag, FileInfo)
                Dim fileContent As String = _promptGenerator.ReadFileContent(fileItem.FullName)

                ' Skipped files add nothing to the character total and get no header.
                If My.Settings.DontIncludeEmptyFiles AndAlso String.IsNullOrWhiteSpace(fileContent) Then
                    Continue For
                End If

                totalCharacterCount += fileContent.Length

                If My.Settings.IncludeSeparatorLines Then
                    SBbulkText.AppendLine("-----------------------------------")
                End If

                If My.Settings.UseCustomFileHeader Then

                    Dim headerText As String = My.Settings.CustomFileHeaderText
                    If String.IsNullOrEmpty(headerText) Then
                        headerText = "Content for the Prompt" ' Default Fallback
                    End If

                    If My.Settings.IncludeFileNameInHeader Then
                        SBbulkText.Append($"{headerText} {fileItem.Name}")
                    Else
                        SBbulkText.Append($"{headerText}")
                    End If

                Else
                    SBbulkText.Append($"Contents of {fileItem.Name}")
                End If

                If My.Settings.IncludePathInHeader Then
                    SBbulkText.AppendLine()

                    ' Use relative path if enabled and project root is available
                    If My.Settings.UseRelativePath AndAlso Not String.IsNullOrEmpty(projectRootPath) Then
                        ' Example: root C:\Proj and folder C:\Proj\src give "<Project Root>\src".
                        ' A file directly in the root gives "<Project Root>".
                        Dim filePath As String = fileItem.DirectoryName
                        If filePath.StartsWith(projectRootPath) Then
                            filePath = "<Project Root>" & filePath.Substring(projectRootPath.Length)
                        End If


                        SBbulkText.Append($"Path: {filePath}")
                    Else
                        SBbulkText.Append($"Path: {fileItem.DirectoryName}")
                    End If

                End If

                If My.Settings.IncludeSeparatorLines Then
                    SBbulkText.AppendLine()
                    SBbulkText.AppendLine("-----------------------------------")
                End If
                ' Without separator lines, the header or path line ends without a line break. Only
                ' when project tree, separators and path are all off is a break added here. In the
                ' other combinations the content continues on that line.
                If Not My.Settings.IncludeProjectTree AndAlso Not My.Settings.IncludeSeparatorLines AndAlso Not My.Settings.IncludePathInHeader Then
                    SBbulkText.AppendLine()
                End If

                SBbulkText.AppendLine(fileContent)
                SBbulkText.AppendLine()

            End If
        Next

        Dim promptContent = SBbulkText.ToString()

        'Pre-compression
        Dim preCompCharCount As Integer = txtPrompt.Text.Length + promptContent.Length
        preCompWordCount = CountWords(False, promptContent) + CountWords(False, txtPrompt.Text)

        'The combined text is prepared for potential compression
        Dim combinedText As String = txtPrompt.Text & vbCrLf & vbCrLf & promptContent
        'Call in Dynamic Variables Expander
        combinedText = _promptGenerator.ExpandDynamicVariables(combinedText)

        ' 0 leaves the text as is, 1 minifies, and 2 minifies before the extreme pass. Any other
        ' value leaves the text unchanged and shows no status below.
        Select Case ActiveCompressionLevel
            Case 1
                combinedText = _promptGenerator.MinifyText(combinedText)
            Case 2
                combinedText = _promptGenerator.MinifyText(combinedText)
                combinedText = _promptGenerator.ExtremeCompress(combinedText)
            Case 0

        End Select

        'Post-compression
        Dim postCompCharCount As Integer = combinedText.Length

        ' When checked, the output goes to a file only; the clipboard and txtConsolidatedPrompt
        ' are not filled.
        If ToolStripMenuItem13.Checked Then
            ' Use SaveFileDialog with the last consolidated file path or provide default values
            Using saveDialog As New SaveFileDialog()
                saveDialog.Filter = "Text Files (*.txt)|*.txt"
                saveDialog.Title = "Save Consolidated Prompt"

                ' Use the last consolidated prompt file path or fallback to a default name
                Dim consolidatedPromptFilePath As String = My.Settings.ConsolidatedPromptFilePath
                ' A stored value with no folder part gives an empty directory name, which fails
                ' Directory.Exists and falls back to the default name.
                If Not String.IsNullOrEmpty(consolidatedPromptFilePath) AndAlso Directory.Exists(Path.GetDirectoryName(consolidatedPromptFilePath)) Then
                    saveDialog.InitialDirectory = Path.GetDirectoryName(consolidatedPromptFilePath)
                    saveDialog.FileName = Path.GetFileName(consolidatedPromptFilePath)
                Else
                    ' Fallback for the first use or if the path is no longer valid
                    saveDialog.FileName = "ConsolidatedTextFile.txt"
                End If

                If saveDialog.ShowDialog() = DialogResult.OK Then

                    Dim selectedFilePath As String = saveDialog.FileName

                    ' Update the setting and save it
                    My.Settings.ConsolidatedPromptFilePath = selectedFilePath
                    My.Settings.Save()

                    File.WriteAllText(selectedFilePath, combinedText)

                    CustomMessageBox.ShowMessage($"Prompt generated, and saved to text file.",
                                         "Consolidate Prompt",
                                         True,
                                         1000,
                                         CustomMessageBox.MessageType.Success)

                Else
                    Me.Cursor = Cursors.Default
                    ' Cancelling leaves the status as "Ready" and skips the prompt history and
                    ' project prompt saving below.
                    Exit Sub
                End If
            End Using
        Else
            ' Default action if ToolStripMenuItem13 is not checked
            Clipboard.SetText(combinedText)

            ' Populate the consolidated prompt TextBox
            Me.txtConsolidatedPrompt.Text = combinedText

            CustomMessageBox.ShowMessage($"Prompt generated, and copied to clipboard.",
                                         "Prompt Generated",
                                         True,
                                         1000,
                                         CustomMessageBox.MessageType.Success)
        End If

        Dim postCompWordCount = CountWords(False, combinedText)
        'Word Count Compression rate
        Dim WordcntCompressionRatio As Double = (1 - postCompWordCount / preCompWordCount) * 100
        'Char Count Compression rate
        Dim charCntCompressionRatio As Double = (1 - postCompCharCount / preCompCharCount) * 100

        Select Case ActiveCompressionLevel

            Case 0
                Utils.SetStatusMessage(
                 $"Word Cnt: {preCompWordCount}")
            Case 1 'Light
                Utils.SetStatusMessage(
                $"Word Cnt: {preCompWordCount}, Compr. Word Cnt: {postCompWordCount}, Compression: {WordcntCompressionRatio:F2}%" &
                $" [Char Cnt: {preCompCharCount}, Compr. Char Cnt: {postCompCharCount}, Compression: {charCntCompressionRatio:F2}%]")
            Case 2 'Medium
                Utils.SetStatusMessage(
                $"Char Cnt: {preCompCharCount}, Compr. Char Cnt: {postCompCharCount}, Compression: {charCntCompressionRatio:F2}%")
        End Select


        Utils.SavePromptHistory(txtPrompt.Text.Trim())
        ' The list < and > step through is read again, so it holds this prompt too.
        promptHistory = GetPromptHistoryList()
        currentHistoryIndex = 0

        ' Save project-specific prompt
        If My.Settings.RememberPromptSpecificToProject AndAlso cmbProjectType.SelectedItem IsNot Nothing Then
            SaveProjectSpecificPrompt(cmbProjectType.SelectedItem.ToString())
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The insert does not remove any selected text. Example: "abc" with the cursor at 1 and insert
    ''' "X" gives "aXbc" with the cursor at 2.
    ''' </summary>
    Private Sub InsertTextAtCursor(ByVal tb As TextBoxBase, ByVal insertText As String)
        Dim cursorPos As Integer = tb.SelectionStart
        tb.Text = tb.Text.Insert(cursorPos, insertText)
        tb.SelectionStart = cursorPos + insertText.Length
        tb.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' Counts this folder, its files and all subfolders recursively. Example: a folder with 2 files
    ''' and one subfolder holding 3 files gives 1 + 2 + (1 + 3) = 7. Folders that throw while being
    ''' read add only what was counted before the error.
    ''' </summary>
    Private Function CalculateTotalItems(ByVal directory As DirectoryInfo) As Integer
        Dim total As Integer = 1 ' Start with 1 to count the current directory

        Try
            ' Access subdirectories and files within the current directory
            For Each subDir As DirectoryInfo In directory.GetDirectories()
                ' Recursively calculate total for subdirectories
                total += CalculateTotalItems(subDir)
            Next

            ' Add the number of files in the current directory to the total count
            total += directory.GetFiles().Length
        Catch ex As Exception
        End Try

        Return total
    End Function
    Private Sub btnClearAll_Click(sender As Object, e As EventArgs) Handles btnClearAll.Click
        ClearAll()
        Me.txtConsolidatedPrompt.Text = ""
    End Sub

    Private Sub TreeView1_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        _projectTreeManager.HandleTreeViewBeforeExpand(e)
    End Sub

    Private Sub TreeView1_AfterExpandOrCollapse(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterExpand, TreeView1.AfterCollapse
        If My.Settings.EnableQuickLoad AndAlso Not isPopulatingTreeView Then quickLoadManager.PersistExpansionStateToCacheAsync()
    End Sub

    ' Mono raises AfterCollapse with Action Unknown, so a collapse is told by the event itself.
    Private Sub TreeView1_AfterCollapse(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterCollapse
        _projectTreeManager.HandleTreeViewAfterCollapse(e.Node)
    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        If isPopulatingTreeView Then
            Exit Sub
        End If

    End Sub

    Friend Function CountWords(ByVal IsFilePath As Boolean, rawTextorfilePath As String) As Integer
        Dim content As String
        If IsFilePath Then
            content = _promptGenerator.ReadFileContent(rawTextorfilePath)
        Else
            content = rawTextorfilePath
        End If
        ' Counts runs of letters, digits and underscores. "foo_bar 42 don't" counts 4, since the
        ' apostrophe splits "don't" in two.
        Return Regex.Matches(content, "\b\w+\b").Count
    End Function

    Private Sub TreeView1_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterCheck

        ' In search mode, ticks do not cascade to children and the counts are not refreshed.
        If IsSearchMode Then Exit Sub

        ' Detach the event handler
        RemoveHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck

        ' Populate lazily loaded folders before pushing the check state to the children
        If e.Node.Tag IsNot Nothing AndAlso TypeOf e.Node.Tag Is DirectoryInfo Then
            ' A single "DUMMY" child marks a folder that has not been loaded yet. It is replaced
            ' first so the real children receive the check state.
            If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Text = "DUMMY" Then

                ' Clear the dummy node
                e.Node.Nodes.Clear()

                ' Populate the child nodes
                _projectTreeManager.PopulateOneFolder(e.Node)

            End If
        End If

        ' Check all child nodes of the selected folder
        CheckAllChildNodes(e.Node, e.Node.Checked)

        ' Reattach the event handler
        AddHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck

        ' "Last" means last in depth-first tree order, not the most recently clicked file.
        UpdateLastCheckedItem()
        UpdateSelectedFilesCountAndWordCount()

    End Sub

    Private Sub UpdateLastCheckedItem()
        Try
            ' Determine Project Type key robustly; don't depend solely on SelectedItem being set
            Dim projectTypeKey As String = TryCast(cmbProjectType.SelectedItem, String)
            If String.IsNullOrWhiteSpace(projectTypeKey) Then
                projectTypeKey = If(String.IsNullOrWhiteSpace(cmbProjectType.Text), "Default", cmbProjectType.Text)
            End If

            ' Find the last checked file in the TreeView
            Dim lastCheckedNode = GetAllNodes(TreeView1.Nodes) _
            .Where(Function(n) n IsNot Nothing AndAlso n.Checked AndAlso TypeOf n.Tag Is FileInfo) _
            .LastOrDefault()

            If lastCheckedNode Is Nothing Then Return

            Dim lastCheckedFileInfo = TryCast(lastCheckedNode.Tag, FileInfo)
            If lastCheckedFileInfo Is Nothing Then Return

            ' Compute relative path from current project root to ensure consistency across launches.
            Dim rootPath As String = GetProjectRootPath()
            Dim relativePath As String = Nothing
            If Not String.IsNullOrWhiteSpace(rootPath) Then
                Try
                    relativePath = GetRelativePath(rootPath, lastCheckedFileInfo.FullName)
                    If Not String.IsNullOrWhiteSpace(relativePath) Then
                        relativePath = CanonicalRelPath(relativePath)
                    End If
                Catch
                    relativePath = Nothing
                End Try
            End If

            ' Save the file's relative path (stable) as the last checked item
            SaveLastCheckedItem(projectTypeKey, If(String.IsNullOrWhiteSpace(relativePath), lastCheckedFileInfo.FullName, relativePath))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UpdateSelectedFilesCountAndWordCount()
        ' Variables to hold counts and word count
        Dim selectedFilesCount As Integer = 0
        Dim totalWordCount As Integer = 0

        ' Loop through each node in the TreeView
        For Each node As TreeNode In GetAllNodes(TreeView1.Nodes)
            ' Check if the node is checked and is a file (FileInfo object)
            If node.Checked AndAlso TypeOf node.Tag Is FileInfo Then
                selectedFilesCount += 1 ' Increment the file count

                ' Calculate word count based on the setting
                If My.Settings.IncludeWordCountInTreeView Then
                    totalWordCount += CountWords(True, CType(node.Tag, FileInfo).FullName)
                End If
            End If
        Next

        Dim statusMessage As String
        If My.Settings.IncludeWordCountInTreeView Then
            statusMessage = $"Files selected: {selectedFilesCount}, Total words: {totalWordCount}"
        Else
            statusMessage = $"Files selected: {selectedFilesCount}"
        End If

        ' Update the status message
        Utils.SetStatusMessage(statusMessage)


    End Sub

    Private Sub SaveLastCheckedItem(projectName As String, relativePath As String)
        If String.IsNullOrWhiteSpace(projectName) OrElse String.IsNullOrWhiteSpace(relativePath) Then
            Return
        End If

        Try
            Dim xmlFilePath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")

            ' Nothing is written unless the settings file and a matching project entry already
            ' exist; neither is created here.
            If Not File.Exists(xmlFilePath) Then
                Return
            End If

            Dim doc As XDocument = XDocument.Load(xmlFilePath)
            Dim projectNode = doc.Elements("ProjectSettings").Elements("ProjectType").
            FirstOrDefault(Function(e) e.Attribute("name").Value = projectName)

            If projectNode Is Nothing Then
                Return
            End If

            ' Remove any existing LastCheckedItem node to prevent duplicates
            projectNode.Elements("LastCheckedItem").Remove()

            ' Add new LastCheckedItem node with the given relative path
            projectNode.Add(New XElement("LastCheckedItem", relativePath))

            doc.Save(xmlFilePath)
            ShowTempStatus("Last checked item saved.", 1500)
        Catch ex As Exception
            CustomMessageBox.ShowMessage($"Error saving last checked item: {ex.Message}",
                                     "Error",
                                     True,
                                     4000, CustomMessageBox.MessageType.ErrorMessage)

        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty string when the name is blank, the file or entry is missing, or loading
    ''' fails.
    ''' </summary>
    Private Function LoadLastCheckedItem(projectName As String) As String
        If String.IsNullOrWhiteSpace(projectName) Then
            Return String.Empty
        End If

        Try
            Dim xmlFilePath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")

            If Not File.Exists(xmlFilePath) Then
                Return String.Empty
            End If

            Dim doc As XDocument = XDocument.Load(xmlFilePath)
            Dim projectNode = doc.Elements("ProjectSettings").Elements("ProjectType").
                                  FirstOrDefault(Function(e) e.Attribute("name").Value = projectName)

            If projectNode Is Nothing Then
                Return String.Empty
            End If

            Dim lastCheckedItemElement = projectNode.Elements("LastCheckedItem").FirstOrDefault()
            If lastCheckedItemElement IsNot Nothing Then
                Return lastCheckedItemElement.Value
            End If
        Catch ex As Exception
        End Try

        Return String.Empty
    End Function

    Private Sub btnRemovefromPrePrompt_Click(sender As Object, e As EventArgs) Handles btnRemovefromPrePrompt.Click
        txtPrompt.Clear()

    End Sub

    Private Sub btnSelectProject_Click(sender As Object, e As EventArgs) Handles btnSelectProject.Click
        blinkTimer.Stop()
        btnSelectProject.BackColor = originalLoadButtonColor ' Reset the button color after loading

        ClearTreeFilter()

        ' Check if the stored project path is valid
        If String.IsNullOrWhiteSpace(InitialPath) OrElse Not Directory.Exists(InitialPath) Then
            CustomMessageBox.ShowMessage($"The stored project path is invalid or does not exist. Please set a valid project folder via the Project settings.",
                                         "Error",
                                         True,
                                         5000,
                                         CustomMessageBox.MessageType.ErrorMessage)
            Exit Sub

        End If

        Me.Cursor = Cursors.WaitCursor

        ' Reset IsLastOpenedProject for all projects before loading the new one
        ResetIsLastOpened()

        ' Save the path to settings
        Dim xmlFilePath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")
        Dim doc As XDocument = XDocument.Load(xmlFilePath)
        Dim projectNode = doc.Elements("ProjectSettings").Elements("ProjectType").
                            FirstOrDefault(Function(projectElement) projectElement.Attribute("name").Value = cmbProjectType.SelectedItem?.ToString())

        If projectNode IsNot Nothing Then
            ' Save the selected path to the appropriate project type as the last opened path
            projectNode.Elements("LastOpenedPath").Value = InitialPath
            projectNode.Elements("IsLastOpenedProject").Value = "TRUE" ' Set this project as the last opened one
            doc.Save(xmlFilePath)
        End If


        ' Display the tree with this path
        OpenProjectFolder(InitialPath)

        Utils.EnableControls(Utils.APP_CONTROLS.ALL_CONTROLS, True)

        Cursor = Cursors.Default
    End Sub


    Private Sub ResetIsLastOpened()
        Dim xmlFilePath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")
        Dim doc As XDocument = XDocument.Load(xmlFilePath)

        ' Iterate over all projects and reset the IsLastOpenedProject flag
        For Each projectNode In doc.Elements("ProjectSettings").Elements("ProjectType")
            projectNode.Elements("IsLastOpenedProject").Value = "FALSE"
        Next

        doc.Save(xmlFilePath)

    End Sub

    ''' <summary>
    ''' Returns True when a valid file exists anywhere below. Folders with no valid file are left
    ''' out of the tree.
    ''' </summary>
    Private Function GetDirectories(ByVal directory As DirectoryInfo, ByVal node As TreeNode) As Boolean
        ' Create a flag to indicate whether this directory or any of its subdirectories contains a file
        Dim containsFile As Boolean = False

        Dim subDirectories As DirectoryInfo() = directory.GetDirectories()
        Dim projectRoot As String = GetProjectRootPath()

        ' Loop through each subdirectory in the current directory
        For Each subDirectory As DirectoryInfo In subDirectories
            Dim relativePath As String = CanonicalRelPath(GetRelativePath(projectRoot, subDirectory.FullName))

            ' Check if the folder should be excluded when in "IncludeAll" mode
            Dim isFolderExcluded As Boolean = False

            If currentInclusionMode = "IncludeAll" Then
                For Each exceptionEntry As String In includeAllExceptionList
                    If exceptionEntry.StartsWith("folder:") Then
                        ' Strips the 7-character "folder:" prefix. "folder:bin\Debug" excludes
                        ' "bin\Debug" and "bin\Debug\x" but not "bin\DebugX".
                        Dim folderPath As String = exceptionEntry.Substring(7)
                        If relativePath = folderPath OrElse relativePath.StartsWith(folderPath & "\") Then
                            isFolderExcluded = True
                            Exit For
                        End If
                    End If
                Next
            End If

            If Not isFolderExcluded Then
                Dim subNode As New TreeNode(subDirectory.Name)
                subNode.Tag = subDirectory
                subNode.ImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX
                subNode.SelectedImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX

                ' Recursively call the GetDirectories and GetFiles functions for the subdirectory
                Dim subNodeContainsFile = GetFiles(subDirectory, subNode)
                Dim subDirContainsFile = GetDirectories(subDirectory, subNode)

                ' Add the node only if it contains any file
                If subNodeContainsFile OrElse subDirContainsFile Then
                    node.Nodes.Add(subNode)
                    containsFile = True
                End If
            End If

        Next
        Return containsFile ' Return whether this directory or any of its subdirectories contains a file
    End Function

    Private Function GetFiles(ByVal directory As DirectoryInfo, ByVal node As TreeNode) As Boolean
        ' Create a flag to indicate whether this directory contains a file
        Dim containsFile As Boolean = False
        For Each fileItem As FileInfo In directory.GetFiles()

            If Not _projectTreeManager.IsFileValid(fileItem) Then
                Continue For ' Skip this file and move on to the next one
            End If

            Dim fileName As String ' Create a separate variable to hold the display name of the node
            Dim wordCount As Integer

            If My.Settings.IncludeWordCountInTreeView Then
                ' Every listed file is read to count its words, so tree building reads the whole
                ' project when this setting is on.
                wordCount = CountWords(True, fileItem.FullName)
                fileName = $"{fileItem.Name} ({wordCount} words)"
            Else
                fileName = $"{fileItem.Name}"
            End If

            ' Create a new child node with the file's display name
            Dim subNode As TreeNode = node.Nodes.Add(fileName)
            subNode.Tag = fileItem
            Dim iconIndex As Integer = iconManager.GetIconIndexForFile(fileItem.FullName)

            ' Set the icon index for the node
            subNode.ImageIndex = iconIndex
            subNode.SelectedImageIndex = iconIndex
            containsFile = True
        Next

        Return containsFile
    End Function

    ''' <summary>
    ''' Each Checked assignment raises AfterCheck. TreeView1_AfterCheck detaches its handler before
    ''' calling this.
    ''' </summary>
    Private Sub CheckAllChildNodes(ByVal parentNode As TreeNode, ByVal nodeChecked As Boolean)
        ' A subfolder not loaded yet is loaded here too, so files deeper down get the check state.
        _projectTreeManager.LoadFolder(parentNode)
        ' Iterate over each childNode in the Nodes collection of the parentNode
        For Each childNode As TreeNode In parentNode.Nodes
            childNode.Checked = nodeChecked
            ' If the childNode has its own child nodes, recursively call the method
            CheckAllChildNodes(childNode, nodeChecked)
        Next

    End Sub

    Public Sub ClearAll()
        ' Iterate over each node in the TreeView and uncheck it
        For Each node As TreeNode In GetAllNodes(TreeView1.Nodes)
            node.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Flattens in pre-order, each parent before its children. A new list is built on every call,
    ''' so callers may change node state while looping.
    ''' </summary>
    Public Function GetAllNodes(treeNodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Dim allNodes As New List(Of TreeNode)

        For Each node As TreeNode In treeNodes
            allNodes.Add(node)
            allNodes.AddRange(GetAllNodes(node.Nodes))
        Next

        Return allNodes
    End Function

    Private Sub FormMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If isFormInitialized Then

            'Also bake-in the placement of the Label3 decoration.
            UpdateLabel3Position()

            'Adjust SplitContainer2 Panel 1
            'Status Messages & Prompt placement
            AdjustSplitContainer2Panel1Layout()

            ' The shadow is only reapplied in the normal window state.
            If Me.WindowState = FormWindowState.Normal Then
                ApplyShadow(Me)
            End If

        End If
    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        If isFormInitialized Then

            'Make sure the Label3 decoration is never hidden when resizing (SC1 & SC2 Splitters moving)
            UpdateLabel3Position()

            ' Defer heavier layout to UI-idle moment to keep drag responsive
            ' Also adjust width of label and prompt contents (SC2.panel1).
            Me.BeginInvoke(New Action(AddressOf AdjustSplitContainer2Panel1Layout))
        End If
    End Sub

    Private Sub SplitContainer2_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer2.SplitterMoved
        If isFormInitialized Then
            AdjustSplitContainer2Panel1Layout()
        End If
    End Sub

    ''' <summary>
    ''' The window is flat and borderless, so each splitter bar is painted to show where to drag.
    ''' </summary>
    Private Sub SplitContainer_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Paint, SplitContainer2.Paint
        Dim container As SplitContainer = DirectCast(sender, SplitContainer)
        Using brush As New SolidBrush(flatColours.SubMenuBorderColour)
            e.Graphics.FillRectangle(brush, container.SplitterRectangle)
        End Using
    End Sub

    Private Sub UpdateLabel3Position()
        ' Avoid running before layout stabilizes (e.g., during splitter drags)
        If SplitContainer1 Is Nothing OrElse
           btnSelectProject Is Nothing OrElse
           Label3 Is Nothing OrElse
           Not Me.IsHandleCreated OrElse
           Not Me.Visible Then Return

        ' Compute in client coordinates relative to the form
        Dim pnlLeft As Integer = SplitContainer1.Left + SplitContainer1.SplitterDistance + SplitContainer1.SplitterWidth + LABEL3_X_PADDING_FROM_PANEL2_EFFECTIVE_LEFT
        Dim buttonRight As Integer = btnSelectProject.Right + LABEL3_X_MIN_PADDING_FROM_BTNSELECTPROJECT_RIGHT
        Dim baseLeft As Integer = Math.Max(pnlLeft, buttonRight)

        ' Clamp within visible client width
        Dim maxLeft As Integer = ClientSize.Width - Label3.Width - LABEL3_X_MARGIN_FROM_FORM_RIGHT_EDGE
        If baseLeft > maxLeft Then baseLeft = maxLeft
        If baseLeft < 0 Then baseLeft = 0

        If Label3.Left <> baseLeft Then
            Label3.Left = baseLeft
        End If
    End Sub

    Private Sub SafeDisposeAsyncMessage()
        If asyncMessage IsNot Nothing Then
            ' Dispose runs on the thread that owns the control when called from another thread.
            If asyncMessage.InvokeRequired Then
                asyncMessage.Invoke(New MethodInvoker(AddressOf asyncMessage.Dispose))
            Else
                asyncMessage.Dispose()
            End If
        End If
    End Sub

    Private Function CombinePaths(ByVal basePath As String, ByVal appendPath As String) As String
        Return System.IO.Path.Combine(basePath, appendPath)
    End Function

    ''' <summary>
    ''' Writes the "Project Tree:" section that Create Prompt and Copy Tree Structure share.
    ''' </summary>
    Private Sub AppendProjectTree(sb As StringBuilder)
        sb.AppendLine("Project Tree:")
        sb.AppendLine("-----------------------------------")

        Dim selectedFileNodes As New List(Of TreeNode)()

        ' Traverse the tree to collect only selected file nodes
        If My.Settings.IncludeSelectedFilesOnly Then

            For Each node As TreeNode In GetAllNodes(TreeView1.Nodes)
                If node.Checked AndAlso TypeOf node.Tag Is FileInfo Then
                    selectedFileNodes.Add(node)

                End If
            Next

            'Include ProjectTree, only the selected files & their folders.
            _promptGenerator.BuildSelectedFilesTree(sb, TreeView1.Nodes, selectedFileNodes)

        Else

            'Include ProjectTree file & folders all
            For Each node As TreeNode In TreeView1.Nodes
                _promptGenerator.AppendNodeToProjectTree(sb, node, 0)
            Next

        End If

        sb.AppendLine()
    End Sub

    Private Sub CopyTreeStructureToPrompt()
        If TreeView1.Nodes.Count = 0 OrElse Not TypeOf TreeView1.Nodes(0).Tag Is DirectoryInfo Then
            CustomMessageBox.ShowMessage("There is no project tree to copy. Load a project first.", "Copy Tree Structure", True, 3000, CustomMessageBox.MessageType.Warning)
            Return
        End If
        Dim sb As New StringBuilder()
        AppendProjectTree(sb)
        InsertTextAtCursor(txtPrompt, sb.ToString())
    End Sub

    ''' <summary>
    ''' Quick Save: stores the pre-prompt under a new, unique title for the selected project (or
    ''' Universal) in PromptsList.pfpx, as Manage Saved Pre-prompts does.
    ''' </summary>
    Private Sub SavePrePrompt(text As String)
        If String.IsNullOrWhiteSpace(text) Then
            CustomMessageBox.ShowMessage("There is no pre-prompt to save.", "Quick Save", True, 3000, CustomMessageBox.MessageType.Warning)
            Return
        End If
        Dim inputBox As New CustomInputBox("Title for this pre-prompt:")
        If inputBox.ShowDialog() <> DialogResult.OK OrElse String.IsNullOrWhiteSpace(inputBox.InputValue) Then Return
        Dim title As String = inputBox.InputValue.Trim()

        Dim promptsListPath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "PromptsList.pfpx")
        Dim promptsDoc As XDocument = If(File.Exists(promptsListPath), XDocument.Load(promptsListPath), New XDocument(New XElement("Prompts", New XElement("Pre-prompts"))))
        If promptsDoc.<Prompts>.<Pre-prompts>.<Prompt>.Any(Function(p) p.<Title>.Value = title) Then
            CustomMessageBox.ShowMessage($"A pre-prompt with the title '{title}' already exists.", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            Return
        End If
        Dim projectType As String = If(cmbProjectType.SelectedItem?.ToString(), "Universal")
        promptsDoc.<Prompts>.<Pre-prompts>.First.Add(New XElement("Prompt",
            New XAttribute("ProjectType", projectType),
            New XElement("Title", title),
            New XElement("Description", text)))
        promptsDoc.Save(promptsListPath)
        CustomMessageBox.ShowMessage("Pre-prompt saved successfully.", "Success", True, 2000, CustomMessageBox.MessageType.Success)
    End Sub

    ''' <summary>
    ''' Shows a status message and, after durationMs, puts the earlier text back unless another
    ''' message has replaced it meanwhile.
    ''' </summary>
    Friend Sub ShowTempStatus(message As String, durationMs As Integer)
        Dim previousText As String = lblStatus.Text
        Utils.SetStatusMessage(message)
        statusMsgTimer?.Dispose()
        statusMsgTimer = New Timer() With {.Interval = durationMs}
        AddHandler statusMsgTimer.Tick, Sub(sender, e)
                                            DirectCast(sender, Timer).Stop()
                                            If lblStatus.Text = message Then Utils.SetStatusMessage(previousText)
                                        End Sub
        statusMsgTimer.Start()
    End Sub

    ''' <summary>
    ''' A file counts as binary (non-text) when its first 8 KB hold a NUL byte. Files that cannot
    ''' be read count as text. Safe to call from a worker thread.
    ''' </summary>
    Friend Function IsBinaryFile(filePath As String) As Boolean
        Try
            Using stream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim buffer(8191) As Byte
                Dim bytesRead As Integer = stream.Read(buffer, 0, buffer.Length)
                Return Array.IndexOf(buffer, CByte(0), 0, bytesRead) >= 0
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The prompt box fills Panel1 down to the button row, which keeps its gap below it.
    ''' </summary>
    Private Sub AdjustSplitContainer2Panel1Layout()
        Dim panel As SplitterPanel = SplitContainer2.Panel1
        txtPrompt.Width = panel.ClientSize.Width - 2 * txtPrompt.Left
        txtPrompt.Height = Math.Max(MIN_TXTPROMPT_HEIGHT, panel.ClientSize.Height - txtPrompt.Top - TXTPROMPT_BOTTOM_MARGIN_TO_BUTTONS - MIN_BUTTON_ROW_VISIBLE_AREA)
        btnClearAll.Top = txtPrompt.Bottom + TXTPROMPT_BOTTOM_MARGIN_TO_BUTTONS
        btnGeneratePrompt.Top = btnClearAll.Top
        UpdateRectanglePanel()
    End Sub

    ''' <summary>
    ''' Called by Preferences after the icon style changed: new icons, then every loaded node again.
    ''' </summary>
    Friend Sub RefreshTreeViewIcons()
        iconManager.RefreshAllIcons()
        TreeView1.ImageList = If(My.Settings.UseFileIcons, FileTypeIcons, Nothing)
        For Each node As TreeNode In GetAllNodes(TreeView1.Nodes)
            If TypeOf node.Tag Is FileInfo Then
                node.ImageIndex = iconManager.GetIconIndexForFile(DirectCast(node.Tag, FileInfo).FullName)
            Else
                node.ImageIndex = MainHelperTreeViewIconManager.FOLDER_ICON_INDEX
            End If
            node.SelectedImageIndex = node.ImageIndex
        Next
    End Sub

End Class
