Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.Utils.HtmlFormatting.Markup
Imports DevExpress.Utils.Levenshtein
Imports DevExpress.XtraSpreadsheet.Commands
Imports System.IO
Imports System.Runtime.InteropServices

Partial Module FileIO_Mod
	
#Region "FileIO_Mod - Part 4. VR Group Parameters"
    ' *******************************************************************************************
    '   ReadVRGroupParametersFromFileAndLoadVRObj()
    ' -------------------------------------------------------------------------------------------
    '   This function reads from the input line for the specified output group and sets the
    '   appropriate values in the ParamGroup() udt. Each output group uses an entry of the form:
    '   VRAllInputParams = (All Input Param ID's)...
    '   VRAllOutputParams = (All Input Param ID's)...
    ' -------------------------------------------------------------------------------------------
    '   Date    09/10/04
    ' *******************************************************************************************
    Friend Function ReadVRGroupParametersFromFileAndLoadVRObj(ByRef LocalVRDataUDT As Graphics.VisualPrefInfo, GroupEnum As CodeBase.ComponentData.OutputParamGroupEnum, GroupName As String, NUM_PARAMS As Integer, VRMode As Graphics.VRModeEnum, AllRequired As Boolean) As Boolean
        ' Reads the data-order line and the optional units line for one group and one report mode,
        ' then keeps only IDs that are in range and not hidden. Returns False only when a required
        ' line is missing or the order line cannot be parsed.
        Dim NumDataRead As Integer
        Dim DataString As String
        Dim UnitsString As String
        ' These buffers hold indices 0 to 100, and index 1 carries the count, so the order line
        ' has room for at most 99 IDs.
        Dim TempArrayofParamID(100) As Integer
        Dim TempArrayOfParamUnit(100) As String
        Dim NumParamInDataOrder As Integer
        Dim NoneUnitsFlag As Boolean
        Dim ErrorMsg As String
        Dim ErrorCode As Integer
        Dim NumParamAvail() As Integer
        Dim ParamIDArray(,) As Integer
        Dim ParamUnitsArray(,) As String
        Dim ParamGroup() As OutputParameter
        Dim IOName As String
        Dim TransientName As String = ""
        Dim RowNum As Integer

        NumParamAvail = LocalVRDataUDT.GetVRNumGroupArray(GroupEnum)
        ParamIDArray = LocalVRDataUDT.GetVRParamIDGroupArray(GroupEnum)
        ParamUnitsArray = LocalVRDataUDT.GetVRUnitsGroupArray(GroupEnum)

        ParamGroup = ComponentData.GetOutputParamGroupFromGroupNumber(GroupEnum)

        ' RowNum selects the report row: 0 for input, 1 for steady output, 2 for transient output.
        ' For a group named Pipe in transient mode, the keys read are VRTransientPipeOutput and
        ' VRTransientPipeOutputUnits.
        Select Case VRMode
            Case Graphics.VRModeEnum.ModeInput
                IOName = "Input"
                RowNum = 0
            Case Graphics.VRModeEnum.ModeSteadyOutput
                IOName = "Output"
                RowNum = 1
            Case Graphics.VRModeEnum.ModeTransientOutput
                IOName = "Output"
                TransientName = "Transient"
                RowNum = 2
        End Select

        Call GetInputLine("VR" & TransientName & GroupName & IOName, NumDataRead, DataString, ErrorMsg)

        ' Check for Group Data first
        If (NumDataRead = 0 And AllRequired) Then
            ' data is required
            Return False
        End If

        If NumDataRead > 0 Then

            ' The value after the call is used below as the last index to scan, so GetIntArray
            ' must leave it pointing at the last filled element.
            NumParamInDataOrder = -1
            ErrorMsg = "Visual Report " & TransientName & GroupName & IOName & "Data Order"
            Call GetIntArray(DataString, 1, NumParamInDataOrder, TempArrayofParamID, ErrorCode, ErrorMsg, False)
            ' Nothing has been written to the group arrays yet, so a parse failure leaves them as
            ' they were.
            If (ErrorCode > 0) Then Return False      ' error fatal to input


            Call GetInputLine("VR" & TransientName & GroupName & IOName & "Units", NumDataRead, UnitsString, ErrorMsg)
            'units string is optional
            ' Check for Group Units
            If (NumDataRead = 0) Then
                NoneUnitsFlag = True        ' No Unit Data read
            Else
                NoneUnitsFlag = False

                Call GetStringArray(UnitsString, 1, NumParamInDataOrder, TempArrayOfParamUnit, ErrorCode, ErrorMsg)
                If (ErrorCode > 0) Then
                    NoneUnitsFlag = True
                End If
            End If

            ' Save the number of Parameters read data order
            NumParamAvail(RowNum) = TempArrayofParamID(1)

            ' check if parameters are allowed
            Dim NumDeleted As Integer = 0
            Dim J As Integer
            ' Rejected IDs are squeezed out, so each kept ID moves down by the number rejected
            ' before it. For TempArrayofParamID(1..5) = 4, 3, 0, 7, 5 and NUM_PARAMS 6: ID 3 goes
            ' to slot 1, ID 0 and ID 7 are rejected, ID 5 goes to slot 5-1-2 = 2, and the count
            ' becomes 4-2 = 2.
            For I As Integer = 2 To NumParamInDataOrder
                J = TempArrayofParamID(I)
                If (RowNum = 2) Then J = Math.Abs(TempArrayofParamID(I))
                If J < 1 Or J > NUM_PARAMS Then
                    NumDeleted += 1

                ElseIf ParamGroup(J).DisplayStatus < 0 Then
                    NumDeleted += 1
                Else
                    ' valid Param ID

                    ParamIDArray(RowNum, I - 1 - NumDeleted) = TempArrayofParamID(I)

                    If NoneUnitsFlag Then
                        ParamUnitsArray(RowNum, I - 1 - NumDeleted) = "None"
                    Else
                        ParamUnitsArray(RowNum, I - 1 - NumDeleted) = TempArrayOfParamUnit(I)
                    End If
                End If
            Next

            ' Only the count shrinks. Slots past the new count in ParamIDArray and ParamUnitsArray
            ' are not cleared and keep whatever they held before.
            If NumDeleted > 0 Then NumParamAvail(RowNum) -= NumDeleted

        End If
        ' True is also returned when the line is absent and not required; in that case the arrays
        ' are left unchanged.
        Return True
    End Function

#End Region

#Region "FileIO_Mod - Part 5. Solution Preferences"
    '*****************************************************************************************
    '   Read_INI_SolutionPreferences() 
    ' ----------------------------------------------------------------------------------------
    '   This routine reads the custom solution preferences from the input file.  If any
    '   information is missing, the holding variable is set to its default value and the 
    '   user is alerted that some cusom data has been inadvertently changed.
    ' ----------------------------------------------------------------------------------------
    '   To facilitate reading of this data between multiple system windows, a disassociated
    '   Solution User Type variable is used to store the information until the stored data
    '   is compared to the live data and it is determined which data should be used.
    ' ----------------------------------------------------------------------------------------
    '  Date     11/8/07   
    '*****************************************************************************************
    Public Sub Read_INI_SolutionPreferences( _
     ByRef LocalUDT As CodeBase.ComponentData.SolutionInfo)

        ' Fills LocalUDT from the [Solution Preferences] section. On a missing heading the message
        ' and defaults depend on EOF: if the heading search left the file at its end, neither is
        ' applied and LocalUDT keeps its incoming values.
        Dim locInputLine As String
        Dim Section As String
        Dim ErrorMsg As String
        Dim MsgOutput As String
        Dim LineNum As Integer
        Dim FileNum As Integer
        Dim ErrCode As Integer

        Section = "[Solution Preferences]"

        MsgOutput = "Opening " & INI_FileName        ' Set the error msg in case open fails.

        FileNum = FreeFile()
        ' Opened shared so other readers of the INI file are not locked out while this section is
        ' read.
        FileOpen(FileNum, INI_FileName, OpenMode.Input, , OpenShare.Shared)

        Call LoadHeadingData(FileNum, Section, LineNum, False, False)

        ' A missing heading falls through to ErrHandler with this message.
        If (LineNum = 0) Then
            MsgOutput = "Can't find heading " & Section
        Else
            ErrCode = 0
            Call ReadSolutionControlFromFile(LocalUDT, MsgOutput)
            If (String.IsNullOrEmpty(MsgOutput) And ErrCode) Then GoTo ErrHandler

            ' The success path closes the file and exits before the label, so no message is shown.
            FileClose(FileNum)
            Exit Sub
        End If

ErrHandler:
        ' The error message and defaults are applied only when the file is not at its end.
        If (Not EOF(FileNum)) Then

            ErrorMsg = "Error reading " & INI_FileName & " custom solution control preferences. "
            ErrorMsg = ErrorMsg & AFTAppName & " default solution control preferences were used."
            If (Not String.IsNullOrEmpty(MsgOutput)) Then ErrorMsg = ErrorMsg & vbNewLine & MsgOutput
            Call ShowMessage(ErrorMsg, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, 0)

            ' Load the system defaults
            LoadSolutionCtrlPrefDefaults(LocalUDT, False)
        End If

        ' Reached on every path through ErrHandler, so the file is always closed there.
        FileClose(FileNum)

    End Sub

    '*****************************************************************************************
    '   Read_INI_SystemDataPreferences() 
    ' ----------------------------------------------------------------------------------------
    '   This routine reads the custom solution preferences from the input file.  If any
    '   information is missing, the holding variable is set to its default value and the 
    '   user is alerted that some cusom data has been inadvertently changed.
    ' ----------------------------------------------------------------------------------------
    '   To facilitate reading of this data between multiple system windows, a disassociated
    '   Solution User Type variable is used to store the information until the stored data
    '   is compared to the live data and it is determined which data should be used.
    ' ----------------------------------------------------------------------------------------
    '  Date     02/12/14   
    '*****************************************************************************************
    Public Sub Read_INI_SystemDataPreferences(ByRef LocalUDT As CodeBase.ComponentData.SystemProperties)
        ' Same flow as Read_INI_SolutionPreferences for the [System Data Preferences] section. On
        ' error it loads LoadSystemDataATKFPrefDefaults into LocalUDT.
        Dim locInputLine As String
        Dim Section As String
        Dim ErrorMsg As String
        Dim MsgOutput As String
        Dim LineNum As Integer
        Dim FileNum As Integer
        Dim ErrCode As Integer

        Section = "[System Data Preferences]"

        MsgOutput = "Opening " & INI_FileName        ' Set the error msg in case open fails.

        FileNum = FreeFile()
        FileOpen(FileNum, INI_FileName, OpenMode.Input, , OpenShare.Shared)

        Call LoadHeadingData(FileNum, Section, LineNum, False, False)

        If (LineNum = 0) Then
            MsgOutput = "Can't find heading " & Section
        Else
            ErrCode = 0
            ' LocalUDT is filled here. The message text and defaults are used only through
            ' ErrHandler.
            Call ReadSystemDataPrefFromFile(LocalUDT, MsgOutput)  ' Macros.pas 156
            If (Not String.IsNullOrEmpty(MsgOutput) And ErrCode) Then GoTo ErrHandler

            FileClose(FileNum)
            Exit Sub
        End If

ErrHandler:
        If (Not EOF(FileNum)) Then

            ErrorMsg = "Error reading " & INI_FileName & " custom system data preferences. "
            ErrorMsg = ErrorMsg & AFTAppName & " default system data preferences were used."
            If (Not String.IsNullOrEmpty(MsgOutput)) Then ErrorMsg = ErrorMsg & vbNewLine & MsgOutput
            Call ShowMessage(ErrorMsg, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, 0)

            ' Load the system defaults
            Call LoadSystemDataATKFPrefDefaults(LocalUDT)
        End If

        FileClose(FileNum)

    End Sub

#End Region

    '*****************************************************************************************
    '   Read_INI_RuntimeEstimates() 
    ' ----------------------------------------------------------------------------------------
    '   This routine reads the runtime estimates data from the input file.  If any
    '   information is missing, the holding variable is set to its default value.
    ' ----------------------------------------------------------------------------------------
    '  Date     11/8/07   
    '*****************************************************************************************
    Public Sub Read_INI_RuntimeEstimates()
        Dim ErrorMsg As String
        Dim NumDataRead As Long
        Dim Section As String
        Dim InputLine As String
        Dim LineNum As Long
        Dim FileNum As Integer
        Dim Index As Integer

        ErrorMsg = "Opening " & INI_FileName        ' Set the error msg in case open fails.

        FileNum = FreeFile()
        FileOpen(FileNum, INI_FileName, OpenMode.Input)
        ' The count is reset before reading, so after a partial read it reflects only the entries
        ' actually loaded.
        NumberofTimePerComputation = 0                            ' ensure it is set to zero on read

        ' ReDim discards earlier estimates. Slots 1 to 10 are used and slot 0 is never filled.
        ReDim TimePerComputation(10)           ' Resize the array
        Call LoadHeadingData(FileNum, "[Runtime Estimates]", LineNum, False, False)
        If (LineNum = 0) Then
            ErrorMsg = "Can't find [Runtime Estimates] heading"
            GoTo ErrHandler
        End If

        ' Keys are "1" through "10" and are read in order. The first missing key ends the read, so
        ' with keys 1, 2, 3 and 5 present the count is 3 and key 5 is ignored.
        For Index = 1 To 10
            Call GetInputLine(CommonStrings.ToSTR(Index), NumDataRead, InputLine, ErrorMsg)
            If NumDataRead = 0 Then GoTo ErrHandler

            If NumDataRead > 0 Then

                ' The second CSingle argument is False only when the text contains the current
                ' DecimalSymbol and that symbol is not a period. In every other case it is True.
                If InputLine.IndexOf(DecimalSymbol) >= 0 And DecimalSymbol <> "." Then
                    TimePerComputation(Index) = CommonNumbers.CSingle(InputLine, False, False)
                Else
                    TimePerComputation(Index) = CommonNumbers.CSingle(InputLine, True, False)
                End If
                NumberofTimePerComputation += 1
            Else
                FileClose(FileNum)
                Exit Sub
            End If

        Next
        FileClose(FileNum)
        Exit Sub

' A missing heading or key lands here. Estimates read so far stay, and NumberofTimePerComputation
' counts them.
ErrHandler:
        FileClose(FileNum)
    End Sub

    '*****************************************************************************************
    '  Read_INI_Sectioning()
    ' ------------------------------------------------------------------------
    '   This routine gets the Sectional data from the INI file
    '     PURPOSE:
    '       The purpose of this routine is to read and store Sectioning Data.
    ' ------------------------------------------------------------------------
    '  Date     11/9/07   
    '*****************************************************************************************
    Friend Sub Read_INI_Sectioning(ByRef LocalSectioningUDT As CodeBase.ComponentData.SectioningProperties)
        Dim ErrCode As Integer
        Dim MsgOutput As String
        Dim NumDataRead As Long
        Dim Section As String
        Dim Value As String
        Dim LineNum As Long
        Dim FileNum As Integer

        ' Defaults are loaded first, so any key missing from the file, or a missing heading,
        ' leaves the default in place.
        Call LoadSectioningDefaults(LocalSectioningUDT)

        MsgOutput = "Opening " & INI_FileName
        FileNum = FreeFile()
        FileOpen(FileNum, INI_FileName, OpenMode.Input)

        Section = "[Sectioning Preferences]"
        Call LoadHeadingData(FileNum, Section, LineNum, False, False)
        If (LineNum = 0) Then
            FileClose(FileNum)
            Exit Sub
        End If

        ErrCode = 0
        Section = "ShowDetailedSearchOpt"   '1
        Call GetInputLine(Section, NumDataRead, Value, MsgOutput)
        If NumDataRead > 0 Then LocalSectioningUDT.ShowDetailedSearchOpt = CommonNumbers.CInteger(Value, False)

        ' MinSections is read only when the detailed search option is 1 and is otherwise forced to
        ' 1. This matches Write_INI_Sectioning, which writes MinSections only in that case.
        If LocalSectioningUDT.ShowDetailedSearchOpt = 1 Then
            Section = "MinSections"     '1
            Call GetInputLine(Section, NumDataRead, Value, MsgOutput)
            If NumDataRead > 0 Then LocalSectioningUDT.MinSections = CommonNumbers.CInteger(Value, False)
        Else
            LocalSectioningUDT.MinSections = 1
        End If

        Section = "MaxSections"     '1
        Call GetInputLine(Section, NumDataRead, Value, MsgOutput)
        If NumDataRead > 0 Then LocalSectioningUDT.MaxSections = CommonNumbers.CInteger(Value, False)

        Section = "MaxError"        '2
        Call GetInputLine(Section, NumDataRead, Value, MsgOutput)
        ' The separator test looks at Value, but the field is assigned only when NumDataRead is
        ' positive, so a missing key keeps its default.
        If Value.IndexOf(DecimalSymbol) >= 0 And DecimalSymbol <> "." Then
            If NumDataRead > 0 Then LocalSectioningUDT.MaxPercentageError = CommonNumbers.CSingle(Value, False, False)
        Else
            If NumDataRead > 0 Then LocalSectioningUDT.MaxPercentageError = CommonNumbers.CSingle(Value, True, False)
        End If

        Section = "PercentBandwidth"    '3
        Call GetInputLine(Section, NumDataRead, Value, MsgOutput)
        If Value.IndexOf(DecimalSymbol) >= 0 And DecimalSymbol <> "." Then
            If NumDataRead > 0 Then LocalSectioningUDT.PercentBandwidth = CommonNumbers.CSingle(Value, False, False)
        Else
            If NumDataRead > 0 Then LocalSectioningUDT.PercentBandwidth = CommonNumbers.CSingle(Value, True, False)
        End If

        Section = "PctIncrement"    '5
        Call GetInputLine(Section, NumDataRead, Value, MsgOutput)
        If Value.IndexOf(DecimalSymbol) >= 0 And DecimalSymbol <> "." Then
            If NumDataRead > 0 Then LocalSectioningUDT.PercentageIncrement = CommonNumbers.CSingle(Value, False, False)
        Else
            If NumDataRead > 0 Then LocalSectioningUDT.PercentageIncrement = CommonNumbers.CSingle(Value, True, False)
        End If

        Section = "ShowIncludePipe"  '1
        Call GetInputLine(Section, NumDataRead, Value, MsgOutput)
        If NumDataRead > 0 Then LocalSectioningUDT.ShowIncludePipe = CommonNumbers.CInteger(Value, False)

        FileClose(FileNum)
        Exit Sub

    End Sub

    '*****************************************************************************************
    '  Write_INI_SolutionPreferences() 
    ' ----------------------------------------------------------------------------------------------
    '    Purpose
    '   The purpose of this routine is to write output prefs Data to the specified file.
    '
    '    Parameters Passed
    '   Integer = Indicates which file needs to be referenced.
    '     0 = INI file
    '     5 = Solution Data
    '
    '    Global Parameters Referenced or Updated
    '   UnitsData -
    '       SolutionPrefInfo.UnitsInfo
    '       SolutionPrefInfo.DoOuputPrefs         -  Updated
    ' ----------------------------------------------------------------------------------------------
    '  Date     08/09/07
    '*****************************************************************************************
    Public Sub Write_INI_SolutionPreferences()
        ' Rewrites the INI file through a temporary copy. Lines up to the heading are copied, the
        ' heading is appended if absent, current values are written, the old section body is
        ' skipped, and the rest of the file is copied. Every copied line is trimmed.
        Dim StreamWriter As StreamWriter
        Dim StreamReader As StreamReader
        Dim FileName As String
        Dim Section As String
        Dim locInputLine As String

        Dim locPathType = FilePathObj.pathtypeEnum.pathtypeINIFile
        FileName = GetTempFileName(locPathType)
        Section = "[Solution Preferences]"

        ' Open Files for Loop Thru
        Try
        StreamWriter = New StreamWriter(FileName, False, System.Text.Encoding.Default)
        ' Both streams use Encoding.Default, the system ANSI code page, so characters in other
        ' sections pass through the rewrite unchanged.
        StreamReader = New StreamReader(INI_FileName, System.Text.Encoding.Default)

        ' Trim off leading and trailing blanks... and nulls
        ' Loop thru and find the appropriate Section
        locInputLine = ""
        ' Option Compare Text makes this heading match case-insensitive. Every line copied before
        ' the heading, and the heading itself, is written back trimmed.
        Do Until locInputLine = Section Or StreamReader.EndOfStream
            locInputLine = StreamReader.ReadLine
            locInputLine = locInputLine.Trim
            StreamWriter.WriteLine(locInputLine)
        Loop

        ' If Section has not been found then Add it at the end of the File
        If locInputLine <> Section Then
            StreamWriter.WriteLine()
            StreamWriter.WriteLine(Section)
        End If

        ' Now Make sure irrelevant lines do not exist after the Current Lines!
        ' First Write out all the Current Data
        WriteSolutionControlToFile(StreamWriter)

        ' Now Do Bypass the Section Data
        StreamWriter.WriteLine()
        locInputLine = ""
        ' Old section lines are dropped until a line whose first character is "[", so keys the
        ' writer no longer emits disappear. The test is made before trimming, so an indented
        ' heading does not end the skip.
        Do Until (Not String.IsNullOrEmpty(locInputLine) AndAlso locInputLine.Substring(0, 1) = "[") Or StreamReader.EndOfStream
            locInputLine = StreamReader.ReadLine
        Loop

        ' Copy the Rest of the Data
        If Not String.IsNullOrEmpty(locInputLine) AndAlso locInputLine.Substring(0, 1) = "[" Then
            ' This is the heading that ended the skip. It is written back before the remaining
            ' sections are copied.
            StreamWriter.WriteLine(locInputLine)
            locInputLine = ""
            Do Until StreamReader.EndOfStream
                locInputLine = StreamReader.ReadLine
                locInputLine = locInputLine.Trim
                StreamWriter.WriteLine(locInputLine)
            Loop
        End If

        Finally
        ' Both streams are closed before FileCopy, so the temporary file is complete and the INI
        ' file is no longer held open by the reader.
            If StreamWriter IsNot Nothing Then StreamWriter.Close()
            If StreamReader IsNot Nothing Then StreamReader.Close()
        End Try

        ' Copy Completed to Original File using FileCopy Command.
        FileCopy(FileName, INI_FileName)

        ' Deletes the Temporary Copied File
        Kill(FileName)
        locPathType = FilePathObj.pathtypeEnum.pathtypeINIFile
        ' Runs only after the INI file holds the new section contents.
        BackupFile(locPathType)

    End Sub

    '*****************************************************************************************
    '  Write_INI_SystemDataPreferences() 
    ' ----------------------------------------------------------------------------------------------
    '    Purpose
    '   The purpose of this routine is to write output prefs Data to the specified file.
    '
    '    Parameters Passed
    '   Integer = Indicates which file needs to be referenced.
    '     0 = INI file
    '     5 = Solution Data
    '
    '    Global Parameters Referenced or Updated
    '   UnitsData -
    '       SolutionPrefInfo.UnitsInfo
    '       SolutionPrefInfo.DoOuputPrefs         -  Updated
    ' ----------------------------------------------------------------------------------------------
    '  Most Recent Modification Date     02/12/14
    '*****************************************************************************************
    Public Sub Write_INI_SystemDataPreferences()
        ' Same rewrite as Write_INI_SolutionPreferences, using WriteSystemDataToFile for the
        ' [System Data Preferences] section.
        Dim StreamWriter As StreamWriter
        Dim StreamReader As StreamReader
        Dim FileName As String
        Dim Section As String
        Dim locInputLine As String

        Dim locPathType = FilePathObj.pathtypeEnum.pathtypeINIFile
        FileName = GetTempFileName(locPathType)

        Section = "[System Data Preferences]"

        ' Open Files for Loop Thru
        Try
        StreamWriter = New StreamWriter(FileName, False, System.Text.Encoding.Default)
        StreamReader = New StreamReader(INI_FileName, System.Text.Encoding.Default)

        ' Trim off leading and trailing blanks... and nulls
        ' Loop thru and find the appropriate Section
        locInputLine = ""
        Do Until locInputLine = Section Or StreamReader.EndOfStream
            locInputLine = StreamReader.ReadLine
            locInputLine = locInputLine.Trim
            StreamWriter.WriteLine(locInputLine)
        Loop

        ' If Section has not been found then Add it at the end of the File
        If locInputLine <> Section Then
            StreamWriter.WriteLine()
            StreamWriter.WriteLine(Section)
        End If

        ' Now Make sure irrelevant lines do not exist after the Current Lines!
        ' First Write out all the Current Data
        WriteSystemDataToFile(StreamWriter)

        ' Now Do Bypass the Section Data
        StreamWriter.WriteLine()
        locInputLine = ""
        Do Until (Not String.IsNullOrEmpty(locInputLine) AndAlso locInputLine.Substring(0, 1) = "[") Or StreamReader.EndOfStream
            locInputLine = StreamReader.ReadLine
        Loop

        ' Copy the Rest of the Data
        If Not String.IsNullOrEmpty(locInputLine) AndAlso locInputLine.Substring(0, 1) = "[" Then
            StreamWriter.WriteLine(locInputLine)
            locInputLine = ""
            Do Until StreamReader.EndOfStream
                locInputLine = StreamReader.ReadLine
                locInputLine = locInputLine.Trim
                StreamWriter.WriteLine(locInputLine)
            Loop
        End If

        Finally
            If StreamWriter IsNot Nothing Then StreamWriter.Close()
            If StreamReader IsNot Nothing Then StreamReader.Close()
        End Try

        ' Copy Completed to Original File using FileCopy Command.
        FileCopy(FileName, INI_FileName)

        ' Deletes the Temporary Copied File
        Kill(FileName)

        locPathType = FilePathObj.pathtypeEnum.pathtypeINIFile
        BackupFile(locPathType)

    End Sub

    '*****************************************************************************************
    '  Write_INI_Sectioning() 
    ' ----------------------------------------------------------------------------------------------
    '    Purpose
    '   The purpose of this routine is to write SECTIONAL prefs Data to the specified file.
    '
    ' ----------------------------------------------------------------------------------------------
    '  Date     11/9/07
    '*****************************************************************************************
    Friend Sub Write_INI_Sectioning()

        ' Same rewrite pattern for [Sectioning Preferences], with the values written inline.
        Dim StreamWriter As StreamWriter
        Dim StreamReader As StreamReader
        Dim FileName As String
        Dim Section As String
        Dim locInputLine As String

        Dim locPathType = FilePathObj.pathtypeEnum.pathtypeINIFile
        FileName = GetTempFileName(locPathType)

        ' Open Files for Loop Thru
        Try
        StreamWriter = New StreamWriter(FileName, False, System.Text.Encoding.Default)
        StreamReader = New StreamReader(INI_FileName, System.Text.Encoding.Default)

        Section = "[Sectioning Preferences]"

        ' Trim off leading and trailing blanks... and nulls
        ' Loop thru and find the appropriate Section
        locInputLine = ""
        Do Until locInputLine = Section Or StreamReader.EndOfStream
            locInputLine = StreamReader.ReadLine
            locInputLine = locInputLine.Trim
            StreamWriter.WriteLine(locInputLine)
        Loop

        ' If Section has not been found then Add it at the end of the File
        If locInputLine <> Section Then
            StreamWriter.WriteLine()
            StreamWriter.WriteLine(Section)
        End If

        ' Values are written from SectioningData, not from the record that Read_INI_Sectioning
        ' fills, so changes must reach SectioningData before this is called.
        With SectioningData

            StreamWriter.WriteLine("ShowDetailedSearchOpt= " & .ShowDetailedSearchOpt)
            ' The key is written only when the option is 1, the same condition the reader tests.
            If .ShowDetailedSearchOpt = 1 Then StreamWriter.WriteLine("MinSections= " & .MinSections)
            StreamWriter.WriteLine("MaxSections= " & .MaxSections)
            StreamWriter.WriteLine("MaxError= " & CommonNumbers.CDecimalWrite(CStr(.MaxPercentageError)))
            StreamWriter.WriteLine("PercentBandwidth=" & CommonNumbers.CDecimalWrite(CStr(.PercentBandwidth)))
            StreamWriter.WriteLine("PctIncrement= " & CommonNumbers.CDecimalWrite(CStr(.PercentageIncrement)))
            StreamWriter.WriteLine("ShowIncludePipe= " & .ShowIncludePipe)

        End With

        ' Now we do not add delete any data in the file... simply add to it.
        ' Now Do Bypass the Section Data
        locInputLine = ""
        ' Unlike the other writers, no blank line is written between this section and the next
        ' heading.
        Do Until (Not String.IsNullOrEmpty(locInputLine) AndAlso locInputLine.Substring(0, 1) = "[") Or StreamReader.EndOfStream
            locInputLine = StreamReader.ReadLine
        Loop

        ' Copy the Rest of the Data
        If Not String.IsNullOrEmpty(locInputLine) AndAlso locInputLine.Substring(0, 1) = "[" Then
            StreamWriter.WriteLine(locInputLine)
            locInputLine = ""
            Do Until StreamReader.EndOfStream
                locInputLine = StreamReader.ReadLine
                locInputLine = locInputLine.Trim
                StreamWriter.WriteLine(locInputLine)
            Loop
        End If
        Finally
            If StreamWriter IsNot Nothing Then StreamWriter.Close()
            If StreamReader IsNot Nothing Then StreamReader.Close()
        End Try

        ' Copy Completed to Original File using FileCopy Command.
        FileCopy(FileName, INI_FileName)

        ' Delete the Temporary Copied File
        Kill(FileName)

        locPathType = FilePathObj.pathtypeEnum.pathtypeINIFile
        BackupFile(locPathType)

    End Sub

    '*****************************************************************************************
    '  Write_INI_RuntimeEstimates() 
    ' ----------------------------------------------------------------------------------------------
    '    Purpose
    '   The purpose of this routine is to write runtimeestimate data to the INI file.
    '
    ' ----------------------------------------------------------------------------------------------
    '  Date     11/9/07
    '*****************************************************************************************
    Friend Sub Write_INI_RuntimeEstimates()
        ' Same rewrite pattern for [Runtime Estimates]. Keys are written as "1" up to the current
        ' count, matching the order Read_INI_RuntimeEstimates expects.
        Dim StreamWriter As StreamWriter
        Dim StreamReader As StreamReader
        Dim FileName As String
        Dim Section As String
        Dim locInputLine As String
        Dim index As Integer

        Dim locPathType = FilePathObj.pathtypeEnum.pathtypeINIFile
        FileName = GetTempFileName(locPathType)

        Section = "[Runtime Estimates]"

        ' Open Files for Loop Thru
        Try
        StreamWriter = New StreamWriter(FileName, False, System.Text.Encoding.Default)
        StreamReader = New StreamReader(INI_FileName, System.Text.Encoding.Default)

        ' Trim off leading and trailing blanks... and nulls
        ' Loop thru and find the appropriate Section
        locInputLine = ""
        Do Until locInputLine = Section Or StreamReader.EndOfStream
            locInputLine = StreamReader.ReadLine
            locInputLine = locInputLine.Trim
            StreamWriter.WriteLine(locInputLine)
        Loop

        ' If Section has not been found then Add it at the end of the File
        If locInputLine <> Section Then
            StreamWriter.WriteLine()
            StreamWriter.WriteLine(Section)
        End If

        ' With a count of zero only the heading is written. The next read then stops at key 1 and
        ' the count stays 0.
        For index = 1 To NumberofTimePerComputation
            StreamWriter.WriteLine(CommonStrings.ToSTR(index) & "= " & CommonNumbers.CDecimalWrite(CStr(TimePerComputation(index))))
        Next

        ' Now Do Bypass the Section Data
        StreamWriter.WriteLine()
        locInputLine = ""
        Do Until (Not String.IsNullOrEmpty(locInputLine) AndAlso locInputLine.Substring(0, 1) = "[") Or StreamReader.EndOfStream
            locInputLine = StreamReader.ReadLine
        Loop

        ' Copy the Rest of the Data
        If Not String.IsNullOrEmpty(locInputLine) AndAlso locInputLine.Substring(0, 1) = "[" Then
            StreamWriter.WriteLine(locInputLine)
            locInputLine = ""
            Do Until StreamReader.EndOfStream
                locInputLine = StreamReader.ReadLine
                locInputLine = locInputLine.Trim
                StreamWriter.WriteLine(locInputLine)
            Loop
        End If

        Finally
            If StreamWriter IsNot Nothing Then StreamWriter.Close()
            If StreamReader IsNot Nothing Then StreamReader.Close()
        End Try

        ' Copy Completed to Original File using FileCopy Command.
        FileCopy(FileName, INI_FileName)

        ' Delete the Temporary Copied File
        Kill(FileName)
        locPathType = FilePathObj.pathtypeEnum.pathtypeINIFile
        BackupFile(locPathType)

    End Sub

    '*****************************************************************************************
    '  WriteSolutionControlToFile() --- SP.09.055.006.ES
    ' ------------------------------------------------------------------------
    '   This routine writes the Solution Control data to the INI file
    '     PURPOSE:
    '       The purpose of this routine is to write the Solution Control 
    '       Data in the Systems Standard
    '     INPUTS:
    '               StreamWriter - The writer of the temporary INI file.
    ' ------------------------------------------------------------------------
    '  Date     8/02/07
    ' -----------------------------------------------------------------------
    '
    '   UnitsData -
    '       SolutionPrefInfo.UnitsInfo:
    '           PressureUnits
    '           FlowUnits
    '           
    ' -----------------------------------------------------------------------
    '  Most Recent Date     3/27/01
    ' -----------------------------------------------------------------------
    Private Sub WriteSolutionControlToFile(ByRef StreamWriter As StreamWriter)
        ' Absolute tolerances and temperature limits are written as value,units on one line. The
        ' units text follows the comma unchanged except for trimming on the temperature lines.
        With SolutionData
            StreamWriter.WriteLine("PresTolType= " & CommonNumbers.CDecimalWrite(ToSTR(.PressureType)))
            StreamWriter.WriteLine("PresAbsTolType= " & CommonNumbers.CDecimalWrite(ToSTR(.AbsPressureType)))
            StreamWriter.WriteLine("PresAbsTol= " & CommonNumbers.CDecimalWrite(ToSTR(.AbsPressure)) & "," & .PressureUnits)
            StreamWriter.WriteLine("PresRelTol= " & CommonNumbers.CDecimalWrite(ToSTR(.RelPressure)))
            StreamWriter.WriteLine("FlowTolType= " & CommonNumbers.CDecimalWrite(ToSTR(.FlowType)))
            StreamWriter.WriteLine("FlowAbsTolType= " & CommonNumbers.CDecimalWrite(ToSTR(.AbsFlowType)))
            StreamWriter.WriteLine("FlowAbsTol= " & CommonNumbers.CDecimalWrite(ToSTR(.AbsFlow)) & "," & .FlowUnits)
            StreamWriter.WriteLine("FlowRelTol= " & CommonNumbers.CDecimalWrite(ToSTR(.RelFlow)))
            StreamWriter.WriteLine("RelaxationType= " & CommonNumbers.CDecimalWrite(ToSTR(.RelaxationType)))
            StreamWriter.WriteLine("FlowRelaxation= " & CommonNumbers.CDecimalWrite(ToSTR(.FlowRelaxation)))
            StreamWriter.WriteLine("PresRelaxation= " & CommonNumbers.CDecimalWrite(ToSTR(.PressureRelaxation)))
            ' Both temperature limits share one units field, so the upper and lower lines always
            ' carry the same units.
            StreamWriter.WriteLine("TempLimitUpper= " & CommonNumbers.CDecimalWrite(ToSTR(.MaxTemperatureLimit)) & "," & .MaxMinTemperatureLimitUnits.Trim)
            StreamWriter.WriteLine("TempLimitLower= " & CommonNumbers.CDecimalWrite(ToSTR(.MinTemperatureLimit)) & "," & .MaxMinTemperatureLimitUnits.Trim)
            StreamWriter.WriteLine("FlowBalance= " & CommonNumbers.CDecimalWrite(ToSTR(.FlowBalance)))
            StreamWriter.WriteLine("Maximum Iterations= " & CommonNumbers.CDecimalWrite(ToSTR(.MaxIterations)))
            StreamWriter.WriteLine("Keep Iteration History= " & CommonNumbers.CDecimalWrite(ToSTR(.KeepHistory)))
            StreamWriter.WriteLine("Matrix Method= " & CommonNumbers.CDecimalWrite(ToSTR(.MatrixMethod)))
            StreamWriter.WriteLine("GS Relax= " & CommonNumbers.CDecimalWrite(ToSTR(.GSRelax)))
            ' The key AutoDetect stores MaxIterBetweenFlowChangeLowering. Renaming the key would
            ' change the file format that existing INI files use.
            StreamWriter.WriteLine("AutoDetect= " & CommonNumbers.CDecimalWrite(ToSTR(.MaxIterBetweenFlowChangeLowering)))
            StreamWriter.WriteLine("AutoRelax= " & CommonNumbers.CDecimalWrite(ToSTR(.UseAutoRelaxWhenFixed)))
            StreamWriter.WriteLine("VsmMultiplier= " & CommonNumbers.CDecimalWrite(ToSTR(.VsmMultiplier)))
        End With

    End Sub

    ''' <summary>
    ''' Enums are written as their integer values through CInt, so reordering enum members changes
    ''' the meaning of saved files. Booleans go through CBooleanWrite.
    ''' </summary>
    Private Sub WriteSystemDataToFile(ByRef StreamWriter As StreamWriter)
        With SystemData
            StreamWriter.WriteLine("KCorrectForNonnewtonian= " & CommonNumbers.CDecimalWrite(.KCorrectForNonnewtonian.ToString()))
            StreamWriter.WriteLine("KCorrectForNonnewtonianMethod= " & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(CInt(.KCorrectForNonnewtonianMethod))))
            StreamWriter.WriteLine("KCorrectForNonnewtonianJctsUsed= " & CommonNumbers.CDecimalWrite(.KCorrectForNonnewtonianJctsUsed.ToString()))
            StreamWriter.WriteLine("UseATKFInTurbulent= " & CommonNumbers.CBooleanWrite(.UseATKFInTurbulent))
            StreamWriter.WriteLine("ATKFMethod= " & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(CInt(.ATKFMethod))))
            StreamWriter.WriteLine("KCorrectForNonnewtonianApplied= " & CommonNumbers.CBooleanWrite(.KCorrectForNonnewtonianApplied))
        End With
    End Sub

    '*****************************************************************************************
    '  Write_INI_AdvancedSolutionParameters() 
    ' ----------------------------------------------------------------------------------------------
    '    Purpose
    '   The purpose of this routine is to write output prefs Data to the specified file.
    '
    '    Parameters Passed
    '   Integer = Indicates which file needs to be referenced.
    '     0 = INI file
    '     5 = Advanced Solution Data
    '
    '    Global Parameters Referenced or Updated
    '   UnitsData -
    '       SolutionPrefInfo.UnitsInfo
    '       SolutionPrefInfo.DoOuputPrefs         -  Updated
    ' ----------------------------------------------------------------------------------------------
    '  Date     08/09/07
    '*****************************************************************************************
    Public Sub Write_INI_AdvancedSolutionParameters()
        ' Same rewrite as Write_INI_SolutionPreferences for [Advanced Solution Parameters], using
        ' WriteAdvancedSolutionControlToFile.
        Dim StreamWriter As StreamWriter
        Dim StreamReader As StreamReader
        Dim FileName As String
        Dim Section As String
        Dim locInputLine As String

        Dim locPathType = FilePathObj.pathtypeEnum.pathtypeINIFile
        FileName = GetTempFileName(locPathType)
        Section = "[Advanced Solution Parameters]"

        ' Open Files for Loop Thru
        Try
        StreamWriter = New StreamWriter(FileName, False, System.Text.Encoding.Default)
        StreamReader = New StreamReader(INI_FileName, System.Text.Encoding.Default)

        ' Trim off leading and trailing blanks... and nulls
        ' Loop thru and find the appropriate Section
        locInputLine = ""
        Do Until locInputLine = Section Or StreamReader.EndOfStream
            locInputLine = StreamReader.ReadLine
            locInputLine = locInputLine.Trim
            StreamWriter.WriteLine(locInputLine)
        Loop

        ' If Section has not been found then Add it at the end of the File
        If locInputLine <> Section Then
            StreamWriter.WriteLine()
            StreamWriter.WriteLine(Section)
        End If

        ' Now Make sure irrelevant lines do not exist after the Current Lines!
        ' First Write out all the Current Data
        WriteAdvancedSolutionControlToFile(StreamWriter)

        ' Now Do Bypass the Section Data
        StreamWriter.WriteLine()
        locInputLine = ""
        Do Until (Not String.IsNullOrEmpty(locInputLine) AndAlso locInputLine.Substring(0, 1) = "[") Or StreamReader.EndOfStream
            locInputLine = StreamReader.ReadLine
        Loop

        ' Copy the Rest of the Data
        If Not String.IsNullOrEmpty(locInputLine) AndAlso locInputLine.Substring(0, 1) = "[" Then
            StreamWriter.WriteLine(locInputLine)
            locInputLine = ""
            Do Until StreamReader.EndOfStream
                locInputLine = StreamReader.ReadLine
                locInputLine = locInputLine.Trim
                StreamWriter.WriteLine(locInputLine)
            Loop
        End If

        Finally
            If StreamWriter IsNot Nothing Then StreamWriter.Close()
            If StreamReader IsNot Nothing Then StreamReader.Close()
        End Try

        ' Copy Completed to Original File using FileCopy Command.
        FileCopy(FileName, INI_FileName)

        ' Deletes the Temporary Copied File
        Kill(FileName)
        locPathType = FilePathObj.pathtypeEnum.pathtypeINIFile
        BackupFile(locPathType)

    End Sub

End Module
