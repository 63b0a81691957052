' Rewrites single sections of the application's INI file, and one search-path entry in
' Control.renvevia. Each Write_INI_ routine reads the INI line by line into a temporary file. It
' copies lines through its section header, adding the header at the end if it is absent, then
' writes fresh key lines from module-level state. It then skips the old section body up to the
' next line starting with "[" and copies the rest. Only after both streams are closed is the
' temporary file copied over the INI, deleted, and BackupFile called, so a failure before that
' copy leaves the INI as it was. Option Compare Text makes the header equality tests
' case-insensitive.
Option Compare Text

Imports System.IO
Imports EGIS.ShapeFileLib
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Win32.SafeHandles
Imports System.Web

Partial Module FileIO_Mod


#Region "   ----   INI FILE -------- Write File to INI File ------------------------------------------------"


    ''' <summary>
    ''' Saves GeneralPref, plus the module-level GraphMaxTotalPoints and VariableGUsed, into
    ''' [General Preferences]. Errors are reported in a message box rather than thrown to the
    ''' caller.
    ''' </summary>
    Public Sub Write_INI_GeneralPref()

        Dim Line1 As String
        Dim SectionHeader As String
        Dim TempFile As String
        Dim tempWrite As StreamWriter
        Dim tempRead As StreamReader

        Try
            TempFile = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
            ' Reading and writing both use Encoding.Default, so the lines of other sections are
            ' written back in the encoding they were read with.
            tempWrite = New StreamWriter(TempFile, False, System.Text.Encoding.Default)
            tempRead = New StreamReader(INI_FileName, System.Text.Encoding.Default)

            'find and write all sections at beginning of file before General Pref
            Line1 = ""
            ' Each line is trimmed and copied, up to and including the header. On an empty INI the
            ' body never runs, because EndOfStream is already true and Line1 is "".
            Do Until Line1 = "[General Preferences]" Or tempRead.EndOfStream
                Line1 = tempRead.ReadLine()
                Line1 = Line1.Trim()
                tempWrite.WriteLine(Line1)
            Loop

            ' The header is appended only when the file ended without it. If the header was the
            ' very last line, EndOfStream is true but Line1 matches, so no second header is
            ' written.
            If tempRead.EndOfStream AndAlso Line1 <> "[General Preferences]" Then
                tempWrite.WriteLine()
                tempWrite.WriteLine("[General Preferences]")
            End If

            With GeneralPref
                ' Keys are written as "Name= value" with a space after the equals sign. Some
                ' values go through CBooleanWrite and others are concatenated directly.
                tempWrite.WriteLine("FileEncoding= " & CBooleanWrite(.FilesInUnicode))
                tempWrite.WriteLine("AutoSave= " & .AutoSave)
                tempWrite.WriteLine("AutoSaveTime= " & .AutoSaveMinutes)
                tempWrite.WriteLine("NumberOfBackups= " & .NumBackups)
                tempWrite.WriteLine("RecoveryFileEnabled= " & .RecoveryFileEnabled)
                tempWrite.WriteLine("RecoveryFileMinutes= " & .RecoveryFileMinutes)
                tempWrite.WriteLine("DefaultFolder= " & .DefaultFolder)
                ' The count line comes before the numbered entries, so a reader knows how many
                ' DefaultFoldersN keys follow. The array is read from index 1: NumDefaultFolders =
                ' 2 writes DefaultFolders1 and DefaultFolders2, and 0 writes no entries.
                tempWrite.WriteLine("NumDefaultFolders= " & .NumDefaultFolders)
                Dim DefaultFolder As Integer =
                        1
                Do While DefaultFolder <= .NumDefaultFolders
                    tempWrite.WriteLine("DefaultFolders" & ToSTR(DefaultFolder) & "= " & .DefaultFolders(DefaultFolder))
                    DefaultFolder +=
                        1
                Loop
                tempWrite.WriteLine("SaveLastScenario= " & .SaveLastScenario)
                tempWrite.WriteLine("PromptForScenario= " & .PromptWhenOpening)

                'backup locations
                tempWrite.WriteLine("NumDatabases= " & .NumDatabaseLocations)
                Dim DatabaseCount As Integer =
                        1
                Do While DatabaseCount <=
                        .NumDatabaseLocations
                    tempWrite.WriteLine("Database" + ToSTR(DatabaseCount) + "= " + .DatabaseLocations(DatabaseCount))
                    DatabaseCount +=
                                      1
                Loop

                ' The backup locations use the same layout again, with keys BackupLocation1 and so
                ' on.
                tempWrite.WriteLine("NumBackupLocations= " & .NumBackupLocations)
                Dim BackupCount As Integer =
                        1
                Do While BackupCount <=
                        .NumBackupLocations
                    tempWrite.WriteLine("BackupLocation" + ToSTR(BackupCount) + "= " + .BackupLocations(BackupCount))
                    BackupCount +=
                                      1
                Loop

                tempWrite.WriteLine("ShowNewVersionWelcomeAtStartup= " & .ShowNewVersionWelcomeAtStartup)
                tempWrite.WriteLine("ShowVisualReportWindow= " & CBooleanWrite(.ShowVisualReportWindow))
                ' A non-positive limit is replaced by 50 in GeneralPref itself, not only in the
                ' file, so saving also corrects the in-memory value. For example, 0 or -5 becomes
                ' 50, and "MaxDataPointsInTables= 50" is written.
                If .MaxDataPointsInTables <= 0 Then
                    .MaxDataPointsInTables =
                        50
                End If
                tempWrite.WriteLine("MaxDataPointsInTables= " & .MaxDataPointsInTables)

                tempWrite.WriteLine("ConfirmClear= " & .ConfirmClearOutput)

                tempWrite.WriteLine("Highlight= " + CBooleanWrite(.HighlightRequired))
                ' ColorTranslator.ToOle turns the Color into its OLE color integer, which is
                ' stored as text.
                tempWrite.WriteLine("HighlightColor= " & ToSTR(ColorTranslator.ToOle(.HighlightColor)))

                tempWrite.WriteLine("WaterhammerAssistant= " & .WaterhammerAssistantEachRun)
                ' The enum is stored as its integer value, turned into a string before
                ' CDecimalWrite.
                tempWrite.WriteLine("CavitationPressureType= " & CDecimalWrite(CStr(CType(.CavitationPressureType, Integer))))


                ' Saving has a side effect here: the same cavitation pressure type is copied into
                ' ComponentData.TransientControl, so that data matches the saved preference.
                ComponentData.TransientControl.CavitationPressureType =
                        .CavitationPressureType
                tempWrite.WriteLine("ShowSectioningDetails= " & CDecimalWrite(CStr(.ShowSectioningDetails)))

                tempWrite.WriteLine("Extrapolate= " & .ExtrapolateData)
                tempWrite.WriteLine("NumFlashes= " & .NumFlashes)


                tempWrite.WriteLine("EnterToCloseForm= " & CBooleanWrite(.EnterToCloseForm))
                tempWrite.WriteLine("ShowStartupWindow= " & CBooleanWrite(.ShowStartUpWindow))
                tempWrite.WriteLine("ShowForceSetSummaryMessage= " & .ShowForceSetSummaryMessage)
                tempWrite.WriteLine("ShowOrthoTips= " & CBooleanWrite(.ShowOrthoTips))
                tempWrite.WriteLine("AlwaysSaveTransientJctData= " & CInt(.AlwaysSaveTransientJctData))

                tempWrite.WriteLine("GraphAnimationFilePreference= " & .GraphAnimationFilePreference)

                tempWrite.WriteLine("ScenarioCompareShowAllObjs= " & CBooleanWrite(.ScenCompareShowAllObjs))
                tempWrite.WriteLine("ScenarioCompareShowAllParams= " & CBooleanWrite(.ScenCompareShowAllParams))
                tempWrite.WriteLine("ScenarioCompareColorDifferences= " & CBooleanWrite(.ScenCompareColorDifferences))

                ' These last two values come from module-level variables, not from GeneralPref.
                tempWrite.WriteLine("GraphMaxTotalPoints= " & CInteger(GraphMaxTotalPoints))
                tempWrite.WriteLine("VariableGUsed= " + CBooleanWrite(VariableGUsed))
            End With

            'find and write all sections at end of file
            tempWrite.WriteLine()
            ' Line1 still holds the section header that was just found, and it starts with "[".
            ' Clearing it lets the next loop run and discard the old key lines, instead of
            ' stopping at once.
            Line1 =
                ""
            ' Reads and discards lines until one whose first character is "[" or until end of
            ' file. Any old key in this section that is not rewritten above is lost. The test uses
            ' the untrimmed line, and the IsNullOrEmpty check keeps Substring away from blank
            ' lines. When the header was appended at end of file, the reader is already at
            ' EndOfStream and nothing is read.
            Do While Not (Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[") And Not tempRead.EndOfStream
                Line1 =
                    tempRead.ReadLine
            Loop

            ' Only when another section was found is the remainder copied. That header line was
            ' consumed by the skip loop, so it is written here first, and the following lines are
            ' copied trimmed.
            If Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[" Then
                tempWrite.WriteLine(Line1)

                Line1 =
                    ""
                Do While Not tempRead.EndOfStream
                    Line1 =
                        tempRead.ReadLine
                    Line1 =
                        Line1.Trim
                    tempWrite.WriteLine(Line1)
                Loop
            End If

            ' Both streams are closed before FileCopy. This flushes the writer's buffer into the
            ' temporary file and releases the reader's handle on the INI that is about to be
            ' overwritten.
            tempWrite.Close()
            tempRead.Close()

            ' The INI is replaced by copying, not moving, and the temporary file is then deleted.
            ' BackupFile runs only after the replacement succeeded.
            FileCopy(TempFile, INI_FileName)
            Kill(TempFile)

            BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)

        Catch ex As Exception

            ' If the reader was never opened and no INI file exists, an empty one is created so a
            ' later run finds one. The preferences themselves are not saved on this pass.
            If tempRead Is Nothing Then
                'file doesn't exist - create it
                If Not FileExists(INI_FileName) Then
                    Dim WriteFile As New StreamWriter(INI_FileName, False, System.Text.Encoding.Default)
                    WriteFile.Close()
                End If
            Else
                ' The reader is closed first; the writer is closed after the message. The partial
                ' temporary file is then deleted, so when the failure came before FileCopy, the
                ' INI keeps its old contents.
                tempRead.Close()
            End If
            ' Inside a Catch block, Visual Basic fills Err from the caught exception, so
            ' Err.Number and Err.Description describe ex.
            SectionHeader =
                "Error updating initialization file general preferences. User updates not made. Error #" +
                ToSTR(Err.Number) + ": " + Err.Description
            ShowMessage(SectionHeader, MessageBoxButtons.OK, MessageBoxIcon.Error)
            If tempWrite IsNot Nothing Then tempWrite.Close()
            If FileExists(TempFile) Then Kill(TempFile)
        End Try

    End Sub


    ''' <summary>
    ''' Rewrites [Guide Settings] with the graph-guide flag and six colours stored as OLE color
    ''' integers. Failures are shown to the user, not thrown.
    ''' </summary>
    Public Sub Write_INI_GuideSettings()

        Dim Line1 As String
        Dim TempFile As String
        Dim tempWrite As StreamWriter
        Dim tempRead As StreamReader

        Try
            TempFile = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
            tempWrite = New StreamWriter(TempFile, False, System.Text.Encoding.Default)
            tempRead = New StreamReader(INI_FileName, System.Text.Encoding.Default)

            'find and write all sections at beginning of file before Guide Settings
            Line1 =
                ""
            Do Until Line1 = "[Guide Settings]" Or tempRead.EndOfStream
                Line1 =
                    tempRead.ReadLine()
                Line1 =
                    Line1.Trim()
                tempWrite.WriteLine(
                    Line1)
            Loop

            ' If the loop reached end of file without the header, Line1 holds the last line read,
            ' or "" for an empty file. So this comparison alone decides whether the header is
            ' appended.
            If Line1 <> "[Guide Settings]" Then
                tempWrite.WriteLine()
                tempWrite.WriteLine("[Guide Settings]")
            End If

            With GuideSettings
                tempWrite.WriteLine("AutoShowGraphGuide= " & CBooleanWrite(.AutoShowGraphGuide))
                tempWrite.WriteLine("DirectionBubbleBackColor= " & CStr(ColorTranslator.ToOle(.DirectionBubbleBackColor)))
                tempWrite.WriteLine("DirectionBubbleTextColor= " & CStr(ColorTranslator.ToOle(.DirectionBubbleTextColor)))
                tempWrite.WriteLine("DirectionBubbleArrowColor= " & CStr(ColorTranslator.ToOle(.DirectionBubbleArrowColor)))

                tempWrite.WriteLine("GuideFirstLevelTileBackColor= " & CStr(ColorTranslator.ToOle(.GuideFirstLevelTileBackColor)))
                tempWrite.WriteLine("GuideSecondLevelTileBackColor= " & CStr(ColorTranslator.ToOle(.GuideSecondLevelTileBackColor)))
                tempWrite.WriteLine("GuideThridLevelTileBackColor= " & CStr(ColorTranslator.ToOle(.GuideThridLevelTileBackColor)))
            End With

            'find and write all sections at end of file
            tempWrite.WriteLine()
            Line1 =
                ""
            ' Discards the old guide-setting lines up to the next section header, as in the
            ' general preferences routine.
            Do While Not (Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[") And Not tempRead.EndOfStream
                Line1 =
                    tempRead.ReadLine
            Loop

            If Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[" Then
                tempWrite.WriteLine(Line1)

                Line1 =
                    ""
                Do While Not tempRead.EndOfStream
                    Line1 =
                        tempRead.ReadLine
                    Line1 =
                        Line1.Trim
                    tempWrite.WriteLine(Line1)
                Loop
            End If

            tempWrite.Close()
            tempRead.Close()

            FileCopy(TempFile, INI_FileName)
            Kill(TempFile)

            BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)

        Catch ex As Exception

            ' Same recovery as the general preferences routine: a missing INI is created empty,
            ' and the guide settings stay unsaved until the next call.
            If tempRead Is Nothing Then
                'file doesn't exist - create it
                If Not FileExists(INI_FileName) Then
                    Dim WriteFile As New StreamWriter(INI_FileName, False, System.Text.Encoding.Default)
                    WriteFile.Close()
                End If
            Else
                tempRead.Close()
            End If
            Dim SectionHeader As String =
                "Error updating initialization file guide settings. User updates not made. Error #" +
                ToSTR(Err.Number) + ": " + Err.Description
            ShowMessage(SectionHeader, MessageBoxButtons.OK, MessageBoxIcon.Error)
            If tempWrite IsNot Nothing Then tempWrite.Close()
            If FileExists(TempFile) Then Kill(TempFile)
        End Try
    End Sub


    ''' <summary>
    ''' Rewrites the [Force Set Preferences] section. There is no error handling here, so a missing
    ''' INI file or an I/O failure goes to the caller after the temporary file is removed.
    ''' </summary>
    Friend Sub Write_INI_ForceSets()
        Dim Line1 As String
        Dim TempFile As String
        Dim tempWrite As StreamWriter
        Dim tempRead As StreamReader

        ' TempFile is set before Try so the Finally block can refer to it. If GetTempFileName
        ' itself throws, no stream has been opened yet.
        TempFile = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Try
        tempWrite = New StreamWriter(TempFile, False, System.Text.Encoding.Default)
        tempRead = New StreamReader(INI_FileName, System.Text.Encoding.Default)

        'find and write all sections at beginning of file before Force Set Pref
        Line1 =
            ""
        Do Until Line1 = "[Force Set Preferences]" Or tempRead.EndOfStream
            Line1 =
                tempRead.ReadLine()
            Line1 = Line1.Trim()
            tempWrite.WriteLine(Line1)
        Loop

        If Line1 <> "[Force Set Preferences]" Then
            tempWrite.WriteLine()
            tempWrite.WriteLine("[Force Set Preferences]")
        End If

        ' Only these two flags are written. Any other keys under this header are dropped by the
        ' skip loop below.
        tempWrite.WriteLine("IncludeMomentum= " & CBooleanWrite(ForceFileIncludeMomentum))
        tempWrite.WriteLine("IncludeFriction= " & CBooleanWrite(ForceFileIncludeFriction))

        'find and write all sections at end of file
        tempWrite.WriteLine()
        Line1 =
            ""
        Do While Not (Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[") And Not tempRead.EndOfStream
            Line1 =
                tempRead.ReadLine
        Loop

        If Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[" Then
            tempWrite.WriteLine(Line1)

            Line1 =
                ""
            Do While Not tempRead.EndOfStream
                Line1 =
                    tempRead.ReadLine
                Line1 =
                    Line1.Trim
                tempWrite.WriteLine(Line1)
            Loop
        End If

        tempWrite.Close()
        tempRead.Close()

        FileCopy(TempFile, INI_FileName)
        Kill(TempFile)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Finally
            ' On success, both streams are already closed and the temporary file deleted, so these
            ' lines do nothing. On failure, they release the handles and remove the partial
            ' temporary file, and then the exception continues to the caller.
            If tempWrite IsNot Nothing Then tempWrite.Close()
            If tempRead IsNot Nothing Then tempRead.Close()
            If FileExists(TempFile) Then Kill(TempFile)
        End Try
    End Sub


    ''' <summary>
    ''' Rewrites [Last Files] with up to four recent file paths and the current working directory.
    ''' Exceptions reach the caller after the Finally cleanup.
    ''' </summary>
    Public Sub Write_INI_Lastfiles()
        Dim Line1 As String
        Dim TempFile As String
        Dim tempWrite As StreamWriter
        Dim tempRead As StreamReader

        TempFile = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Try
        tempWrite = New StreamWriter(TempFile, False, System.Text.Encoding.Default)
        tempRead = New StreamReader(INI_FileName, System.Text.Encoding.Default)

        'find and write all sections at beginning of file before Last Files
        Line1 =
            ""
        Do Until Line1 = "[Last Files]" Or tempRead.EndOfStream
            Line1 =
                tempRead.ReadLine()
            Line1 =
                Line1.Trim()
            tempWrite.WriteLine(
                Line1)
        Loop

        If Line1 <> "[Last Files]" Then
            tempWrite.WriteLine()
            tempWrite.WriteLine("[Last Files]")
        End If
        ' Empty slots are skipped rather than written as "n=", so gaps stay absent: with only
        ' slots 1 and 3 set, the section holds just the 1= and 3= lines. These keys have no space
        ' after the equals sign.
        If Not String.IsNullOrEmpty(LastFile(1)) Then tempWrite.WriteLine("1=" & LastFile(1))
        If Not String.IsNullOrEmpty(LastFile(2)) Then tempWrite.WriteLine("2=" & LastFile(2))
        If Not String.IsNullOrEmpty(LastFile(3)) Then tempWrite.WriteLine("3=" & LastFile(3))
        If Not String.IsNullOrEmpty(LastFile(4)) Then tempWrite.WriteLine("4=" & LastFile(4))
        ' CurDir() is the process's current directory at the moment of saving.
        tempWrite.WriteLine("LastWorkingDir=" & CurDir().Trim)


        'find and write all sections at end of file
        tempWrite.WriteLine()
        Line1 =
            ""
        ' Discards the previous recent-file lines until the next section header.
        Do While Not (Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[") And Not tempRead.EndOfStream
            Line1 =
                tempRead.ReadLine
        Loop

        If Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[" Then
            tempWrite.WriteLine(Line1)

            Line1 =
                ""
            Do While Not tempRead.EndOfStream
                Line1 =
                    tempRead.ReadLine
                Line1 =
                    Line1.Trim
                tempWrite.WriteLine(Line1)
            Loop
        End If

        tempWrite.Close()
        tempRead.Close()

        FileCopy(TempFile, INI_FileName)
        Kill(TempFile)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Finally
            If tempWrite IsNot Nothing Then tempWrite.Close()
            If tempRead IsNot Nothing Then tempRead.Close()
            If FileExists(TempFile) Then Kill(TempFile)
        End Try
    End Sub


    ''' <summary>
    ''' Rewrites [Recent Fluids]. Errors are shown to the user, and also logged when debug output is
    ''' redirected to a file; they are never thrown.
    ''' </summary>
    Private Sub Write_INI_RecentFulids()

        Dim Line1 As String
        Dim SectionHeader As String
        Dim TempFile As String
        Dim tempWrite As StreamWriter
        Dim tempRead As StreamReader

        Try
            TempFile = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
            tempWrite = New StreamWriter(TempFile, False, System.Text.Encoding.Default)
            tempRead = New StreamReader(INI_FileName, System.Text.Encoding.Default)

            'find and write all sections at beginning of file before Recent Fluids
            Line1 = ""
            Do Until Line1 = "[Recent Fluids]" Or tempRead.EndOfStream
                Line1 = tempRead.ReadLine()
                Line1 = Line1.Trim()
                tempWrite.WriteLine(Line1)
            Loop

            If Line1 <> "[Recent Fluids]" Then
                tempWrite.WriteLine()
                tempWrite.WriteLine("[Recent Fluids]")
            End If
            ' A fixed format marker line comes first, then the count, then one comma-separated
            ' record per fluid.
            tempWrite.WriteLine("RecentFluidVersion=1")

            tempWrite.WriteLine("NumRecentFluids=" & CStr(NumRecentFluids))

            ' Entries are taken from RecentFluidList starting at index 1. With NumRecentFluids =
            ' 0, only the marker and count lines are written.
            For RecentLoop As Integer = 1 To NumRecentFluids
                With RecentFluidList(RecentLoop)
                    ' The order of the appended fields is the record layout: name, database type,
                    ' pressure and its units, temperature and its units, the remaining properties,
                    ' and finally FluidString. For example, the first record starts "Recent1="
                    ' followed by the fluid name.
                    Line1 = "Recent" + RecentLoop.ToString + "="

                    Line1 &= .Name
                    Line1 &= "," & .FluidDBType
                    ' Pressure and temperature pass through CDecimalWrite; the other fields are
                    ' concatenated as they are.
                    Line1 &= "," & CDecimalWrite(.Pressure.ToString)
                    Line1 &= "," & .PressureUnits
                    Line1 &= "," & CDecimalWrite(.Temperature.ToString)
                    Line1 &= "," & .TemperatureUnits
                    Line1 &= "," & .FluidIR
                    Line1 &= "," & .IsMixture
                    Line1 &= "," & .MassMoleFlag
                    Line1 &= "," & .Phase
                    Line1 &= "," & .Accuracy
                    Line1 &= "," & .ModelHT
                    Line1 &= "," & .FluidString

                    tempWrite.WriteLine(Line1)
                End With
            Next

            'find and write all sections at end of file
            tempWrite.WriteLine()
            Line1 = ""
            Do While Not (Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[") And Not tempRead.EndOfStream
                Line1 = tempRead.ReadLine
            Loop

            If Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[" Then
                tempWrite.WriteLine(Line1)
                Line1 = ""
                Do While Not tempRead.EndOfStream
                    Line1 = tempRead.ReadLine
                    Line1 = Line1.Trim
                    tempWrite.WriteLine(Line1)
                Loop
            End If

            tempWrite.Close()
            tempRead.Close()

            FileCopy(TempFile, INI_FileName)
            Kill(TempFile)

            BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)

        Catch ex As Exception
            If tempRead Is Nothing Then
                If Not FileExists(INI_FileName) Then
                    Dim WriteFile As New StreamWriter(INI_FileName, False, System.Text.Encoding.Default)
                    WriteFile.Close()
                End If
            Else
                tempRead.Close()
            End If
            SectionHeader = "Error updating initialization file recent file list. User updates not made. Error #" + ToSTR(Err.Number) + ": " + Err.Description
            ' The extra diagnostic lines, including the INI path, go to the debug file only when
            ' file-redirect debugging is on.
            If GeneralDebugFlag = gendebugEnum.gendebugFileRedirect Then
                WriteDebugLineToFile("INI File error: " & ToSTR(Err.Number) & ", " & Err.Description)
                WriteDebugLineToFile("INI File path: " & INI_FileName)
            End If
            ShowMessage(SectionHeader, MessageBoxButtons.OK, MessageBoxIcon.Error)
            If tempWrite IsNot Nothing Then tempWrite.Close()
            ' Err is cleared once the message has been shown, so this error number is not left
            ' behind for later code that reads Err.
            Err.Clear()
            If FileExists(TempFile) Then Kill(TempFile)
        End Try
    End Sub


    ''' <summary>
    ''' Rewrites the M&amp;D preferences section. Its header text comes from the database object
    ''' rather than a literal, and SaveMDPref supplies the keys.
    ''' </summary>
    Public Sub Write_INI_MDPref()

        Dim Line1 As String
        Dim TempFile As String
        Dim tempWrite As StreamWriter
        Dim tempRead As StreamReader
        Dim SectionHeader As String

        TempFile = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Try
        tempWrite = New StreamWriter(TempFile, False, System.Text.Encoding.Default)
        tempRead = New StreamReader(INI_FileName, System.Text.Encoding.Default)

        'find and write all sections at beginning of file before M&D Pref
        Line1 = ""
        ' DatabaseObj(1) has to be usable here, since it supplies the header. Each file line is
        ' passed through ToUpperRENVEVIA before it is compared with that header.
        SectionHeader = DatabaseObj(1).GetDBSectionHeader(9, False)
        Do Until ToUpperRENVEVIA(Line1) = SectionHeader Or tempRead.EndOfStream
            Line1 = tempRead.ReadLine()
            Line1 = Line1.Trim()
            tempWrite.WriteLine(Line1)
        Loop

        ' When the header was not found, it is written exactly as returned by GetDBSectionHeader.
        If ToUpperRENVEVIA(Line1) <> SectionHeader Then
            tempWrite.WriteLine()
            tempWrite.WriteLine(SectionHeader)
        End If

        ' SaveMDPref receives the open writer and writes the section body between the header and
        ' the blank separator line.
        SaveMDPref(tempWrite)

        tempWrite.WriteLine()
        Line1 = ""
        ' Discards the old M&D lines until the next section header or end of file.
        Do While Not (Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[") And Not tempRead.EndOfStream
            Line1 = tempRead.ReadLine
        Loop

        If Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[" Then
            tempWrite.WriteLine(Line1)
            Line1 = ""
            Do While Not tempRead.EndOfStream
                Line1 = tempRead.ReadLine
                Line1 = Line1.Trim
                tempWrite.WriteLine(Line1)
            Loop
        End If
        tempWrite.Close()
        tempRead.Close()

        FileCopy(TempFile, INI_FileName)
        Kill(TempFile)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Finally
            If tempWrite IsNot Nothing Then tempWrite.Close()
            If tempRead IsNot Nothing Then tempRead.Close()
            If FileExists(TempFile) Then Kill(TempFile)
        End Try
    End Sub



#End Region

#Region "   ------- Output INI File ----------------------------------------------------"


    ''' <summary>
    ''' Rewrites the output preferences section. It follows the same steps as the M&amp;D routine,
    ''' with the header requested by argument 4 and the body written by SaveOutputPref.
    ''' </summary>
    Public Sub Write_INI_OutputPref()

        Dim Line1 As String
        Dim SectionHeader As String
        Dim TempFile As String
        Dim tempWrite As StreamWriter
        Dim tempRead As StreamReader


        TempFile = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Try
        tempWrite = New StreamWriter(TempFile, False, System.Text.Encoding.Default)
        tempRead = New StreamReader(INI_FileName, System.Text.Encoding.Default)

        'find and write all sections at beginning of file before Output Pref
        Line1 = ""
        SectionHeader = DatabaseObj(1).GetDBSectionHeader(4, False)
        Do Until ToUpperRENVEVIA(Line1) = SectionHeader Or tempRead.EndOfStream
            Line1 = tempRead.ReadLine()
            Line1 = Line1.Trim()
            tempWrite.WriteLine(Line1)
        Loop

        If ToUpperRENVEVIA(Line1) <> SectionHeader Then
            tempWrite.WriteLine()
            tempWrite.WriteLine(SectionHeader)
        End If

        ' SaveOutputPref writes the key lines into the temporary file directly after the header.
        SaveOutputPref(tempWrite)

        tempWrite.WriteLine()
        Line1 = ""
        Do While Not (Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[") And Not tempRead.EndOfStream
            Line1 = tempRead.ReadLine
        Loop

        If Not String.IsNullOrEmpty(Line1) AndAlso Line1.Substring(0, 1) = "[" Then
            tempWrite.WriteLine(Line1)
            Line1 = ""
            Do While Not tempRead.EndOfStream
                Line1 = tempRead.ReadLine
                Line1 = Line1.Trim
                tempWrite.WriteLine(Line1)
            Loop
        End If
        ' Closing comes before FileCopy, so the temporary file is complete and the INI is not held
        ' open while it is overwritten.
        tempWrite.Close()
        tempRead.Close()

        FileCopy(TempFile, INI_FileName)
        Kill(TempFile)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Finally
            If tempWrite IsNot Nothing Then tempWrite.Close()
            If tempRead IsNot Nothing Then tempRead.Close()
            If FileExists(TempFile) Then Kill(TempFile)
        End Try
    End Sub

#End Region

#Region "   ----- CONTROL.RENVEVIA write  ------------------------------------------------------------------"

    ''' <summary>
    ''' Writes the search path at PathObj(UpdateParameter) into the SEARCH PATHS section of
    ''' Control.renvevia. Returns False after showing a message if the write fails.
    ''' </summary>
    Friend Function UpdateControlRENVEVIA(ByRef UpdateParameter As Integer) As Boolean

        Dim tempstring As String
        ' FreeFile gives an unused Visual Basic file number. It is only needed if an empty control
        ' file has to be created.
        Dim FileNumber As Integer = FreeFile()
        Dim ControlFile As String
        Dim Status As Integer
        'see if control.renvevia exists in the windows directory
        ControlFile = BuildFilePath("Control.renvevia", 8)
        'exists - read it
        If Not FileExists(ControlFile) Then 'try impulse default search path
            ' The second location tried is a fixed folder whose name includes RENVEVIAAppNameVer.
            ControlFile = "C:\RENVEVIA Products\" & RENVEVIAAppNameVer & "\Control.renvevia"
        End If
        If Not FileExists(ControlFile) Then 'try root of bin
            ControlFile = BuildFilePath("Control.renvevia", 1)
        End If
        ' When no location has the file, an empty one is created so WritePrivateProfileString has
        ' a file to write into. FileOpen in Output mode creates the file.
        If Not FileExists(ControlFile) Then 'write new empty control.renvevia to root of bin
            ControlFile = BuildFilePath("Control.renvevia", 1)
            FileOpen(FileNumber, ControlFile, OpenMode.Output)
            'ok to write empty file, but can't delete it
            FileClose(FileNumber)
        End If
        ' UpdateParameter is used only as an index into PathObj and is not changed, even though it
        ' is passed ByRef.
        With PathObj(UpdateParameter)
            ' WritePrivateProfileString is the Win32 profile API. It sets
            ' FileKeyWord=FullPathString under [SEARCH PATHS], adds the section or key if absent,
            ' and returns zero on failure.
            Status = WritePrivateProfileString("SEARCH PATHS", .FileKeyWord, .FullPathString, ControlFile)
            If Status =
                            0 Then
                tempstring = "Updating CONTROL.RENVEVIA failed - this is typically caused by a write protected file."
                ShowMessage(tempstring, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End With
        Return True
    End Function


#End Region

End Module
