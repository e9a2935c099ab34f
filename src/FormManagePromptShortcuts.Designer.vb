<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormManagePromptShortcuts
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
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.btnMoveDown = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnSavePrompt = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPromptContent = New System.Windows.Forms.TextBox()
        Me.btnDeletePrompt = New System.Windows.Forms.Button()
        Me.btnAddPrompt = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstPromptShortcuts = New System.Windows.Forms.ListBox()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'btnMoveUp
        '
        Me.btnMoveUp.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnMoveUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnMoveUp.Font = New System.Drawing.Font("JetBrains Mono", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMoveUp.Image = My.Resources.Resources.up
        Me.btnMoveUp.Location = New System.Drawing.Point(365, 133)
        Me.btnMoveUp.Margin = New System.Windows.Forms.Padding(1)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(24, 15)
        Me.btnMoveUp.TabIndex = 75
        Me.btnMoveUp.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMoveUp.UseVisualStyleBackColor = False
        '
        'btnMoveDown
        '
        Me.btnMoveDown.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnMoveDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnMoveDown.Font = New System.Drawing.Font("JetBrains Mono", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMoveDown.Image = My.Resources.Resources.down
        Me.btnMoveDown.Location = New System.Drawing.Point(392, 133)
        Me.btnMoveDown.Margin = New System.Windows.Forms.Padding(1)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(24, 15)
        Me.btnMoveDown.TabIndex = 76
        Me.btnMoveDown.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMoveDown.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.DimGray
        Me.Label7.Location = New System.Drawing.Point(16, 39)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(903, 43)
        Me.Label7.TabIndex = 74
        Me.Label7.Text = "Select a Project, and then Add, Delete or Modify a Prompt Shorcut. Maximum of 5 P" &
    "rompt Shorcuts allowed."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(440, 177)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(408, 17)
        Me.Label6.TabIndex = 73
        Me.Label6.Text = "Write or paste the contents of the Prompt Shortcut"
        '
        'btnSavePrompt
        '
        Me.btnSavePrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSavePrompt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSavePrompt.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSavePrompt.Location = New System.Drawing.Point(436, 277)
        Me.btnSavePrompt.Name = "btnSavePrompt"
        Me.btnSavePrompt.Size = New System.Drawing.Size(150, 32)
        Me.btnSavePrompt.TabIndex = 72
        Me.btnSavePrompt.Text = "Save Prompt"
        Me.btnSavePrompt.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("JetBrains Mono", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(440, 156)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 17)
        Me.Label5.TabIndex = 71
        Me.Label5.Text = "Prompt Content"
        '
        'txtPromptContent
        '
        Me.txtPromptContent.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtPromptContent.Font = New System.Drawing.Font("JetBrains Mono", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPromptContent.Location = New System.Drawing.Point(436, 199)
        Me.txtPromptContent.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtPromptContent.Multiline = True
        Me.txtPromptContent.Name = "txtPromptContent"
        Me.txtPromptContent.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtPromptContent.Size = New System.Drawing.Size(486, 56)
        Me.txtPromptContent.TabIndex = 70
        '
        'btnDeletePrompt
        '
        Me.btnDeletePrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnDeletePrompt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDeletePrompt.Font = New System.Drawing.Font("JetBrains Mono", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeletePrompt.Location = New System.Drawing.Point(78, 88)
        Me.btnDeletePrompt.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnDeletePrompt.Name = "btnDeletePrompt"
        Me.btnDeletePrompt.Size = New System.Drawing.Size(53, 28)
        Me.btnDeletePrompt.TabIndex = 69
        Me.btnDeletePrompt.Text = "-"
        Me.btnDeletePrompt.UseVisualStyleBackColor = False
        '
        'btnAddPrompt
        '
        Me.btnAddPrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAddPrompt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddPrompt.Font = New System.Drawing.Font("JetBrains Mono", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddPrompt.Location = New System.Drawing.Point(17, 88)
        Me.btnAddPrompt.Margin = New System.Windows.Forms.Padding(1)
        Me.btnAddPrompt.Name = "btnAddPrompt"
        Me.btnAddPrompt.Size = New System.Drawing.Size(53, 28)
        Me.btnAddPrompt.TabIndex = 68
        Me.btnAddPrompt.Text = "+"
        Me.btnAddPrompt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAddPrompt.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("JetBrains Mono", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(19, 133)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(175, 16)
        Me.Label2.TabIndex = 66
        Me.Label2.Text = "List of Prompt Shortcuts" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("JetBrains Mono", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(370, 21)
        Me.Label1.TabIndex = 64
        Me.Label1.Text = "Add, Delete, Modify Prompt Shortcuts"
        '
        'lstPromptShortcuts
        '
        Me.lstPromptShortcuts.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lstPromptShortcuts.Font = New System.Drawing.Font("JetBrains Mono", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPromptShortcuts.FormattingEnabled = True
        Me.lstPromptShortcuts.ItemHeight = 19
        Me.lstPromptShortcuts.Location = New System.Drawing.Point(17, 153)
        Me.lstPromptShortcuts.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lstPromptShortcuts.Name = "lstPromptShortcuts"
        Me.lstPromptShortcuts.Size = New System.Drawing.Size(403, 156)
        Me.lstPromptShortcuts.TabIndex = 63
        '
        'FormManagePromptShortcuts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(941, 332)
        Me.Controls.Add(Me.btnMoveUp)
        Me.Controls.Add(Me.btnMoveDown)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnSavePrompt)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtPromptContent)
        Me.Controls.Add(Me.btnDeletePrompt)
        Me.Controls.Add(Me.btnAddPrompt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstPromptShortcuts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormManagePromptShortcuts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Manage Prompt Shortcuts"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnMoveUp As Button
    Friend WithEvents btnMoveDown As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents btnSavePrompt As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents txtPromptContent As TextBox
    Friend WithEvents btnDeletePrompt As Button
    Friend WithEvents btnAddPrompt As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lstPromptShortcuts As ListBox
    Friend WithEvents ToolTip2 As ToolTip
End Class
