' Shows, in a small borderless window beside the mouse, an enlarged square of a GoView around a
' point, and gives the Workspace and Visual Report forms one such window each. MagnifierShow
' captures the whole view to a bitmap, crops a square centred on the mouse point, and stretches it
' to fill the window. MagnifierSize sets the window's side and MagnifierZoom sets the enlargement
' factor; together they fix how much of the view the crop takes.
Imports Northwoods.Go

''' <summary>
''' The magnifier: a small borderless window beside the mouse that shows the diagram around the
''' mouse enlarged. MagnifierZoom adds 50, 100 or 200 percent; MagnifierSize picks the window size.
''' </summary>
Friend Class AFTView_Magnifier_Form
    Inherits Form

    Friend Enum MagnifierSizeEnum
        Small
        Medium
        Large
    End Enum

    Friend Enum MagnifierZoomEnum
        Zoom50
        Zoom100
        Zoom200
    End Enum

    Private ReadOnly myPicture As New PictureBox With {.Dock = DockStyle.Fill, .BorderStyle = BorderStyle.FixedSingle}
    Private mySize As MagnifierSizeEnum = MagnifierSizeEnum.Medium
    Friend Property MagnifierVisible As Boolean
    Friend Property MagnifierZoom As MagnifierZoomEnum = MagnifierZoomEnum.Zoom100

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Controls.Add(myPicture)
        ' Going through the property, not the field, also sets the window's 180-pixel client size.
        MagnifierSize = MagnifierSizeEnum.Medium
    End Sub

    Friend Property MagnifierSize As MagnifierSizeEnum
        Get
            Return mySize
        End Get
        Set(value As MagnifierSizeEnum)
            mySize = value
            ' Small is 120 pixels square, Medium 180, and any other value 260.
            Dim side = If(value = MagnifierSizeEnum.Small, 120, If(value = MagnifierSizeEnum.Medium, 180, 260))
            ClientSize = New Size(side, side)
        End Set
    End Property

    ''' <summary>Shows the part of view around viewPoint enlarged, just below and right of the mouse.</summary>
    Friend Sub MagnifierShow(view As GoView, docPoint As PointF, viewPoint As Point)
        If view Is Nothing OrElse view.ClientSize.Width <= 0 OrElse view.ClientSize.Height <= 0 Then Return
        Dim factor = 1 + If(MagnifierZoom = MagnifierZoomEnum.Zoom50, 0.5F, If(MagnifierZoom = MagnifierZoomEnum.Zoom100, 1.0F, 2.0F))
        Dim side = ClientSize.Width
        ' Medium at Zoom100: factor 2, so a 90-pixel square centred on viewPoint is stretched over
        ' 180 pixels.
        Dim src = CInt(side / factor)
        Using shot As New Bitmap(view.ClientSize.Width, view.ClientSize.Height)
            view.DrawToBitmap(shot, New Rectangle(Point.Empty, view.ClientSize))
            Dim zoomed As New Bitmap(side, side)
            Using g = System.Drawing.Graphics.FromImage(zoomed)
                g.Clear(view.BackColor)
                g.DrawImage(shot, New Rectangle(0, 0, side, side), New Rectangle(viewPoint.X - src \ 2, viewPoint.Y - src \ 2, src, src), GraphicsUnit.Pixel)
            End Using
            ' The old image is disposed only after the new one is assigned, so the picture box
            ' never holds a disposed image.
            Dim old = myPicture.Image
            myPicture.Image = zoomed
            If old IsNot Nothing Then old.Dispose()
        End Using
        Dim screen = view.PointToScreen(viewPoint)
        ' Screen coordinates, offset 16 pixels right and down so the window does not sit under the
        ' cursor.
        Location = New Point(screen.X + 16, screen.Y + 16)
        If Not Visible Then Show()
    End Sub

    Friend Sub MagnifierHide()
        Hide()
    End Sub
End Class

Partial Friend Class Workspace_Form
    ''' <summary>
    ''' Each form owns a separate magnifier, so size and zoom settings are kept per form.
    ''' </summary>
    Friend FormMagnifier As New AFTView_Magnifier_Form
    ''' <summary>The objects being pasted while the Workspace is in pre-paste mode.</summary>
    Friend WorkspacePrePasteObject As AFTView_PrePaste
End Class

Partial Friend Class VisualReport_Form
    Friend FormMagnifierVR As New AFTView_Magnifier_Form
End Class
