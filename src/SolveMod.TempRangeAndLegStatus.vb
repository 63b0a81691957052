Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod

    Private Sub ChkTempRange()
        'Purpose:  Store the max and min fluid temps in a project.  If any pipe operates
        '          outside of this temperature range add a warning message.
        'Modification history
        'Sept 2012   We need to add this to address many concerns about hitting
        '            operating limits of the fluid we are using
        'Sept 2013   Test on all pipes not 2,... first pipe is 1.

        Dim I As Integer
        Dim TestTMax As Single
        Dim TestTMin As Single
        Dim TMaxOK As Boolean
        Dim Lstr As List(Of String)
        Dim FluidIdx As Integer
        Dim InletTemp(MaxPipeIndex) As Double
        Dim ExitTemp(MaxPipeIndex) As Double
        Dim OK2Use As Boolean = False
        Dim FLDmaxtemp As Single = 0
        Dim FLDmintemp As Single = 0

        ' With a constant-property model only fluid 1 matters. If it is not a gas solved in h_p
        ' the whole check is skipped; otherwise its limits are the defaults for every pipe.
        If SystemData.VariableProperties <= AvailableFluidProperty.Jtable Then
            With SystemData.ProjectFluid(1)            'if const fluid then see if fluid 1's temps are not allowed
                If .FluidType <> FluidTypeEnum.ftGas Then Exit Sub
                If .IndependentVariableType <> indvartype.h_p Then Exit Sub

                ' A limit of zero or below is not converted and stays 0, and a 0 limit turns the
                ' matching check off further down.
                If .MaxTemp > 0 Then FLDmaxtemp = ConvertTemperature(.MaxTemp, .TemperatureUnits, "")
                If .MinTemp > 0 Then FLDmintemp = ConvertTemperature(.MinTemp, .TemperatureUnits, "")
            End With
        End If


        ' In output-file mode, both end temperatures for all pipes are read up front into arrays
        ' indexed by pipe number; otherwise they come from PipeObj.
        If UseOutputFileOnly Then
            OK2Use = True
            GetPipeOutputVars(InletTemp, 35, "", 0, False, False, -1, OK2Use)
            GetPipeOutputVars(ExitTemp, 36, "", 0, False, False, -1, OK2Use)
        End If
        ' Pipes are numbered from 1, and index 0 of the temperature arrays is unused.
        For I = 1 To MaxPipeIndex
            With SystemData.ProjectFluid(PipeObj(I).FluidIndex)
                If .FluidType <> FluidTypeEnum.ftGas Then Continue For  'There are no temp carryovers, so if Volume Independent skip this model
                If .IndependentVariableType <> indvartype.h_p Then Continue For
                '***only report this if pipe temps are > max and < min temp of fluid
                If .MaxTemp > 0 Then FLDmaxtemp = ConvertTemperature(.MaxTemp, .TemperatureUnits, "") Else FLDmaxtemp = 0
                If .MinTemp > 0 Then FLDmintemp = ConvertTemperature(.MinTemp, .TemperatureUnits, "") Else FLDmintemp = 0
            End With
            TestTMax = FLDmaxtemp
            TestTMin = FLDmintemp
            TMaxOK = True
            ' Under the real-gas model, liquid pipes are never checked. A pipe whose fluid name
            ' matches its indexed project fluid keeps the limits set above; Option Compare Text
            ' makes that name match case-insensitive. Otherwise the fluid is looked up by name and
            ' type.
            If SystemData.VariableProperties = EnumThermoDynamicModel.real Then
                If PipeObj(I).FluidType = FluidTypeEnum.ftLiquid Then
                    TMaxOK = False
                ElseIf PipeObj(I).FluidName = SystemData.ProjectFluid(PipeObj(I).FluidIndex).FluidName Then
                    TMaxOK = True
                Else
                    TestTMax = FLDmaxtemp
                    TestTMin = FLDmintemp
                    FluidIdx = FindProjectFluidIndex(SystemData, PipeObj(I).FluidName, PipeObj(I).FluidType, I, Nothing)
                    ' If the lookup fails, the limits from the pipe's indexed fluid stay in use. A
                    ' found fluid that is not a gas in h_p turns the check off for this pipe.
                    If FluidIdx > 0 Then  'I think there was a problem when the fluid was gone
                        With SystemData.ProjectFluid(FluidIdx)
                            If .FluidType <> FluidTypeEnum.ftGas Then TMaxOK = False
                            If .IndependentVariableType <> indvartype.h_p Then TMaxOK = False
                            If TMaxOK Then
                                If .MaxTemp > 0 Then TestTMax = ConvertTemperature(.MaxTemp, .TemperatureUnits, "")
                                If .MinTemp > 0 Then TestTMin = ConvertTemperature(.MinTemp, .TemperatureUnits, "")
                            End If
                        End With
                    End If
                End If
            End If
            If TMaxOK = True Then
                Dim InletT As Single, ExitT As Single
                If UseOutputFileOnly Then
                    InletT = CSng(InletTemp(I))
                    ExitT = CSng(ExitTemp(I))
                Else
                    InletT = CSng(PipeObj(I).OutputTemperatureStag(1))
                    ExitT = CSng(PipeObj(I).OutputTemperatureStag(2))
                End If
                ' Each end is checked on its own, so one pipe can raise both an inlet and an exit
                ' message.
                If InletT > TestTMax AndAlso TestTMax > 0 Then
                    Lstr = New List(Of String)
                    Lstr.Add(PipeObj(I).NumberAndName(False, UnitsOfMeasureCodeEnum.si, True))
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeInletTempAboveMaxFluidTemp, Lstr, PipeObj(I).Number, False)
                End If
                If ExitT > TestTMax AndAlso TestTMax > 0 Then
                    Lstr = New List(Of String)
                    Lstr.Add(PipeObj(I).NumberAndName(False, UnitsOfMeasureCodeEnum.si, True))
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeExitTempAboveMaxFluidTemp, Lstr, PipeObj(I).Number, False)
                End If
                If InletT < TestTMin AndAlso TestTMin > 0 Then
                    ' Low-temperature messages are suppressed unless the temperature is above the
                    ' value from GetSpecialOutputFlags(0, True).
                    If InletT > GetSpecialOutputFlags(0, True) Then
                        Lstr = New List(Of String)
                        Lstr.Add(PipeObj(I).NumberAndName(False, UnitsOfMeasureCodeEnum.si, True))
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeInletTempBelowMinFluidTemp, Lstr, PipeObj(I).Number, False)
                    End If
                End If
                If ExitT < TestTMin AndAlso TestTMin > 0 Then
                    If ExitT > GetSpecialOutputFlags(0, True) Then
                        Lstr = New List(Of String)
                        Lstr.Add(PipeObj(I).NumberAndName(False, UnitsOfMeasureCodeEnum.si, True))
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeExitTempBelowMinFluidTemp, Lstr, PipeObj(I).Number, False)
                    End If
                End If
            End If
        Next I
    End Sub
    Private Sub ChkTempRange_REFPROP()
        'Purpose:  report pipes whose temperatures are outside the min and max temps of the fluid
        'Inputs: none
        'Outputs:
        'Called by:
        'Modification history:
        '2012          Important for loops/pipes with CO2 or
        '              NH3.  Otherwise get stuck in inf
        '              loop
        Dim I As Integer
        Dim MinTemp1 As Single
        Dim MinTemp2 As Single
        Dim MaxTemp1 As Single
        Dim MaxTemp2 As Single
        Dim MassFrac() As Double
        Dim SatLiq As Integer = 0

        ' Nothing is checked when ChempakPhase is nonzero.
        If SystemData.ChempakPhase <> 0 Then Exit Sub

        ' Under a constant-property model this runs only for ftr1111 or ftr1234 as fluid 1, and
        ' fluid 1's composition is used for every pipe.
        If SystemData.VariableProperties <= AvailableFluidProperty.Jtable Then         'no temp carryover issue
            With SystemData.ProjectFluid(1)
                If .FluidType <> FluidTypeEnum.ftr1111 AndAlso .FluidType <> FluidTypeEnum.ftr1234 Then Exit Sub       'just run the for next loop if refprop
                ReDim MassFrac(.RefPropComposition.Length)
                MassFrac = .RefPropComposition  'this will become the new constant fluid
            End With
        End If

        For I = 1 To MaxPipeIndex
            ' Pipes in legs of type 8 or higher are skipped.
            If SolverLegObj(PipeObj(I).PipeInWhichLeg).LegType >= 8 Then Continue For
            ' Under the REFPROP model each pipe uses its own fluid's composition, and pipes with
            ' other fluid types are skipped.
            If SystemData.VariableProperties = AvailableFluidProperty.REFPROP Then 'look up fluid for this pipe
                With SystemData.ProjectFluid(PipeObj(I).FluidIndex)
                    If .FluidType <> FluidTypeEnum.ftr1111 AndAlso .FluidType <> FluidTypeEnum.ftr1234 Then Continue For       'just run the for next loop if refprop
                    ReDim MassFrac(.RefPropComposition.Length)
                    MassFrac = .RefPropComposition  'this will become the new constant fluid
                End With
            End If
            ' The bounds depend on pressure, so each end gets its own bounds from its own
            ' stagnation pressure. SatLiq stays 0 for every call.
            MinTemp1 = GetMinTemp_FromPandPhase(PipeObj(I).OutputPressureStag(1), MassFrac, SatLiq)
            MinTemp2 = GetMinTemp_FromPandPhase(PipeObj(I).OutputPressureStag(2), MassFrac, SatLiq)
            MaxTemp1 = GetMaxTemp_FromPandPhase(PipeObj(I).OutputPressureStag(1), MassFrac, SatLiq)
            MaxTemp2 = GetMaxTemp_FromPandPhase(PipeObj(I).OutputPressureStag(2), MassFrac, SatLiq)

            Dim Lstr As List(Of String)

            ' A bound of zero or below turns its check off. Unlike ChkTempRange, temperatures
            ' always come from PipeObj and there is no lower floor from GetSpecialOutputFlags.
            If CSng(PipeObj(I).OutputTemperatureStag(1)) < MinTemp1 And MinTemp1 > 0 Then
                Lstr = New List(Of String)
                Lstr.Add(PipeObj(I).NumberAndName(False, UnitsOfMeasureCodeEnum.si, True))
                MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeInletTempBelowMinFluidTemp, Lstr, PipeObj(I).Number, False)
            End If
            If CSng(PipeObj(I).OutputTemperatureStag(2)) < MinTemp2 And MinTemp2 > 0 Then
                Lstr = New List(Of String)
                Lstr.Add(PipeObj(I).NumberAndName(False, UnitsOfMeasureCodeEnum.si, True))
                MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeExitTempBelowMinFluidTemp, Lstr, PipeObj(I).Number, False)
            End If
            If CSng(PipeObj(I).OutputTemperatureStag(1)) > MaxTemp1 And MaxTemp1 > 0 Then
                Lstr = New List(Of String)
                Lstr.Add(PipeObj(I).NumberAndName(False, UnitsOfMeasureCodeEnum.si, True))
                MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeInletTempAboveMaxFluidTemp, Lstr, PipeObj(I).Number, False)

            End If
            If CSng(PipeObj(I).OutputTemperatureStag(2)) > MaxTemp2 And MaxTemp2 > 0 Then
                Lstr = New List(Of String)
                Lstr.Add(PipeObj(I).NumberAndName(False, UnitsOfMeasureCodeEnum.si, True))
                MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeExitTempAboveMaxFluidTemp, Lstr, PipeObj(I).Number, False)
            End If
        Next I
    End Sub

    Private Sub CheckEnthalpyDataMaxPressure()

    End Sub
    ''' <summary>
    ''' This walks the leg's pipes in order, giving each pipe, and each junction it reaches, the
    ''' status from ClosedByTag until it meets a junction that must stay open.
    ''' </summary>
    Private Sub CloseLegByUser(ByRef LegIndex As Integer, ByRef ClosedByTag As String, ByRef StoppedInLeg As Integer)
        Dim PresentJctIndex As Integer
        Dim ThisPipe As Integer, Status As Integer
        Dim CheckClosure As Integer
        Dim TotalNumLegsClosedAtThisNode As Integer, NumValvesClosing As Integer
        Dim TempString As String
        Dim JctTag As String
        Dim JIndex As Integer, JctLegIndex As Integer
        Dim PLoL As Integer, I As Integer
        '-----------------------------------------------------------------------------------------
        'This Routine Will Take a Specified Leg that is Currently Closed, And Trace in Both
        'Directions from that Leg Until the End of a Path is Encountered.  A path End is Either
        'a Junction Node That Connects to any Pipe Outside the Current Leg that is shadow
        'Makes a Leg Closed because the upstream end can get its own address, or a Node
        'at the End of the System.
        'This routine updates leg type and closed by tags, pipe status' and
        'junction status'.
        'So the system code can be fixed completely through the rest of the solver analysis.
        'Unless Overwritten, when a path is broken from a Junction Node that Can Connect
        'to a Pipe in the Same Leg Later in the Path Trace, the Leg is Stored and Closed
        'as a New Leg that may be retraced later to yield more complete Paths.
        '-----------------------------------------------------------------------------------------
        'ENTRY POINT IF LEG IS BEING CLOSED BY USER
        TotalNumLegsClosedAtThisNode = 0
        ' This is reset to 0 on entry and set to -1 only when the trace stops at a junction that
        ' must stay open.
        StoppedInLeg = 0
        'determine status of what we found
        TempString = ClosedByTag
        ThisPipe = SolverLegObj(LegIndex).PipeIndex(1)
        PipeObj(ThisPipe).PipeClosedBy = TempString
        ' The status is derived once from the tag and applied to every pipe and every junction
        ' that can be closed.
        Status = GetStatusFromClosedBy(TempString)
        For PLoL = 1 To SolverLegObj(LegIndex).NumPipes          'Identify Each Pipe in the User Identification of the Esteemed Leg, thus,
            ThisPipe = SolverLegObj(LegIndex).PipeIndex(PLoL)           'We Are Changing All Pipes' Properties in a Specified Leg.
            ' A FullyOpen pipe keeps its status but still gets the closed-by tag, which
            ' DetermineLegStatus reads to mark the leg closed.
            If Not PipeObj(ThisPipe).ModelStatus = pipestatusEnum.FullyOpen Then PipeObj(ThisPipe).ModelStatus = Status
            PipeObj(ThisPipe).PipeClosedBy = TempString

            'Identify the Appropriate Junction in the Loop that is Within the Useful Range.
            Do
                ' This counter doubles as the walk state. At 0 the walk starts at the leg's first
                ' junction; otherwise it steps to the far end of the current pipe. It is 1 only
                ' while the first junction is handled, so the first pipe runs this loop twice
                ' (first junction, then its far end) and each later pipe runs it once for its far
                ' end. A leg of N pipes visits N+1 junctions.
                If TotalNumLegsClosedAtThisNode = 0 Then
                    TotalNumLegsClosedAtThisNode = 1
                    PresentJctIndex = SolverLegObj(LegIndex).FirstJctIndex
                ElseIf PipeObj(ThisPipe).UpstreamJctIndex = PresentJctIndex Then
                    TotalNumLegsClosedAtThisNode = 2
                    PresentJctIndex = PipeObj(ThisPipe).DownstreamJctIndex
                Else
                    ' Any pipe not entered at its upstream end is taken as entered at its
                    ' downstream end. PipeIndex must therefore list the pipes in path order from
                    ' FirstJctIndex, each sharing a junction with the one before.
                    TotalNumLegsClosedAtThisNode = 2
                    PresentJctIndex = PipeObj(ThisPipe).UpstreamJctIndex
                End If
                ' This is cleared for each junction so that a tag built by BuildClosedByTags at an
                ' earlier junction is never written onto this one.
                JctTag = ""
                If PresentJctIndex = 0 Then
                    CheckClosure = 0
                Else
                    CheckClosure = -1
                    If JctObj(PresentJctIndex).JctType = JctTypeEnum.ClosedbySysCurveJct Then
                        NumValvesClosing = 0
                        ' This counts pipes here with status OPEN1 that belong to other legs.
                        ' Pipes of the leg being closed never count. The same count is used for
                        ' the branch, control valve and mass flux junctions below.
                        For I = 1 To JctObj(PresentJctIndex).NumberOfPipes
                            JIndex = GetNthPipeIndex(PresentJctIndex, I, False)
                            If JIndex > 0 Then
                                If PipeObj(JIndex).ModelStatus = pipestatusEnum.OPEN1 And Not PipeObj(JIndex).PipeInWhichLeg = LegIndex Then NumValvesClosing = NumValvesClosing + 1
                            End If
                        Next

                        ' With more than two pipes, two or more such pipes keep the junction open.
                        ' With any pipe count, boundary flow plus at least one such pipe also
                        ' keeps it open.
                        If JctObj(PresentJctIndex).NumberOfPipes > 2 And NumValvesClosing > 1 Then
                            CheckClosure = 0
                        ElseIf JctObj(PresentJctIndex).JBranch.IsThereBoundaryFlow And NumValvesClosing > 0 Then
                            CheckClosure = 0
                        ElseIf JctObj(PresentJctIndex).NumberOfPipes > 2 Then
                            BuildClosedByTags(PresentJctIndex, LegIndex, JctTag, JctLegIndex)
                        End If
                    ElseIf IsBranchType(PresentJctIndex) Then
                        NumValvesClosing = 0
                        For I = 1 To JctObj(PresentJctIndex).NumberOfPipes
                            JIndex = GetNthPipeIndex(PresentJctIndex, I, False)
                            If JIndex > 0 Then
                                If PipeObj(JIndex).ModelStatus = pipestatusEnum.OPEN1 And Not PipeObj(JIndex).PipeInWhichLeg = LegIndex Then NumValvesClosing = NumValvesClosing + 1
                            End If
                        Next

                        If JctObj(PresentJctIndex).NumberOfPipes > 2 And NumValvesClosing > 1 Then
                            CheckClosure = 0
                        ElseIf JctObj(PresentJctIndex).NumberOfPipes > 2 Then
                            BuildClosedByTags(PresentJctIndex, LegIndex, JctTag, JctLegIndex)
                        End If
                    ElseIf JctObj(PresentJctIndex).JctType = JctTypeEnum.ClosedAllPipesIn Then
                        ' A junction of these types closes only when this leg's pipe is its sole
                        ' pipe.
                        If JctObj(PresentJctIndex).NumberOfPipes > 1 Then CheckClosure = 0
                    ElseIf JctObj(PresentJctIndex).JctType = JctTypeEnum.OpenBranch Then
                        If JctObj(PresentJctIndex).NumberOfPipes > 1 Then CheckClosure = 0
                    ElseIf JctObj(PresentJctIndex).JctType = JctTypeEnum.PressureReference Then
                        ' This stays open only when it really is a reference pressure and has more
                        ' than one pipe.
                        If JctObj(PresentJctIndex).IsReferencePressure() And JctObj(PresentJctIndex).NumberOfPipes > 1 Then CheckClosure = 0
                    ElseIf JctObj(PresentJctIndex).JctType = JctTypeEnum.CVs Or JctObj(PresentJctIndex).JctType = JctTypeEnum.PressureReferenceAsControlValve Then
                        NumValvesClosing = 0
                        For I = 1 To JctObj(PresentJctIndex).NumberOfPipes
                            JIndex = GetNthPipeIndex(PresentJctIndex, I, False)
                            If JIndex > 0 Then
                                If PipeObj(JIndex).ModelStatus = pipestatusEnum.OPEN1 And Not PipeObj(JIndex).PipeInWhichLeg = LegIndex Then NumValvesClosing = NumValvesClosing + 1
                            End If
                        Next

                        ' Pipe count is not checked here. Zero or one such pipe leads to
                        ' BuildClosedByTags, and two or more keep the junction open.
                        If NumValvesClosing > 1 Then
                            CheckClosure = 0
                        Else
                            BuildClosedByTags(PresentJctIndex, LegIndex, JctTag, JctLegIndex)
                        End If
                    ElseIf JctObj(PresentJctIndex).JctType = JctTypeEnum.CVn Then
                        ' A user-opened valve stays open but still takes this closed-by tag. Other
                        ' valve kinds stay open unless set to always control or found inadequate,
                        ' while SimpleGenVolCtrlValve always closes.
                        If JctObj(PresentJctIndex).ModelStatus = pipestatusEnum.UserOpen Then
                            CheckClosure = 0
                            JctObj(PresentJctIndex).JctClosedBy = TempString
                        ElseIf Not JctObj(PresentJctIndex).JControlValve.ValveType = CVTypeEnum.SimpleGenVolCtrlValve Then   'if you check this valve type earlier, you would not get notes 1017 or 1018
                            If Not JctObj(PresentJctIndex).JControlValve.AlwaysControl And Not JctObj(PresentJctIndex).GetJctState = jctstatusEnum.jctstatusInadequate Then
                                CheckClosure = 0
                            End If
                        End If
                    ElseIf JctObj(PresentJctIndex).JctType = JctTypeEnum.CVsw Then
                        ' CheckClosure stays -1, so the junction is closed below while its
                        ' UserOpen status is kept.
                        If JctObj(PresentJctIndex).ModelStatus = pipestatusEnum.UserOpen Then JctObj(PresentJctIndex).JctClosedBy = TempString
                    ElseIf JctObj(PresentJctIndex).JctType = JctTypeEnum.MassFluxRateJct Then
                        NumValvesClosing = 0
                        For I = 1 To JctObj(PresentJctIndex).NumberOfPipes
                            JIndex = GetNthPipeIndex(PresentJctIndex, I, False)
                            If JIndex > 0 Then
                                If PipeObj(JIndex).ModelStatus = pipestatusEnum.OPEN1 And Not PipeObj(JIndex).PipeInWhichLeg = LegIndex Then NumValvesClosing = NumValvesClosing + 1
                            End If
                        Next

                        If JctObj(PresentJctIndex).NumberOfPipes > 1 And NumValvesClosing > 1 Then
                            CheckClosure = 0
                        ElseIf JctObj(PresentJctIndex).ModelStatus = pipestatusEnum.OPEN1 And NumValvesClosing > 0 And Not JctObj(PresentJctIndex).SpecialConditionSolver = 1 Then
                            CheckClosure = 0
                        ElseIf JctObj(PresentJctIndex).NumberOfPipes > 1 Then
                            BuildClosedByTags(PresentJctIndex, LegIndex, JctTag, JctLegIndex)
                        End If
                    End If
                End If

                ' CheckClosure -1 closes the junction and 0 keeps it open. An open junction ends
                ' the whole trace with StoppedInLeg = -1, and pipes after it keep their old status
                ' and tag. The only exception is the leg's first junction, which is left alone
                ' while the walk goes on.
                If CheckClosure <> 0 Then
                    ' FullyOpen and UserOpen junctions, and statuses 2 and 7, keep their status;
                    ' only their closed-by tag changes.
                    Select Case JctObj(PresentJctIndex).ModelStatus
                        Case pipestatusEnum.FullyOpen, pipestatusEnum.UserOpen
                        Case 2, 7
                        Case Else
                            JctObj(PresentJctIndex).ModelStatus = Status
                    End Select
                    If Not String.IsNullOrEmpty(JctTag) Then
                        JctObj(PresentJctIndex).JctClosedBy = JctTag
                    Else
                        JctObj(PresentJctIndex).JctClosedBy = TempString
                    End If
                ElseIf TotalNumLegsClosedAtThisNode = 2 Then
                    StoppedInLeg = -1 'indicate that Leg stopped progress in the present direction due to inability to close JctIndex
                    Exit Sub
                Else
                    'Pass Because Leg Completed - Going in Other Direction
                End If

            Loop Until TotalNumLegsClosedAtThisNode = 2
        Next
    End Sub

    Friend Sub DetermineLegsNew(ByRef IncludeClosed As Boolean, Optional ByRef ShowFormIterateMessages As Boolean = False)
        'Purpose:  To Determine Which Branches In The Geometry Comprise the Fix Legs to be Solved Independently as a Loop
        'Is Called By: Solve
        'Logic:  Start at each Jct, trace in all directions until we hit an end. Pipes in between make a leg.
        '        Then get a minimum set of legs to cover all pipes. Save leg composition.

        Dim ShowTimer As Boolean, ShowLegs As Boolean, ShowJcts As Boolean
        Dim J2 As Integer

        If ShowFormIterateMessages Then
            Dim Tstr As String
            Tstr = "Determining connectivity..."
            Solver3.AddMessageToIterateForm(Tstr)
            FORMSolutionProgress.LST_Message.TopIndex = FORMSolutionProgress.LST_Message.Items.Count - 1
            ' DoEvents repaints the progress list before leg setup, and also lets any other
            ' pending UI events run at this point.
            System.Windows.Forms.Application.DoEvents()
        End If

        'Setup Each Loop by Compiling Lists of Pipes in Each Separate Legs
        SetupSolverLegObjects(IncludeClosed)
        J2 = NumSolverLegObjs
        If J2 < 1 Then J2 = 1

    End Sub

    Friend Sub DetermineLegStatus(Optional ByRef ShowFormIterateMessages As Boolean = False)
        'Purpose:  To Determine the Type and Status of Each Leg and of the Junctions and Pipes in it
        '-----------------------------------------------------------------------------------------------------------
        Dim J As Integer
        Dim LegNum As Integer
        Dim JctIndex As Integer
        Dim ThisPipe As Integer
        Dim LegAtJct As Integer
        Dim ClosedLegTag As Integer         'we know a leg is closed
        Dim JctInNextLeg As Integer
        Dim pipeIndex As Integer, NumOtherLegs As Integer
        Dim TerminateLoop As Integer
        Dim LegClosed As Boolean

        If ShowFormIterateMessages Then
            ' The message is added only if the form is loaded and visible.
            If IsFormLoaded("FormIterate") = True Then
                If FORMSolutionProgress.Visible = True Then
                    Dim Tstr As String
                    Tstr = "Determining status..."
                    Solver3.AddMessageToIterateForm(Tstr)
                End If
            End If
        End If

        'Remove Old Properties of Each Leg
        For LegNum = 1 To NumSolverLegObjs
            ' The type checks below run in order and each can overwrite the last result. For
            ' example, an FCV at the last junction wins over a PSV at the first, and the
            ' relief-valve test can return the leg to Variable.
            SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeVariable
            ClosedLegTag = 0
            'Locate Dependent Pressure Reference Branches in Each Leg (and NOT in a closed leg)
            If JctObj(SolverLegObj(LegNum).FirstJctIndex).JctType = JctTypeEnum.CVn Then
                JctIndex = SolverLegObj(LegNum).FirstJctIndex
                ' A PSV is tested only at the first junction, and a PRV only at the last.
                If JctIsPSV(JctIndex) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeDependent
                ElseIf JctIsFCV(JctIndex) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeSet
                End If
            End If
            If JctObj(SolverLegObj(LegNum).LastJctIndex).JctType = JctTypeEnum.CVn Then
                JctIndex = SolverLegObj(LegNum).LastJctIndex
                If JctIsPRV(JctIndex) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeDependent
                ElseIf JctIsFCV(JctIndex) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeSet
                End If
            End If
            'Locate Dependent Pressure Reference Branches in Each Leg (and NOT in a closed leg)
            If JctObj(SolverLegObj(LegNum).FirstJctIndex).JctType = JctTypeEnum.Pump Then
                JctIndex = SolverLegObj(LegNum).FirstJctIndex
                If JctIsControlSuctionPressurePump(JctIndex) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeDependent
                End If
            End If
            If JctObj(SolverLegObj(LegNum).LastJctIndex).JctType = JctTypeEnum.Pump Then
                JctIndex = SolverLegObj(LegNum).LastJctIndex
                If JctIsControlDischargePressurePump(JctIndex) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeDependent
                End If
            End If

            If JctObj(SolverLegObj(LegNum).FirstJctIndex).JctType = JctTypeEnum.TwoPipeCVs Then
                SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeDependent
            End If

            If JctObj(SolverLegObj(LegNum).FirstJctIndex).JctType = JctTypeEnum.CVRV Then
                JctIndex = SolverLegObj(LegNum).FirstJctIndex
                'do not let a fully open TPRV branch die
                If JctObj(JctIndex).JReliefValve.ValveType = ReliefValveTypeEnum.DiffPressureactivated And JctObj(JctIndex).JReliefValve.Balanced And JctObj(JctIndex).JReliefValve.ValveState = ValveStateEnum.Closed And Not JctObj(JctIndex).SpecialCondition = JctConditionEnum.BranchRelief Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeVariable
                End If
            End If

            JctIndex = SolverLegObj(LegNum).FirstJctIndex
            ThisPipe = SolverLegObj(LegNum).PipeIndex(1)
            ' Pipe lists may run from either end, so if PipeIndex(1) does not touch the first
            ' junction, the walk starts from LastPipeIndex(False). ThisPipe = 0 ends the walk
            ' after the first junction.
            If Not PipeObj(ThisPipe).UpstreamJctIndex = JctIndex And Not PipeObj(ThisPipe).DownstreamJctIndex = JctIndex Then ThisPipe = SolverLegObj(LegNum).LastPipeIndex(False)
            If ThisPipe > 0 Then
                ' Only the starting pipe's tag is read, and CloseLegByUser tags every pipe of a
                ' leg. ClosedLegTag 8 is what the walk writes into each junction and pipe
                ' SolutionStatus; otherwise they get 0.
                If Not String.IsNullOrEmpty(PipeObj(ThisPipe).PipeClosedBy) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed
                    ClosedLegTag = 8
                End If
            End If

            'Loop until we leave the leg.
            Do
                If JctObj(JctIndex).JctType = JctTypeEnum.CVRV And Not SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed And ReliefValveType(JctIndex) <= 2 And JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                    Select Case ReliefValveType(JctIndex)
                        Case 2
                            If JctObj(JctIndex).ModelStatus = pipestatusEnum.OPEN1 Then
                                SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed
                            End If
                        Case 1
                            If JctObj(JctIndex).ModelStatus = pipestatusEnum.OPEN1 And JctObj(JctIndex).SpecialConditionSolver = JctConditionEnum.NoneSolver Then
                                SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed
                            End If
                    End Select

                ElseIf IsDeadEndType(JctIndex) And Not SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then 'non valve deadend jct.
                    ' Closing the leg here leaves ClosedLegTag at 0, so its junctions and pipes
                    ' still receive SolutionStatus 0 unless a pipe tag closed the leg.
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed
                ElseIf JctObj(JctIndex).SystemCurveIsFixedFlow Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeSet
                ElseIf JctObj(JctIndex).JctType = JctTypeEnum.MFRn And Not JctObj(JctIndex).IsReferencePressure() And Not SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then 'JctIndex is node that is set by a mass flux Jct
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeSet
                ElseIf JctIsFlowPump(JctIndex) And Not SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeSet
                End If

                'Update leg connectivity for this junction
                If JctObj(JctIndex).NumLegsAtJct < JctObj(JctIndex).NumberOfPipes Then
                ElseIf JctObj(JctIndex).NumLegsAtJct > 1 Then
                    'More than one leg at jct we know the jct status, determine if a shunt leg.
                    TerminateLoop = -1 'case of no other closed leg found
                    ' This runs only when more than one leg meets here and legs cover every pipe.
                    ' With fewer legs than pipes, the junction's SolutionStatus is left as it was.
                    For J = 1 To JctObj(JctIndex).NumLegsAtJct
                        'Get leg numbers and store
                        LegAtJct = JctObj(JctIndex).LegsAtJct(J)
                        ' This test reads the type of LegAtJct. Any other leg here that is not
                        ' closed gives status 0. When all other legs are closed, the junction
                        ' gets ClosedLegTag.
                        If LegNum <> LegAtJct And Not SolverLegObj(LegAtJct).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                            TerminateLoop = 0
                            Exit For 'out of leg cycling loop, leg connected to open leg
                        End If
                    Next

                    If TerminateLoop = -1 Then
                        'Case jct must change status since junction does not connect to an "open" leg
                        JctObj(JctIndex).SolutionStatus = ClosedLegTag
                    Else
                        JctObj(JctIndex).SolutionStatus = 0
                    End If

                ElseIf IsKnownPressure(JctIndex) Then  'can't make leg 'shunt' by a shared flow relationship
                    'when jct is a known pressure.
                    JctObj(JctIndex).SolutionStatus = 0
                Else
                    ' A single leg covers every pipe of this junction, so the junction follows the
                    ' leg.
                    JctObj(JctIndex).SolutionStatus = ClosedLegTag
                End If
                ' -1 stops the walk, either at the leg's last junction or when no next pipe is
                ' known.
                JctInNextLeg = -1
                If Not JctIndex = SolverLegObj(LegNum).LastJctIndex And ThisPipe > 0 Then
                    'not yet at the end of the leg
                    JctInNextLeg = 0
                    PipeObj(ThisPipe).SolutionStatus = ClosedLegTag
                    JctIndex = PipeObj(ThisPipe).GetOtherJctIndex(JctIndex)
                    With JctObj(JctIndex)
                        If .NumLegsAtJct = 0 Then  'deadend case
                            .SolutionStatus = ClosedLegTag
                            ' A junction outside any leg is treated as a two-pipe pass-through.
                            ' The walk continues on whichever of its first two pipes was not just
                            ' used.
                            If .PipeIndex(1) = ThisPipe Then
                                ThisPipe = .PipeIndex(2)
                            Else
                                ThisPipe = .PipeIndex(1)
                            End If
                        ' With no open leg here, the walk continues on another pipe of this same
                        ' leg, or stops (ThisPipe = 0) if none is found. Legs of type 8 and up
                        ' take the shunt branch instead.
                        ElseIf .NumOpenLegsAtJct = 0 And SolverLegObj(LegNum).LegType < 8 Then 'dead end shunt case
                            .SolutionStatus = ClosedLegTag
                            NumOtherLegs = 0
                            For J = 1 To .NumberOfPipes
                                pipeIndex = GetNthPipeIndex(JctIndex, J, False)
                                If pipeIndex > 0 And Not pipeIndex = ThisPipe Then
                                    If PipeObj(pipeIndex).PipeInWhichLeg = LegNum Then
                                        NumOtherLegs = pipeIndex
                                        Exit For
                                    End If
                                End If
                            Next
                            ThisPipe = NumOtherLegs
                        Else ' shunt case
                            ' Another leg meets here, so the walk stops after this junction is
                            ' handled on the next pass. The junction is marked only if legs cover
                            ' all its pipes.
                            If .NumLegsAtJct = .NumberOfPipes Then
                                .SolutionStatus = ClosedLegTag
                            End If
                            ThisPipe = 0
                        End If
                    End With
                End If

            Loop While JctInNextLeg = 0
        Next LegNum

    End Sub

    Private Function DP_PumpSuctionControl(ByRef jct As Integer, ByRef Leg As Integer) As Single
        '        Called by: Npushleg
        'Purpose:  Sets dp=Control Pres-Down Stag Pres - RLeg*F(GMAX-G(JctOffset) * F(GMAX).*ABS(F(GMAX)) for leg
        '          between a pumpcntr jct and its adjacent pipe if pipes R value
        '          is not 0.  pumpout is stat closed if negative.
        Dim pipeind As Integer, downJctInd As Integer
        Dim p As Pump

        ' A non-pump junction returns 0.
        If Not JctObj(jct).JctType = JctTypeEnum.Pump Then Exit Function

        ' The pressure subtracted is at the leg's other end from the pump.
        downJctInd = SolverLegObj(Leg).GetOtherJctIndex(jct)
        'determine upstream or downstream by this
        pipeind = JctObj(jct).PipeIndex(1)
        p = JctObj(jct).JPump
        ' The control pressure is evaluated from the dynamic pressure in the pump's first pipe.
        ' The flow term loses its sign, so leg resistance always lowers the result. Example:
        ' control 300, downstream 250, RLeg 2, FlowLeg -5 and dPAddLeg 10 give 300 - 250 - 2*25 +
        ' 10 = 10.
        DP_PumpSuctionControl = CSng(p.PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(pipeind).OutputFlowPipe, pipeind)) - JctObj(downJctInd).OutputPressureStag - SolverLegObj(Leg).RLeg * Math.Abs(SolverLegObj(Leg).FlowLeg) ^ 2 + SolverLegObj(Leg).dPAddLeg())

    End Function
    Public Sub DispGenEnergy()
        '------------------------------------------------------------------------------------
        'Use:  Displays Generalized Energy Balance Results for Evaluation

    End Sub
    Public Sub DispGenEnergyBal()
        'Purpose:  Evaluation Routine-Displays all generalized energy balance values
        'Use:  Routine is not called by any solution path, only for program testing
        'Comment:  Modifiers are welcome (even encouraged) to leave results of their expected testing scenarios if they test
        '          problems using this routine.  This routine is safe, as it is not called by any system solution calls, only
        '          exposed program testing.
        Dim I As Integer, J As Integer
        Dim EnergyIn As Single
        Dim Msg As String
        Dim K As Integer
        Dim FlowSum As Double
        Dim EnergyOut As Single

    End Sub
End Module
