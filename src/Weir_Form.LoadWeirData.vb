' Fills the weir junction specification form from the junction held in FormJctObj and keeps a few
' dependent controls in step with the user's choices. New_JctLoad is the entry point. It prepares
' FormJctObj, either from the template JctObj(0) for global edits and custom reviews or from the
' selected junction. It then loads unit lists and combos, calls Load_WeirData to copy basic, area,
' reference pressure, transient and event values into the controls, and finally applies any
' read-only mode. LoadFlag stays True for the whole load so that control events fired by these
' assignments can tell they are not user edits. Option Compare Text makes the string comparisons
' in this file case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Web.HttpUtility
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports Northwoods.Go
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors

Partial Friend Class Weir_Form
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    ''' <summary>
    ''' Copies every stored weir value into the form. Each value that has units follows one pattern:
    ''' select the stored unit in its combo first, and write the number only when that unit was
    ''' found. A value whose unit is missing from the list, for example because Load_Units was not
    ''' run first, is left blank instead of being shown in the wrong unit.
    ''' </summary>
    Private Sub Load_WeirData()

        ' Only in EXE_Mode are errors routed to the handler, which reports them and resumes at the
        ' next statement so one bad field does not stop the rest of the load. Otherwise errors
        ' propagate to the caller.
        If EXE_Mode Then On Error GoTo ErrorHandler

        Dim MatchFound As Boolean
        Dim I, J As Integer

        Call SetupJctName(Me)

        ' The snapshot from BuildJctTypeData is taken before any control is filled, so it reflects
        ' the stored junction and not edits made on the form. It stays empty when the junction has
        ' no custom name.
        OriginalCustomData = "" ' reset the custom compare 
        If Not EmptyString(FormJctObj.CustomName) Then
            Call SetCustomCombo(Me)
            OriginalCustomData = FormJctObj.JWeir.BuildJctTypeData(True)
        End If

        With FormJctObj.JWeir
            'Start of Basic Data
            '==================================================================================
            ' Load Basic Data 

            'Weir Type
            CMB_WeirType.AFTListSetSelectedItem(.WeirType, True)

            'Validated TextBox Control "TXT_SurfacePressure"
            'Associated Dropdown "CMB_SurfacePressureUnits"
            MatchFound = Change_ComboBox_ListIndex(CMB_SurfacePressureUnits, _
                                                   .SurfacePressureUnits, False, False, False)
            ' Change_ComboBox_ListIndex returns whether the stored unit exists in the combo. Only
            ' on a match is the value written, so the text box and its unit always agree.
            If MatchFound Then
                TXT_SurfacePressure.Text = .SurfacePressure
            End If

            'Validated TextBox Control "TXT_NotchElevation"
            'Associated Dropdown "CMB_NotchElevation"
            MatchFound = Change_ComboBox_ListIndex(CMB_NotchElevation, _
                                                   .NotchElevationUnits, False, False, False)
            If MatchFound Then
                TXT_NotchElevation.Text = .NotchElevation
            End If

            'Validated TextBox Control "TXT_NotchWidth"
            'Associated Dropdown "CMB_NotchWidthUnits"
            MatchFound = Change_ComboBox_ListIndex(CMB_NotchWidthUnits, _
                                                   .NotchWidthUnits, False, False, False)
            If MatchFound Then
                TXT_NotchWidth.Text = .NotchWidth
            End If

            'Validated TextBox Control "TXT_ChannelWidth"
            'Associated Dropdown "CMB_ChannelWidthUnits"
            MatchFound = Change_ComboBox_ListIndex(CMB_ChannelWidthUnits, _
                                                   .ChannelWidthUnits, False, False, False)
            If MatchFound Then
                TXT_ChannelWidth.Text = .ChannelWidth
            End If

            'Standalone Dropdown "CMB_NumContractions"
            CMB_NumContractions.AFTListSetSelectedItem(.NumContractions, True)

            'Validated TextBox Control "TXT_UpstreamBottomElevation"
            'Associated Dropdown "CMB_UpstreamBottomElevation"
            MatchFound = Change_ComboBox_ListIndex(CMB_UpstreamBottomElevation, _
                                                   .UpstreamBottomElevationUnits, False, False, False)
            If MatchFound Then
                TXT_UpstreamBottomElevation.Text = .UpstreamBottomElevation
            End If

            'Validated TextBox Control "TXT_UpstreamWeirHeight"
            'Associated Dropdown "CMB_UpstreamWeirHeightUnits"
            MatchFound = Change_ComboBox_ListIndex(CMB_UpstreamWeirHeightUnits, _
                                                   .UpstreamWeirHeightUnits, False, False, False)
            ' A weir height of zero or less is shown as an empty box rather than "0", the same as
            ' when its unit is not found.
            If MatchFound And .UpstreamWeirHeight > 0 Then
                TXT_UpstreamWeirHeight.Text = .UpstreamWeirHeight
            End If


            'Option Buttons Frame "FRM_UpstreamArea"
            'Value Option Button  "OPT_UpstreamArea_Constant"
            'Table Option Button  "OPT_UpstreamArea_Variable"
            Select Case .UseUpstreamAreaData
                ' Only flag values 0 and 1 select an option. Any other value leaves both upstream
                ' area options as they were.
                Case 0
                    OPT_UpstreamArea_Constant.Checked = True
                Case 1
                    OPT_UpstreamArea_Variable.Checked = True
            End Select

            'Validated TextBox Control "TXT_UpstreamArea"
            'Associated Dropdown "CMB_UpstreamAreaUnits"
            'Associated Grid "GRD_UpstreamArea"
            MatchFound = Change_ComboBox_ListIndex(CMB_UpstreamAreaUnits, _
                                                   .UpstreamAreaUnits, False, False, False)
            ' The unit must match even for table data, so a stored unit missing from the list
            ' leaves both the text box and GRD_UpstreamArea unfilled.
            If MatchFound Then
                If .UseUpstreamAreaData = 0 Then
                    TXT_UpstreamArea.Text = .UpstreamArea
                Else
                    .UpstreamAreaData.LoadDataIntoGrid(GRD_UpstreamArea)
                End If
            End If

            'Validated TextBox Control "TXT_DownstreamBottomElevation"
            'Associated Dropdown "CMB_DownstreamBottomElevation"
            MatchFound = Change_ComboBox_ListIndex(CMB_DownstreamBottomElevation, _
                                                   .DownstreamBottomElevationUnits, False, False, False)
            If MatchFound Then
                TXT_DownstreamBottomElevation.Text = .DownstreamBottomElevation
            End If

            ' The downstream side has a third state, -1 for infinite area, in addition to constant
            ' (0) and table (1).
            Select Case .UseDownstreamAreaData
                Case -1
                    OPT_DownstreamArea_Infinite.Checked = True
                Case 0
                    OPT_DownstreamArea_Constant.Checked = True
                Case 1
                    OPT_DownstreamArea_Variable.Checked = True
            End Select
            'Validated TextBox Control "TXT_DownstreamArea"
            'Associated Dropdown "CMB_DownstreamAreaUnits"
            'Associated Grid "GRD_DownstreamArea"
            MatchFound = Change_ComboBox_ListIndex(CMB_DownstreamAreaUnits, _
                                                   .DownstreamAreaUnits, False, False, False)
            If MatchFound Then
                If .UseDownstreamAreaData = 0 Then
                    TXT_DownstreamArea.Text = .DownstreamArea
                ' An infinite downstream area has no value, so the box is cleared rather than
                ' showing the stored DownstreamArea.
                ElseIf .UseDownstreamAreaData = -1 Then
                    TXT_DownstreamArea.Text = ""
                Else
                    .DownstreamAreaData.LoadDataIntoGrid(GRD_DownstreamArea)
                End If
            End If

            'Validated TextBox Control "TXT_ReferencePressure"
            'Associated Dropdown "CMB_ReferencePressureUnits"
            TXT_ReferencePressure.Text = ""
            ' The checkbox is ticked for any nonzero flag, but the height and its unit are loaded
            ' only for -1. For example, a flag of 1 ticks the box while leaving the text empty,
            ' because it was cleared just above.
            SetCheckBox(CHK_ReferencePressure, (.UseReferencePressure <> 0))
            If .UseReferencePressure = -1 Then
                MatchFound = Change_ComboBox_ListIndex(CMB_ReferencePressureUnits, _
                                                       .ReferenceLiquidUpHeightUnits, False, False, False)
                If MatchFound Then
                    TXT_ReferencePressure.Text = .ReferenceLiquidUpHeight
                End If
            End If

            ' Index 0 is the template used for global edits, whose pipe labels SetGlblEdt sets to
            ' "None", so connected pipe names are filled in only for a real junction.
            If CurrentJctIndex > 0 Then Call SetConnectedPipeLabels()

            'Start of Transient Data Tab
            '==================================================================================
            ' Transient Data Tab
            ' Setup grid headers
            Call LoadTransientGridHeaders()

            ' The two transient tables are loaded the same way into separate grids. Grid rows are
            ' first resized to NumDataPoints, and then rows 1 to NumDataPoints receive X in column
            ' 1 and Y in column 2.
            For J = 0 To 1
                Select Case J
                    Case 0 'Transient1Frame
                        Call ResetMaxGridRowsOnDataLoad(GRD_TransientData_FirstTransient, _
                                                                                .TransientData(J).NumDataPoints, 1, True)
                        With .TransientData(J)
                            For I = 1 To .NumDataPoints
                                ' X values are shown in the preferred unit for parameter index 24.
                                ' They are written unchanged when the stored unit already matches.
                                ' Otherwise they are scaled by the stored-to-preferred conversion
                                ' factor and formatted, so a factor of 2 turns a stored 1.5 into a
                                ' formatted 3.
                                If ComponentData.ParameterData.PreferredUnits(24) = .XUnits Then
                                    GRD_TransientData_FirstTransient.TextMatrix(I, 1) = .XValue(I)
                                Else
                                    GRD_TransientData_FirstTransient.TextMatrix(I, 1) = FormatStandard _
                                            ((.XValue(I) * GetConversionFactor _
                                            (24, .XUnits, ComponentData.ParameterData.PreferredUnits(24))), True)
                                End If
                                ' Y values not above the threshold from GetSpecialOutputFlags(0,
                                ' True) are shown as empty cells instead of as numbers.
                                If .YValue(I, 1) > GetSpecialOutputFlags(0, True) Then
                                    GRD_TransientData_FirstTransient.TextMatrix(I, 2) = .YValue(I, 1)
                                Else
                                    GRD_TransientData_FirstTransient.TextMatrix(I, 2) = ""
                                End If
                            Next
                        End With
                        SetCheckBox(CHK_RepeatTransient_FirstTransient, FormJctObj.JWeir.RepeatTransient(J))
                    Case 1 'Transient2Frame
                        Call ResetMaxGridRowsOnDataLoad(GRD_TransientData_SecondTransient, _
                                                                                .TransientData(J).NumDataPoints, 1, True)
                        With .TransientData(J)
                            For I = 1 To .NumDataPoints
                                If ComponentData.ParameterData.PreferredUnits(24) = .XUnits Then
                                    GRD_TransientData_SecondTransient.TextMatrix(I, 1) = .XValue(I)
                                Else
                                    ' Same conversion as the first table: the stored X is scaled
                                    ' from .XUnits to the preferred unit for index 24 before
                                    ' formatting.
                                    GRD_TransientData_SecondTransient.TextMatrix(I, 1) = FormatStandard _
                                            ((.XValue(I) * GetConversionFactor _
                                            (24, .XUnits, ComponentData.ParameterData.PreferredUnits(24))), True)
                                End If
                                If .YValue(I, 1) > GetSpecialOutputFlags(0, True) Then
                                    GRD_TransientData_SecondTransient.TextMatrix(I, 2) = .YValue(I, 1)
                                Else
                                    GRD_TransientData_SecondTransient.TextMatrix(I, 2) = ""
                                End If
                            Next
                        End With
                        SetCheckBox(CHK_RepeatTransient_SecondTransient, FormJctObj.JWeir.RepeatTransient(J))

                End Select
            Next J

            ' All options in the three frames are cleared first, so after the Select blocks below
            ' only the option matching the stored value is checked. A value outside the listed
            ' cases leaves none checked.
            ClearOptions(FRM_TransientData)
            ClearOptions(FRM_ApplyTransient)
            ClearOptions(FRM_Event)

            Select Case .PctDependentValues
                Case 0
                    OPT_AbsoluteTransient_Absolute.Checked = True
                Case 1
                    OPT_AbsoluteTransient_Relative.Checked = True
            End Select
            ' AbsoluteTime also controls how many events are loaded below: 0 loads none, 1 loads
            ' only the first event, and 2 or 3 load both.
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
            ' J is reused here as a scratch index for combo lookups. That is possible only because
            ' the transient loop above has already finished with it.
            For I = 0 To 1
                Select Case I
                    Case 0 'Event 1
                        ' The event combo list is filled whenever this event is in use, even when
                        ' no parameter is stored, so the user can still choose one.
                        If .AbsoluteTime >= 1 Then
                            Call LoadEventsinCombo(CMB_EventParameter_FirstEvent)
                            ' A negative EventParameter means no event parameter is stored, and
                            ' the remaining event controls are left untouched.
                            If .EventParameter(I) >= 0 Then
                                J = CMB_EventParameter_FirstEvent.AFTListGetIndex _
                                    (.EventParameter(I))
                                If J >= 0 Then CMB_EventParameter_FirstEvent.SelectedIndex = J
                                ' When the parameter resolves to the first list entry, the event's
                                ' multi-condition control is given an ID built from the operator.
                                ' For example, operator 7 gives "M007".
                                If J = 0 Then
                                    CType(FRM_EventTab_FirstEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID = "M" & Format(.EventOperator(I), "000")
                                End If
                                ' AFTListGetIndex returns -1 when the stored value is not in the
                                ' list. The guard then keeps the combo's current selection instead
                                ' of setting an invalid index.
                                J = CMB_EventOperator_FirstEvent.AFTListGetIndex _
                                    (.EventOperator(I))
                                If J >= 0 Then CMB_EventOperator_FirstEvent.SelectedIndex = J
                                MatchFound = Change_ComboBox_ListIndex(CMB_EventValueUnits_FirstEvent, _
                                                                        .EventValueUnits(I), False, False, False)
                                If MatchFound Then _
                                    TXT_EventValue_FirstEvent.Text = .EventValue(I)
                                J = CMB_EventFirstLocation_FirstEvent.AFTListGetIndex _
                                    (.EventFirstLocation(I))
                                If J >= 0 Then CMB_EventFirstLocation_FirstEvent.SelectedIndex = J
                                J = CMB_EventFirstObject_FirstEvent.AFTListGetIndex _
                                    (.EventFirstObject(I))
                                If J >= 0 Then CMB_EventFirstObject_FirstEvent.SelectedIndex = J
                                J = CMB_EventSecondLocation_FirstEvent.AFTListGetIndex _
                                    (.EventSecondLocation(I))
                                If J >= 0 Then CMB_EventSecondLocation_FirstEvent.SelectedIndex = J
                                J = CMB_EventSecondObject_FirstEvent.AFTListGetIndex _
                                    (.EventSecondObject(I))
                                If J >= 0 Then CMB_EventSecondObject_FirstEvent.SelectedIndex = J
                            End If
                        End If
                    Case 1 'Event 2
                        ' The second event is loaded only for the two dual start modes
                        ' (AbsoluteTime 2 or 3), mirroring the first event's steps with the second
                        ' set of controls.
                        If .AbsoluteTime >= 2 Then
                            Call LoadEventsinCombo(CMB_EventParameter_SecondEvent)
                            If .EventParameter(I) >= 0 Then
                                J = CMB_EventParameter_SecondEvent.AFTListGetIndex _
                                    (.EventParameter(I))
                                If J >= 0 Then CMB_EventParameter_SecondEvent.SelectedIndex = J
                                ' Same multi-condition ID rule as the first event, applied to the
                                ' second event's control.
                                If J = 0 Then
                                    CType(FRM_EventTab_SecondEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID = "M" & Format(.EventOperator(I), "000")
                                End If
                                J = CMB_EventOperator_SecondEvent.AFTListGetIndex _
                                    (.EventOperator(I))
                                If J >= 0 Then CMB_EventOperator_SecondEvent.SelectedIndex = J
                                MatchFound = Change_ComboBox_ListIndex(CMB_EventValueUnits_SecondEvent, _
                                                                       .EventValueUnits(I), False, False, False)
                                If MatchFound Then _
                                    TXT_EventValue_SecondEvent.Text = .EventValue(I)
                                J = CMB_EventFirstLocation_SecondEvent.AFTListGetIndex _
                                    (.EventFirstLocation(I))
                                If J >= 0 Then CMB_EventFirstLocation_SecondEvent.SelectedIndex = J
                                J = CMB_EventFirstObject_SecondEvent.AFTListGetIndex _
                                    (.EventFirstObject(I))
                                If J >= 0 Then CMB_EventFirstObject_SecondEvent.SelectedIndex = J
                                J = CMB_EventSecondLocation_SecondEvent.AFTListGetIndex _
                                    (.EventSecondLocation(I))
                                If J >= 0 Then CMB_EventSecondLocation_SecondEvent.SelectedIndex = J
                                J = CMB_EventSecondObject_SecondEvent.AFTListGetIndex _
                                    (.EventSecondObject(I))
                                If J >= 0 Then CMB_EventSecondObject_SecondEvent.SelectedIndex = J
                            End If
                        End If
                End Select
            Next

        End With
        ' The tab indicators are refreshed only after every control is filled, because
        ' CheckOptionalDataOnTab reads OPT_SpecialCondition_None and CHK_ReferencePressure.
        Call LoadCommonJctData(Me)
        Call CheckTransientOnTab()
        Call CheckOptionalDataOnTab()

        Exit Sub
' The error is reported with the method name, and execution resumes at the statement after the one
' that failed.
ErrorHandler:
        HandleAndReportError(Err.Number, Err.Description, "Weir_Form.Load_WeirData")
        Resume Next

    End Sub

    ''' <summary>
    ''' Marks the optional data tab with image 4 when a special condition or reference pressure is
    ''' set. Otherwise it removes the image and pads the caption on both sides. Trimming first keeps
    ''' repeated calls from piling up spaces: "Optional" becomes "Optional  " when marked and "
    ''' Optional  " when not. Errors are ignored.
    ''' </summary>
    Private Sub CheckOptionalDataOnTab()

        On Error Resume Next

        With TAB_Optional
            If OPT_SpecialCondition_None.Checked = False Or _
                CHK_ReferencePressure.CheckState = System.Windows.Forms.CheckState.Checked Then
                .ImageIndex = 4
                .Text = TAB_Optional.Text.Trim & "  "
            Else
                .ImageIndex = -1
                .Text = "  " & TAB_Optional.Text.Trim & "  "
            End If
        End With

    End Sub

    ''' <summary>
    ''' Form values are pushed into FormJctObj first, so the undefined-items list reflects the
    ''' user's current edits rather than the last saved state.
    ''' </summary>
    Private Sub UpdateStatusList()
        If EXE_Mode Then On Error GoTo ErrorHandler

        Call Transfer_Weir_Data(False)
        Call FormJctObj.ShowSpecWindowStatus(LST_Undefined)

        Exit Sub
ErrorHandler:
        HandleAndReportError(Err.Number, Err.Description, "Weir_Form.UpdateStatusList")
        Resume Next

    End Sub

    ''' <summary>
    ''' Must run before Load_WeirData, since the data load writes a value only when its stored unit
    ''' is found in these combos. The area grid headers are built from whatever unit text the area
    ''' combos show at this point.
    ''' </summary>
    Private Sub Load_Units()

        Call Load_Pressure_Units(CMB_SurfacePressureUnits)
        Call Load_Length_Units(CMB_NotchElevation)
        Call Load_Length_Units(CMB_NotchWidthUnits)
        Call Load_Length_Units(CMB_ChannelWidthUnits)
        Call Load_Length_Units(CMB_UpstreamBottomElevation)
        Call Load_Length_Units(CMB_UpstreamWeirHeightUnits)
        Call Load_Length_Units(CMB_DownstreamBottomElevation)
        Call Load_Temperature_Units(CMB_InitialTemperatureUnits)
        Call Load_Area_Units(CMB_UpstreamAreaUnits)
        Call Load_Area_Units(CMB_DownstreamAreaUnits)
        Call Load_Length_Units(CMB_ReferencePressureUnits)
        Call LoadAreaGridHeaders(GRD_UpstreamArea, CMB_UpstreamAreaUnits.Text)
        Call LoadAreaGridHeaders(GRD_DownstreamArea, CMB_DownstreamAreaUnits.Text)

    End Sub

    ''' <summary>
    ''' Ticking the box makes the outlet elevation follow the inlet, so the outlet box is disabled
    ''' and emptied. Unticking copies the inlet elevation in as a starting value and moves focus
    ''' there if the box can take it.
    ''' </summary>
    Private Sub CHK_ElevationSame_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_ElevationSame.CheckStateChanged

        Select Case CHK_ElevationSame.CheckState
            Case System.Windows.Forms.CheckState.Checked
                TXT_ElevationOut.Enabled = False
                TXT_ElevationOut.Cursor = Me.Cursor
                TXT_ElevationOut.BackColor = Me.BackColor
                TXT_ElevationOut.Text = ""
            Case System.Windows.Forms.CheckState.Unchecked
                TXT_ElevationOut.Enabled = True
                TXT_ElevationOut.Cursor = System.Windows.Forms.Cursors.IBeam
                TXT_ElevationOut.BackColor = TXT_Elevation.BackColor
                TXT_ElevationOut.Text = TXT_Elevation.Text
                With TXT_ElevationOut
                    If .Enabled And .Visible = True Then
                        .Focus()
                    End If
                End With
        End Select

    End Sub

	''' <summary>
	''' Enables the reference pressure frame only while the box is ticked, and clears the value on
	''' untick so a stale height is not carried forward. The highlight is then refreshed because the
	''' set of enabled fields has changed.
	''' </summary>
	Private Sub CHK_ReferencePressure_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_ReferencePressure.CheckStateChanged

		Call EnableControlsInContainer(Me, FRM_ReferencePressure, _
			                           CHK_ReferencePressure.CheckState = System.Windows.Forms.CheckState.Checked, False, True)
		If CHK_ReferencePressure.CheckState = System.Windows.Forms.CheckState.Unchecked Then _
				TXT_ReferencePressure.Text = ""
		If HighlightOn Then Call ToggleHighlightTwice()

	End Sub

	''' <summary>
	''' Builds the whole form for one junction or for the global-edit template. This sets up
	''' FormJctObj, loads units and lists, fills data through Load_WeirData, then applies the
	''' read-only modes. The order matters, because the data load depends on both the prepared
	''' object and the unit lists.
	''' </summary>
	Private Sub New_JctLoad()

		If EXE_Mode Then On Error GoTo ErrorHandler

		BTN_Cancel.Enabled = True

		LoadFlag = True ' set flag to avoid cascading events
        Popup = 0
		Dim lngselectedindex As Integer
		' Index 0 is the template junction used for global edits and custom reviews, which has no
		' single number or pipes of its own.
		If CurrentJctIndex = 0 Then
			Call SetGlblEdt()
			'Transfer the common information
			If FormUsage = specwinUsageEnum.specwinUsageCustomJctReview Then
				' A custom junction review copies the whole template object, while other template
				' uses take only its icon and rotation.
				Call FormJctObj.CopyMeFrom(JctObj(0), 1)
			Else
                With FormJctObj
                    .IconIndex = JctObj(0).IconIndex
                    .IconRotation = JctObj(0).IconRotation
                End With
                If FormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then
                    ' For a global edit, the AddPipe calls run before the CopyMeFrom in the next
                    ' If block, so FormJctObj is copied from the template after the pipe call.
                    Call JctObj(0).AddPipe(0, 0, False, False)
                    Call FormJctObj.AddPipe(0, 0, False, False)
                End If
			End If
			If FormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then
				Call FormJctObj.CopyMeFrom(JctObj(0), 1)
			End If
		Else
			' Connected pipes are set on the stored junction before it is copied into FormJctObj.
			lngselectedindex = JctObj(CurrentJctIndex).SetConnectedPipes(True, False)
			Call FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)
			TXT_JctNumber.Text = CStr(FormJctObj.Number)
            FormJctObj.JctIndex = CurrentJctIndex
            ' The parent index is stored as the negative of the current index, so junction 5 gives
            ' -5.
            FormJctObj.SpecificJunctionType.ParentJctIndex = 0 - CurrentJctIndex
		End If

		Call Load_Units()
		Call LoadCustomData(CMB_CustomList, CustomDataType.CustomJunctionType)
		Call LoadJctsIntoCombo(CMB_SameAs, JunctionType.Weir, False, FormJctObj.Number, False, False, True, False)

		' When the scenario manager finds a parent junction, a "Parent Junction Data" entry
		' carrying that index is put at the top of CMB_SameAs. The selection is then cleared so
		' nothing is applied until the user picks it.
		Dim ParentJctIndex As Integer = ComponentData.ScenarioMgr.FindParentArrayIndex(1, JctObj(CurrentJctIndex).Number)
        If ParentJctIndex > 0 Then

            CMB_SameAs.AFTListInsert(0, "Parent Junction Data", ParentJctIndex)
            CMB_SameAs.SelectedIndex = -1

        End If

		FillGrid = -1
		Call Load_WeirData()

		' Read-only modes are applied in order of precedence. Data review and custom junction
		' review make everything read-only, transient data review locks only transient data, and
		' otherwise a read-only scenario locks the form while the no-jump usage only disables
		' BTN_Jump.
		If (FormUsage = specwinUsageEnum.specwinUsageDataReview) Or (FormUsage = specwinUsageEnum.specwinUsageCustomJctReview) Then
			Call SetupReadOnly()
        ElseIf (FormUsage = specwinUsageEnum.specwinUsageTransientDataReview) Then
            Call SetupTransientReadOnly()
        Else
            If ComponentData.ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
                Call SetupReadOnly()
            ElseIf FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
                BTN_Jump.Enabled = False
            End If
        End If

        ' Selects the whole junction number so typing replaces it.
        TXT_JctNumber.SelectionStart = 0
        TXT_JctNumber.SelectionLength = TXT_JctNumber.Text.Length

        ' LoadFlag is cleared only after data and read-only setup are complete. The F2 call that
        ' follows therefore runs as a normal key press, using the highlight state just read by
        ' CheckHighlight.
        LoadFlag = False
        CloseFormFlag = False
        HighlightOn = CheckHighlight()
        Call WeirForm_KeyDown(Me, New KeyEventArgs(Keys.F2))

        ' A junction with no elevation is given the last used elevation and unit as a default.
        If String.IsNullOrEmpty(TXT_Elevation.Text) Then Call SetLastElevationData(CMB_ElevationUnits, TXT_Elevation)

        System.Windows.Forms.Cursor.Current = Cursors.Default

        Exit Sub
ErrorHandler:
        HandleAndReportError(Err.Number, Err.Description, "Weir_Form.New_JctLoad")
        Resume Next

    End Sub

	''' <summary>
	''' With no single junction being edited, the number, the jump button and the connected pipe
	''' labels have no meaning, so they are disabled and the pipe labels read "None".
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
	''' Sends F2 twice so the highlight ends in its starting state while the handler redraws it.
	''' This is skipped during loading, when New_JctLoad makes its own single F2 call at the end.
	''' </summary>
	Private Sub ToggleHighlightTwice()

		If Not LoadFlag Then
			Call WeirForm_KeyDown(Me, New KeyEventArgs(Keys.F2))
			Call WeirForm_KeyDown(Me, New KeyEventArgs(Keys.F2))
		End If

	End Sub

End Class
