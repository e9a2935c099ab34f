Public Class RoundedTextBox
    Inherits TextBox

    ' Import necessary Windows constants
    Private Const CS_DROPSHADOW As Integer = &H20000

    ' Override the CreateParams property to apply the drop shadow style
    Protected Overrides ReadOnly Property CreateParams() As Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' CS_DROPSHADOW is a window class style, so it is ORed into ClassStyle and takes
            ' effect when the handle is created.
            cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Creating a GraphicsPath for rounded corners
        Dim path As New Drawing2D.GraphicsPath()

        ' Setting up the radius for the rounded corners
        Dim radius As Integer = 50 ' Adjust this for more rounded or sharper corners

        ' Defining the bounds for the rectangle that will hold the rounded corners
        Dim bounds As Rectangle = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)

        ' Adding arcs to create the rounded corners
        path.AddArc(bounds.X, bounds.Y, radius, radius, 180, 90) ' Top left corner
        ' AddArc takes the arc's bounding box, so radius here is the width and height of each
        ' corner ellipse, not its radius.
        path.AddArc(bounds.X + bounds.Width - radius, bounds.Y, radius, radius, 270, 90) ' Top right corner
        path.AddArc(bounds.X + bounds.Width - radius, bounds.Y + bounds.Height - radius, radius, radius, 0, 90) ' Bottom right corner
        path.AddArc(bounds.X, bounds.Y + bounds.Height - radius, radius, radius, 90, 90) ' Bottom left corner
        path.CloseFigure()

        ' Applying the the path to the control's region
        Me.Region = New Region(path)
        path.Dispose()

        ' The region is rebuilt on every paint, so it follows any resize before the base control
        ' draws.
        MyBase.OnPaint(e)
    End Sub

End Class
