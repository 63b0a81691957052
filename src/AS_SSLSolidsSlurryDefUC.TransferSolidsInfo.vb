' Copies the solids and slurry inputs on this control into CurrentFluidObj, taking one of three
' paths chosen by the FRM_SolidProps option: no solids, solids typed in by the user, or a solid
' record picked from CMB_SolidName. On the user path every solid property is read straight from
' the form and all override flags are cleared. On the database path ResetSolidObj loads the record
' first, and a property is replaced only when its override checkbox is ticked and its value passes
' a check. SetSolidFractions is called with the caller's pressure and temperature after
' concentration, density, size and exponent are set, and before viscosity, Vsm, bed and mesh data,
' which it therefore does not see.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports C1.Win.C1FlexGrid

Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    '
    'Reads solids into the FluidObj resetting the solids info
    'It does not allow the overall solids object to be reset
    '
    Private Sub TransferSolidsInfo(ByRef Pressure As Single, ByRef Temperature As Single)
        ' Holds the solids source, which picks the branch that fills the fluid object; any value
        ' other than the three handled ones falls through to a plain reset.
        Dim SolidsSource As solidsourceEnum
        Dim SolidRecNum As Integer
        ' Holds the terminal velocity parameter. Its sign records how it was entered: when the K
        ' option is checked the value is negated, so 0.5 entered as K is stored as -0.5.
        Dim NewRatio As Single

        ' In EXE_Mode any runtime error, such as text that will not convert, skips only that
        ' statement, so the fluid object can come out partly filled. Outside that mode the error
        ' propagates to the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' The option value read from FRM_SolidProps is cast straight to the enum, so the order of
        ' the options must match the enum values.
        SolidsSource = CType(GetOption(FRM_SolidProps, -1), solidsourceEnum)
        ' The source and fluid type are written before branching, so they are set on every path,
        ' including the fallback reset.
        CurrentFluidObj.FluidSolidSource = SolidsSource
        CurrentFluidObj.FluidType = GetFluidTypeFromForm()

        If SolidsSource = solidsourceEnum.solidsourceNone Then
            'No solids info needed
            Call ResetSolidsObjInfo()
            ' Runs right after the reset and before the concentration fields below are written, so
            ' it works only from what ResetSolidsObjInfo left behind.
            CurrentFluidObj.SetSolidFractions(Pressure, Temperature)
            With CurrentFluidObj
                ' The concentration type and amount are still stored when there are no solids.
                .SolidConcentrationType = CMB_SlurryConcType.SelectedItem.Value
                .SolidConcentration = CSingle(TXT_SolidAmount.Text, False, False)
                ' A solids ratio has no units, so "None" is stored; every other concentration type
                ' takes its unit text from the units combo.
                If .SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio Then
                    .SolidConcentrationUnits = "None"
                Else
                    .SolidConcentrationUnits = CMB_SolidConcentrationUnits.Text
                End If
                ' Mu_s defaults to 0 and is read only when the Minimal method is checked or the
                ' model combo sits at list entry 9. A blank box leaves it at 0.
                .Mu_s = 0.0#
                If OPT_SlurryCalcMethod_Minimal.Checked Or CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(9) Then
                    If Len(TXT_Mus.Text) > 0 Then
                        .Mu_s = CSingle(TXT_Mus.Text, False, False)
                    End If
                End If
                ' BedCb defaults to 0 with no units.
                .BedCb = 0.0#
                .BedCbUnits = "None"
                ' Because of the Or, BedCb is skipped only when Minimal is checked and the model
                ' is list entry 5 together. For example, Minimal plus entry 9 still reads
                ' TXT_BedCb.
                If Not OPT_SlurryCalcMethod_Minimal.Checked Or Not (CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(5)) Then
                    If Len(TXT_BedCb.Text) > 0 Then
                        .BedCb = CSingle(TXT_BedCb.Text, False, False)
                        .BedCbUnits = CMB_BedCbUnits.Text
                    End If
                End If
            End With
        ElseIf SolidsSource = solidsourceEnum.solidsourceUser Then
            'Get data from form
            With CurrentFluidObj
                ' Exactly one solid is used. ResetSolidObj gets 0 rather than a record number,
                ' because the database branch only loads numbers above 0; every property is then
                ' filled from the form below.
                .NumSolidsAdded = 1
                Call .ResetSolidObj(0)

                .SolidConcentrationType = CMB_SlurryConcType.SelectedItem.Value
                .SolidConcentration = CSingle(TXT_SolidAmount.Text, False, False)
                If .SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio Then
                    .SolidConcentrationUnits = "None"
                Else
                    .SolidConcentrationUnits = CMB_SolidConcentrationUnits.Text
                End If

                ' The density is stored as a one-constant curve fit whose single constant is the
                ' typed value. Override flags are cleared because the typed value is the base
                ' value, not an override of a record.
                .OverrideSolidDensity = 0
                .NewSolidDensityValue = 0.0#
                With .FluidSolid
                    .DensityCurveFitType = 1
                    .NumDensityCurveFitConstants = 1
                    .DensityConstant(0) = CSingle(TXT_SolidDensity.Text, False, False)
                    .DensityUnits = CMB_SolidDensityUnits.Text
                    .OverrideDensityFlag = 0
                    .CurveFitTemperatureUnits = "None"
                End With
                ' When the calc method option is 0, both sizes and their units are zeroed, so
                ' earlier d50/d85 values cannot leak into the object.
                If GetOption(FRM_CalcMethod, -1) = 0 Then
                    'Minimum size and density only
                    .OverrideD50 = 0
                    .OverrideD85 = 0
                    .NewD50Value = 0.0#
                    With .FluidSolid
                        .d50 = 0.0#
                        .d85 = 0.0#
                        .d50d85Units = "None"
                        .OverrideD50 = 0
                        .OverrideD85 = 0
                    End With
                Else
                    ' d50 is always read here, and its units go into the d50d85Units field that
                    ' d50 and d85 share.
                    .OverrideD50 = 0
                    .NewD50Value = 0.0#
                    With .FluidSolid
                        .d50 = CSingle(TXT_SolidD50.Text, False, False)
                        .d50d85Units = CMB_SolidD50Units.Text
                        .OverrideD50 = 0
                    End With
                    ' d85 is read only when the M-exponent option is 1. It then overwrites the
                    ' shared unit field, so with d50 in mm and d85 in inches the stored units are
                    ' the d85 combo's.
                    If GetOption(FRM_MExponent, -1) = 1 Then
                        .OverrideD85 = 0
                        .NewD85Value = 0.0#
                        With .FluidSolid
                            .d85 = CSingle(TXT_SolidD85.Text, False, False)
                            .d50d85Units = CMB_SolidD85Units.Text
                            .OverrideD85 = 0
                        End With
                    Else
                        ' With no d85 input, d85 is zeroed but the shared units keep the d50
                        ' combo's text set above.
                        .OverrideD85 = 0
                        .NewD85Value = 0.0#
                        With .FluidSolid
                            .d85 = 0.0#
                            .OverrideD85 = 0
                        End With
                    End If
                End If

                'Sedimentation velocity model -- only can occur if AFT Methods
                If CMB_SlurryModel.SelectedValue = viscModelConsts.viscWASPMethod Then
                    .SedimentationVelocityModel = CMB_WaspSedimentationModel.SelectedValue
                    .GradientCalcModel = CMB_WaspGradientMethod.SelectedValue
                    ' With apparent viscosity on, the model option uses the chosen model and
                    ' clears the constant. The user option stores -1 plus the typed constant. If
                    ' neither option is checked, the model and constant fields are left as they
                    ' were.
                    If FRM_WaspApparentSlurry.AFTChecked Then
                        .ApplyApparentViscosity = True
                        If OPT_WaspApparentSlurry_ApplyViscModel.Checked Then
                            .ApparentViscosityModel = CMB_WaspApparentSlurry_Model.SelectedValue
                            .ConstantApparentViscosity = 0.0#
                            .ConstantApparentViscosityUnits = "None"
                        Else
                            If OPT_WaspApparentSlurry_UserSpecifiedVisc.Checked Then
                                .ApparentViscosityModel = CType(-1, Fluid_Mod.WaspViscType)   'User specified viscosity
                                .ConstantApparentViscosity = CSingle(TXT_WaspApparentSlurry_ConstantVisc.Text, False, False)
                                .ConstantApparentViscosityUnits = CMB_WaspApparentSlurry_ConstantViscUnits.Text
                            End If
                        End If

                        ' Hanks friction takes its yield stress and units from the form only when
                        ' checked; otherwise both are zeroed.
                        If CHK_Wasp_UseHanks.Checked Then
                            .ApplyHanksFriction = True
                            .ApparentYieldStress = CSingle(TXT_WaspHanks_YieldStress.Text, False, False)
                            .ApparentYieldStressUnits = CMB_WaspHanks_YieldStress_Units.Text
                        Else
                            .ApplyHanksFriction = False
                            .ApparentYieldStress = 0.0#
                            .ApparentYieldStressUnits = "None"
                        End If
                    Else
                        ' With apparent viscosity off, every apparent-viscosity and Hanks field is
                        ' set to its off value, so nothing stale survives from an earlier pass.
                        .ApplyApparentViscosity = False
                        .ApparentViscosityModel = CType(-1, Fluid_Mod.WaspViscType)   'Set to automatic
                        .ConstantApparentViscosity = 0.0#
                        .ConstantApparentViscosityUnits = "None"
                        .ApplyHanksFriction = False
                        .ApparentYieldStress = 0.0#
                        .ApparentYieldStressUnits = "None"
                    End If
                End If

                ' Bulk modulus uses the same one-constant curve fit as density, with its override
                ' cleared.
                .OverrideSolidBulkModulus = 0
                .NewSolidBulkModulusValue = 0.0#
                With .FluidSolid
                    .BulkModulusCurveFitType = 1
                    .NumBulkModulusCurveFitConstants = 1
                    .BulkModulusConstant(0) = CSingle(TXT_SolidBulkModulus.Text, False, False)
                    .BulkModulusUnits = CMB_SolidBulkModulusUnits.Text
                    .OverrideBulkModulusFlag = 0
                    .CurveFitTemperatureUnits = "None"
                End With

                .OverrideVoVs = 0
                .NewVoVsValue = 0.0#
                With .FluidSolid
                    ' The parameter is parsed and negated for the K form before being stored in
                    ' VoVs, so the sign alone tells later code which form was entered.
                    NewRatio = CSingle(TXT_SolidTermVelParam.Text, False, False)
                    If OPT_TermVelParam_K.Checked Then
                        NewRatio = -NewRatio
                    End If
                    .VoVs = NewRatio
                    .OverrideVoVs = 0
                End With

                ' The M exponent is never an override on this path. Option 0 takes TXT_SolidM when
                ' it is positive and falls back to GetSpecialOutputFlags(3, False) otherwise.
                ' Option 1 and any other value store -1.
                .OverrideMExponent = 0
                Select Case GetOption(FRM_MExponent, -1)
                    Case 0
                        If CSingle(TXT_SolidM.Text, False, False) > 0.0# Then
                            .NewMExponentValue = CSingle(TXT_SolidM.Text, False, False)
                        Else
                            .NewMExponentValue = GetSpecialOutputFlags(3, False)
                        End If
                    Case 1
                        'Constant egner fixed diameter
                        .NewMExponentValue = -1.0#
                    Case Else
                        'Treat as constant egner fixed diameter
                        .NewMExponentValue = -1.0#
                End Select
                ' The chosen exponent is mirrored into FluidSolid with its override flag off.
                .FluidSolid.MExponent = .NewMExponentValue
                .FluidSolid.OverrideMExponent = 0
                ' Raw M data is copied only when LocalSlurryMRawDataUsed is 1 and the exponent is
                ' positive. The -1 cases always clear it, as does a non-positive fallback value.
                If LocalSlurryMRawDataUsed = 1 And .NewMExponentValue > 0.0# Then
                    .FluidSolid.MRawDataUsed = LocalSlurryMRawDataUsed
                    .FluidSolid.MRawData.CopyMeFrom(mvarLocalSlurryMRawData)
                Else
                    .FluidSolid.ClearMRawData()
                End If
                ' Placed after concentration, density, sizes and exponent are set, so the
                ' fractions use them. The viscosity, Vsm, bed and mesh fields set below are not
                ' yet written when it runs.
                Call .SetSolidFractions(Pressure, Temperature)  '(Not needed for m=0 case but doesn't hurt)

                ' The simple-slurry layout reads the simple viscosity controls, and every other
                ' layout reads the advanced ones. An override needs the box checked and a value
                ' above 0; otherwise the flag is 0, the units are "None", and NewViscosity keeps
                ' its previous value.
                If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                    If CHK_SlurryViscosityOverride.CheckState = CheckState.Checked And CSingle(TXT_SlurryViscosity.Text, False, False) > 0.0# Then
                        .OverrideViscosity = True
                        .NewViscosity = CSingle(TXT_SlurryViscosity.Text, False, False)
                        .NewViscosityUnits = CMB_SlurryViscosityUnits.Text
                    Else
                        .OverrideViscosity = 0
                        .NewViscosityUnits = "None"
                    End If
                Else
                    If CHK_ViscosityOverrideAdv.CheckState = CheckState.Checked And CSingle(TXT_SlurryViscosityAdv.Text, False, False) > 0.0# Then
                        .OverrideViscosity = True
                        .NewViscosity = CSingle(TXT_SlurryViscosityAdv.Text, False, False)
                        .NewViscosityUnits = CMB_ViscosityUnits.Text
                    Else
                        .OverrideViscosity = 0
                        .NewViscosityUnits = "None"
                    End If
                End If

                ' Combo positions 0 and 1 store the fixed codes -1 and -2 with no units, and
                ' position 2 stores the typed value. Any other index, including -1 with nothing
                ' selected, leaves VsmValue unchanged.
                Select Case CMB_VSMCalcMethod.SelectedIndex
                    Case 0
                        .VsmValue = -1.0#
                        .VsmUnits = "None"
                    Case 1
                        .VsmValue = -2.0#
                        .VsmUnits = "None"
                    Case 2
                        .VsmValue = CSingle(TXT_VsmValue.Text, False, False)
                        .VsmUnits = CMB_VsmUnits.Text
                End Select

                ' Same Mu_s rule as the no-solids branch: 0 unless Minimal is checked or list
                ' entry 9 is selected and the box is not blank.
                .Mu_s = 0.0#
                If OPT_SlurryCalcMethod_Minimal.Checked Or CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(9) Then
                    If Len(TXT_Mus.Text) > 0 Then
                        .Mu_s = CSingle(TXT_Mus.Text, False, False)
                    End If
                End If

                ' Same BedCb rule as the no-solids branch: skipped only when Minimal and list
                ' entry 5 are both true.
                .BedCb = 0.0#
                .BedCbUnits = "None"
                If Not OPT_SlurryCalcMethod_Minimal.Checked Or Not (CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(5)) Then
                    If Len(TXT_BedCb.Text) > 0 Then
                        .BedCb = CSingle(TXT_BedCb.Text, False, False)
                        .BedCbUnits = CMB_BedCbUnits.Text
                    End If
                End If

                ' d100 and its override are reset first, so any model other than list entry 9 ends
                ' with d100 at 0. Its units are written only when a value is read.
                .FluidSolid.d100 = 0.0#
                .FluidSolid.OverrideD100 = 0
                If CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(9) Then   'Blur/Meyer has d00 input
                    If Len(TXT_SolidD100.Text) > 0 Then
                        .FluidSolid.d100 = CSingle(TXT_SolidD100.Text, False, False)
                        .FluidSolid.d100Units = CMB_SolidD100Units.Text
                    End If
                End If

                'Mesh data
                If Len(GRD_MeshData.TextMatrix(1, 1)) > 0 Then
                    ' Mesh data is read only when row 1 of the grid has a size entry; otherwise
                    ' the mesh type is set to -1 with zero points. The mesh type is the position
                    ' matched in CMB_SizeMeshType, and unmatched positions give -1.
                    Select Case CMB_SizeMeshType.SelectedIndex
                        Case CMB_SizeMeshType.AFTListGetIndex(0)
                            .FluidSolid.MeshType = 0
                            'Need mesh range for screen
                            Dim MaxMeshSize As Integer = 0
                            ' Finds the last row from 1 on whose size cell is filled, allowing
                            ' gaps. With rows 1 to 4 and 6 filled, MaxMeshSize is 6 and the blank
                            ' row 5 is later marked -99/-1.
                            For i As Integer = 1 To GRD_MeshData.Rows - 1
                                If Len(GRD_MeshData.TextMatrix(i, 1)) > 0 Then MaxMeshSize = i
                            Next i
                            'Sets some mesh data
                            .FluidSolid.SetupMeshData(MaxMeshSize)
                        Case CMB_SizeMeshType.AFTListGetIndex(1)
                            .FluidSolid.MeshType = 1
                            ' Type 1 sizes the mesh to every data row in the grid, filled or not.
                            .FluidSolid.SetupMeshData(GRD_MeshData.Rows - 1)
                        Case CMB_SizeMeshType.AFTListGetIndex(2)
                            .FluidSolid.MeshType = 2
                            'Need mesh range for screen
                            Dim MaxMeshSize As Integer = 0
                            For i As Integer = 1 To GRD_MeshData.Rows - 1
                                If Len(GRD_MeshData.TextMatrix(i, 1)) > 0 Then MaxMeshSize = i
                            Next i
                            'Sets some mesh data
                            .FluidSolid.SetupMeshData(MaxMeshSize)
                        Case Else
                            .FluidSolid.MeshType = -1
                            'Sets some mesh data
                            .FluidSolid.SetupMeshData(0)
                    End Select
                    ' Walks the point count set by SetupMeshData. A cumulative percent from 0 to
                    ' 100 is stored with its row's size. A blank or out-of-range percent, such as
                    ' 105, stores the markers -99 and -1 instead, and the size cell is then not
                    ' parsed.
                    For i As Integer = 1 To .FluidSolid.NumMeshPoints
                        If Len(GRD_MeshData.TextMatrix(i, 2)) > 0 Then
                            Dim CumPct As Single = CSingle(GRD_MeshData.TextMatrix(i, 2), False, False)
                            If CumPct >= 0.0# And CumPct <= 100.0# Then
                                .FluidSolid.MeshPct(i) = CumPct
                                .FluidSolid.MeshSize(i) = CSingle(GRD_MeshData.TextMatrix(i, 1), False, False)
                            Else
                                .FluidSolid.MeshPct(i) = -99.0#
                                .FluidSolid.MeshSize(i) = -1.0#
                            End If
                        Else
                            .FluidSolid.MeshPct(i) = -99.0#
                            .FluidSolid.MeshSize(i) = -1.0#
                        End If
                    Next
                Else
                    .FluidSolid.MeshType = -1
                    .FluidSolid.SetupMeshData(0)
                End If
            End With
        ElseIf SolidsSource = solidsourceEnum.solidsourceDatabase Then
            ' The record number comes from the selected item's value, or -1 with nothing selected.
            ' Only numbers above 0 load a record below.
            If CMB_SolidName.SelectedIndex >= 0 Then
                SolidRecNum = CMB_SolidName.SelectedItem.Value
            Else
                SolidRecNum = -1
            End If
            With CurrentFluidObj
                If SolidRecNum > 0 Then
                    'Set parametes
                    .NumSolidsAdded = 1
                    ' Loads the record's base properties; each override block below can then
                    ' replace a value in both CurrentFluidObj and FluidSolid.
                    Call .ResetSolidObj(SolidRecNum)
                    .SolidConcentrationType = CMB_SlurryConcType.SelectedItem.Value
                    .SolidConcentration = CSingle(TXT_SolidAmount.Text, False, False)
                    If .SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio Then
                        .SolidConcentrationUnits = "None"
                    Else
                        .SolidConcentrationUnits = CMB_SolidConcentrationUnits.Text
                    End If

                    ' Every override here follows one pattern. A checked box plus a positive value
                    ' sets both flags to -1 and copies the value and units. Otherwise the flags go
                    ' to 0 and the units to "None", and the FluidSolid override value itself is
                    ' left untouched.
                    If CHK_SolidDensityOverride.Checked And CSingle(TXT_SolidDensity.Text, False, False) > 0.0# Then
                        .OverrideSolidDensity = -1
                        .NewSolidDensityValue = CSingle(TXT_SolidDensity.Text, False, False)
                        .NewSolidDensityUnits = CMB_SolidDensityUnits.Text
                        .FluidSolid.OverrideDensityFlag = -1
                        .FluidSolid.OverrideDensityValue = .NewSolidDensityValue
                        .FluidSolid.OverrideDensityUnits = .NewSolidDensityUnits
                    Else
                        .OverrideSolidDensity = 0
                        .NewSolidDensityValue = 0.0#
                        .NewSolidDensityUnits = "None"
                        .FluidSolid.OverrideDensityFlag = 0
                        .FluidSolid.OverrideDensityUnits = "None"
                    End If

                    ' A d50 override writes straight into FluidSolid.d50, replacing the record's
                    ' value. Without it, d50 stays as ResetSolidObj loaded it.
                    If CHK_SolidD50Override.Checked And CSingle(TXT_SolidD50.Text, False, False) > 0.0# Then
                        .OverrideD50 = -1
                        .NewD50Value = CSingle(TXT_SolidD50.Text, False, False)
                        .NewD50Units = CMB_SolidD50Units.Text
                        .FluidSolid.OverrideD50 = -1
                        .FluidSolid.d50 = .NewD50Value
                        .FluidSolid.OverrideD50Units = .NewD50Units
                    Else
                        .OverrideD50 = 0
                        .NewD50Value = 0.0#
                        .NewD50Units = "None"
                        .FluidSolid.OverrideD50 = 0
                        .FluidSolid.OverrideD50Units = "None"
                    End If

                    ' d85 follows the same rule as d50, with its own units field.
                    If CHK_SolidD85Override.Checked And CSingle(TXT_SolidD85.Text, False, False) > 0.0# Then
                        .OverrideD85 = -1
                        .NewD85Value = CSingle(TXT_SolidD85.Text, False, False)
                        .NewD85Units = CMB_SolidD85Units.Text
                        .FluidSolid.OverrideD85 = -1
                        .FluidSolid.d85 = .NewD85Value
                        .FluidSolid.OverrideD85Units = .NewD85Units
                    Else
                        .OverrideD85 = 0
                        .NewD85Value = 0.0#
                        .NewD85Units = "None"
                        .FluidSolid.OverrideD85 = 0
                        .FluidSolid.OverrideD85Units = "None"
                    End If

                    ' The bulk modulus override sets the override value and units and leaves the
                    ' curve-fit constants from the record in place.
                    If CHK_SolidBulkModulusOverride.Checked And CSingle(TXT_SolidBulkModulus.Text, False, False) > 0.0# Then
                        .OverrideSolidBulkModulus = -1
                        .NewSolidBulkModulusValue = CSingle(TXT_SolidBulkModulus.Text, False, False)
                        .NewSolidBulkModulusUnits = CMB_SolidBulkModulusUnits.Text
                        .FluidSolid.OverrideBulkModulusFlag = -1
                        .FluidSolid.OverrideBulkModulusValue = .NewSolidBulkModulusValue
                        .FluidSolid.OverrideBulkModulusUnits = .NewSolidBulkModulusUnits
                    Else
                        .OverrideSolidBulkModulus = 0
                        .NewSolidBulkModulusValue = 0.0#
                        .NewSolidBulkModulusUnits = "None"
                        .FluidSolid.OverrideBulkModulusFlag = 0
                        .FluidSolid.OverrideBulkModulusUnits = "None"
                    End If

                    NewRatio = CSingle(TXT_SolidTermVelParam.Text, False, False)
                    ' The test is for nonzero rather than positive, because negative values are
                    ' valid: the sign marks the K form.
                    If CHK_SolidTermVelParamOverride.Checked And Not NewRatio = 0.0# Then
                        .OverrideVoVs = -1
                        If OPT_TermVelParam_K.Checked Then   'Convert to AFT form (proper)
                            NewRatio = -NewRatio
                        End If
                        .NewVoVsValue = NewRatio
                        .FluidSolid.OverrideVoVs = -1
                        .FluidSolid.VoVs = .NewVoVsValue
                    Else
                        .OverrideVoVs = 0
                        .NewVoVsValue = 0.0#
                        .FluidSolid.OverrideVoVs = 0
                    End If

                    'Slurry exponent stuff
                    If CHK_SolidMOverride.Checked Then
                        .OverrideMExponent = -1
                        Select Case GetOption(FRM_MExponent, -1)
                            Case 0
                                'User input
                                If CSingle(TXT_SolidM.Text, False, False) > 0.0# Then
                                    .NewMExponentValue = CSingle(TXT_SolidM.Text, False, False)
                                    .FluidSolid.OverrideMExponent = -1
                                    .FluidSolid.MExponent = .NewMExponentValue
                                Else
                                    .NewMExponentValue = GetSpecialOutputFlags(3, False)
                                    .FluidSolid.OverrideMExponent = -1
                                    .FluidSolid.MExponent = .NewMExponentValue
                                End If
                            Case 1
                                'Constant egner fixed diameter
                                .NewMExponentValue = -1.0#
                                .FluidSolid.OverrideMExponent = -1
                                .FluidSolid.MExponent = .NewMExponentValue
                            Case Else
                                'Treat as constant egner fixed diameter
                                .NewMExponentValue = -1.0#
                                .FluidSolid.OverrideMExponent = -1
                                .FluidSolid.MExponent = .NewMExponentValue
                        End Select
                        ' Raw M data is kept only for a positive user exponent with
                        ' LocalSlurryMRawDataUsed equal to 1.
                        If LocalSlurryMRawDataUsed = 1 And .NewMExponentValue > 0.0# Then
                            .FluidSolid.MRawDataUsed = LocalSlurryMRawDataUsed
                            .FluidSolid.MRawData.CopyMeFrom(mvarLocalSlurryMRawData)
                        Else
                            .FluidSolid.ClearMRawData()
                        End If
                    Else
                        .OverrideMExponent = 0
                        .NewMExponentValue = -1.0#
                        .FluidSolid.OverrideMExponent = 0
                        .FluidSolid.ClearMRawData()
                    End If
                    ' On this path the fractions are recomputed only when a valid record was
                    ' loaded, after the density, size, bulk modulus, VoVs and exponent overrides
                    ' are applied.
                    Call .SetSolidFractions(Pressure, Temperature)  '(Not needed for m=0 case but doesn't hurt)

                    ' Unlike user mode, the Jalbelia slurry mode here also uses the simple-mode
                    ' viscosity fields.
                    If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Or SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                        If CHK_SlurryViscosityOverride.Checked And CSingle(TXT_SlurryViscosity.Text, False, False) > 0.0# Then
                            .OverrideViscosity = True
                            .NewViscosity = CSingle(TXT_SlurryViscosity.Text, False, False)
                            .NewViscosityUnits = CMB_SlurryViscosityUnits.Text
                        Else
                            .OverrideViscosity = 0
                            .NewViscosityUnits = "None"
                        End If
                    Else
                        If CHK_ViscosityOverrideAdv.Checked And CSingle(TXT_SlurryViscosityAdv.Text, False, False) > 0.0# Then
                            .OverrideViscosity = True
                            .NewViscosity = CSingle(TXT_SlurryViscosityAdv.Text, False, False)
                            .NewViscosityUnits = CMB_ViscosityUnits.Text
                        Else
                            .OverrideViscosity = 0
                            .NewViscosityUnits = "None"
                        End If
                    End If

                Else
                    'Reset object
                    Call ResetSolidsObjInfo()
                End If
                ' From here to the end of the branch, the fields are written whether or not a
                ' record was loaded, so Vsm, WASP, Mu_s, BedCb, d100 and mesh values come from the
                ' form even after the reset. The Vsm codes match the user path.
                Select Case CMB_VSMCalcMethod.SelectedIndex
                    Case 0
                        .VsmValue = -1.0#
                        .VsmUnits = "None"
                    Case 1
                        .VsmValue = -2.0#
                        .VsmUnits = "None"
                    Case 2
                        .VsmValue = CSingle(TXT_VsmValue.Text, False, False)
                        .VsmUnits = CMB_VsmUnits.Text
                End Select

                'Sedimentation velocity model -- only can occur if AFT Methods
                If CMB_SlurryModel.SelectedValue = viscModelConsts.viscWASPMethod Then
                    .SedimentationVelocityModel = CMB_WaspSedimentationModel.SelectedValue
                    .GradientCalcModel = CMB_WaspGradientMethod.SelectedValue
                    If FRM_WaspApparentSlurry.AFTChecked Then
                        .ApplyApparentViscosity = True
                        If OPT_WaspApparentSlurry_ApplyViscModel.Checked Then
                            .ApparentViscosityModel = CMB_WaspApparentSlurry_Model.SelectedValue
                            .ConstantApparentViscosity = 0.0#
                            .ConstantApparentViscosityUnits = "None"
                        Else
                            If OPT_WaspApparentSlurry_UserSpecifiedVisc.Checked Then
                                .ApparentViscosityModel = CType(-1, Fluid_Mod.WaspViscType)   'User specified viscosity
                                .ConstantApparentViscosity = CSingle(TXT_WaspApparentSlurry_ConstantVisc.Text, False, False)
                                .ConstantApparentViscosityUnits = CMB_WaspApparentSlurry_ConstantViscUnits.Text
                            End If
                        End If

                        If CHK_Wasp_UseHanks.Checked Then
                            .ApplyHanksFriction = True
                            .ApparentYieldStress = CSingle(TXT_WaspHanks_YieldStress.Text, False, False)
                            .ApparentYieldStressUnits = CMB_WaspHanks_YieldStress_Units.Text
                        Else
                            .ApplyHanksFriction = False
                            .ApparentYieldStress = 0.0#
                            .ApparentYieldStressUnits = "None"
                        End If
                    Else
                        .ApplyApparentViscosity = False
                        .ApparentViscosityModel = CType(-1, Fluid_Mod.WaspViscType)   'Set to automatic
                        .ConstantApparentViscosity = 0.0#
                        .ConstantApparentViscosityUnits = "None"
                        .ApplyHanksFriction = False
                        .ApparentYieldStress = 0.0#
                        .ApparentYieldStressUnits = "None"
                    End If
                End If

                .Mu_s = 0.0#
                ' Here Mu_s is keyed on the model's value, viscFourComponentModel, rather than on
                ' a list position as in the other branches.
                If OPT_SlurryCalcMethod_Minimal.Checked Or CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel Then
                    If Len(TXT_Mus.Text) > 0 Then
                        .Mu_s = CSingle(TXT_Mus.Text, False, False)
                    End If
                End If

                .BedCb = 0.0#
                .BedCbUnits = "None"
                ' With And, BedCb is read only when Minimal is unchecked and the model is not
                ' four-component. For example, checking Minimal alone leaves BedCb at 0.
                If Not OPT_SlurryCalcMethod_Minimal.Checked And Not CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel Then
                    If Len(TXT_BedCb.Text) > 0 Then
                        .BedCb = CSingle(TXT_BedCb.Text, False, False)
                        .BedCbUnits = CMB_BedCbUnits.Text
                    End If
                End If

                .FluidSolid.d100 = 0.0#
                .FluidSolid.OverrideD100 = 0
                ' The d100 value and units are read first, then an override may re-store the same
                ' text as NewD100Value with the flags set to -1. For any other model the override
                ' fields keep their earlier values.
                If CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(9) Then   'Blur/Meyer has d00 input
                    If Len(TXT_SolidD100.Text) > 0 Then
                        .FluidSolid.d100Units = CMB_SolidD100Units.Text
                        .FluidSolid.d100 = CSingle(TXT_SolidD100.Text, False, False)
                    End If
                    If CHK_SolidD100Override.Checked And CSingle(TXT_SolidD100.Text, False, False) > 0.0# Then
                        .OverrideD100 = -1
                        .NewD100Value = CSingle(TXT_SolidD100.Text, False, False)
                        .NewD100Units = CMB_SolidD100Units.Text
                        .FluidSolid.OverrideD100 = -1
                        .FluidSolid.d100 = .NewD100Value
                        .FluidSolid.OverrideD100Units = .NewD100Units
                    Else
                        .OverrideD100 = 0
                        .NewD100Value = 0.0#
                        .NewD100Units = "None"
                        .FluidSolid.OverrideD100 = 0
                        .FluidSolid.OverrideD100Units = "None"
                    End If
                End If

                'Mesh data
                If Len(GRD_MeshData.TextMatrix(1, 1)) > 0 Then
                    ' Mesh handling is the same as on the user path: the type comes from the combo
                    ' position, the point count from the last filled size row, and invalid
                    ' percents become -99/-1.
                    Select Case CMB_SizeMeshType.SelectedIndex
                        Case CMB_SizeMeshType.AFTListGetIndex(0)
                            .FluidSolid.MeshType = 0
                            'Need mesh range for screen
                            Dim MaxMeshSize As Integer = 0
                            For i As Integer = 1 To GRD_MeshData.Rows - 1
                                If Len(GRD_MeshData.TextMatrix(i, 1)) > 0 Then MaxMeshSize = i
                            Next i
                            'Sets some mesh data
                            .FluidSolid.SetupMeshData(MaxMeshSize)
                        Case CMB_SizeMeshType.AFTListGetIndex(1)
                            .FluidSolid.MeshType = 1
                            .FluidSolid.SetupMeshData(GRD_MeshData.Rows - 1)
                        Case CMB_SizeMeshType.AFTListGetIndex(2)
                            .FluidSolid.MeshType = 2
                            'Need mesh range for screen
                            Dim MaxMeshSize As Integer = 0
                            For i As Integer = 1 To GRD_MeshData.Rows - 1
                                If Len(GRD_MeshData.TextMatrix(i, 1)) > 0 Then MaxMeshSize = i
                            Next i
                            'Sets some mesh data
                            .FluidSolid.SetupMeshData(MaxMeshSize)
                        Case Else
                            .FluidSolid.MeshType = -1
                            'Sets some mesh data
                            .FluidSolid.SetupMeshData(0)
                    End Select
                    For i As Integer = 1 To .FluidSolid.NumMeshPoints
                        If Len(GRD_MeshData.TextMatrix(i, 2)) > 0 Then
                            Dim CumPct As Single = CSingle(GRD_MeshData.TextMatrix(i, 2), False, False)
                            If CumPct >= 0.0# And CumPct <= 100.0# Then
                                .FluidSolid.MeshPct(i) = CumPct
                                .FluidSolid.MeshSize(i) = CSingle(GRD_MeshData.TextMatrix(i, 1), False, False)
                            Else
                                .FluidSolid.MeshPct(i) = -99.0#
                                .FluidSolid.MeshSize(i) = -1.0#
                            End If
                        Else
                            .FluidSolid.MeshPct(i) = -99.0#
                            .FluidSolid.MeshSize(i) = -1.0#
                        End If
                    Next
                Else
                    ' An empty first size cell means no mesh: type -1 and zero points.
                    .FluidSolid.MeshType = -1
                    .FluidSolid.SetupMeshData(0)
                End If

            End With
        Else
            'No solid options (no solids -- means should not get here
            Call ResetSolidsObjInfo()
        End If
    End Sub
End Class
