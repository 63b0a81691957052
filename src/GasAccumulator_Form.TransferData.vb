' Copies the gas accumulator dialog's controls into the junction object held by FormJctObj, and
' handles the dialog's layout, unit-list and design-alert events. Transfer_GasAccumulator_Data
' runs the common junction transfer first, then fills each group of accumulator settings. For
' every group, values that the chosen option does not use are reset to 0 or -1 with "None" units,
' so settings from an earlier choice do not linger. Every design-alert handler ends with
' CheckDesignAlertsOnTab, so the tab icon follows the checked items. Option Compare Text makes
' string comparisons in this file, such as the "N/A" tests, case-insensitive.
Option Compare Text

Partial Friend Class GasAccumulator_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm

    ''' <summary>
    ''' Writes every accumulator field from the form into FormJctObj.JGasAccumulator. ChangeTag is
    ''' only passed through to XferCommonJctData. Afterwards, if the junction has a custom name,
    ''' data built from the updated object is checked against OriginalCustomData, and the name is
    ''' reset to "None" when any field is not null.
    ''' </summary>
    Private Sub Transfer_GasAccumulator_Data(ByVal ChangeTag As Boolean)

        ' In EXE_Mode a failed conversion skips only that statement and the transfer carries on,
        ' so the property keeps its previous value. Outside that mode the error propagates to the
        ' caller.
        If EXE_Mode Then On Error Resume Next

        ' Common junction data is transferred before the accumulator-specific fields below.
        XferCommonJctData(Me, ChangeTag)

        With FormJctObj.JGasAccumulator

            ' A blank polytropic entry is stored as -1.
            If Not String.IsNullOrEmpty(TXT_Polytropic.Text) Then .Polytropic = CSingle(TXT_Polytropic.Text, False, False) Else .Polytropic = -1

            ' If none of the three options is checked, GasVolumeType keeps its previous value and
            ' the Select below branches on that.
            If OPT_GasVolume_ActualInitial.Checked Then
                .GasVolumeType = GasAccumulator.steadyStateGasVolumeCalculationType.gasVolumeKnown
            ElseIf OPT_RefIsothermal.Checked Then
                .GasVolumeType = GasAccumulator.steadyStateGasVolumeCalculationType.isothermal
            ElseIf OPT_NonIsothermal.Checked Then
                .GasVolumeType = GasAccumulator.steadyStateGasVolumeCalculationType.nonIsothermal
            End If

            ' Each branch stores only the inputs its volume method reads and zeroes the rest, so
            ' switching methods leaves no stale reference or liquid temperature data behind.
            Select Case .GasVolumeType

                Case GasAccumulator.steadyStateGasVolumeCalculationType.gasVolumeKnown

                    If Not String.IsNullOrEmpty(TXT_InitialGasVolume.Text) Then
                        .InitialVolume = CSingle(TXT_InitialGasVolume.Text, False, False)
                        .InitialVolumeUnits = CMB_InitialGasVolumeUnits.Text
                    Else
                        .InitialVolume = 0
                        .InitialVolumeUnits = "None"
                    End If
                    .GasReferencePressure = 0
                    .GasReferencePressureUnits = "None"
                    .GasReferenceTemperature = 0
                    .GasReferenceTemperatureUnits = "None"
                    .UserSpecifiedLiquidTemperature = False
                    .SteadyStateLiquidTemperature = 0
                    .SteadyStateLiquidTemperatureUnits = "None"

                ' In the isothermal case the reference gas volume is stored in InitialVolume, the
                ' same property the known-volume case uses. The reference temperature is cleared.
                Case GasAccumulator.steadyStateGasVolumeCalculationType.isothermal

                    If Not String.IsNullOrEmpty(TXT_RefGasPressure.Text) Then
                        .GasReferencePressure = CSng(TXT_RefGasPressure.Text)
                        .GasReferencePressureUnits = CMB_RefGasPressureUnits.Text
                    Else
                        .GasReferencePressure = 0
                        .GasReferencePressureUnits = "None"
                    End If
                    If Not String.IsNullOrEmpty(TXT_RefGasVolume.Text) Then
                        .InitialVolume = CSng(TXT_RefGasVolume.Text)
                        .InitialVolumeUnits = CMB_RefGasVolumeUnits.Text
                    Else
                        .InitialVolume = 0
                        .InitialVolumeUnits = "None"
                    End If
                    .GasReferenceTemperature = 0
                    .GasReferenceTemperatureUnits = "None"
                    .UserSpecifiedLiquidTemperature = False
                    .SteadyStateLiquidTemperature = 0
                    .SteadyStateLiquidTemperatureUnits = "None"

                ' The non-isothermal case stores reference pressure, volume and temperature, and
                ' optionally a liquid temperature.
                Case GasAccumulator.steadyStateGasVolumeCalculationType.nonIsothermal

                    If Not String.IsNullOrEmpty(TXT_RefGasPressure.Text) Then
                        .GasReferencePressure = CSng(TXT_RefGasPressure.Text)
                        .GasReferencePressureUnits = CMB_RefGasPressureUnits.Text
                    Else
                        .GasReferencePressure = 0
                        .GasReferencePressureUnits = "None"
                    End If
                    If Not String.IsNullOrEmpty(TXT_RefGasVolume.Text) Then
                        .InitialVolume = CSng(TXT_RefGasVolume.Text)
                        .InitialVolumeUnits = CMB_RefGasVolumeUnits.Text
                    Else
                        .InitialVolume = 0
                        .InitialVolumeUnits = "None"
                    End If
                    If Not String.IsNullOrEmpty(TXT_RefGasTemperature.Text) Then
                        .GasReferenceTemperature = CSng(TXT_RefGasTemperature.Text)
                        .GasReferenceTemperatureUnits = CMB_RefGasTemperatureUnits.Text
                    Else
                        .GasReferenceTemperature = 0
                        .GasReferenceTemperatureUnits = "None"
                    End If

                    ' A liquid temperature is kept only when the user-specified option is
                    ' selected; otherwise it is zeroed even if the text box holds a value.
                    .UserSpecifiedLiquidTemperature = OPT_LiquidTemperatureType_UserSpecified.Checked
                    If .UserSpecifiedLiquidTemperature Then
                        If Not String.IsNullOrEmpty(TXT_LiquidTemperature.Text) Then
                            .SteadyStateLiquidTemperature = CSng(TXT_LiquidTemperature.Text)
                            .SteadyStateLiquidTemperatureUnits = CMB_LiquidTemperatureUnits.Text
                        Else
                            .SteadyStateLiquidTemperature = 0
                            .SteadyStateLiquidTemperatureUnits = "None"
                        End If
                    Else
                        .SteadyStateLiquidTemperature = 0
                        .SteadyStateLiquidTemperatureUnits = "None"
                    End If

            End Select

            ' -1 marks a limit that was not set. Max and min share one units property, so the
            ' combo text is saved when either limit is entered.
            If FRM_MaxMinGasVolume.AFTChecked Then
                If Not String.IsNullOrEmpty(TXT_MaxGasVolume.Text) Then
                    .MaxVolume = CSingle(TXT_MaxGasVolume.Text, False, False)
                    .MaxMinGasVolumeUnits = CMB_MaxMinGasVolumeUnits.Text
                Else
                    .MaxVolume = -1
                End If
                If Not String.IsNullOrEmpty(TXT_MinGasVolume.Text) Then
                    .MinVolume = CSingle(TXT_MinGasVolume.Text, False, False)
                    .MaxMinGasVolumeUnits = CMB_MaxMinGasVolumeUnits.Text
                Else
                    .MinVolume = -1
                End If
            Else
                .MaxVolume = -1
                .MinVolume = -1
            End If

            ' When the geometry frame is unchecked the geometry is forced to unspecified, whatever
            ' the combo shows.
            If FRM_TankGeometry.AFTChecked = False Then
                .TankGeometry = GasAccumulator.tankGeometryType.unspecified
            Else
                .TankGeometry = CMB_TankType.AFTListSelectedValue()
            End If

            ' Each geometry keeps only its own dimensions. The fixed-shape and variable-geometry
            ' data are cleared for whichever does not apply.
            Select Case .TankGeometry

                Case GasAccumulator.tankGeometryType.unspecified
                    .TankCaps = tankCapType.unspecified
                    .CalculatedTankDimension = GasAccumulator.tankDimension.unspecified
                    .TankVolume = 0
                    .TankVolumeUnits = "None"
                    .TankHeightOrLength = 0
                    .TankHeightOrLengthUnits = "None"
                    .TankDiameter = 0
                    .TankDiameterUnits = "None"
                    .ClearAllTankVariableGeometryData(False)
                    .VariableGeometryHeightUnits = "None"
                    .VariableGeometryVolumeUnits = "None"

                Case GasAccumulator.tankGeometryType.vertical, GasAccumulator.tankGeometryType.horizontal
                    .TankCaps = CMB_CapType.AFTListSelectedValue()
                    ' Select Case True takes the first checked option. If none is checked,
                    ' CalculatedTankDimension keeps its previous value.
                    Select Case True
                        Case OPT_Volume.Checked
                            .CalculatedTankDimension = GasAccumulator.tankDimension.volume
                        Case OPT_HeightOrLength.Checked
                            ' One height-or-length option maps to height for a vertical tank and
                            ' to length for a horizontal one.
                            If .TankGeometry = GasAccumulator.tankGeometryType.vertical Then
                                .CalculatedTankDimension = GasAccumulator.tankDimension.height
                            ElseIf .TankGeometry = GasAccumulator.tankGeometryType.horizontal Then
                                .CalculatedTankDimension = GasAccumulator.tankDimension.length
                            End If
                        Case OPT_Diameter.Checked
                            .CalculatedTankDimension = GasAccumulator.tankDimension.diameter
                    End Select
                    ' A box showing "N/A" is treated like an empty one and stored as 0 with "None"
                    ' units. The match is case-insensitive because of Option Compare Text.
                    If Not String.IsNullOrEmpty(TXT_TankVolume.Text) AndAlso TXT_TankVolume.Text <> "N/A" Then
                        .TankVolume = CSng(TXT_TankVolume.Text)
                        .TankVolumeUnits = CMB_TankVolumeUnits.Text
                    Else
                        .TankVolume = 0
                        .TankVolumeUnits = "None"
                    End If
                    If Not String.IsNullOrEmpty(TXT_TankHeightOrLength.Text) AndAlso TXT_TankHeightOrLength.Text <> "N/A" Then
                        .TankHeightOrLength = CSng(TXT_TankHeightOrLength.Text)
                        .TankHeightOrLengthUnits = CMB_TankHeightOrLengthUnits.Text
                    Else
                        .TankHeightOrLength = 0
                        .TankHeightOrLengthUnits = "None"
                    End If
                    If Not String.IsNullOrEmpty(TXT_TankDiameter.Text) AndAlso TXT_TankDiameter.Text <> "N/A" Then
                        .TankDiameter = CSng(TXT_TankDiameter.Text)
                        .TankDiameterUnits = CMB_TankDiameterUnits.Text
                    Else
                        .TankDiameter = 0
                        .TankDiameterUnits = "None"
                    End If
                    ' Fixed-shape tanks carry no height-volume table, so any earlier table is
                    ' cleared.
                    .ClearAllTankVariableGeometryData(False)
                    .VariableGeometryHeightUnits = "None"
                    .VariableGeometryVolumeUnits = "None"

                Case GasAccumulator.tankGeometryType.variableGeometry
                    .TankCaps = tankCapType.unspecified
                    .TankVolume = 0
                    .TankVolumeUnits = "None"
                    .TankHeightOrLength = 0
                    .TankHeightOrLengthUnits = "None"
                    .TankDiameter = 0
                    .TankDiameterUnits = "None"
                    ' The table is cleared before the grid is read, so rows from an earlier load
                    ' cannot survive past the new data.
                    .ClearAllTankVariableGeometryData(False)
                    .TankVariableGeometryData.TransferDataFromGrid(GRD_VariableGeometry, 1, 1, 1, 0)
                    ' Units are recorded only when the grid gave at least one point. They are
                    ' copied into the table's XUnits and YUnits(1), so the table and the
                    ' accumulator carry the same units.
                    If .TankVariableGeometryData.NumDataPoints > 0 Then
                        .VariableGeometryHeightUnits = CMB_VariableGeometryHeightUnits.Text
                        .TankVariableGeometryData.XUnits = .VariableGeometryHeightUnits
                        .VariableGeometryVolumeUnits = CMB_VariableGeometryVolumeUnits.Text
                        .TankVariableGeometryData.YUnits(1) = .VariableGeometryVolumeUnits
                    Else
                        .VariableGeometryHeightUnits = "None"
                        .VariableGeometryVolumeUnits = "None"
                    End If

            End Select

            .FlowRestrictor = FRM_FlowRestrictor.AFTChecked

            ' With the restrictor on, a blank box leaves that property's existing value unchanged
            ' rather than resetting it.
            If .FlowRestrictor Then
                If Not String.IsNullOrEmpty(TXT_Cd_In.Text) Then .Cd_In = CSingle(TXT_Cd_In.Text, False, False)
                If Not String.IsNullOrEmpty(TXT_Cd_Out.Text) Then .Cd_Out = CSingle(TXT_Cd_Out.Text, False, False)
                If Not String.IsNullOrEmpty(TXT_FlowArea.Text) Then
                    .FlowArea = CSingle(TXT_FlowArea.Text, False, False)
                    .FlowAreaUnits = CMB_FlowAreaUnits.Text
                End If
            Else
                ' When the restrictor is off, both discharge coefficients are stored as -1.
                .Cd_In = -1
                .Cd_Out = -1
                .FlowArea = 0
                .FlowAreaUnits = "None"
            End If

            .ConnectorPipe = FRM_ShortPipe.AFTChecked

            If .ConnectorPipe Then
                If Not String.IsNullOrEmpty(TXT_FrictionFactor.Text) Then .FrictionFactor = CSingle(TXT_FrictionFactor.Text, False, False)
                If Not String.IsNullOrEmpty(TXT_PipeDiameter.Text) Then
                    .PipeDiameter = CSingle(TXT_PipeDiameter.Text, False, False)
                    .PipeDiameterUnits = CMB_PipeDiameterUnits.Text
                    ' The area is pi·d²/4 in square feet, using the diameter and units set just
                    ' above, so those two lines must come first. Example: if the diameter times
                    ' its conversion factor is 0.5 ft, the area is 3.1415927·0.25/4 ≈ 0.19635
                    ' feet2.
                    .PipeArea = CSingle(3.1415927 * (.PipeDiameter * Convert_To_Feet(.PipeDiameterUnits)) ^ 2 / 4, False, False)
                    .PipeAreaUnits = "feet2"
                Else
                    .PipeDiameter = 0
                    .PipeDiameterUnits = "None"
                    .PipeArea = 0
                    .PipeAreaUnits = "None"
                End If
                If Not String.IsNullOrEmpty(TXT_Length.Text) Then
                    .Length = CSingle(TXT_Length.Text, False, False)
                    .LengthUnits = CMB_LengthUnits.Text
                Else
                    .Length = 0
                    .LengthUnits = "None"
                End If
                ' The elevation change is kept only when its checkbox is ticked; otherwise it is
                ' zeroed.
                If CHK_SpecifyPipeElevChange.Checked Then
                    If Not String.IsNullOrEmpty(TXT_ElevChange.Text) Then
                        .ElevChange = CSingle(TXT_ElevChange.Text, False, False)
                        .ElevChangeUnits = CMB_ElevChangeUnits.Text
                    Else
                        .ElevChange = 0
                        .ElevChangeUnits = "None"
                    End If
                Else
                    .ElevChange = 0
                    .ElevChangeUnits = "None"
                End If
            Else
                .FrictionFactor = 0
                .PipeDiameter = 0
                .PipeDiameterUnits = "None"
                .PipeArea = 0
                .PipeAreaUnits = "None"
                .Length = 0
                .LengthUnits = "None"
                .ElevChange = 0
                .ElevChangeUnits = "None"
            End If

            ' UseReferencePressure is stored as -1 or 0. ReferencePressureType becomes 1 only when
            ' a pressure value was entered.
            If OPT_KnownGasPressure.Checked Then
                .UseReferencePressure = -1
                If Not String.IsNullOrEmpty(TXT_KnownInitialPressure.Text) Then
                    .ReferencePressureType = 1
                    .ReferencePressure = CSingle(TXT_KnownInitialPressure.Text, False, False)
                    .ReferencePressureUnits = CMB_KnownInitialPressureUnits.Text
                Else
                    .ReferencePressureUnits = "None"
                End If
            Else
                .UseReferencePressure = 0
                .ReferencePressureType = 0
                .ReferencePressure = 0
                .ReferencePressureUnits = "None"
            End If

            If CHK_ReliefValve.CheckState = CheckState.Checked Then
                .Acc_ReliefExists = True
                If Not String.IsNullOrEmpty(TXT_ReliefPressure.Text) Then
                    .Max_Pressure_Acc_User = CSingle(TXT_ReliefPressure.Text, False, False)
                    .Max_Pressure_Acc_UserUnits = CMB_ReliefPressureUnits.Text
                    ' The user value and units are kept for display. The solver copy is converted
                    ' to psia from those units, so the units must be assigned before this call.
                    .Max_Pressure_Acc_Solver = ConvertPressure(.Max_Pressure_Acc_User, .Max_Pressure_Acc_UserUnits, "psia", -1)
                Else
                    .Max_Pressure_Acc_UserUnits = "None"
                End If
            Else
                .Acc_ReliefExists = False
                .Max_Pressure_Acc_User = 0
                .Max_Pressure_Acc_UserUnits = "None"
                .Max_Pressure_Acc_Solver = 0
            End If

        End With

        ' The custom name is reset only when one exists and the rebuilt scenario data has a
        ' non-null field.
        If Not EmptyString(FormJctObj.CustomName) Then
            With FormJctObj
                Dim strNewTypeData As String = .JGasAccumulator.BuildJctTypeData(True)
                Dim strNewScenarioData As String = .JGasAccumulator.BuildJctTypeScenarioData(3, 2, strNewTypeData, 0, 2, OriginalCustomData, 0, 0, Nothing, "", -1, 0, 0, 0)
                If Not AreAllFieldsNull(strNewScenarioData, 1) Then .CustomName = "None"
            End With
        End If

    End Sub

    ''' <summary>
    ''' Shows image 3 on the design alerts tab when any alert is checked, and no image otherwise.
    ''' The tab text is also trimmed.
    ''' </summary>
    Private Sub CheckDesignAlertsOnTab()

        With TAB_DesignAlerts
            .Text = TAB_DesignAlerts.Text.Trim
            If LST_DesignAlerts.CheckedItems.Count > 0 Then .ImageIndex = 3 Else .ImageIndex = -1
        End With

    End Sub

    ''' <summary>
    ''' The icon-size label and combo are enabled only while the default checkbox is unchecked.
    ''' Unchecking it also preloads the combo with the workspace's junction icon size.
    ''' </summary>
    Private Sub CHK_DefaultIconSize_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_DefaultIconSize.CheckStateChanged

        LBL_IconSize.Enabled = Not CBoolean(CHK_DefaultIconSize.CheckState)
        CMB_IconSize.Enabled = LBL_IconSize.Enabled
        If CHK_DefaultIconSize.CheckState = CheckState.Unchecked Then CMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(WorkspacePref.JunctionIconSize)

    End Sub

    ''' <summary>
    ''' The status list is rebuilt only when the status tab is the one selected. The optional-data
    ''' check runs on every page change.
    ''' </summary>
    Private Sub TAB_Specs_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles TAB_Specs.SelectedPageChanged

        If TAB_Status.IsSelected Then UpdateStatusList()
        CheckOptionalDataOnTab()

    End Sub

    ''' <summary>
    ''' When the list has items, any selection is cleared at once, so the list cannot hold a
    ''' selection.
    ''' </summary>
    Private Sub LST_Undefined_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles LST_Undefined.SelectedIndexChanged

        With LST_Undefined
            If .AFTList.Count > 0 Then .SelectedIndex = -1
        End With

    End Sub

    ''' <summary>
    ''' Reloads the initial pressure unit combo with selector 0; the pressure option's handler below
    ''' passes 1.
    ''' </summary>
    Private Sub OPT_InitialPressure_Head_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_InitialPressure_Head.CheckedChanged

        LoadInitialPressureUnits(0, CMB_InitialPressureUnits, False)

    End Sub

    Private Sub OPT_InitialPressure_Pressure_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_InitialPressure_Pressure.CheckedChanged

        LoadInitialPressureUnits(1, CMB_InitialPressureUnits, False)

    End Sub

    ''' <summary>
    ''' CheckedChanged also fires on uncheck, so work is done only for the option that became
    ''' checked. Errors in the layout steps are ignored.
    ''' </summary>
    Private Sub OPT_GasVolume_ActualInitial_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_GasVolume_ActualInitial.CheckedChanged

        On Error Resume Next

        If Not OPT_GasVolume_ActualInitial.Checked Then Exit Sub

        TXT_InitialGasVolume.Enabled = True
        CMB_InitialGasVolumeUnits.Enabled = True
        TXT_InitialGasVolume.Focus()
        OPT_RefIsothermal.Visible = False
        OPT_NonIsothermal.Visible = False
        BTN_Help_Precharge.Visible = False
        FRM_CalcFromPrecharge.Enabled = False
        ' Collapses the precharge frame to 24 and the volume frame to 80. The precharge handler
        ' below restores 190 and 245, and AlignCheckboxFrames then repositions the frames that
        ' follow.
        FRM_CalcFromPrecharge.Height = 24
        FRM_Volume.Height = 80
        AlignCheckboxFrames()
        If HighlightOn Then ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Switches to computing the volume from precharge data: the reference options, help button and
    ''' frame are shown, the volume frame is enlarged, and the typed initial volume is discarded.
    ''' </summary>
    Private Sub OPT_CalcFromPrecharge_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_CalcFromPrecharge.CheckedChanged

        If Not OPT_CalcFromPrecharge.Checked Then Exit Sub

        TXT_InitialGasVolume.Enabled = False
        CMB_InitialGasVolumeUnits.Enabled = False
        OPT_RefIsothermal.Visible = True
        OPT_NonIsothermal.Visible = True
        BTN_Help_Precharge.Visible = True
        FRM_CalcFromPrecharge.Enabled = True
        FRM_CalcFromPrecharge.Height = 190
        FRM_Volume.Height = 245
        FRM_FlowRestrictor.Top = 252
        AlignCheckboxFrames()
        TXT_InitialGasVolume.Text = ""
        TXT_RefGasPressure.Focus()
        ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Each of the three buttons calls ListSelect on the alert list with its own selector (-1, 0,
    ''' 1), then refreshes the tab icon.
    ''' </summary>
    Private Sub BTN_DAAll_Click(sender As Object, e As EventArgs) Handles BTN_DAAll.Click

        ListSelect(-1, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()

    End Sub

    Private Sub BTN_DANone_Click(sender As Object, e As EventArgs) Handles BTN_DANone.Click

        ListSelect(0, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()

    End Sub

    Private Sub BTN_DAInvert_Click(sender As Object, e As EventArgs) Handles BTN_DAInvert.Click

        ListSelect(1, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()

    End Sub

    ''' <summary>
    ''' The modal manager is disposed after it closes, then the alert list is refilled from
    ''' DesignAlertMgr. The current junction's alerts are re-checked by matching item data. A
    ''' junction index of 0 skips that step.
    ''' </summary>
    Private Sub BTN_DAManager_Click(sender As Object, e As EventArgs) Handles BTN_DAManager.Click

        Dim NodeIndex, i As Integer
        Dim frmDAMgr As DesignAlertMgr_Form

        frmDAMgr = New DesignAlertMgr_Form With {.HideObjectList = True}
        frmDAMgr.ShowDialog(Me)
        frmDAMgr.Dispose()
        DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, 1, False)
        If CurrentJctIndex > 0 Then
            For i = 1 To JctObj(CurrentJctIndex).NumDesignAlerts
                NodeIndex = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, JctObj(CurrentJctIndex)(i))
                ' SetItemChecked raises LST_DesignAlerts_ItemCheck, which also records the usage
                ' on the junction.
                If NodeIndex >= 0 Then LST_DesignAlerts.SetItemChecked(NodeIndex, True)
            Next
        End If
        CheckDesignAlertsOnTab()

    End Sub

    Private Sub LST_DesignAlerts_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LST_DesignAlerts.ItemCheck

        ' An index below 0 means no item is involved, so nothing is updated.
        If e.Index < 0 Then Exit Sub

        Dim AlertSetID As Integer = CType(LST_DesignAlerts.Items(e.Index), AFTListItem).Value
        Dim NodeIndex As Integer
        Dim ItemChk As Boolean = e.NewValue

        NodeIndex = DesignAlertMgr.GetDAIndexFromSetID(AlertSetID)
        ' Usage is updated only when the alert set ID resolves to an index above 0. NewValue is
        ' the state the item is changing to.
        If NodeIndex > 0 Then JctObj(CurrentJctIndex).UpdateDesignAlertUsage(NodeIndex, ItemChk)
        CheckDesignAlertsOnTab()

    End Sub

    Private Sub LST_DesignAlerts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_DesignAlerts.SelectedIndexChanged

        CheckDesignAlertsOnTab()

    End Sub

    Private Sub CHK_ReliefValve_CheckStateChanged(sender As Object, e As EventArgs) Handles CHK_ReliefValve.CheckStateChanged

        ' The relief valve frame's controls are enabled only while the box is checked. The
        ' known-pressure text is also cleared when the known-pressure option is not selected.
        EnableControlsInContainer(Me, FRM_ReliefValve, CHK_ReliefValve.CheckState = CheckState.Checked, False, True)
        If Not OPT_KnownGasPressure.Checked Then TXT_KnownInitialPressure.Text = ""
        If HighlightOn Then ToggleHighlightTwice()

    End Sub

    Private Sub GRD_PipeData_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_PipeData.MouseWheel

        With GRD_PipeData
            ' Each wheel notch scrolls three rows: up while TopRow is at least 1, and down while
            ' the last visible row is before the final row.
            If e.Delta > 0 And (.TopRow >= 1) Then
                .TopRow -= 3
            ElseIf e.Delta < 0 And (.BottomRow < .Rows) Then
                .TopRow += 3
            End If
        End With

    End Sub

End Class
