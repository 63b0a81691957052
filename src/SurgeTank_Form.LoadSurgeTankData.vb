' Copies a surge tank junction's stored settings from FormJctObj and its JSurgeTank data into this
' form's grids, option buttons, unit combos and text boxes, and keeps the tab icons in step.
' Load_SurgeTankData sizes the pipe grid first. It then fills the tank, valve, restrictor,
' connector pipe, area, reference height, dipping tube, transient and event controls, then the
' pipe loss rows. It finishes with LoadCommonJctData and the tab checks. UpdateStatusList runs in
' the other direction: it calls Transfer_SurgeTank_Data(False) to push the form's values into
' FormJctObj, and only then asks FormJctObj to list its status in LST_Undefined.
Option Compare Text

#Region "Imports"

Imports System.Windows.Forms.DataVisualization.Charting
Imports C1.Win.C1FlexGrid.Classic

#End Region

Partial Friend Class SurgeTank_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm
    Implements Junction_Mod.iCommonJunctionTransientform

#Region "Data Loading"
    Private Sub Load_SurgeTankData()
        ' In EXE_Mode a failing statement is skipped and loading carries on with the next one, so
        ' a bad stored value leaves only its own control unfilled; in other modes errors are
        ' raised normally.
        If EXE_Mode Then On Error Resume Next

        Call SetupJctName(Me)
        Dim RC As Integer 'Current Row
        Dim PN As Integer 'Pipe Number
        Dim EX As Boolean 'Flag for handling existing data
        Dim DE As Boolean 'Flag for the elevation change units
        Dim LI As Integer 'List Index
        Dim CI As Integer 'Unit Loop Counter
        Dim NR As Integer

        'Add Rows for # of Pipes
        If GRD_PipeData.Rows > 1 Then NR = GRD_PipeData.Rows - 1
        ' When FillGrid is False the pipe grid keeps its current rows, and NR stays at its
        ' existing data row count for SizeGrid at the end. When FillGrid is True the grid is cut
        ' back to the header row and rebuilt: a junction with 3 pipes gets 4 rows, and one with no
        ' pipes still gets 2 rows.
        If FillGrid = True Then
            GRD_PipeData.Rows = 1
            If CurrentJctIndex > 0 Then
                NR = FormJctObj.NumberOfPipes
                If NR >= 1 Then
                    GRD_PipeData.Rows = NR + 1
                Else
                    GRD_PipeData.Rows = 2
                End If
            Else
                ' A CurrentJctIndex of 0 gets a single data row, which is later filled with the
                ' "All" placeholder.
                NR = 1
                GRD_PipeData.Rows = NR + 1
            End If
        End If

        'Handle a possible custom combo setting
        OriginalCustomData = ""
        ' OriginalCustomData stays empty unless a custom name is set, in which case it holds the
        ' BuildJctTypeData(True) text taken right after the custom combo is set up.
        If EmptyString(FormJctObj.CustomName) = False Then
            Call SetCustomCombo(Me)
            OriginalCustomData = FormJctObj.JSurgeTank.BuildJctTypeData(True)
        End If

        With FormJctObj.JSurgeTank
            'Load the delta elevation and valve check value
            If UnitsExist(.ElevationDeltaUnits) = False Then .ElevationDeltaUnits = FormJctObj.ElevationUnits
            EX = Change_ComboBox_ListIndex(CMB_ElevDeltaUnits, .ElevationDeltaUnits, False, False, False)
            FRM_CheckValve.AFTCheckBox.CheckState = System.Windows.Forms.CheckState.Checked 'Always checked
            'Load the delta pressure
            ClearOptions(FRM_DeltaPressureType)
            ' The delta pressure frame was cleared just above, so a DeltaPressureType other than 0
            ' or 1 leaves neither option selected.
            Select Case .DeltaPressureType
                Case 0
                    OPT_DeltaPressureType_Head.Checked = True
                Case 1
                    OPT_DeltaPressureType_Pressure.Checked = True
            End Select
            SetCheckBox(FRM_CheckValve.AFTCheckBox, .OneWaySurgeTank)
            'Load the check value Cv
            If .CheckValveCv > 0! Then
                OPT_ChkValveLossType_Cv.Checked = True
                TXT_CheckValveCv.Text = .CheckValveCv
            Else
                OPT_ChkValveLossType_None.Checked = True
                TXT_CheckValveCv.Text = ""
            End If
            ' EX is True only when the stored units were found in the combo, and the value is
            ' written only then, so a number never appears next to the wrong units.
            EX = Change_ComboBox_ListIndex(CMB_DeltaPressureUnits, .DeltaPressureUnits, False, False, False)
            If EX = True Then TXT_DeltaPressure.Text = .DeltaPressure

            ' Load the Initial check valve state
            Select Case .InitialCheckValveState
                Case 0
                    OPT_InitialCheckValveState_Open.Checked = True
                Case 1
                    OPT_InitialCheckValveState_Closed.Checked = True
            End Select

            'Tank Heights
            EX = Change_ComboBox_ListIndex(CMB_TankHeightUnits, .TankHeightUnits, False, False, False)
            ' Tank height is shown only if it is positive and its units were found; otherwise the
            ' box keeps whatever text it already had.
            If EX = True And .TankHeight > 0! Then
                TXT_TankHeight.Text = .TankHeight
            End If
            EX = Change_ComboBox_ListIndex(CMB_SurfacePressureUnits, .SurfacePressureUnits, False, False, False)
            If EX = True Then
                TXT_SurfacePressure.Text = .SurfacePressure
            Else
                ' If the stored surface pressure units are not in the combo, the gage form of
                ' preferred unit 6 is chosen instead and the pressure is shown as 0.
                EX = Change_ComboBox_ListIndex(CMB_SurfacePressureUnits, GetGagePressureUnits(ParameterData.PreferredUnits(6)), False, False, False)
                If EX = True Then TXT_SurfacePressure.Text = "0"
            End If

            'Load the flow restrictor data
            If .FlowRestrictor = False Then Call FRM_FlowRestrictor_CheckedChanged()
            ' When the restrictor is off, the frame's CheckedChanged handler is called directly
            ' before the box is set. The Cd and flow area fields below are then filled only when
            ' the restrictor is on.
            SetCheckBox(FRM_FlowRestrictor.AFTCheckBox, .FlowRestrictor)
            If .FlowRestrictor Then
                ' Cd values of zero or below are left blank, while a friction factor of zero is
                ' still shown below because that test is >= 0.
                If .Cd_In > 0! Then TXT_Cd_In.Text = .Cd_In
                If .Cd_Out > 0! Then TXT_Cd_Out.Text = .Cd_Out
                EX = Change_ComboBox_ListIndex(CMB_FlowAreaUnits, .FlowAreaUnits, False, False, False)
                If EX = True Then TXT_FlowArea.Text = .FlowArea
            End If

            'Load the short pipe data
            If .ConnectorPipe = False Then Call FRM_ShortPipe_CheckedChanged()
            SetCheckBox(FRM_ShortPipe.AFTCheckBox, .ConnectorPipe)
            If .ConnectorPipe Then
                If .FrictionFactor >= 0! Then TXT_FrictionFactor.Text = .FrictionFactor
                EX = Change_ComboBox_ListIndex(CMB_PipeDiameterUnits, .PipeDiameterUnits, False, False, False)
                If EX = True Then TXT_PipeDiameter.Text = .PipeDiameter
                EX = Change_ComboBox_ListIndex(CMB_LengthUnits, .LengthUnits, False, False, False)
                If EX = True Then TXT_Length.Text = .Length
                DE = Change_ComboBox_ListIndex(CMB_ElevChangeUnits, .ElevChangeUnits, False, False, False)
                If DE = True Then TXT_ElevChange.Text = .ElevChange
                ' The elevation change box gets checked when both units are known and the
                ' elevation change, converted to feet, is not near the length in feet. For
                ' example, 5 ft of rise on a 20 ft pipe checks it. When the two are near, the box
                ' keeps its earlier state.
                If DE = True And EX = True Then
                    If NearRealNumbers(CSng(TXT_ElevChange.Text) * Convert_To_Feet(CMB_ElevChangeUnits.Text), CSng(TXT_Length.Text) * Convert_To_Feet(CMB_LengthUnits.Text), 0.99999) = False Then CHK_SpecifyPipeElevChange.CheckState = System.Windows.Forms.CheckState.Checked
                ElseIf DE = True And EX = False Then
                    CHK_SpecifyPipeElevChange.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    CHK_SpecifyPipeElevChange.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
            End If

            'Determine the tank area data
            Select Case .UseTankAccumulatedVolData
                Case 0
                    OPT_TankArea_Constant.Checked = True
                    EX = Change_ComboBox_ListIndex(CMB_TankAreaUnits, .TankAreaUnits, False, False, False)
                    If EX = True Then TXT_TankArea.Text = .TankArea
                Case 1
                    OPT_TankArea_Variable.Checked = True
                    ' The variable area case matches TankAreaUnits against the volume units combo.
                    ' The accumulated volume table is written into GRD_SurgeTankVolume only when
                    ' that match succeeds.
                    EX = Change_ComboBox_ListIndex(CMB_TankVolumeUnits, .TankAreaUnits, False, False, False)
                    If EX = True Then .TankAccVolData.LoadDataIntoGrid(GRD_SurgeTankVolume)
            End Select

            ' The box is cleared first so that the unknown liquid height case shows no leftover
            ' value. Values 1 and 2 both load ReferenceLiquidHeight, and any other value selects
            ' unknown.
            TXT_ReferencePressure.Text = ""
            Select Case .UseReferencePressure
                Case 1
                    OPT_LiquidHeightKnown_ZeroFlow.Checked = True
                    EX = Change_ComboBox_ListIndex(CMB_ReferencePressureUnits, .ReferenceLiquidHeightUnits, False, False, False)
                    If EX = True Then TXT_ReferencePressure.Text = .ReferenceLiquidHeight
                Case 2
                    OPT_LiquidHeightKnown_PossibleFlow.Checked = True
                    EX = Change_ComboBox_ListIndex(CMB_ReferencePressureUnits, .ReferenceLiquidHeightUnits, False, False, False)
                    If EX = True Then TXT_ReferencePressure.Text = .ReferenceLiquidHeight
                Case Else
                    OPT_LiquidHeightUnknown.Checked = True
            End Select

            'Load the dipping tube data
            TXT_DippingTubeHeight.Text = ""
            TXT_Polytropic.Text = ""
            ' Any non-zero DippingTubeUsed counts as a dipping tube. When it is zero, the frame's
            ' controls are disabled after both boxes have been blanked.
            SetCheckBox(FRM_DippingTube.AFTCheckBox, .DippingTubeUsed <> 0)
            If .DippingTubeUsed <> 0 Then
                EX = Change_ComboBox_ListIndex(CMB_DippingTubeHeightUnits, .DippingTubeBottomUnits, False, False, False)
                If EX = True Then TXT_DippingTubeHeight.Text = .DippingTubeBottom
                ' The polytropic exponent is shown only if it is positive.
                If .Polytropic > 0! Then TXT_Polytropic.Text = .Polytropic
            Else
                Call EnableControlsInContainer(Me, FRM_DippingTube, False, False, True)
            End If

            Call LoadTransientGridHeaders()
            ' CI 0 fills the first transient grid and CI 1 the second, each from the tank's
            ' indexed JSurgeTank(CI) data. Data points are 1-based and go to grid rows 1 to
            ' NumDataPoints.
            For CI = 0 To 1
                Select Case CI
                    Case 0
                        ResetMaxGridRowsOnDataLoad(GRD_TransientData_FirstTransient, FormJctObj.JSurgeTank(CI).NumDataPoints, 1, True)
                        With FormJctObj.JSurgeTank(CI)
                            For RC = 1 To .NumDataPoints
                                ' X values already in preferred unit 24 are copied as stored.
                                ' Others are multiplied by GetConversionFactor(24, stored units,
                                ' preferred units) and formatted, so the grid always shows the
                                ' preferred time unit.
                                If ParameterData.PreferredUnits(24) = .XUnits Then
                                    GRD_TransientData_FirstTransient.TextMatrix(RC, 1) = .XValue(RC)
                                Else
                                    GRD_TransientData_FirstTransient.TextMatrix(RC, 1) = FormatStandard(.XValue(RC) * GetConversionFactor(24, .XUnits, ParameterData.PreferredUnits(24)), True)
                                End If
                                ' Y values at or below the GetSpecialOutputFlags(0, True)
                                ' threshold are shown as blank cells rather than numbers.
                                If .YValue(RC, 1) > GetSpecialOutputFlags(0, True) Then
                                    GRD_TransientData_FirstTransient.TextMatrix(RC, 2) = .YValue(RC, 1)
                                Else
                                    GRD_TransientData_FirstTransient.TextMatrix(RC, 2) = ""
                                End If
                            Next RC
                        End With
                        With FormJctObj.JSurgeTank
                            ' The repeat flag is read from the tank's RepeatTransient list by the
                            ' same CI, not from the indexed transient object.
                            SetCheckBox(CHK_RepeatTransient_FirstTransient, .RepeatTransient(CI))
                        End With
                    Case 1
                        ResetMaxGridRowsOnDataLoad(GRD_TransientData_SecondTransient, FormJctObj.JSurgeTank(CI).NumDataPoints, 1, True)
                        With FormJctObj.JSurgeTank(CI)
                            For RC = 1 To .NumDataPoints
                                If ParameterData.PreferredUnits(24) = .XUnits Then
                                    GRD_TransientData_SecondTransient.TextMatrix(RC, 1) = .XValue(RC)
                                Else
                                    GRD_TransientData_SecondTransient.TextMatrix(RC, 1) = FormatStandard(.XValue(RC) * GetConversionFactor(24, .XUnits, ParameterData.PreferredUnits(24)), True)
                                End If
                                If .YValue(RC, 1) > GetSpecialOutputFlags(0, True) Then
                                    GRD_TransientData_SecondTransient.TextMatrix(RC, 2) = .YValue(RC, 1)
                                Else
                                    GRD_TransientData_SecondTransient.TextMatrix(RC, 2) = ""
                                End If
                            Next RC
                        End With
                        With FormJctObj.JSurgeTank
                            SetCheckBox(CHK_RepeatTransient_SecondTransient, .RepeatTransient(CI))
                        End With
                End Select
            Next CI

            'Clear the transient options
            ClearOptions(FRM_TransientData)
            ClearOptions(FRM_ApplyTransient)
            ClearOptions(FRM_Event)
            ' The option frames were cleared above, so unrecognized PctDependentValues, special
            ' condition or AbsoluteTime values leave no option selected.
            Select Case .PctDependentValues
                Case 0
                    OPT_AbsoluteTransient_Absolute.Checked = True
                Case 1
                    OPT_AbsoluteTransient_Relative.Checked = True
            End Select
            Select Case .TransientSpecialCondition
                Case 0
                    OPT_ApplyTransient_None.Checked = True
                Case 1
                    OPT_ApplyTransient_Ignore.Checked = True
            End Select
            ' AbsoluteTime picks the transient start mode: 0 time, 1 single event, 2 dual cyclic
            ' and 3 dual sequential events.
            Select Case .AbsoluteTime
                Case 0
                    OPT_StartTransient_Time.Checked = True
                Case 1
                    OPT_StartTransient_Single.Checked = True
                Case 2
                    OPT_StartTransient_DualCyclic.Checked = True
                Case 3
                    OPT_StartTransient_DualSequential.Checked = True
            End Select

            ' The first event controls are loaded only when AbsoluteTime is 1 or more, and the
            ' second only when it is 2 or more, so time based transients leave both event tabs
            ' untouched.
            For CI = 0 To 1
                Select Case CI
                    Case 0
                        If .AbsoluteTime >= 1 Then
                            LoadEventsinCombo(CMB_EventParameter_FirstEvent)
                            ' A negative EventParameter means no event parameter was stored, and
                            ' the rest of that event's controls are skipped.
                            If .EventParameter(CI) >= 0 Then
                                LI = CMB_EventParameter_FirstEvent.AFTListGetIndex(.EventParameter(CI))
                                If LI >= 0 Then CMB_EventParameter_FirstEvent.SelectedIndex = LI
                                ' When the parameter is at list index 0, EventOperator is passed
                                ' as a text ID to the multi condition control kept in the event
                                ' tab's Tag.
                                If LI = 0 Then DirectCast(FRM_EventTab_FirstEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID = CStr(.EventOperator(CI))
                                LI = CMB_EventOperator_FirstEvent.AFTListGetIndex(.EventOperator(CI))
                                ' For any parameter other than 8, 9 or 10, an operator of 2 or an
                                ' operator not found in the list clears the operator combo and
                                ' shows the undefined icon next to the value box. Otherwise a
                                ' found operator is selected.
                                If .EventParameter(CI) <> 8 And .EventParameter(CI) <> 10 And .EventParameter(CI) <> 9 And (.EventOperator(CI) = 2 Or LI = -1) Then
                                    CMB_EventOperator_FirstEvent.ResetText()
                                    CMB_EventOperator_FirstEvent.SelectedIndex = -1
                                    Call ShowControlUndefinedIcon(TXT_EventValue_FirstEvent, System.Windows.Forms.ArrowDirection.Right, Nothing, "")
                                ElseIf LI >= 0 Then
                                    CMB_EventOperator_FirstEvent.SelectedIndex = LI
                                End If
                                ' The event value is written only when its units were found,
                                ' matching how unit-bound values are handled above.
                                If Change_ComboBox_ListIndex(CMB_EventValueUnits_FirstEvent, .EventValueUnits(CI), False, False, False) = True Then TXT_EventValue_FirstEvent.Text = .EventValue(CI)
                                ' Each location and object combo is set only when its stored value
                                ' exists in the list, so a missing entry leaves the combo as
                                ' loaded.
                                LI = CMB_EventFirstLocation_FirstEvent.AFTListGetIndex(.EventFirstLocation(CI))
                                If LI >= 0 Then CMB_EventFirstLocation_FirstEvent.SelectedIndex = LI
                                LI = CMB_EventFirstObject_FirstEvent.AFTListGetIndex(.EventFirstObject(CI))
                                If LI >= 0 Then CMB_EventFirstObject_FirstEvent.SelectedIndex = LI
                                LI = CMB_EventSecondLocation_FirstEvent.AFTListGetIndex(.EventSecondLocation(CI))
                                If LI >= 0 Then CMB_EventSecondLocation_FirstEvent.SelectedIndex = LI
                                LI = CMB_EventSecondObject_FirstEvent.AFTListGetIndex(.EventSecondObject(CI))
                                If LI >= 0 Then CMB_EventSecondObject_FirstEvent.SelectedIndex = LI
                            End If
                        End If
                    Case 1
                        ' The second event follows the same steps as the first, using index 1 and
                        ' its own controls.
                        If .AbsoluteTime >= 2 Then
                            LoadEventsinCombo(CMB_EventParameter_SecondEvent)
                            If .EventParameter(CI) >= 0 Then
                                LI = CMB_EventParameter_SecondEvent.AFTListGetIndex(.EventParameter(CI))
                                If LI >= 0 Then CMB_EventParameter_SecondEvent.SelectedIndex = LI
                                If LI = 0 Then DirectCast(FRM_EventTab_SecondEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID = CStr(.EventOperator(CI))
                                LI = CMB_EventOperator_SecondEvent.AFTListGetIndex(.EventOperator(CI))
                                If .EventParameter(CI) <> 8 And .EventParameter(CI) <> 10 And .EventParameter(CI) <> 9 And (.EventOperator(CI) = 2 Or LI = -1) Then
                                    CMB_EventOperator_SecondEvent.ResetText()
                                    CMB_EventOperator_SecondEvent.SelectedIndex = -1
                                    Call ShowControlUndefinedIcon(TXT_EventValue_SecondEvent, System.Windows.Forms.ArrowDirection.Right, Nothing, "")
                                ElseIf LI >= 0 Then
                                    CMB_EventOperator_SecondEvent.SelectedIndex = LI
                                End If
                                If Change_ComboBox_ListIndex(CMB_EventValueUnits_SecondEvent, .EventValueUnits(CI), False, False, False) = True Then TXT_EventValue_SecondEvent.Text = .EventValue(CI)
                                LI = CMB_EventFirstLocation_SecondEvent.AFTListGetIndex(.EventFirstLocation(CI))
                                If LI >= 0 Then CMB_EventFirstLocation_SecondEvent.SelectedIndex = LI
                                LI = CMB_EventFirstObject_SecondEvent.AFTListGetIndex(.EventFirstObject(CI))
                                If LI >= 0 Then CMB_EventFirstObject_SecondEvent.SelectedIndex = LI
                                LI = CMB_EventSecondLocation_SecondEvent.AFTListGetIndex(.EventSecondLocation(CI))
                                If LI >= 0 Then CMB_EventSecondLocation_SecondEvent.SelectedIndex = LI
                                LI = CMB_EventSecondObject_SecondEvent.AFTListGetIndex(.EventSecondObject(CI))
                                If LI >= 0 Then CMB_EventSecondObject_SecondEvent.SelectedIndex = LI
                            End If
                        End If
                End Select
            Next
        End With

        If FillGrid = True Then
            ' With CurrentJctIndex 0 there are no connected pipes, so the single row shows the
            ' placeholder "All" pipe flowing in with zero losses.
            If CurrentJctIndex = 0 Then
                With GRD_PipeData
                    .TextMatrix(1, 0) = "All"
                    .TextMatrix(1, 1) = "In"
                    .TextMatrix(1, 2) = "0"
                    .TextMatrix(1, 3) = "0"
                End With
            Else
                With GRD_PipeData
                    For RC = 1 To .Rows - 1
                        ' The sign of PipeNumber gives the direction, and RowData and column 0
                        ' hold its absolute value. For example, a PipeNumber(2) of -7 shows pipe 7
                        ' as "Out" in row 2.
                        .RowData(RC) = Math.Abs(FormJctObj.PipeNumber(RC))
                        .TextMatrix(RC, 0) = Math.Abs(FormJctObj.PipeNumber(RC))
                        If FormJctObj.PipeNumber(RC) > 0 Then
                            .TextMatrix(RC, 1) = "In"
                        Else
                            .TextMatrix(RC, 1) = "Out"
                        End If
                        PN = PipeIndexFromTag(FormJctObj.PipeNumber(RC))
                        ' A pipe that PipeIndexFromTag cannot resolve gets zero losses. Otherwise
                        ' K values of zero or below are also shown as "0".
                        If PN = 0 Then
                            .TextMatrix(RC, 2) = "0"
                            .TextMatrix(RC, 3) = "0"
                        Else
                            If FormJctObj.JSurgeTank.K_In(RC) > 0! Then
                                .TextMatrix(RC, 2) = FormJctObj.JSurgeTank.K_In(RC)
                            Else
                                .TextMatrix(RC, 2) = "0"
                            End If
                            If FormJctObj.JSurgeTank.K_Out(RC) > 0! Then
                                .TextMatrix(RC, 3) = FormJctObj.JSurgeTank.K_Out(RC)
                            Else
                                .TextMatrix(RC, 3) = "0"
                            End If
                        End If
                    Next RC
                    .ColAlignment(0) = AlignmentSettings.flexAlignCenterBottom
                End With
            End If
            ' NR is the pipe count, or 1 for the placeholder row; the fallback case of no pipes
            ' still passes 0 even though the grid has one data row.
            SizeGrid(NR)
        End If

        'Load the base junction data
        Call LoadCommonJctData(Me)

        Call CheckTransientOnTab()
        Call CheckOptionalDataOnTab()
        Call AlignCheckboxFrames()
    End Sub

    ''' <summary>
    ''' Shows image 3 on the design alerts tab while any alert in the list is checked, and no image
    ''' otherwise. The tab text is trimmed each time.
    ''' </summary>
    Private Sub CheckDesignAlertsOnTab()
        With TAB_DesignAlerts
            .Text = Trim(TAB_DesignAlerts.Text)
            If LST_DesignAlerts.CheckedItems.Count > 0 Then
                .ImageIndex = 3
            Else
                .ImageIndex = -1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Errors are always ignored here. A selected special condition option at index 1 or above
    ''' shows image 4 with trailing padding. Otherwise the icon is removed and the text is padded on
    ''' both sides.
    ''' </summary>
    Private Sub CheckOptionalDataOnTab()
        On Error Resume Next
        With TAB_Optional
            If GetOption(FRM_SpecialCondition, -1) >= 1 Then
                .ImageIndex = 4
                .Text = Trim(TAB_Optional.Text) & "  "
            Else
                .ImageIndex = -1
                .Text = "  " & Trim(TAB_Optional.Text) & "  "
            End If
        End With
    End Sub
#End Region

#Region "Status Line"
    ''' <summary>
    ''' The transfer must run before the status call so that the undefined item list reflects the
    ''' values currently on the form rather than the stored ones.
    ''' </summary>
    Private Sub UpdateStatusList()
        If EXE_Mode = True Then On Error Resume Next
        Call Transfer_SurgeTank_Data(False) 'update the FormJctObj object
        Call FormJctObj.ShowSpecWindowStatus(LST_Undefined)
    End Sub

#End Region

End Class
