' Saves and restores which files are checked in the main form's tree view through an XML snapshot
' file with a .pftx extension. Saving walks the tree nodes and writes the selected project type,
' the project root path and one File element per checked node tagged with a FileInfo. Loading
' parses that file, requires its recorded root to match the current project root or a same-named
' folder beneath it, clears the form, then re-checks and highlights each node found by full path.
' The load outcome is reduced to one of four enum values, which the handlers turn into a message
' box.
Imports System.IO
Imports System.Xml
Imports System.Xml.Linq

Public Class MainHelperTreeSnapshotManager

    ''' <summary>
    ''' Owning form; every read of the project path, combo box and tree, and every change to the
    ''' selection, goes through it.
    ''' </summary>
    Private _form As FormMain

    Public Sub New(mainForm As FormMain)
        _form = mainForm
    End Sub




    Public Sub HandleSaveSnapshotClick()
        Dim pathToUse As String
        ' Prefers InitialPath when that directory exists, otherwise falls back to the project
        ' root, which may still be empty and is rejected below.
        If IO.Directory.Exists(_form.InitialPath) Then
            pathToUse = _form.InitialPath
        Else
            pathToUse = _form.GetProjectRootPath()
        End If

        If String.IsNullOrEmpty(pathToUse) Then
            CustomMessageBox.ShowMessage("No valid path to save the tree selection.", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            Return
        End If

        Using sfd As New SaveFileDialog()
            sfd.Filter = "Tree Selection Files (*.pftx)|*.pftx"
            sfd.Title = "Save Tree Selection Snapshot"
            sfd.InitialDirectory = pathToUse
            sfd.FileName = "TreeSelectionSnapshot"

            If sfd.ShowDialog() = DialogResult.OK Then
                Dim filePath As String = sfd.FileName
                ' The XML is written first so the write time set next lands on the finished file;
                ' HandleLoadMostRecentSnapshot picks snapshots by that write time.
                SaveTreeSelectionToXML(filePath)

                ' Update the file's modified date to now
                File.SetLastWriteTime(filePath, DateTime.Now)

                CustomMessageBox.ShowMessage("Tree selection saved to " & filePath & Environment.NewLine & "Snapshot modified date updated.", "Save Successful", True, 5000, CustomMessageBox.MessageType.Info)
            End If
        End Using
    End Sub

    Public Sub HandleLoadSnapshotClick()
        Dim pathToUse As String
        If IO.Directory.Exists(_form.InitialPath) Then
            pathToUse = _form.InitialPath
        Else
            pathToUse = _form.GetProjectRootPath()
        End If

        If String.IsNullOrEmpty(pathToUse) Then
            CustomMessageBox.ShowMessage("No valid path to open the tree selection from.", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            Return
        End If

        Using ofd As New OpenFileDialog()
            ofd.Filter = "Tree Selection Files (*.pftx)|*.pftx"
            ofd.Title = "Open Tree Selection Snapshot"
            ofd.InitialDirectory = pathToUse

            If ofd.ShowDialog() = DialogResult.OK Then
                ' The load catches its own parse and IO failures and reports them as
                ' ERROR_GENERAL, so the dialog path needs no Try here.
                Dim loadResult = LoadTreeSelectionFromXML(ofd.FileName)

                DisplayLoadResultMessage(loadResult)
            End If
        End Using
    End Sub

    Public Sub HandleLoadMostRecentSnapshot()
        Dim pathToUse As String = _form.InitialPath
        ' Only InitialPath is searched, with no fallback to the project root; a blank or missing
        ' folder, or one with no snapshots, ends silently.
        If Not String.IsNullOrWhiteSpace(pathToUse) AndAlso Directory.Exists(pathToUse) Then
            Try
                ' Check if there are any .pftx files
                Dim xmlFiles = Directory.GetFiles(pathToUse, "*.pftx")
                If xmlFiles.Length = 0 Then
                    ' No snapshots to automatically load, silently exit
                    Return
                End If

                ' Find the most recently modified .pftx file based on modified date, not creation date
                Dim mostRecentFile = xmlFiles.OrderBy(Function(f) File.GetLastWriteTime(f)).Last
                ' mostRecentFile is the last item of an ascending write-time sort, so it is the
                ' newest snapshot; OrderBy is stable, so on equal times the file later in GetFiles
                ' order wins.
                Dim loadResult = LoadTreeSelectionFromXML(mostRecentFile)

                ' Display the load results to the user
                DisplayLoadResultMessage(loadResult)
            Catch ex As Exception
                ' Handle any errors that might occur when searching for or loading the file
                CustomMessageBox.ShowMessage("Error loading snapshot: " & ex.Message, "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Outcomes of LoadTreeSelectionFromXML; ERROR_GENERAL is returned for a missing TreeRoot, for
    ''' any exception, and for zero matched files alike.
    ''' </summary>
    Enum LOAD_TREE_MESSAGES
        ERROR_INCOMPATIBLE
        ERROR_GENERAL
        WARNING_PARTIAL
        SUCCESS_GENERAL
    End Enum

    ''' <summary>
    ''' Success is shown for 4000 against 6000 for errors and warnings.
    ''' </summary>
    Sub DisplayLoadResultMessage(loadResult As LOAD_TREE_MESSAGES)
        Select Case loadResult
            Case LOAD_TREE_MESSAGES.ERROR_INCOMPATIBLE
                CustomMessageBox.ShowMessage("The loaded Tree Selection is incompatible with the current project.", "Incompatible Snapshot", True, 6000, CustomMessageBox.MessageType.ErrorMessage)
            Case LOAD_TREE_MESSAGES.ERROR_GENERAL
                CustomMessageBox.ShowMessage("None of the files in the snapshot could be located.", "Snapshot Load Error", True, 6000, CustomMessageBox.MessageType.ErrorMessage)
            Case LOAD_TREE_MESSAGES.WARNING_PARTIAL
                CustomMessageBox.ShowMessage("Snapshot loaded, but some files could not be found.", "Loaded with Warnings", True, 6000, CustomMessageBox.MessageType.Warning)
            Case LOAD_TREE_MESSAGES.SUCCESS_GENERAL
                CustomMessageBox.ShowMessage("Snapshot loaded successfully.", "Snapshot Loaded", True, 4000, CustomMessageBox.MessageType.Success)
        End Select
    End Sub

    ''' <summary>
    ''' Checked folders and other nodes without a FileInfo tag add no element, and the root path is
    ''' written even when empty; doc.Save overwrites an existing file at filePath.
    ''' </summary>
    Public Sub SaveTreeSelectionToXML(filePath As String)
        ' Create a new XDocument
        Dim doc As New XDocument()

        ' Create the root element
        Dim root As New XElement("TreeSelectionSnapshot")

        ' Add the project type to the root element
        If _form.cmbProjectType.SelectedItem IsNot Nothing Then
            ' ProjectType is omitted when nothing is selected, and loading then skips setting the
            ' combo box.
            root.Add(New XElement("ProjectType", _form.cmbProjectType.SelectedItem.ToString()))
        End If

        ' Add the tree view root to the root element
        root.Add(New XElement("TreeRoot", _form.GetProjectRootPath()))

        ' Loop through the TreeView to add checked nodes as children of the root element
        For Each node As TreeNode In _form.GetAllNodes(_form.TreeView1.Nodes)
            If node.Checked Then
                ' TryCast yields Nothing for folder or other tags, so those nodes are skipped
                ' instead of failing.
                Dim fileInfo As FileInfo = TryCast(node.Tag, FileInfo)
                If fileInfo IsNot Nothing Then
                    ' Loading matches on the Path attribute only; Name is not read back.
                    root.Add(New XElement("File",
                    New XAttribute("Name", fileInfo.Name),
                    New XAttribute("Path", fileInfo.FullName)
                ))
                End If
            End If
        Next

        ' Add the root to the document
        doc.Add(root)

        ' Save the XML file
        doc.Save(filePath)
    End Sub

    ''' <summary>
    ''' Never throws: a bare Catch maps any exception to ERROR_GENERAL. The form is cleared only
    ''' after the root check passes, so a missing root or incompatible snapshot leaves the current
    ''' selection untouched.
    ''' </summary>
    Public Function LoadTreeSelectionFromXML(xmlFilePath As String) As LOAD_TREE_MESSAGES
        Try
            ' Read the snapshot without processing DTDs or external entities
            Dim settings As New XmlReaderSettings() With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}
            Dim doc As XDocument
            Using reader As XmlReader = XmlReader.Create(xmlFilePath, settings)
                doc = XDocument.Load(reader)
            End Using

            ' Read the TreeRoot element
            Dim treeRootElement As XElement = doc.Elements("TreeSelectionSnapshot").Elements("TreeRoot").FirstOrDefault()

            ' Read the ProjectType element
            Dim projectTypeElement As XElement = doc.Elements("TreeSelectionSnapshot").Elements("ProjectType").FirstOrDefault()

            ' Read the File elements
            Dim fileElements As List(Of XElement) = doc.Elements("TreeSelectionSnapshot").Elements("File").ToList

            ' A file whose root element has another name also ends up here, since every lookup
            ' above then finds nothing.
            If treeRootElement Is Nothing Then Return LOAD_TREE_MESSAGES.ERROR_GENERAL
            Dim treeRootSnapshot As String = treeRootElement.Value
            Dim treeRootProject As String = _form.GetProjectRootPath()
            Dim projectFolderName As String
            ' Compared as raw strings, so a trailing separator on one side counts as a mismatch.
            ' On a mismatch the last segment of the snapshot root is searched for under the
            ' current root, e.g. C:\A\Proj\ trims to C:\A\Proj and gives Proj; an empty or
            ' unreadable current root makes GetDirectories throw, which the Catch turns into
            ' ERROR_GENERAL.
            If Not String.Equals(treeRootSnapshot, treeRootProject, StringComparison.OrdinalIgnoreCase) Then
                projectFolderName = Path.GetFileName(treeRootSnapshot.TrimEnd("\"c, "/"c))
                Dim foundPath = Directory.GetDirectories(treeRootProject, projectFolderName, SearchOption.AllDirectories).FirstOrDefault
                If foundPath IsNot Nothing Then
                    treeRootProject = foundPath
                End If
            End If
            ' The full paths must still be equal, so a found folder such as C:\B\Sub\Proj against
            ' a snapshot root C:\A\Proj is rejected; only a found path identical to the snapshot
            ' root passes.
            If Not String.Equals(treeRootSnapshot, treeRootProject, StringComparison.OrdinalIgnoreCase) Then
                Return LOAD_TREE_MESSAGES.ERROR_INCOMPATIBLE
            End If

            'At this point we should have a compatible snapshot
            _form.ClearAll()

            'Always load the snapshot's project type
            If projectTypeElement IsNot Nothing Then
                Dim projectTypeValue As String = projectTypeElement.Value
                ' A stored value that no combo item equals is ignored, leaving whatever selection
                ' ClearAll left.
                If _form.cmbProjectType.Items.Contains(projectTypeValue) Then
                    _form.cmbProjectType.SelectedItem = projectTypeValue
                End If
            End If


            ' Loop through the File elements and find corresponding TreeView nodes
            Dim loadedFilesCount As Integer = 0
            Dim notFoundCount As Integer = 0
            For Each fileElement In fileElements
                Dim filePath As String = fileElement.@Path
                ' Each lookup restarts from the top-level nodes and may load folders along the
                ' way, so work grows with tree size times the number of File elements.
                Dim node As TreeNode = FindNodeByTag(_form.TreeView1.Nodes, filePath)
                If node IsNot Nothing Then
                    loadedFilesCount += 1
                    ' Restored files also get a fixed background color so they stand out from
                    ' later manual checks.
                    node.Checked = True
                    node.BackColor = Color.FromArgb(161, 236, 236)
                Else
                    notFoundCount += 1
                End If
            Next

            ' The form is already cleared here. Zero matches is an error even when the snapshot
            ' listed no files; any miss alongside a hit is a warning, e.g. 3 paths with 2 found
            ' gives WARNING_PARTIAL.
            If loadedFilesCount = 0 Then
                Return LOAD_TREE_MESSAGES.ERROR_GENERAL
            Else
                If notFoundCount > 0 Then
                    Return LOAD_TREE_MESSAGES.WARNING_PARTIAL
                Else
                    Return LOAD_TREE_MESSAGES.SUCCESS_GENERAL
                End If
            End If
        Catch
            Return LOAD_TREE_MESSAGES.ERROR_GENERAL
        End Try
    End Function

    ''' <summary>
    ''' Depth-first, pre-order search returning the first node whose FileInfo FullName equals the
    ''' tag. It descends into every node, including those without a FileInfo tag, and loads a
    ''' folder on the tag's path that is not loaded yet.
    ''' </summary>
    Public Function FindNodeByTag(nodes As TreeNodeCollection, tag As String) As TreeNode
        For Each node As TreeNode In nodes
            ' Case-sensitive ordinal comparison, unlike the case-insensitive folder prefix test
            ' below.
            If TypeOf node.Tag Is FileInfo AndAlso DirectCast(node.Tag, FileInfo).FullName = tag Then
                Return node
            End If
            ' Appending one separator keeps C:\Proj from matching C:\Project\x.txt; the folder is
            ' loaded before recursing so its children exist when the search descends.
            If TypeOf node.Tag Is DirectoryInfo AndAlso tag IsNot Nothing AndAlso tag.StartsWith(DirectCast(node.Tag, DirectoryInfo).FullName.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
                _form._projectTreeManager.LoadFolder(node)
            End If
            Dim foundNode = FindNodeByTag(node.Nodes, tag)
            If foundNode IsNot Nothing Then
                Return foundNode
            End If
        Next
        Return Nothing
    End Function


End Class
