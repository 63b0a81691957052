' Splits one workspace pipe into two at a chosen point and joins both pieces to a junction given
' by index, keeping elevations, losses, drawing points, undo history and transient force sets
' consistent. SplitPipeIntoTwo asks PipeSplit_Form for the length of the first piece. It then
' records an undo delete snapshot and clones the pipe into a new slot of PipeObj. Next it shares
' out the length segments between the two pieces, interpolating the junction elevation, and
' restores the downstream junction's connection data for the new piece. The rest of the file holds
' a check of a drag against pipe end segments at a junction, scroll-bar handlers that act only
' when scrolling ends, drag-over handlers that allow copying, and the diagram's single-click
' handler.
Option Strict Off
Option Explicit On
Imports Northwoods.Go
Imports System.Drawing
Imports System.Math
Imports System.ServiceModel
Imports System.Reflection
Imports System.Windows.Forms.DataVisualization.Charting
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports System.IO.Compression
Imports DevExpress.XtraCharts
Imports System.Data.Common

Partial Friend Class Workspace_Form
    Inherits System.Windows.Forms.Form

#Region "Workspace Objects: Divide Pipe"
    'Splits the pipe (put in for Loop creator but has lots of use) and connects the pieces to the center junction.
    'Handles all the graphic work and pipe creation.
    Friend Sub SplitPipeIntoTwo(ByRef OldPipeIndex As Integer, splitpoint As PointF, ByVal vertIndex As Integer, ByRef NewJctIndex As Integer, UseVertex As Boolean)
        Dim CopyPipeProp As Boolean = True  'Flag set based on the property page selection for the first pipe.  If true, then the first pipe will be a copy of the properties from the original pipe.
        Dim OldPipeStartElev As Single  'Length of the original pipe covered so far
        Dim PipeSplitLength As Single = 0 'Length from original start point
        Dim SplitLength As Single
        Dim NewPipeStartElev As Single
        Dim NewPipeStartElevUnits As String
        Dim OrigPipeStartElev As Single
        Dim OrigPipeStartElevUnits As String
        ' Despite the names, the "End" elevation variables are filled from the upstream junction
        ' and the "Start" ones from the downstream junction; the slope and reconnection steps
        ' below depend on that pairing.
        Dim NewPipeEndElev As Single
        Dim NewPipeEndElevUnits As String
        Dim OrigPipeEndElev As Single
        Dim OrigPipeEndElevUnits As String
        Dim newIndex As Integer
        Dim clipstring As String
        Dim xx As Integer
        Dim newname As Integer
        Dim CancelChanges As Boolean = False

        ' OrigElevs and OrigLength are used 1-based, one entry per length segment; the copy loop
        ' never writes index 0.
        Dim OrigSegCount As Integer
        Dim rr As Integer
        Dim Temp As Single
        Dim OrigElevs() As Single
        Dim OrigLength() As Single

        Dim frmsplit As New PipeSplit_Form
        Dim UpstreamKcoeff As Single
        Dim DownstreamKcoeff As Single

        Dim DownStreamIndex As Integer


        ' The original segment count and total length are read before anything is cleared, because
        ' both pipes' segment lists are emptied later and rebuilt from these saved values.
        OrigSegCount = PipeObj(OldPipeIndex).NumLengthSegments
        ReDim OrigElevs(OrigSegCount)
        ReDim OrigLength(OrigSegCount)

        SplitLength = PipeObj(OldPipeIndex).LengthTotal

        'Ask for length for divided pipe for A Side Pipe.
        If SplitLength <> 0 Then
            ' The dialog is skipped for a zero-length pipe, so the split proceeds with
            ' PipeSplitLength 0 and CopyPipeProp left True.
            frmsplit.Setup_Form(SplitLength, PipeObj(OldPipeIndex).LengthUnits, PipeObj(OldPipeIndex).Losses)

            frmsplit.ShowDialog()
            ' A cancel flag of 1 skips the whole split and only logs the junction as an ordinary
            ' workspace add.
            CancelChanges = (frmsplit.cancelFlag = 1)
            PipeSplitLength = frmsplit.GetNewLength
            ' The OPT_PipeA choice decides which piece keeps the loss data; the other piece has
            ' its losses cleared further down.
            CopyPipeProp = frmsplit.OPT_PipeA.Checked
        End If
        frmsplit.Dispose()


        Dim VertCounter As Integer


        If CancelChanges = False Then

            ' The original pipe is made the only selection so that BuildClipString captures just
            ' that pipe, and the delete action is logged before any change so an undo can restore
            ' it whole.
            SelectedObjs.ClearAllSelections()

            SelectedObjs.AddSelectedPipe(OldPipeIndex)

            Dim StringIndex As Integer = 0  '3/10/12  Not optional
            BuildClipString(clipstring, StringIndex)
            UndoRedoManager.AddAction_WorkspaceDelete(clipstring, UndoRedoMgr.ActionSetTypeEnum.actionSetPipeSplit, False)

            'Remove the links from the real pipe so only the hidden part attaches
            PipeObj(OldPipeIndex).GoPipe.RealLink.ToPort = Nothing
            ' Both ports of the visible link are cleared before its points are replaced, so the
            ' shortened stroke is not pulled back to the old end junctions.
            PipeObj(OldPipeIndex).GoPipe.RealLink.FromPort = Nothing

            StringIndex = -1
            ' The pipe number found here becomes the new pipe's tag through UpdateTagOnly, and the
            ' downstream junction is later searched for this same number.
            Dim SplitPipeNumber As Integer = FindAvailPipeNum(StringIndex)

            ' The new pipe always takes the next index past MaxPipeIndex; the array is grown with
            ' Preserve so existing pipes keep their indexes.
            MaxPipeIndex = MaxPipeIndex + 1
            newIndex = MaxPipeIndex 'new name
            ReDim Preserve PipeObj(MaxPipeIndex)
            PipeObj(MaxPipeIndex) = New Pipe_Cls

            ' Work on the new pipe; the original pipe is reached through PipeObj(OldPipeIndex)
            With PipeObj(newIndex)

                ' copy the old pipe to the new 
                .PipeIndex = MaxPipeIndex
                .ScenarioName = ScenarioMgr.CurrentPathName
                ' The new pipe starts as a copy of the original; later steps overwrite its
                ' segments, losses, tag and drawn points.
                .CopyMeFrom(PipeObj(OldPipeIndex), 3)

                '10/22/08  Add missing AddGoToPipeLayer
                DiagramWS.Document.Add(.GoPipe)

                PipeObj(newIndex).Selected = False
                PipeObj(newIndex).Locked = False


                ' The segment lengths and end elevations are saved into the arrays here because
                ' ClearAllLengthSegments just below empties both pipes before they are rebuilt.
                For vertcounter = 1 To PipeObj(OldPipeIndex).NumLengthSegments
                    OrigElevs(vertcounter) = PipeObj(OldPipeIndex).LengthSegmentEndElev(vertcounter)
                    OrigLength(vertcounter) = PipeObj(OldPipeIndex).LengthSegmentLength(vertcounter)
                Next vertcounter


                PipeObj(OldPipeIndex).ClearAllLengthSegments()
                .ClearAllLengthSegments()

                Dim Pct As Single
                ' OldPipeStartElev is reused as a running length along the original pipe (not an
                ' elevation) in the multi-segment loop.
                OldPipeStartElev = 0

                '1/29/10
                DownStreamIndex = 0
                Dim UseUpstrmJctInfo As Integer

                Dim UpstreamIsTank As Boolean = False
                Dim DownstreamIsTank As Boolean = False

                'Using the hidden pipe (A) and Center Jct determine the Elevation of center junction
                If PipeObj(OldPipeIndex).UpstreamJctIndex > 0 Then
                    ' This flag is set for any upstream junction, tank or not; it only records
                    ' that the end is connected, and the same holds for DownstreamIsTank.
                    UpstreamIsTank = True
                    'See if this junction is a Jct with pipe values
                    ' new 11/10/08:  .UpstreamJctIndex  changed to actual var PipeObj
                    If JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).SpecificJunctionType.JctHasPipeValues Then
                        ' PipeConnectedAt gives the slot of this pipe on the junction; 0 means no
                        ' slot, and then no elevation is taken from that junction.
                        UseUpstrmJctInfo = JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).PipeConnectedAt(PipeObj(OldPipeIndex).Number)
                        ' 1/29/10
                        If UseUpstrmJctInfo > 0 Then
                            ' 1/15/10 Set the elevation of the junction here if a tank, doing 
                            ' setting in LengthSegments may switch from anchor to elevation.
                            If JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).JctType = eJuncType.eTankJunc Then
                                ' For a tank the pipe value is a depth: with UsePipeElevation it
                                ' is taken as an elevation in feet, otherwise it is subtracted
                                ' from the initial liquid elevation. For example, liquid at 50 ft
                                ' and depth 10 ft give 40 ft.
                                NewPipeEndElevUnits = JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).JTank.DepthUnits
                                OrigPipeEndElev = JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).JTank.PipeDepthElev(UseUpstrmJctInfo)
                                If JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).JTank.UsePipeElevation And UnitsExist(NewPipeEndElevUnits) Then
                                    NewPipeEndElev = OrigPipeEndElev * Convert_To_Feet(NewPipeEndElevUnits)
                                ElseIf UnitsExist(NewPipeEndElevUnits) = True Then
                                    NewPipeEndElev = JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) - (OrigPipeEndElev * Convert_To_Feet(NewPipeEndElevUnits))
                                Else
                                    ' Without known units the raw value is used unconverted.
                                    NewPipeEndElev = OrigPipeEndElev
                                End If
                            Else
                                NewPipeEndElevUnits = JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).ElevationUnits
                                OrigPipeEndElev = JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).SpecificJunctionType.ElevationDelta(UseUpstrmJctInfo)

                                If UnitsExist(JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).ElevationUnits) And UnitsExist(NewPipeEndElevUnits) Then
                                    ' For other junctions the connection elevation is the junction
                                    ' elevation plus the per-pipe delta, both converted to feet,
                                    ' e.g. 100 ft plus a delta of 2 ft gives 102 ft.
                                    NewPipeEndElev = JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).Elevation * Convert_To_Feet(JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).ElevationUnits) + (OrigPipeEndElev * Convert_To_Feet(NewPipeEndElevUnits))
                                Else
                                    NewPipeEndElev = OrigPipeEndElev
                                End If

                            End If
                        End If
                    Else
                        NewPipeEndElevUnits = JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).ElevationUnits
                        OrigPipeEndElev = JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).Elevation
                        ' Junctions without per-pipe values supply their elevation on the entering
                        ' side directly.
                        NewPipeEndElev = JctObj(PipeObj(OldPipeIndex).UpstreamJctIndex).JctElevation(JunctionCommon.PipeCode.Entering)
                    End If
                End If

                ' 11/21/08 Using the hidden pipe (A) and Center Jct determine the Elevation of center junction
                If PipeObj(OldPipeIndex).DownstreamJctIndex > 0 Then
                    DownstreamIsTank = True
                    ' 11/10/08:  .DownstreamJctIndex  changed to actual var PipeObj
                    If JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).SpecificJunctionType.JctHasPipeValues Then
                        ' new 11/10/08: .DownstreamJctIndex changed to actual var PipeObj
                        UseUpstrmJctInfo = JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).PipeConnectedAt(PipeObj(OldPipeIndex).Number)

                        If UseUpstrmJctInfo > 0 Then
                            ' DownStreamIndex stays 0 unless the downstream junction has a slot
                            ' for this pipe, and only then is the reconnection step near the end
                            ' run.
                            DownStreamIndex = PipeObj(OldPipeIndex).DownstreamJctIndex

                            '1/13/10 Keep the K coefficients of the connection.
                            DownstreamKcoeff = JctObj(DownStreamIndex).SpecificJunctionType.K_In(UseUpstrmJctInfo)
                            UpstreamKcoeff = JctObj(DownStreamIndex).SpecificJunctionType.K_Out(UseUpstrmJctInfo)

                            If JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).JctType = eJuncType.eTankJunc Then
                                NewPipeStartElevUnits = JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).JTank.DepthUnits
                                OrigPipeStartElev = JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).JTank.PipeDepthElev(UseUpstrmJctInfo)
                                If JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).JTank.UsePipeElevation And UnitsExist(NewPipeStartElevUnits) Then
                                    NewPipeStartElev = OrigPipeStartElev * Convert_To_Feet(NewPipeStartElevUnits)
                                ElseIf UnitsExist(NewPipeStartElevUnits) = True Then
                                    NewPipeStartElev = JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) - (OrigPipeStartElev * Convert_To_Feet(NewPipeStartElevUnits))
                                Else
                                    NewPipeStartElev = OrigPipeStartElev
                                End If

                            Else
                                NewPipeStartElevUnits = JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).ElevationUnits
                                OrigPipeStartElev = JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).SpecificJunctionType.ElevationDelta(UseUpstrmJctInfo)

                                If UnitsExist(JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).ElevationUnits) And UnitsExist(NewPipeStartElevUnits) Then
                                    NewPipeStartElev = JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).Elevation * Convert_To_Feet(JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).ElevationUnits) + (OrigPipeStartElev * Convert_To_Feet(NewPipeStartElevUnits))
                                Else
                                    NewPipeStartElev = OrigPipeStartElev
                                End If
                            End If
                        End If
                    Else ' Not a JctHasPipeValues 
                        NewPipeStartElevUnits = JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).ElevationUnits
                        OrigPipeStartElev = JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).Elevation
                        ' Junctions without per-pipe values supply their elevation on the leaving
                        ' side directly.
                        NewPipeStartElev = JctObj(PipeObj(OldPipeIndex).DownstreamJctIndex).JctElevation(JunctionCommon.PipeCode.Leaving)


                    End If
                End If  '.DownstrmJctIndex > 0 then


                ' With one segment there are no inner vertices, so the junction elevation can only
                ' be set by straight-line interpolation between the two end junctions.
                If OrigSegCount = 1 Then
                    'This means that there is only one set of verticis
                    'Divided pipe has A side, hidden pipe (A) is modified to new length
                    'Pipe B is created with old length - A length
                    'Center jct is created with 0 elevation and a length of A from the same starting point as the orig pipe
                    If UpstreamIsTank = True And DownstreamIsTank = True Then

                        Dim PipeSlope As Single
                        ' PipeSlope is the total drop from the upstream end to the downstream end,
                        ' in feet.
                        PipeSlope = (NewPipeStartElev - NewPipeEndElev)

                        ' Pct is the first piece's share of the total length. For example,
                        ' upstream 100 ft, downstream 80 ft, split at 30 of 120 gives Pct 0.25,
                        ' PipeSlope -20, and a junction elevation of 95 ft.
                        Pct = PipeSplitLength / SplitLength

                        'Set JctElevation
                        If UnitsExist(NewPipeEndElevUnits) Then
                            ' The junction elevation is converted back into the upstream
                            ' junction's units and takes those units.
                            JctObj(NewJctIndex).Elevation = (NewPipeEndElev + PipeSlope * Pct) * Convert_From_Feet(NewPipeEndElevUnits)
                            JctObj(NewJctIndex).ElevationUnits = NewPipeEndElevUnits
                        End If

                        'Set first split
                        If UnitsExist(PipeObj(OldPipeIndex).ElevationUnits) Then
                            Temp = (NewPipeEndElev + PipeSlope * Pct) * Convert_From_Feet(PipeObj(OldPipeIndex).ElevationUnits)
                        Else
                            Temp = NewPipeEndElev + PipeSlope * Pct
                        End If

                        ' The first piece ends at the junction, so its single segment ends at the
                        ' interpolated elevation; the second piece ends at the downstream
                        ' elevation over the remaining length (90 in the example).
                        PipeObj(OldPipeIndex).AddLengthSegment(PipeSplitLength, Temp)


                        'Set Last Split
                        If UnitsExist(PipeObj(newIndex).ElevationUnits) Then
                            Temp = NewPipeStartElev * Convert_From_Feet(PipeObj(newIndex).ElevationUnits)
                        Else
                            Temp = NewPipeStartElev
                        End If

                        PipeObj(newIndex).AddLengthSegment(SplitLength - PipeSplitLength, Temp)


                    Else   ' Not both ends are connected so no slope interpolation is done

                        ' With an end unconnected, both pieces get zero end elevations and the
                        ' junction gets elevation 0 with units "None".
                        PipeObj(OldPipeIndex).AddLengthSegment(PipeSplitLength, 0)
                        PipeObj(newIndex).AddLengthSegment(SplitLength - PipeSplitLength, 0)

                        JctObj(NewJctIndex).Elevation = 0
                        JctObj(NewJctIndex).ElevationUnits = "None"
                    End If

                Else 'there is more
                    rr = OrigSegCount
                    For vertcounter = 1 To rr
                        ' Whole segments that end before the split length stay on the first piece,
                        ' and the running length advances by each one.
                        If OldPipeStartElev + OrigLength(vertcounter) < PipeSplitLength Then
                            PipeObj(OldPipeIndex).AddLengthSegment(OrigLength(vertcounter), OrigElevs(vertcounter))
                            OldPipeStartElev = OldPipeStartElev + OrigLength(vertcounter)
                        Else
                            ' The split falls inside this segment. For example, lengths 50/50/50
                            ' with end elevations 10/20/30 and a split at 70 reach here on segment
                            ' 2 with running length 50: OldSplitLength 20, remainder 30, Pct 0.4.
                            If OldPipeStartElev < PipeSplitLength And OldPipeStartElev + OrigLength(vertcounter) > PipeSplitLength Then
                                Dim OldSplitLength As Single = PipeSplitLength - OldPipeStartElev
                                Dim OrigRemoveLength As Single = OrigLength(vertcounter) - OldSplitLength
                                Pct = OldSplitLength / OrigLength(vertcounter)

                                If vertcounter - 1 <> 0 Then
                                    ' Temp is the rise across the segment being cut; for the first
                                    ' segment it is 0, so no slope is applied.
                                    Temp = OrigElevs(vertcounter) - OrigElevs(vertcounter - 1)
                                Else
                                    Temp = 0
                                End If

                                ' The junction elevation is interpolated within the cut segment
                                ' (10 + 10 × 0.4 = 14 in the example) and takes the pipe's
                                ' elevation units rather than converted ones.
                                JctObj(NewJctIndex).Elevation = OrigElevs(vertcounter - 1) + Temp * Pct
                                JctObj(NewJctIndex).ElevationUnits = PipeObj(OldPipeIndex).ElevationUnits
                                ' The first piece gets the part up to the junction, ending at the
                                ' interpolated elevation; the new piece starts with the remainder,
                                ' ending at the segment's original end elevation.
                                PipeObj(OldPipeIndex).AddLengthSegment(OldSplitLength, OrigElevs(vertcounter - 1) + Temp * Pct)
                                PipeObj(newIndex).AddLengthSegment(OrigRemoveLength, OrigElevs(vertcounter))
                                OldPipeStartElev = OldPipeStartElev + OrigLength(vertcounter)
                            ElseIf OrigLength(vertcounter) + OldPipeStartElev = PipeSplitLength Then
                                PipeObj(OldPipeIndex).AddLengthSegment(OrigLength(vertcounter), OrigElevs(vertcounter))
                                JctObj(NewJctIndex).Elevation = OrigElevs(vertcounter)
                                JctObj(NewJctIndex).ElevationUnits = PipeObj(OldPipeIndex).ElevationUnits
                                OldPipeStartElev = OldPipeStartElev + OrigLength(vertcounter)
                            Else
                                ' Segments wholly past the split go to the new pipe in order.
                                PipeObj(newIndex).AddLengthSegment(OrigLength(vertcounter), OrigElevs(vertcounter))
                                OldPipeStartElev = OldPipeStartElev + OrigLength(vertcounter)
                            End If
                        End If
                    Next vertcounter

                End If 'how many segments

                ' Clear the losses on the pipe that does not keep them
                If CopyPipeProp Then
                    ' Losses stay with only one piece: the original keeps them when the dialog
                    ' chose copying to pipe A, otherwise the new pipe keeps them.
                    PipeObj(newIndex).Losses = 0
                    PipeObj(newIndex).PipeLossString = ""
                Else
                    PipeObj(OldPipeIndex).Losses = 0
                    PipeObj(OldPipeIndex).PipeLossString = ""
                End If

                'Set tagging on new pipe

                PipeObj(newIndex).UpdateTagOnly(SplitPipeNumber)

                'Make sure the new pipe is in the back...just like all the others
                DiagramWS.Document.LinksLayer.MoveBefore(Nothing, PipeObj(newIndex).GoPipe)

                'Set Pipe to GoPipe pointer
                PipeObj(newIndex).GoPipe.AFTPipe = PipeObj(newIndex)

                'changed to setupobjectlabel in core 10/1/08
                SetupObjectLabel(PipeObj(newIndex).GoPipe)   '1/13/2011 Just label it, don test for preference

                Call PipeObj(newIndex).GoPipe.SetPipeProperties(DiagramWS)

                ' figure out which side will go with which pipe
                Dim PipeAList As New List(Of PointF)
                Dim PipeBList As New List(Of PointF)

                ' Stroke points up to and including vertIndex go to the first piece and the rest
                ' to the new piece. For example, points p0..p3 with vertIndex 1 give A = p0, p1,
                ' split and B = split, p2, p3.
                For Counter As Integer = 0 To CType(PipeObj(OldPipeIndex).GoPipe.RealLink, GoStroke).PointsCount - 1
                    If Counter < vertIndex + 1 Then
                        PipeAList.Add(CType(PipeObj(OldPipeIndex).GoPipe.RealLink, GoStroke).GetPoint(Counter))
                    Else
                        PipeBList.Add(CType(PipeObj(OldPipeIndex).GoPipe.RealLink, GoStroke).GetPoint(Counter))
                    End If
                Next

                'Add the split point to both lists
                PipeAList.Add(splitpoint)
                ' The split point ends A and starts B, so both strokes meet at the same point.
                PipeBList.Insert(0, splitpoint)

                'Set the points to lists of points + splitpoints
                CType(PipeObj(OldPipeIndex).GoPipe.RealLink, GoStroke).SetPoints(PipeAList.ToArray())
                CType(PipeObj(newIndex).GoPipe.RealLink, GoStroke).SetPoints(PipeBList.ToArray())

                'New Part:  Make the labelsrecalc on both of thse pipes
                PipeObj(OldPipeIndex).WSLabelDefaultLocation = True
                PipeObj(OldPipeIndex).UpdateLabel(True)

                'New Part:  Make the labelsrecalc on both of thse pipes
                PipeObj(newIndex).WSLabelDefaultLocation = True
                PipeObj(newIndex).UpdateLabel(True)


                'Resolve center jct connections and K values
                If DownStreamIndex > 0 Then

                    ' 11/10/08 removed GoObj so it refreshes the cross sections before reconnecting
                    JctObj(DownStreamIndex).SetConnectedPipes(True, False)
                    ' The downstream junction's connections are refreshed first so the new pipe
                    ' number can be found in a slot; if none is found, the saved values are not
                    ' restored.
                    UseUpstrmJctInfo = JctObj(DownStreamIndex).PipeConnectedAt(SplitPipeNumber)

                    If UseUpstrmJctInfo > 0 Then

                        ' The saved K values and the raw depth or delta are written back
                        ' unchanged, so the new piece connects to the downstream junction as the
                        ' original did.
                        JctObj(DownStreamIndex).SpecificJunctionType.K_In(UseUpstrmJctInfo) = DownstreamKcoeff
                        JctObj(DownStreamIndex).SpecificJunctionType.K_Out(UseUpstrmJctInfo) = UpstreamKcoeff

                        'Tanks keep the pipe depth, other junctions the elevation delta
                        If JctObj(DownStreamIndex).JctType = eJuncType.eTankJunc Then
                            JctObj(DownStreamIndex).JTank.PipeDepthElev(UseUpstrmJctInfo) = OrigPipeStartElev
                        Else
                            JctObj(DownStreamIndex).SpecificJunctionType.ElevationDelta(UseUpstrmJctInfo) = OrigPipeStartElev
                        End If

                    End If

                End If

                ' These adds for both pipes and the junction share the split action set with the
                ' earlier delete, grouping the whole split as one undoable change.
                UndoRedoManager.AddAction_WorkspaceAdd(UndoRedoMgr.actionObjTypeEnum.actionObjTypePipe, PipeObj(OldPipeIndex).Number, UndoRedoMgr.ActionSetTypeEnum.actionSetPipeSplit)
                UndoRedoManager.AddAction_WorkspaceAdd(UndoRedoMgr.actionObjTypeEnum.actionObjTypePipe, PipeObj(newIndex).Number, UndoRedoMgr.ActionSetTypeEnum.actionSetPipeSplit)
                UndoRedoManager.AddAction_WorkspaceAdd(UndoRedoMgr.actionObjTypeEnum.actionObjTypeJct, JctObj(NewJctIndex).Number, UndoRedoMgr.ActionSetTypeEnum.actionSetPipeSplit)

                ' Clearing the pipe and transient-control checklist flags marks those sections as
                ' needing review after the change to the network.
                FORMMDI.CS_SectionMasterArray(ChecklistEnum.checkListSectionPipes) = False
                ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListSectionPipes, True)

                ' new 10/9/08 set CheckList variables
                FORMMDI.CS_SectionMasterArray(ChecklistEnum.checkListTransientControl) = False
                ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListTransientControl, False)

            End With

        Else
            'Mark the change in state and data
            UndoRedoManager.AddAction_WorkspaceAdd(UndoRedoMgr.actionObjTypeEnum.actionObjTypeJct, JctObj(NewJctIndex).Number, UndoRedoMgr.ActionSetTypeEnum.actionSetWkspcAdd)

        End If

        'Make sure the transient force sets still work...removing verticies, creating junctions, etc.
        If ForceSetManager.NumberofForceSets <> 0 Then
            ' This pass runs whether or not the split was cancelled, and only acts on force sets
            ' whose from- or to-pipe is the original pipe.
            For xx = 1 To ForceSetManager.NumberofForceSets
                With ForceSetManager(xx)

                    newname = PipeIndexFromTag(.FromPipeTag)
                    If newname = OldPipeIndex Then  'Force set pipe equals the pipe we're splitting
                        ' A force location beyond the first piece's new length moves to the new
                        ' pipe, offset by that length. For example, 80 ft on the original with a
                        ' first piece of 70 ft becomes 10 ft on the new pipe; lengths are compared
                        ' in feet and stored back in the force set units.
                        If Convert_To_Feet(ForceSetManager.ForceSetLengthUnits) * .FromPipeLength > PipeObj(OldPipeIndex).LengthTotalFeet Then    'length for FORCE Element is greater than the entire length of the pipe
                            .FromPipeTag = PipeObj(newIndex).Number
                            .FromPipeLength = Convert_From_Feet(ForceSetManager.ForceSetLengthUnits) * (Convert_To_Feet(ForceSetManager.ForceSetLengthUnits) * .FromPipeLength - PipeObj(OldPipeIndex).LengthTotalFeet)
                        Else
                            'Nothing changes
                        End If
                    End If

                    newname = PipeIndexFromTag(.ToPipeTag)
                    If newname = OldPipeIndex Then
                        ' The to-end of a force set is moved by the same rule as the from-end.
                        If Convert_To_Feet(ForceSetManager.ForceSetLengthUnits) * .ToPipeLength > PipeObj(OldPipeIndex).LengthTotalFeet Then
                            .ToPipeTag = PipeObj(newIndex).Number
                            .ToPipeLength = Convert_From_Feet(ForceSetManager.ForceSetLengthUnits) * (Convert_To_Feet(ForceSetManager.ForceSetLengthUnits) * .ToPipeLength - PipeObj(OldPipeIndex).LengthTotalFeet)
                        Else
                            'Nothing changes
                        End If
                    End If
                End With  'ForceSetManager(xx)
            Next xx
        End If

    End Sub

#End Region


    ''' <summary>
    ''' Has an empty body, so calling it has no effect.
    ''' </summary>
    Friend Sub ShowInspectionShortcuts_DEAD()

    End Sub

#Region "Mouse movement around the workspace and manipulation of scroll bars"
    ''' <summary>
    ''' Returns True when some pipe on the junction has its end segment at the junction lying on the
    ''' same horizontal or vertical line as the drag from (X1,Y1) to (X2,Y2) and pointing the same
    ''' way; diagonal drags always return False.
    ''' </summary>
    Private Function PipeVertexInterferes(ByRef JctIndex As Integer, ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single) As Boolean
        Dim RetVal As Boolean = False
        ' With no junction the function exits at once and returns the default False.
        If JctIndex = 0 Then Exit Function


        With JctObj(JctIndex)
            Dim PipeCounter As Integer
            Dim PipeLoopIndex As Integer
            For PipeCounter = 1 To .NumberOfPipes
                ' PipeIndex maps the junction's local pipe slot to the PipeObj index.
                PipeLoopIndex = .PipeIndex(PipeCounter)
                With PipeObj(PipeLoopIndex)
                    ' Each of the four branches handles one axis direction of the drag, and the
                    ' direction is tested with exact coordinate equality.
                    If X2 > X1 And Y1 = Y2 Then
                        'This Clicked dragging from left to right
                        If .UpstreamJctIndex = JctIndex Then
                            ' For a pipe leaving this junction, the first segment (vertex 1 to 2)
                            ' is checked, and vertex 1 must lie at the drag start.
                            If .Xwksp(2) > .Xwksp(1) And .Ywksp(1) = .Ywksp(2) And .Ywksp(1) = Y1 Then
                                If .Xwksp(1) = X1 Then
                                    RetVal = True
                                    Exit For
                                End If
                            End If
                        Else
                            ' For a pipe entering the junction, the last segment is checked by its
                            ' direction from the next-to-last vertex to the last, and the last
                            ' vertex must lie at the drag start.
                            If .Xwksp(.NumVerticies) > .Xwksp(.NumVerticies - 1) And .Ywksp(.NumVerticies - 1) = .Ywksp(.NumVerticies) And .Ywksp(.NumVerticies) = Y1 Then
                                If .Xwksp(.NumVerticies) = X1 Then
                                    RetVal = True
                                    Exit For
                                End If
                            End If
                        End If
                    ElseIf X1 > X2 And Y1 = Y2 Then
                        If .UpstreamJctIndex = JctIndex Then
                            If .Xwksp(1) > .Xwksp(2) And .Ywksp(1) = .Ywksp(2) And .Ywksp(1) = Y1 Then
                                If .Xwksp(1) = X1 Then
                                    RetVal = True
                                    Exit For
                                End If
                            End If
                        Else
                            If .Xwksp(.NumVerticies - 1) > .Xwksp(.NumVerticies) And .Ywksp(.NumVerticies - 1) = .Ywksp(.NumVerticies) And .Ywksp(.NumVerticies) = Y1 Then
                                If .Xwksp(.NumVerticies) = X1 Then
                                    RetVal = True
                                    Exit For
                                End If
                            End If
                        End If
                    ElseIf Y2 > Y1 And X1 = X2 Then
                        If .UpstreamJctIndex = JctIndex Then
                            If .Ywksp(2) > .Ywksp(1) And .Xwksp(1) = .Xwksp(2) And .Xwksp(1) = X1 Then
                                If .Ywksp(1) = Y1 Then
                                    RetVal = True
                                    Exit For
                                End If
                            End If
                        Else
                            If .Ywksp(.NumVerticies) > .Ywksp(.NumVerticies - 1) And .Xwksp(.NumVerticies - 1) = .Xwksp(.NumVerticies) And .Xwksp(.NumVerticies) = X1 Then
                                If .Ywksp(.NumVerticies) = Y1 Then
                                    RetVal = True
                                    Exit For
                                End If
                            End If
                        End If
                    ElseIf Y1 > Y2 And X1 = X2 Then
                        If .UpstreamJctIndex = JctIndex Then
                            If .Ywksp(1) > .Ywksp(2) And .Xwksp(1) = .Xwksp(2) And .Xwksp(1) = X1 Then
                                If .Ywksp(1) = Y1 Then
                                    RetVal = True
                                    Exit For
                                End If
                            End If
                        Else
                            If .Ywksp(.NumVerticies - 1) > .Ywksp(.NumVerticies) And .Xwksp(.NumVerticies - 1) = .Xwksp(.NumVerticies) And .Xwksp(.NumVerticies) = X1 Then
                                If .Ywksp(.NumVerticies) = Y1 Then
                                    RetVal = True
                                    Exit For
                                End If
                            End If
                        End If
                    End If  ' If X2 > X1 And Y1 = Y2 If the X axis are the same
                End With  'PipeObj(PipeLoopIndex)
            Next PipeCounter   'PipeCounter = 1 To .NumberOfPipes
        End With    'JctObj(JctIndex)
        Return RetVal

    End Function  ' PipeVertexInterferes(ByRef JctIndex As Integer, ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single) As Boolean


    'so that it follows the mouse event
    Friend Sub HSC_Workspace_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs)
        ' Only the final EndScroll event passes the new position on, so intermediate scroll events
        ' do not change the workspace or toolbox.
        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                HSC_Workspace_Change(eventArgs.NewValue)

        End Select
    End Sub

    Friend Sub VSC_ToolboxScroll_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs)
        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                VSC_ToolboxScroll_Change(eventArgs.NewValue)
        End Select
    End Sub

    Friend Sub VSC_Workspace_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs)
        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                VSC_Workspace_Change(eventArgs.NewValue)
        End Select
    End Sub

#End Region

#Region "Mouse movement around the workspace and manipulation of scroll bars"
    Friend Sub PIC_ToolboxBckgrnd_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Every drag over this control is shown as a copy, whatever data is being dragged.
        e.Effect = DragDropEffects.Copy
    End Sub

    Friend Sub ToolStrip1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        e.Effect = DragDropEffects.Copy
    End Sub

#End Region

    Friend Sub vw_ObjectSingleClicked(sender As Object, e As GoObjectEventArgs) Handles DiagramWS.ObjectSingleClicked

        ' A click sets only the current object for its type; the others are left as they were.
        If TypeOf e.GoObject Is AFTView_Annotation Then
            GoCurrentAnnotation = e.GoObject
        ElseIf TypeOf e.GoObject Is AFTDiagramImage Then
            ' A click on a diagram image selects the junction that owns it, so this test must come
            ' before the junction test.
            GoCurrentJunction = e.GoObject.Parent
        ElseIf TypeOf e.GoObject Is AFTView_Junction Then
            GoCurrentJunction = e.GoObject
        ElseIf TypeOf e.GoObject Is AFTView_Pipe Then
            GoCurrentPipe = e.GoObject
        End If
        UpdateSelectionCount(True, True)
        ChangeMenus(FORMMDI.PrimaryWindowActive)
        FORMMDI.UpdateStatusBarObjectInfo(False)
        ' Failures while building the status text are caught and dropped, after the selection
        ' count, menus and status-bar info have already been updated.
        Try
            If e.GoObject.Parent Is Nothing Then
                FORMMDI.displayStatus(TypeName(e.GoObject) + ": " + (e.GoObject.Location.ToString()))
            Else
                FORMMDI.displayStatus(TypeName(e.GoObject) + ": " + (e.GoObject.Location.ToString) + " Parent" + TypeName(e.GoObject.Parent) + " " + CType(e.GoObject.Parent, GoObject).Location.ToString)
            End If
        Catch ex As Exception
        End Try


    End Sub

End Class
