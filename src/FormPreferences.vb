' Loads the saved preferences from My.Settings into the dialog's controls, keeps dependent
' controls enabled or disabled to match their parent checkboxes, and draws a live sample of the
' prompt output. Load fills a hotkey dictionary bound to the combo box, restores each setting,
' sets the enabled states by hand, draws the preview once, and only then attaches the change
' handlers, so restoring values fires none of them. The OK button checks the history count and the
' modifier choice before writing anything, then saves every control back to My.Settings. It then
' asks an open main form to refresh its icons, hotkey registration and binary filter, and closes.
Imports System.Text

Public Class FormPreferences
    ''' <summary>
    ''' Maps each display name to its integer Keys value; the combo box shows the name and returns
    ''' the code. Add throws on a duplicate name, so the list must be filled only once per form
    ''' instance, which Load does.
    ''' </summary>
    Private hotkeys As New Dictionary(Of String, Integer)

    Private Sub FrmPreferences_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Add function keys and other special keys to the dictionary
        hotkeys.Add("Print Screen", CInt(Keys.PrintScreen))
        hotkeys.Add("Scroll Lock", CInt(Keys.Scroll))
        hotkeys.Add("Pause/Break", CInt(Keys.Pause))
        ' F1 to F12 are consecutive Keys values, so F{i} is F1 plus (i - 1); for example, i = 5
        ' gives F1 + 4, which is F5.
        For i As Integer = 1 To 12
            hotkeys.Add(String.Format("F{0}", i), CInt(Keys.F1) + (i - 1))
        Next
        ' A BindingSource over a Dictionary lists KeyValuePair items, which is why DisplayMember
        ' and ValueMember name the pair's Key and Value properties.
        cmbHotKey.DataSource = New BindingSource(hotkeys, Nothing)
        cmbHotKey.DisplayMember = "Key"
        cmbHotKey.ValueMember = "Value"

        ' Apply custom title bar
        Utils.CustomTitleBar(Me, Utils.TitleBarType.Dialog, True)

        ' Load the custom font
        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)

        ' load preferences from My.Settings
        chkCollapseToTray.Checked = My.Settings.CollapseToTray
        chkEnableTrayShortcut.Checked = My.Settings.EnableTrayShortcut
        chkOpenOnStart.Checked = My.Settings.OpenOnStart
        chkDontIncludeEmptyFiles.Checked = My.Settings.DontIncludeEmptyFiles

        ' shortcut key modifier
        Dim mods = My.Settings.HotkeyModifier
        ' Modifiers are stored as a bitmask with Alt = 1, Ctrl = 2 and Shift = 4, the same
        ' encoding btnOk_Click writes; a saved 6 checks Ctrl and Shift only.
        chkModCtrl.Checked = ((mods And 2) = 2)
        chkModAlt.Checked = ((mods And 1) = 1)
        chkModShift.Checked = ((mods And 4) = 4)

        ' Set the ComboBox value based on the saved hotkey value
        If hotkeys.ContainsValue(My.Settings.HotkeyValue) Then
            cmbHotKey.SelectedValue = My.Settings.HotkeyValue
        Else
            cmbHotKey.SelectedValue = CInt(Keys.PrintScreen) ' Default value
        End If

        ' Update controls state immediately based on loaded settings
        UpdateShortcutControlsState()

        chkAutoRecommendFilesfromTree.Checked = My.Settings.AutoRecommendFilesFromTree
        chkAutoSelectFilesfromTree.Checked = My.Settings.AutoSelectFilesFromTree
        chkShowDynamicVariablesinPreprompt.Checked = My.Settings.ShowDynamicVarsInPrePrompt
        chkRememberPromptSpecifictoaProject.Checked = My.Settings.RememberPromptSpecificToProject

        chkIncludeWordCountInTree.Checked = My.Settings.IncludeWordCountInTreeView
        chkHideBinaryFiles.Checked = My.Settings.HideBinaryFiles
        chkQuickLoad.Checked = My.Settings.EnableQuickLoad
        chkRememberScrollPosition.Checked = My.Settings.RememberTreeScrollPosition
        chkOpenWithExternalEditor.Checked = My.Settings.OpenWithExternalEditor
        chkDoubleClickToOpenEditor.Checked = My.Settings.DoubleClickToOpenEditor
        txtExternalEditorPath.Text = My.Settings.ExternalEditorPath
        txtExternalEditorArgs.Text = My.Settings.ExternalEditorArgs

        ' A NumericUpDown throws if Value is set below its Minimum, so a saved count under the
        ' minimum is raised to the minimum instead.
        If My.Settings.PrePromptHistoryCount >= numHistoryCount.Minimum Then
            numHistoryCount.Value = My.Settings.PrePromptHistoryCount
        Else
            numHistoryCount.Value = numHistoryCount.Minimum
        End If

        chkIncludeProjectTree.Checked = My.Settings.IncludeProjectTree
        chkSelectedFilesOnly.Checked = My.Settings.IncludeSelectedFilesOnly
        chkIncludeSeparatorLines.Checked = My.Settings.IncludeSeparatorLines
        chkIncludePathInHeader.Checked = My.Settings.IncludePathInHeader
        chkCustomFileHeader.Checked = My.Settings.UseCustomFileHeader
        ' An empty saved header shows the same default text that UpdatePreview falls back to when
        ' the box is blank.
        If Not String.IsNullOrEmpty(My.Settings.CustomFileHeaderText) Then
            txtCustomFileHeader.Text = My.Settings.CustomFileHeaderText
        Else
            txtCustomFileHeader.Text = "Content for the Prompt"
        End If
        chkIncludeFileName.Checked = My.Settings.IncludeFileNameInHeader
        ' Only one radio button is set, so UseRelativePath = False selects the absolute-path
        ' option.
        If My.Settings.UseRelativePath Then
            rbRelativePath.Checked = True
        Else
            rbAbsolutePath.Checked = True
        End If

        ' These lines repeat the enable rules of the CheckedChanged handlers, because those
        ' handlers are not attached yet and would not run for the loaded values.
        chkSelectedFilesOnly.Enabled = chkIncludeProjectTree.Checked
        pnlPathOptions.Enabled = chkIncludePathInHeader.Checked
        txtCustomFileHeader.Enabled = chkCustomFileHeader.Checked
        chkIncludeFileName.Enabled = chkCustomFileHeader.Checked
        grpExternalEditor.Enabled = chkOpenWithExternalEditor.Checked

        ' The saved index is checked against the item count because an out-of-range SelectedIndex
        ' throws; a negative or too-large value falls back to the first style.
        If My.Settings.IconStyle >= 0 AndAlso My.Settings.IconStyle < cmbIconStyle.Items.Count Then
            cmbIconStyle.SelectedIndex = My.Settings.IconStyle
        Else
            cmbIconStyle.SelectedIndex = 0
        End If

        ' Update preview initially 
        UpdatePreview()

        ' Add event handlers
        AddHandler chkCollapseToTray.CheckedChanged, AddressOf ChkCollapseToTray_CheckedChanged
        AddHandler chkEnableTrayShortcut.CheckedChanged, AddressOf ChkEnableTrayShortcut_CheckedChanged
        AddHandler chkIncludeProjectTree.CheckedChanged, AddressOf ProjectTree_CheckedChanged
        ' UpdatePreview has optional sender and e parameters, so it matches the EventHandler
        ' signature and can be attached directly while also being called with no arguments.
        AddHandler chkSelectedFilesOnly.CheckedChanged, AddressOf UpdatePreview
        AddHandler chkIncludeSeparatorLines.CheckedChanged, AddressOf UpdatePreview
        AddHandler chkIncludePathInHeader.CheckedChanged, AddressOf PathInHeader_CheckedChanged
        AddHandler rbAbsolutePath.CheckedChanged, AddressOf UpdatePreview
        AddHandler rbRelativePath.CheckedChanged, AddressOf UpdatePreview
        AddHandler chkCustomFileHeader.CheckedChanged, AddressOf CustomFileHeader_CheckedChanged
        AddHandler txtCustomFileHeader.TextChanged, AddressOf UpdatePreview
        AddHandler chkIncludeFileName.CheckedChanged, AddressOf UpdatePreview

        AddHandler chkOpenWithExternalEditor.CheckedChanged, AddressOf ChkOpenWithExternalEditor_CheckedChanged
        AddHandler btnBrowseExternalEditor.Click, AddressOf BtnBrowseExternalEditor_Click
    End Sub


    ''' <summary>
    ''' The tray-shortcut controls depend on both checkboxes, so both handlers route to the same
    ''' state update.
    ''' </summary>
    Private Sub ChkCollapseToTray_CheckedChanged(sender As Object, e As EventArgs)
        UpdateShortcutControlsState()
    End Sub

    Private Sub ChkEnableTrayShortcut_CheckedChanged(sender As Object, e As EventArgs)
        UpdateShortcutControlsState()
    End Sub

    ''' <summary>
    ''' Disabling a control does not uncheck it, so chkEnableTrayShortcut can stay checked while
    ''' disabled; btnOk_Click therefore saves the shortcut as enabled only when both boxes are
    ''' checked.
    ''' </summary>
    Private Sub UpdateShortcutControlsState()
        ' ChkEnable is enabled ONLY if CollapseToTray is checked
        chkEnableTrayShortcut.Enabled = chkCollapseToTray.Checked

        ' grpShortcutKey is enabled ONLY if ChkEnable is checked
        grpShortcutKey.Enabled = chkCollapseToTray.Checked AndAlso chkEnableTrayShortcut.Checked
    End Sub

    Private Sub ChkOpenWithExternalEditor_CheckedChanged(sender As Object, e As EventArgs)
        grpExternalEditor.Enabled = chkOpenWithExternalEditor.Checked
    End Sub

    Private Sub BtnBrowseExternalEditor_Click(sender As Object, e As EventArgs)
        ' The Using block disposes the dialog; choosing Cancel leaves the current path unchanged.
        Using dlg As New OpenFileDialog()
            dlg.Filter = "Executable Files (*.exe)|*.exe|All Files (*.*)|*.*"
            dlg.Title = "Select External Editor"

            If dlg.ShowDialog() = DialogResult.OK Then
                txtExternalEditorPath.Text = dlg.FileName
            End If
        End Using
    End Sub

    Private Sub UseFileIcon_CheckedChanged(sender As Object, e As EventArgs)
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' If "selected files only" was checked, clearing it raises its own CheckedChanged, which also
    ''' calls UpdatePreview, so the preview is built twice in that case.
    ''' </summary>
    Private Sub ProjectTree_CheckedChanged(sender As Object, e As EventArgs)
        ' When project tree is enabled, enable the "selected files only" option
        chkSelectedFilesOnly.Enabled = chkIncludeProjectTree.Checked

        ' If project tree is disabled, uncheck "selected files only"
        If Not chkIncludeProjectTree.Checked Then
            chkSelectedFilesOnly.Checked = False
        End If

        UpdatePreview()
    End Sub

    Private Sub PathInHeader_CheckedChanged(sender As Object, e As EventArgs)
        pnlPathOptions.Enabled = chkIncludePathInHeader.Checked
        UpdatePreview()
    End Sub

    Private Sub CustomFileHeader_CheckedChanged(sender As Object, e As EventArgs)
        txtCustomFileHeader.Enabled = chkCustomFileHeader.Checked
        chkIncludeFileName.Enabled = chkCustomFileHeader.Checked
        UpdatePreview()
    End Sub


    ''' <summary>
    ''' Rebuilds the whole sample on each call, in this order: optional tree, optional separator,
    ''' header, optional path line, line end or closing separator, then fixed sample code. For
    ''' example, with the tree off, separators on, custom header "Files" with the file name, and the
    ''' path off, the output is a dashed line, "Files Form1.Designer.vb", a dashed line, and the
    ''' sample code.
    ''' </summary>
    Private Sub UpdatePreview(Optional sender As Object = Nothing, Optional e As EventArgs = Nothing)
        txtPreview.Clear()

        Dim sb As New StringBuilder()
        Dim indentation As String = ""

        If chkIncludeProjectTree.Checked Then
            sb.AppendLine("Project Tree:")
            sb.AppendLine("-----------------------------------")
            sb.AppendLine("<Project Root>")

            ' Every tree line under the root gets this two-space prefix.
            indentation = "  "

            ' The selected-only variant shows just the chain of folders leading to the selected
            ' file, while the full variant also shows its unselected siblings.
            If chkSelectedFilesOnly.Checked Then
                sb.AppendLine(indentation & "└── folder")
                sb.AppendLine(indentation & "    └── sub-folder")
                sb.AppendLine(indentation & "        └── Form1.Designer.vb (selected)")
            Else
                sb.AppendLine(indentation & "├── folder")
                sb.AppendLine(indentation & "│   ├── sub-folder")
                sb.AppendLine(indentation & "│   │   ├── Form1.Designer.vb (selected)")
                sb.AppendLine(indentation & "│   │   └── Form1.vb")
                sb.AppendLine(indentation & "│   └── OtherFile.txt")
                sb.AppendLine(indentation & "└── README.md")
            End If

            sb.AppendLine()
        End If

        If chkIncludeSeparatorLines.Checked Then
            sb.AppendLine("-----------------------------------")
        End If

        ' The header is written with Append, not AppendLine, so the path line or the closing step
        ' below ends it.
        If chkCustomFileHeader.Checked Then
            ' The text is trimmed, so whitespace-only input also falls back to the default; the
            ' saved text is trimmed the same way.
            Dim customHeader As String = txtCustomFileHeader.Text.Trim()
            If String.IsNullOrEmpty(customHeader) Then
                customHeader = "Content for the Prompt"
            End If

            If chkIncludeFileName.Checked Then
                sb.Append(customHeader & " Form1.Designer.vb")
            Else
                sb.Append(customHeader)
            End If
        Else
            sb.Append("Contents of Form1.Designer.vb")
        End If

        If chkIncludePathInHeader.Checked Then
            ' Ends the header line so the path sits on its own line, itself left open for the
            ' closing step.
            sb.AppendLine()
            If rbAbsolutePath.Checked Then
                sb.Append("Path: C:\Projects\MyApp\folder\sub-folder")
            Else
                sb.Append("Path: <Project Root>\folder\sub-folder")
            End If
        End If

        If chkIncludeSeparatorLines.Checked Then
            ' Ends the header or path line before the closing separator is written.
            sb.AppendLine()
            sb.AppendLine("-----------------------------------")
        Else
            ' Without separators, this still ends the header or path line so the sample content
            ' starts on its own line.
            sb.AppendLine()
        End If


        ' sample content
        sb.AppendLine("<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>")
        sb.AppendLine("Partial Class Form1")
        sb.AppendLine("    Inherits System.Windows.Forms.Form")
        sb.AppendLine("")
        sb.AppendLine("    'Form overrides dispose to clean up the component list.")

        ' The text is built in the StringBuilder and assigned once, so the TextBox is replaced in
        ' a single update.
        txtPreview.Text = sb.ToString()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        ' Validate Pre-Prompt History Count against stored history
        Dim desiredHistoryCount As Integer = Convert.ToInt32(numHistoryCount.Value)

        Dim currentStoredList As List(Of String) = Utils.GetPromptHistoryList()

        ' Confirm the reduction if the desired count is less than the stored count
        If desiredHistoryCount < currentStoredList.Count Then
            Dim confirmResult As DialogResult = CustomMessageBox.ShowMessage(
                $"The new history count ({desiredHistoryCount}) is lower than the current number of entries. This could truncate your history. Do you want to continue?",
                "Confirm History Truncation",
                False,
                0,
                CustomMessageBox.MessageType.Warning)

            If confirmResult = DialogResult.Cancel Then
                Return
            End If
        End If

        ' shortcut key modifier
        If chkCollapseToTray.Checked AndAlso chkEnableTrayShortcut.Checked AndAlso ((Not chkModCtrl.Checked) And (Not chkModAlt.Checked) And (Not chkModShift.Checked)) Then
            CustomMessageBox.ShowMessage(
                "You must select at least one modifier key (Ctrl, Alt, or Shift) for the shortcut.",
                "Modifier Required",
                True,
                4000,
                CustomMessageBox.MessageType.Warning
            )
            Return
        End If

        ' save main tab preferences to My.Settings
        My.Settings.PrePromptHistoryCount = desiredHistoryCount

        My.Settings.CollapseToTray = chkCollapseToTray.Checked
        ' Saves the effective state, since the shortcut box can stay checked while disabled under
        ' an unchecked tray option.
        My.Settings.EnableTrayShortcut = chkCollapseToTray.Checked AndAlso chkEnableTrayShortcut.Checked
        My.Settings.OpenOnStart = chkOpenOnStart.Checked
        My.Settings.DontIncludeEmptyFiles = chkDontIncludeEmptyFiles.Checked

        ' shortcut key modifier
        Dim mods As Integer = 0
        If chkModCtrl.Checked Then mods = mods Or 2
        If chkModAlt.Checked Then mods = mods Or 1
        If chkModShift.Checked Then mods = mods Or 4
        My.Settings.HotkeyModifier = mods

        ' hotkey
        My.Settings.HotkeyValue = CType(cmbHotKey.SelectedValue, Integer)

        My.Settings.AutoRecommendFilesFromTree = chkAutoRecommendFilesfromTree.Checked
        My.Settings.AutoSelectFilesFromTree = chkAutoSelectFilesfromTree.Checked
        My.Settings.ShowDynamicVarsInPrePrompt = chkShowDynamicVariablesinPreprompt.Checked
        My.Settings.RememberPromptSpecificToProject = chkRememberPromptSpecifictoaProject.Checked

        My.Settings.IncludeWordCountInTreeView = chkIncludeWordCountInTree.Checked
        My.Settings.HideBinaryFiles = chkHideBinaryFiles.Checked
        My.Settings.EnableQuickLoad = chkQuickLoad.Checked
        ' The index is stored as is and checked against the item count on the next Load.
        My.Settings.IconStyle = cmbIconStyle.SelectedIndex
        My.Settings.RememberTreeScrollPosition = chkRememberScrollPosition.Checked
        My.Settings.OpenWithExternalEditor = chkOpenWithExternalEditor.Checked
        My.Settings.DoubleClickToOpenEditor = chkDoubleClickToOpenEditor.Checked
        My.Settings.ExternalEditorPath = txtExternalEditorPath.Text.Trim()
        My.Settings.ExternalEditorArgs = txtExternalEditorArgs.Text.Trim()

        My.Settings.IncludeProjectTree = chkIncludeProjectTree.Checked
        My.Settings.IncludeSelectedFilesOnly = chkSelectedFilesOnly.Checked
        My.Settings.IncludeSeparatorLines = chkIncludeSeparatorLines.Checked
        My.Settings.IncludePathInHeader = chkIncludePathInHeader.Checked
        My.Settings.UseRelativePath = rbRelativePath.Checked
        My.Settings.UseCustomFileHeader = chkCustomFileHeader.Checked
        My.Settings.CustomFileHeaderText = txtCustomFileHeader.Text.Trim()
        My.Settings.IncludeFileNameInHeader = chkIncludeFileName.Checked

        ' Writes the values assigned above to the settings store; until then they exist only in
        ' memory.
        My.Settings.Save()

        ' Apply startup setting after saving
        Utils.ApplyStartupSetting()

        ' Refresh the main form's tree icons, hotkey registration and binary filter
        If Application.OpenForms.OfType(Of FormMain)().Any Then
            ' Only the first open FormMain is refreshed; with none open, this step is skipped.
            Dim mainForm = Application.OpenForms.OfType(Of FormMain)().First()

            mainForm.RefreshTreeViewIcons()
            mainForm.UpdateHotkeyRegistration()

            mainForm._projectTreeManager.RefreshTreeForBinaryFilter()

        End If

        ' The message closes after 2000 ms, and the dialog closes after it.
        CustomMessageBox.ShowMessage("Preferences saved successfully.", "Success", True, 2000, CustomMessageBox.MessageType.Success)

        Me.Close()
    End Sub

    ''' <summary>
    ''' My.Settings is written only in btnOk_Click, so closing here discards every change made in
    ''' the dialog.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
