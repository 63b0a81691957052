' Computes fluid and slurry properties for the fluid definition control and handles its OK,
' Cancel, Help and Edit Fluids buttons. The two property routines read temperature and pressure
' from the text boxes and convert them to the units each property source expects. They then query
' the steam or REFPROP routines and scale the results into the selected display units. In advanced
' slurry mode they also apply solids effects through CurrentFluidObj. The OK handler validates
' input, may trigger a recalculation, snapshots SystemData before transferring the form's data and
' then refreshes the model state indicators, while Cancel copies SaveSystemData back into
' SystemData. SaveChempakFluid rebuilds SystemData.ProjectFluid entries from the project fluid
' tree and points CurrentFluidObj at the entry being edited.
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils

Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

#Region "Steam properties for steam calculator form"

    ''' <summary>
    ''' Fills the density, viscosity, bulk modulus and vapor pressure boxes from the steam routines
    ''' at the entered temperature and pressure. Density is computed first and doubles as the error
    ''' probe: if that call sets SolverError to STMCALC_ERROR, the cursor is restored and the method
    ''' returns with every box left as it was. Results come back in lbm/ft3 and lbm/s-ft and are
    ''' multiplied by a factor for the chosen display unit.
    ''' </summary>
    Private Sub SteamCalcPropsForForm()

        Dim Density As Single
        Dim Viscosity As Single
        Dim BulkModulus As Single
        Dim VaporPressure As Single
        Dim Temperature As Single
        Dim Pressure As Single
        Dim SteamCalcTemp, SteamCalcPres As Double
        ' Passed to every SteamCalcProp call and tested afterwards. While it is still 0, vapor
        ' pressure is computed and shown; otherwise vapor pressure is set to 0 and its box is
        ' blanked.
        Dim VolumeInitialized As Integer = 0

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' In EXE_Mode a runtime error moves on to the next statement instead of leaving the
        ' method, so a failed conversion or property call leaves its variable at its previous
        ' value (0 for these locals) and the boxes are still written.
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' Cleared first so that the STMCALC_ERROR test after the density call reflects only that
        ' call, not a failure left over from earlier work.
        SolverError = SolverErrorEnum.NO_ERRORS
        Temperature = CommonNumbers.CSingle(TXT_Temperature.Text)
        Pressure = CommonNumbers.CSingle(TXT_Pressure.Text)

        ' The temperature and pressure converted here are also handed to TransferSolidsInfo, and
        ' the temperature is passed to GetSolidEffect labelled "deg. R", in the advanced slurry
        ' branch below.
        SteamCalcTemp = Units_Mod.ConvertTemperature(Temperature, CMB_TemperatureUnits.Text, "")
        SteamCalcPres = Units_Mod.ConvertPressure(Pressure, CMB_PressureUnits.Text, "", -1)

        ' The first two arguments name the two inputs (pressure, then temperature) and the third
        ' names the requested output; the same pressure/temperature pair is reused for viscosity
        ' and bulk modulus below.
        Density = Fluid_Mod.SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcDensity, SteamCalcPres, SteamCalcTemp, VolumeInitialized, False, 1)

        If SolverError = SolverErrorEnum.STMCALC_ERROR Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        Viscosity = Fluid_Mod.SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcViscosity, SteamCalcPres, SteamCalcTemp, VolumeInitialized, False, 1)

        BulkModulus = Fluid_Mod.SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcBulkModulus, SteamCalcPres, SteamCalcTemp, VolumeInitialized, False, 1)

        ' Vapor pressure is looked up from temperature alone as the saturated liquid pressure,
        ' with 0 passed for the unused second input.
        If VolumeInitialized = 0 Then
            VaporPressure = Fluid_Mod.SteamCalcProp(stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcSaturatedLiquid, stmcalcPropEnum.stmcalcPressure, SteamCalcTemp, 0.0#, VolumeInitialized, False, 1)
        Else
            VaporPressure = 0.0#
        End If

        ' Raised only while the code itself writes the property boxes and lowered right after, in
        ' both the base and the advanced slurry updates.
        ChangingProperties = True

        ' Example: a density of 62 lbm/ft3 shows as 62 when Convert_From_lbm_ft3 returns 1 for the
        ' selected unit, and as 124 when it returns 2.
        TXT_Density.Text = CommonStrings.ToSTR(Density * Units_Mod.Convert_From_lbm_ft3(CMB_DensityUnits.Text))
        TXT_Viscosity.Text = CommonStrings.ToSTR(Viscosity * Units_Mod.Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
        ' Bulk modulus is converted as a pressure, from the base unit (empty source string) to the
        ' unit chosen in CMB_BulkModulusUnits.
        TXT_BulkModulus.Text = CommonStrings.ToSTR(Units_Mod.ConvertPressure(BulkModulus, "", CMB_BulkModulusUnits.Text, -1))
        If VolumeInitialized = 0 Then
            TXT_VaporPressure.Text = CommonStrings.ToSTR(Units_Mod.ConvertPressure(VaporPressure, "", CMB_VaporPressureUnits.Text, -1))
        Else
            TXT_VaporPressure.Text = ""
        End If

        ChangingProperties = False

        ' Normal mode resets the solids data. Advanced slurry mode instead transfers solids info
        ' at the converted pressure and temperature, then recomputes density and viscosity with
        ' solids effects into the slurry boxes. Other display modes update only the base fluid
        ' boxes.
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            ResetSolidsObjInfo()
        ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            ChangingProperties = True
            Call TransferSolidsInfo(CSng(SteamCalcPres), CSng(SteamCalcTemp))
            ' GetSolidEffect receives the base value in lbm/ft3, not the display value, so the
            ' unscaled Density from the steam call is passed here.
            Density = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyDensity, Density, "lbm/ft3", SteamCalcTemp, "deg. R")
            Viscosity = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyViscosity, Viscosity, "lbm/s-ft", SteamCalcTemp, "deg. R")
            TXT_SlurryDensityAdv.Text = CommonStrings.ToSTR(Density * Units_Mod.Convert_From_lbm_ft3(CMB_DensityUnits.Text))
            TXT_SlurryViscosityAdv.Text = CommonStrings.ToSTR(Viscosity * Units_Mod.Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
            ' The slurry vapor pressure is copied from the base box unchanged, including an empty
            ' string when vapor pressure was skipped.
            TXT_SlurryVaporPressureAdv.Text = TXT_VaporPressure.Text
            ChangingProperties = False
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
#End Region
#Region "RefProp calculated properions for form properties"
    ''' <summary>
    ''' REFPROP counterpart of the steam routine. It converts the inputs explicitly to "deg. R" and
    ''' "psia" and saves the REFPROP fluid selection before any property call, exiting if no project
    ''' fluids result. Density and viscosity are scaled to display units right after their property
    ''' calls. In advanced slurry mode the solids effect is also applied to bulk modulus.
    ''' </summary>
    Private Sub CalculateRefPropPropsForForm()
        Dim Density As Single
        Dim Viscosity As Single
        Dim BulkModulus As Single
        Dim VaporPressure As Single
        Dim Temperature As Single
        Dim Pressure As Single
        Dim TempUnits, PresUnits, DensUnits, ViscUnits, VaporPresUnits As String
        Dim RefPropTemp, RefPropPres As Double
        Dim VolumeInitialized As Integer = 0

        Temperature = CSng(CommonNumbers.CSingle(TXT_Temperature.Text))
        Pressure = CSng(CommonNumbers.CSingle(TXT_Pressure.Text))

        ' Units for the inputs and the first conversions come from AFTListSelectedNameText, while
        ' the vapor pressure, bulk modulus and slurry conversions further down use the combo
        ' boxes' Text.
        TempUnits = CMB_TemperatureUnits.AFTListSelectedNameText
        PresUnits = CMB_PressureUnits.AFTListSelectedNameText

        DensUnits = CMB_DensityUnits.AFTListSelectedNameText
        ViscUnits = CMB_ViscosityUnits.AFTListSelectedNameText
        VaporPresUnits = CMB_VaporPressureUnits.AFTListSelectedNameText

        RefPropTemp = Units_Mod.ConvertTemperature(Temperature, TempUnits, "deg. R")
        RefPropPres = Units_Mod.ConvertPressure(Pressure, PresUnits, "psia", -1)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        If EXE_Mode Then
            On Error Resume Next
        End If

        SolverError = SolverErrorEnum.NO_ERRORS

        VolumeInitialized = 0

        ' When SaveRefPropFluid leaves NumberOfProjectFluids at 0 there is no composition to
        ' evaluate, so the cursor is restored and no box is written.
        Call SaveRefPropFluid()
        If CInt(SystemData.NumberOfProjectFluids) = 0 Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' Taken from the FRM_MixFractionBasis option group before
        ' ConfigureProjectFluidCompositionArrays is called, so the basis chosen on the form is
        ' already in SystemData when the arrays are configured.
        SystemData.FractionUnitsType = CommonControls.GetOption(FRM_MixFractionBasis, -1)

        Call RefProp.ConfigureProjectFluidCompositionArrays(0)

        ' Once this line runs, Density is in display units; the advanced slurry branch divides by
        ' the same factor to get back to lbm/ft3.
        Density = CSng(RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Density, RefPropPres, RefPropTemp, CurrentFluidObj.RefPropComposition, VolumeInitialized, False, False, "") * Units_Mod.Convert_From_lbm_ft3(DensUnits))
        Viscosity = CSng(RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Viscosity, RefPropPres, RefPropTemp, CurrentFluidObj.RefPropComposition, VolumeInitialized, False, False, "") * Units_Mod.Convert_From_lbm_p_sec_ft(ViscUnits))
        ' Vapor pressure depends only on temperature and composition; the next line converts it
        ' from the base unit to the vapor pressure unit named by the combo box Text.
        VaporPressure = RefProp.GetVaporPressure_FromT(RefPropTemp, CurrentFluidObj.RefPropComposition)
        VaporPressure = Units_Mod.ConvertPressure(VaporPressure, "", CMB_VaporPressureUnits.Text, -1)
        ' Bulk modulus stays in base units here; it is converted for display below, and this same
        ' value is given to GetSolidEffect as "psia".
        BulkModulus = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.BulkModulus, RefPropPres, RefPropTemp, CurrentFluidObj.RefPropComposition, VolumeInitialized, False, False, "")

        ChangingProperties = True

        ' Density and viscosity are written with ToString, while bulk modulus and the slurry boxes
        ' go through CommonStrings.ToSTR.
        TXT_Density.Text = Density.ToString
        TXT_Viscosity.Text = Viscosity.ToString
        TXT_BulkModulus.Text = CommonStrings.ToSTR(Units_Mod.ConvertPressure(BulkModulus, "", CMB_BulkModulusUnits.Text, -1))
        If VolumeInitialized = 0 Then
            TXT_VaporPressure.Text = VaporPressure.ToString
        Else
            TXT_VaporPressure.Text = ""
        End If

        ChangingProperties = False

        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            ResetSolidsObjInfo()
        ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            ChangingProperties = True
            Call TransferSolidsInfo(CSng(RefPropPres), CSng(RefPropTemp))
            ' Worked example: a base density of 50 lbm/ft3 with a display factor of 2 is held as
            ' 100; dividing by 2 restores 50 for GetSolidEffect, and the returned value is
            ' multiplied by the factor again for TXT_SlurryDensityAdv.
            Density = CSng(CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyDensity, Density / Units_Mod.Convert_From_lbm_ft3(DensUnits), "lbm/ft3", RefPropTemp, "deg. R"))
            Viscosity = CSng(CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyViscosity, Viscosity / Units_Mod.Convert_From_lbm_p_sec_ft(ViscUnits), "lbm/s-ft", RefPropTemp, "deg. R"))
            TXT_SlurryDensityAdv.Text = CommonStrings.ToSTR(Density * Units_Mod.Convert_From_lbm_ft3(CMB_DensityUnits.Text))
            TXT_SlurryViscosityAdv.Text = CommonStrings.ToSTR(Viscosity * Units_Mod.Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
            TXT_SlurryVaporPressureAdv.Text = TXT_VaporPressure.Text

            ' The solids-adjusted bulk modulus is displayed by multiplying with Convert_From_psid,
            ' whereas the base box uses ConvertPressure.
            BulkModulus = CSng(CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyBulkModulus, BulkModulus, "psia", RefPropTemp, "deg. R"))
            TXT_SlurryBulkModulusAdv.Text = CommonStrings.ToSTR(BulkModulus * Units_Mod.Convert_From_psid(CMB_BulkModulusUnits.Text))

            ChangingProperties = False
        End If
        '*****************************************************************************************************************************

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
#End Region

    ''' <summary>
    ''' Copies every section of the SaveSystemData snapshot back into SystemData, then sets
    ''' Cancelled. System setup also reapplies fluid and solid information. When ambient pressure
    ''' comes from a table, it rebuilds that table's arrays in solver units as well. File read-in
    ''' and pipe-editing modes only restore the snapshot, and any other usage type restores nothing.
    ''' </summary>
    Private Sub BTN_Cancel_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles BTN_Cancel.Click

        Select Case mvarFormUsageType
            Case formUseEnum.formSystemSetup

                SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
                Call SetFluidSolidInfoOnReadin()

                If SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.UseTable Then
                    SystemData.AmbientPressureTable.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                End If

            Case formUseEnum.formReadInFile, formUseEnum.formReadInFromEditingPipe
                SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
        End Select

        Cancelled = True

    End Sub
    ''' <summary>
    ''' Opens the fluid library dialog and, for a Chempak project fluid, reconciles the form with
    ''' the library afterwards. The fluid name, temperature and unit selections are captured before
    ''' the dialog so they can be put back once the available list is reloaded.
    ''' </summary>
    Private Sub BTN_EditFluids_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles BTN_EditFluids.Click
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim ChempakName As String
        Dim ChempakTemp As Single
        Dim ChempakTempUnitText As String
        Dim ChempakDensityUnitText As String
        Dim ChempakViscosityUnitText As String
        Dim ChempakBulkModulusUnitText As String
        Dim ChempakVaporPressureUnitText As String
        Dim Message As String
        Dim SelectedItem As ListViewItem
        Dim FluidsForm As New DBManage_Fluid_Form

        ' VB's And evaluates both sides, but Nodes(0) is only read inside the block, where at
        ' least one node exists.
        If GetFluidTypeFromForm() = FluidTypeEnum.FLUID_TYPE_CHEMPAK And Me.TVW_ProjectFluids.Nodes.Count > 0 Then
            ChempakName = Me.TVW_ProjectFluids.Nodes(0).Text
            ChempakTemp = CSng(CommonNumbers.CSingle(TXT_Temperature.Text))
            ChempakTempUnitText = CMB_TemperatureUnits.Text
            ChempakDensityUnitText = CMB_DensityUnits.Text
            ChempakViscosityUnitText = CMB_ViscosityUnits.Text
            ChempakVaporPressureUnitText = CMB_VaporPressureUnits.Text
            ChempakBulkModulusUnitText = CMB_BulkModulusUnits.Text
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Call FluidsForm.ShowDialog(Me)

        'refresh list
        If GetFluidTypeFromForm() = FluidTypeEnum.FLUID_TYPE_CHEMPAK And Me.TVW_ProjectFluids.Nodes.Count > 0 Then
            ' FindItemWithText returns the first item whose text starts with the saved name, so
            ' Nothing below means no library entry begins with it.
            Call LoadFluidsIntoList(FluidTypeEnum.FLUID_TYPE_CHEMPAK, Me.LVW_AvailableFluids, True)

            'get selected item from list
            SelectedItem = LVW_AvailableFluids.FindItemWithText(ChempakName)

            If SelectedItem Is Nothing Then
                'fluid is no longer in fluid library- tell user
                Message = "Previously specified custom fluid '" & ChempakName & "' is no longer in the library."
                Call Common_Mod.ShowMessage(Message, 0, MsgBoxStyle.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)

                'change project fluid name to None
                SystemData.ProjectFluid(1).FluidName = "None"

                'update tree view
                Me.TVW_ProjectFluids.Nodes.Clear()

                'update units controls
                Me.CMB_DensityUnits.SelectedIndex = CommonControls.Find_ComboBox_ListIndex(Me.CMB_DensityUnits, ChempakDensityUnitText, False, False)
                Me.CMB_ViscosityUnits.SelectedIndex = CommonControls.Find_ComboBox_ListIndex(Me.CMB_ViscosityUnits, ChempakViscosityUnitText, False, False)
                Me.CMB_VaporPressureUnits.SelectedIndex = CommonControls.Find_ComboBox_ListIndex(Me.CMB_VaporPressureUnits, ChempakVaporPressureUnitText, False, False)
                Me.CMB_BulkModulusUnits.SelectedIndex = CommonControls.Find_ComboBox_ListIndex(Me.CMB_BulkModulusUnits, ChempakBulkModulusUnitText, False, False)
            Else
                'same fluid name, but see if fluid still contains previous information
                TXT_Temperature.Text = CommonStrings.ToSTR(ChempakTemp)
                ' The temperature value and its unit are both put back before the Leave handler
                ' runs, so it works from the same inputs the form had before the dialog.
                Me.CMB_TemperatureUnits.SelectedIndex = CommonControls.Find_ComboBox_ListIndex(Me.CMB_TemperatureUnits, ChempakTempUnitText, False, False)

                'call temp leave to set up everything
                Call TXT_Temperature_Leave(Me.TXT_Temperature, New System.EventArgs)
            End If
        End If

    End Sub
    Private Sub BTN_Help_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles BTN_Help.Click
        Call HelpSource.AFTHelp(HelpContextID).OpenHelpFile()
    End Sub
    ''' <summary>
    ''' Commits the form in a fixed order: validation, an optional recalculation, and a confirmation
    ''' when temperature or pressure is blank. It then clears the output windows, snapshots
    ''' SystemData, transfers the data and updates wave speeds. In system setup it also refreshes
    ''' the input data, status indicators and general list. A failed validation, a "No" answer, or
    ''' Cancelled set after ClearOutputWindows or TransferSystemData stops it before the later
    ''' steps.
    ''' </summary>
    Private Sub BTN_OK_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles BTN_OK.Click

        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim ErrorMsg As String
        Dim ResponseValue As DialogResult
        Dim Found_Fluid As Boolean
        Dim SaveSysPropData As SystemProperties
        ' This local shares its name with the member set by BTN_Cancel_Click and hides it here; it
        ' is tested after ClearOutputWindows and after TransferSystemData.
        Dim Cancelled As Boolean
        Dim FluidTypeIndex As Integer
        Dim Found_MissingFluid As Boolean = False

        ' For simple slurry, properties are recalculated only when the simple temperature is
        ' filled and either a solid amount is entered or the no-solids option is on. Example:
        ' temperature "60", solid amount blank, solids selected: no recalculation.
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            If DataOnCloseOKSimple() = False Then
                Exit Sub
            End If

            If Not String.IsNullOrEmpty(Me.TXT_SimpleTemperature.Text) AndAlso
                (Not String.IsNullOrEmpty(Me.TXT_SolidAmount.Text) Or OPT_SolidSource_NoSolids.Checked) Then
                BTN_CalcSlurryProps_Click(Me.BTN_CalcSlurryProps, New System.EventArgs)
            End If
        Else
            Select Case Me.GetFluidTypeFromForm
                Case FluidTypeEnum.FLUID_TYPE_REFPROP_MIX, FluidTypeEnum.FLUID_TYPE_REFPROP_PURE
                    ' Each REFPROP fluid identifier that could not be found is matched against the
                    ' Name of the tree node at FluidTypeIndex, which keeps its initial value 0 in
                    ' this method. Each match shows a critical message, and any match stops the
                    ' commit.
                    For Each FluidIR As Long In RefProp.FluidIRsNotFound
                        If TVW_ProjectFluids.Nodes(FluidTypeIndex).Name.Contains(CStr(FluidIR)) Then
                            ErrorMsg = RENVEVIAAppName & " cannot find the fluid " & Chr(34) & Me.TVW_ProjectFluids.Nodes(FluidTypeIndex).Text & Chr(34) &
                                " in the REFPROP fluid directory. Either the fluid file is corrupt, missing, or the data in the file has changed. Please remove and reselect the fluids."
                            Call Common_Mod.ShowMessage(ErrorMsg, 0, MsgBoxStyle.Critical, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                            Found_MissingFluid = True
                        End If
                    Next FluidIR

                    If Found_MissingFluid Then
                        Exit Sub
                    End If


            End Select

            If DataOnCloseOK() = False Then
                Exit Sub
            End If

            ' Each branch calls BTN_Calculate_Click when the required inputs are filled and either
            ' density is blank or solids are selected. Example for custom or pure fluids:
            ' temperature "70", density "62.3" and no solids gives no recalculation; the same
            ' inputs with solids selected recalculate.
            Select Case GetFluidTypeFromForm() 'not using caption because of hydrate versions
                Case FluidTypeEnum.FLUID_TYPE_CUSTOM, FluidTypeEnum.FLUID_TYPE_PURE 'didn't put in LDB_PURE fluids since they can go to bubble pred curve.
                    If Not String.IsNullOrEmpty(Me.TXT_Temperature.Text) And
                        (String.IsNullOrEmpty(Me.TXT_Density.Text) Or Not OPT_SolidSource_NoSolids.Checked) Then
                        BTN_Calculate_Click(BTN_Calculate, New System.EventArgs)
                    End If
                Case FluidTypeEnum.FLUID_TYPE_CHEMPAK, FluidTypeEnum.FLUID_TYPE_LDBPURE
                    ' Pressure may be blank here only for an LDB fluid (IsLDBFluid); Chempak
                    ' fluids need temperature and pressure both.
                    If Not String.IsNullOrEmpty(Me.TXT_Temperature.Text) And
                            (Not String.IsNullOrEmpty(Me.TXT_Pressure.Text) Or Me.IsLDBFluid) And
                            (String.IsNullOrEmpty(Me.TXT_Density.Text) Or Not OPT_SolidSource_NoSolids.Checked) Then
                        BTN_Calculate_Click(BTN_Calculate, New System.EventArgs)
                    End If

                    'only check when on chempak or ldb fluids, otherwise user has to 
                    'select chempak fluid or go to ldb everytime to escape, add display message
                    '  if user temp or pres is empty, warn user not to exit,
                    ' but let them go. If user doesn't want to exit, send focus back to control.
                    ErrorMsg = ""
                    ' The pressure warning is skipped for LDB fluids, while the temperature
                    ' warning applies to both kinds. At most one message is shown, and a blank
                    ' pressure takes precedence over a blank temperature.
                    If String.IsNullOrEmpty(Me.TXT_Pressure.Text) And Me.IsLDBFluid = False Then
                        ErrorMsg = "You have not entered a pressure for the Chempak fluid. If you exit" &
                            " this window the Chempak selections will be lost. Do you still want to" &
                            " exit?"
                    ElseIf String.IsNullOrEmpty(Me.TXT_Temperature.Text) Then
                        ErrorMsg = "You have not entered a temperature for the Chempak fluid. If you exit" &
                            " this window the Chempak selections will be lost. Do you still want to" &
                            " exit?"
                    End If

                    If String.IsNullOrEmpty(ErrorMsg) = False Then
                        ' Button2 ("No") is the default button. On "No", the first blank box,
                        ' pressure before temperature, gets focus if it is enabled and visible,
                        ' and the method returns without transferring anything.
                        ResponseValue = Common_Mod.ShowMessage(ErrorMsg, MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If ResponseValue = DialogResult.No Then
                            'send focus back to control that's empty
                            If String.IsNullOrEmpty(Me.TXT_Pressure.Text) Then
                                With Me.TXT_Pressure
                                    If .Enabled And .Visible Then
                                        Call .Focus()
                                    End If
                                End With
                            ElseIf String.IsNullOrEmpty(Me.TXT_Temperature.Text) Then
                                With Me.TXT_Temperature
                                    If .Enabled And .Visible Then
                                        Call .Focus()
                                    End If
                                End With
                            End If

                            Exit Sub
                        End If
                    End If

                Case FluidTypeEnum.FLUID_TYPE_ASME
                    ' ASME water requires both temperature and pressure before recalculating, and
                    ' warns when either is blank.
                    If Not String.IsNullOrEmpty(Me.TXT_Temperature.Text) And
                            Not String.IsNullOrEmpty(Me.TXT_Pressure.Text) And
                            (String.IsNullOrEmpty(Me.TXT_Density.Text) Or Not OPT_SolidSource_NoSolids.Checked) Then
                        BTN_Calculate_Click(BTN_Calculate, New System.EventArgs)
                    End If
                    'only check when on chempak or ldb fluids, otherwise user has to 
                    'select chempak fluid or go to ldb everytime to escape, add display message
                    '  if user temp or pres is empty, warn user not to exit,
                    ' but let them go. If user doesn't want to exit, send focus back to control.
                    ErrorMsg = ""
                    If String.IsNullOrEmpty(Me.TXT_Pressure.Text) Then
                        ErrorMsg = "You have not entered a pressure for the ASME water. If you exit" &
                            " this window the ASME selection will be lost."
                        ErrorMsg = ErrorMsg & " Do you still want to exit?"
                    ElseIf String.IsNullOrEmpty(Me.TXT_Temperature.Text) Then
                        ErrorMsg = "You have not entered a temperature for the ASME water. If you exit" &
                            " this window the ASME selection will be lost."
                        ErrorMsg = ErrorMsg & " Do you still want to exit?"
                    End If

                    If String.IsNullOrEmpty(ErrorMsg) = False Then
                        ResponseValue = Common_Mod.ShowMessage(ErrorMsg, MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If ResponseValue = DialogResult.No Then
                            'send focus back to control that's empty
                            If String.IsNullOrEmpty(Me.TXT_Pressure.Text) Then
                                With Me.TXT_Pressure
                                    If .Enabled And .Visible Then
                                        Call .Focus()
                                    End If
                                End With
                            ElseIf String.IsNullOrEmpty(Me.TXT_Temperature.Text) Then
                                With Me.TXT_Temperature
                                    If .Enabled And .Visible Then
                                        Call .Focus()
                                    End If
                                End With
                            End If

                            Exit Sub
                        End If
                    End If

                Case FluidTypeEnum.FLUID_TYPE_REFPROP_MIX, FluidTypeEnum.FLUID_TYPE_REFPROP_PURE
                    ' REFPROP fluids follow the ASME rule: temperature and pressure must both be
                    ' filled for a recalculation, and either one blank triggers the warning below.
                    If Not String.IsNullOrEmpty(Me.TXT_Temperature.Text) And
                            (Not String.IsNullOrEmpty(Me.TXT_Pressure.Text) And
                            (String.IsNullOrEmpty(Me.TXT_Density.Text) Or Not OPT_SolidSource_NoSolids.Checked)) Then
                        BTN_Calculate_Click(BTN_Calculate, New System.EventArgs)
                    End If
                    'only check when on refprop fluids, otherwise user has to 
                    'select refprop fluid or go to library everytime to escape, add display message
                    '  if user temp or pres is empty, warn user not to exit,
                    ' but let them go. If user doesn't want to exit, send focus back to control.
                    ErrorMsg = ""
                    If String.IsNullOrEmpty(Me.TXT_Pressure.Text) Then
                        ErrorMsg = "You have not entered a pressure for the REFPROP fluid. If you exit" &
                            " this window the REFPROP selections will be lost. Do you still want to" &
                            " exit?"
                    ElseIf String.IsNullOrEmpty(Me.TXT_Temperature.Text) Then
                        ErrorMsg = "You have not entered a temperature for the REFPROP fluid. If you exit" &
                            " this window the REFPROP selections will be lost. Do you still want to" &
                            " exit?"
                    End If

                    If String.IsNullOrEmpty(ErrorMsg) = False Then
                        ResponseValue = Common_Mod.ShowMessage(ErrorMsg, MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If ResponseValue = DialogResult.No Then
                            'send focus back to control that's empty
                            If String.IsNullOrEmpty(Me.TXT_Pressure.Text) Then
                                With Me.TXT_Pressure
                                    If .Enabled And .Visible Then
                                        Call .Focus()
                                    End If
                                End With
                            ElseIf String.IsNullOrEmpty(Me.TXT_Temperature.Text) Then
                                With Me.TXT_Temperature
                                    If .Enabled And .Visible Then
                                        Call .Focus()
                                    End If
                                End With
                            End If

                            Exit Sub
                        End If
                    End If


            End Select

        End If

        ' If ClearOutputWindows reports Cancelled, the method returns before the snapshot and the
        ' transfer.
        Call ClearOutputWindows(False, True, True, Cancelled, True)
        If Cancelled Then
            Exit Sub
        End If

        ' The snapshot of all sections is taken before TransferSystemData, so UpdatePipeWaveSpeeds
        ' receives the pre-transfer properties alongside the updated SystemData.
        SaveSysPropData.CopyMeFrom(SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

        Call TransferSystemData(Cancelled)
        Call UpdatePipeWaveSpeeds(SaveSysPropData)


        ' This test comes after UpdatePipeWaveSpeeds, so wave speeds have already been updated
        ' when the transfer reports Cancelled.
        If Cancelled Then Exit Sub

        'REPRESENTATION
        If MaxPipeIndex > 0 And Me.mvarFormUsageType = formUseEnum.formSystemSetup Then
            Call FormInputFillData()
        End If
        'END OF REPRESENTATION


        'UPDATE MODEL STATE LEDS
        If Me.mvarFormUsageType = formUseEnum.formSystemSetup Then
            ' In system setup, the fluids indicator reflects IsFluidAllDefined. Object status
            ' labels are refreshed only while the show-object-status toolbar button is pressed.
            ' The all-defined indicator follows CheckAllDefined(False).
            FORMMDI(FORMMDIbutEnum.modelStateButFluids) = Fluid_Mod.IsFluidAllDefined
            If FORMMenus.tb_View_ShowObjectStatus.Pressed = True Then
                Call UpdateWorkspaceLabels(0)
            End If

            If Workspace_Mod.CheckAllDefined(False) = True Then
                FORMMDI(FORMMDIbutEnum.modelStateButAllDefined) = True
            Else
                FORMMDI(FORMMDIbutEnum.modelStateButAllDefined) = False
            End If

            '*****************************************************************************************************************************
            ' I've moved the ModelData_Mod.FillGeneralList routine from UpdateObjectParams to here
            ' The FillGeneralList routine is a big time hog and we don't need to do it every time
            ' we change a fluid property in the property windows -  especially if all we want to do
            ' is to "try" and change the property does not get accepted by the validation routines.
            If FORMMDI.PrimaryWindowActive = GlobalDeclarations.PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                ' Runs at once only when the model data window is primary; otherwise only
                ' WorkspaceChangeFlag is set.
                Call ModelData_Mod.FillGeneralList()
            Else
                WorkspaceChangeFlag = True
            End If
            '*****************************************************************************************************************************
        End If

        ' In settling slurry mode both slurry output parameter sets are passed through
        ' ChangeSlurryOutputParameters.
        If Workspace_Mod.SlurryMode = slurrymodeEnum.slurrymodeSettling Then
            Call ChangeSlurryOutputParameters(SlurryOutputParams)
            Call ChangeSlurryOutputParameters(SlurryTransOutputParams)
        End If

        ' Set as the last step, so the model is marked with modelNotSavedDoNotEraseOutput only
        ' after a commit that got this far.
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput

    End Sub
    ''' <summary>
    ''' Rebuilds SystemData.ProjectFluid entries from the top-level nodes of TVW_ProjectFluids. In
    ''' system setup with an FRM_Constant option above 3, the array is resized to the node count.
    ''' System setup otherwise starts writing at index 1. File read-in and pipe-editing modes write
    ''' every node into PipeFluidObjectIndex, and in all other cases node k goes to index k.
    ''' </summary>
    Private Sub SaveChempakFluid()

        '********************************************************
        'Fill system data fluid info with chempak fluid info
        '********************************************************

        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim NumberOfProjectFluids As Integer = 0
        Dim ProjectFluidNode As System.Windows.Forms.TreeNode
        Dim i, j As Integer
        Dim Counter As Integer
        Dim StartingFluidIndex As Integer
        Dim EndingFluidIndex As Integer

        ' First pass only counts the top-level nodes to size the array below.
        For Each ProjectFluidNode In Me.TVW_ProjectFluids.Nodes
            NumberOfProjectFluids += 1
        Next ProjectFluidNode

        If mvarFormUsageType = formUseEnum.formSystemSetup Then
            ' Example: two nodes give ReDim ProjectFluid(2), indices 0 to 2; this method fills 1
            ' and 2 and leaves 0 unused.
            If CInt(CommonControls.GetOption(FRM_Constant, -1)) > 3 Then
                SystemData.NumberOfProjectFluids = NumberOfProjectFluids
                If SystemData.NumberOfProjectFluids > 0 Then
                    ReDim SystemData.ProjectFluid(SystemData.NumberOfProjectFluids)
                    SystemData.ProjectFluid(1) = New Fluid()
                    SystemData.ProjectFluid(1).ClearAllMixtures()
                End If
            Else
                StartingFluidIndex = 1
                EndingFluidIndex = 1
            End If
        Else
            StartingFluidIndex = PipeFluidObjectIndex
            EndingFluidIndex = PipeFluidObjectIndex
        End If


        ' Reset so the same variable now serves as the write index, counting from 1 again.
        NumberOfProjectFluids = 0
        Counter = 0
        'loop thru nodes in treeview
        For Each ProjectFluidNode In Me.TVW_ProjectFluids.Nodes
            'skip if not first level node
            If Not ProjectFluidNode.Parent Is Nothing Then Continue For

            NumberOfProjectFluids += 1
            ' In read-in modes the write index is pinned to StartingFluidIndex, so with several
            ' nodes each one overwrites the same entry and the last node wins.
            If mvarFormUsageType = formUseEnum.formReadInFile Or mvarFormUsageType = formUseEnum.formReadInFromEditingPipe Then
                NumberOfProjectFluids = StartingFluidIndex
            End If
            ' Each target entry is replaced by a new Fluid, including the one prepared above at
            ' index 1, so nothing from the previous entry carries over.
            SystemData.ProjectFluid(NumberOfProjectFluids) = New Fluid()

            With SystemData.ProjectFluid(NumberOfProjectFluids)
                .FluidType = GetFluidTypeFromForm()
                'Changes so we can use the same code in pipeline for chempak fluid selection
                'FilteredTankFluid and the YPipeForm have chempak fluids that have mixtures.
                'are just pure fluids (ie. they can contain no more than 1 chempak fluid, so the fluidtype is always
                'one. Their mixture option will always be "make pure" - because you can only select one
                'pure fluid from the chempak library at a time. Only the TANK_CHEMPAK library can
                'have pure fluids (ie. no mixtures)
                If SysPropFluidType(CStr(ProjectFluidNode.Tag)) = FluidTypeEnum.FLUID_TYPE_CHEMPAK Then
                    'loop thru children in treeview
                    .FluidName = CommonStrings.RemoveEndParentheticalString(ProjectFluidNode.Text)
                    .FluidNameAlias = GetAliasName(.FluidName)
                    ' Counter numbers Chempak mixtures 1, 2, ... in tree order and counts only
                    ' Chempak nodes; CPFluid_IR is 0 for them because component identifiers go
                    ' into CPMixture.
                    Counter += 1
                    .CPFluid_IR = 0
                    .CPMixtureNumber = Counter
                    j = 0
                    ' Children are walked by index; each adds a mixture slot, and slot j is filled
                    ' only while j is within CPNumFluidsInMixture. Example: three children with
                    ' CPNumFluidsInMixture reaching 3 fill CPMixture(1) to (3); if it stayed at 2,
                    ' the third child is skipped after its AddMixtureItem.
                    For i = ProjectFluidNode.FirstNode.Index To ProjectFluidNode.LastNode.Index
                        'for each child node increment fluid counter and -
                        j = j + 1
                        'add fluid to chempak mixture
                        .AddMixtureItem()
                        If j > .CPNumFluidsInMixture Then Continue For
                        .CPMixture(j).Fluidname = CommonStrings.RemoveEndParentheticalString(ProjectFluidNode.Nodes(i).Text)
                        .CPMixture(j).FluidNameAlias = GetAliasName(.CPMixture(j).Fluidname)
                        ' A component's identifier comes from the child node's Name and its
                        ' mixture fraction from the child's Tag, parsed with
                        ' CommonNumbers.CSingle.
                        .CPMixture(j).Fluid_IR = SysPropGetIR(ProjectFluidNode.Nodes(i).Name)
                        .CPMixture(j).MixtureFraction = CommonNumbers.CSingle(CStr(ProjectFluidNode.Nodes(i).Tag))
                    Next i
                Else
                    'must be LDBPURE or CUSTOM
                    .FluidName = ProjectFluidNode.Text
                    .FluidNameAlias = GetAliasName(.FluidName)
                    .CPMixtureNumber = 0
                    ' For non-Chempak fluids the identifier comes from the node's Tag, and
                    ' CPMixtureNumber 0 marks the entry as not a Chempak mixture.
                    .CPFluid_IR = SysPropGetIR(CStr(ProjectFluidNode.Tag))
                End If
                ' Every rebuilt entry gets the same temperature limits and the preferred
                ' temperature units.
                .MaxTemp = TempMaxTemperature
                .MinTemp = TempMinTemperature
                .TemperatureUnits = ParameterData.PreferredUnits(UnitsTypeEnum.unitsTemper)

            End With
        Next ProjectFluidNode

        '****************************************************************************************************************
        'most screens where the fluid data is saved are connected to the model tree, but we the user 
        'could come in thru the selecting editing fluids from the library, which used to be accessed 
        'through tools/options/default fluids. In this case, the pipe doesn't need its current fluid 
        'object updated, so don't do it.
        If mvarFormUsageType = formUseEnum.formSystemSetup Then
            ' With an FRM_Constant option above 3, system setup only calls WriteLog and leaves
            ' CurrentFluidObj unchanged. Otherwise CurrentFluidObj is set to entry 1, or to the
            ' entry at PipeFluidObjectIndex outside system setup.
            If CInt(CommonControls.GetOption(FRM_Constant, -1)) > 3 Then
                WriteLog()
            Else
                CurrentFluidObj = SystemData.ProjectFluid(1)
            End If
        Else
            CurrentFluidObj = SystemData.ProjectFluid(PipeFluidObjectIndex)
        End If
        '****************************************************************************************************************
    End Sub
End Class
