' Advances the interior sections of a span of pipes by one time step of a transient solver, and
' declares small types for addressing grid points and describing groups of connectors.
' PipeCalcRange walks pipes startpipe to endpipe, clips the section range to startsect on the
' first pipe and endsect on the last, gets characteristic constants for each section, and writes
' the new-step pressure, flow and volume arrays from the old-step arrays. One of three branches is
' used, chosen by ActiveCavitationModel. For a partially filled pipe, only the liquid side of
' CurrentLiquidLevelStation is solved. The other side is then set to PressureAtMovingBoundary with
' zero flow, and the level station gets its own boundary values.
Partial Module SolverTransient_Mod

#Region "solver 4 main area "

    Partial Friend Class PipeCalcR
        'Current code for filling pipes has the effect
        'filling pipes from the high elevation side,
        'This appears to result in higher peak pressures
        'than filling from the low side.

        Private Sub PipeCalcRange(ByRef CurrentStep As Long, startpipe As Integer, endpipe As Integer, startsect As Integer, endsect As Integer)

            'COMPUTES APPROPRIATE BOUNDARY CONDITIONS
            'FOR a liquid-vapor column separation model.
            'BACKWARD FINITE DIFFERENCE.

            Dim CP As Double, CN As Double, CM As Double, RCM As Double
            Dim C As Double, DFDX As Double, VDELC1 As Double, FRUCMP As Double, TMC3 As Double, FLOWC As Double
            Dim n As Long, i As Integer, loopStartPipe As Integer, loopendPipe As Integer, incr As Long
            Dim incrBeg As Long, incrEnd As Long

            incr = 1

            loopStartPipe = startpipe
            loopendPipe = endpipe

            For i = loopStartPipe To loopendPipe

                ' The stride is reset for every pipe because a stride of 2 is set only for pipes
                ' whose PartialPipeStatus is 2 or less on a staggered grid.
                incr = 1

                With PipeObj(i)

                    ' With EndPointHighElevation = 1 the liquid lies above the level station,
                    ' otherwise below it. The level station itself is excluded here and handled
                    ' after this loop. Example: NSections 10, level 4, EndPointHighElevation 1
                    ' gives sections 5 to 9.
                    If (.PartialPipeStatus > 2) Then
                        If .EndPointHighElevation = 1 Then
                            incrBeg = .CurrentLiquidLevelStation + 1
                            incrEnd = PipeObj(i).NSections - 1  'OK
                        Else
                            incrBeg = 1
                            incrEnd = PipeObj(i).CurrentLiquidLevelStation - 1
                        End If
                    Else
                        ' The end stations 0 and NSections are not computed here, only the
                        ' stations between them.
                        incrBeg = 1
                        incrEnd = PipeObj(i).NSections - 1  'OK
                        If ComponentData.SectioningData.SolutionGridType = 1 Then
                            'staggered grid: alternate sections on even and odd steps
                            incr = 2
                            ' With NSections 10, even steps solve sections 2, 4, 6 and 8, and odd
                            ' steps solve 1, 3, 5, 7 and 9.
                            If CommonNumbers.IsEvenNumber(CurrentStep) Then
                                incrBeg = 2
                                incrEnd = PipeObj(i).NSections - 2
                            Else
                                incrBeg = 1
                                incrEnd = PipeObj(i).NSections - 1
                            End If
                        End If
                    End If

                    ' The start can only be raised, so a startsect below the computed start has no
                    ' effect.
                    If startpipe = i Then If incrBeg < startsect Then incrBeg = startsect

                    ' The end can only be lowered, in the same way as the start above.
                    If endpipe = i Then If incrEnd > endsect Then incrEnd = endsect

                    For n = incrBeg To incrEnd Step incr
                        ' Every branch below reads CP, CN, CM and RCM as filled in by this call
                        ' for section n.
                        GetCharacteristicConstants(i, n, i, n, CP, CN, CM, RCM)

                        Select Case ActiveCavitationModel

                            Case cavitationModelEnum.cavitationModelNone

                                ' Without cavitation a section carries a single flow, so the
                                ' downstream flow is copied from the upstream one.
                                .PStagSecNew(n) = InteriorPipePressure(CP, CN, CM, RCM, 0)

                                .FlowUpSecNew(n) = InteriorPipeFlow(CP, CN, CM, RCM, 0)

                                .FlowDnSecNew(n) = .FlowUpSecNew(n)


                            Case cavitationModelEnum.cavitationModelDGCM
                                ' FLOWC is the old-step net flow, downstream minus upstream, which
                                ' BVCalc combines with the old volume and rho.
                                FLOWC = .FlowDnSecOld(n) - .FlowUpSecOld(n)
                                DFDX = 1.0# / (CM + RCM)
                                ' PInteriorNew keeps the pressure as if no cavity existed. It
                                ' feeds the coefficients below and the crossing test further on.
                                .PInteriorNew(n) = InteriorPipePressure(CP, CN, CM, RCM, 0)
                                C = BVCalc(.VVSecOld(n, True), .rho, FLOWC)
                                FRUCMP = CM * RCM * DFDX * C - .vp(1) - .PInteriorNew(n)
                                TMC3 = -CM * RCM * DFDX * (C * .vp(1) + .RTM(n) * .rho / (DeltaTime * PSI)) + .vp(1) * .PInteriorNew(n)
                                .PStagSecNew(n) = PressureCalcDGCM(FRUCMP, TMC3, .vp(1))

                                ' The side flows are re-evaluated from the new pressure, so unlike
                                ' the no-cavitation case they can differ.
                                .FlowUpSecNew(n) = MP(.PStagSecNew(n), i, n, False, 0)
                                .FlowDnSecNew(n) = MM(.PStagSecNew(n), i, n, False, 0)
                                If (.PInteriorNew(n) < .vp(1) And .PInteriorOld(n) > .vp(1)) Then
                                    ' Only the part of the step after the pressure crossed .vp(1)
                                    ' is counted. Example: .vp(1) 2, old 5, new 1 gives
                                    ' (2-1)/(5-1) = 0.25 of DeltaTime.
                                    VDELC1 = (.vp(1) - .PInteriorNew(n)) / (.PInteriorOld(n) - .PInteriorNew(n)) * DeltaTime
                                    .VVSecNew(n) = .VVSecOld(n, True) + VDELC1 * PSI / .rho * (.FlowDnSecNew(n) - .FlowUpSecNew(n))
                                Else
                                    ' PSI weights the new net flow and 1-PSI the old one, so PSI
                                    ' 0.5 averages the two steps equally.
                                    .VVSecNew(n) = .VVSecOld(n, True) + DeltaTime / .rho * (PSI * (.FlowDnSecNew(n) - .FlowUpSecNew(n)) + (1 - PSI) * (.FlowDnSecOld(n) - .FlowUpSecOld(n)))
                                End If
                                'check if this helps out in solving the troubles

                                If (.VVSecNew(n) <= 0.0#) Then
                                    ' A non-positive volume is replaced by RTM(n) divided by the
                                    ' excess of the new pressure over .vp(1).
                                    .VVSecNew(n) = .RTM(n) / (.PStagSecNew(n) - .vp(1))
                                End If


                            Case cavitationModelEnum.cavitationModelDVCM

                                ' A volume of zero or less means no cavity, and the -1 written on
                                ' collapse falls in this range. The section is first solved as an
                                ' interior point.
                                If (.VVSecOld(n, False) <= 0.0#) Then
                                    ' called in notcavboth
                                    .PStagSecNew(n) = InteriorPipePressure(CP, CN, CM, RCM, 0)

                                    .FlowDnSecNew(n) = InteriorPipeFlow(CP, CN, CM, RCM, 0)

                                    .FlowUpSecNew(n) = .FlowDnSecNew(n)


                                    '2.) check if new pressure lower than vp
                                    '3.) a.if false continue b.if true use the
                                    '                 combined interior-dangling gridpoint model

                                    If GetStaticPressure(i, n, .vp(1), False) < .vp(1) Then


                                        ' Once static pressure falls below .vp(1), pressure is
                                        ' held at .vp(1) and each side flow is found separately.
                                        .FlowUpSecNew(n) = MP(.vp(1), i, n, True, 0)
                                        .FlowDnSecNew(n) = MM(.vp(1), i, n, True, 0)
                                        .PStagSecNew(n) = GetStagnationPressure(.vp(1), i, n)

                                        ' A new cavity starts from zero volume. The volume grows
                                        ' by half a step times the old and new flows passed to
                                        ' SumVol.
                                        .VVSecNew(n) = 0.5 * DeltaTime * SumVol(.FlowUpSecOld(n), .FlowUpSecNew(n), .FlowDnSecOld(n), .FlowDnSecNew(n), .rho)

                                    End If
                                Else

                                    .FlowUpSecNew(n) = MP(.vp(1), i, n, True, 0)
                                    .FlowDnSecNew(n) = MM(.vp(1), i, n, True, 0)
                                    .PStagSecNew(n) = GetStagnationPressure(.vp(1), i, n)
                                    ' An existing cavity keeps pressure at .vp(1) and adds this
                                    ' step's growth to the old volume.
                                    .VVSecNew(n) = .VVSecOld(n, True) + 0.5 * DeltaTime * SumVol(.FlowUpSecOld(n), .FlowUpSecNew(n), .FlowDnSecOld(n), .FlowDnSecNew(n), .rho)

                                    'the cavity has collapsed: return to the interior solution
                                    If (.VVSecNew(n) <= 0.0#) Then
                                        ' The -1 marker makes the branch start as an interior
                                        ' point again, and the flows return to a single interior
                                        ' value.
                                        .VVSecNew(n) = -1
                                        .PStagSecNew(n) = InteriorPipePressure(CP, CN, CM, RCM, 0)
                                        .FlowDnSecNew(n) = InteriorPipeFlow(CP, CN, CM, RCM, 0)
                                        .FlowUpSecNew(n) = .FlowDnSecNew(n)
                                        ' After the collapse, only the stagnation pressure is
                                        ' reset at .vp(1) when the static pressure is still below
                                        ' it. The interior flows are kept.
                                        If (GetStaticPressure(i, n, .vp(1), False)) < .vp(1) Then
                                            .PStagSecNew(n) = GetStagnationPressure(.vp(1), i, n)
                                        End If
                                    End If
                                End If
                        End Select

                    Next n

                    ' This range is the opposite side from the first loop. Example: NSections 10,
                    ' level 4, EndPointHighElevation 1 fills sections 1 to 3. It is not clipped by
                    ' startsect or endsect.
                    If .PartialPipeStatus >= 3 Then

                        If .EndPointHighElevation = 1 Then
                            incrBeg = 1
                            incrEnd = .CurrentLiquidLevelStation - 1
                        Else
                            incrBeg = .CurrentLiquidLevelStation + 1
                            incrEnd = .NSections - 1
                        End If

                        For n = incrBeg To incrEnd

                            .VVSecNew(n) = -1.0#
                            .PStagSecNew(n) = .PressureAtMovingBoundary
                            .FlowDnSecNew(n) = 0#
                            .FlowUpSecNew(n) = 0#

                        Next n

                        ' The level station is set only when it lies strictly between the end
                        ' stations.
                        If (.CurrentLiquidLevelStation > 0 And .CurrentLiquidLevelStation < .NSections) Then

                            .PStagSecNew(.CurrentLiquidLevelStation) = .PressureAtMovingBoundary

                            If .EndPointHighElevation = 1 Then
                                ' On the high-elevation side the flow comes from MM at the
                                ' boundary pressure, and both sides share it.
                                .FlowDnSecNew(.CurrentLiquidLevelStation) = MM(.PressureAtMovingBoundary, i, .CurrentLiquidLevelStation, False, 0)      'rate at which mass volume traveling in a vapor pocket 
                                .FlowUpSecNew(.CurrentLiquidLevelStation) = .FlowDnSecNew(.CurrentLiquidLevelStation)

                            Else
                                ' Otherwise MP gives the flow, and both sides share it in the same
                                ' way.
                                .FlowUpSecNew(.CurrentLiquidLevelStation) = MP(.PressureAtMovingBoundary, i, .CurrentLiquidLevelStation, False, 0)            'rate at which mass volume traveling in a vapor pocket 
                                .FlowDnSecNew(.CurrentLiquidLevelStation) = .FlowUpSecNew(.CurrentLiquidLevelStation)

                            End If

                        End If

                    End If

                End With

            Next i

        End Sub

    End Class

#End Region

    Private Enum rvMaxRateEnum
        rvMaxRateClosing = 0
        rvMaxRateOpening = 1
    End Enum

    ''' <summary>
    ''' Addresses one grid point as a pipe index paired with a section index, as PipeObj(i) and
    ''' section n are used above.
    ''' </summary>
    Public Structure PipeAndSection
        Dim PipeIndex As Integer
        Dim SectionIndex As Integer
    End Structure

    '**************************************************

    Friend Class ConnectorLink

        Friend Enum ConnectorLinkTypes      'Index values are used to address arrays in another code block
            Unknown = 0
            Series = 1
            BranchAllConnectors = 2
            BranchMixed = 3
            Complex = 4
            Forbidden = 5   'A pipe segment connecting to a junction more than once is considered Forbidden
        End Enum

        Friend Property LinkType As ConnectorLinkTypes
        ''' <summary>
        ''' Auto-implemented list properties with no initializer start as Nothing, so each list must
        ''' be assigned before items are added.
        ''' </summary>
        Friend Property PipeIndicies As List(Of Integer)
        Friend Property JctIndicies As List(Of Integer)
        Friend Property InternalBranchJcts As List(Of Integer)
        Friend Property GroupNumber As Integer  'Indentifies the group or cluster of connectors of which this connector is a member
        Friend Property ConnectorCount As Integer       'Number of connectors in the link
        Friend Property JunctionCount As Integer        'Number of junctions in the link
        ''' <summary>
        ''' ProblemMessages collects text about the link, which callers fill and read.
        ''' </summary>
        Friend Property NumberOfVariables As Integer
        Friend Property ProblemMessages As List(Of String)

    End Class

End Module
