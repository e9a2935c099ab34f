' Finds which other files in the caller's project tree are referred to by one chosen file, lets
' the user pick among them, and ticks the picked files in that tree. The constructor flattens the
' tree, reads the selected file and runs one of two detection strategies, picked by a per-project
' setting. It stores the result in _originalDependencies and reports through HasDependencies
' whether anything was found. Load builds the extension boxes and checked list from that result
' and restores earlier picks from the XML settings file. Changing strategy or sort order rebuilds
' the list, and OK writes the strategy and checked items back before ticking tree nodes.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Linq

Public Class FormDependencySelector
    ''' <summary>
    ''' The caller's tree; its root tag gives the project root, its nodes are scanned for candidate
    ''' files, and ApplySelections ticks nodes in it.
    ''' </summary>
    Private _mainTreeView As TreeView
    ''' <summary>
    ''' Every node of the tree in parent-before-children order, built once in the constructor; this
    ''' order breaks ties in both detection methods and in ResolveBestCandidate.
    ''' </summary>
    Private _allTreeNodes As List(Of TreeNode)
    ''' <summary>
    ''' Full paths of detected dependencies in the order the strategy returned them (earliest
    ''' position in the file first). It stays Nothing when the constructor gives up early, and Load
    ''' and PopulateDependenciesList test for that. Sorting builds a separate display list, so this
    ''' order is kept.
    ''' </summary>
    Private _originalDependencies As List(Of String)
    ''' <summary>
    ''' One box per distinct lower-case extension among the dependencies, rebuilt whenever the
    ''' strategy changes.
    ''' </summary>
    Private _extensionCheckboxes As List(Of CheckBox)
    ''' <summary>
    ''' Empty when the first top-level node is not a folder; GetRelativePath then returns full paths
    ''' unchanged, so settings keys become absolute paths.
    ''' </summary>
    Private _projectRootPath As String
    Private _selectedNodePath As String
    Private _projectName As String
    ''' <summary>
    ''' Key of this file's SourceFile element in the settings file, relative to _projectRootPath.
    ''' </summary>
    Private _selectedNodeRelativePath As String
    ''' <summary>
    ''' Stays True until the constructor finishes, so setting RbMethod1 or RbMethod2 there does not
    ''' make MethodRadioButton_CheckedChanged run detection a second time.
    ''' </summary>
    Private _isInitializing As Boolean = True


    Public Sub New(selectedNode As TreeNode, treeView As TreeView, projectName As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        _mainTreeView = treeView
        _projectName = projectName
        ' Only the first top-level node is consulted for the root folder.
        If _mainTreeView.Nodes.Count > 0 AndAlso TypeOf _mainTreeView.Nodes(0).Tag Is DirectoryInfo Then
            _projectRootPath = CType(_mainTreeView.Nodes(0).Tag, DirectoryInfo).FullName
        Else
            _projectRootPath = String.Empty
        End If
        _allTreeNodes = GetAllTreeNodes(treeView.Nodes)
        ' Nodes tagged with neither FileInfo nor DirectoryInfo give an empty path, which ends
        ' construction with no dependencies and no message.
        _selectedNodePath = GetNodePath(selectedNode)
        If String.IsNullOrEmpty(_selectedNodePath) Then
            _HasDependencies = False
            _isInitializing = False
            Return
        End If
        _selectedNodeRelativePath = GetRelativePath(_selectedNodePath, _projectRootPath)
        Try
            ' Folder nodes pass GetNodePath, so they are turned away here with a message.
            ' GetAttributes throws for a path that no longer exists or cannot be read; the catch
            ' treats that as no dependencies without telling the user.
            If File.GetAttributes(_selectedNodePath).HasFlag(FileAttributes.Directory) Then
                CustomMessageBox.ShowMessage("Please select a file to find its dependencies.", "Select a File", True, 3000, CustomMessageBox.MessageType.Info)
                _HasDependencies = False
                _isInitializing = False
                Return
            End If
        Catch ex As Exception
            _HasDependencies = False
            _isInitializing = False
            Return
        End Try
        ' Any stored value other than "Method2", including the default, selects the first
        ' strategy.
        Dim savedMethod = LoadSavedMethod()
        If savedMethod = "Method2" Then
            RbMethod2.Checked = True
        Else
            RbMethod1.Checked = True
        End If
        Dim dependencies As List(Of String)
        If RbMethod1.Checked Then
            dependencies = FindDependenciesMethod1(_selectedNodePath, _allTreeNodes)
        Else
            dependencies = FindDependenciesMethod2(_selectedNodePath, _allTreeNodes)
        End If

        ' With nothing found, _originalDependencies stays Nothing, so Load builds neither boxes
        ' nor list.
        If dependencies Is Nothing OrElse dependencies.Count = 0 Then
            CustomMessageBox.ShowMessage("No direct dependencies found in the selected file.", "Dependencies", True, 3000, CustomMessageBox.MessageType.Info)
            _HasDependencies = False
            _isInitializing = False
            Return
        End If
        _originalDependencies = dependencies
        _HasDependencies = True
        _isInitializing = False
    End Sub

    Private Sub FormDependencySelector_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Construction ended early, so there is nothing to show.
        If _originalDependencies Is Nothing Then
            Return
        End If
        _extensionCheckboxes = New List(Of CheckBox)()
        ' Extensions are lower-cased so ".VB" and ".vb" share one box; files without an extension
        ' get no box but still appear in the list.
        Dim uniqueExtensions = _
            _originalDependencies.Select(Function(d) Path.GetExtension(d).ToLower()).Where(Function(ext) Not String.IsNullOrEmpty(ext)). _
            Distinct().OrderBy(Function(ext) ext)
        For Each ext In uniqueExtensions
            Dim cb As New CheckBox With {.Text = ext, .Tag = ext, .AutoSize = True, .Margin = New Padding(3)}
            AddHandler cb.CheckedChanged, AddressOf ExtensionCheckBox_CheckedChanged
            PnlExtensions.Controls.Add(cb)
            _extensionCheckboxes.Add(cb)
        Next
        PopulateDependenciesList()
        ' Must follow PopulateDependenciesList, since it ticks existing list items by index.
        ApplySavedFileSelections()
        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' Both SaveSettings and ApplySelections read ClbDependencies.CheckedItems, so they run
        ' before the form closes.
        SaveSettings()
        ApplySelections()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs for a change on either button; which strategy is used depends only on RbMethod1.Checked
    ''' at that moment.
    ''' </summary>
    Private Sub MethodRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles RbMethod1.CheckedChanged, RbMethod2.CheckedChanged
        If _isInitializing Then
            Return
        End If

        ' HasDependencies is set only in the constructor, so a form that found nothing cannot gain
        ' results here, and a strategy that finds nothing afterwards leaves it True.
        If Not HasDependencies Then
            Return
        End If
        If _selectedNodePath Is Nothing OrElse _allTreeNodes Is Nothing Then
            Return
        End If

        Dim newDependencies As List(Of String)
        If RbMethod1.Checked Then
            newDependencies = FindDependenciesMethod1(_selectedNodePath, _allTreeNodes)
        Else
            newDependencies = FindDependenciesMethod2(_selectedNodePath, _allTreeNodes)
        End If

        If newDependencies Is Nothing OrElse newDependencies.Count = 0 Then
            ' An empty list rather than Nothing makes PopulateDependenciesList clear the box
            ' instead of returning early.
            _originalDependencies = New List(Of String)()
        Else
            _originalDependencies = newDependencies
        End If
        If _extensionCheckboxes IsNot Nothing Then
            ' The old boxes are disposed, which also takes them out of the panel.
            _extensionCheckboxes.ForEach(Sub(cb) cb.Dispose())
            _extensionCheckboxes.Clear()
        End If
        ' Removes anything still left in the panel before the new boxes are added.
        PnlExtensions.Controls.Clear()
        Dim uniqueExtensions = _
            _originalDependencies.Select(Function(d) Path.GetExtension(d).ToLower()). _
            Where(Function(ext) Not String.IsNullOrEmpty(ext)).Distinct().OrderBy(Function(ext) ext)
        For Each ext In uniqueExtensions
            Dim cb As New CheckBox With {.Text = ext, .Tag = ext, .AutoSize = True, .Margin = New Padding(3)}
            AddHandler cb.CheckedChanged, AddressOf ExtensionCheckBox_CheckedChanged
            PnlExtensions.Controls.Add(cb)
            If _extensionCheckboxes Is Nothing Then
                _extensionCheckboxes = New List(Of CheckBox)()
            End If
            _extensionCheckboxes.Add(cb)
        Next
        ' Ticks on paths found by both strategies survive through PopulateDependenciesList; saved
        ' selections are not reapplied here.
        PopulateDependenciesList()
    End Sub

    ''' <summary>
    ''' Rebuilds ClbDependencies from _originalDependencies in the chosen sort order, carrying over
    ''' tick marks by path text, compared without regard to case.
    ''' </summary>
    Private Sub PopulateDependenciesList()
        If _originalDependencies Is Nothing Then
            Return
        End If

        ClbDependencies.BeginUpdate()
        Dim currentlyCheckedItems As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each item In ClbDependencies.CheckedItems
            currentlyCheckedItems.Add(item.ToString())
        Next
        ClbDependencies.Items.Clear()
        Dim displayList As List(Of String)
        ' Example: "b.cs", "a.vb", "c.cs" order by extension then file name as b.cs, c.cs, a.vb.
        If RbSortByExt.Checked Then
            displayList = _originalDependencies.OrderBy(Function(s) Path.GetExtension(s)).ThenBy(Function(s) Path.GetFileName(s)).ToList()
        ElseIf RbSortByRelativePath.Checked Then
            ' Sorts on the project-relative path, ignoring case, so files group by folder.
            displayList = _originalDependencies.OrderBy(Function(fullPath) GetRelativePath(fullPath, _projectRootPath), StringComparer.OrdinalIgnoreCase).ToList()
        Else
            ' Appearance order is the detection order, earliest mention in the file first.
            displayList = New List(Of String)(_originalDependencies)
        End If
        For Each dependency In displayList
            ClbDependencies.Items.Add(dependency, currentlyCheckedItems.Contains(dependency))
        Next
        ClbDependencies.EndUpdate()
    End Sub

    Private Sub SortRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles RbSortByExt.CheckedChanged, RbSortByAppearance.CheckedChanged, _
        RbSortByRelativePath.CheckedChanged
        ' Each switch raises the event for the button losing its check too; testing Checked
        ' rebuilds the list once.
        Dim rb = TryCast(sender, RadioButton)
        If rb IsNot Nothing AndAlso rb.Checked Then
            PopulateDependenciesList()
        End If
    End Sub

    ''' <summary>
    ''' Sets every list item with this box's extension to the box's state, overriding manual ticks;
    ''' ticking items by hand does not change the box.
    ''' </summary>
    Private Sub ExtensionCheckBox_CheckedChanged(sender As Object, e As EventArgs)
        Dim checkBox = TryCast(sender, CheckBox)
        If checkBox IsNot Nothing Then
            Dim extension As String = checkBox.Tag.ToString()
            Dim isChecked As Boolean = checkBox.Checked
            ClbDependencies.BeginUpdate()
            For i = 0 To ClbDependencies.Items.Count - 1
                ' Compared without regard to case because the box's Tag holds the lower-cased
                ' extension.
                If Path.GetExtension(ClbDependencies.Items(i).ToString()).Equals(extension, StringComparison.OrdinalIgnoreCase) Then
                    ClbDependencies.SetItemChecked(i, isChecked)
                End If
            Next
            ClbDependencies.EndUpdate()
        End If
    End Sub

    Private Sub LnkSelectAll_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LnkSelectAll.LinkClicked
        For i = 0 To ClbDependencies.Items.Count - 1
            ClbDependencies.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub LnkUnselectAll_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LnkUnselectAll.LinkClicked
        For i = 0 To ClbDependencies.Items.Count - 1
            ClbDependencies.SetItemChecked(i, False)
        Next
    End Sub

    ''' <summary>
    ''' Returns the full path from a file or folder tag, or an empty string for any other tag.
    ''' </summary>
    Private Function GetNodePath(node As TreeNode) As String
        If TypeOf node.Tag Is FileInfo Then
            Return CType(node.Tag, FileInfo).FullName
        End If
        If TypeOf node.Tag Is DirectoryInfo Then
            Return CType(node.Tag, DirectoryInfo).FullName
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Searches the selected file's text for each other tree file, by its bare name and by its path
    ''' relative to the selected file. The earliest hit of either becomes that file's position, and
    ''' results are ordered by it. An unreadable or blank file gives an empty list.
    ''' </summary>
    Private Function FindDependenciesMethod1(selectedFilePath As String, allNodes As List(Of TreeNode)) As List(Of String)
        Dim dependencies As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Dim fileContent As String
        Try
            fileContent = File.ReadAllText(selectedFilePath)
        Catch ex As Exception
            Return New List(Of String)()
        End Try
        If String.IsNullOrWhiteSpace(fileContent) Then
            Return New List(Of String)()
        End If
        Dim selectedFileUri As New Uri(selectedFilePath)
        For Each node As TreeNode In allNodes
            If TypeOf node.Tag Is FileInfo Then
                Dim dependencyFileInfo As FileInfo = CType(node.Tag, FileInfo)
                If dependencyFileInfo.FullName.Equals(selectedFilePath, StringComparison.OrdinalIgnoreCase) Then
                    Continue For
                End If
                ' A path listed twice in the tree is searched only once.
                If dependencies.ContainsKey(dependencyFileInfo.FullName) Then
                    Continue For
                End If
                Dim minIndex As Integer = Integer.MaxValue
                Dim fileName As String = dependencyFileInfo.Name
                ' Word boundaries stop partial names: "Utils.vb" is found in "load Utils.vb;" but
                ' not inside "MyUtils.vb".
                Dim namePattern As String = "\b" & Regex.Escape(fileName) & "\b"
                Dim nameMatch As Match = Regex.Match(fileContent, namePattern, RegexOptions.IgnoreCase)
                If nameMatch.Success Then
                    minIndex = Math.Min(minIndex, nameMatch.Index)
                End If
                Dim depFileUri As New Uri(dependencyFileInfo.FullName)
                ' Relative to the selected file's URI: from C:\p\src\a.vb to C:\p\lib\b.vb this
                ' gives "../lib/b.vb", and a file in the same folder gives just "b.vb". Unescaping
                ' turns %20 back into spaces.
                Dim relativePath As String = Uri.UnescapeDataString(selectedFileUri.MakeRelativeUri(depFileUri).ToString())
                ' Either separator matches, and like the name the path must not run on into a
                ' longer word on either side.
                Dim relPattern As String = "(?<!\w)" & Regex.Escape(relativePath).Replace("/", "[\\/]") & "(?!\w)"
                ' With the separator class, "../lib/b.vb" also matches "..\lib\b.vb" in the text.
                Dim relMatch As Match = Regex.Match(fileContent, relPattern, RegexOptions.IgnoreCase)
                If relMatch.Success Then
                    minIndex = Math.Min(minIndex, relMatch.Index)
                End If
                ' Only files found by at least one pattern are kept, keyed to their earliest hit.
                If minIndex < Integer.MaxValue Then
                    dependencies.Add(dependencyFileInfo.FullName, minIndex)
                End If
            End If
        Next
        ' OrderBy is stable, so files with the same position keep tree order.
        Return dependencies.OrderBy(Function(kvp) kvp.Value). _
                            Select(Function(kvp) kvp.Key).ToList()
    End Function

    ''' <summary>
    ''' Finds trigger keywords of many languages, then looks for quoted path literals within a
    ''' window around each one. Each literal's file name must match a tree file, and same-named
    ''' files are resolved to one full path. Each dependency is keyed to the index of the first
    ''' trigger whose window produced it.
    ''' </summary>
    Private Function FindDependenciesMethod2(selectedFilePath As String, allNodes As List(Of TreeNode)) As List(Of String)
        Dim dependencies As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Dim fileContent As String
        Try
            fileContent = File.ReadAllText(selectedFilePath)
        Catch ex As Exception
            Return New List(Of String)()
        End Try
        If String.IsNullOrWhiteSpace(fileContent) Then
            Return New List(Of String)()
        End If

        ' File name to full paths; only literals whose last segment is in this index can become
        ' dependencies.
        Dim filesByName As Dictionary(Of String, List(Of String)) = BuildFileNameIndex(allNodes)
        If filesByName.Count = 0 Then
            Return New List(Of String)()
        End If

        Dim selectedDir As String = Path.GetDirectoryName(selectedFilePath)
        ' Case-insensitive alternation of include and link keywords; "url", "href" and "src" have
        ' no leading boundary, so they also match at the end of longer words.
        Dim triggersPattern As String = "(?i)(" & _
                                        "\brequire_once\b|\brequire\b|\binclude_once\b|\binclude\b|\brequire_relative\b|" & _
                                        "\bimport\b|\bfrom\b|\buses?\b|\buse\b|" & _
                                        "\$include\b|Module\.link\b|\bopen\b|\bfileIn\b|\bdoFile\b|\bload(?:-file)?\b|" & _
                                        "\baddpath\b|\bpreload\b|@import\b|url\b|href\b|src\b|data-main\b|xlink:href\b|" & _
                                        ":r\b|Import-Module\b|<script\b|<link\b|<xsl:include\b|<xsl:import\b|<!ENTITY\b)"
        Dim triggerRegex As New Regex(triggersPattern, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
        ' Three alternatives: a quoted value after href/src/data-main/xlink:href (group p), a
        ' url(...) with optional quotes (p2), or any quoted token shaped like a path with a 1 to 8
        ' character extension and an optional query or fragment (p3). The back-references make the
        ' closing quote match the opening one. Example: src="js/app.js?v=2" yields p =
        ' "js/app.js?v=2".
        Dim pathLiteralPattern As String = "(?is)" & _
                                            "(?:href|src|data-main|xlink:href)\s*=\s*(['""])(?<p>[^'"">\s]+)\1" & _
                                            "|url\(\s*(['""]?)(?<p2>[^'"")>]+)\2\s*\)" & _
                                            "|(['""])(?<p3>(?:[A-Za-z]:)?[A-Za-z0-9._\-/\\]+(?:\.[A-Za-z0-9]{1,8})(?:\?[^\s'"")>]*|#[^\s'"")>]*)?)\3"
        Dim pathLiteralRegex As New Regex(pathLiteralPattern, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
        Dim triggerMatches As MatchCollection = triggerRegex.Matches(fileContent)
        For Each m As Match In triggerMatches
            ' The window runs from 48 characters before the trigger to 800 after it, clipped to
            ' the text: a trigger at index 100 scans 52 to 900. Overlapping windows can see the
            ' same literal, and the first trigger keeps it.
            Dim start As Integer = Math.Max(0, m.Index - 48)
            Dim windowEnd As Integer = Math.Min(fileContent.Length, m.Index + 800)
            Dim window As String = fileContent.Substring(start, windowEnd - start)
            ' Depends on the trigger word and is used only to pick among same-named files.
            Dim preferExt As String() = InferPreferredExtensions(m.Value)
            Dim pathMatches As MatchCollection = pathLiteralRegex.Matches(window)
            For Each pm As Match In pathMatches
                ' Exactly one of the three named groups can succeed for a given match.
                Dim rawToken As String = If(pm.Groups("p").Success, pm.Groups("p").Value,
                                     If(pm.Groups("p2").Success, pm.Groups("p2").Value,
                                     If(pm.Groups("p3").Success, pm.Groups("p3").Value, Nothing)))
                If String.IsNullOrEmpty(rawToken) Then Continue For
                Dim cleaned As String = CleanPathToken(rawToken)
                If String.IsNullOrEmpty(cleaned) Then Continue For
                ' Only the last segment has to exist in the tree; the folder part only helps
                ' choose among same-named files.
                Dim fileTail As String = Path.GetFileName(cleaned)
                If String.IsNullOrEmpty(fileTail) Then Continue For
                If Not filesByName.ContainsKey(fileTail) Then Continue For
                Dim normalized As String = ResolveBestCandidate(cleaned, filesByName(fileTail), selectedDir, preferExt)
                If String.IsNullOrEmpty(normalized) Then Continue For
                ' A file that names itself is not its own dependency.
                If normalized.Equals(selectedFilePath, StringComparison.OrdinalIgnoreCase) Then Continue For
                If dependencies.ContainsKey(normalized) Then Continue For
                ' The trigger's position, not the literal's, orders the result.
                dependencies.Add(normalized, m.Index)
            Next
        Next
        Return dependencies.OrderBy(Function(kv) kv.Value).Select(Function(kv) kv.Key).ToList()
    End Function

    ''' <summary>
    ''' Maps each file name, ignoring case, to every full path that has it; a path listed twice in
    ''' the tree is added twice.
    ''' </summary>
    Private Function BuildFileNameIndex(allNodes As List(Of TreeNode)) As Dictionary(Of String, List(Of String))
        Dim index As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
        For Each node In allNodes
            If TypeOf node.Tag Is FileInfo Then
                Dim fi As FileInfo = CType(node.Tag, FileInfo)
                Dim full As String = fi.FullName
                Dim nameOnly As String = Path.GetFileName(full)
                If Not index.ContainsKey(nameOnly) Then
                    index(nameOnly) = New List(Of String)()
                End If
                index(nameOnly).Add(full)
            End If
        Next
        Return index
    End Function

    ''' <summary>
    ''' Example: " ./css/site.css?v=3#top" becomes ".\css\site.css": the text is cut at the first
    ''' "?" and then at the first "#", and forward slashes become backslashes.
    ''' </summary>
    Private Function CleanPathToken(token As String) As String
        Dim t As String = token.Trim()
        Dim qIndex As Integer = t.IndexOf("?"c)
        If qIndex >= 0 Then t = t.Substring(0, qIndex)
        Dim hIndex As Integer = t.IndexOf("#"c)
        If hIndex >= 0 Then t = t.Substring(0, hIndex)
        t = t.Replace("/", "\")
        Return t.Trim(" "c, """"c, "'"c)
    End Function

    Private Function InferPreferredExtensions(triggerText As String) As String()
        Dim tl As String = triggerText.ToLowerInvariant()
        If tl.Contains("<link") OrElse tl.Contains("@import") OrElse tl.Contains("href") Then
            Return New String() {".css", ".scss", ".sass", ".less", ".styl"}
        End If
        If tl.Contains("<script") OrElse tl.Contains("require") OrElse Regex.IsMatch(tl, "\bimport\b", RegexOptions.IgnoreCase) Then
            Return New String() {".js", ".mjs", ".jsx", ".ts", ".tsx"}
        End If
        Return New String() {}
    End Function

    ''' <summary>
    ''' Tries, in order: exact resolution of a ./ or ../ path, a candidate ending with the whole
    ''' path, one ending with the last two segments, a preferred extension, then the candidate
    ''' nearest the selected file's folder.
    ''' </summary>
    Private Function ResolveBestCandidate(captured As String,
                                          candidates As List(Of String),
                                          selectedDir As String,
                                          preferExt As String()) As String
        If candidates Is Nothing OrElse candidates.Count = 0 Then Return Nothing
        Dim norm As String = captured
        Try
            ' Only paths starting with ".\" or "..\" are resolved against the selected file's
            ' folder. If the result is no candidate, norm becomes that absolute path for the
            ' suffix tests below. GetFullPath failures are swallowed and the captured text kept.
            If norm.StartsWith(".\") OrElse norm.StartsWith("..\") Then
                Dim resolved As String = Path.GetFullPath(Path.Combine(selectedDir, norm))
                For Each c In candidates
                    If String.Equals(c, resolved, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                norm = resolved
            End If
        Catch
        End Try
        ' A bare file name skips the suffix tests.
        If norm.Contains("\") Then
            For Each c In candidates
                If c.EndsWith(norm, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Dim parts = norm.Split("\"c)
            If parts.Length > 1 Then
                ' Example: "a\b\c\d.js" gives "\c\d.js". The leading backslash keeps "lib\x.js"
                ' from matching a candidate in "mylib\x.js".
                Dim last2 As String = "\" & String.Join("\", parts.Skip(Math.Max(0, parts.Length - 2)))
                For Each c In candidates
                    If c.EndsWith(last2, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
            End If
        End If
        ' All candidates share the captured file name and so one extension. When that extension is
        ' preferred, the first candidate in tree order is returned and the distance step is
        ' skipped.
        If preferExt IsNot Nothing AndAlso preferExt.Length > 0 Then
            For Each c In candidates
                Dim e As String = Path.GetExtension(c).ToLowerInvariant()
                If preferExt.Contains(e) Then Return c
            Next
        End If
        ' The first candidate always beats Integer.MaxValue, because DirectoryDistance never
        ' returns more than Integer.MaxValue \ 2, so a non-empty list always yields a path; ties
        ' keep the earlier candidate.
        Dim best As String = Nothing
        Dim bestDist As Integer = Integer.MaxValue
        Dim baseDir As String = selectedDir
        For Each c In candidates
            Dim dist As Integer = DirectoryDistance(baseDir, Path.GetDirectoryName(c))
            If dist < bestDist Then
                bestDist = dist
                best = c
            End If
        Next
        Return best
    End Function

    ''' <summary>
    ''' Counts folders to climb from a to the common prefix plus folders to descend to b, comparing
    ''' segments without regard to case. Example: C:\p\src and C:\p\lib\x share 2 segments, giving
    ''' (3-2)+(4-2)=3. A missing folder gives Integer.MaxValue \ 2.
    ''' </summary>
    Private Function DirectoryDistance(a As String, b As String) As Integer
        If String.IsNullOrEmpty(a) OrElse String.IsNullOrEmpty(b) Then Return Integer.MaxValue \ 2
        Dim aParts() As String = a.TrimEnd("\"c).Split("\"c)
        Dim bParts() As String = b.TrimEnd("\"c).Split("\"c)
        Dim i As Integer = 0
        While i < aParts.Length AndAlso i < bParts.Length AndAlso String.Equals(aParts(i), bParts(i), StringComparison.OrdinalIgnoreCase)
            i += 1
        End While
        Return (aParts.Length - i) + (bParts.Length - i)
    End Function
    ''' <summary>
    ''' Applies the selected dependencies from the list to the main TreeView.
    ''' </summary>
    Private Sub ApplySelections()
        ' Only ticks nodes; unticked list items never untick anything in the tree.
        Dim checkedDependencies As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each item In ClbDependencies.CheckedItems
            checkedDependencies.Add(item.ToString())
        Next

        ' With nothing ticked, the tree is left untouched.
        If checkedDependencies.Count = 0 Then
            Return
        End If

        _mainTreeView.BeginUpdate()
        For Each node As TreeNode In _allTreeNodes
            If TypeOf node.Tag Is FileInfo Then
                Dim fullPath As String = CType(node.Tag, FileInfo).FullName
                If checkedDependencies.Contains(fullPath) Then
                    If Not node.Checked Then
                        node.Checked = True
                    End If
                End If
            End If
        Next
        _mainTreeView.EndUpdate()
    End Sub

    ''' <summary>
    ''' Recursively collects all TreeNode objects from a starting collection.
    ''' </summary>
    ''' <param name="treeNodes">The collection of TreeNodes to start from.</param>
    ''' <returns>A flat list of all TreeNodes.</returns>
    Private Function GetAllTreeNodes(treeNodes As TreeNodeCollection) As List(Of TreeNode)
        ' Depth-first, each parent before its children.
        Dim nodes As New List(Of TreeNode)
        For Each node As TreeNode In treeNodes
            nodes.Add(node)
            If node.Nodes.Count > 0 Then
                nodes.AddRange(GetAllTreeNodes(node.Nodes))
            End If
        Next
        Return nodes
    End Function

    ''' <summary>
    ''' Indicates whether the selected file has any dependencies.
    ''' </summary>
    Private _HasDependencies As Boolean

    Public ReadOnly Property HasDependencies As Boolean
        Get
            Return _HasDependencies
        End Get
    End Property

    ''' <summary>
    ''' Converts a full file path to a path relative to a project folder.
    ''' </summary>
    ''' <param name="filespec">The full path to the file.</param>
    ''' <param name="folder">The root folder to make the path relative to.</param>
    ''' <returns>The relative path.</returns>
    Private Function GetRelativePath(filespec As String, folder As String) As String
        ' Example: folder "C:\p" becomes "C:\p\" and "C:\p\src\a.vb" gives "src\a.vb". Without the
        ' trailing separator the Uri would treat "p" as a file, and the result would start with
        ' "p/". Any failure, such as a path that is not absolute, returns filespec unchanged.
        Try
            If String.IsNullOrEmpty(folder) Then
                Return filespec
            End If
            Dim pathUri As Uri = New Uri(filespec)
            If Not folder.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                folder += Path.DirectorySeparatorChar
            End If
            Dim folderUri As Uri = New Uri(folder)
            Return Uri.UnescapeDataString(folderUri.MakeRelativeUri(pathUri).ToString().Replace("/", Path.DirectorySeparatorChar))
        Catch
            Return filespec
        End Try
    End Function

    Private Sub MainTable_Paint(sender As Object, e As PaintEventArgs) Handles MainTable.Paint

    End Sub
    ''' <summary>
    ''' Gets the full path to the project settings file.
    ''' </summary>
    ''' <returns>The file path string.</returns>
    Private Function GetSettingsFilePath() As String
        ' One shared settings file; each project is a ProjectType element matched by its name
        ' attribute.
        Dim settingsFolder = Utils.GetPath(Utils.PathType.Settings)
        Return Path.Combine(settingsFolder, "ProjectSettings.pfpx")
    End Function

    ''' <summary>
    ''' Loads the dependency method ("Method1" or "Method2") from the project settings file.
    ''' </summary>
    ''' <returns>The saved method name, defaulting to "Method1".</returns>
    Private Function LoadSavedMethod() As String
        Try
            Dim settingsFilePath = GetSettingsFilePath()
            If Not File.Exists(settingsFilePath) Then Return "Method1"

            Dim xmlDoc As XDocument = XDocument.Load(settingsFilePath)
            Dim projectTypeElement = xmlDoc.Elements("ProjectSettings").Elements("ProjectType").
                                        FirstOrDefault(Function(x) x.@name = _projectName)
            If projectTypeElement Is Nothing Then Return "Method1"
            Dim methodElement = projectTypeElement.Elements("DependencyMethod").FirstOrDefault()
            If methodElement IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(methodElement.Value) Then
                Return methodElement.Value
            End If

        Catch ex As Exception
            ' Ignore errors and return default
        End Try
        Return "Method1"
    End Function

    ''' <summary>
    ''' Loads dependency selections from the project settings file and checks the corresponding items in the CheckedListBox.
    ''' </summary>
    ''' <remarks>
    ''' This method reads the selections for the current source file from the settings file and updates the state of the
    ''' checkboxes in the dependency list.
    ''' </remarks>
    Private Sub ApplySavedFileSelections()
        ' Only adds ticks, matching saved relative paths to the list without regard to case; saved
        ' paths no longer detected are ignored.
        If _originalDependencies Is Nothing OrElse _originalDependencies.Count = 0 Then Return
        Try
            Dim settingsPath As String = GetSettingsFilePath()
            If Not File.Exists(settingsPath) Then Return
            Dim xmlDoc As XDocument = XDocument.Load(settingsPath)
            Dim projectElement = xmlDoc.Elements("ProjectSettings").Elements("ProjectType").
                                    FirstOrDefault(Function(x) x.@name = _projectName)
            If projectElement Is Nothing Then Return
            ' Expected layout:
            ' ProjectSettings/ProjectType[@name]/DependencySelections/SourceFile[@path]/Dependency[@path].
            Dim sourceFileElement = projectElement.Elements("DependencySelections").Elements("SourceFile").
                                    FirstOrDefault(Function(sf) sf.@path = _selectedNodeRelativePath)
            If sourceFileElement Is Nothing Then Return
            Dim savedDependencyPaths As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each dependencyElement As XElement In sourceFileElement.Elements("Dependency")
                If dependencyElement.@path IsNot Nothing Then savedDependencyPaths.Add(dependencyElement.@path)
            Next
            If savedDependencyPaths.Count = 0 Then Return
            ClbDependencies.BeginUpdate()
            For i = 0 To ClbDependencies.Items.Count - 1
                Dim itemPath = ClbDependencies.Items(i).ToString()
                ' SaveSettings stores keys with this same GetRelativePath call, so saved and
                ' current paths compare alike.
                Dim relativePath = GetRelativePath(itemPath, _projectRootPath)
                If savedDependencyPaths.Contains(relativePath) Then
                    ClbDependencies.SetItemChecked(i, True)
                End If
            Next
            ClbDependencies.EndUpdate()
        Catch ex As Exception
            ' Ignore errors
        End Try
    End Sub

    ''' <summary>
    ''' Saves the currently selected dependencies to the project settings file.
    ''' </summary>
    ''' <remarks>
    ''' The method updates or adds the appropriate nodes in the settings file under
    ''' <c>DependencySelections</c> for the current source file.
    ''' </remarks>
    Private Sub SaveSettings()
        ' Does not create the settings file or this project's ProjectType element; if either is
        ' missing, nothing is saved, and every error is swallowed.
        Try
            Dim settingsFilePath As String = GetSettingsFilePath()
            If Not File.Exists(settingsFilePath) Then Return
            Dim xmlDoc As XDocument = XDocument.Load(settingsFilePath)
            Dim projectTypeElement = xmlDoc.Elements("ProjectSettings").Elements("ProjectType").
                                        FirstOrDefault(Function(x) x.@name = _projectName)
            If projectTypeElement Is Nothing Then Return

            Dim methodElement = projectTypeElement.Elements("DependencyMethod").FirstOrDefault()
            If methodElement Is Nothing Then
                methodElement = New XElement("DependencyMethod")
                projectTypeElement.Add(methodElement)
            End If
            ' Stores the strategy shown when OK was pressed, which the constructor reads next
            ' time.
            methodElement.Value = If(RbMethod1.Checked, "Method1", "Method2")
            Dim selectionsElement = projectTypeElement.Elements("DependencySelections").FirstOrDefault()
            If selectionsElement Is Nothing Then
                selectionsElement = New XElement("DependencySelections")
                projectTypeElement.Add(selectionsElement)
            End If
            Dim sourceFileElement = selectionsElement.Elements("SourceFile").FirstOrDefault(Function(sf) sf.@path = _selectedNodeRelativePath)
            If sourceFileElement Is Nothing Then
                sourceFileElement = New XElement("SourceFile", New XAttribute("path", _selectedNodeRelativePath))
                selectionsElement.Add(sourceFileElement)
            End If
            ' Removes all child nodes of this SourceFile but keeps its path attribute, so the
            ' saved set is exactly the current ticks.
            sourceFileElement.RemoveNodes()
            For Each checkedItem In ClbDependencies.CheckedItems
                Dim fullDependencyPath = checkedItem.ToString()
                Dim relativeDependencyPath = GetRelativePath(fullDependencyPath, _projectRootPath)
                Dim newDependencyElement As New XElement("Dependency", New XAttribute("path", relativeDependencyPath))
                sourceFileElement.Add(newDependencyElement)
            Next
            ' Writes the whole document back over the file.
            xmlDoc.Save(settingsFilePath)
        Catch ex As Exception
            ' Ignore errors
        End Try
    End Sub
End Class
