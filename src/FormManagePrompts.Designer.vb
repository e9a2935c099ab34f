<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormManagePrompts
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormManagePrompts))
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnMoveDown = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnSavePrompt = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnDeletePrompt = New System.Windows.Forms.Button()
        Me.btnAddPrompt = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPrepromptName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstPrePrompts = New System.Windows.Forms.ListBox()
        Me.cbProjects = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkIsUniversal = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtPromptContent = New PromptFusion.FlatRichTextBox()
        Me.SuspendLayout()
        '
        'btnMoveUp
        '
        Me.btnMoveUp.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnMoveUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnMoveUp.Font = New System.Drawing.Font("JetBrains Mono", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMoveUp.Image = My.Resources.Resources.up
        Me.btnMoveUp.Location = New System.Drawing.Point(364, 210)
        Me.btnMoveUp.Margin = New System.Windows.Forms.Padding(1)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(24, 15)
        Me.btnMoveUp.TabIndex = 56
        Me.btnMoveUp.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMoveUp.UseVisualStyleBackColor = False
        '
        'ToolTip2
        '
        '
        'btnMoveDown
        '
        Me.btnMoveDown.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnMoveDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnMoveDown.Font = New System.Drawing.Font("JetBrains Mono", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMoveDown.Image = My.Resources.Resources.down
        Me.btnMoveDown.Location = New System.Drawing.Point(391, 210)
        Me.btnMoveDown.Margin = New System.Windows.Forms.Padding(1)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(24, 15)
        Me.btnMoveDown.TabIndex = 57
        Me.btnMoveDown.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMoveDown.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.DimGray
        Me.Label7.Location = New System.Drawing.Point(15, 36)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(903, 43)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "Select a Project, and then Add, Delete or Modify a Saved Pre-prompt"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(439, 313)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(368, 17)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "Write or paste the contents of the Pre-prompt"
        '
        'btnSavePrompt
        '
        Me.btnSavePrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSavePrompt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSavePrompt.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSavePrompt.Location = New System.Drawing.Point(435, 487)
        Me.btnSavePrompt.Name = "btnSavePrompt"
        Me.btnSavePrompt.Size = New System.Drawing.Size(150, 32)
        Me.btnSavePrompt.TabIndex = 53
        Me.btnSavePrompt.Text = "Save Prompt"
        Me.btnSavePrompt.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(439, 292)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(152, 17)
        Me.Label5.TabIndex = 52
        Me.Label5.Text = "Pre-prompt Content"
        '
        'btnDeletePrompt
        '
        Me.btnDeletePrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnDeletePrompt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDeletePrompt.Font = New System.Drawing.Font("JetBrains Mono", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeletePrompt.Location = New System.Drawing.Point(77, 165)
        Me.btnDeletePrompt.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnDeletePrompt.Name = "btnDeletePrompt"
        Me.btnDeletePrompt.Size = New System.Drawing.Size(53, 28)
        Me.btnDeletePrompt.TabIndex = 48
        Me.btnDeletePrompt.Text = "-"
        Me.btnDeletePrompt.UseVisualStyleBackColor = False
        '
        'btnAddPrompt
        '
        Me.btnAddPrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAddPrompt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddPrompt.Font = New System.Drawing.Font("JetBrains Mono", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddPrompt.Location = New System.Drawing.Point(16, 165)
        Me.btnAddPrompt.Margin = New System.Windows.Forms.Padding(1)
        Me.btnAddPrompt.Name = "btnAddPrompt"
        Me.btnAddPrompt.Size = New System.Drawing.Size(53, 28)
        Me.btnAddPrompt.TabIndex = 47
        Me.btnAddPrompt.Text = "+"
        Me.btnAddPrompt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAddPrompt.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(439, 232)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 17)
        Me.Label3.TabIndex = 46
        Me.Label3.Text = "Pre-prompt Title"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(18, 210)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 16)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "List of Pre-prompts"
        '
        'txtPrepromptName
        '
        Me.txtPrepromptName.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtPrepromptName.Font = New System.Drawing.Font("JetBrains Mono", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrepromptName.Location = New System.Drawing.Point(435, 253)
        Me.txtPrepromptName.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtPrepromptName.Name = "txtPrepromptName"
        Me.txtPrepromptName.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtPrepromptName.Size = New System.Drawing.Size(486, 27)
        Me.txtPrepromptName.TabIndex = 44
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("JetBrains Mono", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(380, 21)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Add, Delete, Modify Saved Pre-prompts"
        '
        'lstPrePrompts
        '
        Me.lstPrePrompts.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lstPrePrompts.Font = New System.Drawing.Font("JetBrains Mono", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPrePrompts.FormattingEnabled = True
        Me.lstPrePrompts.ItemHeight = 19
        Me.lstPrePrompts.Location = New System.Drawing.Point(16, 230)
        Me.lstPrePrompts.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lstPrePrompts.Name = "lstPrePrompts"
        Me.lstPrePrompts.Size = New System.Drawing.Size(403, 289)
        Me.lstPrePrompts.TabIndex = 42
        '
        'cbProjects
        '
        Me.cbProjects.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbProjects.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbProjects.FormattingEnabled = True
        Me.cbProjects.Items.AddRange(New Object() {"Level 0 - No Prompt Compression", "Level 1 - Medium Prompt Compression", "Level 2 - Ultra Prompt Compression"})
        Me.cbProjects.Location = New System.Drawing.Point(16, 99)
        Me.cbProjects.Name = "cbProjects"
        Me.cbProjects.Size = New System.Drawing.Size(272, 24)
        Me.cbProjects.TabIndex = 58
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(13, 79)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(152, 17)
        Me.Label8.TabIndex = 59
        Me.Label8.Text = "Select the Project"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.DimGray
        Me.Label9.Location = New System.Drawing.Point(295, 102)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 17)
        Me.Label9.TabIndex = 60
        Me.Label9.Text = "OR"
        '
        'chkIsUniversal
        '
        Me.chkIsUniversal.AutoSize = True
        Me.chkIsUniversal.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIsUniversal.ForeColor = System.Drawing.Color.Black
        Me.chkIsUniversal.Location = New System.Drawing.Point(326, 100)
        Me.chkIsUniversal.Name = "chkIsUniversal"
        Me.chkIsUniversal.Size = New System.Drawing.Size(187, 21)
        Me.chkIsUniversal.TabIndex = 61
        Me.chkIsUniversal.Text = "Universal Pre-prompt"
        Me.chkIsUniversal.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.DimGray
        Me.Label10.Location = New System.Drawing.Point(343, 124)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(360, 43)
        Me.Label10.TabIndex = 62
        Me.Label10.Text = "Select this if this pre-prompt is universal, and can be used across projects."
        '
        'txtPromptContent
        '
        Me.txtPromptContent.BackColor = System.Drawing.Color.White
        Me.txtPromptContent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPromptContent.Font = New System.Drawing.Font("JetBrains Mono", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPromptContent.Location = New System.Drawing.Point(435, 339)
        Me.txtPromptContent.Name = "txtPromptContent"
        Me.txtPromptContent.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtPromptContent.Size = New System.Drawing.Size(486, 133)
        Me.txtPromptContent.TabIndex = 63
        Me.txtPromptContent.Text = ""
        '
        'FormManagePrompts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(937, 538)
        Me.Controls.Add(Me.txtPromptContent)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.chkIsUniversal)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cbProjects)
        Me.Controls.Add(Me.btnMoveUp)
        Me.Controls.Add(Me.btnMoveDown)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnSavePrompt)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnDeletePrompt)
        Me.Controls.Add(Me.btnAddPrompt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPrepromptName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstPrePrompts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormManagePrompts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Manage Saved Pre-prompts"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnMoveUp As Button
    Friend WithEvents ToolTip2 As ToolTip
    Friend WithEvents btnMoveDown As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents btnSavePrompt As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents btnDeletePrompt As Button
    Friend WithEvents btnAddPrompt As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtPrepromptName As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lstPrePrompts As ListBox
    Friend WithEvents cbProjects As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents chkIsUniversal As CheckBox
    Friend WithEvents Label10 As Label
    Friend WithEvents txtPromptContent As FlatRichTextBox
End Class
