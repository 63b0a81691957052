' Gathers the two choices for splitting a pipe. The caller passes the total length, units and loss
' K to Setup_Form before showing the dialog, then reads GetNewLength, the option buttons and
' cancelFlag once it closes. OK closes the window only when the entered length lies strictly
' between zero and the total, so an accepted result is always a valid split point.
Imports System.Windows.Forms

''' <summary>
''' Splits a pipe in two: asks the length of the first part (pipe A, in the pipe's length units)
''' and which part keeps the pipe's fittings and losses. cancelFlag is 1 when cancelled.
''' </summary>
Friend Class PipeSplit_Form
    Inherits Form

    ''' <summary>
    ''' Starts at 1, so any close other than an accepted OK reads as cancelled; only BTN_OK_Click
    ''' sets it to 0.
    ''' </summary>
    Friend cancelFlag As Integer = 1
    ''' <summary>
    ''' Set only by Setup_Form; until it is called this stays 0 and BTN_OK_Click turns away every
    ''' length.
    ''' </summary>
    Private TotalLength As Single

    Friend WithEvents LBL_Total As New Label With {.Location = New Drawing.Point(12, 12), .Size = New Drawing.Size(330, 20)}
    Friend WithEvents TXT_Length As New TextBox With {.Location = New Drawing.Point(160, 38), .Width = 100}
    Friend WithEvents LBL_Units As New Label With {.Location = New Drawing.Point(266, 41), .AutoSize = True}
    Friend WithEvents LBL_Losses As New Label With {.Location = New Drawing.Point(12, 70), .Size = New Drawing.Size(330, 20)}
    Friend WithEvents OPT_PipeA As New RadioButton With {.Text = "Pipe A", .Location = New Drawing.Point(20, 92), .AutoSize = True, .Checked = True}
    Friend WithEvents OPT_PipeB As New RadioButton With {.Text = "Pipe B", .Location = New Drawing.Point(120, 92), .AutoSize = True}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Location = New Drawing.Point(186, 124), .Width = 75}
    ''' <summary>
    ''' The button's DialogResult closes the modal window without any click handler.
    ''' </summary>
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Location = New Drawing.Point(267, 124), .Width = 75, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Text = "Split Pipe"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Drawing.Size(354, 158)
        Controls.AddRange(New Control() {LBL_Total, New Label With {.Text = "Length of pipe A:", .Location = New Drawing.Point(12, 41), .AutoSize = True}, TXT_Length, LBL_Units, LBL_Losses, OPT_PipeA, OPT_PipeB, BTN_OK, BTN_Cancel})
        ' Enter runs the OK check and Escape presses Cancel.
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    ' Shown without an owner (ShowDialog()), the window centres on the active window, as Windows takes it for the parent
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If StartPosition = FormStartPosition.CenterParent Then CenterForm(Me, If(Owner, ActiveForm))
        MyBase.OnLoad(e)
    End Sub

    Friend Sub Setup_Form(ByVal Length As Single, ByVal LengthUnits As String, ByVal Losses As Single)
        TotalLength = Length
        LBL_Total.Text = "Total pipe length: " & ToSTR(Length) & " " & LengthUnits
        ' Proposes an even split, e.g. a total of 100 feet fills in 50.
        TXT_Length.Text = ToSTR(Length / 2)
        LBL_Units.Text = LengthUnits
        LBL_Losses.Text = "Fittings and losses (K = " & ToSTR(Losses) & ") stay with:"
    End Sub

    ''' <summary>The length of pipe A.</summary>
    Friend ReadOnly Property GetNewLength As Single
        Get
            Dim Value As Single
            ' Text that does not parse leaves Value at 0, which the OK check refuses.
            Single.TryParse(TXT_Length.Text, Value)
            Return Value
        End Get
    End Property

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        ' With a total of 100, entries of 0 or 100 are refused and 60 is accepted.
        If GetNewLength <= 0 Or GetNewLength >= TotalLength Then
            ShowMessage("The length of pipe A must be greater than zero and less than the total length.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Exit Sub
        End If
        cancelFlag = 0
        ' Setting DialogResult closes the modal dialog and returns OK to ShowDialog.
        DialogResult = DialogResult.OK
    End Sub
End Class
