''' <summary>
''' 2023-2-24,BSLT-533 BSLT-604 BSLT-681
''' </summary>
Partial Class ExcelExportManager

    ''' <summary>
    ''' ID counter that SaveAllExcelExportData writes out and ReadAllExcelExportData restores, so it
    ''' carries over from one save to the next.
    ''' </summary>
    Private mvarNextExportItemID As Integer
    ''' <summary>
    ''' Taken from the "Version" line when reading and written back out as is when saving. Nothing
    ''' in this class changes it.
    ''' </summary>
    Private mvarVersion As Integer

    ''' <summary>
    ''' Searches the export item list from the front and returns the zero-based position of the
    ''' first item whose ExportItemID equals VarID, or -1 if no item has it. Callers should check
    ''' for -1 before using the result as an index.
    ''' </summary>
    Friend Function GetExportItemIndexFromID(ByRef VarID As Integer) As Integer

        Dim counter As Integer

        For counter = 0 To ExcelExportItemList.Count - 1

            If ExcelExportItemList(counter).ExportItemID = VarID Then

                Return counter

            End If

        Next counter

        Return -1

    End Function
    ''' <summary>
    ''' Writes the "[EXCEL EXPORT DATA]" section as Key=value lines. The key names must stay exactly
    ''' as ReadAllExcelExportData looks them up, or a read will skip the value and keep what it had
    ''' before.
    ''' </summary>
    Friend Sub SaveAllExcelExportData(ByRef StreamWriter As System.IO.StreamWriter)

        Dim SepStr = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)

        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[EXCEL EXPORT DATA]")

        StreamWriter.WriteLine("Version=" + mvarVersion.ToString)

        StreamWriter.WriteLine("FileLocationType=" + FileLocationType.ToString)
        StreamWriter.WriteLine("WorkBookPathName=" + WorkBookPathName)
        StreamWriter.WriteLine("NextExportItemID=" + mvarNextExportItemID.ToString)

        ' The count comes before the items so the reader knows how many "Item n" keys to ask for.
        StreamWriter.WriteLine("NumExportItems=" + ExcelExportItemList.Count.ToString)
        Dim counter As Integer
        ' Keys are numbered from 1 but the list is zero-based, so item n is stored at index n-1.
        ' For three items the lines are "Item 1= ..." through "Item 3= ...", each holding that
        ' item's BuildData text.
        For counter = 1 To ExcelExportItemList.Count

            StreamWriter.WriteLine("Item " + counter.ToString + "= " + ExcelExportItemList.Item(counter - 1).BuildData)

        Next

        StreamWriter.WriteLine("OpenWhenAdding=" + CommonNumbers.CBooleanWrite(OpenWhenAdding))
        StreamWriter.WriteLine("ForExistingItems=" & ForExistingItems)

        StreamWriter.WriteLine("AutoExportAfterRun=" & CommonNumbers.CBooleanWrite(AutoExportAfterRun))

        StreamWriter.WriteLine("ExportGuide=" & CommonNumbers.CBooleanWrite(ExportGuide))
        StreamWriter.WriteLine("BatchExportMode=" & BatchExportMode)
        StreamWriter.WriteLine("ShowSheetCellOverwrites=" + CommonNumbers.CBooleanWrite(ShowSheetCellOverwrites))


    End Sub

    ''' <summary>
    ''' Rebuilds the export settings and item list from a saved section. The existing items are
    ''' cleared first, and each key is then fetched by name through GetInputLine. A setting is
    ''' changed only when InputCount comes back above zero, so a key missing from the file leaves
    ''' the current value in place.
    ''' </summary>
    Friend Sub ReadAllExcelExportData(ByRef FileNum As Integer, ByRef ErrLocation As String)

        ' In EXE mode, errors from here on are passed over so that a bad line does not stop the
        ' rest of the load. In other modes an error is raised to the caller.
        If EXE_Mode = True Then
            On Error Resume Next
        End If

        Dim LineInput As String
        Dim InputCount As Integer

        InputCount = 0
        ErrLocation = ""

        ' Clearing first means the loaded items replace the old list instead of being added to it.
        ClearAllExportItems()

        Dim ValStr As String
        Dim LineReturn As String
        Dim NumExportItems As Integer
        Dim counter As Integer
        Dim NewExportItem As ExcelExportItem

        LineInput = "Version"
        GetInputLine(LineInput, InputCount, ValStr, ErrLocation)
        If InputCount > 0 Then
            mvarVersion = CommonNumbers.CInteger(ValStr)
        End If

        LineInput = "FileLocationType"
        GetInputLine(LineInput, InputCount, ValStr, ErrLocation)
        If InputCount > 0 Then
            FileLocationType = CommonNumbers.CInteger(ValStr)
        End If

        LineInput = "WorkBookPathName"
        GetInputLine(LineInput, InputCount, ValStr, ErrLocation)
        If InputCount > 0 Then
            WorkBookPathName = ValStr
        End If
        LineInput = "NextExportItemID"
        GetInputLine(LineInput, InputCount, ValStr, ErrLocation)
        If InputCount > 0 Then
            mvarNextExportItemID = CommonNumbers.CInteger(ValStr)
        End If


        ' If this key is absent, NumExportItems stays 0 and the item loop below does not run.
        LineInput = "NumExportItems"
        GetInputLine(LineInput, InputCount, ValStr, ErrLocation)
        If InputCount > 0 Then
            NumExportItems = CommonNumbers.CInteger(ValStr)
        End If

        ' Asks for "Item 1" up to "Item NumExportItems", matching the numbering
        ' SaveAllExcelExportData writes. An item key that is not found is skipped, so the list can
        ' end up shorter than the saved count.
        For counter = 1 To NumExportItems
            LineInput = "Item " + counter.ToString()
            GetInputLine(LineInput, InputCount, ValStr, ErrLocation)
            If InputCount > 0 Then
                NewExportItem = New ExcelExportItem
                ' Each item rebuilds itself from the text its BuildData produced when it was
                ' saved.
                NewExportItem.ParseData(ValStr)
                ExcelExportItemList.Add(NewExportItem)
            End If
        Next

        LineInput = "OpenWhenAdding"
        GetInputLine(LineInput, InputCount, ValStr, ErrLocation)
        If InputCount > 0 Then
            OpenWhenAdding = ValStr
        End If

        LineInput = "ForExistingItems"
        GetInputLine(LineInput, InputCount, ValStr, ErrLocation)
        If InputCount > 0 Then
            ForExistingItems = ValStr
        End If

        LineInput = "AutoExportAfterRun"
        GetInputLine(LineInput, InputCount, ValStr, ErrLocation)
        If InputCount > 0 Then
            AutoExportAfterRun = ValStr
        End If

        LineInput = "ExportGuide"
        GetInputLine(LineInput, InputCount, ValStr, ErrLocation)
        If InputCount > 0 Then
            ExportGuide = ValStr
        End If

        LineInput = "BatchExportMode"
        GetInputLine(LineInput, InputCount, ValStr, ErrLocation)
        If InputCount > 0 Then
            BatchExportMode = ValStr
        End If

        LineInput = "ShowSheetCellOverwrites"
        GetInputLine(LineInput, InputCount, ValStr, ErrLocation)
        If InputCount > 0 Then
            ShowSheetCellOverwrites = ValStr
        End If

        ' Cleared again at the end, so a finished read leaves ErrLocation empty whatever the
        ' lookups above set it to.
        ErrLocation = ""

    End Sub

    Friend Sub ClearAllExportItems()
        ExcelExportItemList.Clear()
    End Sub

    ''' <summary>
    ''' Appends to the end of the list without checking for duplicates. Its position is then the
    ''' index GetExportItemIndexFromID returns for its ID.
    ''' </summary>
    Friend Sub AddExportItem(ByRef ExportItem As ExcelExportItem)
        ExcelExportItemList.Add(ExportItem)
    End Sub

    ''' <summary>
    ''' Returns the list itself rather than a copy, so changes made by the caller change the
    ''' manager's items.
    ''' </summary>
    Friend Function GetExcelExportItemList() As List(Of ExcelExportItem)
        Return ExcelExportItemList
    End Function


    ''' <summary>
    ''' Accepts only an A1-style reference within the worksheet limits: column letters A to XFD and
    ''' row 1 to 1048576. The pattern is anchored at both ends and takes no dollar signs. Letters
    ''' must be upper case, since no case-insensitive option is given. For example "XFD1048576"
    ''' passes, while "XFE1", "A0" and "a1" fail.
    ''' </summary>
    Friend Shared Function CellIsValid(ByVal StartCell As String) As Boolean
        Dim RegExString As String

        ' The column alternatives split the three-letter range (A-W then any two letters, XA-XE
        ' then any letter, XFA-XFD). The row alternatives split 1048576 in the same digit-by-digit
        ' way, so no value above it can match.
        RegExString = "^(?:[A-Z]|[A-Z][A-Z]|[A-W][A-Z][A-Z]|X[A-E][A-Z]|XF[A-D])(?:[1-9]|[1-9][0-9]|[1-9][0-9][0-9]|[1-9][0-9][0-9][0-9]|[1-9][0-9][0-9][0-9][0-9]|[1-9][0-9][0-9][0-9][0-9][0-9]|10[0-3][0-9][0-9][0-9][0-9]|104[0-7][0-9][0-9][0-9]|1048[0-4][0-9][0-9]|10485[0-6][0-9]|104857[0-6])$"
        Return IsStringAMatch(RegExString, StartCell)
    End Function

    ''' <summary>
    ''' A sheet name must be 1 to 31 characters long. It must also contain none of / \ [ ] * : ?.
    ''' </summary>
    Friend Shared Function SheetNameIsValid(ByVal SheetName As String) As Boolean
        Dim RegExString As String

        If SheetName.Length <= 31 And SheetName <> "" Then
            ' This pattern is not anchored, so one forbidden character anywhere in the name is a
            ' match. For example "Q1:Q2" is rejected and "Summary" is accepted.
            RegExString = "[/\\[\]*\:\?]"
            Return Not IsStringAMatch(RegExString, SheetName)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds a new Regex on every call and returns whether any part of StringToTest matches. The
    ''' whole string must match only when the pattern itself uses ^ and $, as CellIsValid does.
    ''' </summary>
    Friend Shared Function IsStringAMatch(ByVal RegExString As String, ByVal StringToTest As String) As Boolean
        Dim myRegex As System.Text.RegularExpressions.Regex
        Dim MyMatch As System.Text.RegularExpressions.Match
        myRegex = New System.Text.RegularExpressions.Regex(RegExString)
        MyMatch = myRegex.Match(StringToTest)


        If MyMatch.Success Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The Viewer never exports: it shows an exclamation message saying the viewer cannot export.
    ''' Otherwise the items are exported (after a run only when AutoExportAfterRun is set), the
    ''' Export Guide sheet is added, Excel is shown, and the errors and completed tasks are listed.
    ''' </summary>
    Friend Sub ExecuteExcelExport(ByRef SendingForm As System.Windows.Forms.Form, Optional ByVal ClearErrorsAndCompletedTasks As Boolean = False, Optional ForceExport As Boolean = False)
        Dim Msg As String
        Dim rc As Integer
        Dim MessageIcon As Integer

        If ViewerVersion Then
            Msg = "The Viewer is not able to export."
            rc = MessageBoxButtons.OK
            MessageIcon = MsgBoxStyle.Exclamation
            ShowMessage(Msg, rc, MessageIcon, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
            Exit Sub
        End If

        ' Without ForceExport, nothing happens unless AutoExportAfterRun is set, and the method
        ' returns without any message.
        If Not (ForceExport OrElse AutoExportAfterRun) Then Exit Sub
        If ClearErrorsAndCompletedTasks Then
            ErrorList.Clear() : CompletedTaskList.Clear() : TableOfContentsList.Clear()
        End If
        ' These flags are reset before each export because ExportToExcel and the export steps
        ' report cancel, failure or stop through them. Flags left over from an earlier run would
        ' skip the showing of Excel below.
        ExportCancelled = False : ExceptionThrown = False : StopProcessing = False
        ' A new collision list is made for each export, so overwrites found in an earlier export
        ' are not carried into this one.
        CollisionOverwriteList = New SortedList(Of String, List(Of String))

        ExportToExcel(SendingForm)
        ' Excel is shown and its screen updating turned back on only when the export finished
        ' without a cancel or an exception.
        If Not (ExportCancelled OrElse ExceptionThrown) Then
            If ExportGuide Then BuildExportGuide()
            ExcelApp.ScreenUpdating = True
            ExcelApp.Visible = True
        End If

        ' The combined list is cleared before it is built, so old lines are not shown again. It is
        ' built from ErrorListStartingIndex and CompletedTaskListStartingIndex, and then shown as
        ' one message with one line per entry.
        ClearCombinedList()
        BuildCombinedList(False, True, 0, ErrorListStartingIndex, CompletedTaskListStartingIndex)
        Msg = String.Join(vbCrLf, GetCombinedList())
        ' An exclamation icon shows that the export was cancelled or failed, and the information
        ' icon that it finished.
        ShowMessage(Msg, MessageBoxButtons.OK, If(ExportCancelled OrElse ExceptionThrown, MessageBoxIcon.Exclamation, MessageBoxIcon.Information))
        ClearCombinedList()
        ' Excel objects are released on every path past the early returns, including a cancelled
        ' or failed export.
        ReleaseExcelObjects()

    End Sub

    ''' <summary>
    ''' Returns the localized label for an export object type. Every label is looked up through
    ''' LanguageObj before the Select Case, so each call makes all of these lookups and uses only
    ''' one of them.
    ''' </summary>
    Friend Function ConvertObjTypesEnumToString(ByVal ObjectType As objtypesEnum) As String

        Dim Retval As String


        Dim Pipe = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "")
        Dim Slurry = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Slurry", "", "", "", "", "", "")
        Dim Junction = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Junction", "", "", "", "", "", "")
        Dim ValveSummary = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "Valve Summary", "", "", "", "", "", "")
        Dim HexSummary = LanguageObj.GetLangString(LangGroupEnum.langgroupHEX_INFO, "Heat Exchanger Summary", "", "", "", "", "", "")
        Dim Profile = LanguageObj.GetLangString(LangGroupEnum.langgroupEXCEL_INFO, "Profile", "", "", "", "", "", "")
        Dim PumpSystemCurve = LanguageObj.GetLangString(LangGroupEnum.langgroupEXCEL_INFO, "Pump System Curve", "", "", "", "", "", "")

        Dim GSCGoals = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "GSC Goals", "", "", "", "", "", "")
        Dim GSCVariables = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "GSC Variables", "", "", "", "", "", "")

        Dim PipeTransient = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe Transient", "", "", "", "", "", "")
        Dim SlurryTransient = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Slurry Transient", "", "", "", "", "", "")

        Dim JunctionTransient = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Junction Transient", "", "", "", "", "", "")

        Dim PumpTransient = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump Transient", "", "", "", "", "", "")
        Dim ValveTransient = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "Valve Transient", "", "", "", "", "", "")
        Dim HexTransient = LanguageObj.GetLangString(LangGroupEnum.langgroupHEX_INFO, "Heat Exchanger Transient", "", "", "", "", "", "")

        Dim PumpSummary As String
        Dim AxialPoints As String
        Dim TankSummary As String
        Dim TankTransient As String


        Dim AppName As String = ""
        Dim AppCode As Integer
        AppCode = GetAppNumber(AppName)
        ' The DormeFen application gets compressor/fan and tank wording, and the others get pump
        ' and reservoir wording.
        If AppCode = AppNumberEnum.DormeFen Then
            PumpSummary = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Compressor/Fan Summary", "", "", "", "", "", "")
            AxialPoints = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Axial Points", "", "", "", "", "", "")
            TankSummary = LanguageObj.GetLangString(LangGroupEnum.langgroupTANK_INFO, "Tank Summary", "", "", "", "", "", "")
            TankTransient = LanguageObj.GetLangString(LangGroupEnum.langgroupTANK_INFO, "Tank Transient", "", "", "", "", "", "")
        Else
            PumpSummary = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump Summary", "", "", "", "", "", "")
            TankSummary = LanguageObj.GetLangString(LangGroupEnum.langgroupTANK_INFO, "Reservoir Summary", "", "", "", "", "", "")
            TankTransient = LanguageObj.GetLangString(LangGroupEnum.langgroupTANK_INFO, "Reservoir Transient", "", "", "", "", "", "")
        End If

        Dim Force = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Forces", "", "", "", "", "", "")
        Dim TransMaxMin = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Transient Max/Min", "", "", "", "", "", "")
        Dim PressureForceAnalysis = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Excitation Frequency Analysis", "", "", "", "", "", "")
        Dim Transient = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Transient", "", "", "", "", "", "")
        Dim TransientPipe = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Transient Pipe", "", "", "", "", "", "")
        Dim TransientJunction = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Transient Junction", "", "", "", "", "", "")

        Select Case ObjectType
            Case objtypesEnum.objtypePipe
                Retval = Pipe
            Case objtypesEnum.objtypePipeInternal
                Retval = AxialPoints
            Case objtypesEnum.objtypeSlurryOutput
                Retval = Slurry
            Case objtypesEnum.objtypeJct
                Retval = Junction
            Case objtypesEnum.objtypePumpSummary
                Retval = PumpSummary
            Case objtypesEnum.objtypeValveSummary
                Retval = ValveSummary
            Case objtypesEnum.objtypeHexSummary
                Retval = HexSummary
            Case objtypesEnum.objtypeTankSummary
                Retval = TankSummary
            Case objtypesEnum.objtypeProfileGraph
                Retval = Profile
            Case objtypesEnum.objTypePumpSystemCurveGraph
                Retval = PumpSystemCurve
            ' Force graphs and force sets both get the same "Forces" label.
            Case objtypesEnum.objtypeForceGraph, objtypesEnum.objtypeForceSet
                Retval = Force
            Case objtypesEnum.objtypePipeTransientMaxMin
                Retval = TransMaxMin
            Case objtypesEnum.objtypePFAGraph
                Retval = PressureForceAnalysis
            Case objtypesEnum.objtypeXTSTransientGraph
                Retval = Transient
            Case objtypesEnum.objtypeGSCGoal
                Retval = GSCGoals
            Case objtypesEnum.objtypeGSCVariable
                Retval = GSCVariables
            Case objtypesEnum.objtypePipeTransient
                Retval = PipeTransient
            Case objtypesEnum.objtypeSlurryTransient
                Retval = SlurryTransient
            Case objtypesEnum.objtypeJctTransient
                Retval = JunctionTransient
            Case objtypesEnum.objtypePumpTransient
                Retval = PumpTransient
            Case objtypesEnum.objtypeValveTransient
                Retval = ValveTransient
            Case objtypesEnum.objtypeHexTransient
                Retval = HexTransient
            Case objtypesEnum.objtypeTankTransient
                Retval = TankTransient
            Case objtypesEnum.objtypeTransientPipeGraph
                Retval = TransientPipe
            Case objtypesEnum.objtypeTransientJctGraph
                Retval = TransientJunction
        End Select

        Return Retval

    End Function


End Class
