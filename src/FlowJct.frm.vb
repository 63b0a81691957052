' Shows and edits the data of one flow junction on a form. New_JctLoad picks the source into the
' working copy FormJctObj: the template at JctObj(0) when CurrentJctIndex is 0, otherwise the
' selected junction. It then fills the custom and same-as lists and calls Load_FlowData.
' Load_FlowData pushes location, flow, reference pressure, loss, heat basis, two transient tables
' and up to two event definitions into the controls, then design alerts, common junction data and
' tab indicators. LoadFlag stays True for the whole load so that ToggleHighlightTwice does nothing
' while controls are being filled.
Option Compare Text
Option Strict Off
Option Explicit On

Imports EGIS.ShapeFileLib
Imports System.Math
Imports System.Windows.Forms.DataVisualization.Charting
Imports DevExpress.XtraCharts
Imports System.Drawing
Imports C1.Win.C1FlexGrid

Partial Friend Class AssignedFlow_Form
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

#Region "Initialization & Load Routines"


    ''' <summary>
    ''' Copies every stored value of FormJctObj into the controls, so FormJctObj must already be
    ''' filled, as New_JctLoad does before calling it. Several values, such as flow, reference
    ''' pressure, amplitude and event value, are written to their text boxes only when
    ''' Change_ComboBox_ListIndex returns True for their units; otherwise the box stays blank.
    ''' </summary>
    Private Sub Load_FlowData()

        ' In EXE_Mode a failing statement is skipped and loading continues, so a bad value leaves
        ' its control at the cleared default rather than aborting the form.
        If EXE_Mode Then On Error Resume Next

        ' Clearing both grids first keeps rows from a previously shown junction from surviving
        ' when this one has fewer data points.
        GRD_TransientData_FirstTransient.Clear(ClearFlags.Content)
        GRD_TransientData_SecondTransient.Clear(ClearFlags.Content)

        Dim I As Integer, iDataPoint As Integer
        Dim IsUnitChange As Boolean

        SetupJctName(Me)

        ' Index 0 is the template used by global edit, which has no real pipes, so the pipe labels
        ' keep the "None" text set by SetGlblEdt.
        If CurrentJctIndex > 0 Then
            SetConnectedPipeLabels()
        End If

        OriginalCustomData = ""

        ' OriginalCustomData is a snapshot of the type data taken only for junctions with a custom
        ' name; it is empty for all others.
        If Not EmptyString(FormJctObj.CustomName) Then
            SetCustomCombo(Me)
            OriginalCustomData = FormJctObj.JFlowKnown.BuildJctTypeData(True)
        End If

        With FormJctObj.JFlowKnown
            ' With a single pipe the position is forced to agree with the sign of the pipe number:
            ' positive gives 1 (outflow), negative gives 0 (inflow). For example, PipeNumber(1) =
            ' 5 with Position 0 becomes Position 1.
            If (FormJctObj.NumberOfPipes = 1) Then
                If FormJctObj.PipeNumber(1) > 0 And .Position = 0 Then
                    .Position = 1
                ElseIf FormJctObj.PipeNumber(1) < 0 And .Position = 1 Then
                    .Position = 0
                End If
            End If

            'Location...
            'Set Currently Selected Group Option
            'Note: You cannot define inflow for inflow valve, outflow for outflow valve...

            ClearOptions(FRM_Type)

            ' Position 0 selects the inflow option and 1 the outflow option; with one pipe the
            ' opposite option is disabled so the user cannot pick a location that contradicts the
            ' pipe direction fixed above.
            Select Case .Position
                Case 0
                    OPT_Location_Inflow.Checked = True
                    If FormJctObj.NumberOfPipes = 1 Then
                        OPT_Location_Outflow.Enabled = False
                    End If
                Case 1
                    OPT_Location_Outflow.Checked = True
                    If FormJctObj.NumberOfPipes = 1 Then
                        OPT_Location_Inflow.Enabled = False
                    End If
            End Select

            'Flow...
            'Set Currently Selected Group Option
            TXT_Flow.Text = ""

            ' When the junction has stored flow units, its own flow type is shown; otherwise the
            ' option falls back to the model-wide ParameterData.FlowType and the flow text stays
            ' empty.
            If UnitsExist(.FlowUnits) Then
                ClearOptions(FRM_Flow)

                Select Case .FlowType
                    Case 0
                        OPT_Flow_Volumetric.Checked = True
                    Case 1
                        OPT_Flow_Mass.Checked = True
                End Select

                'Set Combo Box
                IsUnitChange = Change_ComboBox_ListIndex(CMB_FlowUnits, .FlowUnits)

                If IsUnitChange Then
                    TXT_Flow.Text = ToSTR(.Flow)
                End If

                ' The slurry flow type list is only set in settling slurry mode; in other modes it
                ' keeps whatever selection it had.
                If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                    CMB_FlowTypeSlurry.SelectedIndex = .SlurryFlowType
                End If
            Else
                ClearOptions(FRM_Flow)
                Select Case ParameterData.FlowType
                    Case 0
                        OPT_Flow_Volumetric.Checked = True
                    Case 1
                        OPT_Flow_Mass.Checked = True
                End Select
            End If

            'Reference Pressure
            TXT_ReferencePressure.Text = ""
            ' The reference pressure type and value are only loaded when the check box is on, so
            ' an unused reference pressure leaves an empty text box.
            SetCheckBox(CHK_ReferencePressure, .UseReferencePressure)

            If (.UseReferencePressure = True) Then
                ClearOptions(FRM_ReferencePressure)
                Select Case .ReferencePressureType
                    Case 0
                        OPT_ReferencePressure_Head.Checked = True
                    Case 1
                        OPT_ReferencePressure_Pressure.Checked = True
                End Select
                'Set Combo Box
                IsUnitChange = Change_ComboBox_ListIndex(CMB_ReferencePressureUnits, .ReferencePressureUnits)
                If IsUnitChange Then
                    TXT_ReferencePressure.Text = ToSTR(.ReferencePressure)
                End If
            End If

            'Loss Coefficient
            TXT_Loss.Text = ToSTR(.LossValue)

            'Heat Transfer Basis
            ClearOptions(FRM_HeatType)
            Select Case .HeatType
                Case PHHeatTypeEnum.PHHeatTypeTemperature : OPT_HeatType_Temperature.Checked = True
                Case PHHeatTypeEnum.PHHeatTypeEnthalpy : OPT_HeatType_Enthalpy.Checked = True
            End Select


            ' Headers are loaded before the rows, because the loop below writes data into rows 1
            ' to NumDataPoints under them.
            LoadTransientGridHeaders()


            'Data
            For I = 0 To 1

                ' Index 0 fills the first transient grid and index 1 the second; both branches
                ' apply the same rules to their own grid and repeat check box.
                Select Case I
                    Case 0
                        ' The grid is sized for the point count, and grid row n holds data point
                        ' n, starting at row 1.
                        ResetMaxGridRowsOnDataLoad(GRD_TransientData_FirstTransient, .TransientData(I).NumDataPoints, 1, True)
                        With .TransientData(I)

                            For iDataPoint = 1 To .NumDataPoints
                                ' Times are shown in the preferred time units. A stored unit that
                                ' matches is written as is; any other unit is multiplied by the
                                ' conversion factor and formatted. For example, a factor of 60
                                ' shows a stored 2 as 120.
                                If ParameterData.PreferredUnits(CInt(ParameterCode.TimeUnits)) = .XUnits Then
                                    GRD_TransientData_FirstTransient.TextMatrix(iDataPoint, CInt(TransientsGridColumns.colXvalue)) = ToSTR(.XValue(iDataPoint))
                                Else
                                    GRD_TransientData_FirstTransient.TextMatrix(iDataPoint, CInt(TransientsGridColumns.colXvalue)) = FormatStandard(.XValue(iDataPoint) * GetConversionFactor(ParameterCode.TimeUnits, .XUnits, ParameterData.PreferredUnits(CInt(ParameterCode.TimeUnits))), True)
                                End If

                                ' Only column 1 of YValue is shown. A value not above the flag
                                ' from GetSpecialOutputFlags(0, True) is written as an empty cell
                                ' instead of a number.
                                If .YValue(iDataPoint, 1) > GetSpecialOutputFlags(0, True) Then
                                    GRD_TransientData_FirstTransient.TextMatrix(iDataPoint, CInt(TransientsGridColumns.colYvalue)) = ToSTR(.YValue(iDataPoint, 1))
                                Else
                                    GRD_TransientData_FirstTransient.TextMatrix(iDataPoint, CInt(TransientsGridColumns.colYvalue)) = ""
                                End If
                            Next iDataPoint
                        End With
                        SetCheckBox(CHK_RepeatTransient_FirstTransient, .RepeatTransient(I))
                    Case 1
                        ' Same steps as index 0, applied to the second grid with its own units and
                        ' repeat flag.
                        ResetMaxGridRowsOnDataLoad(GRD_TransientData_SecondTransient, .TransientData(I).NumDataPoints, 1, True)
                        With .TransientData(I)

                            For iDataPoint = 1 To .NumDataPoints
                                If ParameterData.PreferredUnits(CInt(ParameterCode.TimeUnits)) = .XUnits Then
                                    GRD_TransientData_SecondTransient.TextMatrix(iDataPoint, CInt(TransientsGridColumns.colXvalue)) = ToSTR(.XValue(iDataPoint))
                                Else
                                    GRD_TransientData_SecondTransient.TextMatrix(iDataPoint, CInt(TransientsGridColumns.colXvalue)) = FormatStandard(.XValue(iDataPoint) * GetConversionFactor(ParameterCode.TimeUnits, .XUnits, ParameterData.PreferredUnits(CInt(ParameterCode.TimeUnits))), True)
                                End If

                                If .YValue(iDataPoint, 1) > GetSpecialOutputFlags(0, True) Then
                                    GRD_TransientData_SecondTransient.TextMatrix(iDataPoint, CInt(TransientsGridColumns.colYvalue)) = ToSTR(.YValue(iDataPoint, 1))
                                Else
                                    GRD_TransientData_SecondTransient.TextMatrix(iDataPoint, CInt(TransientsGridColumns.colYvalue)) = ""
                                End If
                            Next iDataPoint
                        End With
                        SetCheckBox(CHK_RepeatTransient_SecondTransient, .RepeatTransient(I))
                End Select
            Next I

            ' The option groups are cleared before any button is checked, so a value matching no
            ' case leaves the whole group unchecked.
            ClearOptions(FRM_TransientData)
            ClearOptions(FRM_ApplyTransient)
            ClearOptions(FRM_Event)

            'Transient Special Condition
            Select Case .TransientSpecialCondition
                Case SpecCondEnum.SPECIAL_NONE : OPT_ApplyTransient_None.Checked = True
                Case SpecCondEnum.SPECIAL_CLOSED : OPT_ApplyTransient_Ignore.Checked = True
                Case SpecCondEnum.SPECIAL_INFINITE : OPT_ApplyTransient_NoReflections.Checked = True
            End Select

            'Transient Type
            Select Case .PctDependentValues
                ' PctDependentValues 0 marks the transient as absolute, 1 as relative.
                Case 0
                    OPT_AbsoluteTransient_Absolute.Checked = True
                Case 1
                    OPT_AbsoluteTransient_Relative.Checked = True
            End Select

            SetCheckBox(CHK_Periodic, .Periodic)
            SetCheckBox(CHK_ChoppedSine, .ChoppedSine)
            ' A frequency of zero or less leaves the text box empty rather than showing 0.
            If .Frequency > 0 Then TXT_Frequency.Text = ToSTR(.Frequency)
            IsUnitChange = Change_ComboBox_ListIndex(CMB_AmplitudeUnits, .AmplitudeUnits)
            If IsUnitChange Then
                TXT_Amplitude.Text = ToSTR(.Amplitude)
            End If


            'Event
            Select Case .AbsoluteTime
                ' AbsoluteTime picks how the transient starts: 0 at a time, 1 on one event, 2 and
                ' 3 on two events. It also decides how many event tabs are loaded below.
                Case 0
                    OPT_StartTransient_Time.Checked = True
                Case 1
                    OPT_StartTransient_Single.Checked = True
                Case 2
                    OPT_StartTransient_DualCyclic.Checked = True
                Case 3
                    OPT_StartTransient_DualSequential.Checked = True
            End Select

            'First Event
            For I = 0 To 1
                ' The first event is loaded for AbsoluteTime 1 to 3 and the second only for 2 and
                ' 3. A negative EventParameter skips the whole event, leaving its controls empty.
                Select Case I
                    Case 0
                        If .AbsoluteTime >= 1 Then
                            ' The parameter list must be filled before AFTListGetIndex is used on
                            ' it; that call returns -1 for a value not in the list, and such a
                            ' value leaves the selection unchanged.
                            LoadEventsinCombo(CMB_EventParameter_FirstEvent)
                            'Event Parameter
                            If .EventParameter(I) >= 0 Then
                                iDataPoint = CMB_EventParameter_FirstEvent.AFTListGetIndex(.EventParameter(I))
                                If iDataPoint >= 0 Then
                                    CMB_EventParameter_FirstEvent.SelectedIndex = iDataPoint
                                End If

                                ' When the parameter maps to list entry 0, EventOperator is read
                                ' as a multi-condition ID, formatted as "M" plus three digits; for
                                ' example 7 gives "M007". It is stored on the multi-condition
                                ' control held in the tab's Tag.
                                If iDataPoint = 0 Then
                                    DirectCast(FRM_EventTab_FirstEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID = "M" & Format(.EventOperator(I), "000")
                                End If

                                'Event Operator
                                iDataPoint = CMB_EventOperator_FirstEvent.AFTListGetIndex(.EventOperator(I))
                                ' Here iDataPoint now refers to the operator list. For any
                                ' parameter other than 8, 9 or 10, an operator of Changes_Over or
                                ' one not found in the list is shown blank with the undefined icon
                                ' beside the value. Parameters 8, 9 and 10 only select the
                                ' operator when it is found.
                                If Not (.EventParameter(I) = 8) And Not (.EventParameter(I) = 10) And Not (.EventParameter(I) = 9) And (.EventOperator(I) = eEventConditionCode.eventcondChanges_Over Or iDataPoint = -1) Then
                                    CMB_EventOperator_FirstEvent.ResetText()
                                    CMB_EventOperator_FirstEvent.SelectedIndex = -1
                                    ShowControlUndefinedIcon(TXT_EventValue_FirstEvent, ArrowDirection.Right)
                                ElseIf iDataPoint >= 0 Then
                                    CMB_EventOperator_FirstEvent.SelectedIndex = iDataPoint
                                End If

                                'Event Value
                                IsUnitChange = Change_ComboBox_ListIndex(CMB_EventValueUnits_FirstEvent, .EventValueUnits(I))

                                If IsUnitChange Then
                                    TXT_EventValue_FirstEvent.Text = ToSTR(.EventValue(I))
                                End If

                                'Event Locations
                                iDataPoint = CMB_EventFirstLocation_FirstEvent.AFTListGetIndex(.EventFirstLocation(I))
                                ' Each location and object list keeps its previous selection when
                                ' the stored value is not in the list.
                                If iDataPoint >= 0 Then
                                    CMB_EventFirstLocation_FirstEvent.SelectedIndex = iDataPoint
                                End If

                                iDataPoint = CMB_EventFirstObject_FirstEvent.AFTListGetIndex(.EventFirstObject(I))
                                If iDataPoint >= 0 Then
                                    CMB_EventFirstObject_FirstEvent.SelectedIndex = iDataPoint
                                End If

                                iDataPoint = CMB_EventSecondLocation_FirstEvent.AFTListGetIndex(.EventSecondLocation(I))
                                If iDataPoint >= 0 Then
                                    CMB_EventSecondLocation_FirstEvent.SelectedIndex = iDataPoint
                                End If

                                iDataPoint = CMB_EventSecondObject_FirstEvent.AFTListGetIndex(.EventSecondObject(I))
                                If iDataPoint >= 0 Then
                                    CMB_EventSecondObject_FirstEvent.SelectedIndex = iDataPoint
                                End If
                            End If
                        End If
                    Case 1
                        ' Mirrors the first event for index 1, using the second tab's controls.
                        If .AbsoluteTime >= 2 Then
                            LoadEventsinCombo(CMB_EventParameter_SecondEvent)
                            'Event Parameter
                            If .EventParameter(I) >= 0 Then
                                iDataPoint = CMB_EventParameter_SecondEvent.AFTListGetIndex(.EventParameter(I))
                                If iDataPoint >= 0 Then
                                    CMB_EventParameter_SecondEvent.SelectedIndex = iDataPoint
                                End If

                                If iDataPoint = 0 Then
                                    DirectCast(FRM_EventTab_SecondEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID = "M" & Format(.EventOperator(I), "000")
                                End If

                                'Event Operator
                                iDataPoint = CMB_EventOperator_SecondEvent.AFTListGetIndex(.EventOperator(I))
                                ' Same operator rule as the first event: parameters other than 8,
                                ' 9 and 10 with Changes_Over or an unknown operator are shown
                                ' blank with the undefined icon.
                                If Not (.EventParameter(I) = 8) And Not (.EventParameter(I) = 10) And Not (.EventParameter(I) = 9) And (.EventOperator(I) = eEventConditionCode.eventcondChanges_Over Or iDataPoint = -1) Then
                                    CMB_EventOperator_SecondEvent.ResetText()
                                    CMB_EventOperator_SecondEvent.SelectedIndex = -1
                                    ShowControlUndefinedIcon(TXT_EventValue_SecondEvent, ArrowDirection.Right)
                                ElseIf iDataPoint >= 0 Then
                                    CMB_EventOperator_SecondEvent.SelectedIndex = iDataPoint
                                End If

                                'Event Value
                                IsUnitChange = Change_ComboBox_ListIndex(CMB_EventValueUnits_SecondEvent, .EventValueUnits(I))
                                If IsUnitChange Then
                                    TXT_EventValue_SecondEvent.Text = ToSTR(.EventValue(I))
                                End If

                                'Event Locations
                                iDataPoint = CMB_EventFirstLocation_SecondEvent.AFTListGetIndex(.EventFirstLocation(I))
                                If iDataPoint >= 0 Then
                                    CMB_EventFirstLocation_SecondEvent.SelectedIndex = iDataPoint
                                End If

                                iDataPoint = CMB_EventFirstObject_SecondEvent.AFTListGetIndex(.EventFirstObject(I))
                                If iDataPoint >= 0 Then
                                    CMB_EventFirstObject_SecondEvent.SelectedIndex = iDataPoint
                                End If

                                iDataPoint = CMB_EventSecondLocation_SecondEvent.AFTListGetIndex(.EventSecondLocation(I))
                                If iDataPoint >= 0 Then
                                    CMB_EventSecondLocation_SecondEvent.SelectedIndex = iDataPoint
                                End If

                                iDataPoint = CMB_EventSecondObject_SecondEvent.AFTListGetIndex(.EventSecondObject(I))
                                If iDataPoint >= 0 Then
                                    CMB_EventSecondObject_SecondEvent.SelectedIndex = iDataPoint
                                End If
                            End If
                        End If
                End Select
            Next I

        End With

        With FormJctObj
            ' SaveDAIDs keeps the junction's design alert IDs at indices 1 to N after ReDim to N;
            ' index 0 is not filled.
            NumSaveDAIDs = .NumDesignAlerts
            ReDim SaveDAIDs(NumSaveDAIDs)
            For I = 1 To .NumDesignAlerts
                SaveDAIDs(I) = .DesignAlertSetID(I)
            Next

            ' The list is rebuilt first, then an alert is checked only when its version is 2 or
            ' higher and its ID is found. Older alerts stay in SaveDAIDs but appear unchecked.
            DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, 1, False)
            For I = 1 To .NumDesignAlerts
                If (Not (.DesignAlertVersion(I) < 2)) Then
                    iDataPoint = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, .DesignAlertSetID(I))
                    If iDataPoint >= 0 Then LST_DesignAlerts.SetItemChecked(iDataPoint, True)
                End If
            Next

        End With

        ' Common data and the tab indicators come last so that the indicators reflect the values
        ' just loaded.
        LoadCommonJctData(Me)

        CheckTransientOnTab()

        CheckOptionalDataOnTab()

        CheckDesignAlertsOnTab()

    End Sub

    Private Sub TransferOptimizationData()


    End Sub
    ''' <summary>
    ''' Prepares FormJctObj for the current usage, fills the lists, loads the data and applies
    ''' read-only or jump restrictions. The F2 handler is run once while LoadFlag is still True.
    ''' </summary>
    Private Sub New_JctLoad()

        ' The handler below resumes at the statement after any failure, so in EXE_Mode the load
        ' always runs to its end.
        If EXE_Mode Then On Error GoTo ErrorHandler

        Dim iJctIndx As Integer
        Dim iPPIndx As Integer

        BTN_Cancel.Enabled = True

        ' LoadFlag stays True until after the F2 call, which keeps ToggleHighlightTwice inactive
        ' during loading.
        LoadFlag = True

        If CurrentJctIndex = 0 Then
            'ARRAY HAS NOT REDIMENSIONED YET
            'READ IN DATA SINCE WE ALREADY SET DISPLAY UNITS ARRAY
            'THIS READ IS JUST TO FIND THE DISPLAY UNITS (A.K.A. DATA ARRAY)

            SetGlblEdt()

            ' Custom junction review copies the whole template. Other template usages take only
            ' the icon index and rotation here; global edit copies the full template just below.
            If FormUsage = specwinUsageEnum.specwinUsageCustomJctReview Then
                FormJctObj.CopyMeFrom(JctObj(0), 1)
            Else
                With FormJctObj
                    .IconIndex = JctObj(0).IconIndex
                    .IconRotation = JctObj(0).IconRotation
                End With
            End If

            'THIS PART READS OTHER DATA AFTER EDIT FORM IS CREATED
            If FormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then
                ' Global edit copies the full template, overwriting the icon values just set.
                FormJctObj.CopyMeFrom(JctObj(0), 1)
            End If
        Else
            'CHECK HOW MANY CONNECTED PIPES THE JUNCTION HAS
            iPPIndx = JctObj(CurrentJctIndex).SetConnectedPipes(True)

            ' SetConnectedPipes(True) runs on the stored junction before the copy, so the pipe
            ' numbers copied into FormJctObj are current.
            FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)

            TXT_JctNumber.Text = ToSTR(FormJctObj.Number)
            'ADD JUNCTION POINTERS AND INDEX
            FormJctObj.JctIndex = CurrentJctIndex
            ' The parent index is stored negated, so junction index 4 is recorded as -4.
            FormJctObj.SpecificJunctionType.ParentJctIndex = -CurrentJctIndex

        End If
        LoadCustomData(CMB_CustomList, 3)
        LoadJctsIntoCombo(CMB_SameAs, 3, , FormJctObj.Number, , , True)
        ' When the scenario manager finds a parent junction (index above 0), "Parent Junction
        ' Data" is inserted at the top of the same-as list with that index as its item data. The
        ' selection is then cleared so no entry is preselected.
        iJctIndx = ScenarioMgr.FindParentArrayIndex(1, JctObj(CurrentJctIndex).Number)
        If (iJctIndx > 0) Then
            CMB_SameAs.AFTListInsert(0, "Parent Junction Data", iJctIndx)
            CMB_SameAs.SelectedIndex = -1
        End If

        ' Runs after the custom and same-as lists are filled, because Load_FlowData selects
        ' entries in them.
        Load_FlowData()

        ' Review usages and read-only scenarios lock the form. Only the normal no-jump usage
        ' disables just the jump button.
        If FormUsage = specwinUsageEnum.specwinUsageDataReview Or FormUsage = specwinUsageEnum.specwinUsageCustomJctReview Then
            SetupReadOnly()
        ElseIf ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            SetupReadOnly()
        ElseIf FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
            BTN_Jump.Enabled = False
        End If

        HighlightOn = CheckHighlight()

        ' HighlightOn is computed first so that the F2 handler, run here as if the key was
        ' pressed, works from the current highlight setting.
        FlowJctForm_KeyDown(Me, New KeyEventArgs(Keys.F2))

        LoadFlag = False

        ' An elevation still blank after loading is filled by SetLastElevationData with its units.
        If String.IsNullOrEmpty(TXT_Elevation.Text) Then
            SetLastElevationData(CMB_ElevationUnits, TXT_Elevation)
        End If

        Cursor.Current = Cursors.Default
        Exit Sub

ErrorHandler:
        ' Resuming at the next statement means any step after a failure still runs, including
        ' resetting LoadFlag and the cursor.
        Resume Next

    End Sub
    ''' <summary>
    ''' Clears any selection as soon as one is made, as long as the list has items, so clicking an
    ''' entry leaves nothing selected.
    ''' </summary>
    Private Sub LST_Undefined_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        With LST_Undefined
            If (.AFTList.Count > 0) Then .SelectedIndex = -1
        End With
    End Sub

    ''' <summary>
    ''' Uses the sign of each pipe number: a positive number is shown as the upstream pipe and a
    ''' negative one as the downstream pipe, by its absolute value. Pipe 1 is checked before pipe 2.
    ''' For example, PipeNumber(1) = -12 and PipeNumber(2) = 0 give upstream "None" and downstream
    ''' "12".
    ''' </summary>
    Private Sub SetConnectedPipeLabels()

        If EXE_Mode Then On Error Resume Next

        Dim iPipe1 As Integer
        Dim iPipe2 As Integer

        With FormJctObj
            iPipe1 = .PipeNumber(1)
            iPipe2 = .PipeNumber(2)

            If iPipe1 > 0 Then
                LBL_ConnectedPipe_Upstream.Text = ToSTR(iPipe1)
            Else
                If iPipe2 > 0 Then
                    LBL_ConnectedPipe_Upstream.Text = ToSTR(iPipe2)
                Else
                    LBL_ConnectedPipe_Upstream.Text = "None"
                End If
            End If

            If iPipe1 < 0 Then
                LBL_ConnectedPipe_Downstream.Text = ToSTR(Abs(iPipe1))
            Else
                If iPipe2 < 0 Then
                    LBL_ConnectedPipe_Downstream.Text = ToSTR(Abs(iPipe2))
                Else
                    LBL_ConnectedPipe_Downstream.Text = "None"
                End If
            End If
        End With

        ' The location option then overrides the labels. Inflow blanks and disables the upstream
        ' side, outflow the downstream side, and the other side is re-enabled.
        If OPT_Location_Inflow.Checked = True Then
            LBL_ConnectedPipe_Upstream.Text = "None"
            LBL_ConnectedPipe_Upstream.Enabled = False
            LBL_UpstreamPipe.Enabled = False
            LBL_ConnectedPipe_Downstream.Enabled = True
            LBL_DownstreamPipe.Enabled = True
        ElseIf OPT_Location_Outflow.Checked = True Then
            LBL_ConnectedPipe_Downstream.Text = "None"
            LBL_ConnectedPipe_Downstream.Enabled = False
            LBL_DownstreamPipe.Enabled = False
            LBL_ConnectedPipe_Upstream.Enabled = True
            LBL_UpstreamPipe.Enabled = True
        End If

    End Sub

    ' Sets global edit jct screen look
    Private Sub SetGlblEdt()
        ' A global edit covers no single junction, so the number, jump button and pipe labels are
        ' blanked or disabled.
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
    ''' Runs the F2 handler twice in a row, but only outside loading, since New_JctLoad runs F2 once
    ''' on its own while LoadFlag is True.
    ''' </summary>
    Private Sub ToggleHighlightTwice()
        If LoadFlag = False Then
            FlowJctForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
            FlowJctForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
        End If
    End Sub
#End Region

End Class
