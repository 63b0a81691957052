Partial Module Solver3
    'Portion of the Part 5 Solver that deals with the Wasp method for 2 phase slurry flow

    'Wasp solver function
    Private Function WaspMethod_PipeDP(pipeIndex As Integer, mdot As Double, Cv As Double, CarrierFluidDensity_kgm3 As Double, CarrierFluidViscosity_Pas As Double, SolidDensity_kgm3 As Double, SlurryYieldStress_Pa As Double, ApparentSlurryViscosity_Pas As Double, SolidDistributionDiameter_micrometer As List(Of Double), SolidDistributionBandDecimal As List(Of Double), ModifiedSlurryViscosityCalculation As WaspViscType, UseHanksFriction As Boolean, SedimentationVelocityCalculation As WaspSedimentationVelocityModel, HeterogeneousCalculationMethod As WaspGradientCalcMethod) As Double
        'Required inputs: SlurryDensity_kgm3, ApparentViscosity_Pas, SedimentationVelocity_Vsm50, pipeArea, mdot, setToSolve, CarrierFluidDensity_kgm3, figureObj, variables.
        'This solver does not adjust for temperature, as it is the same calculations as the original WASP slurry solver, except that velocity profiles are ignored
        'Given the way the separate phases are being solved for, I have not been able to compare the results to those from the Matlab Impulse 10V solver, which instead adds an extra pressure contribution for solid movement.

        'To do this I will first get the concentration distribution for a homogeneous velocity profile, and then calculate the heterogeneous concentration using d95.  

        'Example of paper being followed
        'Slurry Flow Design Guide for Open and Closed Conduits for Atmospheric and Vacuum Conditions
        'https://digital.library.unt.edu/ark:/67531/metadc687519/

        'First a loop for the homogeneous velocity profile
        'Loop for each pipe segment
        'Declare Velocity Variables
        Dim Velocity As Double, CompositeSolidsConcentration As Double, CriticalVelocity As Double

        'Initialize some variables
        Dim LengthSegmentPressure_psi As Double, ComponentDerivativeSummation As Double, TotalGradient As Double

        'Values carried out of the segment loop
        Dim CompositeConcentration As Double, CompositeConcentration95 As Double, HomogeneousGradient As Double, HeterogeneousGradient As Double
        Dim ApparentViscosity As Double, SlurryDensity_kgm3 As Object
        Dim HomogeneousReynoldsNumber As Double, HomogeneousDarcyWeisbachFriction As Double

        Dim segArea_m2 As Double, segDiameter_m As Double, segDiameter_in, segRoughness_m As Double

        ' Square feet divided by 10.7639111056 ft² per m² gives m2, so 1 ft² is about 0.0929 m2.
        segArea_m2 = PipeObj(pipeIndex).Area(diaChangeEnum.diaSolverReduced) / 10.7639111056
        segDiameter_m = PipeObj(pipeIndex).IDMeters
        segDiameter_in = PipeObj(pipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)
        segRoughness_m = PipeObj(pipeIndex).eps(diaChangeEnum.diaSolver)

        'create zero instance of Velocity Distribution classes
        Dim HomogeneousVelocity As Double, HeterogeneousVelocity As Double
        ' This is an absolute tolerance on the change in concentration between passes, in the same
        ' volume-fraction units as Cv.
        Dim VelocityTolerance As Double = 0.00001


        'Declare Variable Matrices
        Dim HomogeneousVelocityDistribution As New List(Of Double)
        Dim HeterogeneousVelocityDistribution As New List(Of Double)
        Dim BandDecimal As New List(Of Double)
        Dim SettlingVelocityProfile As New List(Of Double)

        Dim Cv_rf As Double = 0.36
        Dim CalibrationParameter_alphaw As Double = 1

        Dim HomogeneousSolidsConcentration As New List(Of Double)
        Dim HomogeneousGradientList As New List(Of Double)
        Dim HeterogeneousGradientList As New List(Of Double)

        'Initialize variables used inside the homogeneous Cv profile
        'Get conditions at the pipe velocity
        Dim PipeVelocity As Double = mdot * Convert_from_lbm_s("kg/sec")
        ' This mixture density comes from the input Cv and stays fixed for the whole call. The
        ' velocity, Rew, Hedstrom and the WaspDurand and FeiXiangjun critical velocities all rest
        ' on it. Example: Cv 0.2, solids at 2650 and carrier at 1000 kg/m3 give 530 + 800 = 1330
        ' kg/m3.
        Dim SlurryDensity As Double = Cv * SolidDensity_kgm3 + (1 - Cv) * CarrierFluidDensity_kgm3

        'Get homogenous Velocity
        Dim PipeArea = PipeVelocity / (SlurryDensity * segArea_m2)

        'Get the homogeneous Reynolds Number
        Dim ReynoldsNumber As Double = CarrierFluidDensity_kgm3 * Math.Abs(PipeArea) * segDiameter_m / CarrierFluidViscosity_Pas

        'Get Pm and iCrit
        Dim DarcyWeisbachFriction As Double = SolveMod.f_darcy_weisbach(ReynoldsNumber, segRoughness_m, segDiameter_in)

        Dim L As Double
        Dim DP_total As Double
        Dim DP_segment_Homogeneous As Double
        Dim DP_segment_Heterogeneous As Double

        DP_total = 0
        ' These are length-weighted means over the segments, since each segment adds its gradient
        ' times L / LengthTotalMeters. Segments of 30 m and 70 m at 0.02 and 0.04 give 0.006 +
        ' 0.028 = 0.034, as long as the segment lengths add up to LengthTotalMeters.
        Dim iValueHomogeneous As Double = 0
        Dim iValueHeterogeneous As Double = 0

        'Determine the average value of each pressure loss contribution for pipes with multiple segments at different orientations
        For pIndex As Integer = 1 To PipeObj(pipeIndex).NumLengthSegments

            'Start each segment from the input Cv
            Dim SegmentCv As Double = Cv

            'Determine if we should quit adjusting the Cv
            Dim IsCvStillChanging As Boolean = True
            L = PipeObj(pipeIndex).LengthSegmentLengthFeet(pIndex) * Convert_From_Feet("meters")
            ' This holds f·V²/(2gD) scaled by SlurryDensity/CarrierFluidDensity, which is a head
            ' gradient per metre. Example: f 0.02, V 2 m/s, D 0.2 m and a density ratio of 1.33
            ' give 0.0204 × 1.33, about 0.027.
            Dim PressureFromFriction As Double


            'Initialize the loop by recalculating the Cv, density, and viscosity values
            'Basic Concentrations at the pipe velocity
            LengthSegmentPressure_psi = 0
            Dim n As Integer = 0
            ' This is a fixed-point iteration on concentration. Each pass rebuilds viscosity,
            ' density, settling velocities and friction from SegmentCv, then feeds
            ' HomogeneousGradient back as the next SegmentCv. It stops when the change is under
            ' VelocityTolerance or after the pass with n = 101, so at most 102 passes. Hitting the
            ' cap raises nothing and the last values are kept.
            While IsCvStillChanging = True
                ' When the fluid does not apply apparent viscosity, the carrier viscosity is used
                ' and ModifiedSlurryViscosityCalculation is ignored.
                If ComponentData.SystemData.ProjectFluid(PipeObj(pipeIndex).FluidIndex).ApplyApparentViscosity Then
                    Select Case ModifiedSlurryViscosityCalculation
                        Case WaspViscType.FeiXiangjunCoal, WaspViscType.FeiXiangjunMineral
                            ApparentViscosity = ModifiedSlurryViscosity_FeiXiangjun(SegmentCv, CarrierFluidViscosity_Pas, ModifiedSlurryViscosityCalculation, SolidDistributionBandDecimal, SolidDistributionDiameter_micrometer)
                        Case WaspViscType.Thomas
                            ApparentViscosity = ModifiedSlurryViscosity_Thomas(SegmentCv, CarrierFluidViscosity_Pas)
                        Case Else
                            'Assume no change to viscosity from the carrier fluid viscosity is needed
                            ApparentViscosity = ApparentSlurryViscosity_Pas
                    End Select
                Else
                    ApparentViscosity = CarrierFluidViscosity_Pas
                End If
                SlurryDensity_kgm3 = SegmentCv * SolidDensity_kgm3 + (1 - SegmentCv) * CarrierFluidDensity_kgm3

                ' With no Case Else, any other model leaves SettlingVelocityProfile as it was. On
                ' the first pass of the first segment that is the empty list, so every gradient
                ' sum below comes out zero.
                Select Case SedimentationVelocityCalculation
                    Case WaspSedimentationVelocityModel.LiuDezhong
                        SettlingVelocityProfile = CalculateSedimentationVelocities_LiuDezhong(ApparentViscosity, SlurryDensity_kgm3, SolidDensity_kgm3, SolidDistributionDiameter_micrometer)
                    Case WaspSedimentationVelocityModel.RubyZanke
                        SettlingVelocityProfile = CalculateSedimentationVelocities_RubyZanke(ApparentViscosity, SlurryDensity_kgm3, SolidDensity_kgm3, SolidDistributionDiameter_micrometer)
                End Select

                'Calculate new Reynolds
                HomogeneousReynoldsNumber = SlurryDensity_kgm3 * Math.Abs(PipeArea) * segDiameter_m / ApparentViscosity

                If UseHanksFriction Then
                    HomogeneousDarcyWeisbachFriction = f_HanksBingham(SlurryYieldStress_Pa, SlurryDensity_kgm3, segDiameter_m, ApparentViscosity, HomogeneousReynoldsNumber)
                Else
                    HomogeneousDarcyWeisbachFriction = SolveMod.f_darcy_weisbach(HomogeneousReynoldsNumber, segRoughness_m, segDiameter_in)
                End If

                ' This is the friction velocity V·√(f/8). PipeArea holds the mean mixture velocity
                ' in m/s, since it is kg/s divided by kg/m3 × m2. Example: V 2 m/s and f 0.02 give
                ' 2 × 0.05 = 0.1 m/s.
                HomogeneousVelocity = PipeArea * (HomogeneousDarcyWeisbachFriction / 8) ^ 0.5
                HeterogeneousVelocity = HomogeneousVelocity

                HomogeneousVelocityDistribution = SettlingVelocityProfile.Select(Function(SettlingVelocity) HomogeneousVelocity - SettlingVelocity).ToList

                ' Zip pairs entries by position and stops at the shorter list. Settling
                ' velocities, band fractions and particle diameters must therefore share order and
                ' length, or the extra bands are silently dropped.
                HomogeneousGradientList = HomogeneousVelocityDistribution.Zip(SolidDistributionBandDecimal, Function(HomogeneousVelocity_i, BandDecimal_i) HomogeneousVelocity_i * BandDecimal_i).ToList
                HeterogeneousGradientList = HomogeneousVelocityDistribution.Zip(SolidDistributionBandDecimal, Function(HomogeneousVelocity_i, BandFraction) HomogeneousVelocity_i * BandFraction * (1 - BandFraction)).ToList


                HomogeneousGradient = HomogeneousGradientList.Select(Function(HomogeneousGradient_i) HomogeneousGradient_i).Sum
                HeterogeneousGradient = HeterogeneousGradientList.Select(Function(HeterogeneousGradient_i) HeterogeneousGradient_i).Sum

                'Test the new Cv value, end the loop if it is close enough to the prior Cv value or the loop has run too many times.
                If Math.Abs(SegmentCv - HomogeneousGradient) < VelocityTolerance Or n > 100 Then
                    IsCvStillChanging = False
                Else
                    'Replace the Cv value of the next loop with the corrected value from this loop
                    SegmentCv = HomogeneousGradient
                End If
                n = n + 1
            End While
            'Basic Concentrations at the pipe velocity
            SlurryDensity_kgm3 = SolidDensity_kgm3 * HomogeneousGradient + (1 - HomogeneousGradient) * CarrierFluidDensity_kgm3
            ' Density here uses the final HomogeneousGradient, but ApparentViscosity and the
            ' distributions are from the last loop pass, which was computed from the previous
            ' SegmentCv.
            HomogeneousReynoldsNumber = SlurryDensity_kgm3 * Math.Abs(PipeArea) * segDiameter_m / ApparentViscosity
            If UseHanksFriction Then
                HomogeneousDarcyWeisbachFriction = f_HanksBingham(SlurryYieldStress_Pa, SlurryDensity_kgm3, segDiameter_m, ApparentViscosity, HomogeneousReynoldsNumber)
            Else
                HomogeneousDarcyWeisbachFriction = SolveMod.f_darcy_weisbach(HomogeneousReynoldsNumber, segRoughness_m, segDiameter_in)
            End If

            ' This is the same product sum as HomogeneousGradient, so after the loop the two
            ' agree.
            CompositeConcentration = HomogeneousVelocityDistribution.Zip(SolidDistributionBandDecimal, Function(Concentration_i, BandSize) Concentration_i * BandSize).Sum
            CompositeConcentration95 = CalculateCompositeConcentration_d95(SedimentationVelocityCalculation, ApparentViscosity, SlurryDensity_kgm3, SolidDensity_kgm3, SolidDistributionDiameter_micrometer, SolidDistributionBandDecimal, Cv_rf, CalibrationParameter_alphaw, HeterogeneousVelocity)

            'Determine the pressure in Pascals
            PressureFromFriction = HomogeneousDarcyWeisbachFriction * PipeArea ^ 2 * (SlurryDensity_kgm3 / CarrierFluidDensity_kgm3) / (2 * 9.81 * segDiameter_m)

            'Determine contributions of the sedimentation velocities
            Select Case HeterogeneousCalculationMethod
                Case WaspGradientCalcMethod.WaspDurand
                    ComponentDerivativeSummation = CalculateHeterogeneousDP_WaspDurand(SolidDistributionDiameter_micrometer, SolidDistributionBandDecimal, HomogeneousGradientList, HeterogeneousGradientList, SettlingVelocityProfile, SolidDensity_kgm3, CarrierFluidDensity_kgm3, CarrierFluidViscosity_Pas, PipeArea, segDiameter_m, segRoughness_m * Convert_From_Feet("meters"))
                Case WaspGradientCalcMethod.LiuDezhong
                    ComponentDerivativeSummation = CalculateHeterogeneousDP_LiuDezhong(HeterogeneousGradientList, SettlingVelocityProfile, SolidDistributionBandDecimal, HomogeneousVelocityDistribution, SolidDensity_kgm3, PipeArea, SlurryDensity_kgm3)
                Case WaspGradientCalcMethod.FeiXiangjun
                    ' This uses the input Cv, not the iterated SegmentCv.
                    ComponentDerivativeSummation = CalculateHeterogeneousDP_FeiXiangjun(SolidDistributionBandDecimal, SettlingVelocityProfile, PipeArea, Cv, SolidDensity_kgm3, CarrierFluidDensity_kgm3)
            End Select

            'Add the liquid and solid contributions together to get the total heterogeneous pressure for this segment
            TotalGradient = PressureFromFriction + ComponentDerivativeSummation
            ' TotalGradient is a gradient per metre. Multiplied by L in metres and by 9.81 ×
            ' 998.23, it becomes Pa before the psi conversion. Example: 0.05 over 100 m is 5 m,
            ' and 5 × 9.81 × 998.23 is about 48,960 Pa, or about 7.1 psi.
            LengthSegmentPressure_psi = TotalGradient * L * 9.81 * 998.23 * Units_Mod.Convert_To_psid("Pascals")

            'Add to the running total and save the output
            'Get new Ilist values for the homogeneous and heterogeneous contributions
            iValueHomogeneous = iValueHomogeneous + PressureFromFriction * (L / PipeObj(pipeIndex).LengthTotalMeters)
            iValueHeterogeneous = iValueHeterogeneous + ComponentDerivativeSummation * (L / PipeObj(pipeIndex).LengthTotalMeters)

            ' The per-segment psi values are summed, so the returned drop is in psi for the whole
            ' pipe.
            DP_total = DP_total + LengthSegmentPressure_psi
        Next
        'Now get the critical velocity for the selected calculation method
        Dim CriticalVelocity_m_s As Double
        ' This is evaluated once after the segment loop, so the density, distributions and
        ' friction factor passed here come from the last segment's final pass. WaspDurand and
        ' FeiXiangjun take SlurryDensity, which is built from the input Cv, while LiuDezhong takes
        ' the iterated density.
        Select Case HeterogeneousCalculationMethod
            Case WaspGradientCalcMethod.WaspDurand
                ' This runs after every segment has been solved, so a reversal of the distribution
                ' lists inside this call cannot change the pressure results above.
                CriticalVelocity_m_s = CalculateCriticalVelocity_WaspDurand(SolidDistributionBandDecimal, SolidDistributionDiameter_micrometer, segDiameter_m, SolidDensity_kgm3, SlurryDensity, Cv)
            Case WaspGradientCalcMethod.LiuDezhong
                CriticalVelocity_m_s = CalculateCriticalVelocity_LiuDezhong(SolidDistributionBandDecimal, SettlingVelocityProfile, HomogeneousVelocityDistribution, SolidDistributionDiameter_micrometer, CarrierFluidDensity_kgm3, CarrierFluidViscosity_Pas, segDiameter_m, SolidDensity_kgm3, SlurryDensity_kgm3, Cv)
            Case WaspGradientCalcMethod.FeiXiangjun
                CriticalVelocity_m_s = CalculateCriticalVelocity_FeiXiangjun(SolidDistributionBandDecimal, SolidDistributionDiameter_micrometer, HomogeneousDarcyWeisbachFriction, segDiameter_m, SolidDensity_kgm3, SlurryDensity, Cv)
            Case Else
                CriticalVelocity_m_s = CalculateCriticalVelocity_Nomograph(SolidDistributionDiameter_micrometer, segDiameter_m, PipeObj(pipeIndex).SLROutput_Ss)
        End Select

        With PipeObj(pipeIndex)
            .SLROutput_if = iValueHomogeneous
            ' im and if both hold length-weighted means over all segments.
            .SLROutput_im = iValueHomogeneous + iValueHeterogeneous
            .SLROutput_jm = .SLROutput_im / .SLROutput_Sm
            ' im and if must be assigned before this line. If Sm equals Sf, Double division gives
            ' Infinity or NaN rather than an exception, and a zero Sm does the same to jm.
            .SLROutput_imif_SmSf = (.SLROutput_im - .SLROutput_if) / (.SLROutput_Sm - .SLROutput_Sf)
            .SLROutput_Vsm50 = CriticalVelocity_m_s
            ' Rew uses the input ApparentSlurryViscosity_Pas and the input-Cv density, not the
            ' iterated values. fw is the carrier-fluid friction factor found before the loop.
            .SLROutput_Rew = SlurryDensity * Math.Abs(PipeArea) * segDiameter_m / ApparentSlurryViscosity_Pas
            .SLROutput_fw = DarcyWeisbachFriction

            ' The Hedstrom number is τy·ρ·D²/μ². Example: 5 Pa, 1330 kg/m3, 0.2 m and 0.01 Pa·s
            ' give 5 × 1330 × 0.04 / 0.0001 = 2.66e6.
            If UseHanksFriction Then .SLROutput_Hedstrom = SlurryYieldStress_Pa * SlurryDensity * segDiameter_m ^ 2 / ApparentSlurryViscosity_Pas ^ 2 Else .SLROutput_Hedstrom = GetSpecialOutputFlags(3, False)
            .SLROutput_C_CA = CompositeConcentration
            .SLROutput_C_CA95 = CompositeConcentration95
            .SLROutput_HomogeneousCv = HomogeneousGradient
            .SLROutput_HeterogeneousCv = HeterogeneousGradient
            .SLROutput_HomogeneousDensity = SlurryDensity_kgm3
            .SLROutput_HomogeneousViscosity = ApparentViscosity
            .SLROutput_HomogeneousFriction = HomogeneousDarcyWeisbachFriction
            .SLROutput_Homogeneousi = iValueHomogeneous
            .SLROutput_Heterogeneousi = iValueHeterogeneous
            .SLROutput_BetaAngle = GetSpecialOutputFlags(3, False)
            .SLROutput_V1 = GetSpecialOutputFlags(3, False)
            .SLROutput_V2 = GetSpecialOutputFlags(3, False)
            .SLROutput_Vm = PipeArea
        End With
        'Return for SLR
        Return DP_total
    End Function
    ''' <summary>
    ''' This returns the sum over bands of HeterogeneousGradient_i × 2.4·Vs_i /
    ''' (V·(d_i·1e-6/0.013)^0.22), with d_i in micrometres converted to metres by the 1e-6. A zero
    ''' PipeVelocity gives Infinity or NaN.
    ''' </summary>
    Private Function CalculateHeterogeneousDP_WaspDurand(Distribution_ParticleSize As List(Of Double), Distribution_BandDecimal As List(Of Double), Distribution_HomogeneousGradient As List(Of Double), Distribution_HeterogeneousGradient As List(Of Double), Distribution_SettlingVelocity As List(Of Double), SolidDensity As Double, CarrierFluidDensity As Double, CarrierFluidViscosity As Double, PipeVelocity As Double, pipeDiameter As Double, pipeRoughness As Double) As Double
        'Sum the homogeneous solid and liquid contributions to get the base pressure drop
        Dim HomogeneousSummedGradient As Double = Distribution_HomogeneousGradient.Select(Function(HomogeneousGradient_i) HomogeneousGradient_i).Sum
        Dim HeterogeneousSummedGradient As Double = Distribution_HeterogeneousGradient.Select(Function(HeterogeneousGradient) HeterogeneousGradient).Sum

        'Get the homogeneous Reynolds Number
        Dim homogeneousReynoldsNumber As Double = CarrierFluidDensity * Math.Abs(PipeVelocity) * pipeDiameter / CarrierFluidViscosity
        Dim homogeneousDarcyWeisbachFriction As Double = SolveMod.f_darcy_weisbach(homogeneousReynoldsNumber, pipeRoughness, pipeDiameter)

        'Determine the homogeneous gradient
        Dim HomogeneousGradient As Double = homogeneousDarcyWeisbachFriction * PipeVelocity ^ 2 / (2 * 9.81 * pipeDiameter)

        'Hardcode in the Darby coefficient as needed
        Dim DarbyCoefficient As Double
        If HomogeneousSummedGradient > HeterogeneousSummedGradient Then DarbyCoefficient = 150 Else DarbyCoefficient = 82

        'Calculate the velocity component of the Durand correlation (Eq 3.26, Durand and Condolios 1951 'Vertical and Inclined Hydrotransport System' VM 204)
        Dim HeterogeneousPressure As IEnumerable(Of Double) = Distribution_HeterogeneousGradient.Zip(Distribution_ParticleSize.Zip(Distribution_SettlingVelocity, Function(ParticleDiameter, SettlingVelocity) 2.4 * SettlingVelocity / (PipeVelocity * ((0.000001 / 0.013) * ParticleDiameter) ^ 0.22)), Function(HeterogeneousGradient_i, SettlingVelocityComponent) HeterogeneousGradient_i * SettlingVelocityComponent)

        'Return the HeterogeneousPressure Contribution term (Eq 8.45, Solid Liquid Flow by Zanke)
        Return HeterogeneousPressure.Select(Function(HeterogeneousPressure_i) HeterogeneousPressure_i).Sum
    End Function
    ''' <summary>
    ''' Each band contributes HeterogeneousGradient_i × ((ρs/(ρm·V))·Vs_i)^(2·DSUmv). A
    ''' concentration-band sum of 0.1 gives DSUmv 2.7 and an exponent of 5.4. A negative base, for
    ''' example when V &lt; 0, raised to that fractional power gives NaN.
    ''' </summary>
    Private Function CalculateHeterogeneousDP_LiuDezhong(Distribution_HeterogeneousGradient As List(Of Double), Distribution_SettlingVelocity As List(Of Double), Distribution_BandDecimal As List(Of Double), Distribution_ConcentrationGradient As List(Of Double), SolidDensity As Double, PipeVelocity As Double, HomogeneousDensity As Double) As Double
        Dim DSUmv As Double = 15 * Distribution_ConcentrationGradient.Zip(Distribution_BandDecimal, Function(ConcentrationGradient, BandDecimal) ConcentrationGradient * BandDecimal).Select(Function(ConcentrationGradient) ConcentrationGradient).Sum + 1.2

        'I have come to some realizations after working this file and the original SLR for the Liu-Dezhong velocity distribution file.
        '1.  I don't know if I need the solid density stuff for this.  I should be able to simplify it to just 1
        '2.  I don't know where the 15 and the 1.2 parts come from, but they do seem to be good fits to the data within the paper that they were gathered for

        Dim HeterogeneousPressure As IEnumerable(Of Double) = Distribution_HeterogeneousGradient.Zip(Distribution_SettlingVelocity.Select(Function(SettlingVelocity) ((SolidDensity / (HomogeneousDensity * PipeVelocity)) * SettlingVelocity) ^ (2 * DSUmv)), Function(HeterogeneousGradient, SettlingVelocityTerm) HeterogeneousGradient * SettlingVelocityTerm)

        'Return the HeterogeneousPressure summed (Eq 2.11, Hydraulic Transport of Solids in Pipes (Pneumatic and Liquid), by Liu Dezhong
        Return HeterogeneousPressure.Select(Function(HeterogeneousPressure_i) HeterogeneousPressure_i).Sum
    End Function
    Private Function CalculateHeterogeneousDP_FeiXiangjun(Distribution_BandDecimal As List(Of Double), Distribution_SettlingVelocity As List(Of Double), PipeVelocity As Double, Cv As Double, SolidDensity As Double, CarrierFluidDensity As Double) As Double
        Dim SettlingVelocityTerm As Double = Distribution_BandDecimal.Zip(Distribution_SettlingVelocity, Function(BandDecimal, SettlingVelocity) BandDecimal * SettlingVelocity).Select(Function(SettlingVelocityTerm_i) SettlingVelocityTerm_i).Sum

        ' Example: a band-weighted settling velocity of 0.01 m/s, Cv 0.2, a density ratio of 2.65
        ' and V 2 m/s give 4.07 × 0.01 × 0.2 × 1.65 / 2, about 0.0067. The sign follows V.
        Return 4.07 * SettlingVelocityTerm * Cv * (SolidDensity / CarrierFluidDensity - 1) / PipeVelocity
    End Function
    ''' <summary>
    ''' Other viscosity types leave d50 at zero, which sends every positive Cv to the Eq 37 branch.
    ''' </summary>
    Private Function ModifiedSlurryViscosity_FeiXiangjun(Cv As Double, CarrierFluidViscosity As Double, FeiXiangjunType As WaspViscType, Distribution_BandDecimal As List(Of Double), Distribution_ParticleSize As List(Of Double)) As Double
        Dim d50 As Double
        'Classification of this is not a clear in my mind, but I believe that Coal slurries should use coal slurry version, and most other slurries the mineral version (paper has them as coal and pollutant)
        If FeiXiangjunType = WaspViscType.FeiXiangjunCoal Then d50 = 1.87
        If FeiXiangjunType = WaspViscType.FeiXiangjunMineral Then d50 = 1.26

        Dim SummedBandTerms As Double, K37total As Double, CvBoundary As Double, CvMax As Double

        'Sum the inverted band terms for the Fei-Xiangjun viscosity equation
        SummedBandTerms = Distribution_BandDecimal.Zip(Distribution_ParticleSize, Function(BandSize, ParticleDiameter) BandSize / (ParticleDiameter / 1000)).Select(Function(InvertedBandWeight) InvertedBandWeight).Sum

        'Calculate the CvMax and the CvBoundary
        CvMax = 0.92
        K37total = 0.2
        ' The band fractions are divided by diameters in millimetres before the log. Example: a
        ' sum of 10 gives CvBoundary 0.92 − 0.2 = 0.72 and a limit of 1.87 × 0.72^3.2, about 0.65.
        ' At Cv 0.2, Eq 38 then gives (1 − 0.278)^−2, about 1.92 times the carrier viscosity.
        CvBoundary = CvMax - K37total * CommonNumbers.log10(SummedBandTerms)

        'Calculate the Yield Stress Limit, YieldStressLimit = Modified_d50 * (CvBoundary ^ 3.2)
        Dim YieldStressLimit As Double = d50 * (CvBoundary ^ 3.2)

        'Logic for multiple viscosity equations (Eq 37 and Eq 38, Barrera, Pullum, Graham, Wilson 'Determining laminar pipeline friction factors for Newtonian and non-Newtonian fluids flowing in the laminar regime' Journal of Slurry Handling and Design 2017)
        'Decide which equation to use
        If Cv > YieldStressLimit Then
            'Eq 37
            Dim K33 As Double = 1 + 2 * (Cv / CvBoundary) ^ 0.3 * (1 - Cv / CvBoundary) ^ 4
            ' A base of zero gives Infinity, and a negative base under the −2.5 power gives NaN.
            Return CarrierFluidViscosity * (1 - K33 * Cv / CvBoundary) ^ (-2.5)
        Else
            'Eq 38
            Return CarrierFluidViscosity * (1 - Cv / CvBoundary) ^ (-2)
        End If
    End Function

    Private Function ModifiedSlurryYieldStress_FeiXiangjun(B_Constant As Double, Cv As Double, BoundaryCv As Double, MaxCv As Double) As Double
        Return 0.098 * Math.Exp(B_Constant * (Cv - BoundaryCv) / MaxCv + 1.5)
    End Function
    ''' <summary>
    ''' Example: Cv 0.2 gives 1 + 0.5 + 0.402 + 0.00273 × e^3.32, about 1.98 times the carrier
    ''' viscosity. The exponential term grows fastest as Cv rises.
    ''' </summary>
    Private Function ModifiedSlurryViscosity_Thomas(Cv As Double, CarrierFluidViscosity As Double) As Double
        'Equation from Handbook of Slurry Pipeline Transportation by Yuefa Wang, Yan Zhang, Yan Hu  pg 235
        Return CarrierFluidViscosity * (1 + 2.5 * Cv + 10.05 * Cv ^ 2 + 0.00273 * Math.Exp(16.6 * Cv))
    End Function
    Private Function CalculateSedimentationVelocities_LiuDezhong(HomogeneousViscosity As Double, HomogeneousDensity As Double, SolidDensity As Double, Distribution_ParticleSizes As List(Of Double)) As List(Of Double)
        'Page 64 for this section (Hydraulic Transport of Solids in Pipes (Pneumatic and Liquid), by Liu Dezhong
        'Ds is related to the particle size.  

        'The Sedimentation velocity is the homogeneous velocity minus the particles flow.
        'The homogenous velocity knows contribution from each particle size, so we need to derive the sedimentation velocity components from the picture

        'Before doing that we need to calculate our 2 terms, nu and us
        Dim nu As Double = (HomogeneousViscosity / HomogeneousDensity) ^ (2 / 3) / (9.81 * (SolidDensity / HomogeneousDensity - 1)) ^ (1 / 3)

        ' Both scales take a cube root of g(ρs/ρm − 1). If the solids are not denser than the
        ' mixture, these give NaN or Infinity, which carries into every band.
        Dim us As Double = (9.81 * (SolidDensity / HomogeneousDensity - 1) * (HomogeneousViscosity / HomogeneousDensity)) ^ (1 / 3)


        'Now we need to calculate Ds, which we need to to for each diameter size.
        'D'*
        Dim Dparts As List(Of Double) = Distribution_ParticleSizes.Select(Function(pSize) 0.001 * pSize / nu).ToList

        'Omega
        Dim Omega As List(Of Double) = Dparts.Select(Function(ParticleSizeNumber) 20.5209 / ParticleSizeNumber * ((1 + 0.105587812 * ParticleSizeNumber ^ (3 / 2)) ^ (1 / 2) - 1) ^ 2).ToList
        'Ds
        Return Omega.Select(Function(Omega_i) Omega_i * (nu ^ (5 / 3) / (10 ^ 6 * us)) ^ (1 / 3)).ToList
    End Function
    Private Function CalculateSedimentationVelocities_RubyZanke(HomogeneousDynamicViscosity As Double, HomogeneousDensity As Double, SolidDensity As Double, Distribution_ParticleSizes As List(Of Double)) As List(Of Double)
        'From the report Analysis of Three-Layer Stratified Flow in Dredging by Muhammad Abdul Sabur Rafsanjani - 2014

        Dim VelocityScale As Double = HomogeneousDynamicViscosity / HomogeneousDensity
        Dim DensityScale As Double = SolidDensity / HomogeneousDensity - 1

        ' A zero diameter divides by zero, and a negative DensityScale gives NaN from Math.Sqrt.
        Return Distribution_ParticleSizes.Select(Function(dS) VelocityScale / (1 + dS ^ 2) / Math.Sqrt(DensityScale * 9.81 * dS)).ToList
    End Function
    ''' <summary>
    ''' This returns 3.113·Cv^0.1858·√(2gD(ρs/ρm − 1))·(d85/D)^(1/6), where 19.62 is 2g and d85 is
    ''' in metres after the 1e-6. Example: Cv 0.2, D 0.2 m, densities 2650 and 1330 kg/m3 and d85 of
    ''' 200 µm give 3.113 × 0.742 × 1.973 × 0.316, about 1.44 m/s.
    ''' </summary>
    Private Function CalculateCriticalVelocity_WaspDurand(Distribution_BandDecimal As List(Of Double), Distribution_ParticleSizes As List(Of Double), pipeDiameter As Double, SolidDensity As Double, SlurryDensity As Double, Cv As Double) As Double
        Dim TestData As New RawDataSet

        'If the points are added something like reverse order it will return an error, so make sure these are in ascending order
        If Distribution_ParticleSizes(0) > Distribution_ParticleSizes(1) Then
            ' List.Reverse works in place, so the caller's diameter and band lists come back
            ' reversed as well. Only the first two entries are compared, so fewer than two bands
            ' throws on the index, and a list that is not in order either way is left as it is.
            Distribution_ParticleSizes.Reverse()
            Distribution_BandDecimal.Reverse()
        End If

        'This summation of bands should show where the 85% composite size is.  Call that Ci
        Dim BandSummedValue As Double = 0
        Dim Ci As Double
        For n = 0 To Distribution_BandDecimal.Count - 1
            ' Ci is the midpoint of each band on the cumulative fraction axis. Example: bands of
            ' 0.2, 0.3 and 0.5 give Ci values of 0.1, 0.35 and 0.75.
            Ci = BandSummedValue + Distribution_BandDecimal(n) / 2
            BandSummedValue += Distribution_BandDecimal(n)
            TestData.AddXYData(Ci, Distribution_ParticleSizes(n), 1, 0, False)

        Next
        'Get the x coordinate for Ci at an 85% size
        Dim Ci_85percent As Double = TestData.GetInterpolatedValue(0.85, 1, True, False, 0) * 10 ^ -6

        ''Now that we have the size of the 85% composite particle, we can use this in Wasp's Equation 356 paper: 'Estimating the Critical Velocity in Pipelines'c
        ''This equation also works for the minimum safe deposit-free velocity for Fei-Xiangjun critical velocity, so it can be used for the backup critical velocity from Fei-XiangJun
        Return 3.113 * Cv ^ 0.1858 * (19.62 * pipeDiameter * (SolidDensity / SlurryDensity - 1)) ^ 0.5 * (Ci_85percent / pipeDiameter) ^ (1 / 6)
    End Function
End Module
