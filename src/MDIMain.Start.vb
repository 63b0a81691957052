' The program's start, before the primary windows are made: the version, the file paths and
' preference file, the output language, and the model's managers.
Partial Class MDIMain

    Private Sub StartProgram()
        SetVersionInfo()
        SetupGlobalPaths()
        INI_FileName = PathObj(5).FileNameAndPath
        If Not IO.File.Exists(INI_FileName) Then
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(INI_FileName))
            IO.File.WriteAllText(INI_FileName, "")
        End If
        Read_INI_Language()
        InitializeProjectObjects()
        LoadModuleStartDefaults()

        RawDataManager = New RawDataSetMgr
        AddLossMgr = New CAddLossMgr
        Bookmarks = New Bookmark
        Application_Help.HelpNamespace = HelpFile
    End Sub

    'Once the windows are made: the preference file and the libraries are read, and the model
    'starts as a new one
    Private Sub StartPreferences()
        SetUpOutputParamObjects()
        ScenarioMgr = New ScenarioManager
        ScenarioMgr.ActiveScenario.InitializeParentDBConnects()
        ReadApplicationInitializationFile()
        Read_INI_File(0)
        GraphParameters.ReadTransferUserDefaults()
        InitializeJunctionSizes()
        ClearModelObjects()
        LoadModelDefaults()
        ScenarioMgrControl1.initialize()
    End Sub

    'A new model (its objects cleared by the caller): the analysis data of the defaults and preferences (as a scenario's
    'parent data is loaded), new groups and force sets, the model data columns and the base layer
    Friend Sub LoadModelDefaults()
        ReDim NumberOfComponentTypes(componentID.PayneVesselID)
        'The fluid's values start unentered as at the start (the defaults set only their units)
        SystemData = New SystemProperties
        LoadSysDataDefaults(SystemData)
        LoadSolutionCtrlPrefDefaults(SolutionData, False)
        LoadSectioningDefaults(SectioningData)
        LoadTransientControlDefaults(TransientControl)
        LoadPFAParameterDefaults(PFAParameters)
        ResetVRSettings(VisualOutput)
        Read_INI_SystemDataPreferences(SystemData)
        Read_INI_SolutionPreferences(SolutionData)
        Read_INI_TransientControlPreferences(TransientControl)
        Read_INI_Sectioning(SectioningData)
        Read_INI_OutputPref(0, OutputData)
        WkspGroups = New GroupManager
        GroupMasterRegistry = New GroupManager
        ForceSetManager = New ForceSetManager_Cls
        Read_INI_ForceSets()
        LoadMDDefaults()
        InitializeLayers(True)
        NewModelCheckListMarks.CopyTo(CheckListMarks, 0)
        UpdateCheckList()
    End Sub

End Class
