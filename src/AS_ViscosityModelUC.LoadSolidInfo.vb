' Moves solid and slurry settings between the form-level CurrentFluidObj and this user control's
' slurry controls, and sets which property-variation options may be chosen. The load routine takes
' the fluid's solid source as its main switch and fills text boxes, option buttons and unit combos
' from either user-entered or library solid data; it evaluates temperature-dependent values at the
' temperature it is given. The reset, simple-water setup and Bayer save routines write into the
' same object, and the next load reads those values back. Every routine except SetupSimpleFluidObj
' expects CurrentFluidObj to exist already; that routine creates the object when it is Nothing.
#Region " Imports "
Imports System.Windows.Forms.DataVisualization.Charting
Imports ImpComponentData.ComponentData
Imports ImpBaseClasses
Imports Utilities
#End Region

Partial Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' The temperature is only read here. It is used to evaluate density and bulk modulus that are
    ''' not overridden; overridden library values are shown exactly as stored. Loading can also
    ''' change CurrentFluidObj, because the solid source is normalised before anything is displayed.
    ''' </summary>
    Private Sub LoadSolidInfo(ByRef TemperatureDegC As Single)
        ' Feb 2004...loads the solid information into the slurry form based on the fluid object setting

        Dim StoredSolidsName As String
        Dim FluidIndex As Integer
        Dim FoundIt As Boolean


        With CurrentFluidObj
            ' A fluid with no solids is always forced to no-solids source. Only when solids exist,
            ' in Jalbelia mode, is a "none" source promoted to database.
            If .NumSolidsAdded = 0 Then
                .FluidSolidSource = solidsourceEnum.solidsourceNone
            ElseIf SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And .FluidSolidSource = solidsourceEnum.solidsourceNone Then  ' Unfortunate name, but if the slurry data has any solids data
                .FluidSolidSource = solidsourceEnum.solidsourceDatabase
            End If
            ' Clearing the frame's option buttons first means each branch below starts from a
            ' blank set and checks only the options that fit this fluid. For example, a user solid
            ' with VoVs = 0 ends with neither terminal-velocity option checked.
            CommonControls.ClearOptions(FRM_SolidProps)
            ' Used only by the database branch.
            Dim LocalFluid As Solid
            Select Case .FluidSolidSource
                Case solidsourceEnum.solidsourceNone
                    OPT_SolidSource_NoSolids.Checked = True
                    CMB_VSMCalcMethod.SelectedIndex = 0  ' shouldn't be necessary
                ' In this branch a value is written only when it is positive. A zero or negative
                ' density, size, bulk modulus or concentration leaves its text box unchanged,
                ' while the matching unit combo is still set.
                Case solidsourceEnum.solidsourceUser
                    With .FluidSolid
                        OPT_SolidSource_User.Checked = True
                        Dim LocalSingle As Single
                        LocalSingle = .GetDensityValue(TemperatureDegC)
                        If LocalSingle > 0 Then
                            TXT_SolidDensity.Text = ToSTR(LocalSingle)
                        End If
                        ' The found/not-found result of these unit lookups is not used; only the
                        ' library-name lookup in the database branch acts on it.
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidDensityUnits, .DensityUnits, False, False, False)
                        If .d50 > 0 Then
                            TXT_SolidD50.Text = ToSTR(.d50)
                        End If
                        If .d85 > 0 Then
                            TXT_SolidD85.Text = ToSTR(.d85)
                        End If
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidD50Units, .d50d85Units, False, False, False)
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidD85Units, .d50d85Units, False, False, False)

                        LocalSingle = .GetBulkModulusValue(TemperatureDegC)
                        If LocalSingle > 0 Then
                            TXT_SolidBulkModulus.Text = ToSTR(LocalSingle)
                        End If
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, .BulkModulusUnits, False, False, False)

                        ' The sign of VoVs selects the terminal-velocity parameter. A positive
                        ' value selects Xi and shows the value. A negative value selects K and
                        ' shows its magnitude, so -2.5 shows K with 2.5. Zero blanks the text.
                        If .VoVs > 0 Then
                            OPT_TermVelParam_Xi.Checked = True
                            TXT_SolidTermVelParam.Text = ToSTR(.VoVs)
                        ElseIf .VoVs < 0 Then
                            OPT_TermVelParam_K.Checked = True
                            TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(.VoVs))
                        Else
                            TXT_SolidTermVelParam.Text = ""
                        End If
                        TXT_SolidM.Text = ""
                        ' The M exponent is split three ways. Below the threshold from
                        ' GetSpecialOutputFlags, User is checked and the text is left empty. From
                        ' that threshold up to just under -0.5, Calculated is checked. At -0.5 or
                        ' above, User is checked and the value is shown, so 0.3 shows "0.3".
                        If .MExponent < GetSpecialOutputFlags(0, True) Then
                            OPT_SolidMCalc_User.Checked = True
                        ElseIf .MExponent < -0.5 Then
                            OPT_SolidMCalc_Calculated.Checked = True
                        Else
                            OPT_SolidMCalc_User.Checked = True
                            TXT_SolidM.Text = ToSTR(.MExponent)
                        End If
                        ' Raw M data is copied into the form-level buffer only when the flag is 1.
                        ' Any other value clears just the flag and leaves the buffer's earlier
                        ' contents in place.
                        If .MRawDataUsed = 1 Then
                            LocalSlurryMRawDataUsed = 1
                            mvarLocalSlurryMRawData.CopyMeFrom(.MRawData)
                        Else
                            LocalSlurryMRawDataUsed = 0
                        End If
                    End With
                    ' An index of -1 means the concentration type is not in the combo's list, and
                    ' the current selection is then kept.
                    FluidIndex = CMB_SlurryConcType.AFTListGetIndex(.SolidConcentrationType)
                    If FluidIndex > -1 Then
                        CMB_SlurryConcType.SelectedIndex = FluidIndex
                    End If
                    If .SolidConcentration > 0 Then
                        TXT_SolidAmount.Text = ToSTR(.SolidConcentration)
                    End If
                    ' For a solids ratio no unit is looked up; the units combo only goes through
                    ' BindStart and BindEnd.
                    If .SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio Then
                        CMB_SolidConcentrationUnits.BindStart()
                        CMB_SolidConcentrationUnits.BindEnd()
                    Else
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidConcentrationUnits, .SolidConcentrationUnits, False, False, False)
                    End If
                    ' An overridden slurry viscosity goes to the simple-slurry controls or the
                    ' advanced controls, depending only on the display mode.
                    If .OverrideViscosity Then
                        If FormDisplayMode = CodeBase.AS_ViscosityModelUC.formmodeEnum.formmodeSimpleSlurry Then
                            With Me.CHK_SlurryViscosityOverride
                                .CheckState = CheckState.Checked
                            End With
                            FoundIt = Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, .NewViscosityUnits, False, False, False)
                            TXT_SlurryViscosity.Text = ToSTR(.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosity, True, False, False)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosity)
                        Else
                            With Me.CHK_ViscosityOverrideAdv
                                .CheckState = CheckState.Checked
                            End With
                            FoundIt = Change_ComboBox_ListIndex(CMB_ViscosityUnits, .NewViscosityUnits, False, False, False)
                            TXT_SlurryViscosityAdv.Text = ToSTR(.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosityAdv, True, False, False)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
                        End If
                    End If

                    ' The Vsm method index comes from the stored value. A positive value with
                    ' recognised units gives 2 and shows value and units. A value below -1.5 gives
                    ' 1. Everything else gives 0, including the reset value -1 and a positive
                    ' value whose units are not recognised. So -2 gives 1 and -1 gives 0.
                    If .VsmValue > 0 And UnitsExist(.VsmUnits) Then
                        Me.CMB_VSMCalcMethod.SelectedIndex = 2
                        TXT_VsmValue.Text = .VsmValue
                        FoundIt = Change_ComboBox_ListIndex(CMB_VsmUnits, .VsmUnits, False, False, False)
                    ElseIf .VsmValue < -1.5 Then
                        ' Note:  do this even if not set to override in form for transition
                        CMB_VSMCalcMethod.SelectedIndex = 1
                    Else
                        CMB_VSMCalcMethod.SelectedIndex = 0
                    End If
                    ' The click handler is called directly, so whatever it does for the newly
                    ' chosen method happens before Mu_s and BedCb are filled in.
                    CMB_VSMCalcMethod_Click(CMB_VSMCalcMethod, New System.EventArgs)
                    ' Only one of Mu_s and BedCb is written, depending on whether the minimal
                    ' calculation method is checked; the other text box is left untouched.
                    If OPT_SlurryCalcMethod_Minimal.Checked Then
                        If .Mu_s > 0 Then
                            TXT_Mus.Text = ToSTR(.Mu_s)
                        Else
                            TXT_Mus.Text = ""
                        End If
                    End If
                    If Not OPT_SlurryCalcMethod_Minimal.Checked Then
                        If .BedCb > 0 Then
                            TXT_BedCb.Text = ToSTR(.BedCb)
                            FoundIt = Change_ComboBox_ListIndex(CMB_BedCbUnits, .BedCbUnits, False, False, False)
                        Else
                            TXT_BedCb.Text = ""
                        End If
                    End If
                ' If the stored solid name, after AddFluidComma, is not in the library combo, a
                ' warning is shown and the source option switches to User. The rest of this branch
                ' still fills the controls from the stored solid.
                Case solidsourceEnum.solidsourceDatabase
                    LocalFluid = .FluidSolid
                    OPT_SolidSource_Database.Checked = True

                    StoredSolidsName = AddFluidComma(LocalFluid.SolidName, True)
                    FoundIt = Change_ComboBox_ListIndex(CMB_SolidName, StoredSolidsName, False, False, False)
                    If Not FoundIt Then
                        MsgBox("The solids data '" & StoredSolidsName & "' was not found in the library.", vbExclamation, RENVEVIAAppName)
                        OPT_SolidSource_User.Checked = True
                    End If
                    ' Each property follows the same pattern. When its override flag is set, the
                    ' checkbox is checked, the override value and units are shown, and the text
                    ' box and unit combo are enabled for editing. Otherwise the library value at
                    ' the given temperature and the library units are shown.
                    If LocalFluid.OverrideDensityFlag Then
                        CHK_SolidDensityOverride.CheckState = CheckState.Checked
                        TXT_SolidDensity.Text = ToSTR(LocalFluid.OverrideDensityValue)
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidDensityUnits, LocalFluid.OverrideDensityUnits, False, False, False)
                        EnableTextBox(TXT_SolidDensity, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidDensity)
                        CMB_SolidDensityUnits.Enabled = True
                    Else
                        CHK_SolidDensityOverride.CheckState = CheckState.Unchecked
                        TXT_SolidDensity.Text = ToSTR(LocalFluid.GetDensityValue(TemperatureDegC))
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidDensityUnits, LocalFluid.DensityUnits, False, False, False)
                    End If
                    ' d50 and d85 always show the solid's own d50 or d85 value, whether or not
                    ' they are overridden; only the unit source changes, between the override
                    ' units and d50d85Units.
                    If LocalFluid.OverrideD50 Then
                        CHK_SolidD50Override.CheckState = CheckState.Checked
                        If LocalFluid.d50 > 0 Then TXT_SolidD50.Text = ToSTR(LocalFluid.d50)
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidD50Units, LocalFluid.OverrideD50Units, False, False, False)
                        EnableTextBox(TXT_SolidD50, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidD50)
                        CMB_SolidD50Units.Enabled = True
                    Else
                        CHK_SolidD50Override.CheckState = CheckState.Unchecked
                        If LocalFluid.d50 > 0 Then TXT_SolidD50.Text = ToSTR(LocalFluid.d50)
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidD50Units, LocalFluid.d50d85Units, False, False, False)
                    End If
                    If LocalFluid.OverrideD85 Then
                        CHK_SolidD85Override.CheckState = CheckState.Checked
                        If LocalFluid.d85 > 0 Then TXT_SolidD85.Text = ToSTR(LocalFluid.d85)
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidD85Units, LocalFluid.OverrideD85Units, False, False, False)
                        EnableTextBox(TXT_SolidD85, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidD85)
                        CMB_SolidD85Units.Enabled = True
                    Else
                        CHK_SolidD85Override.CheckState = CheckState.Unchecked
                        If LocalFluid.d85 > 0 Then TXT_SolidD85.Text = ToSTR(LocalFluid.d85)
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidD85Units, LocalFluid.d50d85Units, False, False, False)
                    End If
                    If LocalFluid.OverrideBulkModulusFlag Then
                        CHK_SolidBulkModulusOverride.CheckState = CheckState.Checked
                        TXT_SolidBulkModulus.Text = ToSTR(LocalFluid.OverrideBulkModulusValue)
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, LocalFluid.OverrideBulkModulusUnits, False, False, False)
                        EnableTextBox(TXT_SolidBulkModulus, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
                        CMB_SolidBulkModulusUnits.Enabled = True
                    Else
                        CHK_SolidBulkModulusOverride.CheckState = CheckState.Unchecked
                        TXT_SolidBulkModulus.Text = ToSTR(LocalFluid.GetBulkModulusValue(TemperatureDegC))
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, LocalFluid.BulkModulusUnits, False, False, False)
                    End If
                    ' Unlike the user branch, zero or negative VoVs both select K here, and the
                    ' text always shows the magnitude. The override case first unchecks and
                    ' enables both options, so exactly one ends up checked.
                    If LocalFluid.OverrideVoVs Then
                        OPT_TermVelParam_K.Checked = False
                        OPT_TermVelParam_K.Enabled = True
                        OPT_TermVelParam_Xi.Checked = False
                        OPT_TermVelParam_Xi.Enabled = True
                        CHK_SolidTermVelParamOverride.CheckState = CheckState.Checked
                        If LocalFluid.VoVs > 0 Then
                            OPT_TermVelParam_Xi.Checked = True
                        Else
                            OPT_TermVelParam_K.Checked = True
                        End If
                        TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(LocalFluid.VoVs))
                        EnableTextBox(TXT_SolidTermVelParam, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidTermVelParam)
                    Else
                        CHK_SolidTermVelParamOverride.CheckState = CheckState.Unchecked
                        If LocalFluid.VoVs > 0 Then
                            OPT_TermVelParam_Xi.Checked = True
                        Else
                            OPT_TermVelParam_K.Checked = True
                        End If
                        TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(LocalFluid.VoVs))
                    End If
                    TXT_SolidM.Text = ""
                    ' The M exponent is shown with the same three-way split as the user branch.
                    ' The override flag only changes the checkbox and whether both options are
                    ' first reset and enabled.
                    If LocalFluid.OverrideMExponent Then
                        OPT_SolidMCalc_User.Checked = False
                        OPT_SolidMCalc_User.Enabled = True
                        OPT_SolidMCalc_Calculated.Checked = False
                        OPT_SolidMCalc_Calculated.Enabled = True
                        CHK_SolidMOverride.CheckState = CheckState.Checked
                        If LocalFluid.MExponent < GetSpecialOutputFlags(0, True) Then
                            OPT_SolidMCalc_User.Checked = True
                        ElseIf LocalFluid.MExponent < -0.5 Then
                            OPT_SolidMCalc_Calculated.Checked = True
                        Else
                            OPT_SolidMCalc_User.Checked = True
                            TXT_SolidM.Text = ToSTR(LocalFluid.MExponent)
                        End If
                    Else
                        CHK_SolidMOverride.CheckState = CheckState.Unchecked
                        If LocalFluid.MExponent < GetSpecialOutputFlags(0, True) Then
                            OPT_SolidMCalc_User.Checked = True
                        ElseIf LocalFluid.MExponent < -0.5 Then
                            OPT_SolidMCalc_Calculated.Checked = True
                        Else
                            OPT_SolidMCalc_User.Checked = True
                            TXT_SolidM.Text = ToSTR(LocalFluid.MExponent)
                        End If
                    End If
                    ' Same raw-data rule as the user branch: the buffer is copied only when the
                    ' flag is 1.
                    If LocalFluid.MRawDataUsed = 1 Then
                        LocalSlurryMRawDataUsed = 1
                        mvarLocalSlurryMRawData.CopyMeFrom(LocalFluid.MRawData)
                    Else
                        LocalSlurryMRawDataUsed = 0
                    End If
                    If .OverrideViscosity Then
                        ' Unlike the user-entered branch, Jalbelia mode also uses the
                        ' simple-slurry viscosity controls here, whatever the display mode.
                        If FormDisplayMode = CodeBase.AS_ViscosityModelUC.formmodeEnum.formmodeSimpleSlurry Or SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                            With Me.CHK_SlurryViscosityOverride
                                .CheckState = CheckState.Checked
                            End With
                            FoundIt = Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, .NewViscosityUnits, False, False, False)
                            TXT_SlurryViscosity.Text = ToSTR(.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosity, True, False, False)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosity)
                        Else
                            With Me.CHK_ViscosityOverrideAdv
                                .CheckState = CheckState.Checked
                            End With
                            FoundIt = Change_ComboBox_ListIndex(CMB_ViscosityUnits, .NewViscosityUnits, False, False, False)
                            TXT_SlurryViscosityAdv.Text = ToSTR(.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosityAdv, True, False, False)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
                        End If
                    End If
                    ' From here on the slurry-level values are filled exactly as in the user
                    ' branch.
                    FluidIndex = CMB_SlurryConcType.AFTListGetIndex(.SolidConcentrationType)
                    If FluidIndex > -1 Then
                        CMB_SlurryConcType.SelectedIndex = FluidIndex
                    End If
                    If .SolidConcentration > 0 Then
                        TXT_SolidAmount.Text = ToSTR(.SolidConcentration)
                    End If
                    If .SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio Then
                        CMB_SolidConcentrationUnits.BindStart()
                        CMB_SolidConcentrationUnits.BindEnd()
                    Else
                        FoundIt = Change_ComboBox_ListIndex(CMB_SolidConcentrationUnits, .SolidConcentrationUnits, False, False, False)
                    End If

                    If .VsmValue > 0 And UnitsExist(.VsmUnits) Then
                        Me.CMB_VSMCalcMethod.SelectedIndex = 2
                        TXT_VsmValue.Text = .VsmValue
                        FoundIt = Change_ComboBox_ListIndex(CMB_VsmUnits, .VsmUnits, False, False, False)
                    ElseIf .VsmValue < -1.5 Then
                        ' Note:  do this even if not set to override in form for transition
                        CMB_VSMCalcMethod.SelectedIndex = 1
                    Else
                        CMB_VSMCalcMethod.SelectedIndex = 0
                    End If
                    CMB_VSMCalcMethod_Click(CMB_VSMCalcMethod, New System.EventArgs)
                    If OPT_SlurryCalcMethod_Minimal.Checked Then
                        If .Mu_s > 0 Then
                            TXT_Mus.Text = ToSTR(.Mu_s)
                        Else
                            TXT_Mus.Text = ""
                        End If
                    End If
                    If Not OPT_SlurryCalcMethod_Minimal.Checked Then
                        If .BedCb > 0 Then
                            TXT_BedCb.Text = ToSTR(.BedCb)
                            FoundIt = Change_ComboBox_ListIndex(CMB_BedCbUnits, .BedCbUnits, False, False, False)
                        Else
                            TXT_BedCb.Text = ""
                        End If
                    End If
            End Select
        End With

        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Returns the fluid to a no-solids state. With NumSolidsAdded = 0 the next LoadSolidInfo
    ''' forces the source to none, and with VsmValue = -1 any later Vsm load picks method index 0,
    ''' because -1 is neither positive nor below -1.5.
    ''' </summary>
    Private Sub ResetSolidsObjInfo()
        With CurrentFluidObj
            .NumSolidsAdded = 0
            .ResetSolidObj(0)
            .SolidConcentration = 0
            .SolidConcentrationUnits = "None"
            .OverrideViscosity = Turbo_Common.flagEnum.noflag

            .NewViscosityUnits = "None"
            .OverrideSolidDensity = Turbo_Common.flagEnum.noflag
            .OverrideD50 = Turbo_Common.flagEnum.noflag
            .OverrideD85 = Turbo_Common.flagEnum.noflag
            .OverrideSolidBulkModulus = Turbo_Common.flagEnum.noflag
            .OverrideVoVs = Turbo_Common.flagEnum.noflag
            .OverrideMExponent = Turbo_Common.flagEnum.noflag
            .VsmValue = -1
            .VsmUnits = "None"
            .Mu_s = 0
            .BedCb = 0
        End With
    End Sub


    ''' <summary>
    ''' Points CurrentFluidObj at liquid water under a slurry alias and shows its valid temperature
    ''' range in the preferred units.
    ''' </summary>
    Private Sub SetupSimpleFluidObj()
        ' Been through once for checking minimums
        If CurrentFluidObj Is Nothing Then
            CurrentFluidObj = New Fluid
        End If
        With CurrentFluidObj
            .FluidType = 1 'liquid
            .FluidName = "Water (liquid)"
            .FluidNameAlias = "Water slurry"
            Dim FluidNum As Integer = Nothing
            ' The parentheses make the name a separate copy, so the call cannot change FluidName
            ' through that argument. The call fills the object's data from that name, including
            ' the minimum and maximum temperatures used below. FluidNum is not read afterwards.
            DBCustom_Mod.SetUpCustomFluidData((CurrentFluidObj.FluidName), CurrentFluidObj, 0, FluidNum)

            ' Reset the slurry name
            TXT_SlurryAlias.Text = .FluidNameAlias

            Dim LowTemperature As Single
            Dim HighTemperature As Single
            ' Both limits are converted from the fluid's own temperature units to the preferred
            ' units before they are formatted.
            LowTemperature = ConvertTemperature(.MinTemp, .TemperatureUnits, ParameterData.PreferredUnits(eParameterType.Temperature))
            HighTemperature = ConvertTemperature(.MaxTemp, .TemperatureUnits, ParameterData.PreferredUnits(eParameterType.Temperature))
            ' The "#####.##" format prints no digits for zero, so a lower limit within 0.05 of
            ' zero is written as a literal 0.0. For example, -0.03 gives "Range: 0.0 to ...". The
            ' upper limit is always formatted.
            If Math.Abs(LowTemperature) > 0.05 Then
                LBL_SimpleTempRange.Text = "Range: " & Format(LowTemperature, "#####.##").Trim & " to " & Format(HighTemperature, "#####.##").Trim & " " & ParameterData.PreferredUnits(eParameterType.Temperature)
            Else
                LBL_SimpleTempRange.Text = "Range: 0.0 to " & Format(HighTemperature, "#####.##").Trim & " " & ParameterData.PreferredUnits(eParameterType.Temperature)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Stores the first project-fluid node's name, marks the fluid as type 5 with no database
    ''' source, and clears its mixtures before reading the Bayer values from the text boxes.
    ''' </summary>
    Private Sub SaveBayerUserSpecifiedFluid()
        ' Sets up the fluid type as mixture and loads in mixture info from forms
        If EXE_Mode Then On Error Resume Next
        With CurrentFluidObj
            .FluidName = TVW_ProjectFluids.Nodes(0).Text
            .FluidType = 5
            .FluidNameAlias = .FluidName
            .DBSourceNum = 0
            .FluidReadOnly = False
            .ClearAllMixtures()


            .BayerTA = CSingle(TXT_BayerTA.Text, False, False)
            .BayerTC = CSingle(TXT_BayerTC.Text, False, False)
            .BayerA = CSingle(TXT_BayerA.Text, False, False)
            .BayerCl = CSingle(TXT_BayerCl.Text, False, False)
            .BayerSO4 = CSingle(TXT_BayerSO4.Text, False, False)
            .BayerTOC = CSingle(TXT_BayerTOC.Text, False, False)

        End With


    End Sub

    ''' <summary>
    ''' The branches are checked in order and the first match wins, so the library-fluid test
    ''' outranks the others. Only the phase-frame case also moves a checked HT option back to
    ''' Constant; the other disabling cases leave a checked HT option checked.
    ''' </summary>
    Private Sub SetHTOption()
        ' If a predefined library species/slurry, don't allow HT
        ' should really be set for any slurry
        If HTModel(CurrentFluidObj) = 0 And GetFluidTypeFromForm() <= 1 Then
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
        ElseIf CommonControls.GetOption(FRM_ChempakPhase, -1) = 1 And (OPT_Database_Chempak.Checked Or OPT_Database_ASMESteam.Checked) Then
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
            If OPT_PropertyVariation_HT.Checked Or OPT_PropertyVariation_HTMultFluid.Checked Then
                OPT_PropertyVariation_Constant.Checked = True
            End If
        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' Hydrothermal molecules are sort of like a fluid mixture that changes composition and I don't want to allow the extra computing time for each calculation of properties
            OPT_PropertyVariation_HT.Enabled = False
            ' Also do not allow fluid mixtures
            OPT_PropertyVariation_HTMultFluid.Enabled = False
        ElseIf Not OPT_PropertyVariation_Variable.Enabled Then   ' Some customizations don't allow this
            ' The HT options are allowed only when the variable property option is itself enabled.
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
        Else
            OPT_PropertyVariation_HT.Enabled = True
            OPT_PropertyVariation_HTMultFluid.Enabled = True
        End If

    End Sub


End Class
