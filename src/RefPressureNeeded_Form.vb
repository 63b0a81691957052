Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Classic

''' <summary>
''' Tells the user that the solver needs a reference pressure: GRD_PressuresNotDefined (filled by
''' the caller) lists the junctions whose pressure is not defined. The text says whether this
''' came up while making a system curve or after a special condition changed.
''' </summary>
Friend Class RefPressureNeeded_Form
    Inherits Form

    Friend IsSystemCurve As Boolean
    Friend IsAfterSpecialJctChange As Boolean
    Friend WithEvents LBL_Message As New Label With {.Dock = DockStyle.Top, .Height = 56}
    Friend WithEvents GRD_PressuresNotDefined As New C1FlexGridClassic With {.Dock = DockStyle.Fill, .FixedCols = 0, .FixedRows = 1, .Editable = EditableSettings.flexEDNone}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Width = 75, .DialogResult = DialogResult.OK}

    Friend Sub New()
        Text = "Reference Pressure Needed"
        Size = New Drawing.Size(520, 360)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.Add(BTN_OK)
        Controls.AddRange(New Control() {GRD_PressuresNotDefined, LBL_Message, Buttons})
        GRD_PressuresNotDefined.BringToFront()
        AcceptButton = BTN_OK
    End Sub

    Private Sub RefPressureNeeded_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim Where As String = If(IsSystemCurve, "for the system curve ", If(IsAfterSpecialJctChange, "after the special condition changes ", ""))
        LBL_Message.Text = "The pressure in part of the model is not defined " & Where & "because no junction there sets a pressure. " &
            "Add a junction with a known pressure (a reservoir or assigned pressure) to each part listed below."
    End Sub
End Class
