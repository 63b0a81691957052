' Reads and writes sections of the application's INI file, and copies changed files to the user's
' backup folders. Each reader opens the INI by file number, resets its settings to defaults, finds
' its section heading through LoadHeadingData and then parses items. On failure a reader either
' reports an error or, when the file is at end of file, closes it and rewrites the section.
' Write_INI_ActivateModules rebuilds the INI through a temporary file, replacing only the Module
' Startup section, and then calls BackupFile. BackupFile copies the INI to each configured backup
' location and drops any location where the copy fails.
Option Compare Text
Option Strict Off
Option Explicit On
Imports DevExpress.Utils
Imports DevExpress.XtraSpreadsheet.Commands
Imports System.ComponentModel.Design
Imports System.Text
Imports System.Windows.Forms
Imports System.Drawing.Design
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms.ToolBarButton
Imports System.IO

Partial Module FileIO_Mod

        ''' <summary>
        ''' The copy's name at each location is the source file's own name, and any older copy there
        ''' is replaced.
        ''' </summary>
        Friend Sub BackupFile(ByRef FileType As FilePathObj.pathtypeEnum)

            'This procedure copies a file to the backup locations specified in General Preferences.
            'It is used to back up Preference settings, Databases, and imported Access ModelText files.
            Dim J As Integer
            Dim MissingDirList As String
            Dim d As String

            ' Errors are not raised here; each copy is checked through Err.Number so that one bad
            ' location does not stop the others.
            On Error Resume Next
            Err.Clear()

            MissingDirList = ""
            With GeneralPref
                ' The loop runs from the last location down, so a failed entry can be swapped with
                ' the current last entry, which is either itself or one already processed. For
                ' example, with A, B and C, a failure on B gives A, C and a count of 2, and J=1
                ' still reaches A.
                For J = .NumBackupLocations To 1 Step -1
                    d = .BackupLocations(J) & "\" & PathObj(FileType).FileName

                    ' A failure in either the delete or the copy marks the location for removal.
                    If CommonFiles.FileExists(d) Then Kill(d)
                    FileCopy(PathObj(FileType).FileNameAndPath, d)


                    If Err.Number > 0 Then
                        If String.IsNullOrEmpty(MissingDirList) Then
                            MissingDirList = .BackupLocations(J)
                        Else
                            MissingDirList = MissingDirList & vbNewLine & .BackupLocations(J)
                        End If

                        ' Removal moves the failed entry to the end and then shrinks the array, so
                        ' the surviving entries keep their slots from index 1 up.
                        SwapStrings(.BackupLocations(.NumBackupLocations), .BackupLocations(J))
                        .NumBackupLocations = .NumBackupLocations - 1
                        If .NumBackupLocations = 0 Then
                            Erase .BackupLocations
                        Else
                            ' The array is indexed from 1 to NumBackupLocations, so ReDim to the
                            ' count keeps every remaining entry.
                            ReDim Preserve .BackupLocations(.NumBackupLocations)
                        End If
                        Err.Clear()
                    End If
                Next J
            End With
            On Error GoTo 0
            ' The message lists each removed location on its own line, once the whole loop has
            ' run.
            If String.IsNullOrEmpty(MissingDirList) = False Then
                Dim Msg As New StringBuilder
                Msg.AppendLine("The following backup locations were not found and were removed from your backup settings. Select User Options under the Tools menu, then select Files/File Locations to reset the backup locations.")
                Msg.AppendLine(MissingDirList)
                Common_Mod.ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing)
            End If


        End Sub



        ''' <summary>
        ''' Startup states are set to defaults before any reading, so an early exit or a missing
        ''' item leaves them at those defaults.
        ''' </summary>
        Friend Sub Read_INI_ActivateModules()
            'This reads the first two lines of the "[Module Startup]" section of ImpulseResponse.ini
            Dim InputMsg As String
            Dim FileNum As Integer
            Dim Result As Integer
            Dim ModuleStartSection As Integer
            Dim ItemName As String
            Dim ItemLine As Integer
            Dim ErrMsg As String
            Dim EngUnitValue As String
            Dim NextLine As String

            ComponentData.LoadModuleStartDefaults()

            ' When this condition holds, the INI file is not opened and the defaults stand.
            If MaxAllowedPipes = 25 And DemoType = DemotypeEnum.NotDemo Then Exit Sub

            InputMsg = "Opening " & INI_FileName
            FileNum = FreeFile()
            FileOpen(FileNum, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

            'Look for Module Startup heading in file
            NextLine = "[Module Startup]"
            LoadHeadingData(FileNum, NextLine, ModuleStartSection, False, False)

            ' A section length of zero means the heading was not found.
            If ModuleStartSection = 0 Then
                InputMsg = "Can't find [Module Startup] heading"
                GoTo LabelErr
            End If
            Result = 0

            'Item 5: SSL Copypro
            ItemName = "SSLStart"
            GetInputLine(ItemName, ItemLine, EngUnitValue, InputMsg)
            ' Result stays 0, so this test is always false and a missing item is skipped instead
            ' of jumping to the error handler.
            If ItemLine = 0 And Result Then GoTo LabelErr
            ' The state is only raised to requested. A false or absent value leaves whatever
            ' LoadModuleStartDefaults set.
            If ItemLine > 0 And CBoolean(EngUnitValue) Then SSLTotkenState = copyproStateEnum.copyproStateRequested

            'Item 6: PFA Copypro
            ItemName = "PFAStart"
            GetInputLine(ItemName, ItemLine, EngUnitValue, InputMsg)
            If ItemLine = 0 And Result Then GoTo LabelErr
            If ItemLine > 0 And CBoolean(EngUnitValue) Then PFATotkenState = copyproStateEnum.copyproStateRequested

            FileClose({FileNum})
            Exit Sub

LabelErr:
            ' When the reader is not at end of file, the defaults are restored and the error is
            ' shown. At end of file the section is taken as absent and is rewritten.
            If EOF(FileNum) = False Then
                ComponentData.LoadModuleStartDefaults()
                ErrMsg = "Error reading " & INI_FileName & " Module Startup Preferences. "

                If String.IsNullOrEmpty(InputMsg) = False Then ErrMsg = ErrMsg & vbNewLine & InputMsg
                Common_Mod.ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                FileClose({FileNum})
                Exit Sub
            Else
                'we have a partial read of INI settings so correct the existing INI settings
                ComponentData.LoadModuleStartDefaults()
                FileClose({FileNum})
                ' The file is closed first because the writer reads the INI again and then
                ' overwrites it. Zeros are written verbatim, so both entries become 0.
                Call Write_INI_ActivateModules(0, 0, 0, 0, 0, 0)
            End If
        End Sub


        Public Sub Read_INI_AddLoss()
            Dim InputMsg As String
            Dim Result As Integer
            Dim FileNum As Integer
            Dim m As Integer
            Dim ErrMsg As String
            Dim SectionLength As Long
            Dim NextLine As String

            InputMsg = "Opening " & INI_FileName
            FileNum = FreeFile()
            FileOpen(FileNum, INI_FileName, OpenMode.Input)
            ' Seven loss names are cleared first, so a missing section leaves no defaults in use.
            For m = 1 To 7
                AddLossDefs.LossName(m) = ""
            Next m

            'Look for Add Loss Default heading in file
            NextLine = "[Additional Loss Defaults]"
            LoadHeadingData(FileNum, NextLine, SectionLength, False, False)

            ' A missing section is not an error here. The procedure returns silently with the
            ' names empty.
            If SectionLength = 0 Then
                FileClose({FileNum})
                Exit Sub
            End If

            Result = 0
            AddLossRead(Result, InputMsg)

            ' A failed read clears all names, so a half-loaded set of defaults is never kept.
            If String.IsNullOrEmpty(InputMsg) = False And Result Then
                If EOF(FileNum) = False Then
                    ErrMsg = "Error reading " & INI_FileName & " pipe fitting and loss defaults. No defaults will be used."
                    Common_Mod.ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                End If

                For m = 1 To 7
                    AddLossDefs.LossName(m) = ""
                Next m
            End If
            FileClose({FileNum})
        End Sub


        ''' <summary>
        ''' Only the SSL and PFA values are written, as the numbers passed in. The other four
        ''' arguments do not reach the file.
        ''' </summary>
        Friend Sub Write_INI_ActivateModules(ByRef GSCSetting As Integer, ByRef XTSSetting As Integer, ByRef SSLSetting As Integer, ByRef PFASetting As Integer, ByRef APSSetting As Integer, ByRef ANSSetting As Integer)

            'Read information from referenced variables and write to INI file
            'Parameters are 0 for no change, 1 -> disable module, or 2 -> enable module
            ' GSCactive = 0, 1, 2
            ' XTSactive = 0, 1, 2
            ' SSLactive = 0, 1, 2
            ' PFAactive = 0, 1, 2
            ' APSactive = 0, 1, 2
            ' ANSactive = 0, 1, 2

            Dim NewFileName As String
            Dim ThisLine As String
            Dim temp As FilePathObj.pathtypeEnum

            temp = FilePathObj.pathtypeEnum.pathtypeINIFile
            ' The new INI is built in a temporary file and copied over the original only after
            ' both streams are closed.
            NewFileName = GetTempFileName(temp)

            Dim NewINIFile As New StreamWriter(NewFileName, False, Encoding.Default)
            Dim OldINIFile As New StreamReader(INI_FileName, Encoding.Default)

            ThisLine = ""
            ' Lines up to and including the heading are copied trimmed. If the heading is absent,
            ' the reader ends at end of file with every line already copied.
            Do Until ThisLine = "[Module Startup]" Or OldINIFile.EndOfStream
                ThisLine = OldINIFile.ReadLine
                ThisLine = ThisLine.Trim
                NewINIFile.WriteLine(ThisLine)
            Loop

            ' A missing heading is appended after a blank line.
            If ThisLine <> "[Module Startup]" Then
                NewINIFile.WriteLine()
                NewINIFile.WriteLine("[Module Startup]")
            End If

            NewINIFile.WriteLine("SSLStart= " & SSLSetting)
            NewINIFile.WriteLine("PFAStart= " & PFASetting)
            NewINIFile.WriteLine()

            'Advance to next section of INI file
            ThisLine = ""
            ' The old section body is skipped up to the next line starting with "[", which
            ' discards its previous entries. After an appended heading the stream is already at
            ' its end, so nothing is skipped.
            Do Until (
                    String.IsNullOrEmpty(ThisLine) = False AndAlso
                    ThisLine.Substring(0, 1) = "["
                    ) Or
                    OldINIFile.EndOfStream

                ThisLine = OldINIFile.ReadLine
            Loop

            'Write Terminating Lines and next section of ini file
            If String.IsNullOrEmpty(ThisLine) = False AndAlso ThisLine.Substring(0, 1) = "[" Then
                NewINIFile.WriteLine(ThisLine)
                ThisLine = ""
                Do Until OldINIFile.EndOfStream
                    ThisLine = OldINIFile.ReadLine
                    ThisLine = ThisLine.Trim
                    NewINIFile.WriteLine(ThisLine)
                Loop
            End If

            NewINIFile.Close()
            OldINIFile.Close()
            ' The readers must be released before the original INI is overwritten.
            FileCopy(NewFileName, INI_FileName)
            Kill(NewFileName)
            temp = FilePathObj.pathtypeEnum.pathtypeINIFile
            ' The rewritten INI is copied to the backup locations, and any location that fails
            ' there is removed from the preferences.
            BackupFile(temp)
        End Sub

        Public Sub Read_INI_PrintPageConfig()
            Dim InputMsg As String = "Opening " & INI_FileName
            Dim FileNum As Integer
            Dim SectionLength As Integer
            Dim Result As Integer
            Dim ErrMsg As String
            Dim NextLine As String

            FileNum = FreeFile()
            FileOpen(FileNum, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

            'make sure production values are reset
            PrintPageConfigsInitialize(True)

            'Look for Print Page Configuration heading
            NextLine = "[PrintPageConfig]"
            ' Page configurations were already reset to production defaults, so a failure leaves
            ' them at those values.
            LoadHeadingData(FileNum, NextLine, SectionLength, False, False)

            If SectionLength = 0 Then
                InputMsg = "Can't find [PrintPageConfig] heading"
                GoTo LabelErr
            End If

            Result = 0
            ' Result is not passed on. Any problem is left to PrintPageConfigRead itself.
            PrintPageConfigRead(InputMsg)
            FileClose(FileNum)
            Exit Sub

LabelErr:
            ' The error handler is reached only when the heading is missing. End of file leads to
            ' a silent rewrite, and otherwise a warning is shown.
            If EOF(FileNum) = False Then
                PrintPageConfigsInitialize(True)
                ErrMsg = "Error reading " & INI_FileName & "  PrinPageConfig. "
                ErrMsg = ErrMsg & AppName & " default preferences were used."
                If String.IsNullOrEmpty(InputMsg) = False Then
                    ErrMsg = ErrMsg & vbNewLine & InputMsg
                End If
                Common_Mod.ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                FileClose(FileNum)
                Exit Sub
            Else
                'we have a partial read of INI settings so correct the existing INI settings
                PrintPageConfigsInitialize(True)
                FileClose(FileNum)
                ' The input file is closed before the section is rewritten.
                Call Write_INI_PrintPageConfig()
            End If
        End Sub
    End Module
