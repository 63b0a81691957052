' Loads the solid and slurry settings of CurrentFluidObj into the solids part of this liquid user
' control. It first settles which solid source applies, clears FRM_SolidProps, then fills option
' buttons, text boxes, unit combos and the mesh grid for one of three cases: no solids,
' user-entered solids, or solids picked from the library. The code reads controls that must
' already hold their values, namely OPT_SlurryCalcMethod_Minimal, CMB_SlurryModel and
' FormDisplayMode, because they decide which viscosity, Mu_s and BedCb fields are filled. It also
' writes the form-level raw M data state, LocalSlurryMRawDataUsed and mvarLocalSlurryMRawData, and
' finishes with ToggleHighlightTwice. Option Strict Off lets the Object returned by SelectedValue
' be compared with model constants and lets a Single be assigned to a Text property.
Option Compare Text
Option Strict Off
Option Explicit On

Imports CodeBase.CommonControls
Imports CodeBase.CommonStrings

Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Copies CurrentFluidObj into the form controls without changing the fluid, apart from
    ''' possibly resetting FluidSolidSource. TemperatureDegC is only handed to GetDensityValue and
    ''' GetBulkModulusValue, and this method never assigns it itself.
    ''' </summary>
    Private Sub LoadSolidInfo(ByRef TemperatureDegC As Single)

        ' Holds a reference to .FluidSolid in the user and database cases. It is set to Nothing
        ' once its fields have been copied.
        Dim TempSolid As Solid
        ' Holds the library name after AddFluidComma has been applied. The same string is used
        ' both for the combo lookup and for the not-found message.
        Dim SolidsName As String

        ' Mesh point index, running from 1. It also serves as the grid row, so row 0 of
        ' GRD_MeshData is never written here.
        Dim TempMesh As Integer


        ' Holds the computed density or bulk modulus so that a zero or negative result can be
        ' skipped instead of displayed.
        Dim TempSingle As Single

        ' Result of the concentration-type list lookup. A value of -1 or less means the stored
        ' type is not in the combo.
        Dim ii As Integer

        With CurrentFluidObj

            'Determine how the slurry model data should be brought in
            If .NumSolidsAdded = 0 Then
                ' The zero-solids test comes first, so it wins over any stored source. For
                ' example, NumSolidsAdded = 0 with a stored database source still ends in case #1
                ' with no solids shown.
                .FluidSolidSource = solidsourceEnum.solidsourceNone
            ElseIf SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And .FluidSolidSource = solidsourceEnum.solidsourceNone Then
                ' In Jalbelia mode a source of none is switched to the database. Any other stored
                ' source is kept.
                .FluidSolidSource = solidsourceEnum.solidsourceDatabase
            Else
                'Do nothing - keep the existing setting

            End If

            ' Clearing runs before any value is written. A field that a branch below skips, such
            ' as a non-positive concentration, therefore stays as ClearOptions left it.
            ClearOptions(FRM_SolidProps)

            ' Only three sources are handled. Any other FluidSolidSource value matches no Case, so
            ' the controls stay cleared and only ToggleHighlightTwice runs.
            Select Case .FluidSolidSource

                Case solidsourceEnum.solidsourceNone
                    ' ********* CASE #1 - solid properties have not been defined *********
                    OPT_SolidSource_NoSolids.Checked = True
                    ' With no solids, the Vsm method is always reset to the first entry. The other
                    ' cases choose the entry from VsmValue instead.
                    CMB_VSMCalcMethod.SelectedIndex = 0

                    ' The concentration type is restored in every case. If the stored type is not
                    ' in the list, the combo keeps its current selection.
                    ii = CMB_SlurryConcType.AFTListGetIndex(.SolidConcentrationType)
                    If ii > -1 Then CMB_SlurryConcType.SelectedIndex = ii
                    ' Zero or negative concentrations are not written, which leaves the box empty
                    ' rather than showing 0.
                    If (.SolidConcentration > 0.0!) Then TXT_SolidAmount.Text = ToSTR(.SolidConcentration)
                    ' For the solids-ratio type, the units combo is rebound and no stored unit is
                    ' selected. Every other type selects .SolidConcentrationUnits.
                    If (.SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio) Then
                        CMB_SolidConcentrationUnits.BindStart()
                        CMB_SolidConcentrationUnits.BindEnd()
                    Else
                        Call Change_ComboBox_ListIndex(CMB_SolidConcentrationUnits, .SolidConcentrationUnits, False, False, False)
                    End If

                    ' Mu_s is shown for Wilson-Addie-Clift under the minimal method, or for the
                    ' four-component model under any method. VB evaluates And before Or and does
                    ' not short-circuit, so every operand is read.
                    If (OPT_SlurryCalcMethod_Minimal.Checked And CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Or CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel Then
                        ' A non-positive Mu_s is shown as an empty box instead of its number.
                        If (.Mu_s > 0.0!) Then
                            TXT_Mus.Text = ToSTR(.Mu_s)
                        Else
                            TXT_Mus.Text = ""
                        End If
                    End If

                    ' BedCb is filled only for Wilson-Addie-Clift when the minimal method is off.
                    ' For example, minimal plus Wilson-Addie-Clift fills Mu_s only, while
                    ' non-minimal plus Wilson-Addie-Clift fills BedCb only.
                    If Not OPT_SlurryCalcMethod_Minimal.Checked And CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift Then
                        'Beta - Added as a Wilson & Addie & Clift override parameter 12/18/2009
                        If (.BedCb > 0.0!) Then
                            TXT_BedCb.Text = ToSTR(.BedCb)
                            ' Units are set only when BedCb is positive. Otherwise TXT_BedCb is
                            ' blanked and CMB_BedCbUnits keeps its earlier selection.
                            Call Change_ComboBox_ListIndex(CMB_BedCbUnits, .BedCbUnits, False, False, False)
                        Else
                            TXT_BedCb.Text = ""
                        End If
                    End If

                ' User-supplied solids are shown as stored, with no override check boxes involved.
                Case solidsourceEnum.solidsourceUser
                    ' ********* CASE #2 - user has supplied solid properties *********
                    TempSolid = .FluidSolid
                    OPT_SolidSource_User.Checked = True

                    'Density
                    TempSingle = TempSolid.GetDensityValue(TemperatureDegC)
                    ' The density is taken at the given temperature and shown only if positive.
                    ' Its units are selected even when the value is skipped.
                    If (TempSingle > 0.0!) Then TXT_SolidDensity.Text = ToSTR(TempSingle)
                    Call Change_ComboBox_ListIndex(CMB_SolidDensityUnits, TempSolid.DensityUnits, False, False, False)

                    'D50, D85, D100
                    If (TempSolid.d50 > 0.0!) Then TXT_SolidD50.Text = ToSTR(TempSolid.d50)
                    If (TempSolid.d85 > 0.0!) Then TXT_SolidD85.Text = ToSTR(TempSolid.d85)
                    If (TempSolid.d100 > 0.0!) Then TXT_SolidD100.Text = ToSTR(TempSolid.d100)
                    ' D50 and D85 share the single d50d85Units value, while D100 has its own
                    ' d100Units.
                    Call Change_ComboBox_ListIndex(CMB_SolidD50Units, TempSolid.d50d85Units, False, False, False)
                    Call Change_ComboBox_ListIndex(CMB_SolidD85Units, TempSolid.d50d85Units, False, False, False)
                    Call Change_ComboBox_ListIndex(CMB_SolidD100Units, TempSolid.d100Units, False, False, False)

                    'Bulk modulus
                    TempSingle = TempSolid.GetBulkModulusValue(TemperatureDegC)
                    ' The bulk modulus follows the density pattern: evaluated at TemperatureDegC,
                    ' shown only if positive, units always selected.
                    If (TempSingle > 0.0!) Then TXT_SolidBulkModulus.Text = ToSTR(TempSingle)
                    Call Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, TempSolid.BulkModulusUnits, False, False, False)

                    'Term Vel Param (K or Xi)
                    If (TempSolid.VoVs > 0.0!) Then
                        ' The sign of VoVs picks the parameter. A positive value selects Xi and
                        ' shows the value, while a negative value selects K and shows its
                        ' magnitude.
                        OPT_TermVelParam_Xi.Checked = True
                        TXT_SolidTermVelParam.Text = ToSTR(TempSolid.VoVs)
                    ElseIf (TempSolid.VoVs < 0.0) Then
                        OPT_TermVelParam_K.Checked = True
                        ' For example, VoVs = -3 checks the K option and displays 3.
                        TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(TempSolid.VoVs))
                    Else
                        ' A VoVs of exactly zero checks neither option and leaves the text empty.
                        TXT_SolidTermVelParam.Text = ""
                    End If

                    'M
                    TXT_SolidM.Text = ""
                    ' The M exponent is tested against two thresholds in order: below
                    ' GetSpecialOutputFlags(0, True) gives the user option with an empty box, and
                    ' otherwise below -0.5 gives the calculated option. Only a value passing
                    ' neither test is displayed as a user number.
                    If (TempSolid.MExponent < GetSpecialOutputFlags(0, True)) Then
                        OPT_SolidMCalc_User.Checked = True
                    ElseIf (TempSolid.MExponent < -0.5) Then
                        OPT_SolidMCalc_Calculated.Checked = True
                    Else
                        OPT_SolidMCalc_User.Checked = True
                        TXT_SolidM.Text = ToSTR(TempSolid.MExponent)
                    End If

                    'M - List box
                    If (TempSolid.MRawDataUsed = 1) Then    'CHeck for this before doing anything
                        ' Raw M data is copied into the form's own object only when the flag is
                        ' exactly 1. Any other flag value resets LocalSlurryMRawDataUsed to 0 but
                        ' leaves mvarLocalSlurryMRawData as it was.
                        LocalSlurryMRawDataUsed = 1
                        mvarLocalSlurryMRawData.CopyMeFrom(TempSolid.MRawData)
                    Else
                        LocalSlurryMRawDataUsed = 0
                    End If

                    ' Later mesh code in this case reads .FluidSolid through the outer With
                    ' instead of this variable, so releasing it here does not affect that code.
                    TempSolid = Nothing


                    'Solids concentration
                    ii = CMB_SlurryConcType.AFTListGetIndex(.SolidConcentrationType)
                    If ii > -1 Then CMB_SlurryConcType.SelectedIndex = ii
                    If (.SolidConcentration > 0.0!) Then TXT_SolidAmount.Text = ToSTR(.SolidConcentration)
                    If (.SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio) Then
                        CMB_SolidConcentrationUnits.BindStart()
                        CMB_SolidConcentrationUnits.BindEnd()
                    Else
                        Call Change_ComboBox_ListIndex(CMB_SolidConcentrationUnits, .SolidConcentrationUnits, False, False, False)
                    End If

                    'Slurry viscosity override
                    If .OverrideViscosity Then
                        ' The simple slurry display uses the simple viscosity controls, and every
                        ' other display mode uses the advanced ones. Either way the box is made
                        ' editable after its value is written.
                        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                            CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked
                            Call Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, .NewViscosityUnits, False, False, False)
                            TXT_SlurryViscosity.Text = ToSTR(.NewViscosity)
                            Call EnableTextBox(TXT_SlurryViscosity, True, False, False)
                            Call ChangeTextBoxEditing(True, TXT_SlurryViscosity)
                        Else
                            CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Checked
                            Call Change_ComboBox_ListIndex(CMB_ViscosityUnits, .NewViscosityUnits, False, False, False)
                            TXT_SlurryViscosityAdv.Text = ToSTR(.NewViscosity)
                            Call EnableTextBox(TXT_SlurryViscosityAdv, True, False, False)
                            Call ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
                        End If
                    End If

                    'Vsm
                    If .VsmValue > 0.0! And UnitsExist(.VsmUnits) Then
                        ' Vsm is chosen in order. A positive value with known units selects entry
                        ' 2 and shows the value; otherwise a value below -1.5 selects entry 1;
                        ' anything else selects entry 0.
                        CMB_VSMCalcMethod.SelectedIndex = 2
                        ' This value is converted to text implicitly under Option Strict Off, not
                        ' through ToSTR like the other fields.
                        TXT_VsmValue.Text = .VsmValue
                        Call Change_ComboBox_ListIndex(CMB_VsmUnits, .VsmUnits, False, False, False)
                    ' For example, -2 selects entry 1, while -1, or 5 with unknown units, falls
                    ' through to entry 0.
                    ElseIf .VsmValue < -1.5 Then
                        CMB_VSMCalcMethod.SelectedIndex = 1
                    Else
                        CMB_VSMCalcMethod.SelectedIndex = 0
                    End If
                    ' Setting SelectedIndex in code does not raise a Click event. The handler is
                    ' therefore called directly so its logic runs for the chosen method.
                    Call CMB_VSMCalcMethod_Click(CMB_VSMCalcMethod, New System.EventArgs())

                    'Bed (Beta) Cb - Added with Wilson & Addie & Clift model calculation override - 12/18/2009
                    If (OPT_SlurryCalcMethod_Minimal.Checked And CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Or CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel Then
                        If (.Mu_s > 0.0!) Then
                            TXT_Mus.Text = ToSTR(.Mu_s)
                        Else
                            TXT_Mus.Text = ""
                        End If
                    End If
                    If Not OPT_SlurryCalcMethod_Minimal.Checked And CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift Then
                        'Beta - Added as a Wilson & Addie & Clift override parameter 12/18/2009
                        If (.BedCb > 0.0!) Then
                            TXT_BedCb.Text = ToSTR(.BedCb)
                            Call Change_ComboBox_ListIndex(CMB_BedCbUnits, .BedCbUnits, False, False, False)
                        Else
                            TXT_BedCb.Text = ""
                        End If
                    End If

                    'Show mesh data
                    If (.FluidSolid.MeshType <> -1) Then
                        CHK_UseMeshData.Checked = True
                        CMB_SizeMeshType.SelectedIndex = CMB_SizeMeshType.AFTListGetIndex(.FluidSolid.MeshType)
                        ' The grid is set up before any cells are written, so the TextMatrix rows
                        ' below exist.
                        SetupMeshSizeGrid(True)
                        ' Column 1 receives the mesh size and column 2 the percent for each point.
                        ' Points with a negative percent leave their row blank.
                        For TempMesh = 1 To .FluidSolid.NumMeshPoints
                            If .FluidSolid.MeshPct(TempMesh) >= 0.0! Then
                                GRD_MeshData.TextMatrix(TempMesh, 1) = .FluidSolid.MeshSize(TempMesh)
                                GRD_MeshData.TextMatrix(TempMesh, 2) = .FluidSolid.MeshPct(TempMesh)
                            End If
                        Next TempMesh
                    Else
                        CHK_UseMeshData.Checked = False
                    End If


                ' Library solids are shown with an override check box per property. A checked box
                ' means the stored override value and units are shown and made editable instead of
                ' the library value.
                Case solidsourceEnum.solidsourceDatabase
                    ' ********* CASE #3 - user selected data from the database *********
                    TempSolid = .FluidSolid
                    OPT_SolidSource_Database.Checked = True

                    SolidsName = AddFluidComma(TempSolid.SolidName, True)
                    ' If the name is not in the library list, a warning is shown and the source
                    ' option flips to user. The rest of this case still loads the library fields
                    ' below.
                    If Not Change_ComboBox_ListIndex(CMB_SolidName, SolidsName, False, False, False) Then
                        MsgBox("The solids data '" & SolidsName & "' was not found in the library.", MsgBoxStyle.Exclamation, RENVEVIAAppName)
                        OPT_SolidSource_User.Checked = True
                    End If

                    'Density options
                    If (TempSolid.OverrideDensityFlag) Then
                        CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Checked
                        TXT_SolidDensity.Text = ToSTR(TempSolid.OverrideDensityValue)
                        Change_ComboBox_ListIndex(CMB_SolidDensityUnits, TempSolid.OverrideDensityUnits, False, False, False)
                        EnableTextBox(TXT_SolidDensity, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidDensity)
                        CMB_SolidDensityUnits.Enabled = True
                    Else
                        CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
                        TXT_SolidDensity.Text = ToSTR(TempSolid.GetDensityValue(TemperatureDegC))
                        Change_ComboBox_ListIndex(CMB_SolidDensityUnits, TempSolid.DensityUnits, False, False, False)
                    End If

                    'd50
                    If (TempSolid.OverrideD50) Then
                        CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Checked
                        If (TempSolid.d50 > 0.0!) Then TXT_SolidD50.Text = ToSTR(TempSolid.d50)
                        Call Change_ComboBox_ListIndex(CMB_SolidD50Units, TempSolid.OverrideD50Units, False, False, False)
                        EnableTextBox(TXT_SolidD50, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidD50)
                        CMB_SolidD50Units.Enabled = True
                    Else
                        CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Unchecked
                        If (TempSolid.d50 > 0.0!) Then TXT_SolidD50.Text = ToSTR(TempSolid.d50)
                        Call Change_ComboBox_ListIndex(CMB_SolidD50Units, TempSolid.d50d85Units, False, False, False)
                    End If

                    'd85
                    If (TempSolid.OverrideD85) Then
                        CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Checked
                        If (TempSolid.d85 > 0.0!) Then TXT_SolidD85.Text = ToSTR(TempSolid.d85)
                        Call Change_ComboBox_ListIndex(CMB_SolidD85Units, TempSolid.OverrideD85Units, False, False, False)
                    Else
                        CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Unchecked
                        If (TempSolid.d85 > 0.0!) Then TXT_SolidD85.Text = ToSTR(TempSolid.d85)
                        Call Change_ComboBox_ListIndex(CMB_SolidD85Units, TempSolid.d50d85Units, False, False, False)
                    End If

                    'd100
                    If (TempSolid.OverrideD100) Then
                        ' D100 uses the Checked property rather than CheckState, which gives the
                        ' same two states for this box.
                        CHK_SolidD100Override.Checked = True
                        If (TempSolid.d100 > 0.0!) Then TXT_SolidD100.Text = ToSTR(TempSolid.d100)
                        Call Change_ComboBox_ListIndex(CMB_SolidD100Units, TempSolid.OverrideD100Units, False, False, False)
                    Else
                        CHK_SolidD100Override.Checked = False
                        If (TempSolid.d100 > 0.0!) Then TXT_SolidD100.Text = ToSTR(TempSolid.d100)
                        Call Change_ComboBox_ListIndex(CMB_SolidD100Units, TempSolid.d100Units, False, False, False)
                    End If


                    ' The mesh type decides whether the grid is shown and whether the particle
                    ' sizes are recomputed from it.
                    Select Case TempSolid.MeshType

                        Case -1
                            ' Align the use mesh data checkbox with the database mesh data values
                            CHK_UseMeshData.CheckState = System.Windows.Forms.CheckState.Unchecked
                            ' The handler is called directly because setting CheckState raises no
                            ' change event when the box was already unchecked.
                            CHK_UseMeshData_CheckedChanged(CHK_UseMeshData, New System.EventArgs())

                        Case Else
                            CHK_UseMeshData.Checked = True
                            ' The mesh type combo is selected and the grid prepared before the
                            ' points are written, as in the user case.
                            CMB_SizeMeshType.SelectedIndex = CMB_SizeMeshType.AFTListGetIndex(TempSolid.MeshType)
                            SetupMeshSizeGrid(True)
                            With TempSolid
                                For TempMesh = 1 To .NumMeshPoints
                                    If (.MeshPct(TempMesh) >= 0.0!) Then
                                        GRD_MeshData.TextMatrix(TempMesh, 1) = .MeshSize(TempMesh)
                                        GRD_MeshData.TextMatrix(TempMesh, 2) = .MeshPct(TempMesh)
                                    End If
                                Next TempMesh
                            End With

                            ' Update d50, d85 and d100 from the grid data
                            If TempSolid.MeshType = 0 Or TempSolid.MeshType = 1 Then
                                ' For mesh types 0 and 1, D50, D85 and D100 are recomputed from
                                ' the grid, overwriting the text written above. This must stay
                                ' after those fields are filled. Other mesh types keep the stored
                                ' sizes.
                                UpdateD50FromGrid()
                                UpdateD85FromGrid()
                                UpdateD100FromGrid()
                            End If


                    End Select

                    'Bulk modulus
                    If (TempSolid.OverrideBulkModulusFlag) Then
                        ' Bulk modulus follows the density pattern. It shows either the override
                        ' value with its units, made editable, or the library value at
                        ' TemperatureDegC.
                        CHK_SolidBulkModulusOverride.CheckState = System.Windows.Forms.CheckState.Checked
                        TXT_SolidBulkModulus.Text = ToSTR(TempSolid.OverrideBulkModulusValue)
                        Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, TempSolid.OverrideBulkModulusUnits, False, False, False)
                        EnableTextBox(TXT_SolidBulkModulus, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
                        CMB_SolidBulkModulusUnits.Enabled = True
                    Else
                        CHK_SolidBulkModulusOverride.CheckState = System.Windows.Forms.CheckState.Unchecked

                        TXT_SolidBulkModulus.Text = ToSTR(TempSolid.GetBulkModulusValue(TemperatureDegC))
                        Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, TempSolid.BulkModulusUnits, False, False, False)

                    End If

                    'Term vel param (Xi or K)
                    If (TempSolid.OverrideVoVs) Then
                        ' Both options are cleared and enabled before one is checked by sign. Here
                        ' a zero VoVs falls to K, unlike the user case where zero checks neither
                        ' option.
                        OPT_TermVelParam_K.Checked = False
                        OPT_TermVelParam_K.Enabled = True
                        OPT_TermVelParam_Xi.Checked = False
                        OPT_TermVelParam_Xi.Enabled = True
                        CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Checked
                        If (TempSolid.VoVs > 0.0!) Then
                            OPT_TermVelParam_Xi.Checked = True
                        Else
                            OPT_TermVelParam_K.Checked = True
                        End If

                        ' The magnitude is shown whatever the sign. For example, VoVs = -0.4
                        ' selects K and displays ToSTR(0.4).
                        TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(TempSolid.VoVs))
                        EnableTextBox(TXT_SolidTermVelParam, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidTermVelParam)
                    Else
                        ' Without an override, the same sign rule picks Xi or K, but the options
                        ' and text box are not re-enabled.
                        CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
                        If (TempSolid.VoVs > 0.0!) Then
                            OPT_TermVelParam_Xi.Checked = True
                        Else
                            OPT_TermVelParam_K.Checked = True
                        End If
                        TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(TempSolid.VoVs))
                    End If

                    'M exponent
                    TXT_SolidM.Text = ""
                    ' When the M exponent is overridden, both options are cleared and enabled
                    ' first, then chosen with the same threshold tests as the user case.
                    If (TempSolid.OverrideMExponent) Then
                        OPT_SolidMCalc_User.Checked = False
                        OPT_SolidMCalc_User.Enabled = True
                        OPT_SolidMCalc_Calculated.Checked = False
                        OPT_SolidMCalc_Calculated.Enabled = True
                        CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Checked

                        If (TempSolid.MExponent < GetSpecialOutputFlags(0, True)) Then
                            OPT_SolidMCalc_User.Checked = True
                        ElseIf (TempSolid.MExponent < -0.5) Then
                            OPT_SolidMCalc_Calculated.Checked = True
                        Else
                            OPT_SolidMCalc_User.Checked = True
                            TXT_SolidM.Text = ToSTR(TempSolid.MExponent)
                        End If

                    Else
                        ' Without an override, the same thresholds choose the option, and the text
                        ' is filled only when the exponent passes both tests.
                        CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
                        If (TempSolid.MExponent < GetSpecialOutputFlags(0, True)) Then
                            OPT_SolidMCalc_User.Checked = True
                        ElseIf (TempSolid.MExponent < -0.5) Then
                            OPT_SolidMCalc_Calculated.Checked = True
                        Else
                            OPT_SolidMCalc_User.Checked = True
                            TXT_SolidM.Text = ToSTR(TempSolid.MExponent)
                        End If
                    End If

                    'M - List box
                    If (TempSolid.MRawDataUsed = 1) Then    'CHeck for this before doing anything
                        ' The raw M data handling repeats the user case: it copies only when the
                        ' flag is 1, and otherwise just resets the form flag.
                        LocalSlurryMRawDataUsed = 1
                        mvarLocalSlurryMRawData.CopyMeFrom(TempSolid.MRawData)
                    Else
                        LocalSlurryMRawDataUsed = 0
                    End If


                    ' TempSolid is not used after this point. Everything below reads fluid-level
                    ' fields through the outer With.
                    TempSolid = Nothing

                    'Slurry viscosity override
                    If (.OverrideViscosity) Then
                        ' Unlike the user case, Jalbelia mode also uses the simple override
                        ' controls.
                        If (FormDisplayMode = formmodeEnum.formmodeSimpleSlurry) Or (SlurryMode() = slurrymodeEnum.slurrymodeJalbelia) Then
                            CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked
                            Call Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, .NewViscosityUnits, False, False, False)
                            TXT_SlurryViscosity.Text = ToSTR(.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosity, True, False, False)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosity)
                        Else
                            CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Checked
                            Call Change_ComboBox_ListIndex(CMB_ViscosityUnits, .NewViscosityUnits, False, False, False)
                            TXT_SlurryViscosityAdv.Text = ToSTR(.NewViscosity)
                            EnableTextBox(TXT_SlurryViscosityAdv, True, False, False)
                            ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
                        End If

                    End If

                    'Solids concentration
                    ii = CMB_SlurryConcType.AFTListGetIndex(.SolidConcentrationType)
                    ' Concentration handling is the same as in the other two cases, including the
                    ' solids-ratio rebind.
                    If ii > -1 Then CMB_SlurryConcType.SelectedIndex = ii
                    If (.SolidConcentration > 0.0!) Then TXT_SolidAmount.Text = ToSTR(.SolidConcentration)
                    If (.SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio) Then
                        CMB_SolidConcentrationUnits.BindStart()
                        CMB_SolidConcentrationUnits.BindEnd()
                    Else
                        Call Change_ComboBox_ListIndex(CMB_SolidConcentrationUnits, .SolidConcentrationUnits, False, False, False)
                    End If

                    'Vsm
                    If .VsmValue > 0.0! And UnitsExist(.VsmUnits) Then
                        ' The Vsm method follows the same ordered thresholds as the user case,
                        ' with positive values needing known units.
                        CMB_VSMCalcMethod.SelectedIndex = 2
                        TXT_VsmValue.Text = .VsmValue
                        Change_ComboBox_ListIndex(CMB_VsmUnits, .VsmUnits, False, False, False)
                    ElseIf .VsmValue < -1.5 Then
                        CMB_VSMCalcMethod.SelectedIndex = 1
                    Else
                        CMB_VSMCalcMethod.SelectedIndex = 0
                    End If
                    ' The handler runs explicitly again, because a programmatic index change
                    ' raises no Click event.
                    Call CMB_VSMCalcMethod_Click(CMB_VSMCalcMethod, New System.EventArgs())

                    'Bed (Beta) Cb - Added with Wilson & Addie & Clift model calculation override - 12/18/2009
                    If (OPT_SlurryCalcMethod_Minimal.Checked And CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Or CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel Then
                        If .Mu_s > 0.0! Then
                            TXT_Mus.Text = ToSTR(.Mu_s)
                        Else
                            TXT_Mus.Text = ""
                        End If
                    End If
                    If Not OPT_SlurryCalcMethod_Minimal.Checked And CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift Then
                        'Beta - Added as a Wilson & Addie & Clift override parameter 12/18/2009
                        If (.BedCb > 0.0!) Then
                            TXT_BedCb.Text = ToSTR(.BedCb)
                            Call Change_ComboBox_ListIndex(CMB_BedCbUnits, .BedCbUnits, False, False, False)
                        Else
                            TXT_BedCb.Text = ""
                        End If
                    End If

            End Select

        End With

        ' This runs once after whichever case was taken, including a source value that matched no
        ' Case.
        ToggleHighlightTwice()

    End Sub


End Class
