Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' Edits clones of the projects in ProjectSettings.pfpx, in file order; only Save writes the file.
''' </summary>
Public Class FormManageProjects
    ''' <summary>
    ''' The same file is read once on load and rewritten in place on Save.
    ''' </summary>
    Private ReadOnly settingsPath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ProjectSettings.pfpx")
    ' The edited clones, in list order; SavedProjects maps each to its state in the file (none for added ones).
    Private Projects As New List(Of Project)
    ''' <summary>
    ''' Maps each edited clone to a copy of its state in the file. Save looks up elements by that
    ''' saved name, so a renamed project updates its existing element instead of getting a new one.
    ''' </summary>
    Private SavedProjects As New Dictionary(Of Project, Project)
    ''' <summary>
    ''' Set while code fills fields or renames a list item, so the change handlers triggered by that
    ''' work do not copy fields back or reload them.
    ''' </summary>
    Private isLoading As Boolean

    Private Sub FormManageProjects_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Utils.CustomTitleBar(Me, Utils.TitleBarType.Dialog, False)
        For Each button As Button In {btnAdd, btnDelete, btnSave, btnBrowseFolder, btnExceptions}
            Utils.ApplyButtonStateHandler(button)
        Next
        Utils.ChangeFormBackgroundColor(Me, Nothing)
        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)

        ' Nothing is selected yet, so ShowSelectedProject clears and disables the fields.
        LoadProjects()
        ShowSelectedProject()
    End Sub

    ''' <summary>Reads one Project per ProjectType, exceptions as FormMain reads them.</summary>
    Private Sub LoadProjects()
        Utils.CreateProjectSettingsFileIfMissing(settingsPath)
        ' Projects and lstProjects are filled in the same order, so a list index is always the
        ' matching Projects index.
        For Each pt As XElement In XDocument.Load(settingsPath).Elements("ProjectSettings").Elements("ProjectType")
            Dim saved As New Project With {.Name = pt.@name, .InnerProjectPath = If(pt.@innerProjectPath, ""),
                .LastOpenedPath = If(pt.<LastOpenedPath>.Value, ""), .IsLastOpenedProject = UCase(pt.<IsLastOpenedProject>.Value) = "TRUE"}
            ' A missing or non-numeric value leaves 0, because TryParse writes 0 on failure.
            Integer.TryParse(pt.<CompressionLevel>.Value, saved.CompressionLevel)
            Integer.TryParse(pt.<ShortSequence>.Value, saved.ShortSequence)
            Dim fileInclusion As XElement = pt.Element("FileInclusion")
            If fileInclusion IsNot Nothing Then
                ' A missing or blank Mode keeps the Project's default mode.
                If Not String.IsNullOrWhiteSpace(fileInclusion.<Mode>.Value) Then saved.InclusionMode = fileInclusion.<Mode>.Value
                saved.IncludeAllExceptions = FormMain.ParseExceptionNode(fileInclusion.Element("IncludeAllExceptions"))
                saved.ExcludeAllExceptions = FormMain.ParseExceptionNode(fileInclusion.Element("ExcludeAllExceptions"))
                ' The legacy Exceptions node counts as IncludeAll, as in FormMain.
                If saved.IncludeAllExceptions.Count = 0 AndAlso saved.ExcludeAllExceptions.Count = 0 AndAlso fileInclusion.Element("Exceptions") IsNot Nothing Then
                    saved.IncludeAllExceptions = FormMain.ParseExceptionNode(fileInclusion.Element("Exceptions"))
                    saved.InclusionMode = "IncludeAll"
                End If
            Else
                ' Without a FileInclusion element, plain Extension entries become IncludeAll
                ' exceptions, trimmed and lowercased, so " .TXT " becomes ".txt".
                saved.IncludeAllExceptions.AddRange(pt.<Extensions>.<Extension>.Select(Function(ext) ext.Value.Trim().ToLower()))
            End If
            ' Only the clone is edited, so the saved copy keeps the file's state until the next
            ' Save.
            Dim p As Project = saved.Clone()
            Projects.Add(p)
            SavedProjects(p) = saved
            lstProjects.Items.Add(p.Name)
        Next
    End Sub

    Private Function SelectedProject() As Project
        Return If(lstProjects.SelectedIndex < 0, Nothing, Projects(lstProjects.SelectedIndex))
    End Function

    Private Sub lstProjects_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstProjects.SelectedIndexChanged
        ' Skipped while Field_Changed rewrites an item's text, so that rename does not reload the
        ' fields.
        If Not isLoading Then ShowSelectedProject()
    End Sub

    ''' <summary>Fills the fields from the selected project; with none selected they are cleared and disabled.</summary>
    Private Sub ShowSelectedProject()
        ' An empty Project supplies the blank values used when nothing is selected.
        Dim p As Project = If(SelectedProject(), New Project())
        isLoading = True
        txtName.Text = p.Name
        txtFolder.Text = p.LastOpenedPath
        txtInnerPath.Text = p.InnerProjectPath
        ' Any mode other than "ExcludeAll" shows as item 0.
        cmbInclusionMode.SelectedIndex = If(p.InclusionMode = "ExcludeAll", 1, 0)
        ' The stored level is used directly as the item index, so it must lie within the combo's
        ' items.
        cmbCompression.SelectedIndex = p.CompressionLevel
        numShortSequence.Value = p.ShortSequence
        isLoading = False
        For Each ctrl As Control In {txtName, txtFolder, btnBrowseFolder, txtInnerPath, cmbInclusionMode, btnExceptions, cmbCompression, numShortSequence, btnDelete}
            ctrl.Enabled = lstProjects.SelectedIndex >= 0
        Next
    End Sub

    ''' <summary>Copies the fields into the selected clone.</summary>
    Private Sub Field_Changed(sender As Object, e As EventArgs) Handles txtName.TextChanged, txtFolder.TextChanged, txtInnerPath.TextChanged,
            cmbInclusionMode.SelectedIndexChanged, cmbCompression.SelectedIndexChanged, numShortSequence.ValueChanged
        Dim p As Project = SelectedProject()
        ' While ShowSelectedProject is filling fields, some still hold the previous project's
        ' values. Copying them at that point would overwrite this clone.
        If isLoading OrElse p Is Nothing Then Return
        p.Name = txtName.Text
        p.LastOpenedPath = txtFolder.Text
        p.InnerProjectPath = txtInnerPath.Text
        ' The mode is stored as the item's text, so reading it back relies on item 1 being
        ' "ExcludeAll".
        p.InclusionMode = CStr(cmbInclusionMode.SelectedItem)
        p.CompressionLevel = cmbCompression.SelectedIndex
        p.ShortSequence = CInt(numShortSequence.Value)
        isLoading = True
        ' Rewriting the item can raise SelectedIndexChanged, and the flag stops that from
        ' reloading the fields.
        lstProjects.Items(lstProjects.SelectedIndex) = p.Name
        isLoading = False
    End Sub

    Private Sub btnBrowseFolder_Click(sender As Object, e As EventArgs) Handles btnBrowseFolder.Click
        Using folderDialog As New FolderBrowserDialog With {.SelectedPath = txtFolder.Text}
            ' Setting the text raises TextChanged, and Field_Changed stores the path in the clone.
            If folderDialog.ShowDialog(Me) = DialogResult.OK Then txtFolder.Text = folderDialog.SelectedPath
        End Using
    End Sub

    ''' <summary>Edits the exception list of the project's current mode.</summary>
    Private Sub btnExceptions_Click(sender As Object, e As EventArgs) Handles btnExceptions.Click
        Dim p As Project = SelectedProject()
        ' Only the list for the current mode is edited. The other list is kept unchanged and is
        ' still saved.
        Dim isExcludeAll As Boolean = p.InclusionMode = "ExcludeAll"
        Using formExceptions As New FormInclusionsExclusions With {.Mode = p.InclusionMode}
            formExceptions.LoadFromExceptionList(If(isExcludeAll, p.ExcludeAllExceptions, p.IncludeAllExceptions))
            If formExceptions.ShowDialog(Me) = DialogResult.OK Then
                If isExcludeAll Then p.ExcludeAllExceptions = formExceptions.GetCombinedExceptions() Else p.IncludeAllExceptions = formExceptions.GetCombinedExceptions()
            End If
        End Using
    End Sub

    ''' <summary>Adds a project for a chosen folder, named and put in the shortcut order as a dropped folder is.</summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Using folderDialog As New FolderBrowserDialog()
            If folderDialog.ShowDialog(Me) <> DialogResult.OK Then Return
            Using formAdd As New FormAddProject(folderDialog.SelectedPath, False)
                If formAdd.ShowDialog(Me) <> DialogResult.OK Then Return
                Dim name As String = formAdd.FinalProjectName
                ' The check runs against current names, including unsaved renames, and compares
                ' them with case sensitivity.
                If Projects.Any(Function(x) x.Name = name) Then
                    CustomMessageBox.ShowMessage($"A project with the name '{name}' already exists.", "Duplicate Project", True, 3000, CustomMessageBox.MessageType.ErrorMessage)
                    Return
                End If
                ' The new project has no SavedProjects entry, so Save appends a new element for
                ' it. With existing sequences 0, 2 and 5 a shortcut gets 6, and with no projects
                ' at all it gets 1.
                Projects.Add(New Project With {.Name = name, .LastOpenedPath = folderDialog.SelectedPath,
                    .ShortSequence = If(formAdd.AddToShortcut, Projects.Select(Function(x) x.ShortSequence).DefaultIfEmpty(0).Max() + 1, 0)})
                lstProjects.Items.Add(name)
                ' Selecting the new item raises SelectedIndexChanged, which shows its fields.
                lstProjects.SelectedIndex = Projects.Count - 1
            End Using
        End Using
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim index As Integer = lstProjects.SelectedIndex
        If index < 0 Then Return
        If CustomMessageBox.ShowMessage($"Are you sure you want to delete the project '{Projects(index).Name}'?", "Confirm Delete", False, 0, CustomMessageBox.MessageType.Warning) = DialogResult.OK Then
            ' The same index is removed from both lists to keep them aligned. The file still holds
            ' the project until Save drops its element.
            Projects.RemoveAt(index)
            lstProjects.Items.RemoveAt(index)
            ' Refreshes the fields for whatever selection remains, clearing them if there is none.
            ShowSelectedProject()
        End If
    End Sub

    ''' <summary>
    ''' Writes the projects into the file in place, so elements owned by other features stay; entries of deleted projects are dropped.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Distinct compares with case sensitivity, so "App" and "app" both pass.
        If Projects.Any(Function(p) String.IsNullOrWhiteSpace(p.Name)) OrElse Projects.Select(Function(p) p.Name).Distinct().Count() < Projects.Count Then
            CustomMessageBox.ShowMessage("Project names must be non-blank and unique.", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            Return
        End If

        ' Reloaded from disk, so elements written elsewhere since this form opened are preserved.
        Dim doc As XDocument = XDocument.Load(settingsPath)
        Dim elements As List(Of XElement) = doc.Elements("ProjectSettings").Elements("ProjectType").ToList()
        ' Each project's element is found by its saved name before any is renamed.
        Dim targets As List(Of XElement) = Projects.Select(Function(p) If(SavedProjects.ContainsKey(p),
            elements.FirstOrDefault(Function(pt) pt.@name = SavedProjects(p).Name), Nothing)).ToList()
        ' Removes every element not targeted: deleted projects, and later duplicates of a name
        ' where the first one was matched.
        elements.Except(targets).Remove()

        For i As Integer = 0 To Projects.Count - 1
            Dim p As Project = Projects(i)
            Dim pt As XElement = targets(i)
            ' Kept elements stay in place and new ones go at the end of the root.
            If pt Is Nothing Then
                pt = New XElement("ProjectType")
                doc.Root.Add(pt)
            End If
            pt.SetAttributeValue("name", p.Name)
            pt.SetAttributeValue("innerProjectPath", p.InnerProjectPath)
            ' Only FileInclusion is rebuilt. Other children, such as TreeExpansion, are left as
            ' they are.
            pt.Elements("FileInclusion").Remove()
            pt.AddFirst(New XElement("FileInclusion", New XElement("Mode", p.InclusionMode),
                FormMain.CreateExceptionXml("IncludeAllExceptions", p.IncludeAllExceptions),
                FormMain.CreateExceptionXml("ExcludeAllExceptions", p.ExcludeAllExceptions)))
            pt.SetElementValue("LastOpenedPath", p.LastOpenedPath)
            ' This form never edits this flag; the value read from the file is written back
            ' unchanged.
            pt.SetElementValue("IsLastOpenedProject", If(p.IsLastOpenedProject, "TRUE", "FALSE"))
            pt.SetElementValue("CompressionLevel", p.CompressionLevel)
            pt.SetElementValue("ShortSequence", p.ShortSequence)
        Next
        doc.Save(settingsPath)
        ' Refreshes the saved copies so the next Save finds elements under their new names.
        For Each p As Project In Projects
            SavedProjects(p) = p.Clone()
        Next
        CustomMessageBox.ShowMessage("Projects saved successfully.", "Success", True, 2000, CustomMessageBox.MessageType.Success)
    End Sub
End Class
