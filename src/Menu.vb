' Provides two ToolStrip renderers and a RichTextBox subclass with its own context menu.
' FlatMenuRenderer takes every colour from one FlatColorTable, using the submenu colours when the
' strip is a drop-down and the hover colours when an item is selected or pressed. FlatRichTextBox
' builds its menu in the constructor. While PastePlainTextOnly is true, it sends the WM_PASTE
' message, Ctrl+V and the Paste item through one plain-text paste routine. The Paste item's
' enabled state follows ReadOnly, and SetMenuRenderer lets a caller restyle that menu with a
' renderer such as FlatMenuRenderer.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The table also goes to the base renderer, so any drawing not overridden here reads the same
''' colour table.
''' </summary>
Friend Class FlatMenuRenderer
    Inherits ToolStripProfessionalRenderer

    Private ReadOnly _tbl As FlatColorTable

    Public Sub New(tbl As FlatColorTable)
        MyBase.New(tbl)
        _tbl = tbl
    End Sub

    Protected Overrides Sub OnRenderToolStripBackground(e As ToolStripRenderEventArgs)
        Dim c As Color
        If TypeOf e.ToolStrip Is ToolStripDropDown Then
            c = _tbl.SubMenuBackColour
        Else
            c = _tbl.BackColour
        End If
        Using brush As SolidBrush = New SolidBrush(c)
            e.Graphics.FillRectangle(brush, e.AffectedBounds)
        End Using
    End Sub

    ''' <summary>
    ''' Only the line is drawn, and no background is filled. In a drop-down the line runs across the
    ''' middle of the separator's content rectangle, for example top 0 and height 7 gives y 3 by
    ''' integer division.
    ''' </summary>
    Protected Overrides Sub OnRenderSeparator(e As ToolStripSeparatorRenderEventArgs)
        Dim g As Graphics = e.Graphics
        Dim ts As ToolStrip = e.ToolStrip
        Dim sep As ToolStripSeparator = CType(e.Item, ToolStripSeparator)
        Using penUse As Pen = New Pen(_tbl.SeparatorColour)
            If TypeOf ts Is ToolStripDropDown Then
                Dim midHorz As Integer = sep.ContentRectangle.Top + sep.ContentRectangle.Height \ 2
                ' The line starts 4 pixels past the strip's left padding and stops 4 pixels short
                ' of its right edge. A 200-wide strip with padding 2 gives x from 6 to 196.
                Dim x1 As Integer = ts.Padding.Left + 4
                Dim x2 As Integer = ts.Width - 4
                g.DrawLine(penUse, x1, midHorz, x2, midHorz)
            Else
                ' On a horizontal strip the line is vertical, from y 4 to the height less 4, so a
                ' 25-high strip gives 4 to 21.
                Dim midVert As Integer = sep.ContentRectangle.Left + sep.ContentRectangle.Width \ 2
                Dim y1 As Integer = 4
                Dim y2 As Integer = ts.Height - 4
                g.DrawLine(penUse, midVert, y1, midVert, y2)
            End If
        End Using
    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)
        Dim backCol As Color = If(TypeOf e.ToolStrip Is ToolStripDropDown, _tbl.SubMenuBackColour, _tbl.BackColour)
        ' A pressed item keeps the hover colour even after the pointer has left it.
        Dim c = If((e.Item.Selected OrElse e.Item.Pressed), _tbl.HoverBack, backCol)

        Using b As SolidBrush = New SolidBrush(c)
            ' The rectangle starts at Point.Empty and takes the item's size, so it covers the
            ' item's own bounds.
            e.Graphics.FillRectangle(b, New Rectangle(Point.Empty, e.Item.Size))
        End Using
    End Sub

    Protected Overrides Sub OnRenderButtonBackground(e As ToolStripItemRenderEventArgs)
        ' Only ToolStripButton gets flat treatment; any other item falls back to the professional
        ' look.
        Dim btn As ToolStripButton = TryCast(e.Item, ToolStripButton)
        If btn Is Nothing Then
            MyBase.OnRenderButtonBackground(e)
            Return
        End If

        ' Checked buttons share the hover colour. In every other state nothing is painted, so the
        ' strip background shows through.
        If btn.Selected OrElse btn.Pressed OrElse btn.Checked Then
            Using b As SolidBrush = New SolidBrush(_tbl.HoverBack)
                e.Graphics.FillRectangle(b, New Rectangle(Point.Empty, e.Item.Size))
            End Using
        End If
    End Sub

    Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
        ' The colour is set on the event args before the base call, so the base draws the text in
        ' it.
        e.TextColor = If((e.Item.Selected OrElse e.Item.Pressed), _tbl.HoverFore, _tbl.ForeColour)
        MyBase.OnRenderItemText(e)
    End Sub

    Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
        Dim borderColor As Color = If(TypeOf e.ToolStrip Is ToolStripDropDown, _tbl.SubMenuBorderColour, _tbl.BorderColour)
        Using pen As Pen = New Pen(borderColor)
            With e.Graphics
                ' The width and height are reduced by one so the right and bottom edges of the
                ' outline land inside the strip. The corners are rounded with 4 as the arc size.
                Using path As System.Drawing.Drawing2D.GraphicsPath = RoundedRect(New Rectangle(0, 0, e.ToolStrip.Width - 1, e.ToolStrip.Height - 1), 4)
                    .DrawPath(pen, path)
                End Using
            End With
        End Using
    End Sub

    ''' <summary>
    ''' The radius is used as each corner arc's box width and height, so the curve's true radius is
    ''' half of it. The arcs go clockwise from top-left at 180, 270, 0 and 90 degrees, the path
    ''' joins them with straight edges, and CloseFigure joins the last to the first. The caller
    ''' disposes the path.
    ''' </summary>
    Private Shared Function RoundedRect(rc As Rectangle, radius As Integer) As System.Drawing.Drawing2D.GraphicsPath
        Dim path As New System.Drawing.Drawing2D.GraphicsPath
        path.AddArc(rc.Left, rc.Top, radius, radius, 180, 90)
        path.AddArc(rc.Right - radius, rc.Top, radius, radius, 270, 90)
        path.AddArc(rc.Right - radius, rc.Bottom - radius, radius, radius, 0, 90)
        path.AddArc(rc.Left, rc.Bottom - radius, radius, radius, 90, 90)
        path.CloseFigure()
        Return path
    End Function

End Class

Public Class FlatRichTextBox
    Inherits RichTextBox

    ''' <summary>
    ''' This field is kept so SetMenuRenderer can restyle the menu after construction.
    ''' </summary>
    Private contextMenu As ContextMenuStrip
    Private pasteMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' Plain-text pasting is on by default.
    ''' </summary>
    Private _PastePlainTextOnly As Boolean = True
    Public Property PastePlainTextOnly As Boolean
        Get
            Return _PastePlainTextOnly
        End Get
        Set
            _PastePlainTextOnly = Value
        End Set
    End Property
    Public Sub New()
        Me.BorderStyle = Windows.Forms.BorderStyle.None
        Me.Multiline = True
        Me.ScrollBars = Windows.Forms.RichTextBoxScrollBars.Vertical
        InitializeContextMenu()
    End Sub

    ''' <summary>
    ''' This is the Windows WM_PASTE message number (0x0302).
    ''' </summary>
    Private Const WM_PASTE As Integer = 770

    ''' <summary>
    ''' These parameters are read when the window handle is created, so the style changes only take
    ''' effect then.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H20000 ' WS_EX_STATICEDGE
            cp.Style = cp.Style And Not &H800000 ' WS_BORDER
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' The format order is Text, then UnicodeText, then RTF turned into plain text. If no format
    ''' gives text, the selection is left untouched.
    ''' </summary>
    Private Sub PastePlainTextFromClipboard()
        If Me.ReadOnly Then
            Return
        End If
        Dim plainText As String = Nothing
        Dim iData = Clipboard.GetDataObject()
        If iData.GetDataPresent(DataFormats.Text) Then
            plainText = CStr(iData.GetData(DataFormats.Text))
        ElseIf iData.GetDataPresent(DataFormats.UnicodeText) Then
            plainText = CStr(iData.GetData(DataFormats.UnicodeText))
        ElseIf iData.GetDataPresent(DataFormats.Rtf) Then
            Try
                Dim rtf As String = CStr(iData.GetData(DataFormats.Rtf))
                ' A temporary RichTextBox strips the RTF to its text. If the conversion throws,
                ' plainText stays Nothing and nothing is pasted.
                Using rtb As New RichTextBox()
                    rtb.Rtf = rtf
                    plainText = rtb.Text
                End Using
            Catch
            End Try
        End If
        ' The clip replaces the selection, keeping the rest of the text, its formatting and the
        ' undo history. The caret then goes after the insert. For example, "abcdef" with start 2
        ' and length 2, pasting "XY", gives "abXYef" with the caret at 4.
        If Not String.IsNullOrEmpty(plainText) Then
            Me.SelectedText = plainText
        End If
    End Sub

    ''' <summary>
    ''' Paste requests that arrive as a window message are caught here. When the flag is off, the
    ''' base control does its normal formatted paste.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_PASTE AndAlso PastePlainTextOnly Then
            PastePlainTextFromClipboard()
            Return
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' The items appear in the order they are added. The last call sets the Paste item to match the
    ''' current ReadOnly value.
    ''' </summary>
    Private Sub InitializeContextMenu()
        contextMenu = New ContextMenuStrip()

        Dim copyPromptItem As New ToolStripMenuItem("Copy this Prompt", Nothing, AddressOf CopyPromptText)
        contextMenu.Items.Add(copyPromptItem)

        contextMenu.Items.Add(New ToolStripSeparator())

        Dim copyMenuItem As New ToolStripMenuItem("Copy", Nothing, AddressOf CopyText)
        contextMenu.Items.Add(copyMenuItem)

        Dim cutMenuItem As New ToolStripMenuItem("Cut", Nothing, AddressOf CutText)
        contextMenu.Items.Add(cutMenuItem)

        pasteMenuItem = New ToolStripMenuItem("Paste", Nothing, AddressOf PasteText)
        contextMenu.Items.Add(pasteMenuItem)

        Dim deleteMenuItem As New ToolStripMenuItem("Delete", Nothing, AddressOf DeleteText)
        contextMenu.Items.Add(deleteMenuItem)

        Dim selectAllMenuItem As New ToolStripMenuItem("Select All", Nothing, AddressOf SelectAllText)
        contextMenu.Items.Add(selectAllMenuItem)

        Me.ContextMenuStrip = contextMenu

        UpdatePasteMenuItem()
    End Sub

    ''' <summary>
    ''' This copies the whole text, whatever the selection is. Clipboard errors are swallowed.
    ''' </summary>
    Private Sub CopyPromptText(sender As Object, e As EventArgs)
        Try
            Clipboard.SetText(Me.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CopyText(sender As Object, e As EventArgs)
        Try
            Me.Copy()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CutText(sender As Object, e As EventArgs)
        Try
            Me.Cut()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PasteText(sender As Object, e As EventArgs)
        Try
            ' The menu's Paste item follows the same flag as Ctrl+V and WM_PASTE.
            If PastePlainTextOnly Then
                PastePlainTextFromClipboard()
            Else
                Me.Paste()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DeleteText(sender As Object, e As EventArgs)
        Try
            ' Replacing the selection with an empty string deletes it. With no selection, this
            ' does nothing.
            Me.SelectedText = ""
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SelectAllText(sender As Object, e As EventArgs)
        Try
            Me.SelectAll()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The base runs first, then the shortcuts. SuppressKeyPress stops the native control from also
    ''' handling Ctrl+V, which would paste the formatted content a second time.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.Control AndAlso e.KeyCode = Keys.A Then
            Me.SelectAll()
            e.Handled = True
        ElseIf e.Control AndAlso e.KeyCode = Keys.V AndAlso PastePlainTextOnly Then
            PastePlainTextFromClipboard()
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' This keeps the Paste item disabled while the box is read-only.
    ''' </summary>
    Protected Overrides Sub OnReadOnlyChanged(e As EventArgs)
        MyBase.OnReadOnlyChanged(e)
        UpdatePasteMenuItem()
    End Sub

    Private Sub UpdatePasteMenuItem()
        ' pasteMenuItem is Nothing until InitializeContextMenu has created it, so an earlier call
        ' does nothing.
        If pasteMenuItem IsNot Nothing Then
            pasteMenuItem.Enabled = Not Me.ReadOnly
        End If
    End Sub

    ''' <summary>
    ''' The back and fore colours are set as well as the renderer. Only the context menu is
    ''' affected, not the text box itself.
    ''' </summary>
    Public Sub SetMenuRenderer(renderer As ToolStripRenderer, backColor As Color, foreColor As Color)
        If contextMenu IsNot Nothing Then
            contextMenu.Renderer = renderer
            contextMenu.BackColor = backColor
            contextMenu.ForeColor = foreColor
        End If
    End Sub

End Class

''' <summary>
''' Paints the strip and its items' backgrounds in one plain colour.
''' </summary>
Friend Class SolidColorMenuRenderer
    Inherits ToolStripProfessionalRenderer

    Private ReadOnly _backColour As Color

    ''' <summary>
    ''' No colour table is passed, so anything not overridden here, such as borders, text and
    ''' separators, uses the base renderer's default colours.
    ''' </summary>
    Public Sub New(backColour As Color)
        _backColour = backColour
    End Sub

    Protected Overrides Sub OnRenderToolStripBackground(e As ToolStripRenderEventArgs)
        Using brush As New SolidBrush(_backColour)
            e.Graphics.FillRectangle(brush, e.AffectedBounds)
        End Using
    End Sub

    ''' <summary>
    ''' Selected and pressed items get the same fill as the rest, so hovering shows no highlight.
    ''' </summary>
    Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)
        Using brush As New SolidBrush(_backColour)
            e.Graphics.FillRectangle(brush, New Rectangle(Point.Empty, e.Item.Size))
        End Using
    End Sub
End Class
