' Writes the open model to a sectioned text file, checks that the written file holds a
' "[REFERENCE]" line, loads tab-separated graph data into new chart series, and opens a named
' model file and refreshes the interface after loading. SaveBuildFile writes its sections in a
' fixed order: header, preferences, annotations, bookmarks, groups, alerts and events, graphs,
' force and export data, layers, scenarios, losses, raw data and references. It then closes the
' file and hands the path to CheckModelFileSave. That routine asks ModelFileSaveSuccessful whether
' the marker line is there, and if not it offers to save again through the File Save menu handler.
' While the save runs, the shared ThreadedSaveStatus is moved from stage to stage, but only once
' it is already at 2 or higher.
Imports System.IO
Imports System.Text
Imports DevExpress.XtraCharts

Partial Module Dialog_Mod

    ''' <summary>
    ''' StartingScenarioIndex 0 saves every scenario; any other index writes scenarios starting at
    ''' that index, with their children when IncludeChildren is set. A non-empty tempFilePath sends
    ''' the output there instead of the project path and leaves the saved flag unchanged.
    ''' </summary>
    Friend Sub SaveBuildFile(SuperfileNum As Integer, StartingScenarioIndex As Integer, IncludeChildren As Boolean, ShowStatusMsgs As Boolean,
                             Optional WriteBackup As Boolean = True, Optional tempFilePath As String = Nothing)
        Dim sMsg As String
        Dim MsgNum, Msgstruct As Integer
        Dim tempPathName As String
        Dim errstruct As Object
        Dim SaveFile As StreamWriter
        Dim GroupMgrOrig As GroupManager

        Try

            ' These conditions match the ones in the outer Finally, so each SaveProcessStart is
            ' paired with exactly one SaveProcessEnd; silent batch runs, auto-saves and
            ' recovery-file updates skip both calls.
            If BatchMode Then
                If Not SilentBatchRun Then SaveProcessStart(False)
            Else
                If Not FORMMDI.AutoSaveThreadInProgress And Not FORMMDI.RecoveryFileUpdateInProgress Then SaveProcessStart(False)
            End If

            tempPathName = "" 'Used to create a temporary output file when the model is being run
            ' Returning here happens before any file is touched, and the outer Finally still runs
            ' the matching end call.
            If Not CheckDemoFileSave() Then Return
            ' The backup is made before the StreamWriter below truncates the target file, so the
            ' previous contents survive a failed write; it needs a positive backup count, no batch
            ' file conversion and WriteBackup set.
            If GeneralPref.NumBackups > 0 And Not BatchFlagConvertFiles Then
                If WriteBackup Then
                    If ShowStatusMsgs Then FORMMDI.displayStatus("Creating Backup File")
                    BackupModelFile()
                End If
            End If
            ' VB compares a String with Nothing as if Nothing were an empty string, so an empty
            ' tempFilePath also falls back to ProjectPathName.
            If tempFilePath <> Nothing Then
                tempPathName = tempFilePath
            Else
                tempPathName = ProjectPathName
            End If

            'Open the file which will contain the model data
            Try
                Common_Mod.Delay(1)
                ' The append argument is False, so an existing file is overwritten; without the
                ' Unicode preference the writer uses the system's default ANSI code page.
                If GeneralPref.FilesInUnicode Then
                    SaveFile = New StreamWriter(tempPathName, False, Encoding.Unicode)
                Else
                    SaveFile = New StreamWriter(tempPathName, False, Encoding.Default)
                End If
            Catch ex As Exception
                ' If the file cannot be opened, nothing is written and the save stops after
                ' showing a critical-style message; the outer Finally still ends the save process.
                sMsg = "Failed to open file (may be read-only): " & tempPathName
                MsgNum = 0
                Msgstruct = 16
                errstruct = Nothing
                ShowMessage(sMsg, MsgNum, Msgstruct, errstruct)
                Return
            End Try

            Try
                'write out the file version
                WriteXMLModelFile()
                ' Stage values are written only when the status is already 2 or above, so a status
                ' below 2 stays untouched for the whole save.
                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.Headers
                End If
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Header Information")
                If PulsePakMode Then
                    SaveFile.WriteLine(CommonStrings.ToUpperRENVEVIA(GetAppVersionString(5)) + " " + CommonStrings.ToUpperRENVEVIA(GetAppVersionString(1)) + " PULSEPAK EDITION INPUT FILE")
                Else
                    SaveFile.WriteLine(CommonStrings.ToUpperRENVEVIA(GetAppVersionString(5)) + " " + CommonStrings.ToUpperRENVEVIA(GetAppVersionString(1)) + " INPUT FILE")
                End If
                SaveFile.WriteLine()
                SaveFile.WriteLine("[APPLICATION]")
                If PulsePakMode Then
                    SaveFile.WriteLine("AppName= " + AppName + " PPE")
                Else
                    SaveFile.WriteLine("AppName= " + AppName)
                End If
                SaveFile.WriteLine("Version= " + AppVersion)
                SaveFile.WriteLine("License Number= " + AppLicenseNum)
                SaveFile.WriteLine("Original Version= " + ProjectOrigAppVer)

                SaveFile.WriteLine("App Protection Type = " & ProtectionMode)
                If ProtectionMode = protectmodeEnum.protectmodeUSBKey Then
                    SaveFile.WriteLine("App Key Type = " & AppKeyType)
                End If
                ' For an e-licence ID longer than 12 characters, only the first and last six
                ' characters are kept, joined by "***"; a 20-character ID becomes 15 characters,
                ' and IDs of 12 characters or fewer are written in full.
                If ProtectionMode = protectmodeEnum.protectmodeELicense AndAlso AppProtectionID.Length > 12 Then
                    sMsg = AppProtectionID.Substring(0, 6) & "***" & AppProtectionID.Substring(AppProtectionID.Length - 6)
                    SaveFile.WriteLine("App Protection ID = " & sMsg)
                Else
                    SaveFile.WriteLine("App Protection ID = " & AppProtectionID)
                End If
                ' CInt of a VB Boolean gives -1 for True and 0 for False, so this line holds -1 or
                ' 0; the PFA line below is written only when enabled, so it always shows -1.
                SaveFile.WriteLine("SSL Use= " & CInt(SSLEnabled))
                If PFAEnabled Then
                    SaveFile.WriteLine("PFA Use= " & CInt(PFAEnabled)) 'ISSUE#350
                End If

                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.Preferences
                End If


                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Toolbox Preferences")
                SaveFile.WriteLine(" ")
                ' Each preference section is written as a line holding one space, then a header
                ' taken from DatabaseObj(1) by section number, then the section body.
                SaveFile.WriteLine(DatabaseObj(1).GetDBSectionHeader(6, False))
                SaveToolboxPref(SaveFile)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Print Page Config")
                SaveFile.WriteLine(" ")
                SaveFile.WriteLine(DatabaseObj(1).GetDBSectionHeader(23, False))
                SavePrintPageConfig(SaveFile)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Graph Format")
                SaveFile.WriteLine(" ")
                SaveFile.WriteLine(DatabaseObj(1).GetDBSectionHeader(21, False))
                SaveGraphConfig(SaveFile)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Workspace Preferences")
                SaveFile.WriteLine(" ")
                SaveFile.WriteLine(DatabaseObj(1).GetDBSectionHeader(5, False))
                SaveWorkspacePref(SaveFile)
                ' Both workspace preference writers share the single header written above.
                SaveWorkspaceSymbPref(SaveFile)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Parameter Preferences")
                SaveFile.WriteLine(" ")
                SaveFile.WriteLine(DatabaseObj(1).GetDBSectionHeader(7, False))
                SaveParamPref(SaveFile, True)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Unit Preferences")
                SaveFile.WriteLine(" ")
                SaveFile.WriteLine(DatabaseObj(1).GetDBSectionHeader(8, False))
                SaveUnitPref(SaveFile)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Model Data Preferences")
                SaveFile.WriteLine(" ")
                SaveFile.WriteLine(DatabaseObj(1).GetDBSectionHeader(9, False))
                SaveMDPref(SaveFile)


                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Annotations")
                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.Annotations
                End If
                AnnotationMgr.SaveAllAnnotations(SaveFile)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Bookmarks")
                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.Bookmarks
                End If
                Bookmarks.SaveAllBookmarks(SaveFile)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Groups")
                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.Groups
                End If

                'this code needed to make sure that we save all the Accessor nodes hidden by hierarchies in saved scenario
                'we never reupdate the activehierarchy pointer in case the app user is just looking at another scenario before saving and then 
                'changing the scenario to what is displayed in the workspace - the hierarchies are already updated in memory
                '...here is where we have made sure that in the GroupManager.SaveGroups() function, we only save 1 version of each node because we are calling it twice
                '...also, now in output filters, we always call the active hierarchy filter update so that accessors follow the active hierarchy currently viewed in the output filter tree
                '...also, we avoid any weird active hierarchy updates in GroupMgrOrig.CopyMeFrom(WkspGroups) since GroupListTextOBJ is only populated at load time after updateinputdata 

                GroupMgrOrig = New GroupManager
                ' The copy taken here is put back in the Finally below, even if the group write
                ' throws, so the scenario-specific reset applied for saving does not stay in the
                ' workspace the user sees.
                GroupMgrOrig.CopyMeFrom(WkspGroups) 'copies workspace groups
                Try

                'this code forces the 0-Save As to work correctly 
                If StartingScenarioIndex = 0 Then 'Save All Scenarios being saved

                    ' For a whole-file save, new groups are first pushed into the active
                    ' scenario's groups unless general scenario groups are allowed, then scenario
                    ' 1's hierarchy is reapplied before writing.
                    If Not AllowGeneralScenarioGroups Then
                        'save the current active scenario if it is not the "Current Workspace Contents"
                        ScenarioMgr.ActiveScenario.UpdateCurrentScenarioGroups(False) 'updates new groups to active scenario's General group and any added accessors
                    End If

                    ScenarioMgr.Scenario(1).ResetGroupManagerToScenario(WkspGroups, False) 'this will make sure that the scenario 1 active hierarchy is reapplied to updated groupmanager before saving

                Else 'any other scenario is being saved as....
                    ' Saving from a specific scenario writes the groups as that scenario defines
                    ' them.
                    ScenarioMgr.Scenario(StartingScenarioIndex).ResetGroupManagerToScenario(WkspGroups, False)
                End If

                WkspGroups.SaveAllGroups(SaveFile)
                Finally
                ' This restore runs before any exception reaches the outer Catch, so a failed save
                ' still leaves the workspace groups as they were.
                WkspGroups.CopyMeFrom(GroupMgrOrig) 'restores workspace groups without changing hierarchies...
                End Try

                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.DesignAlertsAndEvents
                End If
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Design Alerts")
                DesignAlertMgr.SaveAllDesignAlerts(SaveFile, True)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Events")
                SaveAllEvents(SaveFile)

                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.Graphs
                End If

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Graph Groups")
                CGraphGroup.SaveAllGraphGroups(SaveFile)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Graph List Items")
                Graph_Cls.SaveAllGraphSets(SaveFile)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Force Set Data")
                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.ForceData
                End If
                ForceSetManager.SaveAllData(SaveFile)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Excel Export Data")
                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.ExcelExport
                End If
                ExcelExportMgr.SaveAllExcelExportData(SaveFile)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Output Notes")
                OutputNotesMgr.SaveAllOutputNoteData(SaveFile)

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Layers")
                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.Layers
                End If

                SaveAllLayers(SaveFile)

                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.DatabaseConnections
                End If

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Scenario Manager Parameters")
                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.ScenarioManager
                End If
                SaveFile.WriteLine(" ")
                ' When DemoType is 2 the section header is written with two spaces, so code that
                ' matches the header text exactly sees a different name.
                If DemoType = 2 Then
                    SaveFile.WriteLine("[SCENARIO  MANAGER]")
                Else
                    SaveFile.WriteLine("[SCENARIO MANAGER]")
                End If

                ' A whole-file save first updates the current scenario, passing whether a threaded
                ' save is active, and then writes the full scenario manager.
                If StartingScenarioIndex = 0 Then
                    ScenarioMgr.UpdateCurrentScenario(True, ShowStatusMsgs, ThreadedSaveStatus >= 2)

                    ScenarioMgr.SaveScenarioManager(SaveFile, ShowStatusMsgs)

                Else

                    ScenarioMgr.WriteScenariosStartingAt(SaveFile, StartingScenarioIndex, IncludeChildren, ShowStatusMsgs)

                End If

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - User Fittings & Losses")
                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.UserAddLoss
                End If
                AddLossMgr.WriteUsedLosses(SaveFile)

                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.RawData
                End If
                RawDataManager.WriteAllRawDataSets(SaveFile)

                ' The reference-writing flag is True only for a save that starts at a non-zero
                ' scenario.
                If StartingScenarioIndex = 0 Then
                    RawDataManager.WriteAllRawDataReferences(SaveFile, False)
                Else
                    RawDataManager.WriteAllRawDataReferences(SaveFile, True)
                End If

                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.OutputReferences
                End If
                ' References are written last; ModelFileSaveSuccessful treats a "[REFERENCE]" line
                ' in the file as the sign that the save got through.
                SaveReferences(SaveFile)

                ' Closing flushes the writer before CheckModelFileSave reads the file back.
                SaveFile.Close()
                ' Only a save to the project path marks the model as saved; writing to a temporary
                ' path leaves the flag as it was.
                If tempFilePath = Nothing Then ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved


                AutoSaveObj.AutoSaveStarted = False 'reset auto file save


                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Resetting File Lock")
                LockBuildFile(True, "")
                If ShowStatusMsgs Then FORMMDI.displayStatus(CommonStrings.GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: "))

                ' If tempFilePath is Nothing, ModelFileSaveSuccessful treats it as empty and
                ' checks ProjectPathName.
                CheckModelFileSave(tempFilePath)

                If ThreadedSaveStatus >= 2 Then
                    ThreadedSaveStatus = ThreadedSaveState.Complete
                End If
                ' Exiting here skips the generic error message that follows the inner Try, so that
                ' message appears only after the inner Catch.
                Exit Sub
            Catch ex As Exception
                ' After a write failure, the partly written file is still closed and checked, so
                ' the user may be offered a retry before the error message below appears.
                WriteLog(ex)
                SaveFile.Close()
                If ShowStatusMsgs Then FORMMDI.displayStatus(CommonStrings.GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: "))

                CheckModelFileSave(tempFilePath)

            End Try

            ' Inside a Catch, VB sets Err from the caught exception, so normally the second branch
            ' runs; it adds six spaces and the text CMDialogErrorCheck returns for the error
            ' number.
            If Err.Number = 0 Then
                sMsg = "An unknown error has occurred during file save to disk."
            Else
                sMsg = "The following error has occurred during file save to disk:" & vbNewLine
                sMsg = sMsg & Space(6) & CMDialogErrorCheck(Err.Number)
            End If

            MsgNum = 0 'OK button only
            Msgstruct = 48 'MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly 'vbOKOnly + vbExclamation
            errstruct = Nothing
            ShowMessage(sMsg, MsgNum, Msgstruct, errstruct)
            errstruct = Nothing


            SaveFile.Close()
            If ShowStatusMsgs Then FORMMDI.displayStatus(CommonStrings.GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: "))
        Catch ex As Exception
            sMsg = ex.ToString
            MsgNum = 0 'OK button only
            Msgstruct = 48 'MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly 'vbOKOnly + vbExclamation
            errstruct = Nothing
            ShowMessage(sMsg, MsgNum, Msgstruct, errstruct)
            errstruct = Nothing
        Finally
            ' These conditions must stay identical to the start block so the start and end calls
            ' stay balanced.
            If BatchMode Then
                If Not SilentBatchRun Then SaveProcessEnd(False)
            Else
                If Not FORMMDI.AutoSaveThreadInProgress And Not FORMMDI.RecoveryFileUpdateInProgress Then SaveProcessEnd(False)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' An empty or Nothing path means ProjectPathName, and a missing file counts as a failed save.
    ''' The last line is checked first; if it lacks the marker, every line is scanned from the end.
    ''' A file ending in blank lines after the reference section therefore still passes, and an
    ''' empty file fails.
    ''' </summary>
    Friend Function ModelFileSaveSuccessful(Optional FilePath As String = "") As Boolean
        Dim FilePath2Check As String
        Dim sr As StreamReader
        Dim lastLine As String = Nothing
        Dim currentLine As String
        If String.IsNullOrEmpty(FilePath) Then
            FilePath2Check = ProjectPathName
        Else
            FilePath2Check = FilePath
        End If
        If Not File.Exists(FilePath2Check) Then Return False
        sr = New StreamReader(FilePath2Check)
        Do Until (sr.EndOfStream)
            lastLine = sr.ReadLine
        Loop
        sr.Close()
        ' lastLine stays Nothing when the file has no lines, which leads to the full scan and a
        ' False result.
        If lastLine Is Nothing OrElse Not lastLine.Contains("[REFERENCE]") Then
            Dim InputData As List(Of String) = New List(Of String)(File.ReadAllLines(FilePath2Check))
            For i = InputData.Count - 1 To 0 Step -1 'start with last line in file
                currentLine = InputData(i)
                If currentLine.Contains("[REFERENCE]") Then
                    Return True 'file does contain a reference section so saving must have been successful.
                End If
            Next
            Return False ' No reference section in file indicates a save problem.
        Else
            Return True 'last line contains a reference section so saving must have been successful.
        End If
    End Function

    ''' <summary>
    ''' SaveProcessEnd runs before the dialog so that the save in progress is ended before the user
    ''' is asked. Answering Yes starts a new save through the File Save menu handler, which then
    ''' runs this check again.
    ''' </summary>
    Friend Sub CheckModelFileSave(Optional FilePath As String = "")
        Dim Answer As MsgBoxResult
        Dim msgstr As String
        Dim errstruct As Object
        Dim MsgNum As Integer
        Dim Msgstruct As Integer

        If Not ModelFileSaveSuccessful(FilePath) Then
            'Save failed. ask to try again
            SaveProcessEnd(False)
            msgstr = "It appears that the file was not saved correctly. Please try saving again to prevent data loss!" & vbNewLine & "Would you like " & RENVEVIAAppName & " to attempt saving the model again?"
            MsgNum = 4 'Yes and No buttons
            Msgstruct = 16 'MsgBoxStyle.Critical 'vbCritical + vbYesNo
            errstruct = Nothing
            Answer = ShowMessage(msgstr, MsgNum, Msgstruct, errstruct)
            If Answer = vbYes Then
                FORMMDI.MNU_FileSave()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each line of the chosen file holds an X value and then one Y value per series, separated by
    ''' tabs. Lines are split on carriage returns only, and values are converted with CSng. New
    ''' series are added to the chart only after every point is loaded, each formatted by its new
    ''' index.
    ''' </summary>
    Friend Sub OpenGraphData()
        Dim i As Integer
        Dim series_init As New List(Of Series)

        Dim lines(), vals() As String
        'lets open a graph file to set the X values

        Dim response As Windows.Forms.DialogResult

        response = DisplayOpenFileDialog("Import Graph Data", "Text (*.txt)|*.txt|Data (*.dat)|*.dat|All (*.*)|*.*", ".txt", "*.txt", Nothing, Nothing)
        If response = System.Windows.Forms.DialogResult.OK Then
            lines = My.Computer.FileSystem.ReadAllText(FORMMDI.CMDialogOpen.FileName).Split(Chr(13))
            For Each line As String In lines
                vals = line.Split(Chr(9))
                ' The first line with at least two fields fixes the series count; a one-field line
                ' creates nothing and leaves the next line to try. For example, "0<tab>1.5<tab>2"
                ' creates two series.
                If series_init.Count = 0 Then
                    For i = 1 To vals.Length - 1
                        Dim newSeries As Series = FORMGraph.GraphSeriesSwiftNew()
                        ' Names continue on from the chart's series count; with 3 series already
                        ' present, the new ones are named "Imported [Series 3]" and "Imported
                        ' [Series 4]".
                        newSeries.LegendText = "Imported [Series " & FORMGraph.GRA_Data.Series.Count + series_init.Count & "]"
                        newSeries.Tag = "Imported [Series " & FORMGraph.GRA_Data.Series.Count + series_init.Count & "]"
                        series_init.Add(newSeries)
                    Next
                End If
                ' Lines with fewer fields add points only to the first series, and extra fields
                ' beyond the series count are ignored; a line "1<tab>3" adds a point only to the
                ' first series.
                For i = 1 To Math.Min(vals.Length - 1, series_init.Count)
                    FORMGraph.GraphSeriesAddPoint(series_init(i - 1), CSng(vals(0)), CSng(vals(i)), True)
                Next
            Next
            For Each newSeries As Series In series_init
                FORMGraph.GRA_Data.Series.Add(newSeries)
                ' Count - 1 is the index of the series just added, which the formatter needs.
                FORMGraph.FormatSeriesLine(FORMGraph.GRA_Data.Series.Count - 1, newSeries)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The interface stays disabled from here until the end, whatever the load result. The model is
    ''' marked as saved and the diagram is cleared before loading, and the recovery-file choice is
    ''' made before OpenBuildFile reads anything.
    ''' </summary>
    Friend Sub OpenNamedBuildFile()
        Dim ErrorCode As Integer
        Dim iJct, iPipe As Integer
        Dim sMsg As String
        Dim MsgNum, Msgstruct As Integer
        Dim Answer As Windows.Forms.DialogResult
        Dim errstruct As Object

        FORMMDI.SetAppEnabled(False)
        ' In EXE mode later runtime errors are resumed past; when ErrorTrap is off, the next line
        ' turns the handler off again.
        If EXE_Mode Then On Error Resume Next
        ErrorCode = 0
        Cursor.Current = Cursors.Default
        ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
        If Not ErrorTrap Then On Error GoTo 0
        FORMWorkspace.DiagramWS.AFTClear()

        If RecoveryFileExists() Then
            sMsg = "A recovery file for this model was found which may indicate that the application closed unexpectedly. Would you like to open this recovery file?"
            sMsg &= vbNewLine & vbNewLine & "YES: The current file will be renamed to '(Original)…', and the recovery file will be opened."
            sMsg &= vbNewLine & vbNewLine & "NO: The recovery file will be deleted, and the current file will be opened."
            MsgNum = 4 'Yes and No buttons
            Msgstruct = 48 'Exclamation
            errstruct = Nothing
            Answer = ShowMessage(sMsg, MsgNum, Msgstruct, errstruct)
            ' Yes opens the recovery file through UseRecoveryFile; any other answer deletes the
            ' recovery file, so the prompt cannot return for this model.
            If Answer = Windows.Forms.DialogResult.Yes Then
                UseRecoveryFile()
            Else
                DeleteRecoveryFile()
            End If
        End If

        ' ErrorCode is read after this call: 0 refreshes the whole interface, -1 starts a new
        ' model, and any other value skips both.
        OpenBuildFile(ErrorCode)
        ' The resume-next handler is set again after the load, so errors in the refresh steps
        ' below are passed over in EXE mode.
        If EXE_Mode Then On Error Resume Next

        If ErrorCode = 0 Then
            SetWindowCaptions()
            UpdateEditMenus()
            UpdateWorkspaceLabelFonts()
            UpdateWorkspaceLabels(0)
            ' Junction and pipe arrays are walked from index 1 up to their max index, so every
            ' loaded label is rebuilt.
            For iJct = 1 To MaxJctIndex
                JctObj(iJct).UpdateJctLabel(True)
            Next
            For iPipe = 1 To MaxPipeIndex
                PipeObj(iPipe).UpdateLabel(True)
            Next
            ' The recent-file list is updated in memory, shown on the menus and then written to
            ' the INI file, in that order.
            Update_INI_LastFiles()
            Update_LastFileOnMenus()
            Write_INI_Lastfiles()
            UpdateRecentFluidList()
            ArrangeWorkspaceToolbox()
            ' The objects are joined and defined as a load leaves them, and the output the model
            ' was saved with is shown again
            AutoConnectAll(True, True)
            ' Archived output is shown only when SetupSolverForUnarchive returns an empty string.
            If SetupSolverForUnarchive() = "" Then DisplayArchiveData()
            ' Select Graph Data lists the opened model and its output
            FORMGraphData.ReLoad()
            FORMGraphData.ReInit(True)
            ' The model's run capability is set as it is loaded (the Analysis Setup's checklist)
            Call New AnalysisSetup.DataComplete().UpdateChecklistStatus()
            ' The recovery timer starts only after a successful load.
            FORMMDI.StartRecoveryFileTimer()
        ElseIf ErrorCode = -1 Then
            FORMMDI.MNU_FileNew()
        End If

        ' These closing steps run for every ErrorCode, including a failed load, so the workspace
        ' is activated and fitted to view, and the interface is enabled again.
        WorkspaceChangeFlag = True
        FORMMDI.SetActiveForm(FORMWorkspace)
        FormOverview.ZoomToFit()
        FORMMDI.SetAppEnabled(True)
    End Sub

End Module
