Option Strict Off
Option Explicit On

Partial Friend Class CheckValve
#Region "Variables"

	'Class to contain data for a check valve
	' Period during which valve is closing, valve is assumed to be closed below bottom of period
	' Previous position and time - used for deceleration

#End Region

    Public Enum checkvalveInertiaType
        Traditional = 0
        CloseOnDeceleration = 1
        SwingCheck = 2
        TranslatingDisk = 3
    End Enum

    Public Enum checkvalveOrientation
        Horizontal = 0
        Vertical = 1
        SpecifyAngle = 2
    End Enum

    Public Enum checkvalveTorqueUnits
        NoUnits = -1 'Set to no units to start with so that the comparison for changing values works
        FtLbf = 0
        NewtonMeters = 1
    End Enum

    Public Enum checkvalveSpringConstantUnits
        Empty_Value = -1 'Set to no units to start with so that the comparison for changing values works
        FtLbfPerDeg = 0
        NewtonMetersPerDeg = 1
    End Enum

    ''' <summary>
    ''' Finds the Cv-vs-Theta table segment that bounds Theta. It returns the line constants for Cv,
    ''' scaled by DesignFactor, and for spring torque from the second Y column.
    ''' </summary>
    Public Sub GetCvThetaLineConstants(ByRef JctIndex As Integer, ByVal Theta As Single, ByRef CvA As Single, ByRef CvB As Single, Optional ByRef TorqueA As Single = 0, Optional ByRef TorqueB As Single = 0)
        'Locate two Cv, Theta points bounding the current theta value
        Dim i As Integer
        Dim X1, X2 As Single
        Dim Y1CV, Y2Cv As Single
        Dim Y1Tc, Y2Tc As Single
        With ValveCvVsTheta
            ' Below zero the first segment is used and above the last X the last segment is used.
            ' Theta outside the table is therefore extrapolated along the end segments, not
            ' clamped. The table needs at least two points and ascending X.
            If Theta <= 0.0# Then
                X1 = .XValueSolverUnits(1)
                X2 = .XValueSolverUnits(2)
                Y1CV = .YValueSolverUnits(1, 1)
                Y2Cv = .YValueSolverUnits(2, 1)
                Y1Tc = .YValueSolverUnits(1, 2)
                Y2Tc = .YValueSolverUnits(2, 2)
            ElseIf Theta >= .XValueSolverUnits(.NumDataPoints) Then
                X1 = .XValueSolverUnits(.NumDataPoints - 1)
                X2 = .XValueSolverUnits(.NumDataPoints)
                Y1CV = .YValueSolverUnits(.NumDataPoints - 1, 1)
                Y2Cv = .YValueSolverUnits(.NumDataPoints, 1)
                Y1Tc = .YValueSolverUnits(.NumDataPoints - 1, 2)
                Y2Tc = .YValueSolverUnits(.NumDataPoints, 2)
            Else
                ' The loop picks the first segment whose upper X is at or above Theta. If the loop
                ' runs to the end, the last segment stays selected.
                For i = 1 To .NumDataPoints - 1
                    X1 = .XValueSolverUnits(i)
                    X2 = .XValueSolverUnits(i + 1)
                    Y1CV = .YValueSolverUnits(i, 1)
                    Y2Cv = .YValueSolverUnits(i + 1, 1)
                    Y1Tc = .YValueSolverUnits(i, 2)
                    Y2Tc = .YValueSolverUnits(i + 1, 2)
                    If Theta <= X2 Then Exit For
                Next i
            End If
        End With

        ' When both torque values of the chosen segment fall below GetSpecialOutputFlags(0, True),
        ' the spring torque for the whole segment is taken as zero. One torque value below that
        ' limit is not enough to zero the segment.
        If Y1Tc < GetSpecialOutputFlags(0, True) And Y2Tc < GetSpecialOutputFlags(0, True) Then
            Y1Tc = 0.0#
            Y2Tc = 0.0#
        End If

        ' Cv is divided by the square root of DesignFactor, and pressure drop goes as 1/Cv^2, so
        ' the loss rises by DesignFactor itself. For example, DesignFactor 4 halves Cv and
        ' quadruples the drop.
        Y1CV = Y1CV / (JctObj(JctIndex).DesignFactor ^ 0.5)
        Y2Cv = Y2Cv / (JctObj(JctIndex).DesignFactor ^ 0.5)
        ' The outputs go into CvB and then CvA in that argument order. Torque constants are always
        ' computed, even when the caller omits TorqueA and TorqueB.
        GetStraightLineEqn(X1, Y1CV, X2, Y2Cv, CvB, CvA)
        GetStraightLineEqn(X1, Y1Tc, X2, Y2Tc, TorqueB, TorqueA)
    End Sub

    ''' <summary>
    ''' Same lookup as the Theta version, but on the table chosen by the inertia model: swing uses
    ''' angle and translating disk uses travel.
    ''' </summary>
    Public Sub GetCvLengthLineConstants(ByRef JctIndex As Integer, ByVal Length As Single, ByRef CvA As Single, ByRef CvB As Single)
        'Locate two Cv, Theta points bounding the current Length value
        Dim i As Integer
        Dim Y1cd, Y2cd As Single
        Dim X1, X2 As Single
        ' Only SwingCheck and TranslatingDisk look up a table. For any other inertia model all
        ' four points stay zero before the line fit.
        If ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
            With ValveCvVsTheta
                If Length <= 0.0# Then
                    Y1cd = .YValueSolverUnits(1, 1)
                    Y2cd = .YValueSolverUnits(2, 1)
                    X1 = .XValueSolverUnits(1) 'Theta radians
                    X2 = .XValueSolverUnits(2) 'Theta radians
                ElseIf Length >= .XValueSolverUnits(.NumDataPoints) Then
                    Y1cd = .YValueSolverUnits(.NumDataPoints - 1, 1)
                    Y2cd = .YValueSolverUnits(.NumDataPoints, 1)
                    X1 = .XValueSolverUnits(.NumDataPoints - 1) 'Theta radians
                    X2 = .XValueSolverUnits(.NumDataPoints) 'Theta radians
                Else
                    For i = 1 To .NumDataPoints - 1
                        Y1cd = .YValueSolverUnits(i, 1)
                        Y2cd = .YValueSolverUnits(i + 1, 1)
                        X1 = .XValueSolverUnits(i)
                        X2 = .XValueSolverUnits(i + 1)
                        If Length <= X2 Then Exit For
                    Next i
                End If
            End With
        ElseIf ValveInertiaModel = checkvalveInertiaType.TranslatingDisk Then
            With ValveCvVsTranslation
                If Length <= 0.0# Then
                    Y1cd = .YValueSolverUnits(1, 1)
                    Y2cd = .YValueSolverUnits(2, 1)
                    X1 = .XValueSolverUnits(1)
                    X2 = .XValueSolverUnits(2)
                ElseIf Length >= .XValueSolverUnits(.NumDataPoints) Then
                    Y1cd = .YValueSolverUnits(.NumDataPoints - 1, 1)
                    Y2cd = .YValueSolverUnits(.NumDataPoints, 1)
                    X1 = .XValueSolverUnits(.NumDataPoints - 1)
                    X2 = .XValueSolverUnits(.NumDataPoints)
                Else
                    For i = 1 To .NumDataPoints - 1
                        Y1cd = .YValueSolverUnits(i, 1)
                        Y2cd = .YValueSolverUnits(i + 1, 1)
                        X1 = .XValueSolverUnits(i)
                        X2 = .XValueSolverUnits(i + 1)
                        If Length <= X2 Then Exit For
                    Next i
                End If
            End With
        End If

        'Finally get the equation constants for Cd * A vs Theta
        Y1cd = Y1cd / (JctObj(JctIndex).DesignFactor ^ 0.5)
        Y2cd = Y2cd / (JctObj(JctIndex).DesignFactor ^ 0.5)
        GetStraightLineEqn(X1, Y1cd, X2, Y2cd, CvB, CvA)
    End Sub

    Public Sub GetThetaCvLineConstants_DEAD(ByRef JctIndex As Integer, ByRef Cv As Double, ByRef CvA As Double, ByRef CvB As Double)
    End Sub

    Friend Property DecelUserRawData() As RawDataSet
        Get
            DecelUserRawData = mvarDecelUserRawData
        End Get
        Set(ByVal Value As RawDataSet)
            mvarDecelUserRawData = Value
        End Set
    End Property

    ''' <summary>
    ''' XVals and YVals must already hold at least NumDataPoints entries; they are filled, not
    ''' resized.
    ''' </summary>
    Friend Sub GetUserDecelPlotData(ByVal NumDataPoints As Integer, ByRef XVals As Single(), ByRef YVals As Single())
        'Create the plot data for the input NumDataPoints plot points
        'Plot maximum x of 16.  Max x is limited due to x^3 and x^4 effects
        Const XMax As Single = 16
        Dim i As Integer
        Dim DataX As Single
        Dim CalcY As Single
        Dim XMaxLimit As Single
        Dim XIncrement As Single
        Dim XToAccelMonotonicConvFact As Single
        Dim YConvFact As Single

        'Make sure that accel data point units are monotonic units
        XToAccelMonotonicConvFact = 1.0#
        ' Plot X is in meters/sec2, so the factor converts user units to meters/sec2. The factor
        ' stays 1 when the data is already in meters/sec2.
        If mvarDecelUserRawData.XUnits <> "meters/sec2" Then
            XToAccelMonotonicConvFact = Convert_To_ft_p_sec2(mvarDecelUserRawData.XUnits) * Convert_From_ft_p_sec2("meters/sec2")
        End If

        'Limit the x value at 16
        XMaxLimit = CSng(mvarDecelUserRawData.GetMaxXValue())
        If mvarDecelUserRawData.XUnits <> "meters/sec2" Then
            XMaxLimit *= XToAccelMonotonicConvFact
        End If
        If XMaxLimit > XMax Then XMaxLimit = XMax
        ' NumDataPoints must be at least 2, or this divides by zero. Example: XMaxLimit 16 with 9
        ' points gives an increment of 2 and X values 0, 2, ... 16.
        XIncrement = CSng(XMaxLimit / (NumDataPoints - 1))

        YConvFact = 1.0#
        If mvarDecelUserRawData.YUnits(1) <> "meters/sec" Then
            YConvFact = Convert_to_FPS(mvarDecelUserRawData.YUnits(1)) * Convert_From_FPS("meters/sec")
        End If
        DataX = 0.0#
        For i = 0 To NumDataPoints - 1
            If DecelCurveFitType = 1 Then
                CalcY = Me.DecelCurveFitConstant(0)
                For j As Integer = 1 To DecelNumCurveFitConsts - 1
                    ' The fit is a polynomial in the user's own X units. Dividing by the factor to
                    ' the power j is the same as raising DataX/factor to the power j.
                    CalcY += Me.DecelCurveFitConstant(j) * DataX ^ j / XToAccelMonotonicConvFact ^ j
                Next j
            Else
                ' Table lookup takes X in user units, so DataX is converted back before the
                ' lookup.
                CalcY = mvarDecelUserRawData.GetInterpolatedValue(DataX / XToAccelMonotonicConvFact, 1, True, False, 0)
            End If
            ' Both the fitted and the interpolated Y are converted to meters/sec here.
            CalcY *= YConvFact
            XVals(i) = DataX
            YVals(i) = CalcY
            ' X is built by repeated addition, so in Single precision the last point may differ
            ' slightly from XMaxLimit.
            DataX += XIncrement
        Next i
    End Sub

    ''' <summary>
    ''' Build and Load must copy the same fields, so a new transient field has to be added to both.
    ''' Tables, inertia model and curve-fit settings are not saved or restored.
    ''' </summary>
    Public Function BuildCheckpoint() As Checkpoint.CheckpointCheckValve
        Dim Chk As New Checkpoint.CheckpointCheckValve
        Chk.CloseFlowrateSolver = CloseFlowrateSolver
        ' The source list comes first and the destination second. The direction is reversed in
        ' LoadCheckpoint.
        Checkpoint.CopyList(DecelData, Chk.DecelData)
        Chk.Deceleration = Deceleration
        Chk.DecelStarted = DecelStarted
        Chk.DecelStartTime = DecelStartTime
        Chk.DecelStopTime = DecelStopTime
        Chk.FinalVelForDecel = FinalVelForDecel
        Chk.LastCv = LastCv
        Chk.LastKv = LastKv
        Chk.MaxClosingVelocity = MaxClosingVelocity
        Chk.OldTheta = OldTheta
        Chk.OldXPos = OldXPos
        Chk.PrevTheta = PrevTheta
        Chk.PrevXPos = PrevXPos
        Chk.ResetCheckValve = ResetCheckValve
        Chk.TransientStartTime = TransientStartTime
        Chk.TransientState = TransientState
        Return Chk
    End Function

    Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointCheckValve)
        CloseFlowrateSolver = Chk.CloseFlowrateSolver
        Checkpoint.CopyList(Chk.DecelData, DecelData)
        Deceleration = Chk.Deceleration
        DecelStarted = Chk.DecelStarted
        DecelStartTime = Chk.DecelStartTime
        DecelStopTime = Chk.DecelStopTime
        FinalVelForDecel = Chk.FinalVelForDecel
        LastCv = Chk.LastCv
        LastKv = Chk.LastKv
        MaxClosingVelocity = Chk.MaxClosingVelocity
        OldTheta = Chk.OldTheta
        OldXPos = Chk.OldXPos
        PrevTheta = Chk.PrevTheta
        PrevXPos = Chk.PrevXPos
        ResetCheckValve = Chk.ResetCheckValve
        TransientStartTime = Chk.TransientStartTime
        TransientState = Chk.TransientState
    End Sub

    Public ReadOnly Property SpecialConditionOptions() As Dictionary(Of SpecCondEnum, String)
        Get
            ' The options are built on the first read and cached. The app number is therefore
            ' checked only at that first read, and later changes do not relabel the options.
            If mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of SpecCondEnum, String)
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_NONE, "None")
                ' Apps 9 and 20 get labels that state the condition persists. The keys are the
                ' same for every app.
                If GetAppNumber("") = 9 OrElse GetAppNumber("") = 20 Then
                    mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_CLOSED, "Closed (stays closed)")
                    mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_OPEN, "Open (stays open)")
                Else
                    mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_CLOSED, "Closed")
                    mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_OPEN, "Open")
                End If
            End If
            Return mvarSpecialConditionOptions
        End Get
    End Property

    Private Enum jctcheckvalvelistItems
        jctcheckvalvelistSpecialCondition = 101 'Special condition enumeration
        jctcheckvalvelistLossType = 102 'Loss type enumeration
        jctcheckvalvelistLossValue = 103 'Loss Value(s) can be an array, single value, or psuedo invert diameter
        jctcheckvalvelistCurveParams = 104 'Curve loss type specific values
        jctcheckvalvelistLossConstants = 105 'Laminar, Transition, and Turbulent loss type specific values
        jctcheckvalvelistCdA = 106 'CdA value
        jctcheckvalvelistBaseArea = 107 'DB based current area for a jct that has a PseudoInvertDb
        jctcheckvalvelistOptFlag = 108 'Determine if optimization is used for this junction
        jctcheckvalvelistLossMultipliers = 109 'Used to set multiplier values for optimization variables
        jctcheckvalvelistOptConstraint = 110 'Used to set constraint values for optimization variables
        jctcheckvalvelistCostDBDesc = 111 'Array of costDB description to index into costDB array
        jctcheckvalvelistDeltaPressure = 112 'Pressure loss due to non-lumped part of junction
        jctcheckvalvelistFD = 113 'Darcy Weisbach Friction factor
        jctcheckvalvelistFL = 114 'Other loss factor because of straights, bends, contractions,
        jctcheckvalvelistID = 115 'Inside diameter of pipe
        jctcheckvalvelistPctValues = 116 'Index to Loss Default and Cost DB values
        jctcheckvalvelistTransientSpecialCondition = 117 'Newly created frame for using the check valve as a control valve
        jctcheckvalvelistOpenTransientData = 118 'openning time vs. valve % open for a given time period - programmed valve action
        jctcheckvalvelistCloseTransientData = 119 'Closing time vs. valve %open for a given time period - programmed valve action
        jctcheckvalvelistCloseVelocity = 120 'Pipe velocity trigger to close a valve with a closure time - emergency shutdown
        jctcheckvalvelistRefDensity = 121
        jctcheckvalvelistAllowOpen = 122 'not used
        jctcheckvalvelistInertiaModel = 123
        jctcheckvalvelistDiskInertia = 124
        jctcheckvalvelistDistanceToCG = 125
        jctcheckvalvelistDiskArea = 126
        jctcheckvalvelistDiskWeight = 127
        jctcheckvalvelistSpringConstant = 128
        jctcheckvalvelistValveClosedSpringTorque = 129
        jctcheckvalvelistFullOpenAngle = 130
        jctcheckvalvelistFullClosedAngle = 131
        jctcheckvalvelistValveCvVsTheta = 132
        jctcheckvalvelistDynamicPerfDataType = 133
        jctcheckvalvelistValveOrientation = 134
        jctcheckvalvelistInertiaEstimiateClose = 135
        jctcheckvalvelistDynamicMinVelocity = 136
        jctcheckvalvelistDynamicPerfCalcInterval = 137
        jctcheckvalvelistDynamicPerfDataSource = 138 'text or imported file (future)
        jctcheckvalvelistInertiaSwing = 139
        jctcheckvalvelistValveDisplacedFluidMass = 140
        jctcheckvalvelistInertiaTranslating = 141
        jctcheckvalvelistMaxTravelLength = 142
        jctcheckvalvelistDiskArea_Trans = 143
        jctcheckvalvelistDiskWeight_Trans = 144
        jctcheckvalvelistSpringConstant_Trans = 145
        jctcheckvalvelistValveClosedSpringForce = 146
        jctcheckvalvelistValveCvVsLength = 147
        jctcheckvalvelistValveOrientation_Trans = 148
        jctcheckvalvelistValveDisplacedFluidMass_Trans = 149
        jctcheckvalvelistUserDynamicPerfData = 150
        jctcheckvalvelistInertiaSwingLossData = 151
        jctcheckvalvelistInertiaTranslatingLossData = 152
        jctcheckvalvelistCWDistanceToCG = 153
        jctcheckvalvelistCWTotalWeight = 154
        jctcheckvalvelistCWTotalInertia = 155
        jctcheckvalvelistCWLeverAngle = 156
    End Enum
End Class
