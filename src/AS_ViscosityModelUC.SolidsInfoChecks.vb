' Validates, clears and loads the solids, fluid and environment inputs of the simple slurry view
' of this user control. DataOnCloseOKSimple is the close-time gate: it runs IsSolidsInfoOK and
' then the pressure and Reynolds number checks. Each check receives one shared failure flag, which
' is read afterward to decide a single Boolean result. Load_SimpleSlurry copies
' ComponentData.SystemData into the controls with LoadFlag raised, calls LoadEnvironmentInfo and
' then LoadSolidInfo, and finally reruns the slurry property calculation when stored units exist.
' ClearOverrides, ClearSolidProperties and the two combo fillers reset or populate the solids
' inputs that the validation later reads.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports DevExpress.Utils.Menu
Imports DevExpress.Spreadsheet.Charts
Imports DevExpress.XtraRichEdit.Layout
Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

    '==================================================================================
    Private Sub ClearOverrides()

        'Remove any Overrides in Solids Info
        CHK_SolidDensityOverride.CheckState = CheckState.Unchecked
        ' CheckStateChanged is raised only when the state actually changes, so the handler is also
        ' called directly. This makes its work run even when the box was already unchecked. When
        ' the box was checked, the handler can run twice.
        CHK_SolidDensityOverride_CheckStateChanged(CHK_SolidDensityOverride, New System.EventArgs())
        CHK_SolidD50Override.CheckState = CheckState.Unchecked
        CHK_SolidD50Override_CheckStateChanged(CHK_SolidD50Override, New System.EventArgs())
        CHK_SolidD85Override.CheckState = CheckState.Unchecked
        CHK_SolidD85Override_CheckStateChanged(CHK_SolidD85Override, New System.EventArgs())

        CHK_SolidDensityOverride.CheckState = CheckState.Unchecked
        CHK_SolidDensityOverride_CheckStateChanged(CHK_SolidDensityOverride, New System.EventArgs())
        ' The terminal velocity parameter and M overrides are cleared the same way, so their
        ' dependent controls follow the unchecked state.
        CHK_SolidTermVelParamOverride.CheckState = CheckState.Unchecked
        CHK_SolidTermVelParamOverride_CheckStateChanged(CHK_SolidTermVelParamOverride, New System.EventArgs())
        CHK_SolidMOverride.CheckState = CheckState.Unchecked
        CHK_SolidMOverride_CheckStateChanged(CHK_SolidMOverride, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Blanks every solid property box and sets the M option back to Calculated. With Calculated
    ''' selected, IsSolidsInfoOK will not validate the now-empty TXT_SolidM as a user M value,
    ''' because it checks that box only when OPT_SolidMCalc_User is checked.
    ''' </summary>
    Private Sub ClearSolidProperties()

        TXT_SolidDensity.Text = ""
        TXT_SolidD50.Text = ""
        TXT_SolidD85.Text = ""
        TXT_SolidBulkModulus.Text = ""
        TXT_SolidTermVelParam.Text = ""
        TXT_SolidM.Text = ""
        OPT_SolidMCalc_Calculated.Checked = True

    End Sub

    ''' <summary>
    ''' Returns False if any solids, pressure, density or Reynolds number check fails, and True
    ''' otherwise. CloseFormFlag is raised first, so any code that clears it while these checks run
    ''' also makes the result False.
    ''' </summary>
    Private Function DataOnCloseOKSimple() As Boolean

        Dim FailFlag As Boolean

        DataOnCloseOKSimple = True

        CloseFormFlag = True

        'Check Slurry Flow Properties
        FailFlag = False

        'check the solid properties for OK
        Dim mySolidSource As GlobalDeclarations.solidsourceEnum

        ' The selected option in the solid properties frame is read as the solid source. A source
        ' of 0 skips the solids checks entirely.
        mySolidSource = CType(GetOption(FRM_SolidProps, -1), GlobalDeclarations.solidsourceEnum)

        If Not mySolidSource = 0 Then
            If Not IsSolidsInfoOK() Then FailFlag = True
        End If

        ' Ambient pressure is required for both the constant pressure mode and the sub-zero
        ' density mode. The table mode does not check it.
        If OPT_ConstantAmbientPressure.Checked Or OPT_SubZeroDensity.Checked Then
            ChkSpecWinPress(TXT_AmbientPressure, CMB_AmbientPressureUnits, "Ambient Pressure", FailFlag, True)
        End If

        If OPT_SubZeroDensity.Checked Then
            ' The sub-zero density is checked only when that mode is selected: it must be above
            ' zero, with no upper limit.
            CheckParameterMagnitude(TXT_SubZeroDensity, "Sub-Zero Density", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, FailFlag, False)
        End If

        If OPT_PAmbientTable.Checked Then
            With mvarLocalPAmbientTable
            End With
        End If

        ' The laminar transition number must be above zero and strictly below the turbulent number
        ' parsed from TXT_Turbulent. For example, with a turbulent value of 4000, a laminar value
        ' of 2300 passes and 4000 fails.
        CheckParameterMagnitude(TXT_Laminar, "Laminar Reynolds Number", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, CommonNumbers.CSingle(TXT_Turbulent.Text, False, False), GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, FailFlag, False)
        ' The turbulent transition number must itself be above zero. It is checked after the
        ' laminar check that uses it as an upper bound.
        CheckParameterMagnitude(TXT_Turbulent, "Turbulent Reynolds Number", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 1.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, FailFlag, False)

        If Not CloseFormFlag Then FailFlag = True

        If FailFlag Then
            DataOnCloseOKSimple = False
        End If

    End Function

    '=================================================================
    Private Sub FillConcTypeCombo()

        ' In EXE_Mode, runtime errors are skipped and execution continues with the next statement.
        ' Outside that mode, errors propagate to the caller.
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        With CMB_SlurryConcType

            ' The four entries carry item values 0 to 3 alongside their display text, and the list
            ' is populated between BindStart and BindEnd.
            .BindStart()

            .AFTListAdd("Grams per Liter of Mixture", 0)
            .AFTListAdd("Volume Fraction", 1)
            .AFTListAdd("Mass Fraction", 2)
            .AFTListAdd("Solids Ratio (M-solids/M-liquid)", 3)
            .BindEnd()

            ' The default unit depends on the slurry mode: index 0 (grams per liter) for Jalbelia,
            ' otherwise volume fraction.
            If Workspace_Mod.SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia Then
                .SelectedIndex = 0
            Else
                .SelectedIndex = 1
            End If

        End With

    End Sub

    Private Sub FillSolidsCombo()

        Dim I As Integer

        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        With CMB_SolidName

            .BindStart()

            ' SolidsObj is read from 1 to NumSolidsObjs, and each solid's position becomes its
            ' item value. When NumSolidsObjs is zero, the loop does not run and the list stays
            ' empty.
            For I = 1 To ComponentData.NumSolidsObjs
                .AFTListAdd(ComponentData.SolidsObj(I).SolidName, I)
            Next
            .BindEnd()

            ' With no solids listed, both the name combo and the database source option are
            ' disabled, so the database source cannot be picked with nothing to choose from.
            If .Items.Count = 0 Then
                .Enabled = False
                OPT_SolidSource_Database.Enabled = False
            Else
                .Enabled = True
                OPT_SolidSource_Database.Enabled = True
            End If

        End With


    End Sub

    '====================================================================================
    Private Function IsSolidsInfoOK() As Boolean

        '   This function checks the solids input data for a problem

        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        Dim SolidSource As GlobalDeclarations.solidsourceEnum
        Dim CalcMethod As GlobalDeclarations.slurrycalcEnum
        Dim IsBad As Boolean

        IsBad = False

        ' The solid source and the calculation method (Minimal, Simplified or Detailed) decide
        ' which fields are checked below.
        SolidSource = CType(GetOption(FRM_SolidProps, -1), GlobalDeclarations.solidsourceEnum)
        CalcMethod = CType(GetOption(FRM_CalcMethod, -1), GlobalDeclarations.slurrycalcEnum)

        ' Returning early here also skips the viscosity override check further down.
        If SolidSource = GlobalDeclarations.solidsourceEnum.solidsourceNone Then
            'No Solid
            IsSolidsInfoOK = True
            Exit Function
        End If

        If IsBad = False Then
            Dim msg As String
            Select Case SolidSource
                ' User-entered solids. A failing check sets IsBad, but every later check still
                ' runs, so several problems can be reported in one pass.
                Case GlobalDeclarations.solidsourceEnum.solidsourceUser
                    ' check user's solid info

                    CheckParameterMagnitude(TXT_SolidDensity, "Solids Density", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, True)

                    ' The d50 size is not used in the Minimal method, so it is validated only for
                    ' Simplified and Detailed.
                    If Not CalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
                        CheckParameterMagnitude(TXT_SolidD50, "d50 Size", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                    End If
                    ' The d85 size is needed only when M is calculated and the method is not
                    ' Minimal. VB's And evaluates both operands.
                    If Not CalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal And OPT_SolidMCalc_Calculated.Checked Then
                        CheckParameterMagnitude(TXT_SolidD85, "d85 Size", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                        ' The d85 value must not be below d50. For example, d50 = 0.2 with d85 =
                        ' 0.15 fails, while equal values pass. This comparison runs even if either
                        ' size already failed its own check.
                        If CommonNumbers.CSingle(TXT_SolidD85.Text, False, False) < CommonNumbers.CSingle(TXT_SolidD50.Text, False, False) Then
                            IsBad = True
                            msg = "The d85 value must be greater than or equal to the d50 value."
                            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, 0)
                        End If
                    End If

                    CheckParameterMagnitude(TXT_SolidBulkModulus, "Solids Bulk Modulus", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, True)

                    If CalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed Then
                        ' In the Detailed method only, the terminal velocity parameter must be in
                        ' the range (0, 1]: 1.0 passes and 0 fails.
                        CheckParameterMagnitude(TXT_SolidTermVelParam, "Terminal Velocity Parameter", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 1.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeInclusive, IsBad, False)
                    End If

                    ' A user M value is required when the user M option is chosen and the method
                    ' is not Minimal.
                    If OPT_SolidMCalc_User.Checked And Not CalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
                        CheckParameterMagnitude(TXT_SolidM, "User Specified M Value", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                    End If

                    ' When the Vsm method combo is at index 2, the Vsm value box is validated as
                    ' above zero.
                    If CType(CMB_VSMCalcMethod, ComboBox).SelectedIndex = 2 Then
                        CheckParameterMagnitude(TXT_VsmValue, "Deposition Velocity (Vsm) Value", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                    End If

                    If CalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
                        ' The sliding friction coefficient is validated only for the Minimal
                        ' method.
                        CheckParameterMagnitude(TXT_Mus, "Sliding Friction Coefficient", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                    End If

                    ' Bed concentration is optional, and a blank box is skipped. In Percent units
                    ' the range is [0, 100); in any other unit it is [0, 1). A percent value of 1
                    ' or less, such as 0.5, prompts for confirmation with No as the default
                    ' button, and answering No refocuses the box and fails the check.
                    If Not String.IsNullOrEmpty(TXT_BedCb.Text) Then
                        If CMB_BedCbUnits.Text = "Percent" Then
                            CheckParameterMagnitude(TXT_BedCb, "Bed Concentration", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeInclusive, 100.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, IsBad, False)
                            If CommonNumbers.CSingle(TXT_BedCb.Text, False, False) <= 1.0! Then
                                msg = "Typically the bed concentration is much greater than 1%. The value enterd is " & TXT_BedCb.Text & "%. Do you want to continue using this value?"
                                If ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button2, Nothing, 0) = DialogResult.No Then
                                    TXT_BedCb.Focus()
                                    IsBad = True
                                End If
                            End If
                        Else
                            CheckParameterMagnitude(TXT_BedCb, "Bed Concentration", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeInclusive, 1.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, IsBad, False)
                        End If
                    End If

                ' Database solids. A solid name must be selected, and the displayed values are
                ' checked against the same bounds as user input. The message label changes to name
                ' the override when the matching override box is checked.
                Case GlobalDeclarations.solidsourceEnum.solidsourceDatabase
                    ' check the Solids Info
                    If CommonStrings.EmptyString(CMB_SolidName.Text) Then
                        IsBad = True
                        MsgBox("Please select a solids name from the library or select 'No Solids Added'.", MsgBoxStyle.Exclamation, GlobalDeclarations.AFTAppName)
                    End If

                    If CHK_SolidDensityOverride.CheckState = CheckState.Checked Then
                        CheckParameterMagnitude(TXT_SolidDensity, "Solids Density Override", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                    Else
                        CheckParameterMagnitude(TXT_SolidDensity, "Solids Density", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                    End If


                    ' As in the user case, d50 is skipped for the Minimal method.
                    If Not CalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
                        If CHK_SolidD50Override.CheckState = CheckState.Checked Then
                            CheckParameterMagnitude(TXT_SolidD50, "D50 Size Override", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                        Else
                            CheckParameterMagnitude(TXT_SolidD50, "D50 Size", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                        End If
                    End If
                    If Not CalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal And OPT_SolidMCalc_Calculated.Checked Then
                        If CHK_SolidD85Override.CheckState = CheckState.Checked Then
                            CheckParameterMagnitude(TXT_SolidD85, "d85 Size Override", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                        Else
                            CheckParameterMagnitude(TXT_SolidD85, "d85 Size", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                        End If

                        ' The same d85 >= d50 rule applies, comparing the values currently shown,
                        ' whether they are overrides or library values.
                        If CommonNumbers.CSingle(TXT_SolidD85.Text, False, False) < CommonNumbers.CSingle(TXT_SolidD50.Text, False, False) Then
                            IsBad = True
                            msg = "The d85 value must be greater than or equal to the d50 value."
                            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, 0)
                        End If
                    End If

                    ' Unlike the user branch, the bulk modulus check here passes False as its last
                    ' argument.
                    CheckParameterMagnitude(TXT_SolidBulkModulus, "Solids Bulk Modulus", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                    ' The terminal velocity parameter is checked only for the Detailed method,
                    ' using the same (0, 1] range with or without an override.
                    If CalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed Then
                        If CHK_SolidTermVelParamOverride.CheckState = CheckState.Checked Then
                            CheckParameterMagnitude(TXT_SolidTermVelParam, "Terminal Velocity Parameter Override", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 1.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeInclusive, IsBad, False)
                        Else
                            CheckParameterMagnitude(TXT_SolidTermVelParam, "Terminal Velocity Parameter", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 1.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeInclusive, IsBad, False)
                        End If
                    End If

                    ' The remaining checks mirror the user branch.
                    If OPT_SolidMCalc_User.Checked And Not CalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
                        CheckParameterMagnitude(TXT_SolidM, "User Specified M Value", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                    End If

                    If CType(CMB_VSMCalcMethod, ComboBox).SelectedIndex = 2 Then
                        CheckParameterMagnitude(TXT_VsmValue, "Deposition Velocity (Vsm) Value", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                    End If

                    If CalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
                        CheckParameterMagnitude(TXT_Mus, "Sliding Friction Coefficient", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
                    End If

                    ' The bed concentration bounds match the user branch, but there is no
                    ' low-percent confirmation prompt here.
                    If Not String.IsNullOrEmpty(TXT_BedCb.Text) Then
                        If CMB_BedCbUnits.Text = "Percent" Then
                            CheckParameterMagnitude(TXT_BedCb, "Bed Concentration", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeInclusive, 100.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, IsBad, False)
                        Else
                            CheckParameterMagnitude(TXT_BedCb, "Bed Concentration", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeInclusive, 1.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, IsBad, False)
                        End If
                    End If

            End Select

        End If

        ' A checked viscosity override is validated only when the control is in simple slurry
        ' display mode, and only for solid sources other than None.
        If FormDisplayMode = AS_ViscosityModelUC.formmodeEnum.formmodeSimpleSlurry Then
            If CHK_SlurryViscosityOverride.CheckState = CheckState.Checked Then
                CheckParameterMagnitude(TXT_SlurryViscosity, "Viscosity Override", 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeExclusive, 0.0!, GlobalDeclarations.magnitudeValueTypeEnum.magnitudeNoLimit, IsBad, False)
            End If
        End If

        'If the error occured on a tab page, select that tab page
        If IsBad Then SSTab.SelectedTab = SSTab_SlurryData

        ' The result is simply the inverse of IsBad.
        If IsBad = True Then
            IsSolidsInfoOK = False
        Else
            IsSolidsInfoOK = True
        End If

    End Function

    ''' <summary>
    ''' Exposes the raw data set held in mvarLocalSlurryMRawData as a read-only property.
    ''' </summary>
    Friend ReadOnly Property LocalSlurryMRawData As RawDataSet
        Get
            Return mvarLocalSlurryMRawData
        End Get
    End Property
    ''' <summary>
    ''' Fills the simple slurry view from ComponentData.SystemData. LoadFlag stays True for the
    ''' whole load and is cleared at the end.
    ''' </summary>
    Private Sub Load_SimpleSlurry()

        LoadFlag = True
        Dim TempTemperature As Single

        With ComponentData.SystemData

            'Solid Data
            Select Case .SlurryCalcMethod
                Case GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal
                    OPT_SlurryCalcMethod_Minimal.Checked = True
                Case GlobalDeclarations.slurrycalcEnum.slurrycalcSimplified
                    OPT_SlurryCalcMethod_Simplified.Checked = True
                Case GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed
                    OPT_SlurryCalcMethod_Detailed.Checked = True
            End Select
            ' The database and property variation options are always set to AFT standard and
            ' constant in this view, whatever is stored.
            OPT_Database_AFTStandard.Checked = True
            OPT_PropertyVariation_Constant.Checked = True

            'Fluid Data
            Dim TempChange As Boolean

            ' Change_ComboBox_ListIndex returns whether the stored unit was set in the combo. Only
            ' then are the temperature text and TempTemperature filled, with TempTemperature
            ' converted to deg. C. If the unit does not match, the box is blanked and
            ' TempTemperature is 0.
            TempChange = CommonControls.Change_ComboBox_ListIndex(CMB_SimpleTemperatureUnits, .TemperatureUnits, False, False, False)
            If TempChange Then
                TXT_SimpleTemperature.Text = CommonStrings.ToSTR(.Temperature)
                TempTemperature = Units_Mod.ConvertTemperature(.Temperature, .TemperatureUnits, "deg. C")
            Else
                TXT_SimpleTemperature.Text = ""
                TempTemperature = 0.0!
            End If

            ' PROPERTY CORRELATIONS
            TempChange = CommonControls.Change_ComboBox_ListIndex(CMB_SlurryDensityUnits, .DensityUnits, False, False, False)
            TempChange = CommonControls.Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, .ViscosityUnits, False, False, False)
            TempChange = CommonControls.Change_ComboBox_ListIndex(CMB_SlurryVPUnits, .VaporPressureUnits, False, False, False)
            TempChange = CommonControls.Change_ComboBox_ListIndex(CMB_SlurryBulkModulusUnits, .BulkModulusUnits, False, False, False)

            ' The slurry model combo is positioned on the entry matching the stored viscosity data
            ' value.
            CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(.ViscosityData.aes)

        End With

        ' The environment inputs are loaded before the fluid and solid data.
        LoadEnvironmentInfo()

        With CurrentFluidObj
            ' When no density units are stored and the usage type is not 3, the current fluid is
            ' defaulted to liquid water with a water slurry alias. The alias box is then filled in
            ' either case.
            If EmptyString(ComponentData.SystemData.DensityUnits) _
                And Not (mvarFormUsageType = 3) Then
                .FluidType = 1
                .FluidName = "Water (liquid)"
                .FluidNameAlias = "Water slurry"
            End If
            TXT_SlurryAlias.Text = .FluidNameAlias
        End With

        ' LoadSolidInfo receives the temperature in deg. C, or 0 when the temperature unit could
        ' not be matched.
        LoadSolidInfo(TempTemperature)

        ' The slurry properties are recalculated only when stored density units exist. This is the
        ' same condition under which the water default above was not applied.
        If Not EmptyString(ComponentData.SystemData.DensityUnits) Then
            BTN_CalcSlurryProps_Click(BTN_CalcSlurryProps, New System.EventArgs())
        End If

        LoadFlag = False


    End Sub
    ''' <summary>
    ''' Loads the ambient pressure mode and its values, plus gravity and the Reynolds transition
    ''' numbers, from SystemData.
    ''' </summary>
    Private Sub LoadEnvironmentInfo()

        With ComponentData.SystemData
            Dim Change As Boolean

            Select Case .AmbientPressureVariation
                Case GlobalDeclarations.AmbientPressureVariationEnum.ConstantPressure
                    OPT_ConstantAmbientPressure.Checked = True
                    ' Stored unit strings are trimmed before they are matched in the combo. The
                    ' pressure value is shown only when its unit was found.
                    Change = CommonControls.Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, .AmbientPressureUnits.Trim, False, False, False)
                    If Change Then TXT_AmbientPressure.Text = CommonStrings.ToSTR(.AmbientPressure)
                Case GlobalDeclarations.AmbientPressureVariationEnum.SubZeroDensity
                    OPT_SubZeroDensity.Checked = True
                    Change = CommonControls.Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, .AmbientPressureUnits.Trim, False, False, False)
                    If Change Then TXT_AmbientPressure.Text = CommonStrings.ToSTR(.AmbientPressure)
                    ' Sub-zero density mode also needs its own density value and units, which are
                    ' loaded the same way.
                    Change = CommonControls.Change_ComboBox_ListIndex(CMB_SubZeroDensityUnits, .AmbientPressSubZeroDensityUnits.Trim, False, False, False)
                    If Change Then TXT_SubZeroDensity.Text = CommonStrings.ToSTR(.AmbientPressSubZeroDensity)
                Case GlobalDeclarations.AmbientPressureVariationEnum.UseTable
                    OPT_PAmbientTable.Checked = True
                    ' In table mode, the stored ambient pressure table is loaded into the
                    ' control's local table through CopyMeFrom.
                    mvarLocalPAmbientTable.CopyMeFrom(.AmbientPressureTable)
            End Select

            ' These are loaded for every pressure mode, and DataOnCloseOKSimple validates the
            ' laminar and turbulent values read from these boxes.
            TXT_Gravity.Text = CommonStrings.ToSTR(.Gravity)
            TXT_Laminar.Text = CommonStrings.ToSTR(.ReTransLam)
            TXT_Turbulent.Text = CommonStrings.ToSTR(.ReTransTurb)

        End With

    End Sub
End Class
