' Handles the fluid-selection side of the heat-transfer user control: it turns the project fluid
' tree into fluid objects in SystemData, computes the displayed properties through the RefProp
' module, and responds to the OK, Cancel, Help and fluid-library buttons. The two Save routines
' rebuild SystemData.ProjectFluid from the top-level nodes of TVW_ProjectFluids and then repoint
' CurrentFluidObj, which the property and OK paths read afterward. CalculateRefPropPropsForForm
' must save first, because its RefProp queries take the composition held by the fluid object the
' save leaves current. BTN_OK_Click validates by display mode and fluid type, may recalculate
' through the Calculate buttons, then transfers the data and refreshes model and workspace state.
' BTN_Cancel_Click rolls SystemData back from the SaveSystemData snapshot.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads the temperature and pressure boxes, converts them to deg. R and psia, and rebuilds the
    ''' project fluid. It then asks the RefProp module for density, viscosity, vapor pressure and
    ''' bulk modulus at that state. Each result is converted to the unit chosen in its combo before
    ''' it is written to a text box.
    ''' </summary>
    Private Sub CalculateRefPropPropsForForm()
        '---------------------------------------------------------------------------------------
        ' Calculate fluid properties from REFPROP temp and pressure states and store the
        ' results in RefPropResults structure and on displayed TXT_boxes.
        '---------------------------------------------------------------------------------------
        Dim Temperature As Single
		Dim Pressure As Single
		Dim TemperatureUnits As String
		Dim PressureUnits As String
		Dim DensityUnits As String
		Dim ViscosityUnits As String
		Dim VaporPressureUnits As String
		Dim TemperatureSI As Double
        Dim PressureSI As Double
        Dim DensitySI As Single
        Dim ViscositySI As Single
        Dim VaporPressureSI As Single
        Dim compindex As Integer : Dim bulkmod As Single
        compindex = 0 'use overall fluid

        ' Both entries are parsed in the units the user selected; nothing is converted until the
        ' two Convert calls below.
        Temperature = CommonNumbers.CSingle(TXT_Temperature.Text, False, False)
        Pressure = CommonNumbers.CSingle(TXT_Pressure.Text, False, False)
        TemperatureUnits = CMB_TemperatureUnits.AFTListSelectedNameText
        PressureUnits = CMB_PressureUnits.AFTListSelectedNameText
        DensityUnits = CMB_DensityUnits.AFTListSelectedNameText
        ViscosityUnits = CMB_ViscosityUnits.AFTListSelectedNameText
        VaporPressureUnits = CMB_VaporPressureUnits.AFTListSelectedNameText
        ' The RefProp queries take deg. R and psia, so the raw entries are converted here; for
        ' example, 60 entered in Fahrenheit becomes 519.67 deg. R.
        TemperatureSI = Units_Mod.ConvertTemperature(Temperature, TemperatureUnits, "deg. R")
        PressureSI = Units_Mod.ConvertPressure(Pressure, PressureUnits, "psia", -1.0F)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' In EXE_Mode a failing statement is skipped and execution continues, so a failed property
        ' call leaves its target variable at its previous value, which is zero on first use. The
        ' routine still reaches the display step.
        If EXE_Mode Then On Error Resume Next

        ' SolverError is cleared before any property call of this run.
        SolverError = SolverErrorEnum.NO_ERRORS

        'configure the RefPropComposition array (must do before calling REFPROP dll)
        SaveRefPropFluid()

        ' SaveRefPropFluid runs first so that CurrentFluidObj points at the rebuilt fluid whose
        ' RefPropComposition the calls below read. With no project fluids there is nothing to
        ' evaluate, so the cursor is reset and the text boxes keep their old contents.
        If SystemData.NumberOfProjectFluids = 0 Then
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Exit Sub
        End If

        SystemData.FractionUnitsType = CommonControls.GetOption(FRM_MixFractionBasis, -1)

        ' This call comes after the save and after the fraction basis is stored, so it sees the
        ' new fluid objects and the basis chosen on the form.
        RefProp.ConfigureProjectFluidCompositionArrays(0)

        ' Density comes back in lbm/ft3 and the factor scales it to the selected unit, so despite
        ' its name DensitySI holds the displayed value. The advanced slurry branch divides by the
        ' same factor to get back to lbm/ft3.
        DensitySI = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Density, PressureSI, TemperatureSI, CurrentFluidObj.RefPropComposition, compindex, False, False, "") * Units_Mod.Convert_From_lbm_ft3(DensityUnits)

        ' Viscosity follows the same pattern: it comes back in lbm/s-ft and is scaled to the
        ' selected viscosity unit.
        ViscositySI = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Viscosity, PressureSI, TemperatureSI, CurrentFluidObj.RefPropComposition, compindex, False, False, "") * Units_Mod.Convert_From_lbm_p_sec_ft(ViscosityUnits)

        ' Vapor pressure depends only on temperature and composition, not on the entered pressure.
        ' The next statement converts it to the unit shown in the vapor pressure combo.
        VaporPressureSI = RefProp.GetVaporPressure_FromT(TemperatureSI, CurrentFluidObj.RefPropComposition)
        VaporPressureSI = Units_Mod.ConvertPressure(VaporPressureSI, "", CMB_VaporPressureUnits.Text, -1.0F)

        ' Bulk modulus stays in the unit returned by the RefProp call and is converted only when
        ' it is written to its text box.
        bulkmod = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.BulkModulus, PressureSI, TemperatureSI, CurrentFluidObj.RefPropComposition, compindex, False, False, "")

        TXT_Density.Text = DensitySI.ToString()
        TXT_Viscosity.Text = ViscositySI.ToString()
        TXT_BulkModulus.Text = CommonStrings.ToSTR(Units_Mod.ConvertPressure(bulkmod, "", CMB_BulkModulusUnits.Text, -1.0F))
        If compindex = 0 Then 'display total fluid vapor pressure
            TXT_VaporPressure.Text = VaporPressureSI.ToString()
        Else
            TXT_VaporPressure.Text = ""
        End If

        'more for slurries
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            'if not a slurry, reset the solids information
            ResetSolidsObjInfo()
        ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            ' Advanced slurry mode passes the solver-unit state to the solids data and then
            ' applies the solids effect to the liquid values; normal mode resets the solids
            ' information instead. Density and viscosity are first divided by their display
            ' factors, because GetSolidEffect is told lbm/ft3 and lbm/s-ft, and the results are
            ' scaled back for the slurry boxes. For example, with a factor of 16, a displayed 998
            ' enters as 62.375.
            TransferSolidsInfo(CSng(PressureSI), CSng(TemperatureSI))

            'since we don't display slurry density or viscosity for the
            'Adv Slurry case, must recompute the fluid density and viscosity to reflect the solids effect
            'for use in TXT_SlurryDensityAdv.Text and TXT_SlurryViscosityAdv.Text
            DensitySI = CurrentFluidObj.GetSolidEffect(GlobalDeclarations.fluidPropertyTypeEnum.fluidPropertyDensity, DensitySI / Units_Mod.Convert_From_lbm_ft3(DensityUnits), "lbm/ft3", TemperatureSI, "deg. R")
            ViscositySI = CurrentFluidObj.GetSolidEffect(GlobalDeclarations.fluidPropertyTypeEnum.fluidPropertyViscosity, ViscositySI / Units_Mod.Convert_From_lbm_p_sec_ft(ViscosityUnits), "lbm/s-ft", TemperatureSI, "deg. R")

            TXT_SlurryDensityAdv.Text = CommonStrings.ToSTR(DensitySI * Units_Mod.Convert_From_lbm_ft3(CMB_DensityUnits.Text))
            TXT_SlurryViscosityAdv.Text = CommonStrings.ToSTR(ViscositySI * Units_Mod.Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
            ' The vapor pressure is copied unchanged because no solids effect is applied to it
            ' here.
            TXT_SlurryVaporPressureAdv.Text = TXT_VaporPressure.Text
        End If

        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Exit Sub

    End Sub
    ''' <summary>
    ''' Rolls SystemData back to the SaveSystemData snapshot for all sections. For usage type 1 it
    ''' also re-applies the fluid solids setup and, when ambient pressure comes from a table,
    ''' rebuilds that table's solver-unit arrays. Types 2 and 3 only restore. Any other usage type
    ''' leaves SystemData unchanged, but Cancelled is still set.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
        Select Case mvarFormUsageType
            Case 1
                SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
                Fluid_Mod.SetFluidSolidInfoOnReadin()
                If SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.UseTable Then SystemData.AmbientPressureTable.SetupArraysInSolverUnits(-1.0F, -1.0F, -1.0F, False, -1)
            Case 2, 3
                SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
        End Select

        Cancelled = True

    End Sub
    ''' <summary>
    ''' Opens the fluid library in a modal dialog and then tries to restore the form's previous
    ''' selection. The restore runs only if the type 1 condition still holds after the dialog
    ''' closes, because that condition is evaluated again.
    ''' </summary>
    Private Sub BTN_EditFluids_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditFluids.Click
        If EXE_Mode Then On Error Resume Next
        Dim errString As String

        Dim CurrentTempSI As Single
        Dim CurPrjFluid As String
        Dim CurTempUnits As String
        Dim CurDensUnits As String
        Dim CurViscUnits As String
        Dim CurVaporUnits As String
        Dim CurBulkUnits As String
        Dim lvitem As ListViewItem
        Dim DBForm As DBManage_Fluid_Form
        ' Before the dialog opens, the first tree node's name, the temperature text and the
        ' selected unit names are captured so that they can be put back afterward.
        If GetFluidTypeFromForm() = 1 And TVW_ProjectFluids.Nodes.Count > 0 Then
            'must store the current list selection
            CurPrjFluid = TVW_ProjectFluids.Nodes.Item(0).Text
            ' CurrentTempSI holds the number as typed in the selected temperature unit, not an SI
            ' value, so it is written back together with that same unit name.
            CurrentTempSI = CommonNumbers.CSingle(TXT_Temperature.Text, False, False)
            CurTempUnits = CMB_TemperatureUnits.Text
            CurDensUnits = CMB_DensityUnits.Text
            CurViscUnits = CMB_ViscosityUnits.Text
            CurVaporUnits = CMB_VaporPressureUnits.Text
            CurBulkUnits = CMB_BulkModulusUnits.Text
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        DBForm = New DBManage_Fluid_Form
        DBForm.ShowDialog(Me)
        If GetFluidTypeFromForm() = 1 And TVW_ProjectFluids.Nodes.Count > 0 Then 'defined fluid still in list
            'repopulate the list of available fluids
            LoadFluidsIntoList(1, LVW_AvailableFluids, True)
            'reselect the current item


            lvitem = LVW_AvailableFluids.FindItemWithText(CurPrjFluid)
            ' FindItemWithText matches the first item whose text begins with CurPrjFluid. When
            ' nothing matches, the project fluid is reset to None, the tree is emptied, and the
            ' four property unit combos are set back to the names captured before the dialog.
            If lvitem Is Nothing Then
                errString = "Previously specified custom fluid '" & CurPrjFluid & "' is no longer in the library."
                ShowMessage(errString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.NONE, MessageBoxDefaultButton.Button1, Nothing, 0)
                SystemData.ProjectFluid(1).FluidName = "None"
                TVW_ProjectFluids.Nodes.Clear()
                CMB_DensityUnits.SelectedIndex = CommonControls.Find_ComboBox_ListIndex(CMB_DensityUnits, CurDensUnits, False, False)
                CMB_ViscosityUnits.SelectedIndex = CommonControls.Find_ComboBox_ListIndex(CMB_ViscosityUnits, CurViscUnits, False, False)
                CMB_VaporPressureUnits.SelectedIndex = CommonControls.Find_ComboBox_ListIndex(CMB_VaporPressureUnits, CurVaporUnits, False, False)
                CMB_BulkModulusUnits.SelectedIndex = CommonControls.Find_ComboBox_ListIndex(CMB_BulkModulusUnits, CurBulkUnits, False, False)
            Else
                ' The fluid still exists, so the temperature and its unit are put back. The Leave
                ' handler is then invoked directly so the form responds as if the user had just
                ' left the temperature box.
                TXT_Temperature.Text = CommonStrings.ToSTR(CurrentTempSI)
                CMB_TemperatureUnits.SelectedIndex = CommonControls.Find_ComboBox_ListIndex(CMB_TemperatureUnits, CurTempUnits, False, False)
                TXT_Temperature_Leave(TXT_Temperature, New System.EventArgs())
            End If
        End If

        Exit Sub

    End Sub
    ''' <summary>
    ''' Opens the help topic for the control's HelpContextID.
    ''' </summary>
    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        HelpSource.AFTHelp(CType(HelpContextID, HelpSource.HelpEnum)).OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Validation depends on the display mode and the fluid type, and a failed check or a No answer
    ''' to a warning exits before any data is transferred. After validation, output windows are
    ''' cleared, SystemData is copied, and the form data is transferred. Pipe wave speeds are then
    ''' updated from the copy, and usage type 1 also refreshes model data and workspace flags.
    ''' </summary>
    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
        If EXE_Mode Then On Error Resume Next

        Dim errorString As String
        Dim result As System.Windows.Forms.DialogResult
        Dim Error_Renamed As Boolean
        Dim ChemicalError As Boolean
        Dim TempSystemData As ComponentData.SystemProperties
        Dim fluidtype As Integer
        Dim inerror As Boolean
        Dim index As Integer
        '==============================================================================
        'Name: BTN_OK_Click
        'Abstract: the OK button has been selected.  Data error
        '          checking is done inside the DataOnCloseOK()
        '          and DataOnCloseOKSimple() routines.
        '==============================================================================
        Dim ProjectFluidExists As Boolean

        Error_Renamed = False
        ChemicalError = False

        ' Simple slurry mode uses its own save routine. Slurry properties are recalculated when a
        ' temperature is present and either a solid amount is entered or the no-solids option is
        ' chosen.
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            If DataOnCloseOKSimple() = False Then Exit Sub 'save system data and get error status
            If Not String.IsNullOrEmpty(TXT_SimpleTemperature.Text) AndAlso
            (Not String.IsNullOrEmpty(TXT_SolidAmount.Text) Or OPT_SolidSource_NoSolids.Checked) Then
                BTN_CalcSlurryProps_Click(BTN_CalcSlurryProps, New EventArgs())
            End If
        Else


            'make sure the project fluids exist in the REFPROP directory
            fluidtype = GetFluidTypeFromForm()
            Select Case fluidtype
                Case 6, 7
                    index = 0 : ProjectFluidExists = True
                    ' For fluid types 6 and 7, each IR listed in RefProp.FluidIRsNotFound is
                    ' compared with every tree node, and a node matches when its Name contains the
                    ' IR's digits. Every match shows its own error, and after all messages have
                    ' been shown any match blocks closing.
                    For Each refpropfluid As Long In RefProp.FluidIRsNotFound
                        For index = 0 To TVW_ProjectFluids.Nodes.Count - 1
                        If TVW_ProjectFluids.Nodes(index).Name.Contains(CStr(refpropfluid)) Then
                            errorString = AFTAppName & " cannot find the fluid """ & TVW_ProjectFluids.Nodes(index).Text & """ in the REFPROP fluid directory. " &
                            "Either the fluid file is corrupt, missing, or the data in the file has changed. Please remove and reselect the fluids."
                            ShowMessage(errorString, MessageBoxButtons.OK, MessageBoxIcon.Error, Me, HelpSource.HelpEnum.NONE, MessageBoxDefaultButton.Button1, Nothing, 0)
                            ProjectFluidExists = False
                        End If
                        Next index
                    Next
                    If ProjectFluidExists = False Then Exit Sub
            End Select

            ' DataOnCloseOK runs only after the fluid directory check has passed.
            If DataOnCloseOK() = False Then Exit Sub  'save system data and get error status

            'if the user has entered data but not calculated the props,
            'then must calculate the props to set the system data
            Select Case GetFluidTypeFromForm()
                ' Properties are recalculated when a temperature is entered and either the density
                ' is still blank or solids are present. For example, a temperature of 70 with
                ' density filled in and no-solids checked skips the recalculation, while clearing
                ' the density box forces it.
                Case 1, 5
                    If Not String.IsNullOrEmpty(TXT_Temperature.Text) And
                    (String.IsNullOrEmpty(TXT_Density.Text) Or Not OPT_SolidSource_NoSolids.Checked) Then
                        BTN_Calculate_Click(BTN_Calculate, New EventArgs())
                    End If

                Case 2, 3
                    ' Types 2 and 3 also need a pressure unless IsLDBFluid is True, in which case
                    ' a blank pressure is accepted. The And and Or operators here evaluate every
                    ' operand.
                    If Not String.IsNullOrEmpty(TXT_Temperature.Text) And (Not String.IsNullOrEmpty(TXT_Pressure.Text) Or IsLDBFluid()) And
                    (String.IsNullOrEmpty(TXT_Density.Text) Or Not OPT_SolidSource_NoSolids.Checked) Then
                        BTN_Calculate_Click(BTN_Calculate, New EventArgs())
                    End If

                    errorString = ""

                    ' A blank pressure when IsLDBFluid is False, or a blank temperature, triggers
                    ' a Yes/No warning with No as the default button. Yes continues closing; No
                    ' focuses the first blank box, if it is enabled and visible, and abandons the
                    ' OK.
                    If String.IsNullOrEmpty(TXT_Pressure.Text) And Not IsLDBFluid() Then
                        errorString = "You have not entered a pressure for the Chempak fluid. If you exit this window the Chempak selections will be lost. Do you still want to exit?"

                    ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        errorString = "You have not entered a temperature for the Chempak fluid. If you exit this window the Chempak selections will be lost. Do you still want to exit?"
                    End If

                    If Not String.IsNullOrEmpty(errorString) Then
                        result = ShowMessage(errorString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.NONE, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If result = Windows.Forms.DialogResult.No Then
                            If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                                With TXT_Pressure
                                    If .Enabled And .Visible Then .Focus()
                                End With
                            ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                                With TXT_Temperature
                                    If .Enabled And .Visible Then .Focus()
                                End With
                            End If
                            Exit Sub
                        End If
                    End If
                Case 4
                    ' Type 4 recalculates only when both temperature and pressure are entered, and
                    ' it warns about a blank pressure before a blank temperature.
                    If Not String.IsNullOrEmpty(TXT_Temperature.Text) And Not String.IsNullOrEmpty(TXT_Pressure.Text) And
                    (String.IsNullOrEmpty(TXT_Density.Text) Or Not OPT_SolidSource_NoSolids.Checked) Then
                        BTN_Calculate_Click(BTN_Calculate, New EventArgs())
                    End If

                    errorString = ""
                    If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                        errorString = "You have not entered a pressure for the ASME water. If you exit this window the ASME selection will be lost."
                        errorString = errorString & " Do you still want to exit?"
                    ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        errorString = "You have not entered a temperature for the ASME water. If you exit this window the ASME selection will be lost."
                        errorString = errorString & " Do you still want to exit?"
                    End If
                    If Not String.IsNullOrEmpty(errorString) Then
                        result = ShowMessage(errorString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.NONE, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If result = Windows.Forms.DialogResult.No Then
                            If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                                With TXT_Pressure
                                    If .Enabled And .Visible Then .Focus()
                                End With
                            ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                                With TXT_Temperature
                                    If .Enabled And .Visible Then
                                        .Focus()
                                    End If
                                End With
                            End If
                            Exit Sub
                        End If
                    End If
                Case 6, 7
                    ' Types 6 and 7 follow the same rule as type 4: they recalculate only with
                    ' both values entered and then warn about the first blank one.
                    If Not String.IsNullOrEmpty(TXT_Temperature.Text) And (Not String.IsNullOrEmpty(TXT_Pressure.Text) And
                    (String.IsNullOrEmpty(TXT_Density.Text) Or Not OPT_SolidSource_NoSolids.Checked)) Then
                        BTN_Calculate_Click(BTN_Calculate, New EventArgs())
                    End If

                    errorString = ""
                    If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                        errorString = "You have not entered a pressure for the REFPROP fluid. If you exit this window the REFPROP selections will be lost. Do you still want to exit?"
                    ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        errorString = "You have not entered a temperature for the REFPROP fluid. If you exit this window the REFPROP selections will be lost. Do you still want to exit?"
                    End If
                    If Not String.IsNullOrEmpty(errorString) Then
                        result = ShowMessage(errorString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.NONE, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If result = Windows.Forms.DialogResult.No Then
                            If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                                With TXT_Pressure
                                    If .Enabled And .Visible Then .Focus()
                                End With
                            ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                                With TXT_Temperature
                                    If .Enabled And .Visible Then .Focus()
                                End With
                            End If
                            Exit Sub
                        End If
                    End If

            End Select
        End If

        'clear previous window error values
        Graphics.ClearOutputWindows(False, True, True, Error_Renamed, True)

        ' If ClearOutputWindows leaves Error_Renamed set, the OK stops before any data is
        ' transferred.
        If Error_Renamed Then Exit Sub

        ' The copy is taken before TransferSystemData runs, and it is what UpdatePipeWaveSpeeds
        ' receives.
        TempSystemData.CopyMeFrom(SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

        TransferSystemData(inerror)
        UpdatePipeWaveSpeeds(TempSystemData)
        If inerror Then Exit Sub
        'Update the number of elements and dL
        If MaxPipeIndex > 0 And mvarFormUsageType = 1 Then ModelData_Mod.FormInputFillData()
        If mvarFormUsageType = 1 Then
            ' FORMMDI(2) and FORMMDI(3) take the results of the fluid-defined and all-defined
            ' checks. When object status display is on, the workspace labels are refreshed between
            ' the two checks.
            FORMMDI(2) = Fluid_Mod.IsFluidAllDefined()
            If FORMMenus.tb_View_ShowObjectStatus.Pressed Then Workspace_Mod.UpdateWorkspaceLabels(0)
            If Workspace_Mod.CheckAllDefined(False) Then
                FORMMDI(3) = True
            Else
                FORMMDI(3) = False
            End If
            'dont bother if your about to load a new workspace
            If FORMMDI.PrimaryWindowActive = GlobalDeclarations.PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                ' The general list is refilled at once when the model data window is primary;
                ' otherwise only WorkspaceChangeFlag is set.
                ModelData_Mod.FillGeneralList()
            Else
                WorkspaceChangeFlag = True
            End If
        End If
        ' In settling slurry mode, both the steady and the transient output parameter sets are
        ' adjusted.
        If Workspace_Mod.SlurryMode = slurrymodeEnum.slurrymodeSettling Then
            'change the WaveSpeed output in slurry mode
            ChangeSlurryOutputParameters(SlurryOutputParams)
            ChangeSlurryOutputParameters(SlurryTransOutputParams)
        End If
        ' The model is marked unsaved in a way that keeps the existing output.
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput


        Exit Sub

    End Sub

    ''' <summary>
    ''' Rebuilds SystemData.ProjectFluid from the tree's top-level nodes. It creates a new Fluid for
    ''' each node, sets its name, alias, IR or mixture members and the temperature limits held on
    ''' the form, and then repoints CurrentFluidObj.
    ''' </summary>
    Private Sub SaveChempakFluid()
        If EXE_Mode Then On Error Resume Next

        Dim nodeitem As System.Windows.Forms.TreeNode
        Dim SysIndex As Integer
        Dim i As Integer
        Dim FluidMixFluidStartIndex As Integer
        Dim NumFluidsInMixture As Integer
        Dim FluidMixFluidEndIndex As Integer
        Dim MixNumber As Integer
        Dim DateNow As Date
        Dim ProjectFluidCount As Integer

        'adds new fluid objects to the project fluid array

        'count the number of project fluids
        'if fluid is a mixture this accounts for the individual fluids and
        'the mixture fluid

        ProjectFluidCount = 0
        ' TVW_ProjectFluids.Nodes enumerates only root nodes, so this counts top-level entries;
        ' the components of a mixture are child nodes and are not counted.
        For Each nodeitem In TVW_ProjectFluids.Nodes
            ProjectFluidCount = ProjectFluidCount + 1
        Next nodeitem

        If mvarFormUsageType = 1 Then
            ' For usage type 1 with a heat transfer model of 3 or below, the array is not resized,
            ' so ProjectFluid must already have a slot for each root node. Above 3, it is resized
            ' to the root count, giving indices 0 to n with slot 0 unused; two roots, for example,
            ' fill slots 1 and 2.
            If HeatTransferModelChosen() <= 3 Then
                'THE FIRST SYSTEM FOR THE IL-CS MODEL IS UNCONTAMINATED LIQUID, ALWAYS
                FluidMixFluidStartIndex = 1 : FluidMixFluidEndIndex = 1
            Else
                'DO NOT DELETE THE GAS OR LIQUID Fluid_Mod.  EVEN IF THE NUMBER OF FLUIDS IN THE
                'SYSTEM GOES TO ZERO ADD A FLUID OBJECT MAKE SURE YOU CLEAR ALL MIXTURES
                SystemData.NumberOfProjectFluids = ProjectFluidCount
                If SystemData.NumberOfProjectFluids > 0 Then
                    ReDim SystemData.ProjectFluid(SystemData.NumberOfProjectFluids)
                    SystemData.ProjectFluid(1) = New Fluid  'Allocate memory for the Project Fluid object
                    SystemData.ProjectFluid(1).ClearAllMixtures()
                End If
            End If
        Else 'Pipe Fluid Form
            ' A pipe fluid form writes to PipeFluidObjectIndex. For usage types 2 and 3 every root
            ' node targets that one slot, so with several roots the last one is kept.
            FluidMixFluidStartIndex = PipeFluidObjectIndex
            FluidMixFluidEndIndex = PipeFluidObjectIndex
        End If

        ProjectFluidCount = 0
        SysIndex = 0
        For Each nodeitem In TVW_ProjectFluids.Nodes
            If (nodeitem.Parent Is Nothing) Then
                ProjectFluidCount = ProjectFluidCount + 1 'keeps track of the sysproject fluid number
                If mvarFormUsageType = 2 Or mvarFormUsageType = 3 Then ProjectFluidCount = FluidMixFluidStartIndex

                'Allocate a project fluid object for each project fluid
                SystemData.ProjectFluid(ProjectFluidCount) = New Fluid

                'get local reference to the new project fluid 
                With SystemData.ProjectFluid(ProjectFluidCount)

                    .FluidType = GetFluidTypeFromForm() '2 ChemPak, 3 Chempak Mixture
                    ' A Tag that SysPropFluidType maps to 1 marks a mixture. The root text minus
                    ' its trailing parenthetical becomes the name, CPMixtureNumber takes the
                    ' running count of mixtures seen so far, and each child node adds one member.
                    ' Children supply the member IR through their Name and the mixture fraction
                    ' through their Tag.
                    If SysPropFluidType(CStr(nodeitem.Tag)) = 1 Then 'Check for a mixture
                        .FluidName = CommonStrings.RemoveEndParentheticalString(nodeitem.Text)
                        .FluidNameAlias = GetAliasName(.FluidName)
                        SysIndex = SysIndex + 1 'keeps track of the IR fluids in this project fluid mixture
                        .CPFluid_IR = 0
                        .CPMixtureNumber = SysIndex
                        NumFluidsInMixture = 0
                        ' FirstNode.Index to LastNode.Index spans every child. A member is filled
                        ' only while the count stays within CPNumFluidsInMixture after
                        ' AddMixtureItem.
                        For i = nodeitem.FirstNode.Index To nodeitem.LastNode.Index
                            NumFluidsInMixture = NumFluidsInMixture + 1
                            .AddMixtureItem()
                            If NumFluidsInMixture <= .CPNumFluidsInMixture Then
                                .CPMixture(NumFluidsInMixture).Fluidname = CommonStrings.RemoveEndParentheticalString(nodeitem.Nodes(i).Text)
                                .CPMixture(NumFluidsInMixture).FluidNameAlias = GetAliasName(.CPMixture(NumFluidsInMixture).Fluidname)
                                .CPMixture(NumFluidsInMixture).Fluid_IR = SysPropGetIR(CStr(nodeitem.Nodes(i).Name))
                                .CPMixture(NumFluidsInMixture).MixtureFraction = CommonNumbers.CSingle(CStr(nodeitem.Nodes(i).Tag), False, False)
                            End If
                        Next i

                    Else 'Single IR Fluid
                        ' A single fluid keeps its full node text as its name, takes its IR from
                        ' the root's Tag, and gets mixture number 0.
                        .FluidName = nodeitem.Text
                        .FluidNameAlias = GetAliasName(.FluidName)
                        .CPMixtureNumber = 0
                        .CPFluid_IR = SysPropGetIR(CStr(nodeitem.Tag))
                    End If

                    'The temperatures are input and stored in SI (deg R) units in the form
                    .MaxTemp = TempMaxTemperature
                    .MinTemp = TempMinTemperature

                    'Set the default temperature units to the current temperature units that are selected
                    .TemperatureUnits = CInt(ParameterData.PreferredUnits(7))
                End With
            End If
        Next nodeitem

        ' Afterward CurrentFluidObj refers to the newly built object in slot 1 or in the pipe
        ' slot. For usage type 1 with a model above 3, it is not reassigned and WriteLog is called
        ' instead.
        If mvarFormUsageType = 1 Then
            If HeatTransferModelChosen() <= 3 Then
                CurrentFluidObj = SystemData.ProjectFluid(1)
            Else
                WriteLog()
            End If
        Else
            CurrentFluidObj = SystemData.ProjectFluid(PipeFluidObjectIndex)
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Performs the same rebuild as SaveChempakFluid with one addition: each new fluid also
    ''' receives the RefPropComposition of the object that CurrentFluidObj refers to at that moment.
    ''' </summary>
    Private Sub SaveRefPropFluid()
        If EXE_Mode Then On Error Resume Next

        Dim nodeitem As System.Windows.Forms.TreeNode
        Dim SysIndex As Integer
        Dim i As Integer
        Dim FluidMixFluidStartIndex As Integer
        Dim NumFluidsInMixture As Integer
        Dim FluidMixFluidEndIndex As Integer
        Dim MixNumber As Integer
        Dim DateNow As Date
        Dim ProjectFluidCount As Integer

        'adds new fluid objects to the project fluid array

        'count the number of project fluids
        'if fluid is a mixture this accounts for the individual fluids and
        'the mixture fluid

        ProjectFluidCount = 0
        For Each nodeitem In TVW_ProjectFluids.Nodes
            ProjectFluidCount = ProjectFluidCount + 1
        Next nodeitem

        If mvarFormUsageType = 1 Then
            ' Array sizing follows the same usage type and model rules as in SaveChempakFluid.
            If HeatTransferModelChosen() <= 3 Then
                'THE FIRST SYSTEM FOR THE IL-CS MODEL IS UNCONTAMINATED LIQUID, ALWAYS
                FluidMixFluidStartIndex = 1 : FluidMixFluidEndIndex = 1
            Else
                'DO NOT DELETE THE GAS OR LIQUID Fluid_Mod.  EVEN IF THE NUMBER OF FLUIDS IN THE
                'SYSTEM GOES TO ZERO ADD A FLUID OBJECT MAKE SURE YOU CLEAR ALL MIXTURES
                SystemData.NumberOfProjectFluids = ProjectFluidCount
                If SystemData.NumberOfProjectFluids > 0 Then
                    ReDim SystemData.ProjectFluid(SystemData.NumberOfProjectFluids)
                    SystemData.ProjectFluid(1) = New Fluid  'Allocate memory for the Project Fluid object
                    SystemData.ProjectFluid(1).ClearAllMixtures()
                End If
            End If
        Else 'Pipe Fluid Form
            FluidMixFluidStartIndex = PipeFluidObjectIndex
            FluidMixFluidEndIndex = PipeFluidObjectIndex
        End If

        ProjectFluidCount = 0
        SysIndex = 0
        For Each nodeitem In TVW_ProjectFluids.Nodes
            If (nodeitem.Parent Is Nothing) Then
                ProjectFluidCount = ProjectFluidCount + 1 'keeps track of the sysproject fluid number
                If mvarFormUsageType = 2 Or mvarFormUsageType = 3 Then ProjectFluidCount = FluidMixFluidStartIndex

                'Allocate a project fluid object for each project fluid
                SystemData.ProjectFluid(ProjectFluidCount) = New Fluid

                'get local reference to the new project fluid 
                With SystemData.ProjectFluid(ProjectFluidCount)

                    .FluidType = GetFluidTypeFromForm()
                    If SysPropFluidType(CStr(nodeitem.Tag)) = 1 Then 'Check for a mixture
                        .FluidName = CommonStrings.RemoveEndParentheticalString(nodeitem.Text)
                        .FluidNameAlias = GetAliasName(.FluidName)
                        SysIndex = SysIndex + 1 'keeps track of the IR fluids in this project fluid mixture
                        .CPFluid_IR = 0
                        .CPMixtureNumber = SysIndex
                        NumFluidsInMixture = 0
                        For i = nodeitem.FirstNode.Index To nodeitem.LastNode.Index
                            NumFluidsInMixture = NumFluidsInMixture + 1
                            .AddMixtureItem()
                            If NumFluidsInMixture <= .CPNumFluidsInMixture Then
                                .CPMixture(NumFluidsInMixture).Fluidname = CommonStrings.RemoveEndParentheticalString(nodeitem.Nodes(i).Text)
                                .CPMixture(NumFluidsInMixture).FluidNameAlias = GetAliasName(.CPMixture(NumFluidsInMixture).Fluidname)
                                .CPMixture(NumFluidsInMixture).Fluid_IR = SysPropGetIR(CStr(nodeitem.Nodes(i).Name))
                                .CPMixture(NumFluidsInMixture).MixtureFraction = CommonNumbers.CSingle(CStr(nodeitem.Nodes(i).Tag), False, False)
                            End If
                        Next i

                    Else 'Single IR Fluid
                        .FluidName = nodeitem.Text
                        .FluidNameAlias = GetAliasName(.FluidName)
                        .CPMixtureNumber = 0
                        .CPFluid_IR = SysPropGetIR(CStr(nodeitem.Tag))
                    End If

                    'assign latest composition array that corresponds to the current (saved) entered temp and pre
                    .RefPropComposition = CurrentFluidObj.RefPropComposition

                    'The temperatures are input and stored in SI (deg R) units in the form
                    .MaxTemp = TempMaxTemperature
                    .MinTemp = TempMinTemperature

                    'Set the default temperature units to the current temperature units that are selected
                    .TemperatureUnits = CInt(ParameterData.PreferredUnits(7))

                End With
            End If
        Next nodeitem

        ' CurrentFluidObj is repointed only after the loop, so every new object above took its
        ' composition from the previously current fluid. CalculateRefPropPropsForForm then reads
        ' the composition from the new object.
        If mvarFormUsageType = 1 Then
            If HeatTransferModelChosen() <= 3 Then
                CurrentFluidObj = SystemData.ProjectFluid(1)
            Else
                WriteLog()
            End If
        Else
            CurrentFluidObj = SystemData.ProjectFluid(PipeFluidObjectIndex)
        End If


    End Sub

    ''' <summary>
    ''' Deletes the selected tree node together with its children and releases their aliases. Child
    ''' aliases are looked up without the trailing parenthetical, while the root's alias uses its
    ''' raw text. SelectedNode must be set on entry.
    ''' </summary>
    Friend Sub RemoveFluid()
        Dim i As Integer
        With TVW_ProjectFluids
            ' Count is used as a condition, so any non-zero value continues the loop; each pass
            ' removes the current first child until none remain.
            While .SelectedNode.Nodes.Count
                Dim ChildNode As TreeNode = .SelectedNode.Nodes(0)
                RemoveAlias(CommonStrings.RemoveEndParentheticalString(ChildNode.Text))
                .Nodes.Remove(.SelectedNode.Nodes(0))
            End While
            Dim SelectedNode As TreeNode = .SelectedNode
            RemoveAlias(SelectedNode.Text)
            TXT_Alias.Text = ""
            .Nodes.Remove(.SelectedNode)

            If .Nodes.Count = 0 Then
                BTN_Remove.Enabled = False
                BTN_EditMixture.Enabled = False
            End If
        End With
        ' For fluid types 1 and 5, the current fluid object is also marked None; other types only
        ' lose the tree entry. The temperature range label is hidden in every case.
        Select Case GetFluidTypeFromForm()
            Case 1, 5
                CurrentFluidObj.FluidName = "None"
        End Select
        LBL_TempRange.Visible = False
    End Sub

End Class
