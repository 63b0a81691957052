' Solves the transient state at several kinds of junction and writes the results into the pipe
' sections' new flow and pressure arrays in PipeObj and the junction records in JctObj. PLocalLoss
' and MLocalLoss solve a quadratic in flow for the section on either side of a local loss. Each
' makes a chain of FindRoot attempts under different sign limits and accepts a root only if its
' computed pressure agrees in sign with the junction pressure. The vapor variants fix the section
' at vapor pressure instead. The other junction routines first get pipe and section numbers from
' GetConnectingPipeSectionNums, then read the characteristic constants and hand the results to the
' UpdateData routines; a failed local-loss solve sets SolveMod.TransientSolverError.
Option Strict Off
Option Explicit On

Imports EGIS.ShapeFileLib
Imports System.Math
Imports System.Runtime.InteropServices

Partial Module SolverTransient_Mod

    '=============================================================================
    ' Module for services used in unsteady solver
    '=============================================================================
    '

    'Local loss calculations are used when a momentary valve closes during
    'an analysis step. This type of valve is defined as having variable 
    'loss coefficient and the characteristic low-split momentum
    'equations are used with the head at the node equal to the Local
    'Loss Formula with the momentary valve discharge coefficient.
    '
    Private Sub PLocalLoss(ByRef jct As Integer, ByRef Pipe As Integer, ByRef nSec As Long,
                           ByRef RJL As Single, ByRef RJS As Single, ByRef JctPressure As Double)
        'This function applies the Local Loss (momentary) valve equations to
        'non-cavitating, non-surge tank type junctions.

        'Local constants
        Dim Flow As Single
        ' Coef holds the monic quadratic Q^2 + Coef(1)*Q + Coef(0) = 0 that FindRoot solves as
        ' degree 2; only indices 0 to 2 are filled.
        Dim Coef(4) As Single
        Dim FlowOld As Single
        Dim PosOnly, NegOnly As Boolean
        Dim RootFound As Common_Mod.rootEnum
        Dim PDiff As Single
        Dim PNew As Double
        ' This is the pressure mismatch allowed before a sign check can reject a root; MLocalLoss
        ' allows 0.0001 instead.
        Dim Tolerance As Single = 0.000001
        Dim RJTot As Single
        ' Holds a flow that FindRoot reported as RootMultiple, used as a fallback if every attempt
        ' fails validation; a recorded root of exactly zero flow cannot be told apart from none
        ' recorded.
        Dim MultiRoot As Single = 0

        With PipeObj(Pipe)
            ' The old upstream-side flow sets the sign applied to RJL and is the starting guess
            ' for every FindRoot call below.
            FlowOld = .FlowUpSecOld(nSec)
            RJTot = 0
            ' RJTot adds RJS to RJL signed by the old flow direction. Example: RJL=2, RJS=2,
            ' FlowOld=-1 gives -2+2=0, so the block below flips RJL's sign and gets 2+2=4.
            If RJL > 0 Then RJTot = RJL * Sign(FlowOld)
            If RJS > 0 Then RJTot = RJTot + RJS
            If RJTot = 0 Then
                If RJL > 0 Then RJTot = -RJL * Sign(FlowOld)
                If RJS > 0 Then RJTot = RJTot + RJS
            End If
            ' With FlowOld exactly zero and RJS not positive, Sign returns 0 both times, so the
            ' sub returns without writing any flow, pressure or error.
            If RJTot = 0 Then Exit Sub

            Coef(2) = 1
            ' Dividing by RJTot makes the squared coefficient 1. Example: RJTot=4, BP=8 and
            ' JctPressure-cp=-12 give Q^2+2Q-3=0, with roots 1 and -3.
            Coef(1) = .BP(nSec) / RJTot
            Coef(0) = (JctPressure - .cp(nSec)) / RJTot

            ' The unrestricted search runs only when RJS is positive; otherwise RootFound keeps
            ' its default of 0, which the next block treats as a failure.
            If RJS > 0 Then
                PosOnly = False
                NegOnly = False
                RootFound = CommonNumbers.FindRoot(Coef, 2, Flow, FlowOld, PosOnly, NegOnly, True, 0.00001)
                If RootFound = Common_Mod.rootEnum.RootMultiple Then MultiRoot = Flow
                ' Results of 5 and above count as usable roots. Each one is checked by evaluating
                ' PP at the flow and comparing the result with the junction pressure.
                If RootFound >= 5 Then
                    PNew = PP(CDbl(Flow), Pipe, nSec)
                    PDiff = PNew - JctPressure
                    ' With no RJL term, the junction pressure may not exceed PNew by more than
                    ' Tolerance. With RJL present, the mismatch must match RJTot's sign for
                    ' positive flow and oppose it for negative flow.
                    If RJL <= 0 Then
                        If Sign(PDiff) < 0 And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow > 0 Then
                        If Sign(PDiff) <> Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow < 0 Then
                        If Sign(PDiff) = Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    End If
                End If
            End If

            ' The second attempt limits the root to the old flow's direction; an old flow of
            ' exactly zero counts as negative here.
            If RootFound < 5 Then
                If FlowOld > 0 Then
                    PosOnly = True
                    NegOnly = False
                Else
                    PosOnly = False
                    NegOnly = True
                End If
                RootFound = CommonNumbers.FindRoot(Coef, 2, Flow, FlowOld, PosOnly, NegOnly, True, 0.00001)
                If RootFound = Common_Mod.rootEnum.RootMultiple Then MultiRoot = Flow
                If RootFound >= 5 Then
                    PNew = PP(CDbl(Flow), Pipe, nSec)
                    PDiff = PNew - JctPressure
                    ' The check depends on which terms are present. RJL alone needs the mismatch
                    ' to follow the flow's sign. RJS alone needs PNew not below the junction
                    ' pressure beyond Tolerance. Both terms use the RJTot rule.
                    If RJL > 0 And RJS <= 0 Then
                        If Sign(PDiff) <> Sign(Flow) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf RJL <= 0 And RJS > 0 Then
                        If Sign(PDiff) < 0 And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow > 0 Then
                        If Sign(PDiff) <> Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow < 0 Then
                        If Sign(PDiff) = Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    End If
                End If
            End If

            If RootFound < 5 Then
                ' The third attempt uses the same coefficients and searches the direction opposite
                ' to the second attempt.
                PosOnly = Not PosOnly
                NegOnly = Not NegOnly
                RootFound = CommonNumbers.FindRoot(Coef, 2, Flow, FlowOld, PosOnly, NegOnly, True, 0.00001)
                If RootFound >= 5 Then
                    PNew = PP(CDbl(Flow), Pipe, nSec)
                    PDiff = PNew - JctPressure
                    If RJL > 0 And RJS <= 0 Then
                        If Sign(PDiff) <> Sign(Flow) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf RJL <= 0 And RJS > 0 Then
                        If Sign(PDiff) < 0 And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow > 0 Then
                        If Sign(PDiff) <> Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow < 0 Then
                        If Sign(PDiff) = Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    End If
                End If
            End If

            ' This records a multiple root from the third attempt, which does not record one
            ' itself; an earlier recorded value is kept.
            If RootFound = Common_Mod.rootEnum.RootMultiple And MultiRoot = 0 Then MultiRoot = Flow

            ' As a last resort, RJTot is rebuilt with RJL signed against the old flow and the
            ' coefficients are recomputed. Negative roots are tried first, then positive roots.
            If RootFound < 5 Then
                RJTot = 0
                If RJL > 0 Then RJTot = -RJL * Sign(FlowOld)
                If RJS > 0 Then RJTot = RJTot + RJS
                ' Returning here writes nothing and sets no error flag.
                If RJTot = 0 Then Exit Sub
                Coef(1) = .BP(nSec) / RJTot
                Coef(0) = (JctPressure - .cp(nSec)) / RJTot
                PosOnly = False
                NegOnly = True
                RootFound = CommonNumbers.FindRoot(Coef, 2, Flow, FlowOld, PosOnly, NegOnly, True, 0.00001)
                If RootFound >= 5 Then
                    PNew = PP(CDbl(Flow), Pipe, nSec)
                    PDiff = PNew - JctPressure
                    If RJL > 0 And RJS <= 0 Then
                        If Sign(PDiff) <> Sign(Flow) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf RJL <= 0 And RJS > 0 Then
                        If Sign(PDiff) < 0 And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow > 0 Then
                        If Sign(PDiff) <> Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow < 0 Then
                        If Sign(PDiff) = Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    End If
                End If
            End If

            If RootFound < 5 Then
                PosOnly = Not PosOnly
                NegOnly = Not NegOnly
                RootFound = CommonNumbers.FindRoot(Coef, 2, Flow, FlowOld, PosOnly, NegOnly, True, 0.00001)
                If RootFound >= 5 Then
                    PNew = PP(CDbl(Flow), Pipe, nSec)
                    PDiff = PNew - JctPressure
                    If RJL > 0 And RJS <= 0 Then
                        If Sign(PDiff) <> Sign(Flow) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf RJL <= 0 And RJS > 0 Then
                        If Sign(PDiff) < 0 Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow > 0 Then
                        If Sign(PDiff) <> Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow < 0 Then
                        If Sign(PDiff) = Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    End If
                End If
            End If

            ' An accepted root sets both section-side flows to the same value, and the stagnation
            ' pressure takes PNew from the attempt that succeeded.
            If RootFound >= 5 Then
                .FlowDnSecNew(nSec) = Flow
                .FlowUpSecNew(nSec) = Flow
                .PStagSecNew(nSec) = PNew
            ElseIf MultiRoot <> 0 Then
                PNew = PP(CDbl(MultiRoot), Pipe, nSec)
                .FlowDnSecNew(nSec) = MultiRoot
                .FlowUpSecNew(nSec) = MultiRoot
                .PStagSecNew(nSec) = PNew
            Else
                ' Only the error flag is set; the section's new flows and pressure keep whatever
                ' they held before.
                SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.LOCAL_LOSS_ROOT_ERROR
            End If
        End With

    End Sub

    Private Sub PLocalLossVapor(ByRef jct As Integer, ByRef Pipe As Integer, ByRef nSec As Long,
                                ByVal RJ As Single)
        Dim PVapor As Double
        Dim FlowSq As Double

        With PipeObj(Pipe)
            PVapor = .vp(1)
            .FlowUpSecNew(nSec) = MP(PVapor, Pipe, nSec, True, 0)
            ' RJ is passed by value, so this negative default, built from density, the reduced
            ' area and pCon, never reaches the caller.
            If RJ <= 0 Then RJ = -1 / (2 * .rho * .Area(diaChangeEnum.diaSolverReduced) ^ 2) * pCon
            FlowSq = (JctObj(jct).TransientJctPressure - PVapor) / RJ
            ' The flow is the signed square root of FlowSq, so the sign of the pressure difference
            ' carries into it. Example: a difference of 2 with RJ=-0.5 gives FlowSq=-4 and a flow
            ' of -2.
            .FlowDnSecNew(nSec) = Sign(FlowSq) * Abs(FlowSq) ^ 0.5
            .PStagSecNew(nSec) = GetStagnationPressure(PVapor, Pipe, nSec)
        End With

        ' The vapor volumes are updated only after both flows and the stagnation pressure are set.
        Call UpdateData_JctVaporVolumes(jct, 0, 0, Pipe)

    End Sub
    'Local loss calculations are used when a momentary valve closes during
    'an analysis step. This type of valve is defined as having variable
    'loss coefficient and the characteristic high-split momentum
    'equations are used with the head at the node equal to the Local.
    'Loss Formula with the momentary valve discharge coefficient.
    ' 

    Private Sub MLocalLoss(ByRef jct As Integer, ByRef Pipe As Integer, ByRef nSec As Long,
                           ByRef RJL As Single, ByRef RJS As Single, ByRef JctPressure As Double)
        'This function applies the Local Loss (momentary) valve equations to
        'non-cavitating, non-surge tank type junctions.

        Dim Flow As Single
        Dim Coef(4) As Single
        Dim FlowOld As Single
        Dim PosOnly, NegOnly As Boolean
        Dim RootFound As Common_Mod.rootEnum
        Dim PDiff As Single
        Dim PNew As Double
        Dim Tolerance As Single = 0.0001
        Dim RJTot As Single

        With PipeObj(Pipe)
            ' This mirrors PLocalLoss on the other side of the section: it uses the old
            ' downstream-side flow and BM and CM, and subtracts RJS from RJTot. Example: RJL=3,
            ' RJS=1, FlowOld=2 gives RJTot=3-1=2.
            FlowOld = .FlowDnSecOld(nSec)
            RJTot = 0
            If RJL > 0 Then RJTot = RJL * Sign(FlowOld)
            If RJS > 0 Then RJTot = RJTot - RJS
            If RJTot = 0 Then
                If RJL > 0 Then RJTot = -RJL * Sign(FlowOld)
                If RJS > 0 Then RJTot = RJTot - RJS
            End If
            If RJTot = 0 Then Exit Sub

            Coef(2) = 1
            Coef(1) = .BM(nSec) / RJTot
            ' The constant term uses CM minus the junction pressure, the reverse order of
            ' PLocalLoss, matching PDiff = JctPressure - PNew below.
            Coef(0) = (.CM(nSec) - JctPressure) / RJTot

            If RJS > 0 Then
                PosOnly = False
                NegOnly = False
                RootFound = CommonNumbers.FindRoot(Coef, 2, Flow, FlowOld, PosOnly, NegOnly, True, 0.00001)
                If RootFound >= 5 Then
                    PNew = PM(CDbl(Flow), Pipe, nSec)
                    PDiff = JctPressure - PNew
                    ' In this first attempt, any root whose pressure is within Tolerance is
                    ' accepted before the sign rules are applied.
                    If Abs(PDiff) < Tolerance Then
                        'Root is within tolerance
                    ElseIf RJL <= 0 Then
                        If Sign(PDiff) > 0 Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow > 0 Then
                        If Sign(PDiff) = Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow < 0 Then
                        If Sign(PDiff) <> Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    End If
                End If
            End If

            If RootFound < 5 Then
                If FlowOld > 0 Then
                    PosOnly = True
                    NegOnly = False
                Else
                    PosOnly = False
                    NegOnly = True
                End If
                RootFound = CommonNumbers.FindRoot(Coef, 2, Flow, FlowOld, PosOnly, NegOnly, True, 0.00001)
                If RootFound >= 5 Then
                    PNew = PM(CDbl(Flow), Pipe, nSec)
                    PDiff = JctPressure - PNew
                    If RJL > 0 And RJS <= 0 Then
                        If Sign(PDiff) <> Sign(Flow) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf RJL <= 0 And RJS > 0 Then
                        If Sign(PDiff) > 0 Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow > 0 Then
                        If Sign(PDiff) = Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow < 0 Then
                        If Sign(PDiff) <> Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    End If
                End If
            End If

            If RootFound < 5 Then
                PosOnly = Not PosOnly
                NegOnly = Not NegOnly
                RootFound = CommonNumbers.FindRoot(Coef, 2, Flow, FlowOld, PosOnly, NegOnly, True, 0.00001)
                If RootFound >= 5 Then
                    PNew = PM(CDbl(Flow), Pipe, nSec)
                    PDiff = JctPressure - PNew
                    If RJL > 0 And RJS <= 0 Then
                        If Sign(PDiff) <> Sign(Flow) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf RJL <= 0 And RJS > 0 Then
                        If Sign(PDiff) > 0 Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow > 0 Then
                        If Sign(PDiff) = Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow < 0 Then
                        If Sign(PDiff) <> Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    End If
                End If
            End If

            ' Instead of rebuilding RJTot, the fourth attempt negates the squared coefficient,
            ' giving -Q^2 + Coef(1)*Q + Coef(0), and searches negative roots. The fifth attempt
            ' keeps the negated term and searches positive roots.
            If RootFound < 5 Then
                Coef(2) = -Coef(2)
                PosOnly = False
                NegOnly = True
                RootFound = CommonNumbers.FindRoot(Coef, 2, Flow, FlowOld, PosOnly, NegOnly, True, 0.00001)
                If RootFound >= 5 Then
                    PNew = PM(CDbl(Flow), Pipe, nSec)
                    PDiff = JctPressure - PNew
                    If RJL > 0 And RJS <= 0 Then
                        If Sign(PDiff) <> Sign(Flow) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf RJL <= 0 And RJS > 0 Then
                        If Sign(PDiff) > 0 Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow > 0 Then
                        If Sign(PDiff) = Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow < 0 Then
                        If Sign(PDiff) <> Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    End If
                End If
            End If

            If RootFound < 5 Then
                PosOnly = Not PosOnly
                NegOnly = Not NegOnly
                RootFound = CommonNumbers.FindRoot(Coef, 2, Flow, FlowOld, PosOnly, NegOnly, True, 0.00001)
                If RootFound >= 5 Then
                    PNew = PM(CDbl(Flow), Pipe, nSec)
                    PDiff = JctPressure - PNew
                    If RJL > 0 And RJS <= 0 Then
                        If Sign(PDiff) <> Sign(Flow) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf RJL <= 0 And RJS > 0 Then
                        If Sign(PDiff) > 0 Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow > 0 Then
                        If Sign(PDiff) = Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    ElseIf Flow < 0 Then
                        If Sign(PDiff) <> Sign(RJTot) And Abs(PDiff) > Tolerance Then RootFound = Common_Mod.rootEnum.RootError
                    End If
                End If
            End If

            If RootFound >= 5 Then
                ' Under DGCM the root's flow is not stored. PNew sets the section pressure and the
                ' vapor volume, and the flows come from MP or MM at PNew plus a volume balance.
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                    .PStagSecNew(nSec) = PNew
                    ' The new vapor volume is RTM divided by how far PNew lies above vp(1).
                    .VVSecNew(nSec) = .RTM(nSec) / (PNew - .vp(1))
                    ' For nSec above 0 the upstream-side flow comes from MP and the downstream
                    ' flow follows from the balance; at section 0 the same balance is solved for
                    ' the upstream flow from MM's result.
                    If nSec > 0 Then
                        .FlowUpSecNew(nSec) = MP(PNew, Pipe, nSec, False, 0)
                        ' The balance is downstream minus upstream flow = rho times the volume
                        ' change over DeltaTime plus (1-PSI)/PSI times the old imbalance. With
                        ' PSI=0.5 that weight is 1; with PSI=1 the old-imbalance term drops out.
                        .FlowDnSecNew(nSec) = .FlowUpSecNew(nSec) + (.VVSecNew(nSec) - .VVSecOld(nSec, True)) * .rho / DeltaTime + (1 - PSI) / PSI * (.FlowDnSecOld(nSec) - .FlowUpSecOld(nSec))
                    Else
                        .FlowDnSecNew(nSec) = MM(PNew, Pipe, nSec, False, 0)
                        .FlowUpSecNew(nSec) = .FlowDnSecNew(nSec) - (.VVSecNew(nSec) - .VVSecOld(nSec, True)) * .rho / DeltaTime - (1 - PSI) / PSI * (.FlowDnSecOld(nSec) - .FlowUpSecOld(nSec))
                    End If
                Else
                    .FlowDnSecNew(nSec) = Flow
                    .FlowUpSecNew(nSec) = Flow
                    .PStagSecNew(nSec) = PNew
                End If
            Else
                ' Unlike PLocalLoss, there is no multiple-root fallback, so any failed chain sets
                ' the error.
                SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.LOCAL_LOSS_ROOT_ERROR
            End If
        End With

    End Sub

    Private Sub MLocalLossVapor(ByRef jct As Integer, ByRef Pipe As Integer, ByRef nSec As Long,
                                ByVal RJ As Single)
        Dim PVapor As Double
        Dim FlowSq As Double

        With PipeObj(Pipe)
            PVapor = .vp(1)
            ' This mirrors PLocalLossVapor with the sides swapped and a positive default RJ.
            ' Example: a pressure difference of 2 with RJ=0.5 gives FlowSq=4 and an upstream-side
            ' flow of 2.
            .FlowDnSecNew(nSec) = MM(PVapor, Pipe, nSec, True, 0)
            If RJ <= 0 Then RJ = 1 / (2 * .rho * .Area(diaChangeEnum.diaSolverReduced) ^ 2) * pCon
            FlowSq = (JctObj(jct).TransientJctPressure - PVapor) / RJ
            .FlowUpSecNew(nSec) = Sign(FlowSq) * Abs(FlowSq) ^ 0.5
            .PStagSecNew(nSec) = GetStagnationPressure(PVapor, Pipe, nSec)
        End With

        Call UpdateData_JctVaporVolumes(jct, 0, 0, Pipe)

    End Sub

    Private Sub VolumeBalanceCalc(ByRef jct As Integer)
        'This function calculates surge or gas accumulator pressure or flow
        'based on pipe flow and junction pressure.
        '
        Dim FlowFromPipe As Double
        Dim Pbranch As Double
        Dim Pipe_Up, Pipe_Down As Integer
        Dim nSecUp, nSecDown As Long
        Dim A, B, C, D As Double

        'Find pipe being connected to junction
        Call GetConnectingPipeSectionNums(jct, Pipe_Up, nSecUp, Pipe_Down, nSecDown)

        ' For an empty pipe, the junction is handled by JctCalcEmptyPipe, and only the upstream
        ' section's downstream-side flow is read back so that LastFlow can be stored.
        If EmptyPipeConnectedToJct(jct, False, True) Then
            Call JctCalcEmptyPipe(jct, False, 0)
            FlowFromPipe = PipeObj(Pipe_Up).FlowDnSecNew(nSecUp)
        Else
            'Calculate pipe characteristics
            Call GetCharacteristicConstants(Pipe_Up, nSecUp, Pipe_Down, nSecDown, A, B, C, D)
            ' D is scaled by the junction's density ratio before InteriorPipeFlow uses the four
            ' constants; a ratio of 1 leaves it unchanged.
            D = D * JctObj(jct).JVolBal.DensityRatio
            '
            'Calculate flow to/from pipe
            FlowFromPipe = InteriorPipeFlow(A, B, C, D, 0)
            'Update junction
            Call UpdateData_KnownFlow(jct, FlowFromPipe, False, Pipe_Up, 0, False, False)
            'Calculate new pressure head based on corrected flow and turbulent model
            Pbranch = PipeObj(Pipe_Up).PStagSecNew(nSecUp)
            ' Pbranch is read from the upstream section after UpdateData_KnownFlow has run. For a
            ' single-pipe junction, Pipe_Down here is either 0 or the same pipe as Pipe_Up.
            Call UpdateData_KnownPressure(jct, Pbranch, False, Pipe_Down, False, False, False, 0, 0, 0, 0)

            ' Vapor handling is added only under DVCM, with -1 in the coefficient position where
            ' AreaChangeCalc passes J.
            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                Call ValveVaporCalculations(jct, -1, Pipe_Up, Pipe_Down, A, B, C, D)
            End If
        End If

        ' LastFlow is stored in both branches, so the empty-pipe case also updates it.
        JctObj(jct).JVolBal.LastFlow = FlowFromPipe

    End Sub

    Private Sub TeeWyeCalc(ByRef jct As Integer)
        'This function calculates the branch pressure or branch flow based on resevoir flows,
        'pipe flows, and resevoir pressures
        Dim SumFlows As Double
        Dim A, B As Double

        '
        'Sum resevoir volume and reservoir pressure
        If EmptyPipeConnectedToJct(jct, False, True) Then
            'Identified "Empty Pipe" at section containing junction, so call special procedure
            Call JctCalcEmptyPipe(jct, False, 0)
        Else
            ' SumJct fills SumFlows and A, and both feed the pressure or vapor calculations below.
            Call SumJct(jct, SumFlows, A)
            '
            'Known reservoir volume and reservoir pressure
            If Not ModelCavitation Then
                ' The junction pressure is the ratio A/SumFlows; for example, A=300 and SumFlows=3
                ' give 100. In Double arithmetic, a SumFlows of zero yields infinity or NaN rather
                ' than an exception.
                B = A / SumFlows
                'Update junction
                Call UpdateData_KnownPressure(jct, B, True, 0, False, False, False, 0, 0, 0, 0)
            Else
                ' DGCM and DVCM make the same BranchVaporCalculations call. With cavitation on and
                ' any other model, this routine leaves the junction unchanged.
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                    Call BranchVaporCalculations(jct, 0, 0, A, SumFlows, 0)
                Else
                    If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                        Call BranchVaporCalculations(jct, 0, 0, A, SumFlows, 0)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub AreaChangeCalc(ByRef jct As Integer)
        'Calculates branch pressure, flow based on known solver pressure head and
        'momentum variable as calculated at adjacent sections and loss coefficient
        Dim Pipe_Up As Integer
        Dim nSecUp As Long
        Dim Pipe_Down As Integer
        Dim nSecDown As Long
        Dim B As Double
        Dim C As Double
        Dim D As Double
        Dim E As Double
        Dim FlowChange As Double
        Dim J As Single
        Dim JV As Single
        Dim PP As Double
        Dim PM As Double
        Dim Kfac As Double
        Dim PipeDown As Double
        '
        If EmptyPipeConnectedToJct(jct, False, True) Then
            Call JctCalcEmptyPipe(jct, False, 0)
        Else

            Call GetConnectingPipeSectionNums(jct, Pipe_Up, nSecUp, Pipe_Down, nSecDown)

            With JctObj(jct).JAreaChange
                ' PipeDown, the flow passed to FindKFactor, is taken from the area pipe's section
                ' 0 upstream-side flow when the second signed index is positive, and otherwise
                ' from its last section's downstream-side flow.
                If JctObj(jct).PipeIndexSigned(2) > 0 Then
                    PipeDown = PipeObj(Solver3.GetPipeIndexForArea(jct)).FlowUpSecNew(0)
                Else
                    'PMout = flow at current solver section
                    PipeDown = PipeObj(Solver3.GetPipeIndexForArea(jct)).FlowDnSecNew(PipeObj(Solver3.GetPipeIndexForArea(jct)).NSections)
                End If

                Kfac = SolveMod.FindKFactor(jct, 1, 1, PipeDown, Pipe_Up, JctObj(jct).PipeAreaForLossSqFt, False)
            End With


            ' K is divided by the square of BaseAreaRatio before conversion to J; for example,
            ' Kfac=0.8 with a ratio of 2 gives JV=0.2.
            JV = CSng(Kfac) / (JctObj(jct).BaseAreaRatio ^ 2)
            J = Solver3.Cv_From_K_Fathom(Solver3.GetPipeIndexForArea(jct), JV, diaChangeEnum.diaSolverReduced)

            ' Common calculations
            Call GetCharacteristicConstants(Pipe_Up, nSecUp, Pipe_Down, nSecDown, C, D, E, FlowChange)
            ' A J of zero or above takes the valve path; a negative J takes the SteadyCV test
            ' below.
            If J >= 0 Then

                ' B is never assigned in this method, so ValveCalcDGCM receives 0 for it.
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                    ' Cavitation modeling calculations.
                    Call ValveCalcDGCM(jct, J, B, 0.0#, SolveMod.DP_JctHydro(jct), False)
                Else ' No cavitation modeling
                    ' The flow from ValveFlowCalc is written as the known flow, and DVCM then adds
                    ' vapor handling with the same characteristic constants.
                    Call UpdateData_KnownFlow(jct, ValveFlowCalc(C, D, E, FlowChange, J, JctObj(jct).rho, SolveMod.DP_JctHydro(jct)), False, 0, 0, False, False)
                    If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                        Call ValveVaporCalculations(jct, J, Pipe_Up, Pipe_Down, C, D, E, FlowChange)
                    End If
                End If
            Else
                'Flow is from pipe to junction (negative valve coefficient may be used to set zero flow)
                If JctObj(jct).JAreaChange.SteadyCV = -1 Then
                    'Calculate the flow for an internal pipe area change that is
                    'constrained by its PiezoHead and joint loss Formula
                    PM = PP + SolveMod.DP_JctHydro(jct)
                    ' The local PP is never assigned, so PM equals DP_JctHydro(jct); these locals
                    ' hide the PP and PM routines used by the local-loss subs. This is the only
                    ' known-flow call here with True as its third argument.
                    Call UpdateData_KnownFlow(jct, InteriorPipeFlow(C, D, E, FlowChange, PM), True, 0, 0, False, True)
                    If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                        Call ValveVaporCalculations(jct, J, Pipe_Up, Pipe_Down, C, D, E, FlowChange)
                    End If
                Else
                    ' A negative J with any SteadyCV other than -1 is handled by BranchCalc.
                    Call BranchCalc(jct, 0)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The body is empty, so a call changes no junction or pipe state.
    ''' </summary>
    Private Sub VacuumValveCalcTest(ByRef jct As Integer, ByRef CurrentTime As Single)

    End Sub

    ''' <summary>
    ''' Maps signed pipe indices to sections: a positive index gives the pipe's last section,
    ''' NSections, and a negative one gives section 0 of the absolute index. All outputs are reset
    ''' first, so no caller value survives.
    ''' </summary>
    Friend Sub GetConnectingPipeSectionNums(ByRef jct As Integer, ByRef Up_Pipe As Integer, ByRef nSecUp As Long, Optional ByRef Down_Pipe As Integer = 0, Optional ByRef nSecDown As Long = -1)

        Up_Pipe = 0
        Down_Pipe = 0
        nSecUp = -1
        nSecDown = -1

        'Find pipe being connected to junction
        'Check upstream first
        Up_Pipe = JctObj(jct).PipeIndexSigned(1)
        If Up_Pipe > 0 Then
            nSecUp = PipeObj(Up_Pipe).NSections
        Else
            Up_Pipe = 0
        End If

        ' A single-pipe junction with a positive index returns here with Down_Pipe 0 and nSecDown
        ' -1.
        If JctObj(jct).NumberOfPipes = 1 And Up_Pipe <> 0 Then Exit Sub
        If JctObj(jct).NumberOfPipes = 1 Then
            ' For a single-pipe junction whose index is not positive, the same index is tried as
            ' the downstream pipe.
            Down_Pipe = JctObj(jct).PipeIndexSigned(1)
        Else
            Down_Pipe = JctObj(jct).PipeIndexSigned(2)
        End If

        If Down_Pipe > 0 Then
            nSecDown = PipeObj(Down_Pipe).NSections
        Else
            Down_Pipe = Abs(Down_Pipe)
            nSecDown = 0
        End If

        'Find pipe being connected to Surge Tank or GasAccumulator
        If Up_Pipe = 0 And Down_Pipe > 0 Then
            Up_Pipe = Down_Pipe
            nSecUp = nSecDown
        End If
    End Sub

    Private Sub DippingTubeCalc(ByRef jct As Integer, ByRef CurrentTime As Single)
        'Calculates Surge or Gas Pressure
        '
        'Surge Tank calculations

        With JctObj(jct).JSurgeTank
            ' The level, gas pressure and outflow are saved so that one model's step can be undone
            ' if it moves the level across the tube bottom.
            .InitialLiquidHeight = .LiquidHeightFt
            .InitialPressure = .PressureGas
            .InitialOutFlow = .FlowRateOut
            ' A level exactly at the tube bottom is treated as a surge tank first, with the gas
            ' pressure set to the surface pressure.
            If .LiquidHeightFt <= .DippingTubeBottomFt Then
                .PressureGas = .SurfacePressureSolver
                Call SurgeTankCalc(jct, CurrentTime)
                ' If the surge-tank step lifts the level above the tube bottom, the saved state is
                ' restored and the step is redone as a gas accumulator. The second model's result
                ' is kept without another check.
                If .LiquidHeightFt > .DippingTubeBottomFt Then
                    .LiquidHeightFt = .InitialLiquidHeight
                    .PressureGas = .InitialPressure
                    .FlowRateOut = .InitialOutFlow
                    Call GasAccumulatorCalc(jct, CurrentTime)
                End If
            Else
                Call GasAccumulatorCalc(jct, CurrentTime)
                ' This is the reverse switch. Restoring the gas pressure and then overwriting it
                ' with the surface pressure leaves the surge-tank pressure in place.
                If .LiquidHeightFt < .DippingTubeBottomFt Then
                    .LiquidHeightFt = .InitialLiquidHeight
                    .PressureGas = .InitialPressure
                    .FlowRateOut = .InitialOutFlow
                    .PressureGas = .SurfacePressureSolver
                    Call SurgeTankCalc(jct, CurrentTime)
                End If
            End If
        End With
    End Sub

    Private Function CvFromParameter(ByRef ParamVal As Single, ByRef ParamType As Integer, ByRef jct As Integer) As Single
        'Calculates Cv based on valve coefficient value type.
        '
        Select Case ParamType
            ' Cv passes through only for junction types 8, 9, 10 and 21; for any other type the
            ' function returns its default of 0.
            Case 0                 'Cv
                Select Case JctObj(jct).JctType
                    Case 8, 9, 10, 21 ' Flow control, PR, and 3way mixing
                        CvFromParameter = ParamVal
                End Select
            Case 7                 'Kv
                ' A negative Kv is returned unchanged, without conversion.
                If ParamVal < 0 Then
                    CvFromParameter = ParamVal
                Else
                    CvFromParameter = Units_Mod.Kv_To_Cv(ParamVal)
                End If
            Case 1                 'K
                Dim PipeForArea As Integer
                PipeForArea = Solver3.GetPipeIndexForArea(jct)
                ' A negative K gives 0 and a zero K gives -1; a positive K is converted using the
                ' area pipe's reduced diameter.
                If ParamVal < 0 Then
                    CvFromParameter = 0
                    Exit Function
                End If


                If ParamVal = 0 Then
                    CvFromParameter = -1 '  UseSteadyCVThreshold
                    Exit Function
                End If

                ' Use common routine of conversion.
                CvFromParameter = Solver3.Cv_From_K_Fathom(PipeForArea, ParamVal, diaChangeEnum.diaSolverReduced)

            ' These parameter types, like any type not listed, have no body and return 0.
            Case 2                 'Head Loss
            Case 3                'Loss Magnitude
            Case 5                'Minimux Opening
            Case 8                'Mixing Fraction
        End Select
    End Function


End Module
