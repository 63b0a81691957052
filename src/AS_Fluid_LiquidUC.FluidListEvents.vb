' Handles the fluid-list events of the liquid user control. It moves a fluid chosen in the
' available-fluids list into the project-fluids tree, keeps the Add, Remove, mixture, alias and
' database buttons in step with the selection, runs the create and edit mixture dialogs, and
' checks an entered temperature against the fluid's range. Every decision is keyed on the fluid
' type of the hosting form, read through GetFluidTypeFromForm, not on the item clicked. The tree
' holds one top-level project fluid at a time, read back as Nodes(0), and CurrentFluidObj,
' ChempakInitializedFlag and TempMin/MaxTemperature carry state between these handlers. Option
' Compare Text makes the "=" string comparisons below case-insensitive.
Option Compare Text

Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Adds the selected fluid in a fixed order: check for a duplicate and ask before replacing,
    ''' add the node, load custom data, set the independent type, pick the property-variation mode
    ''' and units, set the temperature range, replay a node click, move focus, then validate. Any
    ''' exception is caught at the end, so steps already done stay done.
    ''' </summary>
    Private Sub BTN_Add_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Add.Click
        Try
            ' Cleared on every call, before the empty-selection check, so even a call that adds
            ' nothing leaves the flag false.
            ChempakInitializedFlag = False
            Dim Response As DialogResult
            Dim Message As String
            Dim NodeObj As TreeNode
            Dim myFluidType As Integer
            Dim AliasName As String
            Dim UnitsChanged As Boolean

            'A check should be made to see if the fluid is a custom FLUID
            'if so, then the related custom data should immediately be placed in the CurrentFluidObj
            Dim CustomFlag As Integer ' Used to know if this is a custom fluid
            Dim lastFluidIndependentVarType As Integer

            ' Every branch below reads SelectedItems(0), which would throw when nothing is
            ' selected.
            If LVW_AvailableFluids.SelectedItems.Count = 0 Then Exit Sub

            ' The type comes from the form, so a list item is always treated as that form's kind
            ' of fluid.
            myFluidType = GetFluidTypeFromForm() 'Returns the fluid type according to the form containing this control

            ' Take different action depending on if fluid from Sys, Chempak or User database is selected
            Select Case myFluidType
                Case Common.FluidTypeEnum.fluidtypeSys
                    ' First check to see if the fluid is the same ... in pretty much all cases we don't want to readd the same fluid
                    If TVW_ProjectFluids.Nodes.Count > 0 Then
                        ' Compared by Text, so with Option Compare Text "water" matches "Water"
                        ' and reselecting the current fluid is a silent no-op.
                        If LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes(0).Text Then Exit Sub
                        Message = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                        ' Button2 makes No the default answer, so the existing fluid is removed
                        ' only on an explicit Yes.
                        Response = ShowMessage(Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If Response = DialogResult.No Then Exit Sub
                        RemoveFluid()
                    End If

                    ' The list item's Tag becomes the node key and its Text the node text. This
                    ' branch then deselects the list item, and node 0 is selected further down.
                    NodeObj = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", LVW_AvailableFluids.SelectedItems(0).Tag, LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                    LVW_AvailableFluids.SelectedItems(0).Selected = False

                    ' The doubled parentheses pass a copy of the node text by value.
                    AddNewAlias((NodeObj.Text)) 'Creates the alias if necessary
                Case Common.FluidTypeEnum.fluidtypeChempakDB, Common.FluidTypeEnum.fluidtypeChempakLDB

                    ' First check to see if the fluid is the same ... in pretty much all cases we don't want to readd the same fluid
                    Err.Clear()

                    ' Under demo licences 1 and 3 only the fluids from DemoChempakFluidList can be
                    ' added. The check runs before the removal prompt, so a rejected fluid leaves
                    ' the current project fluid in place.
                    If GlobalDeclarations.DemoType = LicenseParms.DemoTypeEnum.demo1 _
                        Or GlobalDeclarations.DemoType = LicenseParms.DemoTypeEnum.demo3 Then
                        If IsChempakDemoFluid(LVW_AvailableFluids.SelectedItems(0).Text) = False Then
                            Message = "Demo Options 1 or 3 only accept the following Chempak fluids:" & vbCrLf & vbCrLf
                            Message = Message & DemoChempakFluidList()
                            ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                            Exit Sub
                        End If
                    End If

                    If TVW_ProjectFluids.Nodes.Count > 0 Then
                        If LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes(0).Text Then Exit Sub
                        Message = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                        Response = ShowMessage(Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If Response = DialogResult.No Then Exit Sub
                        RemoveFluid()
                    End If

                    ' Then check to see if this fluid has already been added to the project fluids treeview control
                    If TVW_ProjectFluids.Nodes.ContainsKey(LVW_AvailableFluids.SelectedItems(0).Tag) Then
                        Message = "This fluid has already been added to the project."
                        ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                    Else
                        NodeObj = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", LVW_AvailableFluids.SelectedItems(0).Tag, LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                        ' Unlike the system branches, the new node is selected and scrolled into
                        ' view here, and the list item stays selected.
                        TVW_ProjectFluids.SelectedNode = NodeObj
                        NodeObj.EnsureVisible()

                        AddNewAlias((NodeObj.Text)) 'Creates the alias if necessary
                    End If

                Case Common.FluidTypeEnum.fluidtypeSysLDB
                    ' First check to see if the fluid is the same ... in pretty much all cases we don't want to readd the same fluid
                    If TVW_ProjectFluids.Nodes.Count > 0 Then
                        ' Compared by Tag, not Text, because the generic "n0" node is renamed
                        ' below to "User Specified Bayer Liquor". A text comparison would then
                        ' miss re-adding the same list item.
                        If LVW_AvailableFluids.SelectedItems(0).Tag = TVW_ProjectFluids.Nodes(0).Tag Then Exit Sub
                        Message = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                        Response = ShowMessage(Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If Response = DialogResult.No Then Exit Sub
                        RemoveFluid()
                    End If

                    ' No alias is created for this fluid type, unlike the other branches.
                    NodeObj = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", LVW_AvailableFluids.SelectedItems(0).Tag, LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                    LVW_AvailableFluids.SelectedItems(0).Selected = False

                Case Common.FluidTypeEnum.fluidtypeUser, Common.FluidTypeEnum.fluidtypeAlUserLDB
                    ' First check to see if the fluid is the same ... in pretty much all cases we don't want to readd the same fluid
                    Err.Clear()

                    If TVW_ProjectFluids.Nodes.Count > 0 Then
                        If LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes(0).Text Then Exit Sub
                        Message = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                        Response = ShowMessage(Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If Response = DialogResult.No Then Exit Sub
                        RemoveFluid()
                    End If

                    ' Then check to see if this fluid has already been added to the project fluids treeview control
                    If TVW_ProjectFluids.Nodes.ContainsKey(LVW_AvailableFluids.SelectedItems(0).Tag) Then
                        Message = "This fluid has already been added to the project."
                        ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                    Else
                        NodeObj = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", LVW_AvailableFluids.SelectedItems(0).Tag, LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                        TVW_ProjectFluids.SelectedNode = NodeObj
                        NodeObj.EnsureVisible()

                        AddNewAlias((NodeObj.Text)) 'Creates the alias if necessary
                    End If

            End Select

            ' Runs right after the tree changes and before the custom-data lookup.
            ArrangeControlStates()

            'Now reset the custom data to the new CurrentFluidObj
            If myFluidType = Common.FluidTypeEnum.fluidtypeSys Or myFluidType = Common.FluidTypeEnum.fluidtypeSysLDB Then
                ' Loads data for node 0 by name into CurrentFluidObj. CustomFlag starts at 0 and
                ' is tested after the call against fluidsourceNothing.
                SetUpCustomFluidData((TVW_ProjectFluids.Nodes(0).Text), CurrentFluidObj, 0, CustomFlag)

                ' A source other than fluidsourceNothing marks a user-library fluid. Only the
                ' generic "n0" Bayer entry on an LDB system form is accepted here; any other such
                ' fluid takes the not-found path.
                If CustomFlag <> Common.FluidSourceEnum.fluidsourceNothing Then 'Must be a custom fluid or a generic Bayer liquor
                    'Bayer Reference Liquors now reside in the ws_UserLiquors.v2.sdf file but they
                    '  are not custom fluids (I want the user to select one when defining the solids material).
                    '  However, the above code is needed to grab Bayer number 0 from the database so that a just
                    '  any Bayer liquor can be created.
                    If CustomFlag = Common.FluidSourceEnum.fluidsourceUser And myFluidType = Common.FluidTypeEnum.fluidtypeSysLDB _
                            And TVW_ProjectFluids.Nodes(0).Tag = "n0" Then

                        ' The generic entry is made editable with DBSourceNum 0, and the tree node
                        ' is renamed to match.
                        CurrentFluidObj.FluidName = "User Specified Bayer Liquor"
                        CurrentFluidObj.FluidType = Common.FluidTypeEnum.fluidtypeSysLDB
                        CurrentFluidObj.FluidReadOnly = False
                        CurrentFluidObj.DBSourceNum = 0

                        TVW_ProjectFluids.Nodes(0).Text = CurrentFluidObj.FluidName
                    Else
                        ' Not-found path: the cursor is restored, the name of ProjectFluid(1) is
                        ' shown and then set to "None", and the mode falls back to constant
                        ' properties. The handler then exits before the independent-type, units,
                        ' focus and validation steps. The added node stays in the tree.
                        System.Windows.Forms.Cursor.Current = Cursors.Default
                        Message = "Could not find custom fluid '" & ComponentData.SystemData.ProjectFluid(1).FluidName & "' in user library."
                        ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                        'If the selected custom fluid cannot be found then reset the project fluid name and exit the subroutine.
                        ComponentData.SystemData.ProjectFluid(1).FluidName = "None"

                        OPT_PropertyVariation_Constant.Checked = True

                        Exit Sub
                    End If
                End If
            End If

            ' Then setup the independent type to be used for properties association based on the current fluid type
            SetupIndependentType()

            ' Set the display mode according to the current fluid type
            If OPT_PropertyVariation_HT.Checked = True And OPT_PropertyVariation_HT.Enabled = False Then OPT_PropertyVariation_Constant.Checked = True Else If OPT_PropertyVariation_HTMultFluid.Checked = True And OPT_PropertyVariation_HTMultFluid.Enabled = False Then OPT_PropertyVariation_Constant.Checked = True Else If OPT_PropertyVariation_Variable.Checked = True And OPT_PropertyVariation_Variable.Enabled = False Then OPT_PropertyVariation_Constant.Checked = True

            ' Set the default units for the new fluid type
            UnitsChanged = CommonControls.Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.ParameterData.PreferredUnits(7), False, False, False)

            ' Only pure system fluids use UpdateTemperatureRange. Every other type, LDB system
            ' fluids included, recalculates Chempak limits when IsLDBFluid is true and otherwise
            ' keeps the existing limits.
            If myFluidType = Common.FluidTypeEnum.fluidtypeSys Then
                ' Update the min/max temperature data
                UpdateTemperatureRange()
            Else
                'Chempak Range Calculation
                If IsLDBFluid() Then
                    ' Chempak limits are recalculated only for LDB fluids.
                    CalcChempakTempLimits()
                End If
            End If

            ' Selecting node 0 and calling the click handler directly refreshes the Remove, Edit
            ' Mixture, alias and Add To Database states as a real click would. NodeObj is the node
            ' this call added.
            TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes(0)
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(NodeObj, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))

            ' Focus goes to temperature for system fluids. Non-LDB Chempak and user fluids prefer
            ' pressure and fall back to temperature. The other types leave focus where it is.
            Select Case myFluidType
                Case Common.FluidTypeEnum.fluidtypeSys, Common.FluidTypeEnum.fluidtypeSysLDB
                    With TXT_Temperature
                        If .Enabled = True And .Visible = True Then .Focus()
                    End With
                Case Common.FluidTypeEnum.fluidtypeChempakDB
                    ' An LDB Chempak fluid skips pressure even when that box is usable, and goes
                    ' to temperature.
                    If TXT_Pressure.Enabled = True And TXT_Pressure.Visible = True And Not IsLDBFluid() Then
                        With TXT_Pressure
                            If .Enabled = True And .Visible = True Then .Focus()
                        End With
                    ElseIf TXT_Temperature.Enabled = True And TXT_Temperature.Visible = True Then
                        With TXT_Temperature
                            If .Enabled = True And .Visible = True Then .Focus()
                        End With
                    End If
                Case Common.FluidTypeEnum.fluidtypeUser
                    If TXT_Pressure.Enabled = True And TXT_Pressure.Visible = True Then
                        With TXT_Pressure
                            If .Enabled = True And .Visible = True Then .Focus()
                        End With
                    ElseIf TXT_Temperature.Enabled = True And TXT_Temperature.Visible = True Then
                        With TXT_Temperature
                            If .Enabled = True And .Visible = True Then .Focus()
                        End With
                    End If
            End Select



            ' Bayer caustic and solids values load after the focus step, for LDB system fluids
            ' only.
            If myFluidType = Common.FluidTypeEnum.fluidtypeSysLDB Then
                ' Load the Bayer fluid info here... the percent caustic and percent solids
                LoadBayerFluidInfo()
            End If

            NodeObj = Nothing

            ' Re-runs validation over all inputs now that the fluid has changed.
            ValidateControlInputs(Nothing, Nothing)

        Catch e As Exception
            ' Errors are shown to the user, not rethrown.
            ShowMessage(e, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Has no body; selection handling is in the ItemSelectionChanged and MouseDown handlers.
    ''' </summary>
    Private Sub LVW_AvailableFluids_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVW_AvailableFluids.Click

    End Sub

    ''' <summary>
    ''' Sets the Add button from the form's fluid type, not from the selection. It also fires when
    ''' an item is deselected, which is why BTN_Add_Click guards against an empty selection. Chempak
    ''' types need ChempakStatus to be chempakAvailable, and types not listed leave the button as it
    ''' is.
    ''' </summary>
    Private Sub LVW_AvailableFluids_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles LVW_AvailableFluids.ItemSelectionChanged
        Select Case GetFluidTypeFromForm() 'Returns the fluid type according to the form containing this control
            Case Common.FluidTypeEnum.fluidtypeNone
                BTN_Add.Enabled = False
            Case Common.FluidTypeEnum.fluidtypeSys, Common.FluidTypeEnum.fluidtypeAlUserLDB
                BTN_Add.Enabled = True
            Case Common.FluidTypeEnum.fluidtypeChempakDB, Common.FluidTypeEnum.fluidtypeChempakLDB
                If GlobalDeclarations.ChempakStatus = ChempakStatusEnum.chempakAvailable Then
                    BTN_Add.Enabled = True
                Else
                    BTN_Add.Enabled = False
                End If
            Case Common.FluidTypeEnum.fluidtypeUser
                BTN_Add.Enabled = True
        End Select
    End Sub

    Private Sub LVW_AvailableFluids_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LVW_AvailableFluids.ColumnClick

    End Sub

    ''' <summary>
    ''' A double-click reuses the Add handler only while the button is enabled, so it follows the
    ''' same availability rules.
    ''' </summary>
    Private Sub LVW_AvailableFluids_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LVW_AvailableFluids.DoubleClick
        Dim E As New System.EventArgs
        If BTN_Add.Enabled = False Then Exit Sub
        BTN_Add_Click(BTN_Add, E)
    End Sub

    Private Sub LVW_AvailableFluids_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LVW_AvailableFluids.MouseDown
        ' Re-evaluates the Add button on mouse down, before the list updates its selection.
        LVW_AvailableFluids_ClickEvent(LVW_AvailableFluids, New System.EventArgs())
    End Sub

    Private Sub SSTab_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles SSTab.SelectedPageChanged
        ' Runs on every page change; the parentheses pass SSTab by value.
        CommonControls.DisableTabs((SSTab))
    End Sub

    Private Sub TVW_ProjectFluids_MouseDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TVW_ProjectFluids.MouseDown
        With TVW_ProjectFluids
            If .SelectedNode Is Nothing Then Exit Sub
            ' Replays the click handler for the node that is selected at mouse down, which may be
            ' the previous selection rather than the node under the pointer.
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(.SelectedNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))
        End With
    End Sub

    ''' <summary>
    ''' Refreshes the node-dependent controls. In EXE_Mode, On Error Resume Next lets a failing line
    ''' be skipped and the rest still run.
    ''' </summary>
    Friend Sub TVW_ProjectFluids_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TVW_ProjectFluids.NodeMouseClick
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next
        ' Remove is never offered on these forms. Elsewhere it needs a top-level node and a
        ' nonzero option on the tab folder.
        If GetFluidTypeFromForm() = Common.FluidTypeEnum.fluidtypeAlUser Then
            BTN_Remove.Enabled = False
        Else
            If eventArgs.Node.Parent Is Nothing And CommonControls.GetOption(_FRM_TabFolder_0, -1) <> 0 Then
                BTN_Remove.Enabled = True
            Else
                BTN_Remove.Enabled = False
            End If
        End If
        ' Edit Mixture is enabled only when SysPropFluidType maps the node key to a system fluid.
        If SysPropFluidType(eventArgs.Node.Tag) = Common.FluidTypeEnum.fluidtypeSys Then
            BTN_EditMixture.Enabled = True
        Else
            BTN_EditMixture.Enabled = False
        End If
        ' Nodes whose text contains "(mixture)" get no alias. For other nodes the alias key is the
        ' node text after RemoveEndParentheticalString, and the box shows the stored alias for
        ' that key.
        If eventArgs.Node.Text.IndexOf("(mixture)") = -1 Then
            TXT_Alias.Enabled = True
            LBL_Alias.Enabled = True
            BTN_ResetAlias.Enabled = True
            TXT_Alias.Tag = CommonStrings.RemoveEndParentheticalString(eventArgs.Node.Text)
            TXT_Alias.Text = GetAliasName((TXT_Alias.Tag))
        Else
            TXT_Alias.Enabled = False
            LBL_Alias.Enabled = False
            BTN_ResetAlias.Enabled = False
            TXT_Alias.Tag = ""
            TXT_Alias.Text = ""
        End If
        ' Add To Database is always enabled for system forms, only for the generic "n0" node on
        ' LDB system forms, and never for any other type.
        Select Case GetFluidTypeFromForm() 'Returns the fluid type according to the form containing this control
            Case Common.FluidTypeEnum.fluidtypeSys
                BTN_AddToDatabase.Enabled = True
            Case Common.FluidTypeEnum.fluidtypeSysLDB
                If eventArgs.Node.Tag = "n0" Then
                    BTN_AddToDatabase.Enabled = True
                Else
                    BTN_AddToDatabase.Enabled = False
                End If
            Case Else
                BTN_AddToDatabase.Enabled = False
        End Select

    End Sub

    ' Create a new custom mixture
    Private Sub BTN_CreateMixture_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_CreateMixture.Click
        Dim pNode As TreeNode

        ' Builds CreateMixture_Form in creation mode, with a reference to this control and a new
        ' empty Fluid, and shows it modally. Afterwards it reads the outcome from the tree, not
        ' from the dialog result.
        Cursor.Current = Cursors.WaitCursor

        'Define the form that will be used to create the mixture
        Dim MixForm As New CreateMixture_Form
        With MixForm
            .FluidUC = Me
            .EditMode = False
            .Text = "Create Mixture"
            .TempMixFluid = New Fluid
        End With

        'Setup the mix form to accept a mixture
        SetupMixtureForm(MixForm)


        Cursor.Current = Cursors.Default

        ' Modal, so the lines below run only after the dialog closes.
        MixForm.ShowDialog()

        ' An empty tree means no mixture was added, so creation stays available. Otherwise node 0
        ' is treated as the new mixture and the usual refresh runs.
        If TVW_ProjectFluids.Nodes.Count = 0 Then
            BTN_CreateMixture.Enabled = True
        Else
            TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes(0)
            pNode = TVW_ProjectFluids.Nodes(0)

            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(pNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))

            With TXT_Pressure
                If .Enabled = True And .Visible = True Then .Focus()
            End With

            ' Calculate is enabled before the control states are rearranged and inputs validated.
            BTN_Calculate.Enabled = True



            ArrangeControlStates()
            ValidateControlInputs(Nothing, Nothing)
        End If

        pNode = Nothing

        ' The flag is cleared after the dialog whatever the outcome.
        ChempakInitializedFlag = False
        Cursor.Current = Cursors.Default

    End Sub

    'Edit the mixture currently in the treeview control 
    Private Sub BTN_EditMixture_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditMixture.Click
        Dim pNode As TreeNode
        Cursor.Current = Cursors.WaitCursor

        ' Needs a selected node, because its text fills the name box. The Edit Mixture button is
        ' enabled only from the node-click handler.
        Dim MixForm As New CreateMixture_Form
        With MixForm
            .FluidUC = Me
            .Text = "Edit Mixture"
        End With
        'Setup the mix form to accept a mixture
        SetupMixtureForm(MixForm)

        With MixForm
            ' EditMode and the name are set after SetupMixtureForm and before SetupEditMixtures,
            ' so that call runs with the edit state already in place.
            .EditMode = True
            .TXT_NewMixtureName.Text = CommonStrings.RemoveEndParentheticalString(TVW_ProjectFluids.SelectedNode.Text)
            .SetupEditMixtures()
        End With

        Cursor.Current = Cursors.Default
        MixForm.ShowDialog()

        ' Cleared once the dialog closes, before the tree is inspected.
        ChempakInitializedFlag = False

        If TVW_ProjectFluids.Nodes.Count > 0 Then
            TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes(0)
            pNode = TVW_ProjectFluids.Nodes(0)

            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(pNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))

            With TXT_Pressure
                If .Enabled = True And .Visible = True Then .Focus()
            End With
            pNode = Nothing
            ' Calls the pressure box's Leave handler directly to run its leave processing after an
            ' edit.
            TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs)
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns 0 when the entered temperature is in range, 1 when below the minimum and 2 when
    ''' above the maximum. Fluid types without a case here, such as none or LDB system, keep the
    ''' Integer default of 0.
    ''' </summary>
    Private Function OutOfTemperatureRange() As Integer
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next
        Dim TempUnits As String
        Dim fluidTemp As Single
        Dim customFlag As Integer
        ' The simple-slurry layout has its own temperature box and unit combo, so the value and
        ' its units are read from whichever set is on screen.
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            fluidTemp = CommonNumbers.CSingle(TXT_SimpleTemperature.Text, False, False)
            TempUnits = CMB_SimpleTemperatureUnits.Text
        Else
            fluidTemp = CommonNumbers.CSingle(TXT_Temperature.Text, False, False)
            TempUnits = CMB_TemperatureUnits.Text
        End If

        Select Case GetFluidTypeFromForm() 'Returns the fluid type according to the form containing this control
            Case Common.FluidTypeEnum.fluidtypeSys
                Dim fluidName As String
                ' In simple-slurry mode a system fluid is always "Water (liquid)". Otherwise node
                ' 0 is used, and CurrentFluidObj is reloaded on every call.
                fluidName = If(FormDisplayMode = formmodeEnum.formmodeSimpleSlurry, "Water (liquid)", TVW_ProjectFluids.Nodes(0).Text)
                SetUpCustomFluidData(fluidName, CurrentFluidObj, 0, customFlag)
                ' Only fluids with no independent variable convert the entry into the fluid's own
                ' temperature units before comparing. Density and specific-gravity fluids compare
                ' the value as entered against MinTemp and MaxTemp.
                Select Case CurrentFluidObj.IndependentVariableType
                    Case Common.IndependentVariableEnum.independentvariableNone
                        fluidTemp = ConvertTemperature(fluidTemp, TempUnits, CurrentFluidObj.TemperatureUnits)
                    Case Common.IndependentVariableEnum.independentvariableDensity
                        fluidTemp = fluidTemp
                    Case Common.IndependentVariableEnum.independentvariableSpecificGravity
                        fluidTemp = fluidTemp
                End Select
                If fluidTemp < CurrentFluidObj.MinTemp Then
                    OutOfTemperatureRange = 1
                ElseIf fluidTemp > CurrentFluidObj.MaxTemp Then
                    OutOfTemperatureRange = 2
                Else
                    OutOfTemperatureRange = 0
                End If
            Case Common.FluidTypeEnum.fluidtypeChempakDB, Common.FluidTypeEnum.fluidtypeChempakLDB
                ' Converts to the preferred temperature unit (PreferredUnits(7)) before comparing
                ' with TempMin/MaxTemperature. For example, with limits 0 and 100 in that unit, an
                ' entry of 120 returns 2. LDB fluids always return 0.
                fluidTemp = ConvertTemperature(fluidTemp, TempUnits, ComponentData.ParameterData.PreferredUnits(7))
                If IsLDBFluid() Then
                    OutOfTemperatureRange = 0
                ElseIf fluidTemp < TempMinTemperature Then
                    OutOfTemperatureRange = 1
                ElseIf fluidTemp > TempMaxTemperature Then
                    OutOfTemperatureRange = 2
                Else
                    OutOfTemperatureRange = 0
                End If
            Case Common.FluidTypeEnum.fluidtypeAlUser, Common.FluidTypeEnum.fluidtypeUser, Common.FluidTypeEnum.fluidtypeAlUserLDB
                ' Same conversion and comparison as for Chempak, with no exemption for LDB fluids.
                fluidTemp = ConvertTemperature(fluidTemp, TempUnits, ComponentData.ParameterData.PreferredUnits(7))
                If fluidTemp < TempMinTemperature Then
                    OutOfTemperatureRange = 1
                ElseIf fluidTemp > TempMaxTemperature Then
                    OutOfTemperatureRange = 2
                Else
                    OutOfTemperatureRange = 0
                End If
        End Select

    End Function
End Class
