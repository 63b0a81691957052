' Sets which solid, slurry and mesh controls on the fluid entry control are enabled, visible and
' editable, based on the chosen viscosity model and solid source. ArrangeSolidControlStates reads
' the model combo and the two option frames, then calls a per-model dispatcher, which in turn
' calls a per-source layout routine; the two Wasp layouts are defined here. The same partial class
' also fills the concentration and solid name combos, clears solid overrides and values, and
' checks entries when the control closes. LoadFlag stops any rearranging, and CloseFormFlag
' carries the validation result back from the checks.
#Region " Imports "

#End Region

#Region " Namespace "

#End Region

#Region " AS_Fluid_LiquidUC "

Partial Friend Class AS_Fluid_LiquidUC

	Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

#End Region

#Region " Revision History "

	' *********************************************************************
	'  Description:	User control for use in entering Fluid data
	' **********************************************************************

#End Region

#Region " Methods "

#Region " Arrange Control States "

#Region " Wasp "

#Region " User-Defined Solid "

	''' <summary>
	''' Lays out the Wasp controls for a solid the user enters by hand. Density and bulk modulus are
	''' editable with their override checks disabled, the D50/D85/D100 fields are off, and the mesh
	''' grid is on with a fixed distribution type.
	''' </summary>
	Private Sub ArrangeControlStates_Wasp_UserDefinedSolid()

		'Calculation Method can be disabled
		FRM_CalcMethod.Enabled = False

		' Disable solid name 
		CMB_SolidName.Enabled = False

		' Solid source 
		If CMB_SolidName.Items.Count > 0 Then
			' The database source option is offered only when FillSolidsCombo has put at least one
			' name in the list, so a user cannot switch to a database source that has no entries.
			OPT_SolidSource_Database.Enabled = True
		Else
			OPT_SolidSource_Database.Enabled = False
		End If

		LBL_SolidProps.Enabled = True

		LBL_SolidDensity.Enabled = True
		CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
		CommonControls.ChangeTextBoxEditing(True, TXT_SolidDensity)
		CMB_SolidDensityUnits.Enabled = True
		' Unlike the database layout, the override check stays disabled here, because the density
		' box itself can already be edited.
		CHK_SolidDensityOverride.Enabled = False


		' Disable Frame for M Parameter
		FRM_MExponent.Enabled = False
		CHK_SolidMOverride.Enabled = False

		' Disable Frame for Termvel Parameter

		FRM_TermVelParam.Enabled = False

		' Enable Mesh Analysis
		CHK_UseMeshData.AutoCheck = True

		FRM_MeshData.Enabled = True


		CMB_SizeMeshType.Visible = False
		' The hidden combo is set to the spread distribution type here, so the grid type is fixed
		' and the user never chooses it in Wasp mode.
		CMB_SizeMeshType.AFTListSetSelectedItem("Granulometric Spread Distribution", True)
		CommonControls.EnableGrid(GRD_MeshData, True, False)



		'D50
		LBL_SolidD50.Enabled = False
		' The size fields are disabled in both Wasp layouts; in this layout nothing fills them.
		CommonControls.EnableTextBox(TXT_SolidD50, False, True, False)
		CMB_SolidD50Units.Enabled = False
		CHK_SolidD50Override.Enabled = False

		'D85
		LBL_SolidD85.Enabled = False
		CommonControls.EnableTextBox(TXT_SolidD85, False, True, False)
		CMB_SolidD85Units.Enabled = False
		CHK_SolidD85Override.Enabled = False

		'D100
		LBL_SolidD100.Enabled = False
		CommonControls.EnableTextBox(TXT_SolidD100, False, True, False)
		CMB_SolidD100Units.Enabled = False
		CHK_SolidD100Override.Enabled = False

		' Bulk modulus follows the same pattern as density: editable, with its override check
		' disabled.
		LBL_SolidBulkModulus.Enabled = True
		CommonControls.EnableTextBox(TXT_SolidBulkModulus, True, False, False)
		CommonControls.ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
		CMB_SolidBulkModulusUnits.Enabled = True
		CHK_SolidBulkModulusOverride.Enabled = False


		LBL_ConcType.Enabled = True
		CMB_SlurryConcType.Enabled = True
		LBL_SolidAmount.Enabled = True
		CommonControls.EnableTextBox(TXT_SolidAmount, True, False, False)
		CMB_SolidConcentrationUnits.Enabled = True

		' Not used (Cb)

		LBL_Mus.Enabled = False
		CommonControls.EnableTextBox(TXT_Mus, False, True, False)
		LBL_BedCb.Enabled = False
		CommonControls.EnableTextBox(TXT_BedCb, False, True, False)
		CMB_BedCbUnits.Enabled = False

		LBL_SlurryHeaderSlurry.Enabled = True

		' Each slurry box gets the same pair of EnableTextBox calls, in the same order, in both
		' Wasp layouts; keep the two layouts matched when you change either one.
		CommonControls.EnableTextBox(TXT_SlurryDensity, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryDensity, False, False, False)
		CommonControls.EnableTextBox(TXT_SlurryViscosity, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryViscosity, False, False, False)
		CommonControls.EnableTextBox(TXT_SlurryVP, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryVP, False, False, False)
		CommonControls.EnableTextBox(TXT_SlurryBulkModulus, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryBulkModulus, False, False, False)

		' Slurry Advanced Props
		LBL_SlurryHeaderAdv.Enabled = True
		'  Slurry Density (ADV)
		CommonControls.EnableTextBox(TXT_SlurryDensityAdv, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryDensityAdv, False, False, False)
		'  Slurry Viscosity (ADV)
		CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
		'  Slurry Vapor Pressure (ADV)
		CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)
		'  Slurry Bulk Modulus (ADV)
		CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)

		' Enable Viscosity Override Controls
		CHK_ViscosityOverrideAdv.Enabled = True
		' Repeats the viscosity box pair from the advanced block after the override check is
		' enabled, so the box ends with the same settings as before.
		CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)

		' Enable Vsm method
		FRM_VsmCalc.Enabled = True
		FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
		' The Vsm method combo is refilled after its frame is enabled and retitled, so its
		' contents are rebuilt each time the layout is applied.
		FillVsmCalcMethodCombo()

	End Sub
#End Region

#Region " Database Solid "

	''' <summary>
	''' Lays out the Wasp controls for a solid taken from the database. Each override check decides
	''' whether its value is typed in or reloaded from the database, and the size values come from
	''' the mesh grid when it has data.
	''' </summary>
	Private Sub ArrangeControlStates_Wasp_DatabaseSolid()

		'Calculation Method can be disabled
		FRM_CalcMethod.Enabled = False

		'Enable or Disable solid name and source
		If CMB_SolidName.Items.Count > 0 Then
			' An empty name list leaves the combo disabled, because there is nothing to choose.
			CMB_SolidName.Enabled = True
		Else
			CMB_SolidName.Enabled = False
		End If

		LBL_SolidProps.Enabled = True

		' A checked override keeps the typed density editable. When it is unchecked, the box is
		' locked and LoadSolidProperties puts the database density back in it.
		If CHK_SolidDensityOverride.Checked Then
			LBL_SolidDensity.Enabled = True
			CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
			CMB_SolidDensityUnits.Enabled = True
		Else
			LBL_SolidDensity.Enabled = True
			CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
			CommonControls.EnableTextBox(TXT_SolidDensity, False, False, False)
			CommonControls.ChangeTextBoxEditing(False, TXT_SolidDensity)
			CMB_SolidDensityUnits.Enabled = False
			LoadSolidProperties(solidsPropertyEnum.SolidsPropertyDensity)
		End If
		' The override check is enabled in both branches, so the user can switch between database
		' and typed values.
		CHK_SolidDensityOverride.Enabled = True

		' Disable Frame for M Parameter
		FRM_MExponent.Enabled = False
		CHK_SolidMOverride.Enabled = False

		' Disable Frame for Termvel Parameter
		FRM_TermVelParam.Enabled = False

		' Enable Mesh Analysis
		FRM_MeshData.Enabled = True


		CMB_SizeMeshType.Visible = False
		CMB_SizeMeshType.AFTListSetSelectedItem("Granulometric Spread Distribution", True)
		' The PSD load runs after the mesh type is set and before the grid checks below, so those
		' checks see the grid as this load left it.
		LoadSolidProperties(solidsPropertyEnum.solidsPropertyPSD)


		' The type was just selected above, so the grid is normally enabled; it stays disabled
		' only if that selection did not take.
		If CMB_SizeMeshType.SelectedIndex > -1 Then
			CommonControls.EnableGrid(GRD_MeshData, True, False)
		Else
			CommonControls.EnableGrid(GRD_MeshData, False, False)
		End If

		LBL_SolidD50.Enabled = False
		CommonControls.EnableTextBox(TXT_SolidD50, False, True, False)
		CMB_SolidD50Units.Enabled = False
		CHK_SolidD50Override.Enabled = False

		' Cell (1,1) of the grid decides where D50 comes from. If it holds text, UpdateD50FromGrid
		' derives D50 from the grid; if it is empty, the database D50 is loaded instead. D85 and
		' D100 below use the same test.
		If String.IsNullOrEmpty(GRD_MeshData.TextMatrix(1, 1)) Then
			LoadSolidProperties(solidsPropertyEnum.solidsPropertyD50)
		Else
			UpdateD50FromGrid()
		End If

		LBL_SolidD85.Enabled = False
		CommonControls.EnableTextBox(TXT_SolidD85, False, True, False)
		CMB_SolidD85Units.Enabled = False
		CHK_SolidD85Override.Enabled = False

		If String.IsNullOrEmpty(GRD_MeshData.TextMatrix(1, 1)) Then
			LoadSolidProperties(solidsPropertyEnum.solidsPropertyD85)
		Else
			UpdateD85FromGrid()
		End If

		CHK_SolidD100Override.Enabled = False
		LBL_SolidD100.Enabled = False
		CommonControls.EnableTextBox(TXT_SolidD100, False, True, False)
		CMB_SolidD100Units.Enabled = False
		' Only the database layout disables the mesh type combo; the user-defined layout leaves it
		' hidden without changing whether it is enabled.
		CMB_SizeMeshType.Enabled = False

		If String.IsNullOrEmpty(GRD_MeshData.TextMatrix(1, 1)) Then
			LoadSolidProperties(solidsPropertyEnum.solidsPropertyD100)
		Else
			UpdateD100FromGrid()
		End If

		' Same override pattern as density: when unchecked, the box is locked and the database
		' bulk modulus is reloaded.
		If CHK_SolidBulkModulusOverride.Checked Then
			LBL_SolidBulkModulus.Enabled = True
			CommonControls.EnableTextBox(TXT_SolidBulkModulus, True, False, False)
			CMB_SolidBulkModulusUnits.Enabled = True
		Else
			LBL_SolidBulkModulus.Enabled = True
			CommonControls.EnableTextBox(TXT_SolidBulkModulus, True, False, False)
			CommonControls.EnableTextBox(TXT_SolidBulkModulus, False, False, False)
			CommonControls.ChangeTextBoxEditing(False, TXT_SolidBulkModulus)
			CMB_SolidBulkModulusUnits.Enabled = False
			LoadSolidProperties(solidsPropertyEnum.solidsPropertyBulkModulus)
		End If
		CHK_SolidBulkModulusOverride.Enabled = True


		LBL_ConcType.Enabled = True
		CMB_SlurryConcType.Enabled = True
		LBL_SolidAmount.Enabled = True
		CommonControls.EnableTextBox(TXT_SolidAmount, True, False, False)
		CMB_SolidConcentrationUnits.Enabled = True

		' Not used (Cb)

		LBL_Mus.Enabled = False
		CommonControls.EnableTextBox(TXT_Mus, False, True, False)
		LBL_BedCb.Enabled = False
		CommonControls.EnableTextBox(TXT_BedCb, False, True, False)
		CMB_BedCbUnits.Enabled = False

		LBL_SlurryHeaderSlurry.Enabled = True

		CommonControls.EnableTextBox(TXT_SlurryDensity, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryDensity, False, False, False)
		CommonControls.EnableTextBox(TXT_SlurryViscosity, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryViscosity, False, False, False)
		CommonControls.EnableTextBox(TXT_SlurryVP, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryVP, False, False, False)
		CommonControls.EnableTextBox(TXT_SlurryBulkModulus, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryBulkModulus, False, False, False)

		' Slurry Advanced Props
		LBL_SlurryHeaderAdv.Enabled = True
		'  Slurry Density (ADV)
		CommonControls.EnableTextBox(TXT_SlurryDensityAdv, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryDensityAdv, False, False, False)
		'  Slurry Viscosity (ADV)
		CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
		'  Slurry Vapor Pressure (ADV)
		CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)
		'  Slurry Bulk Modulus (ADV)
		CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)


		' Enable Viscosity Override Controls
		CHK_ViscosityOverrideAdv.Enabled = True
		CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
		CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)

		' Enable Vsm method
		FRM_VsmCalc.Enabled = True
		FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
		FillVsmCalcMethodCombo()

	End Sub
#End Region
#End Region

	''' <summary>
	''' Hides the mesh checkbox and passes the solid source on to the four-component layout. If the
	''' source matches no case, only the checkbox visibility changes.
	''' </summary>
	Private Sub ArrangeSolidControlStates_FourComponentModel(ByVal SolidSpec As solidsourceEnum)

		CHK_UseMeshData.Visible = False

		Select Case SolidSpec
			Case solidsourceEnum.solidsourceNone
				ArrangeControlStates_4CM_NoSolids()
			Case solidsourceEnum.solidsourceUser
				ArrangeControlStates_4CM_UserDefinedSolid()
			Case solidsourceEnum.solidsourceDatabase
				ArrangeControlStates_4CM_DatabaseSolid()
		End Select

	End Sub


	Private Sub ArrangeSolidControlStates_Newtonian(ByVal SolidSpec As solidsourceEnum)

		CHK_UseMeshData.Visible = False

		Select Case SolidSpec
			Case solidsourceEnum.solidsourceNone
				ArrangeControlStates_Newtonian_NoSolids()
			Case solidsourceEnum.solidsourceUser
				ArrangeControlStates_Newtonian_UserDefinedSolid()
			Case solidsourceEnum.solidsourceDatabase
				ArrangeControlStates_Newtonian_DatabaseSolid()
		End Select

	End Sub


	''' <summary>
	''' This is the only dispatcher that shows the mesh checkbox, and the only one that passes on
	''' the calculation method.
	''' </summary>
	Private Sub ArrangeSolidControlStates_WilsonAddieCliftModel(ByVal CalcMethod As slurrycalcEnum, ByVal SolidSpec As solidsourceEnum)

		CHK_UseMeshData.Visible = True

		Select Case SolidSpec
			Case solidsourceEnum.solidsourceNone
				ArrangeControlStates_WAC_NoSolids(CalcMethod)
			Case solidsourceEnum.solidsourceUser
				ArrangeControlStates_WAC_UserDefinedSolid(CalcMethod)
			Case solidsourceEnum.solidsourceDatabase
				ArrangeControlStates_WAC_DatabaseSolid(CalcMethod)
		End Select

	End Sub

	''' <summary>
	''' Hides the mesh checkbox for Wasp, even though the user-defined Wasp layout sets its
	''' AutoCheck, and then picks the Wasp layout for the solid source.
	''' </summary>
	Private Sub ArrangeSolidControlStates_WaspMethod(ByVal SolidSpec As solidsourceEnum)

		CHK_UseMeshData.Visible = False

		Select Case SolidSpec
			Case solidsourceEnum.solidsourceNone
				ArrangeControlStates_Wasp_NoSolids()
			Case solidsourceEnum.solidsourceUser
				ArrangeControlStates_Wasp_UserDefinedSolid()
			Case solidsourceEnum.solidsourceDatabase
				ArrangeControlStates_Wasp_DatabaseSolid()
		End Select

	End Sub

	''' <summary>
	''' Reads the calculation method, the solid source and the viscosity model, then sends all three
	''' to the dispatcher for that model. A model value that matches no case still hides the
	''' viscosity override and toggles the highlight.
	''' </summary>
	Private Sub ArrangeSolidControlStates()

		' Rearranges Overall Control States as selections change

		Dim rCalcMeth As slurrycalcEnum
		Dim rSolidSpec As solidsourceEnum
		Dim ViscModel As viscModelConsts

		' The method returns at once while LoadFlag is set, so control states are not rearranged
		' part way through a load.
		If LoadFlag Then Exit Sub

		rCalcMeth = CommonControls.GetOption(FRM_CalcMethod, -1)
		rSolidSpec = CommonControls.GetOption(FRM_SolidProps, -1)
		' The model comes from the combo's SelectedValue, converted to an integer and matched
		' against the viscModelConsts cases below.
		ViscModel = CInt(CMB_SlurryModel.SelectedValue)

		' Override viscosity textbox and check are not currently used.
		CHK_SlurryViscosityOverride.Visible = False

		' Arrange control states for liquid phase
		Select Case ViscModel

			Case viscModelConsts.viscNewtonian
				ArrangeSolidControlStates_Newtonian(rSolidSpec)

			Case viscModelConsts.viscWilsonAddieClift
				ArrangeSolidControlStates_WilsonAddieCliftModel(rCalcMeth, rSolidSpec)

			Case viscModelConsts.viscFourComponentModel
				ArrangeSolidControlStates_FourComponentModel(rSolidSpec)

			Case viscModelConsts.viscWASPMethod
				ArrangeSolidControlStates_WaspMethod(rSolidSpec)

		End Select

		' Runs after every layout, so whatever ToggleHighlightTwice does is applied to the final
		' control states.
		ToggleHighlightTwice()

	End Sub

#End Region

#Region " Clear Component Properties "

	''' <summary>
	''' Unchecks each override and then calls its CheckStateChanged handler directly. A WinForms
	''' CheckBox raises that event only when the state actually changes, so the direct call makes
	''' the handler run even when the box was already unchecked.
	''' </summary>
	Private Sub ClearOverrides()

		' Remove checks from all overrides
		CHK_SolidDensityOverride.CheckState = CheckState.Unchecked
		CHK_SolidDensityOverride_CheckStateChanged(CHK_SolidDensityOverride, New System.EventArgs())

		' Clear D50 overrides
		CHK_SolidD50Override.CheckState = CheckState.Unchecked
		CHK_SolidD50Override_CheckStateChanged(CHK_SolidD50Override, New System.EventArgs())

		' Clear D85 overrides
		CHK_SolidD85Override.CheckState = CheckState.Unchecked
		CHK_SolidD85Override_CheckStateChanged(CHK_SolidD85Override, New System.EventArgs())

		' Remove overrides
		CHK_SolidBulkModulusOverride.CheckState = CheckState.Unchecked

		CHK_SolidTermVelParamOverride.CheckState = CheckState.Unchecked
		CHK_SolidTermVelParamOverride_CheckStateChanged(CHK_SolidTermVelParamOverride, New System.EventArgs())

		CHK_SolidMOverride.CheckState = CheckState.Unchecked
		CHK_SolidMOverride_CheckStateChanged(CHK_SolidMOverride, New System.EventArgs())

	End Sub

	''' <summary>
	''' Empties the typed solid values and puts the M parameter option back on calculated.
	''' </summary>
	Private Sub ClearSolidProperties()

		TXT_SolidDensity.Text = ""
		TXT_SolidD50.Text = ""
		TXT_SolidD85.Text = ""
		TXT_SolidBulkModulus.Text = ""
		TXT_SolidTermVelParam.Text = ""
		TXT_SolidM.Text = ""

		OPT_SolidMCalc_Calculated.Checked = True

	End Sub

#End Region

#Region " Closing Methods "

	''' <summary>
	''' Validates the entries when the control closes. It returns True unless the solids check
	''' fails, or CloseFormFlag has been cleared by the time the checks finish. CloseFormFlag is set
	''' to True first, so any check that clears it makes the result False.
	''' </summary>
	Private Function DataOnCloseOKSimple() As Boolean

		' Return value
		DataOnCloseOKSimple = True

		CloseFormFlag = True

		' Check solids
		Dim rSolidSpec As solidsourceEnum
		Dim mNow As Boolean = False
		rSolidSpec = CommonControls.GetOption(FRM_SolidProps, -1)
		Select Case rSolidSpec
			Case solidsourceEnum.solidsourceNone
				' Nothing specified
				' OK
			Case Else
				' Some solids are involved so check values
				If Not IsSolidsInfoOK() Then mNow = True
		End Select

		' Check Pressure Specifications
		If OPT_ConstantAmbientPressure.Checked Or OPT_SubZeroDensity.Checked Then
			' Ambient pressure is checked for both the constant ambient and sub-zero density
			' options, but the sub-zero density value is checked only for its own option.
			Junction_Mod.ChkSpecWinPress(Me.TXT_AmbientPressure, CMB_AmbientPressureUnits, "Ambient Pressure", mNow, True)
		End If

		If OPT_SubZeroDensity.Checked Then
			CommonControls.CheckParameterMagnitude(Me.TXT_SubZeroDensity, "Sub-Zero Density", 0, GlobalDeclarations.magnitudeValueTypeEnum.magvaluepositivelargerorequaltozero, 0, GlobalDeclarations.magnitudeValueTypeEnum.magvaluepositivelargerthanzero, mNow, False)
		End If


		' Reynolds Numbers
		CommonControls.CheckParameterMagnitude(Me.TXT_Laminar, "Laminar Reynolds Number", 0, GlobalDeclarations.magnitudeValueTypeEnum.magvaluepositivelargerorequaltozero, CommonNumbers.CSingle(TXT_Turbulent.Text, False, False), GlobalDeclarations.magnitudeValueTypeEnum.magvaluepositivelargerorequaltozero, mNow, False)

		' Turbulent Reynolds No must be large positive
		CommonControls.CheckParameterMagnitude(Me.TXT_Turbulent, "Turbulent Reynolds Number", 0, GlobalDeclarations.magnitudeValueTypeEnum.magvaluepositivelargerorequaltozero, 1, GlobalDeclarations.magnitudeValueTypeEnum.magvaluepositivelargerthanzero, mNow, False)


		If Not CloseFormFlag Then
			mNow = True
		End If

		If mNow Then
			' Return flag that specifies there were data specification problems
			DataOnCloseOKSimple = False
		End If

	End Function

#End Region

#Region " Fill Combo Boxes "
	''' <summary>
	''' Fills the concentration type combo with four entries whose values 0 to 3 match their
	''' positions in the list, so the SelectedIndex set below also picks the entry with that value.
	''' Errors are ignored only when EXE_Mode is true.
	''' </summary>
	Private Sub FillConcTypeCombo()
		'***************************************************************************
		'   Purpose:   To add the concentration type info
		'              to its combo box
		'   Inputs:    Nothing
		'   Outputs:   Nothing
		' ***************************************************************************
		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		With CMB_SlurryConcType
			.BindStart()
			.AFTListAdd("Grams per Liter of Mixture", 0)
			.AFTListAdd("Volume Fraction", 1)
			.AFTListAdd("Mass Fraction", 2)
			.AFTListAdd("Solids Ratio (M-solids/M-liquid)", 3)
			.BindEnd()

			' The default unit depends on mode: Jalbelia starts at Grams per Liter (value 0),
			' every other mode at Volume Fraction (value 1).
			If Workspace_Mod.SlurryMode = slurrymodeEnum.slurrymodeJalbelia Then
				.SelectedIndex = 0
			Else
				.SelectedIndex = 1
			End If

		End With


	End Sub

	''' <summary>
	''' Lists every solid in SolidsObj, starting at index 1. Each item's value is its index, so a
	''' selection leads back to SolidsObj(I). For example, with NumSolidsObjs = 3 the items get
	''' values 1, 2 and 3, and with 0 the list stays empty, which disables the database choices in
	''' the Wasp layouts.
	''' </summary>
	Private Sub FillSolidsCombo()
		'*********************************************************************
		'  Description: Formats the mineral combo
		'*********************************************************************
		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		Dim I As Integer
		With Me.CMB_SolidName

			.BindStart()
			For I = 1 To NumSolidsObjs
				.AFTListAdd(SolidsObj(I).SolidName, I)
			Next
			.BindEnd()

		End With

	End Sub
#End Region

#Region " Functions "
	''' <summary>
	''' DataOnCloseOKSimple calls this whenever the solid source is anything other than none. It
	''' reads the solid source and the calculation method, and returns True straight away when no
	''' solid source is selected.
	''' </summary>
	Private Function IsSolidsInfoOK() As Boolean

		'*********************************************************************
		'  Description:	Returns true if solids information is OK
		'*********************************************************************
		If GlobalDeclarations.EXE_Mode Then On Error Resume Next

		Dim rSolidSpec As solidsourceEnum
		Dim rCalcMeth As slurrycalcEnum
		Dim mNow As Boolean = False

		' Check solids
		rSolidSpec = CommonControls.GetOption(FRM_SolidProps, -1)
		rCalcMeth = CommonControls.GetOption(FRM_CalcMethod, -1)

		If rSolidSpec = solidsourceEnum.solidsourceNone Then
			Return True
		Else
			Return Not mNow
		End If

	End Function

#End Region

#Region " Local Properties "
	''' <summary>
	''' Gives other code in the assembly read-only access to the mvarLocalSlurryMRawData field;
	''' there is no setter, so it can only be changed inside the class.
	''' </summary>
	Friend ReadOnly Property LocalSlurryMRawData() As RawDataSet
		Get
			LocalSlurryMRawData = mvarLocalSlurryMRawData
		End Get
	End Property


#End Region


#End Region

#Region " Variables "


#End Region

End Class

#End Region

#Region " Namespace "

#End Region
