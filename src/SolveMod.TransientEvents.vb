' Decides when transient event sets should start. StartNewEventsMulti evaluates a compound
' condition by reading live pipe and junction state, and TestEvent applies each comparison.
' UpdateEvents walks the junctions and passes those whose event flag and absolute time qualify to
' StartNewEvents. Compound conditions are looked up in TransientEventMultiConditionList under an
' "M" key. They can hold simple events from TransientEventSimpleList or further compound
' conditions, which are evaluated recursively to a fixed depth. ChempakPropertyFromP_Any is a
' separate helper that turns a pressure plus one known property into a temperature and then into
' the requested property.
Partial Module SolveMod

    ''' <summary>
    ''' Returns True when the compound condition numbered MultiConditionalEventID is met. Every
    ''' member is evaluated and its Boolean result is combined with the condition's single operator
    ''' (AND, OR or NOT). Level counts the nesting depth: the first call is expected to pass 1, or
    ''' whatever start value keeps the depth cap below meaningful. JctIndex is used only for the
    ''' time-since-last-event case. NextIndex is passed down unchanged to nested calls. An unknown
    ''' condition number, or any exception, yields False rather than an error.
    ''' </summary>
    Friend Function StartNewEventsMulti(ByRef JctIndex As Integer,
                               ByVal NextIndex As Integer,
                               ByVal MultiConditionalEventID As Integer,
                               ByRef CurrentTime As Single,
                               ByVal Level As Integer) As Boolean

        ' Determines whether a new event set should be started

        Try

            Dim MultiEventCondition As TransientEventMultiCondition
            ' Keys are "M" plus the number padded to three digits, so condition 7 is stored as
            ' "M007" and condition 123 as "M123".
            If TransientEventMultiConditionList.ContainsKey("M" & Format(MultiConditionalEventID, "000")) _
            Then
                MultiEventCondition = TransientEventMultiConditionList("M" & Format(MultiConditionalEventID, "000"))
            Else
                ' A condition number with no entry can never start events.
                Return False
            End If

            ' Holds one result per evaluated member. Members skipped by the depth cap add nothing,
            ' so Results can end up shorter than Events, or even empty.
            Dim Results As New List(Of Boolean)
            For Each EventCheck As String In MultiEventCondition.Events

                ' Nested conditions are told apart from simple events only by a leading "M" in the
                ' member name.
                If EventCheck.StartsWith("M") Then ' Another Conditional Event
                    ' Nesting stops at Level 5. A nested member found at deeper levels is silently
                    ' dropped and adds no entry to Results, which also stops cycles of conditions
                    ' that refer to each other.
                    If Level < 6 Then
                        ' The nested number is recovered by removing every "M" and taking Val of
                        ' the rest, so "M012" becomes 12 and is looked up again as "M012". A
                        ' nested result is only collected here. The AND, NOT and OR short-circuits
                        ' below apply only to simple events, so nested results are judged in the
                        ' final pass.
                        Dim Result As Boolean = StartNewEventsMulti(JctIndex,
                                                                NextIndex,
                                                                Val(EventCheck.Replace("M", "")),
                                                                CurrentTime,
                                                                Level + 1)
                        Results.Add(Result)
                    End If
                Else ' Simple Event
                    Dim TimeEventSimple As TransientEventSimple
                    If TransientEventSimpleList.ContainsKey(EventCheck) Then
                        TimeEventSimple = TransientEventSimpleList(EventCheck)
                    Else
                        ' An unknown simple event counts as False: it fails AND, does not help OR,
                        ' and under NOT it counts as passing.
                        Results.Add(False)
                        Continue For
                    End If

                    With TimeEventSimple.Data   ' TransientEvent

                        ' CurrentOperator selects the comparison in TestEvent. Branches that
                        ' compare valve or check-valve states set it to 5 directly instead of
                        ' taking the event's own operator.
                        Dim CurrentValue As Single
                        Dim ThresholdValue As Single
                        Dim CurrentOperator As Integer
                        Dim CurrentIndex As Integer, LocationIndex As Long

                        ' Most branches pick a pipe end from EventFirstLocation. A value of 1
                        ' gives section 0, the base of the pipe; any other value gives section
                        ' NSections, the last one. For a pipe with NSections = 20 these are
                        ' indices 0 and 20.
                        Select Case .EventParameter

                            ' CurrentTime is compared directly with the stored threshold, e.g.
                            ' time 2.5 against threshold 2.0 with operator 0 (greater than) is
                            ' True.
                            Case eventEnum.eventTime
                                '  is the current time
                                CurrentValue = CurrentTime
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            ' Measures elapsed time from the junction identified by JctIndex, not
                            ' from the event's own object index. For example, 3.0 minus a
                            ' TimeLastEvent of 1.2 gives 1.8.
                            Case eventEnum.eventTimeDiff
                                ' The current value is the time since the junction's last event began, as in StartNewEvents
                                CurrentValue = CurrentTime - JctObj(JctIndex).TimeLastEvent
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventStaticPressure
                                '  is the static pressure at the specified locationIndex.      
                                CurrentIndex = .EventFirstObjectIndex
                                ' Static pressure comes from GetStaticPressure at the chosen end,
                                ' while the stagnation-based branches read PStagSecNew directly.
                                LocationIndex = If(.EventFirstLocation = 1, 0, PipeObj(CurrentIndex).NSections)
                                CurrentValue = GetStaticPressure(CurrentIndex, LocationIndex, 0, True)
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventStagPressure
                                '  is the stagnation pressure at the specified locationIndex.      
                                LocationIndex = If(.EventFirstLocation = 1, 0, PipeObj(.EventFirstObjectIndex).NSections)
                                CurrentValue = PipeObj(.EventFirstObjectIndex).PStagSecNew(LocationIndex)
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventMassFlow
                                '  is the mass flowrate at the specified Location in lbm/sec.
                                LocationIndex = If(.EventFirstLocation = 1, 0, PipeObj(.EventFirstObjectIndex).NSections)
                                CurrentValue = PipeObj(.EventFirstObjectIndex).FlowDnSecNew(LocationIndex)
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventVolFlow
                                '  is the volume flowrate at the specified Location in ft^3/sec.
                                LocationIndex = If(.EventFirstLocation = 1, 0, PipeObj(.EventFirstObjectIndex).NSections)
                                ' Volume flow is the downstream mass flow of the section divided
                                ' by the pipe's rho, e.g. 10 / 62.4 ≈ 0.16.
                                CurrentValue = PipeObj(.EventFirstObjectIndex).FlowDnSecNew(LocationIndex) / PipeObj(.EventFirstObjectIndex).rho
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventVelocity
                                '  is the velocity at the specified Location in ft/sec.
                                LocationIndex = If(.EventFirstLocation = 1, 0, PipeObj(.EventFirstObjectIndex).NSections)
                                ' Velocity divides mass flow by rho and then by the pipe's reduced
                                ' solver area. For example, 10 / 62.4 / 0.05 ≈ 3.2.
                                CurrentValue = PipeObj(.EventFirstObjectIndex).FlowDnSecNew(LocationIndex) _
                                            / PipeObj(.EventFirstObjectIndex).rho _
                                            / PipeObj(.EventFirstObjectIndex).Area(diaChangeEnum.diaSolverReduced)
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventHGL
                                '  is the HGL at the specified locationIndex in feet of liquid.      
                                CurrentIndex = .EventFirstObjectIndex
                                LocationIndex = If(.EventFirstLocation = 1, 0, PipeObj(CurrentIndex).NSections)
                                CurrentValue = GetStaticPressure(CurrentIndex, LocationIndex, 0, True)
                                ' HGL is gauge pressure converted to head and added to the section
                                ' elevation: (P - ambient at ZSec) / HToP + ZSec. For example,
                                ' (24.7 - 14.7) / 0.433 + 100 ≈ 123.1.
                                CurrentValue = (CurrentValue - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(CurrentIndex).ZSec(LocationIndex), 0)) / PipeObj(CurrentIndex).HToP + PipeObj(CurrentIndex).ZSec(LocationIndex)
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventEGL
                                '  is the EGL at the specified locationIndex in feet of liquid.      
                                CurrentIndex = .EventFirstObjectIndex
                                LocationIndex = If(.EventFirstLocation = 1, 0, PipeObj(CurrentIndex).NSections)
                                CurrentValue = PipeObj(CurrentIndex).PStagSecNew(LocationIndex)
                                ' EGL uses the same conversion as HGL, but starts from stagnation
                                ' pressure instead of static pressure.
                                CurrentValue = (CurrentValue - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(CurrentIndex).ZSec(LocationIndex), 0)) / PipeObj(CurrentIndex).HToP + PipeObj(CurrentIndex).ZSec(LocationIndex)
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventPumpSpeed
                                '  is the current speed in rpm if centrifugal or % of speed if positive displacement      
                                CurrentIndex = .EventFirstObjectIndex
                                ' CurrentValue is assigned only when the object is a pump.
                                ' Turbine-category pumps report LastTurbineSpeed and all other
                                ' categories report LastSpeed.
                                If JctObj(CurrentIndex).JctType = JctTypeEnum.TPUMP Then
                                    If JctObj(CurrentIndex).JPump.PumpCategory = PumpCatEnum.Turbine Then
                                        CurrentValue = JctObj(CurrentIndex).JPump.LastTurbineSpeed
                                    Else
                                        CurrentValue = JctObj(CurrentIndex).JPump.LastSpeed
                                    End If
                                End If
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventCheckValve
                                '  is the check valve TransientState (0 = closed, 1 = open).  
                                CurrentIndex = .EventFirstObjectIndex
                                If JctObj(CurrentIndex).JctType = JctTypeEnum.TCHECKVALVE Then
                                    ' The check valve state is reduced to 0 for closed and 1 for
                                    ' any other status, for comparison under operator 5.
                                    CurrentValue = If(JctObj(CurrentIndex).JCheckValve.TransientState = jctstatusEnum.jctstatusClosed, 0, 1) ' a jctstatusEnum, as in StartNewEvents
                                End If
                                ThresholdValue = .EventValueSolver
                                ' Operator 5 compares values rounded to integers, so a state of 1
                                ' matches a threshold of 1.0 even with small floating-point error.
                                CurrentOperator = 5   'Must be equal to one of the states

                            Case eventEnum.eventReliefValve
                                '  is the relief valve TState (0%-100% for failure butterfly (0% = closed,100% = open), 0 = closed and 1 = open for thermal relief).  
                                CurrentIndex = .EventFirstObjectIndex
                                If JctObj(CurrentIndex).JctType = JctTypeEnum.TRELIEFVALVE Then
                                    ' A threshold of 3 requests "open". When an opening transient
                                    ' exists, the actual state is compared. Otherwise a valve that
                                    ' opened in the last step (state 1, 0 the step before) reports 3
                                    ' so that it equals the threshold.
                                    If .EventValueSolver = 3 Then ' open
                                        ' While an opening transient exists, the raw event state
                                        ' is compared, so 3 matches only if ReliefValveEventState
                                        ' itself returns 3.
                                        If JctObj(CurrentIndex).JReliefValve.TransientExistsOpening Then
                                            CurrentValue = ReliefValveEventState(JctObj(CurrentIndex).JReliefValve.TransientState)
                                        ElseIf ReliefValveEventState(JctObj(CurrentIndex).JReliefValve.TransientState) = 1 And ReliefValveEventState(JctObj(CurrentIndex).JReliefValve.TransientStateLastStep) = 0 Then ' opened
                                            ' Without an opening transient, the valve is treated
                                            ' as having just opened when its state is 1 now and
                                            ' was 0 in the previous step. Reporting 3 lets
                                            ' operator 5 match the threshold of 3.
                                            CurrentValue = 3
                                        End If

                                    ' A threshold of 4 requests "close". Without a closing
                                    ' transient, a valve that closed in the last step (state 0, 1
                                    ' the step before) reports 4 so that it equals the threshold.
                                    ElseIf .EventValueSolver = 4 Then ' close
                                        If JctObj(CurrentIndex).JReliefValve.TransientExistsClosing Then
                                            CurrentValue = ReliefValveEventState(JctObj(CurrentIndex).JReliefValve.TransientState)
                                        ElseIf ReliefValveEventState(JctObj(CurrentIndex).JReliefValve.TransientState) = 0 And ReliefValveEventState(JctObj(CurrentIndex).JReliefValve.TransientStateLastStep) = 1 Then ' closed
                                            ' Mirrors the opening case: a state of 0 now and 1 in
                                            ' the previous step reports 4, so it matches a
                                            ' threshold of 4.
                                            CurrentValue = 4
                                        End If

                                    Else
                                        ' For any threshold other than 3 or 4, the mapped state is
                                        ' compared as it stands.
                                        CurrentValue = ReliefValveEventState(JctObj(CurrentIndex).JReliefValve.TransientState)
                                    End If
                                End If
                                ThresholdValue = .EventValueSolver
                                ' Relief valve thresholds are always matched by integer equality,
                                ' whatever operator the event stores.
                                CurrentOperator = 5

                            Case eventEnum.eventControlValve
                                '  is the control valve TState (0 = closed, 1 = open).  
                                CurrentIndex = .EventFirstObjectIndex
                                If JctObj(CurrentIndex).JctType = JctTypeEnum.TCONTROLVALVE Then
                                    ' The valve's TransientState is mapped through
                                    ' ControlValveEventState before it is compared with operator
                                    ' 5.
                                    CurrentValue = ControlValveEventState(JctObj(CurrentIndex).JControlValve.TransientState) ' as in StartNewEvents
                                End If
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = 5

                            Case eventEnum.eventJctDiffPress
                                '  is the difference between the static pressure at the suction and discharge ends of the pump in psia.      
                                Dim LocationIndexPump As Long, PipeIndexPump As Integer
                                Dim PSuct, PDisc As Single
                                CurrentIndex = .EventFirstObjectIndex
                                ' The reading at section 0 of the junction's PipeIndex(2) pipe is
                                ' stored as PSuct. The reading at the last section of its
                                ' PipeIndex(1) pipe is stored as PDisc. The result is PDisc -
                                ' PSuct, e.g. 80 - 20 = 60.
                                PipeIndexPump = JctObj(CurrentIndex).PipeIndex(2)
                                LocationIndexPump = 0
                                PSuct = GetStaticPressure(PipeIndexPump, LocationIndexPump, 0, True)
                                PipeIndexPump = JctObj(CurrentIndex).PipeIndex(1)
                                LocationIndexPump = PipeObj(PipeIndexPump).NSections
                                PDisc = GetStaticPressure(PipeIndexPump, LocationIndexPump, 0, True)
                                CurrentValue = PDisc - PSuct
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventJctDiffStagPress
                                '  is the difference between the stag pressure at the suction and discharge ends of the pump.      
                                Dim LocationIndexPump As Long, PipeIndexPump As Integer
                                Dim PSuct, PDisc As Single
                                CurrentIndex = .EventFirstObjectIndex
                                PipeIndexPump = JctObj(CurrentIndex).PipeIndex(2)
                                LocationIndexPump = 0
                                ' Same pair of pipe ends as the static difference, but reading
                                ' stagnation pressures.
                                PSuct = PipeObj(PipeIndexPump).PStagSecNew(LocationIndexPump)
                                PipeIndexPump = JctObj(CurrentIndex).PipeIndex(1)
                                LocationIndexPump = PipeObj(PipeIndexPump).NSections
                                PDisc = PipeObj(PipeIndexPump).PStagSecNew(LocationIndexPump)
                                CurrentValue = PDisc - PSuct
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventJctDiffHGL
                                '  is the difference between the HGL at the suction and discharge ends of the pump in feet of liquid.      
                                Dim LocationIndexPump As Long, PipeIndexPump As Integer
                                Dim PSuct, PDisc As Single
                                CurrentIndex = .EventFirstObjectIndex
                                PipeIndexPump = JctObj(CurrentIndex).PipeIndex(2)
                                LocationIndexPump = 0
                                PSuct = GetStaticPressure(PipeIndexPump, LocationIndexPump, 0, True)
                                ' Each end is converted to HGL with that end's own elevation and
                                ' HToP before subtracting, so pipes with different elevations or
                                ' fluid properties are handled separately.
                                PSuct = (PSuct - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PipeIndexPump).ZSec(LocationIndexPump), 0)) / PipeObj(PipeIndexPump).HToP + PipeObj(PipeIndexPump).ZSec(LocationIndexPump)
                                PipeIndexPump = JctObj(CurrentIndex).PipeIndex(1)
                                LocationIndexPump = PipeObj(PipeIndexPump).NSections
                                PDisc = GetStaticPressure(PipeIndexPump, LocationIndexPump, 0, True)
                                PDisc = (PDisc - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PipeIndexPump).ZSec(LocationIndexPump), 0)) / PipeObj(PipeIndexPump).HToP + PipeObj(PipeIndexPump).ZSec(LocationIndexPump)
                                CurrentValue = PDisc - PSuct
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventJctDiffEGL
                                '  is the difference between the EGL at the suction and discharge ends of the pump in feet of liquid.      
                                Dim LocationIndexPump As Long, PipeIndexPump As Integer
                                Dim PSuct, PDisc As Single
                                CurrentIndex = .EventFirstObjectIndex
                                PipeIndexPump = JctObj(CurrentIndex).PipeIndex(2)
                                LocationIndexPump = 0
                                PSuct = PipeObj(PipeIndexPump).PStagSecNew(LocationIndexPump)
                                ' Each end is converted to EGL with its own elevation and HToP
                                ' before the discharge-minus-suction difference is taken.
                                PSuct = (PSuct - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PipeIndexPump).ZSec(LocationIndexPump), 0)) / PipeObj(PipeIndexPump).HToP + PipeObj(PipeIndexPump).ZSec(LocationIndexPump)
                                PipeIndexPump = JctObj(CurrentIndex).PipeIndex(1)
                                LocationIndexPump = PipeObj(PipeIndexPump).NSections
                                PDisc = PipeObj(PipeIndexPump).PStagSecNew(LocationIndexPump)
                                PDisc = (PDisc - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PipeIndexPump).ZSec(LocationIndexPump), 0)) / PipeObj(PipeIndexPump).HToP + PipeObj(PipeIndexPump).ZSec(LocationIndexPump)
                                CurrentValue = PDisc - PSuct
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventPipeDiffPress
                                '  is the difference between the static pressure at the two specified locations in psia.      
                                'Location index 0 = base of pipe
                                Dim LocationIndexTemp As Long, PipeIndexTemp As Integer
                                Dim P1, P2 As Single
                                PipeIndexTemp = .EventFirstObjectIndex
                                ' Each location has its own object index and end selector, so the
                                ' two points can lie on different pipes. The result is first minus
                                ' second, so the sign depends on the order the event lists them.
                                LocationIndexTemp = If(.EventFirstLocation = 1, 0, PipeObj(PipeIndexTemp).NSections)
                                P1 = GetStaticPressure(PipeIndexTemp, LocationIndexTemp, 0, True)
                                PipeIndexTemp = .EventSecondObjectIndex
                                LocationIndexTemp = If(.EventSecondLocation = 1, 0, PipeObj(PipeIndexTemp).NSections)
                                P2 = GetStaticPressure(PipeIndexTemp, LocationIndexTemp, 0, True)
                                CurrentValue = P1 - P2
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventPipeDiffStagPress
                                '  is the difference between the stag pressure at the two specified locations.      
                                'Location index 0 = base of pipe
                                Dim LocationIndexTemp As Long, PipeIndexTemp As Integer
                                Dim P1, P2 As Single
                                PipeIndexTemp = .EventFirstObjectIndex
                                LocationIndexTemp = If(.EventFirstLocation = 1, 0, PipeObj(PipeIndexTemp).NSections)
                                ' Stagnation-pressure version of the two-point difference, taken
                                ' first minus second.
                                P1 = PipeObj(PipeIndexTemp).PStagSecNew(LocationIndexTemp)
                                PipeIndexTemp = .EventSecondObjectIndex
                                LocationIndexTemp = If(.EventSecondLocation = 1, 0, PipeObj(PipeIndexTemp).NSections)
                                P2 = PipeObj(PipeIndexTemp).PStagSecNew(LocationIndexTemp)
                                CurrentValue = P1 - P2
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventPipeDiffHGL
                                '  is the difference between the HGL at the two specified locations in feet of liquid.      
                                'Location index 0 = base of pipe
                                Dim LocationIndexTemp As Long, PipeIndexTemp As Integer
                                Dim P1, P2 As Single
                                PipeIndexTemp = .EventFirstObjectIndex
                                LocationIndexTemp = If(.EventFirstLocation = 1, 0, PipeObj(PipeIndexTemp).NSections)
                                P1 = GetStaticPressure(PipeIndexTemp, LocationIndexTemp, 0, True)
                                ' Each point is converted to HGL using its own pipe's elevation
                                ' and HToP before the two are subtracted.
                                P1 = (P1 - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PipeIndexTemp).ZSec(LocationIndexTemp), 0)) / PipeObj(PipeIndexTemp).HToP + PipeObj(PipeIndexTemp).ZSec(LocationIndexTemp)
                                PipeIndexTemp = .EventSecondObjectIndex
                                LocationIndexTemp = If(.EventSecondLocation = 1, 0, PipeObj(PipeIndexTemp).NSections)
                                P2 = GetStaticPressure(PipeIndexTemp, LocationIndexTemp, 0, True)
                                P2 = (P2 - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PipeIndexTemp).ZSec(LocationIndexTemp), 0)) / PipeObj(PipeIndexTemp).HToP + PipeObj(PipeIndexTemp).ZSec(LocationIndexTemp)
                                CurrentValue = P1 - P2
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventPipeDiffEGL
                                '  is the difference between the EGL at the two specified locations in feet of liquid.      
                                'Location index 0 = base of pipe
                                Dim LocationIndexTemp As Long, PipeIndexTemp As Integer
                                Dim P1, P2 As Single
                                PipeIndexTemp = .EventFirstObjectIndex
                                LocationIndexTemp = If(.EventFirstLocation = 1, 0, PipeObj(PipeIndexTemp).NSections)
                                P1 = PipeObj(PipeIndexTemp).PStagSecNew(LocationIndexTemp)
                                ' Each point is converted to EGL with its own pipe's values, then
                                ' the second is subtracted from the first.
                                P1 = (P1 - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PipeIndexTemp).ZSec(LocationIndexTemp), 0)) / PipeObj(PipeIndexTemp).HToP + PipeObj(PipeIndexTemp).ZSec(LocationIndexTemp)
                                PipeIndexTemp = .EventSecondObjectIndex
                                LocationIndexTemp = If(.EventSecondLocation = 1, 0, PipeObj(PipeIndexTemp).NSections)
                                P2 = PipeObj(PipeIndexTemp).PStagSecNew(LocationIndexTemp)
                                P2 = (P2 - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PipeIndexTemp).ZSec(LocationIndexTemp), 0)) / PipeObj(PipeIndexTemp).HToP + PipeObj(PipeIndexTemp).ZSec(LocationIndexTemp)
                                CurrentValue = P1 - P2
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventSprayOutflow
                                '  is the current spray outflow flowrate.
                                CurrentIndex = .EventFirstObjectIndex
                                ' The spray junction's exit mass flow is divided by the junction's
                                ' rho to give a volume flow.
                                CurrentValue = JctObj(CurrentIndex).JSpray.ExitFlowrate / JctObj(CurrentIndex).rho
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventReservoirGradeline
                                CurrentIndex = .EventFirstObjectIndex
                                ' Gradeline is the tank's liquid elevation, taken at the
                                ' LiqLevelInitial level.
                                CurrentValue = JctObj(CurrentIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventReservoirLiquidHeight
                                CurrentIndex = .EventFirstObjectIndex
                                ' Boundary-condition tanks report liquid elevation here, while
                                ' other tanks report liquid height.
                                If JctObj(CurrentIndex).JTank.TankType = TankTypeEnum.boundarycondition Then
                                    CurrentValue = JctObj(CurrentIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                                Else
                                    CurrentValue = JctObj(CurrentIndex).JTank.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial)
                                End If
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventReservoirLiquidVolume
                                CurrentIndex = .EventFirstObjectIndex
                                ' Boundary-condition tanks report zero volume, so a volume
                                ' threshold on them is compared against 0.
                                If JctObj(CurrentIndex).JTank.TankType = TankTypeEnum.boundarycondition Then
                                    CurrentValue = 0
                                Else
                                    CurrentValue = JctObj(CurrentIndex).JTank.LastLiquidVolumeFt3
                                End If
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventSurgeTankGradeline
                                CurrentIndex = .EventFirstObjectIndex
                                ' Surge tank gradeline is the liquid height plus the elevation
                                ' change plus the junction's first elevation. For example, 5 + 2 +
                                ' 100 = 107.
                                CurrentValue = JctObj(CurrentIndex).JSurgeTank.LiquidHeightFt +
                                               JctObj(CurrentIndex).JSurgeTank.ElevChangeFt +
                                               JctObj(CurrentIndex).JctElevation(1)
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventSurgeTankLiquidHeight
                                CurrentIndex = .EventFirstObjectIndex
                                CurrentValue = JctObj(CurrentIndex).JSurgeTank.LiquidHeightFt
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventGasAccumulatorLiquidHeight
                                CurrentIndex = .EventFirstObjectIndex
                                CurrentValue = JctObj(CurrentIndex).JGasAccumulator.LiquidHeightFt
                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                            Case eventEnum.eventValveCv, eventEnum.eventValveKv
                                CurrentIndex = .EventFirstObjectIndex
                                ' Cv and Kv events both read LastCv. Only the four valve types
                                ' listed set CurrentValue.
                                Select Case JctObj(CurrentIndex).JctType
                                    Case JctTypeEnum.TVALVE : CurrentValue = JctObj(CurrentIndex).JValve.LastCv
                                    Case JctTypeEnum.TCONTROLVALVE : CurrentValue = JctObj(CurrentIndex).JControlValve.LastCv
                                    Case JctTypeEnum.TCHECKVALVE : CurrentValue = JctObj(CurrentIndex).JCheckValve.LastCv
                                    Case JctTypeEnum.TRELIEFVALVE : CurrentValue = JctObj(CurrentIndex).JReliefValve.LastCv
                                End Select

                                ThresholdValue = .EventValueSolver
                                CurrentOperator = .EventOperator

                        End Select

                        ' Each simple event is turned into a single Boolean before the compound
                        ' operator is applied.
                        Dim Result As Boolean = TestEvent(CurrentValue, ThresholdValue, CurrentOperator)
                        Select Case MultiEventCondition.Oper
                            Case TransientEventOperatorEnum.opAND
                                ' A failing simple member settles AND at once, and later members
                                ' are not evaluated.
                                If Result = False Then
                                    Return False
                                Else
                                    Results.Add(Result)
                                End If
                            Case TransientEventOperatorEnum.opNOT
                                ' NOT here means "no member true". Any true simple member makes
                                ' the whole condition False immediately.
                                If Result = True Then
                                    Return False
                                Else
                                    Results.Add(Result)
                                End If

                            Case TransientEventOperatorEnum.opOR
                                Results.Add(Result)
                                ' Exit For leaves the loop over members, since Select and With are
                                ' not loops. Later members are skipped once any simple member is
                                ' true.
                                If Result = True Then Exit For
                        End Select

                    End With ' TimeEventSimple.Data


                End If


            Next        ' Evaluate next condition, if any

            ' Has the condition been met ?

            Dim CycleStart As Boolean = False
            ' With no collected results, for example an empty Events list or only over-deep nested
            ' members, the condition is False for every operator.
            If Results.Count > 0 Then
                Select Case MultiEventCondition.Oper
                    ' OR is met by any True entry. Nested results are included here because they
                    ' never trigger the early exit above.
                    Case TransientEventOperatorEnum.opOR
                        For Each Res As Boolean In Results
                            If Res = True Then
                                CycleStart = True
                                Exit For
                            End If
                        Next

                    ' AND starts True and fails on the first False entry. At this point only
                    ' nested results can still be False, since a False simple result has already
                    ' returned.
                    Case TransientEventOperatorEnum.opAND
                        CycleStart = True
                        For Each Res As Boolean In Results
                            If Res = False Then
                                CycleStart = False
                                Exit For
                            End If
                        Next

                    ' NOT is met only when every collected entry is False. For example, entries
                    ' {False, False} give True and {False, True} give False.
                    Case TransientEventOperatorEnum.opNOT
                        CycleStart = True
                        For Each Res As Boolean In Results
                            If Res = True Then
                                CycleStart = False
                                Exit For
                            End If
                        Next

                End Select

            End If

            Return CycleStart

        Catch ex As Exception
            ' Any runtime error in evaluation, such as an index out of range from a bad object
            ' reference, is reported as "not met".
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Compares CurrentValue with ThresholdValue using operator codes 0 to 5: greater,
    ''' greater-or-equal, equal, less-or-equal, less, and integer-rounded equality. Any other code
    ''' returns False. The ByRef arguments are read but never modified.
    ''' </summary>
    Friend Function TestEvent(ByRef CurrentValue As Single,
                              ByRef ThresholdValue As Single,
                              ByRef CurrentOperator As Integer) As Boolean

        Dim Result As Boolean = False

        Select Case CurrentOperator
            Case 0
                If CurrentValue > ThresholdValue Then Result = True
            Case 1
                If CurrentValue >= ThresholdValue Then Result = True
            Case 2
                ' Exact Single equality, so computed values rarely match unless they are stored
                ' states.
                If CurrentValue = ThresholdValue Then Result = True
            Case 3
                If CurrentValue <= ThresholdValue Then Result = True
            Case 4
                If CurrentValue < ThresholdValue Then Result = True
            Case 5
                ' CInt rounds to the nearest integer, sending halves to the even neighbour. So 0.6
                ' against 1 is True, and 2.5 against 3 is False because CInt(2.5) is 2.
                If CInt(CurrentValue) = CInt(ThresholdValue) Then Result = True
        End Select

        Return Result

    End Function

    ''' <summary>
    ''' Visits every junction from 1 to MaxJctIndex and decides from its TransEventFlag and
    ''' AbsoluteTime how many event stages to pass to StartNewEvents. Junction index 0 is not
    ''' visited.
    ''' </summary>
    Friend Sub UpdateEvents(ByRef CurrentTime As Single)

        Dim NEvents As Integer
        For JctIndex As Integer = 1 To MaxJctIndex
            With JctObj(JctIndex)

                ' Flag 0 always requests stage 1. Flag 1 requests 2 once AbsoluteTime reaches 2,
                ' and nothing before that. Flag 2 requests 1 only while AbsoluteTime is exactly 2.
                ' Any other flag requests nothing.
                Select Case .TransEventFlag

                    Case 0
                        NEvents = 1
                    Case 1
                        ' AbsoluteTime here is the junction-level field, not the valve's own
                        ' JValve.AbsoluteTime used below.
                        If .AbsoluteTime >= 2 Then
                            NEvents = 2
                        Else
                            NEvents = 0
                        End If
                    Case 2
                        If .AbsoluteTime = 2 Then
                            NEvents = 1
                        Else
                            NEvents = 0
                        End If
                    Case Else
                        NEvents = 0
                End Select

                ' NEvents of 0 means the junction is left alone this time.
                If NEvents >= 1 Then
                    StartNewEvents(JctIndex, NEvents, CurrentTime)
                    If AllowSteadyTransientMismatch Then
                        ' This is a patch added to take into account the case where a jump in the last step
                        ' of a sudden valve closure stops at the absolute time = 2
                        If NEvents >= 1 And JctObj(JctIndex).JctType = JctTypeEnum.TVALVE Then
                            ' The flag and the valve time are read again as they stand after the
                            ' first StartNewEvents call. A valve still at flag 0 whose
                            ' JValve.AbsoluteTime equals 2 gets a second call requesting 2, in the
                            ' same pass.
                            If JctObj(JctIndex).TransEventFlag = 0 And
                        JctObj(JctIndex).JValve.AbsoluteTime = 2 Then
                                NEvents = 2
                                StartNewEvents(JctIndex, NEvents, CurrentTime)
                            End If
                        End If
                    End If
                End If

            End With
        Next JctIndex
    End Sub


    ' ***************************************************************************************************  
    Friend Function ChempakPropertyFromP_Any(ByRef UnknownType As Integer, ByRef KnownType As Integer, ByRef P1 As Double, ByRef Known As Double) As Double

        Dim Temp As Double

        ' Any known type other than temperature is first converted to a temperature at P1 by
        ' ChempakTempFromP_Any, so the final lookup always works from pressure and temperature.
        If KnownType <> 1 Then
            Temp = ChempakTempFromP_Any(KnownType, Known, P1)
        Else
            Temp = Known
        End If
        ' These phase numbers are passed to the property call, and whatever it returns in them is
        ' not used here.
        Dim ChempakSupPhaseNo, ChempakPhaseNo As Integer
        Select Case UnknownType
            ' Asking for temperature returns the converted temperature without a further property
            ' lookup.
            Case 1
                ChempakPropertyFromP_Any = Temp
            ' Codes 2 and above go to AFTGetChempakPropertyPT with P1 and the temperature. A code
            ' of 0 or below matches no case, and the function returns the Double default of 0.
            Case Is >= 2
                ChempakPropertyFromP_Any = Chempak.AFTGetChempakPropertyPT(UnknownType, P1, Temp, 0, ChempakSupPhaseNo, ChempakPhaseNo, True, 1)
        End Select
    End Function

End Module
