' Handles the button, combo box, key and load events of the weir junction specification window,
' moving data between the window's controls, a temporary junction object (FormJctObj) and the
' model's junction array (JctObj). Both OK and Jump go through UnloadJctData, which validates the
' inputs with DataOnCloseOK, writes the controls into FormJctObj with Transfer_Weir_Data(True),
' decides whether existing output must be cleared, and only then copies FormJctObj into
' JctObj(CurrentJctIndex). The two build strings captured on load, and again after a jump to
' another weir, are the baseline that this change check compares against. LoadFlag is shared by
' the combo box handlers and makes them ignore selection changes while lists or data are being
' loaded by code. Slot 0 of JctObj serves as scratch space while data is copied from another
' junction.
Option Compare Text
Option Strict Off
Option Explicit On

Imports AFT
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraPrinting
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid

Partial Friend Class Weir_Form
	Inherits System.Windows.Forms.Form
	Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iCommonJunctionTransientform

#Region "Upstream Area Grid"
	''' <summary>
	''' Serves both the button click and its dropdown-arrow click. It tags the shared mEditGrid menu
	''' with "Upstream", which tells this use apart from the downstream button's use of the same
	''' menu. It also hides the add-time item and its separator before showing the menu.
	''' </summary>
	Private Sub BTN_EditUpstreamAreaGrid_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_EditUpstreamAreaGrid.Click, BTN_EditUpstreamAreaGrid.DropdownRectangleClicked
      mAddTime.Visible = False
      ToolStripSeparator2.Visible = False
      mEditGrid.Tag = "Upstream"
      ' Offsetting by the button's height puts the menu just below the button's bottom edge.
      mEditGrid.Show(eventSender, 0, CType(eventSender, System.Windows.Forms.Button).Height)
	End Sub

#End Region

#Region "Downstream Area Grid"
	''' <summary>
	''' Mirror of the upstream handler; only the menu Tag ("Downstream") differs.
	''' </summary>
	Private Sub BTN_EditDownstreamAreaGrid_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_EditDownstreamAreaGrid.Click, BTN_EditDownstreamAreaGrid.DropdownRectangleClicked
      mAddTime.Visible = False
      ToolStripSeparator2.Visible = False
      mEditGrid.Tag = "Downstream"
      mEditGrid.Show(eventSender, 0, CType(eventSender, System.Windows.Forms.Button).Height)
	End Sub
#End Region

	''' <summary>
	''' Rebuilds the upstream grid's column headers using the newly selected area units text.
	''' </summary>
	Private Sub CMB_UpstreamAreaUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_UpstreamAreaUnits.SelectedIndexChanged
		LoadAreaGridHeaders(GRD_UpstreamArea, CMB_UpstreamAreaUnits.Text)
	End Sub

	Private Sub CMB_DownstreamAreaUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CMB_DownstreamAreaUnits.SelectedIndexChanged
		LoadAreaGridHeaders(GRD_DownstreamArea, CMB_DownstreamAreaUnits.Text)
	End Sub

	''' <summary>
	''' Wired to the weir height units combo, not to either area units combo, so both grids are
	''' rebuilt, each with its own area units text.
	''' </summary>
	Private Sub CMB_TankHeightUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_UpstreamWeirHeightUnits.SelectedIndexChanged
		LoadAreaGridHeaders(GRD_UpstreamArea, CMB_UpstreamAreaUnits.Text)
		LoadAreaGridHeaders(GRD_DownstreamArea, CMB_DownstreamAreaUnits.Text)
	End Sub

	Private Sub BTN_Cancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Cancel.Click
		Cancelled = True ' Check this variable before acting on the dataOnCloseOK settings.  If User clicks cancel, variable is checked to prevent a check on data.
		' Undoes the True set in WeirForm_Load, so the cancelled form leaves SuppressClearOutput
		' off.
		SuppressClearOutput = False
		Me.Hide()
	End Sub

	Private Sub BTN_ClearText_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_ClearText.Click
		TXT_Notes.Text = ""
		' Re-evaluates the notes tab with the now-empty text, so the tab reflects that no notes
		' remain.
		CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
	End Sub

	Private Sub TXT_Notes_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXT_Notes.Leave
      ' The notes tab is only re-evaluated when focus leaves the box, not on each keystroke.
      CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
   End Sub

	Private Sub BTN_Help_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Help.Click
		AFTHelp(HelpEnum.Weir_Specifications_Window).OpenHelpFile()
   End Sub

	''' <summary>
	''' Commits the current edits, then moves to another junction or pipe. If JumpToJctIndex or
	''' JumpToPipeIndex is already set (as the F5 handler does), that target is used without showing
	''' the picker. Otherwise the user chooses in FindWkspcObjects_Form.
	''' </summary>
	Private Sub BTN_Jump_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Jump.Click
		Dim OldJctIndex As Integer
      Dim JumpJctForm As FindWkspcObjects_Form
      JumpJctForm = New FindWkspcObjects_Form
      If EXE_Mode Then On Error Resume Next
      ' If validation or the output-clearing prompt fails, the pending jump targets are zeroed so
      ' a later jump does not reuse them, and the form stays open on the current junction.
      If Not UnloadJctData() Then
         JumpToJctIndex = 0
         JumpToPipeIndex = 0
         Exit Sub
      End If
      OldJctIndex = CurrentJctIndex
      ' Only when no target is preset is the picker shown modally. With a preset target the picker
      ' is never shown, and its indexes are simply filled from the preset values.
      If (JumpToPipeIndex = 0) And (JumpToJctIndex = 0) Then
         JumpJctForm.ShowJump(Me)
         JumpJctForm.ShowDialog(Me)
      Else
         If JumpToPipeIndex > 0 Then
            JumpJctForm.JumpToPipeIndex = JumpToPipeIndex
            JumpJctForm.JumpToJctIndex = 0

         ElseIf JumpToJctIndex > 0 Then
            JumpJctForm.JumpToPipeIndex = 0
            JumpJctForm.JumpToJctIndex = JumpToJctIndex
         End If
      End If

      ' Nothing to jump to: the user cancelled, or the target is the junction already shown.
      ' UnloadJctData has already copied the edits into JctObj, so Cancel is disabled because it
      ' could no longer undo them.
      If (JumpJctForm.DialogResult = System.Windows.Forms.DialogResult.Cancel) Or (JumpJctForm.JumpToJctIndex = OldJctIndex) Then
         BTN_Cancel.Enabled = False
         JumpToPipeIndex = 0
         JumpToJctIndex = 0
      ElseIf JumpJctForm.JumpToJctIndex > 0 Then
         ' A target of the same junction type is loaded into this same window. FormJctObj is
         ' recreated, the new junction is loaded, and both baseline build strings are captured
         ' again for the next UnloadJctData.
         If JctObj(JumpJctForm.JumpToJctIndex).JctType = JctObj(OldJctIndex).JctType Then
            SetFormObj()
            CurrentJctIndex = JumpJctForm.JumpToJctIndex
            FORMInput.JumpToJctIndex = CurrentJctIndex
            SelectObjectGraphics(CurrentJctIndex, False)
            New_JctLoad()
            FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
            OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
            JumpToPipeIndex = 0
            JumpToJctIndex = 0
         Else
            'different type of junction or pipe
            JumpToJctIndex = JumpJctForm.JumpToJctIndex
            ' A different junction type cannot be shown here. The form closes with OK and leaves
            ' JumpToJctIndex and JumpToPipeIndex set.
            JumpToPipeIndex = JumpJctForm.JumpToPipeIndex
            FORMInput.JumpToJctIndex = JumpToJctIndex
            SelectObjectGraphics(JumpToJctIndex, False)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
         End If
      Else
         'different type of junction
         JumpToJctIndex = JumpJctForm.JumpToJctIndex
         JumpToPipeIndex = JumpJctForm.JumpToPipeIndex
         FORMInput.JumpToPipeIndex = JumpToPipeIndex
         ' Pipe target: the pipe index is passed to SelectObjectGraphics negated, unlike the
         ' positive junction index used in the branches above.
         SelectObjectGraphics(-JumpToPipeIndex, False)
         Me.DialogResult = System.Windows.Forms.DialogResult.OK
         Me.Close()
      End If
	End Sub

	Private Sub BTN_ChangeIcon_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_ChangeIcon.Click
		ChangeJctIcon(IMG_Icon, FormJctObj)
	End Sub

	Private Sub BTN_OK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_OK.Click
		If EXE_Mode Then On Error Resume Next
      ' On a failed unload the window stays open; DialogResult is set only after the data has been
      ' committed.
      If Not UnloadJctData() Then Exit Sub
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub
	''' <summary>
	''' Returns False to keep the window open: on invalid input, when the user declines clearing
	''' output, when the user asks to fix a steady/transient inconsistency, or when the output check
	''' has started. Returns True only after JctObj(CurrentJctIndex) has been overwritten from
	''' FormJctObj.
	''' </summary>
	Private Function UnloadJctData() As Boolean
		Dim ErrString As String
		Dim CheckForClearOutput As Boolean
		CheckForClearOutput = True
		If EXE_Mode Then On Error Resume Next
		If Not DataOnCloseOK() Then Return False
		If FormUsage = specwinUsageEnum.specwinUsageNormal Then
				' A changed junction number on an existing junction (cCurrentJctIndex > 0) is
				' treated as an output-affecting change on its own.
				If CInteger(cTXT_JctNumber.Text, False) <> FormJctObj.Number Then
					'Check for clearing output
					If cCurrentJctIndex > 0 Then
					  ' The output-clearing question is settled here, so the build-string
					  ' comparison further down is skipped.
					  CheckForClearOutput = False
					  SuppressClearOutput = False
					  ' A True result means the user declined. The saved state is restored from
					  ' ModelSavedFlag and nothing is committed.
					  If UserCancelCheck(False, False) Then
						 SuppressClearOutput = True
						 ModelSavedStateAfterClose = ModelSavedFlag
						 Return False
					  End If
					  ModelSavedStateAfterClose = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
					End If
				End If
		End If

		' The control values must be in FormJctObj before the consistency check and the
		' build-string comparison, both of which read FormJctObj.
		Transfer_Weir_Data(True)

		If FormUsage = specwinUsageEnum.specwinUsageNormal Then
			If Not FormJctObj.JWeir.SteadyTransientConsistent(FormJctObj, ErrString, False) Then 'Always use Steady DataSet to check for steady vs transient consistency for treating data on form.  This will apply to all junctions!
				' Answering Yes keeps the form open so the data can be corrected. Answering No
				' commits the data despite the inconsistency.
				If ShowMessage(ErrString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Nothing, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0) = System.Windows.Forms.DialogResult.Yes Then
					Return False
				End If
			End If
		End If


		If (FormUsage = specwinUsageEnum.specwinUsageNormal) And (CheckForClearOutput) Then
			' Compares FormJctObj's current build data with the two strings captured on entry to
			' choose the model's save state after close.
			ModelSavedStateAfterClose = FormJctObj.GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges(OutputDependentBuildStringUponEntry, FullBuildStringUponFormEntry)
			' This state aborts the close and restores the previous save flag instead of
			' committing.
			If ModelSavedStateAfterClose = ModelSaveFlagEnum.modelNotSavedWithFullBuildOutputCheckStarted Then
				ModelSavedStateAfterClose = ModelSavedFlag
				Return False
			End If
		End If

		'determine if we need a redraw of graphics
		If (FormJctObj.JWeir(0).YDataVaries(1) <> JctObj(CurrentJctIndex).JWeir(0).YDataVaries(1)) Then
			' This must be compared before CopyMeFrom below overwrites the stored junction. Only
			' the YDataVaries(1) flag of weir data set 0 triggers a redraw.
			GraphicsChange = True
		End If

		' Commits the edited temporary object into the model's junction slot.
		JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, 2)
		' The final transfer runs only for the Normal and NormalNoJump usages, so other usages
		' skip it.
		If FormUsage = specwinUsageEnum.specwinUsageNormal Or FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then DoFinalJctSpecXfer(Me, CurrentJctIndex)

		With JctObj(CurrentJctIndex)
			' When ElevationSpecified is 2, the committed junction's elevation and units are
			' recorded in ParameterData.
			If ParameterData.ElevationSpecified = 2 Then
				ParameterData.LastElevation = .Elevation
				ParameterData.LastElevationUnits = .ElevationUnits
			End If
		End With
		Return True
	End Function

	''' <summary>
	''' Loads data from a user-library custom junction chosen in the list. The "What is this?" entry
	''' opens help instead.
	''' </summary>
	Private Sub CMB_CustomList_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_CustomList.SelectedIndexChanged
		If EXE_Mode Then On Error Resume Next
		Dim CustomCompIndex As Integer
		Dim ErrStr As String

      If (Not LoadFlag) And (CMB_CustomList.Text = "What is this?") Then
         ' open the help file for this topic
         AFTHelp(HelpEnum.Adding_Custom_Junction_Data_to_the_Component_Database).OpenHelpFile()
         'if user toggles selection back to list of custom junctions, don't force them to load MaterialType_Form again
         LoadFlag = True
         ' The list is reloaded under LoadFlag so that the selection changes it causes are ignored
         ' by this same handler.
         LoadCustomData(CMB_CustomList, 5)
         LoadFlag = False

      ElseIf (CMB_CustomList.Text = "(None)") Or (CMB_CustomList.SelectedIndex < 0) Then
         Exit Sub
      ElseIf LoadFlag Then
         Exit Sub
      Else
         ' LoadFlag is raised before the custom data is loaded. On a failed lookup it is lowered
         ' again right away.
         LoadFlag = True
         CustomCompIndex = GetCustomCompIndex(CMB_CustomList.Text)
         ' An index of zero or less means the name was not found in the user library.
         If CustomCompIndex <= 0 Then
            ErrStr = "Could not find specified custom junction type in user library."
            ShowMessage(ErrStr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            LoadFlag = False
         Else
				LoadDataFromCustomObj(CustomCompIndex)
         End If
      End If
	End Sub


	Private Sub CMB_SameAs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CMB_SameAs.KeyPress
		' Swallows every keystroke so the combo can only be changed by picking an item.
		e.Handled = True
	End Sub

   ''' <summary>
   ''' Check for selection of junction in other junctions combo box
   ''' </summary>
   Private Sub CMB_SameAs_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SameAs.SelectedIndexChanged
      If EXE_Mode Then On Error Resume Next
      If LoadFlag Then Exit Sub
      Dim JctIndex, OtherJctTag As Integer
      Dim str As String = CMB_SameAs.Text
      If String.IsNullOrEmpty(str) Then Exit Sub
      Dim CopyParentJctData As Boolean
      ' The first item labelled "Parent Junction Data" copies from the parent junction with a tag
      ' of 0. Any other item copies from that junction, using its number as the tag.
      If (str = "Parent Junction Data" And CMB_SameAs.SelectedIndex = 0) Then
         JctIndex = CMB_SameAs.AFTListSelectedValue
         OtherJctTag = 0
         CopyParentJctData = True
      Else
         JctIndex = CMB_SameAs.AFTListSelectedValue
         OtherJctTag = JctObj(JctIndex).Number
         ' Picking the junction being edited is ignored.
         If (JctIndex = CurrentJctIndex) Then Exit Sub
         CopyParentJctData = False
      End If
      CopyOtherJct(JctIndex, OtherJctTag, CopyParentJctData)
      ' Clearing the selection lets the same junction be picked again later.
      CMB_SameAs.SelectedIndex = -1
      If HighlightOn Then ToggleHighlightTwice()
   End Sub


   ''' <summary>
   ''' Copy selected junction to Form Variable
   ''' </summary>
   ''' <param name="OtherJctIndex">Index of JctObj with data to copy</param>
   ''' <param name="OtherJctTag">Integer that identifies external object to copy from</param>
   ''' <param name="CopyParentData">True if copying parent junction data</param>
   Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, ByRef CopyParentData As Boolean)
      ' Copies another junction's data, or the parent's data, into FormJctObj through the scratch
      ' slot JctObj(0), then reloads the controls.
      If EXE_Mode Then On Error Resume Next
      If OtherJctIndex = 0 Then Exit Sub
      ' Parent data can only be copied for a junction that already exists in the model.
      If CopyParentData And CurrentJctIndex = 0 Then Exit Sub

      ' The scratch slot is rebuilt as a fresh weir (type 28) when editing an existing junction or
      ' when the slot is empty. When CurrentJctIndex is 0, an existing slot is kept, and it is
      ' also left in place at the exit points below.
      If (CurrentJctIndex > 0) Or (JctObj(0) Is Nothing) Then
         JctObj(0) = Nothing 'clear any previous values from temporary junction object
         JctObj(0) = New JunctionCommon
         JctObj(0).InitializeJctType(28)
      End If
      ' The current control values go into FormJctObj first, so anything the copy dialog does not
      ' replace keeps the user's unsaved edits.
      Transfer_Weir_Data(False)
      'Save current form values to allow copy to take place
      JctObj(0).CopyMeFrom(FormJctObj, 1)


      Dim OtherJct As CopyDataFromPipeJct_Form
      OtherJct = New CopyDataFromPipeJct_Form
      ' Whatever the dialog leaves in JctObj(0) is later copied into FormJctObj with mode 5.
      With OtherJct
         .OtherObjTag = OtherJctTag
         .OtherObjIndex = OtherJctIndex

         If CopyParentData Then
            .OtherJctType = FormJctObj.JctType
            .ShowJctSameAsParent(Me)
         Else
            .ShowJctSameAs(Me)
         End If
         ' On cancel, the scratch object is discarded and the form data is left untouched.
         If .Cancelled Then
            If CurrentJctIndex > 0 Then JctObj(0) = Nothing
            OtherJct = Nothing
            Exit Sub
         End If
      End With

      OtherJct = Nothing
      FormJctObj.CopyMeFrom(JctObj(0), 5)
      ' LoadFlag is held while the controls are refilled so their change handlers ignore the
      ' reload.
      LoadFlag = True
      Call Load_WeirData()
      LoadFlag = False
      If CurrentJctIndex > 0 Then
         JctObj(0) = Nothing
      End If
      ' The controls were just reloaded, so an active highlight is reapplied by toggling it twice.
      If HighlightOn Then ToggleHighlightTwice()
   End Sub

	Private Sub CMB_SameAs_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SameAs.Leave
		'Reset combo box so all junctions are listed
		CMB_SameAs.SelectedIndex = -1
	End Sub


	''' <summary>
	''' Every check runs even after one fails, so all problems are reported in one pass. The result
	''' is False if any check set ErrorFound or if CloseFormFlag was cleared during the checks.
	''' </summary>
	Private Function DataOnCloseOK() As Boolean
		If EXE_Mode Then On Error Resume Next
		Dim ErrorFound As Boolean
      DataOnCloseOK = True
      CloseFormFlag = True
      ErrorFound = False
      If CurrentJctIndex > 0 Then
         ' An empty junction number is not an error; it is restored from the stored junction.
         If String.IsNullOrEmpty(TXT_JctNumber.Text) Then
            TXT_JctNumber.Text = JctObj(CurrentJctIndex).Number
         Else
            ChkJctNum(Me, ErrorFound)
         End If
      End If
      CheckSpecWinPressure(TXT_InitialPressure, CMB_InitialPressureUnits, "Initial pressure", ErrorFound, OPT_InitialPressure_Pressure.Checked)
      CheckSpecWinTemperature(TXT_InitialTemperature, CMB_InitialTemperatureUnits, ErrorFound)
      ChkSpecWinPress(TXT_SurfacePressure, CMB_SurfacePressureUnits, "Surface pressure", ErrorFound, True)

      ' Each magnitude check takes a hard bound of 0 and a typical bound of 1. For example, a
      ' notch width of 0.5 meets the hard bound but falls below the typical one.
      CheckParameterMagnitude(TXT_NotchWidth, "Notch Width", 0, magnitudeValueTypeEnum.GreaterThanOrEqualTo, 1, magnitudeValueTypeEnum.TypicallyGreaterThanOrEqualTo, ErrorFound, False)
      CheckParameterMagnitude(TXT_ChannelWidth, "Channel Width", 0, magnitudeValueTypeEnum.GreaterThanOrEqualTo, 1, magnitudeValueTypeEnum.TypicallyGreaterThanOrEqualTo, ErrorFound, False)
      CheckParameterMagnitude(TXT_UpstreamArea, "Upstream Area", 0, magnitudeValueTypeEnum.GreaterThanOrEqualTo, 1, magnitudeValueTypeEnum.TypicallyGreaterThanOrEqualTo, ErrorFound, False)
      CheckParameterMagnitude(TXT_UpstreamWeirHeight, "Weir Height", 0, magnitudeValueTypeEnum.GreaterThanOrEqualTo, 1, magnitudeValueTypeEnum.TypicallyGreaterThanOrEqualTo, ErrorFound, False)
      CheckParameterMagnitude(TXT_DownstreamArea, "Downstream Area", 0, magnitudeValueTypeEnum.GreaterThanOrEqualTo, 1, magnitudeValueTypeEnum.TypicallyGreaterThanOrEqualTo, ErrorFound, False)
      If Not CloseFormFlag Then
         ErrorFound = True
      End If
      If ErrorFound Then DataOnCloseOK = False
	End Function

	Private Sub WeirForm_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.DoubleClick
      ' Double-clicking the form acts exactly like pressing F2, which toggles field highlighting.
      WeirForm_KeyDown(Me, New KeyEventArgs(System.Windows.Forms.Keys.F2))
   End Sub

   ''' <summary>
   ''' Replaces FormJctObj with a new temporary weir junction (type 28). This runs at setup and
   ''' before loading a same-type jump target.
   ''' </summary>
   Private Sub SetFormObj()
      FormJctObj = Nothing
      FormJctObj = New JunctionCommon
      FormJctObj.InitializeJctType(28)
      FormJctObj.ThisIsATempObj = True
   End Sub
	Private Sub WeirForm_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
      Dim shift As Integer = eventArgs.KeyData \ &H10000

		' F2 toggles highlighting. The global menu option is synced when it differs; CInt(True) is
		' -1 in Visual Basic, so ParameterData.Highlight is compared against -1 or 0.
		If KeyCode = System.Windows.Forms.Keys.F2 Then
			HighlightOn = Not HighlightOn
         If CInt(HighlightOn) <> ParameterData.Highlight Then FORMMDI.MNU_OptionsHighlight(True)
         Dim newLabelColor As Color
			Dim newPanelColor As Color

         ' Highlighting on: editable inputs get the highlight colour, and inputs currently
         ' disabled by an option keep the Control colour. Highlighting off restores the Window and
         ' Control colours.
         If HighlightOn Then
            newLabelColor = GetHighlightColor()
            newPanelColor = newLabelColor
            ' The downstream pipe label is left unhighlighted for an infinite downstream area,
            ' matching SetConnectedPipeLabels, which disables it in that case.
            If OPT_DownstreamArea_Infinite.Checked Then
               LBL_ConnectedPipe_Downstream.BackColor = SystemColors.Control
            Else
               LBL_ConnectedPipe_Downstream.BackColor = newLabelColor
            End If

         Else
            newLabelColor = SystemColors.Window
            newPanelColor = SystemColors.Control
            LBL_ConnectedPipe_Downstream.BackColor = newPanelColor
         End If

         'Panels
         LBL_ConnectedPipe_Upstream.BackColor = newPanelColor

         TXT_Elevation.BackColor = newLabelColor
         ' The outlet elevation is only an input when it is not tied to the inlet elevation.
         If CHK_ElevationSame.CheckState = CheckState.Unchecked Then
            TXT_ElevationOut.BackColor = newLabelColor
         Else
            TXT_ElevationOut.BackColor = SystemColors.Control
         End If

         TXT_Elevation.BackColor = newLabelColor
         TXT_SurfacePressure.BackColor = newLabelColor
         TXT_NotchElevation.BackColor = newLabelColor
         TXT_NotchWidth.BackColor = newLabelColor
         TXT_ChannelWidth.BackColor = newLabelColor
         If OPT_UpstreamArea_Constant.Checked Then
            TXT_UpstreamArea.BackColor = newLabelColor
         Else
            TXT_UpstreamArea.BackColor = SystemColors.Control
         End If
         If OPT_DownstreamArea_Constant.Checked Then
            TXT_DownstreamArea.BackColor = newLabelColor
         Else
            TXT_DownstreamArea.BackColor = SystemColors.Control
         End If

         If CHK_ReferencePressure.CheckState = CheckState.Checked Then
            TXT_ReferencePressure.BackColor = newLabelColor
         Else
            TXT_ReferencePressure.BackColor = SystemColors.Control
         End If
      Else
			If eventArgs.Modifiers = Keys.Control And eventArgs.KeyCode = 75 Then Exit Sub  'cancel user cancel, but don't close model
			' F5 jumps to the next junction only when there is more than one junction and jumping
			' is allowed. With Ctrl the index is negated to search backwards; with Shift the
			' search is forced.
			If KeyCode = System.Windows.Forms.Keys.F5 And MaxJctIndex > 1 And FormUsage <> specwinUsageEnum.specwinUsageNormalNoJump Then
            Select Case eventArgs.Modifiers
               Case Keys.Control
                  JumpToJctIndex = FindNextJct(-CurrentJctIndex, False) ' backwards
               Case Keys.Shift
                  JumpToJctIndex = FindNextJct(CurrentJctIndex, True) 'force find
               Case Keys.Shift + Keys.Control
                  JumpToJctIndex = FindNextJct(-CurrentJctIndex, True) ' backwards and force find
               Case Else
                  JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
            End Select
            ' Because JumpToJctIndex is already set, BTN_Jump_Click skips the picker dialog.
            Call BTN_Jump_Click(BTN_Jump, New System.EventArgs)
				KeyCode = 0
         ElseIf KeyCode = 112 Then
            Call BTN_Help_Click(BTN_Help, New System.EventArgs)
				KeyCode = 0
			End If
		End If
	End Sub

	''' <summary>
	''' Prepares the window before it is shown: it resets the cancel and jump state, creates a new
	''' FormJctObj, fills the weir type and contraction lists, then arranges the form and loads the
	''' junction.
	''' </summary>
	Private Sub SetupFormBeforeLoad()
		' set information
      IML_WeirTypes.Images.Clear()
      IML_WeirTypes.Images.Add(My.Resources.WeirJctWeirTypes00)
      IML_WeirTypes.Images.Add(My.Resources.WeirJctWeirTypes01)
      IML_WeirTypes.Images.Add(My.Resources.WeirJctWeirTypes02)

      Cancelled = False
      JumpToJctIndex = 0
      JumpToPipeIndex = 0

      SetFormObj()

      LBL_ConnectedPipe_Upstream.Text = "None"
      LBL_ConnectedPipe_Downstream.Text = "None"

      SetTabIconImages()
      TAB_Specs.ImageList = TabIcons

      SetFormStyles(Me, 0)
      ' The lists are filled under LoadFlag so that their selection handlers ignore the
      ' population.
      LoadFlag = True
      With CMB_WeirType
         .BindStart()
         ' The three weir types get list values 0 to 2.
         .AFTListAdd(GetWeirTypeText(WeirTypeEnum.RectangularSharp), 0)
         .AFTListAdd(GetWeirTypeText(WeirTypeEnum.VNotchSharp), 1)
         .AFTListAdd(GetWeirTypeText(WeirTypeEnum.Cipolletti), 2)
         .BindEnd()
      End With
      With CMB_NumContractions
         .BindStart()
         ' The contraction count can only be 0, 1 or 2.
         .AFTListAdd("0", 0)
         .AFTListAdd("1", 1)
         .AFTListAdd("2", 2)
         .BindEnd()
      End With
		LoadFlag = False
      ArrangeForm()
		New_JctLoad()
		TAB_Specs.SelectedTab = TAB_WeirModel

      With TAB_Transient
         ' The transient tab is hidden from the tab strip.
         .TabVisible = False
      End With

      TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
      TAB_Event_SecondEvent.Image = My.Resources.aft16_Flag_Green

      TAB_TransientData_FirstTransient.Image = My.Resources.aft16_Flag_Blue
      TAB_TransientData_SecondTransient.Image = My.Resources.aft16_Flag_Green

      TAB_Event.SelectedIndex = 0
      TAB_TransientData.SelectedIndex = 0

	End Sub

	'This routine is called any time the data for an upstream or downstream connected pipe changes.  It
	'should reload the label for the pipe number, or the word 'none' as necessary
   Private Sub SetConnectedPipeLabels()
		' The generic labels are set first, then overridden: an infinite downstream area has no
		' downstream pipe, so that label reads "None" and is disabled.
		If EXE_Mode Then On Error Resume Next
      SetPipeLabels(Me, True)

      If OPT_DownstreamArea_Infinite.Checked Then
         LBL_ConnectedPipe_Downstream.Text = "None"
         LBL_ConnectedPipe_Downstream.Enabled = False
         LBL_DownstreamPipe.Enabled = False
      Else
         LBL_ConnectedPipe_Downstream.Enabled = True
         LBL_DownstreamPipe.Enabled = True
      End If
	End Sub

	Private Sub WeirForm_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
      ' With the preference on, Enter triggers BTN_OK, and so UnloadJctData, like a click would.
      If GeneralPref.EnterToCloseForm Then
           Me.AcceptButton = BTN_OK
        Else
           Me.AcceptButton = Nothing
        End If

        SetFonts(Me)

		SuppressClearOutput = True  'Prevents moot questions... can we erase output... yes

      ' The Load event fires once per form instance, so these baselines cover the first junction
      ' shown. A same-type jump captures them again in BTN_Jump_Click.
      FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
      OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
	End Sub

End Class
