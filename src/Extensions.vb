''' <summary>
''' Shows a sorted grid of project types and their file extension lists, read from a settings XML
''' file, and lets the user pick one row. Printable keys typed anywhere on the form build a search
''' buffer that hides rows whose project type does not contain it, ignoring case. Backspace trims
''' the buffer and Escape clears it. Enter, a double-click or OK copies the chosen row's extensions
''' into SelectedExtensions and closes with DialogResult.OK, so callers should read that property
''' only after an OK result.
''' </summary>
Public Class Extensions
    Public Property SelectedExtensions As String
    Private searchBuffer As String = ""
    Private Sub FormExtensions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CustomTitleBar(Me, TitleBarType.Dialog, False)
        LoadCustomFont()
        ApplyCustomFontToAllControls(Me)
        ' Lets the form's KeyDown and KeyPress handlers see keys before the focused grid does, so
        ' typing filters even while the grid has focus.
        Me.KeyPreview = True
        LoadCustomFont()
        With DataGridView1
            .RowHeadersVisible = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .ReadOnly = True
            ' Each style gets a new font two points larger than its current one, keeping its
            ' family and style.
            .DefaultCellStyle.Font = New Font(.DefaultCellStyle.Font.FontFamily, .DefaultCellStyle.Font.Size + 2, .DefaultCellStyle.Font.Style)
            .ColumnHeadersDefaultCellStyle.Font = New Font(.ColumnHeadersDefaultCellStyle.Font.FontFamily, .ColumnHeadersDefaultCellStyle.Font.Size + 2, .ColumnHeadersDefaultCellStyle.Font.Style)
        End With
        DataGridView1.Columns("ProjectTypeColumn").Width = 200
        DataGridView1.Columns("ExtensionsColumn").Width = 700

        Dim doc As XDocument = XDocument.Load(IO.Path.Combine(GetPath(PathType.Settings), "ProjectExtensions.pfpx"))
        For Each projectElement In doc.Descendants("Project")
            ' A missing child element gives an empty cell, so filtering and Enter read text.
            Dim projectType As String = If(projectElement.Elements("ProjectType").Value, "")
            Dim extensions As String = If(projectElement.Elements("FileExtensions").Value, "")
            DataGridView1.Rows.Add(projectType, extensions)
        Next
        ' Sorting happens once after loading; filtering only toggles row visibility, so the
        ' alphabetical order holds.
        DataGridView1.Sort(DataGridView1.Columns("ProjectTypeColumn"), System.ComponentModel.ListSortDirection.Ascending)
    End Sub
    Private Sub FormExtensions_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Setting Handled here does not stop KeyPress from firing for Backspace or Enter.
        If e.KeyCode = Keys.Back Then
            If searchBuffer.Length > 0 Then
                searchBuffer = searchBuffer.Substring(0, searchBuffer.Length - 1)
                lblSearch.Text = searchBuffer
                FilterGrid(searchBuffer)
            End If
            e.Handled = True
        ElseIf e.KeyCode = Keys.Enter Then
            If DataGridView1.SelectedRows.Count > 0 Then
                SelectedExtensions = DataGridView1.SelectedRows(0).Cells("ExtensionsColumn").Value.ToString()
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            searchBuffer = ""
            lblSearch.Text = searchBuffer
            FilterGrid(searchBuffer)
            e.Handled = True
        End If
    End Sub
    Private Sub FormExtensions_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Backspace and Enter reach KeyPress as control characters, so this check keeps them out
        ' of the buffer.
        If Not Char.IsControl(e.KeyChar) Then
            searchBuffer &= e.KeyChar
            lblSearch.Text = searchBuffer
            FilterGrid(searchBuffer)
            e.Handled = True
        End If
    End Sub
    Private Sub FilterGrid(filterText As String)
        For Each row As DataGridViewRow In DataGridView1.Rows
            Dim projectType As String = row.Cells("ProjectTypeColumn").Value.ToString()
            ' With buffer "web", a type "ASP.NET Web" stays visible and "Console" is hidden; an
            ' empty buffer matches at index 0, which shows every row again after Escape.
            row.Visible = projectType.IndexOf(filterText, StringComparison.OrdinalIgnoreCase) >= 0
        Next
    End Sub
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' A row index of -1 means the column header was double-clicked, which selects nothing.
        If e.RowIndex >= 0 Then
            SelectedExtensions = DataGridView1.Rows(e.RowIndex).Cells("ExtensionsColumn").Value.ToString()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            SelectedExtensions = DataGridView1.SelectedRows(0).Cells("ExtensionsColumn").Value.ToString()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            ' The dialog stays open so the user can still pick a row.
            MessageBox.Show("Please select a project type.")
        End If
    End Sub
End Class
