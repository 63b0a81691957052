' Fills the solids section of the slurry definition control from the current fluid. LoadSolidInfo
' first settles the fluid's solid source from the solid count and the slurry mode, then clears the
' solid property controls. It then branches on that source. None loads only the concentration,
' Mu_s and BedCb fields. User loads the values stored on the solid. Database selects the library
' solid by name and shows each property together with its override state. Some event handlers are
' called directly so that dependent controls follow the loaded values, and highlighting is
' refreshed at the end.
Option Compare Text
Option Strict Off
Option Explicit On

Imports AFTLib._NoticesModule
Imports DevExpress.Utils
Imports DevExpress.XtraNavBar

Partial Friend Class AS_SSLSolidsSlurryDefUC
	Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' Writes to CurrentFluidObj.FluidSolidSource as well as to the controls, so loading can change
	''' the fluid. TemperatureDegC is only read here, to evaluate the solid's density and bulk
	''' modulus. For example, a fluid with 3 solids and a Database source outside Jalbelia mode
	''' keeps its source and goes straight to the Database case.
	''' </summary>
	Private Sub LoadSolidInfo(ByRef TemperatureDegC As Single)
        ' Holds only the result of the latest Change_ComboBox_ListIndex call. The one place it is
        ' acted on is the library name lookup in the Database case.
        Dim SolidUnitsOK As Boolean
        Dim SolidNameStr As String

        ' The source is corrected before the controls are cleared and filled, so the Select Case
        ' below always sees the corrected value. The tests are ElseIf, so one call moves the
        ' source at most one step. In Jalbelia mode a user source becomes None here, and only a
        ' later call turns that None into Database.
        With CurrentFluidObj

            'Check for changes in the solids source
            If .NumSolidsAdded = 0 Then
                ' With no solids added, the source becomes None whatever it was before, Database
                ' included, and the Jalbelia tests are skipped.
                .FluidSolidSource = solidsourceEnum.solidsourceNone
            ElseIf SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And .FluidSolidSource = solidsourceEnum.solidsourceUser Then
                .FluidSolidSource = solidsourceEnum.solidsourceNone
            ElseIf SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And .FluidSolidSource = solidsourceEnum.solidsourceNone Then
                .FluidSolidSource = solidsourceEnum.solidsourceDatabase
            End If

            'Initializes Controls
            ClearOptions(FRM_SolidProps)

            'Setup Solids 
            Select Case .FluidSolidSource
                ' In the None case, no solid properties are loaded. Only the VSM method, the
                ' concentration and the Mu_s and BedCb fields are set.
                Case solidsourceEnum.solidsourceNone
                    'No solid data.

                    OPT_SolidSource_NoSolids.Checked = True

                    ' Index 0 is the automatic VSM choice used in the other cases when no stored
                    ' value selects another.
                    CMB_VSMCalcMethod.SelectedIndex = 0

                    ' VB gives each Case block its own scope, so this name can be declared again
                    ' in the other Case blocks.
                    Dim ConcTypeIndex As Integer

                    ' The lookup returns -1 when the fluid's concentration type is not in the
                    ' list, and the guard below then leaves the combo as it is.
                    ConcTypeIndex = CMB_SlurryConcType.AFTListGetIndex(.SolidConcentrationType)
                    If ConcTypeIndex > -1 Then CMB_SlurryConcType.SelectedIndex = ConcTypeIndex
                    ' A zero or negative concentration leaves the text box as the clearing step
                    ' left it, rather than showing 0.
                    If .SolidConcentration > 0.0# Then TXT_SolidAmount.Text = ToSTR(.SolidConcentration)
                    ' For the solids-ratio type, no unit is picked from the fluid. The units combo
                    ' only goes through BindStart and BindEnd.
                    If (.SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio) Then
                        CMB_SolidConcentrationUnits.BindStart()
                        CMB_SolidConcentrationUnits.BindEnd()
                    Else
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidConcentrationUnits, .SolidConcentrationUnits, False, False, False)
                    End If

                    ' VB's And and Or evaluate both sides. Mu_s is shown for Wilson-Addie-Clift
                    ' only when Minimal is checked, but for the four-component model in either
                    ' calculation method.
                    If (OPT_SlurryCalcMethod_Minimal.Checked = True And CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) _
                        Or CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel Then
                        If .Mu_s > 0.0# Then
                            TXT_Mus.Text = ToSTR(.Mu_s)
                        Else
                            TXT_Mus.Text = ""
                        End If
                    End If

                    ' BedCb is shown only for Wilson-Addie-Clift without the Minimal method. Its
                    ' units are set only when a positive value exists, so a zero BedCb leaves both
                    ' the text and the units untouched apart from the blanking.
                    If OPT_SlurryCalcMethod_Minimal.Checked = False And CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift Then
                        If .BedCb > 0.0# Then
                            TXT_BedCb.Text = ToSTR(.BedCb)
                            SolidUnitsOK = Change_ComboBox_ListIndex(CMB_BedCbUnits, .BedCbUnits, False, False, False)
                        Else
                            TXT_BedCb.Text = ""
                        End If
                    End If

                Case solidsourceEnum.solidsourceUser
                    Dim TempSolid As Solid
                    ' TempSolid names the same object the fluid exposes as FluidSolid. Later code
                    ' in this case reads .FluidSolid directly after TempSolid is set to Nothing.
                    TempSolid = .FluidSolid

                    OPT_SolidSource_User.Checked = True

                    Dim SolidValue As Single
                    'Solids data directly input by the user
                    SolidValue = TempSolid.GetDensityValue(TemperatureDegC)
                    If SolidValue > 0.0# Then
                        TXT_SolidDensity.Text = ToSTR(SolidValue)
                    End If

                    SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidDensityUnits, TempSolid.DensityUnits, False, False, False)

                    If TempSolid.d50 > 0.0# Then TXT_SolidD50.Text = ToSTR(TempSolid.d50)
                    If TempSolid.d85 > 0.0# Then TXT_SolidD85.Text = ToSTR(TempSolid.d85)
                    If TempSolid.d100 > 0.0# Then TXT_SolidD100.Text = ToSTR(TempSolid.d100)

                    'd50d85Units is not copied from the GUI, it's handled by setting mesh size units to d50d85Units when the units are changed
                    SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidD50Units, TempSolid.d50d85Units, False, False, False)
                    SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidD85Units, TempSolid.d50d85Units, False, False, False)
                    'NOTE THE STRANGE switching of d50d85Units / d100Units
                    SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidD100Units, TempSolid.d100Units, False, False, False)

                    SolidValue = TempSolid.GetBulkModulusValue(TemperatureDegC)
                    If SolidValue > 0.0# Then
                        TXT_SolidBulkModulus.Text = ToSTR(SolidValue)
                    End If

                    SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, TempSolid.BulkModulusUnits, False, False, False)

                    ' The sign of VoVs picks the parameter kind. A value of 0.4 selects Xi and
                    ' shows 0.4, while -0.4 selects K and shows 0.4. A value of exactly 0 leaves
                    ' both options as they were and blanks the text.
                    If TempSolid.VoVs > 0.0# Then
                        OPT_TermVelParam_Xi.Checked = True
                        TXT_SolidTermVelParam.Text = ToSTR(TempSolid.VoVs)
                    ElseIf TempSolid.VoVs < 0.0# Then
                        OPT_TermVelParam_K.Checked = True
                        TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(TempSolid.VoVs))
                    Else
                        TXT_SolidTermVelParam.Text = ""
                    End If

                    ' The text is cleared first, so only the last branch, a plain user exponent,
                    ' shows a number. The first test must stay ahead of the -0.5 test, because
                    ' values below the special flag would also pass that test. Those values select
                    ' User with an empty field, values from there up to -0.5 select Calculated,
                    ' and anything else, such as 2.5, selects User and shows 2.5.
                    TXT_SolidM.Text = ""
                    If TempSolid.MExponent < GetSpecialOutputFlags(0, True) Then
                        OPT_SolidMCalc_User.Checked = True
                    ElseIf TempSolid.MExponent < -0.5 Then
                        OPT_SolidMCalc_Calculated.Checked = True
                    Else
                        OPT_SolidMCalc_User.Checked = True
                        TXT_SolidM.Text = ToSTR(TempSolid.MExponent)
                    End If

                    ' When the flag is 1, the solid's raw data is passed to
                    ' mvarLocalSlurryMRawData through CopyMeFrom. Otherwise only the local flag is
                    ' reset to 0, and the local raw data object is not touched here.
                    If TempSolid.MRawDataUsed = 1 Then
                        LocalSlurryMRawDataUsed = 1
                        mvarLocalSlurryMRawData.CopyMeFrom(TempSolid.MRawData)
                    Else
                        'Clear local M raw data
                        'and add other property defs here
                        LocalSlurryMRawDataUsed = 0
                    End If

                    'Clear variable
                    TempSolid = Nothing

                    ' The WASP settings are loaded only while the WASP model is selected in
                    ' CMB_SlurryModel, so the model must already be set before this method runs.
                    If Me.CMB_SlurryModel.SelectedValue = viscModelConsts.viscWASPMethod Then
                        'setup WASP button
                        CMB_WaspSedimentationModel.SelectedIndex = CMB_WaspSedimentationModel.AFTListGetIndex(.SedimentationVelocityModel)
                        CMB_WaspGradientMethod.SelectedIndex = CMB_WaspGradientMethod.AFTListGetIndex(.GradientCalcModel)
                        If .ApplyApparentViscosity Then
                            FRM_WaspApparentSlurry.AFTChecked = True
                            ' An ApparentViscosityModel of -1 means the user's constant apparent
                            ' viscosity is used instead of a model. Any other value is looked up
                            ' in the model combo.
                            If .ApparentViscosityModel <> -1 Then
                                OPT_WaspApparentSlurry_ApplyViscModel.Checked = True
                                CMB_WaspApparentSlurry_Model.SelectedIndex = CMB_WaspApparentSlurry_Model.AFTListGetIndex(.ApparentViscosityModel)
                            Else
                                OPT_WaspApparentSlurry_UserSpecifiedVisc.Checked = True
                                TXT_WaspApparentSlurry_ConstantVisc.Text = .ConstantApparentViscosity.ToString()
                                SolidUnitsOK = Change_ComboBox_ListIndex(CMB_WaspApparentSlurry_ConstantViscUnits, .ConstantApparentViscosityUnits, False, False, False)
                            End If
                            If .ApplyHanksFriction Then
                                CHK_Wasp_UseHanks.Checked = True
                                TXT_WaspHanks_YieldStress.Text = .ApparentYieldStress.ToString()
                                SolidUnitsOK = Change_ComboBox_ListIndex(CMB_WaspHanks_YieldStress_Units, .ApparentYieldStressUnits, False, False, False)
                            Else
                                CHK_Wasp_UseHanks.Checked = False
                            End If
                        Else
                            FRM_WaspApparentSlurry.AFTChecked = False
                        End If
                    End If

                    Dim ConcTypeIndex As Integer

                    ConcTypeIndex = CMB_SlurryConcType.AFTListGetIndex(.SolidConcentrationType)
                    If ConcTypeIndex > -1 Then CMB_SlurryConcType.SelectedIndex = ConcTypeIndex
                    If .SolidConcentration > 0.0# Then TXT_SolidAmount.Text = ToSTR(.SolidConcentration)
                    If (.SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio) Then
                        CMB_SolidConcentrationUnits.BindStart()
                        CMB_SolidConcentrationUnits.BindEnd()
                    Else
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidConcentrationUnits, .SolidConcentrationUnits, False, False, False)
                    End If
                    ' The Jalbelia check at the top turns a user source into None, so this branch
                    ' never runs in Jalbelia mode. That is why only FormDisplayMode is tested
                    ' here.
                    If .OverrideViscosity Then
                        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                            CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked
                            SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, .NewViscosityUnits, False, False, False)
                            TXT_SlurryViscosity.Text = ToSTR(.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosity, True, False, False)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosity)
                        Else
                            CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Checked
                            SolidUnitsOK = Change_ComboBox_ListIndex(CMB_ViscosityUnits, .NewViscosityUnits, False, False, False)
                            TXT_SlurryViscosityAdv.Text = ToSTR(.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosityAdv, True, False, False)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
                        End If

                    End If

                    ' The stored VsmValue encodes the method. For example, 3.2 with known units
                    ' selects index 2 and shows 3.2, -2 passes the -1.5 test and selects index 1,
                    ' and -1 or 0 fall through to index 0.
                    If (.VsmValue > 0.0# And UnitsExist(.VsmUnits)) Then
                        CMB_VSMCalcMethod.SelectedIndex = 2
                        ' Option Strict Off allows the Single to be assigned to Text without an
                        ' explicit conversion. It also allows SelectedValue, an Object, to be
                        ' compared with the model constants elsewhere in this method.
                        TXT_VsmValue.Text = .VsmValue
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_VsmUnits, .VsmUnits, False, False, False)
                    ElseIf .VsmValue < -1.5 Then  '-2=continuity method, -1=wspr10add method
                        CMB_VSMCalcMethod.SelectedIndex = 1
                    Else
                        CMB_VSMCalcMethod.SelectedIndex = 0 '0=auto vsm
                    End If
                    ' Setting SelectedIndex from code does not raise Click, so the handler is
                    ' called directly to update the controls that depend on the VSM method.
                    Call CMB_VSMCalcMethod_Click(Me.CMB_VSMCalcMethod, New EventArgs())

                    If (OPT_SlurryCalcMethod_Minimal.Checked = True And CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) _
                       Or CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel Then
                        If .Mu_s > 0.0# Then
                            TXT_Mus.Text = ToSTR(.Mu_s)
                        Else
                            TXT_Mus.Text = ""
                        End If
                    End If

                    If OPT_SlurryCalcMethod_Minimal.Checked = False And CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift Then
                        If .BedCb > 0.0# Then
                            TXT_BedCb.Text = ToSTR(.BedCb)
                            SolidUnitsOK = Change_ComboBox_ListIndex(CMB_BedCbUnits, .BedCbUnits, False, False, False)
                        Else
                            TXT_BedCb.Text = ""
                        End If
                    End If

                    ' A MeshType of -1 means there is no mesh data. In that case the check box is
                    ' only unchecked, and its handler is not called as it is in the Database case.
                    If .FluidSolid.MeshType <> -1 Then
                        CHK_UseMeshData.Checked = True
                        CMB_SizeMeshType.SelectedIndex = CMB_SizeMeshType.AFTListGetIndex(.FluidSolid.MeshType)
                        SetupMeshSizeGrid(True)
                        ' Grid rows run from 1 to NumMeshPoints, with size in column 1 and percent
                        ' in column 2. A row whose percent is negative is skipped and keeps
                        ' whatever SetupMeshSizeGrid left in it.
                        For RowIndexInteger As Integer = 1 To .FluidSolid.NumMeshPoints
                            If .FluidSolid.MeshPct(RowIndexInteger) >= 0.0# Then
                                GRD_MeshData.TextMatrix(RowIndexInteger, 1) = CStr(.FluidSolid.MeshSize(RowIndexInteger))
                                GRD_MeshData.TextMatrix(RowIndexInteger, 2) = CStr(.FluidSolid.MeshPct(RowIndexInteger))
                            End If
                        Next RowIndexInteger
                    Else
                        CHK_UseMeshData.Checked = False
                    End If

                Case solidsourceEnum.solidsourceDatabase
                    'Solids data used from the database
                    Dim TempSolid = .FluidSolid

                    ' From here on the Database case keeps filling from the same solid, even if
                    ' the name lookup below fails and the User option is checked instead.
                    OPT_SolidSource_Database.Checked = True

                    ' The solid name goes through AddFluidComma before matching, so the combo is
                    ' searched with that form of the name, and the message quotes the same form.
                    SolidNameStr = AddFluidComma(TempSolid.SolidName, True)
                    SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidName, SolidNameStr, False, False, False)
                    If SolidUnitsOK = False Then
                        MsgBox("The solids data '" & SolidNameStr & "' was not found in the library.", MsgBoxStyle.Exclamation, AFTAppName)
                        OPT_SolidSource_User.Checked = True
                    End If

                    ' With the override flag set, the stored override value and its own units are
                    ' shown, and the box is made editable. Without it, the library density at
                    ' TemperatureDegC is shown in the library units.
                    If TempSolid.OverrideDensityFlag Then
                        CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Checked
                        TXT_SolidDensity.Text = ToSTR(TempSolid.OverrideDensityValue)
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidDensityUnits, TempSolid.OverrideDensityUnits, False, False, False)
                        EnableTextBox(TXT_SolidDensity, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidDensity)
                        CMB_SolidDensityUnits.Enabled = True
                    Else
                        CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
                        TXT_SolidDensity.Text = ToSTR(TempSolid.GetDensityValue(TemperatureDegC))
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidDensityUnits, TempSolid.DensityUnits, False, False, False)
                    End If

                    ' The d50 text is filled the same way in both branches. The override flag only
                    ' changes the check state, which unit field is used (OverrideD50Units or
                    ' d50d85Units) and whether the field is made editable.
                    If TempSolid.OverrideD50 Then
                        CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Checked
                        If TempSolid.d50 > 0.0# Then TXT_SolidD50.Text = ToSTR(TempSolid.d50)
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidD50Units, TempSolid.OverrideD50Units, False, False, False)
                        EnableTextBox(TXT_SolidD50, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidD50)
                        CMB_SolidD50Units.Enabled = True
                    Else
                        CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Unchecked
                        If TempSolid.d50 > 0.0# Then TXT_SolidD50.Text = ToSTR(TempSolid.d50)
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidD50Units, TempSolid.d50d85Units, False, False, False)
                    End If

                    If TempSolid.OverrideD85 Then
                        CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Checked
                        If TempSolid.d85 > 0.0# Then TXT_SolidD85.Text = ToSTR(TempSolid.d85)
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidD85Units, TempSolid.OverrideD85Units, False, False, False)
                    Else
                        CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Unchecked
                        If TempSolid.d85 > 0.0# Then TXT_SolidD85.Text = ToSTR(TempSolid.d85)
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidD85Units, TempSolid.d50d85Units, False, False, False)
                    End If

                    ' As with d50 and d85, d100 shows the same value either way, and only the unit
                    ' source and the check state follow the override flag.
                    If TempSolid.OverrideD100 Then
                        CHK_SolidD100Override.Checked = True
                        If TempSolid.d100 > 0.0# Then TXT_SolidD100.Text = ToSTR(TempSolid.d100)
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidD100Units, TempSolid.OverrideD100Units, False, False, False)
                    Else
                        CHK_SolidD100Override.Checked = False
                        If TempSolid.d100 > 0.0# Then TXT_SolidD100.Text = ToSTR(TempSolid.d100)
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidD100Units, TempSolid.d100Units, False, False, False)
                    End If

                    Select Case TempSolid.MeshType
                        Case -1 'No mesh data available
                            CHK_UseMeshData.CheckState = System.Windows.Forms.CheckState.Unchecked
                            ' Unchecking from code raises CheckedChanged only if the box was
                            ' checked, so the handler is called directly so that the dependent
                            ' controls are always updated.
                            Call CHK_UseMeshData_CheckedChanged(Me.CHK_UseMeshData, New EventArgs())
                        Case Else
                            CHK_UseMeshData.Checked = True
                            CMB_SizeMeshType.SelectedIndex = CMB_SizeMeshType.AFTListGetIndex(TempSolid.MeshType)
                            SetupMeshSizeGrid(True)
                            For RowIndexInteger As Integer = 1 To TempSolid.NumMeshPoints
                                If TempSolid.MeshPct(RowIndexInteger) >= 0.0# Then
                                    GRD_MeshData.TextMatrix(RowIndexInteger, 1) = CStr(TempSolid.MeshSize(RowIndexInteger))
                                    GRD_MeshData.TextMatrix(RowIndexInteger, 2) = CStr(TempSolid.MeshPct(RowIndexInteger))
                                End If
                            Next RowIndexInteger
                            ' For mesh types 0 and 1, d50, d85 and d100 are updated from the grid.
                            ' They are called only after every grid row has been written.
                            If TempSolid.MeshType = 0 Or TempSolid.MeshType = 1 Then
                                UpdateD50FromGrid()
                                UpdateD85FromGrid()
                                UpdateD100FromGrid()
                            End If
                    End Select

                    If TempSolid.OverrideBulkModulusFlag Then
                        CHK_SolidBulkModulusOverride.CheckState = System.Windows.Forms.CheckState.Checked
                        TXT_SolidBulkModulus.Text = ToSTR(TempSolid.OverrideBulkModulusValue)
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, TempSolid.OverrideBulkModulusUnits, False, False, False)
                        EnableTextBox(TXT_SolidBulkModulus, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
                        CMB_SolidBulkModulusUnits.Enabled = True
                    Else
                        CHK_SolidBulkModulusOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
                        TXT_SolidBulkModulus.Text = ToSTR(TempSolid.GetBulkModulusValue(TemperatureDegC))
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, TempSolid.BulkModulusUnits, False, False, False)
                    End If

                    ' When the override is set, both option buttons are enabled and cleared before
                    ' one is chosen. Here a VoVs of 0 or less selects K, so 0 shows K with Abs(0),
                    ' unlike the User case, which blanks the field.
                    If TempSolid.OverrideVoVs Then
                        OPT_TermVelParam_K.Checked = False
                        OPT_TermVelParam_K.Enabled = True
                        OPT_TermVelParam_Xi.Checked = False
                        OPT_TermVelParam_Xi.Enabled = True
                        CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Checked
                        If TempSolid.VoVs > 0.0# Then
                            OPT_TermVelParam_Xi.Checked = True
                        Else
                            OPT_TermVelParam_K.Checked = True
                        End If
                        TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(TempSolid.VoVs))
                        EnableTextBox(TXT_SolidTermVelParam, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidTermVelParam)
                    Else
                        CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
                        If TempSolid.VoVs > 0.0# Then
                            OPT_TermVelParam_Xi.Checked = True
                        Else
                            OPT_TermVelParam_K.Checked = True
                        End If
                        TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(TempSolid.VoVs))
                    End If

                    TXT_SolidM.Text = ""
                    ' The exponent is classified with the same three tests as in the User case.
                    ' The override flag only decides the check state and whether both options are
                    ' cleared and enabled first.
                    If TempSolid.OverrideMExponent Then
                        OPT_SolidMCalc_User.Checked = False
                        OPT_SolidMCalc_User.Enabled = True
                        OPT_SolidMCalc_Calculated.Checked = False
                        OPT_SolidMCalc_Calculated.Enabled = True
                        CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Checked
                        If TempSolid.MExponent < GetSpecialOutputFlags(0, True) Then
                            OPT_SolidMCalc_User.Checked = True
                        ElseIf TempSolid.MExponent < -0.5 Then
                            OPT_SolidMCalc_Calculated.Checked = True
                        Else
                            OPT_SolidMCalc_User.Checked = True
                            TXT_SolidM.Text = ToSTR(TempSolid.MExponent)
                        End If
                    Else
                        CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
                        If TempSolid.MExponent < GetSpecialOutputFlags(0, True) Then
                            OPT_SolidMCalc_User.Checked = True
                        ElseIf TempSolid.MExponent < -0.5 Then
                            OPT_SolidMCalc_Calculated.Checked = True
                        Else
                            OPT_SolidMCalc_User.Checked = True
                            TXT_SolidM.Text = ToSTR(TempSolid.MExponent)
                        End If
                    End If

                    If TempSolid.MRawDataUsed = 1 Then
                        LocalSlurryMRawDataUsed = 1
                        mvarLocalSlurryMRawData.CopyMeFrom(TempSolid.MRawData)
                    Else
                        'Clear local M raw data
                        'and add other property defs here
                        LocalSlurryMRawDataUsed = 0
                    End If

                    'Clear variable
                    TempSolid = Nothing

                    ' Unlike the User case, this test also routes Jalbelia mode to the simple
                    ' viscosity controls, whatever FormDisplayMode is.
                    If .OverrideViscosity Then
                        ' A None source becomes Database in Jalbelia mode, so this branch does run
                        ' in that mode and then uses the simple viscosity controls.
                        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry _
                        Or SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                            CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked
                            SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, .NewViscosityUnits, False, False, False)
                            TXT_SlurryViscosity.Text = ToSTR(.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosity, True, False, False)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosity)
                        Else
                            CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Checked
                            SolidUnitsOK = Change_ComboBox_ListIndex(CMB_ViscosityUnits, .NewViscosityUnits, False, False, False)
                            TXT_SlurryViscosityAdv.Text = ToSTR(.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosityAdv, True, False, False)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
                        End If
                    End If

                    If Me.CMB_SlurryModel.SelectedValue = viscModelConsts.viscWASPMethod Then
                        'setup WASP button
                        CMB_WaspSedimentationModel.SelectedIndex = CMB_WaspSedimentationModel.AFTListGetIndex(.SedimentationVelocityModel)
                        CMB_WaspGradientMethod.SelectedIndex = CMB_WaspGradientMethod.AFTListGetIndex(.GradientCalcModel)
                        If .ApplyApparentViscosity Then
                            FRM_WaspApparentSlurry.AFTChecked = True
                            If .ApparentViscosityModel <> -1 Then
                                OPT_WaspApparentSlurry_ApplyViscModel.Checked = True
                                CMB_WaspApparentSlurry_Model.SelectedIndex = CMB_WaspApparentSlurry_Model.AFTListGetIndex(.ApparentViscosityModel)
                            Else
                                OPT_WaspApparentSlurry_UserSpecifiedVisc.Checked = True
                                TXT_WaspApparentSlurry_ConstantVisc.Text = .ConstantApparentViscosity.ToString()
                                SolidUnitsOK = Change_ComboBox_ListIndex(CMB_WaspApparentSlurry_ConstantViscUnits, .ConstantApparentViscosityUnits, False, False, False)
                            End If
                            If .ApplyHanksFriction Then
                                CHK_Wasp_UseHanks.Checked = True
                                TXT_WaspHanks_YieldStress.Text = .ApparentYieldStress.ToString()
                                SolidUnitsOK = Change_ComboBox_ListIndex(CMB_WaspHanks_YieldStress_Units, .ApparentYieldStressUnits, False, False, False)
                            Else
                                CHK_Wasp_UseHanks.Checked = False
                            End If
                        Else
                            FRM_WaspApparentSlurry.AFTChecked = False
                        End If
                    End If

                    Dim ConcTypeIndex As Integer

                    ConcTypeIndex = CMB_SlurryConcType.AFTListGetIndex(.SolidConcentrationType)
                    If ConcTypeIndex > -1 Then CMB_SlurryConcType.SelectedIndex = ConcTypeIndex
                    If .SolidConcentration > 0.0# Then TXT_SolidAmount.Text = ToSTR(.SolidConcentration)
                    If (.SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio) Then
                        CMB_SolidConcentrationUnits.BindStart()
                        CMB_SolidConcentrationUnits.BindEnd()
                    Else
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_SolidConcentrationUnits, .SolidConcentrationUnits, False, False, False)
                    End If

                    ' The same VSM encoding applies here. An auto value of 0 gets index 0
                    ' directly, and the Click handler is then called for the same reason as in the
                    ' User case.
                    If (.VsmValue > 0.0# And UnitsExist(.VsmUnits)) Then
                        CMB_VSMCalcMethod.SelectedIndex = 2
                        TXT_VsmValue.Text = .VsmValue
                        SolidUnitsOK = Change_ComboBox_ListIndex(CMB_VsmUnits, .VsmUnits, False, False, False)
                    ElseIf .VsmValue < -1.5 Then  '-2=continuity method, -1=wspr10add method
                        CMB_VSMCalcMethod.SelectedIndex = 1
                    Else
                        CMB_VSMCalcMethod.SelectedIndex = 0
                    End If
                    Call CMB_VSMCalcMethod_Click(Me.CMB_VSMCalcMethod, New EventArgs())

                    ' In the Database case, Mu_s is shown whenever Minimal is checked, for any
                    ' model, as well as for the four-component model.
                    If (OPT_SlurryCalcMethod_Minimal.Checked = True Or Me.CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel) Then
                        If .Mu_s > 0.0# Then
                            TXT_Mus.Text = ToSTR(.Mu_s)
                        Else
                            TXT_Mus.Text = ""
                        End If
                    End If

                    ' BedCb is shown for every model other than four-component when Minimal is
                    ' unchecked. That includes WASP, not just Wilson-Addie-Clift.
                    If OPT_SlurryCalcMethod_Minimal.Checked = False And Not (Me.CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel) Then
                        If .BedCb > 0.0# Then
                            TXT_BedCb.Text = ToSTR(.BedCb)
                            SolidUnitsOK = Change_ComboBox_ListIndex(CMB_BedCbUnits, .BedCbUnits, False, False, False)
                        Else
                            TXT_BedCb.Text = ""
                        End If
                    End If

            End Select
        End With

        'Update highlighting for this group 
        'and related groups
        Call ToggleHighlightTwice()

    End Sub
End Class
