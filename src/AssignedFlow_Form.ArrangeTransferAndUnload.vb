' Provides the Assigned Flow junction window: its layout, its transient data grids and graphs, its
' tab status icons, and the checks and copying done when the window closes or jumps to another
' object. Edits go into FormJctObj, a working copy of the junction. UnloadJctData validates that
' copy and writes it back into JctObj(CurrentJctIndex), and both the OK and Jump buttons run it
' before leaving. LoadFlag is shared by the loading code and the combo handlers; while it is True,
' the SameAs and CustomList selection events do nothing. The build strings captured on entry, or
' again after an in-place jump, are compared on unload to decide whether existing output must be
' cleared. Option Compare Text makes every string comparison here case-insensitive, including the
' checks against "What is this?", "(None)", "Parent Junction Data" and the design factor "1".
Option Compare Text

#Region "Imports"

Imports ImpLib
Imports C1.Win.C1FlexGrid.Classic
Imports System.Windows.Forms.DataVisualization.Charting

#End Region

Partial Friend Class AssignedFlow_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm
    Implements Junction_Mod.iCommonJunctionTransientform


#Region "Form Level Declarations"

    ''' <summary>
    ''' Each read returns a new Button that is never placed on this form. The interface member is
    ''' therefore satisfied, but changes a caller makes to the returned button show nothing.
    ''' </summary>
    Public ReadOnly Property cBTN_EditFailureTransGrid_OpeningTransient As Button Implements iCommonJunctionTransientform.cBTN_EditFailureTransGrid_OpeningTransient
        Get
            Return New Button
        End Get
    End Property

    ''' <summary>
    ''' Like the property above, this returns a new, unattached Button on every read, so this window
    ''' has no real show-failure-graph button.
    ''' </summary>
    Public ReadOnly Property cBTN_ShowFailureGraph_OpeningTransient As Button Implements iCommonJunctionTransientform.cBTN_ShowFailureGraph_OpeningTransient
        Get
            Return New Button
        End Get
    End Property

#End Region


#Region "Form Event Procedures"

    Private Sub FrmClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try


            ' Any exception thrown while disposing the child controls is caught and ignored, so
            ' the close always goes ahead.
            CommonControls.DisposeControls(Me)

        Catch ex As Exception


        End Try
    End Sub


#End Region


#Region "Set Form Style/Organize Form Layout Procedures"


    ''' <summary>
    ''' Lays out the window for this junction type, and the order of steps matters.
    ''' FRM_InitialPressure gets its height before FRM_Design.Top is computed from it, and FRM_Icon
    ''' and LBL_LayersInfoHelp are then stacked below. For example, if FRM_InitialPressure has Top
    ''' 100 and Height 60, FRM_Design goes at 167.
    ''' </summary>
    Private Sub ArrangeForm()

        With Me
            CommonControls.SetFormStyles(Me, FormStyleEnum.None)

            LBL_Fluid.Visible = False
            CMB_Fluid.Visible = False
            LBL_Temperature.Visible = False
            LBL_Static.Visible = False
            TXT_Temperature.Visible = False
            CMB_TemperatureUnits.Visible = False

            TXT_InitialPressure.Top += 5
            CMB_InitialPressureUnits.Top += 5
            FRM_InitialPressure.Height = FRM_Display.Height

            FRM_Flow.Height = 93
            FRM_Flow.Width = CMB_FlowUnits.Left + CMB_FlowUnits.Width + 10
            FRM_Type.Width = FRM_Flow.Width

            CHK_ReferencePressure.Visible = True
            FRM_ReferencePressure.Visible = True

            LBL_InitialTemperature.Visible = False
            TXT_InitialTemperature.Visible = False
            CMB_InitialTemperatureUnits.Visible = False


            ' Both frames start with their contents disabled. The CHK_Periodic and
            ' CHK_ReferencePressure handlers enable them when the boxes are checked.
            CommonControls.EnableControlsInContainer(Me, FRM_Periodic, False, False, True)

            CommonControls.EnableControlsInContainer(Me, FRM_ReferencePressure, False, False, True)


            FRM_Design.Height = FRM_LossFactor.Height
            FRM_Design.Top = FRM_InitialPressure.Top + FRM_InitialPressure.Height + 7
            FRM_Icon.Top = FRM_Design.Top + FRM_Design.Height + 8
            LBL_LayersInfoHelp.Top = FRM_Icon.Bottom + 10

            TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
            TAB_Event_SecondEvent.Image = My.Resources.aft16_Flag_Green
            TAB_TransientData_FirstTransient.Image = My.Resources.aft16_Flag_Blue
            TAB_TransientData_SecondTransient.Image = My.Resources.aft16_Flag_Green

            CHK_Periodic.Visible = True
            FRM_Periodic.Visible = True

            TAB_Sizing.TabVisible = False

            ' The tab-stop result lands in i, which is then reused as the loop counter in the
            ' slurry block below.
            Dim i As Integer = CommonControls.SetTabStopsInAFTListBox(LST_CostsInfo, {50})

            ' Only settling slurry mode shows the slurry flow type combo. The combo sits 6 pixels
            ' right of the flow units combo, and the flow frame is widened to end 11 pixels past
            ' it.
            If SlurryMode() <> slurrymodeEnum.slurrymodeSettling Then
                CMB_FlowTypeSlurry.Visible = False
            Else

                With CMB_FlowTypeSlurry
                    .Visible = True
                    .Left = CMB_FlowUnits.Left + CMB_FlowUnits.Width + 6
                    FRM_Flow.Width = .Left + .Width + 11

                    .BindStart()
                    ' Adds exactly three entries, indices 0 to 2, between BindStart and BindEnd.
                    ' Index 0 is then selected as the default.
                    For i = 0 To 2
                        .AFTListAdd(Junction_Mod.SlurryFlowText(i))
                    Next i
                    .BindEnd()
                    .SelectedIndex = 0

                End With

            End If

            ' At complexity level 100 or above, FRM_Design is hidden. FRM_Icon is moved up to 7
            ' pixels under the initial pressure frame, overriding the position set earlier from
            ' FRM_Design.
            If ComplexityLevel >= 100 Then
                TAB_DesignAlerts.TabVisible = False
                TAB_Sizing.TabVisible = False
                LBL_InitialTemperature.Visible = False
                TXT_InitialTemperature.Visible = False
                CMB_InitialTemperatureUnits.Visible = False

                FRM_InitialPressure.Height = FRM_Display.Height

                FRM_Design.Visible = False
                FRM_Icon.Top = FRM_InitialPressure.Top + FRM_InitialPressure.Height + 7
            End If

            TAB_Specs.SelectedIndex = 0

        End With

    End Sub


#End Region
#Region "Form Data Transfer/Verification Procedures"

    ''' <summary>
    ''' Maps the checked transient option button onto TransientSpecialCondition. If none of the
    ''' three is checked, the existing value is left unchanged.
    ''' </summary>
    Private Sub TransferTransientData()
        With FormJctObj.JFlowKnown
            If OPT_ApplyTransient_None.Checked Then
                .TransientSpecialCondition = SpecCondEnum.SPECIAL_NONE
            ElseIf OPT_ApplyTransient_Ignore.Checked Then
                .TransientSpecialCondition = SpecCondEnum.SPECIAL_CLOSED
            ElseIf OPT_ApplyTransient_NoReflections.Checked Then
                .TransientSpecialCondition = SpecCondEnum.SPECIAL_INFINITE
            End If
        End With
    End Sub

    ''' <summary>
    ''' Shows the warning icon on the transient tab if any of three cases holds. The first is that
    ''' the None option is selected and the first grid's flow values vary. The other two are that
    ''' Periodic is checked or that No Reflections is selected. For example, None with flows 0 and
    ''' 10 shows the icon, while Ignore with Periodic unchecked clears it.
    ''' </summary>
    Private Sub CheckTransientOnTab()
        'set the tab status for the transient data tab 		'should add over pressure/cavitation to a perdiodic condition
        Dim Include As Boolean

        With TAB_Transient
            If OPT_ApplyTransient_None.Checked Then
                ' The grid is read into this temporary data set only to test whether the Y values
                ' vary. Nothing is written into the junction here.
                Dim DS As New RawDataSet
                With DS
                    .ResetNumYGroups(1)
                    .XUnits = ComponentData.ParameterData.PreferredUnits(TransientTimeUnitsX)
                    ' The Y units are set to "None" because only variation matters for this test;
                    ' the units are never converted.
                    .YUnits(1) = "None"

                    .TransferDataFromGrid(GRD_TransientData_FirstTransient)
                    Include = .YDataVaries(1)
                End With  'DS
            Else
                Include = False
            End If

            If CHK_Periodic.Checked Then Include = True


            .Text = TAB_Transient.Text.Trim

            Include = Include Or OPT_ApplyTransient_NoReflections.Checked
            If Include Then
                .ImageIndex = ImageListEnum.WarningIcon 'show warning icon
            Else
                .ImageIndex = -1
            End If
        End With  'TAB_Transient

    End Sub

#End Region

    Private Sub BTN_SetJctCost_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Only the Unchecked state disables the frame, so the Checked and Indeterminate states both
    ''' enable the periodic controls.
    ''' </summary>
    Private Sub CHK_Periodic_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_Periodic.CheckStateChanged
        If CHK_Periodic.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            CommonControls.EnableControlsInContainer(Me, FRM_Periodic, False, False, True)

        Else
            CommonControls.EnableControlsInContainer(Me, FRM_Periodic, True, False, True)

        End If

    End Sub


#Region "Combo/Text Box Changes"
    Private Sub CHK_ReferencePressure_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_ReferencePressure.CheckStateChanged
        ' The reference pressure controls are enabled exactly when the box is checked.
        CommonControls.EnableControlsInContainer(Me, FRM_ReferencePressure, CHK_ReferencePressure.CheckState = System.Windows.Forms.CheckState.Checked, False, True)

        If CHK_ReferencePressure.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' will be here on startup of checked and not on the option button

            If Not (OPT_ReferencePressure_Head.Checked) And Not (OPT_ReferencePressure_Pressure.Checked) Then
                'no option is checked so check the one matching the preferred pressure type
                Select Case ComponentData.ParameterData.PressureType
                    Case PressureTypeEnum.ptypeHead
                        OPT_ReferencePressure_Head.Checked = True
                    Case PressureTypeEnum.ptypePressure
                        OPT_ReferencePressure_Pressure.Checked = True
                End Select

            End If

        Else
            ' Unchecking clears the entered reference pressure value.
            TXT_ReferencePressure.Text = ""
        End If

        ' ToggleHighlightTwice is called only while HighlightOn is nonzero.
        If HighlightOn <> 0 Then

            ToggleHighlightTwice()
        End If

    End Sub
    Private Sub CMB_FlowUnits_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_FlowUnits.Leave
        ' The headers are rebuilt only when a unit is selected, because the flow column header is
        ' built from the selected unit's display text.
        If CMB_FlowUnits.SelectedIndex >= 0 Then
            LoadTransientGridHeaders()
        End If

    End Sub

    ''' <summary>
    ''' Resets both transient grids to three columns and writes their header text. The flow header
    ''' depends on two choices. Absolute versus percent picks between a flow header and "% Flow of
    ''' Steady State". Volumetric versus mass picks the flow label. Each body row is then numbered
    ''' from 1, and both grids are sized to at least MinGridRows.
    ''' </summary>
    Private Sub LoadTransientGridHeaders()

        Dim i, j As Integer
        Dim GRD As C1FlexGridClassic
        For j = 0 To 1

            Select Case j
                Case 0
                    GRD = GRD_TransientData_FirstTransient
                Case 1
                    GRD = GRD_TransientData_SecondTransient

            End Select

            ' Sets the grid's row limit before the headers are written. The actual row count shown
            ' is left to the sizing calls at the end.
            Call CommonControls.SetGridMaxRows(GRD, 1)

            With GRD
                .Cols = 3
                .TextMatrix(0, TransientData_PointCol) = "Data" & vbCrLf & "Point"
                ' The time header uses the model's preferred time units from the parameter data,
                ' not a unit chosen on this form.
                .TextMatrix(0, TransientData_TimeCol) = "Time" & vbCrLf & "(" & GetCustomDisplayUnit(ParamEnum.TimeUnits, ComponentData.ParameterData.PreferredUnits(TimeUnits)) & ")"

                If OPT_AbsoluteTransient_Absolute.Checked Then
                    If OPT_Flow_Volumetric.Checked Then
                        .TextMatrix(0, TransientData_FlowCol) = "Vol. Flow" & vbCrLf & "(" & CMB_FlowUnits.AFTListSelectedNameDisplayText & ")"
                    Else
                        .TextMatrix(0, TransientData_FlowCol) = "Mass Flow" & vbCrLf & "(" & CMB_FlowUnits.AFTListSelectedNameDisplayText & ")"
                    End If

                Else
                    .TextMatrix(0, TransientData_FlowCol) = "% Flow of" & vbCrLf & "Steady State"
                End If

                For i = 1 To .Rows - 1
                    .TextMatrix(i, TransientData_PointCol) = CommonStrings.ToSTR(i)  'fill in the first column with the point number
                Next  'i

                'set alignments of all data cells
                .FixedAlignment(TransientData_PointCol) = AlignmentSettings.flexAlignCenterCenter
                .FixedAlignment(TransientData_TimeCol) = AlignmentSettings.flexAlignCenterCenter
                .FixedAlignment(TransientData_FlowCol) = AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(TransientData_PointCol) = AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(TransientData_TimeCol) = AlignmentSettings.flexAlignRightBottom
                .ColAlignment(TransientData_FlowCol) = AlignmentSettings.flexAlignRightBottom
            End With  'GRD
        Next  'j
        Call CommonControls.SizeGridGenericTopBottomRowsOnly(GRD_TransientData_FirstTransient, MinGridRows, 0)
        Call CommonControls.SizeGridGenericTopBottomRowsOnly(GRD_TransientData_SecondTransient, MinGridRows, 0)
    End Sub

    ''' <summary>
    ''' Clears slot Index of the junction's transient data and refills it from the matching grid. If
    ''' any points were read, it labels the axes and shows a quick graph. Index values other than 0
    ''' and 1 do nothing.
    ''' </summary>
    Private Sub UpdateTransGraph(ByRef Index As Integer)
        Dim GRD As C1FlexGridClassic

        Select Case Index

            Case 0
                Call FormJctObj.JFlowKnown.ClearAllTransientData(Index, False, 1)

                Call FormJctObj.JFlowKnown.TransientData(Index).TransferDataFromGrid(GRD_TransientData_FirstTransient)
                With FormJctObj.JFlowKnown.TransientData(Index)
                    If .NumDataPoints > 0 Then
                        ' The stored X and Y units are the full header cell text, including the
                        ' label and the line break, not just the unit name.
                        .XUnits = GRD_TransientData_FirstTransient.TextMatrix(0, TransientData_TimeCol)
                        .YUnits(1) = GRD_TransientData_FirstTransient.TextMatrix(0, TransientData_FlowCol)
                        ' This x-axis limit applies only to the first transient, and only when
                        ' three things hold. PFA access is in use, the PFA pulse location is this
                        ' junction, and the active scenario is multi-event.
                        If (FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse AndAlso ComponentData.PFAParameters.PFAPulseLocationTag = FormJctObj.Number AndAlso ComponentData.ScenarioMgr.ActiveScenario.ScenarioTypeFlag = ScenarioTypeEnum.scenarioTypeMultiEvent) Then
                            'For pfaAccessEnum.pfaAccessUse - only want to display the start times
                            Dim maxx As Single = ComponentData.PFAParameters.PFAPulseStartTime * GetConversionFactor(ParamEnum.TimeUnits, ComponentData.PFAParameters.PFAPulseStartTimeUnits, ComponentData.TransientControl.TimeUnits)
                            ' The pulse start time is converted into the transient control time
                            ' units, and the graph gets 1.3 and 0.9 times that value. For example,
                            ' a start of 2 s with no conversion gives 2.6 and 1.8.
                            CommonControls.DisplayQuickGraphData(Me, FormJctObj.JFlowKnown.TransientData(Index), "", "", "Junction J" & CommonStrings.ToSTR(FormJctObj.Number) & " Transient Data", 0, "", "", "", 1, maxx * 1.3, maxx * 0.9)
                        Else
                            CommonControls.DisplayQuickGraphData(Me, FormJctObj.JFlowKnown.TransientData(Index), "", "", "Junction J" & CommonStrings.ToSTR(FormJctObj.Number) & " Transient Data")
                        End If
                    End If

                End With
            Case 1
                Call FormJctObj.JFlowKnown.ClearAllTransientData(Index, False, 1)

                Call FormJctObj.JFlowKnown.TransientData(Index).TransferDataFromGrid(GRD_TransientData_SecondTransient)
                With FormJctObj.JFlowKnown.TransientData(Index)
                    If .NumDataPoints > 0 Then
                        .XUnits = GRD_TransientData_SecondTransient.TextMatrix(0, TransientData_TimeCol)
                        .YUnits(1) = GRD_TransientData_SecondTransient.TextMatrix(0, TransientData_FlowCol)
                        CommonControls.DisplayQuickGraphData(Me, FormJctObj.JFlowKnown.TransientData(Index), "", "", "Junction J" & CommonStrings.ToSTR(FormJctObj.Number) & " Transient Data")
                    End If
                End With
        End Select  'index
    End Sub


#End Region
#Region "Form Point-of-Entry Checking Procedures"

    ''' <summary>
    ''' Shows the filter icon when any optional value differs from its default. The design factor
    ''' text is compared as a string, so "1.0" counts as changed, unlike "1". The other cases are a
    ''' loss above zero, the flow-off special condition, or a checked reference pressure.
    ''' </summary>
    Private Sub CheckOptionalDataOnTab()
        With TAB_Optional
            .Text = TAB_Optional.Text.Trim
            If (TXT_DesignFactorJct.Text <> "1") Or (CommonNumbers.CSingle(TXT_Loss.Text) > 0) Or OPT_SpecialCondition_FlowOff.Checked Or CHK_ReferencePressure.CheckState = System.Windows.Forms.CheckState.Checked Then


                .ImageIndex = ImageListEnum.FilterIcon  'show filter icon
            Else
                .ImageIndex = -1
            End If

        End With  'TAB_Optional

    End Sub
#End Region
#Region "Form Unload Data Transfer and Checking Procedures"


#End Region

    Public Property FormUsage As specwinUsageEnum
        Get
            Return mvarFormUsage
        End Get
        Set(value As specwinUsageEnum)
            mvarFormUsage = value
            ' Global edit hides the status tab. Setting any other usage never shows the tab again.
            If mvarFormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then TAB_Status.TabVisible = False
        End Set
    End Property

#Region "Custom Junction Interaction"

    Private Sub UpdateStatusList()

        '---------------------------------------------------------------
        '   DESCRIPTION: SHOW THE STATUS VALUE FOR EACH PROPERTY
        '

        If EXE_Mode Then On Error Resume Next

        ' Form values are transferred into FormJctObj with the False flag first, so the status
        ' list reflects what is currently on screen.
        Call Transfer_Flow_Data(False)
        FormJctObj.ShowSpecWindowStatus(LST_Undefined)

    End Sub

#End Region

    ''' <summary>
    ''' Puts the window in read-only mode. OK is hidden, Cancel becomes "Close", and the read-only
    ''' label takes OK's position.
    ''' </summary>
    Private Sub SetupReadOnly()

        BTN_OK.Visible = False

        BTN_Cancel.Text = "Close"
        BTN_Jump.Enabled = False

        CMB_SameAs.Enabled = False
        LBL_SameAs.Enabled = False
        CMB_CustomList.Enabled = False
        LBL_CustomList.Enabled = False
        'JUNCTION SPECIFIC DISABLING OPTIONS
        With LBL_ReadOnly
            .Left = BTN_OK.Left
            .Top = BTN_OK.Top
            .Visible = True
        End With
    End Sub


    ''' <summary>
    ''' Copies a custom library junction into the working junction, then reloads the form from it.
    ''' LoadFlag stays True for the whole reload so combo selection events fired by loading are
    ''' ignored. The custom object's data is unloaded only after its settings and name have been
    ''' copied.
    ''' </summary>
    Private Sub LoadDataFromCustomObj(ByRef CustomIndex As Integer)
        If EXE_Mode Then On Error Resume Next

        LoadFlag = True

        Call ComponentData.CustomJctObj(CustomIndex).SetUpCustomData(0, "")
        Call FormJctObj.SetInternalToCustomJct(ComponentData.CustomJctObj(CustomIndex))
        ' OriginalCustomData records the junction data as built right after the custom settings
        ' were applied.
        OriginalCustomData = FormJctObj.JFlowKnown.BuildJctTypeData(True)

        FormJctObj.CustomName = ComponentData.CustomJctObj(CustomIndex).CustomName
        Call ComponentData.CustomJctObj(CustomIndex).UnloadCustomData()

        Call Load_FlowData()

        LoadFlag = False

        If HighlightOn = HighlightOnEnum.DesignAlertOn Then

            ToggleHighlightTwice()
        End If

    End Sub

    ''' <summary>
    ''' Commits the window's edits. It returns False to keep the window open, either on invalid data
    ''' or when the user chooses to go back. On True, JctObj(CurrentJctIndex) has been overwritten
    ''' from FormJctObj.
    ''' </summary>
    Private Function UnloadJctData() As Boolean

        Dim StrLocal As String
        Dim ContinueOK As Boolean = True
        If EXE_Mode Then On Error Resume Next

        'JUNCTION SPECIFIC FORM UNLOADING CODE

        If DataOnCloseOK() = False Then
            Return False

        End If

        If FormUsage = specwinUsageEnum.specwinUsageNormal Then

            ' The junction number was changed on an existing junction, so all output must be
            ' erased. If the user cancels, the saved state is restored and the window stays open.
            ' ContinueOK is set False so the output-change check below is skipped, because erasure
            ' is already decided.
            If CommonNumbers.CInteger(cTXT_JctNumber.Text) <> FormJctObj.Number _
                  AndAlso cCurrentJctIndex > 0 Then
                'have to wipe out all of the output
                ContinueOK = False
                SuppressClearOutput = False
                If UserCancelCheck(False, False) Then
                    SuppressClearOutput = True
                    ModelSavedStateAfterClose = ModelSavedFlag
                    Return False
                End If

                ModelSavedStateAfterClose = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired

            End If  'NUMBER CHANGED

        End If

        ' Moves the form's values into FormJctObj before any of the comparisons below read from
        ' it.
        Call Transfer_Flow_Data(True)
        If FormUsage = specwinUsageEnum.specwinUsageNormal And ContinueOK Then
            ' Compares the junction against the build strings captured on entry.
            ' PreCheckEqualsFalse means the changes affect output and the user chose to return to
            ' the window.
            ModelSavedStateAfterClose = FormJctObj.GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges(OutputDependentBuildStringUponEntry, FullBuildStringUponFormEntry)

            If ModelSavedStateAfterClose = ModelSaveFlagEnum.PreCheckEqualsFalse Then
                'this means there are output changes but user wants to return to form
                ModelSavedStateAfterClose = ModelSavedFlag
                Return False
            End If

        End If

        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            Dim OKCheck As Boolean = True
            ' Only application number 20 requires both temperature and flow units. Without them,
            ' the steady/transient consistency check is skipped.
            If GetAppNumber() = 20 Then
                If Not CommonStrings.UnitsExist(FormJctObj.JFlowKnown.TemperatureUnits) Or Not CommonStrings.UnitsExist(FormJctObj.JFlowKnown.FlowUnits) Then
                    OKCheck = False 'temperature or flow units have not been set
                End If
            End If

            If OKCheck Then
                ' When the steady and transient data disagree, the message offers a choice. Yes
                ' returns to the window; No continues saving.
                If Not FormJctObj.JFlowKnown.SteadyTransientConsistent(FormJctObj, StrLocal, False) Then
                    If ShowMessage(StrLocal, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                        Return False
                    End If
                End If
            End If

        End If
        ' These comparisons must run before CopyMeFrom below, because after the copy the stored
        ' junction would always match the working copy.
        If FormJctObj.JFlowKnown.TransientData(0).YDataVaries(1) <> JctObj(CurrentJctIndex).JFlowKnown.TransientData(0).YDataVaries(1) _
              Or FormJctObj.JFlowKnown.Periodic <> JctObj(CurrentJctIndex).JFlowKnown.Periodic _
        Then
            GraphicsChange = True 'copied icon was not on last time should not really be necessary
        End If

        If FormJctObj.ImageSize <> JctObj(CurrentJctIndex).ImageSize And JctObj(CurrentJctIndex).Selected Then
            GraphicsChange = True 'user changed the size of a selected component, rearrangement of grid may have occurred, ensure that it's done
        End If

        ' Writes the working copy into the model's junction using option 2.
        Call JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, 2)

        ' Only the two normal usages run the final junction transfer; global edit skips it.
        If FormUsage = specwinUsageEnum.specwinUsageNormal Or FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
            Call DoFinalJctSpecXfer(Me, CurrentJctIndex)
        End If

        With JctObj(CurrentJctIndex)
            ' In repeat-elevation mode, this junction's elevation and units are remembered as the
            ' defaults for the next component.
            If ComponentData.ParameterData.ElevationSpecified = ElevSpecStyleEnum1.elevspecRepeat Then
                ComponentData.ParameterData.LastElevation = .Elevation
                ComponentData.ParameterData.LastElevationUnits = .ElevationUnits

            End If
        End With  'JCT

        Return True

    End Function

#Region "Form Command Button Clicks"
    Private Sub BTN_Cancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Cancel.Click
        ' The Cancelled flag and the Cancel result are set before Close, so code reading them
        ' after the window closes sees the cancel.
        Cancelled = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        SuppressClearOutput = False
        Me.Close()
    End Sub

    Private Sub BTN_ChangeIcon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Call ChangeJctIcon(IMG_Icon, FormJctObj)

    End Sub

    Private Sub BTN_ClearText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        TXT_Notes.Text = ""

        Call CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)

    End Sub

    Private Sub TXT_Notes_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        Call CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)

    End Sub

    Private Sub BTN_Help_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Help.Click
        AFTHelp(HelpEnum.Assigned_Flow_Specifications_Window).OpenHelpFile()

    End Sub

    ''' <summary>
    ''' Saves this junction, then moves to another pipe or junction. A target already set in
    ''' JumpToPipeIndex or JumpToJctIndex is used directly; otherwise the find dialog is shown. If
    ''' the target is another assigned flow junction, the window reloads in place. Any other target
    ''' closes the window with OK so the caller opens the right window.
    ''' </summary>
    Private Sub BTN_Jump_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Jump.Click
        Dim JumpForm As New FindWkspcObjects_Form
        Dim SaveJctNo As Integer

        If EXE_Mode Then On Error Resume Next

        'code to unload data and jump to selected pipe/junction

        If UnloadJctData() = False Then
            ' When the data fails to save, any preset jump target is cleared so a later jump
            ' starts fresh.
            JumpToJctIndex = 0
            JumpToPipeIndex = 0
            Exit Sub 'INVALID DATA IN SCREEN
        End If

        'save number of current junction to check if the user selects same junction
        SaveJctNo = CurrentJctIndex

        'if no pipe or jct was selected to jump to, then show selector
        'or if came here through the right click jump to
        If JumpToPipeIndex = 0 And JumpToJctIndex = 0 Then
            Call JumpForm.ShowJump(Me)
            JumpForm.ShowDialog(Me)

        Else
            'otherwise determine if pipe or jct was selected by looking at which
            'index was populated by the accept function

            'if pipe...
            If JumpToPipeIndex > 0 Then
                'set up jump form index properties as if the user had selected the pipe
                JumpForm.JumpToPipeIndex = JumpToPipeIndex
                JumpForm.JumpToJctIndex = 0
                'if a jct...

            ElseIf JumpToJctIndex > 0 Then
                'set up jump form index properties as if the user had selected the jct
                JumpForm.JumpToPipeIndex = 0
                JumpForm.JumpToJctIndex = JumpToJctIndex

            End If

        End If

        'if the user canceled the find form, or picked the same junction
        'then return to the form
        If JumpForm.DialogResult = Windows.Forms.DialogResult.Cancel Or JumpForm.JumpToJctIndex = SaveJctNo Then
            'RETURN TO FORM
            BTN_Cancel.Enabled = False
            JumpToPipeIndex = 0
            JumpToJctIndex = 0
            JumpForm.Dispose()
            Exit Sub

        End If

        'Check if new jct is the same type as the current jct

        'if a jct...
        If JumpForm.JumpToJctIndex > 0 Then
            'if same type then simply load the new jcts data and locate the form
            If JctObj(JumpForm.JumpToJctIndex).JctType = JctObj(SaveJctNo).JctType Then
                ' Added as part of object parameters for jct selection
                Call SetFormObj()
                ' An in-place jump needs a new working object and a new current index. The entry
                ' build strings are then recaptured, because the next UnloadJctData compares
                ' against them.
                CurrentJctIndex = JumpForm.JumpToJctIndex
                FORMInput.JumpToJctIndex = CurrentJctIndex
                Call SelectObjectGraphics(CurrentJctIndex)

                'Deals with Copy a Jct to Final or local transient editing form

                Call New_JctLoad()
                FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
                OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
                JumpToPipeIndex = 0
                JumpToJctIndex = 0
            Else
                'not the same component type so need to close form
                JumpToJctIndex = JumpForm.JumpToJctIndex
                JumpToPipeIndex = JumpForm.JumpToPipeIndex

                'Deals with Copy a Jct to Final or local transient editing form
                FORMInput.JumpToJctIndex = JumpToJctIndex
                Call SelectObjectGraphics(JumpToJctIndex)
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
            'if a pipe, then close the junction form so DBClick pipe Sub is called
        Else
            JumpToJctIndex = JumpForm.JumpToJctIndex
            JumpToPipeIndex = JumpForm.JumpToPipeIndex
            FORMInput.JumpToPipeIndex = JumpToPipeIndex
            ' Pipe indices are passed to SelectObjectGraphics as negative numbers, so they can be
            ' told apart from junction indices.
            Call SelectObjectGraphics(-JumpToPipeIndex)
            'Deals with Copy a Jct to Final or local transient editing form
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
        JumpForm.Dispose()

    End Sub

#End Region

    ''' <summary>
    ''' Replaces the working object with a new temporary junction set up as the assigned flow type,
    ''' so nothing carries over from the junction being left.
    ''' </summary>
    Private Sub SetFormObj()
        'Used when jumping between junction screens. Field added as part of object parameters for jct selection
        FormJctObj = Nothing
        FormJctObj = New JunctionCommon
        FormJctObj.ThisIsATempObj = True
        FormJctObj.InitializeJctType(JctTypeEnum.Jctassignedflow)
    End Sub
#Region "Form Button/Menu Click Events"
    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
        If EXE_Mode Then On Error Resume Next

        ' A False result keeps the window open with the user's entries intact.
        If UnloadJctData() = False Then
            'INVALID DATA IN SCREEN
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


#End Region

#Region "Combo Custom List"



    Private Sub CMB_CustomList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_CustomList.SelectedIndexChanged
        If EXE_Mode Then On Error Resume Next

        Dim CustomIndex As Integer
        Dim sMsg As String

        ' Choosing "What is this?" opens help and then reloads the list. LoadFlag is True during
        ' the reload so the selection changes it causes are ignored.
        If Not LoadFlag And CMB_CustomList.Text = "What is this?" Then

            AFTHelp(HelpEnum.Adding_Custom_Junction_Data_to_the_Component_Database).OpenHelpFile()

            LoadFlag = True
            Call LoadCustomData(CMB_CustomList, 5)
            LoadFlag = False
        Else

            ' "(None)" or no selection does nothing.
            If CMB_CustomList.Text = "(None)" Or CMB_CustomList.SelectedIndex < 0 Then
            ElseIf Not LoadFlag Then
                LoadFlag = True

                CustomIndex = GetCustomCompIndex(CMB_CustomList.Text)
                ' A lookup result of zero or less means the name was not found. LoadFlag is reset
                ' here because LoadDataFromCustomObj, which would reset it, is not reached.
                If CustomIndex <= 0 Then
                    sMsg = "Could not find specified custom junction type in user library."
                    Call ShowMessage(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
                    LoadFlag = False
                    Exit Sub
                End If

                Call LoadDataFromCustomObj(CustomIndex)
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Interface entry point that loads a custom junction into the window, with the same effects as
    ''' choosing it from the custom list.
    ''' </summary>
    Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements iCommonJunctionForm.cShowCustomJctEdit

        If EXE_Mode Then On Error Resume Next

        Call LoadDataFromCustomObj(CustomIndex)


    End Sub

    Private Sub CMB_SameAs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CMB_SameAs.KeyPress
        ' Marking every key press handled stops typing from changing the selection, so only mouse
        ' selection reaches SelectedIndexChanged.
        e.Handled = True ' to prevent inadvertent triggering of the validate event when a select key duplicates a drop down list response
    End Sub

    Private Sub CMB_SameAs_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SameAs.SelectedIndexChanged
        If EXE_Mode Then On Error Resume Next


        Dim txt As String
        Dim OtherIndex As Integer
        Dim OtherNumber As Integer
        Dim IncludeElevOrZLoc As Boolean

        If LoadFlag Then Exit Sub

        'cmbsameas is only activated once there is a transient data entry so need not check it here
        'code is activated when the user uses the mouse and drops a meuitem
        txt = CMB_SameAs.Text
        If String.IsNullOrEmpty(txt) Then
            Exit Sub
        End If

        ' Only the first entry, "Parent Junction Data", copies with number 0 and includes
        ' elevation. Any other entry copies from that junction's number and leaves elevation out.
        If txt = "Parent Junction Data" And CMB_SameAs.SelectedIndex = 0 Then 'passes the startup entry
            OtherIndex = CMB_SameAs.AFTListSelectedValue
            OtherNumber = 0
            IncludeElevOrZLoc = True

        Else
            'locate the pipe or junction based upon its text value in the combo
            OtherIndex = CMB_SameAs.AFTListSelectedValue
            OtherNumber = JctObj(OtherIndex).Number
            ' Copying the open junction onto itself is refused.
            If OtherIndex = CurrentJctIndex Then _
                  Exit Sub 'this is not allowed
            IncludeElevOrZLoc = False
        End If


        'do the final transfer to the other component
        Call CopyOtherJct(OtherIndex, OtherNumber, IncludeElevOrZLoc)

        'Reset it just in case the user would like to do it every once in a while
        CMB_SameAs.SelectedIndex = -1
        If HighlightOn = HighlightOnEnum.DesignAlertOn Then
            ToggleHighlightTwice()
        End If

    End Sub

End Class
