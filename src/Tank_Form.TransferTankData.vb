' Sets up the tank junction's specification form and moves its data between the form's controls
' and the junction object it edits. New_JctLoad copies the chosen junction from JctObj into
' FormJctObj, fills the combo boxes, unit lists and pipe grid, and then sets read-only and
' selection state while LoadFlag is True. Transfer_Tank_Data works the other way: it copies common
' data, tank fields, transient data, per-pipe grid rows, the custom-name check and the design
' alerts back into FormJctObj. The tab handlers refresh the tab icons and move the shared
' height-units combo between frames. Option Compare Text makes the string comparisons in this
' file, such as = "None", ignore case.
Option Compare Text

Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraEditors


Partial Friend Class Tank_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iCommonJunctionTransientform

    Public WithEvents LST_Undefined As CodeBase.AFTListBox
    Public WithEvents LST_DesignAlerts As CodeBase.AFTCheckedListBox
    Public WithEvents TAB_Optional As CodeBase.AFTTabPage
    Public WithEvents TXT_DesignFactorJct As System.Windows.Forms.TextBox
    Public WithEvents TAB_Transient As AFTTabPage

    ''' <summary>
    ''' The values 2, 1 and 0 are what Transfer_Tank_Data later stores in KnownParametersInitially
    ''' through SelectedValue. BindStart and BindEnd bracket the additions, and the initial
    ''' selection is found through AFTListGetIndex(0).
    ''' </summary>
    Private Sub LoadInitiallyKnownParametersComboBox()
        With CMB_Known_Initially
            .BindStart()
            .AFTListAdd("Liquid Surface Level", "Liquid Surface Level", 2)
            .AFTListAdd("Surface Pressure", "Surface Pressure", 1)
            .AFTListAdd("Both Parameters", "Both Parameters", 0)
            .BindEnd()
            .SelectedItem = .AFTList.Item(.AFTListGetIndex(0))
        End With
    End Sub
    ''' <summary>
    ''' Fills every unit combo on the form and then sets up the volume grid headers, so it must run
    ''' before Load_TankData puts saved unit names into these combos.
    ''' </summary>
    Private Sub LoadUnits()
        Load_Length_Units(CMB_LiquidElevationUnits)
        Load_Length_Units(CMB_DepthUnits)
        Load_Length_Units(CMB_PipeDepthUnits)
        Load_Density_Units(CMB_LiquidDensityUnits)
        Load_Pressure_Units(CMB_SurfacePressureUnits)
        Load_Temperature_Units(CMB_LiquidTemperatureUnits)
        Load_Length_Units(CMB_TankBottomUnits)
        Load_Length_Units(CMB_TankHeightUnits)
        Load_Volume_Units(CMB_TankVolumeUnits)
        Load_Area_Units(CMB_TankAreaUnits)
        Load_Pressure_Units(CMB_MaxPressureUnits)
        Load_Pressure_Units(CMB_MinPressureUnits)

        LoadVolumeGridHeaders()
    End Sub
    Private Sub New_JctLoad()

        Dim CancelFlag As Integer
        Dim RowStatus As Integer

        ' In EXE_Mode any runtime error is skipped and execution goes on with the next statement,
        ' so one failing step does not stop the rest of the load.
        If (EXE_Mode = True) Then
            On Error Resume Next
        End If

        ' Does nothing until the form is shown, so all the control setup below assumes the
        ' controls exist.
        If isShown = False Then
            Exit Sub
        End If

        BTN_Cancel.Enabled = True
        ' LoadFlag stays True until just before the closing F2 call, and ToggleHighlightTwice
        ' checks it so it does not toggle highlighting partway through loading.
        LoadFlag = True

        Popup = 0

        'Update the Junction List
        If (CurrentJctIndex = 0) Then
            ' Index 0 is the global-edit and custom-review slot rather than a real junction, so
            ' there is no single junction number to show and jumping is disabled.
            SetGlblEdt()

            If (FormUsage = specwinUsageEnum.specwinUsageCustomJctReview) Then
                ' In custom junction review, the whole slot-0 object is copied; the inline comment
                ' marks argument 1 as design data.
                FormJctObj.CopyMeFrom(JctObj(0), 1)   'copy as design data
            Else
                FormJctObj.IconIndex = JctObj(0).IconIndex
                FormJctObj.IconRotation = JctObj(0).IconRotation

                If (FormUsage = specwinUsageEnum.specwinUsageGlobalEdit) Then
                    'this is the case of multiple junctions being edited and when the global is still 0
                    'keep a copy of the original pipe data so we can see which if any pipes were added to the tank
                    'a tank object can have pipes in it's pipe information, but it is not required. There is no way to add a pipe to a Tank again
                    'if it has a connected pipe. The Tank Specification
                    JctObj(0).AddPipe(0, 0, False, False) 'first add one non existent pipe to the global object so we keep it's original # of pipes
                    FormJctObj.AddPipe(0, 0, False, False) 'this function will act like a array redim preserve type of action
                End If
            End If

            If (FormUsage = specwinUsageEnum.specwinUsageGlobalEdit) Then
                ' In global edit, this copy runs after the placeholder pipe has been added to both
                ' objects, so the form's copy starts from the padded pipe list.
                FormJctObj.CopyMeFrom(JctObj(0), 1) 'Business Object Assignment from one business object to Another
            End If
        Else
            ' SetConnectedPipes is called on the source junction before the copy, so whatever it
            ' updates is carried into FormJctObj.
            RowStatus = JctObj(CurrentJctIndex).SetConnectedPipes(True, False)

            FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)

            TXT_JctNumber.Text = ToSTR(FormJctObj.Number)
            FormJctObj.JctIndex = CurrentJctIndex


            ' The parent index is stored negated; for example, junction index 5 is stored as -5.
            FormJctObj.SpecificJunctionType.ParentJctIndex = -CurrentJctIndex
        End If


        ' There are seven columns: pipe, direction, type, r/D, K into the pipe, K out of the pipe,
        ' and depth/elevation. Column 6 is the one Transfer_Tank_Data reads into PipeDepthElev.
        GRD_PipeData.Cols = 7
        LoadInitiallyKnownParametersComboBox()
        LoadUnits()

        LoadCustomData(CMB_CustomList, 2)
        LoadJctsIntoCombo(CMB_SameAs, 2, False, FormJctObj.Number, False, False, True, False)

        'if we are filling from a parent scenario, add the parent data jct to the cmb_sameas combo box
        CancelFlag = ComponentData.ScenarioMgr.FindParentArrayIndex(1, JctObj(CurrentJctIndex).Number)
        ' CancelFlag is reused here to hold the parent array index. A positive value puts a
        ' "Parent Junction Data" entry at the top of SameAs with that index as its value, and
        ' nothing is left selected.
        If (CancelFlag > 0) Then
            CMB_SameAs.AFTListInsert(0, "Parent Junction Data", CancelFlag)
            CMB_SameAs.SelectedIndex = -1
        End If

        FillGrid = True

        Load_TankData()

        ' Data review and custom review are always read-only, as is any junction in a read-only
        ' active scenario. Only in the editable path can NormalNoJump turn off the jump button.
        If (FormUsage = specwinUsageEnum.specwinUsageDataReview) Or (FormUsage = specwinUsageEnum.specwinUsageCustomJctReview) Then
            SetupReadOnly()
        Else
            If (ComponentData.ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0) Then

                SetupReadOnly()
            Else
                If (FormUsage = specwinUsageEnum.specwinUsageNormalNoJump) Then
                    BTN_Jump.Enabled = False
                End If
            End If
        End If

        ' Row 1 is selected when there are pipes and header row 0 when there are none. The
        ' SelChange handler is then called directly so the controls that depend on the selection
        ' refresh as if the user had clicked.
        GRD_PipeData.Col = 1

        If FormJctObj.NumberOfPipes > 0 Then
            GRD_PipeData.Row = 1
        Else
            GRD_PipeData.Row = 0
        End If

        ' When VariableProperties is 0 there is no density to update with temperature, so the
        ' checkbox is hidden.
        If ComponentData.SystemData.VariableProperties = 0 Then
            CHK_UpdateDensity.Visible = False
        End If

        GRD_PipeData_SelChange(GRD_PipeData, New System.EventArgs())

        LoadFlag = False

        CloseFormFlag = False
        HighlightOn = CheckHighlight()

        ' A synthetic F2 keypress is sent to the key handler once loading is finished, just after
        ' HighlightOn is refreshed from CheckHighlight.
        TankForm_KeyDown(Me, New KeyEventArgs(Keys.F2))

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' The SameAs selection is cleared again at the end because the load steps above may have
        ' set it.
        CMB_SameAs.SelectedIndex = -1

    End Sub
    ''' <summary>
    ''' Clears the selection whenever the list has items, so no row stays selected and the list
    ''' works only as a display.
    ''' </summary>
    Private Sub LST_Undefined_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        With LST_Undefined
            If .AFTList.Count > 0 Then
                .SelectedIndex = -1
            End If
        End With

    End Sub
    ''' <summary>
    ''' Returns a loss coefficient for a rounded inlet from its r/D ratio. The points come from a
    ''' piecewise table: (0, 0.5), (0.02, 0.28), (0.04, 0.24), (0.06, 0.15), (0.1, 0.09) and (0.15,
    ''' 0.04), with a flat 0.04 from 0.15 up to 0.5. For linear interpolation, r/D 0.03 falls in the
    ''' 0.02–0.04 bracket and gives 0.26. A value outside 0–0.5 shows a warning and returns 0.
    ''' </summary>
    Private Function RoundLoss(R_D As Single) As Single

        Dim Message As String
        If (R_D < 0 OrElse R_D > 0.5) Then
            Message = "r/D ratios below 0 or above 0.5 are not physically possible. Please select an r/D ratio between 0 and 0.5."
            ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me, HelpSource.HelpEnum.HelpAlertMessages, MessageBoxDefaultButton.Button1, Nothing, 0)
            RoundLoss = 0
        ElseIf (R_D = 0) Then
            RoundLoss = 0.5
        ElseIf (R_D <= 0.02) Then
            RoundLoss = Interpolate_Y(R_D, 0, 0.02, 0.5, 0.28)
        ElseIf (R_D <= 0.04) Then
            RoundLoss = Interpolate_Y(R_D, 0.02, 0.04, 0.28, 0.24)
        ElseIf (R_D <= 0.06) Then
            RoundLoss = Interpolate_Y(R_D, 0.04, 0.06, 0.24, 0.15)
        ElseIf (R_D <= 0.1) Then
            RoundLoss = Interpolate_Y(R_D, 0.06, 0.1, 0.15, 0.09)
        ElseIf (R_D <= 0.15) Then
            RoundLoss = Interpolate_Y(R_D, 0.1, 0.15, 0.09, 0.04)
        Else
            RoundLoss = 0.04
        End If

        Exit Function


    End Function


    ''' <summary>
    ''' Used in global edit, where many junctions are edited together. The number field is blanked
    ''' and disabled, and jumping is turned off.
    ''' </summary>
    Private Sub SetGlblEdt()
        TXT_JctNumber.Text = ""
        TXT_JctNumber.Enabled = False
        LBL_JctNumber.Enabled = False

        BTN_Jump.Enabled = False


    End Sub


    ''' <summary>
    ''' Sets alignment, headers and sizes for GRD_PipeData. NRows only decides scrolling: more than
    ''' 4 rows adds a vertical scrollbar.
    ''' </summary>
    Private Sub SizeGrid(ByVal NRows As Integer)

        Dim i As Integer

        With GRD_PipeData
            For i = 0 To .Cols - 1
                .FixedAlignment(i) = AlignmentSettings.flexAlignCenterBottom
                If i >= .FixedCols Then
                    .ColAlignment(i) = AlignmentSettings.flexAlignCenterBottom
                End If
                ' The pipe and direction columns (0 and 1) come from the connections and cannot be
                ' edited.
                If (i < 2) Then .ColumnCollection(i).AllowEditing = False
            Next i


            ' A pipe cell that is empty or "0" marks the placeholder row with no real pipe, so the
            ' row is hidden. Transfer_Tank_Data uses the same test to skip the loss data.
            If String.IsNullOrEmpty(.TextMatrix(1, 0)) Or .TextMatrix(1, 0) = "0" Then
                .RowHidden(1) = True
            Else
                .RowHidden(1) = False
            End If

            .TextMatrix(0, 0) = "Pipe"
            .TextMatrix(0, 1) = "Dir."
            .TextMatrix(0, 2) = "Type."
            .TextMatrix(0, 3) = "r/D"

            .TextMatrix(0, 4) = "K - Flow" & vbCrLf & "into pipe"
            .TextMatrix(0, 5) = "K - Flow" & vbCrLf & "out of pipe"



            ' Headers for columns 0–5 are set above, and SetGridDepthHeader handles the remaining
            ' depth column header.
            SetGridDepthHeader()

            .AutoSizeCols(0, 0, GRD_PipeData.Rows - 1, GRD_PipeData.Cols - 1, 0, C1.Win.C1FlexGrid.AutoSizeFlags.None)
            .AutoSizeRows(0, 0, GRD_PipeData.Rows - 1, GRD_PipeData.Cols - 1, 0, C1.Win.C1FlexGrid.AutoSizeFlags.None)


            ' The type column width is set after auto-sizing, so this fixed 80 replaces the
            ' auto-sized width.
            .ColWidth(2) = 80


            If (NRows > 4) Then
                .ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            Else
                .ScrollBars = System.Windows.Forms.ScrollBars.None
            End If
        End With

    End Sub
    ''' <summary>
    ''' Sends F2 to the key handler twice. If F2 toggles highlighting, the pair leaves it in its
    ''' prior state while re-applying it. It is skipped while LoadFlag is set.
    ''' </summary>
    Private Sub ToggleHighlightTwice()
        If LoadFlag = False Then
            TankForm_KeyDown(Me, New KeyEventArgs(Keys.F2))
            TankForm_KeyDown(Me, New KeyEventArgs(Keys.F2))
        End If
    End Sub

    ''' <summary>
    ''' Copies the controls into FormJctObj.JTank. An empty text box gives a value of 0 with units
    ''' "None", and ChangeTag is passed only to XferCommonJctData.
    ''' </summary>
    Private Sub Transfer_Tank_Data(ByVal ChangeTag As Boolean)

        If (EXE_Mode = True) Then
            On Error Resume Next
        End If

        Dim i As Integer
        Dim RetrieveError As datasourceEnum

        Dim TmpString As String
        Dim ScenarioDataString As String

        'Common Data
        XferCommonJctData(Me, ChangeTag)

        With FormJctObj.JTank

            If Not String.IsNullOrEmpty(TXT_LiquidElevation.Text) Then
                .LiquidElevation = CSingle(TXT_LiquidElevation.Text, False, False)
                .LiquidElevationUnits = CMB_LiquidElevationUnits.Text
            Else
                .LiquidElevation = 0
                .LiquidElevationUnits = "None"
            End If

            If Not String.IsNullOrEmpty(TXT_SurfacePressure.Text) Then
                .SurfacePressure = CSingle(TXT_SurfacePressure.Text, False, False)
                .SurfacePressureUnits = CMB_SurfacePressureUnits.Text
            Else
                .SurfacePressure = 0
                .SurfacePressureUnits = "None"
            End If

            If Not String.IsNullOrEmpty(TXT_LiquidTemperature.Text) Then
                .Temperature = CSingle(TXT_LiquidTemperature.Text, False, False)
                .TemperatureUnits = CMB_LiquidTemperatureUnits.Text
            Else
                .Temperature = 0
                .TemperatureUnits = "None"
            End If

            ' Density is kept only when variable properties are on and constant density is off.
            ' Otherwise it is stored as 0 with units "None", even if the box has text.
            If Not String.IsNullOrEmpty(TXT_LiquidDensity.Text) And ComponentData.SystemData.VariableProperties >= 1 And ComponentData.SystemData.ConstantDensity = 0 Then
                .Density = CSingle(TXT_LiquidDensity.Text, False, False)
                .DensityUnits = CMB_LiquidDensityUnits.Text
            Else
                .Density = 0
                .DensityUnits = "None"
            End If

            .DepthUnits = CMB_DepthUnits.Text

            ' UsePipeElevation is 0 for the depth option and -1 otherwise. BalanceEnergy follows
            ' the same -1/0 convention for checked and unchecked.
            If OPT_DepthType_Depth.Checked = True Then
                .UsePipeElevation = 0
            Else
                .UsePipeElevation = -1
            End If

            If CHK_BalanceReservoirEnergy.CheckState = CheckState.Checked Then
                .BalanceEnergy = -1
            Else
                .BalanceEnergy = 0
            End If

            If CHK_UpdateDensity.CheckState = CheckState.Checked Then
                .UpdateDensityWithTemperature = True
            Else
                .UpdateDensityWithTemperature = False
            End If

            ' Reservoir-model and geometry fields are written only when XTS is enabled or the app
            ' number is 9. Otherwise JTank keeps the values copied in during load.
            If GlobalDeclarations.XTSEnabled Or GetAppNumber("") = 9 Then
                ' If none of the three model options is checked, TankType keeps its previous
                ' value.
                If OPT_ReservoirModel_InfiniteReservoir.Checked = True Then
                    .TankType = 0
                ElseIf OPT_ReservoirModel_FiniteOpen.Checked = True Then
                    .TankType = 1
                ElseIf OPT_ReservoirModel_FiniteClosed.Checked = True Then
                    .TankType = 2
                End If

                If OPT_LiquidSurfaceType_Absolute.Checked = True Then
                    .LiquidSurfaceType = 0
                ElseIf OPT_LiquidSurfaceType_HeightFromBottom.Checked = True Then
                    .LiquidSurfaceType = 1
                End If

                If OPT_TankArea_Constant.Checked = True Then
                    .UseTankVolumeData = 0
                ElseIf OPT_TankArea_Variable.Checked = True Then
                    .UseTankVolumeData = 1
                End If

                .KnownParametersInitially = CType(CMB_Known_Initially.SelectedValue, Integer)

                If Not String.IsNullOrEmpty(TXT_TankBottom.Text) Then
                    .TankElevationBottom = CSingle(TXT_TankBottom.Text, False, False)
                    .TankElevationBottomUnits = CMB_TankBottomUnits.Text
                Else
                    .TankElevationBottom = 0
                    .TankElevationBottomUnits = "None"
                End If

                If Not String.IsNullOrEmpty(TXT_TankHeight.Text) Then
                    .TankHeightUnits = CMB_TankHeightUnits.Text
                    .TankHeight = CSingle(TXT_TankHeight.Text, False, False)
                Else
                    .TankHeight = 0
                    .TankHeightUnits = "None"
                End If


                'we have to hold off on the transfer to tank data, we need to know if the tank geometry is constant x-section or variable
                'do this after the OPT button has been set
                If .UseTankVolumeData = 0 Then
                    If Not String.IsNullOrEmpty(TXT_TankArea.Text) Then
                        .TankAreaUnits = CMB_TankAreaUnits.Text
                        .TankArea = CSingle(TXT_TankArea.Text, False, False)
                    Else
                        .TankArea = 0
                        .TankAreaUnits = "None"
                    End If
                Else
                    ' In variable-area mode, the table is read from GRD_TankVolume, and TankHeight
                    ' is replaced by the table's largest X value. For heights 0, 5 and 12 it
                    ' becomes 12, overriding the text box value set above.
                    .TankVolumeData.TransferDataFromGrid(GRD_TankVolume, 1, 1, 1, 0)
                    If .TankVolumeData.NumDataPoints > 0 Then
                        .TankAreaUnits = CMB_TankVolumeUnits.Text
                        .TankVolumeData.YUnits(1) = .TankAreaUnits

                        .TankHeightUnits = CMB_TankHeightUnits.Text
                        .TankVolumeData.XUnits = .TankHeightUnits
                        .TankHeight = CType(.TankVolumeData.GetMaxXValue, Single)
                        .TankHeightUnits = CMB_TankHeightUnits.Text
                    Else
                        ' With no table points, both area and height units become "None".
                        .TankAreaUnits = "None"
                        .TankHeightUnits = "None"
                    End If
                End If

                ' The pressure-limit units are reset first, so they carry real units only for a
                ' closed tank whose limit is checked and filled in.
                .PressureMaxUnits = "None"
                .PressureMinUnits = "None"
                ' The polytropic constant applies only to the closed tank (type 2), where a
                ' non-positive entry is stored as 0. Every other tank type is given 1.
                If .TankType = 2 Then
                    'Polytropic Constant n,
                    If CSingle(TXT_Polytropic.Text, False, False) > 0 Then
                        .PolytropicConstant = CSingle(TXT_Polytropic.Text, False, False)
                    Else
                        .PolytropicConstant = 0
                    End If

                    'Maximum and Minimum pressure limits
                    If CHK_MaxPressure.CheckState = CheckState.Checked And Not String.IsNullOrEmpty(TXT_MaxPressure.Text) Then
                        .PressureMax = CSingle(TXT_MaxPressure.Text, False, False)
                        .PressureMaxUnits = CMB_MaxPressureUnits.Text
                    End If

                    If CHK_MinPressure.CheckState = CheckState.Checked And Not String.IsNullOrEmpty(TXT_MinPressure.Text) Then
                        .PressureMin = CSingle(TXT_MinPressure.Text, False, False)
                        .PressureMinUnits = CMB_MinPressureUnits.Text
                    End If
                Else
                    .PolytropicConstant = 1
                End If

            End If
        End With

        ' Transient data is moved after the tank fields above have been written.
        Call TransferTransientData()

        ' Selecting row 1, column 0 makes GRD_PipeData.Text read the first pipe cell. An empty or
        ' "0" cell is the placeholder row, so the per-pipe loops are skipped.
        GRD_PipeData.Col = 0
        GRD_PipeData.Row = 1

        If String.IsNullOrEmpty(GRD_PipeData.Text) Or GRD_PipeData.Text = "0" Then
            GoTo Transfer_Over 'if pipe data field was vacant (and loss flag 0), loss model will not work
        End If

        With FormJctObj.JTank
            'Pipe - Tank connections Data
            For i = 1 To GRD_PipeData.Rows - 1
                ' The array index is the grid row, starting at 1. Columns 3–6 are read below as
                ' r/D, K in, K out and depth/elevation.
                .LossType(i) = GetLossTypeForRow(i)
            Next i

            For i = 1 To GRD_PipeData.Rows - 1
                .K_In(i) = CSingle(GRD_PipeData.TextMatrix(i, 4), False, False)
            Next i

            For i = 1 To GRD_PipeData.Rows - 1
                .K_Out(i) = CSingle(GRD_PipeData.TextMatrix(i, 5), False, False)
            Next i

            For i = 1 To GRD_PipeData.Rows - 1
                .R_D(i) = CSingle(GRD_PipeData.TextMatrix(i, 3), False, False)
            Next i

            For i = 1 To GRD_PipeData.Rows - 1
                .PipeDepthElev(i) = CSingle(GRD_PipeData.TextMatrix(i, 6), False, False)
            Next i

        End With

' For a junction linked to a custom name, the scenario data is built against OriginalCustomData.
' If AreAllFieldsNull finds a non-null field, the link is dropped by setting CustomName to "None".
' Outside custom-junction edit, non-custom fields are removed first so only custom fields count.
Transfer_Over:
        If Not EmptyString(FormJctObj.CustomName) Then
            TmpString = FormJctObj.JTank.BuildJctTypeData(True)

            ScenarioDataString = FormJctObj.JTank.BuildJctTypeScenarioData(3, 2, TmpString, 0, 2, OriginalCustomData, 0, 0, RetrieveError, "", -1, 0, 0, 0)
            If (FormUsage <> specwinUsageEnum.specwinUsageCustomJctEdit) Then
                ScenarioDataString = FormJctObj.JTank.RemoveNonCustomData(ScenarioDataString)
            End If
            If Not AreAllFieldsNull(ScenarioDataString, 0) Then
                FormJctObj.CustomName = "None"
            End If
        End If

        With FormJctObj
            ' Alerts are rebuilt from scratch, so unchecking an item removes that alert.
            .ClearAllDesignAlerts()
            For Each item As AFTListItem In LST_DesignAlerts.CheckedItems
                .AddDesignAlert(item.Value, 2, ComponentData.objtypesEnum.objtypeJct)
            Next
        End With

    End Sub
    ''' <summary>
    ''' Shows image 3 on the design-alerts tab when any alert is checked, and no image (-1)
    ''' otherwise.
    ''' </summary>
    Private Sub CheckDesignAlertsOnTab()
        With TAB_DesignAlerts
            .Text = TAB_DesignAlerts.Text.Trim
            If LST_DesignAlerts.CheckedItems.Count > 0 Then
                .ImageIndex = 3
            Else
                .ImageIndex = -1
            End If
        End With

    End Sub


    Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TAB_Specs.SelectedPageChanged

        DisableTabs(TAB_Specs)
        ' While the spec window is still opening, this only pumps messages and returns.
        If GlobalDeclarations.FORMWorkspace.OpeningSpecWindow = True Then
            Application.DoEvents()
            Exit Sub
        End If
        ' Selecting the last tab refreshes the status list.
        If TAB_Specs.SelectedIndex = CInt(TAB_Specs.TabPages.Count - 1) Then
            UpdateStatusList()
        End If
        ' On the transient tab, finite reservoirs get transient model index 0 and infinite ones
        ' get index 1.
        If TAB_Specs.SelectedTab.TabIndex = TAB_Transient.TabIndex Then
            If Not OPT_ReservoirModel_InfiniteReservoir.Checked Then
                CMB_TransientModel.SelectedIndex = 0
            Else
                CMB_TransientModel.SelectedIndex = 1
            End If
        End If
        ' One height-units combo is shared between two frames. Controls.Add re-parents it to the
        ' frame on the selected tab, at that frame's position.
        If (OPT_TankArea_Variable.Checked = True) Then
            If TAB_Specs.SelectedTab.TabIndex = TAB_ReservoirModel.TabIndex Then
                FRM_TankHeight.Controls.Add(CMB_TankHeightUnits)
                CMB_TankHeightUnits.Location = New System.Drawing.Point(68, 3)
            ElseIf TAB_Specs.SelectedTab.TabIndex = TAB_PipeDepthAndLossCoefficiencts.TabIndex Then
                FRM_TankGeometry.Controls.Add(CMB_TankHeightUnits)
                CMB_TankHeightUnits.Location = New System.Drawing.Point(156, 16)
            End If
        End If

        CheckTransientOnTab()
        CheckOptionalDataOnTab()
        CheckDesignAlertsOnTab()
        CheckNotesOnTab(cTab_Specs, cTXT_Notes.Text)
    End Sub
    ''' <summary>
    ''' Image 4 marks the optional tab whenever the design factor text is not exactly "1", so "1.0"
    ''' also counts as changed.
    ''' </summary>
    Private Sub CheckOptionalDataOnTab()
        With TAB_Optional
            .Text = TAB_Optional.Text.Trim
            If TXT_DesignFactorJct.Text <> "1" Then
                .ImageIndex = 4
            Else
                .ImageIndex = -1
            End If
        End With
    End Sub
    Private Sub TXT_Density_KeyDown(ByRef KeyCode As Integer, ByRef Shift As Integer)

        ' And binds tighter than Or. The warning therefore fires for any key when
        ' VariableProperties is 0, but only for Delete or Insert when ConstantDensity is set.
        ' Setting the ByRef KeyCode to 0 cancels the key.
        If ComponentData.SystemData.VariableProperties = 0 Or ComponentData.SystemData.ConstantDensity = True And (KeyCode = Keys.Delete Or KeyCode = Keys.Insert) Then
            Dim Defin As String
            Dim Message As String
            Defin = "Variable Fluids"
            Message = "Cannot change density because the current model is for a constant density. " _
            & "Variable density can be selected on the " & Defin & " panel in Analysis Setup."
            ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me, HelpSource.HelpEnum.HelpAlertMessages, MessageBoxDefaultButton.Button1, Nothing, 0)
            KeyCode = 0
        End If

    End Sub

    Private Sub TXT_Density_KeyPress(ByRef KeyAscii As Integer)
        ' Blocks every keystroke in either constant-density case by zeroing the ByRef KeyAscii
        ' after the warning.
        If (ComponentData.SystemData.VariableProperties = 0) Or (ComponentData.SystemData.ConstantDensity = True) Then
            Dim Defin As String
            Dim Message As String
            Defin = "Variable Fluids"
            Message = "Cannot change density because the current model is for a constant density. " _
            & "Variable density can be selected on the " & Defin & " panel in Analysis Setup."
            ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me, HelpSource.HelpEnum.HelpAlertMessages, MessageBoxDefaultButton.Button1, Nothing, 0)
            KeyAscii = 0
        End If
    End Sub

End Class
