Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid

Partial Friend Class AS_HeatTransferUC
	Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' Fills the project fluid tree. In custom-fluid use (type 1) it loads only fluid 1 when the
	''' heat transfer model is 3 or lower, and all project fluids otherwise. In element use it loads
	''' only the pipe's own fluid index. Afterwards it selects the first root node and loads it into
	''' the form.
	''' </summary>
	Private Sub LoadRefPropIntoTree()
		'this function generates the project fluid treeview
		Dim FirstNode As System.Windows.Forms.TreeNode = Nothing

		Dim y As System.Windows.Forms.TreeNode
		Dim MixtureKey As String
		Dim i As Integer
		Dim ThisFluidName, ThisFluidKey As String
		Dim FluidCounter As Integer
		Dim StartIndex, EndIndex As Integer

		' In EXE mode a failing statement is skipped and the loop carries on, so one bad fluid
		' does not stop the rest from loading. Outside EXE mode errors go to the caller.
		If GlobalDeclarations.EXE_Mode Then On Error Resume Next
		If mvarFormUsageType = 1 Then
			If HeatTransferModelChosen() <= 3 Then
				'for type for 2 phase flow elements everything is stored in the first index
				'so we only need to load the pipe elements first index
				StartIndex = 1
				EndIndex = 1
			Else
				StartIndex = 1
				EndIndex = SystemData.NumberOfProjectFluids
			End If

		Else
			StartIndex = PipeFluidObjectIndex
			EndIndex = PipeFluidObjectIndex
		End If

		With SystemData
			' When EndIndex is below StartIndex, for example with no project fluids, the loop
			' never runs and the tree stays empty.
			For FluidCounter = StartIndex To EndIndex
				If Not String.IsNullOrEmpty(.ProjectFluid(FluidCounter).FluidName) Then
					Select Case .ProjectFluid(FluidCounter).CPFluid_IR

						' A positive CPFluid_IR means a single fluid. Zero or negative falls to
						' the mixture branch.
						Case Is > 0
							FirstNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", Fluid_Mod.MixKey(0, 0) & CStr(.ProjectFluid(FluidCounter).CPFluid_IR), .ProjectFluid(FluidCounter).FluidName, -1, Nothing)
							' The alias is keyed by the node text, which is the fluid name.
							AddNewAlias(FirstNode.Text)
							SetAliasName(FirstNode.Text, .ProjectFluid(FluidCounter).FluidNameAlias)

							'20080218 may not be good for treeview load, because of this line.
							'Throw in Advanced Slurry form, with index for fluid choosen.
							RefProp.Initialize(.ProjectFluid(FluidCounter).CPFluid_IR, True)

						Case Else
							'it is a mixture
							'always add mixture label to treeview for
							MixtureKey = Fluid_Mod.MixKey(1, .ProjectFluid(FluidCounter).CPMixtureNumber)
							' The mixture parent is keyed by mixture number, so its components can
							' be hung under it by that key.
							FirstNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", MixtureKey, .ProjectFluid(FluidCounter).FluidName & " (mixture)", -1, Nothing)

							For i = 1 To .ProjectFluid(FluidCounter).CPNumFluidsInMixture
								' The fraction is shown as a percentage, for example 0.25 becomes
								' "25%".
								ThisFluidName = .ProjectFluid(FluidCounter).CPMixture(i).Fluidname & " (" & ToSTR(100 * .ProjectFluid(FluidCounter).CPMixture(i).MixtureFraction) & "%)"
								ThisFluidKey = Fluid_Mod.MixKey(2, .ProjectFluid(FluidCounter).CPMixtureNumber) & ToSTR(.ProjectFluid(FluidCounter).CPMixture(i).Fluid_IR)
								' Components are parented through the mixture node's Tag, so that
								' Tag must still hold the parent key at this point.
								y = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, CStr(FirstNode.Tag), ThisFluidKey, ThisFluidName, -1, Nothing)

								AddNewAlias(.ProjectFluid(FluidCounter).CPMixture(i).Fluidname)
								SetAliasName(.ProjectFluid(FluidCounter).CPMixture(i).Fluidname, .ProjectFluid(FluidCounter).CPMixture(i).FluidNameAlias)
								' The child's Tag is replaced by its mixture fraction, so code
								' that reads a component node's Tag gets a fraction, not a key.
								y.Tag = .ProjectFluid(FluidCounter).CPMixture(i).MixtureFraction

							Next i
							FirstNode.Expand()

					End Select
				End If
			Next FluidCounter
		End With
		'if there is something in the treeview, select that node
		'and display its data in the custom property form
		If TVW_ProjectFluids.Nodes.Count > 0 Then
			' This is the first root in the tree, not necessarily the last node added in the loop.
			FirstNode = TVW_ProjectFluids.Nodes.Item(0)

			'select the node like a mouse click would do it
			TVW_ProjectFluids.SelectedNode = FirstNode

			'call the node click function to set things up
			TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(FirstNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))

			'20060929 set focus to first textbox box
			'This brings up the Temperature focus by default.
			With TXT_Temperature
				If .Enabled And .Visible Then .Focus()
			End With

		End If

		FirstNode = Nothing
	End Sub

	''' <summary>
	''' Copies the current fluid into the custom fluid library under a name checked against the
	''' library. For a Bayer fluid with a filled tree, it also swaps the tree entry for the new
	''' library copy.
	''' </summary>
	Private Sub BTN_AddToDatabase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_AddToDatabase.Click
		'this function adds a new hydraulic fluid to the custom property file
		' 20100716 open a form that asks for a name for the file and retrieves it
		Dim mymsg As String
		Dim MsgResult As System.Windows.Forms.DialogResult
		Dim NewName As String
		Dim NewFluid As Fluid
		Dim SelectedItem As System.Windows.Forms.ListViewItem
		Dim TheNode As System.Windows.Forms.TreeNode
		Dim TVW_Empty As Boolean
		Dim GeneralTextBoxForm As New General_Textbox_Form
		Try

		'20070919 condensed add button to one call because process of building a fluid object is now standard

		If TVW_ProjectFluids.Nodes.Count = 0 Then TVW_Empty = True Else TVW_Empty = False

		'this section is specific to a special slurry utility form which is needed by the gold mining group
		If CurrentFluidObj.FluidType = GlobalDeclarations.fluidTypeEnum.fluidBayer Then
			'this is called the bayer slurry option (BSO), it is based on the Bayer liquor form
			'but has an additional set of solids that can be associated with it.


			NewName = ""
			If TVW_Empty = True Then
				NewName = CurrentFluidObj.FluidName
			Else
				'compare the selected node tag, no tag indicates that the fluid was added from
				'outside of the custom fluid editing form. If the tag =n0, then the fluid is
				'a user specified bayer liquor
				If TVW_ProjectFluids.SelectedNode.Tag <> "n0" Then
					'so, if the tag is not no, then the fluid is already in the library, return
					mymsg = "You cannot add a fluid that is already added to the library. Please remove the fluid first by clicking Edit Fluid from the Library menu."
					ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
					Exit Sub
				End If
			End If

			'20110325 rewrote this to be like the code below
			Do
				' The same dialog instance is reused. The loop repeats until the user cancels or
				' presses OK with a non-empty name. A reserved or duplicate name is blanked, so
				' the dialog reopens empty.
				With GeneralTextBoxForm
					.Text = "Fluid Name"
					.TXT_Name.Text = NewName
					MsgResult = .ShowDialog()
					' load the name into the return variable for checking
					NewName = .TXT_Name.Text
					' With Option Compare Text any capitalisation of this reserved name is
					' rejected.
					If NewName = "User Specified Bayer Liquor" Then
						mymsg = "That name is invalid for a library fluid. Please enter a new name."
						ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
						NewName = ""
					ElseIf GetCustomFluidIndex(NewName) > 0 Then
						mymsg = "That name is already used as a library fluid. Please enter a new name."
						ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
						NewName = ""
					End If
				End With
			Loop Until MsgResult <> Windows.Forms.DialogResult.OK Or (MsgResult = Windows.Forms.DialogResult.OK And Not String.IsNullOrEmpty(NewName))

			If MsgResult <> Windows.Forms.DialogResult.OK Then
				Exit Sub
			End If

			If TVW_Empty = False Then
				' This runs while CurrentFluidObj still carries its previous name; the rename
				' follows.
				SaveBayerUserSpecifiedFluid()
			End If

			CurrentFluidObj.FluidName = NewName
			CurrentFluidObj.FluidNameAlias = NewName
		Else
			' A non-Bayer fluid keeps its own name. A new name is asked for only when the first
			' tree node has that name and the library already holds it.
			NewName = CurrentFluidObj.FluidName
			'If the user wants to sub the tree fluid, the name in the treeview will be the same as the one currently open in the custom properties window
			If TVW_ProjectFluids.Nodes.Count > 0 Then
				If TVW_ProjectFluids.Nodes.Item(0).Text = NewName Then
					'at this point it's the same name, so see if there's already a fluid with this name in the fluid library
					If GetCustomFluidIndex(NewName) > 0 Then
						Do
							With GeneralTextBoxForm
								.Text = "Fluid Name"
								' The suggested name adds "_1", for example "Oil" becomes "Oil_1".
								' It is only checked once the user presses OK.
								.TXT_Name.Text = NewName & "_1"
								MsgResult = .ShowDialog()
								' load the name into the return variable for checking
								NewName = .TXT_Name.Text
								If GetCustomFluidIndex(NewName) > 0 Then
									mymsg = "That name is already used as a library fluid. Please enter a new name."
									ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
									NewName = ""
								End If
							End With
						Loop Until MsgResult <> Windows.Forms.DialogResult.OK Or (MsgResult = Windows.Forms.DialogResult.OK And Not String.IsNullOrEmpty(NewName))
						If MsgResult <> Windows.Forms.DialogResult.OK Then
							Exit Sub
						End If
					End If
				End If
			End If
		End If
		'20060720 This function displays a msgbox asking the user if they want to add the fluid
		'to the custom fluid database.  If the user clicks Yes then the fluid is added.
		'20060803 Added NewFluidFlag to tell the system to add a new fluid
		mymsg = "Do you want to add '" & NewName & "' to the fluid library?"
		MsgResult = ShowMessage(mymsg, 4, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
		' Any answer but Yes leaves the library unchanged.
		If MsgResult <> Windows.Forms.DialogResult.Yes Then
			Exit Sub
		End If

		Cursor.Current = Windows.Forms.Cursors.WaitCursor

		NewFluid = Nothing
		NewFluid = New Fluid
		'20080917 make a copy of the Fluid class

		With NewFluid
			'20120810 only fetch the object if the name is NOT none, and it is actually a fluid
			If CurrentFluidObj.FluidName <> "None" And Not String.IsNullOrWhiteSpace(CurrentFluidObj.FluidName) Then
				' copy everything except pump performance info
				.CopyMeFromFluidData(CurrentFluidObj, False, False, False)
				' The new name is assigned after the copy, so the copy cannot overwrite it.
				.FluidName = NewName
				.FluidReadOnly = False

				'this is not being assigned when new bayer liquors are added to the library
				'20160108 code isn't assigning fluid types on the fly, so everything added to the library down
				.FluidType = GetFluidTypeFromForm()

			Else
				' The wait cursor is reset before the message on this early exit.
				Cursor.Current = Windows.Forms.Cursors.Default
				mymsg = "Could not find fluid in library."
				ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
				Exit Sub
			End If
		End With


		AddCustomFluid(NewFluid)
		' The list is reloaded for the new fluid's type before the lookup below, which searches
		' this list for the new entry.
		LoadFluidsIntoList(NewFluid.FluidType, LVW_AvailableFluids, True)

		'20080905 if the fluid that you are replacing on the tree was added to the project
		'and the user wants to do a replacement, remove the fluid from the project list (tree)
		'and replace it with the copy of the fluid you just edited
		'Enhancement to replace fluid based on new button
		If CurrentFluidObj.FluidType = GlobalDeclarations.fluidTypeEnum.fluidBayer And TVW_Empty = False Then

			RemoveFluid()
			' FindItemWithText returns the first item whose text starts with NewName.
			SelectedItem = LVW_AvailableFluids.FindItemWithText(NewName)
			SelectedItem.Selected = False

			TVW_ProjectFluids.Nodes.Clear()

			'20110325 add the replacement fluid to the tree and select it
			TheNode = AddNodeToTreeView(TVW_ProjectFluids, "", SelectedItem.Tag, SelectedItem.Text, -1, Nothing)
			TVW_ProjectFluids.SelectedNode = TheNode
			' Loads the replacement into the form the same way a mouse click would.
			TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(TheNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))
			SelectedItem = Nothing
			TheNode = Nothing

		End If

		Cursor.Current = Windows.Forms.Cursors.Default

		Exit Sub

		Finally
			GeneralTextBoxForm.Dispose()
		End Try
	End Sub

	Private Sub BTN_Calculate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Calculate.Click
		Dim MsgResult As System.Windows.Forms.DialogResult
		Dim mymsg As String
		' Any exception raised during the checks or calculations is shown to the user instead of
		' being thrown.
		Try
			' 20090102 We need to accommodate the advanced slurry form and make sure all the right info is calculated
			' In order to do that we need to make sure that the Solids info is there and that it makes sense.
			Select Case GetFluidTypeFromForm()
				Case GlobalDeclarations.fluidTypeEnum.fluidCoolProp, GlobalDeclarations.fluidTypeEnum.fluidAdvancedSlurry

					'condition is met if the pressure is empty and the fluid is NOT LDB
					If String.IsNullOrEmpty(TXT_Pressure.Text) And Not IsLDBFluid() Then
						If String.IsNullOrEmpty(TXT_Temperature.Text) Then
							mymsg = "First enter a pressure and temperature."
						Else
							mymsg = "First enter a pressure."
						End If
						ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
						With (TXT_Pressure)
							If .Enabled And .Visible Then .Focus()
						End With
						Exit Sub
					End If
					If String.IsNullOrEmpty(TXT_Temperature.Text) Then
						mymsg = "First enter a temperature."
						ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
						With (TXT_Temperature)
							If .Enabled And .Visible Then .Focus()
						End With
						Exit Sub
					End If
					If OutOfTemperatureRange() <> 0 Then
						mymsg = "Temperature is outside range of " & LBL_TempRange.Text & ". Do you want to calculate properties anyway?"
						' The default button is the second one. Answering No clears the shown
						' properties; Yes calculates despite the range.
						MsgResult = ShowMessage(mymsg, 4, 48, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
						If MsgResult = Windows.Forms.DialogResult.No Then
							ClearProperties()
							Exit Sub
						End If
					End If
					If FormDisplayMode = AS_HeatTransferUC.formmodeEnum.formmodeAdvancedSlurry Then
						' Bad solids data stops the calculation before anything is computed.
						If IsSolidsInfoOK() = False Then
							'this code stops the form from being closed and saved if the solids density is out of bounds
							Exit Sub
						End If
						If IsConcentrationOK() = False Then
							'this code stops the form from being closed and saved if the concentration is out of bounds
						End If
					End If
					CalculateChempakProps()
					SystemData.HeatXferAvailable = 2

				Case GlobalDeclarations.fluidTypeEnum.fluidCustom
					'Both of these conditions are met if temp is empty and pressure is not
					If String.IsNullOrEmpty(TXT_Temperature.Text) Then
						mymsg = "First enter a " & Fluid_Mod.FluidIndVarText(CurrentFluidObj.IndependentVariableType, False, 0) & "."
						ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
						With (TXT_Temperature)
							If .Enabled And .Visible Then .Focus()
						End With
						Exit Sub
					End If
					If OutOfTemperatureRange() <> 0 Then
						mymsg = Fluid_Mod.FluidIndVarText(CurrentFluidObj.IndependentVariableType, True, 0) & " is outside range of " & LBL_TempRange.Text & ". Do you want to calculate properties anyway?"
						MsgResult = ShowMessage(mymsg, 4, 48, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
						If MsgResult = Windows.Forms.DialogResult.No Then
							ClearProperties()
							Exit Sub
						End If
					End If
					If FormDisplayMode = AS_HeatTransferUC.formmodeEnum.formmodeAdvancedSlurry Then
						If IsSolidsInfoOK() = False Then
							'this code stops the form from being closed and saved if the solids density is out of bounds
							Exit Sub
						End If
						If IsConcentrationOK() = False Then
							'this code stops the form from being closed and saved if the concentration is out of bounds
						End If
					End If
					TransferCustomPropertyData(CloseFormFlag)

				Case GlobalDeclarations.fluidTypeEnum.fluidSteam
					'condition is met if the pressure is empty

					If String.IsNullOrEmpty(TXT_Pressure.Text) Then
						If String.IsNullOrEmpty(TXT_Temperature.Text) Then
							mymsg = "First enter a pressure and temperature."
						Else
							mymsg = "First enter a pressure."
						End If
						ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
						If TXT_Pressure.Visible = True And TXT_Pressure.Enabled = True Then TXT_Pressure.Focus()
						Exit Sub
					End If
					If String.IsNullOrEmpty(TXT_Temperature.Text) Then
						mymsg = "First enter a temperature."
						ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
						If TXT_Temperature.Visible = True And TXT_Temperature.Enabled = True Then TXT_Temperature.Focus()
						Exit Sub
					End If
					If OutOfTemperatureRange() <> 0 Then
						mymsg = "Temperature is outside range of " & LBL_TempRange.Text & ". Do you want to calculate properties anyway?"
						MsgResult = ShowMessage(mymsg, 4, 48, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
						If MsgResult = Windows.Forms.DialogResult.No Then
							ClearProperties()
							Exit Sub
						End If
					End If
					If FormDisplayMode = AS_HeatTransferUC.formmodeEnum.formmodeAdvancedSlurry Then
						If IsSolidsInfoOK() = False Then
							'this code stops the form from being closed and saved if the solids density is out of bounds
							Exit Sub
						End If
						If IsConcentrationOK() = False Then
							'this code stops the form from being closed and saved if the concentration is out of bounds
						End If
					End If
					SteamCalcPropsForForm()
					SystemData.HeatXferAvailable = 2

				Case GlobalDeclarations.fluidTypeEnum.fluidBayer
					'this condition is met if temp is empty
					If String.IsNullOrEmpty(TXT_Temperature.Text) Then
						mymsg = "First enter a " & Fluid_Mod.FluidIndVarText(CurrentFluidObj.IndependentVariableType, False, 0) & "."
						ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
						With (TXT_Temperature)
							If .Enabled And .Visible Then .Focus()
						End With
						Exit Sub
					End If
					If IsConcentrationOK() = False Then
						'this code stops the form from being closed and saved if the concentration is out of bounds
					End If
					TransferBayerPropertyData(CloseFormFlag)

				Case GlobalDeclarations.fluidTypeEnum.fluidRefProp, GlobalDeclarations.fluidTypeEnum.fluidPCSAFT
					'20090107 first check for the pressure being filled in (dont need that for LDB fluids)
					If String.IsNullOrEmpty(TXT_Pressure.Text) Then
						If String.IsNullOrEmpty(TXT_Temperature.Text) Then
							mymsg = "First enter a pressure and temperature."
						Else
							mymsg = "First enter a pressure."
						End If
						ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
						If TXT_Pressure.Visible = True And TXT_Pressure.Enabled = True Then TXT_Pressure.Focus()
						Exit Sub
					End If
					'20090107 now check for temperature entered
					If String.IsNullOrEmpty(TXT_Temperature.Text) Then
						mymsg = "First enter a temperature."
						ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
						If TXT_Temperature.Visible = True And TXT_Temperature.Enabled = True Then TXT_Temperature.Focus()
						Exit Sub
					End If
					'2009.09.08 need to force a valid pressure and temperature before ReFProp will compute properties
					If OutOfTemperatureRange() <> 0 Then
						mymsg = "NIST REFPROP requires a valid temperature and pressure before properties can be calculated."
						ShowMessage(mymsg, 0, 48, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
						ClearProperties()
						Exit Sub
					End If

					'20090107 if we are OK then we set the advanced slurry stuff in or get off the form
					If FormDisplayMode = AS_HeatTransferUC.formmodeEnum.formmodeAdvancedSlurry Then
						If IsSolidsInfoOK() = False Then
							'this code stops the form from being closed and saved if the solids density is out of bounds
							Exit Sub
						Else
							If IsConcentrationOK() = False Then
								'this code stops the form from being closed and saved if the concentration is out of bounds
							End If
						End If
					End If
					CalculateRefPropPropsForForm()
					SystemData.HeatXferAvailable = 2

			End Select

			Exit Sub
		Catch ex As Exception
			ShowMessage(ex, Me, "")
		End Try
	End Sub

	''' <summary>
	''' Fills the property boxes from the steam calculation at the entered pressure and temperature.
	''' In advanced slurry mode it also fills the slurry boxes with solid-adjusted values.
	''' </summary>
	Private Sub SteamCalcPropsForForm()

		Dim Temperature As Single, Pressure As Single, Density As Single, Viscosity As Single, BulkModulus As Single, Tvp As Single, Tstr As String
		Dim pTemp As Double, TempPressure As Double
		Dim TMethod As Fluid_Mod.stmcalcPropEnum
		Dim tTemp As Fluid_Mod.stmcalcPropEnum
		Dim TProp As Fluid_Mod.stmcalcPropEnum

		Dim I2 As Integer
		Cursor.Current = Cursors.WaitCursor
		' In EXE mode a failing statement is skipped, so a bad step can leave a property at its
		' previous value.
		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		' Reset first so the check after the density call reflects only this run.
		SolverError = SolveMod.SolverErrorEnum.NO_ERRORS
		' Vapor pressure is calculated and shown only while I2 is still 0 after the three property
		' calls.
		I2 = 0

		' get the temperature and pressure from the Temp and text box
		Tstr = TXT_Temperature.Text
		Temperature = CommonNumbers.CSingle(Tstr, False, False)
		Tstr = TXT_Pressure.Text
		Pressure = CommonNumbers.CSingle(Tstr, False, False)

		'convert temperature and pressure into the internal units we need for steamcalcprop
		pTemp = ConvertTemperature(Temperature, CMB_TemperatureUnits.Text, "")
		TempPressure = ConvertPressure(Pressure, CMB_PressureUnits.Text, "", -1)

		tTemp = Fluid_Mod.stmcalcPropEnum.stmcalcPressure
		TMethod = Fluid_Mod.stmcalcPropEnum.stmcalcTemperature
		TProp = Fluid_Mod.stmcalcPropEnum.stmcalcDensity
		Density = SteamCalcProp(tTemp, TMethod, TProp, TempPressure, pTemp, I2, False, 1)
		' A density failure returns before any text box is touched, so the form keeps its old
		' values.
		If SolverError = SolveMod.SolverErrorEnum.STMCALC_ERROR Then
			Cursor.Current = Cursors.Default
			Exit Sub
		End If

		tTemp = Fluid_Mod.stmcalcPropEnum.stmcalcPressure
		TMethod = Fluid_Mod.stmcalcPropEnum.stmcalcTemperature
		TProp = Fluid_Mod.stmcalcPropEnum.stmcalcViscosity
		Viscosity = SteamCalcProp(tTemp, TMethod, TProp, TempPressure, pTemp, I2, False, 1)

		tTemp = Fluid_Mod.stmcalcPropEnum.stmcalcPressure
		TMethod = Fluid_Mod.stmcalcPropEnum.stmcalcTemperature
		TProp = Fluid_Mod.stmcalcPropEnum.stmcalcBulkModulus
		BulkModulus = SteamCalcProp(tTemp, TMethod, TProp, TempPressure, pTemp, I2, False, 1)

		If I2 = 0 Then
			TMethod = Fluid_Mod.stmcalcPropEnum.stmcalcTemperature
			tTemp = Fluid_Mod.stmcalcPropEnum.stmcalcSaturatedLiquid
			TProp = Fluid_Mod.stmcalcPropEnum.stmcalcPressure
			' Vapor pressure is the saturated-liquid pressure at pTemp. Note the argument order is
			' swapped compared with the calls above.
			Tvp = SteamCalcProp(TMethod, tTemp, TProp, pTemp, 0, I2, False, 1)
		Else
			Tvp = 0
		End If

		'convert everything and stick it in the text boxes
		TXT_Density.Text = CommonStrings.ToSTR(Density * Units_Mod.Convert_From_lbm_ft3(CMB_DensityUnits.Text))
		TXT_Viscosity.Text = CommonStrings.ToSTR(Viscosity * Units_Mod.Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
		TXT_BulkModulus.Text = CommonStrings.ToSTR(ConvertPressure(BulkModulus, "", CMB_BulkModulusUnits.Text, -1))

		If I2 = 0 Then
			TXT_VaporPressure.Text = CommonStrings.ToSTR(ConvertPressure(Tvp, "", CMB_VaporPressureUnits.Text, -1))
		Else
			TXT_VaporPressure.Text = ""
		End If

		' if the form is not in advanced slurry mode, then we need to reset the solids obj for this fluid object so that it has no solids
		' characteristics assigned to it, otherwise if it gets chosen as a pipe fluid, it will have slurry properties which are not
		' wanted by the user who did not choose the advanced slurry form

		'20090102 added formdisplaymode as a GUI variable to handle different appearances
		If FormDisplayMode = AS_HeatTransferUC.formmodeEnum.formmodeNormal Then
			ResetSolidsObjInfo()
		Else
			If FormDisplayMode = AS_HeatTransferUC.formmodeEnum.formmodeAdvancedSlurry Then
				TransferSolidsInfo(CSng(TempPressure), CSng(pTemp)) ' need to do this for slurry fluids
				' The plain-liquid boxes are already filled, so overwriting Density and Viscosity
				' here changes only the slurry boxes.
				Density = CurrentFluidObj.GetSolidEffect(GlobalDeclarations.fluidPropertyTypeEnum.fluidPropertyDensity, Density, "lbm/ft3", pTemp, "deg. R")
				Viscosity = CurrentFluidObj.GetSolidEffect(GlobalDeclarations.fluidPropertyTypeEnum.fluidPropertyViscosity, Viscosity, "lbm/s-ft", pTemp, "deg. R")
				TXT_SlurryDensityAdv.Text = CommonStrings.ToSTR(Density * Units_Mod.Convert_From_lbm_ft3(CMB_DensityUnits.Text))
				TXT_SlurryViscosityAdv.Text = CommonStrings.ToSTR(Viscosity * Units_Mod.Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
				' Vapor pressure gets no solid adjustment; the liquid value is copied as is.
				TXT_SlurryVaporPressureAdv.Text = TXT_VaporPressure.Text
			End If
		End If

		Cursor.Current = Cursors.Default
	End Sub

End Class
