<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SelectObject_v3
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents TreeView1 As Windows.Forms.TreeView
    Friend WithEvents cmdRefresh As Windows.Forms.Button
    Friend WithEvents TabControl1 As Windows.Forms.TabControl
    Friend WithEvents TabPage1 As Windows.Forms.TabPage
    Friend WithEvents TabPage2 As Windows.Forms.TabPage
    Friend WithEvents ListBoxFFValues As Windows.Forms.ListBox
    Friend WithEvents TextBoxFFSearch As Windows.Forms.TextBox
    Friend WithEvents ButtonFFClear As Windows.Forms.Button
    Friend WithEvents ButtonFFPV As Windows.Forms.Button
    Friend WithEvents ButtonFFSelect As Windows.Forms.Button
    Friend WithEvents ButtonFFSave As Windows.Forms.Button
    Friend WithEvents ButtonFFLoad As Windows.Forms.Button
    Friend WithEvents TextBoxColumnFilter As Windows.Forms.TextBox
    Friend WithEvents LabelColumnFilter As Windows.Forms.Label

End Class
