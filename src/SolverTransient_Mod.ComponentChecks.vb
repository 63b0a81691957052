' Post-run checks that scan pipes and junctions and post warnings through MessageManager.
' CheckSteadyResistance, CheckPumpAsTurbineCavitation, CheckAirValveCavitation and
' CheckAirValveAirVolumeExceedsPipeVolume each open TransOutFile, read max/min summary values per
' pipe or junction, and close the file only when UseOutputFileOnly is False. The other routines
' read solver state on PipeObj and JctObj directly. ControlValveFailureCheck is the only one that
' sets SolverError, and it lists the offending junctions in a dialog or in the batch log. Option
' Compare Text makes the string Select Case and = / <> comparisons below case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolverTransient_Mod

    ''' <summary>
    ''' Check for pipes where friction as determined based on the average flow does not agree
    ''' with the friction as determine based on the min or max flow. This may indicate that
    ''' the user should use the Waterhammer model.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub CheckSteadyResistance()

        ' Passed as the column group to every max/min lookup; it stays 0 throughout.
        Dim ColumnGroup As Long

        ' In EXE_Mode a runtime error moves on to the next statement, so the loop keeps going and
        ' variables such as MaxFlow or fTrans may keep values from the previous pipe.
        If EXE_Mode Then On Error Resume Next
        ' A steady-only analysis has no transient output to compare against.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Sub
        ' The check is not performed when the transient friction model is TV_Simple or TV_Brunone.
        If TransientControl.TransientFrictionModel = transientFrictionModelEnum.TV_Simple Or _
            TransientControl.TransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then Exit Sub

        Dim fSteady, fTrans As Double
        Dim PipeIndex, Irow As Integer
        Dim RatioCriteria As Double
        Dim QMax, MaxFlow, MinFlow As Double

        ColumnGroup = 0
        ' Two-sided factor: a pipe is flagged when fSteady/fTrans is above 2 or below 0.5, e.g.
        ' 0.04/0.015 = 2.67 is flagged and 0.02/0.015 = 1.33 is not.
        RatioCriteria = 2.0#

        ' If the output file cannot be opened the check is abandoned silently and no messages are
        ' posted.
        TransOutFile.OpenFile(False, -1, False, False)
        If TransOutFile.FileIsOpen = False Then Exit Sub

        ' Rows are walked in display order; PipeIndexFromRow maps each row to the PipeObj index
        ' actually used.
        For Irow = 1 To MaxPipeIndex

            PipeIndex = PipeIndexFromRow(Irow)

            ' Flags are declared inside the loop so each pipe starts with all of them False.
            Dim ConstFlag As Boolean = False
            Dim CriteriaMet As Boolean = False
            Dim FlowExceeded As Boolean = False
            Dim LowFlow As Boolean = False

            With PipeObj(PipeIndex)
                Select Case .RoughnessType

                    Case PipeRoughnessTypeEnum.fConstant, PipeRoughnessTypeEnum.fRangeAlbertson

                        'Don't check algorthims that are always steady (don't change)

                    Case Else

                        ' The steady friction reference flow is the magnitude of the steady-state
                        ' pipe flow.
                        QMax = Math.Abs(.OutputFlowPipe)
                        If QMax = 0 Then
                            ConstFlag = True
                            ' Zero steady flow gets a substitute mass flow of rho * area * 5, e.g.
                            ' rho 62.4 and area 0.0873 gives about 27.2; ConstFlag records that
                            ' the steady friction is estimated rather than actual.
                            QMax = .rho * .Area(diaChangeEnum.diaSolverReduced) * 5 'Use velocity of 5 ft/sec for zero flow
                        End If

                        ' This call and the one after QMax is recomputed differ only in the sixth
                        ' argument (True here, False there), so the two factors are compared at
                        ' different flows and with that setting changed.
                        fSteady = f_factor(PipeIndex, QMax, -1, False, -1, True, -1)

                        ' Without a cavitation model a single mass-flow column is read; with one,
                        ' the upstream and downstream mass flows are combined as the larger of the
                        ' two maxima and the smaller of the two minima.
                        If TransientControl.CavitationModel = CavitationModelEnum.None Then
                            MaxFlow = TransOutFile.GetMaxMinWHValueOverall(transFilePipeEnum.transFilePipeMassFlow, _
                            .Number, ColumnGroup, MaxMinEnum.MaxFlag, "None", True)
                            MinFlow = TransOutFile.GetMaxMinWHValueOverall(transFilePipeEnum.transFilePipeMassFlow, _
                            .Number, ColumnGroup, MaxMinEnum.MinFlag, "None", True)
                        Else
                            MaxFlow = TransOutFile.GetMaxMinWHValueOverall(transFilePipeEnum.transFilePipeMassFlowUp, _
                            .Number, ColumnGroup, MaxMinEnum.MaxFlag, "None", True)
                            MaxFlow = Maximum(MaxFlow, _
                            TransOutFile.GetMaxMinWHValueOverall(transFilePipeEnum.transFilePipeMassFlowDown, _
                            .Number, ColumnGroup, MaxMinEnum.MaxFlag, "None", True))
                            MinFlow = TransOutFile.GetMaxMinWHValueOverall(transFilePipeEnum.transFilePipeMassFlowUp, _
                            .Number, ColumnGroup, MaxMinEnum.MinFlag, "None", True)
                            MinFlow = Minimum(MinFlow, _
                            TransOutFile.GetMaxMinWHValueOverall(transFilePipeEnum.transFilePipeMassFlowDown, _
                            .Number, ColumnGroup, MaxMinEnum.MinFlag, "None", True))
                        End If

                        ' Peak transient flow magnitude in either direction, e.g. MaxFlow 10 and
                        ' MinFlow -25 give 25.
                        QMax = Maximum(MaxFlow, Math.Abs(MinFlow))
                        fTrans = f_factor(PipeIndex, QMax, -1, False, -1, False, -1)

                        ' Both bounds are tested so friction much higher or much lower in the
                        ' transient is reported.
                        If fSteady / fTrans > RatioCriteria Then CriteriaMet = True
                        If fSteady / fTrans < (1 / RatioCriteria) Then CriteriaMet = True

                        ' Peak velocity is QMax/(A*rho); for a pipe that had no steady flow, any
                        ' velocity above 0.0001 marks it as LowFlow.
                        If ConstFlag And (QMax / (.Area(diaChangeEnum.diaSolverReduced) * .rho) > 0.0001) Then LowFlow = True

                        ' Zero-steady-flow pipes are reported only through LowFlow and never on
                        ' the ratio alone; pipes with real steady flow are reported only when the
                        ' ratio criterion is met.
                        If LowFlow Then
                            ' If ConstFlag is true and the velocity exceeds 0.0001 ft/sec, then display the message anyway
                            FlowExceeded = True
                        ElseIf CriteriaMet And ConstFlag = False Then
                            FlowExceeded = True
                        Else
                            FlowExceeded = False
                        End If

                        If FlowExceeded Then
                            Dim MessageDataStrings As New List(Of String)
                            MessageDataStrings.Add(PipeObj(PipeIndex).NumberAndName(False, 1, True))
                            Dim MessCode As MessageMgr.messageTypeEnum
                            ' The message type tells the user whether fSteady came from the 5
                            ' ft/sec estimate or from the actual steady flow.
                            If ConstFlag Then
                                MessCode = MessageMgr.messageTypeEnum.ConstFrictionFactorsUsedInTransAnalysisFrictionEstimated
                            Else
                                MessCode = MessageMgr.messageTypeEnum.ConstFrictionFactorsUsedInTransAnalysisSteadyStFriction
                            End If
                            ' Message data order is pipe name, steady friction factor, then
                            ' transient friction factor, each formatted with 3 as the digits
                            ' argument.
                            MessageDataStrings.Add(FormattedNumber(fSteady, fSteady, fSteady, 3))
                            MessageDataStrings.Add(FormattedNumber(fTrans, fTrans, fTrans, 3))
                            MessageManager.addMessage(MessCode, MessageDataStrings, .Number, False)
                        End If

                End Select

            End With
        Next Irow

        ' When UseOutputFileOnly is True the transient file is left open after the check.
        If UseOutputFileOnly = False Then TransOutFile.CloseFile(False)

    End Sub

    ''' <summary>
    ''' For check valves using dimensional performance data, compares the downstream pipe size with
    ''' the reference size of the selected built-in data source and warns, with a recommended
    ''' reducer size where one applies, when they differ by more than one inch.
    ''' </summary>
    Friend Sub CheckPipeSizeValidForCheckValveType()

        'Checks to see if the reference size and actual pipe size match

        Dim CVSizeDefined, CVSizeDefinedInch, SizeStr, SizeStrBest, SizeDef, CVSizeRef, DefLoc, _
            CVReducerDiameterInchString As String
        Dim Jindex, i, DownstreamPipeIndex, Irow As Integer
        Dim DefaultCVInletDiameterInch, PipeSize As Single
        Dim UseInch As Boolean

        For Irow = 1 To MaxJctIndex
            Jindex = JctIndexFromRow(Irow)
            With JctObj(Jindex)
                ' GoTo NextJct jumps to the label just before Next, skipping the rest of this
                ' junction.
                If Not .JctType = JunctionLocalType.CHECKVALVE Then GoTo NextJct
                If .JCheckValve.PerformanceDataType <> checkvalvePerformanceDataType.Dimensional Then GoTo NextJct
                ' Each recognised data source sets its nominal reference size and the description
                ' shown in the message; any other source is not checked.
                Select Case .JCheckValve.DynamicPerformanceDataSource

                    Case DynamicDimensionalPerformanceDataEnum.MovingBall
                        CVSizeDefined = "4 inch" : SizeDef = "Moving Ball DN 100 (T)"
                    Case DynamicDimensionalPerformanceDataEnum.FullOpenSwing
                        CVSizeDefined = "4 inch" : SizeDef = "Swing DN 100 (T)"
                    Case DynamicDimensionalPerformanceDataEnum.SplitWeak
                        CVSizeDefined = "8 inch" : SizeDef = "Split-Disc Weak DN 200 (T)"
                    Case DynamicDimensionalPerformanceDataEnum.SplitStrong
                        CVSizeDefined = "8 inch" : SizeDef = "Split-Disc Strong DN 200 (T)"
                    Case DynamicDimensionalPerformanceDataEnum.NozzleWeak
                        CVSizeDefined = "12 inch" : SizeDef = "Nozzle Weak DN 300 (T)"
                    Case DynamicDimensionalPerformanceDataEnum.NozzleStrong
                        CVSizeDefined = "12 inch" : SizeDef = "Nozzle Strong DN 300 (T)"
                    Case DynamicDimensionalPerformanceDataEnum.CompSwing
                        CVSizeDefined = "8 inch" : SizeDef = "Swing DN 200 (B)"
                    Case DynamicDimensionalPerformanceDataEnum.CompSwingRH
                        CVSizeDefined = "8 inch" : SizeDef = "Resilient Hinge DN 200 (B)"
                    Case DynamicDimensionalPerformanceDataEnum.CompSwingRHSp
                        CVSizeDefined = "8 inch" : SizeDef = "Resilient Hinge With Spring DN 200 (B)"
                    Case DynamicDimensionalPerformanceDataEnum.CompSilent
                        CVSizeDefined = "8 inch" : SizeDef = "Silent DN 200 (B)"
                    Case DynamicDimensionalPerformanceDataEnum.CompDualDisc
                        CVSizeDefined = "8 inch" : SizeDef = "Dual Disc DN 200 (B)"
                    Case DynamicDimensionalPerformanceDataEnum.CompTilted
                        CVSizeDefined = "8 inch" : SizeDef = "Tilted-Disc DN 200 (B)"
                    Case DynamicDimensionalPerformanceDataEnum.CompBall
                        CVSizeDefined = "8 inch" : SizeDef = "Ball DN 200 (B)"
                    Case Else
                        GoTo NextJct
                End Select

                ' The nominal inch size is translated to its metric string form and to a numeric
                ' inch value for the tolerance test.
                Select Case CVSizeDefined
                    Case "4 inch"
                        CVSizeDefinedInch = "100 mm"
                        DefaultCVInletDiameterInch = 4
                    Case "8 inch"
                        CVSizeDefinedInch = "200 mm"
                        DefaultCVInletDiameterInch = 8
                    Case "12 inch"
                        CVSizeDefinedInch = "300 mm"
                        DefaultCVInletDiameterInch = 12
                End Select

                ' Only the downstream pipe is compared with the reference size.
                DownstreamPipeIndex = JctObj(Jindex).GetDownstreamPipeIndex
                DefLoc = "P" & PipeObj(DownstreamPipeIndex).Number.ToString
                SizeStr = PipeObj(DownstreamPipeIndex).Size
                ' Pipes of this rectangular duct material are skipped; the comparison ignores case
                ' because of Option Compare Text.
                If PipeObj(DownstreamPipeIndex).Material = "Rectangular Duct - AFT Customary" Then GoTo NextJct

                ' An exact match with either the inch or the mm string (case-insensitive) is
                ' accepted without any numeric check.
                Select Case SizeStr
                    Case Is = CVSizeDefined, Is = CVSizeDefinedInch
                        GoTo NextJct
                    Case Else 'the pipe size doesn't match the assumed check valve type. But it may be close enough, so we need to do a numeric comparison.
                        ' Solver inner diameter in feet times 12 gives inches; a pipe within ±1
                        ' inch of the reference passes, e.g. 7.98 for an 8 inch reference passes
                        ' and 6.07 is reported.
                        PipeSize = PipeObj(DownstreamPipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) * 12
                        If (PipeSize < DefaultCVInletDiameterInch - 1) OrElse (PipeSize > DefaultCVInletDiameterInch + 1) Then
                            ' A size string of "None" is replaced by the numeric diameter
                            ' formatted to two decimals with an inch suffix.
                            If SizeStr <> "None" Then
                                SizeStrBest = SizeStr
                            Else
                                SizeStrBest = FormatNumber(PipeSize, 2) & " inch"
                            End If
                            ' The unit system of the message follows the pipe's size string;
                            ' String.Contains is an ordinal, case-sensitive test that Option
                            ' Compare Text does not change, so "4 INCH" selects metric.
                            If SizeStrBest.Contains("inch") Then
                                UseInch = True
                                CVSizeRef = CVSizeDefined
                            Else
                                UseInch = False
                                CVSizeRef = CVSizeDefinedInch
                            End If
                            ' The recommended size is a supported reference size: an exact
                            ' standard size string maps to itself in the chosen units, otherwise
                            ' the numeric bands 3–5, 7–9 and 11–13 inches apply, and a size such
                            ' as 10 inches gets an empty string.
                            Select Case SizeStr
                                Case Is = "4 inch", Is = "100 mm"
                                    If UseInch Then
                                        CVReducerDiameterInchString = "4 inch"
                                    Else
                                        CVReducerDiameterInchString = "100 mm"
                                    End If
                                Case Is = "8 inch", Is = "200 mm"
                                    If UseInch Then
                                        CVReducerDiameterInchString = "8 inch"
                                    Else
                                        CVReducerDiameterInchString = "200 mm"
                                    End If
                                Case Is = "12 inch", Is = "300 mm"
                                    If UseInch Then
                                        CVReducerDiameterInchString = "12 inch"
                                    Else
                                        CVReducerDiameterInchString = "300 mm"
                                    End If
                                Case Else
                                    If PipeSize >= 3 AndAlso PipeSize <= 5 Then
                                        If UseInch Then
                                            CVReducerDiameterInchString = "4 inch"
                                        Else
                                            CVReducerDiameterInchString = "100 mm"
                                        End If
                                    ElseIf PipeSize >= 7 AndAlso PipeSize <= 9 Then
                                        If UseInch Then
                                            CVReducerDiameterInchString = "8 inch"
                                        Else
                                            CVReducerDiameterInchString = "200 mm"
                                        End If
                                    ElseIf PipeSize >= 11 AndAlso PipeSize <= 13 Then
                                        If UseInch Then
                                            CVReducerDiameterInchString = "12 inch"
                                        Else
                                            CVReducerDiameterInchString = "300 mm"
                                        End If
                                    Else
                                        CVReducerDiameterInchString = ""
                                    End If
                            End Select

                            ' Message data order is junction, data source description, reference
                            ' size, downstream pipe label, pipe size, plus the recommended size
                            ' only in the with-recommendation message.
                            Dim MessageDataStrings As New List(Of String)
                            MessageDataStrings.Add(JctObj(Jindex).NumberAndName(False, 1, True))
                            MessageDataStrings.Add(SizeDef)
                            MessageDataStrings.Add(CVSizeRef)
                            MessageDataStrings.Add(DefLoc)
                            MessageDataStrings.Add(SizeStrBest)
                            If CVReducerDiameterInchString = "" Then
                                MessageManager.addMessage(MessageMgr.messageTypeEnum.CheckValveTypeRefSizeNotMatchedNoRecommendation, _
                                    MessageDataStrings, JctObj(Jindex).Number, False)
                            Else
                                MessageDataStrings.Add(CVReducerDiameterInchString)
                                MessageManager.addMessage(MessageMgr.messageTypeEnum.CheckValveTypeRefSizeNotMatchedWithRecommendation, _
                                    MessageDataStrings, JctObj(Jindex).Number, False)
                            End If

                        End If
                End Select

            End With

' Label target for every skip in the loop, so each junction moves on to the next row.
NextJct:
        Next Irow

    End Sub
    ''' <summary>
    ''' Walks all pipes by row and posts a PipeDrained message for each one whose partial-pipe flag
    ''' is set.
    ''' </summary>
    Friend Sub ChkPartialPipeEmpty()

        'This checks to see if the partial pipe air model model added air due to pipe draining.

        Dim Sindex As Integer
        Dim SectionNum As Integer = -1
        Dim i, Irow As Integer

        For Irow = 1 To MaxPipeIndex
            Sindex = PipeIndexFromRow(Irow)
            With PipeObj(Sindex)
                If .PartialPipeEmptiedFlag = True Then
                    ' Only drain times strictly after the transient start time are reported; a
                    ' pipe flagged at the start time itself gets no message.
                    If .PartialPipeEmptiedTime > TransientControl.StartTimeSeconds Then
                        Dim MessageDataStrings As New List(Of String)
                        MessageDataStrings.Add(PipeObj(Sindex).NumberAndName(False, 1, True))
                        ' The drain time is numeric and becomes a string here through the implicit
                        ' conversion allowed by Option Strict Off.
                        MessageDataStrings.Add(PipeObj(Sindex).PartialPipeEmptiedTime)
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeDrained, MessageDataStrings, _
                            PipeObj(Sindex).Number, False)
                    End If
                End If
            End With
        Next Irow

    End Sub

    ''' <summary>
    ''' Reads a warning flag already stored on each pump junction and turns it into a message; no
    ''' calculation is done here.
    ''' </summary>
    Friend Sub ChkPumpFourQuadValid()

        'if pump has 4-quadrant characteristics but pipe has reverse flow, present warning message

        Dim Jindex, Irow As Integer

        For Irow = 1 To MaxJctIndex
            Jindex = JctIndexFromRow(Irow)
            ' Non-pump junctions jump straight to the loop label.
            If JctObj(Jindex).JctType <> JunctionLocalType.PUMP Then GoTo NextJct

            With JctObj(Jindex).JPump
                ' Message data carries only the junction name, built with False as the third
                ' NumberAndName argument, unlike most other checks here.
                If .TransWarnFlag_FourQuadForcedToBEP = True Then
                    Dim MessageDataStrings As New List(Of String)
                    MessageDataStrings.Add(JctObj(Jindex).NumberAndName(False, 1, False))
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpZeroFlowSteadySt, _
                        MessageDataStrings, JctObj(Jindex).Number, False)
                End If
            End With
NextJct:
        Next Irow

    End Sub


    ''' <summary>
    ''' Reviews the steady-state results of every air valve junction, reaching them through the
    ''' JctAirValve list rather than scanning all junctions.
    ''' </summary>
    Friend Sub ChkAirValveInitialConditions()

        'check to see if the valve is open but has inlet pressure less than the valve crack pressure

        Dim Jindex, j As Integer
        Dim CrackPressurePSI, CrackPressure As Single

        'check steady state conditions
        For j = 1 To ComponentData.NumberOfComponentTypes(JunctionLocalType.AIRVALVE)
            ' JctAirValve entries carry the junction index, so the count from ComponentData sets
            ' how many air valves are examined.
            Jindex = JctAirValve(j).JctIndex

            With JctObj(Jindex).JAirValve
                ' Flags a valve with no special condition whose steady stagnation pressure, in
                ' psia, is below its crack pressure in psia.
                If JctObj(Jindex).OutputPressureStag < .CrackPressurePSIA And _
                    JctObj(Jindex).SpecialCondition = SpecialConditionEnum.NoCondition Then

                    ' Despite its name, CrackPressurePSI holds the junction's steady pressure
                    ' converted from psia into the units the crack pressure was entered in, so
                    ' both numbers in the message share units.
                    CrackPressurePSI = ConvertPressure(JctObj(Jindex).OutputPressureStag, "psia", .CrackPressureUnits, -1)
                    CrackPressure = .CrackPressure

                    Dim MessageDataStrings As New List(Of String)
                    MessageDataStrings.Add(JctObj(Jindex).NumberAndName(False, 1, True))
                    ' Message data order is junction name, steady pressure, then crack pressure,
                    ' each formatted to OutputData.Digits and wrapped by AddParen with the unit
                    ' text.
                    MessageDataStrings.Add(AddParen(FormattedNumber(CrackPressurePSI, CrackPressurePSI, CrackPressurePSI, OutputData.Digits) & " " & .CrackPressureUnits.Trim, False))
                    MessageDataStrings.Add(AddParen(FormattedNumber(CrackPressure, CrackPressure, CrackPressure, OutputData.Digits) & " " & .CrackPressureUnits.Trim, False))
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.VacBreakValvSteadyStPressureBelowCracking, _
                        MessageDataStrings, JctObj(Jindex).Number, False)
                End If
            End With
        Next

    End Sub


    ''' <summary>
    ''' Scans junction indices 1 to MaxJctIndex directly, without the row mapping, for control
    ''' valves that must control in steady state but whose steady state is VALVESTATECONTROL with no
    ''' transient and no special condition. Any such valve sets TRANSIENT_INPUT_ERROR and is listed
    ''' for the user.
    ''' </summary>
    Friend Sub ControlValveFailureCheck()
        'check to see if there are control valves have negative Cv values 
        '(Indicates a failure; run cannot proceed)

        Dim k, cnt, cnt2 As Integer
        ' The info form is always created and is disposed at the end, even when nothing is listed.
        Dim General_Info_Form1 As New General_Info_Form

        cnt = 0
        cnt2 = 0

        For k = 1 To MaxJctIndex
            With JctObj(k)
                If .JctType = JunctionLocalType.CONTROLVALVE Then
                    If .JControlValve.AlwaysControl And Not (.JControlValve.ValveType = ControlValveTypeEnum.DIRECTIONALFLOW) _
                        And Not .JControlValve.TransientExists And .SpecialCondition = 0 And .JControlValve.ValveState = ValveStateEnum.VALVESTATECONTROL Then
                        ' The header text is set only on the first offending valve; later ones are
                        ' just appended to the list.
                        If cnt2 = 0 Then
                            General_Info_Form1.LBL_Header.Text = "These control valve junctions are modeled as 'Always Control During Steady-State' and" & _
                                " cannot achieve control. The transient cannot be run."
                        End If
                        cnt2 = cnt2 + 1
                        cnt = cnt + 1
                        General_Info_Form1.LST_Info.Items.Add("Junction " & .NumberAndName(False, 1, False))
                        ' Callers must test SolverError after this check to stop the transient
                        ' run.
                        SolverError = SolverErrorEnum.TRANSIENT_INPUT_ERROR
                    End If
                End If
            End With
        Next k

        If cnt > 0 Then
            With General_Info_Form1
                .Text = "Incorrect or Missing Required Data"
                If cnt2 = 0 Then .LBL_Header.Text = "These junctions have problems with input data:"
                ' Interactive runs show the list as a modal dialog; batch runs write it to the
                ' batch log and set BatchFileError.
                If Not BatchMode Then
                    'Put up the message form.
                    .ShowData(0, 0, True)
                    .ShowDialog()
                Else
                    'put the info in the batch log.
                    .PrintFormToBatchLog(True)
                    BatchFileError = True
                End If
            End With
        End If
        'unload form
        General_Info_Form1.Dispose()
        General_Info_Form1 = Nothing

    End Sub

    ''' <summary>
    ''' This checks to see if the pump is operating as a turbine and water is vapor pressure
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub CheckPumpAsTurbineCavitation()

        ' Flags pump-as-turbine junctions where the minimum transient static pressure on either
        ' adjacent pipe section reaches vapor pressure.
        Dim k1 As Integer
        Dim ColumnGroup As Long
        Dim Pres1cp, Pres2cp As Single
        Dim ups, down As Integer
        Dim itemp1, itemp2 As Long
        Dim hasCavitated As Boolean

        ' Errors skip to the next statement in EXE_Mode, so a failed lookup can leave a pressure
        ' value from the previous junction.
        If EXE_Mode Then On Error Resume Next
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Sub
        ' With no cavitation model the check does not run.
        If TransientControl.CavitationModel = CavitationModelEnum.None Then Exit Sub
        ColumnGroup = 0

        TransOutFile.OpenFile(False, -1, False, False)
        ' The check posts nothing if the transient output file cannot be opened.
        If TransOutFile.FileIsOpen = False Then Exit Sub

        For k1 = 1 To MaxJctIndex
            hasCavitated = False
            With JctObj(k1)
                If .JctType = JunctionLocalType.PUMP Then
                    If JctObj(k1).JPump.PumpCategory = PumpTypeEnum.PUMPASTURBINE Then
                        ' Only pumps with no special condition are examined.
                        If .SpecialCondition = SpecialConditionEnum.NoCondition Then

                            'Use minimum pressure of the values of the pipes on each side of the junction
                            GetConnectingPipeSectionNums(k1, ups, itemp1, down, itemp2)

                            ' Minimum static pressure over the transient at the pipe section
                            ' touching the junction; the section numbers come from
                            ' GetConnectingPipeSectionNums.
                            Pres1cp = TransOutFile.GetMaxMinTransWHSummaryValue( _
                                transFilePipeEnum.transFilePipePressureStatic, PipeObj(ups).Number, itemp1, _
                                MaxMinEnum.MinFlag, "None", True)
                            Pres2cp = TransOutFile.GetMaxMinTransWHSummaryValue( _
                                transFilePipeEnum.transFilePipePressureStatic, PipeObj(down).Number, itemp2, _
                                MaxMinEnum.MinFlag, "None", True)

                            ' Vapor pressure is taken from vp(1) of each pipe; reaching it on
                            ' either side counts, and ElseIf keeps it to at most one message per
                            ' junction.
                            If Pres1cp <= PipeObj(ups).vp(1) Then
                                hasCavitated = True
                            ElseIf Pres2cp <= PipeObj(down).vp(1) Then
                                hasCavitated = True
                            End If

                            If hasCavitated Then
                                Dim MessageDataStrings As New List(Of String)
                                MessageDataStrings.Add(JctObj(k1).NumberAndName(False, 1, True))
                                MessageManager.addMessage(MessageMgr.messageTypeEnum.JctCavitatesPumpAsTurbine, MessageDataStrings, _
                                    JctObj(k1).Number, False)
                            End If

                        End If
                    End If
                End If
            End With
        Next k1

        ' The file is left open when UseOutputFileOnly is True.
        If UseOutputFileOnly = False Then TransOutFile.CloseFile(False)

    End Sub

    ''' <summary>
    ''' Flags air valve junctions where the minimum transient static pressure in an adjacent pipe
    ''' section reaches vapor pressure; a single-pipe air valve is checked on its upstream side
    ''' only.
    ''' </summary>
    Friend Sub CheckAirValveCavitation()

        Dim k1 As Integer
        Dim ColumnGroup As Long
        Dim MinPresUpc, MinPresDownc As Single
        Dim ups, down As Integer
        Dim ups12, down12 As Long
        Dim hasCavitated As Boolean

        If EXE_Mode Then On Error Resume Next
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Sub
        ' With no cavitation model the check does not run.
        If TransientControl.CavitationModel = CavitationModelEnum.NONE Then Exit Sub
        ColumnGroup = 0

        TransOutFile.OpenFile(False, -1, False, False)
        If TransOutFile.FileIsOpen = False Then Exit Sub

        For k1 = 1 To MaxJctIndex
            hasCavitated = False
            Select Case JctObj(k1).JctType
                Case JunctionLocalType.AIRVALVE
                    ' Only air valves with no special condition are examined.
                    If JctObj(k1).SpecialCondition = 0 Then
                        'Use minimum pressure of the values of the pipes on each side of the junction

                        GetConnectingPipeSectionNums(k1, ups, ups12, down, down12)

                        MinPresUpc = TransOutFile.GetMaxMinTransWHSummaryValue( _
                            transFilePipeEnum.transFilePipePressureStatic, PipeObj(ups).Number, ups12, _
                            MaxMinEnum.MinFlag, "None", True)
                        ' A down value of 0 means no downstream pipe, so no downstream pressure is
                        ' read.
                        If down <> 0 Then
                            MinPresDownc = TransOutFile.GetMaxMinTransWHSummaryValue( _
                            transFilePipeEnum.transFilePipePressureStatic, PipeObj(down).Number, down12, _
                            MaxMinEnum.MinFlag, "None", True)
                        End If

                        ' The downstream pressure is tested only when a downstream pipe exists, so
                        ' a value left over from an earlier junction is never used.
                        If MinPresUpc <= PipeObj(ups).vp(1) Then
                            hasCavitated = True
                        ElseIf down <> 0 Then
                            If MinPresDownc <= PipeObj(down).vp(1) Then
                                hasCavitated = True
                            End If
                        End If

                        If hasCavitated Then
                            Dim MessageDataStrings As New List(Of String)
                            MessageDataStrings.Add(JctObj(k1).NumberAndName(False, 1, True))
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.JctCavitates, MessageDataStrings, JctObj(k1).Number, False)
                        End If
                    End If
            End Select

        Next k1

        ' The file is left open when UseOutputFileOnly is True.
        If UseOutputFileOnly = False Then TransOutFile.CloseFile(False)


    End Sub

    ''' <summary>
    ''' Make sure the combined air mass in the air valve case does not exceed the volume of the pipe (or minimum pipe size)
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub CheckAirValveAirVolumeExceedsPipeVolume()

        ' Compares each air valve's peak total gas volume with the volume of its connected pipe or
        ' pipes, and then with a per-section volume.
        Dim k1, JunctionNo As Integer
        Dim AirVolumePipeFt3, AirVolumeHalfPipeFt3, MinPipeVolumeFt3, MinVolumeHalfPipeFt3, _
            UpperBound As Single
        Dim GasVolumeTot, areax As Single
        Dim ups12, ups As Integer
        Dim down12, down As Integer
        Dim MessageDataStrings As List(Of String)

        If EXE_Mode Then On Error Resume Next
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Sub
        ' Exits at once when the model has no air valves.
        If ComponentData.NumberOfComponentTypes(JunctionLocalType.AIRVALVE) = 0 Then Exit Sub

        TransOutFile.OpenFile(False, -1, False, False)
        If TransOutFile.FileIsOpen = False Then Exit Sub

        For k1 = 1 To MaxJctIndex
            ' Only air valve junctions are examined; others jump to the label before Next.
            If JctObj(k1).JctType <> JunctionLocalType.AIRVALVE Then GoTo NextJct
            Dim WasFoundAtJunction As Boolean = False
            Dim WasFoundAtDownstreamSide As Boolean = False
            If JctObj(k1).SpecialCondition <> SpecialConditionEnum.NoCondition Then GoTo NextJct 'junctions with air section inject no air
            JunctionNo = JctObj(k1).Number

            ' Peak total gas volume at the junction over all TotalTimeSteps of the transient.
            GasVolumeTot = TransOutFile.GetMaxMinJunctionWHValues(transJctOutEnum.transJctOutAirValveGasVolumeTotal, JunctionNo, _
                    MaxMinEnum.MaxFlag, TransientControl.TotalTimeSteps)

            If GasVolumeTot > 0 Then
                'Only check air volume when the gas volume is > 0 for the junction.
                'This is because there are conditions that result in the wrong air volume number even on upstream pipes, let GasVolume tell you whether it is correct
                'This junction has air inflow (only possible with air valve)
                GetConnectingPipeSectionNums(k1, ups, ups12, down, down12)
                ' Single pipe: full volume is pi*D^2/4*L, e.g. D 1 ft and L 100 ft give 78.54 ft3;
                ' with 20 sections the per-section volume is 3.93 ft3.
                If down = 0 Then
                    'Only one pipe connects to this junction so compare just this pipe length
                    AirVolumePipeFt3 = 3.1415927 * PipeObj(ups).IDFeet(diaChangeEnum.diaSolverReduced) ^ 2 / 4 * PipeObj(ups).LengthTotalFeet
                    If GasVolumeTot > AirVolumePipeFt3 Then
                        WasFoundAtJunction = True
                    Else
                        AirVolumeHalfPipeFt3 = AirVolumePipeFt3 / PipeObj(ups).NSections
                        If GasVolumeTot > AirVolumeHalfPipeFt3 Then
                            WasFoundAtDownstreamSide = True
                        End If
                    End If
                Else
                    'Two pipes are connected to this junction, so compare the length of the smaller pipe
                    AirVolumePipeFt3 = 3.1415927 * PipeObj(ups).IDFeet(diaChangeEnum.diaSolverReduced) ^ 2 / 4 * PipeObj(ups).LengthTotalFeet
                    ' Two pipes: the full-volume test uses the smaller of the two pipe volumes,
                    ' and the section test uses the average of the two per-section volumes.
                    areax = 3.1415927 * PipeObj(down).IDFeet(diaChangeEnum.diaSolverReduced) ^ 2 / 4 * PipeObj(down).LengthTotalFeet
                    MinPipeVolumeFt3 = Minimum(AirVolumePipeFt3, areax)
                    If GasVolumeTot > MinPipeVolumeFt3 Then
                        WasFoundAtJunction = True
                    Else
                        AirVolumeHalfPipeFt3 = AirVolumePipeFt3 / PipeObj(ups).NSections
                        MinVolumeHalfPipeFt3 = areax / PipeObj(down).NSections
                        ' Example: upstream 78.54 ft3 over 20 sections gives 3.93, downstream
                        ' 19.63 ft3 over 10 sections gives 1.96, so the bound is about 2.95 ft3.
                        UpperBound = (AirVolumeHalfPipeFt3 + MinVolumeHalfPipeFt3) / 2
                        If GasVolumeTot > UpperBound Then
                            WasFoundAtDownstreamSide = True
                        End If
                    End If
                End If

                ' The whole-pipe message takes precedence; the section message is posted only when
                ' the full-volume test did not trip.
                If WasFoundAtJunction Then
                    MessageDataStrings = New List(Of String)
                    MessageDataStrings.Add(JctObj(k1).NumberAndName(False, 1, True))
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.VBVAirVolumeExceedingPipeVolume, MessageDataStrings, JctObj(k1).Number, False)
                ElseIf WasFoundAtDownstreamSide Then
                    'See if air volume exceeds the volume based on the section lengths rather than full length
                    MessageDataStrings = New List(Of String)
                    MessageDataStrings.Add(JctObj(k1).NumberAndName(False, 1, True))
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.VBVAirVolumeExceedingSectionVolume, MessageDataStrings, JctObj(k1).Number, False)
                End If

            End If

' Label target for the skips above; the Boolean flags are redeclared and reset on the next pass.
NextJct:
        Next k1

        ' The file is left open when UseOutputFileOnly is True.
        If UseOutputFileOnly = False Then TransOutFile.CloseFile(False)

    End Sub


End Module
