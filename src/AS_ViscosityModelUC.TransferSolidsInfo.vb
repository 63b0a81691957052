' Copies the slurry solid settings from the form's controls into CurrentFluidObj, and handles the
' buttons and check boxes that feed those controls. TransferSolidsInfo branches on the chosen
' solid source (none, user-entered or database). It writes the values into the fluid's own fields
' and into its FluidSolid member, then calls SetSolidFractions with the caller's pressure and
' temperature. The M-exponent curve-fit handler fills mvarLocalSlurryMRawData and
' LocalSlurryMRawDataUsed, and TransferSolidsInfo later reads them. For that reason the curve-fit
' dialog must run before the transfer for its raw data to reach the fluid. Several handlers return
' at once while LoadFlag is True, so setting controls during loading does not change which
' controls are enabled.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Math
Imports CommonControls

Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

#Region "Private Methods"
	''' <summary>
	''' Pressure and Temperature are used only as arguments to SetSolidFractions. Throughout, -1 is
	''' used as the "on" value of the override flags and 0 as "off", matching VB's numeric True.
	''' </summary>
	Private Sub TransferSolidsInfo(ByRef Pressure As Single, ByRef Temperature As Single)
		Dim LocalSolidType As Integer
        Dim NewVoVs As Single
		Dim LocalSolidFluidSource As solidsourceEnum
		
		' In EXE_Mode any failing statement is skipped. For example, a text box that cannot be
		' converted leaves its target field with its previous value, and the rest of the transfer
		' still runs.
		If EXE_Mode Then On Error Resume Next
		
		'Set the current value of the source in case of slurry fluid
		LocalSolidFluidSource = GetOption(FRM_SolidProps, -1)
		' The source is stored before branching, so the fluid records it even when the None branch
		' resets the solid data.
		CurrentFluidObj.FluidSolidSource = LocalSolidFluidSource
		
		'Eliminate textbox changes
		CurrentFluidObj.FluidType = GetFluidTypeFromForm
		
		'        Case None
		If LocalSolidFluidSource = solidsourceEnum.solidsourceNone Then
			' With no solid source, the solid data is reset, but the fractions are still
			' recalculated so they reflect having no solids.
			ResetSolidsObjInfo()
			CurrentFluidObj.SetSolidFractions(Pressure, Temperature)
			Exit Sub
        End If


        '        Case User
        If LocalSolidFluidSource = solidsourceEnum.solidsourceUser Then
            With CurrentFluidObj
                ' A user-entered slurry always has exactly one solid, reset at index 0.
                .NumSolidsAdded = 1
                .ResetSolidObj(0) 'because only 1 solid for slurries

                .SolidConcentrationType = CMB_SlurryConcType.SelectedItem.Value

                .SolidConcentration = CSingle(TXT_SolidAmount.Text, False, False)

                ' A solids-ratio concentration carries no units, so the units combo's text is
                ' ignored in that case.
                If .SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio Then
                    .SolidConcentrationUnits = "None"
                Else
                    .SolidConcentrationUnits = CMB_SolidConcentrationUnits.Text
                End If

                ' In the user branch every override flag is cleared, because the entered values
                ' are written straight into FluidSolid as its base data rather than as overrides.
                .OverrideSolidDensity = 0
                .NewSolidDensityValue = 0

                With .FluidSolid
                    ' Density is stored as a curve fit of type 1 with a single constant, the
                    ' entered value, and no temperature units.
                    .DensityCurveFitType = 1
                    .NumDensityCurveFitConstants = 1
                    .DensityConstant(0) = CSingle(TXT_SolidDensity.Text, False, False)
                    .DensityUnits = CMB_SolidDensityUnits.Text
                    .OverrideDensityFlag = 0
                    .CurveFitTemperatureUnits = "None"
                End With

                ' When FRM_CalcMethod is 0, both particle sizes are zeroed. Otherwise D50 is
                ' always read, and D85 is read only when FRM_MExponent selects option 1.
                If GetOption(FRM_CalcMethod, -1) = 0 Then
                    .OverrideD50 = 0
                    .OverrideD85 = 0
                    .NewD50Value = 0

                    With .FluidSolid
                        .d50 = 0
                        .d85 = 0
                        .d50d85Units = "None"
                        .OverrideD50 = 0
                        .OverrideD85 = 0
                    End With
                Else
                    .OverrideD50 = 0
                    .NewD50Value = 0
                    With .FluidSolid
                        .d50 = CSingle(TXT_SolidD50.Text, False, False)
                        .d50d85Units = CMB_SolidD50Units.Text
                        .OverrideD50 = 0
                    End With

                    If GetOption(FRM_MExponent, -1) = 1 Then
                        .OverrideD85 = 0
                        .NewD85Value = 0
                        With .FluidSolid
                            .d85 = CSingle(TXT_SolidD85.Text, False, False)
                            ' D50 and D85 share the single d50d85Units field, which at this point
                            ' takes the D85 combo's units.
                            .d50d85Units = CMB_SolidD85Units.Text
                            .OverrideD85 = 0
                        End With
                    Else
                        .OverrideD85 = 0
                        .NewD85Value = 0
                        With .FluidSolid
                            .d85 = 0
                            .OverrideD85 = 0
                        End With
                    End If
                End If

                .OverrideSolidBulkModulus = 0
                .NewSolidBulkModulusValue = 0

                With .FluidSolid
                    .BulkModulusCurveFitType = 1
                    .NumBulkModulusCurveFitConstants = 1
                    .BulkModulusConstant(0) = CSingle(TXT_SolidBulkModulus.Text, False, False)
                    .BulkModulusUnits = CMB_SolidBulkModulusUnits.Text
                    .OverrideBulkModulusFlag = 0
                    .CurveFitTemperatureUnits = "None"
                End With

                .OverrideVoVs = 0
                .NewVoVsValue = 0

                'Added K option
                With .FluidSolid
                    ' The K option is encoded by sign. For example, 0.8 entered with K selected is
                    ' stored as VoVs = -0.8, while the same entry without K stays 0.8.
                    NewVoVs = CSingle(TXT_SolidTermVelParam.Text, False, False)
                    If OPT_TermVelParam_K.Checked = True Then
                        NewVoVs = -NewVoVs
                    End If
                    .VoVs = NewVoVs
                    .OverrideVoVs = 0
                End With

                .OverrideMExponent = 0
                ' Semi-empirical mode uses a positive TXT_SolidM value when there is one and
                ' otherwise falls back to GetSpecialOutputFlags(3, False). PBM and any other
                ' option store -1.
                Select Case GetOption(FRM_MExponent, -1)
                    Case 0 'options.semiempirical
                        If CSingle(TXT_SolidM.Text, False, False) > 0 Then
                            .NewMExponentValue = CSingle(TXT_SolidM.Text, False, False)
                        Else
                            .NewMExponentValue = GetSpecialOutputFlags(3, False)
                        End If
                    Case 1 'PBM
                        .NewMExponentValue = -1
                    Case Else
                        .NewMExponentValue = -1
                End Select

                .FluidSolid.MExponent = .NewMExponentValue
                .FluidSolid.OverrideMExponent = 0

                ' Raw curve-fit data is attached only when a fit with at least two points was
                ' accepted and M is positive. For example, PBM sets M to -1, so any earlier raw
                ' data is cleared.
                If LocalSlurryMRawDataUsed = 1 And .NewMExponentValue > 0 Then
                    .FluidSolid.MRawDataUsed = LocalSlurryMRawDataUsed
                    .FluidSolid.MRawData.CopyMeFrom(mvarLocalSlurryMRawData)
                Else
                    .FluidSolid.ClearMRawData()
                End If

                ' Fractions are recalculated only after density, sizes, bulk modulus, VoVs and M
                ' have been written. The viscosity, Vsm, Mu_s and BedCb settings are written after
                ' this call.
                .SetSolidFractions(Pressure, Temperature)

                ' The simple form and Jalbelia mode read the simple viscosity controls, and every
                ' other case reads the advanced ones. An override applies only when its box is
                ' checked and the value is positive, so a checked box containing 0 turns the
                ' override off.
                If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Or SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                    If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SlurryViscosity.Text, False, False) > 0 Then
                        .OverrideViscosity = -1
                        .NewViscosity = CSingle(TXT_SlurryViscosity.Text, False, False)
                        .NewViscosityUnits = CMB_SlurryViscosityUnits.Text
                    Else
                        .OverrideViscosity = 0
                        .NewViscosityUnits = "None"
                    End If
                Else
                    If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SlurryViscosityAdv.Text, False, False) > 0 Then
                        .OverrideViscosity = -1
                        .NewViscosity = CSingle(TXT_SlurryViscosityAdv.Text, False, False)
                        .NewViscosityUnits = CMB_ViscosityUnits.Text
                    Else
                        .OverrideViscosity = 0
                        .NewViscosityUnits = "None"
                    End If
                End If

                ' Combo index 0 stores the code -1, index 1 stores -2, and index 2 stores the
                ' typed value with its units. Any other index, such as -1 with nothing selected,
                ' leaves VsmValue and VsmUnits as they were.
                Select Case CMB_VSMCalcMethod.SelectedIndex
                    Case 0
                        .VsmValue = -1
                        .VsmUnits = "None"
                    Case 1
                        .VsmValue = -2
                        .VsmUnits = "None"
                    Case 2
                        .VsmValue = CSingle(TXT_VsmValue.Text, False, False)
                        .VsmUnits = CMB_VsmUnits.Text
                    Case Else

                End Select

                ' Mu_s is taken only in the minimal calculation method and only from a non-empty
                ' box. In every other case it stays 0.
                .Mu_s = 0
                If OPT_SlurryCalcMethod_Minimal.Checked = True Then
                    If Not String.IsNullOrEmpty(TXT_Mus.Text) Then
                        .Mu_s = CSingle(TXT_Mus.Text, False, False)
                    End If
                End If

                ' BedCb is the counterpart of Mu_s: it is read only when the minimal method is not
                ' selected, so at most one of the two is non-zero.
                .BedCb = 0
                .BedCbUnits = "None"
                If OPT_SlurryCalcMethod_Minimal.Checked = False Then
                    If Not String.IsNullOrEmpty(TXT_BedCb.Text) Then
                        .BedCb = CSingle(TXT_BedCb.Text, False, False)
                        .BedCbUnits = CMB_BedCbUnits.Text
                    End If
                End If

            End With
            Exit Sub
        End If

        '        Case Database
        If LocalSolidFluidSource = solidsourceEnum.solidsourceDatabase Then
            ' With nothing selected, the solid type becomes -1. The test below requires a value
            ' above 0, so a selected item whose Value is 0 is also treated as having no solid.
            If CMB_SolidName.SelectedIndex >= 0 Then
                LocalSolidType = CMB_SolidName.SelectedItem.Value
            Else
                LocalSolidType = -1
            End If
            With CurrentFluidObj
                If LocalSolidType > 0 Then
                    .NumSolidsAdded = 1

                    ' The selected database solid's Value is passed to ResetSolidObj, unlike the
                    ' user branch, which always passes 0.
                    .ResetSolidObj(LocalSolidType)

                    .SolidConcentrationType = CMB_SlurryConcType.SelectedItem.Value

                    .SolidConcentration = CSingle(TXT_SolidAmount.Text, False, False)

                    If .SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio Then
                        .SolidConcentrationUnits = "None"
                    Else
                        .SolidConcentrationUnits = CMB_SolidConcentrationUnits.Text
                    End If

                    ' Database values stand unless an override box is checked and its entry is
                    ' positive. An active override is copied both to the fluid's New* fields and
                    ' to FluidSolid's override fields, while an inactive one zeroes them and sets
                    ' the units to "None".
                    If CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SolidDensity.Text, False, False) > 0 Then
                        .OverrideSolidDensity = -1
                        .NewSolidDensityValue = CSingle(TXT_SolidDensity.Text, False, False)
                        .NewSolidDensityUnits = CMB_SolidDensityUnits.Text
                        .FluidSolid.OverrideDensityFlag = -1
                        .FluidSolid.OverrideDensityValue = .NewSolidDensityValue
                        .FluidSolid.OverrideDensityUnits = .NewSolidDensityUnits
                    Else
                        .OverrideSolidDensity = 0
                        .NewSolidDensityValue = 0
                        .NewSolidDensityUnits = "None"
                        .FluidSolid.OverrideDensityFlag = 0
                        .FluidSolid.OverrideDensityUnits = "None"
                    End If

                    ' Unlike density and bulk modulus, which have separate override value fields,
                    ' the D50 override is written directly into FluidSolid.d50. D85 below follows
                    ' the same pattern.
                    If CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SolidD50.Text, False, False) > 0 Then
                        .OverrideD50 = -1
                        .NewD50Value = CSingle(TXT_SolidD50.Text, False, False)
                        .NewD50Units = CMB_SolidD50Units.Text
                        .FluidSolid.OverrideD50 = -1
                        .FluidSolid.d50 = .NewD50Value
                        .FluidSolid.OverrideD50Units = .NewD50Units
                    Else
                        .OverrideD50 = 0
                        .NewD50Value = 0
                        .NewD50Units = "None"
                        .FluidSolid.OverrideD50 = 0
                        .FluidSolid.OverrideD50Units = "None"
                    End If

                    If CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SolidD85.Text, False, False) > 0 Then
                        .OverrideD85 = -1
                        .NewD85Value = CSingle(TXT_SolidD85.Text, False, False)
                        .NewD85Units = CMB_SolidD85Units.Text
                        .FluidSolid.OverrideD85 = -1
                        .FluidSolid.d85 = .NewD85Value
                        .FluidSolid.OverrideD85Units = .NewD85Units
                    Else
                        .OverrideD85 = 0
                        .NewD85Value = 0
                        .NewD85Units = "None"
                        .FluidSolid.OverrideD85 = 0
                        .FluidSolid.OverrideD85Units = "None"
                    End If

                    If CHK_SolidBulkModulusOverride.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SolidBulkModulus.Text, False, False) > 0 Then
                        .OverrideSolidBulkModulus = -1
                        .NewSolidBulkModulusValue = CSingle(TXT_SolidBulkModulus.Text, False, False)
                        .NewSolidBulkModulusUnits = CMB_SolidBulkModulusUnits.Text
                        .FluidSolid.OverrideBulkModulusFlag = -1
                        .FluidSolid.OverrideBulkModulusValue = .NewSolidBulkModulusValue
                        .FluidSolid.OverrideBulkModulusUnits = .NewSolidBulkModulusUnits
                    Else
                        .OverrideSolidBulkModulus = 0
                        .NewSolidBulkModulusValue = 0
                        .NewSolidBulkModulusUnits = "None"
                        .FluidSolid.OverrideBulkModulusFlag = 0
                        .FluidSolid.OverrideBulkModulusUnits = "None"
                    End If

                    ' The VoVs override requires only a non-zero entry, not a positive one, and
                    ' the K negation is applied after that test. For example, 0.5 with K checked
                    ' becomes -0.5.
                    NewVoVs = CSingle(TXT_SolidTermVelParam.Text, False, False)

                    If CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Checked And NewVoVs <> 0 Then
                        .OverrideVoVs = -1
                        If OPT_TermVelParam_K.Checked = True Then
                            NewVoVs = -NewVoVs
                        End If
                        .NewVoVsValue = NewVoVs
                        .FluidSolid.OverrideVoVs = -1
                        .FluidSolid.VoVs = .NewVoVsValue
                    Else
                        .OverrideVoVs = 0
                        .NewVoVsValue = 0
                        .FluidSolid.OverrideVoVs = 0
                    End If

                    ' With the M override checked, FluidSolid is marked overridden in every mode
                    ' and receives the same M value chosen as in the user branch. Without it, M is
                    ' set to -1 and any raw data is cleared.
                    If CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                        .OverrideMExponent = -1
                        Select Case GetOption(FRM_MExponent, -1)
                            Case 0 'options.semiempirical
                                If CSingle(TXT_SolidM.Text, False, False) > 0 Then
                                    .NewMExponentValue = CSingle(TXT_SolidM.Text, False, False)
                                    .FluidSolid.OverrideMExponent = -1
                                    .FluidSolid.MExponent = .NewMExponentValue
                                Else
                                    .NewMExponentValue = GetSpecialOutputFlags(3, False)
                                    .FluidSolid.OverrideMExponent = -1
                                    .FluidSolid.MExponent = .NewMExponentValue
                                End If
                            Case 1 'PBM
                                .NewMExponentValue = -1
                                .FluidSolid.OverrideMExponent = -1
                                .FluidSolid.MExponent = .NewMExponentValue
                            Case Else
                                .NewMExponentValue = -1
                                .FluidSolid.OverrideMExponent = -1
                                .FluidSolid.MExponent = .NewMExponentValue
                        End Select

                        If LocalSlurryMRawDataUsed = 1 And .NewMExponentValue > 0 Then
                            .FluidSolid.MRawDataUsed = LocalSlurryMRawDataUsed
                            .FluidSolid.MRawData.CopyMeFrom(mvarLocalSlurryMRawData)
                        Else
                            .FluidSolid.ClearMRawData()
                        End If
                    Else
                        .OverrideMExponent = 0
                        .NewMExponentValue = -1
                        .FluidSolid.OverrideMExponent = 0
                        .FluidSolid.ClearMRawData()
                    End If

                    ' As in the user branch, fractions are recalculated after the solid properties
                    ' and before the viscosity override is read.
                    .SetSolidFractions(Pressure, Temperature)

                    ' Jalbelia mode uses the simple viscosity controls even on the advanced form.
                    ' The user-source branch applies the same rule.
                    If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Or SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                        If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SlurryViscosity.Text, False, False) > 0 Then
                            .OverrideViscosity = -1
                            .NewViscosity = CSingle(TXT_SlurryViscosity.Text, False, False)
                            .NewViscosityUnits = CMB_SlurryViscosityUnits.Text
                        Else
                            .OverrideViscosity = 0
                            .NewViscosityUnits = "None"
                        End If
                    Else
                        If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SlurryViscosityAdv.Text, False, False) > 0 Then
                            .OverrideViscosity = -1
                            .NewViscosity = CSingle(TXT_SlurryViscosityAdv.Text, False, False)
                            .NewViscosityUnits = CMB_ViscosityUnits.Text
                        Else
                            .OverrideViscosity = 0
                            .NewViscosityUnits = "None"
                        End If
                    End If

                Else
                    ' When no database solid is selected, the solid data is reset. The Vsm, Mu_s
                    ' and BedCb steps below are still outside this If, so they run in either case.
                    ResetSolidsObjInfo()
                End If

                Select Case CMB_VSMCalcMethod.SelectedIndex
                    Case 0
                        .VsmValue = -1
                        .VsmUnits = "None"
                    Case 1
                        .VsmValue = -2
                        .VsmUnits = "None"
                    Case 2
                        .VsmValue = CSingle(TXT_VsmValue.Text, False, False)
                        .VsmUnits = CMB_VsmUnits.Text
                    Case Else

                End Select

                .Mu_s = 0
                If OPT_SlurryCalcMethod_Minimal.Checked = True Then
                    If Not String.IsNullOrEmpty(TXT_Mus.Text) Then
                        .Mu_s = CSingle(TXT_Mus.Text, False, False)
                    End If
                End If

                .BedCb = 0
                .BedCbUnits = "None"
                If OPT_SlurryCalcMethod_Minimal.Checked = False Then
                    If Not String.IsNullOrEmpty(TXT_BedCb.Text) Then
                        .BedCb = CSingle(TXT_BedCb.Text, False, False)
                        .BedCbUnits = CMB_BedCbUnits.Text
                    End If
                End If

            End With
            Exit Sub
        End If

        ' Reached only when the source matches none of the three handled values, and it clears the
        ' solid data.
        ResetSolidsObjInfo()

    End Sub
#End Region
    ''' <summary>
    ''' The current solid name is kept so it can be reselected once the database dialog closes and
    ''' the combo has been refilled. An empty name skips the reselection.
    ''' </summary>
    Private Sub BTN_EditSolidDB_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_EditSolidDB.Click
        Dim SolidName As String
        SolidName = CMB_SolidName.Text

        With New DBManage_Solids_Form
            .ShowDialog(Me)
            .Dispose()
        End With

        'Repopulate in case changes to database
        FillSolidsCombo()
        If Not EmptyString(SolidName) Then
            Change_ComboBox_ListIndex(CMB_SolidName, SolidName, False, False, False)
        End If
    End Sub
    ''' <summary>
    ''' SearchChempak works on a local variable, and whatever that variable holds afterwards is
    ''' assigned back to LVW_AvailableFluids before focusing it.
    ''' </summary>
    Private Sub BTN_Search_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_Search.Click
        Dim LocalLVW As System.Windows.Forms.ListView

        If EXE_Mode Then On Error Resume Next
        LocalLVW = LVW_AvailableFluids
        SearchChempak(LocalLVW)
        LVW_AvailableFluids = LocalLVW
        With LVW_AvailableFluids
            If .Enabled = True And .Visible = True Then
                .Focus()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Checks run in order: temperature present, temperature within range, concentration, then
    ''' solids information. Only if all pass is the slurry property data transferred. While loading,
    ''' a missing temperature exits silently instead of showing a message.
    ''' </summary>
    Private Sub BTN_CalcSlurryProps_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_CalcSlurryProps.Click
        Dim UserResponse As System.Windows.Forms.DialogResult
        Dim TempTemp As Single
        Dim ErrorText As String

        If String.IsNullOrEmpty(TXT_SimpleTemperature.Text) Then
            If LoadFlag = True Then
                Exit Sub
            Else
                ErrorText = "First enter a Temperature."
                ShowMessage(ErrorText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                With TXT_SimpleTemperature
                    If .Enabled = True And .Visible = True Then
                        .Focus()
                    End If
                End With
                Exit Sub
            End If
        End If

        'Check temp range
        TempTemp = ConvertTemperature(CSingle(TXT_SimpleTemperature.Text, False, False), CMB_SimpleTemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)

        ' The entry is first converted to the fluid's temperature units. For example, with a range
        ' of 0 to 100 in those units, an entry of 120 prompts the user, and answering No clears
        ' the displayed properties.
        If TempTemp < CurrentFluidObj.MinTemp Or TempTemp > CurrentFluidObj.MaxTemp Then
            ErrorText = FluidIndVarText(CurrentFluidObj.IndependentVariableType, True, 0) & " is outside range of " & LBL_SimpleTempRange.Text & ". Do you want to calculate properties anyway?"
            UserResponse = ShowMessage(ErrorText, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button2, Nothing, 0)
            If UserResponse = System.Windows.Forms.DialogResult.No Then
                ClearProperties()
                Exit Sub
            End If
        End If

        If Not IsConcentrationOK() Then Exit Sub
        If Not IsSolidsInfoOK() Then Exit Sub

        TransferSimpleSlurryPropertyData()
        If CloseFormFlag = False Then Exit Sub

    End Sub

    ''' <summary>
    ''' Option value 1 of this control's option group marks the slurry as water-based for the
    ''' curve-fit dialog. Results are kept only when the dialog returns OK.
    ''' </summary>
    Private Sub BTN_SlurryCalcM_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_SlurryCalcM.Click
        Dim answer As DialogResult

        With New SSLMParamCurveFit_Form
            If GetOption(Me, -1) = 1 Then
                .IsWaterSlurry = True
            Else
                .IsWaterSlurry = False
            End If
            .ShowSlurryForm(Me)
            answer = .ShowDialog
            If answer = Windows.Forms.DialogResult.OK Then
                mvarLocalSlurryMRawData.CopyMeFrom(.RawDataObj)
                ' A fit needs two or more points to be used. With a single point the used flag is
                ' 0, so TransferSolidsInfo will clear the raw data rather than attach it.
                If mvarLocalSlurryMRawData.NumDataPoints >= 2 Then
                    LocalSlurryMRawDataUsed = 1
                Else
                    LocalSlurryMRawDataUsed = 0
                End If
                ' The fitted M is shown formatted to three digits, so TransferSolidsInfo later
                ' reads this rounded text back through TXT_SolidM.
                TXT_SolidM.Text = FormattedNumber(.SolidM, .SolidM, .SolidM, 3)
            End If
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Restores the default alias on the fluid and mirrors it into the alias text box.
    ''' </summary>
    Private Sub BTN_SlurryResetAlias_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_SlurryResetAlias.Click
        With CurrentFluidObj
            .FluidNameAlias = "Water slurry"
            TXT_SlurryAlias.Text = .FluidNameAlias
        End With
    End Sub
    ''' <summary>
    ''' The shared variable-G table is edited in a dialog and written back into
    ''' SystemData.VariableGTable only when the dialog returns OK.
    ''' </summary>
    Private Sub BTN_VariableG_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_VariableG.Click
        Dim LocalResult As DialogResult
        Dim TableForm As New General_Table_Form

        With TableForm
            .ShowVariableG(SystemData.VariableGTable)
            LocalResult = .ShowDialog()
            If LocalResult = System.Windows.Forms.DialogResult.OK Then
                With TableForm
                    .XferGridRawData(SystemData.VariableGTable, 1, 1)
                End With
            End If
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' In Jalbelia mode, checking the override enables the simple viscosity box and its units combo
    ''' and disables CMB_ViscosityUnits, and unchecking reverses this. In other modes, unchecking
    ''' also empties the text, so the transfer sees no value.
    ''' </summary>
    Private Sub CHK_SlurryViscosityOverride_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_SlurryViscosityOverride.CheckStateChanged
        If LoadFlag = True Then Exit Sub

        If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then

            ' In Jalbelia mode only one of the two viscosity unit combos is enabled at a time.
            If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                EnableTextBox(TXT_SlurryViscosity, True, False, False)
                EnableUnitComboBox(CMB_SlurryViscosityUnits, True, False)
                EnableUnitComboBox(CMB_ViscosityUnits, False, True)
            Else
                EnableTextBox(TXT_SlurryViscosity, False, False, False)
                EnableUnitComboBox(CMB_SlurryViscosityUnits, False, True)
                EnableUnitComboBox(CMB_ViscosityUnits, True, False)
            End If

        Else

            If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                EnableTextBox(TXT_SlurryViscosity, True, False, False)
                ChangeTextBoxEditing(True, TXT_SlurryViscosity)
            Else
                TXT_SlurryViscosity.Text = ""
                EnableTextBox(TXT_SlurryViscosity, False, False, False)
                ChangeTextBoxEditing(False, TXT_SlurryViscosity)
            End If

        End If

        ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' The enablement toggle applies only when the solid-properties option is 2. Unchecking locks
    ''' D50 and calls LoadSolidProperties with the D50 selector, while checking unlocks the box and
    ''' its units combo for editing.
    ''' </summary>
    Private Sub CHK_SolidD50Override_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_SolidD50Override.CheckStateChanged
        If LoadFlag = True Then Exit Sub

        If GetOption(FRM_SolidProps, -1) = 2 Then

            If CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                EnableTextBox(TXT_SolidD50, False, False, False)
                ChangeTextBoxEditing(False, TXT_SolidD50)
                CMB_SolidD50Units.Enabled = False
                LoadSolidProperties(solidsPropertyEnum.solidsPropertyD50)
            Else
                EnableTextBox(TXT_SolidD50, True, False, False)
                ChangeTextBoxEditing(True, TXT_SolidD50)
                CMB_SolidD50Units.Enabled = True
            End If

        End If

        ToggleHighlightTwice()

    End Sub

End Class
