' Drives the tank junction form's layout in response to user choices. The reservoir-model and
' tank-area radio handlers move, show and hide panels, and the transient-type handlers show one or
' two paired Event and Transient tabs. The grid handlers attach one shared right-click menu, and
' the design-alert handlers push check changes to the current junction object. PreviousType is
' shared by the transient handlers and decides how much of the event tabs to rebuild. On load the
' form settles the pipe-depth checkbox and records two build strings as a baseline. Option Compare
' Text makes every string comparison here case-insensitive.
Option Compare Text
#Region "Imports"
Imports CodeBase.Junction_Mod
Imports System.Math
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid

#End Region

Partial Friend Class Tank_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform


#Region "Variables"
#End Region

#Region "Controls"
    ''' <summary>
    ''' The Transient and Event tab sets are paired by position, first with first and second with
    ''' second; TAB_Event_Click and TAB_TransientData_Click keep their selections matched, and the
    ''' transient-type handlers show or hide the second page of each together.
    ''' </summary>
    Public WithEvents TAB_TransientData As AFTTab
    Public WithEvents TAB_TransientData_FirstTransient As AFTTabPage
    Public WithEvents GRD_TransientData_FirstTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents TAB_TransientData_SecondTransient As AFTTabPage
    Public WithEvents GRD_TransientData_SecondTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents TAB_Event As AFTTab
    Public WithEvents TAB_Event_FirstEvent As AFTTabPage
    Public WithEvents FRM_EventTab_FirstEvent As System.Windows.Forms.Panel
    Public WithEvents CMB_EventParameter_FirstEvent As AFTComboBox
    Public WithEvents LBL_EventParameter_FirstEvent As System.Windows.Forms.Label
    Public WithEvents TAB_Event_SecondEvent As AFTTabPage
    Public WithEvents FRM_EventTab_SecondEvent As System.Windows.Forms.Panel
    Public WithEvents CMB_EventParameter_SecondEvent As AFTComboBox
    Public WithEvents LBL_EventParameter_SecondEvent As System.Windows.Forms.Label
#End Region

#Region "Common tab Variables"
    ''' <summary>
    ''' ControlObject is late bound, so each property is set in its own Try and a control lacking
    ''' one property only skips that step. Width or Height of 0 keeps the current size. Visible only
    ''' ever hides: with 0 the control is hidden, and the default 1 leaves it alone. Text is changed
    ''' unless it equals the sentinel "No Text", compared case-insensitively.
    ''' </summary>
    Private Sub SetControlAppearanceProperties(ByRef ControlObject As Object, X As Integer, Y As Integer, Optional Width As Integer = 0, Optional Height As Integer = 0, Optional Visible As Integer = 1, Optional Text As String = "No Text")
        ' Returns early when the control reports no location, leaving size, visibility and text
        ' untouched as well.
        If IsNothing(ControlObject.Location) Then Exit Sub
        With ControlObject
            .Location = New Point(X, Y)
            Try
                ' The integer is assigned to a Boolean property, so 0 becomes False; every call in
                ' this file passes 1, so none of them changes visibility here.
                If Visible < 1 Then .Visible = Visible
            Catch ex As Exception
            End Try
            Try

                If Width > 0 Then .Width = Width
                If Height > 0 Then .Height = Height
            Catch ex As Exception
            End Try
            Try
                If Text <> "No Text" Then .Text = Text
            Catch ex As Exception
            End Try
        End With
    End Sub

#End Region

#Region "Reservoir Tab"

#Region "Form Events"
    ''' <summary>
    ''' CheckedChanged fires when the button is cleared as well as when it is set, and this handler
    ''' does not test its own Checked state, so its layout steps run on both transitions.
    ''' </summary>
    Private Sub OPT_ReservoirModel_FiniteClosed_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_ReservoirModel_FiniteClosed.CheckedChanged

        ' Selects the HGL entry by looking up its index in the combo's AFTList, so the selection
        ' follows the list order rather than a fixed position.
        CMB_Known_Initially.SelectedItem = CMB_Known_Initially.AFTList(CMB_Known_Initially.AFTListGetIndex(JctVar.HGL))
        CMB_Known_Initially.Enabled = True
        FRM_LiquidSurfaceBasis.Visible = True

        ' For finite reservoirs the liquid-elevation label sits at y=199; the infinite handler
        ' moves it to y=225 once the surface-basis frame is hidden.
        SetControlAppearanceProperties(LBL_LiquidElevation, 4, 199, , , 1)

        If OPT_TankArea_Variable.Checked Then FRM_TankGeometry.Visible = True
        ' The polytropic frame is the only step that differs from the FiniteOpen handler below.
        FRM_Polytropic.Visible = True

        SetControlAppearanceProperties(CHK_BalanceReservoirEnergy, 188, 88, , , 1)

        ' The reservoir handlers always refresh highlighting, while the tank-area and transient
        ' handlers refresh it only when HighlightOn is nonzero.
        ToggleHighlightTwice()
        Call UpdateReservoirFormLayout()
    End Sub
    ''' <summary>
    ''' Same steps as the FiniteClosed handler except that the polytropic frame is not shown.
    ''' </summary>
    Private Sub OPT_ReservoirModel_FiniteOpen_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_ReservoirModel_FiniteOpen.CheckedChanged

        CMB_Known_Initially.SelectedItem = CMB_Known_Initially.AFTList(CMB_Known_Initially.AFTListGetIndex(JctVar.HGL))
        CMB_Known_Initially.Enabled = True
        FRM_LiquidSurfaceBasis.Visible = True

        SetControlAppearanceProperties(LBL_LiquidElevation, 4, 199, , , 1)

        ' The tank geometry frame is shown again only if the variable-area option is already
        ' chosen.
        If OPT_TankArea_Variable.Checked Then FRM_TankGeometry.Visible = True

        SetControlAppearanceProperties(CHK_BalanceReservoirEnergy, 188, 88, , , 1)

        ToggleHighlightTwice()
        Call UpdateReservoirFormLayout()
    End Sub

    ''' <summary>
    ''' Picks one of three layouts: no XTS with GetAppNumber returning 9, no XTS with any other
    ''' number, and XTS enabled. All three force an absolute liquid surface, select HGL and hide the
    ''' surface-basis frame, the geometry frame and the variable diagram.
    ''' </summary>
    Private Sub OPT_ReservoirModel_InfiniteReservoir_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_ReservoirModel_InfiniteReservoir.CheckedChanged

        If OPT_LiquidSurfaceType_HeightFromBottom.Checked Then OPT_LiquidSurfaceType_HeightFromBottom.Checked = True

        ' Locations are different if an Event Time Varying grid is on the screen
        If Not XTSEnabled Then
            If GetAppNumber() = 9 Then ' SSAM
                OPT_LiquidSurfaceType_Absolute.Checked = True

                ' In this branch HGL is selected and the combo is locked, so the user cannot pick
                ' another initial known value.
                CMB_Known_Initially.SelectedItem = CMB_Known_Initially.AFTList(CMB_Known_Initially.AFTListGetIndex(JctVar.HGL))
                CMB_Known_Initially.Enabled = False
                FRM_LiquidSurfaceBasis.Visible = False

                SetControlAppearanceProperties(LBL_LiquidElevation, 4, 225, , , 1)
                FRM_TankGeometry.Visible = False
                FRM_VariableTankDiagram.Visible = False

                SetControlAppearanceProperties(CHK_BalanceReservoirEnergy, 188, 88, , , 1)
                ' Focus is moved only after loading, and only to a visible, enabled box, since
                ' focusing a hidden or disabled control would fail to take effect.
                If LoadFlag = False Then
                    With TXT_LiquidElevation
                        If .Visible = True And .Enabled = True Then .Focus()
                    End With
                End If

            Else ' Not SSAM
                ' In this branch the combo is not disabled, but the whole initial-state frame and
                ' reservoir-model frame are hidden instead.
                OPT_LiquidSurfaceType_Absolute.Checked = True
                CMB_Known_Initially.SelectedItem = CMB_Known_Initially.AFTList(CMB_Known_Initially.AFTListGetIndex(JctVar.HGL)) ' Doesn't matter in SMART or Momentum
                FRM_InitialState.Visible = False
                FRM_LiquidSurfaceBasis.Visible = False

                SetControlAppearanceProperties(LBL_LiquidElevation, 4, 225, , , 1)
                FRM_TankGeometry.Visible = False
                FRM_VariableTankDiagram.Visible = False
                FRM_ReservoirModel.Visible = False
                SetControlAppearanceProperties(CHK_BalanceReservoirEnergy, 188, 88, , , 1)

            End If
        Else

            ' With XTS enabled the steps match the GetAppNumber 9 branch above.
            OPT_LiquidSurfaceType_Absolute.Checked = True

            CMB_Known_Initially.SelectedItem = CMB_Known_Initially.AFTList(CMB_Known_Initially.AFTListGetIndex(JctVar.HGL))
            CMB_Known_Initially.Enabled = False
            FRM_LiquidSurfaceBasis.Visible = False

            SetControlAppearanceProperties(LBL_LiquidElevation, 4, 225, , , 1)
            FRM_TankGeometry.Visible = False
            FRM_VariableTankDiagram.Visible = False

            SetControlAppearanceProperties(CHK_BalanceReservoirEnergy, 188, 88, , , 1)
            If LoadFlag = False Then
                With TXT_LiquidElevation
                    If .Visible = True And .Enabled = True Then .Focus()
                End With
            End If

        End If

        ' SetupTransientModel runs in every branch except no XTS with a number other than 9.
        If XTSEnabled Or GetAppNumber() = 9 Then SetupTransientModel()

        ToggleHighlightTwice()
        Call UpdateReservoirFormLayout()
    End Sub

#End Region '--------------Form Events------------------

#End Region

#Region "TankTab"

#Region "Form Events"

    ''' <summary>
    ''' Restores direct entry of height and area. The height box is cleared only if it still holds
    ''' the "See Table" placeholder that the variable handler writes, so a typed height survives the
    ''' switch.
    ''' </summary>
    Private Sub OPT_TankArea_Constant_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_TankArea_Constant.CheckedChanged
        Const _SeeTable As String = "See Table"
        '----------------LEFT SIDE TANK WORKS -----------------------
        EnableTextBox(TXT_TankHeight, True, False, False)
        If TXT_TankHeight.Text = _SeeTable Then TXT_TankHeight.Text = ""

        FRM_TankGeometry.Visible = False

        ' The tank volume grid and its edit button are disabled because the table is only used for
        ' variable area.
        EnableGrid(GRD_TankVolume, False, True)
        BTN_EditAreaGrid.Enabled = False

        '--------------RIGHT SIDE TANK WORKS ------------------
        EnableTextBox(TXT_TankArea, True, False, False)

        CMB_TankAreaUnits.Enabled = True
        ' Focus is skipped during loading so that setting the option from saved data does not move
        ' the cursor.
        If LoadFlag = False Then
            With TXT_TankArea
                If .Enabled = True And .Visible = True Then .Focus()
            End With
        End If

        LBL_CrossSection.Text = "Cross-Sectional Area"

        ' Visibility is decided from the variable option's current state, not assumed from this
        ' handler. Because both area handlers fire on each switch, whichever runs last still
        ' leaves the area box and table controls consistent with the chosen option.
        If OPT_TankArea_Variable.Checked = True Then

            TXT_TankArea.Visible = False

            CMB_TankAreaUnits.Visible = False

            BTN_VariableTankArea.Visible = True
            FRM_VariableTankDiagram.Visible = True
        Else

            TXT_TankArea.Visible = True

            CMB_TankAreaUnits.Visible = True

            BTN_VariableTankArea.Visible = False
            FRM_VariableTankDiagram.Visible = False
        End If
        If HighlightOn <> 0 Then ToggleHighlightTwice()

    End Sub
    ''' <summary>
    ''' Switches height and area to table entry: both boxes are disabled, height shows the "See
    ''' Table" placeholder that the constant handler later clears, and the volume grid and its edit
    ''' button are enabled.
    ''' </summary>
    Private Sub OPT_TankArea_Variable_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_TankArea_Variable.CheckedChanged
        Const _SeeTable As String = "See Table"

        '----------------LEFT SIDE TANK WORKS -----------------------

        EnableTextBox(TXT_TankHeight, False, True, True)
        TXT_TankHeight.Text = _SeeTable

        FRM_TankGeometry.Visible = True

        EnableGrid(GRD_TankVolume, True, False)


        '--------------RIGHT SIDE TANK WORKS ------------------

        EnableTextBox(TXT_TankArea, False, True, True)

        CMB_TankAreaUnits.Enabled = False
        BTN_EditAreaGrid.Enabled = True

        ' After loading, puts the grid cursor on cell (1,1) and focuses the grid so the user can
        ' start entering table values.
        If LoadFlag = False Then
            With GRD_TankVolume
                If .Enabled = True And .Visible = True Then
                    .Row = 1
                    .Col = 1
                    .Focus()
                End If
            End With
        End If

        ' Same state-based visibility block as the constant handler, so both handlers agree
        ' whichever runs last.
        If OPT_TankArea_Variable.Checked = True Then

            TXT_TankArea.Visible = False

            CMB_TankAreaUnits.Visible = False

            BTN_VariableTankArea.Visible = True
            FRM_VariableTankDiagram.Visible = True
        Else

            TXT_TankArea.Visible = True

            CMB_TankAreaUnits.Visible = True

            BTN_VariableTankArea.Visible = False
            FRM_VariableTankDiagram.Visible = False
        End If
        If HighlightOn <> 0 Then ToggleHighlightTwice()
    End Sub

#Region "Transient DropSwitch Events"


    ''' <summary>
    ''' Both absolute and relative options rebuild the transient grid headers the same way, so the
    ''' headers depend on the state the loader reads and not on which button fired.
    ''' </summary>
    Private Sub OPT_AbsoluteTransient_Absolute_CheckedChanged(sender As Object, e As EventArgs)
        LoadTransientGridHeaders()
    End Sub
    Private Sub OPT_AbsoluteTransient_Relative_CheckedChanged(sender As Object, e As EventArgs)
        LoadTransientGridHeaders()
    End Sub

    ''' <summary>
    ''' PreviousType records the last transient type shown: 0 time, 1 single, 2 dual cyclic, 3 dual
    ''' sequential. Nothing is rebuilt when it is already 2. For example, coming from single (1)
    ''' only the second event panel is cleared and refilled, coming from time (0) both panels are,
    ''' and coming from 3 only titles, tab visibility and selection are reset.
    ''' </summary>
    Private Sub OPT_StartTransient_DualCyclic_CheckedChanged(sender As Object, e As EventArgs)

        If PreviousType <> 2 Then
            If PreviousType = 0 Then
                ' Hides the panel's controls before refilling the parameter combo, then shows only
                ' the panel, the combo and its label.
                HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
                LoadEventsinCombo(CMB_EventParameter_FirstEvent)
                FRM_EventTab_FirstEvent.Visible = True

                CMB_EventParameter_FirstEvent.Visible = True

                LBL_EventParameter_FirstEvent.Visible = True
            End If

            ' The second event panel is rebuilt when coming from time or single, the two types
            ' that leave it hidden.
            If PreviousType <= 1 Then
                HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
                LoadEventsinCombo(CMB_EventParameter_SecondEvent)
                FRM_EventTab_SecondEvent.Visible = True

                CMB_EventParameter_SecondEvent.Visible = True

                LBL_EventParameter_SecondEvent.Visible = True

            End If

            TAB_Event_FirstEvent.TabVisible = True

            TAB_Event_SecondEvent.TabVisible = True
            TAB_TransientData_SecondTransient.TabVisible = True

            TAB_Event_FirstEvent.Text = "First Event"
            TAB_Event_SecondEvent.Text = "Second Event"
            TAB_TransientData_FirstTransient.Text = "First Transient"
            TAB_TransientData_SecondTransient.Text = "Second Transient"
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient

            TAB_Event.Visible = True
            TAB_Event.SelectedTab = TAB_Event_FirstEvent

        End If

        ' Set after the rebuild so the checks above compare against the type that was shown before
        ' this change.
        PreviousType = 2

        If HighlightOn <> 0 Then ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Mirrors the dual cyclic handler with PreviousType 3, so switching between the two dual types
    ''' only retitles and reselects tabs.
    ''' </summary>
    Private Sub OPT_StartTransient_DualSequential_CheckedChanged(sender As Object, e As EventArgs)

        If PreviousType <> 3 Then
            If PreviousType = 0 Then
                HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
                LoadEventsinCombo(CMB_EventParameter_FirstEvent)
                FRM_EventTab_FirstEvent.Visible = True

                CMB_EventParameter_FirstEvent.Visible = True

                LBL_EventParameter_FirstEvent.Visible = True
            End If

            If PreviousType <= 1 Then
                HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
                LoadEventsinCombo(CMB_EventParameter_SecondEvent)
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

        End If

        PreviousType = 3

        If HighlightOn <> 0 Then ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Single mode rebuilds the first event panel only when coming from time (0), then hides the
    ''' second event and transient pages and gives the remaining pages unnumbered titles.
    ''' </summary>
    Private Sub OPT_StartTransient_Single_CheckedChanged(sender As Object, e As EventArgs)

        'Previous type is 0 only when coming from Time only

        If PreviousType <> 1 Then
            If PreviousType = 0 Then
                HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)

                LoadEventsinCombo(CMB_EventParameter_FirstEvent)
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

        End If

        PreviousType = 1

        If HighlightOn <> 0 Then ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Time mode hides the whole event tab and the second transient page, and it runs on every call
    ''' because it has no PreviousType guard. Setting PreviousType to 0 makes the next single or
    ''' dual switch rebuild the first event panel.
    ''' </summary>
    Private Sub OPT_StartTransient_Time_CheckedChanged(sender As Object, e As EventArgs)
        TAB_Event.Visible = False

        TAB_TransientData_SecondTransient.TabVisible = False

        TAB_TransientData_FirstTransient.Text = "Transient"
        PreviousType = 0

        If HighlightOn <> 0 Then ToggleHighlightTwice()


    End Sub

#End Region '------------------------- DropSwitch Transient Events --------------------------------

#End Region '----------------------------Form Events-----------------------------

#End Region '----------------------------TankTab Events-----------------------------

#Region "Form Events"

    ''' <summary>
    ''' Enter closes the form through BTN_OK only when the user preference asks for it; otherwise
    ''' the accept button is cleared.
    ''' </summary>
    Private Sub TankForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If ComponentData.GeneralPref.EnterToCloseForm Then
            Me.AcceptButton = BTN_OK
        Else
            Me.AcceptButton = Nothing
        End If

        Call SetFonts(Me)


        'defect 559 if the tank is coming from a multipipe junction then the pipes might have different depths
        Dim I, J As Integer
        Dim DepthsDiffer As Boolean
        ' With two or more pipes, every pair of stored depths is compared and the loops stop at
        ' the first mismatch. Example: depths 2, 2, 3 give a mismatch at pipe 1 against pipe 3, so
        ' the shared-depth box stays unchecked. With a single pipe the checkbox is not touched
        ' here.
        If JctObj(CurrentJctIndex).NumberOfPipes > 1 Then
            DepthsDiffer = False
            For I = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                For J = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                    If FormJctObj.JTank.PipeDepthElev(I) <> FormJctObj.JTank.PipeDepthElev(J) Then
                        DepthsDiffer = True
                        Exit For
                    End If
                Next
                If DepthsDiffer = True Then Exit For
            Next
            If DepthsDiffer = True Then
                'leave local vars to distinguish thedepths of the diff pipes
                CHK_SamePipeElev.Checked = False
            Else
                'force all pipes to have the same depth as 1 and show in the center box.
                CHK_SamePipeElev.Checked = True
                ' When all depths agree, pipe 1's depth stands for all of them in the shared box.
                TXT_PipeDepth.Text = FormJctObj.JTank.PipeDepthElev(1)
            End If
        End If
        ' End of fix for defect 559

        SuppressClearOutput = True
        ' Both build strings are captured on entry and on a jump, as the baseline for detecting later
        ' changes. The second one leaves out parts such as transients that do not affect output.
        FullBuildStringUponFormEntry = FormJctObj.BuildData(, False)
        OutputDependentBuildStringUponEntry = FormJctObj.BuildData(, True) ' The build string, except for certain parts like transients, that is needed to see if there is a change in the output data.
    End Sub
    ''' <summary>
    ''' Same pairwise test as the load handler, but on the pipe grid's column 6, which
    ''' TXT_PipeDepth_Validated writes. It returns False for zero or one pipe.
    ''' </summary>
    Private Function DissimilarPipeDepthValues() As Boolean

        Dim I, J As Integer
        'defect 559 if the tank is coming from a multipipe junction then the pipes might have different depths

        DissimilarPipeDepthValues = False
        If JctObj(CurrentJctIndex).NumberOfPipes > 1 Then
            For I = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                For J = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                    If GRD_PipeData.Item(I, 6) <> GRD_PipeData.Item(J, 6) Then
                        DissimilarPipeDepthValues = True
                        Exit For
                    End If
                Next
                If DissimilarPipeDepthValues = True Then Exit For
            Next
        End If

    End Function

    ''' <summary>
    ''' isShown is set only once the form has been shown, after Load has finished.
    ''' </summary>
    Private Sub TankForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        isShown = True
    End Sub

#Region "Grid Events"
#Region "Transient DataGrid Events"

    ''' <summary>
    ''' On a right click the shared grid menu opens at the click point, with the Add Time entry
    ''' visible for transient grids, and the click is cancelled so the grid does not act on it.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_BeforeMouseDown(sender As Object, e As BeforeMouseDownEventArgs)
        If e.Button = MouseButtons.Right Then
            mAddTime.Visible = True
            mEditGrid.Show(sender, e.X, e.Y)
            e.Cancel = True
        Else

        End If
    End Sub

    ''' <summary>
    ''' The in-cell editor gets the same menu, so a right click while editing a cell shows it too.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_SetupEditor(sender As Object, e As RowColEventArgs)
        GRD_TransientData_FirstTransient.Editor.ContextMenuStrip = mEditGrid
    End Sub

    Private Sub GRD_TransientData_SecondTransient_BeforeMouseDown(sender As Object, e As BeforeMouseDownEventArgs)
        If e.Button = MouseButtons.Right Then
            mAddTime.Visible = True
            mEditGrid.Show(sender, e.X, e.Y)
            e.Cancel = True
        Else

        End If
    End Sub

    Private Sub GRD_TransientData_SecondTransient_SetupEditor(sender As Object, e As RowColEventArgs)
        GRD_TransientData_SecondTransient.Editor.ContextMenuStrip = mEditGrid

    End Sub
#End Region

#Region "Tank DataGrid Events"

    ''' <summary>
    ''' The tank volume grid uses the same menu but hides Add Time.
    ''' </summary>
    Private Sub GRD_TankVolume_BeforeMouseDown(sender As Object, e As BeforeMouseDownEventArgs)
        If e.Button = MouseButtons.Right Then
            mAddTime.Visible = False
            mEditGrid.Show(sender, e.X, e.Y)
            e.Cancel = True
        Else

        End If
    End Sub

    Private Sub GRD_TankVolume_SetupEditor(sender As Object, e As RowColEventArgs)
        GRD_TankVolume.Editor.ContextMenuStrip = mEditGrid

    End Sub
#End Region '----------Tank DataGrid Events-------------
#End Region '-------------------------Grid Events------------------------------


    ''' <summary>
    ''' Keeps the transient tab in step with the chosen event tab; any other selection falls back to
    ''' the first pair.
    ''' </summary>
    Private Sub TAB_Event_Click(sender As Object, e As EventArgs)
        'Change the current transient tab to match the selected event tab.
        If TAB_Event_FirstEvent.IsSelected Then
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
        ElseIf TAB_Event_SecondEvent.IsSelected Then
            TAB_TransientData.SelectedTab = TAB_TransientData_SecondTransient
        Else
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
        End If
    End Sub

    ''' <summary>
    ''' Reverse of TAB_Event_Click, so selecting a page in either tab set selects its partner.
    ''' </summary>
    Private Sub TAB_TransientData_Click(sender As Object, e As EventArgs)
        'Change the current event tab to match the selected transient tab.

        If TAB_TransientData_FirstTransient.IsSelected Then
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
        ElseIf TAB_TransientData_SecondTransient.IsSelected Then
            TAB_Event.SelectedTab = TAB_Event_SecondEvent
        Else
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
        End If
    End Sub

    ''' <summary>
    ''' Both buttons open the same pipe-depth and loss-coefficient tab page.
    ''' </summary>
    Private Sub BTN_PipeDetails_Click(sender As Object, e As EventArgs) Handles BTN_PipeDetails.Click
        TAB_PipeDepthAndLossCoefficiencts.Select()
        TAB_PipeDepthAndLossCoefficiencts.Show()
    End Sub
    Private Sub BTN_VariableTankArea_Click(sender As Object, e As EventArgs) Handles BTN_VariableTankArea.Click
        TAB_PipeDepthAndLossCoefficiencts.Select()
        TAB_PipeDepthAndLossCoefficiencts.Show()
    End Sub

    ''' <summary>
    ''' A numeric depth is copied into column 6 for the single pipe, or for every pipe when the
    ''' shared-depth box is checked. Non-numeric text leaves the grid unchanged, and with several
    ''' pipes and the box unchecked nothing is copied. CheckForPipeDepths runs in every case.
    ''' </summary>
    Private Sub TXT_PipeDepth_Validated(sender As Object, e As EventArgs) Handles TXT_PipeDepth.Validated
        'defect 559 if the tank is coming from a multipipe junction then the pipes might have different depths
        Dim I As Integer
        If IsNumeric(TXT_PipeDepth.Text) Then  ' otherwise quietly and silently exit
            If JctObj(CurrentJctIndex).NumberOfPipes = 1 Then
                GRD_PipeData.Item(1, 6) = TXT_PipeDepth.Text
            ElseIf JctObj(CurrentJctIndex).NumberOfPipes > 1 And CHK_SamePipeElev.Checked = True Then
                For I = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                    GRD_PipeData.Item(I, 6) = TXT_PipeDepth.Text
                Next
            End If
        End If
        CheckForPipeDepths()
        ' End of fix for defect 559

    End Sub


#End Region '-----------------Form Events---------------

#Region "Design Alert Tab Events in Utility_Dialogs"

    ''' <summary>
    ''' During ItemCheck the item's state has not changed yet, so the new state comes from
    ''' e.NewValue. CBool turns Unchecked into False and Checked or Indeterminate into True.
    ''' </summary>
    Private Sub LST_DesignAlerts_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs)
        'if e.index < 0 happens if you use the mouse to click on all or none... similar situation for select changed event
        If e.Index < 0 Then Exit Sub


        Dim SetID As Integer = CType(LST_DesignAlerts.Items(e.Index), AFTListItem).Value
        Dim bolDAUsed As Boolean = CBool(e.NewValue)
        ' The junction's usage is updated only when the set ID maps to an index above 0.
        Dim DAIndex As Integer = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(SetID)

        If DAIndex > 0 Then
            JctObj(CurrentJctIndex).UpdateDesignAlertUsage(DAIndex, bolDAUsed)
        End If

        CheckDesignAlertsOnTab()

    End Sub

    Private Sub LST_DesignAlerts_SelectedIndexChanged(sender As Object, e As EventArgs)

        CheckDesignAlertsOnTab()
    End Sub

    ''' <summary>
    ''' The All, None and Invert buttons differ only in the first argument they pass to ListSelect
    ''' (-1, False, 1); each then rechecks the tab.
    ''' </summary>
    Private Sub BTN_DAAll_Click(sender As Object, e As EventArgs)
        ListSelect(-1, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub
    Private Sub BTN_DANone_Click(sender As Object, e As EventArgs)
        ListSelect(False, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub
    Private Sub BTN_DAInvert_Click(sender As Object, e As EventArgs)
        ListSelect(1, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub

    ''' <summary>
    ''' Opens the design alert manager modally and disposes it. The checked list is then refilled,
    ''' and each alert the current junction uses is checked again. Alerts no longer in the list give
    ''' index -1 and are skipped, and the loop is skipped when no junction is selected.
    ''' </summary>
    Private Sub BTN_DAManager_Click(sender As Object, e As EventArgs)
        Dim J As Integer
        Dim index As Integer
        Dim DAManagerForm As New DesignAlertMgr_Form

        DAManagerForm.HideObjectList = True

        DAManagerForm.ShowDialog(Me)
        DAManagerForm.Dispose()
        ComponentData.DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, DesignAltype.ObjectData, True)
        'make sure all that need to be checked are still checked for the object.
        If CurrentJctIndex > 0 Then
            For J = 1 To JctObj(CurrentJctIndex).NumDesignAlerts
                index = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, JctObj(CurrentJctIndex)(J))
                If index >= 0 Then LST_DesignAlerts.SetItemChecked(index, True)
            Next
        End If

        CheckDesignAlertsOnTab()

    End Sub
#End Region

End Class
