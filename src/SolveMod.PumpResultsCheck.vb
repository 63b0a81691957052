' Checks the solved results of each junction whose JctType is 17 and queues warning messages
' through MessageManager. The checks cover NPSH, inlet pressure against vapor pressure, operating
' flow against the POR and AOR limits, flow past the end of the curve, reverse flow, negative
' power, a closed integral check valve, efficiency above 100 percent and the size of viscosity
' effects. In a transient water-hammer run, several checks also scan time series read from
' TransOutFile and report only the first failing time step. Pumps on some transient models are
' collected into six lists, and after the junction loop each non-empty list yields one combined
' message. The output file is opened before each transient read, and a failed open leaves the
' junction loop early.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Common_Mod
Imports Visual_Basic.CompatibilityInteraction.ICollectionEx

Partial Module SolveMod

    '***********************************************************************
    Private Sub ChkPumpResults()
        '***********************************************************************
        'PURPOSE: To check steady state results for pumps
        '  Replace code moved from RptErrors_Mod because extensively uses transient output
        'CALLED BY: SteadyState_S

        'UPGRADE_NOTE: Warning was changed to Warning_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Dim Warning_Renamed As String
        ' Only element 1 is used. It holds the junction index handed to GetPumpSumOutputVars in
        ' the efficiency check, which is called with a count of 1.
        Dim SolnHead(1) As Integer
        ' Re-dimensioned to two elements before each efficiency lookup. Element 1 is read back as
        ' the pump efficiency as a fraction.
        Dim cPRSumValues() As Double 'pump summary output values
        ' Passed to each GetRangeJunctionWHValues call and then used as the upper bound of the
        ' loop that scans the array passed to that same call. It must not be reused between a read
        ' and the loop that follows it.
        Dim numValues_L As Long
        ' Time-step index. Every scan starts at 1, so element 0 of each series array is never
        ' tested.
        Dim ts As Integer

        'NOTE: variables beginning with cPR are created for this sub's use
        Dim cPRVaporPress, cPRVapPress As Single
        ' Passed as one of the last four arguments of the HI967 routines. It is then measured by
        ' its distance from 1 in the viscosity check.
        Dim cPRVaporPressFtHd As Single 'vapor pressure in feet of fluid
        ' Holds NPSH available during the NPSH check. It is later reused as the trial speed of
        ' 900, 1800 and 3600 in the viscosity check when no rated speed is given.
        Dim cPRNPSHA As Single
        Dim cPRNPSHR As Single
        ' Holds a flow whose units depend on the section. It is volume per time for the POR ratio,
        ' the AOR display units for the AOR tests, and the raw OutputFlowPipe value in the
        ' curve-end and negative-head checks.
        Dim cPRflow As Single
        ' Holds a flow in gal/min, either the BEP flow or the current flow, which is passed to the
        ' HI967 routines in the viscosity check.
        Dim cPRRPM As Single
        Dim cPRPORLower As Single
        Dim cPRPORUpper As Single
        ' cPRPOR holds the flow as a percentage of BEP flow. cPRStartPOR and cPREndPOR are reused
        ' in the transient AOR scan, for a gas accumulator datum and for a flow conversion factor.
        Dim cPRPOR, cPRStartPOR, cPREndPOR As Single
        Dim cPREfficiency As Single
        Dim cPRBestEfficiency As Single 'best efficiency
        ' Reset to zero before each viscosity check and raised to the largest deviation from 1
        ' among the factors, then compared with 0.03.
        Dim cPRMaxVariation As Single 'largest variation caused by viscosity corrections
        ' In the transient AOR scan, cPRAORFlowLower holds the lower AOR flow read from the output
        ' file and cPRAORTotalHead holds the converted flow at the current time step.
        Dim cPRAORFlowLower, cPRAORFlowUpper, cPRAORTotalHead As Single
        Dim cPRAORTotalHeadFt As Single 'AORHeadAtActualFlowLower in feet
        Dim cPRDP As Double
        Dim cPRHeadRise As Single
        Dim cPRHTemp, cPRTotalPowerRequired As Single
        ' Row of this junction in the transient output file, looked up from its number. A value of
        ' 0 or less skips the transient scans for this junction.
        Dim cPRJRow As Integer
        ' Object index produced by JctIndexFromRow. Every JctObj, DP_Jct and helper lookup below
        ' uses this index, not the row.
        Dim cPRJunct As Integer
        ' Inlet pipe of the pump. Each section reassigns it from PipeIndex(1), so every check
        ' reads the same pipe.
        Dim cPRpipe As Integer
        Dim cPRPressureHead As Single 'PressureHead At suction
        ' Reused three ways. It holds the transient flow-basis selector read from the file, then
        ' the absolute leg index used with SolverLegObj, then the viscous-correction value passed
        ' to GetPumpSumOutputVars.
        Dim cPRNeg As Single
        ' Display text of the first time step at which a transient test failed. It is added to the
        ' message in parentheses with the time unit. It is not cleared between pumps.
        Dim cPRTime As String

        'Arrays for storing pump numbers that meet criteria for listing messages
        '  on suggested 4-quadrant models
        Dim cPRPumpsWith4QSet As New List(Of Integer) '4-quadrant model specified and estimated
        ' These lists hold junction indices added near the end of each pump's checks, in row
        ' order. After the loop, each non-empty list becomes one message that names all of its
        ' pumps.
        Dim cPRPumpsWith4QAutoSelectSet As New List(Of Integer) '4-quadrant model auto selected
        Dim cPRPumpsUsingBestEffCurve As New List(Of Integer) 'no suggested model, no intial rated cond., selects best eff. point
        Dim cPRPumpsAtSSOpPoint As New List(Of Integer) 'no suggested model, adjust spd so full-speed curve at ss op point
        Dim cPRPumpsAtBestEffPt As New List(Of Integer) 'no suggested model, adjust spd so full-speed curve at best eff. pt
        Dim cPRPumpsUsingBestEffCurveUseWithCaution As New List(Of Integer) 'no suggested model, no intial rated cond., selects best eff. point

        Dim ReportData As Boolean

        Dim Pct As Single 'to hold values to determine whether efficiency is greater than 100

        ' Holds the unit string used as the ConvertPressure target when G is zero in the NPSH
        ' check. The variable is overwritten later as the buffer for the pump lists, so the unit
        ' value is gone by the time the lists are built.
        Warning_Renamed = GetDPUnits() 'compatability

        ' Walks junctions by row from 1 to MaxJctIndex and translates each row into an object
        ' index.
        For J = 1 To GlobalDeclarations.MaxJctIndex
            ' Only junctions with JctType 17 enter the checks. Every other junction is passed over
            ' without messages.
            If GlobalDeclarations.JctObj(JctIndexFromRow(J)).JctType = 17 Then
                cPRJunct = JctIndexFromRow(J)
                ' Inside this block a leading dot refers to the pump object. The exception is
                ' inside the nested With on the current PumpConfig, where the POR and AOR names
                ' refer to that configuration.
                With GlobalDeclarations.JctObj(cPRJunct).JPump 'used to shorten all the references to the pump object

                    ' Continue For skips every later test for this junction, including its entries
                    ' in the 4-quadrant lists.
                    If .PumpCategory = 4 Then
                        'no further checks required for this type of pump...head curve is exactly the same as supplied downstream pipe
                        Continue For 'go to next pump
                    Else
                        'So this is the type 1 - normal... check NPSH (if vapor data is available)
                        If NPSHDataExists(cPRJunct) = True And VaporDataExists(1) = True And String.IsNullOrEmpty(GlobalDeclarations.JctObj(cPRJunct).JctClosedBy) Then
                            '   Convert NPSHA and NPSHR to display units
                            If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH Then
                                '   The steady NPSHA value isn't calculated in a transient analysis
                                cPRNPSHA = GlobalDeclarations.JctObj(cPRJunct).JPump.SteadyNPSHA   'ft or psig   'use the steady value
                                ' Both values describe the initial steady state, because NPSHR is
                                ' evaluated at SteadySpeed to match the stored SteadyNPSHA.
                                cPRNPSHR = CalcNPSHR(cPRJunct, GlobalDeclarations.JctObj(cPRJunct).JPump.SteadySpeed)
                            Else
                                ' *** NOTE: not sure the Steady NPSHA routine would return the correct value at 0 time in a Semi-transient analysis.
                                ' *** We would need to double check the code there.  Perhaps the relative roughness calculations are different
                                ' *** also effects of gas, vapor are not taken into account
                                cPRNPSHA = CalcNPSHA(cPRJunct, False) 'ft or psig
                                ' In any analysis other than transient water hammer, NPSHA is
                                ' computed here and CalcNPSHR is called without a speed argument.
                                cPRNPSHR = CalcNPSHR(cPRJunct)
                            End If

                            'don't convert to head... NPSHR as output is in units of Pressure (total if TDH)

                            Select Case .PressureType
                                ' For PressureType 0 the values are heads in feet. The test on G
                                ' picks both the conversion and the message: the head-based
                                ' message when G is nonzero, the pressure-based one when G is
                                ' zero.
                                Case 0 'units already in feet
                                    If G <> 0 Then
                                        cPRNPSHA = Convert_From_Feet(GlobalDeclarations.JctObj(cPRJunct).JPump.PressureUnits) * cPRNPSHA
                                        cPRNPSHR = Convert_From_Feet(GlobalDeclarations.JctObj(cPRJunct).JPump.PressureUnits) * cPRNPSHR
                                        ' Both values are scaled by the same positive factor, so
                                        ' the comparison gives the same answer as it would in
                                        ' feet. Example: NPSHA 12 ft and NPSHR 15 ft send a
                                        ' message listing the required 15 and then the available
                                        ' 12, each with the pump's PressureUnits.
                                        If cPRNPSHA < cPRNPSHR Then      'Not enough NPSH Available
                                            ' Message arguments are, in order, the junction number
                                            ' and name, the required value and the available
                                            ' value. The junction number passed to addMessage ties
                                            ' the message to this pump.
                                            Dim argColl = New List(Of String)
                                            argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName())
                                            argColl.Add(FormattedNumber(cPRNPSHR, cPRNPSHR, cPRNPSHR, OutputData.Digits) & " " & .PressureUnits.Trim)
                                            argColl.Add(FormattedNumber(cPRNPSHA, Abs(cPRNPSHA), Abs(cPRNPSHA), OutputData.Digits) & " " & .PressureUnits.Trim)
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.ImpPumpIsufficientNPSH, argColl,
                                                    GlobalDeclarations.JctObj(cPRJunct).Number, False)
                                        End If
                                    Else
                                        ' Both values go through ConvertPressure with the unit
                                        ' string from GetDPUnits and are then compared as in the
                                        ' nonzero-G branch.
                                        cPRNPSHA = ConvertPressure(cPRNPSHA, "", Warning_Renamed)
                                        cPRNPSHR = ConvertPressure(cPRNPSHR, "", Warning_Renamed)
                                        If cPRNPSHA < cPRNPSHR Then      'Not enough NPSH Available
                                            Dim argColl = New List(Of String)
                                            argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName())
                                            argColl.Add(FormattedNumber(cPRNPSHR, cPRNPSHR, cPRNPSHR, OutputData.Digits) & " " & .PressureUnits.Trim)
                                            argColl.Add(FormattedNumber(cPRNPSHA, Abs(cPRNPSHA), Abs(cPRNPSHA), OutputData.Digits) & " " & .PressureUnits.Trim)
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.ImpPumpIsufficientNPSP, argColl,
                                                                            GlobalDeclarations.JctObj(cPRJunct).Number, False)
                                        End If
                                    End If

                                ' For PressureType 1 the heads in feet are multiplied by HToP for
                                ' the inlet pipe, then converted into the pump's PressureUnits
                                ' before comparing. Any PressureType other than 0 or 1 produces no
                                ' NPSH message.
                                Case 1 'NPSHA, NPSHR are currently in feet...change to show pressure unit
                                    cPRpipe = GlobalDeclarations.JctObj(cPRJunct).PipeIndex(1)   'index to inlet pipe
                                    cPRNPSHA = cPRNPSHA * HToP(cPRpipe, G)
                                    cPRNPSHR = cPRNPSHR * HToP(cPRpipe, G)
                                    'NPSHA, NPSHR are now in psig.... so change to pressure units
                                    cPRNPSHA = ConvertPressure(cPRNPSHA, "", .PressureUnits)
                                    cPRNPSHR = ConvertPressure(cPRNPSHR, "", .PressureUnits)
                                    If cPRNPSHA < cPRNPSHR Then      'Not enough NPSH Available
                                        Dim argColl = New List(Of String)
                                        argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName)
                                        argColl.Add(FormattedNumber(cPRNPSHR, cPRNPSHR, cPRNPSHR, OutputData.Digits) & " " & .PressureUnits.Trim)
                                        argColl.Add(FormattedNumber(cPRNPSHA, Abs(cPRNPSHA), Abs(cPRNPSHA), OutputData.Digits) & " " & .PressureUnits.Trim)
                                        MessageManager.addMessage(MessageMgr.messageTypeEnum.ImpPumpIsufficientNPSP, argColl,
                                                    GlobalDeclarations.JctObj(cPRJunct).Number, False)
                                    End If
                            End Select
                        End If

                        ' This inlet vapor-pressure test needs a nonzero SubmergedPump, vapor data
                        ' for the junction's own FluidIndex, and an empty JctClosedBy. The NPSH
                        ' test above checked vapor data for fluid 1 instead.
                        If .SubmergedPump <> 0 AndAlso VaporDataExists(GlobalDeclarations.JctObj(cPRJunct).FluidIndex) And
                                String.IsNullOrEmpty(GlobalDeclarations.JctObj(cPRJunct).JctClosedBy) Then
                            'also check for vapor pressure in DH case
                            cPRpipe = GlobalDeclarations.JctObj(cPRJunct).PipeIndex(1)
                            'Look for intake static pressure lower than the vapor pressure
                            cPRVapPress = PipeObj(cPRpipe).vp(1) 'NOTE: only check pump if current pump is open.
                            ' A steady run tests the single value from InOutJctPress. Other
                            ' analysis types read and scan the junction pressure series.
                            If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then
                                cPRPressureHead = InOutJctPress(cPRJunct, 1)
                            Else
                                ' Opening can fail. In that case the next line's Exit For leaves
                                ' the whole junction loop, so later pumps get no checks, but the
                                ' list messages after the loop are still issued.
                                GlobalDeclarations.TransOutFile.OpenFile(False)
                                If Not GlobalDeclarations.TransOutFile.FileIsOpen Then Exit For 'found error here during parallel processing
                                ' Sized TotalTimeSteps + 1 so that indices 0 through
                                ' TotalTimeSteps fit.
                                Dim tomTempsuct(ComponentData.TransientControl.TotalTimeSteps) As Single 'Intake pressure change to similar...change to zero base
                                GlobalDeclarations.TransOutFile.GetRangeJunctionWHValues(GlobalDeclarations.transJctOutEnum.transjctoutJctpress, GlobalDeclarations.JctObj(cPRJunct).Number, numValues_L, tomTempsuct, 0, -1, 0, ComponentData.TransientControl.TotalTimeSteps)

                                'handle output flags before interating the time steps
                                cPRPressureHead = CSng(GetSpecialOutputFlags(3, False))
                                'Potential Negative Intake Pressure Exists in transient results
                                For ts = 1 To numValues_L
                                    ' The scan stops at the first step whose pressure is below the
                                    ' inlet pipe's vp(1), keeping that pressure and its time text.
                                    ' If no step qualifies, cPRPressureHead keeps the
                                    ' GetSpecialOutputFlags(3, False) value and the test below
                                    ' decides with it.
                                    If tomTempsuct(ts) < cPRVapPress Then
                                        cPRPressureHead = tomTempsuct(ts) 'change it to new value
                                        cPRTime = GlobalDeclarations.FORMOutput.CurrentTimeText(ts)
                                        Exit For
                                    End If
                                Next
                            End If

                            'check only if pump is not in a closed branch
                            'steady C and transient C all go to this

                            If cPRPressureHead < cPRVapPress And cPRPressureHead > GetSpecialOutputFlags(0, True) Then 'Potential Negative Intake Pressure
                                ' Reached when the pressure is below vapor pressure but above
                                ' GetSpecialOutputFlags(0, True), so values at or under that flag
                                ' are excluded. Arguments are the name, the pressure and preferred
                                ' unit 6. In a water-hammer run the time is added in parentheses
                                ' and the tooltip flag is set.
                                Dim argColl = New List(Of String)
                                Dim argTooltip = False
                                argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                argColl.Add(CommonNumbers.FormattedNumber(cPRPressureHead, Math.Abs(cPRPressureHead), Math.Abs(cPRPressureHead), OutputData.Digits))
                                argColl.Add(ComponentData.ParameterData.PreferredUnits(6).Trim)
                                If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH Then
                                    argColl.Add(AddParen(cPRTime & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat)))
                                    argTooltip = True
                                End If
                                MessageManager.addMessage(MessageMgr.messageTypeEnum.JctInletStaticPressureLowerVapor, argColl, GlobalDeclarations.JctObj(cPRJunct).Number, argTooltip)
                            End If

                        End If

                        ' BEP, POR and AOR checks run only for PumpType 0, using the current
                        ' configuration's limits.
                        If .PumpType = 0 Then 'check the Best Efficiency point and POR settings
                            cPRpipe = GlobalDeclarations.JctObj(cPRJunct).PipeIndex(1)
                            With .PumpConfig(.CurrentConfig)
                                ' A negative PORSourceType skips the POR part. The AOR part after
                                ' it still runs.
                                If .PORSourceType >= 0 Then
                                    'check the Pump Operating Range limits...current algorithm lowers if necessary, but never raises the limits
                                    'would have to raise the maximum flow to the highest  flow on the curve...

                                    cPRBestEfficiency = GlobalDeclarations.JctObj(cPRJunct).JPump.GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.None)
                                    ' The BEP flow must be nonzero and above
                                    ' GetSpecialOutputFlags(0, True). This keeps the division
                                    ' below from dividing by zero.
                                    If cPRBestEfficiency > GetSpecialOutputFlags(0, True) And cPRBestEfficiency <> 0 Then
                                        'Check POR after get operating conditions
                                        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then
                                            If String.IsNullOrEmpty(GlobalDeclarations.JctObj(cPRJunct).JctClosedBy) Then
                                                ' The flow is OutputFlowPipe divided by the inlet
                                                ' pipe's rho, so it can be set against the BEP flow.
                                                cPRflow = PipeObj(cPRpipe).OutputFlowPipe / PipeObj(cPRpipe).rho
                                                ' POR is the flow as a percentage of BEP flow.
                                                ' Example: flow 80 with BEP 100 gives 80, and with
                                                ' PORLower 70 and PORUpper 120 no message is sent.
                                                ' Flow 60 gives 60 and a below-range message.
                                                cPRPOR = cPRflow / cPRBestEfficiency * 100
                                                ' Here the limits are applied without the
                                                ' positive-limit guard used in the transient branch.
                                                ' Below-range is tested first, so at most one
                                                ' message is sent.
                                                If cPRPOR < .PORLower Then
                                                    Dim argColl = New List(Of String)
                                                    argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                                    argColl.Add(FormattedNumber(cPRPOR, cPRPOR, cPRPOR, OutputData.Digits))
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctBEPBelowPORRange, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)
                                                ElseIf cPRPOR > .PORUpper Then
                                                    Dim argColl = New List(Of String)
                                                    argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                                    argColl.Add(FormattedNumber(cPRPOR, cPRPOR, cPRPOR, OutputData.Digits))
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctBEPAbovePORRange, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)
                                                End If
                                            End If
                                        Else
                                            ' A transient run first checks the initial steady
                                            ' point with the SteadySt message variants, applying a
                                            ' limit only when it is positive, and then scans the
                                            ' series.
                                            If String.IsNullOrEmpty(GlobalDeclarations.JctObj(cPRJunct).JctClosedBy) Then
                                                cPRflow = PipeObj(cPRpipe).OutputFlowPipe / PipeObj(cPRpipe).rho
                                                cPRPOR = cPRflow / cPRBestEfficiency * 100
                                                If cPRPOR < .PORLower AndAlso .PORLower > 0 Then
                                                    Dim argColl = New List(Of String)
                                                    argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                                    argColl.Add(FormattedNumber(cPRPOR, cPRPOR, cPRPOR, OutputData.Digits))
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctBEPBelowPORRangeSteadySt, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)
                                                ElseIf cPRPOR > .PORUpper AndAlso .PORUpper > 0 Then
                                                    Dim argColl = New List(Of String)
                                                    argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                                    argColl.Add(FormattedNumber(cPRPOR, cPRPOR, cPRPOR, OutputData.Digits))
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctBEPAbovePORRangeSteadySt, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)
                                                End If
                                            End If
                                            ' As in the inlet pressure check, Exit For on failure
                                            ' leaves the junction loop.
                                            GlobalDeclarations.TransOutFile.OpenFile(False)
                                            If Not GlobalDeclarations.TransOutFile.FileIsOpen Then Exit For
                                            cPRPOR = -1 'used to check if at least one time step checked

                                            ' A row of 0 or less skips the time-series scan.
                                            cPRJRow = GlobalDeclarations.TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypeJct, GlobalDeclarations.JctObj(cPRJunct).Number)
                                            If cPRJRow > 0 Then
                                                Dim tomTempFlowPipe(ComponentData.TransientControl.TotalTimeSteps) As Single
                                                ' Flow comes from the transjctoutJctsum series and
                                                ' BEP from the transjctoutPumpBEP series, both for
                                                ' this junction. The POR limits come from the file's
                                                ' stored input data, not from the current
                                                ' configuration.
                                                GlobalDeclarations.TransOutFile.GetRangeJunctionWHValues(GlobalDeclarations.transJctOutEnum.transjctoutJctsum, GlobalDeclarations.JctObj(cPRJunct).Number, numValues_L, tomTempFlowPipe, 0, -1, 0, ComponentData.TransientControl.TotalTimeSteps)
                                                Dim tomBEP(ComponentData.TransientControl.TotalTimeSteps) As Single
                                                GlobalDeclarations.TransOutFile.GetRangeJunctionWHValues(GlobalDeclarations.transJctOutEnum.transjctoutPumpBEP, GlobalDeclarations.JctObj(cPRJunct).Number, numValues_L, tomBEP, 0, -1, 0, ComponentData.TransientControl.TotalTimeSteps)
                                                cPRPORLower = GlobalDeclarations.TransOutFile.GetJctSpecInputData(cPRJRow, TransientOutputFile.jctspecinputdataEnum.jctspecdatainputPumpPORLower)
                                                cPRPORUpper = GlobalDeclarations.TransOutFile.GetJctSpecInputData(cPRJRow, TransientOutputFile.jctspecinputdataEnum.jctspecdatainputPumpPORUpper)
                                                ' The scan ends at the first step outside either
                                                ' positive limit, so each pump gets at most one
                                                ' transient POR message, for whichever limit is
                                                ' crossed first.
                                                For ts = 1 To numValues_L
                                                    ' Percent of BEP at this step. Example: flow 130
                                                    ' against BEP 100 gives 130, and with a stored upper
                                                    ' limit of 120 the above-range message is sent with
                                                    ' this step's time and the loop stops.
                                                    cPRPOR = tomTempFlowPipe(ts) / tomBEP(ts) * 100
                                                    If cPRPOR < cPRPORLower AndAlso cPRPORLower > 0 Then
                                                        cPRPOR = cPRPOR ' set equal to below POR lower
                                                        'NOTE: need to find out if first or last instance .. looking for first at moment
                                                        cPRTime = GlobalDeclarations.FORMOutput.CurrentTimeText(ts)
                                                        'ADD FOR PIPE LENGTH ERRORS... Changed to Exit For from Next(just want to send first warning message)

                                                        Dim argColl = New List(Of String)
                                                        ' The last addMessage argument is True for each
                                                        ' message in this method that carries a time step.
                                                        Dim argTooltip = True 'always true when trans
                                                        argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                                        argColl.Add(FormattedNumber(cPRPOR, Math.Abs(cPRPOR), Math.Abs(cPRPOR), OutputData.Digits))
                                                        argColl.Add(AddParen(cPRTime & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat)))
                                                        MessageManager.addMessage(MessageMgr.messageTypeEnum.JctBEPBelowPORRange, argColl, GlobalDeclarations.JctObj(cPRJunct).Number, argTooltip)

                                                        Exit For
                                                    ElseIf cPRPOR > cPRPORUpper AndAlso cPRPORUpper > 0 Then
                                                        cPRPOR = cPRPOR
                                                        cPRTime = GlobalDeclarations.FORMOutput.CurrentTimeText(ts)

                                                        Dim argColl = New List(Of String)
                                                        Dim argTooltip = True
                                                        argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                                        argColl.Add(FormattedNumber(cPRPOR, Math.Abs(cPRPOR), Math.Abs(cPRPOR), OutputData.Digits))
                                                        argColl.Add(AddParen(cPRTime & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat)))
                                                        MessageManager.addMessage(MessageMgr.messageTypeEnum.JctBEPAbovePORRange, argColl, GlobalDeclarations.JctObj(cPRJunct).Number, argTooltip)

                                                        Exit For
                                                    End If

                                                Next
                                            End If
                                        End If
                                    End If
                                End If

                                'Use AOR limits to calculate a minFlow rate ...If run in full-speed ...If out of the range
                                '   give warning message...But, do not change any flows or speeds.

                                If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then
                                    ' The AOR test runs only when UnitsExist accepts AORFlowUnits.
                                    ' Flow is converted into those units, by density and volume
                                    ' conversion for FlowType 0 or by mass conversion for FlowType
                                    ' 1.
                                    If UnitsExist(.AORFlowUnits) Then
                                        'Issue warning if below AOR range
                                        Select Case GlobalDeclarations.JctObj(cPRJunct).JPump.FlowType
                                            Case 0
                                                cPRflow = PipeObj(cPRpipe).OutputFlowPipe / PipeObj(cPRpipe).rho * Convert_From_CFS(.AORFlowUnits)
                                            Case 1
                                                cPRflow = PipeObj(cPRpipe).OutputFlowPipe * Convert_from_lbm_s(.AORFlowUnits)
                                        End Select

                                        ' Each AOR limit applies only when positive, and the low
                                        ' limit is checked first. Example: AORLowFlowFullSpeed 50
                                        ' and a converted flow of 40 send a below-range message
                                        ' listing 40 and 50 with the AOR units.
                                        If (.AORLowFlowFullSpeed > 0.0# And cPRflow < .AORLowFlowFullSpeed) Then
                                            Dim argColl = New List(Of String)
                                            argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                            argColl.Add(FormattedNumber(cPRflow, cPRflow, cPRflow, OutputData.Digits) & " " & .AORFlowUnits)
                                            argColl.Add(FormattedNumber(.AORLowFlowFullSpeed, .AORLowFlowFullSpeed, .AORLowFlowFullSpeed, OutputData.Digits) & " " & .AORFlowUnits)
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowBelowAORRange, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)
                                        ElseIf (.AORHighFlowFullSpeed > 0.0# And cPRflow > .AORHighFlowFullSpeed) Then
                                            Dim argColl = New List(Of String)
                                            argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                            argColl.Add(FormattedNumber(cPRflow, cPRflow, cPRflow, OutputData.Digits) & " " & .AORFlowUnits)
                                            argColl.Add(FormattedNumber(.AORHighFlowFullSpeed, .AORHighFlowFullSpeed, .AORHighFlowFullSpeed, OutputData.Digits) & " " & .AORFlowUnits)
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowAboveAORRange, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)
                                        End If
                                    End If
                                Else 'issue messages here is the files are open
                                    ' This is the same steady-point comparison as in a steady run,
                                    ' but it uses the SteadySt message variants and comes before
                                    ' the time-series scan.
                                    If UnitsExist(.AORFlowUnits) Then
                                        'Issue warning if below AOR range
                                        Select Case GlobalDeclarations.JctObj(cPRJunct).JPump.FlowType
                                            Case 0
                                                cPRflow = PipeObj(cPRpipe).OutputFlowPipe / PipeObj(cPRpipe).rho * Convert_From_CFS(.AORFlowUnits)
                                            Case 1
                                                cPRflow = PipeObj(cPRpipe).OutputFlowPipe * Convert_from_lbm_s(.AORFlowUnits)
                                        End Select
                                        If (.AORLowFlowFullSpeed > 0.0# And cPRflow < .AORLowFlowFullSpeed) Then
                                            Dim argColl = New List(Of String)
                                            argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                            argColl.Add(FormattedNumber(cPRflow, cPRflow, cPRflow, OutputData.Digits) & " " & .AORFlowUnits)
                                            argColl.Add(FormattedNumber(.AORLowFlowFullSpeed, .AORLowFlowFullSpeed, .AORLowFlowFullSpeed, OutputData.Digits) & " " & .AORFlowUnits)
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowBelowAORRangeSteadySt, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)
                                        ElseIf (.AORHighFlowFullSpeed > 0.0# And cPRflow > .AORHighFlowFullSpeed) Then
                                            Dim argColl = New List(Of String)
                                            argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                            argColl.Add(FormattedNumber(cPRflow, cPRflow, cPRflow, OutputData.Digits) & " " & .AORFlowUnits)
                                            argColl.Add(FormattedNumber(.AORHighFlowFullSpeed, .AORHighFlowFullSpeed, .AORHighFlowFullSpeed, OutputData.Digits) & " " & .AORFlowUnits)
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowAboveAORRangeSteadySt, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)
                                        End If
                                    End If

                                    ' Exit For on failure leaves the junction loop, so the
                                    ' remaining pumps are not checked.
                                    GlobalDeclarations.TransOutFile.OpenFile(False)
                                    If Not GlobalDeclarations.TransOutFile.FileIsOpen Then Exit For
                                    cPRflow = -1 'used to check if at least one time step checked
                                    cPRJRow = GlobalDeclarations.TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypeJct, GlobalDeclarations.JctObj(cPRJunct).Number)
                                    If cPRJRow > 0 Then
                                        'also need to assign the AOR specified channels as variables
                                        cPRAORFlowLower = GlobalDeclarations.TransOutFile.GetJctSpecInputData(cPRJRow, TransientOutputFile.jctspecinputdataEnum.jctspecdatainputPumpAORLower)
                                        ' The scan runs when either the file's lower AOR flow or
                                        ' the value read into cPRStartPOR is positive.
                                        cPRStartPOR = GlobalDeclarations.TransOutFile.GetJctSpecInputData(cPRJRow, TransientOutputFile.jctspecinputdataEnum.jctspecdatainputGasAccumType)
                                        If cPRAORFlowLower > 0.0# Or cPRStartPOR > 0.0# Then     'used for determine if treating gas accumulators as pumps
                                            cPRNeg = GlobalDeclarations.TransOutFile.GetJctSpecInputData(cPRJRow, TransientOutputFile.jctspecinputdataEnum.jctspecdatainputGasAccumMinGasVol)
                                            ' The value read into cPRNeg chooses the factor
                                            ' applied to each step's flow. 0 uses one over the
                                            ' file's density times the volume conversion, and 1
                                            ' uses the mass conversion. Any other value leaves
                                            ' cPREndPOR as it was. Example: density 62.4 with a
                                            ' volume factor of 448.8 gives about 7.19.
                                            Select Case cPRNeg
                                                Case 0
                                                    cPREndPOR = 1 / GlobalDeclarations.TransOutFile.GetJctInputValue(cPRJRow, TransientOutputFile.JctInputDataEnum.jctinputRho) * Convert_From_CFS(.AORFlowUnits) 'get the fluid density
                                                Case 1
                                                    cPREndPOR = Convert_from_lbm_s(.AORFlowUnits)
                                            End Select

                                            'Else: only flag negative after the first time
                                            'need to get list (original code had one then =+1 below
                                            Dim tomTempFlowPipenoGas(ComponentData.TransientControl.TotalTimeSteps) As Single       'for droplegs from phantom junc.
                                            ' Flow for each step comes from the transjctoutJctsum
                                            ' series for this junction, as in the POR scan.
                                            GlobalDeclarations.TransOutFile.GetRangeJunctionWHValues(GlobalDeclarations.transJctOutEnum.transjctoutJctsum, GlobalDeclarations.JctObj(cPRJunct).Number, numValues_L, tomTempFlowPipenoGas, 0, -1, 0, ComponentData.TransientControl.TotalTimeSteps)

                                            For ts = 1 To numValues_L 'get the first time step less than the min flow
                                                ' The lower limit comes from the output file and the
                                                ' upper limit from the configuration's
                                                ' AORHighFlowFullSpeed. Each is tested only when
                                                ' positive, and the loop stops at the first failing
                                                ' step. Example: factor 7.19 and a step value of 5
                                                ' give 35.95, which is below a lower limit of 40.
                                                cPRAORTotalHead = tomTempFlowPipenoGas(ts) * cPREndPOR
                                                If ((cPRAORFlowLower > 0.0#) And cPRAORTotalHead < cPRAORFlowLower) Then

                                                    cPRTime = GlobalDeclarations.FORMOutput.CurrentTimeText(ts)

                                                    Dim argColl = New List(Of String)
                                                    Dim argTooltip = True
                                                    argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                                    argColl.Add(FormattedNumber(cPRAORTotalHead, cPRAORTotalHead, cPRAORTotalHead, OutputData.Digits) & " " & .AORFlowUnits)
                                                    argColl.Add(FormattedNumber(cPRAORFlowLower, Math.Abs(cPRAORFlowLower), Math.Abs(cPRAORFlowLower), OutputData.Digits) & " " & .AORFlowUnits)
                                                    argColl.Add(AddParen(cPRTime & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat)))
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowBelowAORRange, argColl, GlobalDeclarations.JctObj(cPRJunct).Number, argTooltip)
                                                    Exit For
                                                ElseIf ((.AORHighFlowFullSpeed > 0.0#) And cPRAORTotalHead > .AORHighFlowFullSpeed) Then
                                                    cPRTime = GlobalDeclarations.FORMOutput.CurrentTimeText(ts)

                                                    Dim argColl = New List(Of String)
                                                    Dim argTooltip = True
                                                    argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(False))
                                                    argColl.Add(FormattedNumber(cPRAORTotalHead, Math.Abs(cPRAORTotalHead), Math.Abs(cPRAORTotalHead), OutputData.Digits) & " " & .AORFlowUnits)
                                                    argColl.Add(FormattedNumber(.AORHighFlowFullSpeed, Math.Abs(.AORHighFlowFullSpeed), Math.Abs(.AORHighFlowFullSpeed), OutputData.Digits) & " " & .AORFlowUnits)
                                                    argColl.Add(AddParen(cPRTime & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat)))
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowAboveAORRange, argColl, GlobalDeclarations.JctObj(cPRJunct).Number, argTooltip)
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                End If 'Transient
                            End With
                        End If 'check the Best Efficiency point and POR settings

                        'add messages for pump in pos displacement pump model... pump is added negative dp

                        If (.IsFixedFlowPump And (-DP_Jct(cPRJunct) + DP_JctHydro(cPRJunct)) < 0.0# And GlobalDeclarations.JctObj(cPRJunct).SolutionStatus <> 10) _
                                Or (.TransWarnFlag_PDPumpAddedNegativeDP And GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH) Then
                            'some cases where this is expected
                            Dim argColl = New List(Of String)
                            ' Sent when a fixed-flow pump shows a negative net rise, minus DP_Jct
                            ' plus DP_JctHydro, while its SolutionStatus is not 10. It is also
                            ' sent when TransWarnFlag_PDPumpAddedNegativeDP is set in a
                            ' water-hammer run.
                            argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName)
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.PosDispPumpAddedNegPressure, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)

                        End If

                        ' The curve-end checks need a configuration index above zero and one of
                        ' the transient models 0 to 2 or 5.
                        If .CurrentConfig > 0 Then
                            Select Case .TransientModel
                                Case 0 To 2, 5
                                    'Check for DeltaP on standard curve
                                    'NOTE: this may be a problem if the below code fails to evaluate correctly...may need to wrap below
                                    'end if part w/ end while on the next do until test
                                    Dim checkCDPR As Boolean = True
                                    ' These flags are declared with initial values inside the
                                    ' loop, so they start False again for each pump.
                                    Dim Pump_Max_Message As Boolean = False, total_time_bull As Boolean = False, Neg_Head_Bull As Boolean = False
                                    Dim Bull_check As Boolean

                                    ' checkCDPR stays True for any fit type other than 1 or 2. It
                                    ' chooses between the detailed messages and the single
                                    ' not-closed message below.
                                    Select Case .PumpConfig(.CurrentConfig).CurveFitType
                                        Case 1
                                            With .PumpConfig(.CurrentConfig)
                                                ' For fit type 1, a positive last head constant or
                                                ' last efficiency constant, at index
                                                ' NumCurveFitConsts - 1, turns the detailed check
                                                ' off.
                                                If .CurveFitConstant(.NumCurveFitConsts - 1) > 0.0# _
                                                        Or .EffCurveFitConstant(.NumCurveFitConsts - 1) > 0.0# Then
                                                    'if an EFF has been specified, then a cubic is likely being used... no checks can be done
                                                    checkCDPR = False
                                                Else
                                                    checkCDPR = True
                                                End If
                                            End With
                                        Case 2
                                            ' For fit type 2, head rise and power are evaluated at
                                            ' the estimated runout flow and at 10 above it, and
                                            ' growth in either turns the check off. Example: a
                                            ' head rise of 0 at runout and 2 at runout plus 10
                                            ' sets checkCDPR False.
                                            If (.CalcHeadRise(.CurrentConfig, .PumpConfig(.CurrentConfig).RunoutFlowEstimated + 10) > .CalcHeadRise(.CurrentConfig, .PumpConfig(.CurrentConfig).RunoutFlowEstimated) _
                            Or .CalcPower(.CurrentConfig, .PumpConfig(.CurrentConfig).RunoutFlowEstimated + 10) > .CalcPower(.CurrentConfig, .PumpConfig(.CurrentConfig).RunoutFlowEstimated)) Then
                                                'spline curve check... if this is true, then don't check it
                                                checkCDPR = False
                                            Else
                                                checkCDPR = True
                                            End If
                                    End Select

                                    Dim NegFlowPump, NegSpeedPump, FullSpeed As Single
                                    Dim FullSpeedpuint, NegSpeedpuint As Single
                                    Dim FullSpeedPumpTotalHead, NegSpeedPumpTotalHead As Single
                                    Dim FullSpeedPumptargettime, FullSpeedpuintspeedtosuggest As Single
                                    Dim ErrorUnits As String
                                    Dim negativeSpeedPumpRunoutFlow, pumpDifference As Single
                                    Dim negativeSpeedPumpRunoutFlowPressureHead, negativeSpeedPumpRunoutFlowTotalHead, pumpRunoutDifference As Single
                                    Dim tooltip = False

                                    ' Runout flow at the steady speed, compared directly with the
                                    ' raw inlet flow below. A result of 0 disables that
                                    ' comparison.
                                    FullSpeedPumpTotalHead = GetRunoutFlow(cPRJunct, .SteadySpeed)
                                    ' Current pump speed as a percentage, shown in the speed
                                    ' message. Any value other than 100 turns on the tooltip
                                    ' variant.
                                    negativeSpeedPumpRunoutFlow = GetPumpSpeed(cPRJunct, False) * 100 'this is current GetPumpsSpeed which we probably or maybe can eliminate eventually.
                                    ' Runout flow at a speed argument of 1, converted below and
                                    ' shown as the second argument of every curve-end message.
                                    negativeSpeedPumpRunoutFlowTotalHead = GetRunoutFlow(cPRJunct, 1)
                                    cPRflow = PipeObj(GlobalDeclarations.JctObj(cPRJunct).PipeIndex(1)).OutputFlowPipe 'flow through pipe flowing into pump


                                    ' Both runout flows and the transient end-of-curve flow are
                                    ' converted into the pump's FlowUnits. FlowType 0 divides by
                                    ' the inlet density and applies the volume conversion, and
                                    ' FlowType 1 applies the mass conversion.
                                    Select Case .FlowType
                                        Case 0 'U.S. and Metric Standard Units will be same
                                            FullSpeed = FullSpeedPumpTotalHead * Convert_From_CFS(.FlowUnits) / PipeObj(GlobalDeclarations.JctObj(cPRJunct).PipeIndex(1)).rho
                                            NegSpeedPump = negativeSpeedPumpRunoutFlowTotalHead * Convert_From_CFS(.FlowUnits) / PipeObj(GlobalDeclarations.JctObj(cPRJunct).PipeIndex(1)).rho
                                            FullSpeedpuint = .TransWarnFlag_SPCEndofCurveExceededValue * Convert_From_CFS(.FlowUnits) / PipeObj(GlobalDeclarations.JctObj(cPRJunct).PipeIndex(1)).rho
                                        Case 1
                                            FullSpeed = FullSpeedPumpTotalHead * Convert_from_lbm_s(.FlowUnits)
                                            NegSpeedPump = negativeSpeedPumpRunoutFlowTotalHead * Convert_from_lbm_s(.FlowUnits)
                                            FullSpeedpuint = .TransWarnFlag_SPCEndofCurveExceededValue * Convert_from_lbm_s(.FlowUnits)
                                    End Select

                                    'messages are output for both steady and Transient...but tartgetTime and SpeedToSuggest are zero

                                    If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH Then
                                        ' The end-of-curve time and suggested speed are filled
                                        ' only in a water-hammer run. The time is converted to the
                                        ' transient time units, and the speed fraction becomes a
                                        ' percentage, so 0.8 gives 80.
                                        FullSpeedPumptargettime = .TransWarnFlag_SPCEndofCurveExceededTime * Convert_From_seconds(ComponentData.TransientControl.TimeUnits)
                                        FullSpeedpuintspeedtosuggest = 100 * .TransWarnFlag_SPCEndofCurveExceededSpeed
                                    End If

                                    ' Inlet flow beyond the steady-speed runout raises the speed
                                    ' message. Example: runout 100 with inlet flow 120 sets
                                    ' Pump_Max_Message.
                                    If (cPRflow > FullSpeedPumpTotalHead) And FullSpeedPumpTotalHead <> 0 Then
                                        Pump_Max_Message = True
                                    End If
                                    ' The transient end-of-curve flag counts only in a
                                    ' water-hammer run.
                                    If .TransWarnFlag_SPCEndOfCurveExceeded AndAlso GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH Then
                                        total_time_bull = True
                                    End If
                                    'Check for negative head region for pump
                                    If PumpDP(cPRJunct, cPRflow, False, False, -1, True, False) < 0.0# Or .TransWarnFlag_SPCNegativeHeadRegion Then
                                        ' Set when PumpDP at the current inlet flow is negative or
                                        ' the transient negative-head flag is set. It only changes
                                        ' which message is chosen, and only when a message is
                                        ' already due.
                                        Neg_Head_Bull = True
                                    End If
                                    ' A message is sent only when one of the two conditions above
                                    ' holds. The speed branch wins when both hold, and only the
                                    ' transient branch sets Bull_check, which becomes the last
                                    ' addMessage argument.
                                    If Pump_Max_Message = True Or total_time_bull Then
                                        Bull_check = False
                                        Dim argColl = New List(Of String)
                                        argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName)
                                        argColl.Add(FormattedNumber(NegSpeedPump, NegSpeedPump, NegSpeedPump, OutputData.Digits) & " " & .FlowUnits)
                                        If Pump_Max_Message Then      'speed message
                                            Bull_check = False
                                            ' Both the formatted percentage and its raw text are
                                            ' added. Example: a speed of 0.95 gives 95, and
                                            ' because that differs from 100 the modified-speed
                                            ' variant is chosen.
                                            argColl.Add(FormattedNumber(negativeSpeedPumpRunoutFlow, negativeSpeedPumpRunoutFlow, negativeSpeedPumpRunoutFlow, OutputData.Digits) & "%")
                                            argColl.Add(CStr(negativeSpeedPumpRunoutFlow))
                                            argColl.Add(FormattedNumber(FullSpeed, FullSpeed, FullSpeed, OutputData.Digits) & " " & .FlowUnits)
                                            If negativeSpeedPumpRunoutFlow <> 100.0# Then tooltip = True

                                        ElseIf total_time_bull Then
                                            ' After the runout flow, this branch adds the
                                            ' suggested speed, its raw text, the flow at which the
                                            ' curve end was exceeded, and the time in the
                                            ' transient time units. A suggested speed of 100 keeps
                                            ' the plain variant.
                                            Bull_check = True
                                            argColl.Add(FormattedNumber(FullSpeedpuintspeedtosuggest, FullSpeedpuintspeedtosuggest, FullSpeedpuintspeedtosuggest, OutputData.Digits) & "%")
                                            argColl.Add(CStr(FullSpeedpuintspeedtosuggest))
                                            argColl.Add(FormattedNumber(FullSpeedpuint, FullSpeedpuint, FullSpeedpuint, OutputData.Digits) & " " & .FlowUnits)
                                            argColl.Add(FormattedNumber(FullSpeedPumptargettime, FullSpeedPumptargettime, FullSpeedPumptargettime, OutputData.Digits) & " " & ComponentData.TransientControl.TimeUnits)
                                            'IF TARGET SPEED IS EQUAL TO FULL SPEED THEN WE DO NOT DISPLAY THIS PART
                                            If FullSpeedpuintspeedtosuggest <> 100.0# Then tooltip = True

                                        End If
                                        'ADDED FOR COMBINED PUMPS WITH MOR AND HORD...need to calculate flow at which dp equals HORD($25)
                                        If checkCDPR Then
                                            ' With checkCDPR set, a negative head takes priority,
                                            ' and AllowNegativeDP picks between its two variants.
                                            ' Next comes the modified-speed variant when tooltip
                                            ' is set, and finally the plain variant.
                                            If Neg_Head_Bull Then
                                                If ComponentData.TransientControl.AllowNegativeDP Then
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpStandardCurveHeadRiseNeg4QSuggested, argColl, GlobalDeclarations.JctObj(cPRJunct).Number, Bull_check)
                                                Else
                                                    'this message is now like pnp21, which has no mention of changing dP to zero
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpStandardCurveHeadRiseNegSetToZero4QSuggested, argColl, GlobalDeclarations.JctObj(cPRJunct).Number, Bull_check)
                                                End If
                                            ElseIf tooltip Then
                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpExceedFlowCurve4QSuggestedModifiedSpeed, argColl, GlobalDeclarations.JctObj(cPRJunct).Number, Bull_check)
                                            Else
                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpExceedFlowCurve4QSuggested, argColl, GlobalDeclarations.JctObj(cPRJunct).Number, Bull_check)
                                            End If
                                        Else
                                            ' With checkCDPR off, this one variant is used
                                            ' regardless of negative head or tooltip.
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpExceedCurveQuadrantNotClosed4QSuggested, argColl, GlobalDeclarations.JctObj(cPRJunct).Number, Bull_check)
                                        End If

                                    End If
                            End Select
                        End If

                        ' The leg is taken from the inlet pipe as the absolute value of
                        ' PipeInWhichLeg, so it can index SolverLegObj.
                        cPRpipe = GlobalDeclarations.JctObj(cPRJunct).PipeIndex(1)
                        cPRNeg = System.Math.Abs(PipeObj(cPRpipe).PipeInWhichLeg)

                        'add messages for pumps in transient simulation with reverse flow through a standard pump curve....message output in both steady and transinet

                        Select Case .TransientModel
                            ' The reverse-flow and negative-power messages apply to transient
                            ' models 0 to 2 and 5.
                            Case 0 To 2, 5
                                ' And binds tighter than Or. The block is therefore skipped when
                                ' SpecialCondition is 2 together with either
                                ' TransientSpecialCondition 1 or a steady analysis.
                                If Not (GlobalDeclarations.JctObj(cPRJunct).TransientSpecialCondition = 1 And GlobalDeclarations.JctObj(cPRJunct).SpecialCondition = 2 Or GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady And GlobalDeclarations.JctObj(cPRJunct).SpecialCondition = 2) Then
                                    ' And binds first again. The message is sent for a negative
                                    ' leg flow, or for the reverse-flow flag in a water-hammer
                                    ' run.
                                    If SolverLegObj(cPRNeg).FlowLeg < 0.0# Or .TransWarnFlag_StandPumpCurveReverseFlow And GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH Then
                                        Dim argColl = New List(Of String)
                                        argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName)
                                        MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpStandardCurveHeadRisePowerEstimated4QSuggested, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)

                                    End If
                                    ' Power is evaluated for one pump by dividing the leg flow by
                                    ' NumberParallelPumps. Example: a leg flow of 30 with 3
                                    ' parallel pumps evaluates power at 10. A negative result, or
                                    ' TransWarnFlag_NegativePower, sends the message.
                                    If .CalcPowerSolverUnits(.CurrentConfig, SolverLegObj(cPRNeg).FlowLeg / .NumberParallelPumps, False) < 0.0# Or .TransWarnFlag_NegativePower Then
                                        'PERHAPS DO NOT NEED THE CALL TO CalcPowerSolverUnits IN THE CONDITIONAL TEST, SINCE THE OBJECT HAS ALREADY BEEN UPDATED WITH THIS VALUE
                                        'MAYBE MOVE INSIDE THE TEST, INCASE THE TRANSWARNFLAG_NEGATIVEPOWER IS DISABLED BY USER.
                                        Dim argColl = New List(Of String)
                                        argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName)
                                        MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpStandardCurveNegPower4QSuggested, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)
                                    End If
                                End If
                        End Select

                        'Check for integral check valves that are closed during steady state
                        If .IntegralCheckValve And (.PumpState = 1 Or .PumpState = jctstatusEnum.jctstatusClosed) Then
                            ' Sent for a pump with an integral check valve whose PumpState is 1 or
                            ' jctstatusClosed, in any analysis type.
                            Dim argColl = New List(Of String)
                            argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName)
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpCombinedCheckValveClosedInSteadySt, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)

                        End If

                        'Checks after the initial steady state computations
                        '  Pump efficiency checks at BEP (only done in steady state)

                        ' also add pump DP check for standard curve model
                        If .PumpType = 0 Then

                            ' Both arrays are used from index 1. GetPumpSumOutputVars is given one
                            ' pump and pumpsumPumpEff with "Decimal".
                            ReDim cPRSumValues(1)
                            SolnHead(1) = cPRJunct
                            ' cPRNeg now carries the ViscousPumpCorrectionsExist result into this
                            ' call.
                            cPRNeg = ViscousPumpCorrectionsExist(cPRJunct)
                            GetPumpSumOutputVars(1, SolnHead, cPRSumValues, pumpsumOutputEnum.pumpsumPumpEff, "Decimal", 1, cPRNeg, True) 'note last True: print viscosity limit message
                            ' The efficiency fraction becomes a percentage. Example: 1.05 gives
                            ' 105, which sends the over-100 message when it is also above
                            ' GetSpecialOutputFlags(0, True) and efficiency data exists.
                            Pct = cPRSumValues(1)
                            Pct = Pct * 100
                            ' The value test and the transient flag are grouped by the
                            ' parentheses. Efficiency data for the current configuration is
                            ' required in either case.
                            If (Pct > 100 And Pct > GetSpecialOutputFlags(0, True) Or .TransWarnFlag_EffOver100Percent) _
                                    And .EfficiencyDataExists(.CurrentConfig) Then
                                Dim argColl = New List(Of String)
                                argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName)
                                MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpOver100Efficiency, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)

                            End If

                        End If

                        'CAREFUL...want to apply pump corrections to the points on original pump curve (msg prompt each time)
                        '   (unless we get many complaints!!)
                        '   i.e., these should not depend upon the pump solution
                        If .PumpCategory = 0 And .PumpType = 0 And Not .ViscosityCorrection And SlurryMode() <> GlobalDeclarations.slurrymodeEnum.slurrymodeSettling And Not IsWater(cPRJunct) Then
                            'You need Pump corrections in settling, since it affects the solids viscosity correctinos

                            'first must get the pump efficiency back with no corrections
                            'we also assume that the design condition is at BEP

                            Dim cPRfl586 As Single               '[gal/min]
                            ' Reached only for PumpCategory 0 and PumpType 0 pumps without
                            ' ViscosityCorrection, outside settling slurry mode, when IsWater is
                            ' false.
                            cPRpipe = GlobalDeclarations.JctObj(cPRJunct).PipeIndex(1)
                            ' Current inlet flow in gal/min. This is the flow at which the HI967
                            ' routines are evaluated.
                            cPRfl586 = PipeObj(cPRpipe).OutputFlowPipe / PipeObj(cPRpipe).rho * Convert_From_CFS("gal/min")

                            '   then we calculate it back

                            If .EfficiencyDataExists(0) Then
                                ' With efficiency data, the BEP point is the reference. Its flow
                                ' is converted to gal/min, dividing by the inlet density when
                                ' FlowType is 1.
                                If .FlowType = 1 Then
                                    cPRRPM = .BEP_Flow * Convert_To_lbm_s(.FlowUnits) / PipeObj(cPRpipe).rho * Convert_From_CFS("gal/min")
                                Else
                                    cPRRPM = .BEP_Flow * Convert_To_CFS(.FlowUnits) * Convert_From_CFS("gal/min")
                                End If
                                ' The BEP head is converted to feet only when PressureType is 0.
                                ' Otherwise BEP_DH is used as stored.
                                If .PressureType = 0 Then
                                    cPRVapPress = .BEP_DH * Convert_To_Feet(.PressureUnits)
                                Else
                                    cPRVapPress = .BEP_DH
                                End If
                            Else
                                ' Without efficiency data, the current operating point is the
                                ' reference: the current flow, and the pump's net pressure rise
                                ' converted to head with PToH.
                                cPRRPM = cPRfl586 '[gal/min]
                                cPRHTemp = -DP_Jct(cPRJunct) + DP_JctHydro(cPRJunct)
                                cPRVapPress = cPRHTemp * PToH(cPRpipe, G)

                            End If
                            ' With a positive RatedSpeed there is one evaluation at that speed.
                            ' Otherwise the loop below evaluates three speeds.
                            If .RatedSpeed > 0.0# Then
                                cPRMaxVariation = 0.0#
                                If .EfficiencyDataExists(0) Then
                                    ' The last four arguments are read back after the call, and
                                    ' three of them are measured below by their distance from 1.
                                    HI967_CurveCalculate(CSng(Solver3.PipeViscosity(cPRpipe)), PipeObj(cPRpipe).rho, cPRfl586, .RatedSpeed, cPRRPM, cPRVapPress, cPRTotalPowerRequired, cPRVaporPressFtHd, cPRAORTotalHeadFt, cPREfficiency)
                                Else
                                    ' Without efficiency data, PumpDP gives the pressure rise at
                                    ' the current flow and rated speed. That rise is converted to
                                    ' head and handed to HI967_CurveAssumeBEP.
                                    cPRDP = PumpDP(cPRJunct, cPRfl586, True, False, .RatedSpeed, False, False)
                                    cPRHeadRise = cPRDP * PToH(cPRpipe, G)
                                    HI967_CurveAssumeBEP(CSng(PipeViscosity(cPRpipe)), PipeObj(cPRpipe).rho, cPRfl586, .RatedSpeed, cPRHeadRise, cPRTotalPowerRequired, cPRVaporPressFtHd, cPRAORTotalHeadFt, cPREfficiency)
                                End If
                                'Check for variations small or large

                                cPREfficiency = Abs(1.0# - cPRTotalPowerRequired)
                                ' Keeps the largest deviation. Example: factors 0.98, 0.95 and
                                ' 1.01 give 0.02, 0.05 and 0.01, so cPRMaxVariation ends at 0.05.
                                If cPREfficiency > cPRMaxVariation Then cPRMaxVariation = cPREfficiency
                                cPREfficiency = Abs(1.0# - cPRVaporPressFtHd)
                                If cPREfficiency > cPRMaxVariation Then cPRMaxVariation = cPREfficiency

                                cPREfficiency = Abs(1.0# - cPRAORTotalHeadFt)
                                If cPREfficiency > cPRMaxVariation Then cPRMaxVariation = cPREfficiency


                            Else
                                'First check at 900 RPM since no rated speed given by the User
                                cPRNPSHA = 900.0#       '900 RPM
                                ' cPRNPSHA carries the trial speed, starting at 900 and doubling
                                ' after each pass, so the passes use 900, 1800 and 3600. The
                                ' maximum covers all three passes.
                                cPRMaxVariation = 0.0#
                                For R = 1 To 3
                                    If .EfficiencyDataExists(0) Then
                                        HI967_CurveCalculate(CSng(Solver3.PipeViscosity(cPRpipe)), PipeObj(cPRpipe).rho, cPRfl586, cPRNPSHA, cPRRPM, cPRVapPress, cPRTotalPowerRequired, cPRVaporPressFtHd, cPRAORTotalHeadFt, cPREfficiency)
                                    Else
                                        cPRDP = PumpDP(cPRJunct, cPRfl586, True, False, cPRNPSHA, False, False)
                                        cPRHeadRise = cPRDP * PToH(cPRpipe, G)
                                        HI967_CurveAssumeBEP(CSng(PipeViscosity(cPRpipe)), PipeObj(cPRpipe).rho, cPRfl586, cPRNPSHA, cPRHeadRise, cPRTotalPowerRequired, cPRVaporPressFtHd, cPRAORTotalHeadFt, cPREfficiency)
                                    End If
                                    'Check for variations greater than 3 percent (0.03)
                                    cPREfficiency = Abs(1.0# - cPRTotalPowerRequired)
                                    If cPREfficiency > cPRMaxVariation Then cPRMaxVariation = cPREfficiency
                                    cPREfficiency = Abs(1.0# - cPRVaporPressFtHd)
                                    If cPREfficiency > cPRMaxVariation Then cPRMaxVariation = cPREfficiency
                                    cPREfficiency = Abs(1.0# - cPRAORTotalHeadFt)
                                    If cPREfficiency > cPRMaxVariation Then cPRMaxVariation = cPREfficiency
                                    cPRNPSHA = cPRNPSHA * 2
                                Next
                            End If

                            ' A largest deviation above 0.03 sends the viscosity message. The 0.05
                            ' from the example above would send it, and 0.02 would not.
                            If cPRMaxVariation > 0.03 Then
                                Dim argColl = New List(Of String)
                                argColl.Add(GlobalDeclarations.JctObj(cPRJunct).NumberAndName(True, 1, False))
                                MessageManager.addMessage(MessageMgr.messageTypeEnum.SteadyResultsPumpAffectedByVisc, argColl, GlobalDeclarations.JctObj(cPRJunct).Number)

                            End If
                        End If

                        'Check pumps in dynamic pipe wall leg with 4-quad ... to make sure extrapolated curves are used (nqAUTO = 0).  UNCHECKED message below

                        Select Case .TransientModel
                            ' For transient models 3, 4, 6 and 7, the pump is sorted into the
                            ' lists reported after the loop.
                            Case 3, 4, 6, 7
                                ' A nonzero FourQuadSource puts the pump into exactly one of the
                                ' auto-selected and specified lists.
                                If .FourQuadSource <> 0 Then
                                    If .FourQuadAutomaticSelection Then
                                        cPRPumpsWith4QAutoSelectSet.Add(cPRJunct)
                                    Else
                                        cPRPumpsWith4QSet.Add(cPRJunct)
                                    End If
                                    'find negative difference pump curve that is set
                                    If (Pump_Mod.FourQuadDataStd(.FourQuadSource).Category = Pump_Mod.FourQuadQualityCategory.UseWithCaution) Then
                                        ' The pump also joins the caution list when the
                                        ' FourQuadDataStd entry at its FourQuadSource has the
                                        ' UseWithCaution category.
                                        cPRPumpsUsingBestEffCurveUseWithCaution.Add(cPRJunct)
                                    End If
                                End If

                                'prepares for checking for pump cross section...only done when 4Quadrant model is selected
                                Select Case .FourQuadRatedConditions
                                    ' This sorting runs whether or not FourQuadSource is set.
                                    ' Rated conditions 0 go to the BEP list when
                                    ' TransWarnFlag_FourQuadForcedToBEP is set and to the steady
                                    ' operating-point list otherwise. Rated conditions 2 go to the
                                    ' best-efficiency-curve list, and other values to no list.
                                    Case 0
                                        If .TransWarnFlag_FourQuadForcedToBEP Then
                                            cPRPumpsAtBestEffPt.Add(cPRJunct)
                                        Else
                                            cPRPumpsAtSSOpPoint.Add(cPRJunct)
                                        End If
                                    Case 2
                                        cPRPumpsUsingBestEffCurve.Add(cPRJunct)
                                End Select
                        End Select

                    End If
                End With 'JPump
            End If 'pump checks/
        Next

        'Check to see if messages are required for Pumps  in transient steady or using 4-quadrant
        '  Only one message with a listing of all pumps in the system

        'Check to see if messages are required for pumps on 4-quadrant characteristic curves in different quadrants at start
        If cPRPumpsWith4QSet.Count > 0 Then
            ' Builds one comma-separated string of NumberAndName values in loop order, skipping
            ' the separator after the last entry. Example: two pumps give the first name, a comma
            ' and space, then the second name.
            Warning_Renamed = ""
            Dim argColl = New List(Of String)
            For N = 0 To cPRPumpsWith4QSet.Count - 1
                Warning_Renamed = Warning_Renamed & GlobalDeclarations.JctObj(cPRPumpsWith4QSet(N)).NumberAndName()
                If N <> cPRPumpsWith4QSet.Count - 1 Then
                    Warning_Renamed = Warning_Renamed & ", "
                End If
            Next
            argColl.Add(Warning_Renamed)
            ' No junction number is passed, because the message covers every listed pump.
            MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpEst4QSet, argColl)
        End If

        ' Same joining as above, for pumps whose 4-quadrant model was selected automatically.
        If cPRPumpsWith4QAutoSelectSet.Count > 0 Then
            Warning_Renamed = ""
            Dim argColl = New List(Of String)
            For N = 0 To cPRPumpsWith4QAutoSelectSet.Count - 1
                Warning_Renamed = Warning_Renamed & GlobalDeclarations.JctObj(cPRPumpsWith4QAutoSelectSet(N)).NumberAndName()
                If N <> cPRPumpsWith4QAutoSelectSet.Count - 1 Then
                    Warning_Renamed = Warning_Renamed & ", "
                End If
            Next
            argColl.Add(Warning_Renamed)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.Pump4QAutoSelectSet, argColl)
        End If

        ' Same joining, for pumps whose FourQuadRatedConditions is 2.
        If cPRPumpsUsingBestEffCurve.Count > 0 Then
            Warning_Renamed = ""
            Dim argColl = New List(Of String)
            For N = 0 To cPRPumpsUsingBestEffCurve.Count - 1
                Warning_Renamed = Warning_Renamed & GlobalDeclarations.JctObj(cPRPumpsUsingBestEffCurve(N)).NumberAndName()
                If N <> cPRPumpsUsingBestEffCurve.Count - 1 Then
                    Warning_Renamed = Warning_Renamed & ", "
                End If
            Next
            argColl.Add(Warning_Renamed)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.Pump4QBestEffPtCurve, argColl)
        End If

        ' Same joining, for pumps with rated conditions 0 and no forced-to-BEP flag.
        If cPRPumpsAtSSOpPoint.Count > 0 Then
            Warning_Renamed = ""
            Dim argColl = New List(Of String)
            For N = 0 To cPRPumpsAtSSOpPoint.Count - 1
                Warning_Renamed = Warning_Renamed & GlobalDeclarations.JctObj(cPRPumpsAtSSOpPoint(N)).NumberAndName()
                If N <> cPRPumpsAtSSOpPoint.Count - 1 Then
                    Warning_Renamed = Warning_Renamed & ", "
                End If
            Next
            argColl.Add(Warning_Renamed)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.Pump4QSteadyStOperatingPtCurve, argColl)
        End If

        ' Same joining, for pumps with rated conditions 0 whose forced-to-BEP flag was set.
        If cPRPumpsAtBestEffPt.Count > 0 Then
            Warning_Renamed = ""
            Dim argColl = New List(Of String)
            For N = 0 To cPRPumpsAtBestEffPt.Count - 1
                Warning_Renamed = Warning_Renamed & GlobalDeclarations.JctObj(cPRPumpsAtBestEffPt(N)).NumberAndName()
                If N <> cPRPumpsAtBestEffPt.Count - 1 Then
                    Warning_Renamed = Warning_Renamed & ", "
                End If
            Next
            argColl.Add(Warning_Renamed)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.Pump4QSteadyStToBestEffCurve, argColl)
        End If

        ' Same joining, for pumps whose 4-quadrant data has the UseWithCaution category.
        If cPRPumpsUsingBestEffCurveUseWithCaution.Count > 0 Then
            Warning_Renamed = ""
            Dim argColl = New List(Of String)
            For N = 0 To cPRPumpsUsingBestEffCurveUseWithCaution.Count - 1
                Warning_Renamed = Warning_Renamed & GlobalDeclarations.JctObj(cPRPumpsUsingBestEffCurveUseWithCaution(N)).NumberAndName()
                If N <> cPRPumpsUsingBestEffCurveUseWithCaution.Count - 1 Then
                    Warning_Renamed = Warning_Renamed & ", "
                End If
            Next
            argColl.Add(Warning_Renamed)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.Pump4QUseWithCaution, argColl)
        End If

        ' Closes the transient output file once, after all checks, only in a water-hammer run and
        ' only when UseOutputFileOnly is False.
        If Not UseOutputFileOnly AndAlso GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH Then GlobalDeclarations.TransOutFile.CloseFile(False)

    End Sub


End Module
