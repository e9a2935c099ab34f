Imports System.Reflection
Imports System.Xml.Linq

''' <summary>
''' Exercises tree context menus, prompt lists and prompt shortcut dialogs against one project named
''' DialogsB. Settings files are written directly as XML literals before the main window starts.
''' </summary>
Public Class DialogTestsB
    Implements IDisposable

    ''' <summary>
    ''' Both the project entry and the prompts tied to it use this name; prompts of another type,
    ''' such as Other, are expected to stay hidden.
    ''' </summary>
    Private Const ProjectName As String = "DialogsB"

    ''' <summary>
    ''' A loaded project is marked as last opened, and the next start would wait on its question.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deleting the whole file removes the last-opened mark along with the project.
        File.Delete(Path.Combine(SettingsFolder, "ProjectSettings.pfpx"))
        ' Resets the external editor settings that FileContextMenuEditsOpensAndLocates turns on,
        ' since they live in the shared user settings.
        Global.PromptFusion.My.MySettings.Default.OpenWithExternalEditor = False
        Global.PromptFusion.My.MySettings.Default.ExternalEditorPath = ""
    End Sub

    ''' <summary>
    ''' Writes one project for folder, starts the main window, selects the project and loads it.
    ''' </summary>
    Private Shared Function OpenProject(folder As String) As FormMain
        WriteProject(folder)
        Dim form As FormMain = StartMainForm()
        form.cmbProjectType.SelectedItem = ProjectName
        form.btnSelectProject.PerformClick()
        ' Waits for a root node tagged with DirectoryInfo, not just any node, so the tree shows
        ' the loaded folder before a test looks up nodes.
        WaitFor(Function() form.TreeView1.Nodes.Count > 0 AndAlso TypeOf form.TreeView1.Nodes(0).Tag Is DirectoryInfo)
        Return form
    End Function

    Private Shared Sub WriteProject(folder As String)
        ' Same entry shape as DialogTestsA writes: include all, no inner path, compression 0, not
        ' last opened. The embedded expressions insert the name and folder as escaped XML.
        SaveData("ProjectSettings.pfpx", <ProjectSettings>
                                             <ProjectType name=<%= ProjectName %> innerProjectPath="">
                                                 <FileInclusion><Mode>IncludeAll</Mode></FileInclusion>
                                                 <LastOpenedPath><%= folder %></LastOpenedPath>
                                                 <IsLastOpenedProject>FALSE</IsLastOpenedProject>
                                                 <CompressionLevel>0</CompressionLevel>
                                                 <ShortSequence>0</ShortSequence>
                                             </ProjectType>
                                         </ProjectSettings>)
    End Sub

    Private Shared Sub SaveData(fileName As String, data As XElement)
        ' Created first because XElement.Save does not create missing folders.
        Directory.CreateDirectory(SettingsFolder)
        data.Save(Path.Combine(SettingsFolder, fileName))
    End Sub

    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim until As Date = Date.Now.AddSeconds(10)
        ' Checks before each pump, so an already true condition returns at once; the deadline ends
        ' the loop in any case.
        Do Until condition() OrElse Date.Now > until
            Pump(50)
        Loop
        ' The final check turns a timeout into a failed assertion rather than a silent return.
        Assert.True(condition())
    End Sub

    ''' <summary>
    ''' The node at a path of node texts under the root, expanding folders on the way.
    ''' </summary>
    Private Shared Function FindNode(form As FormMain, ParamArray names As String()) As TreeNode
        ' Starts at the first root node; a call with no names returns the root itself.
        Dim node As TreeNode = form.TreeView1.Nodes(0)
        For Each name In names
            ' Expanding first makes a folder list its children before they are searched.
            node.Expand()
            ' StartsWith is used because a file node's text can carry more after the name, as the
            ' checks that split on a space show. The first match wins, and no match throws.
            node = node.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text.StartsWith(name))
        Next
        Return node
    End Function

    ''' <summary>
    ''' Right-clicks node as the tree reports it and returns the menu the main window shows.
    ''' </summary>
    Private Shared Function RightClick(form As FormMain, node As TreeNode) As ContextMenuStrip
        ' Raises the tree's node click as a right click at (5, 5), which is what makes the main
        ' window bring up its context menu.
        Raise(form.TreeView1, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, 5, 5))
        ' Reads the private static list of tool strips kept by ToolStripManager; it holds weak
        ' references, and collected ones yield Nothing.
        Dim strips = DirectCast(GetType(ToolStripManager).GetField("toolstrips", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), List(Of WeakReference))
        ' Takes the last live ContextMenuStrip carrying "Select Dependencies ...", the newest such
        ' menu. The same lookup serves folder nodes, so their menu carries that item as well.
        Return strips.Select(Function(w) TryCast(w.Target, ContextMenuStrip)).Last(Function(m) m IsNot Nothing AndAlso m.Items.Cast(Of ToolStripItem)().Any(Function(i) i.Text = "Select Dependencies ..."))
    End Function

    ''' <summary>
    ''' Raises a mouse event of control as Windows Forms does (its protected On... method).
    ''' </summary>
    Private Shared Sub Raise(control As Control, onMethod As String, ParamArray args As Object())
        ' The On... methods are protected, hence the non-public lookup on the runtime type; a
        ' wrong name makes GetMethod return Nothing and Invoke throw.
        control.GetType().GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, args)
    End Sub

    ''' <summary>
    ''' Clicks the list row index at x pixels from its left edge, or from its right edge when x is negative.
    ''' </summary>
    Private Shared Sub ClickRow(list As ListBox, index As Integer, x As Integer)
        Dim row As Rectangle = list.GetItemRectangle(index)
        ' For a row spanning x 0 to 200, x = -10 clicks at 190, near its right end, and x = 10
        ' clicks at 10; the click is vertically centred in the row.
        Raise(list, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, If(x < 0, row.Right + x, row.Left + x), row.Top + row.Height \ 2, 0))
    End Sub

    Private Shared Sub ClickItem(menu As ContextMenuStrip, text As String)
        ' First throws unless an item has exactly that text, so ellipses must match as written,
        ' "..." or "…".
        menu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = text).PerformClick()
        ' Gives work started by the click time to run before the next step.
        Pump(100)
    End Sub

    Private Shared Function StubLog() As String
        ' The variable names a file where launched external commands are logged. When it is unset,
        ' File.Exists(Nothing) is False and the log reads as empty.
        Dim logPath As String = Environment.GetEnvironmentVariable("PROMPTFUSION_STUB_LOG")
        Return If(File.Exists(logPath), File.ReadAllText(logPath), "")
    End Function

    <Fact>
    Public Sub FileContextMenuEditsOpensAndLocates()
        Dim folder As String = MakeProjectFolder()
        Dim mainPath As String = Path.Combine(folder, "src", "main.vb")
        Dim argsPath As String = Path.Combine(folder, "editor-args.txt")
        Dim editorPath As String = Path.Combine(folder, "editor.sh")
        ' The editor is a shell script that writes its arguments to argsPath; echo ends with a
        ' line feed, which the wait below takes as a sign the write is done.
        File.WriteAllText(editorPath, "#!/bin/sh" & vbLf & "echo ""$@"" > '" & argsPath & "'" & vbLf)
        ' The script needs the execute bit to be started directly, so chmod runs first and the
        ' test waits for it to exit.
        Process.Start("chmod", "+x " & editorPath).WaitForExit()
        Dim settings = Global.PromptFusion.My.MySettings.Default
        settings.OpenWithExternalEditor = True
        settings.ExternalEditorPath = editorPath
        Dim form As FormMain = OpenProject(folder)
        Dim main As TreeNode = FindNode(form, "src", "main.vb")

        ' Single fails unless exactly one Quick Editor form is open.
        ClickItem(RightClick(form, main), "Quick Editor ...")
        Dim editor = Application.OpenForms.OfType(Of QuickEditorForm)().Single()
        editor.txtEditor.Text = "Module Changed" & vbLf & "End Module"
        editor.btnSave.PerformClick()
        editor.Close()
        ' Saving writes the text as typed, with its line feed and no trailing newline.
        Assert.Equal("Module Changed" & vbLf & "End Module", File.ReadAllText(mainPath))

        ' The three actions start outside processes, so the test waits for their traces together:
        ' the script's output file and the logged explorer call.
        ClickItem(RightClick(form, main), "Open in External Editor")
        ClickItem(RightClick(form, main), "Open With ...")
        ClickItem(RightClick(form, main), "Locate File")
        WaitFor(Function() File.Exists(argsPath) AndAlso File.ReadAllText(argsPath).Contains(vbLf) AndAlso StubLog().Contains("explorer.exe /select," & mainPath))
        ' Trim removes echo's line feed; the editor received the full file path as its only
        ' argument.
        Assert.Equal(mainPath, File.ReadAllText(argsPath).Trim())
        Assert.Contains("rundll32.exe shell32.dll,OpenAs_RunDLL " & mainPath, StubLog())
        form.Dispose()
    End Sub

    <Fact>
    Public Sub FileContextMenuSelectsDependenciesAndExcludes()
        Dim folder As String = MakeProjectFolder()
        ' main.vb mentions readme.md and data.vb in a comment and helper.vb in an import line;
        ' a.vb is another .vb file that main.vb does not name.
        File.WriteAllText(Path.Combine(folder, "src", "main.vb"), "' see readme.md and data.vb" & vbLf & "' import ""helper.vb""" & vbLf)
        File.WriteAllText(Path.Combine(folder, "src", "a.vb"), "' a.vb, found only inside data.vb")
        Dim form As FormMain = OpenProject(folder)
        ' The counts are captured inside the handler and checked after the dialog closes.
        Dim method1Count, method2Count As Integer
        WhenShown(Of FormDependencySelector)(Sub(d)
                                                 method1Count = d.ClbDependencies.Items.Count
                                                 ' Switching to method 2 refills the list. The test
                                                 ' expects two candidates under method 1 and one
                                                 ' under method 2, and ticks that single one.
                                                 d.RbMethod2.Checked = True
                                                 method2Count = d.ClbDependencies.Items.Count
                                                 d.ClbDependencies.SetItemChecked(0, True)
                                                 d.BtnOK.PerformClick()
                                             End Sub)
        ClickItem(RightClick(form, FindNode(form, "src", "main.vb")), "Select Dependencies ...")
        Assert.Equal({2, 1}, {method1Count, method2Count})
        ' The pick ticks helper.vb in src/deep, although main.vb names it without a folder.
        Assert.True(FindNode(form, "src", "deep", "helper.vb").Checked)
        Dim project = XDocument.Load(Path.Combine(SettingsFolder, "ProjectSettings.pfpx")).Root.Element("ProjectType")
        ' The method and the picked dependency are stored under the project entry; this path uses
        ' forward slashes, unlike the exclusions checked later.
        Assert.Equal("Method2", project.Element("DependencyMethod").Value)
        Assert.Equal("src/deep/helper.vb", project.Element("DependencySelections").Element("SourceFile").Element("Dependency").@path)

        ' Each exclusion asks for confirmation, so an OK answer is queued before the menu click.
        WhenShown(Of CustomMessageBox)(Sub(box) box.btnOK.PerformClick())
        DismissMessages()
        ClickItem(RightClick(form, FindNode(form, "readme.md")), "Exclude file type")
        ' Excluding the .md type rebuilds the tree; the wait ends when no root child starts with
        ' readme.
        WaitFor(Function() form.TreeView1.Nodes.Count > 0 AndAlso Not form.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().Any(Function(n) n.Text.StartsWith("readme")))
        WhenShown(Of CustomMessageBox)(Sub(box) box.btnOK.PerformClick())
        DismissMessages()
        ClickItem(RightClick(form, FindNode(form, "src", "main.vb")), "Exclude file")
        ' FindNode is called again inside the condition because the rebuild replaces the node
        ' objects.
        WaitFor(Function() form.TreeView1.Nodes.Count > 0 AndAlso Not FindNode(form, "src").Nodes.Cast(Of TreeNode)().Any(Function(n) n.Text.StartsWith("main")))
        Dim files = XDocument.Load(Path.Combine(SettingsFolder, "ProjectSettings.pfpx")).Root.Element("ProjectType").Element("FileInclusion").Element("IncludeAllExceptions").Element("files")
        ' Exclusions are kept in the order made: the extension first, then the file path relative
        ' to the project with a backslash.
        Assert.Equal({".md", "src\main.vb"}, files.Elements().Select(Function(e) e.Value))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub FolderContextMenuCreatesLocatesExpandsAndExcludes()
        Dim folder As String = MakeProjectFolder()
        Dim form As FormMain = OpenProject(folder)
        Dim src As TreeNode = FindNode(form, "src")

        ' This menu text ends in the single ellipsis character, not three dots.
        ClickItem(RightClick(form, src), "Expand All …")
        Dim deep As TreeNode = src.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "deep")
        Assert.True(deep.IsExpanded)
        ' After Expand All, deep is open and its first child is helper.vb, so the nested level was
        ' loaded too.
        Assert.StartsWith("helper.vb", deep.Nodes(0).Text)

        ClickItem(RightClick(form, src), "Locate")
        ' The trailing line feed makes the check match the exact folder path, not a longer one
        ' starting with it; a folder is located without /select.
        WaitFor(Function() StubLog().Contains("explorer.exe " & Path.Combine(folder, "src") & vbLf))

        WhenShown(Of CustomMessageBox)(Sub(box) box.btnOK.PerformClick())
        DismissMessages()
        ClickItem(RightClick(form, deep), "Exclude folder")
        WaitFor(Function() form.TreeView1.Nodes.Count > 0 AndAlso Not FindNode(form, "src").Nodes.Cast(Of TreeNode)().Any(Function(n) n.Text = "deep"))
        Dim folders = XDocument.Load(Path.Combine(SettingsFolder, "ProjectSettings.pfpx")).Root.Element("ProjectType").Element("FileInclusion").Element("IncludeAllExceptions").Element("folders")
        ' Folder exclusions are stored as paths relative to the project, with a backslash.
        Assert.Equal("src\deep", folders.Element("folder").Value)

        ' The new file shows; the excluded folder beside it stays hidden.
        WhenShown(Of CustomInputBox)(Sub(box)
                                         box.txtInput.Text = "notes.txt"
                                         box.btnOK.PerformClick()
                                     End Sub)
        DismissMessages()
        ' src is looked up again because the exclusion rebuilt the tree.
        src = FindNode(form, "src")
        ClickItem(RightClick(form, src), "New File ...")
        Assert.True(File.Exists(Path.Combine(folder, "src", "notes.txt")))
        ' Splitting on a space keeps only the name of each node text. Sorted, just main.vb and
        ' notes.txt remain, so deep stays hidden after the refresh.
        Assert.Equal({"main.vb", "notes.txt"}, src.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text.Split(" "c)(0)).OrderBy(Function(t) t))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub PlusLoadsSavedAndHistoryPrePromptsMinusClears()
        ' Hidden has type Other and must never appear. The other three mix this project's prompt
        ' with Universal ones, and only the two "Code - " titles carry frequency and last-read
        ' values.
        SaveData("PromptsList.pfpx", <Prompts><Pre-prompts>
                 <Prompt ProjectType="Other"><Title>Hidden</Title><Description>hidden</Description></Prompt>
                 <Prompt ProjectType=<%= ProjectName %>><Title>Code - Review</Title><Description>Review this</Description><LastRead>2024-01-01 10:00:00</LastRead><Frequency>1</Frequency></Prompt>
                 <Prompt ProjectType="Universal"><Title>Code - Explain</Title><Description>Explain this</Description><LastRead>2023-01-01 10:00:00</LastRead><Frequency>5</Frequency></Prompt>
                 <Prompt ProjectType="Universal"><Title>Plain</Title><Description>plain</Description></Prompt>
             </Pre-prompts></Prompts>)
        ' Three history entries, the newest one pinned; Shortcuts stays empty.
        SaveData("PromptShortcuts.pfpx", <Prompts><Shortcuts/><History>
                 <Prompt date="2024-01-01 10:00:00" IsPinned="False">older entry</Prompt>
                 <Prompt date="2024-02-01 10:00:00" IsPinned="False">newer entry</Prompt>
                 <Prompt date="2024-03-01 10:00:00" IsPinned="True">pinned entry</Prompt>
             </History></Prompts>)
        Dim form As FormMain = OpenProject(MakeProjectFolder())
        Dim seen As New List(Of String)
        ' Records the list's titles in display order as one comma-joined string per call.
        Dim titles = Sub(list As FormPromptList) seen.Add(String.Join(",", list.lstPrompts.Items.Cast(Of PromptItem)().Select(Function(p) p.Title)))

        WhenShown(Of FormPromptList)(Sub(list)
                                         seen.Add(String.Join(",", list.cbPromptCategories.Items.Cast(Of String)()))
                                         titles(list)
                                         ' By frequency, Explain (5) leads Review (1), and Plain,
                                         ' with none, comes last. By last read, Review (2024)
                                         ' leads Explain (2023). The third click returns to file
                                         ' order.
                                         For sortOrder = 1 To 3 ' Frequency, LastRead, Regular
                                             list.btnSort.PerformClick()
                                             titles(list)
                                         Next
                                         ' Categories offered are All and Code; Plain, with no " -
                                         ' " in its title, drops out of Code.
                                         list.cbPromptCategories.SelectedItem = "Code"
                                         titles(list)
                                         ' Index 1 of the filtered list is Code - Explain, whose
                                         ' text goes to the prompt box.
                                         list.lstPrompts.SelectedIndex = 1
                                         list.btnOk.PerformClick()
                                     End Sub)
        form.btnAddtoPrePrompt.PerformClick()
        Assert.Equal({"All,Code", "Code - Review,Code - Explain,Plain", "Code - Explain,Code - Review,Plain",
                      "Code - Review,Code - Explain,Plain", "Code - Review,Code - Explain,Plain", "Code - Review,Code - Explain"}, seen)
        Assert.Equal("Explain this", form.txtPrompt.Text)
        Dim explain = XDocument.Load(Path.Combine(SettingsFolder, "PromptsList.pfpx")).Descendants("Prompt").Single(Function(p) p.<Title>.Value = "Code - Explain")
        ' Choosing it raised its stored frequency from 5 to 6.
        Assert.Equal("6", explain.<Frequency>.Value)

        seen.Clear()
        WhenShown(Of FormPromptList)(Sub(list)
                                         ' History lists all three entries, with the pinned one
                                         ' previewed.
                                         list.rbPromptHistory.Checked = True
                                         seen.Add(list.lstPrompts.Items.Count & " " & list.txtPromptPreview.Text)
                                         list.btnSearch.PerformClick()
                                         ' Typing "older" narrows the list to one entry, which is
                                         ' then previewed.
                                         list.txtSearchHistory.Text = "older"
                                         seen.Add(list.lstPrompts.Items.Count & " " & list.txtPromptPreview.Text)
                                         ' Pins the entry shown; the next click ends the search.
                                         list.btnPinSelected.PerformClick()
                                         list.btnSearch.PerformClick()
                                         ' A search left typed is dropped when the mode changes.
                                         list.btnSearch.PerformClick()
                                         list.txtSearchHistory.Text = "pinned"
                                         list.rbSavedPreprompts.Checked = True
                                         list.rbPromptHistory.Checked = True
                                         ' In edit mode a row click marks it for deletion; row 1
                                         ' here is newer entry, the one the final file check finds
                                         ' gone.
                                         list.btnEditMode.PerformClick()
                                         ClickRow(list.lstPrompts, 1, 10)
                                         WhenShown(Of CustomMessageBox)(Sub(box) box.btnOK.PerformClick())
                                         list.btnDeleteSelected.PerformClick()
                                         seen.Add(list.lstPrompts.Items.Count & " " & list.txtPromptPreview.Text)
                                         list.btnEditMode.PerformClick()
                                         WhenShown(Of FormPinnedPromptsDialog)(Sub(pinned)
                                                                                   ' The pinned dialog lists the originally pinned
                                                                                   ' entry and the newly pinned older entry.
                                                                                   seen.Add(String.Join(",", pinned.lstPrompts.Items.Cast(Of String)()))
                                                                                   WhenShown(Of CustomMessageBox)(Sub(box) box.btnOK.PerformClick())
                                                                                   ' Clicking 10 pixels inside the right end of row 0
                                                                                   ' unpins pinned entry after the queued confirmation,
                                                                                   ' leaving older entry for btnSelect to send to the
                                                                                   ' prompt box.
                                                                                   ClickRow(pinned.lstPrompts, 0, -10)
                                                                                   seen.Add(String.Join(",", pinned.lstPrompts.Items.Cast(Of String)()))
                                                                                   pinned.btnSelect.PerformClick()
                                                                               End Sub)
                                         list.btnShowPinned.PerformClick()
                                     End Sub)
        form.btnAddtoPrePrompt.PerformClick()
        Assert.Equal({"3 pinned entry", "1 older entry", "2 pinned entry", "pinned entry,older entry", "older entry"}, seen)
        Assert.Equal("older entry", form.txtPrompt.Text)
        Dim history = XDocument.Load(Path.Combine(SettingsFolder, "PromptShortcuts.pfpx")).Descendants("Prompt").Select(Function(p) p.Value & "=" & p.@IsPinned)
        ' Final state: older entry pinned, pinned entry no longer pinned, newer entry deleted.
        Assert.Equal({"older entry=True", "pinned entry=False"}, history)

        ' The minus button empties the prompt box.
        form.btnRemovefromPrePrompt.PerformClick()
        Assert.Equal("", form.txtPrompt.Text)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ManageSavedPrePromptsAddsEditsMovesAndDeletes()
        ' The temp folder serves only as a project folder; these tests never load the project and
        ' need just DialogsB in the project list.
        WriteProject(Path.GetTempPath())
        SaveData("PromptsList.pfpx", <Prompts><Pre-prompts>
                 <Prompt ProjectType=<%= ProjectName %>><Title>A</Title><Description>a</Description></Prompt>
                 <Prompt ProjectType=<%= ProjectName %>><Title>B</Title><Description>b</Description></Prompt>
                 <Prompt ProjectType=<%= ProjectName %>><Title>C</Title><Description>c</Description></Prompt>
                 <Prompt ProjectType="Universal"><Title>U</Title><Description>u</Description></Prompt>
             </Pre-prompts></Prompts>)
        Dim form As FormMain = StartMainForm()
        WhenShown(Of FormManagePrompts)(Sub(manage)
                                            ' Selecting the project lists its prompts A, B, C, and
                                            ' U is offered as well, since it is selected later.
                                            manage.cbProjects.SelectedItem = ProjectName
                                            manage.lstPrePrompts.SelectedIndex = 2
                                            ' Moving C up gives A, C, B; moving A down then gives
                                            ' C, A, B.
                                            manage.btnMoveUp.PerformClick()
                                            manage.lstPrePrompts.SelectedIndex = 0
                                            manage.btnMoveDown.PerformClick()
                                            ' Editing B and saving replaces it in place with B2
                                            ' and text b2.
                                            manage.lstPrePrompts.SelectedItem = "B"
                                            manage.txtPrepromptName.Text = "B2"
                                            manage.txtPromptContent.Text = "b2"
                                            DismissMessages()
                                            manage.btnSavePrompt.PerformClick()
                                            ' With universal ticked, the added prompt is stored
                                            ' with ProjectType Universal, not DialogsB.
                                            manage.chkIsUniversal.Checked = True
                                            manage.btnAddPrompt.PerformClick()
                                            manage.txtPrepromptName.Text = "New"
                                            manage.txtPromptContent.Text = "new"
                                            DismissMessages()
                                            manage.btnSavePrompt.PerformClick()
                                            manage.lstPrePrompts.SelectedItem = "U"
                                            ' Deleting U asks for confirmation, answered in
                                            ' advance.
                                            WhenShown(Of CustomMessageBox)(Sub(box) box.btnOK.PerformClick())
                                            manage.btnDeletePrompt.PerformClick()
                                            manage.Close()
                                        End Sub)
        form.ToolStripMenuItem5.PerformClick()
        Dim saved = XDocument.Load(Path.Combine(SettingsFolder, "PromptsList.pfpx")).Descendants("Prompt").Select(Function(p) p.@ProjectType & ":" & p.<Title>.Value & "=" & p.<Description>.Value)
        ' Expected file order: C, A, B2 of this project, then the new universal prompt, with U
        ' gone.
        Assert.Equal({ProjectName & ":C=c", ProjectName & ":A=a", ProjectName & ":B2=b2", "Universal:New=new"}, saved)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub QuickSaveStoresThePrePromptUnderATitle()
        WriteProject(Path.GetTempPath())
        ' An empty Pre-prompts list, so the single prompt found afterwards is the quick-saved one.
        SaveData("PromptsList.pfpx", <Prompts><Pre-prompts/></Prompts>)
        Dim form As FormMain = StartMainForm()
        form.txtPrompt.Text = "quick text"
        WhenShown(Of CustomInputBox)(Sub(box)
                                         box.txtInput.Text = "Quick title"
                                         box.btnOK.PerformClick()
                                     End Sub)
        DismissMessages()
        ' ProcessCmdKey is protected, so Raise calls it with a WM_KEYDOWN (&H100) message and
        ' Ctrl+Q, as a key press would reach it. The prompt is then saved under the current
        ' project type.
        Raise(form.txtPrompt, "ProcessCmdKey", Message.Create(form.txtPrompt.Handle, &H100, IntPtr.Zero, IntPtr.Zero), Keys.Control Or Keys.Q)
        Dim saved = XDocument.Load(Path.Combine(SettingsFolder, "PromptsList.pfpx")).Descendants("Prompt").Single()
        Assert.Equal({ProjectName, "Quick title", "quick text"}, {saved.@ProjectType, saved.<Title>.Value, saved.<Description>.Value})
        form.Dispose()
    End Sub

    <Fact>
    Public Sub PromptShortcutsAreManagedAndInsertedFromTheMenu()
        WriteProject(Path.GetTempPath())
        SaveData("PromptShortcuts.pfpx", <Prompts><Shortcuts><Prompt>one</Prompt><Prompt>two</Prompt></Shortcuts><History/></Prompts>)
        Dim form As FormMain = StartMainForm()
        ' Re-read on each call, since the menu items change when the shortcuts change.
        Dim shortcutItems = Function() form.PromptsToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().Where(Function(i) i.Text.StartsWith("Prompt Shortcut ")).ToList()
        ' Items are numbered from 1 in file order and show each shortcut's text.
        Assert.Equal({"Prompt Shortcut 1: one", "Prompt Shortcut 2: two"}, shortcutItems().Select(Function(i) i.Text))
        WhenShown(Of FormManagePromptShortcuts)(Sub(manage)
                                                    ' Trace: adding gives one, two, three; editing index
                                                    ' 0 gives uno, two, three; moving index 2 up gives
                                                    ' uno, three, two; moving index 0 down gives three,
                                                    ' uno, two; deleting index 2 leaves three, uno.
                                                    manage.btnAddPrompt.PerformClick()
                                                    manage.txtPromptContent.Text = "three"
                                                    DismissMessages()
                                                    manage.btnSavePrompt.PerformClick()
                                                    manage.lstPromptShortcuts.SelectedIndex = 0
                                                    manage.txtPromptContent.Text = "uno"
                                                    DismissMessages()
                                                    manage.btnSavePrompt.PerformClick()
                                                    manage.lstPromptShortcuts.SelectedIndex = 2
                                                    manage.btnMoveUp.PerformClick()
                                                    manage.lstPromptShortcuts.SelectedIndex = 0
                                                    manage.btnMoveDown.PerformClick()
                                                    manage.lstPromptShortcuts.SelectedIndex = 2
                                                    WhenShown(Of CustomMessageBox)(Sub(box) box.btnOK.PerformClick())
                                                    manage.btnDeletePrompt.PerformClick()
                                                    manage.Close()
                                                End Sub)
        form.ToolStripMenuItem6.PerformClick()
        Assert.Equal({"three", "uno"}, XDocument.Load(Path.Combine(SettingsFolder, "PromptShortcuts.pfpx")).Descendants("Shortcuts").Elements().Select(Function(p) p.Value))
        Assert.Equal({"Prompt Shortcut 1: three", "Prompt Shortcut 2: uno"}, shortcutItems().Select(Function(i) i.Text))
        shortcutItems()(1).PerformClick()
        ' The shortcut text is added after a line break, even into an empty prompt box.
        Assert.Equal(Environment.NewLine & "uno", form.txtPrompt.Text)

        ' With the file gone the dialog says so, opens empty and saves a new file.
        File.Delete(Path.Combine(SettingsFolder, "PromptShortcuts.pfpx"))
        ' A timer polls every 50 ms for the visible message box, found by its type name, because
        ' it comes up inside the menu click below.
        Dim notFound As New Timer() With {.Interval = 50}
        AddHandler notFound.Tick, Sub()
                                      Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm")
                                      If box Is Nothing Then Return
                                      ' Disposing the timer at the first hit keeps it from closing
                                      ' later boxes or queuing the dialog answer twice.
                                      notFound.Dispose()
                                      box.Close()
                                      ' The manage dialog answer is queued only after the message
                                      ' is closed, so it applies to the dialog that opens next.
                                      WhenShown(Of FormManagePromptShortcuts)(Sub(manage)
                                                                                  manage.btnAddPrompt.PerformClick()
                                                                                  manage.txtPromptContent.Text = "fresh"
                                                                                  DismissMessages()
                                                                                  manage.btnSavePrompt.PerformClick()
                                                                                  manage.Close()
                                                                              End Sub)
                                  End Sub
        ' Started before the click, so the timer is already running when the message appears.
        notFound.Start()
        form.ToolStripMenuItem6.PerformClick()
        ' The new file holds only the shortcut added here.
        Assert.Equal({"fresh"}, XDocument.Load(Path.Combine(SettingsFolder, "PromptShortcuts.pfpx")).Descendants("Shortcuts").Elements().Select(Function(p) p.Value))
        form.Dispose()
    End Sub
End Class
