' Builds a comma-separated cost record for a pipe and works out the slurry (solids) values the
' pipe reports and uses. SetSolidInformation is the entry point. It converts pipe sizes to meters,
' picks the settling exponent by the system slurry calculation method, and copies particle and
' density values from the pipe's project fluid into the SLROutput fields. It then runs either the
' four-component regime split or the particle-size routine, depending on the active viscosity
' model. The four-component helpers must run in the order shown, because each ratio subtracts the
' fractions already stored and the d50 helpers read all four balanced fractions.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Math
Imports ASCENT.ControlArrayHelper
Imports ASCENT.Solver
Imports ASCENT.CommonNumbers
Imports ASCENT.CommonStrings
Imports ASCENT.ModelData
Imports ASCENT.ComponentData

Partial Friend Class Pipe_Cls

    '************************************************************
    'COMPONENT PARAMETERS (unique to this component type)

    Friend Function ArchiveCostOutput() As String

        ' The record starts with the component number, the type indicator 1 and the optimize flag.
        ' Only flags 1, 2 and 5 add the cost blocks, so flag 0 or any other value gives just three
        ' fields. For example, flag 2 with one cost type and no add-loss types gives
        ' Number,1,2,1,type,amount,desc,0.
        Dim sb As New System.Text.StringBuilder
        'UPGRADE_WARNING: On Error Resume Next has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="42DC0526-C8FB-4A4A-9B6A-B78EAC8A8D91"'
        If EXE_Mode Then On Error Resume Next

        '*****************************************************************
        'Do not change the following order or delete from the process.
        'LibCom_StringIO_Mod will parse it on the other end when creating this component,
        '	and then pass the variables to LibPipe_Archive_Mod for detailed archiving.

        sb.Append(ToSTR(Me.mvarNumber))              'Number
        sb.Append("," & ToSTR(1))              'StringIO Component Type Indicator
        sb.Append("," & ToSTR(Me.mvarOptimizeFlag))

        ' Case 2 and Case 1, 5 write the same layout. Each block is a count followed by that many
        ' type/amount/description triples.
        Select Case Me.mvarOptimizeFlag
            Case 0
            Case 2
                sb.Append("," & CDecimalWrite(ToSTR(Me.mvarNumCostTypeAmounts)))

                ' The cost arrays are read from index 1. A count of zero skips the loop but the
                ' count itself is still written.
                For i As Integer = 1 To Me.mvarNumCostTypeAmounts
                    sb.Append("," & CDecimalWrite(ToSTR(Me.mvarCostType(i))))
                    sb.Append("," & CDecimalWrite(ToSTR(Me.mvarCostTypeAmount(i))))
                    sb.Append("," & Me.mvarCostTypeDBDesc(i).Trim)
                Next i
                ' The add-loss count is always written, even when zero, so the reader can tell
                ' where the add-loss triples end.
                sb.Append("," & CDecimalWrite(ToSTR(Me.mvarNumAddLossCostTypeAmounts)))

                For i As Integer = 1 To Me.mvarNumAddLossCostTypeAmounts
                    sb.Append("," & CDecimalWrite(ToSTR(Me.mvarAddLossCostType(i))))
                    sb.Append("," & CDecimalWrite(ToSTR(Me.mvarAddLossCostTypeAmount(i))))
                    sb.Append("," & Me.mvarAddLossCostTypeDBDesc(i).Trim)
                Next i
            Case 1, 5
                sb.Append("," & CDecimalWrite(ToSTR(Me.mvarNumCostTypeAmounts)))

                For i As Integer = 1 To Me.mvarNumCostTypeAmounts
                    sb.Append("," & CDecimalWrite(ToSTR(Me.mvarCostType(i))))
                    sb.Append("," & CDecimalWrite(ToSTR(Me.mvarCostTypeAmount(i))))
                    sb.Append("," & Me.mvarCostTypeDBDesc(i).Trim)
                Next i
                sb.Append("," & CDecimalWrite(ToSTR(Me.mvarNumAddLossCostTypeAmounts)))

                For i As Integer = 1 To Me.mvarNumAddLossCostTypeAmounts
                    sb.Append("," & CDecimalWrite(ToSTR(Me.mvarAddLossCostType(i))))
                    sb.Append("," & CDecimalWrite(ToSTR(Me.mvarAddLossCostTypeAmount(i))))
                    sb.Append("," & Me.mvarAddLossCostTypeDBDesc(i).Trim)
                Next i
        End Select

        ' Fields are joined with a leading comma, so the string has no trailing separator.
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Fills the Mwac and SLROutput fields for this pipe from its project fluid. With no slurry
    ''' mode it returns at once and leaves every earlier value untouched.
    ''' </summary>
    Friend Sub SetSolidInformation()

        If SlurryMode() = slurrymodeEnum.slurrymodeNone Then Exit Sub
        Dim LenConvert As Single
        Dim expArg As Single
        Dim FluidIndex As Integer
        Dim d85d50Ratio As Single
        Dim AESLocal As Integer

        ' With variable solids properties the component's own viscosity data picks the model.
        ' Otherwise the system-wide setting is used. Only AESLocal decides which model block runs
        ' at the end.
        If ComponentData.SystemData.VariableProperties = VariabalePropertyTypeEnum.enumVariableSolids Then
            'If the solids properties are the solids properties then the variable solids properties is not set
            'Set Solid Model
            AESLocal = ViscosityData.aes
        Else
            AESLocal = ComponentData.SystemData.ViscosityData.aes
        End If

        'Convert to Meters
        LenConvert = Convert_From_Feet("meters")
        ' IDMeters comes from the solver-reduced diameter. It drives the cosh terms, the nomograph
        ' lookups and nothing is recomputed if that diameter changes later.
        mvarLengthTotalMeters = mvarLengthTotalFeet * LenConvert
        IDMeters = IDFeet(diaChangeEnum.diaSolverReduced) * LenConvert
        epsMeters = mvareps * LenConvert

        'Solids Information through the Fluid Object
        FluidIndex = Me.FluidIndex
        ' A fluid index of 0 is treated as unset. The pipe itself is pointed at fluid 1, so later
        ' calls that read Me.FluidIndex see 1 too.
        If FluidIndex = 0 Then
            Me.FluidIndex = 1
            FluidIndex = 1
        End If

        ' With no solids added, or no solid object, every settling term and the nomograph velocity
        ' is zeroed.
        If ComponentData.SystemData.ProjectFluid(FluidIndex).NumSolidsAdded = 0 Or ComponentData.SystemData.ProjectFluid(FluidIndex).FluidSolid Is Nothing Then
            cosh60d50D = 0
            cosh60d85D = 0
            sigma = 0
            Mwac = 0
            SolidsDensityRatioFunction = 0
            SLROutput_VsmNomograph = 0
        Else
            Dim loopFluid As Fluid = ComponentData.SystemData.ProjectFluid(FluidIndex)
            ' Minimal fixes the exponent at 1.7. Simplified copies the solid's exponent. Only
            ' Detailed derives it from particle sizes.
            If ComponentData.SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                cosh60d50D = 0
                cosh60d85D = 0
                sigma = 0
                Mwac = 1.7
            ElseIf ComponentData.SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcSimplified Then
                cosh60d50D = 0
                cosh60d85D = 0
                sigma = 0
                Mwac = loopFluid.FluidSolid.MExponent
            ElseIf ComponentData.SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed Then

                ' cosh(60·d/ID) is built from exponentials. For example, d50 = 0.0005 m and ID =
                ' 0.3 m give expArg = 0.1 and cosh ≈ 1.005.
                expArg = 60 * loopFluid.FluidSolid.d50Meters / IDMeters
                cosh60d50D = (Exp(expArg) + Exp(-expArg)) / 2
                expArg = 60 * loopFluid.FluidSolid.d85Meters / IDMeters
                cosh60d85D = (Exp(expArg) + Exp(-expArg)) / 2

                With loopFluid.FluidSolid
                    ' Branch order matters. The exponent is compared first with the special output
                    ' flag value, then with -1.5 (log ratio), then -0.5 (sigma formula). Any
                    ' larger value is used as entered.
                    If .MExponent < Common_Mod.GetSpecialOutputFlags(0, True) Then
                        Mwac = 1
                    ElseIf loopFluid.FluidSolid.MExponent < -1.5 Then
                        If (loopFluid.FluidSolid.d50Meters > 0) And (loopFluid.FluidSolid.d85Meters > 0) Then
                            ' Log here is the natural log. A d85 twice the d50 gives Mwac ≈ 0.693.
                            ' If either size is not positive it falls back to 1.
                            Mwac = Log(loopFluid.FluidSolid.d85Meters / loopFluid.FluidSolid.d50Meters)
                        Else
                            Mwac = 1
                        End If
                    ElseIf .MExponent < -0.5 Then
                        ' The size ratio weights each size by its fluid coefficient and its cosh
                        ' term. When w85 = w50 and both cosh terms match, the ratio is 1, sigma is
                        ' 0 and Mwac = 1/√0.25 = 2, which the clamp below cuts to 1.7.
                        d85d50Ratio = loopFluid.w85 * cosh60d85D / (loopFluid.w50 * cosh60d50D)
                        sigma = CommonNumbers.log10(d85d50Ratio)
                        Me.Mwac = CSng(1 / CommonNumbers.Sqrt(0.25 + 13 * sigma ^ 2))
                        ' Keeps Mwac within [0.25, 1.7].
                        If Mwac > 1.7 Then
                            Mwac = 1.7
                        ElseIf Mwac < 0.25 Then
                            Mwac = 0.25
                        End If
                    Else
                        Me.Mwac = .MExponent
                    End If
                End With
            End If
        End If

        ' The reported exponent mirrors Mwac here. The four-component block overwrites both with
        ' 1.
        SLROutput_M = Mwac

        ' d50 and d85 are reset to 0 first. Missing units or non-positive sizes therefore report 0
        ' rather than a stale value.
        If ComponentData.SystemData.ProjectFluid(FluidIndex).FluidSolid Is Nothing Then
            SLROutput_d50 = 0
            SLROutput_d85 = 0
            SLROutput_Cvd = 0
            SLROutput_Ss = 0
        Else
            SLROutput_d50 = 0
            SLROutput_d85 = 0
            Dim L_Solid As Solid
            L_Solid = ComponentData.SystemData.ProjectFluid(FluidIndex).FluidSolid
            With L_Solid
                If UnitsExist(.d50d85Units) Then
                    ' The size is converted from the solid's own units to feet, then to
                    ' millimetres.
                    If .d50 > 0 Then SLROutput_d50 = .d50 * Convert_To_Feet(.d50d85Units) * Convert_From_Feet("mm")
                    If .d85 > 0 Then SLROutput_d85 = .d85 * Convert_To_Feet(.d50d85Units) * Convert_From_Feet("mm")
                End If
            End With
        End If

        With ComponentData.SystemData.ProjectFluid(FluidIndex)
            SLROutput_Vt50 = .Vt50
            SLROutput_Cd50 = .Cd50
            SLROutput_Vt85 = .Vt85
            SLROutput_Cd85 = .Cd85
            ' All three densities are divided by the same constant pair, so Sm, Sf and Ss stay
            ' directly comparable. Ss later scales d40 and feeds every nomograph lookup.
            SLROutput_Sm = .DensityMixture * 0.06242796548856326 / 62.375
            SLROutput_Sf = .DensityPureFluid * 0.06242796548856326 / 62.375
            SLROutput_Ss = .DensitySolids * 0.06242796548856326 / 62.375
            SLROutput_Cvd = .SolidVolFraction
        End With

        With ComponentData.SystemData.ProjectFluid(FluidIndex)
            If Not .FluidSolid Is Nothing Then
                ' The nomograph receives d50 after multiplying the meters value by 1000. Without a
                ' solid object the velocity keeps whatever was set above or before.
                SLROutput_VsmNomograph = GetVSMFromNomograph(IDMeters, .FluidSolid.d50Meters * 1000, SLROutput_Ss)
            End If
        End With

        ' The ratios must be set fines, pseudo-homogeneous, heterogeneous, then fully stratified,
        ' because each helper subtracts the stored earlier fractions. The balance step must come
        ' before the d50 helpers, which read all four.
        If AESLocal = AESEnum.Slurry_Durand_4_comp_Model Then
            'Fines Component
            SLROutput_X_Fines = FourComponentModel_SetFinesRatio()

            'Pseudohomogeneous
            SLROutput_X_Pseudohomogenous = FourComponentModel_SetPseudoHomogeneousRatio()

            'Heterogeneous
            SLROutput_X_Heterogenous = FourComponentModel_SetHeterogeneousRatio()

            'Fully Stratified
            SLROutput_X_FullyStratified = FourComponentModel_SetFullyStratifiedRatio()

            'This block of code runs after all other flow regimes have been checked.
            FourComponentModel_CheckRegimeBalance(SLROutput_X_Fines, SLROutput_X_Pseudohomogenous, SLROutput_X_Heterogenous, SLROutput_X_FullyStratified)

            'd50 pseudohomogeneous
            SLROutput_d_50PseudoHomogeneous = FourComponentModel_Setd_50p()

            'd50 heterogeneous
            SLROutput_d_50Heterogenous = FourComponentModel_Setd_50h()

            'd50 fully stratified
            SLROutput_d_50FullyStratified = FourComponentModel_Setd_50s()

            'ds Fully Stratified
            SLROutput_d_FullyStratified = FourComponentModel_Setd_s()

            'Vsm heterogeneous
            If SLROutput_X_Heterogenous > 0 Then
                ' The heterogeneous d50 comes back in meters and is scaled by 1000 for the
                ' nomograph, the same way as the main d50 above.
                SLROutput_Vsm_Heterogenous = GetVSMFromNomograph(IDMeters, SLROutput_d_50Heterogenous * 1000, SLROutput_Ss)
            Else
                ' An empty regime stores the special flag value instead of a velocity.
                SLROutput_Vsm_Heterogenous = GetSpecialOutputFlags(Common_Mod.ReportFormattingEnum.PreviousCalculation, False)
            End If

            'Vsm Fully Stratified
            If SLROutput_X_FullyStratified > 0 Then
                SLROutput_Vsm_FullyStratified = GetVSMFromNomograph(IDMeters, SLROutput_d_FullyStratified * 1000, SLROutput_Ss)
            Else
                SLROutput_Vsm_FullyStratified = GetSpecialOutputFlags(Common_Mod.ReportFormattingEnum.PreviousCalculation, False)
            End If


            'Overwriting many of the terms for the 3 phase.
            Mwac = 1
            ' The four-component model reports an exponent of 1 whatever the earlier branch chose.
            SLROutput_M = Mwac

        ElseIf AESLocal = AESEnum.Slurry_Durand_WaspDurand_tplus_Model Then

            'd95 - d50 d85
            WaspDurand_SetParticleSizes(SLROutput_d50, SLROutput_d85, SLROutput_d95)

            ' The yield stress is reported only when Hanks friction is on. Otherwise the flag
            ' value is stored.
            If ComponentData.SystemData.ProjectFluid(Me.FluidIndex).ApplyHanksFriction = True Then
                SLROutput_tau = ComponentData.SystemData.ProjectFluid(Me.FluidIndex).ApparentYieldStress_Pa
            Else
                SLROutput_tau = GetSpecialOutputFlags(Common_Mod.ReportFormattingEnum.PreviousCalculation, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rescales the four fractions in place when their sum is not near 1. For example, 0.2, 0.3,
    ''' 0.3 and 0.4 sum to 1.2 and become about 0.167, 0.25, 0.25 and 0.333.
    ''' </summary>
    Private Sub FourComponentModel_CheckRegimeBalance(ByRef Xf As Single, ByRef Xp As Single, ByRef Xh As Single, ByRef Xs As Single)

        Dim xSum As Single

        xSum = Xf + Xp + Xh + Xs

        If NearRealNumbers(xSum, 1, 0.99999) = False Then
            Xf = Xf / xSum
            Xp = Xp / xSum
            Xh = Xh / xSum
            Xs = Xs / xSum
        End If

    End Sub

    ''' <summary>
    ''' Returns the fraction of solids passing the size d40 = 40·(2.65/Ss). With Ss = 2.65 that is
    ''' 40; with Ss = 5.3 it is 20.
    ''' </summary>
    Private Function FourComponentModel_SetFinesRatio() As Single

        Dim strPct As Single
        Dim RDS As New RawDataSet
        Dim d40 As Single


        Dim L_Solid As Solid
        L_Solid = ComponentData.SystemData.ProjectFluid(FluidIndex).FluidSolid
        d40 = 40 * (2.65 / SLROutput_Ss)

        ' If the mesh sizes descend, the percents are treated as retained. The table is walked
        ' from last to first, storing 100 - pct and skipping negative entries, then capped with
        ' the maximum particle diameter at 100. For example, sizes 500 and 100 with percents 10
        ' and 60 give the points (100,40), (500,90), (max,100). Ascending tables are used as
        ' given.
        With L_Solid
            'Have to cumulate the mesh percents.
            If .MeshSize(1) > .MeshSize(2) Then
                For i As Integer = 1 To .NumMeshPoints
                    Dim k As Integer
                    k = .NumMeshPoints + 1 - i
                    If .MeshPct(k) >= 0 Then
                        RDS.AddXYData(.MeshSize(k), 100 - .MeshPct(k), 1, , )
                    End If
                Next i
                RDS.AddXYData(.maxParticleDiameter_micrometers, 100, 1)
            Else
                For i As Integer = 1 To .NumMeshPoints
                    RDS.AddXYData(.MeshSize(i), .MeshPct(i), 1)
                Next i
            End If
        End With
        ' The interpolated percent passing becomes a fraction, and any negative result is clipped
        ' to 0.
        strPct = RDS.GetInterpolatedValue(d40, 1, True, , 0) / 100
        If strPct < 0 Then strPct = 0

        Return strPct

    End Function

    ''' <summary>
    ''' Returns the fraction passing 200 on the same curve, minus the fines fraction already stored.
    ''' It therefore needs SLROutput_X_Fines set first.
    ''' </summary>
    Private Function FourComponentModel_SetPseudoHomogeneousRatio() As Single

        Dim d90 As Single, strPct As Single
        Dim RDS As New RawDataSet

        d90 = 200

        Dim L_Solid As Solid
        L_Solid = ComponentData.SystemData.ProjectFluid(FluidIndex).FluidSolid

        With L_Solid
            'Have to cumulate the mesh percents.
            If .MeshSize(1) > .MeshSize(2) Then
                For i As Integer = 1 To .NumMeshPoints
                    Dim k As Integer
                    k = .NumMeshPoints + 1 - i
                    If .MeshPct(k) >= 0 Then
                        RDS.AddXYData(.MeshSize(k), 100 - .MeshPct(k), 1, , )
                    End If
                Next i
                RDS.AddXYData(.maxParticleDiameter_micrometers, 100, 1)
            Else
                For i As Integer = 1 To .NumMeshPoints
                    RDS.AddXYData(.MeshSize(i), .MeshPct(i), 1)
                Next i
            End If
        End With

        ' For example, 55% passing with fines 0.1 gives 0.45.
        strPct = RDS.GetInterpolatedValue(d90, 1, True, , 0) / 100 - Me.SLROutput_X_Fines
        If strPct < 0 Then strPct = 0

        Return strPct

    End Function

    ''' <summary>
    ''' Returns the fraction up to a cutoff of 0.015 × ID, minus the pseudo-homogeneous and fines
    ''' fractions, clipped at 0.
    ''' </summary>
    Private Function FourComponentModel_SetHeterogeneousRatio() As Single

        Dim d10 As Single
        Dim strPct As Single
        Dim RDS As New RawDataSet

        Dim L_Solid As Solid
        L_Solid = ComponentData.SystemData.ProjectFluid(FluidIndex).FluidSolid

        With L_Solid
            'Have to cumulate the mesh percents.
            If .MeshSize(1) > .MeshSize(2) Then
                For i As Integer = 1 To .NumMeshPoints
                    Dim k As Integer = .NumMeshPoints + 1 - i
                    If .MeshPct(k) >= 0 Then
                        RDS.AddXYData(.MeshSize(k), 100 - .MeshPct(k), 1, , )
                    End If
                Next i

                RDS.AddXYData(.maxParticleDiameter_micrometers, 100, 1)
            Else
                For i As Integer = 1 To .NumMeshPoints
                    RDS.AddXYData(.MeshSize(i), .MeshPct(i), 1)
                Next i
            End If
        End With

        ' The cutoff is in microns and is capped at the maximum particle diameter. A 1 ft bore
        ' gives 0.015 × 304800 = 4572.
        d10 = Minimum(0.015 * Me.IDFeet(diaChangeEnum.diaSolverReduced) * Convert_From_Feet("microns"), ComponentData.SystemData.ProjectFluid(FluidIndex).FluidSolid.maxParticleDiameter_micrometers)
        strPct = RDS.GetInterpolatedValue(d10, 1, True, , 0) / 100 - Me.SLROutput_X_Pseudohomogenous - Me.SLROutput_X_Fines
        If strPct < 0 Then strPct = 0

        Return strPct

    End Function

    ''' <summary>
    ''' Assigns the remainder to the fully stratified regime only when the largest particle exceeds
    ''' the same 0.015 × ID cutoff; otherwise it returns 0. Unlike the other ratios the remainder is
    ''' not clipped at zero.
    ''' </summary>
    Private Function FourComponentModel_SetFullyStratifiedRatio() As Single

        If ComponentData.SystemData.ProjectFluid(FluidIndex).FluidSolid.maxParticleDiameter_micrometers > 0.015 * Me.IDFeet(diaChangeEnum.diaSolverReduced) * Convert_From_Feet("microns") Then
            Return 1 - Me.SLROutput_X_Heterogenous - Me.SLROutput_X_Pseudohomogenous - Me.SLROutput_X_Fines
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Returns the median size of the pseudo-homogeneous band, or the flag value when the band is
    ''' empty.
    ''' </summary>
    Private Function FourComponentModel_Setd_50p() As Single

        Dim strPct As Single
        Dim RDS As New RawDataSet

        If SLROutput_X_Pseudohomogenous > 0 Then

            'Total % finer than or equal to the d50 of the pseudohomogeneous
            strPct = (SLROutput_X_Fines + SLROutput_X_Pseudohomogenous / 2) * 100

            Dim L_Solid As Solid
            L_Solid = ComponentData.SystemData.ProjectFluid(FluidIndex).FluidSolid
            With L_Solid
                'Have to cumulate the mesh percents.
                If .MeshSize(1) > .MeshSize(2) Then
                    For i As Integer = 1 To .NumMeshPoints
                        Dim k As Integer
                        k = .NumMeshPoints + 1 - i
                        If .MeshPct(k) >= 0 Then
                            ' The axes are swapped (percent, then size) so interpolation reads a
                            ' size for a given percent. Unlike the ratio helpers, no
                            ' maximum-diameter point is added.
                            RDS.AddXYData(100 - .MeshPct(k), .MeshSize(k), 1, , )
                        End If
                    Next i
                Else
                    For i As Integer = 1 To .NumMeshPoints
                        RDS.AddXYData(.MeshPct(i), .MeshSize(i), 1)
                    Next i
                End If
            End With

            ' Mesh sizes are divided by 1e6, so the result is in meters.
            Return RDS.GetInterpolatedValue(strPct, 1, True) / 1000000.0

        Else
            Return GetSpecialOutputFlags(Common_Mod.ReportFormattingEnum.PreviousCalculation, False)
        End If

    End Function

    ''' <summary>
    ''' Same inversion as the pseudo-homogeneous median, centred on the heterogeneous band.
    ''' </summary>
    Private Function FourComponentModel_Setd_50h() As Single

        Dim strPct As Single
        Dim RDS As New RawDataSet

        If SLROutput_X_Heterogenous > 0 Then

            'Total % finer than or equal to the d50 of the heterogeneous
            strPct = (SLROutput_X_Fines + SLROutput_X_Pseudohomogenous + SLROutput_X_Heterogenous / 2) * 100

            Dim L_Solid As Solid
            L_Solid = ComponentData.SystemData.ProjectFluid(FluidIndex).FluidSolid
            With L_Solid
                'Have to cumulate the mesh percents.
                If .MeshSize(1) > .MeshSize(2) Then
                    For i As Integer = 1 To .NumMeshPoints
                        Dim k As Integer
                        k = .NumMeshPoints + 1 - i
                        If .MeshPct(k) >= 0 Then
                            RDS.AddXYData(100 - .MeshPct(k), .MeshSize(k), 1, , )
                        End If
                    Next i
                Else
                    For i As Integer = 1 To .NumMeshPoints
                        RDS.AddXYData(.MeshPct(i), .MeshSize(i), 1)
                    Next i
                End If
            End With

            Return RDS.GetInterpolatedValue(strPct, 1, True) / 1000000.0

        Else

            Return GetSpecialOutputFlags(Common_Mod.ReportFormattingEnum.PreviousCalculation, False)
        End If

    End Function

    ''' <summary>
    ''' Same inversion for the fully stratified band. Its target sits halfway between the sum of the
    ''' first three fractions and that sum plus the whole stratified fraction.
    ''' </summary>
    Private Function FourComponentModel_Setd_50s() As Single

        Dim strPct As Single
        Dim RDS As New RawDataSet

        If SLROutput_X_FullyStratified > 0 Then

            'Total % finer than or equal to the d50 of the fully stratified
            strPct = (SLROutput_X_Fines + SLROutput_X_Pseudohomogenous + SLROutput_X_Heterogenous + SLROutput_X_FullyStratified / 2) * 100

            Dim L_Solid As Solid
            L_Solid = ComponentData.SystemData.ProjectFluid(FluidIndex).FluidSolid
            With L_Solid
                'Have to cumulate the mesh percents.
                If .MeshSize(1) > .MeshSize(2) Then
                    For i As Integer = 1 To .NumMeshPoints
                        Dim k As Integer
                        k = .NumMeshPoints + 1 - i
                        If .MeshPct(k) >= 0 Then
                            RDS.AddXYData(100 - .MeshPct(k), .MeshSize(k), 1, , )
                        End If
                    Next i
                Else
                    For i As Integer = 1 To .NumMeshPoints
                        RDS.AddXYData(.MeshPct(i), .MeshSize(i), 1)
                    Next i
                End If
            End With

            Return RDS.GetInterpolatedValue(strPct, 1, True) / 1000000.0

        Else

            Return GetSpecialOutputFlags(Common_Mod.ReportFormattingEnum.PreviousCalculation, False)
        End If

    End Function

    ''' <summary>
    ''' This is the 0.015 × ID cutoff again, but in meters. With a 1 ft bore it is about 0.00457 m.
    ''' </summary>
    Private Function FourComponentModel_Setd_s() As Single

        Return 0.015 * Me.IDFeet(diaChangeEnum.diaSolverReduced) * Convert_From_Feet("meters")

    End Function

    ''' <summary>
    ''' Overwrites the three sizes through ByRef, replacing the millimetre d50 and d85 set earlier.
    ''' Each mesh class is plotted at its midpoint cumulative value, meaning the running total
    ''' before it plus half its own percent.
    ''' </summary>
    Private Sub WaspDurand_SetParticleSizes(ByRef d50 As Single, ByRef d85 As Single, ByRef d95 As Single)

        Dim percentCumulative As Double, checkCumulative As Double
        Dim RDS As New RawDataSet

        Dim L_Solid As Solid
        L_Solid = ComponentData.SystemData.ProjectFluid(FluidIndex).FluidSolid

        percentCumulative = 0
        With L_Solid
            'Have to cumulate the mesh percents.
            If .MeshSize(1) > .MeshSize(2) Then
                For i As Integer = 1 To .NumMeshPoints
                    Dim k As Integer
                    k = .NumMeshPoints + 1 - i
                    ' For example, class percents 0.2, 0.5 and 0.3 are plotted at 0.1, 0.45 and
                    ' 0.85. Negative percents are not skipped here.
                    checkCumulative = percentCumulative + .MeshPct(k) / 2
                    percentCumulative = percentCumulative + .MeshPct(k)
                    RDS.AddXYData(checkCumulative, .MeshSize(k), 1, , )
                Next i
            Else
                For i As Integer = 1 To .NumMeshPoints
                    checkCumulative = percentCumulative + .MeshPct(i) / 2
                    percentCumulative = percentCumulative + .MeshPct(i)
                    RDS.AddXYData(checkCumulative, .MeshSize(i), 1)
                Next i
            End If
        End With

        ' Queries at 0.5, 0.85 and 0.95 share the scale of the summed MeshPct values. Each result
        ' is multiplied by 0.001.
        d50 = RDS.GetInterpolatedValue(0.5, 1, True) * 0.001
        d85 = RDS.GetInterpolatedValue(0.85, 1, True) * 0.001
        d95 = RDS.GetInterpolatedValue(0.95, 1, True) * 0.001

    End Sub

End Class
