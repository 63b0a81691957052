Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Classic

''' <summary>
''' Lists the tees/wyes whose pipes A, B and C in the properties window do not match their
''' arrangement on the workspace (GRD_TeeArrangementInvalid, filled by the caller). Continue
''' returns OK, Cancel stops the run.
''' </summary>
Friend Class TeeArrangementInvalid_Form
    Inherits Form

    Friend WithEvents GRD_TeeArrangementInvalid As New C1FlexGridClassic With {.Dock = DockStyle.Fill, .FixedCols = 0, .FixedRows = 1, .Editable = EditableSettings.flexEDNone}
    Friend WithEvents BTN_OK As New Button With {.Text = "Continue", .Width = 80, .DialogResult = DialogResult.OK}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 80, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Text = "Tee/Wye Arrangement Does Not Match"
        Size = New Drawing.Size(620, 360)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Cancel, BTN_OK})
        Controls.AddRange(New Control() {GRD_TeeArrangementInvalid, New Label With {.Dock = DockStyle.Top, .Height = 36, .Text = "The pipes A, B and C of these tees/wyes differ from their arrangement on the workspace. Continue the run with the properties window's pipes?"}, Buttons})
        GRD_TeeArrangementInvalid.BringToFront()
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub
End Class
