' Copies the fluid and slurry definition entered on this control into the shared SystemData
' object. It reads a different set of text boxes and combos depending on the display mode, the
' slurry mode and the selected fluid type, and builds a new viscosity model from the chosen model
' number. Nothing is transferred unless CalculateFluidProperties succeeds first. When the control
' defines the system fluid, the result is pushed to every pipe in PipeObj and may add project
' fluids; when it serves one tree pipe or conditions, LocalPipeObj takes the edits, SystemData is
' restored from SaveSystemData, and only ProjectFluid entries change. At the end SaveSystemData is
' overwritten from SystemData and SyncInternalData runs, except on the cancel exits; Option
' Compare Text makes every string = and <> here case-insensitive, including the fluid name checks.
Option Compare Text

Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

#Region "Transfer Data To System Properties"
    'generic subroutine to transfer data from form to system data.
    Friend Sub TransferSystemData(ByRef CancelXfer As Boolean)

        ' Used only by the new-mixture-name prompt, which is shown again through this same
        ' instance until a non-blank name is entered.
        Dim dspFormB As New General_Textbox_Form
        ' Holds the dialog prompt texts and, later, the trimmed mixture name the user types.
        Dim RetVar As String
        Dim Index As Integer
        Dim StmThermoType As stmcalcThermo
        Dim i As Integer
        Dim FluidCounter As Integer
        Dim IDNumber As Integer
        Dim AppendAmt As Integer
        Dim ID As String
        Dim EnteredTemp, EnteredPressure As Double
        Dim FluidChanged As Integer
        Dim UseAdvancedSlurryProp As Boolean

        ' In EXE_Mode a runtime error skips to the next statement instead of stopping the routine.
        ' Examples are CSingle failing on a malformed entry or a combo with no selected item.
        ' SystemData can then be left partly filled; outside that mode the error reaches the
        ' caller.
        If EXE_Mode Then On Error Resume Next

        Index = 0
        ' Reset so the caller sees True only when the user cancels the shared-fluid dialog further
        ' down; the other early exit, after cancelling the name prompt, leaves it False.
        CancelXfer = False
        'first we need to check to see if we can get the fluid property data from whereever it's
        'from. Strings will be spaces in the text array that are not used. Passed parameters should be used
        'when possible to avoid unwanted changes on screen.

        Dim CurrentSlurryMode As slurrymodeEnum = SlurryMode()

        ' If the properties cannot be calculated, the routine falls through to the end and leaves
        ' SystemData, SaveSystemData and the pipes untouched. CancelXfer stays False, so the flag
        ' alone does not tell the caller whether anything was transferred.
        If CalculateFluidProperties(False) Then

            ' Simple slurry mode reads only the TXT_Slurry* and TXT_SimpleTemperature fields and
            ' forces a constant-property setup; every other display mode takes the custom path,
            ' which depends on fluid type and form usage.
            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then

                ' Mixtures on the current fluid are cleared before the simple slurry data is
                ' transferred, so the simple path starts from a fluid holding no mixture
                ' components.
                CurrentFluidObj.ClearAllMixtures()

                Call TransferSimpleSlurryPropertyData()

                With SystemData

                    .SlurryType = slrSlurryTypeEnum.slurrytypeSimple


                    ' The selected option of the FRM_CalcMethod group becomes the stored
                    ' calculation method; the settling branch of the custom path repeats the same
                    ' lookup.
                    .SlurryCalcMethod = CType(GetOption(FRM_CalcMethod, -1), Integer)
                    ' In this branch the slurry is stored as constant properties with no Chempak
                    ' phase and no heat transfer. The non-Newtonian K correction is off and
                    ' turbulent ATKF is disabled. Only the selected non-Newtonian junction list
                    ' and the ATKF method choice are still recorded.
                    .VariableProperties = 0

                    .ConstantDensity = -1

                    .ChempakPhase = 0
                    .HeatXferAvailable = 0
                    .KCorrectForNonnewtonian = False
                    .KCorrectForNonnewtonianApplied = False
                    .KCorrectForNonnewtonianJctsUsed = ReturnSelectedNonNewtonianJcts()

                    .UseATKFInTurbulent = False
                    .ATKFMethod = ATKFMethodEnum.atkfImproved


                    ' The saved project fluid count is copied back only when it is positive, so a
                    ' saved copy holding zero fluids never resets the count already in SystemData.
                    If SaveSystemData.NumberOfProjectFluids > 0 Then .NumberOfProjectFluids = SaveSystemData.NumberOfProjectFluids

                    ' Each property follows the same rule: a filled text box sets the value and
                    ' takes its units from the paired combo. An empty box leaves the previous
                    ' value in place and only sets the units to "None". For example, a blank
                    ' viscosity field keeps the old Viscosity number but marks ViscosityUnits
                    ' "None".
                    If Not String.IsNullOrEmpty(TXT_SlurryDensity.Text) Then
                        .Density = CSingle(TXT_SlurryDensity.Text, False, False)
                        .DensityUnits = CMB_SlurryDensityUnits.Text
                    Else
                        .DensityUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_SlurryViscosity.Text) Then
                        .Viscosity = CSingle(TXT_SlurryViscosity.Text, False, False)
                        .ViscosityUnits = CMB_SlurryViscosityUnits.Text
                    Else
                        .ViscosityUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_SlurryVP.Text) Then
                        .VaporPressure = CSingle(TXT_SlurryVP.Text, False, False)
                        .VaporPressureUnits = CMB_SlurryVPUnits.Text
                    Else
                        .VaporPressureUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_SlurryBulkModulus.Text) Then
                        .BulkModulus = CSingle(TXT_SlurryBulkModulus.Text, False, False)
                        .BulkModulusUnits = CMB_SlurryBulkModulusUnits.Text
                    Else
                        .BulkModulusUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_SimpleTemperature.Text) Then
                        .Temperature = CSingle(TXT_SimpleTemperature.Text, False, False)
                        .TemperatureUnits = CMB_SimpleTemperatureUnits.Text
                    Else
                        .TemperatureUnits = "None"
                    End If

                    ' The simple slurry screen has no pressure entry, so pressure units are marked
                    ' "None" and the stored Pressure number is left as it was.
                    .PressureUnits = "None"

                    ' A new ViscosityModel replaces the old one, so constants, units and NSL data
                    ' from a previously chosen model cannot carry over into the new selection.
                    .ViscosityData = Nothing
                    .ViscosityData = New ViscosityModel

                    With .ViscosityData

                        ' The model number is the Value of the selected slurry model item,
                        ' converted to Integer.
                        .aes = CInt(CMB_SlurryModel.SelectedItem.Value)

                        ' The scale-data flag is cleared on every transfer. In the custom path
                        ' only viscosity model 6 sets it back to -1, and the tree-pipe branch
                        ' tests it before saving scale-up changes.
                        CurrentFluidObj.NSLScaleDataUsed = 0

                        ' Models 5 and 7 flag advanced slurry properties only for a standard fluid
                        ' with at least one solid added and a positive solid mass fraction; And
                        ' evaluates both conditions because it does not short-circuit.
                        Select Case .aes

                            Case 5, 7

                                UseAdvancedSlurryProp = False

                                With CurrentFluidObj
                                    If .FluidType = FluidTypeEnum.StandardFluid Then
                                        If .NumSolidsAdded > 0 And .SolidMassFraction > 0 Then UseAdvancedSlurryProp = True
                                    End If
                                End With

                        End Select

                    End With

                    Call RemoveUnusedProjectFluids()

                End With

            Else

                With SystemData

                    ' The custom property data is transferred first, with CloseFormFlag passed in.
                    ' The slurry type, fluid type and property fields below are then written on
                    ' top of whatever that call left in SystemData.
                    Call TransferCustomPropertyData(CloseFormFlag)

                    'save the fluid mode private variable
                    If CurrentSlurryMode = slurrymodeEnum.slurrymodeSettling Then
                        ' In settling mode the Advanced radio button decides the slurry type, and
                        ' the calculation method comes from the option group. Alcoa mode stores
                        ' advanced with the detailed method, and any other mode stores not-set
                        ' with the detailed method.
                        If OPT_SlurryType_Advanced.Checked Then
                            .SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved
                        Else
                            .SlurryType = slrSlurryTypeEnum.slurrytypeNotSet
                        End If

                        .SlurryCalcMethod = CType(GetOption(FRM_CalcMethod, -1), Integer)
                    Else
                        If CurrentSlurryMode = slurrymodeEnum.slurrymodeAlcoa Then
                            .SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved
                            .SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed
                        Else
                            .SlurryType = slrSlurryTypeEnum.slurrytypeNotSet
                            .SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed
                        End If
                    End If


                    ' The fluid type is read from the form, but an empty project fluid tree forces
                    ' UserSpecified, so the later per-type branches take the user-specified path.
                    CurrentFluidObj.FluidType = GetFluidTypeFromForm()


                    'if the treeview is empty, then set to other and reset
                    If TVW_ProjectFluids.Nodes.Count = 0 Then CurrentFluidObj.FluidType = FluidTypeEnum.UserSpecified

                    'if constant then set fluid name (etc)
                    If CInt(GetOption(FRM_Constant, -1)) = fluidVariablePropertiesEnum.fluidVariablePropertiesConstant Then

                        ' With constant properties, every pipe from 1 to MaxPipeIndex whose
                        ' density units are missing is marked undefined. The pipe, transient and
                        ' valve transient menu checks are cleared, along with the checklist flags
                        ' for pipes and transient control. With MaxPipeIndex 0 the loop does not
                        ' run.
                        Index = MaxPipeIndex
                        For i = 1 To Index

                            'if the units do not exist then  stop so it will use old data
                            If Not UnitsExist(PipeObj(i).FluidDensityUnits) Then
                                PipeObj(i).Defined = False
                                FORMMDI.MNU_ANALYSIS_Pipes.Checked = False
                                FORMMDI.MNU_ANALYSIS_Transients.Checked = False
                                ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListSectionPipes, True)
                                FORMMDI.MNU_ANALYSIS_ValveTransient.Checked = False
                                ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListTransientControl, True)
                            End If

                        Next i

                        Index = MaxPipeIndex
                        ' The viscosity-units pass is narrower: a pipe with no viscosity units is
                        ' marked undefined and only the pipes menu check is cleared. Both
                        ' statements after the colon belong to the single-line If.
                        For i = 1 To Index

                            If Not UnitsExist(PipeObj(i).FluidViscosityUnits) Then PipeObj(i).Defined = False : FORMMDI.MNU_ANALYSIS_Pipes.Checked = False

                        Next i

                    End If

                    ' ChempakPhase is zeroed before the type dispatch, so a type that does not set
                    ' it cannot keep a phase from an earlier Chempak definition.
                    .ChempakPhase = 0

                    Select Case CurrentFluidObj.FluidType

                        Case FluidTypeEnum.UserSpecified

                            ' A user-specified fluid needs at least one project fluid slot, so a
                            ' count of zero is raised to 1. The name comes from the cleaned alias
                            ' text or defaults to "User Specified", and the alias is then set
                            ' equal to the name.
                            If .NumberOfProjectFluids = 0 Then .NumberOfProjectFluids = 1

                            If Not String.IsNullOrEmpty(TXT_Alias.Text) Then

                                CurrentFluidObj.FluidName = Clean_String(TXT_Alias.Text, Nothing)
                            Else
                                CurrentFluidObj.FluidName = "User Specified"
                            End If
                            CurrentFluidObj.FluidNameAlias = CurrentFluidObj.FluidName

                            Call ResetSolidsObjInfo()

                        Case FluidTypeEnum.StandardFluid

                            Call SaveStandardFluid()

                        Case FluidTypeEnum.Chempak

                            .ChempakPhase = 0

                            ' Chempak properties are recalculated only in settling slurry mode; in
                            ' other modes only the save runs.
                            SaveChempakFluid()

                            If IsSettlingSlurryMode() Then

                                CalculateChempakProps()

                            End If

                        Case FluidTypeEnum.StmASME, FluidTypeEnum.StmNist


                            .ChempakPhase = 0

                            ' Steam fluids are saved through the standard-fluid routine. Their
                            ' temperature limits are then replaced with TempMaxTemperature and
                            ' TempMinTemperature, and their temperature units with the
                            ' application's units for the steam temperature calculation.
                            SaveStandardFluid()
                            With CurrentFluidObj
                                .MaxTemp = TempMaxTemperature
                                .MinTemp = TempMinTemperature
                                .TemperatureUnits = GetAppUnitsForStmCalc(stmcalcPropEnum.stmcalcTemperature)

                            End With

                        Case FluidTypeEnum.Baker, FluidTypeEnum.Alcoa

                            ' Baker and Alcoa fluids go through the Bayer transfer with False
                            ' passed; this branch makes no ChempakPhase change of its own.
                            Call TransferBayerPropertyData(False)

                        Case FluidTypeEnum.REFPROP, FluidTypeEnum.EntrainedAir

                            .ChempakPhase = 0

                            ' REFPROP and entrained-air fluids are saved, and their properties are
                            ' recalculated for the form only in settling slurry mode.
                            SaveRefPropFluid()

                            If IsSettlingSlurryMode() Then

                                Call CalculateRefPropPropsForForm()

                            End If

                    End Select

                    ' Settling slurries of any type except user-specified read the *Adv text
                    ' boxes, while everything else reads the plain boxes. Both sets share the same
                    ' unit combos, so the units stored belong to whichever set is read. The
                    ' empty-box rule matches the simple path.
                    If CurrentSlurryMode = slurrymodeEnum.slurrymodeSettling And CurrentFluidObj.FluidType <> FluidTypeEnum.UserSpecified Then

                        If Not String.IsNullOrEmpty(TXT_SlurryDensityAdv.Text) Then
                            .Density = CSingle(TXT_SlurryDensityAdv.Text, False, False)
                            .DensityUnits = CMB_DensityUnits.Text
                        Else
                            .DensityUnits = "None"
                        End If

                        If Not String.IsNullOrEmpty(TXT_SlurryViscosityAdv.Text) Then
                            .Viscosity = CSingle(TXT_SlurryViscosityAdv.Text, False, False)
                            .ViscosityUnits = CMB_ViscosityUnits.Text
                        Else
                            .ViscosityUnits = "None"
                        End If
                        If Not String.IsNullOrEmpty(TXT_SlurryVaporPressureAdv.Text) Then
                            .VaporPressure = CSingle(TXT_SlurryVaporPressureAdv.Text, False, False)
                            .VaporPressureUnits = CMB_VaporPressureUnits.Text
                        Else
                            .VaporPressureUnits = "None"
                        End If

                        If Not String.IsNullOrEmpty(TXT_SlurryBulkModulusAdv.Text) Then
                            .BulkModulus = CSingle(TXT_SlurryBulkModulusAdv.Text, False, False)
                            .BulkModulusUnits = CMB_BulkModulusUnits.Text
                        Else
                            .BulkModulusUnits = "None"
                        End If

                    Else

                        If Not String.IsNullOrEmpty(TXT_Density.Text) Then
                            .Density = CSingle(TXT_Density.Text, False, False)
                            .DensityUnits = CMB_DensityUnits.Text
                        Else
                            .DensityUnits = "None"
                        End If
                        If Not String.IsNullOrEmpty(TXT_Viscosity.Text) Then
                            .Viscosity = CSingle(TXT_Viscosity.Text, False, False)
                            .ViscosityUnits = CMB_ViscosityUnits.Text
                        Else
                            .ViscosityUnits = "None"
                        End If

                        If Not String.IsNullOrEmpty(TXT_BulkModulus.Text) Then
                            .BulkModulus = CSingle(TXT_BulkModulus.Text, False, False)
                            .BulkModulusUnits = CMB_BulkModulusUnits.Text
                        Else
                            .BulkModulusUnits = "None"
                        End If

                        If Not String.IsNullOrEmpty(TXT_VaporPressure.Text) Then
                            .VaporPressure = CSingle(TXT_VaporPressure.Text, False, False)
                            .VaporPressureUnits = CMB_VaporPressureUnits.Text
                        Else
                            .VaporPressureUnits = "None"
                        End If

                    End If

                    ' Temperature and pressure depend on fluid type. User-specified fluids store
                    ' zero temperature with "None" units and leave pressure untouched. Baker and
                    ' standard fluids store temperature only, with pressure units "None". Every
                    ' other type stores both.
                    Select Case CurrentFluidObj.FluidType

                        Case FluidTypeEnum.UserSpecified

                            .Temperature = 0
                            .TemperatureUnits = "None"

                        Case FluidTypeEnum.Baker, FluidTypeEnum.StandardFluid

                            If Not String.IsNullOrEmpty(TXT_Temperature.Text) Then
                                .Temperature = CSingle(TXT_Temperature.Text, False, False)
                                .TemperatureUnits = CMB_TemperatureUnits.Text
                            Else
                                .TemperatureUnits = "None"
                            End If

                            .PressureUnits = "None"

                        Case Else

                            If Not String.IsNullOrEmpty(TXT_Temperature.Text) Then
                                .Temperature = CSingle(TXT_Temperature.Text, False, False)
                                .TemperatureUnits = CMB_TemperatureUnits.Text
                            Else
                                .TemperatureUnits = "None"
                            End If

                            If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then
                                .Pressure = CSingle(TXT_Pressure.Text, False, False)
                                .PressureUnits = CMB_PressureUnits.Text
                            Else
                                .PressureUnits = "None"
                            End If

                    End Select

                    'added to transfer data for gas model
                    If True Then
                        ' The viscosity model is rebuilt here as well, so any model already held
                        ' in SystemData is discarded before the form's selection is written.
                        .ViscosityData = Nothing
                        .ViscosityData = New ViscosityModel

                        With .ViscosityData

                            'slurry viscosity is changed by tree events (new and assign), so we skip the first option
                            If CurrentSlurryMode = slurrymodeEnum.slurrymodeSettling Then
                                ' In settling mode the model number comes from the slurry model
                                ' combo, otherwise from the general viscosity model combo.
                                .aes = CInt(CMB_SlurryModel.SelectedItem.Value)
                            Else
                                .aes = CInt(CMB_ViscModel.SelectedItem.Value)
                            End If

                            'set this value to be iterated loop in modeleval calc procedure
                            CurrentFluidObj.NSLScaleDataUsed = 0

                            ' Each model number stores its own constants; model 0 stores nothing
                            ' beyond the newly created model.
                            Select Case .aes

                                Case 0

                                ' Models 1 and 2 store the pulp type index and the dryness value
                                ' as unitless constant 1. Model 1 also stores a correction factor
                                ' as constant 2: -1 when the automatic option is checked,
                                ' otherwise the typed value.
                                Case 1

                                    'just copy data
                                    .PulpType = CMB_PulpModel.SelectedIndex
                                    .ViscosityConstant(1) = CSingle(TXT_Dryness.Text, False, False)
                                    .ViscosityConstantUnits(1) = "None"

                                    If OPT_CorrectionFactor_Automatic.Checked Then
                                        .ViscosityConstant(2) = -1
                                        .ViscosityConstantUnits(2) = "None"
                                    Else
                                        .ViscosityConstant(2) = CSingle(TXT_Correction.Text, False, False)
                                        .ViscosityConstantUnits(2) = "None"
                                    End If

                                Case 2

                                    'just copy data
                                    .PulpType = CMB_PulpModel.SelectedIndex
                                    .ViscosityConstant(1) = CSingle(TXT_Dryness.Text, False, False)
                                    .ViscosityConstantUnits(1) = "None"

                                ' Models 3 and 4 store K as constant 1 with its units only when
                                ' the typed value is positive, otherwise -1 with "None"; for
                                ' example, K typed as 0 stores -1 and "None". Model 3 keeps n
                                ' unitless, while model 4 takes n's units from its combo when n is
                                ' positive.
                                Case 3

                                    '(should also transfer data to pipes if not in trees mode)
                                    'meaning - variable and/or heat transfer?

                                    'we need to decide what units to use to calculate on...
                                    'unless treemode, we will want to use app units

                                    'keep original units (saved w/system props) when in viscosity
                                    'models dialog; but recalc for app units in GetData

                                    If CSingle(TXT_ViscModelValue_K.Text, False, False) > 0 Then
                                        .ViscosityConstantUnits(1) = Me.CMB_ViscModelUnits_K.Text
                                        .ViscosityConstant(1) = CSingle(TXT_ViscModelValue_K.Text, False, False)

                                    Else
                                        .ViscosityConstantUnits(1) = "None"
                                        .ViscosityConstant(1) = -1
                                    End If

                                    .ViscosityConstantUnits(2) = "None"
                                    If CSingle(TXT_ViscModelValue_n.Text, False, False) > 0 Then
                                        .ViscosityConstant(2) = CSingle(TXT_ViscModelValue_n.Text, False, False)
                                    Else
                                        .ViscosityConstant(2) = -1
                                    End If

                                    ' The rheological data object is copied in only when the
                                    ' rheological option is checked, but the local NSL constants,
                                    ' slope and raw data type are copied in every case.
                                    .NSLDataUsed = OPT_NSLConstantCalculation_Rheological.Checked
                                    If .NSLDataUsed Then .NSLData.CopyMeFrom(mvarLocalRheologicalData)

                                    .NSLConstant0 = LocalNSLConstant0
                                    .NSLConstant1 = LocalNSLConstant1
                                    .NSLSlopeConstant = LocalNSLSlope
                                    .NSLRawDataType = LocalNSLRawDataType


                                Case 4

                                    'keep original units (saved w/system props) when in viscosity
                                    'models dialog; but recalc for app units in GetData
                                    If CSingle(TXT_ViscModelValue_K.Text, False, False) > 0 Then
                                        .ViscosityConstantUnits(1) = Me.CMB_ViscModelUnits_K.Text
                                        .ViscosityConstant(1) = CSingle(TXT_ViscModelValue_K.Text, False, False)
                                    Else
                                        .ViscosityConstantUnits(1) = "None"
                                        .ViscosityConstant(1) = -1
                                    End If

                                    .ViscosityConstantUnits(2) = "None"
                                    If CSingle(TXT_ViscModelValue_n.Text, False, False) > 0 Then
                                        .ViscosityConstantUnits(2) = Me.CMB_ViscModelUnits_n.Text
                                        .ViscosityConstant(2) = CSingle(TXT_ViscModelValue_n.Text, False, False)
                                    Else
                                        .ViscosityConstantUnits(2) = "None"
                                        .ViscosityConstant(2) = -1
                                    End If

                                    .NSLDataUsed = OPT_NSLConstantCalculation_Rheological.Checked
                                    If .NSLDataUsed Then .NSLData.CopyMeFrom(mvarLocalRheologicalData)

                                    .NSLConstant0 = LocalNSLConstant0
                                    .NSLConstant1 = LocalNSLConstant1
                                    .NSLSlopeConstant = LocalNSLSlope
                                    .NSLRawDataType = LocalNSLRawDataType

                                ' For models 5, 7, 9 and 10 outside settling slurry mode, the
                                ' model number is reset to 0, so these slurry models are stored
                                ' only in settling mode. In settling mode, a fluid with solids and
                                ' a positive solid mass fraction is flagged for advanced
                                ' properties.
                                Case 5, 7, 9, 10

                                    'for one of the slurry models, if slurry has solids and no vapors,
                                    'then set boolean to advanced mode instead of simple mode
                                    UseAdvancedSlurryProp = False

                                    If IsSettlingSlurryMode() Then
                                        With CurrentFluidObj
                                            If .NumSolidsAdded > 0 And .SolidMassFraction > 0 Then UseAdvancedSlurryProp = True
                                        End With
                                    Else
                                        .aes = 0
                                    End If

                                Case 6

                                    ' Model 6 sets the scale-data flag to -1, which the tree-pipe
                                    ' branch tests before deciding whether scale-up information
                                    ' must go into a project fluid.
                                    CurrentFluidObj.NSLScaleDataUsed = -1

                            End Select

                        End With

                    End If

                    'call transfer ATKFInfo in FormData_Mod
                    Call TransferATKFInfo()

                    ' Only the system fluid definition and the tree/conditions usages get further
                    ' handling here; any other usage goes straight to the final SaveSystemData
                    ' copy.
                    Select Case mvarFormUsageType

                        Case FormUsageEnum.formusageFluidDefinitionSystem

                            ' Whether the fluid info changed is computed now, before
                            ' VariableProperties is overwritten, and is used only when the
                            ' variable-properties option itself did not change.
                            Dim InfoChanged As Boolean = HasFluidChanged(1)
                            Dim VarPropNew As fluidVariablePropertiesEnum = CInt(GetOption(FRM_Constant, -1))


                            ' The original option must be read before the assignment below
                            ' replaces it; read afterwards, the comparison would always find the
                            ' two equal.
                            Dim VarPropOrig As fluidVariablePropertiesEnum = .VariableProperties
                            Dim OptionChanged As Boolean

                            If VarPropNew <> VarPropOrig Then
                                OptionChanged = True
                            Else
                                If FluidChanged Then
                                    OptionChanged = True
                                Else
                                    OptionChanged = False
                                End If
                            End If

                            .VariableProperties = VarPropNew
                            If OptionChanged = True Then

                                ' Switching to constant properties detaches every pipe from
                                ' project fluids by setting its name to "None" and its fluid index
                                ' to 0.
                                Select Case VarPropNew
                                    Case fluidVariablePropertiesEnum.fluidVariablePropertiesConstant

                                        For Index = 1 To MaxPipeIndex

                                            PipeObj(Index).FluidName = "None"
                                            PipeObj(Index).FluidIndex = 0

                                        Next Index

                                    Case fluidVariablePropertiesEnum.fluidVariablePropertiesVariable

                                        ' Switching to variable properties gives each pipe with no
                                        ' fluid name the current fluid as project fluid 1. Missing
                                        ' temperature, pressure and bulk modulus values are filled
                                        ' from SystemData, with the units trimmed.
                                        For IDNumber = 1 To MaxPipeIndex

                                            If EmptyString(PipeObj(IDNumber).FluidName) Then
                                                PipeObj(IDNumber).FluidName = CurrentFluidObj.FluidName
                                                PipeObj(IDNumber).FluidType = CurrentFluidObj.FluidType
                                                PipeObj(IDNumber).FluidIndex = 1
                                            End If

                                            'Added check to see if this field is populated
                                            If Not UnitsExist(PipeObj(IDNumber).FluidTemperatureUnits) Then
                                                PipeObj(IDNumber).FluidTemperature = SystemData.Temperature
                                                PipeObj(IDNumber).FluidTemperatureUnits = SystemData.TemperatureUnits.Trim()
                                            End If

                                            'Added check to see if this field is populated
                                            If Not UnitsExist(PipeObj(IDNumber).FluidPressureUnits) Then
                                                PipeObj(IDNumber).FluidPressure = SystemData.Pressure
                                                PipeObj(IDNumber).FluidPressureUnits = SystemData.PressureUnits.Trim()
                                            End If

                                            ' Each pipe gets its own new ViscosityModel filled
                                            ' from SystemData's model, including pipes that
                                            ' already had a fluid name, so any pipe-specific model
                                            ' is replaced.
                                            PipeObj(IDNumber).ViscosityData = Nothing
                                            PipeObj(IDNumber).ViscosityData = New ViscosityModel
                                            PipeObj(IDNumber).ViscosityData.CopyMeFrom(SystemData.ViscosityData)

                                            'Added check to see if this field is populated
                                            If Not UnitsExist(PipeObj(IDNumber).FluidBulkModulusUnits) Then
                                                PipeObj(IDNumber).FluidBulkModulus = SystemData.BulkModulus
                                                PipeObj(IDNumber).FluidBulkModulusUnits = SystemData.BulkModulusUnits.Trim()
                                            End If

                                            ' In a transient water hammer analysis, a pipe with no
                                            ' wavespeed units gets the preferred wavespeed units
                                            ' before its wavespeed is updated.
                                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then


                                                If Not UnitsExist(PipeObj(IDNumber).WavespeedUnits) Then
                                                    PipeObj(IDNumber).WavespeedUnits = ParameterData.PreferredUnits(PropertyIndexEnum.Wavespeed)
                                                End If
                                                PipeObj(IDNumber).UpdateWavespeed()
                                            End If

                                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then


                                                If Not UnitsExist(PipeObj(IDNumber).WavespeedUnits) Then
                                                    PipeObj(IDNumber).WavespeedUnits = ParameterData.PreferredUnits(PropertyIndexEnum.Wavespeed)
                                                End If
                                                PipeObj(IDNumber).UpdateWavespeed()
                                            End If

                                        Next IDNumber

                                        ' VarFluidChange runs once, after every pipe has been
                                        ' updated.
                                        VarFluidChange()

                                    Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer, _
                                         fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid

                                        ' Switching to either heat transfer option detaches the
                                        ' pipes the same way as constant mode, then VarFluidChange
                                        ' runs.
                                        For Index = 1 To MaxPipeIndex

                                            PipeObj(Index).FluidName = "None"
                                            PipeObj(Index).FluidIndex = 0

                                        Next Index

                                        VarFluidChange()

                                End Select

                            Else

                                'this procedure for heat transfer and some multifluid
                                'changes make implementation of fluid temperature, pressure, properties in
                                'multiple fluid project unreasonable in linked list and XML serialized savefiles
                                'revert to original implementation (pre-multifluid):
                                'In the multi-fluid mode the user can create a unique fluid in every pipe.
                                'Unique fluids are stored with every pipe with their given name.
                                '   If a fluid has a defined project fluid name, then the unique fluid
                                '   will be assigned the project fluid name.
                                'Unique fluids that are the same will not be stored in multiple pipes.
                                '   In this case the user works with the individual pipe fluid.
                                'Unique fluids that are different in any property is stored
                                '   as a separate unique fluid in every pipe that uses the fluid.
                                Dim NextIndex As Integer

                                ' When the option is unchanged but the fluid info changed in
                                ' variable mode, pipes still pointing at project fluid 1 move to a
                                ' single new project fluid copied from fluid 1. For example, with
                                ' 2 project fluids and pipes 3 and 5 at index 1, the count becomes
                                ' 3, ProjectFluid(3) is a copy of ProjectFluid(1), and both pipes
                                ' get index 3.
                                If InfoChanged Then
                                    Select Case VarPropNew
                                        Case fluidVariablePropertiesEnum.fluidVariablePropertiesConstant

                                            ' Do nothing

                                        Case fluidVariablePropertiesEnum.fluidVariablePropertiesVariable

                                            NextIndex = 0

                                            For IDNumber = 1 To MaxPipeIndex

                                                If PipeObj(IDNumber).FluidIndex = 1 Then

                                                    If NextIndex = 0 Then
                                                        'this is the first pipe that has a unique fluid
                                                        .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                                        ' NextIndex both records that the copy already
                                                        ' exists and supplies the index for later pipes, so
                                                        ' only one fluid is added however many pipes match;
                                                        ' ReDim Preserve keeps the existing entries.
                                                        NextIndex = .NumberOfProjectFluids
                                                        ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                        .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                                        .ProjectFluid(.NumberOfProjectFluids).CopyMeFromFluidData(SystemData.ProjectFluid(1), False, False, False)
                                                        PipeObj(IDNumber).FluidIndex = NextIndex
                                                    Else
                                                        'this is not the first pipe that has a unique fluid
                                                        PipeObj(IDNumber).FluidIndex = NextIndex

                                                    End If

                                                End If

                                            Next IDNumber

                                        Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer, _
                                             fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid

                                            ' Do nothing

                                    End Select
                                End If

                            End If

                            Call TransferEnvironmentalData()

                            ' The mixture fraction basis and the interpolation accuracy are stored
                            ' straight from their option groups, after the environmental data has
                            ' been transferred.
                            .FractionUnitsType = GetOption(FRM_MixFractionBasis, -1)
                            .InterpolationAccuracy = GetOption(FRM_PropertyAccuracy, -1)

                            'which project fluids to delete?  Ones we changed over to custom, but NOT the ones we
                            'changed over from custom?   And what about if we delete the changed pipe and try and 
                            'change back to custom? I don't think we check that.

                            RemoveUnusedProjectFluids()

                        ' For a single pipe in the tree or conditions, the values just placed in
                        ' SystemData are copied onto LocalPipeObj. User-specified fluids first get
                        ' "None" for both temperature and pressure units, because both statements
                        ' after the colon belong to the single-line If.
                        Case FormUsageEnum.formUsageTreeSystem, FormUsageEnum.formUsageConditions

                            If CurrentFluidObj.FluidType = FluidTypeEnum.UserSpecified Then .TemperatureUnits = "None" : .PressureUnits = "None"

                            LocalPipeObj.FluidName = CurrentFluidObj.FluidName
                            LocalPipeObj.FluidType = CurrentFluidObj.FluidType

                            LocalPipeObj.FluidTemperature = .Temperature
                            LocalPipeObj.FluidTemperatureUnits = .TemperatureUnits

                            LocalPipeObj.FluidPressure = .Pressure
                            LocalPipeObj.FluidPressureUnits = .PressureUnits

                            LocalPipeObj.FluidDensity = .Density
                            LocalPipeObj.FluidDensityUnits = .DensityUnits

                            LocalPipeObj.FluidViscosity = .Viscosity
                            LocalPipeObj.FluidViscosityUnits = .ViscosityUnits

                            LocalPipeObj.FluidBulkModulus = .BulkModulus
                            LocalPipeObj.FluidBulkModulusUnits = .BulkModulusUnits

                            LocalPipeObj.FluidVaporPressure = .VaporPressure
                            LocalPipeObj.FluidVaporPressureUnits = .VaporPressureUnits


                            'may view dialogs undefined - and only do info change for other changes
                            '  as in - a tank depth.

                            LocalPipeObj.ViscosityData = Nothing
                            ' The pipe gets its own new ViscosityModel filled from SystemData's
                            ' model before SystemData is restored on the next line.
                            LocalPipeObj.ViscosityData = New ViscosityModel
                            LocalPipeObj.ViscosityData.CopyMeFrom(SystemData.ViscosityData)

                            ' SystemData is restored from SaveSystemData, so editing one pipe
                            ' leaves the system-level properties as they were saved. This must
                            ' come after the LocalPipeObj copies, which read the edited values.
                            ' From here on, ProjectFluid changes are made to the restored array.
                            SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

                            'save the fluid if necessary and update the pipeobj
                            If LocalPipeObj.ViscosityData.aes = 6 And _
                               CurrentFluidObj.NSLScaleDataUsed And _
                               HasScaleupInfoChanged(SystemData.ProjectFluid(LocalPipeObj.FluidIndex), CurrentFluidObj) Then

                                ' When scale-up model 6 is in use and its scale-up info differs
                                ' from the pipe's project fluid, a fluid shared with other pipes
                                ' is left alone. The current fluid is appended as a new project
                                ' fluid, and this pipe is pointed at it. An unshared fluid is
                                ' replaced in place.
                                If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), LocalPipeObj.Number) Then

                                    .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                    ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                    .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                    .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                    PipeFluidObjectIndex = .NumberOfProjectFluids
                                    LocalPipeObj.FluidIndex = PipeFluidObjectIndex

                                Else
                                    .ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                                End If

                            Else

                                ' If the fluidname or fluid type has changed then we have a different fluid
                                If LocalPipeObj.FluidName = SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName And LocalPipeObj.FluidType = SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType Then

                                    ' Same name and type count as the same fluid. A Baker fluid
                                    ' whose mixture changed in tree mode needs a user decision
                                    ' only when other pipes use it too; otherwise its slot is
                                    ' simply replaced.
                                    If LocalPipeObj.FluidType = FluidTypeEnum.Baker And mvarFormUsageType = FormUsageEnum.formUsageTreeSystem AndAlso _
                                                IsMixtureDifferent(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), CurrentFluidObj) Then

                                        If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), LocalPipeObj.Number) Then

                                            ' The dialog offers three choices with the first
                                            ' preselected, and OptChosen 0, 1 and 2 match them in
                                            ' order. The cursor is reset first so no wait cursor
                                            ' shows over the modal dialog.
                                            Dim ADResult As DialogResult
                                            Dim ADxform As New General_RadioButtons_Form
                                            With ADxform
                                                .Text = "Pipe Fluid Changed"
                                                .ShowCancel = True
                                                .ShowRemember = False
                                                RetVar = "The fluid mixture has changed for this pipe. However, it is also used in other pipes. How would you like to proceed?"
                                                .LBL_GeneralOptions.Text = RetVar
                                                .NumOptions = 3
                                                .OPT_GeneralOptions_Option1.Text = "Update this pipe only"
                                                .OPT_GeneralOptions_Option2.Text = "Update all pipes using this fluid"
                                                .OPT_GeneralOptions_Option3.Text = "Cancel change and return"
                                                .OPT_GeneralOptions_Option1.Checked = True
                                                .ArrangeForm(False)
                                                Cursor.Current = Cursors.Default
                                                ADResult = .ShowDialog
                                            End With

                                            ' Cancelling, or choosing the third option, sets
                                            ' CancelXfer and exits before SaveSystemData is
                                            ' updated. LocalPipeObj already holds the edited
                                            ' values at this point, and SystemData has already
                                            ' been restored.
                                            If ADResult = Windows.Forms.DialogResult.Cancel Or ADxform.OptChosen = 2 Then
                                                CancelXfer = True
                                                Exit Sub
                                            ElseIf ADxform.OptChosen = 0 Then
                                                ' Updating only this pipe needs a new name: the
                                                ' prompt repeats until a non-blank trimmed name is
                                                ' typed. Cancelling it runs the control's cancel
                                                ' handler and exits without setting CancelXfer.
                                                RetVar = "Please enter a new mixture name."
                                                Call ShowMessage(RetVar, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
                                                Do
                                                    dspFormB.Text = "New Fluid Name"
                                                    dspFormB.LBL_Header.Text = "New Fluid Mixture Name"
                                                    dspFormB.CharsNotAllowed = ""
                                                    ADResult = dspFormB.ShowDialog
                                                    If ADResult = Windows.Forms.DialogResult.Cancel Then
                                                        Me.BTN_Cancel_Click(BTN_Cancel, New System.EventArgs)
                                                        Exit Sub
                                                    End If
                                                    RetVar = dspFormB.TXT_Name.Text.Trim
                                                Loop While String.IsNullOrEmpty(RetVar)
                                                ' The alias follows the new name only if it was
                                                ' equal to the old name, compared
                                                ' case-insensitively, so a distinct alias the user
                                                ' set is kept.
                                                If CurrentFluidObj.FluidName = CurrentFluidObj.FluidNameAlias Then
                                                    CurrentFluidObj.FluidNameAlias = RetVar
                                                End If

                                                CurrentFluidObj.FluidName = RetVar
                                                LocalPipeObj.FluidName = CurrentFluidObj.FluidName

                                                ' The renamed fluid is appended as a new project
                                                ' fluid and PipeFluidObjectIndex moves to it,
                                                ' leaving the shared slot as it was for the other
                                                ' pipes.
                                                .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                                ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                                .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                                PipeFluidObjectIndex = .NumberOfProjectFluids
                                            ElseIf ADxform.OptChosen = 1 Then
                                                ' Updating all pipes replaces the shared slot, so
                                                ' every pipe holding that index now refers to the
                                                ' new mixture.
                                                .ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                                            End If

                                        Else
                                            .ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                                        End If

                                    Else
                                        ' With SSL enabled and changed solids info, the pipe moves
                                        ' to an existing project fluid with identical fluid and
                                        ' solids info when one is found (index above 0). Otherwise
                                        ' the current fluid is appended as a new project fluid.
                                        If SSLEnabled Then
                                            If HasSolidInfoChanged(SystemData.ProjectFluid(LocalPipeObj.FluidIndex), CurrentFluidObj) Then
                                                Dim ProjFluidIndex As Integer = FindFluidIndexWithIdenticalFluidAndSolidsInfo(Me.CurrentFluidObj)
                                                If ProjFluidIndex > 0 Then
                                                    LocalPipeObj.FluidIndex = ProjFluidIndex
                                                    PipeFluidObjectIndex = ProjFluidIndex
                                                Else
                                                    .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                                    ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                    .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                                    .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                                    PipeFluidObjectIndex = .NumberOfProjectFluids
                                                    LocalPipeObj.FluidIndex = PipeFluidObjectIndex
                                                End If

                                            End If
                                        End If
                                    End If
                                Else

                                    ' A changed name or type means a different fluid. If the old
                                    ' fluid is still used by other pipes in tree mode, it is kept.
                                    ' The pipe then joins the fluid found by name and type when
                                    ' other pipes use the new one, or gets a newly appended
                                    ' project fluid.
                                    If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), LocalPipeObj.Number) And mvarFormUsageType = FormUsageEnum.formUsageTreeSystem Then

                                        If IsFluidUsedInOtherPipes(CurrentFluidObj, LocalPipeObj.Number) Then
                                            Index = FindProjectFluidIndex(SystemData, Me.CurrentFluidObj.FluidName, Me.CurrentFluidObj.FluidType, 0, Nothing)
                                            PipeFluidObjectIndex = Index
                                        Else
                                            .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                            ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                            .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                            .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                            PipeFluidObjectIndex = .NumberOfProjectFluids
                                        End If

                                    Else
                                        ' If the new fluid is already used elsewhere in tree mode
                                        ' and the old index is above 1, the old entry is removed
                                        ' by moving the last entry into its slot and shrinking the
                                        ' array. For example, with 4 fluids and the old one at
                                        ' index 2, ProjectFluid(2) takes ProjectFluid(4) and the
                                        ' count drops to 3; if the old one is last, only the count
                                        ' drops.
                                        If IsFluidUsedInOtherPipes(CurrentFluidObj, LocalPipeObj.Number) And mvarFormUsageType = FormUsageEnum.formUsageTreeSystem And
                                           PipeFluidObjectIndex > 1 Then
                                            ' Case where user has selected a different fluid from the list for another pipe. In the project fluid array
                                            ' we check for the two fluidobjects the one which was previously set for this pipe should be removed.
                                            Index = FindProjectFluidIndex(SaveSystemData, Me.SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName, Me.SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType, 0, Nothing)
                                            If Index < .NumberOfProjectFluids Then
                                                .ProjectFluid(Index) = .ProjectFluid(.NumberOfProjectFluids)
                                            End If
                                            .NumberOfProjectFluids = .NumberOfProjectFluids - 1
                                            ' When the removal would leave no project fluids, the
                                            ' array is not resized and WriteLog is called instead.
                                            If .NumberOfProjectFluids >= 1 Then
                                                ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                            Else
                                                WriteLog()
                                            End If

                                            ' Entries can move during the removal, so the pipe's
                                            ' fluid index is looked up again by name and type.
                                            PipeFluidObjectIndex = FindProjectFluidIndex(SystemData, Me.LocalPipeObj.FluidName, Me.LocalPipeObj.FluidType, 0, Nothing)

                                        Else
                                            ' Otherwise nothing changes when the fluid is already
                                            ' found above index 1. If it is not found, a pipe on
                                            ' fluid 1 gets a newly appended fluid, which leaves
                                            ' slot 1 untouched, and any other pipe has its own
                                            ' slot replaced.
                                            Dim ProjFluidIndex As Integer = FindProjectFluidIndex(SystemData, Me.LocalPipeObj.FluidName, Me.LocalPipeObj.FluidType, 0, Nothing)
                                            If ProjFluidIndex > 1 Then
                                                ' Could be that fluid selected is already in the array
                                            Else
                                                If PipeFluidObjectIndex = 1 Then
                                                    .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                                    ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                    .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                                    .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                                    PipeFluidObjectIndex = .NumberOfProjectFluids
                                                Else
                                                    .ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            ' The alias typed on the form is written to the pipe's project fluid
                            ' for user-specified, standard, ASME steam and REFPROP fluids, and
                            ' only when the box is not empty. A Baker fluid's slot takes the
                            ' current fluid's alias, and other types are left as they are.
                            Select Case CurrentFluidObj.FluidType

                                Case FluidTypeEnum.UserSpecified, FluidTypeEnum.StandardFluid, FluidTypeEnum.StmASME, FluidTypeEnum.REFPROP

                                    If Not String.IsNullOrEmpty(TXT_Alias.Text) Then

                                        CurrentFluidObj.FluidNameAlias = Clean_String(TXT_Alias.Text, Nothing)
                                        ComponentData.SystemData.ProjectFluid(PipeFluidObjectIndex).FluidNameAlias = Clean_String(TXT_Alias.Text, Nothing)
                                    End If

                                Case FluidTypeEnum.Baker

                                    ComponentData.SystemData.ProjectFluid(PipeFluidObjectIndex).FluidNameAlias = CurrentFluidObj.FluidNameAlias

                            End Select

                    End Select

                End With

            End If

            ' SaveSystemData is overwritten from SystemData, so the next transfer, and its restore
            ' step in tree mode, start from this result; SyncInternalData runs after the saved
            ' copy is current.
            SaveSystemData.CopyMeFrom(SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

            Call SyncInternalData()

        End If


    End Sub
#End Region


End Class
