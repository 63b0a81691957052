' Lays out one curve-fit form for whichever use mvarFormUsageType names, and supplies two helpers
' that blank grid contents and switch the data-entry controls on or off. ArrangeForm first styles
' the form and the top two rows of GRD_Data. A single Select Case then shows, hides, relabels and
' moves panels, frames, tabs and buttons for that use. A final ComplexityLevel check can override
' what a case set. ArrangeForm reads mvarFormUsageType, PumpCompType, ComplexityLevel and, for
' several uses, DataChartDefinition, so the layout follows whatever those hold when it is called;
' ClearGrid and EnableTabs act on the same grids, tabs and status fields afterwards.
Option Strict Off
Option Explicit On

Imports EGIS.ShapeFileLib
Imports DevExpress.XtraSpreadsheet

Imports System.Data.OleDb
Imports ImpulseDBNameSpace
Imports AFT.Forms
Imports AFT.Forms.MeshChartRenderer


Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets visibility, captions, sizes and positions from mvarFormUsageType. Every case hides all
    ''' six graph tabs, TAB_Graph_0 to TAB_Graph_5. A usage value with no case leaves the controls
    ''' as designed, apart from the grid setup before the Select and the ComplexityLevel check after
    ''' it. Controls are moved by measured gaps between existing controls rather than by fixed
    ''' offsets, so the moves follow the designed layout.
    ''' </summary>
    Private Sub ArrangeForm()
        Dim LocalControlWidth As Single
        Dim i As Integer
        ' When EXE_Mode is set, a failing assignment is skipped and layout carries on with the
        ' next line; otherwise the first error ends the method.
        If EXE_Mode Then On Error Resume Next

        SetFormStyles(Me, 0)

        ' Rows 1 and 2 get a data value of 1 and left-centre alignment in every column from 1 to
        ' Cols - 1; column 0 is untouched. ClearGrid blanks GRD_Data only from row 3 down, so
        ' these two rows keep their content.
        With GRD_Data
            For i = 1 To .Cols - 1
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 1, i) = 1
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 2, i) = 1
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpAlignment, 1, i) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpAlignment, 2, i) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
            Next i

        End With

        ' Offsets the grid's Left by PNL_RawDataTop.Left; with the grid at 20 and the panel at 8,
        ' the label lands at 12. BTN_CreateQuadratic is placed with the same offset further down.
        LBL_RawData.Left = GRD_Data.Left - PNL_RawDataTop.Left

        Select Case mvarFormUsageType
            ' Pump, compressor, fan, turbine (PAT) and compressor-map curves all take this branch;
            ' PumpCompType then picks the captions and which rating frames appear.
            Case formusageEnum.formusagePump
                LBL_Name.Visible = False
                TXT_Name.Visible = False
                FRM_Independent.Visible = False
                FRM_Enthalpy.Visible = False
                FRM_NPSH.Visible = True
                FRM_Runout.Visible = True
                FRM_BEP.Visible = True

                FRM_PoissonRatio.Visible = False
                PNL_SolidProps.Hide()
                PNL_FluidProps.Visible = False

                ' Only a ComplexityLevel of 100 or more keeps the configuration-type panel here;
                ' the PAT branch below hides it at any level.
                If ComplexityLevel >= 100 Then
                Else
                    PNL_PumpConfigType.Visible = False
                End If
                ' Stretches the curve-data panel to stop 10 units above the OK/Cancel/Help panel;
                ' e.g. curve panel top 40 and button panel top 500 gives a height of 450.
                PNL_CurveData.Height = PNL_OKCancelHelp.Top - PNL_CurveData.Top - 10

                ' A PumpCompType outside these five keeps the designed tab and label captions.
                Select Case PumpCompType
                    Case pumpcomptypeEnum.pumpcomptypePump
                        TAB_PumpData.Text = "Pump &Data"
                        LBL_PumpConfigurations.Text = "Pump Configurations Defined"
                    Case pumpcomptypeEnum.pumpcomptypeCompressor
                        TAB_PumpData.Text = "Compressor &Data"
                        LBL_PumpConfigurations.Text = "Comp. Configurations Defined"
                    Case pumpcomptypeEnum.pumpcomptypeFan
                        TAB_PumpData.Text = "Fan &Data"
                        LBL_PumpConfigurations.Text = "Fan Configurations Defined"
                    Case pumpcomptypeEnum.pumpcomptypePAT
                        TAB_PumpData.Text = "Turbine &Data"
                        LBL_PumpConfigurations.Text = "Pump Configurations Defined"
                    Case pumpcomptypeEnum.pumpcomptypeCompressorMap
                        TAB_PumpData.Text = "Compressor &Data"
                        LBL_PumpConfigurations.Text = "Comp. Configurations Defined"
                        LBL_RPM.Text = "IGV Angle"
                        LBL_ImpellerDia.Text = "Speed - Corrected"
                End Select

                TAB_PumpData.TabVisible = True
                TAB_EnthalpyData.TabVisible = False
                TAB_Graph_0.TabVisible = False
                TAB_Graph_1.TabVisible = False
                TAB_Graph_2.TabVisible = False
                TAB_Graph_3.TabVisible = False
                TAB_Graph_4.TabVisible = False
                TAB_Graph_5.TabVisible = False

                ' The PAT type forces no density correction and hides the reference-density panel
                ' and the configuration tab. For every other type the configuration tab's
                ' visibility is not set here, so it keeps its designed value.
                If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then
                    OPT_NoDensityCorrection.Checked = True
                    PNL_RefDensity.Visible = False
                    LBL_OptionalColor.Visible = False
                    TAB_ConfigData.TabVisible = False
                Else
                    PNL_RefDensity.Visible = True
                    LBL_OptionalColor.Visible = True
                End If

                ' For PAT, the configuration method, POR and AOR choices are all forced to their
                ' simple or none settings and NPSH is hidden, so the POR/AOR frames are not laid
                ' out. Other types put POR beside the BEP frame with an 8-unit gap and stack AOR 8
                ' units below POR.
                If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then
                    OPT_ConfigurationMethod_Simple.Checked = True
                    PNL_PumpConfigType.Visible = False
                    OPT_AORNone.Checked = True
                    OPT_PORNone.Checked = True
                    FRM_NPSH.Visible = False
                Else
                    FRM_POR.Visible = True
                    FRM_POR.Left = FRM_BEP.Right + 8
                    FRM_POR.Top = FRM_BEP.Top
                    FRM_AOR.Visible = True
                    FRM_AOR.Left = FRM_POR.Left
                    FRM_AOR.Top = FRM_POR.Top + FRM_POR.Height + 8
                    ' With EnableMisaVoFeatures set, only the two AOR flow-unit labels are hidden,
                    ' and the POR/AOR frames keep their designed contents for every non-PAT type,
                    ' fans included.
                    If EnableMisaVoFeatures = True Then
                        LBL_AORFlowUnitsLower.Visible = False
                        LBL_AORFlowUnitsUpper.Visible = False
                    Else
                        ' Fans lose both frames, but the HI standard combo below is still filled
                        ' for them.
                        If PumpCompType = pumpcomptypeEnum.pumpcomptypeFan Then
                            FRM_POR.Visible = False
                            FRM_AOR.Visible = False
                        Else
                            ' Only pumps keep the HI standard and API 610 options. Every
                            ' other type reaching here has those rows hidden and the space closed
                            ' up.
                            Select Case PumpCompType
                                Case pumpcomptypeEnum.pumpcomptypePump
                                Case Else

                                    OPT_PORHIStandard.Visible = False
                                    LBL_SpecificSpeed.Visible = False
                                    CMB_HIStandard.Visible = False

                                    OPT_PORAPI610.Visible = False


                                    'NOTE: Currently not visible.  Space already made though
                                    LocalControlWidth = OPT_PORUserSpec.Top - OPT_PORHIStandard.Top
                                    ' The gap between the user-specified option and the HI option
                                    ' is how far each lower POR row moves up. With user spec at 60
                                    ' and HI at 20, each row rises 40, user spec takes the HI
                                    ' slot, and the frame loses 40 in height.
                                    OPT_PORUserSpec.Top = OPT_PORUserSpec.Top - LocalControlWidth
                                    LBL_PORLowEnd.Top = LBL_PORLowEnd.Top - LocalControlWidth
                                    TXT_PORLow.Top = TXT_PORLow.Top - LocalControlWidth
                                    LBL_PORLowBEPQ.Top = LBL_PORLowBEPQ.Top - LocalControlWidth


                                    LBL_PORHighEnd.Top = LBL_PORHighEnd.Top - LocalControlWidth
                                    TXT_PORHigh.Top = TXT_PORHigh.Top - LocalControlWidth
                                    LBL_PORHighBEPQ.Top = LBL_PORHighBEPQ.Top - LocalControlWidth
                                    FRM_POR.Height = FRM_POR.Height - LocalControlWidth

                                    ' AOR sits below POR, so it rises by the same amount, which
                                    ' keeps the 8-unit gap set earlier.
                                    FRM_AOR.Top = FRM_AOR.Top - LocalControlWidth

                            End Select

                            ' Rebuilds AOR as two rows, low end and high end, each with one text
                            ' box and one unit label; the min-speed boxes and the column headings
                            ' are hidden.
                            LBL_AORFlowUnitsLower.Visible = True
                            LBL_AORFlowUnitsUpper.Visible = True
                            LBL_AORFlowUnits.Visible = False
                            LBL_AORFullSpeed.Text = "Low End"
                            LBL_AORMinSpeed.Text = "High End"
                            ' Rows start at 70 and sit 26 apart; each text box sits 3 above its
                            ' label, giving box tops of 67 and 93.
                            LBL_AORFullSpeed.Top = 70
                            LBL_AORMinSpeed.Top = LBL_AORFullSpeed.Top + 26
                            TXT_AORLowFlowFullSpeed.Top = LBL_AORFullSpeed.Top - 3
                            TXT_AORLowFlowFullSpeed.Left = 64
                            TXT_AORHighFlowFullSpeed.Top = TXT_AORLowFlowFullSpeed.Top + 26

                            TXT_AORHighFlowFullSpeed.Left = TXT_AORLowFlowFullSpeed.Left
                            LBL_AORFlowUnitsLower.Top = LBL_AORFullSpeed.Top
                            LBL_AORFlowUnitsLower.Left = 126
                            LBL_AORFlowUnitsUpper.Top = LBL_AORMinSpeed.Top
                            LBL_AORFlowUnitsUpper.Left = LBL_AORFlowUnitsLower.Left
                            LBL_AORLowFlow.Visible = False
                            LBL_AORHighFlow.Visible = False
                            TXT_AORHighFlowMinSpeed.Visible = False
                            TXT_AORLowFlowMinSpeed.Visible = False
                            ' The frame ends 10 below the high-end box; with a box height of 20
                            ' that is 93 + 20 + 10 = 123.
                            FRM_AOR.Height = TXT_AORHighFlowFullSpeed.Top + TXT_AORHighFlowFullSpeed.Height + 10

                        End If

                    End If


                    ' With sorting off, the four bands show in the order they are added, so keys 1
                    ' to 4 run from the lowest to the highest specific speed. BindStart and
                    ' BindEnd bracket the additions.
                    CMB_HIStandard.Sorted = False

                    CMB_HIStandard.BindStart()

                    ' Either unit system adds its own four band labels under the same keys 1 to 4,
                    ' so a stored key means the same band whichever units are in use.
                    If IsEnglishDefaultUnits() = True Then
                        CMB_HIStandard.AFTListAdd(("<=4500"), 1)
                        CMB_HIStandard.AFTListAdd((">4500 and <=7000"), 2)
                        CMB_HIStandard.AFTListAdd((">7000 and <=10000"), 3)
                        CMB_HIStandard.AFTListAdd((">10000"), 4)
                    Else
                        LBL_SpecificSpeed.Text = "Specific Speed (Metric):"
                        CMB_HIStandard.AFTListAdd(("<=90"), 1)
                        CMB_HIStandard.AFTListAdd((">90 and <=140"), 2)
                        CMB_HIStandard.AFTListAdd((">140 and <=200"), 3)
                        CMB_HIStandard.AFTListAdd((">200"), 4)
                    End If

                    CMB_HIStandard.BindEnd()
                    ' Key 1, the lowest band, is the first selection, and the HI standard option
                    ' is checked as the starting POR method. This runs for every non-PAT type,
                    ' including those whose HI rows were hidden above.
                    CMB_HIStandard.AFTListSetSelectedItem(1, True)

                    OPT_PORHIStandard.Checked = True

                End If
            ' Non-pump junctions and relief valves share one layout: curve panel only, no name,
            ' property panels, configuration or enthalpy tabs, and no accept or select buttons.
            Case formusageEnum.formusageNonPumpJct, formusageEnum.formusageReliefValve
                LBL_Name.Visible = False
                TXT_Name.Visible = False
                FRM_Independent.Visible = False
                FRM_Enthalpy.Visible = False
                FRM_PoissonRatio.Visible = False
                PNL_SolidProps.Visible = False
                PNL_FluidProps.Visible = False
                PNL_PumpConfigType.Visible = False
                PNL_CurveData.Height = PNL_OKCancelHelp.Top - PNL_CurveData.Top - 10

                If mvarFormUsageType = formusageEnum.formusageReliefValve Then
                    ' Relief valves get Cv captions when GetGridColForDataType returns a column
                    ' above 0 for the Cv type; a result of 0 or less gives Kv captions.
                    If GetGridColForDataType(colDataTypeEnum.colDataTypeCvVariable) > 0 Then
                        TAB_PumpData.Text = "Cv &Data"
                        TAB_Graph_0.Text = "Cv &Graph"
                    Else
                        TAB_PumpData.Text = "Kv &Data"
                        TAB_Graph_0.Text = "Kv &Graph"
                    End If
                Else
                    TAB_PumpData.Text = "Junction &Data"
                    TAB_Graph_0.Text = "Junction &Graph"
                End If
                TAB_ConfigData.TabVisible = False
                TAB_EnthalpyData.TabVisible = False
                TAB_Graph_0.TabVisible = False
                TAB_Graph_1.TabVisible = False
                TAB_Graph_2.TabVisible = False
                TAB_Graph_3.TabVisible = False
                TAB_Graph_4.TabVisible = False
                TAB_Graph_5.TabVisible = False
                BTN_Accept.Visible = False

                If mvarFormUsageType = formusageEnum.formusageReliefValve Then
                    BTN_CreateQuadratic.Visible = False
                Else
                    With BTN_CreateQuadratic
                        ' Places the quadratic button past the first two grid columns, using the
                        ' same panel offset as LBL_RawData; e.g. grid at 20, widths 40 and 100,
                        ' panel at 8 gives 152. If that is left of the label's right edge (say
                        ' label at 12, 148 wide, ending at 160), the button moves 4 past that
                        ' edge, to 164.
                        .Left = GRD_Data.Left + GRD_Data.ColWidth(0) + GRD_Data.ColWidth(1) - PNL_RawDataTop.Left
                        If .Left < LBL_RawData.Left + LBL_RawData.Width Then .Left = LBL_RawData.Left + LBL_RawData.Width + 4
                        .Visible = True
                    End With
                End If

                BTN_Select_All.Visible = False
                BTN_Select_None.Visible = False
                BTN_Select_Invert.Visible = False

                ' Relief valves never show the reference-density panel here; non-pump junctions
                ' show it, unless the ComplexityLevel check at the end hides it again.
                If mvarFormUsageType = formusageEnum.formusageReliefValve Then
                    PNL_RefDensity.Visible = False
                Else
                    PNL_RefDensity.Visible = True
                End If

            ' Check valve deceleration data keeps only the curve panel and data tab; every helper
            ' button and the density panel are hidden.
            Case formusageEnum.formusageCheckValveDecelData

                LBL_Name.Visible = False
                TXT_Name.Visible = False
                FRM_Independent.Visible = False
                FRM_Enthalpy.Visible = False
                FRM_PoissonRatio.Visible = False
                PNL_SolidProps.Visible = False
                PNL_FluidProps.Visible = False
                PNL_PumpConfigType.Visible = False
                PNL_CurveData.Height = PNL_OKCancelHelp.Top - PNL_CurveData.Top - 10

                TAB_PumpData.Text = "Performance Data"
                TAB_Graph_0.Text = "&Graph"

                TAB_ConfigData.TabVisible = False
                TAB_EnthalpyData.TabVisible = False
                TAB_Graph_0.TabVisible = False
                TAB_Graph_1.TabVisible = False
                TAB_Graph_2.TabVisible = False
                TAB_Graph_3.TabVisible = False
                TAB_Graph_4.TabVisible = False
                TAB_Graph_5.TabVisible = False

                BTN_Accept.Visible = False
                BTN_CreateQuadratic.Visible = False
                BTN_Select_All.Visible = False
                BTN_Select_None.Visible = False
                BTN_Select_Invert.Visible = False
                PNL_RefDensity.Visible = False

            ' Fluid properties show only the fluid panel and its select buttons. Enthalpy and
            ' graph tabs get captions but stay hidden here.
            Case formusageEnum.formusageFluidProperties

                'Make form narrower and taller to reduce empty wasted space
                Me.Width = 876
                Me.Height = 600

                FRM_PoissonRatio.Visible = False
                PNL_SolidProps.Visible = False
                PNL_FluidProps.Visible = True
                PNL_PumpConfigType.Visible = False

                FRM_PipeDensity.Visible = False
                TAB_PumpData.Text = "Fluid Property &Data"
                TAB_ConfigData.TabVisible = False
                TAB_EnthalpyData.Text = "Enthalpy &Data"
                TAB_Graph_0.TabVisible = False
                TAB_Graph_1.TabVisible = False
                TAB_Graph_2.TabVisible = False
                TAB_Graph_3.TabVisible = False
                TAB_Graph_4.TabVisible = False
                TAB_Graph_5.TabVisible = False
                ' Captions are copied only for charts that exist: with NumDataCharts at 3, tabs 0
                ' to 2 take DataChartDefinition captions and tabs 3 to 5 keep their own. The tabs
                ' stay hidden either way.
                If NumDataCharts > 0 Then TAB_Graph_0.Text = DataChartDefinition(0).TabCaption
                If NumDataCharts > 1 Then TAB_Graph_1.Text = DataChartDefinition(1).TabCaption
                If NumDataCharts > 2 Then TAB_Graph_2.Text = DataChartDefinition(2).TabCaption
                If NumDataCharts > 3 Then TAB_Graph_3.Text = DataChartDefinition(3).TabCaption
                If NumDataCharts > 4 Then TAB_Graph_4.Text = DataChartDefinition(4).TabCaption
                If NumDataCharts > 5 Then TAB_Graph_5.Text = DataChartDefinition(5).TabCaption
                'Frame FRM_Enthalpy is to the right of PNL_FluidProps.  In PNL_FluidProps, the TAB_EnthalpyData tab is not visible when
                'data is not spanning temperature range.  In this case, the FRM_Enthalpy should also be made invisible to prevent it
                'from being demonstrated outside the PNL_FluidProps without a parent tab on which to reside.
                TAB_EnthalpyData.TabVisible = False
                FRM_Enthalpy.Visible = False
                FRM_Enthalpy.Enabled = False
                FRM_Enthalpy.Height = 121 'Make slightly shorter to free useless empty space
                FRM_Enthalpy.Left = 13
                LBL_RefEnthUnits.Visible = False
                CMB_RefEnthalpyUnits.Visible = True

                PNL_RefDensity.Visible = False
                BTN_Accept.Visible = False
                BTN_CreateQuadratic.Visible = False
                BTN_Select_All.Visible = True
                BTN_Select_None.Visible = True
                BTN_Select_Invert.Visible = True
            ' Pipe properties keep the density frame and stack the Poisson ratio frame 4 units
            ' below it, at the same Left.
            Case formusageEnum.formusagePipeProperties

                'Make form narrower
                Me.Width = 675
                FRM_PoissonRatio.Visible = True
                FRM_PoissonRatio.Top = FRM_PipeDensity.Top + FRM_PipeDensity.Height + 4
                FRM_PoissonRatio.Left = FRM_PipeDensity.Left


                PNL_SolidProps.Visible = False
                PNL_FluidProps.Visible = True
                PNL_PumpConfigType.Visible = False

                FRM_Enthalpy.Visible = False
                CMB_FluidPropertyIndependentVariable.Visible = False
                FRM_Independent.Text = "Temperature Range"
                ' The independent-variable combo is hidden, so the temperature rows move up by the
                ' gap between the max-temperature box and the combo. With the combo at 24 and the
                ' box at 52, all six controls rise 28, and the frame and fluid panel each lose 28
                ' in height.
                LocalControlWidth = TXT_MaxTemp.Top - CMB_FluidPropertyIndependentVariable.Top
                TXT_MaxTemp.Top = TXT_MaxTemp.Top - LocalControlWidth
                TXT_MinTemp.Top = TXT_MinTemp.Top - LocalControlWidth
                LBL_MaxTemp.Top = LBL_MaxTemp.Top - LocalControlWidth
                LBL_MinTemp.Top = LBL_MinTemp.Top - LocalControlWidth
                LBL_MaxTempUnits.Top = LBL_MaxTempUnits.Top - LocalControlWidth
                LBL_MinTempUnits.Top = LBL_MinTempUnits.Top - LocalControlWidth
                FRM_Independent.Height = FRM_Independent.Height - LocalControlWidth

                PNL_FluidProps.Height = PNL_FluidProps.Height - LocalControlWidth

                FRM_Independent.Visible = True
                FRM_PipeDensity.Visible = True
                LBL_Name.Text = "Pipe Material Name:"
                TAB_PumpData.Text = "Pipe Material Property &Data"
                TAB_ConfigData.TabVisible = False
                TAB_EnthalpyData.TabVisible = True
                TAB_EnthalpyData.Text = "Constant &Data"
                TAB_Graph_0.TabVisible = False
                ' Reads DataChartDefinition(0) without checking NumDataCharts, so at least one
                ' definition must exist for this use; the insulation and special valve cases do
                ' the same.
                TAB_Graph_0.Text = DataChartDefinition(0).TabCaption
                TAB_Graph_1.TabVisible = False
                TAB_Graph_2.TabVisible = False
                TAB_Graph_3.TabVisible = False
                TAB_Graph_4.TabVisible = False
                TAB_Graph_5.TabVisible = False
                BTN_Accept.Visible = False
                PNL_RefDensity.Visible = False
                BTN_CreateQuadratic.Visible = False
                BTN_Select_All.Visible = True
                BTN_Select_None.Visible = True
                BTN_Select_Invert.Visible = True
            ' Insulation uses the same temperature-range compaction as pipe properties, but keeps
            ' the Poisson ratio frame hidden and trims the density frame.
            Case formusageEnum.formusageInsulationProperties
                PNL_SolidProps.Visible = False
                PNL_FluidProps.Visible = True
                PNL_PumpConfigType.Visible = False

                FRM_PoissonRatio.Visible = False
                CMB_FluidPropertyIndependentVariable.Visible = False
                FRM_Independent.Text = "Temperature Range"
                LocalControlWidth = TXT_MaxTemp.Top - CMB_FluidPropertyIndependentVariable.Top
                TXT_MaxTemp.Top = TXT_MaxTemp.Top - LocalControlWidth
                TXT_MinTemp.Top = TXT_MinTemp.Top - LocalControlWidth
                LBL_MaxTemp.Top = LBL_MaxTemp.Top - LocalControlWidth
                LBL_MinTemp.Top = LBL_MinTemp.Top - LocalControlWidth
                LBL_MaxTempUnits.Top = LBL_MaxTempUnits.Top - LocalControlWidth
                LBL_MinTempUnits.Top = LBL_MinTempUnits.Top - LocalControlWidth
                FRM_Independent.Height = FRM_Independent.Height - LocalControlWidth

                PNL_FluidProps.Height = PNL_FluidProps.Height - LocalControlWidth

                FRM_Independent.Visible = True
                FRM_PipeDensity.Visible = True
                LBL_Name.Text = "Insulation &Name"
                BTN_DensityConversion.Visible = False
                ' With the conversion button hidden, the density frame is cut to end 10 below the
                ' density text box.
                FRM_PipeDensity.Height = TXT_MaterialDensity.Top + TXT_MaterialDensity.Height + 10
                TAB_PumpData.Text = "Insulation Property &Data"
                TAB_ConfigData.TabVisible = False
                TAB_EnthalpyData.TabVisible = True
                TAB_EnthalpyData.Text = "Density &Data"
                TAB_Graph_0.TabVisible = False
                TAB_Graph_0.Text = DataChartDefinition(0).TabCaption
                TAB_Graph_1.TabVisible = False
                TAB_Graph_2.TabVisible = False
                TAB_Graph_3.TabVisible = False
                TAB_Graph_4.TabVisible = False
                TAB_Graph_5.TabVisible = False
                BTN_Accept.Visible = False
                PNL_RefDensity.Visible = False
                BTN_CreateQuadratic.Visible = False
                BTN_Select_All.Visible = True
                BTN_Select_None.Visible = True
                BTN_Select_Invert.Visible = True
            ' Special valves set only captions, tabs, buttons and a few frames. The curve, solids,
            ' fluid and configuration-type panels are not touched, so they keep their current
            ' state.
            Case formusageEnum.formusageSpecialValve
                FRM_PoissonRatio.Visible = False
                LBL_Name.Visible = False
                TXT_Name.Visible = False
                FRM_Independent.Visible = False
                FRM_Enthalpy.Visible = False

                TAB_PumpData.Text = "Junction Loss &Data"
                TAB_ConfigData.TabVisible = False
                TAB_EnthalpyData.TabVisible = False
                TAB_Graph_0.TabVisible = False
                TAB_Graph_0.Text = DataChartDefinition(0).TabCaption
                TAB_Graph_1.TabVisible = False
                TAB_Graph_2.TabVisible = False
                TAB_Graph_3.TabVisible = False
                TAB_Graph_4.TabVisible = False
                TAB_Graph_5.TabVisible = False
                BTN_Accept.Visible = False
                PNL_RefDensity.Visible = False
            Case formusageEnum.formusageHexHeatRate

                LBL_Name.Visible = False
                TXT_Name.Visible = False
                FRM_Independent.Visible = False
                FRM_Enthalpy.Visible = False
                FRM_PoissonRatio.Visible = False
                PNL_SolidProps.Visible = False
                PNL_FluidProps.Visible = False
                PNL_PumpConfigType.Visible = False
                PNL_CurveData.Height = PNL_OKCancelHelp.Top - PNL_CurveData.Top - 10

                TAB_PumpData.Text = "Heat Rate &Data"
                TAB_Graph_0.Text = "Heat Rate &Graph"

                TAB_ConfigData.TabVisible = False
                TAB_EnthalpyData.TabVisible = False
                TAB_Graph_0.TabVisible = False
                TAB_Graph_1.TabVisible = False
                TAB_Graph_2.TabVisible = False
                TAB_Graph_3.TabVisible = False
                TAB_Graph_4.TabVisible = False
                TAB_Graph_5.TabVisible = False

                PNL_RefDensity.Visible = False
                BTN_Accept.Visible = False
                BTN_CreateQuadratic.Visible = False
                BTN_Select_All.Visible = False
                BTN_Select_None.Visible = False
                BTN_Select_Invert.Visible = False

            ' Solid properties is the only use that keeps TAB_ConfigData visible, under a new
            ' caption. It reads DataChartDefinition indexes 0 to 2 without a count check, so three
            ' definitions must exist. The terminal velocity and exponent frames go to Left 16, and
            ' particle size goes to 242.
            Case formusageEnum.formusageSolidProperties

                FRM_PoissonRatio.Visible = False
                PNL_SolidProps.Visible = True
                PNL_FluidProps.Visible = False
                PNL_PumpConfigType.Visible = False
                FRM_SolidConstants.Width = PNL_SolidProps.Width - 6
                CMB_FluidPropertyIndependentVariable.Visible = False
                FRM_NPSH.Visible = False
                FRM_Runout.Visible = False
                LBL_Name.Text = "Solids &Name"
                FRM_PipeDensity.Visible = False
                TAB_PumpData.Text = "Solids Property &Data"
                TAB_ConfigData.Text = "Other Solids Parameters"
                TAB_EnthalpyData.TabVisible = False
                TAB_Graph_0.TabVisible = False
                TAB_Graph_0.Text = DataChartDefinition(0).TabCaption
                TAB_Graph_1.TabVisible = False
                TAB_Graph_1.Text = DataChartDefinition(1).TabCaption
                TAB_Graph_2.TabVisible = False
                TAB_Graph_2.Text = DataChartDefinition(2).TabCaption
                TAB_Graph_3.TabVisible = False
                TAB_Graph_4.TabVisible = False
                TAB_Graph_5.TabVisible = False
                FRM_SolidConstants.Visible = True
                FRM_TermVelParam.Visible = True
                FRM_TermVelParam.Left = 16
                FRM_MExponent.Left = 16
                FRM_MExponent.Visible = True
                FRM_ParticleSize.Visible = True
                FRM_ParticleSize.Left = 242
                PNL_RefDensity.Visible = False
                BTN_Accept.Visible = False
                BTN_CreateQuadratic.Visible = False
                BTN_Select_All.Visible = False
                BTN_Select_None.Visible = False
                BTN_Select_Invert.Visible = False
                ' The PSD type combo is filled after its frames have been made visible.
                FillPSDTypeCombo()

            ' The three rheological models share one layout; only the graph tab caption depends on
            ' which model is chosen.
            Case formusageEnum.formusageNSLPowerLaw, formusageEnum.formusageNSLBinghamPlastic, formusageEnum.formusageNSLHerschelBulkley

                LBL_Name.Visible = False
                TXT_Name.Visible = False
                FRM_Independent.Visible = False
                FRM_Enthalpy.Visible = False
                FRM_PoissonRatio.Visible = False
                PNL_SolidProps.Visible = False
                PNL_FluidProps.Visible = False
                PNL_PumpConfigType.Visible = False
                ' The equation image and constants grid are hidden. Further down, the raw-data
                ' label is swapped for a data-type label, an info button and two shear-rate source
                ' options.
                IMG_Equation.Visible = False
                GRD_Constants.Visible = False

                PNL_CurveData.Height = PNL_OKCancelHelp.Top - PNL_CurveData.Top - 10

                TAB_PumpData.Text = "Rheological &Data"

                Select Case mvarFormUsageType
                    Case formusageEnum.formusageNSLPowerLaw
                        TAB_Graph_0.Text = "Power Law &Graph"
                    Case formusageEnum.formusageNSLBinghamPlastic
                        TAB_Graph_0.Text = "Bingham Plastic &Graph"
                    Case formusageEnum.formusageNSLHerschelBulkley
                        TAB_Graph_0.Text = "Herschel-Bulkley &Graph"
                End Select

                TAB_ConfigData.TabVisible = False
                TAB_EnthalpyData.TabVisible = False
                TAB_Graph_0.TabVisible = False
                TAB_Graph_1.TabVisible = False
                TAB_Graph_2.TabVisible = False
                TAB_Graph_3.TabVisible = False
                TAB_Graph_4.TabVisible = False
                TAB_Graph_5.TabVisible = False
                PNL_RefDensity.Visible = False
                BTN_Accept.Visible = False
                BTN_CreateQuadratic.Visible = False
                BTN_Select_All.Visible = False
                BTN_Select_None.Visible = False
                BTN_Select_Invert.Visible = False
                LBL_RawData.Visible = False
                LBL_RawDataType.Visible = True
                BTN_RawDataTypeInfo.Visible = True
                OPT_ShearRate_ShearRheometerData.Visible = True
                OPT_ShearRate_TubeFlow.Visible = True
        End Select

        ' Runs after every case, so below level 100 the density panel is hidden even where a case
        ' showed it, such as non-PAT pumps and non-pump junctions.
        If ComplexityLevel >= 100 Then
        Else
            PNL_RefDensity.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Blanks cell text in the grid chosen by LocalEditGrid, keeping row 0 and column 0. Any value
    ''' other than the three named grids clears GRD_Data from row 3 down, which keeps rows 1 and 2
    ''' that ArrangeForm sets up. It then reapplies the constants-grid headers and optional-column
    ''' colours, and lowers the configuration status.
    ''' </summary>
    Private Sub ClearGrid(ByVal LocalEditGrid As EditGridEnum)

        Select Case LocalEditGrid

            Case EditGridEnum.editgridPressDensity

                With GRD_PressDensity
                    ' The range form of Cell sets the text of rows 1 to Rows - 1 and columns 1 to
                    ' Cols - 1 in one call. A grid with only a header row or column gives an empty
                    ' range.
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, 1, .Rows - 1, .Cols - 1) = ""
                End With

            Case EditGridEnum.editgridPressEnthalpy
                With GRD_PressEnthalpy
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, 1, .Rows - 1, .Cols - 1) = ""
                End With
            Case EditGridEnum.editgridMeshData
                With GRD_MeshData
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, 1, .Rows - 1, .Cols - 1) = ""
                End With
            Case Else
                With GRD_Data
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 3, 1, .Rows - 1, .Cols - 1) = ""
                End With
                ' The runout flow box is cleared only for the pump use; other uses leave it as it
                ' is.
                If mvarFormUsageType = formusageEnum.formusagePump Then
                    TXT_RunoutFlowRate.Text = ""
                End If

                SetConstantGridHeaders()

                ColorDataGridOptionalColumns()

                ' Any status above statusEditing drops back to statusEditing once data is cleared;
                ' a status at or below it is left unchanged.
                If PumpConfigDataStatus > ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusEditing


        End Select

    End Sub

    ''' <summary>
    ''' Turns the data-entry controls on or off together, and always switches to the first tab
    ''' before disabling anything. ActionFlag is passed ByRef but is only read here.
    ''' </summary>
    Private Sub EnableTabs(ByRef ActionFlag As Boolean)
        Dim FrameObject As Object
        If EXE_Mode Then On Error Resume Next

        TAB_Data.SelectedIndex = 0

        ' Each frame passes through an Object variable and is assigned back afterwards; that
        ' assignment from Object to the frame's own type compiles only because Option Strict is
        ' Off.
        FrameObject = FRM_Optional
        EnableControlsInContainer(Me, FrameObject, ActionFlag, False, True)
        FRM_Optional = FrameObject

        FrameObject = FRM_CurveFitTo
        EnableControlsInContainer(Me, FrameObject, ActionFlag, False, True)
        FRM_CurveFitTo = FrameObject
        ' Entry 3 of ItemSelectedToFitCurve is set only when enabling outside loading; while
        ' LoadFlag is set, or when disabling, it is left unchanged.
        If ActionFlag And Not LoadFlag Then ItemSelectedToFitCurve(3) = True

        GRD_Data.Enabled = ActionFlag

        LBL_CurveOrder.Enabled = ActionFlag
        CMB_CurveOrder.Enabled = ActionFlag
        BTN_PerformCurveFit.Enabled = ActionFlag
        BTN_Accept.Enabled = ActionFlag
        ' TAB_Data is disabled after SelectedIndex was set to 0, so a disabled form is always left
        ' showing the first tab.
        TAB_Data.Enabled = ActionFlag
    End Sub


End Class
