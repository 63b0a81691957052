' Runs post-run checks on the transient results and on the partially full pipe setup, turning what
' they find into messages through MessageManager or into a list on General_Info_Form. The tank
' routines read liquid height over time from TransOutFile to set drain and overflow flags, and
' then report those flags. The tank routine also scans pipes that sit above the liquid level for
' reversed flow. The cavitation routine compares each infinite-pipe junction's connected pipe
' pressure against vapor pressure. With CheckArchive set, the tank routines open TransOutFile
' themselves and close it at the end only if it was closed on entry, so callers' file state is
' kept.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Partial Module SolverTransient_Mod

    '********************************************************************************************
    '*  Subroutine:   ChkSurgeTankEmpty
    '*  Called By:    Transient_Solver, Output_Form
    '*
    '*  Purpose Of This Subroutine:
    '*      Checks to see if any surge tanks are empty or overflow and sets a flag.
    '*
    '********************************************************************************************
    Friend Sub ChkSurgeTankEmpty(Optional ByVal CheckArchive As Boolean = False)

        Dim JIN As Integer
        Dim J As Integer, tempString As String
        Dim TransOpen As Boolean
        Dim TimeIndex As Long, TimeStep As Integer
        Dim NumValues As Long
        Dim TimeStepMin As Single
        Dim TimeIndexMin As Long
        Dim MaxSurgeTankLevel As Single, TimeIndexMax As Long

        ' In archive mode the file's open state is recorded first, so the close at the end only
        ' undoes an open made here.
        If CheckArchive = True Then
            'save fileState
            TransOpen = TransOutFile.FileIsOpen

            Call TransOutFile.OpenFile(False, -1, False, False)

            ' If the output file cannot be opened, the routine returns before any flag is set or
            ' any message is added.
            If TransOutFile.FileIsOpen = False Then
                Exit Sub
            End If

        End If

        TimeStep = -1

        ' Archive mode visits junction indices in plain order; otherwise each index is taken from
        ' JctIndexFromRow, so messages follow that array's order.
        For J = 1 To MaxJctIndex
            If CheckArchive = True Then
                JIN = J
            Else
                JIN = JctIndexFromRow(J)
            End If
            ' Only surge tanks are checked, and force main tanks are skipped even when they are
            ' surge tanks; `And` evaluates both sides here.
            If (JctObj(JIN).JctType = modJunctionTypeEnum.SurgeTank) And JctObj(JIN).SpecialConditionSolver <> transientSpecConEnums.transientSpecConForceMain Then

                With JctObj(JIN).JSurgeTank

                    ' In either mode the levels are read from the open transient output file.
                    If TransOutFile.FileIsOpen Then

                        ' Junctions with TransientOutput zero have no history read, but any flags
                        ' already on the tank are still reported below.
                        If JctObj(JIN).TransientOutput <> 0 Then

                            Dim TankLevel(1) As Single

                            ' Liquid height is requested for this junction number over time steps
                            ' 0 through TotalTimeSteps.
                            Call TransOutFile.GetRangeJunctionWHValues(transJctOutEnum.transFileSurgeLiquidHeight, JctObj(JIN).Number, NumValues, TankLevel, 0, -1, 0, ComponentData.TransientControl.TotalTimeSteps, "None", True, False, Nothing, False, MaxMinEnum.MaxFlag, -1, -1)

                            'Empty Time
                            TimeStepMin = CommonNumbers.MaxMinSet(TankLevel, MaxMinEnum.MinFlag, TimeIndexMin)

                            MaxSurgeTankLevel = CommonNumbers.MaxMinSet(TankLevel, MaxMinEnum.MaxFlag, TimeIndexMax)

                            ' A level at or below zero marks the tank drained, and the time is
                            ' index × Frequency × TimeStep. For example, index 50, Frequency 2 and
                            ' TimeStep 0.01 give 1.0. The flag is only ever set here, never
                            ' cleared.
                            If TimeStepMin <= 0 Then
                                .SurgeTankDrainedFlag = True
                                .SurgeTankDrainedTime = (TimeIndexMin * TransientControl.Frequency) * SectioningData.TimeStep
                            End If

                            ' A TankHeight of zero or less skips the overflow test. Otherwise the
                            ' height is converted from TankHeightUnits to feet before it is
                            ' compared with the highest level.
                            If .TankHeight > 0 Then
                                If MaxSurgeTankLevel >= GetConversionFactor(0, .TankHeightUnits, "feet") * .TankHeight Then
                                    .SurgeTankOverflowFlag = True
                                    .SurgeTankOverflowTime = (TimeIndexMax * TransientControl.Frequency) * SectioningData.TimeStep
                                End If
                            End If

                        End If
                    End If

                    ' Flags already set on the tank, such as a drain found by the solver, are
                    ' reported too.
                    If .SurgeTankDrainedFlag Then
                        ' The time is added as the second message argument; under Option Strict
                        ' Off the Single is converted to a string implicitly.
                        Dim MessageArray As New List(Of String)
                        MessageArray.Add(JctObj(JIN).NumberAndName(False, 1, True))
                        MessageArray.Add(.SurgeTankDrainedTime)
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.SurgeTankDrained, MessageArray, JctObj(JIN).Number, False)
                    End If

                    If .SurgeTankOverflowFlag Then
                        Dim MessageArray As New List(Of String)
                        MessageArray.Add(JctObj(JIN).NumberAndName(False, 1, True))
                        MessageArray.Add(.SurgeTankOverflowTime)
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.SurgeTankOverflow, MessageArray, JctObj(JIN).Number, False)
                    End If

                End With 'surge tank
            End If
        Next J

        ' The file is closed only in archive mode and only when it was closed on entry. In solver
        ' mode the file is left as it was.
        If CheckArchive = True And TransOpen = False Then
            Call TransOutFile.CloseFile(False)
        End If


    End Sub


    '********************************************************************************************
    '*  Sub:    chkTankEmptyAndPipeElev
    '*  Called By:   Transient_Solver, Output_Form
    '********************************************************************************************
    Friend Sub ChkTankEmptyAndPipeElev(Optional ByVal CheckArchive As Boolean = False)
        Dim Msg As Integer, MsgArray As List(Of String)
        Dim JIN As Integer
        Dim tempString As String
        Dim J As Integer, TransOpen As Boolean
        Dim firstStep As Integer
        Dim TimeIndex As Long, TimeStep As Integer, TimeStepMin As Single
        Dim TankLevel As Single, MaxSurgeTankLevel As Single
        Dim PipeFlow As Single
        Dim ICount As Integer
        Dim NumValues As Long
        Dim timeIndexMin As Long, TimeIndexMax As Long
        Dim PipeClosedAlrdy() As Boolean
        Dim Cnctd_Pipes() As Integer
        Dim Pipe_Sects() As Integer

        ' As in ChkSurgeTankEmpty, the entry state is saved, and a failed open jumps to
        ' Routine_Exit without any reporting.
        If CheckArchive = True Then
            'save fileState
            TransOpen = TransOutFile.FileIsOpen

            Call TransOutFile.OpenFile(False, -1, False, False)

            If TransOutFile.FileIsOpen = False Then
                GoTo Routine_Exit
            End If

        End If


        TimeStep = -1

        For J = 1 To MaxJctIndex
            If CheckArchive = True Then
                JIN = J
            Else
                JIN = JctIndexFromRow(J)
            End If
            ' Only plain tanks are checked, and tanks flagged for force main are skipped.
            If (JctObj(JIN).JctType = modJunctionTypeEnum.TANK) And JctObj(JIN).SpecialConditionSolver <> transientSpecConEnums.transientSpecConForceMain Then
                Dim TankPtr As Tank
                TankPtr = JctObj(JIN).JTank

                ' Unlike the surge tank check, levels and pipe exposure are read only in archive
                ' mode. In solver mode only the flags already on the tank are reported.
                If CheckArchive = True Then

                    If JctObj(JIN).TransientOutput <> 0 Then
                        Dim tempVals(1) As Single
                        TransOutFile.GetRangeJunctionWHValues(transJctOutEnum.transFileTankLiquidHeight, JctObj(JIN).Number, NumValues, tempVals, 0, -1, 0, ComponentData.TransientControl.TotalTimeSteps, "None", True, False, Nothing, False, MaxMinEnum.MaxFlag, -1, -1)

                        'Empty Time
                        TimeStepMin = CommonNumbers.MaxMinSet(tempVals, MaxMinEnum.MinFlag, TimeIndexMin)

                        MaxSurgeTankLevel = CommonNumbers.MaxMinSet(tempVals, MaxMinEnum.MaxFlag, TimeIndexMax)


                        ' Lagoon tanks are never marked drained by this check, even when their
                        ' level reaches zero.
                        If TimeStepMin <= 0 AndAlso TankPtr.TankType <> TankTypeEnum.Lagoon Then
                            TankPtr.TankDrainedFlag = True
                            TankPtr.TankDrainedTime = (TimeIndexMin * TransientControl.Frequency) * SectioningData.TimeStep
                        End If

                        ' Overflow is tested only for Elevation tanks, against TankHeightFt with
                        ' no unit conversion.
                        If TankPtr.TankType = TankTypeEnum.Elevation AndAlso MaxSurgeTankLevel >= TankPtr.TankHeightFt Then
                            TankPtr.TankOverflowFlag = True
                            TankPtr.TankOverflowTime = (TimeIndexMax * TransientControl.Frequency) * SectioningData.TimeStep
                        End If

                        'Check Pipe Elevations
                        ReDim PipeClosedAlrdy(0 To JctObj(JIN).NumberOfPipes)
                        ' The arrays are sized NumberOfPipes + 1 and used from slot 1, matching
                        ' the 1-based PipeNumber list.
                        ReDim Cnctd_Pipes(0 To JctObj(JIN).NumberOfPipes)
                        ReDim Pipe_Sects(0 To JctObj(JIN).NumberOfPipes)
                        Msg = 0

                        For ICount = 1 To JctObj(JIN).NumberOfPipes
                            ' The sign of the connected pipe number is kept. Its absolute value
                            ' finds the pipe, and the sign picks the section read below: NSections
                            ' for a positive entry and 0 for a negative one.
                            Cnctd_Pipes(ICount) = JctObj(JIN).PipeNumber(ICount)
                            If Cnctd_Pipes(ICount) > 0 Then
                                Pipe_Sects(ICount) = PipeObj(PipeIndexFromTag(Cnctd_Pipes(ICount))).NSections

                            Else
                                Pipe_Sects(ICount) = 0
                            End If
                        Next
                        ' Each stored time index is scanned in order, and tempVals is read at that
                        ' same index.
                        For TimeIndex = 1 To NumValues
                            ' Lagoon levels are used as stored. Other tank types add the bottom
                            ' elevation, so the level becomes an elevation comparable with
                            ' PipeElevFt.
                            Select Case TankPtr.TankType
                                Case TankTypeEnum.Lagoon
                                    TankLevel = tempVals(TimeIndex)
                                Case Else
                                    TankLevel = tempVals(TimeIndex) + TankPtr.BottomTankElevationFt
                            End Select

                            For ICount = 1 To JctObj(JIN).NumberOfPipes
                                If Not PipeClosedAlrdy(ICount) Then
                                    ' The flow is only examined while the pipe's connection
                                    ' elevation is above the liquid, meaning the pipe is
                                    ' uncovered.
                                    If TankPtr.PipeElevFt(ICount, -1, False) > TankLevel Then
                                        PipeFlow = TransOutFile.GetSinglePipeTransWHValue(transFilePipeEnum.transFilePipeMassFlow, Abs(Cnctd_Pipes(ICount)), Pipe_Sects(ICount), 0, TimeIndex, "None", False)
                                        ' A negative product means the flow sign is opposite to
                                        ' the connection sign. For example, pipe +12 with flow
                                        ' −3.0 gives −36, and pipe −12 with flow +3.0 also gives
                                        ' −36; both are reported.
                                        If PipeFlow * Cnctd_Pipes(ICount) < 0 Then
                                            ' The output index is scaled back by Frequency to a
                                            ' solver step, which CurrentTimeText turns into
                                            ' display text.
                                            firstStep = TimeIndex * TransientControl.Frequency
                                            MsgArray = New List(Of String)
                                            MsgArray.Add(JctObj(JIN).NumberAndName(False, 1, True))
                                            MsgArray.Add(FORMOutput.CurrentTimeText(firstStep, False))
                                            MsgArray.Add(PipeObj(PipeIndexFromTag(Cnctd_Pipes(ICount))).NumberAndName(True, 1, False))
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.TankFlowIntoSystemTrans, MsgArray, JctObj(JIN).Number, False)
                                            ' Each pipe is reported at most once per tank, and Msg
                                            ' counts the pipes reported so far.
                                            PipeClosedAlrdy(ICount) = True
                                            Msg = Msg + 1
                                        End If
                                    End If
                                End If
                            Next ICount
                            ' Once every connected pipe has been reported, the rest of the time
                            ' history is skipped.
                            If Msg >= JctObj(JIN).NumberOfPipes Then Exit For
                        Next TimeIndex
                    End If 'if on transient output

                End If 'if checkarchive

                If TankPtr.TankDrainedFlag Then
                    Dim MessageArray As New List(Of String)
                    MessageArray.Add(JctObj(JIN).NumberAndName(False, 1, True))
                    ' Unlike the surge tank messages, tank times carry a " seconds" suffix.
                    MessageArray.Add(TankPtr.TankDrainedTime & " seconds")
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.TankDrained, MessageArray, JctObj(JIN).Number, False)
                End If

                If TankPtr.TankOverflowFlag Then
                    Dim MessageArray As New List(Of String)
                    MessageArray.Add(JctObj(JIN).NumberAndName(False, 1, True))
                    MessageArray.Add(TankPtr.TankOverflowTime & " seconds")
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.TankOverflow, MessageArray, JctObj(JIN).Number, False)

                End If

                TankPtr = Nothing
            End If 'tank
        Next J


        ' The file is closed only when this routine opened it in archive mode; the failed-open
        ' path skips this through Routine_Exit.
        If CheckArchive = True And TransOpen = False Then
            Call TransOutFile.CloseFile(False)
        End If

Routine_Exit:

    End Sub


    '********************************************************************************
    '*  Function: CheckInfinitePipeCavitation()
    '*    Modified: 6/9/03
    '*        It was possible for cavitation to have already occured but the result
    '*        would remain valid (in the transient output file) for several timesteps
    '*        until the next iteration or time step.  In that case, CheckJct concluded
    '*        the junction was cavitating because the transient output file showed a
    '*        value below the vapor pressure.  However, this new solution to the
    '*        junction would not change anything at the connected pipe node making
    '*        this result invalid and deceiving.  Now we look at the pipe connected
    '*        to the cavitating infinite pipe junction and determine whether cavitation
    '*        was reached at the pipe or at the junction.  Only then will we produce the
    '*        infinite pipe cavitation error message.
    '********************************************************************************
    Friend Sub CheckInfinitePipeCavitation()

        Dim JctIN As Integer, PipeIN As Integer, PStep As Long, ErrMsg As List(Of String)
        Dim MinPress As Double
        Dim CavitatedJct As Boolean

        ' In EXE_Mode any runtime error moves on to the next statement, so one bad junction does
        ' not stop the loop.
        If EXE_Mode Then On Error Resume Next


        ' Steady-state analyses and runs without a cavitation model have nothing to check.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Sub
        If ComponentData.TransientControl.CavitationModel = transientCavitateEnum.NoCavitation Then Exit Sub

        PStep = 0

        ' Unlike the tank checks, the file is opened without recording its prior state. It is
        ' closed at the end unless UseOutputFileOnly is set.
        Call TransOutFile.OpenFile(False, -1, False, False)

        If TransOutFile.FileIsOpen = False Then
            Exit Sub
        End If

        For JctIN = 1 To MaxJctIndex
            CavitatedJct = False
            Select Case JctObj(JctIN).JctType
                ' Only flow and pressure junctions set as infinite pipes are examined; every other
                ' junction type falls through to the empty Case Else.
                Case modJunctionTypeEnum.FLOW, modJunctionTypeEnum.PRESSURE
                    If JctObj(JctIN).SpecificJunctionType.TransientSpecialCondition = transientSpecConEnums.transientSpecConInfinitePipe Then
                        ' A junction already flagged as cavitating is reported directly. Otherwise
                        ' the connected pipe section found by GetConnectingPipeSectionNums is
                        ' checked, so a low pressure seen only at the junction does not trigger
                        ' the message.
                        If JctObj(JctIN).SpecificJunctionType.InfinitePipeCavitationReached Then
                            CavitatedJct = True
                        Else
                            Call GetConnectingPipeSectionNums(JctIN, PipeIN, PStep, 0, -1)
                            MinPress = TransOutFile.GetMaxMinTransWHSummaryValue(transFilePipeEnum.transFilePipePressureStatic, PipeObj(PipeIN).Number, PStep,
                        MaxMinEnum.MinFlag, "None", True)
                            ' The pipe section's minimum static pressure is compared with the
                            ' pipe's vp(1). For example, a minimum of 0.2 against vp(1) of 0.5
                            ' marks the junction as cavitated.
                            If MinPress < PipeObj(PipeIN).vp(1) Then CavitatedJct = True
                        End If
                        If CavitatedJct Then
                            ErrMsg = New List(Of String)
                            ErrMsg.Add(JctObj(JctIN).NumberAndName(False, 1, True))
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.JctCavitatesInfinitePipeUnsupporded, ErrMsg, JctObj(JctIN).Number, False)
                        End If
                    End If
                Case Else
            End Select
        Next JctIN

        If Not UseOutputFileOnly Then
            Call TransOutFile.CloseFile(False)
        End If

    End Sub


    ''' <summary>
    ''' Checks every pipe with a PartialFullPct of zero or more, finds its higher end junction, and
    ''' collects at most one problem text per pipe on a General_Info_Form. It then asks the user
    ''' whether to continue, or writes the list to the batch log.
    ''' </summary>
    Friend Sub CheckPartialFullPipeSetup()
        ' SNumb counts each problem except the two-section case, which goes into ONumb. Both start
        ' at zero, and their sum decides whether anything is shown.
        Dim PipeIN As Integer, JIN As Integer, SNumb As Long, ONumb As Long
        Dim ErrMsg As String, tempMsg As String
        ' The form is created even when no pipe has a problem, so it is disposed at the end in
        ' every path.
        Dim General_Info As New General_Info_Form


        For PipeIN = 1 To MaxPipeIndex
            With PipeObj(PipeIN)
                ' A negative PartialFullPct leaves the pipe out of every check.
                If .PartialFullPct >= 0 Then
                    ErrMsg = ""
                    ' The higher end is chosen from the two elevations: a higher end 2 selects the
                    ' downstream junction, a higher end 1 selects the upstream one, and equal
                    ' elevations are reported as horizontal.
                    If .PipeElevationFeet(2) > .PipeElevationFeet(1) Then
                        JIN = .DownstreamJctIndex
                    ElseIf .PipeElevationFeet(1) > .PipeElevationFeet(2) Then
                        JIN = .UpstreamJctIndex
                    Else
                        SNumb = SNumb + 1
                        JIN = 0
                        ErrMsg = "Pipe is horizontal."
                    End If

                    ' Junction rules run only when a high end was found; a later check runs only
                    ' while ErrMsg is still empty, so the first problem found wins.
                    If JIN > 0 And Len(ErrMsg) = 0 Then
                        With JctObj(JIN)
                            Select Case .JctType
                                Case modJunctionTypeEnum.AIR_VALVE
                                    ' An Air Valve fails whenever its special condition is
                                    ' positive. With no special condition, it also fails when the
                                    ' pipe starts below 100 percent and PipeClosedBy is empty.
                                    If .SpecialCondition > 0 Then
                                        SNumb = SNumb + 1
                                        ErrMsg = "Cannot use a pipe as partially full with the Air Valve junction" & _
                                              AddParen(JctObj(JIN).NumberAndName(True, 1, True), True) & "special condition enabled."

                                    ElseIf PipeObj(PipeIN).PartialFullPct >= 0 And
                                               PipeObj(PipeIN).PartialFullPct < 100 And
                                               Len(PipeObj(PipeIN).PipeClosedBy) = 0 Then
                                        'Air Valve Junction precedes closed() Pipes
                                        SNumb = SNumb + 1
                                        ErrMsg = "Cannot start a pipe as partially full with a Air Valve junction " &
                                            AddParen(JctObj(JIN).NumberAndName(True, 1, True), False) & "."
                                    End If

                                Case modJunctionTypeEnum.SPRAY_DISCHARGE
                                    ' Spray Discharge fails with more than two pipes, or when the
                                    ' pipe starts below 100 percent and the special condition
                                    ' equals 1.
                                    If .NumberOfPipes > 2 Then
                                        SNumb = SNumb + 1
                                        ErrMsg = "Cannot use a Spray Discharge junction" &
                                            AddParen(JctObj(JIN).NumberAndName(True, 1, True), True) & "with more than two pipes."
                                    ElseIf PipeObj(PipeIN).PartialFullPct < 100 And .SpecialCondition = 1 Then
                                        SNumb = SNumb + 1
                                        ErrMsg = "Cannot start a pipe as partially full with the Spray Discharge junction " &
                                            AddParen(JctObj(JIN).NumberAndName(True, 1, True), True) & "closed."
                                    End If
                                Case modJunctionTypeEnum.PRESSURE
                                    If .NumberOfPipes > 2 Then
                                        SNumb = SNumb + 1
                                        ErrMsg = "Cannot use an Assigned Pressure junction" &
                                            AddParen(JctObj(JIN).NumberAndName(True, 1, True), True) & "with more than two pipes."
                                    End If
                                Case modJunctionTypeEnum.VALVE
                                    ' A Valve at the high end fails with more than one pipe, or
                                    ' when the pipe starts below 100 percent and the special
                                    ' condition equals 1.
                                    If .NumberOfPipes > 1 Then
                                        SNumb = SNumb + 1
                                        ErrMsg = "Outlet is below inlet and inlet is connected to a Valve junction " &
                                                AddParen(JctObj(JIN).NumberAndName(True, 1, True), False) & "."
                                    ElseIf PipeObj(PipeIN).PartialFullPct < 100 And .SpecialCondition = 1 Then
                                        SNumb = SNumb + 1
                                        ErrMsg = "Cannot start a pipe as partially full with the Valve junction" &
                                            AddParen(JctObj(JIN).NumberAndName(True, 1, True), True) & "closed."
                                    End If
                                ' Any junction type not listed above is rejected outright as a
                                ' high end.
                                Case Else
                                    SNumb = SNumb + 1
                                    ErrMsg = "Cannot use a " & JunctionTypeText(JctObj(JIN).JctType) & " as the high elevation junction."
                            End Select
                        End With 'Junction
                    End If
                    'Check other sections
                    If Len(ErrMsg) = 0 And .PartialFullPct < 100 Then
                        Dim LegIndex As Integer = .PipeInWhichLeg
                        If SolverLegObj(LegIndex).LegType < legTypeEnum.Pressurized_Pipe Then
                            SNumb = SNumb + 1
                            ErrMsg = "Pipe is starting at partially full, and this is only valid during steady-state" &
                                    " if the pipe will have zero flowrate such as a closed pipe."
                        End If
                    End If
                    'Check number of pipe sections
                    If Len(ErrMsg) = 0 Then
                        ' One section counts toward SNumb and two sections toward ONumb; three or
                        ' more pass without a message.
                        If .NSections = 1 Then
                            SNumb = SNumb + 1
                            ErrMsg = "Pipe only has one section, which will not allow tracking of partially full pipe level during transient simulation. You should resection the system using the Section Pipes window with more sections in the controlling pipe."
                        ElseIf .NSections = 2 Then
                            ONumb = ONumb + 1
                            ErrMsg = "Pipe has two sections, which may not be enough to allow tracking of partially full pipe level during transient simulation. You can resection the system using the Section Pipes window with more sections in the controlling pipe."
                        End If
                    End If
                    General_Info.Text = "Problems With Partially Full Pipe Feature"
                    General_Info.LBL_Header.Text = "The following pipes have or may have improper use of the partially full pipe feature:"

                    ' Only pipes with a problem text are added to the list box, each prefixed with
                    ' the pipe's number and name.
                    If Len(ErrMsg) > 0 Then
                        tempMsg = "Pipe " & .NumberAndName(False, 1, True) & " - " & ErrMsg
                        AddStringArrayToListBox(General_Info.LST_Info, tempMsg, False)
                    End If
                End If 'Partially Full Pipe
            End With 'pipe
        Next PipeIN

        ' Interactively, any answer other than OK sets SolverError and returns. Batch mode has no
        ' prompt; it logs the form and sets BatchFileError.
        If SNumb + ONumb > 0 Then
            If Not BatchMode Then
                General_Info.LBL_Question.Text = "Continue with run?"
                General_Info.ShowOKCancel()
                General_Info.ShowDialog()
                If General_Info.DialogResult <> System.Windows.Forms.DialogResult.OK Then
                    If SNumb + ONumb > 0 Then SolverError = SolverErrorEnum.IMPROPER_PARTIAL_PIPE
                    General_Info.Dispose()
                    Exit Sub
                End If
            Else
                'Batch Mode
                General_Info.PrintFormToBatchLog(True)  'batchlog written to
                BatchFileError = True
            End If
            General_Info.Dispose()
            General_Info = Nothing
        End If
        ' On the OK and batch paths General_Info was already set to Nothing, so this disposes the
        ' form only when no problem was found or it was otherwise left.
        If General_Info IsNot Nothing Then General_Info.Dispose()

    End Sub


    '********************************************************************************
    '*  Function: dbgPrintSectioning()
    '*    Purpose: Print to the Immediate Window the value of key variables for
    '*            Checking Sectioning Protocol
    '*
    '********************************************************************************
    Friend Sub dbgPrintSectioning()
        Dim J As Integer
        Dim TempPipe As Pipe_Cls

        ' Nothing runs in EXE_Mode or when there are no pipes.
        If EXE_Mode Then Exit Sub

        If MaxPipeIndex = 0 Then Exit Sub


        ' As a side effect, SolveMod.PipeTagArray and PipeIndexFromRow are rebuilt. Pipe numbers
        ' are loaded with their indices and sorted together, so each row keeps its own pipe index.
        ReDim SolveMod.PipeTagArray(MaxPipeIndex)
        ReDim SolveMod.PipeIndexFromRow(MaxPipeIndex)

        For J = 1 To MaxPipeIndex
            SolveMod.PipeTagArray(J) = PipeObj(J).Number
            SolveMod.PipeIndexFromRow(J) = J
        Next

        Call CommonSort.Sort_Integer_Array_With_IntegerData(SolveMod.PipeTagArray,
                                   SolveMod.PipeIndexFromRow, MaxPipeIndex, False)


        For J = 1 To MaxPipeIndex
            TempPipe = PipeObj(SolveMod.PipeIndexFromRow(J))

            TempPipe = Nothing
        Next
    End Sub


    '********************************************************************************
    '*  Sub: CheckForMaxMessages()
    '********************************************************************************
    Friend Sub CheckForMaxMessages()
        Dim JctList() As Integer
        Dim JctIndexList() As Integer
        ' Both lists are sized to every junction before the limit test, with slot 0 unused.
        ReDim JctList(0 To MaxJctIndex)
        ReDim JctIndexList(0 To MaxJctIndex)
        ' A limit of −1 turns this check off.
        If OutputData.MaxMesagesPerJct = -1 Then Exit Sub
        Dim NumJct As Integer = 0
        For JIN = 1 To MaxJctIndex
            With JctObj(JIN)
                ' Only junctions strictly over the limit are collected; a count equal to the limit
                ' is not reported.
                If .NumTransientMessages > OutputData.MaxMesagesPerJct Then
                    NumJct += 1
                    JctList(NumJct) = .Number
                    JctIndexList(NumJct) = JIN
                End If
            End With
        Next
        If NumJct = 0 Then Exit Sub
        ' The lists are trimmed to the junctions found and sorted by junction number with their
        ' indices carried along, so the JctMaxMsgs messages are added in that sorted order.
        ReDim Preserve JctList(0 To NumJct)
        ReDim Preserve JctIndexList(0 To NumJct)
        Call Sort_Integer_Array_With_IntegerData(JctList, JctIndexList, NumJct, False)
        For J = 1 To NumJct
            Dim MsgList As New List(Of String)
            MsgList.Add(JctObj(JctIndexList(J)).NumberAndName(False, 1, False))
            MessageManager.addMessage(MessageMgr.messageTypeEnum.JctMaxMsgs, MsgList, JctObj(JctIndexList(J)).Number, False)
        Next
    End Sub


End Module
