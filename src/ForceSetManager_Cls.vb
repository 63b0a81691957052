Option Strict Off
Option Explicit On

Imports System.IO
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Friend Class ForceSetManager_Cls

    ''' <summary>
    ''' One junction crossed by a flow path. It holds the pipe the path leaves (From) and the pipe
    ''' it enters (To), the station at which each side touches the junction, and the +1/-1 path sign
    ''' of each side. Each station is 0 or that pipe's NSections. GetForceSetFlowPath fills these
    ''' entries, and CalcTransientForce reads pressure and velocity at both stations to get the
    ''' pressure and momentum change across the junction.
    ''' </summary>
    Friend Structure ForceSetFlowPathJctStruct
        Dim JctIndex As Integer
        Dim FromPipeIndex As Integer
        Dim FromJunctionStation As Integer
        Dim FromFrictiondPSign As Double
        Dim ToPipeIndex As Integer
        Dim ToJunctionStation As Integer
        Dim ToFrictiondPSign As Double
    End Structure

    ''' <summary>
    ''' One pipe of a flow path. LoopBeginStation..LoopEndStation is the station range lying between
    ''' the force set's nodes; every builder in this class stores it with Begin &lt;= End.
    ''' FrictiondPSign is +1 when the path runs through the pipe toward higher station numbers and
    ''' -1 when it runs toward lower ones. FrictiondPArray and PipeResistance are sized and filled
    ''' only inside CalcTransientForce, one friction value per time point and one resistance per
    ''' section.
    ''' </summary>
    Friend Structure ForceSetFlowPathPipeStruct
        Dim PipeIndex As Integer
        Dim LoopBeginStation As Integer
        Dim LoopEndStation As Integer
        Dim FrictiondPSign As Double
        Dim FrictiondPArray() As Double    'surge friction dp (ft)
        Dim PipeResistance() As Double
    End Structure

    ''' <summary>
    ''' How CreateForceSetsFromWorkspace treats proposed names that already exist. Always creates
    ''' the sets under the numbered names. Skip leaves those pipes out. Prompt shows a dialog
    ''' listing old and new names, where OK creates the renamed sets.
    ''' </summary>
    Friend Enum UserDuplicateSettings As Integer
        Always = 0
        Skip = 1
        Prompt = 2
    End Enum

    ''' <summary>
    ''' Column positions of the force set grid. grdForceSetColMax equals the last column index, so
    ''' FillForceSetGrid sets grdForceSetColMax + 1 columns, which is 17. Column 0 is the fixed
    ''' row-number column, and grdForceSetColNodeNameOriginal holds a hidden copy of the name.
    ''' </summary>
    Friend Enum grdForceSetColEnum
        grdForceSetColFixed = 0
        grdForceSetColApply = 1
        grdForceSetColForceSetName = 2
        grdForceSetColForceSetType = 3
        grdForceSetColFromPipe = 4
        grdForceSetColFromLength = 5
        grdForceSetColFromStation = 6
        grdForceSetColToPipe = 7
        grdForceSetColToLength = 8
        grdForceSetColToStation = 9
        grdForceSetColMultPipeGroups = 10
        grdForceSetColAmbientPressure = 11  'ambient pressure
        grdForceSetColExitArea = 12
        grdForceSetColNodeNameOriginal = 13
        grdForceSetColUnitVectorXCoord = 14
        grdForceSetColUnitVectorYCoord = 15
        grdForceSetColUnitVectorZCoord = 16
        grdForceSetColMax = 16
    End Enum

    ''' <summary>
    ''' Count of force sets held. Valid indices into mvarForceSetObj run from 1 to this value;
    ''' AddForceSet and RemoveForceSet keep the array length equal to this count plus one.
    ''' </summary>
    Friend NumberofForceSets As Integer

    ''' <summary>
    ''' Unit name in which each ForceSet stores FromPipeLength and ToPipeLength. Every comparison
    ''' with a pipe length first converts through GetConversionFactor to feet, so changing this
    ''' without converting the stored lengths changes the node positions.
    ''' </summary>
    Friend ForceSetLengthUnits As String
    Friend ForceSetExitAreaUnits As String
    Friend ForceSetAmbientPressureUnits As String
    ''' <summary>
    ''' Saved and read as a plain integer. IsEquivalentTo compares ForceSetAmbientPressureUnits only
    ''' when this equals 1, and CreateForceSet sets it to 0 when the first set of a manager is made.
    ''' </summary>
    Friend ForceSetAmbientPressureUsage As Integer 'to indicate what values to use for the point force ambient pressures

    ''' <summary>
    ''' Force set objects at indices 1..NumberofForceSets. AddForceSet grows the array one slot at a
    ''' time and RemoveForceSet shrinks it; removing the last set sets the array itself to Nothing.
    ''' </summary>
    Private mvarForceSetObj() As ForceSet
    ''' <summary>
    ''' Next ID handed out by GetNextForceSetIDToUse. It is saved with the data; when the key is
    ''' missing on read it becomes NumberofForceSets + 1.
    ''' </summary>
    Private mvarNextForceSetID As Integer
    ''' <summary>
    ''' Cached applied-set count returned by NumAppliedForceSets when Recalc is False; CopyMeFrom
    ''' copies it from the other manager.
    ''' </summary>
    Private mvarNumAppliedForceSets As Integer

    ''' <summary>
    ''' Options chosen for creating force sets from the workspace selection: naming type, appended
    ''' text, duplicate handling, unit vector values and whether to open analysis setup afterwards.
    ''' New creates the object once, and CreateForceSetsFromWorkspace reads it.
    ''' </summary>
    Friend Session_CreateForceSetUserOptions As cCreateForceSetUserOptions

    ''' <summary>
    ''' Makes sure the pipes holding each applied set's nodes will write transient output at the
    ''' node stations. It switches each pipe's TransientOutputType and, when needed, fills the
    ''' five-slot TransientOutputSectionsUser list, where -1 marks an unused slot. Point sets touch
    ''' only the start pipe; other types handle the start and then the end pipe, so when both lie on
    ''' one pipe the second pass starts from the settings the first pass left.
    ''' </summary>
    Friend Sub CheckandUpdatePipeOutputStations()
        'look at force sets in list
        'get correct station indices for points
        'and make sure the transient output of the pipes includes the force set stations

        Const MaxFlowPathsInSet As Integer = 2
        ' Slots 1 and 2 hold the start and end node pipe index and station; slot 0 is not used.
        Dim PipeIndexArray(MaxFlowPathsInSet) As Integer
        Dim StationArray(MaxFlowPathsInSet) As Integer

        Dim i As Integer
        Dim j As Integer
        Dim pipeindex As Integer
        Dim FoundPipeIndex As Integer
        Dim foundflag As Boolean

        Dim k As Integer
        Dim CurrentForceSet As ForceSet

        Dim NumFlowPathEndsBeingProcessed As Integer
        Dim BothEndsOnSamePipe As Boolean

        If NumberofForceSets <= 0 Then Exit Sub

        'first, update pipe station indices
        For i = 1 To NumberofForceSets
            CurrentForceSet = mvarForceSetObj(i)
            With CurrentForceSet
                ' Sets with Apply off are left out, so they never change a pipe's output settings.
                If .Apply Then
                    ' Recomputes FromPipeStation and ToPipeStation from the stored lengths before
                    ' they are copied into StationArray, so the stations match the pipe's current
                    ' sectioning.
                    .UpdateStationNumbers()
                    PipeIndexArray(1) = .FromPipeIndex
                    StationArray(1) = .FromPipeStation
                    ' Point sets have only a start node, so only slot 1 is processed for them.
                    If .ForceSetType = enumForceSetNodeType.NodeTypePoint Then
                        NumFlowPathEndsBeingProcessed = 1
                    Else
                        PipeIndexArray(2) = .ToPipeIndex
                        StationArray(2) = .ToPipeStation
                        NumFlowPathEndsBeingProcessed = 2
                    End If
                    If NumFlowPathEndsBeingProcessed > 1 Then
                        If .FromPipeIndex = .ToPipeIndex Then
                            BothEndsOnSamePipe = False
                        Else
                            BothEndsOnSamePipe = True
                        End If
                    End If

                    For j = 1 To NumFlowPathEndsBeingProcessed
                        foundflag = False
                        pipeindex = 1
                        ' Linear search that accepts as FoundPipeIndex only a value in the range
                        ' 1..MaxPipeIndex equal to the node's pipe index.
                        Do While pipeindex <= MaxPipeIndex And Not foundflag
                            If pipeindex = PipeIndexArray(j) Then
                                FoundPipeIndex = pipeindex
                                foundflag = True
                            End If
                            Incr(pipeindex)
                        Loop
                        With PipeObj(FoundPipeIndex)
                            'check force sets lying on this pipe
                            Select Case .TransientOutputType

                                Case enumTransientOutputPipeType.pipeNone

                                ' With all-sections output, a node at station 0 or NSections
                                ' leaves the settings unchanged. An interior node switches the
                                ' pipe to an explicit list of the inlet, the node station and the
                                ' outlet. For example, NSections 10 and a node at station 4 give
                                ' 0, 4, 10, -1, -1.
                                Case enumTransientOutputPipeType.pipeAllSections
                                    If StationArray(j) = 0 Then

                                    ElseIf StationArray(j) = .NSections Then

                                    Else
                                        .TransientOutputType = enumTransientOutputPipeType.pipeUserSpecified
                                        .TransientOutputSectionsUser(1) = 0
                                        .TransientOutputSectionsUser(2) = StationArray(j)
                                        .TransientOutputSectionsUser(3) = .NSections
                                        .TransientOutputSectionsUser(4) = -1
                                        .TransientOutputSectionsUser(5) = -1
                                    End If

                                ' For downstream output, a node at the far end (NSections)
                                ' switches to all sections. A node at station 0 switches only when
                                ' BothEndsOnSamePipe is set. An interior node gets an explicit
                                ' list starting with 0 and the node station, followed by NSections
                                ' when BothEndsOnSamePipe is set and by -1 otherwise.
                                Case enumTransientOutputPipeType.pipeDownstream
                                    If StationArray(j) = 0 Then
                                        If BothEndsOnSamePipe Then
                                            .TransientOutputType = enumTransientOutputPipeType.pipeAllSections
                                        End If
                                    ElseIf StationArray(j) = .NSections Then
                                        .TransientOutputType = enumTransientOutputPipeType.pipeAllSections
                                    Else
                                        .TransientOutputType = enumTransientOutputPipeType.pipeUserSpecified
                                        .TransientOutputSectionsUser(1) = 0
                                        .TransientOutputSectionsUser(2) = StationArray(j)
                                        If BothEndsOnSamePipe Then
                                            .TransientOutputSectionsUser(3) = .NSections
                                        Else
                                            .TransientOutputSectionsUser(3) = -1
                                        End If
                                        .TransientOutputSectionsUser(4) = -1
                                        .TransientOutputSectionsUser(5) = -1
                                    End If

                                ' For upstream output, a node at NSections switches to all
                                ' sections only when BothEndsOnSamePipe is set, and a node at
                                ' station 0 always switches to all sections. An interior node gets
                                ' an explicit list: 0, station, NSections when BothEndsOnSamePipe
                                ' is set, otherwise station, NSections.
                                Case enumTransientOutputPipeType.pipeUpstream
                                    If StationArray(j) = .NSections Then
                                        If BothEndsOnSamePipe Then
                                            .TransientOutputType = enumTransientOutputPipeType.pipeAllSections
                                        End If
                                    Else
                                        If StationArray(j) = 0 Then
                                            .TransientOutputType = enumTransientOutputPipeType.pipeAllSections
                                        Else
                                            .TransientOutputType = enumTransientOutputPipeType.pipeUserSpecified
                                            If BothEndsOnSamePipe Then
                                                .TransientOutputSectionsUser(1) = 0
                                                .TransientOutputSectionsUser(2) = StationArray(j)
                                                .TransientOutputSectionsUser(3) = .NSections
                                            Else
                                                .TransientOutputSectionsUser(1) = StationArray(j)
                                                .TransientOutputSectionsUser(2) = .NSections
                                                .TransientOutputSectionsUser(3) = -1
                                            End If
                                            .TransientOutputSectionsUser(4) = -1
                                            .TransientOutputSectionsUser(5) = -1
                                        End If
                                    End If

                                ' For mid-line output, a node at station 0 switches to all
                                ' sections or downstream, and a node at NSections to all sections
                                ' or upstream, depending on BothEndsOnSamePipe. An interior node
                                ' gets 0, station, NSections, or just the station alone in slot 1.
                                Case enumTransientOutputPipeType.pipeMidLine
                                    If StationArray(j) = 0 Then
                                        If BothEndsOnSamePipe Then
                                            .TransientOutputType = enumTransientOutputPipeType.pipeAllSections
                                        Else
                                            .TransientOutputType = enumTransientOutputPipeType.pipeDownstream
                                        End If
                                    ElseIf StationArray(j) = .NSections Then
                                        If BothEndsOnSamePipe Then
                                            .TransientOutputType = enumTransientOutputPipeType.pipeAllSections
                                        Else
                                            .TransientOutputType = enumTransientOutputPipeType.pipeUpstream
                                        End If
                                    Else
                                        .TransientOutputType = enumTransientOutputPipeType.pipeUserSpecified
                                        If BothEndsOnSamePipe Then
                                            .TransientOutputSectionsUser(1) = 0
                                            .TransientOutputSectionsUser(2) = StationArray(j)
                                            .TransientOutputSectionsUser(3) = .NSections
                                        Else
                                            .TransientOutputSectionsUser(1) = StationArray(j)
                                            .TransientOutputSectionsUser(2) = -1
                                            .TransientOutputSectionsUser(3) = -1
                                        End If
                                        .TransientOutputSectionsUser(4) = -1
                                        .TransientOutputSectionsUser(5) = -1
                                    End If

                                ' Merges the existing user stations (slots holding -1 are ignored)
                                ' with the node station into ascending order. More than five
                                ' distinct stations cannot fit the five slots, so output for the
                                ' pipe is turned off and every slot is cleared. For example,
                                ' existing 0, 5, 10 with a node at 7 gives 0, 5, 7, 10, -1.
                                Case enumTransientOutputPipeType.pipeUserSpecified
                                    Dim SortedOutputStations As New SortedList(Of Integer, Integer)
                                    For k = 1 To 5
                                        If .TransientOutputSectionsUser(k) >= 0 Then
                                            SortedOutputStations.Add(.TransientOutputSectionsUser(k), .TransientOutputSectionsUser(k))
                                        End If
                                    Next
                                    ' The ContainsKey check keeps a node station that is already
                                    ' listed from being added twice; adding a key already present
                                    ' to a SortedList would throw.
                                    If Not SortedOutputStations.ContainsKey(StationArray(j)) Then SortedOutputStations.Add(StationArray(j), StationArray(j))
                                    If SortedOutputStations.Count > 5 Then
                                        .TransientOutputType = enumTransientOutputPipeType.pipeNone
                                        For k = 1 To 5
                                            .TransientOutputSectionsUser(k) = -1
                                        Next
                                    Else
                                        k = 1
                                        For Each stationnum In SortedOutputStations.Keys  'the sorted list is kept sorted by key
                                            .TransientOutputSectionsUser(k) = stationnum
                                            Incr(k)
                                        Next
                                        ' Continues from the slot after the last station written
                                        ' and pads the remaining slots up to 5 with -1.
                                        For k = k To 5
                                            .TransientOutputSectionsUser(k) = -1
                                        Next
                                    End If
                            End Select
                        End With
                    Next j
                End If
            End With
        Next i

    End Sub

    ''' <summary>
    ''' Releases every set from the highest index down and zeroes the count. The array keeps its
    ''' length until AddForceSet's ReDim Preserve resizes it on the next add.
    ''' </summary>
    Friend Sub ClearForceSets()
        ' Clear all force set entries

        Dim i As Integer

        For i = NumberofForceSets To 1 Step -1
            mvarForceSetObj(i) = Nothing
        Next i

        NumberofForceSets = 0

    End Sub

    ''' <summary>
    ''' Writes the [FORCE SET DATA] section as "name= value" lines, using the same key names
    ''' ReadAllData looks up. After the header values come one ForceSet#n line per set, built by
    ''' that set's BuildData, and finally the next free ID.
    ''' </summary>
    Friend Sub SaveAllData(ByRef StreamWriter As StreamWriter)

        Dim SepCharacter As String
        Dim i As Integer

        SepCharacter = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[FORCE SET DATA]")

        ' ReadAllData uses this count only to know how many ForceSet#n lines to request; its own
        ' count is rebuilt by AddForceSet.
        StreamWriter.WriteLine("NumberofForceSets= " & CDecimalWrite(CStr(NumberofForceSets)))
        StreamWriter.WriteLine("ForceSetLengthUnits= " & CDecimalWrite(ForceSetLengthUnits))
        StreamWriter.WriteLine("ForceSetAmbientPressureUnits= " & CDecimalWrite(ForceSetAmbientPressureUnits))
        StreamWriter.WriteLine("ForceSetAmbientPressureUsage= " & CDecimalWrite(CStr(ForceSetAmbientPressureUsage)))
        StreamWriter.WriteLine("ForceSetExitAreaUnits= " & CDecimalWrite(ForceSetExitAreaUnits))

        For i = 1 To NumberofForceSets
            ' BuildData turns the whole set into one line that ForceSet.ParseData reads back in
            ' ReadAllData; the #n numbering follows the current array order.
            StreamWriter.WriteLine("ForceSet#" & i & "= " & mvarForceSetObj(i).BuildData)
        Next

        StreamWriter.WriteLine("Next Force Set ID=" & mvarNextForceSetID)

    End Sub

    ''' <summary>
    ''' True when the pipe is the start or end pipe of any force set, matched by converting each tag
    ''' through PipeIndexFromTag. Unlike PipeUsedInForceSet, it does not look at pipes lying between
    ''' the two nodes. The loop keeps scanning after a match, which costs time but does not change
    ''' the result.
    ''' </summary>
    Friend Function PipeUsedInForceSets(ByVal PipeIndex As Integer) As Boolean
        'PipeIndex points to the pipe
        'This routine checks all force sets to see if it is in there
        Dim i As Integer

        PipeUsedInForceSets = False
        If NumberofForceSets = 0 Then Exit Function

        For i = 1 To NumberofForceSets
            With mvarForceSetObj(i)
                If (PipeIndexFromTag(.FromPipeTag) = PipeIndex) _
                        Or (PipeIndexFromTag(.ToPipeTag) = PipeIndex) Then
                    PipeUsedInForceSets = True
                End If
            End With
        Next i

    End Function

    ''' <summary>
    ''' Finds the first set whose ForceSetName equals the given name and returns whether that set
    ''' uses the pipe. The loop stops at the first name match, so later sets sharing the same name
    ''' are not checked. No match returns False.
    ''' </summary>
    Friend Function PipeUsedInForceSet(ForceSetName As String, PipeIndex As Integer) As Boolean
        'PipeIndex points to the pipe
        'This routine checks a force set to see if it is in there
        Dim ForceSetIndex As Integer

        PipeUsedInForceSet = False
        If NumberofForceSets = 0 Then Exit Function

        For ForceSetIndex = 1 To NumberofForceSets
            If mvarForceSetObj(ForceSetIndex).ForceSetName = ForceSetName Then
                If PipeUsedInForceSet(ForceSetIndex, PipeIndex) = True Then
                    Return True
                Else
                    Exit For
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' True when the pipe is the set's start or end pipe, or, for non-point sets, any pipe on the
    ''' path GetForceSetFlowPath finds between them. For example, with a path from start P3 through
    ''' P7 to end P9, P3 and P9 are found by the direct comparison and P7 through the path list.
    ''' </summary>
    Friend Function PipeUsedInForceSet(ByVal ForceSetIndex As Integer, ByVal PipeIndex As Integer) As Boolean
        'PipeIndex points to the pipe
        'This routine checks a force set to see if it is in there
        Dim FromPipeIndex As Integer
        Dim ToPipeIndex As Integer
        Dim CurrentFlowPathPipeIndex As Integer
        ' GetForceSetFlowPath replaces this list with a new one on each of its passes. When start
        ' and end share one pipe it returns True without touching the list, so the loop below sees
        ' it empty; that pipe already matched or failed the direct comparison.
        Dim ForceSetFlowPath As List(Of ForceSetFlowPathPipeStruct)

        If NumberofForceSets <= 0 Then Return False

        FromPipeIndex = mvarForceSetObj(ForceSetIndex).FromPipeIndex
        ToPipeIndex = mvarForceSetObj(ForceSetIndex).ToPipeIndex
        ForceSetFlowPath = New List(Of ForceSetFlowPathPipeStruct)

        ' A stored index of 0 is taken as unresolved, so the pipe index is looked up from the tag
        ' instead.
        If FromPipeIndex = 0 Then FromPipeIndex = PipeIndexFromTag(mvarForceSetObj(ForceSetIndex).FromPipeTag)
        If ToPipeIndex = 0 Then ToPipeIndex = PipeIndexFromTag(mvarForceSetObj(ForceSetIndex).ToPipeTag)
        If PipeIndex = FromPipeIndex OrElse PipeIndex = ToPipeIndex Then
            'Pipe is used
            Return True
        Else
            'Pipe is not one of the start and end force set pipes (may or may not be in the flow path) so...
            'isolate if forceset is defined along a single pipe
            If mvarForceSetObj(ForceSetIndex).ForceSetType <> enumForceSetNodeType.NodeTypePoint Then
                ' Nothing is passed for the junction list; GetForceSetFlowPath assigns it
                ' internally, and the result is discarded here.
                If GetForceSetFlowPath(ForceSetIndex, ForceSetFlowPath, Nothing) Then
                    'Check flow path forceset exists on
                    For Each CurrentFlowPath In ForceSetFlowPath
                        CurrentFlowPathPipeIndex = CurrentFlowPath.PipeIndex
                        If PipeIndex = CurrentFlowPathPipeIndex Then
                            'pipe is used in force set 
                            Return True
                        End If
                    Next
                Else
                    'No flow path found between start and end nodes
                End If
            Else
                'Point force set:  No need to check over flow path (it doesn't exist)
            End If
        End If

        Return False 'if execution reaches here

    End Function

    ''' <summary>
    ''' Copies the system ambient pressure into point force sets only; difference types keep their
    ''' own values. Nothing happens when there are no sets or when UnitsExist rejects the system's
    ''' ambient pressure units, and in that case ForceSetAmbientPressureUnits is not changed either.
    ''' </summary>
    Friend Sub SetForceSetAmbientToAtmospheric()
        Dim ForceSetIndex As Integer

        'sets all point force set ambient pressures to the atmospheric pressure
        'so user at least has an idea of what to change
        If NumberofForceSets = 0 Then Exit Sub
        If Not UnitsExist(ComponentData.SystemData.AmbientPressureUnits) Then Exit Sub

        ' The units are switched to the system units so that the copied pressures are read in the
        ' units they came with.
        ForceSetAmbientPressureUnits = ComponentData.SystemData.AmbientPressureUnits

        For ForceSetIndex = 1 To NumberofForceSets
            If mvarForceSetObj(ForceSetIndex).ForceSetType <> enumForceSetNodeType.NodeTypePoint Then
                'difference force sets are unaffected

            Else
                mvarForceSetObj(ForceSetIndex).AmbientPressure = ComponentData.SystemData.AmbientPressure
            End If
        Next


    End Sub

    ''' <summary>
    ''' Adds one message per node whose distance along its pipe is more than the pipe's total
    ''' length, with a 0.1% allowance: the distance in feet is multiplied by 0.999 before comparing.
    ''' For a 100 ft pipe, a node at 100.05 ft gives 99.95, which passes, and one at 100.2 ft gives
    ''' about 100.1, which fails. Messages go into a 1-based array grown by ReDim Preserve. The
    ''' counter and ErrorsExist are only increased or set here, so the caller initialises them.
    ''' </summary>
    Private Sub CheckAllForceSetPipeLengths(ByRef NodeNamesWithErrors() As String,
                                            ByRef NumberOfErrors As Integer,
                                            ByRef ErrorsExist As Boolean,
                                            Optional ByRef IgnoreNonApplied As Boolean = False)
        'this checks to see if the nodes are beyond the ends of the pipe
        Dim i As Integer
        Dim PipeIndex As Integer
        ' Despite its name, this holds the node distance already converted to feet, not a factor.
        Dim ConvFactor As Single
        For i = 1 To NumberofForceSets
            With mvarForceSetObj(i)
                ' With IgnoreNonApplied, sets whose Apply is off are skipped entirely; otherwise
                ' every set is checked.
                If IgnoreNonApplied AndAlso Not .Apply Then
                    Continue For
                Else
                    'check length vs pipe length
                    ConvFactor = .FromPipeLength * GetConversionFactor(enumUnits.enULength, ForceSetLengthUnits, "feet")
                    PipeIndex = PipeIndexFromTag(.FromPipeTag)
                    ' A start tag that no longer maps to a pipe gives index 0 and is not
                    ' length-checked here.
                    If PipeIndex > 0 Then
                        If ConvFactor * 0.999 > PipeObj(PipeIndex).LengthTotalFeet Then
                            ErrorsExist = True
                            NumberOfErrors = NumberOfErrors + 1
                            ReDim Preserve NodeNamesWithErrors(NumberOfErrors)
                            NodeNamesWithErrors(NumberOfErrors) = .ForceSetName & ":  Length to Start Node of " _
                                                                 & CStr(.FromPipeLength) & " " & ForceSetLengthUnits _
                                                                 & " is longer than actual pipe length of " _
                                                                 & PipeObj(PipeIndex).LengthTotal & " " _
                                                                 & PipeObj(PipeIndex).LengthUnits
                        End If
                    End If
                    ' Point sets have no end node, so the end check is skipped for them.
                    If .ForceSetType = enumForceSetNodeType.NodeTypePoint Then Continue For
                    PipeIndex = PipeIndexFromTag(.ToPipeTag)
                    If PipeIndex > 0 Then
                        ConvFactor = .ToPipeLength * GetConversionFactor(enumUnits.enULength, ForceSetLengthUnits, "feet")
                        If ConvFactor * 0.999 > PipeObj(PipeIndex).LengthTotalFeet Then
                            ErrorsExist = True
                            NumberOfErrors = NumberOfErrors + 1
                            ReDim Preserve NodeNamesWithErrors(NumberOfErrors)
                            NodeNamesWithErrors(NumberOfErrors) = .ForceSetName & ":  Length to End Node of " _
                                                                 & CStr(.ToPipeLength) & " " & ForceSetLengthUnits _
                                                                 & " is longer than actual pipe length of " _
                                                                 & PipeObj(PipeIndex).LengthTotal & " " _
                                                                 & PipeObj(PipeIndex).LengthUnits
                        End If
                    End If
                End If
            End With
        Next i
    End Sub

    ''' <summary>
    ''' Checks only NodeTypeDifference sets; point and other types pass without a check. A set whose
    ''' start or end tag no longer maps to a pipe is recorded by name, has its Apply turned off, and
    ''' sets ErrorsExist. Because Apply is cleared, later calls with IgnoreNonApplied skip that set.
    ''' </summary>
    Private Sub CheckAllForceSetsForPipesExisting(ByRef NodeNamesWithInvalidPipes() As String,
                                                  ByRef NumberOfForceSetsWithInvalidPipes As Integer,
                                                  ByRef ErrorsExist As Boolean,
                                                  Optional IgnoreNonApplied As Boolean = False)
        'this checks to see if the pipes of the force sets exist
        Dim i As Integer
        Dim FromPipeIndex As Integer
        Dim ToPipeIndex As Integer
        For i = 1 To NumberofForceSets
            With mvarForceSetObj(i)
                Select Case .ForceSetType
                    Case enumForceSetNodeType.NodeTypePoint

                    Case enumForceSetNodeType.NodeTypeDifference
                        If IgnoreNonApplied AndAlso .Apply = False Then
                            Continue For
                        Else
                            FromPipeIndex = PipeIndexFromTag(.FromPipeTag)
                            ToPipeIndex = PipeIndexFromTag(.ToPipeTag)
                            If FromPipeIndex = 0 Or ToPipeIndex = 0 Then
                                ErrorsExist = True
                                .Apply = False
                                NumberOfForceSetsWithInvalidPipes = NumberOfForceSetsWithInvalidPipes + 1
                                ReDim Preserve NodeNamesWithInvalidPipes(NumberOfForceSetsWithInvalidPipes)
                                NodeNamesWithInvalidPipes(NumberOfForceSetsWithInvalidPipes) = .ForceSetName
                                Continue For
                            End If
                        End If
                End Select
            End With
        Next i
    End Sub

    ''' <summary>
    ''' Refreshes cached stations and lengths, then runs each consistency check in turn. Each check
    ''' collects the names of failing sets into its own list, and unless SuppressMessages is set,
    ''' all lists are shown in one dialog. The path and pipe-existence checks clear Apply on the
    ''' sets that fail, so with IgnoreNonApplied the later checks skip them. ErrorsExist is reset
    ''' first, and any check that finds a problem sets it True.
    ''' </summary>
    Friend Sub CheckForceSetsForProblems(ByRef ErrorsExist As Boolean, Optional ByRef IgnoreNonApplied As Boolean = False, Optional ByRef SuppressMessages As Boolean = False, Optional ShowNotExistErrors As Boolean = True)
        'This routine checks for problems with the force sets

        ErrorsExist = False
        UpdateStationNumbers() 'used when loading a filename into current Workspace (AppendAddOn)

        Dim NumberLengthNodesWithErrors As Integer
        Dim NodeNamesLengthNodesWithErrors() As String
        Dim NumberNonDesignPipeSets As Integer
        Dim NodeNamesDuplicateNodeSets() As String
        Dim NodeNumberNonExist As Integer
        Dim NodeNamesNonExist() As String
        Dim NumInvalidPathNodes As Integer
        Dim NodeNamesPathProblemSets() As String

        ' Passes True for SuppressStationNumberUpdate, since station numbers were refreshed just
        ' above.
        UpdateStationLengthsFeet(True)

        ' Check for pipe lengths
        NumberLengthNodesWithErrors = 0
        CheckAllForceSetPipeLengths(NodeNamesLengthNodesWithErrors, NumberLengthNodesWithErrors, ErrorsExist, IgnoreNonApplied)

        'Check that flow path is valid - must be able to find path between start and end node
        NumInvalidPathNodes = 0
        ' Runs before the duplicate and existence checks. Sets with no path lose Apply here, so
        ' with IgnoreNonApplied those later checks pass over them.
        GetAllForceSetsPaths(NodeNamesPathProblemSets, NumInvalidPathNodes, ErrorsExist, IgnoreNonApplied)

        'Duplicate Nodes with force sets applied
        NumberNonDesignPipeSets = 0
        CheckForDuplicateNodesInForceSets(NodeNamesDuplicateNodeSets, NumberNonDesignPipeSets, ErrorsExist, IgnoreNonApplied)

        'Nodes on pipes that don't exist
        NodeNumberNonExist = 0
        CheckAllForceSetsForPipesExisting(NodeNamesNonExist, NodeNumberNonExist, ErrorsExist, IgnoreNonApplied)

        NodeNumberNonExist = 0
        CheckAllForceSetsForPipesExisting(NodeNamesNonExist, NodeNumberNonExist, ErrorsExist, IgnoreNonApplied)

        ' Each message section is added only when its check found something, and the missing-pipe
        ' section is further gated by ShowNotExistErrors. The dialog opens modally, and the method
        ' returns once it closes.
        If ErrorsExist And Not SuppressMessages Then
            Dim InfoForm As New General_Info_Form
            InfoForm.HelpTopic = HelpSource.HelpEnum.Defining_Force_Sets

            With InfoForm
                .Text = "Force Set Problems"

                .LST_Info.BindStart()
                .LST_Info.AFTListAdd("Inconsistencies in the Force Set data have been identified and some force sets will NOT be calculated.")
                If NumberLengthNodesWithErrors > 0 Then
                    .LST_Info.AFTListAdd("")
                    .LST_Info.AFTListAdd("The following Force Sets have invalid pipe lengths defined:")
                    .ShowDataWithArray(0, 0, NodeNamesLengthNodesWithErrors, NumberLengthNodesWithErrors, False, False)
                End If
                If NumInvalidPathNodes > 0 Then
                    .LST_Info.AFTListAdd("")
                    .LST_Info.AFTListAdd("The following Force Sets are defined with a start and end pipe that are not connected by a valid path:")
                    .ShowDataWithArray(0, 0, NodeNamesPathProblemSets, NumInvalidPathNodes, False, False)
                End If
                If NumberNonDesignPipeSets > 0 Then
                    .LST_Info.AFTListAdd("")
                    .LST_Info.AFTListAdd("The following Force Sets are defined with duplicate Start/End stations:")
                    .ShowDataWithArray(0, 0, NodeNamesDuplicateNodeSets, NumberNonDesignPipeSets, False, False)
                End If
                If ShowNotExistErrors Then
                    If NodeNumberNonExist > 0 Then
                        .LST_Info.AFTListAdd("")
                        .LST_Info.AFTListAdd("The following Force Sets may not be applied because they are defined with pipes that do not exist in this scenario:")
                        .ShowDataWithArray(0, 0, NodeNamesNonExist, NodeNumberNonExist, False, False)
                    End If
                End If
                .LST_Info.BindEnd()
                .ShowData(0, 0, True)
            End With
            InfoForm.ShowDialog()
        End If


    End Sub

    ''' <summary>
    ''' Returns False if any force set node on this pipe lies farther along it than the pipe's
    ''' current length in feet. There is no 0.999 allowance here, unlike
    ''' CheckAllForceSetPipeLengths, so a node exactly at the pipe end passes but one a hair beyond
    ''' fails. All sets are checked even after a failure is found.
    ''' </summary>
    Friend Function IsForceSetPipeLengthValid(ByRef PipeIndex As Integer) As Boolean
        'this function checks all the force set pipe lengths for the specific pipe
        'If pipe A's length changes to -LARGER- then all the force sets defined on it are still O.K. and no problem results
        'If pipe A's length changes to -SMALLER- then there is a force set problem 
        Dim i As Integer
        Dim ConvFactor As Single

        IsForceSetPipeLengthValid = True

        For i = 1 To NumberofForceSets
            With mvarForceSetObj(i)
                If PipeIndex = PipeIndexFromTag(.FromPipeTag) Then
                    'check length vs pipe length
                    ConvFactor = .FromPipeLength * GetConversionFactor(enumUnits.enULength, ForceSetLengthUnits, "feet")
                    If ConvFactor > PipeObj(PipeIndex).LengthTotalFeet Then
                        'Pipe length has become smaller than force set length
                        IsForceSetPipeLengthValid = False
                    End If
                End If
                If PipeIndex = PipeIndexFromTag(.ToPipeTag) Then
                    'check length vs pipe length
                    ConvFactor = .ToPipeLength * GetConversionFactor(enumUnits.enULength, ForceSetLengthUnits, "feet")
                    If ConvFactor > PipeObj(PipeIndex).LengthTotalFeet Then
                        'Pipe length has become smaller than force set length
                        IsForceSetPipeLengthValid = False
                    End If
                End If
            End With
        Next i

    End Function

    ''' <summary>
    ''' Calls GetForceSetFlowPath for each set, passing Nothing because only the True/False result
    ''' is needed. For each failure it records the set name, sets ErrorsExist and turns Apply off.
    ''' Point sets always pass, and so do sets whose start and end tags resolve to the same pipe,
    ''' because GetForceSetFlowPath returns True for both without searching.
    ''' </summary>
    Private Sub GetAllForceSetsPaths(ByRef NodeNamesWithPathErrors() As String,
                                     ByRef NumberOfPathErrors As Integer,
                                     ByRef ErrorsExist As Boolean,
                                     Optional IgnoreNonApplied As Boolean = False)
        'this checks to see if there is a valid path between start and end nodes for each force set - options correspond to other force set check routines

        Dim i As Integer

        For i = 1 To NumberofForceSets
            With mvarForceSetObj(i)
                If IgnoreNonApplied = True AndAlso .Apply = False Then
                    Continue For
                Else
                    If Not GetForceSetFlowPath(i, Nothing, Nothing) Then
                        ErrorsExist = True
                        .Apply = False
                        NumberOfPathErrors = NumberOfPathErrors + 1
                        ReDim Preserve NodeNamesWithPathErrors(NumberOfPathErrors)
                        NodeNamesWithPathErrors(NumberOfPathErrors) = .ForceSetName
                        Continue For
                    End If
                End If
            End With
        Next i

    End Sub

    ''' <summary>
    ''' Builds the chain of pipes and junctions from the start pipe to the end pipe by walking
    ''' through junctions that join exactly two pipes. The first pass leaves the start pipe through
    ''' its end 2, where the path moves up the stations with sign +1. If that walk meets a dead end
    ''' or a junction of three or more pipes, or comes back to the start pipe, a second pass leaves
    ''' through end 1 with sign -1. Both lists start with a placeholder at index 0, and the junction
    ''' list ends with an entry holding only the last junction and pipe, so complete junction
    ''' entries run from 1 to Count - 2. Point sets, and sets whose start and end lie on one pipe,
    ''' return True without filling the lists.
    ''' </summary>
    Private Function GetForceSetFlowPath(ByVal ForceSetIndex As Integer,
                                         ByRef ForceSetFlowPathPipes As List(Of ForceSetFlowPathPipeStruct),
                                         ByRef ForceSetFlowPathJcts As List(Of ForceSetFlowPathJctStruct)) As Boolean
        'This routine will find a flow path between the start and end node of a force set and fills the lists with the relevant
        'data

        Const StartNodeFirst As Integer = 2
        Const EndNodeFirst As Integer = 1
        Dim StartPipeIndex As Integer
        Dim EndPipeIndex As Integer
        Dim CurrentFlowPathJct As ForceSetFlowPathJctStruct
        Dim CurrentFlowPathPipe As ForceSetFlowPathPipeStruct
        Dim CurrentForceSetIndex As Integer
        Dim CurrentPipeIndex As Integer
        Dim StartPipeJctIndex As Integer
        Dim TestPipeIndex As Integer
        Dim FlowPathFoundFlag As Boolean

        With mvarForceSetObj(ForceSetIndex)
            Select Case .ForceSetType
                Case enumForceSetNodeType.NodeTypePoint
                    'This forceset is a point force - flow path would be the pipe
                    Return True

                ' The value NodeTypePoint + 1 is listed with the named difference types, so it
                ' follows the same path search.
                Case enumForceSetNodeType.NodeTypeDifference, enumForceSetNodeType.NodeTypePoint + 1, enumForceSetNodeType.NodeTypeDifferenceExit, enumForceSetNodeType.NodeTypeDifferenceExitMulti
                    StartPipeIndex = PipeIndexFromTag(.FromPipeTag)
                    EndPipeIndex = PipeIndexFromTag(.ToPipeTag)
                    ' A tag that no longer maps to a pipe means no path can be built, so the
                    ' result is False before any walk.
                    If StartPipeIndex = 0 Or EndPipeIndex = 0 Then Return False

                    If StartPipeIndex = EndPipeIndex Then  'This forceset is a difference between start and end node located on the same pipe - flow path would be the pipe
                        Return True
                    End If

                    For CurrentForceSetIndex = StartNodeFirst To EndNodeFirst Step -1  'two passes, one searching for path starting at start node, then end node
                        ' Fresh lists on each pass, so entries added by a failed first pass are
                        ' discarded before the second pass starts.
                        ForceSetFlowPathPipes = New List(Of ForceSetFlowPathPipeStruct)
                        ForceSetFlowPathJcts = New List(Of ForceSetFlowPathJctStruct)

                        'placeholder first pipe so the flow path pipes start at index 1
                        CurrentFlowPathPipe = New ForceSetFlowPathPipeStruct()
                        ForceSetFlowPathPipes.Add(CurrentFlowPathPipe)
                        ' The leading junction entry records only a junction at the start pipe,
                        ' with the start pipe as its To side. CalcTransientForce's junction loop
                        ' starts at index 1, so this entry is never read for forces.
                        CurrentFlowPathJct = New ForceSetFlowPathJctStruct
                        If CurrentForceSetIndex = StartNodeFirst Then
                            'start at the start node of this force set
                            CurrentFlowPathJct.JctIndex = Math.Abs(PipeObj(StartPipeIndex).JctIndexAtPipeEnd(1))
                        ElseIf CurrentForceSetIndex = EndNodeFirst Then
                            'start at the end node of this force set
                            CurrentFlowPathJct.JctIndex = Math.Abs(PipeObj(StartPipeIndex).JctIndexAtPipeEnd(2))
                        End If
                        CurrentFlowPathJct.ToPipeIndex = StartPipeIndex
                        ForceSetFlowPathJcts.Add(CurrentFlowPathJct)

                        CurrentPipeIndex = StartPipeIndex
                        CurrentFlowPathPipe = New ForceSetFlowPathPipeStruct()
                        CurrentFlowPathPipe.PipeIndex = CurrentPipeIndex
                        ' For a start node at station 4 of a 10-section pipe, the first pass
                        ' covers stations 4..10 with sign +1 and the second pass covers 0..4 with
                        ' sign -1.
                        If CurrentForceSetIndex = StartNodeFirst Then
                            CurrentFlowPathPipe.FrictiondPSign = 1
                        ElseIf CurrentForceSetIndex = EndNodeFirst Then
                            CurrentFlowPathPipe.FrictiondPSign = -1
                        End If
                        If CurrentFlowPathPipe.FrictiondPSign > 0 Then
                            CurrentFlowPathPipe.LoopBeginStation = .FromPipeStation
                            CurrentFlowPathPipe.LoopEndStation = PipeObj(CurrentFlowPathPipe.PipeIndex).NSections
                        Else 'frictiondp is negative
                            CurrentFlowPathPipe.LoopBeginStation = 0
                            CurrentFlowPathPipe.LoopEndStation = .FromPipeStation
                        End If
                        ForceSetFlowPathPipes.Add(CurrentFlowPathPipe)

                        ' Junction at the end through which the walk leaves the start pipe;
                        ' Math.Abs strips any sign the stored index carries. An index of 0 ends
                        ' the search with False.
                        StartPipeJctIndex = Math.Abs(PipeObj(CurrentPipeIndex).JctIndexAtPipeEnd(CurrentForceSetIndex))
                        If StartPipeJctIndex = 0 Then Return False

                        CurrentFlowPathJct = New ForceSetFlowPathJctStruct
                        CurrentFlowPathJct.JctIndex = StartPipeJctIndex

                        CurrentFlowPathJct.FromPipeIndex = CurrentPipeIndex
                        CurrentFlowPathJct.FromFrictiondPSign = CurrentFlowPathPipe.FrictiondPSign
                        ' A +1 pipe is left at its last station (NSections) and a -1 pipe at
                        ' station 0; these stations are where CalcTransientForce reads junction
                        ' pressure and velocity.
                        If CurrentFlowPathJct.FromFrictiondPSign = 1 Then
                            CurrentFlowPathJct.FromJunctionStation = PipeObj(CurrentFlowPathJct.FromPipeIndex).NSections
                        Else 'frictiondp is negative
                            CurrentFlowPathJct.FromJunctionStation = 0
                        End If

                        FlowPathFoundFlag = True
                        Do While FlowPathFoundFlag = True
                            ' Dead end: the only pipe at this junction is the one just walked, so
                            ' this direction cannot reach the end pipe.
                            If JctObj(StartPipeJctIndex).NumberOfPipes = 1 Then
                                'DEAD END jct so flow terminated
                                FlowPathFoundFlag = False
                                Exit Do
                            End If
                            ' With three or more pipes the path cannot be chosen, so this
                            ' direction stops. Such a set only passes if the other direction
                            ' reaches the end pipe.
                            If JctObj(StartPipeJctIndex).NumberOfPipes > 2 Then
                                'Cannot determine single flow path when more than 2 pipes at junction
                                FlowPathFoundFlag = False
                                Exit Do
                            End If

                            ' With exactly two pipes at the junction, the one that is not the
                            ' current pipe is the next pipe on the path. The sign of its
                            ' PipeNumber entry at the junction sets the direction: a negative
                            ' entry gives +1, so the pipe is entered at station 0, and a positive
                            ' entry gives -1, so it is entered at NSections.
                            For TestPipeIndex = 1 To 2
                                If PipeIndexFromTag(Math.Abs(JctObj(StartPipeJctIndex).PipeNumber(TestPipeIndex))) <> CurrentPipeIndex Then
                                    'Found pipe that is part of flow path
                                    CurrentPipeIndex = PipeIndexFromTag(Math.Abs(JctObj(StartPipeJctIndex).PipeNumber(TestPipeIndex))) 'next pipe

                                    CurrentFlowPathPipe = New ForceSetFlowPathPipeStruct()
                                    CurrentFlowPathPipe.PipeIndex = CurrentPipeIndex  'next pipe found
                                    If JctObj(StartPipeJctIndex).PipeNumber(TestPipeIndex) < 0 Then
                                        CurrentFlowPathPipe.FrictiondPSign = 1
                                    ElseIf JctObj(StartPipeJctIndex).PipeNumber(TestPipeIndex) > 0 Then
                                        CurrentFlowPathPipe.FrictiondPSign = -1
                                    End If
                                    ' Intermediate pipes are covered whole. On the end pipe only
                                    ' the part from the entry point to the end node is covered:
                                    ' sign +1 covers 0..ToPipeStation and sign -1 covers
                                    ' ToPipeStation..NSections.
                                    If Not CurrentFlowPathPipe.PipeIndex = EndPipeIndex Then
                                        CurrentFlowPathPipe.LoopBeginStation = 0
                                        CurrentFlowPathPipe.LoopEndStation = PipeObj(CurrentFlowPathPipe.PipeIndex).NSections
                                    Else 'End force set pipe has been found
                                        If CurrentFlowPathPipe.FrictiondPSign > 0 Then
                                            CurrentFlowPathPipe.LoopBeginStation = 0
                                            CurrentFlowPathPipe.LoopEndStation = .ToPipeStation
                                        Else 'frictiondp is negative
                                            CurrentFlowPathPipe.LoopBeginStation = .ToPipeStation
                                            CurrentFlowPathPipe.LoopEndStation = PipeObj(CurrentFlowPathPipe.PipeIndex).NSections
                                        End If
                                    End If
                                    ForceSetFlowPathPipes.Add(CurrentFlowPathPipe)

                                    ' Completes the pending junction entry, whose From side was
                                    ' set before, with the pipe just entered, then stores it.
                                    CurrentFlowPathJct.ToPipeIndex = CurrentFlowPathPipe.PipeIndex
                                    CurrentFlowPathJct.ToFrictiondPSign = CurrentFlowPathPipe.FrictiondPSign
                                    If CurrentFlowPathJct.ToFrictiondPSign = 1 Then
                                        CurrentFlowPathJct.ToJunctionStation = 0
                                    Else 'frictiondp is negative
                                        CurrentFlowPathJct.ToJunctionStation = PipeObj(CurrentFlowPathJct.ToPipeIndex).NSections
                                    End If
                                    ForceSetFlowPathJcts.Add(CurrentFlowPathJct)
                                    Exit For
                                End If
                            Next TestPipeIndex

                            ' Arriving back on the start pipe means the walk went round without
                            ' meeting the end pipe, so this direction fails.
                            If CurrentPipeIndex = StartPipeIndex Then
                                'flow path for this pipe ends back at same pipe
                                FlowPathFoundFlag = False
                                Exit Do
                            End If

                            'Find junction at other end of pipe
                            For TestPipeIndex = 1 To 2
                                If Math.Abs(PipeObj(CurrentPipeIndex).JctIndexAtPipeEnd(TestPipeIndex)) <> StartPipeJctIndex Then
                                    StartPipeJctIndex = Math.Abs(PipeObj(CurrentPipeIndex).JctIndexAtPipeEnd(TestPipeIndex))
                                    Exit For
                                End If
                            Next TestPipeIndex

                            ' Reaching the end pipe closes the path. The final junction entry has
                            ' no To side, which is why callers stop their junction loops at Count
                            ' - 2.
                            If CurrentPipeIndex = EndPipeIndex Then
                                CurrentFlowPathJct = New ForceSetFlowPathJctStruct
                                CurrentFlowPathJct.JctIndex = StartPipeJctIndex
                                CurrentFlowPathJct.FromPipeIndex = CurrentPipeIndex
                                ForceSetFlowPathJcts.Add(CurrentFlowPathJct)
                                Return True  'success!
                            End If

                            ' Starts the next junction entry with the pipe just walked as its From
                            ' side; the next loop iteration fills its To side.
                            CurrentFlowPathJct = New ForceSetFlowPathJctStruct
                            CurrentFlowPathJct.JctIndex = StartPipeJctIndex
                            CurrentFlowPathJct.FromPipeIndex = CurrentPipeIndex
                            CurrentFlowPathJct.FromFrictiondPSign = CurrentFlowPathPipe.FrictiondPSign
                            If CurrentFlowPathJct.FromFrictiondPSign = 1 Then
                                CurrentFlowPathJct.FromJunctionStation = PipeObj(CurrentFlowPathJct.FromPipeIndex).NSections
                            Else 'frictiondp is negative
                                CurrentFlowPathJct.FromJunctionStation = 0
                            End If
                        Loop
                    Next CurrentForceSetIndex
                    'no flow path found in either direction
                    Return False

            End Select
        End With

        Return False

    End Function

    ''' <summary>
    ''' Returns the net pressure force on the ring between a larger and a smaller area. The
    ''' arguments are reordered so that A1 and P1 always belong to the larger area, whichever side
    ''' was passed first. IntegrationMethod 0 returns a closed-form expression. Methods 1 to 3 step
    ''' the radius from the larger radius to the smaller one in NumIntegrationPoints equal steps,
    ''' and weight each ring's area change by the trapezoid average of the pressures at its two
    ''' edges.
    ''' </summary>
    Private Function ForceAtAreaChange(ByRef P1Arg As Single,
                                       ByRef P2Arg As Single,
                                       ByRef A1Arg As Single,
                                       ByRef A2Arg As Single,
                                       Optional ByRef NumIntegrationPoints As Integer = 10,
                                       Optional ByRef IntegrationMethod As Integer = 0) As Double
        'PURPOSE:
        '   Returns the net pressure force on the annular area between the larger and the smaller pipe
        'VARIABLES:
        '   P1Arg - Pressure before area change
        '   P2Arg - Pressure after area change
        '   A1Arg - Area before area change
        '   A2Arg - Area after area change
        '   IntegrationMethod - 0 uses the closed form, others integrate the pressure over the annulus numerically

        Dim i As Integer
        Dim P1 As Single ' pressure at the larger area
        Dim P2 As Single ' pressure at the smaller area
        Dim A1 As Single ' larger area
        Dim A2 As Single ' smaller area

        Dim LittleR As Single
        Dim BigR As Single
        Dim StepR As Single
        Dim CurrentR As Single
        Dim CurrentP As Single
        Dim PreviousP As Single
        Dim CurrentA As Single
        Dim PreviousA As Single
        Dim dArea As Single
        Dim IntegrationSum As Single

        If A1Arg > A2Arg Then
            A1 = A1Arg
            A2 = A2Arg
            P1 = P1Arg
            P2 = P2Arg
        Else
            A1 = A2Arg
            A2 = A1Arg
            P1 = P2Arg
            P2 = P1Arg
        End If

        ' Radii of circles whose areas are A1 and A2; the integration steps between these two
        ' radii.
        BigR = (A1 / 3.1415927) ^ 0.5
        LittleR = (A2 / 3.1415927) ^ 0.5

        ' The closed form uses the reordered P1 and P2.
        If IntegrationMethod = 0 Then
            Return (3.1415927 * P2 * (BigR ^ 2 - LittleR ^ 2) + 0.8377580533333333 * (P1 - P2) * (3 * BigR + 2 * LittleR) * (BigR - LittleR)) / 0.0069444438888889
        End If

        CurrentP = P1
        CurrentR = BigR
        CurrentA = 3.1415927 * CurrentR ^ 2
        IntegrationSum = 0
        For i = 1 To NumIntegrationPoints
            PreviousP = CurrentP
            PreviousA = CurrentA
            StepR = BigR + (LittleR - BigR) * i / NumIntegrationPoints
            CurrentR = StepR
            CurrentA = 3.1415927 * CurrentR ^ 2
            ' The pressure at a ring edge moves from P1 at the large radius to P2 at the small
            ' one. Method 1 uses the square of the radius fraction, method 2 the fraction itself,
            ' and method 3 the area fraction. For example, with method 2, P1 20, P2 10 and the
            ' radius halfway between, the pressure is 15.
            Select Case IntegrationMethod
                Case 0
                    CurrentP = P2 + (P1 - P2) * ((StepR - LittleR) / (BigR - LittleR)) ^ 0.5
                Case 1
                    CurrentP = P2 + (P1 - P2) * ((StepR - LittleR) / (BigR - LittleR)) ^ 2
                Case 2
                    CurrentP = P2 + (P1 - P2) * ((StepR - LittleR) / (BigR - LittleR))
                Case 3
                    CurrentP = P2 + (P1 - P2) * ((CurrentA - A2) / (A1 - A2))
            End Select
            ' The ring's area change is taken as a positive value because the radius shrinks at
            ' every step.
            dArea = Math.Abs(CurrentA - PreviousA) / 0.0069444438888889
            IntegrationSum += (CurrentP + PreviousP) / 2 * dArea
        Next i

        Return IntegrationSum

    End Function

    ''' <summary>
    ''' Reports non-point sets whose start and end have the same pipe tag and the same station,
    ''' since such a set spans nothing. Sets skipped by IgnoreNonApplied, or with a tag that no
    ''' longer maps to a pipe, are not compared. All others, point sets included, have their station
    ''' numbers refreshed first so the comparison uses current sectioning.
    ''' </summary>
    Private Sub CheckForDuplicateNodesInForceSets(ByRef NodeNamesWithDupNodeErrors() As String,
                                                  ByRef NumberOfDuplicateNodeErrors As Integer,
                                                  ByRef ErrorsExist As Boolean,
                                                  Optional ByRef IgnoreNonApplied As Boolean = False)
        'this checks that force set start node is not equal to the force set end node - not as much a problem as it is just useless

        Dim i As Integer
        Dim PipeIndex1 As Integer
        Dim PipeIndex2 As Integer

        For i = 1 To NumberofForceSets
            With mvarForceSetObj(i)
                PipeIndex1 = PipeIndexFromTag(.FromPipeTag)
                PipeIndex2 = PipeIndexFromTag(.ToPipeTag)
                If IgnoreNonApplied AndAlso .Apply = False Then
                    Continue For
                ElseIf PipeIndex1 = 0 Or PipeIndex2 = 0 Then
                    Continue For
                Else
                    .UpdateStationNumbers()
                End If

                If .ForceSetType = enumForceSetNodeType.NodeTypePoint Then Continue For

                'Check diff force sets for same start and end nodes
                If .FromPipeTag = .ToPipeTag AndAlso .FromPipeStation = .ToPipeStation Then
                    ErrorsExist = True
                    NumberOfDuplicateNodeErrors += 1
                    ReDim Preserve NodeNamesWithDupNodeErrors(NumberOfDuplicateNodeErrors)
                    NodeNamesWithDupNodeErrors(NumberOfDuplicateNodeErrors) = .ForceSetName
                End If
            End With
        Next i

    End Sub

    ''' <summary>
    ''' Returns the pipes of the set's path as an array whose index 0 is a placeholder. When start
    ''' and end are on different pipes it is the list from GetForceSetFlowPath. When they share a
    ''' pipe it is a single entry at index 1 spanning the two stations in ascending order, with sign
    ''' -1 when the start station is the higher one. For example, From 8 and To 3 give Begin 3, End
    ''' 8 and sign -1.
    ''' </summary>
    Friend Function GetFlowPathUniversal_Simple(ByVal ForceSetIndex As Integer) As ForceSetFlowPathPipeStruct()
        'ForceSetFlowPath of pipes between start and end nodes

        Dim TogglePointForceOneNode As Boolean
        Dim ForceSetFlowPathPipes As List(Of ForceSetFlowPathPipeStruct)
        Dim ForceSetFlowPathPipesArray() As ForceSetFlowPathPipeStruct
        Dim HighestFlowPathPipeIndex As Integer
        Dim ForceSetFlowPathJcts As List(Of ForceSetFlowPathJctStruct)
        Dim ForceSetFlowPathJctsArray() As ForceSetFlowPathJctStruct
        Dim HighestFlowPathJctIndex As Integer

        With mvarForceSetObj(ForceSetIndex)
            If .FromPipeIndex <> .ToPipeIndex Then
                TogglePointForceOneNode = True
            Else
                TogglePointForceOneNode = False
            End If

            If TogglePointForceOneNode Then
                GetForceSetFlowPath(ForceSetIndex, ForceSetFlowPathPipes, ForceSetFlowPathJcts)
                ForceSetFlowPathPipesArray = ForceSetFlowPathPipes.ToArray
                ForceSetFlowPathJctsArray = ForceSetFlowPathJcts.ToArray
                HighestFlowPathPipeIndex = ForceSetFlowPathPipes.Count - 1
                HighestFlowPathJctIndex = ForceSetFlowPathJcts.Count - 2
            Else
                HighestFlowPathPipeIndex = 1
                ReDim ForceSetFlowPathPipesArray(HighestFlowPathPipeIndex)

                If .FromPipeStation > .ToPipeStation Then
                    ForceSetFlowPathPipesArray(HighestFlowPathPipeIndex).PipeIndex = .FromPipeIndex
                    ForceSetFlowPathPipesArray(HighestFlowPathPipeIndex).LoopBeginStation = .ToPipeStation
                    ForceSetFlowPathPipesArray(HighestFlowPathPipeIndex).LoopEndStation = .FromPipeStation
                    ForceSetFlowPathPipesArray(HighestFlowPathPipeIndex).FrictiondPSign = -1
                Else
                    ForceSetFlowPathPipesArray(HighestFlowPathPipeIndex).PipeIndex = .FromPipeIndex
                    ForceSetFlowPathPipesArray(HighestFlowPathPipeIndex).LoopBeginStation = .FromPipeStation
                    ForceSetFlowPathPipesArray(HighestFlowPathPipeIndex).LoopEndStation = .ToPipeStation
                    ForceSetFlowPathPipesArray(HighestFlowPathPipeIndex).FrictiondPSign = 1
                End If
            End If
        End With

        Return ForceSetFlowPathPipesArray

    End Function

    ''' <summary>
    ''' Computes a set's force from the change in mass flow over one solver step, using the solver's
    ''' old and new flow arrays. For difference types, each station on the path adds sign × (new −
    ''' old average flow) × its share of pipe length ÷ DeltaTime ÷ 32.17404. Exit types also add an
    ''' exit pressure and momentum term, and the sum is negated. Point sets return pipe area times
    ''' the rescaled static pressure less the ambient pressure in psfa.
    ''' </summary>
    Friend Function CalcTransientForceByAcceleration(ByVal ForceSetIndex As Integer, ByVal DeltaTime As Double) As Single
        'Calculates the force of a force set from the fluid acceleration along its flow path (solver values)

        Dim TotalForce As Double = 0
        Dim ForceSetType As Short = mvarForceSetObj(ForceSetIndex).ForceSetType
        Dim PipeArea As Double
        Dim StaticPressure As Double
        Dim AmbientPressure_psfa As Double
        Dim StaticPressureSingle As Single
        Dim FlowPath() As ForceSetFlowPathPipeStruct
        Dim CurrentPipe As Pipe_Cls
        Dim OldFlow As Double
        Dim NewFlow As Double
        Dim FirstStation As Integer
        Dim LastStation As Integer

        Select Case ForceSetType
            Case enumForceSetNodeType.NodeTypeDifference, enumForceSetNodeType.NodeTypePoint + 1, enumForceSetNodeType.NodeTypeDifferenceExit, enumForceSetNodeType.NodeTypeDifferenceExitMulti
                FlowPath = GetFlowPathUniversal_Simple(ForceSetIndex)
                Dim FlowPathPipeIndex As Integer
                Dim StationIndex As Integer
                Dim FlowSign As Integer
                Dim SectionLength As Double
                Dim FlowChange As Double
                Dim AccelerationForce As Double
                ' Index 0 of the path array is the placeholder, so pipes run from 1 to Length - 1.
                For FlowPathPipeIndex = 1 To FlowPath.Length - 1
                    CurrentPipe = PipeObj(FlowPath(FlowPathPipeIndex).PipeIndex)
                    FlowSign = CInt(FlowPath(FlowPathPipeIndex).FrictiondPSign)
                    ' Stations are walked in path direction: sign -1 starts at LoopEndStation and
                    ' steps down to LoopBeginStation.
                    If FlowSign = 1 Then
                        FirstStation = FlowPath(FlowPathPipeIndex).LoopBeginStation
                        LastStation = FlowPath(FlowPathPipeIndex).LoopEndStation
                    ElseIf FlowSign = -1 Then
                        FirstStation = FlowPath(FlowPathPipeIndex).LoopEndStation
                        LastStation = FlowPath(FlowPathPipeIndex).LoopBeginStation
                    End If
                    For StationIndex = FirstStation To LastStation Step FlowSign
                        ' Each station owns one section length, halved at the pipe's two ends. A
                        ' 100 ft pipe in 10 sections gives 10 ft at each interior station and 5 ft
                        ' at stations 0 and 10.
                        SectionLength = CurrentPipe.LengthTotalFeet / CurrentPipe.NSections
                        'end stations only account for half a section
                        If StationIndex = 0 OrElse StationIndex = CurrentPipe.NSections Then
                            SectionLength = SectionLength / 2
                        End If
                        ' Station flow is the mean of the flows on the upstream and downstream
                        ' faces of that station, taken for both the old and the new step.
                        OldFlow = (CurrentPipe.FlowUpSecOld(StationIndex) + CurrentPipe.FlowDnSecOld(StationIndex)) / 2
                        NewFlow = (CurrentPipe.FlowUpSecNew(StationIndex) + CurrentPipe.FlowDnSecNew(StationIndex)) / 2
                        FlowChange = NewFlow - OldFlow
                        AccelerationForce = FlowSign * FlowChange * SectionLength / DeltaTime / 32.17404
                        TotalForce = TotalForce + AccelerationForce
                    Next StationIndex
                Next FlowPathPipeIndex

                ' After the loops, CurrentPipe, LastStation and NewFlow still hold the last
                ' station of the last path pipe, and that is where the exit terms are evaluated.
                If mvarForceSetObj(ForceSetIndex).ForceSetType = enumForceSetNodeType.NodeTypeDifferenceExit OrElse mvarForceSetObj(ForceSetIndex).ForceSetType = enumForceSetNodeType.NodeTypeDifferenceExitMulti Then
                    'add the pressure and momentum force at the exit
                    AmbientPressure_psfa = ConvertPressure(mvarForceSetObj(ForceSetIndex).AmbientPressure, ForceSetAmbientPressureUnits, "psfa", -1)
                    Dim ExitArea_ft2 As Double = mvarForceSetObj(ForceSetIndex).ExitArea * Convert_To_Feet_Squared(ForceSetManager.ForceSetExitAreaUnits)
                    PipeArea = CurrentPipe.Area(diaChangeEnum.diaSolverReduced)
                    Dim ExitFlow As Double = NewFlow
                    Dim Density As Double = CurrentPipe.rho
                    StaticPressureSingle = GetStaticPressure(CurrentPipe.PipeIndex, LastStation, 0, True)
                    Dim ExitPressureForce As Double = (ConvertPressure(StaticPressureSingle, "psia", "psfa", -1) - AmbientPressure_psfa) * ExitArea_ft2
                    ' Pipe velocity is mass flow divided by density and by the solver's reduced
                    ' flow area.
                    Dim PipeVelocity As Double = NewFlow / Density / PipeArea
                    ' The pipe's momentum flux is scaled by PipeArea / ExitArea, so an exit half
                    ' the pipe's area doubles this term.
                    Dim ExitMomentumForce As Double = ExitFlow * PipeVelocity * (PipeArea / ExitArea_ft2) / 32.17404
                    TotalForce = TotalForce + (ExitMomentumForce + ExitPressureForce)
                End If
                ' The whole sum changes sign here, as the difference-type totals do in
                ' CalcTransientForce.
                TotalForce = -TotalForce

            Case enumForceSetNodeType.NodeTypePoint
                PipeArea = PipeObj(mvarForceSetObj(ForceSetIndex).FromPipeIndex).Area(diaChangeEnum.diaSolverReduced)
                StaticPressureSingle = GetStaticPressure(mvarForceSetObj(ForceSetIndex).FromPipeIndex, mvarForceSetObj(ForceSetIndex).FromPipeStation, 0, True)
                StaticPressure = StaticPressureSingle
                AmbientPressure_psfa = ConvertPressure(mvarForceSetObj(ForceSetIndex).AmbientPressure, ForceSetAmbientPressureUnits, "psfa", -1)
                TotalForce = PipeArea * (StaticPressure / 0.0069444438888889 - AmbientPressure_psfa)
        End Select

        Return CSng(TotalForce)

    End Function

    ''' <summary>
    ''' Stores an externally computed total as the timestep force without friction and momentum, and
    ''' zeroes the friction and momentum parts. These are the same three fields CalcTransientForce
    ''' fills in solver mode.
    ''' </summary>
    Friend Sub SaveForceToSet(ByVal ForceSetIndex As Integer, ByVal TotalForce As Double)

        With mvarForceSetObj(ForceSetIndex)
            .ForceWOFricMomentAtTimestep = CSng(TotalForce)
            .ForceFrictionPartTimestep = 0
            .ForceMomentumPartTimestep = 0
        End With

    End Sub

    ''' <summary>
    ''' Linear search for the current index of the set with this ForceSetID; 0 means no set has it.
    ''' Needed because indices change whenever RemoveForceSet runs.
    ''' </summary>
    Friend Function GetForceSetIndexFromID(ByRef VarID As Integer) As Integer

        Dim ForceSetIndex As Integer

        For ForceSetIndex = 1 To NumberofForceSets
            If mvarForceSetObj(ForceSetIndex).ForceSetID = VarID Then Return ForceSetIndex
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Computes the transient force of one force set. With UseSolverValues, pressures and
    ''' velocities come from the live solver arrays, sized for one point at index 1. The caller's
    ''' TransientForceArray must already have slots 0..3, which receive four variants: pressure
    ''' only, with friction and junction terms, with momentum, and with both. The parts are also
    ''' stored on the ForceSet. Otherwise the histories between StartTimeSeconds and StopTimeSeconds
    ''' come from TransOutFile, and TransientForceArray(1..NumPoints) gets the full sum.
    ''' </summary>
    Friend Sub CalcTransientForce(ByVal NumPoints As Integer,
                                  ByVal IncludeMomentum As Boolean,
                                  ByVal IncludeFriction As Boolean,
                                  ByVal ForceSetIndex As Integer,
                                  ByRef TransientForceArray() As Single,
                                  ByVal StartTimeSeconds As Single,
                                  ByVal StopTimeSeconds As Single,
                                  Optional ByVal UseSolverValues As Boolean = False)

        Dim TogglePointForceOneNode As Boolean
        Dim CurrentFlowPathPipeArray() As ForceSetFlowPathPipeStruct
        Dim CurrentFlowPathJctArray() As ForceSetFlowPathJctStruct
        Dim ForceSetFlowPathPipes As List(Of ForceSetFlowPathPipeStruct)
        Dim ForceSetFlowPathJcts As List(Of ForceSetFlowPathJctStruct)

        Dim HighestFlowPathPipeIndex As Integer
        Dim HighestFlowPathJctIndex As Integer
        Dim FromPipeIndex As Integer
        Dim FromJctStation As Integer
        Dim ToPipeIndex As Integer
        Dim ToJctStation As Integer
        Dim TransientTimePointIndex As Integer
        Dim i As Integer
        Dim m As Integer
        Dim CurrentPipeSectionIndex As Integer
        Dim k As Integer
        Dim CurrentJctIndex As Integer
        Dim ForceIndex As Integer
        Dim StartToStationPipeIndex As Integer

        Dim FromPipePressureArray() As Single
        Dim ToPipePressureArray() As Single
        Dim FromPipeVelocityArray() As Single
        Dim ToPipeVelocityArray() As Single
        Dim CurrentMomentumArray() As Single
        Dim JctFromPressureArray() As Single
        Dim JctToPressureArray() As Single
        Dim JctFromVelocityArray() As Single
        Dim JctToVelocityArray() As Single

        Dim G As Single
        Dim Pressure_psia As Single
        Dim AmbientExit As Single
        Dim ToPipeFudgeFactor As Single
        Dim PressForce1 As Single
        Dim PressForce2 As Single
        Dim Area1 As Single
        Dim Area2 As Single
        Dim FromElevFtAvg As Single
        Dim ToElevFtAvg As Single
        Dim JctFromElevFt As Single
        Dim JctToElevFt As Single

        Dim JunctionForceArray() As Single
        Dim FrictionDP() As Single
        Dim MomentumDP() As Single
        Dim FromMomentumForce As Single
        Dim ToMomentumForce As Single
        Dim JctFromForce As Single
        Dim JctToForce As Single
        Dim JctMomentumForce As Single
        Dim ExitAreaFt2 As Single
        Dim ExitForce As Single
        Dim AmbientExitForce As Single
        Dim ExitMomentumForce As Single
        Dim ExitVelocity As Single
        Dim ExitMassFlux As Single
        Dim JunctionAreaForce As Single

        Dim WriteToForceCalcFile As Boolean = False
        Dim WriteDetails() As String

        Try
            ' Detail text is built only for the set named by WriteOutputForceSetNum when
            ' WriteForceCalcDetails is positive, with one string per time point.
            If WriteOutputForceSetNum = ForceSetIndex And WriteForceCalcDetails > 0 Then
                WriteToForceCalcFile = True
                ReDim WriteDetails(NumPoints)
            End If

            ' The psfa value of one psia, used as a multiplier on every pressure read in psia
            ' before it is turned into a force.
            Pressure_psia = ConvertPressure(1, "psia", "psfa", -1)

            Select Case mvarForceSetObj(ForceSetIndex).ForceSetType
                Case enumForceSetNodeType.NodeTypeDifference, enumForceSetNodeType.NodeTypePoint + 1, enumForceSetNodeType.NodeTypeDifferenceExit, enumForceSetNodeType.NodeTypeDifferenceExitMulti

                    Dim TempForceSet As ForceSet
                    TempForceSet = mvarForceSetObj(ForceSetIndex)

                    'FrictiondPSign determines the sign applied to the friction dp that will need to be calculated for each pipe in the flow path
                    If TempForceSet.FromPipeIndex <> TempForceSet.ToPipeIndex Then
                        TogglePointForceOneNode = True
                    Else
                        TogglePointForceOneNode = False
                    End If

                    If TogglePointForceOneNode Then
                        GetForceSetFlowPath(ForceSetIndex, ForceSetFlowPathPipes, ForceSetFlowPathJcts)
                        CurrentFlowPathPipeArray = ForceSetFlowPathPipes.ToArray
                        CurrentFlowPathJctArray = ForceSetFlowPathJcts.ToArray
                        HighestFlowPathPipeIndex = ForceSetFlowPathPipes.Count - 1
                        ' The junction count leaves out the placeholder at 0 and the closing entry
                        ' that has no To side. For example, start pipe A joined directly to end
                        ' pipe B gives pipe entries 1..2 and a single junction entry at 1.
                        HighestFlowPathJctIndex = ForceSetFlowPathJcts.Count - 2
                    Else
                        HighestFlowPathPipeIndex = 1
                        ReDim CurrentFlowPathPipeArray(HighestFlowPathPipeIndex)

                        If TempForceSet.FromPipeStation > TempForceSet.ToPipeStation Then
                            CurrentFlowPathPipeArray(HighestFlowPathPipeIndex).PipeIndex = TempForceSet.FromPipeIndex
                            CurrentFlowPathPipeArray(HighestFlowPathPipeIndex).LoopBeginStation = TempForceSet.ToPipeStation
                            CurrentFlowPathPipeArray(HighestFlowPathPipeIndex).LoopEndStation = TempForceSet.FromPipeStation
                            CurrentFlowPathPipeArray(HighestFlowPathPipeIndex).FrictiondPSign = -1
                        Else
                            CurrentFlowPathPipeArray(HighestFlowPathPipeIndex).PipeIndex = TempForceSet.FromPipeIndex
                            CurrentFlowPathPipeArray(HighestFlowPathPipeIndex).LoopBeginStation = TempForceSet.FromPipeStation
                            CurrentFlowPathPipeArray(HighestFlowPathPipeIndex).LoopEndStation = TempForceSet.ToPipeStation
                            CurrentFlowPathPipeArray(HighestFlowPathPipeIndex).FrictiondPSign = 1
                        End If
                    End If

                    ' Elevations at the two node positions. The pressure terms below are corrected
                    ' by G times their height difference from FromElevFtAvg.
                    FromElevFtAvg = PipeObj(TempForceSet.FromPipeIndex).IntermedElevFt(TempForceSet.FromPipeStationLengthFeet)
                    ToElevFtAvg = PipeObj(TempForceSet.ToPipeIndex).IntermedElevFt(TempForceSet.ToPipeStationLengthFeet)

                    Area1 = PipeObj(TempForceSet.FromPipeIndex).Area(diaChangeEnum.diaSolverReduced)
                    Area2 = PipeObj(TempForceSet.ToPipeIndex).Area(diaChangeEnum.diaSolverReduced)

                    If mvarForceSetObj(ForceSetIndex).ForceSetType = enumForceSetNodeType.NodeTypeDifferenceExit _
                            Or mvarForceSetObj(ForceSetIndex).ForceSetType = enumForceSetNodeType.NodeTypeDifferenceExitMulti Then
                        ' For absolute ambient units, AmbientExit holds the psfa value of one unit
                        ' of those units, so an ambient force is AmbientExit × AmbientPressure.
                        ' For gauge units it is 0, which zeroes the exit ambient force of exit
                        ' types.
                        If IsPressAbsolute(ForceSetAmbientPressureUnits) Then
                            AmbientExit = ConvertPressure(1, ForceSetAmbientPressureUnits, "psfa", -1)
                        Else
                            AmbientExit = 0.0
                        End If
                        ExitAreaFt2 = mvarForceSetObj(ForceSetIndex).ExitArea * Convert_To_Feet_Squared(ForceSetManager.ForceSetExitAreaUnits)
                    End If

                    ' Clears only this local reference; the set itself stays in mvarForceSetObj.
                    TempForceSet = Nothing

                    If WriteToForceCalcFile Then
                        If UseSolverValues Then
                            For i = 1 To NumPoints
                                WriteDetails(i) = StopTimeSeconds.ToString & ", " & StartTimeSeconds.ToString & "::#pipes=" & HighestFlowPathPipeIndex.ToString & ":from-P" & PipeObj(mvarForceSetObj(ForceSetIndex).FromPipeIndex).Number.ToString & ":to-P" & PipeObj(mvarForceSetObj(ForceSetIndex).ToPipeIndex).Number.ToString & "~"
                            Next i
                        Else
                            For i = 1 To NumPoints
                                WriteDetails(i) = i.ToString & ", " & i * ComponentData.TransientControl.TimeStepSeconds & "::#pipes=" & HighestFlowPathPipeIndex.ToString & ":from-P" & PipeObj(mvarForceSetObj(ForceSetIndex).FromPipeIndex).Number.ToString & ":to-P" & PipeObj(mvarForceSetObj(ForceSetIndex).ToPipeIndex).Number.ToString & "~"
                            Next i
                        End If
                    End If

                    'static pressures at the start and end nodes
                    If UseSolverValues Then
                        ' Solver mode reads one value into index 1. File mode lets
                        ' GetRangePipeWHValues fill the arrays for the time range, and the loops
                        ' below read points 1..NumPoints from them.
                        ReDim FromPipePressureArray(1)
                        ReDim ToPipePressureArray(1)
                        FromPipePressureArray(1) = GetStaticPressure(mvarForceSetObj(ForceSetIndex).FromPipeIndex, mvarForceSetObj(ForceSetIndex).FromPipeStation, 0, True)
                        ToPipePressureArray(1) = GetStaticPressure(mvarForceSetObj(ForceSetIndex).ToPipeIndex, mvarForceSetObj(ForceSetIndex).ToPipeStation, 0, True)
                    Else
                        TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipePressureStatic, mvarForceSetObj(ForceSetIndex).FromPipeTag, mvarForceSetObj(ForceSetIndex).FromPipeStation, StartToStationPipeIndex, FromPipePressureArray, StartTimeSeconds, StopTimeSeconds, -1, -1, "None", True, False, Nothing)
                        TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipePressureStatic, mvarForceSetObj(ForceSetIndex).ToPipeTag, mvarForceSetObj(ForceSetIndex).ToPipeStation, StartToStationPipeIndex, ToPipePressureArray, StartTimeSeconds, StopTimeSeconds, -1, -1, "None", True, False, Nothing)
                    End If

                    If WriteToForceCalcFile Then
                        For i = 1 To NumPoints
                            WriteDetails(i) = WriteDetails(i) & "Pstatic=" & FromPipePressureArray(i).ToString & "," & ToPipePressureArray(i).ToString & "~"
                        Next i
                    End If

                    ' Friction part: each path pipe gets FrictiondPArray(i) = −Σ w·R·ṁ·|ṁ| over
                    ' its station range, where w is 0.5 at LoopBeginStation and LoopEndStation and
                    ' 1 in between. For example, the range 2..5 gives weights 0.5, 1, 1 and 0.5.
                    ' With FixedSteady the section resistances are copied once per pipe; other
                    ' friction models get R from RSecCalc at each point's mass flow.
                    If IncludeFriction Then
                        'frictional dp along each pipe of the flow path
                        For k = 1 To HighestFlowPathPipeIndex
                            ReDim CurrentFlowPathPipeArray(k).FrictiondPArray(NumPoints)
                            ReDim CurrentFlowPathPipeArray(k).PipeResistance(PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).NSections)
                            If ComponentData.TransientControl.TransientFrictionModel = transientFrictionModelEnum.FixedSteady Then
                                For m = 1 To PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).NSections
                                    CurrentFlowPathPipeArray(k).PipeResistance(m) = PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).RSec(CLong(CStr(m), False))
                                Next m
                            End If
                            ' A pipe covered from a station to that same station contributes zero
                            ' friction at every time point.
                            If CurrentFlowPathPipeArray(k).LoopBeginStation = CurrentFlowPathPipeArray(k).LoopEndStation Then
                                For i = 1 To NumPoints
                                    CurrentFlowPathPipeArray(k).FrictiondPArray(i) = 0
                                Next i
                            Else
                                With CurrentFlowPathPipeArray(k)
                                    For CurrentPipeSectionIndex = .LoopBeginStation To .LoopEndStation
                                        If CurrentPipeSectionIndex = .LoopBeginStation Or CurrentPipeSectionIndex = .LoopEndStation Then
                                            ToPipeFudgeFactor = 0.5
                                        Else
                                            ToPipeFudgeFactor = 1
                                        End If

                                        'mass flow at this station
                                        If UseSolverValues Then
                                            ReDim CurrentMomentumArray(1)
                                            CurrentMomentumArray(1) = PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).FlowDnSecNew(CurrentPipeSectionIndex)
                                        Else
                                            TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipeMassFlow, PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).Number, CurrentPipeSectionIndex, StartToStationPipeIndex, CurrentMomentumArray, StartTimeSeconds, StopTimeSeconds, -1, -1, "None", True, False, Nothing)
                                        End If

                                        ' At the range's first station the resistance of section
                                        ' index + 1 is used, and every other station uses its own
                                        ' index. For example, the range 2..5 uses sections 3, 3, 4
                                        ' and 5.
                                        If CurrentPipeSectionIndex = .LoopBeginStation Then
                                            For i = 1 To NumPoints
                                                If ComponentData.TransientControl.TransientFrictionModel = transientFrictionModelEnum.FixedSteady Then
                                                    CurrentFlowPathPipeArray(k).FrictiondPArray(i) = CurrentFlowPathPipeArray(k).FrictiondPArray(i) - ToPipeFudgeFactor * CurrentFlowPathPipeArray(k).PipeResistance(CurrentPipeSectionIndex + 1) * CurrentMomentumArray(i) * Math.Abs(CurrentMomentumArray(i))
                                                    If WriteToForceCalcFile Then
                                                        WriteDetails(i) = WriteDetails(i) & "mdot0=" & CurrentMomentumArray(i).ToString & ",R=" & CurrentFlowPathPipeArray(k).PipeResistance(CurrentPipeSectionIndex + 1).ToString
                                                    End If
                                                Else
                                                    If UseSolverValues Then
                                                        CurrentFlowPathPipeArray(k).FrictiondPArray(i) = CurrentFlowPathPipeArray(k).FrictiondPArray(i) - ToPipeFudgeFactor * PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).RSecCalc(CurrentMomentumArray(i), -1, False) * CurrentMomentumArray(i) * Math.Abs(CurrentMomentumArray(i))
                                                        If WriteToForceCalcFile Then
                                                            WriteDetails(i) = WriteDetails(i) & "mdot0=" & CurrentMomentumArray(i).ToString & ",R=" & PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).RSecCalc(CurrentMomentumArray(i), -1, False).ToString
                                                        End If
                                                    Else
                                                        CurrentFlowPathPipeArray(k).FrictiondPArray(i) = CurrentFlowPathPipeArray(k).FrictiondPArray(i) - ToPipeFudgeFactor * CSingle(CStr(PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).RSecCalc(CurrentMomentumArray(i), -1, False)), False, False) * CurrentMomentumArray(i) * Math.Abs(CurrentMomentumArray(i))
                                                        If WriteToForceCalcFile Then
                                                            WriteDetails(i) = WriteDetails(i) & "mdot0=" & CurrentMomentumArray(i).ToString & ",R=" & PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).RSecCalc(CurrentMomentumArray(i), -1, False).ToString
                                                        End If
                                                    End If
                                                End If
                                            Next i
                                        Else
                                            For i = 1 To NumPoints
                                                If ComponentData.TransientControl.TransientFrictionModel = transientFrictionModelEnum.FixedSteady Then
                                                    CurrentFlowPathPipeArray(k).FrictiondPArray(i) = CurrentFlowPathPipeArray(k).FrictiondPArray(i) - ToPipeFudgeFactor * CurrentFlowPathPipeArray(k).PipeResistance(CurrentPipeSectionIndex) * CurrentMomentumArray(i) * Math.Abs(CurrentMomentumArray(i))
                                                    If WriteToForceCalcFile Then
                                                        WriteDetails(i) = WriteDetails(i) & ",mdot" & CurrentPipeSectionIndex.ToString & "=" & CurrentMomentumArray(i).ToString & ",R=" & CurrentFlowPathPipeArray(k).PipeResistance(CurrentPipeSectionIndex).ToString
                                                    End If
                                                Else
                                                    If UseSolverValues Then
                                                        CurrentFlowPathPipeArray(k).FrictiondPArray(i) = CurrentFlowPathPipeArray(k).FrictiondPArray(i) - ToPipeFudgeFactor * PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).RSecCalc(CurrentMomentumArray(i), -1, False) * CurrentMomentumArray(i) * Math.Abs(CurrentMomentumArray(i))
                                                        If WriteToForceCalcFile Then
                                                            WriteDetails(i) = WriteDetails(i) & ",mdot" & CurrentPipeSectionIndex.ToString & "=" & CurrentMomentumArray(i).ToString & ",R=" & PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).RSecCalc(CurrentMomentumArray(i), -1, False).ToString
                                                        End If
                                                    Else
                                                        CurrentFlowPathPipeArray(k).FrictiondPArray(i) = CurrentFlowPathPipeArray(k).FrictiondPArray(i) - ToPipeFudgeFactor * CSingle(CStr(PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).RSecCalc(CurrentMomentumArray(i), -1, False)), False, False) * CurrentMomentumArray(i) * Math.Abs(CurrentMomentumArray(i))
                                                        If WriteToForceCalcFile Then
                                                            WriteDetails(i) = WriteDetails(i) & ",mdot" & CurrentPipeSectionIndex.ToString & "=" & CurrentMomentumArray(i).ToString & ",R=" & PipeObj(CurrentFlowPathPipeArray(k).PipeIndex).RSecCalc(CurrentMomentumArray(i), -1, False).ToString
                                                        End If
                                                    End If
                                                End If
                                            Next i
                                        End If
                                    Next CurrentPipeSectionIndex
                                    If WriteToForceCalcFile Then
                                        For i = 1 To NumPoints
                                            WriteDetails(i) = WriteDetails(i) & "::Fpipe=" & CurrentFlowPathPipeArray(k).FrictiondPArray(i).ToString & "::"
                                        Next i
                                    End If
                                End With
                            End If
                        Next k
                    End If

                    'velocities at the start and end nodes
                    If UseSolverValues Then
                        ' Node velocity is the downstream-face mass flow divided by density and by
                        ' the solver flow area.
                        ReDim FromPipeVelocityArray(1)
                        ReDim ToPipeVelocityArray(1)
                        With PipeObj(mvarForceSetObj(ForceSetIndex).FromPipeIndex)
                            FromPipeVelocityArray(1) = .FlowDnSecNew(mvarForceSetObj(ForceSetIndex).FromPipeStation) / (.rho * .Area(diaChangeEnum.diaSolver))
                        End With
                        With PipeObj(mvarForceSetObj(ForceSetIndex).ToPipeIndex)
                            ToPipeVelocityArray(1) = .FlowDnSecNew(mvarForceSetObj(ForceSetIndex).ToPipeStation) / (.rho * .Area(diaChangeEnum.diaSolver))
                        End With
                    Else
                        TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipeVelocity, mvarForceSetObj(ForceSetIndex).FromPipeTag, mvarForceSetObj(ForceSetIndex).FromPipeStation, StartToStationPipeIndex, FromPipeVelocityArray, StartTimeSeconds, StopTimeSeconds, -1, -1, "None", True, False, Nothing)
                        TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipeVelocity, mvarForceSetObj(ForceSetIndex).ToPipeTag, mvarForceSetObj(ForceSetIndex).ToPipeStation, StartToStationPipeIndex, ToPipeVelocityArray, StartTimeSeconds, StopTimeSeconds, -1, -1, "None", True, False, Nothing)
                    End If

                ' Point type gathers only the start node's pressure and velocity. Area2, the path
                ' arrays and the junction data stay unset, and the code below takes its point
                ' branch.
                Case enumForceSetNodeType.NodeTypePoint
                    'Point force set: one node only

                    Area1 = PipeObj(mvarForceSetObj(ForceSetIndex).FromPipeIndex).Area(diaChangeEnum.diaSolverReduced)
                    If IsPressAbsolute(ForceSetAmbientPressureUnits) Then
                        AmbientExit = ConvertPressure(1, ForceSetAmbientPressureUnits, "psfa", -1)
                    Else
                        AmbientExit = 0.0
                    End If

                    If UseSolverValues Then
                        ReDim FromPipePressureArray(1)
                        ReDim FromPipeVelocityArray(1)

                        With PipeObj(mvarForceSetObj(ForceSetIndex).FromPipeIndex)
                            FromPipePressureArray(1) = GetStaticPressure(mvarForceSetObj(ForceSetIndex).FromPipeIndex, mvarForceSetObj(ForceSetIndex).FromPipeStation, 0, True)
                            FromPipeVelocityArray(1) = .FlowDnSecNew(mvarForceSetObj(ForceSetIndex).FromPipeStation) / (.rho * .Area(diaChangeEnum.diaSolver))
                        End With
                    Else
                        TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipePressureStatic, mvarForceSetObj(ForceSetIndex).FromPipeTag, mvarForceSetObj(ForceSetIndex).FromPipeStation, StartToStationPipeIndex, FromPipePressureArray, StartTimeSeconds, StopTimeSeconds, -1, -1, "None", True, False, Nothing)
                        TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipeVelocity, mvarForceSetObj(ForceSetIndex).FromPipeTag, mvarForceSetObj(ForceSetIndex).FromPipeStation, StartToStationPipeIndex, FromPipeVelocityArray, StartTimeSeconds, StopTimeSeconds, -1, -1, "None", True, False, Nothing)
                    End If

            End Select

            With ComponentData.SystemData
                ' G is the system density converted to lbm/ft3. It multiplies height differences
                ' for hydrostatic corrections and v|v| for momentum terms.
                G = .Density * GetConversionFactor(enumUnits.enUDensity, .DensityUnits, "lbm/ft3")
            End With

            If mvarForceSetObj(ForceSetIndex).ForceSetType = enumForceSetNodeType.NodeTypePoint Then
                'Force is the static pressure force less the ambient pressure force on the pipe area
                For TransientTimePointIndex = 1 To NumPoints
                    ' With absolute ambient units the ambient term is AmbientExit ×
                    ' AmbientPressure. With gauge units AmbientExit is 0, so the set's ambient
                    ' pressure is converted to psfa directly.
                    If AmbientExit > 0 Then
                        PressForce1 = Area1 * (Pressure_psia * FromPipePressureArray(TransientTimePointIndex) - AmbientExit * mvarForceSetObj(ForceSetIndex).AmbientPressure)
                    Else
                        PressForce1 = Area1 * (Pressure_psia * FromPipePressureArray(TransientTimePointIndex) - ConvertPressure(mvarForceSetObj(ForceSetIndex).AmbientPressure, ForceSetAmbientPressureUnits, "psfa", -1))
                    End If

                    FromMomentumForce = 0

                    ' A point set has no friction or momentum term, so all four variants equal the
                    ' pressure force and, unlike the difference types, are not negated.
                    If UseSolverValues Then
                        TransientForceArray(0) = PressForce1
                        TransientForceArray(1) = PressForce1
                        TransientForceArray(2) = PressForce1 + FromMomentumForce
                        TransientForceArray(3) = PressForce1 + FromMomentumForce

                        With mvarForceSetObj(ForceSetIndex)
                            .ForceWOFricMomentAtTimestep = PressForce1
                            .ForceFrictionPartTimestep = 0
                            .ForceMomentumPartTimestep = FromMomentumForce
                        End With
                    Else
                        TransientForceArray(TransientTimePointIndex) = PressForce1 + FromMomentumForce
                    End If
                Next TransientTimePointIndex

            Else 'difference force sets

                ' Accumulates, per time point, the pressure and momentum changes of every junction
                ' the path crosses.
                ReDim JunctionForceArray(NumPoints)

                'pressure and momentum changes at the junctions along the flow path
                For CurrentJctIndex = 1 To HighestFlowPathJctIndex
                    ' Entries 1..HighestFlowPathJctIndex all have both a From and a To side, so
                    ' both stations are valid here.
                    FromPipeIndex = CurrentFlowPathJctArray(CurrentJctIndex).FromPipeIndex
                    FromJctStation = CurrentFlowPathJctArray(CurrentJctIndex).FromJunctionStation
                    ToPipeIndex = CurrentFlowPathJctArray(CurrentJctIndex).ToPipeIndex
                    ToJctStation = CurrentFlowPathJctArray(CurrentJctIndex).ToJunctionStation

                    'only needed if friction is included or the area changes at the junction
                    If IncludeFriction Or Not (PipeObj(FromPipeIndex).Area(diaChangeEnum.diaSolverReduced) = PipeObj(ToPipeIndex).Area(diaChangeEnum.diaSolverReduced)) Then

                        If UseSolverValues Then
                            ReDim JctFromPressureArray(1)
                            ReDim JctFromVelocityArray(1)
                            ReDim JctToPressureArray(1)
                            ReDim JctToVelocityArray(1)

                            With PipeObj(FromPipeIndex)
                                JctFromPressureArray(1) = GetStaticPressure(FromPipeIndex, FromJctStation, 0, True)
                                JctFromVelocityArray(1) = .FlowDnSecNew(FromJctStation) / (.rho * .Area(diaChangeEnum.diaSolver))
                            End With

                            With PipeObj(ToPipeIndex)
                                JctToPressureArray(1) = GetStaticPressure(ToPipeIndex, ToJctStation, 0, True)
                                JctToVelocityArray(1) = .FlowDnSecNew(ToJctStation) / (.rho * .Area(diaChangeEnum.diaSolver))
                            End With
                        Else
                            'static pressures
                            TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipePressureStatic, PipeObj(FromPipeIndex).Number, FromJctStation, StartToStationPipeIndex, JctFromPressureArray, StartTimeSeconds, StopTimeSeconds, -1, -1, "None", True, False, Nothing)
                            TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipePressureStatic, PipeObj(ToPipeIndex).Number, ToJctStation, StartToStationPipeIndex, JctToPressureArray, StartTimeSeconds, StopTimeSeconds, -1, -1, "None", True, False, Nothing)
                            'pipe velocities
                            TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipeVelocity, PipeObj(FromPipeIndex).Number, FromJctStation, StartToStationPipeIndex, JctFromVelocityArray, StartTimeSeconds, StopTimeSeconds, -1, -1, "None", True, False, Nothing)
                            TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipeVelocity, PipeObj(ToPipeIndex).Number, ToJctStation, StartToStationPipeIndex, JctToVelocityArray, StartTimeSeconds, StopTimeSeconds, -1, -1, "None", True, False, Nothing)
                        End If

                        ' Junction side elevation: a station above 0 means that pipe's far end,
                        ' taken at its full length, and station 0 its near end.
                        With CurrentFlowPathJctArray(CurrentJctIndex)
                            For TransientTimePointIndex = 1 To NumPoints
                                If .FromJunctionStation > 0 Then
                                    JctFromElevFt = PipeObj(.FromPipeIndex).IntermedElevFt(PipeObj(.FromPipeIndex).LengthTotalFeet)
                                Else
                                    JctFromElevFt = PipeObj(.FromPipeIndex).IntermedElevFt(0)
                                End If
                                If .ToJunctionStation > 0 Then
                                    JctToElevFt = PipeObj(.ToPipeIndex).IntermedElevFt(PipeObj(.ToPipeIndex).LengthTotalFeet)
                                Else
                                    JctToElevFt = PipeObj(.ToPipeIndex).IntermedElevFt(0)
                                End If

                                ' Each side's force is its reduced area times (pressure ×
                                ' Pressure_psia − G × height of the start node above that side).
                                ' The To side minus the From side is added to the junction total.
                                JctFromForce = PipeObj(FromPipeIndex).Area(diaChangeEnum.diaSolverReduced) * (Pressure_psia * JctFromPressureArray(TransientTimePointIndex) - G * (FromElevFtAvg - JctFromElevFt))
                                JctToForce = PipeObj(ToPipeIndex).Area(diaChangeEnum.diaSolverReduced) * (Pressure_psia * JctToPressureArray(TransientTimePointIndex) - G * (FromElevFtAvg - JctToElevFt))
                                JunctionForceArray(TransientTimePointIndex) = JunctionForceArray(TransientTimePointIndex) + (JctToForce - JctFromForce)

                                ' Momentum change across the junction: each side's area × G × v|v|
                                ' with that side's path sign, To minus From, divided by the
                                ' constant. Using v|v| keeps the flow direction in the sign.
                                JctMomentumForce = (CurrentFlowPathJctArray(CurrentJctIndex).ToFrictiondPSign * PipeObj(ToPipeIndex).Area(diaChangeEnum.diaSolverReduced) * G * (JctToVelocityArray(TransientTimePointIndex) * Math.Abs(JctToVelocityArray(TransientTimePointIndex))) - CurrentFlowPathJctArray(CurrentJctIndex).FromFrictiondPSign * PipeObj(FromPipeIndex).Area(diaChangeEnum.diaSolverReduced) * G * (JctFromVelocityArray(TransientTimePointIndex) * Math.Abs(JctFromVelocityArray(TransientTimePointIndex)))) / CSingle(CStr(32.17404), False, False)
                                JunctionForceArray(TransientTimePointIndex) = JunctionForceArray(TransientTimePointIndex) + JctMomentumForce

                                ' In solver mode at an area change, JunctionAreaForce takes the
                                ' accumulated junction total. It feeds variants 0 and 2, which
                                ' otherwise carry no junction terms.
                                If UseSolverValues And Not (PipeObj(FromPipeIndex).Area(diaChangeEnum.diaSolverReduced) = PipeObj(ToPipeIndex).Area(diaChangeEnum.diaSolverReduced)) Then
                                    JunctionAreaForce = JunctionForceArray(TransientTimePointIndex)
                                Else
                                    JunctionAreaForce = 0
                                End If
                            Next TransientTimePointIndex
                        End With
                    Else 'NO pressure or velocity calcs necessary
                        JunctionAreaForce = 0
                    End If
                Next CurrentJctIndex

                ReDim FrictionDP(NumPoints)
                ReDim MomentumDP(NumPoints)

                'only do this if we are not using solver values
                'otherwise it gets written over
                If Not UseSolverValues Then ReDim TransientForceArray(NumPoints)

                For TransientTimePointIndex = 1 To NumPoints
                    If IncludeFriction Then
                        FrictionDP(TransientTimePointIndex) = 0
                        For k = 1 To HighestFlowPathPipeIndex
                            With CurrentFlowPathPipeArray(k)
                                ' Sum over the path pipes of sign × friction dp × Pressure_psia ×
                                ' that pipe's reduced area.
                                FrictionDP(TransientTimePointIndex) = FrictionDP(TransientTimePointIndex) + .FrictiondPSign * .FrictiondPArray(TransientTimePointIndex) * Pressure_psia * PipeObj(.PipeIndex).Area(diaChangeEnum.diaSolverReduced)
                            End With
                        Next k
                    Else
                        FrictionDP(TransientTimePointIndex) = 0
                    End If

                    'momentum terms
                    If mvarForceSetObj(ForceSetIndex).ForceSetType = enumForceSetNodeType.NodeTypeDifferenceExit Or mvarForceSetObj(ForceSetIndex).ForceSetType = enumForceSetNodeType.NodeTypeDifferenceExitMulti Then
                        MomentumDP(TransientTimePointIndex) = -1 * CurrentFlowPathPipeArray(1).FrictiondPSign * Area1 * G * (FromPipeVelocityArray(TransientTimePointIndex) * Math.Abs(FromPipeVelocityArray(TransientTimePointIndex))) / CSingle(CStr(32.17404), False, False)
                    Else
                        If IncludeMomentum Then
                            FromMomentumForce = CurrentFlowPathPipeArray(1).FrictiondPSign * Area1 * G * (FromPipeVelocityArray(TransientTimePointIndex) * Math.Abs(FromPipeVelocityArray(TransientTimePointIndex))) / CSingle(CStr(32.17404), False, False)
                            ToMomentumForce = CurrentFlowPathPipeArray(HighestFlowPathPipeIndex).FrictiondPSign * Area2 * G * (ToPipeVelocityArray(TransientTimePointIndex) * Math.Abs(ToPipeVelocityArray(TransientTimePointIndex))) / CSingle(CStr(32.17404), False, False)
                            MomentumDP(TransientTimePointIndex) = ToMomentumForce - FromMomentumForce
                        Else
                            MomentumDP(TransientTimePointIndex) = 0
                        End If
                    End If

                    'static pressure forces
                    PressForce1 = Area1 * Pressure_psia * FromPipePressureArray(TransientTimePointIndex)
                    ' For exit types, the end node pressure acts only on the part of the end
                    ' pipe's area outside the exit area.
                    If mvarForceSetObj(ForceSetIndex).ForceSetType = enumForceSetNodeType.NodeTypeDifferenceExit Or mvarForceSetObj(ForceSetIndex).ForceSetType = enumForceSetNodeType.NodeTypeDifferenceExitMulti Then
                        PressForce2 = (Area2 - ExitAreaFt2) * (Pressure_psia * ToPipePressureArray(TransientTimePointIndex) - G * (FromElevFtAvg - ToElevFtAvg))
                    Else
                        PressForce2 = Area2 * (Pressure_psia * ToPipePressureArray(TransientTimePointIndex) - G * (FromElevFtAvg - ToElevFtAvg))
                    End If

                    'exit forces
                    If mvarForceSetObj(ForceSetIndex).ForceSetType = enumForceSetNodeType.NodeTypeDifferenceExit Or mvarForceSetObj(ForceSetIndex).ForceSetType = enumForceSetNodeType.NodeTypeDifferenceExitMulti Then
                        AmbientExitForce = -ExitAreaFt2 * (AmbientExit * mvarForceSetObj(ForceSetIndex).AmbientPressure)
                        ' Exit velocity comes from continuity: Area2 × V2 / ExitArea, since G
                        ' cancels. For example, Area2 0.5, V2 10 and ExitArea 0.25 give 20; the
                        ' momentum term is the exit flux minus the pipe flux.
                        ExitMassFlux = Area2 * G * ToPipeVelocityArray(TransientTimePointIndex)
                        ExitVelocity = ExitMassFlux / (ExitAreaFt2 * G)
                        ExitMomentumForce = CurrentFlowPathPipeArray(HighestFlowPathPipeIndex).FrictiondPSign * ExitAreaFt2 * G * ExitVelocity * Math.Abs(ExitVelocity) / 32.17404 - CurrentFlowPathPipeArray(HighestFlowPathPipeIndex).FrictiondPSign * Area2 * G * (ToPipeVelocityArray(TransientTimePointIndex) * Math.Abs(ToPipeVelocityArray(TransientTimePointIndex))) / CSingle(CStr(32.17404), False, False)
                        ExitForce = ExitMomentumForce + AmbientExitForce
                    Else
                        ExitForce = 0
                    End If

                    ' Variant 0 holds the pressure, exit and JunctionAreaForce terms. Variant 1
                    ' adds friction and the full junction terms, variant 2 subtracts momentum from
                    ' variant 0, and variant 3 has everything. All four are negated below.
                    If UseSolverValues Then
                        TransientForceArray(0) = PressForce1 - PressForce2 + JunctionAreaForce + ExitForce
                        TransientForceArray(1) = PressForce1 - PressForce2 + FrictionDP(TransientTimePointIndex) + JunctionForceArray(TransientTimePointIndex) + ExitForce
                        TransientForceArray(2) = PressForce1 - PressForce2 + JunctionAreaForce + ExitForce - MomentumDP(TransientTimePointIndex)
                        TransientForceArray(3) = PressForce1 - PressForce2 + FrictionDP(TransientTimePointIndex) + JunctionForceArray(TransientTimePointIndex) + ExitForce - MomentumDP(TransientTimePointIndex)
                        For ForceIndex = 0 To 3
                            TransientForceArray(ForceIndex) = -1 * TransientForceArray(ForceIndex)
                        Next ForceIndex

                        ' The three stored parts are the pressure-and-exit part, the
                        ' friction-and-junction part net of JunctionAreaForce, and −MomentumDP.
                        ' Each is negated the same way as the variants.
                        With mvarForceSetObj(ForceSetIndex)
                            .ForceWOFricMomentAtTimestep = -1 * (PressForce1 - PressForce2 + JunctionAreaForce + ExitForce)
                            .ForceFrictionPartTimestep = -1 * (FrictionDP(TransientTimePointIndex) + JunctionForceArray(TransientTimePointIndex) - JunctionAreaForce)
                            .ForceMomentumPartTimestep = -1 * MomentumDP(TransientTimePointIndex)
                        End With

                        If WriteToForceCalcFile Then
                            WriteDetails(TransientTimePointIndex) = WriteDetails(TransientTimePointIndex) & "::TOTALS(F,T,Fr,J,E,M,JA,Sum)=" & PressForce1.ToString & "," & PressForce2.ToString & "," & FrictionDP(TransientTimePointIndex).ToString & "," & JunctionForceArray(TransientTimePointIndex).ToString & "," & ExitForce.ToString & "," & MomentumDP(TransientTimePointIndex).ToString & "," & JunctionAreaForce.ToString & "," & TransientForceArray(3).ToString
                        End If
                    Else
                        ' File mode stores the full sum at each time point, negated like the
                        ' solver variants.
                        TransientForceArray(TransientTimePointIndex) = PressForce1 - PressForce2 + FrictionDP(TransientTimePointIndex) + JunctionForceArray(TransientTimePointIndex) + ExitForce - MomentumDP(TransientTimePointIndex)
                        TransientForceArray(TransientTimePointIndex) = -1 * TransientForceArray(TransientTimePointIndex)

                        If WriteToForceCalcFile Then
                            WriteDetails(TransientTimePointIndex) = WriteDetails(TransientTimePointIndex) & "::TOTALS(F,T,Fr,J,E,M,JA,Sum)=" & PressForce1.ToString & "," & PressForce2.ToString & "," & FrictionDP(TransientTimePointIndex).ToString & "," & JunctionForceArray(TransientTimePointIndex).ToString & "," & ExitForce.ToString & "," & MomentumDP(TransientTimePointIndex).ToString & "," & JunctionAreaForce.ToString & "," & TransientForceArray(TransientTimePointIndex).ToString
                        End If
                    End If
                Next TransientTimePointIndex
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies counts, the ID counter and unit settings, then gives this manager new ForceSet
    ''' objects filled by each ForceSet.CopyMeFrom, so the two managers do not hold the same
    ''' ForceSet instances. Sets this manager held before are dropped by the ReDim.
    ''' </summary>
    Friend Sub CopyMeFrom(ByVal OtherForceSetMgr As ForceSetManager_Cls)

        Dim CheckMgr As ForceSetManager_Cls = OtherForceSetMgr

        NumberofForceSets = CheckMgr.NumberofForceSets
        mvarNextForceSetID = CheckMgr.mvarNextForceSetID
        mvarNumAppliedForceSets = CheckMgr.mvarNumAppliedForceSets

        ForceSetLengthUnits = CheckMgr.ForceSetLengthUnits
        ForceSetAmbientPressureUnits = CheckMgr.ForceSetAmbientPressureUnits
        ForceSetAmbientPressureUsage = CheckMgr.ForceSetAmbientPressureUsage
        ForceSetExitAreaUnits = CheckMgr.ForceSetExitAreaUnits

        ReDim mvarForceSetObj(NumberofForceSets)

        ' Instance any the objects required
        Dim FSObjIdx As Integer
        For FSObjIdx = 1 To NumberofForceSets
            mvarForceSetObj(FSObjIdx) = New ForceSet
            mvarForceSetObj(FSObjIdx).CopyMeFrom(CheckMgr.mvarForceSetObj(FSObjIdx))
        Next FSObjIdx

        CheckMgr = Nothing

    End Sub

    ''' <summary>
    ''' Reads the keys written by SaveAllData through GetInputLine; a key that is not found
    ''' (Read_success 0) leaves that field unchanged. NumberofForceSets is rebuilt by AddForceSet
    ''' calls rather than taken from the file, and station numbers and lengths in feet are refreshed
    ''' at the end. In EXE_Mode, run-time errors are passed over by On Error Resume Next.
    ''' </summary>
    Friend Sub ReadAllData(ByRef FileNum As Integer, ByRef ErrLocation As String)

        If EXE_Mode Then On Error Resume Next

        Dim ReturnString As String
        Dim varname As String
        Dim Read_success As Integer
        Dim TempErrLocation As String
        Dim TempNumberofForceSets As Integer
        Dim ForceSetNum As Integer
        Dim ForceSetIndex As Integer

        Read_success = 0
        ErrLocation = ""
        ForceSetIndex = 1
        ' Reset before any set is added so AddForceSet numbers the sets from 1, replacing whatever
        ' the array held.
        NumberofForceSets = 0

        varname = "NumberofForceSets"
        GetInputLine(varname, Read_success, ReturnString, ErrLocation)
        If Read_success > 0 Then
            TempNumberofForceSets = CInteger(ReturnString, False)
        End If

        varname = "ForceSetLengthUnits"
        GetInputLine(varname, Read_success, ReturnString, ErrLocation)
        If Read_success > 0 Then ForceSetLengthUnits = ReturnString.Trim()

        varname = "ForceSetAmbientPressureUnits"
        GetInputLine(varname, Read_success, ReturnString, ErrLocation)
        If Read_success > 0 Then ForceSetAmbientPressureUnits = ReturnString.Trim()

        varname = "ForceSetAmbientPressureUsage"
        GetInputLine(varname, Read_success, ReturnString, ErrLocation)
        If Read_success > 0 Then ForceSetAmbientPressureUsage = CInteger(ReturnString, False)

        ' ErrLocation is put back when ForceSetExitAreaUnits is not found, so a missing exit area
        ' units key is not reported as an error location.
        TempErrLocation = ErrLocation
        varname = "ForceSetExitAreaUnits"
        GetInputLine(varname, Read_success, ReturnString, ErrLocation)
        If Read_success > 0 Then
            ForceSetExitAreaUnits = ReturnString.Trim()
        Else
            ErrLocation = TempErrLocation
        End If

        For ForceSetNum = 1 To TempNumberofForceSets
            varname = "ForceSet#" & ForceSetNum
            GetInputLine(varname, Read_success, ReturnString, ErrLocation)
            ' Each ForceSet#n line is parsed into a new ForceSet by its ParseData, in file order.
            ForceSetIndex = AddForceSet()
            mvarForceSetObj(ForceSetIndex).ParseData(ReturnString)
        Next

        ' Used when the file has no Next Force Set ID key.
        mvarNextForceSetID = NumberofForceSets + 1
        varname = "Next Force Set ID"
        GetInputLine(varname, Read_success, ReturnString, ErrLocation)
        If Read_success > 0 Then mvarNextForceSetID = CInteger(ReturnString, False)

        UpdateStationNumbers()
        UpdateStationLengthsFeet(True)

    End Sub

    ''' <summary>
    ''' With Recalc True (the default) it counts the sets whose Apply is on; with False it returns
    ''' the cached mvarNumAppliedForceSets.
    ''' </summary>
    Friend Function NumAppliedForceSets(Optional ByRef Recalc As Boolean = True) As Integer

        If Recalc = False Then
            NumAppliedForceSets = mvarNumAppliedForceSets
        Else
            NumAppliedForceSets = CalcNumAppliedForceSets()
        End If

    End Function

    Private Function CalcNumAppliedForceSets() As Integer

        Dim iLocal As Integer
        Dim AppliedForceSetsCount As Integer

        AppliedForceSetsCount = 0
        For iLocal = 1 To NumberofForceSets
            If mvarForceSetObj(iLocal).Apply Then AppliedForceSetsCount += 1
        Next

        Return AppliedForceSetsCount

    End Function

    ''' <summary>
    ''' Has each ForceSet refresh its stored object indices. ForceSetHasAllFrictionData calls this
    ''' before it reads FromPipeIndex and ToPipeIndex.
    ''' </summary>
    Friend Sub SetObjectIndices()

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        For i = 1 To NumberofForceSets
            With mvarForceSetObj(i)
                .SetObjectIndices()
            End With
        Next i

    End Sub

    ''' <summary>
    ''' Default property, so manager(i) returns set i; an index outside 1..NumberofForceSets returns
    ''' Nothing.
    ''' </summary>
    Friend Default ReadOnly Property ForceSetObj(ByVal Index As Integer) As ForceSet
        Get

            If Index > 0 AndAlso Index <= NumberofForceSets Then
                ForceSetObj = mvarForceSetObj(Index)
            End If

        End Get
    End Property

    ''' <summary>
    ''' Grows the array by one slot, keeping the existing sets, and places a new ForceSet at the new
    ''' last index, which it returns. ID, name and positions are left for the caller to set, as
    ''' CreateForceSet and ReadAllData do.
    ''' </summary>
    Friend Function AddForceSet() As Integer
        'Returns the index of the newly added Force Set

        NumberofForceSets = NumberofForceSets + 1
        ReDim Preserve mvarForceSetObj(NumberofForceSets)
        mvarForceSetObj(NumberofForceSets) = New ForceSet

        AddForceSet = NumberofForceSets

    End Function

    ''' <summary>
    ''' Removes by moving the last set into slot Index and shrinking the array, so order is not
    ''' kept. For example, removing set 2 of 5 leaves sets 1, 5, 3, 4. Index must be within
    ''' 1..NumberofForceSets, and removing the only set makes the array Nothing.
    ''' </summary>
    Friend Sub RemoveForceSet(ByRef Index As Integer)

        mvarForceSetObj(Index) = mvarForceSetObj(NumberofForceSets)
        mvarForceSetObj(NumberofForceSets) = Nothing
        NumberofForceSets = NumberofForceSets - 1
        If NumberofForceSets > 0 Then
            ReDim Preserve mvarForceSetObj(NumberofForceSets)
        Else
            mvarForceSetObj = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Removes every set that PipeUsedInForceSet reports as using the pipe, whether as start pipe,
    ''' end pipe or a pipe on the path between them.
    ''' </summary>
    Friend Sub RemoveForceSetsUsingPipe(ByVal PipeIndex As Integer)

        Dim ForceSets As New List(Of Integer)

        'collected from the highest index down so removals don't move the sets still to be removed
        For i = NumberofForceSets To 1 Step -1
            If PipeUsedInForceSet(Me(i).ForceSetName, PipeIndex) Then ForceSets.Add(i)
        Next

        For Each ForceSetIndex In ForceSets
            RemoveForceSet(ForceSetIndex)
        Next

    End Sub

    ''' <summary>
    ''' Returns the current next ID and then advances it. Once it reaches Integer.MaxValue the
    ''' counter stops and that value keeps being returned.
    ''' </summary>
    Friend Function GetNextForceSetIDToUse() As Integer

        GetNextForceSetIDToUse = mvarNextForceSetID
        'Increment next Number

        If mvarNextForceSetID < Integer.MaxValue Then
            mvarNextForceSetID += 1
        Else
            'Reached maximum number of Force Sets
        End If

    End Function

    ''' <summary>
    ''' Removes each set whose start tag is 0 or accepted by
    ''' ComponentData.PipeTagRegister.IsTagOKToUse. For NodeTypeDifference sets only, it also
    ''' removes those whose end tag is 0 or accepted. The index advances only when nothing was
    ''' removed, because RemoveForceSet moves the last set into the freed slot and that set must be
    ''' checked next.
    ''' </summary>
    Friend Sub ClearAllUnusedTags()

        If EXE_Mode Then On Error Resume Next

        Dim RFDataValueIndex As Integer
        Dim PipeTag As Integer

        RFDataValueIndex = 1
        Do While RFDataValueIndex <= NumberofForceSets
            Dim SourcePipeTagOK As Boolean
            Dim DestPipeTagOK As Boolean
            With mvarForceSetObj(RFDataValueIndex)
                PipeTag = .FromPipeTag
                If PipeTag = 0 Then
                    SourcePipeTagOK = True
                Else
                    SourcePipeTagOK = ComponentData.PipeTagRegister.IsTagOKToUse(PipeTag)
                End If

                If .ForceSetType = enumForceSetNodeType.NodeTypeDifference Then
                    PipeTag = .ToPipeTag
                    If PipeTag = 0 Then
                        DestPipeTagOK = True
                    Else
                        DestPipeTagOK = ComponentData.PipeTagRegister.IsTagOKToUse(PipeTag)
                    End If
                Else
                    DestPipeTagOK = False
                End If
            End With

            If SourcePipeTagOK Or DestPipeTagOK Then
                RemoveForceSet(RFDataValueIndex)
            Else
                RFDataValueIndex += 1
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Replaces OldTag with NewTag wherever it appears as a start or end pipe tag, across all sets.
    ''' </summary>
    Friend Sub ChangeObjTag(ByRef OldTag As Integer, ByRef NewTag As Integer)

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        For i = 1 To NumberofForceSets
            With mvarForceSetObj(i)

                If .FromPipeTag = OldTag Then .FromPipeTag = NewTag
                If .ToPipeTag = OldTag Then .ToPipeTag = NewTag

            End With
        Next i

    End Sub

    ''' <summary>
    ''' Defaults for a new manager: no sets, IDs starting at 1, "None" for length and exit area
    ''' units, and "atm" for ambient pressure. CreateForceSet replaces the length and exit area
    ''' units for the first set when UnitsExist rejects them.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        'Should be called by new only

        NumberofForceSets = 0
        mvarNextForceSetID = 1
        ForceSetLengthUnits = "None"
        ForceSetAmbientPressureUnits = "atm"
        ForceSetAmbientPressureUsage = 0
        ForceSetExitAreaUnits = "None"

    End Sub

    Friend Sub New()
        MyBase.New()
        Session_CreateForceSetUserOptions = New cCreateForceSetUserOptions

        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Text shown in the grid's type column. FillForceSetGrid and SetForceSetGridColors compare
    ''' cells against these exact strings, and any other type value returns Nothing.
    ''' </summary>
    Friend Function GetNodeTypeText(ByVal NodeType As Integer) As String

        Select Case NodeType
            Case enumForceSetNodeType.NodeTypeDifference, enumForceSetNodeType.NodeTypeDifferenceMulti
                GetNodeTypeText = "Difference"
            Case enumForceSetNodeType.NodeTypePoint
                GetNodeTypeText = "Point"
            Case enumForceSetNodeType.NodeTypeDifferenceExit, enumForceSetNodeType.NodeTypeDifferenceExitMulti
                GetNodeTypeText = "Difference Exit"
        End Select

    End Function

    Private Sub Class_Terminate_Renamed()

        ClearForceSets()

    End Sub

    ''' <summary>
    ''' True when every section between the set's nodes is in the pipes' transient output, checked
    ''' through IsSectionInOutput. When start and end are on different pipes, the junction they
    ''' share decides which part of each pipe lies between the nodes. Intermediate path pipes must
    ''' have sections 0..NSections - 1 in output. Object indices are refreshed first; an index out
    ''' of range, or a start pipe index of 0, returns False.
    ''' </summary>
    Friend Function ForceSetHasAllFrictionData(ByVal ForceSetIndex As Integer) As Boolean
        'Returns True if all pipe sections between the start and end node of the force set are in the transient output

        'Variables
        Dim FromNode As Integer
        Dim ToNode As Integer
        Dim StartBetweenNode As Integer
        Dim EndBetweenNode As Integer
        Dim junctionStartNode As Integer
        Dim junctionEndNode As Integer
        Dim jct1Index As Integer
        Dim jct2Index As Integer
        Dim JctFromPipeSection As Integer
        Dim JctToPipeSection As Integer
        Dim SequenceAB As Boolean  'True when the start and end node are on different pipes

        SetObjectIndices() 'this helps to ensure the indicies are correct when this routine is called

        If ForceSetIndex <= 0 OrElse ForceSetIndex > NumberofForceSets Then Return False

        With mvarForceSetObj(ForceSetIndex)
            SequenceAB = CBool(.FromPipeIndex <> .ToPipeIndex)

            If .FromPipeIndex = 0 Then
                ForceSetHasAllFrictionData = False
                Exit Function
            End If

            junctionStartNode = PipeObj(.FromPipeIndex).JctIndexAtPipeEnd(1)
            junctionEndNode = PipeObj(.FromPipeIndex).JctIndexAtPipeEnd(2)

            If SequenceAB Then
                jct1Index = PipeObj(.ToPipeIndex).JctIndexAtPipeEnd(1)
                jct2Index = PipeObj(.ToPipeIndex).JctIndexAtPipeEnd(2)
            End If

            'find the range of sections on the start and end pipe that lie between the nodes

            If SequenceAB Then
                ' Matches which end of the start pipe meets which end of the end pipe. For
                ' example, when start-pipe end 2 meets end-pipe end 1, start-pipe stations
                ' FromPipeStation..NSections and end-pipe stations 0..ToPipeStation are checked.
                If junctionEndNode = jct2Index Then
                    FromNode = .FromPipeStation
                    StartBetweenNode = PipeObj(.FromPipeIndex).NSections
                    ToNode = .ToPipeStation
                    EndBetweenNode = PipeObj(.ToPipeIndex).NSections
                ElseIf junctionEndNode = jct1Index Then
                    FromNode = .FromPipeStation
                    StartBetweenNode = PipeObj(.FromPipeIndex).NSections
                    ToNode = 0
                    EndBetweenNode = .ToPipeStation
                ElseIf junctionStartNode = jct2Index Then
                    FromNode = 0
                    StartBetweenNode = .FromPipeStation
                    ToNode = .ToPipeStation
                    EndBetweenNode = PipeObj(.ToPipeIndex).NSections
                ElseIf junctionStartNode = jct1Index Then
                    FromNode = 0
                    StartBetweenNode = .FromPipeStation
                    ToNode = 0
                    EndBetweenNode = .ToPipeStation
                End If
            Else
                ' Same pipe: only the span between the two node stations is checked, lower station
                ' first.
                If .FromPipeStation > .ToPipeStation Then
                    FromNode = .ToPipeStation
                    StartBetweenNode = .FromPipeStation
                Else
                    FromNode = .FromPipeStation
                    StartBetweenNode = .ToPipeStation
                End If
            End If

            'below is a check if section is omitted
            For JctFromPipeSection = FromNode To StartBetweenNode
                If Not PipeObj(.FromPipeIndex).IsSectionInOutput(JctFromPipeSection) Then
                    ForceSetHasAllFrictionData = False
                    Exit Function
                End If
            Next

            If SequenceAB Then
                For JctToPipeSection = ToNode To EndBetweenNode
                    If Not PipeObj(.ToPipeIndex).IsSectionInOutput(JctToPipeSection) Then
                        ForceSetHasAllFrictionData = False
                        Exit Function
                    End If
                Next

                'check the pipes of the flow path between the start and end pipe
                Dim PipeSection As Integer
                Dim PipeIn As Integer
                Dim PipeInJctArray As ForceSetFlowPathPipeStruct
                Dim ForceSetFlowPathPipes As List(Of ForceSetFlowPathPipeStruct)
                ForceSetFlowPathPipes = New List(Of ForceSetFlowPathPipeStruct)
                If GetForceSetFlowPath(ForceSetIndex, ForceSetFlowPathPipes, Nothing) Then
                    For Each PipeInJctArray In ForceSetFlowPathPipes
                        PipeIn = PipeInJctArray.PipeIndex
                        ' Skips the placeholder entry (PipeIndex 0) and the start and end pipes,
                        ' which were already checked above.
                        If PipeInJctArray.PipeIndex <> 0 Then
                            If (PipeIn <> mvarForceSetObj(ForceSetIndex).FromPipeIndex) AndAlso (PipeIn <> mvarForceSetObj(ForceSetIndex).ToPipeIndex) Then
                                For PipeSection = 0 To PipeObj(PipeIn).NSections - 1
                                    If Not PipeObj(PipeIn).IsSectionInOutput(PipeSection) Then
                                        ForceSetHasAllFrictionData = False
                                        Exit Function
                                    End If
                                Next PipeSection
                            End If
                        End If
                    Next
                End If
            End If
            ForceSetHasAllFrictionData = True

        End With

    End Function

    ''' <summary>
    ''' Has each ForceSet recompute FromPipeStation and ToPipeStation from its stored distances.
    ''' ReadAllData and CheckForceSetsForProblems call it before stations are used.
    ''' </summary>
    Friend Sub UpdateStationNumbers()

        Dim ForceSetIndex As Integer

        For ForceSetIndex = 1 To NumberofForceSets
            mvarForceSetObj(ForceSetIndex).UpdateStationNumbers()
        Next ForceSetIndex

    End Sub

    ''' <summary>
    ''' Passes the flag through to every ForceSet so each refreshes its node distances in feet.
    ''' </summary>
    Friend Sub UpdateStationLengthsFeet(Optional ByRef SuppressStationNumberUpdate As Boolean = False)

        Dim ForceSetIndex As Integer

        For ForceSetIndex = 1 To NumberofForceSets
            mvarForceSetObj(ForceSetIndex).UpdateStationLengthsFeet(SuppressStationNumberUpdate)
        Next ForceSetIndex

    End Sub

    ''' <summary>
    ''' Counts the sets for which ForceSetHasAllFrictionData is True. Each of those calls also runs
    ''' SetObjectIndices, so indices are refreshed once per set.
    ''' </summary>
    Friend Function NumForceSetsWithAllFrictionData() As Integer
        'Counts the force sets that have all friction data in the transient output

        Dim Count As Integer
        Dim CurrentForceSetIndex As Integer

        Count = 0
        For CurrentForceSetIndex = 1 To NumberofForceSets
            If ForceSetHasAllFrictionData(CurrentForceSetIndex) Then Count = Count + 1
        Next CurrentForceSetIndex

        NumForceSetsWithAllFrictionData = Count

    End Function

    ''' <summary>
    ''' Column 0 is centred and columns 1..16 are right-aligned, then the type (3), name (2) and
    ''' pipe group (10) columns are set left-aligned; these later calls override the loop.
    ''' </summary>
    Friend Sub SetForceGridAlignment(ByRef LocalGrid As AFTGrid)

        Dim i As Integer

        SetGridColAlignment(LocalGrid, TextAlignEnum.CenterTop, 0, 1, TextAlignEnum.CenterTop)

        'now below changes the values for each force set grid column
        For i = 1 To 16
            SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, i, 1, TextAlignEnum.CenterTop)
        Next

        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftCenter, 3, 1, TextAlignEnum.CenterTop)
        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, 2, 1, TextAlignEnum.CenterTop)
        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftCenter, 10, 1, TextAlignEnum.CenterTop)

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch, reading the sets through ForceSetManager rather than Me.
    ''' After the headers from SetupGridForceSets, each set whose tags IsTagOKToUse rejects gets one
    ''' row: Apply state, name, type, pipes, lengths, nearest stations with offsets, ambient
    ''' pressure, exit area and unit vector, then row colours. A row whose pipe is missing gets
    ''' "(*)" marks, an unchecked Apply box and a negative RowData, which SetForceSetGridColors
    ''' greys out. Otherwise RowData holds the ForceSetID.
    ''' </summary>
    Friend Sub FillForceSetGrid(ByRef LocalGrid As AFTGrid, ByVal MakeGridReadOnly As Boolean, ShowApplyCol As Boolean, ByVal LocalLengthUnits As String, ByVal PointForceAmbientPressureType As Integer, ByVal AmbientPressureUnits As String, ByVal ExitAreaUnits As String)

        LocalGrid.Cols = grdForceSetColEnum.grdForceSetColMax + 1
        SetupGridForceSets(LocalGrid, LocalLengthUnits, PointForceAmbientPressureType, AmbientPressureUnits, ExitAreaUnits)

        Dim PipeIndex As Integer
        Dim ForceSetIndex As Integer
        Dim NodeLengthFeet As Single
        Dim NodeLength As Single
        Dim ToPipeStation As Integer
        Dim FromPipeStation As Integer
        Dim StationOffsetFeet As Single
        Dim StationOffset As Single
        Dim ForceSetGridRowNum As Integer = 0

        'set up the grid for this tabset
        With LocalGrid

            .Rows = ForceSetManager.NumberofForceSets + 1 'Set number of rows in grid.
            .InitCellDataStructForGrid()
            SetForceGridAlignment(LocalGrid)
            For ForceSetIndex = 1 To ForceSetManager.NumberofForceSets
                ' A set is left out when either tag is accepted by IsTagOKToUse, the same test
                ' ClearAllUnusedTags uses to remove sets.
                If ComponentData.PipeTagRegister.IsTagOKToUse(ForceSetManager.ForceSetObj(ForceSetIndex).FromPipeTag) OrElse ComponentData.PipeTagRegister.IsTagOKToUse(ForceSetManager.ForceSetObj(ForceSetIndex).ToPipeTag) Then Continue For
                ForceSetGridRowNum += 1
                .RowData(ForceSetGridRowNum) = ForceSetManager.ForceSetObj(ForceSetIndex).ForceSetID

                .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColFixed) = ForceSetGridRowNum  'Put number in fixed column at beginning of each row
                'check apply box or not (also when the column is hidden, so the panel's OK keeps each set's Apply)
                If ForceSetManager.ForceSetObj(ForceSetIndex).Apply Then
                    .Cell(CellPropertySettings.flexcpChecked, ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColApply, ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColApply) = CellCheckedSettings.flexChecked
                Else
                    .Cell(CellPropertySettings.flexcpChecked, ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColApply, ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColApply) = CellCheckedSettings.flexUnchecked
                End If

                .Cell(CellPropertySettings.flexcpPictureAlignment, ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColApply, ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColApply) = PictureAlignmentSettings.flexPicAlignCenterCenter

                ' A PipeIndex of 0 means the start tag maps to no pipe in the model.
                PipeIndex = PipeIndexFromTag(CInteger(CStr(ForceSetManager.ForceSetObj(ForceSetIndex).FromPipeTag), False))
                'type column first
                .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColForceSetType) = ForceSetManager.GetNodeTypeText(ForceSetManager.ForceSetObj(ForceSetIndex).ForceSetType)
                .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColForceSetName) = ForceSetManager.ForceSetObj(ForceSetIndex).ForceSetName
                .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColNodeNameOriginal) = .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColForceSetName)

                If PipeIndex > 0 Then
                    .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColFromPipe) = ForceSetManager.ForceSetObj(ForceSetIndex).FromPipeTag
                Else
                    'pipe does not exist
                    .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColFromPipe) = ForceSetManager.ForceSetObj(ForceSetIndex).FromPipeTag & New String(" "c, 3) & "(*)"
                    .Cell(CellPropertySettings.flexcpChecked, ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColApply, ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColApply) = CellCheckedSettings.flexUnchecked
                    If .RowData(ForceSetGridRowNum) > 0 Then .RowData(ForceSetGridRowNum) = -.RowData(ForceSetGridRowNum)
                End If

                .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColFromLength) = ForceSetManager.ForceSetObj(ForceSetIndex).FromPipeLength
                'Convert to length in feet units
                NodeLength = ForceSetManager.ForceSetObj(ForceSetIndex).FromPipeLength
                NodeLengthFeet = NodeLength * GetConversionFactor(enumUnits.enULength, ForceSetManager.ForceSetLengthUnits, "feet")
                If PipeIndex > 0 Then
                    ' FindClosestPipeStation gives the station nearest the node and its offset in
                    ' feet. The cell shows the station followed by that offset, converted back to
                    ' force set units, in parentheses.
                    FindClosestPipeStation(PipeIndex, NodeLengthFeet, FromPipeStation, StationOffsetFeet)
                    StationOffset = StationOffsetFeet * GetConversionFactor(enumUnits.enULength, "feet", ForceSetManager.ForceSetLengthUnits)
                    .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColFromStation) = FromPipeStation & " (" & FormatStandard(CSng(CStr(StationOffset)), False) & ")" 'show user's station number
                Else
                    .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColFromStation) = "(*) (" & FormatStandard(CSng(CStr(StationOffset)), False) & ")" 'show user's station number
                End If

                ' End node columns are filled only for non-point types.
                If Not .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColForceSetType) = "Point" Then
                    PipeIndex = PipeIndexFromTag(CInteger(CStr(ForceSetManager.ForceSetObj(ForceSetIndex).ToPipeTag), False))
                    If PipeIndex > 0 Then
                        .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColToPipe) = ForceSetManager.ForceSetObj(ForceSetIndex).ToPipeTag
                    Else
                        .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColToPipe) = ForceSetManager.ForceSetObj(ForceSetIndex).ToPipeTag & New String(" "c, 3) & "(*)"
                        .Cell(CellPropertySettings.flexcpChecked, ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColApply, ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColApply) = CellCheckedSettings.flexUnchecked
                        If .RowData(ForceSetGridRowNum) > 0 Then .RowData(ForceSetGridRowNum) = -.RowData(ForceSetGridRowNum)

                    End If

                    .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColToLength) = ForceSetManager.ForceSetObj(ForceSetIndex).ToPipeLength
                    'Convert to length in feet units
                    PipeIndex = PipeIndexFromTag(CInteger(.TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColToPipe), False))
                    NodeLength = ForceSetManager.ForceSetObj(ForceSetIndex).ToPipeLength
                    NodeLengthFeet = NodeLength * GetConversionFactor(enumUnits.enULength, ForceSetManager.ForceSetLengthUnits, "feet")
                    If PipeIndex > 0 Then
                        FindClosestPipeStation(PipeIndex, NodeLengthFeet, ToPipeStation, StationOffsetFeet)
                        StationOffset = StationOffsetFeet * GetConversionFactor(enumUnits.enULength, "feet", ForceSetManager.ForceSetLengthUnits)
                        .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColToStation) = ToPipeStation & " (" & FormatStandard(CSng(CStr(StationOffset)), False) & ")"
                    Else
                        .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColToStation) = "(*) (" & FormatStandard(CSng(CStr(StationOffset)), False) & ")"
                    End If
                End If

                'ambient pressure
                If .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColForceSetType) = "Point" Then
                    Select Case PointForceAmbientPressureType
                        Case enamForceSetAmbientPressureType.AmbientAtmSpecific
                            .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColAmbientPressure) = ConvertPressure(ComponentData.SystemData.AmbientPressure, ComponentData.SystemData.AmbientPressureUnits, AmbientPressureUnits, -1)
                        Case enamForceSetAmbientPressureType.AmbientForceSetSpecific
                            .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColAmbientPressure) = ForceSetManager.ForceSetObj(ForceSetIndex).AmbientPressure
                    End Select
                ElseIf .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColForceSetType) = "Difference Exit" OrElse .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColForceSetType) = "Difference Exit (3+ Pipes)" Then
                    Select Case PointForceAmbientPressureType
                        Case enamForceSetAmbientPressureType.AmbientAtmSpecific
                            .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColAmbientPressure) = ConvertPressure(ComponentData.SystemData.AmbientPressure, ComponentData.SystemData.AmbientPressureUnits, AmbientPressureUnits, -1)
                        Case enamForceSetAmbientPressureType.AmbientForceSetSpecific
                            .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColAmbientPressure) = ForceSetManager.ForceSetObj(ForceSetIndex).AmbientPressure
                    End Select

                    'exit area
                    .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColExitArea) = ForceSetManager.ForceSetObj(ForceSetIndex).ExitArea
                End If

                'write the force unit vector x, y, z coordinates if they are defined
                If ForceSetManager.ForceSetObj(ForceSetIndex).ForceUnitVectorXCoord > GetSpecialOutputFlags(0, True) Then
                    .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColUnitVectorXCoord) = ForceSetManager.ForceSetObj(ForceSetIndex).ForceUnitVectorXCoord
                End If
                If ForceSetManager.ForceSetObj(ForceSetIndex).ForceUnitVectorYCoord > GetSpecialOutputFlags(0, True) Then
                    .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColUnitVectorYCoord) = ForceSetManager.ForceSetObj(ForceSetIndex).ForceUnitVectorYCoord
                End If
                If ForceSetManager.ForceSetObj(ForceSetIndex).ForceUnitVectorZCoord > GetSpecialOutputFlags(0, True) Then
                    .TextMatrix(ForceSetGridRowNum, grdForceSetColEnum.grdForceSetColUnitVectorZCoord) = ForceSetManager.ForceSetObj(ForceSetIndex).ForceUnitVectorZCoord
                End If


                SetForceSetGridColors(LocalGrid, ForceSetGridRowNum)
            Next ForceSetIndex

            If ShowApplyCol = False Then
                .ColHidden(grdForceSetColEnum.grdForceSetColApply) = True
            Else
                .AutoSizeCol(grdForceSetColEnum.grdForceSetColApply)
            End If

            .ColHidden(grdForceSetColEnum.grdForceSetColMultPipeGroups) = True
            SizeForcePairGrid(LocalGrid, PointForceAmbientPressureType)
        End With
        If MakeGridReadOnly Then
            LocalGrid.Editable = EditableSettings.flexEDNone
        End If

        With LocalGrid
            ' Clears the current cell and scrolls back to the first data row and column.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

    End Sub

    ''' <summary>
    ''' Writes the header row texts, with unit names in parentheses. The ambient pressure column is
    ''' shown only for AmbientForceSetSpecific, the exit area column is shown, and the original-name
    ''' column is hidden. The 17 columns match grdForceSetColMax + 1.
    ''' </summary>
    Private Sub SetupGridForceSets(ByRef LocalGrid As AFTGrid, ByVal LocalLengthUnits As String, ByVal PointForceAmbientPressureType As Integer, ByVal AmbientPressureUnits As String, ByVal ExitAreaUnits As String)

        'Sets up the header row of the force set grid
        LocalGrid.InitAFTGrid(FORMWorkspace.Name, True)

        With LocalGrid
            .Clear()
            .Rows = 1
            .Cols = 17

            Dim HeaderRow As Integer = 0
            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColApply) = "Apply"
            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColForceSetType) = "Force" & vbNewLine & "Type"
            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColForceSetName) = "Force Set Name"

            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColFromPipe) = "Start" & vbNewLine & "Pipe"
            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColFromLength) = "Length To" & vbNewLine & "Start Node" & vbNewLine & AddParen(GetCustomDisplayUnit(enumUnits.enULength, LocalLengthUnits), False)

            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColFromStation) = "Start Station" & vbNewLine & "(Actual Length in " & vbNewLine & AddParen(GetCustomDisplayUnit(enumUnits.enULength, LocalLengthUnits), False) & ")"
            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColToPipe) = "End" & vbNewLine & "Pipe"
            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColToLength) = "Length To" & vbNewLine & "End Node" & vbNewLine & AddParen(GetCustomDisplayUnit(enumUnits.enULength, LocalLengthUnits), False)
            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColToStation) = "End Station" & vbNewLine & "(Actual Length in " & vbNewLine & AddParen(GetCustomDisplayUnit(enumUnits.enULength, LocalLengthUnits) & ")", False)
            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColMultPipeGroups) = "Pipe" & vbNewLine & "Group"

            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColAmbientPressure) = "Ambient" & vbNewLine & "Pressure" & vbNewLine & AddParen(GetCustomDisplayUnit(enumUnits.enUPress, AmbientPressureUnits), False)
            Select Case PointForceAmbientPressureType
                Case enamForceSetAmbientPressureType.AmbientAtmSpecific
                    .ColHidden(grdForceSetColEnum.grdForceSetColAmbientPressure) = True
                Case enamForceSetAmbientPressureType.AmbientForceSetSpecific
                    .ColHidden(grdForceSetColEnum.grdForceSetColAmbientPressure) = False
            End Select
            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColExitArea) = "Exit" & vbNewLine & "Area" & vbNewLine & AddParen(GetCustomDisplayUnit(enumUnits.enUArea, ExitAreaUnits), False)
            .ColHidden(grdForceSetColEnum.grdForceSetColExitArea) = False
            .ColHidden(grdForceSetColEnum.grdForceSetColNodeNameOriginal) = True
            .AutoSizeRow(0)
            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColUnitVectorXCoord) = "Force Unit" & vbNewLine & "Vector" & vbNewLine & "X Coordinate"
            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColUnitVectorYCoord) = "Force Unit" & vbNewLine & "Vector" & vbNewLine & "Y Coordinate"
            .TextMatrix(HeaderRow, grdForceSetColEnum.grdForceSetColUnitVectorZCoord) = "Force Unit" & vbNewLine & "Vector" & vbNewLine & "Z Coordinate"
        End With


    End Sub

    ''' <summary>
    ''' Colours one row by its type text. Start node cells get the start colours and end node cells
    ''' the end colours. Columns that do not apply to the type get RGBWhite, which is set to
    ''' LightGray, and editable ambient or exit cells get the window colour. A row with negative
    ''' RowData (missing pipe) is greyed with the control colour, first from Apply to name, then in
    ''' each type branch across the whole row.
    ''' </summary>
    Private Sub SetForceSetGridColors(ByRef LocalGrid As AFTGrid, ByRef Row As Integer)

        Dim RGBWhite As System.Drawing.Color = System.Drawing.Color.LightGray

        With LocalGrid

            If .RowData(Row) < 0 Then
                SetGridCellColor(LocalGrid, SystemColors.Control, Row, grdForceSetColEnum.grdForceSetColApply, Row, grdForceSetColEnum.grdForceSetColForceSetName)
            Else
                SetGridCellColor(LocalGrid, SystemColors.Window, Row, grdForceSetColEnum.grdForceSetColApply, Row, grdForceSetColEnum.grdForceSetColForceSetName)
            End If
            If .Cell(CellPropertySettings.flexcpText, Row, grdForceSetColEnum.grdForceSetColForceSetType, Row, grdForceSetColEnum.grdForceSetColForceSetType) = "Difference" Then
                SetGridCellColor(LocalGrid, StartNodeColorLight, Row, grdForceSetColEnum.grdForceSetColFromPipe, Row, grdForceSetColEnum.grdForceSetColFromLength)
                SetGridCellColor(LocalGrid, StartNodeColorDark, Row, grdForceSetColEnum.grdForceSetColFromStation, Row, grdForceSetColEnum.grdForceSetColFromStation)

                SetGridCellColor(LocalGrid, EndNodeColorLight, Row, grdForceSetColEnum.grdForceSetColToPipe, Row, grdForceSetColEnum.grdForceSetColToLength)
                SetGridCellColor(LocalGrid, EndNodeColorDark, Row, grdForceSetColEnum.grdForceSetColToStation, Row, grdForceSetColEnum.grdForceSetColToStation)

                SetGridCellColor(LocalGrid, RGBWhite, Row, grdForceSetColEnum.grdForceSetColAmbientPressure, Row, grdForceSetColEnum.grdForceSetColAmbientPressure)
                SetGridCellColor(LocalGrid, RGBWhite, Row, grdForceSetColEnum.grdForceSetColExitArea, Row, grdForceSetColEnum.grdForceSetColExitArea)

                If .RowData(Row) < 0 Then
                    SetGridCellColor(LocalGrid, SystemColors.Control, Row, grdForceSetColEnum.grdForceSetColApply, Row, grdForceSetColEnum.grdForceSetColUnitVectorZCoord)
                End If
            ElseIf .Cell(CellPropertySettings.flexcpText, Row, grdForceSetColEnum.grdForceSetColForceSetType, Row, grdForceSetColEnum.grdForceSetColForceSetType) = "Difference (3+ Pipes)" Then
                SetGridCellColor(LocalGrid, StartNodeColorLight, Row, grdForceSetColEnum.grdForceSetColFromPipe, Row, grdForceSetColEnum.grdForceSetColFromLength)
                SetGridCellColor(LocalGrid, StartNodeColorDark, Row, grdForceSetColEnum.grdForceSetColFromStation, Row, grdForceSetColEnum.grdForceSetColFromStation)

                SetGridCellColor(LocalGrid, EndNodeColorLight, Row, grdForceSetColEnum.grdForceSetColToPipe, Row, grdForceSetColEnum.grdForceSetColToLength)
                SetGridCellColor(LocalGrid, EndNodeColorDark, Row, grdForceSetColEnum.grdForceSetColToStation, Row, grdForceSetColEnum.grdForceSetColToStation)

                SetGridCellColor(LocalGrid, RGBWhite, Row, grdForceSetColEnum.grdForceSetColAmbientPressure, Row, grdForceSetColEnum.grdForceSetColAmbientPressure)
                SetGridCellColor(LocalGrid, RGBWhite, Row, grdForceSetColEnum.grdForceSetColExitArea, Row, grdForceSetColEnum.grdForceSetColExitArea)

                If .RowData(Row) < 0 Then
                    SetGridCellColor(LocalGrid, SystemColors.Control, Row, grdForceSetColEnum.grdForceSetColApply, Row, grdForceSetColEnum.grdForceSetColUnitVectorZCoord)
                End If
            ElseIf .Cell(CellPropertySettings.flexcpText, Row, grdForceSetColEnum.grdForceSetColForceSetType, Row, grdForceSetColEnum.grdForceSetColForceSetType) = "Point" Then
                SetGridCellColor(LocalGrid, StartNodeColorLight, Row, grdForceSetColEnum.grdForceSetColFromPipe, Row, grdForceSetColEnum.grdForceSetColFromLength)
                SetGridCellColor(LocalGrid, StartNodeColorDark, Row, grdForceSetColEnum.grdForceSetColFromStation, Row, grdForceSetColEnum.grdForceSetColFromStation)

                SetGridCellColor(LocalGrid, RGBWhite, Row, grdForceSetColEnum.grdForceSetColToPipe, Row, grdForceSetColEnum.grdForceSetColToLength)
                SetGridCellColor(LocalGrid, RGBWhite, Row, grdForceSetColEnum.grdForceSetColToStation, Row, grdForceSetColEnum.grdForceSetColToStation)

                SetGridCellColor(LocalGrid, SystemColors.Window, Row, grdForceSetColEnum.grdForceSetColAmbientPressure, Row, grdForceSetColEnum.grdForceSetColAmbientPressure)
                SetGridCellColor(LocalGrid, RGBWhite, Row, grdForceSetColEnum.grdForceSetColExitArea, Row, grdForceSetColEnum.grdForceSetColExitArea)

                If .RowData(Row) < 0 Then
                    SetGridCellColor(LocalGrid, SystemColors.Control, Row, grdForceSetColEnum.grdForceSetColApply, Row, grdForceSetColEnum.grdForceSetColUnitVectorZCoord)
                End If
            ElseIf .Cell(CellPropertySettings.flexcpText, Row, grdForceSetColEnum.grdForceSetColForceSetType, Row, grdForceSetColEnum.grdForceSetColForceSetType) = "Difference Exit" Then
                SetGridCellColor(LocalGrid, StartNodeColorLight, Row, grdForceSetColEnum.grdForceSetColFromPipe, Row, grdForceSetColEnum.grdForceSetColFromLength)
                SetGridCellColor(LocalGrid, StartNodeColorDark, Row, grdForceSetColEnum.grdForceSetColFromStation, Row, grdForceSetColEnum.grdForceSetColFromStation)

                SetGridCellColor(LocalGrid, EndNodeColorLight, Row, grdForceSetColEnum.grdForceSetColToPipe, Row, grdForceSetColEnum.grdForceSetColToLength)
                SetGridCellColor(LocalGrid, EndNodeColorDark, Row, grdForceSetColEnum.grdForceSetColToStation, Row, grdForceSetColEnum.grdForceSetColToStation)

                SetGridCellColor(LocalGrid, SystemColors.Window, Row, grdForceSetColEnum.grdForceSetColAmbientPressure, Row, grdForceSetColEnum.grdForceSetColAmbientPressure)
                SetGridCellColor(LocalGrid, SystemColors.Window, Row, grdForceSetColEnum.grdForceSetColExitArea, Row, grdForceSetColEnum.grdForceSetColExitArea)

                If .RowData(Row) < 0 Then
                    SetGridCellColor(LocalGrid, SystemColors.Control, Row, grdForceSetColEnum.grdForceSetColApply, Row, grdForceSetColEnum.grdForceSetColUnitVectorZCoord)
                End If
            ElseIf .Cell(CellPropertySettings.flexcpText, Row, grdForceSetColEnum.grdForceSetColForceSetType, Row, grdForceSetColEnum.grdForceSetColForceSetType) = "Difference Exit (3+ Pipes)" Then
                SetGridCellColor(LocalGrid, StartNodeColorLight, Row, grdForceSetColEnum.grdForceSetColFromPipe, Row, grdForceSetColEnum.grdForceSetColFromLength)
                SetGridCellColor(LocalGrid, StartNodeColorDark, Row, grdForceSetColEnum.grdForceSetColFromStation, Row, grdForceSetColEnum.grdForceSetColFromStation)

                SetGridCellColor(LocalGrid, EndNodeColorLight, Row, grdForceSetColEnum.grdForceSetColToPipe, Row, grdForceSetColEnum.grdForceSetColToLength)
                SetGridCellColor(LocalGrid, EndNodeColorDark, Row, grdForceSetColEnum.grdForceSetColToStation, Row, grdForceSetColEnum.grdForceSetColToStation)

                SetGridCellColor(LocalGrid, SystemColors.Window, Row, grdForceSetColEnum.grdForceSetColAmbientPressure, Row, grdForceSetColEnum.grdForceSetColAmbientPressure)
                SetGridCellColor(LocalGrid, SystemColors.Window, Row, grdForceSetColEnum.grdForceSetColExitArea, Row, grdForceSetColEnum.grdForceSetColExitArea)

                If .RowData(Row) < 0 Then
                    SetGridCellColor(LocalGrid, SystemColors.Control, Row, grdForceSetColEnum.grdForceSetColApply, Row, grdForceSetColEnum.grdForceSetColUnitVectorZCoord)
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Autosizes the visible columns, passing 20 as the second AutoSizeCol argument for the type
    ''' and pipe columns. The ambient pressure column is shown and sized only for
    ''' AmbientForceSetSpecific.
    ''' </summary>
    Friend Sub SizeForcePairGrid(ByRef LocalGrid As AFTGrid, ByVal PointForceAmbientPressureType As Integer)

        LocalGrid.AutoSizeCol(grdForceSetColEnum.grdForceSetColForceSetType, 20)
        LocalGrid.AutoSizeCol(grdForceSetColEnum.grdForceSetColForceSetName)
        LocalGrid.AutoSizeCol(grdForceSetColEnum.grdForceSetColFromPipe, 20)
        LocalGrid.AutoSizeCol(grdForceSetColEnum.grdForceSetColFromLength)
        LocalGrid.AutoSizeCol(grdForceSetColEnum.grdForceSetColFromStation)
        LocalGrid.AutoSizeCol(grdForceSetColEnum.grdForceSetColToPipe, 20)
        LocalGrid.AutoSizeCol(grdForceSetColEnum.grdForceSetColToLength)
        LocalGrid.AutoSizeCol(grdForceSetColEnum.grdForceSetColToStation)

        Select Case PointForceAmbientPressureType
            Case enamForceSetAmbientPressureType.AmbientAtmSpecific
                LocalGrid.ColHidden(grdForceSetColEnum.grdForceSetColAmbientPressure) = True
            Case enamForceSetAmbientPressureType.AmbientForceSetSpecific
                LocalGrid.ColHidden(grdForceSetColEnum.grdForceSetColAmbientPressure) = False
                LocalGrid.AutoSizeCol(grdForceSetColEnum.grdForceSetColAmbientPressure)
        End Select

        LocalGrid.ColHidden(grdForceSetColEnum.grdForceSetColExitArea) = False
        LocalGrid.AutoSizeCol(grdForceSetColEnum.grdForceSetColExitArea)

    End Sub

    ''' <summary>
    ''' Lists set names with each item's value set to the set's current index. Any removal shifts
    ''' indices, after which those values no longer match the sets.
    ''' </summary>
    Friend Sub LoadForceSetsIntoList(ByRef LST_ForceSets As AFTCheckedListBox)

        If EXE_Mode Then On Error Resume Next

        Dim LocalForceSetIndex As Integer

        With LST_ForceSets
            .Visible = False
            .BindStart()
            For LocalForceSetIndex = 1 To NumberofForceSets
                .AFTListAdd(mvarForceSetObj(LocalForceSetIndex).ForceSetName, LocalForceSetIndex)
            Next
            .BindEnd()
            .Visible = True
        End With
        LST_ForceSets.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Fills the combo with set names, each item's value being the current set index, as in
    ''' LoadForceSetsIntoList.
    ''' </summary>
    Friend Sub LoadForceSetsIntoCombo(ByRef Combo As AFTComboBox)

        Combo.BindStart()
        For LocalForceSetIndex As Integer = 1 To NumberofForceSets
            Combo.AFTListAdd(mvarForceSetObj(LocalForceSetIndex).ForceSetName, LocalForceSetIndex)
        Next
        Combo.BindEnd()

    End Sub

    ''' <summary>
    ''' Creates one force set per selected pipe, spanning the whole pipe and named by
    ''' FormatNodeNames. When a proposed name already exists, the duplicate setting decides: Always
    ''' uses the numbered name, Skip leaves the pipe out, and Prompt lists old and new names and
    ''' uses the numbered ones on OK. When anything was created, the model is marked unsaved with
    ''' output to be erased.
    ''' </summary>
    Friend Sub CreateForceSetsFromWorkspace()

        Dim SelectedPipes As List(Of Integer) = SelectedObjs.GetSelectedPipes
        Dim DuplicatesExist As Boolean = False
        Dim NumberDuplicates As Integer = 0
        Dim ValueExists As Boolean = False

        If Session_CreateForceSetUserOptions.AllowConnectedPipes Then

        Else
            Dim NodeNamesNestedDictionary As New Dictionary(Of Integer, KeyValuePair(Of String, String))
            For Each PipeIndex In SelectedPipes
                Dim NodeNamesKVP As KeyValuePair(Of String, String) = FormatNodeNames(PipeIndex, Session_CreateForceSetUserOptions.AppendedText,
                                                                                      Session_CreateForceSetUserOptions.IncludeAppendedText,
                                                                                      Session_CreateForceSetUserOptions.IncludePipeName,
                                                                                      Session_CreateForceSetUserOptions.ForceSetNameType)
                NodeNamesNestedDictionary.Add(PipeIndex, NodeNamesKVP)
                ' A Value that is not Nothing means the proposed name already exists and Value
                ' holds the numbered alternative.
                If NodeNamesKVP.Value IsNot Nothing Then
                    DuplicatesExist = True
                    NumberDuplicates += 1
                End If
            Next

            Dim CreateCopiesSetting As Boolean = False
            If DuplicatesExist Then
                Select Case Session_CreateForceSetUserOptions.UserDuplicateSettings
                    Case UserDuplicateSettings.Always
                        CreateCopiesSetting = True
                    Case UserDuplicateSettings.Skip
                        CreateCopiesSetting = False
                    Case UserDuplicateSettings.Prompt
                        Dim PromptDuplicates As New General_Info_Form
                        Dim InfoText As New System.Text.StringBuilder
                        InfoText.AppendLine()
                        For Each nodenameDuplicate In NodeNamesNestedDictionary.Values
                            If nodenameDuplicate.Value IsNot Nothing Then
                                Dim ExistingName As String = nodenameDuplicate.Key
                                Dim NewAlteredName As String = nodenameDuplicate.Value
                                InfoText.Append(ExistingName).Append(" ----> ").Append(NewAlteredName).AppendLine()
                            End If
                        Next
                        PromptDuplicates.BTN_OK.Width = 168
                        PromptDuplicates.BTN_Cancel.Width = 168
                        With PromptDuplicates.BTN_Cancel
                            .Left += 75
                        End With
                        PromptDuplicates.LoadListViewData(InfoText, True)
                        PromptDuplicates.ShowOKCancel()
                        PromptDuplicates.PNL_SecondayButtons.Dock = DockStyle.Bottom
                        ' The dialog's title, question and button texts are singular for one
                        ' clashing name and plural for more.
                        If NumberDuplicates = 1 Then
                            PromptDuplicates.Text = "New Force Set Name Exists"
                            PromptDuplicates.LBL_Question.Text = "This new force set name already exists. What would you like to do?"
                            PromptDuplicates.BTN_OK.Text = "     Use Modified Name Below"
                            PromptDuplicates.BTN_Cancel.Text = "     Skip Name that Exists"
                        ElseIf NumberDuplicates > 1 Then
                            PromptDuplicates.Text = "New Force Set Names Exist"
                            PromptDuplicates.LBL_Question.Text = "These new force set names already exist. What would you like to do?"
                            PromptDuplicates.BTN_OK.Text = "     Use Modified Names Below"
                            PromptDuplicates.BTN_Cancel.Text = "     Skip Names that Exist"
                        End If

                        PromptDuplicates.LBL_Header.Text = ""
                        PromptDuplicates.BTN_OK.Image = My.Resources.renvevia16_Slide_Duplicate
                        PromptDuplicates.BTN_Cancel.Image = My.Resources.renvevia16_Undo
                        ' Any dialog result other than OK leaves CreateCopiesSetting False, which
                        ' behaves like Skip.
                        Select Case PromptDuplicates.ShowDialog()
                            Case Windows.Forms.DialogResult.OK
                                CreateCopiesSetting = True
                            Case Windows.Forms.DialogResult.Cancel
                                CreateCopiesSetting = False
                        End Select
                End Select
            Else
                CreateCopiesSetting = False

            End If
            ValueExists = CreateForceSets(NodeNamesNestedDictionary, CreateCopiesSetting, Session_CreateForceSetUserOptions.XUnitVectorValue,
                                          Session_CreateForceSetUserOptions.YUnitVectorValue,
                                          Session_CreateForceSetUserOptions.ZUnitVectorValue)
        End If

        If Session_CreateForceSetUserOptions.ShowTransientControl Then
            Dim AnalysisForm As New AnalysisSetup_Form(AnalysisSetup.Section.Forces, False)
            AnalysisForm.ShowDialog(FORMMDI)
        End If

        ' ValueExists is True only when CreateForceSets actually made at least one set.
        If ValueExists Then ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired

    End Sub

    ''' <summary>
    ''' Builds the proposed name from the pipe according to ForceSetNameType. "Junction Number"
    ''' gives J&lt;up&gt;-J&lt;down&gt;. "Junction Name" uses each junction's name unless it equals
    ''' the junction type's default text, and uses its J number in that case. "Pipe Information" or
    ''' an empty type gives the pipe number, or number and name, plus any appended text. The name is
    ''' then checked against existing sets for the lowest free duplicate number.
    ''' </summary>
    Friend Function FormatNodeNames(ByVal PipeIndex As Integer, Optional ByVal AppendedText As String = "", Optional ByVal IncludeAppendedText As Boolean = False,
                                Optional ByVal IncludePipeName As cCreateForceSetUserOptions.IncludePipeNameSetting = cCreateForceSetUserOptions.IncludePipeNameSetting.Yes,
                                     Optional ByVal ForceSetNameType As String = "") As KeyValuePair(Of String, String)

        'Returns the proposed force set name as the key
        'If the name already exists, the value holds the new name with a counter, e.g. "Name (2)"; otherwise the value is Nothing

        Dim NodeName As String
        Dim StartJNCName As String
        Dim EndJNCName As String
        Dim StartJNCNumber As String
        Dim EndJNCNumber As String
        Dim ExistingNodeName As String
        Dim DuplicateNumberCurrentValue As Integer 'e.g. "(2)"; value = 2
        Dim ListOfDuplicateNumbers As New List(Of Integer)  'list of currently existing duplicate numbers
        Dim DupCounter As Integer 'counter for each duplicate
        Dim ReturnVal As KeyValuePair(Of String, String)

        Select Case ForceSetNameType

            Case "Junction Number"
                Dim JNC1 As Integer = PipeObj(PipeIndex).UpstreamJctIndex
                StartJNCNumber = "J" & JctObj(JNC1).Number
                Dim JNC2 As Integer = PipeObj(PipeIndex).DownstreamJctIndex
                EndJNCNumber = "J" & JctObj(JNC2).Number
                NodeName = StartJNCNumber & "-" & EndJNCNumber
            Case "Junction Name"
                Dim StartJNC As Integer
                StartJNC = PipeObj(PipeIndex).UpstreamJctIndex
                StartJNCName = JctObj(StartJNC).Name
                StartJNCNumber = "J" & JctObj(StartJNC).Number
                Dim EndJNC As Integer
                EndJNC = PipeObj(PipeIndex).DownstreamJctIndex
                EndJNCName = JctObj(EndJNC).Name
                EndJNCNumber = "J" & JctObj(EndJNC).Number

                ' A junction whose Name equals JunctionTypeText of its type counts as unnamed. For
                ' example, a start junction named "Tank A" and an unnamed end junction J5 give
                ' "Tank A-J5".
                If (Not StartJNCName = JunctionTypeText(JctObj(StartJNC).JctType)) AndAlso (Not EndJNCName = JunctionTypeText(JctObj(EndJNC).JctType)) Then
                    NodeName = StartJNCName & "-" & EndJNCName 'both junctions have a name assigned by the user
                ElseIf StartJNCName = JunctionTypeText(JctObj(StartJNC).JctType) AndAlso EndJNCName = JunctionTypeText(JctObj(EndJNC).JctType) Then
                    NodeName = StartJNCNumber & "-" & EndJNCNumber 'neither junction has a user name, use the junction numbers
                ElseIf StartJNCName = JunctionTypeText(JctObj(StartJNC).JctType) Then
                    NodeName = StartJNCNumber & "-" & EndJNCName 'only the end junction has a user name
                ElseIf EndJNCName = JunctionTypeText(JctObj(EndJNC).JctType) Then
                    NodeName = StartJNCName & "-" & EndJNCNumber 'only the start junction has a user name
                End If
            Case "Pipe Information", ""
                If IncludePipeName = cCreateForceSetUserOptions.IncludePipeNameSetting.Yes Then
                    NodeName = PipeObj(PipeIndex).NumberAndName(True, 1, True)
                Else
                    NodeName = "P" & PipeObj(PipeIndex).Number
                End If
                If IncludeAppendedText Then
                    If Not String.IsNullOrWhiteSpace(AppendedText) Then
                        NodeName &= " " & AppendedText
                    End If
                End If
        End Select

        ' Every existing name that contains the proposed one is considered. An exact match adds 0,
        ' and a longer name adds the integer in its last parentheses if that parses. For example,
        ' existing "P1", "P1 (1)" and "P1 (3)" give 0, 1 and 3.
        For ForceSetIndex = 1 To NumberofForceSets 'see if the new proposed node name already exists in the list
            ExistingNodeName = Me(ForceSetIndex).ForceSetName
            If ExistingNodeName.Contains(NodeName) Then
                'Potential Duplicate
                If ExistingNodeName = NodeName Then
                    'Found an exact duplicate
                    ListOfDuplicateNumbers.Add(0)
                Else
                    If ExistingNodeName.Length > NodeName.Length Then
                        'Found duplicate with number, e.g. NODE (2)
                        If GetCurrentDuplicateNumber(ExistingNodeName, DuplicateNumberCurrentValue) Then
                            If Not ListOfDuplicateNumbers.Contains(DuplicateNumberCurrentValue) Then
                                ListOfDuplicateNumbers.Add(DuplicateNumberCurrentValue)
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' Walks the sorted numbers counting up from 0 and stops at the first gap. For 0, 1, 3: 0
        ' matches and the counter becomes 1, 1 matches and it becomes 2, 3 is past 2 so the walk
        ' stops, giving "P1 (2)". With only 1 in the list and no exact match, the counter stays 0
        ' and the name counts as free.
        DupCounter = 0
        ListOfDuplicateNumbers.Sort()
        For Each Duplicate In ListOfDuplicateNumbers
            'Strategy to find the lowest free number:
            'List sorted; if the current number is greater than the count, a gap has been found;
            'if it matches the count, move the count up one
            If DupCounter < Duplicate Then
                Exit For
            ElseIf DupCounter = Duplicate Then
                'Number matches, increment count
                DupCounter += 1
            End If
        Next

        'if the name exists add the counter, e.g. (1)
        If DupCounter > 0 Then
            ReturnVal = New KeyValuePair(Of String, String)(NodeName, NodeName & " (" & DupCounter & ")")
        Else
            ReturnVal = New KeyValuePair(Of String, String)(NodeName, Nothing)
        End If

        Return ReturnVal

    End Function

    ''' <summary>
    ''' Parses the integer between the last "(" and the last ")". "Pump (12)" gives 12 and True. No
    ''' brackets, or ")" before "(", give -1 and False. Non-numeric text between the brackets gives
    ''' False from Integer.TryParse, which sets the number to 0.
    ''' </summary>
    Private Function GetCurrentDuplicateNumber(ByVal CurrentExistingNodeName As String, ByRef CurrentDuplicateNumberToReturn As Integer) As Boolean

        GetCurrentDuplicateNumber = False
        Dim FirstIndex As Integer
        FirstIndex = CurrentExistingNodeName.LastIndexOf("(")
        Dim LastIndex As Integer
        LastIndex = CurrentExistingNodeName.LastIndexOf(")")
        If FirstIndex = -1 OrElse LastIndex = -1 OrElse LastIndex < FirstIndex Then
            CurrentDuplicateNumberToReturn = -1
            GetCurrentDuplicateNumber = False
        Else
            GetCurrentDuplicateNumber = Integer.TryParse(CurrentExistingNodeName.Substring(FirstIndex + 1, LastIndex - FirstIndex - 1), CurrentDuplicateNumberToReturn)
        End If

    End Function

    ''' <summary>
    ''' Creates a set for each pipe whose proposed name was free. Pipes whose name clashed get a set
    ''' only when CreateDuplicates is True, under the numbered name. Returns True when at least one
    ''' set was made.
    ''' </summary>
    Private Function CreateForceSets(ByRef NodeNamesNestedDictionary As Dictionary(Of Integer, KeyValuePair(Of String, String)),
                                     ByVal CreateDuplicates As Boolean,
                                     Optional ByRef XUnitVectorValueIn As Double = Double.NaN,
                                     Optional ByRef YUnitVectorValueIn As Double = Double.NaN,
                                     Optional ByRef ZUnitVectorValueIn As Double = Double.NaN) As Boolean
        Dim ValueExists As Boolean = False

        For Each NodenameNestedDictionaryRow In NodeNamesNestedDictionary
            Dim PipeIndex As Integer = NodenameNestedDictionaryRow.Key
            If NodenameNestedDictionaryRow.Value.Value Is Nothing Then
                Dim NodeNameText As String = NodenameNestedDictionaryRow.Value.Key
                CreateForceSet(PipeIndex, NodeNameText, XUnitVectorValueIn, YUnitVectorValueIn, ZUnitVectorValueIn)
                ValueExists = True
            Else
                If CreateDuplicates Then
                    Dim NewNodeNameText As String = NodenameNestedDictionaryRow.Value.Value
                    CreateForceSet(PipeIndex, NewNodeNameText, XUnitVectorValueIn, YUnitVectorValueIn, ZUnitVectorValueIn)
                    ValueExists = True
                Else
                    Continue For
                End If
            End If
        Next

        Return ValueExists

    End Function

    ''' <summary>
    ''' Adds one enabled force set spanning a whole pipe: start and end tag are both the pipe, the
    ''' start length is 0, and the end length is the pipe's total length times the factor from its
    ''' LengthUnits to ForceSetLengthUnits. It gets ForceSetType 0 and the next ID. For the very
    ''' first set, missing length and exit area units are filled from the unit system or the
    ''' preferred units, and ambient usage is set to 0. After that set is added,
    ''' SetForceSetAmbientToAtmospheric seeds the point ambient pressures.
    ''' </summary>
    Private Sub CreateForceSet(ByRef PipeIndex As Integer, ByVal NodeName As String, Optional ByRef XUnitVectorValueIn As Double = Double.NaN,
                                                                               Optional ByRef YUnitVectorValueIn As Double = Double.NaN,
                                                                               Optional ByRef ZUnitVectorValueIn As Double = Double.NaN)

        Dim ForceSetIndexToAdd As Integer

        If ForceSetManager.NumberofForceSets = 0 Then
            If Not UnitsExist(ForceSetManager.ForceSetLengthUnits) Then
                Dim NewLenUnits As String
                NewLenUnits = UnitFamily(enumUnits.enULength)(ComponentData.ParameterData.UnitSystem)
                If Not UnitsExist(NewLenUnits) Then NewLenUnits = ComponentData.ParameterData.PreferredUnits(enumUnits.enULength)
                ForceSetManager.ForceSetLengthUnits = NewLenUnits
            End If
            If Not UnitsExist(ForceSetManager.ForceSetExitAreaUnits) Then
                Dim NewAreaUnits As String
                NewAreaUnits = UnitFamily(enumUnits.enUArea)(ComponentData.ParameterData.UnitSystem)
                If Not UnitsExist(NewAreaUnits) Then NewAreaUnits = ComponentData.ParameterData.PreferredUnits(enumUnits.enUArea)
                ForceSetManager.ForceSetExitAreaUnits = NewAreaUnits
            End If
            'use atm for default {0}   or stagnation {1}?
            ForceSetManager.ForceSetAmbientPressureUsage = 0
        End If

        ForceSetIndexToAdd = AddForceSet()
        ' The ID comes from this manager's counter through GetNextForceSetIDToUse, which also
        ' advances it.
        ForceSetObj(ForceSetIndexToAdd).ForceSetID = GetNextForceSetIDToUse()

        ForceSetObj(ForceSetIndexToAdd).Apply = True
        With ForceSetManager
            .ForceSetObj(ForceSetIndexToAdd).ForceSetName = NodeName
            .ForceSetObj(ForceSetIndexToAdd).ForceSetType = 0
            .ForceSetObj(ForceSetIndexToAdd).FromPipeTag = PipeObj(PipeIndex).Number
            .ForceSetObj(ForceSetIndexToAdd).FromPipeLength = 0

            If Not XUnitVectorValueIn = Double.NaN AndAlso Not YUnitVectorValueIn = Double.NaN AndAlso Not ZUnitVectorValueIn = Double.NaN Then
                ' An all-zero vector is treated as not given, so the set keeps its default
                ' coordinates.
                If XUnitVectorValueIn = 0 AndAlso YUnitVectorValueIn = 0 AndAlso ZUnitVectorValueIn = 0 Then
                Else
                    .ForceSetObj(ForceSetIndexToAdd).ForceUnitVectorXCoord = XUnitVectorValueIn
                    .ForceSetObj(ForceSetIndexToAdd).ForceUnitVectorYCoord = YUnitVectorValueIn
                    .ForceSetObj(ForceSetIndexToAdd).ForceUnitVectorZCoord = ZUnitVectorValueIn
                End If
            End If

            .ForceSetObj(ForceSetIndexToAdd).ToPipeTag = PipeObj(PipeIndex).Number
            .ForceSetObj(ForceSetIndexToAdd).ToPipeLength = GetConversionFactor(enumUnits.enULength, PipeObj(PipeIndex).LengthUnits, ForceSetManager.ForceSetLengthUnits) * PipeObj(PipeIndex).LengthTotal
            .ForceSetObj(ForceSetIndexToAdd).MultPipeGroupName = ""
        End With

        If ForceSetManager.NumberofForceSets = 1 Then
            'for first forceset, use the ambient pressure to fill the point forces
            ForceSetManager.SetForceSetAmbientToAtmospheric()
        End If


    End Sub

    ''' <summary>
    ''' Managers are equivalent when their counts match, each set matches the set at the same
    ''' position through ForceSet.IsEquivalentTo, exit area units and ambient usage match, and, only
    ''' when usage is 1, ambient pressure units match. Length units are not compared, and the same
    ''' sets in a different order are not equivalent.
    ''' </summary>
    Friend Function IsEquivalentTo(ByVal OtherForceSetManager As ForceSetManager_Cls) As Boolean

        If NumberofForceSets <> OtherForceSetManager.NumberofForceSets Then Return False

        Dim ForceSetIndex As Integer
        For ForceSetIndex = 1 To NumberofForceSets
            If mvarForceSetObj(ForceSetIndex).IsEquivalentTo(OtherForceSetManager(ForceSetIndex)) = False Then Return False
        Next

        If Not ForceSetExitAreaUnits = OtherForceSetManager.ForceSetExitAreaUnits Then Return False

        If Not ForceSetAmbientPressureUsage = OtherForceSetManager.ForceSetAmbientPressureUsage Then Return False
        If ForceSetAmbientPressureUsage = 1 Then If Not ForceSetAmbientPressureUnits = OtherForceSetManager.ForceSetAmbientPressureUnits Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Turns Apply on for every set, including any that the validation checks had turned off.
    ''' </summary>
    Friend Sub ApplyAllForceSets()

        For LocalForceSetIndex As Integer = 1 To NumberofForceSets
            mvarForceSetObj(LocalForceSetIndex).Apply = True
        Next

    End Sub

End Class 'ForceSetManager_Cls
