' Makes a pipe end at a junction behave as if the pipe carried on without end. It does this by
' extrapolating pressure and flow from the sections next to that end and using the result as the
' far side of the end section's characteristic solve. InfinitePipeCalc_New keeps staggered time
' histories (X1, X2, X3) on the junction object. It fills them over steps 0 to 2, and from step 3
' on it extrapolates quadratically and solves the end section. InfinitePipeCalc does the same job
' with the TMinus fields of the flow-known or pressure-known junction data. It solves with the
' value extrapolated on its previous call, then extrapolates and stores the value for the next
' call. Both set InfinitePipeCavitationReached through PressureLowerThanVaporPresAtJct.
Option Strict Off
Option Explicit On

Imports EGIS.ShapeFileLib
Imports System.Math
Imports System.Windows.Forms

Partial Module SolverTransient_Mod
	

    ''' <summary>
    ''' Must be called once per step with CurrentStep rising from 0, because steps 0, 1 and 2 each
    ''' fill a different slot of the history arrays that later steps read.
    ''' </summary>
    Private Sub InfinitePipeCalc_New(ByRef jct As Integer, ByRef CurrentStep As Integer)

        ' Only the first pipe listed on the junction is treated; any other pipes at the junction
        ' are not touched here.
        Dim pipe = JctObj(jct).PipeIndex(1)

        ' Pipe section at the junction end and its direction relative to the junction
        Dim Section As Integer = CInt(GetPipeSectionAtEnd(jct, pipe, -1))
        ' For an end at Section > 0, -Section is negative, so Direction is +1; Section - Direction
        ' and Section - 2 * Direction are then Section - 1 and Section - 2, the two sections next
        ' in from the junction.
        Dim Direction As Integer = -CommonNumbers.Sign(-Section, True)

        ' Perform checks for inputs
        If PipeObj(pipe).NSections < 2 Then
            If CurrentStep = 0 Then
                ShowMessage("The Infinite Pipe Transient Special Condition used at Junction " & JctObj(jct).Number & " requires at least two sections in the connected pipe. Please increase the number of sections in the controlling pipe to two or more.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
            TransientSolverError = SolverErrorEnum.TRANSIENT_INPUT_ERROR
            Exit Sub
        End If
        ' DGCM is refused here on every step, so the solver never reaches this method's DGCM
        ' branches below.
        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
            If CurrentStep = 0 Then
                ShowMessage("The Infinite Pipe Transient Special Condition used at Junction " & JctObj(jct).Number & " cannot be used when the active cavitation model is DGCM. " &
                    "Please select DVCM or disable cavitation modeling in the Transient Control Window.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
            TransientSolverError = SolverErrorEnum.TRANSIENT_INPUT_ERROR
            Exit Sub
        End If

        ' Calculate pressure gradient conditions
        Dim PGrad1 As Double
        ' These elevation terms, built from dz and HToP, are added to the three sampled pressures.
        ' At an end with Section > 0, PGrad3 is zero and the other two add the dz of the sections
        ' in between. At Section 0, PGrad1 is zero instead. The junction-end pressure is later
        ' recovered by removing PGrad1.
        Dim PGrad2 As Double
        Dim PGrad3 As Double
        With PipeObj(pipe)
            If Section > 0 Then
                PGrad1 = (-(.dz(Section) + .dz(Section - 1))) * .HToP
                PGrad2 = (-(.dz(Section - 1))) * .HToP
                PGrad3 = 0.0#
            Else
                PGrad1 = 0.0#
                PGrad2 = (-(.dz(Section + 1))) * .HToP
                PGrad3 = (-(.dz(Section + 1) + .dz(Section + 2))) * .HToP
            End If
        End With 'pipe_cls

        Dim PressureInfinity As Double
        Dim FlowInfinity As Double

        With JctObj(jct)
            ' A negative step leaves after the checks and gradients, with nothing read or stored.
            If CurrentStep < 0 Then Exit Sub

            ' Step 0 stores only the section two in; X3(0) becomes the oldest point of the first
            ' extrapolation diagonal.
            If CurrentStep = 0 Then

                .X3_Pressure(0) = (PipeObj(pipe).PStagSecOld(Section - 2 * Direction)) + PGrad3
                ' Section flow is taken as the mean of the upstream and downstream flows stored
                ' for that section.
                .X3_Flow(0) = Avg_D((PipeObj(pipe).FlowUpSecOld(Section - 2 * Direction)), (PipeObj(pipe).FlowDnSecOld(Section - 2 * Direction)))

            ElseIf CurrentStep = 1 Then

                ' In animation play mode, step 1 also rewrites X3(0) from the current old values,
                ' overwriting what step 0 stored.
                If FORMGraph.AnimationMode = AnimationModeEnum.AnimationModePlay Then
                    .X3_Pressure(0) = (PipeObj(pipe).PStagSecOld(Section - 2 * Direction)) + PGrad3
                    .X3_Flow(0) = Avg_D((PipeObj(pipe).FlowUpSecOld(Section - 2 * Direction)), (PipeObj(pipe).FlowDnSecOld(Section - 2 * Direction)))
                End If

                ' Step 1 fills X2(0), one section in, and X3(1), two sections in, for the same
                ' time.
                .X2_Pressure(0) = (PipeObj(pipe).PStagSecOld(Section - 1 * Direction)) + PGrad2
                .X3_Pressure(1) = (PipeObj(pipe).PStagSecOld(Section - 2 * Direction)) + PGrad3
                .X2_Flow(0) = Avg_D((PipeObj(pipe).FlowUpSecOld(Section - 1 * Direction)), (PipeObj(pipe).FlowDnSecOld(Section - 1 * Direction)))
                .X3_Flow(1) = Avg_D((PipeObj(pipe).FlowUpSecOld(Section - 2 * Direction)), (PipeObj(pipe).FlowDnSecOld(Section - 2 * Direction)))

            ElseIf CurrentStep = 2 Then

                ' Step 2 fills X1(0) at the junction section. X1(0), X2(0) and X3(0) now lie on a
                ' diagonal: the junction section at step 2, one section in at step 1, two sections
                ' in at step 0.
                .X1_Pressure(0) = (PipeObj(pipe).PStagSecOld(Section)) + PGrad1
                .X2_Pressure(1) = (PipeObj(pipe).PStagSecOld(Section - 1 * Direction)) + PGrad2
                .X3_Pressure(2) = (PipeObj(pipe).PStagSecOld(Section - 2 * Direction)) + PGrad3
                .X1_Flow(0) = Avg_D((PipeObj(pipe).FlowUpSecOld(Section)), (PipeObj(pipe).FlowDnSecOld(Section)))
                .X2_Flow(1) = Avg_D((PipeObj(pipe).FlowUpSecOld(Section - 1 * Direction)), (PipeObj(pipe).FlowDnSecOld(Section - 1 * Direction)))
                .X3_Flow(2) = Avg_D((PipeObj(pipe).FlowUpSecOld(Section - 2 * Direction)), (PipeObj(pipe).FlowDnSecOld(Section - 2 * Direction)))
                ' Linear extrapolation of the local conditions
                .PressureLocalPrevious = 2.0# * .X1_Pressure(0) - .X2_Pressure(1)
                ' The pressure line above extrapolates linearly one section past the end at the
                ' same time; for X1 = 10 and X2 = 12 it gives 8. Flow is taken from the junction
                ' section as it is. Both seed the Brunone blend on step 3.
                .FlowLocalPrevious = .X1_Flow(0)

            ElseIf CurrentStep > 2 Then

                ' Carry the above calculations forward
                .X1_Pressure(1) = (PipeObj(pipe).PStagSecOld(Section)) + PGrad1
                ' New values go one slot above the ones read this step (X1(1), X2(2), X3(3)), so
                ' the cascade below moves them onto the next diagonal.
                .X2_Pressure(2) = (PipeObj(pipe).PStagSecOld(Section - 1 * Direction)) + PGrad2
                .X3_Pressure(3) = (PipeObj(pipe).PStagSecOld(Section - 2 * Direction)) + PGrad3
                .X1_Flow(1) = Avg_D((PipeObj(pipe).FlowUpSecOld(Section)), (PipeObj(pipe).FlowDnSecOld(Section)))
                .X2_Flow(2) = Avg_D((PipeObj(pipe).FlowUpSecOld(Section - 1 * Direction)), (PipeObj(pipe).FlowDnSecOld(Section - 1 * Direction)))
                .X3_Flow(3) = Avg_D((PipeObj(pipe).FlowUpSecOld(Section - 2 * Direction)), (PipeObj(pipe).FlowDnSecOld(Section - 2 * Direction)))

                ' Quadratic extrapolation to current step
                PressureInfinity = 3.0# * .X1_Pressure(0) - 3.0# * .X2_Pressure(0) + .X3_Pressure(0)
                ' The formula fits a quadratic through points one, two and three sections in and
                ' evaluates it one section beyond, e.g. X1 = 10, X2 = 12, X3 = 15 gives 30 - 36 +
                ' 15 = 9. The samples are the junction section from one step back, the next
                ' section from two steps back and the third from three steps back.
                FlowInfinity = 3.0# * .X1_Flow(0) - 3.0# * .X2_Flow(0) + .X3_Flow(0)

                ' Cascade
                Dim i As Integer = 1
                ' Each slot i - 1 takes slot i for i = 1 to 3, so the arrays need indices 0 to 3.
                ' Slot 3 keeps its value, and only X3(3) is written again each step.
                Do
                    .X1_Pressure(i - 1) = .X1_Pressure(i)
                    .X1_Flow(i - 1) = .X1_Flow(i)
                    .X2_Pressure(i - 1) = .X2_Pressure(i)
                    .X2_Flow(i - 1) = .X2_Flow(i)
                    .X3_Pressure(i - 1) = .X3_Pressure(i)
                    .X3_Flow(i - 1) = .X3_Flow(i)
                    i = i + 1
                Loop Until i > 3

                ' Define the infinite pipe conditions based on the saved data
                With PipeObj(pipe)
                    ' At an end with Section > 0, the C+ coefficients come from the pipe's own cp
                    ' and BP at that section, and the C- coefficients are built from the
                    ' extrapolated point beyond the end.
                    If Section > 0 Then

                        Dim CP As Double
                        Dim CM As Double
                        Dim BP As Double
                        Dim BM As Double

                        ' With Brunone friction, kBrunoneCalc gives a factor that either stiffens
                        ' BSolver or blends the extrapolated values with last step's saved ones,
                        ' depending on the sign test below.
                        If PipeObj(pipe).PipeTransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then

                            Dim Kaveinv = .kBrunoneCalc(FlowInfinity, .PipeIndex)

                            ' The test is positive when FlowInfinity lies further from zero than
                            ' the old flow, on the same side; e.g. old 2 and infinity 3 give
                            ' (1)(2) > 0, so the blend is used. Old 2 and infinity 1 give a
                            ' negative product, so the scaled-B form is used.
                            If (FlowInfinity - .FlowUpSecOld(Section)) * .FlowUpSecOld(Section) > 0.0# Then

                                ' Ktau and Ptau blend the extrapolated values with those saved on
                                ' the previous step, weighted by Kaveinv. With Kaveinv = 0 they equal
                                ' FlowInfinity and PressureInfinity.
                                Dim Ktau = FlowInfinity - Kaveinv * (FlowInfinity - JctObj(jct).FlowLocalPrevious)
                                Dim Ptau = PressureInfinity - Kaveinv * (PressureInfinity - JctObj(jct).PressureLocalPrevious)
                                CM = Ptau - .BSolver * Ktau - PGrad1
                                BM = .BSolver + .RSec(Section) * Abs(Ktau)

                            Else

                                ' Here BSolver is scaled by (1 + Kaveinv) both in CM and in the
                                ' impedance BM.
                                CM = PressureInfinity - .BSolver * (1 + Kaveinv) * FlowInfinity - PGrad1
                                BM = .BSolver * (1 + Kaveinv) + .RSec(Section) * Abs(FlowInfinity)

                            End If

                        Else

                            ' With no Brunone model, the C- line uses BSolver plus resistance RSec
                            ' times the magnitude of the extrapolated flow, as in a plain interior
                            ' section.
                            CM = PressureInfinity - .BSolver * FlowInfinity - PGrad1
                            BM = .BSolver + .RSec(Section) * Abs(FlowInfinity)

                        End If
                        ' The C+ coefficients are read from the pipe's stored per-section values
                        ' and are not computed here.
                        CP = .cp(Section)
                        BP = .BP(Section)

                        ' Compute new solution
                        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                            InteriorPipeDGCM(pipe, Section, .PStagSecNew(Section), .FlowUpSecNew(Section), .FlowDnSecNew(Section), .VVSecNew(Section), CP, CM, BP, BM)
                        ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                            ' Pressure is written first so that the vapour check below sees this
                            ' step's new value before the flows are set.
                            PipeObj(pipe).PStagSecNew(Section) = InteriorPipePressure(CP, CM, BP, BM, 0)
                            If PressureLowerThanVaporPresAtJct(jct) Then JctObj(jct).SpecificJunctionType.InfinitePipeCavitationReached = True
                            PipeObj(pipe).FlowDnSecNew(Section) = InteriorPipeFlow(CP, CM, BP, BM, 0)
                            ' Without a vapour cavity, the section has a single flow, so the
                            ' upstream and downstream flows are made equal.
                            PipeObj(pipe).FlowUpSecNew(Section) = PipeObj(pipe).FlowDnSecNew(Section)
                        Else
                            PipeObj(pipe).PStagSecNew(Section) = InteriorPipePressure(CP, CM, BP, BM, 0)
                            PipeObj(pipe).FlowDnSecNew(Section) = InteriorPipeFlow(CP, CM, BP, BM, 0)
                            PipeObj(pipe).FlowUpSecNew(Section) = PipeObj(pipe).FlowDnSecNew(Section)
                        End If

                    Else

                        ' At the Section 0 end the roles swap: C- comes from the pipe's CM and BM,
                        ' and C+ is built from the extrapolated point, using RSec(Section + 1).
                        Dim CM As Double
                        Dim BM As Double
                        Dim CP As Double
                        Dim BP As Double

                        If PipeObj(pipe).PipeTransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then

                            Dim Kaveinv = .kBrunoneCalc(FlowInfinity, .PipeIndex)

                            ' The sign test is the reverse of the other end's. A positive product
                            ' picks the scaled-B form and a negative one picks the Ktau/Ptau
                            ' blend.
                            If ((.FlowDnSecOld(Section) - FlowInfinity) * FlowInfinity > 0.0#) Then

                                CP = (PressureInfinity + .BSolver * (1 + Kaveinv) * FlowInfinity)
                                BP = .BSolver * (1 + Kaveinv) + .RSec(Section + 1) * Abs(FlowInfinity)

                            Else

                                Dim Ktau = FlowInfinity - Kaveinv * (FlowInfinity - JctObj(jct).FlowLocalPrevious)
                                Dim Ptau = PressureInfinity - Kaveinv * (PressureInfinity - JctObj(jct).PressureLocalPrevious)
                                CP = (Ptau + .BSolver * Ktau)
                                BP = .BSolver + .RSec(Section + 1) * Abs(Ktau)

                            End If

                        Else

                            ' With no Brunone model, CP is PressureInfinity plus BSolver times
                            ' FlowInfinity. No elevation term is added because PGrad1 is zero at
                            ' this end.
                            CP = (PressureInfinity + .BSolver * FlowInfinity)
                            BP = .BSolver + .RSec(Section + 1) * Abs(FlowInfinity)

                        End If
                        CM = .CM(Section)
                        BM = .BM(Section)

                        ' Compute new solution
                        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                            InteriorPipeDGCM(pipe, Section, .PStagSecNew(Section), .FlowUpSecNew(Section), .FlowDnSecNew(Section), .VVSecNew(Section), CP, CM, BP, BM)
                        ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                            ' Same order as the other end: pressure, then the cavitation flag,
                            ' then the equal flows.
                            PipeObj(pipe).PStagSecNew(Section) = InteriorPipePressure(CP, CM, BP, BM, 0)
                            If PressureLowerThanVaporPresAtJct(jct) Then JctObj(jct).SpecificJunctionType.InfinitePipeCavitationReached = True
                            PipeObj(pipe).FlowDnSecNew(Section) = InteriorPipeFlow(CP, CM, BP, BM, 0)
                            PipeObj(pipe).FlowUpSecNew(Section) = PipeObj(pipe).FlowDnSecNew(Section)
                        Else
                            PipeObj(pipe).PStagSecNew(Section) = InteriorPipePressure(CP, CM, BP, BM, 0)
                            PipeObj(pipe).FlowDnSecNew(Section) = InteriorPipeFlow(CP, CM, BP, BM, 0)
                            PipeObj(pipe).FlowUpSecNew(Section) = PipeObj(pipe).FlowDnSecNew(Section)
                        End If

                    End If
                End With 'pipe_cls

                ' Save this step's extrapolated conditions for the next step
                .PressureLocalPrevious = PressureInfinity
                ' These become the FlowLocalPrevious and PressureLocalPrevious used by the Brunone
                ' blend on the next call.
                .FlowLocalPrevious = FlowInfinity

            End If

        End With 'junction_cls

    End Sub

	''' <summary>
	''' Solves the end section with the PInfTMinus1 and FlowInfTMinus1 stored on the previous call.
	''' It then extrapolates the current old-step values and stores the results for the next call.
	''' The stored history is the only link between steps.
	''' </summary>
	Private Sub InfinitePipeCalc(ByRef jct As Integer)
		
		
        ' DGCM returns error code -998 before any work, so the DGCM block further down is not
        ' reached from here.
        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
            TransientSolverError = CType(-998, SolverErrorEnum)
            Exit Sub
        End If

		Dim CM As Double
		Dim CP As Double
        Dim PressureInfinity As Double
        Dim FlowInfinity As Double
		Dim VVInfinity As Double
        Dim PNSec1Prev As Double
        Dim PNSec2Prev As Double
        Dim FlowNSec1Prev As Double
        Dim FlowNSec2Prev As Double
        Dim VVNSec1Prev As Double
        Dim VVNSec2Prev As Double
		Dim BM As Double
		Dim Pipe As Integer
		Dim Section As Long
        Dim BP As Double
		Dim DGCMDeltaVV As Double
		Dim DGCMDX As Double

		' Only flow-known and pressure-known junctions carry the history fields; for any other
		' junction type every value stays zero.
		Select Case JctObj(jct).JctType
			Case JunctionTypeEnum.JctFlowBoundaryCondition
				With JctObj(jct).JFlowKnown
                    PNSec1Prev = .PNSec1TMinus2
                    PNSec2Prev = .PNSec2TMinus3
                    FlowNSec1Prev = .FlowNSec1TMinus2
                    FlowNSec2Prev = .FlowNSec2TMinus3
                    PressureInfinity = .PInfTMinus1
                    FlowInfinity = .FlowInfTMinus1
                    VVInfinity = .VVInfTMinus1
                    VVNSec1Prev = .VVNSec1TMinus2
                    VVNSec2Prev = .VVNSec2TMinus3
                End With
			Case JunctionTypeEnum.JctPressureBoundaryCondition
				With JctObj(jct).JPresKnown
                    PNSec1Prev = .PNSec1TMinus2
                    PNSec2Prev = .PNSec2TMinus3
                    FlowNSec1Prev = .FlowNSec1TMinus2
                    FlowNSec2Prev = .FlowNSec2TMinus3
                    PressureInfinity = .PInfTMinus1
                    FlowInfinity = .FlowInfTMinus1
                    VVInfinity = .VVInfTMinus1
                    VVNSec1Prev = .VVNSec1TMinus2
                    VVNSec2Prev = .VVNSec2TMinus3
                End With
		End Select

		
		' Pipe comes back signed, so its absolute value is taken for indexing. The end section is
		' set again just below from the sign of PipeIndexSigned(1).
		GetConnectingPipeSectionNums(jct, Pipe, Section, 0, -1)
		Pipe = System.Math.Abs(Pipe)

		With PipeObj(Pipe)
            ' A positive signed index puts the junction at the pipe's last section, NSections;
            ' otherwise it is at section 0.
            If JctObj(jct).PipeIndexSigned(1) > 0 Then
                Section = .NSections
                ' With TV_Simple or TV_Brunone friction, the end section's resistance is
                ' recomputed from the extrapolated flow before it enters BM.
                If .PipeTransientFrictionModel = transientFrictionModelEnum.TV_Simple Or .PipeTransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then .RSec(Section) = .RSecCalc(FlowInfinity, Section, True)
                ' With FlowInfinity zero, both friction terms vanish, so CM becomes
                ' PressureInfinity minus HToP times dz and BM becomes BSolver. The Else branch
                ' gives the same numbers for zero flow.
                If FlowInfinity = 0 Then
                    CP = .cp(Section)
                    CM = PressureInfinity - .BSolver * FlowInfinity - .HToP * .dz(Section) + .RSec(Section) * FlowInfinity * System.Math.Abs(FlowInfinity)
                    BP = .BP(Section)
                    BM = .BSolver
                Else
                    CP = .cp(Section)
                    CM = PressureInfinity - .BSolver * FlowInfinity - .HToP * .dz(Section)
                    BP = .BP(Section)
                    BM = .BSolver + .RSec(Section) * System.Math.Abs(FlowInfinity)
                End If
            Else
                ' At the section 0 end, the extrapolated point supplies C+, and resistance and dz
                ' are taken from section 1, the first reach into the pipe.
                Section = 0
                If .PipeTransientFrictionModel = transientFrictionModelEnum.TV_Simple Or .PipeTransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then .RSec(Section + 1) = .RSecCalc(FlowInfinity, Section, True)
                If FlowInfinity = 0 Then
                    CP = PressureInfinity + .BSolver * FlowInfinity + .HToP * .dz(Section + 1) - .RSec(Section + 1) * FlowInfinity * System.Math.Abs(FlowInfinity)
                    CM = .CM(Section)
                    BP = .BSolver
                    BM = .BM(Section)
                Else
                    CP = PressureInfinity + .BSolver * FlowInfinity + .HToP * .dz(Section + 1)
                    CM = .CM(Section)
                    BP = .BSolver + .RSec(Section + 1) * System.Math.Abs(FlowInfinity)
                    BM = .BM(Section)
                End If
            End If

            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then

                DGCMDeltaVV = .RTM(Section) * BP * BM * .rho / (DeltaTime / 2) / PSI / (BP + BM)
                DGCMDX = (.VVSecOld(Section, True) * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits) * ComponentData.SystemData.Density) / (DeltaTime / 2) / PSI + ((1 - PSI) * (.FlowDnSecOld(Section) - .FlowUpSecOld(Section)) / PSI)
                Dim DGCMPINTERIOR As Double = InteriorPipePressure(CP, CM, BP, BM, 0)
                If DGCMDX < 0 Then DGCMDX = 0.0#
                Dim DGCMB As Double = 0.5 * (.ZSec(Section) * .rho / 144.0# + (.vp(1) - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(Section), 0)) - DGCMPINTERIOR + DGCMDX * BP * BM / (BP + BM))
                Dim PStar As Double
                If DGCMB <> 0 Then
                    Dim DGCMC As Double = DGCMDeltaVV / System.Math.Pow(DGCMB, 2)
                    If DGCMC <= 0.001 Then
                        If DGCMB < 0 Then
                            PStar = (.ZSec(Section) * .rho / 144.0# + (.vp(1) - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(Section), 0))) - DGCMB * 2 - DGCMDeltaVV / (DGCMB * 2)
                        Else
                            PStar = (.ZSec(Section) * .rho / 144.0# + (.vp(1) - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(Section), 0))) + DGCMDeltaVV / (DGCMB * 2)
                        End If
                    Else
                        If DGCMB < 0 Then
                            PStar = (.ZSec(Section) * .rho / 144.0# + (.vp(1) - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(Section), 0))) - DGCMB * (1.0# + CommonNumbers.Sqrt(1.0# + DGCMC))
                        Else
                            PStar = (.ZSec(Section) * .rho / 144.0# + (.vp(1) - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(Section), 0))) - DGCMB * (1.0# - CommonNumbers.Sqrt(1.0# + DGCMC))
                        End If
                    End If
                Else
                    PStar = .ZSec(Section) * .rho / 144.0# + .vp(1) + CommonNumbers.Sqrt(DGCMDeltaVV)
                End If
                .FlowUpSecNew(Section) = (CP - PStar) / BP
                .FlowDnSecNew(Section) = (PStar - CM) / BM
                If DGCMPINTERIOR < (.ZSec(Section) / .rho / 144.0# + (.vp(1) - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(Section), 0))) And .PInteriorOld(Section) > (.ZSec(Section) / .rho / 144.0# + (.vp(1) - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(Section), 0))) Then
                    Dim DGCMPIncursion = ((.ZSec(Section) / .rho / 144.0# + (.vp(1) - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(Section), 0))) - DGCMPINTERIOR) / (.PStagSecOld(Section) - DGCMPINTERIOR)
                    Dim DGCMIncursionTime = DGCMPIncursion * (DeltaTime / 2.0#)
                    .VVSecNew(Section) = .VVSecOld(Section, True) + DGCMIncursionTime * PSI * (.FlowDnSecNew(Section) - .FlowUpSecNew(Section))
                Else
                    .VVSecNew(Section) = .VVSecOld(Section, True) + (DeltaTime / 2.0#) * (PSI * (.FlowDnSecNew(Section) - .FlowUpSecNew(Section)) / .rho + (1.0# - PSI) * (.FlowDnSecOld(Section) - .FlowUpSecOld(Section)) / .rho)
                End If
                .PStagSecNew(Section) = PStar
                If GetStaticPressure(Pipe, Section, .vp(1), False) < .vp(1) Then
                    .PStagSecNew(Section) = GetStagnationPressure(.vp(1), Pipe, Section)
                End If
                If .VVSecNew(Section) <= 0 Then .VVSecNew(Section) = .RTM(Section) / (.PStagSecNew(Section) - .ZSec(Section) * .rho / 144.0# - (.vp(1) - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(Section), 0)))
                If PressureLowerThanVaporPresAtJct(jct) Then
                    JctObj(jct).SpecificJunctionType.InfinitePipeCavitationReached = True
                End If
            Else
                ' Without DGCM the section is solved as an interior point. The pressure is written
                ' before the vapour check so that the check sees it.
                .PStagSecNew(Section) = InteriorPipePressure(CP, CM, BP, BM, 0)
                If PressureLowerThanVaporPresAtJct(jct) Then
                    JctObj(jct).SpecificJunctionType.InfinitePipeCavitationReached = True
                End If
                ' Only one flow is solved, so the upstream and downstream flows are set equal.
                .FlowDnSecNew(Section) = InteriorPipeFlow(CP, CM, BP, BM, 0)
                .FlowUpSecNew(Section) = .FlowDnSecNew(Section)
            End If

            ' Local values are the old-step values at the junction section. Flow uses FlowUp at
            ' the last-section end and FlowDn at the section 0 end.
            Dim PressureLocal As Double = .PStagSecOld(Section)
            Dim FlowLocal As Double
            If JctObj(jct).PipeIndexSigned(1) > 0 Then
                FlowLocal = .FlowUpSecOld(Section)
            Else
                FlowLocal = .FlowDnSecOld(Section)
            End If
            Dim VVLocal As Double = .VVSecOld(Section, True)

            Dim PressureInfinity2 As Double
            Dim FlowInfinity2 As Double
            Dim VVInfinity2 As Double
            ' PNSec2TMinus2 holds the second section saved on the last call. It is copied below
            ' into PNSec2TMinus3, so the TMinus3 fields always lag the TMinus2 fields by one call.
            Select Case JctObj(jct).JctType
                Case JunctionTypeEnum.JctFlowBoundaryCondition
                    With JctObj(jct).JFlowKnown
                        PressureInfinity2 = .PNSec2TMinus2
                        FlowInfinity2 = .FlowNSec2TMinus2
                        VVInfinity2 = .VVNSec2TMinus2
                    End With
                Case JunctionTypeEnum.JctPressureBoundaryCondition
                    With JctObj(jct).JPresKnown
                        PressureInfinity2 = .PNSec2TMinus2
                        FlowInfinity2 = .FlowNSec2TMinus2
                        VVInfinity2 = .VVNSec2TMinus2
                    End With
            End Select

            ' The samples are: local from this step, PNSec1Prev saved one call back, and
            ' PNSec2Prev two calls back through the shift above. They give 3*local - 3*sec1 +
            ' sec2, e.g. 10, 12, 15 gives 9.
            If .NSections >= 2 Then
                PressureInfinity = 3.0# * PressureLocal - 3.0# * PNSec1Prev + PNSec2Prev
                FlowInfinity = 3.0# * FlowLocal - 3.0# * FlowNSec1Prev + FlowNSec2Prev
                VVInfinity = 3.0# * VVLocal - 3.0# * VVNSec1Prev + VVNSec2Prev
            Else
                ' With one section there is no second section to read, so a linear form is used
                ' instead, e.g. local 10 and previous 12 give 8.
                PressureInfinity = 2.0# * PressureLocal - PNSec1Prev
                FlowInfinity = 2.0# * FlowLocal - FlowNSec1Prev
                VVInfinity = 2.0# * VVLocal - VVNSec1Prev
            End If

            Dim PNSec1 As Double
            Dim FlowNSec1 As Double
            Dim VVNSec1 As Double
            Dim PNSec2 As Double
            Dim FlowNSec2 As Double
            Dim VVNSec2 As Double

            ' The sections one and two in from the end are NSections - 1 and NSections - 2 at the
            ' last-section end, or 1 and 2 at the section 0 end. Flow is read as FlowUp at both
            ' ends.
            If JctObj(jct).PipeIndexSigned(1) > 0 Then
                Section = System.Math.Abs(Section) - 1
                PNSec1 = .PStagSecOld(Section)
                FlowNSec1 = .FlowUpSecOld(Section)
                VVNSec1 = .VVSecOld(Section, True)
                ' With one section, the second-section values stay zero. They are still stored,
                ' but the linear path never reads them.
                If .NSections >= 2 Then
                    PNSec2 = .PStagSecOld(Section - 1)
                    FlowNSec2 = .FlowUpSecOld(Section - 1)
                    VVNSec2 = .VVSecOld(Section - 1, True)
                End If
            Else
                Section = System.Math.Abs(Section) + 1
                PNSec1 = .PStagSecOld(Section)
                FlowNSec1 = .FlowUpSecOld(Section)
                VVNSec1 = .VVSecOld(Section, True)
                If .NSections >= 2 Then
                    PNSec2 = .PStagSecOld(Section + 1)
                    FlowNSec2 = .FlowUpSecOld(Section + 1)
                    VVNSec2 = .VVSecOld(Section + 1, True)
                End If
            End If

            ' Each history field moves one call deeper. The new extrapolation becomes TMinus1, the
            ' current first and second sections become TMinus2, and the previous second section
            ' becomes TMinus3.
            Select Case JctObj(jct).JctType
                Case JunctionTypeEnum.JctFlowBoundaryCondition
                    With JctObj(jct).JFlowKnown
                        .PInfTMinus1 = PressureInfinity
                        .FlowInfTMinus1 = FlowInfinity
                        .PNSec1TMinus2 = PNSec1
                        .PNSec2TMinus3 = PressureInfinity2
                        .PNSec2TMinus2 = PNSec2
                        .FlowNSec1TMinus2 = FlowNSec1
                        .FlowNSec2TMinus3 = FlowInfinity2
                        .FlowNSec2TMinus2 = FlowNSec2
                        .VVInfTMinus1 = VVInfinity
                        .VVNSec1TMinus2 = VVNSec1
                        .VVNSec2TMinus3 = VVInfinity2
                        .VVNSec2TMinus2 = VVNSec2
                    End With
                Case JunctionTypeEnum.JctPressureBoundaryCondition
                    With JctObj(jct).JPresKnown
                        .PInfTMinus1 = PressureInfinity
                        .FlowInfTMinus1 = FlowInfinity
                        .PNSec1TMinus2 = PNSec1
                        .PNSec2TMinus3 = PressureInfinity2
                        .PNSec2TMinus2 = PNSec2
                        .FlowNSec1TMinus2 = FlowNSec1
                        .FlowNSec2TMinus3 = FlowInfinity2
                        .FlowNSec2TMinus2 = FlowNSec2
                        .VVInfTMinus1 = VVInfinity
                        .VVNSec1TMinus2 = VVNSec1
                        .VVNSec2TMinus3 = VVInfinity2
                        .VVNSec2TMinus2 = VVNSec2
                    End With
            End Select
		End With 'pipe_cls
		
	End Sub
	
	''' <summary>
	''' Returns True when the static pressure at the junction end of any matching pipe is at or
	''' below that pipe's vp(1). Pipe = 0 checks every pipe on the junction.
	''' </summary>
	Private Function PressureLowerThanVaporPresAtJct(ByRef jct As Integer, Optional ByRef Pipe As Integer = 0) As Boolean
		
		Dim i As Integer
		Dim k As Integer
		Dim PipeEnd As Long
		
		PressureLowerThanVaporPresAtJct = False
		' When cavitation is not modelled, the result is always False, without looking at any
		' pipe.
		If Not ModelCavitation Then Exit Function
		
		With JctObj(jct)
			For i = 1 To .NumberOfPipes
				k = .PipeIndexSigned(i)
				' Pipe is compared against the unsigned index, so the caller passes a plain pipe
				' number.
				If (Pipe = 0 Or Pipe = System.Math.Abs(k)) Then
					With PipeObj(System.Math.Abs(k))
						' The PipeObj used by the With is chosen before k is changed. A positive k
						' means the junction is at the pipe's last section, and a negative k means
						' section 0.
						If k > 0 Then
							PipeEnd = .NSections
						Else
							k = System.Math.Abs(k)
							PipeEnd = 0
						End If
						' Equality counts as below vapour pressure. The loop stops at the first
						' pipe that meets it, so later pipes are not checked.
						If GetStaticPressure(System.Math.Abs(k), PipeEnd, .vp(1), False) <= .vp(1) Then
							PressureLowerThanVaporPresAtJct = True
							Exit For
						End If
					End With 'pipe_cls
				End If
			Next 
		End With 'junction_cls
		
	End Function
End Module
