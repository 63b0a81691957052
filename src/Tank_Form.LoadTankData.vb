' Load_TankData copies one tank junction from FormJctObj and its JTank data into the editor form.
' It first blanks every input. When FillGrid is set, it rebuilds the pipe-connection grid. It then
' fills the reservoir model, surface, geometry, property and pressure-limit controls, followed by
' display options, two transient tables, two event conditions and the design alert checks. Most
' values are written only after the matching units combo accepts the stored units, so a failed
' unit lookup leaves the field blank. A CurrentJctIndex of zero is handled as system-wide data
' with a single "All" grid row. Option Compare Text makes string comparisons here
' case-insensitive, including the unit-name checks on transient X values.
Option Compare Text

Partial Friend Class Tank_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    ''' <summary>
    ''' Must run with FormJctObj already set to the junction being edited. The shared loader and the
    ''' tab indicator checks run at the end, so they see the controls after every value is in place.
    ''' </summary>
    Private Sub Load_TankData()
        Dim I As Integer
        Dim RowCount As Integer

        'load the form with tank information...
        If EXE_Mode Then On Error Resume Next

        ' Only cell content is cleared. Without this, rows left over from a previous load with
        ' more data points would still show under a shorter table.
        GRD_TransientData_FirstTransient.Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
        GRD_TransientData_SecondTransient.Clear(C1.Win.C1FlexGrid.ClearFlags.Content)

        SetupJctName(Me)

        Dim OK As Boolean
        Dim TextString As String
        Dim PipeIndex As Integer
        Dim I2 As Integer
        Dim Units As String

        ' Every field is blanked before loading. Any value whose units combo later rejects its
        ' stored units therefore stays empty instead of keeping an older number.
        TXT_LiquidElevation.Text = ""
        TXT_SurfacePressure.Text = ""
        CHK_UpdateDensity.CheckState = System.Windows.Forms.CheckState.Unchecked
        TXT_LiquidTemperature.Text = ""
        TXT_LiquidDensity.Text = ""

        TXT_TankArea.Text = ""
        TXT_TankBottom.Text = ""
        TXT_TankHeight.Text = ""
        GRD_TankVolume.Clear(C1.Win.C1FlexGrid.Classic.ClearWhereSettings.flexClearScrollable, C1.Win.C1FlexGrid.Classic.ClearWhatSettings.flexClearText)

        TXT_Polytropic.Text = ""
        CHK_MaxPressure.CheckState = System.Windows.Forms.CheckState.Unchecked
        CHK_MinPressure.CheckState = System.Windows.Forms.CheckState.Unchecked

        RowCount = 0
        If GRD_PipeData.Rows > 1 Then RowCount = GRD_PipeData.Rows - 1

        ' Resets the tracked grid focus to the origin before the grid is rebuilt.
        ColOnFocus = 0
        RowOnFocus = 0
        If FillGrid Then
            With GRD_PipeData
                ' One header row and seven columns. From the fill loop below, these are: pipe
                ' number, In/Out, loss type, ratio (Round only), K in, K out, and depth or
                ' elevation.
                .Rows = 1 : .Cols = 7

                If CurrentJctIndex > 0 Then
                    'always display the # of pipes at the junction
                    RowCount = FormJctObj.NumberOfPipes

                    ' Example: a junction with 3 pipes gets 4 rows. A junction with 0 pipes still
                    ' gets 2 rows, but RowCount stays 0 and that value is later passed to
                    ' SizeGrid.
                    If RowCount >= 1 Then
                        .Rows = RowCount + 1
                    Else
                        'there ought to be at least one pipe
                        .Rows = 2
                    End If
                Else
                    'Else all system data...allow 1 row
                    RowCount = 1 : .Rows = RowCount + 1
                End If

                For I = 1 To .Rows - 1
                    ' Stores 1 as the cell data of the loss-type column in every data row. This
                    ' happens before the fill loop writes the type text.
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, I, 2, I, 2) = 1
                Next
            End With
        End If

        ' A snapshot of the custom type data, taken before any control is changed. It stays empty
        ' when the junction has no custom name.
        OriginalCustomData = ""
        If Not EmptyString(FormJctObj.CustomName) Then
            SetCustomCombo(Me)
            OriginalCustomData = FormJctObj.JTank.BuildJctTypeData(True)
        End If

        '****************************************************************************
        'load the data...
        With FormJctObj.JTank
            ' The option groups are cleared first, so the Select blocks below leave at most the
            ' one matching option checked.
            ClearOptions(FRM_LiquidSurfaceBasis)
            ClearOptions(FRM_TankGeometry)
            ClearOptions(FRM_ReservoirModel)

            '''''''See if Reservoir model needs to be changed for Mechanical Energy only
            '''''''check for XTS version of Fluid
            If (Not XTSEnabled) And (.TankType <> InfiniteReservoir) And GetAppNumber("") <> 9 Then
                OPT_ReservoirModel_InfiniteReservoir.Checked = True
                CMB_Known_Initially.SelectedItem = CMB_Known_Initially.AFTList(CMB_Known_Initially.AFTListGetIndex(0))
                SetControlStatesForKnownInitial()
            Else
                Select Case .TankType
                    Case InfiniteReservoir : OPT_ReservoirModel_InfiniteReservoir.Checked = True
                    Case FiniteCapacityReservoir : OPT_ReservoirModel_FiniteOpen.Checked = True
                    Case FiniteCapacityTank : OPT_ReservoirModel_FiniteClosed.Checked = True
                End Select
            End If

            ' A LiquidSurfaceType other than 0 or 1 leaves both surface options unchecked.
            Select Case .LiquidSurfaceType
                Case 0 : OPT_LiquidSurfaceType_Absolute.Checked = True
                Case 1 : OPT_LiquidSurfaceType_HeightFromBottom.Checked = True
            End Select


            Select Case .UseTankVolumeData
                Case 0 : OPT_TankArea_Constant.Checked = True
                Case 1 : OPT_TankArea_Variable.Checked = True
            End Select

            ' With XTS, the known-initially combo follows the stored key. Without XTS, it keeps
            ' whatever the combo already shows, unless the branch above set it.
            If XTSEnabled Then CMB_Known_Initially.SelectedItem = CMB_Known_Initially.AFTList(CMB_Known_Initially.AFTListGetIndex(.KnownParametersInitially))

            '******************************************************************
            OK = Change_ComboBox_ListIndex(CMB_LiquidElevationUnits, .LiquidElevationUnits)
            ' This pattern repeats throughout the method. The number is shown only if
            ' Change_ComboBox_ListIndex returns True for the stored units.
            If OK Then TXT_LiquidElevation.Text = ToSTR(.LiquidElevation)

            '''''''Check load of surface pressure data
            OK = Change_ComboBox_ListIndex(CMB_SurfacePressureUnits, .SurfacePressureUnits)
            ' Fallback when the stored pressure units can't be selected. With constant ambient
            ' pressure, the gage form of preferred unit 6 is selected and the field shows "0". The
            ' other two ambient modes leave the field blank for the user to fill.
            If OK Then
                TXT_SurfacePressure.Text = ToSTR(.SurfacePressure)
            Else
                Select Case SystemData.AmbientPressureVariation
                    Case AmbientPressureVariationEnum.ConstantPressure
                        Units = GetGagePressureUnits(ParameterData.PreferredUnits(6))
                        OK = Change_ComboBox_ListIndex(CMB_SurfacePressureUnits, Units)
                        If OK Then TXT_SurfacePressure.Text = "0"
                    Case AmbientPressureVariationEnum.SubZeroDensity
                        TXT_SurfacePressure.Text = ""
                    Case AmbientPressureVariationEnum.UseTable
                        TXT_SurfacePressure.Text = ""
                End Select
            End If
            'set depth type item checks
            If Not .UsePipeElevation Then 'test for absolute or relative elevations
                OPT_DepthType_Depth.Checked = True
            Else
                OPT_DepthType_Elevation.Checked = True
            End If

            '******************************************************************
            'PROPERTY SPECIFICATIONS...
            If SystemData.VariableProperties = 0 Then
                'liquid temperature
                LBL_LiquidTemperature.Visible = False : TXT_LiquidTemperature.Visible = False : CMB_LiquidTemperatureUnits.Visible = False
                LBL_LiquidDensity.Visible = False : TXT_LiquidDensity.Visible = False : CMB_LiquidDensityUnits.Visible = False : CHK_UpdateDensity.Visible = False
                CHK_UpdateDensity.CheckState = System.Windows.Forms.CheckState.Unchecked
            ElseIf SystemData.VariableProperties = 1 Then 'all else constant
                LBL_LiquidTemperature.Visible = False : TXT_LiquidTemperature.Visible = False : CMB_LiquidTemperatureUnits.Visible = False
                LBL_LiquidDensity.Top = LBL_LiquidTemperature.Top : TXT_LiquidDensity.Top = TXT_LiquidTemperature.Top : CMB_LiquidDensityUnits.Top = CMB_LiquidTemperatureUnits.Top
                TXT_LiquidDensity.Text = ""
                'density units/value
                If UnitsExist(.DensityUnits) And .Density > 0 Then
                    OK = Change_ComboBox_ListIndex(CMB_LiquidDensityUnits, .DensityUnits)
                    If OK Then TXT_LiquidDensity.Text = ToSTR(.Density)
                Else
                    OK = Change_ComboBox_ListIndex(CMB_LiquidDensityUnits, SystemData.DensityUnits)
                    If OK Then TXT_LiquidDensity.Text = ToSTR(SystemData.Density)
                End If

                TextString = TXT_LiquidDensity.Text
                CHK_UpdateDensity.Visible = False : CHK_UpdateDensity.CheckState = System.Windows.Forms.CheckState.Unchecked
            Else 'temperature based properties
                If IsHeatTransferModeled() Then
                    ' The update-density box mirrors the stored flag. It is set even if the box is
                    ' hidden just below because ConstantDensity is -1.
                    If .UpdateDensityWithTemperature Then
                        CHK_UpdateDensity.CheckState = System.Windows.Forms.CheckState.Checked
                    Else
                        CHK_UpdateDensity.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If
                    If SystemData.ConstantDensity = -1 Then
                        LBL_LiquidDensity.Visible = False : TXT_LiquidDensity.Visible = False : CMB_LiquidDensityUnits.Visible = False : CHK_UpdateDensity.Visible = False
                    Else
                        TXT_LiquidDensity.Text = ""
                        ' Same junction-then-system density rule as in the constant-properties
                        ' branch.
                        If UnitsExist(.DensityUnits) And .Density > 0 Then
                            OK = Change_ComboBox_ListIndex(CMB_LiquidDensityUnits, .DensityUnits)
                            If OK Then TXT_LiquidDensity.Text = ToSTR(.Density)
                        Else
                            OK = Change_ComboBox_ListIndex(CMB_LiquidDensityUnits, SystemData.DensityUnits)
                            If OK Then TXT_LiquidDensity.Text = ToSTR(SystemData.Density)
                        End If
                        TextString = TXT_LiquidDensity.Text
                    End If


                    TXT_LiquidTemperature.Text = ""
                    ' Temperature comes from the junction when its units exist, otherwise from the
                    ' system. If neither has units, the field stays blank.
                    If UnitsExist(.TemperatureUnits) Then
                        OK = Change_ComboBox_ListIndex(CMB_LiquidTemperatureUnits, .TemperatureUnits)
                        If OK Then TXT_LiquidTemperature.Text = ToSTR(.Temperature)
                    Else
                        If UnitsExist(SystemData.TemperatureUnits) Then
                            OK = Change_ComboBox_ListIndex(CMB_LiquidTemperatureUnits, SystemData.TemperatureUnits)
                            If OK Then TXT_LiquidTemperature.Text = ToSTR(SystemData.Temperature)
                        End If
                    End If
                    ' The Leave handler is called directly, so whatever it does on leaving the box
                    ' also runs for the loaded value.
                    TXT_LiquidTemperature_Leave(TXT_LiquidTemperature, New System.EventArgs())

                End If
            End If

            ' Geometry fields are filled only for the two finite types. Infinite reservoirs keep
            ' the blanked tank fields.
            Select Case .TankType
                Case FiniteCapacityReservoir, FiniteCapacityTank
                    Select Case .LiquidSurfaceType
                        Case 0 : OPT_LiquidSurfaceType_Absolute.Checked = True
                        Case 1 : OPT_LiquidSurfaceType_HeightFromBottom.Checked = True
                    End Select

                    If UnitsExist(.TankElevationBottomUnits) Then
                        OK = Change_ComboBox_ListIndex(CMB_TankBottomUnits, .TankElevationBottomUnits)
                        If OK Then TXT_TankBottom.Text = ToSTR(.TankElevationBottom)
                    End If
                    If UnitsExist(.TankHeightUnits) Then
                        OK = Change_ComboBox_ListIndex(CMB_TankHeightUnits, .TankHeightUnits)
                        ' Height is shown only for constant area (UseTankVolumeData 0). With a
                        ' volume table, the height text stays blank even when its units load.
                        If OK And (.UseTankVolumeData = 0) Then TXT_TankHeight.Text = ToSTR(.TankHeight)
                    End If

                    Select Case .UseTankVolumeData
                        Case 0
                            OK = Change_ComboBox_ListIndex(CMB_TankAreaUnits, .TankAreaUnits)
                            If OK Then TXT_TankArea.Text = ToSTR(.TankArea)
                        Case 1
                            ' The volume-table units combo is set from TankAreaUnits. The table is
                            ' copied into GRD_TankVolume only if those units are accepted.
                            OK = Change_ComboBox_ListIndex(CMB_TankVolumeUnits, .TankAreaUnits)
                            If OK Then .TankVolumeData.LoadDataIntoGrid(GRD_TankVolume)
                    End Select
            End Select

            ' Polytropic constant and pressure limits apply only to the closed tank type. A
            ' constant of zero or less leaves its field blank.
            If .TankType = FiniteCapacityTank Then
                'polytropic constant
                If .PolytropicConstant > 0 Then

                    TXT_Polytropic.Text = ToSTR(.PolytropicConstant)
                End If

                'show any limits
                If UnitsExist(.PressureMaxUnits) Then
                    ' A limit counts as set when its units exist. Its checkbox is ticked even if
                    ' the units combo then rejects the units and the value stays blank.
                    CHK_MaxPressure.CheckState = System.Windows.Forms.CheckState.Checked
                    OK = Change_ComboBox_ListIndex(CMB_MaxPressureUnits, .PressureMaxUnits)
                    If OK Then TXT_MaxPressure.Text = ToSTR(.PressureMax)
                End If
                If UnitsExist(.PressureMinUnits) Then
                    CHK_MinPressure.CheckState = System.Windows.Forms.CheckState.Checked
                    OK = Change_ComboBox_ListIndex(CMB_MinPressureUnits, .PressureMinUnits)
                    If OK Then TXT_MinPressure.Text = ToSTR(.PressureMin)
                End If
            End If

            '******************************************************************
            'Set up Pipe information...
            If .BalanceEnergy = -1 Then
                CHK_BalanceReservoirEnergy.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                CHK_BalanceReservoirEnergy.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End With

        If FillGrid Then 'fill the pipe data grid only if necessary...
            If CurrentJctIndex = 0 Then 'System data exists
                With GRD_PipeData
                    ' The system-data row stands for all pipes, shown as inflow with zero K in, K
                    ' out and depth.
                    .TextMatrix(1, 0) = "All" : .TextMatrix(1, 1) = "In"
                    .TextMatrix(1, 4) = "0" : .TextMatrix(1, 5) = "0" : .TextMatrix(1, 6) = "0"
                End With
                I = 1
            Else
                With GRD_PipeData
                    'fill the pipe data grid first...
                    For I = 1 To .Rows - 1
                        ' PipeNumber carries direction in its sign. Example: -7 stores 7 as row
                        ' data, shows "7" and "Out"; 7 shows "In".
                        .RowData(I) = Math.Abs(FormJctObj.PipeNumber(I))
                        .TextMatrix(I, 0) = ToSTR(Math.Abs(FormJctObj.PipeNumber(I)))

                        If FormJctObj.PipeNumber(I) > 0 Then
                            .TextMatrix(I, 1) = "In"
                        Else
                            .TextMatrix(I, 1) = "Out"
                        End If

                        'Now fill up type ,K in , K out  & area ratio data...
                        PipeIndex = PipeIndexFromTag(FormJctObj.PipeNumber(I))

                        ' A PipeIndexFromTag result of 0 shows the row as Custom and skips the
                        ' junction's stored loss data for that row.
                        If PipeIndex = 0 Then
                            'if those values are custom show that (events)...
                            .Col = 2 : .TextMatrix(I, 2) = "Custom"
                            FillGridValuesBasedOnType(CInteger(ToSTR(I)))
                        Else 'else use the Jct data
                            .Row = I
                            ' Loss type 0 to 3 maps to Custom, Sharp, Round and Reentrant. Any
                            ' other value leaves the type cell as it was.
                            Select Case FormJctObj.JTank.LossType(I)
                                Case 0 : .TextMatrix(I, 2) = "Custom"
                                Case 1 : .TextMatrix(I, 2) = "Sharp"
                                Case 2 : .TextMatrix(I, 2) = "Round"
                                Case 3 : .TextMatrix(I, 2) = "Reentrant"
                            End Select

                            ' Runs after the type text is written. The stored K values for Custom
                            ' and the ratio for Round are written afterwards, so they replace
                            ' whatever this call puts in those cells.
                            FillGridValuesBasedOnType(CInteger(ToSTR(I)))

                            If FormJctObj.JTank.LossType(I) = 0 Then
                                .TextMatrix(I, 4) = ToSTR(FormJctObj.JTank.K_In(I))
                                .TextMatrix(I, 5) = ToSTR(FormJctObj.JTank.K_Out(I))
                            End If

                            If FormJctObj.JTank.LossType(I) = 2 Then
                                .TextMatrix(I, 3) = ToSTR(FormJctObj.JTank.R_D(I))
                            End If

                            'fill pipe depth info
                            .TextMatrix(I, 6) = ToSTR(FormJctObj.JTank.PipeDepthElev(I))
                        End If
                    Next I

                    .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
                End With
            End If

            ' Both depth unit combos take the same stored DepthUnits.
            OK = Change_ComboBox_ListIndex(CMB_DepthUnits, FormJctObj.JTank.DepthUnits)
            OK = Change_ComboBox_ListIndex(CMB_PipeDepthUnits, FormJctObj.JTank.DepthUnits)

            'check for pipe depths of 0 or 1 pipe
            CheckForPipeDepths()

            'set pipe elevation textbox to value of pipe depth/elev if # pipes are one
            If GlobalDeclarations.JctObj(CurrentJctIndex).NumberOfPipes = 1 Then
                ' With one pipe, or several marked as sharing one elevation, the single depth box
                ' mirrors pipe 1's value.
                TXT_PipeDepth.Text = FormJctObj.JTank.PipeDepthElev(1)
            ElseIf GlobalDeclarations.JctObj(CurrentJctIndex).NumberOfPipes > 1 And CHK_SamePipeElev.Checked Then
                TXT_PipeDepth.Text = FormJctObj.JTank.PipeDepthElev(1)
            End If
            ' Uses RowCount, not the grid's row count, so a zero-pipe junction passes 0 here even
            ' though its grid has 2 rows.
            SizeGrid(RowCount)
        End If

        'show the graphics stuff
        With FormJctObj
            ' ShowNameNum 1 shows the number, 2 the name, 3 both. Other values leave both boxes as
            ' they were.
            If .ShowNameNum = 1 Then
                CHK_DisplayNumber.Checked = True : CHK_DisplayName.Checked = False
            ElseIf .ShowNameNum = 2 Then
                CHK_DisplayNumber.Checked = False : CHK_DisplayName.Checked = True
            ElseIf .ShowNameNum = 3 Then
                CHK_DisplayNumber.Checked = True : CHK_DisplayName.Checked = True
            End If


            With cCMB_IconSize
                .BindStart()
                ' Keys are not in display order. 100% is key 0, 75% to 25% are keys 1 to 3, and
                ' 200% and 150% are keys 4 and 5. ImageSize stores the key, so ImageSize 5 selects
                ' "150%".
                .AFTListAdd("200%", 4)
                .AFTListAdd("150%", 5)
                .AFTListAdd("100%", 0)
                .AFTListAdd("75%", 1)
                .AFTListAdd("50%", 2)
                .AFTListAdd("25%", 3)
                .BindEnd()
            End With

            'this logic defines the defaults check box depended on the variable in the .Size  structure...
            If .ImageSize < 0 Then
                ' A negative ImageSize means the default size is used. The size combo's enabled
                ' state is not touched on this path.
                CHK_DefaultIconSize.Checked = True
            Else
                CHK_DefaultIconSize.Checked = False
                LBL_IconSize.Enabled = True
                CMB_IconSize.Enabled = True
                CMB_IconSize.SelectedIndex = CMB_IconSize.AFTListGetIndex(CInt(.ImageSize))
            End If


            ' Design factor is left untouched for junction types 11 and 19.
            If Not .JctType = 11 And Not .JctType = 19 Then
                TXT_DesignFactorJct.Text = ToSTR(.DesignFactor)
            End If

            TXT_Notes.Text = AddNotesCRLF(.Notes)

            CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)

            'Setup combo and set to the current transient model
            If CMB_TransientModel.Items.Count <> 0 Then
                Dim TransientModelIndex As Integer
                TransientModelIndex = CMB_TransientModel.AFTListGetIndex(.JTank.TransientModel)
                If TransientModelIndex >= 0 Then
                    CMB_TransientModel.SelectedIndex = TransientModelIndex
                Else
                    CMB_TransientModel.SelectedIndex = 0  'TransientModel list idex may vary (i.e. 2 (Modify Descrete Data) shouldn't be an option because there is no way to fill in discrete data)
                End If
            Else
                SetupTransientModel()
            End If

            ' The two transient tables are loaded the same way. Each writes rows 1 to
            ' NumDataPoints, with X in column 1 and Y in column 2.
            For I2 = 0 To 1
                Select Case I2
                    Case 0

                        ResetMaxGridRowsOnDataLoad(GRD_TransientData_FirstTransient, .JTank(I2).NumDataPoints)
                        With .JTank(I2)
                            For I = 1 To .NumDataPoints
                                ' X is shown raw when its units equal preferred unit 24,
                                ' case-insensitively. Otherwise it is multiplied by the conversion
                                ' factor first. Example: a stored 2 with factor 60 shows as 120.
                                If ParameterData.PreferredUnits(24) = .XUnits Then
                                    GRD_TransientData_FirstTransient.TextMatrix(I, 1) = ToSTR(.XValue(I))
                                Else
                                    GRD_TransientData_FirstTransient.TextMatrix(I, 1) = FormatStandard(.XValue(I) * GetConversionFactor(24, .XUnits, ParameterData.PreferredUnits(24)))
                                End If

                                ' Only Y values above the special-output threshold are shown.
                                ' Values at or below it appear as blank cells.
                                If .YValue(I, 1) > GetSpecialOutputFlags() Then
                                    GRD_TransientData_FirstTransient.TextMatrix(I, 2) = ToSTR(.YValue(I, 1))
                                Else
                                    GRD_TransientData_FirstTransient.TextMatrix(I, 2) = ""
                                End If
                            Next
                        End With
                        SetCheckBox(CHK_RepeatTransient_FirstTransient, .JTank.RepeatTransient(I2))
                    Case 1

                        ' Same conversion and threshold rules as the first table.
                        ResetMaxGridRowsOnDataLoad(GRD_TransientData_SecondTransient, .JTank(I2).NumDataPoints)
                        With .JTank(I2)
                            For I = 1 To .NumDataPoints
                                If ParameterData.PreferredUnits(24) = .XUnits Then
                                    GRD_TransientData_SecondTransient.TextMatrix(I, 1) = ToSTR(.XValue(I))
                                Else
                                    GRD_TransientData_SecondTransient.TextMatrix(I, 1) = FormatStandard(.XValue(I) * GetConversionFactor(24, .XUnits, ParameterData.PreferredUnits(24)))
                                End If

                                If .YValue(I, 1) > GetSpecialOutputFlags() Then
                                    GRD_TransientData_SecondTransient.TextMatrix(I, 2) = ToSTR(.YValue(I, 1))
                                Else
                                    GRD_TransientData_SecondTransient.TextMatrix(I, 2) = ""
                                End If
                            Next
                        End With
                        SetCheckBox(CHK_RepeatTransient_SecondTransient, .JTank.RepeatTransient(I2))
                End Select
            Next

            ' Negative stored values are reset to 0 in the junction data itself, not just the
            ' form. Example: AbsoluteTime -1 becomes 0 and selects the time-based start.
            If .JTank.PctDependentValues < 0 Then .JTank.PctDependentValues = 0
            If .JTank.TransientSpecialCondition < 0 Then .JTank.TransientSpecialCondition = 0
            If .JTank.AbsoluteTime < 0 Then .JTank.AbsoluteTime = 0
            ClearOptions(FRM_TransientData)
            ClearOptions(FRM_ApplyTransient)
            ClearOptions(FRM_Event)

            Select Case .JTank.PctDependentValues
                Case 0 : OPT_AbsoluteTransient_Absolute.Checked = True
                Case 1 : OPT_AbsoluteTransient_Relative.Checked = True
            End Select

            Select Case .JTank.TransientSpecialCondition
                Case 0 : OPT_ApplyTransient_None.Checked = True
                Case 1 : OPT_ApplyTransient_Ignore.Checked = True
            End Select

            ' AbsoluteTime above 3 leaves every start option unchecked after ClearOptions.
            Select Case .JTank.AbsoluteTime
                Case 0 : OPT_StartTransient_Time.Checked = True
                Case 1 : OPT_StartTransient_Single.Checked = True
                Case 2 : OPT_StartTransient_DualCyclic.Checked = True
                Case 3 : OPT_StartTransient_DualSequential.Checked = True
            End Select

            For I2 = 0 To 1
                Select Case I2
                    Case 0
                        ' The first event is loaded when AbsoluteTime is 1, 2 or 3. Example:
                        ' AbsoluteTime 1 loads only this event, since the second requires 2 or
                        ' more.
                        If .JTank.AbsoluteTime >= 1 Then
                            LoadEventsinCombo(CMB_EventParameter_FirstEvent)
                            ' A negative EventParameter leaves the event combos as loaded, with
                            ' nothing selected from the stored data.
                            If .JTank.EventParameter(I2) >= 0 Then
                                I = CMB_EventParameter_FirstEvent.AFTListGetIndex(.JTank.EventParameter(I2))
                                If I >= 0 Then CMB_EventParameter_FirstEvent.SelectedIndex = I

                                ' List index 0 is treated as the multi-condition entry. Its ID is
                                ' "M" plus the operator in three digits, e.g. operator 5 gives
                                ' "M005".
                                If I = 0 Then
                                    'set multi-condition
                                    DirectCast(FRM_EventTab_FirstEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID = "M" & Format(.JTank.EventOperator(I2), "000")
                                End If

                                'need to allow user to select an operator
                                I = CMB_EventOperator_FirstEvent.AFTListGetIndex(.JTank.EventOperator(I2))
                                ' Parameters 8, 9 and 10 select the operator whenever it is found.
                                ' For other parameters, operator 2 or a missing entry clears the
                                ' combo and marks the value box as undefined.
                                Select Case .JTank.EventParameter(I2)
                                    Case 8, 10, 9
                                        If Not I < 0 Then CMB_EventOperator_FirstEvent.SelectedIndex = I
                                    Case Else
                                        If ((.JTank.EventOperator(I2) = 2) Or (I = -1)) Then
                                            CMB_EventOperator_FirstEvent.ResetText() : CMB_EventOperator_FirstEvent.SelectedIndex = -1 : ShowControlUndefinedIcon(TXT_EventValue_FirstEvent)
                                        ElseIf Not I < 0 Then
                                            CMB_EventOperator_FirstEvent.SelectedIndex = I
                                        End If
                                End Select

                                ' The event value is shown only when its units are accepted.
                                If Change_ComboBox_ListIndex(CMB_EventValueUnits_FirstEvent, .JTank.EventValueUnits(I2)) Then TXT_EventValue_FirstEvent.Text = ToSTR(.JTank.EventValue(I2))
                                I = CMB_EventFirstLocation_FirstEvent.AFTListGetIndex(.JTank.EventFirstLocation(I2))
                                ' A location or object key not found in its list leaves that
                                ' combo's current selection unchanged.
                                If Not I < 0 Then CMB_EventFirstLocation_FirstEvent.SelectedIndex = I
                                I = CMB_EventFirstObject_FirstEvent.AFTListGetIndex(.JTank.EventFirstObject(I2))
                                If Not I < 0 Then CMB_EventFirstObject_FirstEvent.SelectedIndex = I
                                I = CMB_EventSecondLocation_FirstEvent.AFTListGetIndex(.JTank.EventSecondLocation(I2))
                                If Not I < 0 Then CMB_EventSecondLocation_FirstEvent.SelectedIndex = I
                                I = CMB_EventSecondObject_FirstEvent.AFTListGetIndex(.JTank.EventSecondObject(I2))
                                If Not I < 0 Then CMB_EventSecondObject_FirstEvent.SelectedIndex = I
                            End If
                        End If
                    Case 1
                        ' The second event is loaded only for AbsoluteTime 2 or 3, the two dual
                        ' modes. It follows the same rules as the first.
                        If .JTank.AbsoluteTime >= 2 Then

                            LoadEventsinCombo(CMB_EventParameter_SecondEvent)
                            If .JTank.EventParameter(I2) >= 0 Then
                                I = CMB_EventParameter_SecondEvent.AFTListGetIndex(.JTank.EventParameter(I2))
                                If Not I < 0 Then CMB_EventParameter_SecondEvent.SelectedIndex = I

                                If I = 0 Then
                                    'set multi-condition
                                    DirectCast(FRM_EventTab_SecondEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID = "M" & Format(.JTank.EventOperator(I2), "000")
                                End If

                                I = CMB_EventOperator_SecondEvent.AFTListGetIndex(.JTank.EventOperator(I2))
                                Select Case .JTank.EventParameter(I2)
                                    Case 8, 10, 9
                                        If Not I < 0 Then CMB_EventOperator_SecondEvent.SelectedIndex = I
                                    Case Else
                                        If ((.JTank.EventOperator(I2) = 2) Or (I = -1)) Then
                                            CMB_EventOperator_SecondEvent.ResetText() : CMB_EventOperator_SecondEvent.SelectedIndex = -1 : ShowControlUndefinedIcon(TXT_EventValue_SecondEvent)
                                        ElseIf Not I < 0 Then
                                            CMB_EventOperator_SecondEvent.SelectedIndex = I
                                        End If
                                End Select

                                If Change_ComboBox_ListIndex(CMB_EventValueUnits_SecondEvent, .JTank.EventValueUnits(I2)) Then TXT_EventValue_SecondEvent.Text = ToSTR(.JTank.EventValue(I2))
                                I = CMB_EventFirstLocation_SecondEvent.AFTListGetIndex(.JTank.EventFirstLocation(I2))
                                If Not I < 0 Then CMB_EventFirstLocation_SecondEvent.SelectedIndex = I
                                I = CMB_EventFirstObject_SecondEvent.AFTListGetIndex(.JTank.EventFirstObject(I2))
                                If Not I < 0 Then CMB_EventFirstObject_SecondEvent.SelectedIndex = I
                                I = CMB_EventSecondLocation_SecondEvent.AFTListGetIndex(.JTank.EventSecondLocation(I2))
                                If Not I < 0 Then CMB_EventSecondLocation_SecondEvent.SelectedIndex = I
                                I = CMB_EventSecondObject_SecondEvent.AFTListGetIndex(.JTank.EventSecondObject(I2))
                                If Not I < 0 Then CMB_EventSecondObject_SecondEvent.SelectedIndex = I
                            End If
                        End If
                End Select
            Next
        End With

        With FormJctObj
            NumSaveDAIDs = .NumDesignAlerts
            ' ReDim to NumSaveDAIDs gives indexes 0 to N. IDs fill 1 to N and index 0 is left
            ' empty. With no alerts, the array holds one element.
            ReDim SaveDAIDs(NumSaveDAIDs)
            For I = 1 To .NumDesignAlerts
                SaveDAIDs(I) = .DesignAlertSetID(I)
            Next
            ' The alert list is filled before checking items. PipeIndex is reused here as the list
            ' position, and only alerts with version 2 or higher get checked.
            DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, 1, False)


            For I = 1 To .NumDesignAlerts
                If .DesignAlertVersion(I) >= 2 Then
                    PipeIndex = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, .DesignAlertSetID(I))
                    If PipeIndex >= 0 Then
                        LST_DesignAlerts.SetItemChecked(PipeIndex, True)
                    End If
                End If
            Next
        End With

        ' The common junction data loads last, and the three tab checks then read the fully
        ' populated controls.
        LoadCommonJctData(Me)
        CheckTransientOnTab()
        CheckOptionalDataOnTab()
        CheckDesignAlertsOnTab()
    End Sub
End Class
