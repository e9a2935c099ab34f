' Shows the pinned searches kept as JSON strings in My.Settings.PinnedSearches, lets the user
' delete one or pick one, and hands the pick back through SelectedSearch with DialogResult OK.
' PopulateSearchesList turns each stored string into one list item, and the owner-draw handler
' paints a red X at each row's right edge. The click handler finds that same X area and removes
' the matching settings entry by index, then saves and rebuilds the list. Double-click and OK both
' run the same selection check.
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports Newtonsoft.Json

Public Class FormPinnedSearchesDialog

    ''' <summary>
    ''' Serialized with Newtonsoft.Json, so each public property here becomes a JSON field of a
    ''' stored entry.
    ''' </summary>
    Public Class PinnedSearch
        Public Property Name As String
        Public Property SearchText As String
        Public Property IsDeepSearchEnabled As Boolean
        Public Property SearchInFileNames As Boolean
        Public Property UseRegex As Boolean
        Public Property HighlightResults As Boolean
        Public Property ApplyFilterToTree As Boolean
        Public Property EnableFileSizeFilter As Boolean
        Public Property MinFileSizeKB As Decimal
        Public Property MaxFileSizeKB As Decimal
        Public Property EnableDateFilter As Boolean
        Public Property FromDate As DateTime
        Public Property ToDate As DateTime

        ''' <summary>
        ''' The list box shows this text when no custom drawing is done.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Name
        End Function
    End Class

    Public Property SelectedSearch As PinnedSearch

    Private Const DELETE_BUTTON_WIDTH As Integer = 25

    Private Sub FormPinnedSearchesDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        CustomTitleBar(Me, TitleBarType.Dialog, False)
        ChangeFormBackgroundColor(Me, Nothing)
        LoadCustomFont()
        ApplyCustomFontToAllControls(Me)
        PopulateSearchesList()

        AddHandler lstSearches.MouseClick, AddressOf lstSearches_MouseClick
        AddHandler lstSearches.DoubleClick, AddressOf lstSearches_DoubleClick
        AddHandler lstSearches.DrawItem, AddressOf lstSearches_DrawItem
    End Sub

    ''' <summary>
    ''' Each stored string adds exactly one list item, and a string that fails to parse adds a
    ''' placeholder. This keeps list index i pointing at settings entry i, which the delete handler
    ''' relies on.
    ''' </summary>
    Private Sub PopulateSearchesList()
        lstSearches.Items.Clear()
        ' Both checks must pass, or the list stays empty.
        If My.Settings.PropertyValues("PinnedSearches") IsNot Nothing AndAlso My.Settings.PinnedSearches IsNot Nothing Then
            For Each jsonSearch As String In My.Settings.PinnedSearches
                Try
                    Dim search As PinnedSearch = JsonConvert.DeserializeObject(Of PinnedSearch)(jsonSearch)
                    lstSearches.Items.Add(search)
                Catch ex As Exception
                    ' The placeholder keeps the index alignment and gives the user a row to
                    ' delete. Its SearchText is left Nothing, which the OK handler then refuses.
                    Dim corruptedEntry As New PinnedSearch With {.Name = "[Corrupted Entry] - Click X to delete"}
                    lstSearches.Items.Add(corruptedEntry)
                End Try
            Next
        End If
        ' Preselecting the first row lets OK return a search without a click.
        If lstSearches.Items.Count > 0 Then
            lstSearches.SelectedIndex = 0
        End If
    End Sub

    Private Sub lstSearches_DrawItem(sender As Object, e As DrawItemEventArgs)
        If e.Index >= 0 Then
            e.DrawBackground()

            Dim search As PinnedSearch = TryCast(lstSearches.Items(e.Index), PinnedSearch)
            If search IsNot Nothing Then
                Dim displayText As String = $"✶ {search.Name}"

                Using textBrush As New SolidBrush(e.ForeColor)
                    ' Leaves 5 px on the left and 5 px before the X column. For a 200 px row the
                    ' text box starts at Left+5 and is 200-25-10 = 165 px wide, and long names end
                    ' in an ellipsis.
                    Dim textRect As New Rectangle(e.Bounds.Left + 5, e.Bounds.Top, e.Bounds.Width - DELETE_BUTTON_WIDTH - 10, e.Bounds.Height)
                    Using stringFormat As New StringFormat With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
                        e.Graphics.DrawString(displayText, e.Font, textBrush, textRect, stringFormat)
                    End Using
                End Using

                ' The click handler rebuilds this same rightmost 25 px rectangle from
                ' GetItemRectangle, so both must keep using DELETE_BUTTON_WIDTH.
                Dim deleteButtonRect As New Rectangle(e.Bounds.Right - DELETE_BUTTON_WIDTH, e.Bounds.Top, DELETE_BUTTON_WIDTH, e.Bounds.Height)

                Using stringFormat As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                    Using brush As New SolidBrush(Color.Red)
                        Using font As New Font(e.Font.FontFamily, e.Font.Size, FontStyle.Bold)
                            e.Graphics.DrawString("X", font, brush, deleteButtonRect, stringFormat)
                        End Using
                    End Using
                End Using

                e.DrawFocusRectangle()
            End If
        End If
    End Sub

    Private Sub lstSearches_MouseClick(sender As Object, e As MouseEventArgs)
        ' The result is -1 when the point is below the last row.
        Dim itemIndex As Integer = lstSearches.IndexFromPoint(e.Location)
        If itemIndex <> -1 Then
            Dim itemRect As Rectangle = lstSearches.GetItemRectangle(itemIndex)
            Dim deleteButtonRect As New Rectangle(itemRect.Right - DELETE_BUTTON_WIDTH, itemRect.Top, DELETE_BUTTON_WIDTH, itemRect.Height)

            If deleteButtonRect.Contains(e.Location) Then
                Dim search As PinnedSearch = TryCast(lstSearches.Items(itemIndex), PinnedSearch)
                If search IsNot Nothing Then
                    Dim result As DialogResult = CustomMessageBox.ShowMessage($"Are you sure you want to delete the pinned search '{search.Name}'?", "Confirm Delete", False, 0, CustomMessageBox.MessageType.Warning)
                    If result = DialogResult.OK Then
                        ' The range check guards against the list and the settings collection
                        ' being out of step, since removal is done by position.
                        If My.Settings.PinnedSearches IsNot Nothing AndAlso itemIndex >= 0 AndAlso itemIndex < My.Settings.PinnedSearches.Count Then
                            My.Settings.PinnedSearches.RemoveAt(itemIndex)
                            My.Settings.Save()
                            ' Rebuilding re-reads settings and moves the selection back to the
                            ' first row.
                            PopulateSearchesList()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub lstSearches_DoubleClick(sender As Object, e As EventArgs)
        ' Routing through OK applies the same validity check and closing logic as a button press.
        btnOk.PerformClick()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If lstSearches.SelectedItem Is Nothing Then
            ' No item selected, cancel the dialog
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Else
            ' A corrupted placeholder has no search text (a stored search has at least an empty
            ' one), so it cancels too.
            Dim search As PinnedSearch = TryCast(lstSearches.SelectedItem, PinnedSearch)
            If search Is Nothing OrElse search.SearchText Is Nothing Then
                ' Selected item is not a valid search, cancel the dialog
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
            Else
                ' Valid search selected, set it and close the dialog
                Me.SelectedSearch = search
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

End Class
