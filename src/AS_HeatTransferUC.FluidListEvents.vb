' Adds a fluid from LVW_AvailableFluids to TVW_ProjectFluids, keeps the add, remove, mixture,
' alias and database buttons in step with the selection, and creates or edits mixtures through a
' modal dialog. The fluid type code from GetFluidTypeFromForm drives most branches; the code's
' comments map 1 to custom, 2 to Chempak, 5 to Bayer liquor and 6 to REFPROP. The add path treats
' the tree's first node as the current fluid and offers to remove it before adding another. After
' a tree change, TVW_ProjectFluids_NodeClick is replayed with a synthesized left click so button
' and alias states match the node. Option Compare Text makes the `=` text checks between list item
' and tree node case-insensitive.
Option Compare Text

Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

#Region "Variables"

#End Region

#Region "Event Procedures"
    ''' <summary>
    ''' Clears ChempakInitializedFlag, then adds the selected fluid by type. If the tree already
    ''' holds the same fluid it exits silently; if it holds a different one the user must confirm
    ''' its removal first. The new node is keyed by the list item's Tag and shown with its text.
    ''' Custom and Bayer data are then loaded, the independent type is set, the units and range are
    ''' set up, the NodeClick state is refreshed and focus moves to the first input.
    ''' </summary>
    Private Sub BTN_Add_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Add.Click
        Try
            ' The flag is cleared before the selection guard, so even a click with nothing
            ' selected resets it.
            ChempakInitializedFlag = False
            ' Every branch below reads SelectedItems(0), so an empty selection must stop here.
            If LVW_AvailableFluids.SelectedItems.Count = 0 Then Exit Sub
            Dim strMessage As String
            Dim TempNode As TreeNode
            Dim strAlias As String
            Dim booFluidRangeExceeded As Boolean
            Dim iErrorNum As Integer
            Dim resultSet As DialogResult
            ' Read once and reused by both Select blocks and the later steps. Type codes without a
            ' Case here add no node but still continue to the shared steps below.
            Dim iFluidType As Integer = GetFluidTypeFromForm()
            Select Case iFluidType
                Case 1 ' custom fluid
                    If TVW_ProjectFluids.Nodes.Count > 0 Then
                        ' Re-adding the fluid already in the tree is a no-op; the text match
                        ' ignores case under Option Compare Text.
                        If LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes(0).Text Then Exit Sub
                        strMessage = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                        ' Button2 is the default, so pressing Enter answers No and keeps the
                        ' existing fluid.
                        resultSet = ShowMessage(strMessage, MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
                        If resultSet = Windows.Forms.DialogResult.No Then Exit Sub
                        RemoveFluid()
                    End If
                    ' AddNodeToTreeView is our custom function. 
                    TempNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", CStr(LVW_AvailableFluids.SelectedItems(0).Tag), LVW_AvailableFluids.SelectedItems(0).Text)
                    ' The list item is deselected once its node exists; the alias below is taken
                    ' from the node's text, not the list item.
                    LVW_AvailableFluids.SelectedItems(0).Selected = False
                    strAlias = TempNode.Text
                    ' Registers the alias under the node text; NodeClick later reads it back
                    ' through GetAliasName, using the text with any trailing parenthetical
                    ' removed.
                    AddNewAlias(strAlias)
                Case 2 ' Chempak Fluid
                    Err.Clear()
                    Dim ItemTitle As String
                    Dim ItemDemo As Boolean
                    ' In the two limited Chempak demo modes, only fluids accepted by
                    ' IsChempakDemoFluid may be added. Any other fluid gets the allowed list in a
                    ' message and leaves the tree untouched.
                    If DemoType = DemoTypeEnum.ChempakLimited Or DemoType = DemoTypeEnum.ChempakLimitedCalc Then
                        ItemTitle = LVW_AvailableFluids.SelectedItems(0).Text
                        ItemDemo = IsChempakDemoFluid(ItemTitle)
                        LVW_AvailableFluids.SelectedItems(0).Text = ItemTitle
                        If Not ItemDemo Then
                            strMessage = "Demo Options 1 or 3 only accept the following Chempak fluids:" & vbNewLine & vbNewLine
                            strMessage = strMessage & DemoChempakFluidList()
                            ShowMessage(strMessage, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button1)
                            Exit Sub
                        End If
                    End If
                    If TVW_ProjectFluids.Nodes.Count > 0 Then
                        If LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes(0).Text Then Exit Sub
                        strMessage = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                        resultSet = ShowMessage(strMessage, MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
                        If resultSet = Windows.Forms.DialogResult.No Then Exit Sub
                        RemoveFluid()
                    End If
                    ' Check to see if the fluid has already been added to the project
                    If TVW_ProjectFluids.Nodes.ContainsKey(CStr(LVW_AvailableFluids.SelectedItems(0).Tag)) Then
                        ' This duplicate check matches on the node key, which is the list item's
                        ' Tag, not on the display text compared earlier.
                        strMessage = "This fluid has already been added to the project."
                        ShowMessage(strMessage, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button1)
                    Else
                        TempNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", CStr(LVW_AvailableFluids.SelectedItems(0).Tag), LVW_AvailableFluids.SelectedItems(0).Text)
                        ' The new node is selected and scrolled into view, so it is the node later
                        ' steps and the user see.
                        TVW_ProjectFluids.SelectedNode = TempNode
                        TempNode.EnsureVisible()
                        strAlias = TempNode.Text
                        AddNewAlias(strAlias)
                    End If
                Case 5 ' Bayer liquor
                    If TVW_ProjectFluids.Nodes.Count > 0 Then
                        ' Bayer entries are matched on Tag rather than text, so the user-specified
                        ' entry tagged "n0" is still recognised after its node text is renamed
                        ' further down.
                        If LVW_AvailableFluids.SelectedItems(0).Tag = TVW_ProjectFluids.Nodes(0).Tag Then Exit Sub
                        strMessage = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                        resultSet = ShowMessage(strMessage, MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
                        If resultSet = Windows.Forms.DialogResult.No Then Exit Sub
                        RemoveFluid()
                    End If
                    ' Unlike the other types, no alias is registered for a Bayer liquor node.
                    TempNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", CStr(LVW_AvailableFluids.SelectedItems(0).Tag), LVW_AvailableFluids.SelectedItems(0).Text)
                    LVW_AvailableFluids.SelectedItems(0).Selected = False
                Case 6 ' refprop
                    Err.Clear()
                    If TVW_ProjectFluids.Nodes.Count > 0 Then
                        If LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes(0).Text Then Exit Sub
                        strMessage = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                        resultSet = ShowMessage(strMessage, MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
                        If resultSet = Windows.Forms.DialogResult.No Then Exit Sub
                        RemoveFluid()
                    End If
                    ' We need to check here to see if this component has already been added to the project.
                    If TVW_ProjectFluids.Nodes.ContainsKey(CStr(LVW_AvailableFluids.SelectedItems(0).Tag)) Then
                        strMessage = "This fluid has already been added to the project."
                        ShowMessage(strMessage, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button1)
                    Else
                        TempNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", CStr(LVW_AvailableFluids.SelectedItems(0).Tag), LVW_AvailableFluids.SelectedItems(0).Text)
                        TVW_ProjectFluids.SelectedNode = TempNode
                        TempNode.EnsureVisible()
                        strAlias = TempNode.Text
                        AddNewAlias(strAlias)
                    End If
            End Select
            ' Control states are rearranged after the tree change and before any custom data is
            ' loaded.
            ArrangeControlStates()
            ' Custom and Bayer fluids load their data into CurrentFluidObj through
            ' SetUpCustomFluidData, keyed by the first node's text; a nonzero iErrorNum means the
            ' load did not succeed.
            If iFluidType = 1 Or iFluidType = 5 Then
                ' You've added a custom fluid to the list so you need to move here the code
                ' that will set the range automatically if Heat Transfer is being worked with.
                strAlias = TVW_ProjectFluids.Nodes(0).Text
                SetUpCustomFluidData(strAlias, CurrentFluidObj, 0, iErrorNum)
                If iErrorNum Then
                    ' Error 2 on the Bayer entry tagged "n0" is accepted. CurrentFluidObj becomes
                    ' an editable user-specified Bayer liquor with DBSourceNum 0, and the node is
                    ' renamed to match. Any other error reports the missing fluid, sets project
                    ' fluid 1's name to "None", forces constant property variation and returns
                    ' before the range setup.
                    If iErrorNum = 2 And iFluidType = 5 And TVW_ProjectFluids.Nodes(0).Tag = "n0" Then
                        CurrentFluidObj.FluidName = "User Specified Bayer Liquor"
                        CurrentFluidObj.FluidType = FluidTypeEnum.BayerLiquorFluid
                        CurrentFluidObj.FluidReadOnly = False
                        CurrentFluidObj.DBSourceNum = 0
                        TVW_ProjectFluids.Nodes(0).Text = CurrentFluidObj.FluidName
                    Else
                        ' Restores the normal cursor before the modal message appears.
                        System.Windows.Forms.Cursor.Current = Cursors.Default
                        strMessage = "Could not find custom fluid '" & ComponentData.SystemData.ProjectFluid(1).FluidName & "' in user library."
                        ShowMessage(strMessage, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button1)
                        ComponentData.SystemData.ProjectFluid(1).FluidName = "None"
                        OPT_PropertyVariation_Constant.Checked = True
                        Exit Sub
                    End If
                End If
            End If
            ' On every path that reaches here, property variation is forced back to constant after
            ' the independent type is set up.
            SetupIndependentType()
            OPT_PropertyVariation_Constant.Checked = True
            ' Put the list box into the preferred temperature units
            booFluidRangeExceeded = CommonControls.Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.ParameterData.PreferredUnits(7))
            ' Only custom fluids take their range from UpdateTemperatureRange. Other types
            ' recompute limits only when IsLDBFluid holds, through CalcChempakTempLimits.
            If iFluidType = 1 Then
                UpdateTemperatureRange()
            Else
                If IsLDBFluid Then
                    CalcChempakTempLimits()
                End If
            End If
            TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes(0)
            ' Replays a left click on the node just added, so the Remove, EditMixture, alias and
            ' AddToDatabase controls reflect it.
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(TempNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))
            ' Focus goes to the first input to fill. Custom and Bayer fluids get temperature.
            ' Chempak gets pressure unless it is an LDB fluid or pressure is unavailable, then
            ' temperature. REFPROP gets pressure if available, otherwise temperature.
            Select Case iFluidType
                Case 1, 5
                    With TXT_Temperature
                        If .Enabled And .Visible Then .Focus()
                    End With
                Case 2
                    If TXT_Pressure.Enabled And TXT_Pressure.Visible And Not IsLDBFluid() Then
                        With TXT_Pressure
                            If .Enabled And .Visible Then .Focus()
                        End With
                    ElseIf TXT_Temperature.Enabled And TXT_Temperature.Visible Then
                        With TXT_Temperature
                            If .Enabled And .Visible Then .Focus()
                        End With
                    End If
                Case 6
                    ' In REFPROP the aplication uses pressure and temperature so if one is present
                    ' select that one, if not, don't worry
                    If TXT_Pressure.Enabled And TXT_Pressure.Visible Then
                        With TXT_Pressure
                            If .Enabled And .Visible Then .Focus()
                        End With
                    ElseIf TXT_Temperature.Enabled And TXT_Temperature.Visible Then
                        With TXT_Temperature
                            If .Enabled And .Visible Then .Focus()
                        End With
                    End If
            End Select
            If iFluidType = 5 Then
                ' Bayer data is loaded last, after NodeClick and focus have run.
                LoadBayerFluidInfo()
            End If
            TempNode = Nothing
        Catch ex As Exception
            ' Any exception is reported through Common_Mod.ShowMessage; tree or data changes made
            ' before it stay in place.
            Common_Mod.ShowMessage(ex, Me, "")
        End Try
    End Sub

    Private Sub LVW_AvailableFluids_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LVW_AvailableFluids.Click

    End Sub

    ''' <summary>
    ''' Sets the Add button by fluid type. Types 0, 3 and 7 disable it; 1 and 6 enable it. Chempak
    ''' enables it only when ChempakStatus is ChempakDirModeStart. Other codes leave the button as
    ''' it was.
    ''' </summary>
    Private Sub LVW_AvailableFluids_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LVW_AvailableFluids.ItemSelectionChanged
        Select Case GetFluidTypeFromForm()
            Case 0, 3, 7
                BTN_Add.Enabled = False
            Case 1 ' custom fluid
                BTN_Add.Enabled = True
            Case 2 ' Chempak
                If ChempakStatus <> ChempakStatusEnum.ChempakDirModeStart Then
                    BTN_Add.Enabled = False
                Else
                    BTN_Add.Enabled = True
                End If
            Case 6 ' Refprop
                BTN_Add.Enabled = True
        End Select
    End Sub

    Private Sub LVW_AvailableFluids_ColumnClick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LVW_AvailableFluids.ColumnClick
    End Sub

    ''' <summary>
    ''' Double-click reuses the Add handler only when the button is enabled, so it follows the same
    ''' per-type rules.
    ''' </summary>
    Private Sub LVW_AvailableFluids_DblClick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LVW_AvailableFluids.DoubleClick
        If BTN_Add.Enabled = True Then
            BTN_Add_Click(BTN_Add, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Re-evaluates the Add button on every mouse press, even when the selection does not change.
    ''' </summary>
    Private Sub LVW_AvailableFluids_MouseDownEvent(ByVal eventSender As Object, ByVal eventArgs As MouseEventArgs) Handles LVW_AvailableFluids.MouseDown
        LVW_AvailableFluids_ClickEvent(LVW_AvailableFluids, New EventArgs)
    End Sub

    Private Sub SSTab_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles SSTab.SelectedPageChanged
        ' Every tab change hands the tab control to CommonControls.DisableTabs.
        CommonControls.DisableTabs(SSTab)
    End Sub

    Private Sub TVW_ProjectFluids_MouseDownEvent(ByVal eventSender As Object, ByVal eventArgs As MouseEventArgs) Handles TVW_ProjectFluids.MouseDown
        With TVW_ProjectFluids
            ' NodeClick dereferences eventArgs.Node, so nothing happens without a selected node.
            If .SelectedNode Is Nothing Then Exit Sub
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(.SelectedNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))
        End With
    End Sub

    ''' <summary>
    ''' Sets control states for the given node. Remove is disabled for type 4; otherwise it is
    ''' enabled only for a top-level node when GetOption on _FRM_TabFolder_0 returns true.
    ''' EditMixture is enabled for mixture-type tags. AddToDatabase is enabled for custom fluids and
    ''' for the Bayer entry tagged "n0" only.
    ''' </summary>
    Friend Sub TVW_ProjectFluids_NodeClick(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TVW_ProjectFluids.NodeMouseClick
        ' In EXE_Mode, runtime errors are skipped and execution resumes at the next statement.
        If EXE_Mode Then On Error Resume Next
        If GetFluidTypeFromForm() = 4 Then
            BTN_Remove.Enabled = False ' We don not support removing the Bayer liquor. Only the light.
        Else
            If eventArgs.Node.Parent Is Nothing And CommonControls.GetOption(_FRM_TabFolder_0, -1) Then
                BTN_Remove.Enabled = True
            Else
                BTN_Remove.Enabled = False
            End If
        End If
        If SysPropFluidType(eventArgs.Node.Tag) = FluidTypeEnum.MixtureFluid Then
            BTN_EditMixture.Enabled = True
        Else
            BTN_EditMixture.Enabled = False
        End If
        ' String.IndexOf is case-sensitive, so only the exact "(mixture)" marker turns off alias
        ' editing; Option Compare Text does not apply to it.
        If eventArgs.Node.Text.IndexOf("(mixture)") = -1 Then
            TXT_Alias.Enabled = True
            LBL_Alias.Enabled = True
            BTN_ResetAlias.Enabled = True
            ' The alias box's Tag keeps the node text without its trailing parenthetical; the
            ' alias shown is looked up by that text.
            TXT_Alias.Tag = CommonStrings.RemoveEndParentheticalString(eventArgs.Node.Text)
            TXT_Alias.Text = GetAliasName(CStr(TXT_Alias.Tag))
        Else
            TXT_Alias.Enabled = False
            LBL_Alias.Enabled = False
            BTN_ResetAlias.Enabled = False
            TXT_Alias.Tag = ""
            TXT_Alias.Text = ""
        End If
        Select Case GetFluidTypeFromForm
            Case 1 ' Custom fluid
                BTN_AddToDatabase.Enabled = True
            Case 5 ' Bayer Liquor
                If eventArgs.Node.Tag = "n0" Then
                    BTN_AddToDatabase.Enabled = True
                Else
                    BTN_AddToDatabase.Enabled = False
                End If
            Case Else
                BTN_AddToDatabase.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Opens a modal CreateMixture_Form in create mode with a new Fluid as its working mixture. If
    ''' the tree is still empty afterwards, only the Create button is re-enabled. Otherwise the
    ''' first node is selected and refreshed through NodeClick, pressure gets focus, Calculate is
    ''' enabled and states are rearranged. ChempakInitializedFlag is cleared in both cases.
    ''' </summary>
    Private Sub BTN_CreateMixture_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_CreateMixture.Click
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim newMixture As New CreateMixture_Form
        With newMixture
            .EditMode = False
            .Text = "Create Mixture"
            .TempMixFluid = New Fluid     ' Creates temporary mixture the user creates or edits
        End With
        ' Here EditMode and TempMixFluid are set before SetupMixtureForm runs. The edit handler
        ' calls SetupMixtureForm first and sets EditMode afterwards.
        SetupMixtureForm(newMixture)  ' move the form to the screen and load data here
        System.Windows.Forms.Cursor.Current = Cursors.Default
        newMixture.ShowDialog()
        Dim TempNode As System.Windows.Forms.TreeNode
        If TVW_ProjectFluids.Nodes.Count = 0 Then
            BTN_CreateMixture.Enabled = True
        Else
            TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes(0)
            TempNode = TVW_ProjectFluids.Nodes(0)
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(TempNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))
            With TXT_Pressure
                If .Enabled And .Visible Then .Focus()
            End With
            BTN_Calculate.Enabled = True
            ArrangeControlStates()
        End If
        TempNode = Nothing
        ChempakInitializedFlag = False
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the mixture dialog in edit mode for the selected node; it needs a selected node, since
    ''' its text seeds the mixture name. After the dialog closes and the tree is not empty, the
    ''' first node is refreshed through NodeClick and TXT_Pressure_Leave is run to process the
    ''' current pressure value again.
    ''' </summary>
    Private Sub BTN_EditMixture_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_EditMixture.Click
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim newMixture As New CreateMixture_Form
        newMixture.Text = "Edit Mixture"
        SetupMixtureForm(newMixture)  ' move the form to the screen and load data here
        With newMixture
            .EditMode = True
            ' The dialog receives the node text without its trailing parenthetical, such as a
            ' "(mixture)" suffix.
            .TXT_NewMixtureName.Text = CommonStrings.RemoveEndParentheticalString(TVW_ProjectFluids.SelectedNode.Text)
            .SetupEditMixtures()
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
        newMixture.ShowDialog()
        ' Cleared after the dialog whatever the user did, so Chempak initialization is redone.
        ChempakInitializedFlag = False
        Dim TempNode As System.Windows.Forms.TreeNode
        If TVW_ProjectFluids.Nodes.Count > 0 Then
            TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes(0)
            TempNode = TVW_ProjectFluids.Nodes(0)
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(TempNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))
            With TXT_Pressure
                If .Enabled And .Visible Then .Focus()
            End With
            TempNode = Nothing
            TXT_Pressure_Leave(TXT_Pressure, New EventArgs)
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns -1 when the entered value is below the minimum or above the maximum for the current
    ''' fluid type; otherwise it returns the Integer default 0. A value equal to either limit counts
    ''' as in range. Types with no Case here, such as 5, always return 0. Example for types 4, 6 and
    ''' 7: limits 0 and 100 with 120 entered gives -1; 100 gives 0.
    ''' </summary>
    Private Function OutOfTemperatureRange() As Integer
        ' Under EXE_Mode a failed conversion leaves testtemperature at its default 0, and the
        ' comparisons go on with that value.
        If EXE_Mode Then On Error Resume Next
        Dim testtemperature As Single
        Dim iErrorNum As Integer
        Dim strAlias As String
        Select Case GetFluidTypeFromForm()
            Case 1 ' Custom fluid
                strAlias = TVW_ProjectFluids.Nodes(0).Text
                ' Custom fluid data is reloaded into CurrentFluidObj so the limits below are those
                ' of the first node's fluid.
                SetUpCustomFluidData(strAlias, CurrentFluidObj, 0, iErrorNum)
                Select Case CurrentFluidObj.IndependentVariableType
                    Case 0 ' temp
                        ' A temperature is converted from the combo's unit into the fluid's own
                        ' unit. Enthalpy and entropy values are compared with MinTemp and MaxTemp
                        ' unconverted.
                        testtemperature = ConvertTemperature(CommonNumbers.CSingle(TXT_Temperature.Text), CMB_TemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)
                    Case 1 ' Enthalpy
                        testtemperature = CommonNumbers.CSingle(TXT_Temperature.Text)
                    Case 2 ' Entropy
                        testtemperature = CommonNumbers.CSingle(TXT_Temperature.Text)
                End Select
                If testtemperature < CurrentFluidObj.MinTemp Then
                    OutOfTemperatureRange = -1
                    Exit Function
                End If
                If testtemperature > CurrentFluidObj.MaxTemp Then
                    OutOfTemperatureRange = -1
                    Exit Function
                End If
            Case 2, 3 'LDB, Exceltable
                ' Converted to the preferred unit, PreferredUnits(7), to match TempMinTemperature
                ' and TempMaxTemperature. LDB fluids skip the check and return 0.
                testtemperature = ConvertTemperature(CommonNumbers.CSingle(TXT_Temperature.Text), CMB_TemperatureUnits.Text, ComponentData.ParameterData.PreferredUnits(7))
                ' since the Chempak limits code is broken we will not check Chempak fluids.
                If Not IsLDBFluid() Then
                    If testtemperature < TempMinTemperature Then
                        OutOfTemperatureRange = -1
                        Exit Function
                    End If
                    If testtemperature > TempMaxTemperature Then
                        OutOfTemperatureRange = -1
                        Exit Function
                    End If
                End If
            Case 4, 6, 7 'RealDB, RefProp, Steam tables
                ' These types are always checked against TempMinTemperature and TempMaxTemperature
                ' in the preferred unit.
                testtemperature = ConvertTemperature(CommonNumbers.CSingle(TXT_Temperature.Text), CMB_TemperatureUnits.Text, ComponentData.ParameterData.PreferredUnits(7))
                If testtemperature < TempMinTemperature Then
                    OutOfTemperatureRange = -1
                    Exit Function
                End If
                If testtemperature > TempMaxTemperature Then
                    OutOfTemperatureRange = -1
                    Exit Function
                End If
        End Select
    End Function

#End Region

End Class
