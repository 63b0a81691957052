' Moves a check valve's inertia model, fluid-mass and orientation settings between
' FormJctObj.JCheckValve and the controls of this form. Load_Inertia_Data fills the controls from
' the valve object. The swing-check and translating-disk models share the same text boxes, unit
' combos and the GRD_CvVsTheta grid. Transfer_Inertia_Data reads the controls back and writes
' -999, -1 or "None" for blank or inactive fields, so Load_Inertia_Data can tell on the next open
' which fields were set. Transfer_Inertia_Data calls TransferValveCvData to rebuild the loss curve
' from the grid, and the OK handler runs the transfer only after DataOnCloseOK succeeds.
Partial Class CheckValveForceBalance_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form from FormJctObj.JCheckValve, using the inertia model to pick which stored
    ''' fields go into the shared boxes. It then sets the fluid-mass and orientation controls. A
    ''' value is shown only when its units are known and can be selected in the matching combo;
    ''' otherwise its box stays blank.
    ''' </summary>
    Private Sub Load_Inertia_Data()

        Dim OK As Boolean
        Dim I As Integer
        Dim nPts As Integer

        ' In EXE_Mode a failing statement is skipped and loading carries on, so one bad field
        ' leaves only that control unfilled.
        If EXE_Mode Then On Error Resume Next

        ' Blank the shared boxes first, so any field that the selected model skips, or whose units
        ' are missing, appears empty instead of keeping an earlier value.
        TXT_DiskInertia.Text = ""
        TXT_LengthToCG.Text = ""
        TXT_DiskArea.Text = ""
        TXT_DiskWeight.Text = ""
        TXT_SpringConstant.Text = ""
        TXT_ValveClosedTorque.Text = ""
        TXT_FullyOpenAngle.Text = ""
        TXT_FullyClosedAngle.Text = ""
        TXT_FullyOpenAngle.Text = ""
        TXT_FullyClosedAngle.Text = ""

        '-----------------------------------------------------------
        '  Load inertia data based on model type
        '-----------------------------------------------------------

        With FormJctObj.JCheckValve
            ' Only SwingCheck and TranslatingDisk are handled; any other model value sets no model
            ' option and fills none of these boxes.
            Select Case .ValveInertiaModel
                Case CheckValve.checkvalveInertiaType.SwingCheck
                    OPT_SwingCheck.Checked = True

                    '-----------------------------------------------------------
                    '  Swing Check Model Parameters
                    '-----------------------------------------------------------

                    If UnitsExist(.LengthToCGUserUnits) Then
                        ' The result kept in OK is not tested; what gates the value is whether the
                        ' combo ended with a selection, so units missing from the combo list leave
                        ' the box blank.
                        OK = Change_ComboBox_ListIndex(CMB_LengthToCGUnits, .LengthToCGUserUnits, False, False, False)
                        If CMB_LengthToCGUnits.SelectedIndex >= 0 Then
                            TXT_LengthToCG.Text = ToSTR(.LengthToCGUser)
                        End If
                    End If

                    If UnitsExist(.DiskAreaUserUnits) Then
                        OK = Change_ComboBox_ListIndex(CMB_DiskAreaUnits, .DiskAreaUserUnits, False, False, False)
                        If CMB_DiskAreaUnits.SelectedIndex >= 0 Then
                            TXT_DiskArea.Text = ToSTR(.DiskAreaUser)
                        End If
                    End If

                    If UnitsExist(.DiskWeightUserUnits) Then
                        OK = Change_ComboBox_ListIndex(CMB_DiskWeightUnits, .DiskWeightUserUnits, False, False, False)
                        If CMB_DiskWeightUnits.SelectedIndex >= 0 Then
                            TXT_DiskWeight.Text = ToSTR(.DiskWeightUser)
                        End If
                    End If

                    If UnitsExist(.DiskInertiaUserUnits) Then
                        OK = Change_ComboBox_ListIndex(CMB_DiskInertiaUnits, .DiskInertiaUserUnits, False, False, False)
                        If CMB_DiskInertiaUnits.SelectedIndex >= 0 Then
                            TXT_DiskInertia.Text = ToSTR(.DiskInertiaUser)
                        End If
                    End If

                    ' Having spring units counts as having a spring, so the include-spring box is
                    ' ticked before its value is shown.
                    If UnitsExist(.SpringConstantUserUnits) Then
                        CHK_SwingIncludeSpring.Checked = True
                        OK = Change_ComboBox_ListIndex(CMB_SpringConstantUnits, .SpringConstantUserUnits, False, False, False)
                        If CMB_SpringConstantUnits.SelectedIndex >= 0 Then
                            TXT_SpringConstant.Text = ToSTR(.SpringConstantUser)
                        End If

                        ' The closed torque is nested under the spring test, so a stored torque
                        ' without spring units is not shown.
                        If UnitsExist(.ValveClosedTorqueUserUnits) Then
                            OK = Change_ComboBox_ListIndex(CMB_ValveClosedTorqueUnits, .ValveClosedTorqueUserUnits, False, False, False)
                            If CMB_ValveClosedTorqueUnits.SelectedIndex >= 0 Then
                                TXT_ValveClosedTorque.Text = ToSTR(.ValveClosedTorqueUser)
                            End If
                        End If
                    End If

                    ' Any counterweight item that is present (CG, weight, inertia or a valid lever
                    ' angle) turns the counterweight option on; the later checks tick it only if
                    ' it is still off.
                    If UnitsExist(.LeverCGLocationUserUnits) Then
                        CHK_SwingEnableCounterweight.Checked = True
                        OK = Change_ComboBox_ListIndex(CMB_Counterweight_CGUnits, .LeverCGLocationUserUnits, False, False, False)
                        If CMB_Counterweight_CGUnits.SelectedIndex >= 0 Then
                            TXT_Counterweight_CG.Text = ToSTR(.LeverCGLocationUser)
                        End If
                    End If

                    If UnitsExist(.LeverTotalWeightUserUnits) Then
                        If Not CHK_SwingEnableCounterweight.Checked Then CHK_SwingEnableCounterweight.Checked = True
                        OK = Change_ComboBox_ListIndex(CMB_Counterweight_WeightUnits, .LeverTotalWeightUserUnits, False, False, False)
                        If CMB_Counterweight_WeightUnits.SelectedIndex >= 0 Then
                            TXT_Counterweight_LeverWeight.Text = ToSTR(.LeverTotalWeightUser)
                        End If
                    End If

                    If UnitsExist(.LeverTotalInertiaUserUnits) Then
                        If Not CHK_SwingEnableCounterweight.Checked Then CHK_SwingEnableCounterweight.Checked = True
                        OK = Change_ComboBox_ListIndex(CMB_Counterweight_InertiaUnits, .LeverTotalInertiaUserUnits, False, False, False)
                        If CMB_Counterweight_InertiaUnits.SelectedIndex >= 0 Then
                            TXT_Counterweight_LeverInertia.Text = ToSTR(.LeverTotalInertiaUser)
                        End If
                    End If

                    ' Transfer_Inertia_Data stores -999 for a blank or disabled lever angle, which
                    ' falls outside -180..180; that value clears the box here and does not enable
                    ' the counterweight, whereas 30 is shown and does.
                    If .LeverAngle >= -180.0# And .LeverAngle <= 180.0# Then
                        If Not CHK_SwingEnableCounterweight.Checked Then CHK_SwingEnableCounterweight.Checked = True
                        TXT_Counterweight_LeverAngle.Text = ToSTR(.LeverAngle)
                    Else
                        TXT_Counterweight_LeverAngle.Clear()
                    End If

                    ' A negative value means "not given": Transfer_Inertia_Data writes -1 for a
                    ' blank angle, so -1 leaves the box empty, while 0 or 75 is shown.
                    If .ThetaMin >= 0 Then TXT_FullyOpenAngle.Text = ToSTR(.ThetaMin)
                    If .ThetaMax >= 0 Then TXT_FullyClosedAngle.Text = ToSTR(.ThetaMax)

                    With FormJctObj.JCheckValve.ValveLossVsTheta
                        If .NumDataPoints > 0 Then
                            nPts = .NumDataPoints
                            For I = 1 To nPts
                                GRD_CvVsTheta.TextMatrix(I, 1) = ToSTR(.XValue(I))
                                ' A loss value is shown only if it is above the threshold from
                                ' GetSpecialOutputFlags(0, True); otherwise the cell is left
                                ' blank.
                                If CBool(.YValue(I, 1) > GetSpecialOutputFlags(0, True)) Then
                                    GRD_CvVsTheta.TextMatrix(I, 2) = ToSTR(.YValue(I, 1))
                                Else
                                    GRD_CvVsTheta.TextMatrix(I, 2) = ""
                                End If
                                If CBool(.YValue(I, 2) > GetSpecialOutputFlags(0, True)) Then
                                    GRD_CvVsTheta.TextMatrix(I, 3) = ToSTR(.YValue(I, 2))
                                Else
                                    GRD_CvVsTheta.TextMatrix(I, 3) = ""
                                End If
                            Next
                        End If
                    End With

                ' The translating-disk model reuses the swing-check controls, filling them from
                ' its own _Trans and travel or force fields.
                Case CheckValve.checkvalveInertiaType.TranslatingDisk
                    OPT_TranslatingNozzlePlug.Checked = True

                    '-----------------------------------------------------------
                    '  Translating Disk Model Parameters
                    '-----------------------------------------------------------

                    If UnitsExist(.MaxTravelLengthUserUnits) Then
                        ' The LengthToCG box and its units combo hold the maximum travel length in
                        ' this model.
                        OK = Change_ComboBox_ListIndex(CMB_LengthToCGUnits, .MaxTravelLengthUserUnits, False, False, False)
                        If CMB_LengthToCGUnits.SelectedIndex >= 0 Then
                            TXT_LengthToCG.Text = ToSTR(.MaxTravelLengthUser)
                        End If
                    End If

                    If UnitsExist(.DiskAreaUserUnits_Trans) Then
                        OK = Change_ComboBox_ListIndex(CMB_DiskAreaUnits, .DiskAreaUserUnits_Trans, False, False, False)
                        If CMB_DiskAreaUnits.SelectedIndex >= 0 Then
                            TXT_DiskArea.Text = ToSTR(.DiskAreaUser_Trans)
                        End If
                    End If

                    If UnitsExist(.DiskWeightUserUnits_Trans) Then
                        OK = Change_ComboBox_ListIndex(CMB_DiskWeightUnits, .DiskWeightUserUnits_Trans, False, False, False)
                        If CMB_DiskWeightUnits.SelectedIndex >= 0 Then
                            TXT_DiskWeight.Text = ToSTR(.DiskWeightUser_Trans)
                        End If
                    End If

                    ' No include-spring box is set for this model; the closed force goes into the
                    ' ValveClosedTorque box, and only when spring units exist.
                    If UnitsExist(.SpringConstantUserUnits_Trans) Then
                        OK = Change_ComboBox_ListIndex(CMB_SpringConstantUnits, .SpringConstantUserUnits_Trans, False, False, False)
                        If CMB_SpringConstantUnits.SelectedIndex >= 0 Then
                            TXT_SpringConstant.Text = ToSTR(.SpringConstantUser_Trans)
                        End If

                        If UnitsExist(.ValveClosedForceUserUnits) Then
                            OK = Change_ComboBox_ListIndex(CMB_ValveClosedTorqueUnits, .ValveClosedForceUserUnits, False, False, False)
                            If CMB_ValveClosedTorqueUnits.SelectedIndex >= 0 Then
                                TXT_ValveClosedTorque.Text = ToSTR(.ValveClosedForceUser)
                            End If
                        End If
                    End If

                    ' The translation curve fills only grid columns 1 and 2, because this model
                    ' has one loss value per point.
                    With FormJctObj.JCheckValve.ValveLossVsTranslation
                        If .NumDataPoints > 0 Then
                            nPts = .NumDataPoints
                            For I = 1 To nPts
                                GRD_CvVsTheta.TextMatrix(I, 1) = ToSTR(.XValue(I))
                                If CBool(.YValue(I, 1) > GetSpecialOutputFlags(0, True)) Then
                                    GRD_CvVsTheta.TextMatrix(I, 2) = ToSTR(.YValue(I, 1))
                                Else
                                    GRD_CvVsTheta.TextMatrix(I, 2) = ""
                                End If
                            Next
                        End If
                    End With

            End Select

        End With

        '-----------------------------------------------------------
        '  Load mass data based on model type
        '-----------------------------------------------------------

        With FormJctObj.JCheckValve
            ' Of the fluid-mass settings, only a user-given mass has a value and units to show;
            ' Calculated and None just select their option.
            Select Case .FluidMassType
                Case GlobalDeclarations.checkvalveFluidMassType.Calculated
                    OPT_FluidMass_Calculated.Checked = True

                Case GlobalDeclarations.checkvalveFluidMassType.User
                    OPT_FluidMass_User.Checked = True

                    If UnitsExist(.FluidMassUserUnits) Then
                        OK = Change_ComboBox_ListIndex(CMB_FluidMass_UserUnits, .FluidMassUserUnits, False, False, False)
                        If CMB_FluidMass_UserUnits.SelectedIndex >= 0 Then
                            TXT_FluidMass_User.Text = ToSTR(.FluidMassUser)
                        End If
                    End If

                Case GlobalDeclarations.checkvalveFluidMassType.None
                    OPT_FluidMass_None.Checked = True
            End Select


        End With

        '-----------------------------------------------------------
        '  Load load orientation options
        '-----------------------------------------------------------

        '  CB_LoadOrientationAngle
        With CMB_ValveOrientationAngle
            .Items.Add("0")
            .Items.Add("45")
            .Items.Add("90")
        End With

        '  option group load buttons
        With FormJctObj.JCheckValve
            ' The group's check box is ticked for Vertical and SpecifyAngle and cleared for
            ' Horizontal, alongside the matching option button.
            Select Case .ValveOrientationType
                Case CheckValve.checkvalveOrientation.Horizontal
                    GRP_ValveOrientation.AFTCheckBox.Checked = False
                    OPT_ValveOrientation_Horizontal.Checked = True
                Case CheckValve.checkvalveOrientation.Vertical
                    GRP_ValveOrientation.AFTCheckBox.Checked = True
                    OPT_ValveOrientation_Vertical.Checked = True
                Case CheckValve.checkvalveOrientation.SpecifyAngle
                    GRP_ValveOrientation.AFTCheckBox.Checked = True
                    OPT_ValveOrientation_SpecifyAngle.Checked = True
                    CMB_ValveOrientationAngle.Text = CStr(.ValveOrientationAngle)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Writes the form's controls back into FormJctObj.JCheckValve. The fields of the chosen model
    ''' come from the boxes, and the other model's fields are reset to -999 and "None". The grid is
    ''' then rebuilt into the loss curve, and the fluid-mass and orientation settings are saved. It
    ''' is called from the OK handler only after DataOnCloseOK returns True.
    ''' </summary>
    Private Sub Transfer_Inertia_Data()

        Dim Specified_Data(9) As Single

        ' In EXE_Mode a failed conversion, such as text that is not a number, skips that
        ' assignment and the field keeps its previous value.
        If EXE_Mode Then On Error Resume Next

        With FormJctObj.JCheckValve
            '-----------------------------------------------------------
            '  Update model type
            '-----------------------------------------------------------

            If OPT_SwingCheck.Checked Then
                ' With neither model option checked, ValveInertiaModel is left as it was and the
                ' Select Case below matches no branch.
                .ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck
            ElseIf OPT_TranslatingNozzlePlug.Checked Then
                .ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk
            End If

            ' Select Case True runs the first branch whose option is checked, so exactly one
            ' model's fields are written.
            Select Case True
                Case OPT_SwingCheck.Checked

                    '-----------------------------------------------------------
                    '  Swing Check Model Parameters
                    '-----------------------------------------------------------

                    If CBool(TXT_LengthToCG.Text.Length) Then
                        ' CBool of the text length is True for any non-empty box; for the four
                        ' core swing inputs a blank box stores 0 with "None" units, unlike the
                        ' -999 used for the optional items.
                        .LengthToCGUser = CSingle(TXT_LengthToCG.Text, False, False)
                        .LengthToCGUserUnits = CMB_LengthToCGUnits.Text
                    Else
                        .LengthToCGUser = 0
                        .LengthToCGUserUnits = "None"
                    End If

                    If CBool(TXT_DiskArea.Text.Length) Then
                        .DiskAreaUser = CSingle(TXT_DiskArea.Text, False, False)
                        .DiskAreaUserUnits = CMB_DiskAreaUnits.Text
                    Else
                        .DiskAreaUser = 0
                        .DiskAreaUserUnits = "None"
                    End If

                    If CBool(TXT_DiskWeight.Text.Length) Then
                        .DiskWeightUser = CSingle(TXT_DiskWeight.Text, False, False)
                        .DiskWeightUserUnits = CMB_DiskWeightUnits.Text
                    Else
                        .DiskWeightUser = 0
                        .DiskWeightUserUnits = "None"
                    End If

                    If CBool(TXT_DiskInertia.Text.Length) Then
                        .DiskInertiaUser = CSingle(TXT_DiskInertia.Text, False, False)
                        .DiskInertiaUserUnits = CMB_DiskInertiaUnits.Text
                    Else
                        .DiskInertiaUser = 0
                        .DiskInertiaUserUnits = "None"
                    End If

                    ' The spring and closed torque are saved from the boxes only while the spring
                    ' option is ticked; typed values are discarded when it is off.
                    If CHK_SwingIncludeSpring.Checked Then
                        If CBool(TXT_SpringConstant.Text.Length) Then
                            .SpringConstantUser = CSingle(TXT_SpringConstant.Text, False, False)
                            .SpringConstantUserUnits = CMB_SpringConstantUnits.Text
                        Else
                            .SpringConstantUser = 0
                            .SpringConstantUserUnits = "None"
                        End If

                        If CBool(TXT_ValveClosedTorque.Text.Length) Then
                            .ValveClosedTorqueUser = CSingle(TXT_ValveClosedTorque.Text, False, False)
                            .ValveClosedTorqueUserUnits = CMB_ValveClosedTorqueUnits.Text
                        Else
                            .ValveClosedTorqueUser = 0
                            .ValveClosedTorqueUserUnits = "None"
                        End If
                    Else
                        ' With the spring off, both values get -999 and "None" units.
                        .SpringConstantUser = -999.0#
                        .SpringConstantUserUnits = "None"
                        .ValveClosedTorqueUser = -999.0#
                        .ValveClosedTorqueUserUnits = "None"
                    End If

                    ' Counterweight fields are saved only when the option is ticked; with the
                    ' option on, each blank field gets -999.
                    If CHK_SwingEnableCounterweight.Checked Then
                        If CBool(TXT_Counterweight_CG.Text.Length) Then
                            .LeverCGLocationUser = CSingle(TXT_Counterweight_CG.Text, False, False)
                            .LeverCGLocationUserUnits = CMB_Counterweight_CGUnits.Text
                        Else
                            .LeverCGLocationUser = -999.0#
                            .LeverCGLocationUserUnits = "None"
                        End If

                        If CBool(TXT_Counterweight_LeverWeight.Text.Length) Then
                            .LeverTotalWeightUser = CSingle(TXT_Counterweight_LeverWeight.Text, False, False)
                            .LeverTotalWeightUserUnits = CMB_Counterweight_WeightUnits.Text
                        Else
                            .LeverTotalWeightUser = -999.0#
                            .LeverTotalWeightUserUnits = "None"
                        End If

                        If CBool(TXT_Counterweight_LeverInertia.Text.Length) Then
                            .LeverTotalInertiaUser = CSingle(TXT_Counterweight_LeverInertia.Text, False, False)
                            .LeverTotalInertiaUserUnits = CMB_Counterweight_InertiaUnits.Text
                        Else
                            .LeverTotalInertiaUser = -999.0#
                            .LeverTotalInertiaUserUnits = "None"
                        End If

                        If CBool(TXT_Counterweight_LeverAngle.Text.Length) Then
                            .LeverAngle = CSingle(TXT_Counterweight_LeverAngle.Text, False, False)
                        Else
                            ' A blank lever angle is stored as -999, outside the -180..180 range
                            ' Load_Inertia_Data accepts, so the box reloads empty.
                            .LeverAngle = -999.0#
                        End If
                    Else
                        .LeverCGLocationUser = -999.0#
                        .LeverCGLocationUserUnits = "None"
                        .LeverTotalWeightUser = -999.0#
                        .LeverTotalWeightUserUnits = "None"
                        .LeverTotalInertiaUser = -999.0#
                        .LeverTotalInertiaUserUnits = "None"
                        .LeverAngle = -999.0#
                    End If

                    If CBool(TXT_FullyOpenAngle.Text.Length) Then
                        ' A blank fully-open or fully-closed angle is stored as -1, which
                        ' Load_Inertia_Data skips because it is negative.
                        .ThetaMin = CSingle(TXT_FullyOpenAngle.Text, False, False)
                    Else
                        .ThetaMin = -1
                    End If

                    If CBool(TXT_FullyClosedAngle.Text.Length) Then
                        .ThetaMax = CSingle(TXT_FullyClosedAngle.Text, False, False)
                    Else
                        .ThetaMax = -1
                    End If

                    ' The grid is saved before the translating-disk fields are reset, so the
                    ' swing-check model leaves only its own values set.
                    TransferValveCvData()
                    .MaxTravelLengthUser = -999.0#
                    .MaxTravelLengthUserUnits = "None"
                    .DiskAreaUser_Trans = -999.0#
                    .DiskAreaUserUnits_Trans = "None"
                    .DiskWeightUser_Trans = -999.0#
                    .DiskWeightUserUnits_Trans = "None"
                    .SpringConstantUser_Trans = -999.0#
                    .SpringConstantUserUnits_Trans = "None"
                    .ValveClosedForceUser = -999.0#
                    .ValveClosedForceUserUnits = "None"

                ' The same boxes are read into the translating-disk fields, and here every blank
                ' box, including the core ones, is stored as -999.
                Case OPT_TranslatingNozzlePlug.Checked

                    '-----------------------------------------------------------
                    '  Translating Disk Model Parameters
                    '-----------------------------------------------------------

                    If CBool(TXT_LengthToCG.Text.Length) Then
                        ' The LengthToCG box holds the maximum travel length for this model.
                        .MaxTravelLengthUser = CSingle(TXT_LengthToCG.Text, False, False)
                        .MaxTravelLengthUserUnits = CMB_LengthToCGUnits.Text
                    Else
                        .MaxTravelLengthUser = -999.0#
                        .MaxTravelLengthUserUnits = "None"
                    End If

                    If CBool(TXT_DiskArea.Text.Length) Then
                        .DiskAreaUser_Trans = CSingle(TXT_DiskArea.Text, False, False)
                        .DiskAreaUserUnits_Trans = CMB_DiskAreaUnits.Text
                    Else
                        .DiskAreaUser_Trans = -999.0#
                        .DiskAreaUserUnits_Trans = "None"
                    End If

                    If CBool(TXT_DiskWeight.Text.Length) Then
                        .DiskWeightUser_Trans = CSingle(TXT_DiskWeight.Text, False, False)
                        .DiskWeightUserUnits_Trans = CMB_DiskWeightUnits.Text
                    Else
                        .DiskWeightUser_Trans = -999.0#
                        .DiskWeightUserUnits_Trans = "None"
                    End If

                    ' The spring is saved from the box whenever text is present; this model has no
                    ' include-spring option.
                    If CBool(TXT_SpringConstant.Text.Length) Then
                        .SpringConstantUser_Trans = CSingle(TXT_SpringConstant.Text, False, False)
                        .SpringConstantUserUnits_Trans = CMB_SpringConstantUnits.Text
                    Else
                        .SpringConstantUser_Trans = -999.0#
                        .SpringConstantUserUnits_Trans = "None"
                    End If

                    If CBool(TXT_ValveClosedTorque.Text.Length) Then
                        .ValveClosedForceUser = CSingle(TXT_ValveClosedTorque.Text, False, False)
                        .ValveClosedForceUserUnits = CMB_ValveClosedTorqueUnits.Text
                    Else
                        .ValveClosedForceUser = -999.0#
                        .ValveClosedForceUserUnits = "None"
                    End If

                    ' After saving the curve, the swing-check fields are set to -999 and "None",
                    ' the mirror of the reset done by the swing branch.
                    TransferValveCvData()
                    .LengthToCGUser = -999.0#
                    .LengthToCGUserUnits = "None"
                    .DiskAreaUser = -999.0#
                    .DiskAreaUserUnits = "None"
                    .DiskWeightUser = -999.0#
                    .DiskWeightUserUnits = "None"
                    .SpringConstantUser = -999.0#
                    .SpringConstantUserUnits = "None"
                    .ValveClosedTorqueUser = -999.0#
                    .ValveClosedTorqueUserUnits = "None"

            End Select

            '-----------------------------------------------------------
            '  Update mass data
            '-----------------------------------------------------------

            If OPT_FluidMass_Calculated.Checked Then
                ' Only a user-given mass keeps a value; Calculated and None store -999 with "None"
                ' units.
                .FluidMassType = GlobalDeclarations.checkvalveFluidMassType.Calculated
                .FluidMassUser = -999.0#
                .FluidMassUserUnits = "None"
            ElseIf OPT_FluidMass_User.Checked Then
                .FluidMassType = GlobalDeclarations.checkvalveFluidMassType.User
                If CBool(TXT_FluidMass_User.Text.Length) Then
                    .FluidMassUser = CSingle(TXT_FluidMass_User.Text, False, False)
                    .FluidMassUserUnits = CMB_FluidMass_UserUnits.Text
                Else
                    .FluidMassUser = -999.0#
                    .FluidMassUserUnits = "None"
                End If
            ElseIf OPT_FluidMass_None.Checked Then
                .FluidMassType = GlobalDeclarations.checkvalveFluidMassType.None
                .FluidMassUser = -999.0#
                .FluidMassUserUnits = "None"
            End If

            '-----------------------------------------------------------
            '  Update orientation data
            '-----------------------------------------------------------
            If OPT_ValveOrientation_Horizontal.Checked = True Then
                ' Horizontal and Vertical store fixed angles of 0 and 90; only SpecifyAngle reads
                ' the combo text.
                .ValveOrientationType = CheckValve.checkvalveOrientation.Horizontal
                .ValveOrientationAngle = 0.0#
            ElseIf OPT_ValveOrientation_Vertical.Checked = True Then
                .ValveOrientationType = CheckValve.checkvalveOrientation.Vertical
                .ValveOrientationAngle = 90.0#
            ElseIf OPT_ValveOrientation_SpecifyAngle.Checked = True Then
                .ValveOrientationType = CheckValve.checkvalveOrientation.SpecifyAngle
                ' An empty angle combo stores 0, the same angle as Horizontal, while the type
                ' stays SpecifyAngle.
                If Not String.IsNullOrEmpty(CMB_ValveOrientationAngle.Text) Then
                    .ValveOrientationAngle = CSingle(CMB_ValveOrientationAngle.Text, False, False)
                Else
                    .ValveOrientationAngle = 0
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the valve's loss curve from GRD_CvVsTheta, with one point for each grid row whose
    ''' first cell is numeric. For swing check it then fills gaps in the second loss column by
    ''' interpolation.
    ''' </summary>
    Private Sub TransferValveCvData()

        Dim MIN_Row As Integer
        Dim I As Integer
        Dim J As Integer
        Dim Data_Rows As Integer
        Dim Data_Cols As Integer
        Dim Temp_Data(3) As Single


        With GRD_CvVsTheta

            '-----------------------------------------------------------
            ' Set the minimum row to start inputing data
            '-----------------------------------------------------------
            If OPT_SwingCheck.Checked Then MIN_Row = 3
            ' MIN_Row is the last grid column read for each point: 3 for swing check, which has
            ' two loss values, and 2 for translating disk, which has one.
            If OPT_TranslatingNozzlePlug.Checked Then MIN_Row = 2

            '-----------------------------------------------------------
            ' Clear all existing cv data before starting
            '-----------------------------------------------------------

            FormJctObj.JCheckValve.ClearAllValveCvData(False)

            ' The stored curve is cleared before this point so the grid replaces it rather than
            ' adding to it. Rows 1 through Rows - 1 are read, matching the rows Load_Inertia_Data
            ' fills and skipping row 0.
            Data_Rows = .Rows - 1

            Dim ThetaCurve As Single
            Dim TranslationCurve As Single


            '-----------------------------------------------------------
            ' Loop over rows assigning cv data
            '-----------------------------------------------------------
            '  make sure numeric data to be processed read

            For I = 1 To Data_Rows

                ' Rows whose first cell is blank or not numeric add no point, so empty rows at the
                ' bottom of the grid are dropped.
                If IsNumeric(.TextMatrix(I, 1)) Then
                    '-----------------------------------------------------------
                    ' Assign cv data
                    '-----------------------------------------------------------

                    For J = 2 To MIN_Row
                        ' Non-numeric loss cells, blanks included, take the value from
                        ' GetSpecialOutputFlags(3, False) rather than failing the conversion.
                        If IsNumeric(.TextMatrix(I, J)) Then
                            Temp_Data(J) = CSingle(.TextMatrix(I, J), False, False)
                        Else
                            ' Temp_Data is reused across rows; only indexes 2 through MIN_Row are
                            ' written for each row.
                            Temp_Data(J) = CSingle(ToSTR(GetSpecialOutputFlags(3, False)), False, False)
                        End If
                    Next

                    ' With MIN_Row 2 (translating disk) the point is added with 0 as its second
                    ' loss value; with 3 (swing check) both grid values are passed.
                    If MIN_Row = 2 Then
                        ThetaCurve = CSingle(.TextMatrix(I, 1), False, False)
                        FormJctObj.JCheckValve.AddValveCvData(ThetaCurve, Temp_Data(2), 0)
                    ElseIf MIN_Row = 3 Then
                        TranslationCurve = CSingle(.TextMatrix(I, 1), False, False)
                        FormJctObj.JCheckValve.AddValveCvData(TranslationCurve, Temp_Data(2), Temp_Data(3))
                    End If

                End If
            Next I

        End With

        ' After all points are added, the swing-check curve is revisited so each point can be
        ' checked against the rest of the curve.
        If OPT_SwingCheck.Checked Then

            With FormJctObj.JCheckValve
                Data_Rows = .ValveLossVsTheta.NumDataPoints

                For I = 1 To Data_Rows
                    ' Any second loss value below the GetSpecialOutputFlags(0, True) threshold is
                    ' replaced by the column-2 value interpolated at that point's X.
                    If CBool(.ValveLossVsTheta.YValue(I, 2) < GetSpecialOutputFlags(0, True)) Then
                        .ValveLossVsTheta.SetYValue(I, CSng(.ValveLossVsTheta.GetInterpolatedValue(.ValveLossVsTheta.XValue(I), 2, True, False, 0)), 2)
                    End If
                Next I

            End With

        End If

    End Sub

    ''' <summary>
    ''' DataOnCloseOK gates the save: when it returns False, nothing is transferred and the form
    ''' stays open.
    ''' </summary>
    Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If DataOnCloseOK() Then
            Transfer_Inertia_Data()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes without calling Transfer_Inertia_Data, so nothing edited on the form is written to
    ''' FormJctObj.JCheckValve by this handler.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

End Class
