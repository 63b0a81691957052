' Finishes the fluid-editing control's work by turning the tree of chosen fluids into
' SystemData.ProjectFluid records, filling the REFPROP property boxes, and committing or
' discarding the edit. The REFPROP calculation rebuilds the fluid records through SaveRefPropFluid
' before it queries properties. BTN_OK_Click validates the form, may run the Calculate handler,
' then snapshots SystemData, transfers the form data and refreshes workspace flags.
' BTN_Cancel_Click restores SystemData from the SaveSystemData snapshot. All of these share
' SystemData, CurrentFluidObj, mvarFormUsageType and the TVW_ProjectFluids tree.
Option Strict Off
Option Explicit On
Imports System
Imports System.Collections.Generic

Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

#Region "Ref Prop Fluids"
    ''' <summary>
    ''' Works in solver units: the form's temperature and pressure become deg. R and psia, and the
    ''' property calls return lbm/ft3 and lbm/s-ft. Each result is then scaled into the units
    ''' selected on the form. Density and viscosity are written as plain Single text, while bulk
    ''' modulus goes through ToSTR.
    ''' </summary>
    Private Sub CalculateRefPropPropsForForm()
        Dim bTemp As Single
        Dim bPress As Single
        Dim sTempUnits As String
        Dim sPressUnits As String
        Dim sDensUnits As String
        Dim sViscUnits As String
        Dim sVaporPressUnits As String
        Dim dTempValue As Double
        Dim dPressValue As Double
        Dim bDensity As Single
        Dim bViscosity As Single
        Dim bBulkModulus As Single
        Dim bVaporPressure As Single
        Dim d As Integer

        bTemp = CommonNumbers.CSingle(TXT_Temperature.Text, False, False) ' Desired temperature
        bPress = CommonNumbers.CSingle(TXT_Pressure.Text, False, False)  ' Desired pressure
        sTempUnits = CMB_TemperatureUnits.AFTListSelectedNameText() ' Units on form
        sPressUnits = CMB_PressureUnits.AFTListSelectedNameText()
        sDensUnits = CMB_DensityUnits.AFTListSelectedNameText()
        sViscUnits = CMB_ViscosityUnits.AFTListSelectedNameText()
        sVaporPressUnits = CMB_VaporPressureUnits.AFTListSelectedNameText()

        ' The conversion reads the unit names captured just above, so changing a combo after this
        ' point does not affect which temperature and pressure are used.
        dTempValue = ConvertTemperature(bTemp, sTempUnits, "deg. R") ' Convert to solver internal units
        dPressValue = ConvertPressure(bPress, sPressUnits, "psia")

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' In EXE_Mode a failing statement is skipped and execution continues, so a failed property
        ' call leaves its local at the previous value (zero if never set). The cursor reset at the
        ' end still runs.
        If EXE_Mode Then On Error Resume Next

        SolverError = SolverErrorEnum.NO_ERRORS

        ' d is passed to every GetProperty_FromPT call and is tested after them; if it is non-zero
        ' at that point, the vapor pressure box is blanked while the other results are still
        ' written.
        d = 0

        ' This must come before the property calls: it rebuilds SystemData.ProjectFluid from the
        ' tree and, in the single-fluid and pipe cases, repoints CurrentFluidObj, whose
        ' RefPropComposition every call below reads.
        SaveRefPropFluid()

        ' With no project fluids there is nothing to evaluate, so the cursor is restored and all
        ' property boxes keep their previous text.
        If SystemData.NumberOfProjectFluids = 0 Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' The mix fraction basis is stored on SystemData before the composition arrays are
        ' configured for fluid 0.
        SystemData.FractionUnitsType = GetOption(FRM_MixFractionBasis)
        ConfigureProjectFluidCompositionArrays(0) ' Set up the composition arrays

        ' Calculate the properties
        bDensity = CSng(GetProperty_FromPT(DynamicPropertyEnum.Density, dPressValue, dTempValue, CurrentFluidObj.RefPropComposition, d) * _
                        Convert_From_lbm_ft3(sDensUnits))
        ' Same pattern as density: the solver value in lbm/s-ft is multiplied by the factor for
        ' the selected viscosity unit.
        bViscosity = CSng(GetProperty_FromPT(DynamicPropertyEnum.Viscosity, dPressValue, dTempValue, CurrentFluidObj.RefPropComposition, d) * _
                                Convert_From_lbm_p_sec_ft(sViscUnits))
        ' Vapor pressure depends on temperature alone, so pressure is not passed.
        bVaporPressure = CSng(GetVaporPressure_FromT(dTempValue, CurrentFluidObj.RefPropComposition))
        ' The target unit is the vapor pressure combo's Text, not the selected-name string read at
        ' the start of the method.
        bVaporPressure = ConvertPressure(bVaporPressure, "", CMB_VaporPressureUnits.Text)

        ' No unit scaling here; bulk modulus is converted as a pressure when it is written to its
        ' text box, using the bulk modulus combo's Text.
        bBulkModulus = CSng(GetProperty_FromPT(DynamicPropertyEnum.BulkModulus, dPressValue, dTempValue, CurrentFluidObj.RefPropComposition, d))
        ' Set the values on the form
        TXT_Density.Text = bDensity.ToString()
        TXT_Viscosity.Text = bViscosity.ToString()
        TXT_BulkModulus.Text = ToSTR(ConvertPressure(bBulkModulus, "", CMB_BulkModulusUnits.Text))

        ' The vapor pressure is shown only when d is still zero, which keeps the slurry copy below
        ' blank as well.
        If d = 0 Then
            TXT_VaporPressure.Text = bVaporPressure.ToString()
        Else
            TXT_VaporPressure.Text = ""
        End If

        ' Normal mode clears any solids information. Advanced slurry mode passes the solver
        ' pressure and temperature to the solids data, then adjusts the carrier density and
        ' viscosity for the solids.
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            ResetSolidsObjInfo()
        ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            TransferSolidsInfo(CSng(dPressValue), CSng(dTempValue))
            ' Dividing by the same unit factor returns the displayed density to lbm/ft3, which is
            ' the unit named to GetSolidEffect. For example, with a factor of 16.0185, a shown
            ' 1000 becomes about 62.43 lbm/ft3.
            bDensity = CSng(CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyDensity, bDensity / Convert_From_lbm_ft3(sDensUnits), "lbm/ft3", dTempValue, "deg. R"))
            ' Viscosity is likewise returned to lbm/s-ft before the solid effect is applied.
            bViscosity = CSng(CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyViscosity, bViscosity / Convert_From_lbm_p_sec_ft(sViscUnits), "lbm/s-ft", dTempValue, "deg. R"))
            ' The adjusted values are scaled back using the combos' Text, not the selected-name
            ' strings used above.
            TXT_SlurryDensityAdv.Text = ToSTR(bDensity * Convert_From_lbm_ft3(CMB_DensityUnits.Text))
            TXT_SlurryViscosityAdv.Text = ToSTR(bViscosity * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
            ' Solids do not alter the vapor pressure, so the carrier's text is copied unchanged,
            ' including a blank one.
            TXT_SlurryVaporPressureAdv.Text = TXT_VaporPressure.Text
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
#End Region

    '=======================================================================================
    ' Cancel out of the form
    '=======================================================================================
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click

        ' The edit modes restore SystemData from the SaveSystemData snapshot. EDIT_FLUID also
        ' reapplies the fluid solid info and, when ambient pressure comes from a table, rebuilds
        ' that table's solver-unit arrays. Other usage types leave SystemData as it is, and
        ' Cancelled is set in every case.
        Select Case mvarFormUsageType
            Case UsageType.EDIT_FLUID
                SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
                SetFluidSolidInfoOnReadin()
                If SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.UseTable Then
                    SystemData.AmbientPressureTable.SetupArraysInSolverUnits()
                End If
            Case UsageType.EDIT_FLUID_NO_PIPES, UsageType.EDIT_PIPE_FLOW_PARAMS
                SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
        End Select

        Cancelled = True

    End Sub
    '=======================================================================================
    ' Open the fluid library editor and restore the current selections afterwards
    '=======================================================================================
    Private Sub BTN_EditFluids_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditFluids.Click
        ' In EXE_Mode any failing statement in this handler is skipped.
        If EXE_Mode Then On Error Resume Next
        Dim NodeText As String
        Dim Temp As Single
        Dim sTempUnits As String
        Dim sDensityUnits As String
        Dim sViscosityUnits As String
        Dim sBulkModUnts As String
        Dim sVaporPressUnits As String
        Dim msg As String
        Dim LVWItem As ListViewItem
        Dim FLDForm As DBManage_Fluid_Form

        ' For fluid type 1 with a fluid in the tree, the fluid name, temperature and unit
        ' selections are captured so they can be reapplied after the library editor, which may
        ' rename or delete entries.
        If GetFluidTypeFromForm() = 1 And TVW_ProjectFluids.Nodes.Count > 0 Then
            NodeText = TVW_ProjectFluids.Nodes.Item(0).Text
            Temp = CommonNumbers.CSingle(TXT_Temperature.Text, False, False)
            sTempUnits = CMB_TemperatureUnits.Text
            sDensityUnits = CMB_DensityUnits.Text
            sViscosityUnits = CMB_ViscosityUnits.Text
            sVaporPressUnits = CMB_VaporPressureUnits.Text
            sBulkModUnts = CMB_BulkModulusUnits.Text
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The editor runs modally, and the control waits until it is closed and disposed before
        ' checking what survived.
        FLDForm = New DBManage_Fluid_Form()
        FLDForm.ShowDialog(Me)
        FLDForm.Dispose()


        If GetFluidTypeFromForm() = 1 And TVW_ProjectFluids.Nodes.Count > 0 Then
            ' The available list is reloaded so that it reflects any library edits before the
            ' search below.
            LoadFluidsIntoList(1, LVW_AvailableFluids, True)

            ' FindItemWithText matches an item whose whole text equals NodeText,
            ' case-insensitively. A longer library name with the same prefix does not count as
            ' found.
            LVWItem = LVW_AvailableFluids.FindItemWithText(NodeText, True, 0, False)
            ' When the fluid is gone, the project fluid name becomes "None" and the tree is
            ' emptied. The unit combos are then set back to the selections captured before the
            ' editor opened.
            If LVWItem Is Nothing Then
                msg = "Previously specified custom fluid '" & NodeText & "' is no longer in the library."
                ShowMessage(msg, MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me)
                SystemData.ProjectFluid(1).FluidName = "None"
                TVW_ProjectFluids.Nodes.Clear()
                CMB_DensityUnits.SelectedIndex = Find_ComboBox_ListIndex(CMB_DensityUnits, sDensityUnits)
                CMB_ViscosityUnits.SelectedIndex = Find_ComboBox_ListIndex(CMB_ViscosityUnits, sViscosityUnits)
                CMB_VaporPressureUnits.SelectedIndex = Find_ComboBox_ListIndex(CMB_VaporPressureUnits, sVaporPressUnits)
                CMB_BulkModulusUnits.SelectedIndex = Find_ComboBox_ListIndex(CMB_BulkModulusUnits, sBulkModUnts)
            Else
                ' When the fluid still exists, the temperature and its unit are restored, and the
                ' Leave handler is called directly so that its processing runs with the restored
                ' value.
                TXT_Temperature.Text = ToSTR(Temp)
                CMB_TemperatureUnits.SelectedIndex = Find_ComboBox_ListIndex(CMB_TemperatureUnits, sTempUnits)
                TXT_Temperature_Leave(TXT_Temperature, New System.EventArgs())
            End If
        End If

    End Sub


    '=======================================================================================
    ' Show the help topic for this window
    '=======================================================================================
    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        ' HelpContextID selects the help topic for this window.
        AFTHelp(HelpContextID).OpenHelpFile()
    End Sub

    '=======================================================================================
    ' Load data from form to memory.
    '=======================================================================================
    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
        ' Validates in one of two paths: simple slurry mode, or the path chosen by fluid type. It
        ' may then run the calculate handlers, and it asks before leaving with a missing pressure
        ' or temperature. Finally it clears outputs and commits the form into SystemData. Any Exit
        ' Sub before ClearOutputWindows leaves the form open and nothing is transferred.
        If EXE_Mode Then On Error Resume Next
        Dim msg As String
        Dim result As System.Windows.Forms.DialogResult
        Dim ErrorAbort As Boolean
        Dim NoChange As Boolean
        Dim SaveSysteProperties As SystemProperties
        Dim Invalid As Boolean
        Dim I As Integer
        Dim IRno As Long

        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            If Not DataOnCloseOKSimple() Then Exit Sub

            ' Slurry properties are recalculated only when a temperature is given and either a
            ' solid amount is entered or no solids is selected.
            If Not String.IsNullOrEmpty(TXT_SimpleTemperature.Text) AndAlso (Not String.IsNullOrEmpty(TXT_SolidAmount.Text) Or OPT_SolidSource_NoSolids.Checked) Then
                BTN_CalcSlurryProps_Click(BTN_CalcSlurryProps, New System.EventArgs())
            End If
        Else
            ' First see if any fluids were not previously found. This is an error condition that might be the fault of the user.
            Select Case GetFluidTypeFromForm()
                ' Every REFPROP IR that was not found is checked against every tree node name.
                ' Invalid collects hits across the loops, so the user sees one message per
                ' affected fluid before the handler exits.
                Case 6, 7 'Ref Prop fluid 
                    I = 0
                    For Each IRno In RefProp.FluidIRsNotFound
                        For I = 0 To TVW_ProjectFluids.Nodes.Count - 1
                        If TVW_ProjectFluids.Nodes(I).Name.Contains(IRno) Then
                            msg = AFTAppName & " cannot find the fluid " & QUOTE & TVW_ProjectFluids.Nodes(I).Text & QUOTE & " in the REFPROP fluid directory. " & _
                                "Either the fluid file is corrupt, missing, " & _
                                "or the data in the file has changed. " & _
                                "Please remove and reselect the fluids."
                            ShowMessage(msg, MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, Me)
                            Invalid = True
                        End If
                        Next I
                    Next

                    If Invalid Then Exit Sub
            End Select

            ' Form validation must pass before any recalculation or commit.
            If Not DataOnCloseOK() Then Exit Sub

            Select Case GetFluidTypeFromForm()
                Case 1, 5
                    ' Types 1 and 5 recalculate when a temperature exists and either density is
                    ' still blank or solids are involved. For example, a temperature of 70 with
                    ' density already filled and no solids skips the recalculation.
                    If Not String.IsNullOrEmpty(TXT_Temperature.Text) And (String.IsNullOrEmpty(TXT_Density.Text) Or Not OPT_SolidSource_NoSolids.Checked) Then
                        BTN_Calculate_Click(BTN_Calculate, New System.EventArgs)
                    End If
                Case 2, 3
                    ' Types 2 and 3 also need a pressure, unless IsLDBFluid reports that the fluid
                    ' does not need one.
                    If Not String.IsNullOrEmpty(TXT_Temperature.Text) And (Not String.IsNullOrEmpty(TXT_Pressure.Text) Or IsLDBFluid()) And _
                        (String.IsNullOrEmpty(TXT_Density.Text) Or Not OPT_SolidSource_NoSolids.Checked) Then
                        BTN_Calculate_Click(BTN_Calculate, New System.EventArgs)
                    End If

                    ' If there is no temp or pressure, give them a chance to specify before leaving the form.
                    msg = ""
                    ' Pressure is tested first, so at most one message appears. The default button
                    ' is No; choosing No focuses the empty field, if it is enabled and visible,
                    ' and keeps the form open. Yes goes on to the commit.
                    If String.IsNullOrEmpty(TXT_Pressure.Text) And Not IsLDBFluid() Then
                        msg = "You have not entered a pressure for the Chempak fluid. If you exit this window the Chempak selections will be lost. " & _
                        "Do you still want to exit?"
                    ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        msg = "You have not entered a temperature for the Chempak fluid. If you exit this window the Chempak selections will be lost. " & _
                        "Do you still want to exit?"
                    End If
                    If Not String.IsNullOrEmpty(msg) Then
                        result = ShowMessage(msg, MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning, Me, , _
                        System.Windows.Forms.MessageBoxDefaultButton.Button2)
                        If result = System.Windows.Forms.DialogResult.No Then
                            ' See which has the problem and set focus to that control
                            If String.IsNullOrEmpty(TXT_Pressure.Text) And Not IsLDBFluid() Then
                                With TXT_Pressure
                                    If .Enabled And .Visible Then .Focus()
                                End With
                            Else
                                If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                                    With TXT_Temperature
                                        If .Enabled And .Visible Then .Focus()
                                    End With
                                End If
                            End If
                            Exit Sub
                        End If
                    End If
                ' Same flow as the Chempak case, but ASME water always requires a pressure.
                Case 4
                    If Not String.IsNullOrEmpty(TXT_Temperature.Text) And Not String.IsNullOrEmpty(TXT_Pressure.Text) And _
                        (String.IsNullOrEmpty(TXT_Density.Text) Or Not OPT_SolidSource_NoSolids.Checked) Then
                        BTN_Calculate_Click(BTN_Calculate, New System.EventArgs)
                    End If


                    ' If there is no temp or pressure, give them a chance to specify before leaving the form.
                    msg = ""
                    If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                        msg = "You have not entered a pressure for the ASME water. If you exit this window the ASME selection will be lost."
                        msg = msg & " Do you still want to exit?"
                    ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        msg = "You have not entered a temperature for the ASME water. If you exit this window the ASME selection will be lost."
                        msg = msg & " Do you still want to exit?"
                    End If
                    If Not String.IsNullOrEmpty(msg) Then
                        result = ShowMessage(msg, MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning, Me, , _
                        System.Windows.Forms.MessageBoxDefaultButton.Button2)
                        If result = System.Windows.Forms.DialogResult.No Then
                            ' See which has the problem and set focus to that control
                            If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                                With TXT_Pressure
                                    If .Enabled And .Visible Then .Focus()
                                End With
                            Else
                                If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                                    With TXT_Temperature
                                        If .Enabled And .Visible Then .Focus()
                                    End With
                                End If
                            End If
                            Exit Sub
                        End If
                    End If
                ' Same flow for REFPROP fluids, with both pressure and temperature required for
                ' the recalculation.
                Case 6, 7
                    If Not String.IsNullOrEmpty(TXT_Temperature.Text) And Not String.IsNullOrEmpty(TXT_Pressure.Text) And _
                        (String.IsNullOrEmpty(TXT_Density.Text) Or Not OPT_SolidSource_NoSolids.Checked) Then
                        BTN_Calculate_Click(BTN_Calculate, New System.EventArgs)
                    End If

                    ' If there is no temp or pressure, give them a chance to specify before leaving the form.
                    msg = ""
                    If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                        msg = "You have not entered a pressure for the REFPROP fluid. If you exit this window the REFPROP selections will be lost. " & _
                        "Do you still want to exit?"
                    ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        msg = "You have not entered a temperature for the REFPROP fluid. If you exit this window the REFPROP selections will be lost. " & _
                        "Do you still want to exit?"
                    End If
                    If Not String.IsNullOrEmpty(msg) Then
                        result = ShowMessage(msg, MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning, Me, , _
                        System.Windows.Forms.MessageBoxDefaultButton.Button2)
                        If result = System.Windows.Forms.DialogResult.No Then
                            ' See which has the problem and set focus to that control
                            If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                                With TXT_Pressure
                                    If .Enabled And .Visible Then .Focus()
                                End With
                            Else
                                If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                                    With TXT_Temperature
                                        If .Enabled And .Visible Then .Focus()
                                    End With
                                End If
                            End If
                            Exit Sub
                        End If
                    End If
            End Select
        End If

        ' If clearing the output windows sets ErrorAbort, the handler stops before SystemData is
        ' snapshotted or transferred.
        ClearOutputWindows(False, True, True, ErrorAbort, True)
        If ErrorAbort Then Exit Sub

        ' The snapshot is taken before the transfer so that UpdatePipeWaveSpeeds receives the
        ' pre-transfer properties.
        SaveSysteProperties.CopyMeFrom(SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
        Call TransferSystemData(NoChange)
        UpdatePipeWaveSpeeds(SaveSysteProperties)

        ' Wave speeds have already been updated even when NoChange is reported; only the workspace
        ' refresh below is skipped.
        If NoChange Then Exit Sub
        ' Form input data is refilled only when pipes exist and full fluid editing is in use.
        If MaxPipeIndex > 0 And mvarFormUsageType = UsageType.EDIT_FLUID Then FormInputFillData()

        If mvarFormUsageType = UsageType.EDIT_FLUID Then
            ' Change the color of the system conditions if necessary
            FORMMDI(2) = Fluid_Mod.IsFluidAllDefined()
            If FORMMenus.tb_View_ShowObjectStatus.Pressed Then Call UpdateWorkspaceLabels(0)

            ' Change the color of the general information if necessary
            If CheckAllDefined(False) Then
                FORMMDI(3) = True
            Else
                FORMMDI(3) = False
            End If

            ' If the model data window is active, the general list is refilled now; otherwise
            ' WorkspaceChangeFlag is set.
            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                FillGeneralList()
            Else
                WorkspaceChangeFlag = True
            End If
        End If

        ' Settling slurries update both output parameter sets.
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
            Call ChangeSlurryOutputParameters(SlurryOutputParams)
            Call ChangeSlurryOutputParameters(SlurryTransOutputParams)
        End If

        ' Marks the model as unsaved without asking for the output to be erased.
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
    End Sub

    ''' <summary>
    ''' Builds Chempak fluid records from the top-level tree nodes. Children of a mixture node
    ''' become its mixture items, and CurrentFluidObj is finally repointed to the slot that was
    ''' written.
    ''' </summary>
    Private Sub SaveChempakFluid()
        If EXE_Mode Then On Error Resume Next
        Dim ProjectFluidCount As Integer
        Dim Node As System.Windows.Forms.TreeNode
        Dim index As Integer
        Dim I As Integer
        Dim StartFluid As Integer
        Dim mycount As Integer

        ProjectFluidCount = 0
        ' Iterating TreeView.Nodes visits only root nodes, so this counts top-level fluids, not
        ' mixture components.
        For Each Node In TVW_ProjectFluids.Nodes
            ProjectFluidCount = ProjectFluidCount + 1
        Next


        ' In EDIT_FLUID, option values up to 3 write into slot 1 of the existing array. Larger
        ' values resize the array to slots 0..N, one per top-level node, with slot 1 freshly
        ' cleared. The other usage types target PipeFluidObjectIndex.
        If mvarFormUsageType = UsageType.EDIT_FLUID Then
            If GetOption(FRM_Constant) <= 3 Then
                StartFluid = 1
                mycount = 1
            Else
                SystemData.NumberOfProjectFluids = ProjectFluidCount
                If SystemData.NumberOfProjectFluids > 0 Then
                    ReDim SystemData.ProjectFluid(0 To SystemData.NumberOfProjectFluids)
                    SystemData.ProjectFluid(1) = New Fluid()
                    SystemData.ProjectFluid(1).ClearAllMixtures()
                End If
            End If
        Else
            StartFluid = PipeFluidObjectIndex
            mycount = PipeFluidObjectIndex
        End If


        ProjectFluidCount = 0
        index = 0

        ' In EDIT_FLUID each top-level node gets its own slot 1..N. In the two pipe-related modes
        ' every node writes the same StartFluid slot, so with three nodes and PipeFluidObjectIndex
        ' 4, slot 4 ends up holding the third node's fluid.
        For Each Node In TVW_ProjectFluids.Nodes
            If Node.Parent Is Nothing Then
                ProjectFluidCount = ProjectFluidCount + 1
                If mvarFormUsageType = UsageType.EDIT_FLUID_NO_PIPES OrElse mvarFormUsageType = UsageType.EDIT_PIPE_FLOW_PARAMS Then
                    ProjectFluidCount = StartFluid
                End If
                SystemData.ProjectFluid(ProjectFluidCount) = New Fluid()
                With SystemData.ProjectFluid(ProjectFluidCount)
                    .FluidType = GetFluidTypeFromForm()
                    ' For a mixture, index numbers the mixtures 1, 2, ... in tree order.
                    ' AddMixtureItem is called once per child, but a component's name, IR and
                    ' fraction are filled only while mycount is within CPNumFluidsInMixture. Each
                    ' fraction is parsed from the child's Tag.
                    If SysPropFluidType(Node.Tag) = 1 Then ' Mixture
                        .FluidName = RemoveEndParentheticalString(Node.Text) ' Strip off the (%) at the end of the text string
                        .FluidNameAlias = GetAliasName(.FluidName)
                        index = index + 1
                        .CPFluid_IR = 0
                        .CPMixtureNumber = index
                        mycount = 0
                        For I = Node.FirstNode.Index To Node.LastNode.Index
                            mycount = mycount + 1
                            Call .AddMixtureItem()
                            If mycount <= .CPNumFluidsInMixture Then
                                .CPMixture(mycount).Fluidname = RemoveEndParentheticalString(Node.Nodes(I).Text)
                                .CPMixture(mycount).FluidNameAlias = GetAliasName(.CPMixture(mycount).Fluidname)
                                .CPMixture(mycount).Fluid_IR = SysPropGetIR(Node.Nodes(I).Name)
                                .CPMixture(mycount).MixtureFraction = CommonNumbers.CSingle(Node.Nodes(I).Tag, False, False)
                            End If
                        Next I
                    Else
                        ' For a pure fluid, the IR comes from the node's Tag and CPMixtureNumber 0
                        ' marks it as not being a mixture.
                        .FluidName = Node.Text
                        .FluidNameAlias = GetAliasName(.FluidName)
                        .CPMixtureNumber = 0
                        .CPFluid_IR = SysPropGetIR(Node.Tag)
                    End If
                    ' Every record gets the temperature limits held in TempMaxTemperature and
                    ' TempMinTemperature, and preferred unit 7 as its temperature unit.
                    .MaxTemp = TempMaxTemperature
                    .MinTemp = TempMinTemperature
                    .TemperatureUnits = ParameterData.PreferredUnits(7)
                End With
            End If
        Next Node

        ' In the multi-fluid EDIT_FLUID path CurrentFluidObj is not repointed; a log is written
        ' instead.
        If mvarFormUsageType = UsageType.EDIT_FLUID Then
            If GetOption(FRM_Constant) <= 3 Then
                CurrentFluidObj = SystemData.ProjectFluid(1)
            Else
                Call WriteLog()
            End If
        Else
            CurrentFluidObj = SystemData.ProjectFluid(PipeFluidObjectIndex)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors SaveChempakFluid, except that each new record also receives the REFPROP composition
    ''' held by CurrentFluidObj at the time of the call.
    ''' </summary>
    Private Sub SaveRefPropFluid()
        If EXE_Mode Then On Error Resume Next
        Dim ProjectFluidCount As Integer
        Dim Node As System.Windows.Forms.TreeNode
        Dim index As Integer
        Dim I As Integer
        Dim StartFluid As Integer
        Dim mycount As Integer

        ProjectFluidCount = 0
        For Each Node In TVW_ProjectFluids.Nodes
            ProjectFluidCount = ProjectFluidCount + 1
        Next


        If mvarFormUsageType = UsageType.EDIT_FLUID Then
            If GetOption(FRM_Constant) <= 3 Then
                StartFluid = 1
                mycount = 1
            Else
                SystemData.NumberOfProjectFluids = ProjectFluidCount
                If SystemData.NumberOfProjectFluids > 0 Then
                    ' Resizing discards the previous records, so every slot 1..N is recreated by
                    ' the loop below.
                    ReDim SystemData.ProjectFluid(0 To SystemData.NumberOfProjectFluids)
                    SystemData.ProjectFluid(1) = New Fluid()
                    SystemData.ProjectFluid(1).ClearAllMixtures()
                End If
            End If
        Else
            StartFluid = PipeFluidObjectIndex
            mycount = PipeFluidObjectIndex
        End If

        ProjectFluidCount = 0
        index = 0

        For Each Node In TVW_ProjectFluids.Nodes
            If Node.Parent Is Nothing Then
                ProjectFluidCount = ProjectFluidCount + 1
                If mvarFormUsageType = UsageType.EDIT_FLUID_NO_PIPES OrElse mvarFormUsageType = UsageType.EDIT_PIPE_FLOW_PARAMS Then
                    ' The pipe-related modes again write every node into the single StartFluid
                    ' slot.
                    ProjectFluidCount = StartFluid
                End If
                SystemData.ProjectFluid(ProjectFluidCount) = New Fluid()
                With SystemData.ProjectFluid(ProjectFluidCount)
                    .FluidType = GetFluidTypeFromForm()
                    If SysPropFluidType(Node.Tag) = 1 Then ' Mixture
                        .FluidName = RemoveEndParentheticalString(Node.Text) ' Strip off the (%) at the end of the text string
                        .FluidNameAlias = GetAliasName(.FluidName)
                        index = index + 1
                        .CPFluid_IR = 0
                        .CPMixtureNumber = index
                        mycount = 0
                        For I = Node.FirstNode.Index To Node.LastNode.Index
                            mycount = mycount + 1
                            Call .AddMixtureItem()
                            ' Components beyond CPNumFluidsInMixture get an item added but keep
                            ' its default fields.
                            If mycount <= .CPNumFluidsInMixture Then
                                .CPMixture(mycount).Fluidname = RemoveEndParentheticalString(Node.Nodes(I).Text)
                                .CPMixture(mycount).FluidNameAlias = GetAliasName(.CPMixture(mycount).Fluidname)
                                .CPMixture(mycount).Fluid_IR = SysPropGetIR(Node.Nodes(I).Name)
                                .CPMixture(mycount).MixtureFraction = CommonNumbers.CSingle(Node.Nodes(I).Tag, False, False)
                            End If
                        Next I
                    Else
                        .FluidName = Node.Text
                        .FluidNameAlias = GetAliasName(.FluidName)
                        .CPMixtureNumber = 0
                        .CPFluid_IR = SysPropGetIR(Node.Tag)
                    End If
                    ' CurrentFluidObj still refers to the previous fluid here, because it is
                    ' repointed only after the loop. Moving that reassignment earlier would make
                    ' each record copy the composition of a fresh Fluid instead.
                    .RefPropComposition = CurrentFluidObj.RefPropComposition
                    .MaxTemp = TempMaxTemperature
                    .MinTemp = TempMinTemperature
                    .TemperatureUnits = ParameterData.PreferredUnits(7)
                End With
            End If
        Next Node

        ' After this, CurrentFluidObj is the new record that carries the copied composition, which
        ' is what CalculateRefPropPropsForForm then reads.
        If mvarFormUsageType = UsageType.EDIT_FLUID Then
            If GetOption(FRM_Constant) <= 3 Then
                CurrentFluidObj = SystemData.ProjectFluid(1)
            Else
                Call WriteLog()
            End If
        Else
            CurrentFluidObj = SystemData.ProjectFluid(PipeFluidObjectIndex)
        End If
    End Sub

    ''' <summary>
    ''' Requires a selected node. Children are removed one at a time from position 0, each releasing
    ''' its alias, and then the node itself is removed. The remove and mixture buttons are disabled
    ''' once the tree is empty.
    ''' </summary>
    Friend Sub RemoveFluid()
        Dim Index As Integer

        With Me.TVW_ProjectFluids
            Do While .SelectedNode.Nodes.Count <> 0
                RemoveAlias(.SelectedNode.Nodes.Item(0).Text)
                .Nodes.Remove(.SelectedNode.Nodes.Item(0))
            Loop
            RemoveAlias(.SelectedNode.Text)
            Me.TXT_Alias.Text = ""
            .Nodes.Remove(.SelectedNode)
            If .Nodes.Count = 0 Then
                BTN_Remove.Enabled = False
                Me.BTN_EditMixture.Enabled = False
            End If
        End With

        ' For fluid types 1 and 5 the current fluid's name is reset to "None", because the tree no
        ' longer names it.
        Select Case GetFluidTypeFromForm()
            Case 1, 5
                CurrentFluidObj.FluidName = "None"
        End Select

        ' The temperature range label is hidden after any removal.
        Me.LBL_TempRange.Visible = False

    End Sub


End Class
