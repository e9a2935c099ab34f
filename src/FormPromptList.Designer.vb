<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPromptList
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPromptList))
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.sortMessageTimer = New System.Windows.Forms.Timer(Me.components)
        Me.rbSavedPreprompts = New System.Windows.Forms.RadioButton()
        Me.rbPromptHistory = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtPromptPreview = New PromptFusion.FlatRichTextBox()
        Me.txtSearchHistory = New System.Windows.Forms.TextBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnPinSelected = New System.Windows.Forms.Button()
        Me.btnDeleteSelected = New System.Windows.Forms.Button()
        Me.btnEditMode = New System.Windows.Forms.Button()
        Me.btnShowPinned = New System.Windows.Forms.Button()
        Me.chkEditMode = New System.Windows.Forms.CheckBox()
        Me.lblSortMessage = New System.Windows.Forms.Label()
        Me.pnlSavedPromptsControls = New System.Windows.Forms.Panel()
        Me.btnSort = New System.Windows.Forms.Button()
        Me.cbPromptCategories = New System.Windows.Forms.ComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lstPrompts = New System.Windows.Forms.ListBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.pnlSavedPromptsControls.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.btnOk.Location = New System.Drawing.Point(12, 520)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(90, 32)
        Me.btnOk.TabIndex = 17
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.btnCancel.Location = New System.Drawing.Point(111, 520)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 32)
        Me.btnCancel.TabIndex = 18
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.Location = New System.Drawing.Point(210, 527)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 16)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Double click or press OK"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.999999!)
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(887, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 15)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Preview"
        '
        'sortMessageTimer
        '
        Me.sortMessageTimer.Interval = 700
        '
        'rbSavedPreprompts
        '
        Me.rbSavedPreprompts.AutoSize = True
        Me.rbSavedPreprompts.Checked = True
        Me.rbSavedPreprompts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.999999!)
        Me.rbSavedPreprompts.Location = New System.Drawing.Point(12, 12)
        Me.rbSavedPreprompts.Name = "rbSavedPreprompts"
        Me.rbSavedPreprompts.Size = New System.Drawing.Size(130, 19)
        Me.rbSavedPreprompts.TabIndex = 29
        Me.rbSavedPreprompts.TabStop = True
        Me.rbSavedPreprompts.Text = "Saved Pre-prompts"
        Me.rbSavedPreprompts.UseVisualStyleBackColor = True
        '
        'rbPromptHistory
        '
        Me.rbPromptHistory.AutoSize = True
        Me.rbPromptHistory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.999999!)
        Me.rbPromptHistory.Location = New System.Drawing.Point(172, 12)
        Me.rbPromptHistory.Name = "rbPromptHistory"
        Me.rbPromptHistory.Size = New System.Drawing.Size(127, 19)
        Me.rbPromptHistory.TabIndex = 30
        Me.rbPromptHistory.Text = "Pre-prompt History"
        Me.rbPromptHistory.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtPromptPreview)
        Me.Panel1.Location = New System.Drawing.Point(389, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(553, 457)
        Me.Panel1.TabIndex = 31
        '
        'txtPromptPreview
        '
        Me.txtPromptPreview.BackColor = System.Drawing.Color.White
        Me.txtPromptPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPromptPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPromptPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtPromptPreview.Location = New System.Drawing.Point(0, 0)
        Me.txtPromptPreview.Name = "txtPromptPreview"
        Me.txtPromptPreview.ReadOnly = True
        Me.txtPromptPreview.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtPromptPreview.Size = New System.Drawing.Size(553, 457)
        Me.txtPromptPreview.TabIndex = 24
        Me.txtPromptPreview.Text = ""
        '
        'txtSearchHistory
        '
        Me.txtSearchHistory.Location = New System.Drawing.Point(576, 11)
        Me.txtSearchHistory.Name = "txtSearchHistory"
        Me.txtSearchHistory.Size = New System.Drawing.Size(276, 20)
        Me.txtSearchHistory.TabIndex = 0
        Me.txtSearchHistory.Visible = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnSearch.Enabled = False
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearch.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!)
        Me.btnSearch.Image = My.Resources.Resources.search_interface_symbol
        Me.btnSearch.Location = New System.Drawing.Point(531, 10)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(40, 23)
        Me.btnSearch.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.btnSearch, "Search prompt history")
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'btnPinSelected
        '
        Me.btnPinSelected.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnPinSelected.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnPinSelected.Enabled = False
        Me.btnPinSelected.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPinSelected.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!)
        Me.btnPinSelected.Image = My.Resources.Resources.pin__1_
        Me.btnPinSelected.Location = New System.Drawing.Point(375, 10)
        Me.btnPinSelected.Name = "btnPinSelected"
        Me.btnPinSelected.Size = New System.Drawing.Size(40, 23)
        Me.btnPinSelected.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.btnPinSelected, "Pin/Unpin the selected prompt")
        Me.btnPinSelected.UseVisualStyleBackColor = False
        '
        'btnDeleteSelected
        '
        Me.btnDeleteSelected.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnDeleteSelected.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnDeleteSelected.Enabled = False
        Me.btnDeleteSelected.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteSelected.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!)
        Me.btnDeleteSelected.Image = My.Resources.Resources.delete__1_
        Me.btnDeleteSelected.Location = New System.Drawing.Point(476, 10)
        Me.btnDeleteSelected.Name = "btnDeleteSelected"
        Me.btnDeleteSelected.Size = New System.Drawing.Size(40, 23)
        Me.btnDeleteSelected.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.btnDeleteSelected, "Delete selected/checked prompts")
        Me.btnDeleteSelected.UseVisualStyleBackColor = False
        '
        'btnEditMode
        '
        Me.btnEditMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnEditMode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnEditMode.Enabled = False
        Me.btnEditMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEditMode.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!)
        Me.btnEditMode.Image = My.Resources.Resources.foursquare_check_in
        Me.btnEditMode.Location = New System.Drawing.Point(430, 10)
        Me.btnEditMode.Name = "btnEditMode"
        Me.btnEditMode.Size = New System.Drawing.Size(40, 23)
        Me.btnEditMode.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.btnEditMode, "Toggle Edit Mode (for multi-selection)")
        Me.btnEditMode.UseVisualStyleBackColor = False
        '
        'btnShowPinned
        '
        Me.btnShowPinned.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnShowPinned.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnShowPinned.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowPinned.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!)
        Me.btnShowPinned.Image = My.Resources.Resources.list
        Me.btnShowPinned.Location = New System.Drawing.Point(329, 10)
        Me.btnShowPinned.Name = "btnShowPinned"
        Me.btnShowPinned.Size = New System.Drawing.Size(40, 23)
        Me.btnShowPinned.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.btnShowPinned, "Show Pinned Prompts")
        Me.btnShowPinned.UseVisualStyleBackColor = False
        '
        'chkEditMode
        '
        Me.chkEditMode.AutoSize = True
        Me.chkEditMode.Location = New System.Drawing.Point(618, 530)
        Me.chkEditMode.Name = "chkEditMode"
        Me.chkEditMode.Size = New System.Drawing.Size(74, 17)
        Me.chkEditMode.TabIndex = 38
        Me.chkEditMode.Text = "Edit Mode"
        Me.chkEditMode.UseVisualStyleBackColor = True
        Me.chkEditMode.Visible = False
        '
        'lblSortMessage
        '
        Me.lblSortMessage.AutoSize = True
        Me.lblSortMessage.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblSortMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblSortMessage.ForeColor = System.Drawing.Color.White
        Me.lblSortMessage.Location = New System.Drawing.Point(134, 43)
        Me.lblSortMessage.Name = "lblSortMessage"
        Me.lblSortMessage.Size = New System.Drawing.Size(61, 16)
        Me.lblSortMessage.TabIndex = 30
        Me.lblSortMessage.Text = "Sorting ..."
        Me.lblSortMessage.Visible = False
        '
        'pnlSavedPromptsControls
        '
        Me.pnlSavedPromptsControls.Controls.Add(Me.cbPromptCategories)
        Me.pnlSavedPromptsControls.Controls.Add(Me.btnSort)
        Me.pnlSavedPromptsControls.Location = New System.Drawing.Point(0, 0)
        Me.pnlSavedPromptsControls.Name = "pnlSavedPromptsControls"
        Me.pnlSavedPromptsControls.Size = New System.Drawing.Size(367, 30)
        Me.pnlSavedPromptsControls.TabIndex = 29
        '
        'btnSort
        '
        Me.btnSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.249999!)
        Me.btnSort.Location = New System.Drawing.Point(296, 3)
        Me.btnSort.Name = "btnSort"
        Me.btnSort.Size = New System.Drawing.Size(71, 24)
        Me.btnSort.TabIndex = 26
        Me.btnSort.Text = "Sort"
        Me.btnSort.UseVisualStyleBackColor = True
        '
        'cbPromptCategories
        '
        Me.cbPromptCategories.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.999999!)
        Me.cbPromptCategories.FormattingEnabled = True
        Me.cbPromptCategories.Location = New System.Drawing.Point(0, 3)
        Me.cbPromptCategories.Name = "cbPromptCategories"
        Me.cbPromptCategories.Size = New System.Drawing.Size(291, 23)
        Me.cbPromptCategories.TabIndex = 25
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblSortMessage)
        Me.Panel2.Controls.Add(Me.pnlSavedPromptsControls)
        Me.Panel2.Controls.Add(Me.lstPrompts)
        Me.Panel2.Location = New System.Drawing.Point(13, 46)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(367, 461)
        Me.Panel2.TabIndex = 32
        '
        'lstPrompts
        '
        Me.lstPrompts.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lstPrompts.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lstPrompts.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.lstPrompts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lstPrompts.FormattingEnabled = True
        Me.lstPrompts.HorizontalScrollbar = True
        Me.lstPrompts.ItemHeight = 20
        Me.lstPrompts.Location = New System.Drawing.Point(0, 37)
        Me.lstPrompts.Name = "lstPrompts"
        Me.lstPrompts.Size = New System.Drawing.Size(367, 424)
        Me.lstPrompts.TabIndex = 0
        '
        'FormPromptList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(954, 565)
        Me.Controls.Add(Me.txtSearchHistory)
        Me.Controls.Add(Me.chkEditMode)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnPinSelected)
        Me.Controls.Add(Me.btnDeleteSelected)
        Me.Controls.Add(Me.btnEditMode)
        Me.Controls.Add(Me.btnShowPinned)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.rbPromptHistory)
        Me.Controls.Add(Me.rbSavedPreprompts)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPromptList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select from List of Pre-prompts"
        Me.Panel1.ResumeLayout(False)
        Me.pnlSavedPromptsControls.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txtPromptPreview As FlatRichTextBox
    Friend WithEvents sortMessageTimer As Timer
    Friend WithEvents rbSavedPreprompts As RadioButton
    Friend WithEvents rbPromptHistory As RadioButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtSearchHistory As TextBox
    Friend WithEvents btnShowPinned As Button
    Friend WithEvents btnEditMode As Button
    Friend WithEvents btnDeleteSelected As Button
    Friend WithEvents btnPinSelected As Button
    Friend WithEvents btnSearch As Button
    Friend WithEvents chkEditMode As CheckBox
    Friend WithEvents lblSortMessage As Label
    Friend WithEvents pnlSavedPromptsControls As Panel
    Friend WithEvents cbPromptCategories As ComboBox
    Friend WithEvents btnSort As Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents lstPrompts As ListBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
