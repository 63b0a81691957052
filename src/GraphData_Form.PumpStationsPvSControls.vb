' Handles the pipe-and-station picker, the group pop-up menu and the pump-versus-system (PvS)
' curve options of the graph data form, plus helpers that check pump groups and report which pump
' curves are requested. Tree selections go through AddNode into lst_PFAPipeStationSelected, and
' the add, remove, group and checkbox handlers each end by calling ValidateMe; removals also raise
' DirtySet. CheckMisaVoSetupOK fills the shared PumpCalcList, CompositeItem and PumpStationInfo,
' which the AreAny functions, the station lookup and the debug dump then read. Option Compare Text
' makes every = and <> string comparison here case-insensitive, so tag prefixes and the "Other
' Stations" label match whatever their case.
Option Compare Text

Imports C1.Win.C1FlexGrid
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments
Imports System.Windows.Forms.DataVisualization.Charting
Imports DevExpress.XtraCharts
Imports DevExpress.XtraPrinting
Imports AnimatedGif
Imports DevExpress.XtraGrid
Imports C1.Win.C1FlexGrid.Classic


Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles both header labels together, using the section header's current visibility to decide
    ''' the direction, so the pair stays in step as long as it starts in step.
    ''' </summary>
    Private Sub lbl_TransientPipeSelect_Click(sender As Object, e As EventArgs)
        If lbl_TransientPipeSectionHeader.Visible Then
            lbl_TransientPipeSectionHeader.Visible = False
            lbl_TransientPipeSelectPipeStationsHeader.Visible = False
        Else
            lbl_TransientPipeSectionHeader.Visible = True
            lbl_TransientPipeSelectPipeStationsHeader.Visible = True
        End If
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs)
        frmF.Hide()
    End Sub


    ''' <summary>
    ''' Same as mnuGenerate_Click except that GenerateNewGraph receives False instead of True.
    ''' </summary>
    Private Sub mnuGenerateReset_Click(sender As Object, e As EventArgs)


        GenerateNewGraph(False)


    End Sub


    Private Sub mnuGenerate_Click(sender As Object, e As EventArgs)
        GenerateNewGraph(True)


    End Sub

    Private Sub tvw_ProfileParameters_Load(sender As Object, e As EventArgs)

    End Sub


    Private Sub lbl_Error_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub lbl_Error_Paint(sender As Object, e As PaintEventArgs)

    End Sub

    Private Sub lbl_Stacked_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' When the label is enabled, or disabled with at most one graph, only a white background is
    ''' drawn. When it is disabled and more than one graph exists, its text is drawn in red inside
    ''' the clip rectangle shrunk by 10 pixels on each side; a 200 by 40 clip becomes 180 by 20 at
    ''' offset (10, 10).
    ''' </summary>
    Private Sub lbl_Stacked_Paint(sender As Object, e As PaintEventArgs)

        If lbl_Stacked.Enabled = True Then
            e.Graphics.Clear(Color.White)

        Else
            If FORMGraph.GetGraphs.Count() > 1 Then
                e.Graphics.Clear(Color.White)
                Dim Rect As RectangleF = e.ClipRectangle
                Rect.Inflate(-10, -10)
                e.Graphics.DrawString(lbl_Stacked.Text, lbl_Stacked.Font, Brushes.Red, Rect)
            Else
                e.Graphics.Clear(Color.White)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Clears the list's selection so only the tree node is current. Tags starting with "px" never
    ''' enable Add. Tags starting with "po" enable it only when longer than six characters, so
    ''' "po1234" (6) stays disabled and "po12345" (7) is enabled. Any other prefix enables it.
    ''' </summary>
    Private Sub tvw_PFAPipeStationSelect_AfterSelect(sender As Object, e As TreeViewEventArgs)

        lst_PFAPipeStationSelected.SelectedIndex = -1

        If e.Node.Tag.Substring(0, 2) = "px" Then
            btn_PFAPipeStationSelectAdd.Enabled = False
        Else

            If e.Node.Tag.Substring(0, 2) = "po" And e.Node.Tag.Length <= 6 Then
                btn_PFAPipeStationSelectAdd.Enabled = False
            Else
                btn_PFAPipeStationSelectAdd.Enabled = True
            End If
        End If
        ' Add All is offered only for root-level nodes (Level 0), whose children
        ' btn_PFAPipeStationSelectAddAll_Click adds.
        If tvw_PFAPipeStationSelect.SelectedNode Is Nothing Then
            btn_PFAPipeStationSelectAddAll.Enabled = False
        Else

            If tvw_PFAPipeStationSelect.SelectedNode.Level = 0 Then
                btn_PFAPipeStationSelectAddAll.Enabled = True
            Else
                btn_PFAPipeStationSelectAddAll.Enabled = False
            End If
        End If

    End Sub
    Private Sub tvw_PFAPipeStationSelect_DoubleClick(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' Double-clicking a node reuses the Add handler. That handler ignores its sender and
    ''' arguments, so the button passed here does not affect the result.
    ''' </summary>
    Private Sub tvw_PFAPipeStationSelect_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs)

        btn_PFAPipeStationSelectAdd_Click(btn_TransientPipeSelectAddPipe, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Adds whatever node is currently selected in the tree, then enables Remove unconditionally,
    ''' before the list has any selection.
    ''' </summary>
    Private Sub btn_PFAPipeStationSelectAdd_Click(sender As Object, e As EventArgs)

        AddNode(tvw_PFAPipeStationSelect.SelectedNode, lst_PFAPipeStationSelected)
        btn_PFAPipeStationSelectRemove.Enabled = True
        ValidateMe()

    End Sub
    ''' <summary>
    ''' Remove is enabled exactly when the list has a selected item (index 0 or more).
    ''' </summary>
    Private Sub lst_PFAPipeStationSelected_SelectedIndexChanged(sender As Object, e As EventArgs)

        If lst_PFAPipeStationSelected.SelectedIndex >= 0 Then
            btn_PFAPipeStationSelectRemove.Enabled = True
        Else
            btn_PFAPipeStationSelectRemove.Enabled = False
        End If
        ValidateMe()
    End Sub
    ''' <summary>
    ''' An item is removed only when one is selected. Afterwards SelectedIndex is read again, and
    ''' Remove is disabled when no item remains selected. DirtySet is raised even when nothing was
    ''' removed.
    ''' </summary>
    Private Sub btn_PFAPipeStationSelectRemove_Click(sender As Object, e As EventArgs)
        With lst_PFAPipeStationSelected
            If .SelectedIndex >= 0 Then
                .AFTList.Remove(.SelectedItem)
                DirtyLegend = True 'update legend
            End If
            If .SelectedIndex < 0 Then btn_PFAPipeStationSelectRemove.Enabled = False
        End With
        ValidateMe()

        DirtySet = True
    End Sub
    ''' <summary>
    ''' Empties the whole list without checking the selection. Unlike single removal, it sets
    ''' DirtySet but not DirtyLegend.
    ''' </summary>
    Private Sub btn_PFAPipeStationSelectRemoveAll_Click(sender As Object, e As EventArgs)


        lst_PFAPipeStationSelected.AFTList.Clear()
        btn_PFAPipeStationSelectRemove.Enabled = False
        DirtySet = True
        ValidateMe()
    End Sub

    ''' <summary>
    ''' The save dialog opens only when GenerateNewGraph reports success, and a comma is passed to
    ''' it.
    ''' </summary>
    Private Sub mnuGenerateToCSVFile_Click(sender As Object, e As EventArgs)

        If GenerateNewGraph(True) Then
            SaveGraphDataDialog(",")
        End If

    End Sub

    Private Sub btn_PFAPipeStationSelectAddAll_Click(sender As Object, e As EventArgs)

        If tvw_PFAPipeStationSelect.SelectedNode Is Nothing Then
        Else

            ' Nodes are collected first, so the loop that calls AddNode walks this list rather
            ' than the tree's live node collection.
            Dim TvwNodeList As New List(Of TreeNode)
            ' When the selected node's last child is labelled "Other Stations", only that child's
            ' nodes are added and its sibling nodes are skipped. A node with no children takes the
            ' else branch and adds nothing.
            If tvw_PFAPipeStationSelect.SelectedNode.Nodes.Count > 0 AndAlso tvw_PFAPipeStationSelect.SelectedNode.LastNode.Text = "Other Stations" Then
                'only add other stations -----

                For Each Nd As TreeNode In tvw_PFAPipeStationSelect.SelectedNode.LastNode.Nodes
                    TvwNodeList.Add(Nd)
                Next
            Else
                'add all--------------------------------------------
                For Each Nd As TreeNode In tvw_PFAPipeStationSelect.SelectedNode.Nodes
                    TvwNodeList.Add(Nd)
                Next
            End If
            For Each Node As TreeNode In TvwNodeList
                AddNode(Node, lst_PFAPipeStationSelected)
            Next
        End If
        ' Remove is enabled even when no node was selected and nothing was added.
        btn_PFAPipeStationSelectRemove.Enabled = True
        ValidateMe()
    End Sub
    ''' <summary>
    ''' Rebuilds the group menu each time it opens. Groups are numbered 1 to NumGroups, and a group
    ''' appears only if it has at least one pipe. Its item's Tag keeps that 1-based number for
    ''' GroupMenuItemClick.
    ''' </summary>
    Private Sub btn_PFA_Group_Click(sender As Object, e As EventArgs)

        cmGroups.Items.Clear()
        Dim N As Integer = WkspGroups.NumGroups
        For I As Integer = 1 To N
            If WkspGroups(I).NumPipes > 0 Then
                Dim GroupMI As New ToolStripMenuItem
                GroupMI.Text = WkspGroups(I).GroupName
                GroupMI.Tag = I
                AddHandler GroupMI.Click, AddressOf GroupMenuItemClick
                cmGroups.Items.Add(GroupMI)
            End If

        Next

        ' The placeholder item has no Click handler, so choosing it does nothing.
        If cmGroups.Items.Count = 0 Then
            cmGroups.Items.Add("<no groups>")
        End If
        ' PointToScreen of (Width, 0) places the menu's corner at the button's top-right corner in
        ' screen coordinates.
        cmGroups.Show(CType(btn_PFA_Group, Control).PointToScreen(New Point(0 + btn_PFA_Group.Width, 0)))
    End Sub
    ''' <summary>
    ''' For each pipe tag in the chosen group, finds root nodes whose text before the first space is
    ''' that number, so "12 Main" matches tag 12. Then it adds every child of each matched node's
    ''' last child.
    ''' </summary>
    Private Sub GroupMenuItemClick(sender As Object, e As EventArgs)
        Dim groupCM As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        Dim TvwNodeList As New List(Of TreeNode)

        Dim N As Integer = WkspGroups(CInt(groupCM.Tag)).NumPipes
        For I As Integer = 1 To N
            For Each Nd As TreeNode In tvw_PFAPipeStationSelect.Nodes
                ' A root node is collected once per matching pipe entry, so a pipe tag listed
                ' twice in a group collects its node twice.
                If CInt(Nd.Text.Split(New Char() {" "c})(0)) = WkspGroups(CInt(groupCM.Tag)).PipeTag(I) Then
                    TvwNodeList.Add(Nd)
                End If
            Next
        Next

        For Each NDItem As TreeNode In TvwNodeList
            For Each Nd As TreeNode In NDItem.LastNode.Nodes
                ' AddNode receives the tree's SelectedNode, so each station is selected before it
                ' is added, and the last station added stays selected afterwards.
                tvw_PFAPipeStationSelect.SelectedNode = Nd
                AddNode(tvw_PFAPipeStationSelect.SelectedNode, lst_PFAPipeStationSelected)
            Next

        Next
        btn_PFAPipeStationSelectRemove.Enabled = True
        ValidateMe()

    End Sub
    ''' <summary>
    ''' The menu item's Tag carries a PumpData index, and its Text becomes that pump's GroupSelected
    ''' name, which CheckGroupStatus and CheckMisaVoSetupOK later read.
    ''' </summary>
    Public Sub GroupMenuItemClickBC(ByVal o As Object, ByVal e As EventArgs)
        Dim I As Integer = CType(CType(o, ToolStripMenuItem).Tag, Integer)

        PumpData(I).GroupSelected = CType(o, ToolStripMenuItem).Text

        ValidateMe()
    End Sub
    ''' <summary>
    ''' Finds the pump by junction tag and reports whether it has a group name. Because VB treats a
    ''' Nothing string as equal to "", a pump whose name was never set also returns False.
    ''' </summary>
    Public Function CheckGroupStatus(ByVal tag As Integer) As Boolean

        Dim Gname As String = PumpData(GetPumpDataIndexFromJctTag(tag)).GroupSelected
        If Gname = "" Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Linear search over the 1-based PumpData entries up to NumPumpsWithFlow. Return Nothing in an
    ''' Integer function yields 0, so 0 means no pump matched; CheckMisaVoSetupOK tests for a value
    ''' above 0.
    ''' </summary>
    Private Function GetPumpDataIndexFromJctTag(ByVal JctTag As Integer) As Integer

        For I As Integer = 1 To NumPumpsWithFlow
            If PumpData(I).Number = JctTag Then
                Return I
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the zero-based position in PumpStationInfo of the station for the given pump
    ''' junction index. The counter starts at -1 and is incremented before each comparison, so a
    ''' match on the first station gives 0. When no station matches, it also returns 0.
    ''' </summary>
    Private Function GetPumpStationIndex(ByVal PumpJctIndex As Integer) As Integer

        Dim ObjFound As Integer = -1
        For Each PStation As PumpStationClass In PumpStationInfo
            ObjFound = ObjFound + 1
            If PStation.PumpJctIndex = PumpJctIndex Then
                Return ObjFound
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Builds a text dump of one PumpStationInfo entry, chosen by zero-based index. It holds the
    ''' header fields, one comma-separated row per flow point from 1 to NumFlowPoints, and
    ''' optionally the raw piping flow and pressure-drop points. The text goes to
    ''' WriteDebugLineToFile, after a separator line, only when SaveToFile is True.
    ''' </summary>
    Private Sub dbgPrintPumpStationInfo(ByVal PumpStationIndex As Integer, ByVal SaveToFile As Boolean, ByVal ShowRawData As Boolean)


        Dim mstring As String
        Dim I As Integer
        Dim PS As PumpStationClass
        PS = PumpStationInfo.Item(PumpStationIndex)


        mstring = "PumpJctIndex =" & PS.PumpJctIndex.ToString
        mstring = mstring & vbCrLf & "GroupIndex  =" & PS.GroupIndex.ToString

        mstring = mstring & vbCrLf & "InletJctIndex   =" & PS.InletJctIndex.ToString
        mstring = mstring & vbCrLf & "OutletJctIndex   =" & PS.OutletJctIndex.ToString

        mstring = mstring & vbCrLf & "NumFlowPoints   =" & PS.NumFlowPoints.ToString


        mstring = mstring & vbCrLf & "Flow, PipingdH, dEGL, PumpdH, SystemdH"
        For I = 1 To PS.NumFlowPoints
            mstring = mstring & vbCrLf & PS.FlowPoint(I).ToString
            mstring = mstring & "," & PS.PipingdH(I).ToString
            mstring = mstring & "," & PS.dEGL(I).ToString
            mstring = mstring & "," & PS.PumpdH(I).ToString
            mstring = mstring & "," & PS.SystemdH(I).ToString

        Next

        If ShowRawData Then
            mstring = mstring & vbCrLf & "Flow (lbm/sec), dP (psid)"
            For I = 1 To PS.PumpStationPipingdP.NumDataPoints
                mstring = mstring & vbCrLf & PS.PumpStationPipingdP.XValue(I).ToString
                ' Each raw row pairs the X value with the first Y column of the same point.
                mstring = mstring & "," & PS.PumpStationPipingdP.YValue(I, 1).ToString
            Next
        End If

        mstring = mstring & vbCrLf

        PS = Nothing
        If SaveToFile = True Then
            WriteDebugLineToFile("======", 0, "", 1, 0, False)
            WriteDebugLineToFile(mstring, 0, "", 1, 0, False)
        Else
        End If

    End Sub
    Private Sub chk_PVSShowUnCorrectedCurves_CheckedChanged(sender As Object, e As EventArgs)

        ValidateMe()

    End Sub

    Private Sub chk_PVSShowPumpCurveAtFullSpeed_CheckedChanged(sender As Object, e As EventArgs)

        ValidateMe()

    End Sub
    Private Sub chk_PVSShowPOR_CheckedChanged(sender As Object, e As EventArgs)

        ValidateMe()

    End Sub
    Private Sub chk_PVSShowAOR_CheckedChanged(sender As Object, e As EventArgs)

        ValidateMe()

    End Sub
    ''' <summary>
    ''' Makes each optional PvS control's visibility follow its Enabled state, changing Visible only
    ''' when it differs. Checkboxes are unchecked as they are hidden, so a hidden option does not
    ''' stay selected. While the form itself is disabled, only the final POR/AOR reset runs.
    ''' </summary>
    Private Sub ShowOrHidePVSControls()


        If Me.Enabled Then

            ' UpdateControlValveListBox runs first, before pnl_PVSControlValves.Enabled is read
            ' below.
            UpdateControlValveListBox()

            If pnl_PVSControlValves.Enabled Then
                If pnl_PvSControlValvesDDLeft.Visible Then
                Else
                    pnl_PvSControlValvesDDLeft.Visible = True
                    pnl_PVSControlValves.Visible = True
                    pnl_PVSControlValvesListCommands.Visible = True
                End If
            Else
                If pnl_PvSControlValvesDDLeft.Visible = True Then
                    pnl_PvSControlValvesDDLeft.Visible = False
                    pnl_PVSControlValves.Visible = False
                    pnl_PVSControlValvesListCommands.Visible = False
                End If
            End If

            If chk_PvSValveStateChanges.Enabled Then
                If chk_PvSValveStateChanges.Visible Then
                Else
                    chk_PvSValveStateChanges.Visible = True
                    lbl_PvSValveStateChanges.Visible = True
                End If
            Else
                If chk_PvSValveStateChanges.Visible Then
                    chk_PvSValveStateChanges.Visible = False
                    lbl_PvSValveStateChanges.Visible = False
                End If
            End If

            If Not EnableMisaVoFeatures Then

                ' Curve types 0 and 3 force both pump-curve toggles off before the visibility
                ' checks that follow, so for those types both toggles end up hidden and unchecked.
                If cmb_PvSCurveType.SelectedIndex = 0 Or cmb_PvSCurveType.SelectedIndex = 3 Then
                    chk_PvSShowIndividualPumpCurves.Enabled = False
                    chk_PvSShowCompositePumpCurves.Enabled = False
                End If

                If chk_PvSShowIndividualPumpCurves.Enabled Then
                    If chk_PvSShowIndividualPumpCurves.Visible Then
                    Else
                        chk_PvSShowIndividualPumpCurves.Visible = True
                        lbl_PvSShowIndividualPumpCurves.Visible = True
                    End If
                Else
                    If chk_PvSShowIndividualPumpCurves.Visible Then
                        chk_PvSShowIndividualPumpCurves.Visible = False
                        lbl_PvSShowIndividualPumpCurves.Visible = False
                        chk_PvSShowIndividualPumpCurves.Checked = False
                    End If
                End If

                ' Unlike the individual toggle, the composite toggle's Visible is assigned every
                ' time rather than only when it differs.
                If chk_PvSShowCompositePumpCurves.Enabled Then
                    chk_PvSShowCompositePumpCurves.Visible = True
                    lbl_PvSShowCompositePumpCurves.Visible = True
                Else
                    chk_PvSShowCompositePumpCurves.Visible = False
                    lbl_PvSShowCompositePumpCurves.Visible = False
                    chk_PvSShowCompositePumpCurves.Checked = False
                End If

                'Enable POR and AOR checkboxes when the pump data has them
                If lst_PvSSinglePumps.Visible Then
                    ' In single-pump mode the list's selected value is a junction tag, turned into
                    ' a junction object through JctIndexFromTag.
                    Dim tg As Integer = lst_PvSSinglePumps.AFTListSelectedValue
                    Dim JctObj As JunctionCommon = GlobalDeclarations.JctObj(Workspace_Mod.JctIndexFromTag(tg))
                    ' Each Exit Sub here leaves the method before the generation method,
                    ' efficiency curve and MisaVo sections and before the tail that resets
                    ' POR/AOR and lays out tl_PvS.
                    If JctObj Is Nothing Then Exit Sub
                    ' Both checkboxes are disabled before the checks, so a pump without a pump
                    ' object or configuration leaves them off. Not x <= 0 holds for values above
                    ' 0: an AORHighFlowFullSpeed of 0 keeps AOR disabled, while 250 enables it.
                    chk_PVSAOR.Enabled = False
                    chk_PVSPOR.Enabled = False
                    If JctObj.JPump Is Nothing Then Exit Sub
                    If JctObj.JPump.PumpConfig(JctObj.JPump.CurrentConfig) Is Nothing Then Exit Sub
                    If Not JctObj.JPump.PumpConfig(JctObj.JPump.CurrentConfig).AORHighFlowFullSpeed <= 0 Then chk_PVSAOR.Enabled = True
                    If Not JctObj.JPump.PumpConfig(JctObj.JPump.CurrentConfig).PORUpper <= 0 Then chk_PVSPOR.Enabled = True

                Else
                    ' In multi-pump mode, pumps are checked only when individual curves are
                    ' visible and checked and the composite is unchecked. Any checked pump with a
                    ' positive limit enables the matching checkbox, and pumps whose current
                    ' configuration is missing are skipped.
                    If chk_PvSShowIndividualPumpCurves.Visible And chk_PvSShowIndividualPumpCurves.Checked And Not chk_PvSShowCompositePumpCurves.Checked Then
                        chk_PVSAOR.Enabled = False
                        chk_PVSPOR.Enabled = False

                        For Each ChkLbItm As AFTListItem In chklst_PvSMultiplePumps.CheckedItems
                            Dim tg As Integer = ChkLbItm.Value
                            Dim JctObj As JunctionCommon = GlobalDeclarations.JctObj(Workspace_Mod.JctIndexFromTag(tg))
                            If JctObj.JPump.PumpConfig(JctObj.JPump.CurrentConfig) Is Nothing Then Continue For

                            If Not JctObj.JPump.PumpConfig(JctObj.JPump.CurrentConfig).AORHighFlowFullSpeed <= 0 Then chk_PVSAOR.Enabled = True
                            If Not JctObj.JPump.PumpConfig(JctObj.JPump.CurrentConfig).PORUpper <= 0 Then chk_PVSPOR.Enabled = True
                        Next
                    Else
                        'single pump or no pumps seleted!
                    End If

                End If

            End If

            ' A disabled generation-method combo is hidden together with its label, and its
            ' selection is left unchanged.
            If cmb_PvSGenerationMethod.Enabled Then
                If cmb_PvSGenerationMethod.Visible Then
                Else
                    cmb_PvSGenerationMethod.Visible = True
                    lbl_PvSGenerationMethod.Visible = True
                End If
            Else
                'Control disabled: hide it
                If cmb_PvSGenerationMethod.Visible Then
                    cmb_PvSGenerationMethod.Visible = False
                    lbl_PvSGenerationMethod.Visible = False
                End If
            End If

            If chk_PvSShowCompositeEfficiencyCurve.Enabled Then
                If chk_PvSShowCompositeEfficiencyCurve.Visible Then
                Else
                    chk_PvSShowCompositeEfficiencyCurve.Visible = True
                    lbl_PvSShowCompositeEfficiencyCurve.Visible = True
                End If
            Else
                If chk_PvSShowCompositeEfficiencyCurve.Visible Then
                    chk_PvSShowCompositeEfficiencyCurve.Visible = False
                    lbl_PvSShowCompositeEfficiencyCurve.Visible = False
                    chk_PvSShowCompositeEfficiencyCurve.Checked = False
                End If
            End If

            ' In MisaVo mode these toggles are always hidden and cleared. The AreAny functions
            ' read PumpCalcList instead.
            If EnableMisaVoFeatures Then
                lbl_PvSShowIndividualPumpCurves.Visible = False
                chk_PvSShowIndividualPumpCurves.Visible = False
                chk_PvSShowCompositePumpCurves.Visible = False
                lbl_PvSShowCompositePumpCurves.Visible = False
                chk_PvSShowIndividualPumpCurves.Checked = False
                chk_PvSShowCompositePumpCurves.Checked = False
            End If

        Else


        End If


        ' Reached whenever no Exit Sub fired, including while the form is disabled. The POR/AOR
        ' label and panel are hidden and both checkboxes are unchecked, then tl_PvS lays itself
        ' out again to reflect the visibility changes.
        lbl_PVSPORAOR.Visible = False
        pnl_PVSPORAORChecks.Visible = False
        chk_PVSAOR.Checked = False
        chk_PVSPOR.Checked = False

        tl_PvS.PerformLayout()

    End Sub
    Private Sub cmb_PVSFlowType_SelectedIndexChanged_1(sender As Object, e As EventArgs)

    End Sub
    Private Sub cmb_PvSXUnits_SelectedIndexChanged(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' Keeps the form's pump lists in step with the multi-pump tree whenever the tree reports a
    ''' change.
    ''' </summary>
    Private Sub tvw_PVSMultiPump_Changed() Handles tvw_PVSMultiPump.Changed

        If tvw_PVSMultiPump.SelectMultiple Then
            ' A difference is detected in both directions: a pump checked in the list but missing
            ' from the tree's checked set, or a tree-checked pump that is not checked in the list.
            Dim changed As Boolean = False
            Dim pumps As GraphMultiPumps = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Checked, True)
            For Each item As AFTListItem In chklst_PvSMultiplePumps.CheckedItems
                If Not pumps.ContainsTag(item.Value) Then changed = True
            Next
            For Each pump As GraphMultiPump In pumps
                If Not chklst_PvSMultiplePumps.AFTListItemDataIsChecked(pump.Tag) Then changed = True
            Next
            ' On any difference the list is rebuilt: everything is unchecked, then each pump whose
            ' show flag is set is checked. chklst_PvSMultiplePumps_MouseUp is then called directly
            ' with Nothing arguments.
            If changed Then
                For i As Integer = 0 To chklst_PvSMultiplePumps.Items.Count - 1
                    chklst_PvSMultiplePumps.SetItemCheckState(i, CheckState.Unchecked)
                Next
                For Each pump As GraphMultiPump In tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.All, False)
                    If pump.show Then chklst_PvSMultiplePumps.AFTListSetCheckedItem(pump.Tag)
                Next
                chklst_PvSMultiplePumps_MouseUp(Nothing, Nothing)
            End If
        Else
            ' In single mode a tag of 0 or less means no pump is selected in the tree. The list
            ' selection is set only when it differs from the current one, so the current item is
            ' not selected again.
            Dim pumpTag As Integer = tvw_PVSMultiPump.SelectedPumpTag
            If pumpTag > 0 Then
                If pumpTag <> lst_PvSSinglePumps.AFTListSelectedValue Then
                    lst_PvSSinglePumps.AFTListSetSelectedItem(pumpTag, True)
                End If
            End If
        End If

    End Sub

    Private Sub txt_PvSFlowStart_TextChanged_1(sender As Object, e As EventArgs)

    End Sub
    Private Sub txt_PvSFlowEnd_TextChanged_1(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Checks the pumps chosen for the PvS curve and, when any corrected curve is requested, builds
    ''' PumpStationInfo. Curve type 0 takes the tree's selected pumps; types 1 and 2 take its
    ''' checked pumps plus the composite item. Any other type leaves PumpCalcList as it was and
    ''' requests no correction, so the function returns True.
    ''' </summary>
    Private Function CheckMisaVoSetupOK() As Boolean
        Dim Msg As String = ""
        Dim PumpDataIndex As Integer
        Dim GroupIndex As Integer
        Dim PumpJctIndex As Integer
        Dim NumSubGroups As Integer

        Dim CorrectionDropped As Boolean = False
        Select Case cmb_PvSCurveType.SelectedIndex
            Case 0
                PumpCalcList = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Selected, False)
                PumpJctIndex = PumpCalcList(0).index
                If PumpCalcList(0).showCorrected Then CorrectionDropped = True
            Case 1, 2
                PumpCalcList = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Checked, True)
                CompositeItem = tvw_PVSMultiPump.GetCompositeItem()
                For Each Pump As GraphMultiPump In PumpCalcList
                    PumpJctIndex = Pump.index
                    If Pump.showCorrected Then CorrectionDropped = True
                Next
                If CompositeItem.showCorrected Then CorrectionDropped = True
        End Select

        ' Group checks run only when at least one pump, or the composite, asks for a corrected
        ' curve; otherwise True is returned without any message.
        If CorrectionDropped Then
            For Each Pump As GraphMultiPump In PumpCalcList
                PumpDataIndex = GetPumpDataIndexFromJctTag(Pump.Tag)
                If PumpDataIndex > 0 Then
                    ' A GroupIndex of 0, whether from a missing PumpData entry or from the group
                    ' lookup, is reported as the pump not being in a group.
                    GroupIndex = WkspGroups.GetGroupNameIndex(PumpData(PumpDataIndex).GroupSelected, Group_Cls.grouptypeEnum.grouptypeGeneral)
                Else
                    GroupIndex = 0
                End If
                If GroupIndex = 0 Then
                    If Msg.Length = 0 Then Msg = "The following pumps are not in a group:"

                    Msg = Msg & vbCr & GlobalDeclarations.JctObj(Pump.index).NumberAndName(True, 1, False)


                End If
            Next Pump


            ' Every ungrouped pump is listed in one message before False is returned, so the user
            ' sees all of them at once. PumpStationInfo is not touched in this case.
            If Not String.IsNullOrEmpty(Msg) Then
                Dim msgbuilder As New System.Text.StringBuilder()
                msgbuilder.AppendLine(Msg)
                msgbuilder.AppendLine()
                msgbuilder.AppendLine("Please select a group on the Pump Model tab of the Pump Properties window for each pump.")
                msgbuilder.AppendLine()
                msgbuilder.AppendLine("Groups are created by selecting the pipes and junctions associated with the pump. Then choose Groups from the Edit menu, then select Create to give the group a name.")
                Msg = msgbuilder.ToString
                ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, "Pump System Curve Error", 0)
                Return False
            End If



            ' PumpStationInfo is replaced by a new list before the subgroup check, so when that
            ' check fails it holds only the stations added before False is returned. A station is
            ' kept only when NumSubGroups is 0, and each rejected group name is appended to one
            ' message.
            PumpStationInfo = New List(Of PumpStationClass)
            For Each Pump As GraphMultiPump In PumpCalcList

                Dim obj As New PumpStationClass

                PumpDataIndex = GetPumpDataIndexFromJctTag(Pump.Tag)

                GroupIndex = WkspGroups.GetGroupNameIndex(PumpData(PumpDataIndex).GroupSelected, Group_Cls.grouptypeEnum.grouptypeGeneral)
                SetPumpStationClassObj(GroupIndex, Pump.index, obj, NumSubGroups) 'fills in the PumpStationClassObject for the GroupIndex And PumpJctIndex'
                If NumSubGroups = 0 Then 'other wise the unit does not have any individual pumps and should be reject'
                    PumpStationInfo.Add(obj)
                Else
                    If Msg.Length = 0 Then Msg = "Groups cannot contain subgroups when creating a Pump vs. System curve. Please remove the subgroups from the following groups:"
                    Msg = Msg & vbCr & "   " & WkspGroups(GroupIndex).GroupName
                End If
            Next


            ' Msg is empty when the loop above starts, because the first check returns early
            ' whenever it is not.
            If Not String.IsNullOrEmpty(Msg) Then
                Dim msgbuilder As New System.Text.StringBuilder()
                msgbuilder.AppendLine(Msg)
                Msg = msgbuilder.ToString
                ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, "Pump System Curve Error", 0)
                Return False
            End If
        End If
        Return True
    End Function
    Private Function AreAnyIndividualPumpsShown(ByVal CheckCorrected As Boolean) As Boolean

        If EnableMisaVoFeatures Then
            ' In MisaVo mode, returns True at the first pump in PumpCalcList with the requested
            ' flag: showCorrected when CheckCorrected is True, otherwise showCatalog. An empty
            ' list gives False.
            For Each Pump As GraphMultiPump In PumpCalcList
                If CheckCorrected Then
                    If Pump.showCorrected Then Return True
                Else
                    If Pump.showCatalog Then Return True
                End If
            Next
        Else
            ' Without MisaVo, corrected individual curves are never reported. Catalog curves
            ' count only at CheckState.Checked, and Indeterminate does not count.
            If chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked Then
                If CheckCorrected Then
                    Return False
                Else
                    Return True
                End If
            End If
        End If

        Return False
    End Function
    Private Function AreAnyFullSpeedPumpsShown() As Boolean

        ' Full-speed curves exist only in MisaVo mode. Otherwise the answer is always False.
        If EnableMisaVoFeatures Then
            ' True at the first pump with showFull set; an empty PumpCalcList falls through to
            ' False.
            For Each Pump As GraphMultiPump In PumpCalcList
                If Pump.showFull Then Return True
            Next
        Else
            Return False
        End If

        Return False
    End Function
    Private Function AreAnyMinSpeedPumpsShown() As Boolean

        ' Min-speed curves exist only in MisaVo mode. Otherwise the answer is always False.
        If EnableMisaVoFeatures Then
            ' True at the first pump with ShowMin set; an empty PumpCalcList falls through to
            ' False.
            For Each Pump As GraphMultiPump In PumpCalcList
                If Pump.ShowMin Then Return True
            Next
        Else
            Return False
        End If

        Return False
    End Function

End Class
