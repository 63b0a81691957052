' Handles events for the pump editor form. Right-pressing a connected-pipe label pops up that
' pipe's data, and releasing the button hides it. The event tabs and transient-data tabs are kept
' in step by matching tab captions. The design-alert checklist is kept in step with the current
' junction's alert usage. Choosing a pump category (centrifugal, fan, positive displacement),
' sizing, a submerged pump, close velocity or an interstage bleed option shows, hides, resizes and
' restacks frames. LoadFlag suppresses focus changes and default values while the form loads.
' After layout changes, HighlightOn decides whether ToggleHighlightTwice is called. Option Compare
' Text makes every caption comparison here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid

Partial Friend Class Pump_Form
    Inherits Form

#Region "Frame and Label Mouse Events"

    ''' <summary>
    ''' Hides the shared tooltip when the right button is released, so a pipe popup stays up only
    ''' while the right button is held down.
    ''' </summary>
    Private Sub LBL_DownstreamPipe_MouseUp(sender As Object, e As MouseEventArgs) Handles LBL_DownstreamPipe.MouseUp
        If e.Button = MouseButtons.Right Then
            globalToolTip.Hide()
        End If
    End Sub
    ''' <summary>
    ''' A right press on the upstream pipe label shows the popup for the pipe whose number appears
    ''' in LBL_ConnectedPipe_Upstream, anchored to that label.
    ''' </summary>
    Private Sub LBL_UpstreamPipe_MouseDown(sender As Object, e As MouseEventArgs) Handles LBL_UpstreamPipe.MouseDown
        If e.Button = MouseButtons.Right Then
            Try
                ' Because Option Strict is Off, the label text is converted to Integer implicitly.
                ' Empty or non-numeric text throws, and the empty Catch turns the press into a
                ' no-op.
                Dim ConnectedPipeNumber As Integer = LBL_ConnectedPipe_Upstream.Text
                globalToolTipShow(objtypesEnum.objtypePipe, ConnectedPipeNumber, LBL_ConnectedPipe_Upstream, PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub LBL_UpstreamPipe_MouseUp(sender As Object, e As MouseEventArgs) Handles LBL_UpstreamPipe.MouseUp
        If e.Button = MouseButtons.Right Then
            globalToolTip.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Shows the pipe-data popup for the downstream connected pipe on a right press. As in the
    ''' upstream handlers, a label that doesn't hold a number makes the conversion throw, and
    ''' nothing is shown.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Downstream_MouseDown(sender As Object, e As MouseEventArgs) Handles LBL_ConnectedPipe_Downstream.MouseDown
        If e.Button = MouseButtons.Right Then
            Try
                Dim ConnectedPipeNumber As Integer = LBL_ConnectedPipe_Downstream.Text
                globalToolTipShow(objtypesEnum.objtypePipe, CInt(LBL_ConnectedPipe_Downstream.Text), LBL_ConnectedPipe_Downstream, PopUpConstants.popupSelectData, False)
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub LBL_ConnectedPipe_Downstream_MouseUp(sender As Object, e As MouseEventArgs) Handles LBL_ConnectedPipe_Downstream.MouseUp
        If e.Button = MouseButtons.Right Then globalToolTip.Hide()
    End Sub

    ''' <summary>
    ''' Same as the downstream handler, but for the upstream connected-pipe label. A failed number
    ''' conversion is swallowed, so no popup appears.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Upstream_MouseDown(sender As Object, e As MouseEventArgs) Handles LBL_ConnectedPipe_Upstream.MouseDown
        If e.Button = MouseButtons.Right Then
            Try
                Dim ConnectedPipeNumber As Integer = LBL_ConnectedPipe_Upstream.Text
                globalToolTipShow(objtypesEnum.objtypePipe, CInt(LBL_ConnectedPipe_Upstream.Text), LBL_ConnectedPipe_Upstream, PopUpConstants.popupSelectData, False)
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub LBL_ConnectedPipe_Upstream_MouseUp(sender As Object, e As MouseEventArgs) Handles LBL_ConnectedPipe_Upstream.MouseUp
        If e.Button = MouseButtons.Right Then globalToolTip.Hide()
    End Sub
#End Region

#Region "Grid Mouse Events"

    ''' <summary>
    ''' On a right click, shows the mEditGrid context menu at the click point. Setting e.Cancel
    ''' stops the grid's own mouse-down processing, so a right click does not also move the
    ''' selection or start editing.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_BeforeMouseDown(sender As Object, e As BeforeMouseDownEventArgs)
        If e.Button = MouseButtons.Right Then
            mEditGrid.Show(sender, e.X, e.Y)
            e.Cancel = True
        Else
            'do nothing
        End If
    End Sub
    ''' <summary>
    ''' When the first-transient grid sets up its cell editor, the same menu is attached to it.
    ''' Right-clicking inside an active cell editor then shows mEditGrid, just as right-clicking the
    ''' grid does.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_SetupEditor(sender As Object, e As RowColEventArgs)
        GRD_TransientData_FirstTransient.Editor.ContextMenuStrip = mEditGrid
    End Sub

    ''' <summary>
    ''' Behaves like the first-transient grid handler: a right click opens mEditGrid and cancels the
    ''' grid's default mouse-down handling.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_BeforeMouseDown(sender As Object, e As BeforeMouseDownEventArgs)
        If e.Button = MouseButtons.Right Then
            mEditGrid.Show(sender, e.X, e.Y)
            e.Cancel = True
        Else
            'do nothing
        End If
    End Sub
    Private Sub GRD_TransientData_SecondTransient_SetupEditor(sender As Object, e As RowColEventArgs)
        GRD_TransientData_SecondTransient.Editor.ContextMenuStrip = mEditGrid
    End Sub

#End Region

#Region "Event Control"
    ''' <summary>
    ''' Selecting an event tab selects the matching transient-data tab. The inertial-data tab maps
    ''' to whichever transient tab is captioned "Four Quadrant Data", checking the first tab before
    ''' the second. If neither tab has that caption, the transient selection stays as it was.
    ''' </summary>
    Private Sub TAB_Event_Click(sender As Object, e As EventArgs)
        If TAB_Event_FirstEvent.IsSelected = True Then
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
        ElseIf TAB_Event_SecondEvent.IsSelected = True Then
            TAB_TransientData.SelectedTab = TAB_TransientData_SecondTransient
        ElseIf TAB_Event_InertialData.IsSelected = True Then
            If TAB_TransientData_FirstTransient.Text = "Four Quadrant Data" Then
                TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
            ElseIf TAB_TransientData_SecondTransient.Text = "Four Quadrant Data" Then
                TAB_TransientData.SelectedTab = TAB_TransientData_SecondTransient
            End If
        Else
            'Default case first transient
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
        End If
    End Sub

    ''' <summary>
    ''' Maps the other way, from the selected transient tab to an event tab. For example, a first
    ''' transient tab captioned "Start Data" selects the first event tab if that one is captioned
    ''' "Start Event", and otherwise the second event tab. Any other first-tab caption that isn't
    ''' "Four Quadrant Data" selects the first event tab.
    ''' </summary>
    Private Sub TAB_TransientData_Click(sender As Object, e As EventArgs)
        If TAB_TransientData_FirstTransient.IsSelected = True Then
            If TAB_TransientData_FirstTransient.Text = "Four Quadrant Data" Then
                TAB_Event.SelectedTab = TAB_Event_InertialData
            ElseIf TAB_TransientData_FirstTransient.Text = "Start Data" Then
                If TAB_Event_FirstEvent.Text = "Start Event" Then
                    TAB_Event.SelectedTab = TAB_Event_FirstEvent
                Else
                    TAB_Event.SelectedTab = TAB_Event_SecondEvent
                End If
            Else
                TAB_Event.SelectedTab = TAB_Event_FirstEvent
            End If
        ElseIf TAB_TransientData_SecondTransient.IsSelected = True Then
            If TAB_TransientData_SecondTransient.Text = "Four Quadrant Data" Then
                TAB_Event.SelectedTab = TAB_Event_InertialData
            Else
                TAB_Event.SelectedTab = TAB_Event_SecondEvent
            End If
        Else
            'Default case first transient
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
        End If
    End Sub

    ''' <summary>
    ''' Clicking inside the first transient tab's frame applies the first-tab mapping without the
    ''' "Start Data" case. "Four Quadrant Data" selects the inertial tab, and anything else selects
    ''' the first event tab.
    ''' </summary>
    Private Sub FRM_TransientTab_FirstTransient_Click(sender As Object, e As EventArgs)
        If TAB_TransientData_FirstTransient.Text = "Four Quadrant Data" Then
            TAB_Event.SelectedTab = TAB_Event_InertialData
        Else
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
        End If
    End Sub
#End Region

#Region "Transient Compare Buttons"

    ''' <summary>
    ''' Drops the four-quadrant compare menu down from the clicked button's lower-left corner, at x
    ''' = 0 and y = button height. The CType cast requires the sender to be a Button.
    ''' </summary>
    Private Sub BTN_Compare4Quad_Click(sender As Object, e As EventArgs)
        mForQuadCompare.Show(sender, 0, (CType(sender, Button)).Height)
    End Sub
    Private Sub BTN_Compare4Quad_SecondTab_Click(sender As Object, e As EventArgs)
        mForQuadCompare.Show(sender, 0, (CType(sender, Button)).Height)
    End Sub
#End Region

#Region "Pump Model Tab"

    ''' <summary>
    ''' Redraws the pump curve graph only when the form isn't loading and the pump has a
    ''' configuration (CurrentConfig above 0). Speed index 0 is always passed.
    ''' </summary>
    Private Sub PumpModelTabInput_Changed()
        If LoadFlag = False And FormJctObj.JPump.CurrentConfig > 0 Then
            Dim speedindex As Integer = 0
            UpdatePumpCurveGraph(speedindex)
        End If
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the checked state changes, so e.NewValue holds the state being
    ''' applied. The item's Value is a design alert set ID. DesignAlertMgr turns it into an alert
    ''' index, and only an index above 0 updates the current junction's usage.
    ''' </summary>
    Private Sub LST_DesignAlerts_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs)
        Dim changeitem As Integer
        Dim itemIndex As Integer
        Dim changestat As Boolean

        If e.Index < 0 Then Exit Sub

        changeitem = CType(LST_DesignAlerts.Items(e.Index), AFTListItem).Value
        ' Unchecked is 0, so both Checked and Indeterminate count as in use.
        changestat = Not (e.NewValue = 0)
        itemIndex = DesignAlertMgr.GetDAIndexFromSetID(changeitem)
        If itemIndex > 0 Then
            JctObj(CurrentJctIndex).UpdateDesignAlertUsage(itemIndex, changestat)
        End If

        CheckDesignAlertsOnTab()
    End Sub

    Private Sub LST_DesignAlerts_SelectedIndexChanged(sender As Object, e As EventArgs)
        CheckDesignAlertsOnTab()
    End Sub

    ''' <summary>
    ''' The All, None and Invert buttons pass -1, 0 and 1 respectively to ListSelect. Each then
    ''' rechecks the tab's alert state.
    ''' </summary>
    Private Sub BTN_DAAll_Click(sender As Object, e As EventArgs)
        ListSelect(-1, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub

    Private Sub BTN_DANone_Click(sender As Object, e As EventArgs)
        ListSelect(0, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub

    Private Sub BTN_DAInvert_Click(sender As Object, e As EventArgs)
        ListSelect(1, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub

    ''' <summary>
    ''' Opens the design alert manager modally with its object list hidden, then rebuilds the
    ''' checklist. The form is disposed explicitly, because a form shown with ShowDialog isn't
    ''' disposed when it closes.
    ''' </summary>
    Private Sub BTN_DAManager_Click(sender As Object, e As EventArgs)
        Dim daLoop As Integer
        Dim daListIndex As Integer

        Dim DAmgr As New DesignAlertMgr_Form

        'Prevent adding or removing alerts when running single node analysis with CSM.
        DAmgr.HideObjectList = True
        DAmgr.ShowDialog(Me)
        DAmgr.Dispose()
        DAmgr = Nothing

        'Fill the DA listbox with active alerts
        DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, 21, True)

        'Loop through all used DAs and set their checked property
        If CurrentJctIndex > 0 Then
            ' Re-checks each alert set used by the current junction, from 1 to NumDesignAlerts, by
            ' finding the list position whose item data matches the set ID.
            For daLoop = 1 To JctObj(CurrentJctIndex).NumDesignAlerts
                'Next line should be a compare of Item.Value to JctObj(JctIndex).DesignAlertSetID
                daListIndex = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, JctObj(CurrentJctIndex).DesignAlertSetID(daLoop))
                ' A negative position means the set ID isn't in the refilled list, so nothing is
                ' checked for that alert.
                If daListIndex >= 0 Then LST_DesignAlerts.SetItemChecked(daListIndex, True)
            Next daLoop
        End If
        CheckDesignAlertsOnTab()
    End Sub

#End Region

#Region "Pump Types"

    Private Sub OPT_Type_FixedCompressionRatio_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Acts only when sizing becomes checked; unchecking returns immediately. It forces a fixed
    ''' volumetric flow, shrinks the assigned flow/pressure frame to 50 high and places it 4 below
    ''' FRM_Type, and hides the fixed compression ratio option.
    ''' </summary>
    Private Sub OPT_Type_Sizing_CheckedChanged(sender As Object, e As EventArgs)
        If OPT_Type_Sizing.Checked = False Then Exit Sub

        ArrangePumpModelTab(True)

        OPT_Type_VolumetricFlowFixed.Checked = True

        FRM_AssignedFlowPressure.Height = 50
        FRM_AssignedFlowPressure.Top = FRM_Type.Top + FRM_Type.Height + 4
        OPT_Type_FixedCompressionRatio.Visible = False

        ' Sizing runs at a fixed speed. The speed frame is disabled, speed is set to 100 and the
        ' control setpoint is cleared.
        EnableControlsInContainer(Me, FRM_Speed, False, False, True)
        LBL_Speed.Enabled = False
        OPT_Speed_Fixed.Checked = True
        TXT_Speed.Text = ToSTR(100)
        TXT_ControlSetpoint.Text = ""

        ' With slurry features enabled and a derating method whose value is at or above
        ' SlurryDerateMethodHI, linking the impeller to the pump curve is disabled and the specify
        ' option is forced. SelectedValue is compared late-bound because Option Strict is Off.
        If SSLEnabled And CMB_DeratingMethod.SelectedValue >= SlurryDerateMethodEnum.SlurryDerateMethodHI Then
            OPT_DeratingImpellerLink_LinkToPumpCurve.Enabled = False
            OPT_DeratingImpellerLink_Specify.Checked = True
        End If

        ' Focus is attempted only when the text box is both enabled and visible.
        With TXT_AssignedFlowPressure
            If .Enabled = True And .Visible = True Then .Focus()
        End With

        Load_Length_Units(CMB_NominalNPSHUnits)
        ' Assigning False to CheckState converts to 0, which is Unchecked, under Option Strict
        ' Off.
        CHK_PreventBackRotation.CheckState = False
        CHK_PreventBackRotation.Enabled = False

        FRM_PipingGroup.Visible = False

        ' ToggleHighlightTwice is called only when highlighting comes from the tab
        ' (Highlight_TAB), after the layout has changed.
        If HighlightOn = Highlight_Source.Highlight_TAB Then ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Unchecking centrifugal only resets the back colour. With slurry features on, it also
    ''' disables the derating frame and selects "None - Do Not De-Rate", so any other category keeps
    ''' no derating method.
    ''' </summary>
    Private Sub OPT_Category_Centrifugal_CheckedChanged(sender As Object, e As EventArgs)
        If OPT_Category_Centrifugal.Checked = False Then
            OPT_Category_Centrifugal.BackColor = System.Drawing.SystemColors.Control

            If SSLEnabled Then
                FRM_DeratingMethod.Enabled = False
                CMB_DeratingMethod.AFTListSetSelectedItem("None - Do Not De-Rate", True)
            End If
            Exit Sub
        End If

        If SSLEnabled Then FRM_DeratingMethod.Enabled = True

        OPT_Category_Centrifugal.BackColor = System.Drawing.Color.LightYellow
        ' The tab folder is hidden while the many layout changes below run, and shown again as the
        ' method's last step. The early exit above leaves it untouched.
        _FRM_TabFolder_0.Visible = False
        OPT_Stagnation_Stagnation.Checked = True
        FRM_CloseVelocity.Visible = True
        ArrangePumpModelTab(True)

        FRM_PumpSizing.Text = "Pump Sizing"
        CHK_ViscosityCorrection.Enabled = True
        FRM_Viscosity.Enabled = True
        FRM_NumParallelPumps.Visible = True

        ' The config button gets focus and flashes only when it is visible and enabled and the
        ' form is not loading.
        With BTN_PumpConfig
            If .Visible And .Enabled And LoadFlag = False Then
                .Focus()
                ButtonFlash(True)
            End If
        End With

        TAB_VariableSpeed.TabVisible = True

        OPT_UpstreamJct.Checked = False
        OPT_DownstreamJct.Checked = False

        PNL_PumpDiagram.Visible = True
        TT_PmpfrmImages.OwnerDraw = False
        FRM_TurbineCurve.Visible = False

        OPT_Category_PAT.BackColor = System.Drawing.SystemColors.Control

        ArrangePumpModelCheckboxFrames()
        FRM_PumpDiagram.Visible = True
        TAB_Curve_EfficiencyGraph.TabVisible = True
        TAB_Curve_NPSHRGraph.TabVisible = True
        TAB_Curve_ParametersAndConstants.TabVisible = True
        TAB_Curve.Visible = True
        FRM_PeriodicGraph.Visible = False
        ' ArrangePumpModelTab runs a second time, after the diagram, curve tabs and periodic graph
        ' have had their visibility changed.
        ArrangePumpModelTab(True)
        ' Outside loading, the inertia speed is cleared and the type is reset to pump curve.
        ' During load, the saved values are left in place.
        If LoadFlag = False Then TXT_Inert_PumpSpeed.Text = ""
        If LoadFlag = False Then OPT_Type_PumpCurve.Checked = True

        If HighlightOn = Highlight_Source.Highlight_TAB Then ToggleHighlightTwice()

        _FRM_TabFolder_0.Visible = True
    End Sub

    ''' <summary>
    ''' Selecting fan hides and disables the compressor map type. It moves the sizing option to x =
    ''' 96 and narrows FRM_Type to 186 so that the remaining options fit.
    ''' </summary>
    Private Sub OPT_Category_Fan_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Category_Fan.CheckedChanged
        If OPT_Category_Fan.Checked = False Then
            OPT_Category_Fan.BackColor = System.Drawing.SystemColors.Control
            Exit Sub
        End If

        OPT_Category_Fan.BackColor = System.Drawing.Color.LightYellow
        _FRM_TabFolder_0.Visible = False
        OPT_Type_CompressorMap.Visible = False
        OPT_Type_CompressorMap.Enabled = False
        OPT_Type_Sizing.Left = 96
        FRM_Type.Width = 186
        OPT_Type_PumpCurve.Width = 100
        UpdateLabelText()
        ArrangePumpModelTab(True)
        TAB_VariableSpeed.TabVisible = True

        ' The thermodynamics frame is placed 7 below FRM_Type and then hidden. The close velocity
        ' frame is also hidden for fans.
        FRM_CompressionThermodynamics.Left = FRM_Type.Left
        FRM_CompressionThermodynamics.Top = FRM_Type.Top + FRM_Type.Height + 7

        FRM_CloseVelocity.Visible = False
        FRM_CompressionThermodynamics.Visible = False

        With BTN_PumpConfig
            If .Visible And .Enabled And LoadFlag = False Then
                .Focus()
                ButtonFlash(True)
            End If
        End With
        OPT_Type_FixedCompressionRatio.Enabled = False

        _FRM_TabFolder_0.Visible = True
    End Sub

    Private Sub UpdateLabelText()
    End Sub

    ''' <summary>
    ''' Fills the PD acceleration-head pump-type combo with nine entries, 0 to 8. Each entry's value
    ''' equals its index, and its text comes from Get_PDAccHead_C_Text. BindStart and BindEnd
    ''' bracket the additions.
    ''' </summary>
    Private Sub LoadCMB_AccHead_C()
        Dim ind As Integer

        With CMB_AccHead_PumpType
            .BindStart()
            For ind = 0 To 8
                .AFTListAdd(Get_PDAccHead_C_Text(ind), ind)
            Next ind
            .BindEnd()
        End With
    End Sub

    ''' <summary>
    ''' Fills the fluid-type combo with three entries, 0 to 2, each valued by its index, in the same
    ''' way as the pump-type list.
    ''' </summary>
    Private Sub LoadCMB_AccHead_K()
        Dim ind As Integer

        With CMB_AccHead_FluidType
            .BindStart()
            For ind = 0 To 2
                .AFTListAdd(Get_PDAccHead_K_Text(ind), ind)
            Next ind
            .BindEnd()
        End With
    End Sub


    ''' <summary>
    ''' Selecting positive displacement forces the MC hydraulic model and a fixed flow rate. It
    ''' clears interstage bleed, clears the type and fixed-condition options, disables viscosity
    ''' correction and fixes speed at 100. The variable-speed tab is hidden. Unchecking PD only
    ''' resets its colour.
    ''' </summary>
    Private Sub OPT_Category_PD_CheckedChanged(sender As Object, e As EventArgs)
        If OPT_Category_PD.Checked = False Then
            OPT_Category_PD.BackColor = System.Drawing.SystemColors.Control
            Exit Sub
        End If

        OPT_Category_PD.BackColor = System.Drawing.Color.LightYellow
        OPT_HydroModel_MC.Checked = True
        OPT_FixedFlowRate.Checked = True
        _FRM_TabFolder_0.Visible = False
        OPT_Stagnation_Stagnation.Checked = True
        ' Both acceleration-head combos are refilled each time PD is selected.
        LoadCMB_AccHead_C()
        LoadCMB_AccHead_K()
        FRM_InterstageBleedFlow.AFTChecked = False

        FRM_PumpSizing.Text = "Positive Displacement Pump"

        ClearOptions(FRM_Type)

        ClearOptions(FRM_FixedCondition)

        CHK_ViscosityCorrection.Checked = False
        CHK_ViscosityCorrection.Enabled = False
        FRM_Viscosity.Enabled = False
        FRM_NumParallelPumps.Visible = True

        EnableControlsInContainer(Me, FRM_Speed, False, False, True)
        LBL_Speed.Enabled = False
        OPT_Speed_Fixed.Checked = True
        TXT_Speed.Text = ToSTR(100)
        TXT_ControlSetpoint.Text = ""
        TAB_VariableSpeed.TabVisible = False

        ArrangePumpModelTab(True)
        If LoadFlag = False Then OPT_Type_VolumetricFlowFixed.Checked = True

        OPT_UpstreamJct.Checked = False
        OPT_DownstreamJct.Checked = False

        TT_PmpfrmImages.OwnerDraw = True
        FRM_TurbineCurve.Visible = False

        OPT_Category_PAT.BackColor = System.Drawing.SystemColors.Control
        FRM_PDAccHead.Visible = False

        ' The sizing frame is moved onto FRM_Type's location and sized 355 by 200. The assigned
        ' flow/pressure frame is widened to 335 to match.
        With FRM_PumpSizing
            .Height = 200
            .Location = FRM_Type.Location
            .Width = 355
        End With

        FRM_AssignedFlowPressure.Width = 335

        FRM_PumpDiagram.Visible = False
        FRM_ImpellerRatio.AFTChecked = False
        FRM_ImpellerRatio.Visible = False

        ' The fixed-condition handler is called directly, so its setup runs whether or not the
        ' Checked assignment raised CheckedChanged. During load, both steps are skipped.
        If LoadFlag = False Then
            OPT_FixedCond_Fixed.Checked = True
            OPT_FixedCond_Fixed_CheckedChanged(Me, New EventArgs())
        End If

        ' The submerged-pump frame is stacked directly under the sizing frame and brought to the
        ' front so the frames above don't cover it.
        FRM_SubmergedPump.Visible = True
        FRM_SubmergedPump.Top = FRM_PumpSizing.Bottom
        FRM_SubmergedPump.Left = FRM_PumpSizing.Left
        FRM_SubmergedPump.BringToFront()
        ' Inertial transient models are disabled for positive displacement pumps.
        EnableOrDisableInertialTransientModels(False)
        If HighlightOn = Highlight_Source.Highlight_TAB Then ToggleHighlightTwice()
        _FRM_TabFolder_0.Visible = True
    End Sub

    ''' <summary>
    ''' When close velocity is checked, empty velocity and delta-pressure boxes are filled with "0"
    ''' and the frame expands to 114 high. When unchecked, it collapses to 24.
    ''' </summary>
    Private Sub FRM_CloseVelocity_CheckedChanged()
        If FRM_CloseVelocity.AFTCheckBox.Checked = True And String.IsNullOrEmpty(TXT_CloseVelocity.Text) Then
            TXT_CloseVelocity.Text = "0"
        End If
        If FRM_CloseVelocity.AFTCheckBox.Checked = True And String.IsNullOrEmpty(TXT_DeltaPressure.Text) Then
            TXT_DeltaPressure.Text = "0"
        End If

        If FRM_CloseVelocity.AFTCheckBox.Checked = True Then
            FRM_CloseVelocity.Height = 114
        Else
            FRM_CloseVelocity.Height = 24
        End If
        ' For a centrifugal pump using the MC model, the argument is True exactly when
        ' ConfigurationAllowsBackflow returns False.
        If OPT_Category_Centrifugal.Checked And OPT_HydroModel_MC.Checked Then EnableOrDisableInertialTransientModels(Not ConfigurationAllowsBackflow())
        ' Picks the MC tooltip image. For example, checked with "2.5" or with non-numeric text
        ' shows graphMC, checked with "-1" shows graphMCDeadhead, and unchecked always shows
        ' graphMCDeadhead.
        If FRM_CloseVelocity.AFTChecked = True Then
            If IsNumeric(TXT_CloseVelocity.Text) Then
                If CDbl(TXT_CloseVelocity.Text) >= 0 Then
                    TT_PmpfrmImages.SetToolTipImage(OPT_HydroModel_MC, My.Resources.pmpfrm_graphMC)
                Else
                    TT_PmpfrmImages.SetToolTipImage(OPT_HydroModel_MC, My.Resources.pmpfrm_graphMCDeadhead)
                End If
            Else
                TT_PmpfrmImages.SetToolTipImage(OPT_HydroModel_MC, My.Resources.pmpfrm_graphMC)
            End If
        Else
            TT_PmpfrmImages.SetToolTipImage(OPT_HydroModel_MC, My.Resources.pmpfrm_graphMCDeadhead)
        End If
        ArrangePumpModelCheckboxFrames()
        ' Unlike the category handlers, this re-highlights for any highlight source other than
        ' NO_Highlight.
        If HighlightOn <> Highlight_Source.NO_Highlight Then ToggleHighlightTwice()
    End Sub

    Private Sub FRM_SubmergedPump_CheckedChanged() Handles FRM_SubmergedPump.CheckedChanged

        ' In EXE_Mode, any runtime error in the rest of this handler moves on to the next
        ' statement. Otherwise, errors propagate to the caller.
        If EXE_Mode = True Then On Error Resume Next
        If (FRM_SubmergedPump.AFTCheckBox.CheckState = CheckState.Checked) Then
            ' Outside loading, the pressure-type option is taken from ParameterData.PressureType.
            ' Only SurfacePump enables the depth text box, label and units. WellHead and any other
            ' value disable them.
            If LoadFlag = False Then
                If ParameterData.PressureType = ComponentData.PressureTypeLocal.WellHead Then
                    OPT_SubmergedPressureType_Head.Checked = True
                    TXT_SubmergedDepth.Enabled = False
                    LBL_SubmergedDepth.Enabled = False
                    CMB_SubmergedDepthUnits.Enabled = False
                ElseIf ParameterData.PressureType = ComponentData.PressureTypeLocal.SurfacePump Then
                    OPT_SubmergedPressureType_Surface.Checked = True
                    TXT_SubmergedDepth.Enabled = True
                    LBL_SubmergedDepth.Enabled = True
                    CMB_SubmergedDepthUnits.Enabled = True
                Else
                    OPT_SubmergedPressureType_Pressure.Checked = True
                    TXT_SubmergedDepth.Enabled = False
                    LBL_SubmergedDepth.Enabled = False
                    CMB_SubmergedDepthUnits.Enabled = False
                End If
            End If

            With TXT_SubmergedPressure
                If .Enabled = True And .Visible = True Then
                    .Focus()
                End If
            End With

            Load_Temperature_Units(CMB_SubmergedTemperatureUnits)
            'Change Suction Head or Suction Pressure to the volumetric flow rate of pump
            If OPT_ControlType_SuctionHead.Checked Then
                OPT_ControlType_VolumetricFlow.Checked = True
                TXT_ControlSetpoint.Text = ""
            ElseIf OPT_ControlType_SuctionPressure.Checked Then
                OPT_ControlType_VolumetricFlow.Checked = True
                TXT_ControlSetpoint.Text = ""
            End If


            ' Suction head and suction pressure control types stay disabled while the pump is
            ' submerged. Unchecking clears the submerged pressure and re-enables both.
            OPT_ControlType_SuctionHead.Enabled = False
            OPT_ControlType_SuctionPressure.Enabled = False
        Else
            TXT_SubmergedPressure.Text = ""
            OPT_ControlType_SuctionHead.Enabled = True
            OPT_ControlType_SuctionPressure.Enabled = True
        End If

        ' The frame is 100 high when checked and 24 when not. Only the head and pressure options
        ' are shown or hidden here; the surface option is not.
        If FRM_SubmergedPump.AFTCheckBox.Checked Then
            FRM_SubmergedPump.Height = 100
            OPT_SubmergedPressureType_Head.Visible = True
            OPT_SubmergedPressureType_Pressure.Visible = True
        Else
            FRM_SubmergedPump.Height = 24
            OPT_SubmergedPressureType_Head.Visible = False
            OPT_SubmergedPressureType_Pressure.Visible = False
        End If

        ' The close velocity frame is moved to start at the submerged frame's new bottom, so the
        ' stack follows the height change.
        FRM_CloseVelocity.Top = FRM_SubmergedPump.Bottom
        If HighlightOn <> Highlight_Source.NO_Highlight Then
            ToggleHighlightTwice()
        End If


        ' Connected-pipe labels are refreshed only when a junction is current (index above 0).
        If CurrentJctIndex > 0 Then
            SetConnectedPipeLabels()
        End If

    End Sub

#End Region

#Region "Interstage Bleed frame & options"

    ''' <summary>
    ''' When the pump has no upstream junction for takeoff calculations (0), the upstream selector
    ''' is hidden. In that case, jump-to-suction is enabled only when DownstreamJctForTakeoff is
    ''' nonzero. Any nonzero upstream junction shows the selector.
    ''' </summary>
    Private Sub SetupMultiStageTakeoff()
        With FormJctObj.JPump
            If .UpstreamJctForTakeoffCalcs = 0 Then
                CMB_SelectUpstreamJct.Visible = False
                If DownstreamJctForTakeoff = 0 Then
                    BTN_JumpToSuction.Enabled = False
                Else
                    BTN_JumpToSuction.Enabled = True
                End If
            Else
                CMB_SelectUpstreamJct.Visible = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds a pump picker. The first entry is a placeholder with value -1, and each later entry
    ''' is another pump valued by its number. For example, editing pump 5 with pumps 3, 5 and 8
    ''' gives the placeholder, 3 and 8.
    ''' </summary>
    Private Sub LoadMultistagePumpList(ByRef LocalCombo As AFTComboBox, Optional ByVal ConnectedPumpNumber As Integer = -1)
        Dim ind As Integer
        Dim ComputedName As String

        ' The placeholder reads "<Select Discharge>" when the upstream bleed option is checked,
        ' and "<Select Suction>" otherwise.
        If OPT_UpstreamJct.Checked Then
            ComputedName = "<Select Discharge>"
        Else
            ComputedName = "<Select Suction>"
        End If

        With LocalCombo
            .BindStart()
            .AFTListAdd(ComputedName, -1)

            For ind = 1 To NumberOfComponentTypes(17)
                If FormJctObj.Number <> JctPump(ind).Number Then .AFTListAdd(JctPump(ind).NumberAndName(True, 1, True), JctPump(ind).Number)
            Next ind

            .BindEnd()
            ' A pump number above 0 selects that pump. Anything else, including the default -1,
            ' selects the placeholder.
            If ConnectedPumpNumber > 0 Then
                .AFTListSetSelectedItem(ConnectedPumpNumber, True)
            Else
                .SelectedIndex = 0
            End If
        End With
    End Sub

    Private Sub CHK_JctDownStreamofTakeoff_CheckedChanged(sender As Object, e As EventArgs)
        SetupMultiStageTakeoff()
    End Sub

    ''' <summary>
    ''' Checking the upstream bleed option swaps the images and shows only the downstream selector
    ''' and jump button. It disables nominal efficiency and NPSH, clears and disables back-rotation
    ''' prevention, and clears and disables close velocity. Unchecking only resets the colour.
    ''' </summary>
    Private Sub OPT_UpstreamJct_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_UpstreamJct.CheckedChanged
        If OPT_UpstreamJct.Checked = False Then
            OPT_UpstreamJct.BackColor = System.Drawing.SystemColors.Control
            Exit Sub
        End If

        OPT_UpstreamJct.BackColor = System.Drawing.Color.LightYellow

        OPT_UpstreamJct.Image = My.Resources.Interstage_Bleed_60x60_Back_Blue
        OPT_DownstreamJct.Image = My.Resources.Interstage_Bleed_60x60_Front_Transparent
        CMB_SelectUpstreamJct.Visible = False

        BTN_JumpToSuction.Visible = False
        CMB_SelectDownstreamJct.Visible = True
        BTN_JumpToDischarge.Visible = True


        LBL_NominalEfficiency.Enabled = False
        TXT_NominalEfficiency.Enabled = False
        CMB_NominalEfficiencyUnits.Enabled = False
        LBL_NominalEfficiencyOption.Enabled = False

        LBL_NominalNPSH.Enabled = False
        TXT_NominalNPSH.Enabled = False
        CMB_NominalNPSHUnits.Enabled = False
        LBL_NominalNPSHOption.Enabled = False

        CHK_PreventBackRotation.Checked = False
        CHK_PreventBackRotation.Enabled = False

        FRM_CloseVelocity.AFTChecked = False
        FRM_CloseVelocity.Enabled = False


        ' The downstream list is refilled with no preselection, so the placeholder is shown.
        LoadMultistagePumpList(CMB_SelectDownstreamJct, -1)

        ' With sizing selected, the assigned-value label is rewritten. This point is reached only
        ' with OPT_UpstreamJct checked, so it reads "Suction Flow Rate:".
        If OPT_Type_Sizing.Checked Then
            If OPT_UpstreamJct.Checked Then
                LBL_AssignedFlowPressure.Text = "Suction Flow Rate:"
            Else
                LBL_AssignedFlowPressure.Text = "Discharge Flow Rate:"
            End If
        End If

        LBL_InterstagePumpCurve.Text = "This pump curve is for stages upstream of the bleed flow."
        ResetCloseVelocityFrame()

        ArrangePumpModelCheckboxFrames()

    End Sub

    ''' <summary>
    ''' There is no Checked test, so this runs on both check and uncheck. It shows both selectors
    ''' and both jump buttons, disables the nominal efficiency and NPSH inputs, and refills both
    ''' pump lists with the placeholder selected.
    ''' </summary>
    Private Sub OPT_IntermediateJct_CheckedChanged(sender As Object, e As EventArgs)
        CMB_SelectUpstreamJct.Visible = True
        BTN_JumpToSuction.Visible = True
        CMB_SelectDownstreamJct.Visible = True
        BTN_JumpToDischarge.Visible = True


        LBL_NominalEfficiency.Enabled = False
        TXT_NominalEfficiency.Enabled = False
        CMB_NominalEfficiencyUnits.Enabled = False
        LBL_NominalEfficiencyOption.Enabled = False

        LBL_NominalNPSH.Enabled = False
        TXT_NominalNPSH.Enabled = False
        CMB_NominalNPSHUnits.Enabled = False
        LBL_NominalNPSHOption.Enabled = False

        LoadMultistagePumpList(CMB_SelectUpstreamJct, -1)
        LoadMultistagePumpList(CMB_SelectDownstreamJct, -1)
    End Sub

#End Region

End Class
