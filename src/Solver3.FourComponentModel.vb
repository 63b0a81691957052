Partial Module Solver3

    Friend Function fFourComponentModel(ByVal pipeIndex As Integer, ByVal mdot As Double) As Double 'returns friction factor

        'Calculates pressure drop through pipe section (mdot is in lb/sec)

        Dim rhof As Single          'Density of the pure fluid
        Dim rhos As Single          'Density of the solid phase
        Dim mu_s As Single          'Sliding friction coefficient of the solids
        Dim Cv As Single            'line concentration by volume
        Dim d_50 As Single          'Maximum particle diameter (microns)

        Dim mu_f As Single          'Fluid dynamic viscosity (cp)

        Dim X_Fines As Single           'Mass fraction of fines
        Dim X_Pseudohomogenous As Single  'Mass fraction of pseudohomogeneous component
        Dim X_Heterogenous As Single      'Mass fraction of heterogeneous component
        Dim X_FullyStratified As Single    'Mass fraction of fully stratified component
        Dim Cw As Single

        Dim d_h As Single           'Medium particle diameter of the heterogeneous component
        Dim d_s As Single           'Medium particle diameter of the fully stratified component
        Dim V_smh As Single         'Representative particle settling velocity of the heterogeneous component
        Dim V_sms As Single         'Representative particle settling velocity of the fully stratified component

        Dim DFt As Single      'Pipe diameter (ft)
        Dim Length As Single  'Length of pipe (ft)
        Dim Rho_m As Single           'density in the pipe

        Dim P_s As Double             'Pressure differential (psid)
        Dim VelL As Double         'Velocity of the fluid (ft/sec)
        Dim VelS As Double        'Fluid velocity (mks)

        'Settings for calculations through this subroutine
        If SlurryMode() = slurrymodeEnum.slurrymodeNone Then
            ' No slurry mode or no solids means clear-fluid friction; the slurry outputs are not
            ' touched.
            Return f_factor(pipeIndex, mdot, -1, True, -1, True, -1)

        ElseIf SystemData.ProjectFluid(PipeObj(pipeIndex).FluidIndex).SolidVolFraction <= 0 Then
            Return f_factor(pipeIndex, mdot, -1, True, -1, True, -1)       'In clear fluid: use Mody's formula
        Else

            'Import variables
            If Math.Abs(mdot) < 1.0E-13 Then
                With PipeObj(pipeIndex)
                    'Set output variables
                    .SLROutput_Vsm50 = 0
                    .SLROutput_Vsm85 = 0
                    .SLROutput_V50 = 0
                    .SLROutput_fw = 1
                    .SLROutput_if = 0
                    .SLROutput_im = 0
                    .SLROutput_jm = 0
                    .SLROutput_imif_SmSf = 0
                    .SLROutput_Rew = 0
                    .SLROutput_BetaAngle = GetSpecialOutputFlags(3, False)
                    .SLROutput_V1 = GetSpecialOutputFlags(3, False)
                    .SLROutput_V2 = GetSpecialOutputFlags(3, False)
                End With
                Return 1
            End If
            With SystemData.ProjectFluid(PipeObj(pipeIndex).FluidIndex)
                ' The model takes viscosity in mPa-s and this path multiplies by 1000. fWASPMethod
                ' passes ViscosityPureFluid unscaled.
                mu_f = .ViscosityPureFluid * 1000
                rhof = .DensityPureFluid            ' pure fluid (water) density
                rhos = .DensitySolids
                mu_s = .Mu_s
                Cv = .SolidVolFraction
                d_50 = .FluidSolid.maxParticleDiameter_micrometers
            End With

            With PipeObj(pipeIndex)

                X_Fines = .SLROutput_X_Fines                                        'Mass fraction of fines
                X_Pseudohomogenous = .SLROutput_X_Pseudohomogenous    'Mass fraction of pseudohomogeneous component
                X_Heterogenous = .SLROutput_X_Heterogenous      'Mass fraction of heterogeneous component
                X_FullyStratified = .SLROutput_X_FullyStratified    'Mass fraction of fully stratified component
                d_h = .SLROutput_d_50Heterogenous        'Medium particle diameter of the heterogeneous component
                d_s = .SLROutput_d_FullyStratified       'Medium particle diameter of the fully stratified component
                V_smh = .SLROutput_Vsm_Heterogenous      'Representative particle settling velocity of the heterogeneous component
                V_sms = .SLROutput_Vsm_FullyStratified        'Representative particle settling velocity of the fully stratified component
                Cw = .Mwac
                Rho_m = .rho
                DFt = .IDFeet(diaChangeEnum.diaSolverReduced)                        'Pipe diameter (ft)
                Length = .LengthTotalFeet                        'Length of pipe (ft)

                ' mdot keeps its sign here. The model uses |velocity| for magnitudes and velocity
                ' squared for the fines gradient.
                VelL = mdot / (.Area(diaChangeEnum.diaSolverReduced) * Rho_m)             'Fluid average bulk velocity (ft/sec)
                VelS = VelL * Units_Mod.Convert_From_Feet("meters")         'Fluid average bulk velocity (mks)
                'Obtain slurry pressure drops, friction factors, and contributions from the four flow components via the model
                FourComponentModel_PipeDP(pipeIndex, X_Fines, X_Pseudohomogenous, X_Heterogenous, X_FullyStratified, _
                                       VelS, mu_f, rhof, rhos, mu_s, d_50, Cv, Cw, d_h, _
                                       d_s, V_smh, V_sms, _
                                       P_s, .SLROutput_A_DblPrime, .SLROutput_B_DblPrime, .SLROutput_C_DblPrime)
            End With

            ' The clamp only keeps the friction-factor division finite; the model above has
            ' already run with the unclamped velocity. A negative velocity below 0.01 in magnitude
            ' also becomes +0.01, which is harmless because only V² is used.
            If System.Math.Abs(VelL) < 0.01F Then VelL = 0.01F
            'Obtain the friction factor
            PipeObj(pipeIndex).SLROutput_fm = 2 * P_s / 0.0069444438888889 * 32.17404 * DFt / (Length * Rho_m * VelL ^ 2)
            fFourComponentModel = PipeObj(pipeIndex).SLROutput_fm
        End If
    End Function


    ''' <summary>
    ''' Walks the pipe's length segments and sums each component's hydraulic gradient, weighted by
    ''' segLength/LengthTotalFeet, into pipe-level averages. DP is the sum of the per-segment drops
    ''' in psid. A/B/C_DoublePrime are written only inside the branches that compute them; otherwise
    ''' they keep the values passed in.
    ''' </summary>
    Private Sub FourComponentModel_PipeDP(ByVal pipeIndex As Integer, _
                                          ByVal X_Fines As Single, ByVal X_Pseudohomogenous As Single, _
                                          ByVal X_Heterogenous As Single, ByVal X_FullyStratified As Single, _
                                          ByVal velocityOfFlow As Double, _
                                          ByVal pureLiquidViscosity_mPa_s As Double, _
                                          ByVal pureLiquidDensity As Double, _
                                          ByVal solidsDensity As Double, _
                                          ByVal slidingFrictionCoeff As Single, _
                                          ByVal maxParticleDiameter_micrometers As Double, _
                                          ByVal Cv As Double, _
                                          ByVal M As Double, _
                                          ByVal d_h As Double, ByVal d_s As Double, _
                                          ByVal V_smh As Double, ByVal V_sms As Double, _
                                          ByRef DP As Double, _
                                          ByRef A_doublePrime As Double, ByRef B_DoublePrime As Double, ByRef C_DoublePrime As Double)

        'Input: X_Fines is mass fraction of fines
        'Input: X_Pseudohomogenous is mass fraction of pseudohomogeneous model
        'Input: X_Heterogenous is mass fraction of heterogeneous model
        'Input: X_FullyStratified is mass fraction of fully stratified model
        'Input: velocityOfFlow is velocity of flow (meters / sec) -- sign indicates direction (+/-)
        'Input: pureLiquidViscosity_mPa_s is viscosity (in mPa-sec) of the pure liquid (ex. water)
        'Input: pureLiquidDensity is density of pure liquid (e.g., water)
        'Input: solidsDensity is solids density
        'Input: maxParticleDiameter_micrometers is diameter of maximum particle (e.g. 1650 microns)
        'Input: Cv is solids concentration by volume 
        'Input: M is exponent in heterogeneous model
        'Input: d_h is 50% diameter for heterogeneous model
        'Input: d_s is 50% diameter for stratified
        'Input: V_smh is mean settling velocity for Heterogeneous model
        'Input: V_sms is mean settling velocity for stratified model
        'Output: DP is pressure drop in psid
        'Output: A_doublePrime is output
        'Output: B_DoublePrime is output
        'Output: C_DoublePrime is output

        Dim delP_Seg As Double          'Pressure drop in segment (psid)
        Dim segLength As Single      'Length of pipe segment
        Dim localIDd As Single       'Pipe ID (ft)
        Dim localIDm As Double       'Pipe ID (m)
        Dim LocalEps As Single      'Pipe segment absolute roughness (in feet)
        ' Gravity converted to metric units, on the basis that SolveMod.G is in feet per second
        ' squared.
        Dim G_MksUnitsInFeet As Double = SolveMod.G * Units_Mod.Convert_From_Feet("meters")

        ' 998.23 kg/m³ is the reference density for every specific gravity in this routine, so
        ' solidsDensity must be in kg/m³. Example: 2650 gives 2.655.
        Dim SolidsSG As Double = solidsDensity / 998.23
        Dim EmulsionSG_phmP As Double
        Dim EmulsionSG_phP As Double
        Dim EmulsionSG_phsP As Double
        ' Total mass fraction of the non-fines components.
        Dim X_C As Single = X_Pseudohomogenous + X_Heterogenous + X_FullyStratified
        Dim mu_mod As Double
        Dim Nominal_liquidSG As Double = pureLiquidDensity / 998.23
        Dim fw As Double 'Weisbach Eqn
        Dim Rew As Double  'Reynolds number with Weisbach Eqn for bulk velocity
        Dim i_f_fines As Double
        Dim i_m_fines As Double
        Dim i_m_fines_or_pseudo_or_het As Double
        Dim i_m_fines_or_pseudo_or_het_or_strat As Double

        Dim localAngle As Single
        Dim localRef As Single
        Dim localCosine As Single ' cosine of of the pipe segment
        Dim VelS50 As Double
        Dim localv100s As Double
        Dim LocalV50 As Double
        Dim LocalVs50 As Double
        Dim localDeltaD As Single
        Dim localDeltaElevation As Single

        Dim i_m_total_sums As Double
        Dim i_f_total_friction As Double
        Dim sumJstar As Double
        Dim i_f_total_PseudoHomogeneous As Double
        Dim i_f_total_Heterogeneous As Double
        Dim i_f_total_FullyStratified As Double

        DP = 0.0
        sumJstar = 0
        i_f_total_friction = 0

        'Perform incremental analysis
        With PipeObj(pipeIndex)
            ' With zero segments DP stays 0, and the outputs below use the variables' default
            ' values.
            For i As Integer = 1 To .NumLengthSegments
                .GetPipeAngleValues(i, localAngle, localRef, localCosine)
                ' Degrees to radians for GetSlurryDeltaD_4CM and FourComponentModel_V100s.
                localAngle = localAngle * 3.1415927 / 180.0
                segLength = .LengthSegmentLengthFeet(i) ' Length of segment
                localIDd = .IDFeet(diaChangeEnum.diaSolverReduced)
                localIDm = localIDd * Units_Mod.Convert_From_Feet("meters")
                LocalEps = .eps(diaChangeEnum.diaSolver) 'segment absolute roughness (in feet)

                ' Fines count as part of the carrier. Their volume fraction in the carrier is
                ' X_Fines·Cv/(1 − Cv·(1 − X_Fines)). Example: Cv = 0.2, X_Fines = 0.25 gives
                ' 0.05/0.85 = 0.0588, and with SolidsSG 2.655 the SG is 1 + 0.0588·1.655 ≈ 1.097.
                EmulsionSG_phmP = Nominal_liquidSG + ((X_Fines * Cv / (1 - Cv * (1 - X_Fines))) * (SolidsSG - Nominal_liquidSG))
                ' Same form with pseudohomogeneous solids added to the carrier; the next line also
                ' adds heterogeneous solids. Each SG is at least the previous one when SolidsSG
                ' exceeds the liquid SG.
                EmulsionSG_phP = Nominal_liquidSG + (((X_Fines + X_Pseudohomogenous) * Cv / (1 - Cv * (1 - X_Fines - X_Pseudohomogenous))) * (SolidsSG - Nominal_liquidSG))
                EmulsionSG_phsP = Nominal_liquidSG + (((X_Fines + X_Pseudohomogenous + X_Heterogenous) * Cv / (1 - Cv * (1 - X_Fines - X_Pseudohomogenous - X_Heterogenous))) * (SolidsSG - Nominal_liquidSG))

                ' Calculate viscosity
                mu_mod = X_Fines * Cv / (1 - Cv * (1 - X_Fines))
                ' The exponential term grows steeply with the fines carrier fraction. Example:
                ' fraction 0.0588 gives a factor of 1 + 0.147 + 0.0346 + 0.0062 ≈ 1.188 on the
                ' pure-liquid viscosity.
                mu_mod = pureLiquidViscosity_mPa_s * (1.0 + 2.5 * mu_mod + 10 * mu_mod ^ 2 + 0.0019 * Math.Exp(20 * mu_mod)) ' mPa-s
                ' This viscosity-over-SG ratio is raised to the −0.25 power in the V50
                ' correlations below, so a thicker carrier lowers V50.
                VelS50 = mu_mod / 1.0016 * (1 / EmulsionSG_phmP)

                'Calculate hydraulic gradient for fines component
                Rew = EmulsionSG_phmP * 998.23 * Math.Abs(velocityOfFlow) * localIDm / (mu_mod / 1000)
                ' Roughness and ID are both in feet here.
                fw = f_darcy_weisbach(Rew, LocalEps, localIDd)

                ' Darcy head loss per unit length in the fines carrier, scaled by its SG. The
                ' velocity is squared, so flow direction does not change the gradient.
                i_f_fines = (EmulsionSG_phmP * (fw / localIDm) * (velocityOfFlow ^ 2)) / (2 * G_MksUnitsInFeet)

                'Calculate hydraulic gradient for homogeneous component
                If CommonNumbers.NearRealNumbers(Math.Abs(localRef), 1, 0.99999) Then
                    ' The pseudohomogeneous term applies only when the maximum particle diameter
                    ' is at least 106/SolidsSG microns.
                    If 106 / SolidsSG <= maxParticleDiameter_micrometers And X_C > 0 Then
                        A_doublePrime = 1 - (X_Fines + (1 / 2) * X_C)
                        i_m_fines = A_doublePrime * (X_C * Cv) / (1 - Cv * (1 - X_Fines - X_C)) * (SolidsSG - EmulsionSG_phmP) * i_f_fines / EmulsionSG_phmP
                    Else
                        i_m_fines = 0
                    End If
                Else
                    If 106 / SolidsSG <= maxParticleDiameter_micrometers And X_Pseudohomogenous > 0 Then
                        A_doublePrime = 1 - (X_Fines + (1 / 2) * X_Pseudohomogenous)
                        i_m_fines = A_doublePrime * (X_Pseudohomogenous * Cv) / (1 - Cv * (1 - X_Fines - X_Pseudohomogenous)) * (SolidsSG - EmulsionSG_phmP) * i_f_fines / EmulsionSG_phmP
                    Else
                        i_m_fines = 0
                    End If
                End If

                i_m_fines_or_pseudo_or_het = 0
                i_m_fines_or_pseudo_or_het_or_strat = 0
                'Calculate hydraulic gradient for heterogeneous component
                If Not CommonNumbers.NearRealNumbers(Math.Abs(localRef), 1, 0.99999) Then
                    ' The heterogeneous term needs a maximum particle diameter of at least 200
                    ' microns.
                    If 200 <= maxParticleDiameter_micrometers And X_Heterogenous > 0 Then
                        LocalVs50 = 44.1 * d_s ^ 0.35 * (SolidsSG - EmulsionSG_phP) / 1.65 * VelS50 ^ -0.25
                        LocalV50 = 44.1 * d_h ^ 0.35 * (SolidsSG - EmulsionSG_phP) / 1.65 * VelS50 ^ -0.25
                        If Not (106 / SolidsSG <= maxParticleDiameter_micrometers And X_Pseudohomogenous > 0) Then A_doublePrime = 1 - (X_Fines + (1.0 / 2.0) * X_Pseudohomogenous)
                        localv100s = FourComponentModel_V100s(LocalVs50, d_s, SolidsSG, EmulsionSG_phmP, EmulsionSG_phP, _
                                                          localCosine, localAngle, V_smh, localIDm, LocalEps, mu_mod, A_doublePrime, slidingFrictionCoeff)

                        ' Above the deposition velocity, C'' is 1. Below it, C'' drops with the
                        ' square root of the relative shortfall. Example: |v| = 2, V100 = 4,
                        ' X_Fines = 0.25, X_Pseudo = 0.2 gives 1 − 0.35·0.707 ≈ 0.753.
                        If Math.Abs(velocityOfFlow) > (localv100s) Then
                            C_DoublePrime = 1
                        Else
                            C_DoublePrime = 1 - (X_Fines + (1 / 2) * X_Pseudohomogenous) * ((localv100s - Math.Abs(velocityOfFlow)) / (localv100s)) ^ 0.5
                        End If

                        ' The (V50/|v|)^M factor grows without bound as the velocity falls. M is
                        ' the value read from Mwac.
                        i_m_fines_or_pseudo_or_het = C_DoublePrime * (slidingFrictionCoeff / 2) * (X_Heterogenous * Cv) / (1 - Cv * (1 - X_Fines - X_Pseudohomogenous - X_Heterogenous)) * _
                        (SolidsSG - EmulsionSG_phP) * (LocalV50 / Math.Abs(velocityOfFlow)) ^ M
                    Else
                        i_m_fines_or_pseudo_or_het = 0
                    End If
                End If

                'Calculate hydraulic gradient for fully stratified component
                If Not CommonNumbers.NearRealNumbers(Math.Abs(localRef), 1, 0.99999) Then
                    If d_s < maxParticleDiameter_micrometers And X_FullyStratified > 0 Then

                        LocalVs50 = 44.1 * d_s ^ 0.35 * (SolidsSG - EmulsionSG_phP) / 1.65 * VelS50 ^ -0.25
                        ' If the heterogeneous branch ran, localv100s already came from the same
                        ' LocalVs50 and inputs, so it is not recomputed. A_doublePrime is set here
                        ' only when neither earlier branch assigned it on this path.
                        If Not (200 <= maxParticleDiameter_micrometers And X_Heterogenous > 0) Then
                            If Not (106 / SolidsSG <= maxParticleDiameter_micrometers And X_Pseudohomogenous > 0) Then A_doublePrime = 1 - (X_Fines + (1.0 / 2.0) * X_Pseudohomogenous)
                            localv100s = FourComponentModel_V100s(LocalVs50, d_s, SolidsSG, EmulsionSG_phmP, EmulsionSG_phP, _
                                                              localCosine, localAngle, V_smh, localIDm, LocalEps, mu_mod, A_doublePrime, slidingFrictionCoeff)
                        End If

                        localDeltaD = Pipe_Mod.GetSlurryDeltaD_4CM(localAngle)

                        ' 19.62 is 2 × 9.81. The delta-D term scales the settling velocity by the
                        ' solids-to-carrier SG excess and the pipe ID in meters.
                        localDeltaElevation = V_sms + localDeltaD * (19.62 * (SolidsSG / EmulsionSG_phmP - 1) * .IDMeters)

                        If Math.Abs(velocityOfFlow) > (localv100s) Then
                            ' The same fluidized cutoff as C'', but the shortfall is measured
                            ' against localv100s minus localDeltaElevation.
                            B_DoublePrime = 1   ' pure fluidized case
                        Else
                            B_DoublePrime = 1 - (X_Fines + X_Pseudohomogenous + (1 / 2) * X_Heterogenous) * ((localv100s - Math.Abs(velocityOfFlow)) / (localv100s - localDeltaElevation)) ^ 0.5
                        End If

                        ' Calculate pressure gradient due to fully stratified component
                        i_m_fines_or_pseudo_or_het_or_strat = B_DoublePrime * (slidingFrictionCoeff / 0.44) * X_FullyStratified * Cv * (SolidsSG - EmulsionSG_phsP) * (0.55 * localDeltaElevation / Math.Abs(velocityOfFlow)) ^ 0.25
                    Else
                        i_m_fines_or_pseudo_or_het_or_strat = 0
                    End If
                End If

                'Calculate the incremental pressure drop
                i_f_total_friction += i_f_fines * (segLength / .LengthTotalFeet)
                i_f_total_PseudoHomogeneous += i_m_fines * (segLength / .LengthTotalFeet)
                i_f_total_Heterogeneous += i_m_fines_or_pseudo_or_het * (segLength / .LengthTotalFeet)
                i_f_total_FullyStratified += i_m_fines_or_pseudo_or_het_or_strat * (segLength / .LengthTotalFeet)

                ' Only the heterogeneous and stratified gradients are scaled by the segment
                ' cosine; the fines and pseudohomogeneous gradients are not.
                sumJstar += (i_f_fines + i_m_fines + (i_m_fines_or_pseudo_or_het + i_m_fines_or_pseudo_or_het_or_strat) * localCosine) * (segLength / .LengthTotalFeet)

                ' Turns a gradient in metres of water per metre into psid: i × length (m) × g ×
                ' 998.23 kg/m³ gives Pa, which is then converted to psid.
                delP_Seg = (i_f_fines + i_m_fines + (i_m_fines_or_pseudo_or_het + i_m_fines_or_pseudo_or_het_or_strat) * localCosine) * segLength * Units_Mod.Convert_From_Feet("meters") * G_MksUnitsInFeet * 998.23 * Units_Mod.Convert_To_psid("Pascals")         ' in psid
                DP = DP + delP_Seg
            Next i
        End With

        'Assign outputs to cell values
        With PipeObj(pipeIndex)
            ' fw, mu_mod and localIDm hold the last segment's values, not averages.
            .SLROutput_fw = fw
            .SLROutput_if = i_f_total_friction
            .SLROutput_im = sumJstar
            .SLROutput_jm = sumJstar / .SLROutput_Sm
            .SLROutput_imif_SmSf = (.SLROutput_im - .SLROutput_if) / (.SLROutput_Sm - .SLROutput_Sf)
            ' Uses the volumetric mixture density, while the in-loop Rew used the fines-carrier
            ' SG, so the two Reynolds numbers differ.
            .SLROutput_Rew = (pureLiquidDensity * (1 - Cv) + solidsDensity * Cv) * Math.Abs(velocityOfFlow) * localIDm / (mu_mod / 1000)
            ' Stored in lbm/(ft·s) for the rest of the solver.
            .mu = mu_mod * Units_Mod.Convert_To_lbm_p_sec_ft("Pa-sec") / 1000.0
            .SLROutput_i_Fines = i_f_total_friction
            .SLROutput_i_PseudoHomogeneous = i_f_total_PseudoHomogeneous
            .SLROutput_i_Heterogeneous = i_f_total_Heterogeneous
            .SLROutput_i_FullyStratified = i_f_total_FullyStratified
            .SLROutput_j_Fines = i_f_total_friction / .SLROutput_Sm
            .SLROutput_j_PseudoHomogeneous = i_f_total_PseudoHomogeneous / .SLROutput_Sm
            .SLROutput_j_Heterogeneous = i_f_total_Heterogeneous / .SLROutput_Sm
            .SLROutput_j_FullyStratified = i_f_total_FullyStratified / .SLROutput_Sm
            .SLROutput_dPm_Fines = i_f_total_friction * .LengthTotalFeet * Units_Mod.Convert_From_Feet("meters") * G_MksUnitsInFeet * 998.23 * Units_Mod.Convert_To_psid("Pascals")
            .SLROutput_dPm_PseudoHomogeneous = i_f_total_PseudoHomogeneous * .LengthTotalFeet * Units_Mod.Convert_From_Feet("meters") * G_MksUnitsInFeet * 998.23 * Units_Mod.Convert_To_psid("Pascals")
            .SLROutput_dPm_Heterogeneous = i_f_total_Heterogeneous * .LengthTotalFeet * Units_Mod.Convert_From_Feet("meters") * G_MksUnitsInFeet * 998.23 * Units_Mod.Convert_To_psid("Pascals")
            .SLROutput_dPm_FullyStratified = i_f_total_FullyStratified * .LengthTotalFeet * Units_Mod.Convert_From_Feet("meters") * G_MksUnitsInFeet * 998.23 * Units_Mod.Convert_To_psid("Pascals")
            ' V50 values come from the last segment that computed them.
            If X_Heterogenous > 0 Then
                .SLROutput_V50_Heterogeneous = LocalV50
            Else
                .SLROutput_V50_Heterogeneous = GetSpecialOutputFlags(3, False)
            End If
            If X_FullyStratified > 0 Then
                .SLROutput_V50_FullyStratified = LocalVs50
            Else
                .SLROutput_V50_FullyStratified = GetSpecialOutputFlags(3, False)
            End If

            .SLROutput_BetaAngle = GetSpecialOutputFlags(3, False)
            .SLROutput_V1 = GetSpecialOutputFlags(3, False)
            .SLROutput_V2 = GetSpecialOutputFlags(3, False)
            .SLROutput_Vm = velocityOfFlow
        End With
    End Sub


    ''' <summary>
    ''' Solves for the 100% deposition velocity by fixed-point iteration on the cube-root relation
    ''' below. It stops when the relative change drops under 0.001 or after 100 passes. Because the
    ''' test is i &lt; 100, a pass that converges exactly on the 100th iteration still returns the
    ''' fallback formula.
    ''' </summary>
    Private Function FourComponentModel_V100s(ByVal V_50s As Double, ByVal d_s As Double, ByVal S_s As Double, ByVal S_f As Double, ByVal S_fp As Double, ByVal LocalCosine As Double, ByVal LocalAngle As Double, ByVal V_smh As Double, ByVal pipeDiameter_meters As Double, ByVal pipeAbsoluteRoughness As Double, ByVal mu_f As Double, ByVal A_Doubleprime As Double, ByVal mu_s As Double) As Double
        'Function to calculate 100% deposition velocity under fully stratified flow

        'Input: V_50s is mean settling velocity for the fully stratified component
        'Input: d_s is d_50 for the fully stratified component
        'Input: S_s is specific gravity of the solids
        'Input: S_f is specific gravity of the pure liquid
        'Input: S_fp is specific gravity of the pseudo liquid
        'Input: LocalAngle is angle of the segment
        'Input: V_smh is mean settling velocity from the homogeneous component
        'Input: pipeDiameter_meters is the internal pipe diameter in meters
        'Input: pipeAbsoluteRoughness is the absolute internal pipe surface roughness in feet
        'Input: mu_f is the liquid viscosity (in mPa-seconds)
        'Input: A_doublePrime is the AdoublePrime model coefficient
        'Output: function returns V_100s the 100% deposition velocity under full stratified flow

        Dim pipeRoughness_meters As Double = pipeAbsoluteRoughness * Units_Mod.Convert_From_Feet("meters")

        'Variable initializations
        Dim V_smh_corrected As Double
        Dim SlurryDeltaD As Double
        Dim Vm As Double
        Dim DEsc As Double
        Dim [Rem] As Double
        Dim fsu As Double
        Dim erro As Double          'relative change between successive solutions
        Dim i As Integer            'Generic counter

        'This statement calculates the slurry delta d
        SlurryDeltaD = Pipe_Mod.GetSlurryDeltaD_4CM(LocalAngle)

        'Calculate v_smh and contributions
        V_smh_corrected = V_smh + (SlurryDeltaD * (19.62 * (S_s / S_f - 1) * pipeDiameter_meters))
        'Calculate seed velocity
        Vm = 0.6920000000000001 * d_s ^ (-0.04) * (9.81 * d_s * (S_s - S_f)) ^ 0.5

        'Calculate initial value from seed velocity
        DEsc = (17658.0 * pipeDiameter_meters * Vm) ^ (1.0 / 3.0)

        'Iterate a fixed number of iterations or until error is sufficiently small
        erro = 1
        i = 0
        ' erro divides by the new DEsc, so it measures the change relative to the latest estimate.
        Do Until erro < 0.001 Or i = 100
            i = i + 1
            'Restart with new value
            Vm = DEsc
            'Compute Reynold's number associated with fluid phase
            [Rem] = S_f * 998.23 * DEsc * pipeDiameter_meters / (mu_f / 1000)
            ' Roughness and diameter are both in meters here, while FourComponentModel_PipeDP
            ' passes both in feet.
            fsu = f_darcy_weisbach([Rem], pipeRoughness_meters, pipeDiameter_meters)

            'Compute new value
            DEsc = (mu_s * 9.81 * pipeDiameter_meters * V_50s / (A_Doubleprime * fsu * S_f)) ^ (1 / 3)

            'Compute successive error between old and newly computed values
            erro = Math.Abs(DEsc - Vm) / DEsc

        Loop 'Repeat until loop meets break conditions or satisfies maximum numbers of iterations

        'Calculate Fully Stratified deposition velocity
        If i < 100 Then
            Return DEsc
        Else
            ' When the iteration hits 100 passes, the cube-root form is evaluated on V_50s
            ' directly without a friction factor.
            Return (17658.0 * pipeDiameter_meters * V_50s) ^ (1 / 3)
        End If
    End Function

    Friend Function fWASPMethod(ByVal pipeIndex As Integer, ByVal mdot As Double) As Double 'returns friction factor

        'Calculates pressure drop through pipe section (mdot is in lb/sec)
        Dim rhof As Single          'Density of the pure fluid
        Dim rhos As Single          'Density of the solid phase
        Dim Cv As Single            'line concentration by volume

        Dim mu_f As Single          'fluid dynamic viscosity
        Dim DFt As Single           'Pipe diameter  (ft)
        Dim Rho_m As Single         'Density in the pipe

        Dim meshSizes As New List(Of Double)   'Contains mesh size
        Dim percentPassing As New List(Of Double)   'Contains the percent passing for the mesh size
        Dim dChoice As Integer      'Variable containing data point in mesh size list

        Dim viscositymodel As Fluid_Mod.WaspViscType    'Pseudofluid viscosity model
        Dim mu As Single                                'Pseudofluid viscosity (Pa-sec)
        Dim Sd_Model As Fluid_Mod.WaspSedimentationVelocityModel    'Sedimentation velocity correlation model
        Dim Gradient_Model As Fluid_Mod.WaspGradientCalcMethod  'Gradient-calculation model
        Dim FourCFriction As Boolean = False              'Choice to apply unsteady-flow friction factor formula
        Dim tau_y As Single                            'Yield stress estimate

        Dim Length_ft As Single              'Pipe length (ft)

        Dim Um As Double              'Mean fluid velocity (ft/sec)
        Dim UmMks As Double           'Mean fluid velocity (mks)
        Dim P As Double             'Total pressure drop (psid)

        'Import variables
        If SlurryMode() = slurrymodeEnum.slurrymodeNone Then
            Return f_factor(pipeIndex, mdot, -1, True, -1, True, -1)       'In clear fluid: use Mody's formula
        ElseIf SystemData.ProjectFluid(PipeObj(pipeIndex).FluidIndex).SolidVolFraction <= 0 Then
            Return f_factor(pipeIndex, mdot, -1, True, -1, True, -1)       'In clear fluid: use Mody's formula
        Else
            'Import variables
            If Math.Abs(mdot) < 1.0E-13 Then
                With PipeObj(pipeIndex)
                    'Set output variables
                    .SLROutput_Vsm50 = 0
                    .SLROutput_Vsm85 = 0
                    .SLROutput_V50 = 0
                    .SLROutput_fw = 1
                    .SLROutput_if = 0
                    .SLROutput_im = 0
                    .SLROutput_jm = 0
                    .SLROutput_imif_SmSf = 0
                    .SLROutput_Rew = 0
                    .SLROutput_BetaAngle = GetSpecialOutputFlags(3, False)
                    .SLROutput_V1 = GetSpecialOutputFlags(3, False)
                    .SLROutput_V2 = GetSpecialOutputFlags(3, False)
                End With

                Return 1
            End If

            With SystemData.ProjectFluid(PipeObj(pipeIndex).FluidIndex)
                mu_f = .ViscosityPureFluid
                rhof = .DensityPureFluid            ' pure fluid (water) density
                rhos = .DensitySolids
                Cv = .SolidVolFraction
                Dim NumDataPts As Integer = .FluidSolid.NumMeshPoints
                ' MeshSize and MeshPct are 1-based and fill 0-based lists in order. With no mesh
                ' points both lists stay empty.
                For dChoice = 1 To NumDataPts
                    meshSizes.Add(.FluidSolid.MeshSize(dChoice))
                    percentPassing.Add(.FluidSolid.MeshPct(dChoice))
                Next dChoice
                viscositymodel = .ApparentViscosityModel            ' Handles which viscosity SubModel to use
                mu = .ApparentViscosity_Pa_s                        ' Pass viscosity in Pa-sec
                Sd_Model = .SedimentationVelocityModel              ' Handles sedimentation velocity correlation model
                Gradient_Model = .GradientCalcModel                 ' Handles gradient calculation Method
                FourCFriction = .ApplyHanksFriction                 ' Handles whether to apply 4CM friction factor in laminar flow regime or not
                tau_y = .ApparentYieldStress_Pa
            End With
            With PipeObj(pipeIndex)
                ' Local variables
                Rho_m = .rho
                DFt = .IDFeet(diaChangeEnum.diaSolverReduced)                        'Pipe diameter (ft)
                Length_ft = .LengthTotalFeet

                'Perform subroutine that calculates pressure drop in the specified segment
                'and determines the friction factor and pressure drops for each slurry component

                Um = mdot / (.Area(diaChangeEnum.diaSolverReduced) * Rho_m)             'Fluid average bulk velocity (ft/sec)
                UmMks = Um * Units_Mod.Convert_From_Feet("meters")         'Fluid average bulk velocity (mks)
                P = WaspMethod_PipeDP(pipeIndex, mdot, Cv, rhof, mu_f, rhos, tau_y, mu, _
                                  meshSizes, percentPassing, viscositymodel, FourCFriction, Sd_Model, Gradient_Model)
            End With
        End If


        ' Reached only on the slurry path, because the other branches return earlier. The clamp
        ' guards the division below.
        If (Math.Abs(Um) < 0.01F) Then Um = 0.01F
        'Obtain the friction factor
        With PipeObj(pipeIndex)
            ' Same Darcy-form conversion as fFourComponentModel: psid to lbf/ft² via 1/144, times
            ' gc = 32.17404.
            .SLROutput_fm = 2.0 * P / 0.0069444438888889 * 32.17404 * DFt / (Length_ft * Rho_m * Um ^ 2)
            fWASPMethod = .SLROutput_fm
        End With

    End Function


End Module
