''' <summary>
''' Help > About: the program's name and version as the About box shows them
''' (GetAppVersionString), with an OK button.
''' </summary>
Friend Class About_Form
    Inherits Form

    Friend ReadOnly LBL_Version As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "About " & AFTAppName
        ClientSize = New Size(380, 140)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        LBL_Version.Text = GetAppVersionString()
        Controls.Add(LBL_Version)
        Controls.Add(BTN_OK)
        AcceptButton = BTN_OK
    End Sub

End Class
