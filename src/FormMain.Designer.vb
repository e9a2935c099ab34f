Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.picAppIcon = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.minimizeButton = New System.Windows.Forms.Button()
        Me.maximizeButton = New System.Windows.Forms.Button()
        Me.closeButton = New System.Windows.Forms.Button()
        Me.FileTypeIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnRemovefromPrePrompt = New System.Windows.Forms.Button()
        Me.btnSelectProject = New System.Windows.Forms.Button()
        Me.btnClearAll = New System.Windows.Forms.Button()
        Me.btnGeneratePrompt = New System.Windows.Forms.Button()
        Me.btnAddtoPrePrompt = New System.Windows.Forms.Button()
        Me.cmbProjectType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ProjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageProjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGenerateProjectScaffolding = New System.Windows.Forms.ToolStripMenuItem()
        Me.PromptsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TreeSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnselectAllItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchAndSelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearAllHighlightsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HighlightSelectedItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearAllFiltersFromTheTreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuPreferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.DynamicVariablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.btnPrevPromptinHistory = New System.Windows.Forms.Button()
        Me.btnNextPromptinHistory = New System.Windows.Forms.Button()
        Me.btnSortProjects = New System.Windows.Forms.Button()
        Me.appTooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblSortOrder = New System.Windows.Forms.Label()
        Me.sortTimer = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TrayContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowPromptFusionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbAutoSuggest = New System.Windows.Forms.ComboBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.txtPrompt = New PromptFusion.FlatRichTextBox()
        Me.txtConsolidatedPrompt = New PromptFusion.FlatRichTextBox()
        Me.btnIdentifyDebugfiles = New System.Windows.Forms.Button()
        Me.pnlTitleBar.SuspendLayout()
        CType(Me.picAppIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.TrayContextMenu.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTitleBar.Controls.Add(Me.picAppIcon)
        Me.pnlTitleBar.Controls.Add(Me.lblTitle)
        Me.pnlTitleBar.Controls.Add(Me.minimizeButton)
        Me.pnlTitleBar.Controls.Add(Me.maximizeButton)
        Me.pnlTitleBar.Controls.Add(Me.closeButton)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.pnlTitleBar.Size = New System.Drawing.Size(1218, 30)
        Me.pnlTitleBar.TabIndex = 72
        '
        'picAppIcon
        '
        Me.picAppIcon.Dock = System.Windows.Forms.DockStyle.Left
        Me.picAppIcon.Location = New System.Drawing.Point(5, 0)
        Me.picAppIcon.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.picAppIcon.Name = "picAppIcon"
        Me.picAppIcon.Size = New System.Drawing.Size(24, 30)
        Me.picAppIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picAppIcon.TabIndex = 0
        Me.picAppIcon.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(5, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblTitle.Size = New System.Drawing.Size(1078, 30)
        Me.lblTitle.TabIndex = 4
        Me.lblTitle.Text = "PromptFusion v1.1"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'minimizeButton
        '
        Me.minimizeButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.minimizeButton.FlatAppearance.BorderSize = 0
        Me.minimizeButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.minimizeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minimizeButton.Location = New System.Drawing.Point(1083, 0)
        Me.minimizeButton.Name = "minimizeButton"
        Me.minimizeButton.Size = New System.Drawing.Size(45, 30)
        Me.minimizeButton.TabIndex = 2
        Me.minimizeButton.Text = "—"
        Me.minimizeButton.UseVisualStyleBackColor = True
        '
        'maximizeButton
        '
        Me.maximizeButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.maximizeButton.FlatAppearance.BorderSize = 0
        Me.maximizeButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.maximizeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.maximizeButton.Location = New System.Drawing.Point(1128, 0)
        Me.maximizeButton.Name = "maximizeButton"
        Me.maximizeButton.Size = New System.Drawing.Size(45, 30)
        Me.maximizeButton.TabIndex = 1
        Me.maximizeButton.Text = "🗖"
        Me.maximizeButton.UseVisualStyleBackColor = True
        '
        'closeButton
        '
        Me.closeButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.closeButton.FlatAppearance.BorderSize = 0
        Me.closeButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Red
        Me.closeButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.closeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.closeButton.Location = New System.Drawing.Point(1173, 0)
        Me.closeButton.Name = "closeButton"
        Me.closeButton.Size = New System.Drawing.Size(45, 30)
        Me.closeButton.TabIndex = 0
        Me.closeButton.Text = "✕"
        Me.closeButton.UseVisualStyleBackColor = True
        '
        'FileTypeIcons
        '
        Me.FileTypeIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.FileTypeIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.FileTypeIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'TreeView1
        '
        Me.TreeView1.BackColor = System.Drawing.Color.White
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.FileTypeIcons
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(621, 544)
        Me.TreeView1.TabIndex = 0
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(94, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblStatus.Location = New System.Drawing.Point(13, 663)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(112, 16)
        Me.lblStatus.TabIndex = 9
        Me.lblStatus.Text = "Status Messages"
        '
        'btnRemovefromPrePrompt
        '
        Me.btnRemovefromPrePrompt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemovefromPrePrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRemovefromPrePrompt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemovefromPrePrompt.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemovefromPrePrompt.Location = New System.Drawing.Point(1119, 84)
        Me.btnRemovefromPrePrompt.Name = "btnRemovefromPrePrompt"
        Me.btnRemovefromPrePrompt.Size = New System.Drawing.Size(40, 23)
        Me.btnRemovefromPrePrompt.TabIndex = 13
        Me.btnRemovefromPrePrompt.Text = "-"
        Me.btnRemovefromPrePrompt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRemovefromPrePrompt.UseVisualStyleBackColor = False
        '
        'btnSelectProject
        '
        Me.btnSelectProject.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSelectProject.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSelectProject.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectProject.Location = New System.Drawing.Point(591, 80)
        Me.btnSelectProject.Name = "btnSelectProject"
        Me.btnSelectProject.Size = New System.Drawing.Size(45, 25)
        Me.btnSelectProject.TabIndex = 14
        Me.btnSelectProject.Text = "Load"
        Me.btnSelectProject.UseVisualStyleBackColor = False
        '
        'btnClearAll
        '
        Me.btnClearAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnClearAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClearAll.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearAll.Location = New System.Drawing.Point(8, 201)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Size = New System.Drawing.Size(90, BUTTON_ROW_HEIGHT)
        Me.btnClearAll.TabIndex = 16
        Me.btnClearAll.Text = "Clear All"
        Me.btnClearAll.UseVisualStyleBackColor = False
        '
        'btnGeneratePrompt
        '
        Me.btnGeneratePrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnGeneratePrompt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnGeneratePrompt.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGeneratePrompt.Location = New System.Drawing.Point(106, 201)
        Me.btnGeneratePrompt.Name = "btnGeneratePrompt"
        Me.btnGeneratePrompt.Size = New System.Drawing.Size(123, BUTTON_ROW_HEIGHT)
        Me.btnGeneratePrompt.TabIndex = 17
        Me.btnGeneratePrompt.Text = "Create Prompt"
        Me.btnGeneratePrompt.UseVisualStyleBackColor = False
        '
        'btnAddtoPrePrompt
        '
        Me.btnAddtoPrePrompt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddtoPrePrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAddtoPrePrompt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddtoPrePrompt.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddtoPrePrompt.Location = New System.Drawing.Point(1162, 84)
        Me.btnAddtoPrePrompt.Name = "btnAddtoPrePrompt"
        Me.btnAddtoPrePrompt.Size = New System.Drawing.Size(40, 23)
        Me.btnAddtoPrePrompt.TabIndex = 18
        Me.btnAddtoPrePrompt.Text = "+"
        Me.btnAddtoPrePrompt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAddtoPrePrompt.UseVisualStyleBackColor = False
        '
        'cmbProjectType
        '
        Me.cmbProjectType.BackColor = System.Drawing.Color.White
        Me.cmbProjectType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProjectType.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbProjectType.FormattingEnabled = True
        Me.cmbProjectType.Location = New System.Drawing.Point(15, 80)
        Me.cmbProjectType.Name = "cmbProjectType"
        Me.cmbProjectType.Size = New System.Drawing.Size(553, 25)
        Me.cmbProjectType.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("JetBrains Mono", 8.249999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(12, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 14)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Project"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("JetBrains Mono", 8.249999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(650, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 14)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Pre Prompt"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("JetBrains Mono", 8.249999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DimGray
        Me.Label4.Location = New System.Drawing.Point(8, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(518, 14)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Consolidated Prompt (fusion of Pre-prompt and Selected items in the Tree)"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProjectsToolStripMenuItem, Me.PromptsToolStripMenuItem, Me.TreeSelectionToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.AboutToolStripMenuItem, Me.ExitToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 30)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1218, 24)
        Me.MenuStrip1.TabIndex = 25
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ProjectsToolStripMenuItem
        '
        Me.ProjectsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManageProjectsToolStripMenuItem, Me.ToolStripSeparator2, Me.mnuGenerateProjectScaffolding})
        Me.ProjectsToolStripMenuItem.Name = "ProjectsToolStripMenuItem"
        Me.ProjectsToolStripMenuItem.Size = New System.Drawing.Size(75, 20)
        Me.ProjectsToolStripMenuItem.Text = "Projects"
        '
        'ManageProjectsToolStripMenuItem
        '
        Me.ManageProjectsToolStripMenuItem.Image = My.Resources.Resources.project_new_svgrepo_com
        Me.ManageProjectsToolStripMenuItem.Name = "ManageProjectsToolStripMenuItem"
        Me.ManageProjectsToolStripMenuItem.Size = New System.Drawing.Size(277, 22)
        Me.ManageProjectsToolStripMenuItem.Text = "Manage Projects ..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(274, 6)
        '
        'mnuGenerateProjectScaffolding
        '
        Me.mnuGenerateProjectScaffolding.Image = My.Resources.Resources.magic_wand_svgrepo_com_5
        Me.mnuGenerateProjectScaffolding.Name = "mnuGenerateProjectScaffolding"
        Me.mnuGenerateProjectScaffolding.Size = New System.Drawing.Size(277, 22)
        Me.mnuGenerateProjectScaffolding.Text = "Create Application Wizard ..."
        '
        'PromptsToolStripMenuItem
        '
        Me.PromptsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem8, Me.ToolStripMenuItem3, Me.ToolStripMenuItem13, Me.ToolStripSeparator7, Me.ToolStripMenuItem7, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6})
        Me.PromptsToolStripMenuItem.Name = "PromptsToolStripMenuItem"
        Me.PromptsToolStripMenuItem.Size = New System.Drawing.Size(68, 20)
        Me.PromptsToolStripMenuItem.Text = "Prompts"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(305, 22)
        Me.ToolStripMenuItem8.Text = "Copy Tree Structure to Prompt"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(302, 6)
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.CheckOnClick = True
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(305, 22)
        Me.ToolStripMenuItem13.Text = "Consolidate Prompt to a Text File"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(302, 6)
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(305, 22)
        Me.ToolStripMenuItem7.Text = "Quick Save Pre-prompt"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Image = My.Resources.Resources.list_ul_alt_svgrepo_com
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(305, 22)
        Me.ToolStripMenuItem5.Text = "Manage Saved Pre-prompts ..."
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(305, 22)
        Me.ToolStripMenuItem6.Text = "Prompt Shortcuts ..."
        '
        'TreeSelectionToolStripMenuItem
        '
        Me.TreeSelectionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllToolStripMenuItem, Me.UnselectAllItemsToolStripMenuItem, Me.SearchAndSelectToolStripMenuItem, Me.ToolStripSeparator1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem4, Me.ToolStripMenuItem12, Me.ToolStripSeparator6, Me.ClearAllHighlightsToolStripMenuItem, Me.HighlightSelectedItemsToolStripMenuItem, Me.ToolStripSeparator8, Me.ClearAllFiltersFromTheTreeToolStripMenuItem})
        Me.TreeSelectionToolStripMenuItem.Name = "TreeSelectionToolStripMenuItem"
        Me.TreeSelectionToolStripMenuItem.Size = New System.Drawing.Size(117, 20)
        Me.TreeSelectionToolStripMenuItem.Text = "Tree Selection"
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select All Items in Tree"
        '
        'UnselectAllItemsToolStripMenuItem
        '
        Me.UnselectAllItemsToolStripMenuItem.Name = "UnselectAllItemsToolStripMenuItem"
        Me.UnselectAllItemsToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.UnselectAllItemsToolStripMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.UnselectAllItemsToolStripMenuItem.Text = "Unselect All Items"
        '
        'SearchAndSelectToolStripMenuItem
        '
        Me.SearchAndSelectToolStripMenuItem.Image = My.Resources.Resources.search_svgrepo_com
        Me.SearchAndSelectToolStripMenuItem.Name = "SearchAndSelectToolStripMenuItem"
        Me.SearchAndSelectToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.SearchAndSelectToolStripMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.SearchAndSelectToolStripMenuItem.Text = "Search and Select from Tree ..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(337, 6)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Image = My.Resources.Resources.save_floppy_svgrepo_com
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(340, 22)
        Me.ToolStripMenuItem2.Text = "Save Tree Selection ..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Image = My.Resources.Resources.open_svgrepo_com
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(340, 22)
        Me.ToolStripMenuItem4.Text = "Load Tree Selection ..."
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(340, 22)
        Me.ToolStripMenuItem12.Text = "Load Most Recent Tree Selection"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(337, 6)
        '
        'ClearAllHighlightsToolStripMenuItem
        '
        Me.ClearAllHighlightsToolStripMenuItem.Name = "ClearAllHighlightsToolStripMenuItem"
        Me.ClearAllHighlightsToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.ClearAllHighlightsToolStripMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.ClearAllHighlightsToolStripMenuItem.Text = "Clear All Highlights"
        '
        'HighlightSelectedItemsToolStripMenuItem
        '
        Me.HighlightSelectedItemsToolStripMenuItem.Name = "HighlightSelectedItemsToolStripMenuItem"
        Me.HighlightSelectedItemsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.HighlightSelectedItemsToolStripMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.HighlightSelectedItemsToolStripMenuItem.Text = "Highlight Selected Items"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(337, 6)
        '
        'ClearAllFiltersFromTheTreeToolStripMenuItem
        '
        Me.ClearAllFiltersFromTheTreeToolStripMenuItem.Name = "ClearAllFiltersFromTheTreeToolStripMenuItem"
        Me.ClearAllFiltersFromTheTreeToolStripMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.ClearAllFiltersFromTheTreeToolStripMenuItem.Text = "Clear All Filters from the Tree"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuPreferences, Me.ToolStripSeparator5, Me.DynamicVariablesToolStripMenuItem})
        Me.OptionsToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(68, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'ToolStripMenuPreferences
        '
        Me.ToolStripMenuPreferences.Image = My.Resources.Resources.setting_svgrepo_com
        Me.ToolStripMenuPreferences.Name = "ToolStripMenuPreferences"
        Me.ToolStripMenuPreferences.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuPreferences.Text = "Preferences ..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(190, 6)
        '
        'DynamicVariablesToolStripMenuItem
        '
        Me.DynamicVariablesToolStripMenuItem.Name = "DynamicVariablesToolStripMenuItem"
        Me.DynamicVariablesToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.DynamicVariablesToolStripMenuItem.Text = "Dynamic Variables"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem11, Me.ToolStripMenuItem10, Me.ToolStripSeparator4, Me.ToolStripMenuItem9, Me.AboutToolStripMenuItem1})
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.AboutToolStripMenuItem.Text = "Help"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(228, 22)
        Me.ToolStripMenuItem11.Text = "Help && FAQ"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(228, 22)
        Me.ToolStripMenuItem10.Text = "PromptFusion Home page"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(225, 6)
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(228, 22)
        Me.ToolStripMenuItem9.Text = "Activate License ..."
        '
        'AboutToolStripMenuItem1
        '
        Me.AboutToolStripMenuItem1.Name = "AboutToolStripMenuItem1"
        Me.AboutToolStripMenuItem1.Size = New System.Drawing.Size(228, 22)
        Me.AboutToolStripMenuItem1.Text = "About ..."
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(47, 20)
        Me.ExitToolStripMenuItem1.Text = "Exit"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(337, 6)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(337, 6)
        '
        'lblWarning
        '
        Me.lblWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWarning.Font = New System.Drawing.Font("JetBrains Mono Medium", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(907, 663)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(298, 16)
        Me.lblWarning.TabIndex = 26
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnPrevPromptinHistory
        '
        Me.btnPrevPromptinHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrevPromptinHistory.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnPrevPromptinHistory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrevPromptinHistory.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrevPromptinHistory.Location = New System.Drawing.Point(1026, 84)
        Me.btnPrevPromptinHistory.Name = "btnPrevPromptinHistory"
        Me.btnPrevPromptinHistory.Size = New System.Drawing.Size(40, 23)
        Me.btnPrevPromptinHistory.TabIndex = 65
        Me.btnPrevPromptinHistory.Text = "<"
        Me.btnPrevPromptinHistory.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPrevPromptinHistory.UseVisualStyleBackColor = False
        '
        'btnNextPromptinHistory
        '
        Me.btnNextPromptinHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNextPromptinHistory.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnNextPromptinHistory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNextPromptinHistory.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNextPromptinHistory.Location = New System.Drawing.Point(1069, 84)
        Me.btnNextPromptinHistory.Name = "btnNextPromptinHistory"
        Me.btnNextPromptinHistory.Size = New System.Drawing.Size(40, 23)
        Me.btnNextPromptinHistory.TabIndex = 66
        Me.btnNextPromptinHistory.Text = ">"
        Me.btnNextPromptinHistory.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNextPromptinHistory.UseVisualStyleBackColor = False
        '
        'btnSortProjects
        '
        Me.btnSortProjects.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSortProjects.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSortProjects.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSortProjects.Location = New System.Drawing.Point(571, 80)
        Me.btnSortProjects.Name = "btnSortProjects"
        Me.btnSortProjects.Size = New System.Drawing.Size(17, 25)
        Me.btnSortProjects.TabIndex = 67
        Me.btnSortProjects.Text = "↕"
        Me.appTooltip.SetToolTip(Me.btnSortProjects, "Sort Project Names")
        Me.btnSortProjects.UseVisualStyleBackColor = False
        '
        'lblSortOrder
        '
        Me.lblSortOrder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSortOrder.AutoSize = True
        Me.lblSortOrder.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblSortOrder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSortOrder.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSortOrder.Location = New System.Drawing.Point(591, 108)
        Me.lblSortOrder.Name = "lblSortOrder"
        Me.lblSortOrder.Size = New System.Drawing.Size(122, 19)
        Me.lblSortOrder.TabIndex = 68
        Me.lblSortOrder.Text = "Sort Order ..."
        Me.lblSortOrder.Visible = False
        '
        'sortTimer
        '
        Me.sortTimer.Enabled = True
        Me.sortTimer.Interval = 200
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.TrayContextMenu
        Me.NotifyIcon1.Text = "PromptFusion"
        '
        'TrayContextMenu
        '
        Me.TrayContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowPromptFusionToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.TrayContextMenu.Name = "TrayContextMenu"
        Me.TrayContextMenu.Size = New System.Drawing.Size(182, 48)
        '
        'ShowPromptFusionToolStripMenuItem
        '
        Me.ShowPromptFusionToolStripMenuItem.Name = "ShowPromptFusionToolStripMenuItem"
        Me.ShowPromptFusionToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ShowPromptFusionToolStripMenuItem.Text = "Show PromptFusion"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'cmbAutoSuggest
        '
        Me.cmbAutoSuggest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAutoSuggest.Location = New System.Drawing.Point(392, 29)
        Me.cmbAutoSuggest.Name = "cmbAutoSuggest"
        Me.cmbAutoSuggest.Size = New System.Drawing.Size(121, 25)
        Me.cmbAutoSuggest.TabIndex = 1
        Me.cmbAutoSuggest.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(15, 113)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1188, 544)
        Me.SplitContainer1.SplitterDistance = 621
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 71
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtPrompt)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnClearAll)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnGeneratePrompt)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer2.Panel2.Controls.Add(Me.txtConsolidatedPrompt)
        Me.SplitContainer2.Size = New System.Drawing.Size(562, 544)
        Me.SplitContainer2.SplitterDistance = 233
        Me.SplitContainer2.TabIndex = 0
        '
        'txtPrompt
        '
        Me.txtPrompt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrompt.BackColor = System.Drawing.Color.White
        Me.txtPrompt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPrompt.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrompt.Location = New System.Drawing.Point(8, 0)
        Me.txtPrompt.Name = "txtPrompt"
        Me.txtPrompt.PastePlainTextOnly = True
        Me.txtPrompt.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtPrompt.Size = New System.Drawing.Size(554, 196)
        Me.txtPrompt.TabIndex = 69
        Me.txtPrompt.Text = ""
        '
        'txtConsolidatedPrompt
        '
        Me.txtConsolidatedPrompt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConsolidatedPrompt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtConsolidatedPrompt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtConsolidatedPrompt.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConsolidatedPrompt.Location = New System.Drawing.Point(8, 24)
        Me.txtConsolidatedPrompt.Name = "txtConsolidatedPrompt"
        Me.txtConsolidatedPrompt.PastePlainTextOnly = True
        Me.txtConsolidatedPrompt.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtConsolidatedPrompt.Size = New System.Drawing.Size(554, 283)
        Me.txtConsolidatedPrompt.TabIndex = 64
        Me.txtConsolidatedPrompt.Text = ""
        '
        'btnIdentifyDebugfiles
        '
        Me.btnIdentifyDebugfiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnIdentifyDebugfiles.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnIdentifyDebugfiles.BackgroundImage = My.Resources.Resources.debug
        Me.btnIdentifyDebugfiles.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnIdentifyDebugfiles.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIdentifyDebugfiles.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIdentifyDebugfiles.Location = New System.Drawing.Point(976, 84)
        Me.btnIdentifyDebugfiles.Name = "btnIdentifyDebugfiles"
        Me.btnIdentifyDebugfiles.Size = New System.Drawing.Size(40, 23)
        Me.btnIdentifyDebugfiles.TabIndex = 70
        Me.btnIdentifyDebugfiles.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnIdentifyDebugfiles.UseVisualStyleBackColor = False
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(1218, 684)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.cmbAutoSuggest)
        Me.Controls.Add(Me.lblSortOrder)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.btnSortProjects)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbProjectType)
        Me.Controls.Add(Me.btnSelectProject)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnIdentifyDebugfiles)
        Me.Controls.Add(Me.btnPrevPromptinHistory)
        Me.Controls.Add(Me.btnNextPromptinHistory)
        Me.Controls.Add(Me.btnRemovefromPrePrompt)
        Me.Controls.Add(Me.btnAddtoPrePrompt)
        Me.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PromptFusion v1.1"
        Me.pnlTitleBar.ResumeLayout(False)
        CType(Me.picAppIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TrayContextMenu.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
