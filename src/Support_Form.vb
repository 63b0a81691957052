' Gathers the program's name and version, the operating system, the runtime with its bitness and
' the startup folder into a read-only box; Copy puts that text on the clipboard and Close ends the
' dialog.
Imports System.Windows.Forms

''' <summary>
''' Technical support information: the program's name and version and the computer it runs on,
''' ready to copy into a support request.
''' </summary>
Friend Class Support_Form
    Inherits Form

    Friend WithEvents TXT_Info As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
    Friend WithEvents BTN_Copy As New Button With {.Text = "Copy", .Width = 75}
    ''' <summary>
    ''' Its DialogResult closes the dialog when it is shown modally, so no click handler is needed,
    ''' and CancelButton below lets Escape do the same.
    ''' </summary>
    Friend WithEvents BTN_Close As New Button With {.Text = "Close", .Width = 75, .DialogResult = DialogResult.OK}

    Friend Sub New()
        Text = "Technical Support"
        Size = New Drawing.Size(480, 320)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        ' RightToLeft flow puts the first control added, Close, at the right edge with Copy to its
        ' left.
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Close, BTN_Copy})
        ' The fill-docked box is added before the bottom panel so that the panel takes its strip
        ' first and the box fills only what remains.
        Controls.Add(TXT_Info)
        Controls.Add(Buttons)
        CancelButton = BTN_Close
        TXT_Info.Lines = {Application.ProductName & " " & Application.ProductVersion,
            "Operating system: " & Environment.OSVersion.ToString,
            "Runtime: " & Environment.Version.ToString & If(Environment.Is64BitProcess, " (64-bit)", " (32-bit)"),
            "Program folder: " & Application.StartupPath,
            "",
            "Include this information and your model file with a support request."}
    End Sub

    Private Sub BTN_Copy_Click(sender As Object, e As EventArgs) Handles BTN_Copy.Click
        ' Copies every line of the box, including the closing advice line.
        Clipboard.SetText(TXT_Info.Text)
    End Sub
End Class
