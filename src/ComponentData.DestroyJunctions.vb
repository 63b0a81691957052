' Removes junctions from the drawing, from the per-type junction arrays and from the master JctObj
' list, and copies edited raw data sets back into the shared RawDataManager. DestroyJctObject
' removes one junction in a fixed order: it detaches and removes its graphic, removes it from its
' type array by moving the last element into the gap, then does the same in JctObj and repairs the
' pipe indices and tag map entries that pointed at the moved junction. DestroyAllJctObjs removes
' every junction's graphic, then empties every per-type array and resets each per-type counter and
' MaxJctIndex to zero. SetRawData decides from an overwrite option and the scenario tree whether a
' temporary raw data set becomes a new shared set or replaces the one it was copied from.
Option Strict Off
Option Explicit On
Partial Module ComponentData

#Region "Global Component Data Structures"
    'Only need to persist during a simulation
    'Tag Registries for components
    'Temporary holders for scenario raw data
#End Region

#Region "Junction Declarations"

    'Removes and, optionally, destroys a junction
    Friend Sub DestroyJctObject(ByRef JctIndex As Integer, ByRef OnlyJctType As Boolean, ByRef ErrFlag As Integer, Optional ByVal RemoveGoJunction As Boolean = True)
        ' The call does nothing if the master array does not exist, if the index is past its upper
        ' bound, or if the slot is already empty, so calling it twice for the same index is
        ' harmless. OnlyJctType = True stops after the junction leaves its type array and leaves
        ' JctObj untouched. RemoveGoJunction = False keeps the drawn graphic and its links.
        ' Callers must not keep a JctIndex for the last junction across this call, because that
        ' junction may move into the freed slot.
        If JctObj Is Nothing Then Exit Sub
        If JctIndex > UBound(JctObj) Then Exit Sub
        If JctObj(JctIndex) Is Nothing Then Exit Sub
        Dim JctType, JctTypeIndex, CreatedJunctions0, PipeIndex, PipeElem As Integer
        ' The graphic is read before any array changes, so the removal below acts on the junction
        ' being destroyed and not on the one that later moves into its slot.
        Dim GoObj As AFTView_Junction = JctObj(JctIndex).GoJunction
        Try
            ' Any exception raised while detaching or removing the graphic is caught and ignored,
            ' and the type and index bookkeeping below still runs.
            If RemoveGoJunction = True Then
                ' Links listed as destinations leave this junction's port, so their FromPort is
                ' cleared once they are taken off the port.
                For Each tLink As AFTView_Pipe In GoObj.DestinationLinks
                    GoObj.Port.RemoveLink(tLink)
                    tLink.FromPort = Nothing
                Next
                ' Links listed as sources end at this junction's port, so their ToPort is cleared
                ' instead.
                For Each tLink As AFTView_Pipe In GoObj.SourceLinks
                    GoObj.Port.RemoveLink(tLink)
                    tLink.ToPort = Nothing
                Next
                GoObj.RemoveHexLink()
                ' The label is removed before the junction itself, and both removals are skipped
                ' when the graphic is not in a document.
                If GoObj.Document IsNot Nothing Then
                    GoObj.Document.Remove(GoObj.AFTLabel)
                    GoObj.Document.Remove(GoObj)
                End If
                ' The icon bitmap is disposed explicitly, even when the graphic was never placed
                ' in a document.
                GoObj.Image.Image.Dispose()
                GoObj = Nothing

            End If
        Catch ex As Exception

        End Try
        ' The type and per-type index are read from JctObj whether or not the graphic was removed,
        ' because the per-type removal depends only on these two values.
        JctType = JctObj(JctIndex).JctType
        JctTypeIndex = JctObj(JctIndex).JctTypeIndex
        ' Slot 0 is never entered in a per-type array or counted. For index 0, the code skips the
        ' type removal and later only clears JctObj(0).
        If JctIndex > 0 Then
            'Remove Junction From Junction Type Array
            CreatedJunctions0 = NumberOfComponentTypes(JctType)
            ' Every case removes an element by moving the last one into the gap. For example, with
            ' 5 air valves and JctTypeIndex 2, element 5 is copied to slot 2 and its JctTypeIndex
            ' is set to 2. Slot 5 is then cleared, the count becomes 4, and the array is shrunk to
            ' upper bound 4. Removing element 5 itself skips the copy. Array order is therefore
            ' not kept.
            Select Case JctType
                Case eComponentType.cieAirtValve
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctAirValve(JctTypeIndex) = JctAirValve(CreatedJunctions0)
                        ' The moved element must learn its new position, because a later removal
                        ' of that element uses this stored index to find its slot.
                        JctAirValve(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctAirValve(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    ' When the last element of a type goes, the array is set to Nothing rather
                    ' than resized, because ReDim cannot give a 1-based array with no live
                    ' element.
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctAirValve(CreatedJunctions0)
                    Else
                        JctAirValve = Nothing
                    End If
                Case eComponentType.cieAreaChange
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctAreaChange(JctTypeIndex) = JctAreaChange(CreatedJunctions0)
                        JctAreaChange(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctAreaChange(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctAreaChange(CreatedJunctions0)
                    Else
                        JctAreaChange = Nothing
                    End If


                Case eComponentType.cieBranch
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctBranch(JctTypeIndex) = JctBranch(CreatedJunctions0)
                        JctBranch(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctBranch(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctBranch(CreatedJunctions0)
                    Else
                        JctBranch = Nothing
                    End If


                Case eComponentType.cieCheckVlv
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctCheckValve(JctTypeIndex) = JctCheckValve(CreatedJunctions0)
                        JctCheckValve(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctCheckValve(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctCheckValve(CreatedJunctions0)
                    Else
                        JctCheckValve = Nothing
                    End If


                Case eComponentType.cieControlVlv
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctControlValve(JctTypeIndex) = JctControlValve(CreatedJunctions0)
                        JctControlValve(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctControlValve(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctControlValve(CreatedJunctions0)
                    Else
                        JctControlValve = Nothing
                    End If


                Case eComponentType.cieDeadEnd
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctDeadEnd(JctTypeIndex) = JctDeadEnd(CreatedJunctions0)
                        JctDeadEnd(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctDeadEnd(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctDeadEnd(CreatedJunctions0)
                    Else
                        JctDeadEnd = Nothing
                    End If


                Case eComponentType.cieElbow
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctElbow(JctTypeIndex) = JctElbow(CreatedJunctions0)
                        JctElbow(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctElbow(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctElbow(CreatedJunctions0)
                    Else
                        JctElbow = Nothing
                    End If


                Case eComponentType.cieFlowJct
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctFlowKnown(JctTypeIndex) = JctFlowKnown(CreatedJunctions0)
                        JctFlowKnown(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctFlowKnown(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctFlowKnown(CreatedJunctions0)
                    Else
                        JctFlowKnown = Nothing
                    End If


                Case eComponentType.cieGasAccumulator
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctGasAccumulator(JctTypeIndex) = JctGasAccumulator(CreatedJunctions0)
                        JctGasAccumulator(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctGasAccumulator(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctGasAccumulator(CreatedJunctions0)
                    Else
                        JctGasAccumulator = Nothing
                    End If


                Case eComponentType.cieGenComp
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctGenComp(JctTypeIndex) = JctGenComp(CreatedJunctions0)
                        JctGenComp(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctGenComp(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctGenComp(CreatedJunctions0)
                    Else
                        JctGenComp = Nothing
                    End If


                Case eComponentType.cieLiquidAccumulator
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctLiquidAccumulator(JctTypeIndex) = JctLiquidAccumulator(CreatedJunctions0)
                        JctLiquidAccumulator(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctLiquidAccumulator(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctLiquidAccumulator(CreatedJunctions0)
                    Else
                        JctLiquidAccumulator = Nothing
                    End If


                Case eComponentType.cieOrifice
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctOrifice(JctTypeIndex) = JctOrifice(CreatedJunctions0)
                        JctOrifice(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctOrifice(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctOrifice(CreatedJunctions0)
                    Else
                        JctOrifice = Nothing
                    End If


                Case eComponentType.ciePressureJct
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctPressureKnown(JctTypeIndex) = JctPressureKnown(CreatedJunctions0)
                        JctPressureKnown(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctPressureKnown(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctPressureKnown(CreatedJunctions0)
                    Else
                        JctPressureKnown = Nothing
                    End If


                Case eComponentType.ciePump
                    ' The removed pump's configurations are cleared before its slot can be
                    ' overwritten by the last pump, so the pump that moves in keeps its own
                    ' configurations.
                    JctPump(JctTypeIndex).JPump.ClearConfigs()
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctPump(JctTypeIndex) = JctPump(CreatedJunctions0)
                        JctPump(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctPump(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctPump(CreatedJunctions0)
                    Else
                        JctPump = Nothing
                    End If


                Case eComponentType.cieReliefVlv
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctReliefValve(JctTypeIndex) = JctReliefValve(CreatedJunctions0)
                        JctReliefValve(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctReliefValve(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctReliefValve(CreatedJunctions0)
                    Else
                        JctReliefValve = Nothing
                    End If


                Case eComponentType.cieTank
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctTank(JctTypeIndex) = JctTank(CreatedJunctions0)
                        JctTank(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctTank(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctTank(CreatedJunctions0)
                    Else
                        JctTank = Nothing
                    End If


                Case eComponentType.cieScreen
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctScreen(JctTypeIndex) = JctScreen(CreatedJunctions0)
                        JctScreen(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctScreen(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctScreen(CreatedJunctions0)
                    Else
                        JctScreen = Nothing
                    End If


                Case eComponentType.cieSpray
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctSpray(JctTypeIndex) = JctSpray(CreatedJunctions0)
                        JctSpray(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctSpray(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctSpray(CreatedJunctions0)
                    Else
                        JctSpray = Nothing
                    End If


                Case eComponentType.cieSurgeTank
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctSurgeTank(JctTypeIndex) = JctSurgeTank(CreatedJunctions0)
                        JctSurgeTank(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctSurgeTank(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctSurgeTank(CreatedJunctions0)
                    Else
                        JctSurgeTank = Nothing
                    End If


                Case eComponentType.cieTeeWye
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctTeeWye(JctTypeIndex) = JctTeeWye(CreatedJunctions0)
                        JctTeeWye(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctTeeWye(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctTeeWye(CreatedJunctions0)
                    Else
                        JctTeeWye = Nothing
                    End If


                Case eComponentType.cieThreeWayValve

                    If JctTypeIndex < CreatedJunctions0 Then
                        JctThreeWayValve(JctTypeIndex) = JctThreeWayValve(CreatedJunctions0)
                        JctThreeWayValve(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctThreeWayValve(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctThreeWayValve(CreatedJunctions0)
                    Else
                        JctThreeWayValve = Nothing
                    End If


                Case eComponentType.cieTurbine
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctTurbine(JctTypeIndex) = JctTurbine(CreatedJunctions0)
                        JctTurbine(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctTurbine(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctTurbine(CreatedJunctions0)
                    Else
                        JctTurbine = Nothing
                    End If


                Case eComponentType.cieValve
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctValve(JctTypeIndex) = JctValve(CreatedJunctions0)
                        JctValve(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctValve(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctValve(CreatedJunctions0)
                    Else
                        JctValve = Nothing
                    End If


                Case eComponentType.cieVenturi
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctVenturi(JctTypeIndex) = JctVenturi(CreatedJunctions0)
                        JctVenturi(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctVenturi(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctVenturi(CreatedJunctions0)
                    Else
                        JctVenturi = Nothing
                    End If


                Case eComponentType.cieVolumeBal
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctVolBal(JctTypeIndex) = JctVolBal(CreatedJunctions0)
                        JctVolBal(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctVolBal(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctVolBal(CreatedJunctions0)
                    Else
                        JctVolBal = Nothing
                    End If


                Case eComponentType.cieWeir
                    If JctTypeIndex < CreatedJunctions0 Then
                        JctWeir(JctTypeIndex) = JctWeir(CreatedJunctions0)
                        JctWeir(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctWeir(CreatedJunctions0) = Nothing
                    CreatedJunctions0 = CreatedJunctions0 - 1
                    If CreatedJunctions0 >= 1 Then
                        ReDim Preserve JctWeir(CreatedJunctions0)
                    Else
                        JctWeir = Nothing
                    End If

            End Select
            ' The reduced count is written back. For a type code with no case above, the count is
            ' written back unchanged.
            NumberOfComponentTypes(JctType) = CreatedJunctions0
        End If
        'If Temp Obj don't do any global stuff
        If OnlyJctType = True Then
            ' On this early exit the junction is still in JctObj(JctIndex) and MaxJctIndex is
            ' unchanged, so the caller must handle the master list itself.
            Exit Sub
        End If
        ' The master list uses the same move-last-into-gap removal as the type arrays, with
        ' MaxJctIndex as the count and upper bound.
        If JctIndex > 0 Then
            'Renumber Component Index Of Last Junction To Equal Index Of Junction Being Removed
            If JctIndex < MaxJctIndex Then
                ' For example, with MaxJctIndex 7 and JctIndex 3, junction 7 moves to slot 3 and
                ' its JctIndex becomes 3. Its pipes are then re-pointed, and MaxJctIndex drops to
                ' 6.
                JctObj(JctIndex) = JctObj(MaxJctIndex)
                JctObj(JctIndex).JctIndex = JctIndex
                'Reset Pipe reference to swapped Junctions
                For PipeElem = 1 To JctObj(JctIndex).NumberOfPipes
                    ' A non-positive result means no pipe was found for that position, and that
                    ' position is skipped.
                    PipeIndex = GetNthPipeIndex(JctIndex, PipeElem, False)
                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' The pipe end is matched by the junction's Number label, not by its
                            ' old index. Because of the ElseIf, when both labels match, only the
                            ' upstream index is updated.
                            If .UpstreamJctLabel = JctObj(JctIndex).Number Then
                                .UpstreamJctIndex = JctIndex
                            ElseIf .DownstreamJctLabel = JctObj(JctIndex).Number Then
                                .DownstreamJctIndex = JctIndex
                            End If
                        End With
                    End If
                Next PipeElem
            End If
            ' The last slot is cleared in both cases: after the move it holds a duplicate
            ' reference, and without a move it holds the removed junction.
            JctObj(MaxJctIndex) = Nothing
            MaxJctIndex = MaxJctIndex - 1
            ' The master array is shrunk to the new count. When no junction is left, it is reset
            ' to slots 0 and 1, so it never becomes Nothing here and the guards at the top still
            ' work on the next call.
            If MaxJctIndex >= 1 Then
                ReDim Preserve JctObj(MaxJctIndex)
            Else
                ReDim JctObj(1)
            End If
            ' A junction sits at JctIndex only if one was moved there. Removing the last junction
            ' makes JctIndex greater than the new MaxJctIndex, so no tag update happens. In the
            ' example above, the moved junction's Number is mapped to index 3.
            If MaxJctIndex > 0 And JctIndex <= MaxJctIndex Then
                JctTagRegister.UpdateTagIndexMap(JctObj(JctIndex).Number, JctIndex)
            End If
        Else
            ' Index 0 is only cleared. MaxJctIndex and the array size stay as they are.
            JctObj(0) = Nothing
        End If
    End Sub
    '.....................................................................................................................
    Friend Sub DestroyAllJctObjs()
        ' Removes every junction graphic, then empties each per-type array and the master list,
        ' and resets all counters. Unlike the single removal, it does not detach pipe links,
        ' repair pipe indices or update the tag register.
        If JctObj Is Nothing Then Exit Sub
        Dim JctType, JctTypeIndex, CreatedComponents0, JctCnt As Integer

        ' One Try surrounds the whole graphic loop, so the first exception ends graphic removal
        ' for the remaining junctions while the array teardown below still runs.
        Try
            For JctCnt = 1 To MaxJctIndex
                ' Junctions without a graphic are skipped. Those whose graphic is not in a
                ' document still have their bitmap disposed.
                If JctObj(JctCnt).GoJunction IsNot Nothing Then
                    If JctObj(JctCnt).GoJunction.Document IsNot Nothing Then
                        JctObj(JctCnt).GoJunction.Document.Remove(JctObj(JctCnt).GoJunction.AFTLabel)
                        JctObj(JctCnt).GoJunction.Document.Remove(JctObj(JctCnt).GoJunction)
                    End If
                    JctObj(JctCnt).GoJunction.Image.Image.Dispose()
                End If
            Next JctCnt
        Catch ex As Exception
        End Try

        ' Every type code from 1 to 29 gets its counter zeroed, including codes that have no case
        ' below.
        For JctType = 1 To 29
            CreatedComponents0 = NumberOfComponentTypes(JctType)
            Select Case JctType
                Case eComponentType.cieAirtValve
                    ' Elements are cleared from the current count down to 1, and the array is then
                    ' set to Nothing. A zero count skips the loop but still sets the array to
                    ' Nothing.
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctAirValve(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctAirValve = Nothing

                Case eComponentType.cieAreaChange
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctAreaChange(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctAreaChange = Nothing

                Case eComponentType.cieBranch
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctBranch(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctBranch = Nothing

                Case eComponentType.cieCheckVlv
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctCheckValve(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctCheckValve = Nothing

                Case eComponentType.cieControlVlv
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctControlValve(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctControlValve = Nothing

                Case eComponentType.cieDeadEnd
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctDeadEnd(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctDeadEnd = Nothing

                Case eComponentType.cieElbow
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctElbow(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctElbow = Nothing

                Case eComponentType.cieFlowJct
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctFlowKnown(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctFlowKnown = Nothing

                Case eComponentType.cieGasAccumulator
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctGasAccumulator(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctGasAccumulator = Nothing

                Case eComponentType.cieGenComp
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctGenComp(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctGenComp = Nothing

                Case eComponentType.cieLiquidAccumulator
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctLiquidAccumulator(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctLiquidAccumulator = Nothing

                Case eComponentType.cieOrifice
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctOrifice(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctOrifice = Nothing

                Case eComponentType.ciePressureJct
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctPressureKnown(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctPressureKnown = Nothing

                Case eComponentType.ciePump
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        ' Each pump's configurations are cleared before its reference is dropped,
                        ' as in the single-junction removal.
                        JctPump(JctTypeIndex).JPump.ClearConfigs()
                        JctPump(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctPump = Nothing

                Case eComponentType.cieReliefVlv
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctReliefValve(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctReliefValve = Nothing

                Case eComponentType.cieScreen
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctScreen(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctScreen = Nothing

                Case eComponentType.cieSpray
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctSpray(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctSpray = Nothing

                Case eComponentType.cieSurgeTank
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctSurgeTank(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctSurgeTank = Nothing

                Case eComponentType.cieTank
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctTank(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctTank = Nothing

                Case eComponentType.cieTeeWye
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctTeeWye(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctTeeWye = Nothing

                Case eComponentType.cieTurbine
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctTurbine(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctTurbine = Nothing

                Case eComponentType.cieValve
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctValve(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctValve = Nothing

                Case eComponentType.cieVenturi
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctVenturi(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctVenturi = Nothing

                Case eComponentType.cieThreeWayValve
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctThreeWayValve(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctThreeWayValve = Nothing

                Case eComponentType.cieVolumeBal
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctVolBal(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctVolBal = Nothing

                Case eComponentType.cieWeir
                    For JctTypeIndex = CreatedComponents0 To 1 Step -1
                        JctWeir(JctTypeIndex) = Nothing
                    Next JctTypeIndex
                    JctWeir = Nothing

            End Select
            'Reset Created Component Counter
            NumberOfComponentTypes(JctType) = 0
        Next JctType
        ' The master slots are cleared from the top down to 1. Slot 0 is not cleared here, but the
        ' ReDim that follows discards it.
        For JctCnt = MaxJctIndex To 1 Step -1
            JctObj(JctCnt) = Nothing
        Next JctCnt
        ' Without Preserve, the master array is rebuilt as empty slots 0 and 1, and MaxJctIndex
        ' returns to 0. This is the same empty state the single removal leaves behind.
        ReDim JctObj(1)
        MaxJctIndex = 0
    End Sub
#End Region


    ''' <summary>
    ''' Writes the contents of a temporary raw data set into RawDataManager, either as a new shared
    ''' set under a fresh reference key or over the set found at TempRawDataObj.TempObjIndex.
    ''' </summary>
    Friend Sub SetRawData(ByRef TempRawDataObj As RawDataSet, ByRef OverwriteOption As Integer)

        ' In EXE_Mode each failing statement is skipped and execution continues, so a failure can
        ' leave the manager partly updated instead of raising an error.
        If EXE_Mode Then On Error Resume Next
        Dim SetIt As Boolean
        ' Option 1 always creates a new set. Option 2 always updates the existing set in place.
        ' Option 3 decides by which scenarios reference the existing set.
        Select Case OverwriteOption
            Case 1
                'Always overwrite.
                SetIt = True
            Case 2
                'Never overwrite.
                SetIt = False
            Case 3
                'Check for change.
                If ScenarioMgr.CurrentNumber = 1 Then
                    'First scenario.
                    SetIt = False
                Else
                    ' The default for option 3 is to update in place. Only a reference from a
                    ' scenario outside the current scenario's line of descendants switches this to
                    ' creating a new set.
                    SetIt = False
                    With RawDataManager(TempRawDataObj.TempObjIndex)
                        Dim ScnCntr, RefScenarioNum As Integer
                        ' Each scenario that references the existing set is checked, and the first
                        ' one that qualifies ends the search.
                        For ScnCntr = 1 To .NumRefObjects
                            'Find if current scenario or a parent has changed it.
                            RefScenarioNum = .RefObjectScenarioNum(ScnCntr)
                            ' References from the current scenario itself never force a new set.
                            If RefScenarioNum <> ScenarioMgr.CurrentNumber Then
                                ' For example, suppose the current scenario is 4 and the set is
                                ' referenced by scenarios 4 and 5. If the descendant check returns
                                ' True for 5 against 4's path, the set is updated in place. If
                                ' scenario 2 also references it and the check returns False for 2,
                                ' a new set is created, and the data seen by 2 stays unchanged.
                                If ScenarioMgr.IsScenarioADescendantOf(ScenarioMgr.Scenario(RefScenarioNum).FullPath, ScenarioMgr.CurrentPathName) = False Then
                                    SetIt = True
                                    Exit For
                                End If
                            End If
                        Next ScnCntr
                    End With
                End If
            Case Else
                ' Any other option value returns without writing anything, and the temporary
                ' object keeps its old RefKey.
                Exit Sub
        End Select

        If SetIt Then
            'Create a new object.
            Dim RefKey As String
            Dim NewIndex As Integer
            Dim TempData As String
            ' A fresh key is taken first, and the new set is created under it so that it has an
            ' index to parse into.
            RefKey = RawDataManager.GetNextRawDataRef()
            NewIndex = RawDataManager.CreateRawDataSet(RefKey)
            ' The temporary object is given the new key before its data is built and parsed, so
            ' from now on it refers to the new set and not to the shared one it came from.
            TempRawDataObj.RefKey = RefKey
            TempData = TempRawDataObj.BuildDataSetData(True)
            ' The parse position starts at 1, the start of the built text.
            Dim tempvar As Integer = 1
            RawDataManager(NewIndex).ParseDataSetData(TempData, tempvar, True)
        Else
            'Update Existing Object
            Dim CopyData As String
            Dim CopyIndex As Integer = 1
            ' The text is built before the existing set's XY data is cleared, so clearing the
            ' target cannot change what gets parsed into it.
            CopyData = TempRawDataObj.BuildDataSetData(True)
            ' The target's XY data is cleared before parsing, so what is parsed is not combined
            ' with the set's previous XY data.
            RawDataManager(TempRawDataObj.TempObjIndex).ClearAllXYData()
            RawDataManager(TempRawDataObj.TempObjIndex).ParseDataSetData(CopyData, CopyIndex, True)
        End If

    End Sub

End Module
