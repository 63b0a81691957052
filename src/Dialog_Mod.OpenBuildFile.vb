' Loads a saved model file into the running application. It opens and locks the file, checks its
' format, application and version, and then reads each bracketed section into the global
' preference, workspace, graph, layer and scenario state before it activates a starting scenario.
' Every section reader is handed the same open file descriptor, and each exit path closes it.
' Files that need format conversion go to a converter instead, and older versions get skipped
' sections, in-memory layer conversion and a backup copy. ErrorFlag is -1 on any abort, while
' problems in single sections are reported and usually replaced by defaults so the load can go on.
Partial Module Dialog_Mod

#Region "Open Build File"

    ''' <summary>
    ''' Reads the file at ProjectPathName into the global model state. ErrorFlag is an output: every
    ''' abort sets it to -1, and on success it keeps whatever FileOK or LoadReference left in it,
    ''' which can be 1. On a failure after reading starts, the model is replaced with a new empty
    ''' one.
    ''' </summary>
    Private Sub OpenBuildFile(ByRef ErrorFlag As Integer)

        Dim FileDes As Integer
        ' Set when CheckForDemo2File reports a demo file, and later used to pick the demo spelling
        ' of the scenario manager heading.
        Dim FoundOne As Boolean
        ' Records that FileOK returned ErrorFlag = 1. In PulsePakMode this suppresses the prompt
        ' about files saved by another application.
        Dim ErrorFlag_File_OK As Boolean = False

        Dim msg As String
        Dim ErrMsg As String
        Dim SectionHeading As String
        Dim LineBuff As String
        Dim SerNum As String
        Dim Scen_Name As String
        Dim xLen As Long
        Dim InputLen As Long
        ' Build number parsed from the [APPLICATION] Version line. It is shown in the error
        ' message as "File Written by Build", so it stays 0 if the error happens before that line
        ' is read.
        Dim xVal As Long
        Dim ScenIndex As Integer
        Dim IndexScen As Integer
        Dim DR As DialogResult
        Dim Response As DialogResult
        Dim NeedsCATUse_Check As Boolean
        ' Module-usage flags read from the [APPLICATION] section. Each one is False when its key
        ' is missing, and together they are passed to SetupNeededModules.
        Dim NeedsGSC_Check, NeedsSSL_Check, NeedsPFA_Check, NeedsXTS_Check, NeedsAPSUse_Check, NeedsTDAModel_Check As Boolean

        ' The file is opened before the lock check, so every branch below that gives up must close
        ' FileDes itself.
        FileDes = newFreeFile()
        Dim openErrorMsg As String = ""
        ' An open failure is not acted on here; openErrorMsg is tested only after the lock step,
        ' so a failed reopen of a replacement path is caught by the same check.
        openErrorMsg = NewFileOpen(FileDes, ProjectPathName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared, OpenAccess.Read)
        Dim newFilePath As String
        If BatchMode Then
            ' In batch mode the lock result is ignored and reading always goes ahead.
            LockBuildFile(True, "")
        Else
            newFilePath = ""
            If LockBuildFile(False, newFilePath) Then
                'File is good to read
            Else
                ' When locking fails and no alternative path comes back, the project is reset to
                ' an unnamed state and the load is abandoned.
                If newFilePath = "" Then
                    NewFileClose(FileDes)
                    ProjectPathName = ""
                    ProjectName = "Untitled"
                    ErrorFlag = -1
                    Exit Sub
                Else
                    NewFileClose(FileDes)
                    ProjectPathName = newFilePath
                    ' Takes the file name after the last backslash, so "a\b\model.imp" gives
                    ' "model.imp". With no backslash, LastIndexOf returns -1 and the whole string
                    ' is kept.
                    ProjectName = newFilePath.Substring(newFilePath.LastIndexOf("\") + 1)
                    FileDes = newFreeFile()
                    ' The replacement path is reopened on a fresh descriptor and then locked
                    ' unconditionally, the same as in batch mode.
                    openErrorMsg = NewFileOpen(FileDes, ProjectPathName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared, OpenAccess.Read)
                    LockBuildFile(True, "")
                End If
            End If
        End If
        ' A blank or whitespace-only message means the open succeeded. Anything else is shown to
        ' the user, and the load stops with ErrorFlag = -1.
        If (openErrorMsg.Trim = "") Then
            'continue on
        Else
            ShowMessage("There was an error opening the model file:" & vbCrLf & openErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            NewFileClose(FileDes)
            ErrorFlag = -1
            Exit Sub
        End If

        'Test to be sure file is OK for read in
        Dim NeedsConversion As Boolean
        Dim AppNum As appNumbers

        ' Nothing converts to 0 for a Single, so the version is 0 until FileOK fills it in.
        Dim FileVersionNumber As Single = Nothing
        ' Holds two different return codes in turn: first the demo-file check, then the result of
        ' ReadAllScenarios.
        Dim boxA As Integer
        ' FileOK fills NeedsConversion, AppNum, FileVersionNumber and ErrorFlag from the opened
        ' file. Everything after this point branches on those values.
        If Not FileOK(FileDes, NeedsConversion, AppNum, FileVersionNumber, ErrorFlag) Then
            NewFileClose(FileDes)
            ErrorFlag = -1
            Exit Sub
        End If

        If ErrorFlag = 1 Then ErrorFlag_File_OK = True

        'Remember the version of the file as opened
        OriginalFileVersion = CInt(FileVersionNumber)
        OriginalFileAppNum = AppNum

        ' A file that needs conversion is passed, still open, to ConvertFileOnReadIn. The file is
        ' then closed and the method returns after refreshing the scenario tree, so none of the
        ' section reading below runs for it.
        If NeedsConversion Then
            'Convert file
            ConvertFileOnReadIn(FileDes, AppNum, FileVersionNumber, ErrorFlag)
            NewFileClose(FileDes)
            'Initialize workspace's Scenario Manager Control
            FORMMDI.ScenarioMgrControl1.LoadScenarioTreeView(True)
            Exit Sub
        Else
            Dim Index As Integer = 0
            FoundOne = False
            boxA = CheckForDemo2File(FileDes)
            ' A positive result rejects the file. A negative one marks it as a demo file. For -2,
            ' when EXE_Mode is off and DemoType is 0, the user is warned that it will be saved as
            ' a full version file. Zero continues normally.
            Select Case boxA
                Case Is > 0
                    ErrMsg = "Cannot open file created in the " & AFTAppName & " Demo."
                    ' xVal has not been read yet at this point, so the error message reports build
                    ' 0.
                    GoTo End_Reading_Before_Scenario_Layer_Conversion_To_Version_13_Error
                Case Is < 0
                    'This is demo file -- don't allow scenario actions!
                    FoundOne = True
                    If boxA = -2 And EXE_Mode = False And DemoType = 0 Then
                        ShowMessage("You are opening a Demo Option 2 file. It will be saved as a full version file.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
            End Select


            '-Initialize load error to no errors
            ModelLoadError = ModelLoadErrorEnum.NoErrors

            '-Read application heading
            SectionHeading = "[APPLICATION]"

            ' NEWLoadHeadingData sets xLen. Everywhere in this method, xLen > 0 is taken to mean
            ' the heading was found and its lines are ready for GetInputLine or the section
            ' reader.
            NEWLoadHeadingData(FileDes, SectionHeading, xLen)
            If xLen > 0 Then
                '-Read Version
                GetInputLine("Version", InputLen, LineBuff, ErrMsg)
                If InputLen > 0 Then
                    ' Only the last three characters of the Version value are parsed as the build,
                    ' so a value ending in "345" gives xVal = 345. The value must be at least
                    ' three characters long for Substring to succeed.
                    Dim version As String = LineBuff.Substring(LineBuff.Length - 3)
                    xVal = CommonNumbers.CLong(version)
                    PrevAppVersion = LineBuff
                Else
                    xVal = 0
                    PrevAppVersion = "None"
                End If

                '-Read Serial Number (removed from file)
                GetInputLine("Serial", InputLen, LineBuff, ErrMsg)
                If InputLen > 0 Then
                    SerNum = LineBuff
                Else
                    SerNum = ""
                End If

                '-Read Original Version
                GetInputLine("Original Version", InputLen, LineBuff, ErrMsg)
                If InputLen > 0 Then
                    ProjectOrigAppVer = LineBuff
                Else
                    ProjectOrigAppVer = "Unknown"
                End If

                'CAT was used in FATHOM versions prior to V8
                If AppNum = appNumbers.appNumberFathom And FileVersionNumber <= 7 Then
                    GetInputLine("CST Use", InputLen, LineBuff, ErrMsg)
                    If InputLen > 0 Then
                        NeedsCATUse_Check = CBoolean(LineBuff)
                    Else
                        NeedsCATUse_Check = False
                    End If

                End If

                ' Each "... Use" key is optional, and a missing key (InputLen = 0) leaves its flag
                ' False.
                GetInputLine("GSC Use", InputLen, LineBuff, ErrMsg)
                If InputLen > 0 Then
                    NeedsGSC_Check = CBoolean(LineBuff)
                Else
                    NeedsGSC_Check = False
                End If

                GetInputLine("XTS Use", InputLen, LineBuff, ErrMsg)
                If InputLen > 0 Then
                    NeedsXTS_Check = CBoolean(LineBuff)
                Else
                    NeedsXTS_Check = False
                End If

                GetInputLine("SSL Use", InputLen, LineBuff, ErrMsg)
                If InputLen > 0 Then
                    NeedsSSL_Check = CBoolean(LineBuff)
                Else
                    NeedsSSL_Check = False
                End If

                GetInputLine("PFA Use", InputLen, LineBuff, ErrMsg)
                If InputLen > 0 Then
                    NeedsPFA_Check = CBoolean(LineBuff)
                Else
                    NeedsPFA_Check = False
                End If

                GetInputLine("APS Use", InputLen, LineBuff, ErrMsg)
                If InputLen > 0 Then
                    NeedsAPSUse_Check = CBoolean(LineBuff)
                Else
                    NeedsAPSUse_Check = False
                End If

                GetInputLine("ANS Use", InputLen, LineBuff, ErrMsg)
                If InputLen > 0 Then
                    NeedsTDAModel_Check = CBoolean(LineBuff)
                Else
                    NeedsTDAModel_Check = False
                End If

                ' For older files of these two applications, the TDA model flag is forced on
                ' whatever the ANS Use key said.
                If AppNum = appNumbers.appNumberMercury And FileVersionNumber <= 7 Then
                    NeedsTDAModel_Check = True
                ElseIf AppNum = appNumbers.appNumberTitan And FileVersionNumber <= 4 Then
                    NeedsTDAModel_Check = True
                End If

                ' In PulsePakMode, SetupNeededModules is never called. Instead, a file not flagged
                ' OK that does not use PFA triggers a Yes/No prompt whose default is No.
                If PulsePakMode Then
                    If ErrorFlag_File_OK = False And NeedsPFA_Check = False Then

                        msg = "You are opening a file into PulsePak that was saved by another Flowmark application. Some objects may go undefined and some functionality may be limited."
                        msg = msg & vbCrLf & vbCrLf & "Do you want to continue opening this file?"

                        Response = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Question, , , MessageBoxDefaultButton.Button2, "Open File Into PulsePak")
                        ' Declining clears any objects already loaded and closes the file before
                        ' returning -1.
                        If Response = DialogResult.No Then
                            'clear the workspace
                            Workspace_Mod.ClearModelObjects()
                            'Close file 
                            NewFileClose(FileDes)

                            ErrorFlag = -1
                            Exit Sub
                        End If
                    End If
                ElseIf Not SetupNeededModules(NeedsGSC_Check, NeedsXTS_Check, NeedsSSL_Check, NeedsAPSUse_Check, NeedsTDAModel_Check, NeedsPFA_Check) Then
                    'clear the workspace
                    Workspace_Mod.ClearModelObjects()
                    'Close file 
                    NewFileClose(FileDes)

                    ErrorFlag = -1
                    Exit Sub
                End If

            Else
                ' A missing [APPLICATION] section is not fatal. The module checks are skipped, and
                ' xVal is set to 0 for the error report.
                ErrMsg = "Can't find " & SectionHeading & " heading"
                xVal = CLng(0)
            End If

            '-Read Raw DataSets
            ErrMsg = "Reading Raw Data Sets"
            FORMMDI.displayStatus(ErrMsg)
            ' Raw data sets are read whether or not the [APPLICATION] section was found.
            RawDataManager.ReadAllRawDataSets(FileDes)

            If NeedsConversion Then
            Else

                '-Read Toolbox Preferences
                If AppNum = appNumbers.appNumberArrow And FileVersionNumber <= 3 Then
                    'skip this step
                ElseIf AppNum = appNumbers.appNumberFathom And FileVersionNumber <= 5 Then
                    'skip this step
                Else
                    ErrMsg = "Reading Toolbox Preferences"
                    FORMMDI.displayStatus("Reading Toolbox Preferences")
                    ' Section headings from here on come from DatabaseObj(1) by index. Toolbox
                    ' preferences use 6, print page config 23, workspace 5, parameters 7, units 8
                    ' and model data 9.
                    SectionHeading = DatabaseObj(1).GetDBSectionHeader(6)
                    NEWLoadHeadingData(FileDes, SectionHeading, xLen)
                    If xLen > 0 Then
                        ToolboxPrefRead(Index, ErrMsg)
                    Else
                        ErrMsg = "Can't find " & SectionHeading & " heading"
                    End If
                    ' ErrMsg holds the stage text before the reader is called, so whatever the
                    ' reader leaves in it is treated as an error. For appNumberPSIM files the
                    ' error is dropped silently.
                    If String.IsNullOrEmpty(ErrMsg) = False Then
                        If AppNum = appNumbers.appNumberPSIM Then
                            ErrMsg = ""
                        Else
                            DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                        End If
                    End If
                End If

                '-Read Print Page Config
                If AppNum = appNumbers.appNumberArrow And FileVersionNumber <= 3 Then
                    'skip this step
                ElseIf AppNum = appNumbers.appNumberFathom And FileVersionNumber <= 5 Then
                    'skip this step
                Else
                    ErrMsg = "Reading Print Page Config"
                    FORMMDI.displayStatus("Reading Print Page Config")
                    SectionHeading = DatabaseObj(1).GetDBSectionHeader(23)
                    NEWLoadHeadingData(FileDes, SectionHeading, xLen)
                    ' Print page configs are initialized before the heading check, so a file
                    ' without this section keeps the initialized configs. A missing heading is not
                    ' treated as an error here.
                    PrintPageConfigsInitialize(True)
                    If xLen > 0 Then
                        PrintPageConfigRead(ErrMsg)
                    Else
                        ErrMsg = ""
                    End If
                    If String.IsNullOrEmpty(ErrMsg) = False Then
                        If AppNum = appNumbers.appNumberPSIM Then
                            ErrMsg = ""
                        Else
                            DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                        End If
                    End If
                End If  'PipeBase Reading

            End If      'Reading data conversion

            '-Read Workspace Preferences
            FORMMDI.displayStatus("Reading Workspace Preferences")
            SectionHeading = DatabaseObj(1).GetDBSectionHeader(5)
            NEWLoadHeadingData(FileDes, SectionHeading, xLen)
            If xLen > 0 Then
                WorkspacePrefRead(Index, ErrMsg)
                ' Workspace preferences and flow symbols are both read from the same section, one
                ' after the other, sharing Index and ErrMsg.
                WorkspaceFlowSymbolRead(Index, ErrMsg)
            Else
                ErrMsg = "Can't find " & SectionHeading & " heading"
            End If
            ' Any workspace error is always reported, even for appNumberPSIM files, and the
            ' workspace defaults are then reloaded.
            If String.IsNullOrEmpty(ErrMsg) = False Then
                DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                LoadWorkspacePrefDefaults()
            End If

            '-Read Parameter Preferences
            FORMMDI.displayStatus("Reading Parameter Preferences")
            SectionHeading = DatabaseObj(1).GetDBSectionHeader(7)
            NEWLoadHeadingData(FileDes, SectionHeading, xLen)
            If xLen > 0 Then
                ParamPrefRead(Index, ErrMsg)
            Else
                ErrMsg = "Can't find " & SectionHeading & " heading"
            End If
            ' For parameter preferences, appNumberPSIM files have the message cleared, but
            ' defaults are loaded after any error either way.
            If String.IsNullOrEmpty(ErrMsg) = False Then
                If AppNum = appNumbers.appNumberPSIM Then
                    ErrMsg = ""
                Else
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                End If
                LoadParamPrefDefaults()
            End If

            '-Read Unit Preferences
            FORMMDI.displayStatus("Reading Unit Preferences")
            SectionHeading = DatabaseObj(1).GetDBSectionHeader(8)
            NEWLoadHeadingData(FileDes, SectionHeading, xLen)
            If xLen > 0 Then
                UnitPrefRead(Index, ErrMsg)
            Else
                ErrMsg = "Can't find " & SectionHeading & " heading"
            End If
            If String.IsNullOrEmpty(ErrMsg) = False Then
                DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                LoadUnitPrefDefaults()
            End If
            'MP2 - Make all the Md Pref units available at this point (no need to verify availability unlike when user goes in to the Md Pref)
            MakeAllPreferredUnitsAvailable()


            '-Read Model Data Preferences
            FORMMDI.displayStatus("Reading Model Data Preferences")
            SectionHeading = DatabaseObj(1).GetDBSectionHeader(9)
            NEWLoadHeadingData(FileDes, SectionHeading, xLen)
            If xLen > 0 Then
                ' Unlike the other preference readers, this one also receives the application
                ' number and file version.
                MDPrefRead(Index, ErrMsg, AppNum, FileVersionNumber)
            Else
                ErrMsg = "Can't find " & SectionHeading & " heading"
            End If
            ' LoadMDDefaults runs after any model data error. For appNumberPSIM files the message
            ' is cleared instead of being shown.
            If String.IsNullOrEmpty(ErrMsg) = False Then
                If AppNum = appNumbers.appNumberPSIM Then
                    ErrMsg = ""
                Else
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                    LoadMDDefaults()    'may not be appropriate
                End If
                LoadMDDefaults()    'may not be appropriate
            End If

            '-Read Annotations
            Err.Clear()

            ErrMsg = "Reading Annotations"
            FORMMDI.displayStatus(ErrMsg)
            ' From here on, each section is optional. A missing heading skips it without any
            ' message, and a reader error is shown but does not stop the load.
            NEWLoadHeadingData(FileDes, "[ANNOTATIONS]", xLen)

            If xLen > 0 Then
                AnnotationMgr.ReadAllAnnotations(FileDes, ErrMsg, AppNum, FileVersionNumber)
                If String.IsNullOrEmpty(ErrMsg) = False Then
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                End If
            End If
            '-Read Bookmarks
            ErrMsg = "Reading Bookmarks"
            FORMMDI.displayStatus(ErrMsg)
            NEWLoadHeadingData(FileDes, "[BOOKMARKS]", xLen)

            If xLen > 0 Then
                Bookmarks.ReadAllBookmarks(FileDes, ErrMsg)
                If String.IsNullOrEmpty(ErrMsg) = False Then
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                End If
            End If

            '-Read Groups
            ErrMsg = "Reading Groups"
            FORMMDI.displayStatus(ErrMsg)
            NEWLoadHeadingData(FileDes, "[GROUPS]", xLen)

            If xLen > 0 Then
                WkspGroups.ReadAllGroups(FileDes, ErrMsg)
                If String.IsNullOrEmpty(ErrMsg) = False Then
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                End If
            End If

            '-Read Design Alerts
            ErrMsg = "Reading Design Alerts"
            FORMMDI.displayStatus(ErrMsg)
            NEWLoadHeadingData(FileDes, "[DESIGN ALERTS]", xLen)

            If xLen > 0 Then
                DesignAlertMgr.ReadAllDesignAlerts(FileDes, True, ErrMsg)
                If String.IsNullOrEmpty(ErrMsg) = False Then
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                End If

                ' Files at or below these versions (12 for appNumberFathom, 9 for appNumberArrow
                ' and appNumberImpulse, 2 for appNumberXStream) count as old models. The same test
                ' returns for layer initialization, layer conversion and the backup copy.
                If (AppNum = appNumbers.appNumberFathom And FileVersionNumber <= 12.0) Or ((AppNum = appNumbers.appNumberArrow Or AppNum = appNumbers.appNumberImpulse) And FileVersionNumber <= 9.0) Or (AppNum = appNumbers.appNumberXStream And FileVersionNumber <= 2.0) Then
                    DesignAlertMgr.ConvertOldAlertsToOneParam()
                End If

            End If


            '-Read Events
            ErrMsg = "Reading Events"
            FORMMDI.displayStatus(ErrMsg)
            NEWLoadHeadingData(FileDes, "[EVENT LISTS]", xLen)

            If xLen > 0 Then
                ReadAllEvents(FileDes, ErrMsg)
                If String.IsNullOrEmpty(ErrMsg) = False Then
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                End If
            End If

            ErrMsg = "Reading Graph Groups"
            FORMMDI.displayStatus(ErrMsg)
            NEWLoadHeadingData(FileDes, "[GRAPH GROUPS]", xLen)
            ' Groups and graph sets are cleared before reading (a file with none leaves the list
            ' empty). A file with no graph group section gets one default group under the empty
            ' key, named "My Graphs".
            CurrentGraphGroups.Clear()
            CurrentGraphSets.Clear()
            Dim GraphGroup As CGraphGroup
            If xLen > 0 Then
                ' The read is done through the class itself and uses the application number and
                ' file version.
                CGraphGroup.ReadAllGraphGroups(FileDes, ErrMsg, AppNum, FileVersionNumber)
                If String.IsNullOrEmpty(ErrMsg) = False Then
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                End If
            Else
                'add a default group
                GraphGroup = New CGraphGroup("")
                GraphGroup.DisplayName = "My Graphs"
                CurrentGraphGroups.Add("", GraphGroup)
            End If

            ErrMsg = "Reading Graph List Items"
            FORMMDI.displayStatus(ErrMsg)
            NEWLoadHeadingData(FileDes, "[GRAPH SETS]", xLen)

            If xLen > 0 Then
                Graph_Cls.ReadAllGraphSets(FileDes, ErrMsg, AppNum, FileVersionNumber)
                If String.IsNullOrEmpty(ErrMsg) = False Then
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                End If
            Else
                ' Without a [GRAPH SETS] section, the graph list is built by FillGraphList instead
                ' of being read.
                Graph_Cls.FillGraphList()
            End If

            '-Read Force Set Data
            ErrMsg = "Reading Force Set Data"
            FORMMDI.displayStatus(ErrMsg)
            NEWLoadHeadingData(FileDes, "[FORCE SET DATA]", xLen)

            If xLen > 0 Then
                ForceSetManager.ReadAllData(FileDes, ErrMsg)
                If String.IsNullOrEmpty(ErrMsg) = False Then
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                End If
            End If

            '-Read Excel Export Data 
            ErrMsg = "Reading Excel Export Data"
            FORMMDI.displayStatus(ErrMsg)
            NEWLoadHeadingData(FileDes, "[EXCEL EXPORT DATA]", xLen)

            If xLen > 0 Then
                ExcelExportMgr.ReadAllExcelExportData(FileDes, ErrMsg)
                If String.IsNullOrEmpty(ErrMsg) = False Then
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                End If
            End If

            '-Read Output Notes
            ErrMsg = "Reading Output Notes"
            FORMMDI.displayStatus(ErrMsg)
            NEWLoadHeadingData(FileDes, "[OUTPUT NOTES]", xLen)

            If xLen > 0 Then
                OutputNotesMgr.ReadAllOutputNoteData(FileDes, ErrMsg)
                If String.IsNullOrEmpty(ErrMsg) = False Then
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                End If
            End If


            '-Read Layers
            ErrMsg = "Reading Layers"
            FORMMDI.displayStatus(ErrMsg)

            ' The layer section has blank lines between its tables, so it runs to the next heading.
            NEWLoadHeadingData(FileDes, "[Layer]", xLen, False, False, True)

            If xLen > 0 Then
                ReadAllLayers(FileDes, ErrMsg)
                If String.IsNullOrEmpty(ErrMsg) = False Then
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                End If
            Else
                ' A missing layer section is handled differently for old models and for current
                ' ones, using the same version test as the design alert conversion.
                If (AppNum = appNumbers.appNumberFathom And FileVersionNumber <= 12.0) Or ((AppNum = appNumbers.appNumberArrow Or AppNum = appNumbers.appNumberImpulse) And FileVersionNumber <= 9.0) Or (AppNum = appNumbers.appNumberXStream And FileVersionNumber <= 2.0) Then
                    'these flags override the presence of a layers section - this should be false only when the file has already been validated to have layer settings
                    InitializeLayers(True, True)
                Else
                    InitializeLayers(True)
                End If
            End If

            'OK.. maybe this adding the nodes should be in the btn flyout button click, but for now...let's just do it here
            FORMMDI.WorkspaceLayers.LoadNodes()
            ' Nodes are loaded and sorted now and again after the old-model layer conversion
            ' further down, since that conversion can add layers.
            SortNodes()

            '-Read Scenario Manager Parameters
            ErrMsg = "Reading Scenario Manager Parameters"
            FORMMDI.displayStatus(ErrMsg)
            ' Reset before the scenarios are read; the scenario reading may set it while
            ' converting old scenarios.
            BackupCreated = False
            ' Demo files use a heading with two spaces between SCENARIO and MANAGER, so a demo
            ' file and a full file each find only their own section.
            If FoundOne Then
                SectionHeading = "[SCENARIO  MANAGER]"
            Else
                SectionHeading = "[SCENARIO MANAGER]"
            End If
            NEWLoadHeadingData(FileDes, SectionHeading, xLen)
            If xLen > 0 Then
                ScenarioMgr.ScenarioManagerRead(FileDes, AppNum, FileVersionNumber, Index, ErrMsg)

                If String.IsNullOrEmpty(ErrMsg) = False Then
                    DispErrMsg(ErrMsg, appNumbers.appNumberCurrent, CSng(Nothing), xVal)
                    ' An error from the scenario manager parameters stops the load through the
                    ' error label, which closes the file and opens a new model.
                    GoTo End_Reading_Before_Scenario_Layer_Conversion_To_Version_13_Error
                End If

                boxA = ScenarioMgr.ReadAllScenarios(FileDes, AppNum, FileVersionNumber)
                ' A -2 result ends the load quietly through the second label, with no message and
                ' no new model. Any other non-zero result is reported as a scenario parameter
                ' error.
                If boxA = -2 Then
                    GoTo End_File_Reading_Before_Scenario_Layer_Conversion_To_Version_13
                ElseIf boxA <> 0 Then
                    ErrMsg = "Reading Scenario Parameters"
                    GoTo End_Reading_Before_Scenario_Layer_Conversion_To_Version_13_Error
                End If

                ScenarioMgr.ClearDuplicateOutFiles()

                'Convert old 2.2 and older costing settings
                If AppNum = appNumbers.appNumberFathom And FileVersionNumber <= 7 Then
                    ' Scenarios are numbered from 1, and each one's costing settings are converted
                    ' using the CST Use flag read earlier.
                    For IndexScen = 1 To ScenarioMgr.NumScenarios
                        ScenarioMgr.Scenario(IndexScen).ConvertCostSettings(NeedsCATUse_Check)
                    Next
                End If
            End If

            'Check for pipe limits
            For IndexScen = 1 To ScenarioMgr.NumScenarios
                If ScenarioMgr.Scenario(IndexScen).NumScenarioPipesTotal > MaxAllowedPipes Then
                    ErrMsg = "The file contains one or more scenarios which exceeds the maximum number of pipes allowed (Max = " & ToSTR(MaxAllowedPipes) & ")."
                    GoTo End_Reading_Before_Scenario_Layer_Conversion_To_Version_13_Error
                End If
            Next

            '-Read User Defined Pipe Losses
            ErrMsg = "Reading User Fittings & Losses"
            FORMMDI.displayStatus(ErrMsg)

            AddLossMgr.ReadUsedLosses(FileDes)

            '-Read Raw Data Elements
            ErrMsg = "Reading Raw Data References"
            FORMMDI.displayStatus(ErrMsg)
            RawDataManager.ReadRawDataReferences(FileDes)

            'At this point, the model is loaded, so clear the object being worked on
            FORMMDI.displayStatus("Loading Scenario")

            ' The start scenario is the one saved with the file when SaveLastScenario is set, and
            ' otherwise the base scenario, index 1.
            If GeneralPref.SaveLastScenario Then
                ScenIndex = ScenarioMgr.InitialScenarioNum
            Else
                ScenIndex = 1
            End If
            ' At a ComplexityLevel of 100 or more, only the base scenario is kept and loaded.
            If ComplexityLevel >= 100 Then
                ScenIndex = 1
                ScenarioMgr.ClearAllButBaseScenario()
            Else
                'continue on
            End If


            ' An out-of-range index falls back to the base scenario. For example, an
            ' InitialScenarioNum of 5 in a file with 3 scenarios loads scenario 1.
            If ScenIndex < 1 Or ScenIndex > ScenarioMgr.NumScenarios Then ScenIndex = 1

            Dim dlgChoose As General_RadioButtons_Form
            ' The prompt appears only when a non-base scenario would load, the preference asks for
            ' it, and batch mode is off.
            If (ScenIndex > 1 And GeneralPref.PromptWhenOpening) And Not BatchMode Then
                dlgChoose = New General_RadioButtons_Form
                With dlgChoose
                    .Text = "Startup Scenario"
                    .ShowCancel = False
                    .ShowRemember = True
                    .HelpID = 54
                    msg = "The active scenario when the model was saved was:"
                    msg = msg & vbCrLf & vbCrLf & Convert.ToChar(34) & TrimScenarioName(ScenarioMgr.Scenario(ScenIndex).FullPath) & Convert.ToChar(34)
                    msg = msg & vbCrLf & vbCrLf & "Which scenario would you like to load?"
                    .LBL_GeneralOptions.Text = msg
                    .NumOptions = 3
                    .OPT_GeneralOptions_Option1.Text = "Most Recent Active Scenario"
                    .OPT_GeneralOptions_Option2.Text = "The Base Scenario"
                    .OPT_GeneralOptions_Option3.Text = "Open Scenario Manager"
                    If AFTAPI.APICall Then
                        .OPT_GeneralOptions_Option2.Checked = True
                    Else
                        .OPT_GeneralOptions_Option1.Checked = True
                    End If

                    .ArrangeForm()

                    .SetTimer()

                    Cursor.Current = Cursors.Default
                    ' For API calls the dialog is not shown and DR keeps its default value
                    ' (DialogResult.None), so the test below also picks the base scenario.
                    If AFTAPI.APICall Then
                        ScenIndex = 1
                    Else
                        DR = .ShowDialog(FORMMDI)
                    End If
                    Cursor.Current = Cursors.WaitCursor
                    ' OptChosen counts from 0. 0 keeps the saved scenario, 1 picks the base
                    ' scenario (as does any result other than OK), and 2 opens the scenario
                    ' manager form.
                    If DR <> DialogResult.OK Or (.OptChosen = 1) Then
                        ScenIndex = 1
                    ElseIf .OptChosen = 2 Then
                        Dim ScenarioMgrForm = New ScenarioMgr_Form
                        ScenarioMgr.InitialScenarioNum = ScenIndex
                        ScenarioMgrForm.FormUsage = 1
                        DR = ScenarioMgrForm.ShowDialog()
                        ' An index of 0 means no scenario is set here; only the scenario tree is
                        ' initialized below.
                        ScenIndex = 0
                    End If

                    ' Remembering the choice turns the prompt off for later opens. It saves the
                    ' last scenario only when option 0 was chosen, and the preference is written
                    ' out at once.
                    If .CHK_RememberSelection.Checked Then
                        GeneralPref.PromptWhenOpening = False
                        If .OptChosen = 0 Then
                            GeneralPref.SaveLastScenario = True
                        Else
                            GeneralPref.SaveLastScenario = False
                        End If

                        Write_INI_GeneralPref()
                    End If
                End With
            End If

            ' SuppressApplyDisplayText is on only while the scenario is loaded, and it is turned
            ' off on both the error path and the normal path.
            SuppressApplyDisplayText = True
            If ScenIndex > 0 Then

                Scen_Name = ScenarioMgr.Scenario(ScenIndex).FullPath
                If Not ErrorTrap Then
                    ' With ErrorTrap off, any On Error handler in this procedure is disabled, so
                    ' runtime errors from SetScenario are raised to the caller.
                    On Error GoTo 0
                End If

                ErrMsg = ScenarioMgr.SetScenario(Scen_Name)
                ' This specific return value is not treated as a failure. It is recorded in
                ' ModelLoadError, the message is cleared, and the base scenario is loaded instead.
                If ErrMsg = "Update Base Scenario Fluid" Then
                    ModelLoadError = ModelLoadErrorEnum.FluidUpdateInBaseScenario
                    ErrMsg = ""
                    ScenIndex = 1
                    Scen_Name = ScenarioMgr.Scenario(ScenIndex).FullPath
                    ScenarioMgr.LoadNewScenario(Scen_Name, False, False)
                End If

                'Update the scenario tree
                FORMMDI.ScenarioMgrControl1.initialize()

                ' The tree is initialized first so that the node for the loaded scenario can be
                ' found and selected.
                FORMMDI.ScenarioMgrControl1.FindScenarioNode(Scen_Name)

                If String.IsNullOrEmpty(ErrMsg) = False Then
                    SuppressApplyDisplayText = False
                    GoTo End_Reading_Before_Scenario_Layer_Conversion_To_Version_13_Error
                End If
            Else
                FORMMDI.ScenarioMgrControl1.initialize()
            End If
            SuppressApplyDisplayText = False

            'Check for user defined reference file(s)
            ErrMsg = "Reference Data"
            ' LoadReference still reads from the open file, so the file is closed only after it
            ' returns. A -1 in ErrorFlag sends the load to the error label.
            LoadReference(FileDes, ErrorFlag)
            If ErrorFlag = -1 Then
                GoTo End_Reading_Before_Scenario_Layer_Conversion_To_Version_13_Error
            End If

            ' From here on, only in-memory conversions and workspace setup remain.
            NewFileClose(FileDes)

            'Now that the file is closed, do any needed conversion
            CanShowLayersImportFlyout = False
            LayersImported = False
            IsOldModel = False
            If (AppNum = appNumbers.appNumberFathom And FileVersionNumber <= 12.0) Or ((AppNum = appNumbers.appNumberArrow Or AppNum = appNumbers.appNumberImpulse) And FileVersionNumber <= 9.0) Or (AppNum = appNumbers.appNumberXStream And FileVersionNumber <= 2.0) Then
                IsOldModel = True
                If BackupCreated = False Then
                    'NOTE: The backup file for the main file MIGHT have already been created during an old scenario conversion
                End If

                ' For old models, the saved junction and pipe display settings are collected and
                ' turned into layers. When at least one layer is created, the import info flyout
                ' is allowed.
                ScenarioMgr.GetOldModelJctDisplaySettings(-1)
                ScenarioMgr.GetOldModelPipeDisplaySettings(-1)
                Dim layercount As Integer = 0
                layercount = ScenarioMgr.CreateLayersFromOldWorkspaceDisplaySettings(-1)
                If layercount > 0 Then
                    CanShowLayersImportFlyout = True
                End If

                If Not GlobalLayerSettings Is Nothing Then
                    ' New layer labels take the workspace font that was read from the file.
                    GlobalLayerSettings.LabelFont = WorkspacePref.WkspFont
                End If
            End If

            ' Parameters converted during reading are turned into a layer, and the list is cleared
            ' so they are not applied again on a later open.
            If VRParamsConvertedForLayers.Count > 0 Then
                CreateLayerFromConvertedParams(VRParamsConvertedForLayers)
                VRParamsConvertedForLayers.Clear()
                CanShowLayersImportFlyout = True
            End If

            ' Nodes are loaded and sorted again to include any layers created by the conversions
            ' above. The flyout is shown or hidden to match.
            FORMMDI.WorkspaceLayers.LoadNodes()
            SortNodes()
            If CanShowLayersImportFlyout = True Then
                FORMMDI.WorkspaceLayers.ShowImportInfoFlyout()
            Else
                FORMMDI.WorkspaceLayers.HideImportInfoFlyout()
            End If

            'Set up the Workspace objects based on the objects read in...
            FORMMDI.displayStatus("Setting Up Workspace Objects")

            If NeedsConversion Then

                Cursor.Current = Cursors.Default

                msg = "When the file is saved it will be in " & AFTAppNameVer & " format. Do you want to rename the file with the .IMP extension?"
                Response = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, , , MessageBoxDefaultButton.Button2)

                If Response = DialogResult.Yes Then
                    ' Replaces the last three characters of the name and path with "imp", so
                    ' "model.abc" becomes "model.imp". The model is also marked unsaved so that it
                    ' will be written under the new name.
                    ProjectName = ProjectName.Substring(0, ProjectName.Length - 3) & "imp"
                    ProjectPathName = ProjectPathName.Substring(0, ProjectPathName.Length - 3) & "imp"
                    ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
                End If
            End If

            FORMMDI.displayStatus(GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: "))

            If (AppNum = appNumbers.appNumberFathom And FileVersionNumber <= 12.0) Or ((AppNum = appNumbers.appNumberArrow Or AppNum = appNumbers.appNumberImpulse) And FileVersionNumber <= 9.0) Or (AppNum = appNumbers.appNumberXStream And FileVersionNumber <= 2.0) Then
                ' The "##" format gives no leading zeros, so version 9 gives ".bak_I9" and 12
                ' gives ".bak_I12". The copy is made next to the project file, from the path as it
                ' stands now.
                Dim BackupExt = ".bak_I" & OriginalFileVersion.ToString("##")
                FileCopy(GlobalDeclarations.ProjectPathName, ProjectPathNameNoExt() & BackupExt)
            End If

            Exit Sub

' Reached by GoTo from the demo check, the scenario reads, the pipe limit check, scenario
' activation and LoadReference. ErrMsg then holds either the stage text set before the failing
' step or the reader's own message.
End_Reading_Before_Scenario_Layer_Conversion_To_Version_13_Error:
            '-Message indicates part of file not read
            msg = "An error occurred reading file into " & AFTAppName & "."
            FORMMDI.displayStatus(msg)

            ' Err.Description is added only when a VB runtime error is pending, which since the
            ' Err.Clear above means one raised during the later sections.
            If Err.Number > 0 Then
                msg = msg & vbCrLf & vbCrLf & Err.Description & vbCrLf
            End If
            msg = msg & vbCrLf & ErrMsg
            msg = msg & vbCrLf
            msg = msg & vbCrLf & "Running: " & AFTAppName & " " & Version.GetAppVersionString(9) & " - Build " & Version.GetAppVersionString(8)
            msg = msg & vbCrLf & "File Written by Build: " & CStr(xVal)
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            NewFileClose(FileDes)
            'make a new file
            FORMMDI.MNU_FileNew()
            ErrorFlag = -1
            Exit Sub

' Used only when ReadAllScenarios returns -2. It closes the file and reports failure without a
' message or a new model.
End_File_Reading_Before_Scenario_Layer_Conversion_To_Version_13:
            FileClose(FileDes)
            ErrorFlag = -1
        End If

    End Sub

#End Region


End Module
