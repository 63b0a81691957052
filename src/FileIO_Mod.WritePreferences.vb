' Rewrites one named section of the INI file at a time, and reads optional settings back from it.
' Each Write_INI_ routine streams the INI into a temporary file, copying lines up to the target
' section header. A section-specific save routine then writes the new body, the old body is
' skipped up to the next bracketed header, and the rest of the file is copied. The temporary file
' then replaces the INI and BackupFile runs. INIControlsRead pulls individual keys through
' GetInputLine into global settings, and can stop early on missing keys when AllRequired is set.
' Option Compare Text makes every = and <> string comparison here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO

Partial Module FileIO_Mod
    ''' <summary>
    ''' Replaces the pipe parameters section with what SaveParamPref writes. Worked example: lines
    ''' [A], x=1, [Hdr], old=2, blank, [B], y=3 become [A], x=1, [Hdr], the new entries, a blank
    ''' line, [B], y=3. The old body, including its trailing blank line, is dropped. If the header
    ''' is absent, a blank line and the header are appended at the end and the new body follows
    ''' them.
    ''' </summary>
    Public Sub Write_INI_ParamPref()


        Dim OutStr As String
        Dim TempFileName As String
        Dim INISectionHeader As String
        Dim sw As StreamWriter
        Dim sr As StreamReader

        'Save the columns stuff to the control file
        TempFileName = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)

        'copy ini file to temp file, changing D1 info [D1 information]
        Try
        ' The writer is opened with append False, so a leftover temp file is overwritten rather
        ' than extended. Reader and writer use the same encoding for the copied text.
        sw = New StreamWriter(TempFileName, False, System.Text.Encoding.Default)
        sr = New StreamReader(INI_FileName, System.Text.Encoding.Default)
        OutStr = ""
        ' The header text comes from the database object at index 1. Under Option Compare Text the
        ' match against each upper-cased, trimmed line is case-insensitive.
        INISectionHeader = DatabaseObj(1).GetDBSectionHeader(ComponentData.eCompModelConstants.PipeParametersHeader, False)
        ' The condition is tested before each read, and the matching header line is written before
        ' the loop ends, so the header itself is kept in the output. Every line before the section
        ' is trimmed as it is copied.
        Do Until ToUpperAFT(OutStr) = INISectionHeader Or sr.EndOfStream
            OutStr = sr.ReadLine
            OutStr = OutStr.Trim
            sw.WriteLine(OutStr)
        Loop
        ' When no header matched, a new section is appended at the end of the file.
        If ToUpperAFT(OutStr) <> INISectionHeader Then
            'Didn't find header, ad one
            sw.WriteLine()
            ' The reader is now at end of stream, so the skip loop below exits at once and nothing
            ' more is copied after the new body.
            sw.WriteLine(INISectionHeader)
        End If
        'write any new or changed D1 info here
        SaveParamPref(sw, False)
        ' Blank separator after the new body; the old section's own blank lines are thrown away by
        ' the skip loop.
        sw.WriteLine()

        'now copy the rest of the INI file information
        OutStr = ""
        ' Skips the old body without writing it, stopping at the first line that begins with "[".
        ' These lines are not trimmed. IsNullOrEmpty guards Substring against blank lines, which
        ' would otherwise throw.
        Do Until (Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[") Or sr.EndOfStream
            OutStr = sr.ReadLine
        Loop
        ' Only when a later header was found is it written, untrimmed, and everything after it
        ' copied trimmed. If the old section was last in the file, the output ends with the new
        ' body.
        If Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[" Then
            sw.WriteLine(OutStr)
            OutStr = ""
            Do Until sr.EndOfStream
                OutStr = sr.ReadLine
                OutStr = OutStr.Trim
                sw.WriteLine(OutStr)
            Loop
        End If
        Finally
            ' Streams close here even on error, but the exception still propagates. FileCopy is
            ' then never reached, and the INI keeps its previous contents.
            If sw IsNot Nothing Then sw.Close()
            If sr IsNot Nothing Then sr.Close()
        End Try
        ' The INI is overwritten only after both streams are closed, and the temp file is deleted
        ' afterwards.
        FileCopy(TempFileName, INI_FileName)
        Kill(TempFileName)

        ' BackupFile runs only after the rewrite and copy have completed without an exception.
        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
    End Sub

    ''' <summary>
    ''' Same rewrite pattern as Write_INI_ParamPref, for the graph parameters section, with
    ''' GraphParameters.SaveUserDefaults writing the section body.
    ''' </summary>
    Public Sub Write_INI_GraphParamPref()


        Dim OutStr As String
        Dim TempFileName As String
        Dim INISectionHeader As String
        Dim sw As StreamWriter
        Dim sr As StreamReader

        'Save the columns stuff to the control file
        TempFileName = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)

        'copy ini file to temp file, changing GRAPH info [GRAPH information]
        Try
        sw = New StreamWriter(TempFileName, False, System.Text.Encoding.Default)
        sr = New StreamReader(INI_FileName, System.Text.Encoding.Default)
        OutStr = ""
        INISectionHeader = DatabaseObj(1).GetDBSectionHeader(ComponentData.eCompModelConstants.GraphPDFParametersHeader, False)
        Do Until ToUpperAFT(OutStr) = INISectionHeader Or sr.EndOfStream
            OutStr = sr.ReadLine
            OutStr = OutStr.Trim
            sw.WriteLine(OutStr)
        Loop
        If ToUpperAFT(OutStr) <> INISectionHeader Then
            'Didn't find header, ad one
            sw.WriteLine()
            sw.WriteLine(INISectionHeader)
        End If
        'write any new or changed GRAPH info here
        GraphParameters.SaveUserDefaults(sw)
        sw.WriteLine()

        'now copy the rest of the INI file information
        OutStr = ""
        Do Until (Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[") Or sr.EndOfStream
            OutStr = sr.ReadLine
        Loop
        If Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[" Then
            sw.WriteLine(OutStr)
            OutStr = ""
            Do Until sr.EndOfStream
                OutStr = sr.ReadLine
                OutStr = OutStr.Trim
                sw.WriteLine(OutStr)
            Loop
        End If
        Finally
            If sw IsNot Nothing Then sw.Close()
            If sr IsNot Nothing Then sr.Close()
        End Try
        FileCopy(TempFileName, INI_FileName)
        Kill(TempFileName)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
    End Sub

    ''' <summary>
    ''' Same rewrite pattern, for the fitting and losses favorites section, with
    ''' Dialog_Mod.SaveFittingAndLossesFavorites supplying the body.
    ''' </summary>
    Public Sub Write_INI_FittingAndLossesFavorites()


        Dim OutStr As String
        Dim TempFileName As String
        Dim INISectionHeader As String
        Dim sw As StreamWriter
        Dim sr As StreamReader

        TempFileName = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)

        Try
        sw = New StreamWriter(TempFileName, False, System.Text.Encoding.Default)
        sr = New StreamReader(INI_FileName, System.Text.Encoding.Default)
        OutStr = ""
        INISectionHeader = DatabaseObj(1).GetDBSectionHeader(ComponentData.eCompModelConstants.FittingAndLossesFavoritesHeader, False)
        Do Until ToUpperAFT(OutStr) = INISectionHeader Or sr.EndOfStream
            OutStr = sr.ReadLine
            OutStr = OutStr.Trim
            sw.WriteLine(OutStr)
        Loop
        If ToUpperAFT(OutStr) <> INISectionHeader Then
            'Didn't find header, ad one
            sw.WriteLine()
            sw.WriteLine(INISectionHeader)
        End If
        Dialog_Mod.SaveFittingAndLossesFavorites(sw)
        sw.WriteLine()

        'now copy the rest of the INI file information
        OutStr = ""
        ' As in the other writers, the old favorites are discarded line by line until the next
        ' bracketed header.
        Do Until (Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[") Or sr.EndOfStream
            OutStr = sr.ReadLine
        Loop
        If Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[" Then
            sw.WriteLine(OutStr)
            OutStr = ""
            Do Until sr.EndOfStream
                OutStr = sr.ReadLine
                OutStr = OutStr.Trim
                sw.WriteLine(OutStr)
            Loop
        End If
        Finally
            If sw IsNot Nothing Then sw.Close()
            If sr IsNot Nothing Then sr.Close()
        End Try
        FileCopy(TempFileName, INI_FileName)
        Kill(TempFileName)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
    End Sub

    ''' <summary>
    ''' Same rewrite pattern, for the units section, with SaveUnitPref writing the body.
    ''' </summary>
    Public Sub Write_INI_UnitPref()


        Dim OutStr As String
        Dim TempFileName As String
        Dim INISectionHeader As String
        Dim sw As StreamWriter
        Dim sr As StreamReader

        'Save the columns stuff to the control file
        TempFileName = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)

        'copy ini file to temp file, changing U1 info [U1 information]
        Try
        sw = New StreamWriter(TempFileName, False, System.Text.Encoding.Default)
        sr = New StreamReader(INI_FileName, System.Text.Encoding.Default)
        OutStr = ""
        INISectionHeader = DatabaseObj(1).GetDBSectionHeader(ComponentData.eCompModelConstants.UnitsHeader, False)
        Do Until ToUpperAFT(OutStr) = INISectionHeader Or sr.EndOfStream
            OutStr = sr.ReadLine
            OutStr = OutStr.Trim
            sw.WriteLine(OutStr)
        Loop
        If ToUpperAFT(OutStr) <> INISectionHeader Then
            'Didn't find header, ad one
            sw.WriteLine()
            sw.WriteLine(INISectionHeader)
        End If
        'write any new or changed U1 info here
        SaveUnitPref(sw)
        sw.WriteLine()

        'now copy the rest of the INI file information
        OutStr = ""
        Do Until (Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[") Or sr.EndOfStream
            OutStr = sr.ReadLine
        Loop
        If Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[" Then
            sw.WriteLine(OutStr)
            OutStr = ""
            Do Until sr.EndOfStream
                OutStr = sr.ReadLine
                OutStr = OutStr.Trim
                sw.WriteLine(OutStr)
            Loop
        End If
        Finally
            If sw IsNot Nothing Then sw.Close()
            If sr IsNot Nothing Then sr.Close()
        End Try
        FileCopy(TempFileName, INI_FileName)
        Kill(TempFileName)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
    End Sub

    ''' <summary>
    ''' Same rewrite pattern, for the visual preferences section, with two differences. Both sides
    ''' of the header comparison go through ToUpperAFT, and a missing header is appended without a
    ''' blank line before it.
    ''' </summary>
    Public Sub Write_INI_VisualPreferences()


        Dim OutStr As String
        Dim TempFileName As String
        Dim INISectionHeader As String
        Dim sw As StreamWriter
        Dim sr As StreamReader

        'Save the columns stuff to the control file
        TempFileName = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
        'copy ini file to temp file, changing V1 info [U1 information]
        Try
        sw = New StreamWriter(TempFileName, False, System.Text.Encoding.Default)
        sr = New StreamReader(INI_FileName, System.Text.Encoding.Default)
        OutStr = ""
        INISectionHeader = DatabaseObj(1).GetDBSectionHeader(ComponentData.eCompModelConstants.VisualPrefsHeader, False)
        ' Upper-casing both sides matches the same lines as the other writers do, given Option
        ' Compare Text.
        Do Until ToUpperAFT(OutStr) = ToUpperAFT(INISectionHeader) Or sr.EndOfStream
            OutStr = sr.ReadLine
            OutStr = OutStr.Trim
            sw.WriteLine(OutStr)
        Loop
        If ToUpperAFT(OutStr) <> ToUpperAFT(INISectionHeader) Then
            'Didn't find header, ad one
            sw.WriteLine(INISectionHeader)
        End If
        'write any new or changed V1 info here
        SaveVisualPref(sw)
        sw.WriteLine()

        'now copy the rest of the INI file information
        OutStr = ""
        Do Until (Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[") Or sr.EndOfStream
            OutStr = sr.ReadLine
        Loop
        If Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[" Then
            sw.WriteLine(OutStr)
            OutStr = ""
            Do Until sr.EndOfStream
                OutStr = sr.ReadLine
                OutStr = OutStr.Trim
                sw.WriteLine(OutStr)
            Loop
        End If
        Finally
            If sw IsNot Nothing Then sw.Close()
            If sr IsNot Nothing Then sr.Close()
        End Try
        FileCopy(TempFileName, INI_FileName)
        Kill(TempFileName)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
    End Sub

    ''' <summary>
    ''' Same rewrite pattern, for the workspace section. Two routines write into that one section,
    ''' SaveWorkspacePref first and then SaveWorkspaceSymbPref, so their keys appear in that order.
    ''' </summary>
    Public Sub Write_INI_WorkspacePref()


        Dim OutStr As String
        Dim TempFileName As String
        Dim INISectionHeader As String
        Dim sw As StreamWriter
        Dim sr As StreamReader

        'Save the columns stuff to the control file
        TempFileName = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)

        'copy ini file to temp file, changing U1 info [U1 information]
        Try
        sw = New StreamWriter(TempFileName, False, System.Text.Encoding.Default)
        sr = New StreamReader(INI_FileName, System.Text.Encoding.Default)
        OutStr = ""
        INISectionHeader = DatabaseObj(1).GetDBSectionHeader(ComponentData.eCompModelConstants.WorkspacePrefHeader, False)
        Do Until ToUpperAFT(OutStr) = INISectionHeader Or sr.EndOfStream
            OutStr = sr.ReadLine
            OutStr = OutStr.Trim
            sw.WriteLine(OutStr)
        Loop
        If ToUpperAFT(OutStr) <> INISectionHeader Then
            'Didn't find header, ad one
            sw.WriteLine()
            sw.WriteLine(INISectionHeader)
        End If
        'write any new or changed U1 info here
        SaveWorkspacePref(sw)
        ' Both bodies share the single blank separator written next; nothing separates them from
        ' each other.
        SaveWorkspaceSymbPref(sw)
        sw.WriteLine()

        'now copy the rest of the INI file information
        OutStr = ""
        Do Until (Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[") Or sr.EndOfStream
            OutStr = sr.ReadLine
        Loop
        If Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[" Then
            sw.WriteLine(OutStr)
            OutStr = ""
            Do Until sr.EndOfStream
                OutStr = sr.ReadLine
                OutStr = OutStr.Trim
                sw.WriteLine(OutStr)
            Loop
        End If
        Finally
            If sw IsNot Nothing Then sw.Close()
            If sr IsNot Nothing Then sr.Close()
        End Try
        FileCopy(TempFileName, INI_FileName)
        Kill(TempFileName)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
    End Sub

    '''<summary>Write workspace visual style preferences</summary>
    Friend Sub Write_INI_VisualStyle()
        Dim s, OutStr As String
        Dim TempFileName As String
        Dim sw As StreamWriter = Nothing
        Dim sr As StreamReader = Nothing

        ' Unlike the other writers, this one matches a literal header and catches errors itself
        ' instead of passing them to the caller. Under Option Compare Text the literal header is
        ' matched case-insensitively.
        Try
            TempFileName = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
            sw = New StreamWriter(TempFileName, False, System.Text.Encoding.Default)
            sr = New StreamReader(INI_FileName, System.Text.Encoding.Default)
            OutStr = ""
            ' A missing header leaves the reader at end of stream, so the header and the new body
            ' are appended at the end.
            Do Until OutStr = "[Tab Style Preferences]" Or sr.EndOfStream
                OutStr = sr.ReadLine
                OutStr = OutStr.Trim
                sw.WriteLine(OutStr)
            Loop
            If OutStr <> "[Tab Style Preferences]" Then
                'Didn't find header, ad one
                sw.WriteLine()
                sw.WriteLine("[Tab Style Preferences]")
            End If

            ' FORMMenus.WriteMDIStyle writes the section body straight into the temp stream.
            FORMMenus.WriteMDIStyle(sw)
            sw.WriteLine()

            'now copy the rest of the INI file information
            OutStr = ""
            Do Until (Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[") Or sr.EndOfStream
                OutStr = sr.ReadLine
            Loop
            If Not String.IsNullOrEmpty(OutStr) AndAlso OutStr.Substring(0, 1) = "[" Then
                sw.WriteLine(OutStr)
                OutStr = ""
                Do Until sr.EndOfStream
                    OutStr = sr.ReadLine
                    OutStr = OutStr.Trim
                    sw.WriteLine(OutStr)
                Loop
            End If
            ' Both streams are closed before FileCopy, so neither file is held open while the INI
            ' is overwritten and the temp file deleted.
            sw.Close()
            sr.Close()
            FileCopy(TempFileName, INI_FileName)
            Kill(TempFileName)

            BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Catch exp As System.Exception
            ' sr still being Nothing means the failure came before or while the INI was opened for
            ' reading. Opening it in append mode creates an empty file if none exists, without
            ' truncating an existing one.
            If sr Is Nothing Then
                'Create file if it doesn't exist
                Dim sw1 As New StreamWriter(INI_FileName, True, System.Text.Encoding.Default)
                sw1.Close()
            End If
            ' Err.Number and Err.Description are filled from the exception just caught.
            s = "Error updating initialization file general preferences. User updates not made. Error #" & ToSTR(Err.Number) & ": " & Err.Description
            ShowMessage(s, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            ' Cleanup closes whatever was opened and removes the temp file. The INI is changed
            ' only by FileCopy, which is not reached when an earlier step throws.
            If sw IsNot Nothing Then sw.Close()
            If sr IsNot Nothing Then sr.Close()
            If FileExists(TempFileName) Then Kill(TempFileName)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the path of the scratch file used by the INI rewrites. The name passed is always
    ''' imptemp.fil, with 99 and the path type as an integer going to BuildFilePath. When
    ''' file-redirect debugging is on, the resulting path is logged.
    ''' </summary>
    Friend Function GetTempFileName( _
    ByRef PathObjType As FilePathObj.pathtypeEnum) _
     As String
        Dim Instring As String = "imptemp.fil"
        Dim Outstring As String = BuildFilePath( _
            Instring, 99, CInt(PathObjType))
        If GeneralDebugFlag = gendebugEnum.gendebugFileRedirect Then
            WriteDebugLineToFile("Temp File: " & Outstring, 0, "", 1, 0, False)
        End If
        Return Outstring
    End Function

    '''<summary>Read selected definitions from the INI file</summary>
    '''<param name="AllRequired">-1 if all depending definitions are required, 0 if not</param>
    Public Sub INIControlsRead(ByRef AllRequired As Integer, ByRef ErrLocation As String)
        ' IsRead is set to 0 once. After that, each key's found flag is whatever GetInputLine
        ' leaves in it, and a value above 0 means the key's text is in Outstring.
        Dim IsRead As Integer
        Dim Instring As String
        Dim Outstring As String

        IsRead = 0
        ' ErrLocation is cleared at the start and then handed to every GetInputLine call.
        ErrLocation = ""

        ' Each block has the same shape: name the key, look it up, and assign the converted value
        ' only if found. Absent keys therefore leave the current setting unchanged.
        Instring = "ForceUpdateConnections"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            WorkspacePref.ForceUpdateConnections = CInteger(Outstring, False)
        End If

        Instring = "ShowDeveloperMenu"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            ' This value is applied straight to the Developer menu item's visibility rather than
            ' stored in a setting.
            FORMMenus.tb_Developer.Visible = CBoolean(Outstring)
        End If

        Instring = "EXE_Mode"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            EXE_Mode = CInteger(Outstring, False)
        End If

        Instring = "MaxVRImages"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            VisualOutput.MaxVRImages = CInteger(Outstring, False)
        End If

        ' These three keys are read only when DemoType is 0 and ViewerVersion is false; otherwise
        ' their settings keep their current values.
        If DemoType = 0 And Not ViewerVersion Then
            Instring = "LogUsersToFile"
            GetInputLine(Instring, IsRead, Outstring, ErrLocation)
            If IsRead > 0 Then
                LogUsersToFile = CBoolean(Outstring)
            End If
        End If

        If DemoType = 0 And Not ViewerVersion Then
            Instring = "UseOldVRDMethods"
            GetInputLine(Instring, IsRead, Outstring, ErrLocation)
            If IsRead > 0 Then
                UseOldVRDMethods = CBoolean(Outstring)
            End If
        End If

        If DemoType = 0 And Not ViewerVersion Then
            Instring = "ShowSolutionsGraph"
            GetInputLine(Instring, IsRead, Outstring, ErrLocation)
            If IsRead > 0 Then
                ShowSolutionsGraph = CBoolean(Outstring)
            End If
        End If

        ' From here through ShowPumpSystemCurveExplanation, a missing key ends the routine when
        ' AllRequired is nonzero. With Option Strict Off, IsRead = 0 gives True, which And widens
        ' to -1. With AllRequired = -1 the result is -1 and the Sub exits; with 0 the result is 0
        ' and reading continues. An early exit skips every later key, including the roughness
        ' reset.
        Instring = "HideForceSummaryInOutput"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        'If not read and we don't want to support backward compatibility, get
        'on with it!
        If IsRead = 0 And AllRequired Then Exit Sub
        If IsRead > 0 Then
            HideForceSummaryInOutput = CBoolean(Outstring)
        End If

        Instring = "WriteOutputForceSetNum"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        'If not read and we don't want to support backward compatibility, get
        'on with it!
        If IsRead = 0 And AllRequired Then Exit Sub
        If IsRead > 0 Then
            WriteOutputForceSetNum = CInteger(Outstring, False)
        End If

        Instring = "WriteForceCalcDetails"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        'If not read and we don't want to support backward compatibility, get
        'on with it!
        If IsRead = 0 And AllRequired Then Exit Sub
        If IsRead > 0 Then
            WriteForceCalcDetails = CInteger(Outstring, False)
        End If

        Instring = "ShowPFAFilterOption"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        'If not read and we don't want to support backward compatibility, get
        'on with it!
        If IsRead = 0 And AllRequired Then Exit Sub
        If IsRead > 0 Then
            ShowPFAFilterOption = CBoolean(Outstring)
        End If

        Instring = "ShowPumpSystemCurveExplanation"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        'If not read and we don't want to support backward compatibility, get
        'on with it!
        If IsRead = 0 And AllRequired Then Exit Sub
        If IsRead > 0 Then
            ShowPumpSystemCurveExplanation = CBoolean(Outstring)
        End If
        ' From this key on, a missing entry never ends the routine; each key is simply skipped
        ' when absent.
        Instring = "ShowMisaVoMenu"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            ShowMisaVoMenu = CBoolean(Outstring)
        End If
        Instring = "EnableMisaVoFeatures"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            EnableMisaVoFeatures = CBoolean(Outstring)
        End If

        ' The value is stored in feet, so an entry of 0.0018 inches becomes 0.00015 feet. Unlike
        ' the other keys, a missing entry is not ignored: -1 is written, replacing any earlier
        ' value.
        Instring = "UserATKFRoughnessInch"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            UserATKFRoughnessFeet = CSingle(Outstring, False, False) / 12
        Else
            UserATKFRoughnessFeet = -1
        End If

        Instring = "HideAllAnnotations"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            HideAllAnnotations = CBoolean(Outstring)
        End If

        Instring = "DontLPFForcingFunction"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            DontLPFForcingFunction = CBoolean(Outstring)
        End If

        Instring = "GroveFlexFlo"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            GroveFlexFlo = CBoolean(Outstring)
        End If

        Instring = "AllowSteadyTransientMismatch"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            AllowSteadyTransientMismatch = CBoolean(Outstring)
        End If

        Instring = "ShowStaggeredGrid"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            ShowStaggeredGrid = CBoolean(Outstring)
        End If

        Instring = "UseControlValveOverrides"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            UseControlValveOverrides = CBoolean(Outstring)
        End If

        Instring = "TVSimpleType"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            TVSimpleType = CInteger(Outstring, False)
        End If

        Instring = "InfinitePipeMethod"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            InfinitePipeMethod = CInteger(Outstring, False)
        End If

        ' Read as a double, while the other numeric keys here are read as integers, apart from the
        ' roughness, which is read as a single.
        Instring = "RSecTriggerRelTolerance"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            RSecTriggerRelTolerance = CDouble(Outstring, False, False)
        End If

        Instring = "ShowUserLogMessages"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            ShowUserLogMessages = CBoolean(Outstring)
        End If

        Instring = "ShowAnnotationsInCurrentScenario"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            ShowAnnotationsInCurrentScenario = CBoolean(Outstring)
        End If

        ' The duplicate-handling keys are read independently of one another, and nothing here
        ' checks them against each other.
        Instring = "IgnoreDuplicateOjects"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            IgnoreDuplicateOjects = CBoolean(Outstring)
        End If
        Instring = "IncrementDuplicateOjects"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            IncrementDuplicateOjects = CBoolean(Outstring)
        End If
        ' IncrementObjTagBy is read as an integer like the other numeric keys and keeps its
        ' previous value when absent.
        Instring = "IncrementObjTagBy"
        GetInputLine(Instring, IsRead, Outstring, ErrLocation)
        If IsRead > 0 Then
            IncrementObjTagBy = CInteger(Outstring, False)
        End If
    End Sub


End Module
