' Fills one output array with a single pump summary quantity, chosen by OutType, for a range of
' output rows. It takes each value either from live junction and pipe solver objects or from a
' value handed back by GetPumpSumJctIndexOrValueFromOutFile. A preamble settles the time step and
' whether the output file is read, then picks the row range from Index. Each Select branch sets a
' unit factor and loops over the rows; per row, the helper returns either a junction index or a
' stored ObjTotal. A junction index sends the row through checks of closure, special condition,
' pump category and pump type before a value is computed; ObjTotal is usually scaled only when
' above the GetSpecialOutputFlags(0, True) threshold. The NPSH margins and the total reliability
' factor are built by calling this same routine recursively, either into scratch arrays for all
' rows or for the current row into TempArray itself.
Option Strict Off
Option Explicit On

Imports NationalInstruments.Analysis.Math
Imports CodeBase.CompareAlternatives

Partial Module SolveMod
    ''' <summary>
    ''' Results are written into TempArray only at the indexes of the rows visited, so the caller
    ''' must size it to reach the last row in range; other slots keep what they held. With
    ''' ConvertUnits False every branch stays in solver units: ConvFactor becomes 1, and the
    ''' branches that call a converter directly skip that call. TimeStep is passed by value, so the
    ''' preamble's changes to it stay inside this call and the recursive calls it makes.
    ''' </summary>
    Friend Sub GetPumpSumOutputVars(ByRef NumDataObjs As Integer, ByRef RowPumpIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As pumpsumOutputEnum, ByRef Units As String, ByRef Index As Integer, ByRef ViscDataExist As Boolean,
                                    Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional ByVal UseOutputFile As Boolean = False)
        'This routine gets the data source for the pumpsumOutputs subroutine
        '   INPUTS:     OutType is type of value to obtain (e.g., Pump energy)
        '               Index specifies an output row or data object (e.g., if RowPumpIndex() array was created programmatically or in a table)
        '               Units is initial output units (English, SI units)
        '   OUTPUTS:    TempArray() data are in specified units (gal/min, ... , $, etc)
        '***************************************************************
        Dim Jct As Integer 'GET JUNCTION INDEX Reference
        ' Value the helper returns when it does not set a junction index; rows on that path take
        ' their result from it, often scaled by ConvFactor.
        Dim ObjTotal As Double
        Dim nRow As Integer
        ' Working pressure difference in the pressure-change branch, held before it is converted
        ' or copied into TempArray.
        Dim CondVal As Double
        ' Starts as UseOutputFile, but the preamble may force it True. Every helper call receives
        ' this adjusted value, while the recursive calls pass the caller's UseOutputFile and so
        ' repeat the adjustment themselves.
        Dim ReadFromFile As Boolean
        Dim TempFloat As Single
        ' Pump speed chosen per row before UpdatePumpCurveData is called in the efficiency and
        ' power branches.
        Dim Speed As Single
        ' Single-precision multiplier from solver units to Units. It is 1 when ConvertUnits is
        ' False. When ConvertUnits is True each branch that uses it assigns it first, and the
        ' head-change and accelerating-head branches reassign it on every row.
        Dim ConvFactor As Single

        ReadFromFile = UseOutputFile

        ' For the steady and analysisTypeTransientWH types the caller's TimeStep is discarded.
        ' Only a full-table request (Index = -1) that reads from the output file gets step 0;
        ' every other request gets -1. ReadFromFile is left as passed, so Index 4 with
        ' UseOutputFile True still reads the file, but with TimeStep -1.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then   'STEADY STATE
            If Index = -1 Then
                If UseOutputFile Then
                    TimeStep = 0   '** Set to 0 if Index = -1 and taking from output file
                Else : TimeStep = -1   '** Set to -1 if not taking from output file
                End If
            Else
                TimeStep = -1
            End If
        Else
            ' For the other analysis types, a TimeStep of -1 combined with file reading is
            ' replaced by FORMOutput.CurrentStep.
            If TimeStep = -1 And ReadFromFile Then
                TimeStep = FORMOutput.CurrentStep
            End If

            ' Any non-negative step, whether passed in or just taken from CurrentStep, forces file
            ' reading. For example, TimeStep 5 with UseOutputFile False still reads step 5 from
            ' the file.
            If TimeStep >= 0 Then
                'Based on setup procedures, col header output can only be given times that exist in the Out file
                ReadFromFile = True
            End If
        End If

        ' Index sets the loop bounds. A positive Index limits the loop to that one row. -1 covers
        ' rows 1 to MSPumpSumOutput.NumItems. 0 or any other negative value covers rows 1 to
        ' NumDataObjs. For Index 3 only TempArray(3) is written, and the single-row recursive
        ' calls further down depend on this.
        Dim GetFirstRow, GetLastRow As Integer
        If Index > 0 Then
            GetFirstRow = Index
            GetLastRow = Index
        ElseIf Index = -1 Then
            GetFirstRow = 1
            ' The whole-table bound comes from the pump summary output table rather than from
            ' NumDataObjs, so the two can differ.
            GetLastRow = MSPumpSumOutput.NumItems
        Else
            GetFirstRow = 1
            GetLastRow = NumDataObjs
        End If

        'If convert units is false then don't convert units
        If ConvertUnits = False Then
            ConvFactor = 1.0!
        End If

        Select Case OutType
            ' Volume flow on the live path is the first connected pipe's OutputFlowPipe divided by
            ' its rho, scaled by the factor from Convert_From_CFS. For example, OutputFlowPipe
            ' 124.8 with rho 62.4 gives 2 before ConvFactor is applied.
            Case pumpsumOutputEnum.pumpsumVolumeFlow                                'Volume Flow from Pump   [gal/min], [m3/s] or [ft3/s]
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_CFS(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    ' When the helper sets Jct above zero, the row is computed from JctObj(Jct)
                    ' and its pipe. Otherwise ObjTotal supplies the value. Unlike most branches,
                    ' this one scales ObjTotal with no threshold test.
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumVolumeFlow, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        With JctObj(Jct)
                            ' A junction whose SpecialConditionSolver is CondOpen, or whose
                            ' JctClosedBy is any non-empty string, reports exactly 0 here rather
                            ' than the special flag that most other branches use.
                            If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.JctClosedBy <> vbNullString) Then
                                'CLOSED, KLUDGE?, VALUE MUST BE ZERO WHICH IS THE MINIMUM TECHNICALLY
                                TempArray(nRow) = 0.0!
                            Else
                                'VALUE, KLUDGE? ASSIGN VALUE FROM CONNECTED PIPE
                                Dim PipeIndex As Integer = JctObj(Jct).PipeIndex(1)
                                ' The pipe index comes from the junction's first PipeIndex entry,
                                ' and the same first-pipe choice is made in every branch that
                                ' reads pipe flow or density.
                                TempArray(nRow) = (ConvFactor * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho)
                            End If
                        End With
                    Else
                        'VALUE OR SPECIAL CONDITION
                        TempArray(nRow) = (ConvFactor * ObjTotal)
                    End If
                Next nRow
            ' Mass flow uses OutputFlowPipe directly, with no division by density, scaled by the
            ' factor from Convert_from_lbm_s. Closed junctions give 0, exactly as in the volume
            ' flow branch.
            Case pumpsumOutputEnum.pumpsumMassFlow                                  'Mass Flow Out of Pump    [lbm/s] or [kg/s]
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_from_lbm_s(Units, -1, -1.0!, -1.0!)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumMassFlow, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        With JctObj(Jct)
                            If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.JctClosedBy <> vbNullString) Then
                                'CLOSED, KLUDGE?, VALUE MUST BE ZERO WHICH IS THE MINIMUM TECHNICALLY
                                TempArray(nRow) = 0.0!
                            Else
                                'VALUE, KLUDGE? ASSIGN VALUE FROM CONNECTED PIPE
                                Dim PipeIndex As Integer = JctObj(Jct).PipeIndex(1)
                                ' Live mass flow is scaled without a threshold test, as in the
                                ' volume flow branch.
                                TempArray(nRow) = (ConvFactor * PipeObj(PipeIndex).OutputFlowPipe)
                            End If
                        End With
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ComponentData.OutputData.MultiScenDisplay = ScenDisplayMgr.MultiScenarioDisp AndAlso MSOutputScenarioIndex(MSPumpSumOutput.MSOutScenIndex(nRow)) <> ComponentData.ScenarioMgr.CurrentNumber AndAlso (Units_Mod.IsStdNormFlow(Units)) Then
                            ' The flag replaces the stored value only when all three hold: a
                            ' multi-scenario display is active, the scenario reached through
                            ' MSPumpSumOutput.MSOutScenIndex(nRow) is not the current scenario,
                            ' and Units passes IsStdNormFlow. In every other case ObjTotal is
                            ' scaled by ConvFactor.
                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        End If
                    End If
                Next nRow
            ' On the live path the pressure change goes through ConvertPressure, with an empty
            ' source unit and ambient -1, or is copied raw when not converting. The factor from
            ' Convert_From_psid only scales stored ObjTotal values.
            Case pumpsumOutputEnum.pumpsumDP                                        'Pressure change across Pump [psid] or [kPa]   (Discharge - Inlet)
                If ConvertUnits Then
                    'NOTE 5/4/09
                    'ConvertUnits FUNCTION IS EXISTING, BUT THERE IS A TEMPORARY BUG WITH CONVERTING P_GAGE / G GIVEN THAT G IS VARIABLE
                    'THE ConvertUnits FUNCTION USES G.  IT NEEDS TO USE P_GAGE / G AND HAVE AN OPTIONAL G VARIABLE.
                    ConvFactor = Units_Mod.Convert_From_psid(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumDP, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        With JctObj(Jct)
                            ' This branch tests only CondOpen for the flag; JctClosedBy is not
                            ' consulted here.
                            If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Then
                                'CLOSED
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Then
                                'PRESSURE, VALUE CAN BE MEASURED
                                Dim q As Double = DP_Jct(Jct)

                                ' DP_Jct values not above the threshold are returned untouched,
                                ' without subtracting DP_JctHydro or converting. Values above it
                                ' become CondVal = -(DP_Jct - DP_JctHydro); for example, DP_Jct
                                ' -50 and DP_JctHydro -2 give 48.
                                If q > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                    CondVal = -(DP_Jct(Jct) - DP_JctHydro(Jct))
                                    If ConvertUnits Then
                                        'RETURN PRESSURE GAGE AS THIS IS PRESSURE DIFFERENCE
                                        TempArray(nRow) = Units_Mod.ConvertPressure(CondVal, "", Units, -1.0!)
                                    Else
                                        TempArray(nRow) = CondVal
                                    End If
                                Else
                                    TempArray(nRow) = q
                                End If
                            ElseIf (.JPump.IsFixedFlowPump = True) Or (.JPump.IsControlFlowPump = True) Then
                                Dim q As Double = DP_Jct(Jct)

                                ' Fixed-flow and control-flow pumps use the same stored difference
                                ' as Condition2 instead of evaluating PumpDP.
                                If q > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                    'KLUDGE?
                                    CondVal = -(q - DP_JctHydro(Jct))
                                    If ConvertUnits Then
                                        'RETURN PRESSURE GAGE AS THIS IS PRESSURE DIFFERENCE
                                        TempArray(nRow) = Units_Mod.ConvertPressure(CondVal, "", Units, -1.0!)
                                    Else
                                        TempArray(nRow) = CondVal
                                    End If
                                Else
                                    TempArray(nRow) = q
                                End If
                            Else
                                'PRESSURE, CALCULATED
                                Dim PipeIndex As Integer = JctObj(Jct).PipeIndex(1)
                                ' Every other pump has its difference computed by PumpDP at the
                                ' first pipe's current mass flow.
                                CondVal = PumpDP(Jct, PipeObj(PipeIndex).OutputFlowPipe, False, False, -1.0!, False, False)

                                ' The sign is flipped for PumpSystemDrive before conversion, so a
                                ' drive whose PumpDP returns 30 is reported as -30 in the
                                ' requested units.
                                If JctObj(Jct).JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive Then CondVal = -CondVal
                                If ConvertUnits Then
                                    'RETURN PRESSURE GAGE AS THIS IS PRESSURE DIFFERENCE
                                    TempArray(nRow) = Units_Mod.ConvertPressure(CondVal, "", Units, -1.0!)
                                Else
                                    TempArray(nRow) = CondVal
                                End If
                            End If
                        End With
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            ' Stored values above the threshold are scaled by the psid factor;
                            ' values at or below it are copied unchanged.
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow
            ' Head change repeats the pressure-change logic but uses a different factor. That
            ' factor is built from Convert_From_Feet(Units) and PToH(PipeIndex, G) for the first
            ' pipe, so it is rebuilt on every live row.
            Case pumpsumOutputEnum.pumpsumDH                                        'Head change across Pump [ft] or [m]   (Discharge - Inlet)
                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumDH, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        Dim PipeIndex As Integer = JctObj(Jct).PipeIndex(1)
                        If ConvertUnits Then
                            ConvFactor = Units_Mod.Convert_From_Feet(Units) * PToH(PipeIndex, G)
                        Else
                            ' With ConvertUnits False the factor is PToH alone rather than 1, so
                            ' head is still derived even when no unit conversion is requested.
                            ConvFactor = PToH(PipeIndex, G)
                        End If
                        With JctObj(Jct)
                            If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Then
                                'CLOSED
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Then
                                'PRESSURE, VALUE CAN BE MEASURED
                                Dim q As Double = DP_Jct(Jct)

                                If q > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                    ' Stored differences above the threshold are negated and
                                    ' multiplied by the per-row factor. Values from DP_Jct at or
                                    ' below the threshold skip the factor entirely.
                                    TempArray(nRow) = ConvFactor * -(DP_Jct(Jct) - DP_JctHydro(Jct))
                                Else
                                    TempArray(nRow) = q
                                End If

                            ElseIf (.JPump.IsFixedFlowPump = True) Or (.JPump.IsControlFlowPump = True) Then
                                Dim q As Double = DP_Jct(Jct)

                                If q > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                    TempArray(nRow) = ConvFactor * -(DP_Jct(Jct) - DP_JctHydro(Jct))
                                Else
                                    TempArray(nRow) = q
                                End If

                            Else
                                'VALUE, MUST CALCULATE PRESSURE DIFFERENCE
                                TempArray(nRow) = ConvFactor * PumpDP(Jct, PipeObj(PipeIndex).OutputFlowPipe, False, False, -1.0!, False, False)

                                ' The negation for PumpSystemDrive is applied after scaling, so it
                                ' flips the already-converted head.
                                If JctObj(Jct).JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive Then TempArray(nRow) = -TempArray(nRow)
                            End If

                        End With
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ConvertUnits Then
                            ' Stored ObjTotal values get only the feet conversion, or 1 when not
                            ' converting. Resetting ConvFactor here also discards the PToH-based
                            ' factor a previous live row may have left in it.
                            ConvFactor = Units_Mod.Convert_From_Feet(Units)
                        Else
                            ConvFactor = 1.0!
                        End If

                        'Head change value
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If

                Next nRow

            ' Four efficiency outputs share this branch. OutType itself is passed to the helper
            ' and to GetPowerEffValueAt, which selects the quantity. Computed values are scaled by
            ' the Convert_From_decimal factor only when above the threshold, and a negative live
            ' result becomes the flag.
            Case pumpsumOutputEnum.pumpsumOverallEff, pumpsumOutputEnum.pumpsumPumpEff, pumpsumOutputEnum.pumpsumMotorEff, pumpsumOutputEnum.pumpsumVFDEff       'Percent Efficiency of pump-motor combination [--]
                If ConvertUnits Then
                    'KLUDGE -DO NOT WANT TO GET USER OPTION SETTING ON ADJUSTMENT
                    ConvFactor = Units_Mod.Convert_From_decimal(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, CommonNumbers.CInteger(OutType), TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        Dim PipeIndex As Integer = JctObj(Jct).PipeIndex(1)

                        With JctObj(Jct)
                            ' Closed junctions, Condition2 junctions and junctions with a
                            ' JctClosedBy entry give the flag. A PumpSystemDrive gives the flag
                            ' for every efficiency except pumpsumPumpEff.
                            If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Or ((.JctClosedBy <> vbNullString)) Then
                                'CLOSED OR CONDITION 2
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf ((.JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive) And (OutType <> pumpsumOutputEnum.pumpsumPumpEff)) Then
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            Else
                                'VALUE
                                'Set the Speed and pump curve coefficients based on the current speed and pump characterisitcs
                                With JctObj(Jct).JPump
                                    ' Speed is SteadySpeed under analysisTypeTransientWH and
                                    ' GetPumpSpeed otherwise.
                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                        Speed = .SteadySpeed
                                    Else
                                        Speed = GetPumpSpeed(Jct, False)
                                    End If
                                    ' UpdatePumpCurveData is called with that speed and the solver
                                    ' impeller size and ratio before GetPowerEffValueAt runs. The
                                    ' efficiency is therefore read after this row's pump curve
                                    ' data have been set.
                                    .UpdatePumpCurveData(.ImpellerSizeSolver, .ImpellerRatioSolver, Speed, .PumpCH, .PumpCQ, .PumpCE)
                                End With

                                TempArray(nRow) = JctObj(Jct).JPump.GetPowerEffValueAt(OutType, PipeIndex, ViscDataExist, False, True, True)

                                If TempArray(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                    ' Values at or below the threshold are left as returned and
                                    ' are not scaled.
                                    TempArray(nRow) = (ConvFactor * TempArray(nRow))
                                End If
                            End If
                        End With

                        'Replace any negative efficiencies with special value
                        If TempArray(nRow) < 0 Then TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow

            ' Speed reports 0, not the flag, for CondOpen and Condition2. Pumps other than
            ' SinglePointPump get the flag. Otherwise the result is GetPumpSpeed times the decimal
            ' factor. JctClosedBy is not tested in this branch.
            Case pumpsumOutputEnum.pumpsumSpeed                                        'Speed of Pump [--]
                If ConvertUnits Then
                    'KLUDGE -DO NOT WANT TO GET USER OPTION SETTING ON ADJUSTMENT
                    ConvFactor = Units_Mod.Convert_From_decimal(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumSpeed, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        With JctObj(Jct)
                            If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Then
                                'CLOSED OR CONDITION 2
                                TempArray(nRow) = 0
                            ElseIf .JPump.PumpType <> PumpTypeEnum.SinglePointPump Then
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            Else
                                'VALUE
                                TempArray(nRow) = ConvFactor * GetPumpSpeed(Jct, False)
                            End If
                        End With
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow

            ' Four power outputs share this branch, with the factor taken from
            ' Convert_From_Btu_p_s. A PumpSystemDrive produces a value only for
            ' pumpsumOverallPower; every other power type gives it the flag.
            Case pumpsumOutputEnum.pumpsumOverallPower, pumpsumOutputEnum.pumpsumIdealPower, pumpsumOutputEnum.pumpsumShaftPower, pumpsumOutputEnum.pumpsumMotorPower       'Power for pump-motor combination [hp or kW]
                If ConvertUnits Then
                    'English (hp), SI (kW) units
                    ConvFactor = Units_Mod.Convert_From_Btu_p_s(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, CommonNumbers.CInteger(OutType), TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        Dim PipeIndex As Integer = JctObj(Jct).PipeIndex(1)

                        With JctObj(Jct)
                            If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Then
                                'CLOSED OR CONDITION 2
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf (.JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive) And (OutType <> pumpsumOutputEnum.pumpsumOverallPower) Then
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            Else
                                'VALUE

                                'Set the Head and flow based on the pump curves and speed ratio 
                                If .JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive Then
                                    With .JPump
                                        ' A drive's power is computed by CalcPowerSolverUnits at
                                        ' the flow through one of its parallel pumps. For example,
                                        ' OutputFlowPipe 30 with NumberParallelPumps 3 is
                                        ' evaluated at 10.
                                        TempArray(nRow) = .CalcPowerSolverUnits(.CurrentConfig, PipeObj(PipeIndex).OutputFlowPipe / .NumberParallelPumps, False, Double.NaN, False)
                                        ' When converting, this factor is applied first and
                                        ' ConvFactor is applied below, so the drive result passes
                                        ' through both factors before reaching Units.
                                        If ConvertUnits Then TempArray(nRow) *= Units_Mod.Convert_To_Btu_p_s("ft-lbf/s")
                                    End With
                                Else
                                    'Set the Speed and pump curve coefficients based on the current speed and pump characterisitcs
                                    With .JPump
                                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                            Speed = .SteadySpeed
                                        Else
                                            Speed = GetPumpSpeed(Jct, False)
                                        End If
                                        ' Same speed choice and curve update as the efficiency
                                        ' branch, done before GetPowerEffValueAt is queried for a
                                        ' non-drive pump.
                                        .UpdatePumpCurveData(.ImpellerSizeSolver, .ImpellerRatioSolver, Speed, .PumpCH, .PumpCQ, .PumpCE)
                                    End With

                                    TempArray(nRow) = JctObj(Jct).JPump.GetPowerEffValueAt(OutType, PipeIndex, ViscDataExist, False, False, False)
                                End If

                                ' Only values above the threshold get ConvFactor. A negative
                                ' result is then replaced by the flag unless the pump is a
                                ' PumpSystemDrive, whose negative power is kept.
                                If TempArray(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                    TempArray(nRow) = (ConvFactor * TempArray(nRow))
                                End If
                            End If
                        End With

                        'Replace any negative powers with special value
                        If TempArray(nRow) < 0 Then
                            'ADDED TO ACCOMMODATE ENERGY GENERATION BY CONTROL VALVE USING PARALLEL POWER UNIT...
                            If JctObj(Jct).JPump.PumpCategory <> JctPumpCategoryEnum.PumpSystemDrive Then TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow
            ' BEP flow is produced only for open SinglePointPump pumps that are not
            ' PumpSystemDrive. GetBEP is called with PumpSpeedEnum.None, its result is scaled by
            ' the CFS factor when above the threshold, and a negative result becomes the flag.
            Case pumpsumOutputEnum.pumpsumBEP                                        'Best efficiency point flow [gal/min]
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_CFS(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumBEP, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        Dim PipeIndex As Integer = JctObj(Jct).PipeIndex(1)

                        With JctObj(Jct)
                            If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Or ((.JctClosedBy <> vbNullString)) Then
                                'CLOSED AND CONDITION 2
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf (.JPump.PumpType <> PumpTypeEnum.SinglePointPump) Then
                                'ALL OTHER PUMPS EXCEPT SINGPLE POINT PUMP
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf (.JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive) Then
                                ' Drives are excluded even when they are single-point pumps,
                                ' because this test comes after the pump type test.
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            Else
                                'VALUE
                                'QBEP is always given in flow units (gpm, cfs, lb/s, etc). 
                                'no need to divide by rho 

                                TempArray(nRow) = .JPump.GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.None)
                                If TempArray(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                    TempArray(nRow) = (ConvFactor * TempArray(nRow))
                                End If
                            End If
                        End With

                        'Replace any negative flows with special value
                        If TempArray(nRow) < 0 Then TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow

            ' Percent of BEP is the first pipe's volume flow divided by the BEP flow, times the
            ' decimal factor. For example, a CompareQ of 150 against a BEP of 200 gives 0.75. The
            ' same single-point, non-drive and open rules as the BEP branch apply.
            Case pumpsumOutputEnum.pumpsumPctBEP                                        'Percent of flow at pump efficiency [--]
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_decimal(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumPctBEP, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        Dim PipeIndex As Integer = JctObj(Jct).PipeIndex(1)
                        With JctObj(Jct)
                            If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Or ((.JctClosedBy <> vbNullString)) Then
                                'CLOSED AND CONDITION 2
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf (.JPump.PumpType <> PumpTypeEnum.SinglePointPump) Then
                                'ALL OTHER PUMPS EXCEPT SINGPLE POINT PUMP
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf (.JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive) Then
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            Else
                                'VALUE
                                Dim CompareQ As Double = PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho
                                TempArray(nRow) = .JPump.GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.None)
                                ' A BEP of zero, or one at or below the threshold, gives the flag,
                                ' which also prevents a division by zero.
                                If (TempArray(nRow) > Common_Mod.GetSpecialOutputFlags(0, True)) And (TempArray(nRow) <> 0.0#) Then
                                    'TempArray contains BEP Flow.
                                    'Answer returned by this function, PctBEP, is dimensionless and so does not need to be converted to output units.
                                    TempArray(nRow) = ConvFactor * CompareQ / TempArray(nRow)
                                Else
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                End If
                            End If
                        End With

                        'Replace any negative flows with special value
                        If TempArray(nRow) < 0 Then TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow

            ' NPSH available on the live path needs vapour data for the junction's fluid, checked
            ' through VaporDataExists(FluidIndex). Closed, Condition2 and PumpSystemDrive
            ' junctions give the flag.
            Case pumpsumOutputEnum.pumpsumNPSHA                                        'Net positive suction head - available [ft] or [m]
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_Feet(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumNPSHA, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        If VaporDataExists(JctObj(Jct).FluidIndex) Then
                            With JctObj(Jct)
                                If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Then
                                    'CLOSED OR CONDITION 2
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                ElseIf JctObj(Jct).JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive Then
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                Else

                                    ' CalcNPSHA's result is converted inline with no threshold
                                    ' test. When G is nonzero it is scaled by Convert_From_Feet;
                                    ' when G is 0 it is passed through ConvertPressure instead.
                                    TempArray(nRow) = CalcNPSHA(Jct, False)

                                    If ConvertUnits Then
                                        If G <> 0 Then
                                            TempArray(nRow) = (Units_Mod.Convert_From_Feet(Units)) * TempArray(nRow)
                                        Else
                                            TempArray(nRow) = Units_Mod.ConvertPressure(TempArray(nRow), "", Units, -1.0!)
                                        End If
                                    End If
                                End If
                            End With
                        Else
                            'NO VAPOR PRESSURE DATA
                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow
            ' NPSH required has two sources. When the pump's NominalNPSHUnits pass UnitsExist,
            ' NominalNPSHFeet is used. Otherwise CalcNPSHR runs, but only if NPSHDataExists(Jct)
            ' is nonzero.
            Case pumpsumOutputEnum.pumpsumNPSHR                                        'Net positive suction head - required [ft] or [m]
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_Feet(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumNPSHR, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        With JctObj(Jct)
                            If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Or ((.JctClosedBy <> vbNullString)) Then
                                'CLOSED OR CONDITION 2
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf JctObj(Jct).JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive Then
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            Else
                                'VALUE
                                'If NPSHr is given as a value, and Not given as a ratio, then use the Nominal
                                'NPSH that is given to as the required value at the normal operating point for the pump
                                'Else see if we can calculate it from existing NPSH data
                                If UnitsExist(JctObj(Jct).JPump.NominalNPSHUnits) Then
                                    'Primary units
                                    If ConvertUnits Then
                                        ConvFactor = Units_Mod.Convert_From_Feet(Units)
                                    End If
                                    ' With ConvertUnits False, ConvFactor is 1, so the nominal
                                    ' value is returned in feet.
                                    TempArray(nRow) = ConvFactor * JctObj(Jct).JPump.NominalNPSHFeet
                                Else
                                    'if NPSHr data does not exist, then don't attempt to calculate a value
                                    If (NPSHDataExists(Jct) = 0) Then
                                        ' A zero result from NPSHDataExists stops the calculation
                                        ' and writes the flag.
                                        TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                    Else
                                        'Calculate the NPSHr value
                                        TempArray(nRow) = CalcNPSHR(Jct, -1.0!)

                                        ' The calculated value is converted the same way as in the
                                        ' NPSH available branch: a feet factor when G is nonzero,
                                        ' ConvertPressure when G is 0.
                                        If ConvertUnits Then
                                            If G <> 0 Then
                                                TempArray(nRow) = (Units_Mod.Convert_From_Feet(Units)) * TempArray(nRow)
                                            Else
                                                TempArray(nRow) = Units_Mod.ConvertPressure(TempArray(nRow), "", Units, -1.0!)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End With

                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If

                Next nRow
            ' The head, flow and efficiency coefficient branches are identical except for which of
            ' PumpCH, PumpCQ or PumpCE they read. Each needs ViscDataExist, applies no unit
            ' conversion, and copies stored ObjTotal values without any threshold test.
            Case pumpsumOutputEnum.pumpsumCH                                        'Pump head coefficient
                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumCH, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        If ViscDataExist = True Then
                            With JctObj(Jct)
                                If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Or (.JctClosedBy <> vbNullString) Then
                                    'CLOSED , CONDITION 2, OR KLUDGE - FLUID PROPERTY MISSING
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                ElseIf (.JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive) Then
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                Else
                                    TempArray(nRow) = JctObj(Jct).JPump.PumpCH
                                End If
                            End With
                        Else
                            'NO VISCOSITY AT ALL
                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        TempArray(nRow) = ObjTotal
                    End If
                Next nRow
            ' Same rules as the head coefficient branch, reading PumpCQ.
            Case pumpsumOutputEnum.pumpsumCQ                                        'Pump flow coefficient
                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumCQ, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        If ViscDataExist = True Then
                            With JctObj(Jct)
                                If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Or (.JctClosedBy <> vbNullString) Then
                                    'CLOSED, CONDITION 2, OR KLUDGE - FLUID PROPERTY MISSING
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                ElseIf (.JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive) Then
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                Else
                                    TempArray(nRow) = JctObj(Jct).JPump.PumpCQ
                                End If
                            End With
                        Else
                            'NO VISCOSITY AT ALL
                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        TempArray(nRow) = ObjTotal
                    End If
                Next nRow
            ' Same rules as the head coefficient branch, reading PumpCE.
            Case pumpsumOutputEnum.pumpsumCE                                        'Pump efficiency coefficient
                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumCE, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        If ViscDataExist = True Then
                            With JctObj(Jct)
                                If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Or (.JctClosedBy <> vbNullString) Then
                                    'CLOSED, CONDITION 2, OR KLUDGE - FLUID PROPERTY MISSING
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                ElseIf (.JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive) Then
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                Else
                                    TempArray(nRow) = JctObj(Jct).JPump.PumpCE
                                End If
                            End With
                        Else
                            'NO VISCOSITY AT ALL
                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        TempArray(nRow) = ObjTotal
                    End If
                Next nRow

            ' Accumulated totals are tested in a fixed order: steady analysis always gives the
            ' flag, and time step 0 always gives 0, both before Jct is looked at, so ObjTotal is
            ' ignored in those cases. Under analysisTypeTransientWH the preamble sets TimeStep to
            ' 0 for full-table file requests, so those requests read 0 on every row.
            Case pumpsumOutputEnum.pumpsumVolumeFlowAcc                             'Accumulated Volume of fluid pumped [gal], [m3] or [ft3]
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_Feet_Cubed(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumVolumeFlowAcc, TimeStep, ReadFromFile, Jct, ObjTotal)

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(nRow) = 0
                    ElseIf Jct > 0 Then
                        ' After the first step the pump's running total OutputVolFlowAcc is read
                        ' and scaled by the Convert_From_Feet_Cubed factor when above the
                        ' threshold.
                        TempArray(nRow) = JctObj(Jct).JPump.OutputVolFlowAcc
                        If TempArray(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * TempArray(nRow))
                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow

            ' Same step rules as the volume total, reading OutputMassFlowAcc and scaling by the
            ' Convert_From_lbm factor.
            Case pumpsumOutputEnum.pumpsumMassFlowAcc                               'Accumulated Mass of fluid pumped [lbm] or [kg]
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_lbm(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumMassFlowAcc, TimeStep, ReadFromFile, Jct, ObjTotal)

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(nRow) = 0
                    ElseIf Jct > 0 Then
                        TempArray(nRow) = JctObj(Jct).JPump.OutputMassFlowAcc
                        If TempArray(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * TempArray(nRow))
                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow

            ' Same step rules, reading OutputOverallPowerAcc and scaling by the Convert_From_kW_hr
            ' factor.
            Case pumpsumOutputEnum.pumpsumOverallPowerAcc                           'Accumulated Pump-Motor Combination Power [hp-hr] or [kW-hr]
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_kW_hr(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumOverallPowerAcc, TimeStep, ReadFromFile, Jct, ObjTotal)

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(nRow) = 0
                    ElseIf Jct > 0 Then
                        TempArray(nRow) = JctObj(Jct).JPump.OutputOverallPowerAcc
                        If TempArray(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * TempArray(nRow))
                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow

            ' Same step rules, reading OutputIdealPowerAcc and scaling by the Convert_From_kW_hr
            ' factor.
            Case pumpsumOutputEnum.pumpsumIdealPowerAcc                             'Accumulated Ideal Power [hp-hr] or [kW-hr]
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_kW_hr(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumIdealPowerAcc, TimeStep, ReadFromFile, Jct, ObjTotal)

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(nRow) = 0
                    ElseIf Jct > 0 Then
                        TempArray(nRow) = JctObj(Jct).JPump.OutputIdealPowerAcc
                        If TempArray(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * TempArray(nRow))
                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow

            ' Same step rules, reading OutputShaftPowerAcc and scaling by the Convert_From_kW_hr
            ' factor.
            Case pumpsumOutputEnum.pumpsumShaftPowerAcc                             'Accumulated Shaft Power [hp-hr] or [kW-hr]
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_kW_hr(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumShaftPowerAcc, TimeStep, ReadFromFile, Jct, ObjTotal)

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(nRow) = 0
                    ElseIf Jct > 0 Then
                        TempArray(nRow) = JctObj(Jct).JPump.OutputShaftPowerAcc
                        If TempArray(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * TempArray(nRow))
                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next

            ' Same step rules, reading OutputMotorPowerAcc and scaling by the Convert_From_kW_hr
            ' factor.
            Case pumpsumOutputEnum.pumpsumMotorPowerAcc                             'Accumulated Motor Power [hp-hr] or [kW-hr]
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_kW_hr(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumMotorPowerAcc, TimeStep, ReadFromFile, Jct, ObjTotal)

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(nRow) = 0
                    ElseIf Jct > 0 Then
                        TempArray(nRow) = JctObj(Jct).JPump.OutputMotorPowerAcc
                        If TempArray(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * TempArray(nRow))
                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow

            Case pumpsumOutputEnum.pumpsumNPSHMarginAbsolute                         'Absolute Difference between NPSHA and NPSHR [ft] or [m]
                If Jct > 0 Then
                    With JctObj(Jct)
                        'If Pump Station or Control is specified as Pump then Value does not exist
                        If .JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive Then TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False) : Exit Sub
                    End With
                End If

                'VALUE - calculate the NPSHa and NPSHr difference
                Dim Head1() As Double = New Double(NumDataObjs) {}
                Dim TempHead() As Double = New Double(NumDataObjs) {}
                ' The absolute margin comes from two recursive calls made with the caller's own
                ' arguments, including ConvertUnits. pumpsumNPSHA fills Head1 and pumpsumNPSHR
                ' fills TempHead, so both are already in Units when subtracted. The scratch arrays
                ' have upper bound NumDataObjs.
                GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, Head1, pumpsumOutputEnum.pumpsumNPSHA, Units, Index, ViscDataExist, ConvertUnits, TimeStep, UseOutputFile)
                GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, TempHead, pumpsumOutputEnum.pumpsumNPSHR, Units, Index, ViscDataExist, ConvertUnits, TimeStep, UseOutputFile)
                For nRow = GetFirstRow To GetLastRow
                    ' A row gets the difference only when both parts are above the threshold;
                    ' otherwise it gets the flag. For example, NPSHA 30 and NPSHR 20 give 10.
                    If Head1(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) And TempHead(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                        TempArray(nRow) = (Head1(nRow) - TempHead(nRow))
                    Else
                        'VALUE OR SPECIAL CONDITION
                        TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                    End If
                Next nRow
            ' Operating cost is available only in steady analysis, from
            ' GetCostForType(optobjCostTypeOperation) scaled by the Convert_From_USDollars factor;
            ' other analysis types give the flag on the live path. Stored values are scaled with
            ' no threshold test.
            Case pumpsumOutputEnum.pumpsumEnergyCost
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_USDollars(Units)
                End If
                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumEnergyCost, TimeStep, ReadFromFile, Jct, ObjTotal)
                    If Jct > 0 Then
                        With JctObj(Jct)
                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                TempArray(nRow) = (JctObj(Jct).GetCostForType(optobjCostTypeEnum.optobjCostTypeOperation) * ConvFactor)
                            Else
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        TempArray(nRow) = (ConvFactor * ObjTotal)
                    End If
                Next nRow
            Case pumpsumOutputEnum.pumpsumNPSHMarginRatio                                 'Ratio of NPSHA to NPSHR
                If Jct > 0 Then
                    With JctObj(Jct)
                        'If Pump Station or Control is specified as Pump then Value does not exist
                        If .JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive Then TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False) : Exit Sub
                    End With
                End If

                'VALUE - calculate the NPSHa to NPSHr ratio
                Dim Head1() As Double = New Double(NumDataObjs) {}
                Dim TempHead() As Double = New Double(NumDataObjs) {}
                ' Unlike the absolute margin, both recursive calls here pass ConvertUnits False.
                ' The ratio is therefore formed from unconverted values and carries no unit; for
                ' example, NPSHA 30 over NPSHR 20 gives 1.5.
                GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, Head1, pumpsumOutputEnum.pumpsumNPSHA, Units, Index, ViscDataExist, False, TimeStep, UseOutputFile)
                GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, TempHead, pumpsumOutputEnum.pumpsumNPSHR, Units, Index, ViscDataExist, False, TimeStep, UseOutputFile)
                For nRow = GetFirstRow To GetLastRow
                    ' A zero NPSHR gives the flag, so the division never runs with a zero divisor.
                    If Head1(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) And TempHead(nRow) > Common_Mod.GetSpecialOutputFlags(0, True) And TempHead(nRow) <> 0.0# Then
                        TempArray(nRow) = (Head1(nRow) / TempHead(nRow))
                    Else
                        'VALUE OR SPECIAL CONDITION
                        TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                    End If
                Next nRow
            ' Reliability factors are produced only for junctions that are open, not Condition2,
            ' have no JctClosedBy entry, and pass IsPumpOKForReliability. RFr is CalcRFr applied
            ' to the pump's GetSpeedRatio, scaled by the decimal factor.
            Case pumpsumOutputEnum.pumpsumRFr                                        'pump speed ratio
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_decimal(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumRFr, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        With JctObj(Jct)
                            If .SpecialConditionSolver = JctSpecConditionEnum.CondOpen Or .SpecialConditionSolver = JctSpecConditionEnum.Condition2 Or (.JctClosedBy <> vbNullString) Then
                                'CLOSED OR CONDITION 2
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf IsPumpOKForReliability(Jct) = False Then
                                'PUMP IS NOT READY FOR RELIABILITY ANALYSIS
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            Else

                                'VALUE
                                TempArray(nRow) = ConvFactor * CalcRFr(.JPump.GetSpeedRatio)
                            End If
                        End With

                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow
            Case pumpsumOutputEnum.pumpsumRFq
                'pump available flow capacity ratio
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_decimal(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumRFq, TimeStep, ReadFromFile, Jct, ObjTotal)
                    ' RFq needs two inputs: the row's percent of BEP and the first pipe's flow in
                    ' gal/min.
                    If Jct > 0 Then
                        If JctObj(Jct).SpecialConditionSolver = JctSpecConditionEnum.CondOpen Or JctObj(Jct).SpecialConditionSolver = JctSpecConditionEnum.Condition2 Or (JctObj(Jct).JctClosedBy <> vbNullString) Then
                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                        ElseIf IsPumpOKForReliability(Jct) = False Then
                            'PUMP IS NOT READY FOR RELIABILITY ANALYSIS
                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                        Else
                            'VALUE

                            'Calc pump flow as percent of BEP
                            Call GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, TempArray, pumpsumOutputEnum.pumpsumPctBEP, "decimal", nRow, ViscDataExist, True, TimeStep, UseOutputFile)

                            ' The recursive pumpsumPctBEP call just above ran with Index nRow and
                            ' units "decimal", so it wrote only TempArray(nRow), which now holds
                            ' that row's flow-to-BEP ratio. That ratio is read back as CalcRFq's
                            ' first argument and then overwritten by the final factor.
                            Dim PipeIndex As Integer = JctObj(Jct).PipeIndex(1)
                            'Converting Pipe Mass Flow to Volume Flow in units of gal/min used in the reliability data
                            Dim CompareQ As Double = PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho * Units_Mod.Convert_From_CFS("gal/min")

                            ' CalcRFq takes the ratio and the gal/min flow, and its result is
                            ' scaled by the decimal factor. If the nested call returned a flag,
                            ' that flag is what CalcRFq receives.
                            TempArray(nRow) = ConvFactor * CalcRFq(TempArray(nRow), CompareQ)
                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow
            ' RFd comes from CalcRFd, given the pump's speed ratio and impeller diameter ratio,
            ' under the same open and reliability checks as RFr.
            Case pumpsumOutputEnum.pumpsumRFd
                'pump impeller diameter ratio
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_decimal(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumRFd, TimeStep, ReadFromFile, Jct, ObjTotal)
                    If Jct > 0 Then
                        If JctObj(Jct).SpecialConditionSolver = JctSpecConditionEnum.CondOpen Or JctObj(Jct).SpecialConditionSolver = JctSpecConditionEnum.Condition2 Or (JctObj(Jct).JctClosedBy <> vbNullString) Then
                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                        ElseIf IsPumpOKForReliability(Jct) = False Then
                            'PUMP IS NOT READY FOR RELIABILITY ANALYSIS
                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                        Else
                            'VALUE
                            TempArray(nRow) = ConvFactor * CalcRFd(JctObj(Jct).JPump.GetSpeedRatio, JctObj(Jct).JPump.GetImpellerDiameterRatio)

                        End If
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow

            ' The total factor is the product of RFr, RFq and RFd, each computed by a single-row
            ' recursive call that reuses TempArray(nRow) as its exchange slot. For example, 0.9,
            ' 0.8 and 0.95 give 0.684.
            Case pumpsumOutputEnum.pumpsumRFt
                'Pump total reliability factor from multiplied factors

                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_decimal(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumRFt, TimeStep, ReadFromFile, Jct, ObjTotal)
                    If Jct > 0 Then
                        If JctObj(Jct).SpecialConditionSolver = JctSpecConditionEnum.CondOpen Or JctObj(Jct).SpecialConditionSolver = JctSpecConditionEnum.Condition2 Or (JctObj(Jct).JctClosedBy <> vbNullString) Then
                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                        ElseIf IsPumpOKForReliability(Jct) = False Then
                            'PUMP IS NOT READY FOR RELIABILITY ANALYSIS
                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                        Else
                            'VALUE

                            'GET TOTAL
                            Call GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, TempArray, pumpsumOutputEnum.pumpsumRFr, "decimal", nRow, ViscDataExist, True, TimeStep, UseOutputFile)
                            Dim CompareDataValue As Double
                            ' Each recursive call overwrites TempArray(nRow), so every factor is
                            ' read out immediately after its own call and before the next one.
                            CompareDataValue = TempArray(nRow)

                            Call GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, TempArray, pumpsumOutputEnum.pumpsumRFq, "decimal", nRow, ViscDataExist, True, TimeStep, UseOutputFile)
                            CompareDataValue *= TempArray(nRow)

                            Call GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, TempArray, pumpsumOutputEnum.pumpsumRFd, "decimal", nRow, ViscDataExist, True, TimeStep, UseOutputFile)
                            CompareDataValue *= TempArray(nRow)

                            ' All three nested calls used "decimal" units, so ConvFactor is
                            ' applied once, to the product.
                            TempArray(nRow) = ConvFactor * CompareDataValue
                        End If

                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow
            ' Four pressure outputs share this branch. InOutJctPress columns 1 to 4 supply inlet
            ' static, outlet static, inlet stagnation and outlet stagnation values. PATRow records
            ' whether the inlet (1) or outlet (2) elevation is used for ambient pressure.
            Case pumpsumOutputEnum.pumpsumPStaticIn, pumpsumOutputEnum.pumpsumPStaticOut, pumpsumOutputEnum.pumpsumPStagIn, pumpsumOutputEnum.pumpsumPStagOut
                'KLUDGE?
                Dim TempSingle As Single
                Dim PATRow As Integer
                Dim PressureAmbient As Single
                Dim JctRow As Integer
                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, OutType, TimeStep, ReadFromFile, Jct, ObjTotal)
                    If Jct > 0 Then
                        With JctObj(Jct)
                            Select Case OutType
                                Case pumpsumOutputEnum.pumpsumPStaticIn
                                    'PUMP, INLET STATIC PRESSURE
                                    TempSingle = InOutJctPress(Jct, 1)
                                    PATRow = 1
                                Case pumpsumOutputEnum.pumpsumPStaticOut
                                    'PUMP, OUTLET STATIC PRESSURE
                                    TempSingle = InOutJctPress(Jct, 2)
                                    PATRow = 2
                                Case pumpsumOutputEnum.pumpsumPStagIn
                                    'PUMP, INLET STAGNATION PRESSURE
                                    TempSingle = InOutJctPress(Jct, 3)
                                    PATRow = 1
                                Case pumpsumOutputEnum.pumpsumPStagOut
                                    'PUMP, OUTLET STAGNATION PRESSURE
                                    TempSingle = InOutJctPress(Jct, 4)
                                    PATRow = 2
                            End Select


                            ' Live pressures are treated as psia. For non-absolute output units,
                            ' the ambient pressure at the chosen junction elevation is obtained
                            ' from GetPAmbientAt and handed to ConvertPressure; absolute units
                            ' pass an ambient of 0.
                            If TempSingle > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                'VALUE
                                If ConvertUnits Then
                                    If Not Units_Mod.IsPressAbsolute(Units) Then
                                        PressureAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .JctElevation(PATRow), 0)
                                    Else
                                        PressureAmbient = 0
                                    End If
                                    TempArray(nRow) = Units_Mod.ConvertPressure(TempSingle, "psia", Units, PressureAmbient)
                                Else
                                    TempArray(nRow) = TempSingle
                                End If

                            Else
                                ' Values at or below the threshold are not copied. A junction
                                ' whose ModelStatus is at or beyond JctStatusSolutionIterative
                                ' gets GetSpecialOutputFlags(4, False); all others get
                                ' GetSpecialOutputFlags(3, False).
                                If .ModelStatus >= JctModelStatusEnum.JctStatusSolutionIterative Then
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(4, False)
                                Else
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                End If
                            End If
                        End With
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits Then
                                If Not Units_Mod.IsPressAbsolute(Units) Then
                                    'KLUDGE? IMPROVE PROGRAM STRUCTURE TO SET UP VARS AT BEGINNING WITHOUT LOOP
                                    Select Case OutType
                                        ' PATRow is recomputed here because the live block that
                                        ' normally sets it is skipped on the stored-value path.
                                        Case pumpsumOutputEnum.pumpsumPStaticIn
                                            PATRow = 1
                                        Case pumpsumOutputEnum.pumpsumPStaticOut
                                            PATRow = 2
                                        Case pumpsumOutputEnum.pumpsumPStagIn
                                            PATRow = 1
                                        Case pumpsumOutputEnum.pumpsumPStagOut
                                            PATRow = 2
                                    End Select

                                    ' Stored pressures use the ambient pressure saved in the
                                    ' junction output rather than one recomputed from elevation.
                                    ' JctRow maps this pump row to its junction output row:
                                    ' through the object tag and scenario index for whole-table
                                    ' requests, and through RowPumpIndex otherwise.
                                    If Index = -1 Then
                                        JctRow = MSJctOutput.GetRowFromTag(MSPumpSumOutput.ObjTag(nRow), MSPumpSumOutput.ScenIndex(nRow))
                                    Else
                                        JctRow = RowPumpIndex(nRow)
                                    End If

                                    If PATRow = 1 Then  'PIn
                                        ' Besides filling PressureAmbient from the junction's
                                        ' stored inlet or outlet ambient pressure, this call also
                                        ' overwrites Jct. Jct is set again at the top of the next
                                        ' row.
                                        GetJctIndexOrValueFromOutFile(Index, JctRow, OutputParameters.pParameterJunctionFirstPressureAmbient, TimeStep, ReadFromFile, Jct, PressureAmbient)
                                    Else   'POut
                                        GetJctIndexOrValueFromOutFile(Index, JctRow, OutputParameters.pParameterJunctionSecondPressureAmbient, TimeStep, ReadFromFile, Jct, PressureAmbient)
                                    End If
                                Else
                                    PressureAmbient = 0
                                End If
                                ' ObjTotal is converted from psia using the ambient pressure just
                                ' fetched, or 0 for absolute units.
                                TempArray(nRow) = Units_Mod.ConvertPressure(ObjTotal, "psia", Units, PressureAmbient)
                            Else
                                TempArray(nRow) = ObjTotal
                            End If
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow
            ' Accelerating head is reported only for PumpStation pumps with CalcPDAccHead set.
            ' CondOpen, Condition2 and every other pump category give the flag.
            Case pumpsumOutputEnum.pumpsumPDAccHead                                                'Output Pump Acclerating Head (pump-line)

                Dim PipeIndex As Integer
                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumPDAccHead, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        PipeIndex = JctObj(Jct).PipeIndex(1)
                        'GET PUMP-LINE VALUE OR CONDITION
                        'CONVERSION FACTOR IS IGNORED IF SPECIAL CONDITION IS DETECTED 
                        If ConvertUnits Then
                            ConvFactor = Units_Mod.Convert_From_Feet(Units)
                        Else
                            ConvFactor = 1.0!
                        End If

                        With JctObj(Jct)
                            If .SpecialConditionSolver = JctSpecConditionEnum.CondOpen Then
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                'RETURN SPECIAL CONDITION VALUE IF PUMP SPECIAL CONDITION EXISTS
                            ElseIf .SpecialConditionSolver = JctSpecConditionEnum.Condition2 Then
                                'DO NOT CORRECT FOR PRESSURE, PRESSURE IS CONDITION - NO INFO ON VELOCITY
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf .JPump.PumpCategory <> JctPumpCategoryEnum.PumpStation Then
                                'RETURN SPECIAL VALUE OF PATH IS FIXED OR CONTROL AND INLET OR OUTLET PIPE IS CLOSED
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf (.JPump.PumpCategory = JctPumpCategoryEnum.PumpStation) And (Not (.JPump.CalcPDAccHead)) Then
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf (.JPump.PumpCategory = JctPumpCategoryEnum.PumpStation) And (.JPump.OutputAccHeadTotal = 4.0!) Then
                                ' An OutputAccHeadTotal of exactly 4.0 yields
                                ' GetSpecialOutputFlags(4, False) instead of a scaled value.
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(4, False)
                            Else
                                ' Otherwise OutputAccHeadTotal is scaled by the feet factor, or by
                                ' 1 when not converting.
                                TempArray(nRow) = (ConvFactor * .JPump.OutputAccHeadTotal)
                            End If
                        End With
                    Else
                        'GET PUMP-LINE VALUE OR CONDITION
                        'VALUE OR SPECIAL CONDITION
                        If ConvertUnits Then
                            ' When ConvertUnits is False, ConvFactor keeps a value of 1 here,
                            ' either from before the Select or from a previous live row.
                            ConvFactor = Units_Mod.Convert_From_Feet(Units)
                        End If
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow
            ' AOR limits come from the pump's current configuration, using AORLowFlowFullSpeed or
            ' AORHighFlowFullSpeed. Configuration 0 gives the flag before PumpConfig is indexed; a
            ' closed junction or a limit of zero or less also gives the flag.
            Case pumpsumOutputEnum.pumpsumAORLower, pumpsumOutputEnum.pumpsumAORUpper
                'Get pump capacity (CQ curve) for AOR Flow
                'AOR FLOW IS REQUESTED IN CFS AND INCLUDED LB/S FOR CONTROL VALVES. COULD ADD METRIC OPTION IN FUTURE.

                If ConvertUnits Then
                    'English (cfs), Viscous (lbm/s)
                    ConvFactor = Units_Mod.Convert_From_CFS(Units)
                End If

                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, CommonNumbers.CInteger(OutType), TimeStep, ReadFromFile, Jct, ObjTotal)
                    'NO ADJUSTMENTS ARE ASSUMED
                    If Jct > 0 Then
                        With JctObj(Jct)
                            If JctObj(Jct).JPump.CurrentConfig = 0 Then
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            Else
                                '****************************************
                                'KLUDGE
                                Select Case OutType
                                    Case pumpsumOutputEnum.pumpsumAORLower
                                        TempFloat = JctObj(Jct).JPump.PumpConfig(JctObj(Jct).JPump.CurrentConfig).AORLowFlowFullSpeed
                                    Case pumpsumOutputEnum.pumpsumAORUpper
                                        TempFloat = JctObj(Jct).JPump.PumpConfig(JctObj(Jct).JPump.CurrentConfig).AORHighFlowFullSpeed
                                End Select
                                '****************************************

                                If .SpecialConditionSolver = JctSpecConditionEnum.CondOpen Or (.JctClosedBy <> vbNullString) Then
                                    'CLOSED
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                ElseIf TempFloat <= 0 Then
                                    'NO VALUE - CHECK
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                Else
                                    'VALUE
                                    Dim PipeIndex As Integer = .PipeIndex(1)
                                    With JctObj(Jct).JPump

                                        ' The limit is first converted out of the configuration's
                                        ' AORFlowUnits. FlowGas converts it to CFS; FlowViscous
                                        ' divides it by the first pipe's density and converts it
                                        ' to lbm/s. ConvFactor is applied last in both cases.
                                        Select Case .FlowType
                                            Case Pump_Mod.OutputFlowType.FlowGas
                                                TempArray(nRow) = TempFloat * Convert_To_CFS(.PumpConfig(.CurrentConfig).AORFlowUnits) * ConvFactor
                                            Case Pump_Mod.OutputFlowType.FlowViscous
                                                TempArray(nRow) = TempFloat / PipeObj(PipeIndex).rho * Convert_To_lbm_s(.PumpConfig(.CurrentConfig).AORFlowUnits, -1, -1) * ConvFactor
                                        End Select
                                    End With
                                End If
                            End If
                        End With
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow
            ' POR limits are stored as percentages of BEP flow. For example, PORLower 70 with a
            ' BEP of 200 gives 140, then the CFS factor is applied.
            Case pumpsumOutputEnum.pumpsumPORLower, pumpsumOutputEnum.pumpsumPORUpper
                'MOVE TO INITIALIZATION OF PUMP PARAM
                If ConvertUnits Then
                    'English (cfs), Viscous (lbm/s)
                    ConvFactor = Units_Mod.Convert_From_CFS(Units)
                End If

                Dim TempSingle As Single
                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, CommonNumbers.CInteger(OutType), TimeStep, ReadFromFile, Jct, ObjTotal)
                    If Jct > 0 Then
                        Dim PipeIndex As Integer = JctObj(Jct).PipeIndex(1)

                        With JctObj(Jct)
                            ' Configuration 0 is tested before PumpConfig is indexed.
                            If .JPump.CurrentConfig = 0 Then
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            Else
                                '****************************************
                                'KLUDGE
                                Select Case OutType
                                    Case pumpsumOutputEnum.pumpsumPORLower
                                        TempSingle = .JPump.PumpConfig(.JPump.CurrentConfig).PORLower
                                    Case pumpsumOutputEnum.pumpsumPORUpper
                                        TempSingle = .JPump.PumpConfig(.JPump.CurrentConfig).PORUpper
                                End Select
                                '****************************************
                                If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Or (.JctClosedBy <> vbNullString) Then
                                    'CLOSED OR CONDITION 2
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                ElseIf TempSingle <= 0.0! Then
                                    'NO VALUE - CHECK
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                Else
                                    ' Pump type and category are checked only after the closure
                                    ' and positive-limit tests, but any failure still yields the
                                    ' flag.
                                    If (.JPump.PumpType <> PumpTypeEnum.SinglePointPump) Then
                                        'ALL OTHER PUMPS EXCEPT SINGPLE POINT PUMP
                                        TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                    ElseIf (.JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive) Then
                                        TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                    Else
                                        'VALUE

                                        'QBEP is always given in flow units (gpm, cfs, lb/s, etc). 
                                        'no need to divide by rho 
                                        Dim BEPFLow As Single = .JPump.GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.None)

                                        ' A BEP of zero or less gives the flag instead of a limit.
                                        If BEPFLow > 0 Then
                                            TempArray(nRow) = (TempSingle / 100.0!) * BEPFLow * ConvFactor
                                        Else
                                            'KLUDGE?
                                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                        End If

                                    End If
                                End If
                            End If
                        End With
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow
            ' Inlet density is the first pipe's rho, scaled by the Convert_From_lbm_ft3 factor.
            ' Closed and Condition2 junctions give the flag, as does a density of zero or less.
            Case pumpsumOutputEnum.pumpsumRhoInlet
                If ConvertUnits Then
                    ConvFactor = Units_Mod.Convert_From_lbm_ft3(Units)
                End If

                Dim PipeIndex As Integer
                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumRhoInlet, TimeStep, ReadFromFile, Jct, ObjTotal)
                    If Jct > 0 Then
                        PipeIndex = JctObj(Jct).PipeIndex(1)

                        'GET INLET PIPE DENSITY
                        With JctObj(Jct)
                            If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Or (.JctClosedBy <> vbNullString) Then
                                'CLOSED OR CONDITION 2
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(nRow) = PipeObj(PipeIndex).rho
                                If TempArray(nRow) > 0.0! Then
                                    TempArray(nRow) = (TempArray(nRow) * ConvFactor)
                                Else
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                End If

                            End If
                        End With
                    Else
                        'VALUE OR SPECIAL CONDITION
                        If ObjTotal > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            TempArray(nRow) = (ConvFactor * ObjTotal)
                        Else
                            TempArray(nRow) = ObjTotal
                        End If
                    End If
                Next nRow
            ' RPM is never unit-converted. PDPump pumps report PD_SpeedRPM directly. Single-point,
            ' non-drive pumps multiply the current configuration's RPM by GetPumpSpeed; for
            ' example, 1800 times 0.9 gives 1620.
            Case pumpsumOutputEnum.pumpsumSpeedRPM                                        'Speed of Pump RPM
                For nRow = GetFirstRow To GetLastRow
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, nRow, RowPumpIndex, pumpsumOutputEnum.pumpsumSpeedRPM, TimeStep, ReadFromFile, Jct, ObjTotal)

                    'CONDITION
                    If Jct > 0 Then
                        With JctObj(Jct)
                            If (.SpecialConditionSolver = JctSpecConditionEnum.CondOpen) Or (.SpecialConditionSolver = JctSpecConditionEnum.Condition2) Then
                                'CLOSED OR CONDITION 2
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            ElseIf JctObj(Jct).JPump.PumpType = PumpTypeEnum.PDPump Then
                                ' The PDPump test comes before the SinglePointPump test, so
                                ' positive-displacement pumps are not sent to the flag by the type
                                ' test that follows.
                                TempArray(nRow) = JctObj(Jct).JPump.PD_SpeedRPM
                            ElseIf .JPump.PumpType <> PumpTypeEnum.SinglePointPump Then
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)

                            ElseIf .JPump.PumpCategory = JctPumpCategoryEnum.PumpSystemDrive Then
                                TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                            Else
                                'VALUE
                                If .JPump.CurrentConfig >= 1 Then
                                    ' The configuration index, the configuration object and a
                                    ' positive RPM are checked in turn, and failing any of them
                                    ' writes the flag.
                                    If .JPump.PumpConfig(.JPump.CurrentConfig) IsNot Nothing Then
                                        If .JPump.PumpConfig(.JPump.CurrentConfig).RPM > 0 Then
                                            TempArray(nRow) = (.JPump.PumpConfig(.JPump.CurrentConfig).RPM * GetPumpSpeed(Jct, False))
                                        Else
                                            TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                        End If
                                    Else
                                        TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                    End If
                                Else
                                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                                End If


                            End If
                        End With
                    Else
                        ' Stored RPM values are copied with no scaling and no threshold test.
                        TempArray(nRow) = ObjTotal
                    End If
                Next nRow
            ' Any OutType not handled above fills every row in range with the flag from
            ' GetSpecialOutputFlags(3, False).
            Case Else
                For nRow = GetFirstRow To GetLastRow
                    TempArray(nRow) = Common_Mod.GetSpecialOutputFlags(3, False)
                Next nRow
        End Select
    End Sub

End Module
