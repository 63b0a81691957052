Imports System.Windows.Forms

''' <summary>
''' The drop-down on a toolbox button that picks the default icon and colour of new junctions of
''' one type (IconJctType). Clicking an icon stores it in ToolboxData, shows it on the button
''' (tsButton) and closes the drop-down.
''' </summary>
Friend Class CustomizeIcon_Form
    Inherits Form

    Private Const NumIconStyles As Integer = 2

    Friend IconJctType As Integer
    Friend IconRotation As Integer
    Friend IconIdx As Integer
    Friend IconColor As Drawing.Color
    Friend tsButton As ToolStripButton
    Friend tbColor As New ColorDialog With {.FullOpen = True}
    Friend WithEvents PNL_Icons As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
    Friend WithEvents BTN_Color As New Button With {.Text = "Color...", .Dock = DockStyle.Bottom, .Height = 26}

    Friend Sub New()
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ShowInTaskbar = False
        ClientSize = New Drawing.Size(96, 80)
        Controls.Add(PNL_Icons)
        Controls.Add(BTN_Color)
    End Sub

    ''' <summary>Shows the icon styles of the junction type in the colour chosen.</summary>
    Friend Sub LoadIcons()
        PNL_Icons.Controls.Clear()
        BTN_Color.Visible = CStr(Tag) = "ShowColors"
        For Index As Integer = 0 To NumIconStyles - 1
            Dim Pic As New PictureBox With {.Size = New Drawing.Size(36, 36), .SizeMode = PictureBoxSizeMode.CenterImage, .Tag = Index,
                .BorderStyle = If(Index = IconIdx, BorderStyle.FixedSingle, BorderStyle.None),
                .Image = GetJunctionIcon(IconJctType, Index, Drawing.RotateFlipType.RotateNoneFlipNone, IconColor, False)}
            AddHandler Pic.Click, AddressOf Icon_Click
            PNL_Icons.Controls.Add(Pic)
        Next
    End Sub

    Private Sub Icon_Click(sender As Object, e As EventArgs)
        IconIdx = CInt(CType(sender, PictureBox).Tag)
        ToolboxData(IconJctType).UserDefaultIcon = IconIdx
        ToolboxData(IconJctType).UserDefaultColor = IconColor
        If tsButton IsNot Nothing Then tsButton.Image = GetJunctionIcon(IconJctType, IconIdx, Drawing.RotateFlipType.RotateNoneFlipNone, IconColor, False)
        If TypeOf Parent Is ToolStripDropDown Then CType(Parent, ToolStripDropDown).Close() Else Close()
    End Sub

    Private Sub BTN_Color_Click(sender As Object, e As EventArgs) Handles BTN_Color.Click
        tbColor.Color = IconColor
        If tbColor.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        IconColor = tbColor.Color
        LoadIcons()
    End Sub
End Class
