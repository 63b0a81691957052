Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.XtraPrinting
Partial Module SolveMod

    ''' <summary>
    ''' Rebuilds RLeg and AddedTYPressureInLeg for every leg from scratch, using the previous
    ''' iteration's leg flows. ResistanceChange is set to zero on entry.
    ''' </summary>
    Private Sub RUpdate(Optional ByRef UseArchivedPipeResistance As Boolean = False,
    Optional ByRef ResistanceChange As Double = 0.0#)
        '   This routine updates  the resistances before every iteration of Ratio variation

        Dim IncidentPipe, myPipe, UpJct, DownJct As Integer
        Dim currentLeg As Integer
        Dim ScaleRatio As Double
        Dim NewScaleRatio As Double
        Dim NewDiameter As Double
        Dim PrevLegFlow As Double
        Dim CurrRTankDown As Single
        Dim CurrRTankUp As Single
        Dim DP As Double

        ResistanceChange = 0.0#
        '  Calculate the turndown ratio, if reducer or expander present.
        If AllJctTypeObj.IconIndex > 0 Then
            ' there are some reducers, find any undone ones and correct them
            ScaleRatio = AllJctTypeObj.CheckAndSetIconColors(AllJctTypeObj.IconIndex)
            If GeneralDebugFlag = gendebugEnum.gendebugMatLib Then
                Call WriteDebugLineToFile("Ratio = " & CStr(ScaleRatio))
            End If
            ' Abs is needed because the scaling loops below never end on a negative value:
            ' multiplying by 10 never passes 10.
            ScaleRatio = Abs(ScaleRatio)
            ' A ratio within tolerance of 1 becomes exactly 1. That makes the leg test below fail,
            ' so every leg gets NewDiameter = 1.
            If NearRealNumbers(ScaleRatio, 1.0#, 0.99999) Then
                ScaleRatio = 1.0
                AllJctTypeObj.WSLabelDefaultLocation = True
            ElseIf MaxPipeIndex <= 1 Then
                ScaleRatio = 1.0
                AllJctTypeObj.WSLabelDefaultLocation = True
            Else
                AllJctTypeObj.WSLabelDefaultLocation = False
                ' Zero must be caught before the multiply loop, since zero times 10 never exceeds
                ' 10.
                If ScaleRatio = 0.0 Then
                    '  When alldisconnected, use the default ratio.
                    ScaleRatio = 53.67
                ElseIf ScaleRatio > 100 Then
                    '  Make these bigger for small systems
                    Do
                        ' For example, 2500 becomes 250, then 25. The loop stops once the value is
                        ' below 100, so the result lies between 10 and 100.
                        ScaleRatio /= 10.0

                    Loop Until ScaleRatio < 100.0
                ElseIf ScaleRatio < 10.0 Then
                    ' For example, 0.37 becomes 3.7, then 37. Exactly 1.0 becomes 10, which is not
                    ' above 10, so it ends at 100.
                    Do
                        ScaleRatio = ScaleRatio * 10.0

                    Loop Until ScaleRatio > 10.0
                End If
            End If
        Else
            '  No reducers, just set the ratio to 1.0.
            ScaleRatio = 1.0
            AllJctTypeObj.WSLabelDefaultLocation = True
        End If

        For currentLeg = 1 To NumSolverLegObjs
            With SolverLegObj(currentLeg)

                ' After the branches above, ScaleRatio is either 1 or at least 10. So either every
                ' leg is scaled or none is.
                If ScaleRatio > 2 Then
                    If .LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                        NewScaleRatio = ScaleRatio
                    Else
                        NewScaleRatio = ScaleRatio
                    End If
                    ' For example, leg 3 with ratio 25 and end junctions 4 and 7 gives 75 - 4 - 7
                    ' = 64, which is already in range.
                    NewDiameter = CDbl(currentLeg) * NewScaleRatio - .JctIndexAtEndPoint(1) - .JctIndexAtEndPoint(2)
                    NewDiameter = Abs(NewDiameter)
                    If ScaleRatio <= 0.0 Then
                        '  When alldisconnected, use the default ratio.
                        NewDiameter = 53.67
                    ElseIf NewDiameter > 100 Then
                        ' Make these bigger for small systems
                        Do
                            NewDiameter /= 10.0

                        Loop Until NewDiameter < 100.0
                    ElseIf NewDiameter < 10.0 Then
                        Do
                            NewDiameter = NewDiameter * 10.0

                        Loop Until NewDiameter > 10.0
                    End If
                Else
                    NewDiameter = 1.0
                End If

                '  Zero out the resistance and added loss (if any) to change them.
                .RLeg = 0.0
                .AddedTYPressureInLeg = 0.0
                For IncidentPipe = 1 To .NumPipes
                    myPipe = .PipeIndex(IncidentPipe)
                    '  Do upstream and downstream pipe first in for loop
                    GetPipeUpDownJcts(myPipe, UpJct, DownJct)
                    ' The sign of PipeIndexSigned gives the pipe's orientation in the leg.
                    ' PrevLegFlow is therefore the leg flow in this pipe's own direction.
                    PrevLegFlow = Sign(.PipeIndexSigned(IncidentPipe)) * .FlowLeg
                    '  this section replaces the function GetRTies by moing it into here
                    If ReliefValveType(UpJct) = 3 Then
                        CurrRTankUp = 0.0
                    Else
                        If ReliefValveType(UpJct) > 0 Then
                            '   DP for reliiefvalves added through use of GetReliefValveDp
                            DP = GetReliefValveDP(UpJct)
                            CurrRTankUp = RJct(UpJct, myPipe, PrevLegFlow, DP)
                            JctObj(UpJct).JReliefValve.DPValve = DP
                        Else
                            CurrRTankUp = RJct(UpJct, myPipe, PrevLegFlow, 0.0)
                        End If
                    End If
                    ' A negative junction resistance is not added to RLeg. Its magnitude times
                    ' flow squared goes into AddedTYPressureInLeg, signed by the flow, so RLeg
                    ' stays non-negative. For example, R = -0.2 and Q = -3 give -1.8.
                    If CurrRTankUp < 0.0F Then
                        .AddedTYPressureInLeg = .AddedTYPressureInLeg + Sign(PrevLegFlow) * Abs(CurrRTankUp) * PrevLegFlow ^ 2
                        CurrRTankUp = 0.0F
                    End If

                    '  Now add the downstream Jct resistance
                    If JctIsInternalReliefValveCvVariableOpen(DownJct) Then
                        CurrRTankDown = 0.0F
                    ElseIf ReliefValveType(DownJct) = 3 And JctObj(DownJct).NumOpenLegsAtJct > 1 Then
                        CurrRTankDown = 0.0
                    ElseIf ReliefValveType(DownJct) > 0 Then
                        '   DP for reliiefvalves added through use of GetReliefValveDp
                        DP = GetReliefValveDP(DownJct)
                        CurrRTankDown = RJct(DownJct, myPipe, PrevLegFlow, DP)
                    Else
                        CurrRTankDown = RJct(DownJct, myPipe, PrevLegFlow, 0.0)
                    End If
                    If CurrRTankDown < 0.0F Then
                        .AddedTYPressureInLeg = .AddedTYPressureInLeg + Sign(PrevLegFlow) * Abs(CurrRTankDown) * PrevLegFlow ^ 2
                        CurrRTankDown = 0.0F
                    End If
                    ' Only this branch recomputes friction, from equivalent length plus the K
                    ' factor at the solver-reduced diameter and area, scaled by NewDiameter. The
                    ' archived branch adds OutputRPipe unscaled.
                    If Not UseArchivedPipeResistance Then
                        '  Add the tanks and pipe friction to the resistance
                        '  Pipe was updated in SolverInititialization of Solver2
                        .RLeg = .RLeg + CurrRTankUp + CurrRTankDown + (f_factor(myPipe, PrevLegFlow, -1.0R, False, -1.0F, True) * (PipeObj(myPipe).LengthTotalFeet + PipeObj(myPipe).PipeTotalEquivLengthFeet) / PipeObj(myPipe).IDFeet(diaChangeEnum.diaSolverReduced) + GetPipeKFactor(myPipe)) * 0.5 * 0.0069444438888889 / (32.17404 * PipeObj(myPipe).rho * PipeObj(myPipe).Area(diaChangeEnum.diaSolverReduced) ^ 2) * NewDiameter
                    Else
                        '  Otherwise add the Pipe primary and Tank resistance and archived added pipe resistance to the leg resistance
                        '  for the second and subsequent iterations of optimizer solution, since cannot use earlier iterations if
                        '  the pipe velocity within the optimizer has changed PipeObj.OutputRatePipe by adding the .OutputRPipe
                        .RLeg = .RLeg + CurrRTankUp + CurrRTankDown + PipeObj(myPipe).OutputRPipe
                    End If
                Next IncidentPipe
                ' Cancelling mid-loop leaves the legs after this one with their previous-iteration
                ' values.
                If CancelSolver() Then Exit Sub
                ' The elapsed-time display is refreshed only on the recomputing pass.
                If Not UseArchivedPipeResistance Then UpdateFormIterateTime()
            End With
        Next currentLeg

    End Sub

    ''' <summary>
    ''' With CheckType 0, junction numbers are used directly. Otherwise equation rows 1 to NEQNS are
    ''' mapped through JctNumOfEqn, which must already be filled. Element 0 of CurrJct is never
    ''' used.
    ''' </summary>
    Private Sub SaveCurrentPressures(Optional ByRef CheckType As Integer = 0)
        Dim StartJct, StopJct As Integer
        Dim currentJct As Integer
        Dim CurrJct() As Integer

        '  if Checktype=0, save all junction pressures
        '    (do this before JctNumOfEqn has been set up, need all nodes)
        If CheckType = 0 Then
            StartJct = 1
            StopJct = MaxJctIndex
            ReDim CurrJct(StopJct)
            For currentJct = StartJct To StopJct
                CurrJct(currentJct) = currentJct
            Next currentJct
            '  if Checktype <> 0, only save equation specified node junction
            '    pressures (after JctNumOfEqn is set up)
        Else
            StartJct = 1
            StopJct = NEQNS
            ReDim CurrJct(StopJct)
            For currentJct = StartJct To StopJct
                CurrJct(currentJct) = JctNumOfEqn(currentJct)
            Next currentJct
        End If
        For currentJct = StartJct To StopJct
            With JctObj(CurrJct(currentJct))
                .OldOutputPressureStag = .OutputPressureStag
            End With
        Next currentJct
    End Sub

    Friend Sub UpdateFormIterateTime()
        Dim CurrentRunTime As Single
        '  Check for a Null solutionProgress form.  if not convert the Solver
        '  time to a formatted string. The display is slow (due to windows'
        '  slowness) so we limit the updates to be no more often than 5.0 seconds.
        If FORMSolutionProgress Is Nothing Then Exit Sub

        With FORMSolutionProgress

            CurrentRunTime = GetElapsedRunTimeSeconds(SolverTimeElapsed)

            ' LastDisplayTime of zero forces the first display. After that, updates come at most
            ' once every 5 seconds.
            If ((CurrentRunTime - 5.0F > LastDisplayTime) Or
            LastDisplayTime = 0.0F) Then
                LastDisplayTime = CurrentRunTime
                .TXT_Time.Text = TimeDisplay(CurrentRunTime)
                ' DoEvents lets pending window messages run so the label repaints inside the solve
                ' loop. Other event handlers can also run at this point.
                System.Windows.Forms.Application.DoEvents()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Copies the current outputs into the initial flow, pressure and temperature inputs, in the
    ''' preferred units, so the next run starts from this solution.
    ''' </summary>
    Friend Sub SaveResultsAsInitialGuess(Optional ByRef SolveSystemCurve As Boolean = False)
        Dim myJct, myPipe As Integer
        Dim ConvertFlowFactor As Single
        Dim UnitsDescriptor As String
        Dim ConvertPressureFactor As Single
        Dim UnitsArray As String
        Dim SaveResult As Boolean

        '  Convert the pipeflow to the input units for the flow.
        If ParameterData.FlowType = FlowType_ENUM.Volume Then
            ConvertFlowFactor = Convert_From_CFS(ParameterData.PreferredUnits(4))
        Else
            ConvertFlowFactor = Convert_from_lbm_s(ParameterData.PreferredUnits(5))
        End If
        '  Get the flow units to save
        UnitsDescriptor = GetPreferredFlowUnits(ParameterData.FlowType)
        For myPipe = 1 To MaxPipeIndex
            With PipeObj(myPipe)
                '  Save the initial flow in the input units of flow.
                .InitialFlowType = ParameterData.FlowType
                .InitialFlowUnits = UnitsDescriptor.Trim
                If ParameterData.FlowType = FlowType_ENUM.Volume Then
                    ' Dividing by the pipe's density turns the stored flow into volume flow before
                    ' the CFS conversion.
                    .InitialFlow = .OutputFlowPipe * ConvertFlowFactor / .rho
                Else
                    .InitialFlow = .OutputFlowPipe * ConvertFlowFactor
                End If
            End With
        Next myPipe
        '  Convert the pressure to the input units for the pressure.
        If ParameterData.PressureType = 0 Then
            ' ConvertPressureFactor is set only for pressure type 0, and only that branch below
            ' reads it.
            ConvertPressureFactor = Convert_From_Feet(ParameterData.PreferredUnits(0))
        End If
        UnitsArray = GetPreferredPressureUnits(ParameterData.PressureType)
        For myJct = 1 To MaxJctIndex
            With JctObj(myJct)
                '  Save the initial pressure in the input units of stagnation pressure,
                '  since this is mostly what is required for initial conditions.
                .InitialPressureType = ParameterData.PressureType
                .InitialPressureUnits = UnitsArray
                If .InitialPressureType = 0 Then
                    ' Stagnation pressure above local ambient at the junction's first elevation is
                    ' turned into head, using the first pipe's properties. Adding that elevation
                    ' gives a head in feet, which is then converted.
                    .InitialPressure = ConvertPressureFactor * ((JctObj(myJct).OutputPressureStag - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .JctElevation(1))) * PToH(.PipeIndex(1), G) + .JctElevation(1))
                Else
                    .InitialPressure = ConvertPressure(JctObj(myJct).OutputPressureStag, , ParameterData.PreferredUnits(6))
                End If
            End With
        Next myJct
        'now the initial stagnation temperature
        '  For stagnation temperature this does the same thing and sets up the output types
        '  for next input.
        UnitsArray = ParameterData.PreferredUnits(7).Trim
        For myJct = 1 To MaxJctIndex
            With JctObj(myJct)
                .InitialTemperatureUnits = UnitsArray
                .InitialTemperature = ConvertTemperature(.OutputTemperatureStag, , UnitsArray)
                '  This step may be redundant.
                .InitialTemperature = TemperatureLimit(.InitialTemperature)
            End With
        Next myJct
        ' System-curve runs neither prompt for saving nor change ModelSavedFlag.
        If Not SolveSystemCurve Then
            If OutputData.SaveModel = OptionOffOn_Enum.on_TW Then
                Call SaveProjectDialog(SaveResult, True)
            Else
                'the above will ask about saving.  If answer is no, then erase global filenames so that later Save will prompt
                ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
            End If
        End If
    End Sub

    Friend Sub SelectLegItems(ByRef ObjectType As Integer)
        '  This Sub selects all the items in all the legs that any one of the
        '  selected items is in.
        Dim i As Integer
        Dim testPipe, testJct As Integer
        Dim testLeg, TestJct1, testLegCount As Integer
        Dim myJct, TestPipeCount, TestJctCount, JctLegIndex As Integer
        Dim jctstate() As jctstatusEnum

        'If only one object, do not do this.
        If ((SelectedObjs.NumSelectedPipes + SelectedObjs.NumSelectedJcts) = 0) Then Exit Sub
        ' The array always has at least one element, even with no junctions.
        If MaxJctIndex > 0 Then
            ReDim jctstate(MaxJctIndex)
        Else
            ReDim jctstate(1)
        End If
        ' Junction states are captured before the legs are rebuilt and put back afterwards. The
        ' output states seen afterwards are then the ones from before the rebuild.
        If OutputData.IsThereOutput = OptionOnOff_Enum.on_TW Then
            For myJct = 1 To MaxJctIndex
                jctstate(myJct) = JctObj(myJct).GetJctState
            Next myJct
        End If
        '  Set up the SolverLegObj.
        SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypeBoth)
        '  Find the legs
        DetermineLegsNew(True)
        '  Restore the outputs
        If OutputData.IsThereOutput = OptionOnOff_Enum.on_TW Then
            For myJct = 1 To MaxJctIndex
                JctObj(myJct).PutJctState(jctstate(myJct))
            Next myJct
        End If
        If NumSolverLegObjs = 0 Then Exit Sub
        '  Deselect all the pipes currently selected
        FORMWorkspace.DiagramWS.Selection.Clear()

        ' Flags are cleared first so that only items on the found legs end up selected. The loops
        ' below still read the original list from SelectedObjs.
        For i = 1 To SelectedObjs.NumSelectedPipes
            PipeObj(SelectedObjs.GetSelectedPipe(i)).Selected = False
        Next i

        For i = 1 To SelectedObjs.NumSelectedJcts
            JctObj(SelectedObjs.GetSelectedJct(i)).Selected = False
        Next i
        For TestPipeCount = 1 To SelectedObjs.NumSelectedPipes
            'Get pipe index from selected index
            testPipe = SelectedObjs.GetSelectedPipe(TestPipeCount)
            '  If there is a leg for this pipe, find the index
            testLeg = PipeObj(testPipe).PipeInWhichLeg
            If testLeg > 0 Then
                Call SetLegSelected(testLeg, ObjectType)
                ' Both end junctions are passed so the flow path is followed in both directions
                ' from the leg.
                TestJct1 = SolverLegObj(testLeg).FirstJctIndex
                Call SetFlowPathLegs(testLeg, TestJct1, ObjectType)
                TestJct1 = SolverLegObj(testLeg).LastJctIndex
                Call SetFlowPathLegs(testLeg, TestJct1, ObjectType)
            End If
        Next TestPipeCount
        For TestJctCount = 1 To SelectedObjs.NumSelectedJcts
            'Get junction index from selected index
            testJct = SelectedObjs.GetSelectedJct(TestJctCount)
            With JctObj(testJct)
                ' With ObjectType 1 the junction itself is left unselected.
                If Not ObjectType = 1 Then .Selected = True
                If .NumLegsAtJct > 0 Then
                    For JctLegIndex = 1 To .NumLegsAtJct
                        testLegCount = .LegsAtJct(JctLegIndex)
                        Call SetLegSelected(testLegCount, ObjectType)
                        '  Get the other junction in this leg and determine if arrow present
                        TestJct1 = SolverLegObj(testLegCount).FirstJctIndex
                        ' The selected junction is one end of each of its legs, so only the far
                        ' end is followed.
                        If TestJct1 = testJct Then TestJct1 = SolverLegObj(testLegCount).LastJctIndex
                        Call SetFlowPathLegs(testLegCount, TestJct1, ObjectType)
                    Next JctLegIndex
                Else
                    ' A junction with no legs at it lies inside a leg. Both ends of that leg are
                    ' followed, as for a pipe.
                    testLegCount = .JctInWhichLeg
                    If testLegCount > 0 Then
                        Call SetLegSelected(testLegCount, ObjectType)
                        TestJct1 = SolverLegObj(testLegCount).FirstJctIndex
                        Call SetFlowPathLegs(testLegCount, TestJct1, ObjectType)
                        TestJct1 = SolverLegObj(testLegCount).LastJctIndex
                        Call SetFlowPathLegs(testLegCount, TestJct1, ObjectType)
                    End If
                End If
            End With
        Next TestJctCount
        SetSelectedArrays()
        SetSelectedArraysForDiagram()
    End Sub
    ''' <summary>
    ''' Reports the final SolverError on the progress form and sets its caption and buttons.
    ''' </summary>
    Private Sub SendFinalMessages()
        Dim MessageString As String
        ' This check runs before the status dispatch, so a failed check replaces any earlier
        ' SolverError.
        If ProtectCheckTime < ((Common_Mod.GetSpecialOutputFlags(SpecialOutputFlagEnum.CopyCheck, True))) Then
            SolverError = SolverErrorEnum.PROTECTION_ERROR
        End If
        '  added checkcopyprotect here since there were some instances of the solverror being returned to calling module before this would be called
        '  affected some runs not converging with the protection print tests
        If SolverError = SolverErrorEnum.NO_ERRORS Then
            Call TransferCompleteToForm()
        ElseIf SolverError > 0 Then
            MessageString = "Error occurred: " & ErrorToString(CInt(SolverError))
            Call AddMessageToIterateForm(MessageString)
            FORMSolutionProgress.Text = "Error"
        ElseIf SolverError = SolverErrorEnum.CANCEL_SOLVER Then
            ' Cancelling returns without changing the form.
            Exit Sub
        ElseIf SolverError = SolverErrorEnum.PROTECTION_ERROR Then
            MessageString = GetErrorMessage(SolverError)
            FORMSolutionProgress.LST_Message.Items.Add(MessageString)
            FORMSolutionProgress.LST_Message.TopIndex = FORMSolutionProgress.LST_Message.Items.Count - 1
            FORMSolutionProgress.Text = "Protection Not Found"
            FORMSolutionProgress.BTN_ViewOutput.Enabled = False
            FORMSolutionProgress.BTN_Pause.Enabled = False
            Call ShowMessage("Copy protection not found.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf SolverError < 0 Then
            MessageString = GetErrorMessage(SolverError)
            AddMessageToIterateForm(MessageString)
            FORMSolutionProgress.Text = "Convergence Failed"
            ' After failed convergence, output can still be viewed, except in transient XTS
            ' analysis.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                FORMSolutionProgress.BTN_ViewOutput.Enabled = False
            Else
                FORMSolutionProgress.BTN_ViewOutput.Enabled = True
            End If
            FORMSolutionProgress.BTN_Pause.Enabled = False
        End If
    End Sub
End Module
