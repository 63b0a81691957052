' Computes the pressure-drop values the solver uses at junctions, pipes and control valves, and
' resets or displays solver state around a run. DP_Jct dispatches on junction type, pipe count and
' special conditions, and returns a pressure difference, a resistance times squared flow, zero, or
' a flag value from GetSpecialOutputFlags. Relief valves are handled through ReliefValveType,
' ReliefValveJctIsOpen and GetReliefValveDP. A pipe's drop is split into a signed friction part
' and a hydrostatic part. EraseSolverArrays clears the module arrays and per-object output, and
' DispGenEventMessages builds event-message tabs when junctions hold transient messages.
Partial Module SolveMod

    'junction equation data arrays.....
    'Legs data array

    Friend Function DP_Jct(ByRef JctIndex As Integer) As Single
        Dim j As JunctionCommon
        Dim Pipe1 As Integer
        Dim Pipe2 As Integer
        Dim JctPipeCount As Integer
        Dim PipeEndP As Integer
        Dim JPipeEndP As Integer

        j = JctObj(JctIndex)
        ' A SolutionStatus of 8 or more overrides every other case and reports flag code 4 instead
        ' of a pressure value.
        If j.SolutionStatus >= 8 Then DP_Jct = GetSpecialOutputFlags(4, False) : Exit Function

        'SPECIAL condition
        If (j.JctType = 17 And j.SpecialConditionSolver = 1) _
             Or (Not String.IsNullOrEmpty(j.JctClosedBy) And j.SolutionStatus <> 0) _
             Then DP_Jct = GetSpecialOutputFlags(3, False) : Exit Function

        ' Type 11 contributes no drop. The test just above returns flag code 3 for a type 17
        ' junction with SpecialConditionSolver 1, or for any junction with ClosedBy text and a
        ' nonzero SolutionStatus.
        If j.JctType = 11 Then DP_Jct = 0 : Exit Function
        ' This selects pass-through junctions: any type not listed, minus open relief valves of
        ' valve type 2 or 3, exit types and submerged pumps. ReliefValveType gives -1 for non-21
        ' types, so those two tests only exclude relief valves. For these junctions the drop is
        ' the stagnation-pressure difference between the two connected pipe ends.
        If j.JctType <> 2 And j.JctType <> 4 And j.JctType <> 3 And j.JctType <> 1 And j.JctType <> 7 And j.JctType <> 16 And j.JctType <> 22 And j.JctType <> 24 _
            And j.JctType <> 23 _
            And j.JctType <> 25 _
            And j.JctType <> 27 _
            And j.JctType <> 28 _
            And Not (ReliefValveType(JctIndex) = 3 And j.GetJctState = jctstatusEnum.jctstatusOpen) _
            And Not (ReliefValveType(JctIndex) = 2 And j.GetJctState = jctstatusEnum.jctstatusOpen) _
            And Not Is_Exit_Type(JctIndex) _
            And Not IsSubmergedPump(JctIndex) _
            Then
            ' Pipe1 is the pipe in slot 1 if its signed index is positive, otherwise the pipe in
            ' slot 2, so the sign of the result follows that orientation.
            With JctObj(JctIndex)
                'only one Pipe has flow so find DP from it
                'For pipe connected to FromJct determine which Pipe End Point is attached
                If .PipeIndexSigned(1) > 0 Then Pipe1 = .PipeIndex(1) : Pipe2 = .PipeIndex(2) Else Pipe1 = .PipeIndex(2) : Pipe2 = .PipeIndex(1)
            End With  'JctObj(JctIndex)
            ' FindPipeEndpoint gives which end of each pipe touches this junction, so the right
            ' stagnation pressure is read whichever way the pipe is connected.
            PipeEndP = FindPipeEndpoint(Pipe1, JctIndex)
            JPipeEndP = FindPipeEndpoint(Pipe2, JctIndex)
            ' For example, 50 at Pipe1's end and 48 at Pipe2's end give a drop of 2.
            DP_Jct = CSng(PipeObj(Pipe1).OutputPressureStag(PipeEndP) - PipeObj(Pipe2).OutputPressureStag(JPipeEndP))

        ElseIf j.JctType = 1 And JctObj(JctIndex).NumberOfPipes = 2 Then
            Pipe1 = JctObj(JctIndex).PipeIndex(1)
            ' For a two-pipe type 1 junction the drop is the sum, over both pipes, of RJct times
            ' that pipe's squared flow; squaring discards the flow sign.
            DP_Jct = RJct(JctIndex, Pipe1, PipeObj(Pipe1).OutputFlowPipe, 0, -1, 0, False, False) * PipeObj(Pipe1).OutputFlowPipe ^ 2
            Pipe2 = JctObj(JctIndex).PipeIndex(2)
            DP_Jct = DP_Jct + RJct(JctIndex, Pipe2, PipeObj(Pipe2).OutputFlowPipe, 0, -1, 0, False, False) * PipeObj(Pipe2).OutputFlowPipe ^ 2

        ElseIf j.JctType = 16 AndAlso j.JctEqnNumber = 0 AndAlso SprayJctIsOpen(JctIndex) Then
            ' A spray junction without its own equation takes its loss from the first open
            ' upstream pipe: RSpray times squared flow, scaled by GetKCorrectForNonnewtonian.
            Pipe1 = JctObj(JctIndex).GetFirstOpenUpstreamPipeIndex(False)
            DP_Jct = j.JSpray.RSpray * PipeObj(Pipe1).OutputFlowPipe ^ 2 * GetKCorrectForNonnewtonian(JctIndex, Pipe1, JctObj(JctIndex).JSpray.LossType, -1, -1.2201901E+20F, False)

        ElseIf j.JctType = 16 AndAlso SprayJctIsOpen(JctIndex) Then
            ' An open spray junction that does have an equation number is reported with flag code
            ' 3 instead.
            DP_Jct = GetSpecialOutputFlags(3, False)

        ElseIf j.JctType = 16 And j.NumberOfPipes > 1 Then
            ' A multi-pipe spray that is not open is flagged only when it has no solver special
            ' condition and no ClosedBy text; otherwise the function returns the Single default of
            ' 0.
            If j.SpecialConditionSolver = 0 And String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                DP_Jct = GetSpecialOutputFlags(3, False)
            End If

        ElseIf ReliefValveType(JctIndex) = 3 And j.GetJctState = jctstatusEnum.jctstatusOpen And j.NumberOfPipes = 1 Then
            ' An open type 3 relief valve with one pipe gives the junction stagnation pressure
            ' minus the stored exit pressure P_Exit.
            DP_Jct = CSng(JctObj(JctIndex).OutputPressureStag - P_Exit(JctIndex))

        ElseIf IsSubmergedPump(JctIndex) Then ' Only Submerged pumps get into this case
            Pipe1 = JctObj(JctIndex).PipeIndex(1)
            ' SpecialConditionSolver 2 switches a submerged pump to the loss-coefficient form;
            ' otherwise the drop is the pump's solver pressure minus the stagnation pressure at
            ' end 1 of its first pipe.
            If JctObj(JctIndex).SpecialConditionSolver = 2 Then ' Loss coef.
                DP_Jct = RJct(JctIndex, Pipe1, PipeObj(Pipe1).OutputFlowPipe, 0, -1, 0, False, False) * PipeObj(Pipe1).OutputFlowPipe ^ 2
            Else
                DP_Jct = CSng(JctObj(JctIndex).JPump.SubmergedPressureSolver - PipeObj(Pipe1).OutputPressureStag(1))
            End If

        ElseIf (j.JctType = 2 Or j.JctType = 4 Or j.JctType = 3 Or j.JctType = 8 Or j.JctType = 21 Or j.JctType = 24 Or j.JctType = 12 Or j.JctType = 28) And j.NumberOfPipes = 1 Then
            Pipe1 = JctObj(JctIndex).PipeIndex(1)
            ' Relief valves with LossType 5 go through GetReliefValveDP with UpdatePressures
            ' False, so a valve of type 1 returns its stored DPValve rather than a recomputed RJct
            ' value.
            If ReliefValveType(JctIndex) > 0 Then
                If JctObj(JctIndex).JReliefValve.LossType = 5 Then    'Special case to get K computed
                    DP_Jct = GetReliefValveDP(JctIndex, 0, False)
                Else
                    DP_Jct = RJct(JctIndex, Pipe1, PipeObj(Pipe1).OutputFlowPipe, 0, -1, 0, False, False) * PipeObj(Pipe1).OutputFlowPipe ^ 2
                End If
            Else
                DP_Jct = RJct(JctIndex, Pipe1, PipeObj(Pipe1).OutputFlowPipe, 0, -1, 0, False, False) * PipeObj(Pipe1).OutputFlowPipe ^ 2
            End If

        ElseIf j.JctType = 1 And j.NumberOfPipes > 2 _
           Or (j.JctType = 2 Or j.JctType = 4 Or j.JctType = 3 Or j.JctType = 24) And j.NumberOfPipes > 1 _
           Then
            ' For multi-pipe junctions the drop is not computed here: if AllZeroK finds any
            ' nonzero loss, flag code 2 is returned; with all-zero K the drop is exactly 0.
            If Not AllZeroK(JctIndex, -1, False) Then
                DP_Jct = GetSpecialOutputFlags(2, False)
            Else
                DP_Jct = 0
            End If

        ElseIf j.JctType = 7 Then
            ' A type 7 junction with LossType 2 is lossless; other loss types follow the AllZeroK
            ' rule of the branch above and use Return to leave directly.
            If j.JTeeWye.LossType = 2 Then
                DP_Jct = 0
            Else
                If Not AllZeroK(JctIndex, -1, False) Then
                    Return GetSpecialOutputFlags(2, False)
                Else
                    DP_Jct = 0
                End If
            End If
        ElseIf j.JctType = 27 Then
            DP_Jct = GetSpecialOutputFlags(2, False)
        ElseIf j.JctType = 22 _
            Or j.JctType = 24 _
            Or j.JctType = 23 _
            Or j.JctType = 25 _
            Or j.JctType = 28 _
            Then
            ' Types 22, 23 and 25, and type 24 or 28 junctions not caught by the pipe-count
            ' branches above, carry no drop.
            DP_Jct = 0
        Else
            ' Any remaining combination of type and pipe count reports flag code 2.
            DP_Jct = GetSpecialOutputFlags(2, False)
        End If
    End Function

    Private Function GetReliefValveDP(ByRef JctIndex As Integer, Optional ByRef DPType As Integer = 0, Optional ByRef UpdatePressures As Boolean = True) As Single
        Dim Pipe1 As Integer
        Dim PipeEndP As Integer
        GetReliefValveDP = 0.0
        ' The result stays 0 unless the junction is type 21 with LossType 5 or 8, has a
        ' SpecialCondition other than 5, and is open according to ReliefValveJctIsOpen.
        If JctObj(JctIndex).JctType <> 21 Then Exit Function
        Select Case JctObj(JctIndex).JReliefValve.LossType
            Case 5, 8
            Case Else : Exit Function
        End Select

        If JctObj(JctIndex).SpecialCondition = 5 Then Exit Function
        'is the valve open?
        If Not ReliefValveJctIsOpen(JctIndex) Then Exit Function
        Select Case JctObj(JctIndex).JReliefValve.ValveType
            ' Valve types 2 and 3 give the pipe-end stagnation pressure minus P_Exit, the same
            ' form DP_Jct uses for an open type 3 valve with one pipe.
            Case 2
                Pipe1 = JctObj(JctIndex).PipeIndex(1)
                PipeEndP = FindPipeEndpoint(Pipe1, JctIndex)
                GetReliefValveDP = CSng(PipeObj(Pipe1).OutputPressureStag(PipeEndP) - P_Exit(JctIndex))
            Case 1
                Dim Pipe2 As Integer
                ' With UpdatePressures True the drop is recomputed from the second pipe: RJct
                ' times squared flow magnitude. The LossType part of this test always holds,
                ' because the Select above already returned for other loss types.
                If UpdatePressures And (JctObj(JctIndex).JReliefValve.LossType = 5 Or JctObj(JctIndex).JReliefValve.LossType = 8) Then 'Special case to get K computed
                    Pipe2 = JctObj(JctIndex).PipeIndex(2)
                    GetReliefValveDP = RJct(JctIndex, Pipe2, PipeObj(Pipe2).OutputFlowPipe, 0, -1, 0, False, False) * Math.Abs(PipeObj(Pipe2).OutputFlowPipe) ^ 2
                Else
                    ' Otherwise the stored DPValve is returned as is. Valve types other than 1, 2
                    ' and 3 leave the result at 0.
                    GetReliefValveDP = JctObj(JctIndex).JReliefValve.DPValve
                End If
            Case 3
                Pipe1 = JctObj(JctIndex).PipeIndex(1)
                PipeEndP = FindPipeEndpoint(Pipe1, JctIndex)
                GetReliefValveDP = CSng(PipeObj(Pipe1).OutputPressureStag(PipeEndP) - P_Exit(JctIndex))
        End Select
    End Function
    Private Function ReliefValveJctIsOpen(ByRef JctIndex As Integer) As Boolean
        ' does not check relief valve settings just jct state and whether closed by
        Dim j As JunctionCommon
        ReliefValveJctIsOpen = True
        j = JctObj(JctIndex)
        ' Order matters here: a solver special condition of 2 forces the junction open and 1
        ' forces it closed before the stored state is looked at. With neither, a closed state or
        ' any ClosedBy text closes it, and every other case counts as open.
        If j.SpecialConditionSolver = 2 Then
            ReliefValveJctIsOpen = True
        ElseIf j.SpecialConditionSolver = 1 Then
            ReliefValveJctIsOpen = False
        ElseIf j.GetJctState = jctstatusEnum.jctstatusClosed Then
            ReliefValveJctIsOpen = False
        ElseIf Not String.IsNullOrEmpty(j.JctClosedBy) Then
            ReliefValveJctIsOpen = False
        End If
    End Function
    ''' <summary>
    ''' A -1 result lets callers compare against valve types 1, 2 or 3 without first checking for
    ''' junction type 21.
    ''' </summary>
    Friend Function ReliefValveType(JctIndex As Integer) As Integer  'no type is -1.
        'return the type of relief valve for given Junction
        If JctObj(JctIndex).JctType <> 21 Then Return -1
        Return JctObj(JctIndex).JReliefValve.ValveType
    End Function

    Friend Function DP_PipeFriction(ByRef PipeIndex As Integer) As Single
        ' Description: Calculate pressure loss.
        Dim FLowPipe As Double
        FLowPipe = PipeObj(PipeIndex).OutputFlowPipe
        ' Squaring drops the flow sign, so the branches restore it and friction opposes flow: R 2
        ' with flow -3 gives -18. A flow of exactly 0 returns 0.
        Select Case FLowPipe
            Case 0 : Return 0
            Case Is > 0 : Return CSng(PipeObj(PipeIndex).OutputRPipe * PipeObj(PipeIndex).OutputFlowPipe ^ 2)
            Case Is < 0 : Return CSng(-PipeObj(PipeIndex).OutputRPipe * PipeObj(PipeIndex).OutputFlowPipe ^ 2)
        End Select
    End Function
    Friend Function DP_PipeHydro(ByRef PipeIndex As Integer) As Single
        ' Description: Calculates pressure hydrostatic change.
        With PipeObj(PipeIndex)
            ' The drop is the elevation rise from end 1 to end 2, converted to pressure by HToP
            ' with G. A negative PartialFullPct or exactly 100 counts as full. Otherwise the
            ' result is scaled by the fill, so a fill of 50 gives half the full-pipe value.
            If .PartialFullPct < 0 Or .PartialFullPct = 100 Then
                DP_PipeHydro = CSng((.PipeElevationFeet(2) - .PipeElevationFeet(1)) * HToP(PipeIndex, G, True, False))
            Else
                DP_PipeHydro = CSng((.PipeElevationFeet(2) - .PipeElevationFeet(1)) * HToP(PipeIndex, G, True, False) * .PartialFullPct / 100)
            End If
        End With
    End Function
    Friend Function DP_PipeTotal(ByRef PipeIndex As Integer) As Single
        ' The two parts are independent, so the friction sign follows the flow while the
        ' hydrostatic sign follows the elevation change.
        DP_PipeTotal = DP_PipeFriction(PipeIndex) + DP_PipeHydro(PipeIndex)
    End Function


    Private Function DP_PRV(ByRef jct As Integer) As Single
        'return DP for a Control Valve junction that is a PRV.
        Dim JctPipe As Integer
        Dim ControlValve As ControlValve
        ' Pressure is read at end 2 of the junction's first pipe.
        JctPipe = JctObj(jct).PipeIndex(1)
        ControlValve = JctObj(jct).JControlValve
        ' In the normal state the value is measured against PrSet. Under override only the
        ' high-outlet-pressure function uses OverrideControlSolver, and every other override
        ' function gives 0.
        If ControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
            'use PrSet
            DP_PRV = CSng(PipeObj(JctPipe).OutputPressureStag(2) - ControlValve.PrSet - DP_JctHydro(jct)) ' subtract jctHydro because PRSet is a value in the middle of the jct not a fixed elevation.
        Else
            If ControlValve.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure Then
                DP_PRV = CSng(PipeObj(JctPipe).OutputPressureStag(2) - ControlValve.OverrideControlSolver - DP_JctHydro(jct)) ' subtract jctHydro because OverrideControlSolver is a value in the middle of the jct not a fixed elevation.
            Else
                DP_PRV = 0
            End If
        End If
    End Function

    Public Function DP_PSV(ByRef jct As Integer, ByRef Leg As Integer) As Single
        'return DP for a pressure setting valve
        Dim LegObj As SolverLegObject
        Dim OtherJct As Integer
        LegObj = SolverLegObj(Leg)
        OtherJct = LegObj.GetOtherJctIndex(jct)
        If JctObj(jct).JControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
            ' The value is the setpoint minus the other junction's pressure, plus the leg's added
            ' pressure, minus leg resistance times squared flow magnitude. For example, PrSet 100,
            ' other junction 80, dPAddLeg 5, RLeg 0.5 and flow 4 give 100 - 80 + 5 - 8 = 17.
            DP_PSV = CSng(JctObj(jct).JControlValve.PrSet - JctObj(OtherJct).OutputPressureStag + LegObj.dPAddLeg - LegObj.RLeg * Math.Abs(LegObj.FlowLeg) ^ 2)
        Else
            ' Under override only the low-inlet-pressure function substitutes
            ' OverrideControlSolver for PrSet; other override functions give 0.
            If JctObj(jct).JControlValve.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure Then
                DP_PSV = CSng(JctObj(jct).JControlValve.OverrideControlSolver - JctObj(OtherJct).OutputPressureStag + LegObj.dPAddLeg - LegObj.RLeg * Math.Abs(LegObj.FlowLeg) ^ 2)
            Else
                DP_PSV = 0
            End If
        End If
    End Function

    Public Sub EraseSolverArrays()
        'this sub erases the common solver data from memory.  MOST of the module level arrays.
        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Erase History
        Erase JctConstant
        Erase JctIndexFromRow
        Erase JctNumOfEqn
        Erase JctTagArray
        Erase KLJ_DownJctFlowNegative
        Erase KLJ_DownJctFlowPositive
        Erase KLJ_UpJctFlowPositive
        Erase KLJ_UpJctFlowNegative
        Erase PipeIndexFromRow
        Erase PipeTagArray
        Erase FlowAtEqnJct
        Erase P_Exit
        Erase SpecialValveChange
        Erase JctFluidSource
        Erase DT_In
        Erase DT_Out
        ' Solver leg and loop objects and the time-sorted transient messages are cleared along
        ' with the arrays.
        ClearSolverLegObjs()
        ClearSolverLoopObjs()
        Solver3.ClearTransientMessagesByTime()
        'JctObj and PipeObj must never be erased as
        'they are data for the program.
        For JctIndex = 1 To MaxJctIndex
            JctObj(JctIndex).ClearTransientMessages()
            JctObj(JctIndex).ClearOutput()
            JctObj(JctIndex).SpecialConditionSolver = JctObj(JctIndex).SpecialCondition
        Next JctIndex
        For PipeIndex = 1 To MaxPipeIndex
            PipeObj(PipeIndex).ClearOutput()
            PipeObj(PipeIndex).SpecialConditionSolver = PipeObj(PipeIndex).SpecialCondition
        Next PipeIndex
        NumStoredWarnings = 0
        ' ReDim with 0 leaves a one-element array at index 0, matching the zero warning count.
        ReDim StoredWarnings(NumStoredWarnings)
        VacValveMgsShown = False
    End Sub

    Private Sub DispGenEventMessages()
        Dim LangString As String
        Dim TabSpaceWidth As Single

        Dim i As Integer 'as unique color index
        Dim RRGGBB As String 'as common color string AARRGGBB

        Dim JctIndex As Integer
        Dim AtLeastOneMessage As Boolean

        ' Both lists are emptied and both trees are prepared on every call, even when no tabs are
        ' added later.
        FORMOutput.LST_EventMessagesByJct.Items.Clear()
        FORMOutput.LST_EventMessagesByTime.Items.Clear()
        With FORMOutput
            .SetUpEventMessageTree(.TREE_EventsByJunction)
            .SetUpEventMessageTree(.TREE_EventsByTime)
        End With
        AtLeastOneMessage = False
        ' The scan stops at the first junction holding transient messages; only junction message
        ' counts decide whether the tabs are built.
        For JctIndex = 1 To MaxJctIndex
            If JctObj(JctIndex).NumTransientMessages > 0 Then AtLeastOneMessage = True : Exit For
        Next JctIndex

        If Not AtLeastOneMessage Then
            ' The Tag on each list records "0" when no junction has messages and "1" when at least
            ' one does.
            FORMOutput.LST_EventMessagesByJct.Tag = "0"
            FORMOutput.LST_EventMessagesByTime.Tag = "0"
        Else
            FORMOutput.LST_EventMessagesByJct.Tag = "1"
            FORMOutput.LST_EventMessagesByTime.Tag = "1"
            With FORMOutput.TAB_GeneralOutput
                Dim NewTab As New AFTTabPage
                Dim NewTimesTab As AFTTabPage
                ' Each new tab hosts one event tree docked to fill the page, and ToSTR(-16) or
                ' ToSTR(-17) gives the tab its Tag.
                With NewTab
                    .Name = "Event_Messages_By_Jct"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Event Messages By Jct", "", "", "", "", "", "")
                    .Tag = ToSTR(-16)

                    .Controls.Add(FORMOutput.TREE_EventsByJunction)
                    FORMOutput.TREE_EventsByJunction.Dock = DockStyle.Fill
                    .BackColor = SystemColors.Control
                End With
                FORMOutput.LST_EventMessagesByJct.Dock = DockStyle.Fill
                .TabPages.Add(NewTab)

                NewTimesTab = New AFTTabPage
                With NewTimesTab
                    .Name = "Event_Messages_By_Time"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Event Messages By Time", "", "", "", "", "", "")
                    .Tag = ToSTR(-17)

                    .Controls.Add(FORMOutput.TREE_EventsByTime)
                    FORMOutput.TREE_EventsByTime.Dock = DockStyle.Fill
                    .BackColor = SystemColors.Control
                End With
                FORMOutput.LST_EventMessagesByTime.Dock = DockStyle.Fill
                .TabPages.Add(NewTimesTab)
            End With

            TabSpaceWidth = 1
            LangString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Events Sorted By Jct Number", "", "", "", "", "", "")
            LangString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Events Sorted By Time", "", "", "", "", "", "") & " "


            ' The trees are filled by MessageManager only after they are placed in their tabs, and
            ' then they are made visible.
            MessageManager.displayEventMessagesByTime(FORMOutput.TREE_EventsByTime)
            MessageManager.displayEventMessagesByJunction(FORMOutput.TREE_EventsByJunction)
            FORMOutput.TREE_EventsByJunction.Visible = True
            FORMOutput.TREE_EventsByTime.Visible = True
        End If
    End Sub

End Module
