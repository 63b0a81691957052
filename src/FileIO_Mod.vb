' Reads and writes preference settings kept in the INI file. Protection mode and key type go
' through the Windows private-profile string calls, while transient control and graph preferences
' are read by scanning the file sequentially under a section heading. Each read routine opens the
' file with FreeFile and FileOpen, finds its heading through LoadHeadingData, and then has a field
' reader request each keyword in a fixed order through GetInputLine. If that fails before end of
' file, the user is told and defaults are loaded. Write_INI_Graph rewrites the INI through a
' temporary file, replacing only the graph section, then copies the result back and backs it up.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports System.IO
Imports System.Text
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports System.Math
Imports EPAModule
Imports AFTSupport

Partial Module FileIO_Mod


    Private ExcelExportTransFile() As TransientOutputFile
    Private NumExcelExportTransFiles As Int32

    '********************************************************************************************************
    '************************************************ INI FILE VARIABLES ************************************
    '********************************************************************************************************

    Friend LastEPAImportDirectory As String = "", LastPCFImportDirectory As String = "", LastCNFImportDirectory As String = "", LastGISImportDirectory As String = ""

    Friend ThreadedSaveStatus As ThreadedSaveState = ThreadedSaveState.NotInProgress

    '********************************************************************************************************
    '********************************************** INI: FILE ROUTINES **************************************
    '********************************************************************************************************

    ''' <summary>
    ''' Gets the protection mode from the ini file
    ''' </summary>
    ''' <returns>the last protection mode</returns>
    Friend Function Get_INI_LastProtection(ByRef CheckType As logfileTypeEnum) As protectmodeEnum
        Dim NewValue As Int32
        ' The builder's capacity is passed as the buffer size, so a stored value longer than 128
        ' characters cannot be returned in full.
        Dim StrObj As New System.Text.StringBuilder(128)
        Dim ReturnVal As Int32

        ' Each listed protection kind reads its own key in the PROTECTION TYPE section, and a
        ' missing key yields the default text "-1"; the GSC and XTS cases read nothing, so StrObj
        ' stays empty for them.
        Select Case CheckType
            Case logfileTypeEnum.logfileApp
                ReturnVal = GetPrivateProfileString("PROTECTION TYPE", "App Protection", "-1", StrObj, StrObj.Capacity, INI_FileName)
            Case logfileTypeEnum.logfileSSL
                ReturnVal = GetPrivateProfileString("PROTECTION TYPE", "SSL Protection", "-1", StrObj, StrObj.Capacity, INI_FileName)
            Case logfileTypeEnum.logfilePFA
                ReturnVal = GetPrivateProfileString("PROTECTION TYPE", "PFA Protection", "-1", StrObj, StrObj.Capacity, INI_FileName)
            Case logfileTypeEnum.logfileChempak
                ReturnVal = GetPrivateProfileString("PROTECTION TYPE", "Chempak Data Protection", "-1", StrObj, StrObj.Capacity, INI_FileName)
            Case logfileTypeEnum.logfileGSC
            Case logfileTypeEnum.logfileXTS
        End Select

        NewValue = CInt(StrObj.ToString)
        ' Any value of -1 or below maps to no protection, so the default "-1" returns
        ' protectmodeNoProtection, while a stored "2" returns the enum member whose value is 2.
        If NewValue > -1 Then
            Return CType(NewValue, protectmodeEnum)
        Else
            Return protectmodeEnum.protectmodeNoProtection
        End If
    End Function

    ''' <summary>
    ''' Reads the App Key Type key that Write_INI_LastProtection writes only in USB key mode; when
    ''' it is absent the default "-1" is read.
    ''' </summary>
    Friend Function Get_INI_LastKeyType() As aftHASPKeyType
        Dim NewValue As Int32
        Dim StrObj As New System.Text.StringBuilder(128)
        Dim ReturnVal As Int32

        ReturnVal = GetPrivateProfileString("PROTECTION TYPE", "App Key Type", "-1", StrObj, StrObj.Capacity, INI_FileName)
        NewValue = CInt(StrObj.ToString)
        ' Any negative value collapses to -1, so a stored "-5" returns the same result as a
        ' missing key, cast to aftHASPKeyType.
        If NewValue > CInt(-1) Then
            Return CType(NewValue, aftHASPKeyType)
        Else
            Return CType(-1, aftHASPKeyType)
        End If
    End Function

    ''' <summary>
    ''' Fills the passed structure from the [TRANSIENT CONTROL] section of the INI file, keeping
    ''' each field's existing value when its keyword is absent.
    ''' </summary>
    Public Sub Read_INI_TransientControlPreferences(ByRef LocalTransientControlUDT As ComponentData.TransientControlStyle)

        '**************************************************DESCRIPTION LOCAL VARIABLES**********************************
        '*                                                                                                             *
        '* AllRequired        Integer           Variable to keep track if all fields needed havent been set yet      *
        '* ErrMessage         String            Passes to the error handling routine the current line of read        *
        '* ErrLocation        String            Error message shown to the user                                      *
        '* ExpectedKeyword    String            Expected keyword                                                     *
        '* SourceFile         Integer           The file handle of the file being read from                          *
        '*                                                                                                             *
        '********************************************************************************************************

        Dim ExpectedKeyword, ErrMessage, ErrLocation As String
        Dim SourceFile, AllRequired As Int32

        ExpectedKeyword = "[TRANSIENT CONTROL]"

        ErrMessage = "Opening " & INI_FileName

        ' FreeFile supplies an unused file number, and the shared open lets other readers keep the
        ' INI open at the same time.
        SourceFile = FreeFile()
        FileOpen(SourceFile, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

        ' The code treats AllRequired left at 0 as "heading not found" and any other value as
        ' found.
        Call ModelFileRead_Mod.LoadHeadingData(SourceFile, ExpectedKeyword, AllRequired)

        If AllRequired = 0 Then

            ErrMessage = "Can't find heading " & ExpectedKeyword

        Else

            ' AllRequired is reset to 0 right before the test below, so once the heading is found,
            ' that test always takes the Else branch: the file is closed and the routine returns.
            AllRequired = 0

            Call ReadTransientControlFromFile(LocalTransientControlUDT, ErrMessage)

            ' The empty Then branch falls through to the error report; as written, it is reached
            ' only when the heading was missing.
            If AllRequired And Not String.IsNullOrEmpty(ErrMessage) Then
            Else
                FileClose(SourceFile)
                Exit Sub
            End If

        End If

        ' The warning and the reset to defaults happen only when reading stopped before end of
        ' file; at end of file the file is simply closed.
        If EOF(SourceFile) = False Then

            ErrLocation = "Error reading " & INI_FileName & " custom Transient Control preferences. "
            ErrLocation = ErrLocation & AFTAppName & " default Transient Control preferences were used."
            If Not String.IsNullOrEmpty(ErrMessage) Then
                ErrLocation = ErrLocation & vbCrLf & ErrMessage
            End If

            ShowMessage(ErrLocation)

            ' The defaults are loaded into the module-level TransientControl, not into
            ' LocalTransientControlUDT.
            Call LoadTransientControlDefaults(TransientControl)

        End If

        FileClose(SourceFile)

    End Sub

    ''' <summary>
    ''' Reads the transient control keywords in a fixed order into LocalUDT. Because the local
    ''' AllRequired stays 0, every early-exit test below is false, so a missing keyword only leaves
    ''' that field unchanged.
    ''' </summary>
    Public Sub ReadTransientControlFromFile(ByRef LocalUDT As ComponentData.TransientControlStyle, ByRef ErrLocation As String)
        '
        Dim InputValue As String
        Dim ReturnCode, AllRequired As Int32
        '
        AllRequired = 0
        ReturnCode = 0
        ' ErrLocation is cleared first so the caller can tell from an empty string that no reader
        ' error was recorded.
        ErrLocation = ""
        '
        Call GetInputLine("Start Time", ReturnCode, InputValue, ErrLocation)
        ' A ReturnCode above zero means the keyword was found and InputValue holds its text; the
        ' same test-then-assign pattern repeats for every keyword below.
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.StartTime = CSingle(InputValue, True, False)
        '
        Call GetInputLine("Stop Time", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.StopTime = CSingle(InputValue, True, False)
        '
        Call GetInputLine("TimeUnits", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.TimeUnits = InputValue
        '
        'Set the StartTimeSeconds, StopTimeSeconds, and TimeStepSeconds
        LocalUDT.StartTimeSeconds = LocalUDT.StartTime * Convert_to_seconds(LocalUDT.TimeUnits)
        LocalUDT.StopTimeSeconds = LocalUDT.StopTime * Convert_to_seconds(LocalUDT.TimeUnits)
        LocalUDT.TimeStepSeconds = LocalUDT.TimeStep * Convert_to_seconds(LocalUDT.TimeStepUnits)
        '
        Call GetInputLine("Frequency", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.Frequency = CInteger(InputValue, False)
        '
        Call GetInputLine("ModelCavitation", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.CavitationModel = CInteger(InputValue, False)
        ' A CavitationModel of -1, whether read from the file or already held, is replaced with
        ' model 1.
        If LocalUDT.CavitationModel = -1 Then LocalUDT.CavitationModel = 1
        '
        Call GetInputLine("Psi", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.PSI = CSingle(InputValue, True, False)
        LocalUDT.PSI = 0.5 'in Transient control, always code Psi to 0.5 to force void dilation correction to be on.  This allows Hammer to void expand according to the completion of a transient - not statically to 10% absolute
        '
        Call GetInputLine("VoidFraction", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.VoidFraction = CSingle(InputValue, True, False)
        '
        Call GetInputLine("VoidFractionPressure", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.VoidFractionReferencePressure = CSingle(InputValue, True, False)
        '
        Call GetInputLine("VoidFractionPressureUnits", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.VoidFractionReferencePressureUnits = InputValue
        ' The psia copy is refreshed only when the unit text is recognised; otherwise
        ' VoidReferencePressurePSIA keeps its previous value.
        If UnitsExist(LocalUDT.VoidFractionReferencePressureUnits) Then
            LocalUDT.VoidReferencePressurePSIA = ConvertPressure(LocalUDT.VoidFractionReferencePressure, LocalUDT.VoidFractionReferencePressureUnits, "psia")
        End If
        '
        Call GetInputLine("VariableResistance", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        ' The stored integer is cast straight to the enum with no range check.
        If ReturnCode > 0 Then LocalUDT.TransientFrictionModel = CType(CInteger(InputValue, False), transientFrictionModelEnum)
        '
        Call GetInputLine("UseThreads", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.UseThreads = CInteger(InputValue, False)
        '
        Call GetInputLine("NumPipeTransientThreads", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.NumPipeTransientThreads = CInteger(InputValue, False)
        '
        Call GetInputLine("NumPipeCalcThreads", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.NumPipeCalcThreads = CInteger(InputValue, False)
        '
        Call GetInputLine("StopOnArtificialTransient", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.StopOnArtificialTransient = CInteger(InputValue, False)
        '
        Call GetInputLine("Criteria", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.ArtificialTransientCriteria = CSingle(InputValue, True, False)
        '
        Call GetInputLine("CriteriaFlowMin", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.ArtificialTransientMinFlowCriteria = CSingle(InputValue, True, False)
        '
        Call GetInputLine("CriteriaFlowMinUnits", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.ArtificialTransientMinFlowCriteriaUnits = InputValue
        '
        Call GetInputLine("TotalSteps", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.TotalTimeSteps = CInteger(InputValue, False)
        '
        Call GetInputLine("CavitationPressureType", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.CavitationPressureType = CType(CInteger(InputValue, False), StagStaticTypeEnum)
        '
        Call GetInputLine("CheckpointWriteAtEndOfRun", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        ' The checkpoint-at-end flag is stored as text and converted with CBoolean, unlike the
        ' integer flags above.
        If ReturnCode > 0 Then LocalUDT.CheckpointWriteAtEndOfRun = CBoolean(InputValue)
        '
        Call GetInputLine("CheckpointOnErrorFileLimit", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.CheckpointOnErrorFileLimit = CInteger(InputValue, False)
        '
        Call GetInputLine("CheckpointCreateAtTime", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        ' The four checkpoint option keywords all map to the CheckpointDiagFreq enum, each paired
        ' with a value read right after it.
        If ReturnCode > 0 Then LocalUDT.CheckpointCreateAtTimeOpt = CType(CInteger(InputValue, False), ComponentData.CheckpointDiagFreq)
        '
        Call GetInputLine("CheckpointSpecifiedTime", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        ' The checkpoint time is kept as a Double while the other times are Singles.
        If ReturnCode > 0 Then LocalUDT.CheckpointSpecifiedTime = CDouble(InputValue, False, False)
        '
        Call GetInputLine("CheckpointSpecifiedTimeUnits", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.CheckpointSpecifiedTimeUnits = InputValue
        '
        Call GetInputLine("CheckpointCreateAtStep", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.CheckpointCreateAtStepOpt = CType(CInteger(InputValue, False), ComponentData.CheckpointDiagFreq)
        '
        Call GetInputLine("CheckpointSpecifiedStep", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.CheckpointSpecifiedStep = CInteger(InputValue, False)
        '
        '
        Call GetInputLine("CheckpointCreateAtPeriodicStep", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.CheckpointCreateAtPeriodicStepOpt = CType(CInteger(InputValue, False), ComponentData.CheckpointDiagFreq)
        '
        Call GetInputLine("CheckpointSpecifiedStepInterval", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.CheckpointSpecifiedStepInterval = CInteger(InputValue, False)
        '
        Call GetInputLine("CheckpointCreateForFinalSteps", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.CheckpointCreateForFinalStepsOpt = CType(CInteger(InputValue, False), ComponentData.CheckpointDiagFreq)
        '
        Call GetInputLine("CheckpointSpecifiedFinalStepCount", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then LocalUDT.CheckpointSpecifiedFinalStepCount = CInteger(InputValue, False)
        '
    End Sub

    ''' <summary>
    ''' Records the current protection modes in the INI file; zero modes are not written, and the
    ''' key type is written only for USB key protection.
    ''' </summary>
    Private Sub Write_INI_LastProtection()
        Dim ReturnCode As Integer
        Dim ErrMessage As String

        If ProtectionMode <> 0 Then
            ReturnCode = WritePrivateProfileString("PROTECTION TYPE", "App Protection", ToSTR(CInt(ProtectionMode)), INI_FileName)
            ' WritePrivateProfileString returns 0 on failure, and any failed write jumps to the
            ' shared warning without attempting the remaining writes.
            If ReturnCode = 0 Then GoTo ExitPt0
            If ProtectionMode = protectmodeEnum.protectmodeUSBKey Then
                ReturnCode = WritePrivateProfileString("PROTECTION TYPE", "App Key Type", ToSTR(CInt(AppKeyType)), INI_FileName)
                If ReturnCode = 0 Then GoTo ExitPt0
            End If
        End If

        If ChempakProtectionMode <> 0 Then
            ReturnCode = WritePrivateProfileString("PROTECTION TYPE", "Chempak Data Protection", ToSTR(CInt(ChempakProtectionMode)), INI_FileName)
            If ReturnCode = 0 Then GoTo ExitPt0
        End If
        ' The normal path leaves here so the warning below runs only through the GoTo.
        Exit Sub

ExitPt0:
        ErrMessage = "Updating INI file with last protection type failed - this is typically caused by a write protected file. Please contact your network administrator."
        ShowMessage(ErrMessage, , MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Loads graph preferences. SourceType 1 first tries a database file chosen by GetDBDefault for
    ''' section 21, and SourceType 0 reads the INI file after loading defaults.
    ''' </summary>
    Public Sub Read_INI_GraphPrefences(ByVal SourceType As Integer)
        Dim ExpectedKeyword, ErrMessage, ErrLocation As String
        Dim SourceFile, AllRequired As Int32
        Dim ProtectionLevel As Int32
        Dim SourceLocation As Int32
        Dim DBFileName As String

        If SourceType = 1 Then
            Call GetDBDefault(21, ProtectionLevel, SourceLocation)
            ' Protection levels 0 and 2 switch to the INI path; only level 1 opens the database
            ' check file for reading.
            Select Case ProtectionLevel
                Case 0, 2
                    SourceType = 0
                Case 1
                    DBFileName = DatabaseObj(SourceLocation).CheckDBFileName
                    ErrMessage = "Opening " & DBFileName & " file"
                    SourceFile = FreeFile()
                    FileOpen(SourceFile, DBFileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
            End Select
        End If

' The database branch jumps back here with SourceType set to 0 when its file lacks the heading, so
' the INI is read instead.
NoLocation:

        If SourceType = 0 Then
            ErrMessage = "Opening " & INI_FileName
            ' Defaults are loaded before reading, so keywords missing from the INI keep their
            ' default values.
            Call LoadGraphPreferenceDefaults()
            SourceFile = FreeFile()
            FileOpen(SourceFile, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        End If

        'create and check for heading
        ExpectedKeyword = DatabaseObj(1).GetDBSectionHeader(21, False)

        Call LoadHeadingData(SourceFile, ExpectedKeyword, AllRequired)

        ' A missing heading in the INI records an error; a missing heading in the database file
        ' closes that file and retries against the INI.
        If AllRequired = 0 Then
            'was read from db and not found then use defaults defined in ini

            If SourceType = 0 Then

                ErrMessage = "Can't find heading " & DatabaseObj(1).GetDBSectionHeader(21, False)
            Else
                FileClose(SourceFile)
                SourceType = 0
                GoTo NoLocation
            End If
        Else
            AllRequired = 0

            Call GraphPreferencesRead(AllRequired, ErrMessage)

            ' AllRequired was just reset to 0, so this test is false and the flow symbol section
            ' is always read after the graph preferences.
            If AllRequired And Not String.IsNullOrEmpty(ErrMessage) Then
            Else
                Call WorkspaceFlowSymbolRead(AllRequired, ErrMessage)

                If AllRequired And Not String.IsNullOrEmpty(ErrMessage) Then
                Else
                    ' Closing and returning here is the normal path once both readers have run.
                    FileClose(SourceFile)
                    Exit Sub
                End If
            End If
        End If

        ' Errors are reported and defaults restored only when reading stopped before end of file.
        If EOF(SourceFile) = False Then

            ErrLocation = "Error reading " & INI_FileName & " custom graph preferences. "
            ErrLocation = ErrLocation & AppName & " default graph preferences were used."
            If Not String.IsNullOrEmpty(ErrMessage) Then
                ErrLocation = ErrLocation & vbCrLf & ErrMessage
            End If

            ShowMessage(ErrLocation)

            Call LoadGraphPreferenceDefaults()

        End If

        FileClose(SourceFile)

    End Sub

    ''' <summary>
    ''' Writes the graph preference lines to an already open file in the keyword format that
    ''' GraphPreferencesRead expects.
    ''' </summary>
    Public Sub SaveGraphPreferences(ByRef FileNum As Int32)
        ' In EXE mode any write error is skipped and the next line is attempted.
        If EXE_Mode Then On Error Resume Next
        Dim J As Int32

        With GraphPreference
            PrintLine(FileNum, "Palette=" & ToSTR(.Palette))
            ' The colour is saved as an OLE colour integer, which GraphPreferencesRead turns back
            ' with ColorTranslator.FromOle.
            PrintLine(FileNum, "BackgroundColor=" & ToSTR(System.Drawing.ColorTranslator.ToOle(.BackgroundColor)))

            Print(FileNum, "GraphLineThickness=")
            ' Writes ten thicknesses, each followed by a comma, as in
            ' "GraphLineThickness=1,1,2,...,1," with a trailing comma.
            For J = 1 To 10
                Print(FileNum, ToSTR(.GraphLineThickness(J)) & ",")
            Next
            PrintLine(FileNum, "")

            ' The GraphLineColor keyword is written with an empty value.
            Print(FileNum, "GraphLineColor=")
            PrintLine(FileNum, "")

        End With

    End Sub

    ''' <summary>
    ''' Reads the graph keywords that SaveGraphPreferences writes, plus CurrentGraphFormat, into
    ''' GraphPreference and module state.
    ''' </summary>
    Public Sub GraphPreferencesRead(ByRef AllRequired As Int32, ByRef ErrLocation As String)

        'Input:  AllRequired determines if every variable is required to be found (1 = All, 0 = Optional)

        Dim UDTCounter As Integer
        Dim LineCounter As Integer
        Dim InputValue As String
        Dim ReturnCode As Int32
        Dim DataReturnCode As Int32
        Dim SepChar As Int32
        Dim TempSingle() As Single = New Single(4) {}

        SepChar = 0
        ReturnCode = 0
        ErrLocation = ""

        Call GetInputLine("Palette", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then GraphPreference.Palette = CInteger(InputValue, False)

        Call GetInputLine("BackgroundColor", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then GraphPreference.BackgroundColor = System.Drawing.ColorTranslator.FromOle(CInteger(InputValue, False))

        'Read Graph Line Thickness data
        UDTCounter = 0
        Call GetInputLine("GraphLineThickness", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        If ReturnCode > 0 Then
            ' All ten thicknesses come from the single GraphLineThickness line. UDTCounter, reset
            ' to 0 just before, is shared across the ten GetIntegerData calls, with separator type
            ' 0.
            For LineCounter = 1 To 10
                GetIntegerData(InputValue, UDTCounter, CType(SepChar, sepTypeEnum), GraphPreference.GraphLineThickness(LineCounter), DataReturnCode)
            Next
        End If

        UDTCounter = 0
        ' Only the presence of GraphLineColor is checked; its value is not applied.
        Call GetInputLine("GraphLineColor", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub

        Call GetInputLine("CurrentGraphFormat", ReturnCode, InputValue, ErrLocation)
        If (ReturnCode = 0) And AllRequired Then Exit Sub
        ' The format is stored on one INI line with character code 21 in place of each line break,
        ' and it is expanded back to CRLF here.
        If ReturnCode > 0 Then CurrentGraphFormat = InputValue.Replace(Convert.ToChar(21), vbCrLf)

        ' When the keywords are optional, any recorded reader error is discarded so the caller
        ' sees success.
        If Not AllRequired Then ErrLocation = ""

    End Sub

    ''' <summary>
    ''' Rewrites the INI file with fresh graph settings. It copies everything up to the graph
    ''' header, writes the new settings, skips the old section, and copies the rest.
    ''' </summary>
    Friend Sub Write_INI_Graph()
        Dim CurrentLine As String, TempFile As String, FileHeader As String
        Dim InFile As IO.StreamReader
        Dim OutFile As IO.StreamWriter

        ' The rewrite goes to a temporary file first, so the INI is replaced only after the whole
        ' new text has been written.
        TempFile = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)

        Try
        OutFile = New IO.StreamWriter(TempFile, False, System.Text.Encoding.Default)
        InFile = New IO.StreamReader(INI_FileName, System.Text.Encoding.Default)
        CurrentLine = ""

        FileHeader = DatabaseObj(1).GetDBSectionHeader(21, False)

        ' Lines are copied trimmed up to and including the graph header. Under Option Compare Text
        ' the header match ignores case, and if no header exists the whole file is copied.
        While Not (ToUpperAFT(CurrentLine) = FileHeader Or InFile.EndOfStream)
            CurrentLine = InFile.ReadLine()
            CurrentLine = CurrentLine.Trim()
            OutFile.WriteLine(CurrentLine)
        End While

        ' When the graph header was never found, a blank line and a new header are appended
        ' before the settings.
        If ToUpperAFT(CurrentLine) <> FileHeader Then
            OutFile.WriteLine()
            OutFile.WriteLine(FileHeader)
        End If

        ' SaveGraphConfig writes the new settings right after the header, followed by a blank
        ' line.
        Call SaveGraphConfig(OutFile)
        OutFile.WriteLine()

        CurrentLine = ""
        ' Old graph lines are discarded until the next line starting with "["; these lines are not
        ' trimmed, so an indented header is not recognised here.
        While Not ((String.IsNullOrEmpty(CurrentLine) = False AndAlso CurrentLine.Substring(0, 1) = "[") Or InFile.EndOfStream())
            CurrentLine = InFile.ReadLine()
        End While

        ' The following section's header is written first, and then every remaining line is copied
        ' trimmed.
        If String.IsNullOrEmpty(CurrentLine) = False AndAlso CurrentLine.Substring(0, 1) = "[" Then
            OutFile.WriteLine(CurrentLine)
            CurrentLine = ""
            While InFile.EndOfStream() = False
                CurrentLine = InFile.ReadLine()
                CurrentLine = CurrentLine.Trim()
                OutFile.WriteLine(CurrentLine)
            End While
        End If

        Finally
            ' Both streams are closed even after an error, so the temporary file is released
            ' before it is copied.
            If OutFile IsNot Nothing Then OutFile.Close()
            If InFile IsNot Nothing Then InFile.Close()
        End Try

        ' The temporary file overwrites the INI and is then deleted, and a backup of the new INI
        ' is made afterwards.
        FileCopy(TempFile, INI_FileName)
        Kill(TempFile)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
    End Sub

End Module
