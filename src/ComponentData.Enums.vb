' Enumerations the program reaches through ComponentData; where a member is compared with a number
' or kept in model and INI files it carries that number.

Partial Module ComponentData

    ' Base area a valve loss refers to (0 upstream pipe, 1 downstream pipe, 2 user area, 3 user diameter, 4 and 5 the pipes reduced)
    Friend Enum BaseAreaType
        ''' <summary>
        ''' Piping is also what a BaseAreaType field holds before anything is assigned, because a
        ''' Visual Basic enum field starts at 0.
        ''' </summary>
        Piping = 0
        PipingNominal = 1
        Analog = 2
        DiameterAnalog = 3
        PipingReduced = 4
        PipingNominalReduced = 5
    End Enum

    ''' <summary>
    ''' This is the only member, but converting any other stored number to this type still succeeds
    ''' without error; such a value has no name, so ToString returns just its digits.
    ''' </summary>
    Friend Enum BulkModulusMethodENUM
        ModuliSpecified = 0
    End Enum

    Friend Enum ComponentTypeEnum
        ''' <summary>
        ''' JctPD_Pump, JctPump and Pump are all 17, and JctTank and tankType are both 2, so an
        ''' equality test or Select Case cannot tell these names apart.
        ''' </summary>
        JctManifold = 9
        JctPD_Pump = 17
        JctPump = 17
        JctReliefValve = 21
        JctSprinklerType = 16
        JctTank = 2
        JctWeirType = 28
        Pump = 17
        tankType = 2
    End Enum

    Friend Enum CompTypes
        ''' <summary>
        ''' These numbers match JunctionType members, for example iCompType_Pump and
        ''' JunctionType.Pump are both 17. Comparing across the two enums needs a conversion under
        ''' Option Strict and compares only the numbers.
        ''' </summary>
        iCompType_AirValve = 25
        iCompType_ControlValve = 9
        iCompType_GasAccumulator = 22
        iCompType_Pump = 17
        'the assigned flow, whose reference pressure for steady-state zero flow ChkSpecialReferencePressures
        'checks first (a reservoir's own reference pressure is what its legs start from)
        iCompType_Reservoir = 3
        iCompType_SurgeTank = 24
    End Enum

    ''' <summary>Settings file sections, by their DatabaseObject.GetDBSectionHeader numbers (ProjectDBSectionEnum).</summary>
    Friend Enum eCompModelConstants
        ''' <summary>
        ''' Members are listed by name, not by number, and the values 5, 8, 10, 11, 12 and 22 have
        ''' gaps between them, so go through them with Enum.GetValues instead of counting up from
        ''' one.
        ''' </summary>
        FittingAndLossesFavoritesHeader = 22
        GraphPDFParametersHeader = 12
        PipeParametersHeader = 11
        UnitsHeader = 8
        VisualPrefsHeader = 10
        WorkspacePrefHeader = 5
    End Enum

    Friend Enum eScenarioType
        ''' <summary>
        ''' PFA, at 0, is the value of any unset eScenarioType.
        ''' </summary>
        PFA = 0
        Pulsation_PSI = 1
    End Enum

    Friend Enum fluiddatasourceEnum
        ''' <summary>
        ''' The values run without gaps from 0 to 6, and an unset field reads as
        ''' fluiddatasourceDefault.
        ''' </summary>
        fluiddatasourceDefault = 0
        fluiddatasourceASME = 1
        fluiddatasourceASMESteam = 2
        fluiddatasourceCHEMPAK = 3
        fluiddatasourceUserChempak = 4
        fluiddatasourceREFPROP = 5
        fluiddatasourceUserREFPROP = 6
    End Enum

    Friend Enum IODefinedID
        propertyUndefined = 0
    End Enum

    ' Junction type numbers as kept in model files (1 to 29); the rest are other kinds
    Friend Enum JctTypesEnum
        ''' <summary>
        ''' The valve names TCV, THCV, CRV and FCV share 8 with jctValve, and all pump names are 17.
        ''' In a Select Case, only the first Case that lists one of these numbers ever runs.
        ''' </summary>
        JctType_HeatExch = 15
        JctType_Pump = 17
        JctType_Tank = 2
        JctType_ValveCRV = 8
        JctType_ValveFCV = 8
        JctType_ValvePSV = 21
        JctType_ValveTCV = 8
        JctType_ValveTHCV = 8
        mputVariablejct = 100
        jctVariableHead = 101
        jctPump = 17
        jctPRV = 21
        jctPSV = 21
        jctValve = 8
        jctMMV = 102
        jctCentrifugalPump = 17
        jctPBV = 103
        jctBOV = 104
        jctFCV = 9
        jctBVBPRV = 21
        jctCircVPipe = 105
        jctTeeBranch = 1
        jctStorageTank = 2
        jctSurgeTank = 24
        jctLevelControl = 106
        jctGeneralPressureJunct = 4
        jctGeneralFlowJunct = 3
        jctFlowSwitch = 107
        jctPSVPoppet = 21
        jctDisContinuity = 108
        jctOrifice = 12
        jctDeadEnd = 11
    End Enum

    ' Junction type numbers as kept in model files (1 to 29); the rest are other kinds
    Friend Enum JunctionType
        ''' <summary>
        ''' Many names here share a number, so Enum.ToString or GetName on a shared value such as 17
        ''' may return any of Pump, PumpJct, VarSpdPump and the other 17s.
        ''' </summary>
        AirValve = 25
        AreaChange = 5
        ATeeBullheadCombining = 100
        ATeeBullheadDividing = 101
        BallVA = 102
        Branch = 1
        CheckValve = 10
        CoefficientOfDrag = 103
        ControlValve = 9
        DeadEnd = 11
        Elbow = 6
        FLangId = 104
        FlowKnown = 3
        FThetaPhiRadius = 105
        GasAcc = 22
        GasAccumulator = 22
        GateVA = 106
        GateValve = 8
        GenComp = 13
        Heat_Exchanger = 15
        HRMBDCVLV_POS = 27
        ''' <summary>
        ''' This is the only negative member, so a test such as value &gt; 0 leaves it out while it
        ''' keeps every other junction type.
        ''' </summary>
        HXJCT_MULTIPLEPIPEHT = -1
        jctCONTROLVALVE = 9
        jctPump = 17
        jctSurgeTank = 24
        jctypeCHECKVALVE = 10
        jctypePUMPSTATION = 17
        jctypeSURGETANK = 24
        LiquidAcc = 23
        Orifice = 12
        Pressure = 4
        PRValve = 21
        Pump = 17
        PumpDischargeHead = 17
        PumpDschge = 17
        PumpJct = 17
        ReliefValve = 21
        ResistanceRatioFixed = 107
        Screen = 14
        Spray = 16
        SurgeD = 24
        Tank = 2
        TANKTJCT = 2
        Tee = 7
        TeeTwoInOneOutDividing = 108
        TeeWye = 7
        Turbine = 29
        Valve = 8
        VarSpdPump = 17
        Venturi = 20
        VolBal = 19
        Weir = 28
        dynamic_flow = 109
        KnownPressureFlow = 4
        HeadControl_Valve = 9
        ' The valves the output file lists (with the relief valve, 21): valve, control valve, check valve
        ' and three-way valve, which HRMBDCVLV_POS lists a second time under its negative number
        ONEDVALVE = 8
        ''' <summary>
        ''' TJUNCTION equals ControlValve (9) and TJUNCTION_STEAM equals CheckValve (10), so a value
        ''' read as 9 matches TJUNCTION and ControlValve alike.
        ''' </summary>
        TJUNCTION = 9
        TJUNCTION_STEAM = 10
        HoldingTankTJct = 27
        RESERVOIR_JCT = 2
        TANK_JCT = 2
        GENPUMP_JCT = 17
        PUMPCONTROLVALVE_JCT = 9
        SURGETANK_JCT = 24
        ''' <summary>
        ''' ACCUMULATOR_JCT continues the numbering from dynamic_flow's 109, which makes it 110 and
        ''' not LiquidAcc's 23. The two names never compare equal.
        ''' </summary>
        ACCUMULATOR_JCT = 110
        INITCONDB_JCT = 111
        RESTRICTOR_JCT = 112
        LEAK_JCT = 113
        VALVESERIES_JCT = 8
        GENVALVE_JCT = 8
        SURGEANTIC_EX_JCT = 24
        AIRVALVE_JCT = 25
        BRANCH_JCT = 1
        SPECIALJCT_JCT = 114
        CONSERVATION_JCT = 115
        SOLID_CONDITION = 116
        SURGETANKGROUND_JCT = 24
        CYLINDER_JCT = 117
        GENERIC_HVAC_EQUIP_JCT = 118
        PCHV = 119
        PROSV = 120
        V_LEV = 121
        LVREL = 122
    End Enum

    Friend Enum LossTypeEnum
        ''' <summary>
        ''' constant_K and K are both 3 and are interchangeable in any comparison or stored value.
        ''' </summary>
        baffle_plate_equal_area = 0
        baffle_plate_equal_diameter = 1
        Constant_Cv = 2
        constant_K = 3
        K = 3
        constant_Kv = 4
        hazen_williams = 5
        ltRLVCrackPresCdaUserData = 6
        ltRLVCrackPresCvUserData = 5
        ltRLVCrackPresKvUserData = 8
        ltRLVFullCdaUserData = 9
        ltRLVFullUserData = 10
        ltRLVSimpleCdaUserData = 11
        ltRLVSimpleUserData = 12
        Variable_Cv = 13
        variable_K = 14
    End Enum

    Friend Enum OptimizeFlagEnum
        ''' <summary>
        ''' ofOptimizeNotApplicable, at 0, is the value of any unset flag.
        ''' </summary>
        ofOptimizeNotApplicable = 0
        OptFlagFailed = 1
        OptFlagNotOptimized = 2
        OptFlagOptimized = 3
        OptimizeFlagAll = 4
        OptimizeFlagCostOnly = 5
        OptimizeFlagNoOptimize = 6
    End Enum

    Friend Enum OptimizeLevel
        ''' <summary>
        ''' notApplicable (2) sits between flow (1) and pressure (3), so a range test such as level
        ''' &gt;= flow also counts notApplicable.
        ''' </summary>
        none = 0
        flow = 1
        notApplicable = 2
        pressure = 3
    End Enum

    Friend Enum OutputTabIndexEnum
        iOutputTab_TransMaxMin = 0
        iOutputTab_TransData = 1
    End Enum

    Friend Enum OverlayColorMapEnum
        ''' <summary>
        ''' StaticData is 1 and TransientData is 2, and an unset value reads as Forces.
        ''' </summary>
        Forces = 0
        StaticData = 1
        TransientData = 2
    End Enum

    Friend Enum PressureTypeLocal
        ''' <summary>
        ''' SurfacePump is 0, the value of any unset field.
        ''' </summary>
        SurfacePump = 0
        WellHead = 1
    End Enum

    ' Fluid property variation as SystemData.VariableProperties keeps it (0 constant, 1 variable, 2 and 3 with heat transfer); from 101 on the junction list keys
    Friend Enum PropertiesEnum
        ''' <summary>
        ''' PropertiesConstant and propertiesFIXED are both 0, so either name matches a stored 0.
        ''' </summary>
        PropertiesConstant = 0
        propertiesFIXED = 0
        propertiesVARIABLE = 1
        propertiesHEATTRANSFER = 2
        propertiesHEATTRANSFER_MULTIFLUID = 3
        jctSpecialCondition = 101
        jctturbinelistFirstEvent = 102
        jctturbinelistSecondEvent = 103
        jctOptFlag = 104
        jctturbinelistRatedHead = 105
        jctturbinelistRatedFlow = 106
        jctturbinelistRatedTorque = 107
        jctturbinelistRatedSpeed = 108
        jctturbinelistRotatingInertia = 109
        jctturbinelistInitialSpeed = 110
        jctturbinelistInitialOpenPct = 111
        jctturbinelistFourQuadData = 112
        jctturbinelistFirstTransientData = 113
        jctturbinelistSecondTransientData = 114
        jctturbinelistPctValues = 115
        jctturbinelistTransientSpecialCondition = 116
        jctturbinelistRepeatTransient = 117
        jctturbinelistAbsoluteTime = 118
        jctCostSizeLibrary = 119
    End Enum

    Friend Enum PropertyTypeEnum
        ''' <summary>
        ''' ptArea, at 0, is the value of any unset PropertyTypeEnum.
        ''' </summary>
        ptArea = 0
        ptPressure = 1
        ptTemperature = 2
    End Enum

    Friend Enum ReadOnlyEnum
        ''' <summary>
        ''' A stored value other than 0 converts without error but has no member name.
        ''' </summary>
        notReadOnly = 0
    End Enum

    Friend Enum ReliefValveTypeEnum
        ''' <summary>
        ''' The values run from 0 to 3, and an unset field reads as DiffPressureactivated.
        ''' </summary>
        DiffPressureactivated = 0
        Internal_Relief_Valve = 1
        rvDownStream = 2
        AutomaticPRValve = 3
    End Enum

    Friend Enum RLVClosingTypeEnum
        ''' <summary>
        ''' rlvctLIFT, at 0, is the value of any unset closing type.
        ''' </summary>
        rlvctLIFT = 0
        rlvctREGULATED = 1
    End Enum

    Friend Enum RLVValveTypeEnum
        ''' <summary>
        ''' A stored value other than 0 still converts to this type, but it prints as its digits.
        ''' </summary>
        rlvBalancedBellows = 0
    End Enum

    Friend Enum VariablePropertiesEnum
        ''' <summary>
        ''' These numbers differ from PropertiesEnum: Variable is 5 here, while propertiesVARIABLE
        ''' is 1 there. Converting one enum to the other by number changes the meaning.
        ''' </summary>
        EntireSystem = 0
        formUsageHT = 1
        formUsageHTMultFluids = 2
        Single_Fluid = 3
        varfluidactive = 4
        Variable = 5
    End Enum

    Friend Enum VariablePropertyEnum
        ''' <summary>
        ''' This is the only member, at 0, and it is also the value of any unset field.
        ''' </summary>
        vpConstantProperties = 0
    End Enum

End Module
