Partial Friend Class Tank_Form

    ''' <summary>
    ''' Highlighting is one option for the whole program and may have been switched in another
    ''' window; on entering the form its own highlight is brought back in step (F2 toggles it).
    ''' </summary>
    Private Sub TankForm_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Enter
        If isShown And LoadFlag = False And CBool(HighlightOn) <> CBool(ParameterData.Highlight) Then
            TankForm_KeyDown(Me, New KeyEventArgs(Keys.F2))
        End If
    End Sub

End Class
