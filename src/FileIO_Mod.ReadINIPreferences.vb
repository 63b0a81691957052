Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports DevExpress.Office.Utils
Partial Module FileIO_Mod

    ''' <summary>
    ''' Reads the [Recent Fluids] section of the INI file into RecentFluidList. If the heading is
    ''' missing, the list is left untouched.
    ''' </summary>
    Public Sub Read_INI_RecentFluids()
        Dim CustomInputExists As Integer
        Dim FileNumber As Integer
        Dim INILineCount As Integer
        Dim LineBuf As String
        Dim LineComment As String
        Dim LineHeading As String

        Dim I_TotalChars As Integer
        Dim I_Pos As Integer
        Dim S_Seperator As Integer

        Dim StringData As String
        Dim IntegerData As Integer
        Dim LongData As Long
        Dim SingleData As Single
        ' Stays 0 when the RecentFluidVersion key is absent, so such a file is parsed with the
        ' older, shorter line layout.
        Dim RecentFluidVersion As Integer = 0
        Dim INIFileNumber As Integer

        Try
            'Open INI file once
            INIFileNumber = FreeFile()
            ' Opened with shared access and used for the whole section; the Catch below closes it
            ' on failure as well.
            FileOpen(INIFileNumber, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

            'Check for custom data in INI file
            LineHeading = "[Recent Fluids]"
            Call LoadHeadingData(INIFileNumber, LineHeading, CustomInputExists, False)
            If CustomInputExists > 0 Then
                LineHeading = "RecentFluidVersion"
                Call GetInputLine(LineHeading, INILineCount, LineBuf, LineComment)
                If INILineCount > 0 Then
                    RecentFluidVersion = CInteger(LineBuf, False)
                End If

                LineHeading = "NumRecentFluids"
                Call GetInputLine(LineHeading, INILineCount, LineBuf, LineComment)
                If INILineCount > 0 Then
                    NumRecentFluids = CInteger(LineBuf, False)
                    ' ReDim gives indices 0 to NumRecentFluids and the loop fills 1 to
                    ' NumRecentFluids, so slot 0 stays empty. For example, 3 fluids give 4
                    ' elements. A count of 0 leaves only slot 0 and the loop does not run.
                    ReDim RecentFluidList(NumRecentFluids)
                    For FileNumber = 1 To NumRecentFluids
                        LineHeading = "Recent" & FileNumber.ToString
                        Call GetInputLine(LineHeading, INILineCount, LineBuf, LineComment)
                        ' A missing RecentN line leaves that entry at its default values; the loop
                        ' still moves on to the next number.
                        If INILineCount > 0 Then
                            ' I_TotalChars and I_Pos are a cursor shared by every Get*Data call
                            ' below, so the fields must be read in the exact order they were
                            ' written.
                            I_TotalChars = 1 'start at beginning of line
                            I_Pos = 0
                            Call GetStringData(LineBuf, I_TotalChars, I_Pos, StringData, S_Seperator, True)
                            RecentFluidList(FileNumber).Name = StringData
                            ' Version > 0 lines hold name, DB type, pressure, pressure units,
                            ' temperature, temperature units, FluidIR, IsMixture, MassMoleFlag,
                            ' Phase, Accuracy, ModelHT. Older lines lack DB type and the last six,
                            ' which get fixed values below.
                            If RecentFluidVersion > 0 Then 'must be updated version
                                Call GetIntegerData(LineBuf, I_TotalChars, I_Pos, IntegerData, S_Seperator)
                                RecentFluidList(FileNumber).FluidDBType = IntegerData
                            Else
                                RecentFluidList(FileNumber).FluidDBType = 1
                            End If

                            Call GetSingleData(LineBuf, I_TotalChars, I_Pos, SingleData, S_Seperator)
                            RecentFluidList(FileNumber).Pressure = SingleData
                            Call GetStringData(LineBuf, I_TotalChars, I_Pos, StringData, S_Seperator, True)
                            RecentFluidList(FileNumber).PressureUnits = StringData
                            Call GetSingleData(LineBuf, I_TotalChars, I_Pos, SingleData, S_Seperator)
                            RecentFluidList(FileNumber).Temperature = SingleData
                            Call GetStringData(LineBuf, I_TotalChars, I_Pos, StringData, S_Seperator, True)
                            RecentFluidList(FileNumber).TemperatureUnits = StringData
                            If RecentFluidVersion > 0 Then 'must be updated version
                                Call GetLongData(LineBuf, I_TotalChars, I_Pos, LongData, S_Seperator)
                                RecentFluidList(FileNumber).FluidIR = LongData
                                Call GetIntegerData(LineBuf, I_TotalChars, I_Pos, IntegerData, S_Seperator)
                                RecentFluidList(FileNumber).IsMixture = IntegerData
                                Call GetIntegerData(LineBuf, I_TotalChars, I_Pos, IntegerData, S_Seperator)
                                RecentFluidList(FileNumber).MassMoleFlag = IntegerData
                                Call GetIntegerData(LineBuf, I_TotalChars, I_Pos, IntegerData, S_Seperator)
                                RecentFluidList(FileNumber).Phase = IntegerData
                                Call GetIntegerData(LineBuf, I_TotalChars, I_Pos, IntegerData, S_Seperator)
                                RecentFluidList(FileNumber).Accuracy = IntegerData
                                Call GetIntegerData(LineBuf, I_TotalChars, I_Pos, IntegerData, S_Seperator)
                                RecentFluidList(FileNumber).ModelHT = IntegerData
                            Else
                                RecentFluidList(FileNumber).FluidIR = 0
                                RecentFluidList(FileNumber).IsMixture = 0
                                RecentFluidList(FileNumber).MassMoleFlag = 1
                                RecentFluidList(FileNumber).Phase = 0
                                RecentFluidList(FileNumber).Accuracy = 0
                                RecentFluidList(FileNumber).ModelHT = 0
                            End If
                            ' FluidString is taken from LineBuf using the cursor position left by
                            ' the last field read, so it depends on which layout was parsed.
                            StringData = RightX(LineBuf, I_TotalChars - 1)
                            RecentFluidList(FileNumber).FluidString = StringData
                        End If
                    Next

                End If
            End If

            FileClose(INIFileNumber)
        Catch ex As Exception
            ' Any exception ends the read here, so RecentFluidList may be only partly filled. The
            ' file is closed on both the normal and the error path.
            FileClose(INIFileNumber)
        End Try

    End Sub

    ''' <summary>
    ''' If DBType is 0 or 2 the INI file is used instead. If the database file lacks the section
    ''' heading, the code falls back to the INI file.
    ''' </summary>
    Public Sub Read_INI_MDPref(ByVal SourceType As Integer)
        'SourceType = 0 then read from INI file
        'If SourceType = 1 then read from database file
        'code marks these values for saving custom data
        Dim FileNumber As Integer = 0
        Dim LineBuf As String
        Dim Msg As String
        Dim CustomInputExists As Integer
        Dim DBType As Integer
        Dim PointerType As Integer
        Dim DBFileName As String
        Dim ExitNoErrorCheck As Integer


        If SourceType = 1 Then
            Call GetDBDefault(9, DBType, PointerType)

            Select Case DBType

                Case 0, 2 'no db, not set
                    SourceType = 0
                Case 1
                    DBFileName = DatabaseObj(PointerType).CheckDBFileName()
                    LineBuf = "Opening " & DBFileName & " file"
                    FileNumber = FreeFile()
                    FileOpen(FileNumber, DBFileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
            End Select
        End If

' Re-entered at most once: SourceType is set to 0 before each jump here, so the second pass always
' reads the INI file.
Check_Data_Sources:
        'Try to open database or INI file that contains data
        If SourceType = 0 Then
            LineBuf = "Opening " & INI_FileName
            FileNumber = FreeFile()
            FileOpen(FileNumber, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        End If

        'Check for custom data (core preferences)
        Dim HeadingName As String
        Dim LineHeading As String
        ' The section header comes from DatabaseObj(1) whichever source is open, so the INI file
        ' and the database must use the same heading text.
        HeadingName = DatabaseObj(1).GetDBSectionHeader(9)
        Call LoadHeadingData(FileNumber, HeadingName, CustomInputExists)

        If CustomInputExists = 0 Then
            If SourceType = 0 Then
                LineBuf = "Can't find heading " & DatabaseObj(1).GetDBSectionHeader(9)
                GoTo ReadErrorHandler
            Else
                'start over with standard data read
                FileClose(FileNumber)
                SourceType = 0
                ' The database handle is closed before the jump, because Check_Data_Sources opens
                ' a new file number for the INI file.
                GoTo Check_Data_Sources
            End If
        End If

        'reload default settings
        ExitNoErrorCheck = False
        ' Defaults are loaded first so that keys missing from the custom data keep their default
        ' values.
        Call LoadMDDefaults()
        Call MDPrefRead(ExitNoErrorCheck, LineBuf)
        ' Both conditions are needed: a message in LineBuf alone does not count as an error unless
        ' MDPrefRead also set ExitNoErrorCheck.
        If Not String.IsNullOrEmpty(LineBuf) And ExitNoErrorCheck Then
            'error with custom data; start over with std data read
            GoTo ReadErrorHandler
        Else
            FileClose(FileNumber)
            Exit Sub
        End If

ReadErrorHandler:
        ' The warning is shown only when the file is not at its end. A failure found after the
        ' whole file was read loads defaults without telling the user.
        If FileSystem.EOF(FileNumber) = False Then
            Msg = "Error reading " & INI_FileName & " custom model data preferences. "
            Msg = Msg & AppName & " default model data preferences were used."
            Call ShowMessage(Msg)
        End If
        FileClose(FileNumber)
        ' Defaults are reloaded after the close so that values read before the error are
        ' discarded.
        Call LoadMDDefaults()

    End Sub

    Sub Read_INI_OutputPref(ByVal SourceType As Integer, ByRef LocalOutputUDT As OutputStyle)
        'SourceType = 0 then read from INI file
        'If SourceType = 1 then read from database file

        Dim FileNumber As Integer = 0
        Dim LineBuf As String
        Dim Msg As String
        Dim CustomInputExists As Integer
        Dim DBType As Integer
        Dim PointerType As Integer
        Dim DBFileName As String
        Dim ExitNoErrorCheck As Integer

        If SourceType = 1 Then
            Call GetDBDefault(4, DBType, PointerType)

            Select Case DBType

                Case 0, 2 'no db, not set
                    SourceType = 0
                Case 1
                    DBFileName = DatabaseObj(PointerType).CheckDBFileName()
                    LineBuf = "Opening " & DBFileName & " file"
                    FileNumber = FreeFile()
                    FileOpen(FileNumber, DBFileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
            End Select
        End If

Check_Data_Sources:
        'Try to open database or INI file that contains data
        If SourceType = 0 Then
            LineBuf = "Opening " & INI_FileName
            FileNumber = FreeFile()
            FileOpen(FileNumber, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        End If

        'Check for custom data (output preferences)
        Dim HeadingName As String
        Dim LineHeading As String
        HeadingName = DatabaseObj(1).GetDBSectionHeader(4)
        Call LoadHeadingData(FileNumber, HeadingName, CustomInputExists)

        If CustomInputExists = 0 Then
            If SourceType = 0 Then
                LineBuf = "Can't find heading " & DatabaseObj(1).GetDBSectionHeader(4)
                GoTo ReadErrorHandler
            Else
                'start over with standard data read
                FileClose(FileNumber)
                SourceType = 0
                GoTo Check_Data_Sources
            End If
        End If

        'reload default settings
        ExitNoErrorCheck = False
        ' Defaults are loaded before the read so that any output keys not present keep their
        ' default values.
        Call LoadOutputPrefDefaults(LocalOutputUDT)
        Call BuildOutputData(-1, LocalOutputUDT, LineBuf)
        ' ExitNoErrorCheck is set to False and is not passed to BuildOutputData, so this test is
        ' always false and this branch always closes and exits. ReadErrorHandler is reached only
        ' when the heading is missing.
        If Not String.IsNullOrEmpty(LineBuf) And ExitNoErrorCheck Then
            'error with custom data; start over with std data read
            GoTo ReadErrorHandler
        Else
            FileClose(FileNumber)
            Exit Sub
        End If


ReadErrorHandler:
        If FileSystem.EOF(FileNumber) = False Then
            Msg = "Error reading " & INI_FileName & " custom output preferences. "
            Msg = Msg & AppName & " default output preferences were used."
            Call ShowMessage(Msg)
        End If
        ' Defaults are applied to the caller's LocalOutputUDT, which is passed ByRef, so the
        ' caller sees the reset.
        Call LoadOutputPrefDefaults(LocalOutputUDT)
        FileClose(FileNumber)

    End Sub

    Sub Read_INI_ToolboxPref(ByVal SourceType As Integer)
        'SourceType = 0 then read from INI file (custom data)
        'If SourceType = 1 then read from database file (custom data)
        'SourceType = -1 no custom data; use standard settings

        Dim FileNumber As Integer = 0
        Dim LineBuf As String
        Dim Msg As String
        Dim CustomInputExists As Integer
        Dim DBType As Integer
        Dim PointerType As Integer
        Dim DBFileName As String
        Dim ExitNoErrorCheck As Integer

        If SourceType = 1 Then
            Call GetDBDefault(6, DBType, PointerType)

            Select Case DBType

                Case 0, 2 'no db, not set
                    SourceType = 0
                Case 1
                    DBFileName = DatabaseObj(PointerType).CheckDBFileName()
                    LineBuf = "Opening " & DBFileName & " file"
                    FileNumber = FreeFile()
                    FileOpen(FileNumber, DBFileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
            End Select
        End If

Check_Data_Sources:
        'Try to open database or INI file that contains data
        If SourceType = 0 Then
            ' On the INI path, toolbox defaults are reloaded before the file opens. A database
            ' read does not reset them unless it falls back to the INI file.
            LineBuf = "Opening " & INI_FileName
            'reload default settings
            LoadToolboxPrefDefaults(Color.Empty)
            FileNumber = FreeFile()
            FileOpen(FileNumber, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        End If

        'Check for custom data (toolbox preferences)
        Dim HeadingName As String
        Dim LineHeading As String
        HeadingName = DatabaseObj(1).GetDBSectionHeader(6)
        Call LoadHeadingData(FileNumber, HeadingName, CustomInputExists)

        If CustomInputExists = 0 Then
            If SourceType = 0 Then
                LineBuf = "Can't find heading " & DatabaseObj(1).GetDBSectionHeader(6)
                GoTo ReadErrorHandler
            Else
                'start over with standard data read
                FileClose(FileNumber)
                SourceType = 0
                GoTo Check_Data_Sources
            End If
        End If

        ExitNoErrorCheck = False
        ' ToolboxPrefRead writes over the current toolbox settings. On the database path these
        ' were not reset first.
        Call ToolboxPrefRead(ExitNoErrorCheck, LineBuf)
        If Not String.IsNullOrEmpty(LineBuf) And ExitNoErrorCheck Then
            'error with custom data; start over with std data read
            GoTo ReadErrorHandler
        Else
            FileClose(FileNumber)
            Exit Sub
        End If

ReadErrorHandler:
        If FileSystem.EOF(FileNumber) = False Then
            Msg = "Error reading " & INI_FileName & " custom Toolbox preferences. "
            Msg = Msg & AppName & " default Toolbox preferences were used."
            If Not String.IsNullOrEmpty(LineBuf) Then
                Msg &= ControlChars.NewLine & LineBuf
            End If
            Call ShowMessage(Msg)
            ' Toolbox defaults are reloaded and the toolbox layout is rearranged, only when the
            ' warning is shown.
            LoadToolboxPrefDefaults(Color.Empty)
            Call ArrangeWorkspaceToolbox()
        End If

        FileClose(FileNumber)
        Exit Sub
    End Sub

    Sub Read_INI_ParameterPref(ByVal SourceType As Integer)
        'SourceType = 0 then read from INI file (custom data)
        'If SourceType = 1 then read from database file (custom data)
        'SourceType = -1 no custom data; reload the standard settings

        Dim FileNumber As Integer = 0
        Dim LineBuf As String
        Dim Msg As String
        Dim CustomInputExists As Integer
        Dim DBType As Integer
        Dim PointerType As Integer
        Dim DBFileName As String
        Dim ExitNoErrorCheck As Integer

        If SourceType = 1 Then
            Call GetDBDefault(7, DBType, PointerType)

            Select Case DBType

                Case 0, 2 'no db, not set
                    SourceType = 0
                Case 1
                    DBFileName = DatabaseObj(PointerType).CheckDBFileName()
                    LineBuf = "Opening " & DBFileName & " file"
                    FileNumber = FreeFile()
                    FileOpen(FileNumber, DBFileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
            End Select
        End If

Check_Data_Sources:
        'Try to open database or INI file that contains data
        If SourceType = 0 Then
            LineBuf = "Opening " & INI_FileName
            FileNumber = FreeFile()
            FileOpen(FileNumber, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        End If

        'Check for custom data (parameter preferences)
        Dim HeadingName As String
        Dim LineHeading As String
        HeadingName = DatabaseObj(1).GetDBSectionHeader(7)
        Call LoadHeadingData(FileNumber, HeadingName, CustomInputExists)

        If CustomInputExists = 0 Then
            If SourceType = 0 Then
                LineBuf = "Can't find heading " & DatabaseObj(1).GetDBSectionHeader(7)
                GoTo ReadErrorHandler
            Else
                'start over with standard data read
                FileClose(FileNumber)
                SourceType = 0 'start over with standard data read
                GoTo Check_Data_Sources
            End If
        End If

        'reload default settings
        ExitNoErrorCheck = False
        ' Defaults are loaded just before the read so that parameter keys not present keep their
        ' default values.
        Call LoadParamPrefDefaults()
        Call ParamPrefRead(ExitNoErrorCheck, LineBuf)
        If Not String.IsNullOrEmpty(LineBuf) And ExitNoErrorCheck Then
            'error with custom data; start over with std data read
            GoTo ReadErrorHandler
        Else
            FileClose(FileNumber)
            Exit Sub
        End If

ReadErrorHandler:
        If FileSystem.EOF(FileNumber) = False Then
            Msg = "Error reading " & INI_FileName & " custom parameter preferences. "
            Msg = Msg & AppName & " default parameter preferences were used."
            If Not String.IsNullOrEmpty(LineBuf) Then
                Msg &= ControlChars.NewLine & LineBuf
            End If
            Call ShowMessage(Msg)
        End If
        ' Unlike the toolbox reader, defaults are reloaded here whether or not the warning was
        ' shown.
        Call LoadParamPrefDefaults()
        FileClose(FileNumber)
        Exit Sub

    End Sub
    Public Sub Read_INI_FittingAndLossesFavorites(ByVal SourceType As Integer)
        'SourceType = 0 then read from INI file (custom data)
        'If SourceType = 1 then read from database file (custom data)
        'SourceType = -1 no custom data; reload the standard settings

        Dim FileNumber As Integer = 0
        Dim LineBuf As String
        Dim Msg As String
        Dim CustomInputExists As Integer
        Dim DBType As Integer
        Dim PointerType As Integer
        Dim DBFileName As String
        Dim ExitNoErrorCheck As Integer

        If SourceType = 1 Then
            Call GetDBDefault(22, DBType, PointerType)

            Select Case DBType

                Case 0, 2 'no db, not set
                    SourceType = 0
                Case 1
                    DBFileName = DatabaseObj(PointerType).CheckDBFileName()
                    LineBuf = "Opening " & DBFileName & " file"
                    FileNumber = FreeFile()
                    FileOpen(FileNumber, DBFileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
            End Select
        End If

Check_Data_Sources:
        'Try to open database or INI file that contains data
        If SourceType = 0 Then
            LineBuf = "Opening " & INI_FileName
            FileNumber = FreeFile()
            FileOpen(FileNumber, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        End If

        'Check for custom data (fitting and losses favorites)
        Dim HeadingName As String
        Dim LineHeading As String
        HeadingName = DatabaseObj(1).GetDBSectionHeader(22)
        Call LoadHeadingData(FileNumber, HeadingName, CustomInputExists)

        If CustomInputExists = 0 Then
            If SourceType = 0 Then
                LineBuf = "Can't find heading " & DatabaseObj(1).GetDBSectionHeader(22)
                GoTo ReadErrorHandler
            Else
                'start over with standard data read
                FileClose(FileNumber)
                SourceType = 0 'start over with standard data read
                GoTo Check_Data_Sources
            End If
        End If

        'reload default settings
        ExitNoErrorCheck = False
        ' Favorites are cleared before the read so that entries from an earlier load are not
        ' merged with the new ones.
        AddLossMgr.ClearAllFavorties()

        Call FittingAndLossesFavoriteRead(ExitNoErrorCheck, LineBuf)
        ' Nothing jumps to ReadErrorHandler here. On a read error, control falls through this
        ' empty branch into the handler, which is the next statement.
        If Not String.IsNullOrEmpty(LineBuf) And ExitNoErrorCheck Then
            'error with custom data; start over with std data read
        Else
            FileClose(FileNumber)
            Exit Sub
        End If

ReadErrorHandler:
        If FileSystem.EOF(FileNumber) = False Then
            Msg = "Error reading " & INI_FileName & " Fitting & Losses favorites. "
            If Not String.IsNullOrEmpty(LineBuf) Then
                Msg &= ControlChars.NewLine & LineBuf
            End If
            Call ShowMessage(Msg)
        End If

        ' Favorites are cleared again on error, so a bad section leaves no favorites at all rather
        ' than a partial list.
        AddLossMgr.ClearAllFavorties()
        FileClose(FileNumber)
        Exit Sub

    End Sub
    Public Sub Read_INI_UnitPref(ByVal SourceType As Integer)
        'SourceType = 0 then read from INI file (custom data)
        'If SourceType = 1 then read from database file (custom data)
        'SourceType = -1 no custom data; reload the standard settings

        Dim FileNumber As Integer = 0
        Dim LineBuf As String
        Dim Msg As String
        Dim CustomInputExists As Integer
        Dim DBType As Integer
        Dim PointerType As Integer
        Dim DBFileName As String
        Dim ExitNoErrorCheck As Integer

        If SourceType = 1 Then
            Call GetDBDefault(8, DBType, PointerType)

            Select Case DBType

                Case 0, 2 'no db, not set
                    SourceType = 0
                Case 1
                    DBFileName = DatabaseObj(PointerType).CheckDBFileName()
                    LineBuf = "Opening " & DBFileName & " file"
                    FileNumber = FreeFile()
                    FileOpen(FileNumber, DBFileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
            End Select
        End If

Check_Data_Sources:
        'Try to open database or INI file that contains data
        If SourceType = 0 Then
            ' Unit defaults are loaded before the INI file opens, so an INI file without the unit
            ' heading leaves the defaults in place.
            LineBuf = "Opening " & INI_FileName
            'reload default settings
            LoadUnitPrefDefaults()
            FileNumber = FreeFile()
            FileOpen(FileNumber, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        End If

        'Check for custom data (unit preferences)
        Dim HeadingName As String
        Dim LineHeading As String
        HeadingName = DatabaseObj(1).GetDBSectionHeader(8)
        Call LoadHeadingData(FileNumber, HeadingName, CustomInputExists)

        If CustomInputExists = 0 Then
            If SourceType = 0 Then
                ' A missing unit heading in the INI file is not an error: the file is closed and
                ' defaults are kept without a warning.
                FileClose(FileNumber)
                Exit Sub
            Else
                'start over with standard data read
                FileClose(FileNumber)
                SourceType = 0 'start over with standard data read
                GoTo Check_Data_Sources
            End If
        End If

        ExitNoErrorCheck = False
        Call UnitPrefRead(ExitNoErrorCheck, LineBuf)
        ' Unlike the other readers, any text left in LineBuf sends control to the error handler,
        ' whatever the value of ExitNoErrorCheck.
        If Not String.IsNullOrEmpty(LineBuf) Then
            'error with custom data; start over with std data read
            GoTo ReadErrorHandler
        Else
            FileClose(FileNumber)
            Exit Sub
        End If

ReadErrorHandler:
        If FileSystem.EOF(FileNumber) = False Then
            Msg = "Error reading " & INI_FileName & " custom unit preferences. "
            Msg = Msg & AppName & " default unit preferences were used."
            If Not String.IsNullOrEmpty(LineBuf) Then
                Msg &= ControlChars.NewLine & LineBuf
            End If
            Call ShowMessage(Msg)
        End If
        Call LoadUnitPrefDefaults()

        FileClose(FileNumber)
        Exit Sub

    End Sub
    Public Sub Read_INI_WorkspacePref(ByVal SourceType As Integer)
        'SourceType = 0 then read from INI file (custom data)
        'If SourceType = 1 then read from database file (custom data)
        'SourceType = -1 no custom data
        Dim FileNumber As Integer = 0
        Dim LineBuf As String
        Dim Msg As String
        Dim CustomInputExists As Integer
        Dim DBType As Integer
        Dim PointerType As Integer
        Dim DBFileName As String
        Dim ExitNoErrorCheck As Integer

        If SourceType = 1 Then
            Call GetDBDefault(5, DBType, PointerType)

            Select Case DBType

                Case 0, 2 'no db, not set
                    SourceType = 0
                Case 1
                    DBFileName = DatabaseObj(PointerType).CheckDBFileName()
                    LineBuf = "Opening " & DBFileName & " file"
                    FileNumber = FreeFile()
                    FileOpen(FileNumber, DBFileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
            End Select
        End If

Check_Data_Sources:
        'Try to open database or INI file that contains data
        If SourceType = 0 Then
            ' Workspace defaults are reloaded on the INI path only, before the file opens.
            LineBuf = "Opening " & INI_FileName
            'reload default settings
            LoadWorkspacePrefDefaults()

            FileNumber = FreeFile()

            FileOpen(FileNumber, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        End If

        'Check for custom data (workspace preferences)
        Dim HeadingName As String
        HeadingName = DatabaseObj(1).GetDBSectionHeader(5)
        Call LoadHeadingData(FileNumber, HeadingName, CustomInputExists)

        If CustomInputExists = 0 Then
            If SourceType = 0 Then
                LineBuf = "Can't find heading " & DatabaseObj(1).GetDBSectionHeader(5)
                GoTo ReadErrorHandler
            Else
                'start over with standard data read
                FileClose(FileNumber)
                SourceType = 0 'start over with standard data read
                GoTo Check_Data_Sources
            End If
        End If

        ExitNoErrorCheck = False
        Call WorkspacePrefRead(ExitNoErrorCheck, LineBuf)
        If Not String.IsNullOrEmpty(LineBuf) And ExitNoErrorCheck Then
            'error with custom data; start over with std data read
            GoTo ReadErrorHandler
        Else
            'also check again for the worskapce flow symbol.
            Call WorkspaceFlowSymbolRead(ExitNoErrorCheck, LineBuf)
            ' The flow symbol read runs only after WorkspacePrefRead succeeds, and it reuses the
            ' same ExitNoErrorCheck and LineBuf variables.
            If Not String.IsNullOrEmpty(LineBuf) And ExitNoErrorCheck Then
                GoTo ReadErrorHandler
            End If

            If EXE_Mode Then
                ' In EXE_Mode, On Error Resume Next stays active for the rest of this procedure,
                ' so an error in UpdateViewSettings or FileClose does not stop it. Err.Clear then
                ' discards any error raised.
                On Error Resume Next
            End If

            Call UpdateViewSettings(WorkspacePref, FORMWorkspace.DiagramWS)
            Err.Clear()

            FileClose(FileNumber)
            Exit Sub
        End If

ReadErrorHandler:
        If FileSystem.EOF(FileNumber) = False Then
            Msg = "Error reading " & INI_FileName & " custom workspace preferences. "
            Msg = Msg & AppName & " default workspace preferences were used."
            If Not String.IsNullOrEmpty(LineBuf) Then
                Msg &= ControlChars.NewLine & LineBuf
            End If
            Call ShowMessage(Msg)
            ' Workspace defaults are reloaded only when the warning is shown. If the file is
            ' already at its end, the values read so far are kept.
            Call LoadWorkspacePrefDefaults()
        End If

        FileClose(FileNumber)
        Exit Sub

    End Sub

End Module
