' Snapshots and restores the pipe's latest flow, inlet and outlet pressure and temperature results
' through a parallel set of "recent" fields, updates a stored cost multiplier by type, and sets
' the pipe's begin and end elevations from its upstream and downstream junctions.
' SaveRecentOutputToTempVars must run before LoadRecentOutputFromTempVars for the restore to
' return real results, since loading only copies back whatever the recent fields hold. The
' elevation routine takes each junction's elevation in feet, converts it to the pipe's elevation
' units, adopts the junction's units when the pipe has none, and finally calls SetPipeElevs.
Option Strict Off
Option Explicit On

Imports ImpLibrary

Partial Friend Class Pipe_Cls


	
	'OUTPUT RESULTS
	
    Friend Sub SaveRecentOutputToTempVars()

        ' Copies the five current results into the recent fields; LoadRecentOutputFromTempVars
        ' copies the same five fields back in the opposite direction.
        mvarRecentOutputFlowPipe = OutputFlowPipe
        mvarRecentPipePressureInlet = mvarPipePressureInlet
        mvarRecentPipePressureOutlet = mvarPipePressureOutlet
        mvarRecentPipeTempInlet = mvarPipeTempInlet
        mvarRecentPipeTempOutlet = mvarPipeTempOutlet

    End Sub
    Friend Sub LoadRecentOutputFromTempVars()

        ' Restores whatever the last SaveRecentOutputToTempVars stored, overwriting the current
        ' results.
        OutputFlowPipe = mvarRecentOutputFlowPipe
        mvarPipePressureInlet = mvarRecentPipePressureInlet
        mvarPipePressureOutlet = mvarRecentPipePressureOutlet
        mvarPipeTempInlet = mvarRecentPipeTempInlet
        mvarPipeTempOutlet = mvarRecentPipeTempOutlet

    End Sub
	
    Friend Sub SetCostMult(ByRef CostMultType As optobjCostTypeEnum, ByRef CostMultValue As Single)

        Dim Ctr As Integer

        ' Linear search of the 1-based arrays: only the first entry with a matching type is
        ' updated, and an unmatched type changes nothing and adds no entry.
        For Ctr = 1 To mvarNumCostMults
            If mvarCostMultType(Ctr) = CostMultType Then
                mvarCostMultValue(Ctr) = CostMultValue
                Exit For
            End If
        Next Ctr

    End Sub
	
	
    Friend Sub SetEndElevationsToJcts()

        Dim TankIndex, JctIndex As Integer
        Dim j As JunctionCommon
        Dim jt As Tank
        Dim DSElev As Single

        On Error GoTo PROC_ERR

        'Set the EndElevations based on any connected Junctions (like fromjct,in&out of comp pmp, etc)
        'Also set elevation units if possible.

        If EXE_Mode = True Then 'Don't want silent errors if we're doing model development
            ' In EXE mode a failing statement is skipped and the routine carries on; otherwise any
            ' error jumps to PROC_ERR.
            On Error Resume Next
        End If

        'Set BeginElevation based on the UpstreamJctLabel
        JctIndex = JctIndexFromTag(UpstreamJctLabel)
        ' An index of 0 or less means no upstream junction was found, so the parameter-data
        ' defaults below apply.
        If JctIndex > 0 Then
            j = JctObj(JctIndex)
            Select Case j.JctType
                Case JunctionType.Tank
                    jt = j.JTank
                    If Not EmptyString(jt.DepthUnits) Then
                        ' The elevation comes from the tank in feet and is scaled to the tank's
                        ' depth units; if the pipe already has units, a further conversion factor
                        ' is applied.
                        mvarBeginElevation = jt.PipeElevFt(0, PipeIndex, True) * Convert_From_Feet(jt.DepthUnits)
                        If UnitsExist(mvarElevationUnits) Then
                            mvarBeginElevation = mvarBeginElevation * GetConversionFactor(0, jt.DepthUnits, mvarElevationUnits)
                        Else
                            ' A pipe with no elevation units adopts the tank's depth units.
                            mvarElevationUnits = jt.DepthUnits
                        End If

                    End If
                    jt = Nothing

                Case Else
                    If Not EmptyString(j.ElevationUnits) Then
                        mvarBeginElevation = j.PipeElevationFeet(mvarNumber) * Convert_From_Feet(j.ElevationUnits)
                        If UnitsExist(mvarElevationUnits) Then
                            mvarBeginElevation = mvarBeginElevation * GetConversionFactor(0, j.ElevationUnits, mvarElevationUnits)
                        Else
                            mvarElevationUnits = j.ElevationUnits
                        End If
                    End If

            End Select
            j = Nothing
        Else
            ' With no upstream junction, the default elevation and units are used, or 0 with
            ' "None" when no default units exist.
            If UnitsExist(ComponentData.ParameterData.DefaultElevationUnits) Then
                mvarBeginElevation = ComponentData.ParameterData.DefaultElevation
                mvarElevationUnits = ComponentData.ParameterData.DefaultElevationUnits
            Else
                mvarBeginElevation = 0.0#
                mvarElevationUnits = "None"
            End If
        End If


        'Set the End Elevation based on any associated junctions
        JctIndex = JctIndexFromTag(DownstreamJctLabel)
        ' The end elevation is written only when there is a downstream junction and at least one
        ' length segment, because it is stored in the last segment's slot.
        If JctIndex > 0 And mvarNumLengthSegments > 0 Then
            j = JctObj(JctIndex)
            If j.JctType = JunctionType.Tank Then
                jt = j.JTank
                ' If the pipe has no units or its units equal the tank's, the value is taken in
                ' the tank's units; otherwise the tank's feet value goes straight into the pipe's
                ' units.
                If Not UnitsExist(mvarElevationUnits) Or mvarElevationUnits = jt.DepthUnits Then
                    'Get the units and Elevation Value if it's in different units, because it's a Tank
                    If Not EmptyString(jt.DepthUnits) Then
                        DSElev = jt.PipeElevFt(0, PipeIndex, True) * Convert_From_Feet(jt.DepthUnits)
                    End If
                    mvarElevationUnits = jt.DepthUnits
                Else
                    'Convert the end elevation value to the start elevation units, because it's a tank
                    If Not EmptyString(mvarElevationUnits) Then
                        DSElev = jt.PipeElevFt(0, PipeIndex, True) * Convert_From_Feet(mvarElevationUnits)
                    End If
                End If
                jt = Nothing
            Else
                If Not UnitsExist(mvarElevationUnits) Or mvarElevationUnits = j.ElevationUnits Then
                    'Get the units and Elevation Value if it's in different units, because it's NOT a tank
                    mvarElevationUnits = j.ElevationUnits
                    If Not EmptyString(j.ElevationUnits) Then
                        DSElev = j.PipeElevationFeet(mvarNumber) * Convert_From_Feet(j.ElevationUnits)
                    End If

                ElseIf UnitsExist(j.ElevationUnits) Then
                    If Not EmptyString(j.ElevationUnits) Then
                        DSElev = j.PipeElevationFeet(mvarNumber) * Convert_From_Feet(j.ElevationUnits)
                    End If
                    If Not EmptyString(j.ElevationUnits) And Not EmptyString(mvarElevationUnits) Then
                        ' Converts the junction-unit value back to feet and then into the pipe's
                        ' units.
                        DSElev = DSElev * Convert_To_Feet(j.ElevationUnits) * Convert_From_Feet(mvarElevationUnits)
                    End If

                End If
            End If
            ' DSElev stays 0 when no branch above assigned it.
            mvarLengthSegmentEndElev(mvarNumLengthSegments) = DSElev
            j = Nothing
        End If

        ' Runs after both ends are set, so it works with the updated begin and end elevations.
        SetPipeElevs()

        Exit Sub
PROC_ERR:

        ErrHandler(Err, "SetEndElevationsToJcts")
    End Sub
End Class
