Imports System.ComponentModel
Imports PromptFusion.ApplicationState
Imports System.IO
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json
Imports Timer = System.Windows.Forms.Timer

Partial Public Class FormMain
    Inherits Form


    Private Sub DrawCenteredRedRectangle()
        If rectanglePanel IsNot Nothing Then
            rectanglePanel.Dispose()
            rectanglePanel = Nothing
        End If


        ' The panel starts hidden. Only the border blink shows it and toggles it.
        rectanglePanel = New Panel() With {
            .BackColor = Color.Transparent,
            .BorderStyle = BorderStyle.None,
            .Visible = False
        }

        ' The panel is placed in the prompt box's parent and brought to the front so it draws over
        ' the prompt.
        txtPrompt.Parent.Controls.Add(rectanglePanel)
        rectanglePanel.BringToFront()
        AddHandler rectanglePanel.Paint, AddressOf RectanglePanel_Paint

        ' All triggers share one Action, so resizing the form or prompt box and moving the
        ' splitter all run the same geometry update.
        Dim invokeUpdateRectangle As Action = Sub() UpdateRectanglePanel()

        AddHandler Me.Resize, Sub() invokeUpdateRectangle()
        AddHandler txtPrompt.Resize, Sub() invokeUpdateRectangle()
        AddHandler SplitContainer2.SplitterMoved, Sub() invokeUpdateRectangle()

        ' The geometry needs a window handle, so the update runs now if one exists, or else once
        ' the handle is created.
        If Me.IsHandleCreated Then
            invokeUpdateRectangle.Invoke()
        Else
            AddHandler Me.HandleCreated, Sub() invokeUpdateRectangle.Invoke()

        End If
    End Sub
    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Initialize the helper classes. This should be one of the first things you do in FormMain_Load.
        _projectTreeManager = New MainHelperProjectTreeManager(Me) ' Pass a reference to the form
        _promptGenerator = New MainHelperPromptGenerator(Me)        ' Pass a reference to the form
        quickLoadManager = New MainHelperQuickLoadManager(Me)
        _snapshotManager = New MainHelperTreeSnapshotManager(Me)


        MenuStrip1.Renderer = flatRenderer
        MenuStrip1.BackColor = flatColours.BackColour
        MenuStrip1.ForeColor = flatColours.ForeColour

        For Each menu As ContextMenuStrip In Me.components.Components.OfType(Of ContextMenuStrip)()
            menu.Renderer = flatRenderer
            menu.BackColor = flatColours.SubMenuBackColour
            menu.ForeColor = flatColours.ForeColour
        Next

        txtPrompt.SetMenuRenderer(flatRenderer, flatColours.SubMenuBackColour, flatColours.ForeColour)

        AddHandler txtPrompt.ContextMenuStrip.Opening, AddressOf TxtPromptContextMenu_Opening


        txtConsolidatedPrompt.SetMenuRenderer(flatRenderer, flatColours.SubMenuBackColour, flatColours.ForeColour)

        'This makes the "Paste Plain Text Only" option work
        txtPrompt.PastePlainTextOnly = True
        ' The same 19-pixel side is given to the icon manager, so the icons it creates match the
        ' list's image size.
        FileTypeIcons.ImageSize = New Size(19, 19)
        TreeView1.ItemHeight = 22
        iconManager = New MainHelperTreeViewIconManager(FileTypeIcons, 19, 19)
        ' A placeholder is added so index 0 exists before it is replaced with the folder icon. The
        ' folder icon sits at index 0, the default file icon at index 1, and the filter icon is
        ' looked up by key rather than by a fixed index.
        FileTypeIcons.Images.Add(New Bitmap(19, 19))
        FileTypeIcons.Images(MainHelperTreeViewIconManager.FOLDER_ICON_INDEX) = iconManager.CreateFolderIcon()

        Using defaultFileIconBitmap As Bitmap = iconManager.CreateDefaultFileIcon()
            FileTypeIcons.Images.Add(defaultFileIconBitmap)
        End Using

        Dim filterIconImage As Image = My.Resources.filterclear
        If filterIconImage IsNot Nothing Then
            Using resizedIcon As New Bitmap(filterIconImage, FileTypeIcons.ImageSize)
                FileTypeIcons.Images.Add("filter_icon", resizedIcon)
                filterIconIndex = FileTypeIcons.Images.IndexOfKey("filter_icon")
            End Using
        End If

        ' The flat renderer set again near the end of Load replaces this renderer.
        MenuStrip1.Renderer = New SolidColorMenuRenderer(Color.WhiteSmoke)

        LoadCustomFont()

        ConfigureCustomTitleBar(Me, pnlTitleBar, lblTitle, closeButton, maximizeButton, minimizeButton, picAppIcon)

        ' Set AppIcon in the top bar
        If Me.Icon IsNot Nothing Then
            Dim toolbarIcon As Bitmap = My.Resources.PromptFusion_Icon
            picAppIcon.Image = New Bitmap(toolbarIcon, 24, 24) ' Resize as needed

            ' Adjust PictureBox size to accommodate the 24x24 icon
            picAppIcon.Size = New Size(24, 24)
            picAppIcon.SizeMode = PictureBoxSizeMode.Zoom
            ' The left padding of 28 leaves room for the 24-pixel icon plus a 4-pixel gap.
            lblTitle.Padding = New Padding(28, 0, 0, 0)
        End If

        ApplyCustomFontToAllControls(Me)
        MainForm = Me  ' Set the MainForm reference in Utils
        sortTimer.Interval = 1000  ' Set the timer interval for 1 second
        lblSortOrder.Text = "" ' Do not show sort information for the archive


        ' The shipped data files go into the settings folder where missing, and the licence
        ' folder is made before the trial is read or written.
        Directory.CreateDirectory(GetPath(PathType.License))
        Directory.CreateDirectory(GetPath(PathType.Settings))
        For Each dataFile As String In Directory.GetFiles(Path.Combine(Application.StartupPath, "Data"))
            Dim target As String = Path.Combine(GetPath(PathType.Settings), Path.GetFileName(dataFile))
            If Not File.Exists(target) Then File.Copy(dataFile, target)
        Next

        ' ----> FIRST RUN LOGIC <----
        ' Check if the application is being run for the first time
        If My.Settings.IsFirstRun Then
            ' Set each setting to its default value
            My.Settings.IsFirstRun = False
            My.Settings.IncludeProjectTree = False
            My.Settings.IncludeSelectedFilesOnly = True  ' Under "Project Does Not Include All Files" option is selected in Project Wizard
            My.Settings.IncludeSeparatorLines = True   ' include "___"
            My.Settings.IncludePathInHeader = False
            My.Settings.UseRelativePath = False
            My.Settings.PrePromptHistoryCount = 100
            My.Settings.EnableTrayShortcut = True
            My.Settings.HotkeyModifier = MOD_CONTROL
            My.Settings.HotkeyValue = VK_SNAPSHOT  ' PrintScreen key
            ' Under Mono, Save stores a setting not yet read as empty, which would lose these defaults.
            My.Settings.ExternalEditorArgs = "%1"
            My.Settings.CustomFileHeaderText = "Content for the Prompt"

            ' Save our new settings
            My.Settings.Save()

        End If

        ' Validate settings
        If My.Settings.PrePromptHistoryCount < 50 Then
            ' Any stored count below 50 is replaced with the same default used
            ' on first run.
            My.Settings.PrePromptHistoryCount = 100
            My.Settings.Save()
        End If

        ' Initialize the blink timer
        blinkTimer = New Timer()
        blinkTimer.Interval = 500
        AddHandler blinkTimer.Tick, AddressOf BlinkTimer_Tick
        borderBlinkTimer = New Timer()
        borderBlinkTimer.Interval = 150
        AddHandler borderBlinkTimer.Tick, AddressOf BorderBlinkTimer_Tick

        ' The colour is captured before any blink starts so it can be restored later.
        originalLoadButtonColor = btnSelectProject.BackColor

        licenseManager.ActivateLicense()

        ' Set tooltips for the buttons
        toolTip.SetToolTip(btnPrevPromptinHistory, "Show previous prompt in history")
        toolTip.SetToolTip(btnNextPromptinHistory, "Show next prompt in history")
        toolTip.SetToolTip(btnSelectProject, "Load the Project")
        toolTip.SetToolTip(btnClearAll, "Clear all selected items in the project tree")
        toolTip.SetToolTip(btnGeneratePrompt, "Generate a consolidated prompt from the pre-prompt and selected files in the project tree")
        toolTip.SetToolTip(btnAddtoPrePrompt, "Load a prompt from the list of pre-prompts")
        toolTip.SetToolTip(btnRemovefromPrePrompt, "Remove text from the pre-prompt box")
        toolTip.SetToolTip(btnIdentifyDebugfiles, "[Experimental Feature] Identify and include files mentioned in the debug report")

        ' Set the icon the same as the app icon for the system tray
        If My.Resources.PromptFusion_Icon IsNot Nothing Then
            Using promptFusionIconBitmap As System.Drawing.Bitmap = My.Resources.PromptFusion_Icon
                Me.NotifyIcon1.Icon = System.Drawing.Icon.FromHandle(promptFusionIconBitmap.GetHicon())
            End Using
        Else
            MessageBox.Show("PromptFusionIcon resource not found.")
        End If

        NotifyIcon1.Text = "PromptFusion v1.1"
        NotifyIcon1.Visible = True

        ' Initialize the suggestions ListBox
        lstSuggestions = New ListBox With {
            .Name = "lstSuggestions",
            .Visible = False,
            .Location = New Point(txtPrompt.Left, txtPrompt.Bottom),
            .Width = txtPrompt.Width,
            .Height = 100,
            .DrawMode = DrawMode.OwnerDrawFixed
        }

        ' Wire up the handlers for the suggestions list
        AddHandler lstSuggestions.DrawItem, AddressOf LstSuggestions_DrawItem
        AddHandler lstSuggestions.MouseMove, AddressOf Suggestions_KeepAlive
        AddHandler lstSuggestions.MouseEnter, AddressOf Suggestions_KeepAlive
        AddHandler lstSuggestions.MouseWheel, AddressOf Suggestions_KeepAlive
        AddHandler lstSuggestions.KeyDown, AddressOf Suggestions_KeepAlive

        ApplyCustomFontToControl(lstSuggestions, 1, txtPrompt.Font.Size, FontStyle.Regular)

        txtPrompt.Parent.Controls.Add(lstSuggestions)

        ' Add MouseClick event handler
        AddHandler lstSuggestions.MouseClick, AddressOf LstSuggestions_MouseClick

        AddHandler NotifyIcon1.MouseDoubleClick, AddressOf NotifyIcon1_MouseDoubleClick

        ' Handle instance activation
        AddHandler My.Application.StartupNextInstance, AddressOf MyApplication_StartupNextInstance

        UpdateHotkeyRegistration()

        ApplyShadow(Me)
        SetStatusMessage("Status Messages. Ready.")

        TreeViewMessage(True, "Your project's files will appear here. To begin, you can:" & vbNewLine & vbNewLine &
                    "• Drag a new project folder here, or" & vbNewLine &
                    "• Add/edit projects via Projects > Manage Projects..., or" & vbNewLine &
                    "• Select a project from the dropdown," & vbNewLine)

        ChangeFormBackgroundColor(Me, Nothing)
        ' Apply handlers using ApplyButtonStateHandler to all buttons
        ApplyButtonStateHandler(btnSelectProject)
        ApplyButtonStateHandler(btnClearAll)
        ApplyButtonStateHandler(btnGeneratePrompt)
        ApplyButtonStateHandler(btnAddtoPrePrompt)
        ApplyButtonStateHandler(btnRemovefromPrePrompt)


        ' Disable certain controls until a project is selected
        EnableControls(APP_CONTROLS.NON_TREE_CONTROLS, False)

        ' Load project types
        LoadProjectTypesFromXML(Path.Combine(GetPath(PathType.Settings), "ProjectSettings.pfpx"))

        ' Load Prompt Shortcuts
        LoadPromptShortcuts(Path.Combine(GetPath(PathType.Settings), "PromptShortcuts.pfpx"))

        ' Initialize the pre-prompt history list
        promptHistory = GetPromptHistoryList()

        ' If there are items in the list, set the index to the first item
        If promptHistory.Count > 0 Then
            ' When history exists, the prompt box opens showing the first entry.
            currentHistoryIndex = 0
            txtPrompt.Text = promptHistory(currentHistoryIndex)
        End If

        lstSuggestions.BackColor = Color.FromArgb(236, 236, 255)

        ' Set the flag to indicate that the form has been successfully initialized
        isFormInitialized = True

        ' MOVE LABEL 3 IN SPLITCONTAINER1 PANEL1
        BeginInvoke(New Action(AddressOf UpdateLabel3Position))

        ' MINPANEL1, MINPANEL2 SPLITCONTAINE2
        BeginInvoke(New Action(AddressOf AdjustSplitContainer2Panel1Layout))
        Dim CONTROL_PANEL_HEIGHT As Integer = 97 'for the control buttons + padding
        ' Panel1 can never shrink below the height needed for the control buttons.
        SplitContainer2.Panel1MinSize = CONTROL_PANEL_HEIGHT ' Set the minimum size of Panel1 to 97
        SplitContainer2.Panel2MinSize = MIN_TXTCONSOLIDATEDPROMPT_HEIGHT

        ' DRAG AND DROP a project folder at the form's treeview
        TreeView1.AllowDrop = True
        AddHandler TreeView1.DragEnter, AddressOf TreeView1_DragEnter
        AddHandler TreeView1.DragDrop, AddressOf TreeView1_DragDrop
        AddHandler TreeView1.DragLeave, AddressOf TreeView1_DragLeave

        ' Dynamic Variables
        PopulateDynamicVariableMenu()


        ' --- Set the initial visibility of file icons based on the setting ---
        If My.Settings.UseFileIcons Then
            TreeView1.ImageList = Me.FileTypeIcons
        Else
            TreeView1.ImageList = Nothing
        End If

        ' Applied again after the rest of setup, so the flat renderer and colours are the ones
        ' left on the menus.
        MenuStrip1.Renderer = flatRenderer
        MenuStrip1.BackColor = flatColours.BackColour
        MenuStrip1.ForeColor = flatColours.ForeColour

        For Each menu As ContextMenuStrip In Me.components.Components.OfType(Of ContextMenuStrip)()
            menu.Renderer = flatRenderer
            menu.BackColor = flatColours.SubMenuBackColour
            menu.ForeColor = flatColours.ForeColour
        Next

        ' Draw rectangle to highlight WHAT-IF? relevant selections
        DrawCenteredRedRectangle()
    End Sub

    Private Sub InsertDynamicVariable_Click(sender As Object, e As EventArgs)
        Dim clickedItem = DirectCast(sender, ToolStripMenuItem)
        Dim variableTag As String = clickedItem.Tag.ToString()

        InsertTextAtCursor(txtPrompt, variableTag)
    End Sub

    Private Sub PopulateDynamicVariableMenu()


        ' The menu is cleared first so a repeated call rebuilds it instead of adding duplicates.
        DynamicVariablesToolStripMenuItem.DropDownItems.Clear()


        For Each entry In _promptGenerator.DynamicVariables


            Dim newItem As New ToolStripMenuItem(entry.Key)
            ' InsertDynamicVariable_Click reads this Tag and inserts the key text itself at the
            ' caret.
            newItem.Tag = entry.Key ' Store the tag in the standard location
            AddHandler newItem.Click, AddressOf InsertDynamicVariable_Click
            DynamicVariablesToolStripMenuItem.DropDownItems.Add(newItem)
        Next
    End Sub
    Private Sub BorderBlinkTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' Ticks 1 to 6 toggle and tick 7 restores, so a blink lasts about 7 × 150 ms ≈ 1 s. Panel1
        ' turns red on odd ticks, while rectanglePanel flips on every tick from visible, so the
        ' two run out of phase.
        borderBlinkCounter += 1
        ' Define how many times the borders should flash
        If borderBlinkCounter > 6 Then
            borderBlinkTimer.Stop()
            For Each ctrl In blinkingControls
                If ctrl Is SplitContainer1.Panel1 Then
                    ctrl.Padding = New Padding(0)
                    ctrl.BackColor = Me.BackColor
                ElseIf ctrl Is rectanglePanel AndAlso rectanglePanel IsNot Nothing Then
                    rectanglePanel.Visible = False
                End If
            Next ctrl
            blinkingControls.Clear() ' Clear the list
        Else
            For Each ctrl In blinkingControls
                If ctrl Is SplitContainer1.Panel1 Then
                    If borderBlinkCounter Mod 2 = 1 Then
                        ctrl.Padding = New Padding(3)
                        ctrl.BackColor = Color.Red
                    Else
                        ctrl.Padding = New Padding(0)
                        ctrl.BackColor = Me.BackColor ' Reset to original color
                    End If
                ElseIf ctrl Is rectanglePanel AndAlso rectanglePanel IsNot Nothing Then
                    rectanglePanel.Visible = Not rectanglePanel.Visible
                End If
            Next
        End If
    End Sub
    Private Sub StartBorderBlink(ParamArray targets As Control())
        ' A blink still running is stopped, and its targets are restored first, so red padding or
        ' a visible rectangle is not left behind when new targets replace them.
        borderBlinkTimer.Stop() ' Reset the timer

        If blinkingControls.Any() Then
            For Each ctrl In blinkingControls
                If ctrl Is SplitContainer1.Panel1 Then
                    ctrl.Padding = New Padding(0)
                    ctrl.BackColor = Me.BackColor
                ElseIf ctrl Is rectanglePanel Then
                    rectanglePanel.Visible = False
                End If
            Next
        End If

        ' Assign to blinkingControls the array of target controls passed in
        blinkingControls = targets.Where(Function(t) t IsNot Nothing AndAlso Not t.IsDisposed).ToList()

        If blinkingControls.Any() Then

            ' The counter restarts so each blink gets the full set of ticks, even when it
            ' interrupts an earlier one.
            borderBlinkCounter = 0
            For Each ctrl In blinkingControls
                If ctrl Is SplitContainer1.Panel1 Then
                    ctrl.Padding = New Padding(3)
                    ctrl.BackColor = Color.Red
                ElseIf ctrl Is rectanglePanel Then
                    rectanglePanel.Visible = True
                End If
            Next
            borderBlinkTimer.Start()
        End If
    End Sub

    Private Sub PositionSuggestionsNearCaret()
        If Not lstSuggestions.Visible Then Return

        Dim caretIndex As Integer = txtPrompt.SelectionStart
        If caretIndex < 0 Then caretIndex = 0

        ' Use the MODERN method to get the caret's position
        Dim pos As Point = txtPrompt.GetPositionFromCharIndex(caretIndex)
        Dim caretHeight As Integer = CInt(Math.Ceiling(txtPrompt.Font.GetHeight()))
        pos.Offset(0, caretHeight) ' Move the position down by one line height
        Dim screenPos As Point = txtPrompt.PointToScreen(pos)
        Dim parentPos As Point = txtPrompt.Parent.PointToClient(screenPos)
        ' The list is never wider than the prompt box or the space left to the right of the caret
        ' in the parent.
        lstSuggestions.Width = Math.Min(txtPrompt.Width, txtPrompt.Parent.ClientSize.Width - parentPos.X)

        Dim finalPos As New Point(parentPos.X, parentPos.Y)
        If finalPos.Y + lstSuggestions.Height > txtPrompt.Parent.ClientSize.Height Then
            ' The position is already one line below the caret, so subtracting the list height and
            ' one more line height places the list above the caret line. It is clamped at 0 so it
            ' never leaves the top of the parent.
            finalPos.Y = Math.Max(0, parentPos.Y - lstSuggestions.Height - caretHeight)
        End If
        If finalPos.X + lstSuggestions.Width > txtPrompt.Parent.ClientSize.Width Then
            finalPos.X = Math.Max(0, txtPrompt.Parent.ClientSize.Width - lstSuggestions.Width)
        End If

        lstSuggestions.Location = finalPos
        lstSuggestions.BringToFront()
    End Sub

    Private Sub TxtPromptContextMenu_Opening(sender As Object, e As ComponentModel.CancelEventArgs)
        Dim menu = CType(sender, ContextMenuStrip)
        ' ToList takes a copy so items can be removed while looping. Any item tagged with a
        ' current variable key or with the separator tag is removed, so repeated openings do not
        ' pile up duplicate entries.
        For Each item In menu.Items.OfType(Of ToolStripItem)().Where(Function(i) TypeOf i.Tag Is String AndAlso (_promptGenerator.DynamicVariables.ContainsKey(CStr(i.Tag)) OrElse CStr(i.Tag) = "DynamicItemsSeparator")).ToList()

            menu.Items.Remove(item)
        Next

        If My.Settings.ShowDynamicVarsInPrePrompt Then
            Dim separator As New ToolStripSeparator()
            separator.Tag = "DynamicItemsSeparator"
            menu.Items.Add(separator)

            For Each entry In _promptGenerator.DynamicVariables

                Dim newItem As New ToolStripMenuItem(entry.Key)
                newItem.Tag = entry.Key ' Store the tag in the standard location
                AddHandler newItem.Click, AddressOf InsertDynamicVariable_Click
                menu.Items.Add(newItem)
            Next
        End If
    End Sub

    Private Sub TreeView1_DragEnter(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Get the dragged path
            Dim paths() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())

            ' Check if it's a folder (directory)
            ' We only allow dropping title project folders in apps. Drop is disabled if multi projects are dragged at the same time.
            If paths.Length > 0 AndAlso Directory.Exists(paths(0)) Then
                e.Effect = DragDropEffects.Copy

                ' Visual Cue: Draw a border to make it obvious the control is targeted
                SplitContainer1.Panel1.Padding = New Padding(3)
                SplitContainer1.Panel1.BackColor = Color.FromArgb(75, 0, 130)
            Else
                e.Effect = DragDropEffects.None ' Prevent dropping anything that isn't a directory
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub TreeView1_DragLeave(sender As Object, e As EventArgs)
        ' Remove the visual cue
        SplitContainer1.Panel1.Padding = New Padding(0)
        SplitContainer1.Panel1.BackColor = Me.BackColor
    End Sub

    Private Sub TreeView1_DragDrop(sender As Object, e As DragEventArgs)
        Try
            Dim paths() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
            If paths.Length > 0 AndAlso Directory.Exists(paths(0)) Then

                Dim droppedPath As String = paths(0)

                Using formAdd As New FormAddProject(droppedPath, False)
                    If formAdd.ShowDialog(Me) = DialogResult.OK Then
                        AddNewProject(formAdd.FinalProjectName, droppedPath, formAdd.AddToShortcut)
                    End If
                End Using
            End If
        Finally
            ' DragLeave does not fire on a drop, so the highlight is cleared here, including when
            ' the dialog is cancelled or an exception is thrown.
            SplitContainer1.Panel1.Padding = New Padding(0)
            SplitContainer1.Panel1.BackColor = Me.BackColor
        End Try
    End Sub

    Private Sub AddNewProject(finalProjectName As String, projectPath As String, addToShortcut As Boolean)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim projectSettingsPath As String = Path.Combine(GetPath(PathType.Settings), "ProjectSettings.pfpx")
            If Not File.Exists(projectSettingsPath) Then
                CustomMessageBox.ShowMessage("ProjectSettings.pfpx not found. Cannot add project.",
                                     "Error",
                                     True,
                                     5000,
                                     CustomMessageBox.MessageType.ErrorMessage)
                Return
            End If

            Dim doc As XDocument = XDocument.Load(projectSettingsPath)

            ' The name match is an exact string comparison. Stopping here keeps two ProjectType
            ' entries from sharing a name, which the combo selection below relies on.
            Dim alreadyExists As Boolean = doc.Elements("ProjectSettings") _
                                          .Elements("ProjectType") _
                                          .Any(Function(pt) pt.Attribute("name").Value = finalProjectName)
            If alreadyExists Then
                CustomMessageBox.ShowMessage(
                    $"A project with the name '{finalProjectName}' already exists.",
                    "Duplicate Project",
                    True,
                    3000,
                    CustomMessageBox.MessageType.ErrorMessage)
                Return
            End If


            Dim newShortSequenceValue As Integer = 0
            If addToShortcut Then

                Dim allProjectTypes = doc.Elements("ProjectSettings").Elements("ProjectType")


                ' Descendants also picks up ShortSequence elements nested deeper than a direct
                ' child of ProjectType.
                Dim existingShortSequenceValues As IEnumerable(Of XElement) = allProjectTypes.Descendants("ShortSequence")
                ' Unparseable ShortSequence values count as 0, and an empty set gives 0. For
                ' example, existing values 1, 3 and "x" give a max of 3, so the new project gets
                ' 4. Projects added without a shortcut keep 0.
                Dim maxSequence As Integer = existingShortSequenceValues.Select(Function(ss)
                                                                                    Dim ssVal As String = ss.Value
                                                                                    Dim ssInt As Integer = 0
                                                                                    If Not Integer.TryParse(ssVal, ssInt) Then
                                                                                        Return 0
                                                                                    Else
                                                                                        Return Integer.Parse(ss.Value)
                                                                                    End If
                                                                                End Function).DefaultIfEmpty(0).Max()
                newShortSequenceValue = maxSequence + 1
            End If

            Dim newProjectElement As New XElement("ProjectType",
                New XAttribute("name", finalProjectName),
                New XAttribute("innerProjectPath", ""),
                New XElement("FileInclusion",
                    New XElement("Mode", "IncludeAll"),
                    New XElement("Exceptions",
                        New XElement("files"),
                        New XElement("folders")
                    )
                ),
                New XElement("LastOpenedPath", projectPath),
                New XElement("IsLastOpenedProject", "FALSE"),
                New XElement("CompressionLevel", "0"),
                New XElement("ShortSequence", newShortSequenceValue.ToString())
            )

            doc.Root.Add(newProjectElement)
            ' The file is saved before the project list is reloaded from it, so the new entry is
            ' included.
            doc.Save(projectSettingsPath)

            ' The load-button blink is stopped and its colour restored before the reload, so the
            ' button is not left mid-blink once the new project is loaded.
            blinkTimer.Stop()
            btnSelectProject.BackColor = originalLoadButtonColor
            LoadProjectTypesFromXML(projectSettingsPath)
            ' The new project is found by name in the reloaded list and then loaded through the
            ' normal Load button path. If no item matches, the current selection stays.
            For i As Integer = 0 To cmbProjectType.Items.Count - 1
                If cmbProjectType.Items(i).ToString() = finalProjectName Then
                    cmbProjectType.SelectedIndex = i
                    Exit For
                End If
            Next
            btnSelectProject.PerformClick()


            CustomMessageBox.ShowMessage(
                $"Project '{finalProjectName}' added successfully.",
                "Project Added",
                True,
                2000,
                CustomMessageBox.MessageType.Success)

        Catch ex As Exception
            CustomMessageBox.ShowMessage(
                $"An error occurred while adding the project: {ex.Message}",
                "Error",
                True,
                5000,
                CustomMessageBox.MessageType.ErrorMessage)
        Finally
            ' This also runs on the early Returns above, so the wait cursor is never left showing.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ' SUGGESTIONS FEATURE

    Private Sub txtPrompt_TextChanged(sender As Object, e As EventArgs) Handles txtPrompt.TextChanged
        ' Auto-selection from the prompt text runs before any early return, so it still happens
        ' when suggestions are off, after a backspace, or when the word is too short.
        ApplyAutoSelectionFromPromptText(False)

        ' Exit if the main feature is disabled in settings
        If Not My.Settings.AutoRecommendFilesFromTree Then
            HideListBox()
            Return
        End If

        ' If the last key was backspace, hide the listbox and don't evaluate the rest
        If wasBackspacePressed Then
            HideListBox()
            Return
        End If

        ' Evaluate if at least one word has been typed in the txtprompt
        Dim currentWord As String = GetCurrentWord(txtPrompt.Text, txtPrompt.SelectionStart)

        ' Check if word has at least 3 characters before showing suggestions
        If currentWord.Length < 3 Then
            HideListBox()
            Return
        End If

        ' Get matching items. This method will automatically return folders OR files based on the current scope.
        Dim matches As List(Of SuggestionItem) = GetMatchingFileNames(currentWord)

        ' If there are no matches, hide the listbox and do not proceed.
        If matches Is Nothing OrElse matches.Count = 0 Then
            HideListBox()
            Return
        End If

        PopulateListBox(matches)

        ' Make sure the ListBox shares the prompt's parent
        If lstSuggestions.Parent IsNot txtPrompt.Parent Then
            txtPrompt.Parent.Controls.Add(lstSuggestions)
        End If

        ' Show the ListBox near the caret
        ShowListBox()

        ' Reset the idle timer on text change
        ResetSuggestionsIdleTimer()

        ' This must run after ShowListBox, because PositionSuggestionsNearCaret returns at once
        ' while the list is hidden. For example, with a caret line at parent Y 350, a list height
        ' of 120 and a parent height of 400, 470 overflows, so the list flips above the caret line
        ' to Y 350 - 120 - lineHeight.
        PositionSuggestionsNearCaret()
    End Sub
End Class
