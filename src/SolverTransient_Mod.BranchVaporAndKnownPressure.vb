' Junction boundary routines for the transient solver. They cover vapor cavities at branch and tee
' junctions, junctions whose pressure is a function of time, local losses at pipe ends, and
' reservoirs. Each routine works out a junction pressure and hands it to UpdateData_KnownPressure
' for each connected pipe end, and CalcLocalLosses is called afterwards where resistance or
' stagnation data exists. Vapor volumes are held in each pipe's end sections: section NSections
' when the pipe's signed index is positive and section 0 when it is negative. With the discrete
' gas cavity model (DGCM), volumes come from RTM/(P - vp) instead of a vapor balance. All routines
' share JctObj, PipeObj, PSI, DeltaTime and ActiveCavitationModel.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports C1.Win.C1FlexGrid
Imports AFT.Prop

Partial Module SolverTransient_Mod

#Region "Private Routines"

    ''' <summary>
    ''' Sets the new junction pressure, returned through JctPressure, for a branch where cavitation
    ''' may occur. SumC and SumB give the liquid-only pressure (SumC+FlowIn)/SumB. Under DGCM, a
    ''' branch or tee with resistance data is solved by iterating on the net junction flow; other
    ''' DGCM junctions get a single closed-form pressure. Otherwise the vapor model clamps the
    ''' pressure at vapor pressure and tracks cavity volume.
    ''' </summary>
    Private Sub BranchVaporCalculations(ByRef jct As Integer, ByRef FlowIn As Double, ByRef FlowInLast As Double, ByRef SumC As Double, ByRef SumB As Double, Optional ByRef JctPressure As Double = 0)

        Dim bnP As Double, xnP As Double, xnM As Double, X_Last As Double, X_INIT As Double, Xmin As Double
        Dim FindNewPressure As Double, tolerance As Double, PressureTolerance As Double
        Dim FindPDelta As Double, yk As Double
        Dim VelUpSt As Double, VelUpFS As Double, vj As Double, VelAtSte As Double
        Dim TempVariable As Double, ResTerm As Double, Aval As Double, Bval As Double, Cval As Double
        Dim MaxIter As Integer, IterJ As Integer, CheckZeroEq As Integer, Kjct As Integer
        Dim LTimeIndex As Long
        Dim k As Single, Ebranch As Double
        Dim Prev_PInc As Double, PressureLegChange As Double, ToleranceCheck As Double, Pmin As Double
        Dim ox As Double, Pgs As Double, AreaP As Double, AreaM As Double, AreaR As Double, FletcherTol As Double

        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
            Dim thisJunction As JunctionCommon = JctObj(jct)
            ' Only Branch and TeeWye junctions that carry resistance data take the iterative path,
            ' because only there is each leg's flow computed with its own K loss.
            Dim isMultiBranch As Boolean = False
            Select Case thisJunction.JctType
                Case ComponentData.JunctionType.Branch
                    If JctObj(jct).JBranch.ResistanceDataExists Then
                        isMultiBranch = True
                    End If
                Case ComponentData.JunctionType.TeeWye
                    If JctObj(jct).JTeeWye.ResistanceDataExists Then
                        isMultiBranch = True
                    End If
                Case Else
                    isMultiBranch = False
            End Select

            If isMultiBranch Then

                MaxIter = 1000
                tolerance = 0.00001
                Pmin = 0.000000000001
                FletcherTol = 0.000001
                PressureTolerance = 0.00000001
                Dim iPipe As Integer
                Dim ArrayIndx As Long
                Dim sumAval As Double = 0
                Dim sumBval As Double
                ' Sums the RTM gas terms at the junction-side section of every connected pipe;
                ' sumAval is the numerator of the gas-volume pressure relation used below.
                For iPipe = 1 To thisJunction.NumberOfPipes
                    ArrayIndx = GetPipeSectionAtEnd(jct, thisJunction.PipeIndex(iPipe), iPipe)
                    With PipeObj(JctObj(jct).PipeIndex(iPipe))
                        sumAval += .RTM(ArrayIndx)
                    End With
                Next
                ' Scales sumBval so that sumAval/sumBval + vp reproduces the previous junction
                ' pressure when the flow term is zero. For example, sumAval 2, old pressure 10 and
                ' vp 2 give sumBval 0.25, and 2/0.25 + 2 = 10.
                sumBval = sumAval / (thisJunction.TransientJctPressure - PipeObj(thisJunction.PipeIndex(1)).vp(1))
                Dim ZjctK As Double
                Dim QnetAtK As Double = thisJunction.TransientJctNetFlow
                ' denominDotFdp and xNumer are the lower and upper bounds for the net junction
                ' flow guess ZjctK, built from the previous net flow QnetAtK with PSI time
                ' weighting.
                Dim denominDotFdp As Double = (1 - 1 / PSI) * QnetAtK - AvgRhoAtJct(jct) * sumBval / (DeltaTime * PSI)
                Dim xNumer As Double = (1 - 1 / PSI) * QnetAtK + (sumAval / tolerance - sumBval) * AvgRhoAtJct(jct) / (DeltaTime * PSI)
                Dim Qnew As Double
                Dim FlowBranch As Double

                ' ZjctK starts midway between the two bounds only when the lower bound is
                ' non-negative; otherwise it starts at zero.
                If denominDotFdp >= 0 Then ' denominator times dP/dt
                    ZjctK = denominDotFdp + (xNumer - denominDotFdp) / 2
                End If

                For IterJ = 1 To MaxIter
                    ' Turns the current net-flow guess into a pressure. A larger PSI-weighted
                    ' inflow enlarges the denominator and lowers the pressure above vp.
                    JctPressure = sumAval / (sumBval + (PSI * ZjctK + (1 - PSI) * QnetAtK) * DeltaTime / AvgRhoAtJct(jct)) + PipeObj(thisJunction.PipeIndex(1)).vp(1)
                    ' use that new pressure to calculate branch flows
                    Qnew = -FlowIn
                    For iPipe = 1 To thisJunction.NumberOfPipes
                        ArrayIndx = GetPipeSectionAtEnd(jct, thisJunction.PipeIndex(iPipe), -1)
                        ' Leg loss is the branch or tee K for this leg times the junction design
                        ' factor; FDJ is the matching flow coefficient for the pipe's reduced
                        ' solver diameter.
                        Dim K_Term As Single = GetKFromBranchOrTee(iPipe, jct) * thisJunction.DesignFactor
                        Dim FDJ As Single = Cv_From_K_Fathom(thisJunction.PipeIndex(iPipe), K_Term, GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                        Dim dPtemp As Double
                        ' For a Branch, each leg pressure drops by the leg's elevation offset
                        ' converted to pressure, then passes through SubVpCheck; a TeeWye uses the
                        ' junction pressure for every leg.
                        If thisJunction.JctType = junctionType.Branch Then
                            dPtemp = JctPressure - (thisJunction.JBranch.PipeElevDeltaFt(iPipe) * PipeObj(thisJunction.PipeIndex(iPipe)).HToP)
                            SubVpCheck(dPtemp, thisJunction.TransientJctPressure, PipeObj(thisJunction.PipeIndex(iPipe)).vp(1), DeltaTime, jct, False) ' Do not allow static pressure in branch to be less than the end pressure of the pipe it is connected to
                        Else
                            dPtemp = JctPressure
                        End If
                        ' Legs with a positive K get their flow from the loss relation. Legs
                        ' without a loss use the pipe characteristic: MP at a positive-signed end,
                        ' subtracted, or MM at a negative-signed end, added.
                        If K_Term > 0 Then
                            BranchLegFlowWithLoss(thisJunction.PipeIndex(iPipe), FDJ, FlowBranch, dPtemp, jct)
                            Qnew += FlowBranch
                        Else
                            If thisJunction.PipeIndexSigned(iPipe) > 0 Then
                                Qnew -= MP(dPtemp, thisJunction.PipeIndex(iPipe), ArrayIndx, False, 0)
                            Else
                                Qnew += MM(dPtemp, thisJunction.PipeIndex(iPipe), ArrayIndx, False, 0)
                            End If
                        End If
                    Next

                    ' On the first pass the bracket is set from where Qnew falls relative to the
                    ' guess. FindPDelta is the lower bound and Prev_PInc the upper, and the lower
                    ' bound is never allowed below denominDotFdp.
                    If IterJ = 1 Then ' Hard wire limits for branch iterations
                        If Qnew < ZjctK Then
                            Prev_PInc = ZjctK
                            FindPDelta = denominDotFdp
                        Else
                            FindPDelta = ZjctK
                            Prev_PInc = xNumer
                        End If
                        If FindPDelta < denominDotFdp Then
                            FindPDelta = denominDotFdp
                        End If
                    Else ' if not first iteration
                        ' Later passes shrink the bracket: a computed flow above the guess raises
                        ' the lower bound, otherwise the guess becomes the upper bound.
                        If Qnew > ZjctK Then
                            FindPDelta = ZjctK
                        Else
                            Prev_PInc = ZjctK
                        End If
                    End If
                    ToleranceCheck = Prev_PInc - FindPDelta
                    ' For the first four passes the guess moves to the mean of guess and computed
                    ' flow when that mean lies inside the bracket; after that, or when the mean
                    ' falls outside, it bisects the bracket.
                    If (((ZjctK + Qnew) / 2) < Prev_PInc And ((ZjctK + Qnew) / 2) > FindPDelta And IterJ < 5) Then 'is the mean flow between the two
                        ZjctK = (ZjctK + Qnew) / 2
                    Else
                        ZjctK = FindPDelta + ToleranceCheck / 2
                    End If
                    ' Stops when the bracket is narrower than Pmin, or when both the flow mismatch
                    ' and the change in pressure since the last pass are within tolerance. The
                    ' pressure test cannot pass on the first iteration unless the pressure is near
                    ' zero, because FindNewPressure starts at 0.
                    If (ToleranceCheck < Pmin Or (Math.Abs(Qnew - ZjctK) < PressureTolerance And Math.Abs(JctPressure - FindNewPressure) < FletcherTol)) Then
                        Exit For
                    End If
                    FindNewPressure = JctPressure
                Next

                ' X_INIT is the liquid-only pressure. It is passed with the previous net flow,
                ' sumAval and FlowIn so the update can use them for the DGCM end sections.
                X_INIT = (SumC + FlowIn) / SumB
                ' Stores the converged net flow; the next time step reads it back as QnetAtK.
                thisJunction.TransientJctNetFlow = Qnew
                UpdateData_KnownPressure(jct, JctPressure, True, 0, False, False, False, X_INIT, QnetAtK, sumAval, FlowIn)
            Else

                'First calculate the flows into the junction from the pipes
                xnM = -FlowIn ' Sum of flows into the junction from the branch pipes
                ' Single-pressure DGCM case. It sums the signed old end flows, starting from
                ' -FlowIn, into xnM, the RTM terms into X_Last and the old gas volumes into
                ' VelUpSt.
                For IterJ = 1 To JctObj(jct).NumberOfPipes
                    Kjct = JctObj(jct).PipeIndex(IterJ)
                    LTimeIndex = GetPipeSectionAtEnd(jct, Kjct, IterJ)

                    With PipeObj(Kjct)
                        If JctObj(jct).PipeIndexSigned(IterJ) < 0 Then
                            xnM += .FlowDnSecOld(LTimeIndex)
                        Else
                            xnM = xnM - .FlowUpSecOld(LTimeIndex)
                        End If
                        X_Last = X_Last + .RTM(LTimeIndex)
                        VelUpSt = VelUpSt + .VVSecOld(LTimeIndex, True)
                    End With

                Next IterJ
                With PipeObj(JctObj(jct).PipeIndex(1))
                    ' BVCalc combines total old gas volume, first-pipe density and net flow into
                    ' vj. With SumB, SumC, FlowIn and vp this forms the AreaP and AreaM
                    ' coefficients from which PressureCalcDGCM returns the pressure.
                    vj = BVCalc(VelUpSt, .rho, xnM)
                    AreaP = (vj / SumB) - PipeObj(JctObj(jct).PipeIndex(1)).vp(1) - (SumC + FlowIn) / SumB
                    AreaM = (-(1 / SumB) * ((vj * PipeObj(JctObj(jct).PipeIndex(1)).vp(1)) + (X_Last * .rho / (DeltaTime * PSI))) + (PipeObj(JctObj(jct).PipeIndex(1)).vp(1) * (SumC + FlowIn) / SumB))
                    JctPressure = PressureCalcDGCM(AreaP, AreaM, PipeObj(JctObj(jct).PipeIndex(1)).vp(1))
                End With

                X_INIT = (SumC + FlowIn) / SumB
                UpdateData_KnownPressure(jct, JctPressure, False, 0, False, False, False, X_INIT, xnM, X_Last, FlowIn)
            End If
        Else
            ' vapor cavitation algorithm
            If Not VaporExistsAtJct(jct) Then
                ' No cavity at the junction: the liquid-only pressure is accepted if it stays
                ' above vapor pressure.
                JctPressure = (SumC + FlowIn) / SumB
                If JctPressure > JctObj(jct).VaporPressure Then
                    UpdateData_KnownPressure(jct, JctPressure, True, 0, False, False, False, 0, 0, 0, 0)
                Else
                    ' cavity model determines new volumes
                    JctPressure = JctObj(jct).VaporPressure
                    ' make sure pressure is updated before cavity calcs
                    UpdateData_KnownPressure(jct, JctPressure, True, 0, True, False, False, 0, 0, 0, 0)
                    ' Pressure has fallen to vapor pressure, so the cavity volume is grown from
                    ' the inflow change instead of letting the pressure go lower.
                    UpdateData_JctVaporVolumes(jct, FlowInLast, FlowIn, 0)
                End If
            Else
                ' A cavity already exists, so the junction is held at vapor pressure while the
                ' volume is updated.
                JctPressure = JctObj(jct).VaporPressure
                UpdateData_KnownPressure(jct, JctPressure, False, 0, True, False, False, 0, 0, 0, 0)
                ' update vapor volumes
                UpdateData_JctVaporVolumes(jct, FlowInLast, FlowIn, 0)

                ' Checks the new volumes. If the cavity has collapsed this step, the liquid
                ' pressure is recomputed but never allowed below vapor pressure.
                If VaporExistsAtJct(jct, , True) = False Then
                    'see if vv can be brought to zero for time step
                    JctPressure = (SumC + FlowIn) / SumB
                    If JctPressure < JctObj(jct).VaporPressure Then JctPressure = JctObj(jct).VaporPressure
                    UpdateData_KnownPressure(jct, JctPressure, True, 0, False, False, False, 0, 0, 0, 0)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Pipe = 0 selects every pipe on the junction; a nonzero pipe index limits the flow sum to
    ''' that one connection. The new volume is still written to every pipe end.
    ''' </summary>
    Private Sub UpdateData_JctVaporVolumes(ByRef jct As Integer, ByRef FlowInLast As Double, ByRef FlowInNew As Double, Optional ByRef Pipe As Integer = 0)
        '----------------------------------------------------------------------------------------------------------------------
        ' Procedure: UpdateData_JctVaporVolumes
        ' Purpose: Calculates new velocities/flows into the junction when cavitation is involved
        ' Input: jct - junction index
        '           FlowInLast - changes in flow from last time step
        '           FlowInNew - current total flow into junction
        '           pipe - absolute index of pipe (pipes only)
        ' Algorithm: Determines new total volume of vapor based on individual pipe volumes.
        '           Then calculates new velocity/flow.
        '          Make sure junction rho is mass density of flowing liquid
        ' Date: 4/22/98 new in V3.4.2
        '----------------------------------------------------------------------------------------------------------------------
        Dim n As Integer, ArrayIndx As Long
        Dim Vnew As Double, VVTotal As Double, VvOld As Double
        Dim sumQ As Double, aval As Double
        Dim iIndx As Integer, minSect As Integer, maxSect As Integer
        Dim pipePtr As Pipe_Cls
        Dim fp As Single
        iIndx = Pipe
        sumQ = 0
        VVTotal = 0
        ' Junction density, used to convert mass flow to volume flow in the vapor-cavity
        ' (non-DGCM) path.
        fp = JctObj(jct).rho

        ' get pipes above and below this junction
        If iIndx = 0 Then
            minSect = 1
            maxSect = JctObj(jct).NumberOfPipes
        Else
            minSect = JctObj(jct).GetPipeConnectIndexFromPipeIndex(iIndx)
            maxSect = minSect
        End If
        For n = minSect To maxSect
            With JctObj(jct)
                iIndx = .PipeIndexSigned(n)
            End With
            ' Positive signed index means the pipe's last section meets the junction. Its
            ' FlowUpSecNew/Old there is negated so flow toward the junction adds to sumQ.
            If iIndx > 0 Then
                pipePtr = PipeObj(iIndx)
                ArrayIndx = pipePtr.NSections
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                    ' DGCM weights each pipe's new and old flows by PSI, divides by that pipe's
                    ' own density and includes a DeltaTime/2 factor. The vapor path divides by
                    ' junction density instead.
                    sumQ = sumQ + (DeltaTime / 2) * (PSI * -pipePtr.FlowUpSecNew(ArrayIndx) / pipePtr.rho + (1.0# - PSI) * -pipePtr.FlowUpSecOld(ArrayIndx) / pipePtr.rho)
                Else
                    sumQ += (1 / fp) * (PSI * -pipePtr.FlowUpSecNew(ArrayIndx) + (1 - PSI) * -pipePtr.FlowUpSecOld(ArrayIndx))
                End If
            Else
                ' Negative signed index means section 0 meets the junction; its downstream flow is
                ' summed without negation.
                iIndx = System.Math.Abs(iIndx)
                pipePtr = PipeObj(iIndx)
                ArrayIndx = 0

                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                    sumQ = sumQ + (DeltaTime / 2) * (PSI * pipePtr.FlowDnSecNew(ArrayIndx) / pipePtr.rho + (1.0# - PSI) * pipePtr.FlowDnSecOld(ArrayIndx) / pipePtr.rho)
                Else
                    sumQ = sumQ + (1 / fp) * (PSI * pipePtr.FlowDnSecNew(ArrayIndx) + (1 - PSI) * pipePtr.FlowDnSecOld(ArrayIndx))
                End If
            End If
            pipePtr = PipeObj(iIndx)
            'GET NEW VAPOR  TOTAL
            If n = minSect And pipePtr.VVSecOld(ArrayIndx, True) > 0 Then
                VVTotal = pipePtr.VVSecOld(ArrayIndx, True)
            End If
        Next n
        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
            pipePtr = PipeObj(iIndx)
            ' DGCM uses the density of the last pipe visited in the loop.
            Vnew = VVTotal + DeltaTime * (sumQ - DeltaTime / 2 * (PSI * FlowInLast) / pipePtr.rho + (1.0# - PSI) * FlowInNew / pipePtr.rho)
        Else
            ' New volume is the old volume plus DeltaTime times (pipe volume flow minus
            ' PSI-weighted external inflow). For example, old volume 0.1, sumQ 0, FlowInLast 1,
            ' FlowInNew 3, PSI 0.5, fp 1 and DeltaTime 0.1 give 0.1 + 0.1*(0 - 2) = -0.1.
            Vnew = VVTotal + DeltaTime * (sumQ - (1 / fp) * ((1 - PSI) * FlowInLast + PSI * FlowInNew))
        End If
        ' A collapsed or negative volume is stored as -1, which the > 0 tests in VaporExistsAtJct
        ' read as no vapor.
        If Vnew <= 0 Then
            Vnew = -1.0#
        End If

        ' Writes the same volume to the junction-side section of every connected pipe so they all
        ' share one cavity.
        For n = 1 To JctObj(jct).NumberOfPipes
            iIndx = JctObj(jct).PipeIndexSigned(n)
            If iIndx > 0 Then
                ArrayIndx = PipeObj(iIndx).NSections
            Else
                iIndx = System.Math.Abs(iIndx)
                ArrayIndx = 0
            End If
            PipeObj(iIndx).VVSecNew(ArrayIndx) = Vnew
        Next n

    End Sub

    ''' <summary>
    ''' Returns False outright when cavitation is off or DGCM is active, so the vapor-cavity logic
    ''' never runs under DGCM. Otherwise it returns True as soon as any selected pipe end holds a
    ''' positive volume. CheckNew reads new volumes instead of old.
    ''' </summary>
    Private Function VaporExistsAtJct(ByVal jct As Integer, Optional ByVal Pipe As Integer = 0, Optional ByVal CheckNew As Boolean = False) As Boolean
        '----------------------------------------------------------------------------------------------------------------------
        ' Function: VaporExistsAtJct
        ' Purpose: A vapor cavity exists at the junction
        ' Input:    jct - junction index
        '           pipe - absolute index of pipe attached to jct (optional)
        ' Algorithm: Checks vapor volume at end of all pipes connected to jct
        '----------------------------------------------------------------------------------------------------------------------
        Dim n As Integer, ArrayIndx As Long
        Dim minSect As Integer, maxSect As Integer
        If ModelCavitation = False Then Return False ' no cavitation
        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then Return False
        ' get pipes above and below this junction
        If Pipe = 0 Then
            minSect = 1
            maxSect = JctObj(jct).NumberOfPipes
        Else
            minSect = JctObj(jct).GetPipeConnectIndexFromPipeIndex(Pipe)
            maxSect = minSect
        End If
        With JctObj(jct)
            For n = minSect To maxSect
                ' Reuses the ByVal Pipe parameter as the signed index for each connection; the
                ' caller's value is unaffected.
                Pipe = .PipeIndexSigned(n)
                If Pipe > 0 Then
                    ArrayIndx = PipeObj(Pipe).NSections
                Else
                    Pipe = System.Math.Abs(Pipe)
                    ArrayIndx = 0
                End If

                If CheckNew = True Then ' checks the new vapor volume
                    If PipeObj(Pipe).VVSecNew(ArrayIndx) > 0.0# Then
                        Return True
                    End If
                Else
                    If PipeObj(Pipe).VVSecOld(ArrayIndx) > 0.0# Then
                        Return True
                    End If
                End If
            Next n
        End With
        Return False
    End Function

    ''' <summary>
    ''' Sets the junction pressure from its time-dependent control value and applies it to every
    ''' connected pipe end. Flows follow from the link calculations, except under DGCM without
    ''' losses, where end flows are set here as well.
    ''' </summary>
    Private Sub PressureKnownCalc(ByRef jct As Integer, ByRef CurrentTime As Single)
        '----------------------------------------------------------------------------------------------------------------------
        ' Procedure: PressureKnownCalc
        ' Purpose: Performs boundary calculations that have the pressure given form some function of time 
        '           when in pressure-flow mode
        ' Input: jct - junction index
        '----------------------------------------------------------------------------------------------------------------------
        ' Algorithm: Sets new pressures on all branches based on CurrentTime and pressure data
        ' Date: 4/22/98 new for V3.4.2
        '----------------------------------------------------------------------------------------------------------------------
        Dim k As Integer, i As Integer
        Dim Pipe As Integer
        Dim ArrayIndx As Long
        Dim Z As Double
        Dim pres As Double
        Dim Gasstate As Boolean
        With JctObj(jct).JPresKnown

            ' Note this procedure just resets the pressure.  The link calculations will handle any
            ' changes in flow.
            pres = SolveMod.GetControlParameterValue(jct, CurrentTime, .PressureSolver, -1, -1, False, False, False, 1, 0)
            If .Periodic <> 0 Then
                ' Adds a sine term with the frequency in cycles per time unit. For example,
                ' amplitude 5, frequency 1 and time 0.75 give 5*sin(1.5π) = -5. The chopped option
                ' takes the absolute value, giving +5.
                Z = .AmplitudeSolver * System.Math.Sin(6.2831854 * .Frequency * CurrentTime)
                If .ChoppedSine <> 0 Then
                    Z = System.Math.Abs(Z)
                End If
                pres = pres + Z
            End If
            ' Stores the pressure actually applied, including any sine term.
            .LastPressure = pres
        End With
        ' calculates pipe end pressures
        With JctObj(jct)
            For k = 1 To .NumberOfPipes
                Pipe = .PipeIndex(k)
                Gasstate = False
                If PipesSupportPartiallyFull Then
                    With PipeObj(Pipe)
                        ' A pipe counts as holding a gas pocket only when partially-full pipes are
                        ' supported, its partial status exceeds 1 and this junction is its
                        ' high-elevation end.
                        If .PartialPipeStatus > 1 And .JctIndexHighElevation = jct Then Gasstate = True
                    End With
                End If

                ' Without a gas pocket, the pipe's elevation offset converted to pressure is
                ' removed so the end gets a static pressure. A gas pocket, or a zero offset, takes
                ' the junction pressure unchanged.
                If .JPresKnown.PipeElevDeltaFt(k) = 0 Or Gasstate Then
                    Z = pres
                Else
                    ' take out the junction elevations from the static pressures as this is the way the static pressure is calculated
                    Z = pres - (.JPresKnown.PipeElevDeltaFt(k) * PipeObj(Pipe).HToP)
                End If
                If Gasstate = False Then
                    ' The seventh argument is True when the junction is not in stagnation mode,
                    ' i.e. Stagnation = 0.
                    UpdateData_KnownPressure(jct, Z, False, Pipe, False, False, .JPresKnown.Stagnation = 0, 0, 0, 0, 0)
                Else    ' we have a gas pocket at the junction
                    UpdateData_KnownPressure(jct, pres, True, Pipe, False, False, False, 0, 0, 0, 0)
                End If

                ' check to see that a gas slug is on the high elevation without cavitation
                If PipesSupportPartiallyFull Then
                    ' A partially full pipe whose flow leaves the junction (Q < 0) can grow a gas
                    ' slug, so it is switched to gas state and re-applied at the unadjusted
                    ' pressure.
                    If Gasstate = False And PipeObj(Pipe).PartialPipeStatus >= 1 Then
                        Dim Q As Double = GetFlowIntoJct(jct, Pipe)
                        If Q < 0 Then ' its possible to have slug growth here
                            Gasstate = True
                            UpdateData_KnownPressure(jct, pres, True, Pipe, False, False, False, 0, 0, 0, 0)
                        End If
                    End If
                End If

                ' GasPocketExists reflects only the last pipe processed, because each pass
                ' overwrites it.
                If Gasstate Then
                    .GasPocketExists = True
                Else
                    .GasPocketExists = False
                End If

                ' calculate local add-in losses
                If .JPresKnown.ResistanceDataExists Or (.JPresKnown.Stagnation = 1 And Gasstate = False) Then
                    CalcLocalLosses(jct, Z, Pipe)

                    ' calculate stagnation pressure
                    If .JPresKnown.Stagnation = 1 Then ' dynamic pressure

                        ' In stagnation mode, StaticMultiplier times the squared end flow is
                        ' added. Squaring drops the flow sign, and the result is stored as the
                        ' end's stagnation pressure.
                        If .PipeIndexSigned(k) > 0 Then
                            ArrayIndx = PipeObj(Pipe).NSections
                            ' add stagnation term, ignore sign on dynamic pressure
                            Z += .JPresKnown.StaticMultiplier * (PipeObj(Pipe).FlowDnSecNew(ArrayIndx) ^ 2)
                        Else
                            ArrayIndx = 0
                            Z += .JPresKnown.StaticMultiplier * (PipeObj(Pipe).FlowUpSecNew(ArrayIndx) ^ 2)
                        End If

                        PipeObj(Pipe).PStagSecNew(ArrayIndx) = Z

                    End If
                End If
                'is DGVM
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM And Not (.JPresKnown.ResistanceDataExists Or .JPresKnown.Stagnation = 1) Then
                    Dim LTimeIndex As Long = GetPipeSectionAtEnd(jct, Pipe, k)
                    With PipeObj(Pipe)
                        .VVSecNew(LTimeIndex) = .RTM(LTimeIndex) / (Z - .vp(1))
                        If LTimeIndex > 0 Then
                            .FlowUpSecNew(LTimeIndex) = MP(Z, Pipe, LTimeIndex, False, 0)
                            .FlowDnSecNew(LTimeIndex) = .FlowUpSecNew(LTimeIndex) + (.VVSecNew(LTimeIndex) - .VVSecOld(LTimeIndex, True)) * .rho / (DeltaTime * 2.0#) _
                            + ((1 - PSI) / PSI * (.FlowDnSecOld(LTimeIndex) - .FlowUpSecOld(LTimeIndex)))
                        Else
                            .FlowDnSecNew(LTimeIndex) = MM(Z, Pipe, LTimeIndex, False, 0)
                            .FlowUpSecNew(LTimeIndex) = .FlowDnSecNew(LTimeIndex) - (.VVSecNew(LTimeIndex) - .VVSecOld(LTimeIndex, True)) * .rho / (DeltaTime * 2.0#) _
                            - ((1 - PSI) / PSI * (.FlowDnSecOld(LTimeIndex) - .FlowUpSecOld(LTimeIndex)))

                        End If
                    End With
                End If

            Next
        End With
    End Sub

    ''' <summary>
    ''' For each selected pipe end, picks the resistance for the current flow direction and applies
    ''' it through the P routines at a downstream end or the M routines at an upstream end.
    ''' </summary>
    Private Sub CalcLocalLosses(ByRef jct As Integer, ByRef JctPressure As Double, Optional ByRef Pipe As Integer = 0)
        '---------------------------------------------------------------------------------------------------------------------------
        ' Subroutine: CalcLocalLosses
        ' Summary: calculates local loss term for impulse method
        ' Input Variables:
        '   Jct   Junction index into structure
        '----------------------------------------------------------------------------------------------------------------------
        ' Algorithm:
        'Calculates local loss term for impulse method
        ' Date: 4/20/98 new in V3.4.2
        '----------------------------------------------------------------------------------------------------------------------
        Dim ArrayIndx As Long
        Dim flow As Double
        Dim KEnd As Integer
        Dim k As Single, sK As Single
        Dim i As Integer, iIndx As Integer, minSect As Integer, maxSect As Integer
        Dim thisPipe As Integer

        thisPipe = Pipe
        ' get pipes above and below this junction
        If thisPipe = 0 Then
            minSect = 1
            maxSect = JctObj(jct).NumberOfPipes
        Else
            minSect = JctObj(jct).GetPipeConnectIndexFromPipeIndex(thisPipe)
            maxSect = minSect
        End If

        With JctObj(jct)
            For i = minSect To maxSect
                thisPipe = .PipeIndexSigned(i)
                ' Positive signed index means the junction sits at the pipe's downstream end.
                ' Non-negative old flow there leaves through that end and selects resistance
                ' column 2, otherwise column 1. The upstream end is the mirror case.
                If thisPipe > 0 Then
                    ArrayIndx = PipeObj(thisPipe).NSections
                    flow = PipeObj(thisPipe).FlowDnSecOld(ArrayIndx)
                    KEnd = 2 ' downstream end of pipe
                    If flow >= 0.0# Then
                        iIndx = 2 ' flow out of downstream end
                    Else
                        iIndx = 1
                    End If
                Else
                    ArrayIndx = 0
                    thisPipe = System.Math.Abs(thisPipe)
                    flow = PipeObj(thisPipe).FlowUpSecOld(ArrayIndx)
                    KEnd = 1 ' upstream end of pipe
                    If flow >= 0.0# Then
                        iIndx = 1 ' flow out of upstream end
                    Else
                        iIndx = 2
                    End If
                End If

                'pre load each Kvalue
                k = -1
                sK = -1

                Select Case .JctType
                    Case junctionType.Tank ' ambient/tank
                        k = .JTank.Resistance(i, iIndx)
                        ' new local loss method for static pressures won't add to stagnation pressure
                    Case junctionType.KnownPressureFlow ' specified pressure
                        k = .JPresKnown.Resistance(i, iIndx)
                        If .JPresKnown.Stagnation = 1 Then sK = .JPresKnown.StaticMultiplier
                    Case junctionType.HeadControl_Valve 'control valve
                        If .JControlValve.Stagnation = 1 Then sK = .JControlValve.StaticMultiplier
                    Case junctionType.Pump
                        If .JPump.ControlPressureStagnation = 1 Then sK = .JPump.StaticMultiplier
                End Select

                ' With zero old flow no direction is defined, so no loss is applied to this end.
                If flow <> 0.0# Then ' should we use the old or the new flow?

                    With PipeObj(thisPipe)
                        If KEnd = 2 Then
                            If ModelCavitation = False Then
                                PLocalLoss(jct, thisPipe, ArrayIndx, k, sK, JctPressure)
                            Else

                                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                    PLocalLoss(jct, thisPipe, ArrayIndx, k, sK, JctPressure)
                                Else
                                    ' cavitation
                                    If .VVSecOld(ArrayIndx) <= 0 Then ' no vapor, but check pressure
                                        PLocalLoss(jct, thisPipe, ArrayIndx, k, sK, JctPressure)
                                        'now check static pressure and adjust vapor volumes
                                        If GetStaticPressure(thisPipe, ArrayIndx, .vp(1), False) < .vp(1) Then
                                            PLocalLossVapor(jct, thisPipe, ArrayIndx, k)
                                        End If
                                    Else ' has vapor volume
                                        PLocalLossVapor(jct, thisPipe, ArrayIndx, k)
                                        ' Old volume is re-read after the vapor call; if it is no
                                        ' longer positive, the end is recalculated as liquid.
                                        If .VVSecOld(ArrayIndx) <= 0 Then ' disaapeared now recalc normally
                                            PLocalLoss(jct, thisPipe, ArrayIndx, k, sK, JctPressure)
                                        End If
                                    End If
                                End If
                            End If
                        Else

                            If ModelCavitation = False Then
                                MLocalLoss(jct, thisPipe, ArrayIndx, k, sK, JctPressure)
                            Else
                                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                    MLocalLoss(jct, thisPipe, ArrayIndx, k, sK, JctPressure)
                                Else
                                    If .VVSecOld(ArrayIndx) <= 0 Then ' no vapor, but check pressure
                                        MLocalLoss(jct, thisPipe, ArrayIndx, k, sK, JctPressure)
                                        If GetStaticPressure(thisPipe, ArrayIndx, .vp(1), False) < .vp(1) Then
                                            MLocalLossVapor(jct, thisPipe, ArrayIndx, k)
                                        End If
                                    Else ' has vapor volume
                                        MLocalLossVapor(jct, thisPipe, ArrayIndx, k)
                                        ' if the vapor disappears
                                        If .VVSecOld(ArrayIndx) <= 0 Then
                                            MLocalLoss(jct, thisPipe, ArrayIndx, k, sK, JctPressure)
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    End With
                End If

            Next
        End With
    End Sub

    ''' <summary>
    ''' Only Reservoir and FiniteOpenReservoir tank types are handled; other types leave the
    ''' junction untouched here.
    ''' </summary>
    Private Sub ReservoirCalc(ByRef jct As Integer, ByRef CurrentTime As Single)
        '---------------------------------------------------------------------------------------------------------------------------
        ' Subroutine: ReservoirCalc
        ' Summary: calculates the pressure for infinite reservoir
        '           previously modelled by flow calculation (Tank)
        ' Input Variables:
        '        Jct -  Boundary condition index
        '        Liquid Level Array data
        '----------------------------------------------------------------------------------------------------------------------
        ' Algorithm:
        'Calculates pressure based on the liquid level above the pipes and the static pressure on the hgl
        ' Date: 4/20/98 new in V3.4.2
        '----------------------------------------------------------------------------------------------------------------------
        Dim Pctrl As Double, z As Double
        Dim k As Integer, i As Integer
        Dim Pipe As Integer
        Dim ArrayIndx As Long
        Dim ElevationOut As Single, AvgFlow As Single

        AvgFlow = 0
        Pctrl = 0

        With JctObj(jct)
            Select Case .JTank.TankType
                Case GlobalDeclarations.tankType.Reservoir
                    ' get pressure control
                    z = .JTank.SurfacePressureSolver

                    ElevationOut = .JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelAll)
                    ' The control value is a liquid elevation, with the current elevation passed
                    ' as its default, and is stored as LastElevation.
                    Pctrl = SolveMod.GetControlParameterValue(jct, CurrentTime, ElevationOut, -1, -1, False, False, False, 1, 0)
                    .JTank.LastElevation = Pctrl
                    AvgFlow = 0
                    For k = 1 To .NumberOfPipes
                        Pipe = .PipeIndex(k)

                        ' Liquid head over the pipe is the controlled level minus the base
                        ' elevation plus the pipe's depth. For example, 12 - 10 + 3 = 5 gives
                        ' 5·TankDensity·G·pCon above surface pressure. A head of zero or less
                        ' leaves the pipe uncovered at surface pressure.
                        If Pctrl - ElevationOut + .JTank.PipeDepthFt(k, -1) > 0 Then
                            'beginning elevation - depth + head of water above = delta head or addition of pressure
                            z = (Pctrl - ElevationOut + .JTank.PipeDepthFt(k, -1)) * .JTank.TankDensity * G * pCon + .JTank.SurfacePressureSolver
                        Else
                            z = .JTank.SurfacePressureSolver
                        End If
                        ' The seventh argument is passed as True here, unlike the known-pressure
                        ' case, which passes the negated Stagnation flag.
                        UpdateData_KnownPressure(jct, z, False, Pipe, False, False, True, 0, 0, 0, 0)

                        ' calculate add-in losses
                        If .JTank.ResistanceDataExists Then CalcLocalLosses(jct, z, Pipe)
                        ArrayIndx = GetPipeSectionAtEnd(jct, Pipe, k)
                        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                            With PipeObj(Pipe)
                                ' Under DGCM the gas volume uses the stagnation pressure left by
                                ' the update and local-loss calls, not the raw z.
                                .VVSecNew(ArrayIndx) = .RTM(ArrayIndx) / (.PStagSecNew(ArrayIndx) - .vp(1))
                            End With
                        End If
                        ' - increased flow here means decrease flow in model
                        If ArrayIndx = 0 Then
                            AvgFlow = AvgFlow + PipeObj(Pipe).FlowDnSecNew(ArrayIndx)
                        Else
                            AvgFlow = AvgFlow - PipeObj(Pipe).FlowDnSecNew(PipeObj(Pipe).NSections)
                        End If
                    Next
                    .JTank.FlowRateOut = AvgFlow
                Case GlobalDeclarations.tankType.FiniteOpenReservoir
                    ReservoirCalc_FiniteOpen(jct, CurrentTime)
            End Select
        End With

    End Sub
#End Region

End Module
