' Lets the user set up a pipe fluid's viscosity model on a user control, split across three
' event-driven routines. UpdateViscModelCurveGraph builds a shear stress versus shear rate curve
' from the fitted constants LocalNSLConstant0, LocalNSLConstant1 and LocalNSLSlope. It takes its
' axis range and units from mvarLocalRheologicalData and hands the points to shared DevExpress
' chart helpers. CMB_ViscModel_SelectedIndexChanged first hides the model-specific panels, images
' and optional controls, then shows only those of the chosen model, using mvarFormUsageType to
' decide whether fittings and K-correction panels appear. LoadFluidsIntoList fills a ListView from
' custom fluids, Chempak or RefProp depending on a database code, then selects a starting item.
Imports DevExpress.XtraCharts

''' <summary>
''' Contains all parts of the form to specify pipe fluid's viscosity.  Uses *_Mod modules to perform tasks.
''' </summary>
''' <remarks></remarks>
Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl


#Region " n * * * Declarations * * * "

#End Region

#Region " n * * * Load and Initialize Procedures * * * "


#Region " n * * * Variables * * * "
    '############################################################################################################
    ' Name:    Private mvarFormUsageType As Integer
    ' Purpose: Sets Form Usage Type to either single pipe (0 ) or compressible flow (1)
    '###################################################################################################################

    '########################################################################################
    ' Name:    Private CustomBinghamFluid as Boolean
    ' Purpose: Fluid type is custom and useer Used dialog box to define
    '########################################################################################

#End Region

    '############################################################################################################
    ' Name:    Private Sub UpdateViscModelCurveGraph(ByVal LocalNSLType As Integer)
    ' Purpose: Draws visc model curve on graph 
    '########################################################################################
    Private Sub UpdateViscModelCurveGraph(ByVal LocalNSLType As Integer)

        Dim g As AFTGraph
        Dim XMax, XMin As Single
        Dim LocalRawData As RawDataSet

        Dim XUnits, YUnits, XTitle, YTitle As String
        ' Four slots (indices 0 to 3), of which only 0 to 2 are filled below: constant 0, constant
        ' 1 and the slope, in the order the curve formulas read them.
        Dim VisModelCuveConst(3) As Single

        ' Both axis units come from the rheological data; the Y unit is read from its first Y
        ' group, matching the single group used for the curve.
        XUnits = mvarLocalRheologicalData.XUnits
        YUnits = mvarLocalRheologicalData.YUnits(1)

        ' LocalNSLRawDataType is a form field, not the LocalNSLType parameter; a value of 1 labels
        ' the axis du/dy and anything else labels it 8V/D.
        XTitle = "Shear Rate " & AddParen(If(LocalNSLRawDataType = 1, "du/dy", "8V/D"), False)
        YTitle = "Shear Stress"


        ' With user-entered constants selected no curve is drawn at all; the chart is hidden and
        ' nothing else in the routine runs.
        If OPT_NSLConstantCalculation_User.Checked = True Then
            GRA_Curve_0.Visible = False
        Else
            Dim N As ViscosityModel 'Viscosity Model obj (power law, bingham, and rheology
            N = ComponentData.SystemData.ViscosityData
            'Load VisModelCuveConst array according to LocalNSLConstant0, LocalNSLConstant1 and LocalNSLSlope
            VisModelCuveConst(0) = LocalNSLConstant0
            VisModelCuveConst(1) = LocalNSLConstant1
            VisModelCuveConst(2) = LocalNSLSlope
            N = Nothing

            ' The curve is drawn only when both constants are nonzero; if either is exactly zero
            ' the chart is hidden in the Else branch below.
            If Not (LocalNSLConstant0 = 0.0F) And Not (LocalNSLConstant1 = 0.0F) Then

                g = GRA_Curve_0
                ' Old series are cleared first so that repeated calls replace the curve instead of
                ' stacking several on the chart.
                g.Series.Clear()
                g.Legend.Visibility = DevExpress.Utils.DefaultBoolean.False


                LocalRawData = Nothing
                ' A fresh data set is built on every call so points from an earlier drawing are
                ' never reused; one Y group is enough because only one curve is plotted.
                LocalRawData = New RawDataSet 'Initialize local info
                LocalRawData.ResetNumYGroups(1) 'Make sure there is 1 group

                GRA_Curve_0.Visible = True

                ' The plotted range follows the span of the rheological data. XMin is only used by
                ' the polynomial case and the final formatting call, while the point loops start
                ' at zero.
                XMax = CSng(mvarLocalRheologicalData.GetMaxXValue)
                XMin = CSng(mvarLocalRheologicalData.GetMinXValue)
                ' Rounding is applied only when XMax is positive and not above 1e20. At 10000 or
                ' more RoundNumber gets 2 instead of 1 as its last argument; zero, negative or
                ' huge values pass through unrounded.
                If XMax > 0 And XMax <= 1.0E+20 Then
                    If XMax < 10000 Then
                        XMax = CSng(RoundNumber(XMax, 1, 1))
                    Else : XMax = CSng(RoundNumber(XMax, 1, 2))
                    End If
                End If

                Dim GraphMaxPoint As Int32
                ' The loops run from 0 to GraphMaxPoint inclusive, giving GraphMaxPoint + 1
                ' points. For example, a preference of 99 gives GraphMaxPoint 100, so 101 points
                ' spaced XMax/100 apart.
                GraphMaxPoint = (ComponentData.GeneralPref.MaxDataPointsInTables + 1)

                ' Type 0 plots 10^c0 times x^c1, type 1 passes the constants to the polynomial
                ' drawer, and type 2 plots c0 + c1 times x^c2. Any other value draws no series,
                ' although titles and formatting still run.
                Select Case LocalNSLType
                    Case 0 ' Calculate points for curve from c* R^x
                        Dim I As Int32
                        For I = 0 To GraphMaxPoint
                            Dim FluidXValue As Single
                            Dim FluidYValue As Single
                            ' X is spaced evenly from 0 at I = 0 up to exactly XMax at I =
                            ' GraphMaxPoint.
                            FluidXValue = CSng(((I * XMax) / GraphMaxPoint))
                            ' Constant 0 is a base-10 exponent. For example, c0 = 1, c1 = 0.5 and
                            ' x = 4 give 10 times 2 = 20; with a positive c1 the first point (x =
                            ' 0) is 0.
                            FluidYValue = CSng((10 ^ VisModelCuveConst(0)) * (FluidXValue ^ VisModelCuveConst(1)))
                            LocalRawData.AddXYData(FluidXValue, FluidYValue, 1, 0, False)
                        Next I

                        'Draw Data on graph
                        DrawXYDataOnGraph(g, LocalRawData, 1, False, 1.0F, 1.0F, "")

                    Case 1

                        ' Unlike the other two cases, this one lets DrawCurveOnGraph compute its
                        ' own points across XMin to XMax from the three constants, passing 2 with
                        ' the polynomial fit type.
                        DrawCurveOnGraph(g, GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial, 2, VisModelCuveConst, XMax, XMin, GraphMaxPoint, False, 0.0F, "")
                    Case 2
                        Dim I As Int32

                        For I = 0 To GraphMaxPoint
                            Dim FluidXValue As Single
                            Dim FluidYValue As Single
                            FluidXValue = CSng(((I * XMax) / GraphMaxPoint))
                            ' Constant 0 is an additive offset here. For example, c0 = 5, c1 = 2,
                            ' c2 = 0.5 and x = 9 give 5 + 2 times 3 = 11, and with a positive c2
                            ' the curve starts at c0 when x = 0.
                            FluidYValue = CSng(VisModelCuveConst(0) + VisModelCuveConst(1) * (FluidXValue ^ VisModelCuveConst(2)))
                            LocalRawData.AddXYData(FluidXValue, FluidYValue, 1, 0, False)
                        Next I
                        'Draw Data on graph
                        DrawXYDataOnGraph(g, LocalRawData, 1, False, 1.0F, 1.0F, "")
                End Select

                'Add Titles
                If UnitsExist(XUnits) = True Then
                    ' A unit suffix is added only when UnitsExist accepts the unit string. X uses
                    ' the velocity-or-velocity-squared display units, and Y uses the viscosity
                    ' display units.
                    g.AxisX.Title.Text = XTitle & " (" & GetCustomDisplayUnit(ColUnitsEnum.colVelocityOrVelocitySquared, XUnits) & ")"
                Else
                    g.AxisX.Title.Text = XTitle
                End If

                If UnitsExist(YUnits) = True Then
                    g.AxisY.Title.Text = YTitle & " (" & GetCustomDisplayUnit(ColUnitsEnum.colViscosity, YUnits) & ")"
                Else
                    g.AxisY.Title.Text = YTitle
                End If

                'Set Autoscale
                g.AxisX.WholeRange.Auto = True
                ' All three axes are set to autoscale before FormatGraphVisualsBestFit applies its
                ' own limits.
                g.AxisY.WholeRange.Auto = True
                g.AxisY2.WholeRange.Auto = True



                'Auto Calculate the Viscosity Curve Max and Min along with data points
                Dim XMaxCurve, YMaxCurve, XMinCurve, YMinCurve As Double
                ' The starting values are the extremes of Double so that the first point compared
                ' replaces them.
                XMaxCurve = Double.MinValue
                YMaxCurve = Double.MinValue
                XMinCurve = Double.MaxValue
                YMinCurve = Double.MaxValue

                If g.Series.Count > 0 Then
                    ' Only the first series is scanned, reading each point's argument value from
                    ' Values(0).
                    For I As Integer = 0 To g.Series(0).Points.Count - 1
                        If g.Series(0).Points(I).Values(0) < XMinCurve Then
                            XMinCurve = g.Series(0).Points(I).Values(0)
                        ElseIf g.Series(0).Points(I).Values(0) > XMaxCurve Then
                            XMaxCurve = g.Series(0).Points(I).Values(0)
                        End If
                    Next
                Else
                    ' With no series on the chart, for example after an unknown LocalNSLType, NaN
                    ' is passed as the curve's X bounds.
                    XMinCurve = Double.NaN
                    XMaxCurve = Double.NaN
                End If

                ' Both the data range (XMin, XMax) and the computed curve range are handed to the
                ' shared formatter, together with the constant 10.
                FormatGraphVisualsBestFit(g, True, XMin, XMax, XMinCurve, XMaxCurve, YMinCurve, YMaxCurve, 10, False, False)
                g = Nothing
            Else
                GRA_Curve_0.Visible = False
            End If

        End If

    End Sub

    Private Sub CMB_ViscModel_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ViscModel.SelectedIndexChanged
        ' When the custom Bingham flag is set and LoadFlag is False, the handler returns at once
        ' and the panels keep their current layout.
        If CustomBinghamFluid = True AndAlso Me.LoadFlag = False Then Exit Sub
        'Handles Changes in viscosity models and the selection of them
        If EXE_Mode Then On Error Resume Next
        Dim ColorTemp As System.Drawing.Color
        Dim VisModel As Integer
        Dim ColorBack As System.Drawing.Color
        'prevent changing selection when required
        If DoNotChangeSelection Then Exit Sub

        'Used to set dryness textbox after load or unload pulp model.
        ColorBack = TXT_Dryness.BackColor
        ' The dryness box's current back color is copied and later applied to the dryness, K, n
        ' and HB text boxes, so they all share one color after a model change.
        ColorTemp = ColorBack
        With CMB_ViscModel
            If .SelectedItem Is Nothing Then
                ' If nothing is selected, the first AFTList entry is forced so that VisModel can
                ' always be read from SelectedItem.value.
                .SelectedItem = .AFTList(0)
            End If
            ' VisModel is the numeric value of the selected item, and is compared against
            ' ViscConstTypeEnum below.
            VisModel = CInt(CMB_ViscModel.SelectedItem.value)
        End With

        'Turn Off selectdesired fluid presets frame and Pipe Elevations
        FRM_PulpStock.BorderStyle = Windows.Forms.BorderStyle.None
        ' Reset step: every model image and optional control is turned off here, and each Case
        ' turns back on only what its model needs. A new model must therefore re-enable its own
        ' controls.
        FRM_Nonnewtonian.BorderStyle = Windows.Forms.BorderStyle.None
        IMG_PowerLaw.Visible = False
        IMG_Bingham.Visible = False
        IMG_HerschelBulkley.Visible = False
        IMG_PowerLawGraph.Visible = False
        IMG_BinghamGraph.Visible = False
        IMG_HerschelBulkleyGraph.Visible = False


        LBL_VaporPressure.Visible = False
        TXT_VaporPressure.Visible = False
        CMB_VaporPressureUnits.Visible = False
        LBL_Optional.Visible = False
        BTN_EnterScaledData.Visible = False
        OPT_NSLConstantCalculation_Rheological.Enabled = False
        BTN_NSLConstantCalculation.Enabled = False

        ' The curve chart is hidden on every model change and reappears only when
        ' UpdateViscModelCurveGraph draws it again.
        GRA_Curve_0.Visible = False

        'enable/disable groupboxes and choices
        If mvarFormUsageType = 1 Then 'This is for compressible flow
            ' Usage type 1 shows the fittings and K panels only below complexity level 100; at 100
            ' or above their visibility is left as it was.
            If ComplexityLevel < 100 Then
                FRM_NSLFittings.Visible = True
                FRM_KNonNewtonian.Visible = True
                FRM_NSLConstantCalculation.Visible = True
                ' The non-Newtonian frame is placed directly to the right of the constant
                ' calculation frame.
                FRM_Nonnewtonian.Left = FRM_NSLConstantCalculation.Left + FRM_NSLConstantCalculation.Width

                ' Makes sure exactly one fittings option starts checked, defaulting to equivalent
                ' length when none is.
                If OPT_Fittings_EqLen.Checked = False And OPT_Fittings_FrictionRatio.Checked = False And OPT_Fittings_None.Checked = False Then
                    OPT_Fittings_EqLen.Checked = True
                End If
            End If
        Else
            ' For any usage type other than 1, the fittings and K-correction panels are hidden.
            FRM_NSLFittings.Visible = False
            FRM_KNonNewtonian.Visible = False
            FRM_NSLConstantCalculation.Visible = True
            FRM_Nonnewtonian.Left = FRM_NSLConstantCalculation.Left + FRM_NSLConstantCalculation.Width
        End If

        'fill in stock types if on pulp stock
        Select Case VisModel
            ' n Water
            Case ViscConstTypeEnum.ViscConstWater, 5, ViscConstTypeEnum.ViscConstOther
                ' Water, 5 and Other share one layout: no pulp or non-Newtonian panels, with vapor
                ' pressure shown. The Optional label appears unless the form's fluid type is Bayer
                ' liquor.
                FRM_PulpStock.Visible = False
                FRM_NSLConstantCalculation.Visible = False
                FRM_Nonnewtonian.Visible = False
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                If Not (GetFluidTypeFromForm() = eFluidType.kBayerLiquorFluid) Then
                    LBL_Optional.Visible = True
                End If

                ' Friction ratio is moved to equivalent length before being disabled, so this
                ' group never leaves a disabled option checked.
                OPT_NSLConstantCalculation_User.Checked = True
                If OPT_Fittings_FrictionRatio.Checked = True Then
                    OPT_Fittings_EqLen.Checked = True
                End If
                OPT_Fittings_FrictionRatio.Enabled = False
                BTN_HomogeneousScaleUpModelInfo.Visible = False

            ' The Duffy stock layout shows the pulp stock and correction frames and hides the
            ' non-Newtonian entry.
            Case ViscConstTypeEnum.ViscConstDuffyStock
                FRM_PulpStock.Visible = True
                FRM_Correction.Visible = True

                'Hide the Nonnewtonian Fluid panel
                FRM_NSLConstantCalculation.Visible = False
                FRM_Nonnewtonian.Visible = False
                ' Show Frame KNonNewtonian for compressible flow
                If mvarFormUsageType = 1 Then
                    FRM_KNonNewtonian.Visible = True
                End If

                ' Refills the pulp model combo with the Duffy list and sets correction to
                ' automatic. The K-correction frame appears only for usage type 1.
                Pipe_Mod.LoadDuffyStockText(CMB_PulpModel)
                OPT_CorrectionFactor_Automatic.Checked = True
                TXT_Dryness.BackColor = ColorTemp
                ' Focus moves to the dryness box only when it can take it, that is when it is both
                ' enabled and visible.
                If TXT_Dryness.Enabled = True And TXT_Dryness.Visible = True Then TXT_Dryness.Focus()
                OPT_NSLConstantCalculation_User.Checked = True
                OPT_Fittings_FrictionRatio.Enabled = True
                BTN_HomogeneousScaleUpModelInfo.Visible = False


            ' Same pulp stock layout as Duffy, but without the correction frame, and the combo is
            ' filled from the BlackHawk list.
            Case ViscConstTypeEnum.ViscConstBlackHawkStock
                FRM_PulpStock.Visible = True
                'Turn off correction frame.
                FRM_NSLConstantCalculation.Visible = False
                FRM_Correction.Visible = False
                FRM_Nonnewtonian.Visible = False
                If mvarFormUsageType = 1 Then
                    FRM_KNonNewtonian.Visible = True
                End If

                Pipe_Mod.LoadBHStockTextIntoCombo(CMB_PulpModel)
                TXT_Dryness.BackColor = ColorTemp
                If TXT_Dryness.Enabled = True And TXT_Dryness.Visible = True Then TXT_Dryness.Focus()
                OPT_NSLConstantCalculation_User.Checked = True
                OPT_Fittings_FrictionRatio.Enabled = True
                BTN_HomogeneousScaleUpModelInfo.Visible = False


            ' Power law relabels the two value boxes as K and n. K gets viscosity units; the n
            ' units combo is cleared through BindStart and BindEnd and then hidden, and the third
            ' HB value is hidden.
            Case ViscConstTypeEnum.ViscConstPowerLaw
                FRM_PulpStock.Visible = False
                FRM_Nonnewtonian.Visible = True
                IMG_PowerLaw.Visible = True
                IMG_PowerLawGraph.Visible = True
                If mvarFormUsageType = 1 Then
                    FRM_KNonNewtonian.Visible = True
                End If
                BTN_EnterScaledData.Visible = False   'No popup rheological data form when power law method is selected
                LBL_ViscModelValue_K.Text = "&K:"
                LBL_ViscModelValue_n.Text = "&n:"
                Units_Mod.Load_Viscosity_Units(Me.CMB_ViscModelUnits_K)
                CMB_ViscModelUnits_n.BindStart()
                CMB_ViscModelUnits_n.BindEnd()

                CMB_ViscModelUnits_n.Visible = False
                LBL_ViscModelValue_HB.Visible = False
                TXT_ViscModelValue_HB.Visible = False
                CMB_ViscModelUnits_HB.Visible = False


                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                OPT_Fittings_FrictionRatio.Enabled = True
                OPT_NSLConstantCalculation_User.Enabled = True
                OPT_NSLConstantCalculation_Rheological.Enabled = True
                BTN_ViscosityModelInfo.Visible = True
                BTN_HomogeneousScaleUpModelInfo.Visible = False

                ' Normalises the constant-source option from GetOption. An error or no selection
                ' forces User, and Selection1 clears the group and checks Rheological. Any other
                ' result is left as is. The same block appears in the Bingham and Herschel-Bulkley
                ' cases and must be kept in step.
                Select Case GetOption(FRM_NSLConstantCalculation, -1)
                    Case ControlOptions.SelectionError
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case ControlOptions.NoSelection
                        'Clear and recheck
                        ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case ControlOptions.Selection1
                        'Clear and recheck
                        ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_Rheological.Checked = True
                End Select
                TXT_ViscModelValue_K.BackColor = ColorTemp
                TXT_ViscModelValue_n.BackColor = ColorTemp
                If TXT_ViscModelValue_K.Enabled = True And TXT_ViscModelValue_K.Visible = True Then TXT_ViscModelValue_K.Focus()


            ' Bingham reuses the K and n boxes as plastic viscosity, with viscosity units, and
            ' yield stress, with absolute pressure units. Because of that the n units combo stays
            ' visible here.
            Case ViscConstTypeEnum.ViscConstBingham
                FRM_PulpStock.Visible = False
                FRM_Nonnewtonian.Visible = True
                IMG_Bingham.Visible = True
                LBL_ViscModelValue_K.Visible = True
                IMG_BinghamGraph.Visible = True
                If mvarFormUsageType = 1 Then
                    FRM_KNonNewtonian.Visible = True
                End If
                BTN_EnterScaledData.Visible = False    'No popup rheological data form when bingham pseudoplastic method is selected
                LBL_ViscModelValue_K.Text = "Plastic Viscosity (μp):"
                LBL_ViscModelValue_n.Text = "Yield Stress (τo):"
                Units_Mod.Load_Viscosity_Units(Me.CMB_ViscModelUnits_K)
                Units_Mod.Load_PressureAbsolute_Units(Me.CMB_ViscModelUnits_n)

                CMB_ViscModelUnits_n.Visible = True
                LBL_ViscModelValue_HB.Visible = False
                TXT_ViscModelValue_HB.Visible = False
                CMB_ViscModelUnits_HB.Visible = False

                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                OPT_Fittings_FrictionRatio.Enabled = True
                OPT_NSLConstantCalculation_User.Enabled = True
                OPT_NSLConstantCalculation_Rheological.Enabled = True
                BTN_ViscosityModelInfo.Visible = True
                BTN_HomogeneousScaleUpModelInfo.Visible = False

                Select Case GetOption(FRM_NSLConstantCalculation, -1)
                    Case ControlOptions.SelectionError
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case ControlOptions.NoSelection
                        'Clear and recheck
                        ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case ControlOptions.Selection1
                        'Clear and recheck
                        ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_Rheological.Checked = True
                End Select
                TXT_ViscModelValue_K.BackColor = ColorTemp
                TXT_ViscModelValue_n.BackColor = ColorTemp
                If TXT_ViscModelValue_K.Enabled = True And TXT_ViscModelValue_K.Visible = True Then TXT_ViscModelValue_K.Focus()


            ' The homogeneous mixture case hides the non-Newtonian and pulp frames. It shows the
            ' scaled data button instead, placed 10 units below the top of the non-Newtonian
            ' frame.
            Case ViscConstTypeEnum.ViscConstHomogeneousMixture
                FRM_NSLConstantCalculation.Visible = False
                FRM_Nonnewtonian.Visible = False
                FRM_PulpStock.Visible = False
                BTN_HomogeneousScaleUpModelInfo.Visible = True

                If mvarFormUsageType = 1 Then
                    FRM_KNonNewtonian.Visible = True
                End If

                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                OPT_Fittings_FrictionRatio.Enabled = True
                BTN_EnterScaledData.Visible = True
                BTN_EnterScaledData.Top = FRM_Nonnewtonian.Top + 10
            ' Herschel-Bulkley keeps the power law K and n labels and adds the third HB value,
            ' which takes absolute pressure units.
            Case ViscConstTypeEnum.ViscConstHerschelBulkLey
                FRM_PulpStock.Visible = False
                FRM_Nonnewtonian.Visible = True
                LBL_ViscModelValue_HB.Visible = True
                TXT_ViscModelValue_HB.Visible = True
                CMB_ViscModelUnits_HB.Visible = True
                IMG_HerschelBulkley.Visible = True
                IMG_HerschelBulkleyGraph.Visible = True
                If mvarFormUsageType = 1 Then
                    FRM_KNonNewtonian.Visible = True
                End If
                BTN_EnterScaledData.Visible = False   'No popup rheological data form when Herschel-Bulkley method is selected
                LBL_ViscModelValue_K.Text = "&K:"
                LBL_ViscModelValue_n.Text = "&n:"
                Units_Mod.Load_Viscosity_Units(Me.CMB_ViscModelUnits_K)
                CMB_ViscModelUnits_n.BindStart()
                CMB_ViscModelUnits_n.BindEnd()

                Units_Mod.Load_PressureAbsolute_Units(Me.CMB_ViscModelUnits_HB)

                CMB_ViscModelUnits_n.Visible = False

                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                OPT_Fittings_FrictionRatio.Enabled = True
                OPT_NSLConstantCalculation_User.Enabled = True
                OPT_NSLConstantCalculation_Rheological.Enabled = True
                BTN_ViscosityModelInfo.Visible = True
                BTN_HomogeneousScaleUpModelInfo.Visible = False

                Select Case GetOption(FRM_NSLConstantCalculation, -1)
                    Case ControlOptions.SelectionError
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case ControlOptions.NoSelection
                        'Clear and recheck
                        ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case ControlOptions.Selection1
                        'Clear and recheck
                        ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_Rheological.Checked = True
                End Select
                TXT_ViscModelValue_K.BackColor = ColorTemp
                TXT_ViscModelValue_n.BackColor = ColorTemp
                TXT_ViscModelValue_HB.BackColor = ColorTemp
        End Select

        'K correction for this model does not support pipe friction
        If VisModel = 0 And ComponentData.SystemData.KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectPipeFriction Then
            ' When model 0 is combined with the pipe friction K-correction, the shared system data
            ' is switched to the improved ATKF method. This changes ComponentData.SystemData
            ' directly, not just the form.
            ComponentData.SystemData.KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectATKF
            ComponentData.SystemData.ATKFMethod = ComponentData.ATKFMethodEnum.atkfImproved
        End If

    End Sub

    ''' <summary>
    ''' Loads the fluids of the selected database into a ListView control
    ''' </summary>
    ''' <param name="DBType">Database to select fluids from.  
    ''' 0 or 1: LDB.
    ''' 2 or 3: Chempak.
    ''' 5: Bayer Liquor.
    ''' 6 or 7: Refprop.</param>
    ''' <param name="LocalListView">The ListView control to load items into.</param>
    ''' <param name="LoadLDB">Set to False when user wants to show fluids outside of the chemical name range.</param>
    Private Sub LoadFluidsIntoList(ByVal DBType As Integer, ByRef LocalListView As System.Windows.Forms.ListView, Optional ByRef LoadLDB As Boolean = True)
        ' Errors are suppressed only in EXE_Mode, so a failing item does not stop the rest of the
        ' list from loading.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim I As Integer
        Dim LocalListItem As System.Windows.Forms.ListViewItem
        Dim LocalFluid As Fluid
        Dim SI As System.Windows.Forms.ListViewItem
        Dim count As Integer

        ' The wait cursor is restored to the default at the end of the routine.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' All item changes are wrapped in BeginUpdate and EndUpdate. Items are always cleared, but
        ' columns are rebuilt only by cases 1, 2/3, 5 and 6/7, so case 0 keeps whatever columns
        ' were already there.
        LocalListView.BeginUpdate()
        LocalListView.Items.Clear()
        Select Case DBType
            Case 0
                ' Database 0 lists only one User Specified entry, tagged n1.
                LocalListItem = New System.Windows.Forms.ListViewItem
                LocalListItem.Text = "User Specified"
                LocalListItem.Tag = "n1"
                LocalListView.Items.Add(LocalListItem)
            Case 1
                LocalListView.Columns.Clear()
                If FormDisplayMode = formmodeEnum.formmodeNormal Then
                    LocalListView.Columns.Add("Name", LocalListView.Width - 30)
                Else
                    LocalListView.Columns.Add("Name", LocalListView.Width - 30)
                End If

                ' Only custom fluids with FluidType 1 are listed. Each tag is "n" plus the item
                ' count at insertion, so the first match gets n0 and the third gets n2. This keeps
                ' tags unique when names repeat, and they stay attached to their items through the
                ' Sort.
                For I = 1 To ComponentData.NumCustomFluids
                    LocalFluid = ComponentData.CustomFluidObj(I)
                    If LocalFluid.FluidType = 1 Then
                        LocalListItem = New System.Windows.Forms.ListViewItem
                        LocalListItem.Text = LocalFluid.FluidName
                        LocalListItem.Tag = LocalFluid.DBSourceNum

                        'unique ID key used for IFluid property, since fluids can be custom/duplicates
                        LocalListItem.Tag = "n" & ToSTR(LocalListView.Items.Count)
                        LocalListView.Items.Add(LocalListItem)
                    End If
                    LocalFluid = Nothing
                Next I
                LocalListView.Sort()
            Case 2, 3
                LocalListView.Visible = False
                LocalListView.Columns.Clear()
                LocalListView.Columns.Add("Name")
                LocalListView.Columns.Add("Synonym #1")
                LocalListView.Columns.Add("Synonym #2")
                LocalListView.Columns.Add("Formula")
                LocalListView.Columns.Add("Structure")


                ' Chempak fluids are read from disk only on first use, when the in-memory count is
                ' still zero.
                If ChempakStatus = 1 Then
                    If NumChempakFluids = 0 Then
                        LoadChempakFluidsFromDisk()
                    End If

                    count = 0

                    For I = 1 To NumChempakFluids
                        If Not String.IsNullOrEmpty(ChempakFluid(I).Name) Then
                            If Not LoadLDB Then
                                ' With LoadLDB False, Chempak indices 601 to 755 are skipped; with
                                ' the default True, every named fluid is listed.
                                If I > 600 And I <= 755 Then
                                    'not loading ldb, while chempak trade fluid
                                    Continue For
                                End If
                            End If

                            count += 1

                            'Create the list item
                            SI = New System.Windows.Forms.ListViewItem()
#Region "Syncronize Code"
                            With SI
                                .Text = ChempakFluid(I).Name

                                ' Name and Tag both carry MixKey(0, 0) plus the Chempak index, so
                                ' the selected item leads back to its ChempakFluid entry.
                                .Name = MixKey(0, 0) + ToSTR(I)
                                .Tag = MixKey(0, 0) + ToSTR(I)
                                .SubItems.Add(ChempakFluid(I).Synonym1)
                                .SubItems.Add(ChempakFluid(I).Synonym2)
                                .SubItems.Add(ChempakFluid(I).Formula)
                                .SubItems.Add(ChempakFluid(I).FluidStructure)

                                ' In demo types 1 and 3, demo fluids get image 1 and a leading
                                ' space on their displayed name.
                                If GlobalDeclarations.DemoType = 1 Or GlobalDeclarations.DemoType = 3 Then
                                    If IsChempakDemoFluid(ChempakFluid(I).Name) = True Then
                                        SI.ImageIndex = 1
                                        .Text = " " & .Text
                                    End If
                                End If
                            End With
#End Region
                            'Add to list
                            LocalListView.Items.Add(SI)
                        End If
                    Next I

                Else
                    ' When Chempak is not available, a single placeholder item is added so that
                    ' the list is never empty.
                    SI = New System.Windows.Forms.ListViewItem
                    SI.Text = "No Chempak Fluids Available"
                    LocalListView.Items.Add(SI)
                End If

                LocalListView.Visible = True

            Case 5 '(Bayer Liquor from ViscosityModel)
                LocalListView.Columns.Clear()
                LocalListView.Columns.Add("Name")
                'Add a user Defined option
                LocalListItem = New System.Windows.Forms.ListViewItem
                ' The user-specified entry is tagged n0. The Bayer liquor fluids after it are
                ' tagged by item count, starting at n1, and this list is not sorted, so the user
                ' entry stays first.
                LocalListItem.Text = "(User Specified Bayer Liquor)"
                LocalListItem.Tag = 0
                'unique ID key used for IFluid property, since fluids can be custom/duplicates
                LocalListItem.Tag = "n0"
                LocalListView.Items.Add(LocalListItem)
                For I = 1 To ComponentData.NumCustomFluids
                    LocalFluid = ComponentData.CustomFluidObj(I)
                    If LocalFluid.FluidType = eFluidType.kBayerLiquorFluid Then
                        LocalListItem = New System.Windows.Forms.ListViewItem
                        LocalListItem.Text = LocalFluid.FluidName
                        LocalListItem.Tag = LocalFluid.DBSourceNum

                        'unique ID key used for IFluid property, since fluids can be custom/duplicates
                        LocalListItem.Tag = "n" & ToSTR(LocalListView.Items.Count)

                        LocalListView.Items.Add(LocalListItem)
                    End If
                    LocalFluid = Nothing
                Next I

            Case 6, 7

                LocalListView.Columns.Clear()
                LocalListView.Columns.Add("Name")
                LocalListView.Columns.Add("Synonym #1")
                LocalListView.Columns.Add("Synonym #2")
                LocalListView.Columns.Add("Formula")
                LocalListView.Columns.Add("Structure")

                Dim fluidObj As RefProp.RefPropFluidData = Nothing
                ' Walks the RefProp fluid dictionary. The dictionary key becomes the item's Name
                ' and Tag, the short name is shown, and the Synonym #1 column receives the full
                ' name.
                Dim FluidEnum As Generic.Dictionary(Of Long, RefProp.RefPropFluidData).Enumerator = RefProp.GetFluidDataList.GetEnumerator()
                Dim FluidData As Generic.KeyValuePair(Of Long, RefProp.RefPropFluidData)
                Dim FullName, str1, str2, str3, SynonymName As String
                Dim Key As Long


                Do While FluidEnum.MoveNext()
                    FluidData = FluidEnum.Current
                    Key = FluidData.Key
                    fluidObj = FluidData.Value
                    str1 = fluidObj.ShortName
                    FullName = fluidObj.FullName
                    str3 = fluidObj.FluidStructure
                    str2 = fluidObj.ChemicalFormula
                    SynonymName = fluidObj.Synonym


                    SI = New System.Windows.Forms.ListViewItem
                    With SI
                        .Text = str1
                        .Name = MixKey(0, 0) & ToSTR(Key)
                        .Tag = MixKey(0, 0) & ToSTR(Key)
                        .SubItems.Add(FullName)

                        .SubItems.Add(SynonymName)
                        .SubItems.Add(str2) '3
                        .SubItems.Add(str3) '4

                    End With

                    LocalListView.Items.Add(SI)
                Loop
                ' The enumerator is disposed once the loop has consumed every entry.
                FluidEnum.Dispose()

                LocalListView.Sort()

        End Select

        ' Columns are sized to their content only after all items are in, so widths fit the final
        ' list.
        LocalListView.AutoResizeColumns(System.Windows.Forms.ColumnHeaderAutoResizeStyle.ColumnContent)
        LocalListView.EndUpdate()

        ' Database 6 selects the first item whose text starts with "water" and scrolls to it.
        ' Every other code, including 7, selects the first item, which for sorted lists is the
        ' alphabetically first.
        If LocalListView.Items.Count > 0 Then
            Select Case DBType
                Case 6
                    'Select water if using REFPROP
                    LocalListView.Items(LocalListView.FindItemWithText("water").Index).Selected = True
                    LocalListView.Items(LocalListView.FindItemWithText("water").Index).EnsureVisible()
                Case Else
                    'Need to select first item
                    LocalListView.Items(0).Selected = True
            End Select
        End If

        ' Focus moves to the list only when it is enabled and visible.
        If LocalListView.Enabled = True And LocalListView.Visible = True Then LocalListView.Focus()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
#End Region

End Class
