' Commits the entries of the liquid-fluid control into ComponentData.SystemData and, depending on
' how the form is being used, into every pipe, one local pipe object and the project fluid array.
' The method first validates: CalculateFluidProperties must succeed, and a liquid above critical
' pressure needs the user's consent. It then takes one of two paths. The simple-slurry path writes
' fixed slurry settings. The general path sets slurry type, fluid type, bulk properties,
' temperature, pressure and viscosity model, then either spreads the result to all pipes or keeps
' it for one pipe while restoring the system sections from SaveSystemData. Both paths end by
' updating wavespeeds, taking a fresh SaveSystemData snapshot and syncing FluidData.
Option Compare Text
Option Strict Off
Option Explicit On

Imports CodeBase.CopyMe
Imports CodeBase.DataDictionary
Imports CodeBase.FileDirectory
Imports CodeBase.GraphicObjectDocking

Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' The only result is the ByRef CancelXfer. It is cleared on entry and set True whenever
    ''' validation fails, the user answers No to a warning, or the user cancels the new-name dialog;
    ''' the caller then keeps the form open. ViaTimer True marks a background call. It skips the
    ''' critical-pressure question and the mixture-split prompt, and it passes False to
    ''' CalculateFluidProperties and CalculateChempakProps through Not ViaTimer, so a timer call
    ''' never waits on the user.
    ''' </summary>
    Friend Sub TransferSystemData(ByRef CancelXfer As Boolean, Optional ViaTimer As Boolean = False)
        'Transfers data from form to structure array Component data.

        Dim FluidIndex As Integer
        ' Only the fluid-blob branch sets this. It becomes True when the constant/variable
        ' property option on the form differs from the stored one, and then every pipe is
        ' rewritten below.
        Dim ChangeFluid As Boolean
        Dim SlurryType As slurrymodeEnum
        Dim ChangedFluid As Boolean
        ' The stored option is read before it is overwritten, so the comparison below sees the
        ' value from the previous commit.
        Dim OldVariableProperties As fluidVariablePropertiesEnum
        Dim NewVariableProperties As fluidVariablePropertiesEnum
        Dim fluindex As Integer
        Dim Msg As String
        ' One dialog instance serves both new-name loops, so each loop can reopen it for as many
        ' retries as a duplicate or blank name needs.
        Dim NewFluidDialog As New General_Textbox_Form
        Dim Response As DialogResult
        Dim FluidName As String
        Dim i As Integer
        ' Set True when the fluid's current name already belongs to a project fluid or to the
        ' original fluid. A fresh name must then be asked for before a second slot is created.
        Dim ModifiedNonmixtureFluid As Boolean
        Dim FluidComponent As Integer
        ' Holds the project-fluid slot that pipes are moved to. In the mixture trap it is also
        ' reused as a loop counter, and a nonzero value there ends the outer pipe scan.
        Dim VariablePipeIndex As Integer
        Dim l As Integer

        ' In EXE_Mode any runtime error in this method, such as a failed number conversion, moves
        ' on to the next statement instead of reaching the caller. In other modes errors
        ' propagate.
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' The fluid-blob branch reads FluidIndex without assigning it, so there ChangeFluid
        ' depends only on the property-option comparison. The single-pipe branch overwrites it
        ' with a lookup result.
        FluidIndex = 0
        CancelXfer = False
        ' The slurry mode is read once, before anything is written, and every later settling or
        ' Jalbelia decision uses this value.
        SlurryType = SlurryMode()

        ' Validation comes first, so when the property calculation fails nothing in SystemData,
        ' the pipes or the fluid array has been touched yet.
        If Not CalculateFluidProperties(Not ViaTimer) Then
            CancelXfer = True
            Return
        End If

        ' The critical-pressure check runs only for the liquid phase and only when both pressure
        ' and temperature are filled in, because isPressureAboveCriticalPressure needs a numeric
        ' pressure and its units.
        If Me.OPT_Phase_Liquid.Checked Then
            If TXT_Pressure.Text <> "" Then
                If TXT_Temperature.Text <> "" Then
                    If isPressureAboveCriticalPressure(CDbl(TXT_Pressure.Text), CMB_PressureUnits.Text) Then
                        ' Timer-driven calls accept the compressible condition silently; only an
                        ' interactive commit asks.
                        If ViaTimer = False Then
                            Msg = "The pressure is above Critical Pressure and your liquid will be compressible. These compressible effects will not be accounted for. Do you still want to exit?"
                            ' Button2 makes No the default, so pressing Enter keeps the form open.
                            ' On No the pressure box gets focus when it is enabled and visible,
                            ' and the transfer is cancelled before any data is written.
                            Dim resp As DialogResult = ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2)
                            If resp = Windows.Forms.DialogResult.No Then
                                With TXT_Pressure
                                    If .Enabled And .Visible Then .Focus()
                                End With
                                CancelXfer = True
                                Return
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Simple-slurry path. The mixture is cleared and the simple slurry fields are staged
        ' before SystemData is filled. Heat transfer, variable properties, Chempak phase and
        ' non-Newtonian correction are forced to fixed values whatever the form shows.
        If Me.FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then

            'Clear all properties for the mixture object
            Me.CurrentFluidObj.ClearAllMixtures()

            'Transfer form data to temporary variables
            TransferSimpleSlurryPropertyData()

            With ComponentData.SystemData

                'Slurry model information
                .SlurryType = slrSlurryTypeEnum.slurrytypeSimple
                ' GetOption returns the option chosen in the calculation-method frame. Both the
                ' simple path and the settling path read it from the same frame.
                .SlurryCalcMethod = GetOption(Me.FRM_CalcMethod)
                .VariableProperties = 0
                .ConstantDensity = -1
                .ChempakPhase = 0
                .HeatXferAvailable = 0
                .KCorrectForNonnewtonian = 0
                ComponentData.SystemData.KCorrectForNonnewtonianApplied = False
                ' The junctions used for the non-Newtonian K correction are still recorded from
                ' the form, even though the correction itself is switched off just above.
                .KCorrectForNonnewtonianJctsUsed = ReturnSelectedNonNewtonianJcts()
                .UseATKFInTurbulent = False
                .ATKFMethod = ATKFMethodEnum.atkfImproved

                'Limited to number of fluids saved in projects thus far.
                If SaveSystemData.NumberOfProjectFluids > 0 Then
                    ' The fluid count is taken from the snapshot only when the snapshot holds at
                    ' least one fluid. Otherwise the current count is kept unchanged.
                    .NumberOfProjectFluids = SaveSystemData.NumberOfProjectFluids
                End If

                'Slurry Properties
                If Not String.IsNullOrEmpty(TXT_SlurryDensity.Text) Then
                    ' Each property follows the same rule. When its text box is empty only the
                    ' units become "None" and the numeric field keeps its previous value, so
                    ' downstream code must treat the units, not the number, as the sign of a
                    ' missing value. For example, an empty viscosity box leaves Viscosity as it
                    ' was, with ViscosityUnits "None".
                    .Density = CommonNumbers.CSingle(TXT_SlurryDensity.Text)
                    .DensityUnits = Me.CMB_SlurryDensityUnits.Text
                Else
                    .DensityUnits = "None"
                End If

                If Not String.IsNullOrEmpty(TXT_SlurryViscosity.Text) Then
                    .Viscosity = CommonNumbers.CSingle(TXT_SlurryViscosity.Text)
                    .ViscosityUnits = Me.CMB_SlurryViscosityUnits.Text
                Else
                    .ViscosityUnits = "None"
                End If

                If Not String.IsNullOrEmpty(TXT_SlurryVP.Text) Then
                    .VaporPressure = CommonNumbers.CSingle(TXT_SlurryVP.Text)
                    .VaporPressureUnits = Me.CMB_SlurryVPUnits.Text
                Else
                    .VaporPressureUnits = "None"
                End If

                If Not String.IsNullOrEmpty(TXT_SlurryBulkModulus.Text) Then
                    .BulkModulus = CommonNumbers.CSingle(TXT_SlurryBulkModulus.Text)
                    .BulkModulusUnits = Me.CMB_SlurryBulkModulusUnits.Text
                Else
                    .BulkModulusUnits = "None"
                End If

                If Not String.IsNullOrEmpty(TXT_SimpleTemperature.Text) Then
                    .Temperature = CommonNumbers.CSingle(TXT_SimpleTemperature.Text)
                    .TemperatureUnits = Me.CMB_SimpleTemperatureUnits.Text
                Else
                    .TemperatureUnits = "None"
                End If
                ' The simple slurry model never stores a pressure, so pressure units are always
                ' "None" on this path.
                .PressureUnits = "None"

                'These will get cleaned up later after saving file to temporary place
                .ViscosityData = Nothing
                ' A new ViscosityModel replaces the old one on each transfer, so no constant from
                ' a previously chosen model survives into the new one.
                .ViscosityData = New ViscosityModel()
                With .ViscosityData

                    ' The model code comes from the slurry model combo's selected item, converted
                    ' to an integer and kept in aes.
                    .aes = CInt(CMB_SlurryModel.SelectedItem.Value)
                    ' NSLScaleDataUsed is reset on every transfer. On the general path only
                    ' BinghamReferenceDirect sets it again.
                    Me.CurrentFluidObj.NSLScaleDataUsed = 0
                    Select Case .aes
                        ' For model codes 5 and 7, ChangedFluid is set only when a standard fluid
                        ' has solids added and a positive solid mass fraction. Every other code
                        ' leaves it False.
                        Case 5, 7
                            ChangedFluid = False
                            With CurrentFluidObj
                                If .FluidType = CodeBase.Fluid.FluidTypeEnum.fluidTypeStandard Then
                                    If .NumSolidsAdded > 0 And .SolidMassFraction > 0 Then
                                        ChangedFluid = True
                                    End If
                                End If
                            End With
                        Case Else
                    End Select
                End With

                'Remove fluid objects in ProjectFluid array not used in other pipes
                RemoveUnusedProjectFluids()
            End With


        Else

            ' General path. It covers plain liquids, settling slurries and Jalbelia slurries, and
            ' the form usage type then decides whether the result goes to all pipes or to one
            ' pipe.
            With ComponentData.SystemData

                '********************************
                'Slurry model information
                If SlurryType = slurrymodeEnum.slurrymodeSettling Then
                    ' Settling mode takes the slurry type from the Advanced option and the
                    ' calculation method from the form. Jalbelia is always advanced with detailed
                    ' calculation. Every other mode gets NotSet with detailed calculation.
                    If Me.OPT_SlurryType_Advanced.Checked Then
                        .SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved
                    Else
                        .SlurryType = slrSlurryTypeEnum.slurrytypeNotSet
                    End If
                    .SlurryCalcMethod = GetOption(Me.FRM_CalcMethod)
                ElseIf SlurryType = slurrymodeEnum.slurrymodeJalbelia Then
                    .SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved
                    .SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed
                Else
                    .SlurryType = slrSlurryTypeEnum.slurrytypeNotSet
                    .SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed
                End If
                'Transfer form data to temporary variables
                CurrentFluidObj.FluidType = GetFluidTypeFromForm()

                'If no pipes in project, initialize fluid.
                If Me.TVW_ProjectFluids.Nodes.Count = 0 Then
                    ' When the project-fluids tree is empty, the fluid type is forced to None
                    ' whatever the form shows, so the select below takes the user-specified path.
                    CurrentFluidObj.FluidType = CodeBase.Fluid.FluidTypeEnum.fluidTypeNone
                End If

                'Fluid Properties
                If GetOption(FRM_Constant) = fluidVariablePropertiesEnum.fluidVariablePropertiesConstant Then
                    ' With constant properties, any pipe that lacks density units is marked
                    ' undefined, and the result flags and checklist entries for pipes and
                    ' transient control are cleared. That forces a new analysis, which is what
                    ' lets the user cancel the form without stale results.
                    For i = 1 To MaxPipeIndex
                        If Not UnitsExist(PipeObj(i).FluidDensityUnits) Then
                            PipeObj(i).Defined = False

                            'Clear any analysis results in case that user wishes to cancel the form.
                            FORMMDI.AnalysisResultsAvailable(3) = False
                            FORMMDI.AnalysisResultsAvailable(8) = False
                            ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListSectionPipes, True)

                            'Clear any control results in case that user wishes to cancel the form.
                            FORMMDI.AnalysisResultsAvailable(5) = False
                            ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListTransientControl, True)

                        End If
                    Next i
                    ' A pipe without viscosity units is also marked undefined, but here only
                    ' result flag 3 is cleared, not the checklists.
                    For i = 1 To MaxPipeIndex
                        If Not UnitsExist(PipeObj(i).FluidViscosityUnits) Then
                            PipeObj(i).Defined = False
                            FORMMDI.AnalysisResultsAvailable(3) = False
                        End If
                    Next i
                End If
                ' The Chempak phase is reset to 0 for every fluid type before the select; several
                ' cases repeat the reset.
                .ChempakPhase = 0

                Select Case CurrentFluidObj.FluidType
                    Case CodeBase.Fluid.FluidTypeEnum.fluidTypeNone
                        ' For a None fluid at least one project fluid is counted. The name is the
                        ' cleaned alias text or "User Specified", the alias is set equal to that
                        ' name, and any solids information is reset.
                        If .NumberOfProjectFluids = 0 Then .NumberOfProjectFluids = 1
                        If Not String.IsNullOrEmpty(TXT_Alias.Text) Then
                            CurrentFluidObj.FluidName = CommonStrings.Clean_String(TXT_Alias.Text)
                        Else
                            CurrentFluidObj.FluidName = "User Specified"
                        End If
                        CurrentFluidObj.FluidNameAlias = CurrentFluidObj.FluidName
                        ResetSolidsObjInfo()
                    Case CodeBase.Fluid.FluidTypeEnum.fluidTypeStandard
                        SaveStandardFluid()
                    Case CodeBase.Fluid.FluidTypeEnum.fluidTypeChempakMixture, CodeBase.Fluid.FluidTypeEnum.fluidTypeChempakPurecomp
                        .ChempakPhase = 0
                        SaveChempakFluid()
                        ' Only settling slurries recompute Chempak properties here, because the
                        ' slurry calculation needs carrier-fluid values. The RefProp case does the
                        ' same with fixed arguments.
                        If IsSettlingSlurryMode() Then CalculateChempakProps(Not ViaTimer)
                    Case CodeBase.Fluid.FluidTypeEnum.fluidTypeSteam
                        .ChempakPhase = 0
                        SaveStandardFluid()
                        With CurrentFluidObj
                            ' Steam stores its allowed temperature range from the staged limits,
                            ' with the units the steam calculator expects, so later range checks
                            ' compare like with like.
                            .MaxTemp = TempMaxTemperature
                            .MinTemp = TempMinTemperature
                            .TemperatureUnits = GetAppUnitsForStmCalc(stmcalcPropEnum.stmcalcTemperature)
                        End With
                    Case CodeBase.Fluid.FluidTypeEnum.fluidTypeCustomSlurry
                        ' Custom slurries stage their table data through TransferBayerPropertyData
                        ' with False. Their bulk properties still come from the text boxes below.
                        TransferBayerPropertyData(False)
                    Case Fluid.FluidTypeEnum.fluidTypeRefProp, Fluid.FluidTypeEnum.fluidTypeRefPropMixture
                        .ChempakPhase = 0
                        SaveRefPropFluid()
                        If IsSettlingSlurryMode() Then CalculateRefPropPropsForForm(False, "")
                End Select

                'Bulk fluid properties for the fluid will come from mixture if other than Chempak fluids, otherwise
                '   they will come from the mixture object.  This if statement is designed so that the user cannot 
                '   insert properties for custom or Chempak fluids in settling analyses.
                If SlurryType = slurrymodeEnum.slurrymodeSettling And CurrentFluidObj.FluidType <> CodeBase.Fluid.FluidTypeEnum.fluidTypeNone Then
                    ' In settling mode with a real fluid, bulk properties come from the advanced
                    ' slurry boxes but reuse the plain unit combos. For example, "1200" in
                    ' TXT_SlurryDensityAdv is stored with the text of CMB_DensityUnits, and
                    ' TXT_Density is ignored.
                    If Me.TXT_SlurryDensityAdv.Text <> "" Then
                        .Density = CommonNumbers.CSingle(TXT_SlurryDensityAdv.Text)
                        .DensityUnits = Me.CMB_DensityUnits.Text
                    Else
                        .DensityUnits = "None"
                    End If
                    If Me.TXT_SlurryViscosityAdv.Text <> "" Then
                        .Viscosity = CommonNumbers.CSingle(TXT_SlurryViscosityAdv.Text)
                        .ViscosityUnits = Me.CMB_ViscosityUnits.Text
                    Else
                        .ViscosityUnits = "None"
                    End If
                    If Me.TXT_SlurryVaporPressureAdv.Text <> "" Then
                        .VaporPressure = CommonNumbers.CSingle(TXT_SlurryVaporPressureAdv.Text)
                        .VaporPressureUnits = Me.CMB_VaporPressureUnits.Text
                    Else
                        .VaporPressureUnits = "None"
                    End If
                    If Me.TXT_SlurryBulkModulusAdv.Text <> "" Then
                        .BulkModulus = CommonNumbers.CSingle(TXT_SlurryBulkModulusAdv.Text)
                        .BulkModulusUnits = Me.CMB_BulkModulusUnits.Text
                    Else
                        .BulkModulusUnits = "None"
                    End If
                Else
                    ' In every other case, including a settling slurry with a None fluid, the
                    ' plain property boxes are used under the same empty-means-"None"-units rule.
                    If Me.TXT_Density.Text <> "" Then
                        .Density = CommonNumbers.CSingle(TXT_Density.Text)
                        .DensityUnits = Me.CMB_DensityUnits.Text
                    Else
                        .DensityUnits = "None"
                    End If
                    If Me.TXT_Viscosity.Text <> "" Then
                        .Viscosity = CommonNumbers.CSingle(TXT_Viscosity.Text)
                        .ViscosityUnits = Me.CMB_ViscosityUnits.Text
                    Else
                        .ViscosityUnits = "None"
                    End If
                    If Me.TXT_BulkModulus.Text <> "" Then
                        .BulkModulus = CommonNumbers.CSingle(TXT_BulkModulus.Text)
                        .BulkModulusUnits = Me.CMB_BulkModulusUnits.Text
                    Else
                        .BulkModulusUnits = "None"
                    End If
                    If Me.TXT_VaporPressure.Text <> "" Then
                        .VaporPressure = CommonNumbers.CSingle(TXT_VaporPressure.Text)
                        .VaporPressureUnits = Me.CMB_VaporPressureUnits.Text
                    Else
                        .VaporPressureUnits = "None"
                    End If
                End If

                Select Case CurrentFluidObj.FluidType
                    Case CodeBase.Fluid.FluidTypeEnum.fluidTypeNone
                        ' A None fluid has no state point: temperature is zeroed and both units
                        ' become "None".
                        .Temperature = 0 : .TemperatureUnits = "None" : .PressureUnits = "None"
                    Case CodeBase.Fluid.FluidTypeEnum.fluidTypeStandard, CodeBase.Fluid.FluidTypeEnum.fluidTypeCustomSlurry
                        'temperature data could come in for a standard fluid or custom fluid if the physical property table
                        'interpolation option is chosen
                        If Me.TXT_Temperature.Text <> "" Then
                            ' Standard and custom-slurry fluids take a temperature for table
                            ' interpolation but never a pressure, so pressure units stay "None".
                            .Temperature = CommonNumbers.CSingle(TXT_Temperature.Text)
                            .TemperatureUnits = Me.CMB_TemperatureUnits.Text
                        Else
                            .TemperatureUnits = "None"
                        End If
                        .PressureUnits = "None"
                    Case Else
                        ' Chempak, steam and RefProp fluids need a full state point, so both
                        ' temperature and pressure are stored when they are entered.
                        If Me.TXT_Temperature.Text <> "" Then
                            .Temperature = CommonNumbers.CSingle(TXT_Temperature.Text)
                            .TemperatureUnits = Me.CMB_TemperatureUnits.Text
                        Else
                            .TemperatureUnits = "None"
                        End If
                        If Me.TXT_Pressure.Text <> "" Then
                            .Pressure = CommonNumbers.CSingle(TXT_Pressure.Text)
                            .PressureUnits = Me.CMB_PressureUnits.Text
                        Else
                            .PressureUnits = "None"
                        End If
                End Select

                'These will get cleaned up later after saving file to temporary place
                .ViscosityData = Nothing
                ' A fresh model is built for the general path as well, so constants from a
                ' different earlier model cannot leak in.
                .ViscosityData = New ViscosityModel()
                With .ViscosityData

                    'Viscosity Model Data
                    If SlurryType = slurrymodeEnum.slurrymodeSettling Then
                        ' Settling slurries pick the model from the slurry combo; every other case
                        ' uses the viscosity model combo.
                        .aes = CInt(CMB_SlurryModel.SelectedItem.Value)
                    Else
                        .aes = CInt(CMB_ViscModel.SelectedItem.Value)
                    End If
                    ' Cleared here so that only a BinghamReferenceDirect selection below sets the
                    ' scale-up flag.
                    CurrentFluidObj.NSLScaleDataUsed = 0
                    Select Case .aes
                        Case ViscosityModelEnum.NewtonianConstant
                            'No data to transfer
                        Case ViscosityModelEnum.BinghamPaste
                            ' Bingham paste stores the pulp type and the dryness. The correction
                            ' factor is -1 when Automatic is chosen, so the calculation works it
                            ' out; otherwise the typed value is used. Both constants are unitless.
                            .PulpType = Me.CMB_PulpModel.SelectedIndex
                            .ViscosityConstant(1) = CommonNumbers.CSingle(Me.TXT_Dryness.Text)
                            .ViscosityConstantUnits(1) = "None"
                            If Me.OPT_CorrectionFactor_Automatic.Checked Then
                                .ViscosityConstant(2) = -1
                                .ViscosityConstantUnits(2) = "None"
                            Else
                                .ViscosityConstant(2) = CommonNumbers.CSingle(Me.TXT_Correction.Text)
                                .ViscosityConstantUnits(2) = "None"
                            End If
                        Case ViscosityModelEnum.BinghamTODCO
                            ' TODCO uses the pulp type and dryness only; it has no correction
                            ' constant.
                            .PulpType = Me.CMB_PulpModel.SelectedIndex
                            .ViscosityConstant(1) = CommonNumbers.CSingle(Me.TXT_Dryness.Text)
                            .ViscosityConstantUnits(1) = "None"
                        Case ViscosityModelEnum.BinghamPlastic
                            ' A K value at or below zero is stored as -1 with "None" units, so -1
                            ' marks a value that was not supplied. For example, "0" in the K box
                            ' gives ViscosityConstant(1) = -1.
                            If CommonNumbers.CSingle(Me.TXT_ViscModelValue_K.Text) > 0 Then
                                .ViscosityConstantUnits(1) = CMB_ViscModelUnits_K.Text
                                .ViscosityConstant(1) = CommonNumbers.CSingle(Me.TXT_ViscModelValue_K.Text)
                            Else
                                .ViscosityConstantUnits(1) = "None"
                                .ViscosityConstant(1) = -1
                            End If
                            .ViscosityConstantUnits(2) = "None"
                            If CommonNumbers.CSingle(Me.TXT_ViscModelValue_n.Text) > 0 Then
                                .ViscosityConstant(2) = CommonNumbers.CSingle(Me.TXT_ViscModelValue_n.Text)
                            Else
                                .ViscosityConstant(2) = -1
                            End If
                            ' CInt of a Boolean gives -1 for True and 0 for False, so a nonzero
                            ' value means the rheological-data option is chosen. Only then is the
                            ' local rheological data copied in. The NSL constants below are copied
                            ' in every case.
                            .NSLDataUsed = CInt(OPT_NSLConstantCalculation_Rheological.Checked)
                            If .NSLDataUsed <> 0 Then
                                .NSLData.CopyMeFrom(mvarLocalRheologicalData)
                            End If
                            .NSLConstant0 = LocalNSLConstant0
                            .NSLConstant1 = LocalNSLConstant1
                            .NSLSlopeConstant = LocalNSLSlope
                            .NSLRawDataType = LocalNSLRawDataType
                        Case ViscosityModelEnum.BinghamLaminarTurbulent
                            ' Laminar/turbulent Bingham follows the Bingham plastic rules for K
                            ' and n with the same -1 sentinel, and it also keeps the n units from
                            ' their combo when n is positive.
                            If CommonNumbers.CSingle(Me.TXT_ViscModelValue_K.Text) > 0 Then
                                .ViscosityConstantUnits(1) = CMB_ViscModelUnits_K.Text
                                .ViscosityConstant(1) = CommonNumbers.CSingle(Me.TXT_ViscModelValue_K.Text)
                            Else
                                .ViscosityConstantUnits(1) = "None"
                                .ViscosityConstant(1) = -1
                            End If
                            .ViscosityConstantUnits(2) = "None"
                            If CommonNumbers.CSingle(Me.TXT_ViscModelValue_n.Text) > 0 Then
                                .ViscosityConstantUnits(2) = CMB_ViscModelUnits_n.Text
                                .ViscosityConstant(2) = CommonNumbers.CSingle(Me.TXT_ViscModelValue_n.Text)
                            Else
                                .ViscosityConstantUnits(2) = "None"
                                .ViscosityConstant(2) = -1
                            End If
                            .NSLDataUsed = CInt(OPT_NSLConstantCalculation_Rheological.Checked)
                            If .NSLDataUsed <> 0 Then
                                .NSLData.CopyMeFrom(mvarLocalRheologicalData)
                            End If
                            .NSLConstant0 = LocalNSLConstant0
                            .NSLConstant1 = LocalNSLConstant1
                            .NSLSlopeConstant = LocalNSLSlope
                            .NSLRawDataType = LocalNSLRawDataType
                        Case ViscosityModelEnum.BinghamReference, ViscosityModelEnum.OstwaldReference
                            'No data to transfer
                            ChangedFluid = False
                            ' Reference models keep their model only for settling slurries, where
                            ' ChangedFluid is flagged if solids are present. Outside settling mode
                            ' the stored model is downgraded to NewtonianConstant, so SystemData
                            ' can differ from the combo choice.
                            If IsSettlingSlurryMode() Then
                                With CurrentFluidObj
                                    If .NumSolidsAdded > 0 And .SolidMassFraction > 0 Then
                                        ChangedFluid = True
                                    End If
                                End With
                            Else
                                .aes = ViscosityModelEnum.NewtonianConstant
                            End If

                        Case ViscosityModelEnum.BinghamReferenceDirect
                            ' Setting the scale flag to -1 makes the BinghamReferenceDirect test
                            ' in the single-pipe branch treat scale-up data as in use.
                            CurrentFluidObj.NSLScaleDataUsed = -1
                        Case ViscosityModelEnum.HerschelBulkley
                            ' Herschel-Bulkley needs three constants (K, n and the third value
                            ' from TXT_ViscModelValue_HB). Each one falls back to -1 when it is
                            ' not positive.
                            If CommonNumbers.CSingle(Me.TXT_ViscModelValue_K.Text) > 0 Then
                                .ViscosityConstantUnits(1) = CMB_ViscModelUnits_K.Text
                                .ViscosityConstant(1) = CommonNumbers.CSingle(Me.TXT_ViscModelValue_K.Text)
                            Else
                                .ViscosityConstantUnits(1) = "None"
                                .ViscosityConstant(1) = -1
                            End If
                            .ViscosityConstantUnits(2) = "None"
                            If CommonNumbers.CSingle(Me.TXT_ViscModelValue_n.Text) > 0 Then
                                .ViscosityConstant(2) = CommonNumbers.CSingle(Me.TXT_ViscModelValue_n.Text)
                            Else
                                .ViscosityConstant(2) = -1
                            End If
                            If CommonNumbers.CSingle(Me.TXT_ViscModelValue_HB.Text) > 0 Then
                                .ViscosityConstantUnits(2) = CMB_ViscModelUnits_HB.Text
                                .ViscosityConstant(3) = CommonNumbers.CSingle(Me.TXT_ViscModelValue_HB.Text)
                            Else
                                .ViscosityConstantUnits(2) = "None"
                                .ViscosityConstant(3) = -1
                            End If
                            ' The NSL data is handled as for the other non-Newtonian models, plus
                            ' a third constant, NSLConstant2.
                            .NSLDataUsed = CInt(OPT_NSLConstantCalculation_Rheological.Checked)
                            If .NSLDataUsed <> 0 Then
                                .NSLData.CopyMeFrom(mvarLocalRheologicalData)
                            End If
                            .NSLConstant0 = LocalNSLConstant0
                            .NSLConstant1 = LocalNSLConstant1
                            .NSLConstant2 = LocalNSLConstant2
                            .NSLSlopeConstant = LocalNSLSlope
                            .NSLRawDataType = LocalNSLRawDataType
                    End Select
                End With

                ' ATKF settings are transferred only after the viscosity model is complete, and
                ' before the model is copied to the pipes.
                TransferATKFInfo()

                ' The usage type decides where the assembled data goes. The fluid-blob use pushes
                ' it into SystemData and every pipe. Cold-shrink and single-property use keep it
                ' in LocalPipeObj and restore the system sections afterwards.
                Select Case mvarFormUsageType
                    Case FormUsageType.formUseSelectFluid_FluidBlob

                        ' The change test runs before VariableProperties is overwritten, comparing
                        ' the form with the working data.
                        Dim ModifiedFluid As Boolean = HasFluidChanged(1) 'Form data versus working data
                        OldVariableProperties = .VariableProperties
                        NewVariableProperties = GetOption(FRM_Constant)
                        ' Worked case: stored Constant and form Variable gives ChangeFluid True.
                        ' Equal options fall to the FluidIndex test, which is still 0 here, so
                        ' ChangeFluid is False.
                        If NewVariableProperties <> OldVariableProperties Then
                            ChangeFluid = True
                        Else
                            If FluidIndex <> 0 Then
                                ChangeFluid = True
                            Else
                                ChangeFluid = False
                            End If
                        End If

                        ' The new option is stored before the pipes are updated, so VarFluidChange
                        ' and later steps see the current setting.
                        .VariableProperties = NewVariableProperties
                        ' With constant properties every pipe receives a fresh ViscosityModel
                        ' filled from the system model, whether or not the fluid changed.
                        If NewVariableProperties = fluidVariablePropertiesEnum.fluidVariablePropertiesConstant Then
                            For fluindex = 1 To MaxPipeIndex
                                PipeObj(fluindex).ViscosityData = Nothing
                                PipeObj(fluindex).ViscosityData = New ViscosityModel
                                PipeObj(fluindex).ViscosityData.CopyMeFrom(ComponentData.SystemData.ViscosityData)
                            Next fluindex
                        End If

                        'If fluid option has changed variable or constant, or if new fluid selected
                        If ChangeFluid = True Then
                            Select Case NewVariableProperties
                                'In constant properties case, every pipe's viscocity data gets set to system's
                                Case fluidVariablePropertiesEnum.fluidVariablePropertiesConstant
                                    ' Switching to constant properties detaches every pipe from
                                    ' its own fluid: name "None", index 0, and the system
                                    ' viscosity model.
                                    For fluindex = 1 To MaxPipeIndex
                                        PipeObj(fluindex).FluidName = "None"
                                        PipeObj(fluindex).FluidIndex = 0
                                        PipeObj(fluindex).ViscosityData = Nothing
                                        PipeObj(fluindex).ViscosityData = New ViscosityModel
                                        PipeObj(fluindex).ViscosityData.CopyMeFrom(ComponentData.SystemData.ViscosityData)
                                    Next fluindex
                                Case fluidVariablePropertiesEnum.fluidVariablePropertiesVariable
                                    ' Switching to variable properties gives each pipe with no
                                    ' fluid name the current fluid at slot 1. A pipe with no
                                    ' temperature, pressure or bulk-modulus units takes the system
                                    ' value with trimmed units. Pipes that already have units keep
                                    ' their own values.
                                    For fluindex = 1 To MaxPipeIndex
                                        '** if fluid name is "No fluid data" for the pipe, overwrite it with data from system fluid.
                                        If EmptyString(PipeObj(fluindex).FluidName) Then
                                            PipeObj(fluindex).FluidName = CurrentFluidObj.FluidName
                                            PipeObj(fluindex).FluidType = CurrentFluidObj.FluidType
                                            PipeObj(fluindex).FluidIndex = 1
                                        End If
                                        If UnitsExist(PipeObj(fluindex).FluidTemperatureUnits) = False Then
                                            PipeObj(fluindex).FluidTemperature = .Temperature
                                            PipeObj(fluindex).FluidTemperatureUnits = .TemperatureUnits.Trim
                                        End If
                                        If UnitsExist(PipeObj(fluindex).FluidPressureUnits) = False Then
                                            PipeObj(fluindex).FluidPressure = .Pressure
                                            PipeObj(fluindex).FluidPressureUnits = .PressureUnits.Trim
                                        End If
                                        PipeObj(fluindex).ViscosityData = Nothing
                                        PipeObj(fluindex).ViscosityData = New ViscosityModel
                                        PipeObj(fluindex).ViscosityData.CopyMeFrom(ComponentData.SystemData.ViscosityData)

                                        If UnitsExist(PipeObj(fluindex).FluidBulkModulusUnits) = False Then
                                            PipeObj(fluindex).FluidBulkModulus = .BulkModulus
                                            PipeObj(fluindex).FluidBulkModulusUnits = .BulkModulusUnits.Trim
                                        End If
                                        ' For transient water-hammer analyses, a pipe with no
                                        ' wavespeed units gets the preferred units before its
                                        ' wavespeed is recomputed from the new fluid data.
                                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                            If UnitsExist(PipeObj(fluindex).WavespeedUnits) = False Then
                                                PipeObj(fluindex).WavespeedUnits = ParameterData.PreferredUnits(PresenterOptionEnum.wavespeed)
                                            End If
                                            PipeObj(fluindex).UpdateWavespeed()
                                        End If

                                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                            If UnitsExist(PipeObj(fluindex).WavespeedUnits) = False Then
                                                PipeObj(fluindex).WavespeedUnits = ParameterData.PreferredUnits(PresenterOptionEnum.wavespeed)
                                            End If
                                            PipeObj(fluindex).UpdateWavespeed()
                                        End If
                                    Next fluindex
                                    ' VarFluidChange runs after every pipe has been updated, so it
                                    ' sees the complete new pipe state.
                                    VarFluidChange()
                                Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer, fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid
                                    ' Both heat-transfer options reset the pipes the same way as
                                    ' constant properties, and then run VarFluidChange as the
                                    ' variable case does.
                                    For fluindex = 1 To MaxPipeIndex
                                        PipeObj(fluindex).FluidName = "None"
                                        PipeObj(fluindex).FluidIndex = 0
                                        PipeObj(fluindex).ViscosityData = Nothing
                                        PipeObj(fluindex).ViscosityData = New ViscosityModel
                                        PipeObj(fluindex).ViscosityData.CopyMeFrom(ComponentData.SystemData.ViscosityData)
                                    Next fluindex
                                    VarFluidChange()
                            End Select
                            'If fluid type hasn't changed, but fluid parameters have
                        ElseIf ModifiedFluid Then
                            ' A modified fluid with an unchanged option only needs work in the
                            ' variable case, where pipes can hold different fluids.
                            Select Case NewVariableProperties
                                Case fluidVariablePropertiesEnum.fluidVariablePropertiesConstant
                                Case fluidVariablePropertiesEnum.fluidVariablePropertiesVariable
                                    'If the fluid is not a mixture, the pipes using the initial fluid get a copy of it.
                                    If Not (CurrentFluidObj.CPNumFluidsInMixture > 0 And InitialFluids(1).CPNumFluidsInMixture > 0) Then
                                        ' Unless both the old and new fluids are mixtures, the
                                        ' pipes on slot 1 keep the original fluid through one new
                                        ' appended slot. For example, with 2 fluids and pipes 3
                                        ' and 7 on slot 1, slot 3 is created with a copy of
                                        ' InitialFluids(1) and both pipes point to it. Slot 1 is
                                        ' left for the edited fluid.
                                        VariablePipeIndex = 0
                                        For fluindex = 1 To MaxPipeIndex
                                            If PipeObj(fluindex).FluidIndex = 1 Then
                                                If VariablePipeIndex = 0 Then
                                                    .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                                    VariablePipeIndex = .NumberOfProjectFluids
                                                    ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                    .ProjectFluid(.NumberOfProjectFluids) = New CodeBase.Fluid
                                                    .ProjectFluid(.NumberOfProjectFluids).CopyMeFromFluidData(InitialFluids(1))
                                                    PipeObj(fluindex).FluidIndex = VariablePipeIndex
                                                Else
                                                    PipeObj(fluindex).FluidIndex = VariablePipeIndex
                                                End If
                                            End If
                                        Next fluindex
                                    End If
                                Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer
                                Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid
                            End Select
                        End If 'if not change fluid

                        '************************************************************************************************************
                        'If this is a multifluid project and the fluid is a legal Chempak mixture or a user defined mixture, 
                        '   trap for changed mixture.
                        If NewVariableProperties = fluidVariablePropertiesEnum.fluidVariablePropertiesVariable Then
                            ' The mixture trap fires only for interactive calls where both the old
                            ' and new fluids are mixtures. AndAlso means IsMixtureDifferent runs
                            ' only when the earlier conditions are True.
                            If Not ViaTimer And CurrentFluidObj.CPNumFluidsInMixture > 0 And InitialFluids(1).CPNumFluidsInMixture > 0 AndAlso IsMixtureDifferent(InitialFluids(1), CurrentFluidObj) Then
                                VariablePipeIndex = 0
                                ' The scan stops at the first pipe still on slot 1, so the prompt
                                ' and the array reshuffle happen once however many pipes share
                                ' that mixture.
                                For i = 1 To MaxPipeIndex
                                    If PipeObj(i).FluidIndex = 1 Then
                                        If VariablePipeIndex = 0 Then
                                            Msg = "The fluid mixture composition has changed and the original mixture is also used in other pipes." & vbCrLf & vbCrLf & "The original mixture composition will remain in those pipes. To change multiple pipe mixtures simultaneously, use Global Pipe Edit. Continue?"
                                            ' Answering No cancels the whole transfer. Anything
                                            ' written above stays in the working data.
                                            Response = ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Nothing)
                                            If Response = DialogResult.No Then
                                                CancelXfer = True
                                                Return
                                            End If
                                            'Rollup fluid name into a text box and get a new fluid name
                                            If Response = DialogResult.Yes Then
                                                FluidName = CurrentFluidObj.FluidName
                                                ModifiedNonmixtureFluid = False
                                                ' Slot 1 is compared with the original fluid's name,
                                                ' because it may already hold the edited mixture;
                                                ' other slots are compared with their own names.
                                                ' Option Compare Text makes these comparisons ignore
                                                ' case. Any match clears the name and forces the
                                                ' new-name prompt.
                                                For FluidComponent = 1 To .NumberOfProjectFluids
                                                    If FluidComponent = 1 Then
                                                        If FluidName = InitialFluids(1).FluidName Then
                                                            ModifiedNonmixtureFluid = True
                                                            FluidName = ""
                                                        End If
                                                    Else
                                                        If FluidName = .ProjectFluid(FluidComponent).FluidName Then
                                                            ModifiedNonmixtureFluid = True
                                                            FluidName = ""
                                                        End If
                                                    End If
                                                Next FluidComponent
                                                If ModifiedNonmixtureFluid Then
                                                    Msg = "Please enter a New mixture name."
                                                    ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
                                                    ' The loop repeats until the trimmed name is
                                                    ' non-empty and matches no project fluid; a blank or
                                                    ' duplicate entry reopens the dialog, and Cancel
                                                    ' aborts the transfer.
                                                    Do
                                                        NewFluidDialog.Text = "New Fluid Name"
                                                        NewFluidDialog.LBL_Header.Text = "New Fluid Mixture Name"
                                                        NewFluidDialog.CharsNotAllowed = ""
                                                        Response = NewFluidDialog.ShowDialog
                                                        If Response = Windows.Forms.DialogResult.Cancel Then
                                                            CancelXfer = True
                                                            Return
                                                        Else
                                                            FluidName = NewFluidDialog.TXT_Name.Text.Trim
                                                            For FluidComponent = 1 To .NumberOfProjectFluids
                                                                If FluidName = .ProjectFluid(FluidComponent).FluidName Then
                                                                    Msg = FluidName & " is already used by another fluid. A unique name must be used."
                                                                    ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
                                                                    FluidName = ""
                                                                End If
                                                            Next FluidComponent
                                                        End If
                                                    Loop Until Not String.IsNullOrEmpty(FluidName)
                                                End If
                                                ' The alias follows the new name only when it was
                                                ' identical to the old name; a custom alias is kept.
                                                If CurrentFluidObj.FluidName = CurrentFluidObj.FluidNameAlias Then
                                                    CurrentFluidObj.FluidNameAlias = FluidName
                                                End If
                                                CurrentFluidObj.FluidName = FluidName
                                                ' The array grows by one and entries shift up from
                                                ' the top down, so each pipe index moves exactly
                                                ' once. Example: 3 fluids become 4, slot 4 takes
                                                ' slot 3, slot 3 takes slot 2, slot 2 gets a copy of
                                                ' the original mixture, and pipes on 3, 2 and 1 move
                                                ' to 4, 3 and 2. Slot 1 then receives the edited
                                                ' mixture.
                                                .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                                VariablePipeIndex = 1
                                                ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                For l = .NumberOfProjectFluids To 2 Step -1
                                                    If l = 2 Then
                                                        .ProjectFluid(l) = New CodeBase.Fluid
                                                        .ProjectFluid(l).CopyMeFromFluidData(InitialFluids(1))
                                                    Else
                                                        .ProjectFluid(l) = .ProjectFluid(l - 1)
                                                    End If
                                                    ' Here the counter is reused as a pipe loop
                                                    ' variable. It ends at MaxPipeIndex + 1, so the
                                                    ' check below is True and the outer scan ends.
                                                    For VariablePipeIndex = 1 To MaxPipeIndex
                                                        If PipeObj(VariablePipeIndex).FluidIndex = l - 1 Then
                                                            PipeObj(VariablePipeIndex).FluidIndex = l
                                                        End If
                                                    Next VariablePipeIndex
                                                Next l
                                                .ProjectFluid(1) = CurrentFluidObj
                                            End If
                                        End If
                                    End If
                                    ' A nonzero value means slot handling has already happened for
                                    ' this commit, so the remaining pipes are not scanned.
                                    If VariablePipeIndex > 0 Then
                                        Exit For
                                    End If
                                Next i
                            End If
                        End If
                        '************************************************************************************************************
                        TransferEnvironmentalData()

                        ' The mixture fraction basis and the interpolation accuracy are stored for
                        ' the fluid-blob use only.
                        .FractionUnitsType = GetOption(FRM_MixFractionBasis)
                        .InterpolationAccuracy = GetOption(FRM_PropertyAccuracy)

                        'Remove objects in ProjArray not used in other pipes
                        RemoveUnusedProjectFluids()

                    Case FormUsageType.formUseColdShrink_FluidInBlob, FormUsageType.editOneProperty
                        ' Single-pipe use. The pipe takes the fluid name and type, and a None
                        ' fluid gets "None" temperature and pressure units before those values are
                        ' copied.
                        LocalPipeObj.FluidName = CurrentFluidObj.FluidName
                        LocalPipeObj.FluidType = CurrentFluidObj.FluidType
                        'correct units for temperature and pressure if fluid is none type
                        If CurrentFluidObj.FluidType = Fluid.FluidTypeEnum.fluidTypeNone Then
                            .TemperatureUnits = "None"
                            .PressureUnits = "None"
                        End If

                        LocalPipeObj.FluidName = CurrentFluidObj.FluidName
                        LocalPipeObj.FluidType = CurrentFluidObj.FluidType

                        'Save Pipe Fluid variables and viscosity data in local pipe object for later use 
                        LocalPipeObj.FluidTemperature = .Temperature
                        ' Every bulk property and a fresh viscosity model are copied into
                        ' LocalPipeObj now, because the restore below discards the same values
                        ' from SystemData.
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

                        'Add Mixture Data Here if Mixture and posted
                        If CurrentFluidObj.FluidType = Fluid.FluidTypeEnum.fluidTypeNone Then
                            ' For a None fluid the current fluid object carries the units, so the
                            ' user-specified values can be read back correctly.
                            CurrentFluidObj.DensityUnits = .DensityUnits
                            CurrentFluidObj.ViscosityUnits = .ViscosityUnits
                            CurrentFluidObj.VaporPressureUnits = .VaporPressureUnits
                        End If
                        ' The fluid and viscosity-model sections of SystemData are restored from
                        ' the snapshot, so a single-pipe edit does not change the project-wide
                        ' fluid; the pipe keeps its copy made above.
                        ComponentData.SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.Fluid, False)
                        ComponentData.SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.ViscosityModel, False)

                        'Trap change in user defined nonNewt data and apply to this pipe object only
                        If LocalPipeObj.ViscosityData.aes = ViscosityModelEnum.BinghamReferenceDirect And CurrentFluidObj.NSLScaleDataUsed And HasScaleupInfoChanged(ComponentData.SystemData.ProjectFluid(LocalPipeObj.FluidIndex), CurrentFluidObj) Then
                            If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), LocalPipeObj.Number) Then
                                .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                .ProjectFluid(.NumberOfProjectFluids) = New CodeBase.Fluid
                                .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                PipeFluidObjectIndex = .NumberOfProjectFluids
                                LocalPipeObj.FluidIndex = PipeFluidObjectIndex

                            Else
                                .ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj 'if fluid name and type has not changed can use original PipeFloidObjectIndex
                            End If

                        Else
                            'don't allow user to switch fluids in this case
                            'Revised below to allow change of mixture.  If a change is made, the program will
                            '   create a new mixture.
                            If LocalPipeObj.FluidName = SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName And _
                               LocalPipeObj.FluidType = SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType Then
                                'Trap for mixture change

                                If LocalPipeObj.FluidType = Fluid.FluidTypeEnum.fluidTypeChempakMixture And mvarFormUsageType = FormUsageType.editOneProperty Then
                                    ' A changed Chempak mixture in a one-property edit is checked
                                    ' against the original slot. If other pipes share it, the
                                    ' change-dialog flag is raised; if only this pipe uses it, the
                                    ' slot is replaced at once.
                                    If IsMixtureDifferent(SaveSystemData.ProjectFluid(PipeFluidObjectIndexOriginal), CurrentFluidObj) Then
                                        If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndexOriginal), LocalPipeObj.Number) Then
                                            ShowChangePipeFluidDialog = True
                                        Else
                                            .ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                                        End If
                                    End If

                                    ' Only interactive calls ask. The message differs for Global
                                    ' Pipe Edit, where both mixtures are kept, and for a single
                                    ' pipe, where only this pipe changes.
                                    If ViaTimer = False Then
                                        If ShowChangePipeFluidDialog = True Then
                                            If GlobalEdit Then
                                                Msg = "The fluid mixture compostition has changed and the original mixture is used in at least one pipe. A new mixture will be created to keep both the original mixture and the new mixture available. Continue?"
                                            Else
                                                Msg = "The fluid mixture composition has changed for this pipe and the original mixture is also used in other pipes." & vbCrLf & vbCrLf & "The composition change will only be applied to this pipe. To change multiple pipe mixtures simultaneously, use Global Pipe Edit. Continue?"
                                            End If

                                            Response = ShowMessage(Msg,
                                                                   MessageBoxButtons.YesNo,
                                                                   MessageBoxIcon.Warning, Nothing)
                                            If Response = DialogResult.No Then
                                                CancelXfer = True
                                                Return
                                            End If
                                            'Get new fluid name
                                            If Response = DialogResult.Yes Then
                                                FluidName = CurrentFluidObj.FluidName
                                                ModifiedNonmixtureFluid = False
                                                For FluidComponent = 1 To .NumberOfProjectFluids
                                                    ' The pipe's own slot is compared with the original
                                                    ' fluid's name, and other slots with their current
                                                    ' names. A clash means a new mixture name is
                                                    ' required.
                                                    If FluidComponent = PipeFluidObjectIndex Then 'indexes initial project fluid has same index as changed mixture
                                                        If FluidName = InitialFluids(PipeFluidObjectIndexOriginal).FluidName Then
                                                            ModifiedNonmixtureFluid = True
                                                            FluidName = ""
                                                        End If
                                                    Else
                                                        If FluidName = .ProjectFluid(FluidComponent).FluidName Then
                                                            ModifiedNonmixtureFluid = True
                                                            FluidName = ""
                                                        End If
                                                    End If
                                                Next FluidComponent
                                                If ModifiedNonmixtureFluid Then
                                                    Msg = "Please enter a New mixture name."
                                                    ShowMessage(Msg, MessageBoxButtons.OK,
                                                        MessageBoxIcon.Warning, Me)
                                                    ' The dialog repeats until the trimmed name is
                                                    ' non-empty and unique among all project fluids;
                                                    ' Cancel aborts the transfer.
                                                    Do
                                                        NewFluidDialog.Text = "New Fluid Name"
                                                        NewFluidDialog.LBL_Header.Text = "New Fluid Mixture Name"
                                                        NewFluidDialog.CharsNotAllowed = ""
                                                        Response = NewFluidDialog.ShowDialog
                                                        If Response = Windows.Forms.DialogResult.Cancel Then
                                                            CancelXfer = True
                                                            Return
                                                        Else
                                                            FluidName = NewFluidDialog.TXT_Name.Text.Trim
                                                            For FluidComponent = 1 To .NumberOfProjectFluids
                                                                If FluidName = .ProjectFluid(FluidComponent).FluidName Then
                                                                    Msg = FluidName & " is already used by another fluid. A unique name must be used."
                                                                    ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
                                                                    FluidName = ""
                                                                End If
                                                            Next FluidComponent
                                                        End If
                                                    Loop Until Not String.IsNullOrEmpty(FluidName)
                                                End If
                                                'create new fluid object using changed mixture data
                                                Dim NewFluid As New CodeBase.Fluid
                                                ' The edited mixture is copied into a new fluid
                                                ' under the new name and appended as a new slot for
                                                ' this pipe. The original slot is then reset from
                                                ' InitialFluids, so other pipes keep the old
                                                ' composition.
                                                NewFluid.CopyMeFromFluidData(CurrentFluidObj)
                                                If NewFluid.FluidName = NewFluid.FluidNameAlias Then
                                                    NewFluid.FluidNameAlias = FluidName
                                                End If
                                                NewFluid.FluidName = FluidName
                                                LocalPipeObj.FluidName = NewFluid.FluidName

                                                .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                                ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                                .ProjectFluid(.NumberOfProjectFluids) = NewFluid
                                                PipeFluidObjectIndex = .NumberOfProjectFluids
                                                LocalPipeObj.FluidIndex = PipeFluidObjectIndex
                                                'project fluid at original index reset to original data
                                                .ProjectFluid(PipeFluidObjectIndexOriginal).CopyMeFromFluidData(InitialFluids(PipeFluidObjectIndexOriginal))
                                            End If
                                        End If
                                    End If
                                End If

                            Else
                                'Make sure that no other pipe is using this fluid object
                                If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), LocalPipeObj.Number) And _
                                    mvarFormUsageType = FormUsageType.editOneProperty Then
                                    ' The name or type changed while the old fluid is still
                                    ' shared. If the newly chosen fluid is already used by other
                                    ' pipes, this pipe joins its existing slot, found by name and
                                    ' type.
                                    If IsFluidUsedInOtherPipes(CurrentFluidObj, LocalPipeObj.Number) Then
                                        PipeFluidObjectIndex = FindProjectFluidIndex(ComponentData.SystemData, CurrentFluidObj.FluidName, CurrentFluidObj.FluidType)
                                    Else
                                        'The fluid is being used by other pipes but will not change for this pipe, nor will the
                                        '   name, so add a fluid object to the array
                                        Dim NewFluidObj As New CodeBase.Fluid
                                        ' Otherwise the current fluid is rebuilt from a copy and
                                        ' appended as a new slot. The old slot is reset from
                                        ' InitialFluids, using the pipe's old index before that
                                        ' index is replaced on the next lines.
                                        NewFluidObj.CopyMeFromFluidData(CurrentFluidObj)
                                        CurrentFluidObj = Nothing
                                        CurrentFluidObj = New CodeBase.Fluid
                                        CurrentFluidObj.CopyMeFromFluidData(NewFluidObj)
                                        .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                        ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                        .ProjectFluid(.NumberOfProjectFluids) = New CodeBase.Fluid
                                        .ProjectFluid(.NumberOfProjectFluids).CopyMeFromFluidData(CurrentFluidObj)
                                        PipeFluidObjectIndex = .NumberOfProjectFluids
                                        'reset project fluid being switched back to original data
                                        .ProjectFluid(LocalPipeObj.FluidIndex).CopyMeFromFluidData(InitialFluids(LocalPipeObj.FluidIndex))
                                        LocalPipeObj.FluidIndex = PipeFluidObjectIndex
                                    End If
                                ElseIf IsFluidUsedInOtherPipes(CurrentFluidObj, LocalPipeObj.Number) And _
                                    mvarFormUsageType = FormUsageType.editOneProperty And PipeFluidObjectIndex > 1 Then

                                    'Any change in fluid for a pipe other than the cold pipe results in a transfer of the fluid object
                                    '   to a higher index number.  The fluid in the ProjectFluid array at the previous index will be used
                                    '   in other pipes.  That fluid object is discarded here.
                                    Dim RemoveFluidIndex As Integer = FindProjectFluidIndex(SaveSystemData, SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName, SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType) 'fluid that is now only used for other pipes
                                    ' The last slot is moved into the freed position and the count
                                    ' drops by one. Example: 5 fluids, removing slot 2 copies slot
                                    ' 5 into 2 and leaves 4. Pipes that pointed at the old last
                                    ' slot are moved to the freed position, and this pipe's index
                                    ' is looked up again by name below.
                                    If RemoveFluidIndex < .NumberOfProjectFluids Then
                                        .ProjectFluid(RemoveFluidIndex) = .ProjectFluid(.NumberOfProjectFluids)
                                        For i = 1 To MaxPipeIndex
                                            If PipeObj(i).FluidIndex = .NumberOfProjectFluids Then PipeObj(i).FluidIndex = RemoveFluidIndex
                                        Next i
                                    End If
                                    .NumberOfProjectFluids = .NumberOfProjectFluids - 1
                                    If .NumberOfProjectFluids >= 1 Then
                                        ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                    Else
                                        ' When the count reaches zero the array is not resized and
                                        ' WriteLog is called instead.
                                        WriteLog()
                                    End If

                                    'get index for the new fluid object for this pipe
                                    PipeFluidObjectIndex = FindProjectFluidIndex(ComponentData.SystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType)
                                Else
                                    'Determine if this is a new fluid object not previously in project fluid array
                                    FluidIndex = FindProjectFluidIndex(ComponentData.SystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType)
                                    ' A lookup result above 1 means the fluid already exists, so
                                    ' the pipe points to it. A result of 1 or less, with the pipe
                                    ' on slot 1, appends the current fluid. Otherwise the pipe's
                                    ' slot is overwritten. Example: lookup 4 gives slot 4; lookup
                                    ' 0 with the pipe on slot 1 adds slot N+1; a pipe on slot 3
                                    ' gets slot 3 replaced.
                                    If FluidIndex > 1 Then
                                        PipeFluidObjectIndex = FluidIndex
                                        LocalPipeObj.FluidIndex = PipeFluidObjectIndex
                                    ElseIf PipeFluidObjectIndex = 1 Then
                                        .NumberOfProjectFluids = .NumberOfProjectFluids + 1
                                        ReDim Preserve .ProjectFluid(.NumberOfProjectFluids)
                                        .ProjectFluid(.NumberOfProjectFluids) = New CodeBase.Fluid
                                        .ProjectFluid(.NumberOfProjectFluids) = CurrentFluidObj
                                        PipeFluidObjectIndex = .NumberOfProjectFluids
                                    Else
                                        'Update existing fluid object with new data
                                        .ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj 'if fluid name and type has not changed can use original PipeFloidObjectIndex
                                    End If
                                End If

                            End If
                        End If

                        ' Alias text applies only to standard, pure Chempak, steam and
                        ' single-fluid REFPROP types, both on the current fluid and in its project
                        ' slot, and a blank box leaves the alias unchanged. A None fluid copies
                        ' its existing alias, and every other type is left as it is.
                        If Me.CurrentFluidObj.FluidType = CodeBase.Fluid.FluidTypeEnum.fluidTypeStandard _
                                OrElse Me.CurrentFluidObj.FluidType = CodeBase.Fluid.FluidTypeEnum.fluidTypeChempakPurecomp _
                                OrElse Me.CurrentFluidObj.FluidType = CodeBase.Fluid.FluidTypeEnum.fluidTypeSteam OrElse Me.CurrentFluidObj.FluidType = Fluid.FluidTypeEnum.fluidTypeREFPROP Then
                            If Not String.IsNullOrEmpty(Me.TXT_Alias.Text) Then
                                Me.CurrentFluidObj.FluidNameAlias = CommonStrings.Clean_String(TXT_Alias.Text)
                                ComponentData.SystemData.ProjectFluid(PipeFluidObjectIndex).FluidNameAlias = CommonStrings.Clean_String(TXT_Alias.Text)
                            End If
                        ElseIf Me.CurrentFluidObj.FluidType = CodeBase.Fluid.FluidTypeEnum.fluidTypeNone Then
                            ComponentData.SystemData.ProjectFluid(PipeFluidObjectIndex).FluidNameAlias = Me.CurrentFluidObj.FluidNameAlias
                        End If
                End Select
            End With

        End If

        'Adding the ability to the physical properties form to determine rough pipe wavespeeds.
        Me.UpdatePipeWaveSpeeds(FluidData.LocalFluidData)

        ' After either path the full system data is snapshotted with all sections. Later
        ' single-pipe edits restore the fluid and viscosity sections from this snapshot.
        SaveSystemData.CopyMeFrom(ComponentData.SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

        ' FluidData is synced last, so it sees the final SystemData, the updated pipes and the
        ' wavespeeds.
        FluidData.SyncInternalData()

    End Sub

End Class
