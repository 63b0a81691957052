' Finds which junctions in the model can be removed by merging the two pipes on either side of
' them, and carries out such a merge on request. Building a JoinManager reconnects the model, then
' classifies every junction index by building and running a tree of Check nodes, and stores one
' JoinTable row per junction with its JoinType and the failure messages. ExecuteJoin takes one
' row's tag and folds the downstream pipe into the upstream pipe (design factors, length segments,
' force sets, losses, an equivalent junction K and the drawn path). It then deletes the downstream
' pipe and the junction, and restores the per-connection data at the far junction. All work goes
' through the shared JctObj and PipeObj collections, with solver connection indexes reset before
' and after the merge, and the merge is recorded as a paired delete and add undo action.
Option Strict Off
Option Explicit On

Imports ImpulseEventArgs
Imports ImpulseInterfaces
Imports System.Collections.Generic
Imports System.Drawing
Imports C1.Win.C1Ribbon
Imports DevExpress.XtraCharts
Imports DevExpress.XtraTreeList
Imports NationalInstruments.Analysis.Functions

Module JoinPipes

    ''' <summary>
    ''' Holds the classification table for one pass over the model. The table is built once in the
    ''' constructor, so a join made through ExecuteJoin does not reclassify the remaining rows.
    ''' </summary>
    Friend Class JoinManager

        ''' <summary>
        ''' One JoinTable row per junction index, filled by PopulateDataSet. ExecuteJoin looks rows
        ''' up by their Tag column.
        ''' </summary>
        Friend Data As JoinPipesDataSet

        ''' <summary>
        ''' The connection reset must come before classification, because the checks read pipe
        ''' counts, signed pipe indexes and pipe begin elevations that these calls refresh.
        ''' </summary>
        Friend Sub New()

            PrepareForChecks()
            PopulateDataSet()

        End Sub

        ''' <summary>
        ''' Clears solver connection indexes for both pipes and junctions, reconnects everything,
        ''' and pulls pipe end elevations from their junctions. Without this, checks such as the
        ''' slope comparison could use stale elevations.
        ''' </summary>
        Private Sub PrepareForChecks()
            SetSolverObjConnectionIndexes(objtypesEnum.objtypeBoth, 0)
            AutoConnectAll(True)
            ResetPipeElevationsToJcts()
        End Sub

        ''' <summary>
        ''' Replaces any earlier table with a fresh one. Junction indexes are walked from 1 to
        ''' MaxJctIndex, so index 0 is never classified.
        ''' </summary>
        Private Sub PopulateDataSet()

            Dim Result As JoinType

            Data = New JoinPipesDataSet

            For i As Int32 = 1 To MaxJctIndex
                Dim Details As String
                Dim Join As Boolean

                ' Join, Result and Details are filled ByRef. Join is True only for AutoJoinable,
                ' so rows that would lose data start unticked.
                ClassifyJunction(i, Join, Result, Details)
                Data.JoinTable.AddJoinTableRow(Join, i, JctObj(i).Number, JctObj(i).Name, Details, Result, JctObj(i).Selected, True)
            Next i

        End Sub

        ''' <summary>
        ''' Counts the rows that could be joined, whether or not they lose data. NotJoinable and
        ''' Unset rows are excluded, and the Join flag is not consulted.
        ''' </summary>
        Friend Function GetNumberCombinableJunctions() As Int32

            Dim Result As Int32 = 0

            For Each Row As JoinPipesDataSet.JoinTableRow In Data.JoinTable
                If Row.Type = JoinType.AutoJoinable OrElse Row.Type = JoinType.JoinableWithDataLoss Then
                    Result += 1
                End If
            Next

            Return Result

        End Function

        ''' <summary>
        ''' Merges the pipes around the junction whose row has this tag. The upstream pipe survives;
        ''' the downstream pipe and the junction are deleted. The order matters: data is read from
        ''' the downstream pipe and the far junction before deletion, and junction indexes are
        ''' looked up again afterwards.
        ''' </summary>
        Friend Sub ExecuteJoin(JctTag As Int32)

            Dim Row As JoinPipesDataSet.JoinTableRow = Nothing

            For Each R As JoinPipesDataSet.JoinTableRow In Data.JoinTable
                If R.Tag = JctTag Then
                    Row = R
                    Exit For
                End If
            Next

            ' Refuses any row that is missing, not classified as joinable, unticked, or has Shown
            ' False. The bare Exception carries no message, so callers must filter rows the same
            ' way first.
            If Row Is Nothing OrElse Row.Type = JoinType.NotJoinable OrElse Row.Type = JoinType.Unset OrElse Not Row.Join OrElse Not Row.Shown Then
                Throw New Exception
            End If

            ' Classification already required exactly two pipes with opposite reference
            ' directions, so one upstream and one downstream pipe are expected here.
            Dim MyJct As JunctionCommon = JctObj(JctIndexFromTag(Row.Tag))

            Dim UpPipe As Pipe_Cls = PipeObj(MyJct.GetUpstreamPipeIndex(False))
            Dim DnPipe As Pipe_Cls = PipeObj(MyJct.GetDownstreamPipeIndex)

            Dim SavedBranchElevationDelta As Single, SavedBranchKIn As Single, SavedBranchKOut As Single
            Dim SavedPipeRef As Int32

            ' Reconnects before selecting, so the clipboard snapshot of the junction and both
            ' pipes reflects the current connections.
            SetSolverObjConnectionIndexes(objtypesEnum.objtypeBoth, 0)
            ResetPipeElevationsToJcts()
            SelectedObjs.ClearAllSelections()
            SelectedObjs.AddSelectedJct(MyJct.JctIndex)
            SelectedObjs.AddSelectedPipe(UpPipe.PipeIndex)
            SelectedObjs.AddSelectedPipe(DnPipe.PipeIndex)

            Dim ClipboardString As String
            ' The snapshot of the junction and both pipes goes into a delete undo action of the
            ' join-pipes set. Together with the add action recorded after the merge, it lets undo
            ' bring back the original three objects.
            BuildClipString(ClipboardString, 0)
            UndoRedoManager.AddAction_WorkspaceDelete(ClipboardString, UndoRedoMgr.ActionSetTypeEnum.actionSetJoinPipesJcts, False)

            ' The input design factor becomes a length-weighted average. For example, 1.0 over 100
            ' ft and 1.2 over 300 ft give (100 + 360) / 400 = 1.15.
            If UpPipe.DesignFactor(diaChangeEnum.diaInput) <> DnPipe.DesignFactor(diaChangeEnum.diaInput) Then
                UpPipe.DesignFactor(diaChangeEnum.diaInput) = (UpPipe.DesignFactor(diaChangeEnum.diaInput) * UpPipe.LengthTotalFeet + DnPipe.DesignFactor(diaChangeEnum.diaInput) * DnPipe.LengthTotalFeet) / (UpPipe.LengthTotalFeet + DnPipe.LengthTotalFeet)
            End If
            ' The loss design factor is weighted by each pipe's added loss K. If both Ks are zero
            ' there is no weight, so the upstream value is kept. The non-short-circuit Or
            ' evaluates both AddLossK calls.
            If UpPipe.DesignFactorLosses <> DnPipe.DesignFactorLosses Then
                If UpPipe.AddLossK(False) > 0 Or DnPipe.AddLossK(False) > 0 Then
                    UpPipe.DesignFactorLosses = (UpPipe.DesignFactorLosses * UpPipe.AddLossK(False) + DnPipe.DesignFactorLosses * DnPipe.AddLossK(False)) / (UpPipe.AddLossK(False) + DnPipe.AddLossK(False))
                End If
            End If

            ' Slope is the rise over the first length segment divided by total length. For a
            ' single-segment pipe that is the overall gradient.
            Dim UpSlope As Single = (UpPipe.LengthSegmentEndElevFeet(1) - UpPipe.BeginElevFeet) / UpPipe.LengthTotalFeet
            Dim DnSlope As Single = (DnPipe.LengthSegmentEndElevFeet(1) - DnPipe.BeginElevFeet) / DnPipe.LengthTotalFeet

            ' AndAlso binds tighter than OrElse. Arrow and xStream therefore always take the first
            ' branch, while other applications take it only when both pipes are single-segment and
            ' NearRealNumbers accepts the two slopes with 0.99.
            If NearRealNumbers(UpSlope, DnSlope, 0.99) AndAlso UpPipe.NumLengthSegments <= 1 AndAlso DnPipe.NumLengthSegments <= 1 OrElse GetAppNumber("") = applicationTypeEnum.appTypeArrow OrElse GetAppNumber("") = applicationTypeEnum.appTypeXStream Then
                ' Only the first segment is lengthened, by the downstream first-segment length
                ' converted into the upstream length units. The upstream end elevation is then
                ' left to come from the junctions.
                UpPipe.LengthSegmentLength(1) += DnPipe.LengthSegmentLength(1) * GetConversionFactor(DimensionEnum.dimLength, DnPipe.LengthUnits, UpPipe.LengthUnits)
                ' The feet copy of the segment length is recomputed from the new user-unit length
                ' so the two stay consistent before SetPipeLength totals them.
                UpPipe.LengthSegmentLengthFeet(1) = UpPipe.LengthSegmentLength(1) * GetConversionFactor(DimensionEnum.dimLength, UpPipe.LengthUnits, "feet")
                UpPipe.SetPipeLength()
            Else
                ' Otherwise each downstream segment is appended in order, with both length and end
                ' elevation converted into the upstream pipe's units. This keeps a bent elevation
                ' profile.
                For i As Int32 = 1 To DnPipe.NumLengthSegments
                    Dim Length As Single = DnPipe.LengthSegmentLength(i) * GetConversionFactor(DimensionEnum.dimLength, DnPipe.LengthUnits, UpPipe.LengthUnits)
                    Dim Elev As Single = DnPipe.LengthSegmentEndElev(i) * GetConversionFactor(DimensionEnum.dimLength, DnPipe.ElevationUnits, UpPipe.ElevationUnits)
                    UpPipe.AddLengthSegment(Length, Elev)
                Next
            End If

            ' With Option Strict Off, a nonzero count reads as True, so force sets are only
            ' scanned when at least one exists.
            If ForceSetManager.NumberofForceSets Then
                For FSIndex As Int32 = 1 To ForceSetManager.NumberofForceSets
                    Dim ForceSet As ForceSet = ForceSetManager.Item(FSIndex)
                    ' Force sets of type 1 are left untouched. For the others, an endpoint on the
                    ' downstream pipe is moved onto the upstream pipe.
                    If ForceSet.ForceSetType <> 1 Then
                        If ForceSet.FromPipeTag = DnPipe.Number Then
                            ForceSet.FromPipeTag = UpPipe.Number
                            ' The new position is measured from the far end of the merged pipe.
                            ' This needs UpPipe.LengthTotalFeet to already include the appended
                            ' length. For example, an up pipe of 100 ft merged with a down pipe of
                            ' 50 ft gives 150 ft, and a point at 20 ft on the down pipe maps to
                            ' 150 − (50 − 20) = 120 ft.
                            ForceSet.FromPipeLength = Convert_From_Feet(ForceSetManager.ForceSetLengthUnits) * (UpPipe.LengthTotalFeet - (DnPipe.LengthTotalFeet - ForceSet.FromPipeLength * Convert_To_Feet(ForceSetManager.ForceSetLengthUnits)))
                        End If
                        If ForceSet.ToPipeTag = DnPipe.Number Then
                            ForceSet.ToPipeTag = UpPipe.Number
                            ForceSet.ToPipeLength = Convert_From_Feet(ForceSetManager.ForceSetLengthUnits) * (UpPipe.LengthTotalFeet - (DnPipe.LengthTotalFeet - ForceSet.ToPipeLength * Convert_To_Feet(ForceSetManager.ForceSetLengthUnits)))
                        End If
                    End If
                Next FSIndex
            End If

            ' Add all the pipe losses of the down pipe to the up pipe
            UpPipe.AddLossObj.ParseLossString(DnPipe.AddLossObj.BuildLossString, True)
            ' The loss string is rebuilt from the merged loss object so the stored text matches
            ' the losses just parsed in.
            UpPipe.PipeLossString = UpPipe.mvarAddLossObj.BuildLossString()

            ' If the other pipe is closed, the up pipe is closed too
            If DnPipe.SpecialCondition = specconModels.specconModelClosed Then UpPipe.SpecialCondition = specconModels.specconModelClosed

            ' The junction's own loss becomes a K on the merged pipe. It is divided by the merged
            ' loss design factor so that applying that factor later gives back the junction's
            ' factored K.
            Dim CombinedK As Single = GetJunctionEquivalentK(MyJct, UpPipe, DnPipe) / UpPipe.DesignFactorLosses

            If CombinedK > 0 Then
                ' The item is added only for a positive K, so a handbook valve (K 0 from
                ' GetJunctionEquivalentK) adds nothing here.
                UpPipe.AddNewLossToPipe(800, 1, FittingLossItem.addlossCatEnum.addlossCatSpecial, CombinedK, -1)
            End If

            Dim selectedHandBookComment As Int32 = GetHandBookID(MyJct)

            ' This handbook item is always added with K 0, even when GetHandBookID returns −1 for
            ' junctions that are not handbook valves.
            UpPipe.AddNewLossToPipe(selectedHandBookComment, 1, FittingLossItem.addlossCatEnum.addlossCatValve, 0, -1)

            ' The junction at the downstream pipe's far end will be reconnected to the upstream
            ' pipe. Its Number is kept because its index may change when objects are deleted.
            Dim DnJctIndex As Int32 = DnPipe.JctIndexAtPipeEnd(2)
            Dim DnJctTag As Int32 = JctObj(DnJctIndex).Number

            Dim ComboIndex As Int32

            ' Only these four junction types keep per-connection data that must survive the pipe
            ' swap. For other types, ComboIndex stays 0 and nothing is saved or restored.
            Select Case JctObj(DnJctIndex).JctType
                Case _
                    JunctionTypeEnum.BRANCH,
                    JunctionTypeEnum.PKNOWN,
                    JunctionTypeEnum.SURGE_TANK,
                    JunctionTypeEnum.TANK

                    ' ComboIndex is the downstream pipe's slot at the far junction. The saved
                    ' values are written back to the same slot after the upstream pipe is
                    ' connected there.
                    For i As Int32 = 1 To JctObj(DnJctIndex).NumberOfPipes
                        If JctObj(DnJctIndex).PipeIndex(i) = DnPipe.PipeIndex Then
                            ComboIndex = i
                            Exit For
                        End If
                    Next

                    Select Case JctObj(DnJctIndex).JctType
                        Case JunctionTypeEnum.BRANCH
                            SavedBranchElevationDelta = JctObj(DnJctIndex).JBranch.ElevationDelta(ComboIndex)
                            SavedBranchKIn = JctObj(DnJctIndex).JBranch.K_In(ComboIndex)
                            SavedBranchKOut = JctObj(DnJctIndex).JBranch.K_Out(ComboIndex)

                        Case JunctionTypeEnum.PKNOWN
                            SavedBranchElevationDelta = JctObj(DnJctIndex).JPresKnown.ElevationDelta(ComboIndex)
                            SavedBranchKIn = JctObj(DnJctIndex).JPresKnown.K_In(ComboIndex)
                            SavedBranchKOut = JctObj(DnJctIndex).JPresKnown.K_Out(ComboIndex)

                        Case JunctionTypeEnum.SURGE_TANK
                            SavedBranchKIn = JctObj(DnJctIndex).JSurgeTank.K_In(ComboIndex)
                            SavedBranchKOut = JctObj(DnJctIndex).JSurgeTank.K_Out(ComboIndex)

                        Case JunctionTypeEnum.TANK
                            ' A tank keeps pipe depth in feet. It is converted into the tank's
                            ' depth units here, and the saved value is a depth rather than an
                            ' elevation delta.
                            SavedBranchElevationDelta = JctObj(DnJctIndex).JTank.PipeDepth(ComboIndex) * Convert_From_Feet(JctObj(DnJctIndex).JTank.DepthUnits)
                            SavedBranchKIn = JctObj(DnJctIndex).JTank.K_In(ComboIndex)
                            SavedBranchKOut = JctObj(DnJctIndex).JTank.K_Out(ComboIndex)
                    End Select
            End Select

            Dim MyVertices As New List(Of PointF)()

            ' The merged drawing path is all upstream link points followed by the downstream link
            ' points, so the surviving link follows both original routes.
            For i As Int32 = 0 To CType(UpPipe.GoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount - 1
                MyVertices.Add(CType(UpPipe.GoPipe.RealLink, Northwoods.Go.GoStroke).GetPoint(i))
            Next
            For i As Int32 = 1 To CType(DnPipe.GoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount - 1 'Don't need the first point because it's identical to the last point of the Pipeline created above
                MyVertices.Add(CType(DnPipe.GoPipe.RealLink, Northwoods.Go.GoStroke).GetPoint(i))
            Next

            ' Replacing the points and then removing extra vertices drops the collinear or
            ' duplicate points left where the two paths met.
            CType(UpPipe.GoPipe.RealLink, Northwoods.Go.GoStroke).SetPoints(MyVertices.ToArray)
            UpPipe.GoPipe.RemoveExtraVerticies_New()

            UpPipe.UpdateLabel(True)

            ' The downstream pipe is deleted before the junction. SavedPipeRef is passed to both
            ' deletions.
            SwitchAndDelPipe(DnPipe.PipeIndex, SavedPipeRef, True)
            SwitchAndDelJct(MyJct.JctIndex, SavedPipeRef, False, True)

            ' The merged pipe is recorded as an add action in the same join-pipes set as the
            ' earlier delete, so undo treats the whole join as one step.
            UndoRedoManager.AddAction_WorkspaceAdd(UndoRedoMgr.actionObjTypeEnum.actionObjTypePipe, UpPipe.Number, UndoRedoMgr.ActionSetTypeEnum.actionSetJoinPipesJcts)

            ' After deletion the connection indexes are stale. The merged pipe is reconnected to
            ' the junctions at its ends, and its elevations are refreshed from them.
            SetSolverObjConnectionIndexes(objtypesEnum.objtypeBoth, 0)
            PipeObj(UpPipe.PipeIndex).SetConnectedJcts(True, False)

            ResetPipeElevationsToJcts()

            ' Looked up again from the saved Number because the deletions above may have changed
            ' junction indexes.
            DnJctIndex = JctIndexFromTag(DnJctTag)
            Select Case JctObj(DnJctIndex).JctType
                Case JunctionTypeEnum.BRANCH
                    JctObj(DnJctIndex).JBranch.ElevationDelta(ComboIndex) = SavedBranchElevationDelta
                    JctObj(DnJctIndex).JBranch.K_In(ComboIndex) = SavedBranchKIn
                    JctObj(DnJctIndex).JBranch.K_Out(ComboIndex) = SavedBranchKOut
                Case JunctionTypeEnum.PKNOWN
                    JctObj(DnJctIndex).JPresKnown.ElevationDelta(ComboIndex) = SavedBranchElevationDelta
                    JctObj(DnJctIndex).JPresKnown.K_In(ComboIndex) = SavedBranchKIn
                    JctObj(DnJctIndex).JPresKnown.K_Out(ComboIndex) = SavedBranchKOut
                Case JunctionTypeEnum.SURGE_TANK
                    JctObj(DnJctIndex).JSurgeTank.K_In(ComboIndex) = SavedBranchKIn
                    JctObj(DnJctIndex).JSurgeTank.K_Out(ComboIndex) = SavedBranchKOut
                Case JunctionTypeEnum.TANK
                    With JctObj(DnJctIndex).JTank
                        ' When the tank uses pipe elevation, the saved depth is turned into an
                        ' elevation below the liquid surface. For example, a liquid height of 20
                        ' and a depth of 5 give 15. Otherwise the depth is stored as saved.
                        If .UsePipeElevation <> 0 Then
                            .PipeDepthElev(ComboIndex) = .LiquidHeightSteady * Convert_From_Feet(.DepthUnits) - SavedBranchElevationDelta
                        Else
                            .PipeDepthElev(ComboIndex) = SavedBranchElevationDelta
                        End If
                        .K_In(ComboIndex) = SavedBranchKIn
                        .K_Out(ComboIndex) = SavedBranchKOut
                    End With
            End Select

        End Sub

        ''' <summary>
        ''' Returns one loss coefficient equivalent to the junction, scaled by the junction's design
        ''' factor. Types without a handled loss give 0.
        ''' </summary>
        Private Function GetJunctionEquivalentK(Junction As JunctionCommon, Pipe1 As Pipe_Cls, Pipe2 As Pipe_Cls) As Single
            Dim NewK As Single
            ' Cv, Kv and area ratios use the upstream pipe. The diameter check makes the two pipes
            ' equivalent for this. Its solver area is taken from its diameter, as a run takes it
            ' (it is 0 until a run).
            Dim Pipe1Index As Int32 = Pipe1.PipeIndex
            ' Cv, Kv and area-ratio conversions below read this pipe's solver area, so it must be
            ' reset first.
            Pipe1.ResetPipeIDandArea()
            Select Case Junction.JctType
                Case JunctionTypeEnum.BRANCH
                    ' For a branch, only the outlet K of the first connection and the inlet K of
                    ' the second are combined. Other branch coefficients are dropped, which is why
                    ' BranchHasLosses warns about data loss.
                    NewK = Junction.JBranch.K_Out(1) + Junction.JBranch.K_In(2)
                Case JunctionTypeEnum.VALVE
                    ' Handbook valves contribute 0 here. Their loss is carried instead by the
                    ' handbook item that ExecuteJoin adds using GetHandBookID.
                    If Junction.JValve.ValveSource = valveSourceEnum.valveSourceHandbook Then
                        NewK = 0
                    Else
                        If Junction.JValve.LossType = ValveLossTypeEnum.Cv Then
                            NewK = K_From_Cv_Fathom(Pipe1Index, Junction.JValve.LossValue(diaChangeEnum.diaInput))
                        ElseIf Junction.JValve.LossType = ValveLossTypeEnum.Kv Then
                            NewK = K_From_Kv_Fathom(Pipe1Index, Junction.JValve.LossValue(diaChangeEnum.diaInput))
                        ElseIf Junction.JValve.LossType = ValveLossTypeEnum.K Then
                            NewK = Junction.JValve.LossValue(diaChangeEnum.diaInput)
                        Else
                            NewK = 0
                        End If
                    End If
                Case JunctionTypeEnum.AREA_CHANGE
                    NewK = Junction.JAreaChange.LossValue(diaChangeEnum.diaInput)
                Case JunctionTypeEnum.ELBOW
                    NewK = Junction.JElbow.LossValue(diaChangeEnum.diaInput)
                Case JunctionTypeEnum.ORIFICE
                    If Junction.JOrifice.LossType = lossModelEnum.lossModelCD Then
                        Junction.JOrifice.SetupInitialSolverData(analysisTypeEnum.analysisTypeSteady)
                        ' Solver data is set up first so FlowAreaSolver is filled. If the orifice
                        ' has no flow-area units, the ratio is 1 and the Cd is converted as if the
                        ' orifice were full pipe area.
                        Dim AreaRatio As Single = If(UnitsExist(Junction.JOrifice.FlowAreaUnits), Junction.JOrifice.FlowAreaSolver / Pipe1.Area(diaChangeEnum.diaSolverReduced), 1)
                        NewK = K_Orifice_From_Cd(Junction.JOrifice.LossValue(diaChangeEnum.diaInput), AreaRatio)
                    Else
                        NewK = Junction.JOrifice.LossValue(diaChangeEnum.diaInput)
                    End If
                Case JunctionTypeEnum.VENTURI
                    If Junction.JVenturi.LossType = lossModelEnum.lossModelCD Then
                        ' The venturi flow area is converted to square feet here, unlike the
                        ' orifice, which reads its solver area.
                        Dim FlowArea As Single = Convert_To_Feet_Squared(Junction.JVenturi.FlowAreaUnits) * Junction.JVenturi.FlowArea
                        Dim AreaRatio As Single = FlowArea / Pipe1.Area(diaChangeEnum.diaSolverReduced)
                        NewK = K_Orifice_From_Cd(Junction.JVenturi.LossValue(diaChangeEnum.diaInput), AreaRatio)
                    Else
                        NewK = Junction.JVenturi.LossValue(diaChangeEnum.diaInput)
                    End If
                Case JunctionTypeEnum.SCREEN_LOSS
                    NewK = Junction.JScreen.LossValue(diaChangeEnum.diaInput)

                Case JunctionTypeEnum.GENCOMP
                    NewK = Junction.JGenComp.LossValue(diaChangeEnum.diaInput)

                Case Else
                    NewK = 0
            End Select
            ' The junction's design factor is applied to every case, including a zero K.
            NewK *= Junction.DesignFactor
            Return NewK
        End Function

        ''' <summary>
        ''' Gives the handbook loss ID of a handbook valve that has a positive ID. Any other
        ''' junction gives −1.
        ''' </summary>
        Friend Function GetHandBookID(Junction As JunctionCommon) As Int32
            Dim CommentCode As Int32
            If Junction.JctType = JunctionTypeEnum.VALVE AndAlso Junction.JValve.ValveSource = valveSourceEnum.valveSourceHandbook AndAlso Junction.JValve.AddLossID > 0 Then
                CommentCode = Junction.JValve.AddLossID
            Else
                CommentCode = -1
            End If
            Return CommentCode
        End Function

        ''' <summary>
        ''' Builds a fresh check tree for one junction, runs it, and reduces it to a JoinType, a
        ''' default Join tick and a "; "-joined message text.
        ''' </summary>
        Private Sub ClassifyJunction(Index As Int32, ByRef Join As Boolean, ByRef Type As JoinType, ByRef Details As String)

            ' The root organizer carries the junction index, and every node copies it from its
            ' first parent.
            Dim CombinableJunctionsCheck As New Check(Index)
            ' Organizer for the checks that decide whether a join is possible at all. Any failure
            ' below it makes the junction NotJoinable.
            Dim JunctionDefinedCheck As New Check(CombinableJunctionsCheck)

            ' Each check is a child of the one before it, so a child only runs when its parent
            ' passed. Allowed type is checked first, then two pipes, then direction.
            Dim JunctionIsAllowedType As New Check(JunctionDefinedCheck, Check.CheckType.JunctionIsAllowedType)
            Dim JunctionHasExactlyTwoPipesConnected As New Check(JunctionIsAllowedType, Check.CheckType.JunctionHasExactlyTwoPipesConnected)
            Dim JunctionElevationsAreSame As New Check(JunctionHasExactlyTwoPipesConnected, Check.CheckType.JunctionElevationsAreSame)
            ' This sits under the two-pipe check because it reads signed pipe indexes 1 and 2.
            Dim PipesHaveSameReferenceDirection As New Check(JunctionHasExactlyTwoPipesConnected, Check.CheckType.PipesHaveSameReferenceDirection)

            ' Every check that dereferences UpPipe or DnPipe sits below the two-pipe check.
            ' RunCheck only assigns those pipes when there are exactly two.
            Dim JunctionAndPipesAreDefined As New Check(PipesHaveSameReferenceDirection, Check.CheckType.JunctionAndPipesAreDefined)
            Dim PipesAreNotZeroLengthConnectors As New Check(JunctionAndPipesAreDefined, Check.CheckType.PipesAreNotZeroLengthConnectors)
            ' These siblings all run when the pipes are defined, so several failure messages can
            ' be collected at once.
            Dim PipeInnerDiametersAreEquivalent As New Check(JunctionAndPipesAreDefined, Check.CheckType.PipeInnerDiametersAreEquivalent)
            Dim PipeMSTsAreEquivalent As New Check(JunctionAndPipesAreDefined, Check.CheckType.PipeMSTsAreEquivalent)
            Dim PipeFrictionModelsAreEquivalent As New Check(JunctionAndPipesAreDefined, Check.CheckType.PipeFrictionModelsAreEquivalent)
            Dim PipeWavespeedsAreEquivalent As New Check(JunctionAndPipesAreDefined, Check.CheckType.PipeWavespeedsAreEquivalent)
            Dim JunctionLossModelIsNotPolynomial As New Check(JunctionAndPipesAreDefined, Check.CheckType.JunctionLossModelIsNotPolynomial)
            Dim BranchBoundaryFlowNotUsed As New Check(JunctionAndPipesAreDefined, Check.CheckType.BranchBoundaryFlowNotUsed)
            Dim BendLossFactorIsNotFlowDependent As New Check(JunctionAndPipesAreDefined, Check.CheckType.BendLossFactorIsNotFlowDependent)
            Dim JunctionHasNoActiveTransient As New Check(JunctionAndPipesAreDefined, Check.CheckType.JunctionHasNoActiveTransient)
            Dim ValveLossIsNotXTCompressible As New Check(JunctionAndPipesAreDefined, Check.CheckType.ValveLossIsNotXTCompressible)

            ' Second organizer under the root. Its checks run even when the junction is not
            ' joinable, but their result only matters when every join check passed.
            Dim DataLossCheck As New Check(CombinableJunctionsCheck)

            Dim JunctionHasNoTransientData As New Check(DataLossCheck, Check.CheckType.JunctionHasNoTransientData)
            Dim JunctionIsNotClosed As New Check(DataLossCheck, Check.CheckType.JunctionIsNotClosed)
            Dim BranchHasLosses As New Check(DataLossCheck, Check.CheckType.BranchHasLosses)
            Dim ElevationProfileIsLinearArrowxStream As New Check(DataLossCheck, Check.CheckType.ElevationProfileIsLinearArrowxStream)

            ' Running from the root fills every node's AllCheckResults and AllMessages, bottom up.
            CombinableJunctionsCheck.RunAll()

            Dim Result As JoinType = JoinType.Unset
            Dim Determine As Boolean = False
            Dim Messages As New List(Of String)
            Dim DetailText as String = ""

            ' Precedence: a join-check failure gives NotJoinable. Otherwise a data-loss failure
            ' gives JoinableWithDataLoss. Only a clean pass gives AutoJoinable, the only case
            ' ticked for joining.
            If JunctionDefinedCheck.AllCheckResults <> Check.Result.Pass Then
                Result = JoinType.NotJoinable
                Messages = JunctionDefinedCheck.AllMessages
            Else
                If DataLossCheck.AllCheckResults <> Check.Result.Pass Then
                    Result = JoinType.JoinableWithDataLoss
                    Messages = DataLossCheck.AllMessages
                Else
                    Result = JoinType.AutoJoinable
                    Determine = True
                End If
            End If

            ' Messages are joined with "; " between them. For example, "A" and "B" give "A; B",
            ' and no messages give an empty string.
            For i As Int32 = 0 To Messages.Count - 1
                DetailText &= Messages(i)
                If i < Messages.Count - 1 Then DetailText &= "; "
            Next

            Join = Determine
            Type = Result
            Details = DetailText

        End Sub

        ''' <summary>
        ''' A node in the classification tree. A node without a CheckType is an organizer that only
        ''' groups children; other nodes run one named test against the junction.
        ''' </summary>
        Friend Class Check

            ''' <summary>
            ''' Set only when this node's own test fails, and added to AllMessages in that case.
            ''' </summary>
            Friend CheckMessage As String
            ''' <summary>
            ''' This node's failure message plus all messages passed up from failed descendants.
            ''' </summary>
            Friend AllMessages As List(Of String)

            Friend Enum CheckType
                JunctionAndPipesAreDefined
                JunctionHasExactlyTwoPipesConnected
                JunctionElevationsAreSame
                PipesHaveSameReferenceDirection
                PipesAreNotZeroLengthConnectors
                PipeInnerDiametersAreEquivalent
                PipeMSTsAreEquivalent
                PipeFrictionModelsAreEquivalent
                PipeWavespeedsAreEquivalent
                JunctionIsAllowedType
                JunctionLossModelIsNotPolynomial
                ValveLossIsNotXTCompressible
                BranchBoundaryFlowNotUsed
                BendLossFactorIsNotFlowDependent
                JunctionHasNoActiveTransient
                JunctionHasNoTransientData
                JunctionIsNotClosed
                BranchHasLosses
                ElevationProfileIsLinearArrowxStream
            End Enum

            Friend Enum Result
                Unchecked
                Pass
                Fail
            End Enum

            ''' <summary>
            ''' True when no CheckType was given. RunCheck then leaves the node Unchecked, so an
            ''' organizer never fails by itself, only through its children.
            ''' </summary>
            Friend IsOrganizerNode As Boolean

            Friend ParentNodes As List(Of Check)
            Friend ChildNodes As List(Of Check)
            Friend LocalCheck As CheckType?
            ''' <summary>
            ''' Result of this node's own test only.
            ''' </summary>
            Friend CheckResult As Result
            ''' <summary>
            ''' Combined result for this node and everything below it. It starts as Pass in RunAll
            ''' and becomes Fail when this node or any descendant fails.
            ''' </summary>
            Friend AllCheckResults As Result

            ''' <summary>
            ''' Index into JctObj, set on the root and inherited by every descendant.
            ''' </summary>
            Friend JctIndex as int32

            ''' <summary>
            ''' Root constructor: no parents, no test, and the junction index set after chaining.
            ''' </summary>
            Friend Sub New(JctIndex As Int32)
                Me.New(DirectCast(Nothing, List(Of Check)), Nothing)
                Me.JctIndex = JctIndex
            End Sub

            Friend Sub New(ParentNode As Check)
                Me.New(New List(Of Check) From {ParentNode})
            End Sub

            Friend Sub New(ParentNodes As List(Of Check))
                Me.New(ParentNodes, Nothing)
            End Sub

            Friend Sub New(ParentNode As Check, Check As CheckType?)
                Me.New(New List(Of Check) From {ParentNode}, Check)
            End Sub

            ''' <summary>
            ''' Registers the new node as a child of each parent, so nodes must be built parent
            ''' first. The junction index is copied from the first parent.
            ''' </summary>
            Friend Sub New(ParentNodes As List(Of Check), Check As CheckType?)

                Me.ParentNodes = ParentNodes

                Me.ChildNodes = New List(Of Check)

                If Not ParentNodes Is Nothing Then
                    For Each Parent In Me.ParentNodes
                        Parent.ChildNodes.Add(Me)
                    Next
                    Me.JctIndex = Me.ParentNodes(0).JctIndex
                End If

                Me.LocalCheck = Check
                Me.IsOrganizerNode = Not Check.HasValue
                Me.CheckResult = Result.Unchecked
                Me.AllMessages = New List(Of String)

            End Sub

            ''' <summary>
            ''' Runs this node and, if it did not fail, each child in the order added, then pushes
            ''' failure up to the parents. A failed node skips its whole subtree, so tests below it
            ''' never see the state that failed.
            ''' </summary>
            Friend Sub RunAll()

                Me.AllCheckResults = Result.Pass

                ' Parents propagate only after all their children have run and reported, so a
                ' parent's messages are complete before it passes them up in turn.
                Me.RunCheck()

                If Me.CheckResult = Result.Fail
                    Me.AllCheckResults = Result.Fail
                    Me.AllMessages.Add(Me.CheckMessage)
                Else
                    For Each Child As Check In Me.ChildNodes
                        Child.RunAll()
                    Next
                End If

                ' Because a node's own failure also sets AllCheckResults to Fail, the first
                ' condition in this test is covered by the second. Failure marks each parent and
                ' copies all collected messages to it.
                If Not Me.ParentNodes is Nothing Then
                    For Each Parent In Me.ParentNodes
                        If Me.CheckResult = Result.Fail Or Me.AllCheckResults = Result.Fail Then
                            Parent.AllMessages.AddRange(Me.AllMessages)
                            Parent.AllCheckResults = Result.Fail
                        End If
                    Next
                End If

            End Sub

            ''' <summary>
            ''' Evaluates the single test named by LocalCheck for the junction at JctIndex. It sets
            ''' CheckResult, and a message on failure.
            ''' </summary>
            Friend Sub RunCheck()

                Dim MyJct As JunctionCommon = JctObj(Me.JctIndex)

                Dim UpPipe As Pipe_Cls
                Dim DnPipe As Pipe_Cls

                ' With any other pipe count, UpPipe and DnPipe stay Nothing. Tests that use them
                ' rely on their position under the two-pipe check in the tree.
                If MyJct.NumberOfPipes = 2 Then
                    UpPipe = PipeObj(MyJct.GetUpstreamPipeIndex(False))
                    DnPipe = PipeObj(MyJct.GetDownstreamPipeIndex)
                End If

                If Me.IsOrganizerNode Then
                    Me.CheckResult = Result.Unchecked
                ElseIf Me.LocalCheck = CheckType.JunctionAndPipesAreDefined Then
                    If MyJct.Defined AndAlso UpPipe.Defined AndAlso DnPipe.Defined Then
                        CheckResult = Result.Pass
                    Else
                        CheckResult = Result.Fail
                        Me.CheckMessage = "Junction and/or Pipes are not defined."
                    End If
                ElseIf Me.LocalCheck = CheckType.JunctionHasExactlyTwoPipesConnected Then
                    If MyJct.NumberOfPipes = 2 
                        Me.CheckResult = Result.Pass
                    Else
                        Me.CheckResult = Result.Fail
                        Me.CheckMessage = "Junction needs exactly two pipes."
                    End If
                ElseIf Me.LocalCheck = CheckType.JunctionElevationsAreSame Then
                    ' A branch compares its first two connection elevation deltas. Other junction
                    ' types pass only when no second elevation is used.
                    If MyJct.JctType = JunctionTypeEnum.BRANCH Then
                        If NearRealNumbers(MyJct.JBranch.ElevationDelta(1), MyJct.JBranch.ElevationDelta(2), 0.99999) Then
                            Me.CheckResult = Result.Pass
                        Else
                            Me.CheckResult = Result.Fail
                            Me.CheckMessage = "Junction cannot have different inlet/outlet elevations."
                        End If
                    Else
                        If Not MyJct.SecondElevationUsed 
                            Me.CheckResult = Result.Pass
                        Else
                            Me.CheckResult = Result.Fail
                            Me.CheckMessage = "Junction cannot have different inlet/outlet elevations."
                        End If
                    End If
                ElseIf Me.LocalCheck = CheckType.PipesHaveSameReferenceDirection Then
                    ' Signed pipe indexes show whether each pipe points into or out of the
                    ' junction. Signs must differ: +3 and −5 pass, while +3 and +5 fail.
                    If Not Math.Sign(MyJct.PipeIndexSigned(1)) = Math.Sign(MyJct.PipeIndexSigned(2))
                        Me.CheckResult = Result.Pass
                    Else
                        Me.CheckResult = Result.Fail
                        Me.CheckMessage = "Both pipes cannot flow into or out of the junction."
                    End If
                ElseIf Me.LocalCheck = CheckType.PipesAreNotZeroLengthConnectors Then
                    If Not UpPipe.isJctConnector AndAlso Not DnPipe.isJctConnector
                        Me.CheckResult = Result.Pass
                    Else
                        Me.CheckResult = Result.Fail
                        Me.CheckMessage = "Zero Length Connectors cannot be combined."
                    End If
                ElseIf Me.LocalCheck = CheckType.PipeInnerDiametersAreEquivalent Then
                    ' Compared on solver-reduced inner diameter, which GetJunctionEquivalentK
                    ' relies on when it takes areas from the upstream pipe only.
                    If NearRealNumbers(UpPipe.IDFeet(diaChangeEnum.diaSolverReduced), DnPipe.IDFeet(diaChangeEnum.diaSolverReduced), 0.99999) Then
                        Me.CheckResult = Result.Pass
                    Else
                        Me.CheckResult = Result.Fail
                        Me.CheckMessage = "Pipes must have same diameter."
                    End If
                ElseIf Me.LocalCheck = CheckType.PipeMSTsAreEquivalent Then
                    If UpPipe.MST =  DnPipe.MST
                        Me.CheckResult = Result.Pass
                    Else
                        Me.CheckResult = Result.Fail
                        Me.CheckMessage = "Pipes must have the same Material, Size, and Type."
                    End if
                ElseIf Me.LocalCheck = CheckType.PipeFrictionModelsAreEquivalent
                    ' Roughness type and units must match exactly, and the value within
                    ' NearRealNumbers with 0.99999.
                    If UpPipe.RoughnessType = DnPipe.RoughnessType AndAlso _
                        UpPipe.RoughnessUnits = DnPipe.RoughnessUnits AndAlso _
                        NearRealNumbers(UpPipe.Roughness, DnPipe.Roughness, 0.99999) 
                        Me.CheckResult = Result.Pass
                    Else
                        Me.CheckResult = Result.Fail
                        Me.CheckMessage = "Pipes must have the same friction model."
                    End If
                ElseIf Me.LocalCheck = CheckType.PipeWavespeedsAreEquivalent
                    ' Wavespeed only matters in Impulse. In other applications this test always
                    ' passes.
                    If GetAppNumber("") = applicationTypeEnum.appTypeImpulse
                        If UpPipe.WavespeedUnits = DnPipe.WavespeedUnits AndAlso _
                                NearRealNumbers(UpPipe.Wavespeed, DnPipe.Wavespeed, 0.99999)
                            Me.CheckResult = Result.Pass
                        Else
                            Me.CheckResult = Result.Fail
                            Me.CheckMessage = "Pipes must have same wavespeed."
                        End If
                    Else
                        Me.CheckResult = Result.Pass
                    End If
                ElseIf Me.LocalCheck = CheckType.JunctionIsAllowedType
                    ' Only these eight types can pass. Their losses are the ones
                    ' GetJunctionEquivalentK turns into a K.
                    If {
                        JunctionTypeEnum.BRANCH,
                        JunctionTypeEnum.AREA_CHANGE,
                        JunctionTypeEnum.ELBOW,
                        JunctionTypeEnum.ORIFICE,
                        JunctionTypeEnum.VENTURI,
                        JunctionTypeEnum.SCREEN_LOSS,
                        JunctionTypeEnum.GENCOMP,
                        JunctionTypeEnum.VALVE
                        }.Contains(MyJct.JctType)
                        Me.CheckResult = Result.Pass
                    Else
                        Me.CheckResult = Result.Fail
                        Me.CheckMessage = "Junction type is not allowed to be joined."
                    End If
                ElseIf Me.LocalCheck = CheckType.JunctionLossModelIsNotPolynomial
                    Select Case MyJct.JctType
                        Case _
                            JunctionTypeEnum.VALVE,
                            JunctionTypeEnum.ORIFICE,
                            JunctionTypeEnum.VENTURI,
                            JunctionTypeEnum.SCREEN_LOSS,
                            JunctionTypeEnum.GENCOMP
                            ' For these types the shared LossType must not be either polynomial
                            ' model. A polynomial loss has no single K to carry into the merged
                            ' pipe.
                            If Not MyJct.SpecificJunctionType.LossType = lossModelEnum.lossModelCvPolynomial AndAlso Not MyJct.SpecificJunctionType.LossType = lossModelEnum.lossModelPolynomial
                                Me.CheckResult = Result.Pass
                            Else
                                Me.CheckResult = Result.Fail
                                Me.CheckMessage = "Junction cannot have a polynomial type loss model."
                            End If
                        Case Else
                            Me.CheckResult = Result.Pass
                    End Select
                ElseIf Me.LocalCheck = CheckType.ValveLossIsNotXTCompressible
                    ' Only Arrow and xStream valves are tested; everything else passes.
                    If GetAppNumber("") = applicationTypeEnum.appTypeArrow OrElse GetAppNumber("") = applicationTypeEnum.appTypeXStream Then
                        If MyJct.JctType = JunctionTypeEnum.VALVE Then
                            If Not MyJct.JValve.LossType = lossModelEnum.lossModelXTIncompressible AndAlso _
                                Not MyJct.JValve.LossType = lossModelEnum.lossModelXTCompressible
                                Me.CheckResult = Result.Pass
                            Else
                                Me.CheckResult = Result.Fail
                                Me.CheckMessage = "Valves defined with XT cannot be combined."
                            End If
                        Else
                            Me.CheckResult = Result.Pass
                        End If
                    Else
                        Me.CheckResult = Result.Pass
                    End If
                ElseIf Me.LocalCheck = CheckType.BranchBoundaryFlowNotUsed
                    ' Passes for non-branches, for branches whose boundary flow has no units, and
                    ' for a zero boundary flow. Short-circuiting keeps JBranch unread for other
                    ' types.
                    If Not MyJct.JctType = JunctionTypeEnum.BRANCH OrElse Not UnitsExist(MyJct.JBranch.BoundaryFlowUnits) OrElse MyJct.JBranch.BoundaryFlow = 0
                        Me.CheckResult = Result.Pass
                    Else
                        Me.CheckResult = Result.Fail
                        Me.CheckMessage = "Branch cannot have a boundary flow."
                    End If
                ElseIf Me.LocalCheck = CheckType.BendLossFactorIsNotFlowDependent
                    ' Fails only for an elbow with ElbowType 0 and 0.5 ≤ R_D < 1. For example, R_D
                    ' 0.75 fails, while 0.4 and 1.0 pass. For non-elbows the first clause is
                    ' already True, so JElbow is not read.
                    If Not (MyJct.JctType=JunctionTypeEnum.ELBOW AndAlso MyJct.JElbow.ElbowType=0 AndAlso MyJct.Jelbow.R_D<1) OrElse Not MyJct.JElbow.R_D>=.5
                        Me.CheckResult = Result.Pass
                    Else
                        Me.CheckResult = Result.Fail
                        Me.CheckMessage = "Bend cannot have a loss factor that depends on the flow solution."
                     End If
                ElseIf Me.LocalCheck = CheckType.JunctionHasNoActiveTransient
                    'do we want to handle PKs?
                    If GetAppNumber("") = applicationTypeEnum.appTypeImpulse OrElse GetAppNumber("") = applicationTypeEnum.appTypeXStream OrElse XTSEnabled
                        If MyJct.JctSupportsTransientData
                            ' A varying curve in either transient data set fails, unless the
                            ' transient special condition is closed. That exception means such a
                            ' junction reaches the data-loss test below instead.
                            If Not (MyJct.SpecificJunctionType.TransientData(0).YDataVaries OrElse MyJct.SpecificJunctionType.TransientData(1).YDataVaries) OrElse MyJct.TransientSpecialCondition = pkstConnectionClosed
                                Me.CheckResult = Result.Pass
                            Else
                                Me.CheckResult = Result.Fail
                                Me.CheckMessage = "Junction cannot have an active transient."
                            End If
                        Else
                            Me.CheckResult = Result.Pass
                        End If
                    Else
                        Me.CheckResult = Result.Pass
                    End If
                ElseIf Me.LocalCheck = CheckType.JunctionHasNoTransientData Then
                    If GetAppNumber("") = applicationTypeEnum.appTypeImpulse OrElse GetAppNumber("") = applicationTypeEnum.appTypeXStream OrElse XTSEnabled
                        If MyJct.JctSupportsTransientData
                            ' Same test without the closed exception. A closed junction with
                            ' varying transient data passes the join checks but is warned here
                            ' that its data will be cleared.
                            If Not (MyJct.SpecificJunctionType.TransientData(0).YDataVaries OrElse MyJct.SpecificJunctionType.TransientData(1).YDataVaries)
                                Me.CheckResult = Result.Pass
                            Else
                                Me.CheckResult = Result.Fail
                                Me.CheckMessage = "The inactive transient data will be cleared."
                            End If
                        Else
                            Me.CheckResult = Result.Pass
                        End If
                   Else
                        Me.CheckResult = Result.Pass
                    End If
                ElseIf Me.LocalCheck = CheckType.JunctionIsNotClosed
                    ' Any of the three closed conditions fails. The join still goes ahead, but the
                    ' merged pipe does not take a closed condition from the junction.
                    If Not MyJct.SpecialCondition = specconModels.specconModelClosed AndAlso MyJct.SpecialCondition <> specconModels.specconModelBothClosed AndAlso Not MyJct.SpecialCondition = specconModels.specconModelNoFlowBothClosed
                        Me.CheckResult = Result.Pass
                    Else
                        Me.CheckResult = Result.Fail
                        Me.CheckMessage = "Junction is closed. If joined, the new pipe will be open."
                    End If
                ElseIf Me.LocalCheck = CheckType.BranchHasLosses
                    ' Non-branches pass. A branch passes only if all its loss coefficients are
                    ' zero, since the join keeps just the two coefficients chosen in
                    ' GetJunctionEquivalentK.
                    If Not MyJct.JctType = JunctionTypeEnum.BRANCH OrElse MyJct.AllZeroLossCoefficients(True)
                        Me.CheckResult = Result.Pass
                    Else
                        Me.CheckResult = Result.Fail
                        Me.CheckMessage = "Only branch losses indicated by the pipe's reference directions will be combined."
                    End If
                ElseIf Me.LocalCheck = CheckType.ElevationProfileIsLinearArrowxStream
                    ' Fathom and Impulse pass because ExecuteJoin can append segments there. In
                    ' Arrow and xStream, a slope change is flagged because the join always extends
                    ' only the first segment.
                    If GetAppNumber("") = applicationTypeEnum.appTypeFathom OrElse GetAppNumber("") = applicationTypeEnum.appTypeImpulse OrElse Not MyJct.NumberOfPipes = 2
                        Me.CheckResult = Result.Pass
                    Else
                        Dim UpSlope As Single = (UpPipe.LengthSegmentEndElevFeet(1) - UpPipe.BeginElevFeet) / UpPipe.LengthTotalFeet
                        Dim DnSlope As Single = (DnPipe.LengthSegmentEndElevFeet(1) - DnPipe.BeginElevFeet) / DnPipe.LengthTotalFeet
                        If NearRealNumbers(UpSlope, DnSlope, 0.99)
                            Me.CheckResult = Result.Pass
                        Else
                            Me.CheckResult = Result.Fail
                            Me.CheckMessage = "Elevation profile changes slope across the junction."
                        End If
                    End If
                Else
                    ' Any CheckType without a branch above ends here, so a new enum value needs a
                    ' matching test.
                    Throw New NotImplementedException
                End If

            End Sub
        End Class

        ''' <summary>
        ''' Unset is the default for a row not yet classified. ExecuteJoin rejects Unset and
        ''' NotJoinable rows.
        ''' </summary>
        Friend Enum JoinType
            Unset
            AutoJoinable 
            JoinableWithDataLoss
            NotJoinable
        End Enum

    End Class

End Module
