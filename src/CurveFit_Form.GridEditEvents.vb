' Handles the help buttons and the cell-edit events of the curve fit form's grids. The help
' buttons show fixed text in an information dialog, and the two pressure-edit buttons record which
' pressure list is active before opening a popup menu. The main grid's combo handler does most of
' the work. A row 1 change picks the parameter type, and a row 2 change picks the unit. Either
' change updates the per-column unit state in ColUnitFamily and ColUnits, the labels, list names
' and tab captions, then redraws the graph and equation and marks the pump configuration as being
' edited. The mesh grid handlers lock columns by mesh data type, allow only real numbers
' (percentages 0 to 100 in column 2), and recompute D50/D85 after each edit.
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Wizard
Imports DevExpress.XtraEditors
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the help text with a StringBuilder, where each empty AppendLine adds a blank line
    ''' between paragraphs, then shows it once as an information dialog owned by this form.
    ''' </summary>
    Private Sub BTN_DensityInfo_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_DensityInfo.Click
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("Density is a REQUIRED fluid property, used for gas thermodynamic calculations in a fluid. Five density models are available. ")
        sb.AppendLine()
        sb.AppendLine("Method #1, the Ideal Gas method, does not require any information on density. It uses the molecular weight of the gas and the local pressure and temperature.")
        sb.AppendLine()
        sb.AppendLine("Method #2, the Redlich-Kwong method, uses the critical property data entered as constants above.")
        sb.AppendLine()
        sb.AppendLine("Method #3, the Three-Parameter method, uses the critical property data and the acentric factor entered as constants above.")
        sb.AppendLine()
        sb.AppendLine("Method #4 uses a constant compressibility factor, Z, entered above.")
        sb.AppendLine()
        sb.AppendLine("Method #5 uses a 1-D or 2-D table entered in the table area on Fluid Property Data tab. The pressure point for each of these colunms is entered (e.g. Rho @ P1) is this table. This allows the density dependence on temperature and pressure to be accounted for.")
        ShowMessage(sb.ToString, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)
    End Sub

    ''' <summary>
    ''' CurrentEditGrid is set before the menu opens, so the menu's actions apply to the
    ''' pressure-density list. The menu is placed at x 0 and y equal to the button height, which
    ''' puts it just below the clicked button.
    ''' </summary>
    Private Sub BTN_EditDensityPressures_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_EditDensityPressures.Click
        CurrentEditGrid = EditGridEnum.editgridPressDensity
        mEditGrid.Show(eventSender, 0, CType(eventSender, Button).Height)
    End Sub
    ''' <summary>
    ''' Same pattern as the density button, but it selects the pressure-enthalpy list before opening
    ''' the same popup menu under the button.
    ''' </summary>
    Private Sub BTN_EditEnthalpyPressures_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_EditEnthalpyPressures.Click
        CurrentEditGrid = EditGridEnum.editgridPressEnthalpy
        mEditGrid.Show(eventSender, 0, CType(eventSender, Button).Height)
    End Sub
    ''' <summary>
    ''' Builds a four-paragraph enthalpy help text separated by blank lines and shows it as an
    ''' information dialog owned by this form.
    ''' </summary>
    Private Sub BTN_EnthalpyInfo_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_EnthalpyInfo.Click
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("Enthalpy is a REQUIRED fluid property, used for energy balance calculations in a fluid. Three enthalpy models are available. At minimum, you need to provide reference conditions (used for Method #1). For simple calculations with relatively small pressure variations, Method #1 is generally sufficient.")
        sb.AppendLine()
        sb.AppendLine("Method #1, the Reference Enthalpy method, requires entry of an enthalpy and its corresponding temperature in the Enthalpy Data area. This is a more limited form of Method #2.")
        sb.AppendLine()
        sb.AppendLine("Method #2, the Generalized Enthalpy method, employs critical property data. The Reference Conditions are required to determine a generalized enthalpy.")
        sb.AppendLine()
        sb.AppendLine("Method #3 uses a 1-D or 2-D table entered in the table on the Fluid Property Data tab. The pressure point for each of these colunms (e.g. H @ P1) is entered in this table. This allows the enthalpy dependence on temperature and pressure to be accounted for.")
        ShowMessage(sb.ToString, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)
    End Sub
    ''' <summary>
    ''' Shows a single fixed help message with no formatting.
    ''' </summary>
    Private Sub BTN_FluidConstantsInfo_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_FluidConstantsInfo.Click
        ShowMessage("The molecular weight is a REQUIRED fluid property, while all others above are optional. The compressibility factor, Z, is used as a direct correction of the equation of state. The critical pressure, temperature and acentric factor are used in more sophisticated equation of state models.", MessageBoxButtons.OK, MessageBoxIcon.Information, Me)
    End Sub

    ''' <summary>
    ''' Any completed cell edit in the data grid, of value, type or unit, marks the configuration
    ''' status as editing.
    ''' </summary>
    Private Sub GRD_Data_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Data.AfterEdit
        PumpConfigDataStatus = ConfigStatus.statusEditing
    End Sub

    ''' <summary>
    ''' Runs when a combo dropdown in the data grid closes. In EXE_Mode, On Error Resume Next makes
    ''' a failing statement fall through to the next one instead of raising. Outside that mode,
    ''' errors propagate to the caller.
    ''' </summary>
    Private Sub GRD_Data_ComboCloseUp(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Data.ComboCloseUp 'grid-edit
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next
        With GRD_Data
            ' If the chosen text equals what the cell already holds, nothing changed, so the
            ' handler returns. All label, unit, graph and header updates are skipped, including
            ' SetConstantGridHeaders and the status change at the end.
            If .EditText = CStr(.TextMatrix(eventArgs.Row, eventArgs.Col)) Then Exit Sub

            Dim EditText As String, newunittype As Integer, PrevUnit As String, NewUnit As String

            Dim fstrparameter As String

            EditText = .EditText

            ' Commits the combo choice into the cell first, because every later read of the cell
            ' through flexcpText must see the new text.
            .TextMatrix(eventArgs.Row, eventArgs.Col) = .EditText
            ' Layout is keyed on the row 1 text of the head/pressure column, so this runs on a row
            ' 2 unit change too. "Compression Ratio" widens the column to 120, shows the reference
            ' panel, retitles the frame and moves the info button to 140. "Stagnation PR" leaves
            ' the layout untouched. "Polytropic Head" widens the column to 120 but hides the
            ' panel. Any other text uses width 85 and hides the panel.
            If eventArgs.Col = GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure) Then

                If .TextMatrix(1, eventArgs.Col) = "Compression Ratio" Then
                    .ColWidth(eventArgs.Col) = 120
                    PNL_CompressionRatioReference.Visible = True
                    FRM_ReferenceDensity.Text = "Reference Inlet Conditions"
                    BTN_RefDesnityInfo.Left = 140
                ElseIf .TextMatrix(1, eventArgs.Col) = "Stagnation PR" Then
                Else
                    If .TextMatrix(1, eventArgs.Col) = "Polytropic Head" Then
                        .ColWidth(eventArgs.Col) = 120
                    Else
                        .ColWidth(eventArgs.Col) = 85
                    End If

                    PNL_CompressionRatioReference.Visible = False
                    FRM_ReferenceDensity.Text = "Reference Density"
                    BTN_RefDesnityInfo.Left = 104
                End If
            End If

            ' Row 1 holds the parameter type combo and row 2 holds the unit combo of each column.
            ' Other rows do no extra work here.
            Select Case eventArgs.Row
                Case 1
                    ' Each form usage has its own set of column types that respond to a type
                    ' change. Usages with empty branches change only the cell text.
                    Select Case mvarFormUsageType
                        Case formusageEnum.formusagePump

                            Select Case ColDataType(eventArgs.Col)

                                Case colDataTypeEnum.colDataTypeVolMassFlow
                                    ' Converts the combo text to a flow type and stores that
                                    ' type's unit family on the column. A later row 2 unit change
                                    ' reads ColUnitFamily to interpret the chosen unit.
                                    FlowType = GetFlowTypeFromComboText(CStr(.Cell(CellPropertySettings.flexcpText, eventArgs.Row, eventArgs.Col)))
                                    newunittype = FlowParameterUnitType(FlowType)
                                    ColUnitFamily(eventArgs.Col) = newunittype
                                    ' Only for a compressor map, the speed label follows the flow
                                    ' type: 6 gives non-dimensional speed and 5 gives corrected
                                    ' speed. Any other flow type leaves the label as it was.
                                    If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                                        Select Case FlowType
                                            Case 6
                                                LBL_CompressoreMap_Speed.Text = "Non-dimensional Speed:"
                                            Case 5
                                                LBL_CompressoreMap_Speed.Text = "Corrected Speed:"
                                        End Select
                                    End If
                                    ' Flow type 3 has no unit. Both the internal and display units
                                    ' become empty, so the row 2 unit cell and the flow unit
                                    ' labels are blanked.
                                    If FlowType <> 3 Then
                                        ' PrevUnit is the preferred internal unit for the family,
                                        ' and NewUnit is the display text derived from it. The
                                        ' grid and labels show NewUnit, while ColUnits stores
                                        ' PrevUnit.
                                        PrevUnit = ComponentData.ParameterData.PreferredUnits(newunittype)
                                        NewUnit = GetCustomDisplayUnit(newunittype, PrevUnit)
                                    Else
                                        PrevUnit = ""
                                        NewUnit = ""
                                    End If

                                    .Cell(CellPropertySettings.flexcpText, 2, eventArgs.Col) = NewUnit
                                    LBL_RunOutUnits.Text = NewUnit
                                    ' With EnableMisaVoFeatures on, one label shows the units with
                                    ' a "Flow Units:" prefix. Otherwise the lower and upper labels
                                    ' both get the bare unit.
                                    If GlobalDeclarations.EnableMisaVoFeatures Then
                                        LBL_AORFlowUnits.Text = "Flow Units:  " & NewUnit
                                    Else
                                        LBL_AORFlowUnitsLower.Text = NewUnit
                                        LBL_AORFlowUnitsUpper.Text = NewUnit
                                    End If

                                    ' newunittype is reused here as a column index. ColUnits is
                                    ' indexed by column and written at the column found for the
                                    ' flow data type, not at the edited column.
                                    newunittype = GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)
                                    ColUnits(newunittype) = PrevUnit
                                    ' The BEP unit label tracks the flow unit only while the
                                    ' user-specified BEP option is selected.
                                    If OPT_BEP_UserSpecified.Checked Then LBL_BEPUnits.Text = NewUnit

                                    ' The warning appears only when an end-of-curve flow rate has
                                    ' been entered, since that value was given in the old flow
                                    ' type.
                                    If TXT_RunoutFlowRate.Text <> "" Then
                                        Dim msg As String
                                        msg = "Warning: The flow rate type changed. The End of Curve Flow Rate value (on Configuration Data tab) may need to be adjusted."
                                        ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                    End If

                                Case colDataTypeEnum.colDataTypeHeadPressure
                                    PressureType = GetPressureTypeFromComboText(CStr(.Cell(CellPropertySettings.flexcpText, eventArgs.Row, eventArgs.Col)))
                                    newunittype = PressureParameterUnitType(PressureType)
                                    ' The column to the right of the head/pressure column gets the
                                    ' same unit family, so both columns interpret units the same
                                    ' way.
                                    ColUnitFamily(eventArgs.Col) = newunittype
                                    ColUnitFamily(eventArgs.Col + 1) = newunittype

                                    ' Pressure type 8 uses the literal unit "Decimal" instead of a
                                    ' preferred unit from the parameter data. The display unit is
                                    ' still derived from it.
                                    If PressureType = 8 Then
                                        PrevUnit = "Decimal"
                                    Else
                                        PrevUnit = ComponentData.ParameterData.PreferredUnits(newunittype)
                                    End If

                                    NewUnit = GetCustomDisplayUnit(newunittype, PrevUnit)
                                    .Cell(CellPropertySettings.flexcpText, 2, eventArgs.Col) = NewUnit
                                    'List headers
                                    newunittype = GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)
                                    ColUnits(newunittype) = PrevUnit

                                    ' For pressure types 8 and 9 the list name is built with 2 as
                                    ' the second argument of PressureParameterText, and for all
                                    ' other types with 1.
                                    If PressureType = 8 OrElse PressureType = 9 Then
                                        LST_CurveFitComponents.AFTList(GetCurveFitIndexForType(colDataTypeEnum.colDataTypeHeadPressure)).Name = PressureParameterText(PressureType, 2, 0, False)
                                    Else
                                        LST_CurveFitComponents.AFTList(GetCurveFitIndexForType(colDataTypeEnum.colDataTypeHeadPressure)).Name = PressureParameterText(PressureType, 1, 0, False)
                                    End If
                                    ' Except for PAT pumps, the NPSH column follows the
                                    ' head/pressure choice. It gets the same internal unit, a
                                    ' matching list name and graph tab caption, and the same
                                    ' display unit in its row 2 cell. The tab index is the graph
                                    ' index plus 3.
                                    If PumpCompType <> pumpcomptypeEnum.pumpcomptypePAT Then

                                        newunittype = GetGridColForDataType(colDataTypeEnum.colDataTypeNPSH)
                                        ColUnits(newunittype) = PrevUnit
                                        LST_CurveFitComponents.AFTList(GetCurveFitIndexForType(colDataTypeEnum.colDataTypeNPSH)).Name = PressureParameterText(PressureType, 1, 1, True)

                                        'Tab headers - npsh
                                        TAB_Data.TabPages(GetGraphIndexForType(colDataTypeEnum.colDataTypeNPSH) + 3).Text = "  " &
                                                        PressureParameterText(PressureType, 1, 1, True) & " Graph  "
                                        .Cell(CellPropertySettings.flexcpText, 2, newunittype) = NewUnit
                                    End If

                                    LST_CurveFitComponents.Refresh()

                                ' A type change on the NPSH column has an empty branch, so only
                                ' the cell text changes.
                                Case colDataTypeEnum.colDataTypeNPSH
                                Case colDataTypeEnum.colDataTypeEffPower
                                    ' The power type decides whether the column holds efficiency
                                    ' or power. The unit family, unit cell, list name, graph tab
                                    ' caption and chart definition all follow from it.
                                    PowerType = GetPowerTypeFromComboText(CStr(.Cell(CellPropertySettings.flexcpText, eventArgs.Row, eventArgs.Col)))
                                    newunittype = EfficiencyParameterUnitType(PowerType)
                                    ColUnitFamily(eventArgs.Col) = newunittype

                                    PrevUnit = ComponentData.ParameterData.PreferredUnits(newunittype)
                                    NewUnit = GetCustomDisplayUnit(newunittype, PrevUnit)

                                    .Cell(CellPropertySettings.flexcpText, 2, eventArgs.Col) = NewUnit

                                    LST_CurveFitComponents.AFTList(GetCurveFitIndexForType(colDataTypeEnum.colDataTypeEffPower)).Name = EfficiencyParameterText(PowerType, 0)
                                    TAB_Data.TabPages(GetGraphIndexForType(colDataTypeEnum.colDataTypeEffPower) + 3).Text = "  " &
                                           EfficiencyParameterText(PowerType, 0) & " Graph  "

                                    newunittype = GetGridColForDataType(colDataTypeEnum.colDataTypeEffPower)
                                    ColUnits(newunittype) = PrevUnit

                                    LST_CurveFitComponents.AFTList(GetCurveFitIndexForType(colDataTypeEnum.colDataTypeEffPower)).Name = EfficiencyParameterText(PowerType, 0)
                                    LST_CurveFitComponents.Refresh()

                                    ' Chart definition 3 is retitled only for power types 0
                                    ' (efficiency) and 1 (power). Any other value keeps the
                                    ' previous caption and title.
                                    With DataChartDefinition(3)
                                        Select Case PowerType
                                            Case 0
                                                .TabCaption = "Efficiency Graph"
                                                .Title = "Efficiency"
                                            Case 1
                                                .TabCaption = "Power Graph"
                                                .Title = "Power"
                                        End Select
                                    End With

                            End Select
                            ' Runs after every pump row 1 change, whichever column was edited.
                            SetRefDensityFrame()

                        ' Junctions that are not pumps repeat the pump flow and pressure handling
                        ' in reduced form. There are no extra labels, no NPSH mirroring, and the
                        ' list name is built with 0 as the second argument.
                        Case formusageEnum.formusageNonPumpJct

                            Select Case ColDataType(eventArgs.Col)
                                Case colDataTypeEnum.colDataTypeVolMassFlow
                                    FlowType = GetFlowTypeFromComboText(CStr(.Cell(CellPropertySettings.flexcpText, eventArgs.Row, eventArgs.Col)))

                                    newunittype = FlowParameterUnitType(FlowType)
                                    ColUnitFamily(eventArgs.Col) = newunittype

                                    If FlowType <> 3 Then
                                        PrevUnit = ComponentData.ParameterData.PreferredUnits(newunittype)
                                        NewUnit = GetCustomDisplayUnit(newunittype, PrevUnit)
                                    Else
                                        PrevUnit = ""
                                        NewUnit = ""
                                    End If

                                    .Cell(CellPropertySettings.flexcpText, 2, eventArgs.Col) = NewUnit
                                    LBL_RunOutUnits.Text = NewUnit

                                    newunittype = GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)
                                    ColUnits(newunittype) = PrevUnit

                                Case colDataTypeEnum.colDataTypeHeadPressure
                                    PressureType = GetPressureTypeFromComboText(CStr(.Cell(CellPropertySettings.flexcpText, eventArgs.Row, eventArgs.Col)))
                                    newunittype = PressureParameterUnitType(PressureType)
                                    ColUnitFamily(eventArgs.Col) = newunittype

                                    PrevUnit = ComponentData.ParameterData.PreferredUnits(newunittype)
                                    NewUnit = GetCustomDisplayUnit(newunittype, PrevUnit)
                                    .Cell(CellPropertySettings.flexcpText, 2, eventArgs.Col) = NewUnit

                                    'List headers
                                    newunittype = GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)
                                    ColUnits(newunittype) = PrevUnit
                                    LST_CurveFitComponents.AFTList(GetCurveFitIndexForType(colDataTypeEnum.colDataTypeHeadPressure)).Name = PressureParameterText(PressureType, 0, 0, False)

                                    LST_CurveFitComponents.Refresh()
                            End Select
                            SetRefDensityFrame()

                        ' Property-table usages and special valves do nothing extra on a row 1
                        ' change. They still get the graph and equation refresh below.
                        Case formusageEnum.formusageFluidProperties, formusageEnum.formusageInsulationProperties, formusageEnum.formusageSolidProperties, formusageEnum.formusagePipeProperties

                        Case formusageEnum.formusageSpecialValve

                        ' For relief valves, the Cv and Kv columns use fixed unit families, 31 and
                        ' 40, instead of families derived from a combo selection.
                        Case formusageEnum.formusageReliefValve
                            Select Case ColDataType(eventArgs.Col)
                                Case colDataTypeEnum.colDataTypeHeadPressure
                                    PressureType = GetPressureTypeFromComboText(CStr(.Cell(CellPropertySettings.flexcpText, eventArgs.Row, eventArgs.Col)))
                                    newunittype = PressureParameterUnitType(PressureType)
                                    ColUnitFamily(eventArgs.Col) = newunittype

                                    PrevUnit = ComponentData.ParameterData.PreferredUnits(newunittype)
                                    NewUnit = GetCustomDisplayUnit(newunittype, PrevUnit)
                                    .Cell(CellPropertySettings.flexcpText, 2, eventArgs.Col) = NewUnit

                                    'List headers
                                    newunittype = GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)
                                    ColUnits(newunittype) = PrevUnit

                                Case colDataTypeEnum.colDataTypeCvVariable
                                    newunittype = 31
                                    ColUnitFamily(eventArgs.Col) = newunittype

                                    PrevUnit = ComponentData.ParameterData.PreferredUnits(newunittype)
                                    NewUnit = GetCustomDisplayUnit(newunittype, PrevUnit)

                                    .Cell(CellPropertySettings.flexcpText, 2, eventArgs.Col) = NewUnit

                                    newunittype = GetGridColForDataType(colDataTypeEnum.colDataTypeCvVariable)
                                    ColUnits(newunittype) = PrevUnit

                                Case colDataTypeEnum.colDataTypeKvVariable
                                    newunittype = 40
                                    ColUnitFamily(eventArgs.Col) = newunittype

                                    PrevUnit = ComponentData.ParameterData.PreferredUnits(newunittype)
                                    NewUnit = GetCustomDisplayUnit(newunittype, PrevUnit)

                                    .Cell(CellPropertySettings.flexcpText, 2, eventArgs.Col) = NewUnit

                                    newunittype = GetGridColForDataType(colDataTypeEnum.colDataTypeKvVariable)
                                    ColUnits(newunittype) = PrevUnit
                            End Select
                        ' The heat rate flow column has no flow type 3 special case, so a
                        ' preferred unit is always looked up. The heat rate column uses the fixed
                        ' family 25.
                        Case formusageEnum.formusageHexHeatRate
                            Select Case ColDataType(eventArgs.Col)
                                Case colDataTypeEnum.colDataTypeVolMassFlow
                                    FlowType = GetFlowTypeFromComboText(CStr(.Cell(CellPropertySettings.flexcpText, eventArgs.Row, eventArgs.Col)))
                                    newunittype = FlowParameterUnitType(FlowType)
                                    ColUnitFamily(eventArgs.Col) = newunittype

                                    PrevUnit = ComponentData.ParameterData.PreferredUnits(newunittype)
                                    NewUnit = GetCustomDisplayUnit(newunittype, PrevUnit)

                                    .Cell(CellPropertySettings.flexcpText, 2, eventArgs.Col) = NewUnit

                                    newunittype = GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)
                                    ColUnits(newunittype) = PrevUnit
                                Case colDataTypeEnum.colDataTypeHeatRate
                                    newunittype = 25
                                    ColUnitFamily(eventArgs.Col) = newunittype

                                    PrevUnit = ComponentData.ParameterData.PreferredUnits(newunittype)
                                    NewUnit = GetCustomDisplayUnit(newunittype, PrevUnit)

                                    .Cell(CellPropertySettings.flexcpText, 2, eventArgs.Col) = NewUnit

                                    newunittype = GetGridColForDataType(colDataTypeEnum.colDataTypeHeatRate)
                                    ColUnits(newunittype) = PrevUnit

                            End Select
                    End Select
                    ' Every row 1 change redraws the graph with -1 and rebuilds the equation, even
                    ' in usages whose branch did nothing.
                    UpdateGraph(-1)
                    UpdateEqn()
                ' A row 2 change is a unit choice. The column's family, stored earlier by the row
                ' 1 handling, is used to turn the displayed unit text back into the internal unit
                ' name.
                Case 2
                    newunittype = ColUnitFamily(eventArgs.Col)
                    PrevUnit = GetAFTInternalUnit(newunittype, .Cell(CellPropertySettings.flexcpText, 2, eventArgs.Col))

                    fstrparameter = .Cell(CellPropertySettings.flexcpText, 2, eventArgs.Col)

                    ' ColUnits changes only if the converted unit is known. If it is not, the
                    ' column keeps its old unit, but the code below still passes PrevUnit to the
                    ' NPSH column and to the property objects.
                    If CommonStrings.UnitsExist(PrevUnit) Then ColUnits(eventArgs.Col) = PrevUnit
                    ' This warning appears on a unit change in any column, not only the flow
                    ' column, whenever an end-of-curve flow rate is filled in.
                    If TXT_RunoutFlowRate.Text <> "" Then
                        Dim msg As String
                        msg = "Warning: The flow rate units changed. The End of Curve Flow Rate value (on Configuration Data tab) may need to be adjusted."
                        ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    End If
                    Select Case mvarFormUsageType
                        Case formusageEnum.formusagePump
                            ' For pumps, a head/pressure unit change is copied to the NPSH column,
                            ' both the internal unit and the displayed text. A flow unit change
                            ' updates the runout, AOR and BEP unit labels instead.
                            If ColDataType(eventArgs.Col) = colDataTypeEnum.colDataTypeHeadPressure Then
                                newunittype = GetGridColForDataType(colDataTypeEnum.colDataTypeNPSH)
                                ColUnits(newunittype) = PrevUnit
                                .Cell(CellPropertySettings.flexcpText, 2, newunittype) = fstrparameter
                            Else
                                If ColDataType(eventArgs.Col) = colDataTypeEnum.colDataTypeVolMassFlow Then
                                    LBL_RunOutUnits.Text = fstrparameter
                                    If GlobalDeclarations.EnableMisaVoFeatures Then
                                        LBL_AORFlowUnits.Text = "Flow Units: " & fstrparameter
                                    Else
                                        LBL_AORFlowUnitsLower.Text = fstrparameter
                                        LBL_AORFlowUnitsUpper.Text = fstrparameter
                                    End If
                                    If OPT_BEP_UserSpecified.Checked Then LBL_BEPUnits.Text = fstrparameter
                                End If
                            End If
                        Case formusageEnum.formusageInsulationProperties

                        Case formusageEnum.formusagePipeProperties
                            ' ColPropertyObjIndex maps a grid column to a property slot on the
                            ' material object. A negative index means there is no slot, and then
                            ' only the temperature column is synced. Any other column leaves the
                            ' object unchanged.
                            If ColPropertyObjIndex(eventArgs.Col) >= 0 Then
                                mvarMaterialObj.PropertyUnits(ColPropertyObjIndex(eventArgs.Col)) = PrevUnit
                            ElseIf ColDataType(eventArgs.Col) = colDataTypeEnum.colDataTypeTemperature Then
                                mvarMaterialObj.TemperatureUnits = PrevUnit
                            End If
                        Case formusageEnum.formusageFluidProperties
                            If ColPropertyObjIndex(eventArgs.Col) >= 0 Then
                                mvarFluidObj.PropertyUnits(ColPropertyObjIndex(eventArgs.Col)) = PrevUnit
                            ElseIf ColDataType(eventArgs.Col) = colDataTypeEnum.colDataTypeTemperature Then
                                mvarFluidObj.TemperatureUnits = PrevUnit
                            End If
                        Case formusageEnum.formusageSolidProperties
                            If ColPropertyObjIndex(eventArgs.Col) >= 0 Then
                                mvarSolidObj.PropertyUnits(ColPropertyObjIndex(eventArgs.Col)) = PrevUnit
                            ElseIf ColDataType(eventArgs.Col) = colDataTypeEnum.colDataTypeTemperature Then
                                mvarSolidObj.CurveFitTemperatureUnits = PrevUnit
                                ' The temperature unit combo is set to the new solid temperature
                                ' unit while LoadFlag is True. The flag is cleared straight after.
                                LoadFlag = True
                                CommonControls.Change_ComboBox_ListIndex(CMB_SolidTemperatureUnits, mvarSolidObj.CurveFitTemperatureUnits, False, False, False)
                                LoadFlag = False
                            End If
                        Case formusageEnum.formusageNSLBinghamPlastic
                            ' For Bingham plastic data, the unit is stored two columns to the
                            ' right of the edited one rather than at the edited column.
                            ColUnits(eventArgs.Col + 2) = PrevUnit
                    End Select
                    UpdateGraph(-1)
                    UpdateEqn()
            End Select
        End With
        ' Runs after either row's handling, but not after the early exit for an unchanged
        ' selection.
        SetConstantGridHeaders()
        PumpConfigDataStatus = ConfigStatus.statusEditing

    End Sub

    ''' <summary>
    ''' Empty handler, so editing in the constants grid begins without checks.
    ''' </summary>
    Private Sub GRD_FluidConstants_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_FluidConstants.BeforeEdit

    End Sub

    ''' <summary>
    ''' Commits the chosen combo text to the constants grid cell only. Unlike the data grid, there
    ''' is no unit handling, graph refresh or status change.
    ''' </summary>
    Private Sub GRD_FluidConstants_ComboCloseUp(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_FluidConstants.ComboCloseUp

        With GRD_FluidConstants
            If .EditText = CStr(.TextMatrix(eventArgs.Row, eventArgs.Col)) Then Exit Sub

            Dim EditText As String

            EditText = .EditText

            .TextMatrix(eventArgs.Row, eventArgs.Col) = .EditText
        End With
    End Sub

    ''' <summary>
    ''' Empty handler.
    ''' </summary>
    Private Sub GRD_FluidConstants_StartEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_FluidConstants.StartEdit

    End Sub

    ''' <summary>
    ''' Each completed mesh edit recomputes D50 and D85 from the whole grid, so those values always
    ''' match the table.
    ''' </summary>
    Private Sub GRD_MeshData_AfterEdit(eventSender As Object, eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_MeshData.AfterEdit
        UpdateD50D85FromGrid()
    End Sub

    ''' <summary>
    ''' Column locks depend on the mesh data type. At list index 1 only column 2 can be edited, and
    ''' at indexes 0 and 2 column 0 is locked. Any other selection leaves every column editable.
    ''' </summary>
    Private Sub GRD_MeshData_BeforeEdit(eventSender As Object, eventArgs As RowColEventArgs) Handles GRD_MeshData.BeforeEdit

        If CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(1) Then
            If eventArgs.Col <> 2 Then
                eventArgs.Cancel = True
            End If
        ElseIf CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(0) Or CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(2) Then
            If eventArgs.Col = 0 Then
                eventArgs.Cancel = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' Empty text is accepted without checks. Text that does not parse as a Single is rejected with
    ''' a message. In column 2 the value must lie within 0 to 100 inclusive, so 100 passes and 105
    ''' is rejected. Other columns only need to be numeric.
    ''' </summary>
    Private Sub GRD_MeshData_ValidateEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_MeshData.ValidateEdit
        Dim Cancel As Boolean
        With GRD_MeshData
            If Not String.IsNullOrEmpty(.EditText) Then
                Dim dblValue As Single
                If Single.TryParse(.EditText, dblValue) = False Then
                    ShowMessage("Only real numbers are allowed. Please enter a new value.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    eventArgs.Cancel = True
                    Exit Sub
                End If
                Cancel = False
                ' The range check works on a text box, so the edit text is copied into
                ' TXT_CheckPct first. Cancel is passed in and read back to decide whether to
                ' reject the edit.
                TXT_CheckPct.Text = .EditText
                Select Case eventArgs.Col
                    Case 2
                        CommonControls.CheckParameterMagnitude(TXT_CheckPct, "Percentage Left on Mesh", 0, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeValueInclusive, 100, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeValueInclusive, Cancel, False)
                    Case Else
                End Select
                If Cancel = True Then
                    eventArgs.Cancel = True
                    Exit Sub
                End If
            End If
            ' Reached for empty or accepted text, and explicitly lets the edit stand.
            eventArgs.Cancel = False
        End With
    End Sub

End Class
