' Holds the input settings, solver scratch values and transient results for one pump junction,
' with property setters that keep dependent fields in step. Setting PumpType sets the fixed-flow
' flag and, for non-curve types, forces ImpellerData to 1001, which in turn picks the impeller
' variation type. Setting NumAngleIncr recomputes AngleIncr, and the FourQuadSource setter relies
' on both to load standard four-quadrant points into FourQuadData. Several flag getters look up
' the parent junction through JctObj(ParentJctIndex) and report False while that junction is
' unsolved, so ParentJctIndex must be valid before they are read. Indexed accessors use 1-based
' arrays, and most return a default value for an out-of-range index.
Option Strict Off
Option Explicit On

Partial Friend Class Pump
    Public alpha As Double
    Public AlphaOld As Double
    Public BETA As Double
    Public H As Double
    Public IntegralCheckValveClosed As Boolean
    Public LastDischargePressure As Double
    Public LastDP As Single
    Public LastOmega As Single
    Public LastPower As Single
    Public LastPumpFlow As Double
    Public LastSpeed As Single
    Public LastSuctionPressure As Double
    Public LastTorqueMotor As Single
    Public LastTurbineFlow As Double
    Public LastTurbinePower As Double
    Public LastTurbineSpeed As Double
    Public PAT_CoupledToGenerator As Boolean
    Public PD_PrimeAngleRadiansSolver As Single
    Public PumpIsControllingTransient As Boolean
    Public PumpOperation As PumpOperationEnum
    Public SpeedSolver As Single
    Public ThetaDegrees As Double
    Public ThetaRad As Double
    Public TransientPumpCH As Single
    Public TransientPumpCQ As Single
    Public TransWarnFlag_StandPumpCurveReverseFlow As Boolean
    Public TransWarnFlag_FourQuadForcedToBEP As Boolean   ' No warning flag means passed (i.e. Pass = True)
    Public TransWarnFlag_PDPumpAddedNegativeDP As Boolean ' No warning flag means passed (i.e. Pass = True)
    Public TransWarnFlag_EffOver100Percent As Boolean
    Public TransWarnFlag_NegativePower As Boolean
    Public TransWarnFlag_SPCEndOfCurveExceeded As Boolean
    Public TransWarnFlag_SPCNegativeHeadRegion As Boolean
    Public TransWarnFlag_SPCEndofCurveExceededValue As Single
    Public TransWarnFlag_SPCEndofCurveExceededTime As Single
    Public TransWarnFlag_SPCEndofCurveExceededSpeed As Single
    Public V As Double
    Public VOld As Double

    ' PD Pump Cylinder Properties
    Public TransientCylinderCrankAngle As Double
    ''' <summary>
    ''' Declared without bounds, so these five arrays stay Nothing until something ReDims them to
    ''' reach at least index 3, which the indexing noted here needs.
    ''' </summary>
    Public TransientCylinderGasVolume() As Double  ' Indexing: 1 = Head End, 2 = Crank End, 3 = Combined
    Public TransientCylinderGasMass() As Double  ' Indexing: 1 = Head End, 2 = Crank End, 3 = Combined
    Public TransientCylinderInternalEnergy() As Double  ' Indexing: 1 = Head End, 2 = Crank End, 3 = Combined
    Public TransientCylinderGasPressure() As Double ' Indexing: 1 = Head End, 2 = Crank End, 3 = Combined
    Public TransientCylinderGasTemperature() As Double ' Indexing: 1 = Head End, 2 = Crank End, 3 = Combined

    ''' <summary>
    ''' Backing field for PumpType; in this class it is written only through that setter, so
    ''' mvarIsFixedFlowPump and ImpellerData stay consistent with it.
    ''' </summary>
    Private mvarPumpType As Integer
    Private mvarDesignFlowHead As Single
    Private mvarDesignFlowHeadUnits As String
    Public SlurryFlowType As Integer
    Public Stagnation As Integer
    Public PressureType As Integer
    Public PressureUnits As String
    Public FlowType As Integer
    Public FlowUnits As String
    Public PowerType As Integer
    Public PowerUnits As String
    Public SubmergedPump As Integer
    Public SubmergedPumpSurfaceType As SubmergedPumpSurfaceTypeEnum
    Public SubmergedPumpPressure As Single
    Public SubmergedPumpPressureUnits As String
    Public SubmergedPumpDepth As Single
    Public SubmergedPumpDepthUnits As String
    Public SubmergedPumpTemperature As Single
    Public SubmergedPumpTemperatureUnits As String
    Public CurrentConfig As Integer
    Private mvarNumConfigs As Integer
    ''' <summary>
    ''' 1-based store read and written through PumpConfig(Index), which accepts only indices 1 to
    ''' mvarNumConfigs and ignores all others.
    ''' </summary>
    Private mvarPumpConfig() As PumpConfig

    Public Speed As Single

    Public PumpState As Integer 'This property is really not a Pump property.
    ' It is a convenience variable used by the Transient Solver algorithim
    Private mvarImpellerData As Single

    Public IntegralCheckValve As Boolean
    Public PctDependentValues As Integer

    ''' <summary>
    ''' The TransientSpecialCondition setter copies each new value to the parent junction, so the
    ''' pump and junction copies agree only when the property is used.
    ''' </summary>
    Private mvarTransientSpecialCondition As Integer

    Public AbsoluteTime As Integer
    Public Periodic As Integer
    Public ChoppedSine As Integer
    Public Frequency As Single
    Public Amplitude As Single
    Public AmplitudeUnits As String

    Public CurrentSealDrag As Integer
    Public NumSealDrags As Integer
    ''' <summary>
    ''' Seal drag name, value and units arrays are parallel and 1-based, valid from 1 to
    ''' NumSealDrags; the SealDrag* getters return a default for any other index.
    ''' </summary>
    Private mvarSealDragName() As String
    Private mvarSealDrag() As Single
    Private mvarSealDragUnits() As String

    Public ShaftSize As Single
    Public ShaftSizeUnits As String
    Public MaxImpellerDia As Single
    Public MinImpellerDia As Single
    Public MaxMinImpellerDiaUnits As String
    ''' <summary>
    ''' Every change made through ControlType is followed by UpdateControlSettings, so
    ''' control-related state is refreshed whenever this field changes through the property.
    ''' </summary>
    Private mvarControlType As Integer
    Public ControlValue As Single
    Public ControlUnits As String
    Private mvarControlIfExceeded As Integer
    Public ControlPressureStagnation As Integer
    Public RemoteJct As Integer
    Public RemoteJctInOut As Integer
    Public ViscosityCorrection As Integer
    Public MaxEfficiencyType As Integer
    Public MaxEfficiencyFlow As Single
    Public MaxEfficiencyFlowUnits As String
    Public ThermalEffType As Integer
    Public ThermalPercentage As Single
    Public ThermalPercentageUnits As String
    Public SlurryDerateMethod As Integer
    Public SlurryDeratePercentFines As Single
    Public SlurryDerateImpellerSize As Single
    Public SlurryDerateImpellerSizeUnits As String

    Public SlurryDerateImpellerLink As Integer

    ' Added Oct 2002 for New Pump Properties
    Public SlurryEffDeratingType As Integer
    Public SlurryEffDeratingValue As Single
    Public RefDensityType As refdensityEnum
    Public RefDensityUserValue As Single
    Public RefDensityUserUnits As String
    Public RefInletConditionsType As refInletConditionsEnum
    Public RefInletPressure As Single
    Public RefInletTemperature As Single
    Public RefInletPressureUnits As String
    Public RefInletTemperatureUnits As String


    Private mvarOptimizeFlag As Integer
    Private mvarPumpListName As String
    Public LinkData As Integer
    ''' <summary>
    ''' Constraint names occupy indices 1 to mvarNumConstraints; FindConstraint and
    ''' GetConstraintIndexForJunction search that range and never read index 0.
    ''' </summary>
    Private mvarNumConstraints As Integer
    Private mvarConstraintName() As String

    ''' <summary>
    ''' Held in the parent junction's elevation units; the NPSHRefElevation setter derives
    ''' NPSHRefElevationFt from it for the transient solver.
    ''' </summary>
    Private mvarNPSHRefElevation As Single
    Public NPSHRefElevationFt As Single ' For holding feet conversion for transient calcs

    Private mvarNominalEfficiency As Single
    Private mvarNominalEfficiencyUnits As String

    Private mvarNominalEfficiencyDecimal As Single
    Public NominalNPSH As Single
    Public NominalNPSHUnits As String
    Public NominalNPSHFeet As Single ' For solver feet conversion.
    Public JctCostDBDesc As String
    Private mvarMotorEfficiency As RawDataSet
    Private mvarVFDEfficiency As RawDataSet
    Private mvarNumPumps As Integer
    Public CloseVelocity As Single
    Public CloseVelocityUnits As String
    Public DeltaPressureType As Integer
    Public DeltaPressure As Single
    Public DeltaPressureUnits As String
    Public BackwardsRotationAllowed As Boolean
    Public Inertia As Single
    Public InertiaUnits As String

    Public RatedSpeed As Single
    Public TransientModel As Integer
    ''' <summary>
    ''' A value of 0 or less means no standard data set is in use; a positive value indexes
    ''' Pump_Mod.FourQuadDataStd when the FourQuadSource setter loads the curves.
    ''' </summary>
    Private mvarFourQuadSource As Integer

    Private mvarNumAngleIncr As Integer
    ''' <summary>
    ''' Written by the NumAngleIncr setter as 360 divided by the increment count, e.g. 72 increments
    ''' give 5; it is 0 when the count is not positive.
    ''' </summary>
    Public AngleIncr As Single

    ''' <summary>
    ''' Must already refer to an instance before FourQuadSource is given a new positive value,
    ''' because that setter calls AddXYData on it.
    ''' </summary>
    Public FourQuadData As RawDataSet
    Public FourQuadDataAngleType As Integer ' Degrees or Radians
    Public FourQuadRatedConditions As Integer

    Friend FourQuadAutomaticSelection As Boolean

    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    Private mvarMDStore As DynamicArray 'array to store MD data; declared globally to save time.

    ''' <summary>
    ''' Set only by the ImpellerData setter: 0 for values of 1000 or more or exactly 0, 1 for values
    ''' between 0 and 1000, and 2 for negative values.
    ''' </summary>
    Private mvarImpellerVariationType As Integer


    Friend NoLoadCurveConstant As Double
    Friend NoLoadMassFlow As Double

    Public OutputAccHeadTotal As Single  ' PD acceleration head losses, total this junction

    ' Added 2/24 for unit slurry derating

    Public SlurryFlowMultiplier As Single
    Public SlurryDerateImpellerSizeSolver As Single

    ''' <summary>
    ''' These flags are returned as False by their getters whenever the parent junction's special
    ''' condition is SpecCond_UnSolved, whatever value is stored here.
    ''' </summary>
    Private mvarIsFixedFlowPump As Boolean
    Private mvarIsControlFlowPump As Boolean
    Private mvarIsControlDischargePressurePump As Boolean
    Private mvarIsControlSuctionPressurePump As Boolean
    Private mvarPumpControlPressure As Single
    Private mvarPumpControlFlow As Single
    Private mvarIsPumpControlling As Boolean

    Public RatedPumpSpeedRPM As Single

    ''' <summary>
    ''' Exposed through BEP_Flow, BEP_DH and MaxEfficiency, which narrow these Double values to
    ''' Single and report 0 for anything not positive.
    ''' </summary>
    Private mvarBEP_Flow As Double 'Local copy
    Private mvarMaxEfficiency As Double 'Local copy
    Private mvarBEP_DH As Double 'Local copy

    Public UserPumpCQ As Single
    Public UserPumpCH As Single
    Public UserPumpCE As Single

    Public PumpCQ As Single
    Public PumpCH As Single
    Public PumpCE As Single

    Public PumpCH_Flow As Single

    Public MinPumpSpeed As Single
    Public PipingGroup As String
    Public UpstreamJctForTakeoffCalcs As Integer
    Public DownstreamJctForTakeoffCalcs As Integer
    Public HeatRateFixed As Single
    Public NumImpellersAtRPM As Integer
    Private mvarConfigsAtRPM() As Integer 'Array of up to NumPumpTypes


    Private mvarPumpConfigUnadjusted() As PumpConfig 'these are used to store current Pump BHP, EFF, and NPSHR
    Private mvarPumpConfigAdjusted() As PumpConfig 'curves in case variable impeller
    'option is being used
    Private mvarRawDataUnadjusted() As RawDataSet
    Private mvarRawDataAdjusted() As RawDataSet

    Public LastImpellerSize As Single
    Public LastImpellerRatio As Single
    Public LastCH As Single
    Public LastCQ As Single
    Public LastCE As Single
    Public LastRho As Single


    Private LoadFlag As Boolean

    'All the following variables are used by the load function
    'to set the SP*.* arrays for indicating what pipe setup is
    'used, what transient data options are used etc..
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
    ''' <summary>
    ''' Many members index JctObj with this value without checking it, so it must point at a valid
    ''' junction before they run; the NPSHRefElevation and TransientSpecialCondition setters skip
    ''' the junction when it is 0 or less.
    ''' </summary>
    Public ParentJctIndex As Integer 'This is the my array index in the Junction
    Public NumJctTypePipes As Integer
    Private mvarMaxNumPipes As Integer
    Public NumJctTypePopUpLines As Integer

    Private mvarStoredSpeed As Single 'these will store user values while solution is iterated
    Private mvarStoredControlValue As Single
    Private mvarStoredDesignFlowHead As Single
    Private mvarStoredImpellerData As Single


    Public TransientExists As Boolean 'Mark this pump as a part of transient


    Public SteadySpeed As Single
    Public SteadyTurbineSpeed As Single
    Public SteadyFlowOnePump As Double
    Public SteadyFlowCombinedPump As Double
    Public SteadyPressureUpstream As Double
    Public SteadyPressureDownstream As Double
    Public SteadyPressureRise As Double
    Public SubmergedPressureSolver As Double
    Public SubmergedTemperatureSolver As Double
    Public SteadyNPSHA As Single
    Public CloseFlowrateSolver As Single
    Public DeltaPressureSolver As Single
    Public PumpCurveSetIndex As Integer
    Public rho As Single
    Public MaxPumpFlow As Single


    Private mvarConstantFullSpeed() As Single


    'Pump Trip variables
    Public StaticMultiplier As Single

    Public InertiaSolver As Double
    Public QR As Double
    Public MR As Double
    Public HR As Double
    Public PR As Double
    Public nr As Double
    Public WR As Double
    Public TR As Double
    Public ER As Double
    Public CTorque As Double

    Private mvarFH() As Double
    Private mvarFB() As Double

    Public TransientPumpCH_Flow As Single


    Public FourQuadOutsideRangeFlag As Boolean
    Public FourQuadOutsideRangeTime As Single

    Public ImpellerSolver As Single
    Public StartIndex As Integer
    Public PumpFlowSolver As Double 'These are temp variables for the solver subroutine
    Public DischargePressureSolver As Double
    Public SuctionPressureSolver As Double
    Public PressureRiseSolver As Double


    Public OutputVolFlowAcc As Single
    Public OutputMassFlowAcc As Single
    Public OutputOverallPowerAcc As Single
    Public OutputIdealPowerAcc As Single
    Public OutputShaftPowerAcc As Single
    Public OutputMotorPowerAcc As Single

    Public ControlValueSolver As Single

    Public ImpellerRatioSolver As Single
    Public ImpellerSizeSolver As Single

    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer

    ' Inertia estimation variables
    Public InertiaEstimate_RatedSpeed As Single
    Public InertiaEstimate_RatedHead As Single
    Public InertiaEstimate_RatedHeadUnits As String
    Public InertiaEstimate_RatedFlow As Single
    Public InertiaEstimate_RatedFlowUnits As String
    Public InertiaEstimate_RatedEff As Single
    Public InertiaEstimate_RatedEffUnits As String
    Public InertiaEstimate_FluidDensity As Single
    Public InertiaEstimate_FluidDensityUnits As String

    Public InertiaEstimate_UseSystemProperties As Boolean
    Public InertiaEstimate_FlowType As Integer
    Public InertiaEstimate_PressType As Integer

    Public InertiaEstimate_isCustom As Boolean
    Public InertiaEstimate_NumStages As Integer
    Public InertiaEstimate_ImpellerMax As Single
    Public InertiaEstimate_ImpellerActual As Single
    Public InertiaEstimate_ImpellerUnits As String


    Public FourQuadEntry_TransformType As Integer
    Public FourQuadEntry_TransformFlowType As Integer
    Public FourQuadEntry_TransformFlow As Single

    Public FourQuadEntry_TransformPressureType As Integer
    Public FourQuadEntry_TransformPressure As Single

    Public FourQuadEntry_TransformTestedOP As Single

    Public PumpCategory As Integer

    Public CalcPDAccHead As Boolean
    Public PDAccHead_PumpType As Integer
    Public PDAccHead_FluidType As Integer
    Public PDAccHead_SpeedRPM As Single
    Public PDAccHead_C As Single
    Public PDAccHead_K As Single

    Public PD_FlowrateType As Integer 'Entry type:  Flowrate or Cylinder Arrangement
    Public PD_CylinderArrangement As cylinderArrangement
    Public PD_CylindersAreDoubleActing As Boolean
    Public PD_NumHeads As Integer
    Public PD_SpeedRPM As Single
    Public PD_Bore As Single
    Public PD_BoreUnits As String
    Public PD_Stroke As Single
    Public PD_StrokeUnits As String
    Public PD_RodLength As Single
    Public PD_RodLengthUnits As String
    Public PD_RodDiameter As Single
    Public PD_RodDiameterUnits As String
    Public PD_ClearanceVolume As Single
    Public PD_ClearanceVolumeUnits As String
    Public PD_CrankEndClearanceVolume As Single
    Public PD_CrankEndClearanceVolumeUnits As String
    Public PD_InitialCrankAngleOffset As Single
    Public SuctionValve_OpeningAngle As Single
    Public SuctionValve_ClosingAngle As Single
    Public DischargeValve_OpeningAngle As Single
    Public DischargeValve_ClosingAngle As Single

    ' Values below are for solver.
    Public PD_BoreFeet As Single
    Public PD_BoreAreaFeet2 As Single
    Public PD_StrokeFeet As Single
    Public PD_RodLengthFeet As Single
    Public PD_RodDiameterFeet As Single
    Public PD_ClearanceVolumeFt3 As Single
    Public PD_CrankEndClearanceVolumeFt3 As Single
    Public PD_CrankAngleOffsets() As Single


    Public PAT_CurveKnown As Boolean
    Public PAT_MinFlowrate As Single
    Public PAT_MinFlowrateUnits As String
    Public PAT_TurbineSpeed As Single
    Public PAT_PumpSpeed As Single


    Public ReverseFlowAllowed As Integer
    Public RotationalInertiaType As Integer

    Public StartupSpeedType As Integer
    Public SynchronousMotorSpeedRPM As Single

    Dim _downStreamPumpForTakeoff As Integer

    Private mvarSpecialConditionOptions As Dictionary(Of SpecCondEnum, String)

    Private Property DownStreamPumpForTakeoff(p1 As Integer) As Integer
        Get
            Return _downStreamPumpForTakeoff
        End Get
        Set(value As Integer)
            _downStreamPumpForTakeoff = value
        End Set
    End Property

    ''' <summary>
    ''' Searches mvarConstraintName from 1 to mvarNumConstraints with the = operator and stops at
    ''' the first match; e.g. names "A" and "B" with "B" returns True and sets ConstraintIndex to 2.
    ''' With no match, or no constraints at all, it returns False and leaves ConstraintIndex as the
    ''' caller passed it.
    ''' </summary>
    Public Function FindConstraint(ByRef ConstraintName As String, Optional ByRef ConstraintIndex As Integer = 0) As Boolean
        Dim Index As Integer
        Dim TempRef As Boolean

        ' When EXE_Mode is set, a runtime error goes to ErrHandler, whose Resume Next continues at
        ' the statement after the one that failed instead of stopping the function.
        If EXE_Mode Then On Error GoTo ErrHandler
        TempRef = False
        For Index = 1 To mvarNumConstraints
            If mvarConstraintName(Index) = ConstraintName Then
                TempRef = True
                ConstraintIndex = Index
                Exit For
            End If
        Next Index

        FindConstraint = TempRef
        Exit Function

ErrHandler:
        Resume Next
    End Function
    ''' <summary>
    ''' Maps a flow entry type to a unit family code: volumetric 4, mass 5, velocity 3, and 0 for
    ''' any other value; the 4 and 5 match the codes returned by GetPumpTypeFlowUnitFamily and
    ''' GetControlTypeUnitFamily.
    ''' </summary>
    Private Function GetFlowUnitFamily(ByVal FlowTypeIn As FlowTypeEnum) As Integer
        Dim TempRef As Integer

        If FlowTypeIn = FlowTypeEnum.TYPE_VOLFLOW Then
            TempRef = 4
        ElseIf FlowTypeIn = FlowTypeEnum.TYPE_MASSFLOW Then
            TempRef = 5
        ElseIf FlowTypeIn = FlowTypeEnum.TYPE_VELOCITY Then
            TempRef = 3
        End If

        GetFlowUnitFamily = TempRef
    End Function
    ''' <summary>
    ''' Returns 6 only for TYPE_PRESSURE and 0 for any other type, the same 6 that
    ''' GetControlTypeUnitFamily gives the pressure control types.
    ''' </summary>
    Private Function GetPressureUnitFamily(ByVal PressureTypeIn As PressureTypeEnum) As Integer


        If PressureTypeIn = PressureTypeEnum.TYPE_PRESSURE Then
            GetPressureUnitFamily = 6
        Else
            GetPressureUnitFamily = 0
        End If

    End Function
    ''' <summary>
    ''' Curve and fixed-head-rise types give 0, volumetric 4, mass 5 and fixed pressure rise 11; any
    ''' other type, such as the constant-full-speed types, leaves TempRef at 0.
    ''' </summary>
    Private Function GetPumpTypeFlowUnitFamily(ByVal PumpTypeIn As PumpTypeEnum) As Integer
        Dim TempRef As Integer

        If PumpTypeIn = PumpTypeEnum.PumpTypeCurve Then
            TempRef = 0
        ElseIf PumpTypeIn = PumpTypeEnum.PumpTypeVolFlow Then
            TempRef = 4
        ElseIf PumpTypeIn = PumpTypeEnum.PumpTypeMassFlow Then
            TempRef = 5
        ElseIf PumpTypeIn = PumpTypeEnum.PumpTypeFixedHeadRise Then
            TempRef = 0
        ElseIf PumpTypeIn = PumpTypeEnum.PumpTypeFixedPressureRise Then
            TempRef = 11
        End If

        GetPumpTypeFlowUnitFamily = TempRef
    End Function
    ''' <summary>
    ''' Unlike the other unit family mappers, an unrecognized control type returns -1 here, so a
    ''' caller can tell it apart from the head control types, which legitimately return 0.
    ''' </summary>
    Private Function GetControlTypeUnitFamily(ByVal ControlTypeIn As PumpCtrlTypeEnum) As Integer
        Dim TempRef As Integer

        If ControlTypeIn = PumpCtrlTypeEnum.PumpCtrlTypeVolFlow Then
            TempRef = 4
        ElseIf ControlTypeIn = PumpCtrlTypeEnum.PumpCtrlTypeMassFlow Then
            TempRef = 5
        ElseIf ControlTypeIn = PumpCtrlTypeEnum.PumpCtrlTypeHeadDischarge Then
            TempRef = 0
        ElseIf ControlTypeIn = PumpCtrlTypeEnum.PumpCtrlTypePressureDischarge Then
            TempRef = 6
        ElseIf ControlTypeIn = PumpCtrlTypeEnum.PumpCtrlTypeHeadSuction Then
            TempRef = 0
        ElseIf ControlTypeIn = PumpCtrlTypeEnum.PumpCtrlTypePressureSuction Then
            TempRef = 6
        Else
            TempRef = -1
        End If

        GetControlTypeUnitFamily = TempRef
    End Function

    Public Property FourQuadSource() As Integer
        Get
            FourQuadSource = mvarFourQuadSource
        End Get
        Set(ByVal Value As Integer)
            Dim Index As Integer
            Dim AddIndex1 As Integer
            Dim AddIndex2 As Integer


            ' Assigning the value already held does nothing, so the standard curves are not loaded
            ' a second time.
            If mvarFourQuadSource <> Value Then
                mvarFourQuadSource = Value
                ' For a value of 0 or less only the field changes; whatever FourQuadData already
                ' holds is left in place.
                If mvarFourQuadSource > 0 Then
                    ' Assigning through the NumAngleIncr property, not the field, also recomputes
                    ' AngleIncr, which the loop below uses to space the angles.
                    NumAngleIncr = Pump_Mod.FourQuadDataStd(mvarFourQuadSource).NumAngleIncr
                    ' Runs NumAngleIncr + 1 times so that both ends of the 0 to 360 range get a
                    ' point; e.g. 72 increments give 73 points at 0, 5, ..., 360.
                    For Index = 1 To NumAngleIncr + 1
                        AddIndex1 = FourQuadData.AddXYData((Index - 1) * AngleIncr, Pump_Mod.FourQuadDataStd(mvarFourQuadSource).FH(Index), 1, 0, False)
                        ' The FB value for the same angle goes in with 2 instead of 1 and is
                        ' passed AddIndex1, the index returned by the FH call just above.
                        AddIndex2 = FourQuadData.AddXYData((Index - 1) * AngleIncr, Pump_Mod.FourQuadDataStd(mvarFourQuadSource).FB(Index), 2, AddIndex1, False)
                    Next Index
                End If
            End If ' If mvarFourQuadSource <> Value Then

        End Set
    End Property

    ''' <summary>
    ''' Stores the value as entered and refreshes the feet copy used by the transient solver.
    ''' </summary>
    Public Property NPSHRefElevation() As Single
        Get
            NPSHRefElevation = mvarNPSHRefElevation

        End Get
        Set(ByVal Value As Single)
            mvarNPSHRefElevation = Value

            ' The feet copy is updated only when a parent junction is set and its elevation units
            ' are recognized; otherwise NPSHRefElevationFt keeps its earlier value.
            If ParentJctIndex > 0 Then
                If UnitsExist(JctObj(ParentJctIndex).ElevationUnits) Then
                    NPSHRefElevationFt = mvarNPSHRefElevation * Convert_To_Feet(JctObj(ParentJctIndex).ElevationUnits)
                End If
            End If
        End Set
    End Property
    Public Property NumAngleIncr() As Integer
        Get
            NumAngleIncr = mvarNumAngleIncr
        End Get
        Set(ByVal Value As Integer)
            mvarNumAngleIncr = Value
            If mvarNumAngleIncr > 0 Then
                ' CSng narrows the quotient, e.g. 7 increments give about 51.42857 degrees.
                AngleIncr = CSng(360.0# / mvarNumAngleIncr)
            Else
                ' A count of zero or less yields 0 rather than dividing by zero.
                AngleIncr = 0.0#
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the value as given, but the getter hides it while the parent junction is
    ''' unsolved; the stored value shows again once that condition changes.
    ''' </summary>
    Public Property IsPumpControlling As Boolean
        Get

            ' JctObj is indexed without checking ParentJctIndex, so this getter needs a valid
            ' parent junction.
            If JctObj(ParentJctIndex).SpecialCondition = SpecCondEnum.SpecCond_UnSolved Then
                Return False
            End If

            Return mvarIsPumpControlling

        End Get

        Set(ByVal value As Boolean)
            mvarIsPumpControlling = value
        End Set
    End Property

    Public Property ControlType() As Integer
        Get
            ControlType = mvarControlType
        End Get
        Set(ByVal Value As Integer)
            mvarControlType = Value
            ' Called after the store so that UpdateControlSettings sees the new control type.
            UpdateControlSettings()
        End Set
    End Property


    ''' <summary>
    ''' NumPumps above 1 is read as a count of pumps in parallel; every other value gives 1. With
    ''' NumberSeriesPumps: NumPumps = 3 gives 3 parallel and 1 series, NumPumps = -2 gives 1
    ''' parallel and 2 series, and 0, 1 or -1 give 1 and 1.
    ''' </summary>
    Public ReadOnly Property NumberParallelPumps() As Integer

        Get
            If NumPumps > 1 Then Return NumPumps
            Return 1
        End Get
    End Property

    Public Property MotorEfficiency() As RawDataSet
        Get
            MotorEfficiency = mvarMotorEfficiency
        End Get
        Set(ByVal Value As RawDataSet)
            mvarMotorEfficiency = Value
        End Set
    End Property

    ''' <summary>
    ''' Shares its storage with ThermalPercentage, so writing either property changes what the other
    ''' returns.
    ''' </summary>
    Public Property PolytropicConstant() As Single
        Get
            PolytropicConstant = ThermalPercentage
        End Get

        Set(ByVal Value As Single)
            ThermalPercentage = Value
        End Set
    End Property

    Public Property VFDEfficiency() As RawDataSet
        Get
            VFDEfficiency = mvarVFDEfficiency
        End Get
        Set(ByVal Value As RawDataSet)
            mvarVFDEfficiency = Value
        End Set
    End Property

    Public ReadOnly Property BEP_Flow() As Single
        Get
            ' Any value that is not positive reads as 0; a positive value is narrowed from Double
            ' to Single.
            If (mvarBEP_Flow > 0.0#) Then
                BEP_Flow = CSng(mvarBEP_Flow)
            Else
                BEP_Flow = 0.0#
            End If
        End Get

    End Property


    Public ReadOnly Property BEP_DH() As Single
        Get
            If (mvarBEP_DH > 0.0#) Then
                BEP_DH = CSng(mvarBEP_DH)
            Else
                BEP_DH = 0.0#
            End If
        End Get

    End Property

    Public ReadOnly Property MaxEfficiency() As Single
        Get
            If (mvarMaxEfficiency > 0.0#) Then
                MaxEfficiency = CSng(mvarMaxEfficiency)
            Else
                MaxEfficiency = 0.0#
            End If
        End Get

    End Property


    ''' <summary>
    ''' Same search as FindConstraint, but it returns the index itself, 0 when the name is not found
    ''' or there are no constraints.
    ''' </summary>
    Public ReadOnly Property GetConstraintIndexForJunction(ByVal ConstraintName As String) As Integer
        Get

            'Returns 0 if not found

            Dim Index As Integer
            Dim TempRef As Integer

            If EXE_Mode Then On Error GoTo ErrHandler
            TempRef = 0
            For Index = 1 To mvarNumConstraints
                If mvarConstraintName(Index) = ConstraintName Then
                    TempRef = Index
                    Exit For
                End If
            Next Index

            GetConstraintIndexForJunction = TempRef
            Exit Property

' If an error reaches here before the result is assigned, the getter ends and returns 0, the
' default for Integer.
ErrHandler:

        End Get
    End Property

    Public ReadOnly Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property
    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            Dim TempRef As Integer

            If EXE_Mode Then On Error GoTo ErrHandler
            ' Indices outside 1 to mvarNumMDParameters skip the array read, so the result is 0.
            If Index > 0 And Index <= mvarNumMDParameters Then
                TempRef = mvarMDParameters(Index)
            End If
            MDParam = TempRef
            Exit Property

ErrHandler:

        End Get
    End Property

    Public ReadOnly Property SealDragName(ByVal Index As Integer) As String
        Get
            Dim TempRef As String

            If EXE_Mode Then On Error GoTo ErrHandler
            ' For an index outside 1 to NumSealDrags, TempRef is never assigned and the getter
            ' returns Nothing rather than a name.
            If Index > 0 And Index <= NumSealDrags Then
                TempRef = mvarSealDragName(Index)
            End If
            SealDragName = TempRef
            Exit Property

ErrHandler:
        End Get
    End Property

    Public ReadOnly Property SealDrag(ByVal Index As Integer) As String
        Get
            Dim TempRef As String

            If EXE_Mode Then On Error GoTo ErrHandler
            If Index > 0 And Index <= NumSealDrags Then
                ' The stored Single is returned as text through ToSTR, not as a number.
                TempRef = ToSTR(mvarSealDrag(Index))
            End If
            SealDrag = TempRef
            Exit Property

ErrHandler:
        End Get
    End Property

    Public ReadOnly Property SealDragUnits(ByVal Index As Integer) As String
        Get
            Dim TempRef As String

            If EXE_Mode Then On Error GoTo ErrHandler
            If Index > 0 And Index <= NumSealDrags Then
                TempRef = mvarSealDragUnits(Index)
            End If
            SealDragUnits = TempRef
            Exit Property

ErrHandler:
        End Get
    End Property

    Public ReadOnly Property NumConfigs() As Integer
        Get
            NumConfigs = mvarNumConfigs
        End Get
    End Property

    Public Property ImpellerData() As Single
        Get
            ImpellerData = mvarImpellerData
        End Get
        Set(ByVal Value As Single)
            mvarImpellerData = Value
            ' Classifies the entered value, e.g. 1001 gives 0, 95 gives 1, -2 gives 2, and exactly
            ' 0 falls to Case Else and gives 0.
            Select Case mvarImpellerData
                Case Is >= 1000.0!
                    mvarImpellerVariationType = 0
                Case Is > 0.0!
                    mvarImpellerVariationType = 1
                Case Is < 0.0!
                    mvarImpellerVariationType = 2
                Case Else
                    mvarImpellerVariationType = 0
            End Select
        End Set
    End Property

    Public Property NumPumps() As Integer
        Get
            NumPumps = mvarNumPumps
        End Get
        Set(ByVal Value As Integer)
            mvarNumPumps = Value
        End Set
    End Property

    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            ' In EXE_Mode any error in the assignment is skipped silently.
            If EXE_Mode Then On Error Resume Next
            mvarOptimizeFlag = Value
        End Set
    End Property

    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            mvarTransientSpecialCondition = Value
            ' The parent junction's copy is updated only when ParentJctIndex is positive;
            ' otherwise only the pump keeps the new value.
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If
        End Set
    End Property

    Public Property TransientData(ByVal Index As Integer) As RawDataSet
        Get
            ' No range check is made here; the caller must pass an index within the array's
            ' current bounds.
            TransientData = mvarTransientData(Index)
        End Get
        Set(ByVal Value As RawDataSet)
            mvarTransientData(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' This and the Event* properties below are direct pass-throughs to their arrays at Index, with
    ''' no range check.
    ''' </summary>
    Public Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            EventFirstLocation = mvarEventFirstLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstLocation(Index) = Value
        End Set
    End Property

    Public Property EventFirstObject(ByVal Index As Integer) As Integer
        Get
            EventFirstObject = mvarEventFirstObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObject(Index) = Value
        End Set
    End Property

    Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
        Get
            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObjectIndex(Index) = Value
        End Set
    End Property

    Public Property EventOperator(ByVal Index As Integer) As Integer
        Get
            EventOperator = mvarEventOperator(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventOperator(Index) = Value
        End Set
    End Property

    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get
            EventParameter = mvarEventParameter(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventParameter(Index) = Value
        End Set
    End Property

    Public Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            EventSecondLocation = mvarEventSecondLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondLocation(Index) = Value
        End Set
    End Property

    Public Property EventSecondObject(ByVal Index As Integer) As Integer
        Get
            EventSecondObject = mvarEventSecondObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObject(Index) = Value
        End Set
    End Property

    Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get
            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObjectIndex(Index) = Value
        End Set
    End Property

    Public ReadOnly Property IsControlDischargePressurePump() As Boolean
        Get
            ' Reports False while the parent junction is unsolved, regardless of the stored flag.
            If JctObj(ParentJctIndex).SpecialCondition = SpecCondEnum.SpecCond_UnSolved Then
                Return False
            End If
            Return mvarIsControlDischargePressurePump
        End Get
    End Property

    ''' <summary>
    ''' Same rule as the parameterless overload, but it reads the special condition from the
    ''' junction the caller passes instead of looking it up through ParentJctIndex.
    ''' </summary>
    Public ReadOnly Property IsControlDischargePressurePump(ByVal ParentJct As JunctionCommon) As Boolean
        Get
            If ParentJct.SpecialCondition = SpecCondEnum.SpecCond_UnSolved Then
                Return False
            End If
            Return mvarIsControlDischargePressurePump
        End Get
    End Property

    Public ReadOnly Property IsControlSuctionPressurePump() As Boolean
        Get
            If JctObj(ParentJctIndex).SpecialCondition = SpecCondEnum.SpecCond_UnSolved Then
                Return False
            End If
            Return mvarIsControlSuctionPressurePump
        End Get
    End Property

    ''' <summary>
    ''' Takes the junction directly, like the matching discharge-pressure overload, so a caller
    ''' already holding the parent can skip the JctObj lookup.
    ''' </summary>
    Public ReadOnly Property IsControlSuctionPressurePump(ByVal ParentJct As JunctionCommon) As Boolean
        Get
            If ParentJct.SpecialCondition = SpecCondEnum.SpecCond_UnSolved Then
                Return False
            End If
            Return mvarIsControlSuctionPressurePump
        End Get
    End Property

    Public Property EventValue(ByVal Index As Integer) As Single
        Get
            EventValue = mvarEventValue(Index)
        End Get
        Set(ByVal Value As Single)
            mvarEventValue(Index) = Value
        End Set
    End Property

    Public Property EventValueUnits(ByVal Index As Integer) As String
        Get
            EventValueUnits = mvarEventValueUnits(Index)
        End Get
        Set(ByVal Value As String)
            mvarEventValueUnits(Index) = Value
        End Set
    End Property

    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            ' Stored as Integer: CInt(True) is -1 and CInt(False) is 0, and CBool turns any
            ' nonzero value back into True.
            RepeatTransient = CBool(mvarRepeatTransient(Index))
        End Get
        Set(ByVal Value As Boolean)
            mvarRepeatTransient(Index) = CInt(Value)
        End Set
    End Property

    Public Property PumpConfig(ByVal Index As Integer) As PumpConfig
        Get
            Dim TempRef As PumpConfig

            If EXE_Mode Then On Error GoTo ErrHandler
            ' An out-of-range index returns the default value of PumpConfig instead of raising an
            ' error.
            If Index > 0 And Index <= mvarNumConfigs Then
                TempRef = mvarPumpConfig(Index)
            End If
            PumpConfig = TempRef
            Exit Property

ErrHandler:

        End Get

        Set(ByVal Value As PumpConfig)
            If EXE_Mode Then On Error GoTo ErrHandler
            ' An out-of-range index is ignored without error; the array is not grown here, so new
            ' entries need mvarNumConfigs and the array to be enlarged first.
            If Index > 0 And Index <= mvarNumConfigs Then
                mvarPumpConfig(Index) = Value
            End If
            Exit Property
ErrHandler:

        End Set
    End Property

    Public ReadOnly Property ConstraintName(ByVal Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next
            ' Out-of-range indices return an empty string here, whereas SealDragName returns
            ' Nothing in the same case.
            If Index <= 0 Or Index > mvarNumConstraints Then
                ConstraintName = ""
            Else
                ConstraintName = mvarConstraintName(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property NumConstraints() As Integer
        Get
            NumConstraints = mvarNumConstraints
        End Get
    End Property

    Public Property NominalEfficiencyDecimal() As Single
        Get
            NominalEfficiencyDecimal = mvarNominalEfficiencyDecimal
        End Get
        Set(ByVal Value As Single)
            mvarNominalEfficiencyDecimal = Value
        End Set
    End Property

    Public Property DesignFlowHead() As Single
        Get
            DesignFlowHead = mvarDesignFlowHead
        End Get
        Set(ByVal Value As Single)
            mvarDesignFlowHead = Value
        End Set
    End Property

    Public Property DesignFlowHeadUnits() As String
        Get
            DesignFlowHeadUnits = mvarDesignFlowHeadUnits
        End Get
        Set(ByVal Value As String)
            mvarDesignFlowHeadUnits = Value
        End Set
    End Property

    Public Property PumpType() As Integer
        Get
            PumpType = mvarPumpType
        End Get
        Set(ByVal Value As Integer)
            mvarPumpType = Value

            ' Curve, fixed-pressure-rise and fixed-head-rise pumps are not fixed-flow; mass,
            ' volumetric and both constant-full-speed types are. Any other type leaves
            ' mvarIsFixedFlowPump at its previous value.
            Select Case mvarPumpType
                Case PumpTypeEnum.PumpTypeCurve, PumpTypeEnum.PumpTypeFixedPressureRise, PumpTypeEnum.PumpTypeFixedHeadRise
                    mvarIsFixedFlowPump = False
                Case PumpTypeEnum.PumpTypeMassFlow, PumpTypeEnum.PumpTypeVolFlow, PumpTypeEnum.PumpTypeConstantFullSpeedCurve, PumpTypeEnum.PumpTypeConstantFullSpeedHead
                    mvarIsFixedFlowPump = True
            End Select

            ' Every non-curve type sets ImpellerData through its property to 1001, which the
            ' ImpellerData setter classifies as variation type 0; a curve pump keeps whatever
            ' ImpellerData it already had.
            If mvarPumpType <> PumpTypeEnum.PumpTypeCurve Then
                ImpellerData = 1001.0#
            End If
        End Set
    End Property

    Public ReadOnly Property IsFixedFlowPump() As Boolean
        Get

            ' Reports False while the parent junction is unsolved, whatever pump type was set.
            If JctObj(ParentJctIndex).SpecialCondition = SpecCondEnum.SpecCond_UnSolved Then
                Return False
            End If
            Return mvarIsFixedFlowPump
        End Get
    End Property

    Public ReadOnly Property IsControlFlowPump() As Boolean
        Get

            If JctObj(ParentJctIndex).SpecialCondition = SpecCondEnum.SpecCond_UnSolved Then
                Return False
            End If

            Return mvarIsControlFlowPump

        End Get
    End Property

    Public ReadOnly Property PumpControlPressure(Optional DynPressure As Single = 0) As Single
        Get

            ' A zero ControlPressureStagnation returns the stored pressure as it is; any other
            ' value adds DynPressure, e.g. stored 50 with DynPressure 2 gives 52. With the default
            ' DynPressure of 0, both branches return the stored value.
            If ControlPressureStagnation = 0 Then

                'the value is static pressure

                Return mvarPumpControlPressure

            Else

                'the value is stagnation pressure

                Return mvarPumpControlPressure + DynPressure

            End If

        End Get
    End Property

    Public ReadOnly Property PumpControlFlow() As Single
        Get
            PumpControlFlow = mvarPumpControlFlow
        End Get
    End Property

    Public Property ControlIfExceeded() As Integer
        Get
            ControlIfExceeded = mvarControlIfExceeded
        End Get
        Set(ByVal Value As Integer)
            mvarControlIfExceeded = Value
            ' Runs after the store, as in ControlType, so UpdateControlSettings sees the new
            ' value.
            UpdateControlSettings()
        End Set
    End Property

    Public ReadOnly Property NumberSeriesPumps() As Integer
        Get
            ' Only values below -1 are read as a series count, e.g. -3 gives 3; -1, 0 and positive
            ' values give 1.
            If NumPumps < -1 Then Return Math.Abs(NumPumps)
            Return 1
        End Get
    End Property
End Class
