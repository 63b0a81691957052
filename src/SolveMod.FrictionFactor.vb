' Computes friction factors for pipes and K loss factors for junctions. f_factor branches on the
' pipe's viscosity model and roughness type. Most correlation and non-Newtonian models return a
' helper's result scaled by the pipe's solver DesignFactor. The Newtonian default uses either a
' fast explicit or Newton method (when TVSimpleType is set and roughness type is 0) or a
' Colebrook-style fixed-point loop with laminar and transition handling. That loop stores its
' unscaled result in PipeObj.PreviousFfactor as the next call's starting guess, and convergence
' failures set the shared SolverError and may call WriteLog. FrictionlessVariableFlowLegsExist
' warns about variable-flow legs with no resistance, and FinalKFactor works out a junction's K
' from RJct and type-specific helpers.
Imports System.Math

Partial Module SolveMod

    ''' <summary>
    ''' ipipe indexes PipeObj, and most paths use only the size of mdot. A positive ReClearFluid
    ''' replaces the computed Reynolds number, and a positive RoughnessValueFeet replaces the pipe's
    ''' eps. StoreSavedPipeValue False stops the iterative path from reading or writing
    ''' PreviousFfactor.
    ''' </summary>
    Friend Function f_factor(ByVal ipipe As Integer, ByVal mdot As Double, Optional ByVal Re As Double = -1, Optional ByVal ForceNewtonian As Boolean = False, Optional ByVal ReClearFluid As Single = -1, Optional ByVal StoreSavedPipeValue As Boolean = True, Optional ByVal RoughnessValueFeet As Single = -1) As Single
        '!roughness in feet

        Dim ViscosityType As Integer
        Dim VolumeFlow As Double
        Dim ReTU As Single
        Dim ReTrans As Single
        Dim eps As Single
        Dim NewValue As Single
        Dim fPrevious As Single
        Dim Convergence As Single
        Dim it2 As Integer
        Dim fnew As Single
        Dim ReTestValue As Single
        Dim it As Integer
        Dim MaxIter As Long
        Dim gamma_tx As Single
        Dim RoughnessValue As Double
        Dim ReGiven As Single
        Dim RoughnessMBValue As Single


        ' Demo mode 2 returns a fixed factor that cycles with the pipe index. For ipipe 7, 7 Mod 5
        ' = 2, so (5-2)*0.02+0.02 = 0.08. Non-negative indexes give values from 0.04 to 0.12.
        If DemoType = 2 Then
            Return CType((5 - ipipe Mod 5) * 0.02 + 0.02, Single)
        End If

        Dim McToler As Single = 0.0000000001F

        ' Near-zero flow returns 1.0 before any model runs, which keeps mdot and the Reynolds
        ' number out of the divisions below. In settling slurry mode the pipe's slurry outputs are
        ' reset first, so values from a flowing state are not left behind.
        If System.Math.Abs(mdot) < 0.0000000000001 Then
            If IsSettlingSlurryMode() Then
                With PipeObj(ipipe)
                    .SLROutput_Vsm50 = 0
                    .SLROutput_Vsm85 = 0
                    .SLROutput_V50 = 0
                    .SLROutput_fw = 1
                    .SLROutput_if = 0
                    .SLROutput_im = 0
                    .SLROutput_jm = 0
                    .SLROutput_imif_SmSf = 0
                    .SLROutput_Rew = 0
                End With
            End If
            Return 1.0F
        End If

        'transition Re.  Don't recalc each time, they don't change.
        If ForceNewtonian Then
            ViscosityType = 0
        Else
            ' ForceNewtonian pins the model to 0. Otherwise the model comes from system data,
            ' unless VariableProperties is nonzero, in which case each pipe carries its own
            ' viscosity model.
            If ComponentData.SystemData.VariableProperties = 0 Then
                ViscosityType = ComponentData.SystemData.ViscosityData.aes
            Else
                ViscosityType = PipeObj(ipipe).ViscosityData.aes
            End If
        End If

        ' ViscosityType values with no Case here fall through to the Newtonian code after this
        ' Select. So does model 0 when its roughness type is not one listed below.
        Select Case ViscosityType
            Case 0
                ' Within the Newtonian model only roughness types 3, 4, 5, 6, 7, 8 and 10 return
                ' here. Any other type, including 0, drops out of both Select blocks into the fast
                ' or iterative code.
                Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                    Case 3 'Manning n
                        ' Manning n works from volumetric flow and mean velocity |Q|/Area. Because
                        ' of the negative velocity exponent, the factor falls as velocity rises.
                        VolumeFlow = mdot / PipeObj(ipipe).rho
                        If VolumeFlow = 0 Then
                            Return 1.0F
                        Else
                            Return CType(PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * 3.0255883152545917 * 2.0 * 32.17404 / Pow(PipeObj(ipipe).RoughnessSelect(diaChangeEnum.diaSolver), 1.8518518518518516) * Pow(PipeObj(ipipe).IDFeet(diaChangeEnum.diaSolverReduced), -0.16666666666666652) * Pow(Abs(VolumeFlow) / PipeObj(ipipe).Area(diaChangeEnum.diaSolverReduced), -0.14814814814814836), Single)
                        End If
                    Case 4 ' C Factor
                        ' A C-factor roughness is returned as the factor itself, scaled only by
                        ' DesignFactor, with no flow dependence.
                        Return PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * PipeObj(ipipe).RoughnessSelect(diaChangeEnum.diaSolver)
                    Case 5 'MIT Crude
                        Return PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fMITCrude(ipipe, Abs(mdot))
                    Case 6 'Miller crude
                        Return PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fMiller(ipipe, Abs(mdot))
                    Case 7 ' Pipe Loss
                        ' Pipe-loss roughness gives a zero friction factor. Every non-Newtonian
                        ' branch below repeats the same Case 7 check before calling its helper.
                        Return 0.0F
                    Case 10 ' M&M
                        Dim iCopy = PipeObj(ipipe)
                        ' This result depends only on eps, DesignFactor, diameter, area and total
                        ' length, not on mdot.
                        Return CType(iCopy.eps(diaChangeEnum.diaSolver) * iCopy.DesignFactor(diaChangeEnum.diaSolver) * 2 * iCopy.IDFeet(diaChangeEnum.diaSolverReduced) * 32.17404 * iCopy.Area(diaChangeEnum.diaSolverReduced) ^ 2 / iCopy.LengthTotalFeet, Single)
                    Case 8 'Modified Noordzij

                        Dim iCopy = PipeObj(ipipe)
                        ' RoughnessMBValue holds the reduced diameter converted from feet to
                        ' inches. For example, 1 ft gives 12, 12^(1/3) ≈ 2.289, and 0.032/2.289 ≈
                        ' 0.0140 before DesignFactor.
                        RoughnessMBValue = CSng(iCopy.IDFeet(diaChangeEnum.diaSolverReduced) * 12.0)
                        Return CType(iCopy.DesignFactor(diaChangeEnum.diaSolver) * 0.032 / (RoughnessMBValue) ^ (1 / 3), Single)
                End Select
            Case 1 'Duffy
                Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                    Case 7 'pipe loss
                        Return 0.0F
                End Select
                ' Duffy and Bingham Hedstrom pass Abs(mdot) to their helpers. Power law, Bingham
                ' plastic and the slurry models below pass the signed mdot.
                Return PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * Stock_f_Duffy(ipipe, Abs(mdot), gamma_tx, eps)
            Case 2  'Bingham Hedstrom
                Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                    Case 7 'pipe loss
                        Return 0.0F
                End Select
                Return PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * Stock_f_BH(ipipe, Abs(mdot), gamma_tx, eps)
            Case 3 'Power law
                Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                    Case 7 'pipe loss
                        Return 0.0F
                End Select
                Return CType(PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fPowerLaw(ipipe, mdot), Single)
            Case 4 'Bingham plastic
                Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                    Case 7 'pipe loss
                        Return 0.0F
                End Select
                Return CType(PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fBinghamPlastic(ipipe, mdot), Single)
            ' Without SSL or the Jalbelia slurry mode this model returns 0, which makes the pipe
            ' frictionless.
            Case 5
                'Wilson Addie Clift
                If SSLEnabled Or SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                    Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                        Case 7 'pipe loss
                            Return 0.0F
                    End Select
                    Return CType(PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fWilsonAddieClift(ipipe, mdot), Single)
                End If
                Return 0.0F
            Case 9 ' 4 Component
                ' The 4 Component, WASP and case 7 models need SSLEnabled. Without it they return
                ' 0, as Wilson Addie Clift does when neither SSL nor the Jalbelia mode applies.
                If SSLEnabled Then
                    Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                        Case 7 'pipe loss
                            Return 0.0F
                    End Select
                    Return CType(PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fFourComponentModel(ipipe, mdot), Single)
                End If
                Return 0.0F
            Case 10 ' WASP Method
                If SSLEnabled Then
                    Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                        Case 7 'pipe loss
                            Return 0.0F
                    End Select
                    Return CType(PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fWASPMethod(ipipe, mdot), Single)
                End If
                Return 0.0F
            Case 7
                If SSLEnabled Then
                    Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                        Case 7 'pipe loss
                            Return 0.0F
                    End Select
                    Return PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fSRC2LayerModel(ipipe, mdot)
                End If
                Return 0.0F
            Case 6
                'NSL Scale-Up
                Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                    Case 7 'pipe loss
                        Return 0.0F
                End Select
                ' NSL Scale-Up and case 8 run whether or not SSLEnabled is set.
                Return PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fNSLScaleUp(ipipe, mdot)
            Case 8
                Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                    Case 7 'pipe loss
                        Return 0.0F
                End Select
                Return PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fHerschelBulkley(ipipe, mdot)

        End Select

        ' simple method (Swamee-Fast) or (Colebrook + Newton)
        If TVSimpleType Then
            ' The fast path applies only to roughness type 0. Other types skip to the iterative
            ' Colebrook loop, which uses RoughnessValueFeet or the pipe's eps.
            If PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver) = 0 Then
                Dim iCopy = PipeObj(ipipe)
                mdot = Math.Abs(mdot)
                ' With a given clear-fluid Reynolds number, mdot is rebuilt as Re *
                ' ReynoldsConstant. The mass-flow thresholds and constants below, which treat Re
                ' as mdot/ReynoldsConstant, then see the equivalent flow.
                If ReClearFluid > 0 Then
                    mdot = ReClearFluid * iCopy.ReynoldsConstant
                End If

                Dim mdotCopy = mdot

                If mdotCopy < iCopy.TransLaminar_MassFlow Then
                    ' Laminar: 64 * ReynoldsConstant / mdot equals 64/Re, so Re = 1000 gives 0.064
                    ' before DesignFactor. This return skips the coil correction applied further
                    ' down.
                    Return CType(64.0F * iCopy.ReynoldsConstant / mdot * PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver), Single)

                ElseIf mdotCopy < iCopy.TransTurbulent_MassFlow Then
                    If ReClearFluid > 0 Then
                        ' A given Reynolds number bypasses the stored transition line. The
                        ' turbulent end is recomputed by a recursive call at
                        ' TransTurbulent_MassFlow with ForceNewtonian and no caching, then divided
                        ' by DesignFactor to undo that call's scaling. That call's mdot is not
                        ' below TransTurbulent_MassFlow, so it takes the turbulent branch and does
                        ' not recurse again.
                        Dim fend = 64.0F / ComponentData.SystemData.ReTransLam
                        Dim ftrans = f_factor(iCopy.PipeIndex, iCopy.TransTurbulent_MassFlow, -1, True, -1, False, -1) / iCopy.DesignFactor(diaChangeEnum.diaSolver)
                        ' The line runs from (TransLaminar_MassFlow, 64/ReTransLam) to
                        ' (TransTurbulent_MassFlow, ftrans) and is evaluated at mdot.
                        Dim slp = (ftrans - fend) / (iCopy.TransTurbulent_MassFlow - iCopy.TransLaminar_MassFlow)
                        Dim yintcpt = fend - slp * iCopy.TransLaminar_MassFlow
                        f_factor = CType(yintcpt + slp * mdot, Single)
                    Else
                        ' Otherwise the intercept and slope stored on the pipe are used, so no
                        ' extra friction evaluation is needed. Both transition results then pass
                        ' through the coil correction and DesignFactor below.
                        f_factor = CType(iCopy.Colebrook_Trans_Intercept + iCopy.Colebrook_Trans_Slope * mdot, Single)
                    End If
                Else
                    Dim RelRough As Single

                    ' RelRough scales the pipe's stored RelativeRoughness rather than replacing
                    ' it, and the modified Swamee loop below multiplies the two back together. For
                    ' example, 0.0003 ft in a 0.5 ft bore gives 0.0006; with a stored
                    ' RelativeRoughness of 0.0003, RelRough is 2. Without an override it stays 1.
                    If RoughnessValueFeet > 0 Then
                        Dim RoughRes As Double = RoughnessValueFeet / CSng(PipeObj(ipipe).IDFeet(diaChangeEnum.diaSolverReduced))
                        RelRough = CType(RoughRes / iCopy.RelativeRoughness, Single)
                    Else
                        RelRough = 1.0F
                    End If

                    Dim fSt As Single

                    ' The explicit correlation chosen by TVSimpleType gives the starting value
                    ' fSt, and Haaland_Newton shares the Haaland start. The modified Swamee
                    ' variant multiplies RelRough by 3.7, where the plain Swamee variant does not.
                    Select Case TVSimpleType
                        Case TVSimpleTypeEnum.ModifiedSwamee_Fast_Method
                            Dim mSwamee = iCopy.SwameeConstant_A / Log10(iCopy.SwameeConstant_B * RelRough * 3.7 + iCopy.SwameeConstant_C / mdot ^ 0.9)
                            fSt = CType(mSwamee ^ 2.0, Single)
                        Case TVSimpleTypeEnum.Haaland_Fast_Method, TVSimpleTypeEnum.Haaland_Newton
                            Dim mHaaland = iCopy.HaalandConstant_A / Log10(iCopy.HaalandConstant_B * CType(RelRough, Double) ^ 1.11 + iCopy.HaalandConstant_C / mdot)
                            fSt = CType(mHaaland ^ 2.0, Single)
                        Case TVSimpleTypeEnum.Swamee_Fast_Method
                            Dim mMSwamee = iCopy.SwameeConstant_A / Log10(iCopy.SwameeConstant_B * RelRough + iCopy.SwameeConstant_C / mdot ^ 0.9)
                            fSt = CType(mMSwamee ^ 2.0, Single)
                    End Select

                    MaxIter = 20
                    Dim itt = 0
                    ' y is ColebrookConstant_C divided by mdot, so it shrinks as flow grows. The
                    ' Newton branch and the Colebrook-constant fixed-point branch both reuse it.
                    Dim y As Double = CDbl(PipeObj(ipipe).ColebrookConstant_C) / mdot
                    If TVSimpleType = TVSimpleTypeEnum.Haaland_Newton Then
                        Dim x0 As Double
                        Dim fx As Double
                        Dim ff As Double

                        ' Newton's method works on x = 1/sqrt(f) and solves g(x) = x +
                        ' 2*log10(aTerm + y*x) = 0. Its derivative, 1 + 2y/(ln10*(aTerm + y*x)),
                        ' is written as 1 + bTerm/(cTerm + dTerm*x), using 2.302585 as ln 10.
                        Dim z = 1.0 / CType(System.Math.Sqrt(fSt), Double)

                        Dim aTerm = CType(iCopy.ColebrookConstant_B, Double) * CType(RelRough, Double)
                        Dim bTerm = 2.0 * CType(y, Double)

                        Dim cTerm = 2.302585 * aTerm
                        Dim dTerm = 2.302585 * CType(y, Double)

                        Dim Threshold As Double = 0.00000001

                        ' x0 starts at 0, so for any starting z above 1e-8 the loop runs at least
                        ' once. It stops when successive iterates differ by under 1e-8 or after 21
                        ' steps.
                        Do While Not ((Abs(z - x0) < Threshold) Or (itt > 20))
                            x0 = z
                            fx = x0 + 2.0 * Log10(aTerm + y * x0)
                            ff = 1.0 + bTerm / (cTerm + dTerm * x0)
                            z = x0 - fx / ff
                            itt = itt + 1
                        Loop

                        ' The factor is taken from x0, the iterate before the last update, which
                        ' differs from z by under 1e-8 once converged. An itt above MaxIter (21
                        ' steps) flags a convergence error and writes the log.
                        f_factor = CType((1.0 / x0) ^ 2.0, Single)
                        If itt > MaxIter Then
                            SolverError = SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
                            WriteLog()
                        End If

                    Else
                        ' The other methods refine fSt by fixed-point substitution until the
                        ' relative change is under 0.1%, for at most 21 passes. The modified
                        ' Swamee variant iterates the 1.14 - 2 log10 form with
                        ' RelativeRoughness*RelRough and 9.35/(Re*sqrt f); the others use the
                        ' pipe's Colebrook constants.
                        Dim tol = 0.001F
                        Dim err = 1.0F
                        Do While Not (Abs(err) < tol Or itt > 20)
                            Dim fStPrevious = fSt
                            If TVSimpleType = TVSimpleTypeEnum.ModifiedSwamee_Fast_Method Then
                                fSt = CType((1.0 / (1.14 - 2.0 * Log10(PipeObj(ipipe).RelativeRoughness * RelRough + 9.35 * PipeObj(ipipe).ReynoldsConstant / (mdot * Sqrt(fSt))))) ^ 2.0, Single)
                            Else
                                fSt = CType((PipeObj(ipipe).ColebrookConstant_A / Log10(PipeObj(ipipe).ColebrookConstant_B * RelRough + y / Sqrt(fSt))) ^ 2, Single)
                            End If
                            err = (fSt - fStPrevious) / fSt
                            itt = itt + 1
                        Loop
                        f_factor = fSt
                        If itt > MaxIter Then
                            SolverError = SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
                        End If
                        If itt > 20 Then
                            WriteLog()
                        End If
                    End If
                End If
                ' Geometry 3 multiplies the factor by (Re * Coil_D_Ratio^2)^0.05 above laminar
                ' flow, with Re recovered as mdot/ReynoldsConstant. For example, Re 10000 and a
                ' ratio of 0.1 give 100^0.05 ≈ 1.259.
                If PipeObj(ipipe).Geometry = 3 And mdot > PipeObj(ipipe).TransLaminar_MassFlow Then
                    f_factor = CType(f_factor * (mdot / PipeObj(ipipe).ReynoldsConstant * (PipeObj(ipipe).Coil_D_Ratio) ^ 2) ^ 0.05, Single)
                End If
                ' Transition and turbulent fast-path results get DesignFactor applied only here.
                ' The fast path neither reads nor writes PreviousFfactor.
                Return f_factor * PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver)
            End If
        End If


        'Iterative methods

        With ComponentData.SystemData
            ReTU = .ReTransTurb
            ReTrans = .ReTransLam
        End With
        If ReClearFluid > 0 Then
            ReGiven = ReClearFluid
        Else
            ' Without a given value, Re comes from Re_Fathom using the flow magnitude.
            ReGiven = Re_Fathom(ipipe, Abs(mdot), False)
        End If

        it = 0
        ' Below ReTrans the laminar 64/Re result returns at once, without caching or coil
        ' correction. Between ReTrans and ReTU, the real Re is kept in ReTestValue, the loop runs
        ' at ReTU instead, and it = -1 marks that the result must be interpolated afterwards.
        If ReGiven < ReTrans Then
            f_factor = 64.0F / ReGiven * PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver)
            Exit Function
        ElseIf ReGiven < ReTU Then
            ReTestValue = ReGiven
            ReGiven = ReTU
            it = -1
        End If


        With PipeObj(ipipe)

            If RoughnessValueFeet > 0 Then
                RoughnessValue = RoughnessValueFeet / .IDFeet(diaChangeEnum.diaSolverReduced)
            Else
                RoughnessValue = .eps(diaChangeEnum.diaSolver) / .IDFeet(diaChangeEnum.diaSolverReduced)
            End If

            'form guess
            If .PreviousFfactor > 0 And StoreSavedPipeValue Then
                fPrevious = .PreviousFfactor
            Else
                fPrevious = CType(0.25 / (Log(RoughnessValue + 5.74 / ReGiven ^ 0.9) / 2.302585) ^ 2.0, Single)
            End If

            MaxIter = 20
            it2 = 0
            Convergence = 0.001
            Dim ed = 1.0F

            ' This is a fixed-point iteration on 1/sqrt(f) = 1.14 - 2 log10(e/D + 9.35/(Re sqrt
            ' f)). It stops when (fnew - fold)/fnew is under 0.001 or after 21 passes; an it2
            ' above MaxIter then flags a convergence error.
            Do While Not (Abs(ed) < Convergence Or it2 > 20)
                fnew = fPrevious
                If RoughnessValueFeet > 0 Then
                    RoughnessValue = RoughnessValueFeet / CSng(.IDFeet(diaChangeEnum.diaSolverReduced))
                Else
                    RoughnessValue = .eps(diaChangeEnum.diaSolver) / CSng(.IDFeet(diaChangeEnum.diaSolverReduced))
                End If
                NewValue = CSng(RoughnessValue + 9.35 / (ReGiven * Sqrt(fPrevious)))
                fPrevious = CType(1 / (1.14 - 2 * Log(NewValue) / 2.302585) ^ 2, Single)
                ed = (fPrevious - fnew) / fPrevious
                it2 = it2 + 1
            Loop
            If it2 > MaxIter Then
                SolverError = SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
            End If
        End With 'pipe
        ' In the transition band, the turbulent value at ReTU is blended with the laminar end
        ' 64/ReTrans through Interpolate_Y, evaluated at the actual Re held in ReTestValue.
        If it <> 0 Then
            'form part of interpolation
            fPrevious = Interpolate_Y(ReTestValue, ReTrans, ReTU, 64.0F / ReTrans, fPrevious)
        End If

        ' For transition flow ReGiven now holds ReTU, so the coil correction in that band uses
        ' ReTU rather than the actual Re.
        If PipeObj(ipipe).Geometry = 3 And ReGiven > ReTrans Then
            fPrevious = CType(fPrevious * (ReGiven * (PipeObj(ipipe).Coil_D_Ratio) ^ 2) ^ 0.05, Single)
        End If

        ' The cached value leaves out DesignFactor but includes interpolation and coil correction.
        ' It is read back as the next call's starting guess.
        If StoreSavedPipeValue Then
            PipeObj(ipipe).PreviousFfactor = fPrevious
        End If
        If it2 > 20 Then
            WriteLog()
        End If

        Return CType(fPrevious * PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver), Single)
    End Function
    ''' <summary>
    ''' Computes a Darcy friction factor from Re and absolute roughness without any pipe object. An
    ''' explicit estimate seeds the same 1.14 - 2 log10 fixed-point loop, with no DesignFactor,
    ''' caching or laminar branch. Re must be positive, because it is raised to a power and divided
    ''' into.
    ''' </summary>
    Friend Function f_darcy_weisbach(ByVal Re As Double, ByVal absoluteRougness As Double, ByVal pipeInternalDiameter As Single) As Double
        'absolute roughness in same units as pipeInternalDiameter
        Dim rRe As Double
        Dim rfNew As Double
        Dim Convergence2 As Double
        Dim itttt As Integer
        Dim DeltaRoughness As Double

        DeltaRoughness = absoluteRougness / pipeInternalDiameter

        ' The seed divides relative roughness by 3.7 and uses 5.74/Re^0.9, with the natural log
        ' divided by 2.302585 to give log10.
        rfNew = 1 / 4 / ((Log(DeltaRoughness / 3.7 + 5.74 / Re ^ 0.9) / 2.302585) ^ 2)
        itttt = 0
        Convergence2 = 1.0F


        Do While Not (Abs(Convergence2) < 0.001 OrElse itttt > 20)
            rRe = rfNew
            rfNew = (1.0 / ((1.14 - 2.0 * (Log(DeltaRoughness + 9.35 / (Re * Sqrt(rfNew))) / 2.302585)) ^ 2.0))
            Convergence2 = (rfNew - rRe) / rfNew
            itttt = itttt + 1
        Loop
        ' Non-convergence after 21 passes only sets the shared SolverError; the last iterate is
        ' still returned.
        If itttt > 20 Then
            SolverError = SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
        End If

        Return rfNew
    End Function
    ''' <summary>
    ''' Returns True when any variable-flow solver leg has no resistance (RLeg &lt;= 0), and then
    ''' shows one warning listing those legs by their pipe Number values. Otherwise it returns False
    ''' with no message.
    ''' </summary>
    Private Function FrictionlessVariableFlowLegsExist() As Boolean
        Dim msg(1) As String
        Dim RecordCounter As Integer
        Dim FirstRecord As Boolean
        Dim i, PipeStart, PipeEnd As Integer
        Dim retstr As String
        FrictionlessVariableFlowLegsExist = False
        RecordCounter = 0
        FirstRecord = True
        For i = 1 To NumSolverLegObjs
            With SolverLegObj(i)
                ' Each matching leg adds one line to msg, which grows with ReDim Preserve. msg(0)
                ' holds the shared header, built on the first match, with extra advice in settling
                ' slurry mode.
                If .LegType = SolverLegObject.legtypeEnum.legtypeVariable And .RLeg <= 0 Then
                    RecordCounter = RecordCounter + 1
                    ReDim Preserve msg(RecordCounter)
                    PipeStart = PipeObj(.PipeIndex(1)).Number
                    PipeEnd = PipeObj(.LastPipeIndex(False)).Number
                    If FirstRecord = True Then
                        FirstRecord = False
                        msg(0) = "The following pipe sequences have zero friction. The flow rate cannot be calculated."
                        msg(0) = msg(0) & " At least one element in this sequence of pipes and junctions must have friction or some pressure loss data."
                        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                            msg(0) = msg(0) & vbNewLine & vbNewLine
                            msg(0) = msg(0) & "This message can also display with settling slurry calculations when the initial guess for velocity and/or flow rate is too low."
                            msg(0) = msg(0) & " Try adding (or increasing) an initial guess for velocity and/or flow rate on the Pipe Properties window Optional tab"
                            msg(0) = msg(0) & " for the pipe sequences listed below."

                        End If
                        msg(0) = msg(0) & vbNewLine

                    End If
                    ' A leg made of one pipe is listed as a single pipe; longer legs are listed as
                    ' a start-to-end range.
                    If PipeStart <> PipeEnd Then
                        msg(RecordCounter) = "Starting pipe " & Str(PipeStart) & " - ending pipe " & Str(PipeEnd) & "."
                    Else
                        msg(RecordCounter) = "Pipe " & Str(PipeStart) & "."

                    End If
                End If

            End With
        Next i

        If RecordCounter > 0 Then
            FrictionlessVariableFlowLegsExist = True
            retstr = ""
            Dim lb = 0
            ' Output stops at index Minimum(RecordCounter, 10). With 14 matching legs, the dialog
            ' shows the header and entries 1 to 10 if Minimum picks the smaller value.
            Dim ub = CType(Minimum(RecordCounter, 10), Integer)
            For i = lb To ub
                If String.IsNullOrEmpty(retstr) Then
                    retstr = retstr & msg(i)
                Else
                    retstr = retstr & vbNewLine & msg(i)
                End If
            Next i
            ShowMessage(retstr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
        End If
    End Function


    ''' <summary>
    ''' Gives a K loss factor for one junction. A first pass runs RJct at zero junction flow from
    ''' the junction's pipes, then junction-type rules override it, returning
    ''' GetSpecialOutputFlags(2) or (3) where the code does not compute a K.
    ''' </summary>
    Private Function FinalKFactor(ByRef JctIndex As Integer, Optional ByVal ForceNewtonian As Boolean = False) As Single

        Dim ipipe As Integer = 0
        Dim jpipe As Integer = 0
        Dim ipipe2 As Integer
        Dim sprayCopy As Integer
        Dim Kactual As Single
        Dim j1 As Single
        Dim qjunction As Double
        Dim size As Integer
        Dim RValue As Single

        With JctObj(JctIndex)
            ' A positive signed index fills ipipe and a negative one fills jpipe. Slot 2
            ' overwrites whatever slot 1 set for the same role, and a zero slot sets neither.
            If .PipeIndexSigned(1) > 0 Then
                ipipe = .PipeIndex(1)
            ElseIf .PipeIndexSigned(1) < 0 Then
                jpipe = .PipeIndex(1)
            End If
            If .PipeIndexSigned(2) > 0 Then
                ipipe = .PipeIndex(2)
            ElseIf .PipeIndexSigned(2) < 0 Then
                jpipe = .PipeIndex(2)
            End If

        End With

        ' Relief valves skip the first pass, so Kactual stays 0 for them unless a junction-type
        ' case sets it. Single-pipe junctions use whichever pipe exists, two-pipe junctions add
        ' both pipes' K values, and any other layout sets Kactual to -1.
        If ReliefValveType(JctIndex) > 0 Then

        ElseIf ipipe > 0 And jpipe = 0 And JctObj(JctIndex).NumberOfPipes = 1 Then 'branch ended, the other branches open
            qjunction = 0.0
            size = -1
            ' RJct is called with zero junction flow and size -1, and the code reads the K value
            ' from the sixth argument.
            RValue = RJct(JctIndex, ipipe, PipeObj(ipipe).OutputFlowPipe, qjunction, size, Kactual, False, False)
        ElseIf ipipe = 0 And jpipe > 0 And JctObj(JctIndex).NumberOfPipes = 1 Then
            qjunction = 0.0
            size = -1
            RValue = RJct(JctIndex, jpipe, PipeObj(jpipe).OutputFlowPipe, qjunction, size, Kactual, False, False)
        ElseIf ipipe > 0 And jpipe > 0 And JctObj(JctIndex).NumberOfPipes = 2 Then 'join
            qjunction = 0.0
            size = -1
            RValue = RJct(JctIndex, ipipe, PipeObj(ipipe).OutputFlowPipe, qjunction, size, Kactual, False, ForceNewtonian)
            qjunction = 0.0
            size = -1
            RValue = RJct(JctIndex, jpipe, PipeObj(jpipe).OutputFlowPipe, qjunction, size, j1, False, ForceNewtonian)
            ' Join junctions sum the K seen from each pipe, passing ForceNewtonian through to both
            ' calls.
            Kactual = Kactual + j1
        Else
            Kactual = -1.0F
        End If


        Select Case JctObj(JctIndex).JctType
            Case 1, 2, 4, 11, 16, 24
                ' For these types, all-zero K data gives 0. The exception is a type 16 junction
                ' with an equation number, whose RSpray is turned into K using the pipe's density
                ' and squared area, taking the ipipe side first.
                If AllZeroK(JctIndex, -1, False) Then
                    Kactual = 0.0
                    If JctObj(JctIndex).JctType = 16 And JctObj(JctIndex).JctEqnNumber <> 0 Then
                        If ipipe > 0 Then
                            Kactual = JctObj(JctIndex).JSpray.RSpray * 2.0 * 32.174 * PipeObj(ipipe).rho * (PipeObj(ipipe).Area(diaChangeEnum.diaSolverReduced)) ^ 2 / 0.0069444438888889
                        ElseIf jpipe > 0 Then
                            Kactual = JctObj(JctIndex).JSpray.RSpray * 2.0 * 32.174 * PipeObj(jpipe).rho * (PipeObj(jpipe).Area(diaChangeEnum.diaSolverReduced)) ^ 2 / 0.0069444438888889
                        End If
                    End If

                    FinalKFactor = Kactual
                    Exit Function
                ElseIf JctObj(JctIndex).JctType = 16 And JctObj(JctIndex).NumOpenLegsAtJct = 1 And Kactual <= 0 Then
                    If ipipe <> 0 Then
                        ipipe2 = ipipe
                    ElseIf JctObj(JctIndex).PipeIndex(1) <> 0 AndAlso PipeObj(Math.Abs(JctObj(JctIndex).PipeIndex(1))).OutputFlowPipe < 0 Then
                        ipipe2 = Math.Abs(JctObj(JctIndex).PipeIndex(1))
                    Else
                        ipipe2 = jpipe
                    End If
                    If Math.Abs(PipeObj(ipipe2).OutputFlowPipe) > 0 Then
                        sprayCopy = FindPipeEndpoint(ipipe2, JctIndex)
                    Else
                        Kactual = 0
                    End If
                    FinalKFactor = Math.Abs(Kactual)
                Else
                    ' And binds tighter than Or in VB, so this reads Kactual = -1 Or (two or more
                    ' pipes And flowing junction). Either case returns GetSpecialOutputFlags(2)
                    ' instead of a K.
                    If Kactual = -1 Or JctObj(JctIndex).NumberOfPipes >= 2 And Math.Abs(JctObj(JctIndex).FlowJct) > (0.00000001) Then
                        FinalKFactor = CSng(GetSpecialOutputFlags(2, False))
                    Else
                        ' Two-pipe junctions keep the summed K from the first pass. A single-pipe
                        ' junction recomputes its K the same way as the first pass did.
                        If JctObj(JctIndex).NumberOfPipes = 2 Then

                        ElseIf ipipe > 0 Then
                            qjunction = 0.0
                            size = -1
                            RValue = RJct(JctIndex, ipipe, PipeObj(ipipe).OutputFlowPipe, qjunction, size, Kactual, False, False)
                        ElseIf jpipe > 0 Then
                            qjunction = 0.0
                            size = -1
                            RValue = RJct(JctIndex, jpipe, PipeObj(jpipe).OutputFlowPipe, qjunction, size, Kactual, False, False)
                        End If
                        FinalKFactor = Kactual
                    End If
                End If

            Case 9 'control vlv
                Kactual = GetCtrlVlvKValue(JctIndex, ForceNewtonian) ' ctrl valve
                FinalKFactor = Kactual

            Case 28
                Kactual = GetWeirKValue(JctIndex)
                FinalKFactor = Kactual

            Case 21
                ' Relief valves pass the pressure drop from GetReliefValveDP to RJct instead of
                ' zero flow. Type 2 takes K from the ipipe side, type 1 from jpipe, and type 3
                ' from a loss-type routine when open or GetSpecialOutputFlags(3) when closed.
                ' Other ReliefValveType values keep the Kactual from before this Select.
                Dim rvdp = GetReliefValveDP(JctIndex, 0, False)
                Dim DiaForPipeIndex As Integer
                Select Case ReliefValveType(JctIndex)
                    Case 2
                        RValue = RJct(JctIndex, ipipe, PipeObj(ipipe).OutputFlowPipe, rvdp, -1, Kactual, False, False)
                    Case 1
                        RValue = RJct(JctIndex, jpipe, PipeObj(jpipe).OutputFlowPipe, rvdp, -1, Kactual, False, False)
                    Case 3
                        If ReliefValveJctIsOpen(JctIndex) Then
                            With JctObj(JctIndex)
                                ' The diameter comes from slot 2 when its signed index is
                                ' positive, else from slot 1. Loss types 5 and 8 go through the
                                ' relief-valve routine; the rest use FindKFactor with the valve's
                                ' flow type.
                                If .PipeIndexSigned(2) > 0 Then
                                    DiaForPipeIndex = .PipeIndex(2)
                                Else
                                    DiaForPipeIndex = .PipeIndex(1)
                                End If
                                Select Case .JReliefValve.LossType
                                    Case 5, 8
                                        Kactual = FindKFactorReliefValve(JctIndex, .JReliefValve.LossType, .JReliefValve.MDotSpray, rvdp, DiaForPipeIndex, .PipeAreaForLossSqFt)
                                    Case Else
                                        Kactual = FindKFactor(JctIndex, .JReliefValve.LossType, .JReliefValve.FlowType, .JReliefValve.MDotSpray, DiaForPipeIndex, .PipeAreaForLossSqFt, False)
                                End Select
                            End With
                        Else
                            Kactual = GetSpecialOutputFlags(3, False)
                        End If
                End Select
                FinalKFactor = Kactual

            Case 7
                ' Case 7 returns 0 only when all K data is zero and LossType is 2. Every other
                ' state returns GetSpecialOutputFlags(2), as type 27 always does.
                If AllZeroK(JctIndex, -1, False) And JctObj(JctIndex).JTeeWye.LossType = 2 Then
                    Return 0.0F
                Else
                    Return CType(GetSpecialOutputFlags(2, False), Single)
                End If

            Case 27
                Return CType(GetSpecialOutputFlags(2, False), Single)

            Case Else
                ' Other junction types return the K from the first pass, which is -1 for pipe
                ' layouts that pass did not handle.
                FinalKFactor = Kactual
        End Select

    End Function


End Module
