' Builds the pickers for transient graph data and handles the buttons that move picks into the
' selection lists. Junctions with transient output go into a list. Pipes go into two trees whose
' node tags hold the pipe's array index and the station, and AddNode later parses those tags to
' fill a target list. The add, remove and clear handlers set DirtySet (and DirtyLegend when an
' entry really changes) and then call ValidateMe. The pump-versus-system handlers snapshot a
' checked list before changing it, so DirtySet is raised only if the selection really differs.
Option Compare Text

#Region "IMPORTS"

Imports System.Math
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports System.ComponentModel
Imports System.Linq
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports Northwoods.Go
Imports System.IO
Imports System.ServiceModel
Imports System.Drawing.Printing.PrintDocument
Imports System.Drawing.Design
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.Common
Imports System.IO.Path
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraGrid
Imports System.Web.UI
Imports C1.Win.C1Report
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.Dsp.Filters
Imports NationalInstruments.Analysis.SpectralMeasurements
Imports System.Runtime.CompilerServices
Imports NationalInstruments
Imports C1.Win.C1Ribbon
Imports DevExpress.Charts.Model
Imports DevExpress.Office.Model
Imports System.ComponentModel.Design
Imports DevExpress.XtraBars.Controls
Imports System.CodeDom
Imports IronPython.Modules

#End Region

Partial Friend Class GraphData_Form
    Inherits Form

#Region "Variables"

    Public WithEvents btn_TransientJunctionsAddJunction As Button
    Public WithEvents chk_ForcesComponentsMomentum As CheckBox
    Public WithEvents chk_ForcesComponentsFriction As CheckBox
    Public WithEvents Button1 As Button
    ''' <summary>
    ''' Parallel to TVW_TransientPipeSelect and filled the same way by LoadPipeSectionsIntoPFATree.
    ''' Its target list is compared by reference in AddNode, which labels stations 0 and NSections
    ''' as Inlet and Outlet only for that list.
    ''' </summary>
    Public WithEvents tvw_PFAPipeStationSelect As TreeView
    Public WithEvents lst_PFAPipeStationSelected As AFTListBox

#End Region


#Region "Load Junction Subroutines"
    Private Sub LoadJctsIntoTree()
        Dim i As Integer
        Dim JctNum As Integer
        Dim SortJcts() As Integer = New Integer(1) {}

        ' SortJcts is read below from index 1 to MaxJctIndex, so it relies on SortedObjects
        ' filling that 1-based range with junction indices, not with the junctions' displayed
        ' numbers.
        SortedObjects(objtypesEnum.objtypeJct, sortsetEnum.sortsetAll, MaxJctIndex, SortJcts, 0)
        'Sorts the junction array into increasing number

        lst_TransientJunctionsSelect.AFTList.Clear()
        With lst_TransientJunctionsSelect
            For i = 1 To MaxJctIndex
                JctNum = SortJcts(i)
                ' Only junctions flagged for transient output are offered. The item data is the
                ' junction's Number while the array is addressed by index, so the two must not be
                ' mixed up when reading the list back.
                If JctObj(JctNum).TransientOutput Then
                    .AFTListAdd(JctObj(JctNum).NumberAndName(True, 1, False), CInt(JctObj(JctNum).Number))
                End If
            Next i
            ' When nothing qualifies, three explanatory lines are added and the add button is
            ' disabled. The first two carry -1 as item data, which no junction Number in the loop
            ' above supplies.
            If .Items.Count = 0 Then
                .AFTListAdd("No junction data saved.", -1)
                .AFTListAdd("  (See Pipe Sectioning and", -1)
                .AFTListAdd("   Output in Analysis Setup)")
                btn_TransientJunctionsAddJunction.Enabled = False
            End If
        End With
    End Sub
#End Region


#Region "Load Pipe Sectioning Subroutines"

    Private Sub LoadPipeSectionsIntoPFATree()
        ' In EXE_Mode any runtime error inside this routine is skipped silently and the tree may
        ' be left partly built; outside that mode errors propagate.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim Pnum As Integer
        Dim i As Integer
        Dim j As Integer
        Dim PipeNode As TreeNode = Nothing
        Dim ListNode As TreeNode
        Dim NodeTagP As String
        Dim NodeTag As String
        Dim NodeText As String
        Dim SortPipes() As Integer = New Integer(1) {}

        ' Pipes are visited in ascending number order, but every tag below is built from Pnum, the
        ' array index, so AddNode later reads back an index and not a pipe Number.
        SortedObjects(objtypesEnum.objtypePipe, sortsetEnum.sortsetAll, MaxPipeIndex, SortPipes, 0)
        'Sorts the pipe array into increasing number

        With tvw_PFAPipeStationSelect
            .Nodes.Clear()
            For i = 1 To MaxPipeIndex
                Pnum = SortPipes(i)

                ' Pipes with output type 4 get no nodes at all, not even inlet or outlet.
                If PipeObj(Pnum).TransientOutputType = 4 Then Continue For

                ' Tag layout is a two-letter kind plus a six-digit zero-padded index, e.g. index
                ' 12 gives "px000012". Kinds are px for the pipe, pi for inlet, pe for outlet and
                ' po for the station group. A station child appends "s" and the station, e.g.
                ' "po000012s3".
                NodeTagP = "px" & Format(Pnum, "000000")
                ' A type-5 pipe with no user sections and no inlet or outlet output gets no
                ' top-level node.
                If (PipeObj(Pnum).TransientOutputType = 5) And (PipeObj(Pnum).NumTransientOutputSections = 0) And Not PipeObj(Pnum).IsSectionInOutput(0) And Not PipeObj(Pnum).IsSectionInOutput(PipeObj(Pnum).NSections) Then
                Else
                    'at the top level, use the top level name as the NodeText for the top level nodes.
                    PipeNode = AddNodeToTreeView(tvw_PFAPipeStationSelect, "", NodeTagP, PipeObj(Pnum).NumberAndName(False, 1, False), -1, Nothing)
                End If

                'if outlet or inlet selected, add to tree
                If PipeObj(Pnum).IsSectionInOutput(0) Then
                    NodeTag = "pi" & Format(Pnum, "000000")
                    AddNodeToTreeView(tvw_PFAPipeStationSelect, NodeTagP, NodeTag, "Inlet", -1, PipeNode)
                End If
                If PipeObj(Pnum).IsSectionInOutput(PipeObj(Pnum).NSections) Then
                    NodeTag = "pe" & Format(Pnum, "000000")
                    AddNodeToTreeView(tvw_PFAPipeStationSelect, NodeTagP, NodeTag, "Outlet", -1, PipeNode)
                End If


                'need to check if stations selected are within user range
                If (PipeObj(Pnum).TransientOutputType = 0) Then
                    ' Type 0 lists every station from 0 through NSections. With NSections = 10
                    ' that is 11 children, including 0 and 10 even though Inlet and Outlet may
                    ' also appear above.
                    NodeTag = "po" & Format(Pnum, "000000")
                    ListNode = AddNodeToTreeView(tvw_PFAPipeStationSelect, NodeTagP, NodeTag, "Other Stations", -1, PipeNode)
                    For j = 0 To PipeObj(Pnum).NSections
                        NodeText = NodeTag & "s" & ToSTR(j)
                        AddNodeToTreeView(tvw_PFAPipeStationSelect, NodeTag, NodeText, "Station " & ToSTR(j), -1, ListNode)
                    Next j

                ElseIf (PipeObj(Pnum).TransientOutputType = 5) Then
                    ' Type 5 lists only the user's chosen stations and skips any outside
                    ' 0..NSections. With NSections = 10 and user sections {3, 12, -1}, only
                    ' "Station 3" is added. Pipe types other than 0, 4 and 5 get just the pipe
                    ' node plus any inlet and outlet.
                    If PipeObj(Pnum).NumTransientOutputSections > 0 Then
                        NodeTag = "po" & Format(Pnum, "000000")
                        ListNode = AddNodeToTreeView(tvw_PFAPipeStationSelect, NodeTagP, NodeTag, "Other Stations", -1, PipeNode)
                        For j = 1 To PipeObj(Pnum).NumTransientOutputSections
                            If (PipeObj(Pnum).TransientOutputSectionsUser(j) >= 0 And PipeObj(Pnum).TransientOutputSectionsUser(j) <= PipeObj(Pnum).NSections) Then
                                NodeText = NodeTag & "s" & ToSTR(PipeObj(Pnum).TransientOutputSectionsUser(j))
                                AddNodeToTreeView(tvw_PFAPipeStationSelect, NodeTag, NodeText, "Station " & ToSTR(PipeObj(Pnum).TransientOutputSectionsUser(j)), -1, ListNode)
                            End If
                        Next j
                    End If
                End If
            Next i
        End With

        ' The tree ends up collapsed. The first root is selected before and, when there is more
        ' than one root, again after the expand/collapse pass.
        If tvw_PFAPipeStationSelect.Nodes.Count > 0 Then
            tvw_PFAPipeStationSelect.SelectedNode = tvw_PFAPipeStationSelect.Nodes(0)
        End If
        tvw_PFAPipeStationSelect.ExpandAll()
        tvw_PFAPipeStationSelect.CollapseAll()
        If tvw_PFAPipeStationSelect.Nodes.Count > 1 Then
            tvw_PFAPipeStationSelect.SelectedNode = tvw_PFAPipeStationSelect.Nodes(0)
        End If

    End Sub

    ''' <summary>
    ''' Same build as LoadPipeSectionsIntoPFATree but for TVW_TransientPipeSelect. It also adds
    ''' placeholder roots when no pipe qualifies and disables the add button in that case.
    ''' </summary>
    Private Sub LoadPipeSectionsIntoTree()
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim Pnum As Integer
        Dim i As Integer
        Dim j As Integer
        Dim PipeNode As TreeNode = Nothing
        Dim ListNode As TreeNode
        Dim NodeTagP As String
        Dim NodeTag As String
        Dim NodeText As String
        Dim SortPipes() As Integer = New Integer(1) {}

        SortedObjects(objtypesEnum.objtypePipe, sortsetEnum.sortsetAll, MaxPipeIndex, SortPipes, 0)
        'Sorts the pipe array into increasing number

        With TVW_TransientPipeSelect
            .Nodes.Clear()
            For i = 1 To MaxPipeIndex
                Pnum = SortPipes(i)

                ' Output type 4 pipes are excluded here too, so both trees always offer the same
                ' pipes.
                If PipeObj(Pnum).TransientOutputType = 4 Then Continue For

                NodeTagP = "px" & Format(Pnum, "000000")
                ' A type 5 pipe with no user stations and neither end in output gets no root, and
                ' the inlet, outlet and station branches below add nothing for it either.
                If (PipeObj(Pnum).TransientOutputType = 5) And (PipeObj(Pnum).NumTransientOutputSections = 0) And Not PipeObj(Pnum).IsSectionInOutput(0) And Not PipeObj(Pnum).IsSectionInOutput(PipeObj(Pnum).NSections) Then
                Else
                    'at the top level, use the top level name as the NodeText for the top level nodes.
                    PipeNode = AddNodeToTreeView(TVW_TransientPipeSelect, "", NodeTagP, PipeObj(Pnum).NumberAndName(False, 1, False), -1, Nothing)
                End If

                'if outlet or inlet selected, add to tree
                If PipeObj(Pnum).IsSectionInOutput(0) Then
                    NodeTag = "pi" & Format(Pnum, "000000")
                    AddNodeToTreeView(TVW_TransientPipeSelect, NodeTagP, NodeTag, "Inlet", -1, PipeNode)
                End If
                If PipeObj(Pnum).IsSectionInOutput(PipeObj(Pnum).NSections) Then
                    NodeTag = "pe" & Format(Pnum, "000000")
                    AddNodeToTreeView(TVW_TransientPipeSelect, NodeTagP, NodeTag, "Outlet", -1, PipeNode)
                End If


                'need to check if stations selected are within user range
                If (PipeObj(Pnum).TransientOutputType = 0) Then
                    NodeTag = "po" & Format(Pnum, "000000")
                    ListNode = AddNodeToTreeView(TVW_TransientPipeSelect, NodeTagP, NodeTag, "Other Stations", -1, PipeNode)
                    ' Every station from 0 to NSections is offered for type 0 pipes. AddNode takes
                    ' the station from the part of the tag after "s".
                    For j = 0 To PipeObj(Pnum).NSections
                        NodeText = NodeTag & "s" & ToSTR(j)
                        AddNodeToTreeView(TVW_TransientPipeSelect, NodeTag, NodeText, "Station " & ToSTR(j), -1, ListNode)
                    Next j

                ElseIf (PipeObj(Pnum).TransientOutputType = 5) Then
                    If PipeObj(Pnum).NumTransientOutputSections > 0 Then
                        NodeTag = "po" & Format(Pnum, "000000")
                        ListNode = AddNodeToTreeView(TVW_TransientPipeSelect, NodeTagP, NodeTag, "Other Stations", -1, PipeNode)
                        For j = 1 To PipeObj(Pnum).NumTransientOutputSections
                            ' User stations outside 0..NSections are dropped silently, so the tree
                            ' may show fewer stations than NumTransientOutputSections.
                            If (PipeObj(Pnum).TransientOutputSectionsUser(j) >= 0 And PipeObj(Pnum).TransientOutputSectionsUser(j) <= PipeObj(Pnum).NSections) Then
                                NodeText = NodeTag & "s" & ToSTR(PipeObj(Pnum).TransientOutputSectionsUser(j))
                                AddNodeToTreeView(TVW_TransientPipeSelect, NodeTag, NodeText, "Station " & ToSTR(PipeObj(Pnum).TransientOutputSectionsUser(j)), -1, ListNode)
                            End If
                        Next j
                    End If
                End If
            Next i

            ' The placeholder tags start with "px", the prefix AddNode sends to Case Else. With
            ' the add button disabled as well, these lines cannot be added as stations.
            If .Nodes.Count = 0 Then
                NodeText = "px000000"
                AddNodeToTreeView(TVW_TransientPipeSelect, "", NodeText, "No pipe data saved.", -1, Nothing)
                NodeText = "px00001"
                AddNodeToTreeView(TVW_TransientPipeSelect, "", NodeText, "  (See Pipe Sectioning and", -1, Nothing)
                AddNodeToTreeView(TVW_TransientPipeSelect, "", NodeText, "   Output in Analysis Setup)", -1, Nothing)
                btn_TransientPipeSelectAddPipe.Enabled = False
            End If
        End With

        ' The tree ends collapsed, with the first root selected before and, when there are several
        ' roots, again after the ExpandAll/CollapseAll pass.
        If TVW_TransientPipeSelect.Nodes.Count > 0 Then
            TVW_TransientPipeSelect.SelectedNode = TVW_TransientPipeSelect.Nodes(0)
        End If
        TVW_TransientPipeSelect.ExpandAll()
        TVW_TransientPipeSelect.CollapseAll()
        If TVW_TransientPipeSelect.Nodes.Count > 1 Then
            TVW_TransientPipeSelect.SelectedNode = TVW_TransientPipeSelect.Nodes(0)
        End If
    End Sub
#End Region


#Region " Button Event Handlers "


    Private Sub BTN_AddPipe_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_TransientPipeSelectAddPipe.Click

        ' Adds the station behind the highlighted tree node, if any. Remove is enabled because the
        ' list now holds at least one entry, and ValidateMe re-checks the form.
        AddNode(TVW_TransientPipeSelect.SelectedNode, lst_TransientPipeSections)
        btn_TransientPipeSelectRemovePipe.Enabled = True
        ValidateMe()

    End Sub

    ''' <summary>
    ''' Turns a tree node's tag into a list entry of "P", the pipe Number, a tab and the station
    ''' text. The item data encodes the station: 0 for inlet, minus NSections for outlet, and the
    ''' station number for a "po" child. Pipe nodes ("px") and anything unrecognised add nothing.
    ''' </summary>
    Public Sub AddNode(ByVal node As TreeNode, ByVal list As AFTListBox)

        If node Is Nothing Then
            Exit Sub
        End If

        ' Characters 3 to 8 of the tag are the six-digit pipe index written by the tree loaders,
        ' e.g. "pe000012" gives Pnum 12.
        Dim Pnum As Integer = CInt(node.Tag.Substring(2, 6))
        Dim Sectionum As Integer
        Dim SectionText As String
        Select Case node.Tag.Substring(0, 2)
            Case "pi"
                Sectionum = 0
                SectionText = "Inlet"
            Case "pe"
                ' The outlet is stored as a negative section count so it differs from a plain
                ' station number. With NSections = 10 the item data is -10, while the "po...s10"
                ' node gives +10.
                Sectionum = -PipeObj(Pnum).NSections
                SectionText = "Outlet"
            Case "po"
                ' The "Other Stations" group tag is 8 characters, e.g. "po000012", so it is
                ' rejected here. Only station children such as "po000012s3" go on.
                If node.Tag.Length <= 9 Then Exit Sub

                Sectionum = CInt(RightX(node.Tag, 9))
                SectionText = ToSTR(Sectionum)

                ' Only the PFA list relabels the end stations. In the transient pipe list station
                ' 0 shows as "0", and in both lists the item data stays the positive station
                ' number.
                If list Is lst_PFAPipeStationSelected Then
                    If (Sectionum = 0) Then
                        SectionText = "Inlet"
                    ElseIf (Sectionum = PipeObj(Pnum).NSections) Then
                        SectionText = "Outlet"
                    End If
                End If

            Case Else
                Exit Sub
        End Select
        Dim AddText As String = "P" & ToSTR(PipeObj(Pnum).Number) & ControlChars.Tab & SectionText

        ' Duplicates are found by display text. A repeat add only reselects the existing entry and
        ' leaves DirtyLegend unchanged, though DirtySet is still raised below.
        If (ItemIsInList(list, AddText)) Then
        Else
            list.AFTListAdd(AddText, Sectionum)
            DirtyLegend = True
        End If
        list.AFTListSetSelectedItem(AddText, True)
        DirtySet = True
    End Sub

    Private Sub BTN_Cancel_Click(eventSender As Object, eventArgs As EventArgs)
        ' The transient output file is closed before the dialog returns Cancel.
        TransOutFile.CloseFile(False)
        DialogResult = DialogResult.Cancel
        Call Me.Close()
    End Sub


    Private Sub BTN_ClearJunctions_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_TransientJunctionsClearJunctions.Click
        ' With the list empty there is nothing left to remove, so the remove button is disabled.
        ' The form is marked dirty and revalidated.
        lst_TransientJunctions.AFTList.Clear()
        btn_TransientJunctionsRemoveJunction.Enabled = False
        DirtySet = True
        ValidateMe()
    End Sub

    Private Sub BTN_ClearPipes_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_TransientPipeSelectClearPipes.Click
        lst_TransientPipeSections.AFTList.Clear()
        btn_TransientPipeSelectRemovePipe.Enabled = False
        DirtySet = True
        ValidateMe()
    End Sub

    Private Sub BTN_ForceDefault_Click(eventSender As Object, eventArgs As EventArgs)
        Dim answer As DialogResult = ShowMessage("Set new force component defaults based on current selections?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
        If answer = System.Windows.Forms.DialogResult.Yes Then
            ' CBool of a CheckState is False only for Unchecked (0). Checked (1) and Indeterminate
            ' (2) both become True before the defaults are written with Write_INI_ForceSets.
            ForceFileIncludeMomentum = CBool(chk_ForcesComponentsMomentum.CheckState)
            ForceFileIncludeFriction = CBool(chk_ForcesComponentsFriction.CheckState)
            Write_INI_ForceSets()
        End If
    End Sub

    ''' <summary>
    ''' Maps a choice index to a ListSelect code: 0 to -1, 1 to 0, 2 to 1, and 3 to 2 for pipe lists
    ''' or 3 for junction lists. Index 4 opens SelectSpecial_Form to pick items by hand, and any
    ''' other index does nothing.
    ''' </summary>
    Private Sub SelectList(ByRef Index As Integer, ByRef List1 As AFTCheckedListBox, Optional ByRef IsJctListBox As Boolean = False)


        ' IsUSListBox stays False, so ListSelect always receives False here and list entries are
        ' looked up by the object's Number rather than its array index.
        Dim IsUSListBox As Boolean = False

        Select Case Index
            Case 0
                ListSelect(-1, List1, IsUSListBox)
            Case 1
                ListSelect(0, List1, IsUSListBox)
            Case 2
                ListSelect(1, List1, IsUSListBox)
            Case 3
                If Not IsJctListBox Then
                    ListSelect(2, List1, IsUSListBox)
                Else
                    ListSelect(3, List1, IsUSListBox)
                End If
            Case 4 'custom
                Dim JctCount As Integer, PipeCount As Integer
                Dim Pnum As Integer, Jnum As Integer
                Dim PointerU As Integer
                If IsJctListBox Then
                    Dim SSO As New SelectSpecial_Form(False)
                    With SSO
                        .AllowOnlyObjType = 1 'show nodes only
                        ' The dialog is first pre-checked from the list's current highlight state.
                        ' Indexes outside 0..Count-1 are skipped, so objects the list does not
                        ' hold are left unchecked.
                        For JctCount = 0 To .LST_ShowJcts.Items.Count - 1
                            Jnum = CInt(.LST_ShowJcts.Items(JctCount).Value)
                            If IsUSListBox Then
                                PointerU = List1.AFTListGetIndex(Jnum)
                            Else
                                PointerU = List1.AFTListGetIndex(JctObj(Jnum).Number)
                            End If
                            If (PointerU >= 0 And PointerU <= List1.Items.Count - 1) Then 'Select it if it is available in list
                                If List1.GetSelected(PointerU) Then
                                    .LST_ShowJcts.SetItemChecked(JctCount, True)
                                Else
                                    .LST_ShowJcts.SetItemChecked(JctCount, False)
                                End If
                            End If
                        Next JctCount
                        'lists are set, open form and then lookup checked numbers and set select to true/false
                        If (.ShowDialog() = DialogResult.OK) Then
                            'OK button pressed
                            List1.Visible = False
                            ' All highlights are cleared before the dialog's checks are copied
                            ' back as selections. The list is hidden while this runs and shown
                            ' again afterwards; if the dialog is cancelled the list is unchanged.
                            List1.SelectedIndex = -1
                            For JctCount = 0 To .LST_ShowJcts.Items.Count - 1
                                Jnum = CInt(.LST_ShowJcts.Items(JctCount).Value)
                                If IsUSListBox Then
                                    PointerU = List1.AFTListGetIndex(Jnum)
                                Else
                                    PointerU = List1.AFTListGetIndex(JctObj(Jnum).Number)
                                End If
                                If (PointerU >= 0 And PointerU <= List1.Items.Count - 1) Then 'Select it
                                    If (.LST_ShowJcts.GetItemChecked(JctCount)) Then
                                        List1.SetSelected(PointerU, True)
                                    Else
                                        List1.SetSelected(PointerU, False)
                                    End If
                                End If
                            Next JctCount
                            List1.Visible = True
                        End If
                    End With
                Else
                    Dim SSO As New SelectSpecial_Form(False)
                    With SSO
                        .AllowOnlyObjType = 2 'show pipes only
                        ' For pipe lists the item check state is used in both directions, not the
                        ' highlight as in the junction branch.
                        For PipeCount = 0 To .LST_ShowPipes.Items.Count - 1
                            Pnum = CInt(.LST_ShowPipes.Items(PipeCount).Value)
                            If IsUSListBox Then
                                PointerU = List1.AFTListGetIndex(Pnum)
                            Else
                                PointerU = List1.AFTListGetIndex(PipeObj(Pnum).Number)
                            End If
                            If (PointerU >= 0 And PointerU <= List1.Items.Count - 1) Then 'Select it if it is available in list
                                If List1.GetItemChecked(PointerU) Then
                                    .LST_ShowPipes.SetItemChecked(PipeCount, True)
                                Else
                                    .LST_ShowPipes.SetItemChecked(PipeCount, False)
                                End If
                            End If
                        Next PipeCount
                        'lists are set, open form and then lookup checked numbers and set select to true/false
                        If (.ShowDialog() = DialogResult.OK) Then
                            'OK button pressed
                            List1.Visible = False
                            For PipeCount = 0 To .LST_ShowPipes.Items.Count - 1
                                Pnum = CInt(.LST_ShowPipes.Items(PipeCount).Value)
                                If IsUSListBox Then
                                    PointerU = List1.AFTListGetIndex(Pnum)
                                Else
                                    PointerU = List1.AFTListGetIndex(PipeObj(Pnum).Number)
                                End If
                                If (PointerU >= 0 And PointerU <= List1.Items.Count - 1) Then 'Select it
                                    If (.LST_ShowPipes.GetItemChecked(PipeCount)) Then
                                        List1.SetItemChecked(PointerU, True)
                                    Else
                                        List1.SetItemChecked(PointerU, False)
                                    End If
                                End If
                            Next PipeCount
                            ' Here the highlight is cleared after the check states are copied,
                            ' which leaves the checks alone.
                            List1.SelectedIndex = -1
                            List1.Visible = True
                        End If
                    End With
                End If
        End Select

    End Sub


    Private Sub BTN_IncludeFriction_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        AFTHelp(HelpEnum.Including_Friction_And_Momentum).OpenHelpFile()
    End Sub

    Private Sub BTN_Info_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        Dim TextString As String
        ' The help text is chosen by the form's usage mode and shown in a message box.
        Select Case mFormUsageType
            Case formusageEnum.formusagePumpSystemCurve, formusageEnum.formusageGraphSystemCurve
                TextString = "System curves for a single junction connected to a single pipe. To create the system curve, the selected junction flow rate is varied over the specified range. See Help for more information."
            Case formusageEnum.formusageTransientWHPipeData
                TextString = "Plots the data for selected pipe stations as it varies with time. Select the pipe stations you want to plot and add them to the list. The pipe stations available are those selected in the Transient Control window."
            Case formusageEnum.formusageTransientWHJctData
                TextString = "Plots the data for a selected junction as it varies with time. Select the junction you want to plot and add it to the list. The junctions available are those selected in the Transient Control window."
            Case formusageEnum.formusageGraphProfile
                TextString = "The flow path is specified by selecting the pipes that comprise the path. The path must be continuous. Multiple parameters can be plotted together if parameters are of same type (e.g., all pressures). Results are plotted against flow length."
            Case formusageEnum.formusageGraphGradeline
                TextString = "The EGL, HGL and elevation profiles are plotted along a flow path. The flow path is specified by selecting the pipes that comprise the path. The path must be continuous. Results are plotted against flow length."
            Case formusageEnum.formusageGraphSolutions
                TextString = "Choose the specific pipes or junctions of interest then select which parameters to graph. Multiple parameters can be plotted together if parameters are of same type (e.g., all pressures). Results are plotted against pipe or junction number."
            Case formusageEnum.formusageTransientXTSData
                TextString = "Plots the data for a selected pipe or junction parameter as it varies with time. Select the pipes or junctions you want to plot and add it to the list. The junctions available are those selected in the Transient Control window."
            Case formusageEnum.formusageGraphSlurrySystemCurve
                TextString = "Plots the system curve for a slurry in a single path of pipes. See Help for more information."
            Case formusageEnum.formusageTransientWHForceData
                TextString = "Plots the force data for selected force sets as they vary with time. Select the force sets you want to plot from the list. The force sets available are those defined in the Transient Control window."
        End Select
        ShowMessage(TextString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
    End Sub


    Private Sub BTN_RemoveJunction_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_TransientJunctionsRemoveJunction.Click
        With lst_TransientJunctions
            ' DirtyLegend is raised only when an item is actually removed. The remove button is
            ' disabled once no item stays selected, and DirtySet is raised even if nothing was
            ' selected.
            If (.SelectedIndex >= 0) Then
                .AFTList.Remove(.SelectedItem)
                DirtyLegend = True
            End If
            If .SelectedIndex < 0 Then btn_TransientJunctionsRemoveJunction.Enabled = False
        End With
        DirtySet = True
        ValidateMe()
    End Sub

    Private Sub BTN_RemovePipe_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_TransientPipeSelectRemovePipe.Click
        With lst_TransientPipeSections
            ' Same as the junction remove, but ValidateMe runs before DirtySet is raised.
            If (.SelectedIndex >= 0) Then
                .AFTList.Remove(.SelectedItem)
                DirtyLegend = True
            End If
            If .SelectedIndex < 0 Then btn_TransientPipeSelectRemovePipe.Enabled = False
        End With
        ValidateMe()
        DirtySet = True
    End Sub

#Region "Pump versus System Form"
    Private Sub BTN_SelectNonePumpSystemControlValves_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_PvSSelectNoneControlValves.Click
        ' The current checks are saved only while the form is still clean, so the comparison below
        ' detects a real change. Once DirtySet is True it is never reset by these handlers.
        If (Not DirtySet) Then
            StoreListSelections(chklst_PvSControlValves, NumSelectedObjects, SelectedObjects)
        End If

        ListSelect(0, chklst_PvSControlValves, True)

        If (Not DirtySet) Then
            DirtySet = CheckListSelectionChanged(chklst_PvSControlValves, NumSelectedObjects, SelectedObjects)
        End If
    End Sub


    Private Sub BTN_PumpSystemCurveGenerationHelp_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        AFTHelp(HelpEnum.Pump_vs_System_Curve_Methods).OpenHelpFile()
    End Sub

    Private Sub BTN_SelectAllPumpSystemControlValves_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_PvSSelectAllControlValves.Click
        If (Not DirtySet) Then
            StoreListSelections(chklst_PvSControlValves, NumSelectedObjects, SelectedObjects)
        End If
        ' The code used for this button is -1, against 0 for the Select None button.
        ListSelect(-1, chklst_PvSControlValves, True)
        If (Not DirtySet) Then
            DirtySet = CheckListSelectionChanged(chklst_PvSControlValves, NumSelectedObjects, SelectedObjects)
        End If
    End Sub

    Private Sub BTN_SelectAllPumpSystemPumps_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_PvSSelectAllPumps.Click
        If (Not DirtySet) Then
            StoreListSelections(chklst_PvSMultiplePumps, NumSelectedObjects, SelectedObjects)
        End If
        ListSelect(-1, chklst_PvSMultiplePumps, True)
        ' After checking every pump the highlight is moved to the first item when one exists. The
        ' direct call below to chklst_PvSMultiplePumps_SelectedIndexChanged passes Nothing for
        ' both arguments, so that handler must not use them.
        chklst_PvSMultiplePumps.SelectedItems.Clear()
        If (chklst_PvSMultiplePumps.Items.Count > 0) Then
            chklst_PvSMultiplePumps.SelectedIndex = 0
        End If

        If (Not DirtySet) Then
            DirtySet = CheckListSelectionChanged(chklst_PvSMultiplePumps, NumSelectedObjects, SelectedObjects)
        End If

        ' When the automatic flow range option is on, its handler is rerun so it runs with the new
        ' pump set.
        If opt_PvSFlowRangeAutomatic.Checked Then
            opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())
        End If
        chklst_PvSMultiplePumps_SelectedIndexChanged(Nothing, Nothing)

    End Sub

    Private Sub BTN_SelectNonePumpSystemPumps_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_PvSSelectNonePumps.Click
        If (Not DirtySet) Then
            StoreListSelections(chklst_PvSMultiplePumps, NumSelectedObjects, SelectedObjects)
        End If
        ListSelect(0, chklst_PvSMultiplePumps, True)
        chklst_PvSMultiplePumps.SelectedItems.Clear()
        ' Unlike Select All, no item is left highlighted before the selection handler is called
        ' directly.
        chklst_PvSMultiplePumps.SelectedIndex = -1
        If (Not DirtySet) Then
            DirtySet = CheckListSelectionChanged(chklst_PvSMultiplePumps, NumSelectedObjects, SelectedObjects)
        End If
        If opt_PvSFlowRangeAutomatic.Checked Then
            opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())
        End If
        chklst_PvSMultiplePumps_SelectedIndexChanged(Nothing, Nothing)
    End Sub

#End Region


#End Region


End Class
