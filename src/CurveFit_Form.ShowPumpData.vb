' Sets up the curve-fit form to show and edit the performance data of a pump-type junction. That
' includes pumps, compressors, fans, pumps as turbines and compressor maps. ShowPumpData runs as
' one ordered pass. It builds a column-type table for the data grid and defines the charts from
' the grid columns that table yields. It then picks flow, pressure and power/efficiency kinds and
' their units from the junction's Pump object, lays out the reference-condition controls, and
' loads one or all stored configurations into RawDataObj. Later steps read the column and chart
' arrays filled earlier, so the order of the blocks matters.
Option Strict Off
Option Explicit On
Imports DevExpress.XtraTab
Imports DevExpress.XtraTreeList
Imports NationalInstruments.Analysis.SpecialFunctions

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form from FormJctObj and its JPump data. LocalCallingForm is only passed through
    ''' to AddPumpConfig. PumpCompType must already be set, because nearly every branch below, from
    ''' the caption to the column and unit choices, depends on it.
    ''' </summary>
    Friend Sub ShowPumpData(ByRef FormJctObj As JunctionCommon, ByVal LocalCallingForm As Pump_Form)

        Dim i As Integer
        Dim JctPumpObj As Pump

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Raised for the whole load and lowered again near the end, just before UpdateEqn runs.
        LoadFlag = True

        ' PAT gets its own help topic; every other component type shares the pump configuration
        ' topic.
        If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then Me.HelpContextID = HelpSource.HelpEnum.PAT_Configuration Else Me.HelpContextID = HelpSource.HelpEnum.Pump_Configuration

        'Call the generic pump form load sub to fill comboboxes and other controls
        LoadFormControls()

        'Load multiple tabs as required
        ClearGraphs()

        ' Marks the form as being used for pump data; the field is set here rather than passed in.
        mvarFormUsageType = formusageEnum.formusagePump

        'Set form text based on PumpCompType
        Select Case PumpCompType
            Case pumpcomptypeEnum.pumpcomptypePump
                Me.Text = "Pump Configuration"
            Case pumpcomptypeEnum.pumpcomptypeCompressor
                Me.Text = "Compressor Configuration"
            Case pumpcomptypeEnum.pumpcomptypeFan
                Me.Text = "Fan Configuration"
            Case pumpcomptypeEnum.pumpcomptypePAT
                Me.Text = "Pump as Turbine Configuration"
            Case pumpcomptypeEnum.pumpcomptypeCompressorMap
                Me.Text = "Compressor Map"
        End Select


        ' Name and junction index are copied into form fields, so the form keeps them after
        ' FormJctObj is no longer in reach.
        mvarPumpName = FormJctObj.Name
        mvarPumpJctIndex = FormJctObj.JctIndex

        ' The four data columns sit after a blank count column at index 0, so the per-column
        ' arrays below need NumDataCols + 1 entries.
        NumDataCols = 4       'Flow, pressure, NPSH, Eff

        ' ReDim with upper bound NumDataCols gives indices 0..4. Index 0 is the blank column and
        ' 1..4 are flow, head/pressure, NPSH and efficiency/power, in the order the block below
        ' assigns them.
        ReDim ColDataType(NumDataCols), ColEditType(NumDataCols), ColUnitFamily(NumDataCols), ColUnits(NumDataCols), ColCurveFitConstants(NumDataCols), ColDependantType(NumDataCols), ColYRawDataIndex(NumDataCols), ColPropertyObjIndex(NumDataCols)
        For i = 1 To NumDataCols
            ColCurveFitConstants(i).NumConstants = 0
            ' A compressor map is fitted by XY interpolation, while every other type defaults to a
            ' polynomial fit. NumConstants starts at 0 because no fit has been made yet.
            If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                ColCurveFitConstants(i).CurveFitType = curvefittypeEnums.curvefittypeXYInterpolation
            Else
                ColCurveFitConstants(i).CurveFitType = curvefittypeEnums.curvefittypePolynomial
            End If
            ' Room for five constants, ConstVal(0) to ConstVal(4).
            ReDim ColCurveFitConstants(i).ConstVal(4)
        Next i

        ' The index i is advanced by hand, so each block below fills the next column. Reordering
        ' these blocks changes which column gets which type.
        i = 0   'Blank col
        ColDataType(i) = colDataTypeEnum.colDataTypeCount
        ColEditType(i) = colEditTypeEnum.colEditFixed           'always fixed
        ColDependantType(i) = colDependantTypeEnum.colNotCurveFit    'not curve fit data col
        ColYRawDataIndex(i) = -1                     '-1 = No raw data index

        i = i + 1 'Flow col
        ColDataType(i) = colDataTypeEnum.colDataTypeVolMassFlow
        ColEditType(i) = colEditTypeEnum.colEditYes
        ColDependantType(i) = colDependantTypeEnum.colIndependantX    'Independant X col
        ' Raw-data indices put flow at 0 and the dependent Y values at 1 and up. A column marked
        ' -1 has no raw data behind it.
        ColYRawDataIndex(i) = 0 'Volume flowrate in RawData

        i = i + 1 'Pressure col
        ColDataType(i) = colDataTypeEnum.colDataTypeHeadPressure
        ColEditType(i) = colEditTypeEnum.colEditYes
        ColDependantType(i) = colDependantTypeEnum.colDependantY 'Dependent Y col
        ColYRawDataIndex(i) = 1

        ' Only a plain pump shows NPSH as an optional, fitted column. For the other types it is
        ' hidden, has no unit family (-1) and takes no part in the curve fit.
        If PumpCompType = pumpcomptypeEnum.pumpcomptypePump Then
            i = i + 1 'NPSHR col (optional)
            ColDataType(i) = colDataTypeEnum.colDataTypeNPSH
            ColEditType(i) = colEditTypeEnum.colEditOptional    'optional column
            ColDependantType(i) = colDependantTypeEnum.colDependantY 'Dependent Y col
            ColYRawDataIndex(i) = 2
        Else
            i = i + 1 'NPSHR col (hidden by default)
            ColDataType(i) = colDataTypeEnum.colDataTypeNPSH
            ColEditType(i) = colEditTypeEnum.colEditHidden
            ColUnitFamily(i) = -1
            ColDependantType(i) = colDependantTypeEnum.colNotCurveFit    'not curve fit data col
            ColYRawDataIndex(i) = -1                     '-1 = No raw data index
        End If

        i = i + 1 'Efficiency/Power col (optional)
        ColDataType(i) = colDataTypeEnum.colDataTypeEffPower
        ColEditType(i) = colEditTypeEnum.colEditOptional
        ColDependantType(i) = colDependantTypeEnum.colDependantY 'Dependent Y col
        ' Here i is 4 for every type, so the efficiency/power raw-data index is 3, following flow
        ' 0, pressure 1 and NPSH 2.
        ColYRawDataIndex(i) = i - 1 'Power in RawData

        ' Grid columns are looked up by data type only after the table above is complete. The
        ' chart definitions below use these column numbers, not the array indices.
        Dim VolumeFlowrateCol As Integer = GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)
        Dim HeadPressureCol As Integer = GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)
        Dim NPSHCol As Integer = GetGridColForDataType(colDataTypeEnum.colDataTypeNPSH)
        Dim EffPowerCol As Integer = GetGridColForDataType(colDataTypeEnum.colDataTypeEffPower)

        'Define charts
        If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then
            ' PAT has no separate NPSH chart, so it needs one chart fewer.
            NumDataCharts = 3 'Flow/head/NPSHR, Flow/head, Flow/power
        Else
            NumDataCharts = 4 'Flow/head/NPSHR/power, Flow/head, Flow/NPSHR, Flow/power
        End If
        ' Chart slots run from 0 to NumDataCharts - 1: 0..2 for PAT and 0..3 for the others.
        ReDim DataChartDefinition(NumDataCharts - 1)
        With DataChartDefinition(0)
            .ChartOrder = 0
            If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then
                'Flow / Head
                .NumYCols = 2
                ' The Y arrays are sized to NumYCols and used from index 1, so index 0 of each
                ' stays unused.
                ReDim .YCol(.NumYCols), .YOnRight(.NumYCols), .YDataOnly(.NumYCols), .ShowYAxisText(.NumYCols)
                .XCol = VolumeFlowrateCol
                .YCol(1) = HeadPressureCol
                .YCol(2) = EffPowerCol
                .YOnRight(1) = False
                ' The second series is plotted against a right-hand axis so that power or
                ' efficiency does not share the head scale.
                .YOnRight(2) = True
                .YDataOnly(1) = False
                .YDataOnly(2) = False
                .ShowYAxisText(1) = True
                .ShowYAxisText(2) = True
                .TabCaption = "Composite Graph"
                .Title = "Pump as Turbine Performance"
            Else
                'Flow / Head
                .NumYCols = 3
                ReDim .YCol(.NumYCols), .YOnRight(.NumYCols), .YDataOnly(.NumYCols), .ShowYAxisText(.NumYCols)
                .XCol = VolumeFlowrateCol
                .YCol(1) = HeadPressureCol
                .YCol(2) = NPSHCol
                .YCol(3) = EffPowerCol
                .YOnRight(1) = False
                .YOnRight(2) = False
                .YOnRight(3) = True
                .YDataOnly(1) = False
                .YDataOnly(2) = False
                .YDataOnly(3) = False
                .ShowYAxisText(1) = True
                ' NPSH shares the left axis with head, so its own axis text is turned off to avoid
                ' a second label on the same axis.
                .ShowYAxisText(2) = False
                .ShowYAxisText(3) = True
                .TabCaption = "Composite Graph"
                .Title = "Pump Performance"
            End If
        End With

        With DataChartDefinition(1)
            .ChartOrder = 1
            'Flow/head
            .NumYCols = 1
            ReDim .YCol(.NumYCols), .YOnRight(.NumYCols), .YDataOnly(.NumYCols), .ShowYAxisText(.NumYCols)
            .XCol = VolumeFlowrateCol
            .YCol(1) = HeadPressureCol
            .YOnRight(1) = False
            .YDataOnly(1) = False
            .ShowYAxisText(1) = True
            .TabCaption = "Performance Graph"
            ' Only the title changes with the component type; the second chart always plots flow
            ' against head/pressure.
            Select Case PumpCompType
                Case pumpcomptypeEnum.pumpcomptypePump
                    .Title = "Pump Performance"
                Case pumpcomptypeEnum.pumpcomptypeCompressor
                    .Title = "Compressor Performance"
                Case pumpcomptypeEnum.pumpcomptypeFan
                    .Title = "Fan Performance"
                Case pumpcomptypeEnum.pumpcomptypePAT
                    .Title = "Pump as Turbine Performance"
                Case pumpcomptypeEnum.pumpcomptypeCompressorMap
                    .Title = "Compressor Map Performance"
            End Select
        End With

        ' Slot 2 is filled as an NPSH chart only for plain pumps. PAT uses slot 2 for its power
        ' chart instead.
        If PumpCompType = pumpcomptypeEnum.pumpcomptypePump Then
            With DataChartDefinition(2)
                .ChartOrder = 2
                'Flow/nPSHR
                .NumYCols = 1
                ReDim .YCol(.NumYCols), .YOnRight(.NumYCols), .YDataOnly(.NumYCols), .ShowYAxisText(.NumYCols)
                .XCol = VolumeFlowrateCol
                .YCol(1) = NPSHCol
                .YOnRight(1) = False
                .YDataOnly(1) = False
                .ShowYAxisText(1) = True
                .TabCaption = "NPSH Graph"
                .Title = "NPSH Required"
            End With
        End If

        ' The flow-versus-power/efficiency chart goes in the last slot: index 2 when PAT has three
        ' charts, index 3 when there are four. Its ChartOrder is 3 either way.
        If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then
            i = 2
        Else
            i = 3
        End If
        With DataChartDefinition(i)
            .ChartOrder = 3
            'Flow / power (or efficiency)
            .NumYCols = 1
            ReDim .YCol(.NumYCols), .YOnRight(.NumYCols), .YDataOnly(.NumYCols), .ShowYAxisText(.NumYCols)
            .XCol = VolumeFlowrateCol
            .YCol(1) = EffPowerCol
            .YOnRight(1) = False
            .YDataOnly(1) = False
            .ShowYAxisText(1) = True
            If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then
                .TabCaption = "Power Graph"
                .Title = "Power"
            ElseIf PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                .TabCaption = "Efficiency Graph"
                .Title = "Efficiency"
            Else
                ' Caption and title follow the PowerType stored on the junction's pump. Only
                ' ptpower and pteff are matched, so any other value leaves both caption and title
                ' unset.
                Select Case FormJctObj.JPump.PowerType
                    Case Is = pumptypeeffEnum.ptpower
                        .TabCaption = "Efficiency Graph"
                        .Title = "Efficiency"
                    Case Is = pumptypeeffEnum.pteff
                        .TabCaption = "Power Graph"
                        .Title = "Power"
                End Select
            End If
        End With

        'reset all data charts
        For i = 0 To NumDataCharts - 1
            ' No chart has data yet. The flags are cleared for every slot, including any slot the
            ' blocks above did not fill.
            DataChartDefinition(i).DoesChartHaveData = False
        Next i

        Me.Height = NonPumpJctWidth
        Me.Width = SinglePumpFormWidth
        Me.MinimumSize = New System.Drawing.Size(New System.Drawing.Point(610, 430))

        ' Two frozen header rows: row 1 holds each column's title and row 2 its units, as the Cell
        ' calls below write them. Data therefore starts at offset 2.
        GRD_Data.FrozenRows = 2
        FirstDataRowOffset = GRD_Data.FrozenRows

        ' The grid is sized and the form arranged only after the column definitions exist, since
        ' both depend on them.
        Call SizeGrid(True, True)

        Call ArrangeForm()

        'Check configration data status
        PumpConfigDataStatus = ConfigStatus.statusNONE
        ' From here on the junction's Pump object supplies the stored data for the With block.
        JctPumpObj = FormJctObj.JPump
        With JctPumpObj
            ' With no stored configurations the simple method is chosen. The simple option is
            ' enabled only for non-map types, because a compressor map always ends up with
            ' multiple configurations.
            If .NumConfigs = 0 Then
                'No configs defined so use simple configuration
                Me.OPT_ConfigurationMethod_Simple.Checked = True
                If PumpCompType <> pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                    Me.OPT_ConfigurationMethod_Simple.Enabled = True
                End If
            ' A single configuration without a positive RPM cannot serve as a speed-dependent set,
            ' so the form falls back to the simple method.
            ElseIf .NumConfigs <= 1 And .PumpConfig(1).RPM <= 0 Then
                'invalid variable speed configuration
                Me.OPT_ConfigurationMethod_Simple.Checked = True
            Else
                Me.OPT_ConfigurationMethod_Multiple.Checked = True
            End If
            ' Flow kind is normalised by type. A compressor map needs corrected or non-dimensional
            ' flow and falls back to non-dimensional. A plain compressor cannot use either and
            ' falls back to volume flow. For example, a map stored with volume flow opens as
            ' non-dimensional.
            If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap AndAlso .FlowType <> flowtypeEnum.flowcorrected AndAlso .FlowType <> flowtypeEnum.flownondimensional Then
                FlowType = flowtypeEnum.flownondimensional
            ElseIf PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressor AndAlso (.FlowType = flowtypeEnum.flowcorrected OrElse .FlowType = flowtypeEnum.flownondimensional) Then
                FlowType = flowtypeEnum.flowvolume
            Else
                FlowType = .FlowType
            End If
            ' The flow column's unit family follows the chosen flow kind. The header text goes in
            ' row 1, and the corrected and non-dimensional kinds get a wider column of 150 for
            ' their longer header.
            ColUnitFamily(VolumeFlowrateCol) = FlowParameterUnitType(FlowType)
            GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, VolumeFlowrateCol) = FlowParameterText(FlowType, 2)
            If FlowType = flowtypeEnum.flowcorrected Then
                GRD_Data.ColWidth(VolumeFlowrateCol) = 150
            ElseIf FlowType = flowtypeEnum.flownondimensional Then
                GRD_Data.ColWidth(VolumeFlowrateCol) = 150
            End If

            ' Stored flow units are kept when they exist. Otherwise the preferred unit for the
            ' flow family is shown and recorded.
            If UnitsExist(.FlowUnits) Then
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, VolumeFlowrateCol) = GetCustomDisplayUnit(ColUnitFamily(VolumeFlowrateCol), .FlowUnits)
                ColUnits(VolumeFlowrateCol) = .FlowUnits
            Else
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, VolumeFlowrateCol) = GetCustomDisplayUnit(ColUnitFamily(VolumeFlowrateCol), ComponentData.ParameterData.PreferredUnits(FlowParameterUnitType(FlowType)))
                ColUnits(VolumeFlowrateCol) = ComponentData.ParameterData.PreferredUnits(FlowParameterUnitType(FlowType))
            End If

            'Set pressure (set to defaults if new or change to preferred unit if existing)
            If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                PressureType = pressuretypeEnum.pressurecompressionratio
            ElseIf PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressor AndAlso .PressureType = pressuretypeEnum.pressurecompressionratio Then
                PressureType = pressuretypeEnum.pressuredynamic
            Else
                PressureType = .PressureType
            End If

            ColUnitFamily(HeadPressureCol) = PressureParameterUnitType(PressureType)
            ' The column right after head/pressure gets the same pressure unit family, so NPSH is
            ' entered in pressure units.
            ColUnitFamily(HeadPressureCol + 1) = PressureParameterUnitType(PressureType)

            'Set the correct header
            If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                ' A compressor map asks PressureParameterText for a different header form than the
                ' other types.
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, HeadPressureCol) = PressureParameterText(PressureType, 2, 2, False)
            Else
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, HeadPressureCol) = PressureParameterText(PressureType, 1, 2, False)
            End If

            'Set units and set Rg and Ratio to decimal
            If PressureType = pressuretypeEnum.pressurecompressionratioISO Then
                GRD_Data.ColWidth(HeadPressureCol) = 120
                PNL_CompressionRatioReference.Visible = True
                FRM_ReferenceDensity.Text = "Reference Inlet Conditions"
                BTN_RefDesnityInfo.Left = 140
                LBL_ReferenceFluid.Text = "Reference Fluid: Air"
            ElseIf PressureType = pressuretypeEnum.pressurecompressionratio Then
                GRD_Data.ColWidth(HeadPressureCol) = 100
                PNL_CompressionRatioReference.Visible = True
                FRM_ReferenceDensity.Text = "Reference Inlet Conditions"
                BTN_RefDesnityInfo.Left = 140
                LBL_ReferenceFluid.Text = "Reference Fluid: Fluid at Inlet"
                LBL_ReferenceFluid.Height = LBL_ReferenceFluid.Height * 2
                LBL_ReferenceFluid.Top = LBL_ReferenceFluid.Top + 15
                LBL_ReferenceFluid.Left = 350

                'Limit inlet specification methods to UserSpecified only and do not allow the user to change it
                Me.OPT_UserSpecifiedInletConditions.Checked = True
                Me.OPT_UserSpecifiedInletConditions.Visible = False
                Me.OPT_ISOConditions.Visible = False

                Me.OPT_ConfigurationMethod_Simple.Enabled = False

                ' The compressor-map configuration frame takes the place of the optional frame,
                ' with the IGV angle controls hidden and the config name moved up into their
                ' place. The status label and the Accept button then shift up to match.
                Me.FRM_CompressorMap_Configs.Top = FRM_Optional.Top
                Me.FRM_CompressorMap_Configs.Visible = True
                Me.LBL_IGV_Angle.Visible = False
                Me.CMB_IGV_Angle.Visible = False

                Me.LBL_CompressorMap_ConfigName.Top = Me.LBL_IGV_Angle.Top
                Me.TXT_CompressorMap_ConfigName.Top = CMB_IGV_Angle.Top

                Me.FRM_CompressorMap_Configs.Height = 110

                Me.FRM_Optional.Visible = False

                Me.LBL_ConfigurationStatus.Top = FRM_CompressorMap_Configs.Bottom + 10
                Me.BTN_Accept.Top = Me.BTN_Accept.Top - 20

                ' Allowed and preferred operating ranges do not apply here. Their frames are
                ' hidden and both are set to None, and the runout frame moves into the hidden BEP
                ' frame's place.
                FRM_AOR.Visible = False
                OPT_AORNone.Checked = True

                FRM_POR.Visible = False
                OPT_PORNone.Checked = True

                Me.FRM_Runout.Top = Me.FRM_BEP.Top
                Me.FRM_BEP.Visible = False


            End If

            'If defaults are required then reset units otherwise load from the ComponentData as previously used or as imported
            If UnitsExist(.PressureUnits) Then
                ' A compression ratio must be shown as Percent or Decimal, so any other stored
                ' unit is replaced by Decimal of unit family 22. In the other direction, dynamic
                ' pressure stored as Percent or Decimal is replaced by the preferred pressure
                ' unit. For example, dynamic with "Percent" shows the preferred pressure unit.
                If PressureType = pressuretypeEnum.pressurecompressionratio AndAlso Not .PressureUnits = "Percent" AndAlso Not .PressureUnits = "Decimal" Then
                    GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, HeadPressureCol) = GetCustomDisplayUnit(22, "Decimal")
                    ColUnits(HeadPressureCol) = GetCustomDisplayUnit(22, "Decimal")
                ElseIf PressureType = pressuretypeEnum.pressuredynamic AndAlso (.PressureUnits = "Percent" OrElse .PressureUnits = "Decimal") Then
                    GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, HeadPressureCol) = GetCustomDisplayUnit(ColUnitFamily(HeadPressureCol), ComponentData.ParameterData.PreferredUnits(PressureParameterUnitType(PressureType)))
                    ColUnits(HeadPressureCol) = ComponentData.ParameterData.PreferredUnits(PressureParameterUnitType(PressureType))
                Else
                    GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, HeadPressureCol) = GetCustomDisplayUnit(ColUnitFamily(HeadPressureCol), .PressureUnits)
                    ColUnits(HeadPressureCol) = .PressureUnits
                End If
            Else
                ' With no stored units, either compression-ratio kind starts in Decimal and every
                ' other kind starts in the preferred unit of its family.
                If PressureType = pressuretypeEnum.pressurecompressionratio Or PressureType = pressuretypeEnum.pressurecompressionratioISO Then
                    GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, HeadPressureCol) = GetCustomDisplayUnit(22, "Decimal")
                    ColUnits(HeadPressureCol) = GetCustomDisplayUnit(22, "Decimal")
                Else
                    GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, HeadPressureCol) = GetCustomDisplayUnit(ColUnitFamily(HeadPressureCol), ComponentData.ParameterData.PreferredUnits(PressureParameterUnitType(PressureType)))
                    ColUnits(HeadPressureCol) = ComponentData.ParameterData.PreferredUnits(PressureParameterUnitType(PressureType))
                End If
            End If

            ' NPSH reuses the head/pressure units so that both columns are read on the same scale.
            ColUnits(NPSHCol) = ColUnits(HeadPressureCol)
            GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, NPSHCol) = GetCustomDisplayUnit(ColUnitFamily(HeadPressureCol), ColUnits(NPSHCol))


            'Set the correct header for the pressure chart
            TAB_Data.TabPages(3 + GetGraphIndexForType(colDataTypeEnum.colDataTypeHeadPressure)).Text = "  " & PressureParameterText(PressureType, 1, 1, True) & " Graph  "

            'Set the >>correct<< power/efficiency type for all cases
            If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then
                PowerType = pumptypeeffEnum.pteff
            ElseIf PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                PowerType = pumptypeeffEnum.ptpower
            Else
                PowerType = .PowerType
            End If

            ColUnitFamily(EffPowerCol) = EfficiencyParameterUnitType(PowerType)

            GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, EffPowerCol) = EfficiencyParameterText(PowerType, 0)

            If UnitsExist(.PowerUnits) Then

                ' A PAT whose stored power units are Percent or Decimal is switched to the
                ' preferred unit of the efficiency family. Any other stored unit is used as it is.
                If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT AndAlso (.PowerUnits = "Percent" Or .PowerUnits = "Decimal") Then
                    GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, EffPowerCol) = GetPreferredUnitDisplayName(EfficiencyParameterUnitType(PowerType))
                    ColUnits(EffPowerCol) = ComponentData.ParameterData.PreferredUnits(EfficiencyParameterUnitType(PowerType))
                Else
                    GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, EffPowerCol) = GetCustomDisplayUnit(EfficiencyParameterUnitType(PowerType), .PowerUnits)
                    ColUnits(EffPowerCol) = .PowerUnits
                End If
            Else
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, EffPowerCol) = GetCustomDisplayUnit(EfficiencyParameterUnitType(PowerType), ComponentData.ParameterData.PreferredUnits(EfficiencyParameterUnitType(PowerType)))
                ColUnits(EffPowerCol) = ComponentData.ParameterData.PreferredUnits(EfficiencyParameterUnitType(PowerType))
            End If


            'Set the correct header for the power/efficiency chart
            TAB_Data.TabPages(3 + GetGraphIndexForType(colDataTypeEnum.colDataTypeEffPower)).Text = "  " & EfficiencyParameterText(PowerType, 0) & " Graph  "

            'Select first point in grid
            Me.GRD_Data.Row = 1
            Me.GRD_Data.Col = VolumeFlowrateCol

            ' The best efficiency point defaults to being calculated.
            Me.OPT_BEP_Calculate.Checked = True

            ' A compressor map lists absolute pressure units and only temperature units 3 and 4 of
            ' family 7, and only those marked enabled. It selects the first listed entry when
            ' metric defaults are on and the second otherwise.
            If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                Call Units_Mod.Load_PressureAbsolute_Units(Me.CMB_RefInletPressureUnits)

                CMB_RefInletTemperatureUnits.BindStart()
                With Units_Mod.UnitFamily(7) '  TCEnum.unitFamilyTemperature
                    For CurrentUnits As Integer = 3 To 4
                        If .UnitType(CurrentUnits).Status = UnitStatusEnum.UnitEnabled Then CMB_RefInletTemperatureUnits.AFTListAdd(.UnitType(CurrentUnits).AlternateUnit, .UnitType(CurrentUnits).Name, CurrentUnits)
                    Next
                End With
                CMB_RefInletTemperatureUnits.BindEnd()
                If Units_Mod.IsMetricDefaultUnits() Then
                    CMB_RefInletTemperatureUnits.SelectedItem = CMB_RefInletTemperatureUnits.AFTList(0)
                Else
                    CMB_RefInletTemperatureUnits.SelectedItem = CMB_RefInletTemperatureUnits.AFTList(1)
                End If
            Else
                Call Units_Mod.Load_Pressure_Units(Me.CMB_RefInletPressureUnits)
                Call Units_Mod.Load_Temperature_Units(Me.CMB_RefInletTemperatureUnits)
            End If


            Call Units_Mod.Load_Density_Units(Me.CMB_UserRefDensityUnits)

            ' The reference inputs come from different places by pressure kind. ISO reads the
            ' junction-specific inlet settings, a plain compression ratio reads the Pump object's
            ' stagnation values, and every other kind uses the density-correction options.
            If PressureType = pressuretypeEnum.pressurecompressionratioISO Then
                Select Case FormJctObj.SpecificJunctionType.RefInletConditionsType

                    Case refInletConditionsEnum.ISO
                        OPT_ISOConditions.Checked = True
                    Case refInletConditionsEnum.UserSpecified
                        OPT_UserSpecifiedInletConditions.Checked = True
                        TXT_RefInletPressure.Text = FormJctObj.SpecificJunctionType.RefInletStaticPressure
                        TXT_RefInletTemperature.Text = FormJctObj.SpecificJunctionType.RefInletStaticTemperature
                        Me.CMB_RefInletPressureUnits.AFTListSetSelectedItem(FormJctObj.SpecificJunctionType.RefInletStaticPressureUnits)
                        Me.CMB_RefInletTemperatureUnits.AFTListSetSelectedItem(FormJctObj.SpecificJunctionType.RefInletStaticTemperatureUnits)
                End Select
            ElseIf PressureType = pressuretypeEnum.pressurecompressionratio Then

                LBL_RefInletPressure.Text = "Inlet Stagnation Pressure"
                LBL_RefInletPressure.Width = 125
                LBL_RefInletPressure.Left = 15
                TXT_RefInletPressure.Left = 175
                CMB_RefInletPressureUnits.Left = 240

                ' Stored values and units are loaded only when units exist. Otherwise the boxes
                ' keep their defaults.
                If UnitsExist(.RefInletPressureUnits) Then
                    TXT_RefInletPressure.Text = .RefInletPressure
                    CMB_RefInletPressureUnits.AFTListSetSelectedItem(.RefInletPressureUnits, True)
                End If

                LBL_RefInletTemperature.Text = "Inlet Stagnation Temperature"

                LBL_RefInletTemperature.Width = 145
                LBL_RefInletTemperature.Left = 15
                TXT_RefInletTemperature.Left = 175
                CMB_RefInletTemperatureUnits.Left = 240

                If UnitsExist(.RefInletTemperatureUnits) Then
                    TXT_RefInletTemperature.Text = .RefInletTemperature
                    CMB_RefInletTemperatureUnits.AFTListSetSelectedItem(.RefInletTemperatureUnits, True)
                End If
            Else
                'PAT case always uses density correction option but NONE option is not shown
                If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then
                    OPT_NoDensityCorrection.Checked = True
                Else

                    Select Case FormJctObj.SpecificJunctionType.RefDensityType

                        Case refdensityEnum.NoCorrection
                            OPT_NoDensityCorrection.Checked = True
                        Case refdensityEnum.WaterAtSTP
                            OPT_WaterSTP.Checked = True
                        Case refdensityEnum.UserSpecified
                            OPT_UserSpecified.Checked = True
                            TXT_UserRefDensity.Text = FormJctObj.SpecificJunctionType.RefDensityUserValue
                            CMB_UserRefDensityUnits.AFTListSetSelectedItem(FormJctObj.SpecificJunctionType.RefDensityUserUnits)
                    End Select
                End If
            End If

            'Add all of the configurations
            If mvarConfigType = pumpconfigtype.configSimple Then
                If .NumConfigs = 0 Then
                    RawDataObj = Nothing
                    RawDataObj = New RawDataSet()
                    RawDataObj.ResetNumYGroups(3)
                    ' A current configuration of 0 sends the form down the defaults branch further
                    ' down.
                    mvarCurrentConfig = 0       'Default to 0 (ie. to last post config or create new config)
                    ' -1 means no custom maximum graph X has been set.
                    mvarMaxGraphX = -1 'To indicate that a custom axis limit (MaxGraphX) has not been defined
                Else
                    AddPumpConfig(FormJctObj, .CurrentConfig, LocalCallingForm)
                    mvarCurrentConfig = .CurrentConfig
                End If
                PumpConfigDataStatus = ConfigStatus.statusNONE
            Else
                ' In multiple mode configurations 1 to NumConfigs are added in order before the
                ' tree is built, so the tree lists them all. The simple option is then locked out.
                For i = 1 To .NumConfigs
                    AddPumpConfig(FormJctObj, i, LocalCallingForm)
                Next i
                mvarCurrentConfig = .CurrentConfig

                'UPdate into the treeview
                Call BuildConfigTree()

                OPT_ConfigurationMethod_Simple.Enabled = False
            End If

            ' The variable-speed NPSH box always starts at 2, whatever is stored.
            TXT_NPSHVarSpeed.Text = "2"

            'Update the form controls based on the RawDataObj contents or set to the defaults/current manufacturer recommended values
            If mvarCurrentConfig > 0 Then
                Call LoadConfigData()
                PumpConfigDataStatus = ConfigStatus.statusView
            Else
                SetConstantGridHeaders()
                DisplayConstants()
                SetRunoutUnitText()
                SetAORUnitText()
                PumpConfigDataStatus = ConfigStatus.statusNONE
                OPT_PORNone.Checked = True
                ' Both handlers are called directly with Nothing for the event arguments, so they
                ' must not use that argument.
                Call OPT_PORNone_CheckedChanged(OPT_PORNone, Nothing)

                OPT_AORNone.Checked = True
                Call OPT_AORNone_CheckedChanged(OPT_AORNone, Nothing)
            End If

            ' A compressor map always ends on the multiple method. The speed label names the speed
            ' to match the normalised flow kind.
            If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                OPT_ConfigurationMethod_Multiple.Checked = True


                Select Case FlowType
                    Case flowtypeEnum.flownondimensional
                        LBL_CompressoreMap_Speed.Text = "Non-dimensional Speed:"
                    Case flowtypeEnum.flowcorrected
                        LBL_CompressoreMap_Speed.Text = "Corrected Speed:"

                End Select

            End If

        End With

        ' Optional columns are coloured only after every column type and unit has been set above.
        Call ColorDataGridOptionalColumns()

        'Hide pressure / power columns if equation as this is confusing
        If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then Call HideHiddenColumns()
        BTN_CreateQuadratic.Visible = False

        Call LoadCurveFitComponents()
        ' Entry 3 is marked for curve fitting after the fit components have been loaded.
        ItemSelectedToFitCurve(3) = True

        LoadFlag = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


        'Display the curve fit equation
        Call UpdateEqn()

        ' Runs last, after the density and inlet options have been checked, so the frame reflects
        ' the final selection.
        SetRefDensityFrame()

        For i = 0 To 4
        Next i

        'restore cursor
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub


End Class
