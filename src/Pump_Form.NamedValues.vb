Option Strict Off
Option Explicit On

' The pump window's named values: the pump's transient models, events and data sets as the
' window sets them, its option states, tab icons and the unit families of its conversions.
Partial Friend Class Pump_Form

    'Pump.TransientModel (Pump_Mod.GetPumpModelText)
    Private Const JPTransientNone As Integer = 0, JPTransientAllConditions As Integer = 1, JPTransientCutOff As Integer = 2
    Private Const JPTransient4QCutOff As Integer = 3, JPTransient4Q2D As Integer = 4, JPTransientStartup As Integer = 5
    Private Const JPTransient4QStartup As Integer = 6, JPTransient4Q As Integer = 7
    Friend NotInheritable Class AFT
        Friend NotInheritable Class Trans_ZetaEnum
            Friend Enum TransientModelEnum
                HydraulicFluid_InertiaCentrifugalPumps = JPTransientCutOff
                CompressibleFluid_4QPump = JPTransient4QCutOff
            End Enum
        End Class
    End Class
    'Transient data sets and their unit groups
    Private Const JPTransientFirstIndex As Integer = 0, JPTransientSecondIndex As Integer = 1
    Private Const JP_TranYUnitsGroupIndex As Integer = 1, JPTransientXUnitsGroupIndex As Integer = UnitTypeEnum.unitsTime
    'The family the load compares a transient table's X units with: its time, as the save writes them
    Private Const FlowType As Integer = JPTransientXUnitsGroupIndex
    'PctDependentValues: absolute values (0) or percent of steady state (1)
    Private Const JP_FixedConditionValues As Integer = 0, JP_PctDepValues As Integer = 1
    'AbsoluteTime: on time (0, the time alone), one event (1, the time and its event), two events (2 and up)
    Private Const JPTranSingleCondition As Integer = AbsoluteTimeEnum.AbsoluteTimeTime, JPTranBothConditions As Integer = AbsoluteTimeEnum.AbsoluteTimeSingle
    Private Const JPTran2Event As Integer = AbsoluteTimeEnum.AbsoluteTimeDualCyclic
    'Event defaults: the end time operator, no location or object
    Private Const PumpTransientEventOperatorEndTime As Integer = 0, PumpTransientEventLocationNone As Integer = -1, PumpTransientEventObjectNone As Integer = -1
    Private Const EventOperatorNone As Integer = -1, EventOperatorEqual As Integer = 2
    'PumpCategory; four quadrant data from the parameters, on normalized angles
    Private Const JPCategoryConstantSpeed As Integer = 0, JP4Q_XAxisValue_Norm As Integer = 0, JP4Q_Source_Param As Integer = 0
    Friend Enum SpeedID
        FixedSpeed = 0
        VariableSpeed = 1
    End Enum
    'RotationalInertiaType: estimated (0) or entered (1)
    Private Const RotationalInertiaTypeAuto As Integer = 0, RotationalInertiaTypeUser As Integer = 1
    Private Const RotationalInertiaNotSpecified As Integer = 0, RotationalInertiaExact As Integer = 1, InertiaTypeUnknown As Integer = 0
    'PD_FlowrateType: fixed (0), periodic simple (1), periodic from the cylinder geometry (2)
    Private Const RateTypeCylinderGeom As Integer = 2
    'SubmergedPump: stored -1 for True, as Visual Basic's TriState (UseDefault -2)
    Friend Enum BooleanOption
        BooleanOptionUnknown = -2
        BooleanOptionFalse = 0
        BooleanOptionTrue = -1
    End Enum
    'MaxEfficiencyType
    Friend NotInheritable Class JunctionPump
        Friend Enum PumpTypeEnum
            AssumeFlowAtBEP = 0
            UserDefinedFlowAtBEP = 1
            SpecifiedMaxEffFlow = 2
        End Enum
    End Class
    Friend Enum EPumpOptimize
        None = 0
        DischargePressure = 1
        Flow = 2
    End Enum
    'Pump junction type; design alerts of the pump summary
    Private Const PumpJct As Integer = JctTypeEnum.jctPump
    Friend Enum GO_Pump
        icopump = 21 'ComponentData.objtypesEnum.objtypePumpSummary
    End Enum
    Friend NotInheritable Class Viewer_Mod
        Friend Enum SlurryModel
            NoSlurry = slurrymodeEnum.slurrymodeNone
        End Enum
    End Class
    'PumpConfig.CurveFitType of a curve given as a table
    Friend Enum CurveType2
        TabularLook_Up = 2
    End Enum
    'Pump.FourQuadRatedConditions where the four quadrant data holds in steady state too
    Friend NotInheritable Class modFourQuadrant
        Friend Enum FourQuadNondimensionalModeEnum
            NormalizeHR91EREV = 2
        End Enum
    End Class
    'SystemData.VariableProperties: with constant properties the thermal tab is hidden
    Friend Enum enumAFTLimitations
        AFT_LimLicenseReached = -1
        AFT_Lite = 0
        AFT_Full = 1
        AFT_NoLimit = 2
    End Enum
    'FourQuadEntry_TransformType: at the best efficiency point (0), not the steady state operating point
    Friend NotInheritable Class FourQuadTransforms
        Friend Enum TransformEnum
            SingleSpeedSinglePhase = 0
        End Enum
    End Class
    Friend Enum UnitsControl
        FlowRate = UnitFamilyEnum.Flow
        MassFlowRate = UnitFamilyEnum.MassFlow
        Pressure = UnitFamilyEnum.Pressure
        Density = UnitFamilyEnum.Density
    End Enum
    'Tab icons: a setting off its default (4), transient data present (3), none (-1)
    Friend Enum EIconsEnum
        DefaultExist = -1
        QuestionExists = 4
    End Enum
    Private Const MyImageType As Integer = 3
    Friend Enum Highlight_Source
        NO_Highlight = 0
        Highlight_TAB = 1
    End Enum
    'The inertia box and its units sit further left when there is no category column
    Friend NotInheritable Class CommonTextLocs
        Friend Class Locs
            Friend LocCategory As Integer, LocNoCategory As Integer
        End Class
        Friend NotInheritable Class TXT_X_Locs
            Friend Shared ReadOnly Current As New Locs With {.LocCategory = 232, .LocNoCategory = 136}
        End Class
        Friend NotInheritable Class CMB_X_Locs
            Friend Shared ReadOnly Current As New Locs With {.LocCategory = 320, .LocNoCategory = 224}
        End Class
    End Class
    'The transient grids keep a blank row past the data
    Private Const TransientMaxRows As Boolean = True
    Private Const ZERO As Single = 0
    'Set while the sizing list is being filled, so the custom list is not reloaded meanwhile
    Private SettingOptimizationList As Boolean
    'Unit families (Units_Mod) of the transient times and the impeller diameter
    Private Const parameterTime As Integer = UnitTypeEnum.unitsTime, parameterDiameterImpeller As Integer = UnitFamilyEnum.Diameter
    'FRM_ApplyTransient: no transient applied
    Friend Enum enumOptions
        None = 0
    End Enum
    'Set once the window's resources are released
    Private fTerminateCalled As Boolean

End Class
