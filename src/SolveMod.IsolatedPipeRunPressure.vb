' Pushes a known pressure along an isolated run of pipes in a solver leg, finds rows in summary
' output tables, and builds repeating open-and-close profiles for automatically varied valves.
' SetIsolatedPipeRunPressure reads and writes the shared SolverLegObj, PipeObj and JctObj arrays.
' It sets pipe-end and junction stagnation pressures from one pipe outward in both directions and
' resets junction solution status codes at the two run ends. GetOutputRowForObjIndex scans one of
' five summary output collections for the row that matches an object and scenario.
' AutoVaryValveUpdate reads the module-level AutoVaryValve settings and rewrites each listed
' valve's time-versus-opening table, giving every valve after the first a phase-delay start event.
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Wizard
Imports System.Object
Imports System.Windows.Forms
Imports ImpViewer.PublicDeclarations
Imports ImpViewer.CommonConstants
Imports VB = Microsoft.VisualBasic
Imports C1.C1Excel
Imports System.IO.File
Imports msc.modEDIPS
Imports VectorsDouble
Imports NationalInstruments.Common
Imports NationalInstruments.Controls
Imports EngineBase
Imports EngineBase.GraphicsGlobals
Imports EngineBase.ThermoSoftware
Imports EngineBase.FileAndDirectoryUtils
Imports EngineBase.ThermoData
Imports Model.Database
Imports Model
Imports ImpDataAccessExcel
Imports VectorsInteger
Imports CodeBase.CommonConversions
Imports CodeBase.CommonNumbers
Imports EngineBase.FluidCharacteristics
Imports EngineBase.FluidCharacteristics.ThermoSoftwareFluidCharacteristics
Imports CodeBase.ComponentData

Partial Module SolveMod

#Region "Parallel Declarations"

#End Region


#Region "Group Output Declarations"
#End Region

    ''' <summary>
    ''' Walks the leg's pipe positions from PressureInPipeSeqNum, first downward to StartPipeRun and
    ''' then upward to EndPipeRun. It writes pipe-end pressures from a running JctPressure and hands
    ''' each junction's result on to the next pipe, adding only elevation terms from HToP and
    ''' DP_JctHydro. For example, with Start 3, End 6 and the known pressure at position 5, pass 1
    ''' visits 5, 4 and 3, and pass 2 visits 5 and 6. Do...Loop While tests after the body, so the
    ''' starting position is processed in each pass even if it lies outside the run.
    ''' </summary>
    Private Sub SetIsolatedPipeRunPressure(ByVal SetPressure As Double, ByVal LegIndex As Integer, ByVal PressureInPipeSeqNum As Integer,
                                           ByVal PressureUpDown As Integer, ByVal StartPipeRun As Integer, ByVal EndPipeRun As Integer)
        ' Get pressure at next jct Upstream or downstream of this jct.
        ' if PressureUpDown = 1 go upstream
        ' if PressureUpDown = 2 go downstream
        ' Make sure pressures are set for superimposed if part of StartPipeRun
        Dim PipeIndex As Integer, UpJctIndex As Integer, DSPipeIndex As Integer, UpStreamLoop As Integer
        ' DSOutletPipeKey and DSPipeIndex always hold 1 and 2 in some order, naming the two end
        ' slots of the current pipe's per-end arrays.
        Dim DSOutletPipeKey As Integer
        Dim PressureDirection As Integer, JctPressure As Double

        ' Each pass restarts from the known pipe with SetPressure and PressureUpDown, so pass 2
        ' never sees the pressures that pass 1 carried toward StartPipeRun.
        For UpStreamLoop = 1 To 2 'Loop first for upstream pressures and then for downstream pressures
            PipeIndex = PressureInPipeSeqNum
            JctPressure = SetPressure
            PressureDirection = PressureUpDown
            Do
                Dim PInowJ As Integer = SolverLegObj(LegIndex).PipeIndex(PipeIndex)
                ' A positive signed index makes slot 1 the outlet key and slot 2 the other end,
                ' and a negative sign swaps them, so pipes laid either way along the leg share the
                ' same code.
                If SolverLegObj(LegIndex).PipeIndexSigned(PipeIndex) > 0 Then
                    DSOutletPipeKey = 1
                    DSPipeIndex = 2
                Else
                    DSOutletPipeKey = 2
                    DSPipeIndex = 1
                End If
                ' Pass 1 follows the junction on the DSOutletPipeKey end, whose pressure is handed
                ' to the next lower position.
                If UpStreamLoop = 1 Then
                    UpJctIndex = PipeObj(PInowJ).JctIndexAtPipeEnd(DSOutletPipeKey)
                Else
                    ' Pass 2 follows the junction on the other end. At the starting pipe its end
                    ' pressures are left as pass 1 wrote them, so this junction is computed from
                    ' those values.
                    UpJctIndex = PipeObj(PInowJ).JctIndexAtPipeEnd(DSPipeIndex)
                End If
                'we do not want to disturb the input pressure
                If UpStreamLoop = 2 And PipeIndex = PressureInPipeSeqNum Then
                Else
                    ' Direction 1 means JctPressure belongs to the DSOutletPipeKey end, and
                    ' direction 2 means it belongs to the other end. Either way the two ends
                    ' differ by the HToP factor times their elevation difference. For example, a
                    ' factor of 0.4 with the outlet end 10 ft higher gives the other end
                    ' JctPressure + 4 in direction 1, or gives the outlet end JctPressure - 4 in
                    ' direction 2.
                    If PressureDirection = 1 Then
                        PipeObj(PInowJ).OutputPressureStag(DSOutletPipeKey) = JctPressure
                        PipeObj(PInowJ).OutputPressureStag(DSPipeIndex) = JctPressure + HToP(PInowJ, G, True, True) * (PipeObj(PInowJ).PipeElevationFeet(DSOutletPipeKey) - PipeObj(PInowJ).PipeElevationFeet(DSPipeIndex))
                        PipeObj(PInowJ).SolutionStatus = 0
                    Else
                        PipeObj(PInowJ).OutputPressureStag(DSOutletPipeKey) = JctPressure - HToP(PInowJ, G, True, True) * (PipeObj(PInowJ).PipeElevationFeet(DSOutletPipeKey) - PipeObj(PInowJ).PipeElevationFeet(DSPipeIndex))
                        PipeObj(PInowJ).OutputPressureStag(DSPipeIndex) = JctPressure
                        PipeObj(PInowJ).SolutionStatus = 0
                    End If
                End If

                ' Setting upstream jct status, if 9 or 10 than reset jct status
                If UpStreamLoop = 1 Then
                    ' Only the last pipe of pass 1 sets the end junction's status. Status 9 is
                    ' cleared, and any other status except 8 on a two-pipe junction becomes 0. A
                    ' two-pipe junction at status 8 is cleared if CanFlowGoThroughJct allows flow,
                    ' and is otherwise set to 9 or 10 depending on whether this pipe is its first
                    ' pipe.
                    If PipeIndex = StartPipeRun Then
                        If JctObj(UpJctIndex).SolutionStatus = 9 Then
                            JctObj(UpJctIndex).SolutionStatus = 0
                        ElseIf (JctObj(UpJctIndex).SolutionStatus = 8 And (JctObj(UpJctIndex).NumberOfPipes = 2)) Then
                            If CanFlowGoThroughJct(UpJctIndex) Then
                                JctObj(UpJctIndex).SolutionStatus = 0
                            ElseIf JctObj(UpJctIndex).PipeIndex(1) = PInowJ Then
                                JctObj(UpJctIndex).SolutionStatus = 9
                            Else
                                JctObj(UpJctIndex).SolutionStatus = 10
                            End If
                        Else
                            JctObj(UpJctIndex).SolutionStatus = 0
                        End If
                        ' At the run end the junction pressure is only stored, not carried on.
                        ' When the junction type keeps per-pipe values, it is corrected from this
                        ' pipe's connection elevation to junction elevation 1.
                        If JctObj(UpJctIndex).SpecificJunctionType.JctHasPipeValues Then
                            JctObj(UpJctIndex).OutputPressureStag = PipeObj(PInowJ).OutputPressureStag(DSOutletPipeKey) + HToP(PInowJ, G, True, False) * (JctObj(UpJctIndex).PipeElevationFeet(PipeObj(PInowJ).Number) - JctObj(UpJctIndex).JctElevation(1))
                        Else
                            JctObj(UpJctIndex).OutputPressureStag = PipeObj(PInowJ).OutputPressureStag(DSOutletPipeKey)
                        End If
                    Else
                        ' Inside the run the junction pressure becomes the next JctPressure. For
                        ' per-pipe junctions it is shifted from junction elevation 1 to the
                        ' elevation where the next lower-position pipe connects.
                        If JctObj(UpJctIndex).SpecificJunctionType.JctHasPipeValues Then
                            JctObj(UpJctIndex).OutputPressureStag = PipeObj(PInowJ).OutputPressureStag(DSOutletPipeKey) + HToP(PInowJ, G, True, False) * (JctObj(UpJctIndex).PipeElevationFeet(PipeObj(PInowJ).Number) - JctObj(UpJctIndex).JctElevation(1))
                            JctPressure = JctObj(UpJctIndex).OutputPressureStag
                            If PipeIndex - 1 >= StartPipeRun Then
                                JctPressure = JctPressure + HToP(PInowJ, G, True, False) * (JctObj(UpJctIndex).JctElevation(1) - JctObj(UpJctIndex).PipeElevationFeet(PipeObj(SolverLegObj(LegIndex).PipeIndex(PipeIndex - 1)).Number))
                            End If
                        Else
                            ' check if jct has only 2 pipes and if so which is the init pipe
                            If JctObj(UpJctIndex).PipeIndex(2) = PInowJ And (JctObj(UpJctIndex).NumberOfPipes = 2) Then
                                JctObj(UpJctIndex).OutputPressureStag = PipeObj(PInowJ).OutputPressureStag(DSOutletPipeKey) + DP_JctHydro(UpJctIndex)
                                JctPressure = JctObj(UpJctIndex).OutputPressureStag
                            Else
                                JctObj(UpJctIndex).OutputPressureStag = PipeObj(PInowJ).OutputPressureStag(DSOutletPipeKey) - HToP(PInowJ, G, True, False) * (JctObj(UpJctIndex).PipeElevationFeet(PipeObj(PInowJ).Number) - JctObj(UpJctIndex).JctElevation(1))
                                JctPressure = JctObj(UpJctIndex).OutputPressureStag
                            End If
                        End If

                        ' setting jct status for upstream run Jcts
                        JctObj(UpJctIndex).SolutionStatus = 0
                        ' Direction 2 makes the next lower-position pipe take JctPressure at its
                        ' DSPipeIndex end.
                        PressureDirection = 2
                    End If
                Else    'Setting upstream jct status for DownStream run. If it is 10 then reset. Else set it to 0.Set new DS pressures
                    ' Mirrors the pass 1 end handling, except that status 10 is the one cleared
                    ' here. The same status 8 rule applies to two-pipe junctions.
                    If PipeIndex = EndPipeRun Then
                        If JctObj(UpJctIndex).SolutionStatus = 10 Then
                            JctObj(UpJctIndex).SolutionStatus = 0
                        ElseIf (JctObj(UpJctIndex).SolutionStatus = 8 And JctObj(UpJctIndex).NumberOfPipes = 2) Then
                            If CanFlowGoThroughJct(UpJctIndex) Then
                                JctObj(UpJctIndex).SolutionStatus = 0
                            ElseIf JctObj(UpJctIndex).PipeIndex(1) = PInowJ Then
                                JctObj(UpJctIndex).SolutionStatus = 9
                            Else
                                JctObj(UpJctIndex).SolutionStatus = 10
                            End If
                        Else
                            JctObj(UpJctIndex).SolutionStatus = 0
                        End If
                        If JctObj(UpJctIndex).SpecificJunctionType.JctHasPipeValues Then
                            JctObj(UpJctIndex).OutputPressureStag = PipeObj(PInowJ).OutputPressureStag(DSPipeIndex) + HToP(PInowJ, G, True, False) * (JctObj(UpJctIndex).PipeElevationFeet(PipeObj(PInowJ).Number) - JctObj(UpJctIndex).JctElevation(1))
                        Else
                            JctObj(UpJctIndex).OutputPressureStag = PipeObj(PInowJ).OutputPressureStag(DSPipeIndex)
                        End If
                    Else
                        ' Pass 2 reads each pipe's DSPipeIndex end. For plain junctions it adds
                        ' DP_JctHydro to JctPressure in both cases after storing the junction
                        ' pressure, so the stored and carried values differ by that amount.
                        If JctObj(UpJctIndex).SpecificJunctionType.JctHasPipeValues Then
                            JctObj(UpJctIndex).OutputPressureStag = PipeObj(PInowJ).OutputPressureStag(DSPipeIndex) + HToP(PInowJ, G, True, False) * (JctObj(UpJctIndex).PipeElevationFeet(PipeObj(PInowJ).Number) - JctObj(UpJctIndex).JctElevation(1))
                            JctPressure = JctObj(UpJctIndex).OutputPressureStag
                            If PipeIndex + 1 <= EndPipeRun Then
                                JctPressure = JctPressure + HToP(PInowJ, G, True, False) * (JctObj(UpJctIndex).JctElevation(1) - JctObj(UpJctIndex).PipeElevationFeet(PipeObj(SolverLegObj(LegIndex).PipeIndex(PipeIndex + 1)).Number))
                            End If
                        Else
                            ' check if jct has only 2 pipes and if so which is the init pipe
                            If JctObj(UpJctIndex).PipeIndex(1) = PInowJ And (JctObj(UpJctIndex).NumberOfPipes = 2) Then
                                JctObj(UpJctIndex).OutputPressureStag = PipeObj(PInowJ).OutputPressureStag(DSPipeIndex)
                                JctPressure = JctObj(UpJctIndex).OutputPressureStag + DP_JctHydro(UpJctIndex)
                            Else
                                JctObj(UpJctIndex).OutputPressureStag = PipeObj(PInowJ).OutputPressureStag(DSPipeIndex) + HToP(PInowJ, G, True, False) * (JctObj(UpJctIndex).PipeElevationFeet(PipeObj(PInowJ).Number) - JctObj(UpJctIndex).JctElevation(1))
                                JctPressure = JctObj(UpJctIndex).OutputPressureStag + DP_JctHydro(UpJctIndex)
                            End If
                        End If

                        ' setting jct status for downstream run Jcts
                        JctObj(UpJctIndex).SolutionStatus = 0
                        ' Direction 1 hands JctPressure to the next higher-position pipe's
                        ' DSOutletPipeKey end.
                        PressureDirection = 1
                    End If
                End If
                ' Pass 1 steps toward StartPipeRun and pass 2 toward EndPipeRun. The loop ends as
                ' soon as the position leaves the run.
                If UpStreamLoop = 1 Then
                    PipeIndex = PipeIndex - 1
                Else
                    PipeIndex = PipeIndex + 1
                End If
            Loop While PipeIndex >= StartPipeRun And PipeIndex <= EndPipeRun
        Next UpStreamLoop

    End Sub

    ''' <summary>
    ''' Linear search for the first row, counted from 1, whose object index and scenario index both
    ''' match. It returns 0 when nothing matches, when NumItems is 0, or when ObjType is not one of
    ''' the five summary types below.
    ''' </summary>
    Private Function GetOutputRowForObjIndex(ByVal ObjType As objtypesEnum, ByVal ObjIndex As Integer, ByVal SceanrioIndex As Integer) As Integer

        GetOutputRowForObjIndex = 0

        ' Each case runs the same scan over a different module-level output collection, so a new
        ' summary type needs its own identical block.
        Select Case ObjType
            Case objtypesEnum.objtypeSlurryOutput
                With MSSlurryOutput
                    For iRow = 1 To .NumItems
                        If .CurrentScenarioObjIndex(iRow) = ObjIndex Then
                            If .ScenIndex(iRow) = SceanrioIndex Then
                                GetOutputRowForObjIndex = iRow
                                Exit Function
                            End If
                        End If
                    Next iRow
                End With
            Case objtypesEnum.objtypeHexSummary
                With MSHexSumOutput
                    For iRow = 1 To .NumItems
                        If .CurrentScenarioObjIndex(iRow) = ObjIndex Then
                            If .ScenIndex(iRow) = SceanrioIndex Then
                                GetOutputRowForObjIndex = iRow
                                Exit Function
                            End If
                        End If
                    Next iRow
                End With
            Case objtypesEnum.objtypePumpSummary
                With MSPumpSumOutput
                    For iRow = 1 To .NumItems
                        If .CurrentScenarioObjIndex(iRow) = ObjIndex Then
                            If .ScenIndex(iRow) = SceanrioIndex Then
                                GetOutputRowForObjIndex = iRow
                                Exit Function
                            End If
                        End If
                    Next iRow
                End With
            Case objtypesEnum.objtypeTankSummary
                With MSTankSumOutput
                    For iRow = 1 To .NumItems
                        If .CurrentScenarioObjIndex(iRow) = ObjIndex Then
                            If .ScenIndex(iRow) = SceanrioIndex Then
                                GetOutputRowForObjIndex = iRow
                                Exit Function
                            End If
                        End If
                    Next iRow
                End With
            Case objtypesEnum.objtypeValveSummary
                With MSValveSumOutput
                    For iRow = 1 To .NumItems
                        If .CurrentScenarioObjIndex(iRow) = ObjIndex Then
                            If .ScenIndex(iRow) = SceanrioIndex Then
                                GetOutputRowForObjIndex = iRow
                                Exit Function
                            End If
                        End If
                    Next iRow
                End With
        End Select

    End Function
    ' *** All code that controls what is transient or like a transient should be in the event sections of Module SCode

    Private Sub AutoVaryValveUpdate(ByVal LocalAutoVaryCurrentCycleTime_ms As Single)
        Dim HalfDutyCyclePt(4) As Single
        Dim JctTimeArray(5) As Single
        Dim ValveDataArray(9) As Single
        Dim RampTime1 As Single, DutyCycleOpenTime As Single, ValveHalfOpenTime As Single, ValveHalfCloseTime As Single
        Dim ValveFullOpenInHalfCycle As Single, ValveFullyOpenSize As Single
        Dim HalfDutyCyclePt2 As Single, HalfDutyCyclePt3 As Single, HalfDutyCyclePt4 As Single, HalfDutyCyclePt5 As Single
        Dim Idx As Long
        Dim Idx2 As Long
        Dim TempTime As Double


        ' Loops over the configured auto-vary valves and stops at the first slot whose junction
        ' index is not positive, leaving all later slots untouched. Every valve gets a five-point
        ' trapezoid in its first transient table: a ramp from 0 up to HalfDutyCyclePt2, a hold at
        ' ValveFullyOpenSize until Pt3, a ramp to zero at Pt4, then closed until Pt5, the cycle
        ' length. RepeatTransient is set so the profile repeats.
        For ValveIndex = 1 To NumAutoVaryValves
            If AutoVaryValveJctIndex(ValveIndex) <= 0 Then Exit For
            ' AbsoluteTime 0 is set here for every valve; valves after the first are switched to 1
            ' below together with their start event.
            JctObj(AutoVaryValveJctIndex(ValveIndex)).JValve.RepeatTransient(0) = True
            JctObj(AutoVaryValveJctIndex(ValveIndex)).JValve.AbsoluteTime = 0
            RampTime1 = LocalAutoVaryCurrentCycleTime_ms * AutoVaryValveDutyCycle_pct / 100 - AutoVaryValveOpeningTime_ms
            'first do the first cycle for everyone since everybody has the same close and then open time
            With JctObj(AutoVaryValveJctIndex(ValveIndex)).JValve(0)
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = "milliseconds"
                .YUnits(1) = "None"

                ' With a duty cycle of at most 50 percent, the open period may be shorter than the
                ' full opening stroke, so the peak can be a partial opening. Example: cycle 100
                ' ms, duty 20, opening 30 ms, closing 40 ms and full Cv 10. The 20 ms open time is
                ' under 30, so the valve reaches 10/30 x 20 = 6.67 at 20 ms and closes at 10/40 =
                ' 0.25 per ms in 26.67 ms. The points are then at 0, 20, 20, 46.67 and 100 ms.
                If AutoVaryValveDutyCycle_pct <= 50 Then 'not as simple as changing the time since the valve is closing while it is still opening
                    'Sum duty cycle time
                    DutyCycleOpenTime = LocalAutoVaryCurrentCycleTime_ms * AutoVaryValveDutyCycle_pct / 100
                    'code in case DC time is less than valve opening time
                    If DutyCycleOpenTime < AutoVaryValveOpeningTime_ms Then
                        ' ValveHalfOpenTime is first the opening rate per ms, then the closing
                        ' rate, and finally the closing duration in ms.
                        ValveHalfOpenTime = AutoVaryValveFullOpenCv / AutoVaryValveOpeningTime_ms 'percent of full open percent per ms]

                        ValveHalfCloseTime = DutyCycleOpenTime  'ms]
                        ValveFullOpenInHalfCycle = ValveHalfOpenTime * DutyCycleOpenTime 'percent]
                    Else
                        ValveFullOpenInHalfCycle = AutoVaryValveFullOpenCv
                        ValveHalfCloseTime = AutoVaryValveOpeningTime_ms  'ms]
                    End If
                    ValveHalfOpenTime = AutoVaryValveFullOpenCv / AutoVaryValveClosingTime_ms 'percent of full open percent per ms]
                    TempTime = LocalAutoVaryCurrentCycleTime_ms - ValveHalfCloseTime
                    ' If less than a full closing stroke remains in the cycle after closing
                    ' starts, the closing duration is cut to the time left. Otherwise it is the
                    ' peak opening divided by the closing rate.
                    If TempTime < AutoVaryValveClosingTime_ms Then    'code in case DC time is less than valve opening time
                        ValveHalfOpenTime = TempTime  ' ms
                    Else
                        ValveHalfOpenTime = ValveFullOpenInHalfCycle / ValveHalfOpenTime
                    End If
                    HalfDutyCyclePt2 = ValveHalfCloseTime   'the beginning of close time
                    ' Pt3 is the later of the duty-cycle open time and Pt2, so the hold segment
                    ' never runs backwards in time.
                    If LocalAutoVaryCurrentCycleTime_ms * AutoVaryValveDutyCycle_pct / 100 > HalfDutyCyclePt2 Then
                        HalfDutyCyclePt3 = LocalAutoVaryCurrentCycleTime_ms * AutoVaryValveDutyCycle_pct / 100
                    Else
                        HalfDutyCyclePt3 = HalfDutyCyclePt2
                    End If
                    HalfDutyCyclePt4 = HalfDutyCyclePt3 + ValveHalfOpenTime 'start of full close time
                    HalfDutyCyclePt5 = LocalAutoVaryCurrentCycleTime_ms
                    ValveFullyOpenSize = ValveFullOpenInHalfCycle
                Else
                    ' Above 50 percent the valve always reaches full Cv after the opening stroke.
                    ' Example: cycle 100, duty 70, opening 20, closing 40 gives a 30 ms off time,
                    ' shorter than the closing stroke, so closing runs from 100 - 40 = 60 to 100.
                    ' With closing 20 it would run from 70 to 90.
                    HalfDutyCyclePt2 = AutoVaryValveOpeningTime_ms
                    If AutoVaryValveClosingTime_ms >= LocalAutoVaryCurrentCycleTime_ms * (100 - AutoVaryValveDutyCycle_pct) / 100 Then
                        HalfDutyCyclePt3 = LocalAutoVaryCurrentCycleTime_ms - AutoVaryValveClosingTime_ms
                    Else
                        HalfDutyCyclePt3 = LocalAutoVaryCurrentCycleTime_ms * AutoVaryValveDutyCycle_pct / 100
                    End If
                    ' Clamping Pt3 to Pt2 keeps a long opening stroke from putting the hold before
                    ' the opening ramp ends.
                    If HalfDutyCyclePt3 < HalfDutyCyclePt2 Then HalfDutyCyclePt3 = HalfDutyCyclePt2
                    HalfDutyCyclePt4 = HalfDutyCyclePt3 + AutoVaryValveClosingTime_ms  'beginning of next open time
                    HalfDutyCyclePt5 = LocalAutoVaryCurrentCycleTime_ms
                    ValveFullyOpenSize = AutoVaryValveFullOpenCv
                    ValveFullOpenInHalfCycle = ValveFullyOpenSize
                End If

                ' Points are added in time order and form the single curve of the one Y group
                ' reset above.
                .AddXYData(0, 0, 1, 0, False)
                .AddXYData(HalfDutyCyclePt2, ValveFullyOpenSize, 1, 0, False)
                .AddXYData(HalfDutyCyclePt3, ValveFullyOpenSize, 1, 0, False)
                .AddXYData(HalfDutyCyclePt4, 0, 1, 0, False)
                .AddXYData(HalfDutyCyclePt5, 0, 1, 0, False)
            End With
            ' Valves after the first get the same curve rebuilt and are switched to AbsoluteTime 1
            ' with an event at index 0 (parameter 0, operator 1). The event value is the phase
            ' delay: cycle time times the valve's phase in degrees over 360, so 100 ms at 90
            ' degrees gives 25 ms. Only these valves call SetupTransientData here.
            If ValveIndex >= 2 Then
                'now put i the time of the first puff
                With JctObj(AutoVaryValveJctIndex(ValveIndex)).JValve(0)
                    RampTime1 = LocalAutoVaryCurrentCycleTime_ms * AutoVaryValveDutyCycle_pct / 100 - AutoVaryValveOpeningTime_ms
                    JctObj(AutoVaryValveJctIndex(ValveIndex)).JValve.RepeatTransient(0) = True
                    .ClearAllXYData()
                    .ResetNumYGroups(1)
                    .XUnits = "milliseconds"
                    .YUnits(1) = "None"
                    .AddXYData(0, 0, 1, 0, False)
                    .AddXYData(HalfDutyCyclePt2, ValveFullyOpenSize, 1, 0, False)
                    .AddXYData(HalfDutyCyclePt3, ValveFullyOpenSize, 1, 0, False)
                    .AddXYData(HalfDutyCyclePt4, 0, 1, 0, False)
                    .AddXYData(HalfDutyCyclePt5, 0, 1, 0, False)
                End With
                JctObj(AutoVaryValveJctIndex(ValveIndex)).JValve.AbsoluteTime = 1
                JctObj(AutoVaryValveJctIndex(ValveIndex)).JValve.EventParameter(0) = 0   ' Open ColumnValue
                JctObj(AutoVaryValveJctIndex(ValveIndex)).JValve.EventOperator(0) = 1    ' Greater Than
                JctObj(AutoVaryValveJctIndex(ValveIndex)).JValve.EventValue(0) = LocalAutoVaryCurrentCycleTime_ms * AutoVaryValvePhase(ValveIndex) / 360 'percent open in time == this
                JctObj(AutoVaryValveJctIndex(ValveIndex)).JValve.EventValueUnits(0) = "milliseconds" 'which is converted to deg valve opening
                JctObj(AutoVaryValveJctIndex(ValveIndex)).SetupTransientData(True)
            End If
        Next ValveIndex

        ' After the loop, the current cycle time is written into BatchErrorArrayString, replacing
        ' whatever text it held before.
        BatchErrorArrayString = "Automatic Vary Cycle time in is " & FormattedNumber(LocalAutoVaryCurrentCycleTime_ms, 4, True) & " ms"


    End Sub
End Module
