' Supports an automatic valve-cycling batch run with two routines, one that prepares each valve
' and one that finishes the run. AutoVaryValveSetup finds the valve's slot among the auto-vary
' valves and saves copies of its junction and its JValve(0) transient data. It then creates a
' tab-separated text file named after the transient output file and writes a header: run
' parameters, unit conversions, applied force sets, a column-name row and a matching units row.
' AutoVaryValveFinish reopens slot 1's file in append mode to add a force summary, then copies
' every saved backup back onto its junction. Finish depends on the file paths, file numbers and
' backups that Setup stores per slot, so Setup must run for each valve first.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Text

Partial Module SolveMod

    ''' <summary>
    ''' Any runtime error jumps to ErrH, which flags the batch as failed instead of raising the
    ''' error to the caller.
    ''' </summary>
    Private Sub AutoVaryValveSetup(ByVal JctIndex As Integer)
        On Error GoTo ErrH
        Dim MyIndex As Integer
        Dim BatchString As New StringBuilder
        Dim PipeIndex As Integer
        Dim VaporPressure As Single
        Dim NumDecDisplay As Short = 4
        Dim volFlowCFS As Single
        Dim wavespeed_fps As Single

        PipeIndex = JctObj(JctIndex).PipeIndex(1)

        ' The reported main column wavespeed comes from the first pipe of the first known-pressure
        ' junction, not from a pipe at JctIndex. It is converted to feet/sec so it can be printed
        ' in both ft/sec and m/sec below.
        With PipeObj(JctPressureKnown(1).PipeIndex(1))
            wavespeed_fps = .Wavespeed * GetConversionFactor(eUnitsType.VelocityPipe, .WavespeedUnits, "feet/sec")
        End With

        ' This is a linear search for the slot of JctIndex. If the junction is not in
        ' AutoVaryValveJctIndex, MyIndex stays 0 and every per-slot array below is written at
        ' index 0.
        For i = 1 To NumAutoVaryValves
            If JctIndex = AutoVaryValveJctIndex(i) Then
                MyIndex = i
                Exit For
            End If
        Next

        ' These are the backups that AutoVaryValveFinish copies back: the valve's raw transient
        ' data and a TrialString-type junction copied with mode 5. Finish restores them using the
        ' same mode, so both places must change together.
        AutoVaryValveBackupTransientData(MyIndex) = New RawDataSet
        AutoVaryValveBackupTransientData(MyIndex).CopyMeFrom(JctObj(JctIndex).JValve(0))
        AutoVaryValveBackup(MyIndex) = New JunctionCommon
        AutoVaryValveBackup(MyIndex).InitializeJctType(eJunctionType.TrialString)
        AutoVaryValveBackup(MyIndex).CopyMeFrom(JctObj(JctIndex), 5)

        ' The test looks at the full-path property, while the name passed to BuildFilePath is the
        ' plain file name. When that path is blank, a generated available transient output name is
        ' used instead.
        If (Not String.IsNullOrEmpty(ScenarioMgr.ActiveScenario.TransientOutputFileNameFullPath.Trim)) Then
            AutoVaryFileNameFullPath(MyIndex) = ScenarioMgr.ActiveScenario.TransientOutputFileName
            AutoVaryFileNameFullPath(MyIndex) = BuildFilePath(AutoVaryFileNameFullPath(MyIndex), eFileType.TransientOutputFile, False)
        Else
            AutoVaryFileNameFullPath(MyIndex) = GetAvailableTransientOutputFilename()
            AutoVaryFileNameFullPath(MyIndex) = BuildFilePath(AutoVaryFileNameFullPath(MyIndex), eFileType.TransientOutputFile, False)
        End If

        ' The extension is replaced by a per-junction suffix. For example, a base ending in
        ' Run1.out for junction number 12 gives a name ending in Run1_var_J12.txt.
        AutoVaryFileNameFullPath(MyIndex) = FileNameWithoutExtension(AutoVaryFileNameFullPath(MyIndex)) & "_var_J" & JctObj(JctIndex).Number & ".txt"
        ' The file number is kept per slot so that Finish can reopen the same file.
        ' OpenMode.Output truncates any existing file of that name.
        AutoVaryFileNum(MyIndex) = FreeFile()
        FileOpen(AutoVaryFileNum(MyIndex), AutoVaryFileNameFullPath(MyIndex), OpenMode.Output)

        PrintLine(AutoVaryFileNum(MyIndex), "Filename:" & vbTab & ProjectPathName)
        PrintLine(AutoVaryFileNum(MyIndex), "Scenario:" & vbTab & ScenarioMgr.CurrentPathName)
        PrintLine(AutoVaryFileNum(MyIndex), "Date:" & vbTab & Format(Now, "MM-dd-yyyy"))
        PrintLine(AutoVaryFileNum(MyIndex), "Time:" & vbTab & Format(Now, "hh:mm:ss tt"))

        PrintLine(AutoVaryFileNum(MyIndex), " ")

        ' Slot 1 is printed with its tag only. Slots 2 to 6 always get a line, showing the tag and
        ' phase or NA when fewer valves are configured, so the header has a fixed number of lines.
        PrintLine(AutoVaryFileNum(MyIndex), "Valve Junction" & vbTab & AutoVaryValveJctTag(1))
        For j = 2 To 6
            If j <= NumAutoVaryValves Then
                PrintLine(AutoVaryFileNum(MyIndex), "Valve Junction " & j & " " & vbTab & AutoVaryValveJctTag(j) & vbTab & AutoVaryValvePhase(j) & " degrees")
            Else
                PrintLine(AutoVaryFileNum(MyIndex), "Valve Junction " & j & " " & vbTab & "NA" & vbTab & "NA")
            End If
        Next

        PrintLine(AutoVaryFileNum(MyIndex), "Full Open Cv" & vbTab & AutoVaryValveFullOpenCv)
        PrintLine(AutoVaryFileNum(MyIndex), "Duty Cycle" & vbTab & AutoVaryValveDutyCycle_pct & vbTab & "%")
        PrintLine(AutoVaryFileNum(MyIndex), "Opening Time" & vbTab & AutoVaryValveOpeningTime_ms & vbTab & "ms")
        PrintLine(AutoVaryFileNum(MyIndex), "Closing Time" & vbTab & AutoVaryValveClosingTime_ms & vbTab & "ms")
        PrintLine(AutoVaryFileNum(MyIndex), "Min Cycle Time" & vbTab & AutoVaryValveSearchMinTime_ms & vbTab & "ms")
        PrintLine(AutoVaryFileNum(MyIndex), "Max Cycle Time" & vbTab & AutoVaryValveSearchMaxTime_ms & vbTab & "ms")
        PrintLine(AutoVaryFileNum(MyIndex), "Cycle Increment Time" & vbTab & AutoVaryValveSearchIncrTime_ms & vbTab & "ms")
        PrintLine(AutoVaryFileNum(MyIndex), "Steady-State Flowrate" & vbTab & AutoVaryValveSteadyVolFlow & vbTab & AutoVaryValveSteadyVolFlowUnits)
        ' Steady flow is converted to ft3/sec once, and the gpm, liter/min and velocity lines
        ' below are all derived from this value.
        volFlowCFS = AutoVaryValveSteadyVolFlow * Convert_To_CFS(AutoVaryValveSteadyVolFlowUnits)

        ' Each alternate-unit line is written only when the entered unit differs from it;
        ' otherwise a blank line takes its place, keeping the header line count constant.
        If AutoVaryValveSteadyVolFlowUnits <> "gal/min" Then
            PrintLine(AutoVaryFileNum(MyIndex), "Steady-State Flowrate" & vbTab & Format(volFlowCFS * GetConversionFactor(eUnitsType.Flow, "ft3/sec", "gal/min"), "####0.0") & vbTab & "gpm")
        Else
            PrintLine(AutoVaryFileNum(MyIndex), " ")
        End If

        If AutoVaryValveSteadyVolFlowUnits <> "liter/min" Then
            PrintLine(AutoVaryFileNum(MyIndex), "Steady-State Flowrate" & vbTab & Format(volFlowCFS * GetConversionFactor(eUnitsType.Flow, "ft3/sec", "liter/min"), "####0.0") & vbTab & "lit/min")
        Else
            PrintLine(AutoVaryFileNum(MyIndex), " ")
        End If

        PrintLine(AutoVaryFileNum(MyIndex), "Valve Flow Area" & vbTab & AutoVaryValveCdA & vbTab & AutoVaryValveCdAUnits)
        PrintLine(AutoVaryFileNum(MyIndex), "Ignore Values Below" & vbTab & AutoVaryValvePerformanceStartTime_sec & vbTab & "sec")

        ' Velocity is flow divided by flow area. For example, 2 ft3/sec through 0.5 ft2 prints
        ' 4.00 ft/sec. Because both values are Single, a zero area gives Infinity rather than an
        ' error.
        PrintLine(AutoVaryFileNum(MyIndex), "Steady-State Valve Velocity" & vbTab & Format(volFlowCFS / AutoVaryValveCdA_ft2, "###0.00") & vbTab & "ft/sec")
        PrintLine(AutoVaryFileNum(MyIndex), "Steady-State Valve Velocity" & vbTab & Format(volFlowCFS / AutoVaryValveCdA_ft2 * GetConversionFactor(eUnitsType.VelocityPipe, "feet/sec", "meters/sec"), "###0.00") & vbTab & "m/sec")
        PrintLine(AutoVaryFileNum(MyIndex), "Main Column Wavespeed" & vbTab & Format(wavespeed_fps, "###0.0") & vbTab & "ft/sec")
        PrintLine(AutoVaryFileNum(MyIndex), "Main Column Wavespeed" & vbTab & Format(wavespeed_fps * GetConversionFactor(eUnitsType.VelocityPipe, "feet/sec", "meters/sec"), "###0.0") & vbTab & "m/sec")

        ' Vapor pressure is converted to psia first. The kPa branch reconverts from the stored
        ' system value rather than from the psia result.
        VaporPressure = ConvertPressure(SystemData.VaporPressure, SystemData.VaporPressureUnits, "psia", -1)
        PrintLine(AutoVaryFileNum(MyIndex), "Vapor Pressure" & vbTab & SystemData.VaporPressure & vbTab & SystemData.VaporPressureUnits)

        If SystemData.VaporPressureUnits <> "psia" Then
            PrintLine(AutoVaryFileNum(MyIndex), "Vapor Pressure" & vbTab & FormattedNumber(VaporPressure, VaporPressure, VaporPressure, NumDecDisplay) & vbTab & "psia")
        Else
            PrintLine(AutoVaryFileNum(MyIndex), " ")
        End If

        If SystemData.VaporPressureUnits <> "kPa" Then
            VaporPressure = ConvertPressure(SystemData.VaporPressure, SystemData.VaporPressureUnits, "kPa", -1)
            PrintLine(AutoVaryFileNum(MyIndex), "Vapor Pressure" & vbTab & FormattedNumber(VaporPressure, VaporPressure, VaporPressure, NumDecDisplay) & vbTab & "kPa")
        Else
            PrintLine(AutoVaryFileNum(MyIndex), " ")
        End If

        PrintLine(AutoVaryFileNum(MyIndex), " ")

        PrintLine(AutoVaryFileNum(MyIndex), " ")
        PrintLine(AutoVaryFileNum(MyIndex), "")

        ' Only applied force sets are listed, each numbered by its index in ForceSetManager, so
        ' the numbers can skip. For example, if sets 1 and 3 are applied, the lines are Force 1
        ' and Force 3. Difference types print from/to pipe stations, Point prints one station, and
        ' any other type prints the name only.
        If ForceSetManager.NumAppliedForceSets(True) > 0 Then
            With ForceSetManager
                For i = 1 To ForceSetManager.NumberofForceSets
                    If ForceSetManager(i).Apply Then
                        BatchString.Clear()
                        BatchString.Append("Force " & i.ToString)
                        BatchString.Append(": " & ForceSetManager(i).ForceSetName)
                        Select Case ForceSetManager(i).ForceSetType
                            Case eForceSetTypes.Difference
                                BatchString.Append(", Difference")
                                BatchString.Append(", From P" & ForceSetManager(i).FromPipeTag)
                                BatchString.Append(" (" & ForceSetManager(i).FromPipeStationLengthFeet)
                                BatchString.Append(" ft)")

                                BatchString.Append(" to P" & ForceSetManager(i).ToPipeTag)
                                BatchString.Append(" (" & ForceSetManager(i).ToPipeStationLengthFeet)
                                BatchString.Append(" ft)")
                            Case eForceSetTypes.Point
                                BatchString.Append(", Point")
                                BatchString.Append(", At P" & ForceSetManager(i).FromPipeTag)
                                BatchString.Append(" (" & ForceSetManager(i).FromPipeStationLengthFeet)
                                BatchString.Append(" ft)")
                            Case eForceSetTypes.DifferenceFreeFlow
                                BatchString.Append(", Difference (3+ Pipes)")
                                BatchString.Append(", From P" & ForceSetManager(i).FromPipeTag)
                                BatchString.Append(" (" & ForceSetManager(i).FromPipeStationLengthFeet)
                                BatchString.Append(" ft)")

                                BatchString.Append(" to P" & ForceSetManager(i).ToPipeTag)
                                BatchString.Append(" (" & ForceSetManager(i).ToPipeStationLengthFeet)
                                BatchString.Append(" ft)")
                        End Select
                        PrintLine(AutoVaryFileNum(MyIndex), BatchString.ToString)
                    End If
                Next
            End With
        End If

        PrintLine(AutoVaryFileNum(MyIndex), "")
        PrintLine(AutoVaryFileNum(MyIndex), "")

        ' This is the column-name row. It has 41 fixed columns, then force-set and per-pipe
        ' columns. The units row built below must follow the same order and count, so a new
        ' heading here needs a matching unit there.
        BatchString.Clear()
        BatchString.Append("Cycle Time")
        BatchString.Append(vbTab & "Valve Frequency")
        BatchString.Append(vbTab & "Nearest Harmonic")
        BatchString.Append(vbTab & "Resonance Ratio")
        BatchString.Append(vbTab & "Steady-State Flowrate")
        BatchString.Append(vbTab & "Steady-State Flowrate")
        BatchString.Append(vbTab & "Max Flowrate")
        BatchString.Append(vbTab & "Max Flowrate")
        BatchString.Append(vbTab & "Avg. Flowrate")
        BatchString.Append(vbTab & "Avg. Flowrate")
        BatchString.Append(vbTab & "Avg. Flowrate Ratio")
        BatchString.Append(vbTab & "Average Bullet Size")
        BatchString.Append(vbTab & "Average Bullet Size")
        BatchString.Append(vbTab & "Max Velocity")
        BatchString.Append(vbTab & "Max Velocity")
        BatchString.Append(vbTab & "Avg. Velocity")
        BatchString.Append(vbTab & "Avg. Velocity")
        BatchString.Append(vbTab & "Max Velocity Multiplier")
        BatchString.Append(vbTab & "Avg. Velocity Multiplier")
        BatchString.Append(vbTab & "Max Valve Pressure")
        BatchString.Append(vbTab & "Max Valve Pressure")
        BatchString.Append(vbTab & "Min Valve Pressure")
        BatchString.Append(vbTab & "Min Valve Pressure")
        BatchString.Append(vbTab & "Max System Pressure")
        BatchString.Append(vbTab & "Max System Pressure")
        BatchString.Append(vbTab & "Min System Pressure")
        BatchString.Append(vbTab & "Min System Pressure")
        BatchString.Append(vbTab & "Vapor Pressure")
        BatchString.Append(vbTab & "Vapor Pressure")
        BatchString.Append(vbTab & "Max Penstock Pressure")
        BatchString.Append(vbTab & "Max Penstock Pressure")
        BatchString.Append(vbTab & "Min Penstock Pressure")
        BatchString.Append(vbTab & "Min Penstock Pressure")
        BatchString.Append(vbTab & "Max Isolation Valve Pressure")
        BatchString.Append(vbTab & "Max Isolation Valve Pressure")
        BatchString.Append(vbTab & "Min Isolation Valve Pressure")
        BatchString.Append(vbTab & "Min Isolation Valve Pressure")
        BatchString.Append(vbTab & "Max Waveguide Pressure")
        BatchString.Append(vbTab & "Max Waveguide Pressure")
        BatchString.Append(vbTab & "Min Waveguide Pressure")
        BatchString.Append(vbTab & "Min Waveguide Pressure")

        ' Each applied force set adds two columns, maximum force and its time, in the same loop
        ' order as the lbf/sec units appended later.
        If ForceSetManager.NumAppliedForceSets(True) > 0 Then
            With ForceSetManager
                For i = 1 To ForceSetManager.NumberofForceSets
                    If ForceSetManager(i).Apply Then
                        BatchString.Append(vbTab)
                        BatchString.Append("Max Force " & i.ToString)
                        BatchString.Append(vbTab)
                        BatchString.Append("Max Force Time" & i.ToString)
                    End If
                Next
            End With
        End If

        ' Each pipe index from 1 to MaxPipeIndex adds four columns labeled with the pipe's Number:
        ' maximum pressure twice and minimum pressure twice, matched by psia/kPa pairs in the
        ' units row.
        For i = 1 To MaxPipeIndex
            BatchString.Append(vbTab & "P")
            BatchString.Append(PipeObj(i).Number & " Max Pressure")
            BatchString.Append(vbTab & "P")
            BatchString.Append(PipeObj(i).Number & " Max Pressure")
            BatchString.Append(vbTab & "P")
            BatchString.Append(PipeObj(i).Number & " Min Pressure")
            BatchString.Append(vbTab & "P")
            BatchString.Append(PipeObj(i).Number & " Min Pressure")
        Next

        PrintLine(AutoVaryFileNum(MyIndex), BatchString.ToString)

        ' This is the units row, one cell per heading above. It starts with ms under Cycle Time.
        BatchString.Clear()
        BatchString.Append("")
        BatchString.Append("ms")
        BatchString.Append(vbTab & "Hz")
        BatchString.Append(vbTab & "-")
        BatchString.Append(vbTab & "-")

        ' The flow, bullet size, velocity and multiplier units cover heading columns 5 to 19.
        BatchString.Append(vbTab & "gpm")
        BatchString.Append(vbTab & "liter/min")
        BatchString.Append(vbTab & "gpm")
        BatchString.Append(vbTab & "liter/min")
        BatchString.Append(vbTab & "gpm")
        BatchString.Append(vbTab & "liter/min")
        BatchString.Append(vbTab & "-")
        BatchString.Append(vbTab & "gal")
        BatchString.Append(vbTab & "liter")
        BatchString.Append(vbTab & "ft/s")
        BatchString.Append(vbTab & "m/s")
        BatchString.Append(vbTab & "ft/s")
        BatchString.Append(vbTab & "m/s")
        BatchString.Append(vbTab & "-")
        BatchString.Append(vbTab & "-")
        ' These five psia/kPa pairs match the max/min valve, max/min system and vapor pressure
        ' headings.
        BatchString.Append(vbTab & "psia")
        BatchString.Append(vbTab & "kPa")
        BatchString.Append(vbTab & "psia")
        BatchString.Append(vbTab & "kPa")
        BatchString.Append(vbTab & "psia")
        BatchString.Append(vbTab & "kPa")
        BatchString.Append(vbTab & "psia")
        BatchString.Append(vbTab & "kPa")
        BatchString.Append(vbTab & "psia")
        BatchString.Append(vbTab & "kPa")

        ' These six pairs cover the penstock, isolation valve and waveguide maximum and minimum
        ' pressure headings.
        For j = 1 To 6
            BatchString.Append(vbTab & "psia")
            BatchString.Append(vbTab & "kPa")
        Next

        ' The same applied-set filter and order as the heading loop keep the force units aligned
        ' with their columns.
        If ForceSetManager.NumAppliedForceSets(True) > 0 Then
            With ForceSetManager
                For i = 1 To ForceSetManager.NumberofForceSets
                    If ForceSetManager(i).Apply Then
                        BatchString.Append(vbTab & "lbf")
                        BatchString.Append(vbTab & "sec")
                    End If
                Next
            End With
        End If

        For i = 1 To MaxPipeIndex
            BatchString.Append(vbTab & "psia")
            BatchString.Append(vbTab & "kPa")
            BatchString.Append(vbTab & "psia")
            BatchString.Append(vbTab & "kPa")
        Next

        PrintLine(AutoVaryFileNum(MyIndex), BatchString.ToString)
        ' The header file is closed here. Its number and path stay stored per slot for Finish.
        FileClose(AutoVaryFileNum(MyIndex))

        Exit Sub
ErrH:
        AutoVaryBatchError = True
        ' Error 70 is the runtime Permission denied error, reported here as the output file
        ' already being open elsewhere. Other errors use their own description.
        If (Err.Number = 70) Then
            BatchErrorArrayString = "  - Text file for auto vary output was already open and batch could not run for this scenario."
        Else
            BatchErrorArrayString = "  - " & Err.Description & "."
        End If

        ' The message is queued for the batch error list, and the file is closed so its number is
        ' not left open after a failure part-way through writing.
        AddStringToBatchErrorArray(BatchErrorArrayString)
        FileClose(AutoVaryFileNum(MyIndex))
        Exit Sub
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets a failure in writing or restoring one item continue with the next
    ''' statement, so the restore loop still runs after a file error.
    ''' </summary>
    Private Sub AutoVaryValveFinish()
        On Error Resume Next
        Dim i As Long
        Dim MyIndex As Integer
        Dim BatchString As New System.Text.StringBuilder
        Dim NumDecDisplay As Integer = 4

        If ForceSetManager.NumAppliedForceSets(True) > 0 Then
            ' Only slot 1's file receives the force summary, even when several valves are set up.
            ' Append mode keeps everything already in that file.
            For j = 1 To 1
                FileOpen(AutoVaryFileNum(j), AutoVaryFileNameFullPath(j), OpenMode.Append)
                PrintLine(AutoVaryFileNum(j), " ")

                With ForceSetManager
                    For i = 1 To ForceSetManager.NumberofForceSets
                        If ForceSetManager(i).Apply Then
                            BatchString.Clear()
                            BatchString.Append("Force " & i.ToString)
                            BatchString.Append(" (" & ForceSetManager(i).ForceSetName & ")")
                            BatchString.Append(": Maximum overall force = ")
                            ' Each value is formatted through FormattedNumber with the same value
                            ' in all three arguments and a NumDecDisplay of 4.
                            BatchString.Append(FormattedNumber(ForceSetManager(i).AutoVaryMaxForceOverall,
                                                               ForceSetManager(i).AutoVaryMaxForceOverall,
                                                               ForceSetManager(i).AutoVaryMaxForceOverall,
                                                               NumDecDisplay))
                            BatchString.Append(" (lbf) at ")
                            BatchString.Append(FormattedNumber(ForceSetManager(i).AutoVaryMaxForceOverallTime,
                                                               ForceSetManager(i).AutoVaryMaxForceOverallTime,
                                                               ForceSetManager(i).AutoVaryMaxForceOverallTime,
                                                               NumDecDisplay))
                            BatchString.Append(" (sec) during Cycle Time ")
                            BatchString.Append(FormattedNumber(ForceSetManager(i).AutoVaryMaxForceCycleTime,
                                                               ForceSetManager(i).AutoVaryMaxForceCycleTime,
                                                               ForceSetManager(i).AutoVaryMaxForceCycleTime,
                                                               NumDecDisplay))
                            BatchString.Append(" ms")
                            PrintLine(AutoVaryFileNum(j), BatchString.ToString)
                        End If
                    Next
                End With

                FileClose(AutoVaryFileNum(j))
            Next
        End If

        ' Every auto-vary valve is restored, first the junction with mode 5 and then its JValve(0)
        ' transient data. This reverses the copies made in AutoVaryValveSetup and relies on each
        ' slot having been set up.
        For i = 1 To NumAutoVaryValves
            With JctObj(AutoVaryValveJctIndex(i))
                .CopyMeFrom(AutoVaryValveBackup(i), 5)
                With .JValve(0)
                    .CopyMeFrom(AutoVaryValveBackupTransientData(i))
                End With
            End With
        Next

    End Sub

End Module
