' Reads a table of parameter changes from a worksheet in an Excel workbook the user picks, and
' applies those changes to pipes and junctions in one or more scenarios. A first pass starts at
' row 2 and reads columns 2 through 8 of each row into ExcelChangeLine records, collecting the
' distinct scenario paths in order of scenario generation. A second pass regroups the records in
' that scenario order and loads each scenario when it is needed. It applies every valid record
' through ChangeObjectParams and builds a success text or an error text for each one. Pipes
' touched by certain parameters are then checked for consistency, the starting scenario is
' reloaded, and a modal log lists the errors and the applied changes.
Option Compare Text
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports NationalInstruments.Analysis.Math

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO
Imports CodeBase.MathUtility

Partial Module ComponentData

    ''' <summary>
    ''' Under On Error Resume Next, failures are detected by testing Err.Number after each risky
    ''' step, and Err.Clear follows each detected error so that a stale number cannot fail the next
    ''' check.
    ''' </summary>
    Friend Sub ReadExcelObjChanges()

        Dim XLapp As Excel.Application
        Dim workbook As Excel.Workbook
        Dim XL_WorkSheetAFT_Chng As Excel.Worksheet
        Dim strFileName As String
        Dim objtypeTemp As objtypesEnum
        Dim objID As Integer
        Dim ChangeParam As ChangeParamsEnum
        Dim ChngCode As ChangeCodeEnum
        Dim SNGChngValue As Single
        Dim IntChagneValue As Integer
        Dim StringChngValue As String
        Dim ChngLine As Integer
        Dim ChngScenario As String
        Dim ChngError As ChangeObjErrorEnum
        Dim ErrStringText As String
        Dim jj As Integer
        Dim TempStr As String
        Dim ChangeValueAsString As String
        Dim MatchOK, ContFlag As Boolean
        Dim numchanges, ii As Integer
        Dim changestring() As String
        Dim numbadchanges As Integer
        Dim badchangestring() As String
        Dim nopipes As Integer
        Dim PipeArray As DynamicArray
        Dim PipeScenarioArray As DynamicArray
        Dim NodeIDTemp As Integer
        Dim mstnum As Integer
        Dim PipeErrString As String
        Dim numpipeerrs As Integer
        Dim endoftable As Boolean
        Dim CancelDialog As DialogResult
        Dim scenarioOrgNum As Integer
        Dim scenarioCurrentnum As Integer
        Dim ScenarioIndex As Integer
        Dim ScenarioGeneration As Integer
        Dim NewJctType As JunctionTypeEnum
        Dim ContainsText As Boolean = False
        Dim TypeValueAsBoolean As Boolean
        Dim ErrString As String
        Dim NewScenarioStartReq As Boolean

        ' AllChangesList holds every processed row in sheet order, including rows with errors.
        ' ChangeByScenarioList holds the same rows regrouped by scenario for the apply pass.
        Dim AllChangesList As New List(Of ExcelChangeLine)
        Dim ChangeByScenarioList As New List(Of ExcelChangeLine)
        Dim changeLine As ExcelChangeLine
        ' ScenarioPathsList and ScenarioPathOrder are parallel lists: entry k of the order list is
        ' the generation of entry k of the path list, and both stay sorted by generation.
        Dim ScenarioPathsList As New List(Of String)
        Dim ScenarioPathOrder As New List(Of Integer)

        ' Clearing first makes the Err.Number test after the dialog reflect only the dialog call.
        Err.Clear()

        'Open the Excel Form
        Dim Title As String = "Excel Object Changes"
        Dim Filter As String = "MS Excel (*.xlsx)|*.xlsx|MS Excel (*.xls)|*.xls|All (*.*)|*.*"
        Dim DefaultExt As String = ".xlsx"
        Dim DefaultFilter As String = "*.xlsx"
        ' The dialog result only tells whether the user cancelled; the chosen file name is read
        ' afterward from the main form's CMDialogOpen control.
        CancelDialog = DisplayOpenFileDialog(Title, Filter, DefaultExt, DefaultFilter, Nothing, Nothing)
        If CancelDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        If Err.Number <> 0 Then

            Dim sb_NoData As New Text.StringBuilder

            sb_NoData.AppendLine("The following error occurred while opening the file:")
            sb_NoData.AppendLine()
            sb_NoData.Append(" "c, 6).AppendLine(CMDialogErrorCheck(Err.Number))
            ShowMessage(sb_NoData, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing)

            Exit Sub
        End If

        ' From here on, when EXE_Mode is False, runtime errors are suppressed and reported through
        ' Err.Number. When EXE_Mode is True, no handler is installed, so an error ends the sub.
        strFileName = FORMMDI.CMDialogOpen.FileName
        If Not EXE_Mode Then On Error Resume Next
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        FORMMDI.displayStatus("Opening the Excel File.")
        XLapp = New Excel.Application
        FORMMDI.displayStatus("Opening the Excel File...")
        ' The third argument of Workbooks.Open is ReadOnly, so the sheet is never modified. Both
        ' Close(False) calls below therefore discard the workbook without a save prompt.
        workbook = XLapp.Workbooks.Open(strFileName, , True)
        FORMMDI.displayStatus("Opening the Excel File (finding AFT Transfer sheet).")
        ' Find sheet...
        XL_WorkSheetAFT_Chng = workbook.Worksheets("AFT Transfer")
        ' This cleanup mirrors the normal cleanup at the end: the status bar is restored, the
        ' workbook is closed, Excel is quit, and all three references are released before leaving.
        If XL_WorkSheetAFT_Chng Is Nothing Then
            FORMMDI.displayStatus(GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: "))
            System.Windows.Forms.Cursor.Current = Cursors.Default
            ErrString = "The file you selected does not contain a sheet named 'AFT Transfer'. Please select another file."
            ShowMessage(ErrString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
            workbook.Close(False)
            XLapp.Quit()
            XL_WorkSheetAFT_Chng = Nothing
            workbook = Nothing
            XLapp = Nothing
            Exit Sub
        End If

        ' Row 1 is treated as a header. The loop increments before reading, so the first data row
        ' read is row 2.
        ChngLine = 1
        numchanges = 0
        numbadchanges = 0
        nopipes = 0
        endoftable = False
        ' The starting scenario number is kept so that the sub can return to it at the end.
        ' scenarioCurrentnum tracks whichever scenario is loaded at any moment.
        scenarioOrgNum = ScenarioMgr.CurrentNumber
        scenarioCurrentnum = scenarioOrgNum
        ' Maps junction type display text to type numbers 1 to 29, keeping only the types valid
        ' for this application. Dictionary.Add raises an error if two valid types share the same
        ' text. Key lookups are case sensitive, unlike the string comparisons made with =.
        Dim dictJunctionTypes As New Dictionary(Of String, Integer)
        dictJunctionTypes.Add("Pipe", 0)
        For ii = 1 To 29
            If IsJctTypeValidForApp(ii) Then
                dictJunctionTypes.Add(JunctionTypeText(ii), ii)
            End If
        Next
        ' The loop reads one row per pass. It stops when both column 2 and column 3 are blank, or
        ' via Exit Do when a row is flagged for inclusion but column 3 is blank.
        Do
            ChngLine = ChngLine + 1
            ' Reset for every row so that a value, string or scenario from the previous row cannot
            ' carry into this one. ChngScenario left empty also skips the scenario lookup below.
            MatchOK = True
            'initialize all change parameters
            IntChagneValue = 0
            SNGChngValue = 0.0F
            StringChngValue = ""
            ChngScenario = ""
            ContainsText = False
            ' Column 2 is the include flag. A blank flag skips the row, and if column 3 is also
            ' blank, the table ends there.
            TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 2)
            If String.IsNullOrWhiteSpace(TempStr) Then
                ContFlag = False
                TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 3)
                If TempStr.Trim.Length = 0 Then
                    endoftable = True
                    objtypeTemp = objtypesEnum.objtypeBoth
                End If
            Else
                ' Only N or NO excludes a row. Any other non-blank text, such as Y or x, includes
                ' it. Option Compare Text already makes the = test case-insensitive.
                If ToUpperAFT(TempStr) = "N" Or ToUpperAFT(TempStr) = "NO" Then
                    ContFlag = False
                Else
                    ContFlag = True
                End If
            End If
            FORMMDI.displayStatus("Reading Row #" & ToSTR(ChngLine))
            If ContFlag Then
                'get the object type and ID for the change
                ChngError = ChangeObjErrorEnum.chngerrNone
                ' Column 3 is the object type. It can be an enum number, in which case columns 5
                ' and 6 must hold numeric IDs, or a type name, in which case columns 5 and 6 are
                ' read as names.
                TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 3)
                TempStr = TempStr.Trim

                If Err.Number > 0 Then
                    ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                    ErrStringText = "Object Type in row = " & ChngLine.ToString() & ", col = " & CStr(3).ToString() & " is invalid"
                    Err.Clear()
                    objtypeTemp = objtypesEnum.objtypeBoth
                Else
                    If TempStr.Trim.Length = 0 Then
                        endoftable = True
                        objtypeTemp = objtypesEnum.objtypeBoth
                        ' A row flagged for inclusion with no object type ends the whole read, so
                        ' any rows below it are ignored.
                        Exit Do
                    Else
                        If IsNumeric(TempStr) Then
                            ' Option Strict Off allows the integer to be assigned straight into
                            ' the enum. Any number is accepted here, and one that is neither pipe
                            ' nor junction falls into Case Else below.
                            objtypeTemp = CInt(TempStr)
                        Else
                            'Subsequent text should be param type
                            ContainsText = True
                            ' This comparison is case-insensitive under Option Compare Text, so
                            ' pipe or PIPE also match. Junction names go through the
                            ' case-sensitive dictionary instead.
                            If TempStr = "Pipe" Then
                                objtypeTemp = objtypesEnum.objtypePipe
                                NewJctType = 0
                            Else
                                If dictJunctionTypes.ContainsKey(TempStr) Then
                                    objtypeTemp = objtypesEnum.objtypeJct
                                    NewJctType = dictJunctionTypes.Item(TempStr)
                                Else
                                    ChngError = ChangeObjErrorEnum.chngerrJctTypeInvalid
                                    ErrStringText = "Object Type in row = " & ChngLine.ToString() & ", col = " & CStr(3).ToString() & " is invalid: " & TempStr
                                End If
                            End If
                        End If
                    End If
                End If

                ' The junction and pipe branches follow the same sequence of ID, parameter, change
                ' code, value and scenario. Each step runs only if no earlier step set ChngError,
                ' so a row reports its first problem.
                Select Case objtypeTemp
                    Case objtypesEnum.objtypeJct
                        TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 4)
                        ' String.Contains and String.Replace compare ordinally, ignoring Option
                        ' Compare Text, so both letter cases are stripped separately. For example,
                        ' J12 or j12 gives 12, while Pump3 is not numeric and becomes an ID error.
                        If TempStr.Contains("J") Then
                            TempStr = TempStr.Replace("J", "")
                        End If
                        If TempStr.Contains("j") Then
                            TempStr = TempStr.Replace("j", "")
                        End If
                        If Not IsNumeric(TempStr) Then
                            TempStr = ""
                        End If
                        If Err.Number > 0 Or TempStr.Length = 0 Then
                            ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                            ErrStringText = "Object ID in row = " & ChngLine.ToString() & ", col = " & CStr(4).ToString() & " is invalid"
                            Err.Clear()
                        Else
                            objID = CInt(TempStr)
                        End If
                        ' Second find the Parameter Change the row...
                        If ChngError = ChangeObjErrorEnum.chngerrNone Then
                            TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 5)
                            If Err.Number > 0 Or TempStr.Length = 0 Then
                                ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                ErrStringText = "Parameter ID in row = " & ChngLine.ToString() & ", col = " & CStr(5).ToString() & " is invalid"
                                Err.Clear()
                            Else
                                If ContainsText Then
                                    ' The lookup depends on the junction type found in column 3
                                    ' and can set ChngError through its last argument. When it
                                    ' returns 0, the raw text is kept for the error report.
                                    ChangeParam = GetExcelParamForJctType(NewJctType, TempStr, ChngError)
                                    If ChangeParam = 0 Then
                                        ErrStringText = TempStr
                                    End If
                                Else
                                    ChangeParam = CInt(TempStr)
                                End If
                            End If
                        End If
                        ' jj selects how column 7 is read: 2 for an integer, 3 for text and 1 for
                        ' a Single. Junctions have their own set of integer parameters.
                        Select Case ChangeParam
                            Case ChangeParamsEnum.prmPipeSpecialCond, ChangeParamsEnum.prmPipeOptLevel, ChangeParamsEnum.prmJctTankLiqSurfType,
                             ChangeParamsEnum.prmJctSprayNumHoles, ChangeParamsEnum.prmJctPumpPDNumHeads, ChangeParamsEnum.prmJctWeirType
                                jj = 2
                            Case ChangeParamsEnum.prmPipeName
                                jj = 3 'Float or Int or String
                            Case Else
                                jj = 1 'Float
                        End Select

                        ' third find the change code in the row...
                        If ChngError = ChangeObjErrorEnum.chngerrNone Then
                            TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 6)
                            If Err.Number > 0 Or TempStr.Length = 0 Then
                                ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                ErrStringText = "Change Code in row = " & ChngLine.ToString() & ", col = " & CStr(6).ToString() & " is invalid"
                                Err.Clear()
                            Else
                                If ContainsText Then
                                    ' In name mode, the value kind jj is passed along with the
                                    ' code text to resolve the change code. The lookup can set
                                    ' ChngError through its last argument.
                                    ChngCode = GetExcelChangeCodeFromText(jj, TempStr, ChngError)
                                    If ChangeParam = 0 Then
                                        ErrStringText = TempStr
                                    End If
                                Else
                                    ChngCode = CInt(TempStr)
                                End If
                            End If
                        End If

                        ' Read and convert the value(s)...
                        If ChngError = ChangeObjErrorEnum.chngerrNone Then
                            ' Whatever the kind, the raw cell text is kept in ChangeValueAsString
                            ' so that the change log shows the value as typed.
                            Select Case jj
                                Case 2  ' Integer
                                    TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 7)
                                    If Err.Number > 0 Or TempStr.Length = 0 Then
                                        ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                        ErrStringText = "Change Value in row = " & ChngLine.ToString() & ", col = " & CStr(7).ToString() & " is invalid"
                                        Err.Clear()
                                    Else
                                        ' CInt rounds to the nearest even number on a tie, so 2.5
                                        ' becomes 2 and 3.5 becomes 4. Text that is not a number
                                        ' raises an error, which the next check catches.
                                        IntChagneValue = CInt(TempStr)
                                        If Err.Number > 0 Then
                                            ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                            ErrStringText = "Change Value in row = " & ChngLine.ToString() & ", col = " & CStr(7).ToString() & " is invalid"
                                            Err.Clear()
                                        End If
                                    End If
                                    ChangeValueAsString = TempStr
                                Case 3  'string
                                    TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 7)
                                    If Err.Number > 0 Or TempStr.Length = 0 Then
                                        ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                        ErrStringText = "Change Value in row = " & ChngLine.ToString() & ", col = " & CStr(7).ToString() & " is invalid"
                                        Err.Clear()
                                    Else
                                        StringChngValue = TempStr
                                    End If
                                    ChangeValueAsString = TempStr
                                Case Else
                                    TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 7)
                                    If Err.Number > 0 Or TempStr.Length = 0 Then
                                        ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                        ErrStringText = "Change Value in row = " & ChngLine.ToString() & ", col = " & CStr(7).ToString() & " is invalid"
                                        Err.Clear()
                                    Else
                                        Dim TempTryString As String
                                        TempTryString = TempStr
                                        Dim ValueWasExponent As Boolean = False
                                        Dim ValueWasNaN As Boolean = False
                                        ' This is the three-argument CSingle used by this program.
                                        ' Its flag arguments start as False for each call.
                                        SNGChngValue = CSingle(TempTryString, ValueWasExponent, ValueWasNaN)
                                    End If
                                    ChangeValueAsString = TempStr
                            End Select

                            If ChngError = ChangeObjErrorEnum.chngerrNone Then
                                TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 8)
                                If Err.Number > 0 Then
                                    ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                    ErrStringText = "Scenario path in row = " & ChngLine.ToString() & ", col = " & CStr(3).ToString() & " is invalid"
                                    Err.Clear()
                                Else
                                    ' A blank column 8 means the change belongs to the scenario
                                    ' that is current when the import starts.
                                    If TempStr.Trim.Length = 0 Then
                                        ChngScenario = ScenarioMgr.CurrentPathName
                                    Else
                                        ChngScenario = TempStr.Trim()
                                    End If
                                End If
                            End If
                        End If
                    ' The pipe branch repeats the junction sequence, with P or p stripped from the
                    ' ID and pipe-specific parameter lookup and value kinds.
                    Case objtypesEnum.objtypePipe
                        TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 4)
                        If TempStr.Contains("P") Then
                            TempStr = TempStr.Replace("P", "")
                        End If
                        If TempStr.Contains("p") Then
                            TempStr = TempStr.Replace("p", "")
                        End If
                        If Not IsNumeric(TempStr) Then
                            TempStr = ""
                        End If
                        If Err.Number > 0 Or TempStr.Length = 0 Then
                            ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                            ErrStringText = "Object ID in row = " & ChngLine.ToString() & ", col = " & CStr(4).ToString() & " is invalid"
                            Err.Clear()
                        Else
                            objID = CInt(TempStr)
                        End If

                        ' Second find the Parameter Change the row...
                        If ChngError = ChangeObjErrorEnum.chngerrNone Then
                            TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 5)
                            If Err.Number > 0 Or TempStr.Length = 0 Then
                                ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                ErrStringText = "Parameter ID in row = " & ChngLine.ToString() & ", col = " & CStr(5).ToString() & " is invalid"
                                Err.Clear()
                            Else
                                If ContainsText Then
                                    ' The lookup can set ChngError through its last argument. A
                                    ' return of 0 keeps the raw parameter text for the error
                                    ' message.
                                    ChangeParam = GetExcelParamForPipe(TempStr, ChngError)
                                    If ChangeParam = 0 Then
                                        ErrStringText = TempStr
                                    End If
                                Else
                                    ChangeParam = CInt(TempStr)
                                End If
                            End If
                        End If

                        ' For pipes, the nominal size increment is read as an integer, while the
                        ' name, nominal size and nominal type setters take the raw text.
                        Select Case ChangeParam
                            Case ChangeParamsEnum.prmPipeSpecialCond, ChangeParamsEnum.prmPipeOptLevel, ChangeParamsEnum.prmPipeNominalSizeInc
                                jj = 2 'Integer
                            Case ChangeParamsEnum.prmPipeName, ChangeParamsEnum.prmPipeNominalSizeSet, ChangeParamsEnum.prmPipeNominalTypeSet
                                jj = 3 'Float or Int or String
                            Case Else
                                jj = 1 'Float
                        End Select

                        ' third find the change code in the row...
                        If ChngError = ChangeObjErrorEnum.chngerrNone Then
                            TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 6)
                            If Err.Number > 0 Or TempStr.Length = 0 Then
                                ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                ErrStringText = "Change Code in row = " & ChngLine.ToString() & ", col = " & CStr(6).ToString() & " is invalid"
                                Err.Clear()
                            Else
                                If ContainsText Then
                                    ChngCode = GetExcelChangeCodeFromText(jj, TempStr, ChngError)
                                    If ChangeParam = 0 Then
                                        ErrStringText = TempStr
                                    End If
                                Else
                                    ChngCode = CInt(TempStr)
                                End If
                            End If
                        End If

                        ' Read and convert the value(s)...
                        If ChngError = ChangeObjErrorEnum.chngerrNone Then
                        ' The value is read the same way as in the junction branch, with an
                        ' integer kind, a text kind and a Single kind.
                        Select Case jj
                            Case 2  ' Integer
                                TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 7)
                                If Err.Number > 0 Or TempStr.Length = 0 Then
                                    ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                    ErrStringText = "Change Value in row = " & ChngLine.ToString() & ", col = " & CStr(7).ToString() & " is invalid"
                                    Err.Clear()
                                Else
                                    IntChagneValue = CInt(TempStr)
                                    If Err.Number > 0 Then
                                        ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                        ErrStringText = "Change Value in row = " & ChngLine.ToString() & ", col = " & CStr(7).ToString() & " is invalid"
                                        Err.Clear()
                                    End If
                                End If
                                ChangeValueAsString = TempStr
                            Case 3  'string
                                TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 7)
                                If Err.Number > 0 Or TempStr.Length = 0 Then
                                    ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                    ErrStringText = "Change Value in row = " & ChngLine.ToString() & ", col = " & CStr(7).ToString() & " is invalid"
                                    Err.Clear()
                                Else
                                    StringChngValue = TempStr
                                End If
                                ChangeValueAsString = TempStr
                            Case Else
                                TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 7)
                                If Err.Number > 0 Or TempStr.Length = 0 Then
                                    ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                    ErrStringText = "Change Value in row = " & ChngLine.ToString() & ", col = " & CStr(7).ToString() & " is invalid"
                                    Err.Clear()
                                Else
                                    Dim TempTryString As String
                                    TempTryString = TempStr
                                    Dim ValueWasExponent As Boolean = False
                                    Dim ValueWasNaN As Boolean = False
                                    SNGChngValue = CSingle(TempTryString, ValueWasExponent, ValueWasNaN)
                                End If
                                ChangeValueAsString = TempStr
                        End Select
                        End If

                        If ChngError = ChangeObjErrorEnum.chngerrNone Then
                            TempStr = GetCellTextFromWorksheet(XL_WorkSheetAFT_Chng, ChngLine, 8)
                            If Err.Number > 0 Then
                                ChngError = ChangeObjErrorEnum.chngerrExcelDataInvalid
                                ErrStringText = "Scenario path in row = " & ChngLine.ToString() & ", col = " & CStr(3).ToString() & " is invalid"
                                Err.Clear()
                            Else
                                If TempStr.Trim.Length = 0 Then
                                    ChngScenario = ScenarioMgr.CurrentPathName
                                Else
                                    ChngScenario = TempStr.Trim()
                                End If
                            End If
                        End If
                    ' An unknown type number is reported only if no earlier error was recorded, so
                    ' a message set while reading column 3 is not overwritten. MatchOK = False
                    ' also keeps the object fields out of the record.
                    Case Else
                        If ChngError = ChangeObjErrorEnum.chngerrNone Then
                            ChngError = ChangeObjErrorEnum.chngerrObjTypeInvalid
                            ErrStringText = "Object type is invalid, ObjType = " & ToSTR(objtypeTemp)
                            MatchOK = False
                        End If
                End Select

                ' The path is first matched as a full path, then as a simple name.
                ' GetScenarioIndexFromSimpleName returns 0 for no match and -1 when more than one
                ' scenario matches.
                If ChngScenario.Length > 0 Then
                    ScenarioIndex = ScenarioMgr.GetScenarioIndex(ChngScenario)
                    If ScenarioIndex = 0 Then
                        ScenarioIndex = ScenarioMgr.GetScenarioIndexFromSimpleName(ChngScenario)
                        If ScenarioIndex = 0 Then
                            ChngError = ChangeObjErrorEnum.chngerrScenarioNotFound
                            ErrStringText = ChngScenario
                        Else
                            If ScenarioIndex = -1 Then
                                ChngError = ChangeObjErrorEnum.chngerrScenarioNotUnique
                                ErrStringText = ChngScenario
                            Else
                                ' Converting a simple-name match to its full path means rows
                                ' naming the same scenario in different ways group together below.
                                ChngScenario = ScenarioMgr.Scenario(ScenarioIndex).FullPath
                            End If
                        End If
                    End If
                End If
                ' The error flag, message and row number are stored for every row, so failed rows
                ' can still be reported with their row.
                changeLine.ErrorFlag = ChngError
                changeLine.ExcelErrorString = ErrStringText
                changeLine.RowNum = ChngLine
                ' The object and value fields are filled only for a valid row, and the apply pass
                ' skips any record whose ErrorFlag is set.
                If MatchOK And ChngError = ChangeObjErrorEnum.chngerrNone Then
                    changeLine.ObjType = objtypeTemp
                    changeLine.ObjID = objID
                    changeLine.PrameterID = ChangeParam
                    changeLine.ChangeCode = ChngCode
                    changeLine.NewSingleParam = SNGChngValue
                    changeLine.NewIntParam = IntChagneValue
                    changeLine.NewStringParam = StringChngValue
                    changeLine.ScenarioPath = ChngScenario
                    changeLine.ScenarioIndex = ScenarioIndex
                    changeLine.ChangeValueAsString = ChangeValueAsString
                End If
                AllChangesList.Add(changeLine)
                ' The path is inserted before the first entry with a larger generation, so equal
                ' generations keep the order in which they first appear. For example, paths seen
                ' with generations 2, 1, 2 and 0 end up ordered 0, 1, 2, 2.
                If ScenarioPathsList.Count = 0 Then
                    ScenarioPathsList.Add(ChngScenario)
                    ScenarioGeneration = ScenarioMgr.GetScnearioGeneration(ChngScenario)
                    ScenarioPathOrder.Add(ScenarioGeneration)
                Else
                    If Not ScenarioPathsList.Contains(ChngScenario) Then
                        ScenarioGeneration = ScenarioMgr.GetScnearioGeneration(ChngScenario)
                        Dim scenarioInserted As Integer = -1
                        ' jj is reused here as a list position. It is no longer the value kind.
                        For jj = 0 To ScenarioPathsList.Count - 1
                            If ScenarioGeneration < ScenarioPathOrder(jj) Then
                                scenarioInserted = jj
                                Exit For
                            End If
                        Next
                        If scenarioInserted < 0 Then
                            ScenarioPathsList.Add(ChngScenario)
                            ScenarioPathOrder.Add(ScenarioGeneration)
                        Else
                            ScenarioPathsList.Insert(scenarioInserted, ChngScenario)
                            ScenarioPathOrder.Insert(scenarioInserted, ScenarioGeneration)
                        End If
                    End If
                End If
            End If
        Loop Until endoftable
        ' Rows are collected scenario by scenario, in generation order, so each scenario is loaded
        ' once per group. Within a scenario, rows keep their sheet order.
        For Each scenarioPath As String In ScenarioPathsList
            ScenarioIndex = ScenarioMgr.GetScenarioIndex(scenarioPath)
            For Each changeLine In AllChangesList
                If changeLine.ScenarioIndex = ScenarioIndex Then
                    ChangeByScenarioList.Add(changeLine)
                End If
            Next
        Next
        For Each changeLine In ChangeByScenarioList
            ChngError = changeLine.ErrorFlag

            ErrStringText = changeLine.ExcelErrorString
            objtypeTemp = changeLine.ObjType
            objID = changeLine.ObjID
            ChangeParam = changeLine.PrameterID
            ChngCode = changeLine.ChangeCode
            SNGChngValue = changeLine.NewSingleParam
            IntChagneValue = changeLine.NewIntParam
            StringChngValue = changeLine.NewStringParam
            ChngScenario = changeLine.ScenarioPath
            ScenarioIndex = changeLine.ScenarioIndex
            ChangeValueAsString = changeLine.ChangeValueAsString
            If ChngError = ChangeObjErrorEnum.chngerrNone Then
                ' Before moving to another scenario, the edits made in the current one are saved
                ' into it, the last view is cleared, and then the target scenario is loaded by its
                ' full path.
                If Not scenarioCurrentnum = ScenarioIndex Then
                    ScenarioMgr.UpdateCurrentScenario(True, True, False)   'first update the changes we made in the current schenario
                    scenarioCurrentnum = ScenarioIndex
                    FORMWorkspace.ClearLastView()
                    TempStr = ScenarioMgr.Scenario(scenarioCurrentnum).FullPath  'next load the new scenario.
                    ScenarioMgr.CurrentPathName = TempStr
                    ScenarioMgr.LoadNewScenario(TempStr, False, False)
                End If
            End If
            If ChngError = ChangeObjErrorEnum.chngerrNone Then
                ' ChangeObjectParams applies the change to the loaded scenario and returns an
                ' error code. A rejected change falls into the error branch below.
                ChngError = ChangeObjectParams(objtypeTemp, objID, ChangeParam, ChngCode, SNGChngValue, IntChagneValue, StringChngValue)
                'Flag to save so scnearios are saved
                ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
            End If
            If ChngError = ChangeObjErrorEnum.chngerrNone Then
                numchanges = numchanges + 1
                ' The message arrays are 1-based: slot 0 stays unused, and the report loops read
                ' from 1 to the count.
                ReDim Preserve changestring(numchanges)
                Select Case objtypeTemp
                    Case objtypesEnum.objtypeJct
                        ' jj becomes the array index of the junction or pipe. For pipes, that same
                        ' index is queued below for the consistency pass.
                        jj = JctIndexFromTag(objID)
                        TempStr = "Junction " & JctObj(jj).NumberAndName(True, 1, False) & " " & GetChangeParamText(objtypeTemp, ChangeParam) & " " & GetChangeCodeText(ChngCode, ChangeValueAsString)
                    Case objtypesEnum.objtypePipe
                        jj = PipeIndexFromTag(objID)
                        TempStr = "Pipe " & PipeObj(jj).NumberAndName(True, 1, False) & " " & GetChangeParamText(objtypeTemp, ChangeParam) & " " & GetChangeCodeText(ChngCode, ChangeValueAsString)
                    Case Else
                        TempStr = "Object ID = " & ToSTR(objID)
                End Select
                TempStr = "Row = " & ToSTR(changeLine.RowNum) & ":  " & TempStr

                ' The scenario path is appended when more than one scenario appears in the sheet,
                ' or when the change went to a scenario other than the starting one.
                If ScenarioPathsList.Count > 1 Or Not changeLine.ScenarioIndex = scenarioOrgNum Then
                    TempStr = TempStr & " in " & changeLine.ScenarioPath
                End If
                changestring(numchanges) = TempStr
                If objtypeTemp = objtypesEnum.objtypePipe Then
                    Select Case ChangeParam
                        ' These parameter IDs queue the pipe and the scenario it was changed in,
                        ' so it can be checked after all rows are applied. The same pipe may be
                        ' queued more than once.
                        Case 11 To 13, 15 To 19, 43 To 44
                            nopipes = nopipes + 1
                            If nopipes = 1 Then
                                ' The queue arrays are created lazily on the first queued pipe,
                                ' and the later loop reads them from index 1 to nopipes.
                                PipeArray = New DynamicArray
                                PipeScenarioArray = New DynamicArray
                            End If
                            PipeArray.AddElement(jj)
                            PipeScenarioArray.AddElement(scenarioCurrentnum)
                    End Select
                End If
            Else
                numbadchanges = numbadchanges + 1
                ReDim Preserve badchangestring(numbadchanges)
                ' The message starts from the text for the error code, then adds detail that
                ' depends on the kind of error.
                TempStr = "Row = " & ToSTR(changeLine.RowNum) & ":  " & GetChangeCodeErrorText(ChngError)
                Select Case ChngError
                    Case ChangeObjErrorEnum.chngerrObjNotFound
                        TempStr = TempStr & ", ObjectID = " & ToSTR(objID)
                    Case ChangeObjErrorEnum.chngerrInvalidParamID
                        If ContainsText Then
                            TempStr = TempStr & ", ObjectID=" & ToSTR(objID) & ", Param=" & changeLine.ExcelErrorString
                        Else
                            TempStr = TempStr & ", ObjectID=" & ToSTR(objID) & ", ParamID=" & ToSTR(ChangeParam)
                        End If
                    Case ChangeObjErrorEnum.chngerrParamConflict
                        TempStr = TempStr & ", ObjectID=" & ToSTR(objID) & ", Param= " & GetChangeParamText(objtypeTemp, ChangeParam) & " (ID=" & ToSTR(ChangeParam) & ")" & " is not appropriate with current settings."
                    Case ChangeObjErrorEnum.chngerrParamValueInvalid
                        TempStr = TempStr & ", ObjectID=" & ToSTR(objID) & ", Param= " & GetChangeParamText(objtypeTemp, ChangeParam) & " (ID=" & ToSTR(ChangeParam) & ")" & " value is out of range or not valid."
                    Case ChangeObjErrorEnum.chngerrChangeTypeInvalid
                        TempStr = TempStr & ", ObjectID=" & ToSTR(objID) & ", ChangeCode=" & ToSTR(ChngCode) & ", type not appropriate or supported."
                    ' Data errors carry the message composed while the row was read, which names
                    ' the row and column that failed.
                    Case ChangeObjErrorEnum.chngerrExcelDataInvalid
                        TempStr = TempStr & ", " & ErrStringText
                    Case ChangeObjErrorEnum.chngerrParamNoUnits
                        TempStr = TempStr & ", ObjectID=" & ToSTR(objID) & ", Param= " & GetChangeParamText(objtypeTemp, ChangeParam) & " (ID=" & ToSTR(ChangeParam) & ")"
                    Case ChangeObjErrorEnum.chngerrObjTypeInvalid
                        TempStr = TempStr & " " & ErrStringText
                    ' For scenario errors, the stored text is the path or name from column 8 that
                    ' could not be resolved.
                    Case ChangeObjErrorEnum.chngerrScenarioNotFound, ChangeObjErrorEnum.chngerrScenarioNotUnique
                        TempStr = TempStr & ": " & ErrStringText
                    Case Else
                        TempStr = TempStr & ", ObjectID=" & ToSTR(objID) & ", Param= " & GetChangeParamText(objtypeTemp, ChangeParam) & " (ID=" & ToSTR(ChangeParam) & ")"
                End Select
                badchangestring(numbadchanges) = TempStr
            End If
        Next
        ' The workbook is closed and Excel quit only after every row has been applied. The
        ' references are then released so the Excel objects are not held.
        workbook.Close(False)
        XLapp.Quit()
        XL_WorkSheetAFT_Chng = Nothing
        workbook = Nothing
        XLapp = Nothing

        ' Pipes whose material, size or type may have changed are checked in the scenario they were
        ' changed in, before the original scenario is restored. A nonzero mstnum means the
        ' combination is inconsistent, and it is reported instead of applied. The same pipe can
        ' appear more than once if several rows changed it.
        If nopipes > 0 Then
            FORMMDI.displayStatus("Updating the Pipes That Have Changes.")
            numpipeerrs = 0
            ' Each queued pipe is checked in the scenario it was changed in, and the current
            ' scenario is saved before a switch, as in the apply pass.
            For ii = 1 To nopipes
                jj = PipeArray(ii)
                If Not scenarioCurrentnum = PipeScenarioArray(ii) Then
                    ScenarioMgr.UpdateCurrentScenario(True, True, False)
                    scenarioCurrentnum = PipeScenarioArray(ii)
                    TempStr = ScenarioMgr.Scenario(scenarioCurrentnum).FullPath
                    ScenarioMgr.CurrentPathName = TempStr
                    ScenarioMgr.LoadNewScenario(TempStr, False, False)
                End If
                If jj > 0 Then
                    ' mstnum and PipeErrString come back from the check. A zero mstnum lets the
                    ' pipe be updated; any other value adds an error line.
                    PipeObj(jj).ChkPipeMSTConsistency(0, 0, mstnum, PipeErrString)
                    If mstnum = 0 Then
                        PipeObj(jj).UpdatePipeOnMSTAndIDChange(False)
                    Else
                        numpipeerrs = numpipeerrs + 1
                        ' The first pipe error adds a header, preceded by a blank line if other
                        ' errors are already listed. For example, with 2 earlier errors and one
                        ' pipe error, slots 3, 4 and 5 hold the blank line, the header and the
                        ' pipe message.
                        If numpipeerrs = 1 Then
                            If numbadchanges > 0 Then
                                numbadchanges = numbadchanges + 1
                                ReDim Preserve badchangestring(numbadchanges)
                                badchangestring(numbadchanges) = ""
                            End If
                            numbadchanges = numbadchanges + 1
                            ReDim Preserve badchangestring(numbadchanges)
                            badchangestring(numbadchanges) = "The following pipes had errors setting the Material, Size and Type"
                        End If
                        numbadchanges = numbadchanges + 1
                        ReDim Preserve badchangestring(numbadchanges)
                        badchangestring(numbadchanges) = CStr(PipeErrString & "'. Open the Pipe Properties Window and correct the settings.")
                    End If
                End If
            Next
        End If

        ' this section of code is to insure that the scenario is left in the same state it was at the beginning of this code
        If Not scenarioCurrentnum = scenarioOrgNum Then
            ' The scenario being left is saved first so its changes persist, and then the starting
            ' scenario is reloaded.
            ScenarioMgr.UpdateCurrentScenario(True, True, False)
            scenarioCurrentnum = scenarioOrgNum
            TempStr = ScenarioMgr.Scenario(scenarioCurrentnum).FullPath  'next load the new scenario.
            ScenarioMgr.CurrentPathName = TempStr
            ScenarioMgr.LoadNewScenario(TempStr, False, False)
        End If

        PipeArray = Nothing

        FORMMDI.displayStatus("Done with Excel Changes.")
        ' The log lists errors first. A line of 50 equals signs follows whenever the list already
        ' has content, and the applied changes come after it.
        Dim FORMGeneralInfo As New General_Info_Form

        With FORMGeneralInfo

            .Text = "Object Change Log"
            .LBL_Header.Text = ""
            ' A help topic is assigned only when the form has none set, which it marks with -1.
            If .HelpTopic = -1 Then
                .HelpTopic = HelpSource.HelpEnum.Importing_Excel_Data
            End If

            If numbadchanges > 0 Then
                If .LST_Info.Items.Count > 0 Then
                    .LST_Info.AFTListAdd(" ")
                End If
                If numbadchanges = 1 Then
                    .LST_Info.AFTListAdd("The following error occurred processing the changes.")
                Else
                    .LST_Info.AFTListAdd("The following " & ToSTR(numbadchanges) & " ERROR(S) occurred processing the changes.")
                End If
                .LST_Info.AFTListAdd(" ")
                For ii = 1 To CInt(numbadchanges)
                    .LST_Info.AFTListAdd(badchangestring(ii))
                Next
            End If
            If .LST_Info.Items.Count > 0 Then
                .LST_Info.AFTListAdd(" ")
                .LST_Info.AFTListAdd(New String("="c, 50))
                .LST_Info.AFTListAdd(" ")
            End If
            ' Zero changes also uses the singular heading, which is then followed by the NONE
            ' line.
            If numchanges <= 1 Then
                .LST_Info.AFTListAdd("The following change was made.")
            Else
                If numchanges > 1 Then
                    .LST_Info.AFTListAdd("The following " & ToSTR(numchanges) & " changes were made.")
                End If
            End If
            .LST_Info.AFTListAdd(" ")
            If numchanges = 0 Then
                .LST_Info.AFTListAdd("***** NONE *****")
            End If
            For ii = 1 To CInt(numchanges)
                .LST_Info.AFTListAdd(changestring(ii))
            Next
            .ShowData(0, 0, True)

            System.Windows.Forms.Cursor.Current = Cursors.Default
        End With

        ' The dialog is modal, so the model refresh below runs only after the user closes the log.
        FORMGeneralInfo.ShowDialog(FORMMDI)
        ' After the dialog, the model state and object status are refreshed, and the status bar
        ' again shows the current scenario name.
        ModelChangeEffect(0, False, False)
        Call SetModelStatus(False, False, True)
        RefreshObjectStatus()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        FORMMDI.displayStatus(GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: "))

    End Sub

End Module
