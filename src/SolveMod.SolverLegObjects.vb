' Groups the network's pipes and junctions into solver legs, and records for each pipe and
' junction which leg holds it and at what position. SetupSolverLegObjects first calls
' SetupBasicInternalJctArrays to seed valve, pump and spray states. It then clears the legs and
' starts new ones in passes: from fixed-flow junctions, then from known-pressure junctions, then
' from leg end points, then from anything still unmarked, and, when closed items were left out,
' once more allowing closed ones. PipeDone and JctDone are the shared state: they go to every
' CreateLegsRecursive call, and IsBoolArrayAll over them decides whether the later passes run.
' After all legs exist, each junction's leg list is rebuilt and the leg positions are written.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO


Imports System.Diagnostics.Debug
Imports DevExpress.Utils
Imports DevExpress.Utils.Frames
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports EGIS.ShapeFileLib
Imports EGIS.Projections

Partial Module SolveMod
#Region " Solver Legs Routines "


    'Purpose: Setup array of legs - starting at flow junctions and extending to either
    '     :  a terminal junction (Reservoir, Tank) or another flow junction

    Friend NumSolverLegObjs As Integer
    ''' <summary>
    ''' Legs are read from index 1 to NumSolverLegObjs in the numbering loop below, so entry 0 is
    ''' never used there.
    ''' </summary>
    Friend SolverLegObj() As SolverLegObject

    ''' <summary>
    ''' The order of the passes matters, because a leg started early claims its pipes and junctions
    ''' and later passes only fill the gaps. When IncludeClosed is False, closed pipes and junctions
    ''' are skipped in the early passes and are only taken up by the final fallback passes.
    ''' </summary>
    Private Sub SetupSolverLegObjects(ByRef IncludeClosed As Boolean)
        'Inputs : pipe and junction solver arrays created (after first control round)
        'Outputs: Array of solver leg objects
        ' New version - starts the legs at fixed flows, and extends the legs until reaching
        '   a junction where the pressure is known

        Dim LegNum As Integer
        Dim StartingJctIndex As Integer
        Dim PipJ As Integer, Jct As Integer

        ' Both arrays are indexed from 1 to MaxPipeIndex and MaxJctIndex. They are handed to every
        ' CreateLegsRecursive call, and IsBoolArrayAll reads them afterwards to decide whether
        ' anything is still left to cover.
        Dim PipeDone() As Boolean, JctDone() As Boolean
        Dim LegAlreadySetup As Boolean
        Dim SwitchToIncludeClosedLegs As Boolean
        Dim StartPipeIndex As Integer
        Dim SomeNotDone As Boolean

        ' Valve, pump and spray states are seeded before any leg is built.
        SetupBasicInternalJctArrays()
        SomeNotDone = False
        'Boolean array to check for pipe/junc in legs
        ClearSolverLegObjs()
        NumSolverLegObjs = 0
        ' With no pipes and no junctions, the routine leaves after ClearSolverLegObjs, so
        ' NumSolverLegObjs stays 0 and no junction leg data is reset.
        If MaxPipeIndex + MaxJctIndex = 0 Then Exit Sub
        ' When a count is zero, a one-element array is still created, so the array can be passed
        ' to CreateLegsRecursive and IsBoolArrayAll.
        If MaxPipeIndex > 0 Then
            ReDim PipeDone(MaxPipeIndex)
            For PipJ = 1 To MaxPipeIndex
                PipeDone(PipJ) = False
            Next PipJ
        Else
            ReDim PipeDone(1)
        End If
        If MaxJctIndex > 0 Then
            ReDim JctDone(MaxJctIndex)
            For PipJ = 1 To MaxJctIndex
                JctDone(PipJ) = False
            Next PipJ
        Else
            ReDim JctDone(1)
        End If

#If DebugVersion Then
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("SetupSolverLegObjects: Starting to setup legs:" & ToSTR(MaxJctIndex), 0, "", 1, 0, False)
        End If
#End If

        'Do the easy legs (based on known flow or known pressure control)
        For Jct = 1 To MaxJctIndex
            ' First pass: a known-flow junction starts a leg only if it has exactly one pipe, its
            ' JFlowKnown.Position is 0, it does not use a reference pressure, and it is open
            ' (unless IncludeClosed is set).
            If JctObj(Jct).JctType = JunctionCommon.jcttypeEnum.jcttypeKnownFlow Then
                If JctObj(Jct).JFlowKnown.Position = 0 And JctObj(Jct).NumberOfPipes = 1 Then  'Single connected flow junction
                    If Not JctObj(Jct).JFlowKnown.UseReferencePressure Then
                        If (String.IsNullOrEmpty(JctObj(Jct).JctClosedBy) Or IncludeClosed) Then
                            StartPipeIndex = JctObj(Jct).PipeIndex(1)
                            ' A pipe already claimed by an earlier leg is not started again.
                            If Not PipeDone(StartPipeIndex) Then
                                Call CreateLegsRecursive(Jct, StartPipeIndex, PipeDone, JctDone, IncludeClosed, SwitchToIncludeClosedLegs)
                            End If
                        End If
                    End If
                End If
            ElseIf JctObj(Jct).SystemCurveIsFixedFlow Then
                ' A junction whose system curve is fixed flow starts from its flow pipe without
                ' the PipeDone check or the closed check used for known-flow junctions.
                StartPipeIndex = JctObj(Jct).SystemCurvePipeIndexWithFlow
                Call CreateLegsRecursive(Jct, StartPipeIndex, PipeDone, JctDone, IncludeClosed, SwitchToIncludeClosedLegs)
            End If
        Next Jct

#If DebugVersion Then
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("SetupSolverLegObjects: Done with flows:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
        End If
#End If


        ' Second pass: junctions whose pressure is taken as known start legs. LegAlreadySetup
        ' marks such a junction; it does not mean a leg already exists.
        For Jct = 1 To MaxJctIndex
            LegAlreadySetup = False

            Select Case JctObj(Jct).JctType
                Case JunctionCommon.jcttypeEnum.jcttypeEnergySrc
                    LegAlreadySetup = True 'Shouldn't have exit pipe VALIDATION
                Case JunctionCommon.jcttypeEnum.jcttypeTank
                    If JctObj(Jct).JTank.IsReferencePressure Then LegAlreadySetup = True
                Case JunctionCommon.jcttypeEnum.jcttypeValve
                    If JctObj(Jct).JValve.ExitType Then LegAlreadySetup = True
                Case JunctionCommon.jcttypeEnum.jcttypeOrifice
                    If JctObj(Jct).JOrifice.ExitType Then LegAlreadySetup = True
                Case JunctionCommon.jcttypeEnum.jcttypeSurgeTank
                    ' A one-way surge tank whose check valve starts checked is never a
                    ' known-pressure start. Any other surge tank is one only when
                    ' UseReferencePressure is greater than zero.
                    If JctObj(Jct).JSurgeTank.OneWaySurgeTank And JctObj(Jct).JSurgeTank.InitialCheckValveState = CheckState.Checked Then
                    Else
                        If JctObj(Jct).JSurgeTank.UseReferencePressure > 0 Then LegAlreadySetup = True
                    End If
                Case JunctionCommon.jcttypeEnum.jcttypeAccumulator
                    If JctObj(Jct).JGasAccumulator.UseReferencePressure Then LegAlreadySetup = True
                Case JunctionCommon.jcttypeEnum.jcttypeKnownFlow
                    If JctObj(Jct).JFlowKnown.UseReferencePressure Then LegAlreadySetup = True
            End Select


            ' A fixed-flow system curve overrides the type test, because that junction was already
            ' used as a flow start in the first pass.
            If JctObj(Jct).SystemCurveIsFixedFlow Then LegAlreadySetup = False

            If LegAlreadySetup Then
                With JctObj(Jct)
                    For PipJ = 1 To .NumberOfPipes
                        ' Only pipes with a negative signed index at this junction start legs
                        ' here. Each such pipe must also be unclaimed and open (unless
                        ' IncludeClosed is set).
                        If .PipeIndexSigned(PipJ) < 0 Then
                            If Not PipeDone(.PipeIndex(PipJ)) Then
                                If PipeObj(.PipeIndex(PipJ)).PipeClosedBy = "" Or IncludeClosed Then
                                    Call CreateLegsRecursive(Jct, .PipeIndex(PipJ), PipeDone, JctDone, IncludeClosed, SwitchToIncludeClosedLegs)
                                End If
                            End If
                        End If
                    Next PipJ
                End With
            End If
        Next Jct

#If DebugVersion Then
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("SetupSolverLegObjects: Done with pressures:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
        End If
#End If


        'Had problems recloning some pressure controls - perhaps loop at known pressure junc
        SomeNotDone = Not (IsBoolArrayAll(True, PipeDone, MaxPipeIndex) And IsBoolArrayAll(True, JctDone, MaxJctIndex))

        ' Third pass, run only if some pipe or junction is still unmarked: every junction that
        ' JctAtLegEndPoint accepts extends new legs along its unclaimed open pipes.
        If SomeNotDone Then
            For Jct = 1 To MaxJctIndex
                If JctAtLegEndPoint(Jct, IncludeClosed) Then
                    With JctObj(Jct)
                        ' GetNthExtendableLeg might improve this
                        For PipJ = 1 To .NumberOfPipes
                            ' A result of 0 or less means no usable pipe at that position, so no
                            ' leg is started from it.
                            StartPipeIndex = GetNthPipeIndex(Jct, PipJ, False)
                            If StartPipeIndex > 0 Then 'if make the legs longer for leg ends
                                If Not PipeDone(StartPipeIndex) And (String.IsNullOrEmpty(PipeObj(StartPipeIndex).PipeClosedBy) Or IncludeClosed) Then
                                    Call CreateLegsRecursive(Jct, StartPipeIndex, PipeDone, JctDone, IncludeClosed, SwitchToIncludeClosedLegs)
                                End If
                            End If
                        Next PipJ
                    End With
                End If
            Next Jct
            SomeNotDone = Not (IsBoolArrayAll(True, PipeDone, MaxPipeIndex) And IsBoolArrayAll(True, JctDone, MaxJctIndex))
        End If

#If DebugVersion Then
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("SetupSolverLegObjects: Done with terminating junctions:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
        End If
#End If

#If DebugVersion Then
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone), 0, "", 1, 0, False)
        End If
#End If


        ' Fourth pass: any unclaimed open pipe starts its own leg from its upstream junction. When
        ' the pipe has no upstream junction, the start junction is 0.
        If SomeNotDone Then 'Do pipes missed

            For StartPipeIndex = 1 To MaxPipeIndex
                If Not PipeDone(StartPipeIndex) Then

                    With PipeObj(StartPipeIndex)
                        If String.IsNullOrEmpty(.PipeClosedBy) Or IncludeClosed Then
                            If .UpstreamJctIndex > 0 Then
                                Call CreateLegsRecursive(.UpstreamJctIndex, StartPipeIndex, PipeDone, JctDone, IncludeClosed, SwitchToIncludeClosedLegs)
                            Else
                                Call CreateLegsRecursive(0, StartPipeIndex, PipeDone, JctDone, IncludeClosed, SwitchToIncludeClosedLegs)
                            End If
                        End If
                    End With
                End If
            Next


#If DebugVersion Then
            If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                WriteDebugLineToFile("SetupSolverLegObjects: Done with pipes:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
            End If
#End If

            ' Junctions still unmarked after the pipe sweep start legs from their unclaimed pipes.
            For Jct = 1 To MaxJctIndex
                If Not JctDone(Jct) Then
                    With JctObj(Jct)
                        If (String.IsNullOrEmpty(.JctClosedBy) Or IncludeClosed) Then
                            If .NumberOfPipes > 0 Then
                                For PipJ = 1 To .NumberOfPipes
                                    StartPipeIndex = GetNthPipeIndex(Jct, PipJ, False)
                                    If StartPipeIndex > 0 Then
                                        If Not PipeDone(StartPipeIndex) Then
                                            Call CreateLegsRecursive(Jct, StartPipeIndex, PipeDone, JctDone, IncludeClosed, SwitchToIncludeClosedLegs)
                                        End If
                                    End If
                                Next
                            Else
                                ' A junction with no pipes at all still gets a call, with pipe
                                ' index 0, so it can be covered by a leg.
                                Call CreateLegsRecursive(Jct, 0, PipeDone, JctDone, IncludeClosed, SwitchToIncludeClosedLegs)
                            End If
                        End If
                    End With
                End If
            Next
            SomeNotDone = Not (IsBoolArrayAll(True, PipeDone, MaxPipeIndex) And IsBoolArrayAll(True, JctDone, MaxJctIndex))
#If DebugVersion Then
            If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                WriteDebugLineToFile("SetupSolverLegObjects: Done with junctions:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
            End If
#End If

#If DebugVersion Then
            If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone), 0, "", 1, 0, False)
            End If
#End If

        End If

        ' Fifth pass, only when closed items were excluded and gaps remain. The same end-point and
        ' sweep passes run again, this time treating closed pipes and junctions as usable.
        If Not IncludeClosed And SomeNotDone Then
            'Do it again for closed pipes or closed junctions
            'Order based on guess of importance
            For Jct = 1 To MaxJctIndex
                ' JctAtLegEndPoint is asked with closed items included, and the leg itself is
                ' built with IncludeClosed set to True.
                If JctAtLegEndPoint(Jct, True) Then
                    With JctObj(Jct)
                        For PipJ = 1 To .NumberOfPipes
                            StartPipeIndex = GetNthPipeIndex(Jct, PipJ, False)
                            If StartPipeIndex > 0 Then
                                If Not PipeDone(StartPipeIndex) Then
                                    Call CreateLegsRecursive(Jct, StartPipeIndex, PipeDone, JctDone, True, SwitchToIncludeClosedLegs)
                                End If
                            End If
                        Next
                    End With
                End If
            Next Jct
            SomeNotDone = Not (IsBoolArrayAll(True, PipeDone, MaxPipeIndex) And IsBoolArrayAll(True, JctDone, MaxJctIndex))
#If DebugVersion Then
            If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                WriteDebugLineToFile("SetupSolverLegObjects: Done with closed terminating junctions:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
            End If
#End If

#If DebugVersion Then
            If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone), 0, "", 1, 0, False)
            End If
#End If


            ' In this pipe sweep there is no PipeClosedBy filter, so every pipe that is still
            ' unclaimed starts a leg.
            If SomeNotDone Then 'Do pipes missed
                For StartPipeIndex = 1 To MaxPipeIndex
                    If Not PipeDone(StartPipeIndex) Then
                        With PipeObj(StartPipeIndex)
                            If .UpstreamJctIndex > 0 Then
                                Call CreateLegsRecursive(.UpstreamJctIndex, StartPipeIndex, PipeDone, JctDone, IncludeClosed, SwitchToIncludeClosedLegs)
                            Else
                                Call CreateLegsRecursive(0, StartPipeIndex, PipeDone, JctDone, IncludeClosed, SwitchToIncludeClosedLegs)
                            End If
                        End With
                    End If
                Next StartPipeIndex

#If DebugVersion Then
                If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                    WriteDebugLineToFile("SetupSolverLegObjects: Done with closed pipes:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
                End If
#End If

#If DebugVersion Then
                If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                    WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone), 0, "", 1, 0, False)
                End If
#End If

                ' Unmarked junctions are swept again here with no JctClosedBy filter. Isolated
                ' junctions still get a call with pipe 0.
                For Jct = 1 To MaxJctIndex
                    If Not JctDone(Jct) Then
                        With JctObj(Jct)
                            If .NumberOfPipes > 0 Then
                                For PipJ = 1 To .NumberOfPipes
                                    StartPipeIndex = GetNthPipeIndex(Jct, PipJ, False)
                                    If StartPipeIndex > 0 Then 'if make the legs longer for leg ends
                                        If Not PipeDone(StartPipeIndex) Then
                                            Call CreateLegsRecursive(Jct, StartPipeIndex, PipeDone, JctDone, IncludeClosed, SwitchToIncludeClosedLegs)
                                        End If
                                    End If
                                Next
                            Else
                                Call CreateLegsRecursive(Jct, 0, PipeDone, JctDone, IncludeClosed, SwitchToIncludeClosedLegs)
                            End If
                        End With
                    End If
                Next Jct
#If DebugVersion Then
                If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                    WriteDebugLineToFile("SetupSolverLegObjects: Done with closed junctions:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
                End If
#End If

#If DebugVersion Then
                If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                    WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone), 0, "", 1, 0, False)
                End If
#End If

            End If

        End If


        ' Every junction's leg list is reset before the legs are numbered, so no entries from an
        ' earlier setup remain.
        For Jct = 1 To MaxJctIndex
            With JctObj(Jct)
                .AddLegToJct(0, True) 'Zero is special number for initializing
            End With
        Next Jct

#If DebugVersion Then
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("SetupSolverLegObjects: Setting leg info:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
        End If
#End If

#If DebugVersion Then
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("SetupSolverLegObjects: Error =" & ToSTR(Err.Number), 0, "", 1, 0, False)
        End If
#End If

        ' For each leg, the first and last junctions are registered and the per-pipe and
        ' per-junction positions are written. A junction that ends up shared by several legs gets
        ' JctInWhichLeg 0 and LegPositionIndex -1.
        For LegNum = 1 To NumSolverLegObjs
            With SolverLegObj(LegNum)
                If .FirstJctIndex > 0 Then
                    With JctObj(.FirstJctIndex)
                        ' The first junction receives the leg number negated, while the last
                        ' junction below receives it positive.
                        .AddLegToJct(-LegNum, False)
                    End With
                    ' A closed leg does not overwrite the leg of a junction that was already
                    ' assigned to one.
                    If .LegType = SolverLegObject.legtypeEnum.legtypeClosed And JctObj(.FirstJctIndex).JctInWhichLeg > 0 Then 'This also deals with pump and valve spur legs at a node
                        'Closed line to a closed junc already processed
                    ElseIf JctObj(.FirstJctIndex).NumLegsAtJct = 1 Then
                        JctObj(.FirstJctIndex).JctInWhichLeg = LegNum
                        ' When the leg's own start junction is missing, its junction positions
                        ' begin at 1 instead of 0.
                        If .StartingJctMissing Then JctObj(.FirstJctIndex).LegPositionIndex = 1 Else JctObj(.FirstJctIndex).LegPositionIndex = 0
                    Else
                        ' A junction touched by more than one leg belongs to none of them, which
                        ' is marked by leg 0 and position -1.
                        JctObj(.FirstJctIndex).JctInWhichLeg = 0
                        JctObj(.FirstJctIndex).LegPositionIndex = -1
                    End If
                    If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then JctObj(.FirstJctIndex).NumClosedLegsAtJct = JctObj(.FirstJctIndex).NumClosedLegsAtJct + 1
                End If
                ' A leg with a single junction has that junction only as its first junction, so it
                ' is not registered twice.
                If .LastJctIndex > 0 And .NumJcts > 1 Then 'leg can leave junc and come back
                    With JctObj(.LastJctIndex)
                        .AddLegToJct(LegNum, False)
                    End With
                    If .LegType = SolverLegObject.legtypeEnum.legtypeClosed And JctObj(.LastJctIndex).JctInWhichLeg > 0 Then
                        'Closed line to a closed junc already processed
                    ElseIf JctObj(.LastJctIndex).NumLegsAtJct = 1 Then
                        JctObj(.LastJctIndex).JctInWhichLeg = LegNum
                        ' For example, with NumJcts = 4 and the start junction present, the last
                        ' junction is at position 3. With the start junction missing, it is at
                        ' position 4.
                        If .StartingJctMissing Then JctObj(.LastJctIndex).LegPositionIndex = .NumJcts Else JctObj(.LastJctIndex).LegPositionIndex = .NumJcts - 1
                    ' A leg that leaves a junction and returns to it keeps whatever the
                    ' first-junction step decided.
                    ElseIf .LastJctIndex = .FirstJctIndex Then
                    Else
                        JctObj(.LastJctIndex).JctInWhichLeg = 0
                        JctObj(.LastJctIndex).LegPositionIndex = -1
                    End If
                    If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then JctObj(.LastJctIndex).NumClosedLegsAtJct = JctObj(.LastJctIndex).NumClosedLegsAtJct + 1
                End If
                ' Pipe positions run from 1 to NumPipes in leg order. Pipe index 0 entries are
                ' skipped.
                For PipJ = 1 To .NumPipes
                    If .PipeIndex(PipJ) > 0 Then
                        PipeObj(.PipeIndex(PipJ)).PipeInWhichLeg = LegNum
                        PipeObj(.PipeIndex(PipJ)).LegPositionIndex = PipJ
                    End If
                Next PipJ
                ' Interior junctions are numbered here. With the start junction present, JctIndex
                ' is read from 1 to NumJcts-1 at positions 1 to NumJcts-1, skipping the last
                ' junction. For NumJcts = 4, JctIndex(1) and JctIndex(2) get positions 1 and 2.
                ' With the start junction missing, positions equal the JctIndex subscript, and the
                ' first and last junctions are excluded.
                For PipJ = 1 To .NumJcts
                    If Not .StartingJctMissing Then
                        If PipJ > 1 And .JctIndex(PipJ - 1) <> .LastJctIndex Then ''Want to avoid closed line to a closed junc, but not spur a normal junc
                            If .JctIndex(PipJ - 1) > 0 Then
                                JctObj(.JctIndex(PipJ - 1)).JctInWhichLeg = LegNum
                                JctObj(.JctIndex(PipJ - 1)).LegPositionIndex = PipJ - 1
                            End If
                        End If
                    Else
                        If .JctIndex(PipJ) > 0 And .JctIndex(PipJ) <> .FirstJctIndex And .JctIndex(PipJ) <> .LastJctIndex Then
                            JctObj(.JctIndex(PipJ)).JctInWhichLeg = LegNum
                            JctObj(.JctIndex(PipJ)).LegPositionIndex = PipJ
                        End If
                    End If
                Next PipJ
            End With
        Next LegNum

#If DebugVersion Then
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("SetupSolverLegObjects: Number of Pipes =" & ToSTR(MaxPipeIndex), 0, "", 1, 0, False)
        End If
#End If

#If DebugVersion Then
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("SetupSolverLegObjects: Number of Junctions =" & ToSTR(MaxJctIndex), 0, "", 1, 0, False)
        End If
#End If

#If DebugVersion Then
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("SetupSolverLegObjects: Number of Legs =" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
        End If
#End If


#If DebugVersion Then
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
        End If
#End If

#If DebugVersion Then
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("SetupSolverLegObjects: Error =" & ToSTR(Err.Number), 0, "", 1, 0, False)
        End If
#End If

    End Sub

    Friend Sub ShowOptimizationAssistant()

    End Sub


    ''' <summary>
    ''' Seeds the solver state of each PR valve, relief valve, check valve, pump, valve and spray
    ''' junction. Within each type, a SpecialConditionSolver of 1 is tested first, then ModelStatus,
    ''' and otherwise an initial guess is used.
    ''' </summary>
    Friend Sub SetupBasicInternalJctArrays()

        Dim Jct As Integer

        For Jct = 1 To MaxJctIndex
            With JctObj(Jct)
                If .JctType = JunctionCommon.jcttypeEnum.jcttypePRValve Then
                    'Set initial status
                    If .GetJctState <> jctstatusEnum.jctstatusInadequate Then .JControlValve.ValveState = 0
                    ' Unless ModelStatus is already 5, a SpecialConditionSolver of 1 also sets
                    ' ModelStatus to 1.
                    If .SpecialConditionSolver = 1 Then
                        If .ModelStatus <> 5 Then .ModelStatus = 1
                        .JControlValve.ValveState = 1  'Active
                    ElseIf .ModelStatus = 5 Then
                        'Initial status for last run was active, assume initial status for this run is active
                        .JControlValve.ValveState = 1
                    ' This branch is reached only when the junction state was inadequate, because
                    ' otherwise ValveState was just reset to 0 above.
                    ElseIf .JControlValve.ValveState = 1 Then 'Was control valve earlier - keep it active
                        .ModelStatus = 5
                        .JControlValve.ValveState = 1
                    ' A SpecialConditionSolver of 2 or 6 gives ValveState 2. Any other case keeps
                    ' the 0 set above, or keeps the old state when the junction state was
                    ' inadequate.
                    ElseIf .SpecialConditionSolver = 2 Or .SpecialConditionSolver = 6 Then
                        .JControlValve.ValveState = 2
                    End If
                ElseIf .JctType = JunctionCommon.jcttypeEnum.jcttypeReliefValve Then
                    ' SpecialConditionSolver is tested before ModelStatus, so a value of 5 opens
                    ' the valve (state 1) whatever ModelStatus holds.
                    If .SpecialConditionSolver = 5 Then
                        .JReliefValve.ValveState = 1
                    ElseIf .SpecialConditionSolver = 2 Then
                        .JReliefValve.ValveState = 0
                    ElseIf .ModelStatus = 6 Then
                        .JReliefValve.ValveState = 0
                    ElseIf .ModelStatus = 7 Then
                        .JReliefValve.ValveState = 0
                    Else 'initial guess
                        .JReliefValve.ValveState = 1
                    End If
                ElseIf .JctType = JunctionCommon.jcttypeEnum.jcttypeCheckValve Then
                    ' A check valve is set to 1 only when SpecialConditionSolver is 1 or
                    ' ModelStatus is 5, and to 0 otherwise.
                    If .SpecialConditionSolver = 1 Then
                        If .ModelStatus <> 5 Then .ModelStatus = 1
                        .JCheckValve.ValveState = 1
                    ElseIf .ModelStatus = 5 Then
                        .JCheckValve.ValveState = 1
                    Else 'initial guess
                        .JCheckValve.ValveState = 0
                    End If
                ' For a pump, SpecialConditionSolver 1 forces ModelStatus 1 unconditionally,
                ' unlike the PR valve and check valve branches.
                ElseIf .JctType = JunctionCommon.jcttypeEnum.jcttypePump Then
                    If .SpecialConditionSolver = 1 Then
                        .ModelStatus = 1
                        .JPump.PumpState = 1 'Active
                    ElseIf .ModelStatus = 5 Then
                        .JPump.PumpState = jctstatusEnum.jctstatusClosed  'Closed by the solver
                    Else
                        .JPump.PumpState = 0
                    End If
                ' For a plain valve, ModelStatus is not read. Only SpecialConditionSolver 1 makes
                ' it active.
                ElseIf .JctType = JunctionCommon.jcttypeEnum.jcttypeValve Then
                    If .SpecialConditionSolver = 1 Then
                        .ModelStatus = 1
                        .JValve.ValveState = 1  'Active
                    Else 'initial guess
                        .JValve.ValveState = 0
                    End If
                ' Here ModelStatus 5 is tested before SpecialConditionSolver.
                ' SpecialConditionSolver 1 only sets ModelStatus and leaves FlowState unchanged.
                ElseIf .JctType = JunctionCommon.jcttypeEnum.jcttypeSpray Then
                    If .ModelStatus = 5 Then
                        .JSpray.FlowState = 1
                    ElseIf .SpecialConditionSolver = 1 Then
                        .ModelStatus = 1
                    Else 'initial guess
                        .JSpray.FlowState = 0   'Set to closed state
                        .ModelStatus = 0
                    End If
                End If

            End With
        Next Jct
    End Sub

#End Region


End Module
