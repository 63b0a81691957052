' Moves slurry and solid data between the shared CurrentFluidObj and the heat-transfer form, and
' sets related form state. LoadSolidInfo first corrects the solid source, then clears
' FRM_SolidProps and fills the controls from the fluid's FluidSolid and concentration fields.
' ResetSolidsObjInfo returns those same fields to empty defaults, and SetupSimpleFluidObj builds a
' default water slurry fluid. SaveBayerUserSpecifiedFluid copies Bayer text boxes back into the
' fluid object. SetHTOption enables or disables the heat-transfer property-variation options from
' the fluid and form state. LoadSolidInfo and the routines that save the form share the form-level
' LocalSlurryMRawDataUsed and mvarLocalSlurryMRawData.
Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' TemperatureDegC is never assigned in this sub. It is only passed on to evaluate
    ''' temperature-dependent solid density and bulk modulus, so the text shown for those depends on
    ''' the temperature the caller supplies.
    ''' </summary>
    Private Sub LoadSolidInfo(ByRef TemperatureDegC As Single)

        'This sub loads the solid information from the fluid object into the form

        Dim FlagExitSub As Boolean
        Dim FoundIndex As Integer
        Dim SolidName As String
        Dim tempValue As Single

        ' This runs before the Select. With no solids added, the source is forced to None even if
        ' it was User or Database, so stale solid data is never loaded. In Jalbelia mode a None
        ' source with solids present becomes Database, and a User source is left alone.
        With CurrentFluidObj
            '----------------------------------------------------
            'Do some initial housekeeping
            'This section added to avoid bug where Database source isn't set even though solids are present
            If .NumSolidsAdded = 0 Then
                'No solids added, so set solid source to none
                .FluidSolidSource = solidsourceEnum.solidsourceNone
            ElseIf (SlurryMode() = slurrymodeEnum.slurrymodeJalbelia) And .FluidSolidSource = solidsourceEnum.solidsourceNone Then
                'In the Jalbelia slurry mode, set solid source to database, but only if it isn't set
                .FluidSolidSource = solidsourceEnum.solidsourceDatabase
            End If

            '----------------------------------------------------

            'Clear any currect solid info from the form
            ClearOptions(FRM_SolidProps)

            'Set solid values on form, based on the value of .FluidSolidSource
            Select Case .FluidSolidSource

                ' Besides the option, only the VSM method index is set here. Every other solid
                ' control keeps the cleared state left by ClearOptions.
                Case solidsourceEnum.solidsourceNone
                    OPT_SolidSource_NoSolids.Checked = True
                    CMB_VSMCalcMethod.SelectedIndex = 0

                ' User values come straight from FluidSolid with no override checkboxes. Numeric
                ' fields that hold zero or less are left blank, but their unit combos are still
                ' set.
                Case solidsourceEnum.solidsourceUser
                    With .FluidSolid

                        OPT_SolidSource_User.Checked = True
                        'Solid density
                        tempValue = .GetDensityValue(TemperatureDegC)
                        If tempValue > 0 Then
                            TXT_SolidDensity.Text = ToSTR(tempValue)
                        End If
                        ' The units combo is set even when the density was not shown, so units
                        ' stay consistent with the stored object.
                        FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidDensityUnits, .DensityUnits)
                        'Solid d50
                        If .d50 > 0 Then
                            TXT_SolidD50.Text = ToSTR(.d50)
                        End If
                        'Solid d85
                        If .d85 > 0 Then
                            TXT_SolidD85.Text = ToSTR(.d85)
                        End If
                        'Solid d50/85 units
                        FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidD50Units, .d50d85Units)
                        ' d50 and d85 share the single d50d85Units value in this case, so both
                        ' combos always show the same units here.
                        FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidD85Units, .d50d85Units)
                        'Solid bulk modulus
                        tempValue = .GetBulkModulusValue(TemperatureDegC)
                        If tempValue > 0 Then
                            TXT_SolidBulkModulus.Text = ToSTR(tempValue)
                        End If
                        FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, .BulkModulusUnits)
                        'Terminal velocity parameter (VoVs)
                        If .VoVs > 0 Then
                            ' The sign of VoVs selects the parameter type. For example, 3.2 checks
                            ' Xi and shows 3.2, while -2.5 checks K and shows 2.5. Zero blanks the
                            ' text and checks neither option in this code.
                            OPT_TermVelParam_Xi.Checked = True
                            TXT_SolidTermVelParam.Text = ToSTR(.VoVs)
                        ElseIf .VoVs < 0 Then
                            OPT_TermVelParam_K.Checked = True
                            TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(.VoVs))
                        Else
                            TXT_SolidTermVelParam.Text = ""
                        End If
                        'Solid M (consistency factor)
                        TXT_SolidM.Text = ""
                        ' There is a three-way test on MExponent. A value below the
                        ' GetSpecialOutputFlags(0, True) result selects User with an empty box.
                        ' Otherwise a value below -0.5 selects Calculated. Anything else selects
                        ' User and shows the value. For example, -0.8 gives Calculated if it is
                        ' not below that flag value.
                        If .MExponent < GetSpecialOutputFlags(0, True) Then
                            OPT_SolidMCalc_User.Checked = True
                        ElseIf .MExponent < -0.5 Then
                            OPT_SolidMCalc_Calculated.Checked = True
                        Else
                            OPT_SolidMCalc_User.Checked = True
                            TXT_SolidM.Text = ToSTR(.MExponent)
                        End If
                        ' Only a flag of exactly 1 copies the raw M data into the form-level copy.
                        ' Any other value clears the flag but leaves the previous contents of
                        ' mvarLocalSlurryMRawData as they were.
                        If .MRawDataUsed = 1 Then
                            'Store mRawData (locally)
                            LocalSlurryMRawDataUsed = 1
                            mvarLocalSlurryMRawData.CopyMeFrom(.MRawData)
                        Else
                            LocalSlurryMRawDataUsed = 0
                        End If

                    End With
                    'Solids source (custom input, database, Jalbelia XY array, etc.)
                    FoundIndex = CMB_SlurryConcType.AFTListGetIndex(CurrentFluidObj.SolidConcentrationType)
                    ' A result of -1 means the concentration type is not in the list, and the
                    ' combo keeps whatever selection it had after clearing.
                    If FoundIndex > -1 Then
                        CMB_SlurryConcType.SelectedIndex = FoundIndex
                    End If
                    'Solids concentration - ONLY enter if it is non-zero
                    If CurrentFluidObj.SolidConcentration > 0 Then
                        ' A zero or negative concentration leaves the amount box empty rather than
                        ' showing 0.
                        TXT_SolidAmount.Text = ToSTR(CurrentFluidObj.SolidConcentration)
                    End If
                    'Solids concentration type (cp, wt%, vol%, kg/mGrid, kg/L, lb/ft.3)
                    If CurrentFluidObj.SolidConcentrationType = conctypeEnum.conctypeSolidsRatio Then
                        ' For the solids-ratio type no unit lookup is made; the units combo only
                        ' gets a BindStart/BindEnd pair.
                        CMB_SolidConcentrationUnits.BindStart()
                        CMB_SolidConcentrationUnits.BindEnd()
                    Else
                        FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidConcentrationUnits, CurrentFluidObj.SolidConcentrationUnits)
                    End If
                    'Viscosity override (if one was used)
                    If CurrentFluidObj.OverrideViscosity Then
                        'Simple slurry mode
                        If (FormDisplayMode = formmodeEnum.formmodeSimpleSlurry) Then
                            ' The simple-slurry form and the advanced form use different viscosity
                            ' controls. Only the set matching FormDisplayMode is filled and made
                            ' editable.
                            CHK_SlurryViscosityOverride.CheckState = CheckState.Checked
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, CurrentFluidObj.NewViscosityUnits)
                            TXT_SlurryViscosity.Text = ToSTR(CurrentFluidObj.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosity)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosity)
                        Else
                            'Advanced mode
                            CHK_ViscosityOverrideAdv.CheckState = CheckState.Checked
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_ViscosityUnits, CurrentFluidObj.NewViscosityUnits)
                            TXT_SlurryViscosityAdv.Text = ToSTR(CurrentFluidObj.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosityAdv)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
                        End If
                    End If
                    'Terminal velocity value and units
                    If CurrentFluidObj.VsmValue > 0 And UnitsExist(CurrentFluidObj.VsmUnits) Then
                        ' VsmValue maps onto the method index. A positive value with known units
                        ' gives index 2 and shows the value. A value below -1.5 gives index 1.
                        ' Everything else, including the reset default of -1.0, gives index 0.
                        CMB_VSMCalcMethod.SelectedIndex = 2
                        TXT_VsmValue.Text = CurrentFluidObj.VsmValue
                        FlagExitSub = Change_ComboBox_ListIndex(CMB_VsmUnits, CurrentFluidObj.VsmUnits)
                    ElseIf CurrentFluidObj.VsmValue < -1.5 Then
                        CMB_VSMCalcMethod.SelectedIndex = 1
                    Else
                        CMB_VSMCalcMethod.SelectedIndex = 0
                    End If
                    ' The method handler is called directly, so its updates run for the index just
                    ' chosen.
                    CMB_VSMCalcMethod_Click(CMB_VSMCalcMethod, New System.EventArgs)
                    'Minimal slurry mud (minimum velocity)
                    If OPT_SlurryCalcMethod_Minimal.Checked Then
                        ' Mu_s is shown only under the Minimal calculation method. BedCb is shown
                        ' only when Minimal is not checked, so the two boxes are never filled in
                        ' the same call.
                        If CurrentFluidObj.Mu_s > 0 Then
                            TXT_Mus.Text = ToSTR(CurrentFluidObj.Mu_s)
                        Else
                            TXT_Mus.Text = ""
                        End If
                    End If
                    'Bed cB (minimum velocity)
                    If Not OPT_SlurryCalcMethod_Minimal.Checked Then
                        ' BedCb units are set only when a positive value is shown. With no value,
                        ' the units combo keeps its cleared state.
                        If CurrentFluidObj.BedCb > 0 Then
                            TXT_BedCb.Text = ToSTR(CurrentFluidObj.BedCb)
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_BedCbUnits, CurrentFluidObj.BedCbUnits)
                        Else
                            TXT_BedCb.Text = ""
                        End If
                    End If

                ' Database values come from the library solid named in SolidName. Each property
                ' has an override checkbox. When it is set, the stored override value and units
                ' are shown, and the box and units combo are opened for editing.
                Case solidsourceEnum.solidsourceDatabase

                    'Is database a custom fluid or a dredged fluid or both?
                    With .FluidSolid

                        OPT_SolidSource_Database.Checked = True
                        'Solids name
                        SolidName = AddFluidComma(.SolidName, True)
                        FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidName, SolidName)
                        ' If the name is missing, the user is warned and the User option is
                        ' checked. The rest of this branch still runs and fills the database
                        ' fields.
                        If FlagExitSub = False Then
                            MsgBox("The solids data '" & SolidName & "' was not found in the library.", MsgBoxStyle.Exclamation, AFTAppName)
                            OPT_SolidSource_User.Checked = True
                        End If
                        'Solid density
                        If .OverrideDensityFlag Then
                            ' Density override uses OverrideDensityValue and OverrideDensityUnits.
                            ' Otherwise density is evaluated at TemperatureDegC and shown in
                            ' DensityUnits, even if the result is zero.
                            CHK_SolidDensityOverride.CheckState = CheckState.Checked
                            TXT_SolidDensity.Text = ToSTR(.OverrideDensityValue)
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidDensityUnits, .OverrideDensityUnits)
                            EnableTextBox(TXT_SolidDensity, True)
                            ChangeTextBoxEditing(True, TXT_SolidDensity)
                            CMB_SolidDensityUnits.Enabled = True
                        Else
                            CHK_SolidDensityOverride.CheckState = CheckState.Unchecked
                            TXT_SolidDensity.Text = ToSTR(.GetDensityValue(TemperatureDegC))
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidDensityUnits, .DensityUnits)
                        End If
                        'Solid d50 and d50 units
                        If .OverrideD50 Then
                            CHK_SolidD50Override.CheckState = CheckState.Checked
                            ' d50 is displayed the same way in both branches. Only the units
                            ' source changes: OverrideD50Units when overridden, and the shared
                            ' d50d85Units otherwise.
                            If .d50 > 0 Then
                                TXT_SolidD50.Text = ToSTR(.d50)
                            End If
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidD50Units, .OverrideD50Units)
                            EnableTextBox(TXT_SolidD50)
                            ChangeTextBoxEditing(True, TXT_SolidD50)
                            CMB_SolidD50Units.Enabled = True
                        Else
                            CHK_SolidD50Override.CheckState = CheckState.Unchecked
                            If .d50 > 0 Then
                                TXT_SolidD50.Text = ToSTR(.d50)
                            End If
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidD50Units, .d50d85Units)
                        End If
                        'Solid d85 and d85 units
                        If .OverrideD85 Then
                            CHK_SolidD85Override.CheckState = CheckState.Checked
                            ' As with d50, only the units differ between override and library
                            ' values; a non-positive d85 leaves the box blank in both branches.
                            If .d85 > 0 Then
                                TXT_SolidD85.Text = ToSTR(.d85)
                            End If
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidD85Units, .OverrideD85Units)
                            EnableTextBox(TXT_SolidD85, True)
                            ChangeTextBoxEditing(True, TXT_SolidD85)
                            CMB_SolidD85Units.Enabled = True
                        Else
                            CHK_SolidD85Override.CheckState = CheckState.Unchecked
                            If .d85 > 0 Then
                                TXT_SolidD85.Text = ToSTR(.d85)
                            End If
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidD85Units, .d50d85Units)
                        End If
                        'Solid bulk modulus
                        If .OverrideBulkModulusFlag Then
                            CHK_SolidBulkModulusOverride.CheckState = CheckState.Checked
                            ' The override shows the stored override value. The library branch
                            ' shows the bulk modulus evaluated at TemperatureDegC without the
                            ' positive-value check used in the User case.
                            TXT_SolidBulkModulus.Text = ToSTR(.OverrideBulkModulusValue)
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, .OverrideBulkModulusUnits)
                            EnableTextBox(TXT_SolidBulkModulus)
                            ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
                            CMB_SolidBulkModulusUnits.Enabled = True
                        Else
                            CHK_SolidBulkModulusOverride.CheckState = CheckState.Unchecked
                            TXT_SolidBulkModulus.Text = ToSTR(.GetBulkModulusValue(TemperatureDegC))
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, .BulkModulusUnits)
                        End If
                        'Terminal velocity parameter (VoVs)
                        If .OverrideVoVs Then
                            ' Both options are cleared and enabled first, so exactly one is
                            ' checked from the sign of VoVs. Unlike the User case, zero here falls
                            ' to K.
                            OPT_TermVelParam_K.Checked = False
                            OPT_TermVelParam_K.Enabled = True
                            OPT_TermVelParam_Xi.Checked = False
                            OPT_TermVelParam_Xi.Enabled = True
                            CHK_SolidTermVelParamOverride.CheckState = CheckState.Checked
                            If .VoVs > 0 Then
                                OPT_TermVelParam_Xi.Checked = True
                            Else
                                OPT_TermVelParam_K.Checked = True
                            End If
                            ' The text always holds the magnitude, and the sign lives only in
                            ' which option is checked. For example, -4 shows 4 with K checked.
                            TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(.VoVs))
                            EnableTextBox(TXT_SolidTermVelParam, True)
                            ChangeTextBoxEditing(True, TXT_SolidTermVelParam)
                        Else
                            CHK_SolidTermVelParamOverride.CheckState = CheckState.Unchecked
                            If .VoVs > 0 Then
                                OPT_TermVelParam_Xi.Checked = True
                            Else
                                OPT_TermVelParam_K.Checked = True
                            End If
                            TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(.VoVs))
                        End If
                        'Solid M (consistency factor)
                        TXT_SolidM.Text = ""
                        ' Both branches run the same three-way MExponent test as the User case. An
                        ' override adds the checked box and re-enables both options before one is
                        ' chosen.
                        If .OverrideMExponent Then
                            OPT_SolidMCalc_User.Checked = False
                            OPT_SolidMCalc_User.Enabled = True
                            OPT_SolidMCalc_Calculated.Checked = False
                            OPT_SolidMCalc_Calculated.Enabled = True
                            CHK_SolidMOverride.CheckState = CheckState.Checked
                            If .MExponent < GetSpecialOutputFlags(0, True) Then
                                OPT_SolidMCalc_User.Checked = True
                            ElseIf .MExponent < -0.5 Then
                                OPT_SolidMCalc_Calculated.Checked = True
                            Else
                                OPT_SolidMCalc_User.Checked = True
                                TXT_SolidM.Text = ToSTR(.MExponent)
                            End If
                        Else
                            CHK_SolidMOverride.CheckState = CheckState.Unchecked
                            If .MExponent < GetSpecialOutputFlags(0, True) Then
                                OPT_SolidMCalc_User.Checked = True
                            ElseIf .MExponent < -0.5 Then
                                OPT_SolidMCalc_Calculated.Checked = True
                            Else
                                OPT_SolidMCalc_User.Checked = True
                                TXT_SolidM.Text = ToSTR(.MExponent)
                            End If
                        End If
                        'Note:  Do not handle CBX_SolidMOverride here - as of 5.1.6, M coeff can only be overriden on form see SolidMOverride_Click subroutine
                        If .MRawDataUsed = 1 Then
                            'Store mRawData (locally)
                            LocalSlurryMRawDataUsed = 1
                            ' Same raw-M handling as the User case: any flag other than 1 keeps
                            ' the earlier local copy.
                            mvarLocalSlurryMRawData.CopyMeFrom(.MRawData)
                        Else
                            LocalSlurryMRawDataUsed = 0
                        End If

                    End With
                    'Note:  Do not handle XT slurry file here - see TXT_XTslurryFile_Click subroutine
                    'Viscosity override (not allowed by Jalbelia)
                    If CurrentFluidObj.OverrideViscosity Then
                        'If using the simple slurry form or Jalbelia mode (which automatically uses the simple slurry form) then show viscosity box that looks like the simple mode
                        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Or SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                            ' Jalbelia mode uses the simple-mode viscosity box even when the form
                            ' is in advanced mode.
                            CHK_SlurryViscosityOverride.CheckState = CheckState.Checked
                            ' Jalbelia mode uses the simple-mode controls even when
                            ' FormDisplayMode is advanced.
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, CurrentFluidObj.NewViscosityUnits)
                            TXT_SlurryViscosity.Text = ToSTR(CurrentFluidObj.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosity)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosity)
                        Else
                            'Advanced mode - show viscous box that looks like the advanced mode
                            CHK_ViscosityOverrideAdv.CheckState = CheckState.Checked
                            ' This branch is reached only when the form is advanced and the slurry
                            ' mode is not Jalbelia.
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_ViscosityUnits, CurrentFluidObj.NewViscosityUnits)
                            TXT_SlurryViscosityAdv.Text = ToSTR(CurrentFluidObj.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosityAdv)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
                        End If
                    End If
                    'Solids source (custom input, database, Jalbelia XY array, etc.)
                    FoundIndex = CMB_SlurryConcType.AFTListGetIndex(CurrentFluidObj.SolidConcentrationType)
                    ' The concentration, VSM and minimum-velocity steps below repeat the User
                    ' case, so a change to one copy needs the same change in the other.
                    If FoundIndex > -1 Then
                        CMB_SlurryConcType.SelectedIndex = FoundIndex
                    End If
                    'Solids concentration - ONLY enter if it is non-zero
                    If CurrentFluidObj.SolidConcentration > 0 Then
                        TXT_SolidAmount.Text = ToSTR(CurrentFluidObj.SolidConcentration)
                    End If
                    'Solids concentration type (cp, wt%, vol%, kg/mGrid, kg/L, lb/ft.3)
                    If CurrentFluidObj.SolidConcentrationType = conctypeEnum.conctypeSolidsRatio Then
                        CMB_SolidConcentrationUnits.BindStart()
                        CMB_SolidConcentrationUnits.BindEnd()
                    Else
                        FlagExitSub = Change_ComboBox_ListIndex(CMB_SolidConcentrationUnits, CurrentFluidObj.SolidConcentrationUnits)
                    End If
                    'Terminal velocity value and units
                    If CurrentFluidObj.VsmValue > 0 And UnitsExist(CurrentFluidObj.VsmUnits) Then
                        ' The same VsmValue thresholds apply: positive with known units gives 2,
                        ' below -1.5 gives 1, and otherwise 0.
                        CMB_VSMCalcMethod.SelectedIndex = 2
                        TXT_VsmValue.Text = CurrentFluidObj.VsmValue
                        FlagExitSub = Change_ComboBox_ListIndex(CMB_VsmUnits, CurrentFluidObj.VsmUnits)
                    ElseIf CurrentFluidObj.VsmValue < -1.5 Then
                        CMB_VSMCalcMethod.SelectedIndex = 1
                    Else
                        CMB_VSMCalcMethod.SelectedIndex = 0
                    End If
                    ' Called after the index is set so that dependent controls reflect the chosen
                    ' method.
                    CMB_VSMCalcMethod_Click(CMB_VSMCalcMethod, New System.EventArgs)
                    'Minimal slurry mud (minimum velocity)
                    If OPT_SlurryCalcMethod_Minimal.Checked Then
                        If CurrentFluidObj.Mu_s > 0 Then
                            TXT_Mus.Text = ToSTR(CurrentFluidObj.Mu_s)
                        Else
                            TXT_Mus.Text = ""
                        End If
                    End If
                    'Bed cB (minimum velocity)
                    If Not OPT_SlurryCalcMethod_Minimal.Checked Then
                        If CurrentFluidObj.BedCb > 0 Then
                            TXT_BedCb.Text = ToSTR(CurrentFluidObj.BedCb)
                            FlagExitSub = Change_ComboBox_ListIndex(CMB_BedCbUnits, CurrentFluidObj.BedCbUnits)
                        Else
                            TXT_BedCb.Text = ""
                        End If
                    End If

            End Select

            ' Runs once after the Select for every source, including None.
            ToggleHighlightTwice()

        End With

    End Sub

    ''' <summary>
    ''' Returns the solid fields of CurrentFluidObj to empty defaults. FluidSolidSource is not
    ''' touched. Because NumSolidsAdded becomes 0, the next LoadSolidInfo call forces the source to
    ''' None and loads no solid data.
    ''' </summary>
    Private Sub ResetSolidsObjInfo()

        With CurrentFluidObj
            .NumSolidsAdded = 0
            ' Only solid slot 0 is reset, matching the single FluidSolid that LoadSolidInfo reads.
            .ResetSolidObj(0)
            .SolidConcentration = 0
            .SolidConcentrationUnits = "None"
            ' Every override flag is cleared, so a later database load shows library values with
            ' unchecked override boxes.
            .OverrideViscosity = 0
            .NewViscosityUnits = "None"
            .OverrideSolidDensity = 0
            .OverrideD50 = 0
            .OverrideD85 = 0
            .OverrideSolidBulkModulus = 0
            .OverrideVoVs = 0
            .OverrideMExponent = 0
            ' A VsmValue of -1.0 is neither positive nor below -1.5, so LoadSolidInfo maps it to
            ' VSM method index 0.
            .VsmValue = -1.0#
            .VsmUnits = "None"
            .Mu_s = 0.0#
            ' Zero Mu_s and BedCb make LoadSolidInfo blank their boxes.
            .BedCb = 0.0#
        End With

    End Sub

    ''' <summary>
    ''' Creates CurrentFluidObj if it is Nothing, then sets it to liquid water with a slurry alias.
    ''' It loads that fluid's data and shows the alias and valid temperature range on the simple
    ''' form.
    ''' </summary>
    Private Sub SetupSimpleFluidObj()

        'Sets fluid object FluidObj to the default values for a simple form
        Dim MaxTempSet As Single
        Dim MinTempSet As Single
        Dim UsingCustomCheck As Integer

        If CurrentFluidObj Is Nothing Then
            CurrentFluidObj = New Fluid
        End If

        With CurrentFluidObj
            .FluidType = 1
            .FluidName = "Water (liquid)"
            .FluidNameAlias = "Water slurry"
            ' The parentheses around FluidName pass a copy, so the ByRef parameter cannot change
            ' the fluid's name through this argument. UsingCustomCheck receives the output flag.
            Call SetUpCustomFluidData((CurrentFluidObj.FluidName), CurrentFluidObj, 0, UsingCustomCheck)
            TXT_SlurryAlias.Text = .FluidNameAlias
            'Handle temperature units and display on form
            MinTempSet = ConvertTemperature(.MinTemp, .TemperatureUnits, ComponentData.ParameterData.PreferredUnits(7))
            MaxTempSet = ConvertTemperature(.MaxTemp, .TemperatureUnits, ComponentData.ParameterData.PreferredUnits(7))
            ' A minimum within 0.05 of zero is written as the literal 0.0 instead of being
            ' formatted. For example, 0.03 gives "Range: 0.0 to" followed by the formatted
            ' maximum.
            If Math.Abs(MinTempSet) > 0.05 Then
                LBL_SimpleTempRange.Text = "Range: " & Format(MinTempSet, "#####.##").Trim & " to " & Format(MaxTempSet, "#####.##").Trim & " " & ComponentData.ParameterData.PreferredUnits(7)
            Else
                LBL_SimpleTempRange.Text = "Range: 0.0 to " & Format(MaxTempSet, "#####.##").Trim & " " & ComponentData.ParameterData.PreferredUnits(7)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Writes the Bayer fluid from the form into CurrentFluidObj. The name comes from the first
    ''' node of TVW_ProjectFluids, and the six concentration values come from their text boxes.
    ''' </summary>
    Private Sub SaveBayerUserSpecifiedFluid()

        'This sub saves the bayer fluid (via the form) back to the fluid object

        If EXE_Mode Then
            ' In EXE_Mode any statement that raises is skipped and the next one runs. For example,
            ' an empty tree makes Nodes(0) fail, so FluidName keeps its old value and the alias
            ' copies that old name. Outside EXE_Mode the error propagates to the caller.
            On Error Resume Next
        End If

        With CurrentFluidObj
            .FluidName = TVW_ProjectFluids.Nodes(0).Text
            .FluidType = FluidTypeEnum.WaterAirBayer
            ' The alias is set equal to the name just read, so the tree text becomes both.
            .FluidNameAlias = .FluidName
            .DBSourceNum = 0
            .FluidReadOnly = False
            ' Existing mixtures are removed before the Bayer values are written, so none carry
            ' over from the previous fluid.
            .ClearAllMixtures()
            ' Each value passes through CommonNumbers.CSingle, so what a blank or non-numeric box
            ' yields depends on that routine.
            .BayerTA = CommonNumbers.CSingle(TXT_BayerTA.Text)
            .BayerTC = CommonNumbers.CSingle(TXT_BayerTC.Text)
            .BayerA = CommonNumbers.CSingle(TXT_BayerA.Text)
            .BayerCl = CommonNumbers.CSingle(TXT_BayerCl.Text)
            .BayerSO4 = CommonNumbers.CSingle(TXT_BayerSO4.Text)
            .BayerTOC = CommonNumbers.CSingle(TXT_BayerTOC.Text)
        End With

    End Sub

    ''' <summary>
    ''' Only the first matching condition applies. Four conditions disable both HT options, and only
    ''' when none match are both enabled.
    ''' </summary>
    Private Sub SetHTOption()
        ' Sets the HT option based on criteria in PY
        '   Not called by Property Variation UC. Property Variation control has a function called
        '   setHTOption as well. 

        If HTModel(CurrentFluidObj) = 0 And GetFluidTypeFromForm() <= 1 Then
            ' An HT model of 0 combined with a form fluid type of 1 or less disables both options.
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
            'Changed to make it work in PSR version 5
        ElseIf CommonControls.GetOption(FRM_ChempakPhase, -1) = 1 And (OPT_Database_Chempak.Checked = True Or OPT_Database_ASMESteam.Checked = True) Then
            ' Only this branch also moves a checked HT option back to Constant. The other
            ' disabling branches can leave a disabled option still checked.
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
            If OPT_PropertyVariation_HT.Checked = True Or OPT_PropertyVariation_HTMultFluid.Checked = True Then
                OPT_PropertyVariation_Constant.Checked = True
            End If
        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' Transient XTS analysis disables both HT options.
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
        ElseIf OPT_PropertyVariation_Variable.Enabled = False Then
            ' This reads the Variable option's current enabled state, so the result depends on
            ' that state having been set before this sub runs.
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
        Else
            ' Reached only when no disabling condition applies, which also re-enables options
            ' disabled by an earlier call.
            OPT_PropertyVariation_HT.Enabled = True
            OPT_PropertyVariation_HTMultFluid.Enabled = True
        End If

    End Sub

End Class
