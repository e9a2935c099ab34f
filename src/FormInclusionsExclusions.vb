''' <summary>
''' A dialog that edits three exception lists (file extensions, specific files and folders) under
''' one of two modes. A caller fills the public lists, either directly or from prefixed strings via
''' LoadFromExceptionList, then sets Mode and shows the form. Load adapts the layout to Mode and
''' copies the lists into the list boxes, and all edits stay in the list boxes until OK copies them
''' back and sets DialogResult to OK. Cancel leaves the public lists as they were loaded.
''' GetCombinedExceptions flattens the lists back into prefixed strings, and Mode must be set before
''' the form loads because both Load and UpdateButtonStates read it.
''' </summary>
Public Class FormInclusionsExclusions

    Public Property FileExtensions As List(Of String) = New List(Of String)()
    Public Property SpecificFiles As List(Of String) = New List(Of String)()
    Public Property ExcludedFolders As List(Of String) = New List(Of String)()
    ''' <summary>
    ''' Only the exact value "ExcludeAll" selects the include layout; any other string, including
    ''' "IncludeAll", gets the exclude layout and button handling.
    ''' </summary>
    Public Property Mode As String = "IncludeAll" ' "IncludeAll" (Exclude mode) or "ExcludeAll" (Include mode)

    Private Sub FormInclusionsExclusions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Utils.CustomTitleBar(Me, Utils.TitleBarType.Dialog, False)

        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)

        ' Remember original lstFileExtensions height before any changes
        Dim originalFileExtensionsHeight As Integer = lstFileExtensions.Height

        ' Layout is decided once, at load, so changing Mode afterwards changes button handling in
        ' UpdateButtonStates but not which controls are shown.
        Select Case Mode
            Case "ExcludeAll"
                Me.Text = "Exceptions"
                lblInstructions.Text = "Define exceptions to be INCLUDED in the project." & Environment.NewLine & _
                                       "All other files will be excluded."
                lblFileExtensions.Text = "Included file extensions:"

                ' Hide specific files and folders controls in "Include" mode
                For Each ctrl As Object In {lblSpecificFiles, lstSpecificFiles, btnDeleteFiles, btnSelectAllFiles, _
                                          lblFolders, lstFolders, btnDeleteFolders, btnSelectAllFolders}
                    ' ctrl is typed Object, so Visible here and Top below are set through late
                    ' binding, which compiles only with Option Strict Off.
                    ctrl.Visible = False
                Next

                ' Enlarge the extension list and move the add extension controls below it
                lstFileExtensions.Height += 300

                ' Calculate the new top position for the "lblAddExtension," "txtAddExtension," "btnAddExtension," and "btnAddFromLibrary" controls
                Dim yOffset As Integer = lstFileExtensions.Height - originalFileExtensionsHeight

                ' yOffset is exactly the growth of the list, e.g. a height of 150 becoming 450
                ' gives 300, so each add control keeps its original gap below the enlarged list.
                For Each ctrl As Object In {lblAddExtension, txtAddExtension, btnAddExtension, btnAddFromLibrary}
                    If ctrl IsNot Nothing Then
                        ctrl.Top += yOffset
                    End If
                Next

            ' Specific files and folders stay visible here; only the library button is hidden, so
            ' extensions can be typed in but not picked from the library.
            Case Else ' "IncludeAll" (Exclude mode)
                Me.Text = "Exceptions"
                lblInstructions.Text = "Define exceptions to be EXCLUDED from the project." & Environment.NewLine & _
                                       "All other files will be included."
                lblFileExtensions.Text = "Excluded file extensions:"
                lblSpecificFiles.Text = "Excluded specific files:"
                lblFolders.Text = "Excluded folders:"

                ' Hide buttons when in "Exclude" mode
                For Each button As Button In {btnAddFromLibrary}
                    button.Visible = False
                Next
        End Select

        For Each button As Button In {btnDeleteExtensions, btnDeleteFiles, btnDeleteFolders, btnSelectAllExtensions, btnSelectAllFiles, btnSelectAllFolders}
            Utils.ApplyButtonStateHandler(button)
        Next

        ' Lists are loaded before UpdateButtonStates so the Select All buttons start enabled only
        ' for boxes that received items.
        LoadExclusions()
        UpdateButtonStates()
    End Sub


    ''' <summary>
    ''' One handler serves both the text box KeyDown and the button Click, and the sender's type
    ''' tells them apart; only the KeyDown path carries KeyEventArgs.
    ''' </summary>
    Private Sub btnAddExtension_Click(sender As Object, e As EventArgs) Handles txtAddExtension.KeyDown, btnAddExtension.Click
        If TypeOf sender Is TextBox Then
            Dim keyEventArgs As KeyEventArgs = CType(e, KeyEventArgs)

            ' Any key other than Enter returns at once so ordinary typing in the text box is
            ' unaffected.
            If keyEventArgs.KeyCode <> Keys.Enter Then
                Exit Sub
            End If

            ' Suppressing the key press keeps the Enter from being passed on to the text box once
            ' it has been handled as an add.
            keyEventArgs.SuppressKeyPress = True
        End If

        ' Input is normalised so different spellings compare equal, e.g. " JPG " becomes "jpg" and
        ' then ".jpg" below.
        Dim ext As String = txtAddExtension.Text.Trim().ToLower()
        If ext = "" Then Exit Sub

        If Not ext.StartsWith(".") Then
            ext = "." & ext
        End If

        ' Contains compares whole strings, so the duplicate check works only because the new entry
        ' has just been normalised the same way as earlier typed ones.
        If lstFileExtensions.Items.Contains(ext) Then
            CustomMessageBox.ShowMessage($"'{ext}' is already present.", "Duplicate", True, 2000, CustomMessageBox.MessageType.Info)
        Else
            lstFileExtensions.Items.Add(ext)
            txtAddExtension.Clear()
            UpdateButtonStates()
        End If
    End Sub


    Private Sub btnAddFromLibrary_Click(sender As Object, e As EventArgs) Handles btnAddFromLibrary.Click
        Using formExtensions As New Extensions
            Dim result As DialogResult = formExtensions.ShowDialog(Me)

            If result = DialogResult.OK Then
                Dim selectedExtensions As String = formExtensions.SelectedExtensions

                If String.IsNullOrWhiteSpace(selectedExtensions) Then Exit Sub

                ' Entries may be separated by commas, semicolons or spaces, with empty pieces
                ' dropped, e.g. "jpg, .PNG;gif" yields ".jpg", ".png" and ".gif" after the loop
                ' below.
                Dim extensionsList() As String = selectedExtensions.Split(New Char() {","c, ";"c, " "c}, StringSplitOptions.RemoveEmptyEntries)

                For Each ext As String In extensionsList
                    Dim currentExtension As String = ext.Trim().ToLower()
                    If Not currentExtension.StartsWith(".") Then
                        currentExtension = "." & currentExtension
                    End If

                    ' Unlike a typed entry, a library entry that is already present is skipped
                    ' without a message.
                    If Not lstFileExtensions.Items.Contains(currentExtension) Then
                        lstFileExtensions.Items.Add(currentExtension)
                    End If
                Next

                UpdateButtonStates()
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Items are copied as stored, with no dot or case normalisation, and the boxes are cleared
    ''' first so the load never adds to what is already shown.
    ''' </summary>
    Private Sub LoadExclusions()
        lstFileExtensions.Items.Clear()
        lstSpecificFiles.Items.Clear()
        lstFolders.Items.Clear()

        For Each ext In FileExtensions
            lstFileExtensions.Items.Add(ext)
        Next

        For Each file In SpecificFiles
            lstSpecificFiles.Items.Add(file)
        Next

        For Each folder In ExcludedFolders
            lstFolders.Items.Add(folder)
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The lists are cleared and refilled in place, so the same list objects the caller passed
        ' in now mirror the list boxes, including any deletions.
        FileExtensions.Clear()
        SpecificFiles.Clear()
        ExcludedFolders.Clear()

        ' Transfer items from each ListBox to the appropriate list
        For Each item In lstFileExtensions.Items
            FileExtensions.Add(item.ToString())
        Next

        ' In include mode these boxes are hidden but still hold what was loaded, so the file and
        ' folder lists pass through OK unchanged.
        For Each item In lstSpecificFiles.Items
            SpecificFiles.Add(item.ToString())
        Next

        For Each item In lstFolders.Items
            ExcludedFolders.Add(item.ToString())
        Next

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnDeleteExtensions_Click(sender As Object, e As EventArgs) Handles btnDeleteExtensions.Click
        DeleteSelectedItems(lstFileExtensions)
    End Sub

    Private Sub btnDeleteFiles_Click(sender As Object, e As EventArgs) Handles btnDeleteFiles.Click
        DeleteSelectedItems(lstSpecificFiles)
    End Sub

    Private Sub btnDeleteFolders_Click(sender As Object, e As EventArgs) Handles btnDeleteFolders.Click
        DeleteSelectedItems(lstFolders)
    End Sub

    Private Sub btnSelectAllExtensions_Click(sender As Object, e As EventArgs) Handles btnSelectAllExtensions.Click
        SelectAllItems(lstFileExtensions)
    End Sub

    Private Sub btnSelectAllFiles_Click(sender As Object, e As EventArgs) Handles btnSelectAllFiles.Click
        SelectAllItems(lstSpecificFiles)
    End Sub

    Private Sub btnSelectAllFolders_Click(sender As Object, e As EventArgs) Handles btnSelectAllFolders.Click
        SelectAllItems(lstFolders)
    End Sub

    Private Sub DeleteSelectedItems(listBox As ListBox)
        ' Store currently selected items in a list
        Dim selectedItems As New List(Of Object)
        For Each item In listBox.SelectedItems
            selectedItems.Add(item)
        Next

        ' Delete these items from the ListBox
        If selectedItems.Count > 0 Then
            Dim type As String = ""
            ' The label is chosen by reference identity, so any box other than the extension and
            ' file boxes is described as folders.
            If listBox Is lstFileExtensions Then
                type = "extension(s)"
            ElseIf listBox Is lstSpecificFiles Then
                type = "file(s)"
            Else
                type = "folder(s)"
            End If

            ' Nothing is removed unless the user confirms, e.g. three selected extensions prompt
            ' "delete 3 selected extension(s)".
            If CustomMessageBox.ShowMessage($"Are you sure you want to delete {selectedItems.Count} selected {type}?", _
                                        "Confirm Deletion", False, 0, CustomMessageBox.MessageType.Warning) = DialogResult.OK Then
                For Each item In selectedItems
                    listBox.Items.Remove(item)
                Next
                UpdateButtonStates()
            End If
        End If
    End Sub

    Private Sub SelectAllItems(listBox As ListBox)
        ' Each SetSelected raises SelectedIndexChanged, which already refreshes the buttons; the
        ' explicit call after the loop still covers an empty list, where no event fires.
        For i As Integer = 0 To listBox.Items.Count - 1
            listBox.SetSelected(i, True)
        Next
        UpdateButtonStates()
    End Sub

    ''' <summary>
    ''' In include mode only the extension buttons are managed, because the file and folder buttons
    ''' are hidden in that layout.
    ''' </summary>
    Private Sub UpdateButtonStates()
        If Mode = "ExcludeAll" Then
            ' While in "Include" mode (ExcludeAll), only handle the FileExtensions list
            btnDeleteExtensions.Enabled = lstFileExtensions.SelectedItems.Count > 0
            btnSelectAllExtensions.Enabled = lstFileExtensions.Items.Count > 0
        Else
            ' While in "Exclude" mode (IncludeAll), handle all types
            btnDeleteExtensions.Enabled = lstFileExtensions.SelectedItems.Count > 0
            btnDeleteFiles.Enabled = lstSpecificFiles.SelectedItems.Count > 0
            btnDeleteFolders.Enabled = lstFolders.SelectedItems.Count > 0

            btnSelectAllExtensions.Enabled = lstFileExtensions.Items.Count > 0
            btnSelectAllFiles.Enabled = lstSpecificFiles.Items.Count > 0
            btnSelectAllFolders.Enabled = lstFolders.Items.Count > 0
        End If
    End Sub


    ''' <summary>
    ''' Each selection change refreshes the buttons so Delete is enabled only while that box has a
    ''' selection.
    ''' </summary>
    Private Sub lstFileExtensions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFileExtensions.SelectedIndexChanged
        UpdateButtonStates()
    End Sub

    Private Sub lstSpecificFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSpecificFiles.SelectedIndexChanged
        UpdateButtonStates()
    End Sub

    Private Sub lstFolders_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFolders.SelectedIndexChanged
        UpdateButtonStates()
    End Sub


    ''' <summary>
    ''' Initializes FileExtensions, SpecificFiles, and ExcludedFolders lists based on a given list of exceptions
    ''' </summary>
    ''' <param name="exceptions">List of exceptions (folders, files, and extensions)</param>
    Public Sub LoadFromExceptionList(exceptions As List(Of String))
        ' The lists are replaced, not appended to, so calling this twice does not duplicate
        ' entries.
        FileExtensions.Clear()
        SpecificFiles.Clear()
        ExcludedFolders.Clear()

        ' Prefixes are tested in order, and the substring lengths match the prefix lengths, e.g.
        ' "folder:C:\data" becomes "C:\data" and "file:a.txt" becomes "a.txt".
        For Each exception As String In exceptions
            Select Case True
                Case exception.StartsWith("folder:")
                    ExcludedFolders.Add(exception.Substring(7))
                Case exception.StartsWith("file:")
                    SpecificFiles.Add(exception.Substring(5))
                ' Entries starting with a dot and any other non-blank entry without a prefix both
                ' become extensions, stored as written, so "txt" is kept without a dot; blank
                ' entries are dropped.
                Case exception.StartsWith(".")
                    FileExtensions.Add(exception)
                Case Else
                    If Not String.IsNullOrWhiteSpace(exception) Then
                        FileExtensions.Add(exception)
                    End If
            End Select
        Next

    End Sub


    ''' <summary>
    ''' Combines FileExtensions, SpecificFiles, and ExcludedFolders into a single list of exceptions
    ''' </summary>
    ''' <returns>List of exceptions as strings</returns>
    Public Function GetCombinedExceptions() As List(Of String)
        ' The output uses the same "file:" and "folder:" prefixes that LoadFromExceptionList
        ' strips, with extensions unprefixed, so each string can be sorted back into its list;
        ' entries come in order: extensions, then files, then folders.
        Dim exceptions As New List(Of String)

        ' Add file extensions
        For Each ext As String In FileExtensions
            exceptions.Add(ext)
        Next

        ' Add specific files with "file:" prefix
        For Each filePath As String In SpecificFiles
            exceptions.Add("file:" & filePath)
        Next

        ' Add excluded folders with "folder:" prefix
        For Each folderPath As String In ExcludedFolders
            exceptions.Add("folder:" & folderPath)
        Next

        Return exceptions
    End Function

End Class
