' Propagates stagnation pressures and temperatures along one solver leg, one pipe at a time,
' starting from a junction whose pressure is already set. SetLegPressures walks from
' InitialJctIndex either forward from the leg's first pipe (LegEnd 1) or backward from its last
' pipe. For each pipe it derives the near-end pressure from the previous junction, the far-end
' pressure from the elevation change, and then the next junction's pressure and temperature. The
' only state it shares is the global SolverLegObj, PipeObj and JctObj arrays. SolutionStatus
' values 8, 9 and 10 on pipes and junctions let a walk mark where it arrived. A later walk that
' reaches the same spot clears the status to 0 and reports AtEnd = -1.
Option Strict Off
Option Explicit On

Partial Module SolveMod


#Region "Setup"
#Region " Module-Level Variables "



    '*******************************************************
    'Solver state variables - used only during a solve cycle
    '*******************************************************

#End Region
#End Region

#Region "Pressure Solver"



    'Sets the junction pressures for each leg.
    Public Sub SetLegPressures(ByVal Leg As Integer, ByVal InitialJctIndex As Integer, ByVal LegEnd As Integer, ByRef AtEnd As Integer)
        ' Leg indexes SolverLegObj. InitialJctIndex must already hold a pressure. LegEnd 1 walks
        ' toward LastJctIndex; any other value walks toward FirstJctIndex. AtEnd is output only:
        ' it is 0, or -1 when this call completes a status handshake or runs out of leg.
        Dim JIndex As Integer
        Dim PrevJctIndex As Integer
        Dim PipeIndex As Integer
        Dim PrevPipeIndex As Integer
        Dim tPipeNum As Integer
        Dim tJunctNum As Integer
        ' Pressure change across a type 17 junction at PrevJctIndex, taken in the walking
        ' direction. It stays 0 for every other junction type, so adding it in the shared formulas
        ' below changes nothing there.
        Dim DP_FrictionPumpTP_Loss As Double
        Dim SubtractPipeNum As Integer
        Dim SubtractJunctNum As Integer
        ' Pressure read from an open pipe at an accumulator junction. It replaces the
        ' accumulator's own pressure when only one leg there is open.
        Dim StorePressure As Double
        ' Base pressure for generic junctions in the flow-through branch. It is normally the
        ' previous junction's pressure, and is optionally replaced by a static pressure at
        ' dead-end tees.
        Dim tDbl As Double
        Dim StoreNumber As Integer
        Dim tStoreNumber As Integer
        Dim SourcePipeIndex As Integer
        Dim i As Integer
        ' Junction at the far end of the leg for this walking direction; reaching it ends the
        ' walk.
        Dim OtherEndJctIndex As Integer


        ' Cleared first so the caller sees -1 only when this call finishes something.
        AtEnd = 0


        ' PrevJctIndex always names the junction whose pressure is known; each pass moves it one
        ' pipe further along the leg.
        PrevJctIndex = InitialJctIndex


        ' Choose the starting pipe and the stopping junction by direction. LegEnd 1 starts on the
        ' leg's first pipe and heads for LastJctIndex; any other value starts on the last pipe and
        ' heads for FirstJctIndex.
        With SolverLegObj(Leg)
            If LegEnd = 1 Then
                PipeIndex = SolverLegObj(Leg).PipeIndex(1)
                OtherEndJctIndex = .LastJctIndex
            Else
                PipeIndex = SolverLegObj(Leg).LastPipeIndex(False)
                OtherEndJctIndex = .FirstJctIndex
            End If
        End With

        Do
            ' JIndex is the junction at the other end of the current pipe, which this pass
            ' assigns.
            JIndex = PipeObj(PipeIndex).GetOtherJctIndex(PrevJctIndex)


            ' Stop before crossing a junction that blocks propagation. These are a closed type 9
            ' or 10, a closed type 21 whose relief valve type is 1 or 2, a type 17 under special
            ' condition 1, or a type 24 on a closed leg with a one-way surge tank whose check
            ' valve starts closed. Exit Do goes straight to the AtEnd check after the loop.
            If JctObj(PrevJctIndex).JctType = 9 And JctObj(PrevJctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                Exit Do
            ElseIf JctObj(PrevJctIndex).JctType = 10 And JctObj(PrevJctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                Exit Do
            ElseIf JctObj(PrevJctIndex).JctType = 21 And JctObj(PrevJctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                Select Case JctObj(PrevJctIndex).JReliefValve.ValveType
                    Case 1, 2
                        Exit Do
                End Select
            ElseIf JctObj(PrevJctIndex).JctType = 17 And JctObj(PrevJctIndex).SpecialConditionSolver = 1 Then
                Exit Do
            ElseIf JctObj(PrevJctIndex).JctType = 24 And SolverLegObj(Leg).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                If JctObj(PrevJctIndex).JSurgeTank.OneWaySurgeTank And JctObj(PrevJctIndex).JSurgeTank.InitialCheckValveState = 1 Then
                    'the check valve is closed - treat like a closure
                    Exit Do
                End If
            End If


            Select Case JctObj(PrevJctIndex).JctType
                Case 17 'pump
                    ' At control state 3 or below, the change is evaluated at the current pipe
                    ' flow (PumpAsTurbineDP for category 4, PumpDP otherwise) and multiplied by
                    ' Sign of that flow. Above 3 it is the negated DP_FCV_or_PumpFlow value.
                    If PumpCtrlState(PrevJctIndex) <= 3 Then 'pump is not fully on
                        If JctObj(PrevJctIndex).JPump.PumpCategory = 4 Then
                            DP_FrictionPumpTP_Loss = PumpAsTurbineDP(PrevJctIndex, PipeObj(PipeIndex).OutputFlowPipe, -1, False) * Sign(PipeObj(PipeIndex).OutputFlowPipe, True)
                        Else
                            DP_FrictionPumpTP_Loss = PumpDP(PrevJctIndex, PipeObj(PipeIndex).OutputFlowPipe, False, False, -1, False, False) * Sign(PipeObj(PipeIndex).OutputFlowPipe, True)
                        End If
                        ' When the pump sits at this pipe's downstream end, the walk runs against
                        ' the pipe's direction, so the change is reversed: a value of 20 becomes
                        ' -20.
                        If PipeObj(PipeIndex).DownstreamJctIndex = PrevJctIndex Then
                            DP_FrictionPumpTP_Loss = -DP_FrictionPumpTP_Loss
                        End If
                    Else 'pump is fully on
                        DP_FrictionPumpTP_Loss = -DP_FCV_or_PumpFlow(PrevJctIndex, True)
                    End If

                Case Else
                    ' Every junction type except 17 contributes no pressure change through itself.
                    DP_FrictionPumpTP_Loss = 0.0#
            End Select

            ' SubtractJunctNum is the pipe end touching the known junction, and SubtractPipeNum is
            ' the end touching JIndex. All pipe-end arrays below are indexed by these two.
            SubtractJunctNum = FindPipeEndpoint(PipeIndex, PrevJctIndex)
            SubtractPipeNum = FindPipeEndpoint(PipeIndex, JIndex)


            With PipeObj(PipeIndex)
                ' A pipe with ModelStatus 1 is never crossed: only its near end gets a pressure,
                ' then the walk stops. Status 8 records the first arrival as 9 or 10, depending on
                ' which end is far. A later arrival with the matching LegEnd (10 with LegEnd 1, or
                ' 9 with LegEnd 2) clears it to 0 and reports AtEnd = -1.
                If .ModelStatus = 1 Then
                    If .SolutionStatus = 8 Then
                        If SubtractPipeNum = 2 Then
                            .SolutionStatus = 9
                        Else
                            .SolutionStatus = 10
                        End If
                    ElseIf .SolutionStatus = 10 And LegEnd = 1 Then
                        .SolutionStatus = 0
                        AtEnd = -1
                    ElseIf .SolutionStatus = 9 And LegEnd = 2 Then
                        .SolutionStatus = 0
                        AtEnd = -1
                    End If
                    If SubtractJunctNum = 1 Then
                        ' End 1 takes the junction pressure less that junction's DP_JctHydro; end
                        ' 2 takes it unchanged.
                        .OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag - DP_JctHydro(PrevJctIndex)
                    Else
                        .OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag
                    End If

                    ' Leaving here means neither the far end of this pipe nor JIndex is assigned
                    ' by this call.
                    Exit Do
                Else

                    ' A crossed pipe always leaves with status 0, so the post-loop check sees it
                    ' as finished.
                    .SolutionStatus = 0 'status may be short circuit with vol flow = 0
                End If
            End With

            ' The next junction falls into one of three cases. It cannot pass flow; it passes flow
            ' but has no pressure yet; or its pressure is already known, in which case this pipe
            ' is left untouched and the walk just advances.
            If CanFlowGoThroughJct(JIndex) = False Then   'it is pressure defined
                ' Dead end: only one leg meets JIndex, so this walk alone sets its pressure.
                If JctObj(JIndex).NumLegsAtJct = 1 Then

                    JctObj(JIndex).SolutionStatus = 0 'not necessary for deadends

                    ' Near-end pressure depends on the previous junction's type. Type 2 adds the
                    ' tank's HydroPressAtPipe for the connection this pipe uses. Types 1, 4 and 24
                    ' subtract HToP times the connection's height above the junction elevation, so
                    ' a connection 3 ft above gives 3 times HToP less. Other types add the pump
                    ' change and subtract DP_JctHydro only at pipe end 1.
                    Select Case JctObj(PrevJctIndex).JctType
                        Case 2 'tank can't have pressure at both end
                            tPipeNum = PipeObj(PipeIndex).Number
                            tJunctNum = JctObj(PrevJctIndex).PipeConnectedAt(tPipeNum)
                            PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag + JctObj(PrevJctIndex).JTank.HydroPressAtPipe(tJunctNum)
                        Case 1, 4, 24 'pressure is the same for both pipes
                            tPipeNum = PipeObj(PipeIndex).Number
                            PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag - HToP(PipeIndex, G, True, False) * (JctObj(PrevJctIndex).PipeElevationFeet(tPipeNum) - JctObj(PrevJctIndex).JctElevation(1))
                        Case 16 'if it is an accumulator, pressure is known
                            ' For a type 16 junction with one open leg, the pressure comes from
                            ' the first positive-index pipe there whose PipeClosedBy is empty,
                            ' read at the end touching the junction. Otherwise the junction's own
                            ' pressure is used. The same elevation correction follows in both
                            ' cases.
                            If JctObj(PrevJctIndex).NumOpenLegsAtJct = 1 Then
                                tStoreNumber = 0
                                For i = 1 To JctObj(PrevJctIndex).NumberOfPipes      'cycle through pipes in junction
                                    tStoreNumber = JctObj(PrevJctIndex).PipeIndex(i)
                                    If tStoreNumber > 0 Then
                                        If String.IsNullOrEmpty(PipeObj(tStoreNumber).PipeClosedBy) = True Then
                                            Exit For
                                        End If
                                    End If
                                Next i

                                If tStoreNumber > 0 Then
                                    If PipeObj(tStoreNumber).DownstreamJctIndex = PrevJctIndex Then
                                        StorePressure = PipeObj(tStoreNumber).OutputPressureStag(2)
                                    Else
                                        StorePressure = PipeObj(tStoreNumber).OutputPressureStag(1)
                                    End If
                                End If

                                tPipeNum = PipeObj(PipeIndex).Number
                                PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = StorePressure - HToP(PipeIndex, G, True, False) * (JctObj(PrevJctIndex).PipeElevationFeet(tPipeNum) - JctObj(PrevJctIndex).JctElevation(1))
                            Else
                                tPipeNum = PipeObj(PipeIndex).Number
                                PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag - HToP(PipeIndex, G, True, False) * (JctObj(PrevJctIndex).PipeElevationFeet(tPipeNum) - JctObj(PrevJctIndex).JctElevation(1))
                            End If

                        Case Else
                            'turbine pump and transient pump and thermal pump here
                            If SubtractJunctNum = 1 Then
                                'apply hydro pressure to the negative upstream pipe
                                PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag + DP_FrictionPumpTP_Loss - DP_JctHydro(PrevJctIndex)
                            Else
                                PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag + DP_FrictionPumpTP_Loss
                            End If
                    End Select
                    ' Far-end pressure adds HToP times the drop from near-end to far-end
                    ' elevation. A near end at 120 ft and a far end at 100 ft give the near
                    ' pressure plus 20 times HToP, so pressure rises going downhill.
                    PipeObj(PipeIndex).OutputPressureStag(SubtractPipeNum) = PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) + HToP(PipeIndex, G, True, True) * (PipeObj(PipeIndex).PipeElevationFeet(SubtractJunctNum) - PipeObj(PipeIndex).PipeElevationFeet(SubtractPipeNum))
                    If SubtractPipeNum = 2 Then
                        ' The dead-end junction takes the pipe-end pressure unchanged when it
                        ' sits at end 2 of the pipe, as in the LegEnd 1 branch. Otherwise
                        ' DP_JctHydro of JIndex is subtracted.
                        JctObj(JIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(SubtractPipeNum)
                    Else
                        JctObj(JIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(SubtractPipeNum) - DP_JctHydro(JIndex)
                    End If
                    ' With convection heat transfer, the near end takes the ambient temperature;
                    ' otherwise it carries the previous junction's temperature. The far end then
                    ' copies the near end, and JIndex copies the far end.
                    If PipeObj(PipeIndex).HeatTransferModel = HT.Convection Then
                        PipeObj(PipeIndex).OutputTemperatureStag(SubtractJunctNum) = PipeObj(PipeIndex).AmbientTemperatureDegR
                    Else
                        PipeObj(PipeIndex).OutputTemperatureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputTemperatureStag
                    End If

                    PipeObj(PipeIndex).OutputTemperatureStag(SubtractPipeNum) = PipeObj(PipeIndex).OutputTemperatureStag(SubtractJunctNum)
                    'Apply to the neighbouring junction
                    JctObj(JIndex).OutputTemperatureStag = PipeObj(PipeIndex).OutputTemperatureStag(SubtractPipeNum)
                ElseIf LegEnd = 1 Then
                    ' The junction cannot pass flow but more than one leg meets there, and this
                    ' walk started at end 1. Pressure and temperature propagate exactly as in the
                    ' dead-end case, followed by a status handshake on JIndex.
                    Select Case JctObj(PrevJctIndex).JctType
                        Case 2
                            tPipeNum = PipeObj(PipeIndex).Number
                            tJunctNum = JctObj(PrevJctIndex).PipeConnectedAt(tPipeNum)
                            PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag + JctObj(PrevJctIndex).JTank.HydroPressAtPipe(tJunctNum)
                        Case 1, 4, 24 'pressure is the same for both pipes
                            tPipeNum = PipeObj(PipeIndex).Number
                            PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag - HToP(PipeIndex, G, True, False) * (JctObj(PrevJctIndex).PipeElevationFeet(tPipeNum) - JctObj(PrevJctIndex).JctElevation(1))
                        Case 16 'if it is an accumulator, pressure is known
                            If JctObj(PrevJctIndex).NumOpenLegsAtJct = 1 Then
                                tStoreNumber = 0
                                For i = 1 To JctObj(PrevJctIndex).NumberOfPipes      'cycle through pipes in junction
                                    tStoreNumber = JctObj(PrevJctIndex).PipeIndex(i)
                                    If tStoreNumber > 0 Then
                                        If String.IsNullOrEmpty(PipeObj(tStoreNumber).PipeClosedBy) = True Then
                                            Exit For
                                        End If
                                    End If
                                Next i

                                If tStoreNumber > 0 Then
                                    If PipeObj(tStoreNumber).DownstreamJctIndex = PrevJctIndex Then
                                        StorePressure = PipeObj(tStoreNumber).OutputPressureStag(2)
                                    Else
                                        StorePressure = PipeObj(tStoreNumber).OutputPressureStag(1)
                                    End If
                                End If

                                tPipeNum = PipeObj(PipeIndex).Number
                                PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = StorePressure - HToP(PipeIndex, G, True, False) * (JctObj(PrevJctIndex).PipeElevationFeet(tPipeNum) - JctObj(PrevJctIndex).JctElevation(1))
                            Else
                                tPipeNum = PipeObj(PipeIndex).Number
                                PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag - HToP(PipeIndex, G, True, False) * (JctObj(PrevJctIndex).PipeElevationFeet(tPipeNum) - JctObj(PrevJctIndex).JctElevation(1))
                            End If
                        Case Else
                            'turbine pump and transient pump and thermal pump here
                            If SubtractJunctNum = 1 Then
                                'apply hydro pressure to the negative upstream pipe
                                PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag + DP_FrictionPumpTP_Loss - DP_JctHydro(PrevJctIndex)
                            Else
                                PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag + DP_FrictionPumpTP_Loss
                            End If
                    End Select
                    ' As in the dead-end case, JIndex takes the far-end pressure unchanged at pipe
                    ' end 2, and less its DP_JctHydro at pipe end 1.
                    PipeObj(PipeIndex).OutputPressureStag(SubtractPipeNum) = PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) + HToP(PipeIndex, G, True, True) * (PipeObj(PipeIndex).PipeElevationFeet(SubtractJunctNum) - PipeObj(PipeIndex).PipeElevationFeet(SubtractPipeNum))
                    If SubtractPipeNum = 2 Then
                        JctObj(JIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(SubtractPipeNum)
                    Else
                        JctObj(JIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(SubtractPipeNum) - DP_JctHydro(JIndex)
                    End If
                    If PipeObj(PipeIndex).HeatTransferModel = HT.Convection Then
                        PipeObj(PipeIndex).OutputTemperatureStag(SubtractJunctNum) = PipeObj(PipeIndex).AmbientTemperatureDegR
                    Else
                        PipeObj(PipeIndex).OutputTemperatureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputTemperatureStag
                    End If
                    PipeObj(PipeIndex).OutputTemperatureStag(SubtractPipeNum) = PipeObj(PipeIndex).OutputTemperatureStag(SubtractJunctNum)
                    'Apply to the neighbouring junction
                    JctObj(JIndex).OutputTemperatureStag = PipeObj(PipeIndex).OutputTemperatureStag(SubtractPipeNum)

                    ' Handshake on a two-pipe JIndex: status 8 becomes 9 when this walk arrived
                    ' through its first pipe, and 10 otherwise. A status already at 10 is cleared
                    ' to 0 and AtEnd reports -1. The end-2 branch sets 10 when it arrives through
                    ' the second pipe.
                    With JctObj(JIndex)

                        If .SolutionStatus = 8 And .NumberOfPipes = 2 Then
                            If .PipeIndex(1) = PipeIndex Then
                                .SolutionStatus = 9
                            Else
                                .SolutionStatus = 10
                            End If
                        ElseIf .SolutionStatus = 10 Then
                            If .PipeIndexSigned(1) < 0 Then
                                StoreNumber = .PipeIndex(1)
                            ElseIf .PipeIndexSigned(2) < 0 Then
                                StoreNumber = .PipeIndex(2)
                            End If

                            .SolutionStatus = 0
                            AtEnd = -1
                        End If
                    End With

                Else
                    ' End-2 walk into a junction that cannot pass flow and has several legs. A
                    ' status of 9, left by an end-1 walk, is cleared with AtEnd = -1. Status 8
                    ' with two pipes becomes 10 if this walk came through the second pipe, and 9
                    ' otherwise. This branch writes JIndex's temperature but not its pressure.
                    If JctObj(JIndex).SolutionStatus = 9 Then
                        JctObj(JIndex).SolutionStatus = 0
                        AtEnd = -1
                    ElseIf JctObj(JIndex).SolutionStatus = 8 And JctObj(JIndex).NumberOfPipes = 2 Then
                        If JctObj(JIndex).PipeIndex(2) = PipeIndex Then
                            JctObj(JIndex).SolutionStatus = 10
                        Else
                            JctObj(JIndex).SolutionStatus = 9
                        End If
                    End If

                    Select Case JctObj(PrevJctIndex).JctType
                        Case 2
                            tPipeNum = PipeObj(PipeIndex).Number
                            tJunctNum = JctObj(PrevJctIndex).PipeConnectedAt(tPipeNum)
                            PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag + JctObj(PrevJctIndex).JTank.HydroPressAtPipe(tJunctNum)
                        Case 1, 4, 24 'pressure is the same for both pipes
                            tPipeNum = PipeObj(PipeIndex).Number
                            PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag - HToP(PipeIndex, G, True, False) * (JctObj(PrevJctIndex).PipeElevationFeet(tPipeNum) - JctObj(PrevJctIndex).JctElevation(1))
                        Case 16 'if it is an accumulator, pressure is known
                            If JctObj(PrevJctIndex).NumOpenLegsAtJct = 1 Then
                                tStoreNumber = 0
                                For i = 1 To JctObj(PrevJctIndex).NumberOfPipes      'cycle through pipes in junction
                                    tStoreNumber = JctObj(PrevJctIndex).PipeIndex(i)
                                    If tStoreNumber > 0 Then
                                        If String.IsNullOrEmpty(PipeObj(tStoreNumber).PipeClosedBy) = True Then
                                            Exit For
                                        End If
                                    End If
                                Next i

                                If tStoreNumber > 0 Then
                                    If PipeObj(tStoreNumber).DownstreamJctIndex = PrevJctIndex Then
                                        StorePressure = PipeObj(tStoreNumber).OutputPressureStag(2)
                                    Else
                                        StorePressure = PipeObj(tStoreNumber).OutputPressureStag(1)
                                    End If
                                End If

                                tPipeNum = PipeObj(PipeIndex).Number
                                PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = StorePressure - HToP(PipeIndex, G, True, False) * (JctObj(PrevJctIndex).PipeElevationFeet(tPipeNum) - JctObj(PrevJctIndex).JctElevation(1))
                            Else
                                tPipeNum = PipeObj(PipeIndex).Number
                                PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag - HToP(PipeIndex, G, True, False) * (JctObj(PrevJctIndex).PipeElevationFeet(tPipeNum) - JctObj(PrevJctIndex).JctElevation(1))
                            End If

                        ' A type 28 junction adds JWeir.HydroPressAtPipe for the connection, the
                        ' same way tanks add JTank's value; only this branch handles it.
                        Case 28 'weir
                            tPipeNum = PipeObj(PipeIndex).Number
                            tJunctNum = JctObj(PrevJctIndex).PipeConnectedAt(tPipeNum)
                            PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag + JctObj(PrevJctIndex).JWeir.HydroPressAtPipe(tJunctNum)
                        ' Generic types here add no pump change; they only subtract DP_JctHydro at
                        ' pipe end 1.
                        Case Else
                            If SubtractJunctNum = 1 Then
                                'apply hydro pressure to the negative upstream pipe
                                PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag - DP_JctHydro(PrevJctIndex)
                            Else
                                PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag
                            End If
                    End Select
                    ' Same elevation step as the other branches: the far end gains HToP times the
                    ' drop in elevation along the pipe.
                    PipeObj(PipeIndex).OutputPressureStag(SubtractPipeNum) = PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) + HToP(PipeIndex, G, True, True) * (PipeObj(PipeIndex).PipeElevationFeet(SubtractJunctNum) - PipeObj(PipeIndex).PipeElevationFeet(SubtractPipeNum))
                    If PipeObj(PipeIndex).HeatTransferModel = HT.Convection Then
                        PipeObj(PipeIndex).OutputTemperatureStag(SubtractJunctNum) = PipeObj(PipeIndex).AmbientTemperatureDegR
                    Else
                        PipeObj(PipeIndex).OutputTemperatureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputTemperatureStag
                    End If

                    PipeObj(PipeIndex).OutputTemperatureStag(SubtractPipeNum) = PipeObj(PipeIndex).OutputTemperatureStag(SubtractJunctNum)
                    'Apply to the neighbouring junction
                    JctObj(JIndex).OutputTemperatureStag = PipeObj(PipeIndex).OutputTemperatureStag(SubtractPipeNum)
                End If

                ' After any junction that cannot pass flow, the walk stops if that junction has
                ' special condition 1, ModelStatus 5, or is closed, so nothing past it is
                ' assigned.
                If JctObj(JIndex).SpecialConditionSolver = 1 Or JctObj(JIndex).ModelStatus = 5 Or JctObj(JIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                    'junctions that are exceedingly difficult to set results for, can be done afterwards
                    Exit Do
                End If
            ElseIf Not IsKnownPressure(JIndex) Then  'all pressures for junctions with open pipes are now calculated but not for the open pipes.



                ' JIndex passes flow and has no pressure yet. This pipe is computed from the
                ' previous junction, then JIndex's pressure is derived from the far end. Types 1,
                ' 4 and 24 add DP_FrictionPumpTP_Loss here, which is always 0 for them because
                ' only type 17 sets it.
                Select Case JctObj(PrevJctIndex).JctType
                    Case 2
                        tPipeNum = PipeObj(PipeIndex).Number
                        tJunctNum = JctObj(PrevJctIndex).PipeConnectedAt(tPipeNum)
                        PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag + JctObj(PrevJctIndex).JTank.HydroPressAtPipe(tJunctNum)
                    Case 1, 4, 24
                        tPipeNum = PipeObj(PipeIndex).Number
                        PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag + DP_FrictionPumpTP_Loss - HToP(PipeIndex, G, True, False) * (JctObj(PrevJctIndex).PipeElevationFeet(tPipeNum) - JctObj(PrevJctIndex).JctElevation(1))
                    Case 16 'if it is an accumulator, pressure is known
                        If JctObj(PrevJctIndex).NumOpenLegsAtJct = 1 Then
                            tStoreNumber = 0
                            For i = 1 To JctObj(PrevJctIndex).NumberOfPipes      'cycle through pipes in junction
                                tStoreNumber = JctObj(PrevJctIndex).PipeIndex(i)
                                If tStoreNumber > 0 Then
                                    If String.IsNullOrEmpty(PipeObj(tStoreNumber).PipeClosedBy) = True Then
                                        Exit For
                                    End If
                                End If
                            Next i

                            If tStoreNumber > 0 Then
                                If PipeObj(tStoreNumber).DownstreamJctIndex = PrevJctIndex Then
                                    StorePressure = PipeObj(tStoreNumber).OutputPressureStag(2)
                                Else
                                    StorePressure = PipeObj(tStoreNumber).OutputPressureStag(1)
                                End If
                            End If

                            tPipeNum = PipeObj(PipeIndex).Number
                            PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = StorePressure - HToP(PipeIndex, G, True, False) * (JctObj(PrevJctIndex).PipeElevationFeet(tPipeNum) - JctObj(PrevJctIndex).JctElevation(1))
                        Else
                            tPipeNum = PipeObj(PipeIndex).Number
                            PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputPressureStag - HToP(PipeIndex, G, True, False) * (JctObj(PrevJctIndex).PipeElevationFeet(tPipeNum) - JctObj(PrevJctIndex).JctElevation(1))
                        End If

                    Case Else
                        ' With UseStaticPressureAtDeadTee nonzero, a type 7 tee whose third pipe
                        ' is this pipe and whose TYType is 2 or less passes on the static pressure
                        ' of its first pipe. That value is the first pipe's stagnation pressure at
                        ' the tee end, less DynPressureInPipe_Fathom of its absolute flow.
                        tDbl = JctObj(PrevJctIndex).OutputPressureStag 'used EH-07006
                        If UseStaticPressureAtDeadTee <> 0 Then  'yes use this method
                            If JctObj(PrevJctIndex).JctType = 7 And JctObj(PrevJctIndex).PipeIndex(3) = PipeIndex Then 'dead end tee, use pressure at source instead of the actual
                                If JctObj(PrevJctIndex).JTeeWye.TYType <= 2 Then  'could be different for flow at the junction and out at pipes
                                    SourcePipeIndex = JctObj(PrevJctIndex).PipeIndex(1)

                                    With PipeObj(SourcePipeIndex)
                                        tDbl = .OutputPressureStag(FindPipeEndpoint(SourcePipeIndex, PrevJctIndex)) - DynPressureInPipe_Fathom(Math.Abs(.OutputFlowPipe), SourcePipeIndex)
                                    End With
                                End If

                            End If
                        End If

                        ' End 1 also subtracts the previous junction's DP_JctHydro; end 2 takes
                        ' the base pressure plus the pump change unchanged.
                        If SubtractJunctNum = 1 Then
                            'apply hydro pressure on negative side
                            PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = tDbl + DP_FrictionPumpTP_Loss - DP_JctHydro(PrevJctIndex)
                        Else
                            PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) = tDbl + DP_FrictionPumpTP_Loss
                        End If
                End Select

                ' The far-end elevation step and the temperature carry-over match the other
                ' branches.
                PipeObj(PipeIndex).OutputPressureStag(SubtractPipeNum) = PipeObj(PipeIndex).OutputPressureStag(SubtractJunctNum) + HToP(PipeIndex, G, True, True) * (PipeObj(PipeIndex).PipeElevationFeet(SubtractJunctNum) - PipeObj(PipeIndex).PipeElevationFeet(SubtractPipeNum))
                If PipeObj(PipeIndex).HeatTransferModel = HT.Convection Then
                    PipeObj(PipeIndex).OutputTemperatureStag(SubtractJunctNum) = PipeObj(PipeIndex).AmbientTemperatureDegR
                Else
                    PipeObj(PipeIndex).OutputTemperatureStag(SubtractJunctNum) = JctObj(PrevJctIndex).OutputTemperatureStag
                End If

                PipeObj(PipeIndex).OutputTemperatureStag(SubtractPipeNum) = PipeObj(PipeIndex).OutputTemperatureStag(SubtractJunctNum)

                ' JIndex takes the pipe's temperature only when both the pipe and JIndex have a
                ' non-empty ClosedBy value.
                If String.IsNullOrEmpty(PipeObj(PipeIndex).PipeClosedBy) = False And String.IsNullOrEmpty(JctObj(JIndex).JctClosedBy) = False Then JctObj(JIndex).OutputTemperatureStag = PipeObj(PipeIndex).OutputTemperatureStag(SubtractPipeNum)
                'Apply to the neighbouring junction
                If JctObj(JIndex).JctType = 27 And (JctObj(JIndex).PipeIndex(2) = PipeIndex And JctObj(JIndex).SpecialConditionSolver = 3 Or JctObj(JIndex).PipeIndex(3) = PipeIndex And JctObj(JIndex).SpecialConditionSolver = 4) Then
                    'linking pipe

                    'output pressure now not change at next junction

                Else
                    ' A type 27 JIndex reached through its second pipe under special condition 3,
                    ' or its third pipe under condition 4, keeps its pressure. Any other JIndex
                    ' gets the far-end pressure plus HToP times the connection's height above the
                    ' junction elevation. For example, a connection at 105 ft on a junction at 100
                    ' ft adds 5 times HToP, which is the reverse of the near-end correction.
                    JctObj(JIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(SubtractPipeNum) + HToP(PipeIndex, G, True, False) * (JctObj(JIndex).PipeElevationFeet(PipeObj(PipeIndex).Number) - JctObj(JIndex).JctElevation(1))
                    If String.IsNullOrEmpty(PipeObj(PipeIndex).PipeClosedBy) = False And String.IsNullOrEmpty(JctObj(JIndex).JctClosedBy) = False Then JctObj(JIndex).OutputTemperatureStag = PipeObj(PipeIndex).OutputTemperatureStag(SubtractPipeNum)
                    ' When an end-2 walk reaches the leg's far junction, status 9 becomes 0 with
                    ' AtEnd = -1, status 8 with two pipes becomes 10 to await another walk, and
                    ' anything else becomes 0. Every other junction reached this way is simply
                    ' marked 0.
                    If LegEnd = 2 And JIndex = OtherEndJctIndex Then
                        'special case to prepare for Last junction from end 2
                        With JctObj(JIndex)
                            If .SolutionStatus = 9 Then
                                .SolutionStatus = 0
                                AtEnd = -1
                            ElseIf .SolutionStatus = 8 And .NumberOfPipes = 2 Then
                                .SolutionStatus = 10
                            Else
                                .SolutionStatus = 0
                            End If
                        End With
                    Else
                        JctObj(JIndex).SolutionStatus = 0
                    End If

                End If

            End If

            ' The junction just handled becomes the known one for the next pipe.
            PrevJctIndex = JIndex


            ' Exit on reaching the leg's end junction, leaving PipeIndex on the last pipe for the
            ' check after the loop.
            If JIndex = OtherEndJctIndex Then Exit Do
            ' A two-pipe junction continues on its other pipe without checking which leg that pipe
            ' is in. At any other junction, the first different pipe whose PipeInWhichLeg equals
            ' Leg is taken. If there is none, PipeIndex stays 0 and the loop ends.
            If JctObj(JIndex).NumberOfPipes = 2 Then
                If JctObj(JIndex).PipeIndex(1) = PipeIndex Then
                    PipeIndex = JctObj(JIndex).PipeIndex(2)
                Else
                    PipeIndex = JctObj(JIndex).PipeIndex(1)
                End If
            Else
                'find another pipe from the found junction
                PrevPipeIndex = PipeIndex
                PipeIndex = 0

                With JctObj(JIndex)
                    For i = 1 To .NumberOfPipes
                        If .PipeIndex(i) <> PrevPipeIndex Then
                            If PipeObj(.PipeIndex(i)).PipeInWhichLeg = Leg Then
                                PipeIndex = .PipeIndex(i)
                                Exit For
                            End If
                        End If
                    Next i
                End With

            End If

        Loop Until JIndex = OtherEndJctIndex Or PipeIndex = 0

        ' Every Exit Do also lands here, so these tests run on whatever pipe and junction the walk
        ' stopped at. Running out of leg pipes reports AtEnd = -1. Reaching the end junction does
        ' so only if the current pipe's SolutionStatus is 0.
        If PipeIndex = 0 Then
            AtEnd = -1
        ElseIf JIndex = OtherEndJctIndex Then
            If PipeObj(PipeIndex).SolutionStatus = 0 Then
                AtEnd = -1

            End If
        End If
    End Sub
#End Region

End Module
