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
        LoadSysDataDefaults(SystemData)

        PipeTagRegister = New TagRegistry(2)
        JctTagRegister = New TagRegistry(1)
        RawDataManager = New RawDataSetMgr
        AddLossMgr = New CAddLossMgr
        Bookmarks = New Bookmark
    End Sub

End Class
