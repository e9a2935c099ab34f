Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Newtonsoft.Json  ' Ensure you have the Newtonsoft.Json NuGet package installed
Imports System.IO.Path

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Represents a file item in the autosuggest list.
    ''' </summary>
    Private Class SuggestionItem

        Public Property FileName As String
        Public Property IsSelected As Boolean

        ''' <summary>
        ''' Returns the string representation of the suggestion item.
        ''' </summary>
        ''' <returns>The file name as the string representation.</returns>
        Public Overrides Function ToString() As String
            ' The combo box shows items through ToString, so only the file name appears in the
            ' list.
            Return Me.FileName
        End Function

    End Class

    ' Custom class to hold ShortcutMenuItem details
    Private Class ProjectShortcutMenuItemInfo
        Property Name As String
        Property Sequence As Integer
    End Class

    Private Sub rectanglePanel_Paint(sender As Object, e As PaintEventArgs)

        ' The stroke is centred on the rectangle's edge, so the rectangle is inset by half the pen
        ' width to keep the whole 4-pixel line inside the client area. For a 100x50 panel it
        ' becomes (2, 2, 96, 46).
        Using pen As New Pen(Color.Red, 4)

            ' Adjust the rectangle to fit within the borders of the rectanglePanel
            Dim rect As New Rectangle(
            CInt(pen.Width / 2), ' Adjust the X position
            CInt(pen.Width / 2), ' Adjust the Y position
            CInt(rectanglePanel.ClientSize.Width - pen.Width), ' Adjust the width
                CInt(rectanglePanel.ClientSize.Height - pen.Width)) ' Adjust the height

            e.Graphics.DrawRectangle(pen, rect)
        End Using
    End Sub

    ''' <summary>
    ''' Updates the rectangle panel's bounds and region to match txtPrompt.
    ''' </summary>
    Private Sub UpdateRectanglePanel()
        ' The bounds come from txtPrompt's position, so they are only applied once its handle
        ' exists.
        If rectanglePanel IsNot Nothing AndAlso txtPrompt IsNot Nothing AndAlso txtPrompt.IsHandleCreated Then

            ' Set bounds two pixels inside txtPrompt
            rectanglePanel.Bounds = New Rectangle(
              txtPrompt.Left + 2,
              txtPrompt.Top + 2,
              txtPrompt.Width - 4,
              txtPrompt.Height - 4)

            ' Create a non-transparent border
            If rectanglePanel.Width > 8 AndAlso rectanglePanel.Height > 8 Then
                Using path As New Drawing2D.GraphicsPath()
                    ' Outer rectangle
                    path.AddRectangle(New Rectangle(0, 0, rectanglePanel.Width, rectanglePanel.Height))
                    ' Inner rectangle (hole)
                    path.AddRectangle(New Rectangle(4, 4, rectanglePanel.Width - 8, rectanglePanel.Height - 8))
                    ' Alternate fill makes the overlap of the two rectangles a hole, so the region
                    ' is only a 4-pixel frame and txtPrompt stays visible and clickable through
                    ' the middle.
                    path.FillMode = Drawing2D.FillMode.Alternate

                    ' Dispose the previous region if it exists
                    Dim oldRegion As Region = rectanglePanel.Region
                    ' The new region is assigned before the old one is disposed, so the panel
                    ' never holds a disposed region.
                    rectanglePanel.Region = New Region(path)
                    If oldRegion IsNot Nothing Then
                        oldRegion.Dispose()
                    End If
                End Using
            Else
                ' Handle case where dimensions are too small
                Dim oldRegion As Region = rectanglePanel.Region
                rectanglePanel.Region = Nothing
                If oldRegion IsNot Nothing Then
                    oldRegion.Dispose()
                End If
            End If
        End If
    End Sub


    Public Async Sub OpenProjectFolder(path As String)
        If Not Directory.Exists(path) Then
            CustomMessageBox.ShowMessage($"The directory {path} does not exist. Please select a valid directory.", "Error", True, , CustomMessageBox.MessageType.ErrorMessage)
            Return
        End If

        ' Clear the TreeView
        TreeView1.Nodes.Clear()

        ' A blank InnerProjectPath means the selected folder itself is the project root.
        Dim projectPath As String = If(String.IsNullOrWhiteSpace(InnerProjectPath), path, CombinePaths(path, InnerProjectPath))

        If Not Directory.Exists(projectPath) Then
            CustomMessageBox.ShowMessage($"The project directory {projectPath} does not exist. Please check the Inner Project Path setting.", "Error", True, , CustomMessageBox.MessageType.ErrorMessage)
            ' With no valid project, the non-tree controls are disabled so nothing acts on an
            ' empty tree.
            Utils.EnableControls(Utils.APP_CONTROLS.NON_TREE_CONTROLS, False)
            Return
        End If

        ' The quick-load path builds the tree from the cache. Otherwise the tree is rebuilt by
        ' InitTreeView.
        If My.Settings.EnableQuickLoad Then
            ' Load the project quickly without using the worker thread
            TreeViewMessage(True, "Quick-loading project from cache...")
            quickLoadManager.QuickLoadProject(projectPath)
        Else
            ' Full load using the worker thread
            TreeViewMessage(True, "Loading Tree for the Project. Please wait ...")
            _projectTreeManager.InitTreeView(projectPath)

        End If

    End Sub

End Class
