<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSearchandSelect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSearchandSelect))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.chkSearchInFileNames = New System.Windows.Forms.CheckBox()
        Me.chkDeepSearch = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbSearchInput = New System.Windows.Forms.ComboBox()
        Me.gbFilters = New System.Windows.Forms.GroupBox()
        Me.dtpToDate = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.chkEnableDateFilter = New System.Windows.Forms.CheckBox()
        Me.nudMaxSize = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.nudMinSize = New System.Windows.Forms.NumericUpDown()
        Me.chkEnableFileSizeFilter = New System.Windows.Forms.CheckBox()
        Me.chkHighlightResults = New System.Windows.Forms.CheckBox()
        Me.chkUseRegex = New System.Windows.Forms.CheckBox()
        Me.btnPinSearch = New System.Windows.Forms.Button()
        Me.btnShowPinned = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkApplyFilterToTree = New System.Windows.Forms.CheckBox()
        Me.gbFilters.SuspendLayout()
        CType(Me.nudMaxSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMinSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("JetBrains Mono", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(39, -89)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(460, 21)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Double click or press OK to select the prompt"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Font = New System.Drawing.Font("JetBrains Mono", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(126, 494)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 32)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("JetBrains Mono", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(18, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(441, 44)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Enter search term. Wildcards are supported by default. "
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOk.Font = New System.Drawing.Font("JetBrains Mono", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.Location = New System.Drawing.Point(22, 494)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(90, 32)
        Me.btnOk.TabIndex = 7
        Me.btnOk.Text = "Search"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'chkSearchInFileNames
        '
        Me.chkSearchInFileNames.AutoSize = True
        Me.chkSearchInFileNames.Checked = True
        Me.chkSearchInFileNames.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSearchInFileNames.Location = New System.Drawing.Point(22, 101)
        Me.chkSearchInFileNames.Name = "chkSearchInFileNames"
        Me.chkSearchInFileNames.Size = New System.Drawing.Size(199, 23)
        Me.chkSearchInFileNames.TabIndex = 1
        Me.chkSearchInFileNames.Text = "Search in Filenames"
        Me.chkSearchInFileNames.UseVisualStyleBackColor = True
        '
        'chkDeepSearch
        '
        Me.chkDeepSearch.AutoSize = True
        Me.chkDeepSearch.Location = New System.Drawing.Point(22, 130)
        Me.chkDeepSearch.Name = "chkDeepSearch"
        Me.chkDeepSearch.Size = New System.Drawing.Size(217, 23)
        Me.chkDeepSearch.TabIndex = 2
        Me.chkDeepSearch.Text = "Deep Search (Content)"
        Me.chkDeepSearch.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(40, 155)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(315, 16)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "WARNING! Deep Searches can take a long time."
        '
        'cmbSearchInput
        '
        Me.cmbSearchInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmbSearchInput.Font = New System.Drawing.Font("JetBrains Mono", 11.25!)
        Me.cmbSearchInput.FormattingEnabled = True
        Me.cmbSearchInput.Location = New System.Drawing.Point(22, 61)
        Me.cmbSearchInput.Name = "cmbSearchInput"
        Me.cmbSearchInput.Size = New System.Drawing.Size(370, 27)
        Me.cmbSearchInput.TabIndex = 0
        '
        'gbFilters
        '
        Me.gbFilters.Controls.Add(Me.dtpToDate)
        Me.gbFilters.Controls.Add(Me.Label5)
        Me.gbFilters.Controls.Add(Me.dtpFromDate)
        Me.gbFilters.Controls.Add(Me.chkEnableDateFilter)
        Me.gbFilters.Controls.Add(Me.nudMaxSize)
        Me.gbFilters.Controls.Add(Me.Label4)
        Me.gbFilters.Controls.Add(Me.nudMinSize)
        Me.gbFilters.Controls.Add(Me.chkEnableFileSizeFilter)
        Me.gbFilters.Location = New System.Drawing.Point(22, 252)
        Me.gbFilters.Name = "gbFilters"
        Me.gbFilters.Size = New System.Drawing.Size(437, 156)
        Me.gbFilters.TabIndex = 5
        Me.gbFilters.TabStop = False
        Me.gbFilters.Text = "Additional Filters"
        '
        'dtpToDate
        '
        Me.dtpToDate.CustomFormat = "yyyy-MM-dd"
        Me.dtpToDate.Enabled = False
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(269, 114)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(120, 27)
        Me.dtpToDate.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Enabled = False
        Me.Label5.Location = New System.Drawing.Point(232, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 19)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "to"
        '
        'dtpFromDate
        '
        Me.dtpFromDate.CustomFormat = "yyyy-MM-dd"
        Me.dtpFromDate.Enabled = False
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromDate.Location = New System.Drawing.Point(100, 114)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(120, 27)
        Me.dtpFromDate.TabIndex = 5
        '
        'chkEnableDateFilter
        '
        Me.chkEnableDateFilter.AutoSize = True
        Me.chkEnableDateFilter.Location = New System.Drawing.Point(18, 88)
        Me.chkEnableDateFilter.Name = "chkEnableDateFilter"
        Me.chkEnableDateFilter.Size = New System.Drawing.Size(235, 23)
        Me.chkEnableDateFilter.TabIndex = 4
        Me.chkEnableDateFilter.Text = "Filter by modified date"
        Me.chkEnableDateFilter.UseVisualStyleBackColor = True
        '
        'nudMaxSize
        '
        Me.nudMaxSize.Enabled = False
        Me.nudMaxSize.Location = New System.Drawing.Point(269, 53)
        Me.nudMaxSize.Maximum = New Decimal(New Integer() {1024000, 0, 0, 0})
        Me.nudMaxSize.Name = "nudMaxSize"
        Me.nudMaxSize.Size = New System.Drawing.Size(120, 27)
        Me.nudMaxSize.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Enabled = False
        Me.Label4.Location = New System.Drawing.Point(232, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 19)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "to"
        '
        'nudMinSize
        '
        Me.nudMinSize.Enabled = False
        Me.nudMinSize.Location = New System.Drawing.Point(100, 53)
        Me.nudMinSize.Maximum = New Decimal(New Integer() {1024000, 0, 0, 0})
        Me.nudMinSize.Name = "nudMinSize"
        Me.nudMinSize.Size = New System.Drawing.Size(120, 27)
        Me.nudMinSize.TabIndex = 1
        '
        'chkEnableFileSizeFilter
        '
        Me.chkEnableFileSizeFilter.AutoSize = True
        Me.chkEnableFileSizeFilter.Location = New System.Drawing.Point(18, 27)
        Me.chkEnableFileSizeFilter.Name = "chkEnableFileSizeFilter"
        Me.chkEnableFileSizeFilter.Size = New System.Drawing.Size(244, 23)
        Me.chkEnableFileSizeFilter.TabIndex = 0
        Me.chkEnableFileSizeFilter.Text = "Filter by file size (KB)"
        Me.chkEnableFileSizeFilter.UseVisualStyleBackColor = True
        '
        'chkHighlightResults
        '
        Me.chkHighlightResults.AutoSize = True
        Me.chkHighlightResults.Checked = True
        Me.chkHighlightResults.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHighlightResults.Location = New System.Drawing.Point(22, 185)
        Me.chkHighlightResults.Name = "chkHighlightResults"
        Me.chkHighlightResults.Size = New System.Drawing.Size(253, 23)
        Me.chkHighlightResults.TabIndex = 4
        Me.chkHighlightResults.Text = "Highlight results in tree"
        Me.chkHighlightResults.UseVisualStyleBackColor = True
        '
        'chkUseRegex
        '
        Me.chkUseRegex.AutoSize = True
        Me.chkUseRegex.Location = New System.Drawing.Point(22, 214)
        Me.chkUseRegex.Name = "chkUseRegex"
        Me.chkUseRegex.Size = New System.Drawing.Size(235, 23)
        Me.chkUseRegex.TabIndex = 9
        Me.chkUseRegex.Text = "Use Regular Expressions"
        Me.chkUseRegex.UseVisualStyleBackColor = True
        '
        'btnPinSearch
        '
        Me.btnPinSearch.Font = New System.Drawing.Font("Segoe UI Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPinSearch.Location = New System.Drawing.Point(398, 61)
        Me.btnPinSearch.Name = "btnPinSearch"
        Me.btnPinSearch.Size = New System.Drawing.Size(30, 27)
        Me.btnPinSearch.TabIndex = 30
        Me.btnPinSearch.Text = "📌"
        Me.ToolTip1.SetToolTip(Me.btnPinSearch, "Pin Current Search")
        Me.btnPinSearch.UseVisualStyleBackColor = True
        '
        'btnShowPinned
        '
        Me.btnShowPinned.Font = New System.Drawing.Font("Segoe UI Symbol", 9.75!)
        Me.btnShowPinned.Location = New System.Drawing.Point(433, 61)
        Me.btnShowPinned.Name = "btnShowPinned"
        Me.btnShowPinned.Size = New System.Drawing.Size(30, 27)
        Me.btnShowPinned.TabIndex = 31
        Me.btnShowPinned.Text = "≡"
        Me.ToolTip1.SetToolTip(Me.btnShowPinned, "Show Pinned Searches")
        Me.btnShowPinned.UseVisualStyleBackColor = True
        '
        'chkApplyFilterToTree
        '
        Me.chkApplyFilterToTree.Location = New System.Drawing.Point(22, 416)
        Me.chkApplyFilterToTree.Name = "chkApplyFilterToTree"
        Me.chkApplyFilterToTree.Size = New System.Drawing.Size(435, 50)
        Me.chkApplyFilterToTree.TabIndex = 6
        Me.chkApplyFilterToTree.Text = "Apply filter to tree (other items in the tree will be hidden)"
        Me.chkApplyFilterToTree.UseVisualStyleBackColor = True
        '
        'FormSearchandSelect
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(483, 542)
        Me.Controls.Add(Me.chkApplyFilterToTree)
        Me.Controls.Add(Me.btnShowPinned)
        Me.Controls.Add(Me.btnPinSearch)
        Me.Controls.Add(Me.chkUseRegex)
        Me.Controls.Add(Me.chkHighlightResults)
        Me.Controls.Add(Me.gbFilters)
        Me.Controls.Add(Me.cmbSearchInput)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkDeepSearch)
        Me.Controls.Add(Me.chkSearchInFileNames)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("JetBrains Mono", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSearchandSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Search and Select in Tree"
        Me.gbFilters.ResumeLayout(False)
        Me.gbFilters.PerformLayout()
        CType(Me.nudMaxSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMinSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents btnOk As Button
    Friend WithEvents chkSearchInFileNames As CheckBox
    Friend WithEvents chkDeepSearch As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbSearchInput As ComboBox
    Friend WithEvents gbFilters As GroupBox
    Friend WithEvents dtpToDate As DateTimePicker
    Friend WithEvents Label5 As Label
    Friend WithEvents dtpFromDate As DateTimePicker
    Friend WithEvents chkEnableDateFilter As CheckBox
    Friend WithEvents nudMaxSize As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents nudMinSize As NumericUpDown
    Friend WithEvents chkEnableFileSizeFilter As CheckBox
    Friend WithEvents chkHighlightResults As CheckBox
    Friend WithEvents chkUseRegex As CheckBox
    Friend WithEvents btnPinSearch As Button
    Friend WithEvents btnShowPinned As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents chkApplyFilterToTree As CheckBox
End Class
