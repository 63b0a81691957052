' Reads and writes solution-control settings kept in the program's INI file as "Key= value" lines.
' Each Read_INI_ entry point opens INI_FileName on a FreeFile handle and lets LoadHeadingData
' locate a bracketed section. It then hands off to a section reader, which looks each key up with
' GetInputLine and converts the text into a field of the ByRef structure it was given. When
' GetInputLine reports a LineNum of 0, that field is skipped and keeps the value the caller passed
' in. WriteAdvancedSolutionControlToFile emits the same keys that
' ReadAdvancedSolutionControlFromFile_Impulse reads back, and Read_INI_Layout applies saved window
' states and bounds directly to the application's forms.
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices

Partial Module FileIO_Mod

    ''' <summary>
    ''' Writes one "Key= value" line per field of ComponentData.TransientControl, each value passed
    ''' through ToSTR and then CDecimalWrite. The VacValve* and AllowSubAtmosphericVB keys carry the
    ''' AirValve* fields. The key spellings must stay in step with
    ''' ReadAdvancedSolutionControlFromFile_Impulse, which looks up exactly these names.
    ''' </summary>
    Private Sub WriteAdvancedSolutionControlToFile(ByRef StreamWriter As IO.StreamWriter)

        With ComponentData.TransientControl
            StreamWriter.WriteLine("CavitationPressureType= " & CDecimalWrite(ToSTR(.CavitationPressureType)))
            StreamWriter.WriteLine("VacValveRelax= " & CDecimalWrite(ToSTR(.AirValveRelax)))
            StreamWriter.WriteLine("VacValveTol= " & CDecimalWrite(ToSTR(.AirValveTol)))
            StreamWriter.WriteLine("VacValveMaxIter= " & CDecimalWrite(ToSTR(.AirValveMaxIter)))
            StreamWriter.WriteLine("AllowSubAtmosphericVB= " & CDecimalWrite(ToSTR(.AllowSubAtmosphericAirValve)))
            StreamWriter.WriteLine("PumpStartRelax= " & CDecimalWrite(ToSTR(.PumpStartRelax)))
            StreamWriter.WriteLine("PumpTripRelax= " & CDecimalWrite(ToSTR(.PumpTripRelax)))
            StreamWriter.WriteLine("ReliefValveRelax= " & CDecimalWrite(ToSTR(.ReliefValveRelax)))
            StreamWriter.WriteLine("ShowUpDownProfileValues= " & CDecimalWrite(ToSTR(.ShowUpDownProfileValues)))
            StreamWriter.WriteLine("NumDecelPoints= " & CDecimalWrite(ToSTR(.NumDecelPoints)))
            StreamWriter.WriteLine("AllowNegativeDP= " & CDecimalWrite(ToSTR(.AllowNegativeDP)))
            StreamWriter.WriteLine("ShowForceComponentsCheckboxes= " & CDecimalWrite(ToSTR(.ShowForceComponentsCheckboxes)))
            StreamWriter.WriteLine("UseDirectOverallReactionMethod= " & CDecimalWrite(ToSTR(.UseDirectOverallReactionMethod)))
        End With
    End Sub

    ''' <summary>
    ''' Loads the [Advanced Solution Parameters] section into LocalUDT. It opens its own file handle
    ''' and closes it on both exit paths, so callers never share an open position with it.
    ''' </summary>
    Public Sub Read_INI_AdvancedSolutionParameters(ByRef LocalUDT As SolutionInfo)

        'Purpose: To read in custom solution control parameters from current INI file.

        Const Heading As String = "[Advanced Solution Parameters]"
        Dim ErrMsgBoxStr As String, ErrLocation As String
        Dim InFlag As Integer, FileLen As Integer
        Dim INIFile As Integer
        ErrLocation = "Opening " & INI_FileName
        ' FreeFile hands back a file number not already in use, so this handle does not clash with
        ' one held open elsewhere.
        INIFile = FreeFile()
        FileOpen(INIFile, INI_FileName, OpenMode.Input)
        ' LoadHeadingData reports the section size in FileLen; 0 means the heading was not found,
        ' and the missing-heading text then becomes the error location.
        Call LoadHeadingData(INIFile, Heading, FileLen, False, False)
        If FileLen = 0 Then
            ErrLocation = "Can't find heading " & Heading
        Else
            InFlag = 0
            Call ReadAdvancedSolutionControlFromFile(LocalUDT, ErrLocation)
            ' InFlag stays 0, so the bitwise And gives 0 whatever ErrLocation holds. This branch
            ' therefore closes the file and returns every time the heading was found. The error
            ' block below runs only when FileLen is 0.
            If (Not String.IsNullOrEmpty(ErrLocation) And InFlag) = 0 Then
                FileClose(INIFile) 'close file to reset to beginning for next read of same file
                Exit Sub
            End If
        End If

        'error reading file
        If EOF(INIFile) = False Then
            'error description
            ErrMsgBoxStr = "Error reading " & INI_FileName & " custom advanced solution control parameters. "
            ErrMsgBoxStr += AFTAppName & " default advanced solution control parameters were used."
            If Not String.IsNullOrEmpty(ErrLocation) Then ErrMsgBoxStr += vbNewLine & ErrLocation
            ' ErrLocation, when set, is appended on its own line so the message names where
            ' reading stopped.
            Call ShowMessage(ErrMsgBoxStr, MsgBox_ButtonsEnum.OK_Button, MsgBox_IconsEnum.Critical_Icon, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
            ' Defaults replace LocalUDT only on this path, that is, when the heading is missing
            ' and the file is not at its end; on every other path LocalUDT keeps what the caller
            ' passed.
            Call LoadSolutionCtrlPrefDefaults(LocalUDT, False) 'bConvertFromSIWhenLoadDefaults should be false (dont do the si to us conversion for default values)
        End If
        FileClose(INIFile) 'close file to reset to beginning for next read of same file
    End Sub
    ''' <summary>
    ''' Clears ErrLocation so the caller sees no error, and reads no keys, so LocalUDT comes back
    ''' unchanged.
    ''' </summary>
    Private Sub ReadAdvancedSolutionControlFromFile(ByRef LocalUDT As SolutionInfo,
                                                    ByRef ErrLocation As String)
        'NOTES:
        ' 1)This sub does not flag errors.

        Dim DoErrPass1 As Integer = 0
        Dim InFlag As Integer, ErrTemp As String, iTemp As Integer

        'reset
        InFlag = 0
        ErrLocation = ""
    End Sub

    ''' <summary>
    ''' Same flow as Read_INI_AdvancedSolutionParameters, but fills a TransientControlStyle through
    ''' ReadAdvancedSolutionControlFromFile_Impulse. On the error path it only shows the message and
    ''' loads no defaults, so LocalUDT keeps the values it came in with.
    ''' </summary>
    Public Sub Read_INI_AdvancedSolutionParameters_Impulse(ByRef LocalUDT As TransientControlStyle)

        'Purpose: To read in custom solution control parameters from current INI file.

        Const Heading As String = "[Advanced Solution Parameters]"
        Dim ErrMsgBoxStr As String, ErrLocation As String
        Dim InFlag As Integer, FileLen As Integer
        Dim INIFile As Integer
        ErrLocation = "Opening " & INI_FileName
        INIFile = FreeFile()
        FileOpen(INIFile, INI_FileName, OpenMode.Input)
        Call LoadHeadingData(INIFile, Heading, FileLen, False, False)
        If FileLen = 0 Then
            ErrLocation = "Can't find heading " & Heading
        Else
            InFlag = 0
            Call ReadAdvancedSolutionControlFromFile_Impulse(LocalUDT, ErrLocation)
            ' As in the SolutionInfo version, InFlag is 0, so this test is true whenever the
            ' heading was found.
            If (Not String.IsNullOrEmpty(ErrLocation) And InFlag) = 0 Then
                FileClose(INIFile) 'close file to reset to beginning for next read of same file
                Exit Sub
            End If
        End If

        'error reading file
        If EOF(INIFile) = False Then
            'error description
            ErrMsgBoxStr = "Error reading " & INI_FileName & " custom advanced solution control parameters. "
            ErrMsgBoxStr += AFTAppName & " default advanced solution control parameters were used."
            If Not String.IsNullOrEmpty(ErrLocation) Then ErrMsgBoxStr += vbNewLine & ErrLocation
            Call ShowMessage(ErrMsgBoxStr, MsgBox_ButtonsEnum.OK_Button, MsgBox_IconsEnum.Critical_Icon, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
        End If
        FileClose(INIFile) 'close file to reset to beginning for next read of same file
    End Sub
    ''' <summary>
    ''' Reads each key written by WriteAdvancedSolutionControlToFile into the matching field of
    ''' LocalUDT. Every key follows one pattern: GetInputLine returns LineNum and the value text in
    ''' SourceString, and the field is set only when LineNum is above 0. Integers go through
    ''' CInteger, flags through CBoolean and the rest through the module's three-argument CSingle.
    ''' </summary>
    Private Sub ReadAdvancedSolutionControlFromFile_Impulse(ByRef LocalUDT As TransientControlStyle,
                                                    ByRef ErrLocation As String)
        'NOTES:
        ' 1)This sub does not flag errors.

        Dim DoErrPass1 As Integer = 0
        Dim InFlag As Integer, ErrTemp As String, iTemp As Integer

        Dim TextToFind As String, SourceString As String
        Dim LineNum As Integer

        'reset
        InFlag = 0
        ErrLocation = ""

        TextToFind = "CavitationPressureType"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        ' DoErrPass1 is 0, so "LineNum = 0 And 0" is False and a missing key never ends the read.
        ' For example, a file with no VacValveTol line still has VacValveMaxIter and the later
        ' keys read.
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.CavitationPressureType = CInteger(SourceString, False)

        TextToFind = "VacValveRelax"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.AirValveRelax = CSingle(SourceString, False, False)

        TextToFind = "VacValveTol"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.AirValveTol = CSingle(SourceString, False, False)

        TextToFind = "VacValveMaxIter"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.AirValveMaxIter = CSingle(SourceString, False, False)

        TextToFind = "AllowSubAtmosphericVB"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        ' The key ends in VB while the field it fills is AllowSubAtmosphericAirValve; only the key
        ' text has to match the file.
        If LineNum > 0 Then LocalUDT.AllowSubAtmosphericAirValve = CBoolean(SourceString)

        TextToFind = "PumpStartRelax"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.PumpStartRelax = CSingle(SourceString, False, False)

        TextToFind = "PumpTripRelax"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.PumpTripRelax = CSingle(SourceString, False, False)

        TextToFind = "ReliefValveRelax"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.ReliefValveRelax = CSingle(SourceString, False, False)

        TextToFind = "ShowUpDownProfileValues"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.ShowUpDownProfileValues = CBoolean(SourceString)

        TextToFind = "NumDecelPoints"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.NumDecelPoints = CInteger(SourceString, False)

        TextToFind = "AllowNegativeDP"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.AllowNegativeDP = CBoolean(SourceString)

        TextToFind = "ShowForceComponentsCheckboxes"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.ShowForceComponentsCheckboxes = CBoolean(SourceString)

        TextToFind = "UseDirectOverallReactionMethod"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.UseDirectOverallReactionMethod = CBoolean(SourceString)
    End Sub


    Friend Sub Write_INI_GSCPreferences()
    End Sub
    Private Sub WriteGSCPrefToFile(ByRef StreamWriter As IO.StreamWriter)
    End Sub

    ''' <summary>
    ''' Reads tolerance, relaxation, temperature-limit and iteration keys into a SolutionInfo using
    ''' the same look-up pattern. Values stored with units go through SplitValueAndUnits, which
    ''' fills both the number and its units field.
    ''' </summary>
    Private Sub ReadSolutionControlFromFile(ByRef LocalUDT As SolutionInfo,
                                            ByRef ErrLocation As String)

        Dim DoErrPass1 As Integer = 0
        Dim InFlag As Integer, ErrTemp As String, iTemp As Integer

        Dim TextToFind As String, SourceString As String
        Dim LineNum As Integer

        'reset
        InFlag = 0
        ErrLocation = ""

        TextToFind = "PresTolType"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        ' DoErrPass1 is 0 here too, so a missing key only skips its own field.
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.PressureType = CInteger(SourceString, False)

        TextToFind = "PresAbsTolType"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.AbsPressureType = CInteger(SourceString, False)

        TextToFind = "PresAbsTol"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then
            ' ErrLocation is set to a label before SplitValueAndUnits, so reading goes on only if
            ' that call leaves it empty. Otherwise the sub exits with the label naming the failed
            ' field, and every later key, from PresRelTol onward, keeps its incoming value.
            ErrLocation = "Absolute Pressure Tolerance"
            Call SplitValueAndUnits(SourceString, LocalUDT.AbsPressure, LocalUDT.PressureUnits, ErrLocation)
            If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
        End If

        TextToFind = "PresRelTol"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        ' Relative tolerances, relaxation factors and GSRelax pass True as the second CSingle
        ' argument, while VsmMultiplier passes False; keep each call's arguments as they are when
        ' adding a key.
        If LineNum > 0 Then LocalUDT.RelPressure = CSingle(SourceString, True, False)

        TextToFind = "FlowTolType"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.FlowType = CInteger(SourceString, False)

        TextToFind = "FlowAbsTolType"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.AbsFlowType = CInteger(SourceString, False)

        TextToFind = "FlowAbsTol"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then
            ErrLocation = "Absolute Flow Tolerance"
            Call SplitValueAndUnits(SourceString, LocalUDT.AbsFlow, LocalUDT.FlowUnits, ErrLocation)
            If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
        End If

        TextToFind = "FlowRelTol"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.RelFlow = CSingle(SourceString, True, False)

        TextToFind = "RelaxationType"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.RelaxationType = CInteger(SourceString, False)

        TextToFind = "FlowRelaxation"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.FlowRelaxation = CSingle(SourceString, True, False)

        TextToFind = "PresRelaxation"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.PressureRelaxation = CSingle(SourceString, True, False)

        TextToFind = "TempLimitUpper"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then
            ErrLocation = "Upper Temperature Limit"
            ' Both temperature limits write their units into the single
            ' MaxMinTemperatureLimitUnits field. After both keys are read, that field holds
            ' whatever units TempLimitLower supplied.
            Call SplitValueAndUnits(SourceString, LocalUDT.MaxTemperatureLimit, LocalUDT.MaxMinTemperatureLimitUnits, ErrLocation)
            If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
        End If

        TextToFind = "TempLimitLower"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then
            ErrLocation = "Lower Temperature Limit"
            Call SplitValueAndUnits(SourceString, LocalUDT.MinTemperatureLimit, LocalUDT.MaxMinTemperatureLimitUnits, ErrLocation)
            If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
        End If

        TextToFind = "FlowBalance"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.FlowBalance = CBoolean(SourceString)

        ' Keys may contain spaces, as "Maximum Iterations" does; the text is handed to
        ' GetInputLine exactly as written.
        TextToFind = "Maximum Iterations"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.MaxIterations = CInteger(SourceString, False)

        TextToFind = "Keep Iteration History"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.KeepHistory = CInteger(SourceString, False)

        TextToFind = "Matrix Method"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.MatrixMethod = CInteger(SourceString, False)

        TextToFind = "GS Relax"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.GSRelax = CSingle(SourceString, True, False)

        TextToFind = "AutoDetect"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        ' The AutoDetect key fills MaxIterBetweenFlowChangeLowering, and AutoRelax fills
        ' UseAutoRelaxWhenFixed.
        If LineNum > 0 Then LocalUDT.MaxIterBetweenFlowChangeLowering = CInteger(SourceString, False)

        TextToFind = "AutoRelax"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.UseAutoRelaxWhenFixed = CInteger(SourceString, False)

        TextToFind = "VsmMultiplier"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.VsmMultiplier = CSingle(SourceString, False, False)

    End Sub
    ''' <summary>
    ''' Reads the non-Newtonian K correction and ATKF keys into a SystemProperties with the same
    ''' pattern. Fields whose key is absent keep their incoming values.
    ''' </summary>
    Private Sub ReadSystemDataPrefFromFile(ByRef LocalUDT As SystemProperties,
                                           ByRef ErrLocation As String)

        Dim DoErrPass1 As Integer = 0
        Dim InFlag As Integer, ErrTemp As String, iTemp As Integer

        Dim TextToFind As String, SourceString As String
        Dim LineNum As Integer

        'reset
        InFlag = 0
        ErrLocation = ""

        TextToFind = "KCorrectForNonnewtonian"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        ' As in the other readers, DoErrPass1 = 0 keeps a missing key from ending the read.
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.KCorrectForNonnewtonian = CInteger(SourceString, False)

        TextToFind = "KCorrectForNonnewtonianMethod"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.KCorrectForNonnewtonianMethod = CInteger(SourceString, False)

        TextToFind = "KCorrectForNonnewtonianApplied"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.KCorrectForNonnewtonianApplied = CBoolean(SourceString)

        TextToFind = "KCorrectForNonnewtonianJctsUsed"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.KCorrectForNonnewtonianJctsUsed = CInteger(SourceString, False)

        TextToFind = "UseATKFInTurbulent"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.UseATKFInTurbulent = CBoolean(SourceString)

        TextToFind = "ATKFMethod"
        Call GetInputLine(TextToFind, LineNum, SourceString, ErrLocation)
        If (LineNum = 0 And DoErrPass1) Then Exit Sub
        If LineNum > 0 Then LocalUDT.ATKFMethod = CInteger(SourceString, False)

    End Sub
    ''' <summary>
    ''' Restores window state, position and size for the MDI form and up to five secondary forms
    ''' from the [Layout] section. LayoutRead ends True only if at least one secondary-form keyword
    ''' was found, so a file holding only the MDI line leaves it False.
    ''' </summary>
    Friend Sub Read_INI_Layout()

        'Purpose:  To read the Layout section of the INI file.

        Dim SourceString As String, Count As Integer, RC As Integer, Length As Integer
        Dim ErrorString As String, ErrLevel As Integer
        Dim WindowState As Integer, Top As Single, Left As Single
        Dim Height As Single, Width As Single, INIFile As Integer
        Dim TextToFind As String
        Dim FileLen As Integer = 0

        ErrorString = ""
        ErrLevel = 0
        ' Reset before the file is opened, so a missing [Layout] heading leaves it False.
        LayoutRead = False 'reset global flag

        INIFile = FreeFile()
        FileOpen(INIFile, INI_FileName, OpenMode.Input)

        'load layout data
        Dim heading As String = "[Layout]"
        Call LoadHeadingData(INIFile, heading, Length, False, False)

        'error reading file - exit
        If Length = 0 Then
            ' With no [Layout] heading, every form keeps its current layout.
            FileClose(INIFile)
            Exit Sub
        End If

        ' Count picks the keyword for each pass and, for 1 to 5, the form that GetPrimaryForm
        ' hands back. The Select arms match by value, so listing 5 before 2 does not change which
        ' keyword a pass uses.
        For Count = 0 To 5

            'go to next valid keyword
            Select Case Count
                Case 0
                    TextToFind = "MDI LAYOUT"
                Case 1
                    TextToFind = "WS LAYOUT"
                Case 5
                    TextToFind = "VR LAYOUT"
                Case 2
                    TextToFind = "MD LAYOUT"
                Case 3
                    TextToFind = "OP LAYOUT"
                Case 4
                    TextToFind = "GR LAYOUT"
            End Select

            Call GetInputLine(TextToFind, FileLen, SourceString, ErrorString)
            ' ErrLevel is 0, so a missing keyword never ends the loop; that form is simply left as
            ' it is and the next Count is tried.
            If FileLen = 0 And ErrLevel Then Exit Sub

            If FileLen > 0 Then
                'decipher layout data
                If Count = 0 Then
                    ' One field counter is passed to every Get call, so the values are taken in
                    ' the order window state, left, top, width, height. Each value is applied only
                    ' when its RC is 0.
                    Dim field As Integer = 1
                    With FORMMDI
                        Call GetIntegerData(SourceString, field, COMMA, WindowState, RC) : If RC = 0 Then .WindowState = WindowState
                        ' Bounds are applied only to a normal window. A saved state of 2
                        ' (FormWindowState.Maximized) skips all four bound fields, and if the
                        ' state field fails to parse, the form's current state decides.
                        If .WindowState = FormWindowState.Normal Then
                            ' MDI bounds are used as read, while the secondary forms below pass
                            ' theirs through ConvertTwipsToPixelsX or ConvertTwipsToPixelsY first.
                            Call GetSingleData(SourceString, field, COMMA, Left, RC) : If RC = 0 Then .Left = Left
                            Call GetSingleData(SourceString, field, COMMA, Top, RC) : If RC = 0 Then .Top = Top
                            Call GetSingleData(SourceString, field, COMMA, Width, RC) : If RC = 0 Then .Width = Width
                            Call GetSingleData(SourceString, field, COMMA, Height, RC) : If RC = 0 Then .Height = Height
                        End If
                    End With
                Else
                    ' Set as soon as any secondary keyword is found, even if none of its fields
                    ' then parse.
                    LayoutRead = True
                    Dim SecondaryForm As Form
                    ' GetPrimaryForm returns the form for this Count in SecondaryForm, which the
                    ' With block then updates.
                    Call GetPrimaryForm(Count, SecondaryForm)

                    Dim field As Integer = 1
                    With SecondaryForm
                        Call GetIntegerData(SourceString, field, COMMA, WindowState, RC) : If RC = 0 Then .WindowState = WindowState
                        If .WindowState = FormWindowState.Normal Then
                            Call GetSingleData(SourceString, field, COMMA, Left, RC) : If RC = 0 Then .Left = ConvertTwipsToPixelsX(Left)
                            Call GetSingleData(SourceString, field, COMMA, Top, RC) : If RC = 0 Then .Top = ConvertTwipsToPixelsY(Top)
                            Call GetSingleData(SourceString, field, COMMA, Width, RC) : If RC = 0 Then .Width = ConvertTwipsToPixelsX(Width)
                            Call GetSingleData(SourceString, field, COMMA, Height, RC) : If RC = 0 Then .Height = ConvertTwipsToPixelsY(Height)
                        End If
                    End With
                End If
            End If
        Next

        FileClose(INIFile)
    End Sub

End Module
