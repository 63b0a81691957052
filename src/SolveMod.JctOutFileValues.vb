' Resolves a junction or pump-summary output row into either a steady-state object index or a
' value read from a transient output file, and also gives junction restricted areas and a pipe's
' leg value. In the two lookup routines, Index -1 means OutputRow is a row of the multi-scenario
' output lists, and any other Index means OutputRow (or RowPumpIndex(OutputRow)) already gives the
' junction. A transient file is chosen in a fixed order: the scenario's own open file, then the
' common TransOutFile, else a not-modeled flag. On return, a positive JctIndex points into
' steady-state data, 0 means TransValue holds the answer, and -1 marks text-only output from
' another scenario.
Option Strict Off
Option Explicit On

Imports DevExpress.Utils.Extensions
Imports System.IO
Imports System.Math
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Columns
Imports EpanetNet4Wrapper
Imports DevExpress.Utils.Taskbar.Core
Imports pdsCommon.CommonConstants
Imports DevExpress.DXperience.Demos
Imports DevExpress.XtraTreeList
Imports pdsCommon.GeneralFunctions
Imports pdsCommon

Partial Module SolveMod

#Region "Public Declarations"

    '---------------------------------------------------------------------
    'DLL interface to internal modeling functions
    '---------------------------------------------------------------------


#End Region

#Region "Private Declarations"


    '*****************************************************************************
    'Get an Jct index of value for a specified single time step from the output file
    '*****************************************************************************

    'Private Declarations

#End Region

#Region "Solver Code"

    ''' <summary>
    ''' Both JctIndex and TransValue are outputs. The junction index is found first, then either a
    ''' transient value is read or the index is adjusted for steady-state display.
    ''' </summary>
    Private Sub GetJctIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef JctIndex As Integer, ByRef TransValue As Double)

        ' ******************************************************************************
        ' External call
        ' Called by:
        'RunTime_Forms.UpdateTabularAnimation
        'Mapping_Mod.SetMapFillValues
        'ImpLink_Mod.GetCalculationResults
        'See assoicated Sub: GetTankIndexFromOutFile
        ' ******************************************************************************

        Dim TransFileIndex As Integer

        ' ******************* Steady-state output ***************************
        If Index = -1 Then
            'Current scenario
            JctIndex = MSJctOutput(OutputRow)
            ' The row's scenario maps to a transient file number. Later branches read a number
            ' above 0 from MSOutputTransFile and 0 from the common TransOutFile.
            TransFileIndex = MSOutputTransFileIndex(MSJctOutput.MSOutScenIndex(OutputRow))
            ' Transient positions need not match steady-state indices, so the junction is looked
            ' up in that file by its Number tag. This is done only when MultiScenDisplay is 0.
            If TransFileIndex > 0 And GetDataFromTransientFile And ComponentData.OutputData.MultiScenDisplay = 0 Then
                JctIndex = GetTransFileIndexFromTag(TransFileIndex, TransObjTypeEnum.TransObjTypeJct, JctObj(JctIndex).Number, JctIndex)
            End If
        Else
            'Selected scenario
            JctIndex = OutputRow
        End If

        ' ******************* Get steady-state value ***************************
        If JctIndex > 0 Then
            If GetDataFromTransientFile Then
                ' For a selected scenario, the file comes from the current scenario rather than
                ' from the row.
                If Index >= 0 Then
                    'Selected result file
                    TransFileIndex = GetCurrentScenarioTransOutFileIndex()
                    If TransFileIndex > 0 Then
                        If MSOutputTransFile(TransFileIndex).FileIsOpen Then
                            JctIndex = GetTransFileIndexFromTag(TransFileIndex, TransObjTypeEnum.TransObjTypeJct, JctObj(JctIndex).Number, JctIndex)
                        Else
                            ' A scenario file that is not open falls back to the common file by
                            ' resetting to 0.
                            TransFileIndex = 0
                        End If
                    End If
                    If TransFileIndex = 0 Then
                        'Common result file
                        If TransOutFile.FileIsOpen Then
                            JctIndex = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypeJct, JctObj(JctIndex).Number, JctIndex) 'Common output file
                        Else
                            ' -1 means neither file is open, which gives the not-modeled flag
                            ' below.
                            TransFileIndex = -1
                        End If
                    End If
                End If
                ' For example, with Index 3, scenario file 2 closed and TransOutFile open,
                ' TransFileIndex ends at 0 and the value is read from TransOutFile at the
                ' tag-matched position.
                If TransFileIndex = 0 Then
                    'Current scenario
                    TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypeJct, JctIndex, OutType, 0, TimeStep, "None", True, 0)
                ElseIf TransFileIndex > 0 Then
                    'Selected scenario
                    TransValue = MSOutputTransFile(TransFileIndex).GetSingleValue(TransObjTypeEnum.TransObjTypeJct, JctIndex, OutType, 0, TimeStep, "None", True, 0)
                Else
                    'Scenario not solved
                    TransValue = GetSpecialOutputFlags(3, False) 'Not modeled in this scenario
                End If
                ' 0 tells the caller that the result is already in TransValue and must not be used
                ' as a steady-state index.
                JctIndex = 0
            Else
                TransValue = 0.0#
                ' Steady-state rows are re-pointed to the object's index within the current
                ' scenario.
                If Index = -1 Then
                    'Current scenario
                    JctIndex = MSJctOutput.CurrentScenarioObjIndex(OutputRow)
                    If ComponentData.JctOutputParams(OutType).TextOnlyOutput Then
                        ' Text-only output types can only be shown for the current scenario, so
                        ' rows from other scenarios return -1.
                        If MSJctOutput.ScenIndex(OutputRow) <> ComponentData.ScenarioMgr.CurrentNumber Then
                            JctIndex = -1
                        End If
                    End If
                End If
            End If
        Else
            ' A row with no junction (0 or below) gets the not-modeled flag, and JctIndex 0 so the
            ' caller uses TransValue.
            TransValue = GetSpecialOutputFlags(3, False) 'Not modeled in this scenario
            JctIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Pump-summary counterpart of the junction routine. JctIndex carries the junction, while i
    ''' carries the pump's position in the transient file.
    ''' </summary>
    Private Sub GetPumpSumJctIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef RowPumpIndex() As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef JctIndex As Integer, ByRef TransValue As Double)

        ' ******************************************************************************
        ' External call
        ' Called by:
        'RunTime_Forms.UpdateTabularAnimation
        'Mapping_Mod.SetMapFillValues
        'ImpLink_Mod.GetCalculationResults
        'See assoicated Sub: GetTankIndexFromOutFile
        ' ******************************************************************************

        Dim i As Integer, TransFileIndex As Integer

        ' ******************* Steady-state output ***************************
        If Index = -1 Then
            'Current scenario
            JctIndex = MSPumpSumOutput(OutputRow)
            ' For multi-scenario rows, i is taken straight from the row's ObjTypeIndex with no tag
            ' lookup. Unlike the junction routine, the file number is not remapped under
            ' MultiScenDisplay.
            i = MSPumpSumOutput.ObjTypeIndex(OutputRow)
            TransFileIndex = MSOutputTransFileIndex(MSPumpSumOutput.MSOutScenIndex(OutputRow))
        Else
            'Selected scenario
            JctIndex = RowPumpIndex(OutputRow)
        End If

        ' ******************* Get steady-state value ***************************
        If JctIndex > 0 Then
            If GetDataFromTransientFile Then
                If Index >= 0 Then
                    'Selected result file
                    TransFileIndex = GetCurrentScenarioTransOutFileIndex()
                    If TransFileIndex > 0 Then
                        If MSOutputTransFile(TransFileIndex).FileIsOpen Then
                            ' The pump is matched by the junction's Number under the pump object
                            ' type, so i and JctIndex index different tables.
                            i = GetTransFileIndexFromTag(TransFileIndex, TransObjTypeEnum.TransObjTypePump, (JctObj(JctIndex).Number), 0)
                        Else
                            TransFileIndex = 0
                        End If
                    End If
                    If TransFileIndex = 0 Then
                        'Common result file
                        If TransOutFile.FileIsOpen Then
                            i = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypePump, (JctObj(JctIndex).Number), 0) 'Common output file
                        Else
                            TransFileIndex = -1
                        End If
                    End If
                End If
                ' If Index is -1 and the row's file number is 0 or above 0, i from ObjTypeIndex is
                ' used as is.
                If TransFileIndex = 0 Then
                    'Current scenario
                    TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePump, i, OutType, 0, TimeStep, "None", True, 0)
                ElseIf TransFileIndex > 0 Then
                    'Selected scenario
                    TransValue = MSOutputTransFile(TransFileIndex).GetSingleValue(TransObjTypeEnum.TransObjTypePump, i, OutType, 0, TimeStep, "None", True, 0)
                Else
                    'Scenario not solved
                    TransValue = GetSpecialOutputFlags(3, False) 'Not modeled in this scenario
                End If
                ' 0 signals that TransValue holds the pump result.
                JctIndex = 0
            Else
                TransValue = 0.0#
                If Index = -1 Then
                    'Current scenario
                    JctIndex = MSPumpSumOutput.CurrentScenarioObjIndex(OutputRow)
                    If ComponentData.PumpSumOutputParams(OutType).TextOnlyOutput Then
                        If MSPumpSumOutput.ScenIndex(OutputRow) <> ComponentData.ScenarioMgr.CurrentNumber Then
                            ' Same text-only rule as for junctions, using the pump-summary output
                            ' parameters.
                            JctIndex = -1
                        End If
                    End If
                End If
            End If
        Else
            TransValue = GetSpecialOutputFlags(3, False) 'Not modeled in this scenario
            JctIndex = 0
        End If

    End Sub

    Private Sub GetTankSumJctIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, _
    ByRef RowTankIndex() As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, _
    ByRef JctIndex As Integer, ByRef TransValue As Double)
    End Sub


    ''' <summary>
    ''' Returns the restricted area in square feet for valve, orifice, screen, check valve and
    ''' relief valve junctions. Every other junction type returns 0.
    ''' </summary>
    Friend Function GetJctRestrictedArea(ByRef jct As Integer) As Double

        ' Stays 0 when the type is unmatched, its units are missing, or the area is 0 or negative.
        GetJctRestrictedArea = 0.0

        '03/17/2016 - removed check from following Select case - to streamline 
        Select Case JctObj(jct).JctType
            Case JunctionTypes.Valve
                With JctObj(jct).JValve
                    ' For example, a RestrictedArea of 2 returns 2 times the factor
                    ' Convert_To_Feet_Squared gives for its units. An area of 0 returns 0 even
                    ' with valid units.
                    If UnitsExist(.RestrictedAreaUnits) And .RestrictedArea > 0.0 Then GetJctRestrictedArea = .RestrictedArea * Convert_To_Feet_Squared(.RestrictedAreaUnits)
                End With
            Case JunctionTypes.Orifice
                With JctObj(jct).JOrifice
                    If UnitsExist(.RestrictedAreaUnits) And .RestrictedArea > 0.0 Then GetJctRestrictedArea = .RestrictedArea * Convert_To_Feet_Squared(.RestrictedAreaUnits)
                End With
            Case JunctionTypes.Screen
                With JctObj(jct).JScreen
                    If UnitsExist(.RestrictedAreaUnits) And .RestrictedArea > 0.0 Then GetJctRestrictedArea = .RestrictedArea * Convert_To_Feet_Squared(.RestrictedAreaUnits)
                End With
            Case JunctionTypes.CheckValve
                With JctObj(jct).JCheckValve
                    If UnitsExist(.RestrictedAreaUnits) And .RestrictedArea > 0.0 Then GetJctRestrictedArea = .RestrictedArea * Convert_To_Feet_Squared(.RestrictedAreaUnits)
                End With
            Case JunctionTypes.ReliefValve
                With JctObj(jct).JReliefValve
                    If UnitsExist(.RestrictedAreaUnits) And .RestrictedArea > 0.0 Then GetJctRestrictedArea = .RestrictedArea * Convert_To_Feet_Squared(.RestrictedAreaUnits)
                End With
        End Select

    End Function


#End Region

    ''' <summary>
    ''' Returns the pipe's PipeInWhichLeg value unchanged. It returns 0 when reading it raises an
    ''' error while ErrorTrap is set.
    ''' </summary>
    Friend Function GetPipeInLeg(ByRef PipeIndex As Integer) As Integer

        '*************************************************************************
        'Purpose: If pipe is connected to a tanker discharge/landing header line
        'GetPipeInLeg=0=No    Return 0 only for parent pipes for open ends in a multi-discharge line
        'GetPipeInLeg=1=Yes
        '*************************************************************************

        If ErrorTrap Then
            ' Without ErrorTrap, a bad PipeIndex raises its error to the caller instead of
            ' returning 0.
            On Error Resume Next
        End If
        ' Clearing first stops an earlier, unrelated error from forcing a 0 result.
        Err.Clear()

        GetPipeInLeg = PipeObj(PipeIndex).PipeInWhichLeg

        ' Under Resume Next a failed read leaves the result at its default, and this sets it to 0
        ' explicitly.
        If Err.Number <> 0 Then GetPipeInLeg = 0

    End Function
End Module
