' Builds one prompt text from the files checked in the main form's tree view. That text holds an
' optional ASCII project tree, then each file's contents under a header, with the prompt box text
' placed in front. Generate drives the whole path: it gathers checked nodes tagged with a FileInfo
' and reads each one through ReadFileContent. It then expands the {{...}} placeholders, applies
' MinifyText and ExtremeCompress by the form's compression level, and sends the result to a file
' or the clipboard with word and character statistics. The tree is drawn one of two ways:
' AppendNodeToProjectTree walks the tree view as it is, while BuildSelectedFilesTree rebuilds a
' tree from the checked files' paths alone.
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO

Public Class MainHelperPromptGenerator
    ''' <summary>
    ''' Every method reads the tree view, prompt box, project combo and helper methods from this
    ''' form at call time, so results always reflect the current UI state.
    ''' </summary>
    Private ReadOnly _mainForm As FormMain

    Public Sub New(mainForm As FormMain)
        _mainForm = mainForm
    End Sub

    ' DynamicVariables as a single map we can iterate.
    Public ReadOnly Property DynamicVariables As Dictionary(Of String, Func(Of String))
        Get
            ' A new dictionary is built on each read, and each value is a lambda run only when
            ' invoked, so the date and the counts are current at expansion time.
            Return New Dictionary(Of String, Func(Of String)) From {
                {"{{SELECTED_FILENAMES}}", Function() BuildSelectedFileNames()},
                {"{{SELECTED_FILEPATHS}}", Function() BuildSelectedFilePaths()},
                {"{{PROJECT_ROOT}}", Function() _mainForm.GetProjectRootPath()},
                {"{{PROJECT_NAME}}", Function() If(_mainForm.cmbProjectType.SelectedItem IsNot Nothing,
                                                  _mainForm.cmbProjectType.SelectedItem.ToString(), "")},
                {"{{SELECTED_FILE_COUNT}}", Function()
                                                ' Only checked nodes whose Tag is a FileInfo are
                                                ' counted, so checked folder nodes add nothing.
                                                Return _mainForm.GetAllNodes(_mainForm.TreeView1.Nodes) _
                                                    .Count(Function(n) n.Checked AndAlso TypeOf n.Tag Is FileInfo) _
                                                    .ToString()
                                            End Function},
                {"{{DATETIME}}", Function() DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")}
                }
        End Get
    End Property

    Public Function ExpandDynamicVariables(raw As String) As String
        For Each kvp In DynamicVariables
            ' Escaping makes the braces match literally, and IgnoreCase also matches forms such as
            ' {{project_root}}. Each generator is invoked even when its placeholder does not
            ' appear.
            raw = Regex.Replace(raw, Regex.Escape(kvp.Key), kvp.Value.Invoke(), RegexOptions.IgnoreCase)
        Next
        Return raw
    End Function

    Public Function BuildSelectedFileNames() As String
        Dim fileNames = _mainForm.GetAllNodes(_mainForm.TreeView1.Nodes) _
            .Where(Function(n) n.Checked AndAlso TypeOf n.Tag Is FileInfo) _
            .Select(Function(n) DirectCast(n.Tag, FileInfo).Name)
        ' Returns an empty string when no file is checked.
        Return String.Join(", ", fileNames)
    End Function

    Public Function BuildSelectedFilePaths() As String
        Dim projectRoot = _mainForm.GetProjectRootPath()
        Dim useRelPath = My.Settings.UseRelativePath
        Dim includeProjTree = My.Settings.IncludeProjectTree

        Dim sb As New StringBuilder()
        ' Writes one line per checked file, but the line is the file's folder, not its full path,
        ' so two files in the same folder give two identical lines.
        For Each fileNode In _mainForm.GetAllNodes(_mainForm.TreeView1.Nodes)
            If Not (fileNode.Checked AndAlso TypeOf fileNode.Tag Is FileInfo) Then Continue For
            Dim dirPath = DirectCast(fileNode.Tag, FileInfo).DirectoryName
            Dim displayPath As String
            If useRelPath Then
                Dim relPath = _mainForm.GetRelativePath(projectRoot, dirPath)
                ' The "<Project Root>\" prefix is added only when the project tree is included, so
                ' the path matches the label printed at the top of that tree.
                displayPath = If(includeProjTree, "<Project Root>\" & relPath, relPath)
            Else
                displayPath = dirPath
            End If
            sb.AppendLine(displayPath)
        Next
        ' TrimEnd drops the newline left by the last AppendLine.
        Return sb.ToString.TrimEnd()
    End Function

    Public Sub Generate()
        _mainForm.Cursor = Cursors.WaitCursor
        Utils.SetStatusMessage("Status Messages. Ready.")
        Clipboard.Clear()

        Dim consolidatedText As New StringBuilder()
        Dim projectRoot As String = String.Empty
        ' The root is taken only when the first top-level node carries a DirectoryInfo. Otherwise
        ' it stays empty, and headers below fall back to full folder paths.
        If _mainForm.TreeView1.Nodes.Count > 0 AndAlso TypeOf _mainForm.TreeView1.Nodes(0).Tag Is DirectoryInfo Then
            projectRoot = DirectCast(_mainForm.TreeView1.Nodes(0).Tag, DirectoryInfo).FullName
        End If

        '-------------------------------------------------------------
        '  Project Tree
        '-------------------------------------------------------------
        If My.Settings.IncludeProjectTree Then
            consolidatedText.AppendLine("Project Tree:")
            consolidatedText.AppendLine("-----------------------------------")
            If My.Settings.IncludeSelectedFilesOnly Then
                Dim selectedFileNodes As New List(Of TreeNode)
                For Each fileNode In _mainForm.GetAllNodes(_mainForm.TreeView1.Nodes)
                    If fileNode.Checked AndAlso TypeOf fileNode.Tag Is FileInfo Then selectedFileNodes.Add(fileNode)
                Next
                ' Only checked file nodes are passed, so checked folders do not appear in the
                ' selected-files tree unless they contain a checked file.
                BuildSelectedFilesTree(consolidatedText, _mainForm.TreeView1.Nodes, selectedFileNodes)
            Else
                For Each rootNode As TreeNode In _mainForm.TreeView1.Nodes
                    AppendNodeToProjectTree(consolidatedText, rootNode, 0)
                Next
            End If
            consolidatedText.AppendLine()
        End If

        Dim selectedFilesWordCount As Integer = 0

        '-------------------------------------------------------------
        '  File contents
        '-------------------------------------------------------------
        For Each fileNode In _mainForm.GetAllNodes(_mainForm.TreeView1.Nodes)
            If Not (fileNode.Checked AndAlso TypeOf fileNode.Tag Is FileInfo) Then Continue For
            Dim selectedFile As FileInfo = DirectCast(fileNode.Tag, FileInfo)
            Dim fileContent As String = ReadFileContent(selectedFile.FullName)
            ' The empty check runs after reading, so a file that is missing or fails to read,
            ' which yields an empty string, is also dropped when this setting is on.
            If My.Settings.DontIncludeEmptyFiles AndAlso String.IsNullOrWhiteSpace(fileContent) Then Continue For
            If My.Settings.IncludeSeparatorLines Then consolidatedText.AppendLine("-----------------------------------")

            'header
            If My.Settings.UseCustomFileHeader Then
                Dim header As String = My.Settings.CustomFileHeaderText
                ' An empty custom header falls back to a fixed default text rather than producing
                ' a bare file name.
                If String.IsNullOrEmpty(header) Then header = "Content for the Prompt"
                If My.Settings.IncludeFileNameInHeader Then
                    consolidatedText.Append(header & " " & selectedFile.Name)
                Else
                    consolidatedText.Append(header)
                End If
            Else
                consolidatedText.Append("Contents of " & selectedFile.Name)
            End If

            If My.Settings.IncludePathInHeader Then
                consolidatedText.AppendLine()
                Dim displayPath As String
                If My.Settings.UseRelativePath AndAlso Not String.IsNullOrEmpty(projectRoot) Then
                    displayPath = selectedFile.DirectoryName
                    ' This replaces the root prefix. For example, root C:\Proj and folder
                    ' C:\Proj\src give "<Project Root>\src". A file in the root itself gives
                    ' "<Project Root>". Folders outside the root, such as C:\Project2, keep their full
                    ' path.
                    If displayPath = projectRoot OrElse displayPath.StartsWith(projectRoot & Path.DirectorySeparatorChar) Then displayPath = "<Project Root>" & displayPath.Substring(projectRoot.Length)
                    consolidatedText.Append("Path: " & displayPath)
                Else
                    consolidatedText.Append("Path: " & selectedFile.DirectoryName)
                End If
            End If

            If My.Settings.IncludeSeparatorLines Then
                ' Ends the header or path line before the closing separator line.
                consolidatedText.AppendLine()
                consolidatedText.AppendLine("-----------------------------------")
            End If
            ' Without separators, this ends the header or path line so the content starts on its
            ' own line.
            If Not My.Settings.IncludeSeparatorLines Then consolidatedText.AppendLine()

            consolidatedText.AppendLine(fileContent)
            consolidatedText.AppendLine()
        Next

        '-------------------------------------------------------------
        '  Build original + uncompressed text, then compress
        '-------------------------------------------------------------
        Dim originalText As String = consolidatedText.ToString()
        ' The count covers the prompt box and the gathered text but not the two line breaks added
        ' below. For example, 100 prompt chars and 900 file chars give 1000, while the
        ' uncompressed full text is 1004, so a level 0 run reports a slightly negative char
        ' compression.
        Dim originalTextCharCount As Integer = _mainForm.txtPrompt.Text.Length + originalText.Length
        selectedFilesWordCount = _mainForm.CountWords(False, originalText) + _mainForm.CountWords(False, _mainForm.txtPrompt.Text)

        Dim fullText As String = _mainForm.txtPrompt.Text & vbCrLf & vbCrLf & originalText
        ' Expansion runs over the whole text, file contents included, so a placeholder that
        ' appears literally inside a selected file is replaced as well.
        fullText = ExpandDynamicVariables(fullText)

        ' Any level other than 1 or 2 leaves the text unchanged. Level 2 minifies first, then
        ' strips the remaining spaces and punctuation.
        Select Case FormMain.ActiveCompressionLevel
            Case 1
                fullText = MinifyText(fullText)
            Case 2
                fullText = MinifyText(fullText)
                fullText = ExtremeCompress(fullText)
        End Select

        Dim fullTextCharCount As Integer = fullText.Length

        '-------------------------------------------------------------
        '  Output either to file or clipboard
        '-------------------------------------------------------------
        If _mainForm.ToolStripMenuItem13.Checked Then
            Using saveFileDialog1 As New SaveFileDialog()
                saveFileDialog1.Filter = "Text Files (*.txt)|*.txt"
                saveFileDialog1.Title = "Save Consolidated Prompt"
                Dim savedFilePath As String = My.Settings.ConsolidatedPromptFilePath
                ' The last saved path is reused only if its folder still exists; otherwise a
                ' default name is offered.
                If Not String.IsNullOrEmpty(savedFilePath) AndAlso Directory.Exists(Path.GetDirectoryName(savedFilePath)) Then
                    saveFileDialog1.InitialDirectory = Path.GetDirectoryName(savedFilePath)
                    saveFileDialog1.FileName = Path.GetFileName(savedFilePath)
                Else
                    saveFileDialog1.FileName = "ConsolidatedTextFile.txt"
                End If
                If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                    Dim selectedFilePath As String = saveFileDialog1.FileName
                    ' The path is stored and saved before the write, so it is remembered even if
                    ' WriteAllText throws.
                    My.Settings.ConsolidatedPromptFilePath = selectedFilePath
                    My.Settings.Save()
                    File.WriteAllText(selectedFilePath, fullText)
                    CustomMessageBox.ShowMessage(
                        "Prompt generated, and saved to text file.",
                        "Consolidate Prompt",
                        True,
                        1000,
                        CustomMessageBox.MessageType.Success)
                Else
                    ' Cancelling restores the cursor and leaves early, skipping the statistics,
                    ' prompt history and project-specific prompt saving.
                    _mainForm.Cursor = Cursors.Default
                    Exit Sub
                End If
            End Using
        Else
            Clipboard.SetText(fullText)
            ' Only the clipboard branch also shows the result in the form's text box.
            _mainForm.txtConsolidatedPrompt.Text = fullText
            CustomMessageBox.ShowMessage(
                "Prompt generated, and copied to clipboard.",
                "Prompt Generated",
                True,
                1000,
                CustomMessageBox.MessageType.Success)
        End If

        Dim consolidatedTextWordCount As Integer = _mainForm.CountWords(False, fullText)
        ' Example: 500 words before and 400 after give (1 - 0.8) * 100 = 20%. A zero base yields 0
        ' instead of dividing by zero.
        Dim compressionRate As Double = If(selectedFilesWordCount > 0, (1 - (consolidatedTextWordCount / selectedFilesWordCount)) * 100, 0)
        Dim compressionRateByChar As Double = If(originalTextCharCount > 0, (1 - (fullTextCharCount / originalTextCharCount)) * 100, 0)

        Select Case FormMain.ActiveCompressionLevel
            Case 0
                Utils.SetStatusMessage($"Word Cnt: {selectedFilesWordCount}")
            Case 1
                Utils.SetStatusMessage($"Word Cnt: {selectedFilesWordCount}, Compr. Word Cnt: {consolidatedTextWordCount}, Compression: {compressionRate:F2}%" &
                                       $" [Char Cnt: {originalTextCharCount}, Compr. Char Cnt: {fullTextCharCount}, Compression: {compressionRateByChar:F2}%]")
            Case 2
                ' Level 2 reports only character counts, since ExtremeCompress removes every
                ' whitespace character and the words are no longer separated.
                Utils.SetStatusMessage($"Char Cnt: {originalTextCharCount}, " &
                                       $"Compr. Char Cnt: {fullTextCharCount}, " &
                                       $"Compression: {compressionRateByChar:F2}%")
        End Select

        Utils.SavePromptHistory(_mainForm.txtPrompt.Text.Trim())

        If My.Settings.RememberPromptSpecificToProject AndAlso _mainForm.cmbProjectType.SelectedItem IsNot Nothing Then
            _mainForm.SaveProjectSpecificPrompt(_mainForm.cmbProjectType.SelectedItem.ToString())
        End If

        _mainForm.Cursor = Cursors.Default
    End Sub

    Public Function ReadFileContent(filePath As String) As String
        ' A missing file returns empty text silently, and a failed read shows a modal error and
        ' also returns empty text, so generation goes on with the remaining files.
        If Not File.Exists(filePath) Then Return String.Empty
        Try
            Return File.ReadAllText(filePath)
        Catch ex As Exception
            MessageBox.Show($"Error reading file '{filePath}': {ex.Message}",
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try
    End Function

    ' tree utilities 
    Public Sub BuildSelectedFilesTree(sb As StringBuilder,
                                      nodes As TreeNodeCollection,
                                      selectedFileNodes As List(Of TreeNode))
        ' The root must be the DirectoryInfo on the first top-level node. Without it, only the
        ' root label is written.
        Dim projectRootDirectoryInfo As DirectoryInfo = If(
            nodes.Count > 0,
            TryCast(nodes(0).Tag, DirectoryInfo),
            Nothing
        )

        If projectRootDirectoryInfo Is Nothing Then
            sb.AppendLine("<Project Root>")
            Return
        End If

        sb.AppendLine("<Project Root>")
        If selectedFileNodes.Count = 0 Then Return

        Dim pathDictionary As New Dictionary(Of String, List(Of String))

        For Each selectedNode In selectedFileNodes
            Dim selectedFile As FileInfo = DirectCast(selectedNode.Tag, FileInfo)
            Dim relativePathParts As New List(Of String)

            Dim currentDirectory = selectedFile.Directory

            Dim dirStack As New Stack(Of String)
            ' This walks up from the file's folder to the root, case-insensitively. Example: root
            ' C:\Proj and file C:\Proj\src\a\x.vb push "a" then "src", and popping gives src, a,
            ' x.vb. For a file outside the root, the walk ends when Parent is Nothing, so every
            ' folder from the drive root is kept.
            Do While currentDirectory IsNot Nothing AndAlso
               Not String.Equals(currentDirectory.FullName,
                                 projectRootDirectoryInfo.FullName,
                                 StringComparison.OrdinalIgnoreCase)
                dirStack.Push(currentDirectory.Name)
                currentDirectory = currentDirectory.Parent
            Loop

            Do While dirStack.Count > 0
                relativePathParts.Add(dirStack.Pop())
            Loop

            relativePathParts.Add(selectedFile.Name)

            Dim joined = String.Join(Path.DirectorySeparatorChar,
                                     relativePathParts)
            ' Keying by the joined path collapses duplicate selections into one entry.
            pathDictionary(joined) = relativePathParts
        Next

        If pathDictionary.Any() Then
            AppendSelectedFilesTreeRecursive(sb, pathDictionary, 0, "", "  ")
        End If
    End Sub

    ''' <summary>
    ''' Each call lists the distinct path parts at index depth among the paths whose first depth
    ''' parts equal parentPath. The Boolean records whether that part's full path is itself a key,
    ''' meaning it is a selected file rather than a folder.
    ''' </summary>
    Public Sub AppendSelectedFilesTreeRecursive(sb As StringBuilder,
                                                allPaths As Dictionary(Of String, List(Of String)),
                                                depth As Integer,
                                                parentPath As String,
                                                prefix As String)
        Dim directoryMap As New Dictionary(Of String, Boolean)

        For Each kvp In allPaths
            Dim pathParts As List(Of String) = kvp.Value

            ' This skips paths that already ended at a shallower depth.
            If pathParts.Count <= depth Then Continue For

            Dim currentPath = If(depth > 0,
                                 String.Join(Path.DirectorySeparatorChar,
                                             pathParts.Take(depth)),
                                 "")
            If Not String.Equals(currentPath,
                                 parentPath,
                                 StringComparison.OrdinalIgnoreCase) Then
                Continue For
            End If

            Dim directoryName = pathParts(depth)

            If Not directoryMap.ContainsKey(directoryName) Then
                Dim directoryFullPath =
                    If(String.IsNullOrEmpty(parentPath),
                       directoryName,
                       parentPath & Path.DirectorySeparatorChar & directoryName)

                directoryMap.Add(directoryName,
                                 allPaths.ContainsKey(directoryFullPath))
            End If
        Next

        Dim sortedDirectoryNames As List(Of String) =
            directoryMap.Keys.ToList()
        ' Folders and files are sorted together with the default string comparison, so they
        ' interleave alphabetically.
        sortedDirectoryNames.Sort()

        For i As Integer = 0 To sortedDirectoryNames.Count - 1
            Dim directoryName As String = sortedDirectoryNames(i)
            Dim isSelected As Boolean = directoryMap(directoryName)
            ' The last entry gets the closing connector, and its children get blank indentation
            ' instead of a vertical bar.
            Dim lastDir As Boolean =
                (i = sortedDirectoryNames.Count - 1)

            sb.Append(prefix &
                      If(lastDir, "└── ", "├── ") &
                      directoryName)
            sb.AppendLine(If(isSelected, " (selected)", ""))

            ' Selected entries are files and end the branch, so only folder entries recurse one
            ' level deeper.
            If Not isSelected Then
                Dim nextPrefix As String =
                    prefix & If(lastDir, "    ", "│   ")

                Dim directoryFullPath =
                    If(String.IsNullOrEmpty(parentPath),
                       directoryName,
                       parentPath & Path.DirectorySeparatorChar & directoryName)

                AppendSelectedFilesTreeRecursive(
                    sb,
                    allPaths,
                    depth + 1,
                    directoryFullPath,
                    nextPrefix)
            End If
        Next
    End Sub


    Public Sub AppendNodeToProjectTree(sb As StringBuilder,
                                       node As TreeNode,
                                       level As Integer)
        ' The placeholder under a folder not loaded yet is no entry of the project.
        If node.Tag Is Nothing AndAlso node.Text = "DUMMY" Then Return
        ' Indentation depends only on level, two spaces per level, so ancestor vertical bars are
        ' not drawn; a node at level 2 gets four spaces before its connector.
        Dim indentation As New String(" "c, level * 2)
        ' A node with no NextNode is the last of its siblings and gets the closing connector.
        Dim prefix As String = If(level = 0, "", If(node.NextNode Is Nothing, "└── ", "├── "))

        If level = 0 Then
            ' Every top-level node prints this same label, whatever its own text.
            sb.AppendLine("<Project Root>")
        Else
            ' Everything from the first "(" is cut off, so a name such as "file (1).txt" also
            ' becomes "file".
            Dim nodeName As String = node.Text.Split("("c)(0).Trim() ' remove child-count suffix
            ' Only checked file nodes are marked; checked folders print without the marker.
            Dim selectionIndicator As String = If(TypeOf node.Tag Is FileInfo AndAlso node.Checked, " (selected)", "")
            sb.AppendLine(indentation & prefix & nodeName & selectionIndicator)
        End If

        Dim childIndent As String = indentation & If(level > 0 AndAlso node.NextNode IsNot Nothing, "│   ", If(level > 0, "    ", ""))

        For Each childNode As TreeNode In node.Nodes
            AppendNodeToProjectTree(sb, childNode, level + 1)
        Next
    End Sub

    ''' <summary>
    ''' Depth-first, this returns True on the first checked node at any depth, whether file or
    ''' folder.
    ''' </summary>
    Public Function AnyItemsSelected(nodes As TreeNodeCollection) As Boolean
        For Each node As TreeNode In nodes
            If node.Checked Then Return True
            If AnyItemsSelected(node.Nodes) Then Return True
        Next
        Return False
    End Function

    Public Function ExtremeCompress(inputString As String) As String
        ' Removes every whitespace character and each listed punctuation mark, so "Hello, world
        ' (x)" becomes "Helloworldx".
        Return Regex.Replace(inputString, "[\s{}.,;:!?()=""'<>_]", "")
    End Function

    Public Function MinifyText(text As String) As String
        Dim result = Regex.Replace(text,
                                   "(?<!:)//.*|/\*[\s\S]*?\*/", "")
        result = Regex.Replace(result, "\s+", " ")
        ' Spaces around semicolons are removed, so "a ; b" becomes "a;b".
        result = Regex.Replace(result, "\s*;\s*", ";")
        Return result.Trim()
    End Function

End Class
