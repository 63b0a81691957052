Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO

Partial Module FileIO_Mod
    ''' <summary>
    ''' Reads [General Preferences] from INI_FileName into GeneralPref and related globals. Defaults
    ''' are loaded first so that any key absent from the file keeps a usable value.
    ''' </summary>
    Public Sub Read_INI_GeneralPref(Optional ByRef LoadSpecifiedItems As Integer = GlobalEnumerations.LoadOptions.DoNotSpecifyLoadAll)
        Dim TempStr As String
        Dim SectionName As String
        Dim ErrType As Integer
        Dim ErrData As Integer
        Dim TestStr As String
        Dim ErrorMessage As String
        Dim INI_FileNum As Integer
        Dim i As Integer
        Dim TempInteger As Integer

        'READ SETTINGS,====================================================
        'CODE STATUS=TESTED-2005-0412
        'CODE PROGRESS=COMPLETE
        'MAKE SURE THAT THE DEFAULTS GET LOADED UP FIRST, SO SOMETHING GOOD CAN HAPPEN
        '  IF THE LOADSPECIFIEDITEMS BIT IS PASSED, ONLY LOAD THE DEFAULTS FOR THOSE ITEMS

        Select Case LoadSpecifiedItems
            Case GlobalEnumerations.LoadOptions.DoNotSpecifyLoadAll
                'Load up defaults for anything that's not set
                LoadGeneralPrefDefaults(False)
            Case GlobalEnumerations.LoadOptions.LoadSpecified
                'Load up the defaults for requested items
                LoadGeneralPrefDefaults(True)
        End Select

        Select Case LoadSpecifiedItems
            Case GlobalEnumerations.LoadOptions.DoNotSpecifyLoadAll
                'Load up defaults for anything that's not set
                LoadGeneralPrefDefaults(False)
            Case GlobalEnumerations.LoadOptions.LoadSpecified
                'Load up the defaults for requested items
                LoadGeneralPrefDefaults(True)
        End Select

        'open the file
        TempStr = "Opening " & INI_FileName
        INI_FileNum = FreeFile()
        ' FreeFile returns an unused file number. Shared access lets other readers open the same
        ' file at the same time.
        FileOpen(INI_FileNum, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

        'set the section name
        'We should now be at the GeneralPref portion of the file
        'look for the heading, since it may not be the first one in the file
        SectionName = "[General Preferences]"
        ' ErrType comes back 0 when the heading is not found before EOF. EOF is what the error
        ' label uses to tell a missing section from a bad read.
        ModelFileRead_Mod.LoadHeadingData(INI_FileNum, SectionName, ErrType, False, False)
        If ErrType = 0 Then
            TempStr = "Can't find [General Preferences] heading"
            GoTo Read_INI_GeneralPref_Error
        End If

        ' ErrData stays 0 for the whole read, so no "ErrType = 0 And ErrData" test ever jumps to
        ' the error label. A missing key leaves the default loaded above in place, and only
        ' ErrType > 0 (key found) overwrites it.
        ErrData = 0


        '------------------------------------------------------------------------------
        'PLEASE KEEP READS IN ORDER BY THEIR ORDER IN THE FILE
        '------------------------------------------------------------------------------
        'get file encoding type
        SectionName = "FileEncoding"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.FilesInUnicode = CBoolean(TestStr)
        'get autosave settings
        SectionName = "AutoSave"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.AutoSave = CInteger(TestStr, False)

        SectionName = "AutoSaveTime"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.AutoSaveMinutes = CInteger(TestStr, False)


        'get RecoveryFileEnabled info
        SectionName = "RecoveryFileEnabled"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.RecoveryFileEnabled = CBoolean(TestStr)


        SectionName = "RecoveryFileMinutes"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.RecoveryFileMinutes = CInteger(TestStr, False)

        ' This must follow the AutoSave and AutoSaveTime reads so the timer uses the file's
        ' values. The timer is only started or stopped on a full load; a LoadSpecified call leaves
        ' it running as it was.
        If LoadSpecifiedItems = GlobalEnumerations.LoadOptions.DoNotSpecifyLoadAll Then
            If GeneralPref.AutoSave Then
                AutoSaveObj.NumMinuesToAutoSave = GeneralPref.AutoSaveMinutes
                AutoSaveObj.StartAutoSave()
            Else
                AutoSaveObj.StopAutoSave()
            End If
        End If

        'get number of backups
        SectionName = "NumberOfBackups"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.NumBackups = CInteger(TestStr, False)

        'Get default working folder
        SectionName = "DefaultFolder"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        ' Only this path is trimmed; the numbered folder, database and backup entries below are
        ' stored as read.
        If ErrType > 0 Then GeneralPref.DefaultFolder = TestStr.Trim()

        'CHANGING FROM VB6 CODE TO MATCH THE FILE SELECT FUNCTION ABILITIES WITH VB.NET
        If Not (EmptyString(GeneralPref.DefaultFolder)) Then
            TempInteger = 0
            ' The current directory only changes when the folder exists. Otherwise the process
            ' keeps its existing current directory.
            If IO.Directory.Exists(GeneralPref.DefaultFolder) Then
                'The new code with .NET OpenFile folder functions
                System.Environment.CurrentDirectory = GeneralPref.DefaultFolder
            End If
        End If

        'Get number of default folders
        SectionName = "NumDefaultFolders"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.NumDefaultFolders = CInteger(TestStr, False)

        'DO VARIABLE REDIM AND SETUP
        If GeneralPref.NumDefaultFolders > 0 Then
            '----------------------------------------------------------------------------
            ReDim GeneralPref.DefaultFolders(GeneralPref.NumDefaultFolders)
            '----------------------------------------------------------------------------
        Else
            Erase GeneralPref.DefaultFolders
        End If

        'read the input data from file
        For i = 1 To GeneralPref.NumDefaultFolders
            ' Keys are numbered from 1 to line up with array slots 1..N.
            SectionName = "DefaultFolders" & ToSTR(i)
            ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
            If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
            If ErrType > 0 Then GeneralPref.DefaultFolders(i) = TestStr
        Next i


        'get save last scenario info
        SectionName = "SaveLastScenario"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.SaveLastScenario = CInteger(TestStr, False)
        ' The test is true at Advanced complexity or higher. At those levels the stored
        ' SaveLastScenario value is discarded and the prompt choice is forced.
        If Not (ComplexityLevel < GlobalEnumerations.ComplexityLevelChoicesEnum.Advanced) Then
            'Can't save last scenario so force to prompt for most recent scenario
            GeneralPref.SaveLastScenario = GlobalEnumerations.SaveLastScenarioChoicesEnum.PromptForSavedScenarioAtStartup
        End If


        'get prompt when opening scenario info
        SectionName = "PromptForScenario"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.PromptWhenOpening = CInteger(TestStr, False)
        ' Same level test as above. At Advanced or higher, PromptWhenOpening is forced to
        ' Automatic regardless of the file.
        If Not (ComplexityLevel < GlobalEnumerations.ComplexityLevelChoicesEnum.Advanced) Then
            'Can't save last scenario so force to prompt for most recent scenario
            GeneralPref.PromptWhenOpening = GlobalEnumerations.PromptWhenOpeningChoicesEnum.Automatic 'just load up automatically
        End If

        'READ NUMBER DATABASES
        SectionName = "NumDatabases"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.NumDatabaseLocations = CInteger(TestStr, False)
        'DO VARIABLE REDIM AND SETUP
        If GeneralPref.NumDatabaseLocations > 0 Then
            '----------------------------------------------------------------------------
            ReDim GeneralPref.DatabaseLocations(GeneralPref.NumDatabaseLocations)
            '----------------------------------------------------------------------------
        Else
            Erase GeneralPref.DatabaseLocations
        End If

        'read the input data from file
        For i = 1 To GeneralPref.NumDatabaseLocations
            SectionName = "Database" & ToSTR(i)
            ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
            If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
            If ErrType > 0 Then GeneralPref.DatabaseLocations(i) = TestStr
        Next i


        'READ NUMBER Backup Locations
        SectionName = "NumBackupLocations"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.NumBackupLocations = CInteger(TestStr, False)
        'DO VARIABLE REDIM AND SETUP
        If GeneralPref.NumBackupLocations > 0 Then
            '----------------------------------------------------------------------------
            ReDim GeneralPref.BackupLocations(GeneralPref.NumBackupLocations)
            '----------------------------------------------------------------------------
        Else
            Erase GeneralPref.BackupLocations
        End If

        'read the input data from file
        For i = 1 To GeneralPref.NumBackupLocations
            SectionName = "BackupLocation" & ToSTR(i)
            ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
            If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
            If ErrType > 0 Then GeneralPref.BackupLocations(i) = TestStr
        Next i

        'READ whether to show new version welcome
        SectionName = "ShowNewVersionWelcomeAtStartup"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.ShowNewVersionWelcomeAtStartup = CInteger(TestStr, False)

        'Read whether user wants to show visual report window
        SectionName = "ShowVisualReportWindow"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.ShowVisualReportWindow = CBoolean(TestStr)

        SectionName = "MaxDataPointsInTables"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.MaxDataPointsInTables = CInteger(TestStr, False)
        ' This check also runs when the key is missing, so a zero or negative default is replaced
        ' with 50 as well.
        If GeneralPref.MaxDataPointsInTables <= 0 Then GeneralPref.MaxDataPointsInTables = 50

        'get Clear Confirmucation Info
        SectionName = "ConfirmClear"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.ConfirmClearOutput = CInteger(TestStr, False)

        'get highlight info
        SectionName = "Highlight"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.HighlightRequired = CBoolean(TestStr)

        'get highlight color info
        SectionName = "HighlightColor"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        ' The file stores an OLE colour integer in BGR order. For example, 255 converts to red.
        If ErrType > 0 Then GeneralPref.HighlightColor = System.Drawing.ColorTranslator.FromOle(CInteger(TestStr, False))

        SectionName = "WaterhammerAssistant"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.WaterhammerAssistantEachRun = CInteger(TestStr, False)


        'Get Cavitation Type Info
        SectionName = "CavitationPressureType"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.CavitationPressureType = CInteger(TestStr, False)

        'get show detailed sectioning info
        SectionName = "ShowSectioningDetails"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.ShowSectioningDetails = CInteger(TestStr, False)

        'get input extrapolate data info
        SectionName = "Exrapolate"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.ExtrapolateData = CInteger(TestStr, False)

        'get num flashes info
        SectionName = "NumFlashes"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.NumFlashes = CInteger(TestStr, False)

        'READ WHETHER SELECT A DIALOG OPTION IF ENTER IS HIT
        SectionName = "EnterToCloseForm"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.EnterToCloseForm = CBoolean(TestStr)

        'READ WHETHER SHOW STARTUP WINDOW
        SectionName = "ShowStartupWindow"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.ShowStartUpWindow = CBoolean(TestStr)

        'READ WHETHER SHOW SUMMARY MESSAGE OF LEVERHEADS MATCHING FORCE SET DEFINITIONS
        SectionName = "ShowForceSetSummaryMessage"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.ShowForceSetSummaryMessage = CBoolean(TestStr)

        'READ WHETHER ALWAYS SAVE TRANSIENT JUNCTION INFO OR ONLY IF WATERHAMMER IN EFFECT
        SectionName = "AlwaysSaveTransientJctData"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.AlwaysSaveTransientJctData = CBoolean(TestStr)

        'READ Whether to show ortho tips dialogs
        SectionName = "ShowOrthoTips"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.ShowOrthoTips = CBoolean(TestStr)

        'READ string for graph animation save directory
        SectionName = "GraphAnimationFilePreference"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.GraphAnimationFilePreference = TestStr

        'Read pref for scenario compare
        'ShowAllObjects
        'ShowAllParameters
        'Color differences
        SectionName = "ScenarioCompareShowAllObjs"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.ScenCompareShowAllObjs = CBoolean(TestStr)

        SectionName = "ScenarioCompareShowAllParams"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.ScenCompareShowAllParams = CBoolean(TestStr)

        SectionName = "ScenarioCompareColorDifferences"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then GeneralPref.ScenCompareColorDifferences = CBoolean(TestStr)

        'Read graph max total points (graphs can tell elapsed time for crpas data, etc.
        SectionName = "GraphMaxTotalPoints"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        ' Only a found key changes GraphMaxTotalPoints; otherwise its current value is kept.
        If ErrType > 0 Then
            Dim GraphPoints As Integer
            GraphPoints = CInteger(TestStr, False)
            'Make sure not too small or large
            If GraphPoints < 10000 Then
                GraphMaxTotalPoints = 500000
            ElseIf GraphPoints > 1000000 Then
                GraphMaxTotalPoints = 1000000
            Else
                GraphMaxTotalPoints = GraphPoints
            End If
        End If

        'Whether controlling pump uses variable g
        SectionName = "VariableGUsed"
        ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
        If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
        If ErrType > 0 Then VariableGUsed = CBoolean(TestStr)

        'CLOSE FILE
        FileClose(INI_FileNum)

        ' This keeps the success path from falling into the error label below.
        Exit Sub


' Two different failures land here. If the file is not at EOF, a read failed partway through the
' section: defaults are reloaded, a message is shown, and the file is left as it is. If the file
' is at EOF, the heading search ran off the end: the section is missing and is rewritten below.
Read_INI_GeneralPref_Error:
        'We got an error, probably because the file or section dne
        If Not EOF(INI_FileNum) Then
            ' This always uses the full-load defaults call, whatever LoadSpecifiedItems was, so
            ' values already read from the file are replaced.
            LoadGeneralPrefDefaults(False)
            ErrorMessage = "Error reading " & INI_FileName & " General Preferences. "
            ErrorMessage = ErrorMessage & AppName & " default preferences were used."
            If Not String.IsNullOrEmpty(TempStr) Then
                ErrorMessage = ErrorMessage & Chr(13) & Chr(10) & TempStr
            End If
            ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, 0)

            FileClose(INI_FileNum)

            Exit Sub
        End If

        'CAN'T FIND SECTION, SO WRITE THE FILE AGAIN
        Select Case LoadSpecifiedItems
            ' This is the missing-section path. Defaults are reloaded according to
            ' LoadSpecifiedItems before the section is written back, so the rewrite starts from
            ' defaults rather than partly read values.
            Case GlobalEnumerations.LoadOptions.DoNotSpecifyLoadAll
                LoadGeneralPrefDefaults(False)
            Case GlobalEnumerations.LoadOptions.LoadSpecified
                LoadGeneralPrefDefaults(True)
        End Select
        ' Close this handle before Write_INI_GeneralPref so the file is not still open for input
        ' while it is rewritten.
        FileClose(INI_FileNum)
        Write_INI_GeneralPref()

    End Sub

    ''' <summary>
    ''' Reads [Guide Settings] into GuideSettings. Defaults are loaded only on a full load; a
    ''' LoadSpecified call loads no defaults here.
    ''' </summary>
    Public Sub Read_INI_GuideSettings(Optional ByRef LoadSpecifiedItems As Integer = GlobalEnumerations.LoadOptions.DoNotSpecifyLoadAll)
        Dim TempStr As String
        Dim SectionName As String
        Dim ErrType As Integer
        Dim ErrData As Integer
        Dim TestStr As String
        Dim ErrorMessage As String
        Dim INI_FileNum As Integer
        Dim i As Integer
        Dim TempInteger As Integer

        'READ SETTINGS,====================================================
        'CODE STATUS=TESTED-2005-0412
        'CODE PROGRESS=COMPLETE
        'MAKE SURE THAT THE DEFAULTS GET LOADED UP FIRST, SO SOMETHING GOOD CAN HAPPEN
        '  IF THE LOADSPECIFIEDITEMS BIT IS PASSED, ONLY LOAD THE DEFAULTS FOR THOSE ITEMS

        Select Case LoadSpecifiedItems
            Case GlobalEnumerations.LoadOptions.DoNotSpecifyLoadAll
                'Load up defaults for anything that's not set
                LoadGuideSettingsDefaults(False)
            Case Else
        End Select

        'open the file
        TempStr = "Opening " & INI_FileName
        INI_FileNum = FreeFile()
        FileOpen(INI_FileNum, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

        'set the section name
        'look for the heading, since it may not be the first one in the file
        SectionName = "[Guide Settings]"
        ModelFileRead_Mod.LoadHeadingData(INI_FileNum, SectionName, ErrType, False, False)
        If ErrType = 0 Then
            TempStr = "Can't find [Guide Settings] heading"
            GoTo Read_INI_GeneralPref_Error
        End If

        ErrData = 0


        '------------------------------------------------------------------------------
        'PLEASE KEEP READS IN ORDER BY THEIR ORDER IN THE FILE
        '------------------------------------------------------------------------------


        With GuideSettings
            'Show direction bubbles in graph
            SectionName = "AutoShowGraphGuide"
            ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
            If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
            If ErrType > 0 Then .AutoShowGraphGuide = CBoolean(TestStr)

            SectionName = "DirectionBubbleBackColor"
            ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
            If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
            ' The colours are stored as OLE integers, converted the same way as HighlightColor in
            ' the general preferences.
            If ErrType > 0 Then .DirectionBubbleBackColor = System.Drawing.ColorTranslator.FromOle(CInteger(TestStr, False))

            SectionName = "DirectionBubbleTextColor"
            ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
            If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
            If ErrType > 0 Then .DirectionBubbleTextColor = System.Drawing.ColorTranslator.FromOle(CInteger(TestStr, False))

            SectionName = "DirectionBubbleArrowColor"
            ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
            If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
            If ErrType > 0 Then .DirectionBubbleArrowColor = System.Drawing.ColorTranslator.FromOle(CInteger(TestStr, False))

            SectionName = "GuideFirstLevelTileBackColor"
            ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
            If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
            If ErrType > 0 Then .GuideFirstLevelTileBackColor = System.Drawing.ColorTranslator.FromOle(CInteger(TestStr, False))

            SectionName = "GuideSecondLevelTileBackColor"
            ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
            If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
            If ErrType > 0 Then .GuideSecondLevelTileBackColor = System.Drawing.ColorTranslator.FromOle(CInteger(TestStr, False))

            SectionName = "GuideThridLevelTileBackColor"
            ModelFileRead_Mod.GetInputLine(SectionName, ErrType, TestStr, TempStr)
            If ErrType = 0 And ErrData Then GoTo Read_INI_GeneralPref_Error
            If ErrType > 0 Then .GuideThridLevelTileBackColor = System.Drawing.ColorTranslator.FromOle(CInteger(TestStr, False))

        End With

        'CLOSE FILE
        FileClose(INI_FileNum)

        Exit Sub


' Labels are local to each Sub, so reusing this name from Read_INI_GeneralPref does not clash.
Read_INI_GeneralPref_Error:
        'We got an error, probably because the file or section dne
        If Not EOF(INI_FileNum) Then
            LoadGuideSettingsDefaults(False)
            ErrorMessage = "Error reading " & INI_FileName & " Guide Settings. "
            ErrorMessage = ErrorMessage & AppName & " default preferences were used."
            If Not String.IsNullOrEmpty(TempStr) Then
                ErrorMessage = ErrorMessage & Chr(13) & Chr(10) & TempStr
            End If
            ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, 0)

            FileClose(INI_FileNum)

            Exit Sub
        End If

        'CAN'T FIND SECTION, SO WRITE THE FILE AGAIN
        LoadGuideSettingsDefaults(False)
        FileClose(INI_FileNum)
        Write_INI_GuideSettings()

    End Sub

    ''' <summary>
    ''' Reads [Force Set Preferences] into the momentum and friction flags. A missing section is not
    ''' rewritten.
    ''' </summary>
    Friend Sub Read_INI_ForceSets()
        'ADDED SOME DEFAULTS.  THIS SHOULDN'T BE ABLE TO CAUSE AN ERROR THEN.
        'reads the setup file, and sets the values to the variables
        Dim TempStr As String
        Dim ErrData As Integer
        Dim SectionName As String
        Dim TestNum As Long
        Dim TestStr As String
        Dim ErrorMessage As String
        Dim INI_FileNum As Integer

        'open the file
        TempStr = "Opening " & INI_FileName
        INI_FileNum = FreeFile()
        FileOpen(INI_FileNum, INI_FileName, OpenMode.Input)

        'set the section name
        'look for the heading, since it may not be the first one in the file
        SectionName = "[Force Set Preferences]"
        ModelFileRead_Mod.LoadHeadingData(INI_FileNum, SectionName, TestNum, False, False)
        If TestNum = 0 Then
            TempStr = "Can't find [Force Set Preferences] heading"
            GoTo Read_INI_ForceSets_Error
        End If

        ErrData = 0


        '------------------------------------------------------------------------------
        'PLEASE KEEP READS IN ORDER BY THEIR ORDER IN THE FILE
        '------------------------------------------------------------------------------

        'DEFAULTS FOR NEW SCENARIO MOMENTUM AND FRICTION INFO
        ForceFileIncludeMomentum = True
        ForceFileIncludeFriction = True

        'get input number info
        SectionName = "IncludeMomentum"
        ModelFileRead_Mod.GetInputLine(SectionName, TestNum, TestStr, TempStr)
        If TestNum = 0 And ErrData Then GoTo Read_INI_ForceSets_Error
        If TestNum > 0 Then ForceFileIncludeMomentum = CBoolean(TestStr)

        'get input number info
        SectionName = "IncludeFriction"
        ModelFileRead_Mod.GetInputLine(SectionName, TestNum, TestStr, TempStr)
        If TestNum = 0 And ErrData Then GoTo Read_INI_ForceSets_Error
        If TestNum > 0 Then ForceFileIncludeFriction = CBoolean(TestStr)



        FileClose(INI_FileNum)
        Exit Sub


Read_INI_ForceSets_Error:
        'We got an error, probably because the file or section dne
        If Not EOF(INI_FileNum) Then
            LoadGeneralPrefDefaults(False)
            ErrorMessage = "Error reading " & INI_FileName & " Force Set Preferences. "
            ErrorMessage = ErrorMessage & AFTAppName & " default preferences were used."
            If Not String.IsNullOrEmpty(TempStr) Then
                ErrorMessage = ErrorMessage & Chr(13) & Chr(10) & TempStr
            End If
            ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, 0)

            FileClose(INI_FileNum)

            Exit Sub
        End If

        'NEVER DO -- AUTOMATIC DEFAULTS NOW
        FileClose(INI_FileNum)

    End Sub

    ''' <summary>
    ''' This compacts LastFile(1..4) so the files that still exist sit in slots from 1 upward, in
    ''' their original order, with blanks after them. For example, A, missing, C, D becomes A, C, D,
    ''' "".
    ''' </summary>
    Public Sub RemoveMissingLastFiles()
        'Add files if they exist. Only keep contiguous files starts at 1 and increases by one.
        Dim FileClean As New List(Of String)
        For i = 1 To 4
            If IO.File.Exists(LastFile(i)) Then
                FileClean.Add(LastFile(i))
            End If
            ' Every slot is blanked first so that slots beyond the surviving count end up empty.
            LastFile(i) = ""
        Next i

        For i = 0 To FileClean.Count - 1
            LastFile(i + 1) = FileClean(i)
        Next
    End Sub

    ''' <summary>
    ''' Fills LastFile(1..4) from the [Last Files] section, then drops files that no longer exist
    ''' and refreshes the menus.
    ''' </summary>
    Public Sub Read_INI_LastFiles()
        Dim TempStr As String

        Dim INI_FileNum As Integer
        INI_FileNum = FreeFile()
        'Assumption that the file is valid tested in Read_INI_GeneralPref
        'So, we just need to read on the file

        'open file
        FileOpen(INI_FileNum, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

        'check if the section exists
        TempStr = ""

        'We are assuming the file has been opened, and we are checking existence
        '  of a particular section
        Do Until (TempStr = "[Last Files]") Or (EOF(INI_FileNum))
            'get a line
            TempStr = LineInput(INI_FileNum)
        Loop


        ' If the heading was never found, or was the last line, EOF is already true and no slot is
        ' changed.
        If Not (EOF(INI_FileNum)) Then
            TempStr = LineInput(INI_FileNum)
            'got the data, parse it out
            TempStr = TempStr.Trim()
            ' Each entry is expected as "<digit>=<path>". Substring(2) drops the digit and the
            ' '='; for example, "1=C:\a.mdl" gives "C:\a.mdl". A slot is read only when the
            ' current line carries its digit, so entries must appear in ascending order. An entry
            ' out of order stops the remaining checks.
            If TempStr.StartsWith("1") Then
                'This should be the first file
                TempStr = TempStr.Substring(2) 'Get just the filename after '='
                LastFile(1) = TempStr
                If EOF(INI_FileNum) Then TempStr = "" Else TempStr = LineInput(INI_FileNum)
                TempStr = TempStr.Trim()
            End If
            If TempStr.StartsWith("2") Then
                'This should be the second file
                TempStr = TempStr.Substring(2) 'Get just the filename after '='
                LastFile(2) = TempStr
                If EOF(INI_FileNum) Then TempStr = "" Else TempStr = LineInput(INI_FileNum)
                TempStr = TempStr.Trim()
            End If
            If TempStr.StartsWith("3") Then
                'This should be the third file
                TempStr = TempStr.Substring(2) 'Get just the filename after '='
                LastFile(3) = TempStr
                If EOF(INI_FileNum) Then TempStr = "" Else TempStr = LineInput(INI_FileNum)
                TempStr = TempStr.Trim()
            End If
            If TempStr.StartsWith("4") Then
                'This should be the fourth file
                TempStr = TempStr.Substring(2) 'Get just the filename after '='
                LastFile(4) = TempStr
                If EOF(INI_FileNum) Then TempStr = "" Else TempStr = LineInput(INI_FileNum)
                TempStr = TempStr.Trim()
            End If
        End If

        FileClose(INI_FileNum)

        'Now get rid of the potentially missing files
        RemoveMissingLastFiles()
        Update_LastFileOnMenus()
    End Sub

End Module
