Option Strict Off
Option Explicit On

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region "FLOW PATH VERIFICATION ROUTINE"
#End Region

#Region "FLOW PATH VERIFICATION ROUTINE"
    ''' <summary>
    ''' Returns True only for profile or gradeline usage when that view's "None" animation option is
    ''' unchecked. Every other usage type gives False.
    ''' </summary>
    Private Function AnimationSelected() As Boolean
        Dim rReturn As Boolean = False
        Select Case mFormUsageType
            Case formusageEnum.formusageGraphProfile
                If opt_ProfileAnimateNone.Checked = True Then
                    rReturn = False
                Else
                    rReturn = True
                End If
            Case formusageEnum.formusageGraphGradeline
                If OPT_GradelineAnimateNone.Checked = True Then
                    rReturn = False
                Else
                    rReturn = True
                End If
        End Select
        AnimationSelected = rReturn
    End Function
    ''' <summary>
    ''' Deselects every other selected item whose unit differs from the anchor item's unit. Changed
    ''' is only ever set to True, so the caller must clear it beforehand. With exactly one item
    ''' selected, nothing changes.
    ''' </summary>
    Private Sub ChkParamConsistency(ByRef Changed As Boolean, ByRef List1 As AFTListBox)
        'The following routine ensures parameter consistency

        Dim BaseUnit As Integer
        Dim OtherUnit As Integer
        Dim i As Integer
        Dim aPipeIndex As Integer


        '---------------------------------------------------------------------------------------------------------------------
        '       If only one graph item is selected, then nothing to do
        '---------------------------------------------------------------------------------------------------------------------
        If List1.SelectedItems.Count = 1 Then
            Exit Sub
        End If

        Select Case mFormUsageType
            Case formusageEnum.formusageGraphSolutions
                'Only allow quantities with the same graph unit to be graphed together
                With List1
                    'Get the base unit
                    aPipeIndex = List1.Items(.SelectedIndexLast).Value
                    ' Filter index 0 reads pipe output parameters and index 1 reads junction
                    ' output parameters. With any other index the base unit stays 0, and the loop
                    ' below deselects nothing.
                    Select Case cmb_SolutionsComponentsFilter.SelectedIndex
                        Case 0
                            BaseUnit = ComponentData.PipeOutputParams(aPipeIndex).UnitType
                        Case 1
                            BaseUnit = ComponentData.JctOutputParams(aPipeIndex).UnitType
                    End Select

                    'Remove those other selected parameters if they have different unit
                    For i = 0 To .Items.Count - 1
                        'Check if the item is selected and if it is the latest selected item
                        If i = .SelectedIndexLast Then
                            ' The anchor item is never deselected, because it defines the unit the
                            ' others must match.
                            GoTo SkipThisItem
                        End If
                        If .GetSelected(i) = False Then
                            GoTo SkipThisItem
                        End If
                        aPipeIndex = List1.Items(i).Value
                        Select Case cmb_SolutionsComponentsFilter.SelectedIndex
                            Case 0
                                OtherUnit = ComponentData.PipeOutputParams(aPipeIndex).UnitType
                                If OtherUnit <> BaseUnit Then
                                    'Deselect and set the changed flag
                                    .SetSelected(i, False)
                                    Changed = True
                                End If
                            Case 1
                                OtherUnit = ComponentData.JctOutputParams(aPipeIndex).UnitType
                                If OtherUnit <> BaseUnit Then
                                    'Deselect and set the changed flag
                                    .SetSelected(i, False)
                                    Changed = True
                                End If
                        End Select
SkipThisItem:
                    Next
                End With
            Case Else
                'Only allow quantities with the same graph unit to be graphed togther
                With List1
                    'Get the base unit
                    aPipeIndex = List1.Items(.SelectedIndex).Value
                    ' Profile and gradeline items hold an index into PipeProfileParameters. Their
                    ' unit comes from the pipe output parameter that entry names.
                    BaseUnit = ComponentData.PipeOutputParams(Graphics.PipeProfileParameters(aPipeIndex).InletPipeOutputType).UnitType

                    'Remove those other selected parameters if they have different unit
                    For i = 0 To .Items.Count - 1
                        'Check if the item is selected and if it is the latest selected item
                        If i = .SelectedIndex Then
                            GoTo SkipThisItemProfileProperty
                        End If
                        If .GetSelected(i) = False Then
                            GoTo SkipThisItemProfileProperty
                        End If
                        aPipeIndex = List1.Items(i).Value
                        OtherUnit = ComponentData.PipeOutputParams(Graphics.PipeProfileParameters(aPipeIndex).InletPipeOutputType).UnitType
                        If OtherUnit <> BaseUnit Then
                            'Deselect and set the changed flag
                            .SetSelected(i, False)
                            Changed = True
                        End If
SkipThisItemProfileProperty:
                    Next
                End With
        End Select

    End Sub
    ''' <summary>
    ''' This is the checked-list form of the rule above, and it unchecks items instead of
    ''' deselecting them. Changed is again only ever set to True.
    ''' </summary>
    Private Sub ChkParamConsistency(ByRef Changed As Boolean, ByRef List1 As AFTCheckedListBox)
        'The following routine ensures parameter consistency

        Dim BaseUnit As Integer
        Dim OtherUnit As Integer
        Dim i As Integer
        Dim SelectedIndices As List(Of Integer)
        Dim pipeTag As Integer

        '---------------------------------------------------------------------------------------------------------------------
        '       If only one graph item is checked, then nothing to do
        '---------------------------------------------------------------------------------------------------------------------
        If List1.CheckedItems.Count = 1 Then
            Exit Sub
        End If

        ' The anchor is the selected item. If nothing is selected, or the selected item is
        ' unchecked, nothing is compared and nothing is unchecked.
        If List1.SelectedIndex = -1 Then
            Exit Sub
        End If
        If List1.GetItemChecked(List1.SelectedIndex) = False Then
            Exit Sub
        End If


        Select Case mFormUsageType
            Case formusageEnum.formusageGraphSolutions
                'Only allow quantities with the same graph unit to be graphed together
                With List1
                    'Get the base unit
                    pipeTag = List1.SelectedItem.value
                    Select Case cmb_SolutionsComponentsFilter.SelectedIndex
                        Case 0
                            BaseUnit = ComponentData.PipeOutputParams(pipeTag).UnitType
                        Case 1
                            BaseUnit = ComponentData.JctOutputParams(pipeTag).UnitType
                    End Select

                    'Remove those other selected parameters if they have different unit
                    SelectedIndices = New List(Of Integer)
                    ' Indices to uncheck are gathered first and unchecked after the loop.
                    ' Unchecking inside the loop would change CheckedIndices while it is being
                    ' enumerated.
                    For Each itemIndex As Integer In .CheckedIndices
                        'Check if the item is selected and if it is the latest selected item
                        'This check is no longer necessary because the object selected indx no longer changes
                        If itemIndex = .SelectedIndex Then
                            GoTo SkipThisItem
                        End If
                        pipeTag = List1.Items(itemIndex).value
                        Select Case cmb_SolutionsComponentsFilter.SelectedIndex
                            Case 0
                                OtherUnit = ComponentData.PipeOutputParams(pipeTag).UnitType
                                If OtherUnit <> BaseUnit Then
                                    'uncheck and set the changed flag
                                    SelectedIndices.Add(itemIndex)
                                    Changed = True
                                End If
                            Case 1
                                OtherUnit = ComponentData.JctOutputParams(pipeTag).UnitType
                                If OtherUnit <> BaseUnit Then
                                    'uncheck and set the changed flag
                                    SelectedIndices.Add(itemIndex)
                                    Changed = True
                                End If
                        End Select
SkipThisItem:
                    Next
                    'do checks at the end of the loop because it messes up the loop indices
                    For Each index As Integer In SelectedIndices
                        .SetItemChecked(index, False)
                    Next
                End With
            Case Else
                'Only allow quantities with the same graph unit to be graphed togther
                With List1
                    'Get the base unit
                    pipeTag = List1.Items(.SelectedIndex).Value
                    ' Here the unit comes from the selected item, which the loop
                    ' skips.
                    BaseUnit = ComponentData.PipeOutputParams(Graphics.PipeProfileParameters(pipeTag).InletPipeOutputType).UnitType

                    'Remove those other selected parameters if they have different unit
                    For i = 0 To .Items.Count - 1
                        'Check if the item is selected and if it is the latest selected item
                        If i = .SelectedIndex Then
                            GoTo SkipThisItemProfileProperty
                        End If
                        If .GetItemChecked(i) = False Then
                            GoTo SkipThisItemProfileProperty
                        End If
                        pipeTag = List1.Items(i).Value
                        OtherUnit = ComponentData.PipeOutputParams(Graphics.PipeProfileParameters(pipeTag).InletPipeOutputType).UnitType
                        If OtherUnit <> BaseUnit Then
                            'Deselect and set the changed flag
                            .SetItemChecked(i, False)
                            Changed = True
                        End If
SkipThisItemProfileProperty:
                    Next
                End With
        End Select

    End Sub
    Friend Sub FindFlowPath(ByRef SelectedPipeTags As List(Of Integer), ByRef PipePathTagsOrdered As List(Of Integer), ByRef JctPathTagsOrdered As List(Of Integer), ByRef ReturnMessage As String, Optional ByRef AllTransientDataRequired As Boolean = False, Optional ByRef PipeFlowDirections As List(Of Integer) = Nothing, Optional ByVal IsXTS As Boolean = False)
        Dim PipeIndex As Integer     'This is index into the pipe arrays
        Dim PipeIndex2 As Integer    'This is index into the pipe arrays
        Dim CountIdx As Integer
        Dim JctLabel1 As Integer     'This identifies the upstream junction
        Dim JctLabel2 As Integer     'This identifies the downstream junction
        Dim MinPipeVel1 As Single
        Dim MinPipeVel2 As Single
        Dim JctIndex As Integer
        ' This holds one value per pipe array index from 0 to MaxPipeIndex, not one per tag.
        Dim PipeOutput(GlobalDeclarations.MaxPipeIndex) As Double
        Dim JctList As New List(Of Integer)
        Dim PipeList As New List(Of Integer)
        Dim ConnectedPipes As New List(Of Integer)
        PipePathTagsOrdered = New List(Of Integer)
        ' The path lists are 1-based and entry 0 is never filled. For 3 selected pipes this gives
        ' 4 pipe slots (1..3 used) and 5 junction slots (1..4 used), because n pipes in a chain
        ' touch n+1 junctions. A 0 left in a used slot means that position was never resolved, so
        ' pipe and junction tags are treated as nonzero.
        For index As Integer = 0 To SelectedPipeTags.Count
            PipePathTagsOrdered.Add(0)
        Next
        JctPathTagsOrdered = New List(Of Integer)
        For index As Integer = 0 To SelectedPipeTags.Count + 1
            JctPathTagsOrdered.Add(0)
        Next

        PipeFlowDirections = New List(Of Integer)
        For index As Integer = 0 To SelectedPipeTags.Count
            PipeFlowDirections.Add(0)
        Next

        ' ReturnMessage is empty at exit only on success. On every failure it holds the reason,
        ' and the output lists may be partly filled, so callers must check it before using them.
        ReturnMessage = ""
        ' This check runs before the empty-selection and continuity checks. A selection that fails
        ' it gets only this message.
        If AllTransientDataRequired = True Then
            For PipeIndex = 0 To SelectedPipeTags.Count - 1
                CountIdx = PipeIndexFromTag(SelectedPipeTags.Item(PipeIndex))
                If PipeObj(CountIdx).TransientOutputType <> OutputTypes.PlotAllStations Then
                    ReturnMessage = "The selected pipes do not have all stations saved. Flow path cannot be used."
                    Exit Sub
                End If
            Next
        End If
        ' For an empty selection the output lists are still allocated, with 1, 2 and 1 entries.
        If SelectedPipeTags.Count = 0 Then
            ReturnMessage = "No pipes in path."
            Exit Sub
        End If

        'non verification portion
        'find parameter at which to set flow direction

        'Find the pipes at the end of the graph path (the two cases below as well as the case where no ends can be found)
        'Beginning of graph path, loop through selected pipes to see if one of their ends is at the end of the path
        For Each PipeTag As Integer In SelectedPipeTags
            PipeIndex = PipeIndexFromTag(PipeTag)
            JctLabel1 = PipeObj(PipeIndex).UpstreamJctLabel
            ' Each end of each pipe is classified by how many other selected pipes share its
            ' junction label. 0 means a path end, 1 means an interior joint, and more than 1 is a
            ' branch that is reported at once. A lone pipe has 0 at both ends, so PipeList holds
            ' it twice and JctList holds its upstream junction and then its downstream junction.
            ConnectedPipes.Clear()
            For Each PipeTag2 As Integer In SelectedPipeTags
                If PipeTag <> PipeTag2 Then
                    PipeIndex2 = PipeIndexFromTag(PipeTag2)
                    'if the upstream junction of pipeTag is on a selected pipe, add that
                    'junction to the list of junctions connecting the pipes
                    If JctLabel1 = PipeObj(PipeIndex2).UpstreamJctLabel Then
                        ConnectedPipes.Add(PipeTag2)
                    End If
                    If JctLabel1 = PipeObj(PipeIndex2).DownstreamJctLabel Then
                        ConnectedPipes.Add(PipeTag2)
                    End If
                End If
            Next
            'if the number of pipes connected at the junction is GE 2, that junction
            'is shared by too many pipes to be on the end of the graph path
            If ConnectedPipes.Count > 1 Then
                ReturnMessage = "The selected pipes do not form a continuous path. Pipes "
                ReturnMessage = ReturnMessage & ToSTR(PipeTag)
                For Each item As Integer In ConnectedPipes
                    ReturnMessage = ReturnMessage & ", " & ToSTR(item)
                Next
                ReturnMessage = ReturnMessage & " all have " & ToSTR(JctLabel1) & " as a connecting junction."
                ReturnMessage = ReturnMessage & " To be continuous, at most 2 pipes should be connected to a junction."
                Exit Sub
            End If
            'If zero pipes attach to this junction, it is an end point
            'and the pipe/junction pair identify a start of a flow path
            If ConnectedPipes.Count = 0 Then
                JctLabel1 = PipeObj(PipeIndex).UpstreamJctLabel
                JctList.Add(JctLabel1)
                PipeList.Add(PipeTag)
            End If

            JctLabel2 = PipeObj(PipeIndex).DownstreamJctLabel
            ConnectedPipes.Clear()
            For Each PipeTag2 As Integer In SelectedPipeTags
                If PipeTag <> PipeTag2 Then
                    PipeIndex2 = PipeIndexFromTag(PipeTag2)
                    'if the downstream junction of pipeTag is on a selected pipe, add that
                    'junction to the list of junctions connecting the pipes
                    If JctLabel2 = PipeObj(PipeIndex2).UpstreamJctLabel Then
                        ConnectedPipes.Add(PipeTag2)
                    End If
                    If JctLabel2 = PipeObj(PipeIndex2).DownstreamJctLabel Then
                        ConnectedPipes.Add(PipeTag2)
                    End If
                End If
            Next
            'if the number of pipes connected at the junction is GE 2, that junction
            'is shared by too many pipes to be on the end of the graph path
            If ConnectedPipes.Count > 1 Then
                ReturnMessage = "The selected pipes do not form a continuous path. Pipes "
                ReturnMessage = ReturnMessage & ToSTR(PipeTag)
                For Each item As Integer In ConnectedPipes
                    ReturnMessage = ReturnMessage & ", " & ToSTR(item)
                Next
                ReturnMessage = ReturnMessage & " all have " & ToSTR(JctLabel2) & " as a connecting junction."
                ReturnMessage = ReturnMessage & " To be continuous, at most 2 pipes should be connected to a junction."
                Exit Sub
            End If
            'If zero pipes attach to this junction, it is an end point
            'and the pipe/junction pair identify a start of a flow path
            If ConnectedPipes.Count = 0 Then
                JctLabel1 = PipeObj(PipeIndex).DownstreamJctLabel
                JctList.Add(JctLabel1)
                PipeList.Add(PipeTag)
            End If
        Next

        ' More than two free ends means the selection splits into separate pieces. A lone pipe
        ' appears once for each end, so duplicates are removed before the pipes are listed.
        If PipeList.Count > 2 Then
            'verify the case where more than 2 pipes are at the end of the graph path
            PipeList = GetIntegerListDupesRemoved(PipeList)

            ReturnMessage = "The selected pipes do not form a continuous path. Pipes "
            For Each PipeTag As Integer In PipeList
                ReturnMessage = ReturnMessage & ToSTR(PipeTag)
                If PipeTag <> PipeList(PipeList.Count - 1) Then
                    ReturnMessage = ReturnMessage & ", "
                End If
            Next
            ReturnMessage = ReturnMessage & " all are connected to junctions that end a path."
            ReturnMessage = ReturnMessage & " To be continuous, only 2 pipes should be connected"
            ReturnMessage = ReturnMessage & " junctions that end paths."
        ElseIf PipeList.Count = 1 Then
            'verify the case where only 1 pipe is at the end of the graph path
            ReturnMessage = "The selected pipes do not form a continuous path. Only pipe "
            ReturnMessage = ReturnMessage & ToSTR(PipeList(0)) & " connected to " & ToSTR(JctList(0))
            ReturnMessage = ReturnMessage & " is an end point to the path."
            ReturnMessage = ReturnMessage & " To be continuous, 2 pipes should be connected"
            ReturnMessage = ReturnMessage & " to end point junctions."
        Else
            ' With no free ends, every junction is shared by exactly two selected pipes, so the
            ' selection is a closed loop. When the count is 2 (an open chain or a single pipe),
            ' this block is skipped and the two recorded ends are used as they are.
            If PipeList.Count = 0 Then

                'a pipe always has an end that is not connected to other pipes in the selected set
                '1)	Find an end of a pipe that is not connected to another pipe within the selection set,
                '    this will be the starting pipe and the junction

                For Each PipeTag As Integer In SelectedPipeTags
                    PipeIndex = PipeIndexFromTag(PipeTag)
                    With PipeObj(PipeIndex)
                        ' The start junction comes from the first pipe in selection order that has
                        ' an end of type 2 (end 1 before end 2), and otherwise an end of type 4.
                        ' An earlier pipe's type 4 end therefore wins over a later pipe's type 2
                        ' end.
                        If JctObj(.JctIndexAtPipeEnd(1)).JctType = 2 Then
                            'choose the first end at a t junction
                            JctList.Add(JctObj(.JctIndexAtPipeEnd(1)).Number)

                        ElseIf JctObj(.JctIndexAtPipeEnd(2)).JctType = 2 Then
                            'if the alternate end of the pipe is at a t junction, choose that end
                            JctList.Add(JctObj(.JctIndexAtPipeEnd(2)).Number)

                        ElseIf JctObj(.JctIndexAtPipeEnd(1)).JctType = 4 Then
                            'if a pipe end is at an end of the system but the pipe is not at that end
                            'choose this end of the pipe
                            JctList.Add(JctObj(.JctIndexAtPipeEnd(1)).Number)
                        ElseIf JctObj(.JctIndexAtPipeEnd(2)).JctType = 4 Then
                            'if a pipe end is at an end of the system choose this end of the pipe
                            JctList.Add(JctObj(.JctIndexAtPipeEnd(2)).Number)
                        End If
                    End With

                    If JctList.Count > 0 Then
                        Exit For
                    End If
                Next
                ' If no pipe has an end of either type, the loop starts at end 1 of the first
                ' selected pipe.
                If JctList.Count = 0 Then
                    PipeIndex = PipeIndexFromTag(SelectedPipeTags(0))
                    JctList.Add(JctObj(PipeObj(PipeIndex).JctIndexAtPipeEnd(1)).Number)
                End If

                ' In a loop the path starts and ends at the same junction, so JctList holds it
                ' twice. PipeList is reset to two zero placeholders for the two selected pipes
                ' that meet there.
                JctList.Add(JctList(0))
                ' JctList holds junction numbers, while JctIndexAtPipeEnd holds array indices, so
                ' the number is converted before comparing.
                JctIndex = JctIndexFromTag(JctList(0))
                PipeList.Clear()
                PipeList.Add(0)
                PipeList.Add(0)

                'Find the pipes at the other end of the graph path (the case below as well as the case where no ends can be found)
                'Ending of graph path, have to loop through pipes to find one of their ends connected to the returned junction
                For Each PipeTag As Integer In SelectedPipeTags
                    PipeIndex = PipeIndexFromTag(PipeTag)
                    With PipeObj(PipeIndex)
                        ' Which slot a pipe fills depends on which of its ends touches the start
                        ' junction and on the sign of OutputFlowPipe. A later pipe that qualifies
                        ' for the same slot overwrites it.
                        If .JctIndexAtPipeEnd(1) = JctIndex Then
                            'The first end of the pipe is at the selected junction
                            If .OutputFlowPipe >= 0 Then
                                'The graphed parameter is through the pipe
                                PipeList.Item(0) = .Number
                            Else
                                'The graphed parameter is into the pipe
                                PipeList.Item(1) = .Number
                            End If
                        End If
                        If .JctIndexAtPipeEnd(2) = JctIndex Then
                            'The second end of the pipe is at the selected junction
                            If .OutputFlowPipe >= 0 Then
                                'The graphed parameter is through the pipe
                                PipeList.Item(1) = .Number
                            Else
                                'The graphed parameter is into the pipe
                                PipeList.Item(0) = .Number
                            End If
                        End If
                    End With
                    ' The search stops as soon as both slots hold a tag, which relies on tags
                    ' being positive.
                    If PipeList.Item(0) > 0 And PipeList.Item(1) > 0 Then
                        Exit For
                    End If
                Next

                ' A slot still at 0 means no second selected pipe meets the start junction.
                If (PipeList.Item(0) = 0 Or PipeList.Item(1) = 0) Then
                    WriteLog()
                    ReturnMessage = "There was an error finding the flow path"
                    Exit Sub
                End If
            End If
            'end find parameter at which to set flow direction
            If IsXTS = True Then
                'load transient vals from the x file so that values match gds.
                'from disk into memory.
                TransOutFile.OpenFile(False, ScenarioMgr.CurrentNumber, False, False)
                ' The transient output file of the current scenario is opened only around this
                ' single read.
                GetPipeOutputVars(PipeOutput, TransientOutputType.LastSOAValue, ParameterData.PreferredUnits(UnitConversionType.Flow), 0, True, True, 0, False)
                TransOutFile.CloseFile(False)
            Else
                ' This path does not open the transient output file. Only the sign of each end
                ' pipe's value is used below, and whether it is zero. The preferred flow unit
                ' changes only the magnitude.
                GetPipeOutputVars(PipeOutput, TransientOutputType.LastSOAValue, ParameterData.PreferredUnits(UnitConversionType.Flow), 0, True, True, -1, False)
            End If
            ' PipeOutput is indexed by pipe array index, so both end tags are converted first. The
            ' checks that follow reject the path when both end pipes carry flow into the path, or
            ' both carry it out of the path. In either case no single direction fits the whole
            ' chain.
            MinPipeVel1 = PipeOutput(PipeIndexFromTag(PipeList.Item(0)))
            MinPipeVel2 = PipeOutput(PipeIndexFromTag(PipeList.Item(1)))
            PipeIndex = PipeIndexFromTag(PipeList.Item(0))
            PipeIndex2 = PipeIndexFromTag(PipeList.Item(1))

            'verify the direction of flow through the pipes is in the correct direction
            'verify the numbers of pipes connecting at each junction on the paths
            If (PipeObj(PipeIndex).UpstreamJctLabel = JctList.Item(0) And MinPipeVel1 > 0 And PipeObj(PipeIndex2).UpstreamJctLabel = JctList.Item(1) And MinPipeVel2 > 0) Or (PipeObj(PipeIndex).DownstreamJctLabel = JctList.Item(0) And MinPipeVel1 < 0 And PipeObj(PipeIndex2).DownstreamJctLabel = JctList.Item(1) And MinPipeVel2 < 0) Then
                'flow is coming into the first junctions and flowing outward into the junctions 2
                'this is not resolvable, so cannot create graph
                ReturnMessage = "The selected pipes form a continuous path, but"
                ReturnMessage = ReturnMessage & " the flow apparently is inward at both ends (Pipes "
                ReturnMessage = ReturnMessage & ToSTR(PipeList.Item(0)) & " and " & ToSTR(PipeList.Item(1))
                ReturnMessage = ReturnMessage & ")."
                ReturnMessage = ReturnMessage & " The proper flow direction cannot be resolved so the"
                ReturnMessage = ReturnMessage & " graph cannot be created."

            ElseIf (PipeObj(PipeIndex).DownstreamJctLabel = JctList.Item(0) And MinPipeVel1 > 0 And PipeObj(PipeIndex2).DownstreamJctLabel = JctList.Item(1) And MinPipeVel2 > 0) Or (PipeObj(PipeIndex).UpstreamJctLabel = JctList.Item(0) And MinPipeVel1 < 0 And PipeObj(PipeIndex2).UpstreamJctLabel = JctList.Item(1) And MinPipeVel2 < 0) Then
                'flow is coming into the first junctions and flowing outward into the junctions 2
                'this is not resolvable, so cannot create graph
                ReturnMessage = "The selected pipes form a continuous path, but"
                ReturnMessage = ReturnMessage & " the flow apparently is outward at both ends (Pipes "
                ReturnMessage = ReturnMessage & ToSTR(PipeList.Item(0)) & " and " & ToSTR(PipeList.Item(1))
                ReturnMessage = ReturnMessage & ")."
                ReturnMessage = ReturnMessage & " The proper flow direction cannot be resolved so the"
                ReturnMessage = ReturnMessage & " graph cannot be created."
            ElseIf (PipeObj(PipeIndex).UpstreamJctLabel = JctList.Item(0) And MinPipeVel1 < 0 And PipeObj(PipeIndex2).DownstreamJctLabel = JctList.Item(1) And MinPipeVel2 > 0) Or (PipeObj(PipeIndex).DownstreamJctLabel = JctList.Item(0) And MinPipeVel1 > 0 And PipeObj(PipeIndex2).UpstreamJctLabel = JctList.Item(1) And MinPipeVel2 < 0) Then
                'flow is coming into the first junctions and flowing outward into the junctions 2
                'this is not resolvable, so cannot create graph
                ReturnMessage = "The selected pipes form a continuous path, but"
                ReturnMessage = ReturnMessage & " the flow apparently is outward at both ends (Pipes "
                ReturnMessage = ReturnMessage & ToSTR(PipeList.Item(0)) & " and " & ToSTR(PipeList.Item(1))
                ReturnMessage = ReturnMessage & ")."
                ReturnMessage = ReturnMessage & " The proper flow direction cannot be resolved so the"
                ReturnMessage = ReturnMessage & " graph cannot be created."
            ElseIf (PipeObj(PipeIndex).DownstreamJctLabel = JctList.Item(0) And MinPipeVel1 < 0 And PipeObj(PipeIndex2).UpstreamJctLabel = JctList.Item(1) And MinPipeVel2 > 0) Or (PipeObj(PipeIndex).UpstreamJctLabel = JctList.Item(0) And MinPipeVel1 > 0 And PipeObj(PipeIndex2).DownstreamJctLabel = JctList.Item(1) And MinPipeVel2 < 0) Then
                'flow is coming into the first junctions and flowing outward into the junctions 2
                'this is not resolvable, so cannot create graph
                ReturnMessage = "The selected pipes form a continuous path, but"
                ReturnMessage = ReturnMessage & " the flow apparently is inward at both ends (Pipes "
                ReturnMessage = ReturnMessage & ToSTR(PipeList.Item(0)) & " and " & ToSTR(PipeList.Item(1))
                ReturnMessage = ReturnMessage & ")."
                ReturnMessage = ReturnMessage & " The proper flow direction cannot be resolved so the"
                ReturnMessage = ReturnMessage & " graph cannot be created."

            Else 'valid graph
                ' These empty branches keep the flows as read when at least one end pipe gives a
                ' usable direction. Otherwise both flows are forced to 0, which sends the path
                ' into the zero-flow branch with a fixed orientation.
                If PipeObj(PipeIndex).UpstreamJctLabel = JctList.Item(0) And MinPipeVel1 >= 0 Then


                ElseIf PipeObj(PipeIndex).DownstreamJctLabel = JctList.Item(0) And MinPipeVel1 < 0 Then


                ElseIf PipeObj(PipeIndex2).UpstreamJctLabel = JctList.Item(1) And MinPipeVel2 >= 0 Then


                ElseIf PipeObj(PipeIndex2).DownstreamJctLabel = JctList.Item(1) And MinPipeVel2 < 0 Then


                Else 'the final check on this if else: all other combinations were not hit here, so try to fix by using zero as the flow
                    MinPipeVel1 = 0
                    MinPipeVel2 = 0
                End If
                'should be fixed now if a zero is present

                If MinPipeVel1 = 0 And MinPipeVel2 = 0 Then

                    'the velocity index into the 0 entry in the minimum velocity array indicates the direction of flow along each pipe in the graph path
                    'for zero velocity case just follow flows pipe flow directions are followed, but for the one zero velocity pipe use the
                    'next pipe (the 2nd pipe) direction to determine the direction of zero flow pipe
                    'for the two zero velocity case it is predetermined which end starts with the assumption the pipes flow outward from this end most
                    'reasonably the path will start at the upstream junction and this is just as good as the downstream junction because it is never
                    '   determable anyway for zero flow

                    If PipeObj(PipeIndex).UpstreamJctLabel = JctList.Item(0) Then

                        'direction is out of PipeIndex (the first pipe) out of it's upstream end
                        PipePathTagsOrdered.Item(1) = PipeList.Item(0)
                        ' With no flow to go by, the path starts at whichever end pipe has its
                        ' upstream end on its end junction. That pipe is walked in its own sense
                        ' (1).
                        JctPathTagsOrdered.Item(1) = JctList.Item(0)

                        PipePathTagsOrdered.Item(SelectedPipeTags.Count) = PipeList.Item(1)
                        JctPathTagsOrdered.Item(SelectedPipeTags.Count + 1) = JctList.Item(1)
                        PipeFlowDirections.Item(1) = (1)

                        'opposite direction is out of PipeIndex2 (the last pipe) out of it's downstream end
                        JctLabel2 = PipeObj(PipeIndex).DownstreamJctLabel
                    ElseIf PipeObj(PipeIndex2).UpstreamJctLabel = JctList.Item(1) Then

                        'direction is into PipeIndex (the first pipe) from it's upstream end
                        PipePathTagsOrdered.Item(1) = PipeList.Item(1)
                        JctPathTagsOrdered.Item(1) = JctList.Item(1)

                        PipePathTagsOrdered.Item(SelectedPipeTags.Count) = PipeList.Item(0)
                        JctPathTagsOrdered.Item(SelectedPipeTags.Count + 1) = JctList.Item(0)

                        PipeFlowDirections.Item(1) = (1)

                        JctLabel2 = PipeObj(PipeIndex2).DownstreamJctLabel
                    Else 'not sure which pipe has where outflows and inflows here so just give a guess that won't be broken, one of them is a guess
                        ' Neither end pipe has its upstream end on its end junction. Pipe 1 is
                        ' taken as the start, entered at its downstream end, so its direction is -1.
                        PipePathTagsOrdered.Item(1) = PipeList.Item(0)
                        PipePathTagsOrdered.Item(SelectedPipeTags.Count) = PipeList.Item(1)

                        JctPathTagsOrdered.Item(1) = JctList.Item(0)
                        JctPathTagsOrdered.Item(SelectedPipeTags.Count + 1) = JctList.Item(1)

                        PipeFlowDirections.Item(1) = (-1)

                        'opposite direction is opposite of PipeIndex2 (the last pipe)
                        JctLabel2 = PipeObj(PipeIndex).UpstreamJctLabel
                    End If

                    ' normal cases where one of the flows is zero based on the zero flow pipe's valid flow direction
                ElseIf PipeObj(PipeIndex).UpstreamJctLabel = JctList.Item(0) And MinPipeVel1 > 0 Then

                    ' Pipe 1 has its upstream end on the start junction and positive flow, so flow
                    ' enters the path there. The path follows the flow from pipe 1 along the
                    ' pipe's own sense (1).
                    PipePathTagsOrdered.Item(1) = PipeList.Item(0)
                    JctPathTagsOrdered.Item(1) = JctList.Item(0)

                    PipePathTagsOrdered.Item(SelectedPipeTags.Count) = PipeList.Item(1)
                    JctPathTagsOrdered.Item(SelectedPipeTags.Count + 1) = JctList.Item(1)

                    PipeFlowDirections.Item(1) = (1)

                    JctLabel2 = PipeObj(PipeIndex).DownstreamJctLabel

                ElseIf PipeObj(PipeIndex).DownstreamJctLabel = JctList.Item(0) And MinPipeVel1 < 0 Then

                    PipePathTagsOrdered.Item(1) = PipeList.Item(0)
                    JctPathTagsOrdered.Item(1) = JctList.Item(0)

                    PipePathTagsOrdered.Item(SelectedPipeTags.Count) = PipeList.Item(1)
                    JctPathTagsOrdered.Item(SelectedPipeTags.Count + 1) = JctList.Item(1)

                    ' Pipe 1 is entered at its downstream end, so the path runs against the pipe's
                    ' upstream-to-downstream sense. The walk continues from its upstream end.
                    PipeFlowDirections.Item(1) = (-1)

                    JctLabel2 = PipeObj(PipeIndex).UpstreamJctLabel

                ElseIf PipeObj(PipeIndex2).UpstreamJctLabel = JctList.Item(1) And MinPipeVel2 > 0 Then

                    ' In this case the flow enters at pipe 2's junction. The two end pipes swap
                    ' roles, so pipe 2 fills slot 1 and pipe 1 fills the last slot.
                    PipePathTagsOrdered.Item(1) = PipeList.Item(1)
                    JctPathTagsOrdered.Item(1) = JctList.Item(1)

                    PipePathTagsOrdered.Item(SelectedPipeTags.Count) = PipeList.Item(0)
                    JctPathTagsOrdered.Item(SelectedPipeTags.Count + 1) = JctList.Item(0)

                    PipeFlowDirections.Item(1) = (1)

                    JctLabel2 = PipeObj(PipeIndex2).DownstreamJctLabel

                ElseIf PipeObj(PipeIndex2).DownstreamJctLabel = JctList.Item(1) And MinPipeVel2 < 0 Then
                    PipePathTagsOrdered.Item(1) = PipeList.Item(1)
                    JctPathTagsOrdered.Item(1) = JctList.Item(1)

                    PipePathTagsOrdered.Item(SelectedPipeTags.Count) = PipeList.Item(0)
                    JctPathTagsOrdered.Item(SelectedPipeTags.Count + 1) = JctList.Item(0)

                    PipeFlowDirections.Item(1) = (-1)

                    JctLabel2 = PipeObj(PipeIndex2).UpstreamJctLabel
                ElseIf (MinPipeVel1 = 0 And ((PipeObj(PipeIndex2).DownstreamJctLabel = JctList.Item(1) And MinPipeVel2 > 0) Or (PipeObj(PipeIndex2).UpstreamJctLabel = JctList.Item(1) And MinPipeVel2 < 0))) Then

                    ' Pipe 1 has zero flow, and pipe 2 carries flow out of the path at its end.
                    ' The path starts at the zero-flow end and continues from pipe 1's downstream
                    ' junction.
                    PipePathTagsOrdered.Item(1) = PipeList.Item(0)
                    JctPathTagsOrdered.Item(1) = JctList.Item(0)

                    PipePathTagsOrdered.Item(SelectedPipeTags.Count) = PipeList.Item(1)
                    JctPathTagsOrdered.Item(SelectedPipeTags.Count + 1) = JctList.Item(1)

                    PipeFlowDirections.Item(1) = (1)

                    JctLabel2 = PipeObj(PipeIndex).DownstreamJctLabel
                ElseIf (MinPipeVel2 = 0 And ((PipeObj(PipeIndex).DownstreamJctLabel = JctList.Item(0) And MinPipeVel1 > 0) Or (PipeObj(PipeIndex).UpstreamJctLabel = JctList.Item(0) And MinPipeVel1 < 0))) Then

                    ' This mirrors the case above: pipe 2 has zero flow, and pipe 1 carries flow
                    ' out at the start junction, so the path starts from pipe 2's end.
                    PipePathTagsOrdered.Item(1) = PipeList.Item(1)
                    JctPathTagsOrdered.Item(1) = JctList.Item(1)

                    PipePathTagsOrdered.Item(SelectedPipeTags.Count) = PipeList.Item(0)
                    JctPathTagsOrdered.Item(SelectedPipeTags.Count + 1) = JctList.Item(0)

                    PipeFlowDirections.Item(1) = (1)

                    JctLabel2 = PipeObj(PipeIndex2).DownstreamJctLabel
                Else
                    ' catch the case where graphing is based on the returned second pipe in the flow path finding
                    ReturnMessage = "Could not form a well defined continuous path for selected pipes."
                    ReturnMessage = ReturnMessage & " Graph cannot be created."
                    Exit Sub
                End If

                'now that the first two pipes in flow directed list are set up using the list order of the returned flow
                'from this point on the list order is no longer important so the order of checking PipeTags no longer
                'matters.  On this pass just toss out the first two tags taken over the list for the correctly flow
                'connected pipes that are in the list and assigned a flow path orientation by the first two checking parts

                'The Flow paths are constructed here from one end to the other ending with the end point pipe indicated by the junction found
                'by look at the flow or what would be the flow if no graphed value is zero in which case the location of pipe set so the output parameter is peak
                For PipeIndex = 2 To SelectedPipeTags.Count

                    'look for whatever pipe comes next to the downstream junction of the previous pipe
                    'also store the flow path direction for pipes where the flow is set directly as the direction from the last downstream junction identified by the pipe
                    For CountIdx = 0 To SelectedPipeTags.Count - 1
                        ' This walks the chain starting from JctLabel2, the far junction of the
                        ' slot 1 pipe. Each step takes the first selected pipe that touches
                        ' JctLabel2 and is not the pipe in the previous slot. Entering it at its
                        ' upstream end gives direction 1, and entering at its downstream end gives
                        ' -1. JctLabel2 then moves to that pipe's other end. Slot n was prefilled
                        ' with the other end pipe, but this walk overwrites it. If no pipe
                        ' matches, the slot stays 0. PipeIndex now holds a path position, not a
                        ' pipe array index.
                        If PipeObj(PipeIndexFromTag(SelectedPipeTags.Item(CountIdx))).UpstreamJctLabel = JctLabel2 Then
                            'only handle ones not already processed
                            If PipePathTagsOrdered.Item(PipeIndex - 1) <> SelectedPipeTags.Item(CountIdx) Then
                                PipePathTagsOrdered.Item(PipeIndex) = SelectedPipeTags.Item(CountIdx)
                                JctPathTagsOrdered.Item(PipeIndex) = PipeObj(PipeIndexFromTag(SelectedPipeTags.Item(CountIdx))).UpstreamJctLabel
                                PipeFlowDirections(PipeIndex) = 1
                                JctLabel2 = PipeObj(PipeIndexFromTag(SelectedPipeTags.Item(CountIdx))).DownstreamJctLabel
                                Exit For ' handled this link
                            End If
                        ElseIf PipeObj(PipeIndexFromTag(SelectedPipeTags.Item(CountIdx))).DownstreamJctLabel = JctLabel2 Then

                            ' only handle ones not already processed
                            If PipePathTagsOrdered.Item(PipeIndex - 1) <> SelectedPipeTags.Item(CountIdx) Then
                                PipePathTagsOrdered.Item(PipeIndex) = SelectedPipeTags.Item(CountIdx)
                                JctPathTagsOrdered.Item(PipeIndex) = PipeObj(PipeIndexFromTag(SelectedPipeTags.Item(CountIdx))).DownstreamJctLabel
                                PipeFlowDirections(PipeIndex) = -1
                                JctLabel2 = PipeObj(PipeIndexFromTag(SelectedPipeTags.Item(CountIdx))).UpstreamJctLabel
                                Exit For ' handled this link
                            End If
                        End If
                    Next CountIdx
                Next PipeIndex

                'Check for an error in the flow path determination
                'This should be done here as opposed to earlier
                'because the following could occur:
                '   1. Start of path is determined correctly
                '   2. When looking for a connecting pipe to one of the start of path pipes, a connecting pipe is found because:
                '        the first array entry is additional because of an assignment
                '        none of the connecting pipes in the PipeList are not an end point
                '        i.e. PipeList = (1, 1)   PipePathTags = (1, 2, 3)   while the problem set is PipeList = (1 2) PipePathTags = (2 3 0)
                '   3. The one called 2 is used to find the next connected pipe in the graph and 3 is then found
                '        The end location at which pipe 3 if found will be reached and the next connected pipe will not be found
                '        so the path will not be a full path
                '   4. The flow path will thus have an error
                'Here when setting a new flow, just make sure that the value hasn't already been set
                For PipeIndex = 1 To SelectedPipeTags.Count
                    ' After the walk, every pipe slot 1..n and every junction slot 1..n+1 must be
                    ' nonzero.
                    If PipePathTagsOrdered(PipeIndex) = 0 Then
                        ReturnMessage = "The selected pipes and junctions do not form a single continuous path."
                        Exit Sub
                    End If
                Next PipeIndex
                For PipeIndex = 1 To SelectedPipeTags.Count + 1
                    If JctPathTagsOrdered(PipeIndex) = 0 Then
                        ReturnMessage = "The selected pipes and junctions do not form a single continuous path."
                        Exit Sub
                    End If
                Next PipeIndex
                'Check that each pipe is only listed in path once
                For PipeIndex = 1 To SelectedPipeTags.Count
                    ' Each pipe must occupy exactly one slot. This pairwise check costs n*n
                    ' comparisons.
                    For PipeIndex2 = 1 To SelectedPipeTags.Count
                        If Not (PipeIndex2 = PipeIndex) Then
                            If PipePathTagsOrdered(PipeIndex) = PipePathTagsOrdered(PipeIndex2) Then
                                ReturnMessage = "The selected pipes and junctions do not form a single continuous path."
                                Exit Sub
                            End If
                        End If
                    Next PipeIndex2
                Next PipeIndex

            End If ' there are some pipes in the list
        End If
        'end non verification portion

    End Sub
#End Region
End Class
