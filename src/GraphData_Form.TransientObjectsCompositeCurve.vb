' Builds the transient object list and the pump-versus-system composite curve data for the graph
' form. The transient half fills the checked list for the chosen object type, and can snapshot and
' restore its check states through a 1-based Boolean array. The pump half checks whether the
' checked pumps share identical head or efficiency curves and whether efficiency data exists. It
' then builds a composite curve by sweeping a common pressure rise from the highest shutoff value
' down to zero, summing each pump's flow at each step. The curve data and the flow share of each
' pump go into CompositePumpCurveData, or into CompositePumpCurveDataMod when corrected curves are
' requested.
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reads the enum value stored on the selected combo item and appends matching objects to
    ''' chklst_XTSObjects, calling a loader once per junction type involved.
    ''' </summary>
    Private Sub LoadTransientObjects()
        Dim ObjType As objtypesEnum = Me.cmb_XTSTypes.Items(Me.cmb_XTSTypes.SelectedIndex).Value

        ' A negative stored value means no real object type, so the list is left untouched.
        If ObjType < 0 Then Exit Sub
        Select Case ObjType
            Case objtypesEnum.objtypePipeTransient
                Call PIPE_MOD.LoadPipesIntoList(Me.chklst_XTSObjects, False, True, , PIPE_MOD.pipeListLoadType.All)
            Case objtypesEnum.objtypeJctTransient
                Call JUNCTION_MOD.LoadJctsIntoList(Me.chklst_XTSObjects, , False, 0, True, False, True, True)
            Case objtypesEnum.objtypePumpTransient
                Call JUNCTION_MOD.LoadJctsIntoList(Me.chklst_XTSObjects, JunctionTypeEnum.PumpJunc, False, 0, True, False, True, False)
            Case objtypesEnum.objtypeValveTransient
                Call JUNCTION_MOD.LoadJctsIntoList(Me.chklst_XTSObjects, JunctionTypeEnum.UserValve, False, 0, True, False, True, False)
                ' Valves gather five junction types into the same list, one loader call per type;
                ' only the first call passes True as the seventh argument.
                Call JUNCTION_MOD.LoadJctsIntoList(Me.chklst_XTSObjects, JunctionTypeEnum.PRV_Junc, False, 0, True, False, False, False)
                Call JUNCTION_MOD.LoadJctsIntoList(Me.chklst_XTSObjects, JunctionTypeEnum.TM_Junc, False, 0, True, False, False, False)
                Call JUNCTION_MOD.LoadJctsIntoList(Me.chklst_XTSObjects, JunctionTypeEnum.DCV_Junc, False, 0, True, False, False, False)
                Call JUNCTION_MOD.LoadJctsIntoList(Me.chklst_XTSObjects, JunctionTypeEnum.TC_Junc, False, 0, True, False, False, False)
            Case objtypesEnum.objtypeHexTransient
                Call JUNCTION_MOD.LoadJctsIntoList(Me.chklst_XTSObjects, JunctionTypeEnum.HXsJunc, False, 0, True, False, True, False)
            Case objtypesEnum.objtypeTankTransient
                Call JUNCTION_MOD.LoadJctsIntoList(Me.chklst_XTSObjects, JunctionTypeEnum.TankJunc, , , True, False, True)
            Case Else
                ' Unrecognised types only log, and nothing is loaded.
                Call WriteLog()
        End Select

    End Sub
    ''' <summary>
    ''' Maps a transient type to its plural display label. For an unmatched type the function only
    ''' logs, so it returns Nothing, the default for String.
    ''' </summary>
    Private Function GetObjectTypeText(ByRef ObjType As objtypesEnum) As String
        Select Case ObjType
            Case objtypesEnum.objtypePipeTransient
                GetObjectTypeText = "Pipes"
            Case objtypesEnum.objtypeJctTransient
                GetObjectTypeText = "Junctions"
            Case objtypesEnum.objtypePumpTransient
                GetObjectTypeText = "Pumps"
            Case objtypesEnum.objtypeValveTransient
                GetObjectTypeText = "Valves"
            Case objtypesEnum.objtypeHexTransient
                GetObjectTypeText = "Heat Exchangers"
            Case objtypesEnum.objtypeTankTransient
                GetObjectTypeText = "Reservoirs"
            Case Else
                Call WriteLog()
        End Select

    End Function

    ''' <summary>
    ''' Snapshots each item's check state into a 1-based array and records the count. For example,
    ''' three items give an array of 0..3 with entries 1..3 holding items 0..2, and index 0 unused.
    ''' An empty list exits early and keeps the earlier backup.
    ''' </summary>
    Private Sub MakeBackUpTransientListSelectionStatus()


        Dim n As Integer
        With Me.chklst_XTSObjects
            If .Items.Count = 0 Then Exit Sub
            Me.NumBackUpTransientListSelectionStatus = .Items.Count
            ReDim Me.BackUpTransientListSelectionStatus(Me.NumBackUpTransientListSelectionStatus)
            For n = 0 To .Items.Count - 1
                Me.BackUpTransientListSelectionStatus(n + 1) = .GetItemChecked(n)
            Next
        End With

    End Sub
    ''' <summary>
    ''' Reallocates the backup at MaxAllowedJcts entries, all False. A later restore would therefore
    ''' uncheck up to that many items.
    ''' </summary>
    Private Sub ClearBackUpTransientListSelectionStatus()

        Me.NumBackUpTransientListSelectionStatus = MaxAllowedJcts
        ReDim Me.BackUpTransientListSelectionStatus(Me.NumBackUpTransientListSelectionStatus)

    End Sub

    ''' <summary>
    ''' Restores check states from the backup and stops at whichever runs out first, the list or the
    ''' backup. A backup of 3 applied to a list of 5 sets items 0..2 and leaves items 3 and 4 as
    ''' they were.
    ''' </summary>
    Friend Sub SelectBackUpTransientListSelectionStatus()


        Dim n As Integer
        With Me.chklst_XTSObjects
            If .Items.Count = 0 Then Exit Sub
            For n = 0 To .Items.Count - 1
                If n + 1 > Me.NumBackUpTransientListSelectionStatus Then
                    Exit Sub
                End If
                .SetItemChecked(n, Me.BackUpTransientListSelectionStatus(n + 1))
            Next
        End With

    End Sub
    Private Property DirtySet() As Boolean
        Get
            DirtySet = Me.mvarDirtySet
        End Get
        Set(ByVal Value As Boolean)
            ' The flag is stored before the graph list side effect, which runs only when the new
            ' value is True and DirtyActive is also set.
            Me.mvarDirtySet = Value
            'Need following trick because treenodes do not have a .value property. Setting SelectedNode =Nothing clears DirtyVariable,
            'While Setting SelectedNode gives SelectedNode name and .Value property.
            If Me.mvarDirtySet And Me.DirtyActive Then
                FORMMDI.GraphList.lst_Current.SelectedNode = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decides whether the checked pumps share identical head curves. With no checked pumps the
    ''' result is False. A single pump passes only if it is HeadFlow with a nonzero CurrentConfig.
    ''' Several pumps must each pass that test, and then consecutive pairs are compared at the
    ''' average flow.
    ''' </summary>
    Private Function CheckPumpCurvesIdentical() As Boolean
        ' With EnableMisaVoFeatures set, pump curves are never treated as identical.
        If EnableMisaVoFeatures Then
            CheckPumpCurvesIdentical = False

            Exit Function
        End If

        Dim n As Integer
        Dim D As Integer

        Select Case Me.chklst_PvSMultiplePumps.CheckedItems.Count
            Case 0
                CheckPumpCurvesIdentical = False
            Case 1
                CheckPumpCurvesIdentical = True
                ' This branch fills the array from index 0, but it only validates the single pump
                ' and never reads the array afterwards.
                Dim trueJct(Me.chklst_PvSMultiplePumps.CheckedItems.Count) As Integer
                D = 0
                With Me.chklst_PvSMultiplePumps
                    For Each it As AFTListItem In .CheckedItems
                        trueJct(D) = JctIndexFromTag(it.Value)
                        If JctObj(trueJct(D)).JPump.PumpType <> PumpConfigRepresentationType.HeadFlow Or JctObj(trueJct(D)).JPump.CurrentConfig = 0 Then
                            CheckPumpCurvesIdentical = False
                            Exit Function
                        End If
                        D += 1
                    Next
                End With
            Case Else
                ' The array is sized Count+1 so that checked pumps can be stored at 1..Count, the
                ' range the flow and comparison loops below read.
                Dim trueJct(Me.chklst_PvSMultiplePumps.CheckedItems.Count) As Integer
                D = 0
                With Me.chklst_PvSMultiplePumps
                    For n = 0 To .Items.Count - 1
                        If .GetItemChecked(n) Then
                            D = D + 1
                            trueJct(D) = JctIndexFromTag(Me.chklst_PvSMultiplePumps.Items(n).Value)
                            If JctObj(trueJct(D)).JPump.PumpType <> PumpConfigRepresentationType.HeadFlow Or JctObj(trueJct(D)).JPump.CurrentConfig = 0 Then
                                CheckPumpCurvesIdentical = False
                                Exit Function
                            End If
                        End If
                    Next
                End With

                Dim n1 As Integer, trueP As Integer, sumflow As Double, avgflow As Double
                sumflow = 0
                For n1 = 1 To Me.chklst_PvSMultiplePumps.CheckedItems.Count
                    ' Each pump's flow is taken from the output flow of the pipe in its first
                    ' PipeIndex slot, with the sign of the stored index dropped before lookup.
                    trueP = Math.Abs(JctObj(trueJct(n1)).PipeIndex(1))
                    sumflow = sumflow + PipeObj(trueP).OutputFlowPipe
                Next
                ' Example: output flows of 100 and 140 give sumflow 240 and avgflow 120, the flow
                ' at which the head data are compared.
                avgflow = sumflow / Me.chklst_PvSMultiplePumps.CheckedItems.Count


                CheckPumpCurvesIdentical = True
                ' Compares pump 2 with 1, then 3 with 2, and so on, and returns False at the first
                ' mismatching pair.
                For n = 2 To Me.chklst_PvSMultiplePumps.CheckedItems.Count
                    If Not PumpConfigurationHeadDataAreSame(trueJct(n), trueJct(n - 1), avgflow, 12) Then

                        CheckPumpCurvesIdentical = False
                        Exit Function
                    End If
                Next

        End Select
    End Function

    ''' <summary>
    ''' SelectedIndex is compared directly with DualGraphType values, so the combo order must match
    ''' that enum. An index matching no case falls through and returns False, the Boolean default.
    ''' </summary>
    Private Function EfficiencyCurveExists() As Boolean

        Select Case Me.cmb_PvSCurveType.SelectedIndex
            Case DualGraphType.SinglePump
                If Me.lst_PvSSinglePumps.SelectedIndex < 0 Then
                    EfficiencyCurveExists = False
                    Exit Function
                Else
                    ' The array has two slots, and only index 1 is used.
                    Dim trueJct(1) As Integer
                    trueJct(1) = JctIndexFromTag(Me.lst_PvSSinglePumps.Items(Me.lst_PvSSinglePumps.SelectedIndex).Value)
                    With JctObj(trueJct(1)).JPump
                        If .PumpType <> PumpConfigRepresentationType.HeadFlow Or .CurrentConfig = 0 Then
                            EfficiencyCurveExists = False
                            Exit Function
                        End If
                        ' The result comes from the pump's current configuration, so only that
                        ' configuration's efficiency data counts.
                        EfficiencyCurveExists = .PumpConfig(.CurrentConfig).EfficiencyDataExists
                    End With
                End If

            Case DualGraphType.MultiplePumps, DualGraphType.MultiplePumpsShutoffSpecifiedSpeed

                ' With EnableMisaVoFeatures set, checked pumps that are not HeadFlow or have
                ' CurrentConfig 0 are skipped. The result becomes True as soon as any remaining
                ' pump has efficiency data, and is False if none does or nothing is checked.
                If EnableMisaVoFeatures Then

                    'Need to return true only if at least one efficiency graph exists among the checked pumps.
                    EfficiencyCurveExists = False
                    For Each it As AFTListItem In Me.chklst_PvSMultiplePumps.CheckedItems
                        Dim trueJct As Integer = JctIndexFromTag(it.Value)
                        If JctObj(trueJct).JPump.PumpType <> PumpConfigRepresentationType.HeadFlow Or JctObj(trueJct).JPump.CurrentConfig = 0 Then
                            Continue For
                        Else
                            EfficiencyCurveExists = JctObj(trueJct).JPump.PumpConfig(JctObj(trueJct).JPump.CurrentConfig).EfficiencyDataExists
                            If EfficiencyCurveExists = True Then Exit For
                        End If
                    Next

                    Exit Function
                End If


                Dim SumMultPumps As Integer
                SumMultPumps = Me.chklst_PvSMultiplePumps.CheckedItems.Count
                If SumMultPumps = 0 Then
                    EfficiencyCurveExists = False
                    Exit Function
                Else
                    ' Without EnableMisaVoFeatures, every checked pump must share an identical
                    ' efficiency curve.
                    If Not CheckEfficiencyCurvesIdentical() Then
                        EfficiencyCurveExists = False
                        Exit Function
                    Else
                        EfficiencyCurveExists = True
                        Exit Function
                    End If
                End If

        End Select

    End Function

    ''' <summary>
    ''' Builds a composite curve from pumps at indexes 1..NumPumpsInCurve of the 1-based arrays. Y
    ''' group 1 holds the averaged converted pressure rise against the summed flow, and groups
    ''' 2..N+1 hold each pump's share of that flow. CompositePumpCurveData is always replaced, and
    ''' with ShowCorrectedCurves the points go into CompositePumpCurveDataMod instead.
    ''' </summary>
    Private Sub CreateCompositePumpCurve(ByRef PumpJctIndex() As Integer, ByRef NumPumpsInCurve As Integer, ByRef Speed() As Single, ByRef FactorDPFromPSID() As Single, ByRef FactorFlowToMDot() As Single, ByRef ErrFlag As Boolean, Optional ByRef LocalNumPointsInCompositePumpCurve As Integer = 200, Optional ByVal ShowCorrectedCurves As Boolean = False, Optional ByRef HToP() As Single = Nothing)
        Dim HShutoff As Single
        Dim n1 As Integer, n2 As Integer
        Dim DP As Single
        Dim D As Integer, D2 As Integer
        Dim msgstring As String
        Dim NumHFlowSets(NumPumpsInCurve) As Integer
        Dim Debugging As Boolean, Msg As String
        Dim LocalNumPts As Integer, HRpt() As Single, FlowRpt() As Single, PumpIndexRpt(,) As Single, ReportedPumpFlow(,) As Single
        Dim ShutoffHeads() As Single
        ' Outside EXE_Mode, a trace of the point calculations is appended to
        ' CurveExplanationString.
        Debugging = False : If Not EXE_Mode Then Debugging = True
        Me.CompositePumpCurveData = New RawDataSet
        Call Me.CompositePumpCurveData.ResetNumYGroups(NumPumpsInCurve + 1)
        If ShowCorrectedCurves Then
            Me.CompositePumpCurveDataMod = New RawDataSet
            Call Me.CompositePumpCurveDataMod.ResetNumYGroups(NumPumpsInCurve + 1)
        End If
        msgstring = ""
        If NumPumpsInCurve <= 1 Then
            ' Fewer than two pumps only logs, leaving the fresh data sets empty.
            Call WriteLog()
        Else
            ' The point count is ByRef, so raising it to the minimum of 5 also changes the
            ' caller's value. Passing 3 yields 5.
            If LocalNumPointsInCompositePumpCurve < 5 Then LocalNumPointsInCompositePumpCurve = 5
            LocalNumPts = LocalNumPointsInCompositePumpCurve
            ' The arrays are sized 0..LocalNumPts, giving LocalNumPts+1 sweep points.
            ReDim HRpt(LocalNumPts), FlowRpt(LocalNumPts), PumpIndexRpt(NumPumpsInCurve, LocalNumPts), ReportedPumpFlow(NumPumpsInCurve, LocalNumPts), ShutoffHeads(NumPumpsInCurve)
            If Debugging Then
                CurveExplanationString = CurveExplanationString & vbCrLf
                If Not ShowCorrectedCurves Then
                    Msg = "*** Creating Composite Pump Curve ***"
                Else
                    Msg = "*** Creating Corrected Composite Pump Curve ***"
                End If
                CurveExplanationString = CurveExplanationString & vbCrLf & Msg
                CurveExplanationString = CurveExplanationString & vbCrLf
            End If

            If EnableMisaVoFeatures And ShowCorrectedCurves Then
                For n1 = 1 To NumPumpsInCurve
                    NumHFlowSets(n1) = Me.GetPumpStationIndex(PumpJctIndex(n1))
                Next
            End If

            If Debugging Then
                Msg = "Shutoff Pressure/Head"
                CurveExplanationString = CurveExplanationString & vbCrLf & Msg
            End If

            ' HShutoff ends as the largest per-pump value from SolveMod.PumpDP called with 0 as
            ' its second argument. It sets the top of the sweep.
            HShutoff = 0.0#
            For n1 = 1 To NumPumpsInCurve
                D = PumpJctIndex(n1)
                DP = SolveMod.PumpDP(D, 0, True, False, Speed(n1), False, False)
                ShutoffHeads(n1) = DP
                If Debugging Then
                    Msg = vbTab & JctObj(PumpJctIndex(n1)).NumberAndName(True, 1, True) & "  " & FormattedNumber(DP, DP, DP, -1) & " psid (" & FormattedNumber(DP * FactorDPFromPSID(n1), DP * FactorDPFromPSID(n1), DP * FactorDPFromPSID(n1), -1) & ")"
                    CurveExplanationString = CurveExplanationString & vbCrLf & Msg
                End If
                HShutoff = Maximum(HShutoff, DP)
            Next

            'Create the H-Q curves for each individual pump
            'Use LocalNumPointsInCompositePumpCurve points. Default = 200

            D2 = 1
            If Debugging Then
                CurveExplanationString = CurveExplanationString & vbCrLf
                If Not ShowCorrectedCurves Then
                    Msg = "dP(psid), [mdot, split], CompFlow (graph units), CompHead (graph units)"
                Else
                    Msg = "dP(psid), [mdot, split, dPmod], CompFlow (graph units), CompHead (graph units)"
                End If
                CurveExplanationString = CurveExplanationString & vbCrLf & Msg
            End If
            ' The sweep steps down in equal increments. With 200 points and HShutoff at 100 psid,
            ' n2=200 gives 100, n2=150 gives 75, and each step is 0.5.
            For n2 = LocalNumPts To 0 Step -1
                DP = n2 / LocalNumPts * HShutoff
                If Debugging Then msgstring = DP.ToString
                For n1 = 1 To NumPumpsInCurve
                    D = PumpJctIndex(n1)
                    ' A DP within tolerance of this pump's shutoff gives zero flow. A DP above it
                    ' marks the pump with -1 as not contributing.
                    If NearRealNumbers(ShutoffHeads(n1), DP, 0.99999) Then
                        PumpIndexRpt(n1, n2) = 0.0#
                    ElseIf DP >= ShutoffHeads(n1) Then
                        'No flow from this pump at this Dp
                        PumpIndexRpt(n1, n2) = -1
                    Else
                        'Determine the flow from this pump for this curve
                        If n2 = LocalNumPts Then
                            ' The top point has no earlier solution, so it starts the flow search
                            ' from 0. Lower points seed the search with the flow at n2+1, which is
                            ' why the sweep must run downward.
                            PumpIndexRpt(n1, n2) = Me.FindPumpFlowForGivenDP(D, Speed(n1), DP, ErrFlag, 0, False, Nothing)
                        Else
                            If ShowCorrectedCurves Then
                                PumpIndexRpt(n1, n2) = Me.FindPumpFlowForGivenDP(D, Speed(n1), DP, ErrFlag, PumpIndexRpt(n1, n2 + 1), ShowCorrectedCurves, PumpStationInfo(NumHFlowSets(n1)).PumpStationPipingdP)
                            Else
                                PumpIndexRpt(n1, n2) = Me.FindPumpFlowForGivenDP(D, Speed(n1), DP, ErrFlag, PumpIndexRpt(n1, n2 + 1), False, Nothing)
                            End If

                        End If

                    End If

                    ' The converted DP is summed over all pumps and then divided by the pump
                    ' count. Equal factors of 2.31 at DP 10 give (23.1+23.1)/2 = 23.1.
                    HRpt(n2) = HRpt(n2) + DP * FactorDPFromPSID(n1)
                    If PumpIndexRpt(n1, n2) > 0 Then
                        ' Only positive flows are converted and added to the composite flow. Pumps
                        ' marked -1 or with zero flow add nothing.
                        FlowRpt(n2) = FlowRpt(n2) + PumpIndexRpt(n1, n2) / FactorFlowToMDot(n1)
                    End If

                Next
                HRpt(n2) = HRpt(n2) / NumPumpsInCurve
                ' D2 counts pumps marked -1. It is recounted only while the previous count was
                ' nonzero, and once a point has every pump running it stays 0 for all lower DP
                ' values.
                If D2 > 0 Then
                    D2 = 0
                    For n1 = 1 To NumPumpsInCurve
                        If PumpIndexRpt(n1, n2) < 0.0# Then D2 = D2 + 1
                    Next
                End If
                ' Shares: a non-contributing pump gets -1. When total flow is zero, the
                ' contributing pumps split it equally, so three pumps with one off give 0.5 each.
                ' A lone contributor gets 1. Otherwise each pump gets its flow over the total, so
                ' 30 of 120 gives 0.25.
                For n1 = 1 To NumPumpsInCurve
                    If PumpIndexRpt(n1, n2) < 0.0# Then
                        ReportedPumpFlow(n1, n2) = -1
                    ElseIf FlowRpt(n2) = 0.0# Then
                        ReportedPumpFlow(n1, n2) = 1.0# / (NumPumpsInCurve - D2)
                    ElseIf (NumPumpsInCurve - D2) = 1 Then
                        ReportedPumpFlow(n1, n2) = 1
                    Else
                        ReportedPumpFlow(n1, n2) = PumpIndexRpt(n1, n2) / FactorFlowToMDot(n1) / FlowRpt(n2)
                    End If
                    If Debugging Then
                        msgstring = msgstring & ",    " & PumpIndexRpt(n1, n2).ToString & ", " & ReportedPumpFlow(n1, n2).ToString
                        If ShowCorrectedCurves Then
                            msgstring = msgstring & ", " & PumpStationInfo(NumHFlowSets(n1)).PumpStationPipingdP.GetInterpolatedValue(PumpIndexRpt(n1, n2), 1, True, False, 0).ToString
                        End If
                    End If
                Next
                If Debugging Then
                    msgstring = msgstring & ",    " & FlowRpt(n2).ToString & ", " & HRpt(n2).ToString
                    CurveExplanationString = CurveExplanationString & vbCrLf & msgstring
                End If

            Next
            If ShowCorrectedCurves Then
                Call Me.CompositePumpCurveDataMod.ClearAllXYData()
                ' Points are written from the highest DP, where flow is lowest, down to zero DP,
                ' all keyed on the composite flow as X.
                For n2 = LocalNumPts To 0 Step -1
                    Call Me.CompositePumpCurveDataMod.AddXYData(FlowRpt(n2), HRpt(n2), 1, 0, False)
                    For n1 = 1 To NumPumpsInCurve
                        Call Me.CompositePumpCurveDataMod.AddXYData(FlowRpt(n2), ReportedPumpFlow(n1, n2), n1 + 1, -1, False)
                    Next

                Next
            Else
                ' Same layout as the corrected branch, written to the uncorrected data set.
                Call Me.CompositePumpCurveData.ClearAllXYData()
                For n2 = LocalNumPts To 0 Step -1
                    Call Me.CompositePumpCurveData.AddXYData(FlowRpt(n2), HRpt(n2), 1, 0, False)
                    For n1 = 1 To NumPumpsInCurve
                        Call Me.CompositePumpCurveData.AddXYData(FlowRpt(n2), ReportedPumpFlow(n1, n2), n1 + 1, -1, False)
                    Next

                Next
            End If

        End If


    End Sub
End Class
