' Copies the user's fluid, slurry and viscosity-model entries from this control into the shared
' ComponentData.SystemData, the current fluid object and the pipe objects. Simple-slurry display
' mode fills a fixed set of slurry fields. Every other mode first runs a save routine for the
' fluid type, then reads the physical properties and rebuilds the viscosity model. It then
' branches on how the form is being used: system-level use pushes the variable-properties choice
' out to every pipe in GlobalDeclarations.PipeObj, and pipe-level use reconciles the ProjectFluid
' array against SaveSystemData and PipeFluidObjectIndex. Both display modes finish by syncing
' ViscData.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl
#Region "TRANSFER AND RESET ROUTINES -- These routines take care of the transfer of data between the UI and the module, and are called by the containing UI"
    ''' <summary>
    ''' Called by the containing UI to commit the form; CancelXfer comes back True only when the
    ''' user cancels or chooses to return from the mixed-fluid dialog, so the caller can keep the
    ''' form open. Values are written straight into shared objects as they are read, so fields
    ''' changed before an early exit stay changed.
    ''' </summary>
    Friend Sub TransferSystemData(ByRef CancelXfer As Boolean)
        'This routine transfers the information on the form into memory
        Dim LocalSubscript As Integer
        Dim PipeIndex As Integer
        Dim FluidText As String
        Dim FluidIndex As Integer
        Dim FluidIndicator As Boolean
        Dim FormChanged As Boolean
        Dim scenarioFluidOptionIndex As Integer
        Dim ChildPipeCount As Integer
        Dim UseVariableSolidsProps As Boolean

        ' Created before any branch so that the normal end and each early exit can dispose the
        ' same instance.
        Dim frmTextEdit As New General_Textbox_Form

        'If an error occurs, continue to the next statement after the line on which the error occurred
        If GlobalDeclarations.EXE_Mode Then
            ' Only in EXE_Mode does a failing conversion or lookup skip to the next statement; in
            ' other modes the error propagates to the caller.
            On Error Resume Next
        End If

        ' Reset first so that a True left over from an earlier call is never reported back.
        CancelXfer = False

        ' Read once so that every later slurry-mode test in this call sees the same value.
        Dim SlurryMode As GlobalDeclarations.slurrymodeEnum = Workspace_Mod.SlurryMode

        Select Case FormDisplayMode

            Case formmodeEnum.formmodeSimpleSlurry
                ' Mixtures are cleared before the simple slurry data is transferred, so the simple
                ' slurry never carries solids from an earlier fluid definition.
                CurrentFluidObj.ClearAllMixtures()
                TransferSimpleSlurryPropertyData()

                ' Simple slurry mode fixes the system to constant, non-heat-transfer properties
                ' and turns off the non-Newtonian K correction and ATKF in turbulent flow,
                ' whatever was stored before.
                With ComponentData.SystemData
                    .SlurryType = GlobalDeclarations.slrSlurryTypeEnum.slurrytypeSimple
                    .SlurryCalcMethod = CommonControls.GetOption(FRM_CalcMethod, -1)
                    .VariableProperties = 0

                    .ConstantDensity = -1
                    .ChempakPhase = 0
                    .HeatXferAvailable = 0
                    .KCorrectForNonnewtonian = 0
                    ComponentData.SystemData.KCorrectForNonnewtonianApplied = False
                    ' The junction selection is still read from the form even though the
                    ' correction itself is switched off above.
                    .KCorrectForNonnewtonianJctsUsed = ReturnSelectedNonNewtonianJcts()
                    .UseATKFInTurbulent = False
                    .ATKFMethod = ComponentData.ATKFMethodEnum.atkfImproved

                    ' The saved count is carried over only when it is positive; a saved count of 0
                    ' leaves the current count unchanged.
                    If SaveSystemData.NumberOfProjectFluids > 0 Then
                        .NumberOfProjectFluids = SaveSystemData.NumberOfProjectFluids
                    End If

                    ' Each property follows the same rule here and in the advanced block below: a
                    ' non-blank box sets both value and units, while a blank box sets the units to
                    ' "None" and leaves the previous numeric value in place. For example, a blank
                    ' viscosity box with a stored 0.5 leaves Viscosity at 0.5 with ViscosityUnits
                    ' "None".
                    If Not String.IsNullOrEmpty(TXT_SlurryDensity.Text) Then
                        .Density = CommonNumbers.CSingle(TXT_SlurryDensity.Text, False, False)
                        .DensityUnits = CMB_SlurryDensityUnits.Text
                    Else
                        .DensityUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_SlurryViscosity.Text) Then
                        .Viscosity = CommonNumbers.CSingle(TXT_SlurryViscosity.Text, False, False)
                        .ViscosityUnits = CMB_SlurryViscosityUnits.Text
                    Else
                        .ViscosityUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_SlurryVP.Text) Then
                        .VaporPressure = CommonNumbers.CSingle(TXT_SlurryVP.Text, False, False)
                        .VaporPressureUnits = CMB_SlurryVPUnits.Text
                    Else
                        .VaporPressureUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_SlurryBulkModulus.Text) Then
                        .BulkModulus = CommonNumbers.CSingle(TXT_SlurryBulkModulus.Text, False, False)
                        .BulkModulusUnits = CMB_SlurryBulkModulusUnits.Text
                    Else
                        .BulkModulusUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_SimpleTemperature.Text) Then
                        .Temperature = CommonNumbers.CSingle(TXT_SimpleTemperature.Text, False, False)
                        .TemperatureUnits = CMB_SimpleTemperatureUnits.Text
                    Else
                        .TemperatureUnits = "None"
                    End If

                    ' Pressure is not entered for a simple slurry, so its units are always marked
                    ' "None".
                    .PressureUnits = "None"

                    ' The model is replaced with a fresh object rather than edited, so constants
                    ' from a previously selected model cannot survive into the new one.
                    .ViscosityData = Nothing
                    .ViscosityData = New ViscosityModel
                    With .ViscosityData
                        ' SelectedItem.Value is resolved late-bound, which Option Strict Off
                        ' permits; an empty selection raises an error here.
                        .aes = CMB_SlurryModel.SelectedItem.Value
                        ' Reset on every pass; only model 6 in the non-simple branch turns
                        ' scale-up data back on.
                        CurrentFluidObj.NSLScaleDataUsed = 0
                        Select Case .aes

                            ' For models 5 and 7 the flag becomes True only for a Bayer fluid that
                            ' has at least one added solid and a positive solid mass fraction; any
                            ' other fluid leaves it False.
                            Case 5, 7
                                UseVariableSolidsProps = False
                                With CurrentFluidObj
                                    'Determine if the solids properties should be recalculated from the pipes that use this fluid
                                    If .FluidType = fluidType.stmcalcTypeBayer Then
                                        If .NumSolidsAdded > 0 And .SolidMassFraction > 0 Then
                                            UseVariableSolidsProps = True
                                        End If
                                    End If
                                End With

                        End Select
                    End With
                    ' Runs after the slurry fields are set so that the fluid list is trimmed
                    ' against the final system data.
                    RemoveUnusedProjectFluids()
                End With

            Case Else
                ' All non-simple display modes go through this branch: slurry type and method,
                ' fluid-type save, property reading, viscosity model, then the usage-specific
                ' handling.
                With ComponentData.SystemData

                    ' Settling mode reads the slurry type and calc method from the form. Jalbelia
                    ' mode always uses the advanced type with the detailed method, and other modes
                    ' use no type with the detailed method.
                    If SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
                        If OPT_SlurryType_Advanced.Checked = True Then
                            .SlurryType = GlobalDeclarations.slrSlurryTypeEnum.slurrytypeAdvanved
                        Else
                            .SlurryType = GlobalDeclarations.slrSlurryTypeEnum.slurrytypeNotSet
                        End If

                        .SlurryCalcMethod = CommonControls.GetOption(FRM_CalcMethod, -1)
                    Else
                        If SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia Then
                            .SlurryType = GlobalDeclarations.slrSlurryTypeEnum.slurrytypeAdvanved
                            .SlurryCalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed
                        Else
                            .SlurryType = GlobalDeclarations.slrSlurryTypeEnum.slurrytypeNotSet
                            .SlurryCalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed
                        End If
                    End If

                    ' The fluid type comes from the form first because the constant-fluid check,
                    ' the save routine and the property source below all depend on it.
                    CurrentFluidObj.FluidType = GetFluidTypeFromForm()

                    ' With no project fluids listed in the tree view, the fluid is forced to the
                    ' standard type whatever the form selected.
                    If TVW_ProjectFluids.Nodes.Count = 0 Then
                        CurrentFluidObj.FluidType = fluidType.stmcalcTypeStandard
                    End If

                    '4/5/2010 - If a fluid is set as constant and there are no pipes with that fluid, then
                    'set any analysis areas to not defined to force users to define the density/viscosity units.
                    If CommonControls.GetOption(FRM_Constant, -1) = 1 Then
                        ' Pipes are indexed from 1 to MaxPipeIndex; with a MaxPipeIndex of 0
                        ' neither loop runs.
                        For ChildPipeCount = 1 To GlobalDeclarations.MaxPipeIndex
                            If CommonStrings.UnitsExist(GlobalDeclarations.PipeObj(ChildPipeCount).FluidDensityUnits) = False Then
                                GlobalDeclarations.PipeObj(ChildPipeCount).Defined = False
                                GlobalDeclarations.FORMMDI.Checklist(GlobalDeclarations.ChecklistEnum.checkListSectionPipes) = False
                                GlobalDeclarations.FORMMDI.Checklist(GlobalDeclarations.ChecklistEnum.analysisDefineFluid) = False

                                ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(GlobalDeclarations.ChecklistEnum.checkListSectionPipes, True)

                                GlobalDeclarations.FORMMDI.Checklist(GlobalDeclarations.ChecklistEnum.analysisActive) = False

                                ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(GlobalDeclarations.ChecklistEnum.checkListTransientControl, True)
                            End If
                        Next ChildPipeCount

                        For ChildPipeCount = 1 To GlobalDeclarations.MaxPipeIndex
                            If CommonStrings.UnitsExist(GlobalDeclarations.PipeObj(ChildPipeCount).FluidViscosityUnits) = False Then
                                GlobalDeclarations.PipeObj(ChildPipeCount).Defined = False
                                GlobalDeclarations.FORMMDI.Checklist(GlobalDeclarations.ChecklistEnum.checkListSectionPipes) = False
                                GlobalDeclarations.FORMMDI.Checklist(GlobalDeclarations.ChecklistEnum.analysisDefineFluid) = False
                            End If
                        Next ChildPipeCount
                    End If

                    .ChempakPhase = 0 'NOTE: don't keep this as a form variable option otherwise, the fluid thermo property call will not not work
                    ' Each fluid type has its own save routine, and all of them run before the
                    ' label below so that the property boxes are read after the fluid itself has
                    ' been stored.
                    Select Case CurrentFluidObj.FluidType
                        Case GlobalDeclarations.fluidType.stmcalcTypeStandard
                            ' A standard fluid always counts as at least one project fluid, so a
                            ' count of 0 becomes 1.
                            If .NumberOfProjectFluids = 0 Then
                                .NumberOfProjectFluids = 1
                            End If

                            ' A blank alias box gives the fixed name "User Specified". The alias
                            ' is then set equal to the name, so renaming later updates both.
                            If Not String.IsNullOrEmpty(TXT_Alias.Text) Then
                                CurrentFluidObj.FluidName = CommonStrings.Clean_String(TXT_Alias.Text, Nothing)
                            Else
                                CurrentFluidObj.FluidName = "User Specified"
                            End If

                            CurrentFluidObj.FluidNameAlias = CurrentFluidObj.FluidName

                            ' Standard fluids carry no solids, so the solids information is reset
                            ' before the properties are read.
                            ResetSolidsObjInfo()
                            ' The label directly follows End Select, so these jumps land where
                            ' falling out of the Select would; the Bayer case, which has no jump,
                            ' reaches the same code.
                            GoTo TRANSFERRESET
                        Case GlobalDeclarations.fluidType.stmcalcTypeLookupTable
                            SaveStandardFluid()
                            GoTo TRANSFERRESET

                        Case GlobalDeclarations.fluidType.stmcalcTypePropsGenerator, GlobalDeclarations.fluidType.stmcalcTypeWWShell
                            .ChempakPhase = 0 'NOTE: don't keep this as a form variable option otherwise, the fluid thermo property call will not not work
                            ' Chempak-type properties are computed only in settling slurry mode;
                            ' other modes take the values typed on the form.
                            SaveChempakFluid()

                            If IsSettlingSlurryMode() Then
                                CalculateChempakProps()
                            End If
                            GoTo TRANSFERRESET

                        Case GlobalDeclarations.fluidType.stmcalcTypeSteam
                            .ChempakPhase = 0 'NOTE: don't keep this as a form variable option otherwise, the fluid thermo property call will not not work
                            ' After the standard save, the steam fluid takes its temperature
                            ' limits from TempMaxTemperature and TempMinTemperature. Its
                            ' temperature units come from the application units for the steam
                            ' temperature property.
                            SaveStandardFluid()
                            With CurrentFluidObj
                                .MaxTemp = TempMaxTemperature
                                .MinTemp = TempMinTemperature
                                .TemperatureUnits = GetAppUnitsForStmCalc(stmcalcPropEnum.stmcalcTemperature)
                            End With
                            GoTo TRANSFERRESET

                        Case GlobalDeclarations.fluidType.stmcalcTypeBayer
                            ' The False argument is passed through unchanged.
                            TransferBayerPropertyData(False)
                        Case GlobalDeclarations.fluidType.stmcalcTypeRefPropNBS, GlobalDeclarations.fluidType.stmcalcTypeRefPropNist
                            .ChempakPhase = 0 'NOTE: don't keep this as a form variable option otherwise, the fluid thermo property call will not not work
                            ' As with the Chempak types, RefProp properties are recalculated only
                            ' in settling slurry mode.
                            SaveRefPropFluid()
                            If IsSettlingSlurryMode() Then
                                CalculateRefPropPropsForForm()
                            End If
                            GoTo TRANSFERRESET
                    End Select

TRANSFERRESET:

                    ' Settling mode with any non-standard fluid reads the advanced slurry boxes,
                    ' while units still come from the shared unit combos. Standard fluids and all
                    ' other modes read the plain property boxes. Both paths apply the blank-box
                    ' rule used in the simple slurry branch.
                    If SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling And CurrentFluidObj.FluidType <> fluidType.stmcalcTypeStandard Then
                        If Not String.IsNullOrEmpty(TXT_SlurryDensityAdv.Text) Then
                            .Density = CommonNumbers.CSingle(TXT_SlurryDensityAdv.Text, False, False)
                            .DensityUnits = CMB_DensityUnits.Text
                        Else
                            .DensityUnits = "None"
                        End If

                        If Not String.IsNullOrEmpty(TXT_SlurryViscosityAdv.Text) Then
                            .Viscosity = CommonNumbers.CSingle(TXT_SlurryViscosityAdv.Text, False, False)
                            .ViscosityUnits = CMB_ViscosityUnits.Text
                        Else
                            .ViscosityUnits = "None"
                        End If

                        If Not String.IsNullOrEmpty(TXT_SlurryVaporPressureAdv.Text) Then
                            .VaporPressure = CommonNumbers.CSingle(TXT_SlurryVaporPressureAdv.Text, False, False)
                            .VaporPressureUnits = CMB_VaporPressureUnits.Text
                        Else
                            .VaporPressureUnits = "None"
                        End If

                        If Not String.IsNullOrEmpty(TXT_SlurryBulkModulusAdv.Text) Then
                            .BulkModulus = CommonNumbers.CSingle(TXT_SlurryBulkModulusAdv.Text, False, False)
                            .BulkModulusUnits = CMB_BulkModulusUnits.Text
                        Else
                            .BulkModulusUnits = "None"
                        End If
                    Else

                        If Not String.IsNullOrEmpty(TXT_Density.Text) Then
                            .Density = CommonNumbers.CSingle(TXT_Density.Text, False, False)
                            .DensityUnits = CMB_DensityUnits.Text
                        Else
                            .DensityUnits = "None"
                        End If

                        If Not String.IsNullOrEmpty(TXT_Viscosity.Text) Then
                            .Viscosity = CommonNumbers.CSingle(TXT_Viscosity.Text, False, False)
                            .ViscosityUnits = CMB_ViscosityUnits.Text
                        Else
                            .ViscosityUnits = "None"
                        End If

                        If Not String.IsNullOrEmpty(TXT_BulkModulus.Text) Then
                            .BulkModulus = CommonNumbers.CSingle(TXT_BulkModulus.Text, False, False)
                            .BulkModulusUnits = CMB_BulkModulusUnits.Text
                        Else
                            .BulkModulusUnits = "None"
                        End If

                        If Not String.IsNullOrEmpty(TXT_VaporPressure.Text) Then
                            .VaporPressure = CommonNumbers.CSingle(TXT_VaporPressure.Text, False, False)
                            .VaporPressureUnits = CMB_VaporPressureUnits.Text
                        Else
                            .VaporPressureUnits = "None"
                        End If
                    End If

                    ' Temperature and pressure depend on the fluid type. Standard fluids get
                    ' Temperature 0 with units "None" and keep their pressure. Steam reads
                    ' temperature only and always marks pressure units "None". Every other type
                    ' reads both boxes.
                    Select Case CurrentFluidObj.FluidType
                        Case GlobalDeclarations.fluidType.stmcalcTypeStandard ' Standard fluids
                            .Temperature = 0
                            .TemperatureUnits = "None"
                        Case GlobalDeclarations.fluidType.stmcalcTypeSteam
                            If Not String.IsNullOrEmpty(TXT_Temperature.Text) Then
                                .Temperature = CommonNumbers.CSingle(TXT_Temperature.Text, False, False)
                                .TemperatureUnits = CMB_TemperatureUnits.Text
                            Else
                                .TemperatureUnits = "None"
                            End If

                            .PressureUnits = "None"
                        Case Else 'Other fluid types
                            If Not String.IsNullOrEmpty(TXT_Temperature.Text) Then
                                .Temperature = CommonNumbers.CSingle(TXT_Temperature.Text, False, False)
                                .TemperatureUnits = CMB_TemperatureUnits.Text
                            Else
                                .TemperatureUnits = "None"
                            End If

                            If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then
                                .Pressure = CommonNumbers.CSingle(TXT_Pressure.Text, False, False)
                                .PressureUnits = CMB_PressureUnits.Text
                            Else
                                .PressureUnits = "None"
                            End If

                    End Select

                    ' Rebuilt for the same reason as in the simple branch: constant slots from an
                    ' earlier model would otherwise remain.
                    .ViscosityData = Nothing
                    .ViscosityData = New ViscosityModel

                    With .ViscosityData
                        ' The model number comes from the slurry-model combo in settling mode and
                        ' from the viscosity-model combo in every other mode; the Select below is
                        ' keyed on that number.
                        If SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
                            .aes = CMB_SlurryModel.SelectedItem.Value
                        Else
                            .aes = CMB_ViscModel.SelectedItem.Value
                        End If

                        CurrentFluidObj.NSLScaleDataUsed = 0

                        Select Case .aes
                            ' Model 0 stores no constants, so the fresh model keeps its default
                            ' slots.
                            Case 0 ' User Specified - do nothing 
                            Case 1
                                ' Model 1 stores the pulp type and dryness. The second constant is
                                ' -1 when the automatic correction option is chosen and the typed
                                ' correction factor otherwise.
                                .PulpType = CMB_PulpModel.SelectedIndex
                                .ViscosityConstant(1) = CommonNumbers.CSingle(TXT_Dryness.Text, False, False) : .ViscosityConstantUnits(1) = "None"
                                If OPT_CorrectionFactor_Automatic.Checked = True Then
                                    .ViscosityConstant(2) = -1 : .ViscosityConstantUnits(2) = "None"
                                Else
                                    .ViscosityConstant(2) = CommonNumbers.CSingle(TXT_Correction.Text, False, False) : .ViscosityConstantUnits(2) = "None"
                                End If
                            Case 2
                                ' Model 2 stores only the pulp type and dryness, with no
                                ' correction factor.
                                .PulpType = CMB_PulpModel.SelectedIndex
                                .ViscosityConstant(1) = CommonNumbers.CSingle(TXT_Dryness.Text, False, False) : .ViscosityConstantUnits(1) = "None"
                            Case 3
                                ' Model 3 rule: K and n are kept only when the parsed value is
                                ' above zero; 0 or a negative value stores -1, and for K it also
                                ' stores units "None". For example, K "2.5" stores 2.5 with the
                                ' combo units, and K "0" stores -1 with "None". The n slot never
                                ' has units in this model.
                                If CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False) > 0 Then
                                    .ViscosityConstantUnits(1) = CMB_ViscModelUnits_K.Text
                                    .ViscosityConstant(1) = CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False)
                                Else
                                    .ViscosityConstantUnits(1) = "None"
                                    .ViscosityConstant(1) = -1
                                End If

                                .ViscosityConstantUnits(2) = "None"
                                If CommonNumbers.CSingle(TXT_ViscModelValue_n.Text, False, False) > 0 Then
                                    .ViscosityConstant(2) = CommonNumbers.CSingle(TXT_ViscModelValue_n.Text, False, False)
                                Else
                                    .ViscosityConstant(2) = -1
                                End If

                                ' The rheological data is copied in only when that radio option is
                                ' checked. The NSL constants, slope and raw data type are copied
                                ' from the local fields in either case.
                                .NSLDataUsed = OPT_NSLConstantCalculation_Rheological.Checked
                                If .NSLDataUsed Then
                                    .NSLData.CopyMeFrom(mvarLocalRheologicalData)
                                End If

                                .NSLConstant0 = LocalNSLConstant0
                                .NSLConstant1 = LocalNSLConstant1
                                .NSLSlopeConstant = LocalNSLSlope
                                .NSLRawDataType = LocalNSLRawDataType
                            Case 4
                                ' Model 4 applies the same positive-value rule to K and n, but
                                ' unlike model 3 it takes n's units from the n units combo.
                                If CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False) > 0 Then
                                    .ViscosityConstantUnits(1) = CMB_ViscModelUnits_K.Text
                                    .ViscosityConstant(1) = CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False)
                                Else
                                    .ViscosityConstantUnits(1) = "None"
                                    .ViscosityConstant(1) = -1
                                End If

                                If CommonNumbers.CSingle(TXT_ViscModelValue_n.Text, False, False) > 0 Then
                                    .ViscosityConstantUnits(2) = CMB_ViscModelUnits_n.Text
                                    .ViscosityConstant(2) = CommonNumbers.CSingle(TXT_ViscModelValue_n.Text, False, False)
                                Else
                                    .ViscosityConstantUnits(2) = "None"
                                    .ViscosityConstant(2) = -1
                                End If

                                .NSLDataUsed = OPT_NSLConstantCalculation_Rheological.Checked
                                If .NSLDataUsed Then
                                    .NSLData.CopyMeFrom(mvarLocalRheologicalData)
                                End If

                                .NSLConstant0 = LocalNSLConstant0
                                .NSLConstant1 = LocalNSLConstant1
                                .NSLSlopeConstant = LocalNSLSlope
                                .NSLRawDataType = LocalNSLRawDataType
                            ' In settling mode, models 5 and 7 set the solids flag under the same
                            ' test as the simple branch. In any other mode the model number is
                            ' changed to 0, so the stored model matches the user-specified case.
                            Case 5, 7
                                'Determine if the solids properties should be recalculated from the pipes that use this fluid
                                UseVariableSolidsProps = False
                                If IsSettlingSlurryMode() Then
                                    With CurrentFluidObj
                                        If .NumSolidsAdded > 0 And .SolidMassFraction > 0 Then
                                            UseVariableSolidsProps = True
                                        End If
                                    End With

                                    'NOTE: Fluid properties set by Bayer or RefProp have no model
                                Else
                                    .aes = 0
                                End If

                            Case 6
                                ' -1 is True in VB; the pipe branch later requires this flag,
                                ' together with model 6, before it checks whether the scale-up
                                ' information changed.
                                CurrentFluidObj.NSLScaleDataUsed = -1
                            Case 8 '' HERSCHEL BULKLEY

                                ' Model 8 uses the same positive-value rule for three slots: K
                                ' with its units, n without units, and the third value with units
                                ' from the HB combo. It also copies NSLConstant2, which models 3
                                ' and 4 do not.
                                If CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False) > 0 Then
                                    .ViscosityConstantUnits(1) = CMB_ViscModelUnits_K.Text
                                    .ViscosityConstant(1) = CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False)
                                Else
                                    .ViscosityConstantUnits(1) = "None"
                                    .ViscosityConstant(1) = -1
                                End If

                                .ViscosityConstantUnits(2) = "None"
                                If CommonNumbers.CSingle(TXT_ViscModelValue_n.Text, False, False) > 0 Then
                                    .ViscosityConstant(2) = CommonNumbers.CSingle(TXT_ViscModelValue_n.Text, False, False)
                                Else
                                    .ViscosityConstant(2) = -1
                                End If

                                If CommonNumbers.CSingle(TXT_ViscModelValue_HB.Text, False, False) > 0 Then
                                    .ViscosityConstantUnits(3) = CMB_ViscModelUnits_HB.Text
                                    .ViscosityConstant(3) = CommonNumbers.CSingle(TXT_ViscModelValue_HB.Text, False, False)
                                Else
                                    .ViscosityConstantUnits(3) = "None"
                                    .ViscosityConstant(3) = -1
                                End If

                                .NSLDataUsed = OPT_NSLConstantCalculation_Rheological.Checked
                                If .NSLDataUsed Then
                                    .NSLData.CopyMeFrom(mvarLocalRheologicalData)
                                End If

                                .NSLConstant0 = LocalNSLConstant0
                                .NSLConstant1 = LocalNSLConstant1
                                .NSLConstant2 = LocalNSLConstant2
                                .NSLSlopeConstant = LocalNSLSlope
                                .NSLRawDataType = LocalNSLRawDataType

                        End Select
                    End With
                    ' Runs after the viscosity model is rebuilt, before any of the model is copied
                    ' to pipes.
                    TransferATKFInfo()
                    Select Case mvarFormUsageType

                        ' At system level a change counts when the variable-properties option
                        ' differs from the stored value or when HasFluidChanged reports a change.
                        Case formUsage.formusageGueria, formUsage.formusageDVI
                            'Mark the form has changed if the variable properties option has changed
                            FluidIndicator = HasFluidChanged(3)
                            Dim NewViscPropType As GlobalDeclarations.fluidVariablePropertiesEnum = CommonControls.GetOption(FRM_Constant, -1)
                            ' The old setting has to be read before .VariableProperties is
                            ' overwritten below; otherwise the comparison would always find them
                            ' equal.
                            Dim OldVisPropType As GlobalDeclarations.fluidVariablePropertiesEnum = .VariableProperties
                            If NewViscPropType <> OldVisPropType Then
                                FormChanged = True
                            Else
                                If FluidIndicator = True Then
                                    FormChanged = True
                                Else
                                    FormChanged = False
                                End If
                            End If
                            .VariableProperties = NewViscPropType
                            If FormChanged = True Then
                                Select Case NewViscPropType
                                    Case GlobalDeclarations.fluidVariablePropertiesEnum.fluidVariablePropertiesConstant
                                        ' Switching to constant properties detaches every pipe
                                        ' from its fluid: name "None" and index 0.
                                        For PipeIndex = 1 To GlobalDeclarations.MaxPipeIndex
                                            'Set to default constant value
                                            GlobalDeclarations.PipeObj(PipeIndex).FluidName = "None"
                                            GlobalDeclarations.PipeObj(PipeIndex).FluidIndex = 0
                                        Next PipeIndex
                                    Case GlobalDeclarations.fluidVariablePropertiesEnum.fluidVariablePropertiesVariable
                                        ' Switching to variable properties gives any pipe without
                                        ' a fluid name the current fluid at index 1. Temperature,
                                        ' pressure and bulk modulus are filled only where the pipe
                                        ' has no valid units, so values a pipe already has are
                                        ' kept. Every pipe gets its own copy of the system
                                        ' viscosity model.
                                        For PipeIndex = 1 To GlobalDeclarations.MaxPipeIndex
                                            If CommonStrings.EmptyString(GlobalDeclarations.PipeObj(PipeIndex).FluidName) Then
                                                GlobalDeclarations.PipeObj(PipeIndex).FluidName = CurrentFluidObj.FluidName
                                                GlobalDeclarations.PipeObj(PipeIndex).FluidType = CurrentFluidObj.FluidType
                                                GlobalDeclarations.PipeObj(PipeIndex).FluidIndex = 1
                                            End If

                                            If CommonStrings.UnitsExist(GlobalDeclarations.PipeObj(PipeIndex).FluidTemperatureUnits) = False Then
                                                GlobalDeclarations.PipeObj(PipeIndex).FluidTemperature = .Temperature
                                                GlobalDeclarations.PipeObj(PipeIndex).FluidTemperatureUnits = .TemperatureUnits.Trim
                                            End If

                                            If CommonStrings.UnitsExist(GlobalDeclarations.PipeObj(PipeIndex).FluidPressureUnits) = False Then
                                                GlobalDeclarations.PipeObj(PipeIndex).FluidPressure = .Pressure
                                                GlobalDeclarations.PipeObj(PipeIndex).FluidPressureUnits = .PressureUnits.Trim
                                            End If

                                            GlobalDeclarations.PipeObj(PipeIndex).ViscosityData = Nothing
                                            GlobalDeclarations.PipeObj(PipeIndex).ViscosityData = New ViscosityModel
                                            ' A new model is created and filled by CopyMeFrom, so
                                            ' each pipe gets a model object separate from the
                                            ' system's.
                                            GlobalDeclarations.PipeObj(PipeIndex).ViscosityData.CopyMeFrom(ComponentData.SystemData.ViscosityData)

                                            If CommonStrings.UnitsExist(GlobalDeclarations.PipeObj(PipeIndex).FluidBulkModulusUnits) = False Then
                                                GlobalDeclarations.PipeObj(PipeIndex).FluidBulkModulus = .BulkModulus
                                                GlobalDeclarations.PipeObj(PipeIndex).FluidBulkModulusUnits = .BulkModulusUnits.Trim
                                            End If

                                            ' Only a transient water-hammer analysis needs
                                            ' wavespeeds; missing wavespeed units default to
                                            ' PreferredUnits(3) before the wavespeed is
                                            ' recomputed.
                                            If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH Then
                                                If CommonStrings.UnitsExist(GlobalDeclarations.PipeObj(PipeIndex).WavespeedUnits) = False Then
                                                    GlobalDeclarations.PipeObj(PipeIndex).WavespeedUnits = ComponentData.ParameterData.PreferredUnits(3)
                                                End If
                                                GlobalDeclarations.PipeObj(PipeIndex).UpdateWavespeed()
                                            End If

                                            If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH Then
                                                If CommonStrings.UnitsExist(GlobalDeclarations.PipeObj(PipeIndex).WavespeedUnits) = False Then
                                                    GlobalDeclarations.PipeObj(PipeIndex).WavespeedUnits = ComponentData.ParameterData.PreferredUnits(3)
                                                End If

                                                GlobalDeclarations.PipeObj(PipeIndex).UpdateWavespeed()
                                            End If

                                        Next PipeIndex
                                        ' Runs once after all pipes are updated, not once per
                                        ' pipe.
                                        ComponentData.VarFluidChange()
                                    Case GlobalDeclarations.fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer, GlobalDeclarations.fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid
                                        ' The heat-transfer options detach pipes the same way as
                                        ' constant properties, but also call VarFluidChange.
                                        For PipeIndex = 1 To GlobalDeclarations.MaxPipeIndex
                                            'Set to default constant value
                                            GlobalDeclarations.PipeObj(PipeIndex).FluidName = "None"
                                            GlobalDeclarations.PipeObj(PipeIndex).FluidIndex = 0
                                        Next PipeIndex
                                        ComponentData.VarFluidChange()
                                End Select
                            Else
                                ' With the same variable-properties setting but a changed fluid,
                                ' only the variable case acts. Pipes still on fluid index 1 are
                                ' moved onto one new project fluid copied from ProjectFluid(1).
                                ' For example, with 2 fluids and pipes 1 and 3 on index 1, the
                                ' count becomes 3 and both pipes are moved to index 3.
                                If FluidIndicator Then
                                    Select Case NewViscPropType
                                        Case GlobalDeclarations.fluidVariablePropertiesEnum.fluidVariablePropertiesConstant
                                        Case GlobalDeclarations.fluidVariablePropertiesEnum.fluidVariablePropertiesVariable
                                            FluidIndex = 0
                                            For PipeIndex = 1 To GlobalDeclarations.MaxPipeIndex
                                                If GlobalDeclarations.PipeObj(PipeIndex).FluidIndex = 1 Then
                                                    ' FluidIndex stays 0 until the first matching pipe
                                                    ' appends the new fluid, so later matching pipes
                                                    ' reuse that index instead of adding more.
                                                    If FluidIndex = 0 Then
                                                        'Find out if the fluid already exists in the project
                                                        .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                                        FluidIndex = .NumberOfProjectFluids
                                                        ' ReDim Preserve uses the count as the upper bound,
                                                        ' so the array keeps its existing entries and the
                                                        ' list is used from index 1.
                                                        ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                        .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                                        .ProjectFluid(.NumberOfProjectFluids).CopyMeFromFluidData(.ProjectFluid(1), False, False, False)
                                                        GlobalDeclarations.PipeObj(PipeIndex).FluidIndex = FluidIndex
                                                    Else
                                                        GlobalDeclarations.PipeObj(PipeIndex).FluidIndex = FluidIndex
                                                    End If
                                                End If
                                            Next PipeIndex
                                        Case GlobalDeclarations.fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer
                                        Case GlobalDeclarations.fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid
                                    End Select
                                End If
                            End If

                            ' Environmental data, fraction basis and interpolation accuracy are
                            ' stored after the pipes are updated, and unused fluids are then
                            ' removed from the trimmed list.
                            TransferEnvironmentalData()

                            'get the fraction units applied.
                            .FractionUnitsType = CommonControls.GetOption(FRM_MixFractionBasis, -1)
                            .InterpolationAccuracy = CommonControls.GetOption(FRM_PropertyAccuracy, -1)

                            RemoveUnusedProjectFluids()

                        ' At pipe level the form's values go to LocalPipeObj, system data is
                        ' restored from SaveSystemData, and then the project fluid list and
                        ' PipeFluidObjectIndex are brought into line with the pipe's new fluid.
                        Case formUsage.formusagePipe
                            'Set the required non-property pipe data
                            If CurrentFluidObj.FluidType = fluidType.stmcalcTypeStandard Then
                                .TemperatureUnits = "None"
                                .PressureUnits = "None"
                            End If

                            'Set pipe data from system data and initialize the pipe properties object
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
                            LocalPipeObj.ViscosityData = Nothing
                            LocalPipeObj.ViscosityData = New ViscosityModel
                            LocalPipeObj.ViscosityData.CopyMeFrom(ComponentData.SystemData.ViscosityData)

                            'Set system data from local values 
                            ComponentData.SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

                            ' VB's And does not short-circuit, so HasScaleupInfoChanged is always
                            ' evaluated, indexed by the pipe's FluidIndex, even when the model is
                            ' not 6.
                            If LocalPipeObj.ViscosityData.aes = 6 And _
                               CurrentFluidObj.NSLScaleDataUsed And HasScaleupInfoChanged(ComponentData.SystemData.ProjectFluid(LocalPipeObj.FluidIndex), CurrentFluidObj) Then

                                ' When scale-up data changed and other pipes share the old fluid,
                                ' this pipe gets a newly appended fluid. Otherwise the pipe's own
                                ' slot is replaced.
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

                                'Determine if the fluid in the current pipe has changed
                                If LocalPipeObj.FluidName = SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName And LocalPipeObj.FluidType = SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType Then
                                    If LocalPipeObj.FluidType = fluidType.stmcalcTypeBayer Then
                                        'If the mixture has changed based on different solids added, handle those changes
                                        If mvarFormUsageType = formUsage.formusagePipe Then
                                            ' Nothing happens when the solids mixture is the same,
                                            ' and the dialog is needed only when other pipes share
                                            ' the old fluid.
                                            If IsMixtureDifferent(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), CurrentFluidObj) Then
                                                'Added ability to change individual pipe in mixed fluid
                                                If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), LocalPipeObj.Number) Then
                                                    Dim rdoOptions As New General_RadioButtons_Form
                                                    Dim resp As DialogResult

                                                    With rdoOptions
                                                        .Text = "Pipe Fluid Changed"
                                                        .ShowCancel = True
                                                        .ShowRemember = False
                                                        .LBL_GeneralOptions.Text = "The fluid mixture has changed for this pipe. However, it is also used in other pipes. How would you like to proceed?"
                                                        ' Option indices are 0-based in OptChosen: 0 updates
                                                        ' this pipe only, 1 updates all pipes using the
                                                        ' fluid, 2 cancels.
                                                        .NumOptions = 3
                                                        .OPT_GeneralOptions_Option1.Text = "Update this pipe only"
                                                        .OPT_GeneralOptions_Option2.Text = "Update all pipes using this fluid"
                                                        .OPT_GeneralOptions_Option3.Text = "Cancel change and return"
                                                        .OPT_GeneralOptions_Option1.Checked = True
                                                        .ArrangeForm(False)
                                                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                                                        resp = .ShowDialog()
                                                    End With

                                                    ' Cancel or the third option aborts the transfer;
                                                    ' CancelXfer tells the caller, and both dialogs are
                                                    ' disposed here because the normal end of the method
                                                    ' is skipped.
                                                    If (resp = DialogResult.Cancel) Or (rdoOptions.OptChosen = 2) Then
                                                        'Clean up before exiting
                                                        CancelXfer = True
                                                        rdoOptions.Dispose()
                                                        frmTextEdit.Dispose()
                                                        Exit Sub
                                                    ElseIf rdoOptions.OptChosen = 0 Then

                                                        Common_Mod.ShowMessage("Please enter a new mixture name.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)

' Reached again whenever the entered name is blank, so the dialog repeats until a non-blank name
' is given or the dialog is cancelled.
TryAgain:

                                                        With frmTextEdit
                                                            .Text = "New Fluid Name"
                                                            .LBL_Header.Text = "New Fluid Mixture Name"
                                                            .CharsNotAllowed = ""

                                                            ' Cancelling the name dialog runs the control's
                                                            ' cancel button handler and returns without setting
                                                            ' CancelXfer.
                                                            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                                                                BTN_Cancel_Click(BTN_Cancel, New System.EventArgs())
                                                                rdoOptions.Dispose()
                                                                frmTextEdit.Dispose()
                                                                Exit Sub
                                                            Else
                                                                FluidText = .TXT_Name.Text.Trim()
                                                            End If
                                                        End With

                                                        'Ensure that the new mixture has a name
                                                        If String.IsNullOrEmpty(FluidText) Then GoTo TryAgain

                                                        'Change the name of the mixture being applied to pipe
                                                        If CurrentFluidObj.FluidName = CurrentFluidObj.FluidNameAlias Then
                                                            CurrentFluidObj.FluidNameAlias = FluidText
                                                        End If

                                                        CurrentFluidObj.FluidName = FluidText
                                                        LocalPipeObj.FluidName = CurrentFluidObj.FluidName

                                                        'Add another project fluid
                                                        .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                                        ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                        .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                                        .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                                        PipeFluidObjectIndex = .NumberOfProjectFluids
                                                    ElseIf rdoOptions.OptChosen = 1 Then
                                                        ' Updating all pipes replaces the shared slot, so
                                                        ' every pipe pointing at this index sees the new
                                                        ' mixture.
                                                        .ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                                                    End If
                                                    rdoOptions.Dispose()
                                                Else
                                                    .ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                                                End If
                                            End If
                                        End If
                                    Else
                                        'Determine if the fluid has changed within the same calc method and update the system fluid accordingly
                                        If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), LocalPipeObj.Number) Then
                                            If IsFluidUsedInOtherPipes(CurrentFluidObj, LocalPipeObj.Number) Then
                                                PipeFluidObjectIndex = FindProjectFluidIndex(ComponentData.SystemData, CurrentFluidObj.FluidName, CurrentFluidObj.FluidType, 0, Nothing)
                                            Else
                                                .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                                ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                                .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                                PipeFluidObjectIndex = .NumberOfProjectFluids
                                            End If
                                        Else
                                            ' If the old fluid was used only by this pipe and the
                                            ' edited fluid already exists elsewhere, the old entry
                                            ' is removed, unless it is the first. The last fluid
                                            ' is moved into the freed slot and the count drops by
                                            ' one. For example, with 4 fluids and the old one at
                                            ' 2, slot 2 gets fluid 4 and the count becomes 3.
                                            If IsFluidUsedInOtherPipes(CurrentFluidObj, LocalPipeObj.Number) And mvarFormUsageType = formUsage.formusagePipe And PipeFluidObjectIndex > 1 Then
                                                ScenarioFluidOptionIndex = FindProjectFluidIndex(SaveSystemData, SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName, SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType, 0, Nothing)

                                                If ScenarioFluidOptionIndex < .NumberOfProjectFluids Then
                                                    'Shift all fluids higher than the current index down one index
                                                    .ProjectFluid(ScenarioFluidOptionIndex) = .ProjectFluid(.NumberOfProjectFluids)
                                                End If

                                                'Redim the dynamic array to one less element
                                                .NumberOfProjectFluids = .NumberOfProjectFluids - 1

                                                ' The array is shrunk only while at least one fluid
                                                ' remains; at 0 a log entry is written instead.
                                                If .NumberOfProjectFluids >= 1 Then
                                                    ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                Else
                                                    Call CommonFiles.WriteLog()
                                                End If

                                                ' The search runs again after the removal because
                                                ' moving the last fluid can change the index of the
                                                ' pipe's fluid.
                                                PipeFluidObjectIndex = FindProjectFluidIndex(ComponentData.SystemData, LocalPipeObj.FluidName, CInt(LocalPipeObj.FluidType), 0, Nothing)
                                            Else
                                                ScenarioFluidOptionIndex = FindProjectFluidIndex(ComponentData.SystemData, LocalPipeObj.FluidName, CInt(LocalPipeObj.FluidType), 0, Nothing)

                                                ' When the search gives 1 or below: a pipe on the
                                                ' first fluid gets a newly appended copy so fluid 1
                                                ' is left unchanged, and any other pipe has its own
                                                ' slot replaced. A higher index leaves the list
                                                ' unchanged.
                                                If ScenarioFluidOptionIndex <= 1 Then
                                                    If PipeFluidObjectIndex = 1 Then
                                                        'Update the fluid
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
                                Else

                                    ' A new name or type on a fluid shared with other pipes leaves
                                    ' those pipes on the old fluid. This pipe either joins an
                                    ' existing fluid of the new name and type or gets a new
                                    ' appended one.
                                    If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), LocalPipeObj.Number) And mvarFormUsageType = formUsage.formusagePipe Then
                                        'We need to change all pipes to the new fluid if it is the same calc method
                                        If IsFluidUsedInOtherPipes(CurrentFluidObj, LocalPipeObj.Number) Then
                                            'The new fluid exists, in our array, so add it
                                            'Determine if the fluid has changed within the same calc method and update the system fluid accordingly
                                            PipeFluidObjectIndex = FindProjectFluidIndex(ComponentData.SystemData, CurrentFluidObj.FluidName, CurrentFluidObj.FluidType, 0, Nothing)
                                        Else
                                            .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                            ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                            .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                            .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                            PipeFluidObjectIndex = .NumberOfProjectFluids
                                        End If
                                    Else
                                        ' When the old fluid was only this pipe's and the new one
                                        ' is already in use, the old entry is removed by moving
                                        ' the last fluid into its slot. The condition is the same
                                        ' as in the edited-fluid case above and excludes index 1.
                                        If IsFluidUsedInOtherPipes(CurrentFluidObj, LocalPipeObj.Number) And mvarFormUsageType = formUsage.formusagePipe And PipeFluidObjectIndex > 1 Then
                                            'We want to remove the current fluid if the new calc method selected is already used in our fluid list to total down number of fluids
                                            LocalSubscript = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0, Nothing)

                                            'We need to try and find the index of the current pipe's fluid if it exists in the fluid list since we want to delete this from the file
                                            ScenarioFluidOptionIndex = FindProjectFluidIndex(SaveSystemData, SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName, SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType, 0, Nothing)

                                            If ScenarioFluidOptionIndex < .NumberOfProjectFluids Then
                                                'Shift all fluids higher than the current index down one index
                                                .ProjectFluid(ScenarioFluidOptionIndex) = .ProjectFluid(.NumberOfProjectFluids)
                                            End If

                                            'Redim the dynamic array to one less element
                                            .NumberOfProjectFluids = .NumberOfProjectFluids - 1

                                            If .NumberOfProjectFluids >= 1 Then
                                                ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                            Else
                                                Call CommonFiles.WriteLog()
                                            End If

                                            'Determine if the fluid does not exist in a scenario already
                                            PipeFluidObjectIndex = FindProjectFluidIndex(ComponentData.SystemData, LocalPipeObj.FluidName, CInt(LocalPipeObj.FluidType), 0, Nothing)

                                        Else

                                            'First search the system that the scenario fluids are the same definition
                                            ScenarioFluidOptionIndex = FindProjectFluidIndex(ComponentData.SystemData, LocalPipeObj.FluidName, CInt(LocalPipeObj.FluidType), 0, Nothing)

                                            ' The same rule as for an edited fluid: an index of 1
                                            ' or below appends a copy for a pipe on fluid 1 and
                                            ' replaces the slot for any other pipe.
                                            If ScenarioFluidOptionIndex <= 1 Then
                                                'Determine if the fluid does not exist in the system already
                                                If PipeFluidObjectIndex = 1 Then
                                                    'Update the fluid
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


                            ' Runs after PipeFluidObjectIndex has its final value so that the
                            ' alias lands on the pipe's entry. A non-blank alias box sets the
                            ' alias for steam, standard and RefProp types; other types take the
                            ' alias already on the current fluid.
                            Select Case CurrentFluidObj.FluidType

                                Case fluidType.stmcalcTypeSteam, fluidType.stmcalcTypeStandard, fluidType.stmcalcTypeRefPropNBS, fluidType.stmcalcTypeRefPropNist
                                    If Not String.IsNullOrEmpty(TXT_Alias.Text) Then
                                        CurrentFluidObj.FluidNameAlias = CommonStrings.Clean_String(TXT_Alias.Text, Nothing)
                                        ComponentData.SystemData.ProjectFluid(PipeFluidObjectIndex).FluidNameAlias = CommonStrings.Clean_String(TXT_Alias.Text, Nothing)
                                    End If
                                Case Else
                                    'aliases are set automatically by UDS
                                    ComponentData.SystemData.ProjectFluid(PipeFluidObjectIndex).FluidNameAlias = CurrentFluidObj.FluidNameAlias
                            End Select

                    End Select
                End With

        End Select

        'Do model sync... do not overwrite non-newtonian parameters as that info is taken care of
        ViscData.SyncInternalData()
        ' Disposed on the normal path; the early exits dispose it themselves before returning.
        frmTextEdit.Dispose()

    End Sub


#End Region

End Class
