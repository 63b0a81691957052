' Edits a pump's curve configurations and handles the form's buttons. Each configuration has a
' temporary raw data slot held in parallel arrays (mvarTempRawDataObj, mvarRawDataConfigIndex,
' mvarRawDataFileName, mvarTempRawDataOverwrite), numbered 1 to NumTempRawData, with slot 0
' unused. SetupConfigRawData fills these slots from the pump's configurations,
' BTN_PumpConfig_Click remaps them after the curve fit dialog, and GetRawDataString reads them.
' Two combos select a configuration: LoadConfigCombos fills the speed list and then the impeller
' or IGV list for the chosen speed, SetCurrentConfigCombos selects the current configuration in
' them, and LoadCurrentConfig refreshes the reference density, labels and graph. OK and Jump both
' unload the junction data first and stop if that fails.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts
Imports Microsoft.VisualBasic.FileIO.FileSystem
Partial Friend Class Pump_Form
	Inherits System.Windows.Forms.Form
	Implements Junction_Mod.iCommonJunctionForm
	Implements Junction_Mod.iSpecWinCurveData
	Implements Junction_Mod.iCommonJunctionTransientform

    ''' <summary>
    ''' When checked, the outlet and NPSH reference elevation boxes are disabled, given the form's
    ''' background and blanked, so only the inlet elevation applies. Unchecking re-enables them,
    ''' copies the inlet elevation text and colour as starting values, and moves focus to the outlet
    ''' box. An Indeterminate state matches neither case and changes nothing.
    ''' </summary>
    Private Sub CHK_ElevationSame_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_ElevationSame.CheckStateChanged
        Select Case CHK_ElevationSame.CheckState

            Case System.Windows.Forms.CheckState.Checked
                TXT_ElevationOut.Enabled = False
                TXT_ElevationOut.Cursor = Me.Cursor
                TXT_ElevationOut.BackColor = Me.BackColor
                TXT_ElevationOut.Text = ""
                TXT_NPSHRefElevation.Enabled = False
                TXT_NPSHRefElevation.Cursor = Me.Cursor
                TXT_NPSHRefElevation.BackColor = Me.BackColor
                TXT_NPSHRefElevation.Text = ""
            Case System.Windows.Forms.CheckState.Unchecked
                TXT_ElevationOut.Enabled = True
                TXT_ElevationOut.Cursor = System.Windows.Forms.Cursors.IBeam
                TXT_ElevationOut.BackColor = TXT_Elevation.BackColor
                TXT_ElevationOut.Text = TXT_Elevation.Text
                TXT_NPSHRefElevation.Enabled = True
                TXT_NPSHRefElevation.Cursor = System.Windows.Forms.Cursors.IBeam
                TXT_NPSHRefElevation.BackColor = TXT_Elevation.BackColor
                TXT_NPSHRefElevation.Text = TXT_Elevation.Text
                With TXT_ElevationOut
                    If .Enabled And .Visible Then .Focus()
                End With

        End Select
    End Sub

    ''' <summary>
    ''' Returns, through the ByRef arguments, the serialized data and TempObjIndex of the first slot
    ''' whose config index equals ConfigNum. ConfigDataIndex receives that slot number. When no slot
    ''' matches, ConfigDataIndex is 0, RawDataString is empty and TempObjIndex is 0. For example,
    ''' with slot config indexes {_, 2, 1} and ConfigNum 1, slot 2 is returned.
    ''' </summary>
    Public Sub GetRawDataString(
    ByRef ConfigNum As Integer,
    ByRef RawDataString As String,
    ByRef TempObjIndex As Integer,
    ByRef ConfigDataIndex As Integer
    )

        ' In EXE_Mode any runtime error is skipped and execution continues with the next
        ' statement, so an output that fails to compute keeps whatever value it already had.
        If EXE_Mode Then On Error Resume Next

        Dim n As Integer
        Dim Temp_RawDataConfigIndex As Integer

        Temp_RawDataConfigIndex = 0
        ' Linear search from slot 1. Slot 0 is never filled, so 0 can mean "not found". Slots
        ' marked -1 by BTN_PumpConfig_Click never match a real config number.
        For n = 1 To NumTempRawData
            If mvarRawDataConfigIndex(n) = ConfigNum Then
                Temp_RawDataConfigIndex = n
                Exit For
            End If
        Next n

        ConfigDataIndex = Temp_RawDataConfigIndex
        If Temp_RawDataConfigIndex = 0 Then
            RawDataString = ""
            TempObjIndex = 0
        Else
            RawDataString = mvarTempRawDataObj(Temp_RawDataConfigIndex).BuildDataSetData(True)
            TempObjIndex = mvarTempRawDataObj(Temp_RawDataConfigIndex).TempObjIndex
        End If

    End Sub
    Private Function GetFourQuadTabIndex_DEAD() As Integer


    End Function
    ''' <summary>
    ''' A ComboType of 0 rebuilds the speed combo, and any other value rebuilds the impeller/IGV
    ''' combo. The impeller/IGV combo is filtered by the text currently shown in the speed combo, so
    ''' the speed combo must be loaded and selected first. Labels built here must match the text
    ''' that SetCurrentConfigCombos builds, or its lookups fail.
    ''' </summary>
    Private Sub LoadConfigCombos(ByRef ComboType As Integer)

        If EXE_Mode Then On Error Resume Next

        Dim Speed As Single
        Dim ListEntry As String
        Dim n As Integer
        Dim List_Index As Integer
        Dim SpeedFound As Boolean

        If ComboType = 0 Then

            CMB_PumpConfig_RPM.BindStart()

            With FormJctObj.JPump

                ' With no configurations, a single "Unspecified" item is added and selected so the
                ' combo is never empty.
                If .NumConfigs = 0 Then

                    With CMB_PumpConfig_RPM
                        .AFTListAdd("Unspecified", -1)
                        .BindEnd()
                        .SelectedIndex = 0
                    End With

                Else

                    For n = 1 To .NumConfigs

                        With .PumpConfig(n)

                            ' Compressor map mode applies when the option button is checked or
                            ' PumpCategory is 5. A negative RPM means the speed is unspecified.
                            ' Otherwise the label names the map type (non-dimensional or
                            ' corrected) instead of RPM.
                            If OPT_Type_CompressorMap.Checked OrElse (FormJctObj.JPump.PumpCategory = 5) Then
                                If .RPM < 0 Then
                                    ListEntry = "Unspecified Speed"
                                Else
                                    Select Case .CompressorMapType
                                        Case CompressorMapTypeEnum.TYPE_NONDIMENSIONAL
                                            ListEntry = .RPM & " Non-dimensional Speed"
                                        Case CompressorMapTypeEnum.TYPE_CORRECTED
                                            ListEntry = .RPM & " Corrected Speed"
                                    End Select
                                End If
                            Else
                                If .RPM < 0 Then
                                    ListEntry = "Unspecified RPM"
                                Else
                                    ListEntry = ToSTR(.RPM) & " RPM"
                                End If
                            End If

                        End With

                        ' Several configurations can share one speed and differ only by impeller
                        ' or IGV angle, so a label is added only if no existing item has the same
                        ' text. For example, configurations at 1750, 1750 and 3500 RPM produce two
                        ' items. Speed items carry -1 because they do not identify a single
                        ' configuration.
                        SpeedFound = False
                        For List_Index = 0 To CMB_PumpConfig_RPM.AFTList.Count - 1
                            If CMB_PumpConfig_RPM.AFTList(List_Index).Name = ListEntry Then
                                SpeedFound = True
                                Exit For
                            End If
                        Next List_Index
                        If Not SpeedFound Then CMB_PumpConfig_RPM.AFTListAdd(ListEntry, -1)

                    Next n

                    ' No item is selected here; the caller chooses the speed selection.
                    CMB_PumpConfig_RPM.BindEnd()

                End If

            End With

        Else

            CMB_PumpConfig_Impeller.BindStart()

            With FormJctObj.JPump

                If .NumConfigs = 0 Then
                    With CMB_PumpConfig_Impeller
                        .AFTListAdd("Unspecified", -1)
                        .BindEnd()
                        .SelectedIndex = 0
                    End With
                Else

                    ' Turns the combo text back into a speed. The Unspecified label maps to -1 so
                    ' it matches configurations stored with a negative RPM. Otherwise Val reads
                    ' the leading number, so "1750 RPM" gives 1750.
                    If OPT_Type_CompressorMap.Checked OrElse (FormJctObj.JPump.PumpCategory = 5) Then
                        If CMB_PumpConfig_RPM.Text = "Unspecified Speed" Then
                            Speed = -1
                        Else
                            Speed = Val(CMB_PumpConfig_RPM.Text)
                        End If
                        For n = 1 To .NumConfigs
                            With .PumpConfig(n)
                                ' Compares the stored RPM and the parsed speed exactly. Each match
                                ' is added with its configuration number n as the item value, so
                                ' choosing an item identifies that configuration directly.
                                If .RPM = Speed Then
                                    If .IGV_Angle < 0 Then
                                        ListEntry = "Unspecified IGV Angle."
                                    Else
                                        ListEntry = ToSTR(.IGV_Angle)
                                    End If
                                    CMB_PumpConfig_Impeller.AFTListAdd(ListEntry, n)
                                End If
                            End With
                        Next n
                    Else
                        If CMB_PumpConfig_RPM.Text = "Unspecified RPM" Then
                            Speed = -1
                        Else
                            Speed = Val(CMB_PumpConfig_RPM.Text)
                        End If
                        For n = 1 To .NumConfigs
                            With .PumpConfig(n)
                                If .RPM = Speed Then
                                    ' A diameter counts as unspecified when it is negative or its
                                    ' units are "None". Otherwise it is shown with the custom
                                    ' display unit for length.
                                    If .ImpellerDia < 0 Or .ImpellerDiaUnits = "None" Then
                                        ListEntry = "Unspecified Dia."
                                    Else
                                        ListEntry = ToSTR(.ImpellerDia) & " " & GetCustomDisplayUnit(UnitsTypeEnum.ENUM_LENGTH, .ImpellerDiaUnits.Trim)
                                    End If
                                    CMB_PumpConfig_Impeller.AFTListAdd(ListEntry, n)
                                End If
                            End With
                        Next n
                    End If

                    CMB_PumpConfig_Impeller.BindEnd()

                End If

            End With

        End If

    End Sub
    ''' <summary>
    ''' Shows the config combos only when there is a choice to make. If a configuration is current,
    ''' it then sets the curve reference density, recomputes the BEP, and refreshes the
    ''' end-of-curve, axis maximum, name and affinity labels and the curve graph.
    ''' </summary>
    Private Sub LoadCurrentConfig()

        If EXE_Mode Then On Error Resume Next

        Dim Config As PumpConfig
        Dim NextPipeIndex As Integer
        Dim NextPipe As Pipe_Cls

        With FormJctObj.JPump

            If .NumConfigs > 0 Then
                ' A single configuration with an RPM of 0 or less offers nothing to select, so the
                ' combos stay hidden.
                If Not (.NumConfigs = 1 And .PumpConfig(1).RPM <= 0) Then
                    ShowConfigCombos(True)
                Else
                    ShowConfigCombos(False)
                End If
            Else
                ShowConfigCombos(False)
            End If

            ' Nothing below runs without a current configuration; only the combo visibility above
            ' has been set.
            If .NumConfigs = 0 Or .CurrentConfig = 0 Then Exit Sub

            'Determine the Reference Density

            If Not .ParentJctIndex = 0 Then

                ' Default for a pump with a parent junction: the system density converted to
                ' lbm/ft3, or 62.375 lbm/ft3 when the system density units are missing.
                If UnitsExist(SystemData.DensityUnits) Then
                    FormJctObj.CurveRefDensitySolver = SystemData.Density * Units_Mod.Convert_To_lbm_ft3(SystemData.DensityUnits)
                Else
                    FormJctObj.CurveRefDensitySolver = 62.375!
                End If

                ' With variable-constituent properties, the fluid density of the first pipe at the
                ' parent junction (using the absolute parent index) replaces the default. This is
                ' skipped if that junction has no first pipe, or if a constant density is set.
                Select Case SystemData.VariableProperties
                    Case DensityTypeEnum.VariableConstituent
                        NextPipeIndex = JctObj(System.Math.Abs(.ParentJctIndex)).PipeIndex(1)
                        If NextPipeIndex = 0 Then GoTo SkipVariableDensity
                        NextPipe = PipeObj(NextPipeIndex)
                        If UnitsExist(NextPipe.FluidDensityUnits) And SystemData.ConstantDensity = 0 Then
                            FormJctObj.CurveRefDensitySolver = NextPipe.FluidDensity * Units_Mod.Convert_To_lbm_ft3(NextPipe.FluidDensityUnits)
                        End If
                        NextPipe = Nothing
                    Case Else
                        'Do Nothing
                End Select
SkipVariableDensity:

                ' The pump's own reference density setting is applied last and overrides the
                ' values above. NoCorrection keeps the derived value, WaterAtSTP forces 62.375,
                ' and UserSpecified converts the user value when its units exist.
                Select Case .RefDensityType

                    Case refdensityEnum.NoCorrection
                        'Do Nothing

                    Case refdensityEnum.WaterAtSTP
                        FormJctObj.CurveRefDensitySolver = 62.375

                    Case refdensityEnum.UserSpecified
                        If UnitsExist(.RefDensityUserUnits) Then
                            FormJctObj.CurveRefDensitySolver = .RefDensityUserValue * Units_Mod.Convert_To_lbm_ft3(.RefDensityUserUnits)
                        Else
                        End If

                End Select

            Else
                ' A pump with no parent junction always uses 62.375 lbm/ft3.
                FormJctObj.CurveRefDensitySolver = 62.375
            End If

            ' The BEP of the current configuration is recomputed with the reference density just
            ' set, before any labels or graphs use it.
            .UpdateBEP(.CurrentConfig, 0, FormJctObj.CurveRefDensitySolver, 0)

            With .PumpConfig(.CurrentConfig)

                ' A known runout flow fixes the maximum axis value of all three curve graphs, so
                ' those boxes are filled and locked. RunoutFlowType 1 selects the variable
                ' volumetric flow unit type. Without a runout flow, the boxes are re-enabled and
                ' keep their existing text.
                If UnitsExist(.RunoutFlowUnits) Then
                    LBL_EndofCurve.Text = "End of Curve:" & ControlChars.NewLine & ToSTR(.RunoutFlow) & " " & Units_Mod.GetCustomDisplayUnit(If(.RunoutFlowType = 1, UnitsTypeEnum.ENUM_FLOW_VOL_VAR, UnitsTypeEnum.ENUM_FLOW_VOL), .RunoutFlowUnits)
                    TXT_MaxAxisValue_Pump.Text = ToSTR(.RunoutFlow)
                    CommonControls.EnableTextBox(TXT_MaxAxisValue_Pump, False, False, False)
                    TXT_MaxAxisValue_NPSHR.Text = ToSTR(.RunoutFlow)
                    CommonControls.EnableTextBox(TXT_MaxAxisValue_NPSHR, False, False, False)
                    TXT_MaxAxisValue_Efficiency.Text = ToSTR(.RunoutFlow)
                    CommonControls.EnableTextBox(TXT_MaxAxisValue_Efficiency, False, False, False)
                Else
                    LBL_EndofCurve.Text = "End of Curve:" & ControlChars.NewLine & "None"
                    CommonControls.EnableTextBox(TXT_MaxAxisValue_Pump, True, False, False)
                    CommonControls.EnableTextBox(TXT_MaxAxisValue_NPSHR, True, False, False)
                    CommonControls.EnableTextBox(TXT_MaxAxisValue_Efficiency, True, False, False)
                End If

                LBL_ConfigName.Text = .ConfigName

                ' Runs after the axis maximum boxes are set.
                UpdatePumpCurveGraph(0)

                If .NPSHAffinityExponent > 0 Then
                    LBL_AffinityExponent.Text = "Affinity Exponent:" & ControlChars.NewLine & ToSTR(.NPSHAffinityExponent)
                Else
                    LBL_AffinityExponent.Text = "Affinity Exponent:" & ControlChars.NewLine & "None"
                End If

                ' Slurry derating fields are refreshed only when SSL is enabled and the derating
                ' is linked to the pump curve.
                If SSLEnabled And OPT_DeratingImpellerLink_LinkToPumpCurve.Checked Then
                    UpdateLinkedSlurryDeratingFields()
                End If

            End With

        End With

    End Sub
    ''' <summary>
    ''' Syncs both combos to the pump's CurrentConfig. With configurations but no current one, the
    ''' speed list is loaded, its first item is selected, and the combos are shown only when there
    ''' is more than one configuration.
    ''' </summary>
    Private Sub SetCurrentConfigCombos()

        If EXE_Mode Then On Error Resume Next
        Dim List_Index As Integer
        Dim ComboText As String

        With FormJctObj.JPump

            If .NumConfigs = 0 Then
                ShowConfigCombos(False)
            ElseIf .CurrentConfig = 0 Then
                LoadConfigCombos(0)
                CMB_PumpConfig_RPM.SelectedIndex = 0
                If .NumConfigs > 1 Then ShowConfigCombos(True) Else ShowConfigCombos(False)
            Else
                With .PumpConfig(.CurrentConfig)
                    LoadConfigCombos(0)
                    If OPT_Type_CompressorMap.Checked OrElse (FormJctObj.JPump.PumpCategory = 5) Then
                        If .RPM < 0 Then
                            ComboText = "Unspecified Speed"
                        Else
                            Select Case .CompressorMapType
                                Case CompressorMapTypeEnum.TYPE_NONDIMENSIONAL
                                    ComboText = .RPM & " Non-dimensional Speed"
                                Case CompressorMapTypeEnum.TYPE_CORRECTED
                                    ComboText = .RPM & " Corrected Speed"
                            End Select
                        End If
                    Else
                        If .RPM < 0 Then
                            ComboText = "Unspecified RPM"
                        Else
                            ComboText = ToSTR(.RPM) & " RPM"
                        End If
                    End If
                    ' Builds the same label LoadConfigCombos produced for this configuration's
                    ' speed and finds its index. If that index is already selected, setting it
                    ' again would raise no SelectedIndexChanged, so the handler is called
                    ' directly; otherwise setting the index raises it.
                    List_Index = Find_ComboBox_ListIndex(CMB_PumpConfig_RPM, ComboText, False, False)
                    If CMB_PumpConfig_RPM.SelectedIndex = List_Index Then
                        CMB_PumpConfig_RPM_SelectedIndexChanged(CMB_PumpConfig_RPM, New System.EventArgs())
                    Else
                        CMB_PumpConfig_RPM.SelectedIndex = List_Index
                    End If
                    If OPT_Type_CompressorMap.Checked OrElse (FormJctObj.JPump.PumpCategory = 5) Then
                        If .IGV_Angle < 0 Then
                            ComboText = "Unspecified IGV Angle."
                        Else
                            ComboText = ToSTR(.IGV_Angle)
                        End If
                    Else
                        If .ImpellerDia < 0 Or Not UnitsExist(.ImpellerDiaUnits) Then
                            ComboText = "Unspecified Dia."
                        Else
                            ComboText = ToSTR(.ImpellerDia) & " " & .ImpellerDiaUnits.Trim
                        End If
                    End If
                    ' The impeller or IGV label for the current configuration is then selected by
                    ' matching its text.
                    Call Change_ComboBox_ListIndex(CMB_PumpConfig_Impeller, ComboText, False, False, False)
                End With
            End If

        End With

    End Sub
    ''' <summary>
    ''' If no pump is chosen in the optimization list or optimization is off, the custom list and
    ''' custom combo are reloaded. Otherwise the current tab is kept and SettingOptimizationList is
    ''' cleared.
    ''' </summary>
    Private Sub LoadCustomJcts()

        If EXE_Mode Then On Error Resume Next
        Dim CurrentTab As Integer

        CurrentTab = TAB_Specs.SelectedIndex
        If LST_PumpList.SelectedIndex = -1 Or Not OPT_Optimize_Optimize.Checked Then
            LoadCustomData(CMB_CustomList, 17)
            DBCustom_Mod.SetCustomCombo(Me)
        Else
            TAB_Specs.SelectedIndex = CurrentTab
            SettingOptimizationList = False
        End If

    End Sub
    ''' <summary>
    ''' A negative coordinate centres the form. Otherwise only the location is set; the zero width
    ''' and height are ignored because BoundsSpecified.Location is passed.
    ''' </summary>
    Public Sub PositionForm(ByRef FormPositionLeft As Single, ByRef FormPositionTop As Single)

        If FormPositionLeft < 0 Or FormPositionTop < 0 Then
            CommonControls.CenterForm(Me)
        Else
            SetBounds(FormPositionLeft, FormPositionTop, 0, 0, Windows.Forms.BoundsSpecified.Location)
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds one temporary raw data slot per configuration, with slot n mapped to configuration
    ''' n. For a configuration with a data file name found in RawDataManager, the shared data set is
    ''' serialized and parsed into a separate RawDataSet. The slot records the source index and
    ''' registers a reference for this junction and the current scenario.
    ''' </summary>
    Private Sub SetupConfigRawData()

        If EXE_Mode Then On Error Resume Next

        Dim n As Integer
        Dim RawDataIndex As Integer
        Dim TempString As String
        Dim NextIndex As Integer

        NumTempRawData = FormJctObj.JPump.NumConfigs
        ' ReDim without Preserve discards all earlier slots, so any pending edits held in them are
        ' lost.
        ReDim mvarTempRawDataObj(NumTempRawData)
        ReDim mvarRawDataConfigIndex(NumTempRawData)
        ReDim mvarRawDataFileName(NumTempRawData)
        ReDim mvarTempRawDataOverwrite(NumTempRawData)

        For n = 1 To NumTempRawData

            mvarTempRawDataObj(n) = New RawDataSet
            mvarTempRawDataObj(n).ResetNumYGroups(3)
            mvarRawDataConfigIndex(n) = n
            mvarRawDataFileName(n) = FormJctObj.JPump.PumpConfig(n).RawDataFileName

            If Not EmptyString(mvarRawDataFileName(n)) Then
                RawDataIndex = RawDataManager.GetDataSetIndex(mvarRawDataFileName(n))
                If RawDataIndex > 0 Then
                    TempString = RawDataManager.DataSet(RawDataIndex).BuildDataSetData(True)
                    NextIndex = 1
                    With mvarTempRawDataObj(n)
                        .ParseDataSetData(TempString, NextIndex, True)
                        .TempObjIndex = RawDataIndex
                        .AddRefObj(FormJctObj.JctIndex, ScenarioMgr.CurrentNumber, 1)
                    End With
                End If
            Else
                ' If the current configuration has no raw data file name, ClearConfigs is called
                ' on the pump.
                If n = FormJctObj.JPump.CurrentConfig Then FormJctObj.JPump.ClearConfigs()
            End If

        Next n

    End Sub
    ''' <summary>
    ''' When configurations exist, the pressure type limits the static/stagnation options.
    ''' Static-only forces static and disables stagnation; stagnation-only forces stagnation and
    ''' disables static; when both are available, stagnation is enabled. With no configurations,
    ''' compressor map mode forces stagnation and disables static; otherwise static is enabled.
    ''' </summary>
    Private Sub SetStagnationEnabled()

        If FormJctObj.JPump.NumConfigs >= 1 Then
            Select Case FormJctObj.JPump.PressureType
                Case PressureTypeEnum.PressureType_Stagnation_Available_Static_Available
                    OPT_Stagnation_Stagnation.Enabled = True
                Case PressureTypeEnum.PressureType_Static_Only
                    OPT_Stagnation_Static.Checked = True
                    OPT_Stagnation_Stagnation.Enabled = False
                Case PressureTypeEnum.PressureType_OnlyStag
                    OPT_Stagnation_Stagnation.Enabled = True
                    OPT_Stagnation_Stagnation.Checked = True
                    OPT_Stagnation_Static.Enabled = False
            End Select
        ElseIf OPT_Type_CompressorMap.Checked Then
            OPT_Stagnation_Static.Enabled = False
            OPT_Stagnation_Stagnation.Checked = True
        Else
            OPT_Stagnation_Static.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' The icon size label and combo are enabled from the negated check state. When the box is
    ''' unchecked, the combo is set to the workspace's junction icon size; if that fails, the
    ''' selection is left as it was.
    ''' </summary>
    Private Sub CHK_DefaultIconSize_CheckStateChanged(eventSender As Object, eventArgs As EventArgs)

        LBL_IconSize.Enabled = Not CBoolean(ToSTR(CInt(CHK_DefaultIconSize.CheckState)))
        CMB_IconSize.Enabled = LBL_IconSize.Enabled

        If CHK_DefaultIconSize.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            Try
                CMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(WorkspacePref.JunctionIconSize)
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Sets Cancelled before closing so the caller can tell the form was cancelled.
    ''' </summary>
    Private Sub BTN_Cancel_Click(eventSender As Object, eventArgs As EventArgs)

        'User clicked Cancel button
        Cancelled = True                'Tell the calling program we were cancelled

        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()

    End Sub
    ''' <summary>
    ''' The notes tab is rechecked against the now-empty text.
    ''' </summary>
    Private Sub BTN_ClearText_Click(eventSender As Object, eventArgs As EventArgs)

        TXT_Notes.Text = ""
        CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)

    End Sub
    Private Sub TXT_Notes_Leave(eventSender As Object, eventArgs As EventArgs)

        ' Rechecks the notes tab against the text whenever focus leaves the notes box.
        CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)

    End Sub
    Private Sub BTN_SizingSummary_Click(eventSender As Object, eventArgs As EventArgs)


    End Sub
    Private Sub BTN_Help_Click(eventSender As Object, eventArgs As EventArgs)

        ' Opens the help topic for the pump, compressor and fan specifications window.
        AFTHelp(HelpEnum.Pump_Compressor_Fan_Specifications_Window).OpenHelpFile()

    End Sub
    ''' <summary>
    ''' Jumps to another workspace object after unloading this junction's data; if the unload fails,
    ''' the jump is aborted and any pending targets are cleared. Pending JumpToPipeIndex or
    ''' JumpToJctIndex values skip the find dialog; otherwise the user picks a target. A junction of
    ''' the same type is reloaded into this form in place. Any other junction, or a pipe, closes the
    ''' form with OK and passes the target through FORMInput.
    ''' </summary>
    Private Sub BTN_Jump_Click(eventSender As Object, eventArgs As EventArgs)

        Dim FindObjForm As New FindWkspcObjects_Form
        Dim OldJctIndex As Integer

        If EXE_Mode Then On Error Resume Next

        If Not UnloadJctData() Then
            JumpToJctIndex = 0
            JumpToPipeIndex = 0
            Exit Sub
        Else
            OldJctIndex = CurrentJctIndex
            If JumpToPipeIndex = 0 And JumpToJctIndex = 0 Then
                FindObjForm.ShowJump(Me)
                FindObjForm.ShowDialog(Me)
            ElseIf JumpToPipeIndex > 0 Then
                FindObjForm.JumpToPipeIndex = JumpToPipeIndex
                FindObjForm.JumpToJctIndex = 0
            ElseIf JumpToJctIndex > 0 Then
                FindObjForm.JumpToPipeIndex = 0
                FindObjForm.JumpToJctIndex = JumpToJctIndex
            End If
            ' Cancelling, or choosing the junction already shown, keeps the form open, disables
            ' Cancel and clears the pending targets.
            If FindObjForm.DialogResult = System.Windows.Forms.DialogResult.Cancel Or FindObjForm.JumpToJctIndex = OldJctIndex Then
                BTN_Cancel.Enabled = False
                JumpToPipeIndex = 0
                JumpToJctIndex = 0
                FindObjForm.Dispose()
                Exit Sub
            Else
                If FindObjForm.JumpToJctIndex > 0 Then
                    If JctObj(FindObjForm.JumpToJctIndex).JctType = JctObj(OldJctIndex).JctType Then
                        ' Order matters: the form object and raw data slots are reset before
                        ' CurrentJctIndex moves to the new junction and New_JctLoad loads it.
                        SetFormObj()
                        SetupConfigRawData()
                        CurrentJctIndex = FindObjForm.JumpToJctIndex
                        FORMInput.JumpToJctIndex = CurrentJctIndex
                        SelectObjectGraphics(CurrentJctIndex, False)
                        New_JctLoad()
                        ' Both build strings are taken after New_JctLoad, so they capture the
                        ' newly loaded junction as its entry state.
                        FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
                        OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
                        JumpToPipeIndex = 0
                        JumpToJctIndex = 0
                        FindObjForm.Dispose()
                        Exit Sub
                    Else
                        JumpToJctIndex = FindObjForm.JumpToJctIndex
                        JumpToPipeIndex = FindObjForm.JumpToPipeIndex
                        FORMInput.JumpToJctIndex = JumpToJctIndex
                        SelectObjectGraphics(JumpToJctIndex, False)
                        DialogResult = System.Windows.Forms.DialogResult.OK
                        Me.Close()
                    End If
                Else
                    JumpToJctIndex = FindObjForm.JumpToJctIndex
                    JumpToPipeIndex = FindObjForm.JumpToPipeIndex
                    FORMInput.JumpToPipeIndex = JumpToPipeIndex
                    ' Pipes are passed to SelectObjectGraphics as a negative index, which
                    ' distinguishes them from junctions.
                    SelectObjectGraphics(-JumpToPipeIndex, False)
                    DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If
        End If

        FindObjForm.Dispose()
    End Sub
    Private Sub BTN_OK_Click(eventSender As Object, eventArgs As EventArgs)

        If EXE_Mode Then On Error Resume Next

        ' The form closes only if UnloadJctData succeeds; otherwise it stays open for correction.
        If Not UnloadJctData() Then Exit Sub

        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
    ''' <summary>
    ''' Opens the curve fit dialog as a pump or PAT editor and, on OK, copies the configurations
    ''' back and remaps the raw data slots to the new configuration numbers. Any other dialog result
    ''' leaves everything unchanged.
    ''' </summary>
    Private Sub BTN_PumpConfig_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_PumpConfig.Click

        If EXE_Mode Then On Error Resume Next

        Dim n As Integer
        Dim m As Integer
        Dim DatasetIndex As Integer
        Dim AnswerValue As System.Windows.Forms.DialogResult
        Dim PumpConfig_Form As CurveFit_Form

        ButtonFlash(False)

        ' Creates the raw data slots on first use so the remapping below has slots to work on.
        If NumTempRawData = 0 Then SetupConfigRawData()

        PumpConfig_Form = New CurveFit_Form
        If OPT_Category_PAT.Checked Then
            PumpConfig_Form.PumpCompType = CurveFit_Form.pumpcomptypeEnum.pumpcomptypePAT
        Else
            PumpConfig_Form.PumpCompType = CurveFit_Form.pumpcomptypeEnum.pumpcomptypePump
        End If
        PumpConfig_Form.ShowPumpData(FormJctObj, Me)
        AnswerValue = PumpConfig_Form.ShowDialog(Me)
        Me.BringToFront()

        If AnswerValue <> System.Windows.Forms.DialogResult.OK Then
            PumpConfig_Form.Dispose()
            Exit Sub
        End If

        PumpConfig_Form.XferPumpDataFromForm(FormJctObj)                                     'Actual configs

        ' A slot whose configuration was deleted in the dialog (NewConfigNumber 0) is marked -1 so
        ' it matches no configuration.
        For n = 1 To NumTempRawData
            If mvarRawDataConfigIndex(n) > 0 Then
                If PumpConfig_Form.NewConfigNumber(mvarRawDataConfigIndex(n)) = 0 Then mvarRawDataConfigIndex(n) = -1
            End If
        Next n

        ' Walks the dialog's configurations in order. An existing configuration reuses the slot
        ' holding its original index, and a new one appends a slot with file name "None". Either
        ' way, the slot takes the dialog's data set and is pointed at configuration n. Example:
        ' originals 1 and 2, with 1 deleted and one added, gives slot 1 = -1, slot 2 = config 1
        ' and a new slot 3 = config 2.
        For n = 1 To PumpConfig_Form.NumConfigs
            If PumpConfig_Form.OrigainalConfigIndex(n) > 0 Then
                DatasetIndex = 0
                For m = 1 To NumTempRawData
                    If mvarRawDataConfigIndex(m) = PumpConfig_Form.OrigainalConfigIndex(n) Then
                        DatasetIndex = m
                        Exit For
                    End If
                Next m
                If DatasetIndex > 0 Then mvarTempRawDataObj(DatasetIndex) = Nothing
            Else
                'Add the Data for a new config
                NumTempRawData = NumTempRawData + 1
                ReDim Preserve mvarTempRawDataObj(NumTempRawData)
                ReDim Preserve mvarRawDataConfigIndex(NumTempRawData)
                ReDim Preserve mvarRawDataFileName(NumTempRawData)
                ReDim Preserve mvarTempRawDataOverwrite(NumTempRawData)
                DatasetIndex = NumTempRawData
                mvarRawDataFileName(NumTempRawData) = "None"
            End If
            mvarTempRawDataObj(DatasetIndex) = PumpConfig_Form.DataSet(n)
            mvarRawDataConfigIndex(DatasetIndex) = n
        Next n

        ' A lone configuration becomes current automatically before the combos are synced.
        If FormJctObj.JPump.NumConfigs = 1 Then FormJctObj.JPump.CurrentConfig = 1
        SetCurrentConfigCombos()
        PumpConfig_Form.Close()
        PumpConfig_Form.Dispose()

        ' The pump type is re-read from the option frame. If the impeller trim ratio option is on
        ' and trim is usable, the actual-impeller option is enabled and its units default to the
        ' current configuration's diameter units. If trim is unusable while actual impeller is
        ' chosen, the trim box is unchecked.
        FormJctObj.JPump.PumpType = GetOption(FRM_Type, -1)
        If FRM_ImpellerRatio.AFTCheckBox.Checked Then
            If FormJctObj.JPump.ImpellerTrimOkToUse Then
                OPT_ImpellerRatio_ActualImpeller.Enabled = True
                If Not UnitsExist(LBL_ImpellerTrimUnits.Text) Then
                    LBL_ImpellerTrimUnits.Text = Units_Mod.GetCustomDisplayUnit(UnitsTypeEnum.ENUM_LENGTH, FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).ImpellerDiaUnits)
                End If
            Else
                If OPT_ImpellerRatio_ActualImpeller.Checked Then FRM_ImpellerRatio.AFTCheckBox.Checked = False
            End If
        End If

        ' With viscosity correction based on a calculated BEP flow, that option's handler is rerun
        ' so it uses the new curves.
        If CHK_ViscosityCorrection.CheckState = System.Windows.Forms.CheckState.Checked Then
            If OPT_HeadCorrection_BaseCorrectionOnBEP.Checked Then
                If OPT_BEPFlow_Calculated.Checked Then
                    OPT_BEPFlow_Calculated_CheckedChanged(OPT_BEPFlow_Calculated, New System.EventArgs())
                End If
            End If
        End If

        ' With no current configuration there is no curve to draw, so all three graphs are
        ' emptied.
        If FormJctObj.JPump.CurrentConfig = 0 Then
            GRA_Curve.Series.Clear()
            GRA_Efficiency.Series.Clear()
            GRA_NPSHR.Series.Clear()
        End If
        TAB_Curve.SelectedTab = TAB_Curve_PumpGraph

        ' The entry flag FourQuadSSOPOnEntry is cleared when the four-quadrant transform is single
        ' speed, single phase. The rotational inertia and four-quadrant model controls then
        ' re-evaluate their enabled state.
        If FormJctObj.JPump.FourQuadEntry_TransformType = FourQuadTransforms.TransformEnum.SingleSpeedSinglePhase Then FourQuadSSOPOnEntry = False
        SetEstTotalRotInertiaEnableState()
        SetFourQuadrantModelEnableState()

        'If using automatic hydraulic model in 4Q, update the hydraulic model.
        Dim speed As Single = -1
        ' The automatic four-quadrant hydraulic model is refreshed only when the speed text parses
        ' to a positive number; speed starts at -1 so a failed parse cannot pass.
        If (OPT_HydroModel_4Q_Automatic.Checked AndAlso Single.TryParse(TXT_Inert_PumpSpeed.Text, speed) AndAlso speed > 0) Then
            OPT_HydroModel_4Q_Automatic_CheckedChanged(Nothing, Nothing) 'Use the same routine as the radio button click
        End If

    End Sub
End Class
