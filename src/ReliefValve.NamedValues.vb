' Declares only private constants, enums and one string field for the partial ReliefValve class,
' and none of it runs by itself. The values matter where stored integer settings, such as
' ValveType, OpeningType, LossType or BaseAreaType, are compared with them, as ParseJctTypeData
' does. Several enums and constant groups hold the same numbers under different names, for example
' tvlvOpenOption and the basOpening constants. When one of them changes, the matching one has to
' change with it.
Option Strict Off
Option Explicit On

' The relief valve's named values: its model data (MD) parameter IDs, and the numbers its
' integer fields (valve, opening, closing, loss, flow and base area types ...) are compared with.
Partial Friend Class ReliefValve
    Implements IComponentMultipleDataManager

    'Model data parameter IDs (GetMDParameterValue)
    Private Const mdUserSpecifiedLoss As Integer = 102, mdUserSpecifiedLossValue As Integer = 103, mdFlowLossUnits As Integer = 104
    ''' <summary>
    ''' The model data IDs run without gaps from 102 to 134 across these declarations, so each name
    ''' has its own number.
    ''' </summary>
    Private Const mdLossDataTable As Integer = 105, mdValveType As Integer = 106, mdCrackPressure As Integer = 107, mdBackPressure As Integer = 108
    Private Const mdExitTemperature As Integer = 109, mdBaseArea As Integer = 110, mdCostOptimizationSetting As Integer = 111
    Private Const mdConstraintList As Integer = 112, mdConstraintSetting As Integer = 113, mdConstraintInfo As Integer = 114
    Private Const mdLossFactor As Integer = 115, mdFlowLength As Integer = 116, mdID As Integer = 117, mdPctDependentFlows As Integer = 118
    Private Const mdTransientSpecialCondition As Integer = 119, mdCrackTransientData As Integer = 120, mdCloseTransientData As Integer = 121
    Private Const mdRefDensityType As Integer = 122, mdOpeningType As Integer = 123, mdClosingType As Integer = 124, mdLVBalanced As Integer = 125
    Private Const mdLVVariableType As Integer = 126, mdOverPressure As Integer = 127, mdBlowDownPressure As Integer = 128
    Private Const mdLVScoutRemote As Integer = 129, mdLvRemoteSensing As Integer = 130, mdLvRapidOpenClose As Integer = 131
    Private Const mdLossCDA As Integer = 132, mdCvKvXtData As Integer = 133, mdExitTemp As Integer = 134

    'ValveType
    Private Const basvlvtypeRLVINTERNAL As Integer = 1, basvlvtypeRLVBLOWTOATMOS As Integer = 2, basvlvtypeRLVINLINE As Integer = 3
    'OpeningType and ClosingType: rate limits apply to opening and closing on pressure
    Friend Enum tvlvOpenOption
        ''' <summary>
        ''' These values are the same as basOpeninginstant, basOpeningTime and basOpeningPressure
        ''' below, so either name can be compared with a stored OpeningType.
        ''' </summary>
        tvlvOpenInstant = 0
        tvlvOpenTime = 1
        tvlvOpenPressure = 2
    End Enum
    Friend Enum tvlvClosingOption
        ''' <summary>
        ''' The closing set repeats the opening numbers and adds 3 for never closing, which matches
        ''' basClosingNever.
        ''' </summary>
        tvlvCloseInstant = 0
        tvlvCloseTime = 1
        tvlvClosePressure = 2
        tvlvCloseNever = 3
    End Enum
    Friend Enum OpeningTypes
        ''' <summary>
        ''' ValveTieSymetric has the same number as tvlvOpenPressure. ParseJctTypeData stores
        ''' OpeningType and ClosingType as 2 when it converts a LossType 5 valve from an older
        ''' string, so both names fit that stored value.
        ''' </summary>
        ValveTieSymetric = 2
    End Enum
    Friend Enum ValveClosingTypes
        tieSymetric = 2
    End Enum
    Private Const basOpeninginstant As Integer = 0, basOpeningTime As Integer = 1, basOpeningPressure As Integer = 2
    Private Const basClosinginstant As Integer = 0, basClosingtime As Integer = 1, basClosingpressure As Integer = 2, basClosingNever As Integer = 3
    'Transient data sets: 0 opening (crack), 1 closing
    Friend Enum OpenCloseTransientDataEnum
        ''' <summary>
        ''' Index 0 is the opening (crack) data set and 1 is the closing one, which matches the
        ''' order ParseJctTypeData reads mvarTransientData(0) and then (1).
        ''' </summary>
        opening = 0
        closing = 1
    End Enum
    ''' <summary>
    ''' tRFBL and tRTBL use the same 0 and 1 as the crack and close indices.
    ''' </summary>
    Private Const basDataIndexCRACK As Integer = 0, basDataindexCLOSE As Integer = 1, tRFBL As Integer = 0, tRTBL As Integer = 1
    'TransientSpecialCondition
    Friend Enum eValveTransientSpecialConditions
        ivtNone = 0
        ivtIgnore = 1
    End Enum
    ''' <summary>
    ''' Only 0 and 1 have enum members. The values -1 and 2 exist only as these constants.
    ''' </summary>
    Private Const TransientSpecialConditionNA As Integer = -1, TransientSpecialConditionNone As Integer = 0, TransientIgnore As Integer = 1, TransientInfinitePipe As Integer = 2
    'SpecialCondition of the junction (SpecCondEnum)
    Friend Enum eJunctionSpecialConditions
        Closed = SpecCondEnum.SPECIAL_NONE
        FailedClosed = SpecCondEnum.SPECIAL_CLOSED
        Open = SpecCondEnum.SPECIAL_OPEN
        Ignored = SpecCondEnum.SPECIAL_IGNORE
        ''' <summary>
        ''' FlowFrom and FlowTo are the literals 9 and 10, while the members above take their
        ''' numbers from SpecCondEnum.
        ''' </summary>
        FlowFrom = 9
        FlowTo = 10
    End Enum
    'Feature levels (ComplexityLevel)
    Friend Enum eFeatureSuite
        MicroTransients = ComplexityLevelEnum.ComplexityLevel_New
    End Enum
    'VariableDataType: 0 linear (one full open loss value), 1 non-linear (loss data)
    Private Const tdtLinear As Integer = 0, tdtNonLinear As Integer = 1, varyLogarithmicData As Integer = 0, varyPressureLossData As Integer = 1
    'RemoteLocationType: the pipe's inlet (1) or outlet (2)
    Friend Enum tvlvRemotes
        tvlvRemoteInlet = 1
        tvlvRemoteOutlet = 2
    End Enum
    ''' <summary>
    ''' basFIXEDPIPEINLET has the same value as tvlvRemoteInlet. InitializeJctType sets
    ''' RemoteLocationType to 0, which matches neither member.
    ''' </summary>
    Private Const basFIXEDPIPEINLET As Integer = 1
    'FlowType of the loss data
    Private Const basFlowTypeQ As Integer = 0, basFlowTypeW As Integer = 1, basFlowTypeVel As Integer = 2, basFlowTypeRe As Integer = 3
    'CurveFitType: polynomial (1) or user constants (-2), or XY data (2)
    Private Const basCurveFitTypeXY_Interp As Integer = 1, basCurveFitTypeSummerCurve As Integer = -2, basCurveFitTypeXY As Integer = 2
    'LossType, past the global loss types
    Private Const basLosstypeCV As Integer = 10, basLossTypeXTCV As Integer = 12
    ''' <summary>
    ''' These loss types take their numbers from basLosstypeEnums, while the CV and XTCV codes above
    ''' are the literals 10 and 12.
    ''' </summary>
    Private Const basLosstypeKV As Integer = basLosstypeEnums.basLosstypeKV, basLosstypeMinorRes As Integer = basLosstypeEnums.basLossTypeMinorRes
    Private Const basLosstypeVariableCV As Integer = basLosstypeEnums.basLosstypeVariableCV, basLosstypeVariableK As Integer = basLosstypeEnums.basLossTypeVariableK
    Private Const basLosstypeVariableKv As Integer = basLosstypeEnums.basLosstypeVariableKv
    'BaseAreaType
    Private Const baseareaUpstreamPipe As Integer = 0, baseareaDownstreamPipe As Integer = 1, baseareaUserDefined As Integer = 2
    ''' <summary>
    ''' The base area codes run from 0 to 5. InitializeJctType stores 0, which is
    ''' baseareaUpstreamPipe.
    ''' </summary>
    Private Const baseareaUserDefinedPerDP As Integer = 3, baseareaUpstreamReduced As Integer = 4, baseareaDownstreamReduce As Integer = 5
    'OptimizeFlag
    Private Const OptReportOnly As Integer = 2, OptIncludeInSizing As Integer = 3, OptSized As Integer = 5
    ''' <summary>
    ''' basUnitArea is the literal 1, while the other unit codes here come from UnitFamilyEnum.
    ''' </summary>
    Private Const basUnitLength As Integer = UnitFamilyEnum.Length, basUnitArea As Integer = 1, basUnitVelocity As Integer = UnitFamilyEnum.Velocity, basUnitVolumetricFlowrate As Integer = UnitFamilyEnum.Flow
    Private Const basUnitMassFlowrate As Integer = UnitFamilyEnum.MassFlow, basUnitPressure As Integer = UnitFamilyEnum.Pressure, basUnitTemperature As Integer = UnitFamilyEnum.Temperature, basUnitDensity As Integer = UnitFamilyEnum.Density
    ''' <summary>
    ''' basunitCV and basunitKv both hold 22.
    ''' </summary>
    Private Const basUnitPressureLoss As Integer = UnitFamilyEnum.DeltaPressure, basunitCV As Integer = 22, basunitKv As Integer = 22

    'Text of the last error caught
    Private ExceptionHandlerPlaceHolder As String

End Class
