Imports System.Reflection

''' <summary>
''' The project tree: lazy expand and collapse, ticks, selection menus, highlights and filters,
''' double-click, quick-load cache, icons and labels.
''' </summary>
Public Class TreeTests
    Implements IDisposable

    ''' <summary>
    ''' Leaves no last-opened project (its question would hold the next start), no open editor, no
    ''' form and the settings these tests change at their defaults.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Shift is released first so that a Shift-click test that threw cannot leave the key down
        ' in Mono's key table. Close, unlike Dispose, raises the closing code, and the list is
        ' copied because closing changes OpenForms.
        HoldShift(False)
        For Each openForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            openForm.Close()
        Next
        ' Without this file the next start has no project to offer. Each setting below is one that
        ' a test in this class turns on or off.
        File.Delete(Path.Combine(SettingsFolder, "ProjectSettings.pfpx"))
        Settings.IncludeProjectTree = False
        Settings.IncludeSelectedFilesOnly = True
        Settings.RememberTreeScrollPosition = False
        Settings.OpenWithExternalEditor = False
        Settings.DoubleClickToOpenEditor = False
        Settings.ExternalEditorPath = ""
        Settings.EnableQuickLoad = False
        Settings.IconStyle = 0
        Settings.IncludeWordCountInTreeView = False
        Settings.HideBinaryFiles = False
    End Sub

    ''' <summary>A project "Tree" on root, chosen in the combo and loaded with btnSelectProject.</summary>
    Private Shared Function OpenProject(root As String) As FormMain
        ' Writes one project named Tree over root, with IncludeAll, CompressionLevel 0 and
        ' ShortSequence 0. IsLastOpenedProject FALSE keeps the start from asking to reload it. The
        ' folder is created first because WriteAllText does not create directories.
        Directory.CreateDirectory(SettingsFolder)
        File.WriteAllText(Path.Combine(SettingsFolder, "ProjectSettings.pfpx"),
            "<ProjectSettings><ProjectType name=""Tree"" innerProjectPath=""""><FileInclusion><Mode>IncludeAll</Mode></FileInclusion>" &
            $"<LastOpenedPath>{root}</LastOpenedPath><IsLastOpenedProject>FALSE</IsLastOpenedProject>" &
            "<CompressionLevel>0</CompressionLevel><ShortSequence>0</ShortSequence></ProjectType></ProjectSettings>")
        Return LoadTree(StartMainForm())
    End Function

    ''' <summary>Closes the window (saving what it saves on close), starts it again and loads the project.</summary>
    Private Shared Function Reopen(form As FormMain) As FormMain
        ' Close runs FormMain's closing code, which stores what the next start reads back, such as
        ' expanded folders. The dismisser must be queued before StartMainForm because the question
        ' shows inside Load, while the test thread is held in a modal call.
        form.Close()
        Pump(50)
        DismissMessages() ' "This will load last opened project. Proceed?"
        Return LoadTree(StartMainForm())
    End Function

    ''' <summary>
    ''' Chooses Tree and presses the load button, then polls for up to 5 seconds until the root node
    ''' exists and population has ended. On timeout it still returns the form, so the test's own
    ''' asserts report the failure.
    ''' </summary>
    Private Shared Function LoadTree(form As FormMain) As FormMain
        form.cmbProjectType.SelectedItem = "Tree"
        form.btnSelectProject.PerformClick()
        Dim until As Date = Date.Now.AddSeconds(5)
        Do
            Pump(50)
        Loop Until (form.TreeView1.Nodes.Count > 0 AndAlso Not form.isPopulatingTreeView) OrElse Date.Now > until
        Pump(100)
        Return form
    End Function

    ''' <summary>
    ''' Matches on the full node text, so a label with a word count needs its suffix, as in "main.vb
    ''' (4 words)". Returns Nothing when absent, which the Null and NotNull asserts rely on.
    ''' </summary>
    Private Shared Function Child(node As TreeNode, text As String) As TreeNode
        Return node.Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(n) n.Text = text)
    End Function

    ''' <summary>
    ''' Only nodes whose Tag is a FileInfo count, so a ticked folder adds only its files. Names come
    ''' in tree order: the Shift-click test compares them as they are, and the Select All test sorts
    ''' them first.
    ''' </summary>
    Private Shared Function TickedFiles(form As FormMain) As String()
        Return form.GetAllNodes(form.TreeView1.Nodes).Where(Function(n) n.Checked AndAlso TypeOf n.Tag Is FileInfo).Select(Function(n) n.Text).ToArray()
    End Function

    ''' <summary>A left click as the mouse gives it (down, up), on the node's check box or its label.</summary>
    Private Shared Sub Click(tree As TreeView, node As TreeNode, onCheckBox As Boolean, Optional clicks As Integer = 1)
        ' Aims at the vertical middle of the node row. For the check box it scans x from 0 up to
        ' the label's left edge and takes the first pixel that HitTest reports as StateImage;
        ' First throws if there is none. OnMouseDown and OnMouseUp are protected, so reflection
        ' calls them with the same args, and clicks = 2 marks a double-click.
        Dim y As Integer = node.Bounds.Top + node.Bounds.Height \ 2
        Dim x As Integer = node.Bounds.Left + 2
        If onCheckBox Then x = Enumerable.Range(0, node.Bounds.Left).First(Function(px) tree.HitTest(px, y).Location = TreeViewHitTestLocations.StateImage)
        Dim args As New MouseEventArgs(MouseButtons.Left, clicks, x, y, 0)
        For Each handler In {"OnMouseDown", "OnMouseUp"}
            GetType(TreeView).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(tree, {args})
        Next
        Pump(50)
    End Sub

    ''' <summary>Holds Shift down as Mono's X11 keyboard state reports it to Control.ModifierKeys.</summary>
    Private Shared Sub HoldShift(down As Boolean)
        ' Control.ModifierKeys reads Shift from the byte table of Mono's X11 keyboard driver.
        ' Setting the high bit (&H80) marks the key as down, and 0 releases it. On another backend
        ' the type lookup returns Nothing and the call throws.
        Dim keyboard As Object = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        Dim keyState = DirectCast(keyboard.GetType().GetField("key_state_table", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(keyboard), Byte())
        keyState(Keys.ShiftKey) = If(down, CByte(&H80), CByte(0))
    End Sub

    <Fact>
    Public Sub ExpandLoadsAFolderCollapseClosesBelowItAndExpansionIsRemembered()
        Dim form As FormMain = OpenProject(MakeProjectFolder())
        Dim src As TreeNode = Child(form.TreeView1.Nodes(0), "src")
        ' Before expanding, the folder's first child is a DUMMY placeholder. Expanding it loads
        ' the real children, and the placeholder is gone afterwards.
        Assert.Equal("DUMMY", src.Nodes(0).Text)
        src.Expand()
        Dim deep As TreeNode = Child(src, "deep")
        deep.Expand()
        Assert.NotNull(Child(deep, "helper.vb"))
        Assert.Null(Child(src, "DUMMY"))

        ' Collapsing src also collapses deep, so both are expanded again before Reopen and the
        ' saved expansion spans two levels.
        src.Collapse()
        Assert.False(deep.IsExpanded)

        src.Expand()
        deep.Expand()
        form = Reopen(form)
        src = Child(form.TreeView1.Nodes(0), "src")
        Assert.True(src.IsExpanded)
        Assert.True(Child(src, "deep").IsExpanded)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub TickedFolderBringsItsDeepFilesIntoThePrompt()
        Dim root As String = MakeProjectFolder()
        Directory.CreateDirectory(Path.Combine(root, "docs"))
        File.WriteAllText(Path.Combine(root, "docs", "guide.md"), "Guide")
        Dim form As FormMain = OpenProject(root)

        ' Ticking the folder ticks the files below it at every depth: main.vb and helper.vb give
        ' the count of 2, while readme.md and docs/guide.md stay out.
        Child(form.TreeView1.Nodes(0), "src").Checked = True
        Assert.Equal("Files selected: 2", form.lblStatus.Text)

        ' These settings add the project tree to the prompt, yet only the ticked files' contents
        ' appear. The last assert splits the prompt into lines and checks that no unloaded folder
        ' is written with its DUMMY placeholder. One message shown while generating is closed.
        Settings.IncludeProjectTree = True
        Settings.IncludeSelectedFilesOnly = False
        DismissMessages()
        form.btnGeneratePrompt.PerformClick()
        Dim prompt As String = form.txtConsolidatedPrompt.Text
        Assert.Contains("Class Helper", prompt)
        Assert.Contains("Module Main", prompt)
        Assert.DoesNotContain("Readme text", prompt)
        Assert.DoesNotContain(prompt.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries), Function(line) line.Trim().EndsWith("DUMMY"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ShiftClickTicksTheFilesBetweenTwoClicks()
        Dim root As String = MakeProjectFolder()
        ' f1 to f4 sit beside readme.md and src under the root. f4 lies outside the Shift range
        ' and must stay unticked.
        For i = 1 To 4
            File.WriteAllText(Path.Combine(root, $"f{i}.txt"), "text")
        Next
        Dim form As FormMain = OpenProject(root)
        Dim top As TreeNode = form.TreeView1.Nodes(0)

        ' The first check-box click sets the anchor. The second, with Shift held, ticks every file
        ' between the two, giving f1, f2 and f3.
        Click(form.TreeView1, Child(top, "f1.txt"), True)
        HoldShift(True)
        Click(form.TreeView1, Child(top, "f3.txt"), True)
        HoldShift(False)

        Assert.Equal({"f1.txt", "f2.txt", "f3.txt"}, TickedFiles(form))
        Assert.Equal("Files selected: 3", form.lblStatus.Text)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub LastTickedFileIsScrolledToOnReopen()
        Dim root As String = MakeProjectFolder()
        ' Folders d10 to d49 make 40 rows above zz, so zz starts out of view. With
        ' RememberTreeScrollPosition set, the reopened tree must scroll last.txt, the ticked file
        ' under zz, into view.
        For i = 10 To 49
            Directory.CreateDirectory(Path.Combine(root, $"d{i}"))
            File.WriteAllText(Path.Combine(root, $"d{i}", "x.txt"), "x")
        Next
        Directory.CreateDirectory(Path.Combine(root, "zz"))
        File.WriteAllText(Path.Combine(root, "zz", "last.txt"), "last")
        Settings.RememberTreeScrollPosition = True
        Dim form As FormMain = OpenProject(root)
        Child(form.TreeView1.Nodes(0), "zz").Checked = True
        form = Reopen(form)

        ' zz is neither expanded nor loaded at this point of the start.
        Dim last As TreeNode = form.GetAllNodes(form.TreeView1.Nodes).FirstOrDefault(Function(n) n.Text = "last.txt")
        Assert.NotNull(last)
        ' Bounds is relative to the tree's client area, so containment means the node's top-left
        ' corner is on screen.
        Assert.True(form.TreeView1.ClientRectangle.Contains(last.Bounds.Location))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub SelectAllUnselectAllAndClearAll()
        Dim form As FormMain = OpenProject(MakeProjectFolder())

        ' Select All ticks files at every depth, giving 3. The names are sorted because the assert
        ' does not fix tree order.
        form.SelectAllToolStripMenuItem.PerformClick()
        Assert.Equal({"helper.vb", "main.vb", "readme.md"}, TickedFiles(form).OrderBy(Function(t) t).ToArray())
        Assert.Equal("Files selected: 3", form.lblStatus.Text)

        form.UnselectAllItemsToolStripMenuItem.PerformClick()
        Assert.Empty(TickedFiles(form))

        ' Clear All is tried after a fresh Select All and with text in the consolidated prompt, so
        ' both the ticks and the prompt box must be cleared.
        form.SelectAllToolStripMenuItem.PerformClick()
        form.txtConsolidatedPrompt.Text = "earlier prompt"
        form.btnClearAll.PerformClick()
        Assert.Empty(TickedFiles(form))
        Assert.Equal("", form.txtConsolidatedPrompt.Text)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub HighlightTickedItemsClearHighlightsAndFilters()
        Dim form As FormMain = OpenProject(MakeProjectFolder())
        Dim top As TreeNode = form.TreeView1.Nodes(0)
        Dim readme As TreeNode = Child(top, "readme.md")
        readme.Checked = True

        ' Colors are compared by ToArgb because Color equality also compares names, and a FromArgb
        ' color never equals a named one. src, which is not ticked, must keep a different
        ' background.
        form.HighlightSelectedItemsToolStripMenuItem.PerformClick()
        Assert.Equal(Color.FromArgb(161, 236, 236).ToArgb(), readme.BackColor.ToArgb())
        Assert.NotEqual(readme.BackColor, Child(top, "src").BackColor)
        form.ClearAllHighlightsToolStripMenuItem.PerformClick()
        Assert.Equal(SystemColors.Window, readme.BackColor)

        ' The search form is modal, so its answer is queued before the menu click. It searches
        ' file names for "readme" and applies the match as a tree filter, leaving only readme.md
        ' under the root.
        WhenShown(Of FormSearchandSelect)(Sub(search)
                                               search.cmbSearchInput.Text = "readme"
                                               search.chkSearchInFileNames.Checked = True
                                               search.chkApplyFilterToTree.Checked = True
                                               search.btnOk.PerformClick()
                                           End Sub)
        form.SearchAndSelectToolStripMenuItem.PerformClick()
        Assert.Equal({"readme.md"}, form.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())

        form.ClearAllFiltersFromTheTreeToolStripMenuItem.PerformClick()
        Assert.NotNull(Child(form.TreeView1.Nodes(0), "src"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub DoubleClickOpensQuickEditorOrTheExternalEditor()
        Dim root As String = MakeProjectFolder()
        File.WriteAllText(Path.Combine(root, "gone.md"), "gone")
        Dim form As FormMain = OpenProject(root)
        Dim readme As TreeNode = Child(form.TreeView1.Nodes(0), "readme.md")
        ' A single click selects the node first. The second call, with Clicks = 2, is the
        ' double-click that opens the quick editor holding the file's text.
        Click(form.TreeView1, readme, False)
        Click(form.TreeView1, readme, False, 2)
        Dim quickEditor As QuickEditorForm = Application.OpenForms.OfType(Of QuickEditorForm)().Single()
        Assert.Equal("Readme text", quickEditor.txtEditor.Text)
        quickEditor.Close()
        ' A file that can no longer be read gives its error and no editor.
        File.Delete(Path.Combine(root, "gone.md"))
        ' The tree still lists gone.md because it was loaded before the file was deleted. Its
        ' error box is closed as soon as it shows.
        DismissMessages()
        Dim gone As TreeNode = Child(form.TreeView1.Nodes(0), "gone.md")
        Click(form.TreeView1, gone, False)
        Click(form.TreeView1, gone, False, 2)
        Pump(100)
        Assert.Empty(Application.OpenForms.OfType(Of QuickEditorForm)())
        ' Clicking readme.md again selects it, so the double-click after the settings change acts
        ' on it.
        Click(form.TreeView1, readme, False)

        ' The editor is a shell script that writes the arguments it receives to a side file. chmod
        ' makes it runnable, and because it runs as its own process the test polls up to 5 seconds
        ' for that file.
        Dim script As String = Path.Combine(Path.GetTempPath(), $"pf-editor-{Guid.NewGuid():N}.sh")
        Dim argsFile As String = script & ".args"
        File.WriteAllText(script, $"#!/bin/sh{vbLf}echo ""$@"" > '{argsFile}'{vbLf}")
        Process.Start("chmod", $"+x {script}").WaitForExit()
        Settings.OpenWithExternalEditor = True
        Settings.DoubleClickToOpenEditor = True
        Settings.ExternalEditorPath = script
        Settings.ExternalEditorArgs = "%1" ' as Preferences stores it
        ' With both settings on, the double-click starts the external program with %1 replaced by
        ' the file's full path, which the script writes back. No quick editor opens.
        Click(form.TreeView1, readme, False, 2)
        Dim until As Date = Date.Now.AddSeconds(5)
        Do While Not File.Exists(argsFile) AndAlso Date.Now < until
            Pump(50)
        Loop
        Pump(100)
        Assert.Equal(Path.Combine(root, "readme.md"), File.ReadAllText(argsFile).Trim())
        Assert.Empty(Application.OpenForms.OfType(Of QuickEditorForm)())
        form.Dispose()
    End Sub

    <Fact>
    Public Sub QuickLoadShowsTheCachedTreeThenRefreshesIt()
        Dim root As String = MakeProjectFolder()
        ' Quick load is on from the first open, so the cache saved on close holds src expanded.
        ' The file and folder added afterwards are not in it.
        Settings.EnableQuickLoad = True
        Dim form As FormMain = OpenProject(root)
        Child(form.TreeView1.Nodes(0), "src").Expand()
        Pump(300)
        File.WriteAllText(Path.Combine(root, "added.txt"), "new")
        Directory.CreateDirectory(Path.Combine(root, "newdir"))
        File.WriteAllText(Path.Combine(root, "newdir", "inner.txt"), "new")
        form = Reopen(form)

        ' The cache holds the whole tree (no placeholders) and the expansion left in it.
        Dim src As TreeNode = Child(form.TreeView1.Nodes(0), "src")
        Assert.True(src.IsExpanded)
        Assert.NotNull(Child(Child(src, "deep"), "helper.vb"))
        ' The cached tree shows first. The test then polls up to 5 seconds for the refresh to add
        ' added.txt, and newdir must arrive with its inner.txt.
        Dim until As Date = Date.Now.AddSeconds(5)
        Do While Child(form.TreeView1.Nodes(0), "added.txt") Is Nothing AndAlso Date.Now < until
            Pump(50)
        Loop
        Assert.NotNull(Child(form.TreeView1.Nodes(0), "added.txt"))
        Assert.NotNull(Child(Child(form.TreeView1.Nodes(0), "newdir"), "inner.txt"))

        ' An empty cache falls back to a full load, and the tree is drawn again.
        Dim cache As String = Directory.GetFiles(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PromptFusion", "Cache")).Single(Function(c) File.ReadAllText(c).Contains(Path.GetFileName(root)))
        until = Date.Now.AddSeconds(5)
        Do While Not File.ReadAllText(cache).Contains("inner.txt") AndAlso Date.Now < until
            Pump(50)
        Loop
        File.WriteAllText(cache, "")
        form = Reopen(form)
        Assert.True(Child(form.TreeView1.Nodes(0), "src").Bounds.Top > 0)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub IconsByTypeAndStyleAndWordCounts()
        Dim root As String = MakeProjectFolder()
        ' Both settings are set before the project opens, so labels carry counts: "Module Main"
        ' plus "End Module" gives 4 words, and "Readme text" gives 2.
        Settings.IconStyle = 1
        Settings.IncludeWordCountInTreeView = True
        Dim form As FormMain = OpenProject(root)
        Dim src As TreeNode = Child(form.TreeView1.Nodes(0), "src")
        src.Expand()
        Dim main As TreeNode = Child(src, "main.vb (4 words)")
        Dim readme As TreeNode = Child(form.TreeView1.Nodes(0), "readme.md (2 words)")
        Assert.NotNull(main)
        Assert.NotNull(readme)

        Child(src, "deep").Expand()
        ' Files of one extension share an icon index, while .md gets another. Under style 1 the
        ' pixel sampled at (8,10) of the .vb icon must be opaque, with equal red, green and blue.
        Assert.Equal(main.ImageIndex, Child(Child(src, "deep"), "helper.vb (4 words)").ImageIndex)
        Assert.NotEqual(main.ImageIndex, readme.ImageIndex)
        Dim pixel As Color = DirectCast(form.FileTypeIcons.Images(main.ImageIndex), Bitmap).GetPixel(8, 10)
        Assert.Equal(255, pixel.A)
        Assert.True(pixel.R = pixel.G AndAlso pixel.G = pixel.B, pixel.ToString())
        form.Dispose()
    End Sub
End Class
