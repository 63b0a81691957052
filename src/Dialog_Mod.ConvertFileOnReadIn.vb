' Reads a model file from another application or an older version, converting it into the current
' model as it goes. After the user confirms, it reads the version and module-use keys from the
' application section and sets up the needed modules. It then reads the sections from the open
' file number in a fixed order: raw data, preferences, annotations, bookmarks, groups, design
' alerts, events, export data, layers, scenarios, raw data references and reference data. Most
' section errors are shown and the load goes on, sometimes with defaults; scenario, module or
' reference failures clear the model, close the file and set ErrorFlag to ERROR_Renamed. The
' module also writes font and model display preferences, and saves graph data or the graph image
' through a save dialog.
#Region " Imports "

Imports System.IO
Imports System.Runtime.CompilerServices
Imports CodeBase.Graphics
Imports CodeBase.ModelFileRead_Mod
Imports CodeBase.MDIMain
Imports System.Text
Imports DevExpress.XtraDialogs
Imports DevExpress.XtraEditors
Imports DevExpress.Utils

#End Region

Partial Module Dialog_Mod


#Region " ConvertFileOnReadIn - reads file data related to units, fluids, default properties, etc. "

    ''' <summary>
    ''' ConvertFileOnReadIn reads file data related to units, fluids, 
    ''' default properties, etc.
    '''</summary>
    ''' <param name="ErrorFlag">
    ''' ErrorFlag = 0 - No Errors or Warnings
    '''           = 1 - Warning but user wants to continue
    '''           = -1 - Error - do not continue 
    ''' </param>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Private Sub ConvertFileOnReadIn(ByVal FileNum As Integer,
                                    ByVal OrigFileAppNum As appNumbers,
                                    ByVal OrigFileVer As Single,
                                    ByRef ErrorFlag As Integer)
        ' Dictionary object from DatabaseObj(1); its GetDBSectionHeader indexes 5, 7 and 8 give
        ' the workspace, parameter and unit preference section headers.
        Dim DataDictionary As DatabaseObject
        Dim DBSectionHeader As String   ' DB section header
        Dim ErrorString As String
        ' Filled by each NEWLoadHeadingData call; a section is read only when this is greater than
        ' zero, so zero means the heading was not found or is empty.
        Dim FileDatabaseSize As Long
        ' The same variable is passed to each preference reader and later to ScenarioManagerRead,
        ' so whatever the preference readers leave in it reaches the scenario read.
        Dim FoundWorkspacePref As Integer
        ' Holds the key name handed to GetInputLine; ModelFileVersion then receives that key's
        ' value for every key read, not only for Version.
        Dim Line As String
        Dim LineLen As Long
        Dim ModelFileVersion As String
        Dim DialogMessage As String
        Dim CSTDA As Boolean
        Dim GSCDA As Boolean
        Dim XTSCriteriaCheckDA As Boolean
        Dim VaporDA As Boolean
        Dim PFADA As Boolean
        Dim APS As Boolean
        Dim ANS As Boolean
        ' Last three characters of the file's version string; it is passed to every DispErrMsg
        ' call so error messages can show which file version was being converted.
        Dim OrigAppVersion As String

        ' FileVersion is cleared here, set from the Version key below, and later overwritten by
        ' the scenario conversion result.
        ErrorFlag = NOERRORS
        FileVersion = 0
        ' The three app numbers tested here get "an" in the prompt; every other app number gets
        ' "a".
        If (OrigFileAppNum = appNumbers.appNumberArrow Or
            OrigFileAppNum = appNumbers.appNumberImpulse Or
            OrigFileAppNum = appNumbers.appNumberXStream) Then
            DialogMessage = "You are trying to open an " & GetAppNameFromNumber(OrigFileAppNum)
        Else
            DialogMessage = "You are trying to open a " & GetAppNameFromNumber(OrigFileAppNum)
        End If
        ' Format "##.0" always gives one decimal: a version of 9 shows as "9.0" and 10.5 as
        ' "10.5".
        DialogMessage = DialogMessage & " " & Format(OrigFileVer, "##.0").Trim & " file in " & GetAppNameFromNumber(GetAppNumber()) & ". Some data may not be able to be converted. Do you want to continue?"
        ' No is the default button; choosing it exits with ErrorFlag = WARNING before any section
        ' is read.
        If ShowMessage(DialogMessage, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, , , MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            ErrorFlag = WARNING
            Exit Sub
        End If

        ' read in Application and check for model type
        DBSectionHeader = "[APPLICATION]"
        ' Positions reading at the application section so the GetInputLine calls below find its
        ' keys; LineLen > 0 after a call means the key was found.
        NEWLoadHeadingData(FileNum, DBSectionHeader, FileDatabaseSize, False, False, True)

        Line = "Version"
        GetInputLine(Line, LineLen, ModelFileVersion, ErrorString)
        If LineLen > 0 Then
            OrigAppVersion = ModelFileVersion.Substring(ModelFileVersion.Length - 3)
            ' file version is the last three digits of file version (ie. version 10.001 of Impulse = 001)
            FileVersion = CommonNumbers.CLong(OrigAppVersion, False)
            ' PrevAppVersion keeps the whole version string, while FileVersion keeps only the
            ' number from its last three characters.
            PrevAppVersion = ModelFileVersion
        Else
            ' With no Version key, the 0 becomes the string "0" through VB's implicit conversion,
            ' and PrevAppVersion records "None".
            OrigAppVersion = 0
            PrevAppVersion = "None"
        End If

        ' if model is Fathom Version 7 or Lower read unit system setting
        If OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 7 Then
            ' before version 8 US and SI units were stored as a setting
            Line = "CST Use"
            GetInputLine(Line, LineLen, ModelFileVersion, ErrorString)
            If LineLen > 0 Then
                CSTDA = CommonNumbers.CBoolean(ModelFileVersion)
            Else
                CSTDA = 0
            End If

        End If

        ' Each "... Use" key below follows the same pattern: a found key is parsed with CBoolean,
        ' and a missing key gives False, since assigning 0 to a Boolean yields False.
        Line = "GSC Use"
        GetInputLine(Line, LineLen, ModelFileVersion, ErrorString)
        If LineLen > 0 Then
            GSCDA = CommonNumbers.CBoolean(ModelFileVersion)
        Else
            GSCDA = 0
        End If
        Line = "XTS Use"
        GetInputLine(Line, LineLen, ModelFileVersion, ErrorString)
        If LineLen > 0 Then
            XTSCriteriaCheckDA = CommonNumbers.CBoolean(ModelFileVersion)
        Else
            XTSCriteriaCheckDA = False
        End If
        Line = "SSL Use"
        GetInputLine(Line, LineLen, ModelFileVersion, ErrorString)
        If LineLen > 0 Then
            VaporDA = CommonNumbers.CBoolean(ModelFileVersion)
        Else
            VaporDA = 0
        End If

        Line = "PFA Use"
        GetInputLine(Line, LineLen, ModelFileVersion, ErrorString)
        If LineLen > 0 Then
            PFADA = CommonNumbers.CBoolean(ModelFileVersion)
        Else
            PFADA = 0
        End If

        Line = "APS Use"
        GetInputLine(Line, LineLen, ModelFileVersion, ErrorString)
        If LineLen > 0 Then
            APS = CommonNumbers.CBoolean(ModelFileVersion)
        Else
            APS = 0
        End If

        Line = "ANS Use"
        GetInputLine(Line, LineLen, ModelFileVersion, ErrorString)
        If LineLen > 0 Then
            ANS = CommonNumbers.CBoolean(ModelFileVersion)
        Else
            ANS = 0
        End If

        ' The flags are passed in a different order than they are read (GSC, XTS, SSL, APS, ANS,
        ' PFA). A False result clears the model, closes the file and stops with an error before
        ' any model data is read.
        If SetupNeededModules(GSCDA, XTSCriteriaCheckDA, VaporDA, APS, ANS, PFADA) = False Then
            ClearModelObjects()
            NewFileClose(FileNum, Nothing, Nothing, Nothing, Nothing)
            ErrorFlag = ERROR_Renamed
            Exit Sub
        End If

        ' read all raw data sets
        ErrorString = "Reading Raw Data Sets"
        ' Raw data sets are read right after module setup, before any preference section.
        RawDataManager.ReadAllRawDataSets(FileNum)

        ' Read workspace preferences
        DataDictionary = DatabaseObj(1)
        ' Section index 5 is the workspace preference section; both the preference reader and the
        ' flow symbol reader run on the same loaded section.
        DBSectionHeader = DataDictionary.GetDBSectionHeader(5, False)

        NEWLoadHeadingData(FileNum, DBSectionHeader, FileDatabaseSize, False, False, True)
        If FileDatabaseSize > 0 Then
            WorkspacePrefRead(FoundWorkspacePref, ErrorString)
            'start old RENVEVIA Preference unit data conversion
            WorkspaceFlowSymbolRead(FoundWorkspacePref, ErrorString)
            'end old RENVEVIA Preference unit data conversion

        Else
            ErrorString = "Can't find " & DBSectionHeader & " heading"
        End If

        ' Any text left in ErrorString, whether from a reader or from a missing heading, is shown,
        ' and the workspace preferences fall back to defaults so loading can go on.
        If Not String.IsNullOrEmpty(ErrorString) Then
            DispErrMsg(ErrorString, OrigFileAppNum, OrigFileVer, OrigAppVersion)
            LoadWorkspacePrefDefaults()
        End If

        ' Read Paramter Preferences
        DataDictionary = DatabaseObj(1)
        ' Section index 7 holds parameter preferences; it follows the same read-or-default pattern
        ' as the workspace section.
        DBSectionHeader = DataDictionary.GetDBSectionHeader(7, False)

        NEWLoadHeadingData(FileNum, DBSectionHeader, FileDatabaseSize, False, False, True)
        If FileDatabaseSize > 0 Then
            ParamPrefRead(FoundWorkspacePref, ErrorString)
        Else
            ErrorString = "Can't find " & DBSectionHeader & " heading"
        End If

        If Not String.IsNullOrEmpty(ErrorString) Then
            'display errorString in MsgBox and Status Bar
            DispErrMsg(ErrorString, OrigFileAppNum, OrigFileVer, OrigAppVersion)
            'set Param Pref to defaults
            LoadParamPrefDefaults()
        End If

        ' read unit preferences
        DataDictionary = DatabaseObj(1)
        ' Section index 8 holds unit preferences; UnitPrefRead is called with False as its third
        ' argument.
        DBSectionHeader = DataDictionary.GetDBSectionHeader(8, False)

        NEWLoadHeadingData(FileNum, DBSectionHeader, FileDatabaseSize, False, False, True)
        If FileDatabaseSize > 0 Then
            UnitPrefRead(FoundWorkspacePref, ErrorString, False)
            ' fix case with secs vs sec
            If Not UnitsExist(ParameterData.PreferredUnits(24)) Then ParameterData.PreferredUnits(24) = "seconds"

        Else
            ErrorString = "Can't find " & DBSectionHeader & " heading"
        End If

        If Not String.IsNullOrEmpty(ErrorString) Then
            DispErrMsg(ErrorString, OrigFileAppNum, OrigFileVer, OrigAppVersion)
            LoadUnitPrefDefaults()
        End If

        ' Read in Annotations
        ErrorString = "Reading Annotations"
        ' From here on, ErrorString is set to a step label before each reader receives it, and any
        ' non-empty value left after the call is shown. A missing section for annotations,
        ' bookmarks, groups, design alerts, events or export data is skipped silently.
        DBSectionHeader = "[ANNOTATIONS]"
        NEWLoadHeadingData(FileNum, DBSectionHeader, FileDatabaseSize, False, False, True)
        If FileDatabaseSize > 0 Then
            ' The original app number and version are passed so the annotation reader can apply
            ' conversion rules for the source file.
            AnnotationMgr.ReadAllAnnotations(FileNum, ErrorString, OrigFileAppNum, OrigFileVer)
            If Not String.IsNullOrEmpty(ErrorString) Then
                'display errorString in MsgBox and Status Bar
                DispErrMsg(ErrorString, OrigFileAppNum, OrigFileVer, OrigAppVersion)
            End If
        Else
        End If

        ErrorString = "Reading Bookmarks"
        DBSectionHeader = "[BOOKMARKS]"
        NEWLoadHeadingData(FileNum, DBSectionHeader, FileDatabaseSize, False, False, True)
        If FileDatabaseSize > 0 Then
            Bookmarks.ReadAllBookmarks(FileNum, ErrorString)

            If Not String.IsNullOrEmpty(ErrorString) Then
                'display errorString in MsgBox and Status Bar
                DispErrMsg(ErrorString, OrigFileAppNum, OrigFileVer, OrigAppVersion)
            End If
        Else
        End If

        ErrorString = "Reading Groups"
        DBSectionHeader = "[GROUPS]"
        NEWLoadHeadingData(FileNum, DBSectionHeader, FileDatabaseSize, False, False, True)
        If FileDatabaseSize > 0 Then
            WkspGroups.ReadAllGroups(FileNum, ErrorString)

            If Not String.IsNullOrEmpty(ErrorString) Then
                'display errorString in MsgBox and Status Bar
                DispErrMsg(ErrorString, OrigFileAppNum, OrigFileVer, OrigAppVersion)
            End If
        Else
        End If

        ErrorString = "Reading Design Alerts"
        DBSectionHeader = "[DESIGN ALERTS]"
        NEWLoadHeadingData(FileNum, DBSectionHeader, FileDatabaseSize, False, False, True)
        If FileDatabaseSize > 0 Then

            DesignAlertMgr.ReadAllDesignAlerts(FileNum, True, ErrorString)

            If Not String.IsNullOrEmpty(ErrorString) Then
                'display errorString in MsgBox and Status Bar
                DispErrMsg(ErrorString, OrigFileAppNum, OrigFileVer, OrigAppVersion)
            End If
            ' Runs whenever the design alert section was present, even after a reported read
            ' error, so the loaded alert sets are adjusted for the current application.
            DesignAlertMgr.MakeAllDASetsValidForApp()
        Else
        End If

        ' read in events data
        ErrorString = "Reading Events"
        ' Shows the step label in the status bar as well as keeping it for error reporting.
        FORMMDI.displayStatus(ErrorString)

        DBSectionHeader = "[EVENT LISTS]"
        NEWLoadHeadingData(FileNum, DBSectionHeader, FileDatabaseSize, False, False, True)
        If FileDatabaseSize > 0 Then

            ReadAllEvents(FileNum, ErrorString)

            If Not String.IsNullOrEmpty(ErrorString) Then
                'display errorString in MsgBox and Status Bar
                DispErrMsg(ErrorString, OrigFileAppNum, OrigFileVer, OrigAppVersion)
            End If
        End If


        ErrorString = "Reading Excel Export Data"
        FORMMDI.displayStatus(ErrorString)

        DBSectionHeader = "[EXCEL EXPORT DATA]"
        NEWLoadHeadingData(FileNum, DBSectionHeader, FileDatabaseSize, False, False, True)
        If FileDatabaseSize > 0 Then
            ExcelExportMgr.ReadAllExcelExportData(FileNum, ErrorString)
            If Not String.IsNullOrEmpty(ErrorString) Then
                'display errorString in MsgBox and Status Bar
                DispErrMsg(ErrorString, OrigFileAppNum, OrigFileVer, OrigAppVersion)
            End If
        End If

        ' read in layer info data
        ErrorString = "Reading Layers"
        FORMMDI.displayStatus(ErrorString)

        DBSectionHeader = "[Layer]"
        NEWLoadHeadingData(FileNum, DBSectionHeader, FileDatabaseSize, False, False, True)
        If FileDatabaseSize > 0 Then
            ReadAllLayers(FileNum, ErrorString, True)

            If Not String.IsNullOrEmpty(ErrorString) Then
                'display errorString in MsgBox and Status Bar
                DispErrMsg(ErrorString, OrigFileAppNum, OrigFileVer, OrigAppVersion)

            End If

        Else
            ' When there is no layer section, the second InitializeLayers argument is True for
            ' older files (the first app number up to version 12, the next two up to 9, the last
            ' up to 2) and False otherwise. The same thresholds gate the display-settings
            ' conversion after references load.
            If (OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 12) Or
                    ((OrigFileAppNum = appNumbers.appNumberArrow Or OrigFileAppNum = appNumbers.appNumberImpulse) And OrigFileVer <= 9) Or
                    (OrigFileAppNum = appNumbers.appNumberXStream And OrigFileVer <= 2) Then
                InitializeLayers(True, True)
            Else
                InitializeLayers(True, False)
            End If
        End If

        ' read scenario manager data
        ErrorString = "Reading Scenario Manager Parameters"
        DBSectionHeader = "[SCENARIO MANAGER]"
        NEWLoadHeadingData(FileNum, DBSectionHeader, FileDatabaseSize, False, False, True)
        If FileDatabaseSize > 0 Then
            ' A scenario manager read error is shown and then jumps to NextStep, which abandons
            ' the whole load.
            ScenarioMgr.ScenarioManagerRead(FileNum, OrigFileAppNum, OrigFileVer, FoundWorkspacePref, ErrorString)
            If Not String.IsNullOrEmpty(ErrorString) Then
                'display errorString in MsgBox and Status Bar
                DispErrMsg(ErrorString, OrigFileAppNum, OrigFileVer, OrigAppVersion)

                GoTo NextStep
            End If

            ' The conversion result replaces the FileVersion read from the Version key; any
            ' nonzero result counts as failure and aborts with the "Reading Scenario Parameters"
            ' label.
            FileVersion = ScenarioMgr.ReadAndConvertAllScenarios(FileNum, OrigFileAppNum, OrigFileVer)
            If FileVersion Then
                ErrorString = "Reading Scenario Parameters"
                GoTo NextStep
            End If
            ' check for modeled component dup file names

            ScenarioMgr.ClearDuplicateOutFiles()
        Else
        End If

        'check that file does not contain to many pipes for this version
        ' (because conversion made more pipes)
        For I = 1 To ScenarioMgr.NumScenarios
            If ScenarioMgr.Scenario(I).NumScenarioPipesTotal > MaxAllowedPipes Then
                ErrorString = "The file contains one or more scenarios which exceeds the maximum number of pipes allowed (Max = " & CommonStrings.ToSTR(MaxAllowedPipes) & ")."
                ' clear data and return
                'cannot fix then this is in the join window
                ClearModelObjects()
                ShowMessage(ErrorString, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' This abort closes with FileClose and shows its own message, so it does not reach
                ' NextStep.
                FileClose(FileNum)
                ErrorFlag = ERROR_Renamed
                Exit Sub

            End If
        Next

        ' Read in raw data ref
        ErrorString = "Reading Raw Data References"
        ' Raw data references are read only after scenarios exist and have passed the pipe limit
        ' check.
        RawDataManager.ReadRawDataReferences(FileNum)

        ' set scenario to first scenario 
        Dim ScenarioName As String = ScenarioMgr.Scenario(1).FullPath
        ' SetScenario returns an empty string on success; any text it returns becomes the NextStep
        ' message, and reference data is not loaded.
        ErrorString = ScenarioMgr.SetScenario(ScenarioName)

        If Not String.IsNullOrEmpty(ErrorString) Then GoTo NextStep

        ' read reference data
        ErrorString = "Reference Data"
        ' If LoadReference sets ErrorFlag to ERROR_Renamed, NextStep reports the failure under the
        ' "Reference Data" label.
        LoadReference(FileNum, ErrorFlag)

        If ErrorFlag = ERROR_Renamed Then ' have to do this since Show Survey can call the ErrorHandler (& ErrorFlag was set)
            GoTo NextStep
        End If

        If (OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 12) Or 'probably not necessary, but just to be safe on the orig versions
                ((OrigFileAppNum = appNumbers.appNumberArrow Or OrigFileAppNum = appNumbers.appNumberImpulse) And OrigFileVer <= 9) Or
                (OrigFileAppNum = appNumbers.appNumberXStream And OrigFileVer <= 2) Then
            ' need to call these here because need to make sure ScenarioMgr is initialized (& can't call it before references loaded
            ScenarioMgr.GetOldModelJctDisplaySettings(-1)
            ScenarioMgr.GetOldModelPipeDisplaySettings(-1)
            ScenarioMgr.CreateLayersFromOldWorkspaceDisplaySettings(-1, False)
        End If

        ' if file has converted params for layers save them here -- layers and layer properties are created in loadreference
        If VRParamsConvertedForLayers.Count > 0 Then
            ' Converted parameters collected during loading become a layer here, after
            ' loadreference has created the layers; the list is cleared so the same parameters are
            ' not turned into a layer again.
            ComponentData.CreateLayerFromConvertedParams(VRParamsConvertedForLayers, False, "", False)
            VRParamsConvertedForLayers.Clear()
        End If

        ' load layers to workspace
        FORMMDI.WorkspaceLayers.LoadNodes()
        SortNodes()

        'close file
        FileClose(FileNum)
        Cursor.Current = Cursors.Default


        ' The rename swaps the last three characters of the name and path, so "pump.xyz" becomes
        ' "pump.imp". The model is then marked unsaved without erasing output, so the new name
        ' needs a save.
        DialogMessage = "When the file is saved it will be in " & RENVEVIAAppNameVer & " format. Do you want to rename the file with .IMP extension?"
        If ShowMessage(DialogMessage, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, , , MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            ProjectName = ProjectName.Substring(0, ProjectName.Length - 3) & "imp"
            ProjectPathName = ProjectPathName.Substring(0, ProjectPathName.Length - 3) & "imp"
            ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
        End If

        ' A title still equal to one of the four old default titles is replaced with the current
        ' default title; any other title is kept.
        If OutputData.Title = "RENVEVIA Fathom Model" Or OutputData.Title = "RENVEVIA Arrow Model" Or OutputData.Title = "RENVEVIA Mercury Model" Or OutputData.Title = "RENVEVIA Titan Model" Then
            OutputData.Title = GetDefaultTitle()
        End If

        OutputData.JustLoaded = True

        ' Any exception from the bulk modulus update or the join prompt is caught and ignored, so
        ' the load still ends as a success.
        Try
            ' Runs only when all three unit strings are known units. For constant properties
            ' (VariableProperties = 0), the system temperature is converted to the fluid's units,
            ' the fluid's bulk modulus is evaluated there, and the result is converted into the
            ' preferred units at index 12.
            If UnitsExist(SystemData.ProjectFluid(1).BulkModulusUnits) AndAlso
                    UnitsExist(SystemData.TemperatureUnits) AndAlso
                    UnitsExist(SystemData.ProjectFluid(1).TemperatureUnits) Then
                SystemData.BulkModulusUnits = ParameterData.PreferredUnits(12)
                If SystemData.VariableProperties = 0 Then
                    ' if file is using constant values for bulk modulus convert to preferred units
                    SystemData.BulkModulus = ConvertPressure(SystemData.ProjectFluid(1).GetBulkModulusValue(ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, SystemData.ProjectFluid(1).TemperatureUnits), True), SystemData.ProjectFluid(1).BulkModulusUnits, SystemData.BulkModulusUnits, -1)
                    ' Wave speed depends on bulk modulus, so every pipe's wave speed is
                    ' recalculated for transient waterhammer analysis after the bulk modulus
                    ' changes.
                    SetAllPipesWaveSpeed(analysisTypeEnum.analysisTypeTransientWH)
                End If
            End If

            'let the user know which junctions can be joined, if any
            Dim joinJunctionMgr As New JoinPipes.JoinManager
            ' The count decides the wording: 1 gives "There is 1 junction which", and 3 gives
            ' "There are 3 junctions which".
            Dim numJctsSavedToJoin As Integer = joinJunctionMgr.GetNumberCombinableJunctions()
            If numJctsSavedToJoin > 0 Then
                Dim sb As New StringBuilder
                If numJctsSavedToJoin = 1 Then
                    sb.Append("There is 1 junction which ")
                Else
                    sb.Append("There are ").Append(CommonStrings.ToSTR(numJctsSavedToJoin)).Append(" junctions which ")
                End If
                sb.Append("can be joined with the neighboring pipes.")
                sb.AppendLine()
                sb.AppendLine()
                sb.Append("Transient runtime can be substantially reduced by joining pipes/junctions.")
                sb.AppendLine()
                sb.AppendLine()
                sb.Append(" Would you like to open the Join Pipes/Junctions window?")

                If ShowMessage(sb, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    ' The form gets the same manager that produced the count, so it works on the
                    ' same set of junctions, and it opens modal over the main window.
                    Dim jnMgr As New JoinPipes_Form(joinJunctionMgr, True)
                    jnMgr.ShowDialog(FORMMDI)
                End If
            End If
        Catch ex As Exception

        End Try

        'dont close any possible open windows
        FORMMDI.mnuWindowItems(2) = False
        FORMMDI.mnuWindowItems(3) = False
        FORMMDI.mnuWindowItems(8) = False
        FORMMDI.mnuWindowItems(5) = False

        ' Keeps the success path from running into the NextStep failure block.
        Exit Sub
' Shared failure exit, reached by GoTo after scenario manager, scenario conversion, SetScenario or
' reference errors. The message adds Err.Description only when Err.Number > 0, then the step label
' in ErrorString, then the version and build, before clearing the model and closing the file.
NextStep:
        Cursor.Current = Cursors.Default
        Dim stringBuild As New System.Text.StringBuilder
        stringBuild.Append("An error occurred reading file into ").Append(RENVEVIAAppName).AppendLine(".")
        If Err.Number > 0 Then
            stringBuild.AppendLine()
            stringBuild.AppendLine(Err.Description)
        End If
        stringBuild.AppendLine()
        stringBuild.AppendLine(ErrorString)
        stringBuild.AppendLine()
        stringBuild.AppendLine(RENVEVIAAppName & " " & GetAppVersionString(9) & " - Build " & GetAppVersionString(8))
        ShowMessage(stringBuild, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ClearModelObjects()
        FileClose(FileNum)
        ErrorFlag = ERROR_Renamed
        Exit Sub
    End Sub
#End Region

    ''' <summary>
    ''' SaveFontPref - save font to ini file
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Private Sub SaveFontPref(ByVal FileNum As Integer)
        ' Writes four "key= value" lines in a fixed order; the size goes through CDecimalWrite,
        ' while the other values are written as ToSTR gives them.
        PrintLine(FileNum, "Font Name= " + PrintFontName)
        PrintLine(FileNum, "Font Size= " + CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PrintFontSize)))
        PrintLine(FileNum, "Font Bold= " + CommonStrings.ToSTR(PrintFontBold))
        PrintLine(FileNum, "Font Italic= " + CommonStrings.ToSTR(PrintFontItalic))
    End Sub

#Region "Standard Dialog Boxes"
    ' SaveGraphDataDialog,SaveGraphDialog - dialogs for saving graphs

    ''' <summary>
    ''' SaveGraphDataDialog - create save dialog for saving grid data
    ''' </summary>
    ''' <param name="Separator">
    ''' Separator = tab produces space deliminated file (.dat or .txt)
    ''' Separator = comma produces comma deliminated file (.csv)
    ''' </param>
    Friend Sub SaveGraphDataDialog(Optional ByVal Separator As String = vbTab)
        Dim DialogTitle As String = "Save Graph Data As"
        Dim Filter As String
        Dim DefaultExt As String
        Dim FileType As String
        ' A comma separator lists csv first with a .csv default; any other separator offers only
        ' text and data types with a .txt default. The chosen separator is also passed on to
        ' CopyGraphDataToStr.
        If Separator = "," Then
            Filter = "csv (*.csv)|*.csv|Data (*.dat)|*.dat|Text (*.txt)|*.txt"
            DefaultExt = ".csv"
            FileType = "*.csv"
        Else

            Filter = "Text (*.txt)|*.txt|Data (*.dat)|*.dat"
            DefaultExt = ".txt"
            FileType = "*.txt"
        End If

        ' After OK, the chosen path is read from FORMMDI.CMDialogSave, and the graph data string
        ' is written to it in one call. Any exception is shown to the user rather than thrown.
        Dim Result = DisplaySaveFileDialog(DialogTitle, Filter, DefaultExt, FileType, , , True)

        If Result = Windows.Forms.DialogResult.OK Then
            Try
                Dim filewriter As New StreamWriter(FORMMDI.CMDialogSave.FileName)
                Dim data As String = CopyGraphDataToStr(, , Separator)
                filewriter.Write(data)
                filewriter.Close()
            Catch ex As Exception
                ShowMessage(ex, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub
    ''' <summary>
    ''' SaveGraphDialog display a saveas dialog then save the generated graph to specified file
    ''' </summary>
    Friend Sub SaveGraphDialog()
        Dim DialogTitle As String = "Save Graph As"
        Dim Filter As String = "Bitmap (*.bmp)|*.bmp|GIF (*.gif)|*.gif|JPEG (*.jpg)|*.jpg|MetaFile (*.wmf)|*.wmf"
        Dim DefaultExt As String = ".jpg"
        Dim FileType As String = "*.jpg"
        Dim result = DisplaySaveFileDialog(DialogTitle, Filter, DefaultExt, FileType, , , True)

        If result = Windows.Forms.DialogResult.OK Then
            Delay(0.5)
            ' The graph reaches the file only through the clipboard, so the copy must happen
            ' before GetImage is read.
            FORMMDI.MNU_EditCopyGraphics()
            ' The image is encoded in the format matching the chosen file extension, JPEG otherwise.
            ' It is read from the clipboard after the copy command.
            Dim ImgFormat As Imaging.ImageFormat = Imaging.ImageFormat.Jpeg
            ' The extension is lowercased first, so ".GIF" selects Gif. ".jpg" and any extension
            ' not listed keep the Jpeg default.
            Select Case Path.GetExtension(FORMMDI.CMDialogSave.FileName).ToLowerInvariant()
                Case ".bmp" : ImgFormat = Imaging.ImageFormat.Bmp
                Case ".gif" : ImgFormat = Imaging.ImageFormat.Gif
                Case ".wmf" : ImgFormat = Imaging.ImageFormat.Wmf
            End Select
            My.Computer.Clipboard.GetImage.Save(FORMMDI.CMDialogSave.FileName, ImgFormat)

        End If
    End Sub

#End Region

    ''' <summary>
    ''' SaveMDPref - save model display preferences
    ''' </summary>
    ''' <param name="StreamWriter"></param>
    Friend Sub SaveMDPref(ByVal StreamWriter As StreamWriter)
        Dim OutString As String
        ' Pipe parameters come first, then one "Junction Parameters(i)" line for each junction
        ' type 1 to 29 that is valid for the app; invalid types write no line at all.
        StreamWriter.WriteLine("Pipe Parameters= " & GeneralPipeDataObj.BuildMDParams)
        With MDPref
            For i As Integer = 1 To 29
                If IsJctTypeValidForApp(i) Then
                    OutString = "Junction Parameters" & "(" & CommonStrings.ToSTR(i) & ")"
                    StreamWriter.WriteLine(OutString & "= " & AllJctTypeObj.BuildMDParams(i))
                End If
            Next
            ' The display type enum is written as its integer value.
            StreamWriter.WriteLine("MDDisplayType= " & CommonStrings.ToSTR(CInt(.MDDisplayType)))
            ' The scenario color count is written first, then each color as an OLE color integer,
            ' so two colors of red and lime give "MDScenario Colors= 2,255,65280".
            OutString = "MDScenario Colors= " & CommonStrings.ToSTR(.NumScenarioColors)
            For I As Integer = 1 To .NumScenarioColors
                OutString = OutString & "," & CommonStrings.ToSTR(ColorTranslator.ToOle(.ScenarioColors(I)))
            Next
            StreamWriter.WriteLine(OutString)

            ' Grid header, fixed-column and data-change colors are also stored as OLE color
            ' integers through ColorTranslator.ToOle.
            OutString = "GridHeaderColor= " & CommonStrings.ToSTR(ColorTranslator.ToOle(.HeaderColor))
            StreamWriter.WriteLine(OutString)
            OutString = "GridFixedColumnColor= " & CommonStrings.ToSTR(ColorTranslator.ToOle(.FixedColColor))
            StreamWriter.WriteLine(OutString)

            ' ShowGridsBW is formatted through CBooleanWrite, while the other Boolean settings
            ' below are written straight from ToSTR.
            OutString = "ShowGridsBW= " + CommonNumbers.CBooleanWrite(CommonStrings.ToSTR(.ShowGridsBW))
            StreamWriter.WriteLine(OutString)

            StreamWriter.WriteLine("MDChangeType= " & CommonStrings.ToSTR(.DataChangeType))
            StreamWriter.WriteLine("MDChangeColor= " & CommonStrings.ToSTR(ColorTranslator.ToOle(.DataChangeColor)))

            StreamWriter.WriteLine("PipeElevStyle= " & CommonStrings.ToSTR(.PipeElevStyle))

            StreamWriter.WriteLine("ShowJctCurveData= " & CommonStrings.ToSTR(.ShowJctRawData))
            StreamWriter.WriteLine("ShowDesignAlerts= " & CommonStrings.ToSTR(.ShowDesignAlerts))
            StreamWriter.WriteLine("ShowForceSets= " & CommonStrings.ToSTR(.ShowForceSets))

            StreamWriter.WriteLine("IncludeBillOfMaterials= " & CommonStrings.ToSTR(.IncludeBillOfMaterials))
            StreamWriter.WriteLine("Show Jct Connectors= " & CommonStrings.ToSTR(.ShowJctConnectors))


        End With

    End Sub

End Module
