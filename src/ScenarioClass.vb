' Merges parent-model data with this scenario's own changes to build complete junction and pipe
' data strings, and re-parses those strings when a file from another application is converted. It
' also copies chosen solution-control and miscellaneous settings from stored parent values, and
' keeps the scenario's database connections in step with the parent's. SetFullDataStrings fills
' mvarScenarioJctDataTotal and mvarScenarioPipeDataTotal by walking parent items first and then
' items that exist only in the scenario. RebuildFullDataStrings then passes each of those totals
' through a temporary object and stores what the object builds. UpdateCurrentScenarioDBConnections
' takes a snapshot of the live databases and writes mvarDBConnection, either in full or as
' differences from the parent. SetUpDBConnections writes stored connections back into the live
' list when they differ, and each long loop pumps messages and stops when the global cancel form
' reports Cancel.
Imports System.Windows.Forms
Imports EGIS.ShapeFileLib
Imports BrimeRia.MapNodeTableData
Imports BrimeRia.MapArcTableData
Imports BrimeRia.ViewImageTableData
Imports BrimeRia.ComponentPressureFlowAssignment
Imports BrimeRia.BoundaryFlowPressureData
Imports BrimeRia.SurgeStartAssignData
Imports BrimeRia.SurgePressureDurationData
Imports BrimeRia.EndItemWaterHammer
Imports BrimeRia.DatabaseAttribute
Imports BrimeRia.CrystalReportAttribute

Partial Friend Class Scenario

    ''' <summary>
    ''' Returns the junction and pipe counts through tempNumJcts and tempNumPipes, and works in four
    ''' passes: parent junctions, scenario-only junctions, parent pipes, then scenario-only pipes.
    ''' When ConvertingData is set, each string goes into the slot found from its own tag. Otherwise
    ''' the totals are cleared and filled by appending in traversal order.
    ''' </summary>
    Friend Sub SetFullDataStrings _
        (ByRef tempNumJcts As Integer, ByRef tempNumPipes As Integer, Optional ByRef ConvertingData As Boolean = False,
        Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0.0!,
        Optional ByVal PreventStatusUpdates As Boolean = False)

        ' In EXE_Mode a failing statement is skipped and execution goes on, so a failed lookup or
        ' parse leaves partly built totals instead of raising.
        If EXE_Mode Then On Error Resume Next

        Dim ScenarioIndex = ScenarioMgr.GetScenarioIndex(FullPath)

        ' The parent data is rebuilt before GetParentJctInfo and GetParentPipeInfo read it, except
        ' during conversion, where the parent data is used as it already is.
        If Not ConvertingData Then ScenarioMgr.BuildParentData(ScenarioIndex, False)

        Dim JctFoundList As New List(Of Integer)
        ' JctFoundList has one entry per scenario junction. The parent loop sets an entry to -1
        ' when a parent junction matches it, so any entry still 0 afterwards marks a junction that
        ' exists only in this scenario.
        ResetDoneFlag(JctFoundList, NumScenarioJcts)

        tempNumJcts = 0
        If ConvertingData Then
            ' In conversion mode entries are overwritten by index rather than appended, so the
            ' data total must have at least as many slots as the type total it is kept aligned
            ' with.
            EnsureStringListCount(mvarScenarioJctDataTotal, mvarScenarioJctTypeTotal.Count, False)
        Else
            mvarScenarioJctDataTotal.Clear()
        End If
        For x = 1 To ScenarioMgr.NumParentJcts
            ' DoEvents lets the cancel dialog's button be processed mid-loop; cancelling leaves
            ' the totals only partly filled.
            Application.DoEvents()
            If Not FormCancelGlobal Is Nothing Then
                If FormCancelGlobal.DialogResult = DialogResult.Cancel Then Exit Sub
            End If
            If Not PreventStatusUpdates Then
                FORMMDI.displayStatus("Set Full Data Strings - Scenario: " & ScenarioIndex & " of " & ScenarioMgr.NumScenarios & " Jct: " & x)
            End If
            Dim ParentJctJctObjType As Integer
            Dim ParentJctData As String = ""
            ScenarioMgr.GetParentJctInfo(x, ParentJctJctObjType, ParentJctData)

            ' i is a 0-based position in the scenario junction lists, or -1 when this parent
            ' junction has no scenario entry of its own.
            Dim i = FindObjIndexInScenarioList(1, ParentJctJctObjType, 0)
            Dim JctData As String
            If i > -1 Then
                JctData = mvarScenarioJctDataList(i)
                ' A scenario entry starting with "DELETED" removes the parent junction from this
                ' scenario: the data becomes empty, so it is neither counted nor stored. It is
                ' still marked found, so the scenario-only loop does not add it back.
                If JctData.StartsWith("DELETED") Then
                    JctData = ""
                Else
                    ' For Impulse files at version 4.0 or below, the scenario string is kept
                    ' exactly as stored, without merging it with the parent's string.
                    If OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer <= 4.0! Then
                    Else
                        ' Otherwise the scenario string is merged onto the parent string in mode
                        ' 1. Scenario-only items further down use mode 4 with an empty parent
                        ' string.
                        JctData = ScenarioMgr.BuildJctScenarioData(1, ParentJctData, JctData, "")
                    End If
                End If
                JctFoundList(i) = -1
            Else
                ' With no scenario entry, the parent junction's string is used unchanged.
                JctData = ParentJctData
            End If
            If Not String.IsNullOrEmpty(JctData) Then
                tempNumJcts += 1
                If ConvertingData Then
                    ' The slot is found from the tag read back out of the final string, so
                    ' placement follows the junction's identity rather than loop position. The
                    ' type total is refreshed from the same string.
                    Dim CurrentObjListIndex = FindObjIndexInScenarioList(1, GetObjTag(1, JctData), 1)
                    mvarScenarioJctDataTotal(CurrentObjListIndex) = JctData
                    mvarScenarioJctTypeTotal(CurrentObjListIndex) = GetObjJctType(JctData)
                Else
                    mvarScenarioJctDataTotal.Add(JctData)
                End If
            End If
        Next x

        For x = 1 To NumScenarioJcts
            Application.DoEvents()
            If Not FormCancelGlobal Is Nothing Then
                If FormCancelGlobal.DialogResult = DialogResult.Cancel Then Exit Sub
            End If
            If Not PreventStatusUpdates Then
                FORMMDI.displayStatus("Set Full Data Strings - Scenario: " & ScenarioIndex & " of " & ScenarioMgr.NumScenarios & " Jct: " & x)
            End If
            ' x counts from 1 while the lists are 0-based, hence x - 1. For example, the third
            ' scenario junction is checked at JctFoundList(2).
            If JctFoundList(x - 1) = 0 Then
                tempNumJcts += 1
                'if jct is not found, this means that there are scenario jcts that were created
                'JctFoundList(x) = 0 (means not found in loop above) 
                If ConvertingData Then
                    'just convert entire jct data list string
                    Dim JctData = mvarScenarioJctDataList(x - 1)
                    ' Scenario-only items have no parent, so an empty parent string is passed to
                    ' the merge.
                    Dim ParentJctData = ""
                    If OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer <= 4.0! Then
                    Else
                        JctData = ScenarioMgr.BuildJctScenarioData(4, ParentJctData, JctData, "")
                    End If

                    Dim CurrentObjListIndex = FindObjIndexInScenarioList(1, GetObjTag(1, JctData), 1)
                    mvarScenarioJctDataTotal(CurrentObjListIndex) = JctData
                    mvarScenarioJctTypeTotal(CurrentObjListIndex) = GetObjJctType(JctData)
                Else
                    ' Outside conversion, a scenario-only junction's string is appended as stored,
                    ' without merging.
                    mvarScenarioJctDataTotal.Add(mvarScenarioJctDataList(x - 1))
                End If
            End If
        Next x

        ' Pipes follow the same two-pass scheme, with PipeFoundList tracking matched scenario
        ' pipes. Pipes have no type total, so only the data slot is written, and its size follows
        ' mvarScenarioPipeTagsTotal.
        Dim PipeFoundList As New List(Of Integer)
        ResetDoneFlag(PipeFoundList, NumScenarioPipes)

        tempNumPipes = 0
        If ConvertingData Then
            EnsureStringListCount(mvarScenarioPipeDataTotal, mvarScenarioPipeTagsTotal.Count, False)
        Else
            mvarScenarioPipeDataTotal.Clear()
        End If
        For x = 1 To ScenarioMgr.NumParentPipes
            Application.DoEvents()
            If Not FormCancelGlobal Is Nothing Then
                If FormCancelGlobal.DialogResult = DialogResult.Cancel Then Exit Sub
            End If
            If Not PreventStatusUpdates Then
                FORMMDI.displayStatus("Set Full Data Strings - Scenario: " & ScenarioIndex & " of " & ScenarioMgr.NumScenarios & " Pipe: " & x)
            End If
            Dim ParentPipeTag As Integer
            Dim ParentPipeData As String = ""
            ScenarioMgr.GetParentPipeInfo(x, ParentPipeTag, ParentPipeData)
            Dim i = FindObjIndexInScenarioList(2, ParentPipeTag, 0)
            Dim PipeData As String

            If i > -1 Then
                PipeData = mvarScenarioPipeDataList(i)
                If PipeData.StartsWith("DELETED") Then
                    PipeData = ""
                Else
                    If OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer <= 4.0! Then
                    Else
                        ' Unlike the junction merge, the pipe merge also receives the conversion
                        ' flag and the original application and version.
                        PipeData = ScenarioMgr.BuildPipeScenarioData(1, ParentPipeData, PipeData, "", ConvertingData, OrigFileAppNum, OrigFileVer)
                    End If
                End If
                PipeFoundList(i) = -1
            Else
                PipeData = ParentPipeData
            End If
            If Not String.IsNullOrEmpty(PipeData) Then
                tempNumPipes += 1
                If ConvertingData Then
                    Dim CurrentObjListIndex = FindObjIndexInScenarioList(2, GetObjTag(2, PipeData), 1)
                    mvarScenarioPipeDataTotal(CurrentObjListIndex) = PipeData
                Else
                    mvarScenarioPipeDataTotal.Add(PipeData)
                End If
            End If
        Next x


        For x = 1 To NumScenarioPipes
            Application.DoEvents()
            If Not FormCancelGlobal Is Nothing Then
                ' A cancel here ends only this final loop, which is the last work the method does.
                If FormCancelGlobal.DialogResult = DialogResult.Cancel Then Exit For
            End If
            If Not PreventStatusUpdates Then
                FORMMDI.displayStatus("Set Full Data Strings - Scenario: " & ScenarioIndex & " of " & ScenarioMgr.NumScenarios & " Pipe: " & x)
            End If
            If PipeFoundList(x - 1) = 0 Then
                tempNumPipes += 1
                If ConvertingData Then
                    'just convert entire pipe data list string
                    Dim PipeData = mvarScenarioPipeDataList(x - 1)
                    Dim ParentPipeData = ""
                    If OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer <= 4.0! Then
                    Else
                        ' While a layers import is in progress, scenario-only pipes are merged in
                        ' mode 1, like parent-backed pipes; otherwise they use mode 4.
                        If LayersImportInProgress Then
                            PipeData = ScenarioMgr.BuildPipeScenarioData(1, ParentPipeData, PipeData, "", ConvertingData, OrigFileAppNum, OrigFileVer)
                        Else
                            PipeData = ScenarioMgr.BuildPipeScenarioData(4, ParentPipeData, PipeData, "", ConvertingData, OrigFileAppNum, OrigFileVer)
                        End If
                    End If

                    Dim CurrentObjListIndex = FindObjIndexInScenarioList(2, GetObjTag(2, PipeData), 1)
                    mvarScenarioPipeDataTotal(CurrentObjListIndex) = PipeData
                Else
                    mvarScenarioPipeDataTotal.Add(mvarScenarioPipeDataList(x - 1))
                End If
            End If
        Next x
    End Sub

    ''' <summary>
    ''' Expects the totals to already be complete (see the FULL comment below) and rewrites each one
    ''' as parse-then-build output. Junction types are first mapped with GetJctTypeFromOtherApp and
    ''' stored back, so the type total matches the type the temporary object is initialized with.
    ''' </summary>
    Friend Sub RebuildFullDataStrings(ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single)
        Dim PipeObj As Pipe_Cls
        Dim JctType As Integer
        Dim tempJctType As Integer
        Dim tempData As String
        Dim x As Integer

        ' Slot 0 of JctObj serves as scratch space; this gives the array that slot when
        ' MaxJctIndex is 0.
        If MaxJctIndex = 0 Then ReDim JctObj(0)

        For x = 0 To NumScenarioJctsTotal - 1
            Application.DoEvents()
            If Not FormCancelGlobal Is Nothing Then
                If FormCancelGlobal.DialogResult = DialogResult.Cancel Then Exit Sub
            End If
            
            JctType = mvarScenarioJctTypeTotal(x)
            ' The unmapped type stays in JctType and is passed to ParseData, while the object
            ' itself is initialized with the mapped type.
            tempJctType = GetJctTypeFromOtherApp(OrigFileAppNum, OrigFileVer, JctType)
            mvarScenarioJctTypeTotal(x) = tempJctType
            tempData = mvarScenarioJctDataTotal(x) 'FULL-already applied all changes from deltas

            ' "DELETED" entries are not rewritten; only the local copy is cleared, so they stay in
            ' the list as they are.
            If tempData.StartsWith("DELETED") Then
                tempData = ""
            Else
                'just need to convert anything not added by deltas
                JctObj(0) = New JunctionCommon
                With JctObj(0)
                    .ThisIsATempObj = True
                    .InitializeJctType(tempJctType)
                    .SpecificJunctionType.ParentJctIndex = 0
                    ' For Impulse files at version 4.0 or below nothing is parsed, so the string
                    ' written back comes from the freshly initialized object, not from tempData.
                    If OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer <= 4.0! Then
                    Else
                        .ParseData(tempData, False, OrigFileAppNum, OrigFileVer, JctType)
                    End If
                    ' For Fathom sources, every junction whose type is not 1 gets TransientOutput
                    ' set to -1 before rebuilding.
                    If OrigFileAppNum = appNumbers.appNumberFathom Then
                        If .JctType <> 1 Then .TransientOutput = -1
                    End If
                    mvarScenarioJctDataTotal(x) = .BuildData(False, False)
                End With 'JctObj(0)
                ' The scratch slot is emptied after each junction, so the next one starts from a
                ' new object.
                JctObj(0) = Nothing
            End If
        Next x

        ' Leaves a new junction object in slot 0 once the junction pass is done.
        JctObj(0) = New JunctionCommon

        For x = 0 To NumScenarioPipesTotal - 1
            Application.DoEvents()
            If Not FormCancelGlobal Is Nothing Then
                If FormCancelGlobal.DialogResult = DialogResult.Cancel Then Exit Sub
            End If

            tempData = mvarScenarioPipeDataTotal(x)

            If tempData.StartsWith("DELETED") Then
                tempData = ""
            Else
                ' Each pipe uses a fresh local Pipe_Cls; pipes go through no type mapping.
                PipeObj = New Pipe_Cls
                With PipeObj
                    .ThisIsATempObj = True
                    If OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer <= 4.0! Then
                    Else
                        .ParseData(tempData, OrigFileAppNum, OrigFileVer)
                    End If
                    mvarScenarioPipeDataTotal(x) = .BuildData(False)
                End With 'PipeObj
                PipeObj = Nothing
            End If
        Next x
    End Sub

    ''' <summary>
    ''' Copies groups of fields from mvarParentSolutionCtrl into SolutionControlData.hm. Each group
    ''' is selected by its CopyLevel value or by ALL, and fields outside the selected groups keep
    ''' their current values.
    ''' </summary>
    Friend Sub SetSolutionControlSettingsSameAsParent _
        (ByRef CopyLevel As SolutionControlSameAsParentSection, ByVal SolutionControlData As AnalysisSetup.SolutionControlData)

        If EXE_Mode Then On Error Resume Next

        'set everything to parent values
        With SolutionControlData.hm
            ' A value, its type and its units are copied together, so a tolerance never pairs a
            ' parent value with the scenario's units.
            If CopyLevel = SolutionControlSameAsParentSection.Tolerance Or
                CopyLevel = SolutionControlSameAsParentSection.ALL Then
                .PressureType = mvarParentSolutionCtrl.PressureType
                .AbsPressureType = mvarParentSolutionCtrl.AbsPressureType
                .AbsPressure = mvarParentSolutionCtrl.AbsPressure
                .PressureUnits = mvarParentSolutionCtrl.PressureUnits
                .RelPressure = mvarParentSolutionCtrl.RelPressure
                .UseExhaustivePressureTolerance = mvarParentSolutionCtrl.UseExhaustivePressureTolerance
                .TemperatureEnthalpyType = mvarParentSolutionCtrl.TemperatureEnthalpyType
                .AbsTemperatureEnthalpy = mvarParentSolutionCtrl.AbsTemperatureEnthalpy
                .TemperatureEnthalpyUnits = mvarParentSolutionCtrl.TemperatureEnthalpyUnits
                .RelTemperatureEnthalpy = mvarParentSolutionCtrl.RelTemperatureEnthalpy
                .FlowType = mvarParentSolutionCtrl.FlowType
                .AbsFlowType = mvarParentSolutionCtrl.AbsFlowType
                .AbsFlow = mvarParentSolutionCtrl.AbsFlow
                .FlowUnits = mvarParentSolutionCtrl.FlowUnits
                .RelFlow = mvarParentSolutionCtrl.RelFlow
            End If
            ' For example, CopyLevel = Relaxation copies only RelaxationType, FlowRelaxation and
            ' PressureRelaxation, while ALL runs every block in turn.
            If CopyLevel = SolutionControlSameAsParentSection.Relaxation Or
                CopyLevel = SolutionControlSameAsParentSection.ALL Then
                .RelaxationType = mvarParentSolutionCtrl.RelaxationType
                .FlowRelaxation = mvarParentSolutionCtrl.FlowRelaxation
                .PressureRelaxation = mvarParentSolutionCtrl.PressureRelaxation
            End If
            If CopyLevel = SolutionControlSameAsParentSection.Iterations Or
                CopyLevel = SolutionControlSameAsParentSection.ALL Then
                .MaxIterations = mvarParentSolutionCtrl.MaxIterations
                .KeepHistory = mvarParentSolutionCtrl.KeepHistory
            End If
            If CopyLevel = SolutionControlSameAsParentSection.TemperaturePressureLimits Or
                CopyLevel = SolutionControlSameAsParentSection.ALL Then
                .MaxTemperatureLimit = mvarParentSolutionCtrl.MaxTemperatureLimit
                .MinTemperatureLimit = mvarParentSolutionCtrl.MinTemperatureLimit
                .MaxMinTemperatureLimitUnits = mvarParentSolutionCtrl.MaxMinTemperatureLimitUnits
            End If
            If CopyLevel = SolutionControlSameAsParentSection.AdvancedControls Or
                CopyLevel = SolutionControlSameAsParentSection.ALL Then
                .FlowBalance = mvarParentSolutionCtrl.FlowBalance
                .EnergyBalance = mvarParentSolutionCtrl.EnergyBalance
                .GSRelax = mvarParentSolutionCtrl.GSRelax
                .MaxIterBetweenFlowChangeLowering = mvarParentSolutionCtrl.MaxIterBetweenFlowChangeLowering
                .VsmMultiplier = mvarParentSolutionCtrl.VsmMultiplier
                .NumPipeThermSections = mvarParentSolutionCtrl.NumPipeThermSections
                .NumHEXThermSections = mvarParentSolutionCtrl.NumHEXThermSections
                .CheckRelaxResistance = mvarParentSolutionCtrl.CheckRelaxResistance
                .ResistanceTol = mvarParentSolutionCtrl.ResistanceTol
                .DisableEnthalpyMatchLogic = mvarParentSolutionCtrl.DisableEnthalpyMatchLogic
                .UseImprovedStagStaticMethod = mvarParentSolutionCtrl.UseImprovedStagStaticMethod
                .PressureMinAllowed = mvarParentSolutionCtrl.PressureMinAllowed
            End If
        End With 'SolutionControlData.hm
    End Sub

    ''' <summary>
    ''' Fills MiscData from the stored parent transient-control, sectioning and solution-control
    ''' data, one block per section; ALL_SECTIONS_IN_GROUP runs every block. VsmMultiplier and the
    ''' thermal section counts come from the same solution-control data that
    ''' SetSolutionControlSettingsSameAsParent copies from.
    ''' </summary>
    Friend Sub SetMiscSettingsSameAsParent(ByVal Section As AnalysisSetup.Section, ByRef MiscData As AnalysisSetup.MiscData)
        If EXE_Mode Then On Error Resume Next
        If Section = AnalysisSetup.Section.AdvancedParameters Or Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP Then
            With MiscData 'FILL IN FTMS control parameters - only matters if user decides to do FTMS rerun
                ' The parent's air-valve settings fill the MiscData vacuum-valve fields (Vac*,
                ' AllowSubAtmosphericVB).
                .VacValveRelax = mvarParentTransientControlData.AirValveRelax
                .VacValveTol = mvarParentTransientControlData.AirValveTol
                ' CInt rounds to the nearest integer, with halves going to the even number, so 2.5
                ' becomes 2 and 3.5 becomes 4.
                .VacValveMaxIter = CInt(mvarParentTransientControlData.AirValveMaxIter)
                .AllowSubAtmosphericVB = mvarParentTransientControlData.AllowSubAtmosphericAirValve
                .PumpStartRelax = mvarParentTransientControlData.PumpStartRelax
                .PumpTripRelax = mvarParentTransientControlData.PumpTripRelax
                .AllowNegativeDP = mvarParentTransientControlData.AllowNegativeDP
                .ReliefValveRelax = mvarParentTransientControlData.ReliefValveRelax
                .ShowUpDownProfileValues = mvarParentTransientControlData.ShowUpDownProfileValues
                .ShowForceComponentsCheckboxes = mvarParentTransientControlData.ShowForceComponentsCheckboxes
                .UseDirectOverallReactionMethod = mvarParentTransientControlData.UseDirectOverallReactionMethod
                .NumDecelPoints = mvarParentTransientControlData.NumDecelPoints
                ' ShowIncludePipe comes from the sectioning data rather than the transient control
                ' data.
                .ShowIncludePipe = mvarParentSectioningData.ShowIncludePipe
                .VsmMultiplier = mvarParentSolutionCtrl.VsmMultiplier
            End With
        End If
        If Section = AnalysisSetup.Section.NFPA Or Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP Then
        End If
        If Section = AnalysisSetup.Section.HeatTransferSectioning Or Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP Then
            MiscData.NumPipeThermSections = mvarParentSolutionCtrl.NumPipeThermSections
            MiscData.NumHEXThermSections = mvarParentSolutionCtrl.NumHEXThermSections
        End If
        If Section = AnalysisSetup.Section.ArtificialTransientDetection Or Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP Then
            With mvarParentTransientControlData
                MiscData.StopOnArtificialTransient = .StopOnArtificialTransient
                MiscData.ArtificialTransientCriteria = .ArtificialTransientCriteria
                MiscData.ArtificialTransientMinFlowCriteria = .ArtificialTransientMinFlowCriteria
                MiscData.ArtificialTransientMinFlowCriteriaUnits = .ArtificialTransientMinFlowCriteriaUnits
            End With
        End If
        If Section = AnalysisSetup.Section.Threading Or Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP Then
            MiscData.UseThreads = mvarParentTransientControlData.UseThreads
        End If
    End Sub

    ''' <summary>
    ''' Decides whether the stored scenario connections in ScenarioDBObjs must be written back into
    ''' the live database list (MatchFound ends True). If so, it writes them as numbered lines,
    ''' category 1 before category 2, reads those lines back with DBConnectRead, and reports any
    ''' read error.
    ''' </summary>
    Private Sub SetUpDBConnections(Optional ByRef SettingToParent As Boolean = False)
        If EXE_Mode Then On Error Resume Next

        Dim MatchFound As Boolean
        MatchFound = False
        ' With no stored scenario connections there is nothing to apply. A count that differs from
        ' the live non-static count, for example 3 live against 2 stored, forces a reapply.
        If mvarNumScenarioDBConnects = 0 Then
        ElseIf NumDatabases - NumStaticDatabases <> mvarNumScenarioDBConnects Then
            MatchFound = True
        Else
            ' SettingToParent forces the reapply without comparing any fields.
            If SettingToParent Then
                MatchFound = True
            Else
                Dim TempScenarioDBInfo As String
                Dim TempParentDBInfo As String
                Dim TempOutputString As String
                Dim TempScenarioDBObjIndex As Integer
                ' Each non-static live database is paired with a stored one by Description. A
                ' missing partner, or any non-null field in the difference string, triggers a
                ' reapply. For example, stored A and B identical to live A and B give all-null
                ' differences, and the method exits with no change.
                For X = NumStaticDatabases + 1 To NumDatabases
                    With DatabaseObj(X)
                        TempScenarioDBObjIndex = 0
                        For Y = 1 To mvarNumScenarioDBConnects
                            If .Description = ScenarioDBObjs(Y).Description Then
                                TempScenarioDBObjIndex = Y
                                Exit For
                            End If
                        Next Y
                        If TempScenarioDBObjIndex = 0 Then
                            MatchFound = True
                            Exit For
                        End If
                        TempScenarioDBInfo = ScenarioDBObjs(TempScenarioDBObjIndex).BuildDBString()
                        TempParentDBInfo = DatabaseObj(X).BuildDBString()
                        TempOutputString = ScenarioDBObjs(TempScenarioDBObjIndex).BuildScenarioData _
                            (2, 1, TempScenarioDBInfo, 1, TempParentDBInfo, 0, "")
                        If Not AreAllFieldsNull(TempOutputString, 0) Then
                            MatchFound = True
                        End If
                    End With 'DatabaseObj(X)
                    If MatchFound Then Exit For
                Next X
            End If
        End If

        If Not MatchFound Then Exit Sub

        ' Index 0 is unused: index 1 holds the count line and database lines start at index 2,
        ' labelled from Database1 upward. For example, stored categories [2,1,2] give Database1
        ' from the second object, then Database2 and Database3 from the first and third.
        Dim TempElements(mvarNumScenarioDBConnects + 1) As String
        Dim TempData(mvarNumScenarioDBConnects + 1) As String

        TempElements(1) = "Number of Databases"
        TempData(1) = ToSTR(mvarNumScenarioDBConnects)
        Dim TempIndex As Integer
        TempIndex = 1
        For X = 1 To mvarNumScenarioDBConnects
            If ScenarioDBObjs(X).DBCategory = 1 Then
                TempIndex += 1
                TempElements(TempIndex) = "Database" & ToSTR(TempIndex - 1)
                TempData(TempIndex) = ScenarioDBObjs(X).BuildDBString()
            End If
        Next X
        For X = 1 To mvarNumScenarioDBConnects
            If ScenarioDBObjs(X).DBCategory = 2 Then
                TempIndex += 1
                TempElements(TempIndex) = "Database" & ToSTR(TempIndex - 1)
                TempData(TempIndex) = ScenarioDBObjs(X).BuildDBString()
            End If
        Next X
        ' The staged lines are read back by DBConnectRead. Any non-empty RptBadData left after the
        ' call is shown through DispErrMsg.
        PutLinesStored(TempIndex, TempElements, TempData)
        Dim RptBadData As String
        Dim FileNo As Integer
        RptBadData = "Reading Database Connections"
        FileNo = 0
        DBConnectRead(FileNo, RptBadData)
        If Not String.IsNullOrEmpty(RptBadData) Then
            DispErrMsg(RptBadData, appNumbers.appNumberCurrent, 0.0!, "")
        End If
        ' Indexes are rebuilt after the reload only when the method is not setting the connections
        ' to the parent.
        If Not SettingToParent Then RebuildIndexes()

    End Sub

    ''' <summary>
    ''' Copies every non-static live database into ScenarioDBObjs (1-based) by building its string
    ''' and parsing it into a new DatabaseObject. Then it writes mvarDBConnection either in full or
    ''' only where the scenario differs from mvarParentDBObjs.
    ''' </summary>
    Friend Sub UpdateCurrentScenarioDBConnections(Optional ByRef ForceFullBuild As Boolean = False)
        If EXE_Mode Then On Error Resume Next

        Dim DoFullBuild As Boolean
        DoFullBuild = False
        ' The scenario at index 1, a forced build or a disconnected state each get the full list
        ' rather than differences.
        If ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then
            DoFullBuild = True
        ElseIf ForceFullBuild Then
            DoFullBuild = True
        ElseIf DisconnectedFlag Then
            DoFullBuild = True
        End If
        mvarNumScenarioDBConnects = NumDatabases - NumStaticDatabases
        ReDim ScenarioDBObjs(mvarNumScenarioDBConnects)
        Dim TempDBInfo As String
        Dim TempParentDBInfo As String
        Dim TempOutputString As String
        Dim TempParentDBObjIndex As Integer
        Dim ParentFlag As Integer
        ParentFlag = 0
        For X = NumStaticDatabases + 1 To NumDatabases
            With DatabaseObj(X)
                ParentFlag += 1
                TempDBInfo = .BuildDBString()
                ScenarioDBObjs(ParentFlag) = New DatabaseObject
                ScenarioDBObjs(ParentFlag).ParseDBInfo(TempDBInfo, "")
            End With 'DatabaseObj(X)
        Next X
        If DoFullBuild Then
            ' In full mode, existing keys are overwritten in place, so repeated calls do not add
            ' duplicate entries. With no databases, the dictionary is simply emptied.
            If mvarNumScenarioDBConnects > 0 Then
                If mvarDBConnection.ContainsKey(ToUpperAFT("Number of Databases")) Then
                    mvarDBConnection(ToUpperAFT("Number of Databases")) = ToSTR(mvarNumScenarioDBConnects)
                Else
                    mvarDBConnection.Add(ToUpperAFT("Number of Databases"), ToSTR(mvarNumScenarioDBConnects))
                End If
                For X = 1 To mvarNumScenarioDBConnects
                    If mvarDBConnection.ContainsKey(ToUpperAFT("Database" & ToSTR(X))) Then
                        mvarDBConnection(ToUpperAFT("Database" & ToSTR(X))) = ScenarioDBObjs(X).BuildDBString
                    Else
                        mvarDBConnection.Add(ToUpperAFT("Database" & ToSTR(X)), ScenarioDBObjs(X).BuildDBString)
                    End If
                Next X
            Else
                mvarDBConnection.Clear()
            End If
        Else
            ' DBObjLinked records which parent databases have a scenario database with the same
            ' Description; index 0 is unused.
            Dim DBObjLinked(mvarNumParentDBConnects) As Boolean
            For X = 1 To mvarNumParentDBConnects
                DBObjLinked(X) = False
            Next X
            Dim tempIndex As Integer
            Dim MatchFound As Integer
            For tempIndex = 1 To 2 'database items are grouped by category - input devices, etc
                For X = 1 To mvarNumScenarioDBConnects
                    If ScenarioDBObjs(X).DBCategory = tempIndex Then
                        MatchFound = 0
                        For Y = 1 To mvarNumParentDBConnects
                            If ScenarioDBObjs(X).Description = mvarParentDBObjs(Y).Description Then
                                DBObjLinked(Y) = True
                                MatchFound = Y
                                Exit For
                            End If
                        Next Y
                        If MatchFound > 0 Then
                            TempDBInfo = ScenarioDBObjs(X).BuildDBString()
                            TempParentDBInfo = mvarParentDBObjs(MatchFound).BuildDBString()
                            ' A matched pair whose difference string has any non-null field is
                            ' treated as unmatched, so the full scenario string is written. For
                            ' example, A equal to the parent's A writes nothing, while C with no
                            ' parent is always written.
                            TempOutputString = ScenarioDBObjs(X).BuildScenarioData _
                                (2, 1, TempDBInfo, 1, TempParentDBInfo, 0, "")
                            If Not AreAllFieldsNull(TempOutputString, 0) Then MatchFound = 0
                        End If
                        If MatchFound = 0 Then
                            ' The key number is taken from NumDBConnectionLines at the moment of
                            ' adding, so entries are numbered in the order they are written.
                            mvarDBConnection.Add("Database" & ToSTR(NumDBConnectionLines), ScenarioDBObjs(X).BuildDBString)
                        End If
                    End If
                Next X
            Next tempIndex
            Dim OffsetIndex As Integer
            ' Parent databases with no scenario counterpart are recorded as an entry beginning
            ' "-1," followed by RightX of the parent string, taken at the position where its
            ' description starts.
            For X = 1 To mvarNumParentDBConnects 'unmatched parent db objects
                If Not DBObjLinked(X) Then
                    TempParentDBInfo = mvarParentDBObjs(X).BuildDBString()
                    OffsetIndex = TempParentDBInfo.IndexOf(mvarParentDBObjs(X).Description)
                    TempOutputString = "-1," & RightX(TempParentDBInfo, OffsetIndex)
                    mvarDBConnection.Add("Database" & ToSTR(NumDBConnectionLines), TempOutputString)
                End If
            Next X

            ' With more than the count line present, duplicates are removed and entries
            ' renumbered; otherwise only the count is kept, reset to 0.
            If NumDBConnectionLines > 1 Then
                CleanDatabaseConnectionsDictionary()
            Else
                'db line 1 is just a flag for "Use Databases" - don't need if no dbs
                mvarDBConnection.Remove(ToUpperAFT("Number of Databases"))
                mvarDBConnection("Number of Databases") = ToSTR(0)

            End If


        End If

    End Sub

    ''' <summary>
    ''' Keeps the first key for each distinct value and drops the count line in either casing. Then
    ''' it clears the dictionary and rebuilds it with the count first and the databases numbered
    ''' consecutively.
    ''' </summary>
    Private Sub CleanDatabaseConnectionsDictionary()

        'create temp collection
        Dim tempDictionary As New Dictionary(Of String, String)
        For Each key In mvarDBConnection.Keys
            ' Check if value already exists in temp dictionary; if not, add to temp dictionary
            If Not tempDictionary.ContainsValue(mvarDBConnection(key)) And Not (key = "Number of Databases" Or key = ToUpperAFT("Number of Databases")) Then tempDictionary.Add(key, mvarDBConnection(key))
        Next

        'clear and rebuild 
        mvarDBConnection.Clear()
        ' For example, entries {count, Database1=X, Database2=Y, Database3=X} become count=2,
        ' DATABASE1=X, DATABASE2=Y.
        mvarDBConnection("Number of Databases") = ToSTR(tempDictionary.Count)
        For Each key In tempDictionary.Keys
            'number the database entries consecutively
            mvarDBConnection("DATABASE" & mvarDBConnection.Count) = tempDictionary(key)
        Next
    End Sub

End Class
