' Event handlers of the viscosity-model user control that move a fluid from the available-fluids
' list into the project fluid tree, keep the Add, Remove, Edit Mixture, alias and database buttons
' in step with the selection, and check a typed temperature against the active fluid's range. The
' fluid kind code returned by GetFluidTypeFromForm picks the branch in almost every handler. After
' a fluid is added, created or edited, the code selects the first tree node and calls
' TVW_ProjectFluids_NodeClick directly, so button and alias state is refreshed through that one
' method. Double-click and mouse-down reuse the Add and selection handlers rather than duplicating
' their checks.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Adds the selected available fluid as the project fluid. Each handled kind first offers to
    ''' remove a different existing fluid, then inserts a tree node keyed by the list item's Tag.
    ''' After that it loads custom data, resets units and range, and refreshes the node-click state.
    ''' Any exception is reported through ShowMessage rather than escaping the event.
    ''' </summary>
    Private Sub BTN_Add_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Add.Click

        Try

            Dim MsgText As String
            Dim TempNode As TreeNode
            Dim Units As String
            Dim SuccessFlag As Boolean
            Dim ErrorCode As Integer
            Dim Index As Integer
            Dim MessageButtons As MessageBoxButtons
            Dim MessageIcon As MessageBoxIcon
            Dim AddFluidType As Integer
            Dim ModalResult As DialogResult

            ' Cleared before any early exit, so even a cancelled add leaves the flag false.
            ChempakInitializedFlag = False

            ' Every branch below reads SelectedItems(0), so an empty selection must stop here.
            If LVW_AvailableFluids.SelectedItems.Count = 0 Then Exit Sub

            ' Only codes 1, 2, 5 and 6 add a node in the Select below; any other code skips
            ' straight to the shared setup steps.
            AddFluidType = GetFluidTypeFromForm()

            Select Case AddFluidType
                Case 1
                    If TVW_ProjectFluids.Nodes.Count > 0 Then 'Uh-oh - the user is trying to add another fluid, but a fluid is already in the project
                        ' Re-adding the fluid that is already present is a silent no-op and raises
                        ' no prompt.
                        If (LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes.Item(0).Text) Then Exit Sub
                        MsgText = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                        MessageButtons = MessageBoxButtons.YesNo
                        MessageIcon = MessageBoxIcon.Exclamation
                        ' Button2 makes No the default, so pressing Enter keeps the current fluid.
                        ModalResult = ShowMessage(MsgText, MessageButtons, MessageIcon, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If ModalResult = DialogResult.No Then Exit Sub
                        RemoveFluid()
                    End If
                    ' The list item's Tag becomes the node key and its Text the node label; later
                    ' lookups use either one.
                    TempNode = AddNodeToTreeView(Me.TVW_ProjectFluids, "", LVW_AvailableFluids.SelectedItems(0).Tag, LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                    LVW_AvailableFluids.SelectedItems(0).Selected = False 'Unselect any highlighted items
                    ' The alias is registered under the node label, which
                    ' TVW_ProjectFluids_NodeClick later reads back through GetAliasName.
                    AddNewAlias((TempNode.Text))
                Case 2
                    ' Resets the legacy Err object so a stale error number does not carry into
                    ' this branch.
                    Err.Clear()
                    'Check feature lock system variable to determine whether or not the user can add chempak fluids
                    If DemoType = DemoTypes.Options1_3_6_13 Or DemoType = DemoTypes.Option3_6_13 Then
                        ' In the two demo modes only names accepted by IsChempakDemoFluid may be
                        ' added; the message lists the allowed names and the add stops.
                        If Not IsChempakDemoFluid(LVW_AvailableFluids.SelectedItems(0).Text) Then
                            MsgText = "Demo Options 1 or 3 only accept the following Chempak fluids:" & vbCrLf & vbCrLf
                            MsgText = MsgText & DemoChempakFluidList()
                            ShowMessage(MsgText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                            Exit Sub
                        End If
                    End If
                    'Make sure the user is allowing another fluid to be added
                    If TVW_ProjectFluids.Nodes.Count > 0 Then 'Uh-oh - the user is trying to add another fluid, but a fluid is already in the project
                        If (LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes.Item(0).Text) Then Exit Sub
                        MsgText = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                        MessageButtons = MessageBoxButtons.YesNo
                        MessageIcon = MessageBoxIcon.Exclamation
                        ModalResult = ShowMessage(MsgText, MessageButtons, MessageIcon, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If ModalResult = DialogResult.No Then Exit Sub
                        RemoveFluid()
                    End If
                    ' Guards against inserting a second node with an existing key. Chempak and
                    ' CoolProp fluids get this check; the user-defined and Bayer branches do not.
                    If TVW_ProjectFluids.Nodes.ContainsKey(LVW_AvailableFluids.SelectedItems(0).Tag) Then
                        MsgText = "This fluid has already been added to the project."
                        ShowMessage(MsgText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                    Else
                        TempNode = AddNodeToTreeView(Me.TVW_ProjectFluids, "", LVW_AvailableFluids.SelectedItems(0).Tag, LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                        TVW_ProjectFluids.SelectedNode = TempNode
                        TempNode.EnsureVisible()
                        AddNewAlias((TempNode.Text))
                    End If
                ' Bayer fluids are matched on Tag instead of Text. This branch neither selects the
                ' new node nor registers an alias.
                Case 5
                    'Uh-oh - the user is trying to add another fluid, but a fluid is already in the project
                    If TVW_ProjectFluids.Nodes.Count > 0 Then
                        If (LVW_AvailableFluids.SelectedItems(0).Tag = TVW_ProjectFluids.Nodes.Item(0).Tag) Then
                            Exit Sub
                        End If
                        MsgText = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                        MessageButtons = MessageBoxButtons.YesNo
                        MessageIcon = MessageBoxIcon.Exclamation
                        ModalResult = ShowMessage(MsgText, MessageButtons, MessageIcon, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If ModalResult = DialogResult.No Then Exit Sub
                        RemoveFluid()
                    End If
                    TempNode = AddNodeToTreeView(Me.TVW_ProjectFluids, "", LVW_AvailableFluids.SelectedItems(0).Tag, LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                    'Unselect any highlighted items
                    LVW_AvailableFluids.SelectedItems(0).Selected = False
                ' Same steps as the Chempak branch, without the demo-mode restriction.
                Case 6
                    Err.Clear()
                    If TVW_ProjectFluids.Nodes.Count > 0 Then 'Uh-oh - the user is trying to add another fluid, but a fluid is already in the project
                        If (LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes.Item(0).Text) Then Exit Sub
                        MsgText = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                        MessageButtons = MessageBoxButtons.YesNo
                        MessageIcon = MessageBoxIcon.Exclamation
                        ModalResult = ShowMessage(MsgText, MessageButtons, MessageIcon, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                        If ModalResult = DialogResult.No Then Exit Sub
                        RemoveFluid()
                    End If
                    If TVW_ProjectFluids.Nodes.ContainsKey(LVW_AvailableFluids.SelectedItems(0).Tag) Then
                        MsgText = "This fluid has already been added to the project."
                        ShowMessage(MsgText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                    Else
                        TempNode = AddNodeToTreeView(Me.TVW_ProjectFluids, "", LVW_AvailableFluids.SelectedItems(0).Tag, LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                        TVW_ProjectFluids.SelectedNode = TempNode
                        TempNode.EnsureVisible()
                        AddNewAlias((TempNode.Text))
                    End If
            End Select

            ' Runs once for every kind, before custom data is loaded and ranges are set.
            ArrangeControlStates()

            If AddFluidType = 1 Or AddFluidType = 5 Then
                ' For user-defined and Bayer fluids the definition is looked up by the label of
                ' node 0 and loaded into CurrentFluidObj. A nonzero ErrorCode means the lookup
                ' failed.
                SetUpCustomFluidData((TVW_ProjectFluids.Nodes(0).Text), CurrentFluidObj, 0, ErrorCode)
                If ErrorCode <> 0 Then
                    ' Error 2 on the user Bayer node, keyed "n0", is not treated as fatal. The
                    ' fluid is redefined in place as an editable user Bayer liquor, and the node
                    ' is relabelled to match.
                    If (ErrorCode = 2 And AddFluidType = 5) And (TVW_ProjectFluids.Nodes(0).Tag = "n0") Then
                        CurrentFluidObj.FluidName = "User Specified Bayer Liquor" 'Bayer user fluid has changed from that when
                        CurrentFluidObj.FluidType = 5 'it was replaced into the database so redefine it here
                        CurrentFluidObj.FluidReadOnly = False
                        CurrentFluidObj.DBSourceNum = 0
                        TVW_ProjectFluids.Nodes(0).Text = CurrentFluidObj.FluidName
                    Else
                        Cursor.Current = Cursors.Default
                        ' Any other failure resets the project fluid name to "None" and forces
                        ' constant property variation. It then exits before units, range or focus
                        ' are set up.
                        MsgText = "Could not find custom fluid '" & ComponentData.SystemData.ProjectFluid(1).FluidName & "' in user library."
                        ShowMessage(MsgText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                        ComponentData.SystemData.ProjectFluid(1).FluidName = "None" 'Causes user to start again
                        OPT_PropertyVariation_Constant.Checked = True
                        Exit Sub
                    End If
                End If
            End If

            Call SetupIndependentType()
            OPT_PropertyVariation_Constant.Checked = True
            ' Points the temperature unit combo at preferred unit 7, the same unit that
            ' OutOfTemperatureRange converts into for the non-custom kinds.
            SuccessFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.ParameterData.PreferredUnits(7), False, False, False)

            ' User-defined fluids take their range from the fluid definition. LDB fluids get
            ' Chempak limits, and other kinds keep the range they already have.
            If AddFluidType = 1 Then
                Call UpdateTemperatureRange()
            ElseIf IsLDBFluid() Then
                Call CalcChempakTempLimits()
            End If

            TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes.Item(0)
            ' Calls the node-click handler directly with the node just added, so the Remove, Edit
            ' Mixture, alias and database buttons are set as if the user had clicked it.
            TVW_ProjectFluids_NodeClick(Me.TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(TempNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))

            ' Focus goes to the first relevant input. For Chempak fluids that is pressure unless
            ' the fluid is an LDB fluid, which falls back to temperature.
            Select Case AddFluidType
                Case 1, 5
                    With Me.TXT_Temperature
                        If .Enabled And .Visible Then .Focus()
                    End With
                Case 2
                    If TXT_Pressure.Enabled And TXT_Pressure.Visible And Not IsLDBFluid() Then
                        With Me.TXT_Pressure
                            If .Enabled And .Visible Then .Focus()
                        End With
                    ElseIf TXT_Temperature.Enabled And TXT_Temperature.Visible Then
                        With Me.TXT_Temperature
                            If .Enabled And .Visible Then .Focus()
                        End With
                    End If
                Case 6
                    If TXT_Pressure.Enabled And TXT_Pressure.Visible Then
                        With Me.TXT_Pressure
                            If .Enabled And .Visible Then .Focus()
                        End With
                    ElseIf TXT_Temperature.Enabled And TXT_Temperature.Visible Then
                        With Me.TXT_Temperature
                            If .Enabled And .Visible Then .Focus()
                        End With
                    End If
            End Select

            If AddFluidType = 5 Then
                ' Bayer-specific details load last, after the node, custom data and focus are in
                ' place.
                LoadBayerFluidInfo()
            End If

            TempNode = Nothing

        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try

    End Sub

    Private Sub LVW_AvailableFluids_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVW_AvailableFluids.Click

    End Sub

    ''' <summary>
    ''' Enables Add only for kinds that this control can add. Chempak fluids also require Chempak to
    ''' be activated. Codes 4 and 5 are not listed, so they leave the button as it was.
    ''' </summary>
    Private Sub LVW_AvailableFluids_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LVW_AvailableFluids.ItemSelectionChanged

        Select Case GetFluidTypeFromForm()
            Case 0, 3, 7
                BTN_Add.Enabled = False
            Case 1
                BTN_Add.Enabled = True
            Case 2
                If ChempakStatus <> ChempakStatuses.Activated Then
                    BTN_Add.Enabled = False
                Else
                    BTN_Add.Enabled = True
                End If
            Case 6
                BTN_Add.Enabled = True
        End Select

    End Sub

    Private Sub LVW_AvailableFluids_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LVW_AvailableFluids.ColumnClick

    End Sub

    ''' <summary>
    ''' Routes through the button's Enabled state so that double-clicking obeys the same rules as
    ''' clicking Add.
    ''' </summary>
    Private Sub LVW_AvailableFluids_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LVW_AvailableFluids.DoubleClick

        If BTN_Add.Enabled Then BTN_Add_Click(BTN_Add, New System.EventArgs())

    End Sub

    Private Sub LVW_AvailableFluids_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LVW_AvailableFluids.MouseDown

        ' Re-evaluates the Add button on every mouse press, including a press on an item that is
        ' already selected, which raises no selection-change event.
        LVW_AvailableFluids_ClickEvent(LVW_AvailableFluids, New System.EventArgs())

    End Sub

    Private Sub SSTab_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab.SelectedPageChanged

        ' Called on every page change, so tab enabling is recomputed each time the user switches
        ' pages.
        DisableTabs(Me.SSTab)

    End Sub

    Private Sub TVW_ProjectFluids_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TVW_ProjectFluids.MouseDown

        With TVW_ProjectFluids

            ' The handler reads the node's Text and Tag, so it cannot run without a selected node.
            If .SelectedNode Is Nothing Then Exit Sub

            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(.SelectedNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))

        End With

    End Sub

    ''' <summary>
    ''' Derives button and alias state from the clicked node and the current fluid kind. Besides
    ''' real clicks, it is called by the add, create, edit and mouse-down paths. In EXE_Mode errors
    ''' are skipped rather than raised.
    ''' </summary>
    Friend Sub TVW_ProjectFluids_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TVW_ProjectFluids.NodeMouseClick

        If EXE_Mode Then
            On Error Resume Next
        End If

        ' Code 4 never allows Remove. Otherwise only top-level nodes can be removed, and only
        ' while the option on the first tab folder is nonzero.
        If GetFluidTypeFromForm() = 4 Then
            BTN_Remove.Enabled = False
        ElseIf eventArgs.Node.Parent Is Nothing And GetOption(Me._FRM_TabFolder_0, -1) <> 0 Then
            BTN_Remove.Enabled = True
        Else
            BTN_Remove.Enabled = False
        End If

        ' Edit Mixture is enabled from the fluid type looked up by the node's Tag, not from its
        ' label.
        If SysPropFluidType(eventArgs.Node.Tag) = FluidTypes.Mixture Then
            BTN_EditMixture.Enabled = True
        Else
            BTN_EditMixture.Enabled = False
        End If

        ' Nodes labelled with "(mixture)" have no alias. The alias fields are cleared and
        ' disabled, and an empty Tag marks that no alias name applies.
        If eventArgs.Node.Text.IndexOf("(mixture)") = -1 Then

            TXT_Alias.Enabled = True
            LBL_Alias.Enabled = True
            BTN_ResetAlias.Enabled = True
            ' The Tag keeps the label without its trailing parenthetical; it is the key
            ' GetAliasName looks up, and it may differ from the displayed alias text.
            TXT_Alias.Tag = RemoveEndParentheticalString(eventArgs.Node.Text)
            TXT_Alias.Text = GetAliasName(CStr(TXT_Alias.Tag))

        Else

            TXT_Alias.Enabled = False
            LBL_Alias.Enabled = False
            BTN_ResetAlias.Enabled = False
            TXT_Alias.Tag = ""
            TXT_Alias.Text = ""

        End If

        ' Only user-defined fluids and the user Bayer node "n0" can be added to the database; all
        ' other kinds disable the button.
        Select Case GetFluidTypeFromForm()
            Case 1
                BTN_AddToDatabase.Enabled = True
            Case 5
                If (eventArgs.Node.Tag = "n0") Then 'User bayer liquor might be a stupid name for lookup on startup when converting user fluids, so we'll skip it
                    BTN_AddToDatabase.Enabled = True
                Else
                    BTN_AddToDatabase.Enabled = False
                End If
            Case Else
                BTN_AddToDatabase.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' Opens the mixture dialog in create mode with a fresh Fluid. After the modal dialog closes,
    ''' an empty tree means nothing was created, and the Create button is re-enabled. Otherwise the
    ''' first node is selected and refreshed, and Calculate is enabled.
    ''' </summary>
    Private Sub BTN_CreateMixture_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_CreateMixture.Click

        Dim MixtureForm As CreateMixture_Form
        Dim TempNode As TreeNode

        Cursor.Current = Cursors.WaitCursor

        MixtureForm = New CreateMixture_Form
        With MixtureForm
            .EditMode = False
            .Text = "Create Mixture"
            .TempMixFluid = New Fluid
        End With

        ' Runs after EditMode and TempMixFluid are set, so setup sees a create-mode form with an
        ' empty fluid.
        Call SetupMixtureForm(MixtureForm)

        Cursor.Current = Cursors.Default

        MixtureForm.ShowDialog()
        ' The dialog is disposed before the tree is inspected; results reach this control only
        ' through the tree and shared state.
        MixtureForm.Dispose()

        If TVW_ProjectFluids.Nodes.Count = 0 Then
            BTN_CreateMixture.Enabled = True
        Else
            TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes(0)
            TempNode = TVW_ProjectFluids.Nodes(0)
            Call TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(TempNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))
            With TXT_Pressure
                If .Enabled And .Visible Then .Focus()
            End With
            BTN_Calculate.Enabled = True
            ArrangeControlStates()
        End If

        TempNode = Nothing

        ' Cleared after the dialog closes, since the mixture may have changed the fluid set.
        ChempakInitializedFlag = False

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the mixture dialog in edit mode for the selected node, and depends on that node
    ''' existing. Edit Mixture is enabled only by TVW_ProjectFluids_NodeClick on a mixture node.
    ''' After closing, it refreshes node 0 and reruns pressure leave processing.
    ''' </summary>
    Private Sub BTN_EditMixture_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditMixture.Click

        Dim MixtureForm As CreateMixture_Form
        Dim TempNode As TreeNode

        Cursor.Current = Cursors.WaitCursor

        MixtureForm = New CreateMixture_Form
        MixtureForm.Text = "Edit Mixture"
        ' In this path SetupMixtureForm runs before EditMode is set to True, unlike the create
        ' path.
        Call SetupMixtureForm(MixtureForm)
        With MixtureForm
            .EditMode = True
            ' The name field gets the label without its trailing parenthetical, so the form sees
            ' the mixture name alone. SetupEditMixtures must run after this assignment.
            .TXT_NewMixtureName.Text = RemoveEndParentheticalString(TVW_ProjectFluids.SelectedNode.Text)
            .SetupEditMixtures()
            Cursor.Current = Cursors.Default
            .ShowDialog()
        End With
        MixtureForm.Dispose()

        ChempakInitializedFlag = False

        If TVW_ProjectFluids.Nodes.Count > 0 Then
            TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes(0)
            TempNode = TVW_ProjectFluids.Nodes(0)
            Call TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(TempNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))
            With TXT_Pressure
                If .Enabled And .Visible Then .Focus()
            End With
            TempNode = Nothing
            ' Runs the pressure field's leave handler by hand, so any processing tied to the
            ' pressure value happens again for the edited mixture.
            TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs())
        End If

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Converts the temperature box into the units used by the active fluid's limits and compares
    ''' it against them. For example, with TempMinTemperature 10 and TempMaxTemperature 90, a value
    ''' that converts to 95 returns -1 and one that converts to 50 returns 0. Codes 0 and 5 match no
    ''' case, so the Integer result stays at its default of 0.
    ''' </summary>
    Private Function OutOfTemperatureRange() As Integer

        ' Returns 0 if the temperature value input from the form is within the allowable fluid temperature
        ' range.  Returns '-1' if the temperature is outside the allowable fluid temperature range.

        Dim TemperatureValue As Single
        Dim ErrorCode As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If

        Select Case GetFluidTypeFromForm()
            Case 1  'User Defined - Load up the user defined fluid from the project
                ' The custom fluid is reloaded on every call. ErrorCode is not checked, so the
                ' comparison uses whatever CurrentFluidObj then holds.
                SetUpCustomFluidData((TVW_ProjectFluids.Nodes.Item(0).Text), CurrentFluidObj, 0, ErrorCode)
                'Convert from the current temperature units to the units specified by the custom fluid
                'and check for a temperature within range
                Select Case CurrentFluidObj.IndependentVariableType
                    Case IndependentVariables.Temperature_
                        ' Only a temperature-based custom fluid needs unit conversion. Volume and
                        ' brine-strength fluids compare the raw entry directly against MinTemp and
                        ' MaxTemp.
                        TemperatureValue = ConvertTemperature(CSingle(TXT_Temperature.Text, False, False), CMB_TemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)
                    Case IndependentVariables.Volume_
                        TemperatureValue = CSingle(TXT_Temperature.Text, False, False)
                    Case IndependentVariables.BrineStrength_
                        TemperatureValue = CSingle(TXT_Temperature.Text, False, False)
                End Select
                If TemperatureValue < CurrentFluidObj.MinTemp Then
                    OutOfTemperatureRange = -1
                ElseIf TemperatureValue > CurrentFluidObj.MaxTemp Then
                    OutOfTemperatureRange = -1
                Else
                    OutOfTemperatureRange = 0
                End If

            Case 2, 3 'Chempak - weird
                TemperatureValue = ConvertTemperature(CSingle(TXT_Temperature.Text, False, False), CMB_TemperatureUnits.Text, ComponentData.ParameterData.PreferredUnits(7))
                ' LDB fluids are never reported out of range here, whatever the entered value.
                If IsLDBFluid() Then
                    OutOfTemperatureRange = 0
                ElseIf TemperatureValue < TempMinTemperature Then
                    OutOfTemperatureRange = -1
                ElseIf TemperatureValue > TempMaxTemperature Then
                    OutOfTemperatureRange = -1
                Else
                    OutOfTemperatureRange = 0
                End If

            Case 4 'Mixture
                TemperatureValue = ConvertTemperature(CSingle(TXT_Temperature.Text, False, False), CMB_TemperatureUnits.Text, ComponentData.ParameterData.PreferredUnits(7))
                If TemperatureValue < TempMinTemperature Then
                    OutOfTemperatureRange = -1
                ElseIf TemperatureValue > TempMaxTemperature Then
                    OutOfTemperatureRange = -1
                Else
                    OutOfTemperatureRange = 0
                End If
            ' CoolProp kinds use the same preferred-unit conversion and TempMinTemperature and
            ' TempMaxTemperature bounds as mixtures.
            Case 6, 7 'CoolProp
                TemperatureValue = ConvertTemperature(CSingle(TXT_Temperature.Text, False, False), CMB_TemperatureUnits.Text, ComponentData.ParameterData.PreferredUnits(7))
                If TemperatureValue < TempMinTemperature Then
                    OutOfTemperatureRange = -1
                ElseIf TemperatureValue > TempMaxTemperature Then
                    OutOfTemperatureRange = -1
                Else
                    OutOfTemperatureRange = 0
                End If
        End Select

    End Function

End Class
