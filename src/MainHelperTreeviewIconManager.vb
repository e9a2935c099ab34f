Imports System.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D

''' <summary>
''' Draws one coloured document icon per file extension into the shared ImageList and caches the
''' index for each extension.
''' </summary>
Public Class MainHelperTreeViewIconManager

    Private ReadOnly _imageList As ImageList
    Private ReadOnly _iconWidth As Integer
    Private ReadOnly _iconHeight As Integer
    Private _iconCache As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' RefreshAllIcons overwrites image 0 with the folder icon, so the folder icon must be the
    ''' first image added.
    ''' </summary>
    Public Const FOLDER_ICON_INDEX As Integer = 0 ' Adjust index as needed

    Public Sub New(targetImageList As ImageList, iconWidth As Integer, iconHeight As Integer)
        _imageList = targetImageList
        _iconWidth = iconWidth
        _iconHeight = iconHeight
    End Sub

    ''' <summary>
    ''' Shapes are drawn on a 16x16 grid. For a 24 px wide icon, ScaleX(12) gives 18.
    ''' </summary>
    Private Function ScaleX(originalX As Integer) As Single
        ' Scale x coordinate based on icon width
        Return originalX * (_iconWidth / 16.0F)
    End Function

    Private Function ScaleY(originalY As Integer) As Single
        ' Scale y coordinate based on icon height
        Return originalY * (_iconHeight / 16.0F)
    End Function


    ' Helper function to create a color from HSB values
    Private Shared Function ColorFromAhsb(ByVal alpha As Integer, ByVal hue As Single, ByVal saturation As Single, ByVal brightness As Single) As Color
        ' Hue is in degrees from 0 to below 360; saturation and brightness run from 0 to 1 as HSL
        ' lightness, the inverse of Color.GetHue, GetSaturation and GetBrightness. Example: hue 0,
        ' saturation 1, brightness 0.5 gives c1 = 1, c3 = 0, c2 = 0, which is (255, 0, 0).
        Dim c1 As Single, c2 As Single, c3 As Single
        Dim th As Integer, s As Integer, m As Integer, k As Integer

        ' Handle the achromatic case
        If saturation = 0 Then
            ' Color is grey scale
            Dim gray As Integer = brightness * 255
            Return Color.FromArgb(alpha, gray, gray, gray)
        End If

        ' For non-grey colors
        If brightness > 0.5F Then
            ' In both branches c3 = 2 * brightness - c1, so c1 and c3 are the largest and smallest
            ' channels.
            c1 = brightness - brightness * saturation + saturation
            c3 = brightness + brightness * saturation - saturation
        Else
            c1 = brightness + brightness * saturation
            c3 = brightness - brightness * saturation
        End If

        ' Find the hue section (360 degrees / 6 sections = 60 degrees each)
        th = Math.Floor(hue / 60)
        ' th is taken before this shift, so it stays 5. Hue 330 becomes -0.5 after division, and
        ' c2 lands halfway between c3 and c1.
        If hue >= 300 Then
            hue -= 360
        End If

        ' Calculate the contribution of each color component
        hue = hue / 60
        ' This turns hue into a position within its sector. For hue 90, th = 1 and hue becomes 1.5
        ' - 2 = -0.5.
        hue = hue - 2 * CSng(Math.Floor(((th + 1.0F) Mod 6) / 2))

        If th Mod 2 = 0 Then
            c2 = hue * (c1 - c3) + c3
        Else
            c2 = c3 - hue * (c1 - c3)
        End If

        ' Convert to RGB
        m = c1 * 255
        s = c2 * 255
        k = c3 * 255

        ' Depending on the sector, return the RGB color
        Select Case th
            Case 1 : Return Color.FromArgb(alpha, s, m, k)
            Case 2 : Return Color.FromArgb(alpha, k, m, s)
            Case 3 : Return Color.FromArgb(alpha, k, s, m)
            Case 4 : Return Color.FromArgb(alpha, s, k, m)
            Case 5 : Return Color.FromArgb(alpha, m, k, s)
            Case Else : Return Color.FromArgb(alpha, m, s, k)
        End Select
    End Function

    Private Function GetColorForExtension(extension As String) As Color
        ' Generate a consistent color based on extension
        Dim hash As Integer = extension.ToLower().GetHashCode()
        ' The masks take the low three bytes as RGB, so the sign of the hash does not matter.
        Dim r As Integer = (hash And &HFF0000) >> 16
        Dim g As Integer = (hash And &HFF00) >> 8
        Dim b As Integer = hash And &HFF

        ' Ensure the color is visibly distinct by ensuring significant contrast between the components
        Dim maxComp As Integer = Math.Max(r, Math.Max(g, b))
        Dim minComp As Integer = Math.Min(r, Math.Min(g, b))
        ' Near-grey colours are pushed apart and wrap within 0-255. For example, r = g = b = 200
        ' becomes (44, 250, 200).
        If maxComp - minComp < 60 Then ' Ensure a minimum difference to enhance visibility
            r = (r + 100) Mod 256
            g = (g + 50) Mod 256
        End If

        Return Color.FromArgb(255, r, g, b)
    End Function

    ''' <summary>
    ''' Keeps the base hue and moves brightness up or down by 0.2, chosen by hash parity and clamped
    ''' to 0-1. Saturation has a floor of 0.25 so the shift stays visible.
    ''' </summary>
    Private Function ModifyColorForSubExtension(baseColor As Color, subExtension As String) As Color
        ' Modify the base color slightly for each sub-extension
        Dim subHash As Integer = subExtension.ToLower().GetHashCode()
        Dim hue As Single = baseColor.GetHue()
        Dim saturation As Single = baseColor.GetSaturation()
        Dim brightness As Single = baseColor.GetBrightness()

        ' Adjust brightness based on hash to ensure consistent yet distinct color shifts
        Dim brightnessAdjustment As Single = 0.2F

        If (subHash And &H1) = 0 Then
            brightness = Math.Min(1.0F, brightness + brightnessAdjustment)
        Else
            brightness = Math.Max(0.0F, brightness - brightnessAdjustment)
        End If

        ' Ensure saturation remains high enough
        If saturation < 0.25F Then
            saturation = 0.25F
        End If

        Return ColorFromAhsb(255, hue, saturation, brightness)
    End Function

    Private Function CreateIconForExtension(iconColor As Color) As Bitmap
        ' Styles apply only while UseFileIcons is on: 1 is greyscale, 2 is monotone, and any other
        ' value keeps full colour.
        If My.Settings.UseFileIcons = True Then
            Select Case My.Settings.IconStyle
                Case 1 'greyscale
                    ' The weights sum to 1, so luminance stays within 0-255.
                    Dim luminance As Integer = iconColor.R * 0.3 + iconColor.G * 0.59 + iconColor.B * 0.11
                    iconColor = Color.FromArgb(255, luminance, luminance, luminance)
                Case 2 'monotone
                    iconColor = ToMonotone(iconColor)
            End Select
        End If

        ' The caller owns the returned bitmap.
        Dim bmp As New Bitmap(_iconWidth, _iconHeight)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit

            ' Define paths for the document shape
            Dim documentPath As New GraphicsPath()
            ' The outline runs along the top from 2 to 9, down the dog-ear diagonal to (12,4),
            ' then down to row 14.
            documentPath.AddLine(ScaleX(2), ScaleY(1), ScaleX(9), ScaleY(1))
            documentPath.AddLine(ScaleX(9), ScaleY(1), ScaleX(12), ScaleY(4))
            documentPath.AddLine(ScaleX(12), ScaleY(4), ScaleX(12), ScaleY(14))
            documentPath.AddLine(ScaleX(12), ScaleY(14), ScaleX(2), ScaleY(14))
            documentPath.CloseFigure()

            ' Fill the document shape with the icon color
            Using brush As New SolidBrush(iconColor)
                g.FillPath(brush, documentPath)
            End Using

            ' Draw the folded corner
            Dim foldPath As New GraphicsPath()
            ' The fold reuses the dog-ear diagonal and is filled with semi-transparent white.
            foldPath.AddLine(ScaleX(9), ScaleY(1), ScaleX(12), ScaleY(4))
            foldPath.AddLine(ScaleX(12), ScaleY(4), ScaleX(9), ScaleY(4))
            foldPath.CloseFigure()
            Using brush As New SolidBrush(Color.FromArgb(150, Color.White))
                g.FillPath(brush, foldPath)
            End Using

            ' Draw original borders after shapes are filled
            Dim lineThickness As Single = Math.Max(1.0F, _iconWidth / 16.0F)
            ' The border scales with size and is at least 1 px; a 32 px icon gets 2 px.
            Using pen As New Pen(Color.FromArgb(100, Color.Black), lineThickness)
                g.DrawPath(pen, documentPath)
                g.DrawPath(pen, foldPath)
            End Using
            documentPath.Dispose()
            foldPath.Dispose()

        End Using
        Return bmp
    End Function

    Public Function CreateDefaultFileIcon() As Bitmap
        ' Create a new bitmap with the specified size
        Dim bmp As New Bitmap(_iconWidth, _iconHeight)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            ' Draw a simple square as the default file icon
            Using brush As New SolidBrush(Color.LightGray)
                ' The last two arguments are width and height, so the square spans grid cells 2 to
                ' 14.
                g.FillRectangle(brush, ScaleX(2), ScaleY(2), ScaleX(12), ScaleY(12))
            End Using
            Using pen As New Pen(Color.Gray, 1)
                g.DrawRectangle(pen, ScaleX(2), ScaleY(2), ScaleX(12), ScaleY(12))
            End Using
        End Using

        ' Return the drawn icon
        Return bmp
    End Function

    Public Function CreateFolderIcon() As Bitmap
        Dim bmp As New Bitmap(_iconWidth, _iconHeight)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias

            ' Default colors for folder and border
            Dim folderColor As Color = Color.Gold
            ' Alpha 128 makes the border half transparent.
            Dim borderColor As Color = Color.FromArgb(128, 64, 32, 0) ' A dark brown color for the border

            ' ToGreyscale and ToMonotone keep the colour's alpha, so the border stays half
            ' transparent.
            If My.Settings.UseFileIcons = True Then
                Select Case My.Settings.IconStyle
                    Case 1 ' Greyscale
                        folderColor = ToGreyscale(folderColor)
                        borderColor = ToGreyscale(borderColor)
                    Case 2 ' Monotone
                        folderColor = ToMonotone(folderColor)
                        borderColor = ToMonotone(borderColor)
                End Select
            End If

            Using brush As New SolidBrush(folderColor)
                ' Draw folder body
                g.FillRectangle(brush, ScaleX(1), ScaleY(4), ScaleX(14), ScaleY(10))

                ' Draw folder tab
                Dim tabPath As New GraphicsPath()
                tabPath.AddLine(ScaleX(2), ScaleY(4), ScaleX(3), ScaleY(2))
                tabPath.AddLine(ScaleX(3), ScaleY(2), ScaleX(7), ScaleY(2))
                tabPath.AddLine(ScaleX(7), ScaleY(2), ScaleX(8), ScaleY(4))
                tabPath.CloseFigure()
                g.FillPath(brush, tabPath)
            End Using

            Dim penWidth As Single = Math.Max(1.0F, _iconWidth / 16.0F)
            Using pen As New Pen(borderColor, penWidth)
                ' Draw folder body outline
                g.DrawRectangle(pen, ScaleX(1), ScaleY(4), ScaleX(14), ScaleY(10))

                ' Draw folder tab outline
                g.DrawLine(pen, ScaleX(2), ScaleY(4), ScaleX(3), ScaleY(2))
                g.DrawLine(pen, ScaleX(3), ScaleY(2), ScaleX(7), ScaleY(2))
                g.DrawLine(pen, ScaleX(7), ScaleY(2), ScaleX(8), ScaleY(4))
            End Using
        End Using

        Return bmp
    End Function

    ''' <summary>
    ''' Returns -1 when icons are off, and callers must handle that. "archive.tar.gz" gives full
    ''' ".tar.gz", base ".gz" and sub ".tar". "Makefile" gives ".file". ".gitignore" gives
    ''' ".gitignore".
    ''' </summary>
    Public Function GetIconIndexForFile(filePath As String) As Integer
        If My.Settings.UseFileIcons = False Then
            Return -1 ' Directly return default or folder icon index when icons are disabled
        End If

        Dim fileName As String = System.IO.Path.GetFileName(filePath)
        Dim parts() As String = fileName.Split("."c)

        Dim fullExtension As String
        Dim baseExtension As String
        Dim subExtension As String = "" ' Placeholder for sub-extensions

        If parts.Length <= 1 Then
            fullExtension = ".file"
            baseExtension = ".file"
        Else
            fullExtension = "." & String.Join(".", parts.Skip(1)).ToLower()
            baseExtension = "." & parts.Last().ToLower()
            If parts.Length > 2 Then
                ' Left in its original case here; ModifyColorForSubExtension lowercases it.
                subExtension = "." & String.Join(".", parts.Skip(1).Take(parts.Length - 2))
            End If
        End If

        ' The key is the full extension, so ".tar.gz" and ".gz" each get their own image.
        If _iconCache.ContainsKey(fullExtension) Then
            Return _iconCache(fullExtension)
        Else
            Dim iconColor As Color
            If String.IsNullOrEmpty(subExtension) Then
                ' Get color based on base extension
                iconColor = GetColorForExtension(baseExtension)
            Else
                ' Get color based on base extension and modify for sub-extension
                Dim baseColor = GetColorForExtension(baseExtension)
                iconColor = ModifyColorForSubExtension(baseColor, subExtension)
            End If

            Using icon As Bitmap = CreateIconForExtension(iconColor)
                ' ImageList copies the image on Add, so the Using block can dispose the bitmap
                ' straight after.
                _imageList.Images.Add(icon)
                Dim index As Integer = _imageList.Images.Count - 1
                _iconCache.Add(fullExtension, index)
                Return index
            End Using
        End If
    End Function

    ''' <summary>
    ''' Cached indices are dropped, but the old images stay in the list. The next lookup for each
    ''' extension appends a fresh image.
    ''' </summary>
    Public Sub RefreshAllIcons()
        ' Clear the icon cache and image list
        _iconCache.Clear()
        ' Assuming the folder icon is at index 0 and should remain unchanged
        _imageList.Images(FOLDER_ICON_INDEX) = CreateFolderIcon()
    End Sub

    Private Shared Function ToGreyscale(c As Color) As Color
        ' Calculate luminance to create greyscale color
        Dim luminance As Integer = c.R * 0.3 + c.G * 0.59 + c.B * 0.11
        Return Color.FromArgb(c.A, luminance, luminance, luminance)
    End Function

    ''' <summary>
    ''' Maps luminance onto a blue-grey ramp: white becomes (192, 192, 255) and luminance 128
    ''' becomes (96, 96, 128).
    ''' </summary>
    Private Shared Function ToMonotone(c As Color) As Color
        Dim luminance As Integer = c.R * 0.3 + c.G * 0.59 + c.B * 0.11
        Dim factor As Double = luminance / 255

        Dim r As Integer = 192 * factor
        Dim g As Integer = r
        Dim b As Integer = 255 * factor
        Return Color.FromArgb(c.A, r, g, b)
    End Function
End Class
