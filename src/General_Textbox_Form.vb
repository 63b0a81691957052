Imports System.Windows.Forms

''' <summary>
''' Asks for one line of text (a name, a number). OK returns DialogResult.OK with the text in
''' TXT_Name. Characters in CharsNotAllowed cannot be typed; OnlyNumericData and
''' OnlyPositiveNoneZero refuse OK until the text is a number (above zero).
''' </summary>
Friend Class General_Textbox_Form
    Inherits Form

    Friend WithEvents LBL_Header As New Label With {.Text = "Name:", .Location = New Drawing.Point(10, 10), .Size = New Drawing.Size(360, 20)}
    Friend WithEvents TXT_Name As New TextBox With {.Location = New Drawing.Point(10, 32), .Size = New Drawing.Size(360, 20)}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Location = New Drawing.Point(214, 64), .Width = 75}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Location = New Drawing.Point(295, 64), .Width = 75, .DialogResult = DialogResult.Cancel}

    ''' <summary>Characters refused in the text; names by default keep out those a file name cannot hold.</summary>
    Friend CharsNotAllowed As String = "\/:*?""<>|"
    Friend OnlyNumericData As Boolean
    Friend OnlyPositiveNoneZero As Boolean

    Friend Sub New()
        Text = "Enter Name"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Drawing.Size(380, 98)
        Controls.AddRange(New Control() {LBL_Header, TXT_Name, BTN_OK, BTN_Cancel})
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    Private Sub TXT_Name_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT_Name.KeyPress
        If Not String.IsNullOrEmpty(CharsNotAllowed) AndAlso CharsNotAllowed.IndexOf(e.KeyChar) >= 0 Then e.Handled = True
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        If OnlyNumericData Or OnlyPositiveNoneZero Then
            Dim Value As Double
            If Not Double.TryParse(TXT_Name.Text, Value) OrElse (OnlyPositiveNoneZero And Value <= 0) Then
                ShowMessage(If(OnlyPositiveNoneZero, "Please enter a number greater than zero.", "Please enter a number."), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                TXT_Name.Focus()
                Exit Sub
            End If
        End If
        DialogResult = DialogResult.OK
    End Sub

    Private Sub General_Textbox_Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TXT_Name.SelectAll()
        TXT_Name.Focus()
    End Sub
End Class
