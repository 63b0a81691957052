' Turns the rows of the GRD_Data grid into arrays of graph points, either as the user's measured
' points or as 50-point curves from a fitted Bingham plastic or power-law model. Each grid row's
' flow and pressure are read in the units named in grid rows 1 and 2. They are converted to
' velocity, Jm and Tau by the CalcXxxForUserDataPoint functions, then converted back into the
' display units chosen in CMB_SlurryFlowParameter, CMB_SlurryPressureParameter, CMB_XUnits and
' CMB_YUnits. All of this shares RhoSlurry and UnscaledPipeID, so those fields and the combo boxes
' must be set before any graph method runs. Every output array is 1-based and leaves slot 0
' unused.
Partial Friend Class HomogeneousScaleUp_Form
    Inherits Form

    ''' <summary>
    ''' Returns all results through ByRef arguments, with one entry per non-blank grid row, sorted
    ''' by displayed flow, de-duplicated and tagged laminar (0) or turbulent (1).
    ''' </summary>
    Private Sub CalculateRawDataGraphPoints(ByRef NumPoints As Integer, ByRef x() As Single, ByRef Y() As Single, ByRef UMod() As Single, _
                                            ByRef Regime() As Integer, ByRef NumTurbLocal As Integer, _
                                            ByRef Velocity() As Single, ByRef Jm() As Single)
        '-----------------------------------------------------------------------------------------------------------
        With GRD_Data
            NumPoints = 0
            ' Data rows run from 3 to .Rows - 1, so there are .Rows - 3 of them; sizing to .Rows -
            ' 3 gives one slot each plus the unused slot 0. For example, .Rows = 10 gives 7 data
            ' rows and indices 0..7.
            ReDim x(.Rows - 3)
            ReDim Y(.Rows - 3)
            ReDim UMod(.Rows - 3)
            ReDim Regime(.Rows - 3)
            ReDim Velocity(.Rows - 3)
            ReDim Jm(.Rows - 3)
            For LoopRow As Long = 3 To .Rows - 1
                ' Uses And rather than AndAlso, so both cells are read. Rows with either cell
                ' blank are skipped, which means NumPoints can end up smaller than the number of
                ' rows.
                If Not String.IsNullOrEmpty(.TextMatrix(LoopRow, 1)) And Not String.IsNullOrEmpty(.TextMatrix(LoopRow, 2)) Then
                    CommonNumbers.Incr(NumPoints)
                    x(NumPoints) = CommonNumbers.CSingle(.TextMatrix(LoopRow, 1))
                    Y(NumPoints) = CommonNumbers.CSingle(.TextMatrix(LoopRow, 2))
                    ' Any text other than "Turbulent" in column 3, including a blank cell, is
                    ' treated as laminar.
                    Select Case .TextMatrix(LoopRow, 3)
                        Case "Laminar"
                            Regime(NumPoints) = 0
                        Case "Turbulent"
                            Regime(NumPoints) = 1
                        Case Else
                            Regime(NumPoints) = 0
                    End Select
                    Dim Tau As Single = CalcTauForUserDataPoint(LoopRow)
                    ' Derives a velocity from the wall stress as the square root of Tau /
                    ' RhoSlurry / constant, then shows it in the user's flow units like x.
                    UMod(NumPoints) = (Tau / RhoSlurry / 0.0002158399718807119) ^ 0.5
                    UMod(NumPoints) = GetUserFlowFromVelocity(UMod(NumPoints), UnscaledPipeID, RhoSlurry)
                    ' Velocity and Jm keep the internal units, while x and Y hold the same point
                    ' in the display units from the combo boxes.
                    Velocity(NumPoints) = CalcVelocityForUserDataPoint(LoopRow)
                    x(NumPoints) = GetUserFlowFromVelocity(Velocity(NumPoints), UnscaledPipeID, RhoSlurry)
                    Jm(NumPoints) = CalcJmForUserDataPoint(LoopRow)
                    Y(NumPoints) = GetUserPressureFromJm(Jm(NumPoints), UnscaledPipeID, RhoSlurry)
                End If
            Next LoopRow
            ' If no row was usable, the arrays keep their full length and NumTurbLocal is left as
            ' the caller passed it.
            If NumPoints >= 1 Then
                ' Trims every array so its upper bound equals the point count.
                ReDim Preserve x(NumPoints)
                ReDim Preserve Y(NumPoints)
                ReDim Preserve UMod(NumPoints)
                ReDim Preserve Regime(NumPoints)
                ReDim Preserve Velocity(NumPoints)
                ReDim Preserve Jm(NumPoints)
                'sort the data by flow - start with the lowest flow
                Dim Indx(NumPoints) As Integer
                Dim LoopCounter As Integer
                For LoopCounter = 1 To NumPoints
                    Indx(LoopCounter) = LoopCounter
                Next LoopCounter
                ' Only x is passed to the sort; every other array is realigned afterwards through
                ' Indx.
                CommonSort.SortSingleArrayWithIntegerAscending(x, Indx, NumPoints)
                Dim TempArray(NumPoints) As Single
                For LoopCounter = 1 To NumPoints
                    TempArray(LoopCounter) = Velocity(Indx(LoopCounter))
                Next LoopCounter
                ' Copying NumPoints + 1 elements also copies slot 0, which is 0 in TempArray.
                ' TempArray can be reused for each Single array because every loop rewrites slots
                ' 1..NumPoints.
                Array.Copy(TempArray, Velocity, NumPoints + 1)
                For LoopCounter = 1 To NumPoints
                    TempArray(LoopCounter) = Y(Indx(LoopCounter))
                Next LoopCounter
                Array.Copy(TempArray, Y, NumPoints + 1)
                For LoopCounter = 1 To NumPoints
                    TempArray(LoopCounter) = Jm(Indx(LoopCounter))
                Next LoopCounter
                Array.Copy(TempArray, Jm, NumPoints + 1)
                For LoopCounter = 1 To NumPoints
                    TempArray(LoopCounter) = UMod(Indx(LoopCounter))
                Next LoopCounter
                Array.Copy(TempArray, UMod, NumPoints + 1)
                ' Regime is Integer, so it needs its own temporary array.
                Dim IntTempArray(NumPoints) As Integer
                For LoopCounter = 1 To NumPoints
                    IntTempArray(LoopCounter) = Regime(Indx(LoopCounter))
                Next LoopCounter
                Array.Copy(IntTempArray, Regime, NumPoints + 1)
                'Remove Duplicate Points, working backwards
                For LoopCounter = NumPoints - 1 To 1 Step -1
                    If x(LoopCounter) = x(LoopCounter + 1) Then
                        For LoopCounter2 As Integer = LoopCounter + 1 To NumPoints - 1
                            x(LoopCounter2) = x(LoopCounter2 + 1)
                            Y(LoopCounter2) = Y(LoopCounter2 + 1)
                            UMod(LoopCounter2) = UMod(LoopCounter2 + 1)
                            Regime(LoopCounter2) = Regime(LoopCounter2 + 1)
                            Velocity(LoopCounter2) = Velocity(LoopCounter2 + 1)
                            Jm(LoopCounter2) = Jm(LoopCounter2 + 1)
                        Next LoopCounter2
                        NumPoints -= 1
                    End If
                Next LoopCounter
                'assume data is Laminar, but if a turbulent data point is found,
                'assume all remaining data is turbulent and some checking
                NumTurbLocal = 0
                ' Starting past the last index makes the forcing loop below run zero times when no
                ' point is turbulent.
                Dim firstTurbPoint As Integer = NumPoints + 1
                For LoopCounter = 1 To NumPoints
                    If Regime(LoopCounter) = 1 Then
                        firstTurbPoint = LoopCounter
                        NumTurbLocal = 1
                        Exit For
                    End If
                Next
                ' Every point after the first turbulent one is set turbulent, and the message
                ' appears once for each laminar point found there. NumTurbLocal ends as NumPoints
                ' - firstTurbPoint + 1.
                For LoopCounter = firstTurbPoint + 1 To NumPoints
                    If Regime(LoopCounter) = 0 Then
                        Dim sMessage As String = "All data points with higher flows than the first turbulent data point are treated as turbulent."
                        ShowMessage(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    End If
                    Regime(LoopCounter) = 1
                    NumTurbLocal += 1
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' First fits a log-log line to wall stress (Pa) against 8V/D to get HerschelC. It then fits a
    ''' straight line of stress against 8V/D scaled by HerschelC; the intercept is taken as the
    ''' yield stress and the slope as the Bingham viscosity. Finally it generates 50 curve points in
    ''' display units.
    ''' </summary>
    Private Sub CalculateBinghamPlasticGraphPoints(ByRef NumPoints As Integer, ByRef x() As Single, ByRef Y() As Single)
        '---------------------------------------------------------------------------------------------------------------------
        Dim LoopCounter As Integer
        Dim DummyArray(1) As Single
        With GRD_Data
            NumPoints = 0
            ReDim x(.Rows - 3)
            ReDim Y(.Rows - 3)
            Dim LocalX() As Single = New Single(.Rows - 3) {}
            Dim LocalY() As Single = New Single(.Rows - 3) {}
            Dim myygc As Double
            Dim HerschelC As Single
            Dim C8VD As Single
            ' The +/-1e30 sentinels let the first accepted velocity set both limits.
            Dim MinVelocity As Single = 1.0E+30F
            Dim MaxVelocity As Single = -MinVelocity
            For Counter As Long = 3 To GRD_Data.Rows - 1
                If Not String.IsNullOrEmpty(GRD_Data.TextMatrix(Counter, 1)) And Not String.IsNullOrEmpty(GRD_Data.TextMatrix(Counter, 2)) Then
                    C8VD = Calc8VDForUserDataPoint(CLng(Counter))
                    ' Only points with positive 8V/D are kept, since x goes through log10 below.
                    If C8VD > 0 Then
                        CommonNumbers.Incr(NumPoints)
                        x(NumPoints) = C8VD
                        Dim Velocity As Single = CalcVelocityForUserDataPoint(CLng(Counter))
                        MinVelocity = CommonNumbers.Minimum(Velocity, MinVelocity)
                        MaxVelocity = CommonNumbers.Maximum(Velocity, MaxVelocity)
                        Y(NumPoints) = CalcTauForUserDataPoint(CLng(Counter))
                        Y(NumPoints) = Y(NumPoints) *
                            GetConversionFactor(12, "psia", "Pascals")
                        'changes yield stress to pascals for all standard pressure conversions
                    End If
                End If
            Next
            For LoopCounter = 1 To NumPoints
                LocalX(LoopCounter) = CommonNumbers.log10(x(LoopCounter))
                LocalY(LoopCounter) = CommonNumbers.log10(Y(LoopCounter))
            Next
            ' A first-order fit whose DummyArray(1) is used as the log-log slope.
            CommonNumbers.PolyCurveFit(LocalX, LocalY, NumPoints, 1, DummyArray)
            HerschelC = DummyArray(1)
            For LoopCounter = 1 To NumPoints
                ' Each 8V/D is scaled by (1 + 3c) / (4c). For example, c = 1 gives 4/4 = 1 and c =
                ' 0.5 gives 2.5/2 = 1.25, and c = 0 would divide by zero.
                LocalX(LoopCounter) = x(LoopCounter) * (1 + 3 * HerschelC) / (4 * HerschelC)
                LocalY(LoopCounter) = Y(LoopCounter)
            Next
            CommonNumbers.PolyCurveFit(LocalX, LocalY, NumPoints, 1, DummyArray)
            ' Unlike the power-law version, this second fit is on untransformed values. Index 0 is
            ' converted from Pascals to psia, and index 1 to lbm per ft-sec.
            myygc = DummyArray(0)
            Dim LocalMindFdLT As Single = ConvertPressure(CSng(myygc), "Pascals", "psia")
            Dim BinghamMu As Double = DummyArray(1)
            Dim LocalNuD As Single = CSng(BinghamMu * Convert_To_lbm_p_sec_ft("Pa-sec"))
            Dim MyCFlow As Single
            ' MyCFlow turns a velocity into the displayed flow unit, using the same branches as
            ' GetUserFlowFromVelocity. If no case matches, it stays 0.
            Select Case GetFlowTypeFromText(CMB_SlurryFlowParameter.Text)
                Case FlowTypeEnum.TYPE_MASSFLOW
                    MyCFlow = CSng(RhoSlurry * (0.785398175 * UnscaledPipeID ^ 2) *
                                      Convert_from_lbm_s(CMB_XUnits.Text))
                Case FlowTypeEnum.TYPE_VELOCITY
                    MyCFlow = Convert_From_FPS(CMB_XUnits.Text)
                Case FlowTypeEnum.TYPE_VOLFLOW
                    MyCFlow = CSng(0.785398175 * UnscaledPipeID ^ 2 *
                                      Convert_From_CFS(CMB_XUnits.Text))
                Case FlowTypeEnum.TYPE_8VD
                    MyCFlow = 8 / UnscaledPipeID * Convert_From_inverseseconds(CMB_XUnits.Text)
            End Select
            Dim MyCDElev As Single
            ' MyCDElev treats the computed gradient as GetUserPressureFromJm treats Jm * Density *
            ' constant, converting it to the displayed pressure unit.
            Select Case GetPressureTypeFromText(CMB_SlurryPressureParameter.Text)
                Case TYPE_STPG_FF
                    MyCDElev = CSng(1 / (RhoSlurry * 0.0069444438888889) *
                                    Convert_From_FtPerFt(CMB_YUnits.Text))
                Case TYPE_RESPG_UM
                    MyCDElev = Convert_From_psiaPerFt(CMB_YUnits.Text)
                Case TYPE_STPG_JM
                    MyCDElev = CSng(UnscaledPipeID / 4 *
                                    GetConversionFactor(12, "psia", CMB_YUnits.Text))
            End Select
            ' NumPoints is reused as the curve resolution, discarding the data count, and x and Y
            ' are reallocated for the curve.
            NumPoints = 50
            ReDim x(NumPoints)
            ReDim Y(NumPoints)
            For LoopCounter = 1 To NumPoints
                ' The interpolated value spans the collected velocity range and is used as a
                ' velocity below, both for x and in NRe.
                C8VD = CommonNumbers.Interpolate_Y_Variant(LoopCounter, 1, NumPoints, MinVelocity, MaxVelocity)
                x(LoopCounter) = CSng(C8VD * MyCFlow)
                ' NRe is D * V * rho / viscosity; HL combines the yield stress in psia with D
                ' squared, rho and viscosity squared. Both are passed to fBinghamPlasticCalc.
                Dim NRe As Double = UnscaledPipeID * C8VD * RhoSlurry / LocalNuD
                Dim HL As Double = UnscaledPipeID ^ 2 * RhoSlurry * (LocalMindFdLT / 0.0002158399718807119) / LocalNuD ^ 2
                ' Converts the returned friction factor into a gradient as f / D * 0.5 * rho * V^2
                ' * constant.
                Dim SolnFriction As Single = CSng(fBinghamPlasticCalc(NRe, HL) / UnscaledPipeID * 0.5 * RhoSlurry * C8VD ^ 2 * 0.0002158399718807119)

                Y(LoopCounter) = CSng(SolnFriction * MyCDElev)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Follows the same path as the Bingham method, but both fits are log-log. The first slope is
    ''' taken as MyN, and the second intercept, raised back from log10, gives the consistency used
    ''' as LocalNuD.
    ''' </summary>
    Friend Sub CalculatePowerLawGraphPoints(ByRef NumPoints As Integer, ByRef x() As Single, ByRef Y() As Single)
        '-----------------------------------------------------------------------------------------------------------
        Dim LoopCounter As Integer
        Dim DummyArray(1) As Single
        With GRD_Data
            NumPoints = 0
            ReDim x(.Rows - 3)
            ReDim Y(.Rows - 3)
            Dim LocalX() As Single = New Single(.Rows - 3) {}
            Dim LocalY() As Single = New Single(.Rows - 3) {}
            Dim MyN As Single
            Dim ln_KN As Double
            Dim C8VD As Single
            Dim MinVelocity As Single = 1.0E+30F
            Dim MaxVelocity As Single = -MinVelocity
            For Counter As Long = 3 To GRD_Data.Rows - 1
                If Not String.IsNullOrEmpty(GRD_Data.TextMatrix(Counter, 1)) And Not String.IsNullOrEmpty(GRD_Data.TextMatrix(Counter, 2)) Then
                    C8VD = Calc8VDForUserDataPoint(CLng(Counter))
                    If C8VD > 0 Then
                        CommonNumbers.Incr(NumPoints)
                        x(NumPoints) = C8VD
                        Dim Velocity As Single = CalcVelocityForUserDataPoint(CLng(Counter))
                        MinVelocity = CommonNumbers.Minimum(Velocity, MinVelocity)
                        MaxVelocity = CommonNumbers.Maximum(Velocity, MaxVelocity)
                        Y(NumPoints) = CalcTauForUserDataPoint(CLng(Counter))
                        Y(NumPoints) = Y(NumPoints) *
                            GetConversionFactor(12, "psia", "Pascals")
                        'changes yield stress to pascals for all standard pressure conversions
                    End If
                End If
            Next
            For LoopCounter = 1 To NumPoints
                LocalX(LoopCounter) = CommonNumbers.log10(x(LoopCounter))
                LocalY(LoopCounter) = CommonNumbers.log10(Y(LoopCounter))
            Next
            CommonNumbers.PolyCurveFit(LocalX, LocalY, NumPoints, 1, DummyArray)
            ' The slope of log stress against log 8V/D becomes the exponent used in the curve
            ' formula.
            MyN = DummyArray(1)
            For LoopCounter = 1 To NumPoints
                LocalX(LoopCounter) = x(LoopCounter) * (1 + 3 * MyN) / (4 * MyN)
                LocalY(LoopCounter) = Y(LoopCounter)
                ' The scaled 8V/D and the stress go back through log10, so the next fit is again
                ' log-log.
                LocalX(LoopCounter) = CommonNumbers.log10(LocalX(LoopCounter))
                LocalY(LoopCounter) = CommonNumbers.log10(LocalY(LoopCounter))
            Next
            CommonNumbers.PolyCurveFit(LocalX, LocalY, NumPoints, 1, DummyArray)
            ' Raising 10 to the intercept undoes the log10, giving a plain value converted from
            ' Pa-sec below.
            ln_KN = 10 ^ (DummyArray(0))
            Dim LocalNuD As Double = ln_KN * Convert_To_lbm_p_sec_ft("Pa-sec")
            Dim MyCFlow As Single
            Select Case GetFlowTypeFromText(CMB_SlurryFlowParameter.Text)
                Case FlowTypeEnum.TYPE_MASSFLOW
                    MyCFlow = CSng(RhoSlurry * (0.785398175 * UnscaledPipeID ^ 2) *
                                      Convert_from_lbm_s(CMB_XUnits.Text))
                Case FlowTypeEnum.TYPE_VELOCITY
                    MyCFlow = Convert_From_FPS(CMB_XUnits.Text)
                Case FlowTypeEnum.TYPE_VOLFLOW
                    MyCFlow = CSng(0.785398175 * UnscaledPipeID ^ 2 *
                                      Convert_From_CFS(CMB_XUnits.Text))
                Case FlowTypeEnum.TYPE_8VD
                    MyCFlow = 8 / UnscaledPipeID * Convert_From_inverseseconds(CMB_XUnits.Text)
            End Select
            Dim MyCDElev As Single
            Select Case GetPressureTypeFromText(CMB_SlurryPressureParameter.Text)
                Case TYPE_STPG_FF
                    MyCDElev = CSng(1 / (RhoSlurry * 0.0069444438888889) *
                                    Convert_From_FtPerFt(CMB_YUnits.Text))
                Case TYPE_RESPG_UM
                    MyCDElev = Convert_From_psiaPerFt(CMB_YUnits.Text)
                Case TYPE_STPG_JM
                    MyCDElev = CSng(UnscaledPipeID / 4 *
                                    GetConversionFactor(12, "psia", CMB_YUnits.Text))
            End Select
            NumPoints = 50
            ReDim x(NumPoints)
            ReDim Y(NumPoints)
            For LoopCounter = 1 To NumPoints
                C8VD = CommonNumbers.Interpolate_Y_Variant(LoopCounter, 1, NumPoints, MinVelocity, MaxVelocity)
                x(LoopCounter) = CSng(C8VD * MyCFlow)
                ' Passed to fPowerLawCalc as a Reynolds-type number: 8 D^n V^(2-n) rho / (K ((2(3n
                ' + 1)) / n)^n). For n = 1 the bracket is 8, so the expression reduces to D V rho
                ' / K.
                Dim SolnFriction As Single = CSng(8 * UnscaledPipeID ^ MyN *
                                                  C8VD ^ (2 - MyN) * RhoSlurry / (LocalNuD * ((2 * (3 * MyN + 1)) / MyN) ^ MyN))
                ' Same gradient formula as the Bingham curve: f / D * 0.5 * rho * V^2 * constant.
                Dim LocalMindFdLT As Single = CSng(fPowerLawCalc(SolnFriction, MyN) / UnscaledPipeID * 0.5 * RhoSlurry * (C8VD ^ 2) * 0.0002158399718807119)
                Y(LoopCounter) = CSng(LocalMindFdLT * MyCDElev)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Reads column 1 of row nRow in the flow type named in cell (1,1) and the units text in cell
    ''' (2,1), and returns a velocity in the units Convert_to_FPS targets. Mass and volume flow are
    ''' divided by the pipe area term, and 8V/D is multiplied by D/8. An unmatched flow type returns
    ''' the parsed number unchanged.
    ''' </summary>
    Private Function CalcVelocityForUserDataPoint(ByVal nRow As Long) As Single
        '-----------------------------------------------------------------------------
        Dim RetVal As Single
        With GRD_Data
            RetVal = CommonNumbers.CSingle(.TextMatrix(nRow, 1))
            Dim FlowType As FlowTypeEnum = GetFlowTypeFromText(.TextMatrix(1, 1))
            Dim sUnits As String = .TextMatrix(2, 1)
            Select Case FlowType
                Case FlowTypeEnum.TYPE_MASSFLOW
                    RetVal *= Convert_To_lbm_s(GetRENVEVIAInternalUnit(5, sUnits))
                    RetVal = RetVal / RhoSlurry / (0.785398175 * UnscaledPipeID ^ 2)
                Case FlowTypeEnum.TYPE_VELOCITY
                    RetVal *= Convert_to_FPS(GetRENVEVIAInternalUnit(3, sUnits))
                Case FlowTypeEnum.TYPE_VOLFLOW
                    RetVal *= Convert_To_CFS(GetRENVEVIAInternalUnit(4, sUnits))
                    RetVal /= 0.785398175 * UnscaledPipeID ^ 2
                Case FlowTypeEnum.TYPE_8VD
                    RetVal *= Convert_To_inverseseconds(GetRENVEVIAInternalUnit(39, sUnits))
                    RetVal = RetVal / 8 * UnscaledPipeID
            End Select
        End With
        Return RetVal
    End Function

    ''' <summary>
    ''' Reads column 2 in the pressure type named in cell (1,2) with the units in cell (2,2), and
    ''' returns Jm in the unit Convert_To_FtPerFt targets. Gradients in psia per ft are divided by
    ''' RhoSlurry * constant, and wall stresses are first multiplied by 4/D. An unmatched type
    ''' returns the parsed number unchanged.
    ''' </summary>
    Private Function CalcJmForUserDataPoint(ByVal nRow As Long) As Single
        '--------------------------------------------------------------------------
        Dim RetVal As Single
        With GRD_Data
            RetVal = CommonNumbers.CSingle(.TextMatrix(nRow, 2))
            Dim sUnits As String = .TextMatrix(2, 2)
            Select Case GetPressureTypeFromText(.TextMatrix(1, 2))
                Case TYPE_STPG_FF
                    RetVal *= Convert_To_FtPerFt(GetRENVEVIAInternalUnit(30, sUnits))
                Case TYPE_RESPG_UM
                    RetVal *= Convert_To_PsiaPerFt(GetRENVEVIAInternalUnit(13, sUnits))
                    RetVal = RetVal / RhoSlurry / 0.0069444438888889
                Case TYPE_STPG_JM
                    RetVal *= GetConversionFactor(12, GetRENVEVIAInternalUnit(12, sUnits), "psia")
                    RetVal = 4 * RetVal / UnscaledPipeID
                    RetVal = RetVal / RhoSlurry / 0.0069444438888889
            End Select
        End With
        Return RetVal
    End Function
    ''' <summary>
    ''' Undoes the STPG_JM branch of CalcJmForUserDataPoint. For a stress entered in the grid, the
    ''' round trip returns that stress converted to psia, and for other pressure types it gives the
    ''' equivalent wall stress.
    ''' </summary>
    Private Function CalcTauForUserDataPoint(ByVal nRow As Long) As Single
        '-----------------------------------------------------------------------------
        Dim RetVal As Single = CalcJmForUserDataPoint(nRow)

        RetVal = RetVal * RhoSlurry * 0.0069444438888889
        RetVal = RetVal * UnscaledPipeID / 4
        Return RetVal
    End Function
    ''' <summary>
    ''' For example, a velocity of 2 with UnscaledPipeID 0.5 gives 2 * 8 / 0.5 = 32.
    ''' </summary>
    Private Function Calc8VDForUserDataPoint(ByVal nRow As Long) As Single
        '--------------------------------------------------------------------------
        Dim RetVal As Single = CalcVelocityForUserDataPoint(CLng(nRow))
        '     get C8VD 
        RetVal = RetVal * 8 / UnscaledPipeID
        Return RetVal
    End Function
    ''' <summary>
    ''' Converts an internal velocity to the flow unit shown on the graph, roughly reversing
    ''' CalcVelocityForUserDataPoint, but it takes units from the combo boxes rather than the grid.
    ''' Callers pass UnscaledPipeID and RhoSlurry, and an unmatched flow type returns 0.
    ''' </summary>
    Private Function GetUserFlowFromVelocity(ByVal Velocity As Single, ByVal diameter As Single, ByVal Density As Single) As Single
        '--------------------------------------------------------------------------------------
        Dim MyVOLFLOW As Single
        Select Case GetFlowTypeFromText(Me.CMB_SlurryFlowParameter.Text)
            Case FlowTypeEnum.TYPE_MASSFLOW
                MyVOLFLOW = Velocity * Density * (0.785398175 * diameter ^ 2)
                MyVOLFLOW = MyVOLFLOW * Convert_from_lbm_s(Me.CMB_XUnits.Text)
            Case FlowTypeEnum.TYPE_VELOCITY
                MyVOLFLOW = Velocity * Convert_From_FPS(Me.CMB_XUnits.Text)
            Case FlowTypeEnum.TYPE_VOLFLOW
                MyVOLFLOW = Velocity * (0.785398175 * diameter ^ 2)
                MyVOLFLOW = MyVOLFLOW * Convert_From_CFS(Me.CMB_XUnits.Text)
            Case FlowTypeEnum.TYPE_8VD
                MyVOLFLOW = Velocity * 8 / diameter
                MyVOLFLOW = MyVOLFLOW * Convert_From_inverseseconds(Me.CMB_XUnits.Text)
        End Select
        Return MyVOLFLOW
    End Function
    ''' <summary>
    ''' Turns Jm into the displayed pressure unit: ft/ft directly, a gradient via Jm * Density *
    ''' constant, or a wall stress via a further D/4. An unmatched type returns 0.
    ''' </summary>
    Private Function GetUserPressureFromJm(ByVal Jm As Single, ByVal diameter As Single, ByVal Density As Single) As Single
        '--------------------------------------------------------------------------------------
        Dim MyPressure As Single
        Select Case GetPressureTypeFromText(Me.CMB_SlurryPressureParameter.Text)
            Case TYPE_STPG_FF
                MyPressure = Jm * Convert_From_FtPerFt(Me.CMB_YUnits.Text)
            Case TYPE_RESPG_UM
                MyPressure = CSng(Jm * Density * (0.0069444438888889))
                MyPressure = MyPressure * Convert_From_psiaPerFt(Me.CMB_YUnits.Text)
            Case TYPE_STPG_JM
                MyPressure = CSng(Jm * Density * (0.0069444438888889))
                MyPressure = MyPressure * diameter / 4
                MyPressure = MyPressure * GetConversionFactor(12, "psia", Me.CMB_YUnits.Text)
        End Select
        Return MyPressure
    End Function

    Friend Sub SetSysPropInterface(ByVal InterfaceIn As Object)
        '---------------------------------------------------------
    End Sub
End Class
