Imports System.Collections.ObjectModel
Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' The window (title bar, tray, layout, exit) and the project jobs (add by drop, choose, load,
''' shortcuts, sort), each run from the program's start.
''' </summary>
Public Class WindowProjectTests
    Implements IDisposable

    ''' <summary>
    ''' Computed once, when the class is first used, from the same settings folder the program
    ''' reads.
    ''' </summary>
    Private Shared ReadOnly Property SettingsFile As String = Path.Combine(SettingsFolder, "ProjectSettings.pfpx")

    ''' <summary>Leaves no project to reopen (its prompt would wait) and the settings changed here at their defaults.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Called with no projects, WriteProjects leaves an empty ProjectSettings root, so nothing
        ' is marked as last opened for the next test's start.
        WriteProjects()
        Settings.CollapseToTray = False
        Settings.EnableQuickLoad = False
        Settings.HideBinaryFiles = False
        Settings.RememberPromptSpecificToProject = False
    End Sub

    ''' <summary>Writes ProjectSettings.pfpx holding just these projects.</summary>
    Private Shared Sub WriteProjects(ParamArray projects As XElement())
        ' The folder may not exist yet. Save replaces any earlier file, so the projects given are
        ' the only ones the next start sees.
        Directory.CreateDirectory(SettingsFolder)
        Call New XDocument(New XElement("ProjectSettings", projects)).Save(SettingsFile)
    End Sub

    ''' <summary>
    ''' Builds one ProjectType element in the layout the start reads. inclusion defaults to an
    ''' IncludeAll FileInclusion, and IsLastOpenedProject is FALSE here so no start asks to reload
    ''' it. A nonzero shortSequence puts the project in the Projects menu, as the shortcut test
    ''' checks.
    ''' </summary>
    Private Shared Function Project(name As String, folder As String, Optional shortSequence As Integer = 0, Optional compression As Integer = 0, Optional inclusion As XElement = Nothing) As XElement
        Return New XElement("ProjectType", New XAttribute("name", name), New XAttribute("innerProjectPath", ""),
            If(inclusion, New XElement("FileInclusion", New XElement("Mode", "IncludeAll"))),
            New XElement("LastOpenedPath", folder),
            New XElement("IsLastOpenedProject", "FALSE"),
            New XElement("CompressionLevel", compression),
            New XElement("ShortSequence", shortSequence))
    End Function

    ''' <summary>Pumps until the tree holds the loaded folder.</summary>
    Private Shared Function TreeOf(form As FormMain) As List(Of String)
        ' Polls at most 50 times at 100 ms, about 5 seconds, until the root node's Tag is a
        ' DirectoryInfo and the tree manager has stopped populating. On timeout it returns
        ' whatever nodes exist.
        For i As Integer = 1 To 50
            Pump(100)
            If form.TreeView1.Nodes.Count > 0 AndAlso TypeOf form.TreeView1.Nodes(0).Tag Is DirectoryInfo AndAlso
               Not form._projectTreeManager.isPopulatingTreeView Then Exit For
        Next
        Pump(300) ' lets the quick-load refresh finish before the form goes
        Return form.GetAllNodes(form.TreeView1.Nodes).Select(Function(n) n.Text).ToList()
    End Function

    ''' <summary>Raises a protected or private On… event method, as the control's input would.</summary>
    Private Shared Sub Raise(target As Object, method As String, ParamArray args As Object())
        ' GetMethod with NonPublic and Instance searches the runtime type, so it finds protected
        ' On… methods inherited by controls and private handlers declared on FormMain. args go in
        ' order, such as sender and EventArgs for a Click handler.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    ''' <summary>Presses OK or Cancel on the CustomMessageBox with this title once it shows.</summary>
    Private Shared Sub Answer(title As String, ok As Boolean)
        ' Must be called before the action that shows the box, because that box holds the test
        ' thread in a modal call. The one-shot timer matches by title, so a box with another title
        ' stays open.
        Dim poll As New Timer() With {.Interval = 50}
        AddHandler poll.Tick, Sub()
                                  Dim box = Application.OpenForms.OfType(Of CustomMessageBox)().FirstOrDefault(Function(b) b.Visible AndAlso b.Text = title)
                                  If box Is Nothing Then Return
                                  poll.Dispose()
                                  Call If(ok, box.btnOK, box.btnCancel).PerformClick()
                              End Sub
        poll.Start()
    End Sub

    ''' <summary>The program's controller, opened to raise a second launch.</summary>
    Private Class Controller
        Inherits SingleInstanceController
        ''' <summary>
        ''' OnCreateMainForm is protected, so this runs it as the program's start does and returns
        ''' the MainForm it sets.
        ''' </summary>
        Function CreateMainForm() As FormMain
            OnCreateMainForm()
            Return DirectCast(MainForm, FormMain)
        End Function
        ''' <summary>
        ''' Raises the next-instance event with an empty command line and bringToForeground set, as
        ''' a second launch would.
        ''' </summary>
        Sub SecondLaunch()
            OnStartupNextInstance(New StartupNextInstanceEventArgs(New ReadOnlyCollection(Of String)({}), True))
        End Sub
    End Class

    <Fact>
    Public Sub TitleBarDragsAndCloseHonoursCollapseToTray()
        ' Both Cursor.Position and the event coordinates move 40 right and 10 down: from (300,300)
        ' to (340,310), and from (5,5) to (45,15). The form must therefore move by exactly
        ' (40,10).
        WriteProjects()
        Dim form As FormMain = StartMainForm()
        Dim start As Point = form.Location
        Cursor.Position = New Point(300, 300)
        Raise(form.lblTitle, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Cursor.Position = New Point(340, 310)
        Raise(form.lblTitle, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 45, 15, 0))
        Raise(form.lblTitle, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 45, 15, 0))
        Assert.Equal(New Point(start.X + 40, start.Y + 10), form.Location)

        ' With CollapseToTray on, the close button only hides the window. After RestoreFromTray,
        ' and with the setting off, the same button disposes it.
        Settings.CollapseToTray = True
        form.closeButton.PerformClick()
        Pump()
        Assert.False(form.IsDisposed)
        Assert.False(form.Visible)
        Settings.CollapseToTray = False
        form.RestoreFromTray()
        form.closeButton.PerformClick()
        Pump()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub TrayRestoresByMenuDoubleClickSecondLaunchAndHotkey()
        ' StartMainForm disposes any forms left open and is then disposed itself, so only the form
        ' made through the controller remains.
        WriteProjects()
        StartMainForm().Dispose()
        Dim app As New Controller()
        Dim form As FormMain = app.CreateMainForm()
        form.Show()
        Pump()
        Settings.CollapseToTray = True
        ' Four ways back are tried: the tray menu entry, a double-click on the tray icon, a second
        ' launch through the controller, and a WM_HOTKEY message (0x312) with id 1 sent straight
        ' to WndProc. Each runs after a close has hidden the window to the tray.
        Dim restores As New List(Of Action) From {
            Sub() form.ShowPromptFusionToolStripMenuItem.PerformClick(),
            Sub() Raise(form.NotifyIcon1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)),
            Sub() app.SecondLaunch(),
            Sub() Raise(form, "WndProc", Message.Create(form.Handle, &H312, New IntPtr(1), IntPtr.Zero))}
        For Each restore In restores
            form.closeButton.PerformClick()
            Pump()
            Assert.False(form.Visible)
            restore()
            Pump()
            Assert.True(form.Visible)
        Next
        ' Exit from the tray menu must dispose the form and also hide the tray icon.
        form.ExitToolStripMenuItem.PerformClick()
        Pump()
        Assert.True(form.IsDisposed)
        Assert.False(form.NotifyIcon1.Visible)
    End Sub

    <Fact>
    Public Sub ResizeAndSplittersKeepPromptButtonsAndFrameInPlace()
        WriteProjects()
        Dim form As FormMain = StartMainForm()
        ' The frame is the only Panel among the prompt box's siblings. The loop checks the layout
        ' after a window resize and after moving each splitter.
        Dim frame As Panel = form.txtPrompt.Parent.Controls.OfType(Of Panel)().Single()
        Dim moves As New List(Of Action) From {
            Sub() form.Size = New Size(1000, 650),
            Sub() form.SplitContainer2.SplitterDistance += 60,
            Sub() form.SplitContainer1.SplitterDistance -= 80}
        For Each move In moves
            Dim before As Size = form.txtPrompt.Size
            move()
            Pump()
            Dim panel As SplitterPanel = form.SplitContainer2.Panel1
            Assert.NotEqual(before, form.txtPrompt.Size)
            ' Rules after each move: equal left and right margins, the prompt 47 pixels shorter
            ' than the panel, both buttons on one row 10 pixels below it, and the frame 2 pixels
            ' inside the prompt on each side. For example, a panel 400 wide with the prompt at
            ' Left 8 gives a width of 384.
            Assert.Equal(panel.ClientSize.Width - 2 * form.txtPrompt.Left, form.txtPrompt.Width)
            Assert.Equal(panel.ClientSize.Height - 47, form.txtPrompt.Height)
            Assert.Equal(form.txtPrompt.Bottom + 10, form.btnClearAll.Top)
            Assert.Equal(form.btnClearAll.Top, form.btnGeneratePrompt.Top)
            Assert.Equal(Rectangle.Inflate(form.txtPrompt.Bounds, -2, -2), frame.Bounds)
        Next
        For Each container In {form.SplitContainer1, form.SplitContainer2}
            ' Each container is drawn to a bitmap, and the pixel at the middle of its splitter bar
            ' must be Gainsboro, compared by ARGB value.
            Using picture As New Bitmap(container.Width, container.Height)
                container.DrawToBitmap(picture, New Rectangle(Point.Empty, picture.Size))
                Dim bar As Rectangle = container.SplitterRectangle
                Assert.Equal(Color.Gainsboro.ToArgb(), picture.GetPixel(bar.X + bar.Width \ 2, bar.Y + bar.Height \ 2).ToArgb())
            End Using
        Next
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ExitFromMenuAsksFirst()
        WriteProjects()
        Dim form As FormMain = StartMainForm()
        ' Cancel on Confirm Exit keeps the form. OK disposes it and hides the tray icon. Each
        ' answer is queued before its click because the question is modal.
        Answer("Confirm Exit", False)
        form.ExitToolStripMenuItem1.PerformClick()
        Pump()
        Assert.False(form.IsDisposed)
        Answer("Confirm Exit", True)
        form.ExitToolStripMenuItem1.PerformClick()
        Pump()
        Assert.True(form.IsDisposed)
        Assert.False(form.NotifyIcon1.Visible)
    End Sub

    <Fact>
    Public Sub DroppingAFolderAddsSelectsAndLoadsTheProject()
        Dim folder As String = MakeProjectFolder()
        WriteProjects(Project("Other - Web", Path.GetTempPath()))
        Dim form As FormMain = StartMainForm()
        ' The add dialog is answered with type Web, so the project is named after the dropped
        ' folder plus " - Web". One message shown during the add is closed.
        WhenShown(Of FormAddProject)(Sub(dialog)
                                         dialog.cboProjectType.Text = "Web"
                                         dialog.btnOK.PerformClick()
                                     End Sub)
        DismissMessages()
        ' OnDragDrop gets a FileDrop holding the folder path. The new project must end up
        ' selected, its tree loaded, and its saved entry given the folder as LastOpenedPath and
        ' marked last opened.
        Raise(form.TreeView1, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {folder}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))

        Dim name As String = Path.GetFileName(folder) & " - Web"
        Assert.Equal(name, form.cmbProjectType.SelectedItem)
        Assert.Contains("readme.md", TreeOf(form))
        Dim entry As XElement = XDocument.Load(SettingsFile).Root.Elements("ProjectType").Single(Function(p) p.@name = name)
        Assert.Equal(folder, entry.Element("LastOpenedPath").Value)
        Assert.Equal("TRUE", entry.Element("IsLastOpenedProject").Value)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ChoosingAProjectReadsItsRulesCompressionAndPrompt()
        ' ExcludeAll with one extension and one folder as exceptions, which the form keeps as
        ' ".vb" and "folder:src". The second project also carries compression 2 and a stored
        ' prompt, which RememberPromptSpecificToProject puts in the prompt box.
        Dim rules As New XElement("FileInclusion", New XElement("Mode", "ExcludeAll"),
            New XElement("ExcludeAllExceptions", New XElement("files", New XElement("extension", ".vb")), New XElement("folders", New XElement("folder", "src"))))
        Dim second As XElement = Project("Second - Python", "/tmp/second", compression:=2, inclusion:=rules)
        second.Add(New XElement("ProjectPrompt", "Remembered pre-prompt"))
        WriteProjects(Project("First - Web", Path.GetTempPath()), second)
        Settings.RememberPromptSpecificToProject = True
        Dim form As FormMain = StartMainForm()
        Dim blinked As Boolean = False
        ' Records whether the button's back color was AliceBlue at any moment during the 700 ms
        ' pump, since it may change back before the asserts run.
        AddHandler form.btnSelectProject.BackColorChanged, Sub() blinked = blinked OrElse form.btnSelectProject.BackColor = Color.AliceBlue
        form.cmbProjectType.SelectedIndex = 1
        Pump(700)

        Assert.Equal("/tmp/second", form.InitialPath)
        Assert.Equal("ExcludeAll", form.currentInclusionMode)
        Assert.Equal({".vb", "folder:src"}, form.excludeAllExceptionList)
        Assert.Equal(2, FormMain.ActiveCompressionLevel)
        Assert.Equal("Remembered pre-prompt", form.txtPrompt.Text)
        Assert.True(blinked)
        form.Dispose()
    End Sub

    ''' <summary>
    ''' After the start reopens the last project (OK to "Load Last Project"), the pre-prompt and
    ''' Create Prompt are usable, with quick load on and off.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub LoadMarksTheProjectLastOpenedAndTheNextStartReopensIt(quickLoad As Boolean)
        ' Runs once with quick load off and once with it on. Loading marks the project TRUE in the
        ' file. The second start asks "Load Last Project", and that answer is queued before
        ' StartMainForm because the question shows during Load.
        Dim folder As String = MakeProjectFolder()
        WriteProjects(Project("Demo - Web", folder))
        Settings.EnableQuickLoad = quickLoad
        Dim form As FormMain = StartMainForm()
        form.btnSelectProject.PerformClick()
        Assert.Contains("readme.md", TreeOf(form))
        Assert.Equal("TRUE", XDocument.Load(SettingsFile).Root.Element("ProjectType").Element("IsLastOpenedProject").Value)

        Answer("Load Last Project", True)
        form = StartMainForm()
        Assert.Contains("readme.md", TreeOf(form))
        ' After the reopen, the prompt box must be enabled, and a generated prompt must hold both
        ' the typed text and the ticked file's contents.
        Assert.True(form.txtPrompt.Enabled)
        form.txtPrompt.Text = "Explain the readme"
        form.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "readme.md").Checked = True
        form.btnGeneratePrompt.PerformClick()
        Assert.Contains("Explain the readme", form.txtConsolidatedPrompt.Text)
        Assert.Contains("Readme text", form.txtConsolidatedPrompt.Text)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ProjectShortcutEntryOpensItsProject()
        Dim folder As String = MakeProjectFolder()
        ' Only Quick - Web has a nonzero ShortSequence, so only it appears in the Projects menu.
        ' Clicking its entry selects and loads that project.
        WriteProjects(Project("Plain - Web", Path.GetTempPath()), Project("Quick - Web", folder, shortSequence:=1))
        Dim form As FormMain = StartMainForm()
        Dim entry As ToolStripItem = form.ProjectsToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Quick - Web")
        Assert.DoesNotContain(form.ProjectsToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)(), Function(i) i.Text = "Plain - Web")
        entry.PerformClick()
        Assert.Equal("Quick - Web", form.cmbProjectType.SelectedItem)
        Assert.Contains("readme.md", TreeOf(form))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub SortCyclesRegularGroupedAlphabetical()
        ' Written order is Zeta, Alpha, Mid. Each click moves to the next order: grouped by type
        ' under "--- " headers, then alphabetical, then back to the written order. After each
        ' click the selection is the first item that is not a header.
        WriteProjects(Project("Zeta - Web", "z"), Project("Alpha - Python", "a"), Project("Mid - Web", "m"))
        Dim form As FormMain = StartMainForm()
        Dim expected As String()() = {
            New String() {"--- Python", "Alpha - Python", "--- Web", "Mid - Web", "Zeta - Web"},
            New String() {"Alpha - Python", "Mid - Web", "Zeta - Web"},
            New String() {"Zeta - Web", "Alpha - Python", "Mid - Web"}}
        For Each order In expected
            form.btnSortProjects.PerformClick()
            Assert.Equal(order, form.cmbProjectType.Items.Cast(Of String)())
            Assert.Equal(order.First(Function(item) Not item.StartsWith("--- ")), form.cmbProjectType.SelectedItem)
        Next
        form.Dispose()
    End Sub

#Region "Rules"
    <Fact>
    Public Sub ExclusionFromTheTreeMenuSurvivesChoosingTheProjectAgain()
        Dim folder As String = MakeProjectFolder()
        File.WriteAllText(Path.Combine(folder, "notes.txt"), "notes")
        WriteProjects(Project("Rules - Web", folder), Project("Other - Web", Path.GetTempPath()))
        Dim form As FormMain = StartMainForm()
        form.btnSelectProject.PerformClick()
        TreeOf(form)
        ' Each entry pairs a private FormMain handler with the root file it acts on: readme.md is
        ' excluded as a file and notes.txt by its type. Each exclusion is confirmed twice, and
        ' TreeOf waits for the reload after it.
        For Each item In {"ExcludeFileMenuItem_Click|readme.md", "ExcludeFileTypeMenuItem_Click|notes.txt"}
            Dim parts As String() = item.Split("|"c)
            form.TreeView1.SelectedNode = form.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = parts(1))
            Answer("Confirm Exclude", True)
            Answer("Rule(s) Added", True)
            Raise(form, parts(0), form, EventArgs.Empty)
            TreeOf(form)
        Next

        ' Switching to the other project and back, then loading again, must read the saved rules
        ' for Rules - Web. src stays because no rule covers it.
        form.cmbProjectType.SelectedIndex = 1
        form.cmbProjectType.SelectedIndex = 0
        form.btnSelectProject.PerformClick()
        Dim tree As List(Of String) = TreeOf(form)
        Assert.Contains("src", tree)
        Assert.DoesNotContain("readme.md", tree)
        Assert.DoesNotContain("notes.txt", tree)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub BinaryFilesAreHiddenWhenHideBinaryFilesIsSet()
        Dim folder As String = MakeProjectFolder()
        ' Both added files hold a zero byte, unlike the text files from MakeProjectFolder.
        ' blob.bin sits in src/deep, so src is fully expanded before the names are read.
        File.WriteAllBytes(Path.Combine(folder, "image.dat"), {1, 0, 2})
        File.WriteAllBytes(Path.Combine(folder, "src", "deep", "blob.bin"), {0})
        WriteProjects(Project("Binary - Web", folder))
        Settings.HideBinaryFiles = True
        Dim form As FormMain = StartMainForm()
        form.btnSelectProject.PerformClick()
        TreeOf(form)
        form.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "src").ExpandAll()
        Dim tree As List(Of String) = form.GetAllNodes(form.TreeView1.Nodes).Select(Function(n) n.Text).ToList()
        Assert.Contains("helper.vb", tree)
        Assert.DoesNotContain("image.dat", tree)
        Assert.DoesNotContain("blob.bin", tree)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ExcludeAllShowsAListedFolderBelowUnlistedOnes()
        Dim folder As String = MakeProjectFolder()
        ' Only src\deep\inner, written with backslashes, is listed. Its file must show even though
        ' src and deep are not listed, while helper.vb in deep stays hidden.
        Directory.CreateDirectory(Path.Combine(folder, "src", "deep", "inner"))
        File.WriteAllText(Path.Combine(folder, "src", "deep", "inner", "listed.txt"), "listed")
        Dim rules As New XElement("FileInclusion", New XElement("Mode", "ExcludeAll"),
            New XElement("ExcludeAllExceptions", New XElement("folders", New XElement("folder", "src\deep\inner"))))
        WriteProjects(Project("Nested - Web", folder, inclusion:=rules))
        Dim form As FormMain = StartMainForm()
        form.btnSelectProject.PerformClick()
        TreeOf(form)
        form.TreeView1.Nodes(0).ExpandAll()
        Dim tree As List(Of String) = form.GetAllNodes(form.TreeView1.Nodes).Select(Function(n) n.Text).ToList()
        Assert.Contains("listed.txt", tree)
        Assert.DoesNotContain("helper.vb", tree)
        form.Dispose()
    End Sub
#End Region
End Class
