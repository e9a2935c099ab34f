<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPreferences
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPreferences))
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabFileContext = New System.Windows.Forms.TabPage()
        Me.grpPreview = New System.Windows.Forms.GroupBox()
        Me.txtPreview = New System.Windows.Forms.RichTextBox()
        Me.chkIncludeFileName = New System.Windows.Forms.CheckBox()
        Me.txtCustomFileHeader = New System.Windows.Forms.TextBox()
        Me.chkCustomFileHeader = New System.Windows.Forms.CheckBox()
        Me.pnlPathOptions = New System.Windows.Forms.Panel()
        Me.rbRelativePath = New System.Windows.Forms.RadioButton()
        Me.rbAbsolutePath = New System.Windows.Forms.RadioButton()
        Me.chkIncludePathInHeader = New System.Windows.Forms.CheckBox()
        Me.chkIncludeSeparatorLines = New System.Windows.Forms.CheckBox()
        Me.chkSelectedFilesOnly = New System.Windows.Forms.CheckBox()
        Me.chkIncludeProjectTree = New System.Windows.Forms.CheckBox()
        Me.tabTreeProject = New System.Windows.Forms.TabPage()
        Me.grpExternalEditor = New System.Windows.Forms.GroupBox()
        Me.chkDoubleClickToOpenEditor = New System.Windows.Forms.CheckBox()
        Me.lblExternalEditorArgs = New System.Windows.Forms.Label()
        Me.txtExternalEditorArgs = New System.Windows.Forms.TextBox()
        Me.btnBrowseExternalEditor = New System.Windows.Forms.Button()
        Me.txtExternalEditorPath = New System.Windows.Forms.TextBox()
        Me.lblExternalEditorPath = New System.Windows.Forms.Label()
        Me.chkOpenWithExternalEditor = New System.Windows.Forms.CheckBox()
        Me.chkRememberScrollPosition = New System.Windows.Forms.CheckBox()
        Me.chkQuickLoad = New System.Windows.Forms.CheckBox()
        Me.chkHideBinaryFiles = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbIconStyle = New System.Windows.Forms.ComboBox()
        Me.chkIncludeWordCountInTree = New System.Windows.Forms.CheckBox()
        Me.tabPrePrompt = New System.Windows.Forms.TabPage()
        Me.chkRememberPromptSpecifictoaProject = New System.Windows.Forms.CheckBox()
        Me.chkAutoSelectFilesfromTree = New System.Windows.Forms.CheckBox()
        Me.chkShowDynamicVariablesinPreprompt = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numHistoryCount = New System.Windows.Forms.NumericUpDown()
        Me.chkAutoRecommendFilesfromTree = New System.Windows.Forms.CheckBox()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.grpShortcutKey = New System.Windows.Forms.GroupBox()
        Me.cmbHotKey = New System.Windows.Forms.ComboBox()
        Me.chkModShift = New System.Windows.Forms.CheckBox()
        Me.chkModAlt = New System.Windows.Forms.CheckBox()
        Me.chkModCtrl = New System.Windows.Forms.CheckBox()
        Me.chkEnableTrayShortcut = New System.Windows.Forms.CheckBox()
        Me.chkDontIncludeEmptyFiles = New System.Windows.Forms.CheckBox()
        Me.chkOpenOnStart = New System.Windows.Forms.CheckBox()
        Me.chkCollapseToTray = New System.Windows.Forms.CheckBox()
        Me.TabControl1.SuspendLayout()
        Me.tabFileContext.SuspendLayout()
        Me.grpPreview.SuspendLayout()
        Me.pnlPathOptions.SuspendLayout()
        Me.tabTreeProject.SuspendLayout()
        Me.grpExternalEditor.SuspendLayout()
        Me.tabPrePrompt.SuspendLayout()
        CType(Me.numHistoryCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGeneral.SuspendLayout()
        Me.grpShortcutKey.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOk.Font = New System.Drawing.Font("JetBrains Mono", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.Location = New System.Drawing.Point(17, 590)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(90, 33)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Font = New System.Drawing.Font("JetBrains Mono", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(113, 590)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 33)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabFileContext)
        Me.TabControl1.Controls.Add(Me.tabTreeProject)
        Me.TabControl1.Controls.Add(Me.tabPrePrompt)
        Me.TabControl1.Controls.Add(Me.tabGeneral)
        Me.TabControl1.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(13, 13)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(471, 568)
        Me.TabControl1.TabIndex = 0
        '
        'tabFileContext
        '
        Me.tabFileContext.Controls.Add(Me.grpPreview)
        Me.tabFileContext.Controls.Add(Me.chkIncludeFileName)
        Me.tabFileContext.Controls.Add(Me.txtCustomFileHeader)
        Me.tabFileContext.Controls.Add(Me.chkCustomFileHeader)
        Me.tabFileContext.Controls.Add(Me.pnlPathOptions)
        Me.tabFileContext.Controls.Add(Me.chkIncludePathInHeader)
        Me.tabFileContext.Controls.Add(Me.chkIncludeSeparatorLines)
        Me.tabFileContext.Controls.Add(Me.chkSelectedFilesOnly)
        Me.tabFileContext.Controls.Add(Me.chkIncludeProjectTree)
        Me.tabFileContext.Location = New System.Drawing.Point(4, 26)
        Me.tabFileContext.Name = "tabFileContext"
        Me.tabFileContext.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFileContext.Size = New System.Drawing.Size(463, 538)
        Me.tabFileContext.TabIndex = 1
        Me.tabFileContext.Text = "File Context"
        Me.tabFileContext.UseVisualStyleBackColor = True
        '
        'grpPreview
        '
        Me.grpPreview.Controls.Add(Me.txtPreview)
        Me.grpPreview.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPreview.Location = New System.Drawing.Point(17, 277)
        Me.grpPreview.Name = "grpPreview"
        Me.grpPreview.Size = New System.Drawing.Size(426, 219)
        Me.grpPreview.TabIndex = 9
        Me.grpPreview.TabStop = False
        Me.grpPreview.Text = "Preview"
        '
        'txtPreview
        '
        Me.txtPreview.BackColor = System.Drawing.Color.White
        Me.txtPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPreview.Font = New System.Drawing.Font("JetBrains Mono", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPreview.Location = New System.Drawing.Point(3, 21)
        Me.txtPreview.Name = "txtPreview"
        Me.txtPreview.ReadOnly = True
        Me.txtPreview.Size = New System.Drawing.Size(420, 195)
        Me.txtPreview.TabIndex = 0
        Me.txtPreview.Text = ""
        '
        'chkIncludeFileName
        '
        Me.chkIncludeFileName.AutoSize = True
        Me.chkIncludeFileName.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeFileName.Location = New System.Drawing.Point(38, 239)
        Me.chkIncludeFileName.Name = "chkIncludeFileName"
        Me.chkIncludeFileName.Size = New System.Drawing.Size(163, 21)
        Me.chkIncludeFileName.TabIndex = 8
        Me.chkIncludeFileName.Text = "Include File Name"
        Me.chkIncludeFileName.UseVisualStyleBackColor = True
        '
        'txtCustomFileHeader
        '
        Me.txtCustomFileHeader.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCustomFileHeader.Location = New System.Drawing.Point(38, 208)
        Me.txtCustomFileHeader.Name = "txtCustomFileHeader"
        Me.txtCustomFileHeader.Size = New System.Drawing.Size(405, 25)
        Me.txtCustomFileHeader.TabIndex = 7
        Me.txtCustomFileHeader.Text = "Content for the Prompt"
        '
        'chkCustomFileHeader
        '
        Me.chkCustomFileHeader.AutoSize = True
        Me.chkCustomFileHeader.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustomFileHeader.Location = New System.Drawing.Point(17, 181)
        Me.chkCustomFileHeader.Name = "chkCustomFileHeader"
        Me.chkCustomFileHeader.Size = New System.Drawing.Size(267, 21)
        Me.chkCustomFileHeader.TabIndex = 6
        Me.chkCustomFileHeader.Text = "Use Custom File Context Header"
        Me.chkCustomFileHeader.UseVisualStyleBackColor = True
        '
        'pnlPathOptions
        '
        Me.pnlPathOptions.Controls.Add(Me.rbRelativePath)
        Me.pnlPathOptions.Controls.Add(Me.rbAbsolutePath)
        Me.pnlPathOptions.Location = New System.Drawing.Point(38, 139)
        Me.pnlPathOptions.Name = "pnlPathOptions"
        Me.pnlPathOptions.Size = New System.Drawing.Size(405, 30)
        Me.pnlPathOptions.TabIndex = 5
        '
        'rbRelativePath
        '
        Me.rbRelativePath.AutoSize = True
        Me.rbRelativePath.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbRelativePath.Location = New System.Drawing.Point(195, 3)
        Me.rbRelativePath.Name = "rbRelativePath"
        Me.rbRelativePath.Size = New System.Drawing.Size(130, 21)
        Me.rbRelativePath.TabIndex = 1
        Me.rbRelativePath.Text = "Relative Path"
        Me.rbRelativePath.UseVisualStyleBackColor = True
        '
        'rbAbsolutePath
        '
        Me.rbAbsolutePath.AutoSize = True
        Me.rbAbsolutePath.Checked = True
        Me.rbAbsolutePath.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbAbsolutePath.Location = New System.Drawing.Point(3, 3)
        Me.rbAbsolutePath.Name = "rbAbsolutePath"
        Me.rbAbsolutePath.Size = New System.Drawing.Size(130, 21)
        Me.rbAbsolutePath.TabIndex = 0
        Me.rbAbsolutePath.TabStop = True
        Me.rbAbsolutePath.Text = "Absolute Path"
        Me.rbAbsolutePath.UseVisualStyleBackColor = True
        '
        'chkIncludePathInHeader
        '
        Me.chkIncludePathInHeader.AutoSize = True
        Me.chkIncludePathInHeader.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludePathInHeader.Location = New System.Drawing.Point(17, 109)
        Me.chkIncludePathInHeader.Name = "chkIncludePathInHeader"
        Me.chkIncludePathInHeader.Size = New System.Drawing.Size(307, 21)
        Me.chkIncludePathInHeader.TabIndex = 4
        Me.chkIncludePathInHeader.Text = "Include path in File Context Header"
        Me.chkIncludePathInHeader.UseVisualStyleBackColor = True
        '
        'chkIncludeSeparatorLines
        '
        Me.chkIncludeSeparatorLines.AutoSize = True
        Me.chkIncludeSeparatorLines.Checked = True
        Me.chkIncludeSeparatorLines.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeSeparatorLines.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeSeparatorLines.Location = New System.Drawing.Point(17, 79)
        Me.chkIncludeSeparatorLines.Name = "chkIncludeSeparatorLines"
        Me.chkIncludeSeparatorLines.Size = New System.Drawing.Size(395, 21)
        Me.chkIncludeSeparatorLines.TabIndex = 3
        Me.chkIncludeSeparatorLines.Text = "Include separator lines in File Context Header"
        Me.chkIncludeSeparatorLines.UseVisualStyleBackColor = True
        '
        'chkSelectedFilesOnly
        '
        Me.chkSelectedFilesOnly.AutoSize = True
        Me.chkSelectedFilesOnly.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelectedFilesOnly.Location = New System.Drawing.Point(38, 49)
        Me.chkSelectedFilesOnly.Name = "chkSelectedFilesOnly"
        Me.chkSelectedFilesOnly.Size = New System.Drawing.Size(243, 21)
        Me.chkSelectedFilesOnly.TabIndex = 2
        Me.chkSelectedFilesOnly.Text = "Include only selected files"
        Me.chkSelectedFilesOnly.UseVisualStyleBackColor = True
        '
        'chkIncludeProjectTree
        '
        Me.chkIncludeProjectTree.AutoSize = True
        Me.chkIncludeProjectTree.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeProjectTree.Location = New System.Drawing.Point(17, 19)
        Me.chkIncludeProjectTree.Name = "chkIncludeProjectTree"
        Me.chkIncludeProjectTree.Size = New System.Drawing.Size(323, 21)
        Me.chkIncludeProjectTree.TabIndex = 1
        Me.chkIncludeProjectTree.Text = "Include Project Tree at the beginning"
        Me.chkIncludeProjectTree.UseVisualStyleBackColor = True
        '
        'tabTreeProject
        '
        Me.tabTreeProject.Controls.Add(Me.grpExternalEditor)
        Me.tabTreeProject.Controls.Add(Me.chkOpenWithExternalEditor)
        Me.tabTreeProject.Controls.Add(Me.chkRememberScrollPosition)
        Me.tabTreeProject.Controls.Add(Me.chkQuickLoad)
        Me.tabTreeProject.Controls.Add(Me.chkHideBinaryFiles)
        Me.tabTreeProject.Controls.Add(Me.Label2)
        Me.tabTreeProject.Controls.Add(Me.cmbIconStyle)
        Me.tabTreeProject.Controls.Add(Me.chkIncludeWordCountInTree)
        Me.tabTreeProject.Location = New System.Drawing.Point(4, 26)
        Me.tabTreeProject.Name = "tabTreeProject"
        Me.tabTreeProject.Size = New System.Drawing.Size(463, 538)
        Me.tabTreeProject.TabIndex = 3
        Me.tabTreeProject.Text = "Tree/Project"
        Me.tabTreeProject.UseVisualStyleBackColor = True
        '
        'grpExternalEditor
        '
        Me.grpExternalEditor.Controls.Add(Me.chkDoubleClickToOpenEditor)
        Me.grpExternalEditor.Controls.Add(Me.lblExternalEditorArgs)
        Me.grpExternalEditor.Controls.Add(Me.txtExternalEditorArgs)
        Me.grpExternalEditor.Controls.Add(Me.btnBrowseExternalEditor)
        Me.grpExternalEditor.Controls.Add(Me.txtExternalEditorPath)
        Me.grpExternalEditor.Controls.Add(Me.lblExternalEditorPath)
        Me.grpExternalEditor.Location = New System.Drawing.Point(17, 219)
        Me.grpExternalEditor.Name = "grpExternalEditor"
        Me.grpExternalEditor.Size = New System.Drawing.Size(426, 178)
        Me.grpExternalEditor.TabIndex = 23
        Me.grpExternalEditor.TabStop = False
        Me.grpExternalEditor.Text = "External Editor Details"
        '
        'chkDoubleClickToOpenEditor
        '
        Me.chkDoubleClickToOpenEditor.AutoSize = True
        Me.chkDoubleClickToOpenEditor.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoubleClickToOpenEditor.Location = New System.Drawing.Point(17, 140)
        Me.chkDoubleClickToOpenEditor.Name = "chkDoubleClickToOpenEditor"
        Me.chkDoubleClickToOpenEditor.Size = New System.Drawing.Size(275, 21)
        Me.chkDoubleClickToOpenEditor.TabIndex = 5
        Me.chkDoubleClickToOpenEditor.Text = "Double click to open the editor"
        Me.chkDoubleClickToOpenEditor.UseVisualStyleBackColor = True
        '
        'lblExternalEditorArgs
        '
        Me.lblExternalEditorArgs.AutoSize = True
        Me.lblExternalEditorArgs.Location = New System.Drawing.Point(14, 84)
        Me.lblExternalEditorArgs.Name = "lblExternalEditorArgs"
        Me.lblExternalEditorArgs.Size = New System.Drawing.Size(272, 17)
        Me.lblExternalEditorArgs.TabIndex = 4
        Me.lblExternalEditorArgs.Text = "Arguments (use %1 for file path):"
        '
        'txtExternalEditorArgs
        '
        Me.txtExternalEditorArgs.Location = New System.Drawing.Point(17, 104)
        Me.txtExternalEditorArgs.Name = "txtExternalEditorArgs"
        Me.txtExternalEditorArgs.Size = New System.Drawing.Size(391, 25)
        Me.txtExternalEditorArgs.TabIndex = 3
        '
        'btnBrowseExternalEditor
        '
        Me.btnBrowseExternalEditor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBrowseExternalEditor.Location = New System.Drawing.Point(314, 45)
        Me.btnBrowseExternalEditor.Name = "btnBrowseExternalEditor"
        Me.btnBrowseExternalEditor.Size = New System.Drawing.Size(94, 25)
        Me.btnBrowseExternalEditor.TabIndex = 2
        Me.btnBrowseExternalEditor.Text = "Browse..."
        Me.btnBrowseExternalEditor.UseVisualStyleBackColor = True
        '
        'txtExternalEditorPath
        '
        Me.txtExternalEditorPath.Location = New System.Drawing.Point(17, 45)
        Me.txtExternalEditorPath.Name = "txtExternalEditorPath"
        Me.txtExternalEditorPath.Size = New System.Drawing.Size(291, 25)
        Me.txtExternalEditorPath.TabIndex = 1
        '
        'lblExternalEditorPath
        '
        Me.lblExternalEditorPath.AutoSize = True
        Me.lblExternalEditorPath.Location = New System.Drawing.Point(14, 25)
        Me.lblExternalEditorPath.Name = "lblExternalEditorPath"
        Me.lblExternalEditorPath.Size = New System.Drawing.Size(72, 17)
        Me.lblExternalEditorPath.TabIndex = 0
        Me.lblExternalEditorPath.Text = "Program:"
        '
        'chkOpenWithExternalEditor
        '
        Me.chkOpenWithExternalEditor.AutoSize = True
        Me.chkOpenWithExternalEditor.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOpenWithExternalEditor.Location = New System.Drawing.Point(17, 191)
        Me.chkOpenWithExternalEditor.Name = "chkOpenWithExternalEditor"
        Me.chkOpenWithExternalEditor.Size = New System.Drawing.Size(203, 21)
        Me.chkOpenWithExternalEditor.TabIndex = 22
        Me.chkOpenWithExternalEditor.Text = "Use an external editor"
        Me.chkOpenWithExternalEditor.UseVisualStyleBackColor = True
        '
        'chkRememberScrollPosition
        '
        Me.chkRememberScrollPosition.AutoSize = True
        Me.chkRememberScrollPosition.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRememberScrollPosition.Location = New System.Drawing.Point(17, 160)
        Me.chkRememberScrollPosition.Name = "chkRememberScrollPosition"
        Me.chkRememberScrollPosition.Size = New System.Drawing.Size(283, 21)
        Me.chkRememberScrollPosition.TabIndex = 21
        Me.chkRememberScrollPosition.Text = "Remember scroll position in tree"
        Me.chkRememberScrollPosition.UseVisualStyleBackColor = True
        '
        'chkQuickLoad
        '
        Me.chkQuickLoad.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQuickLoad.Location = New System.Drawing.Point(17, 107)
        Me.chkQuickLoad.Name = "chkQuickLoad"
        Me.chkQuickLoad.Size = New System.Drawing.Size(435, 50)
        Me.chkQuickLoad.TabIndex = 20
        Me.chkQuickLoad.Text = "Enable Quick Load (loads project tree from cache, then checks for changes)"
        Me.chkQuickLoad.UseVisualStyleBackColor = True
        '
        'chkHideBinaryFiles
        '
        Me.chkHideBinaryFiles.AutoSize = True
        Me.chkHideBinaryFiles.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideBinaryFiles.Location = New System.Drawing.Point(17, 80)
        Me.chkHideBinaryFiles.Name = "chkHideBinaryFiles"
        Me.chkHideBinaryFiles.Size = New System.Drawing.Size(299, 21)
        Me.chkHideBinaryFiles.TabIndex = 19
        Me.chkHideBinaryFiles.Text = "Hide binary files (non text files)"
        Me.chkHideBinaryFiles.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 17)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "File icon color scheme"
        '
        'cmbIconStyle
        '
        Me.cmbIconStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIconStyle.FormattingEnabled = True
        Me.cmbIconStyle.Items.AddRange(New Object() {"Colored", "Greyscale", "Monotone"})
        Me.cmbIconStyle.Location = New System.Drawing.Point(204, 47)
        Me.cmbIconStyle.Name = "cmbIconStyle"
        Me.cmbIconStyle.Size = New System.Drawing.Size(121, 25)
        Me.cmbIconStyle.TabIndex = 17
        '
        'chkIncludeWordCountInTree
        '
        Me.chkIncludeWordCountInTree.AutoSize = True
        Me.chkIncludeWordCountInTree.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeWordCountInTree.Location = New System.Drawing.Point(17, 19)
        Me.chkIncludeWordCountInTree.Name = "chkIncludeWordCountInTree"
        Me.chkIncludeWordCountInTree.Size = New System.Drawing.Size(347, 21)
        Me.chkIncludeWordCountInTree.TabIndex = 16
        Me.chkIncludeWordCountInTree.Text = "Show word count beside each file in tree"
        Me.chkIncludeWordCountInTree.UseVisualStyleBackColor = True
        '
        'tabPrePrompt
        '
        Me.tabPrePrompt.Controls.Add(Me.chkRememberPromptSpecifictoaProject)
        Me.tabPrePrompt.Controls.Add(Me.chkAutoSelectFilesfromTree)
        Me.tabPrePrompt.Controls.Add(Me.chkShowDynamicVariablesinPreprompt)
        Me.tabPrePrompt.Controls.Add(Me.Label3)
        Me.tabPrePrompt.Controls.Add(Me.numHistoryCount)
        Me.tabPrePrompt.Controls.Add(Me.chkAutoRecommendFilesfromTree)
        Me.tabPrePrompt.Location = New System.Drawing.Point(4, 26)
        Me.tabPrePrompt.Name = "tabPrePrompt"
        Me.tabPrePrompt.Size = New System.Drawing.Size(463, 538)
        Me.tabPrePrompt.TabIndex = 2
        Me.tabPrePrompt.Text = "Pre-prompt"
        Me.tabPrePrompt.UseVisualStyleBackColor = True
        '
        'chkRememberPromptSpecifictoaProject
        '
        Me.chkRememberPromptSpecifictoaProject.AutoSize = True
        Me.chkRememberPromptSpecifictoaProject.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRememberPromptSpecifictoaProject.Location = New System.Drawing.Point(17, 138)
        Me.chkRememberPromptSpecifictoaProject.Name = "chkRememberPromptSpecifictoaProject"
        Me.chkRememberPromptSpecifictoaProject.Size = New System.Drawing.Size(403, 21)
        Me.chkRememberPromptSpecifictoaProject.TabIndex = 25
        Me.chkRememberPromptSpecifictoaProject.Text = "Load the last used prompt specific to a project"
        Me.chkRememberPromptSpecifictoaProject.UseVisualStyleBackColor = True
        '
        'chkAutoSelectFilesfromTree
        '
        Me.chkAutoSelectFilesfromTree.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoSelectFilesfromTree.Location = New System.Drawing.Point(17, 49)
        Me.chkAutoSelectFilesfromTree.Name = "chkAutoSelectFilesfromTree"
        Me.chkAutoSelectFilesfromTree.Size = New System.Drawing.Size(425, 43)
        Me.chkAutoSelectFilesfromTree.TabIndex = 24
        Me.chkAutoSelectFilesfromTree.Text = "Auto-select files from the tree mentioned in the prompt"
        Me.chkAutoSelectFilesfromTree.UseVisualStyleBackColor = True
        '
        'chkShowDynamicVariablesinPreprompt
        '
        Me.chkShowDynamicVariablesinPreprompt.AutoSize = True
        Me.chkShowDynamicVariablesinPreprompt.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDynamicVariablesinPreprompt.Location = New System.Drawing.Point(17, 99)
        Me.chkShowDynamicVariablesinPreprompt.Name = "chkShowDynamicVariablesinPreprompt"
        Me.chkShowDynamicVariablesinPreprompt.Size = New System.Drawing.Size(363, 21)
        Me.chkShowDynamicVariablesinPreprompt.TabIndex = 23
        Me.chkShowDynamicVariablesinPreprompt.Text = "Show dynamic variables in the context menu"
        Me.chkShowDynamicVariablesinPreprompt.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 178)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(208, 17)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Pre-prompt history count:"
        '
        'numHistoryCount
        '
        Me.numHistoryCount.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numHistoryCount.Location = New System.Drawing.Point(228, 173)
        Me.numHistoryCount.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numHistoryCount.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numHistoryCount.Name = "numHistoryCount"
        Me.numHistoryCount.Size = New System.Drawing.Size(74, 25)
        Me.numHistoryCount.TabIndex = 21
        Me.numHistoryCount.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'chkAutoRecommendFilesfromTree
        '
        Me.chkAutoRecommendFilesfromTree.AutoSize = True
        Me.chkAutoRecommendFilesfromTree.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoRecommendFilesfromTree.Location = New System.Drawing.Point(17, 19)
        Me.chkAutoRecommendFilesfromTree.Name = "chkAutoRecommendFilesfromTree"
        Me.chkAutoRecommendFilesfromTree.Size = New System.Drawing.Size(395, 21)
        Me.chkAutoRecommendFilesfromTree.TabIndex = 20
        Me.chkAutoRecommendFilesfromTree.Text = "Auto-recommend files from the tree when typing"
        Me.chkAutoRecommendFilesfromTree.UseVisualStyleBackColor = True
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.grpShortcutKey)
        Me.tabGeneral.Controls.Add(Me.chkEnableTrayShortcut)
        Me.tabGeneral.Controls.Add(Me.chkDontIncludeEmptyFiles)
        Me.tabGeneral.Controls.Add(Me.chkOpenOnStart)
        Me.tabGeneral.Controls.Add(Me.chkCollapseToTray)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 26)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(463, 538)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'grpShortcutKey
        '
        Me.grpShortcutKey.Controls.Add(Me.cmbHotKey)
        Me.grpShortcutKey.Controls.Add(Me.chkModShift)
        Me.grpShortcutKey.Controls.Add(Me.chkModAlt)
        Me.grpShortcutKey.Controls.Add(Me.chkModCtrl)
        Me.grpShortcutKey.Location = New System.Drawing.Point(37, 69)
        Me.grpShortcutKey.Name = "grpShortcutKey"
        Me.grpShortcutKey.Size = New System.Drawing.Size(405, 70)
        Me.grpShortcutKey.TabIndex = 19
        Me.grpShortcutKey.TabStop = False
        Me.grpShortcutKey.Text = "Shortcut Key Combination"
        '
        'cmbHotKey
        '
        Me.cmbHotKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHotKey.FormattingEnabled = True
        Me.cmbHotKey.Location = New System.Drawing.Point(234, 28)
        Me.cmbHotKey.Name = "cmbHotKey"
        Me.cmbHotKey.Size = New System.Drawing.Size(155, 25)
        Me.cmbHotKey.TabIndex = 3
        '
        'chkModShift
        '
        Me.chkModShift.AutoSize = True
        Me.chkModShift.Location = New System.Drawing.Point(157, 30)
        Me.chkModShift.Name = "chkModShift"
        Me.chkModShift.Size = New System.Drawing.Size(75, 21)
        Me.chkModShift.TabIndex = 2
        Me.chkModShift.Text = "Shift"
        Me.chkModShift.UseVisualStyleBackColor = True
        '
        'chkModAlt
        '
        Me.chkModAlt.AutoSize = True
        Me.chkModAlt.Location = New System.Drawing.Point(90, 30)
        Me.chkModAlt.Name = "chkModAlt"
        Me.chkModAlt.Size = New System.Drawing.Size(51, 21)
        Me.chkModAlt.TabIndex = 1
        Me.chkModAlt.Text = "Alt"
        Me.chkModAlt.UseVisualStyleBackColor = True
        '
        'chkModCtrl
        '
        Me.chkModCtrl.AutoSize = True
        Me.chkModCtrl.Location = New System.Drawing.Point(16, 30)
        Me.chkModCtrl.Name = "chkModCtrl"
        Me.chkModCtrl.Size = New System.Drawing.Size(59, 21)
        Me.chkModCtrl.TabIndex = 0
        Me.chkModCtrl.Text = "Ctrl"
        Me.chkModCtrl.UseVisualStyleBackColor = True
        '
        'chkEnableTrayShortcut
        '
        Me.chkEnableTrayShortcut.AutoSize = True
        Me.chkEnableTrayShortcut.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableTrayShortcut.Location = New System.Drawing.Point(37, 42)
        Me.chkEnableTrayShortcut.Name = "chkEnableTrayShortcut"
        Me.chkEnableTrayShortcut.Size = New System.Drawing.Size(227, 21)
        Me.chkEnableTrayShortcut.TabIndex = 18
        Me.chkEnableTrayShortcut.Text = "Enable shortcut key to show/hide"
        Me.chkEnableTrayShortcut.UseVisualStyleBackColor = True
        '
        'chkDontIncludeEmptyFiles
        '
        Me.chkDontIncludeEmptyFiles.AutoSize = True
        Me.chkDontIncludeEmptyFiles.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontIncludeEmptyFiles.Location = New System.Drawing.Point(17, 184)
        Me.chkDontIncludeEmptyFiles.Name = "chkDontIncludeEmptyFiles"
        Me.chkDontIncludeEmptyFiles.Size = New System.Drawing.Size(371, 21)
        Me.chkDontIncludeEmptyFiles.TabIndex = 17
        Me.chkDontIncludeEmptyFiles.Text = "Exclude files from the tree without content"
        Me.chkDontIncludeEmptyFiles.UseVisualStyleBackColor = True
        '
        'chkOpenOnStart
        '
        Me.chkOpenOnStart.AutoSize = True
        Me.chkOpenOnStart.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOpenOnStart.Location = New System.Drawing.Point(17, 151)
        Me.chkOpenOnStart.Name = "chkOpenOnStart"
        Me.chkOpenOnStart.Size = New System.Drawing.Size(235, 21)
        Me.chkOpenOnStart.TabIndex = 3
        Me.chkOpenOnStart.Text = "Open PromptFusion on start"
        Me.chkOpenOnStart.UseVisualStyleBackColor = True
        '
        'chkCollapseToTray
        '
        Me.chkCollapseToTray.AutoSize = True
        Me.chkCollapseToTray.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCollapseToTray.Location = New System.Drawing.Point(17, 19)
        Me.chkCollapseToTray.Name = "chkCollapseToTray"
        Me.chkCollapseToTray.Size = New System.Drawing.Size(363, 21)
        Me.chkCollapseToTray.TabIndex = 3
        Me.chkCollapseToTray.Text = "Collapse PromptFusion to tray when exiting"
        Me.chkCollapseToTray.UseVisualStyleBackColor = True
        '
        'FormPreferences
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(495, 640)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPreferences"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preferences"
        Me.TabControl1.ResumeLayout(False)
        Me.tabFileContext.ResumeLayout(False)
        Me.tabFileContext.PerformLayout()
        Me.grpPreview.ResumeLayout(False)
        Me.pnlPathOptions.ResumeLayout(False)
        Me.pnlPathOptions.PerformLayout()
        Me.tabTreeProject.ResumeLayout(False)
        Me.tabTreeProject.PerformLayout()
        Me.grpExternalEditor.ResumeLayout(False)
        Me.grpExternalEditor.PerformLayout()
        Me.tabPrePrompt.ResumeLayout(False)
        Me.tabPrePrompt.PerformLayout()
        CType(Me.numHistoryCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.grpShortcutKey.ResumeLayout(False)
        Me.grpShortcutKey.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tabGeneral As TabPage
    Friend WithEvents chkAutoRecommendFilesfromTree As CheckBox
    Friend WithEvents chkOpenOnStart As CheckBox
    Friend WithEvents chkCollapseToTray As CheckBox
    Friend WithEvents tabFileContext As TabPage
    Friend WithEvents grpPreview As GroupBox
    Friend WithEvents txtPreview As RichTextBox
    Friend WithEvents chkIncludeFileName As CheckBox
    Friend WithEvents txtCustomFileHeader As TextBox
    Friend WithEvents chkCustomFileHeader As CheckBox
    Friend WithEvents pnlPathOptions As Panel
    Friend WithEvents rbRelativePath As RadioButton
    Friend WithEvents rbAbsolutePath As RadioButton
    Friend WithEvents chkIncludePathInHeader As CheckBox
    Friend WithEvents chkIncludeSeparatorLines As CheckBox
    Friend WithEvents chkSelectedFilesOnly As CheckBox
    Friend WithEvents chkIncludeProjectTree As CheckBox
    Friend WithEvents chkIncludeWordCountInTree As CheckBox
    Friend WithEvents numHistoryCount As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbIconStyle As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents chkShowDynamicVariablesinPreprompt As CheckBox
    Friend WithEvents chkHideBinaryFiles As CheckBox
    Friend WithEvents chkDontIncludeEmptyFiles As CheckBox
    Friend WithEvents chkQuickLoad As CheckBox
    Friend WithEvents chkAutoSelectFilesfromTree As CheckBox
    Friend WithEvents chkRememberPromptSpecifictoaProject As CheckBox
    Friend WithEvents tabPrePrompt As TabPage
    Friend WithEvents tabTreeProject As TabPage
    Friend WithEvents chkRememberScrollPosition As CheckBox
    Friend WithEvents grpExternalEditor As GroupBox
    Friend WithEvents lblExternalEditorArgs As Label
    Friend WithEvents txtExternalEditorArgs As TextBox
    Friend WithEvents btnBrowseExternalEditor As Button
    Friend WithEvents txtExternalEditorPath As TextBox
    Friend WithEvents lblExternalEditorPath As Label
    Friend WithEvents chkOpenWithExternalEditor As CheckBox
    Friend WithEvents chkDoubleClickToOpenEditor As CheckBox
    Friend WithEvents chkEnableTrayShortcut As CheckBox
    Friend WithEvents grpShortcutKey As GroupBox
    Friend WithEvents cmbHotKey As ComboBox
    Friend WithEvents chkModShift As CheckBox
    Friend WithEvents chkModAlt As CheckBox
    Friend WithEvents chkModCtrl As CheckBox
End Class
