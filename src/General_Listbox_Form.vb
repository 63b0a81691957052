Imports System.Windows.Forms

''' <summary>
''' Lets the user pick one item from a list the caller fills with AFTListAdd (text and value).
''' OK (or a double click) returns DialogResult.OK with the value in SelectedValue.
''' </summary>
Friend Class General_Listbox_Form
    Inherits Form

    Friend WithEvents LST_Items As New AFTListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Width = 80}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 80, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Text = "Select"
        Size = New Drawing.Size(420, 380)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Cancel, BTN_OK})
        Controls.Add(LST_Items)
        Controls.Add(Buttons)
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    Friend Sub AFTListAdd(ByVal Text As String, ByVal Value As Integer)
        LST_Items.AFTListAdd(Text, Value)
        If LST_Items.SelectedIndex < 0 Then LST_Items.SelectedIndex = 0
    End Sub

    ''' <summary>The value of the chosen item; -1 when none is chosen.</summary>
    Friend ReadOnly Property SelectedValue As Integer
        Get
            If LST_Items.SelectedIndex < 0 Then Return -1
            Return LST_Items.AFTListSelectedValue
        End Get
    End Property

    Private Sub Accept(sender As Object, e As EventArgs) Handles BTN_OK.Click, LST_Items.DoubleClick
        If LST_Items.SelectedIndex >= 0 Then DialogResult = DialogResult.OK
    End Sub
End Class
