<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormManageProjects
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblHint = New System.Windows.Forms.Label()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lblProjects = New System.Windows.Forms.Label()
        Me.lstProjects = New System.Windows.Forms.ListBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowseFolder = New System.Windows.Forms.Button()
        Me.lblInnerPath = New System.Windows.Forms.Label()
        Me.txtInnerPath = New System.Windows.Forms.TextBox()
        Me.lblInclusionMode = New System.Windows.Forms.Label()
        Me.cmbInclusionMode = New System.Windows.Forms.ComboBox()
        Me.btnExceptions = New System.Windows.Forms.Button()
        Me.lblCompression = New System.Windows.Forms.Label()
        Me.cmbCompression = New System.Windows.Forms.ComboBox()
        Me.lblShortSequence = New System.Windows.Forms.Label()
        Me.numShortSequence = New System.Windows.Forms.NumericUpDown()
        Me.btnSave = New System.Windows.Forms.Button()
        CType(Me.numShortSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("JetBrains Mono", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(13, 13)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(330, 21)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Add, Delete, Modify Projects"
        '
        'lblHint
        '
        Me.lblHint.ForeColor = System.Drawing.Color.DimGray
        Me.lblHint.Location = New System.Drawing.Point(16, 39)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Size = New System.Drawing.Size(720, 43)
        Me.lblHint.TabIndex = 1
        Me.lblHint.Text = "Select a Project to edit its settings. Changes are written to the settings file only when Save is clicked."
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAdd.Font = New System.Drawing.Font("JetBrains Mono", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.Location = New System.Drawing.Point(17, 88)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(53, 28)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "+"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDelete.Font = New System.Drawing.Font("JetBrains Mono", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.Location = New System.Drawing.Point(78, 88)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(53, 28)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "-"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'lblProjects
        '
        Me.lblProjects.AutoSize = True
        Me.lblProjects.Location = New System.Drawing.Point(19, 133)
        Me.lblProjects.Name = "lblProjects"
        Me.lblProjects.Size = New System.Drawing.Size(130, 17)
        Me.lblProjects.TabIndex = 4
        Me.lblProjects.Text = "List of Projects"
        '
        'lstProjects
        '
        Me.lstProjects.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lstProjects.FormattingEnabled = True
        Me.lstProjects.ItemHeight = 17
        Me.lstProjects.Location = New System.Drawing.Point(17, 153)
        Me.lstProjects.Name = "lstProjects"
        Me.lstProjects.Size = New System.Drawing.Size(300, 225)
        Me.lstProjects.TabIndex = 5
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(340, 88)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(104, 17)
        Me.lblName.TabIndex = 6
        Me.lblName.Text = "Project Name"
        '
        'txtName
        '
        Me.txtName.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtName.Location = New System.Drawing.Point(340, 108)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(400, 23)
        Me.txtName.TabIndex = 7
        '
        'lblFolder
        '
        Me.lblFolder.AutoSize = True
        Me.lblFolder.Location = New System.Drawing.Point(340, 140)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(112, 17)
        Me.lblFolder.TabIndex = 8
        Me.lblFolder.Text = "Project Folder"
        '
        'txtFolder
        '
        Me.txtFolder.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtFolder.Location = New System.Drawing.Point(340, 160)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(355, 23)
        Me.txtFolder.TabIndex = 9
        '
        'btnBrowseFolder
        '
        Me.btnBrowseFolder.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnBrowseFolder.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBrowseFolder.Location = New System.Drawing.Point(700, 159)
        Me.btnBrowseFolder.Name = "btnBrowseFolder"
        Me.btnBrowseFolder.Size = New System.Drawing.Size(40, 25)
        Me.btnBrowseFolder.TabIndex = 10
        Me.btnBrowseFolder.Text = "..."
        Me.btnBrowseFolder.UseVisualStyleBackColor = False
        '
        'lblInnerPath
        '
        Me.lblInnerPath.AutoSize = True
        Me.lblInnerPath.Location = New System.Drawing.Point(340, 192)
        Me.lblInnerPath.Name = "lblInnerPath"
        Me.lblInnerPath.Size = New System.Drawing.Size(152, 17)
        Me.lblInnerPath.TabIndex = 11
        Me.lblInnerPath.Text = "Inner Project Path"
        '
        'txtInnerPath
        '
        Me.txtInnerPath.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtInnerPath.Location = New System.Drawing.Point(340, 212)
        Me.txtInnerPath.Name = "txtInnerPath"
        Me.txtInnerPath.Size = New System.Drawing.Size(400, 23)
        Me.txtInnerPath.TabIndex = 12
        '
        'lblInclusionMode
        '
        Me.lblInclusionMode.AutoSize = True
        Me.lblInclusionMode.Location = New System.Drawing.Point(340, 244)
        Me.lblInclusionMode.Name = "lblInclusionMode"
        Me.lblInclusionMode.Size = New System.Drawing.Size(120, 17)
        Me.lblInclusionMode.TabIndex = 13
        Me.lblInclusionMode.Text = "Inclusion Mode"
        '
        'cmbInclusionMode
        '
        Me.cmbInclusionMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInclusionMode.FormattingEnabled = True
        Me.cmbInclusionMode.Items.AddRange(New Object() {"IncludeAll", "ExcludeAll"})
        Me.cmbInclusionMode.Location = New System.Drawing.Point(340, 264)
        Me.cmbInclusionMode.Name = "cmbInclusionMode"
        Me.cmbInclusionMode.Size = New System.Drawing.Size(200, 25)
        Me.cmbInclusionMode.TabIndex = 14
        '
        'btnExceptions
        '
        Me.btnExceptions.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnExceptions.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnExceptions.Location = New System.Drawing.Point(550, 263)
        Me.btnExceptions.Name = "btnExceptions"
        Me.btnExceptions.Size = New System.Drawing.Size(190, 27)
        Me.btnExceptions.TabIndex = 15
        Me.btnExceptions.Text = "Exceptions ..."
        Me.btnExceptions.UseVisualStyleBackColor = False
        '
        'lblCompression
        '
        Me.lblCompression.AutoSize = True
        Me.lblCompression.Location = New System.Drawing.Point(340, 296)
        Me.lblCompression.Name = "lblCompression"
        Me.lblCompression.Size = New System.Drawing.Size(144, 17)
        Me.lblCompression.TabIndex = 16
        Me.lblCompression.Text = "Compression Level"
        '
        'cmbCompression
        '
        Me.cmbCompression.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCompression.FormattingEnabled = True
        Me.cmbCompression.Items.AddRange(New Object() {"0 - None", "1 - Light", "2 - Medium"})
        Me.cmbCompression.Location = New System.Drawing.Point(340, 316)
        Me.cmbCompression.Name = "cmbCompression"
        Me.cmbCompression.Size = New System.Drawing.Size(200, 25)
        Me.cmbCompression.TabIndex = 17
        '
        'lblShortSequence
        '
        Me.lblShortSequence.AutoSize = True
        Me.lblShortSequence.Location = New System.Drawing.Point(550, 296)
        Me.lblShortSequence.Name = "lblShortSequence"
        Me.lblShortSequence.Size = New System.Drawing.Size(176, 17)
        Me.lblShortSequence.TabIndex = 18
        Me.lblShortSequence.Text = "Shortcut Order (0 = none)"
        '
        'numShortSequence
        '
        Me.numShortSequence.Location = New System.Drawing.Point(550, 316)
        Me.numShortSequence.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numShortSequence.Name = "numShortSequence"
        Me.numShortSequence.Size = New System.Drawing.Size(190, 23)
        Me.numShortSequence.TabIndex = 19
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSave.Location = New System.Drawing.Point(590, 350)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(150, 32)
        Me.btnSave.TabIndex = 20
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'FormManageProjects
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(760, 400)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblHint)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.lblProjects)
        Me.Controls.Add(Me.lstProjects)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblFolder)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.btnBrowseFolder)
        Me.Controls.Add(Me.lblInnerPath)
        Me.Controls.Add(Me.txtInnerPath)
        Me.Controls.Add(Me.lblInclusionMode)
        Me.Controls.Add(Me.cmbInclusionMode)
        Me.Controls.Add(Me.btnExceptions)
        Me.Controls.Add(Me.lblCompression)
        Me.Controls.Add(Me.cmbCompression)
        Me.Controls.Add(Me.lblShortSequence)
        Me.Controls.Add(Me.numShortSequence)
        Me.Controls.Add(Me.btnSave)
        Me.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormManageProjects"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Manage Projects"
        CType(Me.numShortSequence, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblHint As Label
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnDelete As Button
    Friend WithEvents lblProjects As Label
    Friend WithEvents lstProjects As ListBox
    Friend WithEvents lblName As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents lblFolder As Label
    Friend WithEvents txtFolder As TextBox
    Friend WithEvents btnBrowseFolder As Button
    Friend WithEvents lblInnerPath As Label
    Friend WithEvents txtInnerPath As TextBox
    Friend WithEvents lblInclusionMode As Label
    Friend WithEvents cmbInclusionMode As ComboBox
    Friend WithEvents btnExceptions As Button
    Friend WithEvents lblCompression As Label
    Friend WithEvents cmbCompression As ComboBox
    Friend WithEvents lblShortSequence As Label
    Friend WithEvents numShortSequence As NumericUpDown
    Friend WithEvents btnSave As Button
End Class
