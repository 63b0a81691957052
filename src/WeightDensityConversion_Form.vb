' A fixed dialog turns a typed weight density into a mass density, shown read-only in a chosen
' density unit. Each edit or unit change recomputes the result through kg/m3 as a common base. OK
' closes the dialog only when a result exists and clears Cancelled. Showing the form sets
' Cancelled back to True, so callers check Cancelled before reading TXT_MaterialDensity and
' CMB_DensityUnits.
Imports System.Windows.Forms

''' <summary>
''' Turns a weight density (specific weight) into a mass density: the weight per volume divided
''' by standard gravity. After Convert, TXT_MaterialDensity and CMB_DensityUnits hold the mass
''' density and Cancelled is False.
''' </summary>
Friend Class WeightDensityConversion_Form
    Inherits Form

    Private Const StandardGravity As Double = 9.80665 ' m/s2; 1 lbf/ft3 weighs 1 lbm/ft3 under it

    ''' <summary>
    ''' Only BTN_OK_Click clears this, and only when a result exists; closing any other way leaves
    ''' it True.
    ''' </summary>
    Friend Cancelled As Boolean = True
    Friend WithEvents TXT_WeightDensity As New TextBox With {.Location = New Drawing.Point(130, 12), .Width = 100}
    Friend WithEvents CMB_WeightDensityUnits As New ComboBox With {.Location = New Drawing.Point(236, 12), .Width = 90, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents TXT_MaterialDensity As New TextBox With {.Location = New Drawing.Point(130, 44), .Width = 100, .ReadOnly = True}
    Friend WithEvents CMB_DensityUnits As New AFTUnitComboBox With {.Location = New Drawing.Point(236, 44), .Width = 90, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Location = New Drawing.Point(170, 80), .Width = 75}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Location = New Drawing.Point(251, 80), .Width = 75, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Weight Density Conversion"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Drawing.Size(338, 114)
        CMB_WeightDensityUnits.Items.AddRange(New Object() {"lbf/ft3", "N/m3", "kN/m3"})
        CMB_WeightDensityUnits.SelectedIndex = 0
        Load_Density_Units(CMB_DensityUnits)
        Controls.AddRange(New Control() {New Label With {.Text = "Weight density:", .Location = New Drawing.Point(12, 15), .AutoSize = True}, TXT_WeightDensity, CMB_WeightDensityUnits,
            New Label With {.Text = "Mass density:", .Location = New Drawing.Point(12, 47), .AutoSize = True}, TXT_MaterialDensity, CMB_DensityUnits, BTN_OK, BTN_Cancel})
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    ''' <summary>
    ''' Recomputes from scratch on every text or unit change, so the result always matches the
    ''' current inputs.
    ''' </summary>
    Private Sub Convert(sender As Object, e As EventArgs) Handles TXT_WeightDensity.TextChanged, CMB_WeightDensityUnits.SelectedIndexChanged, CMB_DensityUnits.SelectedIndexChanged
        Dim Weight As Double
        ' Empty or unparseable input blanks the result, which also keeps OK from closing the
        ' dialog.
        If Not Double.TryParse(TXT_WeightDensity.Text, Weight) Then TXT_MaterialDensity.Text = "" : Exit Sub
        ' kg/m3 from N/m3 divides by g; lbf/ft3 gives the same number in lbm/ft3.
        Dim MassKgM3 As Double
        Select Case CStr(CMB_WeightDensityUnits.SelectedItem)
            ' For example, 9.80665 N/m3 gives 1 kg/m3, and 1 kN/m3 gives 1000 / 9.80665, about
            ' 101.97 kg/m3.
            Case "N/m3" : MassKgM3 = Weight / StandardGravity
            Case "kN/m3" : MassKgM3 = Weight * 1000 / StandardGravity
            ' Handles lbf/ft3, and also no selection, by reading the number as lbm/ft3 and
            ' converting it to kg/m3.
            Case Else : MassKgM3 = Weight * GetConversionFactor(UnitFamilyEnum.Density, "lbm/ft3", "kg/m3")
        End Select
        ' The value is narrowed to Single before it is formatted, so it loses precision beyond
        ' about seven digits.
        TXT_MaterialDensity.Text = ToSTR(CSng(MassKgM3 * GetConversionFactor(UnitFamilyEnum.Density, "kg/m3", CMB_DensityUnits.AFTListSelectedNameText)))
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        If TXT_MaterialDensity.Text = "" Then Exit Sub
        Cancelled = False
        DialogResult = DialogResult.OK
    End Sub

    Private Sub WeightDensityConversion_Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Resetting on each show keeps a reused instance from reporting an earlier OK.
        Cancelled = True
    End Sub
End Class
