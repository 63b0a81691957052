Imports System.Math
Imports System.Collections.Concurrent
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments
Imports NationalInstruments.Analysis
Imports CodeBase.GlobalDeclarations

Partial Module SolverTransient_Mod


#Region "Subroutines"
    Private Sub UpdateData_KnownFlow(ByRef jct As Int32, ByRef JctFlowSolution As Double, Optional ByRef SetPressure As Boolean = False, Optional ByRef Pipe As Int32 = Nothing, Optional ByRef Resistance As Single = Nothing, Optional ByRef PartiallyFullApplyAtInterface As Boolean = False, Optional ByVal CopyJctFlow As Boolean = False)
        'Apply to the pipes connected to this junction the pressure and flow results from solving the junction conditions
        'If no pipe (pipe = nothing) has  been specified, then all the pipes connecting to the junction will be updated with the solution pressure and flow
        'If a pipe number was specified, then the solution pressure will be applied to that pipe only.  (Note that all machines must be at the interior pipe nodes)
        'Resistance is set by the calling program and is zero in this version
        'If setup to do a transient cavitation run, then check for cavitation in the pipe and apply cavitation model if necessary prior to setting the pressures and flows
        Dim PipeNumber As Int32
        Dim PipeEnd As Int64
        Dim Ffrom As Int32
        Dim Fto As Int32
        Dim MinimumNodePressure As Double

        Dim PipeIndex As Int32 = Pipe
        ' Pipe defaults to Nothing, which is 0 for Int32, so a pipe index of 0 means every pipe at
        ' the junction is updated.
        If PipeIndex = Nothing Then
            Ffrom = 1
            Fto = JctObj(jct).NumberOfPipes
        Else
            Ffrom = JctObj(jct).GetPipeConnectIndexFromPipeIndex(PipeIndex)
            Fto = Ffrom
        End If

        ' This large starting value lets the first pipe's pressure become the minimum. Pipes
        ' taking the status-5 branch do not lower it.
        MinimumNodePressure = 1.0E+30

        With JctObj(jct)
            For PipeNumber = Ffrom To Fto
                PipeIndex = .PipeIndexSigned(PipeNumber)
                With PipeObj(Abs(PipeIndex))

                    'APPLY THE CALCULATED JUNCTION FLOW TO THE ATTACHED LOW ELEVATION PIPES
                    If .PartialPipeStatus = 5 And jct = .JctIndexLowElevation Then
                        'JUST APPLY THE JUNCTION INFLOWS AT THE PIPE MIDPOINTS
                        PipeEnd = GetPipeSectionAtEnd(jct, Abs(PipeIndex), -1)
                        ' The low-elevation end of a status-5 pipe gets no flow and takes the
                        ' moving-boundary pressure. JctFlowSolution is not applied there.
                        .FlowDnSecNew(PipeEnd) = 0.0#
                        .FlowUpSecNew(PipeEnd) = 0.0#
                        .PStagSecNew(PipeEnd) = .PressureAtMovingBoundary

                    ElseIf ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                        'Do in a sense a reversed DVCM.  Check for cavitating conditions PRIOR TO setting the pressures and flows.
                        If JctFlowSolution = 0.0 Then
                            'call a reduced function that will check for cavitation then set all adjacent pipe data
                            'called here for a closed junction - other situations will fall in the "else" statement
                            ClosedJctDGCMCalc(jct, Abs(PipeIndex))
                            If .PartialPipeStatus >= 3 And PartiallyFullApplyAtInterface Then
                                PipeEnd = .CurrentLiquidLevelStation
                            ElseIf PipeIndex > 0 Then
                                PipeEnd = .NSections
                            Else
                                PipeEnd = 0
                            End If

                        Else
                            ' A positive signed index means this junction sits at the pipe's
                            ' NSections end, solved with PP. A negative index means the section-0
                            ' end, solved with PM.
                            If PipeIndex > 0 Then
                                If .PartialPipeStatus >= 3 And PartiallyFullApplyAtInterface Then
                                    PipeEnd = .CurrentLiquidLevelStation
                                Else
                                    PipeEnd = .NSections
                                End If
                                If CopyJctFlow Then
                                    .FlowUpSecNew(PipeEnd) = JctFlowSolution
                                    .FlowDnSecNew(PipeEnd) = JctFlowSolution
                                End If
                                ' PInteriorNew uses the junction flow, while PStagSecNew uses the
                                ' section's own up flow, which equals the junction flow only when
                                ' CopyJctFlow is set. The resistance loss is subtracted at the
                                ' NSections end and added at the section-0 end.
                                .PInteriorNew(PipeEnd) = PP(JctFlowSolution, PipeIndex, PipeEnd) - Resistance * JctFlowSolution ^ 2.0#
                                .PStagSecNew(PipeEnd) = PP(.FlowUpSecNew(PipeEnd), PipeIndex, PipeEnd) - Resistance * JctFlowSolution ^ 2.0#

                                ' Crossing test: the undamaged pressure fell through vp(1) during
                                ' this step. The fraction (vp - PInteriorNew)/(PStagSecOld -
                                ' PInteriorNew) counts only the part of the drop below vapour
                                ' pressure. For example, vp = 2, PInteriorNew = -1 and PStagSecOld
                                ' = 11 give 3/12 = 0.25 of the step, applied to the new flow
                                ' imbalance only.
                                If .PInteriorNew(PipeEnd) < .vp(1) And .PInteriorOld(PipeEnd) > .vp(1) Then
                                    Dim PercentDamPerDeltaP As Double
                                    PercentDamPerDeltaP = (.vp(1) - .PInteriorNew(PipeEnd)) / (.PStagSecOld(PipeEnd) - .PInteriorNew(PipeEnd)) * DeltaTime / .rho
                                    .VVSecNew(PipeEnd) = .VVSecOld(PipeEnd, True) + PercentDamPerDeltaP * PSI * (.FlowDnSecNew(PipeEnd) - .FlowUpSecNew(PipeEnd))    'vdet with unity damage
                                Else
                                    ' Otherwise the cavity volume changes by the flow imbalance
                                    ' over DeltaTime / rho, weighted PSI on new flows and 1 - PSI
                                    ' on old flows.
                                    .VVSecNew(PipeEnd) = .VVSecOld(PipeEnd, True) + (PSI * (.FlowDnSecNew(PipeEnd) - .FlowUpSecNew(PipeEnd)) + (1.0! - PSI) * (.FlowDnSecOld(PipeEnd) - .FlowUpSecOld(PipeEnd))) * DeltaTime / .rho    'vdet with unity damage
                                End If

                                ' SubVpCheck may raise PStagSecNew in place. It must run before
                                ' the reset below, which divides by PStagSecNew - vp(1).
                                ' Afterwards the pressure exceeds vp(1) whenever the junction-type
                                ' increment is positive, so that divisor is positive.
                                SubVpCheck(.PStagSecNew(PipeEnd), .PStagSecOld(PipeEnd), .vp(1), DeltaTime, jct)
                                If .VVSecNew(PipeEnd) <= 0.0# Then
                                    'reset vv to new value here
                                    .VVSecNew(PipeEnd) = .RTM(PipeEnd) / (.PStagSecNew(PipeEnd) - .vp(1))
                                End If
                            Else
                                PipeIndex = Abs(PipeIndex)
                                If .PartialPipeStatus >= 3 And PartiallyFullApplyAtInterface Then
                                    PipeEnd = .CurrentLiquidLevelStation  'If it is a partially full pipe, then the last section with water will be the liquid level node
                                Else
                                    PipeEnd = 0
                                End If
                                If CopyJctFlow Then
                                    .FlowUpSecNew(PipeEnd) = JctFlowSolution
                                    .FlowDnSecNew(PipeEnd) = JctFlowSolution
                                End If
                                .PInteriorNew(PipeEnd) = PM(JctFlowSolution, PipeIndex, PipeEnd) + Resistance * JctFlowSolution ^ 2.0#
                                .PStagSecNew(PipeEnd) = PM(.FlowDnSecNew(PipeEnd), PipeIndex, PipeEnd) + Resistance * JctFlowSolution ^ 2.0#
                                ' As at the other end, the pressure is corrected before any volume
                                ' reset divides by it.
                                SubVpCheck(.PStagSecNew(PipeEnd), .PStagSecOld(PipeEnd), .vp(1), DeltaTime, jct)

                                If .PInteriorNew(PipeEnd) < .vp(1) And .PInteriorOld(PipeEnd) > .vp(1) Then
                                    Dim PercentDamPerDeltaP As Double
                                    PercentDamPerDeltaP = (.vp(1) - .PInteriorNew(PipeEnd)) / (.PStagSecOld(PipeEnd) - .PInteriorNew(PipeEnd)) * DeltaTime / .rho
                                    .VVSecNew(PipeEnd) = .VVSecOld(PipeEnd, True) + PercentDamPerDeltaP * PSI * (.FlowDnSecNew(PipeEnd) - .FlowUpSecNew(PipeEnd))    'vdet with unity damage
                                Else
                                    .VVSecNew(PipeEnd) = .VVSecOld(PipeEnd, True) + (PSI * (.FlowDnSecNew(PipeEnd) - .FlowUpSecNew(PipeEnd)) + (1.0! - PSI) * (.FlowDnSecOld(PipeEnd) - .FlowUpSecOld(PipeEnd))) * DeltaTime / .rho    'vdet with unity damage
                                End If
                                If .VVSecNew(PipeEnd) <= 0.0# Then
                                    'reset vv to new value here
                                    .VVSecNew(PipeEnd) = .RTM(PipeEnd) / (.PStagSecNew(PipeEnd) - .vp(1))
                                End If

                            End If
                        End If

                        If SetPressure Then MinimumNodePressure = Minimum(MinimumNodePressure, .PStagSecNew(PipeEnd))

                    Else
                        If PipeIndex > 0 Then
                            If .PartialPipeStatus >= 3 And PartiallyFullApplyAtInterface Then
                                PipeEnd = .CurrentLiquidLevelStation  'If it is a partially full pipe, then the last section with water will be the liquid level node
                            Else
                                PipeEnd = .NSections                        'If a closed-end reservoir or machine, then there is only 1 pressure at the junction
                            End If
                            .PStagSecNew(PipeEnd) = PP(JctFlowSolution, PipeIndex, PipeEnd) - Resistance * JctFlowSolution ^ 2.0#
                        Else
                            PipeIndex = Abs(PipeIndex)
                            If .PartialPipeStatus >= 3 And PartiallyFullApplyAtInterface Then
                                PipeEnd = .CurrentLiquidLevelStation   'If it is a partially full pipe, then the last section with water will be the liquid level node
                            Else
                                PipeEnd = 0                        'If a closed-end reservoir or machine, then there is only 1 pressure at the junction
                            End If

                            .PStagSecNew(PipeEnd) = PM(JctFlowSolution, PipeIndex, PipeEnd) + Resistance * JctFlowSolution ^ 2.0#

                        End If
                        If SetPressure Then MinimumNodePressure = Minimum(MinimumNodePressure, .PStagSecNew(PipeEnd))
                        ' Without a cavitation model the node carries one flow, so the up and down
                        ' flows both equal the junction flow and no cavity volume is tracked.
                        .FlowUpSecNew(PipeEnd) = JctFlowSolution
                        .FlowDnSecNew(PipeEnd) = JctFlowSolution
                    End If
                End With
            Next PipeNumber

            If SetPressure Then .TransientJctPressure = MinimumNodePressure
        End With

    End Sub
    ''' <summary>
    ''' Raises NewPressure in place when it is at or below vapour pressure plus a small
    ''' junction-type increment. The DeltaTime parameter shadows the module field.
    ''' </summary>
    Private Sub SubVpCheck(ByRef NewPressure As Double, ByVal OldPressure As Double, ByVal VaporPressure As Double, ByVal DeltaTime As Single, ByRef jct As Integer, Optional ByRef SubVpCorrected As Boolean = False)
        Dim DeltaPress As Double
        Dim Pstar As Double, CTerm As Double, BTerm As Double, ATerm As Double, PressDif As Double
        Dim VaporDiff As Double
        ' This check to see if the pressure is lower than the vp
        'Check for vapor pressure (it is always a pain to code a new vp check).
        Select Case JctObj(jct).JctType
            Case 17
                DeltaPress = VaporPressure * 0.01     'If the jct separation is a canal spillway, then the vp check will put junction at an extremely sloped h-Q curve and jct will bounce around a lot - use 1% of already existing vp head
            Case 5  'if using spillway data then cavitation cannot occur in a reservoir
                DeltaPress = 0.0001
            Case 1
                DeltaPress = 0.00001
            Case Else
                DeltaPress = 0.0000001
        End Select

        ' VaporPressure is ByVal, so this increment does not reach the caller.
        VaporPressure = VaporPressure + DeltaPress ' Add a small increment so that the pressure will not equal the vapor pressure

        ' SubVpCorrected stays True even when the recomputed pressure ends above the threshold.
        If NewPressure <= VaporPressure Then
            'Need to adjust new values by vapdif
            SubVpCorrected = True
            'Now vaporpres is the adjustment for this time step.
            Pstar = DeltaTime
            ' The smooth correction needs a falling pressure and an old pressure above the
            ' threshold. Otherwise the pressure is simply clamped to the threshold.
            If OldPressure - NewPressure > 0 And OldPressure - VaporPressure > 0 Then
                PressDif = OldPressure - NewPressure ' old - new
                VaporDiff = OldPressure - VaporPressure 'old - vp
            Else
                'new = vp, DH = DeltaTime * kinN / Asec
                NewPressure = VaporPressure
                Exit Sub
            End If

            '(DeltaTime * kinN / Asec)/ ((Hnew + vp) )=  (DIFP(Int32) * DeltaTime * kinN / Asec) / ((((Hnew + vp) * Hnew) + (DeltaTime * kinN / Asec) ^ 2 ))
            'which reduces to Hnew^ 2 - (Hnew^ 2 ) + (DeltaTime * kinN / Asec) ^ 2) * (DeltaTime * kinN / Asec) / DIFP(Int32)

            CTerm = VaporDiff * Pstar / PressDif
            ATerm = Sqrt(VaporDiff ^ 2.0# + CTerm ^ 2.0#)
            If ATerm ^ 2.0# - Pstar ^ 2.0# <= 0.0# Then
                'in order to reduce error correct with the vp diff at the beginning of the time step. - negative damage
                BTerm = 0
            Else
                BTerm = Sqrt(ATerm ^ 2.0# - Pstar ^ 2.0#)
            End If

            ' The vapor pressure is a suitable average.  Its a tight fit to do it that way.
            NewPressure = OldPressure - BTerm
            ' If the correction still leaves the pressure at or below the threshold, it is clamped
            ' to the threshold.
            If NewPressure <= VaporPressure Then
                'use the solution for negative damage
                NewPressure = VaporPressure
                Exit Sub
            End If
        Else
            SubVpCorrected = False
        End If
    End Sub
    Private Sub PipeCalc(ByRef CurrentStep As Long)
        '*************************************************************************************
        '*                                                                                   *
        '*                              PIPECALC                                             *
        '*                                                                                   *
        '*************************************************************************************
        Dim Pipe As Int32
        Dim SectionIndex As Long
        Dim Cp As Double
        Dim BP As Double
        Dim CM As Double
        Dim BM As Double

        Dim FromSection As Long
        Dim ToSection As Long, SectionStep As Long
        SectionStep = 1
        ' Only interior sections are swept here. Sections 0 and NSections, and the liquid level
        ' station of a partially full pipe, are set elsewhere.
        For Pipe = 1 To GlobalDeclarations.MaxPipeIndex
            With PipeObj(Pipe)
                SectionStep = 1

                '----- Solution for interior nodes-----
                If .PartialPipeStatus <= 2 Then ' = 1 or 2
                    'This section of code is for all pipes whose bottom (junctionUp) section is filled with water
                    FromSection = 1
                    ToSection = .NSections - 1
                    ' Grid type 1 solves every other section per step, alternating. Even steps
                    ' cover sections 2, 4, … up to NSections - 2, and odd steps cover 1, 3, … up
                    ' to NSections - 1. SectionStep is reset to 1 at the start of each pipe.
                    If ComponentData.SectioningData.SolutionGridType = 1 Then
                        SectionStep = 2
                        If IsEvenNumber(CurrentStep) Then
                            FromSection = 2
                            ToSection = .NSections - 2
                        Else
                            FromSection = 1
                            ToSection = .NSections - 1
                        End If
                    End If
                Else
                    'This section of code is for all pipes with an air pocket at the bottom of the pipe
                    'For these pipes, the water will move up to contact only the high end of the pipe.
                    'Any dirty water separation will occur at the high end of the pipe and dirty water will not flow down the low elevation portion of an airvac pipe
                    If .EndPointHighElevation = 1 Then
                        'If the low end of the pipe is closed (.PartialPipeStatus = 4 or 6), then waterpocket  will feed the CL at the high end and this is  a portion of the calculations
                        'If the low end is in communication with a junction, then this is not a portion of the high elevation calculations (  .PartialPipeStatus = 3)
                        FromSection = .CurrentLiquidLevelStation + 1
                        ' Liquid lies at section numbers above the liquid level station. The
                        ' station itself is excluded and set after the sweep.
                        ToSection = .NSections - 1
                    Else
                        FromSection = 1
                        ToSection = .CurrentLiquidLevelStation - 1
                    End If
                End If

                For SectionIndex = FromSection To ToSection Step SectionStep
                    'Using Liou's fitting equation, compute: C+,C-,Bp,Bm

                    GetCharacteristicConstants(Pipe, SectionIndex, Pipe, SectionIndex, Cp, CM, BP, BM)

                    Select Case ActiveCavitationModel
                        'interior flow
                        Case GlobalDeclarations.cavitationModelEnum.cavitationModelNone
                            .PStagSecNew(SectionIndex) = InteriorPipePressure(Cp, CM, BP, BM)
                            .FlowUpSecNew(SectionIndex) = InteriorPipeFlow(Cp, CM, BP, BM)

                            .FlowDnSecNew(SectionIndex) = .FlowUpSecNew(SectionIndex)

                        Case GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM      'DGCM model - varing water column separation model
                            'Assume no cavitation exists.  If assuming no cavitation results in negative VV, then set VVSecNew = 0 (apply step type cavitation)
                            .PInteriorNew(SectionIndex) = InteriorPipePressure(Cp, CM, BP, BM)
                            InteriorPipeDGCM(Pipe, SectionIndex, .PStagSecNew(SectionIndex), .FlowUpSecNew(SectionIndex), .FlowDnSecNew(SectionIndex), .VVSecNew(SectionIndex), Cp, CM, BP, BM)

                        Case GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM      'dvcm cavitation model
                            ' A non-positive old volume means there is no cavity. The full-pipe
                            ' solution stands unless its static pressure is below vp(1). In that
                            ' case the pressure is held at vp(1), each flow comes from its own
                            ' characteristic, and the cavity starts to grow.
                            If .VVSecOld(SectionIndex) <= 0 Then

                                .PStagSecNew(SectionIndex) = InteriorPipePressure(Cp, CM, BP, BM)
                                .FlowDnSecNew(SectionIndex) = InteriorPipeFlow(Cp, CM, BP, BM)
                                .FlowUpSecNew(SectionIndex) = .FlowDnSecNew(SectionIndex)
                                If GetStaticPressure(Pipe, SectionIndex, .vp(1), False) < .vp(1) Then
                                    'compute and apply initial vdiff in this case
                                    .FlowUpSecNew(SectionIndex) = MP(.vp(1), Pipe, SectionIndex, True)
                                    .FlowDnSecNew(SectionIndex) = MM(.vp(1), Pipe, SectionIndex, True)
                                    .PStagSecNew(SectionIndex) = GetStagnationPressure(.vp(1), Pipe, SectionIndex)
                                    ' Multiplying SumVol, which carries a factor of 2, by 0.5 *
                                    ' DeltaTime gives DeltaTime times the weighted flow imbalance
                                    ' over rho. This is the same update as in InteriorPipeDGCM.
                                    .VVSecNew(SectionIndex) = 0.5 * DeltaTime * SumVol(.FlowUpSecOld(SectionIndex), .FlowUpSecNew(SectionIndex), .FlowDnSecOld(SectionIndex), .FlowDnSecNew(SectionIndex), .rho)
                                End If
                            Else
                                .FlowUpSecNew(SectionIndex) = MP(.vp(1), Pipe, SectionIndex, True)
                                .FlowDnSecNew(SectionIndex) = MM(.vp(1), Pipe, SectionIndex, True)
                                .PStagSecNew(SectionIndex) = GetStagnationPressure(.vp(1), Pipe, SectionIndex)
                                .VVSecNew(SectionIndex) = .VVSecOld(SectionIndex, True) + 0.5 * DeltaTime * SumVol(.FlowUpSecOld(SectionIndex), .FlowUpSecNew(SectionIndex), .FlowDnSecOld(SectionIndex), .FlowDnSecNew(SectionIndex), .rho)
                                'If the volume averater VV is  <= 0, then calculate vaporous interior pressures and flows based on vapor pressure, then
                                'revise P and Q based on fraction of time steps with cavitation.  This is called as a function.
                                If .VVSecNew(SectionIndex) <= 0 Then
                                    ' -1 marks a collapsed cavity. The section is recomputed as a
                                    ' full pipe and held at vapour stagnation pressure only if its
                                    ' static pressure is still below vp(1).
                                    .VVSecNew(SectionIndex) = -1.0#
                                    .PStagSecNew(SectionIndex) = InteriorPipePressure(Cp, CM, BP, BM)
                                    .FlowDnSecNew(SectionIndex) = InteriorPipeFlow(Cp, CM, BP, BM)
                                    .FlowUpSecNew(SectionIndex) = .FlowDnSecNew(SectionIndex)
                                    If GetStaticPressure(Pipe, SectionIndex, .vp(1), False) < .vp(1) Then
                                        .PStagSecNew(SectionIndex) = GetStagnationPressure(.vp(1), Pipe, SectionIndex)
                                    End If
                                End If

                            End If
                    End Select
                Next SectionIndex

                '----- Case of an airpocket in a pipe
                If .PartialPipeStatus >= 3 Then
                    'A partially full pipe has occured.  Also,  Cp,CM,Bp,Bm,Pstag,and Flow need to be set to vp(1) for nonDGCM case - basically just call it "vaporous" and set to vapor pressure
                    If .EndPointHighElevation = 1 Then
                        ' These are the air-pocket sections, on the side of the liquid level
                        ' station opposite the liquid swept above.
                        FromSection = 1
                        ToSection = .CurrentLiquidLevelStation - 1
                    Else
                        FromSection = .CurrentLiquidLevelStation + 1
                        ToSection = .NSections - 1
                    End If
                    For SectionIndex = FromSection To ToSection
                        'Need to confirm that the bottom part of the pipe and its attached waterpocket are always at vapor pressure.
                        .VVSecNew(SectionIndex) = -1.0#
                        .PStagSecNew(SectionIndex) = .PressureAtMovingBoundary
                        .FlowDnSecNew(SectionIndex) = 0.0#
                        .FlowUpSecNew(SectionIndex) = 0.0#
                    Next  'SectionIndex
                    ' Only an interior liquid level station is set here. At 0 or NSections it is
                    ' an end section.
                    If (.CurrentLiquidLevelStation > 0 And .CurrentLiquidLevelStation < .NSections) Then
                        .PStagSecNew(.CurrentLiquidLevelStation) = .PressureAtMovingBoundary
                        If .EndPointHighElevation = 1 Then
                            'dirty water will also separate from the liquid level section and the rest of the pipe will be filled with clean water
                            .FlowDnSecNew(.CurrentLiquidLevelStation) = MM(.PressureAtMovingBoundary, Pipe, .CurrentLiquidLevelStation)
                            .FlowUpSecNew(.CurrentLiquidLevelStation) = .FlowDnSecNew(.CurrentLiquidLevelStation)
                        Else
                            'dirty water will also separate from the liquid level section and the rest of the pipe will be filled with clean water
                            .FlowUpSecNew(.CurrentLiquidLevelStation) = MP(.PressureAtMovingBoundary, Pipe, .CurrentLiquidLevelStation)
                            .FlowDnSecNew(.CurrentLiquidLevelStation) = .FlowUpSecNew(.CurrentLiquidLevelStation)  'if the new pressure became a high pressure, there will be no flow in the pipe
                        End If
                    End If

                End If

            End With
        Next Pipe

    End Sub
#End Region

#Region "Functions"
    Private Function SumVol(ByRef FlowUpLocal As Double, ByRef FlowUpNewLocal As Double, ByRef FlowDownLocal As Double, ByRef FlowDownNewLocal As Double, ByRef rho As Single) As Double
        'returns volume change
        SumVol = 2.0 * ((1.0! - PSI) * (-FlowUpLocal + FlowDownLocal) + PSI * (-FlowUpNewLocal + FlowDownNewLocal)) / rho

    End Function

    Private Function PM(ByRef LocalFlow As Double, ByRef Pipe As Int32, ByRef nSec As Int64) As Double
        'Find lower boundary pressure from lower boundary flow. Eq 5-71b
        With PipeObj(Pipe)
            PM = .CM(nSec) + .BM(nSec) * LocalFlow
        End With

    End Function

    Private Function PP(ByRef LocalFlow As Double, ByRef Pipe As Int32, ByRef nSec As Int64) As Double
        'Find upper boundary pressure from upper boundary flow. Eq 5-71a
        With PipeObj(Pipe)
            PP = .cp(nSec) - .BP(nSec) * LocalFlow
        End With
    End Function

    Private Function InteriorPipePressure(ByRef cp As Double, ByRef CM As Double, ByRef BP As Double, ByRef BM As Double, Optional ByRef DP As Double = Nothing) As Double
        'The next bit of code is way better than theirs.
        If cp = CM And BP = BM And DP = 0.0# Then
            InteriorPipePressure = cp
        Else
            ' This is the intersection of P = cp - BP*Q and P = CM + BM*Q, less DP*BP/(BP + BM).
            ' For example, cp = 50, CM = 30 and BP = BM = 10 give P = 40 and Q = 1. The shortcut
            ' above returns cp for symmetric inputs even when BP + BM is zero.
            InteriorPipePressure = (cp * BM + CM * BP - DP * BP) / (BP + BM)
        End If
    End Function

    Private Function InteriorPipeFlow(ByRef cp As Double, ByRef CM As Double, ByRef BP As Double, ByRef BM As Double, Optional ByRef DP As Double = Nothing) As Double
        ' On a zero denominator the flow comes back as 1E+10 and the solver error flag is set, so
        ' callers must check TransientSolverError before using the value.
        If BP + BM <> 0 Then
            InteriorPipeFlow = (cp - CM - DP) / (BP + BM)
        Else
            InteriorPipeFlow = 1.0E+10
            SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.INTERIOR_FLOW_ERROR
            Exit Function
        End If
    End Function

    Private Sub InteriorPipeDGCM(ByRef Pipe As Int32, ByRef nSec As Int64, ByRef P_New As Double, ByRef FlowUpNew As Double, ByRef FlowDnNew As Double, ByRef VVSecNew As Double, ByRef CP1 As Double, ByRef CM2 As Double, ByRef BP1 As Double, ByRef BM2 As Double)
        'Conduct interior cavitation model
        'Set the interior pressures and flows.  
        'If a column separation and damage occurs, then set the volume correction as well if the resolving is down per cell.
        Dim HalfTimeStep As Double
        Dim Pstar As Double, KQ2 As Double, KQ As Double, KFactor As Double, CN As Double
        Dim tempDelRho As Double

        HalfTimeStep = DeltaTime / 2

        'This routine is called and used for nodes which looks like they would cavitate given that:
        'P <= Vp or V <= 0
        'The "assumed" undamaged (or no cavitation occured) pressure satisfies the above relations
        'Else it could just be set to Vapor Pressure.

        'If the pipe shouldn't cavitate because both P > Vp and V > 0 (or during the iteration process to find a good set of parameters, the new pressure satisfies Pnew > Vp, then nothing special in this programs.

        'Remember never to let the new pressure below the vapor pressure of water or Vnew to be negative any time during one attemp wave solution.
        'Do not trust the solution if it does not follow this logic. When the above logic is in used, the whole program is much more stable when
        'cavitation occurs in short period of time. In rare occasion, if cavitation is existing for a long period of time and you use the older based algorithm, little accumulate error will be building up.
        'during each dumping wave and will cause the whole damping wave solution to the whole chaos after a long period of time simulation.

        With PipeObj(Pipe)
            Pstar = 0.5 / (BP1 + BM2)
            ' 2 * HalfTimeStep equals DeltaTime, so this starts as rho * VVold / DeltaTime plus
            ' the old-flow share of the imbalance.
            tempDelRho = .VVSecOld(nSec, True) * .rho / (2.0# * HalfTimeStep) + (1.0! - PSI) * (.FlowDnSecOld(nSec) - .FlowUpSecOld(nSec))
            ' A PSI of zero would divide by zero here and again in KQ.
            tempDelRho = tempDelRho / PSI
            KQ2 = -Pstar * (BP1 * CM2 + CP1 * BM2) + Pstar * BP1 * BM2 * tempDelRho + .vp(1) / 2.0
            CN = .RTM(nSec) * .rho
            KQ = CN * BP1 * BM2 * Pstar / (HalfTimeStep * PSI)
            KFactor = KQ / KQ2 ^ 2.0
            ' KQ2^2 is never negative, so this rejects a negative KQ, for which the chosen root
            ' could drop below vapour pressure or become complex.
            If KFactor < 0.0 Then
                SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.INTERIOR_FLOW_ERROR
                Exit Sub
            End If
            If KQ2 < 0.0 Then
                'There are cases, where root is complex. But there is no meaning to talk about complex root so i used Condition Relaxation
                P_New = -KQ2 * (1 + Sqrt(1 + KFactor)) + .vp(1)
            Else
                ' Both branches give the larger root of x^2 + 2*KQ2*x - KQ = 0 with x = P_New -
                ' vp(1), that is x = -KQ2 + Sqrt(KQ2^2 + KQ). Writing it with the sign of KQ2
                ' keeps P_New at or above vapour pressure whenever KQ is not negative.
                P_New = -KQ2 * (1 - Sqrt(1 + KFactor)) + .vp(1)
            End If

            ' For small KFactor, Sqrt(1 + KFactor) is replaced by 1 + KFactor/2 to avoid
            ' cancellation. For example, KQ2 = 100 and KQ = 0.01 give KFactor = 1E-6 and P_New -
            ' vp(1) = 0.01/200 = 5E-5, a value the direct form loses to rounding.
            If KFactor < 1.0E-3 Then
                If KQ2 < 0.0 Then
                    P_New = -2.0 * KQ2 - KQ / (2.0 * KQ2) + .vp(1)
                Else
                    P_New = KQ / (2.0 * KQ2) + .vp(1)
                End If
            End If
            ' Each flow comes from its own characteristic at the shared P_New. Their difference
            ' drives the cavity volume below.
            FlowUpNew = (CP1 - P_New) / BP1
            FlowDnNew = (P_New - CM2) / BM2
            'Adjust the new velocity to model the effect of cavitation.
            'This bases a volume correction on a damage percentage.
            'The different in bulk modulus and density between water and steam is ignored
            'Use a volume correction model, based on a damage percentage, but the vdet option is not used.
            'Steady state deflection = (Hnew - Hvp)/(Hs-Hvp)
            'Runout = Qnew-Qold
            'percent damage is just 1-Runout/Maxrunout
            'Vnew = Vold+ %runout *(Qout - Qin)
            'vdiff = 1-(Hnew - Hvp)/(Hs-Hvp)

            If .PInteriorNew(nSec) < .vp(1) And .PInteriorOld(nSec) > .vp(1) Then
                'Since a full damage step is assumed, vdiff needs to be modified for the small amount of pressure beyond vp in the pipe.
                Dim PercentDamPerDeltaP As Double
                ' Unlike the junction version, rho is divided out on the next line rather than
                ' here.
                PercentDamPerDeltaP = (.vp(1) - .PInteriorNew(nSec)) / (.PStagSecOld(nSec) - .PInteriorNew(nSec)) * DeltaTime
                'Use the appoximation for KQ which comes up some pressure wave is "moved" from the cavitation pocket might not yield results which are all that exact, however, since cavitation is nonlinear in nature, its not a bad decision.
                VVSecNew = .VVSecOld(nSec, True) + PercentDamPerDeltaP * PSI / .rho * (FlowDnNew - FlowUpNew)
            Else
                VVSecNew = .VVSecOld(nSec, True) + DeltaTime / .rho * (PSI * (FlowDnNew - FlowUpNew) + (1.0! - PSI) * (.FlowDnSecOld(nSec) - .FlowUpSecOld(nSec)))
            End If
            If VVSecNew <= 0.0 Then NegVvCorrection(VVSecNew, Pipe, nSec, P_New, FlowUpNew, FlowDnNew, 0, 0)
        End With

    End Sub

    Private Function MP(ByRef LocalPressure As Double, ByRef Pipe As Int32, ByRef nSec As Int64, Optional ByRef StaticPressure As Boolean = Nothing, Optional ByRef BpMod As Double = Nothing) As Double
        Dim tempCk As Double, EffectiveBP As Double
        ' Flow in the up-gradient end of pipe Is in the positive x direction.  
        With PipeObj(Pipe)
            If BpMod <> 0.0 Then
                EffectiveBP = .BP(nSec) + BpMod
            Else
                EffectiveBP = .BP(nSec)
            End If


            ' Without StaticPressure, BpMod is ignored and the linear relation is inverted
            ' directly.
            If Not StaticPressure Then
                MP = (.cp(nSec) - LocalPressure) / .BP(nSec)
            Else
                'now using k = Ta*Gamma*APipe/ rho
                tempCk = EffectiveBP ^ 2.0 - 4 * .AP * (LocalPressure - .cp(nSec))
                If tempCk > 0.0 Then
                    MP = (-EffectiveBP + SqrtDbl(tempCk)) / (2.0 * .AP)
                Else
                    ' A non-positive discriminant falls back to the linear relation using
                    ' EffectiveBP.
                    MP = (.cp(nSec) - LocalPressure) / EffectiveBP   'To prevent divide by zero - adding effect of reservoir alost no change in pressure

                End If

            End If

        End With
    End Function

    Private Function MM(ByRef LocalPressure As Double, ByRef Pipe As Int32, ByRef nSec As Int64, Optional ByRef StaticPressure As Boolean = Nothing, Optional ByRef BmMod As Double = Nothing) As Double
        Dim EffectiveBM As Double, tempCk As Double
        ' Find lower boundary flow from lower boundary pressure. Eq 5-71d    
        With PipeObj(Pipe)
            If BmMod <> 0.0 Then
                EffectiveBM = .BM(nSec) + BmMod
            Else
                EffectiveBM = .BM(nSec)
            End If
            If Not StaticPressure Then
                MM = (LocalPressure - .CM(nSec)) / .BM(nSec)
            Else
                'now using k = Ta*Gamma*APipe/ rho
                tempCk = EffectiveBM ^ 2.0 - 4 * .AP * (LocalPressure - .CM(nSec))
                If tempCk > 0.0 Then
                    MM = (EffectiveBM - SqrtDbl(tempCk)) / (2.0 * .AP)
                Else
                    MM = (LocalPressure - .CM(nSec)) / EffectiveBM
                End If

            End If
        End With

    End Function

#End Region
End Module
