' Fills TempArray with one valve summary variable per row, with OutType choosing the variable and
' Index choosing the rows. Each row first goes through GetValveSumJctIndexOrValueFromOutFile. A
' positive junction index means the value is worked out from live junction and pipe objects
' (JctObj, PipeObj) and solver helpers. Any other result means FlowOut already holds a value read
' from the output file, which is only rescaled. Junction state is checked before any physics, unit
' factors are kept in Multiplier, and values at or below the GetSpecialOutputFlags(0, True)
' threshold pass through unscaled so a flag keeps its exact value.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolveMod

    ''' <summary>
    ''' The caller must size TempArray to cover every row from StartRow to EndRow; only those
    ''' entries are written, and the rest keep their contents. RowValveIndex gives a signed entry
    ''' per row, and its sign picks the tree-valve branch and drives the back-off and no-flow tests.
    ''' TimeStep is ByVal, so the changes made to it below never reach the caller. The ByRef
    ''' arguments are read here but never reassigned. With ConvertUnits False, results stay in the
    ''' solver's own units.
    ''' </summary>
    Friend Sub GetValveSumOutputVars(ByRef NumDataObjs As Integer, ByRef RowValveIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional ByVal UseOutputFile As Boolean = False)
        ' Unit-conversion factor for the chosen variable. It is Single, so the factor itself has
        ' single precision even though the products are stored in the Double array. The head and
        ' pressure cases rebuild it row by row instead of setting it once.
        Dim Multiplier As Single
        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Dim FlowOut As Double
        Dim StartRow, EndRow As Integer
        Dim RowIndex As Integer

        ' TempPress is Single, so pressures from MaxMinPipePress and InOutJctPress are held in
        ' single precision before conversion.
        Dim Pressure As Double, TempPress As Single
        Dim Row As Integer
        Dim EndPt As Integer
        Dim PipeEnd As Integer

        Dim CvCalc As Single
        Dim KvCalc As Single

        Dim KFactor As Single
        ' Tested next to a negative Cv or Kv in the relief-spray branches. It is never set to True
        ' in this method, so those tests depend on the sign alone.
        Dim dataIsCurrent As Boolean = False

        Dim UseOutFile As Boolean

        ' Local copy, so the transient branch can force file reading for a chosen step without
        ' touching the argument. UseOutputFile itself is still tested on its own in the steady
        ' branch below.
        UseOutFile = UseOutputFile


        ' For steady and analysisTypeTransientWH runs, the step is decided here and the TimeStep
        ' passed in is ignored. Only a call for all multi-scenario rows (Index -1) that also reads
        ' from the file gets step 0; every other call gets -1.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If Index = -1 Then
                If UseOutputFile Then
                    TimeStep = 0
                Else
                    TimeStep = -1
                End If
            Else
                TimeStep = -1
            End If
        Else
            ' In other analysis types, an unspecified step (-1) with file reading requested takes
            ' the step currently selected on FORMOutput. For example, TimeStep -1, UseOutputFile
            ' True and CurrentStep 12 give TimeStep 12.
            If TimeStep = -1 And UseOutFile Then
                TimeStep = FORMOutput.CurrentStep
            End If
            ' Any non-negative step, passed in or just taken from FORMOutput, forces reading from
            ' the output file. So a caller passing TimeStep 5 with UseOutputFile False still gets
            ' file values.
            If TimeStep >= 0 Then
                UseOutFile = True
            End If
        End If

        ' Index above zero writes that one row. Index -1 covers every row of MSValveSumOutput.
        ' Zero or any other negative covers rows 1 to NumDataObjs. For example, Index 3 gives rows
        ' 3..3, Index -1 with NumItems 5 gives 1..5, and Index 0 with NumDataObjs 4 gives 1..4.
        If Index > 0 Then
            StartRow = Index
            EndRow = Index
        ElseIf Index = -1 Then
            StartRow = 1
            EndRow = MSValveSumOutput.NumItems
        Else
            StartRow = 1
            EndRow = NumDataObjs
        End If


        ' Without conversion the factor is one. Cases that assign Multiplier only under
        ' ConvertUnits depend on this default, or they would multiply by zero.
        If ConvertUnits = False Then Multiplier = 1


        ' Most cases test junction state in the same order: IsClosed or a non-empty JctClosedBy
        ' first, then BackOff with a positive RowValveIndex, then NoFlowCondition with a negative
        ' one. Because of this order, a closed junction is reported as closed before its direction
        ' is considered.
        Select Case OutType
            Case sumvarChoices.CVflow 'flow
                ' Volumetric flow; the factor converts from cubic feet per second into Units.
                If ConvertUnits Then Multiplier = Convert_From_Cfs(Units)

                For Row = StartRow To EndRow
                    ' Fills JctIndex and FlowOut for this row from Index, Row, the output type and
                    ' the step. A positive JctIndex sends the row to the live-object branch;
                    ' otherwise FlowOut is the stored value.
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    If JctIndex > 0 Then
                        ' For volumetric flow, a closed junction, a back-off on the positive
                        ' branch and a no-flow condition on the negative branch all report zero,
                        ' not a flag.
                        If JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.IsClosed Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(Row) = 0
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.BackOff And RowValveIndex(Row) > 0 Then
                            TempArray(Row) = 0
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.NoFlowCondition And RowValveIndex(Row) < 0 Then
                            TempArray(Row) = 0
                        ElseIf ReliefValveType(JctIndex) = ReliefValveModelType.ReliefSpray Then
                            If ReliefValveJctIsOpen(JctIndex) Then
                                'convert from mdotspray to cfs
                                TempArray(Row) = Multiplier * JctObj(JctIndex).JReliefValve.MDotSpray / AvgRhoAtJct(JctIndex)
                            Else
                                TempArray(Row) = 0
                            End If
                        Else
                            ' Ordinary valves use their first connected pipe. A tree valve uses
                            ' pipe 2 for a positive RowValveIndex and pipe 3 otherwise, so the
                            ' sign of the row's entry selects which tree branch is reported.
                            If JctObj(JctIndex).JctType <> JctTypeEnum.jctTreeValve Then
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            Else
                                If RowValveIndex(Row) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                Else
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                End If
                            End If
                            ' The mass-flow case scales this same OutputFlowPipe directly, so
                            ' dividing by the pipe density gives a volume rate. For example, 10
                            ' over a density of 2 gives 5 before the unit factor.
                            TempArray(Row) = Multiplier * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho

                        End If
                    Else
                        ' File values above the special-flag threshold are scaled. Anything at or
                        ' below it is copied untouched, so a flag is not turned into a different
                        ' number by the multiplier.
                        If FlowOut > GetSpecialOutputFlags(0, True) Then
                            TempArray(Row) = Multiplier * FlowOut
                        Else
                            TempArray(Row) = FlowOut
                        End If
                    End If

                Next

            Case sumvarChoices.MDOTflow 'mass flow
                ' Mass flow; the factor comes from Convert_from_lbm_s and applies to
                ' OutputFlowPipe and MDotSpray without any density step.
                If ConvertUnits Then Multiplier = Convert_from_lbm_s(Units)

                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.IsClosed Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(Row) = 0
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.BackOff And RowValveIndex(Row) > 0 Then
                            TempArray(Row) = 0
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.NoFlowCondition And RowValveIndex(Row) < 0 Then
                            TempArray(Row) = 0
                        ElseIf ReliefValveType(JctIndex) = ReliefValveModelType.ReliefSpray Then
                            If ReliefValveJctIsOpen(JctIndex) Then
                                TempArray(Row) = Multiplier * JctObj(JctIndex).JReliefValve.MDotSpray
                            Else
                                ' Unlike the volumetric case, a shut relief-spray valve gives the
                                ' default flag here instead of zero.
                                TempArray(Row) = GetSpecialOutputFlags()
                            End If
                        Else
                            If JctObj(JctIndex).JctType <> JctTypeEnum.jctTreeValve Then
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            Else
                                If RowValveIndex(Row) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                Else
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                End If
                            End If
                            TempArray(Row) = Multiplier * PipeObj(PipeIndex).OutputFlowPipe
                        End If
                    Else
                        If FlowOut > GetSpecialOutputFlags(0, True) Then
                            ' When several scenarios are displayed together (MultiScenDisplay 1),
                            ' a file row whose scenario is not the current one is flagged if Units
                            ' are standard or normal flow units. All other file rows are scaled as
                            ' usual.
                            If ComponentData.OutputData.MultiScenDisplay = 1 AndAlso MSOutputScenarioIndex(MSValveSumOutput.MSOutScenIndex(Row)) <> ComponentData.ScenarioMgr.CurrentNumber AndAlso IsStdNormFlow(Units) Then
                                TempArray(Row) = GetSpecialOutputFlags()
                            Else
                                TempArray(Row) = Multiplier * FlowOut
                            End If
                        Else
                            TempArray(Row) = FlowOut
                        End If
                    End If
                Next

            Case sumvarChoices.DELTAP 'deltap
                ' Pressure drop; Multiplier from Convert_From_PSID is used only for file rows,
                ' while live rows go through ConvertPressure.
                If ConvertUnits Then Multiplier = Convert_From_PSID(Units)

                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            ' In this case, closed and directional no-flow states give the default
                            ' flag, not the zero used by the flow cases.
                            If .SpecialConditionSolver = specialJctCondEnum.IsClosed Or Not String.IsNullOrEmpty(.JctClosedBy) Then
                                TempArray(Row) = GetSpecialOutputFlags()
                            ElseIf .SpecialConditionSolver = specialJctCondEnum.BackOff And RowValveIndex(Row) > 0 Then
                                TempArray(Row) = GetSpecialOutputFlags()
                            ElseIf .SpecialConditionSolver = specialJctCondEnum.NoFlowCondition And RowValveIndex(Row) < 0 Then
                                TempArray(Row) = GetSpecialOutputFlags()
                            ElseIf ReliefValveType(JctIndex) = ReliefValveModelType.ReliefSpray Then
                                If ReliefValveJctIsOpen(JctIndex) Then
                                    ' The drop across an open relief-spray valve is the stagnation
                                    ' pressure at the end of pipe 1 that touches this junction,
                                    ' minus the junction's exit pressure. FindPipeEndpoint picks
                                    ' that end.
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    EndPt = FindPipeEndpoint(PipeIndex, JctIndex)
                                    Pressure = PipeObj(PipeIndex).OutputPressureStag(EndPt) - P_Exit(JctIndex)
                                    TempArray(Row) = ConvertPressure(Pressure, "", Units)
                                Else
                                    TempArray(Row) = GetSpecialOutputFlags()
                                End If
                            Else
                                If JctObj(JctIndex).JctType <> JctTypeEnum.jctTreeValve Then
                                    ' For non-tree valves, the drop is the junction drop with its
                                    ' hydrostatic part taken out.
                                    Pressure = DP_Jct(JctIndex) - DP_JctHydro(JctIndex)
                                Else
                                    If RowValveIndex(Row) > 0 Then
                                        PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                    Else
                                        PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                    End If

                                    'recalc r (don't want to have to change version number and convert all files as could be a very large number of points)
                                    Pressure = RJct(JctIndex, PipeIndex, PipeObj(PipeIndex).OutputFlowPipe) * PipeObj(PipeIndex).OutputFlowPipe ^ 2
                                    ' Squaring loses the flow direction, so the sign is restored
                                    ' from the pipe flow. For example, R 0.5 and flow -4 give 0.5
                                    ' × 16 = 8, negated to -8.
                                    If PipeObj(PipeIndex).OutputFlowPipe < 0 Then Pressure = -Pressure
                                End If
                                ' A drop at or below the flag threshold becomes the default flag
                                ' instead of being converted.
                                If Pressure > GetSpecialOutputFlags(0, True) Then
                                    If ConvertUnits Then
                                        TempArray(Row) = ConvertPressure(Pressure, "", Units)
                                    Else
                                        TempArray(Row) = Pressure
                                    End If
                                Else
                                    TempArray(Row) = GetSpecialOutputFlags()
                                End If
                            End If
                        End With
                    Else
                        ' File drops use the Convert_From_PSID factor, or one when not converting.
                        If FlowOut > GetSpecialOutputFlags(0, True) Then
                            TempArray(Row) = Multiplier * FlowOut
                        Else
                            TempArray(Row) = FlowOut
                        End If
                    End If
                Next

            ' Head has no single factor. Each live row converts pressure to head with the
            ' pipe-specific PToH factor at gravity G, so Multiplier is rebuilt for every row.
            Case sumvarChoices.HEAD 'head
                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            If .SpecialConditionSolver = specialJctCondEnum.IsClosed Or Not String.IsNullOrEmpty(.JctClosedBy) Then
                                TempArray(Row) = GetSpecialOutputFlags()
                            ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.BackOff And RowValveIndex(Row) > 0 Then
                                TempArray(Row) = GetSpecialOutputFlags()
                            ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.NoFlowCondition And RowValveIndex(Row) < 0 Then
                                TempArray(Row) = GetSpecialOutputFlags()
                            ElseIf ReliefValveType(JctIndex) = ReliefValveModelType.ReliefSpray Then
                                If ReliefValveJctIsOpen(JctIndex) Then
                                    PipeIndex = .PipeIndex(1)
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    EndPt = FindPipeEndpoint(PipeIndex, JctIndex)
                                    Pressure = PipeObj(PipeIndex).OutputPressureStag(EndPt) - P_Exit(JctIndex)
                                    If ConvertUnits Then
                                        ' The pressure-to-head factor for pipe 1, times the
                                        ' feet-to-Units factor when converting. Without
                                        ' conversion, the result stays in the head units that PToH
                                        ' gives.
                                        Multiplier = Convert_From_Feet(Units) * PToH(PipeIndex, G)
                                    Else
                                        Multiplier = PToH(PipeIndex, G)

                                    End If
                                    TempArray(Row) = Multiplier * Pressure
                                Else
                                    TempArray(Row) = GetSpecialOutputFlags()
                                End If
                            Else
                                If JctObj(JctIndex).JctType <> JctTypeEnum.jctTreeValve Then
                                    ' Non-tree valves keep pipe 1 here only to choose the PToH
                                    ' factor below; the drop itself comes from the junction
                                    ' arrays.
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    Pressure = DP_Jct(JctIndex) - DP_JctHydro(JctIndex)
                                Else
                                    If RowValveIndex(Row) > 0 Then
                                        PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                    Else
                                        PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                    End If
                                    Pressure = RJct(JctIndex, PipeIndex, PipeObj(PipeIndex).OutputFlowPipe) * PipeObj(PipeIndex).OutputFlowPipe ^ 2
                                    If PipeObj(PipeIndex).OutputFlowPipe < 0 Then Pressure = -Pressure
                                End If
                                If Pressure > GetSpecialOutputFlags(0, True) Then
                                    If ConvertUnits Then
                                        Multiplier = Convert_From_Feet(Units) * PToH(PipeIndex, G)
                                    Else
                                        Multiplier = PToH(PipeIndex, G)
                                    End If
                                    ' Same drop as the pressure-drop case, expressed as head
                                    ' through the factor of the pipe selected above.
                                    TempArray(Row) = Multiplier * Pressure
                                Else
                                    TempArray(Row) = GetSpecialOutputFlags()
                                End If
                            End If
                        End With
                    Else
                        ' File values are already head, so only the feet conversion applies, and
                        ' the factor is set here because no row before it may have set it.
                        If FlowOut > GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits Then
                                Multiplier = Convert_From_Feet(Units)
                            Else
                                Multiplier = 1
                            End If
                            TempArray(Row) = Multiplier * FlowOut
                        Else
                            TempArray(Row) = FlowOut
                        End If
                    End If
                Next

            ' Covers sumvarChoices.M_UP_PRES and OutType 17 together. OutType decides which side
            ' of the valve is read and which junction elevation feeds the ambient-pressure lookup.
            Case sumvarChoices.M_UP_PRES, 17 'inlet pressure and static pressure
                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)

                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JctType = JctTypeEnum.jctTreeValve Then
                            ' OutType 6 uses junction elevation 1 and any other value uses
                            ' elevation 2. EndPt serves only the ambient lookup further down.
                            If OutType = 6 Then
                                EndPt = 1
                            Else
                                EndPt = 2
                            End If
                            If OutType = 6 Then
                                ' Pipe 1 is taken when its signed index is positive; otherwise the
                                ' row's sign picks pipe 2 or 3. The sign of the chosen pipe's
                                ' signed index then gives MaxMinPipePress its row: 2 when
                                ' positive, 1 when not.
                                If JctObj(JctIndex).PipeIndexSigned(1) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    PipeEnd = 1
                                ElseIf RowValveIndex(Row) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                    PipeEnd = 2
                                ElseIf RowValveIndex(Row) < 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                    PipeEnd = 3
                                End If
                                If JctObj(JctIndex).PipeIndexSigned(PipeEnd) > 0 Then
                                    RowIndex = 2
                                Else
                                    RowIndex = 1
                                End If
                                TempPress = MaxMinPipePress(PipeIndex, RowIndex)
                            Else
                                ' This mirrors the branch above with the sign tests reversed. Pipe
                                ' 1 is taken when its signed index is negative, row 1 is used for
                                ' a negative signed index and row 2 otherwise, and MaxMinPipePress
                                ' is called with False.
                                If JctObj(JctIndex).PipeIndexSigned(1) < 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    PipeEnd = 1
                                ElseIf RowValveIndex(Row) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                    PipeEnd = 2
                                ElseIf RowValveIndex(Row) < 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                    PipeEnd = 3
                                End If
                                If JctObj(JctIndex).PipeIndexSigned(PipeEnd) < 0 Then
                                    RowIndex = 1
                                Else
                                    RowIndex = 2
                                End If
                                TempPress = MaxMinPipePress(PipeIndex, RowIndex, False)
                            End If

                            ' For gauge units, the ambient pressure at the elevation of junction
                            ' end EndPt is passed as ConvertPressure's fourth argument; absolute
                            ' units pass zero. The zero arguments to GetPAmbientAt ask for an
                            ' elevation-only value, as the note says.
                            If ConvertUnits Then
                                If IsPressAbsolute(Units) = False Then

                                    Multiplier = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(EndPt), 0) 'don't alter jct or pipe or solve time
                                Else
                                    Multiplier = 0
                                End If
                                TempArray(Row) = (ConvertPressure(TempPress, "psia", Units, Multiplier))            'values are always in psia
                            Else
                                TempArray(Row) = TempPress
                            End If
                        Else
                            ' Non-tree valves read inlet or outlet pressure straight from
                            ' InOutJctPress instead of scanning pipe pressures.
                            If OutType = sumvarChoices.M_UP_PRES Then
                                TempPress = InOutJctPress(JctIndex, PressureTypeEnum.pressTypeInlet)
                                EndPt = 1
                            Else
                                TempPress = InOutJctPress(JctIndex, PressureTypeEnum.pressTypeOutlet)
                                EndPt = 2
                            End If

                            ' A value at or below the flag threshold becomes the RNAOutput flag
                            ' when ModelStatus is modelStatusNoFlow or beyond, and the default
                            ' flag otherwise.
                            If TempPress > GetSpecialOutputFlags(0, True) Then
                                If ConvertUnits Then
                                    If IsPressAbsolute(Units) = False Then
                                        Multiplier = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(EndPt), 0)     'don't alter jct or pipe or solve time
                                    Else
                                        Multiplier = 0
                                    End If
                                    TempArray(Row) = (ConvertPressure(TempPress, "psia", Units, Multiplier))            'values are always in psia
                                Else
                                    TempArray(Row) = (TempPress)
                                End If
                            ElseIf JctObj(JctIndex).ModelStatus >= modelStatusEnum.modelStatusNoFlow Then
                                TempArray(Row) = GetSpecialOutputFlags(SpecialOutputFlagEnum.RNAOutput)
                            Else
                                TempArray(Row) = GetSpecialOutputFlags()
                            End If
                        End If
                    Else
                        ' File rows in gauge units need the ambient pressure stored with the
                        ' junction output. For Index -1, the matching MSJctOutput row is found by
                        ' object tag and scenario; otherwise RowValveIndex(Row) is used as the
                        ' row. The P_atm or P_atm_out column is then read into Multiplier for the
                        ' chosen side.
                        If FlowOut > GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits Then
                                If IsPressAbsolute(Units) = False Then
                                    Select Case OutType
                                        Case sumvarChoices.M_UP_PRES
                                            EndPt = 1
                                        Case 17
                                            EndPt = 2
                                    End Select
                                    If Index = -1 Then
                                        RowIndex = MSJctOutput.GetRowFromTag(MSValveSumOutput.ObjTag(Row), MSValveSumOutput.ScenIndex(Row))
                                    Else
                                        RowIndex = RowValveIndex(Row)
                                    End If
                                    If EndPt = 1 Then
                                        GetJctIndexOrValueFromOutFile(Index, RowIndex, Col_in.P_atm, TimeStep, UseOutFile, JctIndex, Multiplier)
                                    Else
                                        GetJctIndexOrValueFromOutFile(Index, RowIndex, Col_in.P_atm_out, TimeStep, UseOutFile, JctIndex, Multiplier)
                                    End If
                                Else
                                    ' Absolute units need no ambient offset, so zero is passed to
                                    ' ConvertPressure.
                                    Multiplier = 0
                                End If
                                TempArray(Row) = (ConvertPressure(FlowOut, "psia", Units, Multiplier))            'values are always in psia
                            Else
                                TempArray(Row) = FlowOut
                            End If
                        Else
                            TempArray(Row) = FlowOut
                        End If
                    End If
                Next


            ' Valve flow coefficient. A closed junction reports zero, as do back-off and no-flow
            ' on the matching branch.
            Case sumvarChoices.CVALVE
                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    'currently this variable doesn't have a value read in from the output file
                    'but may be useful in the future

                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.IsClosed Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(Row) = 0 'should never occur
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.BackOff And RowValveIndex(Row) > 0 Then
                            TempArray(Row) = 0
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.NoFlowCondition And RowValveIndex(Row) < 0 Then
                            TempArray(Row) = 0
                        ElseIf ReliefValveType(JctIndex) = ReliefValveModelType.ReliefSpray Then
                            If ReliefValveJctIsOpen(JctIndex) Then
                                ' LossType 0 means the loss value already is a Cv, scaled by the
                                ' loss multiplier. A Kv loss goes through Kv_To_Cv. Any other type
                                ' derives Cv from RSpray and the average density, and a negative
                                ' RSpray gives a flag.
                                If JctObj(JctIndex).JReliefValve.LossType = 0 Then
                                    CvCalc = JctObj(JctIndex).JReliefValve.LossValue(diaChangeEnum.diaSolver) * JctObj(JctIndex).JReliefValve.LossMultiplierValue
                                ElseIf JctObj(JctIndex).JReliefValve.LossType = JunctionLossType.Kv Then
                                    KvCalc = JctObj(JctIndex).JReliefValve.LossValue(diaChangeEnum.diaSolver) * JctObj(JctIndex).JReliefValve.LossMultiplierValue
                                    CvCalc = Kv_To_Cv(KvCalc)
                                Else
                                    If JctObj(JctIndex).JReliefValve.RSpray < 0 Then
                                        CvCalc = GetSpecialOutputFlags()
                                    Else
                                        CvCalc = (1 / (JctObj(JctIndex).JReliefValve.RSpray * AvgRhoAtJct(JctIndex) * 62.375 * 4.964028560100001E-06)) ^ 0.5
                                    End If
                                End If
                                ' A negative result is replaced by the default flag, so a flag
                                ' from the RSpray test is also reported as the default flag.
                                If CvCalc < 0 Or dataIsCurrent Then
                                    TempArray(Row) = GetSpecialOutputFlags()
                                Else
                                    TempArray(Row) = CvCalc
                                End If
                            Else
                                TempArray(Row) = GetSpecialOutputFlags()
                            End If
                        Else
                            ' Non-tree valves turn the junction's final K into Cv against pipe 1
                            ' at its reduced diameter.
                            If JctObj(JctIndex).JctType <> JctTypeEnum.jctTreeValve Then
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                KFactor = FinalKFactor(JctIndex)
                                CvCalc = Cv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                            Else

                            End If
                            ' A closed state reported by GetJctState overrides the computed value
                            ' with zero; otherwise a negative Cv becomes the default flag.
                            If JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                                TempArray(Row) = 0
                            ElseIf CvCalc < 0 Then
                                TempArray(Row) = GetSpecialOutputFlags()
                            Else
                                TempArray(Row) = CvCalc

                            End If
                        End If
                    Else
                        ' File rows for this variable are copied with no factor at all.
                        TempArray(Row) = FlowOut
                    End If
                Next

            ' Same path as the Cv case but reported as Kv. The difference is that closed and
            ' directional no-flow states give the default flag here instead of zero.
            Case sumvarChoices.KVALVE
                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    'currently this variable doesn't have a value read in from the output file
                    'but may be useful in the future

                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.IsClosed Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(Row) = GetSpecialOutputFlags()
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.BackOff And RowValveIndex(Row) > 0 Then
                            TempArray(Row) = GetSpecialOutputFlags()
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.NoFlowCondition And RowValveIndex(Row) < 0 Then
                            TempArray(Row) = GetSpecialOutputFlags()
                        ElseIf ReliefValveType(JctIndex) = ReliefValveModelType.ReliefSpray Then
                            If ReliefValveJctIsOpen(JctIndex) Then
                                ' Loss type 0 holds a Cv and is converted with Cv_To_Kv. A Kv loss
                                ' is used directly. Otherwise Cv is derived from RSpray, as in the
                                ' Cv case, and then converted.
                                If JctObj(JctIndex).JReliefValve.LossType = 0 Then
                                    CvCalc = JctObj(JctIndex).JReliefValve.LossValue(diaChangeEnum.diaSolver) * JctObj(JctIndex).JReliefValve.LossMultiplierValue
                                    KvCalc = Cv_To_Kv(CvCalc)
                                ElseIf JctObj(JctIndex).JReliefValve.LossType = JunctionLossType.Kv Then
                                    KvCalc = JctObj(JctIndex).JReliefValve.LossValue(diaChangeEnum.diaSolver) * JctObj(JctIndex).JReliefValve.LossMultiplierValue
                                Else
                                    If JctObj(JctIndex).JReliefValve.RSpray < 0 Then
                                        KvCalc = GetSpecialOutputFlags()
                                    Else
                                        CvCalc = (1 / (JctObj(JctIndex).JReliefValve.RSpray * AvgRhoAtJct(JctIndex) * 62.375 * 4.964028560100001E-06)) ^ 0.5
                                        KvCalc = Cv_To_Kv(CvCalc)
                                    End If
                                End If
                                If KvCalc < 0 Or dataIsCurrent Then
                                    TempArray(Row) = GetSpecialOutputFlags()
                                Else
                                    TempArray(Row) = KvCalc

                                End If

                            Else
                                TempArray(Row) = GetSpecialOutputFlags()
                            End If
                        Else
                            If JctObj(JctIndex).JctType <> JctTypeEnum.jctTreeValve Then
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                KFactor = FinalKFactor(JctIndex)
                                CvCalc = Cv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                ' Non-tree valves compute Cv from the final K exactly as the Cv
                                ' case does, then convert it.
                                KvCalc = Cv_To_Kv(CvCalc)
                            Else

                            End If
                            ' As in the Cv case, a closed GetJctState still reports zero, even
                            ' though the earlier closed test flags.
                            If JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                                TempArray(Row) = 0
                            ElseIf KvCalc < 0 Then
                                TempArray(Row) = GetSpecialOutputFlags()
                            Else
                                TempArray(Row) = KvCalc

                            End If
                        End If
                    Else
                        TempArray(Row) = FlowOut
                    End If
                Next

            ' Reports the K factor. A ModelStatus of modelStatusFullyClosed is added to the closed
            ' test, so those junctions are flagged as well.
            Case sumvarChoices.CalcK 'calculated K
                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        If JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.IsClosed Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Or JctObj(JctIndex).ModelStatus = modelStatusEnum.modelStatusFullyClosed Then
                            TempArray(Row) = GetSpecialOutputFlags()
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.BackOff And RowValveIndex(Row) > 0 Then
                            TempArray(Row) = GetSpecialOutputFlags()
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.NoFlowCondition And RowValveIndex(Row) < 0 Then
                            TempArray(Row) = GetSpecialOutputFlags()
                        ElseIf ReliefValveType(JctIndex) = ReliefValveModelType.ReliefSpray Then
                            If ReliefValveJctIsOpen(JctIndex) Then
                                ' For relief spray, LossType 1 uses the input-diameter loss value
                                ' times its multiplier directly as K. A negative RSpray flags, and
                                ' otherwise the solver's FinalKFactor is used.
                                If JctObj(JctIndex).JReliefValve.LossType = 1 Then
                                    KFactor = JctObj(JctIndex).JReliefValve.LossValue(diaChangeEnum.diaInput) * JctObj(JctIndex).JReliefValve.LossMultiplierValue
                                ElseIf JctObj(JctIndex).JReliefValve.RSpray < 0 Then
                                    KFactor = GetSpecialOutputFlags()
                                Else
                                    KFactor = FinalKFactor(JctIndex)
                                End If
                                TempArray(Row) = KFactor
                            Else
                                TempArray(Row) = GetSpecialOutputFlags()
                            End If
                        Else
                            ' A closed GetJctState gives the default flag for K, while the Cv and
                            ' Kv cases report zero for the same state.
                            If JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                                TempArray(Row) = GetSpecialOutputFlags()
                            Else
                                If JctObj(JctIndex).JctType <> JctTypeEnum.jctTreeValve Then
                                    'for some reason printing to the scroller doubles the value unless check once more
                                    TempArray(Row) = CDouble(ToSTR(FinalKFactor(JctIndex)))
                                Else
                                    If RowValveIndex(Row) > 0 Then
                                        PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                    Else
                                        PipeIndex = JctObj(JctIndex).PipeIndex(3)

                                    End If
                                End If
                                If TempArray(Row) < 0 Then
                                    TempArray(Row) = GetSpecialOutputFlags() 'only used for P valve when branch is not connected to node
                                End If
                            End If
                        End If
                    Else
                        TempArray(Row) = FlowOut
                    End If
                Next


            ' The opening is scaled by Multiplier over 100. With recognised units the factor comes
            ' from Convert_From_decimal, with no units it is 100, and without conversion it is
            ' one. For example, a computed 40 percent gives 40 with no units and 0.4 with
            ' ConvertUnits False.
            Case sumvarChoices.PercentOpen 'value is stored in output file
                If ConvertUnits Then
                    If UnitsExist(Units) Then
                        Multiplier = Convert_From_decimal(Units)
                    Else
                        Multiplier = 100
                    End If
                Else
                    Multiplier = 1
                End If

                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    If JctIndex > 0 Then
                        ' A solver-closed valve is flagged only when its type supports an opening
                        ' table with fewer than two points; a closed valve with a usable table
                        ' goes on to compute an opening. A valve closed by something other than
                        ' itself, as IsObjClosedByItself decides, is always flagged.
                        If (JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.IsClosed AndAlso JctObj(JctIndex).SpecificJunctionType.ValveTypeSupportsOpenPct AndAlso JctObj(JctIndex).SpecificJunctionType.OpenPctInfo.NumDataPoints < 2) Or (Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) AndAlso Not IsObjClosedByItself(ComponentData.objtypesEnum.objtypeJct, JctObj(JctIndex).Number, JctObj(JctIndex).JctClosedBy)) Then
                            TempArray(Row) = GetSpecialOutputFlags(,)
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.BackOff And RowValveIndex(Row) > 0 Then
                            TempArray(Row) = GetSpecialOutputFlags(,)
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.NoFlowCondition And RowValveIndex(Row) < 0 Then
                            TempArray(Row) = GetSpecialOutputFlags(,)
                        Else
                            Select Case JctObj(JctIndex).JctType
                                Case JctTypeEnum.jctControlValve 'method used if control valve is not open - open pct indicates calculated to reach a certain pressure for the sp-pv pair
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    ' FinalKFactor is called with True here, unlike the area
                                    ' cases. K becomes Kv or Cv to match the valve's loss type
                                    ' before GetOpenPctFromCV maps it to an opening in percent.
                                    KFactor = FinalKFactor(JctIndex, True)
                                    Select Case JctObj(JctIndex).JControlValve.LossType
                                        Case JunctionLossType.Kv
                                            KvCalc = Kv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                            TempArray(Row) = JctObj(JctIndex).JControlValve.GetOpenPctFromCV(KvCalc)
                                        Case Else
                                            CvCalc = Cv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                            TempArray(Row) = JctObj(JctIndex).JControlValve.GetOpenPctFromCV(CvCalc)
                                    End Select
                                    ' Only real openings are scaled; a flag from GetOpenPctFromCV
                                    ' is kept as returned.
                                    If TempArray(Row) > GetSpecialOutputFlags(0, True) Then
                                        TempArray(Row) = Multiplier * TempArray(Row) / 100
                                    End If
                                Case JctTypeEnum.jctValve
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    KFactor = FinalKFactor(JctIndex, True)
                                    ' Plain valves follow the control-valve steps, passing False
                                    ' as GetOpenPctFromCV's second argument.
                                    If JctObj(JctIndex).JValve.LossType = JunctionLossType.Kv Then
                                        KvCalc = Kv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                        TempArray(Row) = JctObj(JctIndex).JValve.GetOpenPctFromCV(KvCalc, False)
                                    Else
                                        CvCalc = Cv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                        TempArray(Row) = JctObj(JctIndex).JValve.GetOpenPctFromCV(CvCalc, False)
                                    End If
                                    If TempArray(Row) > GetSpecialOutputFlags(0, True) Then
                                        TempArray(Row) = Multiplier * TempArray(Row) / 100
                                    End If
                                Case JctTypeEnum.jctTreeValve
                                Case Else
                                    TempArray(Row) = GetSpecialOutputFlags(,)
                            End Select

                        End If
                    Else
                        ' File rows are multiplied without the division by 100, so the stored
                        ' value is treated as a fraction. For example, 0.4 with the no-units
                        ' factor of 100 gives 40.
                        If FlowOut > GetSpecialOutputFlags(0, True) Then
                            TempArray(Row) = Multiplier * FlowOut
                        Else
                            TempArray(Row) = FlowOut
                        End If
                    End If
                Next


            ' Flow area read from the valve's opening table. The coefficient is derived from
            ' FinalKFactor called with False, and GetAreaFromCV maps it to an area in the units of
            ' the table's second Y column.
            Case sumvarChoices.CalcAreaFromCV
                If ConvertUnits Then Multiplier = Convert_From_Feet_Squared(Units)
                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.IsClosed Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(Row) = GetSpecialOutputFlags(,)
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.BackOff And RowValveIndex(Row) > 0 Then
                            TempArray(Row) = GetSpecialOutputFlags(,)
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.NoFlowCondition And RowValveIndex(Row) < 0 Then
                            TempArray(Row) = GetSpecialOutputFlags(,)
                        Else
                            Select Case JctObj(JctIndex).JctType
                                Case JctTypeEnum.jctControlValve
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    KFactor = FinalKFactor(JctIndex, False)
                                    CvCalc = Cv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                    If CvCalc < 0 Then
                                        TempArray(Row) = GetSpecialOutputFlags(,)
                                    Else
                                        ' This needs at least two table points and recognised
                                        ' units on the second Y column; otherwise the row is
                                        ' flagged. The table area is converted to square feet with
                                        ' those units and then to Units. For example, area 2 with
                                        ' a to-square-feet factor f and output factor m gives
                                        ' 2·f·m.
                                        If (JctObj(JctIndex).JControlValve.OpenPctInfo.NumDataPoints >= 2) And (UnitsExist(JctObj(JctIndex).JControlValve.OpenPctInfo.YUnits(2))) Then
                                            ' The control valve computes Cv first and converts it
                                            ' to Kv only when the table is Kv based.
                                            If JctObj(JctIndex).JControlValve.LossType = JunctionLossType.Kv Then
                                                KvCalc = Cv_To_Kv(CvCalc)
                                                TempArray(Row) = JctObj(JctIndex).JControlValve.GetAreaFromCV(KvCalc)
                                            Else
                                                TempArray(Row) = JctObj(JctIndex).JControlValve.GetAreaFromCV(CvCalc)
                                            End If
                                            If TempArray(Row) > GetSpecialOutputFlags(0, True) Then
                                                TempArray(Row) = Multiplier * TempArray(Row) * Convert_To_Feet_Squared(JctObj(JctIndex).JControlValve.OpenPctInfo.YUnits(2))
                                            End If
                                        Else
                                            TempArray(Row) = GetSpecialOutputFlags(,)
                                        End If
                                    End If
                                Case JctTypeEnum.jctValve
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    KFactor = FinalKFactor(JctIndex, False)
                                    ' Plain valves compute Kv or Cv by loss type and keep a Cv for
                                    ' the sign check. GetAreaFromCV still receives the Kv when the
                                    ' loss type is Kv.
                                    If JctObj(JctIndex).JValve.LossType = JunctionLossType.Kv Then
                                        KvCalc = Kv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                        CvCalc = Kv_To_Cv(KvCalc)
                                    Else
                                        CvCalc = Cv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                    End If
                                    If CvCalc < 0 Then
                                        TempArray(Row) = GetSpecialOutputFlags(,)
                                    Else
                                        If (JctObj(JctIndex).JValve.OpenPctInfo.NumDataPoints >= 2) And (UnitsExist(JctObj(JctIndex).JValve.OpenPctInfo.YUnits(2))) Then
                                            If JctObj(JctIndex).JValve.LossType = JunctionLossType.Kv Then
                                                TempArray(Row) = JctObj(JctIndex).JValve.GetAreaFromCV(KvCalc)
                                            Else
                                                TempArray(Row) = JctObj(JctIndex).JValve.GetAreaFromCV(CvCalc)
                                            End If
                                            If TempArray(Row) > GetSpecialOutputFlags(0, True) Then
                                                TempArray(Row) = Multiplier * TempArray(Row) * Convert_To_Feet_Squared(JctObj(JctIndex).JValve.OpenPctInfo.YUnits(2))
                                            End If
                                        Else
                                            TempArray(Row) = GetSpecialOutputFlags(,)
                                        End If
                                    End If
                                Case JctTypeEnum.jctTreeValve

                                Case Else
                                    TempArray(Row) = GetSpecialOutputFlags(,)
                            End Select

                        End If
                    Else
                        If FlowOut > GetSpecialOutputFlags(0, True) Then
                            TempArray(Row) = Multiplier * FlowOut
                        Else
                            TempArray(Row) = FlowOut
                        End If
                    End If
                Next

            ' Area of an equivalent orifice from K against the pipe's reduced flow area, with 0.6
            ' passed as the third argument to Orifice_Area_From_K.
            Case sumvarChoices.CalcAreaFromK
                If ConvertUnits Then Multiplier = Convert_From_Feet_Squared(Units)

                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.IsClosed Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(Row) = GetSpecialOutputFlags(,)
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.BackOff And RowValveIndex(Row) > 0 Then
                            TempArray(Row) = GetSpecialOutputFlags(,)
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.NoFlowCondition And RowValveIndex(Row) < 0 Then
                            TempArray(Row) = GetSpecialOutputFlags(,)
                        Else
                            If JctObj(JctIndex).JctType <> JctTypeEnum.jctTreeValve Then
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                KFactor = FinalKFactor(JctIndex, False)
                            Else
                                If RowValveIndex(Row) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                Else
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                End If
                                ' For tree valves, a positive K is rescaled by the square of
                                ' solver area over reduced area. For example, an area ratio of 2
                                ' multiplies K by 4.
                                If KFactor > 0 Then
                                    KFactor = KFactor * (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolver) / PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)) ^ 2
                                End If

                            End If
                            TempArray(Row) = Orifice_Area_From_K(KFactor, PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced), 0.6!)
                            ' Only a real area is converted; a flag from Orifice_Area_From_K is
                            ' left unscaled.
                            If TempArray(Row) > GetSpecialOutputFlags(0, True) Then
                                TempArray(Row) = Multiplier * TempArray(Row)
                            End If

                        End If
                    Else
                        If FlowOut > GetSpecialOutputFlags(0, True) Then
                            TempArray(Row) = Multiplier * FlowOut
                        Else
                            TempArray(Row) = FlowOut
                        End If
                    End If
                Next

            ' Same orifice calculation as the area case, then turned into a length, which is why
            ' the factor comes from Convert_From_Feet rather than an area conversion.
            Case 14
                If ConvertUnits Then Multiplier = Convert_From_Feet(Units)
                Dim Area As Single
                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.IsClosed Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(Row) = GetSpecialOutputFlags(,)
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.BackOff And RowValveIndex(Row) > 0 Then
                            TempArray(Row) = GetSpecialOutputFlags(,)
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = specialJctCondEnum.NoFlowCondition And RowValveIndex(Row) < 0 Then
                            TempArray(Row) = GetSpecialOutputFlags(,)
                        Else
                            If JctObj(JctIndex).JctType <> JctTypeEnum.jctTreeValve Then
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                KFactor = FinalKFactor(JctIndex, False)
                            Else
                                If RowValveIndex(Row) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                Else
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                End If
                                If KFactor > 0 Then
                                    KFactor = KFactor * (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolver) / PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)) ^ 2
                                End If

                            End If
                            TempArray(Row) = Orifice_Area_From_K(KFactor, PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced), 0.6!)
                        End If
                        ' The length step runs for every live row, including the flagged ones, but
                        ' a value at or below the threshold is left as it is. The area is scaled
                        ' by a fixed constant and square-rooted, and only then multiplied by the
                        ' feet factor.
                        If TempArray(Row) > GetSpecialOutputFlags(0, True) Then
                            'convert area and then convert to diameter
                            Area = TempArray(Row)
                            TempArray(Row) = Multiplier * (1.2732395259258147 * CDbl(Area)) ^ 0.5
                        End If
                    Else
                        If FlowOut > GetSpecialOutputFlags(0, True) Then
                            TempArray(Row) = Multiplier * FlowOut
                        Else
                            TempArray(Row) = FlowOut
                        End If
                    End If
                Next

            ' Steady analyses always flag accumulated volume, and step 0 reports zero. Both tests
            ' come before the JctIndex test, so they also apply to rows read from the file.
            Case sumvarChoices.CalcFlowAccum
                If ConvertUnits Then Multiplier = Convert_From_Feet_Cubed(Units)
                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(Row) = GetSpecialOutputFlags(,)
                    ElseIf TimeStep = 0 Then
                        TempArray(Row) = 0
                    ElseIf JctIndex > 0 Then
                        ' Control, check, jctReliefNO and plain valves each read OutputVolFlowAcc
                        ' from their own sub-object; the value is scaled only if it is above the
                        ' flag threshold.
                        Select Case JctObj(JctIndex).JctType
                            Case JctTypeEnum.jctControlValve
                                TempArray(Row) = JctObj(JctIndex).JControlValve.OutputVolFlowAcc
                            Case JctTypeEnum.jctCheckValve
                                TempArray(Row) = JctObj(JctIndex).JCheckValve.OutputVolFlowAcc
                            Case JctTypeEnum.jctReliefNO
                                TempArray(Row) = JctObj(JctIndex).JReliefValve.OutputVolFlowAcc
                            Case JctTypeEnum.jctValve
                                TempArray(Row) = JctObj(JctIndex).JValve.OutputVolFlowAcc
                            Case JctTypeEnum.jctTreeValve
                        End Select
                        If TempArray(Row) > GetSpecialOutputFlags(0, True) Then
                            TempArray(Row) = Multiplier * TempArray(Row)
                        End If
                    Else
                        If FlowOut > GetSpecialOutputFlags(0, True) Then
                            TempArray(Row) = Multiplier * FlowOut
                        Else
                            TempArray(Row) = FlowOut
                        End If
                    End If
                Next

            ' Same rules as accumulated volume, but reading OutputMassFlowAcc and scaling by the
            ' Convert_From_lbm factor.
            Case sumvarChoices.CalcMassAccum
                If ConvertUnits Then Multiplier = Convert_From_lbm(Units)
                For Row = StartRow To EndRow
                    GetValveSumJctIndexOrValueFromOutFile(Index, Row, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, FlowOut)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(Row) = GetSpecialOutputFlags(,)
                    ElseIf TimeStep = 0 Then
                        TempArray(Row) = 0
                    ElseIf JctIndex > 0 Then
                        Select Case JctObj(JctIndex).JctType
                            Case JctTypeEnum.jctControlValve
                                TempArray(Row) = JctObj(JctIndex).JControlValve.OutputMassFlowAcc
                            Case JctTypeEnum.jctCheckValve
                                TempArray(Row) = JctObj(JctIndex).JCheckValve.OutputMassFlowAcc
                            Case JctTypeEnum.jctReliefNO
                                TempArray(Row) = JctObj(JctIndex).JReliefValve.OutputMassFlowAcc
                            Case JctTypeEnum.jctValve
                                TempArray(Row) = JctObj(JctIndex).JValve.OutputMassFlowAcc
                            Case JctTypeEnum.jctTreeValve
                        End Select
                        If TempArray(Row) > GetSpecialOutputFlags(0, True) Then
                            TempArray(Row) = Multiplier * TempArray(Row)
                        End If
                    Else
                        If FlowOut > GetSpecialOutputFlags(0, True) Then
                            TempArray(Row) = Multiplier * FlowOut
                        Else
                            TempArray(Row) = FlowOut
                        End If
                    End If
                Next

            ' Any OutType not handled above fills every requested row with the default flag, so no
            ' row in the range keeps an earlier value.
            Case Else
                For Row = StartRow To EndRow
                    TempArray(Row) = GetSpecialOutputFlags(,)
                Next
        End Select


    End Sub

End Module
