' Fills the gas accumulator specification window from the junction copy held in FormJctObj.
' New_JctLoad is the entry point. It copies the chosen junction, or the template at index 0 for
' global edit, into FormJctObj, then fills the unit, custom, same-as, tank type and cap lists.
' Load_GasAccumulatorData then pushes each stored property into text boxes, option buttons and the
' pipe grid. Afterwards the frame and combo handlers run so dependent controls match the loaded
' values, and read-only mode is applied last. LoadFlag stays True for the whole load, which keeps
' ToggleHighlightTwice from acting.
Option Compare Text

Partial Friend Class GasAccumulator_Form
    Inherits Form

#Region " Subroutine to Load Gas Accumulator Data  "
    ''' <summary>
    ''' Reads FormJctObj.JGasAccumulator and copies its values into controls. Almost every numeric
    ''' value is written only when the Change_ComboBox_ListIndex call for its unit combo returns
    ''' True, so the unit lists from Load_Units must already be filled. Zero or negative values are
    ''' often skipped, which leaves those boxes untouched.
    ''' </summary>
    Private Sub Load_GasAccumulatorData()
        '
        'It loads data for an existing Gas Accumulator into the form.
        'It also handles loading custom data into the form.
        '
        'Calls:
        '  CheckOptionalDataOnTab
        '  SetupJctName
        '  LoadCommonJctData
        '
        'Common variables used:
        '  FormJctObj
        '  CurrentJctIndex
        '
        If EXE_Mode Then On Error Resume Next
        '
        Dim NRows As Integer ' Grid Variable
        '
        SetupJctName(Me)    'in Junction module and used by all junctions
        '
        If GRD_PipeData.Rows > 1 Then NRows = GRD_PipeData.Rows - 1
        '
        'If forced to modify data - resize grids to 1 row by default
        If FillGrid = True Then
            ' Collapse the grid to the header row first, so rows left from an earlier load never
            ' survive the resize below.
            GRD_PipeData.Rows = 1
            ' A positive CurrentJctIndex means a single junction; index 0 is the global edit or
            ' custom review case.
            If CurrentJctIndex > 0 Then
                NRows = FormJctObj.NumberOfPipes
                If NRows >= 1 Then
                    ' One row per connected pipe plus the header row, so a junction with 3 pipes
                    ' gives 4 grid rows and NRows = 3.
                    GRD_PipeData.Rows = NRows + 1
                Else
                    ' With no pipes, NRows stays 0 but one empty data row is kept under the
                    ' header.
                    GRD_PipeData.Rows = 2
                End If
            Else
                ' Global edit shows a single data row, filled with "All"/"In" further down.
                NRows = 1
                GRD_PipeData.Rows = NRows + 1
            End If
        End If
        '
        OriginalCustomData = ""
        '
        If Not EmptyString(FormJctObj.CustomName) Then
            ' A custom junction also gets its custom combo set, and its type data is captured here
            ' as built by BuildJctTypeData(True).
            Call SetCustomCombo(Me)
            OriginalCustomData = FormJctObj.JGasAccumulator.BuildJctTypeData(True)
        End If
        '
        With FormJctObj.JGasAccumulator
            '
            If .Polytropic > 0 Then TXT_Polytropic.Text = CStr(.Polytropic)
            '
            ' Configure Options and Option Frames
            '
            ' First, get rid of all old options
            CommonControls.ClearOptions(FRM_Volume)
            '
            Select Case .GasVolumeType
                ' First, handle the different ways to specify Gas Volume
                Case GasAccumulator.steadyStateGasVolumeCalculationType.gasVolumeKnown
                    ' The known-volume case sets only the actual initial volume option. The two
                    ' precharge cases set OPT_CalcFromPrecharge plus their own reference option.
                    OPT_GasVolume_ActualInitial.Checked = True
                Case GasAccumulator.steadyStateGasVolumeCalculationType.isothermal
                    OPT_CalcFromPrecharge.Checked = True
                    OPT_RefIsothermal.Checked = True
                Case GasAccumulator.steadyStateGasVolumeCalculationType.nonIsothermal
                    OPT_CalcFromPrecharge.Checked = True
                    OPT_NonIsothermal.Checked = True
            End Select
            '
            ' Then, handle the associated units
            ' Add units for both Initial Gas Volume and Reference Gas Volume
            Select Case .GasVolumeType
                Case GasAccumulator.steadyStateGasVolumeCalculationType.gasVolumeKnown
                    ' The same InitialVolume property feeds TXT_InitialGasVolume here but
                    ' TXT_RefGasVolume in both precharge cases, with InitialVolumeUnits choosing
                    ' the unit each time.
                    If CommonControls.Change_ComboBox_ListIndex(CMB_InitialGasVolumeUnits, .InitialVolumeUnits, False, False, False) = True Then
                        TXT_InitialGasVolume.Text = CStr(.InitialVolume)
                    End If
                Case GasAccumulator.steadyStateGasVolumeCalculationType.isothermal
                    If CommonControls.Change_ComboBox_ListIndex(CMB_RefGasPressureUnits, .GasReferencePressureUnits, False, False, False) = True Then
                        TXT_RefGasPressure.Text = CStr(.GasReferencePressure)
                    End If
                    '
                    If CommonControls.Change_ComboBox_ListIndex(CMB_RefGasVolumeUnits, .InitialVolumeUnits, False, False, False) = True Then
                        TXT_RefGasVolume.Text = CStr(.InitialVolume)
                    End If
                ' The non-isothermal case adds a reference temperature and a liquid temperature
                ' source to everything the isothermal case loads.
                Case GasAccumulator.steadyStateGasVolumeCalculationType.nonIsothermal
                    If CommonControls.Change_ComboBox_ListIndex(CMB_RefGasPressureUnits, .GasReferencePressureUnits, False, False, False) = True Then
                        TXT_RefGasPressure.Text = CStr(.GasReferencePressure)
                    End If
                    '
                    If CommonControls.Change_ComboBox_ListIndex(CMB_RefGasVolumeUnits, .InitialVolumeUnits, False, False, False) = True Then
                        TXT_RefGasVolume.Text = CStr(.InitialVolume)
                    End If
                    '
                    If CommonControls.Change_ComboBox_ListIndex(CMB_RefGasTemperatureUnits, .GasReferenceTemperatureUnits, False, False, False) = True Then
                        TXT_RefGasTemperature.Text = CStr(.GasReferenceTemperature)
                    End If
                    '
                    If .UserSpecifiedLiquidTemperature = True Then
                        ' A liquid temperature value is shown only when it is user specified;
                        ' otherwise the system properties option is chosen and no value is
                        ' written.
                        OPT_LiquidTemperatureType_UserSpecified.Checked = True
                        If CommonControls.Change_ComboBox_ListIndex(CMB_LiquidTemperatureUnits, .SteadyStateLiquidTemperatureUnits, False, False, False) = True Then
                            TXT_LiquidTemperature.Text = CStr(.SteadyStateLiquidTemperature)
                        End If
                        '
                    Else
                        OPT_LiquidTemperatureType_SystemProperties.Checked = True
                    End If
            End Select
            'Max / min gas volume
            If CommonControls.Change_ComboBox_ListIndex(CMB_MaxMinGasVolumeUnits, .MaxMinGasVolumeUnits, False, False, False) = True Then
                ' The optional max/min frame is checked only when its unit combo was set. Each
                ' limit appears only if it is positive, so a 0 leaves its box as it was.
                FRM_MaxMinGasVolume.AFTChecked = True
                If .MaxVolume > 0 Then TXT_MaxGasVolume.Text = CStr(.MaxVolume)
                If .MinVolume > 0 Then TXT_MinGasVolume.Text = CStr(.MinVolume)
            End If
            'Tank geometry
            If (.TankGeometry <> GasAccumulator.tankGeometryType.unspecified) Then
                FRM_TankGeometry.AFTChecked = True
                ' The enum value goes through CStr and CInteger so it can match the item values
                ' given in LoadTankGeometryTypes.
                CMB_TankType.SelectedValue = CInteger(CStr(.TankGeometry), False)
            End If
            '
            Select Case .TankGeometry
                Case GasAccumulator.tankGeometryType.unspecified
                    ' Both the unspecified and the variable geometry cases write back to the
                    ' junction object itself, resetting caps and the calculated dimension to
                    ' unspecified.
                    .TankCaps = tankCapType.unspecified
                    .CalculatedTankDimension = GasAccumulator.tankDimension.unspecified
                Case GasAccumulator.tankGeometryType.vertical, GasAccumulator.tankGeometryType.horizontal
                    CMB_CapType.SelectedValue = CInteger(CStr(.TankCaps), False)
                    '
                    Select Case .CalculatedTankDimension
                        ' The dimension the code calculates gets a read-only box with the Control
                        ' back colour, and the other two boxes stay editable. Height and length
                        ' share one box, so either value selects the same layout.
                        Case GasAccumulator.tankDimension.volume
                            OPT_Volume.Checked = True
                            TXT_TankVolume.ReadOnly = True
                            TXT_TankVolume.BackColor = SystemColors.Control
                            TXT_TankHeightOrLength.ReadOnly = False
                            TXT_TankHeightOrLength.BackColor = SystemColors.Window
                            TXT_TankDiameter.ReadOnly = False
                            TXT_TankDiameter.BackColor = SystemColors.Window
                        Case GasAccumulator.tankDimension.height, GasAccumulator.tankDimension.length
                            OPT_HeightOrLength.Checked = True
                            TXT_TankVolume.ReadOnly = False
                            TXT_TankVolume.BackColor = SystemColors.Window
                            TXT_TankHeightOrLength.ReadOnly = True
                            TXT_TankHeightOrLength.BackColor = SystemColors.Control
                            TXT_TankDiameter.ReadOnly = False
                            TXT_TankDiameter.BackColor = SystemColors.Window
                        Case GasAccumulator.tankDimension.diameter
                            OPT_Diameter.Checked = True
                            TXT_TankVolume.ReadOnly = False
                            TXT_TankVolume.BackColor = SystemColors.Window
                            TXT_TankHeightOrLength.ReadOnly = False
                            TXT_TankHeightOrLength.BackColor = SystemColors.Window
                            TXT_TankDiameter.ReadOnly = True
                            TXT_TankDiameter.BackColor = SystemColors.Control
                    End Select
                    '
                    If CommonControls.Change_ComboBox_ListIndex(CMB_TankVolumeUnits, .TankVolumeUnits, False, False, False) = True Then
                        ' The calculated dimension's stored value is never written into its
                        ' read-only box; only the two entered dimensions are shown.
                        If .CalculatedTankDimension <> GasAccumulator.tankDimension.volume Then
                            TXT_TankVolume.Text = CStr(.TankVolume)
                        End If
                    End If
                    '
                    If CommonControls.Change_ComboBox_ListIndex(CMB_TankHeightOrLengthUnits, .TankHeightOrLengthUnits, False, False, False) = True Then
                        ' Both height and length are checked, since either one means the shared
                        ' height/length box holds the calculated value.
                        If (.CalculatedTankDimension <> GasAccumulator.tankDimension.height) And (.CalculatedTankDimension <> GasAccumulator.tankDimension.length) Then
                            TXT_TankHeightOrLength.Text = CStr(.TankHeightOrLength)
                        End If
                    End If
                    '
                    If CommonControls.Change_ComboBox_ListIndex(CMB_TankDiameterUnits, .TankDiameterUnits, False, False, False) = True Then
                        If .CalculatedTankDimension <> GasAccumulator.tankDimension.diameter Then
                            TXT_TankDiameter.Text = CStr(.TankDiameter)
                        End If
                    End If
                Case GasAccumulator.tankGeometryType.variableGeometry
                    .TankCaps = tankCapType.unspecified
                    .CalculatedTankDimension = GasAccumulator.tankDimension.unspecified
                    '
                    If CommonControls.Change_ComboBox_ListIndex(CMB_VariableGeometryHeightUnits, .VariableGeometryHeightUnits, False, False, False) = True Then
                        ' The volume unit call's result is ignored. The geometry table is loaded
                        ' into GRD_VariableGeometry only when the height unit could be set.
                        CommonControls.Change_ComboBox_ListIndex(CMB_VariableGeometryVolumeUnits, .VariableGeometryVolumeUnits, False, False, False)
                        .TankVariableGeometryData.LoadDataIntoGrid(GRD_VariableGeometry)
                    End If
            End Select
            '
            'Flow restriction
            If (.FlowRestrictor <> GasAccumulator.flowRestrictorType.unspecified) Then
                FRM_FlowRestrictor.AFTChecked = True
                ' The discharge coefficients are shown only when positive.
                If .Cd_In > 0 Then
                    TXT_Cd_In.Text = CStr(.Cd_In)
                End If
                If .Cd_Out > 0 Then
                    TXT_Cd_Out.Text = CStr(.Cd_Out)
                End If
                If CommonControls.Change_ComboBox_ListIndex(CMB_FlowAreaUnits, .FlowAreaUnits, False, False, False) = True Then
                    TXT_FlowArea.Text = CStr(.FlowArea)
                End If
            End If
            '
            ' Connector Pipe
            '
            If (.ConnectorPipe <> GasAccumulator.connectorPipeType.unspecified) Then
                FRM_ShortPipe.AFTChecked = True
                ' Unlike the coefficients, a friction factor of 0 is still shown, because the test
                ' is >= 0.
                If .FrictionFactor >= 0 Then
                    TXT_FrictionFactor.Text = CStr(.FrictionFactor)
                End If
                If CommonControls.Change_ComboBox_ListIndex(CMB_PipeDiameterUnits, .PipeDiameterUnits, False, False, False) = True Then
                    TXT_PipeDiameter.Text = CStr(.PipeDiameter)
                End If
                If CommonControls.Change_ComboBox_ListIndex(CMB_LengthUnits, .LengthUnits, False, False, False) = True Then
                    TXT_Length.Text = CStr(.Length)
                End If
                If CommonControls.Change_ComboBox_ListIndex(CMB_ElevChangeUnits, .ElevChangeUnits, False, False, False) = True Then
                    ' The elevation change checkbox is ticked only when its unit combo was set,
                    ' and not from any separate flag.
                    CHK_SpecifyPipeElevChange.Checked = True
                    TXT_ElevChange.Text = CStr(.ElevChange)
                End If
            End If
            '
            'Initial pressure.
            If (.UseReferencePressure = True) Then
                OPT_KnownGasPressure.Checked = True
                If CommonControls.Change_ComboBox_ListIndex(CMB_KnownInitialPressureUnits, .ReferencePressureUnits, False, False, False) = True Then
                    TXT_KnownInitialPressure.Text = CStr(.ReferencePressure)
                End If
            Else
                OPT_CalculateGasPressure.Checked = True
            End If
            '
            ' Set the relief pressure
            '
            If .Acc_ReliefExists = False Then Call CHK_ReliefValve_CheckStateChanged(Me.CHK_ReliefValve, New EventArgs)
            CommonControls.SetCheckBox(CHK_ReliefValve, .Acc_ReliefExists)
            ' The relief pressure units are filled here because Load_Units does not fill
            ' CMB_ReliefPressureUnits.
            Load_Pressure_Units(CMB_ReliefPressureUnits)
            If CommonControls.Change_ComboBox_ListIndex(CMB_ReliefPressureUnits, .Max_Pressure_Acc_UserUnits, False, False, False) = True Then
                TXT_ReliefPressure.Text = CStr(.Max_Pressure_Acc_User)
            Else
                'Do Nothing.
            End If
            '
        End With
        '
        If FillGrid = True Then
            If CurrentJctIndex = 0 Then 'global edit mode
                With GRD_PipeData
                    ' In global edit the single pipe row stands for all pipes.
                    .TextMatrix(1, 0) = "All"
                    .TextMatrix(1, 1) = "In"
                End With
            Else
                With GRD_PipeData
                    '
                    For i = 1 To .Rows - 1
                        ' The sign of PipeNumber carries the direction, and the grid shows its
                        ' absolute value. For example, -7 shows as pipe 7, "Out"; +7 shows as pipe
                        ' 7, "In". The row count set above ties this loop to NumberOfPipes.
                        .RowData(i) = Math.Abs(FormJctObj.PipeNumber(i))
                        .TextMatrix(i, 0) = Math.Abs(FormJctObj.PipeNumber(i))
                        If FormJctObj.PipeNumber(i) > 0 Then
                            .TextMatrix(i, 1) = "In"
                        Else
                            .TextMatrix(i, 1) = "Out"
                        End If
                    Next
                    '
                End With
            End If
            ' NRows, not the grid's row count, decides the scrollbars in SizeGrid.
            Call SizeGrid(NRows)
        End If
        '
        Call LoadCommonJctData(Me)
        '
        Call CheckOptionalDataOnTab()
        '
    End Sub
#End Region
#Region "Subroutine to Update the Status List Box Information"
    ''' <summary>
    ''' Runs Transfer_GasAccumulator_Data(False) first, so the form's entries are passed to
    ''' FormJctObj before ShowSpecWindowStatus lists its status in LST_Undefined.
    ''' </summary>
    Private Sub UpdateStatusList()

        If EXE_Mode Then On Error Resume Next

        Call Transfer_GasAccumulator_Data(False)

        Call FormJctObj.ShowSpecWindowStatus(LST_Undefined)

    End Sub
#End Region
#Region "Subroutine to Load Units for Gas Accumulator"
    ''' <summary>
    ''' Fills every unit combo except the relief pressure one. It must run before
    ''' Load_GasAccumulatorData, because each Change_ComboBox_ListIndex call there selects from
    ''' these lists.
    ''' </summary>
    Private Sub Load_Units()
        'NOTE: This subroutine is called by New_JctLoad
        '
        Load_Volume_Units(CMB_TankVolumeUnits)
        '
        Load_Volume_Units(CMB_InitialGasVolumeUnits)
        '
        Load_Volume_Units(CMB_RefGasVolumeUnits)
        '
        Load_Volume_Units(CMB_MaxMinGasVolumeUnits)
        '
        Load_Volume_Units(CMB_VariableGeometryVolumeUnits)
        '
        Load_Pressure_Units(CMB_RefGasPressureUnits)
        '
        Load_Pressure_Units(CMB_KnownInitialPressureUnits)
        '
        Load_Temperature_Units(CMB_RefGasTemperatureUnits)
        '
        Load_Temperature_Units(CMB_LiquidTemperatureUnits)
        '
        Load_Diameter_Units(CMB_TankDiameterUnits)
        '
        Load_Diameter_Units(CMB_PipeDiameterUnits)
        '
        Load_Length_Units(CMB_TankHeightOrLengthUnits)
        '
        Load_Length_Units(CMB_VariableGeometryHeightUnits)
        '
        Load_Length_Units(CMB_LengthUnits)
        '
        Load_Length_Units(CMB_ElevChangeUnits)
        '
        Load_Area_Units(CMB_FlowAreaUnits)
        '
    End Sub
#End Region
#Region "Subroutine to Load Tank Geometry Types"
    Private Sub LoadTankGeometryTypes()
        ' This event procedure fills the CMB_TankType Control in the form
        '
        With CMB_TankType
            '
            .BindStart()
            .AFTListAdd("Vertical Tank", "Vertical Tank", 1)
            .AFTListAdd("Horizontal Tank", "Horizontal Tank", 2)
            .AFTListAdd("Other Geometry", "Other Geometry", 3)
            .BindEnd()
            '
        End With
        '
        Exit Sub
        '
    End Sub
#End Region
#Region "Subroutine to Load Tank Cap Types"

    Private Sub LoadCapTypes()
        ' This event procedure fills the CMB_CapType Control in the form
        '
        With CMB_CapType
            '
            .BindStart()
            .AFTListAdd("ASME 80/6 F&D", "ASME 80/6 F&D", 5)
            .AFTListAdd("ASME 80/10 F&D", "ASME 80/10 F&D", 4)
            .AFTListAdd("ASME F&D", "ASME F&D", 3)
            .AFTListAdd("Flat", "Flat", 6)
            .AFTListAdd("Semi-elliptical (2:1)", "Semi-elliptical (2:1)", 1)
            .AFTListAdd("Spherical", "Spherical", 2)
            .BindEnd()
            '
        End With
        '
        ' Set default to spherical.
        '
        CMB_CapType.SelectedValue = CInteger(CStr(2), False)
        '
        Exit Sub
        '
    End Sub
#End Region
#Region "Subroutine to load a new Gas Accumulator"
    ''' <summary>
    ''' Builds the window in a fixed order. It copies the junction into FormJctObj, fills all lists,
    ''' loads the data, and then runs the frame handlers so enabled states follow the loaded values.
    ''' Read-only mode is applied after everything is filled.
    ''' </summary>
    Private Sub New_JctLoad()
        '
        'Calls:
        '  Load_Units
        '  LoadCustomData
        '  LoadJctsIntoCombo
        '  Load_GasAccumulatorData
        '
        'Common variables used:
        '  FormJctObj
        '  JctObj
        '  FormUsage
        '  CurrentJctIndex
        '  HighlightOn
        '  ComponentData.ScenarioMgr properties (For finding and highlighting)
        '
        If EXE_Mode Then On Error Resume Next
        '
        Dim jct_index As Integer
        '
        BTN_Cancel.Enabled = True
        ' LoadFlag stays True until near the end, so ToggleHighlightTwice does nothing while
        ' controls are being set.
        LoadFlag = True
        Popup = 0
        '
        If CurrentJctIndex = 0 Then
            ' Index 0 covers global edit and custom junction review; the junction number controls
            ' are disabled for both.
            Call SetGlblEdt()
            If FormUsage = specwinUsageEnum.specwinUsageCustomJctReview Then
                FormJctObj.CopyMeFrom(JctObj(0), 1)
            Else
                With FormJctObj
                    .IconIndex = JctObj(0).IconIndex
                    .IconRotation = JctObj(0).IconRotation
                End With
                If FormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then
                    ' In global edit, a pipe 0 is added to both the template and the form copy.
                    JctObj(0).AddPipe(0, 0, False, False)
                    FormJctObj.AddPipe(0, 0, False, False)
                End If
            End If
            ' In global edit, the form copy is refreshed from JctObj(0) after that pipe was added.
            If FormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then FormJctObj.CopyMeFrom(JctObj(0), 1)
            '
        Else
            jct_index = JctObj(CurrentJctIndex).SetConnectedPipes(True, False)
            FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)
            TXT_JctNumber.Text = ToSTR(FormJctObj.Number)
            FormJctObj.JctIndex = CurrentJctIndex
            ' The parent index is stored as the negative of the junction index.
            FormJctObj.SpecificJunctionType.ParentJctIndex = -CurrentJctIndex
        End If

        ' Two columns: pipe number and direction, matching what Load_GasAccumulatorData and
        ' SizeGrid write.
        GRD_PipeData.Cols = 2
        '
        Call Load_Units()
        '
        Call LoadCustomData(CMB_CustomList, 22)
        '
        Call LoadJctsIntoCombo(CMB_SameAs, 22, False, FormJctObj.Number, False, False, True, False)
        Call LoadTankGeometryTypes()
        Call LoadCapTypes()
        '
        jct_index = ComponentData.ScenarioMgr.FindParentArrayIndex(1, JctObj(CurrentJctIndex).Number)
        If jct_index > 0 Then
            CMB_SameAs.AFTListInsert(0, "Parent Junction Data", jct_index)
            CMB_SameAs.SelectedIndex = -1
        End If
        '
        '
        FillGrid = True
        '
        Call Load_GasAccumulatorData()
        '
        Call FRM_TankGeometry_CheckedChanged()
        '
        If FRM_TankGeometry.AFTChecked = True Then
            ' The tank type handler runs only when the geometry frame ended up checked during
            ' loading.
            Call CMB_TankType_SelectedIndexChanged()
        End If
        '
        Call FRM_FlowRestrictor_CheckedChanged()
        '
        Call FRM_ShortPipe_CheckedChanged()
        '
        Call FRM_MaxMinGasVolume_CheckedChanged()
        '
        GRD_PipeData.Col = 1
        If FormJctObj.NumberOfPipes > 0 Then
            ' Select the first pipe row when there is one; otherwise the header row.
            GRD_PipeData.Row = 1
        Else
            GRD_PipeData.Row = 0
        End If
        '
        Call LoadVolumeGridHeaders()
        '
        If (FormUsage = specwinUsageEnum.specwinUsageDataReview Or FormUsage = specwinUsageEnum.specwinUsageCustomJctReview) Then
            ' Both review usages and a read-only scenario lock the form after it is fully loaded.
            Call SetupReadOnly()
        ElseIf ComponentData.ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            Call SetupReadOnly()
        End If
        '
        TXT_JctNumber.SelectionStart = 0
        ' Select the whole junction number text.
        TXT_JctNumber.SelectionLength = TXT_JctNumber.Text.Length
        '
        LoadFlag = False
        ' LoadFlag is cleared before the F2 call, and HighlightOn is read before one F2 key event
        ' goes through the form's key handler.
        CloseFormFlag = False
        HighlightOn = CheckHighlight()
        Call GasAccumulatorForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
        '
        If String.IsNullOrEmpty(Me.TXT_Elevation.Text) Then
            ' An empty elevation box is filled through SetLastElevationData.
            Call SetLastElevationData(CMB_ElevationUnits, TXT_Elevation)
        End If
        '
        System.Windows.Forms.Cursor.Current = Cursors.Default
        '
    End Sub
#End Region
#Region "Subroutine called from New_JctLoad to Setup Global Edit"

    ''' <summary>
    ''' Global edit has no single junction number, so the number box, its label and the jump button
    ''' are all disabled.
    ''' </summary>
    Private Sub SetGlblEdt()

        'called only from New_JctLoad
        TXT_JctNumber.Text = ""
        TXT_JctNumber.Enabled = False
        LBL_JctNumber.Enabled = False
        BTN_Jump.Enabled = False
    End Sub
#End Region
#Region "Subfunction called to size the grid"

    Private Sub SizeGrid(ByVal NRows As Integer)

        If EXE_Mode Then On Error Resume Next

        Dim fpp As Single
        Dim Col As Integer
        '
        fpp = 240
        With GRD_PipeData
            For Col = 0 To (.Cols - 1)
                ' Every column gets centre-bottom alignment; non-fixed columns also get it for
                ' their cells.
                .FixedAlignment(Col) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
                If Col >= .FixedCols Then
                    .ColAlignment(Col) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
                End If
                If Col < 2 Then
                    ' The pipe and direction columns are not editable.
                    .ColumnCollection.Item(Col).AllowEditing = False
                End If
            Next Col


            ' Row 1 is hidden when its pipe cell is empty or "0". In global edit the cell holds
            ' "All", so the row stays visible.
            If String.IsNullOrEmpty(.TextMatrix(1, 0)) = True Or _
            (.TextMatrix(1, 0) = "0") Then
                .RowHidden(1) = True
            Else
                .RowHidden(1) = False
            End If
            '
            .ColWidth(0) = GridWidth(0)
            .TextMatrix(0, 0) = "Pipe"
            .ColWidth(1) = GridWidth(1)
            .TextMatrix(0, 1) = "Dir."

            .AutoSizeCols(0, 0, .Rows - 1, .Cols - 1, 0, C1.Win.C1FlexGrid.AutoSizeFlags.None)
            .AutoSizeRows(0, 0, .Rows - 1, .Cols - 1, 0, C1.Win.C1FlexGrid.AutoSizeFlags.None)

            ' A vertical scrollbar appears only above 4 data rows. For example, 5 pipes get a
            ' scrollbar, while 4 pipes or the single global edit row do not.
            If NRows > 4 Then
                .ScrollBars = ScrollBars.Vertical
            Else
                .ScrollBars = ScrollBars.None
            End If
        End With
        '
    End Sub
#End Region
#Region "Subroutine to toggle highlight twice"
    Private Sub ToggleHighlightTwice()
        'Toggle highlight twice to change any change of junction to highlighted:
        'if highlight is on, it leaves in highlighted;
        'if highlight is off, it toggles to show highlight and back off.
        If LoadFlag = True Then Exit Sub
        Call GasAccumulatorForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
        Call GasAccumulatorForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
    End Sub
#End Region
End Class
