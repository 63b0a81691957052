Option Strict Off
Option Explicit On

' SolveMod: the junction type numbers, loss model and status enums, and the batch run state that
' the solver pieces use under these names.
Partial Module SolveMod

    ' Viscosity models (ViscosityModel.aes) of the settling slurry methods.
    Friend Const ThorntonPipe3 As Integer = 5
    Friend Const Mehta2004 As Integer = 9
    Friend Const vis4CM As Integer = 10
    Friend Const ktFALSE As Integer = 0
    Friend Const ktTRUE As Integer = 1

    ' Junction type numbers (JunctionCommon.JctType, NumberOfComponentTypes index).
    ' JT_ControlValve is the valve whose exit type (JValve.ExitType) the leg and exit checks read.
    Friend Const JT_Branch As Integer = 1, JT_Tank As Integer = 2, JT_FlowKnown As Integer = 3, JT_ControlValve As Integer = 8
    Friend Const JT_PressureReducingValve As Integer = 9, JT_ExternalBoundary As Integer = 4, JT_Orifice As Integer = 12, JT_Spray As Integer = 16
    Friend Const JT_Pump As Integer = 17, JT_ReliefValve As Integer = 21, JT_GasAccumulator As Integer = 22, JT_SurgeTank As Integer = 24, JT_Weir As Integer = 28
    Friend Const JctTypeTank As Integer = 2, JctTypeFlowKnown As Integer = 3, JctTypePressure As Integer = 4, JctTypeValve As Integer = 8
    Friend Const JctTypeControlValve As Integer = 9, JctTypeOrifice As Integer = 12, jcttypeHX As Integer = 15, JctTypeSpray As Integer = 16
    Friend Const JctTypePump As Integer = 17, JctTypeReliefValve As Integer = 21, jcttypeGasAccumulator As Integer = 22, JctTypeSurgeTank As Integer = 24
    Friend Const JctTypeWeir As Integer = 28, ctTEEWYE As Integer = 7, objtypeTCV As Integer = 9
    Friend Const JUNCTION_FLOWKNOWN As Integer = 3, JUNCTION_ELBOW As Integer = 6, JUNCTION_TEE_BRANCHUP As Integer = 7, JUNCTION_VALVE As Integer = 8
    Friend Const JUNCTION_CONTROLVALVE As Integer = 9, JUNCTION_CHECKVALVE As Integer = 10, JUNCTION_CAPPED As Integer = 11, JUNCTION_ORIFICE As Integer = 12
    Friend Const JUNCTION_GENCOMPONENT As Integer = 13, JUNCTION_GENERALNOROE As Integer = 13, JUNCTION_SCREEN As Integer = 14, JUNCTION_SPRAY As Integer = 16
    Friend Const JUNCTION_PLENUM As Integer = 19, JUNCTION_VENTURI As Integer = 20, JUNCTION_RELIEFVALVE As Integer = 21, JUNCTION_TURBINE As Integer = 29
    ' The junction types whose pipes carry their own K in and out (K_In, K_Out): branch, reservoir,
    ' assigned pressure, surge tank.
    Friend Const jctNetwork As Integer = 1, jctBoundary As Integer = 2, jctSystemCurve As Integer = 4, jctSeriesPump As Integer = 24
    ' Types no model of this program holds; their cases are never met.
    Friend Const jctTypeNone As Integer = 0, jctTypeStart As Integer = 200, JctTypeVesselVapor As Integer = 201, JctTypeVesselLiquid As Integer = 202
    Friend Const jcttypeFeed As Integer = 203, jctTypeXfer As Integer = 204, JctTypeVesselLiquidOut As Integer = 205, JctTypeSPXB As Integer = 206, jctTypeEnd As Integer = 207

    Friend Enum ENumJuncTypes
        Branch = 1
        Tank = 2
        AssignedPressure = 4
        TeeWye = 7
        CheckValve = 10
        Spray = 16
        Pump = 17
        VolumeBalance = 19
        ReliefValve = 21
        GasAccumulator = 22
        LiquidAccumulator = 23
        SurgeTank = 24
        AirVacValve = 25
        Weir = 28
        Turbine = 29
    End Enum
    Friend Enum ENumTankTypes
        Finite = 0
        Infinite = 1
    End Enum
    Friend Enum JctTypeIndex
        WyeTee = 7
        VALVE_PUMP_REV = 17
        CV_PUMP_PAT = 29
    End Enum

    ' Pipe slots of a junction (PipeIndex is 1-based).
    Friend Const UNITY As Integer = 1, PIPE_INDEX1 As Integer = 1, PIPE_INDEX2 As Integer = 2
    Friend Enum JOP
        UP_SUPPLY = 1
        DN_SUPPLY = 2
    End Enum
    ' Flows of the three tee legs (FlowPipeTee index).
    Friend Enum enumPipeJunction
        Q1_junction = 1
        Q2_junction = 2
        Q3_junction = 3
    End Enum
    Friend Const INCHTOFEET As Double = 1.0# / 12.0#

    ' Summary variables the solver reports for a valve, numbered as the valve summary table (ValveSumOutputParams) that the Output window passes them from
    Friend Enum sumvarChoices
        CVflow = 2
        MDOTflow = 3
        DELTAP = 4
        HEAD = 5
        M_UP_PRES = 6
        CVALVE = 8
        KVALVE = 9
        CalcK = 10
        PercentOpen = 18
        CalcAreaFromCV = 19
        CalcAreaFromK = 13
        CalcFlowAccum = 15
        CalcMassAccum = 16
    End Enum

    ' Special output flag indexes (GetSpecialOutputFlags) of values not calculated and not given.
    Friend Enum CDDataFlag
        NotCalculated = Common_Mod.INVALID_VALUE
        None = Common_Mod.BLANK_VALUE
    End Enum

    ' Pipe roughness types (GetRoughText numbers) and pipe status (ModelStatus) for the output.
    Friend Enum PipeRoughE
        Clamond = 0
        FanningF = 1
        Smooth = 2
        Hazan = 3
        UserF = 4
        Colebrook = 5
        General_Liquid = 6
        None = 7
        Weymouth = 8
        Panhandle = 9
        Corrosion = 10
    End Enum
    Friend Enum PipeStatusE
        Open = 0
        Closed = 1
        PartiallyClosed = 2
        FullyClosed = 3
        FailClosed = 4
        FailOpen = 5
        Indeterminant = 6
    End Enum

    ' Loss models of the valves, checks and sprays.
    ' (a valve's and a control valve's LossType: 0 Cv, 1 K, 7 Kv)
    Friend Enum ControlValveLossDataEnum
        ValveVarLossCvLoss = 0
        ValveVarLossKvLoss = 7
        ValveVarLossConstantK = 1
        ValveVarUser = 3
        ValveVarLossCurveFit = 4
        ValveVarLossCurveFitReverse = 5
        ValveVarFanCurve_Total = 6
        ValveVarFanCurve_Static = 7
        ValveVarBlowerCurve_Total = 8
        ValveVarBlowerCurve_Static = 9
    End Enum
    ' A relief valve's LossType: 0 Cv, 7 Kv, 1 K, 12 Cd constant; 2 K and 3 resistance (head or pressure)
    ' curves, 5 Cv and 8 Kv against opening
    Friend Enum RelValveLossDataEnum
        DataVar_RelValveLoss_Cv = 0
        DataVar_RelValveLoss_KV = 7
        DataVar_RelValveLoss_ConstantK = 1
        DataVar_RelValveLoss_K = 12
        DataVar_RelValveLoss_CurveFit = 2
        DataVar_RelValveLoss_CurveFit_LtoP = 3
        DataVar_RelValveLoss_CurveFit_PtoL = 5
        DataVar_RelValveLoss_SleeveValveCv = 8
        DataVar_RelValveLoss_PressureSetpointHead = 3
        DataVar_RelValveLoss_PressureSetpointPressure = 3
    End Enum
    Friend Enum cvLossTypeEnum
        cvLossTypeCv = 0
        CheckValveCvLoss = 0
        cvLossTypeKv = 7
        CheckValveKvLoss = 7
        cvLossTypeKCoef = 1
        CheckValveConstantK = 1
        CheckValveCurveFit = 3
        CheckValveCurveFitReverse = 2
    End Enum
    Friend Enum SprayLossTypeEnum
        SprayLossTypeSprayCdA = 0
        SprayLossTypeSprinklerCdA = 1
        SprayLossTypeCurvefit = 3
    End Enum
    ' Loss model numbers FindKFactor takes; a control valve's is a pressure drop curve (its C0 the set drop).
    Friend Const CONTROLVALVELOSSMODEL As Integer = 3, ONOFFVALVELOSSMODEL As Integer = 5, CAZONOFFVALVELOSSMODEL As Integer = 8

    ' Control valve types and the states a pressure control valve can fail in.
    Friend Enum ValveControlTypeEnum
        ControlPRVType = 0
        ControlPSVType = 1
        ControlFCVType = 2
    End Enum
    Friend Enum JctFailureStateEnum
        ControlPRVCouldNotCheckPressurePressureAdded = 1
        ControlPRVCouldNotCheckPressureReverseFlow = 2
        ControlPRVCouldNotCheckPressureReverseFlowPressureAdded = 3
        ControlPRVCouldNotCheckPressureFlowChoked = 4
        ControlPSVCouldNotCheckPressurePressureAdded = 5
        ControlPSVCouldNotCheckPressureReverseFlow = 6
        ControlPSVCouldNotCheckPressureReverseFlowPressureAdded = 7
        ControlPSVCouldNotCheckPressureFlowChoked = 8
    End Enum
    ' Relief valve type (ValveType 1 internal, 2 at exit, 3 inline exit) of the valve that is an exit only while open.
    Friend Const CSReliefValveTypeSurge As Integer = 3

    ' Source of a pump's preferred operating range.
    Friend Enum ePORSource
        SpecifiedSpeed_POR = 0
        MeasuredOrEstimated_SpeedRange1_POR = 1
        MeasuredOrEstimated_SpeedRange2_POR = 2
        MeasuredOrEstimated_SpeedRange3_POR = 3
        Std_610 = 4
    End Enum

    Friend Enum Temperature
        tDegF = 2
        tDegR = 4
        tDegC = 1
        tDegK = 3
    End Enum

    ' Slurry solids check results (ChkFluidSolids).
    Friend Const ndxNoError As Integer = 0, ndxSolidsNotSpecified As Integer = 1, ndxSolidsFractionIsZero As Integer = 2, ndxFluidSolidIsNothing As Integer = 3
    Friend Const ndxD50IsZero As Integer = 4, ndxD85IsZero As Integer = 5, ndxVoVsIsZero As Integer = 6, ndxMu_sIsZero As Integer = 7
    Friend Const ndxDensitySolidsLessPureFluid As Integer = 8, ndxBulkModulusNotSpecified As Integer = 9

    ' Convergence and unit choices of the solution control, as the progress window shows them.
    Friend Class ParameterDataClass
        Friend Const dimHead As Integer = 0, dimFlow As Integer = 4, dimMassFlow As Integer = 5, dimPressure As Integer = 6
        Friend Enum FlowTypes
            Volume = 0
            Mass = 1
        End Enum
        Friend Enum PressureTypes
            Pressure = 0
            Head = 1
        End Enum
    End Class
    Friend Class SolutionDataClass
        Friend Enum ConvergenceEnum
            Absolute = 0
            Relative = 1
            AbsoluteOrRelative = 2
            AbsoluteAndRelative = 3
        End Enum
        Friend Enum RelaxationEnum
            Automatic = 0
            User = 1
        End Enum
    End Class

    ' Run state: the stage of the solution, the batch list and its outcome.
    Friend SolutionStage As SolutionStageEnum
    Friend BatchFiles() As String = {""}
    Friend NumberOfBatchFiles As Integer
    Friend BatchFileError, BatchExportOnly, AutoVaryBatchError, AutoVaryComplete, CheckpointDisable, VacValveMgsShown As Boolean

    ' Loss model number of the fittings correction for a junction's own loss (GetKCorrectForNonnewtonian).
    Friend Const UPJCT As Integer = 0
    Private Const diaSolverReduced As diaChangeEnum = diaChangeEnum.diaSolverReduced
    Private Const diaSolver As diaChangeEnum = diaChangeEnum.diaSolver

    ' Junction output parameters read back from the output file (JctOutputParams numbers).
    Friend Enum OutputParameters
        pParameterJunctionMassFlowImbalance = 27
        pParameterJunctionVolumeFlowImbalance = 28
        pParameterJunctionMassFlowMassBalance = 29
        pParameterJunctionVolumeFlowMassBalance = 30
        pParameterJunctionFirstPressureAmbient = 64
        pParameterJunctionSecondPressureAmbient = 65
        pParameterJunctionSoundPowerLevel = 69
    End Enum
    Friend Enum Col_in
        P_atm = OutputParameters.pParameterJunctionFirstPressureAmbient
        P_atm_out = OutputParameters.pParameterJunctionSecondPressureAmbient
    End Enum
    ' Pipe output parameter of the velocity (GetPipeOutputVars).
    Friend Enum OutputVariables
        Velocity = 7
    End Enum

    ' Special output flag indexes (GetSpecialOutputFlags) of a junction pressure not given.
    Friend Const JS_HammerNeutral As Integer = 4, JS_SpecialCase As Integer = 6

    ' Loss models of sprays and relief valves, and their curve fit kinds.
    Friend Const klossK As Integer = 0, klossCvCdA As Integer = 1, klossKV As Integer = 2, klossValveCurve As Integer = 3
    Friend Const klossReliefValvePressure As Integer = 4, klossReliefValveRatio As Integer = 5
    Friend Const ktcfDataPoints As Integer = 2, ktcfLeastSquared As Integer = 3
    Friend Const ktFlowTypeMass As Integer = flwTypeEnum.flwMassFlow
    ' The pressure unit family, the time unit family.
    Friend Const kuPstd As Integer = 6, unittypeTRTime As Integer = 24
    Friend Const BackPressureTypeHead As Integer = 0
    Friend Const CSCheckValveOpen As Integer = 0
    ' Relief valve special condition of a valve that passes no flow.
    Friend Const kSCRVNoFlow As Integer = 1
    Friend Const jctstatusClosed As Integer = jctstatusEnum.jctstatusClosed
    Friend Const jctstatusInadequate As Integer = jctstatusEnum.jctstatusInadequate
    ' Output values at or below this are special flags, not results.
    Friend ReadOnly SpecialValueBlocker As Single = GetSpecialOutputFlags(0, True)

    ' A junction's ModelStatus holds its state from 0 up (jctstatusEnum, ModelStatusEnum); these
    ' marks lie apart from them, so an open junction (0) keeps its pressure equation.
    Friend Enum ComponentStatusEnum
        NoFlowCalc = -1
        KnownFlow = -2
        KnownPressure = -3
        IgnoredComponent = -4
    End Enum
    Friend Enum OrificeLossTypeEnum
        OrificeLossTypeKIn = 0
        OrificeLossTypeCd = 1
        OrificeLossTypeCurveFitLP = 2
        OrificeLossTypeCurveFitReverse = 3
    End Enum
    Friend Enum VenturiLossTypeEnum
        VenturiLossTypeKVenturi = 0
        VenturiLossTypeKCd = 1
        VenturiLossTypeKCurveFitLP = 2
        VenturiLossTypeKCurveFitReverse = 3
    End Enum
    Friend Enum GeneralComponentLossTypeEnum
        gcConstantK = 0
        gcCurveFit = 1
        gcCurveFitReverse = 2
    End Enum
    Friend Enum ScreenLossTypeEnum
        SLT_ConstantK = 0
        SLT_CurveFit = 1
        SLT_CurveFitReverse = 2
    End Enum
    Friend Enum RelValveTypeEnum
        RelValveTypeInternal = 1
        RelValveTypeSpray = 3
    End Enum
    Friend Enum InternalReliefValveLossTypeEnum
        CV_Variable = 0
        Electric_V2 = 1
    End Enum
    Friend Enum OpeningEnum
        Snap_Full_11 = 0
    End Enum
    Friend Enum enumLTeeWye
        nocomp = 0
    End Enum
    Friend Enum eLossMethod
        ModeratingELV = 1
    End Enum
    Friend Enum ControlValveLevelTreatmentEnum
        ValveCtlLevelTemperature = 3
    End Enum
    ' Legs of a tee (PipeIndex slots).
    Friend Enum enumJunctionFLnum
        FLin = 1
        FLstrght = 2
        FLbrnch = 3
    End Enum
    Friend Enum jctposEnum
        uplegs = 0
        dnlegs = 1
    End Enum
    Friend Enum PercentDependance
        Independant = 0
        Dependant = 1
    End Enum
    Friend Enum SysCurveTypeEnum
        SysCurveTypeUserPoints = 0
        SysCurveTypeRaw = 1
    End Enum
    Friend Enum BoundaryFlowTypeEnum
        bftFlow = 0
        bftPressure = 1
    End Enum
    Friend Enum SendTo
        sendNone = 0
    End Enum
    Friend Enum AvailableFluidProperty
        Jtable = 0
        REFPROP = 1
    End Enum
    Friend Enum EnumThermoDynamicModel
        ideal = 0
        real = 1
    End Enum
    Friend Enum AFT_YESNO
        No = 0
        Yes = 1
    End Enum
    Friend Enum RENVEVIATripleStateOptions
        No = 0
        Yes = 1
        Ask = 2
    End Enum
    Friend Enum ePumpImpellerLinkage
        Unlinked = 0
        Linked = 1
    End Enum
    Friend Enum SpecialTabs
        PipeSlurry = 1
    End Enum
    Friend Enum JctSpecialCondition
        UtilityCanAddPressureToRestorePressure = 4
    End Enum
    ' Junction type numbers by other names.
    Friend Enum componentID
        JReliefValveID = 21
        PayneVesselID = 201
    End Enum
    Friend Enum JunctionDescriptor
        jncSprayJct = 16
        jncReliefValve = 21
    End Enum

    Friend Class ValveCommon
        Friend Enum DirectionEnum
            flowForward = 0
            flowReverse = 1
            ' The special condition (2, failed open) under which a valve passes the flow on
            ' without acting as a boundary.
            forward = 2
        End Enum
    End Class
    Friend Class FlowDivider
        Friend Enum ValveTypes
            Internal = 0
            ExitValve = 1
        End Enum
    End Class
    Friend Class JSpray
        ' The relief valve type that spills to P_Exit through RSpray while open: the inline exit
        ' valve (3), as the Jacobian's spray term reads it (CSReliefValveTypeSurge)
        Friend Enum ValveTypeEnum
            Internal = 0
            ExternalControl = 3
        End Enum
    End Class
    Friend Class CEnthalpy_Mod
        Friend Enum Calculation_Enum
            CalculateNo = 0
            CalculateYes = 1
        End Enum
    End Class
    Friend Class ComponentOutput
        'A control valve's ControlType as SolveMod.SetJctSpecificData reads it: 0 a head or volumetric flow setpoint,
        '1 a pressure or mass flow (ControlValve.SetupInitialSolverData)
        Friend Enum Control
            Pressure = 0
            Flow = 1
        End Enum
    End Class
    Friend Class PipesNS
        Friend Enum unitsLegend
            Time = 24
        End Enum
    End Class
    Friend Class RENVEVIAScenarioData
        Friend Enum ScenarioOutputOptions
            CurrentScenarioOnly = 0
            MultipleScenarios = 1
        End Enum
    End Class
    Friend Class ScenDisplayMgr
        Friend Const MultiScenarioDisp As Integer = RENVEVIAScenarioData.ScenarioOutputOptions.MultipleScenarios
    End Class
    Friend Class PipeNetworkSim
        Friend Enum FlowTypeEnum
            SteadyState = 0
            Transient = 1
        End Enum
    End Class

    ' Valves saved for the automatic variation runs.
    Friend AutoVaryValveBackup() As JunctionCommon = New JunctionCommon() {Nothing}
    Friend AutoVaryValveBackupTransientData() As RawDataSet = New RawDataSet() {Nothing}

    Friend Sub ResetOutputGridInformation(ByVal Output As MultiScenarioOutput)
        If Output Is Nothing Then Return
        Output.ClearAll()
        'The rows of the current scenario: every pipe or junction, or the pumps, valves, heat
        'exchangers or tanks of a summary, numbered in their kind as the output file numbers them
        Dim Scenario As Integer = ScenarioMgr.CurrentNumber, MSScenario As Integer = 1, Count As Integer
        If Output.GridType = objtypesEnum.objtypePipe OrElse Output.GridType = objtypesEnum.objtypePipeOptOutput OrElse Output.GridType = objtypesEnum.objtypeSlurryOutput Then
            For PipeIndex As Integer = 1 To MaxPipeIndex
                Count += 1
                Output.AddGridItem(PipeIndex, PipeIndex, PipeObj(PipeIndex).Number, Scenario, MSScenario, ToSTR(PipeObj(PipeIndex).Number), Count)
                If Output.GridType = objtypesEnum.objtypePipe Then PipeObj(PipeIndex).OutputGridRow = Count 'the row the design alerts colour
            Next
            Return
        End If
        For JctIndex As Integer = 1 To MaxJctIndex
            Dim Listed As Boolean
            Select Case Output.GridType
                Case objtypesEnum.objtypeJct : Listed = True
                Case objtypesEnum.objtypePumpSummary : Listed = JctObj(JctIndex).JctType = JunctionType.PumpDischargeHead
                Case objtypesEnum.objtypeValveSummary
                    Select Case JctObj(JctIndex).JctType
                        Case JunctionType.ONEDVALVE, JunctionType.TJUNCTION, JunctionType.TJUNCTION_STEAM, JunctionType.ReliefValve, JunctionType.HoldingTankTJct : Listed = True
                        Case Else : Listed = False
                    End Select
                Case objtypesEnum.objtypeHexSummary : Listed = JctObj(JctIndex).JctType = JunctionType.HXJCT_MULTIPLEPIPEHT
                Case objtypesEnum.objtypeTankSummary : Listed = JctObj(JctIndex).JctType = JunctionType.TANKTJCT
                Case Else : Listed = False
            End Select
            If Listed Then
                Count += 1
                Output.AddGridItem(JctIndex, JctIndex, JctObj(JctIndex).Number, Scenario, MSScenario, ToSTR(JctObj(JctIndex).Number), Count)
                If Output.GridType = objtypesEnum.objtypeJct Then JctObj(JctIndex).OutputGridRow = Count
            End If
        Next
    End Sub

    ''' <summary>The orifice flow area that gives loss factor K (on the pipe area) with discharge coefficient Cd.</summary>
    Friend Function Orifice_Area_From_K(ByVal K As Single, ByVal PipeArea As Single, ByVal Cd As Single) As Single
        If K <= 0 Or Cd <= 0 Then Return PipeArea
        Return CSng(PipeArea / (Cd * (Math.Sqrt(K) + 1)))
    End Function

    ''' <summary>Whole number Value right aligned in the width of the largest number MaxValue.</summary>
    Friend Function FormatIntValue(ByVal Value As Integer, ByVal Decimals As Integer, ByVal MaxValue As Integer) As String
        Return CStr(Value).PadLeft(CStr(Math.Max(MaxValue, Value)).Length)
    End Function

    ''' <summary>A time in seconds in words, as hours, minutes and seconds.</summary>
    Friend Function TimeSpanReadable(ByVal Seconds As Double) As String
        Dim Span As TimeSpan = TimeSpan.FromSeconds(Seconds)
        If Span.TotalHours >= 1 Then Return String.Format("{0} hr {1} min {2} sec", Math.Floor(Span.TotalHours), Span.Minutes, Span.Seconds)
        If Span.TotalMinutes >= 1 Then Return String.Format("{0} min {1} sec", Span.Minutes, Span.Seconds)
        Return Span.TotalSeconds.ToString("0.00") & " sec"
    End Function

    ''' <summary>Seconds as text: hours, minutes and seconds when over a minute, else seconds with Decimals places.</summary>
    Friend Function TimeDisplay(ByVal Seconds As Double, Optional ByVal LongForm As Boolean = False, Optional ByVal ShowUnits As Boolean = False, Optional ByVal Decimals As Integer = 1, Optional ByVal Unused As Integer = -1) As String
        If Seconds >= 60 Then Return TimeSpanReadable(Seconds)
        Return Format(Seconds, "0." & New String("0"c, Math.Max(Decimals, 1))) & " sec"
    End Function

    ''' <summary>Splits Text at the space nearest its middle into First and Second.</summary>
    Friend Sub SplitTextInTwo(ByVal Text As String, ByRef First As String, ByRef Second As String)
        Text = If(Text, "").Trim
        Dim Mid As Integer = Text.Length \ 2, Cut As Integer = -1
        For D As Integer = 0 To Mid
            If Mid + D < Text.Length AndAlso Text(Mid + D) = " "c Then Cut = Mid + D : Exit For
            If Mid - D >= 0 AndAlso Mid - D < Text.Length AndAlso Text(Mid - D) = " "c Then Cut = Mid - D : Exit For
        Next
        If Cut < 0 Then
            First = Text : Second = ""
        Else
            First = Text.Substring(0, Cut) : Second = Text.Substring(Cut + 1)
        End If
    End Sub

    ''' <summary>True when a form of this name is open.</summary>
    Friend Function IsFormLoaded(ByVal FormName As String) As Boolean
        For Each F As Form In Application.OpenForms
            If String.Compare(F.Name, FormName, True) = 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>A width in pixels scaled for the screen's text size (96 dpi is 1:1).</summary>
    Friend Function Zoom_Adjustment(ByVal Pixels As Integer) As Integer
        Using G As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
            Return CInt(Pixels * G.DpiX / 96)
        End Using
    End Function

    ''' <summary>True when the object's closed-by list (numbers, comma separated) names only the object itself.</summary>
    Friend Function IsObjClosedByItself(ByVal ObjType As Integer, ByVal ObjNumber As Integer, ByVal ClosedBy As String) As Boolean
        If String.IsNullOrEmpty(ClosedBy) Then Return False
        For Each Part As String In ClosedBy.Split({","c, " "c}, StringSplitOptions.RemoveEmptyEntries)
            If Val(Part.Trim("J"c, "P"c, "j"c, "p"c)) <> ObjNumber Then Return False
        Next
        Return True
    End Function

    ' Special conditions, loss models and positions SolveMods reads.
    Friend Const SpecialCondition_controlValveSpecified As Integer = 1, SpecialCondition_reliefValveBreaksSpecified As Integer = 2
    ' The control valve type whose loss RJct takes from FindKFactor (which exempts a PDCV from the
    ' non-Newtonian correction): the pressure drop control valve, ControlValve.ValveType 3, its set drop
    ' kept in JctConstant (SetJctLossData, ValveTypePressure); none of the four types is another.
    Friend Const CONTROLVALVE_ONOFF As Integer = 3
    ' The valve loss types of the catalog (3-K) and equivalent length methods: apart from the Cv (0), K (1) and Kv (7) types.
    ' UNSPECIFIED is the ExitType of a valve or orifice that ends the model (-1, its back pressure given; 0 between two pipes).
    Friend Const ELBOW_CATALOG As Integer = 14, VALVE_EQUIV As Integer = 15, UNSPECIFIED As Integer = -1
    Friend Const ELBOW_MULTIPLE As Integer = 1, MITER_ELBOW As Integer = 2, ELBOW_EQUIV As Integer = 3
    Friend Const FLOWKNOWN_ENTRANCE As Integer = 0, FLOWKNOWN_EXIT As Integer = 1
    ' Flow kind FindKFactor takes for a flow that is not the junction's through flow.
    Friend Const OTHERFLOW As Integer = 2
    ' Cubic feet per second in one gallon per minute.
    Friend Const GPM_FPS As Double = 0.002228009259

    ' Pump control valve kinds, open model status, predefined friction (Solver3).
    Friend Enum eControlValveType
        FlowControl = 0
        DischargePressure_Control = 1
        SuctionVacuumBreaker = 2
        DischargeVacuumBreaker = 3
    End Enum
    Friend Enum ModelStatusOptions
        eOpen = 0
        eClosed = 1
    End Enum
    Friend Enum FrictionMethods
        fPreDefined = 5
    End Enum
    Friend Class reservoir
        Friend Enum tankTypeEnum
            tankFinite = 0
            tankInfinite = 1
        End Enum
    End Class

    ' Pump categories (JPump.PumpCategory); 1 is the turbine (ObjectSubType.PRT).
    Friend Enum ePumpCategory
        Centrifugal = 0
        Positive_Displacement = 2
        ConstantPower = 3
        HermeticCompressor = 4
    End Enum
    ' A checkpointed transient appends to the output file it started.
    Friend CheckpointAppendMode As Boolean

    ' Fluids of the model the property library could not find (filled as the fluids are set up).
    Friend SystemFluidIRsNotFound As New List(Of Integer), MixtureFluidIRsNotFound As New List(Of Integer), ConvectionFluidsNotFound As New List(Of String)
    ' A pipe's initial flow type (InitialFlowType): volumetric, mass or velocity.
    Friend Const FlowTypeVol As Integer = 0, FlowTypeMass As Integer = 1, FlowTypeVelocity As Integer = 2

    ' Ids of the force summary table's maximum forces that a time column follows (absolute,
    ' positive, negative).
    Friend Enum OutputDispParamEnum
        outDispPressureHead = 2
        outDispMaxPositivePressureHead = 4
        outDispMaxNegativePressureHead = 6
    End Enum

    ' Elbow types (JElbow.ElbowType) the loss setup tells apart: a smooth bend of given R/D
    ' (ELBOW_MULTIPLE), the sharp mitre (MITER_ELBOW) and the 45 degree elbow.
    Friend Enum ElbowTypeEnum
        ElbowTypeRefine = 1
        ElbowType90Sharp = 2
        ElbowType45 = 4
    End Enum

    ' The solver's special condition of a junction shut for the run (1, closed).
    Friend Enum SpecialConditionSolverEnum
        SCSolverIsComplete = 1
    End Enum

    ''' <summary>
    ''' Miller's smooth bend of radius ratio 0.5 to 1: K at Re = 1e6 from the 90 degree curve (1.0
    ''' at R/D 0.5, 0.42 at 0.75, 0.21 at 1), in proportion to the bend angle, and raised at lower
    ''' Reynolds numbers by (1e6/Re)^0.2 (Re from 1e4).
    ''' </summary>
    Friend Function K_Bend_Miller_Smooth(ByVal JctIndex As Integer, ByVal PipeIndex As Integer, ByVal mdot As Double) As Double
        Dim RD As Double = Math.Max(0.5, Math.Min(1.0, JctObj(JctIndex).JElbow.R_D))
        Dim K As Double = If(RD <= 0.75, CommonNumbers.Interpolate_Y(RD, 0.5, 0.75, 1.0, 0.42), CommonNumbers.Interpolate_Y(RD, 0.75, 1.0, 0.42, 0.21))
        K *= JctObj(JctIndex).JElbow.Angle / 90.0
        mdot = Math.Abs(mdot)
        Dim Re As Double = Re_Fathom(PipeIndex, mdot)
        If Re > 0 And Re < 1000000.0 Then K *= (1000000.0 / Math.Max(Re, 10000.0)) ^ 0.2
        Return K
    End Function

    ' Rounded tee losses on the combined-flow velocity head, from Idelchik's formulas for a run of
    ' the common leg's area (TeeWye_Mod) with q = Qbranch/Qcommon, Fb = Abranch/Acommon and the
    ' branch angle; rounding the branch corner takes the branch losses to 0.7 of the sharp tee's,
    ' as in MillerTeeBranchFlow.
    Private Function TeeDivergeRoundData(ByVal q As Single, ByVal Fb As Single, ByVal Angle As Single) As Single
        Dim w As Double = q / Fb
        Return CSng(0.7 * TeeWye_Mod.APrime(q, Fb, Angle) * (1 + w * w - 2 * w * Math.Cos(Angle * Math.PI / 180)))
    End Function
    Private Function TeeConvergeStraightRoundData(ByVal q As Single, ByVal Fb As Single, ByVal Angle As Single) As Single
        Return CSng(1 - (1 - q) ^ 2 - 2 * q * q / Fb * Math.Cos(Angle * Math.PI / 180) + TeeWye_Mod.KsDPrime(Fb, Angle))
    End Function
    Private Function TeeConvergeBranchRoundData(ByVal q As Single, ByVal Fb As Single, ByVal Angle As Single) As Single
        Return CSng(0.7 * TeeWye_Mod.A_Tee(q, Fb) * (1 + (q / Fb) ^ 2 - 2 * (1 - q) ^ 2 - 2 * q * q / Fb * Math.Cos(Angle * Math.PI / 180)))
    End Function

    ' As DispGenHexData and DispGenTankData, the balance detail adds no general output grid.
    Private Sub DispGenMassEnergyBalance(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
    End Sub

    ' The model's simple events take their thresholds in solver units and their objects' indexes
    ' before a run.
    Friend Sub SetupMultiEventsForSolver()
        For Each Simple As TransientEventSimple In TransientEventSimpleList.Values
            Simple.Data.SetupSolverData()
        Next
    End Sub

    ''' <summary>
    ''' Interstage bleed (takeoff) pumps come in pairs whose links name each other by number: a
    ''' link must name a pump of the model whose opposite link names this pump back. Found and the
    ''' message tell of the pumps that fail.
    ''' </summary>
    Friend Sub CheckInterstageBleedConfigurations(ByRef Found As Boolean, ByRef Message As String)
        Dim List As String = ""
        For i As Integer = 1 To MaxJctIndex
            If JctObj(i) Is Nothing OrElse JctObj(i).JctType <> JT_Pump Then Continue For
            With JctObj(i).JPump
                If Not (LinkNamesBack(.DownstreamJctForTakeoffCalcs, JctObj(i).Number, True) And LinkNamesBack(.UpstreamJctForTakeoffCalcs, JctObj(i).Number, False)) Then
                    List &= "    Pump " & JctObj(i).Number & vbCrLf
                End If
            End With
        Next
        If List = "" Then Exit Sub
        Found = True
        Message = "The interstage bleed links of these pumps do not pair with a linked pump:" & vbCrLf & List & vbCrLf & "Please make the necessary corrections."
    End Sub
    Private Function LinkNamesBack(ByVal LinkedNumber As Integer, ByVal ThisNumber As Integer, ByVal Downstream As Boolean) As Boolean
        If LinkedNumber <= 0 Then Return True
        Dim j As Integer = JctIndexFromTag(LinkedNumber)
        If j <= 0 OrElse JctObj(j).JctType <> JT_Pump Then Return False
        Return If(Downstream, JctObj(j).JPump.UpstreamJctForTakeoffCalcs, JctObj(j).JPump.DownstreamJctForTakeoffCalcs) = ThisNumber
    End Function

    ' The Workspace selection takes the pipes and junctions whose Selected flag is set.
    Friend Sub SetSelectedArraysForDiagram()
        With FORMWorkspace.DiagramWS.Selection
            For i As Integer = 1 To MaxPipeIndex
                If PipeObj(i) IsNot Nothing AndAlso PipeObj(i).Selected Then .Add(PipeObj(i).GoPipe)
            Next
            For i As Integer = 1 To MaxJctIndex
                If JctObj(i) IsNot Nothing AndAlso JctObj(i).Selected Then .Add(JctObj(i).GoJunction)
            Next
        End With
    End Sub

    ' The Batch Run window whose choices RunBatch reads: save each model's output file, save a PDF.
    Friend FormBatchManager As BatchManager_Form

    ' A batch run opens the model its list names (ProjectName, a full path) as the Open dialog
    ' opens a chosen one.
    Friend Sub OldProject()
        ProjectPathName = ProjectName
        ProjectName = IO.Path.GetFileName(ProjectName)
        ClearModelObjects()
        ClearOutputWindows(False, False, False, False, False)
        InitializeProjectObjects()
        OpenNamedBuildFile()
    End Sub

    ' After a batch run of model files the program holds a new, unnamed model.
    Friend Sub SetupNewProject()
        ProjectPathName = ""
        ProjectName = "Untitled"
        SetWindowCaptions()
        ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
    End Sub

    ' Pump category of a pump run as a turbine.
    Friend Class SolverMathLib
        Friend Enum IdealPumpModels
            PumpAsTurbine = 1
        End Enum
    End Class
End Module
