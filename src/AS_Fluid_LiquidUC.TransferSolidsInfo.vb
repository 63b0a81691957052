' Copies the slurry solid settings on this control into CurrentFluidObj and its FluidSolid. The
' selected solid source picks one of three paths: no solid, one user-defined solid, or a solid
' chosen from the database list. Each path reads text boxes, combos, option frames and the mesh
' grid, using -1 as an on flag, 0 as off and "None" as empty units. SetSolidFractions gets the
' caller's pressure and temperature only after that path's reset or solid property writes. Option
' Compare Text makes string comparisons here case-insensitive, and Option Strict Off lets combo
' values and text convert implicitly.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class AS_Fluid_LiquidUC
    Inherits UserControl


    ''' <summary>
    ''' Pressure and Temperature are only passed on to SetSolidFractions, which runs once per path
    ''' at most. Values are written straight to CurrentFluidObj, so whatever a path does not assign
    ''' keeps its earlier value. For example, VsmValue stays unchanged when CMB_VSMCalcMethod has no
    ''' selection.
    ''' </summary>
    Private Sub TransferSolidsInfo(ByRef Pressure As Single, ByRef Temperature As Single)

        ' NumSolidsToAdd is always 1 where it is used, and SolidIndex is only used by the
        ' user-defined path.
        Dim NumSolidsToAdd As Integer
        Dim SolidIndex As Integer
        Dim TempSolidTermVelParam As Single
        ' TempPct holds one grid percentage so it can be range-checked before anything is stored;
        ' iterator is reused by every grid loop in both solid paths.
        Dim TempPct As Single
        Dim iterator As Integer


        ' In EXE_Mode a failed conversion, such as CSingle on an empty or non-numeric text box,
        ' skips that statement and the method carries on. Outside EXE_Mode the same failure raises
        ' out of the method, leaving the fields written before it in place.
        If EXE_Mode Then On Error Resume Next

        Dim LocalSlurrySolidSource As solidsourceEnum
        ' The selected option in the solid properties frame is cast to solidsourceEnum. It decides
        ' the branch, and it is stored on the fluid before any branch runs.
        LocalSlurrySolidSource = CType(GetOption(FRM_SolidProps, -1), solidsourceEnum)

        CurrentFluidObj.FluidSolidSource = LocalSlurrySolidSource
        CurrentFluidObj.FluidType = GetFluidTypeFromForm()

        ' With no solid, the solid data is reset and fractions are recomputed before the
        ' concentration, Mu_s and BedCb fields are written. Those fields therefore stay on the
        ' fluid even though no solid is attached.
        If LocalSlurrySolidSource = solidsourceEnum.solidsourceNone Then
            ResetSolidsObjInfo()
            CurrentFluidObj.SetSolidFractions(Pressure, Temperature) 'Populates solid volume and mass fractions
            With CurrentFluidObj
                .SolidConcentrationType = CInt(CMB_SlurryConcType.SelectedItem.Value)

                .SolidConcentration = CSingle(TXT_SolidAmount.Text)

                ' A solids-ratio concentration has no units, so "None" is stored instead of the
                ' units combo text; every path repeats this rule.
                If .SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio Then
                    .SolidConcentrationUnits = "None"
                Else
                    .SolidConcentrationUnits = CMB_SolidConcentrationUnits.Text
                End If

                .Mu_s = 0
                ' Mu_s is read only when the minimal calc method is chosen or the Diao-Durand
                ' model is selected, matched by list index here. An empty box leaves the 0 written
                ' just before.
                If OPT_SlurryCalcMethod_Minimal.Checked Or CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(viscModelConsts.viscDiaoDurand) Then
                    If Len(TXT_Mus.Text) > 0 Then
                        .Mu_s = CSingle(TXT_Mus.Text)
                    End If
                End If

                .BedCb = 0
                .BedCbUnits = "None"
                ' BedCb is skipped only when the minimal method is checked and the Ausilio 1998
                ' model is selected; every other combination reads it if the box has text. For
                ' example, minimal with any other model still reads BedCb and its units.
                If Not OPT_SlurryCalcMethod_Minimal.Checked Or CMB_SlurryModel.SelectedIndex <> CMB_SlurryModel.AFTListGetIndex(viscModelConsts.viscAusilio1998) Then
                    If Len(TXT_BedCb.Text) > 0 Then
                        .BedCb = CSingle(TXT_BedCb.Text)
                        .BedCbUnits = CMB_BedCbUnits.Text
                    End If
                End If

            End With

            'User-defined Solid List Source
        ElseIf LocalSlurrySolidSource = solidsourceEnum.solidsourceUser Then

            ' The user-defined path builds one solid entirely from the form fields, so every
            ' override flag written here is 0.
            With CurrentFluidObj
                NumSolidsToAdd = 1 'Assume only 1 solid is added from the user-defined solid dialog box
                .NumSolidsAdded = NumSolidsToAdd
                SolidIndex = 0
                ' Slot 0 is reset for the user solid; the database path passes the chosen solid's
                ' ID instead.
                .ResetSolidObj(SolidIndex) 'Zero out all previous solid info; This cleans up fluid objects of previous solid info (if any; if none then does nothing)

                .SolidConcentrationType = CInt(CMB_SlurryConcType.SelectedItem.Value)
                .SolidConcentration = CSingle(TXT_SolidAmount.Text)
                If .SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio Then
                    .SolidConcentrationUnits = "None"
                Else
                    .SolidConcentrationUnits = CMB_SolidConcentrationUnits.Text
                End If

                .OverrideSolidDensity = 0
                .NewSolidDensityValue = 0
                With .FluidSolid
                    ' Density is stored as a single-constant curve fit of type 1, with the text
                    ' box value as constant 0, together with its units.
                    .DensityCurveFitType = 1
                    .NumDensityCurveFitConstants = 1
                    .DensityConstant(0) = CSingle(TXT_SolidDensity.Text)
                    .DensityUnits = CMB_SolidDensityUnits.Text
                    .OverrideDensityFlag = 0
                    .CurveFitTemperatureUnits = "None"
                End With

                ' When the calc method frame is on option 0, all particle sizes and their
                ' overrides are zeroed and no size text is read.
                If GetOption(FRM_CalcMethod, -1) = 0 Then
                    .OverrideD50 = 0
                    .OverrideD85 = 0
                    .NewD50Value = 0

                    With .FluidSolid
                        .d50 = 0
                        .d85 = 0
                        .d50d85Units = "None"
                        .OverrideD50 = 0
                        .OverrideD85 = 0
                    End With

                Else
                    .OverrideD50 = 0
                    .NewD50Value = 0

                    With .FluidSolid
                        .d50 = CSingle(TXT_SolidD50.Text)
                        .d50d85Units = CMB_SolidD50Units.Text
                        .OverrideD50 = 0
                    End With

                    ' D85 is read only when the m exponent frame is on option 1, the d85/d50 case
                    ' below; otherwise d85 is zeroed.
                    If GetOption(FRM_MExponent, -1) = 1 Then
                        .OverrideD85 = 0
                        .NewD85Value = 0

                        With .FluidSolid
                            .d85 = CSingle(TXT_SolidD85.Text)
                            ' d50d85Units is one field shared by both sizes, so when D85 is read
                            ' it ends up holding the D85 units combo text.
                            .d50d85Units = CMB_SolidD85Units.Text
                            .OverrideD85 = 0
                        End With

                    Else
                        .OverrideD85 = 0
                        .NewD50Value = 0

                        With .FluidSolid
                            .d85 = 0
                            .OverrideD85 = 0
                        End With

                    End If

                End If

                .OverrideSolidBulkModulus = 0
                .NewSolidBulkModulusValue = 0
                With .FluidSolid
                    .BulkModulusCurveFitType = 1
                    .NumBulkModulusCurveFitConstants = 1
                    ' Bulk modulus follows the same pattern as density: curve fit type 1 with one
                    ' constant taken from the text box.
                    .BulkModulusConstant(0) = CSingle(TXT_SolidBulkModulus.Text)
                    .BulkModulusUnits = CMB_SolidBulkModulusUnits.Text
                    .OverrideBulkModulusFlag = 0
                    .CurveFitTemperatureUnits = "None"
                End With

                .OverrideVoVs = 0
                .NewVoVsValue = 0
                With .FluidSolid
                    ' The sign of VoVs records which terminal velocity parameter was entered: with
                    ' the K option checked the value is negated. For example, 0.5 typed with K
                    ' checked is stored as -0.5.
                    TempSolidTermVelParam = CSingle(TXT_SolidTermVelParam.Text)
                    If OPT_TermVelParam_K.Checked = True Then
                        TempSolidTermVelParam = -TempSolidTermVelParam
                    End If
                    .VoVs = TempSolidTermVelParam
                    .OverrideVoVs = 0
                End With

                .OverrideMExponent = 0
                ' Option 0 takes the typed m when it is above 0 and otherwise falls back to
                ' GetSpecialOutputFlags(3). Options 1 and any others store -1.
                Select Case GetOption(FRM_MExponent, -1)
                    Case 0 'm exponent
                        If CSingle(TXT_SolidM.Text) > 0 Then
                            .NewMExponentValue = CSingle(TXT_SolidM.Text)
                        Else
                            .NewMExponentValue = GetSpecialOutputFlags(3)
                        End If
                    Case 1 'd85/d50
                        .NewMExponentValue = -1
                    Case Else
                        .NewMExponentValue = -1
                End Select

                ' The chosen exponent is mirrored onto FluidSolid, and its override flag stays 0
                ' for a user solid.
                .FluidSolid.MExponent = .NewMExponentValue
                .FluidSolid.OverrideMExponent = 0

                ' The form's m raw data is copied only when LocalSlurryMRawDataUsed is 1 and the
                ' exponent is positive. For example, option 1 stores -1, so any raw data is
                ' cleared even if it was flagged as used.
                If ((LocalSlurryMRawDataUsed = 1) And (.NewMExponentValue > 0)) Then
                    .FluidSolid.MRawDataUsed = LocalSlurryMRawDataUsed
                    .FluidSolid.MRawData.CopyMeFrom(mvarLocalSlurryMRawData)
                Else
                    .FluidSolid.ClearMRawData()
                End If

                ' This call comes after concentration, density, sizes, bulk modulus, VoVs and m
                ' exponent have all been written in this branch.
                .SetSolidFractions(Pressure, Temperature) 'Populates solid volume and mass fractions

                If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then

                    ' Simple slurry mode reads the simple viscosity controls, and the advanced
                    ' mode reads the advanced ones. An override needs both the checkbox and a
                    ' value above 0. When it is off, only the flag and units are reset, and
                    ' NewViscosity keeps its previous number.
                    If (CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SlurryViscosity.Text) > 0) Then
                        .OverrideViscosity = -1
                        .NewViscosity = CSingle(TXT_SlurryViscosity.Text)
                        .NewViscosityUnits = CMB_SlurryViscosityUnits.Text
                    Else
                        .OverrideViscosity = 0
                        .NewViscosityUnits = "None"
                    End If

                Else

                    If (CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SlurryViscosityAdv.Text) > 0) Then
                        .OverrideViscosity = -1
                        .NewViscosity = CSingle(TXT_SlurryViscosityAdv.Text)
                        .NewViscosityUnits = CMB_ViscosityUnits.Text
                    Else
                        .OverrideViscosity = 0
                        .NewViscosityUnits = "None"
                    End If

                End If

                ' Index 0 and 1 are stored as the codes -1 and -2 with no units. Only index 2
                ' stores a typed value and its units.
                Select Case CMB_VSMCalcMethod.SelectedIndex
                    Case 0
                        .VsmValue = -1
                        .VsmUnits = "None"
                    Case 1
                        .VsmValue = -2
                        .VsmUnits = "None"
                    Case 2
                        .VsmValue = CSingle(TXT_VsmValue.Text)
                        .VsmUnits = CMB_VsmUnits.Text
                End Select

                .Mu_s = 0
                ' On this path Mu_s is read for the minimal method or when the four-component
                ' model is the selected value, compared by value instead of by list index.
                If OPT_SlurryCalcMethod_Minimal.Checked Or (CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel) Then
                    If Len(TXT_Mus.Text) > 0 Then
                        .Mu_s = CSingle(TXT_Mus.Text)
                    End If
                End If

                .BedCb = 0
                .BedCbUnits = "None"
                ' BedCb is skipped only when the minimal method is checked and the
                ' Wilson-Addie-Clift model is selected.
                If Not OPT_SlurryCalcMethod_Minimal.Checked Or CMB_SlurryModel.SelectedValue <> viscModelConsts.viscWilsonAddieClift Then
                    If Len(TXT_BedCb.Text) > 0 Then
                        .BedCb = CSingle(TXT_BedCb.Text)
                        .BedCbUnits = CMB_BedCbUnits.Text
                    End If

                End If

                ' d100 is zeroed each time and read back only for the Diao-Durand model, so
                ' switching models drops a stale d100.
                .FluidSolid.d100 = 0
                .FluidSolid.OverrideD100 = 0

                If CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(viscModelConsts.viscDiaoDurand) Then
                    If Len(TXT_SolidD100.Text) > 0 Then
                        .FluidSolid.d100 = CSingle(TXT_SolidD100.Text)
                        .FluidSolid.d100Units = CMB_SolidD100Units.Text
                    End If
                End If

                'Setup the mesh size distribution info for the solid
                If Not String.IsNullOrEmpty(GRD_MeshData.get_TextMatrix(1, 1)) Then
                    ' Mesh data is taken only when the first data row, column 1, has text. The
                    ' mesh type combo then sets both MeshType and how many rows SetupMeshData is
                    ' given.
                    Select Case CMB_SizeMeshType.SelectedIndex

                        Case CMB_SizeMeshType.AFTListGetIndex(0) 'Sieve Mesh

                            .FluidSolid.MeshType = 0
                            Dim MaxRowIndex As Integer
                            MaxRowIndex = 0
                            ' Row 0 is treated as a header. MaxRowIndex ends at the last row with
                            ' a size, and empty rows before it are kept. For example, with six
                            ' grid rows and sizes in rows 1, 2 and 4, it is 4.
                            For iterator = 1 To GRD_MeshData.Rows - 1
                                If Not String.IsNullOrEmpty(GRD_MeshData.get_TextMatrix(iterator, 1)) Then
                                    MaxRowIndex = iterator
                                End If
                            Next

                            'Send MaxRowIndex even if it is zero. SetupMeshData will treat zero as no data
                            .FluidSolid.SetupMeshData(MaxRowIndex)
                        Case CMB_SizeMeshType.AFTListGetIndex(1)
                            .FluidSolid.MeshType = 1
                            ' The size distribution type passes every data row, Rows - 1, with no
                            ' search for the last filled row.
                            .FluidSolid.SetupMeshData(GRD_MeshData.Rows - 1)
                        Case CMB_SizeMeshType.AFTListGetIndex(2)

                            'Fix for Nguyen-Boyd solid where min size 0 is allowed and not treated as Null. Only a 100% pass or less is considered valid entry in 2nd column
                            .FluidSolid.MeshType = 2
                            Dim MaxRowIndex As Integer
                            MaxRowIndex = 0
                            ' The Nguyen-Boyd type uses the same last-filled-row search as sieve
                            ' mesh, storing MeshType 2 instead of 0.
                            For iterator = 1 To GRD_MeshData.Rows - 1
                                If Not String.IsNullOrEmpty(GRD_MeshData.get_TextMatrix(iterator, 1)) Then
                                    MaxRowIndex = iterator
                                End If
                            Next

                            'Send MaxRowIndex even if it is zero. SetupMeshData will treat zero as no data
                            .FluidSolid.SetupMeshData(MaxRowIndex)
                        Case Else
                            ' Any other combo selection stores MeshType -1 and sets up zero mesh
                            ' points.
                            .FluidSolid.MeshType = -1 'No mesh data
                            .FluidSolid.SetupMeshData(0)
                    End Select

                    ' Each row up to NumMeshPoints stores its percentage and size only when the
                    ' percentage is between 0 and 100 inclusive. Rows outside that range, and
                    ' empty rows, get -99 and -1 as markers. For example, 101.09 is stored as -99
                    ' with size -1.
                    For iterator = 1 To .FluidSolid.NumMeshPoints

                        If Not String.IsNullOrEmpty(GRD_MeshData.get_TextMatrix(iterator, 2)) Then
                            TempPct = CSingle(GRD_MeshData.get_TextMatrix(iterator, 2)) '101.09 SHOULD NOT BE STORED
                            If TempPct >= 0 And TempPct <= 100 Then
                                .FluidSolid.MeshPct(iterator) = TempPct
                                .FluidSolid.MeshSize(iterator) = CSingle(GRD_MeshData.get_TextMatrix(iterator, 1))
                            Else
                                .FluidSolid.MeshPct(iterator) = -99
                                .FluidSolid.MeshSize(iterator) = -1
                            End If
                        Else 'GetTextMatrix returned an empty string, meaning no valid entry was made in cell
                            .FluidSolid.MeshPct(iterator) = -99
                            .FluidSolid.MeshSize(iterator) = -1
                        End If
                    Next iterator
                Else
                    ' An empty first mesh row clears the mesh the same way as an unknown mesh
                    ' type.
                    .FluidSolid.MeshType = -1 'No mesh data
                    .FluidSolid.SetupMeshData(0)
                End If
            End With

            'Database Solid List Source (Solid library)
        ElseIf LocalSlurrySolidSource = solidsourceEnum.solidsourceDatabase Then
            Dim CurrentSolidID As Integer

            ' Without a list selection the ID is -1. Together with the check below, any ID of 0 or
            ' less counts as no database solid.
            If CMB_SolidName.SelectedIndex >= 0 Then
                CurrentSolidID = CInt(CMB_SolidName.SelectedItem.Value)
            Else
                CurrentSolidID = -1
            End If

            With CurrentFluidObj
                If CurrentSolidID > 0 Then
                    NumSolidsToAdd = 1 'Assume 1 solid added (is chosen) from Database lookup source
                    .NumSolidsAdded = NumSolidsToAdd
                    ' The database solid's ID is passed to ResetSolidObj, where the user-defined
                    ' path passes 0.
                    .ResetSolidObj(CurrentSolidID) 'Zero out all previous solid info; This cleans up fluid objects of previous solid info (if any; if none then does nothing)

                    .SolidConcentrationType = CInt(CMB_SlurryConcType.SelectedItem.Value)
                    .SolidConcentration = CSingle(TXT_SolidAmount.Text)
                    If .SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio Then
                        .SolidConcentrationUnits = "None"
                    Else
                        .SolidConcentrationUnits = CMB_SolidConcentrationUnits.Text
                    End If

                    ' Each database override needs its checkbox and a positive value. The flag,
                    ' value and units are then written both on the fluid and mirrored on
                    ' FluidSolid. When off, both copies go back to 0 and "None".
                    If CHK_SolidDensityOverride.Checked And (CSingle(TXT_SolidDensity.Text) > 0) Then
                        .OverrideSolidDensity = -1
                        .NewSolidDensityValue = CSingle(TXT_SolidDensity.Text)
                        .NewSolidDensityUnits = CMB_SolidDensityUnits.Text

                        .FluidSolid.OverrideDensityFlag = -1
                        .FluidSolid.OverrideDensityValue = .NewSolidDensityValue
                        .FluidSolid.OverrideDensityUnits = .NewSolidDensityUnits
                    Else
                        .OverrideSolidDensity = 0
                        .NewSolidDensityValue = 0
                        .NewSolidDensityUnits = "None"

                        .FluidSolid.OverrideDensityFlag = 0
                        .FluidSolid.OverrideDensityUnits = "None"
                    End If

                    If CHK_SolidD50Override.Checked And (CSingle(TXT_SolidD50.Text) > 0) Then
                        .OverrideD50 = -1
                        .NewD50Value = CSingle(TXT_SolidD50.Text)
                        .NewD50Units = CMB_SolidD50Units.Text

                        .FluidSolid.OverrideD50 = -1
                        ' An overridden D50 replaces FluidSolid.d50 directly, with its units kept
                        ' in OverrideD50Units, not in d50d85Units.
                        .FluidSolid.d50 = .NewD50Value
                        .FluidSolid.OverrideD50Units = .NewD50Units
                    Else
                        .OverrideD50 = 0
                        .NewD50Value = 0
                        .NewD50Units = "None"

                        .FluidSolid.OverrideD50 = 0
                        .FluidSolid.OverrideD50Units = "None"
                    End If

                    If CHK_SolidD85Override.Checked And (CSingle(TXT_SolidD85.Text) > 0) Then
                        .OverrideD85 = -1
                        .NewD85Value = CSingle(TXT_SolidD85.Text)
                        .NewD85Units = CMB_SolidD85Units.Text

                        .FluidSolid.OverrideD85 = -1
                        .FluidSolid.d85 = .NewD85Value
                        .FluidSolid.OverrideD85Units = .NewD85Units
                    Else
                        .OverrideD85 = 0
                        .NewD85Value = 0
                        .NewD85Units = "None"

                        .FluidSolid.OverrideD85 = 0
                        .FluidSolid.OverrideD85Units = "None"
                    End If

                    If CHK_SolidBulkModulusOverride.Checked And (CSingle(TXT_SolidBulkModulus.Text) > 0) Then
                        .OverrideSolidBulkModulus = -1
                        .NewSolidBulkModulusValue = CSingle(TXT_SolidBulkModulus.Text)
                        .NewSolidBulkModulusUnits = CMB_SolidBulkModulusUnits.Text

                        .FluidSolid.OverrideBulkModulusFlag = -1
                        .FluidSolid.OverrideBulkModulusValue = .NewSolidBulkModulusValue
                        .FluidSolid.OverrideBulkModulusUnits = .NewSolidBulkModulusUnits
                    Else
                        .OverrideSolidBulkModulus = 0
                        .NewSolidBulkModulusValue = 0
                        .NewSolidBulkModulusUnits = "None"

                        .FluidSolid.OverrideBulkModulusFlag = 0
                        .FluidSolid.OverrideBulkModulusUnits = "None"
                    End If

                    TempSolidTermVelParam = CSingle(TXT_SolidTermVelParam.Text)
                    ' For the terminal velocity override any nonzero value counts, so a negative
                    ' entry is accepted. The K option sign flip applies only when the override is
                    ' on.
                    If CHK_SolidTermVelParamOverride.Checked And (TempSolidTermVelParam <> 0) Then
                        .OverrideVoVs = -1
                        If OPT_TermVelParam_K.Checked = True Then
                            TempSolidTermVelParam = -TempSolidTermVelParam
                        End If
                        .NewVoVsValue = TempSolidTermVelParam

                        .FluidSolid.OverrideVoVs = -1
                        .FluidSolid.VoVs = .NewVoVsValue
                    Else
                        .OverrideVoVs = 0
                        .NewVoVsValue = 0

                        .FluidSolid.OverrideVoVs = 0
                    End If

                    ' The m exponent is handled as in the user path, but only when its override
                    ' box is checked. Without the override, NewMExponentValue is -1 and the raw
                    ' data is always cleared.
                    If CHK_SolidMOverride.Checked = True Then
                        .OverrideMExponent = -1

                        Select Case GetOption(FRM_MExponent, -1)
                            Case 0 'm exponent
                                If CSingle(TXT_SolidM.Text) > 0 Then
                                    .NewMExponentValue = CSingle(TXT_SolidM.Text)
                                    .FluidSolid.OverrideMExponent = -1
                                    .FluidSolid.MExponent = .NewMExponentValue
                                Else
                                    .NewMExponentValue = GetSpecialOutputFlags(3)
                                    .FluidSolid.OverrideMExponent = -1
                                    .FluidSolid.MExponent = .NewMExponentValue
                                End If

                            Case 1 'd85/d50
                                .NewMExponentValue = -1
                                .FluidSolid.OverrideMExponent = -1
                                .FluidSolid.MExponent = .NewMExponentValue
                            Case Else
                                .NewMExponentValue = -1
                                .FluidSolid.OverrideMExponent = -1
                                .FluidSolid.MExponent = .NewMExponentValue
                        End Select

                        If ((LocalSlurryMRawDataUsed = 1) And (.NewMExponentValue > 0)) Then
                            .FluidSolid.MRawDataUsed = LocalSlurryMRawDataUsed
                            .FluidSolid.MRawData.CopyMeFrom(mvarLocalSlurryMRawData)
                        Else
                            .FluidSolid.ClearMRawData()
                        End If
                    Else
                        .OverrideMExponent = 0
                        .NewMExponentValue = -1
                        .FluidSolid.OverrideMExponent = 0
                        .FluidSolid.ClearMRawData()
                    End If

                    ' Fractions are computed after all database overrides are set and before the
                    ' viscosity override is read.
                    .SetSolidFractions(Pressure, Temperature) 'Populates solid volume and mass fractions

                    ' The Jalbelia slurry mode reads the simple-mode viscosity controls even when
                    ' the form is not in simple mode.
                    If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Or SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then

                        If (CHK_SlurryViscosityOverride.Checked And CSingle(TXT_SlurryViscosity.Text) > 0) Then
                            .OverrideViscosity = -1
                            .NewViscosity = CSingle(TXT_SlurryViscosity.Text)
                            .NewViscosityUnits = CMB_SlurryViscosityUnits.Text
                        Else
                            .OverrideViscosity = 0
                            .NewViscosityUnits = "None"
                        End If

                    Else

                        ' In the advanced branch the viscosity override uses the advanced
                        ' checkbox, value and units combo.
                        If (CHK_ViscosityOverrideAdv.Checked And CSingle(TXT_SlurryViscosityAdv.Text) > 0) Then
                            .OverrideViscosity = -1
                            .NewViscosity = CSingle(TXT_SlurryViscosityAdv.Text)
                            .NewViscosityUnits = CMB_ViscosityUnits.Text
                        Else
                            .OverrideViscosity = 0
                            .NewViscosityUnits = "None"
                        End If

                    End If
                Else
                    ' With no valid database solid, the solids info is reset. The VSM, Mu_s,
                    ' BedCb, d100 and mesh steps that follow are outside this If, so they still
                    ' write to the fluid.
                    Call ResetSolidsObjInfo()

                End If

                ' The VSM codes match the user path: index 0 and 1 store -1 and -2, and index 2
                ' stores the typed value.
                Select Case CMB_VSMCalcMethod.SelectedIndex
                    Case 0
                        .VsmValue = -1
                        .VsmUnits = "None"
                    Case 1
                        .VsmValue = -2
                        .VsmUnits = "None"
                    Case 2
                        .VsmValue = CSingle(TXT_VsmValue.Text)
                        .VsmUnits = CMB_VsmUnits.Text
                End Select


                .Mu_s = 0
                ' Mu_s is read for the minimal method or the four-component model, the same rule
                ' as the user path.
                If OPT_SlurryCalcMethod_Minimal.Checked Or ((CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel)) Then
                    If Len(TXT_Mus.Text) > 0 Then
                        .Mu_s = CSingle(TXT_Mus.Text)
                    End If
                End If

                .BedCb = 0
                .BedCbUnits = "None"
                ' On this path BedCb is read only when the minimal method is unchecked and the
                ' model is not four-component. This is a narrower rule than the user path's.
                If (Not OPT_SlurryCalcMethod_Minimal.Checked) And Not (CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel) Then
                    If Len(TXT_BedCb.Text) > 0 Then
                        .BedCb = CSingle(TXT_BedCb.Text)
                        .BedCbUnits = CMB_BedCbUnits.Text
                    End If
                End If

                .FluidSolid.d100 = 0
                .FluidSolid.OverrideD100 = 0

                ' d100 is reset and then read back only for Diao-Durand, as on the user path.
                If CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(viscModelConsts.viscDiaoDurand) Then
                    If Len(TXT_SolidD100.Text) > 0 Then
                        .FluidSolid.d100 = CSingle(TXT_SolidD100.Text)
                        .FluidSolid.d100Units = CMB_SolidD100Units.Text
                    End If
                End If

                'Setup the mesh size distribution info for the solid
                If Len(GRD_MeshData.get_TextMatrix(1, 1)) > 0 Then
                    ' The mesh setup repeats the user path's: sieve and Nguyen-Boyd search for the
                    ' last filled size row, and size distribution takes every data row.
                    Select Case CMB_SizeMeshType.SelectedIndex

                        Case CMB_SizeMeshType.AFTListGetIndex(0) 'Sieve Mesh
                            .FluidSolid.MeshType = 0
                            Dim MaxRowIndex As Integer
                            MaxRowIndex = 0
                            For iterator = 1 To GRD_MeshData.Rows - 1
                                If Not String.IsNullOrEmpty(GRD_MeshData.get_TextMatrix(iterator, 1)) Then
                                    MaxRowIndex = iterator
                                End If
                            Next
                            'Send MaxRowIndex even if it is zero. SetupMeshData will treat zero as no data
                            .FluidSolid.SetupMeshData(MaxRowIndex)
                        Case CMB_SizeMeshType.AFTListGetIndex(1) 'SizeDist Mesh
                            .FluidSolid.MeshType = 1
                            .FluidSolid.SetupMeshData(GRD_MeshData.Rows - 1)
                        Case CMB_SizeMeshType.AFTListGetIndex(2) 'Nguyen-Boyd Mesh
                            'Fix for Nguyen-Boyd solid where min size 0 is allowed and not treated as Null. Only a 100% pass or less is considered valid entry in 2nd column
                            .FluidSolid.MeshType = 2
                            Dim MaxRowIndex As Integer
                            MaxRowIndex = 0
                            For iterator = 1 To GRD_MeshData.Rows - 1
                                If Not String.IsNullOrEmpty(GRD_MeshData.get_TextMatrix(iterator, 1)) Then
                                    MaxRowIndex = iterator
                                End If
                            Next
                            'Send MaxRowIndex even if it is zero. SetupMeshData will treat zero as no data
                            .FluidSolid.SetupMeshData(MaxRowIndex)
                        Case Else
                            .FluidSolid.MeshType = -1 'No mesh data
                            .FluidSolid.SetupMeshData(0)
                    End Select

                    ' The same 0 to 100 check applies here; any out-of-range or empty percentage
                    ' stores the -99 and -1 markers.
                    For iterator = 1 To .FluidSolid.NumMeshPoints
                        If Not String.IsNullOrEmpty(GRD_MeshData.get_TextMatrix(iterator, 2)) Then
                            TempPct = CSingle(GRD_MeshData.get_TextMatrix(iterator, 2))
                            If TempPct >= 0 And TempPct <= 100 Then '101.09 SHOULD NOT BE STORED
                                .FluidSolid.MeshPct(iterator) = TempPct
                                .FluidSolid.MeshSize(iterator) = CSingle(GRD_MeshData.get_TextMatrix(iterator, 1))
                            Else
                                .FluidSolid.MeshPct(iterator) = -99
                                .FluidSolid.MeshSize(iterator) = -1
                            End If
                        Else 'GetTextMatrix returned an empty string, meaning no valid entry was made in cell
                            .FluidSolid.MeshPct(iterator) = -99
                            .FluidSolid.MeshSize(iterator) = -1
                        End If
                    Next iterator
                Else
                    ' No first-row size means no mesh: MeshType -1 and zero points.
                    .FluidSolid.MeshType = -1 'No mesh data
                    .FluidSolid.SetupMeshData(0)
                End If
            End With

        Else
            ' Any source value outside the three handled ones clears the solids info, and nothing
            ' else is written.
            Call ResetSolidsObjInfo()

        End If

    End Sub

End Class
