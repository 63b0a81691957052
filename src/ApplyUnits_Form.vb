Imports System.Windows.Forms

''' <summary>
''' Asks which unit families take the preferred units: LST_Units lists each family with its
''' preferred unit (item value = family index), all checked. OK returns the checked families.
''' </summary>
Friend Class ApplyUnits_Form
    Inherits Form

    Friend WithEvents LST_Units As New AFTCheckedListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .CheckOnClick = True}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Width = 75, .DialogResult = DialogResult.OK}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 75, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Text = "Apply Preferred Units"
        Size = New Drawing.Size(380, 440)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Cancel, BTN_OK})
        Controls.Add(LST_Units)
        Controls.Add(New Label With {.Text = "Apply the preferred units of the families checked:", .Dock = DockStyle.Top, .Height = 20})
        Controls.Add(Buttons)
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    ''' <summary>Lists every unit family that has a preferred unit, checked.</summary>
    Friend Sub LoadPreferredUnits()
        LST_Units.BindStart()
        With ComponentData.ParameterData
            For Family As Integer = 0 To Math.Min(UnitFamily.Length, .PreferredUnits.Length) - 1
                If String.IsNullOrEmpty(.PreferredUnits(Family)) Then Continue For
                LST_Units.AFTListAdd(GetUnitFamilyName(Family) & " (" & GetCustomDisplayUnit(Family, .PreferredUnits(Family)) & ")", Family)
            Next
        End With
        LST_Units.BindEnd()
        For i As Integer = 0 To LST_Units.Items.Count - 1
            LST_Units.SetItemChecked(i, True)
        Next
    End Sub
End Class
