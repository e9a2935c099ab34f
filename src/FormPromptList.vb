Public Class FormPromptList

    '=========================================================================
    ' Private variables for "Pre-prompt History"
    '=========================================================================
    Private Class HistoryItem
        Public Property Text As String
        Public Property [Date] As DateTime
        Public Property IsPinned As Boolean
        ''' <summary>
        ''' Lives only in memory here. Reloading history recreates items with it False.
        ''' </summary>
        Public Property IsChecked As Boolean = False
    End Class

    '=========================================================================
    ' Sort options for saved pre-prompts
    '=========================================================================
    Private Enum SortOption
        ''' <summary>
        ''' Member order sets the cycle order used by btnSort_Click.
        ''' </summary>
        Regular
        Frequency
        LastRead
    End Enum

    '=========================================================================
    ' Form variables for original
    '=========================================================================
    Private selectedProjectType As String
    Private originalListTop As Integer
    Private originalListHeight As Integer
    Private layoutInitialized As Boolean = False


    '=========================================================================
    ' Variable storing all loaded PromptItem objects (saved pre-prompts)
    '=========================================================================
    Private allPrompts As New List(Of PromptItem)()
    ' Tracks the current sort order (default: Regular)
    Dim currentSortOption As SortOption = SortOption.Regular
    Private allHistoryItems As New List(Of HistoryItem)
    Private displayedHistoryItems As New List(Of HistoryItem)


    'Holds the prompt(s) selected by the user.
    Private _SelectedPromptText As String = String.Empty

    '=========================================================================
    ' Prompt Text To Be Sent
    ' Called from FormMain
    '=========================================================================
    Public Property SelectedPromptText() As String
        Get
            ' Empty unless OK was pressed with a selection or a pinned prompt was chosen.
            Return _SelectedPromptText
        End Get
        Set(ByVal Value As String)
            _SelectedPromptText = Value
        End Set
    End Property

    'Allows NovelAi to pass project type
    Public Sub LoadPrompts(projectType As String)
        ' Store the selected project type.
        selectedProjectType = projectType
    End Sub

    '=========================================================================
    ' FORM LOAD
    '=========================================================================
    Private Sub FormPromptList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Delay the layout adjustments until after the form is loaded.

        Utils.CustomTitleBar(Me, Utils.TitleBarType.Dialog, False)
        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)

        ' Initialize long press timer for Edit mode
        editButtonLongPressTimer = New Timer With {.Interval = 600}
        ' Long press handler: select all prompts instead of clicking each one
        AddHandler editButtonLongPressTimer.Tick, Sub()
                                                      editButtonLongPressTimer.Stop()
                                                      isLongPressFlag = True
                                                  End Sub
        AddHandler btnEditMode.MouseDown, AddressOf btnEditMode_MouseDown
        AddHandler btnEditMode.MouseUp, AddressOf btnEditMode_MouseUp


        ' Save original positions for layout restoration.

        originalListTop = lstPrompts.Top
        originalListHeight = lstPrompts.Height

        layoutInitialized = True

        ' Set the initial mode.
        HandleModeChange()

    End Sub

    ''' <summary>
    ''' Switching radios raises CheckedChanged on both buttons. Acting only on the newly checked one
    ''' rebuilds the list once per switch.
    ''' </summary>
    Private Sub rbSavedPreprompts_CheckedChanged(sender As Object, e As EventArgs) Handles rbSavedPreprompts.CheckedChanged
        If rbSavedPreprompts.Checked Then
            HandleModeChange()
        End If
    End Sub

    '=========================================================================
    ' pre-prompt History Section
    '=========================================================================
    Private Sub rbPromptHistory_CheckedChanged(sender As Object, e As EventArgs) Handles rbPromptHistory.CheckedChanged
        If rbPromptHistory.Checked Then
            HandleModeChange()
        End If
    End Sub

    ''' <summary>
    ''' Runs once per real mode switch and once at load. Designer code sets
    ''' rbSavedPreprompts.Checked before Load has saved the list layout, so this guard stops that
    ''' early event from acting.
    ''' </summary>
    Private Sub HandleModeChange()
        ' Ensure layout logic runs only after it's initialized and in response to actual changes.
        If Not layoutInitialized Then Return

        Dim historyModeActive = rbPromptHistory.Checked

        ' Apply layout changes based on the mode.
        ' Reset list box to its original design layout whenever the mode changes
        lstPrompts.Top = originalListTop
        lstPrompts.Height = originalListHeight

        ' Toggle the visibility of the panel containing category combo and sort button.
        pnlSavedPromptsControls.Visible = Not historyModeActive
        ' Toggle the visibility of the Pin/History items.
        btnShowPinned.Enabled = historyModeActive
        btnEditMode.Enabled = historyModeActive
        btnSearch.Enabled = historyModeActive
        btnPinSelected.Enabled = False
        btnDeleteSelected.Enabled = False
        ' Hide the search box and drop its text, so no hidden search filters the history.
        txtSearchHistory.Visible = False
        txtSearchHistory.Clear()

        ' Clear the prompt list and preview text.
        lstPrompts.Items.Clear()
        txtPromptPreview.Clear()


        ' Reset checked index tracking
        _lastCheckedIndex = -1
        chkEditMode.Checked = False

        If historyModeActive Then
            ' Use an increased list height in history mode.
            Dim newHeight As Integer = 456

            ' Adjust list box height and move it to top of window.
            lstPrompts.Top = 4
            lstPrompts.Height = newHeight


            ' Pre-prompt History mode: Load saved pre-prompt history items.
            LoadPromptHistory()
        Else
            ' Saved Pre-prompt mode: Load prompts belonging to selected project type.
            LoadPromptsFromXml()
            ' LoadPromptsFromXml cleared the combo, so setting index 0 is a real change. It raises
            ' cbPromptCategories_SelectedIndexChanged, which fills the list with "All".
            If cbPromptCategories.Items.Count > 0 Then
                cbPromptCategories.SelectedIndex = 0
            Else
                PopulatePromptListByCategory("All")
            End If
        End If

    End Sub

    '=========================================================================
    ' SAVED PRE-PROMPT SECTION
    '=========================================================================
    Private Sub LoadPromptsFromXml()
        Try
            ' selectedProjectType is set by LoadPrompts, which must run before the form loads,
            ' because Load reads this file through HandleModeChange.
            Dim filePath As String = IO.Path.Combine(Utils.GetPath(Utils.PathType.Settings), "PromptsList.pfpx")
            ' With no file, allPrompts and the combo are left unchanged rather than cleared.
            If Not IO.File.Exists(filePath) Then Exit Sub

            Dim xdoc = System.Xml.Linq.XDocument.Load(filePath)
            ' Clear previous prompt items and category combo.
            allPrompts.Clear()
            cbPromptCategories.Items.Clear()

            ' Load prompts matching current project type OR Universal.
            Dim globalPrompts = From prompt In xdoc.<Prompts>.<Pre-prompts>.<Prompt>
                                Where prompt.@ProjectType = selectedProjectType

            Dim universalPrompts = From prompt In xdoc.<Prompts>.<Pre-prompts>.<Prompt>
                                   Where prompt.@ProjectType = "Universal"

            ' Prompts for the current project type come first, then Universal ones. Regular sort
            ' keeps this order.
            For Each prompt In globalPrompts.Concat(universalPrompts)


                ' Read remaining values.
                Dim frequency As Integer = 0
                Dim lastRead As DateTime = DateTime.MinValue
                ' A missing or unparsable element leaves 0 and DateTime.MinValue. Such prompts
                ' therefore go last under the Frequency and LastRead sorts.
                Integer.TryParse(prompt.<Frequency>.Value, frequency)
                DateTime.TryParse(prompt.<LastRead>.Value, lastRead)

                allPrompts.Add(New PromptItem With {
                                   .Title = prompt.<Title>.Value,
                                   .Description = prompt.<Description>.Value,
                                   .Frequency = frequency,
                                   .LastRead = lastRead
                               })
            Next

            ' Parse category names from prompt titles based on the " - " separator.
            Dim categorySet As New HashSet(Of String)()
            For Each prompt In allPrompts
                Dim separatorIndex = prompt.Title.IndexOf(" - ")
                ' A category needs text before the first " - ". For example, "Fiction - Dialogue"
                ' gives "Fiction", while a title that begins with " - " gets none.
                If separatorIndex > 0 Then
                    Dim category As String = prompt.Title.Substring(0, separatorIndex).Trim()
                    categorySet.Add(category)
                End If
            Next

            ' Add "All" option first.
            cbPromptCategories.Items.Add("All")
            ' Add the other categories.
            For Each category As String In categorySet.OrderBy(Function(c) c)
                cbPromptCategories.Items.Add(category)
            Next

        Catch ex As Exception
            ' An error after the clear above leaves the prompts read up to that point.
            CustomMessageBox.ShowMessage("Error loading saved pre-prompts: " & ex.Message, "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
        End Try
    End Sub

    Private Sub PopulatePromptListByCategory(category As String)
        lstPrompts.BeginUpdate()
        Try
            lstPrompts.Items.Clear()

            Dim itemsToShow As IEnumerable(Of PromptItem)
            ' Filter by category
            If category = "All" Then
                itemsToShow = allPrompts
            Else
                ' The match ignores case and needs the full "category - " prefix, so "Fiction"
                ' does not match "Fictional - x".
                itemsToShow = allPrompts.Where(Function(p) p.Title.StartsWith(category & " - ", StringComparison.OrdinalIgnoreCase))
            End If

            ' Sort according to currentSortOption.
            Select Case currentSortOption
                Case SortOption.Frequency
                    ' OrderByDescending is stable, so ties keep their load order.
                    itemsToShow = itemsToShow.OrderByDescending(Function(p) p.Frequency)
                Case SortOption.LastRead
                    itemsToShow = itemsToShow.OrderByDescending(Function(p) p.LastRead)
                Case SortOption.Regular, Nothing

            End Select

            ' Add items to the list
            For Each prompt In itemsToShow
                lstPrompts.Items.Add(prompt)
            Next

            ' Select first item (if any).
            If lstPrompts.Items.Count > 0 Then
                ' Selecting row 0 raises SelectedIndexChanged, which fills the preview.
                lstPrompts.SelectedIndex = 0
            Else
                txtPromptPreview.Clear()
            End If
        Finally
            lstPrompts.EndUpdate()
        End Try
    End Sub

    '=========================================================================
    ' "Pre-prompt History" Section
    '=========================================================================

    Private Sub LoadPromptHistory()
        allHistoryItems.Clear()
        Dim historyTuples = Utils.GetPromptHistoryItems()
        For Each item In historyTuples
            ' Add to list only if text isn't null or empty
            If Not String.IsNullOrWhiteSpace(item.Item1) Then
                allHistoryItems.Add(New HistoryItem With {
                    .Text = item.Item1,
                    .Date = item.Item2,
                    .IsPinned = item.Item3
                })
            End If
        Next

        FilterAndDisplayHistory()
    End Sub

    Private Sub FilterAndDisplayHistory()
        ' Get and clean search text from the textbox
        Dim searchText = txtSearchHistory.Text.Trim().ToLower()

        ' If the search textbox is empty, display all history items.
        If String.IsNullOrEmpty(searchText) Then
            ' This shares the same list and item objects, so IsChecked survives refiltering. Only
            ' a reload resets it.
            displayedHistoryItems = allHistoryItems
        Else
            ' Otherwise, filter items by checking if the item's text contains the search text (case-insensitive).
            displayedHistoryItems = allHistoryItems.
                Where(Function(item) item.Text.ToLower().Contains(searchText)).
                ToList()
        End If

        ' Update the UI with filtered history items.
        lstPrompts.BeginUpdate()
        lstPrompts.Items.Clear()
        For Each item In displayedHistoryItems
            lstPrompts.Items.Add(item)
        Next
        lstPrompts.EndUpdate()
        If lstPrompts.Items.Count > 0 Then
            lstPrompts.SelectedIndex = 0
        Else
            txtPromptPreview.Clear()
        End If
    End Sub

    '=========================================================================
    ' SHARED PROMPT LIST EVENT HANDLERS
    '=========================================================================
    Private Sub lstPrompts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPrompts.SelectedIndexChanged
        ' Enable pin functionality when an item is selected in history mode, outside edit mode
        btnPinSelected.Enabled = rbPromptHistory.Checked AndAlso Not chkEditMode.Checked AndAlso lstPrompts.SelectedItem IsNot Nothing
        If lstPrompts.SelectedItem Is Nothing Then
            txtPromptPreview.Clear()
            Return
        End If

        If rbPromptHistory.Checked Then
            Dim historyItem = TryCast(lstPrompts.SelectedItem, HistoryItem)
            If historyItem IsNot Nothing Then
                txtPromptPreview.Text = historyItem.Text
            End If
        Else 'saved pre-prompt section
            Dim promptItem = TryCast(lstPrompts.SelectedItem, PromptItem)
            If promptItem IsNot Nothing Then
                txtPromptPreview.Text = promptItem.Description
            End If
        End If
    End Sub

    Private Sub lstPrompts_DoubleClick(sender As Object, e As EventArgs) Handles lstPrompts.DoubleClick
        ' Double-click is ignored in edit mode, so clicks on checkboxes never close the dialog.
        If lstPrompts.SelectedItem IsNot Nothing AndAlso Not chkEditMode.Checked Then
            btnOk.PerformClick()
        End If
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' With nothing selected the dialog returns Cancel and SelectedPromptText keeps its
        ' previous value.
        If lstPrompts.SelectedItem Is Nothing Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
            Return
        End If

        If rbPromptHistory.Checked Then
            Me.SelectedPromptText = DirectCast(lstPrompts.SelectedItem, HistoryItem).Text
        Else
            Dim prompt = DirectCast(lstPrompts.SelectedItem, PromptItem)
            Me.SelectedPromptText = prompt.Description
            ' Only saved pre-prompts are passed to UpdatePromptMeta. History entries are returned
            ' without it.
            Utils.UpdatePromptMeta(prompt.Title, DateTime.Now)
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    '=========================================================================
    ' SORT BUTTON HANDLERS (Saved Pre-Prompt only)
    '=========================================================================
    Private Sub cbPromptCategories_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPromptCategories.SelectedIndexChanged
        If cbPromptCategories.SelectedItem IsNot Nothing Then
            PopulatePromptListByCategory(cbPromptCategories.SelectedItem.ToString())
        End If
    End Sub

    Private Sub btnSort_Click(sender As Object, e As EventArgs) Handles btnSort.Click
        ' Cycle through sort options.
        currentSortOption = CType(((CInt(currentSortOption) + 1) Mod 3), SortOption)
        Dim sortText As String = [Enum].GetName(GetType(SortOption), currentSortOption)
        ShowSortMessage(sortText)
        ' Refresh the list with the new sort order.
        PopulatePromptListByCategory(If(cbPromptCategories.SelectedItem IsNot Nothing, cbPromptCategories.SelectedItem.ToString(), "All"))
    End Sub

    Private Sub ShowSortMessage(message As String)
        lblSortMessage.Text = "Sorted by " & message
        lblSortMessage.Visible = True
        lblSortMessage.BringToFront()
        sortMessageTimer.Start()
    End Sub

    ''' <summary>
    ''' Stopping on the first tick makes the 700 ms timer a one-shot that hides the label.
    ''' </summary>
    Private Sub sortMessageTimer_Tick(sender As Object, e As EventArgs) Handles sortMessageTimer.Tick
        lblSortMessage.Visible = False
        sortMessageTimer.Stop()
    End Sub

    '=========================================================================
    ' SEARCH BUTTON LOGIC (Pre-prompt Hisory only)
    '=========================================================================
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        If rbPromptHistory.Checked Then
            ' Toggle the visibility of the search textbox.
            txtSearchHistory.Visible = Not txtSearchHistory.Visible

            ' If the search textbox becomes visible, set focus for immediate search.
            If txtSearchHistory.Visible Then
                txtSearchHistory.Focus()
            Else
                ' When hidden, clear its text and restore the full history list.
                txtSearchHistory.Clear()
            End If
        End If
    End Sub

    '=========================================================================
    ' History pin, delete, edit modes Button
    '=========================================================================
    Private Sub btnPinSelected_Click(sender As Object, e As EventArgs) Handles btnPinSelected.Click
        If rbPromptHistory.Checked AndAlso lstPrompts.SelectedItem IsNot Nothing Then
            ' Record index of the selected item.
            Dim i As Integer = lstPrompts.SelectedIndex

            Dim historyItem = TryCast(lstPrompts.SelectedItem, HistoryItem)
            If historyItem IsNot Nothing Then
                ' Toggle its IsPinned property.
                historyItem.IsPinned = Not historyItem.IsPinned

                ' Update the pinned status in the XML.
                Utils.UpdatePromptPinnedState(historyItem.Text, historyItem.IsPinned)
                ' Only invalidate the DrawItem region for this index.
                If i >= 0 Then
                    lstPrompts.Invalidate(lstPrompts.GetItemRectangle(i))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every keystroke refilters the list and reselects its first row.
    ''' </summary>
    Private Sub txtSearchHistory_TextChanged(sender As Object, e As EventArgs) Handles txtSearchHistory.TextChanged
        FilterAndDisplayHistory()
    End Sub

    Private Sub btnEditMode_Click(sender As Object, e As EventArgs) Handles btnEditMode.Click
        If rbPromptHistory.Checked Then
            ' Store the state *before* we flip it.
            Dim entering As Boolean = Not chkEditMode.Checked

            ' Toggle checkbox & UI state.
            chkEditMode.Checked = Not chkEditMode.Checked
            ' Delete is available only in edit mode. Pin is turned off while editing.
            btnDeleteSelected.Enabled = chkEditMode.Checked
            ' Enable "pin/unpin" only if not in edit mode and an item is selected.
            btnPinSelected.Enabled = (rbPromptHistory.Checked AndAlso Not chkEditMode.Checked AndAlso lstPrompts.SelectedItem IsNot Nothing)

            ' If leaving edit mode, uncheck all items and reset tracking.
            If Not chkEditMode.Checked Then
                _lastCheckedIndex = -1
                ' This covers allHistoryItems, including items hidden by the current search
                ' filter.
                For Each item In allHistoryItems
                    item.IsChecked = False
                Next
            End If

            ' If this toggle followed a long press, select all.
            If isLongPressFlag Then
                ' If long‐pressed while *entering* edit mode, check all.
                If entering Then
                    ' Checks every history item, including ones the search filter hides. The
                    ' delete button then counts those too.
                    For Each item In allHistoryItems
                        item.IsChecked = True
                    Next
                End If

            End If
            ' Reset flag and redraw.
            isLongPressFlag = False
            lstPrompts.Invalidate()
        End If
    End Sub

    Private Sub btnDeleteSelected_Click(sender As Object, e As EventArgs) Handles btnDeleteSelected.Click
        If rbPromptHistory.Checked AndAlso chkEditMode.Checked Then
            ' First, get the checked, non-pinned items
            Dim itemsToDelete = allHistoryItems.Where(Function(item) item.IsChecked).ToList()
            Dim itemsReadyToDelete = itemsToDelete.Where(Function(item) Not item.IsPinned).ToList()
            Dim pinnedCount = itemsToDelete.Count - itemsReadyToDelete.Count

            ' Handle cases where no deletable items are found
            If itemsReadyToDelete.Count = 0 Then
                Dim noDeleteMessage As String
                If pinnedCount > 0 Then
                    noDeleteMessage = $"All {pinnedCount} checked item(s) are pinned and will not be deleted."
                Else
                    noDeleteMessage = "No prompts are checked for deletion."
                End If
                CustomMessageBox.ShowMessage(noDeleteMessage, "Delete Prompts", True, 3000, CustomMessageBox.MessageType.Info)
                Return
            End If

            ' Build and show the confirmation message
            Dim confirmMessage = $"Are you sure you want to delete {itemsReadyToDelete.Count} prompt(s) from history?"
            If pinnedCount > 0 Then
                confirmMessage += $"{vbCrLf}({pinnedCount} pinned item(s) will not be deleted.)"
            End If

            ' Deletion happens only on an OK result. Any other result leaves history unchanged.
            Dim res = CustomMessageBox.ShowMessage(confirmMessage, "Confirm Deletion", False, 0, CustomMessageBox.MessageType.Warning)

            If res = DialogResult.OK Then
                Utils.DeletePromptsFromHistory(itemsReadyToDelete.Select(Function(item) item.Text).ToList())
                ' Reloading builds new HistoryItem objects, so every IsChecked flag resets to
                ' False while edit mode stays on.
                LoadPromptHistory() ' Refresh list
            End If
        End If
    End Sub

    Private Sub btnShowPinned_Click(sender As Object, e As EventArgs) Handles btnShowPinned.Click
        If rbPromptHistory.Checked Then
            Using pinnedDialog = New FormPinnedPromptsDialog()
                ' Picking a pinned prompt also closes this dialog with OK, returning that text.
                If pinnedDialog.ShowDialog(Me) = DialogResult.OK Then
                    ' User selected a pinned prompt
                    Me.SelectedPromptText = pinnedDialog.SelectedPrompt
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Index into the displayed list, or -1 when there is no anchor. Filtering or reloading can
    ''' shrink the list, so it is bounds-checked before use.
    ''' </summary>
    Private _lastCheckedIndex As Integer = -1

    Private Sub lstPrompts_MouseClick(sender As Object, e As MouseEventArgs) Handles lstPrompts.MouseClick
        If rbPromptHistory.Checked Then
            Dim index As Integer = lstPrompts.IndexFromPoint(e.Location)
            If index <> -1 Then
                Dim historyItem As HistoryItem = TryCast(lstPrompts.Items(index), HistoryItem)
                If historyItem IsNot Nothing Then
                    Dim itemRect As Rectangle = lstPrompts.GetItemRectangle(index)
                    ' If in Edit Mode, define the clickable checkbox area near the left.
                    If chkEditMode.Checked Then
                        ' This hit area must match the checkbox drawn in DrawHistoryItem. Both sit
                        ' 4 px from the row's left edge and are centred vertically. With the 20 px
                        ' ItemHeight and 16 px size, the top offset is (20 - 16) \ 2 = 2.
                        Dim checkBoxRect As New Rectangle(itemRect.Left + CHECKBOX_MARGIN,
                                                           itemRect.Top + (itemRect.Height - CHECKBOX_SIZE) \ 2,
                                                           CHECKBOX_SIZE, CHECKBOX_SIZE)
                        If checkBoxRect.Contains(e.Location) Then
                            ' Shift‐click support: if Control.ModifierKeys contains Shift…
                            If Control.ModifierKeys = Keys.Shift AndAlso _lastCheckedIndex <> -1 AndAlso _lastCheckedIndex < lstPrompts.Items.Count Then
                                Dim newState As Boolean = Not historyItem.IsChecked
                                Dim startIndex As Integer = Math.Min(index, _lastCheckedIndex)
                                Dim endIndex As Integer = Math.Max(index, _lastCheckedIndex)
                                For i As Integer = startIndex To endIndex
                                    Dim hi = TryCast(lstPrompts.Items(i), HistoryItem)
                                    If hi IsNot Nothing Then hi.IsChecked = newState
                                Next
                                lstPrompts.Invalidate()  ' Redraw changes.
                                Return
                            Else
                                ' Normal (regular) click: toggle only the clicked item.
                                historyItem.IsChecked = Not historyItem.IsChecked
                                _lastCheckedIndex = index
                                lstPrompts.Invalidate(itemRect)
                                Return
                            End If
                        End If
                    End If
                    ' Instead of a menu, define the pin icon’s clickable area in history item.
                    Dim pinRect As New Rectangle(itemRect.Right - PIN_ICON_SIZE - PIN_ICON_MARGIN,
                                                 itemRect.Top + (itemRect.Height - PIN_ICON_SIZE) \ 2,
                                                 PIN_ICON_SIZE, PIN_ICON_SIZE)
                    ' Reached only when the click missed the checkbox or edit mode is off. A
                    ' checkbox click returns above and never toggles the pin.
                    If pinRect.Contains(e.Location) Then
                        ' Toggle pin state only if clicking on the pin icon.
                        historyItem.IsPinned = Not historyItem.IsPinned
                        Utils.UpdatePromptPinnedState(historyItem.Text, historyItem.IsPinned)
                        lstPrompts.Invalidate(itemRect)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' These constants are shared by the drawing code and the click hit-tests. Changing one moves
    ''' both the drawn glyph and its clickable area.
    ''' </summary>
    Private Const PIN_ICON_SIZE As Integer = 16 ' Adjust as needed.
    Private Const PIN_ICON_MARGIN As Integer = 4

    Private Const CHECKBOX_SIZE As Integer = 16
    Private Const CHECKBOX_MARGIN As Integer = 4

    Private Sub lstPrompts_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstPrompts.DrawItem
        ' DrawItem can fire with index -1, for example on an empty list, and there is no item to
        ' draw then.
        If e.Index < 0 Then Return

        ' First, draw the standard background.
        e.DrawBackground()

        ' Only call the specialized draw routines.
        If rbPromptHistory.Checked Then
            DrawHistoryItem(e)
        Else
            DrawSavedPromptItem(e)
        End If
        e.DrawFocusRectangle()
    End Sub

    Private Sub DrawSavedPromptItem(e As DrawItemEventArgs)
        ' Draw a saved prompt item (shows only the item.Title, left–aligned).

        Dim promptItem = TryCast(lstPrompts.Items(e.Index), PromptItem)
        If promptItem Is Nothing Then Return

        Using brush As New SolidBrush(e.ForeColor)
            ' Add a 2-pixel margin on left and right edges.
            Dim padding As Integer = 2
            Dim textRect As New Rectangle(e.Bounds.Left + padding,
                                          e.Bounds.Top,
                                          e.Bounds.Width - (padding * 2),
                                          e.Bounds.Height)
            ' Left–align text and add ellipsis if it’s too long.
            Using sf As New StringFormat() With {.LineAlignment = StringAlignment.Center,
                                                 .Trimming = StringTrimming.EllipsisCharacter}
                e.Graphics.DrawString(promptItem.Title, e.Font, brush, textRect, sf)
            End Using
        End Using
    End Sub

    Private Sub DrawHistoryItem(e As DrawItemEventArgs)
        Dim historyItem = TryCast(lstPrompts.Items(e.Index), HistoryItem)
        If historyItem Is Nothing Then Return

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' Left padding for mode‐aware layout
        Dim leftPadding As Integer = e.Bounds.Left + CHECKBOX_MARGIN

        ' Draw checkbox if in Edit Mode
        If chkEditMode.Checked Then
            Dim checkBoxRect As New Rectangle(leftPadding,
                                          e.Bounds.Top + (e.Bounds.Height - CHECKBOX_SIZE) \ 2,
                                          CHECKBOX_SIZE, CHECKBOX_SIZE)
            ControlPaint.DrawCheckBox(e.Graphics, checkBoxRect,
                                      If(historyItem.IsChecked, ButtonState.Checked, ButtonState.Normal))
            ' Shift text area after checkbox
            leftPadding += CHECKBOX_SIZE + CHECKBOX_MARGIN
        End If

        ' Compute pin icon area at right
        Dim pinRect As New Rectangle(e.Bounds.Right - PIN_ICON_SIZE - PIN_ICON_MARGIN,
                                 e.Bounds.Top + (e.Bounds.Height - PIN_ICON_SIZE) \ 2,
                                 PIN_ICON_SIZE, PIN_ICON_SIZE)
        ' A space keeps the slot empty, so pinned and unpinned rows use the same text width.
        Dim pinIcon As String = If(historyItem.IsPinned, "📌", " ")
        TextRenderer.DrawText(
            e.Graphics,
            pinIcon,
            e.Font,
            pinRect,
            Color.Black,
            TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
        )


        ' Adjust text area to not overlap pin icon (with a 5px gap)
        Dim textWidth As Integer = pinRect.Left - leftPadding - 5
        Dim textRect As New Rectangle(leftPadding, e.Bounds.Top, textWidth, e.Bounds.Height)
        Using brush As New SolidBrush(e.ForeColor)
            Using sf As New StringFormat() With {.LineAlignment = StringAlignment.Center,
                                                 .Trimming = StringTrimming.EllipsisCharacter}
                e.Graphics.DrawString(historyItem.Text, e.Font, brush, textRect, sf)
            End Using
        End Using
    End Sub

    ' Used for enabling deletion of mutiple history prompts.
    ' Longpress to select all prompts, instead of individually clicking
    Private editButtonLongPressTimer As Timer
    Private isLongPressFlag As Boolean = False

    Private Sub btnEditMode_MouseDown(sender As Object, e As MouseEventArgs)
        If rbPromptHistory.Checked Then
            isLongPressFlag = False
            ' The flag is cleared on each press, so only this press's hold duration counts.
            editButtonLongPressTimer.Start()
        End If
    End Sub

    Private Sub btnEditMode_MouseUp(sender As Object, e As MouseEventArgs)
        ' Releasing before 600 ms stops the timer before it ticks, and the click acts as a plain
        ' toggle.
        editButtonLongPressTimer.Stop()
    End Sub

End Class
