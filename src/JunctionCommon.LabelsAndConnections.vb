Imports Northwoods.Go
Imports Reporting

Partial Class JunctionCommon

    Public Sub UpdateJctLabel(Optional ByRef UpdateLocation As Boolean = True)

        'Update the WS label on the JctObj represented by this class
        'Call this method whenever the tag, alias, usersort#, display text settings for a layer, customdisplaylayerobj, or the global index/alias display option is changed.
        'If you call this method and only want the label string to be updated, then set UpdateLocation to False

        Dim Indexes As String = ""
        Dim JctLabel As String
        Dim ExistingLabel As Boolean
        Dim ThisLayer As Workspace_Layers_DS.LayerRow
        Dim LayerID As Integer
        
        'Do not update the index display if the process is the exe.
        If EXE_Mode = False Then If FORMMenus.TB_DEVELOPER_PRINTINDEXES.Checked = True Then Indexes = " " & "(" & JctIndex.ToString & ")"

        ' Tracks the parameter combinations already placed on the label, across all layers.
        Dim AppliedParams As New List(Of ParameterCombination)

        ExistingLabel = False
        Dim JctLabelStr As String = ""

        ' Layers are read in ascending layersort and label lines are appended in that order; with
        ' the duplicate check below, the first layer that shows a parameter decides its text.
        For Each ThisLayer In WorkspaceLayersDS.Layer.Select("", "layersort asc") 'Order of applied layers is important, need to append in sequence
            LayerID = ThisLayer.LayerID
            If ThisLayer.LayerCategory = 0 And ThisLayer.LayerVisible Then
                If DisplayTextSpecByLayer.ContainsKey(LayerID) Then
                    'check if there are any Jct settings for this layer
                    If DisplayTextSpecByLayer(LayerID).AppliedJctTags.ContainsKey(Number) Then
                        Dim ObjectSpecific As ObjectDisplayText = DisplayTextSpecByLayer(LayerID).AppliedJctTags(Number)
                        ' Status symbols are shown only if at least one visible layer with
                        ' settings for this junction has ShowJctSymbols on; otherwise they are
                        ' blanked below.
                        If DisplayTextSpecByLayer(LayerID).ShowJctSymbols = True Then ExistingLabel = True
                        For Each TextItem As String In ObjectSpecific.DisplayTexts 'the item in displaytexts is composed of a parameter group " " parameter id " " displaytext
                            ' Each entry holds the parameter key (group, ID and a third field,
                            ' split by ║) before the ┴ separator and the text to show after it.
                            Dim CombinationComponents As String() = TextItem.Split(CChar("┴"))(0).Split(CChar("║"))
                            Dim ValueComponent As String = TextItem.Split(CChar("┴"))(1)
                            Dim AddedCombination As New ParameterCombination(CType(CombinationComponents(0), ComponentData.OutputParamGroupEnum), CInt(CombinationComponents(1)), CombinationComponents(2))
                            ' Duplicates are judged by ParameterCombination's equality; a
                            ' combination already placed by an earlier layer is skipped.
                            If AppliedParams.Contains(AddedCombination) Then
                                'have display text, don't add
                            Else
                                AppliedParams.Add(AddedCombination)
                                ' The special junction parameter with ID 2 goes on the top line
                                ' instead of being appended.
                                If AddedCombination.Group = ComponentData.OutputParamGroupEnum.paramGroupJctSpecial AndAlso AddedCombination.ID = 2 Then
                                    JctLabelStr = ValueComponent & ControlChars.NewLine & JctLabelStr
                                Else
                                    JctLabelStr &= ValueComponent & ControlChars.NewLine
                                End If
                            End If
                        Next
                        ObjectSpecific = Nothing
                    End If
                End If
            End If
        Next
        ' Removes the line break left after the last value, and any leading one.
        JctLabelStr = JctLabelStr.Trim((Chr(13) & Chr(10)).ToCharArray)
		JctLabel = JctLabelStr & Indexes
        LabelText = JctLabel

        If ExistingLabel Then

            GoJunction.AFTLabel.SCLabelColor = ComponentData.WorkspacePref.ClosedJctColor
			
			'"X" selected from Closed Notation list of WS Options/Preferences
			'mvarspecialcondition is set in solution procedures, not here

			If ComponentData.WorkspacePref.UseClosedSymbols = -1 Then
                ' This value must be set first because the transient, goal seek and flow symbols
                ' below are appended to it.
                If mvarSpecialCondition > 0 Then
                    GoJunction.AFTLabel.SCLabelText = ComponentData.WorkspacePref.ClosedJctSymbol.ToString.Trim
                Else
                    GoJunction.AFTLabel.SCLabelText = " "
                End If
            Else
                GoJunction.AFTLabel.SCLabelText = " " 'this is where use closed symbols is turned off when that global is turned off
            End If

			'Put a "T" next to each junction that has transient data, based on preferences
			If (GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Or GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH) And TransientDataExists() Then
                If TransientSpecialCondition = 1 Then '0=none, 1="T" symbol, 2=inf pipe symbol
                    GoJunction.AFTLabel.SCLabelText = GoJunction.AFTLabel.SCLabelText & ComponentData.WorkspacePref.TransientSpecialConditionSymbol.ToString.Trim
                Else
                    GoJunction.AFTLabel.SCLabelText = GoJunction.AFTLabel.SCLabelText & ComponentData.WorkspacePref.TransientExistsSymbol.ToString.Trim
                End If
            End If
			
			'Put a "G" next to each junction that has been selected as a Goal Seek variable
            If ComponentData.WorkspacePref.GSCVariable <> " " And IsGSCVariable And GlobalDeclarations.FORMMDI.gscAccess = GlobalDeclarations.gscAccessEnum.gscAccessUse Then
                GoJunction.AFTLabel.SCLabelText = GoJunction.AFTLabel.SCLabelText & ComponentData.WorkspacePref.GSCVariable.ToString.Trim
            End If

			'Put a "C" next to each junction that has been selected as a Goal Seek Goal
            If ComponentData.WorkspacePref.GSCGoal <> " " And IsGSCGoal And GlobalDeclarations.FORMMDI.gscAccess = GlobalDeclarations.gscAccessEnum.gscAccessUse Then
                GoJunction.AFTLabel.SCLabelText = GoJunction.AFTLabel.SCLabelText & ComponentData.WorkspacePref.GSCGoal.ToString.Trim
            End If

            ' The infinite pipe symbol is used only for the WH transient type, not XTS.
            If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH And TransientSpecialCondition = 2 Then
				GoJunction.AFTLabel.SCLabelText = GoJunction.AFTLabel.SCLabelText & ComponentData.WorkspacePref.InfinitePipeSpecialConditionSymbol.ToString.Trim
			End If

			'append an arrow indicating an inflow or an outflow
            If JctType = 1 Then
                ' mvarInternalType is declared as Object, so BoundaryFlow is resolved at run time;
                ' zero flow adds no arrow.
                If mvarInternalType.BoundaryFlow > 0 Then
                    GoJunction.AFTLabel.SCLabelText &= ComponentData.WorkspacePref.InflowSymbol
                ElseIf mvarInternalType.BoundaryFlow < 0 Then
                    GoJunction.AFTLabel.SCLabelText &= ComponentData.WorkspacePref.OutflowSymbol
                End If
            End If
        Else
            GoJunction.AFTLabel.SCLabelText = " " 'Set closed label symbol to blank.
        End If

        ' LabelX and LabelY are offsets from the icon's top-left corner.
        GoJunction.AFTLabel.Left = LabelX + GoJunction.Image.Left
		GoJunction.AFTLabel.Top = LabelY + GoJunction.Image.Top
		
		If FORMMenus.tb_View_ShowObjectStatus.Pressed And Not Defined Then
            GoJunction.AFTLabel.TextColor = ComponentData.WorkspacePref.UndefinedColor
        Else
            GoJunction.AFTLabel.TextColor = ComponentData.WorkspacePref.JctLabelColor
        End If
        If WSLabelFont Is Nothing Then
            GoJunction.AFTLabel.Font = ComponentData.WorkspacePref.WkspFont
        Else
            GoJunction.AFTLabel.Font = WSLabelFont
        End If
		
		' Realignment is skipped when the label has a stored location or the caller wants text
		' only; a JctLabelLoc outside 0 to 7 leaves the position set above.
		If WSLabelDefaultLocation And UpdateLocation Then
			Select Case ComponentData.WorkspacePref.JctLabelLoc
				Case 0
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.TopCenter)
				Case 1
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.TopRight)
				Case 2
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.Right)
				Case 3
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.BottomRight)
				Case 4
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.BottomCenter)
				Case 5
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.BottomLeft)
				Case 6
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.Left)
				Case 7
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.TopLeft)
			End Select			
		End If
        GoJunction.AFTLabel.InvalidateViews()
    End Sub

    Public Sub UpdateJctImageSize()
        Try
            Dim CurrentImageCenter As PointF
            Dim NewImageHeightAndWidth As Single
            Dim DeltaLeftAndTop As Single
            Dim NewLeftCoord As Single
            Dim NewTopCoord As Single
            CurrentImageCenter = GoJunction.Image.Center
            ' -1 means use the workspace icon size preference. The size is a percentage of 32
            ' units, so 150 gives a 48 by 48 icon.
            If mvarImageSize = -1 Then
                DeltaLeftAndTop = ((ComponentData.WorkspacePref.JunctionIconSize / 100 * 32) - GoJunction.Image.Width) / 2
                NewImageHeightAndWidth = ComponentData.WorkspacePref.JunctionIconSize / 100 * 32
            Else
                DeltaLeftAndTop = ((mvarImageSize / 100 * 32) - GoJunction.Image.Width) / 2
                NewImageHeightAndWidth = mvarImageSize / 100 * 32
            End If
            NewLeftCoord = GoJunction.Left - DeltaLeftAndTop
            NewTopCoord = GoJunction.Top - DeltaLeftAndTop
            GoJunction.Image.Width = NewImageHeightAndWidth
            GoJunction.Image.Height = NewImageHeightAndWidth
            ' Restores the centre saved before resizing so the icon keeps its place on the
            ' diagram.
            GoJunction.Image.Center = CurrentImageCenter
        Catch ex As Exception
            ' Errors are shown to the user and not rethrown, so callers are not told of the
            ' failure.
            Common_Mod.ShowMessage(ex, Nothing, "")
        End Try
    End Sub
	'set certain strings for use on junction labels inside editor and on workspace
	Private Sub SplitJctName()
		Dim Namestring As String
		Dim FirstSpace As Integer
		Dim LastSpace As Integer
		Dim CenterOfName As Integer
		Dim NumberOfCharsInNamestring As Integer
		
		
		Namestring = mvarName.Trim()
		NumberOfCharsInNamestring = Namestring.Length
		
		' Names of up to 10 characters are never split.
		If NumberOfCharsInNamestring < 11 Then
			
			FirstNameLine = Namestring
			SecondNameLine = ""
		Else
			
			FirstNameLine = Namestring
			SecondNameLine = ""
			CenterOfName = NumberOfCharsInNamestring \ 2
			
			'locate the spaces in the string
			FirstSpace = Namestring.IndexOf(" ", CenterOfName)
			LastSpace = Namestring.LastIndexOf(" ", CenterOfName)
			
			If (FirstSpace = -1) AndAlso (LastSpace = -1) Then
				'there are no spaces
				
			Else
				' Chooses the space nearest the centre, a tie going to the space after it. A
				' missing space is -1, which makes its distance larger than any real one, so the
				' other space wins. Example: "Main Supply Line" has 16 characters, centre 8,
				' spaces at 4 and 11; distances 4 and 3 give "Main Supply" and "Line".
				If CenterOfName - LastSpace < Math.Abs(FirstSpace - CenterOfName) Then
					'substring from last space
					FirstNameLine = Namestring.Substring(0, LastSpace)
					SecondNameLine = Namestring.Substring(LastSpace + 1)
				Else
					'substring from first space
					FirstNameLine = Namestring.Substring(0, FirstSpace)
					SecondNameLine = Namestring.Substring(FirstSpace + 1)
				End If
				
			End If
			
		End If
	End Sub

	'Builds the junction label text with inflow and outflow symbols
    Public Function JctLabelText() As String
        Dim Temp As String
        If ComponentData.WorkspacePref.UseFlowSymbols = 0 Then
            Temp = "J" & ToSTR(mvarNumber)
        Else
            If JctType = 1 Then
                'Boundary
                If mvarInternalType.BoundaryFlow = 0 Then
                    Temp = "J" & ToSTR(mvarNumber)
                ElseIf mvarInternalType.BoundaryFlow > 0 Then
                    Temp = "J" & ToSTR(mvarNumber) & " " & ComponentData.WorkspacePref.InflowSymbol
                ElseIf mvarInternalType.BoundaryFlow < 0 Then
                    Temp = "J" & ToSTR(mvarNumber) & " " & ComponentData.WorkspacePref.OutflowSymbol
                End If
            ElseIf JctType = 3 Then
                'Valve/Pump
                If mvarInternalType.Flow = 0 Then
                    Temp = "J" & ToSTR(mvarNumber)
                ElseIf mvarInternalType.Position = 0 Then
                    'closed
                    Temp = "J" & ToSTR(mvarNumber)
                Else
                    'open
                    Temp = "J" & ToSTR(mvarNumber)
                End If
            Else
                'NO flow symbols
                Temp = "J" & ToSTR(mvarNumber)
            End If
        End If
        Return Temp
    End Function

    'Returns the pipe connection index of the junction at which a particular pipe is connected to
	Public Function PipeConnectedAt(ByRef PipeTag As Integer) As Integer
		Dim I As Integer
		
		PipeConnectedAt = 0
		If JctType = 7 Or JctType = 27 Then
			For I = 1 To 3
				' Slots hold signed pipe numbers, the sign telling which end of the pipe meets the
				' junction (negative for the start, as set in SetConnectedPipes), so only the
				' magnitude is compared. Returns the 1-based slot, or 0 when the pipe is not
				' connected.
				If Math.Abs(mvarPipeNumber(I)) = Math.Abs(PipeTag) Then
					PipeConnectedAt = I
					Exit For
				End If
			Next I
		Else
			For I = 1 To mvarNumberOfPipes
				If Math.Abs(mvarPipeNumber(I)) = Math.Abs(PipeTag) Then
					PipeConnectedAt = I
					Exit For
				End If
			Next I
		End If
    End Function

    'Returns the PipeConnectIndex based on the pipeindex
	Function GetPipeConnectIndexFromPipeIndex(ByVal PipeIndex As Integer) As Integer
		Dim I As Integer
		
		GetPipeConnectIndexFromPipeIndex = 0
		For I = 1 To mvarNumberOfPipes
			' Only the stored index is made positive; a negative PipeIndex argument never matches
			' and the result is 0.
			If Math.Abs(mvarPipeIndex(I)) = PipeIndex Then
				GetPipeConnectIndexFromPipeIndex = I
				Exit For
			End If
		Next I
	End Function

    '*************************************************************************
    'Routine: RemovePipe
    '         Remove a pipe from the junction, given its Tag Number
    'Inputs : A pipe tag number
    'Outputs: -1 if the junction changed, else 0.
    '     Called by PipeModify
    '*************************************************************************
	Public Function RemovePipe(ByRef PipeTag As Integer) As Integer
		Dim Indx As Integer
		Dim I As Integer
		Dim RemovedFlag As Boolean
		Dim TempPipeIndx As Integer
		Dim Changed As Boolean
		Dim PipeConnectAt As Integer
		Dim PipeIsClosed As Integer
		Dim PipeWasClosed As Boolean
        Dim JctClosed As Boolean
		
		' Errors are ignored only in EXE mode; otherwise they reach the caller.
		If EXE_Mode = True Then : On Error Resume Next : End If 'This is for every procedure so I don't have to put it in every sub
		
		RemovePipe = 0

        Changed = False

        PipeConnectAt = PipeConnectedAt(PipeTag)
		' A pipe that is not connected leaves the junction unchanged and returns 0.
		If PipeConnectAt = 0 Then
			Exit Function
		End If

        RemovedFlag = False
        PipeIsClosed = 0
		
		If JctType = 7 Or JctType = 27 Then
			For I = 1 To 3
				If Math.Abs(mvarPipeNumber(I)) = Math.Abs(PipeTag) Then
                    TempPipeIndx = PipeIndexFromTag(Math.Abs(mvarPipeNumber(I)))
                    If Not PipeObj(TempPipeIndx) Is Nothing Then
                        ' The slot's sign is passed on to tell which end of the pipe meets this
                        ' junction; a nonzero result counts as a change.
                        PipeWasClosed = (PipeObj(TempPipeIndx).UpdateJctTag(Math.Sign(mvarPipeNumber(I)), 0, 0, False, False) <> 0)
                        Changed = Changed Or PipeWasClosed
                    End If

                    ' Types 7 and 27 clear the slot in place without shifting, so the other pipes
                    ' keep their fixed positions 1 to 3; this is why lookups for these types
                    ' always scan all three slots.
                    mvarPipeNumber(I) = 0
					RemovedFlag = True
					If RemovedFlag Then
						mvarNumberOfPipes = mvarNumberOfPipes - 1
					End If
					If mvarNumberOfPipes < 0 Then
						mvarNumberOfPipes = 0
					End If
					Exit For
				End If
			Next I
		Else
            For Indx = 1 To mvarNumberOfPipes
                ' Not RemovedFlag makes only the first matching slot be removed; every later slot
                ' goes to the Else branch and moves down one place.
                If Math.Abs(mvarPipeNumber(Indx)) = Math.Abs(PipeTag) And Not RemovedFlag Then
                    TempPipeIndx = PipeIndexFromTag(Math.Abs(mvarPipeNumber(Indx)))
                    If TempPipeIndx > 0 Then
                        If Not PipeObj(TempPipeIndx) Is Nothing Then
                            'Pipe End meaning tells you that this junction is either on the "beginning" (from) or end (to)
                            PipeWasClosed = (PipeObj(TempPipeIndx).UpdateJctTag(Math.Sign(mvarPipeNumber(Indx)), 0, 0, False, False) <> 0)
                            Changed = Changed Or PipeWasClosed
                        End If
                    End If
                    ' this command marks this pipe as removed
                    mvarPipeNumber(Indx) = 0
                    mvarPipeIndex(Indx) = 0
                    '  calls function shiftpipevalues to shift values in array to plug the hole once a pipe has been removed
                    If mvarInternalType.JctHasPipeValues() Then mvarInternalType.ShiftPipeValues(0, Indx)
                    RemovedFlag = True
                Else
                    'If RemovedFlag is true then a pipe has already been removed, shift the following pipes down
                    If RemovedFlag Then
                        ' Shifting keeps the connected pipes packed in slots 1 to
                        ' mvarNumberOfPipes. Example: with pipes in slots 1 to 3, removing slot 2
                        ' moves slot 3 into slot 2 and clears slot 3.
                        mvarPipeNumber(Indx - 1) = mvarPipeNumber(Indx)
                        mvarPipeNumber(Indx) = 0
                        mvarPipeIndex(Indx - 1) = mvarPipeIndex(Indx)
                        mvarPipeIndex(Indx) = 0
                        'And shift values in the junction
                        If mvarInternalType.JctHasPipeValues() Then mvarInternalType.ShiftPipeValues(Indx, Indx - 1)
                    End If
                End If
                'Count the number of remaining closed pipes for boundary junctions
                If JctType = 1 Then
                    If Math.Abs(mvarPipeNumber(Indx)) = Math.Abs(PipeTag) Or mvarPipeNumber(Indx) = 0 Then
                        'get out, we obviously already processed this index. There could not be two of the same pipeNumberIndex in the array twice.
                    Else
                        If RemovedFlag Then
                            TempPipeIndx = mvarPipeIndex(Indx - 1)
                        Else
                            TempPipeIndx = mvarPipeIndex(Indx)
                        End If
                        If TempPipeIndx > 0 Then
                            If Not PipeObj(TempPipeIndx) Is Nothing Then
                                If Not String.IsNullOrEmpty(PipeObj(TempPipeIndx).PipeClosedBy) Then
                                    PipeIsClosed += 1
                                End If
                            End If
                        End If
                    End If
                End If
            Next Indx

            If RemovedFlag Then
                mvarNumberOfPipes = mvarNumberOfPipes - 1
            End If
            If mvarNumberOfPipes < 0 Then
                mvarNumberOfPipes = 0
            End If
            If PipeIsClosed = mvarNumberOfPipes - 1 And PipeIsClosed > 0 Then
                Changed = True
            End If
        End If
		
		Dim tmp1 As Integer
		Dim tmp2 As Boolean
		JctClosed = False
		tmp2 = False
		tmp1 = IsJctDefined(JctClosed, tmp2)
		'JctClosedBy holds the reason why the junction is closed
		If Not String.IsNullOrEmpty(JctClosedBy) Then Changed = True
		
		' CInt(True) is -1 in Visual Basic, so a change returns -1 and no change returns 0, as the
		' header states.
		RemovePipe = CInt(Changed)
	End Function
	
	Public Sub UpdateTagOnly(ByVal vdata As Integer)
		If EXE_Mode = True Then : On Error Resume Next : End If
		With ComponentData.JctTagRegister
			.ChangeTag(0, vdata, ComponentData.ScenarioMgr.CurrentPathName, JctIndex, JctType)
            ComponentData.ScenarioMgr.Scenario(ComponentData.ScenarioMgr.CurrentNumber).ChangeScenarioJctPipe(ComponentData.objtypesEnum.objtypeJct, 0, vdata, mvarName, JctType)
            ComponentData.ScenarioMgr.ChangeChildrenTags(1, ComponentData.ScenarioMgr.CurrentPathName, 0, vdata, mvarName, JctType)
            GraphicsChange = True
			'update the workspace graphicobject label & name
            UpdateJctLabel()
			mvarNumber = vdata
		End With
    End Sub
	
    Public Function SetConnectedPipes(Optional ByRef FastCheck As Boolean = True, Optional FromLoad As Boolean = False) As Integer
        If EXE_Mode = True Then : On Error Resume Next : End If 'This is for every procedure so I don't have to put it in every sub
        ' Detects connected pipes with the given junction based on the junction
        'coordinates.  Pipes must either be connected directly to the junction
        'icon (within its bounds) or to the JctLink port.
        Dim RENVEVIAPipeList() As Integer
        Dim PipeGroup As Integer
        ' This local Defined hides the class field Defined, so the flags passed to IsJctDefined in
        ' this function are locals.
        Dim Defined, NewPipe As Boolean
        Dim IsClosed, JctClosed As Boolean
        Dim Indx, Dummy1, OldPipeIndex, NumPipes, Indx1, Loop1 As Integer
        Dim PipeArray() As Integer

        Dim objColl As GoCollection
        Dim obj As GoObject
        Dim PipeCnt As Integer
        Dim PipeIndex As Integer
        Dim JctRadius As Single
        Dim ThisPipe As AFTView_Pipe

        JctRadius = GoJunction.Image.Width / 2

        JctClosed = False

        'Figure out current number of connected pipes
        If JctType = 7 Or JctType = 27 Then
            ReDim PipeArray(3)
            For Loop1 = 1 To 3
                PipeArray(Loop1) = mvarPipeNumber(Loop1)
            Next Loop1
            NumPipes = 3
        Else
            ReDim PipeArray(mvarNumberOfPipes)
            For Loop1 = 1 To mvarNumberOfPipes
                PipeArray(Loop1) = mvarPipeNumber(Loop1)
            Next Loop1
            NumPipes = mvarNumberOfPipes
        End If

        PipeCnt = 0
        'Fast check: if both connected pipes still end inside the junction icon, nothing needs to be searched
        If mvarMaxNumPipes = 2 And FastCheck Then
            For Loop1 = 1 To NumPipes 'iterate from 1 to the linked pipes count
                PipeIndex = PipeIndexFromTag(Math.Abs(mvarPipeNumber(Loop1)))
                If PipeIndex > 0 Then
                    'If the start or end point of the pipe is inside the bounds of the junction icon
                    If GoJunction.Image.Bounds.Contains(PipeObj(PipeIndex).PointEnd) Then
                        PipeCnt = PipeCnt + 1
                        ReDim Preserve RENVEVIAPipeList(PipeCnt) 'as we go, expand the found pipe list (dynamic sized array)
                        RENVEVIAPipeList(PipeCnt) = PipeObj(PipeIndex).Number 'end
                    Else
                        If GoJunction.Image.Bounds.Contains(PipeObj(PipeIndex).PointStart) Then
                            PipeCnt = PipeCnt + 1
                            ReDim Preserve RENVEVIAPipeList(PipeCnt)
                            RENVEVIAPipeList(PipeCnt) = -PipeObj(PipeIndex).Number 'start
                        End If
                    End If
                End If
            Next Loop1
            If PipeCnt = 2 Then
                ' The fast path is taken only when both found entries equal the stored ones in the
                ' same slot order and with the same sign; anything else falls through to the full
                ' search.
                If PipeArray(1) = RENVEVIAPipeList(1) And PipeArray(2) = RENVEVIAPipeList(2) Then
                    IsClosed = False
                    Defined = False
                    Dummy1 = IsJctDefined(IsClosed, Defined)
                    ' JctClosed is still False at this point, so the fast path always returns 0.
                    SetConnectedPipes = CInt(JctClosed)
                    GoTo LinkPipes
                End If
            End If
        End If

        PipeCnt = 0
        ' A pipe reaches into the icon with one end only, so its bounds cross the icon's; the ends
        ' are tested below.
        objColl = FORMWorkspace.DiagramWS.PickObjectsInRectangle(True, True, GoJunction.Image.Bounds, GoPickInRectangleStyle.AnyIntersectsBounds, Nothing, 100)

        For Each obj In objColl
            If TypeOf obj Is AFTView_Pipe Then
                ThisPipe = CType(obj, AFTView_Pipe)
                PipeIndex = ThisPipe.AFTPipe.PipeIndex
                ' A view pipe without a stored index is looked up by its number; if neither gives
                ' an index, the pipe is ignored.
                If PipeIndex = 0 Then
                    PipeIndex = PipeIndexFromTag(ThisPipe.AFTPipe.Number)
                End If
                If PipeIndex = 0 Then
                    Continue For
                End If
                If GoJunction.Image.Bounds.Contains(PipeObj(PipeIndex).PointEnd) Then
                    PipeCnt = PipeCnt + 1
                    ReDim Preserve RENVEVIAPipeList(PipeCnt) 'as we go, expand the found pipe list (dynamic sized array)
                    RENVEVIAPipeList(PipeCnt) = PipeObj(PipeIndex).Number 'end
                Else
                    If GoJunction.Image.Bounds.Contains(PipeObj(PipeIndex).PointStart) Then
                        PipeCnt = PipeCnt + 1
                        ReDim Preserve RENVEVIAPipeList(PipeCnt) 'as we go, expand the found pipe list (dynamic sized array)
                        RENVEVIAPipeList(PipeCnt) = -PipeObj(PipeIndex).Number 'start
                    End If
                End If
            End If
        Next obj

        'Remove pipes that are no longer around
        For Indx = 1 To NumPipes
            NewPipe = True
            For Indx1 = 1 To PipeCnt
                'if any entry found matching the junction, this is not a new pipe
                If PipeArray(Indx) = RENVEVIAPipeList(Indx1) Then
                    NewPipe = False
                    Exit For
                End If
            Next Indx1
            'a pipe of the junction that is not contained within the search results is removed
            If NewPipe And Math.Abs(PipeArray(Indx)) > 0 Then
                ' RemovePipe returns -1 or 0, which converts to True or False here; each removal
                ' overwrites JctClosed, so only the last removed pipe decides the result.
                JctClosed = RemovePipe(PipeArray(Indx))
            End If
        Next Indx

        'Add pipes that were not previously connected
        For Indx1 = 1 To PipeCnt
            OldPipeIndex = -1
            NewPipe = False
            ' Every pipe found is passed, including ones already connected.
            Dummy1 = AddPipe(RENVEVIAPipeList(Indx1), OldPipeIndex, NewPipe, FromLoad)
        Next Indx1

        IsClosed = False
        Defined = False
        Dummy1 = IsJctDefined(IsClosed, Defined)
        SetConnectedPipes = CInt(JctClosed)

LinkPipes:
        ' From here on errors are ignored in every mode, so one failing pipe does not stop linking
        ' the rest.
        On Error Resume Next
        For Loop1 = 1 To NumberOfPipes
            PipeGroup = GetNthPipeIndex(JctIndex, Loop1, True)
            ThisPipe = PipeObj(Math.Abs(PipeGroup)).GoPipe
            'ensuring pipe is linked to the right junction and its that junction's destination/source pipe
            If PipeGroup < 0 Then
                ' ContainsLink prevents a second link when this runs again for a pipe already
                ' linked.
                If Not GoJunction.Port.ContainsLink(ThisPipe) Then GoJunction.Port.AddDestinationLink(ThisPipe)
                ThisPipe.AFTSnapToGrid(FORMWorkspace.DiagramWS, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)
            ElseIf PipeGroup > 0 Then
                If Not GoJunction.Port.ContainsLink(ThisPipe) Then GoJunction.Port.AddSourceLink(ThisPipe)
                ThisPipe.AFTSnapToGrid(FORMWorkspace.DiagramWS, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)
            End If
        Next Loop1
    End Function
	
End Class
