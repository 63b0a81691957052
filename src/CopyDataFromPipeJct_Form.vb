Imports System.Windows.Forms

''' <summary>
''' Asks before a junction window takes its data from another junction ("same as"). The window
''' has put its own data in the scratch junction JctObj(0); on OK the data of junction
''' OtherObjIndex is copied over it (the scratch junction keeps its type, number and name) and
''' Cancelled stays False. The parent-data choice copies from OtherObjIndex in the same way.
''' </summary>
Friend Class CopyDataFromPipeJct_Form
    Inherits Form

    Private Const CopyLevelSameAs As Integer = 4

    Friend OtherObjTag As Integer
    Friend OtherObjIndex As Integer
    Friend OtherJctType As Integer
    Friend Cancelled As Boolean = True

    Friend WithEvents LBL_Info As New Label With {.Location = New Drawing.Point(12, 12), .Size = New Drawing.Size(356, 48)}
    Friend WithEvents BTN_OK As New Button With {.Text = "Copy", .Location = New Drawing.Point(212, 68), .Width = 75, .DialogResult = DialogResult.OK}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Location = New Drawing.Point(293, 68), .Width = 75, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Copy Junction Data"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Drawing.Size(380, 102)
        Controls.AddRange(New Control() {LBL_Info, BTN_OK, BTN_Cancel})
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    Friend Sub ShowJctSameAs(ByVal Caller As Form)
        If OtherObjIndex < 1 Or OtherObjIndex > MaxJctIndex Then Exit Sub
        LBL_Info.Text = "Copy the data of junction " & JctObj(OtherObjIndex).NumberAndName(True, 1, False) & " into this junction?"
        CopyIfOK(Caller)
    End Sub

    Friend Sub ShowJctSameAsParent(ByVal Caller As Form)
        If OtherObjIndex < 1 Or OtherObjIndex > MaxJctIndex Then Exit Sub
        Text = "Parent Junction Data"
        LBL_Info.Text = "Replace the data in this window with the junction data of " & JctObj(OtherObjIndex).NumberAndName(True, 1, False) & "?"
        CopyIfOK(Caller)
    End Sub

    Private Sub CopyIfOK(ByVal Caller As Form)
        If ShowDialog(Caller) <> DialogResult.OK Then Exit Sub
        JctObj(0).CopyMeFrom(JctObj(OtherObjIndex), CopyLevelSameAs)
        Cancelled = False
    End Sub
End Class
