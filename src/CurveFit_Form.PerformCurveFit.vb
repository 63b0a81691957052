Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports NationalInstruments.Common

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

#Region "CurveFit_Form MEMBER VARIABLES"

#End Region

#Region "CurveFit_Form CONTROL EVENT PROCEDURES"
    Private Sub BTN_PerformCurveFit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_PerformCurveFit.Click
        If EXE_Mode Then
            ' In EXE_Mode a runtime error moves on to the next statement instead of stopping the
            ' procedure.
            On Error Resume Next
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'Perform best fit curve to selected data
        Dim DenverInt As Integer
        Dim msg As String
        Dim MaxX As Single
        Dim Data_Count As Integer
        Dim DataX() As Single
        Dim DataY() As Single
        Dim DataType As Integer
        Dim i As Integer
        Dim ListNdx As Integer
        Dim SomeGood As Boolean
        Dim ColDone() As Boolean
        Dim ValDone As DialogResult
        Dim PlasticN As String
        Dim Index As Integer
        Dim KVal As Double
        Dim PlasticViscVal As Double
        Dim TauVal As Double

        SomeGood = False
        DenverInt = CInteger(CMB_CurveOrder.Text)

        If DirectCast(BTN_CreateQuadratic, System.Windows.Forms.Button).Visible And NumDataRows() = 1 Then
            msg = "You entered only one data point. Would you like to fill the data points to generate a quadratic curve fit?"
            ValDone = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me)
            If ValDone = System.Windows.Forms.DialogResult.Yes Then
                ' Fill the quadratic points, then continue with the fit on the filled grid.
                BTN_CreateQuadratic_Click(BTN_CreateQuadratic, New System.EventArgs())
            End If
        End If

        ' Pump data must pass the efficiency check before any column is fitted, and a failure
        ' aborts the click. The other usages listed here have no pre-check.
        Select Case mvarFormUsageType
            Case formusageEnum.formusagePump
                If Not (EfficiencyDataOK(True)) Then
                    ' The cursor is reset before each message or early exit so the wait cursor
                    ' does not stay over the dialog.
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If
            Case formusageEnum.formusageNonPumpJct, formusageEnum.formusageSpecialValve, formusageEnum.formusageHexHeatRate, formusageEnum.formusageReliefValve

            Case formusageEnum.formusageNSLPowerLaw, formusageEnum.formusageNSLBinghamPlastic, formusageEnum.formusageNSLHerschelBulkley

            Case formusageEnum.formusageFluidProperties

            Case formusageEnum.formusagePipeProperties
                'Do nothing for now 4/17/02

            Case formusageEnum.formusageInsulationProperties
                'Do nothing for now this is also for Check Valve Data The file has no column constraint as of yet 5/6/02

            Case formusageEnum.formusageCheckValveDecelData
                'Do nothing for now this is also for Insulation Properties data The file has no column constraint as of yet 6/11/02

            Case formusageEnum.formusageSolidProperties
                Dim TempVal As Single
                ' Row 3, column 1 holds the temperature. When it is empty the fit stops and the
                ' user is sent to the first tab.
                If EmptyString(GRD_Data.TextMatrix(3, 1)) Then
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    msg = "Please enter a temperature value. If the properties are all constant you may enter room temperature for the value"
                    ValDone = ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    TAB_Data.SelectedIndex = 0
                    Exit Sub
                End If
                TempVal = CSingle(GRD_Data.TextMatrix(3, 1))
        End Select

        ' Start well below any expected X so the first column with data sets the maximum. If no
        ' checked column has data, MaxX is still -9999 when the axis is sized.
        MaxX = -9999
        ' ColDone is indexed by the list item Value, which is a grid column index, so it is sized
        ' to the column count.
        ReDim ColDone(GRD_Data.Cols - 1)

        'For each parameter selected, fit data of degree indicated by combo box.
        For Each itmLstBox As AFTListItem In LST_CurveFitComponents.CheckedItems

            'Output parameter to be fit to stream
            ListNdx = itmLstBox.Value
            DataType = ColDataType(ListNdx)
            ColDone(ListNdx) = False
            ' The order is re-read for every checked column because the step below may have
            ' lowered it for an earlier, shorter column.
            DenverInt = CInteger(CMB_CurveOrder.Text)
            ' SomeGood becomes True once any item is checked, even if that column has no data.
            SomeGood = True

            Select Case mvarFormUsageType
                Case formusageEnum.formusageNSLPowerLaw
                    LoadDataFromGrid(1, ListNdx, Data_Count, DataX, DataY, True)
                Case formusageEnum.formusageNSLBinghamPlastic
                    If mvarNSLRawDataType = 0 Then
                        LoadDataFromGrid(1, ListNdx, Data_Count, DataX, DataY, True)
                    Else
                        LoadDataFromGrid(1, ListNdx, Data_Count, DataX, DataY, False)
                    End If
                Case formusageEnum.formusageNSLHerschelBulkley
                    LoadDataFromGrid(1, ListNdx, Data_Count, DataX, DataY, False)
                Case Else
                    LoadDataFromGrid(1, ListNdx, Data_Count, DataX, DataY, False)
            End Select
            If Data_Count > 0 Then MaxX = CSng(Maximum(MaxX, MaxMinSet(DataX, MaxMinEnum.MaxFlag)))

            ' X-Y interpolation columns are never fitted. They count as done even with no data,
            ' and only the minimum X is recorded.
            If ColCurveFitConstants(ListNdx).CurveFitType = curvefittypeEnums.curvefittypeXYInterpolation Then
                'Special case for X-Y interpolation they create a new column table do not perform a curve fit.
                mvarMinGraphX = MaxMinSet(DataX, MaxMinEnum.MinFlag)
                ColDone(ListNdx) = True
            Else  'All other curves (excluding X-Y interpolations) do a curve fit.
                ' ConstVal has five slots (0 to 4), so the fit order is at most 4.
                If (Data_Count = 0) Then  'Clear the constants. There is no information.
                    For Index = 0 To 4
                        ColCurveFitConstants(ListNdx).ConstVal(Index) = 0
                    Next
                    ColCurveFitConstants(ListNdx).NumConstants = 0
                Else
                    ' A polynomial of order n needs at least n+1 points, so the order is lowered
                    ' for short columns. For example, 3 points with order 4 selected gives order
                    ' 2, which is a quadratic with 3 constants.
                    If DenverInt >= Data_Count Then
                        DenverInt = Data_Count - 1  'Pull the Denver Curve down
                    End If
                End If

                If Data_Count > 1 Then
                    Dim FitConsts() As Single
                    ColCurveFitConstants(ListNdx).NumConstants = DenverInt + 1
                    ColDone(ListNdx) = True
                    'FitConsts stores the polynomial coefficients that correspond to DataX values raised to the
                    'curve fit order powers. For instance for an order 3 curve fit: LocalConstVals(0)+LocalConstVals(1)*DataX+LocalConstVals(2)*DataX^2+LocalConstVals(3)*DataX^3
                    'DenverInt holds the Denver curve best fit order.
                    '
                    'WARNING -- WARNING -- WARNING -- WARNING
                    'The Curve Fit will only do polynomial curve fitting at this time. At some point someone will hopefully want to add
                    'exponential fits and this provision should be made then. THIS IS ASPIRATION NOT A PROMISE.
                    '
                    ReDim FitConsts(DenverInt)

                    'Fit the data for each particular column function
                    If mvarFormUsageType = formusageEnum.formusageNSLHerschelBulkley Then
                        ' This runs before PolyCurveFit on the same DataX and DataY arrays.
                        CalculateHerschelBulkleyN(Data_Count, DataX, DataY)
                    End If
                    'Determines which fit is appropriate for the particular curve type attached to the column.
                    ColCurveFitConstants(ListNdx).CurveFitType = getCurveType()

                    ' All three handled types use the same polynomial fit. For any other type
                    ' FitConsts keeps the zeros from ReDim, and those zeros are stored as the
                    ' constants.
                    Select Case getCurveType()
                        Case curvefittypeEnums.curvefittypePolynomialFluid, curvefittypeEnums.curvefittypePolynomial 'Most curves currently should fall into this category.
                            PolyCurveFit(DataX, DataY, Data_Count, DenverInt, FitConsts)
                        Case curvefittypeEnums.curvefittypeVariableK  'The Viscosity (Variable K) curve falls in this one category.
                            PolyCurveFit(DataX, DataY, Data_Count, DenverInt, FitConsts)
                        Case curvefittypeEnums.curvefittypeSpecialValve  'This could be for several different special valves at the time this code is being written.
                            PolyCurveFit(DataX, DataY, Data_Count, DenverInt, FitConsts)
                    End Select

                    Select Case mvarFormUsageType
                        Case formusageEnum.formusagePump  'This checks the validity of the curve fit.
                            If DataType = colDataTypeEnum.colDataTypeHead Then
                                ' Answering No leaves the whole click here. The constants for this
                                ' column have not been copied yet, and later checked columns are
                                ' not fitted.
                                If Not (PumpCurveOK(0, FitConsts, DenverInt, True)) Then
                                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                                    msg = "Do you still want to use this curve fit?"
                                    ValDone = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me)
                                    If ValDone = System.Windows.Forms.DialogResult.No Then
                                        Exit Sub
                                    End If
                                End If
                            End If
                        Case formusageEnum.formusageNSLBinghamPlastic, formusageEnum.formusageNSLPowerLaw
                            'Set the nPowerLaw value (slope of power or Plastic curve fit).
                            nPowerLaw = FitConsts(1)
                            ' Zero makes the axis block after the loop derive the graph max from
                            ' MaxX instead of keeping the old value.
                            mvarMaxGraphX = 0   'Set this here so the new value does not automatically change the X Axis Max value.
                            'Redo the curvefit if this type is the Power Law. The Power Law is fit via the expression log10(Tau)= log10(K)+n*log10(nu)
                            If mvarNSLRawDataType = 0 Then

                                ' A zero slope aborts the whole click, including any later checked
                                ' columns.
                                If FitConsts(1) = 0 Then
                                    SomeGood = False
                                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                                    msg = "The slope of this data is zero and cannot be used."
                                    ValDone = ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                    Exit Sub
                                End If

                                If mvarFormUsageType = formusageEnum.formusageNSLPowerLaw Then
                                    FillNSLPowerLawColumns(nPowerLaw, Data_Count, DataX, DataY)
                                Else
                                    FillNSLBinghamPlasticColumns(nPowerLaw, Data_Count, DataX, DataY)
                                End If

                                ' Refit with the same order after the Fill routine has run.
                                ' FitConsts(0) and FitConsts(1) from this fit are the values
                                ' converted for display and stored in slot 4.
                                PolyCurveFit(DataX, DataY, Data_Count, DenverInt, FitConsts)
                            ElseIf mvarNSLRawDataType = 1 Then  'This is my hack to easily do what I want with the Power Law data.
                                Dim ShearRateCol As Integer
                                Dim ShearStressCol As Integer
                                Dim PowerLawStress As Single
                                Dim PowerLawRate As Single
                                ShearRateCol = GetGridColForDataType(colDataTypeEnum.colDataTypeShearRate)
                                ShearStressCol = GetGridColForDataType(colDataTypeEnum.colDataTypeShearStress)

                                With GRD_Data
                                    For i = 1 To Data_Count
                                        Index = i + FirstDataRowOffset

                                        PowerLawRate = CSingle(.TextMatrix(Index, ShearRateCol))
                                        If mvarFormUsageType = formusageEnum.formusageNSLPowerLaw Then PowerLawRate = CSng(log10(PowerLawRate))
                                        .TextMatrix(Index, ShearRateCol + 2) = PowerLawRate.ToString

                                        PowerLawStress = CSingle(.TextMatrix(Index, ShearStressCol))
                                        If mvarFormUsageType = formusageEnum.formusageNSLPowerLaw Then PowerLawStress = CSng(log10(PowerLawStress))
                                        .TextMatrix(Index, ShearStressCol + 2) = PowerLawStress.ToString
                                    Next
                                End With
                            End If
                            If mvarFormUsageType = formusageEnum.formusageNSLPowerLaw Then
                                'Display K title. Convert from Pa-sec to lb/ft-sec
                                KVal = 10 ^ FitConsts(0)
                                KVal = KVal * ConvertPressure(1, GetRENVEVIAInternalUnit(12, GRD_Data.TextMatrix(2, 2)), "Pascals", -1) * GetConversionFactor(39, GetRENVEVIAInternalUnit(39, GRD_Data.TextMatrix(2, 1)), "1/seconds")
                                KPowerLaw_lbm_p_sec_ft = CSng(KVal * Convert_To_lbm_p_sec_ft("Pa-sec"))
                                KVal = KPowerLaw_lbm_p_sec_ft * Convert_From_lbm_p_sec_ft(NSL_ViscUnits_k)
                                PlasticN = "K = " & FormattedNumber(KVal, KVal, KVal, 4) & " " & GetCustomDisplayUnit(19, NSL_ViscUnits_k)
                                PlasticN = PlasticN & ", n = " & FormattedNumber(nPowerLaw, nPowerLaw, nPowerLaw, 4)
                                DataChartDefinition(0).Title = PlasticN
                            Else
                                'Display plastic viscosity and Tau zero from lb_f/100 ft^2 to user display Tau zero units
                                TauVal = FitConsts(0)
                                TauVal = TauVal * ConvertPressure(1, GetRENVEVIAInternalUnit(12, GRD_Data.TextMatrix(2, 2)), "Pascals", -1)
                                SyBinghamPsia = ConvertPressure(CSng(TauVal), "Pascals", "psia", -1)
                                TauVal = ConvertPressure(CSng(TauVal), "Pascals", NSL_ViscUnits_n, -1)
                                PlasticViscVal = FitConsts(1)
                                PlasticViscVal = PlasticViscVal * ConvertPressure(1, GetRENVEVIAInternalUnit(12, GRD_Data.TextMatrix(2, 2)), "Pascals", -1) * GetConversionFactor(39, GetRENVEVIAInternalUnit(39, GRD_Data.TextMatrix(2, 1)), "1/seconds")
                                RcBingham_lbm_p_sec_ft = CSng(PlasticViscVal * Convert_To_lbm_p_sec_ft("Pa-sec"))
                                'Convert from Pa-sec to user visc units
                                PlasticViscVal = RcBingham_lbm_p_sec_ft * Convert_From_lbm_p_sec_ft(NSL_ViscUnits_k)
                                PlasticN = "µp = " & FormattedNumber(PlasticViscVal, PlasticViscVal, PlasticViscVal, 4) & " " & GetCustomDisplayUnit(19, NSL_ViscUnits_k)
                                PlasticN = PlasticN & ", τo = " & FormattedNumber(TauVal, TauVal, TauVal, 4) & " " & GetCustomDisplayUnit(6, NSL_ViscUnits_n)
                                DataChartDefinition(0).Title = PlasticN
                            End If


                            ' Slot 4 always receives the intercept and slope for the NSL forms,
                            ' whichever column was fitted. If ListNdx is 4, the copy loop below
                            ' writes this slot again with all DenverInt+1 constants.
                            ColCurveFitConstants(4).NumConstants = 2
                            ColCurveFitConstants(4).ConstVal(0) = FitConsts(0)
                            ColCurveFitConstants(4).ConstVal(1) = FitConsts(1)

                        Case formusageEnum.formusageNSLHerschelBulkley
                            'Display tau zero
                            TauVal = FitConsts(0)
                            TauVal = TauVal * ConvertPressure(1, GetRENVEVIAInternalUnit(6, GRD_Data.TextMatrix(2, 2)), "Pascals", -1)
                            SyHerschelPsia = ConvertPressure(CSng(TauVal), "Pascals", "psia", -1)
                            TauVal = ConvertPressure(CSng(TauVal), "Pascals", NSL_ViscUnits_HB, -1)

                            KVal = FitConsts(1)
                            KVal = KVal * ConvertPressure(1, GetRENVEVIAInternalUnit(6, GRD_Data.TextMatrix(2, 2)), "Pascals", -1) * GetConversionFactor(39, GetRENVEVIAInternalUnit(39, GRD_Data.TextMatrix(2, 1)), "1/seconds")
                            KPowerLaw_lbm_p_sec_ft = CSng(KVal * Convert_To_lbm_p_sec_ft("Pa-sec"))
                            KVal = KPowerLaw_lbm_p_sec_ft * Convert_From_lbm_p_sec_ft(NSL_ViscUnits_k)

                            PlasticN = "K = " & FormattedNumber(KVal, KVal, KVal, 4) & " " & GetCustomDisplayUnit(19, NSL_ViscUnits_k)
                            PlasticN = PlasticN & ", τo = " & FormattedNumber(TauVal, TauVal, TauVal, 4) & " " & GetCustomDisplayUnit(6, NSL_ViscUnits_HB)
                            ' nPowerLaw is not assigned on the Herschel-Bulkley path of this
                            ' method, so the n shown is whatever value the field already holds.
                            PlasticN = PlasticN & ", n = " & FormattedNumber(nPowerLaw, nPowerLaw, nPowerLaw, 4)
                            DataChartDefinition(0).Title = PlasticN

                            ColCurveFitConstants(4).NumConstants = 2
                            ColCurveFitConstants(4).ConstVal(0) = FitConsts(0)
                            ColCurveFitConstants(4).ConstVal(1) = FitConsts(1)

                    End Select

                    ' Copy the constants for order 0 to DenverInt, then zero the remaining slots
                    ' up to index 4. Otherwise a lower-order refit would leave stale higher
                    ' coefficients. For example, order 2 sets ConstVal(3) and ConstVal(4) to 0.
                    For i = 0 To DenverInt
                        'Fill the return values with the best fit values
                        ColCurveFitConstants(ListNdx).ConstVal(i) = FitConsts(i)
                    Next
                    'Clear the array
                    For i = DenverInt + 1 To 4
                        ColCurveFitConstants(ListNdx).ConstVal(i) = 0
                    Next

                    If (mvarFormUsageType = formusageEnum.formusagePump) And (DataType = colDataTypeEnum.colDataTypeHead) Then
                        ' For a pump head curve the graph max comes from the fitted curve, which
                        ' replaces the data maximum gathered so far. The check after this branch
                        ' can still raise it to the last data X.
                        MaxX = GetMaxXAxisValue(FitConsts, DenverInt + 1, True)
                        mvarMaxGraphX = MaxX
                    End If
                ElseIf Data_Count = 1 Then
                    With ColCurveFitConstants(ListNdx)
                        .NumConstants = 1
                        ColDone(ListNdx) = True
                        .CurveFitType = getCurveType()
                        ' Data arrays are 1-based. Points sit at indices 1 to Data_Count and
                        ' element 0 is not used, so this takes the first point as a constant curve
                        ' (NumConstants = 1).
                        .ConstVal(0) = DataY(DataY.GetLowerBound(0) + 1)
                    End With
                End If
            End If

            If Data_Count > 0 Then
                ' DataX(Data_Count) is the last point. This runs after the pump-head override, so
                ' MaxX is never left below it.
                If MaxX < DataX(Data_Count) Then MaxX = DataX(Data_Count)
            End If
        Next itmLstBox

        'Start by displaying all (if any) of the constants that were calculated on the screen.
        If Not (DoNotClearCurveFitComponents) Then
            ' Columns that were checked but not fitted are unchecked, unless
            ' DoNotClearCurveFitComponents is set.
            For ListNdx = 0 To LST_CurveFitComponents.Items.Count - 1   ' IncludeCheckBoxes is set to false so the default Items collection is used.
                ' The item Value is the grid column index used in ColDone.
                i = CInt(LST_CurveFitComponents.Items(ListNdx).Value)
                'The box was checked but there was no fit performed because there was no data. Uncheck the box again (the box will be rechecked when the user clicks Accept and the constants will be added then.)
                If Not ColDone(i) Then LST_CurveFitComponents.SetItemChecked(ListNdx, False)  'This uncaches this item from the CheckedListBox so it is not displayed if the user flips between several pumps.
            Next
        End If
        If SomeGood Then
            DisplayConstants()
            ''Show the fit on the screen.
            Select Case getCurveType()
                Case curvefittypeEnums.curvefittypePolynomialFluid, curvefittypeEnums.curvefittypeVariableK, curvefittypeEnums.curvefittypePolynomial
                    ' A positive existing axis max is kept unless the data runs past it. Otherwise
                    ' the axis max is derived by rounding MaxX, with a different second argument
                    ' for zero or negative MaxX.
                    If mvarMaxGraphX > 0 Then
                        If mvarMaxGraphX < MaxX Then
                            mvarMaxGraphX = MaxX
                        End If
                    ElseIf MaxX <= 0 Then
                        mvarMaxGraphX = CSng(RoundNumber(MaxX, -1, 2))
                    Else
                        mvarMaxGraphX = CSng(RoundNumber(MaxX, 1, 2))
                    End If

                    SetAllMaxXTextTo(mvarMaxGraphX)
                    UpdateGraph(-1)

                Case curvefittypeEnums.curvefittypeSpecialValve
                    TXT_MaxX_0.Text = CStr(mvarMaxGraphX)
                    UpdateGraph(-1)   'Display graph.

            End Select

            PumpConfigDataStatus = ConfigStatus.statusCurveDone

            If mvarFormUsageType = formusageEnum.formusagePump Then
                ResetPumpGraphsMaxXVals()
            End If

            ' Accept is clicked automatically only for a single configuration with the graph
            ' shown. That click is what returns and saves the data.
            If Not (mvarConfigType = pumpconfigtype.configMultiple) And (Not mvarDontShowGraph) Then
                'The Accept button is not visible when the form is used to enter multiple curves
                'The Accept button does return the data to the pump_test form however.
                'This is what makes calls to save the data happen. Otherwise only screen constants are updated.
                BTN_Accept_Click(BTN_Accept, New System.EventArgs())
            End If

            ' X-Y interpolation sets the same max on all five graph boxes.
            Select Case getCurveType()
                Case curvefittypeEnums.curvefittypeXYInterpolation
                    TXT_MaxX_0.Text = CStr(mvarMaxGraphX)
                    TXT_MaxX_1.Text = CStr(mvarMaxGraphX)
                    TXT_MaxX_2.Text = CStr(mvarMaxGraphX)
                    TXT_MaxX_3.Text = CStr(mvarMaxGraphX)
                    TXT_MaxX_4.Text = CStr(mvarMaxGraphX)
                    UpdateGraph(-1)   'Display graph.
            End Select

            'Display the graph if one of the charts contains data
            If Not mvarDontShowGraph Then
                ' Only the first chart with data is shown and selected, because the loop exits
                ' after it.
                For Index = 0 To NumDataCharts - 1
                    If (DataChartDefinition(Index).DoesChartHaveData) Then
                        'Use the chart order trick here. The first chart visible still has chart order zero but it always follows
                        ' the three tabs that are always visible (see form preparation).
                        'Turn on the chart tab and make it the active tab.
                        ListNdx = 3 + DataChartDefinition(Index).ChartOrder
                        'Make the tab visible
                        TAB_Data.TabPages(ListNdx).PageVisible = True
                        TAB_Data.SelectedIndex = ListNdx
                        Exit For
                    End If
                Next
            End If
        Else 'No parameters were selected for curve fitting.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            msg = "No parameters have been selected for curve fitting."
            ValDone = ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)

        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        With BTN_OK
            ' Focus is set only when the OK button is both visible and enabled.
            If .Visible Then
                If .Enabled Then .Focus()
            End If
        End With

    End Sub
#End Region

End Class
