' Validates, clears and loads the solids and slurry inputs on the heat transfer control's slurry
' tab. Load_SimpleSlurry fills the form from ComponentData.SystemData through LoadEnvironmentInfo
' and LoadSolidInfo, and recalculates mixture properties only when saved density units exist. On
' close, DataOnCloseOKSimple checks the ambient pressure and Reynolds number inputs and calls
' IsSolidsInfoOK when a solids source is chosen. IsSolidsInfoOK picks its field checks from two
' option frames, the solids source and the calculation method. The checks share one Boolean flag,
' and the result is decided only from its final value.
Option Compare Text
Option Explicit On

Imports DevExpress.XtraEditors

Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl
#Region "Solids Tab Events and Code"

    ''' <summary>
    ''' Each check box is unchecked and then its CheckStateChanged handler is called directly.
    ''' WinForms raises CheckStateChanged only when the state actually changes, so a box that was
    ''' already unchecked would otherwise skip the handler's work.
    ''' </summary>
    Private Sub ClearOverrides()
        '  clears all solids override check boxes

        CHK_SolidDensityOverride.CheckState = CheckState.Unchecked
        ' The handler gets the check box itself as sender and an empty EventArgs, the same
        ' arguments a real event would pass.
        CHK_SolidDensityOverride_CheckStateChanged(CHK_SolidDensityOverride, New System.EventArgs())

        CHK_SolidD50Override.CheckState = CheckState.Unchecked
        CHK_SolidD50Override_CheckStateChanged(CHK_SolidD50Override, New System.EventArgs())

        CHK_SolidD85Override.CheckState = CheckState.Unchecked
        CHK_SolidD85Override_CheckStateChanged(CHK_SolidD85Override, New System.EventArgs())

        CHK_SolidDensityOverride.CheckState = CheckState.Unchecked
        CHK_SolidDensityOverride_CheckStateChanged(CHK_SolidDensityOverride, New System.EventArgs())

        CHK_SolidTermVelParamOverride.CheckState = CheckState.Unchecked
        CHK_SolidTermVelParamOverride_CheckStateChanged(CHK_SolidTermVelParamOverride, New System.EventArgs())

        CHK_SolidMOverride.CheckState = CheckState.Unchecked
        CHK_SolidMOverride_CheckStateChanged(CHK_SolidMOverride, New System.EventArgs())
    End Sub


    ''' <summary>
    ''' Blanks every solids property text box so a new solid can be entered. It does not touch the
    ''' override check boxes; ClearOverrides resets those.
    ''' </summary>
    Private Sub ClearSolidProperties()
        '   Clear the solids textboxes for new solids entry.
        TXT_SolidDensity.Text = ""
        TXT_SolidD50.Text = ""
        TXT_SolidD85.Text = ""
        TXT_SolidBulkModulus.Text = ""
        TXT_SolidTermVelParam.Text = ""
        TXT_SolidM.Text = ""
        ' Resetting the M option to Calculated changes what IsSolidsInfoOK checks later: the d85
        ' size and the d85 >= d50 rule apply, and the user M value is skipped.
        OPT_SolidMCalc_Calculated.Checked = True
    End Sub


    ''' <summary>
    ''' Returns True when the simple-mode slurry inputs pass their checks and False otherwise. It
    ''' combines the local flag with the module-level CloseFormFlag.
    ''' </summary>
    Private Function DataOnCloseOKSimple() As Boolean
        Dim flag As Boolean

        ' The result starts as True and is set to False at the end only if a check failed.
        DataOnCloseOKSimple = True

        '  Check to be sure the form information is OK
        CloseFormFlag = True
        ' CloseFormFlag is set to True just above, so only a procedure that runs during this call
        ' can leave it False and fail the close.
        flag = False
        Dim solidsource As GlobalDeclarations.solidsourceEnum
        ' The selected option in FRM_SolidProps is read as a solids source enum value. A nonzero
        ' value means solids data must be validated.
        solidsource = CType(CommonControls.GetOption(FRM_SolidProps), GlobalDeclarations.solidsourceEnum)
        ' IsSolidsInfoOK shows its own messages and switches tabs. Its False result is turned into
        ' the shared flag, so the later checks still run.
        If solidsource <> 0 Then
            If Not IsSolidsInfoOK() Then flag = True
        End If
        '  Check the "simple" ambient pressure variation option.
        If OPT_ConstantAmbientPressure.Checked Or OPT_SubZeroDensity.Checked Then
            ' The ambient pressure value and units are checked in both constant-pressure and
            ' sub-zero density modes, because both use that pressure.
            Junction_Mod.ChkSpecWinPress(TXT_AmbientPressure, CMB_AmbientPressureUnits, _
                                         "Ambient Pressure", flag, True)
        End If
        ' The sub-zero density is checked only when that option is selected. In the other modes
        ' the text box is not validated.
        If OPT_SubZeroDensity.Checked Then
            CommonControls.CheckParameterMagnitude(TXT_SubZeroDensity, "Sub-Zero Density", 0.0F,
                                                   GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                                   0.0F, _
                                                   GlobalDeclarations.magnitudeValueTypeEnum.Greater, _
                                                   flag)
        End If
        If OPT_PAmbientTable.Checked Then
            With mvarLocalPAmbientTable
            End With
        End If

        '  Check the transition Reynold's numbers.
        CommonControls.CheckParameterMagnitude(TXT_Laminar, "Laminar Reynolds Number", 0.0F, _
                                               GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                               CommonNumbers.CSingle(TXT_Turbulent.Text), _
                                               GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                               flag)
        ' The laminar check above takes the turbulent box's current value as its bound, so the two
        ' transition numbers are compared before the turbulent value gets its own check here
        ' against 1.0.
        CommonControls.CheckParameterMagnitude(TXT_Turbulent, "Turbulent Reynolds Number", 0.0F, _
                                               GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                               1.0F, _
                                               GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag)
        '  Must test global closeformflag because it is set by other procedures.
        If CloseFormFlag = False Then flag = True
        ' Either a failed local check or a cleared CloseFormFlag makes the function return False.
        ' Example: if the Reynolds checks pass but another procedure set CloseFormFlag to False,
        ' the flag becomes True and the result is False.
        If flag = True Then DataOnCloseOKSimple = False

    End Function

    Private Sub FillConcTypeCombo()
        '-------------------------------------------------------------------------------------------------------------------
        'PURPOSE:   Fills the slurry concentration type combo with the enumerated value of concentration type.  The index
        '               of the list is set to the enumerated value (ie listindex = enumvalue).
        '
        'PARAMETERS:
        '   None.
        '
        'RETURNS:   None.
        '-------------------------------------------------------------------------------------------------------------------

        If GlobalDeclarations.EXE_Mode Then
            ' In EXE mode, a runtime error on any later statement is skipped and execution goes on
            ' to the next line, so a failure while filling the combo does not stop the form.
            On Error Resume Next
        End If

        With CMB_SlurryConcType
            ' The four entries are added between BindStart and BindEnd. The value given with each
            ' entry equals its position, so SelectedIndex can be used directly as the
            ' concentration type value.
            .BindStart()

            .AFTListAdd("Grams per Liter of Mixture", 0)
            .AFTListAdd("Volume Fraction", 1)
            .AFTListAdd("Mass Fraction", 2)
            .AFTListAdd("Solids Ratio (M-solids/M-liquid)", 3)
            .BindEnd()

            ' In Jalbelia mode the default is Grams per Liter (index 0); in every other mode it is
            ' Volume Fraction (index 1).
            If (Workspace_Mod.SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia) Then
                .SelectedIndex = 0
            Else
                .SelectedIndex = 1
            End If
        End With

    End Sub


    ''' <summary>
    ''' Fills the solids name combo from ComponentData.SolidsObj. It enables or disables both the
    ''' combo and the database source option based on whether any solids exist.
    ''' </summary>
    Private Sub FillSolidsCombo()
        Dim SolidCount As Integer

        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        With CMB_SolidName
            .BindStart()
            ' Solids objects are indexed from 1 to NumSolidsObjs, and each entry's value is that
            ' index. If NumSolidsObjs is 0, the loop body never runs.
            For SolidCount = 1 To ComponentData.NumSolidsObjs
                .AFTListAdd(ComponentData.SolidsObj(SolidCount).SolidName, _
                            SolidCount)
            Next SolidCount
            .BindEnd()
            ' With no solids in the list, the database source cannot be chosen. Example:
            ' NumSolidsObjs = 0 leaves Items.Count at 0, so both the combo and
            ' OPT_SolidSource_Database are disabled.
            If (.Items.Count = 0) Then
                .Enabled = False
                OPT_SolidSource_Database.Enabled = False
            Else
                .Enabled = True
                OPT_SolidSource_Database.Enabled = True
            End If
        End With
    End Sub

    Private Function IsSolidsInfoOK() As Boolean
        '-------------------------------------------------------------------------------------------------------------------
        'PURPOSE:   Checks to be sure that the solids properties to be used in the calculations are in acceptable bounds.
        '
        '   NOTE:   This function assumes that the information in the dialog does not have to be transferred, since the
        '               user is not given this option at this time.
        '
        'PARAMETERS:
        '   None.
        '
        'RETURNS:   TRUE     - Solids information acceptable.
        '           FALSE    - Solids information not acceptable.
        '-------------------------------------------------------------------------------------------------------------------

        If GlobalDeclarations.EXE_Mode Then
            ' In EXE mode, statements that raise errors are skipped. A check that fails this way
            ' leaves flag unchanged instead of stopping validation.
            On Error Resume Next
        End If

        Dim solidsource As GlobalDeclarations.solidsourceEnum
        Dim slurrycalctype As GlobalDeclarations.slurrycalcEnum
        Dim flag As Boolean
        Dim ErrorStr As String

        flag = False
        ' Both option frames are read once, up front. The solids source selects the Select Case
        ' branch, and the calculation method decides which size, velocity and friction checks
        ' apply inside it.
        solidsource = CType(CommonControls.GetOption(FRM_SolidProps), GlobalDeclarations.solidsourceEnum)
        slurrycalctype = CType(CommonControls.GetOption(FRM_CalcMethod), GlobalDeclarations.slurrycalcEnum)

        ' With no solids source, there is nothing to validate and the function returns True at
        ' once. The slurry viscosity check further down is also skipped in this case.
        If solidsource = GlobalDeclarations.solidsourceEnum.solidsourceNone Then
            Return True
        End If

        If flag = False Then
            '   Check the solids properties
            Select Case solidsource

                ' User-entered solids: every required property is checked directly from its text
                ' box. There are no override check boxes in this branch.
                Case GlobalDeclarations.solidsourceEnum.solidsourceUser
                    ' Density and bulk modulus are checked for every calculation method. Only
                    ' these two calls in the user branch pass the extra True argument.
                    CommonControls.CheckParameterMagnitude(TXT_SolidDensity, "Solids Density", 0.0F, _
                                                           GlobalDeclarations.magnitudeValueTypeEnum.Zero, 0.0F, _
                                                           GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag, True)
                    ' The d50 size is skipped in Minimal mode and checked in Simplified and
                    ' Detailed modes.
                    If slurrycalctype <> GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
                        CommonControls.CheckParameterMagnitude(TXT_SolidD50, "d50 Size", 0.0F, _
                                                                GlobalDeclarations.magnitudeValueTypeEnum.Zero, 0.0F, _
                                                                GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag)
                    End If

                    ' The d85 size is needed only when M is calculated and the mode is not
                    ' Minimal. A user-specified M skips both the d85 check and the d85 >= d50
                    ' rule.
                    If slurrycalctype <> GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal And _
                        OPT_SolidMCalc_Calculated.Checked = True Then
                        CommonControls.CheckParameterMagnitude(TXT_SolidD85, "d85 Size", 0.0F, _
                                                               GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                                               0.0F, GlobalDeclarations.magnitudeValueTypeEnum.Greater, _
                                                               flag)
                        ' The two sizes are parsed from text and compared. Example: d50 = 0.5 and
                        ' d85 = 0.3 gives 0.3 < 0.5, so flag is set and the message is shown.
                        ' Equal values pass.
                        If (CommonNumbers.CSingle(TXT_SolidD85.Text) < CommonNumbers.CSingle(TXT_SolidD50.Text)) Then
                            flag = True
                            ErrorStr = "The d85 value must be greater than or equal " & _
                               "to the d50 value."
                            Common_Mod.ShowMessage(ErrorStr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        End If
                    End If
                    CommonControls.CheckParameterMagnitude(TXT_SolidBulkModulus, "Solids Bulk Modulus", 0.0F, _
                                                           GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                                           0.0F, _
                                                           GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag, True)
                    ' The terminal velocity parameter is checked only in Detailed mode, with
                    ' bounds of 0.0 and 1.0.
                    If slurrycalctype = GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed Then
                        CommonControls.CheckParameterMagnitude(TXT_SolidTermVelParam, _
                                                               "Terminal Velocity Parameter", _
                                                               0.0F, _
                                                               GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                                               1.0F, _
                                                               GlobalDeclarations.magnitudeValueTypeEnum.Less, flag)
                    End If
                    ' The user M value is checked only when the user-specified M option is
                    ' selected and the mode is not Minimal, which is the opposite condition to the
                    ' d85 check above.
                    If OPT_SolidMCalc_User.Checked And (slurrycalctype <> _
                         GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal) Then
                        CommonControls.CheckParameterMagnitude(TXT_SolidM, "User Specified M Value", 0.0F, _
                                                        GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                                        0.0F, _
                                                        GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag)

                    End If
                    ' The deposition velocity box is checked only when the third entry of
                    ' CMB_VSMCalcMethod is selected.
                    If CMB_VSMCalcMethod.SelectedIndex = 2 Then
                        CommonControls.CheckParameterMagnitude(TXT_VsmValue, _
                                     "Deposition Velocity (Vsm) Value", _
                                     0.0F, _
                                     magnitudeValueTypeEnum.Zero, _
                                     0.0F, _
                                     magnitudeValueTypeEnum.Greater, flag)
                    End If
                    ' The sliding friction coefficient applies only in Minimal mode, which is the
                    ' mirror of the d50 and d85 checks.
                    If slurrycalctype = GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
                        CommonControls.CheckParameterMagnitude(TXT_Mus, "Sliding Friction Coefficient", 0.0F, _
                                                       GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                                       0.0F, _
                                                       GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag)
                    End If

                    '   Make sure the bed concentrtion is reasonable.
                    If String.IsNullOrEmpty(TXT_BedCb.Text) = False Then
                        ' An empty bed concentration box skips all bed checks. Otherwise the bound
                        ' depends on the units text: 100 when the units are "Percent", and 1 for
                        ' any other units.
                        If CMB_BedCbUnits.Text = "Percent" Then
                            '   Check the percentage value.
                            CommonControls.CheckParameterMagnitude(TXT_BedCb, "Bed Concentration", 0.0F, _
                                    GlobalDeclarations.magnitudeValueTypeEnum.Less, 100.0F, _
                                    GlobalDeclarations.magnitudeValueTypeEnum.Zero, flag)
                            '   If the value is <= 1, ask the user if that value is reasonable.
                            If CommonNumbers.CSingle(TXT_BedCb.Text) <= 1.0F Then
                                ' The prompt appears only for percent values at or below 1.
                                ' Example: 0.8 triggers it and 45 does not. It appears even if the
                                ' magnitude check above has already failed.
                                ErrorStr = "Typically the bed concentration is much " & _
                                    "greater than 1%. The value enterd is " & TXT_BedCb.Text & _
                                    "%. Do you want to continue using this value?"
                                ' No is the default button, so pressing Enter rejects the low
                                ' value. Yes keeps the value and leaves flag as it was.
                                If Common_Mod.ShowMessage(ErrorStr, MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, _
                                        MessageBoxDefaultButton.Button2) = DialogResult.No Then
                                    ' On No, focus moves to the bed concentration box so the user
                                    ' can edit it, and the check fails.
                                    Me.TXT_BedCb.Focus()
                                    flag = True
                                End If
                            End If
                        Else
                            '   Assume that the Cv units were selected.  Make sure the bed
                            '   conc is less than 100%.
                            CommonControls.CheckParameterMagnitude(TXT_BedCb, "Bed Concentration", 0.0F, _
                                    GlobalDeclarations.magnitudeValueTypeEnum.Less, 1.0F, _
                                    GlobalDeclarations.magnitudeValueTypeEnum.Zero, flag)
                        End If
                    End If

                ' Library solids: a solid name must be chosen. Each property is checked under an
                ' "Override" label when its override box is checked, and under the plain label
                ' otherwise; the bounds are the same either way.
                Case GlobalDeclarations.solidsourceEnum.solidsourceDatabase
                    ' A blank solids name fails at once with a message box. The remaining property
                    ' checks still run, so more than one message can appear.
                    If CommonStrings.EmptyString(CMB_SolidName.Text) Then
                        flag = True
                        MsgBox("Please select a solids name from the library or select" & _
                               " 'No Solids Added'.", MsgBoxStyle.Exclamation, GlobalDeclarations.AFTAppName)
                    End If

                    '  Only overidden parameters need to be checked in the library.

                    If CHK_SolidDensityOverride.CheckState = CheckState.Checked Then

                        CommonControls.CheckParameterMagnitude(TXT_SolidDensity, "Solids Density Override", 0.0F, _
                                                               GlobalDeclarations.magnitudeValueTypeEnum.Zero, 0.0F, _
                                                               GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag)
                    Else
                        CommonControls.CheckParameterMagnitude(TXT_SolidDensity, "Solids Density", 0.0F, _
                                                    GlobalDeclarations.magnitudeValueTypeEnum.Zero, 0.0F, _
                                                    GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag)
                    End If


                    ' The d50 label changes with its override box, but in both cases d50 is
                    ' checked only outside Minimal mode.
                    If CHK_SolidD50Override.CheckState = CheckState.Checked Then
                        If slurrycalctype <> GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
                            CommonControls.CheckParameterMagnitude(TXT_SolidD50, "D50 Size Override", 0.0F, _
                                                                    GlobalDeclarations.magnitudeValueTypeEnum.Zero, 0.0F, _
                                                                    GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag)
                        End If
                    Else
                        If slurrycalctype <> GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
                            CommonControls.CheckParameterMagnitude(TXT_SolidD50, "D50 Size", 0.0F, _
                                                                    GlobalDeclarations.magnitudeValueTypeEnum.Zero, 0.0F, _
                                                                    GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag)
                        End If

                    End If
                    '       The D85 size check is a test so see if the override check
                    '       box is checked.  If it is, the test_name is modified to show
                    '       that this box is part of an override.
                    If slurrycalctype <> GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal And _
                    OPT_SolidMCalc_Calculated.Checked = True Then
                        ' Same conditions as in the user branch: this runs when the mode is not
                        ' Minimal and M is calculated. The override box only changes the name used
                        ' for the d85 field.
                        If CHK_SolidD85Override.CheckState = CheckState.Checked Then
                            CommonControls.CheckParameterMagnitude(TXT_SolidD85, "d85 Size Override", 0.0F, _
                                                                   GlobalDeclarations.magnitudeValueTypeEnum.Zero, 0.0F, _
                                                                   GlobalDeclarations.magnitudeValueTypeEnum.Greater, _
                                                                   flag)
                        Else
                            CommonControls.CheckParameterMagnitude(TXT_SolidD85, "d85 Size", 0.0F, _
                                                                   GlobalDeclarations.magnitudeValueTypeEnum.Zero, 0.0F, _
                                                                   GlobalDeclarations.magnitudeValueTypeEnum.Greater, _
                                                                   flag)
                        End If
                        ' The same d85 >= d50 comparison as the user branch, run on whatever
                        ' values are in the boxes, whether those came from the library or from
                        ' overrides.
                        If (CommonNumbers.CSingle(TXT_SolidD85.Text) < CommonNumbers.CSingle(TXT_SolidD50.Text)) Then
                            flag = True
                            ErrorStr = "The d85 value must be greater than or equal " & _
                               "to the d50 value."
                            Common_Mod.ShowMessage(ErrorStr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        End If
                    End If


                    '       Did the user toggle Bulk Modulus Override
                    CommonControls.CheckParameterMagnitude(TXT_SolidBulkModulus, "Solids Bulk Modulus", 0.0F, _
                                                           GlobalDeclarations.magnitudeValueTypeEnum.Zero, 0.0F, _
                                                           GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag)
                    '       Did the user toggle Terminal Velocity Override
                    If slurrycalctype = GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed Then
                        ' Terminal velocity is checked only in Detailed mode. Either label uses
                        ' the same 0.0 to 1.0 bounds.
                        If CHK_SolidTermVelParamOverride.CheckState = CheckState.Checked Then
                            CommonControls.CheckParameterMagnitude(TXT_SolidTermVelParam, _
                                                                   "Terminal Velocity Parameter Override", _
                                                                   0.0F, _
                                                                   GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                                                   1.0F, _
                                                                   GlobalDeclarations.magnitudeValueTypeEnum.Less, flag)
                        Else
                            CommonControls.CheckParameterMagnitude(TXT_SolidTermVelParam, _
                                                                   "Terminal Velocity Parameter", _
                                                                   0.0F, _
                                                                   GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                                                   1.0F, _
                                                                   GlobalDeclarations.magnitudeValueTypeEnum.Less, flag)
                        End If
                    End If
                    '       Did the user toggle M Override
                    If OPT_SolidMCalc_User.Checked And _
                              (slurrycalctype <> GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal) Then
                        CommonControls.CheckParameterMagnitude(TXT_SolidM, "User Specified M Value", 0.0F, _
                                                        GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                                        0.0F, _
                                                        GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag)

                    End If
                    '       Did user toggle the Vsm Override
                    If CMB_VSMCalcMethod.SelectedIndex = 2 Then
                        ' The deposition velocity check follows the same combo entry rule as in
                        ' the user branch.
                        CommonControls.CheckParameterMagnitude(TXT_VsmValue, _
                                     "Deposition Velocity (Vsm) Value", _
                                     0.0F, _
                                     magnitudeValueTypeEnum.Zero, _
                                     0.0F, _
                                     magnitudeValueTypeEnum.Greater, flag)
                    End If
                    If slurrycalctype = GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
                        CommonControls.CheckParameterMagnitude(TXT_Mus, "Sliding Friction Coefficient", 0.0F, _
                                                       GlobalDeclarations.magnitudeValueTypeEnum.Zero, _
                                                       0.0F, _
                                                       GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag)
                    End If

                    '   Make sure the bed concentrtion is reasonable.
                    If String.IsNullOrEmpty(TXT_BedCb.Text) = False Then
                        ' For library solids, the bed concentration gets only the range check. The
                        ' low-percentage confirmation prompt is asked only in the user branch.
                        If CMB_BedCbUnits.Text = "Percent" Then
                            '   Check the percentage value.
                            CommonControls.CheckParameterMagnitude(TXT_BedCb, "Bed Concentration", 0.0F, _
                                    GlobalDeclarations.magnitudeValueTypeEnum.Less, 100.0F, _
                                    GlobalDeclarations.magnitudeValueTypeEnum.Zero, flag)
                        Else
                            '   Assume that the Cv units were selected.  Make sure the bed
                            '   conc is less than 100%.
                            CommonControls.CheckParameterMagnitude(TXT_BedCb, "Bed Concentration", 0.0F, _
                                    GlobalDeclarations.magnitudeValueTypeEnum.Less, 1.0F, _
                                    GlobalDeclarations.magnitudeValueTypeEnum.Zero, flag)
                        End If
                    End If

            ' Any other source value runs no property checks, but the slurry viscosity check below
            ' still applies.
            Case Else

            End Select

            '  ----------------------------------
            '   OTHER SLURRY INFO CHECKS
            '  ----------------------------------
            '   Check other slurry data properties.  These checks are done regardless
            '   of the solids data source selected.
            If Me.FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                ' The slurry viscosity override is validated only in the simple slurry display
                ' mode and only when its box is checked.
                If CHK_SlurryViscosityOverride.CheckState = CheckState.Checked Then
                    CommonControls.CheckParameterMagnitude(TXT_SlurryViscosity, "Viscosity Override", 0.0F, _
                                                           GlobalDeclarations.magnitudeValueTypeEnum.Zero, 0.0F, _
                                                           GlobalDeclarations.magnitudeValueTypeEnum.Greater, flag)
                End If
            End If

            ' Any failure switches the tab control to the slurry data page, so the fields named in
            ' the messages are visible.
            If flag Then
                Me.SSTab.SelectedTab = Me.SSTab_SlurryData
            End If
        End If

        ' The result is the inverse of the shared flag: True only if no check, prompt or name test
        ' set it.
        IsSolidsInfoOK = Not flag

    End Function

    ''' <summary>
    ''' Gives code elsewhere in the assembly read-only access to the mvarLocalSlurryMRawData field.
    ''' There is no setter, so the field itself can only be replaced inside this class.
    ''' </summary>
    Friend ReadOnly Property LocalSlurryMRawData() As RawDataSet
        Get
            Return mvarLocalSlurryMRawData
        End Get
    End Property

    ''' <summary>
    ''' Loads the simple slurry form from ComponentData.SystemData in this order: calculation
    ''' method, units combos, environment, fluid names, solids, then mixture properties. LoadFlag is
    ''' True for the whole load.
    ''' </summary>
    Private Sub Load_SimpleSlurry()
        '   This private function loads the "Simple" slurry input form with data
        '   from the database.

        Dim Temperature As Single
        Dim temp_bool As Boolean

        '   Set the loading flag
        LoadFlag = True

        ' Every read below is from ComponentData.SystemData. Members that start with a dot in the
        ' nested With CurrentFluidObj block refer to the fluid object instead.
        With ComponentData.SystemData
            ' An unrecognized calculation method leaves all three method option buttons as they
            ' were.
            Select Case .SlurryCalcMethod
                Case GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal
                    OPT_SlurryCalcMethod_Minimal.Checked = True
                Case GlobalDeclarations.slurrycalcEnum.slurrycalcSimplified
                    OPT_SlurryCalcMethod_Simplified.Checked = True
                Case GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed
                    OPT_SlurryCalcMethod_Detailed.Checked = True
                Case Else
            End Select

            '  Set the standard database option
            OPT_Database_AFTStandard.Checked = True
            OPT_PropertyVariation_Constant.Checked = True

            '   Load the parameter combos and the parameter information.

            '   First, change the temperature combo list, then fill the actual temperature
            '   value.  Change_ComboBox_ListIndex returns TRUE if the conversion was
            '   successful.
            temp_bool = CommonControls.Change_ComboBox_ListIndex(CMB_SimpleTemperatureUnits, .TemperatureUnits)

            ' The temperature text is filled only if the stored units were found in the combo.
            ' Otherwise the box is blanked, so a value is never shown with the wrong units.
            If temp_bool Then
                Me.TXT_SimpleTemperature.Text = CommonStrings.ToSTR(.Temperature)
                ' The temperature passed to LoadSolidInfo is always converted to "deg. C",
                ' whatever units are displayed. Unmatched units give 0.0 instead.
                Temperature = Units_Mod.ConvertTemperature(.Temperature, .TemperatureUnits, "deg. C")
            Else
                Me.TXT_SimpleTemperature.Text = ""
                Temperature = 0.0F
            End If

            '   Repeat this for density.
            temp_bool = CommonControls.Change_ComboBox_ListIndex(CMB_SlurryDensityUnits, .DensityUnits)
            '   Do the same for viscosity
            temp_bool = CommonControls.Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, .ViscosityUnits)
            '   And vapor pressure
            temp_bool = CommonControls.Change_ComboBox_ListIndex(CMB_SlurryVPUnits, .VaporPressureUnits)
            ' The density, viscosity, vapor pressure and bulk modulus unit combos are set in turn.
            ' Each result overwrites temp_bool and is not used, so units that are not found leave
            ' those combos as they were.
            temp_bool = CommonControls.Change_ComboBox_ListIndex(CMB_SlurryBulkModulusUnits, .BulkModulusUnits)

            '   Set the "Simple" slurry model type.  Use the enumerated value as the list index.
            CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(.ViscosityData.aes)

            '   Set the environment information
            LoadEnvironmentInfo()

            '   Let's define the fluid object associated with this load.
            With CurrentFluidObj
                ' The fluid falls back to water when no density units have been saved and the form
                ' usage type is not 3. The alias set here is then copied into TXT_SlurryAlias.
                If (CommonStrings.EmptyString(ComponentData.SystemData.DensityUnits) And _
                        (mvarFormUsageType <> 3)) Then

                    .FluidType = 1
                    .FluidName = "Water (liquid)"
                    .FluidNameAlias = "Water slurry"
                End If

                '   Put the slurry name in the form's alias text box.
                Me.TXT_SlurryAlias.Text = .FluidNameAlias

            End With

            ' Solids are loaded after the temperature is resolved, because LoadSolidInfo receives
            ' the temperature in degrees C, or 0.0 when the temperature units could not be
            ' matched.
            Call LoadSolidInfo(Temperature)
            '   Calculate the slurry mixture properties.
            If CommonStrings.EmptyString(ComponentData.SystemData.DensityUnits) = False Then
                ' Mixture properties are recalculated by calling the button's click handler, but
                ' only when density units were saved. With empty units the handler is not called.
                BTN_CalcSlurryProps_Click(BTN_CalcSlurryProps, New System.EventArgs())
            End If

        End With

        '   Reset the loading flag
        LoadFlag = False

    End Sub

    ''' <summary>
    ''' Sets the ambient pressure mode, the gravity and the transition Reynolds numbers from
    ''' SystemData. Each pressure mode fills only the boxes it uses.
    ''' </summary>
    Private Sub LoadEnvironmentInfo()
        Dim temp_bool As Boolean

        With ComponentData.SystemData
            ' An unrecognized variation value leaves the ambient pressure option buttons as they
            ' were and loads no pressure data.
            Select Case .AmbientPressureVariation
                Case GlobalDeclarations.AmbientPressureVariationEnum.ConstantPressure

                    OPT_ConstantAmbientPressure.Checked = True
                    ' The stored units are trimmed before matching, so trailing spaces do not stop
                    ' a unit from being found.
                    temp_bool = CommonControls.Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, .AmbientPressureUnits.Trim)

                    ' The pressure text is filled only when the units matched, so the number is
                    ' never shown against the wrong unit.
                    If temp_bool Then
                        Me.TXT_AmbientPressure.Text = CommonStrings.ToSTR(.AmbientPressure)
                    End If
                Case GlobalDeclarations.AmbientPressureVariationEnum.SubZeroDensity
                    OPT_SubZeroDensity.Checked = True
                    temp_bool = CommonControls.Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, .AmbientPressureUnits.Trim)

                    If temp_bool Then
                        Me.TXT_AmbientPressure.Text = CommonStrings.ToSTR(.AmbientPressure)
                    End If

                    ' Sub-zero density mode needs both the ambient pressure and the sub-zero
                    ' density. Each value is filled only if its own units matched.
                    temp_bool = CommonControls.Change_ComboBox_ListIndex(CMB_SubZeroDensityUnits, _
                                                .AmbientPressSubZeroDensityUnits.Trim)
                    If temp_bool Then
                        Me.TXT_SubZeroDensity.Text = CommonStrings.ToSTR(.AmbientPressSubZeroDensity)
                    End If
                Case GlobalDeclarations.AmbientPressureVariationEnum.UseTable
                    OPT_PAmbientTable.Checked = True
                    ' The saved table is copied into the form's local table with CopyMeFrom,
                    ' instead of assigning the SystemData table itself.
                    mvarLocalPAmbientTable.CopyMeFrom(.AmbientPressureTable)
                Case Else
            End Select
            ' Gravity and both Reynolds transition numbers are loaded no matter which ambient
            ' pressure mode was selected.
            Me.TXT_Gravity.Text = CommonStrings.ToSTR(.Gravity)
            '   Set the transition Reynold's numbers.
            Me.TXT_Laminar.Text = CommonStrings.ToSTR(.ReTransLam)
            Me.TXT_Turbulent.Text = CommonStrings.ToSTR(.ReTransTurb)
        End With

    End Sub
#End Region

End Class
