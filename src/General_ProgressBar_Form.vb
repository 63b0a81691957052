' Runs a fixed-size, modeless progress window that a long job drives by calls.
' SetUpProgressBarForm goes first: it sets the title, the info line and the bar maximum, shows or
' hides Cancel, and zeroes the bar. The job then moves the bar with UpdateProgressBar and changes
' the text with UpdateInfoLabelText, and it polls Cancelled. Each update calls
' Application.DoEvents, so the window repaints and a Cancel click is handled inside the job's own
' loop.
Imports System.Windows.Forms

''' <summary>
''' A modeless progress window for long jobs: a title, an info line and a bar. With the Cancel
''' button shown, Cancelled turns True when the user presses it; the job checks it and stops.
''' </summary>
Friend Class General_ProgressBar_Form
    Inherits Form

    Friend WithEvents LBL_Info As New Label With {.Location = New Drawing.Point(12, 12), .Size = New Drawing.Size(376, 20)}
    Friend WithEvents PRB_Progress As New ProgressBar With {.Location = New Drawing.Point(12, 38), .Size = New Drawing.Size(376, 22)}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Location = New Drawing.Point(313, 70), .Width = 75}
    Private mvarCancelled As Boolean

    Friend Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Drawing.Size(400, 104)
        Controls.AddRange(New Control() {LBL_Info, PRB_Progress, BTN_Cancel})
    End Sub

    Friend Sub SetUpProgressBarForm(ByVal Title As String, ByVal InfoText As String, ByVal MaxValue As Double, ByVal ShowCancel As Boolean)
        Text = Title
        LBL_Info.Text = InfoText
        BTN_Cancel.Visible = ShowCancel
        ' Without Cancel the window shrinks to 72 high, which cuts off the button row at y 70.
        If Not ShowCancel Then ClientSize = New Drawing.Size(400, 72)
        ChangeProgressBarMaxValue(MaxValue)
        ResetProgressBar()
    End Sub

    Friend Sub ChangeProgressBarMaxValue(ByVal MaxValue As Double)
        ' CInt rounds to even (2.5 gives 2), and the Max keeps the maximum at 1 or more, so a zero
        ' or negative count still gives a working bar.
        PRB_Progress.Maximum = Math.Max(1, CInt(MaxValue))
        If PRB_Progress.Value > PRB_Progress.Maximum Then PRB_Progress.Value = PRB_Progress.Maximum
    End Sub

    Friend Sub ResetProgressBar()
        PRB_Progress.Value = 0
        Application.DoEvents()
    End Sub

    Friend Sub UpdateProgressBar(ByVal Value As Double)
        ' ProgressBar throws when Value is outside Minimum to Maximum, so overshoots are clamped;
        ' 105 on a maximum of 100 shows a full bar.
        PRB_Progress.Value = Math.Max(0, Math.Min(PRB_Progress.Maximum, CInt(Value)))
        Application.DoEvents()
    End Sub

    Friend Sub UpdateInfoLabelText(ByVal InfoText As String)
        LBL_Info.Text = InfoText
        Application.DoEvents()
    End Sub

    Friend ReadOnly Property Cancelled As Boolean
        Get
            Return mvarCancelled
        End Get
    End Property

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        ' Nothing in the class sets this back to False, so it stays True for the life of the form;
        ' disabling the button stops repeat clicks.
        mvarCancelled = True
        BTN_Cancel.Enabled = False
    End Sub
End Class
