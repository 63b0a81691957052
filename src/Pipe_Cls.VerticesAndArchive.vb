' Edits a pipe's per-vertex coordinate arrays, reverses a pipe's direction, keeps junction and
' event references in step when tags change, and writes or reads the pipe's comma-separated
' archive records. Vertex edits shift the coordinate arrays in place and size the
' actual-coordinate arrays from the diagram link's current point count. ReverseFlow rebuilds the
' diagram link with its points in reverse order, then reverses length segments, junction labels
' and initial flow so the model matches the drawing. The unarchive routine reads fields strictly
' by position through one shared cursor, so its read order must match the record layout field for
' field.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports System.Math
Imports Northwoods.Go
Partial Friend Class Pipe_Cls


    ''' <summary>
    ''' Inserts a vertex after position AfterVert. With AfterVert 0, it writes the vertex into the
    ''' slot indexed by the link's current point count. The diagram link's own point list is not
    ''' changed here.
    ''' </summary>
    Friend Sub AddVertex(ByRef AfterVert As Integer, ByRef X As Single, ByRef Y As Single, Optional ByRef Z As Single = 0)
        Dim I As Integer

        ' In EXE mode any runtime error is ignored and execution continues with the next
        ' statement, so a bad index later in the routine does not raise.
        If EXE_Mode Then On Error Resume Next
        ' Rejects positions outside 0 to the point count, and refuses to grow a link that already
        ' has 101 points.
        If AfterVert < 0 Or AfterVert > mGoPipe.RealLink.PointsCount Or mGoPipe.RealLink.PointsCount = 101 Then Exit Sub
        ' The actual-coordinate arrays are grown to one past the point count, keeping their
        ' contents, so the entries shifted below have room.
        ReDim Preserve mvarXactual(mGoPipe.RealLink.PointsCount + 1)
        ReDim Preserve mvarYactual(mGoPipe.RealLink.PointsCount + 1)
        ReDim Preserve mvarZactual(mGoPipe.RealLink.PointsCount + 1)

        If AfterVert = 0 Then
            mvarX(mGoPipe.RealLink.PointsCount) = X
            mvarY(mGoPipe.RealLink.PointsCount) = Y
            mvarZ(mGoPipe.RealLink.PointsCount) = Z
        Else
            'move points up one
            For I = mGoPipe.RealLink.PointsCount - 1 To AfterVert + 1 Step -1
                ' The loop runs downward, from the point count minus one to AfterVert plus one, so
                ' each entry is copied up before its own slot is overwritten. Going upward would
                ' copy one value across the whole range.
                mvarX(I + 1) = mvarX(I)
                mvarY(I + 1) = mvarY(I)
                mvarZ(I + 1) = mvarZ(I)
                mvarXactual(I + 1) = mvarXactual(I)
                mvarYactual(I + 1) = mvarYactual(I)
                mvarZactual(I + 1) = mvarZactual(I)
            Next

            'fill in the point inserted
            If X = 0 And Y = 0 And Z = 0 Then
                ' An all-zero X, Y, Z asks for a midpoint. After the shift, slot AfterVert+2 holds
                ' the old next vertex, so with AfterVert 2, X(2)=10 and old X(3)=20, the new X(3)
                ' is 15. A vertex exactly at the origin therefore cannot be inserted through this
                ' routine.
                mvarX(AfterVert + 1) = (mvarX(AfterVert) + mvarX(AfterVert + 2)) / 2
                mvarY(AfterVert + 1) = (mvarY(AfterVert) + mvarY(AfterVert + 2)) / 2
                mvarZ(AfterVert + 1) = (mvarZ(AfterVert) + mvarZ(AfterVert + 2)) / 2
            Else
                mvarX(AfterVert + 1) = X
                mvarY(AfterVert + 1) = Y
                mvarZ(AfterVert + 1) = Z
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes vertex VertexNum by shifting every later entry down one slot, then sizes the
    ''' actual-coordinate arrays to the point count.
    ''' </summary>
    Friend Sub RemoveVertex(ByRef VertexNum As Integer)
        Dim I As Integer

        If EXE_Mode Then On Error Resume Next
        ' Vertex numbers start at 1 here, and a link with only two points keeps both, so this
        ' routine never reduces a link below two points.
        If VertexNum <= 0 Or VertexNum > mGoPipe.RealLink.PointsCount Or mGoPipe.RealLink.PointsCount = 2 Then Exit Sub

        ' Example: removing vertex 2 of 4 copies slot 3 into slot 2 and slot 4 into slot 3, in all
        ' six arrays.
        For I = VertexNum To mGoPipe.RealLink.PointsCount - 1
            mvarX(I) = mvarX(I + 1)
            mvarY(I) = mvarY(I + 1)
            mvarZ(I) = mvarZ(I + 1)
            mvarXactual(I) = mvarXactual(I + 1)
            mvarYactual(I) = mvarYactual(I + 1)
            mvarZactual(I) = mvarZactual(I + 1)
        Next I
        ReDim Preserve mvarXactual(mGoPipe.RealLink.PointsCount)
        ReDim Preserve mvarYactual(mGoPipe.RealLink.PointsCount)
        ReDim Preserve mvarZactual(mGoPipe.RealLink.PointsCount)

    End Sub

    ''' <summary>
    ''' Reverses the pipe's direction by replacing its diagram link with a new one whose points run
    ''' the other way, then flips the model data that depends on direction.
    ''' </summary>
    Friend Sub ReverseFlow()
        Dim FromPort As GoPort
        Dim ToPort As GoPort
        Dim TempPts() As PointF
        Dim I As Integer
        Dim J As Integer
        Dim TempGo11 As AFTView_Pipe
        Dim ok As Boolean
        Dim Locked As Boolean

        ' The ports are captured before the old link is removed from the document, so the
        ' replacement can be connected to the same ports afterwards.
        FromPort = mGoPipe.FromPort
        ToPort = mGoPipe.ToPort

        If EXE_Mode Then On Error Resume Next

        ' The lock state is read before the link swap and written back afterwards, so reversing
        ' does not change it.
        Locked = Me.Locked
        FORMWorkspace.DiagramWS.Document.LinksLayer.Remove(mGoPipe)
        ' TempPts is filled back to front. With three points, TempPts(2)=point 0, TempPts(1)=point
        ' 1 and TempPts(0)=point 2.
        ReDim TempPts(mGoPipe.RealLink.PointsCount - 1)
        J = 0
        For I = mGoPipe.RealLink.PointsCount - 1 To 0 Step -1
            TempPts(I) = mGoPipe.RealLink.GetPoint(J)
            J = J + 1
        Next I
        ' A new view object is tied back to this pipe and given the reversed points. It is then
        ' added to the document, repositioned within the links layer and selected.
        TempGo11 = New AFTView_Pipe("")
        TempGo11.AFTPipe = Me
        For I = 0 To TempPts.Length - 1
            TempGo11.RealLink.AddPoint(TempPts(I))
        Next I
        FORMWorkspace.DiagramWS.Document.Add(TempGo11)

        FORMWorkspace.DiagramWS.Document.LinksLayer.MoveBefore(Nothing, TempGo11)
        FORMWorkspace.DiagramWS.Selection.Add(TempGo11)
        Me.Locked = Locked
        ' From here on mGoPipe refers to the new link, so the port connections below attach to it.
        mGoPipe = TempGo11

        If Not FromPort Is Nothing Then FromPort.AddSourceLink((mGoPipe))
        If Not ToPort Is Nothing Then ToPort.AddDestinationLink((mGoPipe))

        ' Segment data is reversed in two passes. Take three segments, begin elevation B and end
        ' elevations E1, E2, E3. The shift gives B, E1, E2, and swapping slots 1 and 3 gives E2,
        ' E1, B, the segment ends walked from the far end back. Lengths L1, L2, L3 become L3, L2,
        ' L1. With an odd count, the middle slot stays put.
        If mvarNumLengthSegments > 1 Then 'reverse the length segments
            For I = mvarNumLengthSegments To 2 Step -1
                mvarLengthSegmentEndElev(I) = mvarLengthSegmentEndElev(I - 1)
            Next I
            mvarLengthSegmentEndElev(1) = mvarBeginElevation
            For I = 1 To CInt(Int(mvarNumLengthSegments / 2))
                SwapSingle(mvarLengthSegmentEndElev(I), mvarLengthSegmentEndElev(mvarNumLengthSegments - I + 1))
                SwapSingle(mvarLengthSegmentLength(I), mvarLengthSegmentLength(mvarNumLengthSegments - I + 1))
                SwapSingle(mvarLengthSegmentLengthFeet(I), mvarLengthSegmentLengthFeet(mvarNumLengthSegments - I + 1))
            Next I
            ' SetPipeElevs then recomputes the pipe's elevations from the reordered segment data.
            SetPipeElevs()
        End If
        ' Both end junctions are notified while the labels still name the old ends; only
        ' afterwards are the labels and indexes swapped.
        If UpstreamJctLabel > 0 Then
            I = JctIndexFromTag(UpstreamJctLabel)
            ok = JctObj(I).ReversePipeTag(mvarNumber)
        End If
        If DownstreamJctLabel > 0 Then
            I = JctIndexFromTag(DownstreamJctLabel)
            ok = JctObj(I).ReversePipeTag(mvarNumber)
        End If
        SwapIntegers(UpstreamJctLabel, DownstreamJctLabel)
        SwapIntegers(UpstreamJctIndex, DownstreamJctIndex)
        ' The initial flow is negated only when its units are set, so a flow given in the old
        ' direction keeps its meaning in the new one.
        If UnitsExist(InitialFlowUnits) Then InitialFlow = (-InitialFlow)
        UpdateLabel(True)

        ' Force sets are updated only when any exist. SetEndElevationsToJcts runs last, so the end
        ' elevations come from the junctions in their new roles.
        If ForceSetManager.NumberofForceSets > 0 Then UpdateForceSetPipeDirection(PipeIndexFromTag(mvarNumber))

        SetEndElevationsToJcts()

    End Sub

    ''' <summary>
    ''' Attaches one end of the pipe to junction JctTag. A positive SgnPipeTag selects the
    ''' downstream end; zero or negative selects the upstream end. Returns the result of removing
    ''' the pipe from its previous junction, 0 when no removal happened, or -1 whenever PipeClosedBy
    ''' is set.
    ''' </summary>
    Friend Function UpdateJctTag(ByRef SgnPipeTag As Integer, ByRef JctTag As Integer, ByRef JctIndex As Integer, ByRef OnlyUpdateTag As Boolean, Optional ByVal FromLoad As Boolean = False) As Integer
        Dim jctNum As Integer = 0
        Dim OldTag As Integer
        Dim def As Boolean
        Dim k As Integer
        Dim ret As Integer = 0

        ' A JctIndex of 0 with a positive tag means the index must be looked up from the tag;
        ' otherwise the given index is used as is.
        If JctIndex = 0 And JctTag > 0 Then
            jctNum = JctIndexFromTag(JctTag)
        Else
            jctNum = JctIndex
        End If

        'find old jct tag from pipe
        If SgnPipeTag > 0 Then 'negative pipe number indicates upstream jct
            OldTag = DownstreamJctLabel
        Else
            OldTag = UpstreamJctLabel
        End If

        'if the new jct tag is not same as old then remove the pipe from the old jct
        If OldTag <> JctTag And OldTag > 0 And JctTag > 0 And Not OnlyUpdateTag Then
            ' The pipe is detached from its old junction only when both tags are positive and
            ' differ, the caller asks for more than a tag update, and the old junction is found.
            ' When both ends share one junction, the pipe is left on it, since the other end still
            ' connects there.
            k = JctIndexFromTag(OldTag)
            If k > 0 Then
                If Not (UpstreamJctLabel = DownstreamJctLabel) Then
                    ret = JctObj(k).RemovePipe(mvarNumber)
                End If
            End If
        End If

        'update the jct tags in the pipe object
        If OldTag <> JctTag Then
            ' A JctTag of 0 still overwrites a different old tag here, leaving that end unattached
            ' without calling RemovePipe.
            If SgnPipeTag > 0 Then
                DownstreamJctLabel = JctTag
                DownstreamJctIndex = jctNum
            Else
                UpstreamJctLabel = JctTag
                UpstreamJctIndex = jctNum
            End If
        End If

        def = Me.IsPipeDefined(True, FromLoad) 'need to do this to update the elevations of the pipe
        ' A non-empty PipeClosedBy overrides any removal result with -1.
        If Not String.IsNullOrEmpty(PipeClosedBy) Then ret = -1
        UpdateJctTag = ret
    End Function


    ''' <summary>
    ''' Replaces OldTag with NewTag wherever junction data refers to this pipe: the two end
    ''' junctions, event references held by every junction, and relief valves that sense remotely
    ''' from this pipe.
    ''' </summary>
    Friend Sub ChangeJctsOnNumChange(ByRef OldTag As Integer, ByRef NewTag As Integer)
        Dim TCount As Integer
        Dim TempRef As Object
        Dim J As Integer
        Dim K As Integer
        Dim JK As Integer
        Dim NumTypes As Integer
        ' A label of 0 means that end has no junction, and a lookup result of 0 means the label
        ' was not found; both skip the update.
        If UpstreamJctLabel > 0 Then
            K = JctIndexFromTag(UpstreamJctLabel)
            If K > 0 Then
                JctObj(K).ChangePipeTag(OldTag, NewTag)
            End If
        End If
        If DownstreamJctLabel > 0 Then
            K = JctIndexFromTag(DownstreamJctLabel)
            If K > 0 Then
                JctObj(K).ChangePipeTag(OldTag, NewTag)
            End If
        End If

        ' Each junction's specific type is reached through an Object variable by late binding,
        ' which Option Strict Off allows. Only junctions with events whose AbsoluteTime is at
        ' least the single-event type are examined, and both event slots 0 and 1 are checked.
        For J = 1 To MaxJctIndex
            'Update any events that use this pipe as a force
            TempRef = JctObj(J).SpecificJunctionType
            If TempRef.JctHasEvents Then
                If TempRef.AbsoluteTime >= TransientTypeEnum.TransientTypeSingleEvent Then
                    For TCount = 0 To 1
                        JK = EventParameterType(TempRef.EventParameter(TCount))    '  1 is a pipe segment number
                        ' Only parameters whose type code is -1 or lower are treated as pipe
                        ' references, and an OldTag of 0 is never matched, so an event object of 0
                        ' is never renumbered.
                        If JK <= -1 And OldTag > 0 Then
                            If TempRef.EventFirstObject(TCount) = OldTag Then TempRef.EventFirstObject(TCount) = NewTag
                            If TempRef.EventSecondObject(TCount) = OldTag Then TempRef.EventSecondObject(TCount) = NewTag
                        End If

                    Next TCount
                End If
            End If
            ' The reference is cleared on each pass, so no junction type stays held after the
            ' loop.
            TempRef = Nothing
        Next J
        ' Relief valves are counted separately from junctions. A valve is renumbered only when
        ' remote sensing is on and its remote pipe is OldTag.
        NumTypes = ComponentData.NumberOfComponentTypes(ComponentData.objtypesEnum.objtypeReliefValve)
        For J = 1 To NumTypes
            With JctReliefValve(J).JReliefValve
                If .UseRemoteSensing And .RemotePipeNumber = OldTag Then .RemotePipeNumber = NewTag
            End With
        Next J
    End Sub

    ''' <summary>
    ''' Releases the pipe's helper objects and clears its design alerts when the pipe is torn down.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()


        mvarMDStore = Nothing
        ClearAllDesignAlerts()
        mvarViscosityData = Nothing
        mvarAddLossObj = Nothing
        NSLResistanceData = Nothing
    End Sub


    ''' <summary>
    ''' Builds one comma-separated output record: the pipe number, then 13 values in fixed order.
    ''' These are flow, R, inlet and outlet pressure, inlet and outlet temperature, rho, mu, inlet
    ''' and outlet vp, model status, the partial-emptied flag and its time. A reader must take the
    ''' fields in this same order.
    ''' </summary>
    Friend Function ArchiveOutput() As String

        Dim retstr As New StringBuilder
        If EXE_Mode Then On Error Resume Next

        retstr.Append(ToSTR(mvarNumber))
        retstr.Append("," & CDecimalWrite(ToSTR(OutputFlowPipe)))
        retstr.Append("," & CDecimalWrite(ToSTR(OutputRPipe)))

        retstr.Append("," & CDecimalWrite(ToSTR(mvarPipePressureInlet)))
        retstr.Append("," & CDecimalWrite(ToSTR(mvarPipePressureOutlet)))
        retstr.Append("," & CDecimalWrite(ToSTR(mvarPipeTempInlet)))
        retstr.Append("," & CDecimalWrite(ToSTR(mvarPipeTempOutlet)))
        retstr.Append("," & CDecimalWrite(ToSTR(CDbl(mvarrho))))
        retstr.Append("," & CDecimalWrite(ToSTR(CDbl(mvarmu))))
        retstr.Append("," & CDecimalWrite(ToSTR(CDbl(mvarvpInlet))))
        retstr.Append("," & CDecimalWrite(ToSTR(CDbl(mvarvpOutlet))))
        retstr.Append("," & CDecimalWrite(ToSTR(ModelStatus)))
        ' The flag is turned into text, back into a Boolean with CBool, then written through
        ' CBooleanWrite rather than CDecimalWrite.
        retstr.Append("," & CBooleanWrite(CBool(ToSTR(PartialPipeEmptiedFlag))))
        retstr.Append("," & CDecimalWrite(ToSTR(PartialPipeEmptiedTime)))

        Return retstr.ToString
    End Function

    ''' <summary>
    ''' Restores this pipe's optimization results from a comma-separated record. I1 starts at 1 and
    ''' is the read position shared by every Get call, so fields are taken strictly by position.
    ''' Skipping one read misaligns every later field.
    ''' </summary>
    Friend Sub UnarchiveOptimizationOutput(ByRef ArchiveString As String)
        Dim Intx As Integer
        Dim I As Integer
        Dim I1 As Integer
        Dim LoadedPipeTag As Integer
        Dim SS As Integer
        Dim Dummy As Integer
        Dim Intg As Integer
        Dim Intg2 As Single
        Dim TempStr As String
        Dim LoadedLengthSegments As Integer

        If EXE_Mode Then On Error Resume Next

        ' The first three integers are the stored pipe tag, a flag saying whether cost-type blocks
        ' follow (1 means they do), and a length-segment count. LoadedPipeTag is reused below as a
        ' scratch integer for counts and types.
        I1 = 1
        Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedPipeTag, Dummy)
        Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, Intx, Dummy)
        Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedLengthSegments, Dummy)
        ' Nothing past these three fields is read unless automated sizing is used somewhere, and
        ' the layout that follows depends on this pipe's optimization scenario.
        If (IsAutomatedSizingUsedAny()) Then
            Select Case mvarOptimizeFlag

                Case FrmOptimizeScenario.OptimizationScenarios.Pressure_Response
                    ' Reads a constraint count and a parameter count per constraint. The status
                    ' table is filled only when the parameter count is positive and the constraint
                    ' count equals mvarNumConstraints. For example, 3 constraints with 2
                    ' parameters read 6 integers into rows 1 to 3, columns 1 and 2.
                    Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedPipeTag, Dummy)
                    Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, mvarMaxNumConstParams, Dummy)
                    If mvarMaxNumConstParams > 0 And LoadedPipeTag = mvarNumConstraints Then 'set the new values
                        Call ResetContinousConstraintStatus(mvarMaxNumConstParams)
                        For SS = 1 To LoadedPipeTag
                            For I = 1 To mvarMaxNumConstParams
                                Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, Intg, Dummy)
                                mvarContinousConstraintStatus(SS, I) = Intg
                            Next I
                        Next SS
                    Else
                        ' On a mismatch, constraint count times parameter count integers are still
                        ' read and dropped, so the cursor reaches the fields after them, and the
                        ' table is reset with 0.
                        For SS = 1 To LoadedPipeTag * mvarMaxNumConstParams
                            Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, Intg, Dummy)
                        Next SS
                        Call ResetContinousConstraintStatus(0)
                    End If

                    ' Two strings are read and discarded before the original total cost.
                    Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), TempStr, Dummy, True)
                    Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), TempStr, Dummy, True)
                    Call GetSingleData(ArchiveString, I1, sepTypeEnum.cComma, OriginalTotalCost, Dummy)

                Case FrmOptimizeScenario.OptimizationScenarios.Least_Cost_Diameter
                    ' When the flag is 1, two cost blocks follow, first for the pipe and then for
                    ' added losses. Each block is a count followed by triples of integer type,
                    ' single amount and string description. ResetCostTypeAmounts is called with
                    ' each count, and the loops run to mvarNumCostTypeAmounts and
                    ' mvarNumAddLossCostTypeAmounts.
                    If Intx = 1 Then
                        LoadedPipeTag = 0
                        Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedPipeTag, Dummy)
                        Call ResetCostTypeAmounts(LoadedPipeTag, ComponentData.objtypesEnum.objtypePipe)
                        For SS = 1 To mvarNumCostTypeAmounts
                            Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedPipeTag, Dummy)
                            CostType(SS) = LoadedPipeTag
                            Call GetSingleData(ArchiveString, I1, sepTypeEnum.cComma, Intg2, Dummy)
                            CostTypeAmount(SS) = Intg2
                            Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), TempStr, Dummy, True)
                            CostTypeDBDesc(SS) = TempStr
                        Next SS
                        LoadedPipeTag = 0
                        Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedPipeTag, Dummy)
                        Call ResetCostTypeAmounts(LoadedPipeTag, ComponentData.objtypesEnum.objtypeAddLoss)
                        For SS = 1 To mvarNumAddLossCostTypeAmounts
                            Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedPipeTag, Dummy)
                            AddLossCostType(SS) = LoadedPipeTag
                            Call GetSingleData(ArchiveString, I1, sepTypeEnum.cComma, Intg2, Dummy)
                            AddLossCostTypeAmount(SS) = Intg2
                            Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), TempStr, Dummy, True)
                            AddLossCostTypeDBDesc(SS) = TempStr
                        Next SS
                    End If
                    ' Same constraint layout as the pressure-response case, but on a mismatch this
                    ' branch only resets the table.
                    Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedPipeTag, Dummy)
                    Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, mvarMaxNumConstParams, Dummy)
                    If mvarMaxNumConstParams > 0 And LoadedPipeTag = mvarNumConstraints Then 'set the new values
                        Call ResetContinousConstraintStatus(mvarMaxNumConstParams)
                        For SS = 1 To LoadedPipeTag
                            For I = 1 To mvarMaxNumConstParams
                                Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, Intg, Dummy)
                                mvarContinousConstraintStatus(SS, I) = Intg
                            Next I
                        Next SS
                    Else
                        Call ResetContinousConstraintStatus(0)
                    End If

                    Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), TempStr, Dummy, True)
                    Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), TempStr, Dummy, True)
                    Call GetSingleData(ArchiveString, I1, sepTypeEnum.cComma, OriginalTotalCost, Dummy)

                Case FrmOptimizeScenario.OptimizationScenarios.Steady_State_Pressure_Response, FrmOptimizeScenario.OptimizationScenarios.Transient_Pressure_Response
                    ' Steady-state and transient scenarios start with the solver diameter in feet
                    ' and area in square feet, then the geometry code, material, size and material
                    ' type.
                    Call GetSingleData(ArchiveString, I1, sepTypeEnum.cComma, mvarSolverIDFeet, Dummy)
                    Call GetSingleData(ArchiveString, I1, sepTypeEnum.cComma, mvarSolverAreaSqFt, Dummy)

                    Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, Geometry, Dummy)
                    Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), Material, Dummy, True)

                    Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), SolverSize, Dummy, True)
                    Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), SolverMaterialType, Dummy, True)

                    If Geometry = 4 Then 'dont forget to set the duct height and width dimensions
                        mvarSolverDuctWidthFeet = GetMaterialDuctWidth_Feet(Material, SolverSize, SolverMaterialType)
                        mvarSolverDuctHeightFeet = GetMaterialDuctHeight_Feet(Material, SolverSize, SolverMaterialType)
                    End If
                    ' CalcPipeArea runs for the solver dimension in every case, after any duct
                    ' sizes have been looked up from material, size and material type.
                    CalcPipeArea(diaChangeEnum.diaSolver, True)
                    Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), TempStr, Dummy, True)

                    ' After one discarded string come the continuous diameter, width and height in
                    ' feet, then the discrete count derived from each.
                    Call GetSingleData(ArchiveString, I1, sepTypeEnum.cComma, ContinuousDiaFt, Dummy)
                    Call GetSingleData(ArchiveString, I1, sepTypeEnum.cComma, ContinuousWidthFt, Dummy)
                    Call GetSingleData(ArchiveString, I1, sepTypeEnum.cComma, ContinuousHeightFt, Dummy)
                    Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, DiaNumDiscreteFromCont, Dummy)
                    Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, WidthNumDiscreteFromCont, Dummy)
                    Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, HeightNumDiscreteFromCont, Dummy)

                    ' The cost blocks and the constraint table follow the same layout as in the
                    ' least-cost case.
                    If Intx = 1 Then
                        LoadedPipeTag = 0
                        Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedPipeTag, Dummy)
                        Call ResetCostTypeAmounts(LoadedPipeTag, ComponentData.objtypesEnum.objtypePipe)
                        For SS = 1 To mvarNumCostTypeAmounts
                            Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedPipeTag, Dummy)
                            CostType(SS) = LoadedPipeTag
                            Call GetSingleData(ArchiveString, I1, sepTypeEnum.cComma, Intg2, Dummy)
                            CostTypeAmount(SS) = Intg2
                            Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), TempStr, Dummy, True)
                            CostTypeDBDesc(SS) = TempStr
                        Next SS
                        LoadedPipeTag = 0
                        Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedPipeTag, Dummy)
                        Call ResetCostTypeAmounts(LoadedPipeTag, ComponentData.objtypesEnum.objtypeAddLoss)
                        For SS = 1 To mvarNumAddLossCostTypeAmounts
                            Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedPipeTag, Dummy)
                            AddLossCostType(SS) = LoadedPipeTag
                            Call GetSingleData(ArchiveString, I1, sepTypeEnum.cComma, Intg2, Dummy)
                            AddLossCostTypeAmount(SS) = Intg2
                            Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), TempStr, Dummy, True)
                            AddLossCostTypeDBDesc(SS) = TempStr
                        Next SS
                    End If

                    Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, LoadedPipeTag, Dummy)
                    Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, mvarMaxNumConstParams, Dummy)

                    If mvarMaxNumConstParams > 0 And LoadedPipeTag = mvarNumConstraints Then 'set the new values
                        Call ResetContinousConstraintStatus(mvarMaxNumConstParams)
                        For SS = 1 To LoadedPipeTag
                            For I = 1 To mvarMaxNumConstParams
                                Call GetIntegerData(ArchiveString, I1, sepTypeEnum.cComma, Intg, Dummy)
                                mvarContinousConstraintStatus(SS, I) = Intg
                            Next I
                        Next SS
                    Else
                        Call ResetContinousConstraintStatus(0)
                    End If

                    ' The record ends with two discarded strings and the original total cost, as
                    ' in the other scenarios.
                    Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), TempStr, Dummy, True)
                    Call GetStringData(ArchiveString, I1, (sepTypeEnum.cComma), TempStr, Dummy, True)
                    Call GetSingleData(ArchiveString, I1, sepTypeEnum.cComma, OriginalTotalCost, Dummy)

            End Select
        End If
    End Sub



End Class
