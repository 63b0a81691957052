' Prepares solver-wide constants and runs validation passes over junctions, pumps, tees and check
' valves, reading and writing the shared state in GlobalDeclarations, ComponentData and
' SolverLegObj. SetupSystemData derives the gravity constant G and resolves an undefined ATKF
' method, recording the substitution in a flag. The check routines report their result through a
' Boolean return or a ByRef cancel flag. Questions to the user are asked only outside BatchMode.
' UpdateFormIterateTimeStep refreshes the progress form during iteration, and
' CheckValveStateChange decides from leg flow or end pressures whether a check valve should switch
' state.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod

    ''' <summary>
    ''' Resets every solver leg whose LegType is 1 through 4 to the variable type. Legs of any other
    ''' type keep their current LegType.
    ''' </summary>
    Private Sub ClearSumDependentLegTypes()
        Dim LegIndex As Integer
        For LegIndex = 1 To NumSolverLegObjs
            With SolverLegObj(LegIndex)
                Select Case .LegType
                    Case 1 To 4
                        .LegType = SolverLegObject.legtypeEnum.legtypeVariable
                End Select
            End With
        Next
    End Sub

    Private Function ControlValveXTSRegainControl(ByRef JctIndex As Integer, ByRef CurrentTime As Single) As Boolean
        Return False
    End Function

    Private Function FiniteTanksConverged() As Boolean
        Dim Converged As Boolean = False
        Return Converged
    End Function

    Private Sub TankUpdate(Optional LocalJctIndex As Integer = 0)
    End Sub

    Private Sub SetupSystemData(Optional SetATKFFlag As Boolean = True)
        ' Demo type 2 overrides the project's density, density units and gravity before G is
        ' derived, so the demo always runs with gravity factor 1.
        If GlobalDeclarations.DemoType = 2 Then
            ComponentData.SystemData.Density = 10
            ComponentData.SystemData.DensityUnits = "lbm/ft3"
            ComponentData.SystemData.Gravity = 1
        End If
        ' G is the constant 32.17404 scaled by the project gravity factor. A factor of 1 gives
        ' 32.17404, and a factor of 0.5 gives 16.08702.
        G = CSng(32.17404 * ComponentData.SystemData.Gravity)
        ' The ambient pressure table is converted to solver units only when the project takes
        ' ambient pressure from a table. Otherwise the table is left untouched.
        If ComponentData.SystemData.AmbientPressureVariation = GlobalDeclarations.AmbientPressureVariationEnum.UseTable Then ComponentData.SystemData.AmbientPressureTable.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
        Select Case ComponentData.SystemData.VariableProperties
            ' For VariableProperties 0 or 2, viscosity model 6 needs fluid 1's NSL scale data in
            ' solver units. Other property modes skip this conversion.
            Case 0, 2
                If ComponentData.SystemData.ViscosityData.ViscosityModel = 6 Then ComponentData.SystemData.ProjectFluid(1).NSLScaleData.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
        End Select
        '
        ' If ATKF method is undefined for the project, then set it to default or improved
        '
        ComponentData.ATKFMethodUndefined = False
        ' The undefined flag is cleared on every call and set again only when the method is
        ' undefined and SetATKFFlag is True. Callers can read it afterwards to learn that
        ' atkfImproved was substituted. Passing SetATKFFlag False leaves an undefined method
        ' undefined.
        If ComponentData.SystemData.ATKFMethod = ComponentData.ATKFMethodEnum.atkfUndefined And SetATKFFlag Then
            ComponentData.ATKFMethodUndefined = True
            ComponentData.SystemData.ATKFMethod = ComponentData.ATKFMethodEnum.atkfImproved
        End If
    End Sub

    Private Sub UpdateSolverLossFactors()
        ' Spray junctions are updated before the junction loss data is set up, and both happen
        ' before the pipe loop below.
        UpdateSprayJcts()
        Dim PipeIndex As Integer
        Dim AddLoss As Single
        SetJctLossData(0, False, False)
        For PipeIndex = 1 To GlobalDeclarations.MaxPipeIndex
            With GlobalDeclarations.PipeObj(PipeIndex)
                AddLoss = .AddLossK(False)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Returns False when any non-category-4 pump fails the curve check, unless the user later
    ''' chooses to run anyway. All failing pumps are collected into a single message instead of
    ''' stopping at the first failure.
    ''' </summary>
    Private Function ChkPumpCurves() As Boolean
        Dim CurvesOK As Boolean
        Dim Msg As String = ""
        CurvesOK = True
        Dim JctIndex As Integer
        For JctIndex = 1 To GlobalDeclarations.MaxJctIndex
            If GlobalDeclarations.JctObj(JctIndex).JctType = 17 Then
                ' Category 4 pumps are skipped entirely: they get neither the four-quadrant
                ' validation nor the curve check.
                If GlobalDeclarations.JctObj(JctIndex).JPump.PumpCategory = 4 Then
                    Continue For
                End If
                ' Four-quadrant rated conditions are validated before the curve check, so
                ' PumpCurveOK sees the validated values.
                GlobalDeclarations.JctObj(JctIndex).JPump.ValidateFourQuadRatedConditions()
                If Not Pump_Mod.PumpCurveOK(JctIndex, Nothing, 0, False) Then
                    CurvesOK = False
                    '
                    ' Must access current config num configs rpm impeller dia impeller dia units
                    '
                    With GlobalDeclarations.JctObj(JctIndex).JPump
                        Msg = Msg & "Junction " & GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, False)
                        ' The configuration RPM and impeller diameter are appended only for
                        ' multi-configuration pumps, using the pump's current configuration. A
                        ' single-configuration pump is listed by number and name only.
                        If GlobalDeclarations.JctObj(JctIndex).JPump.NumConfigs > 1 Then Msg = Msg & " - Configuration: RPM= " & CommonStrings.ToSTR(.PumpConfig(.CurrentConfig).RPM) & ", Impeller= " & CommonStrings.ToSTR(.PumpConfig(.CurrentConfig).ImpellerDia) & " " & .PumpConfig(.CurrentConfig).ImpellerDiaUnits
                        Msg = Msg & vbCrLf
                    End With
                    If Not GlobalDeclarations.BatchMode Then CurvesOK = False
                End If
            End If
        Next
        ' One warning lists every failing pump, one per line, followed by a blank line and the
        ' explanation. For example, two bad pumps give two junction lines before the text.
        If Not String.IsNullOrEmpty(Msg) Then
            Msg = Msg & vbCrLf
            Msg = Msg & "The above pump(s) appears to have an invalid curve fit. The curve fit constants do not close off the first quadrant."
            Msg = Msg & " Please consult the User Guide or Help System for more information."
            Common_Mod.ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, GlobalDeclarations.FORMSolutionProgress, HelpSource.HelpEnum.Poor_Pump_Curve_Fits, MessageBoxDefaultButton.Button1, Nothing, 0)
            ' In BatchMode the warning is still shown but no question is asked, so CurvesOK stays
            ' False. Interactively, answering Yes sets it back to True so the run can continue.
            If Not GlobalDeclarations.BatchMode Then
                Msg = "Do you still want to run this model?"
                Dim Answer As DialogResult
                Answer = Common_Mod.ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, GlobalDeclarations.FORMSolutionProgress, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                If Answer = DialogResult.Yes Then CurvesOK = True
            End If
        End If
        Return CurvesOK
    End Function

    ''' <summary>
    ''' Returns the reciprocal of HToP for the pipe. A GPipe of zero falls back to the same 32.17404
    ''' constant that SetupSystemData scales by the gravity factor.
    ''' </summary>
    Friend Function PToH(ByRef PipeIndex As Integer, GPipe As Single) As Single
        If GPipe <> 0 Then
            Return 1 / HToP(PipeIndex, GPipe, True, False)
        Else
            Return 1 / HToP(PipeIndex, 32.17404F, True, False)
        End If
    End Function

    '
    ' True for Fixed-Flowrate Pump Component found within a system; deafult to false
    '
    Private Function FixedFlowPumpsExist() As Boolean
        Dim Found As Boolean = False
        Dim PumpNum As Integer
        ' The count of type-17 components bounds the JctPump list. The loop stops at the first
        ' fixed-flow pump, so at most one match is looked at.
        For PumpNum = 1 To ComponentData.NumberOfComponentTypes(17)
            With GlobalDeclarations.JctPump(PumpNum).JPump
                If .IsFixedFlowPump Then
                    Found = True
                    Exit For
                End If
            End With
        Next
        Return Found
    End Function

    Friend Sub DispDetailedOptInfo(ByRef List1 As ListBox)
        ' Only an AFTListBox has its DataSource cleared. Any other ListBox is left as it is.
        If TypeOf List1 Is AFTListBox Then List1.DataSource = Nothing
    End Sub

    '
    ' Determines if the Branch Connection of a Spray Head is in the open position
    '
    Private Function SprayJctIsOpen(ByRef JctIndex As Integer) As Boolean
        Dim IsOpen As Boolean = True
        With GlobalDeclarations.JctObj(JctIndex)
            ' The tests run in order, and the first one that matches decides: solver special
            ' condition 1, then any non-empty JctClosedBy. A type-16 junction with solver
            ' condition 7 is closed only when its spray FlowState is 1. Every other case stays
            ' open.
            If .SpecialConditionSolver = 1 Then
                IsOpen = False
            ElseIf Not String.IsNullOrEmpty(.JctClosedBy) Then
                IsOpen = False
            ElseIf .JctType = 16 AndAlso .SpecialConditionSolver = 7 Then
                If .JSpray.FlowState = 1 Then IsOpen = False
            End If
        End With
        Return IsOpen
    End Function

    Private Sub ChkControlValveRange()
    End Sub

    Private Sub UpdateAccumulatedData()
    End Sub

    Private Sub DispGenVlvTransientData()
    End Sub

    Private Sub DispGenPumpTransientData()
    End Sub

    Private Sub DispGenHexTransientData()
    End Sub

    Private Sub DispGenTankTransientData()
    End Sub

    Friend Sub UpdateFormIterateTimeStep(PRGValue As Integer)
        With GlobalDeclarations.FORMSolutionProgress
            ' The elapsed-time text is refreshed on every call, even when the progress value has
            ' not changed.
            .TXT_Time.Text = Common_Mod.TimeElapsedDisplay(Common_Mod.GetElapsedRunTimeSeconds(GlobalDeclarations.SolverTimeElapsed))
            If Not (PRGValue = .PRG_Transient.Value) Then
                ' The value is clamped to the bar's range first. For example, 150 on a 0–100 bar
                ' becomes 100 and takes the maximum branch.
                If PRGValue > .PRG_Transient.Maximum Then PRGValue = .PRG_Transient.Maximum
                If PRGValue < .PRG_Transient.Minimum Then PRGValue = .PRG_Transient.Minimum
                ' The bar is set one step past the target and then back to it, so it is drawn at
                ' the target directly. At the maximum there is no room above, so Maximum is raised
                ' to 101 and then set back. That branch always leaves Maximum at 100.
                If PRGValue = .PRG_Transient.Maximum Then
                    .PRG_Transient.Maximum = 101
                    .PRG_Transient.Value = 101
                    .PRG_Transient.Maximum = 100
                    .PRG_Transient.Value = 100
                Else
                    ' For a target of 40, the value becomes 41 and then 40. The label then shows
                    ' "40%".
                    .PRG_Transient.Value = PRGValue + 1
                    .PRG_Transient.Value = PRGValue
                End If
                .PRG_Transient.Update()
                .LBL_PercentComplete.Text = PRGValue.ToString() & "%"
            End If
            ' DoEvents runs on every call, so the progress form keeps handling messages while the
            ' solver loop is busy.
            Application.DoEvents()
        End With
    End Sub

    Friend Sub GetPipeOutputVarsTimeRange(ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef GetTrueInput As Boolean = False, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
    End Sub

    Friend Sub GetPipeOutputVarsTimeRangeSinglePipe(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef GetTrueInput As Boolean = False, Optional ByRef ConvertUnits As Boolean = True)
    End Sub

    Friend Sub GetJctOutputVarsTimeRange(ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
    End Sub

    Friend Sub GetJctOutputVarsTimeRangeSingleJunction(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True)
    End Sub

    Friend Sub GetTankSumOutputVarsTimeRange(ByRef NumDataObjs As Integer, ByRef RowTankIndex() As Integer, ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
    End Sub

    Friend Sub GetTankOutputVarsTimeRangeSingleTank(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True)
    End Sub

    Private Sub ChkJunctionCavitation()
        Dim JctPressures() As Double = Nothing
        Dim JctPressure As Single = 0
        Dim PressurePreferred As Single
        Dim RowNum, JctIndex, PipeIndex As Integer
        Dim TimeString As String = Nothing
        Dim VaporPressure As Single
        Dim FirstPass As Boolean = True
        ' When VariableProperties is 2 or less and fluid 1 has no vapor data, the whole check is
        ' skipped. Higher property modes always go on to the per-junction test.
        If Not (ComponentData.SystemData.VariableProperties > 2) Then
            If Not VaporDataExists(1) Then Exit Sub
        End If
        For RowNum = 1 To GlobalDeclarations.MaxJctIndex
            ' Junctions are visited in row order, with each row mapped to its junction index.
            JctIndex = JctIndexFromRow(RowNum)
            If VaporDataExists(GlobalDeclarations.JctObj(JctIndex).FluidIndex) Then
                ' Only junctions whose own fluid has vapor data, whose restricted area is positive
                ' and that are not closed are examined.
                If GetJctRestrictedArea(JctIndex) > 0 And GlobalDeclarations.JctObj(JctIndex).JctClosedBy = "" Then
                    ' Junction pressures are fetched once, on the first junction that qualifies,
                    ' and only for steady or TransientWH analysis. The whole array is reused for
                    ' all later junctions.
                    If FirstPass Then
                        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Or GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH Then
                            ReDim JctPressures(GlobalDeclarations.MaxJctIndex)
                            GetJctOutputVars(JctPressures, 45, "", 0, False, -1, False, 3, True)
                            JctPressure = CSng(JctPressures(JctIndex))
                        End If
                        FirstPass = False
                    End If
                    If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Or GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH Then
                        JctPressure = CSng(JctPressures(JctIndex))
                    End If
                    ' The vapor pressure is taken from pipe 1 when the junction has a pipe
                    ' connected there, otherwise from pipe 2. It is read at whichever end of that
                    ' pipe touches this junction.
                    If GlobalDeclarations.JctObj(JctIndex).PipeNumber(1) > 0 Then
                        PipeIndex = GlobalDeclarations.JctObj(JctIndex).PipeIndex(1)
                    Else
                        PipeIndex = GlobalDeclarations.JctObj(JctIndex).PipeIndex(2)
                    End If
                    '
                    ' Get pressure of vapor at temperature.
                    '
                    VaporPressure = GlobalDeclarations.PipeObj(PipeIndex).vp(FindPipeEndpoint(PipeIndex, JctIndex))
                    ' Pressure below the vapor pressure adds a possible-cavitation message. The
                    ' message carries the junction's name and the pressure in the preferred
                    ' pressure units, formatted to the output digit count.
                    If JctPressure < VaporPressure Then
                        PressurePreferred = Units_Mod.ConvertPressure(JctPressure, "", ComponentData.ParameterData.PreferredUnits(6), -1)
                        Dim IsTimeDependent As Boolean = False
                        Dim MessageArgs As New List(Of String)
                        MessageArgs.Add(GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, False))
                        MessageArgs.Add(CommonNumbers.FormattedNumber(PressurePreferred, Math.Abs(PressurePreferred), Math.Abs(PressurePreferred), ComponentData.OutputData.Digits) & " " & ComponentData.ParameterData.PreferredUnits(6).Trim())
                        ' In TransientXTS analysis the message also gets a time argument and is
                        ' flagged as time-dependent.
                        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Then
                            IsTimeDependent = True
                            MessageArgs.Add(CommonStrings.AddParen(TimeString & " " & Units_Mod.GetCustomDisplayUnit(24, ComponentData.OutputData.TimeFormat), False))
                        End If
                        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.JctPossibleCavitation, MessageArgs, GlobalDeclarations.JctObj(JctIndex).Number, IsTimeDependent)
                    End If
                End If
            End If
        Next
    End Sub

    Friend Sub GetMaxMin2D(ByRef TempArray2D(,) As Double, ByRef ObjType As ComponentData.objtypesEnum, ByRef Index As Integer, Optional ByRef MaxVal As Double = 0, Optional ByRef MinVal As Double = 0, Optional ByRef MaxValTime As String = "", Optional ByRef MinValTime As String = "", Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
    End Sub

    Private Sub dbgPrintEqns()
        Dim EqnIndex As Integer
        For EqnIndex = 1 To NEQNS
        Next
    End Sub

    Private Sub GetPumpSumOutputVarsTimeRange(ByRef NumDataObjs As Integer, ByRef RowPumpIndex() As Integer, ByRef TempArray2D(,) As Double, ByRef OutType As GlobalDeclarations.pumpsumOutputEnum, ByRef Units As String, ByRef Index As Integer, ByRef ViscDataExist As Boolean, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
    End Sub

    Friend Sub GetPumpOutputVarsTimeRangeSinglePump(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef ViscDataExist As Boolean = False)
    End Sub

    Private Sub GetValveSumOutputVarsTimeRange(ByRef NumDataObjs As Integer, ByRef RowValveIndex() As Integer, ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
    End Sub

    Friend Sub GetValveOutputVarsTimeRangeSingleValve(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True)
    End Sub

    Private Sub GetHexSumOutputVarsTimeRange(ByRef NumDataObjs As Integer, ByRef RowHexIndex() As Integer, ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
    End Sub

    Friend Sub GetHexOutputVarsTimeRangeSingleHex(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True)
    End Sub

    ''' <summary>
    ''' CancelFlag is set to True only when the user cancels the dialog. In BatchMode no dialog is
    ''' shown and CancelFlag is left as the caller passed it.
    ''' </summary>
    Private Sub CheckDetailedTeeArrangement_PreSolver(Optional ByRef CancelFlag As Boolean = False)
        Dim JctIndex As Integer
        Dim NumInvalid As Integer = 0
        Dim InvalidJctNumbers As New List(Of Integer)
        Dim AutoPipes As New List(Of Tuple(Of Integer, Integer, Integer))
        Dim CurrentPipes As New List(Of Tuple(Of Integer, Integer, Integer))
        Dim Mismatch As Boolean
        Dim ArrangedPipes() As Integer, OriginalPipes() As Integer
        Dim ArrangementFlipped As Integer, ArrangementIndex As Integer
        For JctIndex = 1 To GlobalDeclarations.MaxJctIndex
            ' Only tee/wye junctions (type 7) in AutoArrange mode are considered. Those with
            ' LossType 2 are skipped by the next test.
            If GlobalDeclarations.JctObj(JctIndex).JctType = 7 AndAlso GlobalDeclarations.JctObj(JctIndex).JTeeWye.DiagramArrangementMode = TeeWye.arrangementMode.AutoArrange Then
                Mismatch = False
                If GlobalDeclarations.JctObj(JctIndex).JTeeWye.DiagramArrangementMode = TeeWye.arrangementMode.AutoArrange And Not (GlobalDeclarations.JctObj(JctIndex).JTeeWye.LossType = 2) Then
                    ' Both arrays are sized 0 to 3 and use elements 1 to 3 only. One holds the
                    ' current pipes A, B and C, and the other is rearranged by
                    ' DetermineAutoArrangement.
                    ReDim ArrangedPipes(3)
                    ReDim OriginalPipes(3)
                    Dim ArrangementFound As Integer = 0
                    For PipeNum As Integer = 1 To 3
                        ArrangedPipes(PipeNum) = GlobalDeclarations.JctObj(JctIndex).PipeNumber(PipeNum)
                        OriginalPipes(PipeNum) = GlobalDeclarations.JctObj(JctIndex).PipeNumber(PipeNum)
                    Next
                    Workspace_Mod.DetermineAutoArrangement(JctIndex, ArrangedPipes, ArrangementIndex, ArrangementFlipped, ArrangementFound)
                    ' A tee is a mismatch when no arrangement is found, or when any position
                    ' differs between the current pipe and the arranged pipe. A tee whose
                    ' arrangement matches in all three positions is not reported.
                    If ArrangementFound <> 0 Then
                        For PipeNum As Integer = 1 To 3
                            If Not (GlobalDeclarations.JctObj(JctIndex).PipeNumber(PipeNum) = ArrangedPipes(PipeNum)) Then
                                Mismatch = True
                                Exit For
                            End If
                        Next
                    Else
                        Mismatch = True
                    End If
                    If Mismatch Then
                        NumInvalid = NumInvalid + 1
                        InvalidJctNumbers.Add(GlobalDeclarations.JctObj(JctIndex).Number)
                        ' Pipe numbers are stored as absolute values, so any sign carried in
                        ' PipeNumber does not appear in the table.
                        AutoPipes.Add(New Tuple(Of Integer, Integer, Integer)(Math.Abs(ArrangedPipes(1)), Math.Abs(ArrangedPipes(2)), Math.Abs(ArrangedPipes(3))))
                        CurrentPipes.Add(New Tuple(Of Integer, Integer, Integer)(Math.Abs(OriginalPipes(1)), Math.Abs(OriginalPipes(2)), Math.Abs(OriginalPipes(3))))
                    End If
                End If
            End If
        Next
        If Not GlobalDeclarations.BatchMode Then
            If NumInvalid > 0 Then
                Dim InvalidForm As New TeeArrangementInvalid_Form
                With InvalidForm.GRD_TeeArrangementInvalid
                    ' The grid has a header row plus one row per invalid tee. For example, two
                    ' mismatches give Rows = 3.
                    .Rows = NumInvalid + 1
                    .Cols = 4
                    .TextMatrix(0, 0) = "Jct"
                    .TextMatrix(0, 1) = "Name"
                    .TextMatrix(0, 2) = "Pipes A, B, C via " & vbCrLf & "Tee/Wye Properties Window"
                    .TextMatrix(0, 3) = "Pipes A, B, C via " & vbCrLf & "Workspace Arrangement"
                    For RowNum As Integer = 1 To NumInvalid
                        Dim ListIndex As Integer = RowNum - 1
                        .TextMatrix(RowNum, 0) = CommonStrings.ToSTR(InvalidJctNumbers(ListIndex))
                        ' The junction name is found from the stored junction number through
                        ' JctIndexFromTag, because only numbers were collected.
                        .TextMatrix(RowNum, 1) = GlobalDeclarations.JctObj(Workspace_Mod.JctIndexFromTag(InvalidJctNumbers(ListIndex))).Name
                        .TextMatrix(RowNum, 2) = CommonStrings.ToSTR(CurrentPipes(ListIndex).Item1) & "," & CommonStrings.ToSTR(CurrentPipes(ListIndex).Item2) & "," & CommonStrings.ToSTR(CurrentPipes(ListIndex).Item3)
                        .TextMatrix(RowNum, 3) = CommonStrings.ToSTR(AutoPipes(ListIndex).Item1) & "," & CommonStrings.ToSTR(AutoPipes(ListIndex).Item2) & "," & CommonStrings.ToSTR(AutoPipes(ListIndex).Item3)
                    Next
                    .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                    .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                    .FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                    .FixedAlignment(3) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                End With
                ' The dialog is owned by the progress form only when that form exists and is
                ' visible. Otherwise it opens without an owner.
                If GlobalDeclarations.FORMSolutionProgress Is Nothing Then
                    InvalidForm.ShowDialog()
                Else
                    If GlobalDeclarations.FORMSolutionProgress.Visible Then
                        InvalidForm.ShowDialog(GlobalDeclarations.FORMSolutionProgress)
                    Else
                        InvalidForm.ShowDialog()
                    End If
                End If
                If InvalidForm.DialogResult = DialogResult.Cancel Then CancelFlag = True
                InvalidForm.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when a pump needs a Bayer liquor that its fluid does not provide. It returns
    ''' False when the feature is disabled or there are no pumps.
    ''' </summary>
    Private Function CheckJalbeliaWarmanCondition() As Boolean
        Dim FluidIndex As Integer
        Dim NeedsBayerLiquor As Boolean = False
        Dim JctIndex As Integer
        If GlobalDeclarations.EnableJalbeliaFeatures Then
            If ComponentData.NumberOfComponentTypes(17) > 0 Then
                Dim Msg As String
                For PumpNum As Integer = 1 To ComponentData.NumberOfComponentTypes(17)
                    JctIndex = GlobalDeclarations.JctPump(PumpNum).JctIndex
                    ' With VariableProperties 1, each pump uses the fluid of its upstream pipe, or
                    ' its own junction fluid when it is submerged. All other modes use fluid 1.
                    If ComponentData.SystemData.VariableProperties = 1 Then
                        If Not GlobalDeclarations.JctObj(JctIndex).JPump.SubmergedPump Then FluidIndex = GlobalDeclarations.PipeObj(GlobalDeclarations.JctObj(JctIndex).GetUpstreamPipeIndex(False)).FluidIndex Else FluidIndex = GlobalDeclarations.JctObj(JctIndex).FluidIndex
                    Else
                        FluidIndex = 1
                    End If
                    ' A pump counts only when viscosity correction is on and MaxEfficiencyType is
                    ' -1. The first such pump whose fluid type is not 5 sets the flag and ends the
                    ' loop.
                    If GlobalDeclarations.JctObj(JctIndex).JPump.ViscosityCorrection And GlobalDeclarations.JctObj(JctIndex).JPump.MaxEfficiencyType = -1 Then
                        If Not (ComponentData.SystemData.ProjectFluid(FluidIndex).FluidType = 5) Then
                            NeedsBayerLiquor = True
                            Exit For
                        End If
                    End If
                Next
                ' The message appears only outside BatchMode. The returned flag is the same in
                ' both modes.
                If Not GlobalDeclarations.BatchMode Then
                    If NeedsBayerLiquor Then
                        Msg = "Jalbelia Implementation of the Warman Slurry De-Rating requires a Bayer Liquor to run."
                        Common_Mod.ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, GlobalDeclarations.FORMSolutionProgress, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                    End If
                End If
            End If
        End If
        Return NeedsBayerLiquor
    End Function

    ''' <summary>
    ''' Returns True when a type-10 junction's check valve should change state this pass. It returns
    ''' False for other junction types and for any ValveState other than 0 or 1.
    ''' </summary>
    Private Function CheckValveStateChange(ByRef JctIndex As Integer) As Boolean
        Dim StateChange As Boolean = False
        If GlobalDeclarations.JctObj(JctIndex).JctType = 10 Then
            Dim PressureUp, PressureDown As Single
            Dim LegIndex As Integer = GlobalDeclarations.JctObj(JctIndex).JctInWhichLeg
            With GlobalDeclarations.JctObj(JctIndex).JCheckValve
                Select Case .ValveState
                    Case 0
                        ' In state 0, junctions with SpecialCondition 2 never change state.
                        If GlobalDeclarations.JctObj(JctIndex).SpecialCondition = 2 Then
                        ElseIf GlobalDeclarations.JctObj(JctIndex).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck Then
                            ' Swing-check and translating-disk models change state when their
                            ' closing torque or force flag is set. Otherwise they change state
                            ' when the junction's leg carries zero or negative flow. A junction
                            ' with no leg (LegIndex 0) gets no flow test.
                            If GlobalDeclarations.JctObj(JctIndex).JCheckValve.SwingCheckValveClosedOnTorque Then
                                StateChange = True
                            ElseIf LegIndex > 0 Then
                                If SolverLegObj(LegIndex).FlowLeg <= 0 Then StateChange = True
                            End If
                        ElseIf GlobalDeclarations.JctObj(JctIndex).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk Then
                            If GlobalDeclarations.JctObj(JctIndex).JCheckValve.TransCheckValveClosedOnForce Then
                                StateChange = True
                            ElseIf LegIndex > 0 Then
                                If SolverLegObj(LegIndex).FlowLeg <= 0 Then StateChange = True
                            End If
                        Else
                            If LegIndex = 0 Then
                                Exit Select
                            End If
                            ' For the other inertia models, leg flow is signed by pipe 1's
                            ' direction in the leg and compared with CloseFlowrateSolver. For
                            ' example, flow 5 with sign -1 gives -5, which is at or below a close
                            ' rate of 0. The change also requires LegType below 8 and solver
                            ' special condition 0.
                            If SolverLegObj(LegIndex).FlowLeg * SolverLegObj(LegIndex).GetPipeDirectionSign(GlobalDeclarations.JctObj(JctIndex).PipeIndex(1)) <= .CloseFlowrateSolver And SolverLegObj(LegIndex).LegType < 8 And GlobalDeclarations.JctObj(JctIndex).SpecialConditionSolver = 0 Then StateChange = True
                        End If
                    Case 1
                        ' State 1 is re-evaluated only in TransientXTS analysis. In any other
                        ' analysis type a valve in state 1 is never reported as changing.
                        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Then
                            PressureUp = CSng(GlobalDeclarations.PipeObj(GlobalDeclarations.JctObj(JctIndex).PipeIndex(1)).OutputPressureStag(2))
                            PressureDown = CSng(GlobalDeclarations.PipeObj(GlobalDeclarations.JctObj(JctIndex).PipeIndex(2)).OutputPressureStag(1))
                            ' Upstream stagnation pressure is taken at end 2 of pipe 1 and
                            ' downstream pressure at end 1 of pipe 2. For example, 120 − 100 = 20
                            ' exceeds a DeltaPressureSolver of 15, so the state changes when
                            ' solver special condition is 0.
                            If PressureUp - PressureDown > .DeltaPressureSolver And GlobalDeclarations.JctObj(JctIndex).SpecialConditionSolver = 0 Then StateChange = True
                        End If
                End Select
            End With
        End If
        Return StateChange
    End Function
End Module
