' Shared helpers for a Windows Forms app, grouped around a few concerns: borderless windows with a
' drawn title bar, edge resizing and a shadow; prompt history and prompt-list metadata kept in XML
' files under the settings folder; project-type detection by file extension; and enabling,
' disabling and theming the controls of the main form. There are two title-bar paths.
' CustomTitleBar builds the bar at runtime and keeps its drag state in captured locals, while
' ConfigureCustomTitleBar wires bar controls that already exist and keeps per-form state in
' titleBarStates, which the shared handlers reach through FindForm. Several features depend on
' state kept in shared fields and on call order. Font helpers do nothing until LoadCustomFont has
' filled privateFonts. Button colours depend on originalColors, and SetApplicationState Enable
' restores only what a previous Disable recorded in controlStates and menuItemStates.
Imports System.Drawing.Text
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Utils

    ''' <summary>
    ''' Called just before SendMessage in the resize mouse-down handler, so the control that
    ''' received the mouse-down no longer holds mouse capture when the window is sent the resize
    ''' request.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function ReleaseCapture() As Boolean
    End Function

    ''' <summary>
    ''' Synchronous Win32 send. It is used once, by EnableBorderlessResize, to pass message &amp;HA1
    ''' with a resize hit-test code as wParam and a zero lParam.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function SendMessage(hWnd As IntPtr, msg As UInteger, wParam As IntPtr, lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Takes MARGINS by reference. ApplyShadow calls it with one pixel on every side, and its
    ''' HRESULT return value is not checked.
    ''' </summary>
    <DllImport("dwmapi.dll")>
    Private Shared Function DwmExtendFrameIntoClientArea(hWnd As IntPtr, ByRef margins As MARGINS) As Integer
    End Function

    ''' <summary>
    ''' attrValue is passed by reference and attrSize gives its size in bytes. ApplyShadow passes 4,
    ''' the size of an Integer.
    ''' </summary>
    <DllImport("dwmapi.dll")>
    Private Shared Function DwmSetWindowAttribute(hwnd As IntPtr, attr As Integer, ByRef attrValue As Integer, attrSize As Integer) As Integer
    End Function

    ''' <summary>
    ''' Anchors the pattern at both ends, so the whole input must match. Regex.Escape turns * and ?
    ''' into \* and \?, and those escaped forms are then swapped for .* and a single dot. For
    ''' example, "*.vb" escapes to "\*\.vb" and becomes "^.*\.vb$", and "a?c" becomes "^a.c$". All
    ''' other characters stay literal.
    ''' </summary>
    Public Shared Function WildcardToRegex(pattern As String) As String
        ' Escape magic chars then convert \* to .* and \? to .
        Return "^" & Regex.Escape(pattern).Replace("\*", ".*").Replace("\?", ".") & "$"
    End Function

    ''' <summary>
    ''' BackColor of each button, captured before the greyed disabled look is applied.
    ''' ApplyButtonStateHandler writes it on every call, UpdateButtonState writes it only when the
    ''' button has no entry yet, and UpdateButtonState reads it to restore the colour when the
    ''' button is enabled.
    ''' </summary>
    Private Shared originalColors As New Dictionary(Of Button, Color)
    Private Shared originalBorderStyles As New Dictionary(Of Button, ButtonBorderStyle)

    ''' <summary>
    ''' Makes a borderless form resizable from its edges. A 6-pixel band inside the client area is
    ''' mapped to a hit-test code, and on left mouse-down the window itself is asked to run the
    ''' resize. Handlers are attached to the form and, recursively, to every control present at the
    ''' time of the call. Controls added later, including the title bar panel that CustomTitleBar
    ''' adds afterwards, get no resize handling or resize cursors.
    ''' </summary>
    Private Shared Sub EnableBorderlessResize(frm As Form)
        ' Maps a point in form client coordinates to one of the named hit-test codes, or to 0
        ' outside the band. With a client size of 400x300: (2,2) is top and left, giving 13;
        ' (398,150) is right because 398 >= 394, giving 11; (200,150) gives 0.
        Dim GetResizeDir = Function(pt As Point) As Integer
                               ' Width in pixels of the resize band along each edge of the client
                               ' area.
                               Const outerMargin As Integer = 6
                               Dim HTLEFT As Integer = 10, HTRIGHT As Integer = 11, HTTOP As Integer = 12,
                                   HTTOPLEFT As Integer = 13, HTTOPRIGHT As Integer = 14,
                                   HTBOTTOM As Integer = 15, HTBOTTOMLEFT As Integer = 16, HTBOTTOMRIGHT As Integer = 17

                               Dim left As Boolean = (pt.X < outerMargin)
                               ' The >= comparison makes the right and bottom bands exactly 6
                               ' pixels wide, covering Width-6 through Width-1, matching the 0
                               ' through 5 range of the left and top bands.
                               Dim right As Boolean = (pt.X >= frm.ClientSize.Width - outerMargin)
                               Dim top As Boolean = (pt.Y < outerMargin)
                               Dim bottom As Boolean = (pt.Y >= frm.ClientSize.Height - outerMargin)

                               ' Corners are tested before single edges. Otherwise a point in a
                               ' corner would return a plain edge code and resize in only one
                               ' direction.
                               If top AndAlso left Then Return HTTOPLEFT
                               If top AndAlso right Then Return HTTOPRIGHT
                               If bottom AndAlso left Then Return HTBOTTOMLEFT
                               If bottom AndAlso right Then Return HTBOTTOMRIGHT
                               If top Then Return HTTOP
                               If bottom Then Return HTBOTTOM
                               If left Then Return HTLEFT
                               If right Then Return HTRIGHT
                               ' 0 means the point is inside the band-free interior. Both handlers
                               ' treat it as no resize: the click passes through and the cursor
                               ' resets to default.
                               Return 0
                           End Function

        ' The same handler is attached to every child control, and each child reports e.Location
        ' relative to itself. The handler therefore reads the screen cursor and converts it to
        ' form client coordinates, so the edge test always uses the form's frame.
        Dim rcMouseDown As MouseEventHandler = Sub(sender, e)
                                                   If e.Button = MouseButtons.Left Then
                                                       Dim p = frm.PointToClient(Control.MousePosition)
                                                       Dim dir = GetResizeDir(p)
                                                       If dir <> 0 Then
                                                           ' Runs only when the press lands in the band, so
                                                           ' ordinary clicks on controls away from the edges
                                                           ' are left alone. The hit-test code goes in wParam,
                                                           ' telling the window which edge or corner to drag.
                                                           ReleaseCapture()
                                                           SendMessage(frm.Handle, &HA1, New IntPtr(dir), IntPtr.Zero)
                                                       End If
                                                   End If
                                               End Sub

        ' Runs on every mouse move over the form or any attached control, and sets the form's
        ' cursor to match the edge under the pointer, or back to default in the interior.
        Dim rcMouseMove As MouseEventHandler = Sub(sender, e)
                                                   Dim p = frm.PointToClient(Control.MousePosition)
                                                   Select Case GetResizeDir(p)
                                                       ' The case values are the hit-test codes named in
                                                       ' GetResizeDir. 13 and 17 (top-left and
                                                       ' bottom-right) share one diagonal cursor, 14 and 16
                                                       ' the other diagonal, 12 and 15 the vertical one,
                                                       ' and 10 and 11 the horizontal one.
                                                       Case 13, 17
                                                           frm.Cursor = Cursors.SizeNWSE
                                                       Case 14, 16
                                                           frm.Cursor = Cursors.SizeNESW
                                                       Case 12, 15
                                                           frm.Cursor = Cursors.SizeNS
                                                       Case 10, 11
                                                           frm.Cursor = Cursors.SizeWE
                                                       Case Else
                                                           frm.Cursor = Cursors.Default
                                                   End Select
                                               End Sub

        ' Declared and set to Nothing first so that the lambda assigned on the next line can call
        ' itself to walk nested containers.
        Dim attach As Action(Of Control) = Nothing
        attach = Sub(c As Control)
                     AddHandler c.MouseDown, rcMouseDown
                     AddHandler c.MouseMove, rcMouseMove
                     ' Walks the children of c; each item is cast to Control before the recursive
                     ' call.
                     For Each child In c.Controls
                         attach(CType(child, Control))
                     Next
                 End Sub

        ' attach is called once here, so resize handlers reach only the controls that exist at
        ' this moment.
        attach(frm)   ' attach to form + all controls currently added
    End Sub

    ''' <summary>
    ''' Chooses which caption buttons CustomTitleBar creates, and whether it enables edge resizing;
    ''' only ResizeableRegular does.
    ''' </summary>
    Enum TitleBarType
        Regular
        Dialog
        ResizeableRegular
    End Enum

    ''' <summary>
    ''' Turns a form into a borderless window with a 30-pixel title bar built in code. The form
    ''' grows by 30 and existing content moves down so the bar covers nothing. The bar gets a
    ''' caption label, an optional icon, caption buttons chosen by barType, and drag-to-move
    ''' handlers. A shadow is applied at the end. Each call adds another bar and another 30-pixel
    ''' shift, so it is called once per form.
    ''' </summary>
    Public Shared Sub CustomTitleBar(targetForm As Form, barType As TitleBarType, showIcon As Boolean)
        Dim isResizeable As Boolean = (barType = TitleBarType.ResizeableRegular)
        ' Layout stays suspended while sizes, docking and children change, and is resumed without
        ' an immediate layout pass at the end of the method.
        targetForm.SuspendLayout()
        With targetForm
            ' Increase the form's height by 30
            .Height += 30

            ' Shift down all other controls downward by 30
            For Each ctrl As Control In .Controls.Cast(Of Control)().ToList()
                ' Skip controls docked to Top or Fill - handle Fill specially
                If ctrl.Dock <> DockStyle.Top AndAlso ctrl.Dock <> DockStyle.Fill Then
                    ' Undocked controls, and those docked left, right or bottom, get their Top
                    ' pushed down by 30 to clear the new bar. Top-docked controls and plain Fill
                    ' controls are left to the docking layout once the bar is added.
                    ctrl.Top += 30
                ElseIf TypeOf ctrl Is ToolStripContainer AndAlso ctrl.Dock = DockStyle.Fill Then
                    ' Special handling for ToolStripContainer with Dock.Fill
                    ctrl.Top = 30
                    ' ClientSize already includes the 30 pixels added above. A client height of
                    ' 400 becomes 430, so the container sits at Top 30 with Height 400 and keeps
                    ' its original height under the bar. It is then undocked and anchored on all
                    ' four sides so it still follows later resizes.
                    ctrl.Height = .ClientSize.Height - 30
                    ' Temporarily set to Dock.None to avoid Fill overriding our size
                    ctrl.Dock = DockStyle.None
                    ' Use Anchor to ensure it fills available space but respects our manual positioning
                    ctrl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
                End If
            Next
            ' The native border and caption are removed only after the height and control
            ' positions have been adjusted.
            .FormBorderStyle = FormBorderStyle.None

            ' If resizeable regular, enable borderless resize support
            If isResizeable Then
                ' Runs before the bar panel exists, so the resize handlers cover the form's
                ' current content but not the title bar.
                EnableBorderlessResize(targetForm)
            End If

        End With

        Dim pnlTitleBar As New Panel
        Dim picTitleIcon As New PictureBox
        Dim lblTitle As New Label
        Dim btnClose As New Button
        Dim btnMaximize As New Button
        Dim btnMinimize As New Button

        With pnlTitleBar

            .SuspendLayout()
            .BackColor = Color.WhiteSmoke
            .Dock = DockStyle.Top
            .Name = "pnlTitleBar"
            ' Dock Top stretches the panel across the form; only the 30-pixel height matters.
            .Size = New Size(targetForm.Width, 30)
            .TabIndex = 99

            ' The icon is shown only when it is requested and the form actually has one. Otherwise
            ' the label is indented by a fixed 10 pixels.
            If showIcon = True AndAlso targetForm.Icon IsNot Nothing Then
                ' Set the PictureBox size and position
                Dim iconBmp As Bitmap
                ' The full-size bitmap from Icon.ToBitmap is disposed as soon as the 18x18 copy
                ' exists. The copy is handed to the PictureBox and not disposed here.
                Using picTitleIconBmpTemp As Bitmap = targetForm.Icon.ToBitmap()
                    iconBmp = New Bitmap(picTitleIconBmpTemp, New Size(18, 18))
                End Using
                picTitleIcon.Image = iconBmp
                picTitleIcon.SizeMode = PictureBoxSizeMode.CenterImage
                ' The 28x30 box centres the 18x18 image, leaving 5 pixels on the left and right
                ' and 6 on the top and bottom.
                picTitleIcon.Size = New Size(28, 30)
                picTitleIcon.Margin = New Padding(0, 0, 0, 0)
                picTitleIcon.Dock = DockStyle.Left
                pnlTitleBar.Controls.Add(picTitleIcon)

                ' Calculate the padding for the label
                Dim totalIconWidth As Integer = picTitleIcon.Width + picTitleIcon.Margin.Left + picTitleIcon.Margin.Right
                ' The icon width of 28 plus zero margins gives 28, so the label's left padding is
                ' 27 and the caption text starts just past the icon.
                lblTitle.Padding = New Padding(totalIconWidth - 1, 0, 0, 0)
            Else
                lblTitle.Padding = New Padding(10, 0, 0, 0)
            End If

            lblTitle.Dock = DockStyle.Fill
            lblTitle.Font = New Font("JetBrains Mono", 8.999999!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            lblTitle.Name = "lblTitle"
            ' The caption is copied once. Later changes to the form's Text do not reach this label
            ' unless it is set directly, as SetAppTitle does for the main form.
            lblTitle.Text = targetForm.Text
            lblTitle.TextAlign = ContentAlignment.MiddleLeft

            ' Each caption button is 45x30 and docked right, so the buttons that are added line up
            ' along the right end of the bar.
            btnMinimize.Dock = DockStyle.Right
            With btnMinimize
                .FlatAppearance.BorderSize = 0
                .FlatStyle = FlatStyle.Flat
                .Font = New Font("Microsoft Sans Serif", 11.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                .Size = New Size(45, 30)
                .Text = "—"
                .UseVisualStyleBackColor = True
            End With

            btnMaximize.Dock = DockStyle.Right
            With btnMaximize
                .FlatAppearance.BorderSize = 0
                .FlatStyle = FlatStyle.Flat
                .Font = New Font("Microsoft Sans Serif", 11.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                .Size = New Size(45, 30)
                .Text = "🗖"
                .UseVisualStyleBackColor = True
            End With


            btnClose.Dock = DockStyle.Right
            With btnClose
                .FlatAppearance.BorderSize = 0
                ' Only the close button gets a hover colour; the other two keep the flat default.
                .FlatAppearance.MouseOverBackColor = Color.Red
                .FlatStyle = FlatStyle.Flat
                .Font = New Font("Microsoft Sans Serif", 11.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                .Size = New Size(45, 30)
                .Text = "✕"
                .UseVisualStyleBackColor = True
            End With

            ' --- Title bar buttons per type ---
            ' Regular: close + minimize + maximize
            ' Dialog: close only
            ' ResizeableRegular: close + maximize

            ' Add controls to TitleBar
            If showIcon = True AndAlso targetForm.Icon IsNot Nothing Then
                pnlTitleBar.Controls.Add(picTitleIcon)
            End If
            If barType = TitleBarType.Regular Then
                pnlTitleBar.Controls.Add(btnMinimize)
                pnlTitleBar.Controls.Add(btnMaximize)
            End If
            If barType = TitleBarType.ResizeableRegular Then
                pnlTitleBar.Controls.Add(btnMaximize)
            End If
            pnlTitleBar.Controls.Add(btnClose)
            pnlTitleBar.Controls.Add(lblTitle)

            ' Button behaviors
            AddHandler btnClose.Click, Sub(s, e) targetForm.Close()
            ' The caption button handlers capture targetForm directly, so no lookup is needed when
            ' a button is clicked.
            AddHandler btnMinimize.Click, Sub(s, e) targetForm.WindowState = FormWindowState.Minimized
            ' Maximize toggles between Maximized and Normal; from Minimized it goes to Maximized.
            AddHandler btnMaximize.Click, Sub(s, e)
                                              If targetForm.WindowState = FormWindowState.Maximized Then
                                                  targetForm.WindowState = FormWindowState.Normal
                                              Else
                                                  targetForm.WindowState = FormWindowState.Maximized
                                              End If
                                          End Sub

            ' --- Drag logic ---
            Dim IsMovingForm As Boolean = False
            ' IsMovingForm and MouseDownLoc are locals captured by the three lambdas below. Each
            ' call therefore has its own drag state, shared by the panel, label and icon handlers.
            Dim MouseDownLoc As Point = Point.Empty

            Dim myTitleBar_MouseDown As MouseEventHandler = Sub(sender, e)
                                                                If e.Button = MouseButtons.Left Then
                                                                    IsMovingForm = True
                                                                    ' e.Location is relative to the control that was
                                                                    ' pressed. Later move events keep coming to that
                                                                    ' same control while the button is held, so the
                                                                    ' coordinates stay in one frame.
                                                                    MouseDownLoc = e.Location
                                                                End If
                                                            End Sub

            Dim myTitleBar_MouseMove As MouseEventHandler = Sub(sender, e)
                                                                If IsMovingForm Then
                                                                    ' The form moves by how far the pointer has moved
                                                                    ' from the grab point inside the control. For
                                                                    ' example, a press at (100,10) and a move event at
                                                                    ' (110,12) shift the form by (10,2). Because the
                                                                    ' control moves with the form, the grab point stays
                                                                    ' under the cursor.
                                                                    targetForm.Location = New Point(targetForm.Location.X - MouseDownLoc.X + e.X, targetForm.Location.Y - MouseDownLoc.Y + e.Y)
                                                                    ' Repaints invalidated areas right away instead of
                                                                    ' waiting for the next paint message while the form
                                                                    ' is moving.
                                                                    targetForm.Update()
                                                                End If
                                                            End Sub

            Dim myTitleBar_MouseUp As MouseEventHandler = Sub(sender, e)
                                                              ' Clears the drag flag on release from whichever of
                                                              ' the three controls got the press.
                                                              IsMovingForm = False
                                                          End Sub

            AddHandler pnlTitleBar.MouseDown, myTitleBar_MouseDown
            AddHandler pnlTitleBar.MouseMove, myTitleBar_MouseMove
            AddHandler pnlTitleBar.MouseUp, myTitleBar_MouseUp
            AddHandler lblTitle.MouseDown, myTitleBar_MouseDown
            AddHandler lblTitle.MouseMove, myTitleBar_MouseMove
            AddHandler lblTitle.MouseUp, myTitleBar_MouseUp
            ' The icon drags the form too
            If showIcon = True AndAlso picTitleIcon.Image IsNot Nothing Then
                AddHandler picTitleIcon.MouseDown, myTitleBar_MouseDown
                AddHandler picTitleIcon.MouseMove, myTitleBar_MouseMove
                AddHandler picTitleIcon.MouseUp, myTitleBar_MouseUp
            End If

            ' Reading frm.Handle inside ApplyShadow creates the window handle if it does not exist
            ' yet, so the shadow can be applied before the form is first shown.
            ApplyShadow(targetForm)

        End With
        ' The panel's layout is resumed without forcing a pass; docking is worked out when the
        ' form itself lays out.
        pnlTitleBar.ResumeLayout(False)

        ' Add TitleBar to Form and bring to front
        With targetForm
            .Controls.Add(pnlTitleBar)
            ' The newly added bar is moved to the front of the form's z-order.
            pnlTitleBar.BringToFront()
            .ResumeLayout(False)
        End With
    End Sub


    ' DWM API calls to enable shadow
    <StructLayout(LayoutKind.Sequential)>
    Friend Structure MARGINS
        ''' <summary>
        ''' Interop layout of the native margins structure: four 32-bit values in left, right, top,
        ''' bottom order, kept in that sequence by LayoutKind.Sequential.
        ''' </summary>
        Public cxLeftWidth As Integer
        Public cxRightWidth As Integer
        Public cyTopHeight As Integer
        Public cyBottomHeight As Integer
    End Structure

    ' Function to apply shadow to the form
    Public Shared Sub ApplyShadow(frm As Form)
        ' Any failure in the DWM calls is swallowed, including a DllNotFoundException where
        ' dwmapi.dll is absent, so the form still works without a shadow.
        Try
            If frm.IsDisposed OrElse frm.Handle = IntPtr.Zero Then
                Return
            End If

            ' Passes attribute 2 with value 2 by reference; the final 4 is the byte size of that
            ' Integer.
            Dim attributeValue As Integer = 2
            DwmSetWindowAttribute(frm.Handle, 2, attributeValue, 4)

            ' Extends the frame one pixel into the client area on every side.
            Dim margins As New MARGINS() With {
            .cxLeftWidth = 1,
            .cxRightWidth = 1,
            .cyTopHeight = 1,
            .cyBottomHeight = 1
        }
            DwmExtendFrameIntoClientArea(frm.Handle, margins)
        Catch
            ' Errors while applying the shadow are ignored
        End Try
    End Sub

    ''' <summary>
    ''' Per-form drag record used by the shared handlers of ConfigureCustomTitleBar.
    ''' </summary>
    Private Class TitleBarState
        Public IsDragging As Boolean = False
        ''' <summary>
        ''' Cursor position in screen coordinates at mouse-down.
        ''' </summary>
        Public DragCursorPoint As Point
        ''' <summary>
        ''' Form location at mouse-down. Moves are computed from this point plus the cursor delta,
        ''' not step by step.
        ''' </summary>
        Public DragFormPoint As Point
        Public BarType As CustomTitleBarType
    End Class

    ''' <summary>
    ''' Regular shows minimize and maximize and allows double-click maximize. Dialog hides both
    ''' buttons and ignores double-clicks.
    ''' </summary>
    Public Enum CustomTitleBarType
        Regular
        Dialog
    End Enum

    ''' <summary>
    ''' One entry per configured form. An entry is added by ConfigureCustomTitleBar and removed when
    ''' the form closes. The handlers below find their entry through FindForm on the sender, so one
    ''' set of shared methods serves every form.
    ''' </summary>
    Private Shared titleBarStates As New Dictionary(Of Form, TitleBarState)

    ''' <summary>
    ''' Wires title bar controls that already exist on the form: caption text, scaled icon, button
    ''' visibility by type, drag, double-click and button handlers. The ContainsKey guard makes
    ''' repeat calls for the same form do nothing, so the type and icon cannot change until the form
    ''' has closed and its entry is gone.
    ''' </summary>
    Public Shared Sub ConfigureCustomTitleBar(targetForm As Form,
                                              pnlTitleBar As Panel,
                                              lblTitle As Label,
                                              btnClose As Button,
                                              btnMaximize As Button,
                                              btnMinimize As Button,
                                              picAppIcon As PictureBox,
                                              Optional type As CustomTitleBarType = CustomTitleBarType.Regular)

        If Not titleBarStates.ContainsKey(targetForm) Then

            titleBarStates.Add(targetForm, New TitleBarState With {.BarType = type})

            ' The caption is copied once when the bar is configured.
            lblTitle.Text = targetForm.Text

            If targetForm.Icon IsNot Nothing Then
                Dim picTitleIconBmp As Bitmap
                Using picTitleIconBmpTemp As Bitmap = targetForm.Icon.ToBitmap()
                    ' The icon is scaled to 18x18 and then shown centred in a 20x20 box; the
                    ' temporary full-size bitmap is disposed by the Using block.
                    picTitleIconBmp = New Bitmap(picTitleIconBmpTemp, New Size(18, 18))
                End Using

                picAppIcon.Image = picTitleIconBmp
                picAppIcon.SizeMode = PictureBoxSizeMode.CenterImage
                picAppIcon.Size = New Size(20, 20)
                picAppIcon.Margin = New Padding(0)

                ' Left padding of 22 (the box width of 20 plus 2) moves the caption text clear of
                ' the icon.
                lblTitle.Padding = New Padding(picAppIcon.Width + 2, 0, 0, 0)
            End If

            ' Dialogs hide the buttons rather than removing them, so the click handlers are still
            ' attached but cannot be reached.
            If type = CustomTitleBarType.Dialog Then
                ' Show only Close for dialogs
                btnMaximize.Visible = False
                btnMinimize.Visible = False
            Else
                ' Show Minimize & Maximize for regular windows
                btnMaximize.Visible = True
                btnMinimize.Visible = True
            End If

            ' Drag handlers go on the panel and the label only; unlike CustomTitleBar, the icon
            ' box here does not start a drag.
            AddHandler pnlTitleBar.MouseDown, AddressOf Utils_TitleBar_MouseDown
            AddHandler pnlTitleBar.MouseMove, AddressOf Utils_TitleBar_MouseMove
            AddHandler pnlTitleBar.MouseUp, AddressOf Utils_TitleBar_MouseUp
            AddHandler lblTitle.MouseDown, AddressOf Utils_TitleBar_MouseDown
            AddHandler lblTitle.MouseMove, AddressOf Utils_TitleBar_MouseMove
            AddHandler lblTitle.MouseUp, AddressOf Utils_TitleBar_MouseUp

            ' Add double-click support to maximize/restore the window
            ' but only for Regular windows (not dialogs)
            AddHandler pnlTitleBar.MouseDoubleClick, AddressOf Utils_TitleBar_MouseDoubleClick
            ' The double-click handler checks the bar type itself, so it is attached for every
            ' type.
            AddHandler lblTitle.MouseDoubleClick, AddressOf Utils_TitleBar_MouseDoubleClick

            AddHandler btnClose.Click, AddressOf Utils_closeButton_Click
            AddHandler btnMaximize.Click, AddressOf Utils_maximizeButton_Click
            AddHandler btnMinimize.Click, AddressOf Utils_minimizeButton_Click
            ' Removing the entry on close makes any later events from these controls find no state
            ' and return without doing anything.
            AddHandler targetForm.FormClosed, Sub(s, e) If titleBarStates.ContainsKey(targetForm) Then titleBarStates.Remove(targetForm)
        End If
    End Sub

    ''' <summary>
    ''' Records the screen cursor and the form location only for the left button. Screen coordinates
    ''' are used because the pressed control moves together with the form.
    ''' </summary>
    Private Shared Sub Utils_TitleBar_MouseDown(sender As Object, e As MouseEventArgs)
        Dim form As Form = DirectCast(sender, Control).FindForm()
        If form IsNot Nothing AndAlso titleBarStates.ContainsKey(form) Then
            Dim state = titleBarStates(form)
            If e.Button = MouseButtons.Left Then
                state.IsDragging = True
                state.DragCursorPoint = Cursor.Position
                state.DragFormPoint = form.Location
            End If
        End If
    End Sub

    Private Shared Sub Utils_TitleBar_MouseMove(sender As Object, e As MouseEventArgs)
        Dim form As Form = DirectCast(sender, Control).FindForm()
        If form IsNot Nothing AndAlso titleBarStates.ContainsKey(form) Then
            Dim state = titleBarStates(form)
            If state.IsDragging Then
                ' The cursor delta is added to the saved form location. With a press at screen
                ' (500,300), the form at (100,100) and the cursor now at (530,310), the delta is
                ' (30,10) and the form moves to (130,110).
                Dim dif As Point = Point.Subtract(Cursor.Position, New Size(state.DragCursorPoint))
                form.Location = Point.Add(state.DragFormPoint, New Size(dif))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends the drag for the form that owns the released control.
    ''' </summary>
    Private Shared Sub Utils_TitleBar_MouseUp(sender As Object, e As MouseEventArgs)
        Dim form As Form = DirectCast(sender, Control).FindForm()
        If form IsNot Nothing AndAlso titleBarStates.ContainsKey(form) Then
            Dim state = titleBarStates(form)
            state.IsDragging = False
        End If
    End Sub

    ''' <summary>
    ''' Toggles maximized and normal on a left double-click over a Regular bar; Dialog bars and
    ''' unconfigured forms return early.
    ''' </summary>
    Private Shared Sub Utils_TitleBar_MouseDoubleClick(sender As Object, e As MouseEventArgs)
        Dim form As Form = DirectCast(sender, Control).FindForm()
        If form Is Nothing OrElse Not titleBarStates.ContainsKey(form) Then Return

        ' Do not allow maximize via double‑click on dialog‑type title bars
        If titleBarStates(form).BarType = CustomTitleBarType.Dialog Then
            Return
        End If

        If e.Button = MouseButtons.Left Then
            ' Make sure any drag is stopped before changing window state
            If titleBarStates.ContainsKey(form) Then
                ' A double-click arrives after its second mouse-down but before the matching
                ' mouse-up, so IsDragging is still True here. Clearing it stops the next move
                ' events from relocating the window after its state changes.
                titleBarStates(form).IsDragging = False
            End If

            ' Toggle maximized / normal using the same logic as btnMaximize_Click
            If form.WindowState = FormWindowState.Maximized Then
                form.WindowState = FormWindowState.Normal
            Else
                form.WindowState = FormWindowState.Maximized
            End If
        End If
    End Sub

    Private Shared Sub Utils_closeButton_Click(sender As Object, e As EventArgs)
        Dim form As Form = DirectCast(sender, Control).FindForm()
        ' FindForm returns Nothing when the button is not on a form; the null-conditional call
        ' then does nothing.
        form?.Close()
    End Sub

    ''' <summary>
    ''' Same toggle as the double-click handler, with no check on bar type.
    ''' </summary>
    Private Shared Sub Utils_maximizeButton_Click(sender As Object, e As EventArgs)
        Dim form As Form = DirectCast(sender, Control).FindForm()
        If form IsNot Nothing Then
            If form.WindowState = FormWindowState.Maximized Then
                form.WindowState = FormWindowState.Normal
            Else
                form.WindowState = FormWindowState.Maximized
            End If
        End If
    End Sub

    ''' <summary>
    ''' Minimizes the form that owns the clicked button.
    ''' </summary>
    Private Shared Sub Utils_minimizeButton_Click(sender As Object, e As EventArgs)
        Dim form As Form = DirectCast(sender, Control).FindForm()
        If form IsNot Nothing Then
            form.WindowState = FormWindowState.Minimized
        End If
    End Sub

    ''' <summary>
    ''' Guesses a project type for a folder. It reads an extension-to-type map from the settings
    ''' file, counts matching files in the whole folder tree, and returns the type with the most
    ''' files. It returns an empty string when the map file or the folder is missing, when nothing
    ''' matches, or when any exception occurs. On a tie, the first type enumerated keeps the lead
    ''' because the comparison is strictly greater-than.
    ''' </summary>
    Public Shared Function AutodetectProjectType(folderPath As String) As String
        Try
            ' Dictionary to store detected project types and their file counts
            Dim projectTypeCounts As New Dictionary(Of String, Integer)

            ' Dictionary to link file extensions to project types
            Dim extensionToType As New Dictionary(Of String, String)

            ' Load ProjectExtensions.pfpx file
            Dim extensionsFilePath = Path.Combine(GetPath(PathType.Settings), "ProjectExtensions.pfpx")
            If Not File.Exists(extensionsFilePath) Then
                Return String.Empty ' Exit if file doesn't exist
            End If

            ' A malformed file makes Load throw; the Catch below turns that into an empty result.
            Dim xDoc = XDocument.Load(extensionsFilePath)

            ' Parse ProjectExtensions.pfpx file to populate dictionaries
            For Each projectElement In xDoc.Descendants("Project")
                Dim projectType As String = projectElement.Elements("ProjectType").Value.Trim()
                ' Value on the element sequence gives the first child's text. A Project without a
                ' ProjectType child yields Nothing, Trim then throws, and the Catch returns an
                ' empty string.
                Dim fileExtensions As String = projectElement.Elements("FileExtensions").Value

                ' Initialize project type counter
                projectTypeCounts(projectType) = 0

                ' Map extensions to project type
                For Each ext In fileExtensions.Split(","c)
                    ' Extensions are lowercased for case-insensitive matching. They must include
                    ' the dot, for example ".vb", because Path.GetExtension returns it that way.
                    Dim trimmedExtension = ext.Trim().ToLower()
                    If Not String.IsNullOrEmpty(trimmedExtension) Then
                        ' When two project types list the same extension, the one that appears
                        ' first in the file keeps it.
                        If Not extensionToType.ContainsKey(trimmedExtension) Then
                            extensionToType.Add(trimmedExtension, projectType)
                        End If
                    End If
                Next
            Next

            ' Verify that folderPath exists
            If Not Directory.Exists(folderPath) Then
                ' The folder is checked only after the map has loaded, so a missing map file
                ' returns before the folder is looked at.
                Return String.Empty
            End If

            ' Recursively scan files in the selected folder
            For Each filePath In Directory.GetFiles(folderPath, "*.*", SearchOption.AllDirectories)
                ' Get file extension and check if it matches a known project type
                Dim fileExtension = Path.GetExtension(filePath).ToLower()
                ' A file with no extension gives "", which never matches because empty entries
                ' were skipped when the map was built.
                If extensionToType.ContainsKey(fileExtension) Then
                    Dim projectType = extensionToType(fileExtension)
                    projectTypeCounts(projectType) += 1 ' Increment the count for this project type
                End If
            Next

            ' No matching files found
            If projectTypeCounts.Count = 0 Then
                ' Every type read from the file gets a 0 entry, so this is reached only when the
                ' map file has no Project elements.
                Return String.Empty
            End If

            ' Find the project type with the highest file count
            Dim detectedProjectType As String = ""
            ' Starting at -1 lets the first type be picked even when its count is 0. The check
            ' below then rejects a zero maximum. For example, counts {A:0, B:3, C:3} return B.
            Dim maxFileCount As Integer = -1
            For Each kvp In projectTypeCounts
                If kvp.Value > maxFileCount Then
                    maxFileCount = kvp.Value
                    detectedProjectType = kvp.Key
                End If
            Next

            ' Only return a type that actually matched files
            If maxFileCount > 0 Then
                Return detectedProjectType
            End If

        Catch ex As Exception
            ' Errors result in no detected project type
        End Try

        Return String.Empty

    End Function

    Public Shared Sub ApplyDarkMode(isDarkMode As Boolean)
        ' Looks up the open form named "FormMain" and does nothing when it is not open.
        Dim mainForm As FormMain = CType(Application.OpenForms("FormMain"), FormMain)

        If mainForm IsNot Nothing Then
            If isDarkMode Then
                mainForm.BackColor = Color.WhiteSmoke
                mainForm.ForeColor = Color.Black
                ApplyLightThemeToControls(mainForm.Controls)
            Else
                ' Apply Light Theme
                mainForm.BackColor = Color.WhiteSmoke
                mainForm.ForeColor = Color.Black
                ApplyLightThemeToControls(mainForm.Controls)
            End If

        End If
    End Sub

    Private Shared Sub ApplyDarkThemeToControls(controls As Control.ControlCollection)
        For Each ctrl As Control In controls
            If TypeOf ctrl Is Button Then
                ctrl.BackColor = SystemColors.Control
                ctrl.ForeColor = Color.Black
            ElseIf TypeOf ctrl Is Label Then
                ctrl.ForeColor = Color.Black
            ElseIf TypeOf ctrl Is TextBox OrElse TypeOf ctrl Is RichTextBox Then
                ctrl.BackColor = Color.White
                ctrl.ForeColor = Color.Black
            Else
                ctrl.BackColor = SystemColors.Control
                ctrl.ForeColor = Color.Black
            End If

            If ctrl.HasChildren Then
                ApplyLightThemeToControls(ctrl.Controls)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recolours a control tree depth-first. Buttons and the catch-all branch get
    ''' SystemColors.Control, text boxes get a white background, and labels keep their back colour
    ''' so the parent shows through. Every branch sets black text.
    ''' </summary>
    Private Shared Sub ApplyLightThemeToControls(controls As Control.ControlCollection)
        For Each ctrl As Control In controls
            If TypeOf ctrl Is Button Then
                ctrl.BackColor = SystemColors.Control
                ctrl.ForeColor = Color.Black
            ElseIf TypeOf ctrl Is Label Then
                ctrl.ForeColor = Color.Black
            ElseIf TypeOf ctrl Is TextBox OrElse TypeOf ctrl Is RichTextBox Then
                ctrl.BackColor = Color.White
                ctrl.ForeColor = Color.Black
            Else
                ' Containers such as panels fall into this branch and are coloured before their
                ' children are visited.
                ctrl.BackColor = SystemColors.Control
                ctrl.ForeColor = Color.Black
            End If

            If ctrl.HasChildren Then
                ApplyLightThemeToControls(ctrl.Controls)
            End If
        Next
    End Sub

    Public Shared Sub ApplyStartupSetting()
        ' The shortcut is placed in the current user's Startup folder.
        Dim startupFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
        Dim shortcutPath As String = Path.Combine(startupFolder, "PromptFusion.lnk")

        ' Turning the setting on creates the shortcut only when it is missing, so an existing
        ' shortcut keeps whatever target it already had.
        If My.Settings.OpenOnStart Then
            If Not File.Exists(shortcutPath) Then
                ' Create a startup shortcut using late binding
                Dim wsh As Object = CreateObject("WScript.Shell")
                ' Late-bound call to the WScript.Shell COM object; the shortcut is written to disk
                ' only by Save.
                Dim shortcut As Object = wsh.CreateShortcut(shortcutPath)
                shortcut.TargetPath = Application.ExecutablePath
                shortcut.Save()
            End If
        Else
            If File.Exists(shortcutPath) Then
                File.Delete(shortcutPath)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the trimmed text of each history prompt, newest first by the date attribute. Prompts
    ''' whose date is missing or unparseable sort last as DateTime.MinValue. There is no Try block,
    ''' so a malformed file throws to the caller.
    ''' </summary>
    Public Shared Function GetPromptHistoryList() As List(Of String)
        Dim appSettingsPath = Path.Combine(GetPath(PathType.Settings), "PromptShortcuts.pfpx")
        Dim prompts As New List(Of String)

        If File.Exists(appSettingsPath) Then
            Dim xdoc = XDocument.Load(appSettingsPath)
            Dim root = xdoc.Element("Prompts")
            If root IsNot Nothing Then
                Dim historyElem = root.Element("History")
                If historyElem IsNot Nothing Then
                    ' Use the saved date attribute to order prompts (newest first)
                    Dim promptElements = historyElem.Elements("Prompt") _
                        .OrderByDescending(Function(x)
                                               Dim dt As DateTime
                                               ' A missing attribute gives Nothing through the
                                               ' null-conditional, and TryParse then fails. Values
                                               ' written by SavePromptHistory in "yyyy-MM-dd
                                               ' HH:mm:ss" form parse back.
                                               If DateTime.TryParse(x.Attribute("date")?.Value, dt) Then
                                                   Return dt
                                               End If
                                               Return DateTime.MinValue
                                           End Function)
                    prompts = promptElements.Select(Function(x) x.Value.Trim()).ToList()
                End If
            End If
        End If

        Return prompts
    End Function

    ''' <summary>
    ''' Returns (text, date, pinned) for every history prompt, newest first. OrderByDescending is
    ''' stable, so equal dates keep their file order. Any load or parse error leaves the list empty.
    ''' </summary>
    Public Shared Function GetPromptHistoryItems() As List(Of Tuple(Of String, DateTime, Boolean))
        Dim appSettingsPath = Path.Combine(GetPath(PathType.Settings), "PromptShortcuts.pfpx")
        Dim promptItems As New List(Of Tuple(Of String, DateTime, Boolean))

        If File.Exists(appSettingsPath) Then
            Try
                Dim xdoc = XDocument.Load(appSettingsPath)
                Dim historyElem = xdoc.Element("Prompts")?.Element("History")
                If historyElem IsNot Nothing Then
                    ' Read all prompt elements and extract metadata
                    Dim promptElements = historyElem.Elements("Prompt")
                    Dim tupleList = promptElements.Select(Function(x)
                                                              Dim dt As DateTime = DateTime.MinValue
                                                              ' On a failed parse dt stays DateTime.MinValue, so
                                                              ' undated prompts sort last.
                                                              DateTime.TryParse(x.Attribute("date")?.Value, dt)
                                                              Dim pinned As Boolean = False
                                                              ' Only text that Boolean.TryParse accepts as true,
                                                              ' such as "True" or "true", marks a prompt as
                                                              ' pinned; anything else counts as unpinned.
                                                              Boolean.TryParse(x.Attribute("IsPinned")?.Value, pinned)
                                                              Return Tuple.Create(x.Value.Trim(), dt, pinned)
                                                          End Function)
                    ' Order descending by date (most recent first)
                    promptItems = tupleList.OrderByDescending(Function(t) t.Item2).ToList()
                End If
            Catch ex As Exception
                ' Errors leave the list as it is
            End Try
        End If

        Return promptItems
    End Function

    ''' <summary>
    ''' Same ordering as GetPromptHistoryList, keeping only prompts whose IsPinned attribute parses
    ''' as true. Errors give an empty list.
    ''' </summary>
    Public Shared Function GetPinnedPrompts() As List(Of String)
        Dim appSettingsPath = Path.Combine(GetPath(PathType.Settings), "PromptShortcuts.pfpx")
        Dim pinnedPrompts As New List(Of String)

        If File.Exists(appSettingsPath) Then
            Try
                Dim xdoc = XDocument.Load(appSettingsPath)
                Dim history = xdoc.Element("Prompts")?.Element("History")
                If history IsNot Nothing Then
                    ' Filter prompts to those that have IsPinned = "True"
                    Dim pinnedElements = history.Elements("Prompt") _
                        .Where(Function(x)
                                   Dim pinned As Boolean = False
                                   Boolean.TryParse(x.Attribute("IsPinned")?.Value, pinned)
                                   Return pinned
                               End Function) _
                        .OrderByDescending(Function(x)
                                               Dim dt As DateTime
                                               If DateTime.TryParse(x.Attribute("date")?.Value, dt) Then
                                                   Return dt
                                               End If
                                               Return DateTime.MinValue
                                           End Function)
                    pinnedPrompts = pinnedElements.Select(Function(x) x.Value.Trim()).ToList()
                End If
            Catch ex As Exception
                ' Errors leave the list as it is
            End Try
        End If

        Return pinnedPrompts
    End Function

    ''' <summary>
    ''' Sets IsPinned on the first history prompt whose trimmed text equals the trimmed argument,
    ''' compared ordinally and case-sensitively. The file is saved only when a match is found.
    ''' </summary>
    Public Shared Sub UpdatePromptPinnedState(promptText As String, isPinned As Boolean)
        Dim appSettingsPath = Path.Combine(GetPath(PathType.Settings), "PromptShortcuts.pfpx")
        If File.Exists(appSettingsPath) Then
            Try
                Dim xdoc = XDocument.Load(appSettingsPath)
                Dim historyElem = xdoc.Element("Prompts")?.Element("History")
                If historyElem Is Nothing Then Return
                ' Locate the matching prompt element
                Dim promptElem = historyElem.Elements("Prompt").
                                  FirstOrDefault(Function(x) String.Equals(x.Value.Trim(), promptText.Trim(), StringComparison.Ordinal))
                If promptElem IsNot Nothing Then
                    ' Update the IsPinned attribute accordingly
                    promptElem.SetAttributeValue("IsPinned", isPinned.ToString())
                    xdoc.Save(appSettingsPath)
                End If
            Catch ex As Exception
                ' Errors leave the file unchanged
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Removes history prompts whose trimmed text is in the list, but pinned prompts are always
    ''' kept. The list items are compared exactly as given, without trimming, against the trimmed
    ''' element text.
    ''' </summary>
    Public Shared Sub DeletePromptsFromHistory(promptsToDelete As List(Of String))
        Dim appSettingsPath = Path.Combine(GetPath(PathType.Settings), "PromptShortcuts.pfpx")
        If File.Exists(appSettingsPath) Then
            Try
                Dim xdoc = XDocument.Load(appSettingsPath)
                Dim historyElem = xdoc.Element("Prompts")?.Element("History")
                If historyElem Is Nothing Then Return

                ' Build a HashSet for fast lookup (ordinal, case-sensitive)
                Dim deleteLookup As New HashSet(Of String)(promptsToDelete, StringComparer.Ordinal)

                ' Remove all unpinned Prompt elements whose trimmed value exactly matches an item in the delete list
                historyElem.Elements("Prompt").
                    Where(Function(x)
                              ' Pinned state is checked only for prompts already in the delete
                              ' set; everything else is kept at once.
                              If Not deleteLookup.Contains(x.Value.Trim()) Then
                                  Return False
                              Else
                                  Dim pinned As Boolean = False
                                  Boolean.TryParse(x.Attribute("IsPinned")?.Value, pinned)
                                  ' Remove on the query copies the matches before detaching them,
                                  ' so removing from the collection being filtered is fine.
                                  Return Not pinned
                              End If
                          End Function).
                    Remove()

                ' The file is rewritten even when nothing matched.
                xdoc.Save(appSettingsPath)
            Catch ex As Exception
                ' Errors leave the file unchanged
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the trimmed text of the newest prompt by date attribute, or "" when the file, the
    ''' root, the History element or any prompt is missing. There is no Try block, so load errors
    ''' reach the caller.
    ''' </summary>
    Public Shared Function GetMostRecentPromptHistory() As String
        Dim appSettingsPath = Path.Combine(GetPath(PathType.Settings), "PromptShortcuts.pfpx")

        If Not File.Exists(appSettingsPath) Then
            Return String.Empty
        End If

        Dim xdoc As XDocument = XDocument.Load(appSettingsPath)
        Dim rootElem As XElement = xdoc.Element("Prompts")

        If rootElem Is Nothing Then
            Return String.Empty
        End If

        Dim historyElem As XElement = rootElem.Element("History")

        If historyElem Is Nothing Then
            Return String.Empty
        End If

        ' Get all Prompt elements and order them by the saved date attribute (descending)
        Dim promptElements = historyElem.Elements("Prompt").
            OrderByDescending(Function(x)
                                  Dim dt As DateTime
                                  If DateTime.TryParse(x.Attribute("date")?.Value, dt) Then
                                      Return dt
                                  End If
                                  Return DateTime.MinValue
                              End Function)

        ' Return the first (most recent) prompt text if available; otherwise, return empty string
        Dim mostRecent As XElement = promptElements.FirstOrDefault()
        ' Among prompts with the same timestamp, the first in file order wins because the sort is
        ' stable.
        If mostRecent IsNot Nothing Then
            Return mostRecent.Value.Trim()
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Records a prompt as the newest history entry. An entry with the same trimmed text is removed
    ''' first and its pinned flag carried over, so repeats move to the top instead of duplicating.
    ''' The history is then trimmed to the configured size, dropping the oldest entries. The new
    ''' entry keeps the untrimmed text it was given.
    ''' </summary>
    Public Shared Sub SavePromptHistory(prePromptText As String)
        Dim appSettingsPath = Path.Combine(GetPath(PathType.Settings), "PromptShortcuts.pfpx")
        Dim xdoc As XDocument

        ' Load existing document or create a new one if it doesn't exist.
        If File.Exists(appSettingsPath) Then
            xdoc = XDocument.Load(appSettingsPath)
        Else
            ' A new file starts with empty Shortcuts and History sections under the Prompts root.
            xdoc = New XDocument(
            New XElement("Prompts",
                New XElement("Shortcuts"),
                New XElement("History")
            )
        )
        End If

        ' Get or create the Prompts element.
        Dim rootElem = xdoc.Element("Prompts")
        If rootElem Is Nothing Then
            rootElem = New XElement("Prompts")
            xdoc.Add(rootElem)
        End If

        ' Get or create the History element.
        Dim historyElem = rootElem.Element("History")
        If historyElem Is Nothing Then
            historyElem = New XElement("History")
            rootElem.Add(historyElem)
        End If

        ' Remove any existing prompt element with the same trimmed value, preserving its pinned status.
        Dim existingPromptElem = historyElem.Elements("Prompt").
        FirstOrDefault(Function(x) String.Equals(x.Value.Trim(), prePromptText.Trim(), StringComparison.Ordinal))
        Dim isPinned As Boolean = False
        ' A missing or unparseable IsPinned on the old entry leaves isPinned False.
        If existingPromptElem IsNot Nothing Then
            Boolean.TryParse(existingPromptElem.Attribute("IsPinned")?.Value, isPinned)
            existingPromptElem.Remove()
        End If

        ' Add the new prompt with a current timestamp and preserved pinned status.
        Dim promptElem As New XElement("Prompt", prePromptText)
        ' Timestamps have one-second resolution, so two saves in the same second tie on ordering.
        promptElem.SetAttributeValue("date", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        promptElem.SetAttributeValue("IsPinned", isPinned.ToString())
        historyElem.Add(promptElem)

        ' Enforce history limit based on user settings while keeping newest entries (don't keep oldest).
        Dim maxHistoryCount As Integer = My.Settings.PrePromptHistoryCount
        ' The setting acts as a floor-limited cap. A value of 20 still keeps 50, and with 53
        ' entries and a cap of 50, the 3 oldest are removed.
        If maxHistoryCount < 50 Then maxHistoryCount = 50
        Dim historyItems = historyElem.Elements("Prompt").ToList()
        If historyItems.Count > maxHistoryCount Then
            ' Oldest first, with undated or unparseable entries treated as oldest; only the date
            ' decides, and IsPinned is not consulted. The ordering is stable, so among equal dates
            ' the earliest in the file goes first.
            Dim itemsToRemove = historyItems.OrderBy(Function(x)
                                                         ' Get the date attribute (if it exists) and parse it into a DateTime object
                                                         Dim dateAttribute = x.Attribute("date")

                                                         ' Return the date as DateTime so that ordering is done based on actual dates, not strings
                                                         Dim promptDate As DateTime
                                                         If DateTime.TryParse(dateAttribute?.Value, promptDate) Then
                                                             ' Return the DateTime value
                                                             Return promptDate
                                                         End If

                                                         ' In case of parsing failure, we can fallback to the "least recent" date
                                                         Return DateTime.MinValue
                                                     End Function).Take(historyItems.Count - maxHistoryCount).ToList()

            For Each item As XElement In itemsToRemove
                item.Remove()
            Next
        End If

        ' Saving creates the file when it did not exist, as long as the settings folder exists.
        xdoc.Save(appSettingsPath)
    End Sub

    ' Add Prompt metadata to PromptList items
    Public Shared Sub UpdatePromptsListMeta()
        ' Gives every prompt under Prompts/Pre-prompts a LastRead of now and a Frequency of 0 when
        ' those children are missing, leaving existing values alone. The file is rewritten on
        ' every run, and any error is ignored.
        Try
            ' Locate PromptsList.pfpx in the settings folder.
            Dim appSettingsPath As String = Path.Combine(GetPath(PathType.Settings), "PromptsList.pfpx")
            If Not File.Exists(appSettingsPath) Then Return

            Dim xDoc As XDocument = XDocument.Load(appSettingsPath)
            Dim prompts = xDoc.Elements("Prompts").Elements("Pre-prompts").Elements("Prompt")
            For Each p As XElement In prompts
                ' Add LastRead element if missing.
                If Not p.Elements("LastRead").Any() Then
                    p.Add(New XElement("LastRead", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")))
                End If

                ' Add Frequency element if missing.
                If Not p.Elements("Frequency").Any() Then
                    p.Add(New XElement("Frequency", "0"))
                End If
            Next

            ' Save the updated XML back to disk.
            xDoc.Save(appSettingsPath)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' For every prompt whose Title matches case-insensitively, this sets LastRead to the given
    ''' time and increments Frequency, creating either child when absent. A missing file, no match
    ''' or an exception each show an error box and leave the file unsaved.
    ''' </summary>
    Public Shared Sub UpdatePromptMeta(promptTitle As String, lastRead As Date)
        Try
            ' Define file path in the settings folder
            Dim appSettingsPath As String = Path.Combine(GetPath(PathType.Settings), "PromptsList.pfpx")

            ' Ensure file exists
            If Not File.Exists(appSettingsPath) Then
                CustomMessageBox.ShowMessage("PromptsList.pfpx file not found.", "Error",
                                             True, 5000, CustomMessageBox.MessageType.ErrorMessage)
                Return
            End If

            ' Load the existing XML document
            Dim xDoc As XDocument = XDocument.Load(appSettingsPath)

            ' Locate all Prompt elements with a child <Title> matching the provided promptTitle (case-insensitive match)
            Dim promptElements = xDoc _
                .Elements("Prompts").Elements("Pre-prompts").Elements("Prompt") _
                .Where(Function(p) String.Equals(p.<Title>.Value, promptTitle, StringComparison.OrdinalIgnoreCase))

            ' promptElements is a lazy query that Any and the loop each run again. Both see the
            ' same set because the loop changes only LastRead and Frequency, not Title.
            If Not promptElements.Any() Then
                CustomMessageBox.ShowMessage($"No prompt found with the title '{promptTitle}'.", "Update Failed",
                                             True, 5000, CustomMessageBox.MessageType.ErrorMessage)
                Return
            End If

            ' Loop through each matching Prompt element and update its metadata.
            For Each promptElem As XElement In promptElements
                ' Update LastRead: if exists, update; otherwise add.
                Dim lastReadElem = promptElem.Elements("LastRead")
                If lastReadElem.Any() Then
                    ' Setting Value on the element sequence writes only the first LastRead child.
                    lastReadElem.Value = lastRead.ToString("yyyy-MM-dd HH:mm:ss")
                Else
                    promptElem.Add(New XElement("LastRead", lastRead.ToString("yyyy-MM-dd HH:mm:ss")))
                End If

                ' Update Frequency: If exists, increment the integer value; otherwise, add element with value "1".
                Dim freqElem = promptElem.Elements("Frequency")
                If freqElem.Any() Then
                    Dim currentFreq As Integer
                    ' "4" becomes "5", while a non-numeric value such as "x" is reset to "1".
                    If Integer.TryParse(freqElem.Value, currentFreq) Then
                        freqElem.Value = (currentFreq + 1).ToString()
                    Else
                        freqElem.Value = "1"
                    End If
                Else
                    promptElem.Add(New XElement("Frequency", "1"))
                End If
            Next

            ' Save the updated document back to disk.
            xDoc.Save(appSettingsPath)

        Catch ex As Exception
            CustomMessageBox.ShowMessage($"Error updating Prompt Meta: {ex.Message}", "Error",
                                         True, 5000, CustomMessageBox.MessageType.ErrorMessage)
        End Try
    End Sub

    ' Update the PromptLastRead metadata
    Public Shared Sub UpdatePromptLastRead(promptTitle As String, lastRead As Date)
        Try
            ' Same lookup and error handling as UpdatePromptMeta, but only LastRead is written;
            ' Frequency is left as it is.
            Dim appSettingsPath As String = Path.Combine(GetPath(PathType.Settings), "PromptsList.pfpx")
            If Not File.Exists(appSettingsPath) Then
                CustomMessageBox.ShowMessage("PromptsList.pfpx file not found.", "Error",
                                         True, 5000, CustomMessageBox.MessageType.ErrorMessage)
                Return
            End If

            Dim xDoc As XDocument = XDocument.Load(appSettingsPath)
            Dim promptElements = xDoc _
            .Elements("Prompts").Elements("Pre-prompts").Elements("Prompt") _
            .Where(Function(p) String.Equals(p.<Title>.Value, promptTitle, StringComparison.OrdinalIgnoreCase))

            If Not promptElements.Any() Then
                CustomMessageBox.ShowMessage($"No prompt found with the title '{promptTitle}'.", "Update Failed",
                                         True, 5000, CustomMessageBox.MessageType.ErrorMessage)
                Return
            End If

            For Each promptElem As XElement In promptElements
                Dim lastReadElem = promptElem.Elements("LastRead")
                If lastReadElem.Any() Then
                    lastReadElem.Value = lastRead.ToString("yyyy-MM-dd HH:mm:ss")
                Else
                    promptElem.Add(New XElement("LastRead", lastRead.ToString("yyyy-MM-dd HH:mm:ss")))
                End If
            Next

            xDoc.Save(appSettingsPath)
        Catch ex As Exception
            CustomMessageBox.ShowMessage($"Error updating LastRead: {ex.Message}", "Error",
                                     True, 5000, CustomMessageBox.MessageType.ErrorMessage)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a minimal XML file with an empty ProjectSettings root, creating its folder first. An
    ''' existing file is never touched, and any failure is ignored, leaving the file absent.
    ''' </summary>
    Public Shared Sub CreateProjectSettingsFileIfMissing(filePath As String)
        If Not File.Exists(filePath) Then
            Try
                ' Ensure the directory exists
                Dim directoryPath = Path.GetDirectoryName(filePath)
                If Not Directory.Exists(directoryPath) Then
                    Directory.CreateDirectory(directoryPath)
                End If

                ' Create file with minimal XML content, UTF-8 encoding
                Dim defaultXml = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf &
                             "<ProjectSettings>" & vbCrLf & "</ProjectSettings>"

                ' UTF8Encoding(False) writes no byte-order mark, matching the declared utf-8
                ' encoding.
                File.WriteAllText(filePath, defaultXml, New System.Text.UTF8Encoding(False))
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Enum PathType
        License
        Settings
        BaseDirectory
    End Enum

    ''' <summary>
    ''' Builds folder paths that include the app name and the major.minor version, so version 2.3
    ''' uses a folder ending in the app name followed by 2.3. A change in major or minor version
    ''' therefore points to a new folder. Nothing is created here; callers check for existence.
    ''' </summary>
    Public Shared Function GetPath(Optional pathType As PathType = PathType.Settings) As String
        Dim SetPath As String = Nothing
        Select Case pathType
            Case PathType.License
                ' Under the user's roaming application-data folder.
                SetPath = Path.Combine(Environment.GetFolderPath(
                      Environment.SpecialFolder.ApplicationData), GetAppName, GetAppVersion)
            Case PathType.Settings
                ' Under the user's Documents folder. All the prompt and project XML files above
                ' are read from here.
                SetPath = Path.Combine(Environment.GetFolderPath(
                       Environment.SpecialFolder.MyDocuments), GetAppName, GetAppVersion)
            ' App BaseDirectory
            Case PathType.BaseDirectory
                ' Ends with a directory separator, as AppDomain returns it.
                SetPath = AppDomain.CurrentDomain.BaseDirectory
        End Select
        Return SetPath
    End Function

    Private Shared _mainForm As Form

    Public Shared Property MainForm As Form
        Get
            Return _mainForm
        End Get
        Set(value As Form)
            _mainForm = value
        End Set
    End Property

    Public Shared Function GetBuildDetails() As String
        Dim version = Assembly.GetExecutingAssembly().GetName().Version
        Dim buildNumber As String = GetAppBuildNumber.ToString()
        Dim buildDate As String = "December 2025"
        Dim bitVersion As String = If(Is64BitProcess(), "64-bit", "32-bit")
        ' Produces text such as "Version 2.3 (Build 45) - … (64-bit)", using the fixed build date
        ' text and the bitness of the running process.
        Return $"Version {GetAppVersion()} (Build {buildNumber}) - {buildDate} ({bitVersion})"
    End Function

    Public Shared Function GetAppName() As String
        Return "PromptFusion"
    End Function

    Public Shared Function GetAppVersion() As String
        Dim version = Assembly.GetExecutingAssembly().GetName().Version
        Return (version.Major & "." & version.Minor).ToString()
    End Function

    Public Shared Function GetAppTitle() As String
        Return $"{GetAppName()}, Version {GetAppVersion()}"
    End Function

    Public Shared Function GetAppBuildNumber() As Integer
        ' The third component of the executing assembly's version.
        Return Assembly.GetExecutingAssembly().GetName().Version.Build
    End Function

    Public Shared Function Is64BitProcess() As Boolean
        Return Environment.Is64BitProcess
    End Function

    ''' <summary>
    ''' Sets both the window Text and the drawn caption label, because the custom title bar copies
    ''' the text only once.
    ''' </summary>
    Public Shared Sub SetAppTitle(AppTitle As String)
        Dim mainForm As FormMain = CType(Application.OpenForms("FormMain"), FormMain)

        If mainForm IsNot Nothing Then
            mainForm.Text = AppTitle
            mainForm.lblTitle.Text = AppTitle
        End If
    End Sub

    Public Shared Sub SetStatusMessage(Optional message As String = "Status Messages. Ready.")
        Dim mainForm As FormMain = CType(Application.OpenForms("FormMain"), FormMain)

        If mainForm IsNot Nothing Then
            mainForm.lblStatus.Text = message
            ' Refresh repaints the label at once, so the message shows even while the UI thread
            ' stays busy with a long operation.
            mainForm.lblStatus.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Disables the menu-item entries under the top-level "Options" menu and leaves separators and
    ''' other item kinds as they are. The loop casts each top-level item to ToolStripMenuItem, so
    ''' any other item type throws, and the error is shown in a message box.
    ''' </summary>
    Public Shared Sub DisableMenu()
        Dim mainForm As FormMain = CType(Application.OpenForms("FormMain"), FormMain)

        ' Disable the sub-items of the "Options" menu
        If mainForm IsNot Nothing Then
            Try
                For Each menuItem As ToolStripMenuItem In mainForm.MenuStrip1.Items
                    ' Find the "Options" menu
                    If menuItem.Text = "Options" Then
                        ' Disable all sub-items under "Options"
                        For Each subMenuItem As ToolStripItem In menuItem.DropDownItems
                            If TypeOf subMenuItem Is ToolStripMenuItem Then
                                DirectCast(subMenuItem, ToolStripMenuItem).Enabled = False
                            End If
                        Next
                        ' Only the first top-level item titled "Options" is processed.
                        Exit For
                    End If
                Next
            Catch ex As Exception
                CustomMessageBox.ShowMessage($"Error disabling Options menu sub-items: {ex.Message}", "Error",
                                     True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Selects which group of main-form controls EnableControls switches.
    ''' </summary>
    Enum APP_CONTROLS
        ALL_CONTROLS ' All controls enabled - one project is loaded and the tree is loaded
        NON_TREE_CONTROLS ' Non tree controls for CRUD options
    End Enum

    ''' <summary>
    ''' Turns groups of main-form controls on or off. ALL_CONTROLS also covers the project selector
    ''' and every Options sub-item except "Manage Projects ...". NON_TREE_CONTROLS touches only the
    ''' prompt text boxes and action buttons.
    ''' </summary>
    Public Shared Sub EnableControls(appControl As APP_CONTROLS, isEnabled As Boolean)
        Dim mainForm As FormMain = CType(Application.OpenForms("FormMain"), FormMain)

        If mainForm IsNot Nothing Then
            Select Case appControl
                Case APP_CONTROLS.ALL_CONTROLS
                    ' Control on Panel1
                    mainForm.cmbProjectType.Enabled = isEnabled
                    mainForm.btnSelectProject.Enabled = isEnabled
                    mainForm.txtPrompt.Enabled = isEnabled
                    mainForm.txtConsolidatedPrompt.Enabled = isEnabled
                    mainForm.btnAddtoPrePrompt.Enabled = isEnabled
                    mainForm.btnRemovefromPrePrompt.Enabled = isEnabled
                    mainForm.btnClearAll.Enabled = isEnabled
                    mainForm.btnGeneratePrompt.Enabled = isEnabled

                    ' Control on the menu
                    Try
                        For Each menuItem As ToolStripMenuItem In mainForm.MenuStrip1.Items
                            ' Find the "Options" menu
                            If menuItem.Text = "Options" Then
                                For Each subMenuItem As ToolStripItem In menuItem.DropDownItems
                                    ' Text is compared exactly, including the trailing " ...", so
                                    ' renaming the menu entry changes which item stays enabled.
                                    If TypeOf subMenuItem Is ToolStripMenuItem AndAlso
                                       subMenuItem.Text <> "Manage Projects ..." Then
                                        DirectCast(subMenuItem, ToolStripMenuItem).Enabled = isEnabled
                                    End If
                                Next
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                        ' This path reports errors with a standard message box, unlike the other
                        ' helpers, which use CustomMessageBox.
                        MessageBox.Show($"Error disabling Options menu sub-items: {ex.Message}", "Error",
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try


                Case APP_CONTROLS.NON_TREE_CONTROLS
                    ' Controls on the Pane; txtPrompt.enabled is over whelmed by tree code
                    mainForm.txtPrompt.Enabled = isEnabled
                    mainForm.txtConsolidatedPrompt.Enabled = isEnabled
                    mainForm.btnAddtoPrePrompt.Enabled = isEnabled
                    mainForm.btnRemovefromPrePrompt.Enabled = isEnabled
                    mainForm.btnClearAll.Enabled = isEnabled
                    mainForm.btnGeneratePrompt.Enabled = isEnabled
            End Select
        End If

    End Sub

    Public Shared Sub ClearDropDownAndTree()
        Dim mainForm As FormMain = CType(Application.OpenForms("FormMain"), FormMain)

        If mainForm IsNot Nothing Then
            ' Clear the Project Type ComboBox
            mainForm.cmbProjectType.Items.Clear()
            ' Clearing Items does not reset typed text, so the text is blanked as well.
            mainForm.cmbProjectType.Text = String.Empty

            ' Clear the TreeView
            mainForm.TreeView1.Nodes.Clear()
        End If
    End Sub

    Public Shared Sub ChangeFormBackgroundColor(form As Form, Optional color As Color = Nothing)
        ' An omitted colour arrives as the default (empty) Color, which is replaced with light
        ' gray 240,240,240.
        If color = Nothing Then
            color = Color.FromArgb(240, 240, 240) ' Default to a light gray if no color is provided
        End If
        form.BackColor = color
    End Sub

    ''' <summary>
    ''' Switches a button between its normal look and a flat grey disabled look, based on its
    ''' Enabled state. The first colour stored for a button is kept from then on, so every re-enable
    ''' restores that colour even if BackColor was changed while the button was enabled.
    ''' </summary>
    Public Shared Sub UpdateButtonState(ByVal button As Button)
        If button.Enabled Then
            ' Restore the original color when enabled
            If originalColors.ContainsKey(button) Then
                ' Buttons with no stored colour fall back to the system control colour.
                button.BackColor = originalColors(button)
            Else
                button.BackColor = SystemColors.Control ' Default color if not stored
            End If
            button.FlatStyle = FlatStyle.Popup ' Enable 3D effect
        Else
            ' Store the original color if not already stored
            If Not originalColors.ContainsKey(button) Then
                originalColors(button) = button.BackColor
            End If

            ' Flatten the button when disabled
            button.BackColor = Color.FromArgb(242, 242, 242)
            ' The disabled look is flat with a light grey border; the enabled path switches to
            ' Popup but does not reset that border colour.
            button.FlatStyle = FlatStyle.Flat
            button.FlatAppearance.BorderColor = Color.FromArgb(210, 210, 210)
        End If
    End Sub

    ''' <summary>
    ''' Hooks EnabledChanged so the look follows every change of Enabled. The current colour is
    ''' captured before the first UpdateButtonState, so a button that is already disabled stores its
    ''' real colour instead of the grey.
    ''' </summary>
    Public Shared Sub ApplyButtonStateHandler(ByVal button As Button)
        AddHandler button.EnabledChanged, Sub(sender, e) UpdateButtonState(button)
        originalColors(button) = button.BackColor
        originalBorderStyles(button) = CType(button.FlatStyle, ButtonBorderStyle)
        ' Applies the look that matches the current Enabled state immediately, without waiting for
        ' the first change.
        UpdateButtonState(button)
    End Sub

    ''' <summary>
    ''' Shared collection filled by LoadCustomFont. Every font helper below checks Families.Length
    ''' and does nothing, or returns Nothing, until a font has loaded.
    ''' </summary>
    Private Shared privateFonts As New PrivateFontCollection()

    ''' <summary>
    ''' Loads the font file that sits next to the executable. A missing file makes AddFontFile throw
    ''' to the caller.
    ''' </summary>
    Public Shared Sub LoadCustomFont()
        ' Specify the path to the font file shipped with the application
        Dim fontPath As String = Path.Combine(Application.StartupPath, "JetBrainsMono-Regular.ttf")

        ' Add the font file to the PrivateFontCollection
        privateFonts.AddFontFile(fontPath)
    End Sub

    ''' <summary>
    ''' Returns Nothing when no font has loaded, so callers must check before use.
    ''' </summary>
    Public Shared Function GetCustomFont(size As Single) As Font
        If privateFonts.Families.Length > 0 Then
            Return New Font(privateFonts.Families(0), size)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Replaces the control's font with the first loaded family at the same size. The Font
    ''' constructor used gives regular style, so bold or italic is not kept.
    ''' </summary>
    Public Shared Sub ApplyCustomFont(control As Control)
        If privateFonts.Families.Length > 0 Then
            Dim customFont As New Font(privateFonts.Families(0), control.Font.Size)
            control.Font = customFont

            ' If the control is a RichTextBox, set the font for all existing text
            If TypeOf control Is RichTextBox Then
                Dim richTextBox As RichTextBox = CType(control, RichTextBox)
                Dim selectionStart As Integer = richTextBox.SelectionStart
                Dim selectionLength As Integer = richTextBox.SelectionLength

                ' Existing RichTextBox text keeps its own per-run fonts, so all text is selected
                ' and restyled. The caller's selection is then restored from the saved start and
                ' length.
                richTextBox.SelectAll()
                richTextBox.SelectionFont = customFont
                richTextBox.Select(selectionStart, selectionLength)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Font size rules: specificSize wins when it is positive; otherwise the current size is
    ''' multiplied by sizeFactor, using 9 when the control has no font. For example, 10pt with
    ''' factor 1.2 gives 12pt, and specificSize 14 gives 14pt whatever the factor.
    ''' </summary>
    Public Shared Sub ApplyCustomFontToControl(control As Control, Optional sizeFactor As Single = 1.0F, Optional specificSize As Single = 0.0F, Optional style As FontStyle = FontStyle.Regular)
        If privateFonts.Families.Length > 0 Then
            Dim fontSize As Single
            If specificSize > 0 Then
                fontSize = specificSize
            Else
                fontSize = If(control.Font IsNot Nothing, control.Font.Size, 9.0F) * sizeFactor
            End If

            Dim customFont As New Font(privateFonts.Families(0), fontSize, style)
            control.Font = customFont

            If TypeOf control Is RichTextBox Then
                Dim richTextBox As RichTextBox = CType(control, RichTextBox)
                Dim selectionStart As Integer = richTextBox.SelectionStart
                Dim selectionLength As Integer = richTextBox.SelectionLength

                richTextBox.SelectAll()
                richTextBox.SelectionFont = customFont
                richTextBox.Select(selectionStart, selectionLength)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the font to every control on the form but not to the form itself.
    ''' </summary>
    Public Shared Sub ApplyCustomFontToAllControls(form As Form)
        If privateFonts.Families.Length > 0 Then
            For Each ctrl As Control In form.Controls
                ApplyCustomFontToControlAndChildren(ctrl)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Children are handled before their parent, so each gets an explicit font at its own current
    ''' size instead of inheriting the parent's.
    ''' </summary>
    Private Shared Sub ApplyCustomFontToControlAndChildren(control As Control)
        If control.HasChildren Then
            For Each childControl As Control In control.Controls
                ApplyCustomFontToControlAndChildren(childControl)
            Next
        End If
        ApplyCustomFont(control)
    End Sub

    ''' <summary>
    ''' Chooses whether SetApplicationState saves and disables, or restores.
    ''' </summary>
    Enum ApplicationState
        Enable
        Disable
    End Enum

    ' Dictionary to store original control states
    Private Shared controlStates As New Dictionary(Of Control, Boolean)
    ''' <summary>
    ''' Pairs each menu item with its Enabled value at the last Disable. Together with
    ''' controlStates, entries are overwritten by each Disable and never cleared, so Enable restores
    ''' whatever the most recent Disable saw.
    ''' </summary>
    Private Shared menuItemStates As New Dictionary(Of ToolStripItem, Boolean)

    ' Routine to disable/enable controls and menus
    Public Shared Sub SetApplicationState(state As ApplicationState, form As Form)
        ' Disable must come before Enable. Enable only restores states that were recorded, and it
        ' turns top-level menus on regardless. Both paths cast the form to FormMain.
        If state = ApplicationState.Disable Then
            ' Save the current states and disable controls/menus
            SaveAndDisableControls(CType(form, FormMain))
        ElseIf state = ApplicationState.Enable Then
            ' Restore the original control states
            RestoreControlsState(CType(form, FormMain))
        End If
    End Sub

    ''' <summary>
    ''' Records the enabled state of the whole control tree but disables only the form's direct
    ''' children. Nested controls then appear disabled through their parent, while their own
    ''' recorded values stay intact for restoring.
    ''' </summary>
    Private Shared Sub SaveAndDisableControls(form As FormMain)
        ' Save and disable all controls
        For Each ctrl As Control In form.Controls
            SaveControlState(ctrl)
            ' The menu strip stays enabled so the Help menu remains usable; the other menus are
            ' disabled item by item below.
            If Not TypeOf ctrl Is MenuStrip Then ' Specifically skip the MenuStrip
                ctrl.Enabled = False
            End If
        Next

        ' Save and disable top-level menu items except for "Help"
        For Each menuItem As ToolStripMenuItem In form.MenuStrip1.Items
            If menuItem.Text <> "Help" Then
                SaveMenuItemState(menuItem)
                ' Disable sub-menu items
                DisableMenuItems(menuItem)
                ' Sub-items are disabled before their parent menu, and their earlier states were
                ' saved just above.
                menuItem.Enabled = False ' Disable the top-level menu item
            End If
        Next
    End Sub

    ''' <summary>
    ''' Saves the state of every control in the subtree, keyed by control instance.
    ''' </summary>
    Private Shared Sub SaveControlState(control As Control)
        controlStates(control) = control.Enabled
        ' Save state of child controls
        For Each childControl As Control In control.Controls
            SaveControlState(childControl)
        Next
    End Sub

    ''' <summary>
    ''' Saves the menu item and one level of its drop-down items; deeper nested items are not
    ''' recorded.
    ''' </summary>
    Private Shared Sub SaveMenuItemState(menuItem As ToolStripMenuItem)
        menuItemStates(menuItem) = menuItem.Enabled
        ' Save state of sub-menu items
        For Each subMenuItem As ToolStripItem In menuItem.DropDownItems
            menuItemStates(subMenuItem) = subMenuItem.Enabled
        Next
    End Sub

    Private Shared Sub DisableMenuItems(menuItem As ToolStripMenuItem)
        For Each subMenuItem As ToolStripItem In menuItem.DropDownItems
            subMenuItem.Enabled = False
        Next
    End Sub

    ''' <summary>
    ''' Restores the recorded states of the control tree and of menu items other than Help.
    ''' </summary>
    Private Shared Sub RestoreControlsState(form As FormMain)
        ' Restore the original state of all controls
        For Each ctrl As Control In form.Controls
            RestoreControlState(ctrl)
        Next

        ' Restore the original state of the top-level menu items (except Help)
        For Each menuItem As ToolStripMenuItem In form.MenuStrip1.Items
            If menuItem.Text <> "Help" Then
                RestoreMenuItemState(menuItem)
                ' Top-level menus are forced on after restoring, so their saved value matters only
                ' for their sub-items.
                menuItem.Enabled = True ' Enable top-level menu items
            End If
        Next
    End Sub

    ''' <summary>
    ''' Controls with no recorded state, such as ones created after the last Disable, keep their
    ''' current state, but their children are still visited.
    ''' </summary>
    Private Shared Sub RestoreControlState(control As Control)
        If controlStates.ContainsKey(control) Then
            control.Enabled = controlStates(control)
        End If
        ' Restore state of child controls
        For Each childControl As Control In control.Controls
            RestoreControlState(childControl)
        Next
    End Sub

    Private Shared Sub RestoreMenuItemState(menuItem As ToolStripMenuItem)
        If menuItemStates.ContainsKey(menuItem) Then
            menuItem.Enabled = menuItemStates(menuItem)
        End If
        ' Restore state of sub-menu items
        For Each subMenuItem As ToolStripItem In menuItem.DropDownItems
            If menuItemStates.ContainsKey(subMenuItem) Then
                subMenuItem.Enabled = menuItemStates(subMenuItem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Enables or disables the "Activate License ..." entry under the Help menu, matched by exact
    ''' text. Nothing changes when either is missing, and errors are shown in a message box.
    ''' </summary>
    Public Shared Sub SetActivateLicenseMenuState(isEnabled As Boolean)
        Dim mainForm As FormMain = CType(Application.OpenForms("FormMain"), FormMain)

        If mainForm IsNot Nothing Then
            Try
                For Each menuItem As ToolStripMenuItem In mainForm.MenuStrip1.Items
                    If menuItem.Text = "Help" Then
                        For Each subMenuItem As ToolStripItem In menuItem.DropDownItems
                            If subMenuItem.Text = "Activate License ..." Then
                                subMenuItem.Enabled = isEnabled
                                ' Returns after the first matching entry, leaving any later
                                ' duplicates untouched.
                                Return
                            End If
                        Next
                    End If
                Next
            Catch ex As Exception
                CustomMessageBox.ShowMessage($"Error setting Activate License menu item state: {ex.Message}", "Error",
                                             True, 5000, CustomMessageBox.MessageType.ErrorMessage)
            End Try
        End If
    End Sub

End Class
