' Copies what the user entered in the curve-fit form back into the model objects and gives the
' form a few grid helpers. XferJctDataFromForm and XferPumpDataFromForm both begin with
' TransferUnitsToRawDataObj, which reads the unit text in grid row 2 into RawDataObj's X and Y
' units. They then write flow, pressure and power units, curve-fit constants or pump
' configurations, and reference density or inlet conditions onto the target junction. The form's
' shared state (column type arrays, FlowType, PressureType, PowerType, mvarCurrentConfig,
' mvarPumpConfig, mvarMaxGraphX) must already be filled before either transfer runs. The remaining
' members clear the grid, copy it to the clipboard and build a quadratic fill from one data row.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Combo whose text is stored as the units of a user-specified reference density, in both the
    ''' junction and the pump transfer.
    ''' </summary>
    Public WithEvents CMB_UserRefDensityUnits As AFTUnitComboBox

    ''' <summary>
    ''' Writes the form's junction curve data into SourceForm. RawDataObj's units are refreshed
    ''' first so the copy into cTempRawDataObj carries the units now shown in the grid.
    ''' </summary>
    Friend Sub XferJctDataFromForm(ByRef SourceForm As Junction_Mod.iSpecWinCurveData)

        ' The error handler is turned on only when EXE_Mode is true, so a failing step is skipped
        ' and the rest still runs. Otherwise errors reach the caller.
        If EXE_Mode Then On Error Resume Next
        Cursor.Current = Cursors.WaitCursor

        TransferUnitsToRawDataObj()

        ' Must come after TransferUnitsToRawDataObj, or the copied raw data would keep the units
        ' it had before this edit.
        SourceForm.cTempRawDataObj.CopyMeFrom(RawDataObj)

        With SourceForm.cFormJctObj.SpecificJunctionType

            ' Column 1 sets either the flow or the pressure units. Column 2 can set the pressure
            ' units as well, so both checks run independently.
            If (ColDataType(1) = colDataTypeEnum.colDataTypeVolMassFlow) Then
                .FlowType = FlowType
                ' Unit text is read from grid row 2 of the column that holds the matching data
                ' type.
                .FlowUnits = GetRENVEVIAInternalUnit(FlowParameterUnitType(FlowType), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)))
            ElseIf ColDataType(1) = colDataTypeEnum.colDataTypeHeadPressure Then
                .PressureType = PressureType
                .PressureUnits = GetRENVEVIAInternalUnit(PressureParameterUnitType(PressureType), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)))
            End If
            If ColDataType(2) = colDataTypeEnum.colDataTypeHeadPressure Then
                .PressureType = PressureType
                .PressureUnits = GetRENVEVIAInternalUnit(PressureParameterUnitType(PressureType), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)))
            End If

            ' The fitted constants always come from the column at index 2, the Y column whose fit
            ' this junction keeps.
            Dim tYCurveFitIndex As Integer = 2
            .CurveFitType = ColCurveFitConstants(tYCurveFitIndex).CurveFitType

            Select Case .CurveFitType
                Case curvefittypeEnums.curvefittypePolynomial, curvefittypeEnums.curvefittypeVariableK, curvefittypeEnums.curvefittypeSpecialValve
                    .NumCurveFitConsts = ColCurveFitConstants(tYCurveFitIndex).NumConstants
                    ' All five constant slots are zeroed first so no constant from an earlier,
                    ' longer fit remains. For example, a 3-constant fit written after a 5-constant
                    ' one leaves slots 3 and 4 at 0.
                    For Index As Integer = 0 To 4
                        .CurveFitConstant(Index) = 0
                    Next Index
                    For Index As Integer = 0 To ColCurveFitConstants(tYCurveFitIndex).NumConstants - 1
                        .CurveFitConstant(Index) = ColCurveFitConstants(tYCurveFitIndex).ConstVal(Index)
                    Next Index

                ' Interpolation keeps no constants, so only the count is reset. Any other fit type
                ' leaves the count and the constants as they were.
                Case curvefittypeEnums.curvefittypeXYInterpolation
                    .NumCurveFitConsts = 0
            End Select

            ' If none of the three options is checked, RefDensityType keeps its previous value.
            If OPT_NoDensityCorrection.Checked = True Then
                .RefDensityType = refdensityEnum.NoCorrection
            ElseIf OPT_WaterSTP.Checked = True Then
                .RefDensityType = refdensityEnum.WaterAtSTP
            ElseIf OPT_UserSpecified.Checked = True Then
                .RefDensityType = refdensityEnum.UserSpecified
                ' The typed density text is converted with CommonNumbers.CSingle before it is
                ' stored.
                .RefDensityUserValue = CommonNumbers.CSingle(TXT_UserRefDensity.Text, False, False)
                .RefDensityUserUnits = CMB_UserRefDensityUnits.Text
            End If

            .MaxGraphX = mvarMaxGraphX

        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Sets RawDataObj.XUnits and YUnits from the unit text in grid row 2. Which columns are read
    ''' depends on mvarFormUsageType. If RawDataObj is Nothing, nothing is changed.
    ''' </summary>
    Private Sub TransferUnitsToRawDataObj()

        Dim YIndex As Integer
        Dim TempStr As String

        If EXE_Mode Then On Error Resume Next

        Select Case mvarFormUsageType

            ' Columns with a raw-data index above 0 put their units in the Y slot with that index.
            ' X units always come from the flow column.
            Case formusageEnum.formusageNonPumpJct, formusageEnum.formusageSpecialValve, formusageEnum.formusageHexHeatRate
                If (Not (RawDataObj Is Nothing)) Then
                    With RawDataObj
                        .XUnits = GetRENVEVIAInternalUnit(FlowParameterUnitType(FlowType), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)))
                        For YIndex = 1 To GRD_Data.Cols - 1
                            If ColYRawDataIndex(YIndex) > 0 Then
                                Select Case ColDataType(YIndex)
                                    ' K variable columns are skipped on purpose, so their Y slot
                                    ' keeps whatever units it already had.
                                    Case colDataTypeEnum.colDataTypeKVariable

                                    Case Else
                                        .YUnits(ColYRawDataIndex(YIndex)) = GetRENVEVIAInternalUnit(ColUnitFamily(YIndex), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, YIndex))
                                End Select
                            End If
                        Next YIndex
                    End With
                End If

            ' Y slots 1 and 2 both take the head/pressure column's units, and slot 3 takes the
            ' efficiency/power units.
            Case formusageEnum.formusagePump
                If (Not (RawDataObj Is Nothing)) Then
                    With RawDataObj
                        .XUnits = GetRENVEVIAInternalUnit(FlowParameterUnitType(FlowType), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)))
                        .YUnits(1) = GetRENVEVIAInternalUnit(PressureParameterUnitType(PressureType), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)))
                        .YUnits(2) = GetRENVEVIAInternalUnit(PressureParameterUnitType(PressureType), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)))
                        .YUnits(3) = GetRENVEVIAInternalUnit(EfficiencyParameterUnitType(PowerType), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeEffPower)))
                    End With
                End If

            ' Here the X column is the one with raw-data index 0 that is marked independent X. Its
            ' units depend on the chosen independent variable.
            Case formusageEnum.formusageFluidProperties
                If (Not (RawDataObj Is Nothing)) Then
                    With RawDataObj
                        For YIndex = 1 To GRD_Data.Cols - 1
                            If ColYRawDataIndex(YIndex) > 0 Then
                                .YUnits(ColYRawDataIndex(YIndex)) = GetRENVEVIAInternalUnit(ColUnitFamily(YIndex), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, YIndex))
                            ElseIf (ColYRawDataIndex(YIndex) = 0) And (ColDependantType(YIndex) = colDependantTypeEnum.colIndependantX) Then
                                ' Selection 0 reads unit family 7 from the grid. Selections 1 and
                                ' 2 store the fixed text "Percent" and ignore the grid's unit
                                ' cell.
                                Select Case CMB_FluidPropertyIndependentVariable.AFTListSelectedValue()
                                    Case 0
                                        .XUnits = GetRENVEVIAInternalUnit(7, GRD_Data.Cell(CellPropertySettings.flexcpText, 2, YIndex))
                                    Case 1
                                        .XUnits = "Percent"
                                    Case 2
                                        .XUnits = "Percent"
                                End Select
                            End If
                        Next YIndex
                    End With
                End If

            ' Same column rule as fluid properties, except that X units are always read through
            ' the column's own unit family.
            Case formusageEnum.formusagePipeProperties, formusageEnum.formusageInsulationProperties, formusageEnum.formusageSolidProperties, formusageEnum.formusageNSLPowerLaw, formusageEnum.formusageNSLBinghamPlastic, formusageEnum.formusageNSLHerschelBulkley
                If (Not (RawDataObj Is Nothing)) Then
                    With RawDataObj
                        For YIndex = 1 To GRD_Data.Cols - 1
                            If ColYRawDataIndex(YIndex) > 0 Then
                                .YUnits(ColYRawDataIndex(YIndex)) = GetRENVEVIAInternalUnit(ColUnitFamily(YIndex), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, YIndex))
                            ElseIf (ColYRawDataIndex(YIndex) = 0) And (ColDependantType(YIndex) = colDependantTypeEnum.colIndependantX) Then
                                .XUnits = GetRENVEVIAInternalUnit(ColUnitFamily(YIndex), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, YIndex))
                            End If
                        Next YIndex
                    End With
                End If

            ' X comes from the head/pressure column, and Y slot 1 is set to the fixed text "None".
            Case formusageEnum.formusageReliefValve
                If (Not (RawDataObj Is Nothing)) Then
                    With RawDataObj
                        .XUnits = GetRENVEVIAInternalUnit(ColUnitFamily(GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)))
                        .YUnits(1) = "None"
                    End With
                End If

            ' This loop starts at column 0, unlike the other cases. Columns are sorted by whether
            ' they are marked independent X or dependent Y.
            Case formusageEnum.formusageCheckValveDecelData
                If (Not (RawDataObj Is Nothing)) Then
                    With RawDataObj
                        For YIndex = 0 To GRD_Data.Cols - 1
                            If ColDependantType(YIndex) = colDependantTypeEnum.colIndependantX Then
                                .XUnits = GetRENVEVIAInternalUnit(ColUnitFamily(YIndex), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, YIndex))
                            ElseIf ColDependantType(YIndex) = colDependantTypeEnum.colDependantY Then
                                If ColYRawDataIndex(YIndex) > 0 Then
                                    .YUnits(ColYRawDataIndex(YIndex)) = GetRENVEVIAInternalUnit(ColUnitFamily(YIndex), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, YIndex))
                                End If
                            End If
                        Next YIndex
                    End With
                End If

            ' No units are transferred for this usage type.
            Case formusageEnum.formusageSpecialFC

        End Select

    End Sub

    ''' <summary>
    ''' Writes the pump form's units, configurations and reference conditions into FormJctObj.JPump.
    ''' Units go into RawDataObj first so that the check for empty data sees the state the grid is
    ''' in now.
    ''' </summary>
    Friend Sub XferPumpDataFromForm(ByRef FormJctObj As JunctionCommon)

        Dim TempStr As String
        Dim tConfNum As Integer
        Dim ConfNum As Integer
        Dim Response As DialogResult

        If EXE_Mode Then On Error Resume Next

        Cursor.Current = Cursors.WaitCursor

        TransferUnitsToRawDataObj()

        'If data has been deleted in the raw data table then remove the pump configuration if it already exists
        If (FormJctObj.JPump.CurrentConfig > 0) Then
            ' When the junction has a current configuration but Y data slot 1 is now empty,
            ' configuration mvarCurrentConfig is removed and marked as 0. Everything later then
            ' sees no current configuration.
            If (Not (RawDataObj Is Nothing)) Then
                With RawDataObj
                    If Not .YDataExists(1) Then
                        'Pump config is not being used any more, remove it
                        RemovePumpConfig(mvarCurrentConfig)
                        mvarCurrentConfig = 0
                    End If
                End With
            End If
        End If

        ' Flow, pressure and power units come from row 2 of their grid columns, using the form's
        ' selected parameter types.
        With FormJctObj.JPump
            .FlowType = FlowType
            .FlowUnits = GetRENVEVIAInternalUnit(FlowParameterUnitType(FlowType), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)))
            .PressureType = PressureType
            .PressureUnits = GetRENVEVIAInternalUnit(PressureParameterUnitType(PressureType), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)))
            .PowerType = PowerType
            .PowerUnits = GetRENVEVIAInternalUnit(EfficiencyParameterUnitType(PowerType), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GetGridColForDataType(colDataTypeEnum.colDataTypeEffPower)))

            Select Case mvarConfigType
                Case pumpconfigtype.configMultiple
                    ' The old configuration number is kept before ClearConfigs so NewConfigNumber
                    ' can map it to its place in the rebuilt list. A result of 0 for a number that
                    ' was above 0 means that configuration no longer exists.
                    tConfNum = .CurrentConfig
                    .ClearConfigs()
                    .CurrentConfig = NewConfigNumber(tConfNum)
                    If .CurrentConfig = 0 And tConfNum > 0 Then
                        ' The warning names the component kind. Other component types get no
                        ' message.
                        Select Case PumpCompType
                            Case pumpcomptypeEnum.pumpcomptypePump
                                ShowMessage("The current configuration has been deleted. Please choose another pump configuration.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.Help_disabled, MessageBoxDefaultButton.Button1, Nothing, 0)
                            Case pumpcomptypeEnum.pumpcomptypeCompressor
                                ShowMessage("The current configuration has been deleted. Please choose another compressor configuration.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.Help_disabled, MessageBoxDefaultButton.Button1, Nothing, 0)
                            Case pumpcomptypeEnum.pumpcomptypeCompressorMap
                                ShowMessage("The current configuration has been deleted. Please choose another compressor map configuration.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.Help_disabled, MessageBoxDefaultButton.Button1, Nothing, 0)
                            Case pumpcomptypeEnum.pumpcomptypeFan
                                ShowMessage("The current configuration has been deleted. Please choose another fan configuration.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.Help_disabled, MessageBoxDefaultButton.Button1, Nothing, 0)
                            Case pumpcomptypeEnum.pumpcomptypePAT
                                ShowMessage("The current configuration has been deleted. Please choose another pump as turbine configuration.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.Help_disabled, MessageBoxDefaultButton.Button1, Nothing, 0)
                        End Select
                    End If
                    ' Configurations 1 to mvarNumPumpConfigs are added in order, each slot being
                    ' created by AddPumpConfig before it is assigned. Zero configurations leaves
                    ' the list empty.
                    For ConfNum = 1 To mvarNumPumpConfigs
                        .AddPumpConfig()
                        .PumpConfig(ConfNum) = mvarPumpConfig(ConfNum)
                    Next ConfNum
                ' In single mode at most one configuration is kept: the form's first stored
                ' configuration, put at index mvarCurrentConfig. With mvarCurrentConfig of 0, the
                ' junction is left with no configurations.
                Case Else
                    .ClearConfigs()
                    If mvarCurrentConfig > 0 Then
                        .AddPumpConfig()
                        .PumpConfig(mvarCurrentConfig) = mvarPumpConfig(1)
                    End If
            End Select

            'Added next two lines to correct bug
            TempStr = GRD_Data.TextMatrix(1, GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure))
            ' The header text in row 1 of the pressure column decides which reference block
            ' applies. The branches exclude each other, so a compression-ratio curve never updates
            ' the density correction.
            If (TempStr = "Compression Ratio") Then
                ' If neither option is checked, the inlet conditions type is left unchanged.
                If OPT_ISOConditions.Checked = True Then
                    .RefInletConditionsType = refInletConditionsEnum.ISO
                ElseIf OPT_UserSpecifiedInletConditions.Checked = True Then
                    .RefInletConditionsType = refInletConditionsEnum.UserSpecified
                    .RefInletPressure = CommonNumbers.CSingle(TXT_RefInletPressure.Text, False, False)
                    .RefInletTemperature = CommonNumbers.CSingle(TXT_RefInletTemperature.Text, False, False)
                    .RefInletPressureUnits = CMB_RefInletPressureUnits.Text
                    .RefInletTemperatureUnits = CMB_RefInletTemperatureUnits.Text
                End If
            ElseIf PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                .RefInletPressure = CommonNumbers.CSingle(TXT_RefInletPressure.Text, False, False)
                .RefInletTemperature = CommonNumbers.CSingle(TXT_RefInletTemperature.Text, False, False)
                .RefInletPressureUnits = CMB_RefInletPressureUnits.Text
                .RefInletTemperatureUnits = CMB_RefInletTemperatureUnits.Text
            ElseIf OPT_NoDensityCorrection.Checked = True Then
                .RefDensityType = refdensityEnum.NoCorrection
            ElseIf OPT_WaterSTP.Checked = True Then
                .RefDensityType = refdensityEnum.WaterAtSTP
            ElseIf OPT_UserSpecified.Checked = True Then
                .RefDensityType = refdensityEnum.UserSpecified
                .RefDensityUserValue = CommonNumbers.CSingle(TXT_UserRefDensity.Text, False, False)
                .RefDensityUserUnits = CMB_UserRefDensityUnits.Text
            End If

            ' MaxGraphX is stored only on the current configuration, so it is dropped when there
            ' is none.
            If (mvarCurrentConfig > 0) Then .PumpConfig(mvarCurrentConfig).MaxGraphX = mvarMaxGraphX

        End With

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub ClearAllData_DEAD()

    End Sub

    ''' <summary>
    ''' Empties the given edit grid only after the user confirms. The dialog's default button is the
    ''' second one (No), so pressing Enter keeps the data.
    ''' </summary>
    Private Sub ClearRawData(ByVal LocalEditGrid As EditGridEnum)

        'message, button and answer vars
        Dim Response As DialogResult

        If EXE_Mode Then On Error Resume Next

        Response = ShowMessage("Clear all data in table?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.Help_disabled, MessageBoxDefaultButton.Button2, Nothing, 0)

        If Response = Windows.Forms.DialogResult.Yes Then
            ClearGrid(LocalEditGrid)
        End If

    End Sub

    ''' <summary>
    ''' Copies the body of the grid as text to the clipboard. The selection runs from the row after
    ''' the frozen rows to the last row, and from column 1 to the last column, so column 0 is left
    ''' out.
    ''' </summary>
    Private Sub CopyGridData(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)

        Try
            With Grid1
                'Select all non-header cells
                .Select(.FrozenRows + 1, 1, .Rows - 1, .Cols - 1)
                'Purge clipboard
                My.Computer.Clipboard.Clear()
                'Copy selection
                My.Computer.Clipboard.SetText(.Clip)
            End With
        Catch ex As Exception
            ' Any failure while selecting or copying is shown to the user and not raised to the
            ' caller.
            ShowMessage(ex, Me, "")
        End Try

    End Sub

    ''' <summary>
    ''' Turns one data row into three points on a curve through the origin in which Y grows with the
    ''' square of X. The first data row sits at grid row 3.
    ''' </summary>
    Private Sub BTN_CreateQuadratic_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_CreateQuadratic.Click

        Dim value As Single
        Dim value2 As Single

        If NumDataRows() = 1 Then
            With GRD_Data
                ' For example, X=10 and Y=5 in row 3 give rows (0,0), (10,5) and (20,20), all on Y
                ' = 0.05·X².
                value = CommonNumbers.CSingle(.TextMatrix(3, 1), False, False)
                value2 = CommonNumbers.CSingle(.TextMatrix(3, 2), False, False)
                .TextMatrix(3, 1) = "0"
                .TextMatrix(3, 2) = "0"
                .TextMatrix(4, 1) = CStr(value)
                .TextMatrix(4, 2) = CStr(value2)
                ' Doubling X while multiplying Y by four keeps the third point on the same
                ' parabola as the second.
                .TextMatrix(5, 1) = CStr(2 * value)
                .TextMatrix(5, 2) = CStr(4 * value2)
                .Refresh()
            End With
        Else
            ' Shown whenever NumDataRows is not exactly 1, which covers both an empty table and
            ' more than one row.
            ShowMessage("To use a quadratic fill there must be data only in row #1.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.Help_disabled, MessageBoxDefaultButton.Button1, Nothing, 0)
        End If

    End Sub

End Class
