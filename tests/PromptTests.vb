Imports System.Xml.Linq

''' <summary>
''' xUnit creates an instance per test and disposes it afterwards. So every test in this class ends
''' with the project list deleted, and the next main-form start finds no list.
''' </summary>
Public Class PromptTests
    Implements IDisposable

    ''' <summary>Loading marks a project as last opened; the list is dropped so the next start asks nothing.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Path.Combine(SettingsFolder, "ProjectSettings.pfpx"))
    End Sub

    ''' <summary>Writes one ProjectSettings.pfpx entry per (name, compression) on the same folder, then starts the main window.</summary>
    Private Shared Function StartWithProjects(folder As String, ParamArray projects As (Name As String, Compression As Integer)()) As FormMain
        Directory.CreateDirectory(SettingsFolder)
        ' All entries share one folder and differ only in name and compression level. The whole
        ' file is overwritten, so entries from earlier tests are gone.
        Call New XDocument(New XElement("ProjectSettings",
            projects.Select(Function(p) New XElement("ProjectType", New XAttribute("name", p.Name), New XAttribute("innerProjectPath", ""),
                New XElement("FileInclusion", New XElement("Mode", "IncludeAll")),
                New XElement("LastOpenedPath", folder), New XElement("IsLastOpenedProject", "FALSE"),
                New XElement("CompressionLevel", p.Compression), New XElement("ShortSequence", 0))))).Save(Path.Combine(SettingsFolder, "ProjectSettings.pfpx"))
        ' The main window starts only after the file is saved, so it reads exactly these entries.
        Return StartMainForm()
    End Function

    Private Shared Sub LoadProject(form As FormMain, name As String, Optional expandAll As Boolean = True)
        ' The name must match an entry written by StartWithProjects, because selection is by item
        ' text.
        form.cmbProjectType.SelectedItem = name
        form.btnSelectProject.PerformClick()
        Dim until As Date = Date.Now.AddSeconds(5)
        ' A Do…Loop While runs at least once. It pumps until the tree has a root or five seconds
        ' pass. On a timeout, Nodes(0) below throws.
        Do
            Pump(50)
        Loop While form.TreeView1.Nodes.Count = 0 AndAlso Date.Now < until
        ' Expanding lets the tests reach files in nested folders. Callers that pass False exercise
        ' the collapsed tree instead.
        If expandAll Then form.TreeView1.Nodes(0).ExpandAll()
        Pump(50)
    End Sub

    Private Shared Function NodeOf(form As FormMain, fileName As String) As TreeNode
        ' Nodes are matched by the FileInfo in the Tag, not by the node text. Folder nodes and
        ' text with suffixes such as "(selected)" therefore do not matter. The result is Nothing
        ' when no file matches.
        Return form.GetAllNodes(form.TreeView1.Nodes).FirstOrDefault(Function(n) TypeOf n.Tag Is FileInfo AndAlso DirectCast(n.Tag, FileInfo).Name = fileName)
    End Function

    ''' <summary>The prompt layout settings at their first-run values.</summary>
    Private Shared Sub DefaultLayout()
        ' Tests call this both before their own changes and in Finally, so each one starts and
        ' ends on the same layout.
        Settings.IncludeProjectTree = False : Settings.IncludeSelectedFilesOnly = True : Settings.IncludeSeparatorLines = True
        Settings.IncludePathInHeader = False : Settings.UseRelativePath = False : Settings.DontIncludeEmptyFiles = False
        Settings.UseCustomFileHeader = False : Settings.IncludeFileNameInHeader = False : Settings.CustomFileHeaderText = "Content for the Prompt"
    End Sub

    Private Shared Sub Generate(form As FormMain)
        ' Set up before the click, so any message shown during generation is closed and the click
        ' can return.
        DismissMessages()
        form.btnGeneratePrompt.PerformClick()
        Pump(100)
    End Sub

    <Fact>
    Public Sub CreatePromptConsolidatesPrePromptAndTickedFiles()
        Dim folder As String = MakeProjectFolder()
        ' The file holds a single space. The assertion that its header is absent shows that
        ' whitespace-only content counts as empty when DontIncludeEmptyFiles is on.
        File.WriteAllText(Path.Combine(folder, "empty.txt"), " ")
        Dim form As FormMain = StartWithProjects(folder, ("Create", 0))
        LoadProject(form, "Create")
        NodeOf(form, "helper.vb").Checked = True
        NodeOf(form, "empty.txt").Checked = True
        DefaultLayout()
        Settings.IncludeProjectTree = True : Settings.IncludePathInHeader = True : Settings.UseRelativePath = True
        Settings.DontIncludeEmptyFiles = True : Settings.UseCustomFileHeader = True : Settings.IncludeFileNameInHeader = True
        Settings.CustomFileHeaderText = "FILE:"
        Try
            ' The placeholder is expected to be replaced by the project name, so the text becomes
            ' "Review Create".
            form.txtPrompt.Text = "Review {{PROJECT_NAME}}"
            Generate(form)

            Dim text As String = form.txtConsolidatedPrompt.Text
            Assert.StartsWith("Review Create", text)
            Assert.Contains("Project Tree:", text)
            Assert.Contains("helper.vb (selected)", text)
            ' Worked trace of the header: separator line, then the custom text "FILE:" plus the
            ' file name, then a path relative to "<Project Root>" with src and deep. Carriage
            ' returns are stripped so the check holds for either line-ending style.
            Assert.Contains("-----------------------------------" & vbLf & "FILE: helper.vb" & vbLf & "Path: <Project Root>" & Path.DirectorySeparatorChar & "src" & Path.DirectorySeparatorChar & "deep", text.Replace(vbCr, ""))
            Assert.Contains("Class Helper", text)
            Assert.DoesNotContain("FILE: empty.txt", text)
            Assert.Equal(text, Clipboard.GetText())
            Assert.StartsWith("Word Cnt: ", form.lblStatus.Text)
            ' The history file stores the pre-prompt as typed, with the placeholder unexpanded.
            Assert.Contains(">Review {{PROJECT_NAME}}</Prompt>", File.ReadAllText(Path.Combine(SettingsFolder, "PromptShortcuts.pfpx")))

            ' To a text file instead: the save dialog (pre-filled from the setting) is accepted.
            Dim target As String = Path.Combine(folder, "out.txt")
            Settings.ConsolidatedPromptFilePath = target
            ' With this menu item checked, output goes to a file instead of the prompt box.
            form.ToolStripMenuItem13.Checked = True
            form.txtConsolidatedPrompt.Clear()
            ' The poll must start before Generate opens the dialog. Its ticks run on the UI
            ' thread, inside the dialog's message loop.
            AcceptSaveDialog("Save Consolidated Prompt")
            Generate(form)
            Assert.Equal(text, File.ReadAllText(target))
            ' After writing to the file, the prompt box stays empty.
            Assert.Equal("", form.txtConsolidatedPrompt.Text)
        Finally
            DefaultLayout()
            Settings.ConsolidatedPromptFilePath = ""
            form.Dispose()
        End Try
    End Sub

    ''' <summary>Presses the accept button of the file dialog titled title once it shows.</summary>
    Private Shared Sub AcceptSaveDialog(title As String)
        ' A Windows Forms timer, because it ticks on the UI thread even while a modal dialog's
        ' loop is running.
        Dim poll As New Timer() With {.Interval = 50}
        AddHandler poll.Tick, Sub()
                                  Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Text = title)
                                  If dialog Is Nothing Then Return
                                  ' Disposing the timer before clicking makes the accept happen
                                  ' once. If the dialog never shows, the timer keeps polling.
                                  poll.Dispose()
                                  dialog.AcceptButton.PerformClick()
                              End Sub
        poll.Start()
    End Sub

    <Fact>
    Public Sub CreatePromptRefusesWithNothingTickedAndNoPrePrompt()
        Dim form As FormMain = StartWithProjects(MakeProjectFolder(), ("Refuse", 0))
        LoadProject(form, "Refuse")
        form.txtPrompt.Clear()
        Dim turnedRed As Boolean = False
        ' The flag latches: once the panel has been red, a later change back to another colour
        ' does not clear it.
        AddHandler form.SplitContainer1.Panel1.BackColorChanged, Sub(s, e) turnedRed = turnedRed OrElse form.SplitContainer1.Panel1.BackColor = Color.Red
        Dim message As String = Nothing
        WhenShown(Of CustomMessageBox)(Sub(box)
                                           message = box.txtMessageBox.Text
                                           box.Close()
                                       End Sub)
        form.btnGeneratePrompt.PerformClick()

        Assert.Equal("Please select an item from the Project tree or type in the Pre-prompt.", message)
        Assert.True(turnedRed)
        Assert.Equal("", form.txtConsolidatedPrompt.Text)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub HistoryButtonsStepThroughEarlierPrePrompts()
        Directory.CreateDirectory(SettingsFolder)
        ' The entries are written out of date order. The assertions below expect them to be
        ' stepped by date, newest first, not in file order.
        File.WriteAllText(Path.Combine(SettingsFolder, "PromptShortcuts.pfpx"),
            "<Prompts><Shortcuts/><History>" &
            "<Prompt date=""2024-01-01 10:00:00"" IsPinned=""False"">oldest</Prompt>" &
            "<Prompt date=""2024-01-03 10:00:00"" IsPinned=""False"">newest</Prompt>" &
            "<Prompt date=""2024-01-02 10:00:00"" IsPinned=""False"">middle</Prompt>" &
            "</History></Prompts>")
        Dim form As FormMain = StartWithProjects(MakeProjectFolder(), ("History", 0))

        Assert.Equal("newest", form.txtPrompt.Text)
        form.btnPrevPromptinHistory.PerformClick()
        Assert.Equal("middle", form.txtPrompt.Text)
        form.btnPrevPromptinHistory.PerformClick()
        Assert.Equal("oldest", form.txtPrompt.Text)
        form.btnNextPromptinHistory.PerformClick()
        Assert.Equal("middle", form.txtPrompt.Text)

        ' A prompt created in this session joins the list as its newest entry.
        LoadProject(form, "History", False)
        ' Generating records "today" as the newest entry, so Previous goes to "newest" and Next
        ' comes back to "today".
        form.txtPrompt.Text = "today" : Generate(form)
        form.btnPrevPromptinHistory.PerformClick()
        Assert.Equal("newest", form.txtPrompt.Text)
        form.btnNextPromptinHistory.PerformClick()
        Assert.Equal("today", form.txtPrompt.Text)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub CopyTreeStructureInsertsTheTreeIntoThePrePrompt()
        Dim form As FormMain = StartWithProjects(MakeProjectFolder(), ("Tree", 0))
        LoadProject(form, "Tree", expandAll:=False)
        NodeOf(form, "readme.md").Checked = True
        form.txtPrompt.Text = "Look: "
        ' With the caret at the end, the inserted tree follows "Look: ".
        form.txtPrompt.SelectionStart = form.txtPrompt.TextLength
        DefaultLayout()
        Settings.IncludeSelectedFilesOnly = False
        Try
            form.ToolStripMenuItem8.PerformClick()

            Dim text As String = form.txtPrompt.Text.Replace(vbCr, "")
            ' With IncludeSelectedFilesOnly off, the whole top level is listed: the src folder,
            ' then readme.md marked selected. The folder is listed even though the tree was never
            ' expanded.
            Assert.StartsWith("Look: Project Tree:" & vbLf & "-----------------------------------" & vbLf & "<Project Root>" & vbLf & "  ├── src" & vbLf & "  └── readme.md (selected)", text)
            Assert.DoesNotContain("DUMMY", text)
        Finally
            DefaultLayout()
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DynamicVariableMenusInsertKeysAtTheCaret()
        Dim form As FormMain = StartWithProjects(MakeProjectFolder(), ("Vars", 0))
        form.txtPrompt.Text = "ab"
        ' The caret sits between "a" and "b", so each insertion below lands in the middle.
        form.txtPrompt.SelectionStart = 1
        form.DynamicVariablesToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = "{{PROJECT_NAME}}").PerformClick()
        Assert.Equal("a{{PROJECT_NAME}}b", form.txtPrompt.Text)

        Settings.ShowDynamicVarsInPrePrompt = True
        Try
            Dim menu As ContextMenuStrip = form.txtPrompt.ContextMenuStrip
            ' The menu is shown and messages pumped so its items exist and respond before they are
            ' clicked.
            menu.Show(form.txtPrompt, Point.Empty)
            Pump(50)
            menu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "{{DATETIME}}").PerformClick()
            menu.Close()
            Assert.Equal("a{{PROJECT_NAME}}{{DATETIME}}b", form.txtPrompt.Text)
            ' Paste puts the caret right after the pasted lines, before "b".
            Clipboard.SetText("x" & vbCrLf & "y")
            menu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Paste").PerformClick()
            Assert.EndsWith("yb", form.txtPrompt.Text)
            ' The caret is expected one position before the end, right before the final "b".
            Assert.Equal(form.txtPrompt.Text.Length - 1, form.txtPrompt.SelectionStart)
        Finally
            Settings.ShowDynamicVarsInPrePrompt = False
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TypingSuggestsFileNamesAndTicksNamedFiles()
        Dim form As FormMain = StartWithProjects(MakeProjectFolder(), ("Suggest", 0))
        LoadProject(form, "Suggest")
        Settings.AutoRecommendFilesFromTree = True
        Settings.AutoSelectFilesFromTree = True
        Try
            form.txtPrompt.Text = "fix hel"
            form.txtPrompt.SelectionStart = form.txtPrompt.TextLength
            ' Setting SelectedText at the caret acts as typed input, so the suggestion logic sees
            ' "fix help" after an edit.
            form.txtPrompt.SelectedText = "p"
            Pump(50)
            ' The suggestion list is looked up by name among the prompt box's sibling controls.
            Dim list As ListBox = DirectCast(form.txtPrompt.Parent.Controls("lstSuggestions"), ListBox)
            Assert.True(list.Visible)
            Assert.Equal("helper.vb", list.Items(0).ToString())

            ' Setting the whole text to a sentence naming a file ticks that file and hides the
            ' suggestions.
            form.txtPrompt.Text = "fix main.vb please"
            Assert.True(NodeOf(form, "main.vb").Checked)
            Assert.False(list.Visible)
        Finally
            Settings.AutoRecommendFilesFromTree = False
            Settings.AutoSelectFilesFromTree = False
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub IdentifyDebugFilesTicksAndColoursNamedFiles()
        Dim form As FormMain = StartWithProjects(MakeProjectFolder(), ("Debug", 0))
        LoadProject(form, "Debug", expandAll:=False)
        ' The text names helper.vb the way a stack trace does. The tree was not expanded, so the
        ' file must be found in its folder.
        form.txtPrompt.Text = "NullReferenceException at Helper.New in helper.vb:line 2"
        DismissMessages()
        form.btnIdentifyDebugfiles.PerformClick()

        Dim node As TreeNode = NodeOf(form, "helper.vb")
        Assert.True(node.Checked)
        ' Identified files are both ticked and coloured LightCoral.
        Assert.Equal(Color.LightCoral, node.BackColor)
        ' The folders on the way are loaded, not replaced: their other files stay in the tree.
        Assert.False(NodeOf(form, "main.vb").Checked)
        ' Exactly one helper.vb node shows that loading the folder did not add a duplicate.
        Assert.Single(form.GetAllNodes(form.TreeView1.Nodes), Function(n) n.Text = "helper.vb")
        form.Dispose()
    End Sub

    <Fact>
    Public Sub PrePromptIsRememberedPerProject()
        Dim form As FormMain = StartWithProjects(MakeProjectFolder(), ("One", 0), ("Two", 0))
        Settings.RememberPromptSpecificToProject = True
        Try
            ' Switching projects stores the current prompt under the project being left. A project
            ' with no stored prompt shows an empty box.
            form.cmbProjectType.SelectedItem = "One"
            form.txtPrompt.Text = "prompt of one"
            form.cmbProjectType.SelectedItem = "Two"
            Assert.Equal("", form.txtPrompt.Text)
            form.txtPrompt.Text = "prompt of two"
            form.cmbProjectType.SelectedItem = "One"
            Assert.Equal("prompt of one", form.txtPrompt.Text)
            form.cmbProjectType.SelectedItem = "Two"
            Assert.Equal("prompt of two", form.txtPrompt.Text)
        Finally
            Settings.RememberPromptSpecificToProject = False
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CompressionLevelOfTheProjectShapesTheOutput()
        Dim form As FormMain = StartWithProjects(MakeProjectFolder(), ("Light", 1), ("Extreme", 2))
        DefaultLayout()
        Dim outputs As New List(Of String)
        For Each name In {"Light", "Extreme"}
            LoadProject(form, name)
            NodeOf(form, "main.vb").Checked = True
            ' The double space, comma and parentheses make the two compression levels give
            ' different output.
            form.txtPrompt.Text = "Fix  it, (now)"
            Generate(form)
            outputs.Add(form.txtConsolidatedPrompt.Text)
        Next

        ' Light (1) collapses runs of whitespace, including line breaks, to a single space.
        ' Extreme (2) removes all whitespace and also the comma, parentheses and dot, but keeps
        ' the hyphen separator lines.
        Assert.Equal("Fix it, (now) ----------------------------------- Contents of main.vb ----------------------------------- Module Main End Module", outputs(0))
        Assert.Equal("Fixitnow-----------------------------------Contentsofmainvb-----------------------------------ModuleMainEndModule", outputs(1))
        form.Dispose()
    End Sub
End Class
