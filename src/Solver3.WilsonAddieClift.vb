Imports CodeBase.CommonNumbers
Imports CodeBase.Units_Mod
Imports CodeBase.Workspace_Mod

Partial Module Solver3


#Region "Slurry Start"


#Region "TOP: FUNCTION Wilson Adie Clift"

    ''' <summary>
    ''' Computes the slurry friction factor for one pipe and fills its SLROutput_* fields. With no
    ''' slurry mode or no solids it returns the clean-fluid f_factor. Zero flow returns 1 with
    ''' outputs reset, and a zero diameter exits returning 0 with outputs untouched.
    ''' </summary>
    Friend Function fWilsonAddieClift(ByVal PipeIndex As Integer, ByVal mdot As Double) As Single
        ' Only in EXE_Mode, a runtime error skips the failing statement and execution continues
        ' with whatever values were already set.
        If EXE_Mode Then On Error Resume Next
        Select Case Workspace_Mod.SlurryMode()
            Case slurrymodeEnum.slurrymodeNone
                Return f_factor(PipeIndex, mdot, -1#, True, -1.0!, True, -1.0!)
            Case Else
                With SystemData
                    Select Case .ProjectFluid(PipeObj(PipeIndex).FluidIndex).SolidVolFraction
                        Case <= 0
                            Return f_factor(PipeIndex, mdot, -1#, True, -1.0!, True, -1.0!)
                    End Select
                End With
        End Select
        'Program Variables
        Dim fcds As Single
        Dim fullsLaminar As Single
        Dim fullsTurbulent As Single
        Dim fsd50 As Single
        Dim f As Single
        Dim GrTerm As Single
        Dim vds As Single
        Dim vl As Single
        Dim localSd50 As Single
        Dim VsGr As Single
        Dim VsBt As Single
        Dim FluidPGrad As Single
        Dim SolidsPGrad As Single
        Dim TotalPDrop As Single
        Dim TmpSinglePDropLoop As Single
        Dim VertLengthFeet As Single

        'Program Constants
        Const g As Double = 9.81
        Const gc As Double = 9.81
        Dim conc As Single

        'Local Variables
        Dim i As Integer
        Dim LayerTerm As Single
        Dim nuf As Single

        Dim localPDrop As Single
        Dim AnglePipeValue As Single
        Dim AnglePipeSineValue As Single
        Dim AnglePipeCosineValue As Single
        Dim VmixMperSec As Single

        ' Zero flow returns a finite factor of 1 before any division by velocity below. BetaAngle,
        ' V1 and V2 are never computed by this method; every exit fills them from
        ' GetSpecialOutputFlags(3, False).
        If Math.Abs(mdot) < 1.0E-13 Then
            With PipeObj(PipeIndex)
                .SLROutput_Vsm50 = 0
                .SLROutput_Vsm85 = 0
                .SLROutput_V50 = 0
                .SLROutput_fw = 1
                .SLROutput_if = 0
                .SLROutput_im = 0
                .SLROutput_jm = 0
                .SLROutput_imif_SmSf = 0
                .SLROutput_Rew = 0
                .SLROutput_BetaAngle = CSng(GetSpecialOutputFlags(3, False))
                .SLROutput_V1 = CSng(GetSpecialOutputFlags(3, False))
                .SLROutput_V2 = CSng(GetSpecialOutputFlags(3, False))
            End With
            Return 1
        End If

        With PipeObj(PipeIndex)


            If .IDMeters = 0 Then
                Exit Function
            End If

            'METHODS 1, 2, AND 3 ASSUME THAT THE FLUID VELOCITY IS COMPOSED OF AN APPLICATION
            'OF THE AMBOTT CRITERIA APPLICABLE TO SIZES LARGER THAN 0.4MM....

            'Apply Wilson Clarke equation & assume that vm is same as The resultant
            'velocity of the mixture...
            VmixMperSec = CSng(Math.Abs(mdot) / (.rho * .Area(diaChangeEnum.diaSolverReduced)) / 3.28084)
            'Calculate the Reynold's number of the slurry mixture using
            'the mixture velocity and a volume averaged  (avgVISC) of the
            'pure carrier fluid
            nuf = CSng(VmixMperSec * .IDMeters * SystemData.ProjectFluid(.FluidIndex).DensityPureFluid / SystemData.ProjectFluid(.FluidIndex).ViscosityPureFluid)

            localSd50 = 999.15155F


            ' This is the same reset as zero flow, for a nonzero mdot whose m/s velocity is still
            ' tiny. The V^2 and vds/V terms below would otherwise blow up.
            If Math.Abs(VmixMperSec) < 1.0E-07 Then
                With PipeObj(PipeIndex)
                    .SLROutput_Vsm50 = 0
                    .SLROutput_Vsm85 = 0
                    .SLROutput_V50 = 0
                    .SLROutput_fw = 1
                    .SLROutput_if = 0
                    .SLROutput_im = 0
                    .SLROutput_jm = 0
                    .SLROutput_imif_SmSf = 0
                    .SLROutput_Rew = 0
                    .SLROutput_BetaAngle = CSng(GetSpecialOutputFlags(3, False))
                    .SLROutput_V1 = CSng(GetSpecialOutputFlags(3, False))
                    .SLROutput_V2 = CSng(GetSpecialOutputFlags(3, False))
                End With
                Return 1
            End If
            'estimate the friction factor of the mixture using the Colebrook-White equation


            Select Case Workspace_Mod.SlurryMode()
                ' Modes other than Jalbelia and Settling leave fsd50, LayerTerm and FluidPGrad at
                ' 0.
                Case slurrymodeEnum.slurrymodeJalbelia
                    'ONLY PRINT THE IMPORTANT CALUCLATION using the Moody chart...

                    fullsLaminar = CSng(0.25)
                    ' Swamee–Jain Darcy factor: 0.25 / log10(eps/3.7D + 5.74/Re^0.9)^2. Example:
                    ' an argument of 0.001 gives 0.25/9 = 0.0278.
                    f = CSng(.epsMeters / 3.7 / .IDMeters + 5.74 / Math.Pow(nuf, 0.9))
                    fsd50 = CSng(fullsLaminar / (log10(f)) ^ 2)
                    ' Darcy head gradient f*V^2/(2*g*D). Example: f = 0.02, V = 2 m/s, D = 0.2 m
                    ' gives 0.0204 m per m. Multiplying by g*density turns it into Pa/m.
                    LayerTerm = CSng(fsd50 * Math.Pow(VmixMperSec, 2) / (2 * gc * .IDMeters))
                    FluidPGrad = CSng(LayerTerm * g * SystemData.ProjectFluid(.FluidIndex).DensityPureFluid)

                Case slurrymodeEnum.slurrymodeSettling
                    ' Roughness type 4 takes the friction factor directly as
                    ' DesignFactor*RoughnessSelect. Other types call f_factor with nuf as the
                    ' Reynolds number.
                    If PipeObj(PipeIndex).RoughnessTypeSelect(diaChangeEnum.diaSolver) = 4 Then
                        fsd50 = PipeObj(PipeIndex).DesignFactor(diaChangeEnum.diaSolver) * PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver)
                    Else
                        fsd50 = f_factor(PipeIndex, mdot, -1#, True, nuf, False, -1.0!)
                    End If
                    ' localSd50 cancels between these two lines. FluidPGrad is rho_f*f*V^2/(2D),
                    ' independent of localSd50, while LayerTerm is expressed in heads of a liquid
                    ' of density localSd50.
                    LayerTerm = CSng(SystemData.ProjectFluid(.FluidIndex).DensityPureFluid / localSd50 * fsd50 * Math.Pow(VmixMperSec, 2) / (2 * gc * .IDMeters))
                    FluidPGrad = CSng(LayerTerm * g * localSd50)

            End Select


            Select Case SystemData.SlurryCalcMethod
                Case slurrycalcEnum.slurrycalcDetailed
                    'CALCULATE THE ASH VELOCITY....
                    vds = CSng(SystemData.ProjectFluid(.FluidIndex).w50 * Sqrt(8 / fsd50) * .cosh60d50D)
                Case slurrycalcEnum.slurrycalcSimplified
                    'CALCULATE THE COARSE SOLIDS LAYER VELOCITY....
                    fcds = CSng(SystemData.ProjectFluid(.FluidIndex).ViscosityPureFluid / 0.0010016)

                    ' Solids no denser than the carrier get no deposition velocity. This also
                    ' keeps Math.Pow off a negative base.
                    If .SLROutput_Ss <= 1 Then
                        vds = 0
                    Else
                        ' Example: d50 = 1, Ss = 2.65 and fcds = 1 give 3.93 m/s. fcds is the
                        ' viscosity relative to 0.0010016.
                        vds = CSng(3.93 * Math.Pow(.SLROutput_d50, 0.35) * Math.Pow((.SLROutput_Ss - 1) / 1.65, 0.45) * Math.Pow(fcds, -0.25))
                    End If
                    'COARSE SOLIDS VELOCITY (meters/sec)....

                Case Else
                    vds = 0
            End Select

            GrTerm = 0
            Dim ConstantAngle As Boolean = False
            ' GrTerm is a length-weighted mean of GetSlurryDeltaD over inclined segments. Example:
            ' 30 ft at 0.2 and 70 ft at 0.1 give 0.13. Jalbelia leaves it 0.
            If Workspace_Mod.SlurryMode <> slurrymodeEnum.slurrymodeJalbelia Then
                Select Case .PipeOrientation
                    Case pipeorientationEnum.pipeorientationAngled

                        'SPECIAL CODE TO DEAL WITH AN INCLINED AND MIXED PIPE ORIENTATION IN THIS SUBROUTINE...
                        If .NumLengthSegments = 1 Then
                            'single angled...
                            ConstantAngle = True
                            GrTerm = CSng(GetSlurryDeltaD(.PipeAngle))
                        Else
                            'Multiple Angled....
                            ConstantAngle = True
                            For i = 1 To .NumLengthSegments
                                .GetPipeAngleValues(i, AnglePipeValue, AnglePipeSineValue, AnglePipeCosineValue)
                                GrTerm += CSng(GetSlurryDeltaD(AnglePipeValue) * .LengthSegmentLengthFeet(i))
                            Next
                            GrTerm = GrTerm / .LengthTotalFeet
                        End If
                    Case pipeorientationEnum.pipeorientationMixed
                        For i = 1 To .NumLengthSegments
                            .GetPipeAngleValues(i, AnglePipeValue, AnglePipeSineValue, AnglePipeCosineValue)
                            ' Horizontal and vertical segments add nothing but still count in
                            ' LengthTotalFeet, which dilutes the mean. With none inclined,
                            ' ConstantAngle stays False.
                            If NearRealNumbers(AnglePipeSineValue, 0, 0.99999) Then Continue For
                            If NearRealNumbers(Math.Abs(AnglePipeSineValue), 1, 0.99999) Then Continue For
                            ConstantAngle = True
                            GrTerm += CSng(GetSlurryDeltaD(AnglePipeValue) * .LengthSegmentLengthFeet(i))
                        Next
                        GrTerm = GrTerm / .LengthTotalFeet
                End Select
            End If
            With SystemData.ProjectFluid(.FluidIndex)
                If .FluidSolid Is Nothing Then
                    PipeObj(PipeIndex).SLROutput_Vsm50 = 0
                    PipeObj(PipeIndex).SLROutput_Vsm85 = 0
                Else
                    ' A positive entered Vsm overrides the correlations. It is converted to m/s
                    ' through FPS, and Vsm50 and Vsm85 get the same value.
                    If .VsmValue > 0 Then
                        PipeObj(PipeIndex).SLROutput_Vsm50 = .VsmValue * Convert_to_FPS(.VsmUnits) * Convert_From_FPS("meters/sec")
                        PipeObj(PipeIndex).SLROutput_Vsm85 = .VsmValue * Convert_to_FPS(.VsmUnits) * Convert_From_FPS("meters/sec")
                    Else
                        'calculate the saltation velocity for the flowrate
                        vl = CSng(Sqrt(19.62 * PipeObj(PipeIndex).IDMeters * (PipeObj(PipeIndex).SLROutput_Sm - PipeObj(PipeIndex).SLROutput_Sf) / .SolidVolFraction))

                        ' VsBt = vl*GrTerm is added on top of each deposition velocity when
                        ' inclined segments exist.
                        If ConstantAngle = False Then
                            GrTerm = 0
                            VsBt = 0
                        Else
                            'calculate slip (incline ratio)
                            VsBt = CSng(vl * GrTerm)
                        End If


                        If PipeObj(PipeIndex).SLROutput_d50 > 0 Then
                            'calculate the slurry critical deposit velocity using what should be Wasp correlation
                            'IF particle size exceeds 0.4 mm  velocity required for full suspension
                            'using the Wasp simple correlation, this method assumes that the average particle size
                            'of the settling solids particles

                            If PipeObj(PipeIndex).SLROutput_d50 < 0.15 Then
                                'Wasp correlation.....Apply the wasp simple correlation
                                conc = PipeObj(PipeIndex).SLROutput_d50 / (PipeObj(PipeIndex).IDMeters * 1000 * PipeObj(PipeIndex).SLROutput_Cd50)
                                ' d is in mm and ID*1000 is in mm, so conc is dimensionless.
                                ' Example: d = 0.1 mm, D = 0.1 m, Cd = 1 gives (2 - 0.9)*vl =
                                ' 1.1*vl.
                                VsGr = CSng((2 + 0.3 * log10(conc)) * vl)
                            Else
                                'Use GRACE correlation (per Wasp, Solid Liquid Flow Slurry Pipeline Transportation)
                                VsGr = CSng((0.018 / fsd50) ^ 0.13 * vl)
                            End If
                        Else
                            VsGr = CSng((0.018 / fsd50) ^ 0.13 * vl)
                        End If

                        'Check whether to calculate velocities based upon a given particle d50, or whether to use a fixed velocity....
                        If PipeObj(PipeIndex).SLROutput_VsmNomograph > 0 And .VsmValue > -1.5 Then
                            ' A positive nomograph value acts as a cap: the smaller of it and VsGr
                            ' is used, and VsBt is then added.
                            If PipeObj(PipeIndex).SLROutput_VsmNomograph > VsGr Then
                                PipeObj(PipeIndex).SLROutput_Vsm50 = VsGr + VsBt
                            Else
                                PipeObj(PipeIndex).SLROutput_Vsm50 = PipeObj(PipeIndex).SLROutput_VsmNomograph + VsBt
                            End If
                        Else
                            PipeObj(PipeIndex).SLROutput_Vsm50 = VsGr + VsBt
                        End If
                        If PipeObj(PipeIndex).SLROutput_Vsm50 < 0 Then PipeObj(PipeIndex).SLROutput_Vsm50 = 0

                        ' Vsm85 has no nomograph cap and is 0 when d85 is not entered.
                        If PipeObj(PipeIndex).SLROutput_d85 > 0 Then
                            'if the d85 value has been given, then calculate the velocity for full suspension based
                            'upon this parameter.....

                            'calculate the slurry critical deposit velocity using what should be Wasp correlation
                            'IF particle size exceeds 0.4 mm  velocity required for full suspension
                            'using the Wasp simple correlation, this method assumes that the average particle size
                            'of the settling solids particles

                            If PipeObj(PipeIndex).SLROutput_d85 < 0.15 Then
                                'Wasp correlation.....Apply the wasp simple correlation
                                conc = PipeObj(PipeIndex).SLROutput_d85 / (PipeObj(PipeIndex).IDMeters * 1000 * PipeObj(PipeIndex).SLROutput_Cd85)
                                PipeObj(PipeIndex).SLROutput_Vsm85 = CSng((2 + 0.3 * log10(conc)) * vl)
                            Else
                                'Use GRACE correlation (per Wasp, Solid Liquid Flow Slurry Pipeline Transportation)
                                PipeObj(PipeIndex).SLROutput_Vsm85 = CSng((0.018 / fsd50) ^ 0.13 * vl)
                            End If
                            PipeObj(PipeIndex).SLROutput_Vsm85 = PipeObj(PipeIndex).SLROutput_Vsm85 + VsBt

                        Else
                            'A value for d85 has not been entered in the data....
                            PipeObj(PipeIndex).SLROutput_Vsm85 = 0
                        End If
                        If PipeObj(PipeIndex).SLROutput_Vsm85 < 0 Then PipeObj(PipeIndex).SLROutput_Vsm85 = 0

                    End If
                End If
            End With


            'Now calculate the solids layer pressure drop per metre of length
            If Workspace_Mod.SlurryMode = slurrymodeEnum.slurrymodeJalbelia Then

                fullsTurbulent = CSng(0.15 * (.SLROutput_Sm / .SLROutput_Sf - 1) * Math.Pow(VmixMperSec / vds, -.Mwac))
                'calculate the full suspension pressure drop in turbulent flow
                SolidsPGrad = CSng(fullsTurbulent * g * SystemData.ProjectFluid(.FluidIndex).DensityPureFluid)

                ' 0.0001450377 converts Pa to psi. Example: 1000 Pa/m over 100 m gives 14.5 psi.
                TotalPDrop = CSng((FluidPGrad + SolidsPGrad) * .LengthTotalMeters * 0.0001450377)
            Else
                Select Case .PipeOrientation
                    Case pipeorientationEnum.pipeorientationHorizontal
                        If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                            ' This uses Vsm50, so the deposition velocities must be set before
                            ' this block.
                            fullsTurbulent = CSng((.SLROutput_Sm - .SLROutput_Sf) * Math.Pow(0.55 * .SLROutput_Vsm50 / VmixMperSec, 0.25) * (SystemData.ProjectFluid(.FluidIndex).Mu_s / 0.4))
                        Else
                            ' Example: vds equal to V gives 0.22*(Sm - Sf).
                            fullsTurbulent = CSng(0.22 * (.SLROutput_Sm - .SLROutput_Sf) * Math.Pow(vds / VmixMperSec, .Mwac))
                        End If
                    Case pipeorientationEnum.pipeorientationVertical
                        ' Vertical pipes get no solids term, so fullsTurbulent stays 0. For fine
                        ' solids the fluid gradient is scaled by Sm/Sf; Sm = 1.3 with Sf = 1 gives
                        ' 30% more.
                        If .SLROutput_d50 <= 0.15 Then
                            'calculate the laminar layer pressure drop using the actual concentration
                            'at the bottom of the erosion pipe section.....
                            'calculate the solids concemtration profile along the pipe length...
                            LayerTerm *= .SLROutput_Sm / .SLROutput_Sf
                            FluidPGrad = CSng(LayerTerm * g * localSd50)
                        End If
                    Case pipeorientationEnum.pipeorientationAngled
                        'calculate the pressure gaadien using the solids density
                        'and the bulk density....
                        If .NumLengthSegments = 1 Then
                            If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                                localPDrop = CSng((.SLROutput_Sm - .SLROutput_Sf) * Math.Pow(0.55 * .SLROutput_Vsm50 / VmixMperSec, 0.25) * (SystemData.ProjectFluid(.FluidIndex).Mu_s / 0.4))
                            Else
                                localPDrop = CSng(0.22 * (.SLROutput_Sm - .SLROutput_Sf) * Math.Pow(vds / VmixMperSec, .Mwac))
                            End If
                            ' The cosine weight gives a horizontal pipe the full solids term and a
                            ' vertical one none.
                            localPDrop = .PipeCosineValue * localPDrop
                            fullsTurbulent = localPDrop
                        Else
                            fullsTurbulent = 0
                            For i = 1 To .NumLengthSegments
                                .GetPipeAngleValues(i, AnglePipeValue, AnglePipeSineValue, AnglePipeCosineValue)
                                If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                                    localPDrop = CSng((.SLROutput_Sm - .SLROutput_Sf) * Math.Pow(0.55 * .SLROutput_Vsm50 / VmixMperSec, 0.25) * (SystemData.ProjectFluid(.FluidIndex).Mu_s / 0.4))
                                Else
                                    localPDrop = CSng(0.22 * (.SLROutput_Sm - .SLROutput_Sf) * Math.Pow(vds / VmixMperSec, .Mwac))
                                End If
                                localPDrop = AnglePipeCosineValue * localPDrop
                                TmpSinglePDropLoop = localPDrop
                                fullsTurbulent += TmpSinglePDropLoop * .LengthSegmentLengthFeet(i)
                            Next
                            fullsTurbulent = fullsTurbulent / .LengthTotalFeet
                        End If
                    Case pipeorientationEnum.pipeorientationMixed
                        fullsTurbulent = 0
                        VertLengthFeet = 0
                        'Assign cosine value when selected horizontal pipe orientation...
                        For i = 1 To .NumLengthSegments
                            .GetPipeAngleValues(i, AnglePipeValue, AnglePipeSineValue, AnglePipeCosineValue)
                            If NearRealNumbers(AnglePipeSineValue, 0, 0.99999) Then
                                'Horizontal Pipe
                                If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                                    TmpSinglePDropLoop = CSng((.SLROutput_Sm - .SLROutput_Sf) * Math.Pow(0.55 * .SLROutput_Vsm50 / VmixMperSec, 0.25) * (SystemData.ProjectFluid(.FluidIndex).Mu_s / 0.4))
                                Else
                                    TmpSinglePDropLoop = CSng(0.22 * (.SLROutput_Sm - .SLROutput_Sf) * Math.Pow(vds / VmixMperSec, .Mwac))
                                End If
                            ElseIf NearRealNumbers(Math.Abs(AnglePipeSineValue), 1, 0.99999) Then
                                'Vertical Pipe
                                TmpSinglePDropLoop = 0
                                ' Vertical length adds no solids term but is kept for the density
                                ' correction below.
                                VertLengthFeet += .LengthSegmentLengthFeet(i)
                            Else
                                'Angled Pipe
                                If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                                    localPDrop = CSng((.SLROutput_Sm - .SLROutput_Sf) * Math.Pow(0.55 * .SLROutput_Vsm50 / VmixMperSec, 0.25) * (SystemData.ProjectFluid(.FluidIndex).Mu_s / 0.4))
                                Else
                                    localPDrop = CSng(0.22 * (.SLROutput_Sm - .SLROutput_Sf) * Math.Pow(vds / VmixMperSec, .Mwac))
                                End If
                                localPDrop = AnglePipeCosineValue * localPDrop
                                TmpSinglePDropLoop = localPDrop
                            End If
                            fullsTurbulent += TmpSinglePDropLoop * .LengthSegmentLengthFeet(i)
                        Next
                        fullsTurbulent = fullsTurbulent / .LengthTotalFeet

                        If VertLengthFeet > 0 Then
                            If .SLROutput_d50 <= 0.15 Then
                                'calculate the laminar layer pressure drop using the actual concentration
                                'at the bottom of the erosion pipe section.....
                                'calculate the solids concemtration profile along the pipe length...
                                LayerTerm = LayerTerm / .LengthTotalFeet * (.LengthTotalFeet - VertLengthFeet + VertLengthFeet * (1 + .SLROutput_Sm - .SLROutput_Sf))
                                FluidPGrad = CSng(LayerTerm * g * localSd50)
                            End If
                        End If
                End Select
                ' The solids gradient uses localSd50 here, not the carrier density used in the
                ' Jalbelia branch.
                SolidsPGrad = CSng(fullsTurbulent * g * localSd50)

                TotalPDrop = CSng((FluidPGrad + SolidsPGrad) * .LengthTotalMeters * 0.0001450377)
            End If


            .SLROutput_V50 = vds
            .SLROutput_fw = fsd50
            .SLROutput_if = LayerTerm
            .SLROutput_im = LayerTerm + fullsTurbulent
            .SLROutput_jm = (LayerTerm + fullsTurbulent) / .SLROutput_Sm
            .SLROutput_imif_SmSf = fullsTurbulent / (.SLROutput_Sm - .SLROutput_Sf)
            .SLROutput_Rew = CSng(.rho * VmixMperSec * 3.28084 * .IDFeet(diaChangeEnum.diaSolverReduced) / .mu)
            .SLROutput_BetaAngle = CSng(GetSpecialOutputFlags(3, False))
            .SLROutput_V1 = CSng(GetSpecialOutputFlags(3, False))
            .SLROutput_V2 = CSng(GetSpecialOutputFlags(3, False))
            .SLROutput_Vm = VmixMperSec

            'Backcalculate the pipe wall friction factor based upon the pressure drop gradient (Darcy Weisbach)....
            '  Make sure that solution does not blow up....
            If Math.Abs(VmixMperSec * 3.28084) < 0.01F Then VmixMperSec = 0.003048F
            'mdot as soon as slurry flow exceeds laminar, then the Wilson Adie Clift
            'method fails to work....  So if you are in a laminar slurry mode (unsteady state...)
            .SLROutput_fm = CSng(2 * TotalPDrop / 0.0069444438888889 * 32.17404 * .IDFeet(diaChangeEnum.diaSolverReduced) / (.LengthTotalFeet * .SLROutput_Sm * 62.375 * (VmixMperSec * 3.28084) ^ 2))

            ' SLROutput_fm inverts Darcy–Weisbach in foot units. psi/0.0069444 gives psf, with
            ' density Sm*62.375 and velocity floored at 0.01 ft/s.
            Return .SLROutput_fm
        End With

    End Function

#End Region


    ''' <summary>
    ''' Estimates the bed solids fraction as SolidVolFraction*(Vcr/Vmix)^2. The arguments are passed
    ''' ByRef but never written. A zero diameter or any exception returns 0.
    ''' </summary>
    Private Function CalcSolidBedConc(ByRef PipeIndex As Integer, ByRef Vmix As Single, ByRef fClean As Single) As Single
        'Description: Calculate the solids concentration at the bottom - solids layer for the given detail information
        'NOTE: These values may not be correct compared to Wasps Graph - should be looked at, by calculating yourself according to the
        '   way Wasp suggests (EPRI 3366-6)

        'Local Variables
        Dim i As Integer
        Dim Vcr As Single
        Dim Co As Single
        Dim position As Single


        Dim ReturnValue As Single = 0

        Try

            With PipeObj(PipeIndex)
                If .IDMeters = 0 Then
                    'obviously the value has to be 0 once the number of diameters is 0, note that this pipe is actually not valid
                    Exit Try
                End If

                'Calculate Vcr for all the settling solids. Caution: the Vcr correlating to the solids fraction is
                '   multiplied by the particle specific volume to result in an equal solids fraction in the bed

                'Assume that the bed height is not increased through other solids fractions when being one solids fraction
                'reaches saltation....
                'UPDATE 733-400 Wasp EPRI Ref 0366-6, Equation (19 - pg. 20)
                'F is Proportional to:  (Cr)^2  = (0.6 * V^2 * Cd^2) / Zsg * d * Cb * cos(60 * (dp / D))
                Co = 0


                'MULTIPLE PARTICLE SIZE GROUPS ARE BEING CONSIDERED....
                For i = 1 To 1
                    ' d50 is in mm, so /1000 gives metres. Example: d50 = 1 mm with D = 0.1 m
                    ' gives exp(0.45), about 1.57. The loop runs once, for the d50 group only.
                    Vcr = CSng(0.6 * SystemData.ProjectFluid(.FluidIndex).Vt50 * Sqrt(2 / fClean) * Math.Exp(45 * (.SLROutput_d50 / 1000) / .IDMeters))

                    Co = CSng(Co + (Vcr / Vmix) ^ 2)
                    'How much have the velocities to be increased in order to have
                    'a certain depth....
                Next i
                'MULTIPLE PARTICLE SIZE GROUPS BEING CONSIDERED....
                position = CSng(Co / 1 * SystemData.ProjectFluid(.FluidIndex).SolidVolFraction)
            End With

            ReturnValue = position

        Catch ex As Exception
        End Try

        Return ReturnValue

    End Function


    ''' <summary>
    ''' Two-layer bed model. It searches the bed half-angle PHI until the force residual is within
    ''' 0.001, or stops at 1000 passes, then returns a Darcy factor from the liquid-layer gradient.
    ''' Zero flow returns 1, zero diameter returns 0, and no slurry or no solids falls back to
    ''' f_factor.
    ''' </summary>
    Friend Function fSRC2LayerModel(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single
        If Workspace_Mod.SlurryMode() = slurrymodeEnum.slurrymodeNone Then
            Return f_factor(PipeIndex, mdot, -1#, True, -1.0!, True, -1.0!)
        Else
            If SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).SolidVolFraction <= 0 Then
                Return f_factor(PipeIndex, mdot, -1#, True, -1.0!, True, -1.0!)
            End If
        End If

        'Program Variables
        Dim Cb As Single
        Dim fclean As Single
        Dim d50 As Single
        Dim Den_f As Single
        Dim Den_p As Single
        Dim De As Single
        Dim f As Single
        Dim fArg As Single
        Dim Fb As Single
        Dim fwLiq As Single
        Dim fwBed As Single
        Dim K As Single
        Dim m As Single
        Dim p As Single
        Dim PHI As Single
        Dim pwf As Single
        Dim position As Single
        Dim Rep As Single
        Dim RepBed As Single
        Dim Reynowf As Single
        Dim ShearInt As Single
        Dim SinHalfPhi As Single
        Dim T1 As Single
        Dim T2 As Single
        Dim T3 As Single
        Dim T4 As Single
        Dim Term1 As Single
        Dim Term2 As Single
        Dim Term4 As Single
        Dim v1 As Single
        Dim v2 As Single
        Dim pmf As Single
        Dim VsBt As Single

        'Program Constants
        Dim Aa As Single
        Dim AaLiquid As Single
        Dim AOP As Single
        Dim Dw As Single
        Dim G As Single
        Dim IMAX As Integer
        Dim IterCount As Integer
        Dim Phiold1 As Single
        Dim Tolerance As Single
        Dim VMINJ As Single
        Dim X As Single

        'Local Variables
        Dim PhiNew As Single

        Dim VmixMPerSec As Single

        If Math.Abs(mdot) < 0.0000000000001 Then
            With PipeObj(PipeIndex)
                .SLROutput_Vsm50 = 0
                .SLROutput_Vsm85 = 0
                .SLROutput_V50 = 0
                .SLROutput_fw = 1
                .SLROutput_if = 0
                .SLROutput_im = 0
                .SLROutput_jm = 0
                .SLROutput_imif_SmSf = 0
                .SLROutput_Rew = 0
                .SLROutput_BetaAngle = 0
                .SLROutput_V1 = 0
                .SLROutput_V2 = 0
            End With
            Return 1
        End If
        With PipeObj(PipeIndex)


            If .IDMeters = 0 Then Exit Function

            'METHODS 1, 2, AND 3 ASSUME THAT THE FLUID VELOCITY IS COMPOSED OF AN APPLICATION
            'OF THE AMBOTT CRITERIA APPLICABLE TO SIZES LARGER THAN 0.4MM....

            'Apply Wilson Clarke equation & assume that vm is same as The resultant
            'velocity of the mixture......
            VmixMPerSec = CSng(Math.Abs(mdot) / (.rho * .Area(diaChangeEnum.diaSolverReduced)) / 3.28084)

            'Calculate the Reynold's number of the slurry mixture using
            'the mixture velocity and a volume averaged  (avgVISC) of the
            'pure carrier fluid
            Reynowf = VmixMPerSec * .IDMeters * SystemData.ProjectFluid(.FluidIndex).DensityPureFluid / SystemData.ProjectFluid(.FluidIndex).ViscosityPureFluid

            If Math.Abs(VmixMPerSec) < 0.0000001 Then
                With PipeObj(PipeIndex)
                    .SLROutput_Vsm50 = 0
                    .SLROutput_Vsm85 = 0
                    .SLROutput_V50 = 0
                    .SLROutput_fw = 1
                    .SLROutput_if = 0
                    .SLROutput_im = 0
                    .SLROutput_jm = 0
                    .SLROutput_imif_SmSf = 0
                    .SLROutput_Rew = 0
                    .SLROutput_BetaAngle = 0
                    .SLROutput_V1 = 0
                    .SLROutput_V2 = 0
                End With
                Return 1
            End If

            'estimate the friction factor of the mixture using the Colebrook-White equation
            If PipeObj(PipeIndex).RoughnessTypeSelect(diaChangeEnum.diaSolver) = 4 Then
                fclean = PipeObj(PipeIndex).DesignFactor(diaChangeEnum.diaSolver) * PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver)
            Else
                ' Other roughness types use f_factor with Reynowf as the Reynolds number.
                fclean = f_factor(PipeIndex, mdot, -1#, True, Reynowf, False, -1.0!)
            End If


            'Calculate the friction factor with the clean liquid using the Colebrook-white equation....
            Fb = CSng(fclean * VmixMPerSec ^ 2 / (19.62 * .IDMeters))

            position = CalcSolidBedConc(PipeIndex, VmixMPerSec, fclean)

            'CALCULATE THE SOLIDS MODEL....
            If SystemData.ProjectFluid(.FluidIndex).BedCb <= 0 Then
                ' Bed packing defaults to 0.6 when none is entered; otherwise it is the entered
                ' value converted to a decimal fraction.
                Cb = 0.6
            Else
                Cb = SystemData.ProjectFluid(.FluidIndex).BedCb * Convert_To_Decimal(SystemData.ProjectFluid(.FluidIndex).BedCbUnits)
            End If
            ' .Area is divided by 10.7639111056 ft² per m² to give m².
            Aa = CSng(.Area(diaChangeEnum.diaSolverReduced) / 10.7639111056)
            d50 = CSng(.SLROutput_d50 / 1000)
            VmixMPerSec = CSng(Math.Abs(mdot) / (.rho * .Area(diaChangeEnum.diaSolverReduced)) / 3.28084)
            ' Den_p holds the carrier density and Den_f the carrier viscosity. Den_f is only used
            ' as the divisor in the Reynolds numbers.
            Den_p = SystemData.ProjectFluid(.FluidIndex).DensityPureFluid  'DEN(19)
            Den_f = SystemData.ProjectFluid(.FluidIndex).ViscosityPureFluid 'DEN(19), AVGVISC
            m = 0.5
            ' G is the prefactor of the bed gravity term T1 = G*(sin PHI - PHI*cos PHI), which is
            ' 0 at PHI = 0.
            G = CSng(9.81 * m * (SystemData.ProjectFluid(.FluidIndex).DensitySolids - Den_p) * Cb * (.IDMeters ^ 2 / 2))

            '*******************************************************************************
            '     A BINARY SEARCH IS USED TO VARY PHI(CENTRAL ANGLE OF WETTED PERIMETER) UNTIL
            '     A ZERO VALUE OF PRESSURE DIFFERENTIAL ACROSS THE LIQUID LAYER IS OBTAINED
            '*******************************************************************************
            'SET VALUES FOR THE ITERATION
            'INITIAL ESTIMATE FOR PHI
            PHI = CSng(Math.PI / 4)
            'Initialize counter
            IterCount = 0
            'MAXIMUM NUMBER OF ITERATIONS
            IMAX = 1000
            'DEFINE TOLERANCE
            Tolerance = 0.001
            ' The infinite X and VMINJ mean no positive or negative residual has been seen yet.
            ' The branches below test them against 1E+99 to know which side of the root is known.
            X = Single.PositiveInfinity
            AOP = 0
            VMINJ = Single.NegativeInfinity
            Phiold1 = 0
            K = 0.5
            'Start Iteration
            Do
                IterCount = IterCount + 1
                'CALCULATE  A(PHI)   ------ AREA OF CROSS SECTION OF LIQUID LAYER
                'CALCULATE   S(PHI) ------    LENGTH OF WETTED PERIMETER FOR LIQUID LAYER
                Dw = CSng(.IDMeters * (3.1415927 - PHI))
                De = .IDMeters * PHI
                SinHalfPhi = CSng(.IDMeters * Math.Sin(PHI))
                pwf = CSng(.IDMeters ^ 2 / 4 * (PHI - Math.Sin(PHI) * Math.Cos(PHI)))
                AaLiquid = Aa - pwf
                'CALCULATE -------------------
                ' HYDRAULIC RADIUS =      RH(PHI) = 2*A(PHI)/WETTED PER.
                'FIND VELOCITY -----------      V(PHI)
                ' CONTINUITY ------------        Q        = V(PHI)*A(PHI)
                p = 4 * AaLiquid / (Dw + SinHalfPhi)
                ' v2 carries the bed's share of solids: solids flux Vmix*Aa*position spread over
                ' bed area pwf at packing Cb. v1 then follows from total continuity.
                v2 = VmixMPerSec * Aa * position / (Cb * pwf)

                v1 = (VmixMPerSec * Aa - v2 * pwf) / AaLiquid

                '             LIQUID LAYER
                'Find Friction Factor --------           FL
                f = CSng(Math.Pow(4 * Math.Log10(3.7 * p / d50), -2))
                'Friction Pressure Drop --------         DLIQ
                pmf = CSng(f * Den_p * (v1 - v2) ^ 2 / 2)
                'Darcy Formula   SHEAR FORCE=DLIQ*A
                ShearInt = 2 * SinHalfPhi * pmf
                'Reynolds No. --------               REW(CR)
                Rep = Den_p * v1 * p / Den_f
                'Relative Roughness -------------    RR
                'Friction factor all cases (Pipes) - FU
                fArg = CSng(d50 / (3.7 * p) + 5.74 / Rep ^ 0.9)
                ' 0.33125 / ln(arg)^2 equals 0.0625 / log10(arg)^2, a quarter of the Swamee–Jain
                ' Darcy factor. That makes it a Fanning factor, which is why shear here is
                ' f*rho*v^2/2.
                fwLiq = CSng(0.33125 / Math.Log(fArg) ^ 2)
                'Friction pressure drop
                T2 = CSng(fwLiq * Den_p * v1 ^ 2 / 2)
                'Wall Shear Force  1/2 DWV(2)*V
                Term1 = (T2 * Dw + 2 * pmf * SinHalfPhi) / AaLiquid
                Term2 = Term1 * pwf
                'CALCULATE ------------ GRAVITATIONAL FORCE =    T3= 0.5*D*G*A(PHI)*COS(PHI)
                T1 = CSng(G * (Math.Sin(PHI) - PHI * Math.Cos(PHI)))
                '                          SOLID LAYER ----------------------
                'REYNOLDS NO. --------------------------- REW(CR)
                RepBed = Den_p * v2 * .IDMeters / Den_f
                'RELATIVE ROUGHNESS RATIO -------------- R/D
                'FRICTION FACTOR ASSUME PIPE
                fArg = CSng(d50 / (3.7 * .IDMeters) + 5.74 / RepBed ^ 0.9)
                fwBed = CSng(0.33125 / Math.Log(fArg) ^ 2)

                'FRICTION PRESSURE DROP ----  DWF(2)
                T3 = CSng(fwBed * Den_p * v2 ^ 2 / 2)

                'WALL SHEAR FORCE -------------------- DWF(2)*(.5)*DX*V(2)
                T4 = De * T3

                'CALCULATE THE FUNCTION FOR THE BINARY SEARCH...
                '       F(PHI) THE DIFFERENCE IN PRESSURE DROP ACROSS THE TWO LAYERS
                Term4 = ShearInt + Term2 - T1 - T4

                ' Both exits happen before PHI = PhiNew. Term1, v1, v2 and PHI written out below
                ' therefore belong to the same angle, even when IMAX stops the loop unconverged.
                If Math.Abs(Term4) <= Tolerance Then
                    Exit Do
                End If
                If IterCount >= IMAX Then
                    Exit Do
                End If
                'CONTINUE ITERATION / CALCULATE NEW PHI
                If IterCount = 1 Then
                    ' On the first pass there is nothing to interpolate from, so PHI is nudged by
                    ' 1%. A positive residual makes PHI smaller; a negative one makes it larger.
                    If Term4 > 0 Then
                        PhiNew = CSng(0.99 * PHI)
                    Else
                        PhiNew = CSng(1.01 * PHI)
                    End If
                ElseIf X < 1.0E+99 And VMINJ > -1.0E+99 Then
                    ' The secant step runs only while PHI lies strictly between the two bracketing
                    ' angles. Otherwise PhiNew keeps its previous value, so PHI is not moved on
                    ' this pass.
                    If Phiold1 < AOP And PHI > Phiold1 And PHI < AOP Or Phiold1 > AOP And PHI < Phiold1 And PHI > AOP Then
                        If Term4 > 0 Then
                            PhiNew = (PHI - Phiold1) / (Term4 - VMINJ) * -VMINJ + Phiold1
                        Else
                            PhiNew = (PHI - AOP) / (Term4 - X) * -X + AOP
                        End If
                    End If
                ElseIf X < 1.0E+99 Then
                    ' Only a positive residual is known. The secant estimate toward AOP is halved
                    ' by K = 0.5 so one bad slope cannot overshoot far.
                    PhiNew = (PHI - AOP) / (Term4 - X) * -X + AOP
                    PhiNew = (PhiNew - PHI) * K + PHI
                ElseIf VMINJ > -1.0E+99 Then
                    PhiNew = (PHI - Phiold1) / (Term4 - VMINJ) * -VMINJ + Phiold1
                    PhiNew = (PhiNew - PHI) * K + PHI
                Else
                    PhiNew = CSng(0.9 * PHI)
                End If


                ' A negative angle has no geometric meaning, so PHI is cut by 1% instead.
                If PhiNew < 0 Then
                    PhiNew = CSng(0.99 * PHI)
                End If
                ' The bracket is updated after PhiNew is chosen, so the step above uses the
                ' bracket from earlier passes. X and AOP hold the smallest positive residual and
                ' its angle. VMINJ and Phiold1 hold the negative residual nearest zero and its
                ' angle.
                If Term4 > 0 And Term4 < X Then
                    X = Term4
                    AOP = PHI
                ElseIf Term4 < 0 And Term4 > VMINJ Then
                    VMINJ = Term4
                    Phiold1 = PHI
                End If
                PHI = PhiNew
            Loop

            ' VsBt is reused here as the psi drop over the pipe: Term1 (Pa/m) times length in
            ' metres times 0.0001450377 psi per Pa. The return value inverts Darcy–Weisbach in
            ' foot units with .rho as density, and the 0.003048 m/s velocity floor keeps it
            ' finite.
            VsBt = CSng(Term1 * .LengthTotalMeters * 0.0001450377)

            .SLROutput_V50 = CSng(GetSpecialOutputFlags(3, False))
            .SLROutput_fw = fclean
            .SLROutput_if = Fb
            .SLROutput_im = CSng(Term1 / (9.81 * SystemData.ProjectFluid(.FluidIndex).DensityPureFluid))
            .SLROutput_jm = .SLROutput_im / .SLROutput_Sm
            .SLROutput_imif_SmSf = (.SLROutput_im - .SLROutput_if) / (.SLROutput_Sm - .SLROutput_Sf)
            .SLROutput_Rew = Reynowf
            ' PHI is in radians. When IMAX ended the loop it is the last angle tried, not a
            ' converged one.
            .SLROutput_BetaAngle = PHI
            .SLROutput_V1 = v1
            .SLROutput_V2 = v2

            'Backcalculate the pipe wall friction factor based upon the pressure drop gradient (Darcy Weisbach)....
            '  Make sure that solution does not blow up....
            If Math.Abs(VmixMPerSec * 3.28084) < 0.01F Then VmixMPerSec = 0.003048F
            'This method fails to work....  So if you are in a laminar slurry mode (unsteady state...)
            Return CSng(2 * VsBt / 0.0069444438888889 * 32.17404 * .IDFeet(diaChangeEnum.diaSolverReduced) / .LengthTotalFeet / .rho / (VmixMPerSec * 3.28084) ^ 2)

        End With

    End Function

#End Region

End Module
