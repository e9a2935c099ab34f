Imports System.Configuration
Imports System.Text.RegularExpressions

Public Class OptionsTests

    ''' <summary>Options > Preferences: the dialog's values are saved, read back, and applied to the main window.</summary>
    <Fact>
    Public Sub PreferencesAreSavedAndApplied()
        Dim settings = Global.PromptFusion.My.MySettings.Default
        ' Every setting's current value is captured by name, so the Finally block can write each
        ' one back and save. The user's settings are then left as they were, whatever the test
        ' changed.
        Dim before = settings.Properties.Cast(Of SettingsProperty)().ToDictionary(Function(p) p.Name, Function(p) settings(p.Name))
        Dim project As String = MakeProjectFolder()
        ' This three-byte file holds a zero byte. The assertions expect it listed after the first
        ' load and gone after the preferences are changed.
        File.WriteAllBytes(Path.Combine(project, "image.bin"), {1, 0, 2})
        Directory.CreateDirectory(SettingsFolder)
        Dim projects As String = Path.Combine(SettingsFolder, "ProjectSettings.pfpx")
        ' Holds the existing project list text, or Nothing when there was none, so Finally can
        ' either restore that text or delete the file it wrote.
        Dim oldProjects As String = If(File.Exists(projects), File.ReadAllText(projects), Nothing)
        ' The single entry points at the temporary folder, so index 0 of the project combo selects
        ' it below.
        File.WriteAllText(projects,
            <ProjectSettings><ProjectType name="OptionsProject" innerProjectPath="">
                <FileInclusion><Mode>IncludeAll</Mode></FileInclusion>
                <LastOpenedPath><%= project %></LastOpenedPath><IsLastOpenedProject>FALSE</IsLastOpenedProject>
                <CompressionLevel>0</CompressionLevel><ShortSequence>0</ShortSequence>
            </ProjectType></ProjectSettings>.ToString())
        ' Finally deletes this startup-folder path whether or not the test got far enough to
        ' create it.
        Dim shortcut As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Startup), "PromptFusion.lnk")
        Dim form As FormMain = StartMainForm()
        Try
            form.cmbProjectType.SelectedIndex = 0
            form.btnSelectProject.PerformClick()
            Pump(1500)
            Assert.Contains(FileNodes(form), Function(n) n.Text.StartsWith("image.bin"))

            Dim chosen As String = Nothing
            ' Must be registered before the menu click that shows the dialog. The sub then drives
            ' the dialog while it is open and closes it with OK.
            WhenShown(Of FormPreferences)(
                Sub(prefs)
                    ' Flipping each checkbox except the tray one moves every option away from its
                    ' stored value. A match after reloading therefore proves that each option was
                    ' written, not just left at its old value.
                    For Each box In AllControls(prefs).OfType(Of CheckBox)()
                        If box IsNot prefs.chkEnableTrayShortcut Then box.Checked = Not box.Checked
                    Next
                    prefs.rbRelativePath.Checked = True
                    prefs.cmbIconStyle.SelectedIndex = 1
                    prefs.cmbHotKey.SelectedValue = CInt(Keys.F5)
                    prefs.numHistoryCount.Value = 60
                    prefs.txtCustomFileHeader.Text = "Header for"
                    prefs.txtExternalEditorPath.Text = "/usr/bin/editor"
                    prefs.txtExternalEditorArgs.Text = "-n %1"
                    ' The snapshot is taken before the refused-OK detour. The modifier boxes are
                    ' put back afterwards, so the dialog matches this snapshot when the second OK
                    ' succeeds.
                    chosen = Snapshot(prefs)
                    ' A tray shortcut without a modifier key is refused, and the dialog stays open with its edits.
                    Dim modifiers = {prefs.chkEnableTrayShortcut, prefs.chkModCtrl, prefs.chkModAlt, prefs.chkModShift}
                    ' Keeps the four boxes' states in the order of the array, so the loop below
                    ' can restore each one by index.
                    Dim states = modifiers.Select(Function(box) box.Checked).ToList()
                    prefs.chkEnableTrayShortcut.Checked = True
                    prefs.chkModCtrl.Checked = False : prefs.chkModAlt.Checked = False : prefs.chkModShift.Checked = False
                    DismissMessages()
                    prefs.btnOk.PerformClick()
                    ' A refused OK leaves DialogResult at None and the form visible. A successful
                    ' OK would have closed it.
                    Assert.Equal(DialogResult.None, prefs.DialogResult)
                    Assert.True(prefs.Visible)
                    For i As Integer = 0 To 3
                        modifiers(i).Checked = states(i)
                    Next
                    prefs.btnOk.PerformClick()
                End Sub)
            DismissMessages()
            form.ToolStripMenuPreferences.PerformClick()
            Pump(1500)

            ' Saved: reloaded from disk, the settings give the dialog the same values again.
            settings.Reload()
            Assert.Equal(CInt(Keys.F5), settings.HotkeyValue)
            ' The expected modifier value follows from the Ctrl/Alt/Shift boxes as the toggle at
            ' the top of the dialog sub left them, so it depends on their state before the test.
            Assert.Equal(1 Or 4, settings.HotkeyModifier)
            Dim shown As String = Nothing
            WhenShown(Of FormPreferences)(Sub(prefs)
                                              shown = Snapshot(prefs)
                                              ' Cancel closes the second dialog without writing
                                              ' the settings again, so only the first save is
                                              ' checked.
                                              prefs.btnCancel.PerformClick()
                                          End Sub)
            form.ToolStripMenuPreferences.PerformClick()
            ' Whole snapshots are compared as one string, so a difference in any single control
            ' fails this assertion and shows in its message.
            Assert.Equal(chosen, shown)

            ' Applied: binary file hidden on reload, greyscale icons, startup shortcut written.
            Dim nodes = FileNodes(form)
            Assert.DoesNotContain(nodes, Function(n) n.Text.StartsWith("image.bin"))
            ' Takes the image-list bitmap that the readme.md node uses after the applied
            ' preferences rebuilt the tree.
            Dim icon As Bitmap = DirectCast(form.FileTypeIcons.Images(nodes.First(Function(n) n.Text.StartsWith("readme.md")).ImageIndex), Bitmap)
            Dim pixel As Color = icon.GetPixel(6, 8)
            ' Equal red, green and blue at the sampled pixel is the greyscale check. The colour is
            ' passed as the failure message.
            Assert.True(pixel.R = pixel.G AndAlso pixel.G = pixel.B, pixel.ToString())
            ' The startup shortcut is expected to hold the executable path as its whole text.
            Assert.Equal(Application.ExecutablePath, File.ReadAllText(shortcut))
        Finally
            form.Dispose()
            ' Every captured value is restored before a single Save, so the on-disk settings
            ' return to their state before the test.
            For Each pair In before
                settings(pair.Key) = pair.Value
            Next
            settings.Save()
            File.Delete(shortcut)
            If oldProjects Is Nothing Then File.Delete(projects) Else File.WriteAllText(projects, oldProjects)
            Directory.Delete(project, True)
        End Try
    End Sub

    ''' <summary>Help > About shows the name, version and build, and the trial state of a fresh start.</summary>
    <Fact>
    Public Sub AboutShowsNameVersionAndTrial()
        Dim form As FormMain = StartMainForm()
        Dim texts As String() = Nothing
        WhenShown(Of FormAbout)(Sub(about)
                                    texts = {about.lblAppName.Text, about.lblBuild.Text, about.lblLicense.Text}
                                    about.btnClose.PerformClick()
                                End Sub)
        form.AboutToolStripMenuItem1.PerformClick()

        ' The build component of the assembly version is expected inside the build label, after
        ' major and minor.
        Dim version As Version = GetType(FormMain).Assembly.GetName().Version
        Assert.Equal("PromptFusion", texts(0))
        Assert.StartsWith($"Version {version.Major}.{version.Minor} (Build {version.Build})", texts(1))
        ' The day count is read from the title rather than fixed, so the test holds on any day of
        ' the trial. With no match, Value is "" and the expected text has no number.
        Dim daysLeft As String = Regex.Match(form.lblTitle.Text, "Trial \((\d+) days left\)").Groups(1).Value
        Assert.Equal($"This product is in Trial Mode. {daysLeft} days left.", texts(2))
        form.Dispose()
    End Sub

    ''' <summary>Help > Activate License refuses a wrong key; the dialog stays open and the trial stays.</summary>
    <Fact>
    Public Sub WrongLicenseKeyIsRefused()
        Dim form As FormMain = StartMainForm()
        Dim stillOpen As Boolean
        WhenShown(Of FormRegisterLicense)(Sub(register)
                                              DismissMessages()
                                              register.txtSerialNumber.Text = "PERS-0000-AAAA-0000"
                                              register.btnValidate.PerformClick()
                                              ' Visibility is read right after Validate and before
                                              ' Cancel closes the dialog. That makes it the
                                              ' refusal's effect alone.
                                              stillOpen = register.Visible
                                              register.btnCancel.PerformClick()
                                          End Sub)
        form.ToolStripMenuItem9.PerformClick()

        Assert.True(stillOpen)
        ' A new LicenseManager reads the stored licence state, so this checks that nothing was
        ' persisted.
        Assert.False(New LicenseManager().IsValidLicense())
        Assert.False(File.Exists(Path.Combine(Utils.GetPath(Utils.PathType.License), "promptfusion.pfl0")))
        Assert.Matches("Trial \(\d+ days left\)", form.lblTitle.Text)
        form.Dispose()
    End Sub

    ''' <summary>Help > Help &amp; FAQ and Help > Home page open the web address in the browser (its stand-in logs it).</summary>
    <Fact>
    Public Sub HelpAndHomePageOpenTheWebAddress()
        ' The environment variable, when set, overrides the default log location.
        Dim log As String = If(Environment.GetEnvironmentVariable("PROMPTFUSION_STUB_LOG"), "/tmp/promptfusion-stubs.log")
        ' Counts the log lines for the exact open command. A missing log counts as zero.
        Dim opened = Function() If(File.Exists(log), File.ReadAllLines(log), {}).Count(Function(line) line = "xdg-open https://www.softwarehouse.example/promptfusion")
        ' Taking a baseline means lines left by earlier runs in the same log do not affect the
        ' result.
        Dim before As Integer = opened()
        Dim form As FormMain = StartMainForm()
        form.ToolStripMenuItem11.PerformClick()
        form.ToolStripMenuItem10.PerformClick()
        form.Dispose()

        ' The log lines can arrive after the clicks return, so the loop pumps messages for up to
        ' five seconds until two new lines appear.
        Dim until As Date = Date.Now.AddSeconds(5)
        While opened() < before + 2 AndAlso Date.Now < until
            Pump(50)
        End While
        ' Requires exactly two new lines, one for each menu item clicked.
        Assert.Equal(before + 2, opened())
    End Sub

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        ' Depth-first, pre-order: each control comes before its own descendants, recursing through
        ' nested containers.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Every option the dialog shows, as one line per control.</summary>
    Private Shared Function Snapshot(prefs As FormPreferences) As String
        ' Only checkboxes, radio buttons, combos, numeric boxes and text boxes produce a line.
        ' Every other control returns Nothing and is filtered out. Combos are recorded by
        ' SelectedIndex, not by value.
        Return String.Join(vbLf, AllControls(prefs).Select(
            Function(c)
                If TypeOf c Is CheckBox Then Return c.Name & "=" & DirectCast(c, CheckBox).Checked
                If TypeOf c Is RadioButton Then Return c.Name & "=" & DirectCast(c, RadioButton).Checked
                If TypeOf c Is ComboBox Then Return c.Name & "=" & DirectCast(c, ComboBox).SelectedIndex
                If TypeOf c Is NumericUpDown Then Return c.Name & "=" & DirectCast(c, NumericUpDown).Value
                If TypeOf c Is TextBox Then Return c.Name & "=" & c.Text
                Return Nothing
            End Function).Where(Function(line) line IsNot Nothing))
    End Function

    Private Shared Function FileNodes(form As FormMain) As List(Of TreeNode)
        ' Only the direct children of the first root node are returned. Files in subfolders are
        ' not included.
        Return form.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().ToList()
    End Function
End Class
