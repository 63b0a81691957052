Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolverTransient_Mod
#Region " Specific valve vapor formation "
    Private Sub ValveVaporCalculations(ByRef jct As Integer, ByRef Cv As Single, ByRef Up_Pipe As Integer, ByRef Down_Pipe As Integer,
                                       ByRef cp As Double, ByRef CM As Double, ByRef BP As Double, ByRef BM As Double)

        Dim QJA As Double
        Dim dupstreamP, ddownstreamP As Boolean
        Dim VaporUp, VaporDn As Boolean
        Dim uaa, QJJ As Long
        Dim JRHO As Single
        Dim VVTotal As Single
        Dim JPSECA, JPSECB As Double
        Dim JPSECAA, JPSECBB As Double


        ' jct is the set of indices for the open valve solution candidates (various modes)
        ' this subroutine checks to see whether we are approaching a condition where cavitation will occur - but for transient solver
        ' If we are, then some density calcs (SumVol) will be done on the upper most pipe segment in the candidate Up_Pipe pipe, with results put in the top node of Down_Pipe
        VaporUp = False
        VaporDn = False

        JRHO = JctObj(jct).rho
        ' uaa is the up pipe's NSections, so the up pipe is worked at that section. QJJ stays 0,
        ' so the down pipe is always worked at section 0.
        uaa = PipeObj(Up_Pipe).NSections
        QJJ = 0
        ' cp, CM, BP and BM are only read, through these copies. No ByRef argument is assigned in
        ' this routine.
        JPSECA = cp
        JPSECB = CM
        JPSECAA = BP
        JPSECBB = BM
        VaporUp = False
        VaporDn = False

        ' Without vapor at the junction, the pressure test decides. With vapor,
        ' ActiveCavitationModel chooses between DGCM and the original model.
        If Not VaporExistsAtJct(jct, 0, False) Then

            ' The case where we do not have vapor at the jct
            ' This is the normal state of the system
            If Not PressureLowerThanVaporPresAtJct(jct, 0) Then
                ' This is the case where the pressure is a decent amount above vapor pressure -- and where no vapor exists
                If Up_Pipe <> 0 Then
                    ' -1 keeps the section below the "> 0" test used to detect existing vapor on
                    ' the old volume.
                    PipeObj(Up_Pipe).VVSecNew(uaa) = -1
                End If
                If Down_Pipe <> 0 Then
                    PipeObj(Down_Pipe).VVSecNew(QJJ) = -1
                End If
                ' and leave everything as it is

            Else
                ' The case where we are getting close to vapor pressure, and thus need to ensure some things are set to not cavitate
                ' To begin, lets assume no vapor
                VaporUp = False
                VaporDn = False

                ' grab the static pressure at the top of uppipe
                If GetStaticPressure(Up_Pipe, uaa, PipeObj(Up_Pipe).vp(1), False) < PipeObj(Up_Pipe).vp(1) Then
                    VaporUp = True
                End If

                ' if it is an actual junction, then do it for the down pipe
                If Down_Pipe <> 0 Then
                    If GetStaticPressure(Down_Pipe, QJJ, PipeObj(Down_Pipe).vp(1), False) < PipeObj(Down_Pipe).vp(1) Then
                        VaporDn = True
                    End If
                End If

                ' do the specific valve related stuff
                If VaporUp And VaporDn Then
                    ' Trying to flow vapor through a valve in both directions seems to be a paradox designed to baffle computers
                    QJA = 0
                ElseIf VaporUp Then ' flow only in down direction --- Will have trouble getting less than vapor pressure due to naturea
                    ' A flagged side has its pressure term replaced by .vp(1) and its matching
                    ' coefficient by 0. When both sides are flagged, QJA is forced to 0 because no
                    ' flow is defined.
                    QJA = ValveFlowCalc(PipeObj(Up_Pipe).vp(1), JPSECB, 0, JPSECBB, Cv, JctObj(jct).rho, DP_JctHydro(jct))

                ElseIf VaporDn Then ' flow only in up direction
                    QJA = ValveFlowCalc(JPSECA, PipeObj(Down_Pipe).vp(1), JPSECAA, 0, Cv, JctObj(jct).rho, DP_JctHydro(jct))
                Else  ' just a normal simple case wtihout  vapor
                    QJA = ValveFlowCalc(JPSECA, JPSECB, JPSECAA, JPSECBB, Cv, JctObj(jct).rho, DP_JctHydro(jct))
                End If

                ' with a valve, the flow in the up pipe will be the negative of the flows in the down pipe
                ' here calculating new flows and densities in top sections of pipes
                If GetStaticPressure(Up_Pipe, uaa, PipeObj(Up_Pipe).vp(1), False) < PipeObj(Up_Pipe).vp(1) Then
                    ' then it is cavitating in the Up_Pipe
                    With PipeObj(Up_Pipe)
                        ' First make the valve flow good on both sides - up pipe gets down QJA, and down pipe gets the up flow.
                        .FlowDnSecNew(uaa) = QJA
                        .FlowUpSecNew(uaa) = MP(.vp(1), Up_Pipe, uaa, True, 0)
                        .PStagSecNew(uaa) = GetStagnationPressure(.vp(1), Up_Pipe, uaa)

                        ' now do the density calc on the upper pipe
                        .VVSecNew(uaa) = 0.5 * DeltaTime * SumVol(.FlowUpSecOld(uaa), .FlowUpSecNew(uaa), .FlowDnSecOld(uaa), .FlowDnSecNew(uaa), JRHO)

                    End With
                End If  ' vapor in the up direction

                ' if it is an actual junction, then work the down pipe
                If Down_Pipe <> 0 Then
                    ' with a valve, the flow in the up pipe will be the negative of the flows in the down pipe
                    ' here calculating new flows and densities in top sections of pipes
                    If GetStaticPressure(Down_Pipe, QJJ, PipeObj(Down_Pipe).vp(1), False) < PipeObj(Down_Pipe).vp(1) Then
                        ' then it is cavitating in the Down_Pipe
                        With PipeObj(Down_Pipe)
                            .FlowUpSecNew(QJJ) = QJA
                            .FlowDnSecNew(QJJ) = MM(.vp(1), Down_Pipe, QJJ, True, 0)
                            .PStagSecNew(QJJ) = GetStagnationPressure(.vp(1), Down_Pipe, QJJ)

                            ' now do the density calc on the upper pipe
                            .VVSecNew(QJJ) = 0.5 * DeltaTime * SumVol(.FlowUpSecOld(QJJ), .FlowUpSecNew(QJJ), .FlowDnSecOld(QJJ), .FlowDnSecNew(QJJ), JRHO)

                        End With
                        ' we already flowed one in the other direction above, do not do it here as well
                        ' So take care of the rest of the Down_Pipe straight away
                        With PipeObj(Up_Pipe)
                            ' This runs only inside the down-side cavitation branch. If the up
                            ' side is also flagged, its values set above are left alone.
                            If Not VaporUp Then
                                .PStagSecNew(uaa) = PP(QJA, Up_Pipe, uaa)
                                .FlowUpSecNew(uaa) = QJA
                            End If
                        End With
                    End If
                End If  ' down pipe exists
            End If

            VVTotal = 0
            ' When both sides are flagged, QJA is 0 and the two new volumes are pooled and split
            ' evenly. For example, 0.004 and 0.002 become 0.003 each.
            If Down_Pipe <> 0 And Cv <> 0 Then
                If VaporUp And VaporDn Then
                    ' Since both are cavitiating make the density and volume velocities the same
                    ' Need to take volume per unit mass and use the mass to get it right, but lets just do something right now
                    VVTotal = (PipeObj(Up_Pipe).VVSecNew(uaa) + PipeObj(Down_Pipe).VVSecNew(QJJ))
                    PipeObj(Up_Pipe).VVSecNew(uaa) = VVTotal / 2
                    PipeObj(Down_Pipe).VVSecNew(QJJ) = VVTotal / 2
                End If
            End If

        Else
            ' The case where we have vapor at the jct

            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then ' Vapor exists at this location
                ' Assume vapor in both directions
                VaporDn = False
                VaporUp = False

                ' grab the static pressure at the top of uppipe
                If GetStaticPressure(Up_Pipe, uaa, PipeObj(Up_Pipe).vp(1), False) < PipeObj(Up_Pipe).vp(1) Then
                    VaporUp = True
                    ' In DGCM, a side below .vp(1) gets its outward flow and stagnation pressure
                    ' from .vp(1) before the valve flow is chosen.
                    PipeObj(Up_Pipe).FlowUpSecNew(uaa) = MP(PipeObj(Up_Pipe).vp(1), Up_Pipe, uaa, True, 0)
                    PipeObj(Up_Pipe).PStagSecNew(uaa) = GetStagnationPressure(PipeObj(Up_Pipe).vp(1), Up_Pipe, uaa)
                End If
                ' if it is an actual junction, then do it for the down pipe
                If Down_Pipe <> 0 Then
                    If GetStaticPressure(Down_Pipe, QJJ, PipeObj(Down_Pipe).vp(1), False) < PipeObj(Down_Pipe).vp(1) Then
                        VaporDn = True
                        PipeObj(Down_Pipe).FlowDnSecNew(QJJ) = MM(PipeObj(Down_Pipe).vp(1), Down_Pipe, QJJ, True, 0)
                        PipeObj(Down_Pipe).PStagSecNew(QJJ) = GetStagnationPressure(PipeObj(Down_Pipe).vp(1), Down_Pipe, QJJ)
                    End If
                End If

                ' do the specific valve related stuff
                If VaporUp And VaporDn Then
                    ' Trying to flow vapor through a valve in both directions seems to be a paradox designed to baffle computers
                    QJA = 0
                ElseIf VaporUp Then ' flow only in down direction --- Will have trouble getting less than vapor pressure due to naturea
                    QJA = ValveFlowCalc(PipeObj(Up_Pipe).vp(1), JPSECB, 0, JPSECBB, Cv, JctObj(jct).rho, DP_JctHydro(jct))

                ElseIf VaporDn Then ' flow only in up direction
                    QJA = ValveFlowCalc(JPSECA, PipeObj(Down_Pipe).vp(1), JPSECAA, 0, Cv, JctObj(jct).rho, DP_JctHydro(jct))
                Else  ' just a normal simple case
                    QJA = ValveFlowCalc(JPSECA, JPSECB, JPSECAA, JPSECBB, Cv, JctObj(jct).rho, DP_JctHydro(jct))
                End If

                ' with a valve, the flow in the up pipe will be the negative of the flows in the down pipe
                ' here calculating new flows and densities in top sections of pipes
                PipeObj(Up_Pipe).FlowDnSecNew(uaa) = QJA
                If (Down_Pipe <> 0) Then
                    PipeObj(Down_Pipe).FlowUpSecNew(QJJ) = QJA
                End If
                ' calculate new density velocities using old and new flows and densities
                With PipeObj(Up_Pipe)
                    ' calculate new density velocities using old and new flows and densities
                    .VVSecNew(uaa) = .VVSecOld(uaa, True) + DeltaTime / 2 * (PSI * (.FlowDnSecNew(uaa) - .FlowUpSecNew(uaa)) / .rho + (1 - PSI) * (.FlowDnSecOld(uaa) - .FlowUpSecOld(uaa)) / .rho)
                    If .VVSecNew(uaa) <= 0 Then
                        ' A volume that is not positive is replaced by RTM over this pressure
                        ' expression. The result is only positive while the denominator is
                        ' positive.
                        .VVSecNew(uaa) = .RTM(uaa) / (.PStagSecNew(uaa) - .ZSec(uaa) * .rho / 144 - (.vp(1) - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(uaa), 0)))
                    End If
                End With
                ' if it is an actual junction, then work the down pipe
                If Down_Pipe <> 0 Then
                    ' calculate new density velocities using old and new flows and densities
                    With PipeObj(Down_Pipe)
                        ' calculate new density velocities using old and new flows and densities
                        .VVSecNew(QJJ) = .VVSecOld(QJJ, True) + DeltaTime / 2 * (PSI * (.FlowDnSecNew(QJJ) - .FlowUpSecNew(QJJ)) / .rho + (1 - PSI) * (.FlowDnSecOld(QJJ) - .FlowUpSecOld(QJJ)) / .rho)
                        If .VVSecNew(QJJ) <= 0 Then
                            .VVSecNew(QJJ) = .RTM(QJJ) / (.PStagSecNew(QJJ) - .ZSec(QJJ) * .rho / 144 - (.vp(1) - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(QJJ), 0)))
                        End If
                    End With
                End If  ' down pipe exists

                VVTotal = 0
                ' In the DGCM branch, as in the other two branches, pooling requires Cv to
                ' be nonzero.
                If Down_Pipe <> 0 And Cv <> 0 Then
                    If VaporUp And VaporDn Then
                        ' Since both are cavitiating make the density and volume velocities the same
                        ' Need to take volume per unit mass and use the mass to get it right, but lets just do something right now
                        VVTotal = (PipeObj(Up_Pipe).VVSecNew(uaa) + PipeObj(Down_Pipe).VVSecNew(QJJ))
                        PipeObj(Up_Pipe).VVSecNew(uaa) = VVTotal / 2
                        PipeObj(Down_Pipe).VVSecNew(QJJ) = VVTotal / 2
                    End If
                End If

            Else
                ' The case of vapor with original method

                ' See if there is no volume around or flows in adjacent pipes
                VaporUp = False
                VaporDn = False

                dupstreamP = False
                ddownstreamP = False

                ' look in the up direction (in up pipe) at top of up pipe
                VaporUp = (PipeObj(Up_Pipe).VVSecOld(uaa, False) > 0)

                VaporDn = False
                ' look in the down direction (in down pipe) 
                If Down_Pipe <> 0 Then VaporDn = (PipeObj(Down_Pipe).VVSecOld(QJJ, False) > 0)

                ' In this case there is no flow into the junction other than what went out, 
                ' so there is not pressure to recreate upstream or downstream.

                ' check up pipe pressure
                If GetStaticPressure(Up_Pipe, uaa, PipeObj(Up_Pipe).vp(1), False) < PipeObj(Up_Pipe).vp(1) And (Not VaporUp) Then
                    ' VB And does not short-circuit, so GetStaticPressure runs even when VaporUp
                    ' is already true.
                    dupstreamP = True
                End If

                ' if it is an actual junction, then check it for the down pipe
                If Down_Pipe <> 0 Then
                    If GetStaticPressure(Down_Pipe, QJJ, PipeObj(Down_Pipe).vp(1), False) < PipeObj(Down_Pipe).vp(1) And Not VaporDn Then
                        ddownstreamP = True
                    End If
                End If

                ' do the specific valve related stuff
                With PipeObj(Up_Pipe)
                    If VaporUp Or dupstreamP Then
                        .FlowUpSecNew(uaa) = MP(.vp(1), Up_Pipe, uaa, True, 0)
                        .PStagSecNew(uaa) = GetStagnationPressure(.vp(1), Up_Pipe, uaa)
                        ' We set the actual junction pressure and hence velocity after the valve calcs
                    End If
                End With
                ' if it is an actual junction, then work the down pipe
                If Down_Pipe <> 0 Then
                    With PipeObj(Down_Pipe)

                        If VaporDn Or ddownstreamP Then
                            .FlowDnSecNew(QJJ) = MM(.vp(1), Down_Pipe, QJJ, True, 0)
                            .PStagSecNew(QJJ) = GetStagnationPressure(.vp(1), Down_Pipe, QJJ)
                        End If
                    End With
                End If  ' down pipe exists

                ' The condition for vapor existing is for it to be in both directions
                If (VaporUp Or dupstreamP) And (VaporDn Or ddownstreamP) Then
                    ' Trying to flow vapor through a valve in both directions seems to be a paradox designed to baffle computers
                    QJA = 0

                ElseIf VaporUp Or dupstreamP Then ' flow only in down direction --- Will have trouble getting less than vapor pressure due to nature
                    QJA = ValveFlowCalc(PipeObj(Up_Pipe).vp(1), JPSECB, 0, JPSECBB, Cv, JctObj(jct).rho, DP_JctHydro(jct))
                    If Down_Pipe <> 0 Then
                        ' With only the up side flagged, the down pipe takes QJA and a stagnation
                        ' pressure from PM. The up pipe's downstream flow gets QJA just after this
                        ' chain.
                        PipeObj(Down_Pipe).PStagSecNew(QJJ) = PM(QJA, Down_Pipe, QJJ)
                        PipeObj(Down_Pipe).FlowDnSecNew(QJJ) = QJA
                    End If
                ElseIf VaporDn Or ddownstreamP Then ' flow only in up direction
                    QJA = ValveFlowCalc(JPSECA, PipeObj(Down_Pipe).vp(1), JPSECAA, 0, Cv, JctObj(jct).rho, DP_JctHydro(jct))

                    ' with a valve, the flow in the up pipe will be the negative of the flows in the down pipe
                    ' into the up pipe will be same as flow in down pipe (note the negative goes in in the molc call)
                    PipeObj(Up_Pipe).PStagSecNew(uaa) = PP(QJA, Up_Pipe, uaa)
                    PipeObj(Up_Pipe).FlowUpSecNew(uaa) = QJA
                Else  ' just a normal simple case
                    QJA = ValveFlowCalc(JPSECA, JPSECB, JPSECAA, JPSECBB, Cv, JctObj(jct).rho, DP_JctHydro(jct))
                End If

                ' Every case of the original model ends with QJA on both valve-facing flows before
                ' the volume update reads them.
                PipeObj(Up_Pipe).FlowDnSecNew(uaa) = QJA
                If (Down_Pipe <> 0) Then PipeObj(Down_Pipe).FlowUpSecNew(QJJ) = QJA
                ' calculate new density velocities using old and new flows and densities
                With PipeObj(Up_Pipe)
                    ' If it is transient the volume stuff is handled in the Den_volc
                    ' sub trans, second set of equations...
                    If VaporUp Or dupstreamP Then
                        ' Here the old volume is carried forward and this step's half-step flow
                        ' sum is added to it.
                        .VVSecNew(uaa) = .VVSecOld(uaa, True) + 0.5 * DeltaTime * SumVol(.FlowUpSecOld(uaa), .FlowUpSecNew(uaa), .FlowDnSecOld(uaa), .FlowDnSecNew(uaa), JRHO)
                    End If
                End With
                If Down_Pipe <> 0 Then
                    With PipeObj(Down_Pipe)
                        If VaporDn Or ddownstreamP Then
                            .VVSecNew(QJJ) = .VVSecOld(QJJ, True) + 0.5 * DeltaTime * SumVol(.FlowUpSecOld(QJJ), .FlowUpSecNew(QJJ), .FlowDnSecOld(QJJ), .FlowDnSecNew(QJJ), JRHO)
                        End If
                    End With
                End If

                VVTotal = 0
                If Down_Pipe <> 0 And Cv <> 0 Then
                    If (VaporUp Or dupstreamP) And (VaporDn Or ddownstreamP) Then
                        ' Since both are cavitiating make the density and volume velocities the same
                        ' Need to take volume per unit mass and use the mass to get it right, but lets just do something right now
                        VVTotal = PipeObj(Up_Pipe).VVSecNew(uaa) + PipeObj(Down_Pipe).VVSecNew(QJJ)
                        PipeObj(Up_Pipe).VVSecNew(uaa) = VVTotal / 2
                        PipeObj(Down_Pipe).VVSecNew(QJJ) = VVTotal / 2
                    End If
                End If

                ' If the pressure in a direction has gone "negative" then fix it
                ' For that direction here
                Dim JCKVD, JCKVU As Boolean
                JCKVU = False
                JCKVD = False

                With PipeObj(Up_Pipe)
                    ' Only sides that already held volume (VaporUp) are reset to -1 and force a
                    ' recompute. A side flagged only by dupstreamP keeps its new volume even if it
                    ' is not positive.
                    If (.VVSecNew(uaa) <= 0 And VaporUp) Then
                        ' The case where the vapor went negative
                        JCKVU = True
                        .VVSecNew(uaa) = -1
                    End If
                End With
                If Down_Pipe <> 0 Then
                    With PipeObj(Down_Pipe)
                        If (.VVSecNew(QJJ) <= 0 And VaporDn) Then
                            JCKVD = True
                            .VVSecNew(QJJ) = -1
                        End If
                    End With
                End If

                ' If one of the directions went into negative (finite) volume, or went vapor or was an existing vapor condition ...
                ' Then recalculate the acutal valve flow so it compensates (otherwise you can have a fantasy solution with
                If JCKVD Or JCKVU Then
                    ' With a collapsed side, the flow is recomputed from the unmodified pressure
                    ' terms of both sides. This replaces the one-sided or zero QJA chosen above,
                    ' and the same value is written to both flows of each collapsed section.
                    QJA = ValveFlowCalc(JPSECA, JPSECB, JPSECAA, JPSECBB, Cv, JctObj(jct).rho, DP_JctHydro(jct))

                    If JCKVU Then
                        With PipeObj(Up_Pipe)

                            .FlowDnSecNew(uaa) = QJA
                            .FlowUpSecNew(uaa) = QJA
                            .PStagSecNew(uaa) = PP(QJA, Up_Pipe, uaa)
                            ' If the static pressure is still below .vp(1) after PP, the
                            ' stagnation pressure is taken from .vp(1) instead.
                            If GetStaticPressure(Up_Pipe, uaa, PipeObj(Up_Pipe).vp(1), False) < PipeObj(Up_Pipe).vp(1) Then
                                .PStagSecNew(uaa) = GetStagnationPressure(.vp(1), Up_Pipe, uaa)
                            End If
                        End With
                    End If

                    If Down_Pipe <> 0 And JCKVD Then
                        With PipeObj(Down_Pipe)
                            .FlowDnSecNew(QJJ) = QJA
                            .FlowUpSecNew(QJJ) = QJA
                            .PStagSecNew(QJJ) = PM(QJA, Down_Pipe, QJJ)
                            If GetStaticPressure(Down_Pipe, QJJ, PipeObj(Down_Pipe).vp(1), False) < PipeObj(Down_Pipe).vp(1) Then
                                .PStagSecNew(QJJ) = GetStagnationPressure(.vp(1), Down_Pipe, QJJ)

                                ' temporary - let pressures redetermine themselves
                                QJA = MP(PipeObj(Up_Pipe).PStagSecNew(uaa), Up_Pipe, uaa, False, 0)
                                .FlowUpSecNew(QJJ) = QJA
                                .FlowDnSecNew(QJJ) = MM(.PStagSecNew(QJJ), Down_Pipe, QJJ, False, 0)

                                ' let the simulation figure out the density so it does not go non-physical

                                .VVSecNew(QJJ) = 0.001 / 1000000

                            End If
                        End With
                        ' if not doing a calculation of the cavitiating direction
                        If Not VaporUp And Not dupstreamP Then
                            With PipeObj(Up_Pipe)
                                .FlowUpSecNew(uaa) = QJA
                                .FlowDnSecNew(uaa) = QJA
                                .PStagSecNew(uaa) = PP(QJA, Up_Pipe, uaa)
                            End With
                        End If
                    End If
                End If
            End If
        End If

    End Sub
#End Region
End Module
