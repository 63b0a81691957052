Imports System.Windows.Forms

''' <summary>
''' Shows a message (LBL_GeneralOptions) with up to four choices. After ShowDialog, OptChosen is
''' the choice made, counted from 0 (-1 when none), and DialogResult is OK or Cancel. The
''' remember check box, Cancel, Help and the message label show as the Show... fields say.
''' </summary>
Friend Class General_RadioButtons_Form
    Inherits Form

    Friend WithEvents LBL_GeneralOptions As New Label With {.AutoSize = True, .MaximumSize = New Drawing.Size(460, 0), .Margin = New Padding(3, 3, 3, 10)}
    Friend WithEvents OPT_GeneralOptions_Option1 As New RadioButton With {.AutoSize = True}
    Friend WithEvents OPT_GeneralOptions_Option2 As New RadioButton With {.AutoSize = True}
    Friend WithEvents OPT_GeneralOptions_Option3 As New RadioButton With {.AutoSize = True}
    Friend WithEvents OPT_GeneralOptions_Option4 As New RadioButton With {.AutoSize = True}
    Friend WithEvents CHK_RememberSelection As New CheckBox With {.AutoSize = True, .Text = "Remember this selection and do not ask again", .Margin = New Padding(3, 10, 3, 3)}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Width = 90}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 90, .DialogResult = DialogResult.Cancel}
    Friend WithEvents BTN_Help As New Button With {.Text = "Help", .Width = 90}
    Private WithEvents TMR_Accept As New Timer With {.Interval = 1000}
    Private Layout As New FlowLayoutPanel With {.Dock = DockStyle.Top, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoSize = True, .Padding = New Padding(8)}
    Private Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
    Private SecondsLeft As Integer

    Friend NumOptions As Integer = 2
    Friend ShowCancel As Boolean = True
    Friend ShowRemember As Boolean
    ' The remember box shown as a plain "do not show again" box.
    Friend ShowOnlyDontShowAgain As Boolean
    Friend ShowHelp As Boolean = True
    Friend ShowExplanationLabel As Boolean = True
    Friend HelpID As Integer = -1
    ''' <summary>The same help topic as HelpID, under the name some callers use.</summary>
    Friend Property HelpContextID As Integer
        Get
            Return HelpID
        End Get
        Set(value As Integer)
            HelpID = value
        End Set
    End Property

    Friend Sub New()
        Text = "Options"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        MinimumSize = New Drawing.Size(360, 0)
        Layout.Controls.AddRange(New Control() {LBL_GeneralOptions, OPT_GeneralOptions_Option1, OPT_GeneralOptions_Option2, OPT_GeneralOptions_Option3, OPT_GeneralOptions_Option4, CHK_RememberSelection})
        Buttons.Controls.AddRange(New Control() {BTN_Help, BTN_Cancel, BTN_OK})
        Controls.Add(Layout)
        Controls.Add(Buttons)
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    ''' <summary>Shows the first NumOptions choices and the parts the Show... fields ask for.</summary>
    Friend Sub ArrangeForm(Optional ByVal CheckFirstIfNone As Boolean = True)
        Dim Opts() As RadioButton = Options()
        For i As Integer = 0 To 3
            Opts(i).Visible = i < NumOptions
        Next
        If CheckFirstIfNone And NumOptions > 0 And OptChosen < 0 Then Opts(0).Checked = True
        LBL_GeneralOptions.Visible = ShowExplanationLabel
        CHK_RememberSelection.Visible = ShowRemember Or ShowOnlyDontShowAgain
        If ShowOnlyDontShowAgain Then CHK_RememberSelection.Text = "Do not show this again"
        BTN_Cancel.Visible = ShowCancel
        BTN_Help.Visible = ShowHelp And HelpID >= 0
    End Sub

    ''' <summary>Accepts the choice shown by itself when the user has not answered in 15 seconds.</summary>
    Friend Sub SetTimer()
        SecondsLeft = 15
        TMR_Accept.Start()
    End Sub

    ''' <summary>The choice made, from 0; -1 when none is checked.</summary>
    Friend ReadOnly Property OptChosen As Integer
        Get
            Return Array.FindIndex(Options(), Function(o) o.Checked)
        End Get
    End Property

    Private Function Options() As RadioButton()
        Return New RadioButton() {OPT_GeneralOptions_Option1, OPT_GeneralOptions_Option2, OPT_GeneralOptions_Option3, OPT_GeneralOptions_Option4}
    End Function

    Private Sub General_RadioButtons_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        ArrangeForm(False)
        'The window takes the size of its text and choices, then its buttons' row under them (sized
        'by itself around its docked rows, it had opened with no width)
        ClientSize = New Drawing.Size(Layout.PreferredSize.Width, ClientSize.Height)
        ClientSize = New Drawing.Size(ClientSize.Width, Layout.Height + Buttons.Height)
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        TMR_Accept.Stop()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub TMR_Accept_Tick(sender As Object, e As EventArgs) Handles TMR_Accept.Tick
        SecondsLeft -= 1
        BTN_OK.Text = "OK (" & SecondsLeft & ")"
        If SecondsLeft <= 0 Then BTN_OK.PerformClick()
    End Sub

    Private Sub StopTimer(sender As Object, e As EventArgs) Handles OPT_GeneralOptions_Option1.Click, OPT_GeneralOptions_Option2.Click, OPT_GeneralOptions_Option3.Click, OPT_GeneralOptions_Option4.Click, CHK_RememberSelection.Click
        TMR_Accept.Stop()
        BTN_OK.Text = "OK"
    End Sub

    Private Sub BTN_Help_Click(sender As Object, e As EventArgs) Handles BTN_Help.Click
        HelpSource.AFTHelp(CType(HelpID, HelpSource.HelpEnum)).OpenHelpFile()
    End Sub

    Private Sub General_RadioButtons_Form_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        TMR_Accept.Stop()
    End Sub
End Class
