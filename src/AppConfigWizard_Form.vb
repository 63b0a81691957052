' Runs a tabbed settings wizard dialog: Next advances TAB_Preferences one page, Close cancels the
' dialog, and loading applies shared styles, fonts and the Enter-to-close preference. On closing,
' the form's controls go to CommonControls.DisposeControls. Two grids get custom wheel scrolling
' that moves TopRow in fixed steps.
Partial Class AppConfigWizard_Form
    Inherits System.Windows.Forms.Form

#Region "Forms Control-Related Methods"

    Private Sub BTN_Previous_Click(sender As Object, e As EventArgs) Handles BTN_Previous.Click
        With TAB_Preferences
        End With
    End Sub

    Private Sub BTN_Close_Click(sender As Object, e As EventArgs) Handles BTN_Close.Click
        ' The Cancel result is what a caller using ShowDialog receives.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub BTN_Next_Click(sender As Object, e As EventArgs) Handles BTN_Next.Click
        With TAB_Preferences
            ' The guard stops at the last page: with four tabs, index 3 stays 3.
            If .SelectedIndex < .TabPages.Count - 1 Then .SelectedIndex += 1
        End With
    End Sub

    Private Sub FirstTimeSetupForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If GeneralPref.EnterToCloseForm = True Then
            ' Pressing Enter then triggers BTN_Close and its Cancel result.
            Me.AcceptButton = BTN_Close
        Else
            Me.AcceptButton = Nothing
        End If

        Call CommonControls.SetFormStyles(Me, 0)
        CommonControls.SetFonts(Me)

    End Sub

    Private Sub FrmClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Any exception raised during disposal is caught and discarded.
            CommonControls.DisposeControls(Me)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Controls"

    Private Sub GRD_ColorsDefined_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_ColorsDefined.MouseWheel
        With GRD_ColorsDefined
            ' Wheel up moves five rows only while TopRow is at least 1; wheel down only while
            ' BottomRow is below Rows.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With

    End Sub
    Private Sub GRD_Symbols_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_Symbols.MouseWheel
        With GRD_Symbols
            ' Same as the colour grid, but three rows per notch.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 3
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 3
            End If
        End With

    End Sub

#End Region

End Class
