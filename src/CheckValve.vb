' Holds the settings and working state of a check valve junction as a set of fields, with only two
' small helpers carrying logic. GetFlowUnitFamily turns the FlowType selector into an integer
' family code, and GetPressureUnitFamily does the same for PressureType. Apart from those two, no
' members are read or set here. Option Strict Off allows implicit narrowing conversions and late
' binding throughout the file, while Option Explicit On still requires every variable to be
' declared.
Option Strict Off
Option Explicit On

Imports AFT.RTMath.MathUtility
Imports System.Collections.Generic

Partial Friend Class CheckValve

    'set up the initial vars
    Public CloseFlowrateSolver As Single 'this is to close the valve based on flow rate instead of velocity
    ''' <summary>
    ''' Declared without New, so the list is Nothing until a caller assigns one; adding to it or
    ''' reading its Count before that throws a NullReferenceException.
    ''' </summary>
    Friend DecelData As List(Of Double)
    Public Deceleration As Single
    Public DecelStarted As Boolean
    Public DecelStartTime As Single
    Public DecelStopTime As Single
    Public FinalVelForDecel As Single
    Public LastCv As Single
    Public LastKv As Single
    Public MaxClosingVelocity As Single
    Public OldTheta As Single
    Public OldXPos As Single
    Public PrevTheta As Single
    Public PrevXPos As Single
    Public ResetCheckValve As Boolean
    Public TransientStartTime As Single
    Public TransientState As Integer
    Public ValveType As Integer
    Private mvarLossType As Integer
    Public PressureType As Integer
    Public PressureUnits As String
    Public FlowType As Integer
    Public FlowUnits As String
    Public MaxGraphX As Single
    Public CurveFitType As Integer
    Public NumCurveFitConsts As Integer
    ''' <summary>
    ''' Declared without bounds, this array is Nothing until it is given a size with ReDim or
    ''' assigned. Nothing in this file ties its length to NumCurveFitConsts.
    ''' </summary>
    Private mvarCurveFitConstant() As Single
    Public ValveState As Integer
    Private mvarRestrictedArea As Single
    Private mvarRestrictedAreaUnits As String
    Public DeltaPressureType As Integer
    Public DeltaPressure As Single
    Public DeltaPressureUnits As String
    Public CloseVelocity As Single
    Public CloseVelocityUnits As String
    Public AllowOpenInTransient As Integer
    Private mvarUserLossValue As Single
    Private mvarBaseAreaType As Integer
    Private mvarBaseAreaValue As Single
    Private mvarBaseAreaUnits As String
    ''' <summary>
    ''' Like the other RawDataSet fields, this starts as Nothing and must be assigned before any
    ''' member of it is used.
    ''' </summary>
    Private mvarLossMultipliers As RawDataSet
    Private mvarValveLossVsTheta As RawDataSet
    Public ValveCvVsTheta As RawDataSet
    Private mvarValveLossVsTranslation As RawDataSet
    Public ValveCvVsTranslation As RawDataSet
    Private mvarOptimizeFlag As Integer
    Private mvarNumConstraints As Integer
    ''' <summary>
    ''' The string and integer arrays declared without bounds, including those for constraint names,
    ''' property definitions and MD parameters, start as Nothing rather than as empty arrays.
    ''' </summary>
    Private mvarConstraintName() As String
    Public JctCostDBDesc As String
    ''' <summary>
    ''' An Enum-typed field starts at underlying value 0, even if the enum defines no member with
    ''' that value.
    ''' </summary>
    Public RefDensityType As GlobalDeclarations.refdensityEnum
    Public RefDensityUserValue As Single
    Public RefDensityUserUnits As String
    Public FD As Single
    Public FL As Single
    Private mvarID As Single
    Private mvarIDUnits As String
    Public PctDependentValues As Integer
    Private mvarTransientSpecialCondition As Integer
    Public AbsoluteTime As Integer
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    Private mvarMDStore As DynamicArray
    Public PrCrack As Single 'Pressure drop (ft H2O) needed to open Check Valve
    Private mvarBaseAreaSqFt As Single
    Private mvarSolverLossValue As Single
    Public RestrictedAreaSqFt As Single
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public JctSupportsReferencePressure As Boolean
    Public JctDirectionalType As Boolean
    Public NumTransientDataTypes As Integer
    Public NumTransientOutput As Integer
    Public JctTypeName As String
    Public JctTypeVerNum As Integer
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer
    Private mvarMaxNumPipes As Integer
    Public NumJctTypePopUpLines As Integer
    Private mvarStoredLossValueUser As Single
    Private mvarStoredRestrictedArea As Single
    Private lossMultDiamUnitFactor As Single
    Private mvarLossMultiplierValue As Single
    Public LossAreaUnits As String
    ''' <summary>
    ''' Private and starting as False, this flag can be changed only by code inside the class.
    ''' </summary>
    Private LoadFlag As Boolean
    Public LossAreaMultiplier As Single
    Public SteadyCV As Single
    Public SteadyK As Single
    Public SteadyKv As Single
    Public TransientExistsOpening As Boolean
    Public TransientExistsClosing As Boolean
    Public TransientExists As Boolean
    Public DeltaPressureSolver As Single
    Public StartIndex As Integer
    Public OutputVolFlowAcc As Single
    Public OutputMassFlowAcc As Single
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer
    ''' <summary>
    ''' Starts at the checkvalveInertiaType value 0 until assigned, like the other enum fields
    ''' declared below it.
    ''' </summary>
    Public ValveInertiaModel As checkvalveInertiaType

    Public DiskWeightLbf As Single
    Public DiskWeightUser As Single
    Public DiskWeightUserUnits As String
    Public DiskAreaFt2 As Single
    Public DiskAreaUser As Single
    Public DiskAreaUserUnits As String
    Public LengthToCGFt As Single
    Public LengthToCGUser As Single
    Public LengthToCGUserUnits As String
    Public SpringConstant As Single
    Public SpringConstantUser As Single
    Public LeverCGLocationFt As Single
    Public LeverCGLocationUser As Single
    Public LeverCGLocationUserUnits As String
    Public LeverTotalWeightlbf As Single
    Public LeverTotalWeightUser As Single
    Public LeverTotalWeightUserUnits As String
    Public LeverTotalInertia As Single
    Public LeverTotalInertiaUser As Single
    Public LeverTotalInertiaUserUnits As String
    Public LeverAngle As Single
    Public SpringConstantUserUnitsInteger As checkvalveSpringConstantUnits
    Public SpringConstantUserUnits As String
    Public ValveClosedTorque As Single
    Public ValveClosedTorqueUser As Single
    Public ValveClosedTorqueUserUnitsInteger As checkvalveTorqueUnits
    Public ValveClosedTorqueUserUnits As String
    Public ThetaS As Single
    Public ThetaMin As Single
    Public ThetaMax As Single
    Public ValveOrientationAngle As Single
    Public ValveOrientationType As checkvalveOrientation
    Public DiskInertia As Single
    Public DiskInertiaUser As Single
    Public DiskInertiaUserUnits As String
    Public SwingCheckValveClosedOnTorque As Boolean
    Public TransCheckValveClosedOnForce As Boolean
    Public SteadyTheta As Single
    Public DynamicPerformanceDataSource As Integer
    Public DiaForDecel As Single
    Public SteadyVelForDecel As Single
    Public DecelWindowSize As Single
    Public DecelWindowSizeTimeSteps As Integer

    Public DiskWeightUser_Trans As Single
    Public DiskWeightUserUnits_Trans As String
    Public DiskMass As Single
    Public DiskAreaUser_Trans As Single
    Public DiskAreaUserUnits_Trans As String
    Public ZeroForceLengthFt As Single
    Public FullCloseLengthFt As Single
    Public MaxTravelLengthFt As Single
    Public MaxTravelLengthUser As Single
    Public MaxTravelLengthUserUnits As String
    Public SpringConstantUser_Trans As Single
    Public SpringConstantUserUnits_Trans As String
    Public ValveClosedSpringForce As Single
    Public ValveClosedForceUser As Single
    Public ValveClosedForceUserUnits As String
    Public IncludeFluidMass As Boolean
    Public XPosMax As Single
    Public XPosMin As Single
    Public SteadyXPos As Single
    Public FluidMass As Single
    Friend FluidMassType As GlobalDeclarations.checkvalveFluidMassType
    Public FluidMassUser As Single
    Public FluidMassUserUnits As String
    Public CalcFluidMass As Single
    Public PerformanceDataType As GlobalDeclarations.checkvalvePerformanceDataType
    Public MinFullOpenVelocity As Single
    Public MinFullOpenVelocityUser As Single
    Public MinFullOpenVelocityUserUnits As String
    Public IncludeSpring As Boolean
    Public DecelMaxGraphX As Single
    Public DecelCurveFitType As Integer
    Public DecelNumCurveFitConsts As Integer
    Private mvarDecelCurveFitConstant() As Single
    Private mvarDecelUserRawData As RawDataSet

    ''' <summary>
    ''' This dictionary is Nothing until a caller creates it, so lookups or additions made before
    ''' then throw.
    ''' </summary>
    Private mvarSpecialConditionOptions As Dictionary(Of GlobalDeclarations.SpecCondEnum, String)

    ''' <summary>
    ''' Maps FlowType to a family code through an If/ElseIf chain. For example, FlowType 1 returns
    ''' 5, FlowType 2 returns 3, and FlowType 7 matches no branch.
    ''' </summary>
    Private Function GetFlowUnitFamily() As Integer
        ' This local starts at the Integer default 0, which is the value returned for any FlowType
        ' other than 0, 1 or 2, including negative values.
        Dim family As Integer
        If FlowType = 0 Then
            family = 4
        ElseIf FlowType = 1 Then
            family = 5
        ElseIf FlowType = 2 Then
            family = 3
        End If
        ' A returned 0 therefore means that no branch matched, since none of the three branches
        ' assigns 0.
        Return family
    End Function

    ''' <summary>
    ''' Only PressureType 1 yields a nonzero code. For example, PressureType 1 returns 6, while 0, 2
    ''' or -1 all return 0.
    ''' </summary>
    Private Function GetPressureUnitFamily() As Integer
        If PressureType = 1 Then
            Return 6
        Else
            ' Unlike the flow helper, 0 here comes from an explicit Else branch, so every other
            ' PressureType value falls into it.
            Return 0
        End If
    End Function

End Class
