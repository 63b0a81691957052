' Prepares a control valve's solver-side values before a transient run and checks the transient
' input against the steady input. SetupOverrideData converts the override setpoint into solver
' units. SetupTransientData reads the converged pipe results at the parent junction to seed the
' last flow and last Cv, chooses the starting transient state, failure actions, static multiplier,
' control setpoint and fully-open Cv, then resets the table indexes. SteadyTransientConsistent
' compares the transient tables with the steady setpoint and override and builds a bulleted
' message. TransferSolverValuesToUser swaps ControlValue for a solver-derived value and keeps the
' old one so a later reset call can restore it.
Option Strict Off
Option Explicit On

Partial Friend Class ControlValve

    'dynamic variables

    'valve type variables

    'valve transient variables

    'control override variables

    Public Sub SetupOverrideData()
        Dim ElevCompIndex As Integer

        ' Without override units the solver override is zeroed and the method stops, so no
        ' elevation, ambient or density work is done.
        If Not CommonStrings.UnitsExist(OverrideUnits) Then
            OverrideControlSolver = 0.0#
            Exit Sub
        Else
            ' OverrideType 0 is treated as a length (head) and converted with Convert_To_Feet,
            ' while type 1 goes through ConvertPressure; for flow, type 0 is volumetric and type 1
            ' is mass.
            Select Case OverrideFunction
                Case GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure
                    Select Case OverrideType
                        Case 0
                            OverrideControlSolver = OverrideValue * Units_Mod.Convert_To_Feet(OverrideUnits)
                            ' When VariableGExists is false, the head is turned into pressure:
                            ' subtract the outlet elevation (index 2), scale by the outlet pipe's
                            ' HToP, then add ambient pressure at that elevation. For example, head
                            ' 100, elevation 20, HToP 0.5 and ambient 14 give (100 - 20) * 0.5 +
                            ' 14 = 54. When it is true, the value stays as head.
                            If Not ComponentData.SystemData.VariableGExists Then
                                ElevCompIndex = GlobalDeclarations.JctObj(ParentJctIndex).PipeIndex(2)
                                OverrideControlSolver = (OverrideControlSolver - GlobalDeclarations.JctObj(ParentJctIndex).JctElevation(2)) * GlobalDeclarations.PipeObj(ElevCompIndex).HToP + SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(ParentJctIndex).JctElevation(2), 0)
                            End If
                        Case 1
                            OverrideControlSolver = Units_Mod.ConvertPressure(OverrideValue, OverrideUnits, "", -1)
                    End Select
                Case GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure
                    Select Case OverrideType
                        Case 0
                            OverrideControlSolver = OverrideValue * Units_Mod.Convert_To_Feet(OverrideUnits)
                            ' Same conversion as the high-outlet case, but on the inlet side:
                            ' elevation index 1 and the pipe at index 1.
                            If Not ComponentData.SystemData.VariableGExists Then
                                ElevCompIndex = GlobalDeclarations.JctObj(ParentJctIndex).PipeIndex(1)
                                OverrideControlSolver = (OverrideControlSolver - GlobalDeclarations.JctObj(ParentJctIndex).JctElevation(1)) * GlobalDeclarations.PipeObj(ElevCompIndex).HToP + SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(ParentJctIndex).JctElevation(1), 0)
                            End If
                        Case 1
                            OverrideControlSolver = Units_Mod.ConvertPressure(OverrideValue, OverrideUnits, "", -1)
                    End Select
                Case GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionHighFlow
                    Select Case OverrideType
                        Case 0
                            ' The junction density is refreshed here and stays stored on the
                            ' junction, and the volumetric setpoint is multiplied by it to give a
                            ' mass rate.
                            GlobalDeclarations.JctObj(ParentJctIndex).rho = Solver3.AvgRhoAtJct(ParentJctIndex)
                            OverrideControlSolver = OverrideValue * Units_Mod.Convert_To_CFS(OverrideUnits) * GlobalDeclarations.JctObj(ParentJctIndex).rho
                        Case 1
                            OverrideControlSolver = OverrideValue * Units_Mod.Convert_To_lbm_s(OverrideUnits, -1, -1)
                    End Select
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Must run after a steady solution exists, because it reads OutputFlowPipe, OutputPressureStag
    ''' and rho from both pipes at the parent junction. Pipe index 1 is taken as upstream and index
    ''' 2 as downstream.
    ''' </summary>
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
        Dim I As Integer, Ipipe_1, Ipipe_2 As Integer
        Dim TempVar As Single
        Dim Cv_Temp As Single, DpTempVar As Single
        Dim PsTemp_1 As Single, PsTemp_2 As Single
        Dim PAmbient As Single

        ' assume the pipe 1 is at the upstream end of the valve and pipe 2 is downstream.
        ' Calculate the "Last Flow" and Last CV for transient start conditions.
        Ipipe_1 = JctObj(ParentJctIndex).PipeIndex(1)
        With PipeObj(Ipipe_1)
            ' Cv_Temp is the upstream flow divided by that pipe's density and a fixed constant. It
            ' is not yet a Cv; it is divided by the square-rooted pressure term below. LastFlow
            ' keeps the raw pipe flow.
            Cv_Temp = .OutputFlowPipe / .rho / 0.0022280100000000003
            LastFlow = .OutputFlowPipe
            ' The inlet pipe is read at its end 2 and the outlet pipe at its end 1, so both
            ' pressures are taken at the ends that touch the valve.
            PsTemp_1 = .OutputPressureStag(2)
        End With

        Ipipe_2 = JctObj(ParentJctIndex).PipeIndex(2)
        With PipeObj(Ipipe_2)
            PsTemp_2 = PipeObj(Ipipe_2).OutputPressureStag(1)
        End With

        'DP stagnation
        DpTempVar = PsTemp_1 - (PsTemp_2 + SolveMod.DP_JctHydro(ParentJctIndex))

        ' The drop DpTempVar adds the junction's hydrostatic term to the outlet stagnation
        ' pressure. LastCv starts at -1 and keeps that value in the active and special-condition
        ' cases whenever the drop is not positive, so the square root is never taken of zero or a
        ' negative number.
        LastCv = -1.0#
        Select Case JctObj(ParentJctIndex).ModelStatus

            Case modelstatusActiveInlet
                TransientState = TransientStateEnum.TransientActiveInlet
                ' For example, Cv_Temp 10 and DpTempVar * 62.375 / rho equal to 4 give LastCv = 10
                ' / 2 = 5.
                If DpTempVar > 0.0# Then LastCv = Cv_Temp / CommonNumbers.Sqrt(DpTempVar * 62.375# / JctObj(ParentJctIndex).rho)

            ' Both closed states start with zero Cv.
            Case modelstatusClosed, modelstatusClosedOutlet
                TransientState = TransientStateEnum.TransientClosed
                LastCv = 0.0#

            ' Flow-match states start as active-inlet with zero Cv. FlowJct is set from the
            ' control setpoint only for flow-control valves, but missing control units zero
            ' FlowJct for every valve type.
            Case modelstatusFlowMatchInlet, modelstatusFlowMatchOutlet
                TransientState = TransientStateEnum.TransientActiveInlet
                LastCv = 0.0#
                If CommonStrings.UnitsExist(ControlUnits) Then
                    If ValveType = ValveTypeEnum.ValveTypeFlowControl Then
                        If ControlType = 0 Then
                            JctObj(ParentJctIndex).FlowJct = Solver3.AvgRhoAtJct(ParentJctIndex) * ControlValue * Units_Mod.Convert_To_CFS(ControlUnits)
                        Else
                            JctObj(ParentJctIndex).FlowJct = ControlValue * Units_Mod.Convert_To_lbm_s(ControlUnits, -1, -1)
                        End If
                    End If
                Else
                    JctObj(ParentJctIndex).FlowJct = 0.0#
                End If

            ' Special-condition states start as active-outlet and get a Cv from the steady drop
            ' like the active-inlet case. They also get the same FlowJct handling as the
            ' flow-match case.
            Case modelstatusSpecialCondition, modelstatusSpecialConditionOutlet
                TransientState = TransientStateEnum.TransientActiveOutlet
                If DpTempVar > 0.0# Then LastCv = Cv_Temp / CommonNumbers.Sqrt(DpTempVar * 62.375# / JctObj(ParentJctIndex).rho)
                If CommonStrings.UnitsExist(ControlUnits) Then
                    If ValveType = ValveTypeEnum.ValveTypeFlowControl Then
                        If ControlType = 0 Then
                            JctObj(ParentJctIndex).FlowJct = Solver3.AvgRhoAtJct(ParentJctIndex) * ControlValue * Units_Mod.Convert_To_CFS(ControlUnits)
                        Else
                            JctObj(ParentJctIndex).FlowJct = ControlValue * Units_Mod.Convert_To_lbm_s(ControlUnits, -1, -1)
                        End If
                    End If
                Else
                    JctObj(ParentJctIndex).FlowJct = 0.0#
                End If
        End Select

        ' pick start time and see if there are any transients
        TransientStartTime = 0.0#

        ' A TransientSpecialCondition of 1 or more disables the main table (index 0) whatever its
        ' data. The closing and opening tables (indexes 1 and 2) are still checked.
        If TransientSpecialCondition >= 1 Then
            TransientExists = False
        Else
            TransientExists = mvarTransientData(0).YDataVaries(1)
        End If
        TransientExistsClosing = mvarTransientData(1).YDataVaries(1)
        TransientExistsOpening = mvarTransientData(2).YDataVaries(1)

        ' special conditions
        Select Case JctObj(ParentJctIndex).ModelStatus
            ' This second pass can override the state chosen above. A closed junction is locked
            ' when a transient special condition applies or the main table has no points. The
            ' Outlet variants of these statuses are not listed here, so they keep their earlier
            ' state.
            Case modelstatusClosed
                If TransientSpecialCondition >= 1 Or mvarTransientData(0).NumDataPoints = 0 Then
                    TransientState = TransientStateEnum.TransientClosedLocked
                End If

            Case modelstatusSpecialCondition
                If TransientSpecialCondition >= 1 Or mvarTransientData(0).NumDataPoints = 0 Then
                    ' Only fixed-flow and open special conditions change the state. Any other
                    ' special condition keeps the active-outlet state set earlier.
                    Select Case JctObj(ParentJctIndex).SpecialCondition
                        Case SpecialConditionEnum.specialConditionFixedFlow
                            TransientState = TransientStateEnum.TransientActiveOutlet
                        Case SpecialConditionEnum.specialConditionOpen
                            TransientState = TransientStateEnum.TransientSpecialConditionAfterOpen
                    End Select
                End If

        End Select

        'vars for solver
        Select Case ValveType
            ' Sustain-inlet and sustain-outlet valves get opposite failure actions at the inlet
            ' and outlet. The pressure-drop type is not listed, so its failure actions keep
            ' whatever values they held before.
            Case ValveTypeEnum.ValveTypeSustainInlet
                FailureActionInletSolver = FailureTypeEnum.FailureTypeClosed
                FailureActionOutletSolver = FailureTypeEnum.FailureTypeOpen
            Case ValveTypeEnum.ValveTypeSustainOutlet
                FailureActionInletSolver = FailureTypeEnum.FailureTypeOpen
                FailureActionOutletSolver = FailureTypeEnum.FailureTypeClosed
            Case ValveTypeEnum.ValveTypeFlowControl
                FailureActionInletSolver = FailureTypeEnum.FailureTypeClosed 'not relevant
                FailureActionOutletSolver = FailureTypeEnum.FailureTypeClosed 'not relevant
        End Select
        ' With Stagnation at 0 no static correction is applied. Otherwise the multiplier is 1 / (2
        ' * rho * A^2) times a constant, using the downstream pipe for sustain-inlet valves and
        ' the upstream pipe for all other types. For example, rho 2 and A 0.5 give 1 / (2 * 2 *
        ' 0.25) = 1 before the constant.
        If Stagnation = 0 Then
            StaticMultiplier = 0.0!
        Else
            Dim pipeindex As Integer

            If ValveType = ValveTypeEnum.ValveTypeSustainInlet Then
                pipeindex = JctObj(ParentJctIndex).PipeIndex(2)
            Else
                pipeindex = JctObj(ParentJctIndex).PipeIndex(1)
            End If

            ' The area uses the solver-reduced diameter, so it matches the area used by the solver
            ' rather than the nominal one.
            StaticMultiplier = (1 / (2 * PipeObj(pipeindex).rho * (PipeObj(pipeindex).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)) ^ 2)) _
                * 0.0002158399718807119

        End If
        Select Case ValveType
            Case ValveTypeEnum.ValveTypeSustainInlet 'control inlet pressure
                Select Case ControlType
                    Case 0
                        ' Head setpoints follow the same elevation-to-pressure rule as the
                        ' override, on the downstream side for sustain-inlet. Pressure setpoints,
                        ' unlike the override, pass the local ambient pressure to ConvertPressure
                        ' instead of -1.
                        PressureControlSolver = ControlValue * Units_Mod.Convert_To_Feet(ControlUnits)
                        If Not ComponentData.SystemData.VariableGExists Then
                            ' elevation head not converted to pressure, so convert it
                            I = JctObj(ParentJctIndex).PipeIndex(2)
                            PressureControlSolver = (PressureControlSolver - JctObj(ParentJctIndex).JctElevation(2)) * PipeObj(I).HToP + SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                        End If
                    Case 1
                        PAmbient = SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                        PressureControlSolver = Units_Mod.ConvertPressure(ControlValue, ControlUnits, "", PAmbient)
                End Select
            Case ValveTypeEnum.ValveTypeSustainOutlet ' control outlet pressure
                Select Case ControlType
                    Case 0
                        ' Sustain-outlet mirrors the sustain-inlet branch on the upstream side
                        ' (index 1).
                        PressureControlSolver = ControlValue * Units_Mod.Convert_To_Feet(ControlUnits)
                        If Not ComponentData.SystemData.VariableGExists Then
                            ' elevation head not converted to pressure, so convert it
                            I = JctObj(ParentJctIndex).PipeIndex(1)
                            PressureControlSolver = (PressureControlSolver - JctObj(ParentJctIndex).JctElevation(1)) * PipeObj(I).HToP + SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                        End If
                    Case 1
                        PAmbient = SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                        PressureControlSolver = Units_Mod.ConvertPressure(ControlValue, ControlUnits, "", PAmbient)
                End Select
            Case ValveTypeEnum.ValveTypeFlowControl
                Select Case ControlType
                    Case 0
                        ' Uses the density already stored on the junction, which is not refreshed
                        ' here. It may have been set by SetupOverrideData or the flow-match
                        ' branches above, so its value depends on which of those ran earlier.
                        FlowControlSolver = ControlValue * Units_Mod.Convert_To_CFS(ControlUnits) * JctObj(ParentJctIndex).rho
                    Case 1
                        FlowControlSolver = ControlValue * Units_Mod.Convert_To_lbm_s(ControlUnits, -1, -1)
                End Select
                ' A solver special condition of 1 forces the flow setpoint to zero whatever
                ' ControlValue holds.
                If JctObj(ParentJctIndex).SpecialConditionSolver = 1 Then FlowControlSolver = 0.0#
            Case ValveTypeEnum.ValveTypePressureDrop
                Select Case ControlType
                    Case 0
                        ' A head drop is scaled by the junction density and a constant with no
                        ' elevation or ambient term added. Pressure drops are converted with -1 as
                        ' the ambient argument.
                        PressureControlSolver = ControlValue * Units_Mod.Convert_To_Feet(ControlUnits) * JctObj(ParentJctIndex).rho * 0.0069444438888889
                    Case 1
                        PressureControlSolver = Units_Mod.ConvertPressure(ControlValue, ControlUnits, "", -1)
                End Select
        End Select

        ' LossType 0 is a Cv and 7 is a Kv converted through Kv_To_Cv. When CvKvFromTable is
        ' non-zero, the value is read from the open-percent table at 100. LossType 1 is a K factor
        ' converted using the upstream pipe. Other loss types leave FullyOpenCV unchanged.
        Select Case LossType
            Case 0
                If CvKvFromTable = 0 Then
                    FullyOpenCV = FullOpenLoss
                Else
                    FullyOpenCV = OpenPctInfo.GetInterpolatedValue(100.0!, 1, True, False, 0)
                End If
            Case 7 'Kv
                If CvKvFromTable = 0 Then
                    FullyOpenCV = Units_Mod.Kv_To_Cv(FullOpenLoss)
                Else
                    FullyOpenCV = Units_Mod.Kv_To_Cv(OpenPctInfo.GetInterpolatedValue(100.0!, 1, True, False, 0))
                End If

            Case 1
                Ipipe_1 = JctObj(ParentJctIndex).PipeIndex(1)
                TempVar = FullOpenLoss
                ' A zero K yields -1, which the design-factor step below skips.
                If TempVar = 0.0# Then
                    FullyOpenCV = -1
                Else
                    FullyOpenCV = Solver3.Cv_From_K_Fathom(Ipipe_1, TempVar, GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                End If
        End Select

        'account for the design multiplier
        If FullyOpenCV >= 0 Then
            ' Dividing by the square root of DesignFactor means a factor of 4 halves the Cv. For
            ' example, 20 becomes 10.
            FullyOpenCV = FullyOpenCV / (JctObj(ParentJctIndex).DesignFactor ^ 0.5)
        End If

        'set start indexes to their starting values
        StartIndexOpening = 0
        ' All three table cursors return to the first point, so interpolation during the run
        ' starts from the beginning of each table.
        StartIndexClosing = 0
        StartIndex = 0

    End Sub

    ''' <summary>
    ''' Returns True when the transient can run. Otherwise it returns False with ErrorMessage
    ''' holding a bulleted list of problems. The early returns for hidden transient features and
    ''' steady analysis leave ErrorMessage untouched, while later returns clear it first.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As JunctionCommon, ByRef ErrorMessage As String, _
        Optional ReturnIssuesOnly As Boolean = False) As Boolean
        Dim UseControlValveOverridesTemp As Boolean
        Dim cvdisplay As String = Nothing, PresDisplay As String = Nothing, Notice As String = Nothing

        If ComponentData.ShowTransientFeatures = False Then Return True

        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then
            Return True
        End If

        ErrorMessage = ""

        Dim Problems As New List(Of String) 'in order to put them into a comprehensive list

        Dim TransientExists As Boolean

        ' This problem is recorded first, but the special-condition return below discards it for
        ' closed, fixed-flow and open junctions.
        If AlwaysControl = True Then
            Problems.Add("The Setpoint Not Achievable Action 'Always Control During Steady-State' is not relevant for transient models and cannot be used.")
        End If

        'no special conditions (select statement below) can have a steady mismatch
        Select Case ParentObj.SpecialCondition
            Case SpecialConditionEnum.specialConditionClosed, SpecialConditionEnum.specialConditionFixedFlow, SpecialConditionEnum.specialConditionOpen
                Return True
        End Select

        ' This local flag shadows the class member and checks only whether the main table has
        ' points, not whether its values vary.
        TransientExists = Me(0).NumDataPoints > 0
        If TransientSpecialCondition = 0 AndAlso TransientExists Then

            Dim PctDependent As Boolean = (PctDependentValues = 1)

            If GlobalDeclarations.UseControlValveOverrides Then UseControlValveOverridesTemp = True

            Dim ControlValueTemp As Single = ControlValue
            Dim ControlUnitsTemp As String = ControlUnits
            ' In Cv/Kv mode the steady and transient units are both set to the Cv/Kv label, and
            ' the value checks further down are skipped entirely.
            Dim CvParameter As Boolean = (TransientParameter_Cv = 1)
            Dim TransientUnitsTemp As String

            If CvParameter Then

                Select Case LossType
                    Case 7 'Kv
                        cvdisplay = "Kv"
                    Case Else
                        cvdisplay = "Cv"
                End Select

                ControlUnitsTemp = cvdisplay
                TransientUnitsTemp = ControlUnitsTemp

            Else

                ' ValveType values 0 to 3 select the label used in messages. Any other value
                ' leaves cvdisplay as Nothing.
                Select Case ValveType
                    Case 0, 1
                        cvdisplay = "control pressure/head"
                    Case 2
                        cvdisplay = "control flow"
                    Case 3
                        cvdisplay = "control pressure/head drop"
                End Select

                'get Yunits from table just in case not preferred units
                TransientUnitsTemp = Me(0).YUnits(1)
                ' Column 1 of the main table holds the control value and column 2 the override
                ' value. Each column's units are read from the table itself so mismatches with the
                ' steady units can be reported.
                PresDisplay = Me(0).YUnits(2)

            End If

            Dim OverrideValueTemp As Single = OverrideValue
            Dim OverrideUnitsTemp As String = OverrideUnits
            Dim OverrideParameter As String = "override setpoint"

            ' Only AbsoluteTime 2 or 3 enables the repeat check on the second table.
            Dim UseControlValveOverrideValue As Boolean = (AbsoluteTime = 2 Or AbsoluteTime = 3)

            Dim TimeUnits As String = ComponentData.ParameterData.PreferredUnits(ParameterKeyEnum.Time)
            Dim PresStartTime As Single

            ' With AbsoluteTime 0 the comparison time is the simulation start converted to
            ' preferred time units. Otherwise the comparison is made at time zero.
            If AbsoluteTime = 0 Then
                PresStartTime = ComponentData.TransientControl.StartTimeSeconds * Units_Mod.Convert_From_seconds(TimeUnits)
            Else
                PresStartTime = 0.0#
            End If

            Dim InitialTime As Single
            InitialTime = Me(0).XValue(1)
            ' Note: Do not use "not Equal" because of the precision issues with single.
            Dim TimesMatch As Boolean = CommonNumbers.NearRealNumbers(InitialTime, PresStartTime, 0.999)
            ' When the table's first X value differs from the comparison time, the checked value
            ' comes from interpolation at that time. A note saying so is appended to each value
            ' problem.
            If Not TimesMatch AndAlso Not CvParameter Then
                Notice = " Note: Initial value was determined by extrapolation to " & PresStartTime.ToString() & " " & TimeUnits
                If AbsoluteTime = 0 Then
                    Notice += " (Simulation Start Time)."
                Else
                    Notice += "."
                End If
            End If

            Dim SteadyInitialY0, StartYvalue, SteadyInitialY1 As Single
            Dim SteadyInitialCV0, SteadyCVValue0, SteadyCVValue1 As Single
            Dim TransientCVInitial0, TransientCVInitial0AtSS, TransientCVEndAtTF0 As Single
            Dim TransientCVInitial1, TransientCVInitial1AtSS, TransientCVEndAtTF1 As Single

            SteadyInitialY0 = Me(0).YValue(1, 1)
            ' The start values come from interpolation at the comparison time, while the repeat
            ' checks use the first and last rows.
            StartYvalue = Me(0).GetInterpolatedValue(PresStartTime, 1, True, False, 0)
            SteadyInitialY1 = Me(0).YValue(Me(0).NumDataPoints, 1)  'last point, column 1

            SteadyInitialCV0 = Me(0).YValue(1, 2)
            SteadyCVValue0 = Me(0).GetInterpolatedValue(PresStartTime, 2, True, False, 0)
            SteadyCVValue1 = Me(0).YValue(Me(0).NumDataPoints, 2)

            TransientCVInitial0 = Me(1).YValue(1, 1)
            TransientCVInitial0AtSS = Me(1).GetInterpolatedValue(PresStartTime, 1, True, False, 0)
            TransientCVEndAtTF0 = Me(1).YValue(Me(1).NumDataPoints, 1)
            TransientCVInitial1 = Me(1).YValue(1, 2)
            TransientCVInitial1AtSS = Me(1).GetInterpolatedValue(PresStartTime, 2, True, False, 0)
            TransientCVEndAtTF1 = Me(1).YValue(Me(1).NumDataPoints, 2)

            If Not CvParameter Then
                ' now check if the transient control values match the steady values
                If PctDependent Then
                    ' Relative tables compare exactly with 100, so even 99.9% is reported.
                    ' Absolute tables below use NearRealNumbers to tolerate Single rounding.
                    If StartYvalue <> 100.0! Then Problems.Add("The transient is specified as Relative to Steady-State, so the initial transient " & cvdisplay & " (" & FormatStandard(StartYvalue, True) & "%) must equal 100%." & Notice)
                    If UseControlValveOverridesTemp AndAlso SteadyCVValue0 <> 100.0! Then Problems.Add("The transient is specified as Relative to Steady-State, so the initial transient " & OverrideParameter & " (" & FormatStandard(SteadyCVValue0, True) & "%) must equal 100%." & Notice)
                Else
                    If Not CommonNumbers.NearRealNumbers(StartYvalue, ControlValueTemp, 0.999) Then Problems.Add("The initial transient " & cvdisplay & " (" & FormatStandard(StartYvalue, True) & " " & TransientUnitsTemp & ") must equal the steady " & cvdisplay & " (" & FormatStandard(ControlValueTemp, True) & " " & ControlUnitsTemp & ")." & Notice)
                    If UseControlValveOverridesTemp AndAlso Not CommonNumbers.NearRealNumbers(SteadyCVValue0, OverrideValueTemp, 0.999) Then Problems.Add("The initial transient " & OverrideParameter & " (" & FormatStandard(SteadyCVValue0, True) & " " & PresDisplay & ") must equal the steady " & OverrideParameter & " (" & FormatStandard(OverrideValueTemp, True) & " " & OverrideUnitsTemp & ")." & Notice)
                End If
                ' unit warning -- transient units differ from steady units
                If Not PctDependent AndAlso ControlUnitsTemp <> TransientUnitsTemp Then Problems.Add("The transient " & cvdisplay & " units (" & TransientUnitsTemp & ") are not the same as the steady " & cvdisplay & " units (" & ControlUnitsTemp & ").")
                ' Unit mismatches are checked only for absolute tables, because percentages carry
                ' no units.
                If Not PctDependent Then
                    If UseControlValveOverridesTemp AndAlso OverrideUnitsTemp <> PresDisplay Then Problems.Add("The transient " & OverrideParameter & " units (" & PresDisplay & ") are not the same as the steady " & OverrideParameter & " units (" & OverrideUnitsTemp & ").")
                End If
            End If

            ' A repeating table must end where it starts, so that each cycle wraps without a step
            ' in the setpoint.
            If RepeatTransient(0) Then
                If Not CommonNumbers.NearRealNumbers(SteadyInitialY0, SteadyInitialY1, 0.999) Then Problems.Add("The first transient is set to repeat. The first " & cvdisplay & " value (" & FormatStandard(SteadyInitialY0, True) & " " & TransientUnitsTemp & ") must equal the final " & cvdisplay & " value (" & FormatStandard(SteadyInitialY1, True) & " " & TransientUnitsTemp & ").")
                If UseControlValveOverridesTemp AndAlso Not CommonNumbers.NearRealNumbers(SteadyInitialCV0, SteadyCVValue1, 0.999) Then Problems.Add("The first transient is set to repeat. The first " & OverrideParameter & " value (" & FormatStandard(SteadyInitialCV0, True) & " " & PresDisplay & ") must equal the final " & OverrideParameter & " value (" & FormatStandard(SteadyCVValue1, True) & " " & PresDisplay & ").")
            End If
            ' The second-table check reuses the main table's labels and units in its messages.
            If UseControlValveOverrideValue AndAlso RepeatTransient(1) Then
                If Not CommonNumbers.NearRealNumbers(TransientCVInitial0, TransientCVEndAtTF0, 0.999) Then Problems.Add("The second transient is set to repeat. The first " & cvdisplay & " value (" & FormatStandard(TransientCVInitial0, True) & " " & TransientUnitsTemp & ") must equal the final " & cvdisplay & " value (" & FormatStandard(TransientCVEndAtTF0, True) & " " & TransientUnitsTemp & ").")
                If UseControlValveOverridesTemp AndAlso Not CommonNumbers.NearRealNumbers(TransientCVInitial1, TransientCVEndAtTF1, 0.999) Then Problems.Add("The second transient is set to repeat. The first " & OverrideParameter & " value (" & FormatStandard(TransientCVInitial1, True) & " " & PresDisplay & ") must equal the final " & OverrideParameter & " value (" & FormatStandard(TransientCVEndAtTF1, True) & " " & PresDisplay & ").")
            End If
        End If

        ' go through and add newline for each problem
        If Problems.Count = 0 Then
            ' With no problems ErrorMessage stays empty from the clear above.
            Return True
        End If

        ' With ReturnIssuesOnly the heading and the closing question are omitted, leaving a blank
        ' line followed by the list.
        If ReturnIssuesOnly = False Then

            ErrorMessage = "Transient input has one or more inconsistencies:" & vbCrLf

        End If


        ErrorMessage += vbCrLf

        For Each Item As String In Problems
            ' Each problem is prefixed by Chr(149) and a space and followed by a blank line.
            ErrorMessage += Chr(149) & " " & Item & vbCrLf & vbCrLf
        Next

        If ReturnIssuesOnly = False Then

            ErrorMessage += vbCrLf & "The transient cannot run until these problems are addressed." & vbCrLf & "Would you like to return to the property window?"

        End If
        ' False signals that problems were found; the full message ends with a yes/no question for
        ' the caller to show.
        Return False 'because had issues

    End Function
    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, _
   Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)

        Select Case solverValueType
            Case GlobalDeclarations.solverValueTypeEnum.solverValueTypeAll, GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC

                Select Case GSCParameter
                    Case 0
                        Select Case ValveType
                        End Select
                End Select

        End Select


    End Sub
    ''' <summary>
    ''' For the All and GSC value types with GSC parameter 0, a non-reset call saves ControlValue
    ''' and replaces it with the solver value in user units; a reset call restores the saved value.
    ''' Two non-reset calls in a row overwrite the saved original with the first solver value.
    ''' </summary>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, _
                                  Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)


        Select Case solverValueType
            Case GlobalDeclarations.solverValueTypeEnum.solverValueTypeAll, GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC

                Select Case GSCParameter
                    Case 0

                        If ResetFlag = False Then
                            mvarStoredControlValue = ControlValue
                            ControlValue = GetSolverValueInUserUnits(GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                        Else
                            ControlValue = mvarStoredControlValue
                        End If
                End Select

        End Select

    End Sub
End Class
