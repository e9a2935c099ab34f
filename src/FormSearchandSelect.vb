''' <summary>
''' A modal dialog that gathers file-search criteria: on load it fills the input box with recent
''' searches from settings and resets the size and date controls to defaults, and OK copies every
''' control into the public properties, records the text as a recent search and closes with
''' DialogResult.OK. The public properties are written only by the OK handler, so after Cancel they
''' keep whatever values they had before. Pinning turns the current control state into a JSON string
''' stored in settings, and choosing a pinned search pushes its values back into the controls
''' through LoadSearch.
''' </summary>
Public Class FormSearchandSelect

    ' Properties to hold the search criteria
    Public Property SearchText As String
    Public Property IsDeepSearchEnabled As Boolean
    Public Property SearchInFileNames As Boolean
    ''' <summary>
    ''' No control feeds this; the OK handler always sets it to the opposite of UseRegex.
    ''' </summary>
    Public Property UseWildcards As Boolean
    Public Property UseRegex As Boolean
    Public Property HighlightResults As Boolean
    Public Property ApplyFilterToTree As Boolean
    Public Property EnableFileSizeFilter As Boolean
    Public Property MinFileSizeKB As Decimal
    Public Property MaxFileSizeKB As Decimal
    Public Property EnableDateFilter As Boolean
    Public Property FromDate As Date
    Public Property ToDate As Date

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmSearchandSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Utils.CustomTitleBar(Me, Utils.TitleBarType.Dialog, True)
        Utils.ChangeFormBackgroundColor(Me, Nothing)
        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)

        ' The collection is Nothing until something has been saved, and SaveRecentSearch inserts
        ' at index 0, so items appear newest first.
        If My.Settings.RecentSearches IsNot Nothing Then
            For Each recentSearch As String In My.Settings.RecentSearches
                cmbSearchInput.Items.Add(recentSearch)
            Next
        End If

        ' These KB defaults match the fallback LoadSearch uses for an out-of-range maximum.
        nudMinSize.Value = 0
        nudMaxSize.Value = 10240

        dtpFromDate.Value = DateTime.Now.AddMonths(-1)
        dtpToDate.Value = DateTime.Now

        cmbSearchInput.Focus()
    End Sub

    Private Sub btnPinSearch_Click(sender As Object, e As EventArgs) Handles btnPinSearch.Click
        ' Whitespace-only text counts as empty, so the naming dialog is never opened for it.
        If String.IsNullOrWhiteSpace(cmbSearchInput.Text) Then
            CustomMessageBox.ShowMessage("Cannot pin an empty search.", "Pin Search", True, 2000, CustomMessageBox.MessageType.Warning)
            Return
        End If

        Using nameDialog As New FormNameSearch()
            If nameDialog.ShowDialog(Me) = DialogResult.OK Then

                Dim searchName As String = nameDialog.SearchName
                ' A blank name falls back to the search text itself.
                If String.IsNullOrWhiteSpace(searchName) Then
                    searchName = cmbSearchInput.Text
                End If

                ' --- Create the new PinnedSearch object ---
                Dim newPinnedSearch As New FormPinnedSearchesDialog.PinnedSearch()

                ' --- Populate it with data from the CURRENT form state ---
                newPinnedSearch.Name = searchName
                ' The snapshot comes from the controls, not the properties, because the properties
                ' are only filled on OK; UseWildcards is not stored since it is derived from
                ' UseRegex.
                newPinnedSearch.SearchText = cmbSearchInput.Text
                newPinnedSearch.IsDeepSearchEnabled = chkDeepSearch.Checked
                newPinnedSearch.SearchInFileNames = chkSearchInFileNames.Checked
                newPinnedSearch.UseRegex = chkUseRegex.Checked
                newPinnedSearch.HighlightResults = chkHighlightResults.Checked
                newPinnedSearch.ApplyFilterToTree = chkApplyFilterToTree.Checked
                newPinnedSearch.EnableFileSizeFilter = chkEnableFileSizeFilter.Checked
                newPinnedSearch.MinFileSizeKB = nudMinSize.Value
                newPinnedSearch.MaxFileSizeKB = nudMaxSize.Value
                newPinnedSearch.EnableDateFilter = chkEnableDateFilter.Checked
                newPinnedSearch.FromDate = dtpFromDate.Value
                newPinnedSearch.ToDate = dtpToDate.Value

                ' Each pin is one JSON string in a StringCollection; there is no duplicate check,
                ' so pinning the same search twice stores two entries.
                If My.Settings.PinnedSearches Is Nothing Then
                    My.Settings.PinnedSearches = New System.Collections.Specialized.StringCollection()
                End If

                Dim json = Newtonsoft.Json.JsonConvert.SerializeObject(newPinnedSearch)
                My.Settings.PinnedSearches.Add(json)
                My.Settings.Save()

                CustomMessageBox.ShowMessage($"Search '{searchName}' pinned successfully.", "Success", True, 1500, CustomMessageBox.MessageType.Success)
            End If
        End Using
    End Sub

    Private Sub btnShowPinned_Click(sender As Object, e As EventArgs) Handles btnShowPinned.Click
        Using pinnedDialog As New FormPinnedSearchesDialog()
            If pinnedDialog.ShowDialog(Me) = DialogResult.OK Then
                ' Even after OK the dialog may have no selection, which leaves the form unchanged.
                If pinnedDialog.SelectedSearch IsNot Nothing Then
                    LoadSearch(pinnedDialog.SelectedSearch)
                End If
            End If
        End Using
    End Sub

    Private Sub LoadSearch(search As FormPinnedSearchesDialog.PinnedSearch)
        cmbSearchInput.Text = search.SearchText
        chkDeepSearch.Checked = search.IsDeepSearchEnabled
        chkSearchInFileNames.Checked = search.SearchInFileNames
        chkUseRegex.Checked = search.UseRegex
        chkHighlightResults.Checked = search.HighlightResults
        chkApplyFilterToTree.Checked = search.ApplyFilterToTree
        chkEnableFileSizeFilter.Checked = search.EnableFileSizeFilter

        ' Setting NumericUpDown.Value outside Minimum..Maximum throws, so stored values are
        ' range-checked first; a bad minimum becomes the control's Minimum and a bad maximum
        ' becomes 10240.
        If search.MinFileSizeKB >= nudMinSize.Minimum AndAlso search.MinFileSizeKB <= nudMinSize.Maximum Then
            nudMinSize.Value = search.MinFileSizeKB
        Else
            nudMinSize.Value = nudMinSize.Minimum
        End If
        If search.MaxFileSizeKB >= nudMaxSize.Minimum AndAlso search.MaxFileSizeKB <= nudMaxSize.Maximum Then
            nudMaxSize.Value = search.MaxFileSizeKB
        Else
            nudMaxSize.Value = 10240 ' Reset to form default
        End If

        chkEnableDateFilter.Checked = search.EnableDateFilter
        ' Only apply loaded dates that lie within the pickers' valid range
        If search.FromDate > DateTimePicker.MinimumDateTime AndAlso search.FromDate < DateTimePicker.MaximumDateTime Then dtpFromDate.Value = search.FromDate
        If search.ToDate > DateTimePicker.MinimumDateTime AndAlso search.ToDate < DateTimePicker.MaximumDateTime Then dtpToDate.Value = search.ToDate
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Set properties based on user's selection
        Me.SearchText = cmbSearchInput.Text
        Me.IsDeepSearchEnabled = chkDeepSearch.Checked
        Me.SearchInFileNames = chkSearchInFileNames.Checked
        Me.UseRegex = chkUseRegex.Checked
        Me.UseWildcards = Not chkUseRegex.Checked
        Me.HighlightResults = chkHighlightResults.Checked
        Me.ApplyFilterToTree = chkApplyFilterToTree.Checked
        Me.EnableFileSizeFilter = chkEnableFileSizeFilter.Checked
        Me.MinFileSizeKB = nudMinSize.Value
        Me.MaxFileSizeKB = nudMaxSize.Value
        Me.EnableDateFilter = chkEnableDateFilter.Checked
        ' The range is made inclusive of whole days: choosing the 5th for both pickers gives
        ' 00:00:00 on the 5th to 23:59:59 on the 5th.
        Me.FromDate = dtpFromDate.Value.Date
        Me.ToDate = dtpToDate.Value.Date.AddDays(1).AddSeconds(-1)

        SaveRecentSearch(SearchText)

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub SaveRecentSearch(searchTextValue As String)
        ' Blank searches are never recorded.
        If String.IsNullOrWhiteSpace(searchTextValue) Then Return

        If My.Settings.RecentSearches Is Nothing Then
            My.Settings.RecentSearches = New System.Collections.Specialized.StringCollection()
        End If

        ' An exact, case-sensitive match is removed so re-running a search moves it to the top
        ' instead of duplicating it.
        If My.Settings.RecentSearches.Contains(searchTextValue) Then
            My.Settings.RecentSearches.Remove(searchTextValue)
        End If

        My.Settings.RecentSearches.Insert(0, searchTextValue)

        ' The list is capped at 25 entries; index 25 is the oldest surplus item, and after one
        ' insert at most one removal is needed.
        While My.Settings.RecentSearches.Count > 25
            My.Settings.RecentSearches.RemoveAt(25)
        End While

        My.Settings.Save()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' keyData includes modifier bits, so only a plain Enter matches; returning True consumes
        ' the key, which makes Enter confirm the dialog from any focused control.
        If keyData = Keys.Enter Then
            btnOk.PerformClick()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' These handlers run only when the box changes, so the initial enabled state of the size
    ''' controls comes from their designer settings.
    ''' </summary>
    Private Sub chkEnableFileSizeFilter_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableFileSizeFilter.CheckedChanged
        Dim isEnabled As Boolean = chkEnableFileSizeFilter.Checked
        nudMinSize.Enabled = isEnabled
        nudMaxSize.Enabled = isEnabled
        Label4.Enabled = isEnabled
    End Sub

    Private Sub chkEnableDateFilter_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableDateFilter.CheckedChanged
        Dim isEnabled As Boolean = chkEnableDateFilter.Checked
        dtpFromDate.Enabled = isEnabled
        dtpToDate.Enabled = isEnabled
        Label5.Enabled = isEnabled
    End Sub

End Class
