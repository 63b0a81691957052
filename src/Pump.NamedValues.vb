Option Strict Off
Option Explicit On

' The pump's named values: the numbers its type, category, transient model, power and event
' fields are compared with in the property checks and the solver setup.
Partial Friend Class Pump

    'PumpType
    Private Const PMP_CURVE As Integer = PumpTypeEnum.PumpTypeCurve, PMP_QFR As Integer = PumpTypeEnum.PumpTypeVolFlow, PMP_PFR As Integer = PumpTypeEnum.PumpTypeMassFlow
    Private Const PMP_PRC As Integer = PumpTypeEnum.PumpTypeFixedPressureRise, PMP_HEAD As Integer = PumpTypeEnum.PumpTypeFixedHeadRise
    Private Const PMP_COMPFIXED As Integer = PumpTypeEnum.PumpTypeFixedCompressionRatio, PMP_COMPVAR As Integer = PumpTypeEnum.pumptypeCOMPRATIO
    Private Const GlobalFixedSpeed As Integer = PMP_CURVE, GPMPump As Integer = PMP_QFR, MassFlowPump As Integer = PMP_PFR
    Private Const GlobalFixedChargeDynamic As Integer = PMP_HEAD, GlobalFixedChargeCentrifugal As Integer = PMP_PRC
    Private Const PressureDifferenceDynamicFlow As Integer = PumpTypeEnum.PumpTypeConstantFullSpeedHead, PressureDifferenceCentrifugalDynamicFlow As Integer = PumpTypeEnum.PumpTypeConstantFullSpeedCurve
    'pump types from here on are the fixed full speed ones, known by their curve
    Private Const CNG_PUMPFLAG_CURVES As Integer = PumpTypeEnum.PumpTypeConstantFullSpeedCurve
    'PumpCategory as the pump window stores it (Pump.DesignType): 0 standard (centrifugal), 2 interstage
    'bleed (the pumps linked for its takeoff flow), 4 pump as turbine
    Private Const PMP_STD As Integer = 0, PMP_VSD As Integer = 2, PMP_TURB As Integer = 4
    'a variable speed pump needs two configurations (speeds) at least
    Private Const CFG_MIN As Integer = 2
    'TransientModel (Pump_Mod.GetPumpModelText); the startups, 5 on the standard curve and 6 on the
    'four quadrant curve, are each asked for their speed vs. torque table and their events
    Private Const PMP_USER_SPEED_VS_DIS As Integer = 1, PMP_PLANT_TRIP As Integer = 2, PMP_NORMAL_SPIN_DOWN As Integer = 3
    Private Const PMP_SLAVE As Integer = 4, PMP_PLANT_EMPT_FILL As Integer = 5, PMP_EMPT_FILL As Integer = 5, PMP_SPIN_REVERSE As Integer = 6
    Private Const PMP_FAULT As Integer = 7, PMP_PLANT_INT_SHUT_OFF As Integer = 7, PMP_PLANT_EMPT_FILL_NEW As Integer = 6
    Friend NotInheritable Class PumpAndMotorKinetics
        Friend Enum PumpTransientModelEnum
            Speed_Torque_zeroTorque = 1
            Speed_Torque_stationary = 2
            Speed_varyTorque_zeroTorque = 3
            Speed_varyTorque_stationary = 4
            Speed_Flow_RtdFlow = 5
            Speed_Flow_Stationary = 6
            Speed_VaryFlow_RtdFlow = 7
            Speed_VaryFlow_Stationary = 8
        End Enum
    End Class
    'AbsoluteTime: the curve starts at a time (0) or on events; past the events the pump keeps its speed
    Friend Enum TransientCurveSpecialConditionType
        SameSpeed = AbsoluteTimeEnum.AbsoluteTimeDualCyclic
    End Enum
    Private Const cngRELATIVEEVENTTIME As Integer = AbsoluteTimeEnum.AbsoluteTimeSingle, cngABSOLUTEEVENTTIME As Integer = AbsoluteTimeEnum.AbsoluteTimeTime
    Private Const cngOPERATOR_EQUAL_TO As Integer = 2 'Junction_Mod.GetOperatorText
    'PressureType, PowerType, StartupSpeedType, MaxEfficiencyType
    Private Const cngTRANSIENTSLURRY As Integer = 2, cngPUMP_PWR_CONSTANT As Integer = PowerTypeEnum.Efficiency, cngPUMP_EFF_CURVE As Integer = PowerTypeEnum.Efficiency
    Private Const cngSPEEDTOSYNCMOTOR As Integer = 2, cngSUCTION_VACUUM_BUBBLE_GEN As Integer = 2, cngSTEADYFLOWCONTROL As Integer = 0
    Private Const cngKINE_SG_VISC_INPUT As Integer = 3
    Friend Enum SminDeratingMethods
        NormalMLSV_Derating = 1
        NewMLSV_Derating = 2
        HydraulicHeadList_Newtonian_Derating = 3
        User_Defined_Slurry_Derating = 4
    End Enum
    Friend Enum PumpControlTypeEnum
        ControlNone = 0
    End Enum
    'PD_FlowrateType of a positive displacement pump: 0 the flow entered, 2 the flow worked out from the
    'cylinder's bore, stroke and rod length (1 is periodic from the flow entered)
    Friend Enum PumpFlowrateType
        pumpEnterFlow = 0
        pumpCalculatedFlow = 2
    End Enum
    Private Const FlowrateTypeCalculated As Integer = PumpFlowrateType.pumpCalculatedFlow
    Friend Enum StagnationCodes
        Stagnation = StagStaticTypeEnum.StagnationType
    End Enum
    Friend Enum CalcTEffType
        NoCalc = 0
    End Enum
    Friend NotInheritable Class modConstants
        Friend Enum PumpTypeEnum
            GlobalFixedSpeed = GlobalDeclarations.PumpTypeEnum.PumpTypeCurve
        End Enum
        Friend Enum PumpImpellerVariations
            ImpellerRatio = 1
            ImpellerSize = 2
        End Enum
    End Class
    Friend Enum PumpImpellerVariations
        ImpellerRatio = modConstants.PumpImpellerVariations.ImpellerRatio
        ImpellerSize = modConstants.PumpImpellerVariations.ImpellerSize
    End Enum
    'Units_Mod families of the solver's units
    Private Const SolverVelocity As Integer = UnitFamilyEnum.Velocity, SolverTemperature As Integer = UnitFamilyEnum.Temperature
    'The model data list shows fewer entries to a user above this complexity
    Private Const ComplexitySimpleThreshold As Integer = ComplexityLevelEnum.ComplexityLevel_New
    'Qualities of the four quadrant data sets a suggested set is taken from (the four quadrant window sets them)
    Friend PumpFourQuadDataSetFilters As FourQuadQualityCategory() = {FourQuadQualityCategory.Preferred, FourQuadQualityCategory.Average}
    'Unit families (Units_Mod) of the pump's values
    Private Const cus_Length As Integer = UnitFamilyEnum.Length, cus_Velocity As Integer = UnitFamilyEnum.Velocity
    Private Const cus_Pressure As Integer = UnitFamilyEnum.Pressure, cus_Force As Integer = UnitFamilyEnum.DeltaPressure
    Private Const cus_Temperature As Integer = UnitFamilyEnum.Temperature, cus_Density As Integer = UnitFamilyEnum.Density
    Private Const cus_EfficiencyRatioPercent As Integer = UnitFamilyEnum.FracType, cus_Inertia As Integer = UnitFamilyEnum.Inertia
    Friend Enum enumLibraryCategories
        cus_VolFlow = UnitFamilyEnum.Flow
        cus_SolidsFraction = UnitFamilyEnum.MassFlow
    End Enum
    Friend Enum TableIndex
        Time = UnitTypeEnum.unitsTime
    End Enum
    'Variables a goal seek and control (GSC) can set on a pump
    Private Const gsVarSpeed As Integer = 1, gsVarControlValue As Integer = 2, gsVarPumpSpeedRPM As Integer = 3
    Private Const gsVarImpellerRatio As Integer = 4, gsVarPumpFlow As Integer = 5, gsVarPressureRise As Integer = 6
    'The special output flag of an efficiency that is not given
    Private Const soEfficiency As Integer = Common_Mod.INVALID_VALUE
    'PD_FlowrateType of a positive displacement pump
    Private Const pdFlowTypeSteady As Integer = 0, pdFlowTypePeriodicSimple As Integer = 1, pdFlowTypeDetailed As Integer = 2

End Class
