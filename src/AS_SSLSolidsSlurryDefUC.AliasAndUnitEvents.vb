' Manages the project-fluid tree view on the solids/slurry definition control: it turns the tree
' into Fluid objects, removes fluids, and keeps the fluid alias list in step. It also converts
' entered property values when a units box changes, and highlights input fields when F2 is
' pressed. Each root tree node is one fluid, and a mixture node's children are its components. The
' alias list is two parallel 1-based arrays, TempCPFluidname and TempCPFluidnameAlias, sized by
' NumFluidAlias; SetAliasName and RemoveAlias edit it, and the remove paths keep it matched to the
' tree. Each units combo box keeps its previous unit text in Tag, so the next change can convert
' from that unit.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports EGIS.ShapeFileLib
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.Spreadsheet
Imports Northwoods.Go.Tools

Partial Friend Class AS_SSLSolidsSlurryDefUC
	Inherits System.Windows.Forms.UserControl
	
	
	''' <summary>
	''' Rebuilds slots of ComponentData.SystemData.ProjectFluid from the root nodes of
	''' TVW_ProjectFluids, then repoints CurrentFluidObj at the saved slot. Mixture nodes get their
	''' component list from their child nodes.
	''' </summary>
	Private Sub SaveRefPropFluid()
		
		Dim Node As System.Windows.Forms.TreeNode
		Dim ProjectFluidCount As Integer
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		Dim LoopStart As Integer
		Dim LoopEnd As Integer
		
		' In EXE_Mode any failing step is skipped, so a fluid may be saved with some fields unset
		' instead of raising an error.
		If EXE_Mode = True Then
			On Error Resume Next
		End If
		
		' TreeView.Nodes holds only root nodes, so this counts fluids and mixtures, not mixture
		' components.
		ProjectFluidCount = 0
		For Each Node In TVW_ProjectFluids.Nodes
			ProjectFluidCount = ProjectFluidCount + 1
		Next Node
		
		' For component usage, an option value of 3 or less keeps a single fluid in slot 1.
		' Otherwise the array is resized with an upper bound equal to the root count, so three
		' fluids give slots 0..3 and slots 1..3 are filled below.
		If mvarFormUsageType = FormUsage.OptionReg_Component Then
			' Now allow saving of multiple fluids for pipes and network segments
			If GetOption(FRM_Constant, -1) <= 3 Then
				LoopStart = 1
				LoopEnd = 1
			Else
				ComponentData.SystemData.NumberOfProjectFluids = ProjectFluidCount
				If ComponentData.SystemData.NumberOfProjectFluids > 0 Then
					ReDim ComponentData.SystemData.ProjectFluid(ComponentData.SystemData.NumberOfProjectFluids)
					ComponentData.SystemData.ProjectFluid(1) = New Fluid
					ComponentData.SystemData.ProjectFluid(1).ClearAllMixtures()
				End If
			End If
		Else
			' Pipe and group usage write into the one slot chosen by PipeFluidObjectIndex.
			LoopStart = PipeFluidObjectIndex
			LoopEnd = PipeFluidObjectIndex
		End If
	
		' ProjectFluidCount is reused here as the 1-based slot index. i numbers the mixtures in
		' tree order.
		ProjectFluidCount = 0
		i = 0
		For Each Node In TVW_ProjectFluids.Nodes
			If Node.Parent Is Nothing Then
				ProjectFluidCount = ProjectFluidCount + 1

				' For pipe and group usage every root node targets slot LoopStart, so with several
				' nodes the last one in the tree is what remains.
				If mvarFormUsageType = FormUsage.OptionReg_PipeDiscipline Or mvarFormUsageType = FormUsage.OptionReg_GroupDiscipline Then
					ProjectFluidCount = LoopStart
				End If

				' A fresh Fluid replaces whatever the slot held, so only the fields set below
				' survive the save.
				ComponentData.SystemData.ProjectFluid(ProjectFluidCount) = New Fluid
				With ComponentData.SystemData.ProjectFluid(ProjectFluidCount)
					.FluidType = GetFluidTypeFromForm
					' Mixture branch. The trailing parenthetical is stripped from the name, and
					' the IR is zero because the fluid is identified by CPMixtureNumber instead.
					' The first mixture gets 1, the second 2, and so on.
					If SysPropFluidType(CStr(Node.Tag)) = 1 Then
						.FluidName = RemoveEndParentheticalString(Node.Text) ' MOD NUM 16
						.FluidNameAlias = GetAliasName(.FluidName)
						i = i + 1
						.CPFluid_IR = 0
						.CPMixtureNumber = i
						j = 0
						' j counts the child components. Each one adds a mixture item, but fields
						' are filled only while j is within CPNumFluidsInMixture. Each child's
						' Name gives its IR and its Tag holds the fraction text.
						For k = Node.FirstNode.Index To Node.LastNode.Index
							j = j + 1
							.AddMixtureItem()
							If j <= .CPNumFluidsInMixture Then
								.CPMixture(j).Fluidname = RemoveEndParentheticalString(Node.Nodes.Item(k).Text) ' MOD NUM 16
								.CPMixture(j).FluidNameAlias = GetAliasName(.CPMixture(j).FluidName)
								.CPMixture(j).Fluid_IR = SysPropGetIR(CStr(Node.Nodes.Item(k).Name))
								.CPMixture(j).MixtureFraction = CSingle(CStr(Node.Nodes.Item(k).Tag))
							End If
						Next

					Else
						' Pure fluid branch. The node text is kept whole, and the fluid is
						' identified by the IR taken from the node Tag.
						.FluidName = Node.Text
						.FluidNameAlias = GetAliasName(.FluidName)
						.CPMixtureNumber = 0
						.CPFluid_IR = SysPropGetIR(CStr(Node.Tag))
					End If
					' Composition, temperature range and temperature units come from the current
					' form state, so every fluid saved in one call gets the same values.
					.RefPropComposition = CurrentFluidObj.RefPropComposition
					.MaxTemp = TempMaxTemperature
					.MinTemp = TempMinTemperature
					.TemperatureUnits = ComponentData.ParameterData.PreferredUnits(7)
				End With
			End If
		Next Node

		' After saving, CurrentFluidObj points at the slot just written. In the multi-fluid
		' component case it is left unchanged and a log entry is written instead.
		If mvarFormUsageType = FormUsage.OptionReg_Component Then
			' Now allow saving of multiple fluids for pipes and network segments
			If GetOption(FRM_Constant, -1) <= 3 Then
				' renamed cpFluidPtr to CurrentFluidObj
				CurrentFluidObj = ComponentData.SystemData.ProjectFluid(1)
			Else
				WriteLog()
			End If
		Else
			CurrentFluidObj = ComponentData.SystemData.ProjectFluid(PipeFluidObjectIndex)
		End If
	
	End Sub
	
	''' <summary>
	''' Removes the selected tree node and drops the alias entries of its child components and of
	''' the node itself. A node must be selected before this is called.
	''' </summary>
	Friend Sub RemoveFluid()

		With TVW_ProjectFluids
			'UPGRADE_WARNING: Couldn't resolve default property of object .SelectedNode.Nodes.Item().Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Do While .SelectedNode.Nodes.Count <> 0
				RemoveAlias(RemoveEndParentheticalString(.SelectedNode.Nodes.Item(0).Text))
				.Nodes.Remove(.SelectedNode.Nodes.Item(0))
			Loop 
			RemoveAlias(.SelectedNode.Text)
			TXT_Alias.Text = ""
			.Nodes.Remove(.SelectedNode)
			' With the tree empty there is nothing left to remove or edit, so those buttons are
			' turned off.
			If .Nodes.Count = 0 Then
				BTN_Remove.Enabled = False
				BTN_EditMixture.Enabled = False
			End If
		End With
		
		
		' For gas usage and type 5, the current fluid name becomes "None" once the fluid is
		' removed.
		Select Case GetFluidTypeFromForm()
			Case FluidUsage_Gas, 5
				'UPGRADE_WARNING: Couldn't resolve default property of object CurrentFluidObj.FluidName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				CurrentFluidObj.FluidName = "None"
		End Select
		LBL_TempRange.Visible = False
		
	End Sub
	
	''' <summary>
	''' Prefills a create-mixture dialog. It sets a default name, fills the available-fluid list
	''' from the database chosen by the Chempak option, and labels the fraction column header.
	''' </summary>
	Private Sub SetupMixtureForm(ByVal mixtureform As CodeBase.CreateMixture_Form)
		
		With mixtureform
			.TXT_NewMixtureName.Text = GetNewMixtureDefaultName()
			
			If OPT_Database_Chempak.Checked = True Then
				LoadFluidsIntoList(2, .LVW_AvailableFluids)
			Else
				LoadFluidsIntoList(7, .LVW_AvailableFluids)
			End If
			
			'UPGRADE_WARNING: Couldn't resolve default property of object .GRD_Data.Row. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.GRD_Data.Row = 0
			'UPGRADE_WARNING: Couldn't resolve default property of object .GRD_Data.Col. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.GRD_Data.Col = 2
			'UPGRADE_WARNING: Couldn't resolve default property of object .GRD_Data.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Select Case GetOption(FRM_MixFractionBasis, -1)
				' Basis 1 labels the column as mass fraction and 2 as mole fraction. Any other
				' option value leaves the header and label as they were.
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
	''' Finds the alias entry by the stripped fluid name with a linear search over 1..NumFluidAlias.
	''' A name not in the list is not added, and an empty new alias leaves the old alias in place.
	''' </summary>
	Private Sub SetAliasName(ByRef FullFluidName As String, ByRef NewAliasName As String)
		
		' Sets the alias names for the fluid names on the list of Chempack fluids
		'        This procedure is only called when the alias is set to something other than
		'        the default name. It is not called when the fluid name appears in the listbox
		'       for the first time.
		
		Dim i As Integer
		' The flag is needed because when no entry matches, i ends at NumFluidAlias + 1, which is
		' past the end of the arrays.
		Dim FluidFound As Boolean
		
		' Get rid of any appended information
		Dim TempName As String
		' Tree text may carry an appended parenthetical, while the list stores bare names.
		TempName = RemoveEndParentheticalString(FullFluidName)
		
		FluidFound = False
		For i = 1 To NumFluidAlias
			If TempCPFluidname(i) = TempName Then
				FluidFound = True
				Exit For
			End If
		Next 
		
		If FluidFound And Not String.IsNullOrEmpty(NewAliasName) Then
			TempCPFluidnameAlias(i) = NewAliasName
		End If
		
	End Sub
	
	''' <summary>
	''' Matches FullFluidName exactly, with no stripping, and removes only the first match. Callers
	''' strip the parenthetical themselves where needed.
	''' </summary>
	Private Sub RemoveAlias(ByRef FullFluidName As String)
		
		' Removes the alias name from the list and doesn't assign it a new alias name.
		' Procedure is called when the fluid is completely removed.
		' Use FullFluidName as the original listbox name, even if the listbox name has been
		' modified to show that an alias name has been assigned to a fluid.
		
		' Note: A fluid can only be deleted after all aliases have been removed.
		
		Dim i As Integer
		' Tracks whether a match was found, because i ends at NumFluidAlias + 1 when nothing
		' matches.
		Dim FluidFound As Boolean
		
		FluidFound = False
		
		For i = 1 To NumFluidAlias
			If TempCPFluidname(i) = FullFluidName Then
				FluidFound = True
				Exit For
			End If
		Next 
		
		' Removal moves the last entry into the freed slot, so order is not kept. For example,
		' A,B,C with A removed becomes C,B with NumFluidAlias 2.
		If FluidFound Then
			TempCPFluidname(i) = TempCPFluidname(NumFluidAlias)
			TempCPFluidnameAlias(i) = TempCPFluidnameAlias(NumFluidAlias)
			NumFluidAlias = NumFluidAlias - 1
			If NumFluidAlias > 0 Then
				ReDim Preserve TempCPFluidname(NumFluidAlias)
				ReDim Preserve TempCPFluidnameAlias(NumFluidAlias)
			Else
				' With no entries left both arrays become Nothing, so any code indexing them must
				' first check NumFluidAlias.
				TempCPFluidname = Nothing
				TempCPFluidnameAlias = Nothing
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' TXT_Alias.Tag holds the fluid's own name. Resetting makes the alias equal that name and
	''' records it in the alias list.
	''' </summary>
	Private Sub BTN_ResetAlias_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ResetAlias.Click
		
		With TXT_Alias
			If .Enabled Then
				.Text = CStr(.Tag)
				SetAliasName(.Tag, .Text)
			End If
		End With
		
	End Sub
	
	''' <summary>
	''' Asks for confirmation, removes the selected fluid, then resets the buttons and the enabled
	''' state of the inputs.
	''' </summary>
	Private Sub BTN_Remove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Remove.Click
		Dim Msg As String
		Dim Response As System.Windows.Forms.DialogResult
		
		Dim sel_nd As Integer
		
		
		' With no node selected, reading Index raises an error. Resume Next turns that error into
		' Err.Number, which the next check reports to the user.
		On Error Resume Next
		sel_nd = TVW_ProjectFluids.SelectedNode.Index
		
		If Err.Number > 0 Then
			Msg = "No fluid is selected. Cannot remove."
			'UPGRADE_WARNING: Couldn't resolve default property of object ShowMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
			Exit Sub
		End If
		' Normal error handling is restored so that later failures outside EXE_Mode raise as
		' usual.
		On Error GoTo 0
		
		If EXE_Mode = True Then
			On Error Resume Next
		End If
		
		Select Case mvarFormUsageType
			Case OptionReg_PipeDiscipline
				Msg = "Delete " & TVW_ProjectFluids.SelectedNode.Text & " from pipe?"
			Case OptionReg_GroupDiscipline
				Msg = "Delete " & TVW_ProjectFluids.SelectedNode.Text & " from group?"
			Case OptionReg_Component
				Msg = "Delete " & TVW_ProjectFluids.SelectedNode.Text & " from model?"
		End Select
		'UPGRADE_WARNING: Couldn't resolve default property of object ShowMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Response = ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
		If Response = DialogResult.No Then
			Exit Sub
		End If
		RemoveFluid()
		' A mixture can be created only when the tree is empty and the fluid type is 2 or 6. Any
		' other case disables the button.
		If TVW_ProjectFluids.Nodes.Count = 0 And (GetFluidTypeFromForm = 2 Or GetFluidTypeFromForm = 6) Then
			' No current fluids. Ok to enable create mixture btm.
			BTN_CreateMixture.Enabled = True
		Else
			BTN_CreateMixture.Enabled = False
		End If
		BTN_Remove.Enabled = False
		BTN_AddToDatabase.Enabled = False
		' The Add button is re-enabled for gas and types 2 and 5. Other types leave it as it was.
		Select Case GetFluidTypeFromForm
			Case FluidUsage_Gas, 2, 5
				' OK to add new fluids
				BTN_Add.Enabled = True
		End Select

		' After removal, the property fields are disabled and the inputs revalidated to match a
		' form with one fewer fluid.
		EnableControlsInContainer(Nothing, FRM_Constant, False, False, True)
		DisablePropertyDataFields()
		ValidateControlInputs()

	End Sub
	
	''' <summary>
	''' Hides the slurry menu item in normal display mode, then opens cmData under the clicked
	''' button, using the button height as the y offset.
	''' </summary>
	Private Sub BTN_SameAsParent_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SameAsParent.Click
		
		If FormDisplayMode = formmodeEnum.formmodeNormal Then
			mSlurryData.Visible = False
		Else
			mSlurryData.Visible = True
		End If
		' Show the menu as a context menu.
		cmData.Show(Sender, 0, CType(Sender, System.Windows.Forms.Button).Height)
		
	End Sub
	
	''' <summary>
	''' Tag holds the old unit. The value goes through lbm/ft3: value × factor(old) / factor(new).
	''' With factors 2 and 0.5, an entry of 10 becomes 40.
	''' </summary>
	Private Sub CMB_DensityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_DensityUnits.SelectedIndexChanged
		Dim OldUnitStr As String
		Dim Answer As Single
		With CMB_DensityUnits
			' Conversion needs a fluid type above none, a non-empty value, a selected item and a
			' recognised old unit. If any is missing, only the Tag is updated below.
			If ((GetFluidTypeFromForm > FluidUsage_None) And (Not String.IsNullOrEmpty(TXT_Density.Text)) And (.SelectedIndex >= 0) And UnitsExist(CStr(.Tag))) Then
				OldUnitStr = CStr(.Tag)
				Answer = CSingle(TXT_Density.Text) * Convert_To_lbm_ft3(OldUnitStr) / Convert_To_lbm_ft3(.Text)
				
				TXT_Density.Text = ToSTR(Answer)
				
			End If
			
			If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
				If ((GetFluidTypeFromForm > FluidUsage_None) And (Not String.IsNullOrEmpty(TXT_SlurryDensityAdv.Text)) And (.SelectedIndex >= 0) And UnitsExist(CStr(.Tag))) Then
					OldUnitStr = CStr(.Tag)
					Answer = CSingle(TXT_SlurryDensityAdv.Text) * Convert_To_lbm_ft3(OldUnitStr) / Convert_To_lbm_ft3(.Text)
					
					TXT_SlurryDensityAdv.Text = ToSTR(Answer)
					
				End If
			End If
			' The new unit is recorded even when no conversion happened, so the next change
			' converts from this unit.
			.Tag = .Text
		End With
	End Sub
	
	''' <summary>
	''' Pressure is not converted here. The pressure box's Leave handler is run again so the value
	''' is reprocessed with the new units.
	''' </summary>
	Private Sub CMB_PressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_PressureUnits.SelectedIndexChanged
		If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then
			' Only call this code if pressure data has been entered.
	
				Call TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs())
		End If

	End Sub
	
	''' <summary>
	''' Derived properties are cleared first and then rebuilt by the temperature Leave handler. This
	''' runs even when no temperature has been entered.
	''' </summary>
	Private Sub CMB_TemperatureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TemperatureUnits.SelectedIndexChanged
		ClearProperties()
		Call TXT_Temperature_Leave(TXT_Temperature, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Same Tag-based conversion as density, but done through ConvertPressure instead of a factor
	''' ratio.
	''' </summary>
	Private Sub CMB_VaporPressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_VaporPressureUnits.SelectedIndexChanged
		Dim OldUnitStr As String
		Dim Answer As Single
		With CMB_VaporPressureUnits
			' Convert vapor pressure if the user changes the units.
			
			If (GetFluidTypeFromForm > FluidUsage_None) And (Not String.IsNullOrEmpty(TXT_VaporPressure.Text)) And (.SelectedIndex >= 0) And UnitsExist(CStr(.Tag)) Then
				OldUnitStr = CStr(.Tag)
				
				Answer = CSingle(TXT_VaporPressure.Text)
				Answer = ConvertPressure(Answer, OldUnitStr, .Text, -1.0!)
				
				TXT_VaporPressure.Text = ToSTR(Answer)
			End If
			
			If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
				If ((GetFluidTypeFromForm > FluidUsage_None) And (Not String.IsNullOrEmpty(TXT_SlurryVaporPressureAdv.Text)) And (.SelectedIndex >= 0) And UnitsExist(CStr(.Tag))) Then
					OldUnitStr = CStr(.Tag)
					Answer = CSingle(TXT_SlurryVaporPressureAdv.Text)
					Answer = ConvertPressure(Answer, OldUnitStr, .Text, -1.0!)
					
					TXT_SlurryVaporPressureAdv.Text = ToSTR(Answer)
				End If
			End If
			.Tag = .Text
		End With
	End Sub
	
	''' <summary>
	''' Same Tag-based conversion as density, with values passed through lbm/(ft·s) factors.
	''' </summary>
	Private Sub CMB_ViscosityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ViscosityUnits.SelectedIndexChanged
		Dim OldUnitStr As String
		Dim Answer As Single
		With CMB_ViscosityUnits
			If (GetFluidTypeFromForm > FluidUsage_None) And (Not String.IsNullOrEmpty(TXT_Viscosity.Text)) And (.SelectedIndex >= 0) And UnitsExist(CStr(.Tag)) Then
				OldUnitStr = CStr(.Tag)
				' need to divide by the molecular weight later
				Answer = CSingle(TXT_Viscosity.Text)
				Answer = Answer * Convert_To_lbm_p_sec_ft(OldUnitStr) / Convert_To_lbm_p_sec_ft(.Text)
				
				TXT_Viscosity.Text = ToSTR(Answer)
				
			End If
			
			If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
				If (GetFluidTypeFromForm > FluidUsage_None) And (Not String.IsNullOrEmpty(TXT_SlurryViscosityAdv.Text)) And (.SelectedIndex >= 0) And UnitsExist(CStr(.Tag)) Then
					OldUnitStr = CStr(.Tag)
					' need to divide by the molecular weight later
					Answer = CSingle(TXT_SlurryViscosityAdv.Text)
					Answer = Answer * Convert_To_lbm_p_sec_ft(OldUnitStr) / Convert_To_lbm_p_sec_ft(.Text)
					
					TXT_SlurryViscosityAdv.Text = ToSTR(Answer)
				End If
			End If
			.Tag = .Text
		End With
	End Sub
	
	Private Sub SystemPropertiesForm_Fathom_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.GotFocus
		' Focus is set only while FocusSetCount is 0; incrementing it stops this on later focus events.
		If (FocusSetCount = 0) Then
			' The focused box depends on fluid type: density for none, temperature for gas, and
			' pressure for types 2-4, 6 and 7. Any other type gets no focus, but the counter still
			' advances.
			Select Case GetFluidTypeFromForm
				Case FluidUsage_None
					With TXT_Density
						If .Enabled And .Visible Then .Focus()
					End With
				Case FluidUsage_Gas
					With TXT_Temperature
						If .Enabled And .Visible Then .Focus()
					End With
				Case 2 To 4, 6, 7
					With TXT_Pressure
						If .Enabled And .Visible Then .Focus()
					End With
			End Select
			FocusSetCount = FocusSetCount + 1
		End If
	End Sub

	''' <summary>
	''' F2 highlights the inputs the user must fill, F1 opens help, and outside EXE_Mode F3 writes
	''' the fluid lists to a file. Input is validated after every key.
	''' </summary>
	Private Sub SystemPropertiesForm_Fathom_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		' Dividing KeyData by &H10000 leaves the modifier bits, for example 1 for Shift and 2 for
		' Ctrl.
		Dim Shift As Integer = eventArgs.KeyData \ &H10000
		If eventArgs.Modifiers = Keys.Control And eventArgs.KeyCode = Keys.K Then
		' Changes input fields with units to multiple background color by pressing down key
		ElseIf KeyCode = 113 Then
			' F2
			FORMMDI.MNU_OptionsHighlight(True)
			' Highlighted fields take the ambient pressure box's back color. Fields that are not
			' required go back to the control's own BackColor.
			Dim bcol As System.Drawing.Color = TXT_AmbientPressure.BackColor 'gre&y (&&H8000000F)
			Dim gcol As System.Drawing.Color = bcol
			' Fluid property fields are handled only when a fluid exists or the form is in simple
			' slurry mode.
			If TVW_ProjectFluids.Nodes.Count > 0 Or FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
				Select Case GetFluidTypeFromForm
					' For gas through type 5 the property boxes return to normal, except slurry
					' viscosity boxes whose override is checked. With no fluid type, density,
					' viscosity and bulk modulus are highlighted.
					Case FluidUsage_Gas To 5
						TXT_Density.BackColor = BackColor
						TXT_Viscosity.BackColor = BackColor
						TXT_BulkModulus.BackColor = BackColor
						TXT_VaporPressure.BackColor = BackColor

						TXT_SlurryDensityAdv.BackColor = BackColor
						If CHK_ViscosityOverrideAdv.CheckState = CheckState.Checked Then
							TXT_SlurryViscosityAdv.BackColor = gcol
						Else
							TXT_SlurryViscosityAdv.BackColor = BackColor

						End If
						TXT_SlurryVaporPressureAdv.BackColor = BackColor
						TXT_SlurryBulkModulusAdv.BackColor = BackColor

						TXT_PureFluidDensity.BackColor = BackColor
						TXT_PureFluidViscosity.BackColor = BackColor
						TXT_PureFluidVP.BackColor = BackColor
						TXT_PureFluidBulkModulus.BackColor = BackColor

						TXT_SlurryDensity.BackColor = BackColor
						If CHK_SlurryViscosityOverride.CheckState = CheckState.Checked Then
							TXT_SlurryViscosity.BackColor = gcol
						Else
							TXT_SlurryViscosity.BackColor = BackColor

						End If
						TXT_SlurryVP.BackColor = BackColor
						TXT_SlurryBulkModulus.BackColor = BackColor

					Case FluidUsage_None
						TXT_Density.BackColor = gcol
						TXT_Viscosity.BackColor = gcol
						TXT_BulkModulus.BackColor = gcol
						TXT_VaporPressure.BackColor = bcol
				End Select

				' Gas needs only temperature, while liquid types 2-4, 6 and 7 need both
				' temperature and pressure.
				Select Case GetFluidTypeFromForm
					Case FluidUsage_Gas
						TXT_Temperature.BackColor = gcol
						TXT_Pressure.BackColor = BackColor
					Case 2 To 4, 6, 7
						TXT_Temperature.BackColor = gcol
						TXT_Pressure.BackColor = gcol
				End Select
			End If
			' Settling slurry solid inputs
			If IsSettlingSlurryMode() Then
				Dim slurryCalcType As slurrycalcEnum = GetOption(FRM_CalcMethod, -1) ' either simplified, minimal, or detailed
				Dim slurryModelType As viscModelConsts = CMB_SlurryModel.SelectedValue

				' Solid-property option 0 needs only the temperature. Option 1 highlights every
				' solid input the chosen calculation method uses. Option 2 highlights only the
				' inputs whose override box is checked.
				Select Case GetOption(FRM_SolidProps, -1)
					Case 0
						TXT_SimpleTemperature.BackColor = gcol
					Case 1
						TXT_SimpleTemperature.BackColor = gcol
						TXT_SolidDensity.BackColor = gcol
						If OPT_SolidMCalc_User.Checked And slurryCalcType <> slurrycalcEnum.slurrycalcSimplified Then TXT_SolidM.BackColor = gcol
						If slurryCalcType = slurrycalcEnum.slurrycalcDetailed Then
							TXT_SolidTermVelParam.BackColor = gcol
							If OPT_SolidMCalc_Calculated.Checked Then
								' When mesh data is used, the particle diameters come from it, so
								' the D85 and D50 boxes are shown as not required.
								If Not CHK_UseMeshData.Checked Then
									TXT_SolidD85.BackColor = gcol
								Else
									TXT_SolidD85.BackColor = BackColor
								End If
							End If
						End If
						If slurryCalcType <> slurrycalcEnum.slurrycalcSimplified Then
							If Not CHK_UseMeshData.Checked Then
								TXT_SolidD50.BackColor = gcol
							Else
								TXT_SolidD50.BackColor = BackColor
							End If
						End If
						TXT_SolidBulkModulus.BackColor = gcol
						TXT_SolidAmount.BackColor = gcol
						If CMB_VSMCalcMethod.SelectedIndex = 2 Then TXT_VsmValue.BackColor = gcol
						If slurryCalcType = slurrycalcEnum.slurrycalcMinimal Then TXT_Mus.BackColor = gcol
					Case 2
						TXT_SimpleTemperature.BackColor = gcol
						If CHK_SolidDensityOverride.CheckState = CheckState.Checked Then TXT_SolidDensity.BackColor = gcol
						If CHK_SolidMOverride.CheckState = CheckState.Checked And OPT_SolidMCalc_User.Checked And slurryCalcType <> slurrycalcEnum.slurrycalcSimplified Then TXT_SolidM.BackColor = gcol
						If slurryCalcType = slurrycalcEnum.slurrycalcDetailed Then
							If CHK_SolidTermVelParamOverride.CheckState = CheckState.Checked Then TXT_SolidTermVelParam.BackColor = gcol
							If CHK_SolidD85Override.CheckState = CheckState.Checked Then TXT_SolidD85.BackColor = gcol
						End If
						If slurryCalcType <> slurrycalcEnum.slurrycalcSimplified Then
							If CHK_SolidD50Override.CheckState = CheckState.Checked Then TXT_SolidD50.BackColor = gcol
						End If
						If CHK_SolidBulkModulusOverride.CheckState = CheckState.Checked Then TXT_SolidBulkModulus.BackColor = gcol
						TXT_SolidAmount.BackColor = gcol
						If CMB_VSMCalcMethod.SelectedIndex = 2 Then TXT_VsmValue.BackColor = gcol
						If slurryCalcType = slurrycalcEnum.slurrycalcMinimal Or slurryModelType = viscModelConsts.viscFourComponentModel Then TXT_Mus.BackColor = gcol
				End Select
			End If
		ElseIf KeyCode = 112 Then
			' Display help
			BTN_Help_Click(BTN_Help, New System.EventArgs())
			KeyCode = 0
		ElseIf Not (EXE_Mode) And KeyCode = 114 Then
			' F3 (print available fluids) my dev mode test
			dbgPrintAllFluids()
		End If
		ValidateInput()
	End Sub

	''' <summary>
	''' Writes tab-separated fluid details to a text file in the working directory, with one line
	''' per available fluid. The file and columns depend on the selected database option.
	''' </summary>
	Private Sub dbgPrintAllFluids()

		Dim textline As String
		Dim f As Integer
		
		f = FreeFile

		If EXE_Mode Then ' this is only a dev mode test function
			Exit Sub
		End If

		If OPT_Database_Chempak.Checked = True Then
			FileOpen(f, "cpfluids.txt", OpenMode.Output)
			' For Chempak and RefProp, each line is the item text followed by its first four
			' subitems.
			For Each renveviaItem As System.Windows.Forms.ListViewItem In LVW_AvailableFluids.Items
				' then its an available fluid
				textline = renveviaItem.Text
				textline = textline & vbTab & renveviaItem.SubItems.Item(1).Text.ToString
				textline = textline & vbTab & renveviaItem.SubItems.Item(2).Text.ToString
				textline = textline & vbTab & renveviaItem.SubItems.Item(3).Text.ToString
				textline = textline & vbTab & renveviaItem.SubItems.Item(4).Text.ToString
				textline = textline & vbCrLf
				Print(f, textline)
			Next
			FileClose(f)
		ElseIf OPT_Database_RefProp.Checked = True Then

			FileOpen(f, "regpropfluids.txt", OpenMode.Output)
			For Each renveviaItem As System.Windows.Forms.ListViewItem In LVW_AvailableFluids.Items
				' then its an available fluid
				textline = renveviaItem.Text
				textline = textline & vbTab & renveviaItem.SubItems.Item(1).Text.ToString
				textline = textline & vbTab & renveviaItem.SubItems.Item(2).Text.ToString
				textline = textline & vbTab & renveviaItem.SubItems.Item(3).Text.ToString
				textline = textline & vbTab & renveviaItem.SubItems.Item(4).Text.ToString
				textline = textline & vbCrLf
				Print(f, textline)
			Next
			FileClose(f)
		ElseIf OPT_Database_RENVEVIAStandard.Checked Then
			Dim fluidCounter As Integer
			Dim fluidObjIndex As Integer
			Dim fluidID As String
			Dim currFluid As Fluid

			FileOpen(f, "aftfluids.txt", OpenMode.Output)
			For Each renveviaItem As System.Windows.Forms.ListViewItem In LVW_AvailableFluids.Items

				fluidID = renveviaItem.Tag.ToString
				' The tag's first character is dropped and 1 is added to get the index, so a tag
				' such as "C4" gives index 5.
				fluidObjIndex = fluidID.Substring(1, fluidID.Length - 1) + 1

				currFluid = ComponentData.CustomFluidObj(fluidObjIndex)
				currFluid.SetUpCustomData(fluidCounter, True)

				' Only read-only fluids are written, with their temperature range and units.
				If currFluid.FluidReadOnly Then
					textline = renveviaItem.Text
					textline = textline & vbTab & currFluid.MinTemp.ToString
					textline = textline & vbTab & currFluid.MaxTemp.ToString
					textline = textline & vbTab & currFluid.TemperatureUnits.ToString
					textline = textline & vbCrLf
					Print(f, textline)
				End If
			Next
			FileClose(f)

		End If

	End Sub

	''' <summary>
	''' Double-clicking the control runs the same input highlighting as pressing F2.
	''' </summary>
	Private Sub SystemPropertiesForm_Fathom_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
		SystemPropertiesForm_Fathom_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
	End Sub
	
End Class
