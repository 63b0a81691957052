Imports System.Convert
Imports System.Math
Imports ImpulseFunctions
Imports System.Windows.Forms
Imports ImpulseForms.CommonFunctions

Imports ImpulseForms.frmJunctions
Imports ImpulseForms.ClassFileFunctions
Imports ImpulseForms.JunctionCommandBlockFunctions

Partial Friend Class ControlValve
    Friend FCV_ControlledClosed As Boolean
    Public LastCv As Single
    Public LastFlow As Single
    Public LastPressure As Single
    Public OverrideState As GlobalDeclarations.cvoverrideStateEnum
    Public StartIndexClosing As Integer
    Public StartIndexOpening As Integer
    Public TransientStartTime As Single
    Public TransientState As Integer
    Public ValveState As Integer
    'control type of Main Data  (aka ControlType)
    'valve types are Valve(0), Regulator(1), Backpressure(2) and Inline Controller(3)
    Public ValveType As Integer
    'control type of Main Data  (aka ControlMethod)
    'control types are Flow(1),Pressure(2), Level(3), Multiplier(4), Temperature(5), Converged Pressure(6), Converged Flow(7)
    Public ControlType As Integer
    'stagnation condition of Control Setpoint
    'options are Static(1) or Stagnation(2)
    Public Stagnation As Integer
    'value of Main Data
    Public ControlValue As Single
    'Units for Main Data
    Public ControlUnits As String
    Public RemoteJct As Integer
    Public RemoteJctInOut As Integer
    'Allows the user to specify a particular type of equation. The options are (0) Valve Curve or (1) Orifice Curve
    Public CurveFitType As Integer
    'flag to specify if type is closed.  Options are (0) Leaking or (1) Tight Shut Off(default)
    Public ClosedType As Integer 'allows math to use a much smaller Cv for shut off (Tight Shut Off)
    Public AlwaysControl As Boolean
    'flag if a default failure action should be applied.  Options are Yes or No(default)
    Public UseDefaultFailureAction As Boolean
    'steady state inlet box for set point solver failure action.
    Public FailureActionInlet As Integer
    'steady state outlet box for set point solver failure action.
    Public FailureActionOutlet As Integer
    'flag if loss flow coefficients specified as (0) Cv or (1) K
    Public LossType As Integer
    'flag if loss coefficients specified as (0) FromTable or (1) FromEquation
    Public CvKvFromTable As Integer
    'Variable for fully open loss coefficient if coming from a equation
    Public FullOpenLoss As Single
    'Variable for fully open Xt if coming from a graph
    Public FullOpenXt As Single
    'variable for connecting pipes control factor
    Public FD As Single
    'variable for isolated pipes control factor
    Public FL As Single
    Private mvarID As Single '.Valve ID
    Private mvarIDUnits As String '.Valve ID Units
    Private mvarOpenPctInfo As RawDataSet
    Public OpenPctProfile As GlobalDeclarations.OpenPctProfileEnum
    Public PctDependentValuesFailure As Integer
    Public PctDependentValues As Integer
    Private mvarTransientSpecialCondition As Integer 'valve special condition
    Public AbsoluteTime As Integer
    Friend TransientParameter_Cv As Integer
    Public OverrideFunction As GlobalDeclarations.cvoverrideFunctionEnum
    Public OverrideType As Integer ' 0 = Pressure(default), 1 = Head P
    Public OverrideStagnation As Integer ' 1 = Static); 2= Stagnation)
    Public OverrideValue As Single
    Public OverrideUnits As String ' (PressureUnits, HeadPUnits or "None")
    Public OverrideAtSteady As Integer ' 0 = transient, 1 = steady and solver
    Public OverrideControlSolver As Single ' Control Value saved by the solver when allowing transient Valve Overrides
    Private mvarOptimizeFlag As Integer 'flag if (0) Ignore Control Valve, (1) Limit Option to Flow Controllers, (2) Limit Option to Pressure Controllers, (3) Minimize Max Pressure Hydraulic Grade
    Public CVListName As String
    Public LinkData As Integer
    Private mvarNumConstraints As Integer
    Private mvarConstraintName() As String
    Public JctCostDBDesc As String 'string defining the Junction Cost Database description
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer '6 possible parameters (Primary and Secondary for both Flow and Pressure)
    Private mvarMDStore As DynamicArray
    Public PrSet As Single
    Public SolverFailureState As Integer ' Instructs the solver how to handle a control setpoint 'failure' when the control beleives demands are larger than fully open valve's capacity
    Public FailureActionInletSolver As Integer 'the solver's inlet failure action (used for Recall solve only).
    Public FailureActionOutletSolver As Integer 'the solvers outlet failure action (used for Recall solve only).
    Public NumberofRateDataPoints As Integer
    Public ApplyOpeningRate As Boolean
    Public ApplyClosingRate As Boolean
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean 'sometimes supports 'Valve Operator Ignores Pressure Control Setting' (based on the control type input); always supports 'Valve Operator Stops Transients At Hold'
    Public JctSupportsTransientData As Boolean 'sometimes supports 'Control Value %' labeling (1st tab). only support Control Setpoint label change (2nd tab)
    Public JctSupportsTransientDataInOutfile As Boolean 'when True, the current Junction Type's transient data (and transient data labeling) is included in the PTK inputfile and Impulse Outfile; otherwise, on '(2), is Sometimes True.
    Public JctSupportsReferencePressure As Boolean
    Public JctDirectionalType As Boolean 'determines if this junction type is self-directional in RTS Mode only (default is False)
    Public NumTransientDataTypes As Integer 'contains the total number of valid transient data types for this control type
    Public NumTransientOutput As Integer 'determines how many transient outputs fields are supported by this control type
    Public JctTypeName As String 'contains the Junction Type Name
    Public JctTypeVerNum As Integer '(default is '1')
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer
    Private mvarMaxNumPipes As Integer
    Public NumJctTypePopUpLines As Integer 'default is '0'

    Private mvarStoredControlValue As Single
    'Units of an elevation change across the valve's ends (JunctionCommon.PipeElevationFeet); none is entered for a control valve
    Public Property ElevationDeltaUnits As String = ""

    Public PressureControlSteady As Single 'Factors for use in C-Programs, preloaded with SpecGr  & Temp Factors
    Public FlowControlSteady As Single 'Factors for use in C-Programs, preloaded with SpecGr  & Temp Factors
    Public TransientExistsOpening As Boolean 'specifies whether transients are set up for Opening
    Public TransientExistsClosing As Boolean 'specifies whether transients are set up for Closing
    Public TransientExists As Boolean
    Public PressureControlSolver As Single 'JCT P set point when combined pipes are small to be compared to actual pressure (solver only)
    Public FlowControlSolver As Single 'JCT Flow setpoint when combined pipes are small to be compared to actual flow (solver only)
    Public FullyOpenCV As Single 'solver only
    Public DeltaPressureSolver As Single 'solver only
    Public StaticMultiplier As Single 'solver only
    Public StartIndex As Integer ' solver only
    Public OutputVolFlowAcc As Single ' used only for Inline Controllers in PTK mode (Vapor)
    Public OutputMassFlowAcc As Single ' used only for Inline Controllers in PTK mode (Fluid and Gas)

    Public ValveFailed As Boolean 'flag to notify solver that demand could not be met, transcient mode only
    Public ValveAddedPressure As Boolean 'flag to notify solver that a steady state failure was fixed by the control by adding pressure; only used for messaging
    Public ValveFailureTime As Single

    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer 'status of the data, thus if that field is locked in VIEW mode, 1=fixed parameter
    '                                                                                           2=data is protected and cannot be edited (calculated)

    Private mvarSpecialConditionOptions As Dictionary(Of GlobalDeclarations.SpecCondEnum, String)

    ''' <summary>
    ''' Copies each valve setting group whose row is ticked in column 1 of the grid from SourceJct's
    ''' control valve into this one. Returns True if any transient data item was refused for a unit
    ''' or loss-model mismatch and an error message was added to the parent junction. Every other
    ''' ticked group is still copied, so True does not mean nothing changed.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean

        ' In EXE mode a failing statement is skipped and the loop carries on, so a bad source
        ' array can leave a partly copied valve with no error reported.
        If EXE_Mode = True Then On Error Resume Next

        Dim LossIn As String, LossFromTable As String

        Dim i, IndexNum As Integer
        Dim SourceCV As ControlValve
        SourceCV = SourceJct.JControlValve
        ' Stays False unless a mismatch branch below sets it. A clean copy and an empty selection
        ' both return False.
        CopyJctTypeDataFromGrid = False

        ' Every grid row is scanned. Rows are matched by their RowData item, not by position, and
        ' a checked row whose RowData matches no case is skipped.
        For i = 0 To GEGrid.Rows - 1
            If GEGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                Select Case GEGrid.RowData(i)
                    Case jctctrlvlvlistItems.jctctrlvlvlistApplyRateLimits 'apply rate limits
                        NumberofRateDataPoints = SourceCV.NumberofRateDataPoints
                        ' Arrays are sized 0 to NumberofRateDataPoints and slot 0 is left unused.
                        ' For example, 3 points gives four elements and indexes 1 to 3 are filled.
                        ' With 0 points each array holds only the unused slot and the loop below
                        ' does not run.
                        ReDim FromRatePercent(NumberofRateDataPoints)
                        ReDim ToRatePercent(NumberofRateDataPoints)
                        ReDim MaxUserClosingRate(NumberofRateDataPoints)
                        ReDim MaxUserOpeningRate(NumberofRateDataPoints)
                        For IndexNum = 1 To SourceCV.NumberofRateDataPoints
                            FromRatePercent(IndexNum) = SourceCV.FromRatePercent(IndexNum)
                            ToRatePercent(IndexNum) = SourceCV.ToRatePercent(IndexNum)
                            MaxUserClosingRate(IndexNum) = SourceCV.MaxUserClosingRate(IndexNum)
                            MaxUserOpeningRate(IndexNum) = SourceCV.MaxUserOpeningRate(IndexNum)
                        Next IndexNum
                        ApplyClosingRate = SourceCV.ApplyClosingRate
                        ApplyOpeningRate = SourceCV.ApplyOpeningRate
                    ' Valve type and control setting are copied as one group, because the setpoint
                    ' value and units only make sense for the valve and control type they were
                    ' entered with.
                    Case jctctrlvlvlistItems.jctctrlvlvlistValveType, jctctrlvlvlistItems.jctctrlvlvListControlSetting 'Valve Type, Control Type, Stagnation, Control Setting
                        ValveType = SourceCV.ValveType
                        ControlType = SourceCV.ControlType
                        Stagnation = SourceCV.Stagnation
                        ControlValue = SourceCV.ControlValue
                        ControlUnits = SourceCV.ControlUnits

                    Case jctctrlvlvlistItems.jctctrlvlvlistRemoteJct 'remote setpoint jct selections
                        RemoteJct = SourceCV.RemoteJct
                        RemoteJctInOut = SourceCV.RemoteJctInOut
                    Case jctctrlvlvlistItems.jctctrlvlvlistAlwaysControl 'always control
                        AlwaysControl = SourceCV.AlwaysControl
                    Case jctctrlvlvlistItems.jctctrlvlvlistCloseType 'valve close actions
                        UseDefaultFailureAction = SourceCV.UseDefaultFailureAction
                        FailureActionInlet = SourceCV.FailureActionInlet
                        FailureActionOutlet = SourceCV.FailureActionOutlet
                        ' Runs after the source failure actions are in place, so it works on the
                        ' copied values.
                        SetDefaultFailureActions()
                    Case jctctrlvlvlistItems.jctctrlvlvlistFullOpenLoss 'loss type and coefficient
                        LossType = SourceCV.LossType
                        CvKvFromTable = SourceCV.CvKvFromTable
                        FullOpenLoss = SourceCV.FullOpenLoss
                    Case jctctrlvlvlistItems.jctctrlvlvlistFullOpenXt 'full open Xt value (percent in/out)
                        FullOpenXt = SourceCV.FullOpenXt
                    Case jctctrlvlvlistItems.jctctrlvlvlistOpenPct 'pct open data
                        ' Old percent-open data is cleared first, so the copied profile replaces
                        ' it rather than merging into it.
                        Call ClearAllOpenPctData(False)
                        'just copy the grid data to the current junction
                        mvarOpenPctInfo.CopyMeFrom(SourceCV.OpenPctInfo)
                        OpenPctProfile = SourceCV.OpenPctProfile
                        ' LossType is this valve's current value. It may already have been
                        ' overwritten by the loss row earlier in this same loop, so the grid's row
                        ' order decides which loss model the 100 percent lookup follows.
                        Select Case LossType
                            Case 0, 7 'the loss is constant
                                'extract the fully open Loss value at 100%
                                If CvKvFromTable <> 0 Then
                                    FullOpenLoss = OpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0)
                                End If
                        End Select
                    Case jctctrlvlvlistItems.jctctrlvlvlistFirstTransientData 'opening transient data
                        ' ControlUnits may already hold the source's units if the valve type or
                        ' control setting row came earlier in the grid. Data in "Percent" is
                        ' always accepted whatever the setpoint units are.
                        If ControlUnits <> SourceCV.TransientData(0).YUnits(1) And SourceCV.TransientData(0).YUnits(1) <> "Percent" Then
                            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & SourceCV.TransientData(0).YUnits(1) & ") do not match original Control Setpoint units (" & ControlUnits & ").")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Valve Type and Control Setpoint units")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Control Valve Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Control Type and Setpoint")
                            ' Nothing from the source opening data is copied on a mismatch. The
                            ' messages tell the user to align the setpoint units first.
                            CopyJctTypeDataFromGrid = True
                        Else
                            ClearAllTransientData(0, False)
                            TransientData(0).CopyMeFrom(SourceCV.TransientData(0))
                            'use the TypeData1 and 2's property of DataOrigins
                            PctDependentValues = SourceCV.PctDependentValues
                            ' These two values go with the transient table, so they are copied
                            ' only when the table itself is accepted.
                            TransientParameter_Cv = SourceCV.TransientParameter_Cv
                        End If

                    Case jctctrlvlvlistItems.jctctrlvlvlistSecondTransientData 'closing transient data
                        If ControlUnits <> SourceCV.TransientData(1).YUnits(1) And SourceCV.TransientData(1).YUnits(1) <> "Percent" Then
                            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & SourceCV.TransientData(1).YUnits(1) & ") do not match original Control Setpoint units (" & ControlUnits & ").")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Valve Type and Control Setpoint units")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Control Valve Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Control Type and Setpoint")
                            CopyJctTypeDataFromGrid = True
                        Else
                            ClearAllTransientData(1, False)
                            TransientData(1).CopyMeFrom(SourceCV.TransientData(1))
                            'use the TypeData1 and 2's property of DataOrigins
                            PctDependentValues = SourceCV.PctDependentValues
                            TransientParameter_Cv = SourceCV.TransientParameter_Cv
                        End If
                    Case jctctrlvlvlistItems.jctctrlvlvlistOpenTransientData 'fail open transient data
                        ' Unlike the opening and closing data, failure transients are checked
                        ' against the loss model rather than the setpoint units. Percent data
                        ' still passes whatever the loss model is.
                        If LossType <> SourceCV.LossType And SourceCV.TransientData(2).YUnits(1) <> "Percent" Then
                            If LossType = 0 Then
                                LossIn = "Cv Constant"
                            ElseIf LossType = 1 Then
                                LossIn = "K Constant"
                            End If
                            If SourceCV.LossType = 0 Then
                                LossFromTable = "Cv Constant"
                            ElseIf SourceCV.LossType = 1 Then
                                LossFromTable = "K Constant"
                            End If
                            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New Failure Transient Loss Model (" & LossFromTable & ") does not match original Valve Loss Model (" & LossIn & ").")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the Failure Transient Loss Model for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Valve Loss Model")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Control Valve Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Loss Model.")
                            CopyJctTypeDataFromGrid = True
                        Else
                            ClearAllTransientData(2, False)
                            mvarTransientData(2).CopyMeFrom(SourceCV.TransientData(2))
                            'use the TypeData1 and 2's property of DataOrigins
                            PctDependentValuesFailure = SourceCV.PctDependentValuesFailure
                        End If


                    Case jctctrlvlvlistItems.jctctrlvlvlistCloseTransientData 'fail closed tranient data
                        If LossType <> SourceCV.LossType And SourceCV.TransientData(1).YUnits(1) <> "Percent" Then
                            If LossType = 0 Then
                                LossIn = "Cv Constant"
                            ElseIf LossType = 1 Then
                                LossIn = "K Constant"
                            End If
                            If SourceCV.LossType = 0 Then
                                LossFromTable = "Cv Constant"
                            ElseIf SourceCV.LossType = 1 Then
                                LossFromTable = "K Constant"
                            End If
                            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New Failure Transient Loss Model (" & LossFromTable & ") does not match original Valve Loss Model (" & LossIn & ").")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the Failure Transient Loss Model for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Valve Loss Model")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Control Valve Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Loss Model.")
                            CopyJctTypeDataFromGrid = True
                        Else
                            ClearAllTransientData(1, False)
                            mvarTransientData(1).CopyMeFrom(SourceCV.TransientData(1))
                            'use the TypeData1 and 2's property of DataOrigins
                            PctDependentValuesFailure = SourceCV.PctDependentValuesFailure
                        End If

                    Case jctctrlvlvlistItems.jctctrlvlvlistOverrideInfo 'override info
                        ' A source with no override resets this valve to the no-override defaults.
                        ' OverrideAtSteady is not reset here.
                        If SourceCV.OverrideFunction = GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionNone Then
                            OverrideFunction = GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionNone
                            OverrideType = ComponentData.ParameterData.PressureType
                            ' Uses this valve's Stagnation, which reflects the source only if the
                            ' control setting row was also ticked and processed first.
                            OverrideStagnation = Stagnation
                            OverrideValue = 0
                            OverrideUnits = "None"
                        End If
                        ' Selected by this valve's ValveType, which may already have been copied
                        ' in this loop. A source override function that this type does not accept
                        ' is ignored and the current override stays. Valve types other than 0, 1
                        ' and 2 never take the source override.
                        Select Case ValveType
                            Case 0 'Pr Reg
                                If SourceCV.OverrideFunction = GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure Or SourceCV.OverrideFunction = _
                                GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionHighFlow Then
                                    OverrideFunction = SourceCV.OverrideFunction
                                    OverrideType = SourceCV.OverrideType
                                    OverrideStagnation = SourceCV.OverrideStagnation
                                    OverrideValue = SourceCV.OverrideValue
                                    OverrideUnits = SourceCV.OverrideUnits
                                    OverrideAtSteady = SourceCV.OverrideAtSteady
                                End If
                            Case 1 'Flow Reg
                                If SourceCV.OverrideFunction = GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure Or SourceCV.OverrideFunction = _
                                GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionHighFlow Then
                                    OverrideFunction = SourceCV.OverrideFunction
                                    OverrideType = SourceCV.OverrideType
                                    OverrideStagnation = SourceCV.OverrideStagnation
                                    OverrideValue = SourceCV.OverrideValue
                                    OverrideUnits = SourceCV.OverrideUnits
                                    OverrideAtSteady = SourceCV.OverrideAtSteady
                                End If
                            Case 2 'Back Pressure
                                If SourceCV.OverrideFunction = GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure Or SourceCV.OverrideFunction = _
                                GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure Then
                                    OverrideFunction = SourceCV.OverrideFunction
                                    OverrideType = SourceCV.OverrideType
                                    OverrideStagnation = SourceCV.OverrideStagnation
                                    OverrideValue = SourceCV.OverrideValue
                                    OverrideUnits = SourceCV.OverrideUnits
                                    OverrideAtSteady = SourceCV.OverrideAtSteady
                                End If
                        End Select

                    Case jctctrlvlvlistItems.jctctrlvlvlistTransientSpecialCondition 'special condition
                        TransientSpecialCondition = SourceCV.TransientSpecialCondition
                    Case jctctrlvlvlistItems.jctctrlvlvlistRepeatTransient 'Repeat transient
                        ' Both repeat flags are copied together. Index 0 is for transient #1 and
                        ' index 1 is for transient #2.
                        RepeatTransient(0) = SourceCV.RepeatTransient(0)
                        RepeatTransient(1) = SourceCV.RepeatTransient(1)
                    Case jctctrlvlvlistItems.jctctrlvlvlistAbsoluteTime 'Transient is relative or Absolute
                        AbsoluteTime = SourceCV.AbsoluteTime
                    'Event Generation
                    Case jctctrlvlvlistItems.jctctrlvlvlistFirstEvent
                        ' Event slot 0 is copied field by field. The object index arrays for
                        ' events are not copied here.
                        EventParameter(0) = SourceCV.EventParameter(0)
                        EventOperator(0) = SourceCV.EventOperator(0)
                        EventValue(0) = SourceCV.EventValue(0)
                        EventValueUnits(0) = SourceCV.EventValueUnits(0)
                        EventFirstLocation(0) = SourceCV.EventFirstLocation(0)
                        EventFirstObject(0) = SourceCV.EventFirstObject(0)
                        EventSecondLocation(0) = SourceCV.EventSecondLocation(0)
                        EventSecondObject(0) = SourceCV.EventSecondObject(0)
                    Case jctctrlvlvlistItems.jctctrlvlvlistSecondEvent
                        EventParameter(1) = SourceCV.EventParameter(1)
                        EventOperator(1) = SourceCV.EventOperator(1)
                        EventValue(1) = SourceCV.EventValue(1)
                        EventValueUnits(1) = SourceCV.EventValueUnits(1)
                        EventFirstLocation(1) = SourceCV.EventFirstLocation(1)
                        EventFirstObject(1) = SourceCV.EventFirstObject(1)
                        EventSecondLocation(1) = SourceCV.EventSecondLocation(1)
                        EventSecondObject(1) = SourceCV.EventSecondObject(1)
                        'End of Event Generation
                    Case jctctrlvlvlistItems.jctctrlvlvlistOptFlag
                        OptimizeFlag = SourceCV.OptimizeFlag
                End Select
            End If
        Next i

        ' Only clears the local reference. The source junction's valve is not affected.
        SourceCV = Nothing
    End Function

    ''' <summary>
    ''' Searches the constraint names at indexes 1 to mvarNumConstraints and stops at the first
    ''' exact match, so when names repeat the lowest index wins. ConstraintIndex is written only
    ''' when a match is found. With no constraints, or no match, it returns False and
    ''' ConstraintIndex keeps the value the caller passed in.
    ''' </summary>
    Public Function FindConstraint(ByRef ConstraintName As String, _
                                   Optional ByRef ConstraintIndex As Integer = 0) As Boolean
        If EXE_Mode = True Then On Error Resume Next
        Dim i As Integer
        FindConstraint = False
        For i = 1 To mvarNumConstraints
            If mvarConstraintName(i) = ConstraintName Then
                FindConstraint = True : ConstraintIndex = i : Exit For
            End If
        Next i
    End Function

    ''' <summary>
    ''' Picks the unit family for the control setpoint. valveTypeIn comes from the caller, so a
    ''' candidate valve type can be tested, but ControlType is always read from this valve. For
    ''' example, valveTypeIn 2 with ControlType 1 gives 5, valveTypeIn 0 with ControlType 2 gives 0.
    ''' </summary>
    Private Function GetContolUnitFamily(ByVal valveTypeIn As Integer) As Integer
        ' Valve type 2 (Backpressure) has its own pair of families. Inside each branch,
        ' ControlType 1 (Flow) is the only control type that changes the result.
        If valveTypeIn = 2 Then
            If ControlType = 1 Then Return 5
            Return 4
        Else
            If ControlType = 1 Then Return 6
            Return 0
        End If
    End Function


End Class
