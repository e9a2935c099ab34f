Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Color table for a ToolStripProfessionalRenderer. Only the members overridden here take these
''' colors, and all others keep the professional defaults.
''' </summary>
Friend Class FlatColorTable
    Inherits ProfessionalColorTable

    ''' <summary>
    ''' Drives the drop-down background and all three image-margin stops, so the margin blends into
    ''' the menu.
    ''' </summary>
    Private _BackColour As Color = Color.WhiteSmoke
    ''' <summary>
    ''' Gets or sets the background color of the menu strip.
    ''' </summary>
    Public Property BackColour() As Color
        Get
            Return Me._BackColour
        End Get
        Set(ByVal value As Color)
            Me._BackColour = value
        End Set
    End Property

    Private _SubMenuBackColour As Color = Color.WhiteSmoke
    ''' <summary>
    ''' Gets or sets the background color of the sub-menu.
    ''' </summary>
    Public Property SubMenuBackColour() As Color
        Get
            Return Me._SubMenuBackColour
        End Get
        Set(ByVal value As Color)
            Me._SubMenuBackColour = value
        End Set
    End Property

    Private _ForeColour As Color = Color.FromArgb(30, 30, 30)
    ''' <summary>
    ''' Gets or sets the foreground color of menu items.
    ''' </summary>
    Public Property ForeColour() As Color
        Get
            Return Me._ForeColour
        End Get
        Set(ByVal value As Color)
            Me._ForeColour = value
        End Set
    End Property

    ''' <summary>
    ''' Drives the selected fill, the item border and both pressed stops, so a hovered or pressed
    ''' item is one flat block.
    ''' </summary>
    Private _HoverBack As Color = Color.FromArgb(205, 205, 255)
    ''' <summary>
    ''' Gets or sets the background color when the mouse is over a menu item.
    ''' </summary>
    Public Property HoverBack() As Color
        Get
            Return Me._HoverBack
        End Get
        Set(ByVal value As Color)
            Me._HoverBack = value
        End Set
    End Property

    Private _HoverFore As Color = Color.FromArgb(0, 0, 0)
    ''' <summary>
    ''' Gets or sets the foreground color when the mouse is over a menu item.
    ''' </summary>
    Public Property HoverFore() As Color
        Get
            Return Me._HoverFore
        End Get
        Set(ByVal value As Color)
            Me._HoverFore = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to the same WhiteSmoke as BackColour, so the menu border does not show until
    ''' changed.
    ''' </summary>
    Private _BorderColour As Color = Color.WhiteSmoke
    ''' <summary>
    ''' Gets or sets the border color of the menu strip.
    ''' </summary>
    Public Property BorderColour() As Color
        Get
            Return Me._BorderColour
        End Get
        Set(ByVal value As Color)
            Me._BorderColour = value
        End Set
    End Property

    Private _SubMenuBorderColour As Color = Color.Gainsboro
    ''' <summary>
    ''' Gets or sets the border color of the sub-menu.
    ''' </summary>
    Public Property SubMenuBorderColour() As Color
        Get
            Return Me._SubMenuBorderColour
        End Get
        Set(ByVal value As Color)
            Me._SubMenuBorderColour = value
        End Set
    End Property

    Private _SeparatorColour As Color = Color.Gainsboro
    ''' <summary>
    ''' Gets or sets the color of menu separators.
    ''' </summary>
    Public Property SeparatorColour() As Color
        Get
            Return Me._SeparatorColour
        End Get
        Set(ByVal value As Color)
            Me._SeparatorColour = value
        End Set
    End Property

    ''' <summary>
    ''' Overrides the MenuItemSelected property to use the HoverBack color.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemSelected() As Color
        Get
            Return Me.HoverBack
        End Get
    End Property

    ''' <summary>
    ''' Overrides the MenuItemBorder property to use the HoverBack color.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemBorder() As Color
        Get
            ' Same as the selected fill, so no item outline shows.
            Return Me.HoverBack
        End Get
    End Property

    ''' <summary>
    ''' Overrides the MenuItemPressedGradientBegin property to use the HoverBack color.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemPressedGradientBegin() As Color
        Get
            ' Begin and end return the same color, giving a solid press color rather than a
            ' gradient.
            Return Me.HoverBack
        End Get
    End Property

    ''' <summary>
    ''' Overrides the MenuItemPressedGradientEnd property to use the HoverBack color.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemPressedGradientEnd() As Color
        Get
            Return Me.HoverBack
        End Get
    End Property

    ''' <summary>
    ''' Overrides the MenuBorder property to use the BorderColour color.
    ''' </summary>
    Public Overrides ReadOnly Property MenuBorder() As Color
        Get
            Return Me.BorderColour
        End Get
    End Property

    ''' <summary>
    ''' Overrides the ToolStripDropDownBackground property to use the BackColour color.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripDropDownBackground() As Color
        Get
            Return Me.BackColour
        End Get
    End Property

    ''' <summary>
    ''' Overrides the ImageMarginGradientBegin property to use the BackColour color.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginGradientBegin() As Color
        Get
            ' All three margin stops return BackColour, so the margin has no gradient.
            Return Me.BackColour
        End Get
    End Property

    ''' <summary>
    ''' Overrides the ImageMarginGradientMiddle property to use the BackColour color.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginGradientMiddle() As Color
        Get
            Return Me.BackColour
        End Get
    End Property

    ''' <summary>
    ''' Overrides the ImageMarginGradientEnd property to use the BackColour color.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginGradientEnd() As Color
        Get
            Return Me.BackColour
        End Get
    End Property

End Class
