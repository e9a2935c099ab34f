' A dialog that gathers a project name and a project type and, in one of two modes, settles the
' folder the project will use. In wizard mode the OK handler either keeps the base folder,
' optionally emptying it after a confirmation, or asks for a parent folder and creates a new
' subfolder named after the project. In simple mode the path is the base folder itself, set while
' the UI is configured. The type list merges built-in entries, OtherType elements from a settings
' file and a most-recent-first list kept in My.Settings, and that list is updated on every OK that
' passes validation. Callers read the outcome through the public properties, and each failing step
' sets DialogResult to None.
Imports System.IO

Public Class FormAddProject
    Private ReadOnly _basePath As String
    Private ReadOnly _isWizardMode As Boolean

    ''' <summary>
    ''' Set at construction in simple mode; in wizard mode it is set only inside the OK handler, so
    ''' it stays Nothing until OK gets that far.
    ''' </summary>
    Private _FinalProjectPath As String
    Public ReadOnly Property UsedCurrentDirectory As Boolean
        Get
            Return chkUseCurrentProject.Checked
        End Get
    End Property

    ''' <summary>
    ''' Both fields must be assigned before SetupUIMode reads them, and LoadProjectTypes needs the
    ''' combo box that InitializeComponent creates.
    ''' </summary>
    Public Sub New(folderPath As String, Optional isWizardMode As Boolean = False)
        _basePath = folderPath
        _isWizardMode = isWizardMode
        InitializeComponent()
        LoadProjectTypes() ' ← Load project types from settings/recent
        Utils.ApplyCustomFontToAllControls(Me)
        Utils.ApplyButtonStateHandler(btnOK)
        Utils.ApplyButtonStateHandler(btnCancel)

        SetupUIMode()

        AddHandler btnOK.Click, AddressOf btnOK_Click
        AddHandler chkUseCurrentProject.CheckedChanged, AddressOf chkUseCurrentProject_CheckedChanged

    End Sub

    Public ReadOnly Property ProjectNameOnly As String
        Get
            Return txtProjectName.Text.Trim()
        End Get
    End Property

    Public ReadOnly Property ProjectTypeOnly As String
        Get
            Return cboProjectType.Text.Trim()
        End Get
    End Property


    ''' <summary>
    ''' Joins the two trimmed values, so a name of " Foo " and a type of "Python Project" give "Foo
    ''' - Python Project".
    ''' </summary>
    Public ReadOnly Property FinalProjectName As String
        Get
            Return $"{ProjectNameOnly} - {ProjectTypeOnly}"
        End Get
    End Property


    Public ReadOnly Property AddToShortcut As Boolean
        Get
            Return chkAddShortcut.Checked
        End Get
    End Property

    ' Property to hold the intended path from the wizard or FormAddProject itself
    Public Property FinalProjectPath As String
        Get
            Return _FinalProjectPath
        End Get
        Set(value As String)
            _FinalProjectPath = value
        End Set
    End Property

    ''' <summary>
    ''' In simple mode the default name is the last segment of the base path, so "C:\Work\Alpha"
    ''' yields "Alpha".
    ''' </summary>
    Private Sub SetupUIMode()
        If _isWizardMode Then
            ' Wizard Mode: Allow customization and disk operations
            Me.Text = "Create New Application Project"
            btnOK.Text = "Proceed"
            ' Show clear/use current folder checkboxes for wizard flow
            chkUseCurrentProject.Visible = True
            chkClearProjectDir.Visible = True
            chkAddShortcut.Checked = True ' New projects usually want this
            chkAddShortcut.Enabled = True
            txtProjectName.Text = ""
        Else
            ' Simple Mode: Used by Wizard finale to simply capture the name/type
            Me.Text = "Add New Project ..."
            btnOK.Text = "Add"
            chkUseCurrentProject.Visible = False
            chkClearProjectDir.Visible = False
            ' Set the final path directly
            FinalProjectPath = _basePath
            txtProjectName.Text = New DirectoryInfo(_basePath).Name
        End If
    End Sub
    ''' <summary>
    ''' Checking the box locks the name and type and enables the clear option. Unchecking it blanks
    ''' the name and also unchecks the clear option, so a deletion request cannot stay set while its
    ''' checkbox is disabled.
    ''' </summary>
    Private Sub chkUseCurrentProject_CheckedChanged(sender As Object, e As EventArgs)
        txtProjectName.Enabled = Not chkUseCurrentProject.Checked
        cboProjectType.Enabled = Not chkUseCurrentProject.Checked
        chkClearProjectDir.Enabled = chkUseCurrentProject.Checked
        If chkUseCurrentProject.Checked Then
            txtProjectName.Text = New DirectoryInfo(_basePath).Name
        Else
            txtProjectName.Text = ""
            chkClearProjectDir.Checked = False
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs)
        ' Whitespace-only input counts as missing here. The accepted values are trimmed when they
        ' are saved and when they are read through the properties.
        If String.IsNullOrWhiteSpace(txtProjectName.Text) OrElse String.IsNullOrWhiteSpace(cboProjectType.Text) Then
            CustomMessageBox.ShowMessage("Project Name and Project Type are both required.", "Validation Error", True, 3000, CustomMessageBox.MessageType.ErrorMessage)
            Me.DialogResult = DialogResult.None
            Return
        End If
        ' This runs before any folder work, so the chosen type is recorded even if the user later
        ' cancels the folder picker or a directory step fails.
        SaveProjectTypes()
        If _isWizardMode Then

            ' --- Final Path Setting (Wizard Mode Only) ---
            If chkUseCurrentProject.Checked Then
                ' User chose to use the current (selected) folder as the project root
                Me.FinalProjectPath = _basePath

                ' FinalProjectPath is already set to the base folder at this point, so a failed or
                ' partial clear still leaves it pointing there.
                If chkClearProjectDir.Checked Then
                    ' CONFIRMATION AND CLEANUP
                    If CustomMessageBox.ShowMessage($"WARNING: This will permanently delete ALL files and subfolders within '{_basePath}'.{Environment.NewLine}{Environment.NewLine}This action cannot be undone. Are you absolutely sure you want to continue?", "Confirm Directory Deletion", False, 0, CustomMessageBox.MessageType.ErrorMessage) <> DialogResult.OK Then
                        Me.DialogResult = DialogResult.None
                        Return
                    End If

                    ' PERFORM CLEANUP
                    Try
                        ClearDirectoryContents(_basePath)
                    Catch ex As Exception
                        CustomMessageBox.ShowMessage($"Failed to clear directory: {ex.Message}", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
                        Me.DialogResult = DialogResult.None
                    End Try
                End If
            Else
                ' User wants to create a NEW sub-folder, we need to select the parent directory
                Using fbd As New FolderBrowserDialog()
                    fbd.Description = "Select the parent folder where the new project directory will be created."
                    ' The picker starts at the base folder, but the user may choose any parent.
                    fbd.SelectedPath = _basePath '' Start browsing from the current project context

                    If fbd.ShowDialog(Me) = DialogResult.OK Then
                        ' The folder selected becomes the path of the NEW directory
                        Dim newProjectPath As String = System.IO.Path.Combine(fbd.SelectedPath, txtProjectName.Text.Trim())

                        Try
                            ' An existing folder is refused rather than reused. If CreateDirectory
                            ' throws, FinalProjectPath keeps its previous value.
                            If IO.Directory.Exists(newProjectPath) Then
                                CustomMessageBox.ShowMessage($"The directory '{newProjectPath}' already exists. Please choose a different name or location.", "Directory Exists", True, 4000, CustomMessageBox.MessageType.ErrorMessage)
                                Me.DialogResult = DialogResult.None
                                Return
                            End If
                            IO.Directory.CreateDirectory(newProjectPath)
                            Me.FinalProjectPath = newProjectPath
                        Catch ex As Exception
                            CustomMessageBox.ShowMessage($"Failed to create directory: {ex.Message}", "Error", True, 5000, CustomMessageBox.MessageType.ErrorMessage)
                            Me.DialogResult = DialogResult.None
                        End Try
                    Else
                        ' User cancelled the directory selection
                        Me.DialogResult = DialogResult.None
                    End If
                End Using
            End If
            ' ELSE: In Simple Mode, FinalProjectPath was set in SetupUIMode.
        End If
    End Sub

    ''' <summary>
    ''' The set ignores case, so a recent entry "python project" is dropped in favour of the
    ''' built-in "Python Project", which was added first.
    ''' </summary>
    Private Sub LoadProjectTypes()
        ' Combine global pfpx <OtherType> entries with recent MySettings project types
        Dim projectTypes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        ' Add built-in project types
        projectTypes.Add("Web (HTML, CSS, JavaScript)")
        projectTypes.Add("Python Project")
        projectTypes.Add("Android Studio Application (Java)")
        projectTypes.Add("C# Windows Forms Application")

        ' Load global <OtherType> entries from ApplicationSettings.pfpx
        Try
            ' Any error while locating, loading or reading this file is swallowed by the empty
            ' Catch, and the list falls back to the built-in and recent entries.
            Dim appsettingsPath As String = Path.Combine(Utils.GetPath(Utils.PathType.Settings), "ApplicationSettings.pfpx")
            If File.Exists(appsettingsPath) Then
                Dim xmlDoc As XDocument = XDocument.Load(appsettingsPath)
                For Each el As XElement In xmlDoc.Root.Elements("OtherType")
                    Dim txt As String = el.Value
                    If Not String.IsNullOrEmpty(txt) Then projectTypes.Add(txt)
                Next
            End If
        Catch
        End Try

        ' Load recent MySettings project types
        Dim defaultProjectType As String = ""
        If My.Settings.RecentProjectTypes Is Nothing Then
            My.Settings.RecentProjectTypes = New System.Collections.Specialized.StringCollection()
        End If
        If My.Settings.RecentProjectTypes.Count > 0 Then
            ' Index 0 is the most recent type, because SaveProjectTypes always inserts at the
            ' front.
            defaultProjectType = My.Settings.RecentProjectTypes(0)
        End If

        For Each recent As String In My.Settings.RecentProjectTypes
            projectTypes.Add(recent)
        Next

        ' Populate combo
        cboProjectType.Items.Clear()
        ' Items are listed alphabetically, whatever order their sources used.
        For Each pt As String In projectTypes.OrderBy(Function(x) x)
            cboProjectType.Items.Add(pt)
        Next

        ' Set default selection to most recent project type, or first item in list
        If Not String.IsNullOrWhiteSpace(defaultProjectType) AndAlso cboProjectType.Items.Contains(defaultProjectType) Then
            cboProjectType.Text = defaultProjectType   ' editable select
        ElseIf cboProjectType.Items.Count > 0 Then
            cboProjectType.Text = CStr(cboProjectType.Items(0))
        End If
    End Sub

    ''' <summary>
    ''' Keeps a move-to-front list capped at 20 entries. Saving "B" on [A, B, C] gives [B, A, C],
    ''' and a 21st distinct type pushes out the oldest. The duplicate check is case-sensitive, so
    ''' "b" would be added next to "B".
    ''' </summary>
    Private Sub SaveProjectTypes()
        Dim val = cboProjectType.Text.Trim()
        If String.IsNullOrWhiteSpace(val) Then Exit Sub
        If My.Settings.RecentProjectTypes Is Nothing Then
            My.Settings.RecentProjectTypes = New System.Collections.Specialized.StringCollection()
        End If
        If My.Settings.RecentProjectTypes.Contains(val) Then
            My.Settings.RecentProjectTypes.Remove(val)
        End If
        My.Settings.RecentProjectTypes.Insert(0, val)
        ' The loop trims from the end, which discards the least recently used entries.
        Do While My.Settings.RecentProjectTypes.Count > 20
            My.Settings.RecentProjectTypes.RemoveAt(My.Settings.RecentProjectTypes.Count - 1)
        Loop
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Empties the folder but keeps the folder itself, so it can still serve as the project root.
    ''' </summary>
    Private Sub ClearDirectoryContents(folderPath As String)
        Dim di As New IO.DirectoryInfo(folderPath)
        ' Delete files in the root
        For Each file As IO.FileInfo In di.GetFiles("*", IO.SearchOption.TopDirectoryOnly)
            ' Resetting the attributes lets read-only files be deleted instead of raising an
            ' error.
            file.Attributes = IO.FileAttributes.Normal
            file.Delete()
        Next
        ' Delete all subfolders recursively
        For Each dir As IO.DirectoryInfo In di.GetDirectories("*", IO.SearchOption.TopDirectoryOnly)
            ' The folder's and every nested file's attributes are reset before the recursive
            ' delete, since a read-only file anywhere below would stop it.
            dir.Attributes = IO.FileAttributes.Normal
            For Each nested As IO.FileInfo In dir.GetFiles("*", IO.SearchOption.AllDirectories)
                nested.Attributes = IO.FileAttributes.Normal
            Next
            dir.Delete(True)
        Next
    End Sub

    ''' <summary>
    ''' The font is applied again here, after LoadCustomFont runs in this handler. The constructor's
    ''' earlier call ran before this point.
    ''' </summary>
    Private Sub FormAddProject_Load(sender As Object, e As EventArgs) Handles Me.Load
        Utils.CustomTitleBar(Me, Utils.TitleBarType.Dialog, False)
        Utils.LoadCustomFont()
        Utils.ApplyCustomFontToAllControls(Me)
    End Sub
End Class
