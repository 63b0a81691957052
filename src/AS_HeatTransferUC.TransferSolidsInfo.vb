' Copies the solids inputs on this control into CurrentFluidObj and handles the buttons and check
' boxes that feed those inputs. TransferSolidsInfo branches on the selected solids source. With no
' solids it calls ResetSolidsObjInfo. User-defined solids are built from the text boxes. Database
' solids load the chosen record and apply only the checked overrides. BTN_SlurryCalcM_Click stores
' curve-fit raw data in mvarLocalSlurryMRawData and LocalSlurryMRawDataUsed, and
' TransferSolidsInfo later copies that data into the solid when a positive M exponent is in use.
Option Strict Off
Option Explicit On

Partial Friend Class AS_HeatTransferUC
	Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Pressure and Temperature are only passed on to SetSolidFractions. In EXE_Mode, On Error
    ''' Resume Next makes a statement that raises an error be skipped, and the rest of the method
    ''' still runs.
    ''' </summary>
    Private Sub TransferSolidsInfo(ByRef Pressure As Single, ByRef Temperature As Single)
        'Reset solids information in fluid object based on user inputs and fluid object variables

        If EXE_Mode Then On Error Resume Next

        ' Holds the database record number taken from the solid name combo. It is -1 when nothing
        ' is selected, and only a value above 0 loads a solid.
        Dim SolidItemNum As Integer
        ' Holds the particle velocity parameter from the form. It is negated when the K option is
        ' chosen, so its sign records which option was used.
        Dim TermVel As Single

        'Set flag that user wants to use a solids component
        Dim selectedsolidssource As solidsourceEnum
        ' The option index of the solids frame is cast straight to solidsourceEnum, so the order
        ' of that frame's options must line up with the enum values.
        selectedsolidssource = CType(GetOption(FRM_SolidProps, -1), solidsourceEnum)

        ' The source is stored before branching, so the fluid object records it even when no
        ' solids are added.
        CurrentFluidObj.FluidSolidSource = selectedsolidssource

        'Set fluid type
        CurrentFluidObj.FluidType = GetFluidTypeFromForm()

        'Add a solid component
        If selectedsolidssource = solidsourceEnum.solidsourceNone Then
            'No solids

            ResetSolidsObjInfo()

            'Set fractions and 50% keeps the densities the same.
            CurrentFluidObj.SetSolidFractions(Pressure, Temperature)

        ElseIf selectedsolidssource = solidsourceEnum.solidsourceUser Then
            'User-defined solids

            With CurrentFluidObj
                'Set number of solids
                .NumSolidsAdded = 1
                ' A user-defined solid resets slot 0 with no database record, and every property
                ' below is then written by hand.
                .ResetSolidObj(0)

                'Set concentration type
                .SolidConcentrationType = CType(CMB_SlurryConcType.SelectedItem.Value, Fluid.conctypeEnum)

                'Set solid concentration
                .SolidConcentration = CSingle(TXT_SolidAmount.Text, False, False)

                ' A solids ratio concentration carries no units, so "None" is forced. Every other
                ' concentration type takes its units from the combo.
                If .SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio Then
                    .SolidConcentrationUnits = "None"
                Else
                    .SolidConcentrationUnits = CMB_SolidConcentrationUnits.Text
                End If

                'Overrides
                .OverrideSolidDensity = 0 'Already filled through LoadFluidProperties (after the initial setup)
                ' The fluid-level overrides stay off because the values are written straight into
                ' FluidSolid below.
                .NewSolidDensityValue = 0

                'Set properties
                With .FluidSolid
                    'Set density
                    .DensityCurveFitType = 1
                    ' With fit type 1, a single constant and no curve-fit temperature units, the
                    ' density typed in is stored as the only constant of the density fit.
                    .NumDensityCurveFitConstants = 1
                    .DensityConstant(0) = CSingle(TXT_SolidDensity.Text, False, False)
                    .DensityUnits = CMB_SolidDensityUnits.Text
                    .OverrideDensityFlag = 0
                    .CurveFitTemperatureUnits = "None"
                End With

                'Send Chase equation data if using the equation
                If GetOption(FRM_CalcMethod, -1) = 0 Then

                    'Overrides
                    .OverrideD50 = 0
                    .OverrideD85 = 0

                    'Set new values through user interface inputs
                    .NewD50Value = 0

                    ' Calc method option 0 clears both particle sizes and their shared units, so
                    ' neither d50 nor d85 is sent.
                    With .FluidSolid
                        .d50 = 0
                        .d85 = 0
                        .d50d85Units = "None"
                        .OverrideD50 = 0
                        .OverrideD85 = 0
                    End With

                Else
                    'Overrides
                    .OverrideD50 = 0

                    'Set new values through user interface inputs
                    .NewD50Value = 0

                    ' For any other calc method, d50 comes from the text box, and its units go
                    ' into d50d85Units, which the two sizes share.
                    With .FluidSolid
                        'Set d50
                        .d50 = CSingle(TXT_SolidD50.Text, False, False)
                        .d50d85Units = CMB_SolidD50Units.Text
                        .OverrideD50 = 0
                    End With

                    'Set d85
                    If GetOption(FRM_MExponent, -1) = 1 Then
                        'Need d85:

                        'Overrides
                        .OverrideD85 = 0

                        'Set new values through user interface inputs
                        .NewD85Value = 0
                        ' Both sizes share d50d85Units, so here the d85 units combo replaces the
                        ' units just set from the d50 combo.
                        With .FluidSolid
                            'Set d85
                            .d85 = CSingle(TXT_SolidD85.Text, False, False)
                            .d50d85Units = CMB_SolidD85Units.Text
                            .OverrideD85 = 0
                        End With

                    Else

                        'Overrides
                        .OverrideD85 = 0

                        .NewD50Value = 0
                        ' When the M option is not 1, d85 is cleared to 0 and only d50 is kept.
                        With .FluidSolid
                            .d85 = 0
                            .OverrideD85 = 0
                        End With

                    End If 'end of 'check  setting d85
                End If 'end of 'check  to see if using Chase equation

                'Set bulk modulus
                .OverrideSolidBulkModulus = 0
                .NewSolidBulkModulusValue = 0

                With .FluidSolid
                    'Set bulk modulus
                    .BulkModulusCurveFitType = 1
                    ' Bulk modulus follows the same single-constant pattern as density, with no
                    ' temperature dependence.
                    .NumBulkModulusCurveFitConstants = 1
                    .BulkModulusConstant(0) = CSingle(TXT_SolidBulkModulus.Text, False, False)
                    .BulkModulusUnits = CMB_SolidBulkModulusUnits.Text
                    .OverrideBulkModulusFlag = 0
                    .CurveFitTemperatureUnits = "None"
                End With

                'Set VoVs
                .OverrideVoVs = 0
                .NewVoVsValue = 0

                With .FluidSolid
                    'Set particle velocity parameter
                    TermVel = CSingle(TXT_SolidTermVelParam.Text, False, False)

                    'This sets the K value.  Then need to update the object logic to allow it
                    If OPT_TermVelParam_K.Checked = True Then TermVel = -TermVel

                    ' The K option is stored as a negative value. For example, an entry of 0.5
                    ' with K selected is stored as -0.5, and the same entry without K is stored as
                    ' 0.5.
                    .VoVs = TermVel
                    .OverrideVoVs = 0
                End With

                'Set m exponent
                .OverrideMExponent = 0
                ' M option 0 uses a positive TXT_SolidM value as entered. A zero or negative entry
                ' falls back to GetSpecialOutputFlags(3). Option 1 and any other option store -1.
                Select Case GetOption(FRM_MExponent, -1)
                    Case 0
                        If CSingle(TXT_SolidM.Text, False, False) > 0 Then
                            .NewMExponentValue = CSingle(TXT_SolidM.Text, False, False)
                        Else
                            'Use default (referencing Table 17.3, pg 17-22, Perry, 7th ed.)
                            .NewMExponentValue = GetSpecialOutputFlags(3, False)
                        End If
                    Case 1
                        .NewMExponentValue = -1
                    Case Else
                        .NewMExponentValue = -1
                End Select

                ' A user-defined solid has no database value to override, so the chosen M is
                ' written directly with its override flag off.
                .FluidSolid.MExponent = .NewMExponentValue
                .FluidSolid.OverrideMExponent = 0 'sets the flag to not override the set value
                ' Raw curve-fit data is attached only when BTN_SlurryCalcM_Click kept at least two
                ' points and M is positive. For example, option 1 gives M = -1, which clears any
                ' raw data even if a fit was run.
                If LocalSlurryMRawDataUsed = 1 And .NewMExponentValue > 0 Then
                    .FluidSolid.MRawDataUsed = LocalSlurryMRawDataUsed
                    .FluidSolid.MRawData.CopyMeFrom(mvarLocalSlurryMRawData)
                Else
                    .FluidSolid.ClearMRawData()
                End If

                'Set fractions and 50% keeps the densities the same.  This also does the mixture density.
                .SetSolidFractions(Pressure, Temperature)

                'Set viscosity overrides
                If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Or SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                    ' The override needs both the box checked and a value above zero. An empty or
                    ' zero entry sends no override. Simple-slurry mode and Jalbelia mode read the
                    ' simple fields, and every other mode reads the advanced fields.
                    If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SlurryViscosity.Text, False, False) > 0 Then
                        .OverrideViscosity = -1
                        .NewViscosity = CSingle(TXT_SlurryViscosity.Text, False, False)
                        .NewViscosityUnits = CMB_SlurryViscosityUnits.Text
                    Else
                        ' When the override is off, only the flag and the units are reset, and
                        ' NewViscosity keeps whatever value it held before.
                        .OverrideViscosity = 0
                        .NewViscosityUnits = "None"
                    End If
                Else
                    If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SlurryViscosityAdv.Text, False, False) > 0 Then
                        .OverrideViscosity = -1
                        .NewViscosity = CSingle(TXT_SlurryViscosityAdv.Text, False, False)
                        .NewViscosityUnits = CMB_ViscosityUnits.Text
                    Else
                        .OverrideViscosity = 0
                        .NewViscosityUnits = "None"
                    End If
                End If

                ' VSM combo indexes 0 and 1 are sent as the codes -1 and -2 with no units. Index 2
                ' sends the typed value with its units. Any other index leaves VsmValue unchanged.
                Select Case CMB_VSMCalcMethod.SelectedIndex
                    Case 0
                        .VsmValue = -1
                        .VsmUnits = "None"
                    Case 1
                        .VsmValue = -2
                        .VsmUnits = "None"
                    Case 2
                        .VsmValue = CSingle(TXT_VsmValue.Text, False, False)
                        .VsmUnits = CMB_VsmUnits.Text
                End Select

                ' Mu_s is zeroed first and filled only in the Minimal calc method, while BedCb
                ' below is filled only outside it. So at most one of the two can carry a typed
                ' value after a transfer.
                .Mu_s = 0
                If OPT_SlurryCalcMethod_Minimal.Checked Then
                    If Not String.IsNullOrEmpty(TXT_Mus.Text) Then
                        .Mu_s = CSingle(TXT_Mus.Text, False, False)
                    End If
                End If

                ' BedCb and its units are reset on every call, so clearing the text box or
                ' switching to Minimal removes a value sent earlier.
                .BedCb = 0
                .BedCbUnits = "None"
                If Not OPT_SlurryCalcMethod_Minimal.Checked Then
                    'No Bed Porosity calculation made here - the Bed Porosity calculation is made in SlurryPipe UC
                    If Not String.IsNullOrEmpty(TXT_BedCb.Text) Then
                        .BedCb = CSingle(TXT_BedCb.Text, False, False)
                        .BedCbUnits = CMB_BedCbUnits.Text
                    End If
                End If
            End With
        ElseIf selectedsolidssource = solidsourceEnum.solidsourceDatabase Then
            'Database solids

            If CMB_SolidName.SelectedIndex >= 0 Then
                ' The Value of each combo item holds the database record number used by
                ' ResetSolidObj.
                SolidItemNum = CType(CMB_SolidName.SelectedItem.Value, Integer)
            Else
                SolidItemNum = -1
            End If

            'Save solid component information
            With CurrentFluidObj
                ' Only a positive record number loads a solid. Zero or -1 falls through to
                ' ResetSolidsObjInfo.
                If SolidItemNum > 0 Then

                    'Set number of solids
                    .NumSolidsAdded = 1
                    'Reset
                    .ResetSolidObj(SolidItemNum)

                    'Set concentration type
                    .SolidConcentrationType = CType(CMB_SlurryConcType.SelectedItem.Value, Fluid.conctypeEnum)

                    'Set solid concentration
                    .SolidConcentration = CSingle(TXT_SolidAmount.Text, False, False)

                    If .SolidConcentrationType = Fluid.conctypeEnum.conctypeSolidsRatio Then
                        .SolidConcentrationUnits = "None"
                    Else
                        .SolidConcentrationUnits = CMB_SolidConcentrationUnits.Text
                    End If

                    ' Each database override needs its box checked and a value above zero. For
                    ' example, a checked box with "0" sends no override. When on, the value goes
                    ' both into the fluid-level New/Override fields and straight into FluidSolid.
                    ' When off, both flags are cleared so the database value applies.
                    If CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SolidDensity.Text, False, False) > 0 Then
                        .OverrideSolidDensity = -1
                        .NewSolidDensityValue = CSingle(TXT_SolidDensity.Text, False, False)
                        .NewSolidDensityUnits = CMB_SolidDensityUnits.Text
                        'Do the override directly to the solids object.
                        .FluidSolid.OverrideDensityFlag = -1
                        .FluidSolid.OverrideDensityValue = .NewSolidDensityValue
                        .FluidSolid.OverrideDensityUnits = .NewSolidDensityUnits
                    Else
                        .OverrideSolidDensity = 0
                        .NewSolidDensityValue = 0
                        .NewSolidDensityUnits = "None"
                        'Now don't use the Density Override field in the solids object
                        .FluidSolid.OverrideDensityFlag = 0
                        .FluidSolid.OverrideDensityUnits = "None"
                    End If

                    If CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SolidD50.Text, False, False) > 0 Then
                        .OverrideD50 = -1
                        .NewD50Value = CSingle(TXT_SolidD50.Text, False, False)
                        .NewD50Units = CMB_SolidD50Units.Text
                        'Do the override directly to the solids object.
                        .FluidSolid.OverrideD50 = -1
                        ' While the override is on, the loaded database d50 is replaced in
                        ' FluidSolid. Unchecking leaves d50 as ResetSolidObj loaded it.
                        .FluidSolid.d50 = .NewD50Value
                        .FluidSolid.OverrideD50Units = .NewD50Units
                    Else
                        .OverrideD50 = 0
                        .NewD50Value = 0
                        .NewD50Units = "None"
                        'Now don't use the D50 Override field in the solids object
                        .FluidSolid.OverrideD50 = 0
                        .FluidSolid.OverrideD50Units = "None"
                    End If

                    If CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SolidD85.Text, False, False) > 0 Then
                        .OverrideD85 = -1
                        .NewD85Value = CSingle(TXT_SolidD85.Text, False, False)
                        .NewD85Units = CMB_SolidD85Units.Text
                        'Do the override directly to the solids object.
                        .FluidSolid.OverrideD85 = -1
                        ' As with d50, the database d85 in FluidSolid is replaced directly while
                        ' this override is on.
                        .FluidSolid.d85 = .NewD85Value
                        .FluidSolid.OverrideD85Units = .NewD85Units
                    Else
                        .OverrideD85 = 0
                        .NewD85Value = 0
                        .NewD85Units = "None"
                        'Now don't use the D85 Override field in the solids object
                        .FluidSolid.OverrideD85 = 0
                        .FluidSolid.OverrideD85Units = "None"
                    End If

                    If CHK_SolidBulkModulusOverride.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SolidBulkModulus.Text, False, False) > 0 Then
                        .OverrideSolidBulkModulus = -1
                        .NewSolidBulkModulusValue = CSingle(TXT_SolidBulkModulus.Text, False, False)
                        .NewSolidBulkModulusUnits = CMB_SolidBulkModulusUnits.Text
                        'Do the override directly to the solids object.
                        .FluidSolid.OverrideBulkModulusFlag = -1
                        .FluidSolid.OverrideBulkModulusValue = .NewSolidBulkModulusValue
                        .FluidSolid.OverrideBulkModulusUnits = .NewSolidBulkModulusUnits
                    Else
                        .OverrideSolidBulkModulus = 0
                        .NewSolidBulkModulusValue = 0
                        .NewSolidBulkModulusUnits = "None"
                        'Now don't use the Bulk Modulus Override field in the solids object
                        .FluidSolid.OverrideBulkModulusFlag = 0
                        .FluidSolid.OverrideBulkModulusUnits = "None"
                    End If

                    ' The entry is read before the check. Unlike the other overrides, any non-zero
                    ' value counts, including a negative one.
                    TermVel = CSingle(TXT_SolidTermVelParam.Text, False, False)

                    If CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Checked And TermVel <> 0 Then
                        .OverrideVoVs = -1
                        'This sets the K value.  Then need to update the object logic to allow it
                        If OPT_TermVelParam_K.Checked Then TermVel = -TermVel
                        .NewVoVsValue = TermVel
                        .FluidSolid.OverrideVoVs = -1
                        .FluidSolid.VoVs = .NewVoVsValue
                    Else
                        .OverrideVoVs = 0
                        .NewVoVsValue = 0
                        ' Only the flags are cleared here, so FluidSolid keeps the VoVs loaded
                        ' from the database record.
                        .FluidSolid.OverrideVoVs = 0
                        'Do NOT reset the database value!
                    End If

                    'Set m exponent
                    If CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                        ' A checked M override follows the same choice as the user-defined branch.
                        ' Here, though, the FluidSolid override flag is set in every case,
                        ' including the -1 stored for option 1.
                        .OverrideMExponent = -1
                        Select Case GetOption(FRM_MExponent, -1)
                            Case 0
                                If CSingle(TXT_SolidM.Text, False, False) > 0 Then
                                    .NewMExponentValue = CSingle(TXT_SolidM.Text, False, False)
                                    .FluidSolid.OverrideMExponent = -1
                                    .FluidSolid.MExponent = .NewMExponentValue
                                Else
                                    'Use default (referencing Table 17.3, pg 17-22, Perry, 7th ed.)
                                    .NewMExponentValue = GetSpecialOutputFlags(3, False)
                                    .FluidSolid.OverrideMExponent = -1
                                    .FluidSolid.MExponent = .NewMExponentValue
                                End If
                            Case 1
                                .NewMExponentValue = -1
                                .FluidSolid.OverrideMExponent = -1
                                .FluidSolid.MExponent = .NewMExponentValue
                            Case Else
                                .NewMExponentValue = -1
                                .FluidSolid.OverrideMExponent = -1
                                .FluidSolid.MExponent = .NewMExponentValue
                        End Select
                        ' The same raw-data rule applies here: at least two fit points and a
                        ' positive M, otherwise the solid's raw data is cleared.
                        If LocalSlurryMRawDataUsed = 1 And .NewMExponentValue > 0 Then
                            .FluidSolid.MRawDataUsed = LocalSlurryMRawDataUsed
                            .FluidSolid.MRawData.CopyMeFrom(mvarLocalSlurryMRawData)
                        Else
                            .FluidSolid.ClearMRawData()
                        End If
                    Else
                        ' Without the override, NewMExponentValue becomes -1 and raw data is
                        ' always cleared. Curve-fit data therefore reaches a database solid only
                        ' through a checked M override.
                        .OverrideMExponent = 0
                        .NewMExponentValue = -1
                        .FluidSolid.OverrideMExponent = 0
                        'Do NOT reset the database value!

                        .FluidSolid.ClearMRawData()
                    End If

                    'Set fractions and 50% keeps the densities the same.  This also does the mixture density.
                    .SetSolidFractions(Pressure, Temperature)

                    'Set viscosity overrides
                    If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Or SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                        If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SlurryViscosity.Text, False, False) > 0 Then
                            .OverrideViscosity = -1
                            .NewViscosity = CSingle(TXT_SlurryViscosity.Text, False, False)
                            .NewViscosityUnits = CMB_SlurryViscosityUnits.Text
                        Else
                            .OverrideViscosity = 0
                            .NewViscosityUnits = "None"
                        End If
                    Else
                        If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Checked And CSingle(TXT_SlurryViscosityAdv.Text, False, False) > 0 Then
                            .OverrideViscosity = -1
                            .NewViscosity = CSingle(TXT_SlurryViscosityAdv.Text, False, False)
                            .NewViscosityUnits = CMB_ViscosityUnits.Text
                        Else
                            .OverrideViscosity = 0
                            .NewViscosityUnits = "None"
                        End If
                    End If
                Else
                    ' No record was selected, so the solids data is reset instead of loaded.
                    ResetSolidsObjInfo()
                End If 'end of 'check  to see if worksheet can return a solid component

                ' The VSM, Mu_s and BedCb settings sit outside the record test, so they are
                ' written even when no database solid was chosen.
                Select Case CMB_VSMCalcMethod.SelectedIndex
                    Case 0
                        .VsmValue = -1
                        .VsmUnits = "None"
                    Case 1
                        .VsmValue = -2
                        .VsmUnits = "None"
                    Case 2
                        .VsmValue = CSingle(TXT_VsmValue.Text, False, False)
                        .VsmUnits = CMB_VsmUnits.Text
                End Select

                ' This is the same Minimal-only rule for Mu_s as in the user-defined branch.
                .Mu_s = 0
                If OPT_SlurryCalcMethod_Minimal.Checked Then
                    If Not String.IsNullOrEmpty(TXT_Mus.Text) Then
                        .Mu_s = CSingle(TXT_Mus.Text, False, False)
                    End If
                End If

                ' As in the user-defined branch, BedCb is sent only outside the Minimal method and
                ' only from a non-empty entry.
                .BedCb = 0
                .BedCbUnits = "None"
                If Not OPT_SlurryCalcMethod_Minimal.Checked Then
                    'No Bed Porosity calculation made here - the Bed Porosity calculation is made in SlurryPipe UC
                    If Not String.IsNullOrEmpty(TXT_BedCb.Text) Then
                        .BedCb = CSingle(TXT_BedCb.Text, False, False)
                        .BedCbUnits = CMB_BedCbUnits.Text
                    End If
                End If
            End With
        Else
            ' Any source value other than the three handled above is treated like no solids.
            ResetSolidsObjInfo()
        End If
    End Sub

    Private Sub BTN_EditSolidDB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditSolidDB.Click
        'Display the edit database form
        Dim EqName As String

        ' The current name is saved before the dialog because FillSolidsCombo rebuilds the list.
        ' The same entry is then reselected by its text, and an empty name skips reselection.
        EqName = CMB_SolidName.Text

        Dim frm As DBManage_Solids_Form = New DBManage_Solids_Form
        frm.ShowDialog(Me)

        FillSolidsCombo()
        If Not EmptyString(EqName) Then
            Call Change_ComboBox_ListIndex(CMB_SolidName, EqName, False, False, False)
        End If
    End Sub

    Private Sub BTN_Search_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Search.Click
        If EXE_Mode Then On Error Resume Next

        ' SearchChempak fills the list view. Focus moves there only when the list is enabled and
        ' visible.
        SearchChempak(LVW_AvailableFluids)
        With LVW_AvailableFluids
            If .Enabled And .Visible Then .Focus()
        End With

    End Sub

    Private Sub BTN_CalcSlurryProps_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_CalcSlurryProps.Click
        Dim tempSI As Single
        Dim ans As Windows.Forms.DialogResult

        ' An empty temperature returns silently while the form is loading. Otherwise it warns the
        ' user and moves focus to the temperature box.
        If String.IsNullOrEmpty(TXT_SimpleTemperature.Text) Then
            If LoadFlag Then Return
            ShowMessage("First enter a Temperature.", MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
            If TXT_SimpleTemperature.Enabled And TXT_SimpleTemperature.Visible Then TXT_SimpleTemperature.Focus()
            Exit Sub
        End If

        'Get temperature in SI
        tempSI = ConvertTemperature(CSingle(TXT_SimpleTemperature.Text, False, False), CMB_SimpleTemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)

        ' The entered temperature is converted into the fluid object's temperature units before
        ' the range check, so MinTemp and MaxTemp are compared in matching units. No is the
        ' default answer, and it clears the properties.
        If (tempSI < CurrentFluidObj.MinTemp) Or (tempSI > CurrentFluidObj.MaxTemp) Then
            ans = ShowMessage(FluidIndVarText(CurrentFluidObj.IndependentVariableType, True, 0) & " is outside range of " & LBL_SimpleTempRange.Text & ". Do you want to calculate properties anyway?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2)
            If ans = DialogResult.No Then
                ClearProperties()
                Exit Sub
            End If
        End If

        ' Both concentration and solids checks must pass before TransferSimpleSlurryPropertyData
        ' runs, and either failure stops the calculation.
        If Not IsConcentrationOK() Then Exit Sub
        If Not IsSolidsInfoOK() Then Exit Sub
        TransferSimpleSlurryPropertyData()
        If CloseFormFlag = False Then
            Exit Sub
        End If
    End Sub

    Private Sub BTN_SlurryCalcM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SlurryCalcM.Click

        Dim myfrm As New SSLMParamCurveFit_Form
        Dim ans As DialogResult

        ' The form's own option index of 1 sets the curve-fit form to water-slurry mode. Any other
        ' index clears it.
        If GetOption(Me, -1) = 1 Then
            myfrm.IsWaterSlurry = True
        Else
            myfrm.IsWaterSlurry = False
        End If

        myfrm.ShowSlurryForm(Me)
        ans = myfrm.ShowDialog

        ' A cancelled fit disposes the form and leaves the stored raw data and TXT_SolidM
        ' unchanged.
        If ans <> Windows.Forms.DialogResult.OK Then
            myfrm.Dispose()
            Exit Sub
        End If

        ' The raw data is always copied on OK, but it is marked as used only with two or more
        ' points. For example, a single point is stored with LocalSlurryMRawDataUsed = 0, so
        ' TransferSolidsInfo clears it from the solid.
        mvarLocalSlurryMRawData.CopyMeFrom(myfrm.RawDataObj)
        If mvarLocalSlurryMRawData.NumDataPoints >= 2 Then
            LocalSlurryMRawDataUsed = 1
        Else
            LocalSlurryMRawDataUsed = 0
        End If

        ' The fitted M goes into TXT_SolidM, which TransferSolidsInfo reads as the M exponent when
        ' its value is positive.
        TXT_SolidM.Text = FormattedNumber(myfrm.SolidM, myfrm.SolidM, myfrm.SolidM, 3)
        myfrm.Dispose()

    End Sub

    Private Sub BTN_SlurryResetAlias_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SlurryResetAlias.Click
        With CurrentFluidObj
            ' The alias is reset to fixed text in both the fluid object and its text box, so the
            ' two stay matched.
            .FluidNameAlias = "Water slurry"
            TXT_SlurryAlias.Text = .FluidNameAlias
        End With
    End Sub

    Private Sub BTN_VariableG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_VariableG.Click
        Dim ans As System.Windows.Forms.DialogResult

        Dim myfrm As New General_Table_Form
        ' The form edits the shared VariableGTable. Only OK writes the grid back through
        ' XferGridRawData, and a cancel leaves the table as it was.
        myfrm.ShowVariableG(SystemData.VariableGTable)

        ans = myfrm.ShowDialog
        If ans <> Windows.Forms.DialogResult.OK Then
            myfrm.Dispose()
            Exit Sub
        End If

        myfrm.XferGridRawData(SystemData.VariableGTable, 1, 1)
        myfrm.Dispose()

    End Sub

    Private Sub CHK_SlurryViscosityOverride_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SlurryViscosityOverride.CheckStateChanged
        ' Check state changes made while the form is loading are ignored, so loading does not
        ' toggle the related controls.
        If LoadFlag Then Exit Sub
        ' In Jalbelia mode the slurry viscosity units and the general viscosity units combos are
        ' switched opposite to each other, so only one is enabled at a time.
        If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
            If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                Call EnableTextBox(TXT_SlurryViscosity, True, False, False)
                Call EnableUnitComboBox(CMB_SlurryViscosityUnits, True, False)
                Call EnableUnitComboBox(CMB_ViscosityUnits, False, True)
            Else
                Call EnableTextBox(TXT_SlurryViscosity, False, False, False)
                Call EnableUnitComboBox(CMB_SlurryViscosityUnits, False, True)
                Call EnableUnitComboBox(CMB_ViscosityUnits, True, False)
            End If
        Else
            If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                Call EnableTextBox(TXT_SlurryViscosity, True, False, False)
                Call ChangeTextBoxEditing(True, TXT_SlurryViscosity)
            Else
                ' Outside Jalbelia mode, unchecking also empties the entry, so a later re-check
                ' starts from a blank value.
                TXT_SlurryViscosity.Text = ""
                Call EnableTextBox(TXT_SlurryViscosity, False, False, False)
                Call ChangeTextBoxEditing(False, TXT_SlurryViscosity)
            End If
        End If
        Call ToggleHighlightTwice()
    End Sub

    Private Sub CHK_SolidD50Override_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidD50Override.CheckStateChanged
        If LoadFlag Then Exit Sub

        Dim prop As solidsPropertyEnum

        ' The d50 override controls react only when the solids option index is 2. Unchecking
        ' disables the entry and its units and calls LoadSolidProperties for d50 only. Checking
        ' enables both for editing.
        If GetOption(FRM_SolidProps, -1) = 2 Then
            If CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                Call EnableTextBox(TXT_SolidD50, False, False, False)
                Call ChangeTextBoxEditing(False, TXT_SolidD50)
                CMB_SolidD50Units.Enabled = False
                prop = solidsPropertyEnum.solidsPropertyD50
                Call LoadSolidProperties(prop)
            Else
                'Enable the Override D50
                Call EnableTextBox(TXT_SolidD50, True, False, False)
                Call ChangeTextBoxEditing(True, TXT_SolidD50)
                CMB_SolidD50Units.Enabled = True
            End If
        End If
        Call ToggleHighlightTwice()
    End Sub

End Class
