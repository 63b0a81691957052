Option Strict Off
Option Explicit On

' The four quadrant data window's named values: the pump's flow and pressure kinds, and the
' kinds of its inertia estimate and its transformation to rated conditions.
Partial Public Class FourQuadDataEntry_Form

    Friend NotInheritable Class PumpJunction
        Friend Enum PumpFlowTypes
            VOL_FLOW_TYPE = FlowTypeEnum.VF
            MAS_FLOW_TYPE = FlowTypeEnum.MF
        End Enum
        Friend Enum PumpPressureTypes
            HEAD_TYPE = PressTypeEnum.HR
            PRESSURE_TYPE = PressTypeEnum.PR
        End Enum
    End Class

    Friend NotInheritable Class FourQuadTestParameters
        Friend Enum eFlowtype_Inertia
            Volumetric = FlowTypeEnum.VF
            Mass = FlowTypeEnum.MF
        End Enum
        Friend Enum ePressuretype_Inertia
            HGL = PressTypeEnum.HR
            Pressure = PressTypeEnum.PR
        End Enum
        'Units_Mod family of the head
        Friend Enum eLengthType_Inertia
            Feet = UnitFamilyEnum.Length
        End Enum
        'Pump.FourQuadEntry_TransformType and FourQuadRatedConditions
        Friend Enum eTransformationType
            BEP = 0
            SSOP = 1
            CustomFlow = 2
        End Enum
        Friend Enum eBaseOperatingPoint
            BEP = RatedConditionEnum.BEP
            SSOP = 0
        End Enum
    End Class

    ''' <summary>
    ''' Fills the data set list: none, the user's data, and the library sets whose quality the
    ''' filters let through (preferred always, average and use-with-caution when checked), which
    ''' the pump keeps for its suggested set. The set chosen before stays chosen when it is listed.
    ''' </summary>
    Private Sub Load4QOptionsIntoCombobox()
        Dim Filters As New List(Of FourQuadQualityCategory) From {FourQuadQualityCategory.Preferred}
        If CHK_FilterAverage.Checked Then Filters.Add(FourQuadQualityCategory.Average)
        If CHK_FilterCaution.Checked Then Filters.Add(FourQuadQualityCategory.UseWithCaution)
        FormJctObj.JPump.PumpFourQuadDataSetFilters = Filters.ToArray
        Dim Selected As Integer = If(CMB_FourQuadDataSource.SelectedIndex >= 0, CMB_FourQuadDataSource.AFTListSelectedValue, FormJctObj.JPump.FourQuadSource)
        With CMB_FourQuadDataSource
            .BindStart()
            .AFTList.Clear()
            .AFTListAdd("- None Selected -", -1)
            .AFTListAdd("- User Specified -", 0)
            For J As Integer = 1 To 26
                If Filters.Contains(FourQuadDataStd(J).Category) OrElse J = Selected Then .AFTListAdd(GetPumpFourQuadText(J, True), J)
            Next
            .BindEnd()
            .SelectedIndex = Math.Max(.AFTListGetIndex(Selected), 0)
        End With
    End Sub

    ''' <summary>
    ''' Sets the four quadrant grid up for the number of angle increments entered: the angle
    ''' column, FH and FB, one row per angle from 0 to 360 degrees, with the pump's data in them
    ''' when it has as many points.
    ''' </summary>
    Private Sub Setup4QGridHeaders()
        Dim NumIncr As Integer = CInt(Val(TXT_NumAngleIncr.Text))
        If NumIncr <= 0 Then NumIncr = FormJctObj.JPump.NumAngleIncr
        ' A blank box shows the pump's count it opens with.
        If NumIncr > 0 AndAlso TXT_NumAngleIncr.Text = "" Then TXT_NumAngleIncr.Text = ToSTR(NumIncr)
        Dim Data As RawDataSet = FormJctObj.JPump.FourQuadData
        With GRD_FourQuad
            .Cols = 3
            .FixedRows = 1
            .Rows = 1 + Math.Max(NumIncr + 1, 1)
            .TextMatrix(0, 0) = "Theta (deg)"
            .TextMatrix(0, 1) = "FH"
            .TextMatrix(0, 2) = "FB"
            If NumIncr <= 0 Then Exit Sub
            Dim HasData As Boolean = Data IsNot Nothing AndAlso Data.NumDataPoints = NumIncr + 1
            For i As Integer = 0 To NumIncr
                .TextMatrix(i + 1, 0) = ToSTR(CSng(i * 360.0# / NumIncr))
                .TextMatrix(i + 1, 1) = If(HasData, ToSTR(Data.YValue(i + 1, 1)), "")
                .TextMatrix(i + 1, 2) = If(HasData, ToSTR(Data.YValue(i + 1, 2)), "")
            Next
        End With
    End Sub

    ''' <summary>Clears the specific speed estimate's inputs and result.</summary>
    Private Sub ResetEstimationFlyout()
        For Each T As TextBox In {TXT_Est_Flow, TXT_Est_Head, TXT_Est_Speed, TXT_Est_DiamMax, TXT_Est_DiamAct}
            T.Text = ""
        Next
        For Each L As Label In {LBL_Est_NsGPM, LBL_Est_NsMetric, LBL_Est_NsDimensionless}
            L.Text = ""
        Next
        LBL_Est_Warning.Visible = False
        NsCalculated = CSng(Common_Mod.GetSpecialOutputFlags(0, False))
    End Sub

    ''' <summary>
    ''' Draws on one comparison tab (Box 1 head, 2 efficiency, 3 power) the pump curve the four
    ''' quadrant data gives at rated speed, scaled to the best efficiency point, over the flow ratio
    ''' 0 to 1.5, beside the manufacturer's curve of the current configuration. Where it cannot be
    ''' drawn the tab lists why.
    ''' </summary>
    Private Sub Draw4QCompareCurve(ByVal Box As Integer, ByVal FontSize As Single)
        Dim Graph As AFTGraph = If(Box = 1, GRA_Head, If(Box = 2, GRA_Efficiency, GRA_Power))
        Dim Reasons As ListBox = If(Box = 1, LSB_HeadReasons, If(Box = 2, LSB_EfficiencyResons, LSB_PowerReasons))
        Dim FQ As RawDataSet = FormJctObj.JPump.FourQuadData
        ResetReasonListBoxes(Box)
        cantDrawGraphReasons.Clear()
        If FQ Is Nothing OrElse FQ.NumDataPoints < 2 Then cantDrawGraphReasons.Add("There is no four quadrant data.")
        If BEPFlow <= 0 OrElse BEPHead <= 0 Then cantDrawGraphReasons.Add("The pump curve has no best efficiency point.")
        If Box > 1 AndAlso BEPEff <= 0 Then cantDrawGraphReasons.Add("The pump has no efficiency data.")
        If Box = 3 AndAlso rho <= 0 Then cantDrawGraphReasons.Add("The fluid density is not known.")
        canDrawGraph = cantDrawGraphReasons.Count = 0
        Reasons.Items.AddRange(cantDrawGraphReasons.ToArray)
        Reasons.Visible = Not canDrawGraph
        Graph.Series.Clear()
        If Not canDrawGraph Then Exit Sub

        'h = FH (a² + v²) and b = FB (a² + v²) at speed ratio a = 1, the angle from the flow ratio v
        Dim Curve As New RawDataSet
        Curve.ResetNumYGroups(1)
        Dim RatedPowerHp As Double = BEPFlow * BEPHead * (rho / 62.3664) / (3960 * BEPEff / 100)
        For k As Integer = 0 To 30
            Dim v As Single = CSng(k * 0.05)
            Dim Theta As Single = CSng(Math.Atan2(1, v) * 180 / Math.PI)
            If OPT_AngleType_B.Checked Then Theta = 90 - Theta
            Dim h As Double = FQ.GetInterpolatedValue(Theta, 1) * (1 + v * v)
            Dim b As Double = FQ.GetInterpolatedValue(Theta, 2) * (1 + v * v)
            Dim Y As Double
            Select Case Box
                Case 1 : Y = h * BEPHead
                Case 2 : Y = If(b > 0, h * v / b * BEPEff, 0)
                Case Else : Y = b * RatedPowerHp
            End Select
            Curve.AddXYData(CSng(v * BEPFlow), CSng(Y), 1)
        Next
        DrawXYDataOnGraph(Graph, Curve, 1, False, 1, 1, "Four Quadrant")

        'the manufacturer's curve, in gal/min and the same Y units
        Dim Config As Integer = FormJctObj.JPump.CurrentConfig
        If mvarTempRawDataObj IsNot Nothing AndAlso Config >= 1 AndAlso Config <= UBound(mvarTempRawDataObj) Then
            Dim MC As RawDataSet = mvarTempRawDataObj(Config)
            If MC IsNot Nothing AndAlso MC.NumDataPoints > 0 Then
                Dim YFamily As Integer = If(Box = 1, UnitFamilyEnum.Length, If(Box = 2, UnitFamilyEnum.FracType, UnitFamilyEnum.Power))
                Dim YTo As String = If(Box = 1, "feet", If(Box = 2, "Percent", "hp"))
                DrawXYDataOnGraph(Graph, MC, Box, True, GetConversionFactor(UnitFamilyEnum.Flow, MC.XUnits, "gal/min"), GetConversionFactor(YFamily, MC.YUnits(Box), YTo), "Manufacturer")
            End If
        End If
        Graph.AxisX.Title.Text = "Flow (gal/min)"
        Graph.AxisY.Title.Text = If(Box = 1, "Head (feet)", If(Box = 2, "Efficiency (Percent)", "Power (hp)"))
        Graph.AxisX.Title.Font = New System.Drawing.Font(Graph.AxisX.Title.Font.FontFamily, FontSize)
        Graph.AxisY.Title.Font = New System.Drawing.Font(Graph.AxisY.Title.Font.FontFamily, FontSize)
    End Sub

End Class
