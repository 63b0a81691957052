''' <summary>
''' User control for entering a simulation's stop time and choosing its time units. Stop-time edits
''' and unit selections reach the host through the TXTEndTimeChanged and CMBTimeUnitsChanged events.
''' An undefined-value icon sits beside the stop-time box whenever its text is empty. The host
''' enables or disables the box through EnableDisableStopTime, which also shows a clickable label
''' explaining why entry is blocked. The Sectioning flag stops the Leave handler from raising its
''' change event again while one is already in progress.
''' </summary>
Public Class SimulationDuration_UC
    Inherits System.Windows.Forms.UserControl

	Friend Event TXTEndTimeChanged()
	Friend Event CMBTimeUnitsChanged()


	Friend Property PreviousTimeUnits As String
		Get
			Return mvarPreviousTimeUnits
		End Get
		Set
			mvarPreviousTimeUnits = Value
		End Set
	End Property
	Private mvarPreviousTimeUnits As String
	Friend Sectioning As Boolean = False 'When we time something in code, we don't want to generate events
	
	Private Sub SimulationDuration_UC_Load(sender As Object, e As EventArgs) Handles Me.Load
        CommonControls.SetFormStyles(Me, 0)
        CommonControls.SetFonts(Me)

    End Sub


    Friend Sub EnableDisableStopTime(ByVal State As Boolean)

        LBL_DisableInfo.Visible = Not State 'We do this so that we can click on it and show the why.
        TXT_StopTime.Enabled = State
        If State = True Then
            TXT_StopTime.BackColor = Color.White
        Else
            TXT_StopTime.BackColor = SystemColors.Control
        End If

        'Times are always a Time Unit
        If String.IsNullOrEmpty(TXT_StopTime.Text) = True Then
            ' This is the same empty-text check as the TextChanged handler, so the icon matches
            ' the text as soon as the enabled state changes.
            Call Graphics.ShowControlUndefinedIcon(TXT_StopTime, ArrowDirection.Right, Nothing, "")
        Else
            Call Graphics.HideControlUndefinedIcon(TXT_StopTime)
        End If

    End Sub


	Private Sub TXT_StopTime_Leave(sender As Object, e As EventArgs) Handles TXT_StopTime.Leave

        'So we don't get inf loops.
        If Sectioning = True Then Exit Sub
        Sectioning = True

        ' Only an enabled box reports a change; leaving a disabled box raises nothing, but it
        ' still refreshes the icon below.
        If TXT_StopTime.Enabled = True Then
            RaiseEvent TXTEndTimeChanged()
        End If
        ' The flag is cleared before the icon check so a later Leave can raise again. A Leave that
        ' fires while the event is being raised returns at the guard and skips the icon refresh.
        Sectioning = False


        If String.IsNullOrEmpty(TXT_StopTime.Text) = True Then
            Call Graphics.ShowControlUndefinedIcon(TXT_StopTime, ArrowDirection.Right, Nothing, "")
        Else
            Call Graphics.HideControlUndefinedIcon(TXT_StopTime)
        End If

    End Sub

	Private Sub CMB_TimeUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_TimeUnits.SelectedIndexChanged
		' This fires on every index change, including changes made from code, because no
		' Sectioning check is made here.
		RaiseEvent CMBTimeUnitsChanged()
	End Sub

    Private Sub TXT_StopTime_TextChanged(sender As Object, e As EventArgs) Handles TXT_StopTime.TextChanged
        'Times are always a Time Unit
        If String.IsNullOrEmpty(TXT_StopTime.Text) = True Then
            Call Graphics.ShowControlUndefinedIcon(TXT_StopTime, ArrowDirection.Right, Nothing, "")
        Else
            Call Graphics.HideControlUndefinedIcon(TXT_StopTime)
        End If
    End Sub

    Private Sub LBL_DisableInfo_Click(sender As Object, e As EventArgs) Handles LBL_DisableInfo.Click
        ' This is reachable only while the label is visible, which is while the stop time is
        ' disabled.
        Call Common_Mod.ShowMessage("A valid sectioning must be found in order to enter Stop Time.", MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
    End Sub
End Class
