Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module Pump_Mod

#Region "Variable Declarations"

    'Four Quadrant Pump Data Variables

    Dim DHDATA(,,) As Single
    Dim DHValues() As Single
    Dim NumDHData As Integer
    Dim ViscData(,,) As Single
    Dim ViscValues() As Single
    Dim NumViscData As Integer
    Dim CQData(,) As Single
    Dim NumCQData As Integer
    Dim CHDATA(,,) As Single
    Dim NumCHData As Integer
    Dim CEDATA(,) As Single
    Dim NumCEData As Integer

    Friend Const WATERVISCOSITY_CST_AT68F As Double = 1.0
    ''' <summary>
    ''' CalcRFr uses this as the slope of its line, so changing it moves the speed ratio at which
    ''' that ratio reaches zero.
    ''' </summary>
    Friend Const ASSUMED_MAX_EFFICIENCY_DECIMAL As Double = 0.8
    Dim Viscosity_Correction_MaxEff_Flag As Integer
    ''' <summary>
    ''' This array has 27 entries, indices 0 to 26.
    ''' </summary>
    Friend FourQuadDataStd(26) As FourQuadDataType

#End Region

    ''' <summary>
    ''' Returns a string from a Pump Type enumeration
    ''' </summary>
    ''' <param name="PumpType">Pump Type Enumeration0</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function PumpTypeText(ByRef PumpType As GlobalDeclarations.PumpTypeEnum) As String
        ' There is no Case Else, so an unlisted enum value returns Nothing.
        Select Case PumpType
            Case GlobalDeclarations.PumpTypeEnum.PumpTypeCurve : Return "Pump Curve"
            Case GlobalDeclarations.PumpTypeEnum.PumpTypeVolFlow : Return "Fixed Volumetric Flow Rate"
            Case GlobalDeclarations.PumpTypeEnum.PumpTypeMassFlow : Return "Fixed Mass Flow Rate"
            Case GlobalDeclarations.PumpTypeEnum.PumpTypeFixedHeadRise : Return "Fixed Head Rise"
            Case GlobalDeclarations.PumpTypeEnum.PumpTypeFixedPressureRise : Return "Fixed Pressure Rise"
            Case GlobalDeclarations.PumpTypeEnum.PumpTypeFixedCompressionRatio : Return "Fixed Compression Ratio"
        End Select
    End Function

    ''' <summary>
    ''' Calculates the vertical solids head ratio and vertical solids efficiency ratio based on 3CM Process. Equations 20 from ""A Pump Selection and Sizing Methodology for Slurries". TRB Committe A3K08, Bergstrom,Vande Vloet
    ''' </summary>
    ''' <param name="SGS">Solids Specific Gravity</param>
    ''' <param name="Cv">Volume Concentration of Solids</param>
    ''' <param name="imp_diam">Pump Impeller Diameter in</param>
    ''' <param name="xh">Vertical Solids Head Ratio</param>
    ''' <param name="d50">d50, (Solid Diameter in microns for when 50% of particles are passing by weight, from slurry parameters table</param>
    ''' <returns>Vertical Solids Efficiency Ratio</returns>
    ''' <remarks>Call from <see cref="frmSlurryParameters.VertSolidsEffRatio">Slurry Parameters</see></remarks>
    Friend Function CalcCHSolids(ByVal SGS As Single, ByVal Cv As Single, ByVal imp_diam As Single, ByVal xh As Single,
                                 ByVal d50 As Single) As Single

        Dim imp_radius_in As Single
        ' The value is multiplied by 12 here, so the argument must arrive in feet; the 28
        ' threshold and the 43.75 reference below are in inches, and an argument already in inches
        ' would be scaled twelvefold.
        imp_diam *= 12.0
        If imp_diam <= 28.0 Then
            imp_radius_in = 4.04
        Else
            imp_radius_in = 6.5
        End If

        ' This is the d50 exponent. For example, d50 = 1000 gives alpha 0.4, and d50 = 100 gives
        ' 0.4 * 10^0.25 ≈ 0.71. A d50 of zero makes alpha infinite.
        Dim alpha As Single = 0.4 * (1000.0 / d50) ^ 0.25
        Dim beta As Single = 1.0
        ' Each factor equals 1 at its reference value: SGS 2.65, Cv 0.15, a 43.75 in impeller and
        ' xh 0. An SGS below 1 raises a negative base to 0.65, which gives NaN.
        Dim ff As Single = imp_radius_in * (d50 * 0.001) ^ alpha * (43.75 / imp_diam) ^ 0.9 * ((SGS - 1.0) / 1.65) ^ 0.65 * (Cv / 0.15) ^ beta * (1.0 - xh) ^ 2.0
        If ff < 0 Then ff = 0.0
        If ff > 100 Then ff = 100.0
        ' A NaN ff fails every comparison above and here, so it lands on the 1.0 branch.
        If ff <= 100.0 Then
            Return 1 - ff / 100
        Else
            Return 1.0
        End If

    End Function

    ''' <summary>
    ''' Calculates the Vertical Solids Head Ratio and Vertical Solids Efficiency Ratio based on the 4CM equations from draft updated correlations of the Slurry Flow Committee
    ''' </summary>
    ''' <param name="DownstreamPipe">Outlet Pipe from Pump</param>
    ''' <param name="PumpImpellerDiameter">Impeller Diameter of Pump in Feet</param>
    ''' <param name="C_hf">Vertical Solids Head Ratio for Fine Solids</param>
    ''' <param name="C_ef">Vertical Solids Efficiency Ratio for Fine Solids</param>
    ''' <param name="ViscosityCorrection">Boolean to indicate whether to include viscosity correction</param>
    ''' <param name="C_H">1x1 Array for Solids Ratio Ch value</param>
    ''' <param name="C_E">1x1 Array for Solids Ratio Ce value</param>
    ''' <remarks>Call this routine from <see cref="frmPump.SolidsRatios">Solids Ratios button</see></remarks>
    Friend Sub CalcCHSolids_4CM(ByVal DownstreamPipe As Integer, ByVal PumpImpellerDiameter As Single, ByVal C_hf As Single, ByVal C_ef As Single, ByVal ViscosityCorrection As Boolean, ByRef C_H As Single, ByRef C_E As Single)

        Dim imp_radius As Single = 0.5 * PumpImpellerDiameter
        Dim alpha As Single = 0.4
        Dim d50pseudohomo As Single
        ' The three d50 values are scaled by 1000 before they are used as a base for alpha.
        d50pseudohomo = PipeObj(DownstreamPipe).SLROutput_d_50PseudoHomogeneous * 1000
        Dim d50hetero As Single
        d50hetero = PipeObj(DownstreamPipe).SLROutput_d_50Heterogenous * 1000
        Dim d50fullstrat As Single
        d50fullstrat = PipeObj(DownstreamPipe).SLROutput_d_50FullyStratified * 1000
        Dim Ss As Single
        Ss = PipeObj(DownstreamPipe).SLROutput_Ss
        Dim Sf As Single
        Sf = PipeObj(DownstreamPipe).SLROutput_Sf
        Dim Sf_Star As Single
        Dim Sf_Dbl_Prime As Single
        Dim Sf_Tri_Prime As Single
        Dim x_fines As Single
        x_fines = PipeObj(DownstreamPipe).SLROutput_X_Fines
        Dim x_psuedohomo As Single
        x_psuedohomo = PipeObj(DownstreamPipe).SLROutput_X_Pseudohomogenous
        Dim x_hetero As Single
        x_hetero = PipeObj(DownstreamPipe).SLROutput_X_Heterogenous
        Dim x_fullstrat As Single
        x_fullstrat = PipeObj(DownstreamPipe).SLROutput_X_FullyStratified
        Dim Cvd As Single
        Cvd = PipeObj(DownstreamPipe).SLROutput_Cvd

        Dim C_Hfs As Single
        Dim C_Hd As Single
        Dim C_Htri As Single
        Dim C_Efs As Single
        Dim C_Ed As Single

        Dim A_dblprime As Single = PipeObj(DownstreamPipe).SLROutput_A_DblPrime
        Dim B_dblprime As Single = PipeObj(DownstreamPipe).SLROutput_B_DblPrime
        Dim C_dblrime As Single = PipeObj(DownstreamPipe).SLROutput_C_DblPrime


        ' With the correction off, only the coarse fractions reduce C_H and C_E.
        If ViscosityCorrection = True Then
            C_Hfs = (1 - C_hf) * 100
            C_Efs = (1 - C_ef) * 100
        Else
            C_Hfs = 0.0
            C_Efs = 0.0
        End If

        If x_psuedohomo > 0 Then
            ' The carrier SG is raised by the finer fractions before each coarser term is
            ' computed. Each later stage adds one more fraction, and a fraction of zero leaves its
            ' term at 0.
            Sf_Star = Sf + x_fines * Cvd * (Ss - Sf) / (1 - Cvd * (1 - x_fines))
            C_Hd = A_dblprime * 8 * (1.0 / PumpImpellerDiameter) ^ imp_radius * (d50pseudohomo) ^ alpha * ((Ss - Sf_Star) / 1.65) * (x_psuedohomo * Cvd / 0.15)
        End If

        If x_hetero > 0 Then
            Sf_Dbl_Prime = Sf + (x_fines + x_psuedohomo) * Cvd * (Ss - Sf) / (1 - Cvd * (1 - x_fines - x_psuedohomo))
            C_Htri = C_dblrime * 8 * (1.0 / PumpImpellerDiameter) ^ imp_radius * (d50hetero) ^ alpha * ((Ss - Sf_Dbl_Prime) / 1.65) * (x_hetero * Cvd / 0.15)
        End If

        If x_fullstrat > 0 Then
            Sf_Tri_Prime = Sf + (x_fines + x_psuedohomo + x_hetero) * Cvd * (Ss - Sf) / (1 - Cvd * (1 - x_fines - x_psuedohomo - x_hetero))
            C_Ed = B_dblprime * 8 * (1.0 / PumpImpellerDiameter) ^ imp_radius * (d50fullstrat) ^ alpha * ((Ss - Sf_Tri_Prime) / 1.65) * (x_fullstrat * Cvd / 0.15)
        End If


        ' Fines and coarse terms combine as a root sum of squares, in percent. For example, 3 and
        ' 4 give 5, so C_H = 0.95. C_H and C_E share the same coarse sum and differ only in the
        ' fines term.
        C_H = 1 - ((C_Hfs) ^ 2 + (C_Hd + C_Htri + C_Ed) ^ 2) ^ 0.5 / 100.0

        C_E = 1 - ((C_Efs) ^ 2 + (C_Hd + C_Htri + C_Ed) ^ 2) ^ 0.5 / 100.0

    End Sub

    ''' <summary>
    ''' Returns the text for the slurry derate method.
    ''' </summary>
    ''' <param name="SlurryFlowMethod">Integer that describes which Derate Method (range 0 to 4)</param>
    ''' <returns>String text for Derate Method</returns>
    ''' <remarks></remarks>
    Friend Function DerateMethodText(ByRef SlurryFlowMethod As Integer) As String
        Select Case SlurryFlowMethod
            ' The codes are not listed in numeric order; 4 is the 4-component model. Any unlisted
            ' code returns an empty string.
            Case 0 : Return "None"
            Case 1 : Return "ANSI/HI 12.1-12.6-2016"
            Case 4 : Return "4-Component Model ANSI/HI 12.1-12.6-2016"
            Case 2 : Return "Warman"
            Case 3 : Return "User Defined"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Calculates the Vertical Solids Shaft Speed Ratio
    ''' </summary>
    ''' <param name="SpeedRatio">Pump Speed Ratio NOT % BEP</param>
    ''' <returns>Single Value, Vertical Solids Shaft Speed Ratio</returns>
    ''' <remarks>See Derate Curve Plot.</remarks>
    Friend Function CalcRFr(ByRef SpeedRatio As Single) As Single
        Dim RFRTemp As Single
        ' The line reaches 0 at a speed ratio of 1/0.8 = 1.25. For example, 0.5 gives 0.6.
        ' Negative ratios are held at 1.
        RFRTemp = 1.0 - ASSUMED_MAX_EFFICIENCY_DECIMAL * SpeedRatio
        If RFRTemp < 0 Then RFRTemp = 0
        If RFRTemp > 1 Then RFRTemp = 1.0
        Return RFRTemp
    End Function

    ''' <summary>
    ''' Calculates Warman's Vertical Solids Flowrate Ratio 
    ''' </summary>
    ''' <param name="PctBEP">% of Best Efficiency Point</param>
    ''' <param name="FlowGPM">Flowrate in GPM</param>
    ''' <returns>Vertical Solids Flowrate Ratio</returns>
    ''' <remarks>This value for RFQ varies between 0 and 1.</remarks>
    Friend Function CalcRFq(ByRef PctBEP As Double, ByRef FlowGPM As Double) As Double

        Dim QCurveFit(,) As Single
        Dim FlowRates() As Single
        Dim FlowRatios() As Single
        Dim RFQPartial() As Single
        Dim CoeffOrder As Integer

        Dim QChart As Integer
        Dim Spd_Chart As Integer
        Dim Rfq(,) As Single
        Dim fndret() As Single
        Dim qval1 As Single
        Dim qval2 As Single

        CoeffOrder = 6
        ReDim FlowRates(4)
        ' Index 0 of these arrays is left unused; rows and columns start at 1.
        ReDim FlowRatios(7)
        ReDim Rfq(7, 4)
        ReDim QCurveFit(4, CoeffOrder)
        ReDim RFQPartial(CoeffOrder)
        ReDim fndret(7)

        'Set the Flow and Flow Ratios for the Curve Fit
        FlowRates(1) = 50
        FlowRates(2) = 1000
        FlowRates(3) = 2000
        FlowRates(4) = 3000

        FlowRatios(1) = 0.0
        FlowRatios(2) = 0.25
        FlowRatios(3) = 0.5
        FlowRatios(4) = 0.75
        FlowRatios(5) = 1.0
        FlowRatios(6) = 1.125
        FlowRatios(7) = 1.25

        'This block loads the data from Warman for the line part of the equation.
        Rfq(1, 1) = 0.5
        Rfq(1, 2) = 0.37
        Rfq(1, 3) = 0.215
        Rfq(1, 4) = 0

        Rfq(2, 1) = 0.69
        Rfq(2, 2) = 0.59
        Rfq(2, 3) = 0.5
        Rfq(2, 4) = 0.36

        Rfq(3, 1) = 0.85
        Rfq(3, 2) = 0.805
        Rfq(3, 3) = 0.76
        Rfq(3, 4) = 0.685

        Rfq(4, 1) = 0.96
        Rfq(4, 2) = 0.95
        Rfq(4, 3) = 0.935
        Rfq(4, 4) = 0.915

        Rfq(5, 1) = 1
        Rfq(5, 2) = 1
        Rfq(5, 3) = 1
        Rfq(5, 4) = 1

        ' Each row holds one flow ratio across the four flow rates. The peak of 1 is at ratio 1.0,
        ' and the values fall to 0 at 1.25.
        Rfq(6, 1) = 0.78
        Rfq(6, 2) = 0.78
        Rfq(6, 3) = 0.78
        Rfq(6, 4) = 0.78

        Rfq(7, 1) = 0
        Rfq(7, 2) = 0
        Rfq(7, 3) = 0
        Rfq(7, 4) = 0

        'Loop Through the Different Flow Values (there are four) to load the coefficients into the QCurveFit matrix
        For Flow As Integer = 1 To 4
            'Load the coefficients into the QCurveFit matrix
            For FlowRatio As Integer = 1 To 7
                fndret(FlowRatio) = Rfq(FlowRatio, Flow)
            Next

            ' Seven points and order 6 give one polynomial through each flow column's seven
            ' values. The fit is rebuilt on every call.
            Call PolyCurveFit(FlowRatios, fndret, 7, CoeffOrder, RFQPartial)

            'Take the fitted coefficients and load it into a the QCurveFit matrix
            For coef As Integer = 0 To CoeffOrder
                QCurveFit(Flow, coef) = RFQPartial(coef)
            Next

        Next Flow

        '' TAKE THE LOADED QCurveFit array and setup for the rest of the code

        'If the Flow rate is less than the lowest bounds of the data, then use just use coefficients from the lowest flow ratio
        If FlowGPM <= FlowRates(1) Then
            ' At either end both indices point to the same column, so qval1 and qval2 are equal.
            QChart = 1
            Spd_Chart = 1
            'If the Flow rate is greater than the highest bounds of the data, then use just use coefficients from the highest flow ratio
        ElseIf FlowGPM >= FlowRates(4) Then
            QChart = 4
            Spd_Chart = 4
            'If the Flow rate is between the bounds, then get coefficients of the two surrounding coeffients list
        Else
            ' Flows strictly between 50 and 3000 always find a bracket here. For example, 1500 GPM
            ' gives columns 2 and 3 (1000 and 2000).
            For i As Integer = 2 To 4
                If FlowGPM < FlowRates(i) Then
                    QChart = i - 1
                    Spd_Chart = i
                    Exit For
                End If
            Next
        End If


        '' The polynomial is evaluated at every point.
        '' The values interpolated from PctBEP will not be exactly at one of the points
        '' It cannot be assumed that the closest interpolated value will suffice

        qval1 = 0.0
        For ndx As Integer = 0 To CoeffOrder
            ' The fits were made on flow ratios 0 to 1.25, so PctBEP is read on that scale. A
            ' value such as 100 lies far outside the fitted range.
            qval1 = qval1 + QCurveFit(QChart, ndx) * (PctBEP ^ ndx)
        Next

        qval2 = 0.0
        For ndx As Integer = 0 To CoeffOrder
            qval2 = qval2 + QCurveFit(Spd_Chart, ndx) * (PctBEP ^ ndx)
        Next

        CalcRFq = Interpolate_Y(FlowGPM, FlowRates(QChart), FlowRates(Spd_Chart), qval1, qval2)

        ' A sixth-order fit can overshoot between and beyond its points, so the result is held to
        ' 0..1.
        If CalcRFq < 0.0 Then
            CalcRFq = 0.0
        ElseIf CalcRFq > 1.0 Then
            CalcRFq = 1.0
        End If

    End Function

    ''' <summary>
    ''' This function uses Warman's derating method to calculate the erosion rate for solids based on the Hindered Rise.
    ''' </summary>
    ''' <param name="HR">Oendorff Hindered Rise Correlation Result</param>
    ''' <param name="Cv">Volume Concentration of solids in solution.</param>
    ''' <returns>Erosion Rate</returns>
    ''' <remarks>This function is call by <see cref="CalcCHER">CalcCHER Routine</see></remarks>
    Friend Function GetWarmanERFromHR(ByRef HR As Single, ByRef Cv As Single) As Single

        'Function calculates the erosion rate for solids based on the Hindered Rise.
        '-Values taken from the Oendorff article numbers are rough approximations of the values in the Warman rules.
        'Input: Oendorff Hindered Rise Correlation Result; Volume Concentration of Solids.
        'Output: Erosion Rate as each Function Value.
        Dim ER1 As Single
        Dim ER2 As Single
        Dim interpcoef As Single
        Dim Cv_ER_Actual As Single
        Cv_ER_Actual = Cv

        Select Case Cv_ER_Actual
            ' The Case ranges share their end points and the first match wins, so Cv 20 takes this
            ' branch and Cv 30 takes the 20 To 30 branch. Cv is in percent, not a fraction.
            Case Is <= 20
                ER2 = HR
            Case 20 To 30
                ER1 = HR
                ' Each of these lines maps HR 1 to 1, so at HR 1 the result is 1 for any Cv.
                ER2 = 1.19047619 * HR - 0.19047619  '1-HR(Iteration #3)
                ' This weight falls from 1 at the lower bound to 0 at the upper. For example, Cv
                ' 25 with HR 0.9 gives 0.5*0.9 + 0.5*0.881 ≈ 0.890.
                interpcoef = (1 - ((Cv_ER_Actual - 20) / 10))
                ER2 = (interpcoef * ER1) + ((1 - interpcoef) * ER2)
            Case 30 To 40
                ER1 = 1.19047619 * HR - 0.19047619
                ER2 = 1.298701299 * HR - 0.298701299  '1-E(Iteration #4)
                interpcoef = (1 - ((Cv_ER_Actual - 30) / 10))
                ER2 = (interpcoef * ER1) + ((1 - interpcoef) * ER2)
            Case 40 To 50
                ER1 = 1.298701299 * HR - 0.298701299
                ER2 = 1.408450704 * HR - 0.408450704  '1-E(Iteration #5)
                interpcoef = (1 - ((Cv_ER_Actual - 40) / 10))
                ER2 = (interpcoef * ER1) + ((1 - interpcoef) * ER2)
            Case Else
                ER2 = 1.408450704 * HR - 0.408450704  '1-E(Iteration #5)
        End Select
        GetWarmanERFromHR = ER2
    End Function

#Region "Four Quadrant Methods"

    ''' <summary>
    ''' This internal subroutine loads the standard published Four Quadrant data from four authors into arrays which are shared amonsgt the app.
    ''' </summary>
    ''' <remarks>This is the actual data. See FOURQUAD.XLS
    ''' Called from <see cref="SelectAndEvaluatePS"> Select and Evaluate PS</see></remarks>
    Friend Sub LoadStandardFourQuadDataIntoArrays()
        LoadStandardFourQuadDataIntoArraysDonsky()
        LoadStandardFourQuadDataIntoArraysBrownRogers()
        LoadStandardFourQuadDataIntoArraysThorley()
        LoadStandardFourQuadDataIntoArraysAyderIlikan()
    End Sub

#End Region
End Module
