''' <summary>
''' Sets SelectedPrompt and returns OK only when a prompt is chosen.
''' </summary>
Public Class FormPinnedPromptsDialog

    ' Public property to store the selected prompt
    Public Property SelectedPrompt As String = String.Empty

    ' Constants for button dimensions
    Private Const UNPIN_BUTTON_WIDTH As Integer = 25
    Private Const UNPIN_BUTTON_MARGIN As Integer = 2

    ' Flag to track if we've initialized the layout
    Private _layoutInitialized As Boolean = False

    Private Sub FormPinnedPromptsDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Set up custom UI elements
        CustomTitleBar(Me, TitleBarType.Dialog, False)
        ChangeFormBackgroundColor(Me)
        LoadCustomFont()
        ApplyCustomFontToAllControls(Me)

        ' Populate the listbox with pinned prompts
        PopulatePromptsList()

        ' These handlers are attached after the first PopulatePromptsList, so the initial
        ' selection doesn't reach SelectedIndexChanged. PopulatePromptsList updates the preview
        ' itself for that reason.
        AddHandler lstPrompts.MouseClick, AddressOf lstPrompts_MouseClick
        AddHandler lstPrompts.DoubleClick, AddressOf lstPrompts_DoubleClick
        AddHandler lstPrompts.DrawItem, AddressOf lstPrompts_DrawItem
        AddHandler lstPrompts.SelectedIndexChanged, AddressOf lstPrompts_SelectedIndexChanged
        AddHandler chkShowPreview.CheckedChanged, AddressOf chkShowPreview_CheckedChanged
        ' Anchors alone can't keep the side-by-side split, so the layout is recomputed on every
        ' resize.
        AddHandler Me.Resize, AddressOf FormPinnedPromptsDialog_Resize

        ' Initialize layout to show checkbox
        AdjustLayoutForPreview()
    End Sub

    Private Sub PopulatePromptsList()
        lstPrompts.Items.Clear()

        ' Get pinned prompts from utils
        Dim pinnedPrompts As List(Of String) = GetPinnedPrompts()

        ' Add prompts to the listbox
        For Each prompt As String In pinnedPrompts
            lstPrompts.Items.Add(prompt)
        Next

        ' Select the first item if there are any
        If lstPrompts.Items.Count > 0 Then
            ' After an unpin this raises SelectedIndexChanged, so the preview follows the new
            ' first item.
            lstPrompts.SelectedIndex = 0
        End If

        ' Update the preview text initially
        UpdatePreviewText()
    End Sub

    Private Sub lstPrompts_DrawItem(sender As Object, e As DrawItemEventArgs)
        ' An empty list raises DrawItem with index -1, which draws nothing.
        If e.Index >= 0 Then
            ' Draw default background
            e.DrawBackground()

            Dim text As String = TryCast(lstPrompts.Items(e.Index), String)
            If text IsNot Nothing Then
                ' Truncate text if needed - adjusted for preview state
                Dim maxTextLength As Integer = If(chkShowPreview.Checked, 25, 55)
                ' Line breaks become spaces so a multi-line prompt stays on its single
                ' fixed-height row.
                Dim truncatedText As String = text.Replace(vbCr, " ").Replace(vbLf, " ")

                ' The cutoff is 25 characters with the preview shown and 55 without, so a
                ' 60-character prompt shows as 55 characters plus an ellipsis.
                If truncatedText.Length > maxTextLength Then
                    truncatedText = truncatedText.Substring(0, maxTextLength) & "…"
                End If

                ' The text area leaves out the X column, 5 pixels of left padding and a 5-pixel
                ' gap.
                Dim rect As New Rectangle(
                    e.Bounds.Left + 5,
                    e.Bounds.Top,
                    e.Bounds.Width - UNPIN_BUTTON_WIDTH - 10,
                    e.Bounds.Height)

                ' Draw text with clipping to prevent overflow
                Using brush As New SolidBrush(e.ForeColor)
                    Using sf As New StringFormat() With {
                        .LineAlignment = StringAlignment.Center,
                        .Trimming = StringTrimming.EllipsisCharacter
                    }
                        e.Graphics.DrawString(truncatedText, e.Font, brush, rect, sf)
                    End Using
                End Using

                ' Draw unpin X button (directly at right edge with no margin)
                Dim xRect As New Rectangle(
                    e.Bounds.Right - UNPIN_BUTTON_WIDTH, ' No margin
                    e.Bounds.Top,
                    UNPIN_BUTTON_WIDTH,
                    e.Bounds.Height)

                ' Center the X in its bounds
                Using sf As New StringFormat() With {
                    .Alignment = StringAlignment.Center,
                    .LineAlignment = StringAlignment.Center
                }
                    ' Draw a bold red X
                    Using xBrush As New SolidBrush(Color.Red)
                        Using xFont As New Font(e.Font.FontFamily, e.Font.Size, FontStyle.Bold)
                            e.Graphics.DrawString("X", xFont, xBrush, xRect, sf)
                        End Using
                    End Using
                End Using

                ' Draw focus rectangle if needed
                e.DrawFocusRectangle()
            End If
        End If
    End Sub

    Private Sub lstPrompts_MouseClick(sender As Object, e As MouseEventArgs)
        ' Check if the click is on the X button area of an item
        Dim index As Integer = lstPrompts.IndexFromPoint(e.Location)
        If index <> -1 Then
            Dim text As String = TryCast(lstPrompts.Items(index), String)
            If text IsNot Nothing Then
                ' Calculate the X button rectangle (only if clicked precisely on the X)
                Dim itemRect As Rectangle = lstPrompts.GetItemRectangle(index)
                ' Clicks outside this strip only select the row. Unpinning needs both the hit and
                ' an OK in the confirmation.
                Dim xRect As New Rectangle(
                    itemRect.Right - UNPIN_BUTTON_WIDTH - UNPIN_BUTTON_MARGIN,
                    itemRect.Top,
                    UNPIN_BUTTON_WIDTH,
                    itemRect.Height)

                ' Only trigger unpin if clicked directly on the X
                If xRect.Contains(e.Location) Then
                    ' Ask for confirmation before unpinning
                    If CustomMessageBox.ShowMessage("Are you sure you want to unpin this prompt?", "Confirm Unpin", False, 0, CustomMessageBox.MessageType.Warning) = DialogResult.OK Then
                        ' Unpin the prompt
                        UpdatePromptPinnedState(text, False)

                        ' Refresh the list
                        PopulatePromptsList()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Routing through the button keeps the result and SelectedPrompt set in one place.
    ''' </summary>
    Private Sub lstPrompts_DoubleClick(sender As Object, e As EventArgs)
        ' Perform the same action as selecting the prompt
        btnSelect.PerformClick()
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ' Get the selected prompt
        If lstPrompts.SelectedItem IsNot Nothing Then
            SelectedPrompt = lstPrompts.SelectedItem.ToString()
            Me.DialogResult = DialogResult.OK
        Else
            ' With no selection, for example an empty list, the dialog closes as Cancel and
            ' SelectedPrompt keeps its previous value.
            Me.DialogResult = DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    ' Handle the preview checkbox toggle
    Private Sub chkShowPreview_CheckedChanged(sender As Object, e As EventArgs)
        ' The truncation length depends on the checkbox, which is why the list is redrawn below.
        AdjustLayoutForPreview()
        UpdatePreviewText()
        ' Refresh the listbox to reflect text truncation changes
        lstPrompts.Invalidate()
    End Sub

    ' Handle selection changed in the listbox
    Private Sub lstPrompts_SelectedIndexChanged(sender As Object, e As EventArgs)
        UpdatePreviewText()
    End Sub

    ' Update preview text based on selected item
    Private Sub UpdatePreviewText()
        ' The text is cleared while hidden so stale text never shows when the preview is turned
        ' back on.
        If Not chkShowPreview.Checked Then
            txtPreview.Clear()
            Return
        End If

        ' Check if an item is selected and update accordingly
        If lstPrompts.SelectedItem IsNot Nothing Then
            txtPreview.Text = lstPrompts.SelectedItem.ToString()
        Else
            txtPreview.Clear()
        End If
    End Sub

    ' Handle form resize
    Private Sub FormPinnedPromptsDialog_Resize(sender As Object, e As EventArgs)
        AdjustLayoutForPreview()
    End Sub

    ' Adjust layout based on whether preview is shown
    Private Sub AdjustLayoutForPreview()
        ' If this is the first time running, mark as initialized
        If Not _layoutInitialized Then
            _layoutInitialized = True
        End If

        Dim margin As Integer = 12
        Dim spacing As Integer = 8

        ' Define the top position and height for the controls
        Dim topPosition As Integer = lstPrompts.Top
        ' Reduces to lstPrompts.Bottom - topPosition, so the list keeps the height its anchors
        ' gave it. With ClientSize.Height 422, Bottom 363 and Top 36 that is 422 - 59 - 36 = 327.
        Dim controlHeight As Integer = Me.ClientSize.Height - (Me.ClientSize.Height - lstPrompts.Bottom) - topPosition

        ' Adjust layout based on whether preview is shown
        If chkShowPreview.Checked Then
            ' Make preview textbox visible
            txtPreview.Visible = True

            ' Set width to give approximately 50% of the content area width
            Dim halfWidth As Integer = CInt(Math.Max((Me.ClientSize.Width - (margin * 2) - spacing) * 0.5, 150))

            ' Adjust listbox width to be about 50% of total content area
            lstPrompts.Left = margin
            lstPrompts.Top = topPosition
            ' With a client width of 549 this gives CInt((549 - 24 - 8) * 0.5) = 258. The list
            ' never drops below 150 pixels wide.
            lstPrompts.Width = halfWidth
            lstPrompts.Height = controlHeight

            ' Set preview textbox position and size
            txtPreview.Left = lstPrompts.Right + spacing
            txtPreview.Top = lstPrompts.Top
            ' The preview takes the rest of the width. At 549 that is 549 - 278 - 12 = 259.
            txtPreview.Width = Me.ClientSize.Width - txtPreview.Left - margin
            txtPreview.Height = lstPrompts.Height
        Else
            ' Hide preview textbox
            txtPreview.Visible = False

            ' Make listbox use the full width
            lstPrompts.Left = margin
            lstPrompts.Top = topPosition
            lstPrompts.Width = Me.ClientSize.Width - (margin * 2)
            lstPrompts.Height = controlHeight
        End If
    End Sub
End Class
