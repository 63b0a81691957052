' Builds the program's table of file locations, lets an optional control file override those
' locations and set startup flags, and provides INI and database-file helpers. SetupGlobalPaths
' fills every PathObj slot from 0 to 18 (with the help of SetupAppSpecificPathObj), then finds
' Control.aft and reads its [CONTROL FLAGS] and [SEARCH PATHS] sections from one open file number.
' Write_INI_ToolboxPreferences rewrites one INI section through a temporary file.
' SetPipeMaterialDBConnect appends material databases to DatabaseObj. CheckDatbaseReadOnly reads a
' flag from an INI-style database file. Option Compare Text makes every "=" and Select Case string
' test here case-insensitive.
Option Compare Text

Partial Module FileIO_Mod

    ''' <summary>
    ''' Creates every PathObj slot with its keyword, file name and default folder, then applies
    ''' overrides from the first Control.aft found. If no control file exists, it returns early and
    ''' the flag globals keep whatever values they already had.
    ''' </summary>
    Friend Sub SetupGlobalPaths()

        Dim i As Integer
        ' Gives 19 slots (0 to 18) and drops any earlier objects. The [SEARCH PATHS] loop walks 0
        ' To 18, so this bound and that loop must change together.
        ReDim PathObj(18)
        PathObj(0) = New FilePathObj


        'Alocate Objects
        PathObj(7) = New FilePathObj                'Log Paths

        ' Must run after the ReDim, because it assigns slots 1 to 6, 11, 12 and 16 into the new
        ' array.
        SetupAppSpecificPathObj()               'LocalUserDataPath

        PathObj(13) = New FilePathObj

        Dim EXEFileName As String

        ' In EXE mode the name comes from the running assembly; otherwise it is built from the
        ' AppName global.
        If EXE_Mode = True Then
            EXEFileName = My.Application.Info.AssemblyName & ".exe"
        Else
            EXEFileName = AppName & ".exe"
        End If

        ' Uses the keyword "None" and the folder that BuildFilePath returns for path type 1.
        PathObj(13).SetUpPathObj("None", EXEFileName, BuildFilePath("", 1, 0))

        If GeneralDebugFlag = gendebugEnum.gendebugMatLib Then WriteDebugLineToFile("EXEFileName = " & EXEFileName, 0, "", 1, 0, False)

        'setup debug/production paths - chempak files
        If DemoType = 0 And ViewerVersion = False Then
            PathObj(9) = New FilePathObj      'ChempakDataPath
            PathObj(9).SetUpPathObj("ChempakDataPath", "CP0.DTR", My.Application.Info.DirectoryPath & "\..\Chempak Data")
            PathObj(10) = New FilePathObj        'ChempakTokenPath
            PathObj(10).SetUpPathObj("ChempakTokenPath", "ccpk.dll", My.Application.Info.DirectoryPath & "\..\Chempak Data")
            PathObj(8) = New FilePathObj         'ChempakNetKeyPath
            PathObj(8).SetUpPathObj("ChempakNetKeyPath", "dcpk.dll", My.Application.Info.DirectoryPath & "\..\Chempak Data")
        Else
            PathObj(9) = New FilePathObj      'ChempakDataPath
            PathObj(9).SetUpPathObj("ChempakDataPath", "CP0.DTR", My.Application.Info.DirectoryPath & "\cp data files")
            PathObj(10) = New FilePathObj        'ChempakTokenPath
            PathObj(10).SetUpPathObj("ChempakTokenPath", "ccpk.dll", My.Application.Info.DirectoryPath & "\cp data files")
            PathObj(8) = New FilePathObj         'ChempakNetKeyPath
            PathObj(8).SetUpPathObj("ChempakNetKeyPath", "dcpk.dll", My.Application.Info.DirectoryPath & "\cp data files")
        End If

        PathObj(18) = New FilePathObj         'RefpropDataPath
        PathObj(18).SetUpPathObj("RefpropDataPath", "WATER.FLD", My.Application.Info.DirectoryPath & "\RefProp Fluids")


        PathObj(14) = New FilePathObj        'CrypKeyPath
        PathObj(14).SetUpPathObj("CrypKeyPath", "aft_ck.lic", My.Application.Info.DirectoryPath & "\..\CrypKey")
        PathObj(15) = New FilePathObj        'UsageLogPath
        PathObj(15).SetUpPathObj("UsageLogPath", "None", My.Application.Info.DirectoryPath & "\Logs")

        PathObj(17) = New FilePathObj        'DLL
        PathObj(17).SetUpPathObj("JalbeliaDLLPath", "AHEAProps.dll", "C:\Users\ModelUser\Models\AWAProps")

        ' FreeFile only picks a number; the file is not opened until FileOpen, so the early exit
        ' below needs no FileClose.
        Dim ControlFileNum = FreeFile()

        'Get Locations for the control file
        Dim ControlFileName = BuildFilePath("Control.aft", 8, 0)
        ' Search order is the type 8 folder, then type 11, then type 1; the first folder that
        ' holds Control.aft wins.
        If FileExists(ControlFileName) = False Then
            ControlFileName = BuildFilePath("Control.aft", 11, 0)
        End If

        If FileExists(ControlFileName) = False Then
            ControlFileName = BuildFilePath("Control.aft", 1, 0)
        End If

        If FileExists(ControlFileName) = False Then Exit Sub


        Dim Section As String
        Dim NumLines As Integer
        Dim value As String
        Dim TypeCode As Integer
        Dim Units As String
        FileOpen(ControlFileNum, ControlFileName, OpenMode.Input)

        'Look for key data values that control program checking
        Section = "[CONTROL FLAGS]"
        ' LoadHeadingData reports the section's line count in NumLines. Each GetInputLine then
        ' sets TypeCode above zero when its key was found. Defaults below are applied only when
        ' the section exists.
        Call LoadHeadingData(ControlFileNum, Section, NumLines, False, False)
        If NumLines > 0 Then

            GetInputLine("ProtectionType", TypeCode, value, Units)
            If TypeCode > 0 Then
                ProtectionCheckType = CInteger(value, False)
            Else
                ProtectionCheckType = protectmodeEnum.protectmodeNoProtection
            End If

            GetInputLine("ChempakProtectionType", TypeCode, value, Units)
            If TypeCode > 0 Then
                ChempakProtectionCheckType = CInteger(value, False)
            Else
                ' Falls back to the ProtectionCheckType value just set, so these two reads must
                ' stay in this order.
                ChempakProtectionCheckType = ProtectionCheckType
            End If

            GetInputLine("DebugTokens", TypeCode, value, Units)
            If TypeCode > 0 Then
                DebugTokens = CBoolean(value)
            Else
                DebugTokens = False
            End If

            GetInputLine("USBIdleTime", TypeCode, value, Units)
            If TypeCode > 0 Then
                ' The value is in minutes, so 720 means twelve hours.
                USBNetworkIdleTimeMin = CInteger(value, False)
            Else
                USBNetworkIdleTimeMin = 720             'This is 12 hours - this is 720 minutes
            End If

            GetInputLine("DebugCheckTime", TypeCode, value, Units)
            If TypeCode > 0 Then
                DebugCheckTime = CBoolean(value)
            Else
                DebugCheckTime = False
            End If

            GetInputLine("GeneralDebugFlag", TypeCode, value, Units)
            If TypeCode > 0 Then
                GeneralDebugFlag = CInteger(value, False)
            Else
                GeneralDebugFlag = gendebugEnum.gendebugNone
            End If

            GetInputLine("GeneralDebugValue", TypeCode, value, Units)
            If TypeCode > 0 Then
                GeneralDebugValue = CSingle(value, False, False)
            Else
                GeneralDebugValue = 0
            End If

            GetInputLine("CheckTokenOnlyAtStart", TypeCode, value, Units)
            If TypeCode > 0 Then
                CheckTokenOnlyAtStart = CBoolean(value)
            Else
                CheckTokenOnlyAtStart = False
            End If

            ' Both values are reset before the lookup. SeminarInstall becomes True only when the
            ' decrypted text is exactly 8 characters long and starts with "202". A missing key, or
            ' any other length or prefix, leaves it False.
            SeminarInstall = False
            SemRD = "00000000"
            GetInputLine("SeminarCode", TypeCode, value, Units)
            If TypeCode > 0 Then
                SemRD = Encryption.Crypt("D", "SEMRD1", value)
                If SemRD.Length = 8 Then
                    If SemRD.Substring(0, 3) = "202" Then
                        SeminarInstall = True
                    End If
                End If
            End If

            GetInputLine("EnableHPTFeatures", TypeCode, value, Units)
            If TypeCode > 0 Then
                EnableHPTFeatures = CBoolean(value)
            Else
                EnableHPTFeatures = False
            End If

            GetInputLine("AllowAFTAPI", TypeCode, value, Units)
            If TypeCode > 0 Then
                AllowAFTAPI = CBoolean(value)
            Else
                AllowAFTAPI = False
            End If

            ' The default is set first. Only "FIRST" or "ASK" in any letter case changes it, and
            ' any other text keeps the default.
            StartPulsePak = startpulsepakEnum.startpulsepakDefault
            GetInputLine("StartPulsePak", TypeCode, value, Units)
            If TypeCode > 0 Then
                If value.ToUpper = "FIRST" Then
                    StartPulsePak = startpulsepakEnum.startpulsepakFirst
                ElseIf value.ToUpper = "ASK" Then
                    StartPulsePak = startpulsepakEnum.startpulsepakAskIfBothFound
                End If
            End If

        End If


        ' Runs whether or not [CONTROL FLAGS] was present.
        If GeneralDebugFlag = gendebugEnum.gendebugFileRedirect Then WriteDebugLineToFile("Using" & ControlFileName, 0, "", 1, 0, False)
        'Look for the search path information for redirect of global files - actual data.
        Call LoadHeadingData(ControlFileNum, "[SEARCH PATHS]", NumLines, False, False)
        If NumLines > 0 Then
            For i = 0 To 18
                If PathObj(i) IsNot Nothing Then                    'If this path object setup
                    'Look for a p[ath entry matching the key word.  These should appear within the section, but may not necessarily appear in the same order
                    Call GetInputLine(PathObj(i).FileKeyWord, TypeCode, value, Units)

                    If GeneralDebugFlag = gendebugEnum.gendebugFileRedirect Then
                        If TypeCode > 0 Then WriteDebugLineToFile("Found Key: " & PathObj(i).FileKeyWord, 0, "", 1, 0, False) Else WriteDebugLineToFile("Key Not Found: " & PathObj(i).FileKeyWord, 0, "", 1, 0, False)
                    End If

                    ' A found value replaces the slot's path, trimmed of surrounding spaces.
                    ' FindPathToFile then resolves it with True for slots 1, 2, 3, 5, 6, 14 and 15
                    ' and False for all other slots.
                    If TypeCode > 0 Then       'If the keyword was found in the file update its path location locally
                        With PathObj(i)
                            .FullPathString = value.Trim

                            Dim PathIndex As Integer
                            Select Case i
                                Case 1, 2, 3, 5, 6, 14, 15
                                    PathIndex = .FindPathToFile(1, True)
                                Case Else
                                    PathIndex = .FindPathToFile(1, False)
                            End Select

                            ' The local PathIndex returned here is used only in this debug output,
                            ' where it is shown beside the object's own PathIndex.
                            If GeneralDebugFlag = gendebugEnum.gendebugFileRedirect Then              'Write locations for the last data obj to see where it was found and/lor mapped
                                WriteDebugLineToFile("Full Path: " & .FullPathString, 0, "", 1, 0, False)
                                WriteDebugLineToFile("Obj Path Index: " & CStr(.PathIndex), 0, "", 1, 0, False)
                                WriteDebugLineToFile("Local Path Index: " & CStr(PathIndex), 0, "", 1, 0, False)
                            End If
                        End With

                    End If
                End If
            Next
        End If

        ' Reached on the normal path only after both sections have been read from the one open
        ' file number.
        FileClose(ControlFileNum)

    End Sub

    ''' <summary>
    ''' Chooses a display name and a short file prefix from the GetAppNumber codes 1, 6, 9 or 20. It
    ''' then registers versioned data, INI and toolbox file names. The local AppName hides any
    ''' module-level AppName, so the EXE name built in SetupGlobalPaths is not affected.
    ''' </summary>
    Private Sub SetupAppSpecificPathObj()
        'Create String Names that will appear in file for the object
        Dim AppName As String               'This identifies eh general Application Name
        Dim FileName As String              'This is the base name of the file to look for

        If GetAppNumber("") = 1 Then
            AppName = "Fathom"
            FileName = "Fth"
        ElseIf GetAppNumber("") = 6 Then
            AppName = "Arrow"
            FileName = "Aro"
        ElseIf GetAppNumber("") = 9 Then
            AppName = "Impulse"
            FileName = "Imp"
        ElseIf GetAppNumber("") = 20 Then
            AppName = "xStream"
            FileName = "xtr"
        End If

        'look for the oldest possible directory path and file for the user data file.
        Dim LastVersion As Integer
        ' Example: a version of 7 gives OldVersion 6. A prefix P then yields the files
        ' "P_User7.DAT" for the current version and "P_User6.DAT" for the previous one.
        LastVersion = CInt(Application.ProductVersion)              'This should be like 7.0 so first integer is the major version
        Dim OldVersion As Integer
        OldVersion = LastVersion - 1                                'If the current version changes first number, make an old version

        Dim LocalUserPath As String
        ' Takes the folder part that GetFolderPathOnly returns from the per-user application data
        ' folder, then appends the old major version as a subfolder, such as ...\6.
        LocalUserPath = GetFolderPathOnly(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData)
        LocalUserPath = LocalUserPath & "\" & OldVersion

        ' Current-version files point at the type 8 folder. The old-version entries (slots 16 and
        ' 11) point at the folder built from the previous version number.
        PathObj(1) = New FilePathObj                    'UserData DatName (#1)
        PathObj(1).SetUpPathObj("LocalUserDataPath", FileName & "_User" & LastVersion & ".DAT", BuildFilePath("", 8, 0))
        PathObj(16) = New FilePathObj                   'UserData(Old) DatName (#16)
        PathObj(16).SetUpPathObj("LocalUserDBOPathOld", FileName & "_User" & OldVersion & ".DAT", LocalUserPath)

        PathObj(2) = New FilePathObj                    'DatabaseLibPath (#2)
        PathObj(2).SetUpPathObj("DatabaseLibPath", "DATABASE.LIB", My.Application.Info.DirectoryPath)
        PathObj(3) = New FilePathObj                    'LocalInfoFilePath (#3)
        ' The prefix is upper-cased only for this connection file name.
        PathObj(3).SetUpPathObj("LocalDBConnectPath", FileName.ToUpper & "_DBUSER.LIB", BuildFilePath("", 8, 0))
        PathObj(4) = New FilePathObj                    'Fluid Database(#4)
        PathObj(4).SetUpPathObj("InternalDBPath", AppName & LastVersion & ".dat", My.Application.Info.DirectoryPath)
        PathObj(5) = New FilePathObj                    'Local INI.File Path (#5)
        PathObj(5).SetUpPathObj("INIFilePath", AppName & LastVersion & ".ini", BuildFilePath("", 8, 0))
        PathObj(11) = New FilePathObj                    'Local INI.File Path Old(#11)
        PathObj(11).SetUpPathObj("INIFilePathOld", AppName & OldVersion & ".ini", LocalUserPath)

        PathObj(6) = New FilePathObj                    'Local USER .TB File
        PathObj(6).SetUpPathObj("CustomTBPath", FileName & "User" & LastVersion & ".tb", BuildFilePath("", 8, 0))
        PathObj(12) = New FilePathObj                   'Internal .TB File
        PathObj(12).SetUpPathObj("InternalTBPath", AppName & LastVersion & ".tb", BuildFilePath("", 1, 0))

    End Sub

    ''' <summary>
    ''' Copies the INI file line by line into a temporary file up to the toolbox section header. It
    ''' writes fresh preferences through SaveToolboxPref and skips the old section body up to the
    ''' next "[" line. Then it copies the rest, copies the temp file over the INI file, deletes the
    ''' temp file and makes a backup.
    ''' </summary>
    Public Sub Write_INI_ToolboxPreferences()
        'This should write the prefernece values other than the tree.
        Dim FileName As String
        Dim TempFileName As String
        Dim ss As System.IO.StreamWriter
        Dim sr As System.IO.StreamReader

        TempFileName = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Try
        ss = New System.IO.StreamWriter(TempFileName, False, System.Text.Encoding.Default)
        sr = New System.IO.StreamReader(GlobalDeclarations.INI_FileName, System.Text.Encoding.Default)
        FileName = ""
        ' Copied lines are trimmed, including the header itself. The header test ignores case
        ' under Option Compare Text.
        Do Until (FileName = ComponentData.DatabaseObj(1).GetDBSectionHeader(6, False)) Or sr.EndOfStream
            FileName = sr.ReadLine
            FileName = FileName.Trim
            ss.WriteLine(FileName)
        Loop

        ' If the header was never found, the whole file has already been copied. The header is
        ' then appended after a blank line, so the preferences land at the end.
        If FileName <> ComponentData.DatabaseObj(1).GetDBSectionHeader(6, False) Then          'Just in case, the heading was not founbd in the list
            ss.WriteLine()
            ss.WriteLine(ComponentData.DatabaseObj(1).GetDBSectionHeader(6, False))
        End If

        SaveToolboxPref(ss)
        ss.WriteLine()

        'find the next section start and write the start to the file
        FileName = ""
        ' Lines here are not trimmed, so a new section is recognised only when "[" is its very
        ' first character. Skipped lines are dropped from the output.
        Do Until ((String.IsNullOrEmpty(FileName) = False AndAlso FileName.Substring(0, 1) = "[") Or sr.EndOfStream)
            FileName = sr.ReadLine
        Loop
        ' If no later section exists, the end of the file has been reached and nothing more is
        ' copied.
        If Not String.IsNullOrEmpty(FileName) AndAlso FileName.Substring(0, 1) = "[" Then
            ss.WriteLine(FileName)
            FileName = ""
            Do Until sr.EndOfStream
                FileName = sr.ReadLine
                FileName = FileName.Trim
                ss.WriteLine(FileName)
            Loop
        End If

        Finally
            ' Both streams are closed even on an error. An exception still propagates after this,
            ' so the copy below never runs and the original INI file stays as it was.
            If ss IsNot Nothing Then ss.Close()
            If sr IsNot Nothing Then sr.Close()
        End Try

        ' Runs only after both streams are closed, so the temporary file is complete when it
        ' overwrites the INI file.
        FileCopy(TempFileName, GlobalDeclarations.INI_FileName)
        Kill(TempFileName)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)

    End Sub

    ''' <summary>
    ''' Appends each material database that FindMaterialDBs reports to the end of DatabaseObj. Each
    ''' entry gets a comma-separated description string and its read-only flag, and the ByRef
    ''' counter reports how many were added.
    ''' </summary>
    Friend Sub SetPipeMaterialDBConnect(ByRef NumPipeMatDBsConnected As Integer)
        NumPipeMatDBsConnected = 0
        Dim NumMatDBs As Integer
        Dim DBFileName() As String
        Dim DBName() As String
        Dim DBSourceType() As DatabaseObject.dbsourcetypeEnum
        Dim ReadOnlyFile() As Boolean
        'Look to see if any databases of the necessary type need to be appended to the databae connection information
        Call FindMaterialDBs(NumMatDBs, DBFileName, DBName, DBSourceType, ReadOnlyFile)
        If NumMatDBs = 0 Then Exit Sub
        ' Preserve keeps the existing entries. The new ones go in from NumDatabases + 1 upward,
        ' because NumDatabases is increased before each assignment. The arrays from
        ' FindMaterialDBs are read from index 1.
        ReDim Preserve DatabaseObj(NumMatDBs + NumDatabases)
        Dim DBInfo As String 'DBConnect information
        Dim Count As Integer
        For Count = 1 To NumMatDBs
            NumPipeMatDBsConnected += 1
            NumDatabases += 1
            DatabaseObj(NumDatabases) = New DatabaseObject
            DBInfo = "1," & CInt(DatabaseObject.dbtypeEnum.dbPipeTypes) & ",1"              'This is the need section and install type
            DBInfo &= "," & GetDBName(DBFileName(Count), False)                             'This is the short database name
            ' The assembled string has the form "1,<pipe type code>,1,<short
            ' name>,<ToSTR(1)>,<ToSTR(7)>,None" before ParseDBInfo reads it.
            DBInfo &= "," & ToSTR(1)
            DBInfo &= "," & ToSTR(7)

            'Add the rest of the data source information - source type, key, and key text
            DBInfo &= ",None"

            'Parse the info into the object and add to the multi-database system
            DatabaseObj(NumDatabases).ParseDBInfo(DBInfo, DBFileName(Count))            'Load the database object information
            DatabaseObj(NumDatabases).DBReadOnly = CheckDatbaseReadOnly(DBFileName(Count))            'See if the database is read only

        Next
        'Set the length for the array to only the connected databases
        If NumMatDBs <> NumPipeMatDBsConnected Then ReDim Preserve DatabaseObj(NumDatabases)
    End Sub

    ''' <summary>
    ''' Reads the "Read Only" key of the "Reference Info" section through GetPrivateProfileString
    ''' into a 128-character buffer, using "FALSE" when the key is missing. Only text that
    ''' upper-cases to "TRUE" returns True. For example, "true" gives True and "Yes" gives False, as
    ''' do a missing file or any exception.
    ''' </summary>
    Friend Function CheckDatbaseReadOnly(ByRef FilePathName As String) As Boolean
        Dim Access As String
        Dim Length As Integer
        Dim uu As New System.Text.StringBuilder(128)
        Try
            If FileExists(FilePathName) Then
                Length = GetPrivateProfileString("Reference Info", "Read Only", "FALSE", uu, uu.Capacity, FilePathName)
                Access = ToUpperAFT(uu.ToString)
                Select Case Access
                    Case "TRUE"
                        CheckDatbaseReadOnly = True
                    Case Else
                        CheckDatbaseReadOnly = False
                End Select
            Else
                CheckDatbaseReadOnly = False
            End If
        Catch ex As Exception
            CheckDatbaseReadOnly = False
        End Try
    End Function


    ''' <summary>
    ''' Reads "ReadOnly" and then "OpenatStart" from the "Reference Info" section, reusing one
    ''' buffer. The second Select Case overwrites the first result, so the return value follows only
    ''' OpenatStart: True for "TRUE" in any case, and False for all other values, a missing file or
    ''' an exception.
    ''' </summary>
    Friend Function CheckDatbaseAutoConnect_KEEP(ByRef FilePathName As String) As Boolean
        Dim Access As String
        Dim Length As Integer
        Dim uu As New System.Text.StringBuilder(128)
        Try
            If FileExists(FilePathName) Then
                Length = GetPrivateProfileString("Reference Info", "ReadOnly", "Unknown", uu, uu.Capacity, FilePathName)
                Access = ToUpperAFT(uu.ToString)
                Select Case Access
                    Case "TRUE", "FALSE"
                        CheckDatbaseAutoConnect_KEEP = CBool(Access)
                    Case Else
                        CheckDatbaseAutoConnect_KEEP = False
                End Select

                'Get the database connection status
                Length = GetPrivateProfileString("Reference Info", "OpenatStart", "FALSE", uu, uu.Capacity, FilePathName)
                Access = ToUpperAFT(uu.ToString)
                Select Case Access
                    Case "TRUE", "FALSE"
                        CheckDatbaseAutoConnect_KEEP = CBoolean(Access)
                    Case Else
                        CheckDatbaseAutoConnect_KEEP = False

                End Select
            Else
                CheckDatbaseAutoConnect_KEEP = False
            End If

        Catch ex As System.Exception
            CheckDatbaseAutoConnect_KEEP = False
        End Try

    End Function

End Module
