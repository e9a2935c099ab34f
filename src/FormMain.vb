' Holds the main window's shared state, its native window and hotkey declarations, and a filter
' that shows only the checked items of the project tree. ApplyTreeFilter first undoes any earlier
' filter through ClearTreeFilter. It then saves the tree's root nodes in allNodesBackup and shows
' pruned clones built by CloneNodeAndFilter in their place; ClearTreeFilter puts the saved roots
' back. isTreeFiltered and allNodesBackup are the state those two methods share, so the backup
' holds nodes only while a filter is showing. UpdateHotkeyRegistration drops hotkey id 1 and
' registers it again from settings, so it can be called whenever those settings change.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports Newtonsoft
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ' --- Tree filtering state ---
    Private isTreeFiltered As Boolean = False
    ''' <summary>
    ''' The real root nodes removed from TreeView1 while a filter is showing, kept in their original
    ''' order so ClearTreeFilter can restore the tree exactly as it was before filtering.
    ''' </summary>
    Private allNodesBackup As New List(Of TreeNode)
    Friend _projectTreeManager As MainHelperProjectTreeManager
    ' --- Class-level variables and components ---
    Private _promptGenerator As MainHelperPromptGenerator
    Private _snapshotManager As MainHelperTreeSnapshotManager
    Private blinkingControls As New List(Of Control)
    Friend quickLoadManager As MainHelperQuickLoadManager
    ''' <summary>
    ''' Shared, so one icon manager serves every FormMain and can be reached without a form
    ''' reference.
    ''' </summary>
    Public Shared iconManager As MainHelperTreeViewIconManager

    Private rectanglePanel As Panel
    Private borderBlinkTimer As Timer
    Private borderBlinkCounter As Integer
    Private Const TOTAL_BLINKS As Integer = 3

    'Duplicate node needs this temp variable.
    Private lastProjectNameForPrompt As String = Nothing

    'Vars for dynamically filling prompt suggestions.
    Private suggestionsIdleTimer As Timer
    ''' <summary>
    ''' Five seconds, in milliseconds.
    ''' </summary>
    Private Const SUGGESTIONS_IDLE_MS As Integer = 5000

    Private statusMsgTimer As Timer

    'Shift select logic
    Private lastClickedNode As TreeNode = Nothing
    Private isShiftSelecting As Boolean = False
    ' The tree's last right-click menu, disposed when the next one is built.
    Private lastTreeContextMenu As ContextMenuStrip

    'Initialize the flat color table
    Private ReadOnly flatColours As New FlatColorTable()
    'Initialize the flat renderer using the FlatColorTable
    Private ReadOnly flatRenderer As New FlatMenuRenderer(flatColours)

    ' ===== Tree Drag Overlay =====
    Private isDragHighlight As Boolean = False
    Private ReadOnly DragBorderColor As Color = Color.FromArgb(102, 0, 102)
    Private lblDragOverlay As Label
    Private hasValidFiles As Boolean = False
    Private ValidExtensions As New List(Of String)

    Friend InnerProjectPath As String = String.Empty
    Friend InitialPath As String = String.Empty
    Private IsLastOpenedProject As Boolean = False
    Private IsInitialized As Boolean = False
    Private IsSearchMode As Boolean = False   'Property to track which search mode is active
#Region " Form Drag Logic "
    Private isDragging As Boolean = False
    Private dragCursorPoint As Point
    Private dragFormPoint As Point
#End Region 'For Form Drag logic
#Region "Variables for prompt suggestions"
    Private blinkTimer As Timer
    Private originalLoadButtonColor As Color
    Private WithEvents lstSuggestions As ListBox
    Private wasBackspacePressed As Boolean = False ' Global flag to track backspace presses
#End Region 'For suggestions

    ''' <summary>
    ''' Shared across all FormMain instances rather than held per form.
    ''' </summary>
    Public Shared ActiveCompressionLevel As Integer = 0  ' Store compression level globally
    Friend currentInclusionMode As String = "ExcludeAll"
    Friend includeAllExceptionList As New List(Of String)
    Friend excludeAllExceptionList As New List(Of String)


#Region "Form Layout Constants"
    ' --- Layout Constants ---
    Private Const LABEL3_X_PADDING_FROM_PANEL2_EFFECTIVE_LEFT As Integer = 8 ' Padding from effective left of Panel2 for Label3
    Private Const LABEL3_X_MIN_PADDING_FROM_BTNSELECTPROJECT_RIGHT As Integer = 10 ' Min padding if Label3 must be right of button
    Private Const LABEL3_X_MARGIN_FROM_FORM_RIGHT_EDGE As Integer = 10 ' Margin from form's right edge for Label3 if button is pushed far right
    Private Const TXTPROMPT_BOTTOM_MARGIN_TO_BUTTONS As Integer = 10 ' Gap between txtPrompt and top of Button1
    Private Const BUTTON_ROW_HEIGHT As Integer = 32
    Private Const MIN_TXTPROMPT_HEIGHT As Integer = 50
    Private Const MIN_BUTTON_ROW_VISIBLE_AREA As Integer = 37 ' Min pixels of button row that must be visible
    ' Min height for consolidated prompt
    Private Const MIN_TXTCONSOLIDATEDPROMPT_HEIGHT As Integer = 100
#End Region

#Region "Global Hotkey"

    ''' <summary>
    ''' RegisterHotKey binds a system-wide key combination to this window under an id. Pressing it
    ''' sends the window a WM_HOTKEY message, and UnregisterHotKey with the same id releases it.
    ''' </summary>
    Private Declare Function RegisterHotKey Lib "user32.dll" (hWnd As IntPtr, id As Integer, fsModifiers As Integer, vk As Integer) As Boolean
    Private Declare Function UnregisterHotKey Lib "user32.dll" (hWnd As IntPtr, id As Integer) As Boolean
    Private Const HOTKEY_ID As Integer = 1
    ''' <summary>
    ''' Modifier flags are bits that are combined with Or; for example, Ctrl+Shift is &amp;H2 Or
    ''' &amp;H4 = 6.
    ''' </summary>
    Private Const MOD_ALT As Integer = &H1
    Private Const MOD_CONTROL As Integer = &H2
    Private Const MOD_SHIFT As Integer = &H4
    Private Const VK_SNAPSHOT As Integer = &H2C ' Virtual key code for PrintScreen (0x2C = 44 decimal)
    Private Const VK_SCROLL As Integer = &H91 ' Virtual key code for ScrollLock (0x91 = 145 decimal)
    Private Const VK_PAUSE As Integer = &H13   ' Virtual key code for Pause/Break (0x13 = 19 decimal)
    ' A private boolean flag to track our minimized state.
    Private isMinimizedToTray As Boolean = False

#End Region 'For Hotkey for minimizing to tray

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Update Hotkey registration when settings change"
    ''' <summary>
    ''' Unregistering first means a repeated call never leaves an earlier combination bound under
    ''' HOTKEY_ID. Reading Me.Handle creates the window handle if it does not exist yet.
    ''' </summary>
    Public Sub UpdateHotkeyRegistration()
        ' Unregister any existing hotkey
        UnregisterHotKey(Me.Handle, HOTKEY_ID)
        ' Both settings must be on; if either is off, the hotkey stays unregistered.
        ' HotkeyModifier is used as the modifier bitmask and HotkeyValue as the virtual-key code,
        ' so 6 with &H13 would mean Ctrl+Shift+Pause.
        If My.Settings.CollapseToTray AndAlso My.Settings.EnableTrayShortcut Then
            ' If EnableTrayShortcut is true, register using the stored hotkey settings.
            RegisterHotKey(Me.Handle, HOTKEY_ID,
             My.Settings.HotkeyModifier,
             My.Settings.HotkeyValue)
        End If
    End Sub

#End Region

#Region "Tree Filter"
    ''' <summary>
    ''' Does nothing unless a filter is showing, which lets ApplyTreeFilter call it every time
    ''' before filtering.
    ''' </summary>
    Private Sub ClearTreeFilter()
        If isTreeFiltered Then
            TreeView1.BeginUpdate()
            Try
                ' The filtered clones are thrown away; only the saved originals come back.
                TreeView1.Nodes.Clear()
                If allNodesBackup.Any() Then
                    TreeView1.Nodes.AddRange(allNodesBackup.ToArray())
                End If
                ' Emptying the backup keeps it from holding nodes that are now back in the tree.
                allNodesBackup.Clear()
                isTreeFiltered = False
                Utils.SetStatusMessage("Filter cleared.")
            Finally
                ' In Finally so the tree resumes drawing even if restoring the nodes throws.
                TreeView1.EndUpdate()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns a pruned copy of a node, or Nothing if nothing under it should be shown. A file node
    ''' survives only if it is checked. A directory node survives only if at least one descendant
    ''' survives, whatever its own check state. Any other Tag, including Nothing, is dropped.
    ''' Example: folder A holding checked a.vb, unchecked b.vb and an empty folder C comes back as A
    ''' with only a.vb.
    ''' </summary>
    Private Function CloneNodeAndFilter(originalNode As TreeNode) As TreeNode
        If TypeOf originalNode.Tag Is FileInfo Then
            If originalNode.Checked Then
                Return DirectCast(originalNode.Clone(), TreeNode)
            Else
                Return Nothing
            End If
        ElseIf TypeOf originalNode.Tag Is DirectoryInfo Then
            Dim clonedNode As TreeNode = DirectCast(originalNode.Clone(), TreeNode)
            ' Clone copies the whole subtree, so the children are removed and then refilled with
            ' only the ones that pass the filter.
            clonedNode.Nodes.Clear()
            For Each childNode As TreeNode In originalNode.Nodes
                Dim filteredChild As TreeNode = CloneNodeAndFilter(childNode)
                If filteredChild IsNot Nothing Then
                    clonedNode.Nodes.Add(filteredChild)
                End If
            Next
            If clonedNode.Nodes.Count > 0 Then
                Return clonedNode
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Clearing first ensures the backup receives the real nodes rather than clones left by an
    ''' earlier filter.
    ''' </summary>
    Private Sub ApplyTreeFilter()
        ClearTreeFilter()
        allNodesBackup.Clear()
        ' The roots are copied out before Nodes.Clear below removes them from the tree.
        For Each node As TreeNode In TreeView1.Nodes
            allNodesBackup.Add(node)
        Next
        TreeView1.BeginUpdate()
        Try
            Dim filteredNodes As New List(Of TreeNode)
            For Each backupNode As TreeNode In allNodesBackup
                Dim filteredNode As TreeNode = CloneNodeAndFilter(backupNode)
                If filteredNode IsNot Nothing Then
                    filteredNodes.Add(filteredNode)
                End If
            Next
            ' If nothing is checked, the tree ends up empty but still counts as filtered, so
            ' ClearTreeFilter can still bring everything back.
            TreeView1.Nodes.Clear()
            If filteredNodes.Any() Then
                TreeView1.Nodes.AddRange(filteredNodes.ToArray())
            End If
            ' filterIconIndex stays -1 until an icon is assigned, and only the first root gets the
            ' filter marker.
            If TreeView1.Nodes.Count > 0 AndAlso filterIconIndex <> -1 Then
                Dim topNode As TreeNode = TreeView1.Nodes(0)
                topNode.ImageIndex = filterIconIndex
                topNode.SelectedImageIndex = filterIconIndex
            End If
            isTreeFiltered = True
            ' Expanding everything makes each surviving checked file visible at once.
            TreeView1.ExpandAll()
            Utils.SetStatusMessage("Tree filter applied.")
        Finally
            TreeView1.EndUpdate()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' CS_DROPSHADOW is the Win32 class style that draws a shadow under the window. The other two
    ''' constants select the DWM attribute for non-client rendering policy and the value that turns
    ''' it on.
    ''' </summary>
    Private Const CS_DROPSHADOW As Integer = &H20000
    Private Const DWMWA_NCRENDERING_POLICY As Integer = 2
    Private Const DWMNCRP_ENABLED As Integer = 2

    ''' <summary>
    ''' Builds a rounded-rectangle region. iRight and iBottom are exclusive, and iWidth and iHeight
    ''' give the size of the ellipse used for the corners.
    ''' </summary>
    <DllImport("Gdi32.dll")> Private Shared Function CreateRoundRectRgn(
        ByVal iLeft As Integer,
        ByVal iTop As Integer,
        ByVal iRight As Integer,
        ByVal iBottom As Integer,
        ByVal iWidth As Integer,
        ByVal iHeight As Integer
    ) As IntPtr
    End Function

    ''' <summary>
    ''' Once SetWindowRgn succeeds, the system owns the region handle, and only the area inside it
    ''' is drawn or receives clicks.
    ''' </summary>
    <DllImport("user32.dll")> Private Shared Function SetWindowRgn(
        ByVal hWnd As IntPtr,
        ByVal hRgn As IntPtr,
        ByVal bRedraw As Boolean
    ) As Integer
    End Function

    ''' <summary>
    ''' Extends the DWM frame into the client area by the given margins; it returns an HRESULT,
    ''' where 0 means success.
    ''' </summary>
    <DllImport("dwmapi.dll")> Private Shared Function DwmExtendFrameIntoClientArea(hWnd As IntPtr, ByRef pMarInset As MARGINS) As Integer
    End Function
    ''' <summary>
    ''' attrSize is the size of attrValue in bytes, which is 4 for an Integer.
    ''' </summary>
    <DllImport("dwmapi.dll")> Private Shared Function DwmSetWindowAttribute(hwnd As IntPtr, attr As Integer, ByRef attrValue As Integer, attrSize As Integer) As Integer
    End Function
    <DllImport("dwmapi.dll")> Private Shared Function DwmIsCompositionEnabled(ByRef pfEnabled As Integer) As Integer
    End Function

#Region "Layout and Resize"
#Region "SortProjectList"
    ''' <summary>
    ''' -1 means no filter icon has been set; ApplyTreeFilter checks for this before changing the
    ''' first root's image.
    ''' </summary>
    Private filterIconIndex As Integer = -1
    Private licenseManager As New LicenseManager()
#End Region
    Private promptHistory As List(Of String)  ' List to store terminologies
    Private currentHistoryIndex As Integer = 0  ' Index to keep track of current terminology
    Private toolTip As New ToolTip()
    Private isFormInitialized As Boolean = False
#End Region

    Private lblTreeViewMessage As System.Windows.Forms.Label
    Private promptShortcutsDict As New Dictionary(Of Integer, String)()

    Private lastProjectName As String = Nothing
    Friend isPopulatingTreeView As Boolean
    Private asyncMessage As AsyncMessage

#Region "Sort Projects"
    ''' <summary>
    ''' The orders the project list can be shown in, starting from Regular as set in
    ''' currentProjectSort.
    ''' </summary>
    Private Enum ProjectSortOrder
        Regular
        GroupedByType
        Alphabetical
    End Enum
    Private currentProjectSort As ProjectSortOrder = ProjectSortOrder.Regular
    Private originalProjectList As List(Of String) = New List(Of String)
    Private boolSortPressed As Boolean
#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The tree that ApplyTreeFilter and ClearTreeFilter swap nodes in and out of; file and folder
    ''' nodes are told apart by a Tag holding FileInfo or DirectoryInfo.
    ''' </summary>
    Friend WithEvents TreeView1 As TreeView
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog

    Friend WithEvents lblStatus As Label
    Friend WithEvents btnRemovefromPrePrompt As Button
    Friend WithEvents btnSelectProject As Button
    Friend WithEvents btnClearAll As Button
    Friend WithEvents btnGeneratePrompt As Button
    Friend WithEvents btnAddtoPrePrompt As Button
    Friend WithEvents cmbProjectType As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ProjectsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PromptsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TreeSelectionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SearchAndSelectToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ClearAllHighlightsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HighlightSelectedItemsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UnselectAllItemsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents ManageProjectsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem5 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem7 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem12 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem13 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents ToolStripMenuPreferences As ToolStripMenuItem
    Friend WithEvents mnuGenerateProjectScaffolding As ToolStripMenuItem
    Friend WithEvents SelectAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lblWarning As Label
    Friend WithEvents txtConsolidatedPrompt As FlatRichTextBox
    Friend WithEvents btnPrevPromptinHistory As Button
    Friend WithEvents btnNextPromptinHistory As Button
    Friend WithEvents btnSortProjects As Button
    Friend WithEvents appTooltip As ToolTip
    Friend WithEvents lblSortOrder As Label
    Friend WithEvents sortTimer As Timer
    Friend WithEvents NotifyIcon1 As NotifyIcon
    Friend WithEvents TrayContextMenu As ContextMenuStrip
    Friend WithEvents ShowPromptFusionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents txtPrompt As FlatRichTextBox
    Friend WithEvents btnIdentifyDebugfiles As Button
    Friend WithEvents cmbAutoSuggest As ComboBox
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents splitTopBottom As SplitContainer
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents DynamicVariablesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FileTypeIcons As ImageList
    Friend WithEvents picAppIcon As PictureBox
    Friend WithEvents pnlTitleBar As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents minimizeButton As Button
    Friend WithEvents maximizeButton As Button
    Friend WithEvents closeButton As Button
    Friend WithEvents ExitToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents ClearAllFiltersFromTheTreeToolStripMenuItem As ToolStripMenuItem

End Class
