Imports System.Windows.Forms

''' <summary>
''' The library manager: opens the editors of the fluid and solid libraries. It opens the
''' editor of the section it was made for at once, and the other section from its button.
''' </summary>
Friend Class LibraryMgr_Form
    Inherits Form

    Friend Enum LibrarySection
        Fluids = 0
        Solids = 1
    End Enum

    Friend WithEvents BTN_Fluids As New Button With {.Text = "Fluid Library...", .Location = New Drawing.Point(12, 12), .Size = New Drawing.Size(200, 28)}
    Friend WithEvents BTN_Solids As New Button With {.Text = "Solids Library...", .Location = New Drawing.Point(12, 46), .Size = New Drawing.Size(200, 28)}
    Friend WithEvents BTN_Close As New Button With {.Text = "Close", .Location = New Drawing.Point(137, 86), .Width = 75, .DialogResult = DialogResult.OK}
    Private StartSection As LibrarySection

    Friend Sub New(ByVal Section As LibrarySection)
        StartSection = Section
        Text = "Library Manager"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Drawing.Size(224, 120)
        Controls.AddRange(New Control() {BTN_Fluids, BTN_Solids, BTN_Close})
        CancelButton = BTN_Close
    End Sub

    Private Sub LibraryMgr_Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If StartSection = LibrarySection.Solids Then BTN_Solids.PerformClick() Else BTN_Fluids.PerformClick()
    End Sub

    Private Sub BTN_Fluids_Click(sender As Object, e As EventArgs) Handles BTN_Fluids.Click
        Using Editor As New DBManage_Fluid_Form
            Editor.ShowDialog(Me)
        End Using
    End Sub

    Private Sub BTN_Solids_Click(sender As Object, e As EventArgs) Handles BTN_Solids.Click
        Using Editor As New DBManage_Solids_Form
            'Solids are added, changed and deleted here: the editor's Load hides its buttons, so they are shown once it is up
            AddHandler Editor.Shown, Sub() Array.ForEach({Editor.BTN_AddSolid, Editor.BTN_ChangeSolidConstants, Editor.BTN_ChangeSolidName, Editor.BTN_DeleteSolid}, Sub(B) B.Visible = True)
            Editor.ShowDialog(Me)
        End Using
    End Sub
End Class
