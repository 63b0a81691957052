' Maps warning levels and output parameters to display text, units and grid positions, clears each
' type's parameter selection flags, turns a scenario time into a transient step index, and builds
' output file names that no scenario already holds. Parameter lookups resolve a ParamID to its
' 1-based position in the OutputData display-order arrays through GetOutputParameterOrder, and
' GetOutputUnitsForType then reads that slot. File names start from the base name
' FileNameWithoutExtension("") returns. CreateDefaultOutfileName passes batch runs to
' GetAvailableOutputFilename, which calls OutputFileNameDifferentFromInput and
' OutputFileNameWithoutExtension to decide whether the active scenario's transient name can be
' reused. Option Compare Text makes every = and <> string comparison in this module ignore case,
' so the name-clash checks treat FILE1_1 and file1_1 as the same name.
Option Compare Text
Imports Microsoft.VisualBasic
Imports System
Imports ImpControls.Common.Strings
Imports System.Math
Imports System.Runtime.InteropServices
Imports ImpControls.Common.Files
Imports System.IO
Imports ImpControls.Common.Graphs
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports ImpControls.Common.Numbers
Imports System.Collections.Generic
Imports C1.C1Excel
Imports Microsoft.VisualBasic.ApplicationServices
Partial Module Output_Mod
    ''' <summary>
    ''' Turns a warning level into the label shown to the user; each enum member has a fixed label,
    ''' and any other value gets a generic text rather than an exception.
    ''' </summary>
    Friend Function GetWarningLevelText(ByVal WarningLevel As warninglevelEnum) As String
        
        Select Case WarningLevel
            Case warninglevelEnum.warninglevelNone : Return "None"
            Case warninglevelEnum.warninglevelInfo : Return "Information"
            Case warninglevelEnum.warninglevelCaution : Return "Caution"
            Case warninglevelEnum.warninglevelRecommendation : Return "Recommendation"
            Case warninglevelEnum.warninglevelWarning : Return "Warning"
            Case warninglevelEnum.warninglevelCritical : Return "Critical"
            Case warninglevelEnum.warninglevelError : Return "Error"
            Case warninglevelEnum.warninglevelDesignAlert
                Return "Design Alert"
            ' This also covers integer values cast to the enum that match none of its members.
            Case Else : Return "Unknown Warning Level"
        End Select
    End Function
    
    ''' <summary>
    ''' Sets Selected to False on every entry of the chosen type's output parameter table, so the
    ''' next selection starts empty. Each loop runs from 1 to a fixed count (196 for pipes, 69 for
    ''' junctions, 55 for pumps, 26 for valves, 16 for tanks and force sets, 88 for slurry), so
    ''' element 0 is never touched and the counts must match the table sizes or the loop fails or
    ''' leaves entries set. ObjType is passed ByRef but is not changed.
    ''' </summary>
    Friend Sub ClearOutParamSelected(ByRef ObjType As objtypesEnum)
        Dim ii As Integer
        Select Case ObjType
            ' The steady and transient tables of a type share one count, so both loops stop at the
            ' same index.
            Case objtypesEnum.objtypePipe : For ii = 1 To 196 : PipeOutputParams(ii).Selected = False : Next ii
            Case objtypesEnum.objtypePipeTransient : For ii = 1 To 196 : PipeTransOutputParams(ii).Selected = False : Next ii
            Case objtypesEnum.objtypeJct : For ii = 1 To 69 : JctOutputParams(ii).Selected = False : Next ii
            Case objtypesEnum.objtypeJctTransient : For ii = 1 To 69 : JctTransOutputParams(ii).Selected = False : Next ii
            Case objtypesEnum.objtypePumpSummary : For ii = 1 To 55 : PumpSumOutputParams(ii).Selected = False : Next ii
            Case objtypesEnum.objtypePumpTransient : For ii = 1 To 55 : PumpTransSumOutputParams(ii).Selected = False : Next ii
            Case objtypesEnum.objtypeValveSummary : For ii = 1 To 26 : ValveSumOutputParams(ii).Selected = False : Next ii
            Case objtypesEnum.objtypeValveTransient : For ii = 1 To 26 : ValveTransSumOutputParams(ii).Selected = False : Next ii
            Case objtypesEnum.objtypeTankSummary : For ii = 1 To 16 : TankSumOutputParams(ii).Selected = False : Next ii
            Case objtypesEnum.objtypeTankTransient : For ii = 1 To 16 : TankTransSumOutputParams(ii).Selected = False : Next ii
            Case objtypesEnum.objtypeSlurryOutput : For ii = 1 To 88 : SlurryOutputParams(ii).Selected = False : Next ii
            Case objtypesEnum.objtypeSlurryTransient : For ii = 1 To 88 : SlurryTransOutputParams(ii).Selected = False : Next ii
            Case objtypesEnum.objtypeForceSet : For ii = 1 To 16 : ForceSumOutputParams(ii).Selected = False : Next ii
            ' Types with no table here, such as objtypeHexSummary or objtypePipeInternal, change
            ' nothing and are only logged.
            Case Else : WriteLog()
        End Select
    End Sub
    
    ''' <summary>
    ''' Scans the first NumParamsUsed entries of the caller's display array (1-based) for the one
    ''' shown in CheckColumn. If two entries claim the same column, the lower index wins. A result
    ''' of 0 means no parameter sits in that column, so callers must test for 0 before indexing
    ''' LocalDisplay.
    ''' </summary>
    Friend Function GetDisplayIndexFromColumn(ByRef NumParamsUsed As Integer, ByRef LocalDisplay() As OutputDisplayStruct, ByRef CheckColumn As Integer) As Integer
        'PURPOSE: locate the output display (param) of a given column
        Dim ii As Integer 'Indexing/temp.
        
        ' With errors resumed, an index past the end of LocalDisplay skips the failing statements,
        ' and the function returns whatever value it held at that point instead of raising.
        If EXE_Mode Then On Error Resume Next
        
        GetDisplayIndexFromColumn = 0 'Preset bad value
        For ii = 1 To NumParamsUsed
            If LocalDisplay(ii).GridColumn = CheckColumn Then
                GetDisplayIndexFromColumn = ii
                Exit For
            End If
        Next ii
    End Function
    
    ''' <summary>
    ''' Converts a scenario time in seconds to a transient step index counted from StartTimeSeconds,
    ''' clamped to 0..TotalTimeSteps. When Frequency is above 1 and actual simulation time is not
    ''' requested, the index is also forced onto a multiple of Frequency, so it lands only on
    ''' sampled steps. Time is ByRef but is only read.
    ''' </summary>
    Friend Function GetNearestTimeStep(ByRef Time As Single, Optional ByRef GetActualSimulationTime As Boolean = False) As Integer
        'Input Time = scenario time in seconds. Output is nearest transient time-step index.
        With TransientControl
            ' A zero step size would divide by zero below, so 0 is returned at once.
            If .TimeStepSeconds = 0 Then GetNearestTimeStep = 0 : Exit Function
            ' Frequency 1 means every step is sampled, and GetActualSimulationTime asks for the
            ' raw step even when sampling is sparser.
            If .Frequency = 1 Or GetActualSimulationTime Then
                GetNearestTimeStep = NearLong((Time - .StartTimeSeconds) / .TimeStepSeconds, True)
                If GetNearestTimeStep > .TotalTimeSteps Then GetNearestTimeStep = .TotalTimeSteps
            Else 'COR-164-A-SRP 2.2.1 Sample nearest frequency
                GetNearestTimeStep = NearLong((Time - .StartTimeSeconds) / .TimeStepSeconds, True) 'Get a trial index
                ' Example: a trial index of 13 with Frequency 5 gives 13 / 5 = 2.6 sample steps;
                ' NearLong turns that into a whole count, and a count of 3 yields index 15.
                Dim Steps As Integer = NearLong(GetNearestTimeStep / .Frequency, True) 'Set hard steps from mimimum time-step
                GetNearestTimeStep = Steps * .Frequency
                ' Rounding up can pass the last step. With TotalTimeSteps 14, index 15 steps back
                ' one sample period to 10, so the result stays both in range and on a multiple of
                ' Frequency.
                If GetNearestTimeStep > .TotalTimeSteps Then GetNearestTimeStep = GetNearestTimeStep - .Frequency
            End If
        End With
        
        ' A time before StartTimeSeconds gives a negative quotient, so it is clamped to step 0.
        If GetNearestTimeStep < 0 Then GetNearestTimeStep = 0
    End Function
    
    ''' <summary>
    ''' Tries base_I1.out, base_I2.out and so on, and returns the first name that no scenario's
    ''' TransientOutputFileName matches after case folding. Example: base FILE1 with scenarios
    ''' holding FILE1_I1.out and file1_i2.out returns FILE1_I3.out. The stored names are compared
    ''' whole, so a stored name that carries a path matches no candidate.
    ''' </summary>
    Friend Function GetAvailableTransientOutputFilename() As String
        'PURPOSE: pick the first available transient output filename like scenarioDOTdat_I#.out -- check final input filenames.
        'Return = e.g. FILE1_I1.out
        'NOTE: transients are always _I extension to permit gui overwrite override housekeeping.
        Dim FinalFilename As String
        Dim ii As Integer
        ' Every candidate is built from the input file's base name, so transient outputs stay
        ' grouped under the input name.
        Dim CheckName As String = FileNameWithoutExtension("")
        Dim ScenarioFileNames As New List(Of String) 'Check against multiple scenarios that may share the same final output filename
        Dim II1 As Integer
        
        ' All scenarios are gathered once before the loop, so each candidate costs only one list
        ' lookup.
        For II1 = 1 To ScenarioMgr.NumScenarios
            ScenarioFileNames.Add(ToUpperRENVEVIA(ScenarioMgr.Scenario(II1).TransientOutputFileName))
        Next II1
        
        For ii = 1 To 10000
            FinalFilename = CheckName & "_I" & ToSTR(ii) & ".out"
            ' List.Contains compares with String.Equals and ignores Option Compare Text, so both
            ' the stored names and the candidate go through ToUpperRENVEVIA to be compared in the
            ' same form.
            If Not ScenarioFileNames.Contains(ToUpperRENVEVIA(FinalFilename)) Then
                GetAvailableTransientOutputFilename = FinalFilename : Exit Function
            End If
        Next ii
        ' Reached only when all 10000 candidates are taken; the function then returns Nothing, and
        ' callers get no usable name.
        WriteLog() 'Fall through means bad loop count
    End Function
    
    ''' <summary>
    ''' Returns a base name plus Extension for a new output file. If the active scenario's transient
    ''' output name reduces to the input's base name and no scenario's ScenarioOutputFileName equals
    ''' that base, the base is reused; otherwise the first free base_N is chosen. Names are compared
    ''' without extensions and ignore case under Option Compare Text. Extension is ByRef but not
    ''' changed.
    ''' </summary>
    Friend Function GetAvailableOutputFilename(ByRef Extension As String) As String
        'PURPOSE: find next-generation file-name to be created
        Dim FinalFileName As String
        Dim CheckName As String
        Dim ii As Integer
        Dim ScenarioFileNames As New List(Of String)
        Dim II1 As Integer
        Dim SameNameFound As Boolean
        
        ' With no transient name set on the active scenario, the reuse attempt is skipped and
        ' numbering starts at once.
        If Not EmptyString(ScenarioMgr.ActiveScenario.TransientOutputFileName) Then
            ' A transient name such as FILE1_I3.out reduces to FILE1, the same as the input base,
            ' so it passes; a name based on some other file goes straight to numbering.
            If Not OutputFileNameDifferentFromInput(ScenarioMgr.ActiveScenario.TransientOutputFileName) Then
                FinalFileName = FileNameWithoutExtension(ScenarioMgr.ActiveScenario.TransientOutputFileName)
                'find out if any other scenarios have the same output filename. If yes, create new filename
                SameNameFound = False
                For II1 = 1 To ScenarioMgr.NumScenarios
                    ' ScenarioOutputFileName is compared with a name that has no extension, so
                    ' only stored names kept without an extension can clash here.
                    If FinalFileName = ScenarioMgr.Scenario(II1).ScenarioOutputFileName Then
                        SameNameFound = True
                        Exit For
                    End If
                Next II1
                If Not SameNameFound Then
                    GetAvailableOutputFilename = FinalFileName & "." & Extension
                    Exit Function
                End If
            End If
        End If
        
        ' Numbering starts from the input base name, not from the transient name used above.
        ' Example: with FILE1_1 already held by a scenario, the loop returns FILE1_2 plus the
        ' extension.
        CheckName = FileNameWithoutExtension("")
        ii = 0
        ' Each pass builds one candidate and checks it against every scenario; Exit Do leaves ii
        ' at the number used.
        Do
            ii += 1 : FinalFileName = CheckName & "_" & ToSTR(ii)
            SameNameFound = False
            For II1 = 1 To ScenarioMgr.NumScenarios              'Account for multiple scenarios that may share the same final output filename
                If FinalFileName = ScenarioMgr.Scenario(II1).ScenarioOutputFileName Then
                    SameNameFound = True
                    Exit For
                End If
            Next II1
            If Not SameNameFound Then
                GetAvailableOutputFilename = FinalFileName & "." & Extension : Exit Do
            End If
        Loop Until ii > 10000
        ' ii is above 10000 only once the loop has run past its limit, and then no name has been
        ' returned.
        If ii > 10000 Then WriteLog() 'Fall through means bad loop count
    End Function 'GetAvailableOutputFilename
    
    Friend Function GetAvailableSizingDebugFileName() As String
        'File name is no longer used, not needed.
        Return ""
    End Function 'GetAvailableSizingDebugFileName
    
    ''' <summary>
    ''' Finds the display units of a parameter. GetOutputParameterOrder gives the parameter's
    ''' position in the matching OutputData display array, and that entry's OutputDisplayUnits is
    ''' returned. A position of 0 keeps the preset, so an unfound parameter reads as "None" and not
    ''' as an error. ObjType and CheckParamID are ByRef but only read.
    ''' </summary>
    Friend Function GetOutputUnitsForType(ByRef ObjType As objtypesEnum, ByRef CheckParamID As Integer) As String
        'PURPOSE: find a param's units
        Dim ii As Integer
        
        GetOutputUnitsForType = "None" 'Preset bad value
        Select Case ObjType
            Case objtypesEnum.objtypePipe
                ' Every branch follows this pattern: it asks for the position with the same type,
                ' then reads the display array that belongs to that type.
                ii = GetOutputParameterOrder(objtypesEnum.objtypePipe, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPipe(ii).OutputDisplayUnits
            Case objtypesEnum.objtypePipeTransient
                ii = GetOutputParameterOrder(objtypesEnum.objtypePipeTransient, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPipeTrans(ii).OutputDisplayUnits
            Case objtypesEnum.objtypeJct
                ii = GetOutputParameterOrder(objtypesEnum.objtypeJct, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderJct(ii).OutputDisplayUnits
            Case objtypesEnum.objtypeJctTransient
                ii = GetOutputParameterOrder(objtypesEnum.objtypeJctTransient, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderJctTrans(ii).OutputDisplayUnits
            Case objtypesEnum.objtypePumpSummary
                ii = GetOutputParameterOrder(objtypesEnum.objtypePumpSummary, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPumpSum(ii).OutputDisplayUnits
            Case objtypesEnum.objtypePumpTransient
                ii = GetOutputParameterOrder(objtypesEnum.objtypePumpTransient, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPumpTrans(ii).OutputDisplayUnits
            Case objtypesEnum.objtypeValveSummary
                ii = GetOutputParameterOrder(objtypesEnum.objtypeValveSummary, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderValveSum(ii).OutputDisplayUnits
            Case objtypesEnum.objtypeValveTransient
                ii = GetOutputParameterOrder(objtypesEnum.objtypeValveTransient, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderValveTrans(ii).OutputDisplayUnits
            Case objtypesEnum.objtypeHexSummary
                ii = GetOutputParameterOrder(objtypesEnum.objtypeHexSummary, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderHexSum(ii).OutputDisplayUnits
            Case objtypesEnum.objtypeHexTransient
                ii = GetOutputParameterOrder(objtypesEnum.objtypeHexTransient, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderHexTrans(ii).OutputDisplayUnits
            Case objtypesEnum.objtypeTankSummary
                ii = GetOutputParameterOrder(objtypesEnum.objtypeTankSummary, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderTankSum(ii).OutputDisplayUnits
            Case objtypesEnum.objtypeTankTransient
                ii = GetOutputParameterOrder(objtypesEnum.objtypeTankTransient, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderTankTrans(ii).OutputDisplayUnits
            Case objtypesEnum.objtypePipeOptOutput
                ii = GetOutputParameterOrder(objtypesEnum.objtypePipeOptOutput, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPipeOpt(ii).OutputDisplayUnits
            Case objtypesEnum.objtypePipeHTOutput
                ii = GetOutputParameterOrder(objtypesEnum.objtypePipeHTOutput, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPipeHT(ii).OutputDisplayUnits
            Case objtypesEnum.objtypeCostReport
                ii = GetOutputParameterOrder(objtypesEnum.objtypeCostReport, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderCostReport(ii).OutputDisplayUnits
            Case objtypesEnum.objtypePipeInternal
                ii = GetOutputParameterOrder(objtypesEnum.objtypePipeInternal, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPipeInternal(ii).OutputDisplayUnits
            Case objtypesEnum.objtypeSlurryOutput
                ii = GetOutputParameterOrder(objtypesEnum.objtypeSlurryOutput, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderSlurry(ii).OutputDisplayUnits
            Case objtypesEnum.objtypeSlurryTransient
                ii = GetOutputParameterOrder(objtypesEnum.objtypeSlurryTransient, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderSlurryTrans(ii).OutputDisplayUnits
            Case objtypesEnum.objtypeForceSet
                ii = GetOutputParameterOrder(objtypesEnum.objtypeForceSet, CheckParamID)
                If ii > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderForceSum(ii).OutputDisplayUnits
            ' Unhandled types keep "None" and are also logged.
            Case Else : WriteLog()
        End Select
    End Function
    
    ''' <summary>
    ''' Searches the first NumXParamsUsed entries (1-based) of the type's OutputData display array
    ''' for CheckParamID and returns the first matching position, so a duplicate ParamID resolves to
    ''' the earlier slot. It returns 0 when the ID is absent or when the type has no branch below,
    ''' and such types are not logged.
    ''' </summary>
    Friend Function GetOutputParameterOrder(ByRef ObjType As objtypesEnum, ByRef CheckParamID As Integer) As Integer
        'PURPOSE: Locate output display order parameter position.
        
        Dim ii As Integer
        
        ' Errors are resumed only in EXE_Mode, so an array shorter than its used count returns the
        ' last assigned value and does not stop the run.
        If EXE_Mode Then On Error Resume Next
        
        GetOutputParameterOrder = 0 'Preset bad value
        With OutputData
            Select Case ObjType
                Case objtypesEnum.objtypePipe
                    For ii = 1 To .NumPipeParamsUsed
                        If .DisplayOrderPipe(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypePipeTransient
                    For ii = 1 To .NumPipeTransParamsUsed
                        If .DisplayOrderPipeTrans(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypeJct
                    For ii = 1 To .NumJctParamsUsed
                        If .DisplayOrderJct(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypeJctTransient
                    For ii = 1 To .NumJctTransParamsUsed
                        If .DisplayOrderJctTrans(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypePumpSummary
                    For ii = 1 To .NumPumpSumParamsUsed
                        If .DisplayOrderPumpSum(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypePumpTransient
                    For ii = 1 To .NumPumpTransSumParamsUsed
                        If .DisplayOrderPumpTrans(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypeValveSummary
                    For ii = 1 To .NumValveSumParamsUsed
                        If .DisplayOrderValveSum(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypeValveTransient
                    For ii = 1 To .NumValveTransSumParamsUsed
                        If .DisplayOrderValveTrans(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypeHexSummary
                    For ii = 1 To .NumHexSumParamsUsed
                        If .DisplayOrderHexSum(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypeHexTransient
                    For ii = 1 To .NumHexTransSumParamsUsed
                        If .DisplayOrderHexTrans(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypeTankSummary
                    For ii = 1 To .NumTankSumParamsUsed
                        If .DisplayOrderTankSum(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypeTankTransient
                    For ii = 1 To .NumTankTransSumParamsUsed
                        If .DisplayOrderTankTrans(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypePipeOptOutput
                    For ii = 1 To .NumPipeOptParamsUsed
                        If .DisplayOrderPipeOpt(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypePipeHTOutput
                    For ii = 1 To .NumPipeHTParamsUsed
                        If .DisplayOrderPipeHT(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypeCostReport
                    For ii = 1 To .NumCostReportParamsUsed
                        If .DisplayOrderCostReport(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypeSlurryOutput
                    For ii = 1 To .NumSlurryParamsUsed
                        If .DisplayOrderSlurry(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypeSlurryTransient
                    For ii = 1 To .NumSlurryTransParamsUsed
                        If .DisplayOrderSlurryTrans(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
                Case objtypesEnum.objtypeForceSet
                    For ii = 1 To .NumForceSumParamsUsed
                        If .DisplayOrderForceSum(ii).ParamID = CheckParamID Then GetOutputParameterOrder = ii : Exit For
                    Next ii
            End Select
        End With
    End Function 'GetOutputParameterOrder
    
    ''' <summary>
    ''' Reports True when the output name belongs to a different base than the input file. Both
    ''' sides are reduced to a base name, and the output side also loses its trailing _stub.
    ''' Example: input base FILE1 and output file1_I3.out give file1_I3, then file1, which equals
    ''' FILE1 under Option Compare Text, so the result is False.
    ''' </summary>
    Friend Function OutputFileNameDifferentFromInput(ByRef LocalOutFileName As String) As Boolean
        'PURPOSE: Check whether input and output filenames are the same
        Dim InFileName As String = FileNameWithoutExtension("")
        ' WithoutStub True cuts at the last underscore, so an output name like MY_MODEL.out
        ' reduces to MY.
        Dim OutFileName As String = OutputFileNameWithoutExtension(LocalOutFileName, True)
        
        If InFileName <> OutFileName Then OutputFileNameDifferentFromInput = True Else OutputFileNameDifferentFromInput = False
    End Function 'OutputFileNameDifferentFromInput
    
    ''' <summary>
    ''' Strips the text from the last dot onward. When WithoutStub is True it also strips from the
    ''' last underscore onward. Example: FILE1_I2.out gives FILE1_I2, or FILE1 when WithoutStub is
    ''' True. A name with no dot or no underscore passes that step unchanged, and _I2.out reduces to
    ''' an empty string.
    ''' </summary>
    Friend Function OutputFileNameWithoutExtension(ByRef FileName As String, Optional ByRef WithoutStub As Boolean = False) As String
        'PURPOSE: remove the extension and, if requested, the stub after the last underscore - not the same as CommonStrings.FileNameWithoutExtension!
        Dim DotLoc As Integer 'Character index of the dot.  Value = -1 if no dot exists.
        Dim Temp As String = FileName
        
        'Get rid of the extension.
        DotLoc = -1
        ' The scan runs backward so only the final extension goes: A.B.out becomes A.B.
        For ii As Integer = Temp.Length - 1 To 0 Step -1
            If Temp.Substring(ii, 1) = "." Then DotLoc = ii : Exit For
        Next ii
        If DotLoc >= 0 Then Temp = Temp.Substring(0, DotLoc)
        
        'Get rid of the "_I#" portion of the filename.
        If Not WithoutStub Then Return Temp 'Found extension trim, if any.
        ' The same index variable is reused for the underscore, with -1 again meaning none found.
        DotLoc = -1
        ' This runs on the name already stripped of its extension, so an underscore inside the
        ' extension is never found.
        For ii As Integer = Temp.Length - 1 To 0 Step -1 'Look for _I
            If Temp.Substring(ii, 1) = "_" Then DotLoc = ii : Exit For
        Next ii
        ' Only the last underscore is used, so FILE_A_I2 becomes FILE_A.
        If DotLoc >= 0 Then Temp = Temp.Substring(0, DotLoc)

        OutputFileNameWithoutExtension = Temp
    End Function
    
    ''' <summary>
    ''' Builds a default output file path only when OutputFilePathName is empty or an earlier
    ''' runtime error is still pending in Err; in every other case the function returns Nothing, and
    ''' the caller keeps its current path. EXT is ByRef but only read.
    ''' </summary>
    Friend Function CreateDefaultOutfileName(Optional ByRef EXT As String = "dat") As String
        'PURPOSE: Initialization to create output data file's long pathname based on input filename with three letter extension.
        If String.IsNullOrEmpty(OutputFilePathName) Or Err.Number > 0 Then 'Create the name.
            ' Interactive runs place the output next to the project file. Batch runs need a name
            ' that no scenario already uses.
            If Not BatchMode Then
                Dim ii As Integer
                ' ii is a 1-based character position, so ProjectPathName.Substring(ii - 1, 1)
                ' reads the character at ii.
                ii = ProjectPathName.Length
                ' The backward walk stops at the last dot, or at the first character when the path
                ' has no dot.
                Do Until ProjectPathName.Substring(ii - 1, 1) = "." Or ii = 1
                    ii -= 1
                Loop
                ' Example: a ProjectPathName of C:\work\FILE1.fth with EXT dat gives
                ' C:\work\FILE1.dat. A path with no dot stops at ii = 1 and yields only .dat.
                CreateDefaultOutfileName = ProjectPathName.Substring(0, ii - 1) & "." & EXT 'Outfile name follows input filename except for final extension.
            Else
                ' Unlike the branch above, this result comes from GetAvailableOutputFilename,
                ' which builds on FileNameWithoutExtension("") and not on ProjectPathName.
                CreateDefaultOutfileName = GetAvailableOutputFilename(EXT)
            End If
        End If
    End Function
    
End Module
