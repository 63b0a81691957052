#Region "Imports"

#End Region

Partial Friend Class Scenario
#Region "Variables"

#End Region

#Region "Properties"

#Region "Calculations Section"


#Region "Imported and Exported File Properties Accessors"

#End Region

#End Region

#End Region

#Region "Methods"

#Region "Calculation Level Data"

#Region "Calculations Section"

#Region "Read and Build"

    ''' <summary>
    ''' Reads the PFA keys into LocalPFAParametersUDT; each field is overwritten only when its key
    ''' has a value, and the excitation grid is rebuilt from the numbered rows.
    ''' </summary>
    Private Sub BuildPFAParameterData(ByRef ScenarioIndex As Integer, ByRef LocalPFAParametersUDT As ComponentData.PFAParamsStruct, ByRef ErrLocation As String)

        'Notes:  Public ModelVariables_MOD version of Variables is used and modified since
        '        only 1 scenario is handled in the current code - legacy code.  When multiple
        '        scenarios are developed, then this function will need to add scenario
        '        Variables as input.  Also, the public variables will need to be replaced with
        '        passed in variables.

        'Purpose:  To read or convert the PFA parameters text data into variables.

        If EXE_Mode Then On Error Resume Next

        Dim Length As Integer, TempStr As String, ErrNum As Integer
        Dim NumInGridParams As Integer, I As Integer

        ' In EXE mode, On Error Resume Next is set, so a statement that raises an error is
        ' skipped, its field keeps its value, and reading goes on to the next key.
        ErrNum = 0
        Length = 0

        ErrLocation = ""


        'Synchronize the UDT with the Globally avaialbe PFA data and PFA rotating control parameters
        If ScenarioIndex = 0 Then
            ' Index 0 means this scenario itself; any other index loads the data through the
            ' scenario of that index in ScenarioMgr.
            SendDataToReadMod(9)
        Else
            ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(9)
        End If

        'Pulse Location in Piping System
        GetInputLine("PFAPulseLocation", Length, TempStr, ErrLocation)
        ' A key with no value (Length 0) leaves the field as it already was, so keys missing from
        ' the file keep their earlier values.
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPulseLocationTag = CInteger(TempStr, False)

        'PFAPulseStartTime
        GetInputLine("PFAPulseStartTime", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPulseStartTime = CSingle(TempStr, True, False)

        'PFAPulseStartTimeUnits
        GetInputLine("PFAPulseStartTimeUnits", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPulseStartTimeUnits = TempStr

        'PFAPulseMagnitudeType
        GetInputLine("PFAPulseMagnitudeType", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPulseMagnitudeType = CInteger(TempStr, False)

        'PFAUserPulseMagnitudeValue
        GetInputLine("PFAUserPulseMagnitudeValue", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAUserPulseMagnitudeValue = CSingle(TempStr, True, False)

        'PFAPulseMagnitudeUnits
        GetInputLine("PFAPulseMagnitudeUnits", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPulseMagnitudeUnits = TempStr

        'PFAPulseSource
        GetInputLine("PFAPulseSource", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        ' CType does not check the integer against the enum members, so an out-of-range number
        ' from the file is stored as it stands.
        If Length > 0 Then LocalPFAParametersUDT.PFAPulseSource = CType(CInteger(TempStr, False), ComponentData.PFAPulseSourceEnum)

        'PFAPumpNumHeads
        GetInputLine("PFAPumpNumHeads", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpNumHeads = CInteger(TempStr, False)

        'PFAPumpSpeed
        GetInputLine("PFAPumpSpeed", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpSpeed = CSingle(TempStr, True, False)

        'PFAPumpSpeedBuffer
        GetInputLine("PFAPumpSpeedBuffer", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpSpeedBuffer = CSingle(TempStr, True, False)

        'PFAUseFiltering
        GetInputLine("PFAUseFiltering", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAUseFiltering = CBoolean(TempStr)

        'PFAFilterType
        GetInputLine("PFAFilterType", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAFilterType = CInteger(TempStr, False)

        'PFAFilterOrder
        GetInputLine("PFAFilterOrder", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAFilterOrder = CInteger(TempStr, False)

        'PFAFilterRipple
        GetInputLine("PFAFilterRipple", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAFilterRipple = CSingle(TempStr, True, False)

        'PFACutoffFequencyType
        GetInputLine("PFACutoffFequencyType", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        ' As with the pulse source, the integer is cast to the enum without a range check.
        If Length > 0 Then LocalPFAParametersUDT.PFACutoffFequencyType = CType(CInteger(TempStr, False), ComponentData.pfacutofftypeEnum)

        'PFACutoffFrequency
        GetInputLine("PFACutoffFrequency", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFACutoffFrequency = CSingle(TempStr, True, False)

        'PFAPumpMinRPM
        GetInputLine("PFAPumpMinRPM", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpMinRPM = CSingle(TempStr, True, False)

        'PFAPumpMinRPMUnits
        GetInputLine("PFAPumpMinRPMUnits", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpMinRPMUnits = TempStr

        'PFAPumpBore
        GetInputLine("PFAPumpBore", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpBore = CSingle(TempStr, True, False)

        'PFAPumpBoreUnits
        GetInputLine("PFAPumpBoreUnits", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpBoreUnits = TempStr

        'PFAPumpStroke
        GetInputLine("PFAPumpStroke", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpStroke = CSingle(TempStr, True, False)

        'PFAPumpStrokeUnits
        GetInputLine("PFAPumpStrokeUnits", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpStrokeUnits = TempStr

        'PFAPumpRodLength
        GetInputLine("PFAPumpRodLength", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpRodLength = CSingle(TempStr, True, False)

        'PFAPumpRodLengthUnits
        GetInputLine("PFAPumpRodLengthUnits", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpRodLengthUnits = TempStr

        'PFAPumpClearance
        GetInputLine("PFAPumpClearance", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpClearance = CSingle(TempStr, True, False)

        'PFAPumpClearanceUnits
        GetInputLine("PFAPumpClearanceUnits", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpClearanceUnits = TempStr

        'PFAPumpSuctionPress
        GetInputLine("PFAPumpSuctionPress", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpSuctionPress = CSingle(TempStr, True, False)

        'PFAPumpSuctionPressUnits
        GetInputLine("PFAPumpSuctionPressUnits", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpSuctionPressUnits = TempStr

        'PFAPumpDischargePress
        GetInputLine("PFAPumpDischargePress", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpDischargePress = CSingle(TempStr, True, False)

        'PFAPumpDischargePressUnits
        GetInputLine("PFAPumpDischargePressUnits", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPumpDischargePressUnits = TempStr

        'PFAPhaseLag
        GetInputLine("PFAPhaseLag", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAPhaseLag = CSingle(TempStr, True, False)

        'PFASteadyStatePulsationTolerance
        GetInputLine("PFASteadyStatePulsationTolerance", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFASteadyStatePulsationTolerance = CSingle(TempStr, True, False)

        'PFAStepsToEliminateWHTransients
        GetInputLine("PFAStepsToEliminateWHTransients", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAStepsToEliminateWHTransients = CInteger(TempStr, False)

        'PFAScenarioRPM
        GetInputLine("PFAScenarioRPM", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAScenarioRPM = CSingle(TempStr, True, False)

        'PFAScenarioFreq
        GetInputLine("PFAScenarioFreq", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAScenarioFreq = CSingle(TempStr, True, False)

        ' The grid is emptied before the count is read, so a file with no count or a count of 0
        ' leaves DataTableForPFA with no rows.
        LocalPFAParametersUDT.DataTableForPFA.Clear()

        NumInGridParams = 0

        GetInputLine("NumExcitationGridParams", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        ' NumInGridParams stays 0 when the key is missing, so no grid rows are read.
        If Length > 0 Then NumInGridParams = CInteger(TempStr, False)

        If NumInGridParams > 0 Then
            For I = 1 To NumInGridParams
                ' Grid row keys are numbered from 1, as in "ExcitationGridParam(1)" up to the
                ' count read above.
                GetInputLine("ExcitationGridParam(" & I.ToString() & ")", Length, TempStr, ErrLocation)
                If Length = 0 And ErrNum Then Exit Sub
                If Length > 0 Then
                    ' Marker tokens are turned into the text of True and False before the split;
                    ' for example "1.5:xTrue!:20" becomes "1.5:True:20" and then three values.
                    TempStr = TempStr.Replace("xTrue!", True.ToString)
                    TempStr = TempStr.Replace("xFalse!", False.ToString)
                    Dim ArrayValues() As Object = TempStr.Split(":"c)
                    For j As Integer = 0 To ArrayValues.Length - 1
                        Dim BoolValue As Boolean
                        If Boolean.TryParse(CStr(ArrayValues(j)), BoolValue) Then
                            ArrayValues(j) = BoolValue
                            Continue For
                        End If
                        ArrayValues(j) = CDecimalRead(CStr(ArrayValues(j)))
                    Next
                    ' Values map to columns by position; more values than the table has columns
                    ' makes Rows.Add raise an error, and fewer leave the remaining columns unset.
                    LocalPFAParametersUDT.DataTableForPFA.Rows.Add(ArrayValues)
                End If
            Next I

            ' AcceptChanges marks the rows just added as unchanged, so later change tracking
            ' starts from the file contents.
            LocalPFAParametersUDT.DataTableForPFA.AcceptChanges()
            ' The pulsation grid is refreshed only when the count is above 0; an empty grid gets
            ' no refresh call.
            FORMMDI.PulsationMgrControl1.ChangeExcitePumpFreqGrid()
        End If

        'PFAUserRPM
        GetInputLine("PFAUserRPM", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        If Length > 0 Then LocalPFAParametersUDT.PFAUserRPM = CSingle(TempStr, True, False)

        'PFAGraphFrequencyResolution
        GetInputLine("PFAGraphFrequencyResolution", Length, TempStr, ErrLocation)
        If Length = 0 And ErrNum Then Exit Sub
        ' The resolution is kept as the raw text from the file, with no numeric conversion.
        If Length > 0 Then LocalPFAParametersUDT.PFAGraphFrequencyResolution = TempStr

        'End of Routine
        If Not ErrNum Then ErrLocation = ""

    End Sub

#End Region

#Region "Copy/edit"

    ''' <summary>
    ''' Copies sectioning settings from the parent copy held in mvarParentSectioningData into the
    ''' shared sectioning structure.
    ''' </summary>
    Friend Sub SetSectioningSameAsParent(ByRef CopyLevel As Integer)

        'Purpose:  To set the local sectioning data = the parent structure for items that
        'have been determined to be identical between runs i.e. not edited by the user following
        'the initial copy construct.

        'Since this routine works on data read in from a file, the Formatted GasComponent file version
        'determines if the corresponding data is written to the file.  If not, the data will have default
        'values as set in the structure read in the from the GasComponent file.  If older data version, the
        'defaults are loaded by the "component".default sub.  Since we may later decide to set a
        'Private sub internal to each routine for the Parent variables, we don't want to read the parent
        'data directly in case we want to change structures.  For simplicity, the local routine will first
        'read the structure for the parent.

        If EXE_Mode Then On Error Resume Next

        ' Writes go straight into ComponentData.SectioningData, and only CopyLevel 0 changes
        ' anything; any other level leaves the sectioning data as it is.
        With ComponentData.SectioningData '=Sectioning structure

            If CopyLevel = 0 Then

                'Level 2
                .ShowDetailedSearchOpt = mvarParentSectioningData.ShowDetailedSearchOpt
                .MaxSections = mvarParentSectioningData.MaxSections
                .MinSections = mvarParentSectioningData.MinSections
                .MaxPercentageErrorOption = mvarParentSectioningData.MaxPercentageErrorOption
                .MaxPercentageError = mvarParentSectioningData.MaxPercentageError
                .PercentBandwidth = mvarParentSectioningData.PercentBandwidth
                .PercentageIncrement = mvarParentSectioningData.PercentageIncrement
                .ShowIncludePipe = mvarParentSectioningData.ShowIncludePipe

                'Level 1 Controls search
                'Use IF to set dependent data
                .Sort = mvarParentSectioningData.Sort
                .Search = mvarParentSectioningData.Search
                .SolutionGridType = mvarParentSectioningData.SolutionGridType
                .ShowIncludePipe = mvarParentSectioningData.ShowIncludePipe

                'Level 2 Dependent on search method
                'Only override the value at appropriate level(sort), or set to default if not yet set
                If .Search = 0 Then
                    ' This tests the Search value just copied from the parent, so it must stay
                    ' after that assignment; when Search is nonzero, the local
                    ' ControllingPipeIdealNumSections is kept.
                    .ControllingPipeIdealNumSections = mvarParentSectioningData.ControllingPipeIdealNumSections
                End If

                'Level 1
                .MaxTempEst = mvarParentSectioningData.MaxTempEst
                .MaxtempEst_Units = mvarParentSectioningData.MaxtempEst_Units

            End If

        End With

        'End of Routine

    End Sub

    'Set TransientControlData of structure = transienctcontrolData structure of ParentHLCase object
    Friend Sub SetTransientControlSameAsParent(ByRef CopyLevel As Integer, ByRef TransientData As AnalysisSetup.TransientData)

        'Purpose:  To set the local transientcontrol data = the parent structure for items that
        'have been determined to be identical between runs i.e. not edited by the user following
        'the initial copy construct.

        'Since this routine works on data read in from a file, the Formatted gasComponent file version
        'determines if the corresponding data is written to the file.  If not, the data will have default
        'values as set in the structure read in the from the Transientcontrol file.  If older data version, the
        'defaults are loaded by the "component".default sub.  Since we may later decide to set a
        'Private sub internal to each routine for the Parent variables, we don't want to read the parent
        'data directly in case we want to change structures.  For simplicity, the local routine will first
        'read the structure for the parent.

        If EXE_Mode Then On Error Resume Next

        'It is not necesssary to set all of the ParentHLCase level parameters.  However we
        'will set everything from the ParentHLCase except the follwoing:

        ',FileVersion=OBJ specific
        ',InitialFocus=OBJ specific
        'Database pointers ie. PumpSpeedBufferPointer, MMA_DB_Pointer


        Dim TempSectionID As Integer, TempSectionIndex As Integer, I As Integer

        ' Writes go to TransientData.hl, which is passed by the caller, rather than to a structure
        ' held by this class.
        With TransientData.hl

            'Set Copylevel with single definition of call
            If CopyLevel = 1 Or CopyLevel = 0 Then

                'Level 9 If FCI Run
                .StartTime = mvarParentTransientControlData.StartTime
                .StopTime = mvarParentTransientControlData.StopTime
                .TimeUnits = mvarParentTransientControlData.TimeUnits
                .TotalTimeSteps = mvarParentTransientControlData.TotalTimeSteps
                ' Seconds are worked out from the StartTime and TimeUnits just copied, so these
                ' lines must follow those assignments; if Convert_To_seconds returns 60 for the
                ' units, a StartTime of 2 gives 120.
                .StartTimeSeconds = .StartTime * Convert_To_seconds(.TimeUnits) 'CSng
                .StopTimeSeconds = .StopTime * Convert_To_seconds(.TimeUnits) 'CSng

            End If

            If CopyLevel = 2 Or CopyLevel = 0 Then

                'Level 9 If FCI Run
                .Frequency = mvarParentTransientControlData.Frequency

            End If

            If CopyLevel = 3 Or CopyLevel = 0 Then

                'Level 4  May not be valid for non-HCA compliant runs
                .TransientFrictionModel = mvarParentTransientControlData.TransientFrictionModel


            End If

            If CopyLevel = 4 Or CopyLevel = 0 Then

                'Level 4.  May not be valid for non-HCA compliant runs
                .CavitationModel = mvarParentTransientControlData.CavitationModel
                .PSI = mvarParentTransientControlData.PSI
                .VoidFraction = mvarParentTransientControlData.VoidFraction
                .VoidFractionReferencePressure = mvarParentTransientControlData.VoidFractionReferencePressure 'CSng
                .VoidFractionReferencePressureUnits = mvarParentTransientControlData.VoidFractionReferencePressureUnits 'CStr

                'Convert to psia ref pressure
                If UnitsExist(.VoidFractionReferencePressureUnits) Then

                    .VoidReferencePressurePSIA = ConvertPressure(.VoidFractionReferencePressure, .VoidFractionReferencePressureUnits, "psia", -1)

                End If

            End If

            ' Level 5 copies only the artificial-transient stop settings; the initial grid
            ' reduction factor is not copied.
            If CopyLevel = 5 Or CopyLevel = 0 Then

                'Purpose:  Don't restore Initial Grid Reduction factor - it is readily calculated from
                'the precision unless the ParentHLCase level precision is being edited in which case
                'the reference initial grid factor needs to be reset.

                'Level 6
                .StopOnArtificialTransient = mvarParentTransientControlData.StopOnArtificialTransient
                .ArtificialTransientCriteria = mvarParentTransientControlData.ArtificialTransientCriteria
                .ArtificialTransientMinFlowCriteria = mvarParentTransientControlData.ArtificialTransientMinFlowCriteria
                .ArtificialTransientMinFlowCriteriaUnits = mvarParentTransientControlData.ArtificialTransientMinFlowCriteriaUnits

            End If

            If CopyLevel = 6 Or CopyLevel = 0 Then

            End If

            ' Force set selection is copied at level 8 or 0 and changes ForceSetManager flags, not
            ' fields of TransientData.hl.
            If CopyLevel = 8 Or CopyLevel = 0 Then

                Dim NumForceSets As Integer

                ' Flags are cleared before the loop below, which only ever sets Apply to True for
                ' IDs found in the parent list.
                NumForceSets = ForceSetManager.NumAppliedForceSets(True)

                For I = 1 To NumForceSets
                    ForceSetManager(I).Apply = False
                Next

                'copy array from the ParentHLCase
                ScenarioForceSets.CopyArrayFrom(mvarParentForceSets)

                ' ScenarioForceSets is numbered from 1, and each element is converted with CInt
                ' before lookup.
                For I = 1 To ScenarioForceSets.NumElements
                    TempSectionID = CInt(ScenarioForceSets(I))
                    TempSectionIndex = ForceSetManager.GetForceSetIndexFromID(TempSectionID)
                    ' An ID with no matching force set returns an index of 0 or less and is
                    ' skipped without notice.
                    If TempSectionIndex > 0 Then
                        ForceSetManager(TempSectionIndex).Apply = True
                    End If
                Next I

            End If


            'Advanced Transient Options
            If CopyLevel = 0 Or CopyLevel = 10 Then

                'Level 3:
                .CavitationPressureType = mvarParentTransientControlData.CavitationPressureType
                .AirValveRelax = mvarParentTransientControlData.AirValveRelax
                .AirValveTol = mvarParentTransientControlData.AirValveTol
                .AirValveMaxIter = mvarParentTransientControlData.AirValveMaxIter
                .AllowSubAtmosphericAirValve = mvarParentTransientControlData.AllowSubAtmosphericAirValve
                .PumpStartRelax = mvarParentTransientControlData.PumpStartRelax
                .PumpTripRelax = mvarParentTransientControlData.PumpTripRelax
                .ReliefValveRelax = mvarParentTransientControlData.ReliefValveRelax
                .ShowUpDownProfileValues = mvarParentTransientControlData.ShowUpDownProfileValues
                .NumDecelPoints = mvarParentTransientControlData.NumDecelPoints
                .AllowNegativeDP = mvarParentTransientControlData.AllowNegativeDP
                .ShowForceComponentsCheckboxes = mvarParentTransientControlData.ShowForceComponentsCheckboxes
                .UseDirectOverallReactionMethod = mvarParentTransientControlData.UseDirectOverallReactionMethod

            End If


            'Advanced Transient Options (Checkpoint/Restart Data Level:
            If CopyLevel = 0 Or CopyLevel = 1 Or CopyLevel = 11 Then
                'Checkpoint Restart data - hydraulics
                .CheckpointWriteAtEndOfRun = mvarParentTransientControlData.CheckpointWriteAtEndOfRun
                .CheckpointOnErrorFileLimit = mvarParentTransientControlData.CheckpointOnErrorFileLimit
                .CheckpointCreateAtTimeOpt = mvarParentTransientControlData.CheckpointCreateAtTimeOpt
                .CheckpointSpecifiedTime = mvarParentTransientControlData.CheckpointSpecifiedTime
                .CheckpointSpecifiedTimeUnits = mvarParentTransientControlData.CheckpointSpecifiedTimeUnits
                .CheckpointCreateAtStepOpt = mvarParentTransientControlData.CheckpointCreateAtStepOpt
                .CheckpointSpecifiedStep = mvarParentTransientControlData.CheckpointSpecifiedStep
                .CheckpointCreateAtPeriodicStepOpt = mvarParentTransientControlData.CheckpointCreateAtPeriodicStepOpt
                .CheckpointSpecifiedStepInterval = mvarParentTransientControlData.CheckpointSpecifiedStepInterval
                .CheckpointCreateForFinalStepsOpt = mvarParentTransientControlData.CheckpointCreateForFinalStepsOpt
                .CheckpointSpecifiedFinalStepCount = mvarParentTransientControlData.CheckpointSpecifiedFinalStepCount
            End If

        End With

        'End of routine

    End Sub

    ''' <summary>
    ''' Copies PFA groups from mvarParentPFAParameters into ComponentData.PFAParameters; level 0
    ''' copies all five groups, and levels 1 to 5 copy one group each.
    ''' </summary>
    Friend Sub SetPFAParametersSameAsParent(ByRef CopyLevel As Integer)

        'Purpose:  To set the local PFA parameters = the parent structure for items that
        'have been determined to be identical between runs i.e. not edited by the user following
        'the initial copy construct.

        'Since this routine works on data read in from a file, the Formatted GasComponent file version
        'determines if the corresponding data is written to the file.  If not, the data will have default
        'values as set in the structure read in the from the GasComponent file.  If older data version, the
        'defaults are loaded by the "component".default sub.  Since we may later decide to set a
        'Private sub internal to each routine for the Parent variables, we don't want to read the parent
        'data directly in case we want to change structures.  For simplicity, the local routine will first
        'read the structure for the parent.


        If EXE_Mode Then On Error Resume Next

        ' PFAScenarioRPM, PFAScenarioFreq, PFAUserRPM, PFAGraphFrequencyResolution and
        ' DataTableForPFA are never copied here, so they stay per scenario at every level.
        With ComponentData.PFAParameters '=PFA parameters structure

            'Level 0

            If CopyLevel = 1 Or CopyLevel = 0 Then
                'Set Scenario pulse location identifier
                .PFAPulseLocationTag = mvarParentPFAParameters.PFAPulseLocationTag
                .PFAPulseStartTime = mvarParentPFAParameters.PFAPulseStartTime
                .PFAPulseStartTimeUnits = mvarParentPFAParameters.PFAPulseStartTimeUnits

            End If
            If CopyLevel = 2 Or CopyLevel = 0 Then
                .PFAPulseMagnitudeType = mvarParentPFAParameters.PFAPulseMagnitudeType
                .PFAUserPulseMagnitudeValue = mvarParentPFAParameters.PFAUserPulseMagnitudeValue

                .PFAPulseMagnitudeUnits = mvarParentPFAParameters.PFAPulseMagnitudeUnits
                ' PFAPulseMagnitudeValue is copied here although it is not among the keys read by
                ' BuildPFAParameterData.
                .PFAPulseMagnitudeValue = mvarParentPFAParameters.PFAPulseMagnitudeValue
            End If

            If CopyLevel = 3 Or CopyLevel = 0 Then
                .PFAPulseSource = mvarParentPFAParameters.PFAPulseSource
                .PFAPumpNumHeads = mvarParentPFAParameters.PFAPumpNumHeads
                .PFAPumpSpeed = mvarParentPFAParameters.PFAPumpSpeed
                .PFAPumpSpeedBuffer = mvarParentPFAParameters.PFAPumpSpeedBuffer
            End If

            If CopyLevel = 4 Or CopyLevel = 0 Then
                .PFAUseFiltering = mvarParentPFAParameters.PFAUseFiltering
                .PFAFilterType = mvarParentPFAParameters.PFAFilterType
                .PFAFilterOrder = mvarParentPFAParameters.PFAFilterOrder
                .PFAFilterRipple = mvarParentPFAParameters.PFAFilterRipple
                .PFACutoffFequencyType = mvarParentPFAParameters.PFACutoffFequencyType
                .PFACutoffFrequency = mvarParentPFAParameters.PFACutoffFrequency
            End If

            If CopyLevel = 5 Or CopyLevel = 0 Then
                .PFAPumpMinRPM = mvarParentPFAParameters.PFAPumpMinRPM
                .PFAPumpMinRPMUnits = mvarParentPFAParameters.PFAPumpMinRPMUnits
                .PFAPumpBore = mvarParentPFAParameters.PFAPumpBore
                .PFAPumpBoreUnits = mvarParentPFAParameters.PFAPumpBoreUnits
                .PFAPumpStroke = mvarParentPFAParameters.PFAPumpStroke
                .PFAPumpStrokeUnits = mvarParentPFAParameters.PFAPumpStrokeUnits
                .PFAPumpRodLength = mvarParentPFAParameters.PFAPumpRodLength
                .PFAPumpRodLengthUnits = mvarParentPFAParameters.PFAPumpRodLengthUnits

                .PFAPumpClearance = mvarParentPFAParameters.PFAPumpClearance
                .PFAPumpClearanceUnits = mvarParentPFAParameters.PFAPumpClearanceUnits
                .PFAPumpSuctionPress = mvarParentPFAParameters.PFAPumpSuctionPress
                .PFAPumpSuctionPressUnits = mvarParentPFAParameters.PFAPumpSuctionPressUnits
                .PFAPumpDischargePress = mvarParentPFAParameters.PFAPumpDischargePress
                .PFAPumpDischargePressUnits = mvarParentPFAParameters.PFAPumpDischargePressUnits

                .PFASteadyStatePulsationTolerance = mvarParentPFAParameters.PFASteadyStatePulsationTolerance
                .PFAStepsToEliminateWHTransients = mvarParentPFAParameters.PFAStepsToEliminateWHTransients
                .PFAPhaseLag = mvarParentPFAParameters.PFAPhaseLag
            End If

        End With

        'End of routine

    End Sub

    Friend Sub SetGasTransientControlSameAsParent(ByVal Section As AnalysisSetup.Section, ByRef DataSection As AnalysisSetup.DataSection)

    End Sub

#End Region

#End Region

#End Region

#End Region

End Class
