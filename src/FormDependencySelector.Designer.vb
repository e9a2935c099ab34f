<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDependencySelector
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
        Me.MainTable = New System.Windows.Forms.TableLayoutPanel()
        Me.PnlTop = New System.Windows.Forms.FlowLayoutPanel()
        Me.LnkSelectAll = New System.Windows.Forms.LinkLabel()
        Me.LnkUnselectAll = New System.Windows.Forms.LinkLabel()
        Me.RbMethod1 = New System.Windows.Forms.RadioButton()
        Me.RbMethod2 = New System.Windows.Forms.RadioButton()
        Me.SplitMain = New System.Windows.Forms.SplitContainer()
        Me.LeftPane = New System.Windows.Forms.TableLayoutPanel()
        Me.LblExtensions = New System.Windows.Forms.Label()
        Me.PnlExtensions = New System.Windows.Forms.FlowLayoutPanel()
        Me.TableDependencies = New System.Windows.Forms.TableLayoutPanel()
        Me.PnlSort = New System.Windows.Forms.FlowLayoutPanel()
        Me.LblSortBy = New System.Windows.Forms.Label()
        Me.RbSortByAppearance = New System.Windows.Forms.RadioButton()
        Me.RbSortByExt = New System.Windows.Forms.RadioButton()
        Me.RbSortByRelativePath = New System.Windows.Forms.RadioButton()
        Me.ClbDependencies = New System.Windows.Forms.CheckedListBox()
        Me.PnlBottom = New System.Windows.Forms.Panel()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.MainTable.SuspendLayout()
        Me.PnlTop.SuspendLayout()
        CType(Me.SplitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitMain.Panel1.SuspendLayout()
        Me.SplitMain.Panel2.SuspendLayout()
        Me.SplitMain.SuspendLayout()
        Me.LeftPane.SuspendLayout()
        Me.TableDependencies.SuspendLayout()
        Me.PnlSort.SuspendLayout()
        Me.PnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainTable
        '
        Me.MainTable.ColumnCount = 1
        Me.MainTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainTable.Controls.Add(Me.PnlTop, 0, 0)
        Me.MainTable.Controls.Add(Me.SplitMain, 0, 1)
        Me.MainTable.Controls.Add(Me.PnlBottom, 0, 2)
        Me.MainTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTable.Location = New System.Drawing.Point(0, 0)
        Me.MainTable.Name = "MainTable"
        Me.MainTable.Padding = New System.Windows.Forms.Padding(10)
        Me.MainTable.RowCount = 3
        Me.MainTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.MainTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.MainTable.Size = New System.Drawing.Size(734, 511)
        Me.MainTable.TabIndex = 0
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.LnkSelectAll)
        Me.PnlTop.Controls.Add(Me.LnkUnselectAll)
        Me.PnlTop.Controls.Add(Me.RbMethod1)
        Me.PnlTop.Controls.Add(Me.RbMethod2)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlTop.Location = New System.Drawing.Point(13, 13)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.PnlTop.Size = New System.Drawing.Size(708, 29)
        Me.PnlTop.TabIndex = 0
        '
        'LnkSelectAll
        '
        Me.LnkSelectAll.AutoSize = True
        Me.LnkSelectAll.Location = New System.Drawing.Point(0, 5)
        Me.LnkSelectAll.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.LnkSelectAll.Name = "LnkSelectAll"
        Me.LnkSelectAll.Size = New System.Drawing.Size(51, 13)
        Me.LnkSelectAll.TabIndex = 0
        Me.LnkSelectAll.TabStop = True
        Me.LnkSelectAll.Text = "Select All"
        '
        'LnkUnselectAll
        '
        Me.LnkUnselectAll.AutoSize = True
        Me.LnkUnselectAll.Location = New System.Drawing.Point(64, 5)
        Me.LnkUnselectAll.Margin = New System.Windows.Forms.Padding(3, 0, 20, 0)
        Me.LnkUnselectAll.Name = "LnkUnselectAll"
        Me.LnkUnselectAll.Size = New System.Drawing.Size(63, 13)
        Me.LnkUnselectAll.TabIndex = 1
        Me.LnkUnselectAll.TabStop = True
        Me.LnkUnselectAll.Text = "Unselect All"
        '
        'RbMethod1
        '
        Me.RbMethod1.AutoSize = True
        Me.RbMethod1.Checked = True
        Me.RbMethod1.Location = New System.Drawing.Point(150, 8)
        Me.RbMethod1.Name = "RbMethod1"
        Me.RbMethod1.Size = New System.Drawing.Size(70, 17)
        Me.RbMethod1.TabIndex = 2
        Me.RbMethod1.TabStop = True
        Me.RbMethod1.Text = "Method 1"
        Me.RbMethod1.UseVisualStyleBackColor = True
        '
        'RbMethod2
        '
        Me.RbMethod2.AutoSize = True
        Me.RbMethod2.Location = New System.Drawing.Point(226, 8)
        Me.RbMethod2.Name = "RbMethod2"
        Me.RbMethod2.Size = New System.Drawing.Size(189, 17)
        Me.RbMethod2.TabIndex = 3
        Me.RbMethod2.Text = "Method 2 (restrictive; more reliable)"
        Me.RbMethod2.UseVisualStyleBackColor = True
        '
        'SplitMain
        '
        Me.SplitMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitMain.Location = New System.Drawing.Point(13, 48)
        Me.SplitMain.Name = "SplitMain"
        '
        'SplitMain.Panel1
        '
        Me.SplitMain.Panel1.Controls.Add(Me.LeftPane)
        '
        'SplitMain.Panel2
        '
        Me.SplitMain.Panel2.Controls.Add(Me.TableDependencies)
        Me.SplitMain.Size = New System.Drawing.Size(708, 405)
        Me.SplitMain.SplitterDistance = 200
        Me.SplitMain.TabIndex = 1
        '
        'LeftPane
        '
        Me.LeftPane.ColumnCount = 1
        Me.LeftPane.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LeftPane.Controls.Add(Me.LblExtensions, 0, 0)
        Me.LeftPane.Controls.Add(Me.PnlExtensions, 0, 1)
        Me.LeftPane.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LeftPane.Location = New System.Drawing.Point(0, 0)
        Me.LeftPane.Name = "LeftPane"
        Me.LeftPane.RowCount = 2
        Me.LeftPane.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.LeftPane.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LeftPane.Size = New System.Drawing.Size(198, 403)
        Me.LeftPane.TabIndex = 0
        '
        'LblExtensions
        '
        Me.LblExtensions.AutoSize = True
        Me.LblExtensions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblExtensions.Location = New System.Drawing.Point(3, 6)
        Me.LblExtensions.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.LblExtensions.Name = "LblExtensions"
        Me.LblExtensions.Size = New System.Drawing.Size(192, 15)
        Me.LblExtensions.TabIndex = 0
        Me.LblExtensions.Text = "Filter by extension:"
        '
        'PnlExtensions
        '
        Me.PnlExtensions.AutoScroll = True
        Me.PnlExtensions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlExtensions.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.PnlExtensions.Location = New System.Drawing.Point(3, 27)
        Me.PnlExtensions.Name = "PnlExtensions"
        Me.PnlExtensions.Size = New System.Drawing.Size(192, 373)
        Me.PnlExtensions.TabIndex = 1
        Me.PnlExtensions.WrapContents = False
        '
        'TableDependencies
        '
        Me.TableDependencies.ColumnCount = 1
        Me.TableDependencies.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableDependencies.Controls.Add(Me.PnlSort, 0, 0)
        Me.TableDependencies.Controls.Add(Me.ClbDependencies, 0, 1)
        Me.TableDependencies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableDependencies.Location = New System.Drawing.Point(0, 0)
        Me.TableDependencies.Name = "TableDependencies"
        Me.TableDependencies.RowCount = 2
        Me.TableDependencies.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableDependencies.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableDependencies.Size = New System.Drawing.Size(502, 403)
        Me.TableDependencies.TabIndex = 0
        '
        'PnlSort
        '
        Me.PnlSort.Controls.Add(Me.LblSortBy)
        Me.PnlSort.Controls.Add(Me.RbSortByAppearance)
        Me.PnlSort.Controls.Add(Me.RbSortByExt)
        Me.PnlSort.Controls.Add(Me.RbSortByRelativePath)
        Me.PnlSort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlSort.Location = New System.Drawing.Point(3, 3)
        Me.PnlSort.Name = "PnlSort"
        Me.PnlSort.Size = New System.Drawing.Size(496, 24)
        Me.PnlSort.TabIndex = 0
        '
        'LblSortBy
        '
        Me.LblSortBy.AutoSize = True
        Me.LblSortBy.Location = New System.Drawing.Point(0, 5)
        Me.LblSortBy.Margin = New System.Windows.Forms.Padding(0, 5, 10, 0)
        Me.LblSortBy.Name = "LblSortBy"
        Me.LblSortBy.Size = New System.Drawing.Size(43, 13)
        Me.LblSortBy.TabIndex = 0
        Me.LblSortBy.Text = "Sort by:"
        '
        'RbSortByAppearance
        '
        Me.RbSortByAppearance.AutoSize = True
        Me.RbSortByAppearance.Checked = True
        Me.RbSortByAppearance.Location = New System.Drawing.Point(56, 3)
        Me.RbSortByAppearance.Name = "RbSortByAppearance"
        Me.RbSortByAppearance.Size = New System.Drawing.Size(83, 17)
        Me.RbSortByAppearance.TabIndex = 2
        Me.RbSortByAppearance.TabStop = True
        Me.RbSortByAppearance.Text = "Appearance"
        Me.RbSortByAppearance.UseVisualStyleBackColor = True
        '
        'RbSortByExt
        '
        Me.RbSortByExt.AutoSize = True
        Me.RbSortByExt.Location = New System.Drawing.Point(145, 3)
        Me.RbSortByExt.Name = "RbSortByExt"
        Me.RbSortByExt.Size = New System.Drawing.Size(71, 17)
        Me.RbSortByExt.TabIndex = 1
        Me.RbSortByExt.Text = "Extension"
        Me.RbSortByExt.UseVisualStyleBackColor = True
        '
        'RbSortByRelativePath
        '
        Me.RbSortByRelativePath.AutoSize = True
        Me.RbSortByRelativePath.Location = New System.Drawing.Point(222, 3)
        Me.RbSortByRelativePath.Name = "RbSortByRelativePath"
        Me.RbSortByRelativePath.Size = New System.Drawing.Size(89, 17)
        Me.RbSortByRelativePath.TabIndex = 3
        Me.RbSortByRelativePath.Text = "Relative Path"
        Me.RbSortByRelativePath.UseVisualStyleBackColor = True
        '
        'ClbDependencies
        '
        Me.ClbDependencies.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ClbDependencies.CheckOnClick = True
        Me.ClbDependencies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClbDependencies.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClbDependencies.FormattingEnabled = True
        Me.ClbDependencies.HorizontalScrollbar = True
        Me.ClbDependencies.IntegralHeight = False
        Me.ClbDependencies.Location = New System.Drawing.Point(3, 33)
        Me.ClbDependencies.Name = "ClbDependencies"
        Me.ClbDependencies.ScrollAlwaysVisible = True
        Me.ClbDependencies.Size = New System.Drawing.Size(496, 367)
        Me.ClbDependencies.TabIndex = 1
        '
        'PnlBottom
        '
        Me.PnlBottom.Controls.Add(Me.BtnCancel)
        Me.PnlBottom.Controls.Add(Me.BtnOK)
        Me.PnlBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlBottom.Location = New System.Drawing.Point(13, 459)
        Me.PnlBottom.Name = "PnlBottom"
        Me.PnlBottom.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.PnlBottom.Size = New System.Drawing.Size(708, 39)
        Me.PnlBottom.TabIndex = 2
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancel.Location = New System.Drawing.Point(522, 10)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(90, 29)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOK.Location = New System.Drawing.Point(618, 10)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(90, 29)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "Apply"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'FormDependencySelector
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(734, 511)
        Me.Controls.Add(Me.MainTable)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "FormDependencySelector"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Dependencies (experimental)"
        Me.MainTable.ResumeLayout(False)
        Me.PnlTop.ResumeLayout(False)
        Me.PnlTop.PerformLayout()
        Me.SplitMain.Panel1.ResumeLayout(False)
        Me.SplitMain.Panel2.ResumeLayout(False)
        CType(Me.SplitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitMain.ResumeLayout(False)
        Me.LeftPane.ResumeLayout(False)
        Me.LeftPane.PerformLayout()
        Me.TableDependencies.ResumeLayout(False)
        Me.PnlSort.ResumeLayout(False)
        Me.PnlSort.PerformLayout()
        Me.PnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MainTable As TableLayoutPanel
    Friend WithEvents PnlTop As FlowLayoutPanel
    Friend WithEvents LnkSelectAll As LinkLabel
    Friend WithEvents LnkUnselectAll As LinkLabel
    Friend WithEvents RbMethod1 As RadioButton
    Friend WithEvents RbMethod2 As RadioButton
    Friend WithEvents SplitMain As SplitContainer
    Friend WithEvents LeftPane As TableLayoutPanel
    Friend WithEvents LblExtensions As Label
    Friend WithEvents PnlExtensions As FlowLayoutPanel
    Friend WithEvents TableDependencies As TableLayoutPanel
    Friend WithEvents PnlSort As FlowLayoutPanel
    Friend WithEvents LblSortBy As Label
    Friend WithEvents RbSortByExt As RadioButton
    Friend WithEvents RbSortByAppearance As RadioButton
    Friend WithEvents RbSortByRelativePath As RadioButton
    Friend WithEvents ClbDependencies As CheckedListBox
    Friend WithEvents PnlBottom As Panel
    Friend WithEvents BtnCancel As Button
    Friend WithEvents BtnOK As Button
End Class
