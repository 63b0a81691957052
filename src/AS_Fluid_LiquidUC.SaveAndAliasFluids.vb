Option Compare Text

#Region "Imports Region"

Imports C1.Win.C1FlexGrid
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Drawing.Color
Imports System.Math

#End Region

Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

#Region "Variable Declaration Region"

    'arrays that will store the fluid names and their aliases
    '------------------------------------------------------------------------------------

    'mvarFormUsageType specifies the mode for the form
    '   1= Edit a model fluid.
    '   2= Edit a pipe fluid.
    '   3= Edit a group fluid.
    '------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------

    'Specifies the display mode of the form
    '------------------------------------------------------------------------------------

    'PipeFluidObjectIndex points to the array index of the ProjectFluid() array.  It is passed to
    'this form when the editing a pipe fluid.
    '----------------------------------------------------------------

#End Region

#Region "Edit Fluids Module"

    Private Sub BTN_EditFluids_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditFluids.Click

        ' Errors are swallowed only when EXE_Mode is set; otherwise they are raised to the caller.
        If EXE_Mode Then On Error Resume Next

        Dim tStoredFluidname As String
        Dim tStoredTemperature As Single
        Dim tStoredTempUnits As String
        Dim tStoredDensityUnits As String
        Dim tStoredViscosityUnits As String
        Dim tStoredVaporPressureUnits As String
        Dim tStoredBulkModulusUnits As String
        Dim ErrMessage As String
        Dim LvwItm As ListViewItem
        Dim TFluidLibrary As LibraryMgr_Form

        If GetFluidTypeFromForm = FluidTypeEnum.FLUID_LIQUID And TVW_ProjectFluids.Nodes.Count > 0 Then

            tStoredFluidname = TVW_ProjectFluids.Nodes.Item(0).Text

            ' These values are captured before the library dialog opens because editing the
            ' library can delete or rename the fluid, and they are needed afterwards to restore
            ' the form.
            tStoredTemperature = CSingle(TXT_Temperature.Text)
            tStoredTempUnits = CMB_TemperatureUnits.Text
            tStoredDensityUnits = CMB_DensityUnits.Text
            tStoredViscosityUnits = CMB_ViscosityUnits.Text
            tStoredVaporPressureUnits = CMB_VaporPressureUnits.Text
            tStoredBulkModulusUnits = CMB_BulkModulusUnits.Text

        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The dialog is modal, so the fluid list is reloaded only after the user has closed the
        ' library manager.
        TFluidLibrary = New LibraryMgr_Form(LibraryMgr_Form.LibrarySection.Fluids)
        TFluidLibrary.ShowDialog(Me)
        TFluidLibrary.Dispose()


        'Update the fluid constant data for the selected project fluid.
        'This is especially needed if the project fluid is selected from the Chempak or RefProp library.
        '---------------------------------------------------------------------------------------------------
        If GetFluidTypeFromForm = FluidTypeEnum.FLUID_LIQUID And TVW_ProjectFluids.Nodes.Count > 0 Then

            If Me.OPT_Database_UserLib.Checked Then

                LoadFluidsIntoList(FluidTypeEnum.FLUID_LIQUID, LVW_AvailableFluids, True, True)

            Else

                LoadFluidsIntoList(FluidTypeEnum.FLUID_LIQUID, LVW_AvailableFluids, True)

            End If

            'Make sure that the project fluid is still in the library.  If not remove the project fluid
            'from the list, otherwise reload it.

            LvwItm = LVW_AvailableFluids.FindItemWithText((tStoredFluidname))

            If LvwItm Is Nothing Then
                ErrMessage = "Previously specified custom fluid '" & tStoredFluidname & "' is no longer in the library."
                ShowMessage(ErrMessage, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)

                ' Slot 1 is reset for a model fluid; otherwise the pipe or group fluid's slot is reset.
                If mvarFormUsageType = 1 Then
                    SystemData.ProjectFluid(1).FluidName = "None"
                Else
                    SystemData.ProjectFluid(PipeFluidObjectIndex).FluidName = "None"
                End If

                TVW_ProjectFluids.Nodes.Clear()

                ' Setting SelectedIndex fires the unit-change handlers, which convert any text
                ' still in the fields from the units in each combo's Tag to the restored units.
                CMB_DensityUnits.SelectedIndex = Find_ComboBox_ListIndex(CMB_DensityUnits, tStoredDensityUnits)
                CMB_ViscosityUnits.SelectedIndex = Find_ComboBox_ListIndex(CMB_ViscosityUnits, tStoredViscosityUnits)
                CMB_VaporPressureUnits.SelectedIndex = Find_ComboBox_ListIndex(CMB_VaporPressureUnits, tStoredVaporPressureUnits)
                CMB_BulkModulusUnits.SelectedIndex = Find_ComboBox_ListIndex(CMB_BulkModulusUnits, tStoredBulkModulusUnits)

            Else
                ' The units are restored before the Leave handler runs so the temperature is read
                ' in the units it was stored with. Setting the index raises no event when it is
                ' unchanged, so the explicit call makes sure the properties are always reloaded.
                TXT_Temperature.Text = ToSTR(tStoredTemperature)
                CMB_TemperatureUnits.SelectedIndex = Find_ComboBox_ListIndex(CMB_TemperatureUnits, tStoredTempUnits)
                TXT_Temperature_Leave(TXT_Temperature, New System.EventArgs())
            End If

        End If


    End Sub

#End Region

#Region "Help Module"

    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click

        AFTHelp(HelpContextID).OpenHelpFile()

    End Sub

#End Region

#Region "Save Fluid Module"

    Private Sub BTN_OK_Click_DEAD(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
    End Sub

    Private Sub SaveChempakFluid()

        If EXE_Mode Then On Error Resume Next

        'This subroutine will store all the user inputs to the project fluids.
        'This routine must be called directly before a calculation can be performed to ensure
        'that the fluid variables are up to date.

        Dim NumberOfTreeNodes As Integer
        Dim PN As System.Windows.Forms.TreeNode
        Dim J As Integer
        Dim K As Integer
        Dim StartingIndex As Integer
        Dim EndingIndex As Integer

        'Determine the number of fluids to group together.
        'This is determined by parsing the TVW_ProjectFluids treeview and counting
        '   the number of nodes to display.
        '-------------------------------------------------------------------------------------
        NumberOfTreeNodes = 0

        ' TreeView.Nodes holds only the top-level nodes, so mixture components are not counted
        ' here.
        For Each PN In TVW_ProjectFluids.Nodes
            NumberOfTreeNodes = NumberOfTreeNodes + 1
        Next PN

        If mvarFormUsageType = 1 Then

            If Not GetOption(FRM_Constant) > 3 Then

                'There is only one fluid allowed
                '-----------------------------------------------------------------------
                StartingIndex = 1  'Array index = 0 is not used.  Array indexes start at 1
                EndingIndex = 1

            Else
                'The NumberOfProjectFluids variable contains the number of fluids in the Fluid Groups.
                'It is set to the number of tree nodes and the fluid array is recreated
                'before proceeding.
                '-----------------------------------------------------------------------------------------------
                SystemData.NumberOfProjectFluids = NumberOfTreeNodes

                If SystemData.NumberOfProjectFluids > 0 Then

                    ' ReDim gives an upper bound equal to the node count and index 0 stays unused.
                    ' Only slot 1 is created here; the loop below fills the rest. With zero nodes
                    ' the array is left as it was and the loop writes nothing.
                    ReDim SystemData.ProjectFluid(SystemData.NumberOfProjectFluids)
                    SystemData.ProjectFluid(1) = New Fluid()
                    SystemData.ProjectFluid(1).ClearAllMixtures()

                End If

            End If

        Else
            'Editing a project pipe data
            'Only store the fluid that corresponds to the pipe selected at the index value PipeFluidIndex
            '-----------------------------------------------------------------------------------------------
            StartingIndex = PipeFluidObjectIndex 'Array index = 0 is not used.  Array indexes start at 1
            EndingIndex = PipeFluidObjectIndex
        End If

        NumberOfTreeNodes = 0
        J = 0

        For Each PN In TVW_ProjectFluids.Nodes

            If PN.Parent Is Nothing Then
                'Only store parent nodes

                NumberOfTreeNodes = NumberOfTreeNodes + 1

                ' In pipe and group modes every parent node writes to the same slot, so with
                ' several nodes only the last one is kept.
                If mvarFormUsageType = 2 Or mvarFormUsageType = 3 Then
                    'Reset the index value of the current mixture
                    'This routine is called when adding fluids to a pipe and group.

                    NumberOfTreeNodes = StartingIndex

                End If

                ' A new Fluid replaces the old one, so earlier mixture items and settings are not
                ' carried over.
                SystemData.ProjectFluid(NumberOfTreeNodes) = New Fluid()

                With SystemData.ProjectFluid(NumberOfTreeNodes)

                    .FluidType = GetFluidTypeFromForm()

                    If SysPropFluidType(CStr(PN.Tag)) = FluidTypeEnum.FLUID_MIXTURE Then
                        'Creating a mixture of Chempak fluids.
                        'They are saved in the Project Tree as child nodes of the Parent Node

                        .FluidName = RemoveEndParentheticalString(PN.Text)
                        .FluidNameAlias = GetAliasName(.FluidName)

                        ' J numbers the mixtures in tree order across all parent nodes. For
                        ' example, the nodes Water, MixA, MixB give MixA = 1 and MixB = 2.
                        J = J + 1

                        'Set the IR to zero to indicate that it is a mixture.
                        .CPFluid_IR = 0

                        'Store the number of Chempak mixtures
                        .CPMixtureNumber = J

                        K = 0

                        ' A mixture node must have at least one child, because FirstNode and
                        ' LastNode are read directly.
                        For I As Integer = PN.FirstNode.Index To PN.LastNode.Index
                            K = K + 1

                            .AddMixtureItem()

                            ' Children past CPNumFluidsInMixture get a mixture item but no name,
                            ' IR or fraction.
                            If K <= .CPNumFluidsInMixture Then

                                .CPMixture(K).Fluidname = RemoveEndParentheticalString(PN.Nodes.Item(I).Text)
                                .CPMixture(K).FluidNameAlias = GetAliasName(.CPMixture(K).Fluidname)

                                ' The child's Name holds the key used to look up its IR, and its
                                ' Tag holds the mixture fraction as text.
                                .CPMixture(K).Fluid_IR = SysPropGetIR(PN.Nodes.Item(I).Name)

                                .CPMixture(K).MixtureFraction = CSingle(CStr(PN.Nodes.Item(I).Tag))

                            End If
                        Next I

                    Else
                        'Store Scalar Chempak fluids.

                        .FluidName = PN.Text
                        .FluidNameAlias = GetAliasName(.FluidName)
                        .CPMixtureNumber = 0
                        .CPFluid_IR = SysPropGetIR(CStr(PN.Tag))

                    End If

                    .MaxTemp = TempMaxTemperature
                    .MinTemp = TempMinTemperature
                    .TemperatureUnits = ParameterData.PreferredUnits(ParameterUnitCategoryEnum.PUC_TEMPERATURE)

                End With

            End If
        Next PN


        ' CurrentFluidObj must be re-pointed after the loop, because the object it referenced
        ' earlier is no longer in the project array.
        If mvarFormUsageType = 1 Then

            If Not GetOption(FRM_Constant) > 3 Then
                'There is only one fluid allowed.  Reference this fluid
                '-----------------------------------------------------------------------
                CurrentFluidObj = SystemData.ProjectFluid(1)
            Else
                'Just write to the log the fluid properties that are being used
                'by the fluid groups.
                WriteLog()
            End If

        Else
            'Editing a pipe data.  Align the CurrentFluidObj with the pipe's fluid data array index.
            '-----------------------------------------------------------------------------------------------
            CurrentFluidObj = SystemData.ProjectFluid(PipeFluidObjectIndex)

        End If

    End Sub

    Private Sub SaveRefPropFluid()

        If EXE_Mode Then On Error Resume Next

        'This subroutine will store all the user inputs to the project fluids.
        'This routine must be called directly before a calculation can be performed to ensure
        'that the fluid variables are up to date.

        Dim NumberOfTreeNodes As Integer
        Dim PN As System.Windows.Forms.TreeNode
        Dim J As Integer
        Dim K As Integer
        Dim StartingIndex As Integer
        Dim EndingIndex As Integer

        'Determine the number of fluids to group together.
        'This is determined by parsing the TVW_ProjectFluids treeview and counting
        '   the number of nodes to display.
        '-------------------------------------------------------------------------------------
        NumberOfTreeNodes = 0

        For Each PN In TVW_ProjectFluids.Nodes
            NumberOfTreeNodes = NumberOfTreeNodes + 1
        Next PN


        If mvarFormUsageType = 1 Then

            If Not GetOption(FRM_Constant) > 3 Then
                'There is only one fluid allowed
                '-----------------------------------------------------------------------

                StartingIndex = 1  'Array index = 0 is not used.  Array indexes start at 1
                EndingIndex = 1

            Else
                'The NumberOfProjectFluids variable contains the number of fluids in the Fluid Groups.
                'It is set to the number of tree nodes and the fluid array is recreated
                'before proceeding.
                '-----------------------------------------------------------------------------------------------
                SystemData.NumberOfProjectFluids = NumberOfTreeNodes

                If SystemData.NumberOfProjectFluids > 0 Then

                    ReDim SystemData.ProjectFluid(SystemData.NumberOfProjectFluids)
                    SystemData.ProjectFluid(1) = New Fluid()
                    SystemData.ProjectFluid(1).ClearAllMixtures()

                End If

            End If

        Else
            'Editing a project pipe data
            'Only store the fluid that corresponds to the pipe selected at the index value PipeFluidIndex
            '-----------------------------------------------------------------------------------------------
            StartingIndex = PipeFluidObjectIndex
            EndingIndex = PipeFluidObjectIndex

        End If

        NumberOfTreeNodes = 0
        J = 0

        For Each PN In TVW_ProjectFluids.Nodes

            If PN.Parent Is Nothing Then
                'Only store parent nodes

                NumberOfTreeNodes = NumberOfTreeNodes + 1

                If mvarFormUsageType = 2 Or mvarFormUsageType = 3 Then
                    'Reset the index value of the current mixture
                    'This routine is called when adding fluids to a pipe and group.

                    NumberOfTreeNodes = StartingIndex

                End If

                SystemData.ProjectFluid(NumberOfTreeNodes) = New Fluid()

                With SystemData.ProjectFluid(NumberOfTreeNodes)

                    .FluidType = GetFluidTypeFromForm()

                    If SysPropFluidType(CStr(PN.Tag)) = FluidTypeEnum.FLUID_MIXTURE Then
                        'Creating a mixture of fluids.
                        'They are saved in the Project Tree as child nodes of the Parent Node

                        .FluidName = RemoveEndParentheticalString(PN.Text)
                        .FluidNameAlias = GetAliasName(.FluidName)

                        J = J + 1

                        'Set the IR to zero to indicate that it is a mixture.
                        .CPFluid_IR = 0

                        'Store the number of mixtures
                        .CPMixtureNumber = J

                        K = 0

                        For I As Integer = PN.FirstNode.Index To PN.LastNode.Index

                            K = K + 1

                            .AddMixtureItem()

                            If K <= .CPNumFluidsInMixture Then

                                .CPMixture(K).Fluidname = RemoveEndParentheticalString(PN.Nodes.Item(I).Text)
                                .CPMixture(K).FluidNameAlias = GetAliasName(.CPMixture(K).Fluidname)

                                .CPMixture(K).Fluid_IR = SysPropGetIR(PN.Nodes.Item(I).Name)

                                .CPMixture(K).MixtureFraction = CSingle(CStr(PN.Nodes.Item(I).Tag))

                            End If
                        Next I

                    Else
                        'Store Scalar fluids.

                        .FluidName = PN.Text
                        .FluidNameAlias = GetAliasName(.FluidName)
                        .CPMixtureNumber = 0
                        .CPFluid_IR = SysPropGetIR(CStr(PN.Tag))

                    End If

                    ' CurrentFluidObj still points to the fluid that existed before this save,
                    ' since it is reassigned only after the loop. This line therefore carries the
                    ' previous RefProp composition into the new object and must stay ahead of that
                    ' reassignment.
                    .RefPropComposition = CurrentFluidObj.RefPropComposition

                    .MaxTemp = TempMaxTemperature
                    .MinTemp = TempMinTemperature
                    .TemperatureUnits = ParameterData.PreferredUnits(ParameterUnitCategoryEnum.PUC_TEMPERATURE)

                End With

            End If
        Next PN


        If mvarFormUsageType = 1 Then

            If Not GetOption(FRM_Constant) > 3 Then
                'There is only one fluid allowed.  Reference this fluid
                '-----------------------------------------------------------------------
                CurrentFluidObj = SystemData.ProjectFluid(1)

            Else
                'Just write to the log the fluid properties that are being used
                'by the fluid groups.
                WriteLog()

            End If

        Else

            'Editing a pipe data.  Align the CurrentFluidObj with the pipe's fluid data array index.
            '-----------------------------------------------------------------------------------------------
            CurrentFluidObj = SystemData.ProjectFluid(PipeFluidObjectIndex)

        End If

    End Sub

#End Region

#Region "Delete & Alias Module"

    ''' <summary>
    ''' A node must be selected before this is called, because SelectedNode is used without a check.
    ''' </summary>
    Friend Sub RemoveFluid()


        Dim FullFluidName As String
        With Me.TVW_ProjectFluids

            ' Index 0 is read on each pass because removing a child shifts the remaining children
            ' down.
            While (.SelectedNode.Nodes.Count <> 0)
                FullFluidName = .SelectedNode.Nodes.Item(0).Text
                RemoveAlias(RemoveEndParentheticalString(FullFluidName))
                .SelectedNode.Nodes.Item(0).Text = FullFluidName
                .Nodes.Remove(.SelectedNode.Nodes(0))
            End While

            FullFluidName = .SelectedNode.Text
            RemoveAlias(FullFluidName)
            .SelectedNode.Text = FullFluidName

            TXT_Alias.Text = ""


            ' Aliases for the children and the parent are removed before the node itself, while
            ' their names can still be read.
            .Nodes.Remove(.SelectedNode)

            If .Nodes.Count = 0 Then
                BTN_Remove.Enabled = False
                BTN_EditMixture.Enabled = False
            End If

        End With


        ' Only liquid and supercritical gas fluids clear the current fluid name; other types keep
        ' it.
        Select Case GetFluidTypeFromForm()
            Case FluidTypeEnum.FLUID_LIQUID, FluidTypeEnum.FLUID_SUPERCRITICAL_GAS
                CurrentFluidObj.FluidName = "None"
        End Select

        LBL_TempRange.Visible = False

    End Sub

#End Region

#Region "Mixture Module"

    Private Sub SetupMixtureForm(ByVal mixtureform As CreateMixture_Form)

        With mixtureform

            ' If neither library option is checked, MixtureType is left at the value the mixture
            ' form already had.
            If OPT_Database_Chempak.Checked Then

                .MixtureType = CreateMixture_Form.MixtureTypeEnum.Chempak

            ElseIf OPT_Database_RefProp.Checked Then

                .MixtureType = CreateMixture_Form.MixtureTypeEnum.REFPROP

            End If

            .TXT_NewMixtureName.Text = GetNewMixtureDefaultName()

            If OPT_Database_Chempak.Checked Then

                LoadFluidsIntoList(FluidTypeEnum.FLUID_SINGLE_PHASE_GAS, .LVW_AvailableFluids)

            Else
                LoadFluidsIntoList(FluidTypeEnum.FLUID_WHITE_COLEBROOK, .LVW_AvailableFluids)

            End If

            ' Row 0, column 2 of the grid is the fraction column header. It is relabelled to match
            ' the mass or mole basis; any other option leaves it unchanged.
            .GRD_Data.Row = 0
            .GRD_Data.Col = 2

            Select Case GetOption(FRM_MixFractionBasis)
                Case 1
                    .GRD_Data.Text = "Mass" & vbNewLine & "Fraction (%)"
                    .LBL_Fraction.Text = "Mass &Fraction:"

                Case 2
                    .GRD_Data.Text = "Mole" & vbNewLine & "Fraction (%)"
                    .LBL_Fraction.Text = "Mole &Fraction:"
            End Select

        End With

    End Sub

#End Region

#Region "Alias Routines"

    ''' <summary>
    ''' Both names are passed ByRef but neither is changed here. The lookup uses the name without
    ''' its trailing parenthetical.
    ''' </summary>
    Private Sub SetAliasName(ByRef FullFluidName As String, ByRef NewAliasName As String)

        'First, make sure that the fluid name with the alias is entered into the
        'FluidNameAlias() array.

        Dim ShortName As String
        Dim I As Integer
        Dim ValueExists As Boolean

        ShortName = RemoveEndParentheticalString(FullFluidName)
        ValueExists = False

        For I = 1 To NumFluidAlias
            If TempCPFluidname(I) = ShortName Then
                ValueExists = True
                Exit For
            End If
        Next

        ' An empty alias is ignored, so this cannot clear an alias, and a name that is not already
        ' listed is not added.
        If ValueExists = True And Len(NewAliasName) > 0 Then
            TempCPFluidnameAlias(I) = NewAliasName
        End If

    End Sub

    Private Sub RemoveAlias(ByRef FullFluidName As String)

        Dim I As Integer
        Dim ValueExists As Boolean

        ValueExists = False

        For I = 1 To NumFluidAlias
            ' This compares the full name as given, without removing any parenthetical.
            If TempCPFluidname(I) = FullFluidName Then
                ValueExists = True
                Exit For
            End If
        Next

        If ValueExists = True Then

            ' The entry is removed by moving the last entry into its place, so order is not kept.
            ' For example, [A, B, C] with A removed becomes [C, B] and the count becomes 2.
            TempCPFluidname(I) = TempCPFluidname(NumFluidAlias)
            TempCPFluidnameAlias(I) = TempCPFluidnameAlias(NumFluidAlias)
            NumFluidAlias = NumFluidAlias - 1

            If NumFluidAlias > 0 Then
                ReDim Preserve TempCPFluidname(NumFluidAlias)
                ReDim Preserve TempCPFluidnameAlias(NumFluidAlias)
            Else
                TempCPFluidname = Nothing
                TempCPFluidnameAlias = Nothing
            End If

        End If

    End Sub

#End Region

    Private Sub BTN_ResetAlias_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ResetAlias.Click

        With TXT_Alias

            If TXT_Alias.Enabled = True Then

                ' The Tag of TXT_Alias holds the fluid's full name, so a reset makes the alias
                ' equal to that name.
                .Text = TXT_Alias.Tag
                SetAliasName(.Tag, .Text)

            End If

        End With

    End Sub

    Private Sub BTN_Remove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Remove.Click

        If EXE_Mode Then On Error Resume Next

        Dim Msg As String
        Dim ErrValue As System.Windows.Forms.DialogResult
        Dim SelectedNode As Integer

        ' With no node selected this raises an error, which the check below detects. That only
        ' works when EXE_Mode has turned on On Error Resume Next.
        SelectedNode = Me.TVW_ProjectFluids.SelectedNode.Index

        If Err.Number > 0 Then

            Msg = "No fluid is selected. Cannot remove."
            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)

        Else

            Select Case mvarFormUsageType
                Case 2
                    Msg = "Delete " & Me.TVW_ProjectFluids.SelectedNode.Text & " from pipe?"
                Case 3
                    Msg = "Delete " & Me.TVW_ProjectFluids.SelectedNode.Text & " from group?"
                Case 1
                    Msg = "Delete " & Me.TVW_ProjectFluids.SelectedNode.Text & " from model?"
            End Select

            ' No is the default button, so pressing Enter keeps the fluid.
            ErrValue = ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2)

            If ErrValue = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            Call RemoveFluid()

            ' Creating a mixture is allowed only when the list is empty and the fluid type is a
            ' single-phase gas or refrigerant.
            If TVW_ProjectFluids.Nodes.Count = 0 And (GetFluidTypeFromForm() = FluidTypeEnum.FLUID_SINGLE_PHASE_GAS Or GetFluidTypeFromForm() = FluidTypeEnum.FLUID_SINGLE_PHASE_REFRIGERENT) Then

                BTN_CreateMixture.Enabled = True

            Else

                BTN_CreateMixture.Enabled = False

            End If

            BTN_Remove.Enabled = False
            BTN_AddToDatabase.Enabled = False

            Select Case GetFluidTypeFromForm()

                Case FluidTypeEnum.FLUID_LIQUID, FluidTypeEnum.FLUID_SINGLE_PHASE_GAS, FluidTypeEnum.FLUID_SUPERCRITICAL_GAS

                    BTN_Add.Enabled = True

            End Select

            ' Disable Fluid properties once the fluid is removed
            EnableControlsInContainer(CType(Nothing, Form), FRM_Constant, False, False, True)
            ' Runs after the removal so validation sees the empty property fields and the updated
            ' button states.
            DisablePropertyDataFields()
            ValidateControlInputs(Nothing, Nothing)

        End If

    End Sub

    Private Sub BTN_SameAsParent_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SameAsParent.Click

        ' The advanced slurry data item is offered only outside normal display mode.
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            'Hide the Advanced Slurry Data Option
            mSlurryData.Visible = False
        Else
            'Display the Advanced Slurry Data Option
            mSlurryData.Visible = True
        End If

        ' Shows the menu just below the button that was clicked.
        cmData.Show(Sender, 0, CType(Sender, Button).Height)

    End Sub

    Private Sub CMB_DensityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_DensityUnits.SelectedIndexChanged

        With CMB_DensityUnits

            Dim SelectedUnitsStr As String
            Dim ValueInlbm_p_ft3 As Single

            'Make sure that a fluid is selected
            '------------------------------------------------------------------------------------------
            If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_Density.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then

                SelectedUnitsStr = CStr(.Tag)

                ValueInlbm_p_ft3 = CSingle(TXT_Density.Text)

                ' The value is converted from the old units to the new ones through lbm/ft3.
                ' Despite its name, the variable then holds the value in the new units. For
                ' example, with factors of 62.4 for the old units and 1 for the new ones, 1.0
                ' becomes 62.4.
                ValueInlbm_p_ft3 = ValueInlbm_p_ft3 * Convert_To_lbm_ft3(SelectedUnitsStr) / Convert_To_lbm_ft3(.Text)

                TXT_Density.Text = ToSTR(ValueInlbm_p_ft3)

            End If

            ' The slurry density field is converted with the same old and new units, but only in
            ' advanced slurry mode.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then

                If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_SlurryDensityAdv.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then

                    SelectedUnitsStr = CStr(.Tag)

                    ValueInlbm_p_ft3 = CSingle(TXT_SlurryDensityAdv.Text)

                    ValueInlbm_p_ft3 = ValueInlbm_p_ft3 * Convert_To_lbm_ft3(SelectedUnitsStr) / Convert_To_lbm_ft3(.Text)

                    TXT_SlurryDensityAdv.Text = ToSTR(ValueInlbm_p_ft3)

                End If

            End If

            ' The Tag is updated even when no conversion ran, so the next change starts from the
            ' units now displayed.
            .Tag = .Text

        End With

    End Sub


    Private Sub CMB_PressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_PressureUnits.SelectedIndexChanged

        ' Pressure units keep no Tag. Conversion is left to the Leave handler, which runs only
        ' when the field has text.
        If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then
            TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs())
        End If

    End Sub


    Private Sub CMB_TemperatureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TemperatureUnits.SelectedIndexChanged


        ' This suppresses the reload while the form is filling its controls.
        If LoadFlag = True Then
            Exit Sub
        End If

        ' The properties are cleared and read again at the temperature in the new units, and then
        ' the range label is refreshed to match.
        ClearProperties()
        TXT_Temperature_Leave(TXT_Temperature, New System.EventArgs())
        UpdateTemperatureRange()

    End Sub
    Private Sub CMB_VaporPressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_VaporPressureUnits.SelectedIndexChanged

        With CMB_VaporPressureUnits
            Dim SelectedUnitsStr As String
            Dim ValueInpsia As Single

            'Make sure that a fluid is selected
            '------------------------------------------------------------------------------------------
            If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_VaporPressure.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then

                SelectedUnitsStr = CStr(.Tag)

                ValueInpsia = CSingle(TXT_VaporPressure.Text)

                ' The value is converted from the previous units in Tag to the newly selected
                ' units.
                ValueInpsia = ConvertPressure(ValueInpsia, SelectedUnitsStr, .Text)

                TXT_VaporPressure.Text = ToSTR(ValueInpsia)

            End If

            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then

                If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_SlurryVaporPressureAdv.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then

                    SelectedUnitsStr = CStr(.Tag)

                    ValueInpsia = CSingle(TXT_SlurryVaporPressureAdv.Text)

                    ValueInpsia = ConvertPressure(ValueInpsia, SelectedUnitsStr, .Text)

                    TXT_SlurryVaporPressureAdv.Text = ToSTR(ValueInpsia)

                End If

            End If

            ' As with density, the Tag always records the units now shown.
            .Tag = .Text

        End With

    End Sub

    Private Sub CMB_ViscosityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ViscosityUnits.SelectedIndexChanged

        With CMB_ViscosityUnits

            Dim SelectedUnitsStr As String
            Dim Value As Single

            'Make sure that a fluid is selected
            '------------------------------------------------------------------------------------------
            If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_Viscosity.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then

                'If the fluid units box has text
                '------------------------------------------------------------------------------------------
                SelectedUnitsStr = CStr(.Tag)

                Value = CSingle(TXT_Viscosity.Text)
                ' Same old-to-new ratio as density, using lbm/(s·ft) factors.
                Value = Value * Convert_To_lbm_p_sec_ft(SelectedUnitsStr) / Convert_To_lbm_p_sec_ft(.Text)

                TXT_Viscosity.Text = ToSTR(Value)

            End If

            .Tag = .Text

        End With

    End Sub

    Private Sub SystemPropertiesForm_Fathom_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.GotFocus

        ' A Static local in an instance method is kept per control, so the initial focus is set
        ' only on the first GotFocus.
        Static s As Integer

        If s = 0 Then
            Select Case GetFluidTypeFromForm()

                Case FluidTypeEnum.FLUID_SLURRY
                    With TXT_Density
                        If .Enabled And .Visible Then .Focus()
                    End With
                Case FluidTypeEnum.FLUID_LIQUID
                    With TXT_Temperature
                        If .Enabled And .Visible Then .Focus()
                    End With
                Case FluidTypeEnum.FLUID_CEDERWALL, FluidTypeEnum.FLUID_COMMERCIAL_STEEL, FluidTypeEnum.FLUID_WHITE_COLEBROOK, FluidTypeEnum.FLUID_SINGLE_PHASE_GAS, FluidTypeEnum.FLUID_SINGLE_PHASE_REFRIGERENT
                    With TXT_Pressure
                        If .Enabled And .Visible Then .Focus()
                    End With
            End Select

            s = s + 1
        End If

    End Sub

End Class
