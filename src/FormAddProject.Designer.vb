<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAddProject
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

    Friend WithEvents lblProjectName As Label
    Friend WithEvents txtProjectName As TextBox
    Friend WithEvents lblProjectType As Label
    Friend WithEvents chkAddShortcut As CheckBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents chkUseCurrentProject As CheckBox
    Friend WithEvents chkClearProjectDir As CheckBox
    Friend WithEvents cboProjectType As System.Windows.Forms.ComboBox

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblProjectName = New System.Windows.Forms.Label()
        Me.txtProjectName = New System.Windows.Forms.TextBox()
        Me.lblProjectType = New System.Windows.Forms.Label()
        Me.chkAddShortcut = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkUseCurrentProject = New System.Windows.Forms.CheckBox()
        Me.chkClearProjectDir = New System.Windows.Forms.CheckBox()
        Me.cboProjectType = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'lblProjectName
        '
        Me.lblProjectName.AutoSize = True
        Me.lblProjectName.Location = New System.Drawing.Point(16, 20)
        Me.lblProjectName.Name = "lblProjectName"
        Me.lblProjectName.Size = New System.Drawing.Size(91, 16)
        Me.lblProjectName.TabIndex = 0
        Me.lblProjectName.Text = "Project Name"
        '
        'txtProjectName
        '
        Me.txtProjectName.Location = New System.Drawing.Point(16, 40)
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.Size = New System.Drawing.Size(418, 23)
        Me.txtProjectName.TabIndex = 1
        '
        'lblProjectType
        '
        Me.lblProjectType.AutoSize = True
        Me.lblProjectType.Location = New System.Drawing.Point(16, 80)
        Me.lblProjectType.Name = "lblProjectType"
        Me.lblProjectType.Size = New System.Drawing.Size(91, 16)
        Me.lblProjectType.TabIndex = 2
        Me.lblProjectType.Text = "Project Type"
        '
        'chkAddShortcut
        '
        Me.chkAddShortcut.AutoSize = True
        Me.chkAddShortcut.Location = New System.Drawing.Point(16, 140)
        Me.chkAddShortcut.Name = "chkAddShortcut"
        Me.chkAddShortcut.Size = New System.Drawing.Size(222, 20)
        Me.chkAddShortcut.TabIndex = 4
        Me.chkAddShortcut.Text = "Add project to shortcut list"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOK.Location = New System.Drawing.Point(16, 280)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(174, 30)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "Add"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Location = New System.Drawing.Point(196, 280)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 30)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'chkUseCurrentProject
        '
        Me.chkUseCurrentProject.AutoSize = True
        Me.chkUseCurrentProject.Location = New System.Drawing.Point(16, 180)
        Me.chkUseCurrentProject.Name = "chkUseCurrentProject"
        Me.chkUseCurrentProject.Size = New System.Drawing.Size(369, 20)
        Me.chkUseCurrentProject.TabIndex = 5
        Me.chkUseCurrentProject.Text = "Use the current project directory (may overwrite)"
        Me.chkUseCurrentProject.UseVisualStyleBackColor = True
        '
        'chkClearProjectDir
        '
        Me.chkClearProjectDir.AutoSize = True
        Me.chkClearProjectDir.Enabled = False
        Me.chkClearProjectDir.Font = New System.Drawing.Font("JetBrains Mono", 8.249999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClearProjectDir.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.chkClearProjectDir.Location = New System.Drawing.Point(16, 206)
        Me.chkClearProjectDir.Name = "chkClearProjectDir"
        Me.chkClearProjectDir.Size = New System.Drawing.Size(418, 18)
        Me.chkClearProjectDir.TabIndex = 6
        Me.chkClearProjectDir.Text = "Clear the current project directory (Deletes all files!)"
        Me.chkClearProjectDir.UseVisualStyleBackColor = True
        '
        'cboProjectType
        '
        Me.cboProjectType.FormattingEnabled = True
        Me.cboProjectType.Location = New System.Drawing.Point(16, 100)
        Me.cboProjectType.Name = "cboProjectType"
        Me.cboProjectType.Size = New System.Drawing.Size(418, 24)
        Me.cboProjectType.TabIndex = 3
        '
        'FormAddProject
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(450, 332)
        Me.Controls.Add(Me.cboProjectType)
        Me.Controls.Add(Me.chkClearProjectDir)
        Me.Controls.Add(Me.chkUseCurrentProject)
        Me.Controls.Add(Me.lblProjectName)
        Me.Controls.Add(Me.txtProjectName)
        Me.Controls.Add(Me.lblProjectType)
        Me.Controls.Add(Me.chkAddShortcut)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("JetBrains Mono", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAddProject"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add New Project ..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
