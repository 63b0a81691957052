' Maintains a pipe's list of length segments and end elevations, kept both in user units and in
' feet, together with the totals and volume derived from them. The same arrays answer geometry
' queries: cumulative length, elevation at a point along the pipe, and the liquid surface
' elevation or station for a given liquid mass. Adding a segment recomputes the totals through
' SetPipeLength, which then recalculates volume, so segment data must be in place before the
' volume is read. Constraint names live in a 1-based array sized to their count. Design alert sets
' referenced by the pipe are scanned for alerts that match a graph type, and each match's value is
' converted with the unit helpers (pressures to psia, lengths to feet).
Partial Friend Class Pipe_Cls

    '------------------------------------------------------
    'Units Strings for user entered (unit consistent) data
    '------------------------------------------------------

    '*****************************
    '* Alert ID Section
    '*****************************

    '**************************
    'Constraint Section
    '**************************

    Friend Sub AddLengthSegment(ByRef SegLen As Single, Optional ByRef EndElev As Single = 0)
        '*****************************************************************************
        'Adds a pipe length segment to the end of the pipe.
        '*****************************************************************************
        If EXE_Mode Then
            ' In EXE_Mode a failing statement is skipped and execution continues, so a failed
            ' conversion leaves that segment's feet value at zero, the default of a freshly grown
            ' slot.
            On Error Resume Next
        End If

        ' Segments are 1-based. The count is raised first and then used both as the new upper
        ' bound and as the new slot's index, so element 0 of each array is never filled. With 2
        ' segments, adding one makes the count 3 and stores the new values at index 3.
        mvarNumLengthSegments += 1
        ' All four parallel arrays are resized together so that index i means the same segment in
        ' each; Preserve keeps the earlier segments' values.
        ReDim Preserve mvarLengthSegmentLength(mvarNumLengthSegments), mvarLengthSegmentEndElev(mvarNumLengthSegments), mvarLengthSegmentLengthFeet(mvarNumLengthSegments), mvarLengthSegmentEndElevFeet(mvarNumLengthSegments)
        mvarLengthSegmentLength(mvarNumLengthSegments) = SegLen
        mvarLengthSegmentEndElev(mvarNumLengthSegments) = EndElev
        ' Feet values and totals are produced only when length units exist; otherwise this
        ' segment's feet length stays zero and the totals are not refreshed here.
        If UnitsExist(mvarLengthUnits) Then
            mvarLengthSegmentLengthFeet(mvarNumLengthSegments) = Convert_To_Feet(mvarLengthUnits) * mvarLengthSegmentLength(mvarNumLengthSegments)
            ' SetPipeLength re-sums every segment in user units, converts the sum to feet and
            ' updates the volume, so the new segment is counted immediately.
            SetPipeLength()
        End If
        ' End elevation is converted separately with the elevation units, so a segment can have a
        ' feet length while its feet elevation is still zero.
        If UnitsExist(mvarElevationUnits) Then
            mvarLengthSegmentEndElevFeet(mvarNumLengthSegments) = Convert_To_Feet(mvarElevationUnits) * mvarLengthSegmentEndElev(mvarNumLengthSegments)
        End If
    End Sub

    ''' <summary>
    ''' Totals are zeroed directly rather than through SetPipeLength, so CalcPipeVolume is not run
    ''' and Volume keeps its last value.
    ''' </summary>
    Friend Sub ClearAllLengthSegments()
        '*********************************************************************************
        'Completely empties the pipe segments and length totals for the pipe.
        '********************************************************************************
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' Erase leaves the arrays with no elements until AddLengthSegment's ReDim Preserve creates
        ' them again. Loops from 1 to mvarNumLengthSegments do nothing while the count is zero.
        Erase mvarLengthSegmentLength, mvarLengthSegmentEndElev, mvarLengthSegmentLengthFeet, mvarLengthSegmentEndElevFeet
        mvarNumLengthSegments = 0
        mvarLengthTotal = 0
        mvarLengthTotalFeet = 0
    End Sub

    ''' <summary>
    ''' The surface height comes from the fill percentage mapped between the two end elevations: the
    ''' low end for 0 and the high end for 100. EndPointHighElevation says which end, 1 or 2, is the
    ''' higher one.
    ''' </summary>
    Friend Function GetLiquidElevation(ByRef LiquidMass As Double) As Single
        '*************************************************************************************
        '* Gets the elevation of liquid surface at pipe end higher in elevation
        '*************************************************************************************
        Dim PercentFull As Single

        ' Fill is put on a 0 to 100 scale so it can serve directly as the x value for
        ' Interpolate_Y, whose x range is passed as 0 and 100.
        PercentFull = 100 * LiquidMass / LiquidMassWhenFull

        ' Above 99.9 percent the result is snapped to the high end's elevation instead of being
        ' interpolated.
        If PercentFull > 99.9 Then 'hydraulic solver doesn't necessarily go to exactly 100.00000 percent
            If EndPointHighElevation = 1 Then
                GetLiquidElevation = PipeElevationFeet(1)
            Else
                GetLiquidElevation = PipeElevationFeet(2)
            End If
        Else
            If EndPointHighElevation = 1 Then
                ' End 1 is high here, so the y range runs from end 2's elevation at 0 percent to
                ' end 1's at 100. With end 1 at 100 ft, end 2 at 80 ft and half the full mass, the
                ' call is Interpolate_Y(50, 0, 100, 80, 100).
                GetLiquidElevation = Interpolate_Y(PercentFull, 0.0#, 100.0#, PipeElevationFeet(2), PipeElevationFeet(1))
            Else
                GetLiquidElevation = Interpolate_Y(PercentFull, 0.0#, 100.0#, PipeElevationFeet(1), PipeElevationFeet(2))
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns a station number from 0 to NSections, counted from end 1, giving where the liquid
    ''' surface sits. The value is worked out as a Long and returned as a Single.
    ''' </summary>
    Friend Function GetNearestStationForLiquidLevel(ByRef LiquidMass As Double) As Single

        Dim PercentFull As Single
        Dim value As Long

        PercentFull = 100 * LiquidMass / LiquidMassWhenFull

        ' Near full, the station is the high end's: 0 when end 1 is high and NSections when end 2
        ' is high.
        If PercentFull > 99.9 Then 'hydraulic solver doesn't necessarily go to exactly 100
            If EndPointHighElevation = 1 Then
                GetNearestStationForLiquidLevel = 0
            Else
                GetNearestStationForLiquidLevel = NSections
            End If
        Else
            ' Below 0.1 percent the station is snapped to the low end, the reverse of the full
            ' case above.
            If PercentFull < 0.1 Then 'hydraulic solver doesn't necessarily go to exactly 0
                If EndPointHighElevation = 1 Then
                    GetNearestStationForLiquidLevel = NSections
                Else
                    GetNearestStationForLiquidLevel = 0
                End If
            Else
                ' NearLong turns the filled fraction of sections into a whole number of sections.
                ' Forcing zero up to one means any fill between 0.1 and 99.9 percent moves at
                ' least one station away from the low end. With NSections 10, end 1 high and 30
                ' percent full, value is 3 and the result is station 7.
                value = NearLong(PercentFull / 100 * NSections, True)
                If value = 0 Then
                    value = 1
                End If
                If EndPointHighElevation = 1 Then
                    GetNearestStationForLiquidLevel = NSections - value
                Else
                    GetNearestStationForLiquidLevel = value
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Sets the count to zero and replaces the array with a fresh one of bounds 0 to 1, dropping
    ''' all earlier entries.
    ''' </summary>
    Friend Function ClearErrorArray()
        '*********************************************************************
        'Clears the error array for the Solver.
        '*********************************************************************
        mvarNumErrorArray = 0
        ReDim mvarErrorArray(1)
    End Function

    ''' <summary>
    ''' An index of 0 or less, or above the count, is ignored without error. The new name is stored
    ''' as given, without the trimming that AddConstraint applies.
    ''' </summary>
    Friend Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)
        If Index > 0 And Index <= mvarNumConstraints Then
            mvarConstraintName(Index) = NewName
        End If
    End Sub

    Private Sub ResetIDData()
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim LoadSave As Boolean

        ' LoadFlag is forced True only for the IDChange call, and the caller's value is put back
        ' afterwards. In EXE_Mode the restore still runs if IDChange raises an error, because
        ' execution resumes at the next statement.
        LoadSave = LoadFlag
        LoadFlag = True

        IDChange()
        LoadFlag = LoadSave
    End Sub

    ''' <summary>
    ''' Recomputes the begin elevation and every segment's end elevation in feet from the stored
    ''' user-unit values. It needs to run after elevation units change, because AddLengthSegment
    ''' converts only the segment it adds.
    ''' </summary>
    Private Sub SetPipeElevs()
        '****************************************************************************************
        ' loops through all segments and sets elevations in feet
        '****************************************************************************************
        Dim i As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If

        ' Without elevation units nothing is changed, so the feet values keep whatever they held
        ' before.
        If UnitsExist(mvarElevationUnits) Then
            mvarBeginElevationFeet = Convert_To_Feet(mvarElevationUnits) * mvarBeginElevation
            For i = 1 To mvarNumLengthSegments
                mvarLengthSegmentEndElevFeet(i) = Convert_To_Feet(mvarElevationUnits) * mvarLengthSegmentEndElev(i)
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Recomputes the total in user units from every segment and the total in feet from that sum,
    ''' then refreshes volume. Without length units nothing changes.
    ''' </summary>
    Friend Sub SetPipeLength()
        '**********************************************************************************
        'Sets the Solver reduced length and total length in feet.
        '**********************************************************************************
        Dim i As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If

        If UnitsExist(mvarLengthUnits) Then

            ' Both totals start from zero on each call so that repeated calls do not keep adding
            ' to the old sum.
            mvarLengthTotal = 0.0#
            mvarLengthTotalFeet = 0.0#
            For i = 1 To mvarNumLengthSegments

                ' Each addition is done in Decimal before the result is stored back, which keeps
                ' the running sum of many Single segment lengths from picking up binary rounding
                ' at every step.
                mvarLengthTotal = CDec(mvarLengthTotal) + CDec(mvarLengthSegmentLength(i))

            Next i

            ' The feet total is one conversion factor times the user-unit sum. Three segments of
            ' 100 with factor f give 300 and 300·f feet, and the volume step below then uses this
            ' value.
            mvarLengthTotalFeet = Convert_To_Feet(mvarLengthUnits) * mvarLengthTotal

            'update volume
            CalcPipeVolume()

        End If

    End Sub

    ''' <summary>
    ''' Volume is the solver-reduced area times LengthTotalFeet, so it must run after the feet total
    ''' has been set.
    ''' </summary>
    Private Sub CalcPipeVolume(Optional ByRef ForceUpdate As Boolean = False)
        Volume = Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) * LengthTotalFeet
    End Sub

    Friend Sub UpdateRangeSetForLinkedPipes()
    End Sub
    Friend Sub UpdateOptimizedParams()
    End Sub

    Friend Sub AddConstraint(ByRef Name As String)
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' Null or empty names are rejected before the count changes. A name made only of spaces
        ' passes this check and is stored as empty after Trim.
        If String.IsNullOrEmpty(Name) Then Exit Sub

        ' The count is raised and then used as the upper bound, so the highest index always equals
        ' mvarNumConstraints and index 0 is never filled.
        mvarNumConstraints = mvarNumConstraints + 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        mvarConstraintName(mvarNumConstraints) = Name.Trim
    End Sub

    ''' <summary>
    ''' Removal does not keep order: the last name is copied into the freed slot and the array
    ''' shrinks by one. For names A, B, C, D, deleting index 2 leaves A, D, C. Deleting the last
    ''' index copies that name onto itself before it is cut off.
    ''' </summary>
    Friend Sub DeleteConstraint(ByRef Index As Integer)
        '********************************************************************************************
        'Overwrites the Index constraint with the highest constraint, then reduces the size
        'of the array of constraints.
        '********************************************************************************************
        If EXE_Mode Then
            On Error Resume Next
        End If

        mvarConstraintName(Index) = mvarConstraintName(mvarNumConstraints)
        mvarNumConstraints = mvarNumConstraints - 1
        ' When no constraints are left, the array is recreated with bounds 0 to 1, the same state
        ' ClearConstraints produces.
        If mvarNumConstraints > 0 Then
            ReDim Preserve mvarConstraintName(mvarNumConstraints)
        Else
            ReDim mvarConstraintName(1)
        End If
    End Sub


    ''' <summary>
    ''' Leaves the same state as ClearErrorArray does for errors: a count of zero and a fresh array
    ''' of bounds 0 to 1.
    ''' </summary>
    Friend Sub ClearConstraints()
        '*********************************************************************************
        ' Clear constraints from pipe object
        '*********************************************************************************
        mvarNumConstraints = 0
        ReDim mvarConstraintName(1)
    End Sub


    ''' <summary>
    ''' Picks the stored area that matches diaChangeType: input kinds read mvarArea and solver kinds
    ''' read mvarSolverAreaSqFt. Any other enum value matches no Case, so TotalArea stays 0 and 0 is
    ''' returned.
    ''' </summary>
    Private Function ReducedAreaForInternalInsulation(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaSolver, Optional ByRef ErrorFlag As Boolean = False) As Single
        '******************************************************************
        'Returns reduced pipe area
        '******************************************************************
        Dim ThickIn As Single
        Dim TotalArea As Single
        Dim FluidArea As Single

        If EXE_Mode Then
            On Error Resume Next
        End If

        Select Case diaChangeType
            Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                TotalArea = mvarArea
                FluidArea = CSng(mvarIDFeet)

            Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                TotalArea = mvarSolverAreaSqFt
                FluidArea = mvarSolverIDFeet
        End Select

        ReducedAreaForInternalInsulation = TotalArea

    End Function


    ''' <summary>
    ''' Sums the feet lengths of segments 1 through Index. Index is ByVal, so clamping it here does
    ''' not reach the caller.
    ''' </summary>
    Friend Function LengthCumulative(ByVal Index As Integer) As Single
        '****************************************************************************
        'Returns the pipe length from the beginning of the pipe to length segment
        'denoted by Index.
        '****************************************************************************
        Dim i As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If

        LengthCumulative = 0

        ' At or beyond the last segment, the stored feet total is returned rather than a sum; an
        ' Index of 0 or less skips the loop and returns 0. With segments of 100, 50 and 25 ft,
        ' Index 2 gives 150 and Index 5 gives 175.
        If Index >= mvarNumLengthSegments Then
            Index = mvarNumLengthSegments
            LengthCumulative = LengthTotalFeet
        Else
            For i = 1 To Index
                LengthCumulative = LengthCumulative + mvarLengthSegmentLengthFeet(i)
            Next
        End If

    End Function

    ''' <summary>
    ''' Returns at the first alert whose MinMax equals MaxMin and whose parameter matches the graph
    ''' type, with its value converted for that graph. If nothing matches, the result is False and
    ''' DesignAlertValue is 0. DesignAlertName is overwritten with the set name for every parameter
    ''' visited, so after a miss it holds the last set scanned.
    ''' </summary>
    Friend Function DesignAlertExists_Impulse(ByRef GraphParam As transFilePipeEnum,
                                              ByRef MaxMin As MaxMinEnum,
                                              ByRef DesignAlertValue As Single,
                                              Optional ByRef DesignAlertName As String = "") As Boolean
        '************************************************************************************************
        ' Loops through the pipe's Design Alerts to determing if they displayed in the Impulse profile
        ' graphs.  The screening parameters are:  GraphParam, the type of graph; MaxMin, the type of
        ' alert; alerts are only displayed when the alert value is greater than the graphed value
        ' (for Max alerts) or less than the graphed value (for min alerts).
        '************************************************************************************************
        Dim iSet As Integer
        Dim iDA As Integer
        Dim iSetID As Integer

        DesignAlertValue = 0
        DesignAlertExists_Impulse = False

        For iSet = 1 To NumDesignAlerts
            ' The pipe stores design alert set IDs; GetDAIndexFromSetID maps each one to its
            ' position in DesignAlertMgr.
            iSetID = DesignAlertMgr.GetDAIndexFromSetID(mvarDesignAlertSetID(iSet))
            For iDA = 1 To DesignAlertMgr.DesignAlertSet(iSetID).NumDesignAlertParams
                DesignAlertName = DesignAlertMgr.DesignAlertSet(iSetID).DASetName
                With DesignAlertMgr.DesignAlertSet(iSetID).DesignAlertParam(iDA)
                    ' Only alerts of the requested kind, MinMax equal to MaxMin, are tested
                    ' against the graph type.
                    If .MinMax = (MaxMin) Then
                        Select Case GraphParam
                            ' The PressureStag graph matches ParameterStaticPressure and the
                            ' PressureStatic graph matches ParameterPressureHead; both values are
                            ' converted to psia.
                            Case transFilePipeEnum.transFilePipePressureStag
                                If .Parameter = WH.ParameterEnum.ParameterStaticPressure Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = ConvertPressure(.Value, .Units, "psia", -1)
                                    Exit Function
                                End If
                            Case transFilePipeEnum.transFilePipePressureStatic
                                If .Parameter = WH.ParameterEnum.ParameterPressureHead Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = ConvertPressure(.Value, .Units, "psia", -1)
                                    Exit Function
                                End If
                            Case transFilePipeEnum.transFilePipeHGL
                                If .Parameter = WH.ParameterEnum.ParameterHGL Then
                                    DesignAlertExists_Impulse = True
                                    ' Length-type values are scaled by the Convert_To_Feet factor
                                    ' of the alert's units, so a value of 10 in units with factor
                                    ' f becomes 10·f.
                                    DesignAlertValue = .Value * Convert_To_Feet(.Units)
                                    Exit Function
                                End If
                            Case transFilePipeEnum.transFilePipeEGL
                                If .Parameter = WH.ParameterEnum.ParameterEGL Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value * Convert_To_Feet(.Units)
                                    Exit Function
                                End If
                            ' The plain, Up and Down variants of each flow and velocity graph
                            ' share one parameter test and one conversion.
                            Case transFilePipeEnum.transFilePipeMassFlow, transFilePipeEnum.transFilePipeMassFlowUp, transFilePipeEnum.transFilePipeMassFlowDown
                                If .Parameter = WH.ParameterEnum.ParameterMassFlowRate Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value * Convert_To_lbm_s(.Units, -1, -1)
                                    Exit Function
                                End If
                            Case transFilePipeEnum.transFilePipeVolFlow, transFilePipeEnum.transFilePipeVolFlowUp, transFilePipeEnum.transFilePipeVolFlowDown
                                If .Parameter = WH.ParameterEnum.ParameterVolumetricFlowRate Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value * Convert_To_CFS(.Units)
                                    Exit Function
                                End If
                            Case transFilePipeEnum.transFilePipeVelocity, transFilePipeEnum.transFilePipeVelocityUp, transFilePipeEnum.transFilePipeVelocityDown
                                If .Parameter = WH.ParameterEnum.ParameterVelocity Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value * Convert_to_FPS(.Units)
                                    Exit Function
                                End If
                            Case transFilePipeEnum.transFilePipeVmVsm
                                If .Parameter = WH.ParameterEnum.ParameterVaporSlug Then
                                    DesignAlertExists_Impulse = True
                                    ' The vapor slug value is passed through as stored, with no
                                    ' unit conversion.
                                    DesignAlertValue = .Value
                                    Exit Function
                                End If

                        End Select
                    End If
                End With
            Next
        Next

    End Function

    ''' <summary>
    ''' Collects every matching alert instead of stopping at the first one. MinMax is not used as a
    ''' filter; it is returned inside each tuple. Which parameter matches which graph depends on the
    ''' analysis type.
    ''' </summary>
    Friend Function GetAllPipeDesignAlertsMatchingGraphParam(ByRef GraphParam As transFilePipeEnum, Optional isProfile As Boolean = True) As List(Of Tuple(Of String, MaxMinEnum, Single))
        '************************************************************************************************
        ' Loops through the pipe's Design Alerts to determing if they displayed in the XTS charts.  
        ' The screening parameters are:  GraphParam, the type of graph; MaxMin, the type of
        ' alert; alerts are only displayed when the alert value is greater than the graphed value
        ' (for Max alerts) or less than the graphed value (for min alerts).
        '************************************************************************************************
        Dim iSet As Integer
        Dim iDA As Integer
        Dim iSetID As Integer
        Dim DesignAlertExists As Boolean
        Dim designAlertList As New List(Of Tuple(Of String, MaxMinEnum, Single))
        Dim designAlertSetName As String
        Dim maxOrMin As MaxMinEnum
        Dim designAlertValue As Single

        For iSet = 1 To NumDesignAlerts
            iSetID = DesignAlertMgr.GetDAIndexFromSetID(mvarDesignAlertSetID(iSet))
            For iDA = 1 To DesignAlertMgr.DesignAlertSet(iSetID).NumDesignAlertParams
                ' The flag is reset for every parameter so that a match found earlier cannot add a
                ' later parameter. designAlertValue is read only when the flag is set.
                DesignAlertExists = False
                designAlertSetName = DesignAlertMgr.DesignAlertSet(iSetID).DASetName
                With DesignAlertMgr.DesignAlertSet(iSetID).DesignAlertParam(iDA)
                    ' For transient WH analysis, the graph-to-parameter pairs and conversions are
                    ' the same as in DesignAlertExists_Impulse.
                    If GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then 'impulse
                        Select Case GraphParam
                            Case transFilePipeEnum.transFilePipePressureStag
                                If .Parameter = WH.ParameterEnum.ParameterStaticPressure Then
                                    DesignAlertExists = True
                                    designAlertValue = ConvertPressure(.Value, .Units, "psia", -1)
                                End If
                            Case transFilePipeEnum.transFilePipePressureStatic
                                If .Parameter = WH.ParameterEnum.ParameterPressureHead Then
                                    DesignAlertExists = True
                                    designAlertValue = ConvertPressure(.Value, .Units, "psia", -1)
                                End If
                            Case transFilePipeEnum.transFilePipeHGL
                                If .Parameter = WH.ParameterEnum.ParameterHGL Then
                                    DesignAlertExists = True
                                    designAlertValue = .Value * Convert_To_Feet(.Units)
                                End If
                            Case transFilePipeEnum.transFilePipeEGL
                                If .Parameter = WH.ParameterEnum.ParameterEGL Then
                                    DesignAlertExists = True
                                    designAlertValue = .Value * Convert_To_Feet(.Units)
                                End If
                            Case transFilePipeEnum.transFilePipeMassFlow, transFilePipeEnum.transFilePipeMassFlowUp, transFilePipeEnum.transFilePipeMassFlowDown
                                If .Parameter = WH.ParameterEnum.ParameterMassFlowRate Then
                                    DesignAlertExists = True
                                    designAlertValue = .Value * Convert_To_lbm_s(.Units, -1, -1)
                                End If
                            Case transFilePipeEnum.transFilePipeVolFlow, transFilePipeEnum.transFilePipeVolFlowUp, transFilePipeEnum.transFilePipeVolFlowDown
                                If .Parameter = WH.ParameterEnum.ParameterVolumetricFlowRate Then
                                    DesignAlertExists = True
                                    designAlertValue = .Value * Convert_To_CFS(.Units)
                                End If
                            Case transFilePipeEnum.transFilePipeVelocity, transFilePipeEnum.transFilePipeVelocityUp, transFilePipeEnum.transFilePipeVelocityDown
                                If .Parameter = WH.ParameterEnum.ParameterVelocity Then
                                    DesignAlertExists = True
                                    designAlertValue = .Value * Convert_to_FPS(.Units)
                                End If
                            Case transFilePipeEnum.transFilePipeVmVsm
                                If .Parameter = WH.ParameterEnum.ParameterVaporSlug Then
                                    DesignAlertExists = True
                                    designAlertValue = .Value
                                End If

                        End Select
                    ElseIf GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And isProfile = False Then 'xts profile
                        Select Case GraphParam
                            ' In the XTS branch the enum values act as chart slots, named by the
                            ' trailing letters. VelocityDown takes static pressure, HGL takes mass
                            ' flow, EGL takes volumetric flow and MassFlowDown takes velocity. XTS
                            ' with isProfile True does not enter this branch and falls to the
                            ' steady-state pairs.
                            Case transFilePipeEnum.transFilePipeVelocityDown 'P
                                If .Parameter = WH.ParameterEnum.ParameterStaticPressure Then
                                    DesignAlertExists = True
                                    designAlertValue = ConvertPressure(.Value, .Units, "psia", -1)
                                End If
                            Case transFilePipeEnum.transFilePipeHGL 'H
                                If .Parameter = WH.ParameterEnum.ParameterMassFlowRate Then
                                    DesignAlertExists = True
                                    designAlertValue = .Value * Convert_To_lbm_s(.Units, -1, -1)
                                End If
                            Case transFilePipeEnum.transFilePipeEGL 'X
                                If .Parameter = WH.ParameterEnum.ParameterVolumetricFlowRate Then
                                    DesignAlertExists = True
                                    designAlertValue = .Value * Convert_To_CFS(.Units)
                                End If
                            Case transFilePipeEnum.transFilePipeMassFlowDown 'V 
                                If .Parameter = WH.ParameterEnum.ParameterVelocity Then
                                    DesignAlertExists = True
                                    designAlertValue = .Value * Convert_to_FPS(.Units)
                                End If
                            ' The two vapor slug slots match nothing, so they add no entries.
                            Case transFilePipeEnum.transFilePipeMassFlow 'Vapor Slug Thickness
                            Case transFilePipeEnum.transFilePipeMassFlowUp 'Vapor Slug Max Thickness
                        End Select
                    Else 'steady state
                        ' Steady-state pairs: MassFlow takes static pressure, MassFlowUp takes
                        ' pressure head, HGL takes mass flow, Velocity takes volumetric flow and
                        ' VolFlowDown takes velocity.
                        Select Case GraphParam
                            Case transFilePipeEnum.transFilePipeMassFlow
                                If .Parameter = WH.ParameterEnum.ParameterStaticPressure Then
                                    DesignAlertExists = True
                                    designAlertValue = ConvertPressure(.Value, .Units, "psia", -1)
                                End If
                            Case transFilePipeEnum.transFilePipeMassFlowUp
                                If .Parameter = WH.ParameterEnum.ParameterPressureHead Then
                                    DesignAlertExists = True
                                    designAlertValue = ConvertPressure(.Value, .Units, "psia", -1)
                                End If
                            Case transFilePipeEnum.transFilePipeHGL
                                If .Parameter = WH.ParameterEnum.ParameterMassFlowRate Then
                                    DesignAlertExists = True
                                    designAlertValue = .Value * Convert_To_lbm_s(.Units, -1, -1)
                                End If
                            Case transFilePipeEnum.transFilePipeVelocity
                                If .Parameter = WH.ParameterEnum.ParameterVolumetricFlowRate Then
                                    DesignAlertExists = True
                                    designAlertValue = .Value * Convert_To_CFS(.Units)
                                End If
                            Case transFilePipeEnum.transFilePipeVolFlowDown
                                If .Parameter = WH.ParameterEnum.ParameterVelocity Then
                                    DesignAlertExists = True
                                    designAlertValue = .Value * Convert_to_FPS(.Units)
                                End If
                        End Select
                    End If
                    If DesignAlertExists Then
                        ' Each match adds one tuple of set name, alert kind and converted value,
                        ' so a set with several matching parameters adds several entries.
                        designAlertList.Add(Tuple.Create(designAlertSetName, CType(.MinMax, MaxMinEnum), designAlertValue))
                    End If
                End With
            Next
        Next

        Return designAlertList

    End Function

    Private Function ImpedanceUserUnits() As String
        ' Builds a label of the form pressure/(mass flow) from the display names of the preferred
        ' pressure-head and mass-flow units, matching the conversion in ImpedanceUserValue.
        ImpedanceUserUnits = GetCustomDisplayUnit(WH.ParameterEnum.ParameterPressure_Head, ComponentData.ParameterData.PreferredUnits(WH.ParameterEnum.ParameterPressure_Head)) & "/(" & GetCustomDisplayUnit(WH.ParameterEnum.ParameterMassFlow_Rate, ComponentData.ParameterData.PreferredUnits(WH.ParameterEnum.ParameterMassFlow_Rate)) & ")"
    End Function

    Private Function ImpedanceUserValue() As Single
        '******************************************************************************
        ' ImpedanceUserValue - returns the average impedance  
        '******************************************************************************
        Dim PressureConversionFactor As Single
        Dim MassFlowRateConversionFactor As Single

        ImpedanceUserValue = 0
        ' A B of zero or less returns 0 before any unit factor is looked up.
        If B <= 0 Then Exit Function

        ' The pressure factor is the value of one unit of pressure expressed in the preferred
        ' pressure-head units, and the flow factor converts from lbm/s to the preferred mass-flow
        ' units.
        PressureConversionFactor = ConvertPressure(1, "", ComponentData.ParameterData.PreferredUnits(WH.ParameterEnum.ParameterPressure_Head), -1)
        MassFlowRateConversionFactor = Convert_from_lbm_s(ComponentData.ParameterData.PreferredUnits(WH.ParameterEnum.ParameterMassFlow_Rate), -1, -1, -1)
        ' Dividing by the flow factor puts the result in pressure per mass flow. With B = 2,
        ' pressure factor p and flow factor m, the result is 2·p/m.
        ImpedanceUserValue = B * PressureConversionFactor / MassFlowRateConversionFactor

    End Function


    ''' <summary>
    ''' The location is measured from end 1, whose elevation is returned at 0 or below; the end 2
    ''' elevation is returned at LengthTotalFeet or beyond.
    ''' </summary>
    Friend Function IntermedElevFt(ByRef LocationFt As Single) As Single
        '**********************************************************************************
        ' Returns the elevation of a point between the two end points of the pipe.
        ' Call with intermediate location (from high point) and returns elevation in feet
        '**********************************************************************************
        Dim LenSum As Single
        Dim LenLast As Single
        Dim ElevBegin As Single
        Dim ElevEnd As Single
        Dim i As Integer

        If LocationFt <= 0 Then
            IntermedElevFt = PipeElevationFeet(1)
        ElseIf LocationFt >= LengthTotalFeet Then
            IntermedElevFt = PipeElevationFeet(2)
        Else
            LenSum = 0
            LenLast = 0
            For i = 1 To mvarNumLengthSegments
                LenSum = LenSum + mvarLengthSegmentLengthFeet(i)
                ' The first segment whose cumulative end passes the location is interpolated
                ' between its start and end elevations. A point exactly on a boundary falls into
                ' the next segment because the test is a strict less-than. With segments of 100 ft
                ' ending at 50 ft and 100 ft ending at 70 ft, location 150 calls
                ' Interpolate_Y(150, 100, 200, 50, 70).
                If LocationFt < LenSum Then
                    If i = 1 Then
                        ElevBegin = PipeElevationFeet(1)
                    Else
                        ' A segment's start elevation is the previous segment's end elevation;
                        ' only the first segment starts from PipeElevationFeet(1).
                        ElevBegin = mvarLengthSegmentEndElevFeet(i - 1)
                    End If
                    ElevEnd = mvarLengthSegmentEndElevFeet(i)
                    IntermedElevFt = Interpolate_Y(LocationFt, LenLast, LenSum, ElevBegin, ElevEnd)
                    Exit For
                Else
                    ' If the feet lengths add up to no more than LocationFt, no segment matches
                    ' and the function returns its default of 0.
                    LenLast = LenSum
                End If
            Next i
        End If

    End Function

    Friend Function SpecialSymbolsExist() As Boolean
        '**************************************************************************************************
        ' If pipe object needs to be displayed with special symbols, returns True.
        '**************************************************************************************************
        SpecialSymbolsExist = False
        ' A PipeIndex of zero or less always gives False, whatever the other flags are.
        If PipeIndex <= 0 Then Exit Function

        ' Any positive SpecialCondition is enough. A goal or variable flag counts only while
        ' FORMMDI.gscAccess is gscAccessUse.
        If SpecialCondition > 0 Then
            SpecialSymbolsExist = True
        ElseIf IsGSCGoal And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
            SpecialSymbolsExist = True
        ElseIf IsGSCVariable And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
            SpecialSymbolsExist = True
        End If
    End Function

End Class
