#Region "Imports"
Imports MatLibImpulse10V
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.Utils
Imports Impulse
#End Region
Partial Module Pump_Mod
    Friend Function CalcRFd(ByRef SpeedRatio As Single, ByRef DiameterRatio As Single) As Double

        ' returns the dimensionless pump correction factor Rf(d)
        ' see page E-8 of the Critical Flow Pump Data report by Rocketdyne report EG-753028
        ' the correction factor Rf(d) is a function of two variables: Ws/Wd and Di/Dd
        ' where Ws=speed, Wd=rated speed, Di=impeller diameter, Dd=rated diameter


        Dim Rf As Double
        Dim j As Integer
        Dim Speed As Integer, Diam As Integer, OrderMax As Integer
        Dim Order_CDr As Integer
        Dim Lower_Ws_Wd As Integer, Upper_Ws_Wd As Integer
        Const Order_CDr_LD As Integer = 3, Order_CDr_HD As Integer = 7
        Const cutover As Single = 0.75

        ' Each branch fits as many coefficients as it has table points: 8 points (0.0 to 0.75)
        ' with order 7, or 4 points (0.75 to 1.0) with order 3.
        If DiameterRatio <= cutover Then
            Order_CDr = Order_CDr_HD
        Else
            Order_CDr = Order_CDr_LD
        End If

        Dim SpeedName(4), DiameterName(11), SpeedRatios(4), DiamRatios(8) As Single
        ' DiamConsts and b are sized from Order_CDr at run time, so Order_CDr must be chosen
        ' before this Dim.
        Dim CDr(4, 11), DiamConsts(4, Order_CDr), b(Order_CDr) As Single

        SpeedName(1) = 0.33
        SpeedName(2) = 0.5
        SpeedName(3) = 0.67
        SpeedName(4) = 1.0

        DiameterName(1) = 0.0
        DiameterName(2) = 0.1
        DiameterName(3) = 0.2
        DiameterName(4) = 0.3
        DiameterName(5) = 0.4
        DiameterName(6) = 0.5
        DiameterName(7) = 0.6
        DiameterName(8) = 0.75
        DiameterName(9) = 0.8
        DiameterName(10) = 0.9
        DiameterName(11) = 1.0


        ' Table for the correction curves as a function of Ws/Wd and Di/Dd
        CDr(1, 1) = 0.84 : CDr(1, 2) = 0.845 : CDr(1, 3) = 0.87 : CDr(1, 4) = 0.895 : CDr(1, 5) = 0.925
        CDr(1, 6) = 0.955 : CDr(1, 7) = 0.98 : CDr(1, 8) = 1.0 : CDr(1, 9) = 0.975 : CDr(1, 10) = 0.81
        CDr(1, 11) = 0.68 : CDr(2, 1) = 0.76 : CDr(2, 2) = 0.78 : CDr(2, 3) = 0.81 : CDr(2, 4) = 0.835
        CDr(2, 5) = 0.88 : CDr(2, 6) = 0.925 : CDr(2, 7) = 0.97 : CDr(2, 8) = 1.0 : CDr(2, 9) = 0.955
        CDr(2, 10) = 0.7 : CDr(2, 11) = 0.5 : CDr(3, 1) = 0.68 : CDr(3, 2) = 0.7 : CDr(3, 3) = 0.73
        CDr(3, 4) = 0.795 : CDr(3, 5) = 0.85 : CDr(3, 6) = 0.91 : CDr(3, 7) = 0.96 : CDr(3, 8) = 1.0
        CDr(3, 9) = 0.93 : CDr(3, 10) = 0.59 : CDr(3, 11) = 0.34 : CDr(4, 1) = 0.5 : CDr(4, 2) = 0.53
        CDr(4, 3) = 0.595 : CDr(4, 4) = 0.695 : CDr(4, 5) = 0.785 : CDr(4, 6) = 0.875 : CDr(4, 7) = 0.95
        CDr(4, 8) = 1.0 : CDr(4, 9) = 0.91 : CDr(4, 10) = 0.38 : CDr(4, 11) = 0.0

        ' Rows of CDr follow SpeedName and columns follow DiameterName. Every row is 1.0 at column
        ' 8 (ratio 0.75), the cutover point that both fits share.
        Dim DiamX() As Single, DiamData() As Single
        If DiameterRatio <= cutover Then

            ReDim DiamX(8), DiamData(8)

            ' All four speed rows are refitted on every call, although only the two rows that
            ' bracket the speed ratio are evaluated below.
            For Speed = 1 To 4
                For Diam = 1 To 8
                    DiamData(Diam) = CDr(Speed, Diam)
                Next Diam
                For Diam = 1 To 8
                    DiamX(Diam) = DiameterName(Diam)
                Next Diam
                OrderMax = 8
                PolyCurveFit(DiamX, DiamData, OrderMax, Order_CDr, b)
                For j = 0 To Order_CDr
                    DiamConsts(Speed, j) = b(j)
                Next j
            Next Speed
        Else
            ReDim DiamX(4), DiamData(4)

            For Speed = 1 To 4
                For Diam = 1 To 4
                    ' Diam + 7 maps 1..4 onto columns 8..11, so ratios 0.75, 0.8, 0.9 and 1.0 are
                    ' fitted and 0.75 belongs to both ranges.
                    DiamData(Diam) = CDr(Speed, Diam + 7)
                Next Diam
                For Diam = 1 To 4
                    DiamX(Diam) = DiameterName(Diam + 7)
                Next Diam
                OrderMax = 4
                PolyCurveFit(DiamX, DiamData, OrderMax, Order_CDr, b)
                For j = 0 To Order_CDr
                    DiamConsts(Speed, j) = b(j)
                Next j
            Next Speed
        End If 'if cutover

        ' find the speed ratio break points
        If SpeedRatio <= SpeedName(1) Then
            ' Outside 0.33..1.0 there is no extrapolation in speed; both bracket indexes point at
            ' the same end row.
            Lower_Ws_Wd = 1
            Upper_Ws_Wd = 1
        ElseIf SpeedRatio >= SpeedName(4) Then
            Lower_Ws_Wd = 4
            Upper_Ws_Wd = 4
        Else
            ' The strict < puts a ratio that sits exactly on a breakpoint at the lower end of the
            ' next bracket. For example, 0.5 gives rows 2 and 3 (0.5..0.67).
            For Speed = 2 To 4
                If SpeedRatio < SpeedName(Speed) Then
                    Lower_Ws_Wd = Speed - 1
                    Upper_Ws_Wd = Speed
                    Exit For
                End If
            Next Speed
        End If

        ' get SpeedRatio breakpoints
        Dim lowerSp As Single, upperSp As Single
        lowerSp = 0.0#
        For j = 0 To Order_CDr
            lowerSp += DiamConsts(Lower_Ws_Wd, j) * DiameterRatio ^ j
        Next j

        upperSp = 0.0#
        For j = 0 To Order_CDr
            upperSp += DiamConsts(Upper_Ws_Wd, j) * DiameterRatio ^ j
        Next j

        ' Given the Ws/Wd Ratio, get the pump correction factor Rf(d) On the Interval
        Rf = Interpolate_Y(SpeedRatio, SpeedName(Lower_Ws_Wd), SpeedName(Upper_Ws_Wd), lowerSp, upperSp)
        ' The table values all lie in 0..1, and the clamp keeps the polynomial and interpolation
        ' results in that range too. If the fits pass through their points, ratio 1.0 for both
        ' speed and diameter gives 0.0, and any speed at diameter 0.75 gives 1.0.
        If Rf < 0 Then Rf = 0.0#
        If Rf > 1 Then Rf = 1.0#

        CalcRFd = Rf        'return value

    End Function
    ''' <summary>
    ''' Returns 0 for a non-pump, 1 for no control, 2 for a special condition, 3 for inactive, 4 for
    ''' a flow pump, 5 for controlling, and 6 for shut off if exceeded. The tests run in this order,
    ''' so a shut-off-if-exceeded pump reports 6 even while it is controlling.
    ''' </summary>
    Friend Function PumpCtrlState(ByRef JctIndex As Integer) As Integer
        Dim ThisPump As Pump
        ' Under On Error Resume Next a failing step falls through to the next statement. If no
        ' code is assigned, the result is 0.
        If EXE_Mode Then
            On Error Resume Next
        End If
        With JctObj(JctIndex)
            If .JctType <> SimpleJunctionType.PumpType Then
                PumpCtrlState = 0   'not pumptype - zero
            Else
                ThisPump = .JPump
                If ThisPump.ControlType = 0 Then '(None)
                    PumpCtrlState = 1    'no control
                Else
                    If .SpecialCondition > 0 Then
                        PumpCtrlState = 2    'curve is shut-off or discharge
                    ElseIf ThisPump.IsControlFlowPump Then
                        PumpCtrlState = 4   'is flow pump
                    ElseIf ThisPump.ControlIfExceeded = 0 Then ' (Shutoff)
                        PumpCtrlState = 6   'shut off if exceeded
                    ElseIf ThisPump.IsPumpControlling Then
                        PumpCtrlState = 5   'pump is controlling
                    Else
                        PumpCtrlState = 3    'inactive
                    End If 'ctrltype
                End If
                ThisPump = Nothing
            End If 'pumptype
        End With 'this junction
    End Function
    ''' <summary>
    ''' Anything this function does not check passes: non-pumps, multistage axial pumps, pumps with
    ''' PumpType above 0, and configurations that are not curve fits.
    ''' </summary>
    Friend Function PumpCurveOK(Optional ByVal JctIndex As Integer = 0, Optional ByRef ArgConstants As Object = Nothing, _
        Optional ByVal CurveOrder As Integer = 0, Optional ByRef DisplayWarning As Boolean = False) As Boolean

        'use this function to check the validity of pump curve coefficients

        Dim j As Integer
        Dim AllZeroes As Boolean
        Dim MinFlow As Single
        Dim Constants() As Single
        Dim JPumpFit As Pump
        Dim Root As rootEnum, Root2 As rootEnum
        Dim Slope As Single
        Dim Msg As String

        If JctIndex > 0 Then
            With JctObj(JctIndex)
                If .JctType <> SimpleJunctionType.PumpType Then
                    Return True  'return true if it's not a pump
                End If
                JPumpFit = .JPump

                If JPumpFit.PumpCategory = PumpCategoryType.MultiStageAxial Then
                    Return True  'not valid
                End If

                If JPumpFit.PumpType > 0 Then
                    Return True  'not ff
                End If

                ' pump curve is fixed curve
                If JPumpFit.PumpConfig(JPumpFit.CurrentConfig).CurveFitType <> 1 Then
                    Return True  'not fit curve
                End If

                AllZeroes = False
                ' For a junction pump, CurveOrder is replaced by the configuration's constant
                ' count minus one. The passed value is used only when JctIndex is 0, and then
                ' ArgConstants needs entries 0..CurveOrder.
                CurveOrder = JPumpFit.PumpConfig(JPumpFit.CurrentConfig).NumCurveFitConsts - 1
                ReDim Constants(CurveOrder)
                For j = 0 To CurveOrder
                    Constants(j) = JPumpFit.PumpConfig(JPumpFit.CurrentConfig).CurveFitConstant(j)
                    If Constants(j) <> 0 Then
                        AllZeroes = True
                    End If
                Next j

                ' The flag is set when any constant is non-zero, so this exit is taken only when
                ' every constant is zero.
                If Not AllZeroes Then
                    Return True  'all 0s
                End If

                JPumpFit = Nothing
            End With    'jctobj
        Else
            'for non-junction pumpcurveok
            ReDim Constants(CurveOrder)
            AllZeroes = False
            For j = 0 To CurveOrder
                Constants(j) = ArgConstants(j)
                If Constants(j) <> 0 Then
                    AllZeroes = True
                End If
            Next j

        End If  'if Jctindex > 0

        ' Check to see if pump curve is valid - only one root at which H <= 0.0
        ' if (Order = 0) good pump curve (will always intersect positive H axis)
        ' if (Order = 1) good pump curve if the slope is less than 0.0
        ' if (Order = 2) if pump has no head rise, it is invalid
        '        if the slope is less than zero at the vertex then there are
        '           two roots for H <= 0.0
        '        use FindRoot function which will return RootUnique when the
        '           pump curve intersects the positive y axis at H <= 0.0
        ' if (Order = 3 - 7 even) invalid if slope > 0.0 for H <= 0.0, valid otherwise
        '        use FindRoot function which will return RootUnique when the
        '           pump curve intersects the positive y axis at H <= 0.0

        Select Case CurveOrder

            Case 0
                PumpCurveOK = True

            Case 1
                ' For H = c0 + c1*Q, a flat line is accepted and a rising line is rejected. A
                ' falling line must give a unique root, where it crosses into H <= 0.
                If Constants(1) = 0 Then
                    PumpCurveOK = True  ' need to break the ties
                ElseIf Constants(1) > 0 Then
                    PumpCurveOK = False  ' need to break the ties
                Else
                    ' slope is less than 0.0, check root
                    MinFlow = 0.0#
                    Root = FindRoot(Constants, CurveOrder, Slope, MinFlow, True, False, True, 1.0E-05!)
                    If Root = rootEnum.RootUnique Then
                        PumpCurveOK = True
                    Else
                        PumpCurveOK = False
                    End If
                End If

            Case 2
                ' at the vertex, if slope is greater than zero then there is an invalid root
                MinFlow = 1.0E-05
                ' This passes the same values as the other orders, 0 and then 1.0E-05, with the
                ' order of the two variables swapped.
                Root = FindRoot(Constants, CurveOrder, Slope, 0, True, False, True, MinFlow)
                Select Case Root
                    ' A curve with no root, or one whose root search errors, is not rejected here.
                    ' Only the order 3 and higher branch adds a fallback test for the error case.
                    Case rootEnum.rootNone
                        WriteLog()
                        PumpCurveOK = True
                    Case rootEnum.RootError
                        PumpCurveOK = True
                    Case rootEnum.RootMultipleUnsatisfactory, rootEnum.RootUniqueUnsatisfactory, _
                         rootEnum.RootImaginary
                        PumpCurveOK = False
                    Case rootEnum.RootUnique, rootEnum.RootMultiple
                        Slope = GetPolyFirstDerivative(Slope, Constants, CurveOrder)
                        ' Slope is passed to FindRoot and then to GetPolyFirstDerivative, and is
                        ' replaced by the result. The curve is accepted only when that derivative
                        ' is not positive.
                        If Slope <= 0.0 Then
                            PumpCurveOK = True
                        Else
                            PumpCurveOK = False
                        End If
                End Select

            Case Is >= 3
                MinFlow = 0.0#
                Root = FindRoot(Constants, CurveOrder, Slope, MinFlow, True, False, True, 1.0E-05!)
                Select Case Root
                    Case rootEnum.rootNone
                        WriteLog()
                        PumpCurveOK = True
                    Case rootEnum.RootError
                        PumpCurveOK = True
                        ' When the root search errors, a negative value from FindPumpCurveZero is
                        ' the only way this branch can reject the curve.
                        If (FindPumpCurveZero(Constants, CurveOrder) < 0#) Then
                            PumpCurveOK = False
                        End If
                    Case rootEnum.RootImaginary, rootEnum.RootUniqueUnsatisfactory
                        PumpCurveOK = False
                    Case rootEnum.RootMultipleUnsatisfactory, rootEnum.RootMultiple, _
                         rootEnum.RootUnique
                        If Root = rootEnum.RootMultipleUnsatisfactory Then
                            Dim RootHi As Single = 0
                            ' Find the other root
                            Root2 = FindAnotherRoot(Constants, CurveOrder, Slope, RootHi, 1)
                            If Root2 = rootEnum.rootNone Then
                                PumpCurveOK = False
                                Exit Select
                            End If
                        End If
                        Slope = GetPolyFirstDerivative(Slope, Constants, CurveOrder)
                        If Slope <= 0.0 Then
                            PumpCurveOK = True
                        Else
                            PumpCurveOK = False
                        End If
                End Select

        End Select 'curveorder

        'give warning - but only once
        If DisplayWarning And Not PumpCurveOK Then
            If JctIndex > 0 Then
                Msg = "Junction " & JctObj(JctIndex).NumberAndName(False, 1, False)
                ' The configuration name is added only when there is more than one configuration,
                ' to show which one failed.
                If JctObj(JctIndex).JPump.NumConfigs > 1 Then
                    Msg &= vbCrLf & "Configuration: " & JctObj(JctIndex).JPump.PumpConfig(JctObj(JctIndex).JPump.CurrentConfig).ConfigName
                End If
                Msg &= vbCrLf & vbCrLf
                Msg &= "The above pump appears to have an invalid curve fit. The curve fit constants do not close off the first quadrant."
                Msg &= " Please consult the User Guide or Help Syetm for more information."
            Else
                'we only send a message box for junction pumps
            End If
            ' The cursor is reset before the modal box opens, so that a busy cursor is not left
            ' over it.
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            If JctIndex > 0 Then Call ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)

        End If  'displaywarning

        Return PumpCurveOK
    End Function
    Friend Function Convert_to_CStoke(ByVal mu As Single, ByVal rho As Single) As Single
        'Calculates SSV from absolute viscosity and density
        'mu = absolute viscosity, lb/s/ft
        'rho = density, lbm/ft3

        Convert_to_CStoke = mu / rho
        ' mu/rho is divided by 10.7639111056 and then multiplied by 1.0E6. For example, mu/rho =
        ' 1.0764E-5 gives about 1.0. rho must be non-zero, because Single division by zero gives
        ' infinity or NaN, not an error.
        Convert_to_CStoke /= 10.7639111056
        Convert_to_CStoke *= 1000000.0

    End Function
    Friend Function Convert_to_SSU(ByRef mu As Single, ByRef rho As Single) As Single
        'Converts absolute viscosity and density to viscosity in Saybolt Seconds Universal

        Dim Convert_to_CS As Single
        Dim a As Single, b As Single, c As Single

        Convert_to_CS = Convert_to_CStoke(mu, rho)

        a = 1.0#
        b = -Convert_to_CS / 0.22
        c = -818.1818!

        ' This is the positive root of x^2 + b*x + c. Because c < 0, the discriminant exceeds b^2
        ' and the root is positive. For example, 20 centistokes gives b = -90.91 and a result of
        ' about 99.2.
        Convert_to_SSU = -b / 2 + Math.Sqrt(b ^ 2 - 4 * a * c) / 2

    End Function
    Private Function GetAbscissaValue(ByRef PumpFlowGPM As Single, ByRef DHFeet As Single) As Single

        ' This function calculates abscissa value Pc given Flow in gpm and head in feet.
        ' Linear interpolation is used at each curve to get the abscissa value and then
        ' linear interpolation is used to get the abscissa (Pc) value at the desired head.
        Dim i As Integer, j1 As Integer, j2 As Integer, j3 As Integer, j4 As Integer

        Dim Order As Integer, DeltaNuLog As Single
        Dim Eta_Q_Log_Max As Single, Eta_Q_Log_Max2 As Single
        Dim x(2) As Single, FQ_max1 As Single, FQ_max2 As Single
        Dim Remain As Integer
        Dim Y1 As Single, Y2 As Single

        ' A zero head returns the default 0 and skips every log10 call below.
        If DHFeet = 0 Then Exit Function

        Remain = 1
        i = 1
        ' This finds the first DHValues entry at or above DHFeet. Above the top entry, i ends at
        ' NumDHData + 1, which takes the last-curve branch. DHValues must ascend, and NumDHData
        ' must be at least 3.
        Do

            If DHFeet <= DHValues(i) Then
                Exit Do
            End If
            i = i + 1
            If (i > NumDHData) Then
                Exit Do
            End If
        Loop

        ' Near either end, three curves are fitted. Elsewhere, four curves around i are used:
        ' i-2..i+1.
        If (i <= 2) Then    'first curve
            Order = 3
        ElseIf (i >= NumDHData - 1) Then 'last curve
            Order = 3
        Else    '2nd to next to last
            Order = 4
        End If

        Dim xx(Order) As Single, yy(Order) As Single

        If i <= 2 Then  'first curve
            j1 = 1
            j2 = 2
            j3 = 3

        ElseIf i >= NumDHData - 1 Then    'last curve
            j1 = NumDHData - 2
            j2 = NumDHData - 1
            j3 = NumDHData
        Else    '2nd to next to last curve
            j1 = i - 2
            j2 = i - 1
            j3 = i
            j4 = i + 1
        End If

        ' These are the abscissa value (log 10)
        xx(1) = DHValues(j1)
        xx(2) = DHValues(j2)
        xx(3) = DHValues(j3)
        If Order = 4 Then xx(4) = DHValues(j4)

        ' Do the Max Efficiency line
        FQ_max1 = DHData(j1, 1, 1) ' Set efficiency to maximum
        yy(1) = DHData(j1, 1, 2)

        ' Interpolate for each eff curve to get ordinate value (at this efficiency)
        Y1 = Interpolate_Y(FQ_max1, DHData(j2, 1, 1), DHData(j2, 2, 1), DHData(j2, 1, 2), DHData(j2, 2, 2))
        yy(2) = Y1
        Y2 = Interpolate_Y(FQ_max1, DHData(j3, 1, 1), DHData(j3, 2, 1), DHData(j3, 1, 2), DHData(j3, 2, 2))
        yy(3) = Y2
        If Order = 4 Then
            Y1 = Interpolate_Y(FQ_max1, DHData(j4, 1, 1), DHData(j4, 2, 1), DHData(j4, 1, 2), DHData(j4, 2, 2))
            yy(4) = Y1
        End If

        ' Values are logged in place, so the head values and ordinates must be positive. Index 4
        ' is skipped for a three-point fit.
        For i = 1 To 4
            If i <= 3 Or Order = 4 Then
                xx(i) = log10(xx(i))
                yy(i) = log10(yy(i))
            End If
        Next i

        ' Fit the curve to the data points
        PolyCurveFit(xx, yy, Order, Remain, x)

        ' compute value of ordinate value from this curve
        Eta_Q_Log_Max = 0.0#
        ' With Remain = 1 the fit is a straight line in log-log space, using x(0) and x(1).
        For i = 0 To Remain
            Eta_Q_Log_Max += x(i) * log10(DHFeet) ^ i
        Next i

        ' Take antilog
        Eta_Q_Log_Max = 10.0! ^ Eta_Q_Log_Max

        ' Do the same thing for the viscosity curve
        FQ_max2 = DHData(j1, 2, 1) ' Set efficiency to maximum
        yy(1) = DHData(j1, 2, 2)

        ' Interpolate for each eff curve to get ordinate value (at this efficiency)
        Y1 = Interpolate_Y(FQ_max2, DHData(j2, 1, 1), DHData(j2, 2, 1), DHData(j2, 1, 2), DHData(j2, 2, 2))
        yy(2) = Y1
        Y2 = Interpolate_Y(FQ_max2, DHData(j3, 1, 1), DHData(j3, 2, 1), DHData(j3, 1, 2), DHData(j3, 2, 2))
        yy(3) = Y2
        If Order = 4 Then
            Y1 = Interpolate_Y(FQ_max2, DHData(j4, 1, 1), DHData(j4, 2, 1), DHData(j4, 1, 2), DHData(j4, 2, 2))
            yy(4) = Y1
        End If

        ' xx already holds log10 values from the first fit, so only yy is converted here; logging
        ' xx again would take the log of a log.
        For i = 1 To 4
            If i <= 3 Or Order = 4 Then
                yy(i) = log10(yy(i))
            End If
        Next i

        ' Fit the curve to the data points
        PolyCurveFit(xx, yy, Order, Remain, x)

        ' compute value of ordinate value from this curve
        Eta_Q_Log_Max2 = 0.0!
        For i = 0 To Remain
            Eta_Q_Log_Max2 += x(i) * log10(DHFeet) ^ i
        Next i

        ' Take anti log of the ordinate value(antilog)
        Eta_Q_Log_Max2 = 10.0! ^ Eta_Q_Log_Max2

        'take log of Pump flow gpm >0.0
        If PumpFlowGPM > 0 Then
            ' A flow of zero or less is treated as log10 = 0, the same as 1 gpm.
            DeltaNuLog = log10(PumpFlowGPM)
        Else
            DeltaNuLog = 0.0#
        End If

        ' Find the viscous flow for a given water flow at the log(visc)
        GetAbscissaValue = Interpolate_Y(DeltaNuLog, FQ_max1, FQ_max2, Eta_Q_Log_Max, Eta_Q_Log_Max2)

    End Function
    Private Function HI967_BParameterCalc(ByVal KinematicViscosity_cSt As Single, ByVal Head_ft As Single, ByVal Flow_gpm As Single, ByVal Speed_RPM As Single) As Single

        ' For example, 100 cSt, 100 ft, 500 gpm and 1750 rpm give 26.6*10*1.334/10.28/6.468, about
        ' 5.33. A zero flow or zero speed divides by zero.
        HI967_BParameterCalc = 26.6 * Math.Pow(KinematicViscosity_cSt, 0.5) * Math.Pow(Head_ft, 1 / 16) / Math.Pow(Flow_gpm, 3 / 8) / Math.Pow(Speed_RPM, 1 / 4)

    End Function
    Private Function HI967_CQCalc(ByVal B As Single) As Single
        ' A B of 1 or less means no flow correction. For B = 5.33, the result is about 0.94.
        If (B > 1) Then
            HI967_CQCalc = Math.Pow(2.71, -0.165 * Math.Pow(Math.Log10(B), 3.15))
        Else
            HI967_CQCalc = 1.0
        End If
        ' The Single nearest 0.001 is used as a floor, so that callers dividing by CQ or CH never
        ' divide by zero or change sign.
        If (HI967_CQCalc <= 0.0) Then HI967_CQCalc = 0.0010000000474974513
    End Function
    Private Function HI967_CHCalc(ByVal CQ As Single, ByVal WaterFlow_gpm As Single, ByVal WaterRatedFlow_gpm As Single) As Single
        If WaterFlow_gpm = WaterRatedFlow_gpm Then
            HI967_CHCalc = CQ
        Else
            ' For example, CQ = 0.94 at half the rated flow gives 1 - 0.06*0.5^0.75, about 0.964.
            ' A zero rated flow divides by zero unless it equals the flow.
            HI967_CHCalc = 1.0# - (1.0! - CQ) * (WaterFlow_gpm / WaterRatedFlow_gpm) ^ 0.75
        End If

        If (HI967_CHCalc <= 0.0) Then HI967_CHCalc = 0.0010000000474974513
    End Function
    Private Function HI967_CECalc(ByVal B As Single) As Single
        If (B > 1) Then
            ' For B = 5.33, this gives 5.33^(-0.0547*3.17), about 0.75.
            HI967_CECalc = Math.Pow(B, -0.0547 * Math.Pow(B, 0.69))
        Else
            HI967_CECalc = 1.0
        End If
        If (HI967_CECalc <= 0.0) Then HI967_CECalc = 0.0010000000474974513
    End Function
    ''' <summary>
    ''' This is a fixed-point iteration on B. The water flow is the viscous flow divided by CQ, and
    ''' B is recomputed from that flow with the head held fixed. It stops when the change is under
    ''' 1.0E-4 or after 101 passes. After all 101 passes, B is one step ahead of CQ, CH and CE.
    ''' </summary>
    Friend Sub HI967_CurveAssumeBEP(ByVal ViscousDynamicViscosity_lbm_p_sec_ft As Single, ByVal ViscousDensity_lbm_p_ft3 As Single, _
        ByVal CurrentViscousFlow_gpm As Single, ByVal WaterRatedSpeed_RPM As Single, ByVal WaterHeadAtWaterFlow_gpm As Single, _
        ByRef CQ As Single, ByRef CH As Single, ByRef CE As Single, ByRef B As Single)

        Dim viscous_kinematicViscosity_cst As Single
        Dim B_current As Single
        Dim B1 As Single
        Dim B_correct As Single = 0.0001
        viscous_kinematicViscosity_cst = Convert_to_CStoke(ViscousDynamicViscosity_lbm_p_sec_ft, ViscousDensity_lbm_p_ft3)
        B_current = HI967_BParameterCalc(viscous_kinematicViscosity_cst, WaterHeadAtWaterFlow_gpm, CurrentViscousFlow_gpm, WaterRatedSpeed_RPM)
        Dim CQ_calc As Single, CH_calc As Single, CE_calc As Single
        Dim ctr As Integer
        Dim WaterFlow_gpm As Single
        For ctr = 0 To 100
            CQ_calc = HI967_CQCalc(B_current)
            WaterFlow_gpm = CurrentViscousFlow_gpm / CQ_calc
            ' The same flow is passed twice, so CH always equals CQ here.
            CH_calc = HI967_CHCalc(CQ_calc, WaterFlow_gpm, WaterFlow_gpm)
            CE_calc = HI967_CECalc(B_current)
            B1 = HI967_BParameterCalc(viscous_kinematicViscosity_cst, WaterHeadAtWaterFlow_gpm, WaterFlow_gpm, WaterRatedSpeed_RPM)
            If Math.Abs(B_current - B1) < B_correct Then
                Exit For
            End If
            B_current = B1
        Next ctr

        CQ = CQ_calc
        CH = CH_calc
        CE = CE_calc
        B = B_current

    End Sub


    ''' <summary>
    ''' This works like HI967_CurveAssumeBEP, except that the head is also converted to water head
    ''' (viscous head / CH) on each pass before B is recomputed.
    ''' </summary>
    Friend Sub HI967_SizingAssumeBEP(ByVal ViscousDynamicViscosity_lbm_p_sec_ft As Single, ByVal ViscousDensity_lbm_p_ft3 As Single, _
        ByVal CurrentViscousFlow_gpm As Single, ByVal WaterRatedSpeed_RPM As Single, ByVal CurrentViscousHead_ft As Single, _
        ByRef CQ As Single, ByRef CH As Single, ByRef CE As Single, ByRef B As Single)

        Dim viscous_kinematicViscosity_cst As Single
        Dim B_current As Single
        Dim hold As Single
        Dim B_correct As Single = 0.0001

        viscous_kinematicViscosity_cst = Convert_to_CStoke(ViscousDynamicViscosity_lbm_p_sec_ft, ViscousDensity_lbm_p_ft3)
        B_current = HI967_BParameterCalc(viscous_kinematicViscosity_cst, CurrentViscousHead_ft, CurrentViscousFlow_gpm, WaterRatedSpeed_RPM)

        Dim CQ_calc As Single, CH_calc As Single, CE_calc As Single
        Dim WaterFlow_gpm As Single
        Dim Water_Head As Single
        Dim ctr As Integer

        For ctr = 0 To 100
            CQ_calc = HI967_CQCalc(B_current)
            WaterFlow_gpm = CurrentViscousFlow_gpm / CQ_calc
            CH_calc = HI967_CHCalc(CQ_calc, WaterFlow_gpm, WaterFlow_gpm)
            Water_Head = CurrentViscousHead_ft / CH_calc
            CE_calc = HI967_CECalc(B_current)
            hold = HI967_BParameterCalc(viscous_kinematicViscosity_cst, Water_Head, WaterFlow_gpm, WaterRatedSpeed_RPM)
            If Math.Abs(B_current - hold) < B_correct Then Exit For
            B_current = hold
        Next ctr

        CQ = CQ_calc
        CH = CH_calc
        CE = CE_calc
        B = B_current

    End Sub
    ''' <summary>
    ''' This is a single pass with no iteration. B comes from the rated water point, and CH scales
    ''' with the water flow relative to the rated flow.
    ''' </summary>
    Friend Sub HI967_CurveCalculate(ByVal ViscousDynamicViscosity_lbm_p_sec_ft As Single, ByVal ViscousDensity_lbm_p_ft3 As Single, _
        ByVal CurrentViscousFlow_gpm As Single, ByVal WaterRatedSpeed_RPM As Single, ByVal WaterRatedFlow_gpm As Single, _
        ByVal WaterRatedHead_ft As Single, _
        ByRef CQ As Single, ByRef CH As Single, ByRef CE As Single, ByRef B As Single)

        ' convert to centiStokes
        Dim viscous_kinematicViscosity_cst As Single = Convert_to_CStoke(ViscousDynamicViscosity_lbm_p_sec_ft, ViscousDensity_lbm_p_ft3)

        ' required Z7 cell in pump curve optimization spread sheet
        Dim B_calc As Single = HI967_BParameterCalc(viscous_kinematicViscosity_cst, WaterRatedHead_ft, WaterRatedFlow_gpm, WaterRatedSpeed_RPM)

        ' required Z8 cell in pump curve optimization spread sheet
        Dim CQ_calc As Single = HI967_CQCalc(B_calc)

        Dim CH_calc As Single, CE_calc As Single

        ' required Z9 cell in pump curve optimization spread sheet
        Dim WaterFlow_gpm As Single = CurrentViscousFlow_gpm / CQ_calc

        ' required Z16 cell in pump curve optimization spread sheet
        CH_calc = HI967_CHCalc(CQ_calc, WaterFlow_gpm, WaterRatedFlow_gpm)

        ' required Z11 cell in pump curve optimization spread sheet
        CE_calc = HI967_CECalc(B_calc)

        CQ = CQ_calc
        CH = CH_calc
        CE = CE_calc
        B = B_calc

    End Sub
    Friend Sub GetViscosityConstants_DEAD(ByVal PumpFlowGPM As Double, ByVal PumpFlowGPMMaxEff As Single, _
        ByVal DHFeetMaxEff As Single, ByVal mu_lbm_s_ft As Single, ByVal rho As Single, ByVal Speed_RPM As Single, _
        ByRef CH As Single, ByRef CQ As Single, ByRef CE As Single, ByRef B As Single)

    End Sub
    Private Function GetViscousFlow(ByRef Abscissa As Single, ByRef Nu_cs As Single) As Single
        Dim i As Integer
        Dim j1 As Integer, j2 As Integer, j3 As Integer, j4 As Integer

        Dim H_max_Log1 As Single, DN_max_1 As Single
        Dim H_max_Log2 As Single, DN_max_2 As Single
        Dim Remain As Integer, Order As Integer

        Dim x(2) As Single
        Dim Y1 As Single, Y2 As Single

        'Calculates viscous flow from a given abscissa value (function of viscosity)
        'Calculated from PUMPDH data
        Remain = 1

        ' find curve - going down the list of viscosities, look for
        ' a viscosity less than item from list
        i = 1
        Do
            ' The strict < means a viscosity equal to a listed value moves on to the next one.
            If Nu_cs < ViscValues(i) Then
                Exit Do
            End If
            i = i + 1
            If i > NumViscData Then
                Exit Do
            End If
        Loop

        If i <= 2 Then  'first curve
            Order = 3
        ElseIf i >= (NumViscData - 1) Then 'last curve
            Order = 3
        Else    '2nd to next to last
            Order = 4
        End If

        Dim xx(Order) As Single, yy(Order) As Single
        If i <= 2 Then 'first curve
            j1 = 1
            j2 = 2
            j3 = 3
        ElseIf i >= NumViscData - 1 Then    'last curve
            j1 = NumViscData - 2
            j2 = NumViscData - 1
            j3 = NumViscData
        Else    '2nd to next to last curve
            j1 = i - 2
            j2 = i - 1
            j3 = i
            j4 = i + 1
        End If

        xx(1) = ViscValues(j1)
        xx(2) = ViscValues(j2)
        xx(3) = ViscValues(j3)
        If Order = 4 Then xx(4) = ViscValues(j4)

        ' do the max pressure ratio line
        DN_max_1 = ViscData(j1, 1, 2) ' Set efficiency to maximum
        yy(1) = ViscData(j1, 1, 1)

        ' Interpolate for each eff curve
        Y1 = Interpolate_Y(DN_max_1, ViscData(j2, 1, 2), ViscData(j2, 2, 2), ViscData(j2, 1, 1), ViscData(j2, 2, 1))
        yy(2) = Y1
        Y2 = Interpolate_Y(DN_max_1, ViscData(j3, 1, 2), ViscData(j3, 2, 2), ViscData(j3, 1, 1), ViscData(j3, 2, 1))
        yy(3) = Y2
        If Order = 4 Then
            Y1 = Interpolate_Y(DN_max_1, ViscData(j4, 1, 2), ViscData(j4, 2, 2), ViscData(j4, 1, 1), ViscData(j4, 2, 1))
            yy(4) = Y1
        End If

        ' Only the abscissas are converted to log10 here; the ordinates from ViscData are fitted
        ' as they stand, and the second fit reuses the same logged xx.
        For i = 1 To 4
            If i <= 3 Or Order = 4 Then
                xx(i) = log10(xx(i))
            End If

        Next i

        ' Fit the curve
        PolyCurveFit(xx, yy, Order, Remain, x)

        ' compute for the ordinate value
        H_max_Log1 = 0.0#
        For i = 0 To Remain
            H_max_Log1 += x(i) * log10(Nu_cs) ^ i
        Next i

        ' Set efficiency to maximum
        DN_max_2 = ViscData(j1, 2, 2)
        yy(1) = ViscData(j1, 2, 1)

        ' Interpolate for each eff curve - get the DN_max terms
        Y1 = Interpolate_Y(DN_max_2, ViscData(j2, 1, 2), ViscData(j2, 2, 2), ViscData(j2, 1, 1), ViscData(j2, 2, 1))
        yy(2) = Y1
        Y2 = Interpolate_Y(DN_max_2, ViscData(j3, 1, 2), ViscData(j3, 2, 2), ViscData(j3, 1, 1), ViscData(j3, 2, 1))
        yy(3) = Y2
        If Order = 4 Then
            Y1 = Interpolate_Y(DN_max_2, ViscData(j4, 1, 2), ViscData(j4, 2, 2), ViscData(j4, 1, 1), ViscData(j4, 2, 1))
            yy(4) = Y1
        End If

        ' Fit the curve
        PolyCurveFit(xx, yy, Order, Remain, x)

        ' compute for the ordinate value
        H_max_Log2 = 0.0#
        For i = 0 To Remain
            H_max_Log2 += x(i) * log10(Nu_cs) ^ i
        Next i

        ' Find the viscous flow for a given water flow at the log(visc)
        GetViscousFlow = Math.Pow(10.0#, Interpolate_Y(Abscissa, DN_max_1, DN_max_2, H_max_Log1, H_max_Log2))

    End Function
    ''' <summary>
    ''' The result is an Integer, so True is stored as -1 and False as 0.
    ''' </summary>
    Friend Function NPSHDataExists(ByRef jct As Integer) As Integer
        Dim ThisPump As Pump
        Dim ThisPumpConfig As PumpConfig
        Dim RawFileName As String
        Dim DataSetIndex As Integer
        Dim j As Integer

        With JctObj(jct)
            ThisPump = .JPump
            ' PumpConfig is indexed from 1. An out-of-range CurrentConfig falls through to False.
            If ThisPump.CurrentConfig > 0 And ThisPump.CurrentConfig <= ThisPump.NumConfigs Then
                ThisPumpConfig = ThisPump.PumpConfig(ThisPump.CurrentConfig)
                If ThisPumpConfig.CurveFitType = 1 Then ' fit curve
                    For j = 0 To (ThisPumpConfig.NumNPSHCurveFitConsts - 1)
                        If ThisPumpConfig(j) <> 0 Then
                            NPSHDataExists = True
                            Exit Function
                        End If
                    Next j

                    NPSHDataExists = False
                Else
                    RawFileName = ThisPumpConfig.RawDataFileName
                    DataSetIndex = ComponentData.RawDataManager.GetDataSetIndex(RawFileName)
                    ' A data set index of 0 or less counts as no raw data. Otherwise, more than
                    ' one valid point in Y series 2 is required.
                    If DataSetIndex > 0 Then
                        With ComponentData.RawDataManager(DataSetIndex)
                            If .NumValidYDataPoints(2) > 1 Then
                                NPSHDataExists = True
                                Exit Function
                            End If
                        End With
                    End If
                End If  'pumpcurve
                ThisPumpConfig = Nothing
            End If 'currentconfig
            ThisPump = Nothing
        End With
        NPSHDataExists = False
    End Function

End Module
