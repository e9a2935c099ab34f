<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInclusionsExclusions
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
        Me.lblFileExtensions = New System.Windows.Forms.Label()
        Me.lstFileExtensions = New System.Windows.Forms.ListBox()
        Me.lblAddExtension = New System.Windows.Forms.Label()
        Me.txtAddExtension = New System.Windows.Forms.TextBox()
        Me.btnAddExtension = New System.Windows.Forms.Button()
        Me.btnAddFromLibrary = New System.Windows.Forms.Button()
        Me.lblSpecificFiles = New System.Windows.Forms.Label()
        Me.lstSpecificFiles = New System.Windows.Forms.ListBox()
        Me.lblFolders = New System.Windows.Forms.Label()
        Me.lstFolders = New System.Windows.Forms.ListBox()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.btnDeleteExtensions = New System.Windows.Forms.Button()
        Me.btnDeleteFiles = New System.Windows.Forms.Button()
        Me.btnDeleteFolders = New System.Windows.Forms.Button()
        Me.btnSelectAllExtensions = New System.Windows.Forms.Button()
        Me.btnSelectAllFiles = New System.Windows.Forms.Button()
        Me.btnSelectAllFolders = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblFileExtensions
        '
        Me.lblFileExtensions.AutoSize = True
        Me.lblFileExtensions.Location = New System.Drawing.Point(14, 60)
        Me.lblFileExtensions.Name = "lblFileExtensions"
        Me.lblFileExtensions.Size = New System.Drawing.Size(208, 17)
        Me.lblFileExtensions.TabIndex = 0
        Me.lblFileExtensions.Text = "Excluded file extensions:"
        '
        'lstFileExtensions
        '
        Me.lstFileExtensions.FormattingEnabled = True
        Me.lstFileExtensions.ItemHeight = 17
        Me.lstFileExtensions.Location = New System.Drawing.Point(17, 80)
        Me.lstFileExtensions.Name = "lstFileExtensions"
        Me.lstFileExtensions.ScrollAlwaysVisible = True
        Me.lstFileExtensions.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstFileExtensions.Size = New System.Drawing.Size(430, 72)
        Me.lstFileExtensions.TabIndex = 1
        '
        'lblAddExtension
        '
        Me.lblAddExtension.AutoSize = True
        Me.lblAddExtension.Location = New System.Drawing.Point(16, 165)
        Me.lblAddExtension.Name = "lblAddExtension"
        Me.lblAddExtension.Size = New System.Drawing.Size(120, 17)
        Me.lblAddExtension.TabIndex = 2
        Me.lblAddExtension.Text = "Add extension:"
        '
        'txtAddExtension
        '
        Me.txtAddExtension.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddExtension.Location = New System.Drawing.Point(133, 161)
        Me.txtAddExtension.Name = "txtAddExtension"
        Me.txtAddExtension.Size = New System.Drawing.Size(120, 23)
        Me.txtAddExtension.TabIndex = 3
        '
        'btnAddExtension
        '
        Me.btnAddExtension.Location = New System.Drawing.Point(259, 160)
        Me.btnAddExtension.Name = "btnAddExtension"
        Me.btnAddExtension.Size = New System.Drawing.Size(75, 25)
        Me.btnAddExtension.TabIndex = 4
        Me.btnAddExtension.Text = "Add"
        Me.btnAddExtension.UseVisualStyleBackColor = True
        '
        'btnAddFromLibrary
        '
        Me.btnAddFromLibrary.Location = New System.Drawing.Point(340, 160)
        Me.btnAddFromLibrary.Name = "btnAddFromLibrary"
        Me.btnAddFromLibrary.Size = New System.Drawing.Size(107, 25)
        Me.btnAddFromLibrary.TabIndex = 5
        Me.btnAddFromLibrary.Text = "From list …"
        Me.btnAddFromLibrary.UseVisualStyleBackColor = True
        '
        'lblSpecificFiles
        '
        Me.lblSpecificFiles.AutoSize = True
        Me.lblSpecificFiles.Location = New System.Drawing.Point(14, 205)
        Me.lblSpecificFiles.Name = "lblSpecificFiles"
        Me.lblSpecificFiles.Size = New System.Drawing.Size(200, 17)
        Me.lblSpecificFiles.TabIndex = 6
        Me.lblSpecificFiles.Text = "Excluded specific files:"
        '
        'lstSpecificFiles
        '
        Me.lstSpecificFiles.FormattingEnabled = True
        Me.lstSpecificFiles.ItemHeight = 17
        Me.lstSpecificFiles.Location = New System.Drawing.Point(17, 225)
        Me.lstSpecificFiles.Name = "lstSpecificFiles"
        Me.lstSpecificFiles.ScrollAlwaysVisible = True
        Me.lstSpecificFiles.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSpecificFiles.Size = New System.Drawing.Size(430, 106)
        Me.lstSpecificFiles.TabIndex = 7
        '
        'lblFolders
        '
        Me.lblFolders.AutoSize = True
        Me.lblFolders.Location = New System.Drawing.Point(14, 350)
        Me.lblFolders.Name = "lblFolders"
        Me.lblFolders.Size = New System.Drawing.Size(144, 17)
        Me.lblFolders.TabIndex = 8
        Me.lblFolders.Text = "Excluded folders:"
        '
        'lstFolders
        '
        Me.lstFolders.FormattingEnabled = True
        Me.lstFolders.ItemHeight = 17
        Me.lstFolders.Location = New System.Drawing.Point(17, 370)
        Me.lstFolders.Name = "lstFolders"
        Me.lstFolders.ScrollAlwaysVisible = True
        Me.lstFolders.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstFolders.Size = New System.Drawing.Size(430, 106)
        Me.lstFolders.TabIndex = 9
        '
        'lblInstructions
        '
        Me.lblInstructions.AutoSize = True
        Me.lblInstructions.Font = New System.Drawing.Font("JetBrains Mono", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstructions.ForeColor = System.Drawing.Color.DimGray
        Me.lblInstructions.Location = New System.Drawing.Point(14, 16)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(392, 14)
        Me.lblInstructions.TabIndex = 10
        Me.lblInstructions.Text = "View and manage inclusions/exclusions for this project."
        '
        'btnDeleteExtensions
        '
        Me.btnDeleteExtensions.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnDeleteExtensions.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDeleteExtensions.Location = New System.Drawing.Point(453, 80)
        Me.btnDeleteExtensions.Name = "btnDeleteExtensions"
        Me.btnDeleteExtensions.Size = New System.Drawing.Size(100, 25)
        Me.btnDeleteExtensions.TabIndex = 11
        Me.btnDeleteExtensions.Text = "Delete"
        Me.btnDeleteExtensions.UseVisualStyleBackColor = False
        '
        'btnDeleteFiles
        '
        Me.btnDeleteFiles.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnDeleteFiles.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDeleteFiles.Location = New System.Drawing.Point(453, 225)
        Me.btnDeleteFiles.Name = "btnDeleteFiles"
        Me.btnDeleteFiles.Size = New System.Drawing.Size(100, 25)
        Me.btnDeleteFiles.TabIndex = 12
        Me.btnDeleteFiles.Text = "Delete"
        Me.btnDeleteFiles.UseVisualStyleBackColor = False
        '
        'btnDeleteFolders
        '
        Me.btnDeleteFolders.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnDeleteFolders.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDeleteFolders.Location = New System.Drawing.Point(453, 370)
        Me.btnDeleteFolders.Name = "btnDeleteFolders"
        Me.btnDeleteFolders.Size = New System.Drawing.Size(100, 25)
        Me.btnDeleteFolders.TabIndex = 13
        Me.btnDeleteFolders.Text = "Delete"
        Me.btnDeleteFolders.UseVisualStyleBackColor = False
        '
        'btnSelectAllExtensions
        '
        Me.btnSelectAllExtensions.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSelectAllExtensions.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSelectAllExtensions.Font = New System.Drawing.Font("JetBrains Mono", 8.25!)
        Me.btnSelectAllExtensions.Location = New System.Drawing.Point(453, 111)
        Me.btnSelectAllExtensions.Name = "btnSelectAllExtensions"
        Me.btnSelectAllExtensions.Size = New System.Drawing.Size(100, 25)
        Me.btnSelectAllExtensions.TabIndex = 14
        Me.btnSelectAllExtensions.Text = "Select All"
        Me.btnSelectAllExtensions.UseVisualStyleBackColor = False
        '
        'btnSelectAllFiles
        '
        Me.btnSelectAllFiles.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSelectAllFiles.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSelectAllFiles.Font = New System.Drawing.Font("JetBrains Mono", 8.25!)
        Me.btnSelectAllFiles.Location = New System.Drawing.Point(453, 256)
        Me.btnSelectAllFiles.Name = "btnSelectAllFiles"
        Me.btnSelectAllFiles.Size = New System.Drawing.Size(100, 25)
        Me.btnSelectAllFiles.TabIndex = 15
        Me.btnSelectAllFiles.Text = "Select All"
        Me.btnSelectAllFiles.UseVisualStyleBackColor = False
        '
        'btnSelectAllFolders
        '
        Me.btnSelectAllFolders.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSelectAllFolders.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSelectAllFolders.Font = New System.Drawing.Font("JetBrains Mono", 8.25!)
        Me.btnSelectAllFolders.Location = New System.Drawing.Point(453, 401)
        Me.btnSelectAllFolders.Name = "btnSelectAllFolders"
        Me.btnSelectAllFolders.Size = New System.Drawing.Size(100, 25)
        Me.btnSelectAllFolders.TabIndex = 16
        Me.btnSelectAllFolders.Text = "Select All"
        Me.btnSelectAllFolders.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(379, 514)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(84, 32)
        Me.btnOK.TabIndex = 17
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(469, 514)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 32)
        Me.btnCancel.TabIndex = 18
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'FormInclusionsExclusions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(572, 558)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnSelectAllFolders)
        Me.Controls.Add(Me.btnSelectAllFiles)
        Me.Controls.Add(Me.btnSelectAllExtensions)
        Me.Controls.Add(Me.btnDeleteFolders)
        Me.Controls.Add(Me.btnDeleteFiles)
        Me.Controls.Add(Me.btnDeleteExtensions)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.lstFolders)
        Me.Controls.Add(Me.lblFolders)
        Me.Controls.Add(Me.lstSpecificFiles)
        Me.Controls.Add(Me.lblSpecificFiles)
        Me.Controls.Add(Me.btnAddFromLibrary)
        Me.Controls.Add(Me.btnAddExtension)
        Me.Controls.Add(Me.txtAddExtension)
        Me.Controls.Add(Me.lblAddExtension)
        Me.Controls.Add(Me.lstFileExtensions)
        Me.Controls.Add(Me.lblFileExtensions)
        Me.Font = New System.Drawing.Font("JetBrains Mono", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormInclusionsExclusions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "File and Folder Inclusions/Exclusions"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblFileExtensions As Label
    Friend WithEvents lstFileExtensions As ListBox
    Friend WithEvents lblAddExtension As Label
    Friend WithEvents txtAddExtension As TextBox
    Friend WithEvents btnAddExtension As Button
    Friend WithEvents btnAddFromLibrary As Button
    Friend WithEvents lblSpecificFiles As Label
    Friend WithEvents lstSpecificFiles As ListBox
    Friend WithEvents lblFolders As Label
    Friend WithEvents lstFolders As ListBox
    Friend WithEvents lblInstructions As Label
    Friend WithEvents btnDeleteExtensions As Button
    Friend WithEvents btnDeleteFiles As Button
    Friend WithEvents btnDeleteFolders As Button
    Friend WithEvents btnSelectAllExtensions As Button
    Friend WithEvents btnSelectAllFiles As Button
    Friend WithEvents btnSelectAllFolders As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
