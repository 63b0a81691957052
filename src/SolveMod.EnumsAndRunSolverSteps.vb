' Holds the enums and structure the solver module shares, along with private routines that run
' around a solver pass. These routines set up ambient fluid data for each pipe and record original
' construction costs. They also check the friction-factor method and Reynolds-number ranges and
' post warnings, reset pipe heat-transfer outputs, and build a warnings-only output view. The last
' routine seeds pump speed fields. The checks read one value per pipe through GetPipeOutputVars
' with selector 89 into a 1-based array sized to MaxPipeIndex, treat those values as Reynolds
' numbers, and report through MessageManager.addMessage. They share module-wide state such as
' PipeObj, JctObj, JctPump, SystemData and SolverError. Option Compare Text makes every string
' comparison here case-insensitive.
Option Compare Text

Imports DevExpress.XtraEditors

Partial Module SolveMod

#Region "Enums"

    ''' <summary>
    ''' No values are given, so members count up from 0: PumpCtrlStateNotPump is 0 and
    ''' PumpCtrlStatePressureAlways is 6.
    ''' </summary>
    Friend Enum PumpCtrlStateEnum
        PumpCtrlStateNotPump
        PumpCtrlStateNotControlled
        PumpCtrlStateOff
        PumpCtrlStatePressureNotExceeded
        PumpCtrlStateFlow
        PumpCtrlStatePressureExceeded
        PumpCtrlStatePressureAlways
    End Enum

    ''' <summary>
    ''' The first six members are fixed at 1 through 6, and the last two continue implicitly as 7
    ''' and 8. No member is 0, so a variable that has not been set matches none of them.
    ''' </summary>
    Friend Enum pipeMagnitudeEnum
        pipeMagnitudeStaticInlet = 1
        pipeMagnitudeStaticOutlet = 2
        pipeMagnitudeStagInlet = 3
        pipeMagnitudeStagOutlet = 4
        pipeMagnitudeMaximum = 5
        pipeMagnitudeMinimum = 6
        pipeMagnitudeStaticAverage
        pipeMagnitudeStagAverage

    End Enum

    ''' <summary>
    ''' The property selectors run without gaps from 0 (CP_PRESSURE) to 13 (CP_SONIC_VELOCITY), so
    ''' code that loops over them can rely on that contiguous range.
    ''' </summary>
    Friend Enum ChempakConstants As Integer

        CP_PRESSURE = 0

        CP_TEMPERATURE = 1

        CP_DENSITY = 2

        CP_ENTHALPY = 3

        CP_ENTROPY = 4

        ' Specific heat at constant pressure (Cp) [Btu/(lb-F)]

        CP_SPECHEAT_P = 5

        ' Dynamic viscosity [(lb-s)/sq ft]

        CP_VISCOSITY = 6

        ' Thermal conductivity [BTU/(s-F-ft)]

        CP_CONDUCTIVITY = 7

        ' Compressibility factor

        CP_COMP_FACTOR = 8

        ' Molecular weight [lb/lb-mole]

        CP_MOLWEIGHT = 9

        ' Specific heat at constant volume (Cv) [Btu/(lb-F)]

        CP_SPECHEAT_V = 10

        ' Specific heat ratio (Cp/Cv)

        CP_GAMMA = 11

        CP_BULKMODULUS = 12

        CP_SONIC_VELOCITY = 13

    End Enum

    'N.B. Only duplicates of these constants also found in CHEMPAK.H
    Friend Enum ChempakErrorConstants
        ''' <summary>
        ''' The codes start at 1, so 0 is free to mean that no range error occurred.
        ''' </summary>
        CP_LOWTEMPERATURE_ERROR = 1
        CP_HIGHTEMPERATURE_ERROR = 2
        CP_LOWPRESSURE_ERROR = 3
        CP_HIGHPRESSURE_ERROR = 4
    End Enum

    ''' <summary>
    ''' NO_SPECIAL is 0, so a variable of this enum that has never been assigned reads as
    ''' NO_SPECIAL. SATURATED is the only negative member.
    ''' </summary>
    Friend Enum ChempakSpecialEnum
        SATURATED = -1
        NO_SPECIAL = 0
        HI_TEMP_RANGE = 1
        LO_TEMP_RANGE = 2
        HI_PRES_RANGE = 3
        LO_PRES_RANGE = 4
    End Enum

    '
    '   Structure for communicating between GRAPHB and forms.
    '
    Public Structure HistoryInfo ' Defined in GRAPHB.h
        ''' <summary>
        ''' The fields are declared with Dim, so each one is public. A new instance holds Nothing
        ''' for HType and zero for every number.
        ''' </summary>
        Dim HType As String

        Dim Flow_Total As Integer
        Dim TH_Total As Integer
        Dim TH_Local As Integer
        Dim P_Total As Integer
        Dim P_Local As Integer
        Dim C_Total As Integer
        Dim C_Local As Integer
        Dim MaxResRel As Single
        Dim MaxPipeRel As Integer
        Dim MaxJctRel As Integer
        Dim MaxResAbs As Single
        Dim MaxPipeAbs As Integer
        Dim MaxJctAbs As Integer
    End Structure

    ''' <summary>
    ''' NO_ERRORS is 0 and every failure code is negative, so a sign test separates success from
    ''' error. The numbering has gaps, for example -13, -14, -73 and -96 are not used.
    ''' FatalSolverErrorExists treats every code except NO_ERRORS and CANCEL_SOLVER_KEEP_OUTPUT as
    ''' fatal, so plain CANCEL_SOLVER (-3) counts as fatal.
    ''' </summary>
    Public Enum SolverErrorEnum
        NO_ERRORS = 0
        FLOWRATE_CONVERGENCE_ERROR = -1
        PRESSURE_CONVERGENCE_ERROR = -2
        CANCEL_SOLVER = -3
        TEMPERATURE_CONVERGENCE_ERROR = -4
        GENERAL_ERROR = -5
        TEMPERATURE_FROM_ENTHALPY_ERROR = -6
        HEAT_EXCHANGER_ERROR = -7
        PIPE_fluidVariablePropertiesHeatTransfer_ERROR = -8
        PIPE_HEAT_FLUX_ERROR = -9
        REDLICHKWONG_ERROR = -10
        MACH_NUMBER_ITERATION_ERROR = -11
        GENERALIZED_ENTHALPY_ERROR = -12
        LOG_MEAN_TEMP_PROBLEM = -15
        ENTHALPY_INTERPOLATION = -16
        MIXTURE_ENTHALPY_CONVERGENCE_ERROR = -17
        VOL_FLOW_PUMP_ERROR = -18
        VOL_FLOW_CONTROL_VALVE_ERROR = -19
        MATRIX_ERROR = -20
        ENTHALPY_CONVERGENCE_ERROR = -21
        REF_TEMPERATURE_ERROR = -22
        ENTHALPY_TABLE_LOOKUP_ERROR = -23
        COMPRESSIBILITY_FACTOR_ERROR = -24
        ADIABATIC_METHOD_ERROR = -25
        ISOTHERMAL_METHOD_ERROR = -26
        INCONSISTENT_TRANSIENT_ERROR = -27
        PIPE_COSTS_NOT_ALL_DEFINED = -30
        JCT_COSTS_NOT_ALL_DEFINED = -31
        OPTIMIZATION_SETUP_ERROR = -32
        OPTIMIZATION_SETUP_SIZE = -33
        UNARCHIVE_ERROR = -34
        PIPE_MATERIAL_NOT_IN_DB = -35
        RELIEF_VALVE_ITERATION_ERROR = -36
        TANK_LIQUIDLEVEL_ERROR = -37
        TANK_SURFACEPRESSURE_ERROR = -38
        MULTIFLUID_ERROR = -39
        GSC_SETUP_ERROR = -40
        FORCE_SET_ERROR = -41
        STMCALC_ERROR = -50
        TRANSIENT_ITERATION_ERROR = -51
        BAYER_DLL_ERROR = -52
        DETERMINE_LEG_ERROR = -53
        OUT_FILE_PERMISSIONS_ERROR = -54
        FLUID_PROPERTY_ERROR = -55
        NO_REF_PRESSURE_ERROR = -56
        SOLUTION_CONTROL_ERROR = -57
        FRICTION_FACTOR_CONVERGENCE_ERROR = -58
        PAT_DECOUPLED_STEADY_STATE_ERROR = -59
        AIR_VALVE_TEMPERATURE_ERROR = -60
        PUMP_FOUR_QUAD_ITERATION_ERROR = -61
        ARTIFICIAL_TRANSIENT_ERROR = -62
        PUMP_INERTIA_ERROR = -63
        ACCUMULATOR_ITERATION_ERROR = -64
        PUMP_SPEED_ITERATION_ERROR = -65
        INTERIOR_FLOW_ERROR = -66
        LOCAL_LOSS_ROOT_ERROR = -67
        AIR_VALVE_ITERATION_ERROR = -68
        PIPE_SECTION_ERROR = -69
        TRANSIENT_INPUT_ERROR = -70
        NO_STEADY_SOLUTION_ERROR = -71
        IMPROPER_PARTIAL_PIPE = -72
        VALVE_ITERATION_ERROR = -74
        CAVITATION_ERROR = -75
        WEIR_ITERATION_ERROR = -76
        DUPLICATE_REF_PRESSURES = -77
        PAT_SPEED_ITERATION_ERROR = -78
        PAT_INERTIA_ERROR = -79
        DGCM_VALVE_ITERATION_ERROR = -80
        DGCM_PUMP_ITERATION_ERROR = -81
        DGCM_GENCOMP_ITERATION_ERROR = -82
        DGCM_SPRAY_ERROR = -83
        DGCM_FOURQUAD_ITERATION_ERROR = -84
        DGCM_RELIEFVALVE_ITERATION_ERROR = -85
        CHKVLV_DECELERATION_OUTOFRANGE = -86
        CHKVLV_SWINGCHK_ITERATION_ERROR = -87
        SURGE_TANK_HEIGHT_ERROR = -88
        CHKVLV_SWINGCHKOPENING_ITERATION_ERROR = -89
        MULTI_CONDITION_EVENT_ERROR = -90
        GAS_ACCUMULATOR_GAS_VOLUME_OUT_OF_BOUNDS = -91
        GAS_ACCUMULATOR_INITIAL_LIQUID_HEIGHT_CONVERGENCE_ERROR = -92
        TRANSIENT_JUNCTION_CONNECTOR_ERROR = -93
        TRANSIENT_INVALID_JUNCTION_CONNECTOR_LINKS = -94
        ZERO_FRICTION_SEQUENCE = -95
        CANCEL_SOLVER_KEEP_OUTPUT = -97
        GENERAL_TRANSIENT_ERROR = -98
        PROTECTION_ERROR = -99
        CONTINUOUS_ERROR = -100
        CONTINUOUS_ERROR_WK = -101
        CONTINUOUS_ERROR_BOUND = -102
        CONTINUOUS_ERROR_NCOLA1 = -103
        CONTINUOUS_ERROR_NCOLA2 = -104
        CONTINUOUS_INFEASIBLE_ERROR = -105
        NONPROGRESS_ERROR = -106
        PFADATA_ERROR = -110
        DISCRETE_ERROR = -200
        DISCRETE_ERROR_WK = -201
        DISCRETE_ERROR_BOUND = -202
        DISCRETE_ERROR_NCOLA1 = -203
        DISCRETE_ERROR_NCOLA2 = -204
        DISCRETE_INFEASIBLE_ERROR = -205
        REFPROP_FLUID_NOT_FOUND_GENERAL = -300
        REFPROP_FLUID_NOT_FOUND_INTERNAL = -301
        REFPROP_FLUID_NOT_FOUND_EXTERNAL = -302
        REFPROP_MIXTURE_COMPONENT_NOT_FOUND = -303
        REFPROP_MIXTURE_MOLE_PERCENT_WATER = -304
        GASTRAN_BOUNDARY_SONIC_CONVERGENCE = -500
        GASTRAN_BOUNDARY_STAGNATION_INFLOW_CONVERGENCE = -502
        GASTRAN_BOUNDARY_STAGNATION_OUTFLOW_CONVERGENCE = -505
        GASTRAN_BOUNDARY_STATICPRESSURE_KFACTOR_INFLOW_CONVERGENCE = -506
        GASTRAN_BOUNDARY_STATICPRESSURE_KFACTOR_OUTFLOW_CONVERGENCE = -507
        GASTRAN_BOUNDARY_FLOW_INFLOW_CONVERGENCE = -508
        GASTRAN_BRANCH_CONVERGENCE = -511
        GASTRAN_GAS_VOLUME_CONVERGENCE = -512
        GASTRAN_FLOWCOEFF_EXIT_CONVERGENCE = -513
        GASTRAN_FLOWCOEFF_INLINE_SUBSONIC_CONVERGENCE = -519
        GASTRAN_KFACTOR_INLINE_SUBSONIC_CONVERGENCE = -526
        GASTRAN_SECTION_CONDENSATION_VIOLATION = -528
        GASTRAN_SECTION_MACH_ONE_EXCEEDED = -529
        GASTRAN_TRANSIENT_SETUP_INPUT = -531
        GASTRAN_TRANSIENT_SETUP_GRIDSPEED = -532
        GASTRAN_TRANSIENT_SETUP_CHARACTERISTIC_INTERPOLATION_ERROR = -533
        GASTRAN_STEADY_RESULTS_PROBLEM = -534
        GASTRAN_CDA_EXIT_CONVERGENCE = -535
        GASTRAN_CDA_INLINE_CONVERGENCE = -536
        GASTRAN_COMPRESSOR_CURVE_CONVERGENCE = -537
        GASTRAN_COMPRESSOR_FIXED_CONVERGENCE = -538
        GASTRAN_RESISTANCECURVE_CONVERGENCE = -539
        GASTRAN_CV_FROM_FLOW_CONVERGENCE = -540
        GASTRAN_CONTROLVALVE_CONVERGENCE = -541
        GASTRAN_SONICAREAFROMFLOW_CONVERGENCE = -542
        GASTRAN_TRANSIENT_SETUP_EXCESSIVE_STEADYTOTRANS = -543
        GASTRAN_CD_SUBSONIC_CONVERGENCE = -544
        GASTRAN_SUPERSONIC_FLOW_DETECTION = -545
        CHEMPAK_TEMP_ITERATION_ERROR = -600
        RECALC_FLOWGROUPS_ITERATION_ERROR = -601
        MISSING_HEAT_TRANSFER_DATA = -602
        INFINITE_PIPE_ERROR = -700
        DEMO_FILE_ERROR = -900
        IGNORE_LOCAL_ITERATION_ERROR = -999
    End Enum

    ''' <summary>
    ''' The six patterns are numbered 1 to 6: the right cases are 1 and 2, the left cases 3 and 4,
    ''' and the branch cases 5 and 6. In each pair the odd value is the diverging case and the even
    ''' value is the converging case.
    ''' </summary>
    Public Enum TeePatterns
        TEE_DIV_RIGHT = 1
        TEE_CONV_RIGHT = 2
        TEE_DIV_LEFT = 3
        TEE_CONV_LEFT = 4
        ' N.B. Always be sure that the 1 > Fraction > -1, otherwise distortions.
        TEE_DIV_BRANCH = 5
        TEE_CONV_BRANCH = 6
    End Enum

    Friend Enum SwitchConcentrationEnum
        MassToMole = 1
        MoleToMass = 2
    End Enum


    ''' <summary>
    ''' This enum counts from 0 with wallBoundaryFluid, while wallNodeEnum counts from 1 with
    ''' wallNodeFluid. Values of the two enums therefore cannot be swapped for each other even where
    ''' the names look alike.
    ''' </summary>
    Friend Enum wallBoundaryEnum
        wallBoundaryFluid
        wallBoundaryPipeID
        wallBoundaryPipeOD
        wallBoundaryPipeIns1OD

        wallBoundaryPipeIns2OD

        wallBoundaryPipeIns3OD

        wallBoundaryExternal
    End Enum

    ''' <summary>
    ''' The fixed start at 1 makes this run 1 to 6, so wallNodeExternal is 6.
    ''' </summary>
    Friend Enum wallNodeEnum
        wallNodeFluid = 1
        wallNodePipe
        wallNodePipeIns1
        wallNodePipeIns2
        wallNodePipeIns3
        wallNodeExternal
    End Enum
    ''' <summary>
    ''' The implicit values are runsolverResume 0, runsolverNewRun 1, runsolverArchive 2,
    ''' runsolverGraph 3 and RunSolverTransient 4. runsolverNormal and runsolver_Iterate are aliases
    ''' equal to 1, so a Select Case cannot tell them apart from runsolverNewRun.
    ''' </summary>
    Friend Enum runsolverEnum
        runsolverResume
        runsolverNewRun
        runsolverArchive
        runsolverGraph
        RunSolverTransient
        runsolverNormal = runsolverNewRun
        runsolver_Iterate = runsolverNewRun
    End Enum


#End Region

#Region "RunSolver functions"

    ''' <summary>
    ''' Walks every pipe from 1 to MaxPipeIndex and loads custom fluid data into that pipe's
    ''' AmbientFluid member.
    ''' </summary>
    Private Sub SetupAmbientFluids()
        ' PumpNum is never set in this routine, so it holds the Integer default of 0 until a call
        ' changes it.
        Dim fl As Integer, PumpNum As Integer

        For fl = 1 To MaxPipeIndex
            With PipeObj(fl)
                ' Because of Option Compare Text, "none" or "NONE" also skips the setup, just like
                ' "None".
                If .AmbientFluidName <> "None" Then SetUpCustomFluidData(.AmbientFluidName, PipeObj(fl).AmbientFluid, 0, PumpNum)
            End With
        Next fl
    End Sub

    ''' <summary>
    ''' Copies only the construction cost amount into OriginalTotalCost for every pipe and then
    ''' every junction. Other cost types are not added in, whatever the field's name suggests.
    ''' </summary>
    Private Sub SetOriginalObjCosts()
        Dim i As Integer
        For i = 1 To MaxPipeIndex
            PipeObj(i).OriginalTotalCost = PipeObj(i).CostTypeAmount(CostTypeEnum.CostTypeConstruction)
        Next i
        For i = 1 To MaxJctIndex
            JctObj(i).OriginalTotalCost = JctObj(i).CostTypeAmount(CostTypeEnum.CostTypeConstruction)
        Next i

    End Sub


    ''' <summary>
    ''' Always returns optlevelNone, whatever the model's state.
    ''' </summary>
    Friend Function CostOrSizingLevel() As optlevelEnum
        Return optlevelEnum.optlevelNone
    End Function


    ''' <summary>
    ''' Posts at most one AFTMayNotConverge message. It does so only when the friction-factor method
    ''' is undefined, some checked pipe has roughness input that triggers a warning, and at least
    ''' one pipe's Reynolds value is below ReTransLam.
    ''' </summary>
    Private Sub ChkImprovedAFTFUpdate()

        Dim xe As Single
        Dim aftfWarning As Boolean = False
        Dim allTransStatus As Boolean = False
        Dim TimeStep As Integer
        Dim dupFluid As Boolean
        Dim Total(MaxPipeIndex) As Double
        Dim i As Integer

        ' Leaves at once unless ATKFMethodUndefined is set, so nothing below runs once a method is
        ' chosen.
        If Not ATKFMethodUndefined Then Exit Sub
        ' With constant properties, a nonzero system-level aes ends the check. With variable
        ' properties the per-pipe aes decides instead, in the loop below.
        If SystemData.VariableProperties = 0 Then
            If SystemData.ViscosityData.aes <> 0 Then Exit Sub
        End If
        For i = 1 To MaxPipeIndex
            dupFluid = False
            ' A pipe is checked when properties are constant for the whole system, or when that
            ' pipe's own aes is 0.
            If SystemData.VariableProperties = 0 Then
                dupFluid = True
            ElseIf PipeObj(i).ViscosityData.aes = 0 Then
                dupFluid = True
            End If
            If dupFluid Then
                Select Case PipeObj(i).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                    ' Absolute roughness is converted to inches through feet and then times 12. A
                    ' warning is raised when the result falls outside 0.0008 to 0.0048 inches. For
                    ' example, 0.0002 ft gives 0.0024 in and passes, while 0.0005 ft gives 0.006
                    ' in and warns.
                    Case RoughnessTypeEnum.roughnessAbsolute
                        If CommonStrings.UnitsExist(PipeObj(i).RoughnessUnits) Then
                            xe = PipeObj(i).Roughness * Convert_To_Feet(PipeObj(i).RoughnessUnits) * 12
                        End If

                        If xe > 0.0048 Or xe < 0.0008 Then
                            aftfWarning = True
                            ' The first pipe that warns is enough, so the loop stops there and no
                            ' later pipes are looked at.
                            Exit For
                        End If
                    ' Roughness taken from the pipe material database raises no warning. Any other
                    ' roughness type warns at once.
                    Case RoughnessTypeEnum.roughnessPipeMaterialAbsolute, RoughnessTypeEnum.roughnessPipeMaterialTransAbsolute
                    Case Else
                        aftfWarning = True
                        Exit For
                End Select
            End If

        Next

        If aftfWarning Then
            ' TimeStep -1 is passed to GetPipeOutputVars, the same literal that CheckPipeReNumber
            ' passes directly.
            TimeStep = -1
            '               Warning: Improved Unfiled Friction Factor calculations selected on reynolds numbers near lamin
            Call GetPipeOutputVars(Total, 89, "", CEnthalpy_Mod.Calculation_Enum.CalculateNo, False, False, TimeStep, False)

            For i = 1 To MaxPipeIndex
                ' One pipe below ReTransLam is enough to post the message, so the scan stops at
                ' the first such pipe.
                If Total(i) < SystemData.ReTransLam Then
                    allTransStatus = True
                    Exit For
                End If
            Next i
        End If

        If allTransStatus Then
            'add message to list of messages
            MessageManager.addMessage(MessageMgr.messageTypeEnum.AFTMayNotConverge, New List(Of String), -1, False)
        End If

    End Sub

    ''' <summary> Check if any Re numbers less than 100 </summary>
    Private Sub CheckPipeReNumber()
        ' Adds one PipeReNumberLow message for each pipe whose Reynolds value is strictly between
        ' 0 and 100. Values of 0 or below are skipped.
        Dim i As Integer
        Dim ReValue As Double

        Dim Total(MaxPipeIndex) As Double

        Call GetPipeOutputVars(Total, 89, "", CEnthalpy_Mod.Calculation_Enum.CalculateNo, False, False, -1, False)

        For i = 1 To MaxPipeIndex
            ReValue = Total(i)
            If ReValue < 100 And ReValue > 0 Then
                Dim retransitionStr As New List(Of String)
                ' The message arguments are the pipe number and then the formatted value. The pipe
                ' number is also passed as the message's own id.
                retransitionStr.Add(PipeObj(i).Number)
                ' Values below 1 use scientific notation with 4 as the argument, for example 0.05.
                ' Otherwise two decimals are used, so 57.3 becomes "57.30".
                If ReValue < 1 Then
                    retransitionStr.Add(CommonNumbers.ScientificNotation(ReValue, 4))
                Else
                    retransitionStr.Add(FormatNumber(ReValue, 2))
                End If

                '               Warning: Pipe xx Re is < yy", " (already saved as string value)


                MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeReNumberLow, retransitionStr, PipeObj(i).Number, False)
            End If
        Next
    End Sub
    '==========================================================
    '==========================================================
    '   SolverError
    '==========================================================
    '==========================================================
    Friend Function FatalSolverErrorExists() As Boolean
        ' Returns True for every SolverError value except NO_ERRORS and CANCEL_SOLVER_KEEP_OUTPUT.
        Select Case SolverError
            Case SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT, SolverErrorEnum.NO_ERRORS
                Return False
            Case Else
                Return True
        End Select

    End Function
    '==========================================================
    '==========================================================
    '   Other Solver Functions
    '==========================================================
    '==========================================================


    ''' <summary> 
    ''' Finds the TransOutputfile Object for the current scenario
    ''' </summary>
    Friend Function SetTransFileToCurrentMSFileObj() As Boolean
        ' Scans the scenario list linearly, from 1 to MSOutputNumScenarios.
        Dim i As Integer

        For i = 1 To MSOutputNumScenarios
            ' The first matching entry wins, so if a scenario number appears twice the later
            ' entries are never used.
            If MSOutputScenarioIndex(i) = ScenarioMgr.CurrentNumber Then
                TransOutFile = MSOutputTransFile(i)
                Return True
            End If
        Next i
        ' When no entry matches, TransOutFile keeps its previous value, so callers must check the
        ' result before using it.
        Return False
    End Function

    ''' <summary> Resets output variables at beginning of steady solver </summary>
    Private Sub ResetPipeOutputVariables()

        Dim ResetValue As Single
        Dim p As Integer

        ' Every field below gets the same value, taken from special output flag 3 and narrowed to
        ' Single.
        ResetValue = CSng(GetSpecialOutputFlags(3, False))

        ' Resets the internal inlet and outlet Prandtl and Nusselt values, and the external inlet
        ' and outlet Reynolds, Prandtl, Nusselt and Grashof values, for each pipe.
        For p = 1 To MaxPipeIndex
            With PipeObj(p)
                .Prandtl_Int_Inlet = ResetValue
                .Prandtl_Int_Outlet = ResetValue
                .Nusselt_Int_Inlet = ResetValue
                .Nusselt_Int_Outlet = ResetValue

                .Reynolds_Ext_Inlet = ResetValue
                .Reynolds_Ext_Outlet = ResetValue
                .Prandtl_Ext_Inlet = ResetValue
                .Prandtl_Ext_Outlet = ResetValue
                .Nusselt_Ext_Inlet = ResetValue
                .Nusselt_Ext_Outlet = ResetValue
                .Grashof_Ext_Inlet = ResetValue
                .Grashof_Ext_Outlet = ResetValue
            End With
        Next p
    End Sub

    ''' <summary>
    ''' Reduces the output form to a single Warnings tab and then fills it, displays alerts and
    ''' restarts the recovery-file timer.
    ''' </summary>
    Private Sub ShowNoOutputCaution()
        FORMOutput.LST_GeneralOutput.Visible = False
        FORMOutput.TREE_Warnings.Visible = False
        FORMOutput.TREE_DesignAlerts.Visible = False
        FORMOutput.LST_GeneralOutput.Items.Clear()
        FORMOutput.TREE_Warnings.ClearNodes()
        ' Columns are cleared before SetUpWarningsTree runs, so the setup starts from an empty
        ' tree.
        FORMOutput.TREE_Warnings.Columns.Clear()
        FORMOutput.TREE_DesignAlerts.ClearNodes()
        FORMOutput.TREE_DesignAlerts.Columns.Clear()
        FORMOutput.SetUpWarningsTree()
        With FORMOutput.TAB_GeneralOutput
            ' Every existing tab is removed, so the Warnings page built below becomes the only
            ' page.
            .TabPages.Clear()
            Dim Warningspage As New AFTTabPage
            With Warningspage
                .Name = "Warnings"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Warnings", "", "", "", "", "", "")
                .Tag = "Warnings"
                .Controls.Add(FORMOutput.TREE_Warnings)
                .BackColor = SystemColors.Control
            End With   'WarningsPage
            ' Docking to fill makes the tree occupy the whole new tab page.
            FORMOutput.TREE_Warnings.Dock = DockStyle.Fill
            .TabPages.Add(Warningspage)
        End With

        DispWarnings()
        CommonControls.SetFormStyles(FORMOutput, FormStyleEnum.IPV)

        FORMMDI.DisplayAlerts()
        ' This select only works because the Warnings page, with key "Warnings", was added above.
        ' If the order changed, the lookup would find no page.
        FORMOutput.TAB_GeneralOutput.SelectedTab = FORMOutput.TAB_GeneralOutput.TabPageFromKey("Warnings")
        FORMMDI.StartRecoveryFileTimer()

    End Sub


    ''' <summary> Adds a message if nonnewtonian or laminar corrections occur </summary>
    Private Sub CheckLamNonNewtMessages()
        ' Reports pipes whose Reynolds value lies in the closed range 100 to ReTransLam. The lower
        ' bound is exactly where CheckPipeReNumber's range ends, so no pipe is reported by both
        ' routines.
        Dim i As Integer
        Dim nnpipelist As New List(Of Integer)
        Dim ReValues(MaxPipeIndex) As Double
        Dim pListStr As List(Of String)

        'Add message only when SOME Re values are less than ReTransLam
        'Find out how many and which pipes, but don't bother for the actual values.

        Call GetPipeOutputVars(ReValues, 89, "", CEnthalpy_Mod.Calculation_Enum.CalculateNo, False, True, -1, False)

        For i = 1 To MaxPipeIndex
            If ReValues(i) <= SystemData.ReTransLam AndAlso ReValues(i) >= 100.0 Then
                ' Pipe numbers are stored here rather than array indices, so they can be sorted
                ' for display.
                nnpipelist.Add(PipeObj(i).Number)
            End If

        Next i


        ' No message at all is posted when no pipe is in range.
        If nnpipelist.Count = 0 Then Exit Sub


        nnpipelist.Sort()
        pListStr = New List(Of String)
        ' The argument list is ReTransLam with no decimals, then the pipe count, then each pipe's
        ' NumberAndName in ascending number order. For example, pipes 7 and 3 in range with
        ' ReTransLam 2300.4 give "2300", "2", then pipe 3 and then pipe 7.
        pListStr.Add(SystemData.ReTransLam.ToString("F0"))
        pListStr.Add(nnpipelist.Count)
        For Each PipeNumber As Integer In nnpipelist
            ' PipeIndexFromTag turns each stored pipe number back into its index in PipeObj.
            pListStr.Add(PipeObj(PipeIndexFromTag(PipeNumber)).NumberAndName(True, 1, True))
        Next

        Dim sys As ComponentData.SystemProperties
        ' Fills a fresh SystemProperties with defaults so the current settings can be compared
        ' against it.
        LoadSysDataDefaults(sys)
        ' isnewdefault is True only when all five non-Newtonian and ATKF settings equal their
        ' defaults. Any one difference gives False.
        Dim isnewdefault As Boolean = (SystemData.KCorrectForNonnewtonianMethod = sys.KCorrectForNonnewtonianMethod) AndAlso
        (SystemData.UseATKFInTurbulent = sys.UseATKFInTurbulent) AndAlso
        (SystemData.KCorrectForNonnewtonian = sys.KCorrectForNonnewtonian) AndAlso
                (SystemData.KCorrectForNonnewtonianJctsUsed = sys.KCorrectForNonnewtonianJctsUsed) AndAlso
                (SystemData.ATKFMethod = sys.ATKFMethod)

        ' Picks one of three messages: corrections applied with default settings, corrections
        ' applied with modified settings, or corrections not applied.
        If SystemData.KCorrectForNonnewtonianApplied Then
            If isnewdefault Then
                '       There are now #0 pipes with Re in the non-Newtonian (100 to #1) range.
                '           - System data methods changed but is new default: corrections applied.
                '           The KFactor for Non-Newtonian Effect, Turbulent Flow method is base method
                '           - The K-Correct for Non-Newtonian Effect flag in Saved System Data is enabled
                '           Pipes:  #2 #3 #4 #5 #6 #7 #8 #9


                MessageManager.addMessage(MessageMgr.messageTypeEnum.LaminarPipesCorrectionsOnDefault, pListStr, -1, False)

            Else
                'LaminarPipesCorrectionsOnModified
                '                   There are now %0 pipes with Re in the non-Newtonian (100 to %1) range.
                '               - System data methods changed: corrections applied.
                '                   %2
                '                       %1 The K-Correct for Non-Newtonian Effect flag in Saved System Data is enabled
                '                   Pipes:%3

                MessageManager.addMessage(MessageMgr.messageTypeEnum.LaminarPipesCorrectionsOnModified, pListStr, -1, False)

            End If
        Else
            '               There are now 0 pipes with Re in the non-Newtonian (100  to 1) range.
            '                   - The K-Correct for Non-Newtonian Effect flag is off
            '                       in System Data - corrections not applied.
            '                   Pipes: #9 #10 #15

            MessageManager.addMessage(MessageMgr.messageTypeEnum.LaminarPipesCorrectionsOff, pListStr, -1, False)

        End If


    End Sub

    '======================================================================
    '   Sets SpeedSolver for each pump
    '======================================================================
    Private Sub SetPumpSSParams()
        ' For each pump, from 1 to the number of pump components, GetPumpSpeed sets SpeedSolver.
        ' LastSpeed and SteadySpeed are then copied from it, so all three start out equal.
        ' SteadyNPSHA is filled from CalcNPSHA at the same time.
        Dim ccomp As Integer

        For ccomp = 1 To NumberOfComponentTypes(CompNameEnum.COMPPUMP)
            With JctPump(ccomp).JPump
                .SpeedSolver = GetPumpSpeed(JctPump(ccomp).JctIndex, False)
                .LastSpeed = .SpeedSolver
                .SteadySpeed = .SpeedSolver
                .SteadyNPSHA = CalcNPSHA(JctPump(ccomp).JctIndex, False)
            End With
        Next ccomp
    End Sub
#End Region


End Module
