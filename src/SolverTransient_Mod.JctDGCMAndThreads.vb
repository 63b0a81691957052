' Handles the discrete-gas-cavity junction updates of the transient solver, the threaded pipe
' passes and the steady-pulsation warm-up loop for impulse runs. The DGCM junction routines read
' each section's Old pressures, flows and void volumes and write the matching New fields, all
' scaled by the shared DeltaTime and the weighting factor PSI. JctCalcLosslessDGCM solves the
' common pressure with PressureCalcDGCM, gets flows from MP/MM, stores them and then calls
' UpdateVV_DGCM. NearZeroFlowHelper searches for a flow that reproduces a valve coefficient and
' falls back to the lossless routine. The threaded subs split pipe work across pool workers and
' block until every worker signals.
#Region "Imports"

Imports System.Threading
Imports DevExpress.Office.Crypto
Imports DevExpress.XtraEditors.Controls

Imports EPASWMM

Imports DSA_Control
Imports OPCDA_Control

#End Region

Partial Module SolverTransient_Mod

#Region "Diag Variables"

    'DGCM params

#End Region

#Region "Junction Solution"


    ''' <summary>
    ''' Solves one junction under the DGCM cavitation model and does nothing under any other model.
    ''' MidFlow is an output: it receives the flow between the two sections. When only one pipe is
    ''' connected, the pipe's own stagnation pressure drives the update. Otherwise a shared pressure
    ''' is solved from both characteristics.
    ''' </summary>
    Private Sub JctCalcLosslessDGCM(ByRef jct As Integer, Optional ByVal Up_Dn_MidFlow As Boolean = False,
                                   Optional ByRef MidFlow As Double = 1.0)

        'solves for paramters at a junction (Pipe to Pipe)  using a Transient Version
        'both pipes are inflows; check for this needs to be done BEFORE calling this routine

        'Assuming that system is not highly damped such that Pd and Pup are above the 
        'steady state pressure of the common junction.

        If ActiveCavitationModel <> cavitationModelEnum.cavitationModelDGCM Then Exit Sub

        Dim Up_Dn_Pipe As Integer
        Dim Up_Dn_Pipe_MinLen As Long
        Dim Dn_Up_Pipe As Integer
        Dim Dn_Up_Pipe_MinLen As Long
        ' Fills both pipe indices and their end section numbers; a zero second pipe selects the
        ' single-pipe branch below.
        GetConnectingPipeSectionNums(jct, Up_Dn_Pipe, Up_Dn_Pipe_MinLen, Dn_Up_Pipe,
                                     Dn_Up_Pipe_MinLen)

        Dim Ap As Double
        Dim Bp As Double
        Dim Am As Double
        Dim Bm As Double
        'get characteristic constants (backwards so first pipe is at upstream section)
        GetCharacteristicConstants(Up_Dn_Pipe, Up_Dn_Pipe_MinLen, Dn_Up_Pipe, Dn_Up_Pipe_MinLen, Ap, Am,
                                   Bp, Bm)

        'set some variables for clarity, not speed...
        Dim CM As Single
        Dim aP2pi As Single
        Dim B As Double
        Dim BInv As Double
        Dim Pv As Double
        Dim Qm As Double
        Dim QmNew As Double
        Dim DH As Double
        Dim Qp As Double
        Dim QpNew As Double
        Dim topP As Double
        Dim VVsum As Double
        Dim D As Double
        Dim N_CC1 As Double
        Dim CC2 As Double
        Dim P_VV As Double
        Dim FlowDiff As Double
        Dim PIntAvg As Double
        Dim P As Double

        ' Single-pipe case. PStagSecNew must already hold this step's pressure, and it must differ
        ' from vp(1) or the gas-volume division fails.
        If Dn_Up_Pipe = 0 Then

            Dim PJP As Pipe_Cls
            PJP = PipeObj(Up_Dn_Pipe)

            PJP.VVSecNew(Up_Dn_Pipe_MinLen) = PJP.RTM(Up_Dn_Pipe_MinLen) / (PJP.PStagSecNew(
                Up_Dn_Pipe_MinLen) - PJP.vp(1))
            ' Upstream flow comes from the plus characteristic at the stored stagnation pressure.
            PJP.FlowUpSecNew(Up_Dn_Pipe_MinLen) = MP(PJP.PStagSecNew(Up_Dn_Pipe_MinLen), Up_Dn_Pipe,
                                                     Up_Dn_Pipe_MinLen, False, 0.0)
            ' Downstream flow is the upstream flow plus the volume change times rho/DeltaTime,
            ' plus (1-PSI)/PSI times the old flow difference.
            PJP.FlowDnSecNew(Up_Dn_Pipe_MinLen) = PJP.FlowUpSecNew(Up_Dn_Pipe_MinLen) +
                                                  (PJP.VVSecNew(Up_Dn_Pipe_MinLen) -
                                                   PJP.VVSecOld(Up_Dn_Pipe_MinLen)) *
                                                  PJP.rho / DeltaTime +
                                                  (1.0! - PSI) / PSI *
                                                  (PJP.FlowDnSecOld(Up_Dn_Pipe_MinLen) -
                                                   PJP.FlowUpSecOld(Up_Dn_Pipe_MinLen))
            MidFlow = PJP.FlowDnSecNew(Up_Dn_Pipe_MinLen)

            'cleanup
            PJP = Nothing

        Else

            'first calc known paramters (objects porvide output for next iteration)
            'Matrix [a]{y} = {b}
            BInv = 1 / (Bp + Bm)

            Dim Total_dH As Double
            ' Vapour pressure, density and the hydrostatic head change across the junction.
            ' Total_dH is added to every downstream-pipe pressure so that both sides refer to one
            ' level.
            With JctObj(jct)
                Pv = .VaporPressure


                CM = .rho
                Total_dH = DP_JctHydro(jct)

            End With

            'X-Jct
            If Up_Dn_MidFlow Then
                ' In mid-flow mode the two section volumes are averaged, and each section later
                ' stores the full result. Otherwise they are summed and each section gets half.
                ' For volumes 0.2 and 0.4, this gives 0.3 stored in each (before the update)
                ' versus a sum of 0.6 split as 0.3 each.
                VVsum = (PipeObj(Up_Dn_Pipe).VVSecOld(Up_Dn_Pipe_MinLen) + PipeObj(
                    Dn_Up_Pipe).VVSecOld(Dn_Up_Pipe_MinLen)) / 2.0#
            Else
                VVsum = PipeObj(Up_Dn_Pipe).VVSecOld(Up_Dn_Pipe_MinLen) + PipeObj(
                    Dn_Up_Pipe).VVSecOld(Dn_Up_Pipe_MinLen)
            End If
            ' Sum of the two sections' gas constants, used in the pressure equation and in the
            ' non-positive-volume fallback.
            N_CC1 = PipeObj(Up_Dn_Pipe).RTM(Up_Dn_Pipe_MinLen) + PipeObj(
                Dn_Up_Pipe).RTM(Dn_Up_Pipe_MinLen)
            Qp = PipeObj(Up_Dn_Pipe).FlowUpSecOld(Up_Dn_Pipe_MinLen)
            Qm = PipeObj(Dn_Up_Pipe).FlowDnSecOld(Dn_Up_Pipe_MinLen)

            ' PIntAvg averages the old interior pressures, and D averages the old stagnation
            ' pressures. The downstream side is shifted by Total_dH in both averages.
            P_VV = PipeObj(Up_Dn_Pipe).PInteriorOld(Up_Dn_Pipe_MinLen)
            topP = PipeObj(Dn_Up_Pipe).PInteriorOld(Dn_Up_Pipe_MinLen) + Total_dH
            PIntAvg = Avg_D(P_VV, topP)
            P_VV = PipeObj(Up_Dn_Pipe).PStagSecOld(Up_Dn_Pipe_MinLen)
            topP = PipeObj(Dn_Up_Pipe).PStagSecOld(Dn_Up_Pipe_MinLen) + Total_dH
            D = Avg_D(P_VV, topP)

            aP2pi = InteriorPipePressure(Ap, Am, Bp, Bm, Total_dH)

            FlowDiff = Qm - Qp

            ' BVCalc takes the combined volume and the old flow difference; its result enters the
            ' quadratic coefficients below.
            DH = BVCalc(VVsum, CM, FlowDiff)

            ' B and CC2 are the coefficients passed with Pv to PressureCalcDGCM. That call returns
            ' the common stagnation pressure P.
            B = Bp * Bm * BInv * DH - Pv - aP2pi
            CC2 = -Bp * Bm * BInv * (DH * Pv + N_CC1 * CM / (DeltaTime * PSI)) + Pv * aP2pi
            P = PressureCalcDGCM(B, CC2, Pv)
            QpNew = MP(P, Up_Dn_Pipe, Up_Dn_Pipe_MinLen, False, 0.0)
            ' The downstream flow is evaluated at P + Total_dH so that it uses that pipe's own
            ' pressure level.
            QmNew = MM(P + Total_dH, Dn_Up_Pipe, Dn_Up_Pipe_MinLen, False, 0.0)
            ' Cavity onset within the step: the interior pressure is now below Pv but averaged
            ' above it before. Only the fraction j1 of the step is integrated. Example: Pv=0.5,
            ' aP2pi=0.3 and D=1.3 give j1=(0.2/1.0)*DeltaTime=0.2*DeltaTime.
            If (aP2pi < Pv) And (PIntAvg > Pv) Then

                Dim j1 As Double
                j1 = (Pv - aP2pi) / (D - aP2pi) * DeltaTime
                VVsum = VVsum + j1 * PSI / CM * (QmNew - QpNew)
            Else
                ' Full-step continuity update: weighted new flow difference plus (1-PSI) times the
                ' old one.
                VVsum = VVsum + DeltaTime / CM * (PSI * (QmNew - QpNew) + (1.0! - PSI) * (Qm - Qp))

            End If
            ' A non-positive volume is replaced by the gas relation at the solved pressure.
            If VVsum <= 0.0# Then
                VVsum = N_CC1 / (P - Pv)
            End If
            'update partials that otherwise wouldn't be updated
            MidFlow = QpNew + (QmNew - QpNew) / 2.0#
            ' Writes the upstream section at the solved pressure. In non-mid-flow mode both of its
            ' flows equal QpNew.
            With PipeObj(Up_Dn_Pipe)
                .PInteriorNew(Up_Dn_Pipe_MinLen) = aP2pi
                .PStagSecNew(Up_Dn_Pipe_MinLen) = P
                .FlowUpSecNew(Up_Dn_Pipe_MinLen) = QpNew
                If Up_Dn_MidFlow Then
                    .FlowDnSecNew(Up_Dn_Pipe_MinLen) = MidFlow
                    .VVSecNew(Up_Dn_Pipe_MinLen) = VVsum
                Else
                    .FlowDnSecNew(Up_Dn_Pipe_MinLen) = QpNew
                    .VVSecNew(Up_Dn_Pipe_MinLen) = VVsum / 2.0#
                End If

            End With

            ' Writes the downstream section with the same pressures lifted by Total_dH.
            With PipeObj(Dn_Up_Pipe)
                .PInteriorNew(Dn_Up_Pipe_MinLen) = aP2pi + Total_dH
                .PStagSecNew(Dn_Up_Pipe_MinLen) = P + Total_dH
                .FlowDnSecNew(Dn_Up_Pipe_MinLen) = QmNew
                If Up_Dn_MidFlow Then
                    .FlowUpSecNew(Dn_Up_Pipe_MinLen) = MidFlow
                    .VVSecNew(Dn_Up_Pipe_MinLen) = VVsum
                Else
                    .FlowUpSecNew(Dn_Up_Pipe_MinLen) = QmNew
                    .VVSecNew(Dn_Up_Pipe_MinLen) = VVsum / 2.0#
                End If

            End With
            ' Recomputes the void volume of both connected sections from the pressures and flows
            ' just stored.
            UpdateVV_DGCM(jct)

        End If
    End Sub


    ''' <summary>
    ''' Searches for the mass flow whose computed valve coefficient matches Cv within a relative
    ''' 1e-4. The search range is [0, 5*mDotLossless]. Cv must be non-zero because it divides the
    ''' error. DejaVu is updated as a status counter: -1 on fallback, +2 on a poor unconverged
    ''' result, +1 otherwise.
    ''' </summary>
    Private Sub NearZeroFlowHelper(ByRef jct As Long, ByRef Pu As Double, ByRef Pd As Double,
                                   ByRef Cv As Double, ByRef mDotLossless As Double,
                                   ByRef DejaVu As Double, Optional ByRef mDotTest As Double = 0)

        Dim cvNum As Double
        Dim JctLoop As Integer
        Dim JctLoopMax As Integer = 100
        Dim mDotTol As Double = 0.0001
        Dim fa, fb, df, phi As Double

        ' The next trial is fa + (fb-fa)/phi, that is, 0.618 of the way across the current
        ' bracket.
        phi = 1.61803398870000
        fa = 0.0
        fb = mDotLossless * 5.0
        df = fb - fa
        ' The first trial uses mDotLossless/phi, not the bracket rule. For mDotLossless=1 this
        ' gives 0.618, while the bracket rule would give 3.09.
        mDotTest = mDotLossless / phi

        For JctLoop = 1 To JctLoopMax
            ValveCalcKnownFLowDGCM(jct, mDotTest, 0.0, Pu, 0.0, Pd, cvNum, False, 0.0)
            If Math.Abs(cvNum - Cv) / Math.Abs(Cv) < mDotTol Then Exit For
            ' A coefficient above Cv, or a negative one, means the trial flow is too high, so it
            ' becomes the upper bound. Otherwise it becomes the lower bound.
            If cvNum > Cv Or cvNum < 0.0 Then
                fb = mDotTest
            Else
                fa = mDotTest
            End If
            df = fb - fa
            mDotTest = fa + df / phi
            ' When the trial reaches the lossless flow, the lossless junction solution is used
            ' with this flow as the mid flow, and DejaVu becomes -1.
            If Math.Abs(mDotLossless - mDotTest) <= 0.000000000001 Then
                JctCalcLosslessDGCM(jct, True, mDotTest)
                DejaVu = -1.0
                Exit Sub
            End If
        Next

        ' The loop finished without Exit For only when JctLoop exceeds JctLoopMax. The +2 mark
        ' additionally needs more than 5% coefficient error and a pressure difference above 1e-6.
        If (JctLoop > JctLoopMax) And (Math.Abs(cvNum - Cv) / Math.Abs(Cv) > 0.05) And (Math.Abs(Pu - Pd) > 0.000001) Then
            DejaVu = DejaVu + 2.0
        Else
            DejaVu = DejaVu + 1.0
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Under DGCM only, a non-positive volume triggers a Newton search for the pressure that makes
    ''' the continuity volume equal the gas-law volume RTM/(P-vp). With a downstream pipe, the
    ''' characteristics span both sections and RTM is their average.
    ''' </summary>
    Private Sub NegVvCorrection(ByRef VVSecNew As Double, ByRef Pipe As Integer,
                                ByRef nSec As Long, ByRef P_New As Double, ByRef FlowUpNew As Double,
                                ByRef FlowDnNew As Double, Optional ByRef DnPipe As Integer = 0,
                                Optional ByRef nSecDown As Long = 0)

        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
            If VVSecNew <= 0 Then
                Dim Ap As Double
                Dim Bp As Double
                Dim Am As Double
                Dim Bm As Double
                Dim RTM As Double
                If DnPipe <> 0 Then
                    GetCharacteristicConstants(Pipe, nSec, DnPipe, nSecDown, Ap, Am, Bp, Bm)
                    RTM = (PipeObj(Pipe).RTM(nSec) + PipeObj(DnPipe).RTM(nSecDown)) / 2.0#

                Else
                    GetCharacteristicConstants(Pipe, nSec, Pipe, nSec, Ap, Am, Bp, Bm)
                    RTM = PipeObj(Pipe).RTM(nSec)

                End If
                Dim i As Integer
                Dim k1 As Double

                Dim Tol As Double = 0.00000001

                Dim converged As Boolean

                Dim maxItn As Integer
                maxItn = 100
                Dim P As Double
                P = P_New
                Dim DP As Double
                With PipeObj(Pipe)
                    'Guess - DP = 0
                    For i = 1 To maxItn
                        ' Flows come from the plus and minus characteristics at the trial
                        ' pressure.
                        FlowUpNew = (Ap - P) / Bp 'approximation
                        FlowDnNew = (P - Am) / Bm
                        ' The residual DP is the continuity volume minus the gas-law volume. It is
                        ' zero when both relations agree.
                        DP = .VVSecOld(nSec) + (PSI * (FlowDnNew - FlowUpNew) +
                                                (1.0! - PSI) * (.FlowDnSecOld(nSec) - .FlowUpSecOld(nSec))) *
                             DeltaTime / .rho - RTM / (P - .vp(1))
                        ' k1 is d(DP)/dP from the flow terms only: PSI*DeltaTime/rho times (1/Bm +
                        ' 1/Bp). The gas-law term's derivative is not included.
                        k1 = PSI * DeltaTime * (Bm + Bp) / (Bm * Bp * .rho)
                        If Math.Abs(DP) < Tol Then
                            converged = True
                            Exit For
                        Else
                            If Not k1 = 0.0 Then P = P - DP / k1
                        End If
                    Next
                    ' After Exit For, converged is True. When the loop runs out, i ends at
                    ' maxItn + 1 and P_New keeps its input value, while the flows below still use
                    ' the last iterate P.
                    If converged Then P_New = P
                    ' The volume is taken from the gas relation at P_New, so P_New must differ
                    ' from vp(1).
                    VVSecNew = RTM / (P_New - .vp(1))
                    FlowUpNew = (Ap - P) / Bp
                    FlowDnNew = (P - Am) / Bm
                End With

            End If
        End If
    End Sub

    ''' <summary>
    ''' Updates the void volume of each section at the junction, in one of three ways. If a cavity
    ''' formed during this step and the stagnation pressure is below 10*vp, only part of the step is
    ''' integrated. If the stagnation pressure is above vp, the gas relation is used. Otherwise
    ''' full-step continuity applies. A zero pipe index skips that side.
    ''' </summary>
    Private Sub UpdateVV_DGCM(ByRef jct As Integer)

        Dim Pipe2 As Integer
        Dim Link2 As Long
        Dim Pipe As Integer
        Dim nSec As Long
        GetConnectingPipeSectionNums(jct, Pipe2, Link2, Pipe, nSec)

        Dim dtfrac As Double
        If Pipe2 <> 0 Then
            With PipeObj(Pipe2)
                If .PInteriorNew(Link2) < .vp(1) And .PInteriorOld(Link2) > .vp(1) And
                   .PStagSecNew(Link2) < 10.0! * .vp(1) Then
                    ' The step fraction is interpolated between the old stagnation pressure and
                    ' the new interior pressure. Example: vp=2, new interior 1 and old stagnation
                    ' 5 give (2-1)/(5-1)=0.25 of DeltaTime.
                    dtfrac = (.vp(1) - .PInteriorNew(Link2)) / (.PStagSecOld(Link2) - .PInteriorNew(Link2)
                        ) * DeltaTime
                    .VVSecNew(Link2) = .VVSecOld(Link2) + dtfrac * PSI / .rho *
                        (.FlowDnSecNew(Link2) - .FlowUpSecNew(Link2))

                ElseIf .PStagSecNew(Link2) > .vp(1) Then
                    .VVSecNew(Link2) = .RTM(Link2) / (.PStagSecNew(Link2) - .vp(1))
                Else
                    .VVSecNew(Link2) = .VVSecOld(Link2) + (PSI * (.FlowDnSecNew(Link2) - .FlowUpSecNew(Link2)) _
                        + (1.0! - PSI) * (.FlowDnSecOld(Link2) - .FlowUpSecOld(Link2))) * DeltaTime / .rho
                End If
                ' A negative volume falls back to the gas relation at the new stagnation pressure,
                ' or to zero when that pressure is not above vapour pressure.
                If .VVSecNew(Link2) < 0 Then .VVSecNew(Link2) = If(.PStagSecNew(Link2) > .vp(1), .RTM(Link2) / (.PStagSecNew(Link2) - .vp(1)), 0)
            End With
        End If
        If Pipe <> 0 Then
            With PipeObj(Pipe)
                If .PInteriorNew(nSec) < .vp(1) And .PInteriorOld(nSec) > .vp(1) And
                   .PStagSecNew(nSec) < 10.0! * .vp(1) Then
                    dtfrac = (.vp(1) - .PInteriorNew(nSec)) / (.PStagSecOld(nSec) - .PInteriorNew(nSec)) *
                             DeltaTime
                    .VVSecNew(nSec) = .VVSecOld(nSec) + dtfrac * PSI / .rho *
                                      (.FlowDnSecNew(nSec) - .FlowUpSecNew(nSec))

                ElseIf .PStagSecNew(nSec) > .vp(1) Then
                    .VVSecNew(nSec) = .RTM(nSec) / (.PStagSecNew(nSec) - .vp(1))
                Else
                    .VVSecNew(nSec) = .VVSecOld(nSec) + (PSI * (.FlowDnSecNew(nSec) - .FlowUpSecNew(nSec)) +
                                                         (1.0! - PSI) * (.FlowDnSecOld(nSec) - .FlowUpSecOld(nSec))
                                                         ) * DeltaTime / .rho
                End If

                If .VVSecNew(nSec) < 0 Then .VVSecNew(nSec) = If(.PStagSecNew(nSec) > .vp(1), .RTM(nSec) / (.PStagSecNew(nSec) - .vp(1)), 0)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Adds the old volumes of the end sections of every pipe at the junction; a junction with no
    ''' pipes returns 0.
    ''' </summary>
    Private Function SumVVSecOld(ByRef jct As Integer) As Double

        Dim i As Integer
        Dim p As Integer
        For i = 1 To JctObj(jct).NumberOfPipes
            p = JctObj(jct).PipeIndex(i)
            SumVVSecOld += PipeObj(p).VVSecOld(GetPipeSectionAtEnd(jct, p, -1))
        Next

    End Function


    ''' <summary>
    ''' Closed-end junction on a single pipe under DGCM. The flow at the closed face is held at
    ''' zero. A section number of 0 means the pipe starts here, so the minus characteristic (Am, Bm,
    ''' PM, MM) is used; any other section uses the plus side (Ap, Bp, PP, MP).
    ''' </summary>
    Private Sub ClosedJctDGCMCalc(ByRef jct As Integer, ByRef Pipe As Integer)

        If ActiveCavitationModel <> cavitationModelEnum.cavitationModelDGCM Then Exit Sub

        'CalcPropeties

        Dim flowML As Double = 0.0     'FlowML relates to a mid line flow in an XJct.  it is NOT used for a closed jct
        Dim nSec As Long
        nSec = GetPipeSectionAtEnd(jct, Pipe, -1)

        Dim Ap As Double
        Dim Bp As Double
        Dim Am As Double
        Dim Bm As Double
        GetCharacteristicConstants(Pipe, nSec, Pipe, nSec, Ap, Am, Bp, Bm)

        With PipeObj(Pipe)
            Dim VVSec As Double
            VVSec = .VVSecOld(nSec)

            Dim FlowDiff As Double
            FlowDiff = .FlowDnSecOld(nSec) - .FlowUpSecOld(nSec)
            Dim BVResult As Double
            BVResult = BVCalc(VVSec, .rho, FlowDiff) 'not sure which to use; the current version or the prior timestep????

            Dim A As Double
            Dim B As Double
            If nSec = 0 Then
                ' The interior pressure is the characteristic pressure at zero flow.
                .PInteriorNew(nSec) = PM(flowML, Pipe, nSec)
                ' A and B are the coefficients passed with the vapour pressure to
                ' PressureCalcDGCM. With flowML at zero, the flowML terms vanish.
                A = Bm * BVResult - flowML * Bm - .vp(1) - Am
                B = Bm * (-BVResult * .vp(1) + flowML * .vp(1) - .RTM(nSec) * .rho /
                          (DeltaTime * PSI)) + .vp(1) * Am
            Else
                .PInteriorNew(nSec) = PP(flowML, Pipe, nSec)
                A = Bp * BVResult + flowML * Bp - .vp(1) - Ap
                B = Bp * (-BVResult * .vp(1) - flowML * .vp(1) - .RTM(nSec) * .rho /
                          (DeltaTime * PSI)) + .vp(1) * Ap

            End If

            .PStagSecNew(nSec) = PressureCalcDGCM(A, B, PipeObj(Pipe).vp(1))
            'set flow at closed jct to zero - This is in contrast to nondgcm version which setes pipeFlow
            If nSec = 0 Then
                ' The open face takes its flow from the characteristic at the solved pressure, and
                ' the closed face takes the zero mid-line flow.
                .FlowDnSecNew(nSec) = MM(.PStagSecNew(nSec), Pipe, nSec, False, 0.0)
                .FlowUpSecNew(nSec) = flowML
            Else
                .FlowUpSecNew(nSec) = MP(.PStagSecNew(nSec), Pipe, nSec, False, 0.0)
                .FlowDnSecNew(nSec) = flowML
            End If

            Dim dtfrac As Double
            ' Same onset rule as UpdateVV_DGCM, but without the 10*vp condition.
            If (.PInteriorNew(nSec) < .vp(1) And .PInteriorOld(nSec) > .vp(1)) Then
                dtfrac = (.vp(1) - .PInteriorNew(nSec)) / (.PStagSecOld(nSec) - .PInteriorNew(nSec)) *
                         DeltaTime
                .VVSecNew(nSec) = .VVSecOld(nSec) + dtfrac * PSI / .rho * (.FlowDnSecNew(nSec) - .FlowUpSecNew(nSec))

            Else
                .VVSecNew(nSec) = .VVSecOld(nSec) +
                                  DeltaTime / .rho * (PSI * (.FlowDnSecNew(nSec) - .FlowUpSecNew(nSec)) +
                                                      (1.0! - PSI) * (.FlowDnSecOld(nSec) - .FlowUpSecOld(nSec)))
            End If

            ' A non-positive volume falls back to the gas relation at the new stagnation pressure.
            If .VVSecNew(nSec) <= 0.0# Then
                .VVSecNew(nSec) = .RTM(nSec) / (.PStagSecNew(nSec) - .vp(1))
            End If

        End With
    End Sub

    Friend Sub SetTransientExecutionTime(ByRef vdata As Single)
        Trans_Exec_Time = vdata
    End Sub

#Region "Mult-Threading"

    Friend Property UseThreads As Boolean
    ''' <summary>
    ''' Holds the per-thread start and end pipe and section indices, plus the pipe lists used for
    ''' the update pass.
    ''' </summary>
    Friend Property PipeAndSections As PipeAndSectionTable

    ''' <summary>
    ''' Runs one worker per configured thread. Each worker covers the pipes and sections from its
    ''' start entry to its end entry in PipeAndSections, so that table needs at least
    ''' NumPipeCalcThreads entries. The caller blocks until every worker signals its event.
    ''' </summary>
    Public Sub PipeCalcWithThreads(ByVal currentstep As Integer)
        Dim threads(ComponentData.TransientControl.NumPipeCalcThreads - 1) As ManualResetEvent
        Dim PipeCalcs(ComponentData.TransientControl.NumPipeCalcThreads - 1) As PipeCalcR
        For iThreadStep = 0 To ComponentData.TransientControl.NumPipeCalcThreads - 1
            threads(iThreadStep) = New ManualResetEvent(False)
            PipeCalcs(iThreadStep) = New PipeCalcR(currentstep, PipeAndSections.PipeAndSectionStarts(iThreadStep).PipeIndex,
                                                   PipeAndSections.PipeAndSectionEnds(iThreadStep).PipeIndex,
                                                   PipeAndSections.PipeAndSectionStarts(iThreadStep).SectionIndex,
                                                   PipeAndSections.PipeAndSectionEnds(iThreadStep).SectionIndex,
                                                   threads(iThreadStep))
            ' The thread index is passed as the callback state.
            ThreadPool.QueueUserWorkItem(AddressOf PipeCalcs(iThreadStep).ThreadPoolCallBack, iThreadStep)
        Next
        'Wait until all PipeCalcs have completed
        For Each handle As WaitHandle In threads
            ' Each event is disposed only after its wait returns. Waiting in order is enough,
            ' because every event must be signalled before the sub returns.
            handle.WaitOne()
            handle.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Starts one update worker per pipe list and waits for all of them in the same way.
    ''' </summary>
    Public Sub PipeTransientUpdate()
        Dim threads(PipeAndSections.pipeLists.Count - 1) As ManualResetEvent
        Dim pipeTransientUpdates(PipeAndSections.pipeLists.Count - 1) As PipeTransientUpdateR
        For i = 0 To PipeAndSections.pipeLists.Count - 1
            threads(i) = New ManualResetEvent(False)
            pipeTransientUpdates(i) = New PipeTransientUpdateR(PipeAndSections.pipeLists(i), threads(i))
            ThreadPool.QueueUserWorkItem(AddressOf pipeTransientUpdates(i).ThreadPoolCallBack, i)
        Next
        'Wait until all PipeCalcs have completed
        For Each handle As WaitHandle In threads
            handle.WaitOne()
            handle.Dispose()
        Next
    End Sub

#End Region

    'This function is used for *both* PFA and WH transient analyses
    Private Function RunPFASolverTransient_Impulse() As Boolean

        Dim nStepsStart As Integer
        Dim nSteps As Integer
        Dim nTransSteps As Integer

        nStepsStart = 0
        ' One pulsation run covers steps 0 through PFAStepsToEliminateWHTransients.
        nSteps = ComponentData.PFAParameters.PFAStepsToEliminateWHTransients

        Dim ActualTime As Long
        Dim RunTime_RealTime As Long
        Dim OutputTimeInterval_Steps As Long
        Dim FlowrateDataInterval_Steps As Long

        Dim PrevMeanSSPTStep As Single
        Dim MeanSSPTStep As Single
        Dim SSPulsationRunNumber As Integer = 0
        Dim SSPulsationRSPT_Tol As Single = Single.MaxValue
        Dim CurStep As Single

        SetupOutputFrequencies(FlowrateDataInterval_Steps, OutputTimeInterval_Steps)

        ' A non-positive tolerance is replaced with 1e-5, and the replacement is written back into
        ' the settings.
        If ComponentData.PFAParameters.PFASteadyStatePulsationTolerance <= 0.0! Then _
            ComponentData.PFAParameters.PFASteadyStatePulsationTolerance = 0.00001

        Dim SSPTRunTime As Single
        Dim SSPTRunTime_Str As String

        Dim BlankStrLocal As String = ""
        AddMessageToIterateForm(BlankStrLocal)

        AddMessageToIterateForm(("Determining Steady-State Pulsation at junction " & GlobalDeclarations.JctObj(ComponentData.PFAParameters.PFAPulseLocationJctIndex).NumberAndName(True, 1, False) & " using relative pressure tolerance of " & ComponentData.PFAParameters.PFASteadyStatePulsationTolerance & "..."))

        FORMSolutionProgress.TXT_SSPulseTolValue.Text = "Calculating..."
        Dim thisPressure As Single

        Dim SSP_UPDN_Pipe As Integer
        Dim Inline As Integer

        ' At least two runs are always made, because the first run only sets the baseline mean.
        ' Runs then repeat until the relative change in mean pressure is within tolerance.
        ' Example: a previous mean of 100 and a new mean of 100.0005 give 5e-6, which stops the
        ' loop at a tolerance of 1e-5.
        While SSPulsationRunNumber < 2 Or SSPulsationRSPT_Tol > ComponentData.PFAParameters.PFASteadyStatePulsationTolerance
            MeanSSPTStep = 0.0
            FORMSolutionProgress.TXT_SSPulseRunNumber.Text = CStr(SSPulsationRunNumber + 1)
            For nTransSteps = nStepsStart To (nSteps)
                '
                'Update run progress...
                '
                With FORMSolutionProgress
                    Dim PercentComplete As Single
                    ' Clamped at 100 because the last step equals nSteps.
                    PercentComplete = nTransSteps / nSteps * 100
                    If PercentComplete > 100 Then PercentComplete = 100
                    .PRG_Transient.Value = CInt(PercentComplete)
                    .PRG_Transient.Update()
                    .LBL_PercentComplete.Text = ToSTR(NearInteger(PercentComplete, True)) & "%"
                    ' Processing UI messages here keeps the progress form live and lets a cancel
                    ' request register before the check below.
                    Application.DoEvents()
                End With

                ' A cancel returns True with SolverError set to CANCEL_SOLVER.
                If CancelSolver() = -1 Then
                    SolverError = SolverErrorEnum.CANCEL_SOLVER
                    Return True
                End If
                '**********

                CurStep = TransientStartTimeSeconds + nTransSteps * DeltaTimeSingleStep
                ActualTime += 1
                RunTime_RealTime += 1
                ' When a variable-G table exists, G is refreshed each step from that table at the
                ' current time.
                If SystemData.VariableGExists Then _
                    G = (SystemData.VariableGTable.GetInterpolatedValue(CurStep, 1, True, False, SystemData.StartIndex)) * 32.17404
                ' The step is solved first and then passed with its time to UpdateAllPipesAndJcts.
                SolverTransient(CurStep, nTransSteps)

                If DebugDetails Then dbgDetailClip(CurStep, True, False)

                UpdateAllPipesAndJcts(nTransSteps, CurStep)

                ' A second cancel check runs every FlowrateDataInterval_Steps steps; this one
                ' returns True without setting SolverError.
                If RunTime_RealTime >= FlowrateDataInterval_Steps Then
                    If CancelSolver() = -1 Then Return True
                    RunTime_RealTime = 0
                End If

                If ActualTime >= OutputTimeInterval_Steps Then
                    FORMSolutionProgress.TXT_Time.Text =
                        TimeElapsedDisplay(GetElapsedRunTimeSeconds(SolverTimeElapsed))
                    ActualTime = 0
                End If

                If DebugOutput Then dbgOutputClip(CurStep, True, False)

                Dim PulsJct As Integer

                ' The junction type is taken from the tag, while the monitored pipe is taken from
                ' PFAPulseLocationJctIndex.
                PulsJct = JctIndexFromTag(ComponentData.PFAParameters.PFAPulseLocationTag)

                ' Type 17 with a fixed-flow pump samples section 0 of its first or second pipe.
                ' Type 3 with flow type 0 or 1 samples pipe 1 at section 0, or at its last section
                ' when the pipe's end 1 is not this junction. Any other case reuses the previous
                ' step's pipe and section, which start at 0.
                Select Case JctObj(PulsJct).JctType
                    Case 17 'WV
                        If JctObj(PulsJct).JPump.IsFixedFlowPump Then
                            SSP_UPDN_Pipe = JctObj(ComponentData.PFAParameters.PFAPulseLocationJctIndex).PipeIndex(1)
                            If PipeObj(SSP_UPDN_Pipe).JctIndexAtPipeEnd(1) =
                               ComponentData.PFAParameters.PFAPulseLocationJctIndex Then
                                Inline = 0
                            Else
                                SSP_UPDN_Pipe = JctObj(ComponentData.PFAParameters.PFAPulseLocationJctIndex).PipeIndex(2)
                                Inline = 0
                            End If
                        End If

                    Case 3 'KH
                        With JctObj(PulsJct).JFlowKnown
                            Select Case .FlowType
                                Case 0, 1
                                    'use Inline pipe 
                                    SSP_UPDN_Pipe = JctObj(ComponentData.PFAParameters.PFAPulseLocationJctIndex) _
                                        .PipeIndex(1)
                                    If PipeObj(SSP_UPDN_Pipe).JctIndexAtPipeEnd(1) =
                                       ComponentData.PFAParameters.PFAPulseLocationJctIndex Then
                                        Inline = 0
                                    Else
                                        Inline = PipeObj(SSP_UPDN_Pipe).NSections
                                    End If
                                Case Else
                                    'nothing

                            End Select
                        End With
                End Select

                ' The sampled value is the new stagnation pressure at the chosen section.
                thisPressure = PipeObj(SSP_UPDN_Pipe).PStagSecNew(Inline)
                MeanSSPTStep += thisPressure
            Next
            SSPulsationRunNumber += 1

            If SSPulsationRunNumber = 1 Then
                PrevMeanSSPTStep = MeanSSPTStep / ComponentData.PFAParameters.PFAStepsToEliminateWHTransients
            Else
                MeanSSPTStep = MeanSSPTStep / ComponentData.PFAParameters.PFAStepsToEliminateWHTransients
                ' Relative change of the mean between runs; a zero previous mean would divide by
                ' zero.
                SSPulsationRSPT_Tol = System.Math.Abs((PrevMeanSSPTStep - MeanSSPTStep) / PrevMeanSSPTStep)
                FORMSolutionProgress.TXT_SSPulseTolValue.Text = Format(SSPulsationRSPT_Tol, "0.000E+00")
                PrevMeanSSPTStep = MeanSSPTStep
            End If
        End While
        ' Reached only after the tolerance is met. The function then ends without a return value,
        ' so it yields False.
        AddMessageToIterateForm("Steady-State Pulsation tolerance met...")

        SSPTRunTime = GetElapsedRunTimeSeconds(SolverTimeElapsed)
        ' Runtimes under a minute are shown in seconds with two decimals.
        If SSPTRunTime < 60.0 Then
            SSPTRunTime_Str = Format(SSPTRunTime, "0.00") & " seconds"
        Else
            SSPTRunTime_Str = TimeElapsedDisplay(SSPTRunTime)
        End If
        AddMessageToIterateForm("Steady-State Pulsation runtime was " & SSPTRunTime_Str & "...")

        AddMessageToIterateForm("")
        AddMessageToIterateForm("Running Transient Solver...")

    End Function

    ''' <summary>
    ''' Returns 0 when the junction is the pipe's upstream end and NSections when it is the
    ''' downstream end. It also returns 0 for pipe index 0 or an unconnected junction, so a 0 result
    ''' cannot tell those cases apart.
    ''' </summary>
    Friend Function FindPipeSecNumber(ByRef PipeIndex As Integer, ByRef JctIndex As Integer) As Integer

        If PipeIndex = 0 Then
            FindPipeSecNumber = 0
            Exit Function
        End If
        With PipeObj(PipeIndex)
            If .UpstreamJctIndex = JctIndex Then
                FindPipeSecNumber = 0
            ElseIf .DownstreamJctIndex = JctIndex Then
                FindPipeSecNumber = .NSections
            Else
                FindPipeSecNumber = 0
            End If
        End With

    End Function

    ''' <summary>
    ''' Checked only when vapour data exists. Stops at the first pipe whose lowest steady pressure
    ''' is below its vapour pressure.
    ''' </summary>
    Friend Function SteadyCavitationExists() As Boolean

        SteadyCavitationExists = False
        Dim IndexFound As Boolean
        If VaporDataExists(1) Then

            Dim pipe As Integer
            For pipe = 1 To MaxPipeIndex

                IndexFound = (MaxMinPipePress(pipe, Solver3.MaxMinType.Lowest, False, False, False) < PipeObj(pipe).vp(1))
                If IndexFound Then
                    SteadyCavitationExists = True
                    Exit For
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' For waterhammer transient analysis only, lists every pipe with zero sections. The report is
    ''' shown as a dialog interactively, or logged with BatchFileError set in batch mode.
    ''' SolverError is set whenever a pipe is found, even with messages suppressed.
    ''' </summary>
    Friend Sub PipeTransientDataCheck(Optional ByVal SuppressMessages As Boolean = False)
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            Dim ProblemCollection As String
            ProblemCollection = "There are no pipe sections. Please use the Section Pipes window to resection this model."
            Dim TransientReportLine As Integer
            TransientReportLine = 0
            Dim thisPipe As Integer
            Dim FORMWHReport As New General_Info_Form
            FORMWHReport.Text = "Problem Pipe Data"
            FORMWHReport.LBL_Header.Text = "The following pipes have zero sections:"
            For thisPipe = 1 To MaxPipeIndex
                With PipeObj(thisPipe)
                    If .NSections = 0 Then
                        TransientReportLine += 1
                        AddStringArrayToListBox(FORMWHReport.LST_Info, "Pipe " & .NumberAndName(False, 1, True) & " - " & ProblemCollection, False)
                    End If
                End With
            Next thisPipe
            If (TransientReportLine > 0) Then
                If Not BatchMode And (Not SuppressMessages) Then
                    FORMWHReport.ShowData(0, 0, True)
                    FORMWHReport.ShowDialog()
                ElseIf (Not SuppressMessages) Then
                    FORMWHReport.PrintFormToBatchLog(True)       'and prints it
                    BatchFileError = True
                End If
                SolverError = SolverErrorEnum.PIPE_SECTION_ERROR
                ' Two indexed FORMMDI entries are cleared along with the error.
                FORMMDI(8) = False
                FORMMDI(5) = False
            End If
        End If

    End Sub

End Module
