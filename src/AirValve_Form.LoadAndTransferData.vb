' Moves air valve junction data between the junction object and this form's controls, in both
' directions. New_JctLoad prepares FormJctObj, either as a copy of the junction being edited or
' from the JctObj(0) template during global edit. It then fills the unit combos with Load_Units
' and shows the values with Load_AirValveData. Transfer_AirValve_Data reads the controls back into
' FormJctObj.JAirValve. The empty-field conventions used on the way in and out have to match so
' that blank fields stay blank after saving. LoadFlag stays True for the whole of New_JctLoad, so
' that option-change handlers do not re-run highlighting while controls are being set.
Option Strict Off
Option Explicit On

Imports ImpControls.Controls
Imports System.Windows.Forms ' trying to get rid of intellisense prob
Partial Friend Class AirValve_Form
    Inherits System.Windows.Forms.Form
    Implements CodeBase.Junction_Mod.iCommonJunctionForm

    Private Sub Load_AirValveData()
        ' In EXE_Mode any failing statement is skipped and loading continues with the next one, so
        ' a bad value can leave some controls unset; outside EXE_Mode the error propagates to the
        ' caller.
        If EXE_Mode Then On Error Resume Next

        With Me

            Call SetupJctName(CType(Me, iCommonJunctionForm))
            'New Common junction form interface command

            .OriginalCustomData = ""   'Default to NULL data.

            ' The custom data snapshot is taken only for junctions with a custom name.
            ' Transfer_AirValve_Data later passes OriginalCustomData, together with freshly built
            ' data, to BuildJctTypeScenarioData to decide whether the custom name survives.
            If Not EmptyString(.FormJctObj.CustomName) Then
                Call DBCustom_Mod.SetCustomCombo(CType(Me, iCommonJunctionForm))
                'New Common junction form interface command
                .OriginalCustomData = .FormJctObj.JAirValve.BuildJctTypeData(True)
            End If

            With .FormJctObj.JAirValve

                ' An index of 0 means global edit on the JctObj(0) template, which has no
                ' connected pipes; SetGlblEdt has already set those labels to "None".
                If CurrentJctIndex > 0 Then
                    Call SetConnectedPipeLabels()
                End If

                'Valve Type
                Call ClearOptions(FRM_ValveType)
                ' Values 0 to 3 select one of four options. Any other value leaves the frame with
                ' nothing checked, because ClearOptions ran just before.
                Select Case .ValveType
                    Case 0
                        OPT_ValveType_Dual.Checked = True
                    Case 1
                        OPT_ValveType_VacuumBreaker.Checked = True
                    Case 2
                        OPT_ValveType_GasRelease.Checked = True
                    Case 3
                        OPT_ValveType_3Stage.Checked = True
                End Select

                ' INLET CRACK INFO
                TXT_CrackPressure.Text = ""
                ' When sub-atmospheric air valves are not allowed, the crack inputs are disabled
                ' and Pressure is forced on regardless of the stored CrackPressureType.
                If ComponentData.TransientControl.AllowSubAtmosphericAirValve Then
                    OPT_CrackPressureType_Head.Enabled = True
                    OPT_CrackPressureType_Pressure.Enabled = True
                    TXT_CrackPressure.Enabled = True
                    CMB_CrackPressureUnits.Enabled = True
                    Select Case .CrackPressureType
                        Case 0
                            OPT_CrackPressureType_Head.Checked = True
                        Case 1
                            OPT_CrackPressureType_Pressure.Checked = True
                    End Select
                Else
                    OPT_CrackPressureType_Head.Enabled = False
                    OPT_CrackPressureType_Pressure.Enabled = False
                    TXT_CrackPressure.Enabled = False
                    CMB_CrackPressureUnits.Enabled = False
                    OPT_CrackPressureType_Pressure.Checked = True
                End If
                ' The stored crack pressure is shown only when its stored units can be selected.
                ' Otherwise a default depends on ambient pressure handling: constant pressure
                ' selects the gage form of preferred unit category 6 and shows "0", while the
                ' other two modes leave the box blank.
                If Change_ComboBox_ListIndex(CMB_CrackPressureUnits, .CrackPressureUnits, False, False, False) Then
                    TXT_CrackPressure.Text = CStr(.CrackPressure)
                Else
                    Select Case ComponentData.SystemData.AmbientPressureVariation
                        Case AmbientPressureVariationEnum.ConstantPressure
                            If Change_ComboBox_ListIndex(CMB_CrackPressureUnits, Units_Mod.GetGagePressureUnits(ComponentData.ParameterData.PreferredUnits(6)), False, False, False) Then
                                TXT_CrackPressure.Text = "0"
                            End If
                        Case AmbientPressureVariationEnum.SubZeroDensity
                            TXT_CrackPressure.Text = ""
                        Case AmbientPressureVariationEnum.UseTable
                            TXT_CrackPressure.Text = ""
                    End Select
                End If

                'DELAY SETPOINT
                If .DelaySetpoint > 0.0# Then
                    ' A zero or negative setpoint is not written to the box, and
                    ' Transfer_AirValve_Data stores 0 for an empty box, so a zero delay shows as
                    ' blank.
                    TXT_InletCrackingDelay.Text = CStr(.DelaySetpoint)
                End If

                ' INTERMEDIATE ORIFICE TRIGGER
                TXT_IntermediateOrificeTrigger.Text = ""
                Call ClearOptions(FRM_IntermediateOrificeTrigger)

                ' Values 0 and 1 map to the Pressure and Volumetric trigger options; ClearOptions
                ' above leaves the frame unchecked for any other value.
                Select Case .IntermediateOrificeTriggerType
                    Case 0
                        OPT_IntermediateOrificeTriggerType_Pressure.Checked = True
                    Case 1
                        OPT_IntermediateOrificeTriggerType_Volumetric.Checked = True
                End Select
                If Change_ComboBox_ListIndex(CMB_IntermediateOrificeTriggerUnits, .IntermediateOrificeTriggerUnits, False, False, False) Then
                    TXT_IntermediateOrificeTrigger.Text = CStr(.IntermediateOrificeTrigger)
                End If

                ' And does not short-circuit, so the units combo is set even when the value is not
                ' shown. A CdA of -1, which Transfer_AirValve_Data writes for an empty box, fails
                ' the > 0 test and therefore displays blank again.
                If Change_ComboBox_ListIndex(CMB_InflowCdAUnits, .CdA_InUnits, False, False, False) And .CdA_In > 0 Then _
                TXT_InflowCdA.Text = CStr(.CdA_In)

                If Change_ComboBox_ListIndex(CMB_OutflowCdAUnits, .CdA_OutUnits, False, False, False) And .CdA_Out > 0 Then _
                TXT_OutflowCdA.Text = CStr(.CdA_Out)

                If Change_ComboBox_ListIndex(CMB_IntermediateOutflowCdAUnits, .CdA_Intermediate_OutUnits, False, False, False) And .CdA_Intermediate_Out > 0 Then
                    TXT_IntermediateOutflowCdA.Text = CStr(.CdA_Intermediate_Out)
                End If
                    ' Gas pressure defaults are applied first and unconditionally, so the stored
                    ' pressure below can overwrite them when its units select. Moving this block
                    ' after it would discard stored values.
                    Select Case ComponentData.SystemData.AmbientPressureVariation
                        Case AmbientPressureVariationEnum.ConstantPressure
                            If Change_ComboBox_ListIndex(CMB_GasPressureUnits, Units_Mod.GetGagePressureUnits(ComponentData.ParameterData.PreferredUnits(6)), False, False, False) Then
                                TXT_GasPressure.Text = "0"
                            End If
                        Case AmbientPressureVariationEnum.SubZeroDensity
                            TXT_GasPressure.Text = ""
                        Case AmbientPressureVariationEnum.UseTable
                            TXT_GasPressure.Text = ""
                    End Select



                If Change_ComboBox_ListIndex(CMB_GasPressureUnits, .GasExternalPressureUnits, False, False, False) Then _
                TXT_GasPressure.Text = CStr(.GasExternalPressure)

                If Change_ComboBox_ListIndex(CMB_GasTemperatureUnits, .GasExternalTemperatureUnits, False, False, False) Then _
                TXT_GasTemperature.Text = CStr(.GasExternalTemperature)

                If Change_ComboBox_ListIndex(CMB_InitialMassUnits, .InitalGasMassUnits, False, False, False) Then _
                TXT_InitialMass.Text = CStr(.InitalGasMass)

                Select Case .GasType
                    Case 0
                        OPT_GasType_Air.Checked = True
                    Case 1
                        OPT_GasType_Other.Checked = True
                End Select

                ' Molecular weight and gamma are saved as 0 when blank, so only positive values
                ' are displayed.
                If .GasMolWt > 0 Then TXT_GasMolWt.Text = CStr(.GasMolWt)
                If .GAMMA > 0 Then TXT_Gamma.Text = CStr(.GAMMA)

                Select Case .LiquidTemperatureType
                    Case 0
                        OPT_LiquidTemperatureType_SystemProperties.Checked = True
                    Case 1
                        OPT_LiquidTemperatureType_UserSpecified.Checked = True
                End Select

                ' Liquid temperature is shown only for the user-specified type (1). With the
                ' system-properties type the box keeps whatever it held.
                If .LiquidTemperatureType = 1 Then
                    If Change_ComboBox_ListIndex(CMB_LiquidTemperatureUnits, .LiquidTemperatureUnits, False, False, False) Then _
                    TXT_LiquidTemperature.Text = CStr(.LiquidTemperature)
                End If

                Call ClearOptions(FRM_NumPipes)
                ' Transfer_AirValve_Data reads option index 0 of FRM_NumPipes as two pipes
                ' (False), so this mapping must stay consistent with that option order.
                If .SingleConnectingPipe Then
                    OPT_NumPipes_OnePipe.Checked = True
                Else
                    OPT_NumPipes_TwoPipes.Checked = True
                End If

            End With
            ' Common junction data is loaded after the type-specific fields, and the optional-data
            ' tab check runs last so it sees every control filled.
            Call LoadCommonJctData(CType(Me, iCommonJunctionForm))

            CheckOptionalDataOnTab()
        End With
    End Sub
    ''' <summary>
    ''' Fills the unit combos with the categories passed as the second argument. This must run
    ''' before Load_AirValveData, whose Change_ComboBox_ListIndex calls can only select units that
    ''' are already listed; New_JctLoad keeps that order.
    ''' </summary>
    Private Sub Load_Units()
        If EXE_Mode Then On Error Resume Next

        LoadUnitsInCombo(CMB_InflowCdAUnits, 1)
        LoadUnitsInCombo(CMB_OutflowCdAUnits, 1)
        LoadUnitsInCombo(CMB_IntermediateOutflowCdAUnits, 1)

        LoadUnitsInCombo(CMB_GasPressureUnits, 6)
        LoadUnitsInCombo(CMB_GasTemperatureUnits, 7)
        LoadUnitsInCombo(CMB_LiquidTemperatureUnits, 7)
        LoadUnitsInCombo(CMB_InitialMassUnits, 28)
    End Sub
    ''' <summary>
    ''' Prepares the form for one junction, or for the template during global edit, then loads data
    ''' and applies read-only state. LoadFlag is set True first and cleared only near the end, so
    ''' handlers such as ToggleHighlightTwice ignore the option changes made while loading.
    ''' </summary>
    Private Sub New_JctLoad()
        If EXE_Mode Then On Error Resume Next

        Dim IdxRtn As Integer

        BTN_Cancel.Enabled = True

        LoadFlag = True

        ' Index 0 is the template path. Custom junction review copies the whole template; other
        ' uses copy only its icon settings, except global edit, which also copies everything.
        If CurrentJctIndex = 0 Then
            SetGlblEdt()
            If FormUsage = specwinUsageEnum.specwinUsageCustomJctReview Then
                FormJctObj.CopyMeFrom(JctObj(0), 1)
            Else
                FormJctObj.IconIndex = JctObj(0).IconIndex
                FormJctObj.IconRotation = JctObj(0).IconRotation
            End If
            If FormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then
                FormJctObj.CopyMeFrom(JctObj(0), 1)
            End If
        Else
            ' Connected pipes are refreshed on the real junction before it is copied into
            ' FormJctObj; IdxRtn is not used afterwards.
            IdxRtn = JctObj(CurrentJctIndex).SetConnectedPipes(True, False)
            FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)
            Me.TXT_JctNumber.Text = CStr(FormJctObj.Number)
            FormJctObj.JctIndex = CurrentJctIndex
            ' The parent index is stored as the negated junction index; for example, junction
            ' index 5 is stored as -5.
            FormJctObj.SpecificJunctionType.ParentJctIndex = -CurrentJctIndex
        End If

        Load_Units()

        LoadCustomData(CMB_CustomList, 25)
        LoadJctsIntoCombo(CMB_SameAs, 25, False, FormJctObj.Number, False, False, True, False)
        ' When a scenario parent exists, a "Parent Junction Data" entry carrying the parent array
        ' index is inserted at the top of the Same As list.
        Dim ParentArrayIndex As Integer = ComponentData.ScenarioMgr.FindParentArrayIndex(1, JctObj(Me.CurrentJctIndex).Number)
        If ParentArrayIndex > 0 Then
            Me.CMB_SameAs.AFTList.Insert(0, New AFTListItem With {.Name = "Parent Junction Data", .Value = ParentArrayIndex})
        End If

        Load_AirValveData()

        'DISABLE SOME CONTROLS IF THIS IS A READ-ONLY SCENARIO
        If FormUsage = specwinUsageEnum.specwinUsageDataReview Or FormUsage = specwinUsageEnum.specwinUsageCustomJctReview Then
            ' Data review and custom junction review are always read-only; in other uses only a
            ' read-only scenario makes the form read-only.
            SetupReadOnly()
        Else
            If ComponentData.ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
                SetupReadOnly()
            End If
        End If

        'INSURE THAT DATA CHECKS ARE PERFORMED WHEN NECESSARY
        HighlightOn = CBool(CheckHighlight())
        ' A single simulated F2 keypress is sent while LoadFlag is still True, so highlighting is
        ' applied once to the fully loaded form.
        AirValveForm_KeyDown(Me, New KeyEventArgs(Keys.F2))
        LoadFlag = False

        ' A blank elevation after loading is filled from the last elevation entered.
        If String.IsNullOrEmpty(TXT_Elevation.Text) Then
            Call SetLastElevationData(CMB_ElevationUnits, TXT_Elevation)
        End If
        Cursor.Current = Cursors.Default
    End Sub
    Private Sub SetConnectedPipeLabels()
        Call SetPipeLabels(CType(Me, iCommonJunctionForm), False)
    End Sub
    ''' <summary>
    ''' Global edit does not target a single junction, so the number and pipe navigation controls
    ''' are disabled. The pipe labels show "None", which the double-click handlers treat as nothing
    ''' to open.
    ''' </summary>
    Private Sub SetGlblEdt()

        TXT_JctNumber.Text = ""

        TXT_JctNumber.Enabled = False
        LBL_JctNumber.Enabled = False
        BTN_Jump.Enabled = False
        LBL_UpstreamPipe.Enabled = False
        LBL_DownstreamPipe.Enabled = False
        LBL_ConnectedPipe_Upstream.Text = "None"
        LBL_ConnectedPipe_Upstream.Enabled = False
        LBL_ConnectedPipe_Downstream.Text = "None"
        LBL_ConnectedPipe_Downstream.Enabled = False

    End Sub
    ''' <summary>
    ''' Calls the F2 handler twice to refresh highlighting after a control change. It does nothing
    ''' during loading, because New_JctLoad makes its own F2 call once all controls are set.
    ''' </summary>
    Private Sub ToggleHighlightTwice()

        If LoadFlag Then Exit Sub

        AirValveForm_KeyDown(Me, New KeyEventArgs(Keys.F2))
        AirValveForm_KeyDown(Me, New KeyEventArgs(Keys.F2))

    End Sub
    ''' <summary>
    ''' The reverse of Load_AirValveData. Empty boxes become 0 with units "None", except the three
    ''' CdA values, which become -1. An empty liquid temperature also resets LiquidTemperatureType
    ''' to 0. ChangeTag is passed through only to XferCommonJctData.
    ''' </summary>
    Private Sub Transfer_AirValve_Data(ByVal ChangeTag As Boolean)
        If EXE_Mode Then On Error Resume Next


        Dim CustomData As String
        Dim SimType As datasourceEnum
        Dim JctTypeData As String


        Call XferCommonJctData(CType(Me, iCommonJunctionForm), ChangeTag)
        With FormJctObj.JAirValve
            ' GetOption is given -1 as its last argument; each option frame read below uses the
            ' same call.
            .ValveType = CommonControls.GetOption(FRM_ValveType, -1)

            'INLET CRACK INFO
            .CrackPressureType = CommonControls.GetOption(FRM_CrackPressure, -1)
            ' Units are taken from the combo's text only when a value was typed; otherwise "None"
            ' marks the field as unset.
            If Not String.IsNullOrEmpty(TXT_CrackPressure.Text) Then
                .CrackPressure = CSingle(TXT_CrackPressure.Text, False, False)
                .CrackPressureUnits = CStr(CMB_CrackPressureUnits.Text)
            Else
                .CrackPressure = 0.0#
                .CrackPressureUnits = "None"
            End If

            'DELAY SETPOINT
            If Not String.IsNullOrEmpty(TXT_InletCrackingDelay.Text) Then
                .DelaySetpoint = CSingle(TXT_InletCrackingDelay.Text, False, False)
            Else
                .DelaySetpoint = 0.0#
            End If

            'INTERMEDIATE ORIFICE TRIGGER
            .IntermediateOrificeTriggerType = CommonControls.GetOption(FRM_IntermediateOrificeTrigger, -1)
            If Not String.IsNullOrEmpty(TXT_IntermediateOrificeTrigger.Text) Then
                .IntermediateOrificeTrigger = CSingle(TXT_IntermediateOrificeTrigger.Text, False, False)
                .IntermediateOrificeTriggerUnits = CStr(CMB_IntermediateOrificeTriggerUnits.Text)
            Else
                .IntermediateOrificeTrigger = 0.0#
                .IntermediateOrificeTriggerUnits = "None"
            End If
            If Not String.IsNullOrEmpty(TXT_InflowCdA.Text) Then
                .CdA_In = CSingle(TXT_InflowCdA.Text, False, False)
                .CdA_InUnits = CStr(CMB_InflowCdAUnits.Text)
            Else
                ' -1 rather than 0 marks an empty CdA, matching the > 0 test Load_AirValveData
                ' uses to decide whether to display it.
                .CdA_In = -1
                .CdA_InUnits = "None"
            End If
            If Not String.IsNullOrEmpty(TXT_OutflowCdA.Text) Then
                .CdA_Out = CSingle(TXT_OutflowCdA.Text, False, False)
                .CdA_OutUnits = CStr(CMB_OutflowCdAUnits.Text)
            Else
                .CdA_Out = -1
                .CdA_OutUnits = "None"
            End If
            If Not String.IsNullOrEmpty(TXT_IntermediateOutflowCdA.Text) Then
                .CdA_Intermediate_Out = CSingle(TXT_IntermediateOutflowCdA.Text, False, False)
                .CdA_Intermediate_OutUnits = CStr(CMB_IntermediateOutflowCdAUnits.Text)
            Else
                .CdA_Intermediate_Out = -1
                .CdA_Intermediate_OutUnits = "None"
            End If

            If Not String.IsNullOrEmpty(TXT_GasTemperature.Text) Then
                .GasExternalTemperature = CSingle(TXT_GasTemperature.Text, False, False)
                .GasExternalTemperatureUnits = CStr(CMB_GasTemperatureUnits.Text)
            Else
                .GasExternalTemperature = 0.0#
                .GasExternalTemperatureUnits = "None"
            End If

            If Not String.IsNullOrEmpty(TXT_GasPressure.Text) Then
                .GasExternalPressure = CSingle(TXT_GasPressure.Text, False, False)
                .GasExternalPressureUnits = CStr(CMB_GasPressureUnits.Text)
            Else
                .GasExternalPressure = 0.0#
                .GasExternalPressureUnits = "None"
            End If

            If Not String.IsNullOrEmpty(TXT_InitialMass.Text) Then
                .InitalGasMass = CSingle(TXT_InitialMass.Text, False, False)
                .InitalGasMassUnits = CStr(CMB_InitialMassUnits.Text)
            Else
                .InitalGasMass = 0.0#
                .InitalGasMassUnits = "None"
            End If

            .GasType = CommonControls.GetOption(FRM_GasProperties, -1)

            If Not String.IsNullOrEmpty(TXT_GasMolWt.Text) Then
                .GasMolWt = CSingle(TXT_GasMolWt.Text, False, False)
            Else
                .GasMolWt = 0.0#
            End If

            If Not String.IsNullOrEmpty(TXT_Gamma.Text) Then
                .GAMMA = CSingle(TXT_Gamma.Text, False, False)
            Else
                .GAMMA = 0.0#
            End If

            .LiquidTemperatureType = CommonControls.GetOption(FRM_LiquidTemperature, -1)
            If Not String.IsNullOrEmpty(TXT_LiquidTemperature.Text) Then
                .LiquidTemperature = CSingle(TXT_LiquidTemperature.Text, False, False)
                .LiquidTemperatureUnits = CStr(CMB_LiquidTemperatureUnits.Text)
            Else
                .LiquidTemperature = 0.0#
                .LiquidTemperatureUnits = "None"
                ' A user-specified type with no temperature is stored as type 0, so reloading
                ' selects the system-properties option.
                .LiquidTemperatureType = 0
            End If

            ' Option index 0 is saved as two pipes; any other index, including a -1 result, is
            ' saved as a single connecting pipe.
            If CommonControls.GetOption(FRM_NumPipes, -1) = 0 Then
                .SingleConnectingPipe = False
            Else
                .SingleConnectingPipe = True
            End If
        End With

        If Not EmptyString(FormJctObj.CustomName) Then

            ' For a custom junction the current data is rebuilt and combined with the snapshot
            ' taken at load. If AreAllFieldsNull reports the result is not entirely null,
            ' CustomName is set to "None".
            JctTypeData = FormJctObj.JAirValve.BuildJctTypeData(True)

            CustomData = FormJctObj.JAirValve.BuildJctTypeScenarioData(3, 2, JctTypeData, 0, 2, OriginalCustomData, 0, 0, SimType, "", -1, 0, 0, 0)

            If Not AreAllFieldsNull(CustomData, 1) Then FormJctObj.CustomName = "None"
        End If


    End Sub
    ''' <summary>
    ''' The tab's icon index is 3 when any design alert is checked and -1 (no image) when none is
    ''' checked.
    ''' </summary>
    Private Sub CheckDesignAlertsOnTab()
        With Me.TAB_DesignAlerts
            .Text = Me.TAB_DesignAlerts.Text.Trim
            If Me.LST_DesignAlerts.CheckedItems.Count > 0 Then
                .ImageIndex = 3
            Else
                .ImageIndex = -1
            End If
        End With
    End Sub
    ''' <summary>
    ''' Copies the controls into FormJctObj without changing tags, so the status list reflects
    ''' unsaved edits on the form.
    ''' </summary>
    Private Sub UpdateStatusList()
        If EXE_Mode Then On Error Resume Next

        Call Transfer_AirValve_Data(False)
        Call FormJctObj.ShowSpecWindowStatus(LST_Undefined)

    End Sub


    ''' <summary>
    ''' The label text is the connected pipe's number. It is parsed, converted to an index with
    ''' PipeIndexFromTag, and then opened through the same path as the Jump button.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Downstream_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBL_ConnectedPipe_Downstream.DoubleClick
        'Used to open the connected pipe

        If Me.LBL_ConnectedPipe_Downstream.Text = "None" Then Exit Sub

        Me.JumpToPipeIndex = PipeIndexFromTag(CInteger(Me.LBL_ConnectedPipe_Downstream.Text, False))
        Call BTN_Jump_Click(Me.BTN_Jump, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Same navigation as the downstream label, using the upstream connected pipe.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Upstream_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBL_ConnectedPipe_Upstream.DoubleClick
        'Used to open the connected pipe

        If Me.LBL_ConnectedPipe_Upstream.Text = "None" Then Exit Sub

        Me.JumpToPipeIndex = PipeIndexFromTag(CInteger(Me.LBL_ConnectedPipe_Upstream.Text, False))
        Call BTN_Jump_Click(Me.BTN_Jump, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' On right-click, the CInt into tmpInt throws for non-numeric text such as "None". The empty
    ''' Catch then skips the tooltip, so only real pipe numbers show one.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Downstream_MouseDown(sender As Object, e As MouseEventArgs) Handles LBL_ConnectedPipe_Downstream.MouseDown
        'ADDED THE ABILITY TO NAVIGATE TO THE UPSTREAM AND DOWNSTREAM PIPES BY RIGHT-CLICKING THE TOOLTIP AND SELECTING THE PIPE INFO
        If e.Button = MouseButtons.Right Then

            Try
                Dim tmpInt As Integer = CInt(Me.LBL_ConnectedPipe_Downstream.Text)

                globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, CInt(Me.LBL_ConnectedPipe_Downstream.Text), LBL_ConnectedPipe_Downstream, PopUpConstants.popupSelectData, False)
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Same right-click tooltip behaviour as the downstream label, using the upstream pipe number.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Upstream_MouseDown(sender As Object, e As MouseEventArgs) Handles LBL_ConnectedPipe_Upstream.MouseDown
        'ADDED THE ABILITY TO NAVIGATE TO THE UPSTREAM AND DOWNSTREAM PIPES BY RIGHT-CLICKING THE TOOLTIP AND SELECTING THE PIPE INFO
        If e.Button = MouseButtons.Right Then

            Try
                Dim tmpInt As Integer = CInt(Me.LBL_ConnectedPipe_Upstream.Text)

                globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, CInt(Me.LBL_ConnectedPipe_Upstream.Text), LBL_ConnectedPipe_Upstream, PopUpConstants.popupSelectData, False)
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Releasing the right button hides the tooltip that the matching MouseDown showed.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Downstream_MouseUp(sender As Object, e As MouseEventArgs) Handles LBL_ConnectedPipe_Downstream.MouseUp
        'ADDED THE ABILITY TO NAVIGATE TO THE UPSTREAM AND DOWNSTREAM PIPES BY RIGHT-CLICKING THE TOOLTIP AND SELECTING THE PIPE INFO
        If e.Button = MouseButtons.Right Then
            globalToolTip.Hide()
        End If
    End Sub

    Private Sub LBL_ConnectedPipe_Upstream_MouseUp(sender As Object, e As MouseEventArgs) Handles LBL_ConnectedPipe_Upstream.MouseUp
        'ADDED THE ABILITY TO NAVIGATE TO THE UPSTREAM AND DOWNSTREAM PIPES BY RIGHT-CLICKING THE TOOLTIP AND SELECTING THE PIPE INFO
        If e.Button = MouseButtons.Right Then
            globalToolTip.Hide()
        End If
    End Sub
    ''' <summary>
    ''' Choosing the three-stage valve enables the inflow, outflow and intermediate outflow CdA rows
    ''' and the intermediate orifice trigger frame. Highlighting is then refreshed, except while
    ''' loading.
    ''' </summary>
    Private Sub OPT_ValveType_3Stage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_ValveType_3Stage.CheckedChanged
        LBL_InflowCdA.Enabled = True
        Call EnableTextBox(TXT_InflowCdA, True, False, True)
        CMB_InflowCdAUnits.Enabled = True
        LBL_OutFlowCdA.Enabled = True
        Call EnableTextBox(TXT_OutflowCdA, True, False, False)
        CMB_OutflowCdAUnits.Enabled = True
        LBL_IntermediateOutFlowCdA.Enabled = True
        Call EnableTextBox(TXT_IntermediateOutflowCdA, True, False, False)
        CMB_IntermediateOutflowCdAUnits.Enabled = True
        Call EnableControlsInContainer(Me, FRM_IntermediateOrificeTrigger, True, True, True)
        Call ToggleHighlightTwice()

    End Sub
End Class
