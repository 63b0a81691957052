' Advances a transient pipe-network simulation: it prepares run-wide state, runs one time step,
' and applies control-valve and liquid-accumulator junction rules. SetupTransientInput sets the
' module-level time step (DeltaTime, DeltaTimeSingleStep), the cavitation flags, the per-object
' transient data and EventsExist before a run. SolverTransient then runs each step in a fixed
' order: connectors, then pipe interior points, then every junction boundary. It stops as soon as
' the shared TransientSolverError becomes nonzero. UpdateAllPipesAndJcts updates pipes, then tees
' and wyes, then junction partial-pipe status. The debug routines only read the PipeObj and JctObj
' arrays.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolverTransient_Mod


#If VBC_VER >= 16.0 Then



#End If

    ''' <summary>
    ''' Computes the normal setpoint (ControlValueA) and the override setpoint (ControlValueB), then
    ''' moves the valve in or out of override. msg and the valve state change only when a transition
    ''' happens; otherwise msg keeps whatever the caller passed in.
    ''' </summary>
    Private Sub CheckCVOverrideStateChange(ByRef JctIndex As Integer, ByRef CurrentTime As Single, ByRef ShowMessages As Boolean, ByRef msg As String)

        Dim JctDnPipe As Integer
        Dim JctUpPipe As Integer
        Dim JctDnPipeSection As Long
        Dim JctUpPipeSection As Long
        Dim CV As ControlValve
        Dim ControlValueA As Double
        Dim ControlValueB As Double
        Dim CVPressure As Double

        ' Fills the upstream and downstream pipe indices and their end-section indices, which
        ' every pressure and flow reading below uses.
        GetConnectingPipeSectionNums(JctIndex, JctUpPipe, JctUpPipeSection, JctDnPipe, JctDnPipeSection)

        CV = JctObj(JctIndex).JControlValve
        'Manage Control Valves
        With CV
            ' For a flow control valve, ControlType goes in the flow argument and -1 in the
            ' pressure argument; PRV and PSV valves swap these slots. The ninth argument is 1 here
            ' and 2 for the override value.
            If (.ValveType = cvFCV) Then
                ControlValueA = GetControlParameterValue(JctIndex, CurrentTime, .FlowControlSolver, .ControlType, -1, False, False, False, 1, 0)
            Else
                ControlValueA = GetControlParameterValue(JctIndex, CurrentTime, .PressureControlSolver, -1, .ControlType, False, False, False, 1, 0)
            End If
            ' A high-flow override is a flow setpoint, so it uses the same argument layout as an
            ' FCV.
            If (.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighFlow) Then
                ControlValueB = GetControlParameterValue(JctIndex, CurrentTime, .OverrideControlSolver, .OverrideType, -1, False, False, False, 2, 0)
            Else
                ControlValueB = GetControlParameterValue(JctIndex, CurrentTime, .OverrideControlSolver, -1, .OverrideType, False, False, False, 2, 0)
            End If
            ' Both states must be normal for the trip checks to run. Any other combination,
            ' including override normal but TransientState not normal, goes to the
            ' return-to-normal checks in the Else branch.
            If (.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal) And (.TransientState = cvStateNormal) Then
                'Check Override conditions
                Select Case .OverrideFunction
                    Case cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure   ' outlet pressure
                        ' OverrideStagnation = 1 compares static pressure from GetStaticPressure;
                        ' any other value compares the stagnation pressure PstagSecNew.
                        If (.OverrideStagnation = 1) Then
                            CVPressure = GetStaticPressure(JctDnPipe, JctDnPipeSection, 0, True)
                        Else
                            CVPressure = PipeObj(JctDnPipe).PstagSecNew(JctDnPipeSection)
                        End If
                        ' The comparison is strict, so a downstream pressure exactly equal to the
                        ' override setpoint does not trip the override.
                        If (CVPressure > ControlValueB) Then   'Switch to Override Function

                            .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive
                            ' All three override triggers set the same TransientState,
                            ' csFCV_TargetFlowrate_1.
                            .TransientState = csFCV_TargetFlowrate_1
                            msg = "switched to High Outlet Pressure override"
                            If ShowMessages Then JctObj(JctIndex).AddTransientMessage(BuildEventMessage(JctIndex, CurrentTime, msg), CurrentTime)
                        End If

                    Case cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure   ' inlet pressure
                        If (.OverrideStagnation = 1) Then
                            CVPressure = GetStaticPressure(JctUpPipe, JctUpPipeSection, 0, True)
                        Else
                            CVPressure = PipeObj(JctUpPipe).PstagSecNew(JctUpPipeSection)
                        End If
                        If (CVPressure < ControlValueB) Then    'Switch to Override Function

                            .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive
                            .TransientState = csFCV_TargetFlowrate_1
                            msg = "switched to Low Inlet Pressure override"
                            If ShowMessages Then JctObj(JctIndex).AddTransientMessage(BuildEventMessage(JctIndex, CurrentTime, msg), CurrentTime)
                        End If

                    Case cvoverrideFunctionEnum.cvoverrideFunctionHighFlow  ' flowrate
                        ' The flow is read at the upstream pipe's section next to the valve.
                        If (PipeObj(JctUpPipe).FlowSecNew(JctUpPipeSection) > ControlValueB) Then 'Switch to Override Function

                            .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive
                            .TransientState = csFCV_TargetFlowrate_1
                            msg = "switched to High Flowrate override"
                            If ShowMessages Then JctObj(JctIndex).AddTransientMessage(BuildEventMessage(JctIndex, CurrentTime, msg), CurrentTime)
                        End If

                End Select
            Else          'CV is operating as a control valve
                ' Return-to-normal checks compare against ControlValueA and use the Stagnation
                ' flag, not OverrideStagnation. A ValveType other than PRV, PSV or FCV leaves the
                ' state unchanged.
                Select Case .ValveType

                    Case cvPRV  'Check if PRV should come off of override
                        If (.Stagnation = 1) Then
                            CVPressure = GetStaticPressure(JctDnPipe, JctDnPipeSection, 0, True)
                        Else
                            CVPressure = PipeObj(JctDnPipe).PstagSecNew(JctDnPipeSection)
                        End If
                        ' With a PRV setpoint of 50 and a downstream pressure of 52, the valve
                        ' returns to normal PRV operation.
                        If (CVPressure > ControlValueA) Then

                            .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal
                            .TransientState = cvStateNormal
                            msg = "came off override and is functioning as a PRV"
                            If ShowMessages Then JctObj(JctIndex).AddTransientMessage(BuildEventMessage(JctIndex, CurrentTime, msg), CurrentTime)
                        End If

                    Case cvPSV  'Check if PSV should come off of override
                        If (.Stagnation = 1) Then
                            CVPressure = GetStaticPressure(JctUpPipe, JctUpPipeSection, 0, True)
                        Else
                            CVPressure = PipeObj(JctUpPipe).PstagSecNew(JctUpPipeSection)
                        End If
                        ' A PSV returns to normal once the upstream pressure drops below its
                        ' setpoint.
                        If (CVPressure < ControlValueA) Then

                            .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal
                            .TransientState = cvStateNormal
                            msg = "came off override and is functioning as a PSV"
                            If ShowMessages Then JctObj(JctIndex).AddTransientMessage(BuildEventMessage(JctIndex, CurrentTime, msg), CurrentTime)
                        End If

                    Case cvFCV
                        ' Both handled override functions use the same return test: upstream flow
                        ' above the FCV flow setpoint.
                        If (.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure) Then  'Outlet pressure override function
                            If (PipeObj(JctUpPipe).FlowSecNew(JctUpPipeSection) > ControlValueA) Then

                                .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal
                                .TransientState = cvStateNormal
                                msg = "came off override and is functioning as a FCV"
                                If ShowMessages Then JctObj(JctIndex).AddTransientMessage(BuildEventMessage(JctIndex, CurrentTime, msg), CurrentTime)
                            End If
                        ElseIf (.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure) Then ' inlet pressure override function
                            If (PipeObj(JctUpPipe).FlowSecNew(JctUpPipeSection) > ControlValueA) Then

                                .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal
                                .TransientState = cvStateNormal
                                msg = "came off override and is functioning as a FCV"
                                If ShowMessages Then JctObj(JctIndex).AddTransientMessage(BuildEventMessage(JctIndex, CurrentTime, msg), CurrentTime)
                            End If
                        End If

                End Select
            End If

        End With
    End Sub

    ''' <summary>
    ''' Builds a tab-separated table of pressure, flow and vapor volume for every pipe section. It
    ''' does nothing in EXE_Mode. The text is written only when PrintDebug is set; CreateFile
    ''' truncates debug.txt, otherwise the text is appended.
    ''' </summary>
    Private Sub dbgOutputClip(ByRef CurrentTime As Single, Optional ByRef PrintDebug As Boolean = False, Optional ByRef CreateFile As Boolean = False)
        Dim PipeIndex As Integer
        Dim SectionNum As Long
        Dim OutputText As String
        Dim FilePath As String
        Dim FileNum As Integer
        Dim SortedPipes(1) As Integer
        Dim i As Integer
        Dim NumSorted As Integer

        If EXE_Mode Then Exit Sub

        If PrintDebug Then
            FileNum = FreeFile()
            FilePath = BuildFilePath("debug.txt", 7, 0)
            If CreateFile Then
                FileOpen(FileNum, FilePath, OpenMode.Output)
            Else
                FileOpen(FileNum, FilePath, OpenMode.Append)
            End If
        End If

        ' Fills SortedPipes, so the table lists pipes in sorted order rather than by index.
        SortedObjects(objtypesEnum.objtypePipe, sortsetEnum.sortsetAll, NumSorted, SortedPipes, 0)

        OutputText = "Time=" & vbTab & CStr(CurrentTime) & vbCrLf
        OutputText &= "Pipe" & vbTab & "Parameter"
        ' The header runs to the largest section count, so pipes with fewer sections produce
        ' shorter rows.
        For SectionNum = 0 To MaxNumberOfSections()
            OutputText = OutputText & vbTab & CStr(SectionNum)
        Next SectionNum
        OutputText &= vbCrLf

        For i = 1 To MaxPipeIndex
            PipeIndex = SortedPipes(i)
            With PipeObj(PipeIndex)
                OutputText = OutputText & CStr(.Number) & vbTab & "Pressure"
                For SectionNum = 0 To .NSections
                    OutputText = OutputText & vbTab & FormattedNumber(.PStagSecNew(SectionNum), OutputData.Digits, OutputData.Digits, OutputData.Digits)
                Next SectionNum
                OutputText &= vbCrLf

                ' The first flow row always reads FlowUpSecNew. With cavitation it is labelled as
                ' the upstream flow and followed by downstream-flow and vapor-volume rows.
                If Not ModelCavitation Then
                    OutputText = OutputText & CStr(.Number) & vbTab & "MassFlow"
                Else
                    OutputText = OutputText & CStr(.Number) & vbTab & "MassFlow Up"
                End If
                For SectionNum = 0 To .NSections
                    OutputText = OutputText & vbTab & FormattedNumber(.FlowUpSecNew(SectionNum), OutputData.Digits, OutputData.Digits, OutputData.Digits)
                Next SectionNum
                OutputText &= vbCrLf

                If ModelCavitation Then
                    OutputText = OutputText & CStr(.Number) & vbTab & "MassFlow Down"
                    For SectionNum = 0 To .NSections
                        OutputText = OutputText & vbTab & FormattedNumber(.FlowDnSecNew(SectionNum), OutputData.Digits, OutputData.Digits, OutputData.Digits)
                    Next SectionNum
                    OutputText &= vbCrLf

                    OutputText = OutputText & CStr(.Number) & vbTab & "Vapor Volume"
                    For SectionNum = 0 To .NSections
                        OutputText = OutputText & vbTab & FormattedNumber(.VVSecNew(SectionNum), OutputData.Digits, OutputData.Digits, OutputData.Digits)
                    Next SectionNum
                    OutputText &= vbCrLf
                End If
            End With
        Next i

        ' The file is opened only under PrintDebug, so writing and closing are gated by the same
        ' flag.
        If PrintDebug Then
            PrintLine(FileNum, OutputText)
            FileClose(FileNum)
        End If
    End Sub

    '***************************************************************************************
    '*
    '* Procedure : SetupTransientInput
    '*
    '* This procedure handles selects the correct procedure to calculate and save
    '* the events that exist in the transient
    '***************************************************************************************
    Friend Sub SetupTransientInput(Optional ByRef ClearMessagesFlag As Boolean = True)

        Dim PipeIndex As Integer
        Dim JctIndex As Integer

        ' Resets the error flag first so that a failure from an earlier run does not stop this
        ' one.
        TransientSolverError = SolverErrorEnum.NO_ERRORS

        DeltaTimeSingleStep = SectioningData.TimeStep

        ' On a staggered grid each solution step spans two time steps: TimeStep 0.01 gives
        ' DeltaTime 0.02, while DeltaTimeSingleStep stays 0.01. Any other grid type leaves
        ' DeltaTime at its previous value.
        Select Case SectioningData.SolutionGridType
            Case SolutionGridSingle
                DeltaTime = DeltaTimeSingleStep

            Case SolutionGridStaggered
                DeltaTime = DeltaTimeSingleStep * 2.0#

        End Select
        With TransientControl

            TransientStartTimeSeconds = .StartTimeSeconds
            TransientStopTimeSeconds = .StopTimeSeconds

            ' Cavitation is modeled only when a model is selected and vapor data exists. Otherwise
            ' both flags are reset, so the setting from a previous run cannot carry over.
            If (.CavitationModel > cavitationModelEnum.cavitationModelNone) And VaporDataExists(1) Then
                ModelCavitation = True
                ActiveCavitationModel = .CavitationModel

#If VBC_VER >= 16.0 Then

                ' PSI is copied only in builds compiled with VBC_VER 16 or later.
                PSI = TransientControl.PSI

#End If

            Else
                ModelCavitation = False
                ActiveCavitationModel = cavitationModelEnum.cavitationModelNone
            End If

            ' Any nonzero preference value enables extrapolation.
            AllowExtrapolation = (GeneralPref.ExtrapolateData <> 0)

            'Clear messages from specified transient==============================
            If (ClearMessagesFlag = True) Then

                ' Messages are cleared only when the flag is True. The same flag is passed to
                ' every pipe and junction setup below.
                ClearTransientMessagesByTime()
                MessageManager.ClearEvents()

            End If

        End With

        'Setup system to run an event simulation
        For PipeIndex = 1 To MaxPipeIndex
            PipeObj(PipeIndex).SetupTransientData(ClearMessagesFlag)
        Next PipeIndex


        For JctIndex = 1 To MaxJctIndex
            JctObj(JctIndex).SetupTransientData(ClearMessagesFlag)
        Next JctIndex

        ' Pipes that support partial filling get SetupTransientData a second time, after all
        ' junctions are set up.
        If PipesSupportPartiallyFull Then
            'set up the data needed for simulating transient partially full pipes.
            For PipeIndex = 1 To MaxPipeIndex
                With PipeObj(PipeIndex)
                    If .SupportsPartiallyFull Then
                        .SetupTransientData(ClearMessagesFlag)
                    End If
                End With
            Next PipeIndex
        End If

        If (ScenarioMgr.ActiveScenario.ScenarioTypeFlag = ScenarioTypeEnum.Run_ATmosphericDeterministic_PressureVariableFrequency) Then
            TransientControl.Frequency = FrequencyTimeVariant
        End If

        ' Evaluated last, after every pipe and junction has its transient data.
        EventsExist = CheckEventsExist()


    End Sub

    ''' <summary>
    ''' Sweeps the flow ratio through 46 points, from 0 to 1.5 times QR in steps of QR/30, and
    ''' computes head and torque from the pump's four-quadrant data. It returns at once when
    ''' AngleIncr is 0, and the results stay in local variables.
    ''' </summary>
    Private Sub dbgPrintFourQuadCurves(ByRef jct As Integer)
        Dim Angle As Double
        Dim HeadRatio As Single
        Dim TorqueRatio As Single
        Dim JKN As Single
        Dim TN As Single
        Dim AlphaRaw As Double
        Dim alpha As Double
        Dim i As Single

        Dim Pump1 As Pump
        With JctObj(jct)
            Pump1 = .JPump
            If (Pump1.AngleIncr = 0) Then Exit Sub

            alpha = 1

            'find the slope of the free wheeling curve in the -alpha quadrant
            alpha = Pump1.alpha

            For i = 0 To Pump1.QR * 1.5 Step Pump1.QR / 30.0#
                Angle = 1

                If (Pump1.FourQuadDataAngleType = PumpAngleRefEnum.PumpAngleGlobalFromNegXAxis) Then
                    ' The two angle conventions measure from the negative or the positive x axis.
                    ' In the second, negative results are shifted by 2π into the 0 to 2π range.
                    AlphaRaw = 3.1415927 + CommonNumbers.atan2(i / Pump1.QR, alpha)
                ElseIf (Pump1.FourQuadDataAngleType = PumpAngleRefEnum.PumpAngleGlobalFromPosXAxis) Then
                    AlphaRaw = CommonNumbers.atan2(alpha, i / Pump1.QR)
                    If AlphaRaw < 0.0# Then
                        AlphaRaw = AlphaRaw + 6.2831854
                    End If
                End If

                ' Converts radians to degrees, the unit PumpQuadValue receives along with
                ' AngleIncr.
                Angle = 57.29577866666166 * AlphaRaw

                '...Determine ratios
                HeadRatio = PumpQuadValue(jct, Angle, Pump1.AngleIncr, HEAD, ratio) * (alpha ^ 2 + (i / Pump1.QR) ^ 2) * Pump1.HR
                ' The quadrant value was scaled by (alpha² + flow ratio²) times HR; here it is
                ' converted from feet into the pump's pressure units.
                HeadRatio = HeadRatio * Units_Mod.Convert_From_Feet(Pump1.PressureUnits)
                TorqueRatio = PumpQuadValue(jct, Angle, Pump1.AngleIncr, TORQUE, ratio) * (alpha ^ 2 + (i / Pump1.QR) ^ 2) * Pump1.TR
                ' Turns the speed nr from revolutions per minute into radians per second, scaled
                ' by alpha.
                JKN = alpha * Pump1.nr / 60.0# * 6.2831854
                TN = (TorqueRatio * JKN * 0.00128506746) / 0.7069
            Next i
        End With
    End Sub

    Private Sub UpdateAllPipesAndJcts(Optional ByRef CurrentTimeStep As Long = 0, Optional ByRef CurrentTime As Single = 0)
        Dim PipeIndex As Integer
        Dim JctIndex As Integer

        ' Pipes are updated serially when only one thread is configured or threading is off;
        ' otherwise PipeTransientUpdate does the same work in parallel.
        If TransientControl.NumPipeTransientThreads = 1 Or (UseThreads = False) Then
            ' Update all pipe(section) single-time-step dependent values.

            For PipeIndex = 1 To MaxPipeIndex
                PipeObj(PipeIndex).TransientUpdate()
            Next
        Else
            PipeTransientUpdate()
        End If

        UpdateTransientViscConst(0)

        Dim i As Integer
        Dim TeeWye1 As TeeWye

        ' Update all tees and wyes

        For i = 1 To NumberOfComponentTypes(ctTEEWYE)
            ' Tees and wyes are reached through the JctTeeWye list, not by scanning every
            ' junction.
            JctIndex = JctTeeWye(i).JctIndex
            With JctObj(JctIndex)
                TeeWye1 = .JTeeWye
                TeeWye1.TransientUpdate_Impulse(CurrentTimeStep)
            End With
        Next i

        'The call to each pipe's TransientUpdate (ABOVE) contains DeltaHead calculations for the pipesegment, which
        '   are only used to determine partial pipe filling when the whole pipe is modeled as partially full. Now that
        '   those calculations are done for ALL pipe segments, the junctions are then updated to the current time step,
        '   before the boundary and interior point methods are called.

        For JctIndex = 1 To MaxJctIndex
            Call JctObj(JctIndex).UpdatePartialPipeStatus()
        Next

    End Sub

    Friend Sub SolverTransient(ByRef CurrentTime As Single, ByRef CurrentStep As Long)

        Dim JctIndex As Integer

        ' Connectors are updated before any pipe calculation for this step.
        Call UpdateConnectors(CurrentTime, CurrentStep)

        ' With Option Strict Off, any nonzero error code counts as True and ends the step.
        If TransientSolverError Then Exit Sub
        ' PipeCalc runs serially under the same single-thread or no-threads rule used for the
        ' update; otherwise PipeCalcWithThreads is called.
        If (TransientControl.NumPipeCalcThreads = 1 Or (UseThreads = False)) Then
            Call PipeCalc(CurrentStep)
        Else
            Call PipeCalcWithThreads(CurrentStep)
        End If

        If TransientSolverError <> SolverErrorEnum.NO_ERRORS Then Exit Sub

        'Calculate junction/branch data
        For JctIndex = 1 To MaxJctIndex

            ' Junctions are solved in index order. An error at one junction leaves the later
            ' junctions unsolved for this step.
            RunStandardBoundary(JctIndex, CurrentTime, CurrentStep, True)

            If TransientSolverError Then Exit Sub

        Next JctIndex

        'For staggered grid all elements are not solved for every time step.
        '   Do not update bubble data on non-solution steps''

        If (SectioningData.SolutionGridType = SolutionGridStaggered) Then
            ' Odd steps return here, so on a staggered grid only even steps would reach code
            ' placed after this check.
            If IsEvenNumber(CurrentStep) = False Then Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Solves a liquid accumulator junction. CA = 2·Vol·rho/(DeltaTime·Elasticity) acts as a
    ''' capacitance: Vol 10, rho 1.94, DeltaTime 0.01 and Elasticity 100 give CA 38.8. It then
    ''' updates the accumulator's outflow G, its volume, and the junction pressure.
    ''' </summary>
    Private Sub LiquidAccumulatorCalc(ByRef jct As Integer)
        Dim Sum_Q As Single
        Dim Sum_V As Single
        Dim PipeIndex As Integer
        Dim SectionNum As Integer
        Dim CA As Single
        Dim QOut As Single
        Dim Vp As Single
        Dim rho As Single
        Dim Pjt As Single
        Dim Vol As Single
        Dim Elasticity As Single
        Dim G As Single

        With JctObj(jct)
            With .JLiquidAccumulator()
                Elasticity = .ElasticityPSI
                QOut = .FlowRateOut
                Vol = .VolumeFt3
            End With
            rho = .rho
            Pjt = CSingle(.TransientJctPressure, False, False)
        End With
        CA = (2 * Vol * rho) / (DeltaTime * Elasticity)
        ' When a connected pipe is empty, the junction pressure comes from the moving boundary of
        ' the partially full pipe instead of from the characteristic sums.
        If EmptyPipeConnectedToJct(jct, False, True) = True Then      'Modelling empty pipe connections
            Call JctCalcEmptyPipe(jct, False, 0)
            Vp = CSingle(PipeObj(JctObj(jct).PartialPipeIndex).PressureAtMovingBoundary, False, False)
            G = (Vp - Pjt) * CA - QOut
        Else
            If (ModelCavitation = False) Then
                Call SumJct(jct, Sum_V, Sum_Q)
                ' Combines the pipe characteristic sums with the accumulator terms: Vp = (Sum_Q +
                ' Pjt·CA + QOut)/(Sum_V + CA).
                Vp = (Sum_Q + Pjt * CA + QOut) / (Sum_V + CA)
                Call UpdateData_KnownPressure(jct, Vp, False, 0, False, False, False, 0, 0, 0, 0)

                G = (Vp - Pjt) * CA - QOut
            ElseIf (ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM) Then 'DGCM
                Call SumJct(jct, Sum_V, Sum_Q)
                Sum_Q = Sum_Q + Pjt * CA + QOut
                Sum_V = Sum_V + CA

                'DGCM Model
                Call BranchVaporCalculations(jct, QOut, QOut, Sum_Q, Sum_V, 0)

                PipeIndex = JctObj(jct).PipeIndex(1)
                SectionNum = GetPipeSectionAtEnd(jct, PipeIndex, -1)
                Vp = PipeObj(PipeIndex).PstagSecNew(SectionNum)
                G = (Vp - Pjt) * CA - QOut
            Else
                ' In the other cavitation model, a computed pressure at or below vapor pressure is
                ' clamped to vapor pressure, and the junction's vapor volume is updated with the
                ' outflows.
                If (VaporExistsAtJct(jct, 0, False)) = False Then
                    Call SumJct(jct, Sum_V, Sum_Q)
                    Vp = (Sum_Q + Pjt * CA + QOut) / (Sum_V + CA)
                    G = (Vp - Pjt) * CA - QOut
                    If (Vp > JctObj(jct).VaporPressure) Then
                        Call UpdateData_KnownPressure(jct, Vp, False, 0, False, False, False, 0, 0, 0, 0)
                    Else
                        Vp = JctObj(jct).VaporPressure
                        Call UpdateData_KnownPressure(jct, Vp, False, 0, True, False, False, 0, 0, 0, 0)
                        G = (Vp - Pjt) * CA - QOut
                        Call UpdateData_JctVaporVolumes(jct, CDouble(QOut, False, False), CDouble(G, False, False), 0)
                    End If
                Else    ' Calculate Junctions with vapor cavities.
                    Vp = JctObj(jct).VaporPressure
                    Call UpdateData_KnownPressure(jct, Vp, False, 0, True, False, False, 0, 0, 0, 0)
                    ' In the cavity branch the pressure difference is taken as Vp - Pjt, and the
                    ' vapor volume update receives both flows negated.
                    G = (Vp - Pjt) * CA - QOut
                    Call UpdateData_JctVaporVolumes(jct, -QOut, -G, 0)
                    ' If the cavity has collapsed after the volume update, the pressure is solved
                    ' again and clamped from below at vapor pressure.
                    If (VaporExistsAtJct(jct, 0, True) = False) Then
                        Call SumJct(jct, Sum_V, Sum_Q)
                        Vp = (Sum_Q + Pjt * CA + QOut) / (Sum_V + CA)
                        If (Vp < JctObj(jct).VaporPressure) Then Vp = JctObj(jct).VaporPressure
                        Call UpdateData_KnownPressure(jct, Vp, False, 0, False, False, False, 0, 0, 0, 0)
                    End If
                End If

            End If
        End If
        ' Trapezoidal volume change using the old outflow QOut and the new outflow G. With G 0.5,
        ' QOut 0.3, DeltaTime 0.01 and rho 1.94, Vol drops by 0.008/3.88 ≈ 0.00206.
        Vol = Vol - ((G + QOut) * DeltaTime) / (2 * rho)
        With JctObj(jct).JLiquidAccumulator
            .FlowRateOut = G
            .VolumeFt3 = Vol
        End With
        ' The stored values become Pjt and QOut on the next call, so they must be written after
        ' Vol is computed.
        JctObj(jct).TransientJctPressure = Vp

        '*** No need to change Flows on adjacent segements.  Change will be calculated in next pipe solver step.

    End Sub

End Module
