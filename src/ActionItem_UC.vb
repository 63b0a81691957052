' A user control for one selectable action, placed in a panel alongside other instances of itself.
' Checking its option button unchecks the other instances and disables their DoIt buttons, and it
' enables its own DoIt button. Clicking DoIt raises ButtonClick for the owner to handle. A resize
' re-measures the details label and sets the control's height from the buttons panel.
Option Strict Off
Option Explicit On

Public Class ActionItem_UC
	Inherits System.Windows.Forms.UserControl
	
    Friend Event ButtonClick(ByRef ActionItemUC As ActionItem_UC, ByRef ButtonID As Integer)

	Public ActionListIndex As Integer
	Public HelpID As Integer = -1
	Public MoreInfoString As String = ""
	Public DoItConfirmMsg As String = ""
    Public DefaultChoice As Boolean = False
    Public DoItClicked As Boolean = False
	
	Private Sub OPT_ActionItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_ActionItem.CheckedChanged

        ' This runs only when the control has a parent. The parent is cast to Panel, and every
        ' child is expected to be an ActionItem_UC. A failed cast is swallowed by the empty Catch,
        ' which silently stops the update.
        If Not Me.Parent Is Nothing Then

            'Disable All Other controls
            Dim PNL As Panel
            Try
                If OPT_ActionItem.Checked = True Then ' If this is button is being checked, disable all other controls

                    PNL = Me.Parent
                    For Each ActionItemCtrl As ActionItem_UC In PNL.Controls
                        If Not ActionItemCtrl Is Me Then
                            ActionItemCtrl.OPT_ActionItem.Checked = False
                            ActionItemCtrl.BTN_DoIt.Enabled = False
                        End If
                    Next
                    BTN_DoIt.Enabled = True
                Else
                    BTN_DoIt.Enabled = False
                End If 'OPT_ActionItem.Checked = True Then

            Catch ex As Exception
            End Try

        End If


	End Sub
	
	Private Sub BTN_DoIt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DoIt.Click
        ' ButtonID 1 identifies the DoIt button to ButtonClick handlers.
        RaiseEvent ButtonClick(Me, 1)

	End Sub
	
    Private Sub ResizeDescriptionText(ByRef LocalLabel As Label)

        Dim PrefSize As New Size(LocalLabel.Width, 1000) 'Width Dictates TextMeasure. 1K is max height
        ' For example, 40 px of measured text with a top and bottom padding of 3 each gives
        ' 40+3+3+10 = 56 px.
        Dim NewHeight As Single = TextRenderer.MeasureText(LocalLabel.Text, LocalLabel.Font, PrefSize, TextFormatFlags.WordBreak).Height + LocalLabel.Padding.Top + LocalLabel.Padding.Bottom + 10 'TextRenderer doesn't take the padding into consideration when measuring text
        LocalLabel.Height = NewHeight

    End Sub
	
	Public Sub ResizeAllCtrls()

        ResizeDescriptionText(LBL_Details)
        PNL_ActionItem.Height = PNL_Buttons.Top + PNL_Buttons.Height
        Me.Height = PNL_Buttons.Top + PNL_Buttons.Height + 5

	End Sub
	
	Private Sub ActionItem_UC_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The fonts are set before ResizeAllCtrls measures the label with its Font.
        SetFonts(Me)
        ResizeAllCtrls()


	End Sub
	
	Private Sub BTN_MoreInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_MoreInfo.Click
		
		' HelpID defaults to -1, so zero or a negative ID shows MoreInfoString instead.
		If HelpID > 0 Then
            Get_Help(HelpID)
		Else
            ShowMessage(MoreInfoString, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)
		End If

    End Sub

End Class
