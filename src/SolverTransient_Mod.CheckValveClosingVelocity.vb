' Provides the check-valve closing-dynamics calculations for the transient solver. One function
' checks whether a deceleration lies within the span allowed for a valve, and another turns a
' deceleration into a closing velocity. The third solves the swing valve's disk angle and flow for
' one time step, then sets the valve Cv from that angle. The fixed deceleration limits equal the
' ranges noted beside each quartic fit. The user-defined paths read that valve's curve data from
' JctObj. The swing solve reads the angles PrevTheta and OldTheta from the valve, and writes them
' back, so each call moves that two-step history forward by one step.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Module SolverTransient_Mod


    ''' <summary>
    ''' Returns True only when LocalDeceleration lies in the closed interval from 0 to a maximum
    ''' chosen by data type and valve type. A negative value always fails, and an unlisted data type
    ''' leaves the result False. The ByRef parameters are only read, never assigned.
    ''' </summary>
    Friend Function DecelerationInValidRange( _
     ByRef LocalPerformanceDataType As checkvalvePerformanceDataType, _
     ByRef LocalValveType As checkvalvedynperfDataSource, _
     ByRef LocalDeceleration As Double, _
     Optional ByVal JctIndex As Integer = -1) As Boolean

        ' ***************************************************************
        ' ****************************************************************
        ' check validity of deceleration value
        Dim Ret_Value As Boolean = False
        ' Stays 0 unless user raw data is read, so with UserDefined data and a JctIndex of 0 or
        ' less, only a deceleration of exactly 0 passes.
        Dim LocalMaxDecel As Double
        Select Case LocalPerformanceDataType
            ' Non-dimensional limits are inclusive at both ends: for example, TNozzleStrong
            ' accepts 1.8 but rejects 1.81.
            Case checkvalvePerformanceDataType.NonDimensional
                Select Case LocalValveType
                    Case checkvalvedynperfDataSource.TMovingBall
                        If LocalDeceleration >= 0 And LocalDeceleration <= 0.5 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.TNozzleWeak
                        If LocalDeceleration >= 0 And LocalDeceleration <= 1.2 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.TNozzleStrong
                        If LocalDeceleration >= 0 And LocalDeceleration <= 1.8 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.TSplitDiscWeak
                        If LocalDeceleration >= 0 And LocalDeceleration <= 0.2 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.TSplitDiscStrong
                        If LocalDeceleration >= 0 And LocalDeceleration <= 0.3 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.TSwing
                        If LocalDeceleration >= 0 And LocalDeceleration <= 0.3 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BSwing
                        If LocalDeceleration >= 0 And LocalDeceleration <= 0.05 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BResilientHinge
                        If LocalDeceleration >= 0 And LocalDeceleration <= 0.42 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BResilientHingeWithSpring
                        If LocalDeceleration >= 0 And LocalDeceleration <= 0.32 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BSilent
                        If LocalDeceleration >= 0 And LocalDeceleration <= 0.55 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BDualDisc
                        If LocalDeceleration >= 0 And LocalDeceleration <= 0.65 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BTiltedDisc
                        If LocalDeceleration >= 0 And LocalDeceleration <= 1.32 Then Ret_Value = True
                    ' No test is made for BBall, so in non-dimensional data every value returns
                    ' False for it, matching the missing fit for this pair in
                    ' GetCheckValveMaxClosingVelocity.
                    Case checkvalvedynperfDataSource.BBall
                End Select '  valve type in non dim 


            ' Dimensional limits are the spans given in ft/s^2 in the dimensional fit comments;
            ' for example, TSwing passes 24.85 and fails 24.86.
            Case checkvalvePerformanceDataType.Dimensional
                Select Case LocalValveType
                    Case checkvalvedynperfDataSource.TMovingBall
                        If LocalDeceleration >= 0 And LocalDeceleration <= 19.05 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.TNozzleWeak
                        If LocalDeceleration >= 0 And LocalDeceleration <= 42.57 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.TNozzleStrong
                        If LocalDeceleration >= 0 And LocalDeceleration <= 52.11 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.TSplitDiscWeak
                        If LocalDeceleration >= 0 And LocalDeceleration <= 10.02 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.TSplitDiscStrong
                        If LocalDeceleration >= 0 And LocalDeceleration <= 21.21 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.TSwing
                        If LocalDeceleration >= 0 And LocalDeceleration <= 24.85 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BSwing
                        If LocalDeceleration >= 0 And LocalDeceleration <= 9.2 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BResilientHinge
                        If LocalDeceleration >= 0 And LocalDeceleration <= 28.81 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BResilientHingeWithSpring
                        If LocalDeceleration >= 0 And LocalDeceleration <= 59.89 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BSilent
                        If LocalDeceleration >= 0 And LocalDeceleration <= 60.07 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BDualDisc
                        If LocalDeceleration >= 0 And LocalDeceleration <= 57.24 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BTiltedDisc
                        If LocalDeceleration >= 0 And LocalDeceleration <= 40.21 Then Ret_Value = True
                    Case checkvalvedynperfDataSource.BBall
                        If LocalDeceleration >= 0 And LocalDeceleration <= 6.74 Then Ret_Value = True
                End Select ' valve type dim

            Case checkvalvePerformanceDataType.UserDefined
                If JctIndex > 0 Then
                    ' The largest raw X value is multiplied by the Convert_To_ft_p_sec2 factor for
                    ' the data's X units, so the bound sits on the same scale as the fixed
                    ' dimensional limits. For example, a maximum X of 10 with a factor of 3 gives
                    ' a bound of 30.
                    With JctObj(JctIndex).JCheckValve.DecelUserRawData
                        LocalMaxDecel = Convert_To_ft_p_sec2(.XUnits) * .GetMaxXValue
                    End With ' user raw data
                End If ' jct index
                ' Applies the same inclusive test as the fixed cases, against the bound derived
                ' from user data.
                If LocalDeceleration >= 0 And LocalDeceleration <= LocalMaxDecel Then Ret_Value = True
        End Select '  datatype
        DecelerationInValidRange = Ret_Value
        Exit Function


    End Function

    ''' <summary>
    ''' Evaluates A + B·d + C·d² + D·d³ + E·d⁴ using coefficients picked by data type and valve
    ''' type, then negates the sum, so a positive fitted velocity comes back as a negative number.
    ''' UserDefined data takes its own path, using the junction's polynomial or an interpolation of
    ''' its raw table, and returns early. Deceleration is copied into LocalDeceleration, so the
    ''' caller's ByRef value is never changed, even where it is rescaled. A combination that assigns
    ''' no coefficients leaves all five at 0 and returns 0.
    ''' </summary>
    Friend Function GetCheckValveMaxClosingVelocity(ByRef PerformanceDataType As GlobalDeclarations.checkvalvePerformanceDataType, ByRef DynamicPerformanceType As GlobalDeclarations.checkvalvedynperfDataSource, ByRef Deceleration As Single, Optional ByVal JctIndex As Integer = -1) As Single

        ' ***************************************************************
        ' * Calculates the maximum closing velocity in fps as a function of the maximum 
        ' * allowed closing deceleration
        ' ****************************************************************
        Dim LocalDeceleration As Single
        Dim MaxClosingVelocity As Single
        Dim i As Integer
        Dim Curve_Fit_A As Single
        Dim Curve_Fit_B As Single
        Dim Curve_Fit_C As Single
        Dim Curve_Fit_D As Single
        Dim Curve_Fit_E As Single

        LocalDeceleration = Deceleration
        Select Case PerformanceDataType

            Case checkvalvePerformanceDataType.NonDimensional
                Select Case DynamicPerformanceType

                    ' Each case below only assigns the five coefficients; the shared evaluation
                    ' after End Select does the arithmetic. A coefficient set to 0 drops that
                    ' power, so E = 0 here makes this fit a cubic.
                    Case checkvalvedynperfDataSource.TMovingBall
                        ' non-dim deceleration range 0 - 0.5

                        Curve_Fit_A = 0.03012773
                        Curve_Fit_B = 3.452097
                        Curve_Fit_C = -8.151403
                        Curve_Fit_D = 8.015757
                        Curve_Fit_E = 0

                    Case checkvalvedynperfDataSource.TNozzleWeak
                        ' non-dim deceleration range 0 - 1.2

                        Curve_Fit_A = 0.0000919
                        Curve_Fit_B = -0.07305223
                        Curve_Fit_C = 0.9708396
                        Curve_Fit_D = -0.8437369
                        Curve_Fit_E = 0.254511

                    Case checkvalvedynperfDataSource.TNozzleStrong
                        ' non-dim deceleration range 0 - 1.8

                        Curve_Fit_A = 0.001284846
                        Curve_Fit_B = 0.06340072
                        Curve_Fit_C = -0.0270039
                        Curve_Fit_D = 0.07022005
                        Curve_Fit_E = -0.01838536

                    ' Only A and B are set, so this fit is linear. For d = 0.1 the result is
                    ' -(0.007343031 + 1.224437 × 0.1), which is about -0.12979.
                    Case checkvalvedynperfDataSource.TSplitDiscWeak
                        ' non-dim deceleration range 0 - 0.2

                        Curve_Fit_A = 0.007343031
                        Curve_Fit_B = 1.224437
                        Curve_Fit_C = 0
                        Curve_Fit_D = 0
                        Curve_Fit_E = 0

                    Case checkvalvedynperfDataSource.TSplitDiscStrong
                        ' non-dim deceleration range 0 - 0.3

                        Curve_Fit_A = -0.003740808
                        Curve_Fit_B = 0.3269152
                        Curve_Fit_C = 1.129767
                        Curve_Fit_D = 0
                        Curve_Fit_E = 0

                    Case checkvalvedynperfDataSource.TSwing
                        ' non-dim deceleration range 0 - 0.3

                        Curve_Fit_A = 0.01347448
                        Curve_Fit_B = 11.46027
                        Curve_Fit_C = -84.01416
                        Curve_Fit_D = 332.2737
                        Curve_Fit_E = -488.0413

                    Case checkvalvedynperfDataSource.BSwing
                        ' non-dim deceleration range 0 - 0.05

                        Curve_Fit_A = -0.0002185547
                        Curve_Fit_B = 2.461117
                        Curve_Fit_C = -0.03026207
                        Curve_Fit_D = 685.1296
                        Curve_Fit_E = -4518.515

                    Case checkvalvedynperfDataSource.BResilientHinge
                        ' non-dim deceleration range 0 - 0.42

                        Curve_Fit_A = 0.0003761529
                        Curve_Fit_B = 0.3203497
                        Curve_Fit_C = 0.4004224
                        Curve_Fit_D = -1.686798
                        Curve_Fit_E = 5.250367

                    Case checkvalvedynperfDataSource.BResilientHingeWithSpring
                        ' non-dim deceleration range 0 - 0.32

                        Curve_Fit_A = -0.0003822661
                        Curve_Fit_B = 0.2284066
                        Curve_Fit_C = 0.2228525
                        Curve_Fit_D = -3.887541
                        Curve_Fit_E = 18.62772

                    Case checkvalvedynperfDataSource.BSilent
                        ' non-dim deceleration range 0 - 0.55

                        Curve_Fit_A = -0.0001428849
                        Curve_Fit_B = 0.1227405
                        Curve_Fit_C = -0.09081702
                        Curve_Fit_D = 0.6443465
                        Curve_Fit_E = -0.2304657

                    Case checkvalvedynperfDataSource.BDualDisc
                        ' non-dim deceleration range 0 - 0.65

                        Curve_Fit_A = -0.001818975
                        Curve_Fit_B = 0.236971
                        Curve_Fit_C = -0.4430643
                        Curve_Fit_D = 1.3805
                        Curve_Fit_E = -0.5056877

                    Case checkvalvedynperfDataSource.BTiltedDisc
                        ' non-dim deceleration range 0 - 1.32

                        Curve_Fit_A = -0.002963285
                        Curve_Fit_B = 0.1323272
                        Curve_Fit_C = -0.2900158
                        Curve_Fit_D = 0.3405929
                        Curve_Fit_E = 0

                    ' Nothing is assigned here, so all coefficients stay at 0 and the function
                    ' returns 0.
                    Case checkvalvedynperfDataSource.BBall


                        ' no closing velocity bc no deceleration defined

                End Select ' valve type non dim

            Case checkvalvePerformanceDataType.Dimensional
                Select Case DynamicPerformanceType

                    ' The dimensional fits use all four powers; each range comment states the span
                    ' that DecelerationInValidRange accepts for the same valve.
                    Case checkvalvedynperfDataSource.TMovingBall
                        ' deceleration range 0 - 19.05 ft/s*2

                        Curve_Fit_A = -0.004442688
                        Curve_Fit_B = 0.2455041
                        Curve_Fit_C = 0.007867968
                        Curve_Fit_D = -0.0007652285
                        Curve_Fit_E = 0.00002745055

                    Case checkvalvedynperfDataSource.TNozzleWeak
                        ' deceleration range 0 - 42.57 ft/s*2

                        Curve_Fit_A = 0.00174888
                        Curve_Fit_B = 0.01252974
                        Curve_Fit_C = 0.0002649742
                        Curve_Fit_D = -0.00001040111
                        Curve_Fit_E = 0.0000002898566

                    Case checkvalvedynperfDataSource.TNozzleStrong
                        ' deceleration range 0 - 52.11 ft/s*2

                        Curve_Fit_A = 0.00004816322
                        Curve_Fit_B = 0.01619192
                        Curve_Fit_C = -0.0004998412
                        Curve_Fit_D = 0.000008812714
                        Curve_Fit_E = -0.00000005650467

                    Case checkvalvedynperfDataSource.TSplitDiscWeak
                        ' deceleration range 0 - 10.02 ft/s*2

                        Curve_Fit_A = -0.003482976
                        Curve_Fit_B = 0.09747849
                        Curve_Fit_C = -0.0003013292
                        Curve_Fit_D = 0.0002794013
                        Curve_Fit_E = -0.00001440982

                    Case checkvalvedynperfDataSource.TSplitDiscStrong
                        ' deceleration range 0 - 21.21 ft/s*2

                        Curve_Fit_A = 0.004252996
                        Curve_Fit_B = 0.02722037
                        Curve_Fit_C = -0.0008397007
                        Curve_Fit_D = 0.0000749442
                        Curve_Fit_E = -0.000001551132

                    Case checkvalvedynperfDataSource.TSwing
                        ' deceleration range 0 - 24.85 ft/s*2

                        Curve_Fit_A = 0.1022539
                        Curve_Fit_B = 0.1210793
                        Curve_Fit_C = 0.02040811
                        Curve_Fit_D = -0.00150118
                        Curve_Fit_E = 0.00003571936

                    Case checkvalvedynperfDataSource.BSwing
                        ' deceleration range 0 - 9.2 ft/s*2

                        Curve_Fit_A = -0.002428171
                        Curve_Fit_B = 0.1476893
                        Curve_Fit_C = -0.000009858295
                        Curve_Fit_D = 0.001199491
                        Curve_Fit_E = -0.0000427291

                    Case checkvalvedynperfDataSource.BResilientHinge
                        ' deceleration range 0 - 28.81 ft/s*2

                        Curve_Fit_A = 0.002561608
                        Curve_Fit_B = 0.03136227
                        Curve_Fit_C = 0.0005635582
                        Curve_Fit_D = -0.00003412869
                        Curve_Fit_E = 0.00000152715

                    Case checkvalvedynperfDataSource.BResilientHingeWithSpring
                        ' deceleration range 0 - 59.89 ft/s*2

                        Curve_Fit_A = -0.004285228
                        Curve_Fit_B = 0.01358419
                        Curve_Fit_C = 0.00007031625
                        Curve_Fit_D = -0.000006507833
                        Curve_Fit_E = 0.0000001654404


                    Case checkvalvedynperfDataSource.BSilent
                        ' deceleration range 0 - 60.07 ft/s*2

                        Curve_Fit_A = -0.001217379
                        Curve_Fit_B = 0.009604586
                        Curve_Fit_C = -0.00006526934
                        Curve_Fit_D = 0.00000425317
                        Curve_Fit_E = -0.00000001397174

                    Case checkvalvedynperfDataSource.BDualDisc
                        ' deceleration range 0 -  57.24 ft/s*2

                        Curve_Fit_A = -0.01395153
                        Curve_Fit_B = 0.02059824
                        Curve_Fit_C = -0.0004364569
                        Curve_Fit_D = 0.0000154117
                        Curve_Fit_E = -0.00000006397882

                    Case checkvalvedynperfDataSource.BTiltedDisc
                        ' deceleration range 0- 40.21 ft/s*2

                        Curve_Fit_A = -0.01586284
                        Curve_Fit_B = 0.02085857
                        Curve_Fit_C = -0.001542889
                        Curve_Fit_D = 0.00005911882
                        Curve_Fit_E = -0.00000005936936


                    Case checkvalvedynperfDataSource.BBall
                        ' deceleration range 0 - 6.74 ft/s*2

                        Curve_Fit_A = -0.008851672
                        Curve_Fit_B = 0.1784865
                        Curve_Fit_C = 0.04466446
                        Curve_Fit_D = -0.008092356
                        Curve_Fit_E = 0.0005328734


                End Select ' valve type dimension



            Case checkvalvePerformanceDataType.UserDefined
                ' This path reads JctObj(JctIndex) directly, so it needs a real junction index.
                ' The fixed-coefficient cases ignore JctIndex.
                With JctObj(JctIndex).JCheckValve
                    ' The deceleration is multiplied by the Convert_From_ft_p_sec2 factor for the
                    ' raw data's X units, so the fit or table is evaluated in the units its data
                    ' was given in.
                    LocalDeceleration = Convert_From_ft_p_sec2(.DecelUserRawData.XUnits) * LocalDeceleration

                    ' A curve-fit type of 2 jumps to the raw-table interpolation at label 10; any
                    ' other value uses the stored polynomial constants.
                    If .DecelCurveFitType = 2 Then GoTo 10
                    MaxClosingVelocity = 0
                    ' Sums constant(i)·d^i, starting from i = 0. For example, constants 0.1, 0.5
                    ' and 0.02 with d = 2 give 0.1 + 1.0 + 0.08 = 1.18. A constant count of 0
                    ' leaves the velocity at 0.
                    For i = 0 To .DecelNumCurveFitConsts - 1
                        MaxClosingVelocity = MaxClosingVelocity + .DecelCurveFitConstant(i) * LocalDeceleration ^ i
                    Next i
                    ' Skips the interpolation, so both branches meet at label 15 with
                    ' MaxClosingVelocity already set.
                    GoTo 15

10:                 With .DecelUserRawData
                        ' Reads the table value at the converted deceleration; the remaining
                        ' arguments are passed as fixed literals.
                        MaxClosingVelocity = .GetInterpolatedValue(LocalDeceleration, 1, True, False, 0)
                    End With
15:                 ' holds soln from interpolation or curve fit
                    ' Scales the result by the Convert_to_FPS factor for the first Y unit and
                    ' negates it, giving the same sign as the built-in fits.
                    MaxClosingVelocity = -1 * MaxClosingVelocity * Convert_to_FPS(.DecelUserRawData.YUnits(1))
                End With
                ' Returns before the shared quartic, whose coefficients are all still 0 on this
                ' path.
                GetCheckValveMaxClosingVelocity = MaxClosingVelocity
                Exit Function
                ' *********************** end of user data

        End Select
        ' *************************
        ' valve type
        MaxClosingVelocity = -1 * (Curve_Fit_A + Curve_Fit_B * LocalDeceleration + Curve_Fit_C * LocalDeceleration ^ 2 + Curve_Fit_D * LocalDeceleration ^ 3 + Curve_Fit_E * LocalDeceleration ^ 4)

        GetCheckValveMaxClosingVelocity = MaxClosingVelocity
        Exit Function

    End Function

    ''' <summary>
    ''' Solves for the disk angle Theta_B and the valve flow BackFlowQ together, using two
    ''' residuals. The first is a torque balance on disk and lever; the second is a pressure balance
    ''' built from the connecting pipes' characteristic terms. Newton's method runs first, and after
    ''' 100 passes each further pass runs a bisection on the angle instead. The resulting Cv goes to
    ''' ValveCv and into the valve's stored state.
    ''' </summary>
    Private Sub CalcSwingCheckValveCv(ByRef JctIndex As Integer, ByRef ValveCv As Double)
        ' *********************************************************************
        ' Used to determine dynamic pressure surfaces.
        ' Solves for Cv depending on theta and flowrate due to quasisteady
        ' behavior at JctIndex, using the relationship
        ' between theta and Cv as a Cv vs theta line

        ' finds the net torques on the check valve
        ' these torques are:
        ' Ltorques = sum of torques on lever
        ' Dtorques = Sum of torques on disk
        ' Springtorques = torque due to the spring


        ' -------------
        ' \       |
        ' ---------      ||
        ' \   |        ||
        ' \  |       ||
        ' \   |      .||
        ' \  |       ||
        ' \ |       ||
        ' \|       ||
        ' |      ||

        ' List of variables used in Solving THETA
        ' $Disk Data
        ' ~~~~~~~~~~~
        ' DiskInertia = mass moment of inertia of disk
        ' DiskWeight = weight in lbf of disk
        ' DiskArea = area in ft2 of disk
        ' DiskCG = Horizontal length in ft from pipeline to center of mass of Disk
        ' $Lever Data
        ' ~~~~~~~~~~~~
        ' LeverI = mass moment of inertia of positioning system
        ' LeverWeight = weight in lbf of positioning system
        ' LeverCG =  Horizontal distance in ft from pipeline to center of lever mass
        ' SpringConstant = winding resistance per radian of lever
        ' ThetaS = winding resistance angle due to spring
        '-------------------------------------------------------------------
        Dim UpSecNum As Integer
        Dim UpLocation As Long
        Dim DnSecNum As Integer
        Dim DnLocation As Long
        Dim TermA As Double
        Dim TermB As Double
        Dim TermC As Double
        Dim TermD As Double
        Dim KE As Double
        Dim KL As Double
        Dim G As Double
        Dim H As Double
        Dim J As Double
        Dim K As Double
        Dim W As Double
        Dim Y As Double
        Dim OldTheta As Double
        Dim Theta_B As Double
        Dim Theta_Lo As Double
        Dim Theta_Hi As Double
        Dim BackFlowQ As Double
        Dim DeltaBackFlow As Double
        Dim ValveF As Double
        Dim ValveG As Double
        Dim DeltaX1 As Double
        Dim ValueAtFirstPoint As Double
        Dim DerivQ_at_First_Point As Double
        Dim Deriv_at_First_Point As Double
        Dim ValueAtSecondPoint As Double
        Dim DerivQ_at_Second_Point As Double
        Dim Deriv_at_Second_Point As Double
        Dim MaxIterations As Integer
        Dim IterationNum As Integer
        Dim BisectionNum As Integer
        Dim Eps_1 As Double
        Dim Eps_2 As Double
        Dim Eps_3 As Double
        Dim bError As Boolean
        Dim bConverged As Boolean
        Dim Rho_Bar As Double
        Dim ThetaConvert As Double
        Dim ValveTheta As Double
        Dim OpeningAngle As Double
        Dim MaxTheta As Double
        Dim MinTheta As Double
        Dim DiskInertia As Double
        Dim DiskWeight As Double
        Dim DiskArea As Double
        Dim DiskCG As Double
        Dim SpringConstant As Double
        Dim ThetaS As Double
        Dim LeverCG As Double
        Dim LeverI As Double
        Dim LeverWeight As Double
        Dim LeverAngle As Double
        Dim OldCheckFlowQ As Double
        Dim User_Cv As Double
        Dim TimeStepOne As Double
        With JctObj(JctIndex)

            ' Junctions that are not check valves return at once, leaving ValveCv and all stored
            ' valve state untouched.
            If .JctType <> ENumJuncTypes.CheckValve Then
                Exit Sub
            End If

            ' -----------------------------------------
            ' for subject check valve
            ' ----------------------------------------
            GetConnectingPipeSectionNums(JctIndex, UpSecNum, UpLocation, DnSecNum, DnLocation)
            ' these will used to calculate the characteristic constants

            Call GetCharacteristicConstants(UpSecNum, UpLocation, DnSecNum, DnLocation, TermA, TermB, TermC, TermD)

            ' The section numbers and locations filled above select the characteristic terms A to
            ' D and the density, which feed H and J.
            Rho_Bar = GetRhoAtJct(JctIndex, UpSecNum)
            ' degrees to radians
            ThetaConvert = 0.01745329277777778
            ' Get all Check Valve properties
            ' ---------------------------------
            With .JCheckValve
                OpeningAngle = .ValveOrientationAngle
                MinTheta = .ThetaMin
                MaxTheta = .ThetaMax
                ' The Cv used at MinTheta is the steady Cv divided by the square root of the
                ' design factor. For example, SteadyCV 100 and DesignFactor 1.21 give 100 / 1.1,
                ' about 90.91.
                User_Cv = .SteadyCV / (JctObj(JctIndex).DesignFactor ^ 0.5)
                ' Every inertial term divides by the square of this step.
                TimeStepOne = SectioningData.TimeStep
                ' PrevTheta and OldTheta are the angles from one and two steps back; their
                ' difference supplies the angular rate inside K.
                ValveTheta = .PrevTheta
                OldTheta = .OldTheta
                DiskInertia = .DiskInertia
                DiskWeight = .DiskWeightLbf
                DiskArea = .DiskAreaFt2
                DiskCG = .LengthToCGFt
                SpringConstant = .SpringConstant
                ThetaS = .ThetaS
                LeverCG = .LeverCGLocationFt
                LeverI = .LeverTotalInertia
                LeverWeight = .LeverTotalWeightlbf
                ' Angle from vertical that lever is rotated about virtual hinge
                LeverAngle = .LeverAngle
            End With ' checkvalve

            ' A valve resting at MinTheta is treated as if it had been there for both earlier
            ' steps, so it starts this step with zero angular rate.
            If ValveTheta = MinTheta Then
                OldTheta = MinTheta
            End If

            ' G is the disk's weight moment. In the torque residual it is multiplied by the cosine
            ' of the angle measured from OpeningAngle, in radians.
            G = DiskWeight * DiskCG
            ' H equals 144·DiskCG·DiskArea·J, which converts the pressure term J·Q|Q|/Cv² into a
            ' torque acting at the disk's CG distance.
            H = 144 * DiskCG * DiskArea / ((0.0022280100000000003) ^ 2 * Rho_Bar * 62.375)
            ' K is the known part of the inertial term. The residual adds K and subtracts the same
            ' factor times Theta_B, which together give I·(θnew − 2θprev + θold) scaled by
            ' ThetaConvert/(32.17404·Δt²). For example, θprev 20 and θold 18 put 2·20 − 18 = 22
            ' inside K.
            K = (DiskInertia + LeverI) * ThetaConvert * (ValveTheta + (ValveTheta - OldTheta)) / (32.17404 * TimeStepOne ^ 2)
            J = 1 / ((0.0022280100000000003) ^ 2 * Rho_Bar * 62.375)
            ' With W and Y, the pressure residual becomes J·Q|Q|/Cv² + W·Q + Y, where Cv = KE +
            ' KL·θ.
            W = TermC + TermD
            Y = TermB - TermA
            Theta_B = .JCheckValve.PrevTheta
            ' A starting angle at MaxTheta would sit on the stop, so the first guess is moved 0.1
            ' below it.
            If NearRealNumbers(Theta_B, MaxTheta, 0.99999) Then Theta_B = MaxTheta - 0.1
            ' -----------------------------
            ' initial guess for flowrate
            If PipeObj(UpSecNum).FlowDnSecOld(UpLocation) <> 0 Then
                BackFlowQ = PipeObj(UpSecNum).FlowDnSecOld(UpLocation)
            Else
                BackFlowQ = 0.00001
            End If
            ' Eps_2 and Eps_3 bound the torque and pressure residuals separately. Eps_1 is a
            ' looser bound on their sum, tried only once the iteration limit is reached.
            Eps_1 = 0.00001
            Eps_2 = 0.000001
            Eps_3 = 0.000001
            IterationNum = 0
            MaxIterations = 1000
            Do
                IterationNum = IterationNum + 1

                With .JCheckValve
                    ' Refreshes, at the current angle on every pass, the Cv-angle line (Cv = KE +
                    ' KL·θ) and the valve torque terms ValveF + ValveG·θ.
                    .GetCvThetaLineConstants(JctIndex, Theta_B, KE, KL, ValveF, ValveG)
                End With ' checkvalve
                ' torque balance on disk and lever
                ValueAtFirstPoint = (G * Cos((Theta_B - OpeningAngle) * ThetaConvert) + LeverWeight * LeverCG * Cos((Theta_B - OpeningAngle - LeverAngle) * ThetaConvert) + SpringConstant * (ThetaS - Theta_B) + ValveG * Theta_B + ValveF) - H * (BackFlowQ * Abs(BackFlowQ)) / (KE + KL * Theta_B) ^ 2 - (DiskInertia + LeverI) / 32.17404 * (Theta_B * ThetaConvert) / TimeStepOne ^ 2 + K
                ' derivative of the torque balance with respect to flow
                DerivQ_at_First_Point = -1 * (2 * H * Abs(BackFlowQ) / (KE + KL * Theta_B) ^ 2)
                ' derivative of the torque balance with respect to theta
                Deriv_at_First_Point = 2 * H * KL * (BackFlowQ * Abs(BackFlowQ)) / (KE + KL * Theta_B) ^ 3 - ThetaConvert * (DiskInertia + LeverI) / (32.17404 * TimeStepOne ^ 2) - G * ThetaConvert * Sin(ThetaConvert * (Theta_B - OpeningAngle)) - LeverWeight * LeverCG * ThetaConvert * Sin((Theta_B - OpeningAngle - LeverAngle) * ThetaConvert) - SpringConstant + ValveG
                ' *********************************************************************
                ' pressure balance across the valve

                ValueAtSecondPoint = J * (BackFlowQ * Abs(BackFlowQ)) / (KE + KL * Theta_B) ^ 2 + W * BackFlowQ + Y


                ' Q*|Q| keeps the flow's sign in both residuals. Its derivative is 2*|Q|, for
                ' either flow direction.
                DerivQ_at_Second_Point = W + 2 * J * Abs(BackFlowQ) / (KE + KL * Theta_B) ^ 2
                ' The angle derivative of the pressure residual comes only from Cv in the
                ' denominator, so it carries KL and the cube of Cv.
                Deriv_at_Second_Point = -1 * (2 * J * KL * (BackFlowQ * Abs(BackFlowQ)) / (KE + KL * Theta_B) ^ 3)
                ' Cramer's rule on the 2×2 Newton system gives the angle step Δθ = (F2·F1Q −
                ' F1·F2Q)/det. A zero determinant gives no angle step on this pass.
                If Deriv_at_First_Point * DerivQ_at_Second_Point - Deriv_at_Second_Point * DerivQ_at_First_Point <> 0 Then
                    DeltaX1 = (ValueAtSecondPoint * DerivQ_at_First_Point - ValueAtFirstPoint * DerivQ_at_Second_Point) / (Deriv_at_First_Point * DerivQ_at_Second_Point - Deriv_at_Second_Point * DerivQ_at_First_Point)
                Else
                    DeltaX1 = 0
                End If
                ' The angle is then held between MinTheta and 0.9999·MaxTheta, so the Cv line and
                ' the next residuals are always evaluated inside the stops.
                Theta_B = Theta_B + DeltaX1

                ' against walls!
                If Theta_B > MaxTheta * 0.9999 Then Theta_B = MaxTheta * 0.9999
                If Theta_B < MinTheta Then Theta_B = MinTheta

                ' The flow step comes from the first Newton equation, ΔQ = (−F1 − F1θ·Δθ)/F1Q. It
                ' uses the unclamped angle step.
                If DerivQ_at_First_Point <> 0 Then
                    DeltaBackFlow = -ValueAtFirstPoint / DerivQ_at_First_Point - (DeltaX1 * Deriv_at_First_Point / DerivQ_at_First_Point)
                Else
                    DeltaBackFlow = 0
                End If
                ' The sign of TermA − TermB fixes which way the flow must run. A step that would
                ' cross zero is replaced by half the previous iterate's size, with the required
                ' sign; for example, 0.4 becomes 0.2. OldCheckFlowQ starts at 0, so a crossing on
                ' the first pass sets the flow to 0.
                If TermA - TermB > 0 Then
                    ' flowing from 1 to 2
                    If BackFlowQ + DeltaBackFlow > 0 Then
                        BackFlowQ = BackFlowQ + DeltaBackFlow
                    Else
                        BackFlowQ = Abs(OldCheckFlowQ) / 2

                    End If
                Else
                    ' flowing from 2 to 1
                    If BackFlowQ + DeltaBackFlow < 0 Then
                        BackFlowQ = BackFlowQ + DeltaBackFlow
                    Else
                        BackFlowQ = -Abs(OldCheckFlowQ) / 2
                    End If

                End If
                ' Keeps this iterate so that a sign crossing on the next pass can be halved from
                ' it.
                OldCheckFlowQ = BackFlowQ
                ' Both flags are reset on every pass and are only ever set together; the loop ends
                ' only when both are True.
                bError = False
                bConverged = False
                ' Both residuals must be small at once. For example, torque residual 5e-7 and
                ' pressure residual 2e-7 converge, while a torque residual of 2e-6 does not.
                If Abs(ValueAtFirstPoint) <= Eps_2 And Abs(ValueAtSecondPoint) <= Eps_3 Then
                    bError = True
                    bConverged = True
                ElseIf IterationNum >= MaxIterations Then
                    If Abs(ValueAtFirstPoint) + Abs(ValueAtSecondPoint) <= Eps_1 Then
                        bError = True
                        bConverged = True
                    End If
                End If
                ' After 100 Newton passes, every remaining pass runs a full bisection on the angle
                ' between MinTheta and MaxTheta.
                If IterationNum > 100 Then
                    ' might not converge
                    Theta_Hi = MaxTheta
                    Theta_Lo = MinTheta
                    BisectionNum = 0
                    Do
                        Theta_B = Theta_Lo + (Theta_Hi - Theta_Lo) / 2

                        ' The flow at each trial angle comes straight from ValveFlowCalc with Cv =
                        ' KE + KL·θ. KE, KL, ValveF and ValveG are kept from the last Newton pass.
                        BackFlowQ = ValveFlowCalc(TermA, TermB, TermC, TermD, KE + KL * Theta_B, Rho_Bar, 0)
                        ValueAtFirstPoint = (G * Cos((Theta_B - OpeningAngle) * ThetaConvert) + LeverWeight * LeverCG * Cos((Theta_B - OpeningAngle - LeverAngle) * ThetaConvert) + SpringConstant * (ThetaS - Theta_B) + ValveG * Theta_B + ValveF) - H * (BackFlowQ * Abs(BackFlowQ)) / (KE + KL * Theta_B) ^ 2 - (DiskInertia + LeverI) / 32.17404 * (Theta_B * ThetaConvert) / TimeStepOne ^ 2 + K
                        ' Adds a penalty near MinTheta. At 1e-7 above it, (1e-6/1.1e-7)^10 is
                        ' about 3.9e9, which forces the residual positive and moves the lower
                        ' bound up. At 1e-5 above it the penalty is about 1e-10 and negligible.
                        ValueAtFirstPoint = (ValueAtFirstPoint + ((10 ^ -6 / (10 ^ -8 + Theta_B - MinTheta)) ^ 10))
                        ' Subtracts the matching penalty near MaxTheta. At 1e-5 below it,
                        ' (1e-4/1.1e-5)^10 is about 3.9e9, which drives the residual negative so
                        ' the upper bound comes down.
                        ValueAtFirstPoint = ValueAtFirstPoint - ((10 ^ -4 / (10 ^ -6 + MaxTheta - Theta_B)) ^ 10)

                        ' The pressure residual is recomputed here, but only the torque residual
                        ' decides when the bisection stops.
                        ValueAtSecondPoint = J * (BackFlowQ * Abs(BackFlowQ)) / (KE + KL * Theta_B) ^ 2 + W * BackFlowQ + Y

                        ' Stops on a small torque residual or once the interval's half-width falls
                        ' below 1e-14. An angle within 1e-5 of MinTheta is snapped to it, and one
                        ' NearRealNumbers judges close to MaxTheta is snapped to MaxTheta.
                        If Abs(ValueAtFirstPoint) < Eps_2 Or (Theta_Hi - Theta_Lo) / 2 < 1.0E-14 Then
                            bConverged = True
                            bError = True
                            If Theta_B - MinTheta < 0.00001 Then Theta_B = MinTheta
                            If NearRealNumbers(Theta_B, MaxTheta, 0.99999) Then Theta_B = MaxTheta
                            Exit Do
                        End If

                        ' A negative residual moves the upper bound down; a positive one moves the
                        ' lower bound up.
                        If ValueAtFirstPoint < 0 Then
                            Theta_Hi = Theta_B
                        Else
                            Theta_Lo = Theta_B
                        End If
                        BisectionNum = BisectionNum + 1
                    Loop While BisectionNum <= 1000

                End If
            Loop Until (bError And bConverged) Or IterationNum > MaxIterations

            With .JCheckValve
                ' The outer loop can stop after pass 1001 without converging. Then an angle above
                ' 99% of MaxTheta is accepted as MaxTheta; otherwise the error is recorded, and
                ' ValveCv and the stored angles are left unchanged.
                If IterationNum > MaxIterations Then
                    If Theta_B > MaxTheta * 0.99 Then
                        Theta_B = MaxTheta
                    Else
                        TransientSolverError = SolverErrorEnum.CHKVLV_SWINGCHK_ITERATION_ERROR
                        Exit Sub
                    End If
                End If
            End With ' checkvalve


            ' solved for both theta and backflow
            ' get cv theta line constants
            If Theta_B >= MaxTheta Then
                Theta_B = MaxTheta
                ValveCv = 0
            ElseIf Theta_B <= MinTheta Then
                Theta_B = MinTheta
                ValveCv = User_Cv
            Else
                .JCheckValve.GetCvThetaLineConstants(JctIndex, Theta_B, KE, KL, 0, 0)
                ValveCv = KL * Theta_B + KE
            End If
            ' set new properties
            ' --------------------
            With .JCheckValve
                ' Order matters here. OldTheta takes ValveTheta, the PrevTheta read before
                ' solving, and only then is PrevTheta overwritten with the new angle, shifting the
                ' history that K uses on the next call. OldTheta never receives the MinTheta reset
                ' made to the local copy.
                .LastCv = ValveCv
                .LastKv = Cv_To_Kv(ValveCv)
                .OldTheta = ValveTheta
                ' use the old theta
                .PrevTheta = Theta_B
            End With ' checkvalve
        End With ' jctobj
        ' jctindex


    End Sub


End Module
