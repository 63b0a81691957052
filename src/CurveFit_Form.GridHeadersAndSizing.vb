' Labels, sizes and reads back the curve-fit data grid GRD_Data, then copies the pump and
' non-Newtonian viscosity inputs held on this form into other objects. mvarFormUsageType decides
' which branch both SetConstantGridHeaders and SizeGrid take. GetGridColForDataType maps each data
' type to its grid column. Row 0 holds the column titles and row 2 holds the units text, which
' TransferOtherPumpData later reads to tag flow values with an internal unit. SizeGrid sets the
' column count and widths, and SetConstantGridHeaders writes labels only into the rows and columns
' already there, so it depends on those counts being in place.
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

#Region " Global Form Definitions "

#Region " Grid Sizes "

    ''' <summary>
    ''' Writes the fixed header text in row 0 and the labels in column 0 for the current usage type;
    ''' it leaves the data cells alone.
    ''' </summary>
    Private Sub SetConstantGridHeaders()

        ' In EXE_Mode any statement that fails is skipped and the next one runs, so one missing
        ' column leaves the other headers intact; in other modes the error goes to the caller.
        If EXE_Mode Then On Error Resume Next

        With GRD_Data
            Dim C, r As Integer
            Dim tempstr As String
            Dim tempdt As colDataTypeEnum


            ' Column 0 is the row-label column, and its alignment codes differ from the data
            ' columns' ColAlignment of 8.
            .FixedAlignment(0) = 5
            .ColAlignment(0) = 5
            .TextMatrix(1, 0) = "Parameter"
            .TextMatrix(2, 0) = "Units"

            ' Each data row is numbered r - 2 whatever FirstDataRowOffset is, so row 3 shows 1 and
            ' row 10 shows 8; since the loop reads .Rows, numbering covers only the rows that
            ' exist at call time.
            For r = FirstDataRowOffset + 1 To .Rows - 1
                .TextMatrix(r, 0) = r - 2
            Next


            ' Column 1 is aligned here for every usage type, including the ones whose Select
            ' branch writes nothing.
            .FixedAlignment(1) = 5
            .ColAlignment(1) = 8

            ' Each branch writes titles only for the data types that usage needs; the insulation
            ' and special-valve branches leave row 0 as it stands.
            Select Case mvarFormUsageType
                Case formusageEnum.formusagePump 'pump and compressors
                    tempdt = colDataTypeEnum.colDataTypeVolMassFlow
                    C = GetGridColForDataType(tempdt)
                    ' Header titles are two lines joined by CR+LF, with the name above the unit
                    ' text; SizeGrid sets row 0 to a height of 30 to fit them.
                    .TextMatrix(0, C) = "Flow" & ControlChars.Cr & ControlChars.Lf & FlowParameterText(FlowType, 1)
                    tempdt = colDataTypeEnum.colDataTypeHeadPressure
                    C = GetGridColForDataType(tempdt)
                    .FixedAlignment(C) = 5
                    .ColAlignment(C) = 8
                    ' A compressor map relabels the head column as pressure ratio but keeps the
                    ' same pressure parameter text beneath it.
                    If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                        .TextMatrix(0, C) = "Pressure Ratio" & ControlChars.Cr & ControlChars.Lf & PressureParameterText(PressureType, 0, 1, False)
                    Else
                        .TextMatrix(0, C) = "Head/Pressure" & ControlChars.Cr & ControlChars.Lf & PressureParameterText(PressureType, 0, 1, False)
                    End If

                    tempdt = colDataTypeEnum.colDataTypeNPSH
                    C = GetGridColForDataType(tempdt)
                    .FixedAlignment(C) = 5
                    .ColAlignment(C) = 8
                    ' The NPSH title comes from PressureParameterText with its last argument True,
                    ' and its second line is a blank, so the header stays two lines like its
                    ' neighbours.
                    .TextMatrix(0, C) = PressureParameterText(PressureType, 0, 1, True) & ControlChars.Cr & ControlChars.Lf & " "

                    tempdt = colDataTypeEnum.colDataTypeEffPower
                    C = GetGridColForDataType(tempdt)
                    .FixedAlignment(C) = 5
                    .ColAlignment(C) = 8
                    ' PAT shows power only and a compressor map shows efficiency only; every other
                    ' pump or compressor type gets the combined title.
                    If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then
                        .TextMatrix(0, C) = "Power" & ControlChars.Cr & ControlChars.Lf & " "
                    Else
                        If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                            .TextMatrix(0, C) = "Efficiency" & ControlChars.Cr & ControlChars.Lf & " "
                        Else
                            .TextMatrix(0, C) = "Efficiency/Power" & ControlChars.Cr & ControlChars.Lf & " "
                        End If
                    End If

                Case formusageEnum.formusageNonPumpJct, formusageEnum.formusageReliefValve
                    tempdt = colDataTypeEnum.colDataTypeVolMassFlow
                    C = GetGridColForDataType(tempdt)
                    ' From here on a title is written only when the lookup returns a positive
                    ' column, so the column 0 labels are never overwritten; this flow title also
                    ' ends in an extra CR+LF.
                    If C > 0 Then .TextMatrix(0, C) = "Flow" & ControlChars.Cr & ControlChars.Lf & FlowParameterText(FlowType, 1) & ControlChars.Cr & ControlChars.Lf

                    tempdt = colDataTypeEnum.colDataTypeHeadPressure
                    C = GetGridColForDataType(tempdt)
                    If C > 0 Then
                        .FixedAlignment(C) = 5
                        .ColAlignment(C) = 8
                        ' UsePressureNotDeltaP passes 2 rather than 1 as the third argument, which
                        ' changes the pressure text shown under the title.
                        If UsePressureNotDeltaP Then
                            .TextMatrix(0, C) = "Head/Pressure" & ControlChars.Cr & ControlChars.Lf & PressureParameterText(PressureType, 0, 2, False)
                        Else
                            .TextMatrix(0, C) = "Head/Pressure" & ControlChars.Cr & ControlChars.Lf & PressureParameterText(PressureType, 0, 1, False)
                        End If
                    End If

                    ' The K, Cv and Kv loss-factor columns are handled the same way, and each is
                    ' labelled only when its column exists in this layout.
                    tempdt = colDataTypeEnum.colDataTypeKVariable
                    C = GetGridColForDataType(tempdt)
                    If C > 0 Then
                        .FixedAlignment(C) = 5
                        .ColAlignment(C) = 8
                        .TextMatrix(0, C) = "Loss Factor" & ControlChars.Cr & ControlChars.Lf & "K"
                    End If

                    tempdt = colDataTypeEnum.colDataTypeCvVariable
                    C = GetGridColForDataType(tempdt)
                    If C > 0 Then
                        .FixedAlignment(C) = 5
                        .ColAlignment(C) = 8
                        .TextMatrix(0, C) = "Loss Factor" & ControlChars.Cr & ControlChars.Lf & "Cv"
                    End If

                    tempdt = colDataTypeEnum.colDataTypeKvVariable
                    C = GetGridColForDataType(tempdt)
                    If C > 0 Then
                        .FixedAlignment(C) = 5
                        .ColAlignment(C) = 8
                        .TextMatrix(0, C) = "Loss Factor" & ControlChars.Cr & ControlChars.Lf & "Kv"
                    End If


                Case formusageEnum.formusageFluidProperties
                    ' A column with ColPropertyObjIndex >= 0 is a property column and gets a title
                    ' only when that property is polynomial; a negative index marks a non-property
                    ' column, labelled only when it is the independent X column.
                    For C = 1 To NumDataCols
                        If ColPropertyObjIndex(C) >= 0 Then
                            If mvarFluidObj(ColPropertyObjIndex(C)) And mvarFluidObj.PhysicalPropertyIsPolynomial(ColPropertyObjIndex(C)) Then
                                .FixedAlignment(C) = 5
                                .ColAlignment(C) = 8
                                tempstr = GetColDataTypeStringForCol(C, True)
                                .TextMatrix(0, C) = tempstr
                            End If
                        Else
                            If ColDependantType(C) = colDependantTypeEnum.colIndependantX Then
                                tempstr = GetColDataTypeStringForCol(C, True)
                                .TextMatrix(0, C) = tempstr
                                ' The max, min and reference temperature unit labels copy the row
                                ' 2 (units) text of the independent column, so they follow
                                ' whatever units that column shows.
                                LBL_MaxTempUnits.Text = CStr(.Cell(CellPropertySettings.flexcpText, 2, C))
                                LBL_MinTempUnits.Text = CStr(.Cell(CellPropertySettings.flexcpText, 2, C))
                                LBL_RefTempUnits.Text = CStr(.Cell(CellPropertySettings.flexcpText, 2, C))
                            End If
                        End If
                        ' Every fluid column is auto-sized to its content, which replaces the
                        ' fixed width SizeGrid gives it if SizeGrid runs afterwards.
                        .AutoSizeCol(C, 25)
                    Next

                Case formusageEnum.formusagePipeProperties
                    For C = 1 To NumDataCols
                        If ColPropertyObjIndex(C) >= 0 Then
                            ' Pipe properties follow the fluid rules, but only the max and min
                            ' unit labels are set and the columns are not auto-sized.
                            If mvarMaterialObj.PhysicalPropertyIsPolynomial(ColPropertyObjIndex(C)) Then
                                .FixedAlignment(C) = 5
                                .ColAlignment(C) = 8
                                tempstr = GetColDataTypeStringForCol(C, True)
                                .TextMatrix(0, C) = tempstr
                            End If
                        Else
                            If ColDependantType(C) = colDependantTypeEnum.colIndependantX Then
                                tempstr = GetColDataTypeStringForCol(C, True)
                                .TextMatrix(0, C) = tempstr
                                LBL_MaxTempUnits.Text = CStr(.Cell(CellPropertySettings.flexcpText, 2, C))
                                LBL_MinTempUnits.Text = CStr(.Cell(CellPropertySettings.flexcpText, 2, C))
                            End If
                        End If
                    Next

                Case formusageEnum.formusageInsulationProperties
                    'not implemented

                Case formusageEnum.formusageSpecialValve
                    'none

                Case formusageEnum.formusageHexHeatRate 'only 1 data set used
                    ' A heat-exchanger rate uses one flow column and one heat-rate column; the
                    ' flow title ends with an extra CR+LF as in the junction branch.
                    tempdt = colDataTypeEnum.colDataTypeVolMassFlow
                    C = GetGridColForDataType(tempdt)
                    If C > 0 Then
                        .FixedAlignment(C) = 5
                        .ColAlignment(C) = 8
                        .TextMatrix(0, C) = "Flow" & ControlChars.Cr & ControlChars.Lf & FlowParameterText(FlowType, 1) & ControlChars.Cr & ControlChars.Lf
                    End If
                    tempdt = colDataTypeEnum.colDataTypeHeatRate
                    C = GetGridColForDataType(tempdt)
                    If C > 0 Then
                        .FixedAlignment(C) = 5
                        .ColAlignment(C) = 8
                        ' GetColDataTypeStringForCol with False supplies the first title line and
                        ' with True the second, making a two-line title from the column's own
                        ' type.
                        .TextMatrix(0, C) = GetColDataTypeStringForCol(C, False) & ControlChars.Cr & ControlChars.Lf & GetColDataTypeStringForCol(C, True)
                    End If

                Case formusageEnum.formusageSolidProperties
                    'may be more than one data set
                    For C = 1 To NumDataCols
                        ' Solid properties use the same property/independent split as fluids, but
                        ' the temperature unit labels are not touched here.
                        If ColPropertyObjIndex(C) >= 0 Then
                            If mvarSolidObj.PhysicalPropertyIsPolynomial(ColPropertyObjIndex(C)) Then
                                .FixedAlignment(C) = 5
                                .ColAlignment(C) = 8
                                tempstr = GetColDataTypeStringForCol(C, True)
                                .TextMatrix(0, C) = tempstr
                            End If
                        Else
                            If ColDependantType(C) = colDependantTypeEnum.colIndependantX Then
                                tempstr = GetColDataTypeStringForCol(C, True)
                                .TextMatrix(0, C) = tempstr
                            End If
                        End If
                    Next

                Case formusageEnum.formusageNSLPowerLaw, formusageEnum.formusageNSLBinghamPlastic, formusageEnum.formusageNSLHerschelBulkley
                    ' The shear rate and shear stress columns are the ones labelled for all three
                    ' non-Newtonian models.
                    tempdt = colDataTypeEnum.colDataTypeShearRate
                    C = GetGridColForDataType(tempdt)
                    If C > 0 Then
                        .FixedAlignment(C) = 5
                        .ColAlignment(C) = 8
                        .TextMatrix(0, C) = GetColDataTypeStringForCol(C, False) & ControlChars.Cr & ControlChars.Lf & GetColDataTypeStringForCol(C, True)
                    End If

                    tempdt = colDataTypeEnum.colDataTypeShearStress
                    C = GetGridColForDataType(tempdt)
                    If C > 0 Then
                        .FixedAlignment(C) = 5
                        .ColAlignment(C) = 8
                        .TextMatrix(0, C) = GetColDataTypeStringForCol(C, False) & ControlChars.Cr & ControlChars.Lf & GetColDataTypeStringForCol(C, True)
                    End If

                Case formusageEnum.formusageCheckValveDecelData
                    ' Check-valve deceleration titles use only the False form of the column
                    ' string, giving a single line.
                    tempdt = colDataTypeEnum.colDataTypeAcceleration
                    C = GetGridColForDataType(tempdt)
                    If C > 0 Then
                        .FixedAlignment(C) = 5
                        .ColAlignment(C) = 8
                        .TextMatrix(0, C) = GetColDataTypeStringForCol(C, False)
                    End If

                    tempdt = colDataTypeEnum.colDataTypeVelocity
                    C = GetGridColForDataType(tempdt)
                    If C > 0 Then
                        .FixedAlignment(C) = 5
                        .ColAlignment(C) = 8
                        .TextMatrix(0, C) = GetColDataTypeStringForCol(C, False)
                    End If
            End Select

        End With

    End Sub

    ''' <summary>
    ''' Rebuilds the column count if asked, then sets row heights, column widths and alignment, and
    ''' fits the grid width to its columns.
    ''' </summary>
    Private Sub SizeGrid(Optional ByRef SuppressVisibleChange As Boolean = False, Optional ByVal ResetColumns As Boolean = True)

        ' As in SetConstantGridHeaders, a failing step in EXE_Mode is skipped and sizing
        ' continues.
        If EXE_Mode Then On Error Resume Next

        With GRD_Data
            Dim StartWidth As Single

            Const FutureWidthToAdd As Single = 21

            Dim r, C As Integer
            Dim frmw As Single
            ' The grid is hidden while it is resized and shown again at the end; a caller passing
            ' True keeps its current visibility.
            If Not SuppressVisibleChange Then .Visible = False
            ' The grid's width on entry is kept as the upper limit for the final width.
            frmw = .Width

            ' The count is set to 2 before NumDataCols + 1, which discards every column past index
            ' 1 before the data columns are added back; the final count is column 0 plus one per
            ' data column.
            If ResetColumns Then
                .Cols = 2
                .Cols = NumDataCols + 1
            End If

            ' Sorting is turned off so the user cannot reorder rows, which keeps the fixed rows
            ' and the r - 2 row numbering in place.
            .Sort = SortSettings.flexSortNone
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None

            ' Row 0 is taller to hold the two-line titles; all other rows get the same height of
            ' 17.
            .RowHeight(0) = 30
            For r = 1 To .Rows - 1
                .RowHeight(r) = 17
            Next

            .ColWidth(0) = 60
            StartWidth = .ColWidth(0)
            .FixedAlignment(0) = 5
            For C = 1 To .Cols - 1
                Select Case mvarFormUsageType
                    Case formusageEnum.formusagePump
                        ' For a pump, the efficiency/power column is the widest at 100, NPSH is 80
                        ' and the rest are 85.
                        If C = GetGridColForDataType(colDataTypeEnum.colDataTypeEffPower) Then
                            .ColWidth(C) = 100 'efficiency\power
                        Else
                            If C = GetGridColForDataType(colDataTypeEnum.colDataTypeNPSH) Then
                                .ColWidth(C) = 80
                            Else
                                .ColWidth(C) = 85
                            End If
                        End If
                    Case formusageEnum.formusageReliefValve
                        .ColWidth(C) = 85

                    Case formusageEnum.formusageNonPumpJct, formusageEnum.formusageSpecialValve, formusageEnum.formusageHexHeatRate
                        .ColWidth(C) = 95

                    Case formusageEnum.formusageFluidProperties
                        ' Thermal conductivity and vapor pressure columns get 110 for fluids;
                        ' every other fluid column gets 80.
                        If C = GetGridColForDataType(colDataTypeEnum.colDataTypeThermalConductivity) Or _
                           C = GetGridColForDataType(colDataTypeEnum.colDataTypeVaporPressure) Then
                            .ColWidth(C) = 110
                        Else
                            .ColWidth(C) = 80
                        End If

                    Case formusageEnum.formusageSolidProperties
                        .ColWidth(C) = 80

                    Case formusageEnum.formusageNSLPowerLaw, formusageEnum.formusageNSLBinghamPlastic, formusageEnum.formusageNSLHerschelBulkley
                        .ColWidth(C) = 85

                    Case formusageEnum.formusageCheckValveDecelData
                        .ColWidth(C) = 100

                    ' Usage types not listed above, such as pipe and insulation properties, get
                    ' 110 per column.
                    Case Else
                        .ColWidth(C) = 110
                End Select
                .FixedAlignment(C) = 5
                .ColAlignment(C) = 8

                ' Rows 1 and 2, the parameter and units rows, are left-centre aligned in every
                ' data column whatever the column's own alignment is.
                .Cell(CellPropertySettings.flexcpAlignment, 1, C) = AlignmentSettings.flexAlignLeftCenter
                .Cell(CellPropertySettings.flexcpAlignment, 2, C) = AlignmentSettings.flexAlignLeftCenter
                StartWidth = StartWidth + .ColWidth(C)
            Next
            ' Width comes from column 0 plus every data column plus 21, and it is cut back to the
            ' width the grid had on entry if that is smaller.
            .Width = CInt(StartWidth + FutureWidthToAdd)
            ' For a pump with four data columns the sum is 60 + 85 + 85 + 80 + 100 = 410, giving
            ' 431 with the 21 added; if the grid was 400 wide on entry it stays at 400.
            If .Width > frmw Then
                .Width = CInt(frmw)
            End If
            If Not SuppressVisibleChange Then .Visible = True

        End With

    End Sub

    ''' <summary>
    ''' Copies the runout, NPSH exponent, BEP, POR and AOR inputs from the form into the pump
    ''' configuration at mvarCurrentConfig.
    ''' </summary>
    Private Sub TransferOtherPumpData()

        If EXE_Mode Then On Error Resume Next

        Dim dval As Single
        Dim test As Single
        Dim useobj As PumpConfig

        ' Nothing is copied when mvarCurrentConfig is 0 or less.
        If mvarCurrentConfig > 0 Then
            useobj = mvarPumpConfig(mvarCurrentConfig)


            useobj.RunoutFlowType = FlowType
            If String.IsNullOrEmpty(TXT_RunoutFlowRate.Text) = False Then
                ' The flow unit is taken from the row 2 units text of the flow column and turned
                ' into an internal unit name, so the grid units must already be set.
                useobj.RunoutFlow = CSingle(TXT_RunoutFlowRate.Text, False, False)
                If useobj.RunoutFlow > 0 Then
                    useobj.RunoutFlowUnits = GetAFTInternalUnit(FlowParameterUnitType(FlowType), CStr(GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow))))
                Else
                    ' A runout flow of -1 with units "None" means no runout flow; this is stored
                    ' both when the box is empty and when the value is zero or negative.
                    useobj.RunoutFlow = -1
                    useobj.RunoutFlowUnits = "None"
                End If
            Else
                useobj.RunoutFlow = -1
                useobj.RunoutFlowUnits = "None"
            End If

            ' An empty or negative entry gives the default affinity exponent of 2; zero is
            ' accepted as a value.
            If String.IsNullOrEmpty(TXT_NPSHVarSpeed.Text) = False And CSingle(TXT_NPSHVarSpeed.Text, False, False) >= 0 Then
                useobj.NPSHAffinityExponent = CSingle(TXT_NPSHVarSpeed.Text, False, False)
            Else
                useobj.NPSHAffinityExponent = 2
            End If


            ' A BEP of 0 with units "None" means the BEP is calculated; a positive user value is
            ' tagged with the flow column's units like the runout flow.
            If OPT_BEP_Calculate.Checked Or CSingle(TXT_BEP.Text, False, False) <= 0 Then
                useobj.BEPUser = 0
                useobj.BEPUserUnits = "None"
            Else
                useobj.BEPUser = CSingle(TXT_BEP.Text, False, False)
                useobj.BEPUserUnits = GetAFTInternalUnit(FlowParameterUnitType(FlowType), CStr(GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow))))
            End If

            ' PORSourceType -1 means no preferred operating region, and a fan always gets it; a
            ' compressor always counts as user-specified (0).
            If OPT_PORNone.Checked Or PumpCompType = pumpcomptypeEnum.pumpcomptypeFan Then
                useobj.PORSourceType = -1
                useobj.PORUpper = -1
                useobj.PORLower = -1
            Else
                If OPT_PORUserSpec.Checked Or PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressor Then
                    useobj.PORSourceType = 0
                Else
                    If OPT_PORAPI610.Checked Then
                        useobj.PORSourceType = 610
                    Else
                        ' Other than None, user-specified and API 610, the source type is the
                        ' value selected in the standard combo box.
                        useobj.PORSourceType = CMB_HIStandard.AFTListSelectedValue()
                    End If
                End If
                If Single.TryParse(TXT_PORHigh.Text, test) AndAlso test > 0 Then
                    useobj.PORUpper = CSingle(TXT_PORHigh.Text, False, False)
                Else
                    useobj.PORUpper = -1
                End If
                If Single.TryParse(TXT_PORLow.Text, test) AndAlso test > 0 Then
                    useobj.PORLower = CSingle(TXT_PORLow.Text, False, False)
                Else
                    useobj.PORLower = -1
                End If
                ' If neither limit is positive the region is treated as absent, so the source type
                ' is reset to -1 even when a standard was chosen.
                If useobj.PORLower <= 0 And useobj.PORUpper <= 0 Then
                    useobj.PORSourceType = -1
                End If
            End If

            ' Each AOR flow limit is stored only when it parses to a positive number, and -1
            ' otherwise, so each of the four limits can be missing on its own.
            If OPT_AORNone.Checked Or PumpCompType = pumpcomptypeEnum.pumpcomptypeFan Then
                useobj.AORLowFlowFullSpeed = -1
                useobj.AORLowFlowMinSpeed = -1
                useobj.AORHighFlowFullSpeed = -1
                useobj.AORHighFlowMinSpeed = -1
                useobj.AORFlowUnits = "None"
            Else
                If Single.TryParse(TXT_AORLowFlowFullSpeed.Text, dval) AndAlso dval > 0 Then
                    useobj.AORLowFlowFullSpeed = dval
                Else
                    useobj.AORLowFlowFullSpeed = -1
                End If
                If Single.TryParse(TXT_AORLowFlowMinSpeed.Text, dval) AndAlso dval > 0 Then
                    useobj.AORLowFlowMinSpeed = dval
                Else
                    useobj.AORLowFlowMinSpeed = -1
                End If
                If Single.TryParse(TXT_AORHighFlowFullSpeed.Text, dval) AndAlso dval > 0 Then
                    useobj.AORHighFlowFullSpeed = dval
                Else
                    useobj.AORHighFlowFullSpeed = -1
                End If
                If Single.TryParse(TXT_AORHighFlowMinSpeed.Text, dval) AndAlso dval > 0 Then
                    useobj.AORHighFlowMinSpeed = dval
                Else
                    useobj.AORHighFlowMinSpeed = -1
                End If
                If EnableMisaVoFeatures Then
                    ' With EnableMisaVoFeatures the label text must contain a colon; the part
                    ' after the first colon, trimmed, is used as the unit, so "Units: gpm" gives
                    ' "gpm".
                    useobj.AORFlowUnits = GetAFTInternalUnit(FlowParameterUnitType(FlowType), LBL_AORFlowUnits.Text.Split(":"c)(1).Trim)
                Else
                    useobj.AORFlowUnits = GetAFTInternalUnit(FlowParameterUnitType(FlowType), LBL_AORFlowUnitsLower.Text)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Puts the non-Newtonian fit results into the viscosity model control: display values in its
    ''' chosen units, plus a copy of the raw data and the fitted constants.
    ''' </summary>
    Friend Sub TransferNSLDataTo(ByRef SourceForm As AS_ViscosityModelUC, ByVal NSLType As Integer)
        ' Units are moved into RawDataObj first so that the copy made by CopyMeFrom below carries
        ' the current units.
        TransferUnitsToRawDataObj()
        'transfers NSL curve fit constants to the selected form
        Dim tK, tn, tHB As Double
        With SourceForm
            ' NSLType 0, 1 and 2 select power law, Bingham plastic and Herschel-Bulkley; any other
            ' value leaves the control unchanged.
            Select Case NSLType
                Case 0 'power law
                    ' K is held in lbm/(sec·ft) and multiplied by the factor for the unit chosen
                    ' in the control's K combo box before it is displayed.
                    tK = KPowerLaw_lbm_p_sec_ft * Units_Mod.Convert_From_lbm_p_sec_ft(.CMB_ViscModelUnits_K.Text)
                    tn = nPowerLaw
                    .TXT_ViscModelValue_K.Text = FormattedNumber(tK, tK, tK, 4)
                    .TXT_ViscModelValue_n.Text = FormattedNumber(tn, tn, tn, 4)
                    .LocalRheologicalData.CopyMeFrom(RawDataObj)
                    ' The constants are read from the fit of column 2, and the slope stored is
                    ' always nPowerLaw.
                    .LocalNSLConstant0 = ColCurveFitConstants(2).ConstVal(0)
                    .LocalNSLConstant1 = ColCurveFitConstants(2).ConstVal(1)
                    .LocalNSLSlope = nPowerLaw
                    .LocalNSLRawDataType = mvarNSLRawDataType
                Case 1 'Bingham plastic
                    tK = RcBingham_lbm_p_sec_ft * Units_Mod.Convert_From_lbm_p_sec_ft(.CMB_ViscModelUnits_K.Text)
                    tn = SyBinghamPsia
                    ' The Bingham yield stress is held in psia, narrowed to Single, and converted
                    ' to the pressure unit chosen in the control's n combo box, so the n field
                    ' shows a stress here.
                    tn = Units_Mod.ConvertPressure(CSng(tn), "psia", .CMB_ViscModelUnits_n.Text, -1)
                    .TXT_ViscModelValue_K.Text = FormattedNumber(tK, tK, tK, 4)
                    .TXT_ViscModelValue_n.Text = FormattedNumber(tn, tn, tn, 4)
                    .LocalRheologicalData.CopyMeFrom(RawDataObj)
                    .LocalNSLConstant0 = ColCurveFitConstants(2).ConstVal(0)
                    .LocalNSLConstant1 = ColCurveFitConstants(2).ConstVal(1)
                    .LocalNSLSlope = nPowerLaw
                    .LocalNSLRawDataType = mvarNSLRawDataType
                Case 2 'Herschel Bulkley plastic
                    ' Herschel-Bulkley reuses the power-law K and n, and its yield stress goes to
                    ' the separate HB field in the HB combo box's unit.
                    tK = KPowerLaw_lbm_p_sec_ft * Units_Mod.Convert_From_lbm_p_sec_ft(.CMB_ViscModelUnits_K.Text)
                    tn = nPowerLaw
                    tHB = SyHerschelPsia
                    tHB = Units_Mod.ConvertPressure(CSng(tHB), "psia", .CMB_ViscModelUnits_HB.Text, -1)
                    .TXT_ViscModelValue_K.Text = FormattedNumber(tK, tK, tK, 4)
                    .TXT_ViscModelValue_n.Text = FormattedNumber(tn, tn, tn, 4)
                    .TXT_ViscModelValue_HB.Text = FormattedNumber(tHB, tHB, tHB, 4)
                    .LocalRheologicalData.CopyMeFrom(RawDataObj)
                    .LocalNSLConstant0 = ColCurveFitConstants(2).ConstVal(0)
                    .LocalNSLConstant1 = ColCurveFitConstants(2).ConstVal(1)
                    ' Only Herschel-Bulkley copies a third fit constant.
                    .LocalNSLConstant2 = ColCurveFitConstants(2).ConstVal(2)
                    .LocalNSLSlope = nPowerLaw
                    .LocalNSLRawDataType = mvarNSLRawDataType
            End Select
        End With
    End Sub

#End Region

#End Region

End Class
