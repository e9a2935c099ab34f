Imports System.Xml.Linq

''' <summary>
''' The tests share one settings folder on disk and the application's user settings. Each test
''' therefore writes the project list it needs, and Dispose, which xUnit calls after every test,
''' resets what the tests leave behind.
''' </summary>
Public Class DialogTestsA
    Implements IDisposable

    ''' <summary>
    ''' Path of the project list that WriteProjects rewrites for each test and that Dispose empties
    ''' again.
    ''' </summary>
    Private Shared ReadOnly SettingsFile As String = Path.Combine(SettingsFolder, "ProjectSettings.pfpx")

    ''' <summary>Writes ProjectSettings.pfpx with one plain IncludeAll entry per (name, folder).</summary>
    Private Shared Sub WriteProjects(ParamArray projects As String())
        ' Created first because XElement.Save does not create missing folders; an existing folder
        ' is left as it is.
        Directory.CreateDirectory(SettingsFolder)
        Dim root As New XElement("ProjectSettings")
        ' Arguments come in name-folder pairs, so ("Alpha", a, "Gamma", a) yields two entries at i
        ' = 0 and i = 2. An odd count throws at projects(i + 1), and no arguments write an empty
        ' ProjectSettings root.
        For i As Integer = 0 To projects.Length - 1 Step 2
            root.Add(New XElement("ProjectType", New XAttribute("name", projects(i)), New XAttribute("innerProjectPath", ""),
                New XElement("FileInclusion", New XElement("Mode", "IncludeAll")),
                New XElement("LastOpenedPath", projects(i + 1)), New XElement("IsLastOpenedProject", "FALSE"),
                New XElement("CompressionLevel", 0), New XElement("ShortSequence", 0)))
        Next
        ' Overwrites any list left by an earlier test.
        root.Save(SettingsFile)
    End Sub

    ''' <summary>Selects the project in the combo, clicks Load and waits for the tree.</summary>
    Private Shared Sub LoadProject(form As FormMain, name As String)
        ' Setting SelectedItem to a name that is not in the combo leaves the selection unchanged;
        ' the load itself starts only with the button click.
        form.cmbProjectType.SelectedItem = name
        form.btnSelectProject.PerformClick()
        ' The click can return before the tree is filled, so the assertions that follow wait until
        ' population has ended.
        WaitForTree(form)
    End Sub

    Private Shared Sub WaitForTree(form As FormMain)
        ' Waits at most ten seconds and, unlike DialogTestsB.WaitFor, asserts nothing, so a tree
        ' still empty after that fails at the next assertion instead.
        Dim until As Date = Date.Now.AddSeconds(10)
        ' Do ... Loop While runs Pump(50) at least once, even when the tree is already filled; it
        ' keeps going while the tree has no nodes or the tree manager reports it is still
        ' populating, until the deadline.
        Do
            Pump(50)
        Loop While (form.TreeView1.Nodes.Count = 0 OrElse form._projectTreeManager.isPopulatingTreeView) AndAlso Date.Now < until
    End Sub

    ''' <summary>
    ''' Collects node texts depth first, with each parent before its children, so Root &gt; src &gt;
    ''' main.vb yields Root, src, main.vb.
    ''' </summary>
    Private Shared Function NodeTexts(nodes As TreeNodeCollection) As List(Of String)
        Dim texts As New List(Of String)
        For Each node As TreeNode In nodes
            texts.Add(node.Text)
            ' Expanding before recursing lets folders whose children appear only on expansion
            ' contribute them too; as a side effect, the whole tree ends up expanded.
            node.Expand()
            texts.AddRange(NodeTexts(node.Nodes))
        Next
        Return texts
    End Function

    ''' <summary>Leaves no project marked as last opened (a later start would ask to reopen it), no wizard settings, recent types, searches or pins.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' With no pairs, WriteProjects leaves an empty project list rather than deleting the file.
        WriteProjects()
        ' File.Delete does not throw when the file is already missing, so tests that never wrote
        ' it pass through.
        File.Delete(Path.Combine(SettingsFolder, "ApplicationSettings.pfpx"))
        ' The null-conditional skips collections the settings have not created yet.
        Global.PromptFusion.My.Settings.RecentSearches?.Clear()
        Global.PromptFusion.My.Settings.PinnedSearches?.Clear()
        Global.PromptFusion.My.Settings.RecentProjectTypes?.Clear()
    End Sub

    <Fact>
    Public Sub ManageProjectsAddsEditsDeletesAndMainListFollows()
        ' Alpha and Gamma share folderA; only the new project Beta uses folderB.
        Dim folderA As String = MakeProjectFolder(), folderB As String = MakeProjectFolder()
        ' notes.txt sits under src beside the .vb files, so it is the file the .vb-only exception
        ' must drop.
        File.WriteAllText(Path.Combine(folderB, "src", "notes.txt"), "Notes")
        WriteProjects("Alpha", folderA, "Gamma", folderA)
        Dim form As FormMain = StartMainForm()

        ' The handler is queued before the menu click at the end that opens the dialog; everything
        ' inside it runs while the dialog is up.
        WhenShown(Of FormManageProjects)(
            Sub(dlg)
                ' Add: the folder browser answers folderB, FormAddProject names it.
                WhenDialogShown(Of FolderBrowserDialog)(Sub(d) d.SelectedPath = folderB)
                ' Queued before btnAdd, which brings up the folder browser and then
                ' FormAddProject; the entry is named from name and type, as asserted next.
                WhenShown(Of FormAddProject)(Sub(add)
                                                 add.txtProjectName.Text = "Beta"
                                                 add.cboProjectType.Text = "Python Project"
                                                 add.chkAddShortcut.Checked = True
                                                 add.btnOK.PerformClick()
                                             End Sub)
                dlg.btnAdd.PerformClick()
                Assert.Equal("Beta - Python Project", dlg.txtName.Text)
                Assert.Equal(folderB, dlg.txtFolder.Text)
                ' Inner path src, inclusion index 1 and compression index 2 are checked after
                ' loading: ActiveCompressionLevel is 2 and only .vb files below src show.
                dlg.txtInnerPath.Text = "src"
                dlg.cmbInclusionMode.SelectedIndex = 1
                dlg.cmbCompression.SelectedIndex = 2
                ' Exceptions from the library: the VB.NET row of ProjectExtensions.pfpx.
                WhenShown(Of FormInclusionsExclusions)(
                    Sub(ex)
                        ' Picks the row whose first cell reads VB.NET; First throws if the library
                        ' has no such row, failing the test there.
                        WhenShown(Of Extensions)(Sub(library)
                                                     library.DataGridView1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value) = "VB.NET").Selected = True
                                                     library.btnOk.PerformClick()
                                                 End Sub)
                        ex.btnAddFromLibrary.PerformClick()
                        Assert.Contains(".vb", ex.lstFileExtensions.Items.Cast(Of String)())
                        ex.btnOK.PerformClick()
                    End Sub)
                dlg.btnExceptions.PerformClick()
                ' Rename the first, delete the second.
                dlg.lstProjects.SelectedIndex = 0
                dlg.txtName.Text = "Alpha Renamed"
                dlg.lstProjects.SelectedIndex = 1
                ' The confirmation answer is queued before the delete click that asks for it;
                ' DismissMessages covers any notice after it.
                WhenShown(Of CustomMessageBox)(Sub(box) box.btnOK.PerformClick())
                dlg.btnDelete.PerformClick()
                DismissMessages()
                dlg.btnSave.PerformClick()
                dlg.Close()
            End Sub)
        form.ManageProjectsToolStripMenuItem.PerformClick()

        ' Order follows the managed list: the renamed first entry, then the added one, with Gamma
        ' gone.
        Assert.Equal({"Alpha Renamed", "Beta - Python Project"}, form.cmbProjectType.Items.Cast(Of String)())
        Assert.Contains(form.ProjectsToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)(), Function(i) i.Text = "Beta - Python Project")
        LoadProject(form, "Beta - Python Project")
        Assert.Equal(2, FormMain.ActiveCompressionLevel)
        ' Inner path src, ExcludeAll with .vb as the exception: only the .vb files below src.
        Dim texts As List(Of String) = NodeTexts(form.TreeView1.Nodes)
        ' helper.vb lies in a subfolder of src and is found because NodeTexts expands every folder
        ' on the way.
        Assert.Contains("main.vb", texts)
        Assert.Contains("helper.vb", texts)
        ' notes.txt lies below src but is not .vb; readme.md is neither .vb nor below the inner
        ' path.
        Assert.DoesNotContain("notes.txt", texts)
        Assert.DoesNotContain("readme.md", texts)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ApplicationWizardWritesThePastedScaffold()
        ' folder backs the existing Alpha project; parent receives the Demo folder that the wizard
        ' creates.
        Dim folder As String = MakeProjectFolder(), parent As String = MakeProjectFolder()
        WriteProjects("Alpha", folder)
        Dim form As FormMain = StartMainForm()
        LoadProject(form, "Alpha")

        ' FormAddProject asks for the parent folder of the new project folder.
        WhenShown(Of FormAddProject)(Sub(add)
                                         WhenDialogShown(Of FolderBrowserDialog)(Sub(d) d.SelectedPath = parent)
                                         add.txtProjectName.Text = "Demo"
                                         add.cboProjectType.Text = "Python Project"
                                         add.btnOK.PerformClick()
                                     End Sub)
        DismissMessages() ' Project added
        WhenShown(Of FormApplicationWizard)(Sub(wizard)
                                                For page As Integer = 0 To 2 ' Description, type, options: the prompt is copied.
                                                    wizard.btnNextStep.PerformClick()
                                                Next
                                                Assert.Contains("<ProjectScaffold>", Clipboard.GetText())
                                                ' The user copies the LLM's answer, which the last page takes from the clipboard.
                                                Clipboard.SetText("Sure!" & vbLf & "<ProjectScaffold><Folder name=""app""><File name=""main.py""><![CDATA[print('hi')]]></File></Folder>" &
                                                                  "<File name=""README.md"">Notes</File></ProjectScaffold>")
                                                ' The pasted answer opens with chat text before the
                                                ' XML, so the page has to pick the ProjectScaffold
                                                ' element out of the surrounding text. The folder
                                                ' app holds main.py with a CDATA body, and README.md
                                                ' sits at the top level.
                                                wizard.btnNextStep.PerformClick()
                                                ' Complete blinks three times and keeps its own colour.
                                                Pump(4000)
                                                Assert.Equal(Color.FromArgb(192, 255, 192), wizard.btnNextStep.BackColor)
                                                DismissMessages() ' Success
                                                wizard.btnNextStep.PerformClick() ' Complete
                                            End Sub)
        form.mnuGenerateProjectScaffolding.PerformClick()
        ' The created project is then loaded into the tree, so the test waits as it would for a
        ' normal load.
        WaitForTree(form)

        Dim demo As String = Path.Combine(parent, "Demo")
        ' The CDATA body is expected verbatim, with no added whitespace, and plain element text
        ' likewise.
        Assert.Equal("print('hi')", File.ReadAllText(Path.Combine(demo, "app", "main.py")))
        Assert.Equal("Notes", File.ReadAllText(Path.Combine(demo, "README.md")))
        ' The new project becomes the selected entry, named from project name and type as in the
        ' manage test.
        Assert.Equal("Demo - Python Project", form.cmbProjectType.SelectedItem)
        Dim texts As List(Of String) = NodeTexts(form.TreeView1.Nodes)
        Assert.Contains("main.py", texts)
        Assert.Contains("README.md", texts)
        form.Dispose()
    End Sub

    ''' <summary>Opens Search and Select from the menu and lets answer fill it in.</summary>
    Private Shared Sub Search(form As FormMain, answer As Action(Of FormSearchandSelect))
        ' The answer is queued first because the dialog is opened by the menu click that follows.
        WhenShown(answer)
        form.SearchAndSelectToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub SearchAndSelectTicksFiltersAndKeepsRecentAndPinnedSearches()
        Dim folder As String = MakeProjectFolder()
        File.WriteAllText(Path.Combine(folder, "old.md"), "a needle")
        ' old.md matches the pattern but is dated two years back, so the date filter must drop it.
        File.SetLastWriteTime(Path.Combine(folder, "old.md"), Date.Now.AddYears(-2))
        ' "neeedle" still matches ne+dle, since e+ takes any run of e's.
        File.WriteAllText(Path.Combine(folder, "new.md"), "a neeedle")
        ' 20000 characters are about 19.5 KB, above the 10 KB minimum set later, while small.txt
        ' has one byte.
        File.WriteAllText(Path.Combine(folder, "big.txt"), New String("x"c, 20000))
        File.WriteAllText(Path.Combine(folder, "small.txt"), "x")
        ' far.md lies in src/deep, which is not expanded when the search runs, so the deep search
        ' must reach it.
        File.WriteAllText(Path.Combine(folder, "src", "deep", "far.md"), "a needle")
        WriteProjects("Alpha", folder)
        Dim form As FormMain = StartMainForm()
        LoadProject(form, "Alpha")
        ' Looks a node up by text across the whole tree through GetAllNodes and gives Nothing when
        ' no node has that text.
        Dim node = Function(name As String) form.GetAllNodes(form.TreeView1.Nodes).FirstOrDefault(Function(n) n.Text = name)

        ' Content by regex, last month only, highlighted.
        Search(form, Sub(dlg)
                         dlg.cmbSearchInput.Text = "ne+dle"
                         dlg.chkUseRegex.Checked = True
                         dlg.chkDeepSearch.Checked = True
                         dlg.chkEnableDateFilter.Checked = True
                         dlg.btnOk.PerformClick()
                     End Sub)
        Assert.True(node("new.md").Checked)
        Assert.True(node("far.md").Checked) ' in a folder not expanded yet
        Assert.Equal(Color.FromArgb(161, 236, 236), node("new.md").BackColor)
        Assert.False(node("old.md").Checked OrElse node("readme.md").Checked)

        ' Name by wildcard, 10 KB and more, tree filtered to the result.
        form.btnClearAll.PerformClick()
        Search(form, Sub(dlg)
                         dlg.cmbSearchInput.Text = "*.txt"
                         dlg.chkEnableFileSizeFilter.Checked = True
                         dlg.nudMinSize.Value = 10
                         dlg.chkApplyFilterToTree.Checked = True
                         dlg.btnOk.PerformClick()
                     End Sub)
        ' With the filter applied, only the root folder and big.txt remain. The root node is named
        ' after the last path segment of folder, which presumes folder has no trailing separator.
        Assert.Equal({folder.Split(Path.DirectorySeparatorChar).Last(), "big.txt"}, NodeTexts(form.TreeView1.Nodes))

        ' Recent searches are offered; a pinned search is named, loaded back and deleted.
        Search(form, Sub(dlg)
                         ' Recent searches come newest first and hold the two searches run above.
                         Assert.Equal({"*.txt", "ne+dle"}, dlg.cmbSearchInput.Items.Cast(Of String)())
                         dlg.cmbSearchInput.Text = "*.md"
                         ' FormNameSearch is answered through its first TextBox and its
                         ' AcceptButton, so no control names are needed.
                         WhenShown(Of FormNameSearch)(Sub(nameDlg)
                                                          nameDlg.Controls.OfType(Of TextBox)().First().Text = "Markdown"
                                                          DirectCast(nameDlg.AcceptButton, Button).PerformClick()
                                                      End Sub)
                         DismissMessages()
                         dlg.btnPinSearch.PerformClick()
                         ' Emptying the text shows that the pinned entry, not leftover input, puts
                         ' "*.md" back.
                         dlg.cmbSearchInput.Text = ""
                         WhenShown(Of FormPinnedSearchesDialog)(Sub(pinned)
                                                                    Assert.Equal("Markdown", pinned.lstSearches.Items(0).ToString())
                                                                    pinned.btnOk.PerformClick()
                                                                End Sub)
                         dlg.btnShowPinned.PerformClick()
                         Assert.Equal("*.md", dlg.cmbSearchInput.Text)
                         WhenShown(Of FormPinnedSearchesDialog)(
                             Sub(pinned)
                                 ' A click on the X at the end of the row, confirmed.
                                 Dim row As Rectangle = pinned.lstSearches.GetItemRectangle(0)
                                 ' Queued before the click, since removing a pinned search asks
                                 ' for confirmation.
                                 WhenShown(Of CustomMessageBox)(Sub(box) box.btnOK.PerformClick())
                                 ' OnMouseClick is protected, so it is reached by reflection.
                                 ' Invoking the virtual Control method runs the list box's own
                                 ' click handling at 10 pixels left of the row's right edge and 5
                                 ' below its top.
                                 GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                     Invoke(pinned.lstSearches, {New MouseEventArgs(MouseButtons.Left, 1, row.Right - 10, row.Top + 5, 0)})
                                 Assert.Equal(0, pinned.lstSearches.Items.Count)
                                 pinned.btnCancel.PerformClick()
                             End Sub)
                         dlg.btnShowPinned.PerformClick()
                         dlg.btnCancel.PerformClick()
                     End Sub)
        ' The removal must reach the application settings, not just the dialog's list.
        Assert.Equal(0, Global.PromptFusion.My.Settings.PinnedSearches.Count)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub TreeSelectionIsSavedAndLoadedAfterRestart()
        Dim folder As String = MakeProjectFolder()
        WriteProjects("Alpha", folder)
        Dim form As FormMain = StartMainForm()
        LoadProject(form, "Alpha")
        ' Counts only file nodes, whose Tag is FileInfo, so ticked folders do not count; names are
        ' sorted for a stable comparison.
        Dim ticked = Function() form.GetAllNodes(form.TreeView1.Nodes).Where(Function(n) n.Checked AndAlso TypeOf n.Tag Is FileInfo).
            Select(Function(n) DirectCast(n.Tag, FileInfo).Name).OrderBy(Function(n) n).ToList()
        Dim root As TreeNode = form.TreeView1.Nodes(0)
        ' src is expanded so main.vb has a node to tick; readme.md sits directly under the root.
        root.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "src").Expand()
        form.GetAllNodes(form.TreeView1.Nodes).First(Function(n) n.Text = "main.vb").Checked = True
        root.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "readme.md").Checked = True

        ' The save dialog opens in the project folder; the user keeps it.
        Dim snapshot As String = Nothing
        ' snapshot is set inside the handler and read after the menu click, so the assertion
        ' checks the very path the dialog was given.
        WhenDialogShown(Of SaveFileDialog)(Sub(d)
                                               snapshot = Path.Combine(d.InitialDirectory, "selection.pftx")
                                               d.FileName = snapshot
                                           End Sub)
        DismissMessages()
        form.ToolStripMenuItem2.PerformClick()
        Assert.True(File.Exists(snapshot))

        ' Collapsed, src is not loaded again after the restart.
        root.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "src").Collapse()
        form.Close()
        DismissMessages() ' The offer to reopen the last project
        ' A fresh FormMain starts with nothing ticked, so the ticks below can only come from the
        ' snapshot.
        form = StartMainForm()
        LoadProject(form, "Alpha")
        Assert.Empty(ticked())
        WhenDialogShown(Of OpenFileDialog)(Sub(d) d.FileName = snapshot)
        DismissMessages()
        ' Loading the chosen snapshot must tick main.vb even though src was left collapsed.
        form.ToolStripMenuItem4.PerformClick()
        Assert.Equal({"main.vb", "readme.md"}, ticked())

        ' ClearAll drops the ticks directly, without the toolbar button.
        form.ClearAll()
        DismissMessages()
        ' No file dialog answer is queued here, yet the same two files must come back ticked.
        form.ToolStripMenuItem12.PerformClick()
        Assert.Equal({"main.vb", "readme.md"}, ticked())
        form.Dispose()
    End Sub
End Class
