' Lets the check valve form load a junction's saved check valve data into its controls, fill its
' unit and performance lists, and answer keyboard shortcuts. SetupFormBeforeLoad prepares state,
' unit combos and the entry snapshots of FormJctObj's build strings. Load_CheckValveData then
' copies FormJctObj.JCheckValve into text boxes, option buttons, grids and the design alert list.
' The key handler shares HighlightOn, CurrentJctIndex and JumpToJctIndex with the rest of the
' form, and uses JumpToJctIndex to drive the jump button's handler.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports DevExpress.Utils

Partial Friend Class CheckValve_Form
	Inherits System.Windows.Forms.Form
	
	'Modified for units July 00.

	Private Sub CheckValveForm_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		' In EXE_Mode, runtime errors in this handler are skipped and execution continues with the
		' next statement.
		If EXE_Mode Then On Error Resume Next
		If KeyCode = System.Windows.Forms.Keys.F2 Then 
			HighlightOn = Not HighlightOn
			' Only when the toggled state differs from ParameterData.Highlight is the main
			' window's highlight menu called with True.
			If HighlightOn = ParameterData.Highlight Then
			Else
				FORMMDI.MNU_OptionsHighlight(True)
			End If
			
			Dim OnBackColor As System.Drawing.Color
			Dim OffBackColor As System.Drawing.Color
			If HighlightOn = True Then
				OnBackColor = GetHighlightColor
				' With highlighting on, the off color equals the on color, so the connected pipe
				' labels set below also get the highlight color.
				OffBackColor = OnBackColor
				LBL_ConnectedPipe_Downstream.BackColor = OnBackColor
				TXT_DeltaPressure.BackColor = OnBackColor
				TXT_CloseVelocity.BackColor = OnBackColor
				If OPT_Loss_Cv.Checked = True Or OPT_Loss_KvConstant.Checked = True Or OPT_Loss_KConstant.Checked = True Then TXT_Loss.BackColor = OnBackColor
				
				Select Case CMB_BaseAreaType.AFTListSelectedValue
					Case 2, 3
						TXT_UserBaseArea.BackColor = OnBackColor
				End Select
				
				If OPT_Loss_Cv.Checked = True Or OPT_Loss_KvConstant.Checked = True Then
					TXT_xt.BackColor = OnBackColor
				End If
				
				If OPT_EstimateFluidVel.Checked = True Then
					If OPT_PerfData_NonDim.Checked = True Then
						TXT_MinFullOpenVelocity.BackColor = OnBackColor
					End If
				End If
				
			Else
				OnBackColor = System.Drawing.SystemColors.Window
				OffBackColor = System.Drawing.SystemColors.Control
				' With highlighting off, TXT_xt goes back to the window color only under the Cv or
				' Kv constant loss models; under other models its color is left unchanged.
				Select Case True
					Case (OPT_Loss_Cv.Checked Or OPT_Loss_KvConstant.Checked)
						TXT_xt.BackColor = OnBackColor
					Case Else

				End Select
				With TXT_UserBaseArea
					If .Enabled Then
						.BackColor = OnBackColor
					Else
						.BackColor = OffBackColor
					End If
				End With
			End If
			' These assignments run after either branch, so TXT_Loss, TXT_MinFullOpenVelocity and
			' the pressure and velocity boxes take the on color whatever the loss or performance
			' options.
			TXT_Loss.BackColor = OnBackColor
			LBL_ConnectedPipe_Upstream.BackColor = OffBackColor
			LBL_ConnectedPipe_Downstream.BackColor = OffBackColor
			TXT_DeltaPressure.BackColor = OnBackColor
			TXT_CloseVelocity.BackColor = OnBackColor
			TXT_Elevation.BackColor = OnBackColor
			' The outlet elevation box is colored only while the "same elevation" box is
			' unchecked; otherwise it keeps the control color.
			If CHK_ElevationSame.CheckState = System.Windows.Forms.CheckState.Unchecked Then
				TXT_ElevationOut.BackColor = OnBackColor
			Else
				TXT_ElevationOut.BackColor = SystemColors.Control
			End If

			TXT_DeltaPressure.BackColor = OnBackColor
			TXT_MinFullOpenVelocity.BackColor = OnBackColor
		Else
			If eventArgs.Modifiers = System.Windows.Forms.Keys.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.K Then
			ElseIf KeyCode = System.Windows.Forms.Keys.F5 And MaxJctIndex > 1 And FormUsage <> specwinUsageEnum.specwinUsageNormalNoJump Then
				' Ctrl passes the negated current index, Shift passes True, Ctrl+Shift does both,
				' and no modifier passes the index as is with False.
				Select Case eventArgs.Modifiers
					Case System.Windows.Forms.Keys.Control
						JumpToJctIndex = FindNextJct(-CurrentJctIndex, False)
					Case System.Windows.Forms.Keys.Shift
						JumpToJctIndex = FindNextJct(CurrentJctIndex, True)
					Case System.Windows.Forms.Keys.Shift + System.Windows.Forms.Keys.Control
						JumpToJctIndex = FindNextJct(-CurrentJctIndex, True)
					Case Else
						JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
				End Select
				' The jump itself is done by calling the Jump button's click handler with the
				' index chosen above.
				BTN_Jump_Click(BTN_Jump, New System.EventArgs())
				KeyCode = 0
			ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then
				BTN_Help_Click(BTN_Help, New System.EventArgs())
				KeyCode = 0
			End If
		End If
	End Sub
	
	Private Sub CheckValveForm_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		' The main form for Check Valve
		' Modified July 00 for Units
		' 1/30/06 Add setting of AcceptButton
		
		If GeneralPref.EnterToCloseForm = True Then
			Me.AcceptButton = BTN_OK ' Making a button the default button
		Else
			Me.AcceptButton = Nothing 'Setting this null, makes the default button none
		End If
		
		'Change the font
		SetFonts(Me)
		
		' attach expand/contract button to graph (since grid can slide in front of btn) 
		GRA_DynPerformance.Controls.Add(btn_GRA_DynPerformanceExpand)
		' The graph's original location and size are kept as two Points in the button's Tag.
		Dim graphBounds(1) As Point
		graphBounds(0) = GRA_DynPerformance.Location
		graphBounds(1) = GRA_DynPerformance.Size
		' The button is placed 4 pixels in from the graph's right edge and 5 down, and the anchor
		' keeps it at the top right when the graph resizes.
		btn_GRA_DynPerformanceExpand.Location = New Point(GRA_DynPerformance.Width - btn_GRA_DynPerformanceExpand.Width - 4, 5)
		btn_GRA_DynPerformanceExpand.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		btn_GRA_DynPerformanceExpand.BringToFront()
		btn_GRA_DynPerformanceExpand.Tag = graphBounds
		
	End Sub
	
	Sub SetupFormBeforeLoad()
		Cancelled = False
		JumpToJctIndex = 0
		JumpToPipeIndex = 0
		
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		
		SetFormObj()
		
		' RawDataFileName starts as "None"; Load_CheckValveData later replaces it with the
		' junction's own value.
		RawDataFileName = "None"
		SetTabIconImages()
		
		TAB_Specs.ImageList = TabIcons
		
		Me.ArrangeForm()
		
		Load_Inertia_Units(CMB_DiskInertiaUnits)
		Load_Length_Units(CMB_LengthToCGUnits)
		
		Load_Area_Units(CMB_DiskAreaUnits)
		Load_Force_Units(CMB_DiskWeightUnits)
		
		Dim i As Integer
		With CMB_SpringConstantUnits
			.BindStart()
			' The spring constant list is built from unit family 33's enabled units, with "/deg"
			' added to each key.
			With UnitFamily(33)
				Dim longname As String
				For i = 1 To UnitFamily(33).NumUnits
					If .UnitType(i).Status = UnitStatusEnum.UnitEnabled Then
						longname = GetCustomDisplayUnit(33, .UnitType(i).Name)
						CMB_SpringConstantUnits.AFTListAdd(longname, .UnitType(i).Name & "/deg", i)
					End If
				Next i
			End With
			.BindEnd()
			i = -1
			' The selection falls back in order: the preferred unit plus "/deg", then the unit
			' system's default plus "/deg", then the first item, and with an empty list nothing is
			' selected.
			i = CMB_SpringConstantUnits.AFTListGetIndex(ParameterData.PreferredUnits(33) & "/deg")
			If i >= 0 Then
				.SelectedItem = .AFTList.Item(i)
			Else
				i = .AFTListGetIndex(UnitFamily(33).Item(ParameterData.UnitSystem) & "/deg")
				If i >= 0 Then
					.SelectedItem = .AFTList.Item(i)
				Else
					If .AFTList.Count > 0 Then
						.SelectedItem = .AFTList.Item(0)
					End If
				End If
			End If
		End With
		
		Load_Torque_Units(CMB_ValveClosedTorqueUnits)
		
		CMB_ValveOrientationAngle.Items.Add("0")
		CMB_ValveOrientationAngle.Items.Add("45")
		CMB_ValveOrientationAngle.Items.Add("90")
		
		New_JctLoad()
		
		' make sure first X and Y values can be changed since data is measured at open - not min loss
		SizeGridGenericTopBottomRowsOnly(GRD_LossMultiplier, 10, 0)
		SizeGridGenericTopBottomRowsOnly(GRD_CvVsTheta, 10, 0)
		
		' Both build strings record the junction's data as it stood on entry: the full data, and
		' then the data built with the second flag set to True.
		SuppressClearOutput = True
		FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
		OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
	End Sub
	
	Private Sub Load_CheckValveData()
		
		If EXE_Mode Then On Error Resume Next
		GRD_TransientData_OpeningTransient.Clear()
		GRD_TransientData_ClosingTransient.Clear()
		
		Dim i As Integer
		SetupJctName(Me)
		
		OriginalCustomData = ""
		Dim Changed As Boolean
		' OriginalCustomData stays empty unless the junction has a custom name, in which case it
		' holds the type data built with True.
		If EmptyString(FormJctObj.CustomName) = False Then
			SetCustomCombo(Me)
			OriginalCustomData = FormJctObj.JCheckValve.BuildJctTypeData(True)
		End If
		
		With FormJctObj.JCheckValve
			If CurrentJctIndex > 0 Then
				SetConnectedPipeLabels()
			End If
			
			' These boxes are cleared first so that values not loaded below show blank rather than
			' data left from earlier.
			TXT_Loss.Text = ""
			TXT_RestrictedArea.Text = ""
			TXT_DeltaPressure.Text = ""
			TXT_CloseVelocity.Text = ""
			TXT_xt.Text = ""
			TXT_FD.Text = ""
			TXT_FL.Text = ""
			TXT_ID.Text = ""
			
			ClearOptions(FRM_LossModel)
			
			' Traditional maps to user-specified fluid velocity, close-on-deceleration to
			' estimated velocity plus a performance data type, and swing check or translating disk
			' to force balance.
			Select Case .ValveInertiaModel
				Case CheckValve.checkvalveInertiaType.Traditional
					OPT_UserSpecFluidVel.Checked = True
				Case CheckValve.checkvalveInertiaType.CloseOnDeceleration
					OPT_EstimateFluidVel.Checked = True
					Select Case .PerformanceDataType
						Case checkvalvePerformanceDataType.Dimensional
							OPT_PerfData_Dim.Checked = True
							CMB_DynPerformance.AFTListSetSelectedItem(.DynamicPerformanceDataSource, True)
						Case checkvalvePerformanceDataType.NonDimensional
							OPT_PerfData_NonDim.Checked = True
							' Now set data in dimensional order
							CMB_DynPerformance.AFTListSetSelectedItem(.DynamicPerformanceDataSource, True)
						Case checkvalvePerformanceDataType.UserDefined
							OPT_PerfData_User.Checked = True
					End Select
					CMB_BaseAreaType_SelectedIndexChanged(Nothing, Nothing)
					
					' A window size of -1 is shown as a blank box.
					If .DecelWindowSize <> -1 Then
						TXT_DecelCalcInt.Text = CStr(.DecelWindowSize)
					Else
						TXT_DecelCalcInt.Text = ""
					End If
				Case CheckValve.checkvalveInertiaType.SwingCheck, CheckValve.checkvalveInertiaType.TranslatingDisk
					OPT_ForceBalance.Checked = True
			End Select
			
			' The minimum full-open velocity is shown only if its stored units exist and match an
			' entry in the combo.
			If UnitsExist(.MinFullOpenVelocityUserUnits) Then
				Changed = Change_ComboBox_ListIndex(CMB_MinFullOpenVelocityUnits, .MinFullOpenVelocityUserUnits, False, False, False)
				
				If CMB_MinFullOpenVelocityUnits.SelectedIndex >= 0 Then
					TXT_MinFullOpenVelocity.Text = ToSTR(.MinFullOpenVelocityUser)
				End If
			End If
			
			' Loss types 0 and 7 show the value only when it is positive, and type 1 also shows
			' zero. For example, a stored K of 0 displays "0" while a Cv of 0 leaves the box
			' blank. Type 2 selects Cv without a value, and type 3 calls the resistance curve
			' handler directly. Any other type leaves all loss options cleared.
			Select Case .LossType
				Case 0
					OPT_Loss_Cv.Checked = True
					If .LossValueUser > 0# Then
						TXT_Loss.Text = ToSTR(.LossValueUser)
					End If
				Case 7
					OPT_Loss_KvConstant.Checked = True
					If .LossValueUser > 0# Then
						TXT_Loss.Text = ToSTR(.LossValueUser)
					End If
				Case 1
					OPT_Loss_KConstant.Checked = True
					If .LossValueUser >= 0# Then
						TXT_Loss.Text = ToSTR(.LossValueUser)
					End If
				Case 2
					OPT_Loss_Cv.Checked = True
				Case 3
					OPT_Loss_ResistanceCurve.Checked = True
					OPT_Loss_ResistanceCurve_CheckedChanged(OPT_Loss_ResistanceCurve, New System.EventArgs())
			End Select
			Select Case .DeltaPressureType
				Case 0
					OPT_DeltaPressureType_Head.Checked = True
				Case 1
					OPT_DeltaPressureType_Pressure.Checked = True
			End Select
			' The stored pressure drop is shown only when its units were found in the combo.
			Changed = Change_ComboBox_ListIndex(CMB_DeltaPressureUnits, .DeltaPressureUnits, False, False, False)
			If Changed = True Then
				TXT_DeltaPressure.Text = ToSTR(.DeltaPressure)
			End If
			
			' For the traditional model the close velocity defaults to "0", and the stored value
			' replaces it only when its units are found.
			If .ValveInertiaModel = CheckValve.checkvalveInertiaType.Traditional Then
				TXT_CloseVelocity.Text = "0"
				
				If UnitsExist(.CloseVelocityUnits) Then
					Changed = Change_ComboBox_ListIndex(CMB_CloseVelocityUnits, .CloseVelocityUnits, False, False, False)
					If Changed = True Then
						TXT_CloseVelocity.Text = ToSTR(.CloseVelocity)
					End If
				End If
			End If
			
			Select Case .PctDependentValues
				Case 0
					OPT_AbsoluteTransient_Absolute.Checked = True
				Case 1
					OPT_AbsoluteTransient_Relative.Checked = True
			End Select
			
			' Column 1 holds X and column 2 holds the first Y group. Y values not above
			' GetSpecialOutputFlags(0, True) give blank cells. Column 3 is filled only with more
			' than one Y group and more than three grid columns.
			With .LossMultipliers
				For i = 1 To .NumDataPoints
					GRD_LossMultiplier.set_TextMatrix(i, 1, ToSTR(.XValue(i)))
					If .YValue(i, 1) > GetSpecialOutputFlags(0, True) Then
						GRD_LossMultiplier.set_TextMatrix(i, 2, ToSTR(.YValue(i, 1)))
					Else
						GRD_LossMultiplier.set_TextMatrix(i, 2, "")
					End If
					If .NumYGroups > 1 And GRD_LossMultiplier.Cols > 3 Then
						If .YValue(i, 2) > GetSpecialOutputFlags(0, True) Then
							GRD_LossMultiplier.set_TextMatrix(i, 3, ToSTR(.YValue(i, 2)))
						Else
							GRD_LossMultiplier.set_TextMatrix(i, 3, "")
						End If
					End If
				Next i
				Changed = Change_ComboBox_ListIndex(CMB_MultiplierDiameterUnits, .XUnits, False, False, False)
			End With
			
			CMB_BaseAreaType.SelectedIndex = CMB_BaseAreaType.AFTListGetIndex(FormJctObj.JCheckValve.BaseAreaType)
			' Only base area types 2 and 3 carry a user area, matching the highlight rule.
			If FormJctObj.JCheckValve.BaseAreaType = BaseAreaTypeEnum.baseareaUserArea Or FormJctObj.JCheckValve.BaseAreaType = BaseAreaTypeEnum.baseareaUserDiameter Then
				If UnitsExist(FormJctObj.JCheckValve.BaseAreaUnits) Then
					CMB_UserBaseAreaUnits.SelectedIndex = CMB_UserBaseAreaUnits.AFTListGetIndex(FormJctObj.JCheckValve.BaseAreaUnits)
					If CMB_UserBaseAreaUnits.SelectedIndex >= 0 Then
						TXT_UserBaseArea.Text = ToSTR(FormJctObj.JCheckValve.BaseAreaValue)
					End If
				End If
			End If
		End With
		
		LoadTransientGridHeaders()
		LoadValveCvDataGridHeaders()
		' TransientData(0) fills the opening grid and TransientData(1) the closing grid. Grid rows
		' are resized to the point count first, and times stored in seconds are converted to the
		' preferred unit at index 24.
		With FormJctObj.JCheckValve.TransientData(0)
			ResetMaxGridRowsOnDataLoad(GRD_TransientData_OpeningTransient, .NumDataPoints, 1, True)
			For i = 1 To .NumDataPoints
				GRD_TransientData_OpeningTransient.set_TextMatrix(i, 1, FormatStandard(CSng(.XValue(i) * GetConversionFactor(24, "seconds", ParameterData.PreferredUnits(24))), True))
				If .YValue(i, 1) > GetSpecialOutputFlags(0, True) Then
					GRD_TransientData_OpeningTransient.set_TextMatrix(i, 2, ToSTR(.YValue(i, 1)))
				Else
					GRD_TransientData_OpeningTransient.set_TextMatrix(i, 2, "")
				End If
			Next i
		End With
		
		With FormJctObj.JCheckValve.TransientData(1)
			ResetMaxGridRowsOnDataLoad(GRD_TransientData_ClosingTransient, .NumDataPoints, 1, True)
			For i = 1 To .NumDataPoints
				GRD_TransientData_ClosingTransient.set_TextMatrix(i, 1, FormatStandard(CSng(.XValue(i) * GetConversionFactor(24, "seconds", ParameterData.PreferredUnits(24))), True))
				If .YValue(i, 1) > GetSpecialOutputFlags(0, True) Then
					GRD_TransientData_ClosingTransient.set_TextMatrix(i, 2, ToSTR(.YValue(i, 1)))
				Else
					GRD_TransientData_ClosingTransient.set_TextMatrix(i, 2, "")
				End If
			Next i
		End With

		' The closing tab is shown first only when the opening data is empty and the closing data
		' has points.
		If FormJctObj.JCheckValve.TransientData(0).NumDataPoints = 0 And FormJctObj.JCheckValve.TransientData(1).NumDataPoints > 0 Then
			TAB_TransientData.SelectedTab = TAB_ClosingTransient
		End If
		
		LoadCommonJctData(Me)
		
		RawDataFileName = FormJctObj.RawDataFileName
		
		' Reopen is checked only when the valve allows opening in transients and SpecialCondition
		' is 1; otherwise the box is left as it is.
		If FormJctObj.JCheckValve.AllowOpenInTransient And FormJctObj.SpecialCondition = 1 Then
			CHK_AllowReopen.Checked = True
		End If
		
		CheckTransientOnTab()
		
		With FormJctObj
			'Store a copy of each design Alert id so we know
			'    If they have been turned off or on
			NumSaveDAIDs = .NumDesignAlerts
			' SaveDAIDs is filled from index 1, so element 0 is unused.
			ReDim SaveDAIDs(.NumDesignAlerts)
			For i = 1 To .NumDesignAlerts
				SaveDAIDs(i) = .DesignAlertSetID(i)
			Next 
			
			DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, 23, True)
			
			' Only alerts with version 2 or higher are checked, and set IDs missing from the list
			' are skipped.
			For i = 1 To .NumDesignAlerts
				If .DesignAlertVersion(i) >= 2 Then
					Dim ItemNum As Integer = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, .DesignAlertSetID(i))
					If ItemNum >= 0 Then
						LST_DesignAlerts.SetItemChecked(ItemNum, True)
					End If
				End If
			Next 
		End With
		
		CheckOptionalDataOnTab()
		CheckDesignAlertsOnTab()
		
	End Sub
	
	Private Sub LST_Constraints_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles LST_Constraints.SelectedIndexChanged
		
		' Each cost option passes its own pair of values together with the count of checked
		' constraints. If none of the three options is checked, no call is made.
		If OPT_IncludeCost_DoNotInclude.Checked = True Then
			CheckOptimizationOnTab(TAB_Sizing, -1, 0, LST_Constraints.CheckedItems.Count())
		ElseIf OPT_IncludeCost_CostReportOnly.Checked = True Then 
			CheckOptimizationOnTab(TAB_Sizing, 0, 1, LST_Constraints.CheckedItems.Count())
		ElseIf OPT_IncludeCost_All.Checked = True Then 
			CheckOptimizationOnTab(TAB_Sizing, 1, 2, LST_Constraints.CheckedItems.Count())
		End If
		
	End Sub
	
	Private Sub Load_Units()
		If EXE_Mode Then On Error Resume Next
		
		Load_Area_Units(CMB_RestrictedAreaUnits)
		Load_Temperature_Units(CMB_InitialTemperatureUnits)
		Load_Diameter_Units(CMB_MultiplierDiameterUnits)
		Load_Velocity_Units(CMB_CloseVelocityUnits)
		Load_Velocity_Units(CMB_MinFullOpenVelocityUnits)
		Load_Torque_Units(CMB_SpringConstantUnits)
		
		'Hack because unit family for this tag shows "lbf-ft/deg" but we want to keep Torque for function name
		Dim i As Integer
		' After the torque units load, every item name in the spring constant combo gets "/deg"
		' added, so it matches the keys used elsewhere.
		With CMB_SpringConstantUnits
			For i = 0 To .AFTList.Count - 1
				.AFTList.Item(i).Name = .AFTList.Item(i).Name & "/deg"
			Next 
		End With
		
		Load_Torque_Units(CMB_ValveClosedTorqueUnits)
		
	End Sub
	
	Private Sub LoadCheckValveDynamicPerfTypes(ByVal Dimensional As Boolean)
		'Fill combo box with allowable dynamic check valve performance (back)
		' characteristic curves.
		' If user defined performance was checked, don't add items to the
		' combo box.
		Dim i As Integer
		
		With CMB_DynPerformance
			.BindStart()
			' The "None Selected" entry, with value -1, is always first. With user-defined
			' performance it is the only entry.
			.AFTListAdd("*** None Selected ***", -1)
			If OPT_PerfData_User.Checked = True Then
			Else
				' add throttle valve here since gages will have incremented site #s
				' 2-7-08 Need to handle special case, could be cleaner, but not convinced would
				' make used need to know about it
				
				For i = 0 To 12
					' Entry 12 is added only for dimensional data, so the list gets entries 0–12
					' when dimensional and 0–11 otherwise.
					If i = 12 And Dimensional = False Then GoTo skip
					.AFTListAdd(GetCheckValveDynamicPerformanceText(i, Dimensional, False), i)
skip: 
				Next 
			End If
			.BindEnd()
		End With
	End Sub
End Class
