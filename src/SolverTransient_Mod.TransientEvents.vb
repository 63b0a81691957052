' Decides, once per simulation step, whether a junction's next transient event should begin.
' StartNewEvents reads the parameter code of one event slot and samples the matching live
' quantity: pipe-section pressure, flow or head, another junction's speed, valve state, Cv or tank
' level. It then hands that value, the slot's threshold and an operator to TestEvent.
' Multi-decision slots are delegated to StartNewEventsMulti instead. When a slot fires, the
' junction in the shared JctObj array gets a new TransEventFlag, EventStartTime and TimeLastEvent
' and a logged message. ControlValveEventState and ReliefValveEventState turn valve statuses into
' the small integers that state events compare for equality.
Option Strict Off
Option Explicit On

Imports System.Math
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraNavBar
Imports System.Collections.Concurrent
Imports ImpMapInterfaceLib
Imports Newtonsoft.Json
Imports ImpulseLauncher
Imports DevExpress.XtraBars
Imports System.Windows.Forms.DataVisualization.Charting

Partial Module SolverTransient_Mod

#Region "Declarations"
#End Region

#Region "Transient Events"

    ''' <summary>
    ''' Tests exactly one event slot per call, the one at NextIndex - 1; it never loops over slots.
    ''' It returns without change when that slot does not trigger. On a trigger, the junction's
    ''' event bookkeeping is overwritten and a message is queued with AddTransientMessage. Locals
    ''' are declared with Dim, so they start at zero on every call, and a parameter branch that
    ''' finds no matching junction type leaves the sampled value at 0.
    ''' </summary>
    Friend Sub StartNewEvents(ByRef JctIndex As Integer, ByVal NextIndex As Integer, ByRef CurrentTime As Single)
        'this gets called regardless of whether the junction valve is open
        ' check to see if an event is to begin in this next simulation step

        Dim CurrentVariableStatus As Single
        Dim CurrentThreshold As Single
        ' Starts at -1 so that a parameter code matched by no Case below reaches TestEvent with an
        ' operator it does not recognise, and TestEvent then returns False, so no event fires.
        Dim CurrentOperator As Integer = -1
        Dim FirstObjectIndex As Integer, SecondObjectIndex As Long
        Dim EventJctIndex As Integer
        Dim EventMessage As String

        ' Example: a caller passing 1 tests slot 0, and firing stores flag 1, the "first event".
        ' Passing 3 tests slot 2 and stores 3.
        NextIndex -= 1 'we add 1 to it when storing the index in the JctObj EventFlag, hence NextIndex is generally greater than 1

        With JctObj(JctIndex)
            ' Or evaluates both operands. A junction without events, or one whose
            ' TransientSpecialCondition is 1, is never checked, whatever the slot holds.
            If Not .JctHasEvents Or .TransientSpecialCondition = 1 Then Exit Sub

            If .JctType = ObjectType.Valve Then 'JValve
                If .JValve.GroveFlexflowUsed = True Then
                    'this means that it will only use the first event as the standard closure, then go to GOOS
                    'it cannot use multiple events with this type of valve
                    'even if the event has expired, more events can't be selected until the valve enters the 4-part curve costing mode
                    If .TransEventFlag = 1 Then 'just use first event as closure
                        ' While the first event is active on such a valve, no later slot is
                        ' examined until the elapsed time since EventStartTime reaches
                        ' LastValidSolverXValue(1). Example: start 2.0, now 4.5, limit 5 gives 2.5
                        ' < 5, so the method returns.
                        If (CurrentTime - .EventStartTime) < .TransientData0.LastValidSolverXValue(1) Then Exit Sub 'don't look any further if here
                    End If
                End If
            End If


            ' Code 31 bypasses the single-threshold Select below. StartNewEventsMulti receives the
            ' slot's operator and decides whether the slot fires, and the method exits afterwards
            ' whether or not it did.
            If .EventParameter(NextIndex) = 31 Then
                'event is declared as multiple decision event
                If StartNewEventsMulti(JctIndex, NextIndex, .EventOperator(NextIndex), CurrentTime, 0) Then
                    With JctObj(JctIndex)
                        ' This bookkeeping block mirrors the one after TestEvent below. A change
                        ' to the flag, timing or message wording must be made in both places, or
                        ' single and multi-decision events will behave differently.
                        .TransEventFlag = NextIndex + 1 'we set it as the index in the JctObj structure, hence JctObj(index).Event(1) has an index value of 2
                        ' GetEventStartTime's result is subtracted, so the elapsed time
                        ' CurrentTime - EventStartTime starts at that offset rather than at zero.
                        ' Example: an offset of 0.5 at time 10 stores 9.5, and elapsed reads 0.5
                        ' immediately.
                        .EventStartTime = CurrentTime - GetEventStartTime(JctIndex, NextIndex)
                        ' Case 23 below measures time from this stamp, so an "event time"
                        ' threshold counts from the most recent firing, not from the start of the
                        ' simulation.
                        .TimeLastEvent = CurrentTime 'this is used for reverse transient events to figure out how long the current event lasts so that
                        '   it may interpolate values at this event for further events
                        If .TransEventFlag = 1 Then
                            If .JctType <> ObjectType.Pump Then
                                EventMessage = BuildEventMessage(JctIndex, CurrentTime, "first event started")
                            Else
                                Select Case .JPump.TransientModel
                                    Case PumpTransientModelEnum.Variable, PumpTransientModelEnum.VariableFourQuad
                                        EventMessage = BuildEventMessage(JctIndex, CurrentTime, "first event started")
                                    Case PumpTransientModelEnum.Curve_Tripped, PumpTransientModelEnum.Curve_PowerFail
                                        If .JPump.PumpCategory = ObjectSubType.PRT Then
                                            EventMessage = BuildEventMessage(JctIndex, CurrentTime, "decoupled from generator")
                                        Else
                                            EventMessage = BuildEventMessage(JctIndex, CurrentTime, "tripped")
                                        End If
                                    Case PumpTransientModelEnum.GOOS_HPS, PumpTransientModelEnum.GOOS_Static, PumpTransientModelEnum.GOOS_Turbine
                                        EventMessage = BuildEventMessage(JctIndex, CurrentTime, "started")
                                End Select
                            End If
                        ElseIf .TransEventFlag = 2 Then
                            If .JctType <> ObjectType.Pump Then
                                EventMessage = BuildEventMessage(JctIndex, CurrentTime, "second event started")
                            Else
                                Select Case .JPump.TransientModel
                                    Case PumpTransientModelEnum.Variable, PumpTransientModelEnum.VariableFourQuad
                                        EventMessage = BuildEventMessage(JctIndex, CurrentTime, "second event started")
                                    Case PumpTransientModelEnum.Curve_Tripped, PumpTransientModelEnum.Curve_PowerFail
                                        EventMessage = BuildEventMessage(JctIndex, CurrentTime, "restarted")
                                    Case PumpTransientModelEnum.GOOS_HPS, PumpTransientModelEnum.GOOS_Static, PumpTransientModelEnum.GOOS_Turbine
                                        EventMessage = BuildEventMessage(JctIndex, CurrentTime, "tripped")
                                End Select
                            End If
                        End If
                        .AddTransientMessage(EventMessage, CurrentTime)
                    End With
                End If
                Exit Sub
            End If


            ' Each branch fills three values: CurrentVariableStatus (the live quantity),
            ' CurrentThreshold (the slot's EventValueSolver) and CurrentOperator. Most branches
            ' use the slot's own EventOperator; codes 8, 9 and 10 force equality.
            Select Case .EventParameter(NextIndex) 'this is the parameter being tested for threshold: pressure, velocity, mflow etc..
                Case 0 'time
                    CurrentVariableStatus = CurrentTime
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 23 ' event time
                    CurrentVariableStatus = CurrentTime - .TimeLastEvent
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 1 'static pressure
                    ' Location 1 selects section 0, the pipe's first section, and any other
                    ' location selects NSections, its last. The same choice is repeated in every
                    ' pipe-based branch.
                    FirstObjectIndex = .EventFirstObjectIndex(NextIndex)
                    If .EventFirstLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    End If
                    CurrentVariableStatus = GetStaticPressure(FirstObjectIndex, SecondObjectIndex, 0, True)
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 2 'stagnation pressure
                    If .EventFirstLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(.EventFirstObjectIndex(NextIndex)).NSections
                    End If
                    CurrentVariableStatus = PipeObj(.EventFirstObjectIndex(NextIndex)).PStagSecNew(SecondObjectIndex)
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 3 'mass flow
                    If .EventFirstLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(.EventFirstObjectIndex(NextIndex)).NSections
                    End If
                    CurrentVariableStatus = PipeObj(.EventFirstObjectIndex(NextIndex)).FlowDnSecNew(SecondObjectIndex)
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 4 'velocity
                    If .EventFirstLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(.EventFirstObjectIndex(NextIndex)).NSections
                    End If
                    ' Dividing the section's FlowDnSecNew by the pipe density gives a volume rate.
                    ' Code 22 further divides by the solver-reduced area, which yields a velocity.
                    CurrentVariableStatus = PipeObj(.EventFirstObjectIndex(NextIndex)).FlowDnSecNew(SecondObjectIndex) / PipeObj(.EventFirstObjectIndex(NextIndex)).rho
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 22 'velocity via area
                    If .EventFirstLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(.EventFirstObjectIndex(NextIndex)).NSections
                    End If
                    CurrentVariableStatus = PipeObj(.EventFirstObjectIndex(NextIndex)).FlowDnSecNew(SecondObjectIndex) / PipeObj(.EventFirstObjectIndex(NextIndex)).rho / PipeObj(.EventFirstObjectIndex(NextIndex)).Area(diaChangeEnum.diaSolverReduced)
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 5 'elevation (one sim open obs)
                    FirstObjectIndex = .EventFirstObjectIndex(NextIndex)
                    If .EventFirstLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    End If
                    CurrentVariableStatus = GetStaticPressure(FirstObjectIndex, SecondObjectIndex, 0, True)
                    ' Converts pressure to head plus elevation: the ambient pressure at the
                    ' section elevation is subtracted, the result is divided by HToP, and ZSec is
                    ' added. Example: P 30, ambient 14.7, HToP 0.433 and Z 100 give 15.3 / 0.433 ≈
                    ' 35.3, plus 100 ≈ 135.3.
                    CurrentVariableStatus = (CurrentVariableStatus - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex), 0)) / PipeObj(FirstObjectIndex).HToP + PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex)
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 6 'pgh in psi
                    FirstObjectIndex = .EventFirstObjectIndex(NextIndex)
                    If .EventFirstLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    End If
                    CurrentVariableStatus = PipeObj(FirstObjectIndex).PStagSecNew(SecondObjectIndex)
                    ' Same head-plus-elevation conversion as code 5, but starting from the
                    ' stagnation pressure PStagSecNew instead of the static pressure.
                    CurrentVariableStatus = (CurrentVariableStatus - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex), 0)) / PipeObj(FirstObjectIndex).HToP + PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex)
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 7 'prv speed or prt speed
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    ' PRT-category pumps are compared on LastTurbineSpeed and other pumps on
                    ' LastSpeed. A non-pump junction leaves the value at 0.
                    If JctObj(EventJctIndex).JctType = ObjectType.Pump Then
                        If JctObj(EventJctIndex).JPump.PumpCategory = ObjectSubType.PRT Then
                            CurrentVariableStatus = JctObj(EventJctIndex).JPump.LastTurbineSpeed
                        Else
                            CurrentVariableStatus = JctObj(EventJctIndex).JPump.LastSpeed 'the transient model uses percent of max speed
                        End If
                    Else
                    End If
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 8 'check open %
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    If JctObj(EventJctIndex).JctType = ObjectType.Pcheck Then
                        ' Comparing 0 or 1 against the threshold with equality means the slot
                        ' fires while the check valve is in the requested state, not only at the
                        ' moment it switches.
                        CurrentVariableStatus = If(JctObj(EventJctIndex).JCheckValve.TransientState = jctstatusEnum.jctstatusClosed, 0, 1)
                    End If 'TransientState is a jctstatusEnum (CheckValveCalc); the event compares 0 (closed) or 1 (open, opening or closing)
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    ' The slot's EventOperator is ignored here; equality is forced because the
                    ' value is a discrete state.
                    CurrentOperator = CompareOperatorEnum.IsEqualTo
                Case 9 'relief valve open %
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    If JctObj(EventJctIndex).JctType = ObjectType.PRV Then
                        'redefine as opening or closing point, not just switching from closed to open
                        If .EventValueSolver(NextIndex) = 3 Then 'opening
                            If JctObj(EventJctIndex).JReliefValve.TransientExistsOpening Then
                                CurrentVariableStatus = ReliefValveEventState(JctObj(EventJctIndex).JReliefValve.TransientState)
                            Else
                                If ReliefValveEventState(JctObj(EventJctIndex).JReliefValve.TransientState) = 1 And ReliefValveEventState(JctObj(EventJctIndex).JReliefValve.TransientStateLastStep) = 0 Then
                                    CurrentVariableStatus = 3
                                End If
                            End If
                        ElseIf .EventValueSolver(NextIndex) = 4 Then 'closing
                            If JctObj(EventJctIndex).JReliefValve.TransientExistsClosing Then
                                CurrentVariableStatus = ReliefValveEventState(JctObj(EventJctIndex).JReliefValve.TransientState)
                            Else
                                ' Mirror of the opening test: open (1) last step and closed (0)
                                ' now yields 4 for one step. With no transition the value stays 0
                                ' and a threshold of 4 does not match.
                                If ReliefValveEventState(JctObj(EventJctIndex).JReliefValve.TransientState) = 0 And ReliefValveEventState(JctObj(EventJctIndex).JReliefValve.TransientStateLastStep) = 1 Then
                                    CurrentVariableStatus = 4
                                End If
                            End If
                        Else
                            ' Any threshold other than 3 or 4 is compared directly with the
                            ' state.
                            CurrentVariableStatus = ReliefValveEventState(JctObj(EventJctIndex).JReliefValve.TransientState)
                        End If
                    End If 'this actually always returns either 0 (closed) or 1 (open) if the event is valid
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = CompareOperatorEnum.IsEqualTo
                Case 10 'control valve open %
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    If JctObj(EventJctIndex).JctType = ObjectType.PCV Then
                        ' ControlValveEventState yields 0 for either failed-closed state and 1
                        ' otherwise, so a threshold of 0 fires while the control valve is failed
                        ' closed.
                        CurrentVariableStatus = ControlValveEventState(JctObj(EventJctIndex).JControlValve.TransientState)
                    End If
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = CompareOperatorEnum.IsEqualTo
                Case 11 ' pressure drop (psig or ft)
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    ' Reads section 0 of the pipe at PipeIndex(2) and the last section of the pipe
                    ' at PipeIndex(1) around the junction named by the event. The value is P1 -
                    ' P2, positive when the PipeIndex(1) side is higher. Example: 50 and 45 give
                    ' 5.
                    FirstObjectIndex = JctObj(EventJctIndex).PipeIndex(2)
                    SecondObjectIndex = 0
                    Dim P2 As Single = GetStaticPressure(FirstObjectIndex, SecondObjectIndex, 0, True)
                    FirstObjectIndex = JctObj(EventJctIndex).PipeIndex(1)
                    SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    Dim P1 As Single = GetStaticPressure(FirstObjectIndex, SecondObjectIndex, 0, True)
                    CurrentVariableStatus = P1 - P2
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 12 ' pressure drop (psia)
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    FirstObjectIndex = JctObj(EventJctIndex).PipeIndex(2)
                    SecondObjectIndex = 0
                    ' Same pipe ends as code 11, but using stagnation pressures instead of static
                    ' ones.
                    Dim P2 As Single = PipeObj(FirstObjectIndex).PStagSecNew(SecondObjectIndex)
                    FirstObjectIndex = JctObj(EventJctIndex).PipeIndex(1)
                    SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    Dim P1 As Single = PipeObj(FirstObjectIndex).PStagSecNew(SecondObjectIndex)
                    CurrentVariableStatus = P1 - P2
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 13 'head loss in feet
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    FirstObjectIndex = JctObj(EventJctIndex).PipeIndex(2)
                    SecondObjectIndex = 0
                    Dim P2 As Single = GetStaticPressure(FirstObjectIndex, SecondObjectIndex, 0, True)
                    ' Each end is converted to head plus elevation before subtracting, so the
                    ' elevation difference between the two sections is part of the compared value.
                    P2 = (P2 - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex), 0)) / PipeObj(FirstObjectIndex).HToP + PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex)
                    FirstObjectIndex = JctObj(EventJctIndex).PipeIndex(1)
                    SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    Dim P1 As Single = GetStaticPressure(FirstObjectIndex, SecondObjectIndex, 0, True)
                    P1 = (P1 - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex), 0)) / PipeObj(FirstObjectIndex).HToP + PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex)
                    CurrentVariableStatus = P1 - P2
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 14 'head loss in psi
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    FirstObjectIndex = JctObj(EventJctIndex).PipeIndex(2)
                    SecondObjectIndex = 0
                    Dim P2 As Single = PipeObj(FirstObjectIndex).PStagSecNew(SecondObjectIndex)
                    ' Same end-to-end head difference as code 13, built from stagnation pressures.
                    P2 = (P2 - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex), 0)) / PipeObj(FirstObjectIndex).HToP + PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex)
                    FirstObjectIndex = JctObj(EventJctIndex).PipeIndex(1)
                    SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    Dim P1 As Single = PipeObj(FirstObjectIndex).PStagSecNew(SecondObjectIndex)
                    P1 = (P1 - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex), 0)) / PipeObj(FirstObjectIndex).HToP + PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex)
                    CurrentVariableStatus = P1 - P2
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 15 ' pressure difference
                    ' Codes 15 to 18 compare two arbitrary pipe locations. The first uses
                    ' EventFirstObjectIndex and EventFirstLocation, the second
                    ' EventSecondObjectIndex and EventSecondLocation, each choosing section 0 or
                    ' NSections independently.
                    FirstObjectIndex = .EventFirstObjectIndex(NextIndex)
                    If .EventFirstLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    End If
                    Dim P1 As Single = GetStaticPressure(FirstObjectIndex, SecondObjectIndex, 0, True)
                    FirstObjectIndex = .EventSecondObjectIndex(NextIndex)
                    If .EventSecondLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    End If
                    Dim P2 As Single = GetStaticPressure(FirstObjectIndex, SecondObjectIndex, 0, True)
                    CurrentVariableStatus = P1 - P2
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 16 ' Stagnation pressure difference
                    FirstObjectIndex = .EventFirstObjectIndex(NextIndex)
                    If .EventFirstLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    End If
                    Dim P1 As Single = PipeObj(FirstObjectIndex).PStagSecNew(SecondObjectIndex)
                    FirstObjectIndex = .EventSecondObjectIndex(NextIndex)
                    If .EventSecondLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    End If
                    Dim P2 As Single = PipeObj(FirstObjectIndex).PStagSecNew(SecondObjectIndex)
                    CurrentVariableStatus = P1 - P2
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 17 ' pressure difference PSIG
                    FirstObjectIndex = .EventFirstObjectIndex(NextIndex)
                    If .EventFirstLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    End If
                    Dim P1 As Single = GetStaticPressure(FirstObjectIndex, SecondObjectIndex, 0, True)
                    ' Both points are converted to head plus elevation with their own pipe's HToP
                    ' and section elevation before P1 - P2 is taken.
                    P1 = (P1 - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex), 0)) / PipeObj(FirstObjectIndex).HToP + PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex)
                    FirstObjectIndex = .EventSecondObjectIndex(NextIndex)
                    If .EventSecondLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    End If
                    Dim P2 As Single = GetStaticPressure(FirstObjectIndex, SecondObjectIndex, 0, True)
                    P2 = (P2 - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex), 0)) / PipeObj(FirstObjectIndex).HToP + PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex)
                    CurrentVariableStatus = P1 - P2
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 18 ' Stagnation pressure difference PSIG
                    FirstObjectIndex = .EventFirstObjectIndex(NextIndex)
                    If .EventFirstLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    End If
                    Dim P1 As Single = PipeObj(FirstObjectIndex).PStagSecNew(SecondObjectIndex)
                    P1 = (P1 - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex), 0)) / PipeObj(FirstObjectIndex).HToP + PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex)
                    FirstObjectIndex = .EventSecondObjectIndex(NextIndex)
                    If .EventSecondLocation(NextIndex) = 1 Then
                        SecondObjectIndex = 0
                    Else
                        SecondObjectIndex = PipeObj(FirstObjectIndex).NSections
                    End If
                    Dim P2 As Single = PipeObj(FirstObjectIndex).PStagSecNew(SecondObjectIndex)
                    P2 = (P2 - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex), 0)) / PipeObj(FirstObjectIndex).HToP + PipeObj(FirstObjectIndex).ZSec(SecondObjectIndex)
                    CurrentVariableStatus = P1 - P2
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 19
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    ' The spray junction's ExitFlowrate divided by its density.
                    CurrentVariableStatus = JctObj(EventJctIndex).JSpray.ExitFlowrate / JctObj(EventJctIndex).rho
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 20 'tank event
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    ' Uses the level stored under LiqLevelInitial, so the comparison sees the tank
                    ' level as held in that slot, not one computed here.
                    CurrentVariableStatus = JctObj(EventJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 21
                    'surge tank
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    ' Vessel-type tanks are compared on liquid elevation and other tanks on liquid
                    ' height, so one threshold means different quantities depending on TankType.
                    If JctObj(EventJctIndex).JTank.TankType = TankType.VesselType Then
                        'compute liquid elevation from node elevation and last time step height
                        'This may not work for a vertical tank
                        CurrentVariableStatus = JctObj(EventJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                    Else
                        CurrentVariableStatus = JctObj(EventJctIndex).JTank.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial)
                    End If
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 30
                    'liquid volume 
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    ' Vessel-type tanks report 0 for this parameter; other tanks report
                    ' LastLiquidVolumeFt3.
                    If JctObj(EventJctIndex).JTank.TankType = TankType.VesselType Then
                        'compute liquid elevation from node elevation and last time step height
                        'This may not work for a vertical tank
                        CurrentVariableStatus = 0
                    Else
                        CurrentVariableStatus = JctObj(EventJctIndex).JTank.LastLiquidVolumeFt3
                    End If
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 26 'surge tank explicit elevation
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    ' Adds liquid height, ElevChangeFt and the junction's first elevation to get
                    ' the surface level. Example: 3 + 1 + 100 = 104.
                    CurrentVariableStatus = JctObj(EventJctIndex).JSurgeTank.LiquidHeightFt + JctObj(EventJctIndex).JSurgeTank.ElevChangeFt + JctObj(EventJctIndex).JctElevation(1)
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 27 'surge tank liquid height
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    CurrentVariableStatus = JctObj(EventJctIndex).JSurgeTank.LiquidHeightFt
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 32 'gas accumulator liquid height
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    CurrentVariableStatus = JctObj(EventJctIndex).JGasAccumulator.LiquidHeightFt
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                Case 25 'valve % open
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    If JctObj(EventJctIndex).JValve.LossType = ValveLossType.Cv Then
                        ' Derives percent open from the last Cv or Kv through GetOpenPctFromCV and
                        ' scales it by Convert_To_Decimal("Percent"). A valve with any other loss
                        ' type leaves the value at 0.
                        CurrentVariableStatus = JctObj(EventJctIndex).JValve.GetOpenPctFromCV(JctObj(EventJctIndex).JValve.LastCv, False) * Convert_To_Decimal("Percent")
                    ElseIf JctObj(EventJctIndex).JValve.LossType = ValveLossType.Kv Then
                        CurrentVariableStatus = JctObj(EventJctIndex).JValve.GetOpenPctFromCV(JctObj(EventJctIndex).JValve.LastKv, False) * Convert_To_Decimal("Percent")
                    End If
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
                ' Codes 28 and 29 both read the last Cv of whichever valve kind the junction is.
                ' Junction types outside these four leave 0.
                Case 28, 29 'Cv
                    EventJctIndex = .EventFirstObjectIndex(NextIndex)
                    Select Case JctObj(EventJctIndex).JctType
                        Case ObjectType.Valve
                            CurrentVariableStatus = JctObj(EventJctIndex).JValve.LastCv
                        Case ObjectType.PCV
                            CurrentVariableStatus = JctObj(EventJctIndex).JControlValve.LastCv
                        Case ObjectType.Pcheck
                            CurrentVariableStatus = JctObj(EventJctIndex).JCheckValve.LastCv
                        Case ObjectType.PRV
                            CurrentVariableStatus = JctObj(EventJctIndex).JReliefValve.LastCv
                    End Select
                    CurrentThreshold = .EventValueSolver(NextIndex)
                    CurrentOperator = .EventOperator(NextIndex)
            End Select
            ' A value, threshold and operator are always present at this point. An unmatched code
            ' gives 0, 0 and -1, which TestEvent rejects.
            If TestEvent(CurrentVariableStatus, CurrentThreshold, CurrentOperator) Then
                .TransEventFlag = NextIndex + 1 'we set it as the index in the JctObj structure, hence JctObj(index).Event(1) has an index value of 2
                .EventStartTime = CurrentTime - GetEventStartTime(JctIndex, NextIndex)
                .TimeLastEvent = CurrentTime 'this is used for reverse transient events to figure out how long the current event lasts so that
                '   it may interpolate values at this event for further events
                If .TransEventFlag = 1 Then
                    If .JctType <> ObjectType.Pump Then
                        EventMessage = BuildEventMessage(JctIndex, CurrentTime, "first event started")
                    Else
                        Select Case .JPump.TransientModel
                            Case PumpTransientModelEnum.Variable, PumpTransientModelEnum.VariableFourQuad
                                EventMessage = BuildEventMessage(JctIndex, CurrentTime, "first event started")
                            Case PumpTransientModelEnum.Curve_Tripped, PumpTransientModelEnum.Curve_PowerFail
                                If .JPump.PumpCategory = ObjectSubType.PRT Then
                                    EventMessage = BuildEventMessage(JctIndex, CurrentTime, "decoupled from generator")
                                Else
                                    EventMessage = BuildEventMessage(JctIndex, CurrentTime, "tripped")
                                End If
                            Case PumpTransientModelEnum.GOOS_HPS, PumpTransientModelEnum.GOOS_Static, PumpTransientModelEnum.GOOS_Turbine
                                EventMessage = BuildEventMessage(JctIndex, CurrentTime, "started")
                        End Select
                    End If
                ElseIf .TransEventFlag = 2 Then
                    If .JctType <> ObjectType.Pump Then
                        EventMessage = BuildEventMessage(JctIndex, CurrentTime, "second event started")
                    Else
                        Select Case .JPump.TransientModel
                            Case PumpTransientModelEnum.Variable, PumpTransientModelEnum.VariableFourQuad
                                EventMessage = BuildEventMessage(JctIndex, CurrentTime, "second event started")
                            Case PumpTransientModelEnum.Curve_Tripped, PumpTransientModelEnum.Curve_PowerFail
                                EventMessage = BuildEventMessage(JctIndex, CurrentTime, "restarted")
                            Case PumpTransientModelEnum.GOOS_HPS, PumpTransientModelEnum.GOOS_Static, PumpTransientModelEnum.GOOS_Turbine
                                EventMessage = BuildEventMessage(JctIndex, CurrentTime, "tripped")
                        End Select
                    End If
                End If
                .AddTransientMessage(EventMessage, CurrentTime)
            End If
        End With
    End Sub

    ''' <summary>
    ''' A control valve's TransientState (a cvStateEnum) as its state events read it: 0 failed
    ''' closed, 1 any other state.
    ''' </summary>
    Friend Function ControlValveEventState(ByVal TransientState As Integer) As Integer
        ' Both the temporary and the permanent failed-closed states count as closed. Every other
        ' control valve state, including states added to cvStateEnum later, maps to 1.
        Return If(TransientState = cvStateEnum.cvStateFailedClosed OrElse TransientState = cvStateEnum.cvStateFailedClosedPermanent, 0, 1)
    End Function

    ''' <summary>
    ''' A relief valve's TransientState (a jctstatusEnum, as ReliefValveCalc keeps it) as its state
    ''' events read it: 0 closed, 1 open, 3 opening, 4 closing.
    ''' </summary>
    Friend Function ReliefValveEventState(ByVal TransientState As Integer) As Integer
        Select Case TransientState
            Case jctstatusEnum.jctstatusClosed : Return 0
            Case jctstatusEnum.jctstatusOpening : Return 3
            Case jctstatusEnum.jctstatusClosing : Return 4
            ' Open, and any status not listed above, becomes 1. That is the value compared when a
            ' relief valve threshold is neither 3 nor 4.
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>
    ''' Returns True when CurrentValue relates to ThresholdValue as the operator requires: 0 &gt;, 1
    ''' &gt;=, 2 =, 3 &lt;=, 4 &lt;, 5 equal after rounding both. Any other code, including the -1
    ''' sentinel, leaves False. The ByRef arguments are only read.
    ''' </summary>
    Private Function TestEvent(ByRef CurrentValue As Single, ByRef ThresholdValue As Single, ByRef CurrentOperator As Integer) As Boolean
        ' Select Case Operator to test current level status against critical level
        TestEvent = False
        Select Case CurrentOperator
            Case 0
                If CurrentValue > ThresholdValue Then TestEvent = True

            Case 1
                If CurrentValue >= ThresholdValue Then TestEvent = True

            Case 2
                ' Exact Single equality. It serves the state events, whose values are the small
                ' whole numbers 0, 1, 3 or 4 and compare exactly.
                If CurrentValue = ThresholdValue Then TestEvent = True

            Case 3
                If CurrentValue <= ThresholdValue Then TestEvent = True

            Case 4
                If CurrentValue < ThresholdValue Then TestEvent = True

            Case 5
                ' CLng rounds to the nearest whole number, with halves going to the even one.
                ' Example: 2.6 and 3.2 both become 3 and match, while 2.5 becomes 2 and does not
                ' match 3.
                If CLng(CurrentValue) = CLng(ThresholdValue) Then TestEvent = True

        End Select
    End Function


#End Region


End Module
