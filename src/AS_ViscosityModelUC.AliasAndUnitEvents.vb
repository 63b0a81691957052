' Supports the viscosity model control's fluid list, alias table and property unit boxes. Aliases
' live in two parallel 1-based arrays, TempCPFluidname and TempCPFluidnameAlias, with
' NumFluidAlias entries. SetAliasName edits an entry and RemoveAlias deletes one. Each unit combo
' keeps its previous unit in Tag, so a selection change can convert the shown value from old to
' new before Tag is updated. F2, or a double click, colours the input fields the current fluid
' type needs. Option Compare Text makes every string "=" here case-insensitive, including the
' alias name lookups.
Option Compare Text

Imports ImpCommonTypes.GlobalDeclarations
Imports ImpCommonTypes.CommonGlobal
Imports ImpCommonTypes.CalcParameters
Imports ImpCommonTypes.Units_Mod
Imports ImpCommonTypes.CommonControls
Imports ImpCommonTypes.CommonNumbers
Imports ImpCommonTypes.CommonStrings
Imports ImpCommonTypes.Workspace_Mod
Imports RENVEVIAPhysicalDataLib
Imports ImpCommonTypes
Imports RENVEVIAChannelClassLib
Imports ImpCommonTypes.Common_Mod

Partial Friend Class AS_ViscosityModelUC
	Inherits System.Windows.Forms.UserControl
#Region "Data member declarations "
	
	' This value is needed to enable, disable some controls.
	' It is needed because some controls are disabled/enabled depending on the type of form usage.
	
#End Region
	
#Region "Form Related Procedures"
	
	''' <summary>
	''' Fills the mixture dialog's name, its available-fluid list and the fraction header. The
	''' Chempak option picks list code 2, anything else picks 7. If the fraction basis option is
	''' neither 1 nor 2, the grid header at row 0, column 2 and the label keep their existing text.
	''' </summary>
	Private Sub SetupMixtureForm(ByVal mixtureform As CreateMixture_Form)
		
		With mixtureform
			.TXT_NewMixtureName.Text = GetNewMixtureDefaultName()
			
			If OPT_Database_Chempak.Checked = True Then
				LoadFluidsIntoList(2, .LVW_AvailableFluids, False)
			Else
				LoadFluidsIntoList(7, .LVW_AvailableFluids, False)
			End If
			
			.GRD_Data.Row = 0
			.GRD_Data.Col = 2
			
			Select Case GetOption(FRM_MixFractionBasis, -1)
				Case 1
					.GRD_Data.Text = "Mass" & vbCrLf & "Fraction (%)"
					.LBL_Fraction.Text = "Mass &Fraction:"
				Case 2
					.GRD_Data.Text = "Mole" & vbCrLf & "Fraction (%)"
					.LBL_Fraction.Text = "Mole &Fraction:"
			End Select
		End With
	End Sub
	
	
	
	''' <summary>
	''' Strips the trailing parenthetical part before searching, so a display name with a suffix
	''' still matches the stored base name. An empty NewAliasName, or a name not in the table,
	''' leaves the table unchanged.
	''' </summary>
	Private Sub SetAliasName(ByRef FullFluidName As String, ByRef NewAliasName As String)
		Dim I As Integer
		Dim ModifiedFluidName As String
		Dim FoundFluid As Boolean
		
		ModifiedFluidName = RemoveEndParentheticalString(FullFluidName)
		
		FoundFluid = False
		For I = 1 To NumFluidAlias
			If TempCPFluidname(I) = ModifiedFluidName Then
				FoundFluid = True
				Exit For
			End If
		Next 
		
		
		If FoundFluid And Not String.IsNullOrEmpty(NewAliasName) Then
			TempCPFluidnameAlias(I) = NewAliasName
		End If
		
	End Sub
	
	''' <summary>
	''' Matches the full name as given, without stripping a parenthetical suffix as SetAliasName
	''' does.
	''' </summary>
	Private Sub RemoveAlias(ByRef FullFluidName As String)
		Dim I As Integer
		Dim J As Integer
		Dim NewNumFluidAlias As Integer
		Dim FoundFluid As Boolean
		Dim TempLen As Integer
		
		FoundFluid = False
		For I = 1 To NumFluidAlias
			If TempCPFluidname(I) = FullFluidName Then
				FoundFluid = True
				Exit For
			End If
		Next 
		
		If Not FoundFluid Then
			Exit Sub
		End If
		
		' Removes by moving the last entry into the freed slot, so order is not kept. Removing A
		' from A, B, C leaves C, B with NumFluidAlias = 2.
		TempCPFluidname(I) = TempCPFluidname(NumFluidAlias)
		TempCPFluidnameAlias(I) = TempCPFluidnameAlias(NumFluidAlias)
		NumFluidAlias = NumFluidAlias - 1
		
		' Arrays are shrunk so their upper bound equals the count; index 0 is never used by the
		' 1-based loops. At zero entries both arrays become Nothing, so readers must check
		' NumFluidAlias before indexing.
		If NumFluidAlias > 0 Then
			ReDim Preserve TempCPFluidname(NumFluidAlias)
			ReDim Preserve TempCPFluidnameAlias(NumFluidAlias)
		Else
			TempCPFluidname = Nothing
			TempCPFluidnameAlias = Nothing
		End If
		
	End Sub
	
#End Region
	
#Region "Form Event Procedures"
	
	
	''' <summary>
	''' Tag holds the fluid's own name, so resetting shows that name and stores it as the alias.
	''' SetAliasName then strips any parenthetical suffix from it for the lookup. A disabled alias
	''' box means no fluid is being edited, and nothing is done.
	''' </summary>
	Private Sub BTN_ResetAlias_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ResetAlias.Click
		With TXT_Alias
			If .Enabled = False Then
				Exit Sub
			End If
			
			.Text = CStr(.Tag)
			SetAliasName(.Tag, .Text)
		End With
	End Sub
	
	Private Sub BTN_Remove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Remove.Click
		Dim MsgString As String
		Dim node_index As Integer
		Dim ans As System.Windows.Forms.DialogResult
		
		' Index is read only when a node exists; a missing selection, or an error number already
		' set, shows a warning and stops.
		If TVW_ProjectFluids.SelectedNode IsNot Nothing Then node_index = TVW_ProjectFluids.SelectedNode.Index
		If TVW_ProjectFluids.SelectedNode Is Nothing OrElse Err.Number > 0 Then
			MsgString = "No fluid is selected. Cannot remove."
			ShowMessage(MsgString, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, -1, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
			Exit Sub
		End If
		
		' From here on, in EXE mode, a failing statement is skipped instead of raising.
		If EXE_Mode Then On Error Resume Next
		
		' Usage types 1 to 3 choose whether the wording says model, pipe or group.
		Select Case mvarFormUsageType
			Case 2
				MsgString = "Delete " & TVW_ProjectFluids.SelectedNode.Text & " from pipe?"
			Case 3
				MsgString = "Delete " & TVW_ProjectFluids.SelectedNode.Text & " from group?"
			Case 1
				MsgString = "Delete " & TVW_ProjectFluids.SelectedNode.Text & " from model?"
		End Select
		
		' Button2 makes No the default, so pressing Enter does not delete.
		ans = ShowMessage(MsgString, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, -1, System.Windows.Forms.MessageBoxDefaultButton.Button2, Nothing, 0)
		
		If ans = System.Windows.Forms.DialogResult.No Then
			Exit Sub
		End If
		
		RemoveFluid()
		' Create Mixture is offered only once the list is empty and the fluid type is 2 or 6.
		If TVW_ProjectFluids.Nodes.Count = 0 And (GetFluidTypeFromForm() = 2 Or GetFluidTypeFromForm() = 6) Then
			BTN_CreateMixture.Enabled = True
		Else
			BTN_CreateMixture.Enabled = False
		End If
		BTN_Remove.Enabled = False
		BTN_AddToDatabase.Enabled = False
		
		' Add is re-enabled only for fluid types 1, 2 and 5; other types keep its current state.
		Select Case GetFluidTypeFromForm()
			Case 1, 2, 5
				BTN_Add.Enabled = True
		End Select
		EnableControlsInContainer(Nothing, FRM_Constant, False, False, True)
		' Disable all the property text boxes.
		DisablePropertyDataFields()
		
	End Sub
	
	''' <summary>
	''' The slurry item of the drop-down menu is hidden in normal display mode.
	''' </summary>
	Private Sub BTN_SameAsParent_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SameAsParent.Click
		If FormDisplayMode = formmodeEnum.formmodeNormal Then
			mSlurryData.Visible = False
		Else
			mSlurryData.Visible = True
		End If
		' Opens the menu with its top at the button's bottom edge, using the button height as the
		' y offset.
		cmData.Show(CType(Sender, System.Windows.Forms.Control), 0, CType(Sender, System.Windows.Forms.Button).Height)
	End Sub
	
	
	Private Sub CMB_DensityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_DensityUnits.SelectedIndexChanged
		With CMB_DensityUnits
			Dim old_units As String
			Dim obj As Single
			' Converts only when a fluid type is set, a value is shown, an item is selected and
			' Tag names a known unit. When this fails, for example while Tag is still empty, the
			' value is left as typed.
			If (GetFluidTypeFromForm() > 0) And Not String.IsNullOrEmpty(TXT_Density.Text) And (.SelectedIndex >= 0) And UnitsExist(CStr(.Tag)) Then
				old_units = CStr(.Tag)
				obj = CSingle(TXT_Density.Text, False, False)
				' Rescales through the lbm/ft3 factors as value × factor(old) / factor(new). With
				' factors 1 and 2, a value of 10 becomes 5.
				obj = obj * Convert_To_lbm_ft3(old_units) / Convert_To_lbm_ft3(.Text)
				TXT_Density.Text = ToSTR(obj)
			End If
			
			' The advanced slurry density shares this combo, so it is converted with the same old
			' and new units.
			If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
				If (GetFluidTypeFromForm() > 0) And Not String.IsNullOrEmpty(TXT_SlurryDensityAdv.Text) And (.SelectedIndex >= 0) And UnitsExist(CStr(.Tag)) Then
					old_units = CStr(.Tag)
					obj = CSingle(TXT_SlurryDensityAdv.Text, False, False)
					obj = obj * Convert_To_lbm_ft3(old_units) / Convert_To_lbm_ft3(.Text)
					TXT_SlurryDensityAdv.Text = ToSTR(obj)
				End If
				
			End If
			
			' Tag is updated even when no conversion ran, so the next change has a valid starting
			' unit.
			.Tag = .Text
		End With
	End Sub
	
	Private Sub CMB_PressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_PressureUnits.SelectedIndexChanged
		
		' An empty pressure box skips the Leave handler entirely.
		If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then
			TXT_Pressure_Leave(Me.TXT_Pressure, New System.EventArgs())
		End If

	End Sub
	
	Private Sub CMB_TemperatureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TemperatureUnits.SelectedIndexChanged
		
		' Clear some property values when the temperature units change so that
		' conversion factors can be recalculated.
		
		ClearProperties()
		' Unlike the pressure combo, this calls the Leave handler even when the temperature box is
		' empty.
		TXT_Temperature_Leave(Me.TXT_Temperature, New System.EventArgs())
	End Sub
	
	
	Private Sub CMB_VaporPressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_VaporPressureUnits.SelectedIndexChanged
		
		With CMB_VaporPressureUnits
			Dim old_units As String
			Dim obj As Single
			If (GetFluidTypeFromForm() > 0) And Not String.IsNullOrEmpty(TXT_VaporPressure.Text) And (.SelectedIndex >= 0) And UnitsExist(CStr(.Tag)) Then
				old_units = CStr(.Tag)
				obj = CSingle(TXT_VaporPressure.Text, False, False)
				' Uses ConvertPressure with the old and new unit names instead of the factor ratio
				' used for density and viscosity.
				obj = ConvertPressure(obj, old_units, .Text, -1)
				TXT_VaporPressure.Text = ToSTR(obj)
			End If
			
			If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
				
				If (GetFluidTypeFromForm() > 0) And Not String.IsNullOrEmpty(TXT_SlurryVaporPressureAdv.Text) And (.SelectedIndex >= 0) And UnitsExist(CStr(.Tag)) Then
					old_units = CStr(.Tag)
					obj = CSingle(TXT_SlurryVaporPressureAdv.Text, False, False)
					obj = ConvertPressure(obj, old_units, .Text, -1)
					TXT_SlurryVaporPressureAdv.Text = ToSTR(obj)
				End If
				
			End If
			' Tag records the new unit last, as in the density handler, so it stays the baseline
			' for the next change.
			.Tag = .Text
		End With
	End Sub
	
	Private Sub CMB_ViscosityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ViscosityUnits.SelectedIndexChanged
		With CMB_ViscosityUnits
			Dim old_units As String
			Dim obj As Single
			If (GetFluidTypeFromForm() > 0) And Not String.IsNullOrEmpty(TXT_Viscosity.Text) And (.SelectedIndex >= 0) And UnitsExist(CStr(.Tag)) Then
				old_units = CStr(.Tag)
				obj = CSingle(TXT_Viscosity.Text, False, False)
				' Same ratio scheme as density, using the Convert_To_lbm_p_sec_ft factors for the
				' old and new units.
				obj = obj * Convert_To_lbm_p_sec_ft(old_units) / Convert_To_lbm_p_sec_ft(.Text)
				TXT_Viscosity.Text = ToSTR(obj)
			End If
			
			' The advanced slurry viscosity box uses the same viscosity combo, so it gets the same
			' conversion.
			If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
				If (GetFluidTypeFromForm() > 0) And Not String.IsNullOrEmpty(TXT_SlurryViscosityAdv.Text) And (.SelectedIndex >= 0) And UnitsExist(CStr(.Tag)) Then
					old_units = CStr(.Tag)
					obj = CSingle(TXT_SlurryViscosityAdv.Text, False, False)
					obj = obj * Convert_To_lbm_p_sec_ft(old_units) / Convert_To_lbm_p_sec_ft(.Text)
					TXT_SlurryViscosityAdv.Text = ToSTR(obj)
				End If
				
			End If
			
			.Tag = .Text
		End With
	End Sub
	
	
	Private Sub SystemPropertiesForm_Fathom_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.GotFocus
		' A Static local keeps its count for the life of this control, so only the first GotFocus
		' moves focus. Later ones return at once.
		Static Static_Caught As Integer
		
		If Static_Caught <> 0 Then
			Exit Sub
		End If
		
		' Type 0 focuses density, type 1 temperature, and types 2, 3, 4, 6 and 7 pressure. Type 5
		' moves no focus but still uses up the single pass.
		Select Case GetFluidTypeFromForm()
			
			Case 0
				With TXT_Density
					If (.Enabled = True) And (.Visible = True) Then .Focus()
				End With
				
			Case 1
				
				With TXT_Temperature
					If (.Enabled = True) And (.Visible = True) Then .Focus()
				End With
				
			Case 2, 3, 4, 6, 7
				With TXT_Pressure
					If (.Enabled = True) And (.Visible = True) Then .Focus()
				End With
		End Select

		Static_Caught = Static_Caught + 1

	End Sub
	
	Private Sub SystemPropertiesForm_Fathom_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		Dim Shift As Integer = eventArgs.KeyData \ &H10000
		
		' The Ctrl+K branch is empty on purpose, so that key combination skips every other branch.
		If eventArgs.Modifiers = System.Windows.Forms.Keys.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.K Then
			' This allows enter of Ctrl+K
		ElseIf KeyCode = System.Windows.Forms.Keys.F2 Then
			FORMMDI.MNU_OptionsHighlight(True)
			' The highlight colour is whatever back colour the ambient pressure box has at that
			' moment. bg_color equals it, so the vapor pressure box under type 0 is highlighted
			' too.
			Dim highlight_color As System.Drawing.Color = TXT_AmbientPressure.BackColor
			Dim bg_color As System.Drawing.Color = highlight_color
			Dim solidm_calc_method_option As GlobalDeclarations.slurrycalcEnum
			
			' Field colours are set only when a fluid is in the list or the simple slurry mode is
			' showing.
			If TVW_ProjectFluids.Nodes.Count > 0 Or FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
				
				' Types 1 to 5 reset the calculated property boxes to the control's background and
				' highlight only slurry viscosities whose override is checked. Type 0 highlights
				' the four user-entered properties. Types 6 and 7 are not reset here.
				Select Case GetFluidTypeFromForm()
					Case 1, 2, 3, 4, 5
						
						TXT_Density.BackColor = Me.BackColor
						TXT_Viscosity.BackColor = Me.BackColor
						TXT_BulkModulus.BackColor = Me.BackColor
						TXT_VaporPressure.BackColor = Me.BackColor
						
						TXT_SlurryDensityAdv.BackColor = Me.BackColor
						If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Checked Then
							TXT_SlurryViscosityAdv.BackColor = highlight_color
						Else
							TXT_SlurryViscosityAdv.BackColor = Me.BackColor
						End If
						TXT_SlurryVaporPressureAdv.BackColor = Me.BackColor
						TXT_SlurryBulkModulusAdv.BackColor = Me.BackColor
						
						TXT_PureFluidDensity.BackColor = Me.BackColor
						TXT_PureFluidViscosity.BackColor = Me.BackColor
						TXT_PureFluidVP.BackColor = Me.BackColor
						TXT_PureFluidBulkModulus.BackColor = Me.BackColor
						
						TXT_SlurryDensity.BackColor = Me.BackColor
						If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
							TXT_SlurryViscosity.BackColor = highlight_color
						Else
							TXT_SlurryViscosity.BackColor = Me.BackColor
						End If
						TXT_SlurryVP.BackColor = Me.BackColor
						TXT_SlurryBulkModulus.BackColor = Me.BackColor
						
					Case 0
						TXT_Density.BackColor = highlight_color
						TXT_Viscosity.BackColor = highlight_color
						TXT_BulkModulus.BackColor = highlight_color
						TXT_VaporPressure.BackColor = bg_color
				End Select
				
				' Type 1 needs only temperature, while types 2, 3, 4, 6 and 7 need both
				' temperature and pressure.
				Select Case GetFluidTypeFromForm()
					Case 1
						TXT_Temperature.BackColor = highlight_color
						TXT_Pressure.BackColor = Me.BackColor
					Case 2, 3, 4, 6, 7
						TXT_Temperature.BackColor = highlight_color
						TXT_Pressure.BackColor = highlight_color
				End Select
			End If
			
			
			If (IsSettlingSlurryMode() = True) Then
				' Calc method 0 excludes the M and D50 fields in both solid branches below.
				solidm_calc_method_option = CType(GetOption(FRM_CalcMethod, -1), GlobalDeclarations.slurrycalcEnum)
				
				' Option 0 highlights only temperature. Option 1 highlights every solid input the
				' calc method uses. Option 2 highlights only those whose override box is checked,
				' plus solid amount, which is always needed.
				Select Case GetOption(FRM_SolidProps, -1)
					Case 0
						TXT_SimpleTemperature.BackColor = highlight_color
					Case 1 ' Solid Properties
						TXT_SimpleTemperature.BackColor = highlight_color
						
						TXT_SolidDensity.BackColor = highlight_color
						If OPT_SolidMCalc_User.Checked = True And solidm_calc_method_option <> 0 Then
							TXT_SolidM.BackColor = highlight_color
						End If
						If solidm_calc_method_option = slurrycalcEnum.slurrycalcDetailed Then
							TXT_SolidTermVelParam.BackColor = highlight_color
							If OPT_SolidMCalc_Calculated.Checked = True Then TXT_SolidD85.BackColor = highlight_color
						End If
						If solidm_calc_method_option <> 0 Then TXT_SolidD50.BackColor = highlight_color
						TXT_SolidBulkModulus.BackColor = highlight_color
						TXT_SolidAmount.BackColor = highlight_color
						
						' VSM method index 2 is the only one that highlights the VSM value box.
						If Me.CMB_VSMCalcMethod.SelectedIndex = 2 Then TXT_VsmValue.BackColor = highlight_color
						
						If solidm_calc_method_option = slurrycalcEnum.slurrycalcMinimal Then
							TXT_Mus.BackColor = highlight_color
						End If

					Case 2 ' Solid Override

						TXT_SimpleTemperature.BackColor = highlight_color

						If CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_SolidDensity.BackColor = highlight_color
						If CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Checked And OPT_SolidMCalc_User.Checked = True And solidm_calc_method_option <> 0 Then TXT_SolidM.BackColor = highlight_color
						If solidm_calc_method_option = slurrycalcEnum.slurrycalcDetailed Then
							If CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_SolidTermVelParam.BackColor = highlight_color
							If CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_SolidD85.BackColor = highlight_color
						End If
						If solidm_calc_method_option <> 0 Then
							If CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_SolidD50.BackColor = highlight_color
						End If
						If CHK_SolidBulkModulusOverride.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_SolidBulkModulus.BackColor = highlight_color

						TXT_SolidAmount.BackColor = highlight_color



						If Me.CMB_VSMCalcMethod.SelectedIndex = 2 Then TXT_VsmValue.BackColor = highlight_color

						If solidm_calc_method_option = slurrycalcEnum.slurrycalcMinimal Then
							TXT_Mus.BackColor = highlight_color
						End If

				End Select
			End If

		ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then
			'Start Bug Fix for 898 and 902
			BTN_Help_Click(BTN_Help, New EventArgs())
			KeyCode = 0
			'End Bug Fix
		ElseIf EXE_Mode = False And KeyCode = System.Windows.Forms.Keys.F3 Then
			' The fluid list dump runs only outside EXE mode.
			dbgPrintAllFluids()
		End If

	End Sub
	
	
	Private Sub dbgPrintAllFluids()
		
		Dim FirstFluid As Boolean
		Dim filenum As Integer
		Dim alias_text As String
		Dim FileString As String
		Dim setup_status As Integer
		
		' A free file number is taken before the EXE_Mode check, but no file is opened on that
		' early exit.
		filenum = FreeFile()
		
		If EXE_Mode Then Exit Sub
		
		
		' Each branch writes to a fixed relative file name, so the file lands in the current
		' working directory. Rows are tab-separated with an explicit CR LF added.
		If OPT_Database_Chempak.Checked = True Then
			FileOpen(filenum, "cpfluids.txt", OpenMode.Output)
			
			' Writes the item text and sub-items 1 to 4, so every item needs at least five
			' columns.
			For Each ListItem As System.Windows.Forms.ListViewItem In LVW_AvailableFluids.Items
				FileString = ListItem.Text
				FileString = FileString & vbTab & ListItem.SubItems(1).Text.ToString
				FileString = FileString & vbTab & ListItem.SubItems(2).Text.ToString
				FileString = FileString & vbTab & ListItem.SubItems(3).Text.ToString
				FileString = FileString & vbTab & ListItem.SubItems(4).Text.ToString
				FileString = FileString & Chr(13) & Chr(10)
				Print(filenum, FileString)
			Next ListItem
			FileClose(filenum)
		ElseIf OPT_Database_RefProp.Checked = True Then
			FileOpen(filenum, "regpropfluids.txt", OpenMode.Output)
			
			For Each ListItem As System.Windows.Forms.ListViewItem In LVW_AvailableFluids.Items
				FileString = ListItem.Text
				FileString = FileString & vbTab & ListItem.SubItems(1).Text.ToString
				FileString = FileString & vbTab & ListItem.SubItems(2).Text.ToString
				FileString = FileString & vbTab & ListItem.SubItems(3).Text.ToString
				FileString = FileString & vbTab & ListItem.SubItems(4).Text.ToString
				FileString = FileString & Chr(13) & Chr(10)
				Print(filenum, FileString)
			Next ListItem
			FileClose(filenum)
		ElseIf OPT_Database_RENVEVIAStandard.Checked = True Then
			FileOpen(filenum, "aftfluids.txt", OpenMode.Output)
			For Each ListItem As System.Windows.Forms.ListViewItem In LVW_AvailableFluids.Items()
				Dim J As Integer
				Dim strTemp As String
				Dim myFluid As Fluid

				strTemp = ListItem.Tag.ToString
				' The Tag's first character is dropped and the number after it is raised by one to
				' index CustomFluidObj. A Tag whose text after its first character is 4 gives J =
				' 5.
				J = CInt(CDbl(strTemp.Substring(1, strTemp.Length - 1)) + 1)
				myFluid = CustomFluidObj(J)
				myFluid.SetUpCustomData(setup_status, True)

				' Only fluids marked read-only are written, each with its temperature limits and
				' units.
				If myFluid.FluidReadOnly = True Then
					alias_text = ListItem.Text
					alias_text = alias_text & vbTab & myFluid.MinTemp.ToString
					alias_text = alias_text & vbTab & myFluid.MaxTemp.ToString
					alias_text = alias_text & vbTab & myFluid.TemperatureUnits.ToString
					alias_text = alias_text & Chr(13) & Chr(10)
					Print(filenum, alias_text)
				End If
			Next
			FileClose(filenum)
		End If

	End Sub

	Private Sub SystemPropertiesForm_Fathom_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
		' A double click reuses the F2 highlight path by sending an F2 key event with no
		' modifiers, so the Ctrl+K branch is not taken.
		SystemPropertiesForm_Fathom_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))

	End Sub

#End Region


End Class
