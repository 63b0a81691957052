' Fills tank summary output columns, taking each row's value either from a live tank junction
' object or from a transient output file. GetTankSumOutputVars first settles the time step and
' whether the file is the source, then picks the row range from Index. It loops over those rows
' for the requested output type, calling GetTankSumJctIndexOrValueFromOutFile to get either a
' positive junction index or a ready value in TransValue. Live values come from JctObj and are
' converted. File values are scaled only when above the GetSpecialOutputFlags(0, True) threshold.
' GetValveSumJctIndexOrValueFromOutFile resolves valve rows, falling back from the scenario's file
' to TransOutFile and then to a flag value.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports vb = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid.Util.MatrixExpressionParser
Imports Northwoods.Go
Imports Northwoods.GoXWPF
Imports System.Collections.Generic
Imports System.Linq
Imports System.Management
Imports System.Runtime.CompilerServices
Imports EGIS.ShapeFileLib
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Dsp.Filters
Imports Northwoods.Go.LayeredDigraphLayout


Partial Module SolveMod

    ''' <summary>
    ''' Resolves one valve summary row into two outputs. A positive JctIndex means the caller should
    ''' read the live junction object. Otherwise JctIndex is 0 or -1 and TransValue holds the value
    ''' to show, which is either a value read from a transient file or a flag.
    ''' </summary>
    Private Sub GetValveSumJctIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef RowValveIndex() As Integer, ByRef OutType As Integer, _
                                                      ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef JctIndex As Integer, ByRef TransValue As Double)

        Dim ObjNumber As Integer
        Dim ObjIndex As Integer
        Dim FileIndex As Integer

        ' For the all-scenario total (Index = -1), the junction, the file object index and the
        ' file index all come from the MSValveSumOutput tables for this row rather than from
        ' RowValveIndex.
        If Index = -1 Then ' Current Index is -1 for the total case 
            JctIndex = Math.Abs(MSValveSumOutput.MSOutputObjectIndex(OutputRow))
            ObjIndex = MSValveSumOutput.ObjTypeIndex(OutputRow)
            FileIndex = MSOutputTransFileIndex(MSValveSumOutput.MSOutScenIndex(OutputRow))
        Else
            ' The sign of RowValveIndex carries through to the tag number: a row value of -5 gives
            ' JctIndex 5 and ObjNumber equal to minus JctObj(5).Number, which
            ' GetTransFileIndexFromTag then uses for lookup.
            If RowValveIndex(OutputRow) > 0 Then
                JctIndex = RowValveIndex(OutputRow)
                ObjNumber = JctObj(JctIndex).Number
            Else
                JctIndex = Math.Abs(RowValveIndex(OutputRow))
                ObjNumber = -1 * JctObj(JctIndex).Number
            End If
        End If
        ' A JctIndex of zero or less marks a heading row, which gets a flag value and no junction.
        If JctIndex > 0 Then
            If GetDataFromTransientFile Then
                ' Skipped when Index is negative, so the FileIndex and ObjIndex already taken from
                ' the MSValveSumOutput tables are kept for total rows.
                If Not Index < 0 Then
                    FileIndex = GetCurrentScenarioTransOutFileIndex()
                    ' A scenario file is used only if it is open; a closed one drops FileIndex to
                    ' 0 so that the main TransOutFile is tried next.
                    If FileIndex > 0 Then
                        If MSOutputTransFile(FileIndex).FileIsOpen Then
                            ObjIndex = GetTransFileIndexFromTag(FileIndex, TransObjTypeEnum.TransObjTypeValve, ObjNumber, 0)
                        Else
                            FileIndex = 0
                        End If
                    End If
                    ' Fallback chain: for example, scenario file 2 closed leads to TransOutFile,
                    ' and if that is also closed FileIndex becomes -1 and the row gets a flag
                    ' value.
                    If FileIndex = 0 Then
                        If TransOutFile.FileIsOpen Then
                            ObjIndex = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypeValve, ObjNumber, 0)
                        Else
                            FileIndex = -1
                        End If
                    End If
                End If
                ' FileIndex picks the source. 0 reads the main TransOutFile, a positive value
                ' reads that entry of MSOutputTransFile, and -1 returns flag 3.
                If FileIndex = 0 Then
                    TransValue = CDbl(TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypeValve, ObjIndex, OutType, 0.0#, TimeStep, "None", True, 0))
                ElseIf FileIndex > 0 Then
                    TransValue = CDbl(MSOutputTransFile(FileIndex).GetSingleValue(TransObjTypeEnum.TransObjTypeValve, ObjIndex, OutType, 0.0#, TimeStep, "None", True, 0))
                Else
                    TransValue = CDbl(GetSpecialOutputFlags(3, False))
                End If
                ' Clearing JctIndex tells the caller to use TransValue rather than a junction
                ' object.
                JctIndex = 0
            Else
                ' For live data TransValue is reset to zero, so a caller that gets a non-positive
                ' JctIndex here reads 0.
                TransValue = 0.0#
                If Index = -1 Then ' Valve summary for last times and/or total times across all scenarios
                    ' For total rows the live junction comes from the row's current-scenario
                    ' object index, not from the file object index set earlier.
                    JctIndex = Math.Abs(MSValveSumOutput.CurrentScenarioObjIndex(OutputRow))
                    ' If text only output
                    If ValveSumOutputParams(OutType).TextOnlyOutput Then
                        ' In text-only output, rows that belong to scenarios other than the
                        ' current one get JctIndex -1. The caller then falls through to
                        ' TransValue, which is 0.
                        If MSValveSumOutput.ScenIndex(OutputRow) = ScenarioMgr.CurrentNumber Then ' close valves of non-active scenarrios
                        Else
                            JctIndex = (-1)
                        End If
                    End If
                End If
            End If
        Else ' At the heading row
            ' A heading row gets the flag 3 value and no junction, so the caller writes the flag
            ' directly.
            TransValue = CDbl(GetSpecialOutputFlags(3, False))
            JctIndex = 0
        End If


    End Sub


    ''' <summary>
    ''' Gets values for tank summary output
    ''' </summary>
    ''' <param name="NumDataObjs">Number of junctions requested</param>
    ''' <param name="RowTankIndex">List of tank indexes</param>
    ''' <param name="TempArray">Array of data for return</param>
    ''' <param name="OutType">Output type to retrieve</param>
    ''' <param name="Units">Units string for return used in conversions</param>
    ''' <param name="Index">Current scenario if >= 0, total of all scenarios if -1</param>
    ''' <param name="ConvertUnits">Should data be converted to requested units</param>
    ''' <param name="TimeStep">Current time step if >= 0, last time step if -1</param>
    ''' <param name="UseOutputFile">Read data from the transient output files</param>
    Friend Sub GetTankSumOutputVars(ByRef NumDataObjs As Integer, ByRef RowTankIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional UseOutputFile As Boolean = False)

        ' Filled and used only by the volume change and mass change cases, where it is indexed by
        ' junction number.
        Dim TransientValue() As Double
        Dim i As Integer
        Dim StartIndex As Integer
        Dim EndIndex As Integer
        Dim Multiplier As Single
        Dim JctIndex As Integer
        Dim TransValue As Double
        Dim GetDataFromTransientFile As Boolean

        ' Settles the time step before any reads. Steady and waterhammer runs use step 0 for
        ' totals read from file and -1 otherwise. Other analyses take the output form's current
        ' step when -1 is passed with file reading on.
        GetDataFromTransientFile = UseOutputFile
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
            ' Example: TimeStep -1 with UseOutputFile True becomes FORMOutput.CurrentStep, such as
            ' 12. That is not negative, so the file stays the source.
            If TimeStep = -1 And GetDataFromTransientFile Then
                TimeStep = FORMOutput.CurrentStep
            End If
            ' Any explicit step of zero or more forces file reading in this branch, even if
            ' UseOutputFile was False, because live objects hold only the latest state.
            If Not TimeStep < 0 Then
                GetDataFromTransientFile = True
            End If
        End If

        ' Row range: Index 3 fills only row 3; Index -1 fills rows 1 to MSTankSumOutput.NumItems;
        ' Index 0 fills rows 1 to NumDataObjs. TempArray must be sized to cover the upper bound.
        If Index > 0 Then 'If Index = -1 then Output at all tanks will be written.
            StartIndex = Index
            EndIndex = Index
        Else
            If Index = -1 Then
                StartIndex = 1
                EndIndex = MSTankSumOutput.NumItems
            Else
                StartIndex = 1
                EndIndex = NumDataObjs
            End If
        End If

        ' With conversion on, each case sets Multiplier itself, and the pressure and temperature
        ' cases use converter calls instead of Multiplier.
        If Not ConvertUnits Then
            Multiplier = 1.0F
        End If
        Select Case OutType
            ' Live rows report the initial liquid elevation stored in feet.
            Case 4 'Water surface elevation - special handling for text only option
                If ConvertUnits Then Multiplier = Convert_From_Feet(Units)
                For i = StartIndex To EndIndex 'Tank number
                    GetTankSumJctIndexOrValueFromOutFile(Index, i, RowTankIndex, OutType, TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        TempArray(i) = Multiplier * JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                    Else
                        ' This threshold test recurs in every case: only file values above
                        ' GetSpecialOutputFlags(0, True) are scaled, and anything at or below it
                        ' is copied unchanged so that flag values are not altered by unit
                        ' conversion.
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Multiplier * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i
            ' Pressure is converted from psia by ConvertPressure. File values go through the same
            ' conversion as live ones when above the threshold.
            Case 5 'Surface Pressure 
                For i = StartIndex To EndIndex 'Tank number
                    GetTankSumJctIndexOrValueFromOutFile(Index, i, RowTankIndex, OutType, TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        TempArray(i) = JctObj(JctIndex).JTank.SurfacePressureSolver
                        If ConvertUnits Then TempArray(i) = ConvertPressure(CSng(TempArray(i)), "psia", Units, -1)
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = TransValue
                            If ConvertUnits Then TempArray(i) = ConvertPressure(CSng(TempArray(i)), "psia", Units, -1)
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i
            ' Temperature uses ConvertTemperature with an empty source unit string for both live
            ' and file values.
            Case 13 'Temperature
                For i = StartIndex To EndIndex 'Tank number
                    GetTankSumJctIndexOrValueFromOutFile(Index, i, RowTankIndex, OutType, TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        TempArray(i) = JctObj(JctIndex).JTank.TemperatureSolver
                        If ConvertUnits Then TempArray(i) = ConvertTemperature(CSng(TempArray(i)), "", Units)
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = TransValue
                            If ConvertUnits Then TempArray(i) = ConvertTemperature(CSng(TempArray(i)), "", Units)
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i
            Case 6 'Gas Volume (ft3)
                If ConvertUnits Then Multiplier = Convert_From_Feet_Cubed(Units)
                For i = StartIndex To EndIndex 'Tank number
                    GetTankSumJctIndexOrValueFromOutFile(Index, i, RowTankIndex, OutType, TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        ' Gas volume is reported only for TankType 2; any other tank type gets the
                        ' flag 3 value.
                        If Not (JctObj(JctIndex).JTank.TankType = 2) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = Multiplier * JctObj(JctIndex).JTank.LastGasVolumeFt3
                        End If
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Multiplier * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i
            Case 7 'liquid Volume (ft3)
                If ConvertUnits Then Multiplier = Convert_From_Feet_Cubed(Units)
                For i = StartIndex To EndIndex 'Tank number
                    GetTankSumJctIndexOrValueFromOutFile(Index, i, RowTankIndex, OutType, TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        ' Liquid volume, liquid mass and gas mass all give the flag 3 value for
                        ' TankType 0 tanks.
                        If JctObj(JctIndex).JTank.TankType = 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = Multiplier * JctObj(JctIndex).JTank.LastLiquidVolumeFt3
                        End If
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Multiplier * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i
            Case 8 'liquid Mass (lb)
                If ConvertUnits Then Multiplier = Convert_From_lbm(Units)
                For i = StartIndex To EndIndex 'Tank number
                    GetTankSumJctIndexOrValueFromOutFile(Index, i, RowTankIndex, OutType, TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType = 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            With JctObj(JctIndex).JTank
                                ' Mass is volume times density before unit scaling, for example 10
                                ' ft3 at 62.4 lbm/ft3 gives 624 lbm.
                                TempArray(i) = Multiplier * .LastLiquidVolumeFt3 * .TankDensity
                            End With
                        End If
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Multiplier * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i
            Case 14 'gas Mass (lb)
                If ConvertUnits Then Multiplier = Convert_From_lbm(Units)
                For i = StartIndex To EndIndex 'Tank number
                    GetTankSumJctIndexOrValueFromOutFile(Index, i, RowTankIndex, OutType, TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType = 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            ' Gas mass for live rows is read from TransientTankMass.
                            TempArray(i) = Multiplier * JctObj(JctIndex).JTank.TransientTankMass
                        End If
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Multiplier * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i
            Case 9 'Total Inflow for each tank this is consistent with the right click menu and the tank maintenance dialog (user supplied inflows/outflows)
                If ConvertUnits Then Multiplier = Convert_From_CFS(Units)
                For i = StartIndex To EndIndex 'Tank number
                    GetTankSumJctIndexOrValueFromOutFile(Index, i, RowTankIndex, OutType, TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        ' The live FlowImbalance result is negated to report inflow as positive.
                        ' File values are scaled without negation.
                        TempArray(i) = -Multiplier * FlowImbalance(JctIndex, 0, False)
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Multiplier * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i
            Case 10 'Total surge for each tank this is consistent with the right click menu and the tank maintenance dialog (from both nozzles and user supplied inflows/outflows)
                If ConvertUnits Then Multiplier = Convert_from_lbm_s(Units, -1, -1, -1)
                For i = StartIndex To EndIndex 'Tank number
                    GetTankSumJctIndexOrValueFromOutFile(Index, i, RowTankIndex, OutType, TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        ' Uses FlowImbalance mode 1, converted with the lbm/s converter, and
                        ' negated like the inflow case.
                        TempArray(i) = -Multiplier * FlowImbalance(JctIndex, 1, False)
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            ' With multi-scenario display set to 1, rows from a scenario other
                            ' than the current one show the flag 3 value when the units are a
                            ' standard or normal flow unit, instead of scaling the file value.
                            If OutputData.MultiScenDisplay = 1 AndAlso MSOutputScenarioIndex(MSTankSumOutput.MSOutScenIndex(i)) <> ScenarioMgr.CurrentNumber AndAlso
                               IsStdNormFlow(Units) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(i) = Multiplier * TransValue
                            End If
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i
            Case 11 'Volume change (ft3) if at initial time this will be zero (no previous value), if steady state value will be zero.
                If ConvertUnits Then Multiplier = Convert_From_Feet_Cubed(Units)
                ' ReDim leaves every entry at zero, so junctions not filled by GetJctOutputVars
                ' read as 0.
                ReDim TransientValue(MaxJctIndex)
                ' Live change values are fetched only for XTS transient runs at a non-zero step
                ' for a scenario Index of zero or more. Totals and file reads rely on TransValue
                ' instead.
                If Not GetDataFromTransientFile And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And TimeStep <> 0 And Index >= 0 Then
                    GetJctOutputVars(TransientValue, 56, "", Index, False, -1, False, 3, True)
                End If
                For i = StartIndex To EndIndex 'Tank number
                    GetTankSumJctIndexOrValueFromOutFile(Index, i, RowTankIndex, OutType, TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    ' Steady runs have no change to report and get the flag 3 value. Step 0
                    ' reports zero because there is no previous value to compare with.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(i) = 0.0#
                        Else
                            If JctIndex > 0 Then
                                ' For live rows the change comes from the junction-indexed
                                ' TransientValue array, not from the tank object, and gets the
                                ' same threshold test.
                                If TransientValue(JctIndex) > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = Multiplier * TransientValue(JctIndex)
                                Else
                                    TempArray(i) = TransientValue(JctIndex)
                                End If
                            Else
                                If TransValue > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = Multiplier * TransValue
                                Else
                                    TempArray(i) = TransValue
                                End If
                            End If
                        End If
                    End If
                Next i
            Case 12 'Mass change (lb) if at initial time this will be zero (no previous value)
                If ConvertUnits Then Multiplier = Convert_From_lbm(Units)
                ReDim TransientValue(MaxJctIndex)
                ' Same gating as the volume change case, but GetJctOutputVars is called with
                ' output type 55 for mass change.
                If Not GetDataFromTransientFile And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And TimeStep <> 0 And Index >= 0 Then
                    GetJctOutputVars(TransientValue, 55, "", Index, False, -1, False, 3, True)
                End If
                For i = StartIndex To EndIndex 'Tank number
                    GetTankSumJctIndexOrValueFromOutFile(Index, i, RowTankIndex, OutType, TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(i) = 0.0#
                        Else
                            If JctIndex > 0 Then
                                If TransientValue(JctIndex) > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = Multiplier * TransientValue(JctIndex)
                                Else
                                    TempArray(i) = TransientValue(JctIndex)
                                End If
                            Else
                                If TransValue > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = Multiplier * TransValue
                                Else
                                    TempArray(i) = TransValue
                                End If
                            End If
                        End If
                    End If
                Next i
            Case 15 'Last Liquid or Initial Volume (ft3)
                If ConvertUnits Then Multiplier = Convert_From_Feet_Cubed(Units)
                For i = StartIndex To EndIndex 'Tank number
                    GetTankSumJctIndexOrValueFromOutFile(Index, i, RowTankIndex, OutType, TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        ' Only TankType 2 tanks get a value. The thermodynamic model decides which
                        ' volume is shown: KnownHeatAndVolume uses TransientVolume, and other
                        ' models use the solver's initial volume.
                        If Not (JctObj(JctIndex).JTank.TankType = 2) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            If JctObj(JctIndex).JTank.FiniteTankThermodynamics = Tank.FiniteTankThermodynamicType.KnownHeatAndVolume Then
                                TempArray(i) = Multiplier * JctObj(JctIndex).JTank.TransientVolume
                            Else
                                TempArray(i) = Multiplier * JctObj(JctIndex).JTank.InitialTankVolumeSolver
                            End If

                        End If
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Multiplier * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i
            ' Unlisted output types fill every row in the range with the flag 3 value.
            Case Else
                For i = StartIndex To EndIndex 'Tank number
                    TempArray(i) = GetSpecialOutputFlags(3, False)
                Next i
        End Select
    End Sub
    ''' <summary>
    ''' Takes the same parameters as GetTankSumOutputVars; its body is empty, so TempArray is
    ''' returned as passed in.
    ''' </summary>
    Friend Sub GetHexSumOutputVars(ByRef NumDataObjs As Integer, ByRef RowHexIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional ByVal UseOutputFile As Boolean = False)


    End Sub
    Private Sub GetHexSumJctIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef RowHexIndex() As Integer, ByRef OutType As Integer, _
                                                      ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef JctIndex As Integer, ByRef TransValue As Double)


    End Sub


End Module
