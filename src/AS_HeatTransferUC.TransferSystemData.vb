' Copies the fluid and slurry entries on this control's form into SystemData. Depending on how the
' form is used, it also pushes them to the pipe objects and to the project fluid array. In the
' simple-slurry display mode a fixed set of constant-property values is written from the slurry
' text boxes. Otherwise the slurry mode and fluid type decide which save routine runs and which
' text boxes supply density, viscosity, bulk modulus, vapor pressure, temperature and pressure. A
' fresh viscosity model is then built from the selected model value. In global use a model or
' fluid change reaches every pipe. In single-pipe use LocalPipeObj receives the values and the
' project fluid array is grown, replaced or trimmed, at times after asking the user. Option
' Compare Text makes the fluid-name comparisons below ignore case.
Option Compare Text

Imports System.Windows.Forms.DataVisualization.Charting
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraEditors
Imports GlobalDeclarations
Imports ImpulseHeatTransfer
Imports EGIS.ShapeFileLib
Imports NationalInstruments.Analysis.Math
Imports CodeBase.MathR
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet


Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' CancelXfer returns True in one case: the user closes the shared-fluid dialog with Cancel or
    ''' picks its third option. Cancelling the new-name prompt calls the cancel button handler
    ''' instead and exits with CancelXfer still False. Both early exits skip the HTData sync and the
    ''' release of LocalPipeObj at the end.
    ''' </summary>
    Friend Sub TransferSystemData(ByRef CancelXfer As Boolean)

        '--------------------------------------------------------------------------------------
        'Purpose: Transfer user data from external forms into main form data base & save.  
        'Some analysis may be done at this point.
        '--------------------------------------------------------------------------------------

        Dim currentSlurryMode As slurrymodeEnum
        ' These locals are only filled in the globals branch. There they compare the heat-transfer
        ' model on the form with the one SystemData held before this call.
        Dim heatXferModelChosen As fluidVariablePropertiesEnum
        Dim fluidHasChanged As Boolean
        Dim previousHTmodel As fluidVariablePropertiesEnum
        Dim modelChangeHasOccurred As Boolean
        Dim fluidChangeFlag As Integer
        Dim PipeInd As Integer
        ' The name prompt is created up front but is only shown in the single-pipe case where a
        ' shared mixture is split off under a new name.
        Dim GeneralTextForm As New General_Textbox_Form

        ' turn off error checking
        If EXE_Mode Then On Error Resume Next

        ' From here on, in EXE_Mode a failing CSingle on non-numeric text skips that statement and
        ' the target field keeps its earlier value. Outside EXE_Mode the same input raises an
        ' error out of this method.
        fluidChangeFlag = 0

        CancelXfer = False

        ' The slurry mode is read once, so every later branch in this call tests the same value
        ' even if the routines called below change state.
        currentSlurryMode = SlurryMode()

        'Are we doing the abbreviated slurry forms?
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then

            'clear all slurries from previous entries
            CurrentFluidObj.ClearAllMixtures()

            ' Mixtures are cleared first so that the simple slurry property transfer starts from
            ' an empty mixture list rather than adding to the previous entries.
            TransferSimpleSlurryPropertyData()


            ' The simple-slurry path forces a simple slurry with constant properties and constant
            ' density. Phase and heat-transfer availability are left unset, whatever was chosen
            ' before.
            With SystemData
                .SlurryType = slrSlurryTypeEnum.slurrytypeSimple
                .SlurryCalcMethod = GetOption(Me.FRM_CalcMethod)
                .VariableProperties = fluidVariablePropertiesEnum.fluidVariablePropertiesConstant
                .ConstantDensity = ConstantDensityUsedEnum.densityConstant
                .ChempakPhase = SinglePhaseEnum.phasenotSet
                .HeatXferAvailable = tristateTvpEnum.tvpNotSet

                ' Non-Newtonian correction and the turbulent ATKF option are switched off here.
                ' The selected junctions are still recorded so they are kept for later use.
                .KCorrectForNonnewtonian = 0
                SystemData.KCorrectForNonnewtonianApplied = False
                .KCorrectForNonnewtonianJctsUsed = ReturnSelectedNonNewtonianJcts()
                .UseATKFInTurbulent = False
                .ATKFMethod = ATKFMethodEnum.atkfImproved

                ' The project fluid count is taken from the saved copy only when that copy has at
                ' least one fluid. A zero count leaves the current value alone.
                If SaveSystemData.NumberOfProjectFluids > 0 Then
                    .NumberOfProjectFluids = SaveSystemData.NumberOfProjectFluids
                End If

                ' Each property uses the same rule: text present means the value and its units
                ' combo are stored, and blank text only sets the units to "None". For example, a
                ' blank density box leaves the old Density number in place, and its units "None"
                ' mark it as not given.
                If Not String.IsNullOrEmpty(Me.TXT_SlurryDensity.Text) Then
                    .Density = CSingle(TXT_SlurryDensity.Text)
                    .DensityUnits = CMB_SlurryDensityUnits.Text
                Else
                    .DensityUnits = "None"
                End If

                If Not String.IsNullOrEmpty(Me.TXT_SlurryViscosity.Text) Then
                    .Viscosity = CSingle(TXT_SlurryViscosity.Text)
                    .ViscosityUnits = CMB_SlurryViscosityUnits.Text
                Else
                    .ViscosityUnits = "None"
                End If

                If Not String.IsNullOrEmpty(Me.TXT_SlurryVP.Text) Then
                    .VaporPressure = CSingle(TXT_SlurryVP.Text)
                    .VaporPressureUnits = CMB_SlurryVPUnits.Text
                Else
                    .VaporPressureUnits = "None"
                End If

                If Not String.IsNullOrEmpty(Me.TXT_SlurryBulkModulus.Text) Then
                    .BulkModulus = CSingle(TXT_SlurryBulkModulus.Text)
                    .BulkModulusUnits = CMB_SlurryBulkModulusUnits.Text
                Else
                    .BulkModulusUnits = "None"
                End If

                If Not String.IsNullOrEmpty(Me.TXT_SimpleTemperature.Text) Then
                    .Temperature = CSingle(TXT_SimpleTemperature.Text)
                    .TemperatureUnits = CMB_SimpleTemperatureUnits.Text
                Else
                    .TemperatureUnits = "None"
                End If

                ' The simple slurry form has no pressure entry, so pressure is always marked as
                ' not given on this path.
                .PressureUnits = "None"

                ' The viscosity model is replaced, not edited, so no constants or data left from
                ' an earlier model value can survive into the new one.
                .ViscosityData = Nothing
                .ViscosityData = New ViscosityModel

                'OK so this is the funky fluid stuff.
                With .ViscosityData

                    ' The selected item's Value becomes aes, which then picks which of the cases
                    ' below runs.
                    .aes = CMB_SlurryModel.SelectedItem.Value

                    ' The scale data flag is cleared before every model switch. In the detailed
                    ' path only the value 6 sets it again.
                    CurrentFluidObj.NSLScaleDataUsed = 0

                    Select Case .aes

                        ' For values 5 and 7 a standard fluid with at least one added solid and a
                        ' positive solid mass fraction marks raw rheological data as present.
                        Case 5, 7

                            Dim rawdataexists As Boolean = False

                            With CurrentFluidObj
                                If .FluidType = FluidTypeEnum.fluidtypeStandard Then

                                    If .NumSolidsAdded > 0 And .SolidMassFraction > 0 Then
                                        rawdataexists = True
                                    End If

                                End If

                            End With

                        Case Else

                    End Select

                End With

                ' Project fluids that no pipe or system setting still refers to are dropped after
                ' the simple slurry values are in place.
                RemoveUnusedProjectFluids()

            End With

        Else 'We are not doing abbreviated forms

            ' This detailed path covers every display mode other than simple slurry. The slurry
            ' mode, fluid type and usage type all steer it.
            With SystemData

                ' Settling mode gives Advanced only when that option is checked, with the calc
                ' method taken from the form. Jalbelia mode gives Advanced with Detailed. Every
                ' other mode gives NotSet with Detailed.
                Select Case currentSlurryMode

                    Case slurrymodeEnum.slurrymodeSettling

                        If OPT_SlurryType_Advanced.Checked Then
                            .SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved
                        Else
                            .SlurryType = slrSlurryTypeEnum.slurrytypeNotSet
                        End If

                        .SlurryCalcMethod = GetOption(Me.FRM_CalcMethod)

                    Case Else

                        If currentSlurryMode = slurrymodeEnum.slurrymodeJalbelia Then
                            .SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved
                            .SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed
                        Else
                            .SlurryType = slrSlurryTypeEnum.slurrytypeNotSet
                            .SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed
                        End If

                End Select

                ' The fluid type comes from the form, but an empty project fluid tree overrides it
                ' to the minimal type. All the type-dependent choices below then follow the
                ' minimal branch.
                CurrentFluidObj.FluidType = GetFluidTypeFromForm()

                If TVW_ProjectFluids.Nodes.Count = 0 Then
                    CurrentFluidObj.FluidType = FluidTypeEnum.fluidtypeMin
                End If

                ' With variable properties, any pipe whose fluid density units are missing is
                ' marked undefined. Its pipe, control-rule and action checklist flags are cleared
                ' so the user has to revisit them. A missing viscosity unit in the second loop
                ' only clears Defined and the pipe node flag.
                If HeatTransferModelChosen() = fluidVariablePropertiesEnum.fluidVariablePropertiesVariable Then
                    For myPipeInd As Integer = 1 To GlobalDeclarations.MaxPipeIndex
                        If Not UnitsExist(PipeObj(myPipeInd).FluidDensityUnits) Then
                            PipeObj(myPipeInd).Defined = False
                            FORMMDI.NodeFlag(3) = False
                            FORMMDI.NodeFlag(8) = False 'control rules toggle
                            ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListSectionPipes, True)
                            FORMMDI.NodeFlag(5) = False '"actions" toggle
                            ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListTransientControl, True)
                        End If
                    Next myPipeInd
                    For myPipeInd As Integer = 1 To GlobalDeclarations.MaxPipeIndex
                        If Not UnitsExist(PipeObj(myPipeInd).FluidViscosityUnits) Then
                            PipeObj(myPipeInd).Defined = False
                            FORMMDI.NodeFlag(3) = False
                        End If
                    Next myPipeInd
                End If

                ' The phase is reset before the type switch. The phase, steam and REFPROP cases
                ' set it to the same unset value again before their save routines run.
                .ChempakPhase = SinglePhaseEnum.phasenotSet

                Select Case CurrentFluidObj.FluidType
                    Case FluidTypeEnum.fluidtypeMin

                        ' A minimal fluid counts as at least one project fluid, so a zero count
                        ' becomes 1 and a larger count is kept.
                        If .NumberOfProjectFluids = 0 Then .NumberOfProjectFluids = 1

                        ' The alias box, after Clean_String, names a minimal fluid, and "User
                        ' Specified" is the fallback. The alias is then set equal to that name.
                        If Not String.IsNullOrEmpty(TXT_Alias.Text) Then
                            CurrentFluidObj.FluidName = Clean_String(TXT_Alias.Text)
                        Else
                            CurrentFluidObj.FluidName = "User Specified"
                        End If

                        CurrentFluidObj.FluidNameAlias = CurrentFluidObj.FluidName

                        ' Solids information is reset because a minimal fluid carries no solids.
                        ResetSolidsObjInfo()

                    Case FluidTypeEnum.fluidtypeStandard

                        ' Standard fluids are stored by their own save routine. Their temperature
                        ' is taken from the form further down, and their pressure units are set to
                        ' "None".
                        SaveStandardFluid()

                    Case FluidTypeEnum.fluidtypePhase, FluidTypeEnum.fluidtypeSolidsSlurry

                        .ChempakPhase = SinglePhaseEnum.phasenotSet

                        SaveChempakFluid()

                        ' In settling slurry mode the Chempak properties are calculated right
                        ' after saving, so the form values read later reflect that fluid.
                        If Workspace_Mod.IsSettlingSlurryMode() Then
                            CalculateChempakProps()
                        End If

                    Case FluidTypeEnum.fluidtypeSTMCALCSteam

                        .ChempakPhase = SinglePhaseEnum.phasenotSet

                        SaveStandardFluid()

                        ' Steam keeps the standard save path but takes its temperature limits from
                        ' TempMaxTemperature and TempMinTemperature, with temperature units from
                        ' the steam calculation's own units.
                        With CurrentFluidObj
                            .MaxTemp = TempMaxTemperature
                            .MinTemp = TempMinTemperature
                            .TemperatureUnits = GetAppUnitsForStmCalc(stmcalcPropEnum.stmcalcTemperature)
                        End With

                    Case FluidTypeEnum.fluidtypeBayer

                        ' Bayer fluids go through their property transfer with the argument False.
                        ' Their temperature is read below together with standard fluids.
                        TransferBayerPropertyData(False)

                    Case FluidTypeEnum.fluidtypeNistRefProp, FluidTypeEnum.fluidtypeREFPROPMixture

                        'Option Representation specifies phase as well
                        .ChempakPhase = SinglePhaseEnum.phasenotSet
                        SaveRefPropFluid()

                        ' As with Chempak, REFPROP properties are calculated for the form only in
                        ' settling slurry mode.
                        If Workspace_Mod.IsSettlingSlurryMode() Then
                            CalculateRefPropPropsForForm()
                        End If

                    Case Else

                End Select

                ' The advanced slurry text boxes are used only in settling mode for non-minimal
                ' fluids. In every other case, including a minimal fluid in settling mode, the
                ' plain property boxes are used. Both sets share the same units combos.
                If currentSlurryMode = slurrymodeEnum.slurrymodeSettling And CurrentFluidObj.FluidType <> FluidTypeEnum.fluidtypeMin Then

                    If Not String.IsNullOrEmpty(TXT_SlurryDensityAdv.Text) Then
                        .Density = CSingle(TXT_SlurryDensityAdv.Text)
                        .DensityUnits = CMB_DensityUnits.Text
                    Else
                        .DensityUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_SlurryViscosityAdv.Text) Then
                        .Viscosity = CSingle(TXT_SlurryViscosityAdv.Text)
                        .ViscosityUnits = CMB_ViscosityUnits.Text
                    Else
                        .ViscosityUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_SlurryVaporPressureAdv.Text) Then
                        .VaporPressure = CSingle(TXT_SlurryVaporPressureAdv.Text)
                        .VaporPressureUnits = CMB_VaporPressureUnits.Text
                    Else
                        .VaporPressureUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_SlurryBulkModulusAdv.Text) Then
                        .BulkModulus = CSingle(TXT_SlurryBulkModulusAdv.Text)
                        .BulkModulusUnits = CMB_BulkModulusUnits.Text
                    Else
                        .BulkModulusUnits = "None"
                    End If

                Else

                    If Not String.IsNullOrEmpty(TXT_Density.Text) Then
                        .Density = CSingle(TXT_Density.Text)
                        .DensityUnits = CMB_DensityUnits.Text
                    Else
                        .DensityUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_Viscosity.Text) Then
                        .Viscosity = CSingle(TXT_Viscosity.Text)
                        .ViscosityUnits = CMB_ViscosityUnits.Text
                    Else
                        .ViscosityUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_BulkModulus.Text) Then
                        .BulkModulus = CSingle(TXT_BulkModulus.Text)
                        .BulkModulusUnits = CMB_BulkModulusUnits.Text
                    Else
                        .BulkModulusUnits = "None"
                    End If

                    If Not String.IsNullOrEmpty(TXT_VaporPressure.Text) Then
                        .VaporPressure = CSingle(TXT_VaporPressure.Text)
                        .VaporPressureUnits = CMB_VaporPressureUnits.Text
                    Else
                        .VaporPressureUnits = "None"
                    End If

                End If

                ' Temperature and pressure depend on the fluid type. A minimal fluid gets zero
                ' temperature with units "None". Standard and Bayer fluids read temperature but
                ' have pressure marked "None". Every other type reads both from the form.
                Select Case CurrentFluidObj.FluidType

                    Case FluidTypeEnum.fluidtypeMin
                        .Temperature = 0
                        .TemperatureUnits = "None"

                    Case FluidTypeEnum.fluidtypeStandard, FluidTypeEnum.fluidtypeBayer

                        If Not String.IsNullOrEmpty(TXT_Temperature.Text) Then
                            .Temperature = CSingle(TXT_Temperature.Text)
                            .TemperatureUnits = CMB_TemperatureUnits.Text
                        Else
                            .TemperatureUnits = "None"
                        End If

                        .PressureUnits = "None"

                    Case Else

                        If Not String.IsNullOrEmpty(TXT_Temperature.Text) Then
                            .Temperature = CSingle(TXT_Temperature.Text)
                            .TemperatureUnits = CMB_TemperatureUnits.Text
                        Else
                            .TemperatureUnits = "None"
                        End If

                        If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then
                            .Pressure = CSingle(TXT_Pressure.Text)
                            .PressureUnits = CMB_PressureUnits.Text
                        Else
                            .PressureUnits = "None"
                        End If

                End Select

                ' The viscosity model is rebuilt here as well, so only the constants of the
                ' currently selected model are present afterwards.
                .ViscosityData = Nothing
                .ViscosityData = New ViscosityModel

                With .ViscosityData

                    ' Settling mode takes the model value from the slurry model combo, and every
                    ' other mode takes it from the viscosity model combo.
                    If currentSlurryMode = slurrymodeEnum.slurrymodeSettling Then
                        .aes = CMB_SlurryModel.SelectedItem.Value
                    Else
                        .aes = CMB_ViscModel.SelectedItem.Value
                    End If

                    ' pncnt is the first constant slot. Models store their constants in slots
                    ' pncnt, pncnt + 1 and, for value 8, pncnt + 2.
                    Const pncnt As Integer = 1

                    CurrentFluidObj.NSLScaleDataUsed = 0

                    Select Case .aes

                        ' Value 0 needs no constants, so the freshly created model is left as it
                        ' is.
                        Case 0

                        Case 1

                            ' Value 1 stores the pulp type index and the dryness in slot 1. Slot 2
                            ' holds either the typed correction factor or -1 when the automatic
                            ' correction option is checked.
                            .PulpType = CMB_PulpModel.SelectedIndex

                            .ViscosityConstant(pncnt) = CSingle(TXT_Dryness.Text)
                            .ViscosityConstantUnits(pncnt) = "None"

                            If OPT_CorrectionFactor_Automatic.Checked Then
                                .ViscosityConstant(pncnt + 1) = -1
                                .ViscosityConstantUnits(pncnt + 1) = "None"
                            Else
                                .ViscosityConstant(pncnt + 1) = CSingle(TXT_Correction.Text)
                                .ViscosityConstantUnits(pncnt + 1) = "None"
                            End If

                        Case 2

                            ' Value 2 stores the pulp type and dryness but no correction factor.
                            .PulpType = CMB_PulpModel.SelectedIndex

                            .ViscosityConstant(pncnt) = CSingle(TXT_Dryness.Text)
                            .ViscosityConstantUnits(pncnt) = "None"

                        Case 3

                            ' A K value of zero or less is stored as -1 with units "None". For
                            ' example, typing 0 gives ViscosityConstant(1) = -1, while 12.5 gives
                            ' 12.5 with the K units combo text. Blank or non-numeric text makes
                            ' CSingle raise an error.
                            If CSingle(TXT_ViscModelValue_K.Text) > 0 Then
                                .ViscosityConstantUnits(pncnt) = CMB_ViscModelUnits_K.Text
                                .ViscosityConstant(pncnt) = CSingle(TXT_ViscModelValue_K.Text)
                            Else
                                .ViscosityConstantUnits(pncnt) = "None"
                                .ViscosityConstant(pncnt) = -1
                            End If

                            ' In this case slot 2 always carries units "None", even when a
                            ' positive n is entered.
                            .ViscosityConstantUnits(pncnt + 1) = "None"
                            If CSingle(TXT_ViscModelValue_n.Text) > 0 Then
                                .ViscosityConstant(pncnt + 1) = CSingle(TXT_ViscModelValue_n.Text)
                            Else
                                .ViscosityConstant(pncnt + 1) = -1
                            End If

                            ' CInt of a checked box gives -1 and of an unchecked box gives 0. The
                            ' following If treats any nonzero value as true, so the rheological
                            ' data is copied only when that option is checked.
                            .NSLDataUsed = CInt(OPT_NSLConstantCalculation_Rheological.Checked)

                            If .NSLDataUsed Then
                                ' The rheological data held locally on the form is copied into the
                                ' new model's own data object, not shared with it.
                                .NSLData.CopyMeFrom(mvarLocalRheologicalData)
                            End If

                            ' The calculated constants, slope and raw data type are stored whether
                            ' or not the rheological option is checked.
                            .NSLConstant0 = LocalNSLConstant0
                            .NSLConstant1 = LocalNSLConstant1
                            .NSLSlopeConstant = LocalNSLSlope
                            .NSLRawDataType = LocalNSLRawDataType

                        ' Value 4 handles K and n the same way as value 3, except that a positive
                        ' n also takes its units from the n units combo.
                        Case 4

                            If CSingle(TXT_ViscModelValue_K.Text) > 0 Then
                                .ViscosityConstantUnits(pncnt) = CMB_ViscModelUnits_K.Text
                                .ViscosityConstant(pncnt) = CSingle(TXT_ViscModelValue_K.Text)
                            Else
                                .ViscosityConstantUnits(pncnt) = "None"
                                .ViscosityConstant(pncnt) = -1
                            End If

                            .ViscosityConstantUnits(pncnt + 1) = "None"
                            If CSingle(TXT_ViscModelValue_n.Text) > 0 Then
                                .ViscosityConstantUnits(pncnt + 1) = CMB_ViscModelUnits_n.Text
                                .ViscosityConstant(pncnt + 1) = CSingle(TXT_ViscModelValue_n.Text)
                            Else
                                .ViscosityConstantUnits(pncnt + 1) = "None"
                                .ViscosityConstant(pncnt + 1) = -1
                            End If

                            .NSLDataUsed = CInt(OPT_NSLConstantCalculation_Rheological.Checked)

                            If .NSLDataUsed Then
                                .NSLData.CopyMeFrom(mvarLocalRheologicalData)
                            End If

                            .NSLConstant0 = LocalNSLConstant0
                            .NSLConstant1 = LocalNSLConstant1
                            .NSLSlopeConstant = LocalNSLSlope
                            .NSLRawDataType = LocalNSLRawDataType

                        Case 5, 7

                            'get tentative or actual information about rheological data
                            'UNLESS we are doing a $ value in SettleTime
                            Dim rawdataexists As Boolean = False

                            ' Outside settling slurry mode these two values are reset to 0, so the
                            ' model behaves as value 0 from here on. Inside settling mode, raw
                            ' data counts as present when at least one solid was added and the
                            ' solid mass fraction is positive.
                            If Workspace_Mod.IsSettlingSlurryMode() Then
                                With CurrentFluidObj
                                    If .NumSolidsAdded > 0 And .SolidMassFraction > 0 Then
                                        rawdataexists = True
                                    End If
                                End With
                            Else
                                .aes = 0
                            End If
                        Case 6
                            ' Value 6 marks scale data as used. The single-pipe branch checks this
                            ' flag together with aes 6 before deciding whether to split or replace
                            ' the pipe's project fluid.
                            CurrentFluidObj.NSLScaleDataUsed = True

                        Case 8

                            ' Value 8 adds a third constant in slot 3 from the HB box. It follows
                            ' the same rule that zero or less becomes -1 with units "None".
                            If CSingle(TXT_ViscModelValue_K.Text) > 0 Then
                                .ViscosityConstantUnits(pncnt) = CMB_ViscModelUnits_K.Text
                                .ViscosityConstant(pncnt) = CSingle(TXT_ViscModelValue_K.Text)
                            Else
                                .ViscosityConstantUnits(pncnt) = "None"
                                .ViscosityConstant(pncnt) = -1
                            End If

                            .ViscosityConstantUnits(pncnt + 1) = "None"
                            If CSingle(TXT_ViscModelValue_n.Text) > 0 Then
                                .ViscosityConstant(pncnt + 1) = CSingle(TXT_ViscModelValue_n.Text)
                            Else
                                .ViscosityConstant(pncnt + 1) = -1
                            End If

                            If CSingle(TXT_ViscModelValue_HB.Text) > 0 Then
                                .ViscosityConstantUnits(pncnt + 2) = CMB_ViscModelUnits_HB.Text
                                .ViscosityConstant(pncnt + 2) = CSingle(TXT_ViscModelValue_HB.Text)
                            Else
                                .ViscosityConstantUnits(pncnt + 2) = "None"
                                .ViscosityConstant(pncnt + 2) = -1
                            End If

                            .NSLDataUsed = CInt(OPT_NSLConstantCalculation_Rheological.Checked)

                            If .NSLDataUsed Then
                                .NSLData.CopyMeFrom(mvarLocalRheologicalData)
                            End If

                            .NSLConstant0 = LocalNSLConstant0
                            .NSLConstant1 = LocalNSLConstant1
                            ' Only value 8 stores the third calculated constant, matching its
                            ' third slot.
                            .NSLConstant2 = LocalNSLConstant2
                            .NSLSlopeConstant = LocalNSLSlope
                            .NSLRawDataType = LocalNSLRawDataType

                        Case Else

                    End Select    'Viscosity Model

                End With    'ViscosityData

                ' ATKF information is transferred after the viscosity model is built and before
                ' SystemData is split between the global and single-pipe handling.
                TransferATKFInfo()

                ' The usage type decides where the collected values end up. Global use updates
                ' SystemData and all pipes, and single-pipe use updates LocalPipeObj and the
                ' project fluid list.
                Select Case mvarFormUsageType

                    Case FormUsageTypeEnum.formUsageTypeGlobals

                        'can also, be changed in the pipe forms.
                        fluidHasChanged = HasFluidChanged(1)
                        ' The previous model must be read from VariableProperties before it is
                        ' overwritten a few lines down, otherwise the comparison would never see a
                        ' change.
                        heatXferModelChosen = HeatTransferModelChosen()
                        previousHTmodel = .VariableProperties

                        ' A model change is detected by comparing the chosen model with the stored
                        ' one. A nonzero fluid change flag also counts as a model change.
                        If heatXferModelChosen <> previousHTmodel Then
                            modelChangeHasOccurred = True
                        Else
                            If fluidChangeFlag Then
                                modelChangeHasOccurred = True
                            Else
                                modelChangeHasOccurred = False
                            End If
                        End If


                        .VariableProperties = heatXferModelChosen

                        If modelChangeHasOccurred Then

                            Select Case heatXferModelChosen

                                Case fluidVariablePropertiesEnum.fluidVariablePropertiesConstant

                                    'must go and remove all fluids from the pipeObj(). structure
                                    For PipeInd = 1 To MaxPipeIndex
                                        ' Going back to constant properties unlinks every pipe
                                        ' from its fluid by setting the name to "None" and the
                                        ' index to 0.
                                        PipeObj(PipeInd).FluidName = "None"
                                        PipeObj(PipeInd).FluidIndex = 0
                                    Next PipeInd

                                Case fluidVariablePropertiesEnum.fluidVariablePropertiesVariable

                                    'RE is variable properties without HT                    
                                    For PipeInd = 1 To MaxPipeIndex
                                        ' Pipes with no fluid name are linked to project fluid 1
                                        ' under the current fluid's name and type. Pipes that
                                        ' already have a fluid keep it.
                                        If EmptyString(PipeObj(PipeInd).FluidName) Then
                                            PipeObj(PipeInd).FluidName = CurrentFluidObj.FluidName
                                            PipeObj(PipeInd).FluidType = CurrentFluidObj.FluidType
                                            PipeObj(PipeInd).FluidIndex = 1
                                        End If
                                        'Electing to copy later
                                        If Not UnitsExist(PipeObj(PipeInd).FluidTemperatureUnits) Then
                                            ' Temperature, pressure and bulk modulus are copied
                                            ' from SystemData only where the pipe lacks units, so
                                            ' values a pipe already has are kept. The viscosity
                                            ' model, by contrast, is replaced on every pipe.
                                            PipeObj(PipeInd).FluidTemperature = .Temperature
                                            PipeObj(PipeInd).FluidTemperatureUnits = .TemperatureUnits.Trim
                                        End If
                                        If Not UnitsExist(PipeObj(PipeInd).FluidPressureUnits) Then
                                            PipeObj(PipeInd).FluidPressure = .Pressure
                                            PipeObj(PipeInd).FluidPressureUnits = .PressureUnits.Trim
                                        End If

                                        PipeObj(PipeInd).ViscosityData = Nothing
                                        PipeObj(PipeInd).ViscosityData = New ViscosityModel
                                        ' Each pipe gets its own new model filled from
                                        ' SystemData's model, so later edits to one pipe's model
                                        ' do not go through a shared object.
                                        PipeObj(PipeInd).ViscosityData.CopyMeFrom(SystemData.ViscosityData)

                                        'Electing not to copy later for bulk modulus
                                        If Not UnitsExist(PipeObj(PipeInd).FluidBulkModulusUnits) Then
                                            PipeObj(PipeInd).FluidBulkModulus = .BulkModulus
                                            PipeObj(PipeInd).FluidBulkModulusUnits = .BulkModulusUnits.Trim
                                        End If

                                        'If the units are there but the value isn't, then give it a default
                                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                            ' In transient water hammer analysis, a pipe without
                                            ' wavespeed units gets the preferred wavespeed units
                                            ' before its wavespeed is recalculated.
                                            If Not UnitsExist(PipeObj(PipeInd).WavespeedUnits) Then
                                                PipeObj(PipeInd).WavespeedUnits = ParameterData.PreferredUnits(ParameterEnum.ParamWavespeed)
                                            End If
                                            PipeObj(PipeInd).UpdateWavespeed()
                                        End If

                                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                            If Not UnitsExist(PipeObj(PipeInd).WavespeedUnits) Then
                                                PipeObj(PipeInd).WavespeedUnits = ParameterData.PreferredUnits(ParameterEnum.ParamWavespeed)
                                            End If
                                            PipeObj(PipeInd).UpdateWavespeed()
                                        End If

                                    Next PipeInd

                                    ' VarFluidChange runs once after all pipes have been updated
                                    ' for the variable-properties model.
                                    VarFluidChange()
                                Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer, fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid

                                    'must go and remove all fluids from the pipeObj() structure
                                    For PipeInd = 1 To MaxPipeIndex
                                        ' Heat-transfer models unlink every pipe from its fluid,
                                        ' the same way as the constant model, before
                                        ' VarFluidChange runs.
                                        PipeObj(PipeInd).FluidName = "None"
                                        PipeObj(PipeInd).FluidIndex = 0
                                    Next PipeInd

                                    VarFluidChange()
                            End Select
                        Else

                            'no model change has taken place only the fluid characteristics
                            'this gets nasty here, we now got to modify all the pipes that use the system fluid through the flow index
                            'oy vey!

                            If fluidHasChanged Then

                                Select Case heatXferModelChosen

                                    Case fluidVariablePropertiesEnum.fluidVariablePropertiesConstant

                                    Case fluidVariablePropertiesEnum.fluidVariablePropertiesVariable
                                        'they have a choice, create a new one for a pipe or let the change affect all the pipes
                                        Dim newFluidIndex As Integer = 0

                                        ' When only the fluid changed under variable properties,
                                        ' all pipes on project fluid 1 are moved together onto one
                                        ' new fluid copied from fluid 1's data. For example, with
                                        ' 3 fluids and pipes 2 and 5 on index 1, the count becomes
                                        ' 4, ProjectFluid(4) is created once, and both pipes get
                                        ' index 4.
                                        For PipeInd = 1 To MaxPipeIndex
                                            If PipeObj(PipeInd).FluidIndex = 1 Then
                                                If newFluidIndex = 0 Then    'first pipe that needs a change
                                                    .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                                    newFluidIndex = .NumberOfProjectFluids
                                                    ' ReDim Preserve grows the array by one slot while
                                                    ' keeping the existing fluids. Slot 0 stays unused
                                                    ' because fluids are counted from 1.
                                                    ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                    .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                                    .ProjectFluid(.NumberOfProjectFluids).CopyMeFromFluidData(.ProjectFluid(1))
                                                    PipeObj(PipeInd).FluidIndex = newFluidIndex
                                                Else
                                                    PipeObj(PipeInd).FluidIndex = newFluidIndex
                                                End If
                                            End If
                                        Next PipeInd

                                    Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer
                                        'no action required 

                                    Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid
                                        'no action required
                                End Select

                            End If

                        End If

                        ' Environmental data and the mix fraction and accuracy options are stored
                        ' in global use before unused project fluids are removed.
                        TransferEnvironmentalData()
                        .FractionUnitsType = GetOption(FRM_MixFractionBasis)
                        .InterpolationAccuracy = GetOption(FRM_PropertyAccuracy)

                        RemoveUnusedProjectFluids()

                    ' This branch handles both the single-pipe usage value and the literal 3. Some
                    ' later steps test for the single-pipe value alone, so the two do not behave
                    ' the same way.
                    Case FormUsageTypeEnum.formUsageTypeSinglePipe, 3

                        ' A minimal fluid has no temperature or pressure, so both are marked
                        ' "None" before being copied to the pipe.
                        If CurrentFluidObj.FluidType = FluidTypeEnum.fluidtypeMin Then
                            .TemperatureUnits = "None"
                            .PressureUnits = "None"
                        End If

                        ' Every fluid value is copied from SystemData to LocalPipeObj before
                        ' SystemData is refilled from the saved copy. Swapping these steps would
                        ' give the pipe the saved values instead of the form's.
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

                        LocalPipeObj.ViscosityData.CopyMeFrom(SystemData.ViscosityData)

                        ' SystemData is restored from SaveSystemData, so the form's fluid values
                        ' reach this one pipe and not the system-wide record. The project fluid
                        ' edits below then work on the restored list.
                        SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

                        ' The scale-up check applies when the pipe's model value is 6, scale data
                        ' is used, and the scale-up information differs from the pipe's current
                        ' project fluid.
                        If LocalPipeObj.ViscosityData.aes = 6 And
                            CurrentFluidObj.NSLScaleDataUsed And
                                HasScaleupInfoChanged(SystemData.ProjectFluid(LocalPipeObj.FluidIndex), CurrentFluidObj) Then

                            ' A scale-up change on a fluid shared with other pipes is appended as
                            ' a new project fluid and the pipe is pointed at it. An unshared fluid
                            ' is replaced in its own slot.
                            If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), _
                                                       LocalPipeObj.Number) Then

                                .NumberOfProjectFluids += 1
                                ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                PipeFluidObjectIndex = .NumberOfProjectFluids
                                LocalPipeObj.FluidIndex = PipeFluidObjectIndex
                            Else
                                .ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                            End If

                        Else

                            ' A matching name and type mean the pipe still uses the same project
                            ' fluid. The only update then is for a solids slurry in single-pipe
                            ' use whose mixture differs from the saved one.
                            If LocalPipeObj.FluidName = SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName And
                                LocalPipeObj.FluidType = SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType Then

                                If LocalPipeObj.FluidType = FluidTypeEnum.fluidtypeSolidsSlurry And mvarFormUsageType = FormUsageTypeEnum.formUsageTypeSinglePipe Then
                                    If IsMixtureDifferent(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), _
                                                   CurrentFluidObj) Then

                                        ' If other pipes share the changed mixture, the user
                                        ' chooses between splitting it off, updating all pipes, or
                                        ' cancelling. Otherwise the slot is simply replaced.
                                        If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), _
                                                                   LocalPipeObj.Number) Then

                                            Dim resp As DialogResult
                                            Dim OptionForm As New General_RadioButtons_Form

                                            With OptionForm
                                                .Text = "Pipe Fluid Changed"
                                                .ShowCancel = True
                                                .ShowRemember = False

                                                Dim myStr As String = "The fluid mixture has changed for this pipe. However, it is also used in other pipes. How would you like to proceed?"
                                                .LBL_GeneralOptions.Text = myStr
                                                .NumOptions = 3
                                                .OPT_GeneralOptions_Option1.Text = "Update this pipe only"
                                                .OPT_GeneralOptions_Option2.Text = "Update all pipes using this fluid"
                                                .OPT_GeneralOptions_Option3.Text = "Cancel change and return"

                                                .OPT_GeneralOptions_Option1.Checked = True
                                                .ArrangeForm()
                                                Cursor.Current = Cursors.Default
                                                resp = .ShowDialog
                                            End With
                                            ' OptChosen counts from 0 in the order the options
                                            ' were labelled: 0 updates this pipe only, 1 updates
                                            ' all pipes, and 2 cancels.
                                            Dim chosenOption = OptionForm.OptChosen
                                            OptionForm.Dispose()

                                            ' Cancelling leaves SystemData as restored from the
                                            ' saved copy and returns before HTData is synced.
                                            If resp = Windows.Forms.DialogResult.Cancel Or chosenOption = 2 Then
                                                CancelXfer = True
                                                Exit Sub
                                            ElseIf chosenOption = 0 Then
                                                ' The name prompt repeats until a name that is not
                                                ' empty after trimming is given. Cancelling it runs
                                                ' the form's cancel handler and leaves this method.
                                                ShowMessage("Please enter a new mixture name.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)

                                                Dim newName As String

                                                Do
                                                    GeneralTextForm.Text = "New Fluid Name"
                                                    GeneralTextForm.LBL_Header.Text = "New Fluid Mixture Name"
                                                    GeneralTextForm.CharsNotAllowed = ""
                                                    Dim resp2 As DialogResult = GeneralTextForm.ShowDialog

                                                    If resp2 = Windows.Forms.DialogResult.Cancel Then
                                                        BTN_Cancel_Click(BTN_Cancel, New System.EventArgs())
                                                        GeneralTextForm.Dispose()
                                                        Exit Sub
                                                    End If
                                                    newName = GeneralTextForm.TXT_Name.Text.Trim
                                                Loop While String.IsNullOrEmpty(newName)
                                                GeneralTextForm.Dispose()

                                                ' The alias follows the new name only when it was
                                                ' equal to the old name, ignoring case. A custom
                                                ' alias is kept.
                                                If CurrentFluidObj.FluidName = CurrentFluidObj.FluidNameAlias Then
                                                    CurrentFluidObj.FluidNameAlias = newName
                                                End If
                                                CurrentFluidObj.FluidName = newName
                                                LocalPipeObj.FluidName = CurrentFluidObj.FluidName
                                                ' The renamed mixture is appended as a new project
                                                ' fluid and becomes this pipe's fluid index. The
                                                ' other pipes keep the old slot.
                                                .NumberOfProjectFluids += 1
                                                ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                                .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                                PipeFluidObjectIndex = .NumberOfProjectFluids

                                            ElseIf chosenOption = 1 Then
                                                ' Updating all pipes replaces the shared slot, so
                                                ' every pipe that points at this index sees the new
                                                ' mixture.
                                                .ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                                            End If
                                        Else
                                            .ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                                        End If
                                    End If
                                End If
                            Else

                                'Nothing has is different
                                'need to respond adequately.
                                If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), _
                                                           LocalPipeObj.Number) And mvarFormUsageType = FormUsageTypeEnum.formUsageTypeSinglePipe Then

                                    ' The name or type differs from the saved slot, and the old
                                    ' fluid is shared in single-pipe use. If the chosen fluid is
                                    ' already used elsewhere, its existing index is looked up;
                                    ' otherwise it is appended as a new project fluid.
                                    If IsFluidUsedInOtherPipes(CurrentFluidObj, LocalPipeObj.Number) Then
                                        PipeFluidObjectIndex = FindProjectFluidIndex(ComponentData.SystemData, CurrentFluidObj.FluidName, CurrentFluidObj.FluidType)
                                    Else
                                        .NumberOfProjectFluids += 1
                                        ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                        .ProjectFluid(.NumberOfProjectFluids) = New Fluid
                                        .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                        PipeFluidObjectIndex = .NumberOfProjectFluids
                                    End If
                                Else
                                    'this fluid is not being used by any other pipe so it was new or ?
                                    If IsFluidUsedInOtherPipes(CurrentFluidObj, LocalPipeObj.Number) And mvarFormUsageType = FormUsageTypeEnum.formUsageTypeSinglePipe _
                                        And PipeFluidObjectIndex > 1 Then

                                        'So, the fluid form has been changed, and what was a new fluid has been changed
                                        'to an existing fluid that's being used by other pipes? What do we do about the old mixture?
                                        Dim tmpIndex = FindProjectFluidIndex(SaveSystemData, SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName, SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType)

                                        'so do we kill this fluid or just leave it here? We will trim it.
                                        If tmpIndex < .NumberOfProjectFluids Then
                                            ' The slot of the fluid being dropped is filled with
                                            ' the last fluid, and pipes on the last index are
                                            ' repointed. For example, with 5 fluids and tmpIndex
                                            ' 3, ProjectFluid(3) takes fluid 5, pipes on 5 move to
                                            ' 3, and the count falls to 4.
                                            .ProjectFluid(tmpIndex) = .ProjectFluid(.NumberOfProjectFluids)
                                            For PipeInd = 1 To MaxPipeIndex
                                                If PipeObj(PipeInd).FluidIndex = .NumberOfProjectFluids Then
                                                    PipeObj(PipeInd).FluidIndex = tmpIndex
                                                End If
                                            Next PipeInd
                                        End If

                                        ' The count falls by one in every case on this path,
                                        ' including when the dropped fluid was already last and no
                                        ' slot moved.
                                        .NumberOfProjectFluids -= 1

                                        ' The array is only shrunk while at least one fluid
                                        ' remains. Otherwise a log entry is written and the array
                                        ' is left at its size.
                                        If .NumberOfProjectFluids >= 1 Then
                                            ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                        Else
                                            WriteLog()
                                        End If
                                        'so now we need to reset the pipefluidobjectindex to 
                                        'what it was originally because we're just linking to an existing fluid 
                                        'so now find the index of the fluid that was originally selected and
                                        'set the pipefluidobject index equal to that.
                                        PipeFluidObjectIndex = FindProjectFluidIndex(ComponentData.SystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType)
                                    Else
                                        'this fluid name was new
                                        Dim fileIndex = FindProjectFluidIndex(ComponentData.SystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType)

                                        ' An existing non-system fluid with this name is left as
                                        ' it is, and the pipe is pointed at it.
                                        If fileIndex > 1 Then
                                            ' An existing fluid found above index 1 under this
                                            ' name and type is reused as it is, and the pipe is
                                            ' pointed at it.
                                            PipeFluidObjectIndex = fileIndex
                                            LocalPipeObj.FluidIndex = PipeFluidObjectIndex
                                        Else
                                            'this name was not in the list.....so 
                                            'if mvarpipefluidobjectindex = 1 then this is a first time pipe filling in data
                                            'so add to the list otherwise replace the current info in the list
                                            If PipeFluidObjectIndex = 1 Then
                                                ' When the pipe was on fluid 1, an unknown name
                                                ' becomes a new appended fluid. Any other index has
                                                ' its slot overwritten with the current fluid.
                                                .NumberOfProjectFluids += 1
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

                        ' For standard, phase, steam and REFPROP fluids a non-empty alias box
                        ' updates both the current fluid and the pipe's project fluid. A minimal
                        ' fluid copies its existing alias across.
                        Select Case CurrentFluidObj.FluidType
                            Case FluidTypeEnum.fluidtypeStandard, _
                            FluidTypeEnum.fluidtypePhase, _
                            FluidTypeEnum.fluidtypeSTMCALCSteam, _
                            FluidTypeEnum.fluidtypeNistRefProp

                                If Not String.IsNullOrEmpty(TXT_Alias.Text) Then
                                    CurrentFluidObj.FluidNameAlias = Clean_String(TXT_Alias.Text)
                                    ComponentData.SystemData.ProjectFluid(PipeFluidObjectIndex).FluidNameAlias = Clean_String(TXT_Alias.Text)
                                End If

                            Case FluidTypeEnum.fluidtypeMin
                                ComponentData.SystemData.ProjectFluid(PipeFluidObjectIndex).FluidNameAlias = CurrentFluidObj.FluidNameAlias

                            Case Else
                        End Select

                End Select    '  mvarFormUsageType

            End With

        End If

        'Copy GUI HT information into Pipe structure so that we can make
        'temporary changes to the current pipe and fluid if need be.
        'Then reorganize the fluid structure.
        '----------------------------------------------------------------------------------------
        HTData.SyncInternalData()

        ' LocalPipeObj is released on the normal path, so the next single-pipe use needs it set
        ' again before this method is called.
        LocalPipeObj = Nothing

        '-------------------------------------------------------------------------------------------

    End Sub

End Class
