<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AsyncMessage
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.txtMessageBox = New System.Windows.Forms.TextBox()
        Me.txtBoxDummy = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtMessageBox
        '
        Me.txtMessageBox.BackColor = System.Drawing.Color.Gray
        Me.txtMessageBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMessageBox.Font = New System.Drawing.Font("JetBrains Mono", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMessageBox.ForeColor = System.Drawing.Color.White
        Me.txtMessageBox.Location = New System.Drawing.Point(27, 20)
        Me.txtMessageBox.Multiline = True
        Me.txtMessageBox.Name = "txtMessageBox"
        Me.txtMessageBox.ReadOnly = True
        Me.txtMessageBox.Size = New System.Drawing.Size(357, 115)
        Me.txtMessageBox.TabIndex = 0
        Me.txtMessageBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBoxDummy
        '
        Me.txtBoxDummy.BackColor = System.Drawing.Color.Gray
        Me.txtBoxDummy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtBoxDummy.Location = New System.Drawing.Point(-98, 3)
        Me.txtBoxDummy.Name = "txtBoxDummy"
        Me.txtBoxDummy.ReadOnly = True
        Me.txtBoxDummy.Size = New System.Drawing.Size(100, 13)
        Me.txtBoxDummy.TabIndex = 1
        '
        'AsyncMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(405, 163)
        Me.Controls.Add(Me.txtBoxDummy)
        Me.Controls.Add(Me.txtMessageBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "AsyncMessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AsyncMessage"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtMessageBox As TextBox
    Friend WithEvents txtBoxDummy As TextBox
End Class
