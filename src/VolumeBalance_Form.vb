' Drives the specification window for a volume balance junction. All edits go into a temporary
' JunctionCommon (FormJctObj), which is written back into the global JctObj array only when OK or
' a jump succeeds. SetupFormBeforeLoad reads CurrentJctIndex and FormUsage, so both must be set
' before cSetupFormBeforeLoad runs; it builds the temp object, lays out the controls and loads the
' data, and the Load event then snapshots two build strings from it. UnloadJctData validates,
' moves control values into FormJctObj, compares them with those snapshots to set
' ModelSavedStateAfterClose, and copies the result into JctObj(CurrentJctIndex). The
' iCommonJunctionForm members expose controls to shared Junction_Mod routines, and hand back new
' throwaway controls for features this window lacks.
Imports AFTModernStyle.Enumerations

Partial Friend Class VolumeBalance_Form
	Inherits System.Windows.Forms.Form
	Implements Junction_Mod.iCommonJunctionForm

	' ******************************************************************************
	' * Begin variables for interface iCommonJunctionForm
	' ******************************************************************************
	Public Sub cSetupFormBeforeLoad() Implements Junction_Mod.iCommonJunctionForm.cSetupFormBeforeLoad
		' Must run before the form is shown, because the Load handler calls BuildData on
		' FormJctObj, which only exists once SetupFormBeforeLoad has created it.
		Call SetupFormBeforeLoad()
	End Sub

	''' <summary>
	''' Pending jump targets, readable after the form closes with OK; zero in both means no target,
	''' which BTN_Jump_Click treats as "show the find dialog".
	''' </summary>
	Public Property cJumpToPipeIndex() As Integer Implements Junction_Mod.iCommonJunctionForm.cJumpToPipeIndex
		Get
			cJumpToPipeIndex = Me.JumpToPipeIndex
		End Get
		Set(ByVal Value As Integer)
			Me.JumpToPipeIndex = Value
		End Set
	End Property

	Public Property cJumpToJctIndex() As Integer Implements Junction_Mod.iCommonJunctionForm.cJumpToJctIndex
		Get
			cJumpToJctIndex = Me.JumpToJctIndex
		End Get
		Set(ByVal Value As Integer)
			Me.JumpToJctIndex = Value
		End Set
	End Property

	''' <summary>
	''' Returns a new empty combo on every read, so shared code that fills or reads it never reaches
	''' a control on this form; several members below follow the same pattern for features this
	''' window does not show.
	''' </summary>
	Public ReadOnly Property cCMB_CustomList() As AFTComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_CustomList
		Get
			cCMB_CustomList = New AFTComboBox ' This one has no custom combo
		End Get
	End Property

	Public ReadOnly Property cCMB_Name() As AFTComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_Name
		Get
			cCMB_Name = Me.CMB_Name
		End Get
	End Property

	''' <summary>
	''' Zero selects the global-edit path in New_JctLoad; a positive value is the index in JctObj of
	''' the junction being edited.
	''' </summary>
	Public Property cCurrentJctIndex() As Integer Implements Junction_Mod.iCommonJunctionForm.cCurrentJctIndex
		Get
			cCurrentJctIndex = CurrentJctIndex
		End Get
		Set(ByVal Value As Integer)
			CurrentJctIndex = Value
		End Set
	End Property

	Public Property cFormUsage() As GlobalDeclarations.specwinUsageEnum Implements Junction_Mod.iCommonJunctionForm.cFormUsage
		Get
			cFormUsage = Me.FormUsage
		End Get
		Set(ByVal Value As GlobalDeclarations.specwinUsageEnum)
			Me.FormUsage = Value
		End Set
	End Property

	''' <summary>
	''' Always returns an empty string, and the setter discards whatever is assigned.
	''' </summary>
	Public Property cRawDataFileName() As String Implements Junction_Mod.iCommonJunctionForm.cRawDataFileName
		Get
			cRawDataFileName = "" ' Not supported
		End Get
		Set(ByVal Value As String)
			' Not Supported
		End Set
	End Property

	Public ReadOnly Property cTXT_JctNumber() As System.Windows.Forms.TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_JctNumber
		Get
			cTXT_JctNumber = Me.TXT_JctNumber
		End Get
	End Property

	Public ReadOnly Property cCHK_DefaultIconSize() As System.Windows.Forms.CheckBox Implements Junction_Mod.iCommonJunctionForm.cCHK_DefaultIconSize
		Get
			cCHK_DefaultIconSize = Me.CHK_DefaultIconSize
		End Get
	End Property

	Public ReadOnly Property cCHK_DisplayName() As System.Windows.Forms.CheckBox Implements Junction_Mod.iCommonJunctionForm.cCHK_DisplayName
		Get
			cCHK_DisplayName = Me.CHK_DisplayName
		End Get
	End Property

	Public ReadOnly Property cCHK_DisplayNumber() As System.Windows.Forms.CheckBox Implements Junction_Mod.iCommonJunctionForm.cCHK_DisplayNumber
		Get
			cCHK_DisplayNumber = Me.CHK_DisplayNumber
		End Get
	End Property

	Public ReadOnly Property cCHK_ElevationSame() As System.Windows.Forms.CheckBox Implements Junction_Mod.iCommonJunctionForm.cCHK_ElevationSame
		Get
			cCHK_ElevationSame = New System.Windows.Forms.CheckBox
		End Get
	End Property

	Public ReadOnly Property cCMB_ElevationUnits() As AFTUnitComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_ElevationUnits
		Get
			cCMB_ElevationUnits = Me.CMB_ElevationUnits
		End Get
	End Property

	Public ReadOnly Property cCMB_IconSize() As AFTComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_IconSize
		Get
			cCMB_IconSize = Me.CMB_IconSize
		End Get
	End Property

	Public ReadOnly Property cCMB_InitialPressureUnits() As AFTUnitComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_InitialPressureUnits
		Get
			cCMB_InitialPressureUnits = Me.CMB_InitialPressureUnits
		End Get
	End Property

	Public ReadOnly Property cCMB_InitialTemperatureUnits() As AFTUnitComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_InitialTemperatureUnits
		Get
			cCMB_InitialTemperatureUnits = Me.CMB_InitialTemperatureUnits
		End Get
	End Property

	Public ReadOnly Property cFormJCTObj() As JunctionCommon Implements Junction_Mod.iCommonJunctionForm.cFormJCTObj
		Get
			cFormJCTObj = FormJctObj
		End Get
	End Property

	Public ReadOnly Property cFRM_Icon() As System.Windows.Forms.GroupBox Implements Junction_Mod.iCommonJunctionForm.cFRM_Icon
		Get
			cFRM_Icon = Me.FRM_Icon
		End Get
	End Property

	Public ReadOnly Property cIMG_Icon() As System.Windows.Forms.PictureBox Implements Junction_Mod.iCommonJunctionForm.cIMG_Icon
		Get
			cIMG_Icon = Me.IMG_Icon
		End Get
	End Property

	Public ReadOnly Property cLBL_IconSize() As System.Windows.Forms.Label Implements Junction_Mod.iCommonJunctionForm.cLBL_IconSize
		Get
			cLBL_IconSize = Me.LBL_IconSize
		End Get
	End Property

	Public ReadOnly Property cLBL_InitialTemperature() As System.Windows.Forms.Label Implements Junction_Mod.iCommonJunctionForm.cLBL_InitialTemperature
		Get
			cLBL_InitialTemperature = Me.LBL_InitialTemperature
		End Get
	End Property

	''' <summary>
	''' This member hands back the Notes tab page, not TAB_Specs.
	''' </summary>
	Public ReadOnly Property cTab_Specs() As AFTTabPage Implements Junction_Mod.iCommonJunctionForm.cTab_Specs
		Get
			cTab_Specs = Me.TAB_Notes
		End Get
	End Property

	Public ReadOnly Property cTXT_DesignFactorJct() As System.Windows.Forms.TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_DesignFactorJct
		Get
			cTXT_DesignFactorJct = New System.Windows.Forms.TextBox
		End Get
	End Property

	Public ReadOnly Property cTXT_Elevation() As System.Windows.Forms.TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_Elevation
		Get
			cTXT_Elevation = Me.TXT_Elevation
		End Get
	End Property

	Public ReadOnly Property cTXT_ElevationOut() As System.Windows.Forms.TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_ElevationOut
		Get
			cTXT_ElevationOut = New System.Windows.Forms.TextBox
		End Get
	End Property

	Public ReadOnly Property cTXT_InitialPressure() As System.Windows.Forms.TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_InitialPressure
		Get
			cTXT_InitialPressure = Me.TXT_InitialPressure
		End Get
	End Property

	Public ReadOnly Property cTXT_InitialTemperature() As System.Windows.Forms.TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_InitialTemperature
		Get
			cTXT_InitialTemperature = Me.TXT_InitialTemperature
		End Get
	End Property

	Public ReadOnly Property cTXT_Notes() As System.Windows.Forms.TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_Notes
		Get
			cTXT_Notes = Me.TXT_Notes
		End Get
	End Property

	Public ReadOnly Property cOPT_InitialPressureHead() As System.Windows.Forms.RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_InitialPressureHead
		Get
			cOPT_InitialPressureHead = Me.OPT_InitialPressure_Head
		End Get
	End Property

	Public ReadOnly Property cOPT_InitialPressurePressure() As System.Windows.Forms.RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_InitialPressurePressure
		Get
			cOPT_InitialPressurePressure = Me.OPT_InitialPressure_Pressure
		End Get
	End Property

	Public ReadOnly Property cOPT_ApplyTransientIgnore() As System.Windows.Forms.RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_ApplyTransientIgnore
		Get
			cOPT_ApplyTransientIgnore = New System.Windows.Forms.RadioButton 'Not Supported
		End Get
	End Property

	Public ReadOnly Property cOPT_ApplyTransientNone() As System.Windows.Forms.RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_ApplyTransientNone
		Get
			cOPT_ApplyTransientNone = New System.Windows.Forms.RadioButton ' Not Supported
		End Get
	End Property

	Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As System.Windows.Forms.RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
		Get
			cOPT_ApplyTransientInfinitePipe = New System.Windows.Forms.RadioButton ' Not Supported
		End Get
	End Property


	Public ReadOnly Property cOPT_SpecialCondition_None() As System.Windows.Forms.RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_SpecialCondition_None
		Get
			cOPT_SpecialCondition_None = New System.Windows.Forms.RadioButton
		End Get
	End Property

	Public ReadOnly Property cOPT_SpecialCondition_Alt1() As System.Windows.Forms.RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_SpecialCondition_Alt1
		Get
			cOPT_SpecialCondition_Alt1 = New System.Windows.Forms.RadioButton
		End Get
	End Property

	Public ReadOnly Property cOPT_SpecialCondition_Alt2() As System.Windows.Forms.RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_SpecialCondition_Alt2
		Get
			cOPT_SpecialCondition_Alt2 = New System.Windows.Forms.RadioButton
		End Get
	End Property

	''' <summary>
	''' Unlike its neighbours, this returns Nothing rather than a throwaway control, so callers must
	''' check for a null control before using it.
	''' </summary>
	Public ReadOnly Property cOPT_SpecialCondition_Alt3() As System.Windows.Forms.RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_SpecialCondition_Alt3
		Get
			Return Nothing
		End Get
	End Property

	Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_BaseAreaType
		Get
			cCMB_BaseAreaType = New AFTComboBox
		End Get
	End Property

	Public ReadOnly Property cTXT_UserBaseArea() As System.Windows.Forms.TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_UserBaseArea
		Get
			cTXT_UserBaseArea = New System.Windows.Forms.TextBox
		End Get
	End Property

	Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTUnitComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_UserBaseAreaUnits
		Get
			cCMB_UserBaseAreaUnits = New AFTUnitComboBox
		End Get
	End Property

	Public ReadOnly Property cTXT_BaseArea() As System.Windows.Forms.TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_BaseArea
		Get
			cTXT_BaseArea = New System.Windows.Forms.TextBox ' Not supported
		End Get
	End Property
	' ******************************************************************************
	' * End variables for interface iCommonJunctionForm
	' ******************************************************************************

	' The following four variables are only used by Junctions
	Public ReadOnly Property cLBL_ConnectedPipe_Upstream() As System.Windows.Forms.Label Implements Junction_Mod.iCommonJunctionForm.cLBL_ConnectedPipe_Upstream
		Get
			cLBL_ConnectedPipe_Upstream = Me.LBL_ConnectedPipe_Upstream
		End Get
	End Property

	Public ReadOnly Property cLBL_ConnectedPipe_Downstream() As System.Windows.Forms.Label Implements Junction_Mod.iCommonJunctionForm.cLBL_ConnectedPipe_Downstream
		Get
			cLBL_ConnectedPipe_Downstream = Me.LBL_ConnectedPipe_Downstream
		End Get
	End Property

	Public ReadOnly Property cBTN_Constants() As System.Windows.Forms.Button Implements Junction_Mod.iCommonJunctionForm.cBTN_Constants
		Get
			Return New System.Windows.Forms.Button  ' Not used in Vb
		End Get
	End Property

	Public ReadOnly Property cTXT_Loss() As System.Windows.Forms.TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_Loss
		Get
			Return New System.Windows.Forms.TextBox ' Not supported
		End Get
	End Property

	Public ReadOnly Property cLBL_Loss() As System.Windows.Forms.Label Implements Junction_Mod.iCommonJunctionForm.cLBL_Loss
		Get
			Return New System.Windows.Forms.Label  ' Not supported
		End Get
	End Property

	''' <summary>
	''' DisposeControls detaches handlers from this form's controls; any exception is swallowed so
	''' the close always continues.
	''' </summary>
	Private Sub FrmClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

		'Unhook any handlers to me (This fixes a memory leak)
		Try
			Call CommonControls.DisposeControls(Me)
		Catch ex As Exception

		End Try

	End Sub

	Friend AFTComboBoxesInitialized As Boolean
	Friend AFTListBoxesInitialized As Boolean
	Private mvarFormUsage As GlobalDeclarations.specwinUsageEnum
	''' <summary>
	''' Assigning global-edit usage hides the Status tab at once; other usages leave its visibility
	''' as it was.
	''' </summary>
	Public Property FormUsage() As GlobalDeclarations.specwinUsageEnum
		Get
			FormUsage = mvarFormUsage
		End Get
		Set(ByVal Value As GlobalDeclarations.specwinUsageEnum)
			mvarFormUsage = Value
			If mvarFormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageGlobalEdit Then
				TAB_Status.TabVisible = False
			End If
		End Set
	End Property
	''' <summary>
	''' Set True at the start of DataOnCloseOK; if it is False when the checks finish, the data is
	''' rejected.
	''' </summary>
	Private CloseFormFlag As Boolean
	''' <summary>
	''' Integer flipped with Not by the F2 handler, so once it holds 0 or -1 (the value of True) it
	''' alternates between the two, and it is compared with True and with the stored highlight
	''' preference.
	''' </summary>
	Private HighlightOn As Integer

	''' <summary>
	''' True while controls are being filled, so CMB_SameAs_SelectedIndexChanged ignores selection
	''' changes caused by loading rather than by the user.
	''' </summary>
	Private LoadFlag As Boolean
	''' <summary>
	''' Temporary junction the form edits; JctObj(CurrentJctIndex) is only updated from it inside
	''' UnloadJctData, and CopyOtherJct reloads it from JctObj(0).
	''' </summary>
	Friend FormJctObj As JunctionCommon
	Friend Cancelled As Boolean
	Friend JumpToJctIndex As Integer
	Friend JumpToPipeIndex As Integer
	Friend CurrentJctIndex As Integer

	''' <summary>
	''' Snapshots taken from FormJctObj.BuildData on load and after a same-type jump: the full
	''' string, and the one built with the second argument True. UnloadJctData passes both to
	''' GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges to work out the save state.
	''' </summary>
	Private FullBuildStringUponFormEntry As String
	Private OutputDependentBuildStringUponEntry As String
	''' <summary>
	''' Starts from the global ModelSavedFlag when the form is constructed; UnloadJctData overwrites
	''' it with the state the model should take after this edit.
	''' </summary>
	Public ModelSavedStateAfterClose As GlobalDeclarations.ModelSaveFlagEnum = ModelSavedFlag

	''' <summary>
	''' Set IDs of the design alerts held when the data was loaded, stored from index 1 in an array
	''' of NumSaveDAIDs+1 elements, so element 0 is never filled.
	''' </summary>
	Private NumSaveDAIDs As Integer
	Private SaveDAIDs() As Integer ' dynamic
	''' <summary>
	''' Discards any unsaved edits by replacing FormJctObj with a fresh object set up by
	''' InitializeJctType(19) and flagged ThisIsATempObj; New_JctLoad has to follow to fill it from
	''' the global array.
	''' </summary>
	Private Sub SetFormObj()
		' Create new form object
		FormJctObj = Nothing
		FormJctObj = New JunctionCommon
		Call FormJctObj.InitializeJctType(19)
		FormJctObj.ThisIsATempObj = True
	End Sub

	''' <summary>
	''' Hides OK, relabels Cancel as Close and disables jumping, then shows LBL_ReadOnly in the spot
	''' the OK button occupied.
	''' </summary>
	Private Sub SetupReadOnly()

		'If required, rename controls that the end-user can change
		'SET CAPTIONS AND SET VISIBLE PROPERTY

		'Hide unneeded
		BTN_OK.Visible = False
		BTN_Cancel.Text = "Close"
		BTN_Jump.Enabled = False

		'Setup labels depending on current state
		With LBL_ReadOnly
			.Left = BTN_OK.Left
			.Top = BTN_OK.Top
			.Visible = True
		End With

	End Sub

	''' <summary>
	''' Closes without copying FormJctObj back into JctObj, so edits are dropped, and resets
	''' SuppressClearOutput, which the Load handler had set True.
	''' </summary>
	Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click

		Cancelled = True
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		GlobalDeclarations.SuppressClearOutput = False
		Me.Close()

	End Sub

	Private Sub BTN_ClearText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ClearText.Click

		' Clearing the notes also refreshes the Notes tab marker, since the Leave event may not
		' fire.
		TXT_Notes.Text = ""

		Call Junction_Mod.CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)

	End Sub

	Private Sub TXT_Notes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Notes.Leave

		Call Junction_Mod.CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)

	End Sub

	Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click

		Call HelpSource.AFTHelp.Item(HelpSource.HelpEnum.Volume_Balance_Specifications_Window).OpenHelpFile()

	End Sub

	''' <summary>
	''' Commits the current junction first; if validation fails, any preset targets are cleared and
	''' the form stays open. Targets preset by F5 or by a pipe-label double-click are copied into
	''' the find form without showing it, so its DialogResult stays None; otherwise the user picks a
	''' target in the dialog. A same-type junction reloads in this window, while a different type or
	''' a pipe closes the form with OK.
	''' </summary>
	Private Sub BTN_Jump_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Jump.Click

		Dim frmFindJunction As New FindWkspcObjects_Form
		Dim SaveCurrentJctIndex As Integer
		Dim IconJump As Boolean

		' In the executable build, runtime errors in this handler resume at the next statement
		' instead of propagating.
		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		If UnloadJctData() = False Then
			JumpToJctIndex = 0
			JumpToPipeIndex = 0
			Return
		End If

		SaveCurrentJctIndex = CurrentJctIndex

		' Example: double-clicking the downstream label showing pipe 7 sets JumpToPipeIndex to
		' that pipe's index, so this test fails and the dialog is skipped.
		If (JumpToPipeIndex = 0 And JumpToJctIndex = 0) Then
			frmFindJunction.ShowJump(Me)
			frmFindJunction.ShowDialog(Me)
		Else
			If JumpToPipeIndex > 0 Then
				frmFindJunction.JumpToPipeIndex = JumpToPipeIndex
				frmFindJunction.JumpToJctIndex = 0
			Else
				If JumpToJctIndex > 0 Then
					frmFindJunction.JumpToPipeIndex = 0
					frmFindJunction.JumpToJctIndex = JumpToJctIndex
				End If
			End If
		End If

		' Cancelling, or picking the junction already open, ends the jump here; UnloadJctData has
		' already committed the edits at this point.
		If frmFindJunction.DialogResult = System.Windows.Forms.DialogResult.Cancel Or frmFindJunction.JumpToJctIndex = SaveCurrentJctIndex Then
			Me.BTN_Cancel.Enabled = False
			JumpToPipeIndex = 0
			JumpToJctIndex = 0

		Else
			If frmFindJunction.JumpToJctIndex > 0 Then
				'You selected a Junction
				IconJump = False
				' A target with the same JctType can be shown by this window, so the form reloads
				' in place with a new temp object, the new index, a fresh load and fresh entry
				' snapshots for the next save-state comparison.
				If GlobalDeclarations.JctObj(frmFindJunction.JumpToJctIndex).JctType = GlobalDeclarations.JctObj(SaveCurrentJctIndex).JctType Then

					'We are jumping to the same type of junction
					Call SetFormObj()
					'Setup the values to show on the form
					CurrentJctIndex = frmFindJunction.JumpToJctIndex
					GlobalDeclarations.FORMInput.JumpToJctIndex = CurrentJctIndex
					Call Workspace_Mod.SelectObjectGraphics(CurrentJctIndex, IconJump)
					Call New_JctLoad()
					FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
					OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
					JumpToPipeIndex = 0
					JumpToJctIndex = 0
				Else
					' A different junction type needs another window, so the target stays in
					' JumpToJctIndex and the form closes with OK.
					JumpToJctIndex = frmFindJunction.JumpToJctIndex
					JumpToPipeIndex = frmFindJunction.JumpToPipeIndex
					GlobalDeclarations.FORMInput.JumpToJctIndex = JumpToJctIndex
					'You selected a different type of Junction
					Call Workspace_Mod.SelectObjectGraphics(JumpToJctIndex, IconJump)
					Me.DialogResult = System.Windows.Forms.DialogResult.OK
					Me.Close()
				End If

			Else
				JumpToJctIndex = frmFindJunction.JumpToJctIndex
				JumpToPipeIndex = frmFindJunction.JumpToPipeIndex
				GlobalDeclarations.FORMInput.JumpToPipeIndex = JumpToPipeIndex
				'You selected a Pipe
				IconJump = False
				' The pipe index is passed negated here, while junction indexes above are passed
				' unchanged.
				Call Workspace_Mod.SelectObjectGraphics(-JumpToPipeIndex, IconJump)
				Me.DialogResult = System.Windows.Forms.DialogResult.OK
				Me.Close()
			End If
		End If

		frmFindJunction.Dispose()
	End Sub

	Private Sub BTN_ChangeIcon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ChangeIcon.Click

		Call Junction_Mod.ChangeJctIcon(IMG_Icon, FormJctObj)

	End Sub

	''' <summary>
	''' OK is reported only after UnloadJctData has validated and committed; on failure the form
	''' stays open with the user's entries intact.
	''' </summary>
	Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click

		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		If UnloadJctData() = False Then Exit Sub

		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()

	End Sub

	''' <summary>
	''' Returns True once FormJctObj has been validated, transferred and copied into
	''' JctObj(CurrentJctIndex); every False path exits before that copy, so the global junction is
	''' left untouched.
	''' </summary>
	Private Function UnloadJctData() As Boolean

		Dim TempResult As Boolean

		UnloadJctData = True

		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		'DoDataChecks
		If DataOnCloseOK() = 0 Then
			UnloadJctData = False
			Exit Function
		End If

		' If solution data exists and model not uptodate, clear output
		'NOTE: WE SHOULD CONSIDER PLACING WARNING IN VB5 VERSION
		If FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageNormal Then
			' Applies only when the number text of a real junction differs from the stored number.
			' UserCancelCheck returning True keeps the form open with SuppressClearOutput set;
			' returning False forces the erase-output state and leaves the result False, so the
			' build-string comparison below is skipped. Example: junction 12 renumbered to 15 with
			' False returned reaches the copy with modelNotSavedEraseOutputRequired.
			If Not (CommonNumbers.CInteger(cTXT_JctNumber.Text, False) = FormJctObj.Number) Then
				If cCurrentJctIndex > 0 Then
					UnloadJctData = False ' no data in form obect to return yet
					GlobalDeclarations.SuppressClearOutput = False
					TempResult = UserCancelCheck(False, False)
					If TempResult Then
						SuppressClearOutput = True 'the form is not closing, so ignore the save state
						ModelSavedStateAfterClose = ModelSavedFlag  'see if we can avoid output clear
						UnloadJctData = False
						Exit Function
					Else
						ModelSavedStateAfterClose = GlobalDeclarations.ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
					End If
				End If
			End If
		End If

		'Set form object
		Call Transfer_VolumeBalance_Data(True)

		If (FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageNormal) Then
			If (UnloadJctData = True) Then
				ModelSavedStateAfterClose = _
							FormJctObj.GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges _
							(OutputDependentBuildStringUponEntry, FullBuildStringUponFormEntry)

				' A result of -999 from the comparison is treated as an abort: the saved flag is
				' restored and the form stays open.
				If (ModelSavedStateAfterClose = -999) Then
					ModelSavedStateAfterClose = GlobalDeclarations.ModelSavedFlag  'see if we can avoid output clear
					UnloadJctData = False
					Exit Function
				End If
			End If
		End If

		With JctObj(CurrentJctIndex)
			' Compared before CopyMeFrom, because once the copy is made both sizes match and a
			' resized selected icon would not trigger a redraw.
			If Not (FormJctObj.ImageSize = .ImageSize) Then
				If .Selected Then
					GraphicsChange = True ' Icon moved, redraw
				End If
			End If

			.CopyMeFrom(FormJctObj, 2)

			' The final shared transfer runs only for the two normal usages, not for global edit
			' or the review modes.
			If FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageNormal Or FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageNormalNoJump Then
				Call Junction_Mod.DoFinalJctSpecXfer(Me, CurrentJctIndex)
			End If

			' SAVE LAST ELEVATION DATA in the object for use later
			If ComponentData.ParameterData.ElevationSpecified = 2 Then
				ComponentData.ParameterData.LastElevation = .Elevation
				ComponentData.ParameterData.LastElevationUnits = .ElevationUnits
			End If
		End With

		' Also reached after the renumber path left the result False, so this final assignment is
		' what reports success to the caller.
		UnloadJctData = True
	End Function

	''' <summary>
	''' Required by the interface; this window has no custom junction editing, so the call has no
	''' effect.
	''' </summary>
	Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements Junction_Mod.iCommonJunctionForm.cShowCustomJctEdit

		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		' Do nothing

	End Sub

	''' <summary>
	''' Runs the junction-number and initial-pressure checks and accumulates failures in ErrMsg; an
	''' empty number box on a real junction is refilled from the stored number instead of being
	''' checked.
	''' </summary>
	Private Function DataOnCloseOK() As Integer

		Dim ErrMsg As Boolean

		'Set Return to False as default
		DataOnCloseOK = -1

		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		' Set here so that a False value at the end can only come from something that happened
		' during these checks.
		CloseFormFlag = True

		ErrMsg = False

		If (CurrentJctIndex > 0) Then
			If (TXT_JctNumber.Text = "") Then
				TXT_JctNumber.Text = ToSTR(JctObj(CurrentJctIndex).Number)
			Else
				Call Junction_Mod.ChkJctNum(Me, ErrMsg)
			End If
		End If

		' Check Initial Pressure
		Call Junction_Mod.CheckSpecWinPressure(Me.TXT_InitialPressure, Me.CMB_InitialPressureUnits, "Initial pressure", ErrMsg, Me.OPT_InitialPressure_Pressure.Checked)

		If Not CloseFormFlag Then
			ErrMsg = True
		End If

		If ErrMsg Then
			DataOnCloseOK = 0
		End If

	End Function

	''' <summary>
	''' Moves control values into FormJctObj with ChangeTag False and then lists undefined items in
	''' LST_Undefined; the global junction is not touched.
	''' </summary>
	Private Sub UpdateStatusList()
		If GlobalDeclarations.EXE_Mode Then On Error Resume Next
		' Transfer form data to object so current info is on status report
		' StatusList Form property window handle supplied on call.
		Call Transfer_VolumeBalance_Data(False)
		Call FormJctObj.ShowSpecWindowStatus(Me.LST_Undefined)
	End Sub

	''' <summary>
	''' Double-clicking the form background acts like pressing F2.
	''' </summary>
	Private Sub VolumeBalanceForm_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.DoubleClick

		Call VolumeBalanceForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))

	End Sub

	''' <summary>
	''' The icon size label and combo follow the inverse of the default-size box; unchecking it also
	''' selects the workspace's preferred junction icon size, and a failed lookup leaves the current
	''' selection.
	''' </summary>
	Private Sub CHK_DefaultIconSize_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_DefaultIconSize.CheckStateChanged

		LBL_IconSize.Enabled = Not CBoolean(ToSTR(Me.CHK_DefaultIconSize.CheckState))
		CMB_IconSize.Enabled = LBL_IconSize.Enabled
		If Me.CHK_DefaultIconSize.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			Try
				' Set icon combo to workspace preference
				CMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(ComponentData.WorkspacePref.JunctionIconSize)

			Catch ex As Exception

			End Try
		End If

	End Sub

	''' <summary>
	''' F2 toggles input highlighting, F5 jumps to a neighbouring junction and F1 opens help; Ctrl+K
	''' returns without action.
	''' </summary>
	Private Sub VolumeBalanceForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

		Dim KeyCodeConstants As Integer = eventArgs.KeyCode
		Dim ShiftConstants As Integer = eventArgs.KeyData \ &H10000

		Dim BackColor As System.Drawing.Color
		Dim UnitsColor As System.Drawing.Color

		Select Case KeyCodeConstants

			Case System.Windows.Forms.Keys.F2

				' Example: HighlightOn at 0 becomes -1, and the highlight colour is applied to the
				' elevation box and both connected-pipe labels; the next F2 returns it to 0 with
				' the window and control system colours.
				HighlightOn = Not HighlightOn

				If Not HighlightOn = ComponentData.ParameterData.Highlight Then
					GlobalDeclarations.FORMMDI.MNU_OptionsHighlight(True)
				End If
				If HighlightOn = True Then
					' Get highlight color
					BackColor = GetHighlightColor()
					UnitsColor = BackColor
					LBL_ConnectedPipe_Upstream.BackColor = BackColor
					LBL_ConnectedPipe_Downstream.BackColor = BackColor
				Else
					' Put units back to default state
					BackColor = System.Drawing.SystemColors.Window
					UnitsColor = System.Drawing.SystemColors.Control
					LBL_ConnectedPipe_Upstream.BackColor = UnitsColor
					LBL_ConnectedPipe_Downstream.BackColor = UnitsColor
				End If
				TXT_Elevation.BackColor = BackColor

			Case Else

				If eventArgs.Modifiers = System.Windows.Forms.Keys.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.K Then Exit Sub

				' F5 needs MaxJctIndex above 1 and a usage that allows jumping. The modifiers
				' choose the sign and flag passed to FindNextJct: none gives (index, False), Shift
				' (index, True), Ctrl (-index, False) and Ctrl+Shift (-index, True). The index
				' found is then handled by BTN_Jump_Click without the find dialog.
				If KeyCodeConstants = System.Windows.Forms.Keys.F5 And GlobalDeclarations.MaxJctIndex > 1 And FormUsage <> GlobalDeclarations.specwinUsageEnum.specwinUsageNormalNoJump Then 'jump
					Select Case eventArgs.Modifiers
						Case System.Windows.Forms.Keys.Control
							JumpToJctIndex = FindNextJct(-CurrentJctIndex, False)
						Case System.Windows.Forms.Keys.Shift
							JumpToJctIndex = FindNextJct(CurrentJctIndex, True)
						Case System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift
							JumpToJctIndex = FindNextJct(-CurrentJctIndex, True)
						Case Else
							JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
					End Select
					Call BTN_Jump_Click(Me.BTN_Jump, New System.EventArgs())
					'UPGRADE_WARNING: Untranslated code may behave differently (Handled = 0).  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="D6D1E74F-BC32-418B-B57E-DD9906E55834"'
					KeyCodeConstants = 0

				ElseIf KeyCodeConstants = System.Windows.Forms.Keys.F1 Then ' help

					Call BTN_Help_Click(BTN_Help, New System.EventArgs())
					'UPGRADE_WARNING: Untranslated code may behave differently (Handled = 0).  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="D6D1E74F-BC32-418B-B57E-DD9906E55834"'
					KeyCodeConstants = 0
				End If
		End Select

	End Sub

	''' <summary>
	''' Jump targets are cleared first, so a leftover value cannot send BTN_Jump_Click down its
	''' preset branch. The temp object must exist before New_JctLoad fills controls from it, and
	''' ArrangeForm fills the elevation units combo before New_JctLoad may set it from the last
	''' elevation data.
	''' </summary>
	Private Sub SetupFormBeforeLoad()

		Cancelled = False
		JumpToJctIndex = 0
		JumpToPipeIndex = 0
		Me.ForeColor = System.Drawing.SystemColors.WindowText ' cure inheriting problems from XP themes

		Call Me.SetFormObj() ' make new empty junction object set to Fittings defaults

		Call SetTabIconImages()
		TAB_Specs.ImageList = GlobalDeclarations.TabIcons

		Call ArrangeForm()
		Call New_JctLoad()

	End Sub

	''' <summary>
	''' Hides the initial temperature row, then reflows the layout: the pressure box and units move
	''' down 5 pixels, the pressure frame takes the display frame's height, and the icon frame sits
	''' 7 pixels below it.
	''' </summary>
	Private Sub ArrangeForm()
		' Add support for Theme colors
		Call SetFormStyles(Me, 0)
		' Hide all options except pressure or head
		' Not used on Volume Balance Sheet
		LBL_InitialTemperature.Visible = False
		TXT_InitialTemperature.Visible = False
		CMB_InitialTemperatureUnits.Visible = False
		Call Load_Length_Units(CMB_ElevationUnits)
		' Move initial guess textbox and units combo down
		TXT_InitialPressure.Top = TXT_InitialPressure.Top + 5
		CMB_InitialPressureUnits.Top = CMB_InitialPressureUnits.Top + 5
		' shrink frame to allow netting on screen
		FRM_InitialPressure.Height = FRM_Display.Height
		FRM_Icon.Top = FRM_InitialPressure.Top + FRM_InitialPressure.Height + 7

	End Sub

	''' <summary>
	''' Fills the controls from FormJctObj; CopyOtherJct runs it again after a copy, with LoadFlag
	''' set.
	''' </summary>
	Private Sub Load_VolumeBalanceData()

		Dim Index, I As Integer

		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		Call SetupJctName(Me)

		If CurrentJctIndex > 0 Then
			Call SetConnectedPipeLabels()
		End If

		With FormJctObj ' Form Data

			' Snapshot of the attached set IDs, indexed from 1 to match DesignAlertSetID.
			NumSaveDAIDs = .NumDesignAlerts
			ReDim SaveDAIDs(NumSaveDAIDs)


			For I = 1 To .NumDesignAlerts
				SaveDAIDs(I) = .DesignAlertSetID(I)
			Next I

			ComponentData.DesignAlertMgr.FillDesignAlertCheckedList(Me.LST_DesignAlerts, 1, False)
			' mark those that are in this model with a check
			For I = 1 To .NumDesignAlerts
				' Only alerts with version 2 or higher are shown checked; older attachments, and
				' set IDs that are not in the list (index below 0), stay unchecked.
				If Not .DesignAlertVersion(I) < 2 Then
					Index = CommonControls.Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, .DesignAlertSetID(I))
					If Not Index < 0 Then
						LST_DesignAlerts.SetItemChecked(Index, True)
					End If
				End If
			Next

		End With

		' LOAD COMMON JUNCTION OR PIPE SPECIFICATION DATA
		Call LoadCommonJctData(Me)
		Call CheckDesignAlertsOnTab()

	End Sub

	''' <summary>
	''' Loads FormJctObj from the global array and fills the form. CurrentJctIndex 0 is the
	''' global-edit case, where JctObj(0) supplies the data: a full copy for global edit and custom
	''' review, only the icon otherwise. A positive index copies that junction and records its
	''' index.
	''' </summary>
	Private Sub New_JctLoad()

		Dim Index, ConnectResult As Integer

		BTN_Cancel.Enabled = True

		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		LoadFlag = True

		' FOR GLOBAL OR FIRST JUNCTION, DON'T CHANGE ELEV OR NOTES
		If CurrentJctIndex = 0 Then
			' GLOBAL SPECS CHANGE
			Call SetGlblEdt()

			' Load up most recent info
			If FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageCustomJctReview Then
				FormJctObj.CopyMeFrom(JctObj(0), 1)
			Else

				With FormJctObj
					.IconIndex = JctObj(0).IconIndex
					.IconRotation = JctObj(0).IconRotation
				End With
			End If

			' reset temperature and head boxes to global defaults
			If FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageGlobalEdit Then
				FormJctObj.CopyMeFrom(JctObj(0), 1)
			End If
		Else
			' For No jump version (Partial Flow), Set the connected pipes
			ConnectResult = JctObj(CurrentJctIndex).SetConnectedPipes(True, False)

			FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)
			TXT_JctNumber.Text = ToSTR(FormJctObj.Number)
			FormJctObj.JctIndex = CurrentJctIndex

			' Set Parentjctindex in the temp
			'the -1 must be sent to NOJCT to keep it from calling the temps setparent junc sub
			FormJctObj.SpecificJunctionType.ParentJctIndex = -(CurrentJctIndex)
		End If

		' Lists other junctions for the Same As copy; LoadFlag is still True, so selections made
		' while filling the list do not trigger a copy.
		Call LoadJctsIntoCombo(Me.CMB_SameAs, 18, False, FormJctObj.Number, False, False, True, False)

		' Add parent data as a list item
		Index = ComponentData.ScenarioMgr.FindParentArrayIndex(1, JctObj(CurrentJctIndex).Number)
		' A parent entry, when one exists, goes at position 0 with the parent array index as its
		' value; clearing the selection stops it from being picked by default.
		If Index > 0 Then
			CMB_SameAs.AFTListInsert(0, "Parent Junction Data", Index)
			CMB_SameAs.SelectedIndex = -1
		End If

		Call Load_VolumeBalanceData()

		' IF READ-ONLY, DISABLE FORM
		If (FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageDataReview Or FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageCustomJctReview) Then
			Call SetupReadOnly()
		Else
			If (ComponentData.ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0) Then
				Call SetupReadOnly()
			Else
				' set read only scenario flag
				If (FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageNormalNoJump) Then
					BTN_Jump.Enabled = False
				End If
			End If
		End If

		' highlight
		HighlightOn = CheckHighlight()
		Call VolumeBalanceForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
		LoadFlag = False

		' DEFAULT TO LAST ELEV UNITS, ELEV
		If String.IsNullOrEmpty(TXT_Elevation.Text) Then
			Call SetLastElevationData(CMB_ElevationUnits, TXT_Elevation)
		End If

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

		Exit Sub

		System.Diagnostics.Debugger.Break()
		Resume Next

	End Sub

	''' <summary>
	''' LST_Undefined is for display only, so any selection is cleared straight away.
	''' </summary>
	Private Sub LST_Undefined_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Undefined.SelectedIndexChanged

		With LST_Undefined
			If .AFTList.Count > 0 Then .SelectedIndex = -1
		End With

	End Sub

	Private Sub SetConnectedPipeLabels()

		' Set the labels to a fresh state
		Call Junction_Mod.SetPipeLabels(Me, False)

	End Sub

	''' <summary>
	''' Global edit has no junction number or connections, so the number box and jump button are
	''' disabled, and both pipe labels show "None", the text the double-click handlers check before
	''' jumping.
	''' </summary>
	Private Sub SetGlblEdt()

		TXT_JctNumber.Text = ""
		TXT_JctNumber.Enabled = False

		LBL_JctNumber.Enabled = False

		'disable jump button
		BTN_Jump.Enabled = False

		'Disable the falling labels
		LBL_UpstreamPipe.Enabled = False
		LBL_DownstreamPipe.Enabled = False

		'if there are pipes connected then the labels will say so otherwise disable them
		LBL_ConnectedPipe_Upstream.Text = "None"
		LBL_ConnectedPipe_Upstream.Enabled = False
		LBL_ConnectedPipe_Downstream.Text = "None"
		LBL_ConnectedPipe_Downstream.Enabled = False

	End Sub

	''' <summary>
	''' Rebuilds FormJctObj's design alerts from the checked list: all are cleared, then each
	''' checked set ID is added with version 2, the version Load_VolumeBalanceData requires to show
	''' an alert as checked. The remaining common fields go through XferCommonJctData.
	''' </summary>
	Private Sub Transfer_VolumeBalance_Data(ByVal ChangeTag As Boolean)

		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		With FormJctObj

			.ClearAllDesignAlerts()

			' Get Set ID and version from checked list box and store
			Dim ThisItem As AFTListItem
			For Each ThisItem In LST_DesignAlerts.CheckedItems
				' Since it is checked, it was attached so assume that version
				.AddDesignAlert(ThisItem.Value, 2, ComponentData.objtypesEnum.objtypeJct)
			Next
		End With

		Call XferCommonJctData(Me, ChangeTag)

	End Sub

	''' <summary>
	''' Trims the tab text and sets image 3 on the Design Alerts tab when any alert is checked, or
	''' no image (-1) when none are.
	''' </summary>
	Private Sub CheckDesignAlertsOnTab()

		With TAB_DesignAlerts
			.Text = TAB_DesignAlerts.Text.Trim
			If LST_DesignAlerts.CheckedItems.Count > 0 Then
				.ImageIndex = 3
			Else
				.ImageIndex = -1
			End If
		End With

	End Sub

	'********************************************************************************
	' Tab Selection Changed Event Handler
	'********************************************************************************
	Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_Specs.SelectedPageChanged
		' DisableTabs runs on every page change; the status list refreshes only when the Status
		' tab is selected, and it reflects unsaved edits because UpdateStatusList transfers
		' control values first.
		Call DisableTabs(Me.TAB_Specs)
		If Me.TAB_Status.IsSelected Then
			Call UpdateStatusList()
		End If
		Call CheckDesignAlertsOnTab()
	End Sub
	Private Sub LBL_ConnectedPipe_Downstream_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBL_ConnectedPipe_Downstream.DoubleClick
		' The label text holds the connected pipe's number, which PipeIndexFromTag turns into an
		' index for BTN_Jump_Click; "None" means there is nothing to jump to.
		If LBL_ConnectedPipe_Downstream.Text = "None" Then
			Exit Sub
		End If
		JumpToPipeIndex = Workspace_Mod.PipeIndexFromTag(CommonNumbers.CInteger(LBL_ConnectedPipe_Downstream.Text, False))
		BTN_Jump_Click(Me.BTN_Jump, New System.EventArgs())
	End Sub
	Private Sub LBL_ConnectedPipe_Upstream_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBL_ConnectedPipe_Upstream.DoubleClick
		If LBL_ConnectedPipe_Upstream.Text = "None" Then
			Exit Sub
		End If
		JumpToPipeIndex = Workspace_Mod.PipeIndexFromTag(CommonNumbers.CInteger(LBL_ConnectedPipe_Upstream.Text, False))
		BTN_Jump_Click(Me.BTN_Jump, New System.EventArgs())
	End Sub
	Private Sub OPT_InitialPressure_Head_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Head.CheckedChanged
		' Refills the pressure units combo for head mode (0); the pressure option below passes 1.
		Call Junction_Mod.LoadInitialPressureUnits(0, Me.CMB_InitialPressureUnits, False)
	End Sub

	Private Sub OPT_InitialPressure_Pressure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Pressure.CheckedChanged
		Call Junction_Mod.LoadInitialPressureUnits(1, Me.CMB_InitialPressureUnits, False)
	End Sub
	Private Sub LBL_DownstreamPipe_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_DownstreamPipe.MouseDown
		' A right-click on the caption shows data for the downstream pipe; CInt throws on "None",
		' and the empty Catch means no tooltip appears.
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			Try
				Dim PipeTag As Integer = CInt(LBL_ConnectedPipe_Downstream.Text)
				Call Workspace_Mod.globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, PipeTag, LBL_ConnectedPipe_Downstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
			Catch ex As Exception

			End Try
		End If
	End Sub

	Private Sub LBL_DownstreamPipe_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_DownstreamPipe.MouseUp
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			' Releasing the right button hides the tooltip shown on mouse down.
			Call globalToolTip.Hide()
		End If
	End Sub

	Private Sub LBL_UpstreamPipe_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_UpstreamPipe.MouseDown

		If e.Button = System.Windows.Forms.MouseButtons.Right Then

			Try
				' Assigning the text to an Integer converts it implicitly, so "None" throws just
				' as CInt would and is caught below.
				Dim PipeTag As Integer = LBL_ConnectedPipe_Upstream.Text
				Call Workspace_Mod.globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, PipeTag, LBL_ConnectedPipe_Upstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
			Catch ex As Exception

			End Try
		End If

	End Sub
	Private Sub LBL_UpstreamPipe_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_UpstreamPipe.MouseUp
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			Call globalToolTip.Hide()
		End If
	End Sub


	Private Sub LBL_ConnectedPipe_Downstream_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_ConnectedPipe_Downstream.MouseDown
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			Try
				' Same lookup as the caption handlers, but triggered by right-clicking the pipe
				' number label itself.
				Dim PipeTag As Integer = CInt(LBL_ConnectedPipe_Downstream.Text)
				Call Workspace_Mod.globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, CInt(LBL_ConnectedPipe_Downstream.Text), LBL_ConnectedPipe_Downstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
			Catch ex As Exception

			End Try
		End If
	End Sub
	Private Sub LBL_ConnectedPipe_Downstream_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_ConnectedPipe_Downstream.MouseUp
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			Call globalToolTip.Hide()
		End If
	End Sub
	Private Sub LBL_ConnectedPipe_Upstream_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_ConnectedPipe_Upstream.MouseDown
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			Try
				Dim PipeTag As Integer = CInt(LBL_ConnectedPipe_Upstream.Text)
				Call Workspace_Mod.globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, CInt(LBL_ConnectedPipe_Upstream.Text), LBL_ConnectedPipe_Upstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
			Catch ex As Exception

			End Try
		End If
	End Sub
	Private Sub LBL_ConnectedPipe_Upstream_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_ConnectedPipe_Upstream.MouseUp
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			Call globalToolTip.Hide()
		End If
	End Sub
	Private Sub CMB_SameAs_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CMB_SameAs.KeyPress
		' Swallows typed characters, so the Same As combo changes only when an item is picked.
		e.Handled = True
	End Sub
	''' <summary>
	''' Picking an item copies data from that junction, or from the parent when the parent entry at
	''' position 0 is chosen. The selection is then reset to -1, which raises this event again with
	''' empty text and exits early.
	''' </summary>
	Private Sub CMB_SameAs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_SameAs.SelectedIndexChanged
		Dim OtherJctIndex As Integer
		Dim OtherJctTag As Integer
		Dim TextData As String

		If EXE_Mode Then On Error Resume Next

		' If form not completely loaded, exit.
		If LoadFlag Then Exit Sub

		TextData = CMB_SameAs.Text
		If String.IsNullOrEmpty(TextData) Then Exit Sub

		' Copy from parent is first item in list
		If TextData = "Parent Junction Data" And CMB_SameAs.SelectedIndex = 0 Then
			' For the parent entry the item value is the parent array index, and it is passed with
			' tag 0 and CopyParentData True.
			OtherJctIndex = CMB_SameAs.AFTListSelectedValue
			Call CopyOtherJct(OtherJctIndex, 0, True)
			CMB_SameAs.SelectedIndex = -1
			Exit Sub
		End If

		OtherJctIndex = CMB_SameAs.AFTListSelectedValue
		OtherJctTag = JctObj(OtherJctIndex).Number

		' Choosing the junction being edited copies nothing.
		If OtherJctIndex = CurrentJctIndex Then Exit Sub

		Call CopyOtherJct(OtherJctIndex, OtherJctTag, False)

		CMB_SameAs.SelectedIndex = -1

	End Sub

	''' <summary>
	''' Uses JctObj(0) as a scratch object: it receives the form's current values, the copy dialog
	''' works on it, and on success FormJctObj copies back from it and the controls reload.
	''' </summary>
	Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, _
					   ByRef CopyParentData As Boolean)

		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		' Exit if no other junction or pipe selected
		If OtherJctIndex = 0 Then Exit Sub
		' Copying parent data needs a real junction, so global edit exits here.
		If CopyParentData And CurrentJctIndex = 0 Then Exit Sub

		' SPEC WINDOW TO COPY FROM IS IN COPY OF WINDOW
		If CurrentJctIndex > 0 Or JctObj(0) Is Nothing Then
			' Need to set up temporary object for loading
			' DON'T TOUCH - UNLOADING A JUNCTION OBJECT IF GOING TO A PIPE OBJECT
			JctObj(0) = Nothing
			JctObj(0) = New JunctionCommon
			'INITIALIZE OBJECT FOR CORRECT TYPE
			Call JctObj(0).InitializeJctType(19)
		End If

		' Current control values go into FormJctObj first, so the dialog compares against what is
		' on screen rather than the last committed data.
		Call Me.Transfer_VolumeBalance_Data(False)
		' Send form junction as input for comparisons
		JctObj(0).CopyMeFrom(Me.FormJctObj, 5)

		' PASS 0 TO LOAD DATA SUB TO LOAD FROM MAIN OBJECT, NOT FORM
		Dim frmCopyDataFromPipeJct As New CopyDataFromPipeJct_Form
		' PASS OTHER JCT INDEX
		With frmCopyDataFromPipeJct
			.OtherObjTag = OtherJctTag
			.OtherObjIndex = OtherJctIndex

			If CopyParentData Then
				.OtherJctType = FormJctObj.JctType
				.ShowJctSameAsParent(Me)
			Else
				.ShowJctSameAs(Me)
			End If

			' On cancel the scratch slot is cleared only for a real junction, because in global
			' edit slot 0 was not replaced.
			If .Cancelled Then
				' USER CANCELLED, CLEAR OBJECT
				If CurrentJctIndex > 0 Then
					JctObj(0) = Nothing
				End If
				frmCopyDataFromPipeJct = Nothing
				Exit Sub
			End If
		End With
		frmCopyDataFromPipeJct = Nothing
		With FormJctObj
			.CopyMeFrom(JctObj(0), 5)
			' LoadFlag wraps the reload so that list changes made while reloading do not start
			' another copy.
			LoadFlag = True
			Call Me.Load_VolumeBalanceData()
			LoadFlag = False
		End With
		' Slot 0 is released only in the case where it was created as scratch above.
		If CurrentJctIndex > 0 Then
			JctObj(0) = Nothing
		End If

	End Sub

	Private Sub VolumeBalanceForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		' Enter triggers OK only when the EnterToCloseForm preference is on.
		If (ComponentData.GeneralPref.EnterToCloseForm = True) Then
			Me.AcceptButton = Me.BTN_OK
		Else
			Me.AcceptButton = Nothing
		End If

		CommonControls.SetFonts(Me)

		' Stays True while the form is open; the Cancel handler and the renumber path in
		' UnloadJctData set it again.
		SuppressClearOutput = True

		' Entry snapshots of the loaded temp object, taken after SetupFormBeforeLoad filled it;
		' UnloadJctData compares against them to decide the save state.
		FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
		OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)

	End Sub

	''' <summary>
	''' e.NewValue carries the pending state because ItemCheck is raised before the item's check
	''' state changes. The change is applied directly to JctObj(CurrentJctIndex) through
	''' UpdateDesignAlertUsage, not to FormJctObj.
	''' </summary>
	Private Sub LST_DesignAlerts_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles LST_DesignAlerts.ItemCheck

		Dim DA_SetID As Integer
		Dim DAIndex As Integer

		' Filter out the indeterminate state mode.
		If e.Index < 0 Then Exit Sub

		' Get the new select state
		' Get data tag from item
		DA_SetID = CType(LST_DesignAlerts.Items.Item(e.Index), AFTListItem).Value
		DAIndex = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(DA_SetID)

		If DAIndex > 0 Then
			With JctObj(CurrentJctIndex)
				.UpdateDesignAlertUsage(DAIndex, (e.NewValue))
			End With
		End If

		Call CheckDesignAlertsOnTab()

	End Sub

	Private Sub LST_DesignAlerts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_DesignAlerts.SelectedIndexChanged

		Call CheckDesignAlertsOnTab()

	End Sub

	Private Sub BTN_DAAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DAAll.Click

		' ListSelect codes as used by these buttons: -1 checks all, 0 clears all and 1 inverts.
		Call ListSelect(-1, Me.LST_DesignAlerts, True)
		Call CheckDesignAlertsOnTab()

	End Sub

	Private Sub BTN_DANone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DANone.Click

		Call ListSelect(0, Me.LST_DesignAlerts, True)
		Call CheckDesignAlertsOnTab()

	End Sub

	Private Sub BTN_DAInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DAInvert.Click

		Call ListSelect(1, Me.LST_DesignAlerts, True)
		Call CheckDesignAlertsOnTab()

	End Sub

	''' <summary>
	''' After the manager dialog closes, the list is refilled and re-checked from the stored
	''' junction's alerts whatever their version; in global edit nothing is re-checked.
	''' </summary>
	Private Sub BTN_DAManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DAManager.Click

		Dim Index As Integer
		Dim I As Integer
		Dim frmDAManager As New DesignAlertMgr_Form
		With frmDAManager
			.HideObjectList = True
			.ShowDialog(Me)
		End With

		Call ComponentData.DesignAlertMgr.FillDesignAlertCheckedList(Me.LST_DesignAlerts, 1, False)

		If CurrentJctIndex > 0 Then
			With JctObj(CurrentJctIndex)
				For I = 1 To .NumDesignAlerts
					Index = CommonControls.Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, .DesignAlertSetID(I))
					If Not Index < 0 Then
						LST_DesignAlerts.SetItemChecked(Index, True)
					End If
				Next
			End With
		End If
		CheckDesignAlertsOnTab()

	End Sub

	Private Sub LBL_LayersInfoHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LBL_LayersInfoHelp.LinkClicked
		' Opens the help topic about moved layer settings.
		Call HelpSource.AFTHelp.Item(HelpSource.HelpEnum.Layers_SettingsMoved).OpenHelpFile()
	End Sub
End Class
