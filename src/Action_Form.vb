Imports System.Windows.Forms

''' <summary>
''' Lists action items for the user to choose from. After ShowDialog, a result of OK means
''' ClickedActionItem and ClickedButton hold the choice; any other result leaves them at their
''' defaults.
''' </summary>
Public Class Action_Form

	Friend ClickedActionItem As CodeBase.ActionItem_UC = Nothing
	''' <summary>
	''' -1 means no button was chosen. It stays -1 when the form closes through BTN_Close, Enter or
	''' Escape.
	''' </summary>
	Friend ClickedButton As Integer = -1

	Private Sub ActionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
		' When the preference is set, Enter acts like BTN_Close and returns Cancel, not a choice.
		If ComponentData.GeneralPref.EnterToCloseForm Then
			Me.AcceptButton = BTN_Close
		Else
			Me.AcceptButton = Nothing
		End If

		'	See comment in SetFonts
		CommonControls.SetFonts(Me)

		'	Set the colors of the form.
		CommonControls.SetFormStyles(Me, 0)
	End Sub

	Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_Close.Click
		'	Don't have to do anything. Next step would be to close,
		'	and that is done automagically.
		Me.DialogResult = DialogResult.Cancel
	End Sub


	''' <summary>
	''' Measures the wrapped text at the label's current width, with up to 1000 px of height
	''' allowed. For example, padding of 10 and 10 plus 10 gives a buffer of 30, so text 26 px tall
	''' makes the label 56 px.
	''' </summary>
	Private Sub ResizeDescriptionText(ByRef LocalLabel As Label)
		'==========================================================
		'	Updated 10/7/10


		'	Set the initial size for the description label.
		Dim canvasSize As New System.Drawing.Size(LocalLabel.Width, 1000)

		'	Determine the size of the text.
		Dim localSize As SizeF = System.Windows.Forms.TextRenderer.MeasureText(LocalLabel.Text, LocalLabel.Font, canvasSize, TextFormatFlags.WordBreak)

		'	The padding for the buffer.
		Dim buffer As Single = LocalLabel.Padding.Top + LocalLabel.Padding.Bottom + 10

		'	Size the label.
		LocalLabel.Height = CInt(localSize.Height + buffer)
	End Sub

	Private Sub ActionForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
		'==========================================================
		'	Updated 10/7/10


		'	The description may have word-wrap on. This means the number
		'	of lines in the label's box may have changed due to a resize.
		ResizeDescriptionText(LBL_Description)


		'	Resize the action items.
		For Each actionItem As ActionItem_UC In PNL_Controls.Controls
			' Every control in PNL_Controls is cast to ActionItem_UC, so adding any other control
			' type there throws here and in Shown.
			actionItem.ResizeAllCtrls()
		Next


		'	Move and size the line underneath the description label.
		PNL_Line.Left = 10
		PNL_Line.Width = Me.Width - 10


		'	This is a hack.
		'	Without this statement, weird stuff happens to the
		'	scroll bar of PNL_Controls.
		PNL_Controls.AutoScrollPosition = New System.Drawing.Point(0, 0)
	End Sub

	Friend Sub SetupActionForm(ByRef ActionItemList As List(Of ActionItem))
		'==========================================================
		'	Updated 10/

		Dim actionItemIndex As Integer
		' Docked-Top controls added later sit higher, so adding in reverse puts list item 0 at the
		' top.
		For actionItemIndex = ActionItemList.Count - 1 To 0 Step -1
			Dim newActionItem As New ActionItem_UC
			newActionItem.Dock = DockStyle.Top

			'	Load the text and info values.
			newActionItem.LBL_Description.Text = ActionItemList(actionItemIndex).Description
			newActionItem.LBL_Details.Text = ActionItemList(actionItemIndex).Details


			'	Determine what controls are available to the user.
			'	Ignore if the code calling this routine knows more
			'	than the UC.
			'		- Meaning if these are false, show/don't show never overwrite that.
			newActionItem.BTN_MoreInfo.Visible = ActionItemList(actionItemIndex).ShowMoreInfo
			newActionItem.BTN_DoIt.Visible = ActionItemList(actionItemIndex).ShowDoItForMe


			'	Set visibility of top border
			newActionItem.PNL_ActionItem.BorderShowTop = ActionItemList(actionItemIndex).ShowTopBorder

			'	Save help topic and string.
			newActionItem.HelpID = ActionItemList(actionItemIndex).HelpTopicID
			newActionItem.MoreInfoString = ActionItemList(actionItemIndex).MoreInfoString

			'	Save the do it confirmation string.
			newActionItem.DoItConfirmMsg = ActionItemList(actionItemIndex).DoItConfirmMsg

			'	Set the default choice.
			newActionItem.DefaultChoice = ActionItemList(actionItemIndex).SetAsDefaultChoice

			'	Set the index for debug help.
			newActionItem.ActionListIndex = actionItemIndex

			'	Add event.
			AddHandler newActionItem.ButtonClick, AddressOf ButtonClick

			'	Add to the form.
			PNL_Controls.Controls.Add(newActionItem)
		Next
	End Sub

	''' <summary>
	''' Only button ID 1 is confirmed, and only when a message exists. The question defaults to No,
	''' and answering No keeps the form open with any earlier choice unchanged.
	''' </summary>
	Private Sub ButtonClick(ByRef LocalActionUC As CodeBase.ActionItem_UC,
				  ByRef ButtonID As Integer)
		'==========================================================
		'	Updated 10/

		'	If a button is clicked, then the calling procedure can
		'	figure out which one.
		'
		'	Here all we need to do is determine if this UC is
		'	the one we want (we know what to think if it is or if
		'	it's not based on the value of ButtonID).

		If ButtonID = 1 And LocalActionUC.DoItConfirmMsg IsNot Nothing Then
			If ShowMessage(LocalActionUC.DoItConfirmMsg,
					 MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation,
					 Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button2,
					 Nothing, CType(0, MessageBoxOptions)) = DialogResult.No Then

				Exit Sub
			End If
		End If

		'	Save the item and button clicked, then close the form.
		ClickedActionItem = LocalActionUC
		ClickedButton = ButtonID


		' Setting DialogResult on a modal form closes it.
		Me.DialogResult = DialogResult.OK
	End Sub


	''' <summary>
	''' Runs once, after the first layout, while ResizeEnd can fire many times.
	''' </summary>
	Private Sub ActionForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
		'==========================================================
		'	Updated 7/28/11

		'	NOTES. Because the resize event can occur multiple
		'	times, we do space control here.
		'
		'		1.	Resize the Label.
		'		2.	Resize the _PNL_ActionForm.PNL_ActionItem and
		'			_PNL_ActionForm.PNL_ActionItem.PNL_ActionItem.


		'	The description may have word-wrap on. This means the number
		'	of lines in the label's box may have changed due to a resize.
		ResizeDescriptionText(LBL_Description)


		'	Resize the action items.
		For Each actionItem As ActionItem_UC In PNL_Controls.Controls
			actionItem.ResizeAllCtrls()


			'	Process the default choice.
			If actionItem.DefaultChoice Then
				actionItem.OPT_ActionItem.Checked = True
			Else
				actionItem.OPT_ActionItem.Checked = False
			End If
		Next


		'	This is a hack.
		'	Without this statement, weird stuff happens to the
		'	scroll bar of PNL_Controls.
		PNL_Controls.AutoScrollPosition = New System.Drawing.Point(0, 0)
	End Sub
End Class
