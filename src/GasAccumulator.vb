Option Strict Off
Option Explicit On
Imports System.Math


Partial Friend Class GasAccumulator

    Public FlowRateOut As Double
    Public GACompletelyVented As Boolean
    Public GAIsVenting As Boolean
    Public GasVolumeFt3 As Double
    Public LiquidHeightFt As Double
    Public PressureGas As Double
    Public PV_N As Double
    Public TankGeometry As tankGeometryType
    Public TankCaps As GlobalDeclarations.tankCapType
    Public CalculatedTankDimension As tankDimension
    Public TankVolume As Single
    Public TankVolumeUnits As String
    Public TankDiameter As Single
    Public TankDiameterUnits As String
    Public TankHeightOrLength As Single
    Public TankHeightOrLengthUnits As String
    Public VariableGeometryVolumeUnits As String
    Public VariableGeometryHeightUnits As String
    Public GasVolumeType As steadyStateGasVolumeCalculationType
    Public Polytropic As Single
    Public InitialVolume As Single
    Public InitialVolumeUnits As String
    Public MaxVolume As Single
    Public MinVolume As Single
    Public MaxMinGasVolumeUnits As String
    Public GasReferencePressure As Single
    Public GasReferencePressureUnits As String
    Public GasReferenceTemperature As Single
    Public GasReferenceTemperatureUnits As String
    Public SteadyStateLiquidTemperature As Single
    Public SteadyStateLiquidTemperatureUnits As String
    Public UserSpecifiedLiquidTemperature As Boolean
    Public FlowRestrictor As Integer
    Public Cd_In As Single
    Public Cd_Out As Single
    Public FlowArea As Single
    Public FlowAreaUnits As String
    Public ConnectorPipe As Integer
    Public FrictionFactor As Single
    Public PipeDiameter As Single
    Public PipeDiameterUnits As String
    Public PipeArea As Single
    Public PipeAreaUnits As String
    Public Length As Single
    Public LengthUnits As String
    Public ElevChange As Single
    Public ElevChangeUnits As String
    Public Max_Pressure_Acc_User As Double
    Public Max_Pressure_Acc_Solver As Double
    Public Max_Pressure_Acc_UserUnits As String
    Public Acc_ReliefExists As Boolean
    '---------------------------
    Public UseReferencePressure As Integer
    Public ReferencePressureType As Integer
    Public ReferencePressure As Single
    Public ReferencePressureUnits As String
    Private mvarTankVariableGeometryData As RawDataSet
    Public ReferencePressurePSIA As Single

    '---------------------------------------------------------------

    'Typical Junction Properties
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public JctSupportsReferencePressure As Boolean
    Public JctDirectionalType As Boolean
    Public NumTransientDataTypes As Integer
    Public NumTransientOutput As Integer
    Public JctTypeName As String
    Public JctTypeVerNum As Integer
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer
    '---------------------------------------------------------------
    Private mvarMaxNumPipes As Integer
    '---------------------------------------------------------------
    'the following array are needed by the properties section, but are never not used in Utilities.
    Private mvarTransientSpecialCondition As Integer
    Public NumJctTypePopUpLines As Integer
    Private mvarDataOrigin() As String
    Private mvarDataOriginDisplay() As String
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer
    '
    Public PipeDiameterFt As Single
    Public PipeAreaFt2 As Single
    Public PipeLengthFt As Single
    Public ElevChangeFt As Single
    Public OrificeAreaFt2 As Single
    Public MaxVolumeFt3 As Single
    Public MinVolumeFt3 As Single
    Public TankHeight As Single 'feet
    Public TankLength As Single 'feet
    Public TankTotalVolumeFt3 As Single 'feet3
    Public tankTotalLengthFt As Double
    Public tankDiameterFt As Double
    Public TankAreaFt2 As Single 'feet2
    '
    Public liquidHeightVsSubmergedVolume As RawDataSet ' stores X values (liquid height) vs. Y values (submerged volume) in feet (solver units)
    Private LoadFlag As Boolean
    '
    Private mvarSpecialConditionOptions As Dictionary(Of GlobalDeclarations.SpecCondEnum, String)
    '
    Public Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum)
        'Called in beginsteadystate and beginextendedperiodsimulation
        'Currently nothing for BeginSteadyState since the gas accumulator is treated as an unspecified junction (and no area parameters are passed)
        'Purpose:   Convert values from the user to solver units. This is required info for a Gas Accumulator.
        '           If it is too many items to convert, then it would be best to write it to the file and
        '           convert it when it is read back in. 

        '
        'First convert the tank geometry values
        'Always need total tank volume, diameter, and length for these calculations (regardless of whether or not tank is empty
        'For a variable geometry tank (see below)
        'Also need to create heightVsSubmergedVolume chart

        Select Case TankGeometry
            Case tankGeometryType.unspecified
                TankTotalVolumeFt3 = 0
                tankTotalLengthFt = 0
                tankDiameterFt = 0
            ' The totals must be set before createHeightVsVolumeChart, because the
            ' submerged-volume functions read TankTotalVolumeFt3, tankTotalLengthFt and
            ' tankDiameterFt.
            Case tankGeometryType.vertical, tankGeometryType.horizontal
                TankTotalVolumeFt3 = Convert_To_Feet_Cubed(TankVolumeUnits) * TankVolume
                tankTotalLengthFt = TankHeightOrLength * Convert_To_Feet(TankHeightOrLengthUnits)
                tankDiameterFt = TankDiameter * Convert_To_Feet(TankDiameterUnits)
                createHeightVsVolumeChart()
            Case tankGeometryType.variableGeometry
                TankVariableGeometryData.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                ' The total height is the height at which the user table reaches its maximum
                ' volume. Diameter is not defined for this geometry and is left 0.
                tankTotalLengthFt = TankVariableGeometryData.GetIndependentAtMaxValue(1) * Convert_To_Feet(VariableGeometryHeightUnits)
                TankTotalVolumeFt3 = TankVariableGeometryData.GetMaxYValue(1) * Convert_To_Feet_Cubed(VariableGeometryVolumeUnits)
                tankDiameterFt = 0
        End Select
        '
        'Secondly determine max, min, and initial volumes in solver units
        If MaxVolume > 0 Then       'if no max volume is entered, then ignore this data here so that a calculation can be made later
            ' When the max/min volume has no units of its own, the initial volume's units are
            ' used.
            If MaxMinGasVolumeUnits = "None" And InitialVolumeUnits <> "None" Then
                MaxVolumeFt3 = Convert_To_Feet_Cubed(InitialVolumeUnits) * MaxVolume
            Else
                MaxVolumeFt3 = Convert_To_Feet_Cubed(MaxMinGasVolumeUnits) * MaxVolume
            End If
        Else
            ' -1 marks that no maximum was entered.
            MaxVolumeFt3 = -1
        End If
        If MinVolume > 0 Then
            If MaxMinGasVolumeUnits = "None" And InitialVolumeUnits <> "None" Then
                MinVolumeFt3 = Convert_To_Feet_Cubed(InitialVolumeUnits) * MinVolume
            Else
                MinVolumeFt3 = Convert_To_Feet_Cubed(MaxMinGasVolumeUnits) * MinVolume
            End If
        Else
            ' 10^30 marks that no minimum was entered.
            MinVolumeFt3 = 10 ^ 30
        End If
        'The gas variables are not changed to solver units here since they are used
        'immediately in the calculations, and do not change from one time step to another.
        'Pipe parameters are also left in user units.
    End Sub
    '
    Private Sub createHeightVsVolumeChart()
        'Purpose:       Pre-calculates the submerged volume (Y values) for given liquid levels, i.e., heights (X values), assuming the tank is vertical
        '               This data is used for converting between height and volume during calculations.
        Const NumIncrements As Integer = 100
        Dim h_ft As Double, V_ft3 As Double, deltaH As Double, alphaRadius As Double, index As Integer
        '
        If TankGeometry = tankGeometryType.variableGeometry Or TankGeometry = tankGeometryType.unspecified Then Exit Sub
        ' A new table is built on every call, so repeated setup does not append to old points.
        liquidHeightVsSubmergedVolume = New RawDataSet
        liquidHeightVsSubmergedVolume.XUnits = "feet3"
        liquidHeightVsSubmergedVolume.YUnits(1) = "feet"
        Select Case TankGeometry
            Case tankGeometryType.vertical
                ' With flat ends the volume is linear in height, so two end points are enough for
                ' exact interpolation.
                If TankCaps = tankCapType.Flat Then
                    ' Submerged volume goes in as X and liquid height as Y, so later lookups
                    ' interpolate a height from a volume.
                    liquidHeightVsSubmergedVolume.AddXYData(0, 0, 1, 0, False)
                    liquidHeightVsSubmergedVolume.AddXYData(TankTotalVolumeFt3, tankTotalLengthFt, 1, 0, False)
                Else
                    alphaRadius = TankCapGeometries(TankCaps).alpha2 * tankDiameterFt
                    deltaH = alphaRadius / NumIncrements
                    '50 : first half cap
                    For index = 0 To 2 * NumIncrements + 1
                        If index <= NumIncrements Then
                            h_ft = index * deltaH
                        ElseIf index = NumIncrements + 1 Then
                            h_ft = tankTotalLengthFt - alphaRadius
                        ElseIf index <= 2 * NumIncrements Then
                            h_ft = tankTotalLengthFt - alphaRadius + (index - NumIncrements - 1) * deltaH
                        Else
                            h_ft = tankTotalLengthFt
                        End If
                        V_ft3 = verticalTankSubmergedVolume(h_ft)
                        liquidHeightVsSubmergedVolume.AddXYData(V_ft3, h_ft, 1, 0, False)
                    Next
                End If
            Case tankGeometryType.horizontal
                ' A horizontal tank's level runs only from 0 to the diameter. Volume is nonlinear
                ' across the whole range, so 101 evenly spaced points are used.
                deltaH = tankDiameterFt / NumIncrements
                For index = 0 To NumIncrements
                    h_ft = index * deltaH
                    V_ft3 = horizontalTankSubmergedVolume(h_ft)
                    liquidHeightVsSubmergedVolume.AddXYData(V_ft3, h_ft, 1, 0, False)
                Next
        End Select
        '
        'Convert height vs Volume chart to solver units to make additional calculations in solver unit:
        liquidHeightVsSubmergedVolume.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
    End Sub

    Private Function verticalTankSubmergedVolume(ByVal liquidSurfaceHeightFt As Double) As Double
        'Purpose:   Calculates the submerged volume of liquid given the height when the tank is oriented vertically
        Dim alpha_d As Double, alpha_f As Double, centerlineToFlare As Double, centerlineToHalf As Double, alpha_k As Double
        Dim alpha_h As Double, liquidSurfaceCenterline As Double, V_ft3 As Double
        '
        'Determine if tank is a special tank
        If TankCaps = tankCapType.Flat Then
            V_ft3 = PI * tankDiameterFt ^ 2 / 4 * liquidSurfaceHeightFt
            Return V_ft3
        Else
            'set local variables to ease notation
            '
            alpha_k = TankCapGeometries(TankCaps).fk
            alpha_d = TankCapGeometries(TankCaps).fd
            alpha_f = TankCapGeometries(TankCaps).alpha1
            alpha_h = TankCapGeometries(TankCaps).alpha2
            ' The cap breakpoints alpha1 and alpha2, and these two derived limits, are fractions
            ' of the diameter, so the height is scaled by the diameter below. tankDiameterFt must
            ' be nonzero.
            centerlineToFlare = tankTotalLengthFt / tankDiameterFt - alpha_f
            centerlineToHalf = tankTotalLengthFt / tankDiameterFt - alpha_h
            liquidSurfaceCenterline = liquidSurfaceHeightFt / tankDiameterFt
            '3 cases for calculating the submerged volume: in small cap, in large cap, and in straight section
            'case1: in small cap
            If liquidSurfaceCenterline <= alpha_f OrElse NearRealNumbers(liquidSurfaceCenterline, alpha_f, 0.999999999999999) Then
                'This equation comes from integrating the ellipsoid (small cap shape)
                'volume = integrate(diameter^2*PI*y_pos^2/(4*fd^2)) where the y_pos is always changing
                'note: diameter used in equation is the inner diameter
                '
                '
                V_ft3 = PI * tankDiameterFt ^ 3 * (alpha_d * liquidSurfaceCenterline ^ 2 - liquidSurfaceCenterline ^ 3 / 3)
                '
            ElseIf liquidSurfaceCenterline <= alpha_h OrElse NearRealNumbers(liquidSurfaceCenterline, alpha_h, 0.999999999999999) Then
                'case2: in the large cap
                ' Integral[D^2*PI* (  (0.5-fk)^2 + (  sqrt(fk^2-(y_pos-(1*Cyl -1/2Di)/Di)^2 )   )^2 )   dy_pos ]
                V_ft3 = verticalTankSubmergedVolume(alpha_f * tankDiameterFt)
                ' Sqrt and Asin here need |y - alpha2| <= fk, where y is the height as a fraction
                ' of the diameter. Outside that range they give NaN rather than an error.
                V_ft3 += PI * tankDiameterFt ^ 3 * (((0.5 - alpha_k) ^ 2 + alpha_k ^ 2) * (liquidSurfaceCenterline - alpha_f) - 1 / 3 * _
                            ((liquidSurfaceCenterline - alpha_h) ^ 3 - (alpha_f - alpha_h) ^ 3) + (0.5 - alpha_k) * _
                            ((liquidSurfaceCenterline - alpha_h) * Sqrt(alpha_k ^ 2 - (liquidSurfaceCenterline - alpha_h) ^ 2) - (alpha_f - alpha_h) * Sqrt(alpha_k ^ 2 - (alpha_f - alpha_h) ^ 2) + _
                            alpha_k ^ 2 * Asin((liquidSurfaceCenterline - alpha_h) / alpha_k) - alpha_k ^ 2 * Asin((alpha_f - alpha_h) / alpha_k)))
            ElseIf liquidSurfaceCenterline <= centerlineToHalf Then
                'case3: the liquid is within the main cylinder
                V_ft3 = verticalTankSubmergedVolume(alpha_h * tankDiameterFt) + (PI * tankDiameterFt ^ 3 / 4 * (liquidSurfaceCenterline - alpha_h))
            Else
                'In head space
                V_ft3 = TankTotalVolumeFt3 - verticalTankSubmergedVolume((tankTotalLengthFt / tankDiameterFt - liquidSurfaceCenterline) * tankDiameterFt)
            End If
            '
            Return V_ft3
        End If
    End Function

    Private Function horizontalTankSubmergedVolume(ByVal liquidSurfaceHeightFt As Double) As Double
        'Purpose:   Calculates the submerged volume of liquid given the height when the tank is oriented horizontally
        Dim y As Double, alpha_h As Double, capVolume As Double, remainingCylinderLengthFt As Double, sliceOfCylinderVolume As Double
        '
        y = liquidSurfaceHeightFt / tankDiameterFt
        '
        'First determine the length of the straight section and cap volume

        If TankCaps = tankCapType.Flat Then
            alpha_h = 0
        Else
            alpha_h = TankCapGeometries(TankCaps).alpha2
        End If
        ' The straight length is the total length minus both cap depths of alpha2·D each. For flat
        ' ends alpha2 is 0, so the whole length is cylinder.
        remainingCylinderLengthFt = tankTotalLengthFt - 2 * alpha_h * tankDiameterFt
        ' This is the circular-segment area times the straight length. With y = h/D: y = 0 gives
        ' 0, y = 0.5 gives πD²/8 (half full), and y = 1 gives πD²/4 (full circle). y must stay
        ' within 0..1 or Sqrt(y - y^2) goes negative.
        sliceOfCylinderVolume = remainingCylinderLengthFt * tankDiameterFt ^ 2 * ((y - 0.5) * Sqrt(y - y ^ 2) + 1 / 4 * Asin(2 * y - 1) + PI / 8)
        'Now find the volume of both caps
        If alpha_h > 0 Then
            capVolume = submergedVolumeInHorizontalCap(liquidSurfaceHeightFt)
        Else
            capVolume = 0
        End If
        'Submerged volume of tank
        Return sliceOfCylinderVolume + 2 * capVolume
    End Function

    Private Function submergedVolumeInHorizontalCap(ByVal liquidSurfaceHeightFt As Double) As Double
        'Purpose:   Calculates the submerged volume of liquid in the horizontal cap, called twice for two caps
        '           First it is done for the large section and then small section to account for the remainder
        Dim n As Integer, x As Double, dx As Double, alphaRadius As Double
        Dim SimpsonIntegral As Double 'Volume
        Const NumIncrements As Integer = 100
        '
        alphaRadius = TankCapGeometries(TankCaps).alpha2 * tankDiameterFt
        'Find dx to equally divide area into increments for simpsons rule
        dx = alphaRadius / NumIncrements
        x = 0
        SimpsonIntegral = 0
        ' The x = 0 term is left out of the sum, so the cap tip counts as zero area.
        For n = 1 To NumIncrements - 1
            x = dx * n
            If n Mod 2 > 0 Then     'if number is odd...
                SimpsonIntegral = SimpsonIntegral + 4 * submergedAreaAtCrossSection(x, liquidSurfaceHeightFt)
            Else                    'if number is even...
                SimpsonIntegral = SimpsonIntegral + 2 * submergedAreaAtCrossSection(x, liquidSurfaceHeightFt)
            End If
        Next
        ' The last point, at full cap depth, takes weight 1.
        SimpsonIntegral = SimpsonIntegral + submergedAreaAtCrossSection(alphaRadius, liquidSurfaceHeightFt)
        SimpsonIntegral = dx / 3 * SimpsonIntegral
        Return SimpsonIntegral
    End Function

    Private Function submergedAreaAtCrossSection(ByVal x As Double, ByVal liquidSurfaceHeightFt As Double) As Double
        'First:     Gets the capBeta, which tells you how far away from centerline you're at (specific cross section).
        '           The cross section is defined by the "x" given to the subroutine.
        'Second:    Then that value is used in the following equation in order to get the submergedArea:
        '           Integral[(Rouct^2 - x0 - R0^2)^(1/2) dy_pos]-> integral from Beta to Zeta (area = product of volume * delta x)
        Dim capBeta As Double, capZeta As Double, submergedArea As Double, yCenterline As Double, arcsineVariable As Double
        '
        capBeta = capBetaAtCrossSection(x)
        'Now use value to get submerged area
        If capBeta = -1 Then
            submergedArea = -1
        Else
            yCenterline = liquidSurfaceHeightFt / tankDiameterFt
            ' Liquid below the bottom of this smaller section leaves it dry.
            If yCenterline < (0.5 - capBeta) Then
                submergedArea = 0
            Else
                ' Liquid above the top of this section fills it completely, so the level is
                ' clamped to the section top.
                If yCenterline > (0.5 + capBeta) Then
                    yCenterline = 0.5 + capBeta
                End If
                ' capZeta is the liquid level's offset from the tank centreline as a fraction of
                ' the section radius. Its Asin below needs a value in -1..1.
                capZeta = (yCenterline - 0.5) / capBeta
                ' Snapping to 1 keeps rounding just above 1 from sending Asin out of its domain at
                ' a full section.
                If NearRealNumbers(capZeta, 1, 0.99999) Then capZeta = 1
                ' This is the area below the level in a circle of radius capBeta·D centred on the
                ' tank axis. At the clamped top (y = 0.5 + beta) the Sqrt term is 0 and the rest
                ' gives πβ²·D², the full circle.
                submergedArea = tankDiameterFt ^ 2 * ((yCenterline - 0.5) * Sqrt(-yCenterline ^ 2 + yCenterline + capBeta ^ 2 - 1 / 4) + capBeta ^ 2 * Asin(capZeta) + PI * capBeta ^ 2 / 2)
                submergedArea = submergedArea
            End If
        End If
        '
        Return submergedArea
    End Function

    Private Function capBetaAtCrossSection(ByVal x As Double) As Double
        'Purpose:   calculate the beta value using the quadratic equations from the drawing of (used for filling solids in molten pipes).
        'For each different cap geometry the equations change because there are multiple equations for each small and large cap.
        'One needs to determine where they are on the arc to determine which of the quadratic use and for which graph slice.
        Const noRoot As Double = -1
        Dim XYDistance_delta_a As Double, capAlpha As Double, capDelta As Double, alphaRadius As Double, yCenterline As Double
        Dim A As Double, B As Double, C As Double
        Dim root(0 To 2) As Double ' Can be 1, 2 or 3
        Dim numberofrealroots As Integer
        '
        yCenterline = x / tankDiameterFt
        capAlpha = TankCapGeometries(TankCaps).alpha1       'capAlpha and capDelta relate to distances from center on the quadratic
        alphaRadius = TankCapGeometries(TankCaps).alpha2    'alphaRadius is alpha2 listed in the doctypes
        'Solve for the particular beta. Start with the largest beta in the cap and work your way down to small cap
        If yCenterline >= alphaRadius Then              'this is the case for the longitudinal part of the tank
            XYDistance_delta_a = 0.5
        ElseIf yCenterline > capAlpha Then              'this is the amount of tank volume from the alpha2 point to the alpha1 point (simple case)
            capDelta = TankCapGeometries(TankCaps).fk
            ' This is the knuckle region between alpha1 and alpha2. The section radius beta solves
            ' β² + (2fk - 1)β + ((y - alpha2)² - fk + 1/4) = 0.
            A = 1
            B = 2 * capDelta - 1
            C = (yCenterline - alphaRadius) ^ 2 - capDelta + 0.25
            '
            QUADRATIC(A, B, C, root(0), root(1), numberofrealroots)
            XYDistance_delta_a = noRoot 'set default value
            For index As Integer = 0 To numberofrealroots - 1
                ' The first root in 0..0.501 is taken. The 0.001 margin admits a radius that
                ' rounding pushes just past the half-diameter.
                If root(index) >= 0 AndAlso root(index) < 0.501 Then 'only looking for positive answers
                    XYDistance_delta_a = root(index)
                    Exit For
                End If
            Next
        ElseIf yCenterline >= 0 Then                    'in the small end cap
            'small cap (due to size constraints on large form paper, fd (small cap) was used in one equation and fk in the other):
            capDelta = TankCapGeometries(TankCaps).fd
            ' In the small end cap the section is a circle of radius fd, so beta = sqrt(fd² - (fd
            ' - y)²), which is 0 at the tip (y = 0).
            XYDistance_delta_a = Sqrt(capDelta ^ 2 - (capDelta - yCenterline) ^ 2)
        Else                                            'this indicates the height is negative (below the tank)
            XYDistance_delta_a = noRoot 'distance can not be negative, if it is return a negative one
        End If
        Return XYDistance_delta_a
    End Function
    '
    '**************************Determining Height, Length, Volume, and Diameter of Tank *****************************************
    Public Sub UpdateCalculatedTankDimension_ForObject()
        'Purpose:   Updates the calculated dimension. This is the dimension that is automatically calculated when three of the four
        '           dimensions (diameter, length, height, and volume) are known.
        '
        'ErrLevel: (after changing back to imprecision error handler after this sub)
        'err_level = 0 intentional/known error, usually built into formula (some act you don't to happen)
        'err_level = 1 intentional error (something you don't want to occur, but is out of user's control)
        'err_level = 2 unknown error which seems like non-math based
        'err_level = 3 unknown p-code math based error
        'err_level = all other cases

        Dim tankCapType As GlobalDeclarations.tankCapType
        Dim throwawayVariable As Single
        tankCapType = TankCaps
        ' In EXE mode a statement that raises an error is skipped, and its target keeps its
        ' previous value.
        If EXE_Mode Then On Error Resume Next
        '
        Select Case CalculatedTankDimension
            Case tankDimension.volume
                If Not (UnitsExist(TankDiameterUnits) And UnitsExist(TankHeightOrLengthUnits)) Then
                    TankVolume = 0
                    TankVolumeUnits = ""
                End If
                'Initialize individual variables
                tankDiameterFt = TankDiameter * Convert_To_Feet(TankDiameterUnits)
                tankTotalLengthFt = TankHeightOrLength * Convert_To_Feet(TankHeightOrLengthUnits)
                'Calculate Volume in ft3
                throwawayVariable = CalculateTankDimension(tankDimension.volume, tankCapType, tankDiameterFt, tankTotalLengthFt)
                ' -1 is the no-solution code from CalculateTankDimension; the calculated dimension
                ' is then blanked to 0 with empty units.
                If throwawayVariable = -1 Then
                    TankVolume = 0
                    TankVolumeUnits = ""
                Else
                    TankVolume = throwawayVariable * Convert_From_Feet_Cubed(TankVolumeUnits)
                End If
            Case tankDimension.height, tankDimension.length
                If Not (UnitsExist(TankDiameterUnits) And UnitsExist(TankVolumeUnits)) Then
                    TankHeightOrLength = 0
                    TankHeightOrLengthUnits = ""
                End If
                'Initialize individual variables
                tankDiameterFt = TankDiameter * Convert_To_Feet(TankDiameterUnits)
                TankTotalVolumeFt3 = TankVolume * Convert_To_Feet_Cubed(TankVolumeUnits)
                'Calculate calculated dimension(h/l) in ft.
                throwawayVariable = CalculateTankDimension(tankDimension.height, tankCapType, tankDiameterFt, , TankTotalVolumeFt3)
                If throwawayVariable = -1 Then
                    TankHeightOrLength = 0
                    TankHeightOrLengthUnits = ""
                Else
                    TankHeightOrLength = throwawayVariable * Convert_From_Feet(TankHeightOrLengthUnits)
                End If
            Case tankDimension.diameter
                If Not (UnitsExist(TankHeightOrLengthUnits) And UnitsExist(TankVolumeUnits)) Then
                    TankDiameter = 0
                    TankDiameterUnits = ""
                End If
                'Initialize individual variables
                tankTotalLengthFt = TankHeightOrLength * Convert_To_Feet(TankHeightOrLengthUnits)
                TankTotalVolumeFt3 = TankVolume * Convert_To_Feet_Cubed(TankVolumeUnits)
                'Calculate calculated dimension(d) in ft.
                throwawayVariable = CalculateTankDimension(tankDimension.diameter, tankCapType, , tankTotalLengthFt, TankTotalVolumeFt3)
                If throwawayVariable = -1 Then
                    TankDiameter = 0
                    TankDiameterUnits = ""
                Else
                    TankDiameter = throwawayVariable * Convert_From_Feet(TankDiameterUnits)
                End If
        End Select
    End Sub
    'Converted to imprecision error handling on 10/18/2011
    Public Shared Function CalculateTankDimension(ByVal tankDimension As tankDimension, ByVal tankCapType As GlobalDeclarations.tankCapType, Optional ByVal diameter As Single = 0, Optional ByVal length As Single = 0, Optional ByVal volume As Single = 0) As Single
        'Inputs: tankDimension is what we are solving for.
        'tankCapType is the cap type.
        'userDimension should be set when one is solving for one of the other two geometries (i.e. if you are solving for Diameter then enter the length and volume).
        'This generic function will be used when we require the tank diameter but must first determine it though a polynomial root.
        'It does not rely of solver or object definitions.
        'Inputs: tankDimension & tankCapType (from GlobalDeclarations), userDimension, optional(if multiple of this function are going off) :: diameter, length, volume (feet and ft3 units)
        'Output: tankDimension in feet.

        Dim root(0 To 3) As Double
        Const noRootCode As Single = -1
        Dim diskVolume As Double, alpha As Double, diskConstant As Double
        Dim sectionAVolume As Double, sectionALength As Double, capLength As Double
        Dim index As Integer, num As Integer
        Dim A As Double, B As Double, C As Double
        '
        If tankCapType <> tankCapType.Flat Then
            alpha = TankCapGeometries(tankCapType).alpha2
            diskConstant = TankCapGeometries(tankCapType).diskVolumeConstant
        End If
        Select Case tankDimension
            Case tankDimension.volume
                If tankCapType = tankCapType.Flat Then
                    ' Example: D = 2 ft, L = 5 ft gives V = 5·π·4/4 ≈ 15.71 ft³.
                    volume = length * (PI * diameter ^ 2) / 4
                Else
                    'Find disk volume from Area vs. Height chart (in ft) for vertical container upto the centerline (alpha * diameter)
                    'by applying the disk function (shown later in the code) in ft^2
                    diskVolume = diskConstant * (diameter ^ 3)
                    capLength = alpha * diameter
                    sectionAVolume = (length - 2 * capLength) * (PI * diameter ^ 2) / 4
                    volume = 2 * diskVolume + sectionAVolume
                End If
                ' A negative straight section means the caps alone are longer than the tank; -1
                ' reports that no valid volume exists. For flat ends sectionAVolume stays 0.
                If volume < 0 OrElse sectionAVolume < 0 Then Return noRootCode
                Return volume
            Case tankDimension.height, tankDimension.length
                If tankCapType = tankCapType.Flat Then
                    length = 4 * volume / (PI * diameter ^ 2)
                Else
                    diskVolume = diskConstant * (diameter ^ 3)
                    capLength = alpha * diameter
                    sectionAVolume = volume - 2 * diskVolume 'Get the tank volume up to the centerline
                    sectionALength = 4 * sectionAVolume / (PI * diameter ^ 2)
                    length = sectionALength + 2 * capLength
                End If
                ' A negative straight length means the volume is smaller than the two caps alone.
                If length < 0 OrElse sectionALength < 0 Then Return noRootCode
                Return length
            Case tankDimension.diameter
                If tankCapType = tankCapType.Flat Then
                    diameter = Sqrt(4 * volume / (PI * length))
                    Return diameter       'Exit sub early because there are no other roots
                Else
                    'do not calculate the root in feet as they can not define the max tank diameter, but rather in units of vol/length. This makes feet a free variable
                    'otherwise length would have to be assumed which is an imprecision.
                    '
                    'set each of the coefficients and solve them:
                    A = 2 * diskConstant - PI / 2 * alpha
                    B = PI / 4 * length
                    C = 0
                    CUBIC(A, B, C, -volume, root(0), root(1), root(2), num)
                    Select Case num
                        ' A single real root is returned as is unless negative, without the
                        ' cap-fit or volume checks applied below.
                        Case 1
                            If root(0) < 0 Then Return noRootCode
                            diameter = root(0)
                            Return diameter       'Exit sub early because there are no other roots
                        Case 2, 3
                            'Do nothing here
                        Case Else
                            'Problems defining volume at max tank to length
                            Exit Function
                    End Select
                    For index = 0 To num - 1
                        'Max error free tank diameter, which is defined by maxD*alpha < L < 2(Horizontal Tank)
                        If root(index) >= 0 Then
                            capLength = alpha * root(index)
                            ' A root is kept only if both caps fit in the length and it reproduces
                            ' the given volume within tolerance.
                            If 2 * capLength <= length Then
                                Dim lengthTest As Single = CalculateTankDimension(tankDimension.volume, tankCapType, root(index), length)
                                If NearRealNumbers(lengthTest, volume, 0.99999) Then
                                    diameter = root(index)
                                    Return diameter
                                End If
                            End If
                        End If
                    Next

                    Return noRootCode
                End If
        End Select
    End Function
    '***********************************************************************************************************************
    Public Sub setKnownSteadyStatePressure(ByVal jct As Integer)
        'Purpose:   Only need to calculate the steady state pressure if the user is entering a steady state pressure
        '           in the junction or tank
        'Equations: Uses the initial volume (the given steady state volume), reference pressure (which defines the steady state pressure)
        '           Calculates the new volume for this given pressure and converts that into a liquid height. 
        '           Essentially it solves for the pressure at the interface based on the liquid height within the tank and the liquid pressure at the given reference pressure
        Dim elevChangeFeet As Single, submergedVolume_ft3 As Single, referencePressureFt As Double, ReferencePressureTemperature As Single, liquidDensity As Single
        Dim referenceVolume As Single, steadyStatePressure As Single, referenceTemperature As Single, referenceAmbientPressure As Single
        Dim gasReferencePressurePSIA As Single, gasReferenceVolumeFt3 As Single
        '
        If UseReferencePressure = 0 Then
            ReferencePressurePSIA = 0
            Exit Sub
        Else
            referenceAmbientPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, (JctObj(jct).JctElevation(1)), 0)
        End If
        Select Case ReferencePressureType
            Case 0 'HEAD
                ' Head case: the head in feet above the junction elevation is converted to
                ' pressure with the pipe's factor, and ambient pressure at the junction elevation
                ' is added.
                ReferencePressurePSIA = HToP(JctObj(jct).PipeIndex(1), G, True, False) * (Convert_To_Feet(ReferencePressureUnits) * ReferencePressure - JctObj(jct).JctElevation(1)) + referenceAmbientPressure
            Case 1 'PRESSURE
                ' With no tank geometry the entered pressure is used directly, with no gas or
                ' liquid-level correction.
                If TankGeometry = tankGeometryType.unspecified Then
                    ReferencePressurePSIA = ConvertPressure(ReferencePressure, ReferencePressureUnits, "", -1)
                Else
                    Select Case GasVolumeType
                        Case steadyStateGasVolumeCalculationType.gasVolumeKnown
                            referenceVolume = Convert_To_Feet_Cubed(InitialVolumeUnits) * InitialVolume
                            steadyStatePressure = ConvertPressure(ReferencePressure, ReferencePressureUnits, "", -1)
                        Case steadyStateGasVolumeCalculationType.isothermal
                            gasReferencePressurePSIA = ConvertPressure(GasReferencePressure, GasReferencePressureUnits, "", -1)
                            gasReferenceVolumeFt3 = Convert_To_Feet_Cubed(InitialVolumeUnits) * InitialVolume
                            steadyStatePressure = ConvertPressure(ReferencePressure, ReferencePressureUnits, "", -1)
                            ' Isothermal case, P·V constant. Example: 100 psia at 10 ft³
                            ' compressed to 200 psia gives 5 ft³.
                            referenceVolume = gasReferencePressurePSIA * gasReferenceVolumeFt3 / steadyStatePressure
                        Case steadyStateGasVolumeCalculationType.nonIsothermal
                            gasReferencePressurePSIA = ConvertPressure(GasReferencePressure, GasReferencePressureUnits, "", -1)
                            gasReferenceVolumeFt3 = Convert_To_Feet_Cubed(InitialVolumeUnits) * InitialVolume
                            referenceTemperature = ConvertTemperature(GasReferenceTemperature, GasReferenceTemperatureUnits, "")
                            steadyStatePressure = ConvertPressure(ReferencePressure, ReferencePressureUnits, "", -1)
                            If UserSpecifiedLiquidTemperature = False Then
                                'use system temperature
                                ReferencePressureTemperature = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. R")
                            ElseIf UserSpecifiedLiquidTemperature = True Then
                                'use temperature given
                                ReferencePressureTemperature = ConvertTemperature(SteadyStateLiquidTemperature, SteadyStateLiquidTemperatureUnits, "deg. R")
                            End If
                            ' Ideal gas: V = V_ref · P_ref / P · T / T_ref.
                            referenceVolume = gasReferenceVolumeFt3 * gasReferencePressurePSIA / steadyStatePressure * ReferencePressureTemperature / referenceTemperature
                    End Select
                    'determine the volume that is to be converted into a liquid height and elevation change which gives pressure at the interface and then pressure at this location
                    Select Case TankGeometry
                        Case tankGeometryType.unspecified
                            TankTotalVolumeFt3 = 0
                            tankTotalLengthFt = 0
                            tankDiameterFt = 0
                        Case tankGeometryType.vertical, tankGeometryType.horizontal
                            TankTotalVolumeFt3 = Convert_To_Feet_Cubed(TankVolumeUnits) * TankVolume
                            tankTotalLengthFt = TankHeightOrLength * Convert_To_Feet(TankHeightOrLengthUnits)
                            tankDiameterFt = TankDiameter * Convert_To_Feet(TankDiameterUnits)
                            createHeightVsVolumeChart()
                        Case tankGeometryType.variableGeometry
                            TankVariableGeometryData.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                            tankTotalLengthFt = TankVariableGeometryData.GetIndependentAtMaxValue(1) * Convert_To_Feet(VariableGeometryHeightUnits)
                            TankTotalVolumeFt3 = TankVariableGeometryData.GetMaxYValue(1) * Convert_To_Feet_Cubed(VariableGeometryVolumeUnits)
                            tankDiameterFt = 0
                    End Select
                    ' The liquid occupies whatever part of the tank the gas does not.
                    submergedVolume_ft3 = TankTotalVolumeFt3 - referenceVolume
                    Select Case TankGeometry
                        Case tankGeometryType.horizontal, tankGeometryType.vertical
                            ' Despite its name this holds the liquid height in feet, read from the
                            ' volume-to-height table.
                            referencePressureFt = liquidHeightVsSubmergedVolume.GetInterpolatedValueSolverUnits(submergedVolume_ft3, 1, True, 0, False, False, False)
                        Case tankGeometryType.variableGeometry
                            ' The user table has height as X and volume as Y, so X is looked up
                            ' from Y.
                            referencePressureFt = TankVariableGeometryData.GetInterpolatedXValueFromY(submergedVolume_ft3, 1, True, 0, False)
                    End Select

                    liquidDensity = JctObj(jct).rho
                    ' The elevation change counts only when it has units; otherwise it stays 0.
                    If UnitsExist(ElevChangeUnits) Then
                        elevChangeFeet = ElevChange * Convert_To_Feet(ElevChangeUnits)
                    End If
                    ' The result is the gas pressure plus the liquid head of the level and the
                    ' elevation change.
                    ReferencePressurePSIA = steadyStatePressure + liquidDensity * G * (referencePressureFt + elevChangeFeet) * 0.0002158399718807119
                End If
        End Select

    End Sub
    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)
        ' Any nonzero value sets the flag.
        If LoadFlagValue = 0 Then
            LoadFlag = False
        Else
            LoadFlag = True
        End If
    End Sub

#Region "Object Model - For Allowing Errors Thrown By Each Object To Be Trapped By The ""Errors"" Junction Window  "
    '
    Private mvarOptimizeFlag As Integer
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    Private mvarMDStore As DynamicArray
    '
#End Region

    '
End Class
