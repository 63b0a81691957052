' Handles option-button, mouse, tab, list and button events for a junction form that assigns flow,
' and builds a set of diagnostic graphs of a pulse forcing function. The start-transient option
' handlers share the field PreviousType (0 time, 1 single, 2 dual cyclic, 3 dual sequential), so
' each switch reinitializes only the event frames that the previous mode had not set up. Click
' handlers keep the event and transient tab controls paired. Design alert list changes are pushed
' to the current junction object, and the list is then resynced through CheckDesignAlertsOnTab.
' The graph routine passes one data set through normalization, transforms and filtering, and
' appends each stage to parallel lists that are displayed together at the end.
Partial Friend Class AssignedFlow_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    ''' <summary>
    ''' These controls hold the second transient and the two event tabs. Declaring them WithEvents
    ''' lets the Handles clauses below bind to them, including the pairing logic in TAB_Event_Click
    ''' and TAB_TransientData_Click.
    ''' </summary>
    Public WithEvents GRD_TransientData_SecondTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents TAB_TransientData_SecondTransient As AFTTabPage
    Public WithEvents TAB_TransientData As AFTTab
    Public WithEvents CMB_EventParameter_FirstEvent As AFTComboBox
    Public WithEvents LBL_EventParameter_FirstEvent As System.Windows.Forms.Label
    Public WithEvents FRM_EventTab_FirstEvent As System.Windows.Forms.Panel
    Public WithEvents TAB_Event_FirstEvent As AFTTabPage
    Public WithEvents CMB_EventParameter_SecondEvent As AFTComboBox
    Public WithEvents LBL_EventParameter_SecondEvent As System.Windows.Forms.Label
    Public WithEvents FRM_EventTab_SecondEvent As System.Windows.Forms.Panel
    Public WithEvents TAB_Event_SecondEvent As AFTTabPage
    Public WithEvents TAB_Event As AFTTab
    Public WithEvents LST_DesignAlerts As AFTCheckedListBox

    ''' <summary>
    ''' Runs whenever the inflow option changes, whether it is being checked or cleared, so the pipe
    ''' labels are refreshed both ways. The fluid combo is enabled only on the checked transition;
    ''' the outflow handler does the disabling.
    ''' </summary>
    Private Sub OPT_Location_Inflow_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OPT_Location_Inflow.CheckedChanged

        SetConnectedPipeLabels()

        ' ChkCustomVal is skipped while LoadFlag is set, so filling the form from stored data does
        ' not trigger the custom-list check.
        If Not LoadFlag Then
            Junction_Mod.ChkCustomVal(CMB_CustomList)
        End If

        If OPT_Location_Inflow.Checked Then
            CMB_Fluid.Enabled = True
        End If

        ' Here highlighting is refreshed only when HighlightOn is exactly -1. The
        ' reference-pressure and start-transient handlers accept any nonzero value.
        If HighlightOn = -1 Then
            ToggleHighlightTwice()
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the inflow handler: choosing the outflow location disables fluid selection.
    ''' </summary>
    Private Sub OPT_Location_Outflow_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OPT_Location_Outflow.CheckedChanged

        SetConnectedPipeLabels()

        If Not LoadFlag Then
            Junction_Mod.ChkCustomVal(CMB_CustomList)
        End If

        If OPT_Location_Outflow.Checked Then
            CMB_Fluid.Enabled = False
        End If

        If HighlightOn = -1 Then
            ToggleHighlightTwice()
        End If

    End Sub

    Private Sub OPT_ReferencePressure_Head_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OPT_ReferencePressure_Head.CheckedChanged

        ' When EXE_Mode is set, an error in the rest of this handler is skipped and execution
        ' continues with the next statement.
        If EXE_Mode Then On Error Resume Next

        ' Reference pressure is given as head in this mode, so the unit combo is reloaded with
        ' length units; the pressure handler reloads the same combo with pressure units.
        Load_Length_Units(CMB_ReferencePressureUnits)

        If HighlightOn Then
            ToggleHighlightTwice()
        End If

    End Sub

    Private Sub OPT_ReferencePressure_Pressure_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OPT_ReferencePressure_Pressure.CheckedChanged

        If EXE_Mode Then On Error Resume Next

        Load_Pressure_Units(CMB_ReferencePressureUnits)

        If HighlightOn Then
            ToggleHighlightTwice()
        End If

    End Sub

    ''' <summary>
    ''' PreviousType records the last start mode. From 0 both event frames are built, from 1 only
    ''' the second, and from 2 or 3 neither, so switching between the two dual modes only relabels
    ''' tabs. Example: going from Single (1) to Dual Cyclic skips the first block and runs the
    ''' second. Checked is not tested here, so this also runs when the option is being cleared.
    ''' </summary>
    Private Sub OPT_StartTransient_DualCyclic_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OPT_StartTransient_DualCyclic.CheckedChanged

        ' Already in this mode: skip all setup, and only restamp PreviousType and refresh the
        ' highlight.
        If PreviousType = 2 Then
            GoTo AfterTypeChecks
        End If

        If PreviousType = 0 Then
            ' Coming from time-based start, the first event frame has never been set up. Its
            ' controls are hidden, the event combo is filled, and then only the parameter combo
            ' and its label are shown.
            HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
            Junction_Mod.LoadEventsinCombo(CMB_EventParameter_FirstEvent)
            FRM_EventTab_FirstEvent.Visible = True
            CMB_EventParameter_FirstEvent.Visible = True
            LBL_EventParameter_FirstEvent.Visible = True

        End If

        ' The second event frame is set up after both time mode and single mode, since neither of
        ' them shows it.
        If PreviousType <= 1 Then

            HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
            Junction_Mod.LoadEventsinCombo(CMB_EventParameter_SecondEvent)
            FRM_EventTab_SecondEvent.Visible = True
            CMB_EventParameter_SecondEvent.Visible = True
            LBL_EventParameter_SecondEvent.Visible = True

        End If

        ' Both event tabs and both transient tabs are shown with numbered captions. Selection is
        ' reset to the first pair so the two tab sets start in step.
        TAB_Event_FirstEvent.TabVisible = True

        TAB_Event.SelectedTab = TAB_Event_FirstEvent

        TAB_Event_SecondEvent.TabVisible = True

        TAB_TransientData_SecondTransient.TabVisible = True

        TAB_Event_FirstEvent.Text = "First Event"

        TAB_Event_SecondEvent.Text = "Second Event"

        TAB_TransientData_FirstTransient.Text = "First Transient"

        TAB_TransientData_SecondTransient.Text = "Second Transient"

        TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient

        TAB_Event.Visible = True

AfterTypeChecks:

        PreviousType = 2

        If HighlightOn Then ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Same transitions as dual cyclic, but this mode is stored as 3. The two handlers differ only
    ''' in the value written to PreviousType and the order of the caption assignments.
    ''' </summary>
    Private Sub OPT_StartTransient_DualSequential_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OPT_StartTransient_DualSequential.CheckedChanged
        If PreviousType = 3 Then
            GoTo AfterTypeChecks
        End If


        If PreviousType = 0 Then
            HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
            Junction_Mod.LoadEventsinCombo(CMB_EventParameter_FirstEvent)
            FRM_EventTab_FirstEvent.Visible = True
            CMB_EventParameter_FirstEvent.Visible = True
            LBL_EventParameter_FirstEvent.Visible = True

        End If

        If PreviousType <= 1 Then

            HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
            Junction_Mod.LoadEventsinCombo(CMB_EventParameter_SecondEvent)
            FRM_EventTab_SecondEvent.Visible = True
            CMB_EventParameter_SecondEvent.Visible = True
            LBL_EventParameter_SecondEvent.Visible = True

        End If

        TAB_Event_FirstEvent.TabVisible = True

        TAB_Event.SelectedTab = TAB_Event_FirstEvent

        TAB_Event_SecondEvent.TabVisible = True

        TAB_TransientData_SecondTransient.TabVisible = True

        TAB_TransientData_FirstTransient.Text = "First Transient"

        TAB_TransientData_SecondTransient.Text = "Second Transient"

        TAB_Event_FirstEvent.Text = "First Event"

        TAB_Event_SecondEvent.Text = "Second Event"

        TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient

        TAB_Event.Visible = True

AfterTypeChecks:

        PreviousType = 3

        If HighlightOn Then ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Single-event mode builds only the first event frame, and only when coming from time mode.
    ''' The second event and second transient tabs are hidden, and the captions drop their numbers.
    ''' </summary>
    Private Sub OPT_StartTransient_Single_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OPT_StartTransient_Single.CheckedChanged

        If PreviousType = 1 Then
            GoTo AfterTypeChecks
        End If

        If PreviousType = 0 Then
            HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
            Junction_Mod.LoadEventsinCombo(CMB_EventParameter_FirstEvent)
            FRM_EventTab_FirstEvent.Visible = True
            CMB_EventParameter_FirstEvent.Visible = True
            LBL_EventParameter_FirstEvent.Visible = True

        End If

        TAB_Event_FirstEvent.TabVisible = True

        TAB_Event.SelectedTab = TAB_Event_FirstEvent

        TAB_Event_SecondEvent.TabVisible = False

        TAB_TransientData_SecondTransient.TabVisible = False
        TAB_TransientData_FirstTransient.Text = "Transient"

        TAB_Event_FirstEvent.Text = "Event"

        TAB_Event.Visible = True

AfterTypeChecks:

        PreviousType = 1

        If HighlightOn Then ToggleHighlightTwice()

    End Sub
    ''' <summary>
    ''' Time-based start hides the whole event tab control and the second transient tab. Setting
    ''' PreviousType to 0 makes the next event-based mode rebuild the first event frame.
    ''' </summary>
    Private Sub OPT_StartTransient_Time_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OPT_StartTransient_Time.CheckedChanged


        TAB_Event.Visible = False
        TAB_TransientData_SecondTransient.TabVisible = False
        TAB_TransientData_FirstTransient.Text = "Transient"

        PreviousType = 0

        If HighlightOn Then ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Pressing the right button shows the pipe popup for the number in the downstream
    ''' connected-pipe label. If that text is not an integer, the conversion throws and the empty
    ''' Catch means nothing is shown.
    ''' </summary>
    Private Sub LBL_DownstreamPipe_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles LBL_DownstreamPipe.MouseDown
        ' Show tooltip at mouse position
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Try
                Dim PipeNum As Integer
                PipeNum = CType(LBL_ConnectedPipe_Downstream.Text, Integer)
                globalToolTipShow(objtypesEnum.objtypePipe, PipeNum, LBL_ConnectedPipe_Downstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Releasing the right button hides the shared tooltip that the press showed.
    ''' </summary>
    Private Sub LBL_DownstreamPipe_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles LBL_DownstreamPipe.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            globalToolTip.Hide() ' Hide the ToolTip
        End If
    End Sub

    ''' <summary>
    ''' Upstream counterpart of the downstream handler; it reads the upstream connected-pipe label.
    ''' </summary>
    Private Sub LBL_UpstreamPipe_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles LBL_UpstreamPipe.MouseDown
        ' Show tooltip at mouse position
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Try
                Dim PipeNum As Integer
                PipeNum = CType(LBL_ConnectedPipe_Upstream.Text, Integer)
                globalToolTipShow(objtypesEnum.objtypePipe, PipeNum, LBL_ConnectedPipe_Upstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub LBL_UpstreamPipe_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles LBL_UpstreamPipe.MouseUp
        If e.Button = MouseButtons.Right Then
            globalToolTip.Hide() ' Hide the ToolTip
        End If
    End Sub

    ''' <summary>
    ''' Shows the same popup when the number label itself is pressed; a non-numeric label again
    ''' shows nothing.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Downstream_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles LBL_ConnectedPipe_Downstream.MouseDown
        ' Show tooltip at mouse position
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Try

                Dim PipeNum As Integer
                PipeNum = CType(LBL_ConnectedPipe_Downstream.Text, Integer)
                globalToolTipShow(objtypesEnum.objtypePipe, CType(LBL_ConnectedPipe_Downstream.Text, Integer), LBL_ConnectedPipe_Downstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub LBL_ConnectedPipe_Downstream_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles LBL_ConnectedPipe_Downstream.MouseUp
        If e.Button = MouseButtons.Right Then
            globalToolTip.Hide() ' Hide the ToolTip
        End If
    End Sub

    ''' <summary>
    ''' Shows the upstream pipe popup when the upstream number label is pressed.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Upstream_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles LBL_ConnectedPipe_Upstream.MouseDown
        ' Show tooltip at mouse position
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Try

                Dim PipeNum As Integer
                PipeNum = CType(LBL_ConnectedPipe_Upstream.Text, Integer)
                globalToolTipShow(objtypesEnum.objtypePipe, CType(LBL_ConnectedPipe_Upstream.Text, Integer), LBL_ConnectedPipe_Upstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub LBL_ConnectedPipe_Upstream_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles LBL_ConnectedPipe_Upstream.MouseUp
        If e.Button = MouseButtons.Right Then
            globalToolTip.Hide() ' Hide the ToolTip
        End If
    End Sub

    ''' <summary>
    ''' Enter closes the form through BTN_OK only when the general preference asks for it; otherwise
    ''' AcceptButton is cleared.
    ''' </summary>
    Private Sub FlowJctForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        If ComponentData.GeneralPref.EnterToCloseForm Then
            Me.AcceptButton = BTN_OK
        Else
            Me.AcceptButton = Nothing
        End If

        SetFonts(Me)

        SuppressClearOutput = True


        ' Two snapshots of the junction data are taken on entry and kept in form-level fields.
        ' They differ only in the second BuildData argument.
        FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)

        OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)

    End Sub

    ''' <summary>
    ''' A right-click is taken over here; other buttons reach the grid unchanged.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_BeforeMouseDown(sender As System.Object, e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_TransientData_FirstTransient.BeforeMouseDown

        If e.Button = System.Windows.Forms.MouseButtons.Right Then


            ' displays the edit_Grid context menu at the mouse pointer
            mEditGrid.Show(DirectCast(sender, Control), e.X, e.Y)

            ' cancel so that the grid doesn't start an edit operation
            e.Cancel = True
        Else
            ' Let the grid handle the action
        End If

    End Sub

    ''' <summary>
    ''' Attaching the same menu to the cell editor means right-clicking inside an open editor shows
    ''' it too.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_SetupEditor(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_FirstTransient.SetupEditor

        GRD_TransientData_FirstTransient.Editor.ContextMenuStrip = mEditGrid

    End Sub


    ''' <summary>
    ''' Same right-click behaviour for the second transient grid.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_BeforeMouseDown(sender As System.Object, e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs)

        If e.Button = System.Windows.Forms.MouseButtons.Right Then


            ' displays the edit_Grid context menu at the mouse pointer
            mEditGrid.Show(DirectCast(sender, Control), e.X, e.Y)

            ' cancel so that the grid doesn't start an edit operation
            e.Cancel = True
        Else
            ' Let the grid handle the action
        End If


    End Sub

    ''' <summary>
    ''' Gives the second grid's cell editor the same context menu.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_SetupEditor(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs)

        GRD_TransientData_SecondTransient.Editor.ContextMenuStrip = mEditGrid

    End Sub


    ''' <summary>
    ''' Selecting an event tab also selects the matching transient tab. Any other state falls back
    ''' to the first pair.
    ''' </summary>
    Private Sub TAB_Event_Click(sender As System.Object, e As System.EventArgs) Handles TAB_Event.Click

        If TAB_Event_FirstEvent.IsSelected Then
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
        ElseIf TAB_Event_SecondEvent.IsSelected Then
            TAB_TransientData.SelectedTab = TAB_TransientData_SecondTransient
        Else
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
        End If

    End Sub

    ''' <summary>
    ''' Inverse of TAB_Event_Click: it keeps the two tab controls on the same event number.
    ''' </summary>
    Private Sub TAB_TransientData_Click(sender As System.Object, e As System.EventArgs) Handles TAB_TransientData.Click

        If TAB_TransientData_FirstTransient.IsSelected Then
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
        ElseIf TAB_TransientData_SecondTransient.IsSelected Then
            TAB_Event.SelectedTab = TAB_Event_SecondEvent
        Else
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
        End If

    End Sub

    ''' <summary>
    ''' ItemCheck fires before the list applies the new check state, so the new state is read from
    ''' e.NewValue rather than from the list.
    ''' </summary>
    Private Sub LST_DesignAlerts_ItemCheck(sender As System.Object, e As System.Windows.Forms.ItemCheckEventArgs)
        Dim SetID As Integer
        Dim bChecked As Boolean
        Dim DAIndex As Integer

        ' A negative index carries no item, so nothing is updated.
        If e.Index < 0 Then Exit Sub
        SetID = CType(LST_DesignAlerts.Items(e.Index), AFTListItem).Value

        ' NewValue is a CheckState converted to Boolean: Unchecked gives False, and any other
        ' state gives True.
        bChecked = e.NewValue
        ' Once the ListBox Item check state is updated, the JctObj must be informed
        DAIndex = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(SetID)
        ' Only alerts that the manager maps to a positive index are written to the current
        ' junction.
        If DAIndex > 0 Then JctObj(CurrentJctIndex).UpdateDesignAlertUsage(DAIndex, bChecked)

        'Update LST_DesignAlerts checked from saved data
        ' This would cover updating DAIndex = 0 - which is the default DA
        CheckDesignAlertsOnTab()
    End Sub

    ''' <summary>
    ''' Selecting an item also resyncs the check marks from saved data.
    ''' </summary>
    Private Sub LST_DesignAlerts_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        CheckDesignAlertsOnTab()
    End Sub

    ''' <summary>
    ''' The All, None and Invert buttons each pass a different mode value to ListSelect for the
    ''' whole list, then resync the check marks.
    ''' </summary>
    Private Sub BTN_DAAll_Click(sender As System.Object, e As System.EventArgs)
        ListSelect(-1, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub

    Private Sub BTN_DANone_Click(sender As System.Object, e As System.EventArgs)
        ListSelect(0, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub

    Private Sub BTN_DAInvert_Click(sender As System.Object, e As System.EventArgs)
        ListSelect(1, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub

    ''' <summary>
    ''' Opens the design alert manager modally. Afterwards it rebuilds the list and reapplies the
    ''' current junction's alerts, because the dialog can add, delete or change entries.
    ''' </summary>
    Private Sub BTN_DAManager_Click(sender As System.Object, e As System.EventArgs)
        Dim ListIndex As Integer
        Dim vIndex As Integer
        Dim DesignAlertMgr_frm As New DesignAlertMgr_Form()


        'Temporary Hide the Object List in the DesignAlert Setup 
        'since Model is not isolated for both the Design Alert Setup form
        'See Defect# 1551
        DesignAlertMgr_frm.HideObjectList = True

        ' display the dialog in modal mode and retrieve the user response
        DesignAlertMgr_frm.ShowDialog(Me)

        'Update the Listbox with new/deleted/changed Data
        ComponentData.DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, 1, False)

        ' Restore Checked state for Current Junction into the Listbox
        If CurrentJctIndex > 0 Then
            ' Each alert stored on the junction, from 1 to NumDesignAlerts, is looked up by its
            ' item data, and entries no longer in the list (index below 0) are skipped. Nothing is
            ' restored when CurrentJctIndex is 0 or less.
            For vIndex = 1 To JctObj(CurrentJctIndex).NumDesignAlerts
                ListIndex = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, JctObj(CurrentJctIndex)(vIndex))
                If ListIndex >= 0 Then LST_DesignAlerts.SetItemChecked(ListIndex, True)
            Next
        End If


        'Update LST_DesignAlerts checked from saved data
        CheckDesignAlertsOnTab()
    End Sub

    ''' <summary>
    ''' Builds diagnostic graphs from the first transient data set of the known flow: the pulse, the
    ''' normalized pulse and the pulse spectrum. With filtering it adds the low-pass filtered pulse,
    ''' its un-normalized form, a halved version and that version's spectrum.
    ''' </summary>
    Private Sub ShowForcingFunctionGraphs_FOR_TESTING()

        Dim PulseData As New RawDataSet
        Dim FFTData As New RawDataSet
        Dim FilterData As New RawDataSet
        Dim RevertedLPFData As New RawDataSet
        Dim EventData As New RawDataSet
        Dim EventFFTData As New RawDataSet

        Dim Mean As Single
        Dim Sigma As Single
        Dim Freq As Single
        Dim i As Integer

        Dim PlotPulse As Boolean = False
        Dim PlotPulseFFT As Boolean = False
        Dim PlotFilteredPulse As Boolean = False
        Dim PlotFilteredPulseFFT As Boolean = False

        ' These lists are parallel. Each AddQuickGraphDataToArray call appends one graph's data
        ' and settings to all of them, and DisplayMultiQuickGraphsData shows them together at the
        ' end.
        Dim RawDataSetList As New List(Of RawDataSet)
        Dim XGridData As New List(Of String)
        Dim YGridData As New List(Of String)
        Dim LegendItem As New List(Of String)
        Dim GraphNumber As New List(Of String)
        Dim GraphType As New List(Of Integer)
        Dim FFTMIN As New List(Of String)
        Dim FFTMAX As New List(Of String)
        Dim FFTLOGLINEAR As New List(Of String)
        Dim F1X As New List(Of Single)
        Dim F1Y As New List(Of Single)
        Dim F2X As New List(Of Single)
        Dim F2Y As New List(Of Single)
        Dim XScaleMin As New List(Of Single)
        Dim GraphXmin As Single
        Dim PulseStartTime As Single
        Dim PulseUnitsString As String
        Dim PerformFrequencyAnalysis As Boolean

        Dim ND3 As Integer
        Dim GraphTitle As String
        Dim GraphXLabel As String
        Dim GraphYLabel As String
        Dim GraphPrimaryDataLegend As String
        Dim GraphGroupNumber As Integer


        ' A magnitude value of -1 means the pulsation setup is not defined, so the user is told
        ' and no graphs are built.
        If ComponentData.PFAParameters.PFAPulseMagnitudeValue = -1 Then

            GraphTitle = "No Graphs Available. You must define the Pulsation Setup group in Analysis Setup first."
            Common_Mod.ShowMessage(GraphTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)

            Exit Sub

        Else
            PlotPulse = True
            PlotPulseFFT = True

            ' Filtered graphs are added only when filtering is on, the cutoff is positive and
            ' the ripple is positive. Otherwise only the pulse, normalized pulse and pulse
            ' spectrum are shown.
            If ComponentData.PFAParameters.PFAUseFiltering And ComponentData.PFAParameters.PFACutoffFrequency > 0 And ComponentData.PFAParameters.PFAFilterRipple > 0 Then
                ' Both filtered flags are always set together, so the filtered spectrum can rely
                ' on the EventData built in the filtered block.
                PlotFilteredPulse = True
                PlotFilteredPulseFFT = True

            End If
        End If

        GraphXmin = CSingle(Convert_From_seconds(ComponentData.TransientControl.TimeUnits), False, False)
        PulseStartTime = ComponentData.PFAParameters.PFAPulseStartTime * GetConversionFactor(24, ComponentData.PFAParameters.PFAPulseStartTimeUnits, ComponentData.TransientControl.TimeUnits)
        ' The Y-axis label prefix depends on whether IsUnitsInFamily accepts the pulse magnitude
        ' units for that family; otherwise mass flow is assumed.
        If IsUnitsInFamily(4, ComponentData.PFAParameters.PFAPulseMagnitudeUnits) Then
            PulseUnitsString = "Volumetric Flow Rate ("
        Else
            PulseUnitsString = "Mass Flow Rate ("
        End If

        'Plot Pulse
        If PlotPulse Then

            PulseData = New RawDataSet
            ' PulseData keeps the unchanged pulse for the first graph. FFTData is a working copy
            ' that the following steps modify in place.
            PulseData.CopyMeFrom(FormJctObj.JFlowKnown.TransientData(0))
            FFTData.CopyMeFrom(FormJctObj.JFlowKnown.TransientData(0))
            GraphTitle = "Pulse"
            GraphXLabel = "Time (" & ComponentData.TransientControl.TimeUnits & ")"
            GraphYLabel = PulseUnitsString & ComponentData.PFAParameters.PFAPulseMagnitudeUnits & ")"
            GraphPrimaryDataLegend = "Pulse"
            GraphGroupNumber = 0

            AddQuickGraphDataToArray(PulseData, RawDataSetList, XGridData, YGridData, LegendItem, GraphNumber, GraphType, FFTMIN, FFTMAX, FFTLOGLINEAR, F1X, F1Y, F2X, F2Y, XScaleMin, GraphTitle, GraphXLabel, GraphYLabel, GraphPrimaryDataLegend, GraphGroupNumber, "", "", "", 1, -1, 100000, -1, -1)

        End If

        ' The sample rate comes from the spacing of the first two points, so the data must have at
        ' least two; points 0.01 apart give 100 Hz. It is read before DuplicateEvenlySpacedData
        ' changes the set.
        Freq = 1 / (FFTData.XValue(2) - FFTData.XValue(1))

        FFTData.DuplicateEvenlySpacedData(True)

        ' The analysis parameters receive the point count after duplication, together with that
        ' sample rate.
        SetPFAParamsForOPS(FFTData.NumDataPoints, Freq)


        PerformFrequencyAnalysis = True

        ' Get the mean and sigma
        If PerformFrequencyAnalysis Then
            ' Calculate Mean and Sigma

            Mean = 0.0#
            ' Computes the population mean and standard deviation (dividing by N, not N-1).
            ' Example: the values 2 and 4 give Mean 3 and Sigma 1.
            For i = 1 To FFTData.NumDataPoints
                Mean = Mean + FFTData.YValue(i, 1)
            Next i
            Mean = Mean / FFTData.NumDataPoints


            Sigma = 0.0#
            For i = 1 To FFTData.NumDataPoints
                Sigma = Sigma + (FFTData.YValue(i, 1) - Mean) ^ 2
            Next i
            Sigma = Math.Abs(Sigma / FFTData.NumDataPoints)
            Sigma = CSng(Math.Sqrt(Sigma))


            'Normalized Pulse
            FilterData.CopyMeFrom(FFTData)

            ' Each value becomes (y - Mean) / Sigma, so 2 and 4 map to -1 and 1. Freq serves only
            ' as a temporary for the normalized value here.
            For i = 1 To FFTData.NumDataPoints
                Freq = (FilterData.YValue(i, 1) - Mean) / Sigma
                FilterData.SetYValue(i, Freq, 1)
            Next
            GraphTitle = "Normalized Pulse"

            GraphXLabel = "Time (" & ComponentData.TransientControl.TimeUnits & ")"
            GraphYLabel = PulseUnitsString & ComponentData.PFAParameters.PFAPulseMagnitudeUnits & ")"
            GraphPrimaryDataLegend = "Normalized Pulse"
            GraphGroupNumber = 0

            AddQuickGraphDataToArray(FilterData, RawDataSetList, XGridData, YGridData, LegendItem, GraphNumber, GraphType, FFTMIN, FFTMAX, FFTLOGLINEAR, F1X, F1Y, F2X, F2Y, XScaleMin, GraphTitle, GraphXLabel, GraphYLabel, GraphPrimaryDataLegend, GraphGroupNumber, "", "", "", 1, -1, 100000, -1, -1)

        Else
            FilterData.CopyMeFrom(FFTData)

        End If

        'Plot pulse FFT
        If PlotPulseFFT Then
            ' FFTData is replaced by the spectrum that FFTPulse returns, and the first row is
            ' removed from the copy that gets plotted.
            FFTData = FFTPulse(FFTData)

            PulseData = New RawDataSet
            PulseData.CopyMeFrom(FFTData)
            PulseData.RemoveRow(1)
            GraphTitle = "FFT of Pulse"
            GraphXLabel = "Frequency (Hz)"
            GraphYLabel = PulseUnitsString & ComponentData.PFAParameters.PFAPulseMagnitudeUnits & ")"
            GraphPrimaryDataLegend = "Pulse FFT"
            GraphGroupNumber = 0

            ' Spectrum graphs pass twice the cutoff frequency where time graphs pass -1; a 50 Hz
            ' cutoff gives 100.
            AddQuickGraphDataToArray(PulseData, RawDataSetList, XGridData, YGridData, LegendItem, GraphNumber, GraphType, FFTMIN, FFTMAX, FFTLOGLINEAR, F1X, F1Y, F2X, F2Y, XScaleMin, GraphTitle, GraphXLabel, GraphYLabel, GraphPrimaryDataLegend, GraphGroupNumber, "", "", "", 1, 2 * ComponentData.PFAParameters.PFACutoffFrequency, 100000, -1, -1)

        End If

        'Plot filtered pulse

        If PlotFilteredPulse Then

            ' The filter runs on the normalized copy, so its output stays in normalized units
            ' until it is reverted below.
            RevertedLPFData = LPF(FilterData, ComponentData.PFAParameters.PFAPulseMagnitudeUnits, True)

            'ACUTALLY PLOT THE LPF OF PULSE NOT SPECIAL FILTER

            GraphTitle = "LPF of Pulse"
            GraphXLabel = "Time (" & ComponentData.TransientControl.TimeUnits & ")"
            GraphYLabel = PulseUnitsString & ComponentData.PFAParameters.PFAPulseMagnitudeUnits & ")"
            GraphPrimaryDataLegend = "Forcing Function (LPF)"
            GraphGroupNumber = 0

            AddQuickGraphDataToArray(RevertedLPFData, RawDataSetList, XGridData, YGridData, LegendItem, GraphNumber, GraphType, FFTMIN, FFTMAX, FFTLOGLINEAR, F1X, F1Y, F2X, F2Y, XScaleMin, GraphTitle, GraphXLabel, GraphYLabel, GraphPrimaryDataLegend, GraphGroupNumber, "", "", "", 1, -1, 100000, -1, -1)

            If PerformFrequencyAnalysis Then
                ' Un-Normalize
                For i = 1 To RevertedLPFData.NumDataPoints
                    ' Undoes the normalization with y * Sigma + Mean; with Mean 3 and Sigma 1, a
                    ' filtered value of 1 becomes 4. This overwrites RevertedLPFData, which the
                    ' halved signal and its spectrum then use.
                    Freq = RevertedLPFData.YValue(i, 1) * Sigma + Mean
                    RevertedLPFData.SetYValue(i, Freq, 1)
                Next

                GraphTitle = "Reverted LPF of Pulse"
                GraphXLabel = "Time (" & ComponentData.TransientControl.TimeUnits & ")"
                GraphYLabel = PulseUnitsString & ComponentData.PFAParameters.PFAPulseMagnitudeUnits & ")"
                GraphPrimaryDataLegend = "Forcing Function (LPF)"
                GraphGroupNumber = 0


                AddQuickGraphDataToArray(RevertedLPFData, RawDataSetList, XGridData, YGridData, LegendItem, GraphNumber, GraphType, FFTMIN, FFTMAX, FFTLOGLINEAR, F1X, F1Y, F2X, F2Y, XScaleMin, GraphTitle, GraphXLabel, GraphYLabel, GraphPrimaryDataLegend, GraphGroupNumber, "", "", "", 1, -1, 100000, -1, -1)

            End If
        End If

        ' Create event data
        If PlotFilteredPulse Then
        ' EventData takes the second half of the reverted values, placed on the X values of the
        ' first half, plus one closing point that repeats its own first value. Example with 10
        ' points: ND3 starts at 5 and 5 rows are allocated. Rows 1 to 4 take Y from source points
        ' 6 to 9, and row 5 takes X(5) with EventData's row 1 value.
        EventData = New RawDataSet

        With EventData
            .ResetNumYGroups(1)
            .XUnits = "Hz"
            .YUnits(1) = RevertedLPFData.YUnits(1)

            ND3 = RevertedLPFData.NumDataPoints \ 2
            .ReDimNumRows(RevertedLPFData.NumDataPoints - ND3, False, False)

            For i = 1 To .NumDataPoints - 1
                ND3 = ND3 + 1
                .AddXYData(RevertedLPFData.XValue(i), RevertedLPFData.YValue(ND3, 1), 1, i, True)
            Next
            .AddXYData(RevertedLPFData.XValue(.NumDataPoints), .YValue(1, 1), 1, .NumDataPoints, True)

        End With

        ' The analysis parameters are reset to the halved point count, with -1 passed where the
        ' sample rate went before.
        SetPFAParamsForOPS(EventData.NumDataPoints, -1)

        'Plot Halved filter pulse
        GraphTitle = "Half of LPF"
        GraphXLabel = "Time (" & ComponentData.TransientControl.TimeUnits & ")"
        GraphYLabel = PulseUnitsString & ComponentData.PFAParameters.PFAPulseMagnitudeUnits & ")"
        GraphPrimaryDataLegend = "Forcing Function (LPF)"
        GraphGroupNumber = 0

        AddQuickGraphDataToArray(EventData, RawDataSetList, XGridData, YGridData, LegendItem, GraphNumber, GraphType, FFTMIN, FFTMAX, FFTLOGLINEAR, F1X, F1Y, F2X, F2Y, XScaleMin, GraphTitle, GraphXLabel, GraphYLabel, GraphPrimaryDataLegend, GraphGroupNumber, "", "", "", 1, -1, 100000, -1, -1)
        End If


        'Plot filtered pulse FFT
        If PlotFilteredPulseFFT Then
            EventFFTData = FFTPulse(RevertedLPFData)
            EventFFTData = FFTPulse(EventData)

            ' The spectrum plotted is the one FFTPulse returns for EventData, with its first row
            ' removed as for the pulse spectrum.
            PulseData = New RawDataSet
            PulseData.CopyMeFrom(EventFFTData)
            PulseData.RemoveRow(1)
            GraphTitle = "FFT of LPF"
            GraphXLabel = "Frequency (Hz)"
            GraphYLabel = PulseUnitsString & ComponentData.PFAParameters.PFAPulseMagnitudeUnits & ")"
            GraphPrimaryDataLegend = "Forcing Function FFT"
            GraphGroupNumber = 0

            AddQuickGraphDataToArray(PulseData, RawDataSetList, XGridData, YGridData, LegendItem, GraphNumber, GraphType, FFTMIN, FFTMAX, FFTLOGLINEAR, F1X, F1Y, F2X, F2Y, XScaleMin, GraphTitle, GraphXLabel, GraphYLabel, GraphPrimaryDataLegend, GraphGroupNumber, "", "", "", 1, 2 * ComponentData.PFAParameters.PFACutoffFrequency, 100000, -1, -1)

        End If

        ' The cursor is restored before the graph window is shown.
        Cursor = Cursors.Default

        ' All collected graphs are shown in one call, in the order they were appended.
        DisplayMultiQuickGraphsData(Me, RawDataSetList, XGridData, YGridData, LegendItem, GraphNumber, GraphType, FFTMIN, FFTMAX, FFTLOGLINEAR, F1X, F1Y, F2X, F2Y, XScaleMin)


    End Sub

End Class
