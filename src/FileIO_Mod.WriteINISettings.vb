' Writes user preferences into the application's INI settings file in two ways. Single keys are
' set in place with WritePrivateProfileString, and a message box is shown when that call returns
' zero. A whole section is replaced by copying the file line by line into a temporary file up to
' its header, writing the new body, skipping the old body up to the next header, and copying the
' rest; the temporary file is then copied over the original, deleted, and BackupFile is called.
' The two readers move a StreamReader just past a display text header and hand it to the label
' preferences object to parse. Option Compare Text makes the header comparisons ignore case.
Option Compare Text
Imports System.Data.OleDb
Imports System.Reflection
Imports System.Security
Imports System.Windows.Forms
Imports SysCAD.Toolbox
Imports System.IO
Imports ImpView.StaticMethods
Imports ImpView.StaticStrings
Imports ImpView.CommonNumbers
Imports ImpView.CommonFiles
Imports ImpView.StaticToolboxAliases
Imports ImpView.CommonStrings
Imports ImpView.CommonToolboxAliases


Partial Module FileIO_Mod

    ''' <summary>
    ''' Replaces the body of the [Database Connections] section with the output of SaveDBConnects
    ''' and keeps every other section, with copied lines trimmed of surrounding whitespace.
    ''' </summary>
    Public Sub Write_INI_Database()

        ' The new content is built in a separate file, so the settings file is not touched until
        ' the copy near the end.
        Dim LocalFilePath As String = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)

        ' save everything except the dbase prefs
        Dim D2 As New IO.StreamWriter(LocalFilePath, False, System.Text.Encoding.Default)
        ' Reader and writer both use Encoding.Default, so text read in that code page is written
        ' back in the same one.
        Dim D1 As New IO.StreamReader(INI_FileName, System.Text.Encoding.Default)
        Dim DataString As String = ""

        ' Each line is written after it is read, so the header itself is copied too. After
        ' trimming, "  [database connections] " matches under Option Compare Text. An empty file
        ' skips the loop at once, because the condition is tested before the first pass.
        Do Until DataString = "[Database Connections]" Or D1.EndOfStream
            DataString = D1.ReadLine
            DataString = DataString.Trim
            D2.WriteLine(DataString)
        Loop
        ' When the header was not found, a new section is appended at the end of the copy.
        If DataString <> "[Database Connections]" Then
            ' Reached when the whole file has been copied without finding the header. The new
            ' section then goes at the end, after a blank line.
            D2.WriteLine()
            D2.WriteLine("[Database Connections]")
        End If

        ' The new body goes straight after the header line written above.
        SaveDBConnects(D2)

        ' now save everything from where we are to the end of the file
        D2.WriteLine()
        ' Cleared so the skip loop's test does not stop on the header just matched.
        DataString = ""
        ' Discards the old body. Lines are not trimmed here, so only a line whose first character
        ' is "[" ends the skip. If the file ends first, the last line read is kept only if it is a
        ' header.
        Do Until (Not String.IsNullOrEmpty(DataString) AndAlso DataString.Substring(0, 1) = "[") Or D1.EndOfStream
            DataString = D1.ReadLine
        Loop
        ' False when no later header exists. Then nothing more is copied, and the old body is
        ' dropped up to the end of the file.
        If Not String.IsNullOrEmpty(DataString) AndAlso DataString.Substring(0, 1) = "[" Then
            ' This header line is written untrimmed, unlike the lines copied after it.
            D2.WriteLine(DataString)
            DataString = ""
            Do Until D1.EndOfStream
                DataString = D1.ReadLine
                DataString = DataString.Trim
                D2.WriteLine(DataString)
            Loop
        End If
        ' Closing the writer flushes its buffer and closing the reader releases the file. Both
        ' must happen before FileCopy overwrites the original.
        D2.Close()
        D1.Close()

        ' FileCopy overwrites the settings file with the rebuilt copy, and Kill removes the
        ' temporary file.
        FileCopy(LocalFilePath, INI_FileName)
        Kill(LocalFilePath)
        'Backup the file
        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)

    End Sub
    Public Sub Write_INI_SizingPanelLock()
        Dim Dummy As Integer
        ' WritePrivateProfileString returns nonzero on success and zero on failure, for example
        ' when the file is read-only. The value is stored as the text produced by CBooleanWrite.
        Dummy = WritePrivateProfileString("General Preferences", "LockAfterRun", CBooleanWrite(GeneralPref.LockAfterRun), INI_FileName)
        If Dummy = 0 Then
            Dim message As String = "Updating Sizing panel lock in INI file failed - this is typically caused by a write protected file."
            ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' Returning here ends the method just as falling through would; only the zero result
            ' needs handling.
            Return
        End If
    End Sub

    Public Sub Write_INI_Highlight()
        'Gets and writes highlight preferences to the ini file
        Dim Dummy As Integer
        ' Written in place; the other keys and sections in the file are left as they are.
        Dummy = WritePrivateProfileString("General Preferences", "Highlight", CBooleanWrite(GeneralPref.HighlightRequired), INI_FileName)
        If Dummy = 0 Then
            Dim message As String = "Updating Highlight in INI file failed - this is typically caused by a write protected file."
            ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Return
        End If
    End Sub


    Public Sub Write_INI_AutoShowGraphGuide()
        'Gets and writes Show Graph Guide preferences to the ini file
        Dim Dummy As Integer
        ' Same single-key pattern, here in the [Guide Settings] section.
        Dummy = WritePrivateProfileString("Guide Settings", "AutoShowGraphGuide", CBooleanWrite(GuideSettings.AutoShowGraphGuide), INI_FileName)
        If Dummy = 0 Then
            Dim message As String = "Updating Show Grpah Guide in INI file failed - this is typically caused by a write protected file."
            ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else

            Return
        End If
    End Sub

    Public Sub Write_INI_GuideColorsXX()
        'Gets and writes Guide Colors to the ini file
        Try
            Dim Dummy As Integer
            ' ColorTranslator.ToOle gives a BGR-ordered integer, so Color.Red is stored as "255".
            ' This is the number form in which the colors are kept in the file.
            Dummy = WritePrivateProfileString("Guide Settings", "DirectionBubbleBackColor", CStr(ColorTranslator.ToOle(GuideSettings.DirectionBubbleBackColor)), INI_FileName)
            Dummy = WritePrivateProfileString("Guide Settings", "DirectionBubbleTextColor", CStr(ColorTranslator.ToOle(GuideSettings.DirectionBubbleTextColor)), INI_FileName)
            Dummy = WritePrivateProfileString("Guide Settings", "DirectionBubbleArrowColor", CStr(ColorTranslator.ToOle(GuideSettings.DirectionBubbleArrowColor)), INI_FileName)

            Dummy = WritePrivateProfileString("Guide Settings", "GuideFirstLevelTileBackColor", CStr(ColorTranslator.ToOle(GuideSettings.GuideFirstLevelTileBackColor)), INI_FileName)
            Dummy = WritePrivateProfileString("Guide Settings", "GuideSecondLevelTileBackColor", CStr(ColorTranslator.ToOle(GuideSettings.GuideSecondLevelTileBackColor)), INI_FileName)
            Dummy = WritePrivateProfileString("Guide Settings", "GuideThridLevelTileBackColor", CStr(ColorTranslator.ToOle(GuideSettings.GuideThridLevelTileBackColor)), INI_FileName)

            ' Dummy holds only the result of the last of the six calls, so the message depends on
            ' the final key's write alone.
            If Dummy = 0 Then
                Dim message As String = "Updating Guide colors in INI file failed - this is typically caused by a write protected file."
                ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Return
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Write_INI_ShowSectioningDetails()
        Dim Dummy As Integer
        ' Same single-key pattern under [General Preferences].
        Dummy = WritePrivateProfileString("General Preferences", "ShowSectioningDetails", CBooleanWrite(GeneralPref.ShowSectioningDetails), INI_FileName)
        If Dummy = 0 Then
            Dim message As String = "Updating CONTROL.AFT failed - this is typically caused by a write protected file."
            ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Return
        End If
    End Sub

    Public Sub Write_INI_TankDefaultUseElevation()
        'Gets the default tank elevation preference and writes it to the ini file
        Dim Dummy As Integer
        ' Windows matches profile section names without regard to case, so this uppercase name
        ' finds the section however it is spelled in the file.
        Dummy = WritePrivateProfileString("PARAMETER PREFERENCES", "TankUseElev", CBooleanWrite(ParameterData.TankDefaultUseElevation), INI_FileName)
        If Dummy = 0 Then
            Dim message As String = "Updating Tank defaults in the initialization failed - this is typically caused by a write protected file."
            ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Return
        End If
    End Sub

    Public Sub Write_INI_ControlValveDefaultAlwaysControl()
        'Gets the default always control preference and writes it to the ini file
        Dim Dummy As Integer
        ' The key name contains a space and is written exactly as given.
        Dummy = WritePrivateProfileString("PARAMETER PREFERENCES", "Always Control", CBooleanWrite(ParameterData.ControlValveDefaultAlwaysControl), INI_FileName)
        If Dummy = 0 Then
            Dim message As String = "Updating Control Valve defaults in the initialization failed - this is typically caused by a write protected file."
            ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' Replaces the [Annotation Defaults] section with a single AnnotDef line holding the caller's
    ''' string. The argument is passed ByRef but is not changed.
    ''' </summary>
    Public Sub Write_INI_AnnotDefault(ByRef DataString As String)
        ' save everything except the annotation defaults
        Dim LocalFilePath As String = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Dim D2 As New IO.StreamWriter(LocalFilePath, False, System.Text.Encoding.Default)
        Dim D1 As New IO.StreamReader(INI_FileName, System.Text.Encoding.Default)
        Dim DataString1 As String = ""

        ' The comparison uses the untrimmed line, although the written line is trimmed. So the
        ' header must have no surrounding spaces to match; case is still ignored.
        Do Until DataString1 = "[Annotation Defaults]" Or D1.EndOfStream
            DataString1 = D1.ReadLine
            D2.WriteLine(DataString1.Trim)
        Loop
        If DataString1 <> "[Annotation Defaults]" Then
            D2.WriteLine()
            D2.WriteLine("[Annotation Defaults]")
        End If

        ' The whole annotation default is stored as one line, so the caller's string must already
        ' be in the form the reader expects.
        D2.WriteLine("AnnotDef= " & DataString)

        ' now save everything from where we are to the end of the file
        D2.WriteLine()
        DataString1 = ""
        ' Same skip as in the database writer: the old section lines are dropped until a line
        ' starts with "[".
        Do Until (Not String.IsNullOrEmpty(DataString1) AndAlso DataString1.Substring(0, 1) = "[") Or D1.EndOfStream
            DataString1 = D1.ReadLine
        Loop
        If Not String.IsNullOrEmpty(DataString1) AndAlso DataString1.Substring(0, 1) = "[" Then
            D2.WriteLine(DataString1)
            DataString1 = ""
            Do Until D1.EndOfStream
                DataString1 = D1.ReadLine
                DataString1 = DataString1.Trim
                D2.WriteLine(DataString1)
            Loop
        End If
        D2.Close()
        D1.Close()

        FileCopy(LocalFilePath, INI_FileName)
        Kill(LocalFilePath)
        'Backup the file
        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
    End Sub

    ''' <summary>
    ''' Replaces the [Additional Loss Defaults] section body with the output of SaveAddLoss, using
    ''' the same copy, skip and copy-back steps as the database writer.
    ''' </summary>
    Public Sub Write_INI_AddLoss()
        ' save everything except the additional loss defaults

        Dim LocalFilePath As String = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)

        Dim D2 As New IO.StreamWriter(LocalFilePath, False, System.Text.Encoding.Default)
        Dim D1 As New IO.StreamReader(INI_FileName, System.Text.Encoding.Default)
        Dim DataString As String = ""

        Do Until DataString = "[Additional Loss Defaults]" Or D1.EndOfStream
            DataString = D1.ReadLine
            DataString = DataString.Trim
            D2.WriteLine(DataString)
        Loop
        If DataString <> "[Additional Loss Defaults]" Then
            D2.WriteLine()
            D2.WriteLine("[Additional Loss Defaults]")
        End If

        ' SaveAddLoss writes the section body directly to the temporary file.
        SaveAddLoss(D2)

        ' now save everything from where we are to the end of the file
        D2.WriteLine()
        DataString = ""
        Do Until (Not String.IsNullOrEmpty(DataString) AndAlso DataString.Substring(0, 1) = "[") Or D1.EndOfStream
            DataString = D1.ReadLine
        Loop
        If Not String.IsNullOrEmpty(DataString) AndAlso DataString.Substring(0, 1) = "[" Then
            D2.WriteLine(DataString)
            DataString = ""
            Do Until D1.EndOfStream
                DataString = D1.ReadLine
                DataString = DataString.Trim
                D2.WriteLine(DataString)
            Loop
        End If
        D2.Close()
        D1.Close()

        FileCopy(LocalFilePath, INI_FileName)
        Kill(LocalFilePath)
        'Backup the file
        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
    End Sub

    ''' <summary>
    ''' Rewrites the [Language Preferences] section as two lines built from LanguageObj.
    ''' </summary>
    Public Sub Write_INI_Language()

        Dim LocalFilePath As String = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Dim D2 As New IO.StreamWriter(LocalFilePath, False, System.Text.Encoding.Default)
        Dim D1 As New IO.StreamReader(INI_FileName, System.Text.Encoding.Default)
        Dim DataString As String = ""

        Do Until DataString = "[Language Preferences]" Or D1.EndOfStream
            DataString = D1.ReadLine
            DataString = DataString.Trim
            D2.WriteLine(DataString)
        Loop
        If DataString <> "[Language Preferences]" Then
            D2.WriteLine()
            D2.WriteLine("[Language Preferences]")
        End If

        ' Both lines have a space after "="; the second key name also contains spaces.
        D2.WriteLine("Output Language= " & LanguageObj.OutputLanguage)
        D2.WriteLine("User Language File = " & LanguageObj.UserFileName)

        ' now save everything from where we are to the end of the file
        D2.WriteLine()
        DataString = ""
        Do Until (Not String.IsNullOrEmpty(DataString) AndAlso DataString.Substring(0, 1) = "[") Or D1.EndOfStream
            DataString = D1.ReadLine
        Loop
        If Not String.IsNullOrEmpty(DataString) AndAlso DataString.Substring(0, 1) = "[" Then
            D2.WriteLine(DataString)
            DataString = ""
            Do Until D1.EndOfStream
                DataString = D1.ReadLine
                DataString = DataString.Trim
                D2.WriteLine(DataString)
            Loop
        End If
        D2.Close()
        D1.Close()

        FileCopy(LocalFilePath, INI_FileName)
        Kill(LocalFilePath)
        'Backup the file
        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
    End Sub
    ''' <summary>
    ''' Replaces the [Display Text Pipe Defaults] section with the pipe label preferences. Unlike
    ''' the writers above, it catches errors, and it writes no blank line before the header that
    ''' follows.
    ''' </summary>
    Public Sub Write_INI_DisplayTextPipeDefaults()
        Dim message As String
        Dim LocalFilePath As String
        Dim D2 As StreamWriter
        Dim D1 As StreamReader
        Try


            ' If anything fails before FileCopy, the settings file is unchanged, because all
            ' writing goes to this temporary file.
            LocalFilePath = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)

            ' save everything except the options selection
            D2 = New IO.StreamWriter(LocalFilePath, False, System.Text.Encoding.Default)
            D1 = New IO.StreamReader(INI_FileName, System.Text.Encoding.Default)
            Dim DataString As String = ""

            Do Until DataString = "[Display Text Pipe Defaults]" Or D1.EndOfStream
                DataString = D1.ReadLine
                DataString = DataString.Trim
                D2.WriteLine(DataString)
            Loop
            If DataString <> "[Display Text Pipe Defaults]" Then
                D2.WriteLine()
                D2.WriteLine("[Display Text Pipe Defaults]")
            End If

            ' The label preferences object writes its own lines after the header.
            ' Read_INI_DisplayTextPipeDefaults later reads them back from that position.
            ComponentData.WorkspaceLabelsPref.SavePipePrefsToFile(D2)

            ' now save everything from where we are to the end of the file
            DataString = ""
            ' Old pipe preference lines are skipped up to the next line starting with "[".
            Do Until (Not String.IsNullOrEmpty(DataString) AndAlso DataString.Substring(0, 1) = "[") Or D1.EndOfStream
                DataString = D1.ReadLine
            Loop
            If Not String.IsNullOrEmpty(DataString) AndAlso DataString.Substring(0, 1) = "[" Then
                D2.WriteLine(DataString)
                DataString = ""
                Do Until D1.EndOfStream
                    DataString = D1.ReadLine
                    DataString = DataString.Trim
                    D2.WriteLine(DataString)
                Loop
            End If
            D2.Close()
            D1.Close()

            FileCopy(LocalFilePath, INI_FileName)
            Kill(LocalFilePath)
            'Backup the file
            BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)

        Catch ex As Exception
            ' D1 is Nothing when the settings file could not be opened. A StreamWriter with append
            ' True then creates the file, and leaves one that exists unchanged.
            If D1 Is Nothing Then
                Dim Writer As New IO.StreamWriter(INI_FileName, True, System.Text.Encoding.Default)
                Writer.Close()
            Else
                D1.Close()
            End If

            ' The VB Err object is filled from the caught exception, so its number and description
            ' describe the failure.
            message = "Error updating initialization file general preferences. User updates not made. Error #" & ToSTR(Err.Number) & ": " & Err.Description
            ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The writer is closed before the temporary file is deleted, so the file is no longer
            ' held open by it.
            If D2 IsNot Nothing Then D2.Close()
            If FileExists(LocalFilePath) Then
                Kill(LocalFilePath)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Junction counterpart of Write_INI_DisplayTextPipeDefaults, with the same steps and error
    ''' handling for the [Display Text Junction Defaults] section.
    ''' </summary>
    Public Sub Write_INI_DisplayTextJctDefaults()
        Dim message As String
        Dim LocalFilePath As String
        Dim D2 As StreamWriter
        Dim D1 As StreamReader
        Try


            LocalFilePath = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)

            ' save everything except the options selection
            D2 = New IO.StreamWriter(LocalFilePath, False, System.Text.Encoding.Default)
            D1 = New IO.StreamReader(INI_FileName, System.Text.Encoding.Default)
            Dim DataString As String = ""

            Do Until DataString = "[Display Text Junction Defaults]" Or D1.EndOfStream
                DataString = D1.ReadLine
                DataString = DataString.Trim
                D2.WriteLine(DataString)
            Loop
            If DataString <> "[Display Text Junction Defaults]" Then
                D2.WriteLine()
                D2.WriteLine("[Display Text Junction Defaults]")
            End If

            ' Only the junction preferences are written here; the pipe section is left as it was
            ' copied.
            ComponentData.WorkspaceLabelsPref.SaveJctPrefsToFile(D2)

            ' now save everything from where we are to the end of the file
            DataString = ""
            Do Until (Not String.IsNullOrEmpty(DataString) AndAlso DataString.Substring(0, 1) = "[") Or D1.EndOfStream
                DataString = D1.ReadLine
            Loop
            If Not String.IsNullOrEmpty(DataString) AndAlso DataString.Substring(0, 1) = "[" Then
                D2.WriteLine(DataString)
                DataString = ""
                Do Until D1.EndOfStream
                    DataString = D1.ReadLine
                    DataString = DataString.Trim
                    D2.WriteLine(DataString)
                Loop
            End If
            D2.Close()
            D1.Close()

            FileCopy(LocalFilePath, INI_FileName)
            Kill(LocalFilePath)
            'Backup the file
            BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)

        Catch ex As Exception
            ' D1 is Nothing when the settings file could not be opened. A StreamWriter with append
            ' True then creates the file, and leaves one that exists unchanged.
            If D1 Is Nothing Then
                Dim Writer As New IO.StreamWriter(INI_FileName, True, System.Text.Encoding.Default)
                Writer.Close()
            Else
                D1.Close()
            End If

            message = "Error updating initialization file general preferences. User updates not made. Error #" & ToSTR(Err.Number) & ": " & Err.Description
            ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            If D2 IsNot Nothing Then D2.Close()
            If FileExists(LocalFilePath) Then
                Kill(LocalFilePath)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Positions a reader on the line after the [Display Text Pipe Defaults] header and lets the
    ''' label preferences object parse from there.
    ''' </summary>
    Public Sub Read_INI_DisplayTextPipeDefaults()
        'Reads predefined display text pipe setting  from ini file
        Dim D1 As StreamReader
        Dim DataString As String
        D1 = New IO.StreamReader(INI_FileName, System.Text.Encoding.Default)

        DataString = ""
        ' Lines are trimmed before comparing, so an indented header still matches, and case is
        ' ignored.
        Do Until DataString = "[Display Text Pipe Defaults]" Or D1.EndOfStream
            DataString = D1.ReadLine
            DataString = DataString.Trim
        Loop
        ' True when the header is missing, and also when the header is the last line. In both
        ' cases there is nothing to parse, and the loaded preferences stay as they were.
        If D1.EndOfStream Then
            D1.Close()
            Return
        End If

        ' Reading starts at the line after the header. How far it reads is left to
        ' LoadPipePrefsFromFile.
        ComponentData.WorkspaceLabelsPref.LoadPipePrefsFromFile(D1)
        D1.Close()

    End Sub
    ''' <summary>
    ''' Junction counterpart of Read_INI_DisplayTextPipeDefaults. It stops the same way when the
    ''' header is absent or is the file's last line.
    ''' </summary>
    Public Sub Read_INI_DisplayTextJctDefaults()
        'Reads predefined display text Junction setting  from ini file
        Dim D1 As StreamReader
        Dim DataString As String
        D1 = New IO.StreamReader(INI_FileName, System.Text.Encoding.Default)

        DataString = ""
        Do Until DataString = "[Display Text Junction Defaults]" Or D1.EndOfStream
            DataString = D1.ReadLine
            DataString = DataString.Trim
        Loop
        If D1.EndOfStream Then
            D1.Close()
            Return
        End If

        ' The reader is passed positioned just after the junction header, matching where
        ' SaveJctPrefsToFile wrote its lines.
        ComponentData.WorkspaceLabelsPref.LoadJctPrefsFromFile(D1)
        D1.Close()

    End Sub

End Module
