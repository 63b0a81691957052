' Prunes operator 2 from the tank form's second-event operator list once another operator is
' chosen, then rechecks for an undefined operator; text comparisons ignore case.
Option Compare Text

Partial Class Tank_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iCommonJunctionTransientform

    Public WithEvents CMB_EventOperator_SecondEvent As AFTComboBox

#Region "Form Assessment Function"


#Region "Layers"

    Private Sub LBL_LayersInfoHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LBL_LayersInfoHelp.LinkClicked
        HelpSource.AFTHelp(HelpSource.HelpEnum.Layers_SettingsMoved).OpenHelpFile()
    End Sub

#End Region

#Region "Event Definitions"

    Private Sub CMB_EventOperator_SecondEvent_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Skips pruning and checking while the form is loading.
        If LoadFlag Then Exit Sub

        If CMB_EventOperator_SecondEvent.SelectedIndex <> 2 Then
            ' Removes the index-2 entry only if both its name and value match operator 2; e.g.
            ' with index 4 selected, the removal shifts selection to 3 so the same item stays
            ' chosen.
            If CMB_EventOperator_SecondEvent.AFTList.Count > 2 AndAlso (CMB_EventOperator_SecondEvent.AFTList(2).Name = GetOperatorText(2) And CMB_EventOperator_SecondEvent.AFTList(2).Value = 2) Then
                CMB_EventOperator_SecondEvent.AFTList.Remove(CMB_EventOperator_SecondEvent.AFTList(2))
                If CMB_EventOperator_SecondEvent.SelectedIndex > 2 Then CMB_EventOperator_SecondEvent.SelectedIndex -= 1
            End If
        End If
        EventOperatorUndefinedCheck()
    End Sub

#End Region

#End Region

End Class
