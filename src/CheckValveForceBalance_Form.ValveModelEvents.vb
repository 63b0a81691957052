' Drives the check valve force-balance dialog: loading, highlighting, switching between the
' swing-check and translating nozzle/plug layouts, collapsible option groups, mouse-hover flags
' and the loss-vs-position graph. Load raises LoadFlag while data is read, then redraws the valve
' picture and re-applies the highlight colors, the same closing pair the layout handlers use. The
' two layout handlers relabel fields, reload unit combos, clear the loss grid and rebuild its
' headers, so switching type discards grid contents. Mouse enter/leave handlers only set Boolean
' fields shared across the form. The graph button copies numeric grid rows into a RawDataSet and
' passes it to DisplayQuickGraphData.
Option Strict Off
Option Explicit On

Imports NationalInstruments
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Drawing2D


Partial Public Class CheckValveForceBalance_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load handler; the accept button follows the general preference, so Enter closes the form
    ''' through BTN_OK only when that preference is set.
    ''' </summary>
    Private Sub CheckValveInertiaModel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        If ComponentData.GeneralPref.EnterToCloseForm = True Then
            Me.AcceptButton = BTN_OK
        Else
            Me.AcceptButton = Nothing
        End If

        LoadFlag = True ' ** To stop unnecessary events


        SetFonts(Me)

        ' The simulated F2 press below flips HighlightOn once, so the value read here is inverted
        ' before any colors are painted; the F2 branch also calls the menu toggle when the flipped
        ' value differs from the stored Highlight parameter.
        HighlightOn = Junction_Mod.CheckHighlight()
        CheckValveInertiaModel_KeyDown(Me, New KeyEventArgs(CShort(System.Windows.Forms.Keys.F2)))

        Load_Inertia_Data()

        LoadFlag = False

        ' Runs only after LoadFlag is cleared, so the picture reflects the fully loaded values.
        UpdateValvePicture()

        ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' F2 toggles input highlighting and repaints the editable fields; every other key except F1
    ''' falls through untouched.
    ''' </summary>
    Private Sub CheckValveInertiaModel_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)

        Dim eventArgs_KeyCode As Integer = eventArgs.KeyCode
        ' Integer division by &H10000 drops the key code and leaves the modifier bits, e.g.
        ' Shift+F2 is &H10071, giving 1; Control gives 2 and Alt gives 4.
        Dim eventArgs_Shift As Integer = eventArgs.KeyData \ &H10000

        ' Only when EXE_Mode is set are errors in the rest of this handler skipped; otherwise they
        ' are raised.
        If EXE_Mode Then On Error Resume Next

        If eventArgs_KeyCode = System.Windows.Forms.Keys.F2 Then

            Dim Yellow As System.Drawing.Color
            Dim Gray As System.Drawing.Color

            HighlightOn = Not HighlightOn
            'Options Highlight toggle is corrected to match the recent KeyDown
            If HighlightOn <> (ComponentData.ParameterData.Highlight) Then
                FORMMDI.MNU_OptionsHighlight(True)
            End If

            ' When highlighting is on both colors are the highlight color; when off they revert to
            ' the system Window and Control colors.
            If HighlightOn = True Then
                Yellow = GetHighlightColor()
                Gray = Yellow
            Else
                Yellow = System.Drawing.SystemColors.Window
                Gray = System.Drawing.SystemColors.Control
            End If

            Me.TXT_DiskInertia.BackColor = Yellow
            Me.TXT_LengthToCG.BackColor = Yellow
            Me.TXT_DiskArea.BackColor = Yellow
            Me.TXT_DiskWeight.BackColor = Yellow
            ' A disabled fluid-mass box keeps the plain Window color so it never looks editable.
            If Me.TXT_FluidMass_User.Enabled = True Then
                Me.TXT_FluidMass_User.BackColor = Yellow
            Else
                Me.TXT_FluidMass_User.BackColor = System.Drawing.SystemColors.Window
            End If
            ' Spring constant and closed-valve force are highlighted only in nozzle/plug mode; in
            ' swing mode they stay plain.
            If Me.OPT_TranslatingNozzlePlug.Checked = True Then
                Me.TXT_SpringConstant.BackColor = Yellow
                Me.TXT_ValveClosedTorque.BackColor = Yellow
            Else
                Me.TXT_SpringConstant.BackColor = System.Drawing.SystemColors.Window
                Me.TXT_ValveClosedTorque.BackColor = System.Drawing.SystemColors.Window
            End If
            Me.TXT_FullyOpenAngle.BackColor = Yellow
            Me.TXT_FullyClosedAngle.BackColor = Yellow

            ' The orientation angle combo is highlighted only while the specify-angle option is
            ' chosen.
            If Me.OPT_ValveOrientation_SpecifyAngle.Checked = True Then
                Me.CMB_ValveOrientationAngle.BackColor = Yellow
            Else
                Me.CMB_ValveOrientationAngle.BackColor = System.Drawing.SystemColors.Window
            End If

        ElseIf eventArgs_KeyCode = System.Windows.Forms.Keys.F1 Then
            eventArgs_KeyCode = 0
        End If

    End Sub

    ''' <summary>
    ''' Reads the image from My.Resources on each call, which returns a fresh bitmap, so RotateFlip
    ''' never stacks rotations from earlier calls.
    ''' </summary>
    Private Sub ShowPicture()
        PIC_ValveOrientationAngle.Image = My.Resources.swing_check_valve
        FlyoutPanel1.Size = New System.Drawing.Size(150, 100)
        ' Rotate of 90 turns the image by 270 and swaps the flyout to a 100x150 portrait size; 270
        ' turns it by 90 with the default 150x100; any other value leaves the image upright.
        If Rotate = 90 Then
            PIC_ValveOrientationAngle.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
            PIC_ValveOrientationAngle.Size = New System.Drawing.Size(94, 144)
            FlyoutPanel1.Size = New System.Drawing.Size(100, 150)
        ElseIf Rotate = 270 Then
            PIC_ValveOrientationAngle.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
        End If
        PIC_ValveOrientationAngle.SizeMode = PictureBoxSizeMode.AutoSize
        PIC_ValveOrientationAngle.Visible = True
        FlyoutPanel1.ShowBeakForm()
    End Sub

    ''' <summary>
    ''' Disabling then re-enabling the timer restarts its countdown on every hover.
    ''' </summary>
    Private Sub OPT_ValveOrientation_SpecifyAngle_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        FlyoutPanel1.OwnerControl = OPT_ValveOrientation_SpecifyAngle
        TIM_WaitToShow.Enabled = False
        TIM_WaitToShow.Enabled = True
        ' TryParse leaves Rotate at 0 when the combo text is not an integer; a negative angle is
        ' reset to 0 and stops the timer.
        Integer.TryParse(CMB_ValveOrientationAngle.Text, Rotate)
        If Rotate < 0 Then
            Rotate = 0
            TIM_WaitToShow.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the button being cleared and the one being set, so the early
    ''' exit lets only a newly checked nozzle/plug option rebuild the layout.
    ''' </summary>
    Private Sub OPT_TranslatingDiskPlug_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Integer

        If OPT_TranslatingNozzlePlug.Checked = False Then Exit Sub

        FRM_SwingCheck_Model.Text = "Nozzle/Plug Properties"
        LBL_LengthToCG.Text = "Max Travel Length (L):"
        LBL_ValveClosedTorque.Text = "Spring Force with" & ControlChars.NewLine & "Valve Closed (F):"
        LBL_DiskArea.Text = "Area (A):"
        LBL_DiskWeight.Text = "Weight (W):"
        Me.BTN_Help_SubmergedWeight.Visible = False
        'Recall unit selections for torque

        Index = 0
        ' Nozzle/plug works in linear units, so the closed-valve combo gets force units and the
        ' spring combo force-per-length units.
        Units_Mod.LoadUnitsInCombo(Me.CMB_ValveClosedTorqueUnits, UnitFamilies.FORCE)
        Units_Mod.LoadUnitsInCombo(Me.CMB_SpringConstantUnits, UnitFamilies.FORCE_PER_LENGTH)
        Me.LBL_DiskInertia.Visible = False
        Me.TXT_DiskInertia.Visible = False
        Me.CMB_DiskInertiaUnits.Visible = False
        Me.BTN_Help_SwingCheckInertia.Visible = False
        Me.OPT_FluidMass_Calculated.Text = "Calculated (recommended)"
        Me.FRM_ValveCvData.Text = "Valve Loss vs. Position (Travel Length)"
        Me.LBL_FullyOpenAngle.Visible = False
        Me.LBL_FullyClosedAngle.Visible = False
        Me.TXT_FullyOpenAngle.Visible = False
        Me.TXT_FullyClosedAngle.Visible = False
        Me.LBL_FullyOpenDeg.Visible = False
        Me.LBL_FullyClosedDeg.Visible = False
        ' The grid's columns change meaning between layouts, so it is emptied and its headers
        ' rebuilt for the nozzle/plug columns.
        Me.GRD_CvVsTheta.Clear()
        LoadValveCvDataGridHeaders()
        ' In this mode the spring is always included, so the checkbox is hidden and forced on.
        Me.CHK_SwingIncludeSpring.Visible = False
        Me.CHK_SwingIncludeSpring.Checked = True
        ' The counterweight lever applies only to swing checks; it is hidden and its checkbox
        ' cleared.
        Me.GRP_CounterweightLever.Visible = False
        Me.CHK_SwingEnableCounterweight.Checked = False
        Me.GRP_SpringProperties.Text = "Spring Properties"
        UpdateValvePicture()

        ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Swing-check counterpart of the nozzle/plug handler; again only the newly checked option does
    ''' the work.
    ''' </summary>
    Private Sub OPT_SwingCheck_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Dim Index As Integer

        If OPT_SwingCheck.Checked = False Then Exit Sub

        FRM_SwingCheck_Model.Text = "Disk Properties"
        LBL_LengthToCG.Text = "Distance to CG (L):"
        LBL_ValveClosedTorque.Text = "Spring Torque with" & ControlChars.NewLine & "Valve Closed (T):"
        LBL_DiskArea.Text = "Area (A):"
        LBL_DiskWeight.Text = "Weight (submerged, W):"
        Me.BTN_Help_SubmergedWeight.Visible = True

        'Recall unit selections for torque
        Units_Mod.LoadUnitsInCombo(Me.CMB_ValveClosedTorqueUnits, UnitFamilies.TORQUE)

        Units_Mod.LoadUnitsInCombo(Me.CMB_Counterweight_CGUnits, UnitFamilies.DISTANCE)

        Units_Mod.LoadUnitsInCombo(Me.CMB_Counterweight_WeightUnits, UnitFamilies.FORCE)
        Units_Mod.LoadUnitsInCombo(Me.CMB_Counterweight_InertiaUnits, UnitFamilies.ROTATIONAL_INERTIA)


        'Unique spring unit code for torque/angle constant
        Index = 0
        ' The spring constant list is built from the torque family with "/deg" appended, one entry
        ' per unit marked as used, tagged with its family index; BindStart and BindEnd bracket the
        ' additions.
        Me.CMB_SpringConstantUnits.BindStart()

        With UnitFamily(UnitFamilies.TORQUE)
            For Index = 1 To UnitFamily(UnitFamilies.TORQUE).NumUnits
                If .UnitType(Index).Status = UnitsTypeEnum.UnitUsed Then
                    Me.CMB_SpringConstantUnits.AFTListAdd(.UnitType(Index).AlternateUnit & "/deg", _
                                                      .UnitType(Index).Name & "/deg", Index)
                End If
            Next Index
        End With

        Me.CMB_SpringConstantUnits.BindEnd()

        ' Selection falls back in order: the preferred torque unit with "/deg", then the
        ' unit-system entry of the torque family, then the first item; an empty list leaves
        ' nothing selected.
        Index = -1
        Index = Me.CMB_SpringConstantUnits.AFTListGetIndex(ComponentData.ParameterData.PreferredUnits(UnitFamilies.TORQUE) & "/deg")

        If Not Index < 0 Then
            Me.CMB_SpringConstantUnits.SelectedItem = Me.CMB_SpringConstantUnits.AFTList.Item(Index)
        Else

            Index = Me.CMB_SpringConstantUnits.AFTListGetIndex(UnitFamily(UnitFamilies.TORQUE).Item(ComponentData.ParameterData.UnitSystem))
            If Not Index < 0 Then
                Me.CMB_SpringConstantUnits.SelectedItem = Me.CMB_SpringConstantUnits.AFTList.Item(Index)
            Else
                'Last choice.
                If (Me.CMB_SpringConstantUnits.AFTList.Count > 0) Then
                    Me.CMB_SpringConstantUnits.SelectedItem = Me.CMB_SpringConstantUnits.AFTList.Item(0)
                End If
            End If
        End If

        Me.LBL_DiskInertia.Visible = True
        Me.TXT_DiskInertia.Visible = True
        Me.CMB_DiskInertiaUnits.Visible = True
        Me.BTN_Help_SwingCheckInertia.Visible = True
        Me.OPT_FluidMass_Calculated.Text = "Sphere (disk diameter, recommended)"
        Me.FRM_ValveCvData.Text = "Valve Loss vs. Position (Θ)"
        Me.LBL_FullyOpenAngle.Visible = True
        Me.LBL_FullyClosedAngle.Visible = True
        Me.LBL_FullyOpenAngle.Text = "Θ when Fully Open:"
        Me.LBL_FullyClosedAngle.Text = "Θ when Fully Closed:"
        Me.LBL_FullyOpenDeg.Visible = True
        Me.LBL_FullyClosedDeg.Visible = True
        Me.TXT_FullyClosedAngle.Visible = True
        Me.TXT_FullyOpenAngle.Visible = True
        Me.GRD_CvVsTheta.Clear()
        LoadValveCvDataGridHeaders()
        Me.CHK_SwingIncludeSpring.Visible = True
        ' Unlike nozzle/plug mode, the spring is optional here: the checkbox is shown and starts
        ' cleared.
        Me.CHK_SwingIncludeSpring.Checked = False
        Me.GRP_CounterweightLever.Visible = True
        Me.CHK_SwingEnableCounterweight.Checked = False
        Me.GRP_SpringProperties.Text = ""
        UpdateValvePicture()

        ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Hovering the lever group marks the counterweight reference active only while the
    ''' counterweight is enabled.
    ''' </summary>
    Private Sub GRP_CounterweightLever_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        If CHK_SwingEnableCounterweight.Checked = True Then
            CWRefActive = True
        End If

    End Sub

    Private Sub GRP_CounterweightLever_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        ' MouseLeave also fires when the pointer moves onto a child control, so the flag is
        ' cleared only if the cursor is really outside the group's display rectangle.
        If GRP_CounterweightLever.DisplayRectangle.Contains(GRP_CounterweightLever.PointToClient(Cursor.Position)) = False Then
            CWRefActive = False
        End If
    End Sub

    ''' <summary>
    ''' Either of the two frames marks the base reference active; each leave handler checks
    ''' containment against its own frame.
    ''' </summary>
    Private Sub FRM_SwingCheckModel_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        BaseRefActive = True
    End Sub

    Private Sub FRM_SwingCheckModel_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        ' Same containment test as the lever group, so moving onto a text box inside the frame
        ' keeps the flag set.
        If FRM_SwingCheck_Model.DisplayRectangle.Contains(FRM_SwingCheck_Model.PointToClient(Cursor.Position)) = False Then
            BaseRefActive = False
        End If
    End Sub

    Private Sub FRM_ValveCvData_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        BaseRefActive = True
    End Sub

    Private Sub FRM_ValveCvData_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        If FRM_ValveCvData.DisplayRectangle.Contains(FRM_ValveCvData.PointToClient(Cursor.Position)) = False Then
            BaseRefActive = False
        End If
    End Sub

    ''' <summary>
    ''' Each field's enter/leave pair sets one shared flag while the pointer is over it; unlike the
    ''' frames there is no containment check, as a text box has no child controls.
    ''' </summary>
    Private Sub TXT_LengthToCG_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        LengthActive = True
    End Sub

    Private Sub TXT_LengthToCG_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        LengthActive = False
    End Sub

    Private Sub TXT_DiskArea_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        AreaActive = True
    End Sub

    Private Sub TXT_DiskArea_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        AreaActive = False
    End Sub

    Private Sub TXT_DiskWeight_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        WeightActive = True
    End Sub

    Private Sub TXT_DiskWeight_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        WeightActive = False
    End Sub

    Private Sub TXT_DiskInertia_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        InertiaActive = True
    End Sub

    Private Sub TXT_DiskInertia_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        InertiaActive = False
    End Sub

    ''' <summary>
    ''' Both the fully closed and fully open angle boxes drive ThetaActive, so leaving either clears
    ''' it.
    ''' </summary>
    Private Sub TXT_FullyClosedAngle_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        ThetaActive = True
    End Sub

    Private Sub TXT_FullyClosedAngle_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        ThetaActive = False
    End Sub

    Private Sub TXT_FullyOpenAngle_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        ThetaActive = True
    End Sub

    Private Sub TXT_FullyOpenAngle_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        ThetaActive = False
    End Sub

    Private Sub TXT_SpringConstant_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        SpringActive = True
    End Sub

    Private Sub TXT_SpringConstant_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        SpringActive = False
    End Sub

    Private Sub TXT_ValveClosedTorque_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        TorqueForceActive = True
    End Sub

    Private Sub TXT_ValveClosedTorque_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        TorqueForceActive = False
    End Sub

    Private Sub TXT_Counterweight_CG_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        CWLengthActive = True
    End Sub

    Private Sub TXT_Counterweight_CG_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        CWLengthActive = False
    End Sub

    Private Sub TXT_Counterweight_LeverWeight_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        CWWeightActive = True
    End Sub

    Private Sub TXT_Counterweight_LeverWeight_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        CWWeightActive = False
    End Sub

    Private Sub TXT_Counterweight_LeverInertia_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        CWInertiaActive = True
    End Sub

    Private Sub TXT_Counterweight_LeverInertia_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        CWInertiaActive = False
    End Sub

    Private Sub TXT_Counterweight_LeverAngle_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        CWBetaActive = True
    End Sub

    Private Sub TXT_Counterweight_LeverAngle_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        CWBetaActive = False
    End Sub

    ''' <summary>
    ''' The orientation combo drives AlphaActive.
    ''' </summary>
    Private Sub CMB_ValveOrientationAngle_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        AlphaActive = True
    End Sub

    Private Sub CMB_ValveOrientationAngle_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        AlphaActive = False
    End Sub

    ''' <summary>
    ''' Clearing the option only disables the combo; picture and highlight are refreshed only when
    ''' it becomes checked.
    ''' </summary>
    Private Sub OPT_ValveOrientation_SpecifyAngle_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If OPT_ValveOrientation_SpecifyAngle.Checked = False Then
            CMB_ValveOrientationAngle.Enabled = False
        Else
            CMB_ValveOrientationAngle.Enabled = True
            UpdateValvePicture()
            ToggleHighlightTwice()
        End If
    End Sub

    ''' <summary>
    ''' Expanding shows the horizontal option at height 100; collapsing shrinks to 24 and hides it.
    ''' </summary>
    Private Sub GRP_ValveOrientation_CheckedChanged()
        If GRP_ValveOrientation.AFTCheckBox.Checked Then
            GRP_ValveOrientation.Height = 100
            OPT_ValveOrientation_Horizontal.Visible = True
            GRP_ValveOrientation.AFTText = "Custom Orientation"
        Else
            GRP_ValveOrientation.Height = 24
            OPT_ValveOrientation_Horizontal.Visible = False
            GRP_ValveOrientation.AFTText = "Custom Orientation (Horizontal Default)"
        End If
        UpdateValvePicture()
        ' Either way the selection returns to horizontal and the angle combo is disabled, so a
        ' custom angle never survives a collapse.
        OPT_ValveOrientation_Horizontal.Checked = True
        CMB_ValveOrientationAngle.Enabled = False
    End Sub

    ''' <summary>
    ''' Expanded height is 155 and collapsed 24; the reference flag follows the checkbox so the
    ''' picture shows the lever only while enabled.
    ''' </summary>
    Private Sub CHK_SwingEnableCounterweight_CheckedChanged()
        If CHK_SwingEnableCounterweight.Checked Then
            GRP_CounterweightLever.Height = 155
            CWRefActive = True
            HideUnhideGroupBoxControls(GRP_CounterweightLever, True)

        Else
            GRP_CounterweightLever.Height = 24
            CWRefActive = False
            HideUnhideGroupBoxControls(GRP_CounterweightLever, False)
        End If
        UpdateValvePicture()
    End Sub

    Private Sub OPT_FluidMass_User_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        If OPT_FluidMass_User.Checked = False Then
            TXT_FluidMass_User.Enabled = False
            CMB_FluidMass_UserUnits.Enabled = False
        Else
            TXT_FluidMass_User.Enabled = True
            CMB_FluidMass_UserUnits.Enabled = True
        End If
        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Spring group heights are 84 expanded and 20 collapsed.
    ''' </summary>
    Private Sub CHK_SwingIncludeSpring_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        If CHK_SwingIncludeSpring.Checked Then
            GRP_SpringProperties.Height = 84
            ' The orientation group is placed 3 pixels below the spring group's Bottom, which
            ' already reflects the new height, so this must follow the height change.
            GRP_ValveOrientation.Location = New System.Drawing.Point(GRP_ValveOrientation.Location.X, GRP_SpringProperties.Bottom + 3)
            HideUnhideGroupBoxControls(GRP_SpringProperties, True)
        Else
            GRP_SpringProperties.Height = 20
            GRP_ValveOrientation.Location = New System.Drawing.Point(GRP_ValveOrientation.Location.X, GRP_SpringProperties.Bottom + 3)
            HideUnhideGroupBoxControls(GRP_SpringProperties, False)
        End If
        UpdateValvePicture()
    End Sub

    ''' <summary>
    ''' Late-bound under Option Strict Off, so any object exposing Controls works; CheckBoxes are
    ''' skipped so the box that expands the group stays clickable when collapsed.
    ''' </summary>
    Private Sub HideUnhideGroupBoxControls(ByRef SourceContainer As Object, ByVal Visible As Boolean)
        'Hide or show the controls in the group box.
        For Each c As Object In SourceContainer.Controls
            'Don't change visibility of CheckBoxes.
            If Not TypeOf c Is CheckBox Then
                c.Visible = Visible
            End If
        Next

    End Sub

    ''' <summary>
    ''' Only disables the user-entry fields; OPT_FluidMass_User's handler re-enables them when that
    ''' option is chosen.
    ''' </summary>
    Private Sub OPT_FluidMass_None_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        If OPT_FluidMass_None.Checked Then
            CMB_FluidMass_UserUnits.Enabled = False
            TXT_FluidMass_User.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the loss-vs-position data set from the grid and shows it in a quick graph; arrays are
    ''' used from index 1 (data set) and index 2 (loss columns).
    ''' </summary>
    Private Sub BTN_ShowCVThetaGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        'Read grid cells.
        Dim CVTheta() As Single = New Single(3) {}
        Dim Counter As Integer
        Dim Row As Integer
        Dim Col As Integer
        Dim NumCol As Integer
        Dim FlowDataSet() As RawDataSet = New RawDataSet(1) {}
        Dim DataIndex As Integer


        FlowDataSet(1) = New RawDataSet
        ' Swing mode has two Y groups, Cv in column 2 and Kv in column 3, with units read from the
        ' header row; nozzle/plug has one group from column 2.
        If Me.OPT_SwingCheck.Checked Then
            With FlowDataSet(1)
                'Two y sets, Cv and Kv
                .ResetNumYGroups(2) 'Cv and Kv
                .XUnits = ComponentData.ParameterData.PreferredUnits(UnitFamilies.ANGLE)
                .YUnits(1) = GRD_CvVsTheta.TextMatrix(0, 2)
                .YUnits(2) = GRD_CvVsTheta.TextMatrix(0, 3)
            End With
            NumCol = 3
        Else
            If OPT_TranslatingNozzlePlug.Checked Then
                With FlowDataSet(1)
                    'One y set.
                    .ResetNumYGroups(1) ' Translating nozzle plug only have Cv
                    .XUnits = ComponentData.ParameterData.PreferredUnits(UnitFamilies.ANGLE)
                    .YUnits(1) = "Travel Length " & CommonStrings.AddParen(CMB_LengthToCGUnits.SelectedItem.Name, False)
                End With
                NumCol = 2
            End If

        End If

        With GRD_CvVsTheta
            ' Row 0 holds headers, so data rows run from 1 to Rows-1; rows whose position cell is
            ' not numeric are skipped entirely.
            Row = .Rows - 1
            For Counter = 1 To Row
                If IsNumeric(.TextMatrix(Counter, 1)) Then
                    For Col = 2 To NumCol
                        If IsNumeric(.TextMatrix(Counter, Col)) Then
                            ' A non-numeric loss cell is replaced by the value of special output
                            ' flag 3 instead of dropping the row.
                            CVTheta(Col) = CommonNumbers.CSingle(.TextMatrix(Counter, Col), False, False)
                        Else
                            CVTheta(Col) = CommonNumbers.CSingle(ToSTR(GetSpecialOutputFlags(3, False)), False, False)
                        End If
                    Next 'Col

                    If EXE_Mode Then On Error Resume Next
                    ' The index returned for the Cv point is passed when adding the Kv value,
                    ' tying both Y values to the same X.
                    DataIndex = FlowDataSet(1).AddXYData(CommonNumbers.CSingle(.TextMatrix(Counter, 1), False, False), CVTheta(2), 1, -2, False) 'CV along line.
                    If NumCol = 3 Then
                        DataIndex = FlowDataSet(1).AddXYData(CommonNumbers.CSingle(.TextMatrix(Counter, 1), False, False), CVTheta(3), 2, DataIndex, False) 'KV along line.
                    End If
                End If
            Next 'Counter
        End With
        ' In swing mode any Kv value below special flag 0 is replaced by a value interpolated at
        ' that point's X from group 2.
        If Me.OPT_SwingCheck.Checked Then
            Row = GRD_CvVsTheta.Rows - 1
            For Counter = 1 To Row
                If FlowDataSet(1).YValue(Counter, 2) < GetSpecialOutputFlags(0, True) Then
                    Call FlowDataSet(1).SetYValue(Counter, FlowDataSet(1).GetInterpolatedValue((FlowDataSet(1).XValue(Counter)), 2, True, False, 0), 2)
                End If


            Next 'Counter
            ' The graph's Y label follows the valve's loss type; with Kv data both series are
            ' plotted with their units, header line breaks replaced by spaces, otherwise only a
            ' single unlabeled series.
            Select Case FormJctObj.JCheckValve.LossType
                Case ValveObjectClass.ValveLossTypes.CV
                    If FlowDataSet(1).YDataExists(2) Then
                        DisplayQuickGraphData((Me), FlowDataSet(1), "Θ", "Cv", _
                                              "Junction J" & FormJctObj.Number.ToString & " " & "Cv vs. Angle Data", 2, _
                                              FlowDataSet(1).YUnits(2), _
                                              FlowDataSet(1).YUnits(1).Replace(Environment.NewLine, " "), _
                                              FlowDataSet(1).YUnits(2).Replace(Environment.NewLine, " "), _
                                              1, -1, 100000, -1, -1, True)
                    Else
                        DisplayQuickGraphData((Me), FlowDataSet(1), "Θ", "Cv", _
                                                              "Junction J" & ToSTR(FormJctObj.Number), 0, "", "", "", _
                                                              1, -1, 100000, -1, -1, True)
                    End If
                Case ValveObjectClass.ValveLossTypes.Kv
                    If FlowDataSet(1).YDataExists(2) Then
                        DisplayQuickGraphData((Me), FlowDataSet(1), "Θ", "Kv", _
                                              "Junction J" & FormJctObj.Number.ToString & " " & "Kv vs. Angle Data", 2, _
                                              FlowDataSet(1).YUnits(2), _
                                              FlowDataSet(1).YUnits(1).Replace(Environment.NewLine, " "), _
                                              FlowDataSet(1).YUnits(2).Replace(Environment.NewLine, " "), _
                                              1, -1, 100000, -1, -1, True)
                    Else
                        DisplayQuickGraphData((Me), FlowDataSet(1), "Θ", "Kv", _
                                                              "Junction J" & ToSTR(FormJctObj.Number), 0, "", "", "", _
                                                              1, -1, 100000, -1, -1, True)
                    End If
            End Select

        Else
            ' Nozzle/plug graphs label the X axis with travel length in the length unit currently
            ' chosen.
            If Me.OPT_TranslatingNozzlePlug.Checked Then
                Select Case FormJctObj.JCheckValve.LossType
                    Case ValveObjectClass.ValveLossTypes.CV
                        DisplayQuickGraphData((Me), FlowDataSet(1), "Travel Length " & AddParen(CStr(CMB_LengthToCGUnits.SelectedItem.Name), False), "Cv", _
                                              "Junction J" & ToSTR(FormJctObj.Number), 0, "", "", "", _
                                              1, -1, 100000, -1, -1, True)

                        'Translating plug / nozzle.
                    Case ValveObjectClass.ValveLossTypes.Kv


                        DisplayQuickGraphData((Me), FlowDataSet(1), "Travel Length " & AddParen(CStr(CMB_LengthToCGUnits.SelectedItem.Name), False), "Kv", _
                                             "Junction J" & ToSTR(FormJctObj.Number), 0, "", "", "", _
                                             1, -1, 100000, -1, -1, True)


                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' In nozzle/plug mode the position header is rewritten on a second line with the new length
    ''' unit, the line break the graph code swaps for a space.
    ''' </summary>
    Private Sub CMB_LengthToCGUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If Me.OPT_TranslatingNozzlePlug.Checked Then
            Me.GRD_CvVsTheta.TextMatrix(0, 1) = "Travel Length (L)" & vbCrLf & AddParen(CStr(CMB_LengthToCGUnits.SelectedItem.Name), False)
        End If
    End Sub

End Class
