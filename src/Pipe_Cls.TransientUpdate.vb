' Holds the per-step transient work of a pipe and the lists that drive its output. TransientUpdate
' shifts each node's New values to Old, then builds, for every node, characteristic coefficients
' CP/BP from the section upstream and CM/BM from the section downstream. It calls RSecCalc
' (friction factor plus K factor, split over NSections) and kBrunoneCalc for the unsteady-friction
' coefficient, and caches resistances between steps. The MD parameter list is a 1-based array kept
' unique by SetMDParam and filled by SetMDDefaults, TransferMDSettings or ResetMDToTempSettings.
' ResetPipeIDandArea copies input geometry into the solver fields before area and roughness are
' recomputed.
Option Strict Off
Option Explicit On

Partial Friend Class Pipe_Cls
    ''' <summary>
    ''' Resizes either the pipe cost-type arrays or the AddLoss cost-type arrays to NumCostTypes and
    ''' fills slots 1..NumCostTypes; slot 0 is left at its default. Any other LocalPipeCostType
    ''' leaves every array untouched.
    ''' </summary>
    Friend Sub ResetCostTypeAmounts(ByRef NumCostTypes As Integer, Optional ByRef LocalPipeCostType As ComponentData.objtypesEnum = ComponentData.objtypesEnum.objtypePipe)

        ' When EXE_Mode is set, a runtime error anywhere below is skipped and execution goes on
        ' with the next statement, so a failed step leaves its target unchanged rather than ending
        ' the call.
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim pipeIndex As Integer
        Dim IsPositive As Boolean
        Select Case LocalPipeCostType
            Case ComponentData.objtypesEnum.objtypePipe

                ' ReDim without Preserve discards every earlier amount, type and description, so
                ' the caller must reload types after this call.
                ReDim mvarCostTypeAmount(NumCostTypes)
                ReDim mvarCostType(NumCostTypes)
                ReDim mvarCostTypeDBDesc(NumCostTypes)

                mvarNumCostTypeAmounts = NumCostTypes
                For i = 1 To NumCostTypes
                    ' Both arguments are passed ByRef, so they are reset on each pass in case the
                    ' call changes them; every slot gets the value of GetSpecialOutputFlags(3,
                    ' False).
                    pipeIndex = 3
                    IsPositive = False
                    mvarCostTypeAmount(i) = Common_Mod.GetSpecialOutputFlags(pipeIndex, IsPositive)
                    mvarCostTypeDBDesc(i) = ""
                Next i

            Case ComponentData.objtypesEnum.objtypeAddLoss

                ReDim mvarAddLossCostTypeAmount(NumCostTypes)
                ReDim mvarAddLossCostType(NumCostTypes)
                ReDim mvarAddLossCostTypeDBDesc(NumCostTypes)

                mvarNumAddLossCostTypeAmounts = NumCostTypes
                For i = 1 To NumCostTypes
                    pipeIndex = 3
                    IsPositive = False
                    mvarAddLossCostTypeAmount(i) = Common_Mod.GetSpecialOutputFlags(pipeIndex, IsPositive)
                    mvarAddLossCostTypeDBDesc(i) = ""
                Next i

        End Select

    End Sub
    ''' <summary>
    ''' ClearTempOnly only drops the stored snapshot in mvarMDStore; otherwise the live MD list is
    ''' rebuilt from that snapshot.
    ''' </summary>
    Friend Sub ResetMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        If ClearTempOnly Then
            mvarMDStore = Nothing
        Else
            ' The live list is emptied first so the result matches the snapshot exactly, not the
            ' snapshot merged with the current list.
            ClearAllMDParams()
            With mvarMDStore
                For i = 1 To .NumElements
                    ' Each element is added with Selected True; SetMDParam skips any value already
                    ' present, so duplicates in the snapshot collapse to one entry.
                    SetMDParam(.Element(i), True, appNumbers.appNumberCurrent)
                Next i
            End With
        End If

    End Sub
    ''' <summary>
    ''' Copies the input size, material and dimensions into the solver fields, then recomputes wall
    ''' thickness, area and roughness from the input diameter.
    ''' </summary>
    Friend Sub ResetPipeIDandArea()

        SolverSize = Size
        SolverMaterialType = MaterialType
        mvarSolverIDFeet = CSng(mvarIDFeet)
        mvarSolverDuctWidthFeet = CSng(mvarDuctWidthFeet)
        mvarSolverDuctHeightFeet = CSng(mvarDuctHeightFeet)
        ' Order matters: wall thickness is updated before the area, and mvarSolverAreaSqFt is read
        ' only after CalcPipeArea has refreshed mvarArea.
        UpdateWallThickness(diaChangeEnum.diaInput)
        CalcPipeArea(diaChangeEnum.diaInput, False)
        RoughnessChange()
        mvarSolverAreaSqFt = mvarArea

    End Sub
    Friend Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)

        Exit Sub

        If EXE_Mode Then On Error Resume Next

        Select Case SlotNumber

            Case 2
                mvarDataOrigin(1) = ScenarioName

            Case 3, 4, 5, 6, 7
                mvarDataOrigin(7) = ScenarioName

            Case 8, 9, 10

            Case 14, 15
                mvarDataOrigin(40) = ScenarioName

            Case 16, 17
                mvarDataOrigin(9) = ScenarioName

            Case 18, 19
                mvarDataOrigin(55) = ScenarioName
                mvarDataOrigin(57) = ScenarioName
                mvarDataOrigin(59) = ScenarioName

            Case 20, 21
                mvarDataOrigin(56) = ScenarioName
                mvarDataOrigin(58) = ScenarioName

            Case 22, 23, 24, 25
                mvarDataOrigin(11) = ScenarioName
            Case 26
                mvarDataOrigin(60) = ScenarioName
            Case 27
                mvarDataOrigin(8) = ScenarioName
            Case 28
                mvarDataOrigin(4) = ScenarioName
            Case 29
                mvarDataOrigin(5) = ScenarioName
            Case 30
                mvarDataOrigin(6) = ScenarioName
            Case 31, 32
                mvarDataOrigin(13) = ScenarioName
            Case 33
                mvarDataOrigin(53) = ScenarioName
            Case 34
                mvarDataOrigin(54) = ScenarioName
            Case 35, 36, 37
                mvarDataOrigin(28) = ScenarioName
            Case 38, 39
                mvarDataOrigin(14) = ScenarioName
            Case 40, 41
                mvarDataOrigin(15) = ScenarioName
            Case 42, 43
                mvarDataOrigin(16) = ScenarioName
            Case 44, 45
                mvarDataOrigin(17) = ScenarioName
            Case 46, 47
                mvarDataOrigin(18) = ScenarioName
            Case 48, 49
                mvarDataOrigin(19) = ScenarioName
            Case 50
                mvarDataOrigin(3) = ScenarioName
            Case 66
                mvarDataOrigin(25) = ScenarioName
            Case 67, 68
                mvarDataOrigin(21) = ScenarioName
            Case 69
                mvarDataOrigin(22) = ScenarioName
            Case 70, 71
                mvarDataOrigin(26) = ScenarioName
            Case 72
                mvarDataOrigin(24) = ScenarioName
            Case 73, 74
                mvarDataOrigin(52) = ScenarioName
            Case 75, 76
                mvarDataOrigin(98) = ScenarioName
            Case 77
                mvarDataOrigin(51) = ScenarioName
            Case 84
                mvarDataOrigin(30) = ScenarioName
            Case 85
                mvarDataOrigin(31) = ScenarioName
            Case 86
                mvarDataOrigin(33) = ScenarioName
            Case 87, 88
                mvarDataOrigin(32) = ScenarioName
            Case 89, 100, 101
                mvarDataOrigin(69) = ScenarioName
            Case 90
                mvarDataOrigin(71) = ScenarioName
            Case 91
                mvarDataOrigin(72) = ScenarioName
            Case 92
                mvarDataOrigin(73) = ScenarioName
            Case 93, 94
                mvarDataOrigin(70) = ScenarioName
            Case 102
                mvarDataOrigin(104) = ScenarioName
            Case 104
                mvarDataOrigin(12) = ScenarioName
        End Select

    End Sub
    ''' <summary>
    ''' Adds Param to the 1-based MD list when Selected and absent, or removes it when not Selected
    ''' and present; other cases change nothing. MDParamIndex returning 0 means absent. Param is
    ''' ByRef, so a converted value is also seen by the caller.
    ''' </summary>
    Friend Sub SetMDParam(ByRef Param As Integer, ByRef Selected As Boolean, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0)

        Dim index As Integer
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        ' Only files of appNumberImpulse with a version above 0.5 and at most 4 have their codes
        ' remapped, e.g. 21 becomes 121 before the lookup.
        If OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer > 0.5 And OrigFileVer <= 4 Then Param = ConvertI4MDParam(Param)

        index = MDParamIndex(Param)
        ' Appending grows the array by one with Preserve, so earlier entries keep their order and
        ' the new code goes to the end.
        If Selected And index = 0 Then

            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param

        ElseIf Not Selected And index > 0 Then

            ' Removal shifts each later entry down one slot, then shrinks the array, keeping the
            ' list packed from 1 to mvarNumMDParameters. Removing entry 2 of [1,10,150] gives
            ' [1,150].
            For i = index + 1 To mvarNumMDParameters
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next i

            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)

        End If

    End Sub
    ''' <summary>
    ''' Maps old MD codes to the current numbering: 21 and 30 to 37 gain 100, 100 and 101 become 104
    ''' and 105, and every other value, including 22 to 29, is returned unchanged.
    ''' </summary>
    Private Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        Select Case OldI4Param
            Case 21 : ConvertI4MDParam = 121
            Case 30 : ConvertI4MDParam = 130
            Case 31 : ConvertI4MDParam = 131
            Case 32 : ConvertI4MDParam = 132
            Case 33 : ConvertI4MDParam = 133
            Case 34 : ConvertI4MDParam = 134
            Case 35 : ConvertI4MDParam = 135
            Case 36 : ConvertI4MDParam = 136
            Case 37 : ConvertI4MDParam = 137
            Case 100 : ConvertI4MDParam = 104
            Case 101 : ConvertI4MDParam = 105
            Case 22 : ConvertI4MDParam = OldI4Param
            Case 23 : ConvertI4MDParam = OldI4Param
            Case 24 : ConvertI4MDParam = OldI4Param
            Case 25 : ConvertI4MDParam = OldI4Param
            Case 26 : ConvertI4MDParam = OldI4Param
            Case 27 : ConvertI4MDParam = OldI4Param
            Case 28 : ConvertI4MDParam = OldI4Param
            Case 29 : ConvertI4MDParam = OldI4Param
            Case Else
                ConvertI4MDParam = OldI4Param
        End Select
    End Function

    ''' <summary>
    ''' Replaces the MD list with fourteen fixed codes in slots 1..14; slot 0 is not used.
    ''' </summary>
    Friend Sub SetMDDefaults()

        If EXE_Mode Then On Error Resume Next

        mvarNumMDParameters = 14
        ReDim mvarMDParameters(mvarNumMDParameters)

        mvarMDParameters(1) = 1
        mvarMDParameters(2) = 10
        mvarMDParameters(3) = 150
        mvarMDParameters(4) = 7
        mvarMDParameters(5) = 9
        mvarMDParameters(6) = 11
        mvarMDParameters(7) = 13
        mvarMDParameters(8) = 28
        mvarMDParameters(9) = 40
        mvarMDParameters(10) = 4
        mvarMDParameters(11) = 5
        mvarMDParameters(12) = 6
        mvarMDParameters(13) = 135
        mvarMDParameters(14) = 137
    End Sub
    ''' <summary>
    ''' Maps a 1-based output slot to a node index from 0 to NSections, or returns -1 when the slot
    ''' yields no point for the current TransientOutputType. Type 4 always gives -1.
    ''' </summary>
    Friend Function TransientOutputSection(ByVal Index As Long) As Long

        Dim iret As Long

        iret = -1

        Select Case TransientOutputType

            Case 0 'one point per section
                ' One point per node: slot 1 is node 0 and slot NSections+1 is the last node; no
                ' upper check is made here.
                iret = Index - 1

            Case 1 'Start/end only
                If Index = 1 Then iret = 0
                ' Slot 1 is the inlet node 0 and slot 2 the outlet node NSections; any other slot
                ' gives -1.
                If Index = 2 Then iret = NSections

            Case 2 'Start point only
                If Index = 1 Then iret = 0

            Case 3 'End point only
                If Index = 1 Then iret = NSections

            Case 4 'All sections (not available)

            Case 5 'Selected sections

                ' At most five user slots are read, and a stored node outside 0..NSections is
                ' rejected, so a stale entry after a change in NSections returns -1 instead of a
                ' bad index.
                If Index <= 5 Then
                    If mvarTransientOutputSectionsUser(Index) >= 0 And mvarTransientOutputSectionsUser(Index) <= NSections Then
                        iret = mvarTransientOutputSectionsUser(Index)
                    End If
                End If

        End Select

        Return iret

    End Function

    ''' <summary>
    ''' Advances one time step. New values become Old, then for each node CP/BP are built from the
    ''' section ending there and CM/BM from the section starting there, ready for the node solve.
    ''' Friction resistances are cached per node and, for the TV models, rebuilt only when flow has
    ''' moved enough.
    ''' </summary>
    Friend Sub TransientUpdate()

        Dim i As Long
        Dim Beta As Single
        Dim UseImpsollVmAndVsm As Boolean
        Dim LocalFFactor As Single
        Dim FlowOld(NSections) As Double
        Dim mFlowOld(NSections) As Double
        Dim PStag2Old(NSections) As Double
        Dim X2, X1 As Double
        Dim BrunoneTemp As Double

        Dim UseSavedValueForResistance As Boolean
        Dim ThresholdChangeInMassFlow As Double
        Dim NoPointsInMixture As Boolean
        Dim VarPropModel As viscModelConsts


        ' Junction connector pipes take part in no transient update at all.
        If IsJctConnector Then Exit Sub

        ' With a TV model and RoughnessTypeSelect 0, resistance is reused while the relative flow
        ' change stays below RSecTriggerRelTolerance. A threshold of 0 makes the test below never
        ' pass, so only the zero-flow and equal-flow cases reuse a value.
        If TVSimpleType <> 0 And RoughnessTypeSelect(diaChangeEnum.diaSolver) = 0 Then
            ThresholdChangeInMassFlow = RSecTriggerRelTolerance
        Else
            ThresholdChangeInMassFlow = 0
        End If

        NoPointsInMixture = False
        ' With an infinite junction attached, resistances are never recalculated or copied here
        ' and keep whatever values they had.
        If InfiniteJctConnected Then NoPointsInMixture = True

        ' In settling slurry mode, per-section calls to RSecCalc also store the friction factor,
        ' Vm/Vsm and Im for each node.
        If IsSettlingSlurryMode() Then
            UseImpsollVmAndVsm = True
        Else
            UseImpsollVmAndVsm = False
        End If

        If UseImpsollVmAndVsm Then
            If ComponentData.SystemData.VariableProperties = 0 Then
                VarPropModel = ComponentData.SystemData.ViscosityData.aes
            Else
                VarPropModel = ViscosityData.aes
            End If
        End If

        'save old section values
        For i = 0 To NSections
            ' FlowOld, mFlowOld and PStag2Old keep the values from two steps back, before Old is
            ' overwritten, for use in the Brunone interpolation.
            FlowOld(i) = mvarFlowUpSecOld(i)
            mFlowOld(i) = mvarFlowDnSecOld(i)
            PStag2Old(i) = mvarPStagSecOld(i)

            ' The shift must come before the coefficient loop, which reads only Old values; the
            ' cavitation model 2 interior pressure is carried forward as well.
            mvarPStagSecOld(i) = mvarPStagSecNew(i)
            mvarFlowUpSecOld(i) = mvarFlowUpSecNew(i)
            mvarFlowDnSecOld(i) = mvarFlowDnSecNew(i)
            mvarVVSecOld(i) = mvarVVSecNew(i)
            If ComponentData.TransientControl.CavitationModel = 2 Then
                mvarPInteriorOld(i) = mvarPInteriorNew(i)
            End If
        Next i

        For i = 0 To NSections

            'calculate resistance if new betas are calculated
            'or if the resistance hasn't been saved for the current mass flow rate (for TV_Simple and TV_Brunone only)
            If i > 0 Then

                'set update flag for h/m method, must check if flow has changed for h/m method and can only check downstream side of section
                If PipeTransientFrictionModel = transientFrictionModelEnum.TV_Simple Or PipeTransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then
                    ' Checks the flow at the downstream end of section i-1. Both zero would give
                    ' 0/0, so that case reuses the saved value. For nonzero flow, saved 100
                    ' against new 101 gives |−1/101| ≈ 0.0099, reused when the threshold is 0.02.
                    ' A zero new flow against a nonzero saved one divides to infinity and forces a
                    ' recalculation.
                    If mvarFlowDnSecOld(i - 1) = 0 AndAlso SavedResistanceMassFlow(i - 1) = 0 Then
                        UseSavedValueForResistance = True
                    ElseIf (Math.Abs((SavedResistanceMassFlow(i - 1) - mvarFlowDnSecOld(i - 1)) / mvarFlowDnSecOld(i - 1)) < ThresholdChangeInMassFlow) Then
                        UseSavedValueForResistance = True
                    Else
                        UseSavedValueForResistance = False
                    End If

                    If UseSavedValueForResistance = False And NoPointsInMixture = False Then
                        ' The flow used is stored with the resistance so the next step can measure
                        ' its change against it.
                        mvarRSec(i - 1) = RSecCalc(mvarFlowDnSecOld(i - 1))
                        SavedResistanceMassFlow(i - 1) = mvarFlowDnSecOld(i - 1)
                    End If
                End If

                'call B code for section
                Beta = SectionFractionFull(i)
                ' For a single-section pipe with zero flow at the outlet and no infinite junction,
                ' friction R·Q·|Q| goes explicitly into CP and BP stays at BSolver, instead of the
                ' linearised R·|Q| term being added to BP as in the other branches.
                If mvarFlowUpSecOld(i) = 0# And i = NSections And Not InfiniteJctConnected And NSections = 1 Then
                    mvarCP(i) = mvarPStagSecOld(i - 1) + BSolver * mvarFlowDnSecOld(i - 1) + Beta * mvarHToP * mvarDZ(i) - Beta * mvarRSec(i - 1) * mvarFlowDnSecOld(i - 1) * Math.Abs(mvarFlowDnSecOld(i - 1))
                    mvarBP(i) = BSolver
                Else
                    ' Brunone unsteady friction: k from kBrunoneCalc either scales the wave term
                    ' by (1+k) or pulls the Old values toward those from two steps back.
                    If PipeTransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then
                        BrunoneTemp = kBrunoneCalc(mvarFlowDnSecOld(i - 1), PipeIndex)
                        ' A positive product means the flow at the node end of section i-1 minus
                        ' its far end has the same sign as that far-end flow.
                        If (mvarFlowUpSecOld(i) - mvarFlowDnSecOld(i - 1)) * mvarFlowDnSecOld(i - 1) > 0 Then
                            'Qup < Qdn
                            mvarCP(i) = mvarPStagSecOld(i - 1) + BSolver * (1 + BrunoneTemp) * mvarFlowDnSecOld(i - 1) + Beta * mvarHToP * mvarDZ(i)
                            mvarBP(i) = BSolver * (1 + BrunoneTemp) + Beta * mvarRSec(i - 1) * Math.Abs(mvarFlowDnSecOld(i - 1))
                        Else
                            'Use interpolation for first step
                            X2 = mvarFlowDnSecOld(i - 1) - BrunoneTemp * (mvarFlowDnSecOld(i - 1) - mFlowOld(i - 1))
                            ' X1 and X2 move the Old pressure and flow a fraction k toward the
                            ' two-steps-back values: with Q=10, Qprev=8, k=0.1, X2 = 10 − 0.1·2 =
                            ' 9.8, and the friction in BP then uses |X2|.
                            X1 = mvarPStagSecOld(i - 1) - BrunoneTemp * (mvarPStagSecOld(i - 1) - PStag2Old(i - 1))
                            mvarCP(i) = X1 + BSolver * X2 + Beta * mvarHToP * mvarDZ(i)
                            mvarBP(i) = BSolver + Beta * mvarRSec(i - 1) * Math.Abs(X2)
                        End If
                    Else
                        ' Plain path: CP carries old pressure, wave term and elevation head; BP
                        ' adds the linearised friction R·|Q| to BSolver.
                        mvarCP(i) = mvarPStagSecOld(i - 1) + BSolver * mvarFlowDnSecOld(i - 1) + Beta * mvarHToP * mvarDZ(i)
                        mvarBP(i) = BSolver + Beta * mvarRSec(i - 1) * Math.Abs(mvarFlowDnSecOld(i - 1))
                    End If
                End If
            End If

            ' The last node has no downstream section, so CM and BM are built only for nodes 0 to
            ' NSections−1.
            If i < NSections Then
                'set update flag for h/m method, must check if flow has changed for h/m method and can only check upstream side of this (i=i+1)
                If PipeTransientFrictionModel = transientFrictionModelEnum.TV_Simple Or PipeTransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then
                    ' Same reuse test as above, but on the upstream end of section i+1, which is
                    ' the only flow available on that side.
                    If mvarFlowUpSecOld(i + 1) = 0 AndAlso SavedResistanceMassFlow(i + 1) = 0 Then
                        UseSavedValueForResistance = True
                    ElseIf (Math.Abs((SavedResistanceMassFlow(i + 1) - mvarFlowUpSecOld(i + 1)) / mvarFlowUpSecOld(i + 1)) < ThresholdChangeInMassFlow) Then
                        UseSavedValueForResistance = True
                    ElseIf i > 0 AndAlso mvarFlowDnSecOld(i - 1) = mvarFlowUpSecOld(i + 1) Then
                        UseSavedValueForResistance = True
                        If NoPointsInMixture = False Then
                            mvarRSec(i + 1) = mvarRSec(i - 1)
                            SavedResistanceMassFlow(i + 1) = SavedResistanceMassFlow(i - 1)
                        End If
                    Else
                        UseSavedValueForResistance = False
                    End If

                    If UseSavedValueForResistance = False And NoPointsInMixture = False Then
                        ' In slurry mode the node index is passed so RSecCalc also records the
                        ' per-node friction factor, Vm/Vsm and Im.
                        If UseImpsollVmAndVsm Then
                            mvarRSec(i + 1) = RSecCalc(mvarFlowUpSecOld(i + 1), i + 1)
                        Else
                            mvarRSec(i + 1) = RSecCalc(mvarFlowUpSecOld(i + 1))
                        End If
                        SavedResistanceMassFlow(i + 1) = mvarFlowUpSecOld(i + 1)
                    End If
                End If

                'call M code for section
                Beta = SectionFractionFull(i + 1)
                ' Mirror of the single-section zero-flow case above, applied at the inlet node 0
                ' with friction placed explicitly in CM.
                If mvarFlowDnSecOld(i) = 0# And i = 0 And Not InfiniteJctConnected And NSections = 1 Then
                    mvarCM(i) = mvarPStagSecOld(i + 1) - BSolver * mvarFlowUpSecOld(i + 1) - Beta * mvarHToP * mvarDZ(i + 1) + Beta * mvarRSec(i + 1) * mvarFlowUpSecOld(i + 1) * Math.Abs(mvarFlowUpSecOld(i + 1))
                    mvarBM(i) = BSolver
                Else
                    If PipeTransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then
                        BrunoneTemp = kBrunoneCalc(mvarFlowUpSecOld(i + 1), PipeIndex)
                        ' For the M side the interpolation branch is taken when the product is
                        ' positive, the reverse of the P side, and it uses FlowOld, the
                        ' upstream-end flow from two steps back.
                        If (mvarFlowUpSecOld(i + 1) - mvarFlowDnSecOld(i)) * mvarFlowUpSecOld(i + 1) > 0 Then
                            'Use interpolation for flow <= previous flow
                            X2 = mvarFlowUpSecOld(i + 1) - BrunoneTemp * (mvarFlowUpSecOld(i + 1) - FlowOld(i + 1))
                            ' Example: P=50, Pprev=40, k=0.1 gives X1 = 50 − 0.1·10 = 49, which
                            ' replaces the Old pressure in CM.
                            X1 = mvarPStagSecOld(i + 1) - BrunoneTemp * (mvarPStagSecOld(i + 1) - PStag2Old(i + 1))
                            mvarCM(i) = X1 - BSolver * X2 - Beta * mvarHToP * mvarDZ(i + 1)
                            mvarBM(i) = BSolver + Beta * mvarRSec(i + 1) * Math.Abs(X2)
                        Else
                            'flow > previous flow
                            mvarCM(i) = mvarPStagSecOld(i + 1) - BSolver * (1 + BrunoneTemp) * mvarFlowUpSecOld(i + 1) - Beta * mvarHToP * mvarDZ(i + 1)
                            mvarBM(i) = BSolver * (1 + BrunoneTemp) + Beta * mvarRSec(i + 1) * Math.Abs(mvarFlowUpSecOld(i + 1))
                        End If
                    Else
                        ' Plain path: elevation and wave terms enter CM with the opposite sign to
                        ' CP, while BM has the same form as BP.
                        mvarCM(i) = mvarPStagSecOld(i + 1) - BSolver * mvarFlowUpSecOld(i + 1) - Beta * mvarHToP * mvarDZ(i + 1)
                        mvarBM(i) = BSolver + Beta * mvarRSec(i + 1) * Math.Abs(mvarFlowUpSecOld(i + 1))
                    End If
                End If
            End If
        Next i


        'locally store ffactor
        If UseImpsollVmAndVsm Then
            ' Under the TV models a single RSecCalc call at node 0 stores that node's slurry
            ' values; the other models fill Vm/Vsm for every node in the loop below.
            If PipeTransientFrictionModel = transientFrictionModelEnum.TV_Simple Or PipeTransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then
                LocalFFactor = CSng(RSecCalc(mvarFlowUpSecOld(0), 0))
            Else
                For i = 0 To NSections
                    ' The four-component viscosity model divides by the per-node maximum settling
                    ' velocity and writes 0 when that maximum does not exceed
                    ' GetSpecialOutputFlags(3, False), which also avoids dividing by it.
                    If VarPropModel = viscModelConsts.viscFourComponentModel Then
                        Dim VmMax As Single
                        VmMax = Get4CMMaxSettlingVelocity(PipeIndex, CInt(i))
                        If VmMax > GetSpecialOutputFlags(3, False) Then
                            ' Mass flow over rho times the reduced solver area gives velocity;
                            ' dividing by 3.28084 turns feet per second into metres per second
                            ' before the ratio is taken.
                            mvarVmVsmSecNew(i) = (Math.Abs(mvarFlowUpSecOld(i)) / (Area(diaChangeEnum.diaSolverReduced) * rho) / 3.28084) / VmMax
                        Else
                            mvarVmVsmSecNew(i) = 0.0#
                        End If
                    Else
                        ' When SLROutput_Vsm50 is not positive, the node keeps its previous Vm/Vsm
                        ' value.
                        If SLROutput_Vsm50 > 0 Then
                            mvarVmVsmSecNew(i) = (Math.Abs(mvarFlowUpSecOld(i)) / (rho * Area(diaChangeEnum.diaSolverReduced))) / 3.28084 / SLROutput_Vsm50
                        End If
                    End If
                Next i
            End If
        End If

        'recalulate density
        If ComponentData.SystemData.VariableGExists <> 0 Then mvarHToP = CSng(mvarrho * G * 0.0002158399718807119) 'lb/sq.ft.-->psig

    End Sub
    Friend Sub TransientUpdateThermal()

    End Sub
    Friend Function GetAmbientTemperature() As Double

    End Function
    Private Function GetConductivityOfLayerAtTemp(ByVal Layer As wallNodeEnum, ByVal Temperature As Double) As Double

    End Function
    Private Function GetDensityOfLayerAtTemp(ByVal Layer As wallNodeEnum, ByVal Temperature As Double) As Double

    End Function
    Private Function GetNodeInjectedHeatPerLength(ByVal Node As Integer)

    End Function
    Private Function GetSpecificHeatOfLayerAtTemp(ByVal Layer As wallNodeEnum, ByVal Temperature As Double) As Double

    End Function
    Private Function GetConvectionCoefficientForLayer(ByVal Layer As wallNodeEnum, ByVal PipeSection As Integer) As Double

    End Function
    ''' <summary>
    ''' Returns the Brunone coefficient from the Reynolds number: k = 0.00476 below ReTransLam, else
    ''' 7.41 / Re^(log10(14.3/Re^0.05)), and the result is √k / 2.
    ''' </summary>
    Public Function kBrunoneCalc(ByVal MassFlow As Double, ByVal iPipe As Integer) As Double


        Dim lf As Double
        Dim k As Double
        Dim ReDim_Renamed As Boolean
        ReDim_Renamed = False
        ' The third argument is passed ByRef and reset to False on every call.
        lf = Re_Fathom(iPipe, MassFlow, ReDim_Renamed)
        If lf < ComponentData.SystemData.ReTransLam Then
            k = 0.00476
        Else
            ' Example: Re = 10000 gives Re^0.05 ≈ 1.585, log10(14.3/1.585) ≈ 0.955, Re^0.955 ≈
            ' 6630, k ≈ 0.00112, result ≈ 0.0167. The laminar constant gives ≈ 0.0345.
            k = (7.41 / (lf ^ (Math.Log10(14.3 / lf ^ 0.05))))
        End If
        kBrunoneCalc = Math.Sqrt(k) / 2.0#



    End Function


    ''' <summary>
    ''' Shared source term: f·ρ·|V³|/(2·D·32.17404) plus the net heat per volume; 32.17404 is
    ''' standard gravity in ft/s².
    ''' </summary>
    Private Function CompatibilityFScript(ByVal FrictionFactor As Double, ByVal Rho As Double, ByVal Vel As Double, ByVal ID As Double, ByVal NetHeatPerVolumeIn As Double) As Double
        Return FrictionFactor * Rho * Math.Abs(Vel ^ 3) / (2 * ID * 32.17404) + NetHeatPerVolumeIn
    End Function
    Private Function CompatibilityF1(ByVal FScript As Double, _
                                     ByVal Beta As Double, _
                                     ByVal SonicVel As Double, _
                                     ByVal Cp As Double) As Double
        Return Beta * SonicVel ^ 2 * FScript / (32.17404 * Cp)
    End Function
    Private Function CompatibilityF2(ByVal FrictionFactor As Double, _
                                     ByVal Vel As Double, _
                                     ByVal ID As Double, _
                                     ByVal dz As Double, _
                                     ByVal dx As Double) As Double
        ' Friction acceleration with the sign of V through V·|V|, plus the gravity component over
        ' the slope dz/dx.
        Return -FrictionFactor * Vel * Math.Abs(Vel) / (2 * ID) + 32.17404 * (dz / dx)
    End Function
    ''' <summary>
    ''' F and G share FScript and F1 and differ only in the sign of the ρ·a·F2 term, giving the two
    ''' characteristic directions.
    ''' </summary>
    Private Function CompatibilityF(ByVal FrictionFactor As Double, _
                                    ByVal Beta As Double, _
                                    ByVal Cp As Double, _
                                    ByVal Rho As Double, _
                                    ByVal Vel As Double, _
                                    ByVal ID As Double, _
                                    ByVal SonicVel As Double, _
                                    ByVal dz As Double, _
                                    ByVal dx As Double, _
                                    ByVal NetHeatPerVolumeIn As Double) As Double
        Dim F1 As Double
        Dim FScript As Double
        Dim F2 As Double
        FScript = CompatibilityFScript(FrictionFactor, Rho, Vel, ID, NetHeatPerVolumeIn)
        F1 = CompatibilityF1(FScript, Beta, SonicVel, Cp)
        F2 = CompatibilityF2(FrictionFactor, Vel, ID, dz, dx)
        Return F1 + (Rho * SonicVel * F2 / 32.17404)
    End Function
    Private Function CompatibilityG(ByVal FrictionFactor As Double, _
                                    ByVal Beta As Double, _
                                    ByVal Cp As Double, _
                                    ByVal Rho As Double, _
                                    ByVal Vel As Double, _
                                    ByVal ID As Double, _
                                    ByVal SonicVel As Double, _
                                    ByVal dz As Double, _
                                    ByVal dx As Double, _
                                    ByVal NetHeatPerVolumeIn As Double) As Double
        Dim F1 As Double
        Dim FScript As Double
        Dim F2 As Double
        FScript = CompatibilityFScript(FrictionFactor, Rho, Vel, ID, NetHeatPerVolumeIn)
        F1 = CompatibilityF1(FScript, Beta, SonicVel, Cp)
        F2 = CompatibilityF2(FrictionFactor, Vel, ID, dz, dx)
        Return F1 - (Rho * SonicVel * F2 / 32.17404)
    End Function
    ''' <summary>
    ''' Source term along the particle path: −β times FScript over Cp, with no wave-speed term.
    ''' </summary>
    Private Function CompatibilityH(ByVal FrictionFactor As Double, _
                                    ByVal Beta As Double, _
                                    ByVal Cp As Double, _
                                    ByVal Rho As Double, _
                                    ByVal Vel As Double, _
                                    ByVal ID As Double, _
                                    ByVal NetHeatPerVolumeIn As Double) As Double
        Dim FScript As Double
        FScript = CompatibilityFScript(FrictionFactor, Rho, Vel, ID, NetHeatPerVolumeIn)
        Return -Beta * FScript / Cp
    End Function
    ''' <summary>
    ''' CM below is the same expression with the velocity term subtracted, so CP − CM =
    ''' 2·ρ·a·V·0.0069444438888889/32.17404 plus (F − G)·dt·0.0069444438888889.
    ''' </summary>
    Private Function CompatibilityWaveCP(ByVal BaseP As Double, _
                                         ByVal F As Double, _
                                         ByVal dt As Double, _
                                         ByVal BaseRho As Double, _
                                         ByVal BaseSonicVel As Double, _
                                         ByVal BaseVel As Double) As Double
        Return BaseP + F * dt * 0.0069444438888889 + BaseRho * BaseSonicVel * BaseVel * 0.0069444438888889 / 32.17404
    End Function

    Private Function CompatibilityWaveCM(ByVal BaseP As Double, _
                                         ByVal G As Double, _
                                         ByVal dt As Double, _
                                         ByVal BaseRho As Double, _
                                         ByVal BaseSonicVel As Double, _
                                         ByVal BaseVel As Double) As Double
        Return BaseP + G * dt * 0.0069444438888889 - BaseRho * BaseSonicVel * BaseVel * 0.0069444438888889 / 32.17404
    End Function
    ''' <summary>
    ''' BP is always the negative of BM for the same density and wave speed.
    ''' </summary>
    Private Function CompatibilityWaveBP(ByVal BaseRho As Double, ByVal BaseSonicVel As Double) As Double
        Return -BaseRho * BaseSonicVel * 0.0069444438888889 / 32.17404
    End Function
    Private Function CompatibilityWaveBM(ByVal BaseRho As Double, ByVal BaseSonicVel As Double) As Double
        Return BaseRho * BaseSonicVel * 0.0069444438888889 / 32.17404
    End Function
    ''' <summary>
    ''' PathB is the factor multiplying BaseP in PathC, so PathC equals BaseRho + H·dt −
    ''' PathB·BaseP.
    ''' </summary>
    Private Function CompatibilityPathC(ByVal BaseP As Double, _
                                        ByVal H As Double, _
                                        ByVal dt As Double, _
                                        ByVal BaseRho As Double, _
                                        ByVal BaseSonicVel As Double) As Double
        Return BaseRho + H * dt - BaseP / 0.0069444438888889 * 32.17404 / BaseSonicVel ^ 2
    End Function
    Private Function CompatibilityPathB(ByVal BaseSonicVel As Double) As Double
        Return 32.17404 / (BaseSonicVel ^ 2 * 0.0069444438888889)
    End Function


    ''' <summary>
    ''' Linear interpolation with dx as a fraction: x1=2, x2=6, dx=0.25 gives 3; dx=0 returns x1 and
    ''' dx=1 returns x2.
    ''' </summary>
    Private Function CompatibilityInterpolation(ByVal x1 As Double, ByVal x2 As Double, ByVal dx As Double) As Double
        Return (x2 - x1) * dx + x1
    End Function
    ''' <summary>
    ''' Section resistance R = (f·L/D + K) / (2·ρ·A²) · 0.0002158399718807119 / NSections, so each
    ''' section carries an equal share of the whole pipe. With Nsec ≥ 0 it also stores that node's
    ''' friction factor, Vm/Vsm and Im; the default −1 stores nothing.
    ''' </summary>
    Friend Function RSecCalc(ByVal MassFlow As Double, Optional ByVal Nsec As Long = -1, Optional UpdateSavedFrictionFactor As Boolean = True) As Double

        Dim VarPropModel As viscModelConsts

        Dim f As Single
        Dim kG As Single

        If ComponentData.SystemData.VariableProperties = 0 Then
            VarPropModel = ComponentData.SystemData.ViscosityData.aes
        Else
            VarPropModel = ViscosityData.aes
        End If


        ' Resistance depends only on flow magnitude; callers supply the sign through Q·|Q| or |Q|
        ' terms.
        MassFlow = Math.Abs(MassFlow)
        f = f_factor(PipeIndex, MassFlow, -1, False, -1, UpdateSavedFrictionFactor, -1)

        If Nsec >= 0 Then
            ffactorSecNew(Nsec) = f
            If VarPropModel = viscModelConsts.viscFourComponentModel Then
                Dim VmMax As Single
                VmMax = Get4CMMaxSettlingVelocity(PipeIndex, CInt(Nsec))
                ' A maximum settling velocity that does not exceed GetSpecialOutputFlags(3, False)
                ' stores 0 instead of dividing.
                If VmMax > GetSpecialOutputFlags(3, False) Then
                    mvarVmVsmSecNew(Nsec) = (Math.Abs(mvarFlowUpSecOld(Nsec)) / (Area(diaChangeEnum.diaSolverReduced) * rho) / 3.28084) / VmMax
                Else
                    mvarVmVsmSecNew(Nsec) = 0.0#
                End If
            Else
                If SLROutput_Vsm50 > 0 Then
                    mvarVmVsmSecNew(Nsec) = SLROutput_Vm / SLROutput_Vsm50
                End If
            End If
        End If


        ' Node 0 gets GetSpecialOutputFlags(3, False) for Im; other nodes take SLROutput_im as
        ' left by the f_factor call above.
        If Nsec = 0 Then
            mvarImSecNew(Nsec) = GetSpecialOutputFlags(3, False)
        ElseIf Nsec > 0 Then
            mvarImSecNew(Nsec) = SLROutput_im
        End If

        RSecCalc = (f * mvarLengthTotalFeet / (mvarIDFeet) + GetPipeKFactor(PipeIndex, MassFlow)) / (2.0F * mvarrho * Area(diaChangeEnum.diaSolverReduced) ^ 2) * 0.0002158399718807119 / NSections
    End Function
    ''' <summary>
    ''' Replaces this pipe's MD list with a copy of the one held by GeneralPipeDataObj, read entry
    ''' by entry from 1 to its count.
    ''' </summary>
    Friend Sub TransferMDSettings()

        Dim i As Integer
        Dim pipeTemp As Pipe_Cls

        If EXE_Mode Then On Error Resume Next

        pipeTemp = GeneralPipeDataObj

        mvarNumMDParameters = pipeTemp.NumMDParams

        ReDim mvarMDParameters(mvarNumMDParameters)

        For i = 1 To mvarNumMDParameters
            mvarMDParameters(i) = pipeTemp.MDParam(i)
        Next i

        pipeTemp = Nothing

    End Sub
End Class
