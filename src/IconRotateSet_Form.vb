' Applies the chosen rotation index to every toolbox junction type's UserDefaultRotation. When
' LoadOld is set, it also applies it to every existing junction and redraws the workspace icons.
' The OK button has no DialogResult of its own, so the click handler does this work first and then
' closes the dialog by setting DialogResult itself.
Imports System.Windows.Forms

''' <summary>
''' Sets the icon rotation (0, 90, 180 or 270 degrees as 0 to 3) of new junctions of every type;
''' with LoadOld the junctions already on the workspace are turned as well.
''' </summary>
Friend Class IconRotateSet_Form
    Inherits Form

    ''' <summary>
    ''' Read only in the OK handler, so it must be set before OK is pressed; False leaves existing
    ''' junctions as they are.
    ''' </summary>
    Friend LoadOld As Boolean
    Friend WithEvents CMB_Rotation As New ComboBox With {.Location = New Drawing.Point(120, 12), .Width = 100, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Location = New Drawing.Point(64, 48), .Width = 75}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Location = New Drawing.Point(145, 48), .Width = 75, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Text = "Junction Icon Rotation"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Drawing.Size(232, 82)
        CMB_Rotation.Items.AddRange(New Object() {"0°", "90°", "180°", "270°"})
        ' Starting at index 0 keeps SelectedIndex within 0 to 3, so OK never passes -1 on.
        CMB_Rotation.SelectedIndex = 0
        Controls.AddRange(New Control() {New Label With {.Text = "Icon rotation:", .Location = New Drawing.Point(12, 15), .AutoSize = True}, CMB_Rotation, BTN_OK, BTN_Cancel})
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        ' The list index is stored as it is, so picking "270°" stores 3.
        Dim Rotation As Integer = CMB_Rotation.SelectedIndex
        For JctType As Integer = 0 To ToolboxData.Length - 1
            ToolboxData(JctType).UserDefaultRotation = Rotation
        Next
        If LoadOld Then
            For j As Integer = 1 To MaxJctIndex
                JctObj(j).IconRotation = Rotation
            Next
            FORMWorkspace.UpdateWorkspaceJunctionIcons()
        End If
        DialogResult = DialogResult.OK
    End Sub
End Class
