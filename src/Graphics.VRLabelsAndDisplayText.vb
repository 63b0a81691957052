' Builds the text shown beside pipes and junctions in the visual report and the per-layer display
' text shown on the workspace for the current results. MakeAllVRLabels assembles each object's
' label lines from its ShowOnVR flags, workspace symbols and any force values, writes them into
' the FORMVisual label controls, and then calls the location helpers to set a default label
' offset. GenerateAllSelectedDisplayTextValues walks the visible primary layers in sort order and
' refills each tagged object's DisplayTexts list. For junctions,
' GenerateAllSelectedDisplayTextForSingleJct builds one encoded string per selected parameter. The
' transient output file is opened before that pass if results exist and is closed after it.
Option Compare Text
#Region "Imports"
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports DevExpress.XtraSpreadsheet

#End Region
Partial Module Graphics

#Region "Print Visual Output"

    ''' <summary>
    ''' Fills the visual report label for every pipe (isPipe True) or every junction, indexed from 1
    ''' to MaxPipeIndex or MaxJctIndex. ObjParamIDsOutputList holds one dictionary per output list,
    ''' keyed by parameter ID, then by object index, giving that object's text. For pipes, the list
    ''' at ForceOutputListIndex is expanded into numbered force sets. The default of -1 means no
    ''' list is expanded that way.
    ''' </summary>
    Private Sub MakeAllVRLabels(ByVal isPipe As Boolean, ByRef ScaleRatio As Single, ByRef UseColor As Integer,
                                ByVal ObjParamIDsOutputList As List(Of Dictionary(Of Integer, Dictionary(Of Integer, String))), Optional ForceOutputListIndex As Integer = -1)

        ' When EXE_Mode is set, a run-time error moves on to the next statement rather than ending
        ' the routine. In other modes, errors propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        If isPipe = True Then
            For i = 1 To MaxPipeIndex
                Dim VRLabelTexts As New List(Of String)
                Dim CVWorkspace As String = ""
                Dim VRIndex = PipeObj(i).VRIndex
                ' A pipe without a label slot (negative VRIndex) leaves the routine at once, so no
                ' later pipe in index order is processed in this call.
                If VRIndex >= 0 = False Then Exit Sub
                ' The label is cleared first because the loops below only append to Text.
                FORMVisual.LBL_ObjText(VRIndex).Text = ""
                ' ShowOnVR is a bit set. Position 1 adds the "P" number line and position 2 adds
                ' the name line. The number and name lines count toward VRLabelTexts, which later
                ' decides whether symbols, separators and formatting apply.
                If (GetBit(1, PipeObj(i).ShowOnVR) = 1) Then
                    VRLabelTexts.Add("P" & PipeObj(i).Number)
                End If
                If (GetBit(2, PipeObj(i).ShowOnVR) = 1) Then VRLabelTexts.Add(PipeObj(i).Name)

                ' Workspace symbols are only collected when at least one label line exists, so an
                ' object with no number or name shows no symbol text either.
                If VisualOutput.ShowWkspcSymbols And (VRLabelTexts.Count > 0) Then
                    ' The fitting symbol is added when the pipe has a loss string or, failing
                    ' that, a positive total equivalent length. It is never added twice, because
                    ' the two tests sit in the two arms of one If.
                    If PipeObj(i).PipeLossString <> "" Then
                        CVWorkspace &= WorkspacePref.PipeFittingSymbol.ToString.Trim
                    Else
                        If PipeObj(i).PipeTotalEquivLengthFeet > 0 Then CVWorkspace &= WorkspacePref.PipeFittingSymbol.ToString.Trim
                    End If
                    If PipeObj(i).IsGSCVariable = True Then CVWorkspace &= WorkspacePref.GSCVariable.ToString.Trim
                    If PipeObj(i).IsGSCGoal = True Then CVWorkspace &= WorkspacePref.GSCGoal.ToString.Trim
                End If

                ' If there are force values to show for this pipe, show them
                If GetBit(4, PipeObj(i).ShowOnVR) = 1 And Not VisualOutput.AnimateOn Then
                    ' OutputListCt tracks the position of the current list in
                    ' ObjParamIDsOutputList, so it can be matched against ForceOutputListIndex.
                    Dim OutputListCt As Integer = 0
                    For Each PipeObjIDValuePair As Dictionary(Of Integer, Dictionary(Of Integer, String)) In ObjParamIDsOutputList
                        If OutputListCt = ForceOutputListIndex Then
                            ' Current output list is to be shown superimposed and is being displayed
                            ' Need to set up display here
                            ' First compile data
                            Dim CurrentParamListForDisplay As New Dictionary(Of Integer, List(Of String))
                            Dim DataValid As Boolean = True
                            For Each CurrentOutputParamID As Integer In PipeObjIDValuePair.Keys
                                If PipeObjIDValuePair(CurrentOutputParamID).ContainsKey(i) Then
                                    ' A value holding "|" is treated as several force sets. The
                                    ' first piece carries the title before "=". For example,
                                    ' "Fx=10|20" gives title "Fx=" and values "10" and "20".
                                    Dim DataVals() As String = PipeObjIDValuePair(CurrentOutputParamID)(i).Split("|")
                                    If DataVals.Length > 1 Then
                                        Dim ForceTitle As String = DataVals(0).Split("=")(0) & "="
                                        DataVals(0) = DataVals(0).Split("=")(1)
                                        ' The first multi-valued parameter creates one list per
                                        ' force set. Later parameters append to those same lists
                                        ' by position. With "Fx=10|20" then "Fy=5|6", set 0
                                        ' becomes {"Fx=10","Fy=5"} and set 1 becomes
                                        ' {"Fx=20","Fy=6"}.
                                        If CurrentParamListForDisplay.Count = 0 Then
                                            For i1 As Integer = 0 To DataVals.Length - 1
                                                CurrentParamListForDisplay.Add(i1, New List(Of String))
                                                CurrentParamListForDisplay(i1).Add(ForceTitle & DataVals(i1))
                                            Next
                                        Else
                                            For i2 As Integer = 0 To DataVals.Length - 1
                                                CurrentParamListForDisplay(i2).Add(ForceTitle & DataVals(i2))
                                            Next
                                        End If
                                    Else
                                        ' A value without "|" is a single set, so it always goes
                                        ' into set 0, which is created on first use.
                                        If CurrentParamListForDisplay.Count = 0 Then
                                            CurrentParamListForDisplay.Add(0, New List(Of String))
                                            CurrentParamListForDisplay(0).Add(PipeObjIDValuePair(CurrentOutputParamID)(i))
                                        Else
                                            CurrentParamListForDisplay(0).Add(PipeObjIDValuePair(CurrentOutputParamID)(i))
                                        End If
                                    End If
                                End If
                            Next
                            ' Each force set becomes a header line numbered from 1, followed by
                            ' its values. A dashed separator is inserted before the header once
                            ' the label already has more than one line, keeping sets visually
                            ' apart from the name lines and from each other.
                            For Each DataList As KeyValuePair(Of Integer, List(Of String)) In CurrentParamListForDisplay
                                If VRLabelTexts.Count > 1 Then VRLabelTexts.Add("----------")
                                VRLabelTexts.Add("P" & PipeObj(i).Number & " - Force Set #" & DataList.Key + 1)
                                For Each CurrentDataText In DataList.Value
                                    VRLabelTexts.Add(CurrentDataText)
                                Next
                            Next
                        Else
                            ' Output lists other than the forced one contribute their raw text for
                            ' this pipe, one line per parameter that has an entry for index i.
                            For Each CurrentOutputParamID As Integer In PipeObjIDValuePair.Keys
                                If PipeObjIDValuePair(CurrentOutputParamID).ContainsKey(i) Then VRLabelTexts.Add(PipeObjIDValuePair(CurrentOutputParamID)(i))
                            Next
                        End If
                        OutputListCt += 1
                    Next
                End If

                ' The symbol text and its colour are set even when CVWorkspace is empty, which
                ' overwrites whatever the label held from a previous call.
                FORMVisual.LBL_ObjText(VRIndex).SCLabelText = CVWorkspace
                FORMVisual.LBL_ObjText(VRIndex).SCLabelColor = WorkspacePref.ClosedJctColor
                If VRLabelTexts.Count > 0 Then
                    ' Formatting and text are applied only when there is something to show. The
                    ' third argument is 1 for pipes and 2 in the junction branch.
                    FormatObjLabel(FORMVisual.LBL_ObjText(VRIndex), ScaleRatio, 1)
                    For Each VRLabelText In VRLabelTexts
                        ' Each line ends with vbNewLine, so the final text carries a trailing line
                        ' break.
                        FORMVisual.LBL_ObjText(VRIndex).Text &= VRLabelText & vbNewLine
                    Next
                End If
                ' Pipe label placement is only computed for labels with text. The junction branch
                ' below places labels unconditionally.
                If VRLabelTexts.Count > 0 Then SetPipeVRLabelLocation(i, ScaleRatio)
                ' UseColor is an Integer used as a flag, so any non-zero value applies the
                ' colour-map colour for this pipe. The junction branch has no colour step.
                If UseColor Then FORMVisual.LBL_ObjText(VRIndex).TextColor = GetColorMapColor(i, -1)
            Next
        Else
            For i = 1 To MaxJctIndex
                Dim VRLabelTexts As New List(Of String)
                Dim CVWorkspace As String = ""
                Dim VRIndex = JctObj(i).VRIndex
                ' As with pipes, a junction with a negative VRIndex ends the whole routine.
                If VRIndex >= 0 = False Then Exit Sub
                FORMVisual.LBL_ObjText(VRIndex).Text = ""
                If GetBit(1, JctObj(i).ShowOnVR) = 1 Then VRLabelTexts.Add("J" & JctObj(i).Number)
                If GetBit(2, JctObj(i).ShowOnVR) = 1 Then
                    ' The name may span two lines. The second is only added when it is not empty.
                    VRLabelTexts.Add(JctObj(i).FirstNameLine)
                    If String.IsNullOrEmpty(JctObj(i).SecondNameLine) = False Then VRLabelTexts.Add(JctObj(i).SecondNameLine)
                End If
                ' The closed symbol is assigned, not appended, so it always comes first. The GSC
                ' symbols below are appended after it. All three closed conditions (closed,
                ' control closed, inline closed) use the same symbol.
                If VisualOutput.UseClosedSymbols = True And VRLabelTexts.Count > 0 Then
                    If JctObj(i).SpecialCondition = SpecialCond.scCLOSED Or JctObj(i).SpecialCondition = SpecialCond.scControlClosed Or
                JctObj(i).SpecialCondition = SpecialCond.scInlineClosed Then CVWorkspace = WorkspacePref.ClosedJctSymbol.ToString.Trim
                End If
                If VisualOutput.ShowWkspcSymbols And (VRLabelTexts.Count > 0) Then
                    If JctObj(i).IsGSCVariable = True Then CVWorkspace &= WorkspacePref.GSCVariable.ToString.Trim
                    If JctObj(i).IsGSCGoal = True Then CVWorkspace &= WorkspacePref.GSCGoal.ToString.Trim
                End If

                ' If there are force values to show for this junction, show them
                If GetBit(4, JctObj(i).ShowOnVR) = 1 And Not VisualOutput.AnimateOn Then
                    ' Unlike pipes, junctions take no notice of ForceOutputListIndex. Every list's
                    ' text for this junction is appended as plain lines.
                    For Each JctObjIDdValuePair As Dictionary(Of Integer, Dictionary(Of Integer, String)) In ObjParamIDsOutputList
                        For Each CurrentOutputParamID As Integer In JctObjIDdValuePair.Keys
                            If JctObjIDdValuePair(CurrentOutputParamID).ContainsKey(i) Then VRLabelTexts.Add(JctObjIDdValuePair(CurrentOutputParamID)(i))
                        Next
                    Next
                End If

                FORMVisual.LBL_ObjText(VRIndex).SCLabelText = CVWorkspace
                FORMVisual.LBL_ObjText(VRIndex).SCLabelColor = WorkspacePref.ClosedJctColor
                If VRLabelTexts.Count > 0 Then
                    FormatObjLabel(FORMVisual.LBL_ObjText(VRIndex), ScaleRatio, 2)
                    For Each VRLabelText In VRLabelTexts
                        FORMVisual.LBL_ObjText(VRIndex).Text &= VRLabelText & vbNewLine
                    Next
                End If
                SetJctVRLabelLocation(i)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Sets a junction's visual report label offset only while it still holds the "unplaced"
    ''' sentinel, below -999990. Positions already placed are left alone.
    ''' </summary>
    Private Sub SetJctVRLabelLocation(ByVal JctIndex As Integer)
        Dim CurJct As JunctionCommon = JctObj(JctIndex)

        If CurJct.VRLabelX < -999990.0! Then
            ' When the workspace label sits in its default location, the VR offset is not copied
            ' from the workspace label and keeps its sentinel.
            If CurJct.WSLabelDefaultLocation = True Then
            Else
                CurJct.VRLabelY = CurJct.LabelY
                CurJct.VRLabelX = CurJct.LabelX
            End If
            With CurJct
                Dim x = .AbsoluteLabelX_VR
                Dim y = .AbsoluteLabelY_VR
                If x < 0 Then x = 0
                If y < 0 Then y = 0
            End With
        End If
    End Sub

    ''' <summary>
    ''' Computes a default visual report label offset for a pipe that has none yet. The VR offset
    ''' still holding the below -999990 sentinel means unplaced. The result is stored in
    ''' VRLabelX/VRLabelY as the difference between the chosen point and the pipe centre.
    ''' </summary>
    Private Sub SetPipeVRLabelLocation(ByVal PipeIndex As Integer, ByVal ScaleRatio As Single)
        Dim x0, y0, x1, y1 As Single
        Dim AngleX As Single
        Dim PipeCenterX As Single
        Dim PipeCenterY As Single
        Dim LabelWidth As Single
        Dim NewY As Single
        Dim NewX As Single
        Dim LabelHeight As Single
        Dim CurPipe As Pipe_Cls = PipeObj(PipeIndex)

        If CurPipe.VRLabelX < -999990.0! Then
            LabelWidth *= ScaleRatio
            ' AngleX is the pipe's inclination between its first workspace point and its end
            ' point, folded into 0 to pi/2 by the absolute value. For a pipe from (0,0) to (10,5),
            ' Atan(5/10) gives about 0.464 rad, roughly 26.6 degrees. The horizontal and vertical
            ' cases are handled first so the division below never has a zero denominator.
            If CurPipe.Ywksp(1) = CurPipe.PointEnd.Y Then     '''horizontal
                AngleX = 0
            ElseIf CurPipe.Xwksp(1) = CurPipe.PointEnd.X Then  ''vertical
                AngleX = Math.PI / 4
            Else
                AngleX = Math.Atan(Math.Abs((CurPipe.Ywksp(1) - CurPipe.PointEnd.Y) / (CurPipe.Xwksp(1) - CurPipe.PointEnd.X)))
            End If
            LabelHeight = PipeCenterY - y0
            ' Pipes with more than two vertices use the stored centre and absolute label position
            ' directly instead of the straight-line placement rules.
            If CurPipe.NumVerticies > 2 Then
                PipeCenterX = CurPipe.XCenter
                PipeCenterY = CurPipe.YCenter
                NewX = CurPipe.AbsoluteLabelX
                NewY = CurPipe.AbsoluteLabelY
            ElseIf CurPipe.Xwksp(1) < CurPipe.PointEnd.X And CurPipe.Ywksp(1) < CurPipe.PointEnd.Y Then
                PipeCenterX = CurPipe.AbsoluteLabelX * ScaleRatio
                ' Above 15 degrees the label keeps the centre X. Shallower pipes shift the label
                ' left and up by amounts scaled with Sin(AngleX). At the 26.6 degree example
                ' above, the first case applies.
                If AngleX > 15 * Math.PI / 180 Then  '''' >15 degree
                    NewX = PipeCenterX
                Else
                    NewX = PipeCenterX - (1 - 1.41 * Math.Sin(AngleX)) * LabelWidth / 2   '''' do not understand 1.41
                    NewY = NewY - 1.41 * Math.Sin(AngleX) * LabelHeight
                End If
            ElseIf CurPipe.Xwksp(1) > CurPipe.PointEnd.X And CurPipe.Ywksp(1) > CurPipe.PointEnd.Y Then
                PipeCenterX = CurPipe.AbsoluteLabelX * ScaleRatio
                NewX = PipeCenterX
                If AngleX > 15 * Math.PI / 180 Then  '''' >15 degree
                    NewX = PipeCenterX
                Else
                    NewX = PipeCenterX - (1 - 1.41 * Math.Sin(AngleX)) * LabelWidth / 2   '''' do not understand 1.41
                    NewY = NewY - 1.41 * Math.Sin(AngleX) * LabelHeight
                End If
            ElseIf CurPipe.Xwksp(1) < CurPipe.PointEnd.X And CurPipe.Ywksp(1) > CurPipe.PointEnd.Y Then
                If AngleX > 15 * Math.PI / 180 Then  '''' >15 degree
                    NewX = PipeCenterX - LabelWidth
                Else
                    NewX = PipeCenterX - (1 - 1.41 * Math.Sin(AngleX)) * LabelWidth / 2   '''' do not understand 1.41
                    NewY = NewY - 1.41 * Math.Sin(AngleX) * LabelHeight
                End If
            ElseIf CurPipe.Xwksp(1) > CurPipe.PointEnd.X And CurPipe.Ywksp(1) < CurPipe.PointEnd.Y Then
                If AngleX > 15 * Math.PI / 180 Then  '''' >15 degree
                    NewX = PipeCenterX - LabelWidth
                Else
                    NewX = PipeCenterX - (1 - 1.41 * Math.Sin(AngleX)) * LabelWidth / 2   '''' do not understand 1.41
                    NewY = NewY - 1.41 * Math.Sin(AngleX) * LabelHeight
                End If
            ElseIf CurPipe.Ywksp(1) = CurPipe.PointEnd.Y Then   ''horizontal
                PipeCenterX = CurPipe.AbsoluteLabelX * ScaleRatio
                NewX = PipeCenterX - LabelWidth / 2
            Else
                PipeCenterX = CurPipe.AbsoluteLabelX * ScaleRatio
                NewX = PipeCenterX
            End If
            ' Negative coordinates are clamped to zero before the offset from the centre is
            ' stored.
            If NewX < 0 Then NewX = 0
            If NewY < 0 Then NewY = 0
            CurPipe.VRLabelX = NewX - PipeCenterX
            CurPipe.VRLabelY = NewY - PipeCenterY

        End If

    End Sub

#End Region

#Region "Transient Output Text"
    ' Subroutine GenerateAllSelectedDisplayTextValues: This subroutine generates all the Display Text values for all current layers with 
    '   object Display Text values for the current transient time.
    Friend Sub GenerateAllSelectedDisplayTextValues(Optional ByVal TimeStep As Integer = -1)

        ' A specific time step is only honoured when XTS is enabled. Otherwise -1 is used
        ' throughout.
        If TimeStep <> -1 And XTSEnabled = False Then TimeStep = -1
        If ScenarioMgr Is Nothing Then Exit Sub
        If ScenarioMgr.CurrentNumber = 0 Then Exit Sub

        ' When results exist, the transient output file is opened for the pass if it is not
        ' already open. Any open MS output files are closed first.
        If OutputData.IsThereOutput AndAlso Not TransOutFile.FileIsOpen Then
            CloseMSOutputFiles()
            TransOutFile.OpenFile(False, -1, False, False)
        End If
        ' Layers are processed in ascending layersort order. Only primary, visible layers with a
        ' display-text specification are regenerated.
        Dim LayerRows = WorkspaceLayersDS.Layer.Select("", "layersort asc")
        Dim RowCt As Integer = 0
        While RowCt < LayerRows.Length
            Dim AFTLayerRow As Workspace_Layers_DS.LayerRow = LayerRows(RowCt)
            Dim SelectedLayerID As Integer = AFTLayerRow.LayerID
            If AFTLayerRow.LayerCategory = LayerCatEnum.laycatPrimary And AFTLayerRow.LayerVisible Then
                If DisplayTextSpecByLayer.ContainsKey(SelectedLayerID) Then
                    For Each ObjectText In DisplayTextSpecByLayer(SelectedLayerID).AppliedPipeTags
                        ' Each object's text list is cleared before regeneration, so entries from
                        ' a previous time step never accumulate.
                        ObjectText.Value.DisplayTexts.Clear()
                        GenerateAllSelectedDisplayTextForSinglePipe(DisplayTextSpecByLayer(SelectedLayerID).PipeParameterCombinations, ObjectText.Value, TimeStep, True)
                    Next
                    For Each ObjectText In DisplayTextSpecByLayer(SelectedLayerID).AppliedJctTags
                        ObjectText.Value.DisplayTexts.Clear()
                        GenerateAllSelectedDisplayTextForSingleJct(DisplayTextSpecByLayer(SelectedLayerID).JunctionParameterCombinations, ObjectText.Value, TimeStep, True)
                    Next
                End If
            End If
            RowCt += 1
        End While

        ' The file is closed whenever it is open at the end, including when it was already open
        ' before this routine started.
        If TransOutFile.FileIsOpen Then
            CloseMSOutputFiles()
            TransOutFile.CloseFile(False)
        End If

        ' Runs after all layers are refreshed, so the XTS slider reflects the state once
        ' generation is complete.
        DetermineWorkspaceXTSSliderVisibility()

    End Sub
    ''' <summary>
    ''' Returns True for exactly seven groups: pipe, heat exchanger, junction, pump, tank, valve and
    ''' slurry transient groups. Every other group, including the summary groups, returns False.
    ''' </summary>
    Friend Function IsParamGroupTransient(ParamGroup As OutputParamGroupEnum) As Boolean
        If ParamGroup = OutputParamGroupEnum.paramGroupPipeTransient Or
            ParamGroup = OutputParamGroupEnum.paramGroupHexTransient Or
            ParamGroup = OutputParamGroupEnum.paramGroupJctTransient Or
            ParamGroup = OutputParamGroupEnum.paramGroupPmpTransient Or
            ParamGroup = OutputParamGroupEnum.paramGroupTankTransient Or
            ParamGroup = OutputParamGroupEnum.paramGroupValveTransient Or
            ParamGroup = OutputParamGroupEnum.paramGroupSlurryTransient Then Return True
        Return False
    End Function
    ' Subroutine GenerateAllSelectedDisplayTextForSingleJct: This subroutine generates all the text values for a single Jct
    ' for a single time step requested.
    Private Sub GenerateAllSelectedDisplayTextForSingleJct(ByVal ParameterCombinations As List(Of ParameterCombination),
                                                           ByVal DisplayTextInfo As Workspace_Layers_Module.ObjectDisplayText,
                                                           ByRef TimeStep As Integer, Optional CallFromRun As Boolean = True)

        ' An index of 0 means the tag did not resolve to a usable junction, so no text is
        ' produced.
        Dim JctIndex As Integer = JctIndexFromTag(DisplayTextInfo.ObjTag)
        If JctIndex = 0 Then Exit Sub   'Doesn't exist or is not visible

        ' Each parameter is handled inside its own Try, so a failure on one parameter drops only
        ' that entry and the loop goes on to the next.
        For Each SelectedParameter In ParameterCombinations
            Try
                Dim OutputGroup As OutputParamGroupEnum = SelectedParameter.Group
                Dim OutputGroupParameter As Integer = SelectedParameter.ID
                Dim OutputUnits As String = SelectedParameter.Units

                Dim OutputProps As OutputParameter() = GetOutputParamGroupFromGroupNumber(OutputGroup)
                ' Group-specific parameters are skipped for junctions of the wrong kind. Pump
                ' groups need a pump. Valve groups accept control valves, FCV, PCV, TCV, SUCTAP
                ' and surge tanks. Heat exchanger and tank groups need those types. A group with
                ' no parameter table is skipped as well.
                If OutputProps Is Nothing OrElse
                (OutputGroup = OutputParamGroupEnum.paramGroupPmpSmry Or OutputGroup = OutputParamGroupEnum.paramGroupPmpTransient) AndAlso
                                Not JctObj(JctIndex).JctType = JctTypeEnum.jctPump Then
                    Continue For
                ElseIf (OutputGroup = OutputParamGroupEnum.paramGroupValveSmry Or OutputGroup = OutputParamGroupEnum.paramGroupValveTransient) AndAlso
                                Not (JctObj(JctIndex).JctType = JctTypeEnum.jctCTRLVALVE OrElse JctObj(JctIndex).JctType = JctTypeEnum.jctFCV OrElse
                                JctObj(JctIndex).JctType = JctTypeEnum.jctPCV OrElse JctObj(JctIndex).JctType = JctTypeEnum.jctTCV OrElse
                                JctObj(JctIndex).JctType = JctTypeEnum.jctSUCTAP OrElse JctObj(JctIndex).JctType = JctTypeEnum.jctSurgeTank) Then
                    Continue For
                ElseIf (OutputGroup = OutputParamGroupEnum.paramGroupHexSmry Or OutputGroup = OutputParamGroupEnum.paramGroupHexTransient) AndAlso
                                Not (JctObj(JctIndex).JctType = JctTypeEnum.jctHX) Then
                    Continue For
                ElseIf (OutputGroup = OutputParamGroupEnum.paramGroupTankSmry Or OutputGroup = OutputParamGroupEnum.paramGroupTankTransient) AndAlso
                                Not (JctObj(JctIndex).JctType = JctTypeEnum.jctTank) Then
                    Continue For
                End If

                ' Without results, show input parameters only
                If Not OutputData.IsThereOutput Then
                    ' Without results, only parameters flagged as input types are shown.
                    If OutputProps(OutputGroupParameter).InputType = False Then Continue For
                End If

                ' Transient groups in a steady analysis are limited to input parameters, because
                ' there is no transient result to read.
                If IsParamGroupTransient(OutputGroup) AndAlso
                        FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady And
                        OutputProps(Math.Abs(OutputGroupParameter)).InputType = False Then
                    Continue For
                End If
                ' Without results, ordinary junction parameters and the transient GSC value are
                ' only shown for steady analyses.
                If Not OutputData.IsThereOutput Then
                    If (OutputGroup = OutputParamGroupEnum.paramGroupJct Or (OutputGroup = OutputParamGroupEnum.paramGroupJctTransient _
                       AndAlso OutputGroupParameter = JctOutputParametersIndices.OutputParamJctGSCValue)) Then
                        If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then Continue For
                    End If
                End If

                ' DispText starts with the parameter's label text, or empty when none is defined.
                ' The value is appended after it.
                Dim DispText As String = If(String.IsNullOrEmpty(OutputProps(OutputGroupParameter).VRText), "", OutputProps(OutputGroupParameter).VRText)
                ' Set selection for only one junction.
                Dim SelectJunction(MaxJctIndex) As Integer
                SelectJunction(JctIndex) = JctIndex

                ' Text-only parameters are fetched as strings into Var by the helper matching the
                ' group. Numeric parameters take the Else branch.
                If OutputProps(OutputGroupParameter).TextOnlyOutput Then
                    Dim Var(MaxJctIndex) As String
                    Select Case OutputGroup
                        Case OutputParamGroupEnum.paramGroupJct, OutputParamGroupEnum.paramGroupJctTransient
                            Call GetJctInputVars(Var, OutputGroupParameter, JctIndex, -1)
                        Case OutputParamGroupEnum.paramGroupPmpSmry, OutputParamGroupEnum.paramGroupPmpTransient
                            Call GetPumpSumTextOnlyVars(MaxJctIndex, SelectJunction, Var, OutputGroupParameter, JctIndex)
                        Case OutputParamGroupEnum.paramGroupValveSmry, OutputParamGroupEnum.paramGroupValveTransient
                            Call GetValveSumTextOnlyVars(MaxJctIndex, SelectJunction, Var, OutputGroupParameter, JctIndex, TimeStep)
                        Case OutputParamGroupEnum.paramGroupHexSmry, OutputParamGroupEnum.paramGroupHexTransient
                            Call GetHexSumTextOnlyVars(MaxJctIndex, SelectJunction, Var, OutputGroupParameter, JctIndex)
                        Case OutputParamGroupEnum.paramGroupTankSmry, OutputParamGroupEnum.paramGroupTankTransient
                            Call GetTankSumTextOnlyVars(MaxJctIndex, SelectJunction, Var, OutputGroupParameter, JctIndex)
                    End Select
                    ' Special junction parameters are read directly, except elevation, which
                    ' produces no entry at all.
                    If OutputGroup = OutputParamGroupEnum.paramGroupJctSpecial Then
                        If OutputGroupParameter = JctSpecialParameters.OutputParamSpecialJctElevation Then
                            Continue For
                        End If
                        DispText &= GetSpecialJctInputText(OutputGroupParameter, JctIndex)
                    Else
                        DispText &= Var(JctIndex)
                    End If
                Else
                    ' Populate Output Arrays with data values
                    ' "ValueArray" = array of data values.  "JctIndex" = junction index.
                    ' Populate "DispText" from output array for the "JctIndex"
                    Dim ValueArray(MaxJctIndex) As Double
                    ' Summary groups read time index 0. Transient groups, and any group when XTS
                    ' is enabled in an XTS analysis, read the requested TimeStep.
                    Dim CurrentTimeIndex As Integer = 0
                    Select Case OutputGroup
                        Case OutputParamGroupEnum.paramGroupJctTransient, OutputParamGroupEnum.paramGroupPmpTransient,
                        OutputParamGroupEnum.paramGroupHexTransient, OutputParamGroupEnum.paramGroupValveTransient,
                        OutputParamGroupEnum.paramGroupTankTransient
                            CurrentTimeIndex = TimeStep
                    End Select
                    'If the scenario mananger is turned on, need to account for that when determining how to populate the value array.
                    If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                        CurrentTimeIndex = TimeStep
                    End If
                    Select Case OutputGroup
                        Case OutputParamGroupEnum.paramGroupJct, OutputParamGroupEnum.paramGroupJctTransient
                            ' Output-only values are read from the output file when
                            ' UseOutputFileOnly is set. Input-type parameters never use that path.
                            GetJctOutputVars(ValueArray, OutputGroupParameter, OutputUnits, JctIndex, True, CurrentTimeIndex,
                                             (Not OutputProps(Math.Abs(OutputGroupParameter)).InputType AndAlso UseOutputFileOnly),
                                             5, CallFromRun)

                        Case OutputParamGroupEnum.paramGroupPmpSmry, OutputParamGroupEnum.paramGroupPmpTransient
                            GetPumpSumOutputVars(MaxJctIndex, SelectJunction, ValueArray, OutputGroupParameter, OutputUnits, JctIndex,
                                                 ViscousPumpCorrectionsExist(0), True, CurrentTimeIndex,
                                                 (Not OutputProps(Math.Abs(OutputGroupParameter)).InputType AndAlso UseOutputFileOnly))

                        Case OutputParamGroupEnum.paramGroupValveSmry, OutputParamGroupEnum.paramGroupValveTransient
                            GetValveSumOutputVars(MaxJctIndex, SelectJunction, ValueArray, OutputGroupParameter, OutputUnits, JctIndex,
                                                  True, CurrentTimeIndex,
                                                  (Not OutputProps(Math.Abs(OutputGroupParameter)).InputType AndAlso UseOutputFileOnly))

                        Case OutputParamGroupEnum.paramGroupHexSmry, OutputParamGroupEnum.paramGroupHexTransient
                            GetHexSumOutputVars(MaxJctIndex, SelectJunction, ValueArray, OutputGroupParameter, OutputUnits, JctIndex,
                                                True, CurrentTimeIndex, (Not OutputProps(Math.Abs(OutputGroupParameter)).InputType AndAlso UseOutputFileOnly))

                        Case OutputParamGroupEnum.paramGroupTankSmry, OutputParamGroupEnum.paramGroupTankTransient
                            GetTankSumOutputVars(MaxJctIndex, SelectJunction, ValueArray, OutputGroupParameter, OutputUnits, JctIndex,
                                                 True, CurrentTimeIndex, (Not OutputProps(Math.Abs(OutputGroupParameter)).InputType AndAlso UseOutputFileOnly))

                    End Select
                    '   Convert all output values to the proper units
                    If OutputProps(OutputGroupParameter).UsesUnits Then
                        ' OutputUnits is swapped for the custom display unit of the parameter's
                        ' unit type before it is appended to the text.
                        OutputUnits = Units_Mod.GetCustomDisplayUnit(OutputProps(OutputGroupParameter).UnitType, OutputUnits)
                    End If

                    ' Values at or below the special-output flag threshold mark missing or
                    ' unsolved results. Only values above it are formatted as numbers. Negative
                    ' values get an extra space, so "P=" followed by -3.2 reads "P= -3.2".
                    If ValueArray(JctIndex) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                        If ValueArray(JctIndex) < 0 Then DispText &= " "
                        DispText &= CommonNumbers.FormattedNumber(ValueArray(JctIndex), ValueArray(JctIndex), ValueArray(JctIndex), GlobalLayerSettings.NumDigits)
                        ' Units are appended to each value only when the legend-units option is
                        ' off. With it on, units are left out of the per-object text.
                        If OutputProps(OutputGroupParameter).UsesUnits = True And
                            GlobalLayerSettings.TextOptions(WorkspaceLayers_GlobalSettings.textoptEnum.textoptLegendUnits) = False Then
                            DispText &= " " & OutputUnits
                        End If
                    Else  ' Show Special Flags ** to add new flag, just add the conditions set to special output flags and add a description for the flag.
                        ' A flagged value reads as "no solution" when the junction's
                        ' SolutionStatus is set, and "n/a" otherwise. Both are lowercased.
                        If JctObj(JctIndex).SolutionStatus Then
                            DispText &= " " & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", "").ToLowerAFT
                        Else
                            DispText &= LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A", "", "", "", "", "", "").ToLowerAFT
                        End If
                    End If

                End If

                ' Each entry is encoded as group number, ID and the parameter's original Units,
                ' separated by "║", then "┴", then the text. For example, group 7, ID 12, units
                ' "psia" and text "P= 14.7 psia" give "7║12║psia┴P= 14.7 psia". The prefix uses
                ' SelectedParameter.Units, not the converted OutputUnits.
                DispText = CInt(SelectedParameter.Group) & "║" & SelectedParameter.ID & "║" & SelectedParameter.Units & "┴" & DispText
                DisplayTextInfo.DisplayTexts.Add(DispText)
            Catch ex As Exception

            End Try
        Next
    End Sub

#End Region
End Module
