#Region "Imports"

Imports System.IO
Imports System.Math
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraCharts
Imports Northwoods.Go
Imports NationalInstruments.Analysis.Math

#End Region

Partial Class Scenario

   'Variables assocated with Advanced Solution Settings
   '_____________________________________________________________________________________________________________

   Private Sub BuildSettings(ByRef ScenarioIndex As Integer, ByRef LocalSettingsUDT As ComponentData.SolutionInfo, ByRef ErrLocation As String)

      'This routine loads the advanced settings from the *.imp file for the Scenario
      'Arguments:
      '  ErrLocation - description of the property being loaded (used if we hit an error parsing the file
      '  ScenarioIndex - index of the Scenario in the solution manager
      '  LocalSettingsUDT - UDT to return the values (these then get loaded into the Scenario)
      '__________________________________________________________________________________________________________


      'Program flow:
      ' Follow a series of subroutines

      If EXE_Mode Then
         ' In EXE mode a failing statement is skipped and the next one runs. A value that fails to
         ' convert leaves its field unchanged instead of stopping the load.
         On Error Resume Next
      End If

      'Get all variables from either solution.settings or files
      '_________________________________________________________________________________________________________

      Dim SearchString, LineInput As String
      Dim NumWords, Answer As Integer
      Dim StartIndex As Integer = 0
      NumWords = 0
      ' ErrLocation starts empty so the checks after each SplitValueAndUnits call test only that
      ' call's result.
      ErrLocation = ""

      'If it's the base, get data from the model file
      '__________________________________________________________________
      If ScenarioIndex = 0 Then
         ' The model data must be loaded into the read module before any GetInputLine call. The
         ' base loads its own data; any other index loads that scenario's data.
         SendDataToReadMod(0)
      Else
         ComponentData.ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(0)

      End If

      'All data now in, just read and load it
      '____________________________________________________________________________________________________________

      If ScenarioIndex = 0 Then

         'checklist flags
         SearchString = "ChecklistFlags"
         GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
         ' StartIndex is never changed from 0, so this test and every later copy of it never
         ' exits. A key missing from the file leaves its field at the value it already had.
         If NumWords = 0 And StartIndex Then Exit Sub
         If NumWords > 0 Then
            ErrLocation = "ChecklistFlags"
            Dim Lbound As Integer = -1
            Dim SeqNo As Integer = 0
            Call GetIntArray(LineInput, SeqNo, Lbound, ScenarioChecklist, Answer, ErrLocation, False)
            ' A positive Answer from GetIntArray ends the load here, so every setting after the
            ' checklist keeps its previous value.
            If Answer > 0 Then Exit Sub
         End If

         'Scenario analysis type
         SearchString = "AnalysisType"
         GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
         If NumWords = 0 And StartIndex Then Exit Sub
         If NumWords > 0 Then
            ' The stored type is adjusted per application. For app 9 or 20 a stored 2 becomes 1.
            ' For any other app a stored 3 becomes 1. Other values pass through unchanged.
            ScenarioAnalysisType = CInteger(LineInput)
            If GetAppNumber() = 9 Or GetAppNumber() = 20 Then
               If ScenarioAnalysisType = 2 Then
                  ScenarioAnalysisType = 1
               End If
            Else
               If ScenarioAnalysisType = 3 Then
                  ScenarioAnalysisType = 1
               End If
            End If
         Else
            ' With no AnalysisType key, app 9 or 20 defaults to 3 and every other app defaults to
            ' 1.
            If GetAppNumber() = 9 Or GetAppNumber() = 20 Then
               ScenarioAnalysisType = 3
            Else
               ScenarioAnalysisType = 1
            End If
         End If

         'Rollout GSC Variables from PIWeb Database
         ScenarioGscAccess = 2

         'Single Line Diagram
         SearchString = "SLRModel"
         GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
         If NumWords = 0 And StartIndex Then Exit Sub
         If NumWords > 0 Then
            ScenarioSSLModel = CInteger(LineInput)
         Else
         End If

         ' The cost calc mode is reset to 0 on every base load, whatever the file holds.
         ScenarioCostCalcMode = 0

         ' cost model
         'SCD Variables
         ScenarioSizingAccess = 1

         'PFA
         SearchString = "PFA Access"
         GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
         If NumWords = 0 And StartIndex Then Exit Sub
         If NumWords > 0 Then
            ScenarioPFAAccess = CInteger(LineInput)
         Else
            'Set to default value of 2
            ScenarioPFAAccess = 2
         End If

      End If

      ' The checklist, analysis type, workspace view, background picture and output file are read
      ' only for the base. For other indices, only the tolerance, relaxation and iteration keys
      ' below are read into LocalSettingsUDT.
      If ScenarioIndex = 0 Then

         'Workspace coordinates
         'X Zero
         SearchString = "LastWorkspaceXValue"
         GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
         If NumWords = 0 And StartIndex Then Exit Sub
         If NumWords > 0 Then
            ScenarioLastWorkspaceXValue = CSingle(LineInput, True)
         End If

         'Y zero
         SearchString = "LastWorkspaceYValue"
         GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
         If NumWords = 0 And StartIndex Then Exit Sub
         If NumWords > 0 Then
            ScenarioLastWorkspaceYValue = CSingle(LineInput, True)
         End If

         'Zoom
         SearchString = "Zoom"
         GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
         If NumWords = 0 And StartIndex Then Exit Sub
         If NumWords > 0 Then
            ScenarioLastZoom = CSingle(LineInput, True)
         End If

         SearchString = "BackgroundPicturePath"
         GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
         If NumWords = 0 And StartIndex Then Exit Sub
         If NumWords > 0 Then
            If ScenarioIndex = 0 Then
               ScenarioBackgroundPicturePath = LineInput.Trim
            Else
               mvarParentBackgroundPicturePath = LineInput.Trim
            End If
         End If

      End If
      'Tolerances
      SearchString = "PresTolType"
      ' From here on, keys are read for every scenario index and go only into LocalSettingsUDT.
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.PressureType = CInteger(LineInput)
      End If

      SearchString = "PresAbsTolType"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.AbsPressureType = CInteger(LineInput)
      End If

      SearchString = "PresAbsTol"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         ErrLocation = "Absolute Pressure Tolerance"
         Call SplitValueAndUnits(LineInput, LocalSettingsUDT.AbsPressure, LocalSettingsUDT.PressureUnits, ErrLocation)
         ' This exits unless SplitValueAndUnits leaves ErrLocation empty. If it exits, the label
         ' set just above is what the caller gets to report.
         If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
         ' The unit family of the stored tolerance overrides the PresAbsTolType read just above,
         ' so this key must stay after that one. If the units are not recognised, the type read
         ' from the file stands.
         If UnitsExist(LocalSettingsUDT.PressureUnits) = True Then
            If IsUnitsInFamily(0, LocalSettingsUDT.PressureUnits) = True Then
               LocalSettingsUDT.AbsPressureType = 0
            Else
               LocalSettingsUDT.AbsPressureType = 1
            End If
         End If
      End If

      SearchString = "PresRelTol"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.RelPressure = CSingle(LineInput, True)
      End If

      SearchString = "FlowTolType"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.FlowType = CInteger(LineInput)
      End If

      SearchString = "FlowAbsTolType"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.AbsFlowType = CInteger(LineInput)
      End If

      SearchString = "FlowAbsTol"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         ErrLocation = "Absolute Flow Tolerance"
         Call SplitValueAndUnits(LineInput, LocalSettingsUDT.AbsFlow, LocalSettingsUDT.FlowUnits, ErrLocation)
         If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
         ' Same override as for pressure, but checked against unit family 4. It must stay after
         ' FlowAbsTolType.
         If UnitsExist(LocalSettingsUDT.FlowUnits) = True Then
            If IsUnitsInFamily(4, LocalSettingsUDT.FlowUnits) = True Then
               LocalSettingsUDT.AbsFlowType = 0
            Else
               LocalSettingsUDT.AbsFlowType = 1
            End If
         End If

      End If

      SearchString = "FlowRelTol"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.RelFlow = CSingle(LineInput, True)
      End If

      'Relaxation
      SearchString = "RelaxationType"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.RelaxationType = CInteger(LineInput)
      End If

      SearchString = "FlowRelaxation"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.FlowRelaxation = CSingle(LineInput, True)
      End If

      SearchString = "PresRelaxation"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.PressureRelaxation = CSingle(LineInput, True)
      End If


      SearchString = "TempLimitUpper"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         ErrLocation = "Upper Temperature Limit"
         Call SplitValueAndUnits(LineInput, LocalSettingsUDT.MaxTemperatureLimit, LocalSettingsUDT.MaxMinTemperatureLimitUnits, ErrLocation)
         If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
      End If

      SearchString = "TempLimitLower"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         ErrLocation = "Lower Temperature Limit"
         ' Both temperature limits write the same units field. The lower limit is read last, so
         ' its units win when the two differ.
         Call SplitValueAndUnits(LineInput, LocalSettingsUDT.MinTemperatureLimit, LocalSettingsUDT.MaxMinTemperatureLimitUnits, ErrLocation)
         If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
      End If

      'Flow Balance
      SearchString = "FlowBalance"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.FlowBalance = CBoolean(LineInput)
      End If

      'Max Iterations
      SearchString = "Maximum Iterations"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.MaxIterations = CInteger(LineInput)
      End If


      'Keep History
      SearchString = "Keep Iteration History"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.KeepHistory = CInteger(LineInput)
      End If

      'matrix method
      SearchString = "Matrix Method"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.MatrixMethod = CInteger(LineInput)
      End If

      'GS Relax
      SearchString = "GS Relax"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.GSRelax = CSingle(LineInput, True)
      End If

      'AutoDetect & AutoRelax
      SearchString = "AutoDetect"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.MaxIterBetweenFlowChangeLowering = CInteger(LineInput)
      End If
      SearchString = "AutoRelax"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.UseAutoRelaxWhenFixed = CInteger(LineInput)
      End If

      'Volume Step Multiplier
      SearchString = "VsmMultiplier"
      GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
      If NumWords = 0 And StartIndex Then Exit Sub
      If NumWords > 0 Then
         LocalSettingsUDT.VsmMultiplier = CSingle(LineInput, True)
      End If

      If ScenarioIndex = 0 Then

         SearchString = "OutputFile"
         GetInputLine(SearchString, NumWords, LineInput, ErrLocation)
         If NumWords = 0 And StartIndex Then Exit Sub
         ' A name already held takes precedence over the file's OutputFile value. Either way, a
         ' name for which OutputFileNameDifferentFromInput returns True is replaced by an empty
         ' string so the default is used.
         If Not EmptyString((mvarScenarioOutputFileName)) Then
            If OutputFileNameDifferentFromInput(mvarScenarioOutputFileName) = True Then
               'just use the default - not the input file name
               mvarScenarioOutputFileName = ""
            End If
         Else
            ' An empty or missing OutputFile key also leaves the name empty.
            If Not EmptyString(LineInput) And NumWords > 0 Then
               mvarScenarioOutputFileName = LineInput
               If OutputFileNameDifferentFromInput(mvarScenarioOutputFileName) = True Then
                  'just use the default - not the input file name
                  mvarScenarioOutputFileName = ""
               End If
            Else
               mvarScenarioOutputFileName = ""
            End If
         End If
      End If

      ' Not 0 is True, so ErrLocation always ends empty when the routine runs to the end. A caller
      ' sees a label only after one of the early exits.
      If (Not (StartIndex)) Then ErrLocation = ""

      'That's all folks - we're out of here
      '_______________________________________________________________________________
   End Sub

   ''' <summary>
   ''' Loads the workspace data, then parses a display-options string into LocalVRDataUDT through
   ''' BuildVRControlData.
   ''' </summary>
   Private Sub BuildVRControl(ByRef ScenarioIndex As Integer, ByRef LocalVRDataUDT As Graphics.VisualPrefInfo, ByRef ErrLocation As String)

      'Paramter - mandatory - source UDT to build data from,destinationUDT to build data to
      'Resets the control parameter in the live scenario
      'note only used that part of the new UDT returned from the DiagramDoc Object

      If EXE_Mode Then
         On Error Resume Next
      End If

      'Get all data in  either workspace.settings or files
      ' ___________________________________________________________________________________
      Dim VRData, SearchString As String

      'If it's the base, get data from the model file
      '__________________________________________________________________
      If ScenarioIndex = 0 Then
         SendDataToReadMod(-2)
      Else
         ComponentData.ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(-2)
      End If

      'special case - remainder of the routine code is used by route 2 (Build solution settings)
      VRData = BuildFullVRShowString(mvarParentVRData)
      'Use routine to read the control parameter string in the specified latout array
      Call BuildVRControlData(ScenarioIndex, LocalVRDataUDT, VRData, ErrLocation)

   End Sub

   ''' <summary>
   ''' Builds a 17-field comma-separated string. The first four fields are fixed zeros, followed by
   ''' 13 flags in a fixed order. BuildVRControlData reads the flags by position, so adding,
   ''' removing or reordering a field shifts every one after it. With zero-based positions,
   ''' ShowTitle is field 4 and ShowWkspcSymbols is field 16.
   ''' </summary>
   Private Function BuildFullVRShowString(ByRef LocalUDT As Graphics.VisualPrefInfo) As String

      'This code takes a VRData UDT and forms a structure
      '___________________________________________________________________________________________

      If EXE_Mode Then
         On Error Resume Next
      End If

      ' ReturnData starts as Nothing. VB concatenation treats Nothing as an empty string, so the
      ' first += yields just "0,0,0,0".
      Dim ReturnData As String
      'Concatenate the CSVs
      'obsolete paper size array
      ReturnData += "0,0,0,0"
      ' The four leading zeros only keep the flag positions in place.
      ReturnData += "," + ToSTR(LocalUDT.ShowTitle)
      ReturnData += "," + ToSTR(LocalUDT.ShowFilename)
      ReturnData += "," + ToSTR(LocalUDT.ShowComment)
      ReturnData += "," + ToSTR(LocalUDT.ShowUnits)
      ReturnData += "," + ToSTR(LocalUDT.ShowOnFirstPipe)
      ReturnData += "," + ToSTR(LocalUDT.UseClosedSymbols)
      ReturnData += "," + ToSTR(LocalUDT.UseClosedStyle)
      ReturnData += "," + ToSTR(LocalUDT.ShowBackgroundPicture)
      ReturnData += "," + ToSTR(LocalUDT.ShowGrid)
      ReturnData += "," + ToSTR(LocalUDT.ShowScenarioName)
      ReturnData += "," + ToSTR(LocalUDT.ShowTime)
      ReturnData += "," + ToSTR(LocalUDT.VRShowLinkedPipes)
      ReturnData += "," + ToSTR(LocalUDT.ShowWkspcSymbols)

      Return ReturnData

   End Function

   ''' <summary>
   ''' Resets the in-memory archives, closes the transient and mass solution output files, and
   ''' deletes the transient output file on disk if it exists.
   ''' </summary>
   Friend Sub ClearAllArchives()

      'Brief no params no return
      'Purpose: Sets the archives to nothing and reinitializes the onjects such as count and scenario run is now fals8
      ' param - none note that we dont clear the transient output file just teh archive in memory

      If EXE_Mode Then
         On Error Resume Next
      End If

      mvarNumArchiveSets = 0
      mvarJctArchiveData = Nothing
      mvarPipeArchiveData = Nothing
      mvarGeneralDataArchive = Nothing
      mvarSpecialValveChange = Nothing
      mvarRunCompletionInfo = Nothing

      'Steady State Optimization
      'Clear archive array
      mvarGenOptDataArchive = Nothing

      'Clear transient messages and artificial transient archives
      mvarTransientMessageArchiveNumber = Nothing
      mvarTransientMessageArchive = Nothing
      mvarTransientMessageArchiveJctTag = Nothing
      mvarArtificialTransientArchive = Nothing
      mvarTransientJctExtrapolation = Nothing

      ' This list is cleared rather than set to Nothing because CopyArchiveDataFrom adds to it
      ' right after calling this routine.
      mvarMsgMgrArchiveLines.Clear()

      'Optimization
      mvarOptPipeArchiveData = Nothing
      mvarOptJctArchiveData = Nothing
      mvarCostJctArchiveData = Nothing
      mvarCostPipeArchiveData = Nothing
      mvarGSCVariableArchiveData = Nothing
      mvarGSCGoalArchiveData = Nothing

      'Close the tranient output file
      'Probably due to a transient problem earlier, check for nothing here to prevent exception errors from the second call
      If Not TransOutFile Is Nothing Then
         TransOutFile.CloseFile(False)
      End If

      'Close the Mass Solution Output Files
      CloseMSOutputFiles()

      'Delete extraneuos transient ouput files
      'Earlier versions of the product stored these too.  This gets rid of all extraneous ones
      If FileExists(mvarTransientOutputFileNameFullPath) = True Then
         ' The file is deleted and its name blanked only when the file exists. If it is missing,
         ' TransientOutputFileName keeps its old value.
         Kill(mvarTransientOutputFileNameFullPath)
         TransientOutputFileName = ""
      End If

   End Sub

   ''' <summary>
   ''' Replaces this scenario's archives with copies of those from the scenario at ScenarioIndex. It
   ''' also gives this scenario its own transient output file, copied from the source's file when
   ''' that file exists.
   ''' </summary>
   Friend Sub CopyArchiveDataFrom(ByRef ScenarioIndex As Integer)

      'This routine copies the archive information from the base to the Scenario

      If EXE_Mode Then
         On Error Resume Next
      End If

      'Enter the dimensions of the arrays
      '_________________________________________________________________________________________________________

      'Start with a clearing of any archcive info that is already in the area
      ClearAllArchives()

      ' ClearAllArchives runs first, so a failure part way through the copy cannot leave archives
      ' mixed from two scenarios. It also deletes this scenario's old transient file before a new
      ' name is picked.
      Dim JctTag, PipeTag, SetNum, MsgNum As Integer
      With ComponentData.ScenarioMgr.Scenario(ScenarioIndex)
         mvarNumArchiveSets = .NumArchiveSets
         mvarNumArchiveJcts = .NumArchiveJcts
         mvarNumArchivePipes = .NumArchivePipes

         'Dimension archive data arrays
         ReDim mvarJctArchiveData(mvarNumArchiveJcts, mvarNumArchiveSets)
         ReDim mvarPipeArchiveData(mvarNumArchivePipes, mvarNumArchiveSets)
         ReDim mvarGeneralDataArchive(mvarNumArchiveSets)
         ReDim mvarSpecialValveChange(mvarNumArchiveSets)

         'Temporary based upon revision level
         ReDim mvarRunCompletionInfo(mvarNumArchiveSets)

         ReDim mvarTransientMessageArchiveNumber(mvarNumArchiveSets)
         ' The message dimension is sized from the largest message count of any set, with a minimum of 1.
         ' The copy loop below indexes each set up to that set's own count.
         Dim MaxMsgs As Integer = 0
         For SetNum = 1 To mvarNumArchiveSets
            MaxMsgs = Max(MaxMsgs, .TransientMessageArchiveNumber(SetNum))
         Next SetNum
         If MaxMsgs > 0 Then
            ReDim mvarTransientMessageArchive(mvarNumArchiveSets, MaxMsgs)
            ReDim mvarTransientMessageArchiveJctTag(mvarNumArchiveSets, MaxMsgs)
         Else
            ReDim mvarTransientMessageArchive(mvarNumArchiveSets, 1)
            ReDim mvarTransientMessageArchiveJctTag(mvarNumArchiveSets, 1)
         End If
         ReDim mvarArtificialTransientArchive(mvarNumArchiveSets)
         ReDim mvarTransientJctExtrapolation(mvarNumArchiveSets)

         'Copy the Parent Scenarios Archval info
         '_______________________________________________________________________________________________

         'Loop through each dimension 
         For SetNum = 1 To mvarNumArchiveSets
            For JctTag = 1 To mvarNumArchiveJcts
               mvarJctArchiveData(JctTag, SetNum) = .JctArchiveData(JctTag, SetNum)
            Next JctTag
            For PipeTag = 1 To mvarNumArchivePipes
               mvarPipeArchiveData(PipeTag, SetNum) = .PipeArchiveData(PipeTag, SetNum)
            Next PipeTag
            mvarGeneralDataArchive(SetNum) = .GeneralDataArchive(SetNum)
            mvarSpecialValveChange(SetNum) = .SpecialValveChange(SetNum)

            'Temporary based upon revision level
            mvarRunCompletionInfo(SetNum) = .mvarRunCompletionInfo(SetNum)

            mvarTransientMessageArchiveNumber(SetNum) = .TransientMessageArchiveNumber(SetNum)
            For MsgNum = 1 To mvarTransientMessageArchiveNumber(SetNum)
               mvarTransientMessageArchive(SetNum, MsgNum) = .TransientMessageArchive(SetNum, MsgNum)
               mvarTransientMessageArchiveJctTag(SetNum, MsgNum) = .TransientMessageArchiveJctTag(SetNum, MsgNum)
            Next MsgNum
            mvarArtificialTransientArchive(SetNum) = .ArtificialTransientArchive(SetNum)
            mvarTransientJctExtrapolation(SetNum) = .TransientJctExtrapolation(SetNum)

            'this will copy the current set only 
            If SetNum = 1 Then
               ' Message manager lines are not per set. They are copied once, on the first pass,
               ' using PipeTag only as a counter.
               For PipeTag = 0 To .MsgMgrArchiveNumLines - 1
                  mvarMsgMgrArchiveLines.Add(.mvarMsgMgrArchiveLines(PipeTag))
               Next
            End If

         Next SetNum
      End With


      ' The name is blanked before asking for a free one, so the lookup does not return the name
      ' this scenario just gave up.
      TransientOutputFileName = ""
      'get an available file name 1 or 2
      TransientOutputFileName = GetAvailableTransientOutputFilename()

      'Transient output file name
      If FileExists(ComponentData.ScenarioMgr.Scenario(ScenarioIndex).TransientOutputFileNameFullPath) Then
         ' The source file is copied to this scenario's new path. Without this copy, the two
         ' scenarios would share one transient file.
         FileCopy(ComponentData.ScenarioMgr.Scenario(ScenarioIndex).TransientOutputFileNameFullPath, TransientOutputFileNameFullPath)
      End If

      'We're done
      '_________________________________________________________________________________________________________

   End Sub

   ''' <summary>
   ''' Copies another scenario's settings, tags, tag registry entries and groups into this one. Pipe
   ''' and junction tag lists are replaced only when DoPipeJcts is True; otherwise they are left as
   ''' they are.
   ''' </summary>
   Friend Sub CopyMeFrom(ByRef OtherScenario As Scenario, ByRef DoPipeJcts As Boolean)

      'This routine takes the contents of an other Scenario and places them in this one
      'No params
      'Copy goes one way from other Scenario

      'DO NOT COPY COMMENTS - LEAVE OUTPUT FILE NUMBER IN
      'program flow is similar to create a new Scenario
      'loop through components

      'DoPipeJcts added to provide the option of not copying Jcts and Pipes
      'because the will be copied elsewhere
      'Adding Pipes, Jcts  and Groups will update display data
      '__________________________________________________________________________________________________________

      If EXE_Mode Then
         On Error Resume Next
      End If

      'First make backups of all variables that will not be copied from Scenario
      '_________________________________________________________________________________________________________
      'Backup output file name
      Dim SObjectData As String
      ' The output file name is saved before LoadScenario and BuildScenarioUDTs run, and restored
      ' right after them, so this scenario keeps its own output file.
      Dim BackupScenarioOutputFileName As String
      Dim JctTag, SetNum, PipeTag, BaseScenarioIndex, ScenarioIndex As Integer
      Dim GroupDataLineNumber, GroupIndex As Integer
      'save output filename
      BackupScenarioOutputFileName = mvarScenarioOutputFileName

      Me.Notes = OtherScenario.Notes

      '_______________________________________________________________________________________________________________

      'Transfer data
      '_______________________________________________________________________________________________________________

      'Load whatrver needed by other subs
      OtherScenario.LoadScenario(False)
      ' This must run after OtherScenario.LoadScenario, so that the other scenario's data is
      ' loaded before the UDTs are built.
      BuildScenarioUDTs(False)


      'Put back the impors and output file names
      OutputFileName = BackupScenarioOutputFileName

      'Restore the Backgriund picture file and
      ScenarioBackgroundPicturePath = mvarParentBackgroundPicturePath

      'Set flag so that cost will not be recalculated
      'The only time that would break this for the sibling would be a pipe diameter change not updating is offset
      '_________________________________________________________________________________________________________
      Me.ScenarioCostCalcMode = CInt(OtherScenario.GetScenarioCostCalcMode)

      'Save individual Scenario data
      '_________________________________________________________________________________________________________
      UpdateScenario(False, True, False)

      'Update the type variables
      '__________________________________________________________________________________________________________
      ReadOnlyScenarioFlag = OtherScenario.ReadOnlyScenarioFlag
      ScenarioTypeFlag = OtherScenario.ScenarioTypeFlag
      ScenarioLayerPresetID = OtherScenario.ScenarioLayerPresetID

      If (DoPipeJcts = True) Then

         With OtherScenario

            'Then build the tag lists
            '___________________________________________________________________________________________________
            ClearScenarioJctTagLists()
            ' Tag and data lists are filled in step, so index i of each list describes the same
            ' junction. The pipe lists below follow the same rule, using GetObjTag type 2.
            For JctTag = 0 To .NumScenarioJcts - 1
               'fill in the tags and data lists
               mvarScenarioJctTagsList.Add(ComponentData.GetObjTag(1, .ScenarioJctListData(JctTag, False)))
               mvarScenarioJctDataList.Add(.ScenarioJctListData(JctTag, False))
            Next JctTag

            ClearScenarioPipeTagLists()

            For PipeTag = 0 To .NumScenarioPipes - 1
               'fill in the tags and data lists
               mvarScenarioPipeTagsList.Add(ComponentData.GetObjTag(2, .ScenarioPipeListData(PipeTag, False)))
               mvarScenarioPipeDataList.Add(.ScenarioPipeListData(PipeTag, False))
            Next PipeTag
         End With
      End If

      'Now update the unique pipe Jct names
      'associate the Scenaio index with the netwrok fullpath in the registry
      'This will ensure the name is correlated with the current Scenario index 
      'that it is assuming. Very important for the Scenario load from the File Manager
      'where the active solution gets shuffled around a lot

      ComponentData.PipeTagRegister.DuplicateScenarioTags(OtherScenario.FullPath, FullPath)
      ComponentData.JctTagRegister.DuplicateScenarioTags(OtherScenario.FullPath, FullPath)

      'now add them to the registry
      ClearScenarioPipeTagTotals()
      ClearScenarioJctTagTotals()
      With OtherScenario
         For PipeTag = 0 To .NumScenarioPipesTotal - 1
            ' Column 1 holds the tag and column 2 the name. Junctions also carry a third integer
            ' in column 3.
            AddPipeTagNameToList(CInt(.GetPipeTagAndNameFromList(PipeTag, 1)), (CStr(.GetPipeTagAndNameFromList(PipeTag, 2))))
         Next
         For JctTag = 0 To .NumScenarioJctsTotal - 1
            AddJctTagNameToList(CInt(.GetJctTagAndNameFromList(JctTag, 1)), CStr(.GetJctTagAndNameFromList(JctTag, 2)), CInt(.GetJctTagAndNameFromList(JctTag, 3)))
         Next
      End With

      '_________________________________________________________________________________________________________


      'Load the NodeX and NodeY data from the other Scenario
      '_________________________________________________________________________________________________________

      'This tasks is now handled by Update Scenario

      'Copy Groups data
      '_________________________________________________________________________________________________________

      With OtherScenario


         'Copy overall data first
         ClearScenarioGroupDataLines()
         For GroupDataLineNumber = 0 To .NumScenarioGroupDataLines - 1
            mvarScenarioGroupDataLineTitle.Add(.ScenarioGroupDataLineTitle(GroupDataLineNumber))
            mvarScenarioGroupDataLine.Add(.ScenarioGroupDataLine(GroupDataLineNumber))
            mvarScenarioGroupDataOperation.Add(.ScenarioGroupDataOperation(GroupDataLineNumber))
            mvarScenarioGroupDataGroupName.Add(.mvarScenarioGroupDataGroupName(GroupDataLineNumber))
            mvarScenarioGroupDataGroupType.Add(.ScenarioGroupDataGroupType(GroupDataLineNumber))
         Next GroupDataLineNumber
         ' Marks the group lines dirty so they are written out again.
         ScenarioGroupDataIsDirty = True

         'copy the object data
         BaseScenarioIndex = ComponentData.ScenarioMgr.GetScenarioIndex(FullPath)

         NumScenarioGroups = .NumScenarioGroups
         ReDim mvarScenarioGroup(NumScenarioGroups)
         For GroupIndex = 1 To NumScenarioGroups
            ' Each group is rebuilt from the other scenario's BuildData text into a new Group_Cls,
            ' so this scenario gets its own objects. Slot 0 is unused.
            mvarScenarioGroup(GroupIndex) = New Group_Cls
            SObjectData = .ScenarioGroup(GroupIndex).BuildData
            mvarScenarioGroup(GroupIndex).ParseData(SObjectData)
            ' ScenarioIndex here holds the group's index in GroupMasterRegistry. Zero or less
            ' means no registered group has that name and type, so no scenario is added to it.
            ScenarioIndex = ComponentData.GroupMasterRegistry.GetGroupNameIndex(mvarScenarioGroup(GroupIndex).GroupName, mvarScenarioGroup(GroupIndex).GroupType)
            'If this group does not yet have this Scenario in its live Scenarios array, add it.
            If ScenarioIndex > 0 Then
               ComponentData.GroupMasterRegistry(ScenarioIndex).AddScenario(BaseScenarioIndex)
            End If
         Next
      End With
   End Sub


End Class
