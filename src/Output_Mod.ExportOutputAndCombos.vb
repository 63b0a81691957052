Option Compare Text

Partial Module Output_Mod

    ''' <summary>
    ''' Export output to a file.
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <param name="Separator"></param>
    ''' <param name="Quote"></param>
    ''' <param name="BatchFlagExportOutput"></param>
    Public Sub ExportOutput(FileName As String, Separator As String, Quote As String, Optional BatchFlagExportOutput As Object = False)

        Dim NameFilteredOut As String
        Dim Filename_Renamed As String
        Dim TabGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

        Dim WarningsTree As DevExpress.XtraTreeList.TreeList
        Dim TabListBox As AFTListBox

        Dim TempFile As Integer
        Dim CurrentOutputFilePrintFormat As PrintFormatProps

        Dim BorderString As String
        Dim HeadString As String
        Dim LineString As String
        Dim LenBorderString As Integer
        Dim ActiveFormType As Integer
        Dim BeginInputHeader As Boolean
        Dim BeginOutputHeader As Boolean
        Dim TempForm As ModelData_Form

        Dim NoReference As Boolean, NoTransientOutput As Boolean

        ' This is a starting value only; it is replaced below depending on which form is active.
        CurrentOutputFilePrintFormat = FORMOutput.PrintFormat

        ' In EXE_Mode a failing statement is passed over and the export goes on. The file is then
        ' still closed at the end, even if some sections are missing.
        If EXE_Mode = True Then
            'ignore the error
            On Error Resume Next
        Else
            On Error GoTo ExportOutputError
        End If

        ActiveFormType = FORMMDI.PrimaryWindowActive
        NameFilteredOut = ""
        Filename_Renamed = ""

        'open file as a next number
        TempFile = FreeFile()
        ' OpenMode.Output creates the file or overwrites an existing one.
        FileOpen(TempFile, FileName, OpenMode.Output)

        'copy and paste output
        BeginInputHeader = False
        BeginOutputHeader = False

        NoReference = False
        NoTransientOutput = True
        ' For any other active form type, the output form's print format is used as it stands,
        ' without SetupPrintFormatting.
        Select Case ActiveFormType

            Case eFormType.Input
                'modeltype.modelinput
                TempForm = FORMInput
                FORMMDI.SetActiveForm(FORMInput)
                CurrentOutputFilePrintFormat = TempForm.PrintFormat
                TempForm = Nothing
            Case eFormType.Output
                'modeltype.modeloutput
                If FORMOutput.PrintFormat.PrintModelDataExtra = True Then
                    'still include the input if output is selected
                    ActiveFormType = eFormType.Input
                    TempForm = FORMInput
                    FORMMDI.SetActiveForm(FORMInput)
                    CurrentOutputFilePrintFormat = TempForm.PrintFormat
                    TempForm = Nothing
                    BeginInputHeader = True
                Else
                    FORMOutput.SetupPrintFormatting()
                    CurrentOutputFilePrintFormat = FORMOutput.PrintFormat
                End If
        End Select

        'write the print for the specified type of model input
        If BeginInputHeader Then
            ' The rule line is as wide as the title line. For example, "== BEGINNING OF INPUT DATA
            ' ==" is 29 characters, so LineString is 29 "=" signs. BorderString and LineString
            ' also frame every section title below; when no header is written they stay Nothing
            ' and the titles print bare.
            BorderString = "="
            HeadString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "BEGINNING OF INPUT DATA")
            HeadString = New String(CChar(BorderString), 2) & " " & HeadString & " " & New String(CChar(BorderString), 2)
            LenBorderString = HeadString.Length
            LineString = New String(CChar(BorderString), LenBorderString)
            PrintLine(TempFile, LineString)
            PrintLine(TempFile, HeadString)
            PrintLine(TempFile, LineString)
            PrintLine(TempFile, "")
            PrintLine(TempFile, "")
        End If

' Target of the jump for the output pass. Everything from here to the end of the With block runs
' once per pass, using the CurrentOutputFilePrintFormat of the form being exported.
Outputformrepeatloop:
        With CurrentOutputFilePrintFormat
            'checks the boolean printing value to determine if each item should be printed

            'for each Tab - Each Tab can be rearranged in the ribbon bar
            For Each TempStruct As PrintInfo In .General.Values
                'find listboxes, since the general warnings should break to a new line
                If TempStruct.Selected = True And TempStruct.Show = True Then
                    ' The Warnings tab is left out altogether when any list item, or any top-level
                    ' tree node in its first column, reads "No Warnings". Child nodes are not
                    ' searched.
                    If TempStruct.Text = "Warnings" Then
                        If TypeOf TempStruct.TabPage.Controls(0) Is System.Windows.Forms.ListBox Then
                            TabListBox = TempStruct.TabPage.Controls(0)
                            For Each TempListBoxString As String In TabListBox.Items
                                If TempListBoxString = "No Warnings" Then
                                    GoTo Skip1
                                End If
                            Next
                        Else
                            If TypeOf TempStruct.TabPage.Controls(0) Is DevExpress.XtraTreeList.TreeList Then
                                WarningsTree = TempStruct.TabPage.Controls(0)
                                Dim TempListBoxNode As DevExpress.XtraTreeList.Nodes.TreeListNode
                                For Each TempListBoxNode In WarningsTree.Nodes
                                    If TempListBoxNode.GetDisplayText(0) = "No Warnings" Then
                                        GoTo Skip1
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' The reference tab is not exported from its control. The text of
                    ' OutputData.OutputReference is written instead, so the file matches the print
                    ' preview.
                    If TempStruct.Text <> "Model Reference Information" Then
                        PrintLine(TempFile, "")
                        PrintLine(TempFile, TempStruct.Text)
                        PrintLine(TempFile, "")

                        If TempStruct.TabPage.Controls.Count > 0 Then

                            If TypeOf TempStruct.TabPage.Controls(0) Is System.Windows.Forms.ListBox Then
                                TabListBox = TempStruct.TabPage.Controls(0)
                                ExportList(TempFile, TabListBox, Separator, Quote)
                                PrintLine(TempFile, "")
                            ElseIf TypeOf TempStruct.TabPage.Controls(0) Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
                                TabGrid = TempStruct.TabPage.Controls(0)
                                ExportGrid(TempFile, TabGrid, Separator, Quote)
                                PrintLine(TempFile, "")
                            ElseIf TypeOf TempStruct.TabPage.Controls(0) Is DevExpress.XtraTreeList.TreeList Then
                                WarningsTree = TempStruct.TabPage.Controls(0)
                                ExportTree(TempFile, WarningsTree, Quote)
                                PrintLine(TempFile, "")
                            Else
                                ' A control of any other type is not exported. Its type name is
                                ' written in quotes, so the section still has a line under its
                                ' title.
                                PrintLine(TempFile, Quote & TypeName(TempStruct.TabPage.Controls(0)) & Quote)
                                PrintLine(TempFile, "")
                            End If

                        End If
                    Else
                        If TempStruct.Selected = True Then
                            PrintLine(TempFile, BorderString & TempStruct.Text & LineString)

                            ' ******************************************************************************************************************************************************************
                            ' modifies output per #1760.  Output form should look identical to print preview form.  This section taken directly from the print preview for the references
                            ' ******************************************************************************************************************************************************************
                            PrintLine(TempFile, "")
                            PrintLine(TempFile, OutputData.OutputReference)
                            PrintLine(TempFile, "")

                            NoReference = True
                        End If
                    End If

                End If

Skip1:          'the Warnings tab is skipped when there are no warnings

            Next

            For Each TempStruct As PrintInfo In .Pipe.Values
                If TempStruct.Selected = True And TempStruct.Show = True Then
                    If TempStruct.TabPage.Controls.Count > 0 Then
                        PrintLine(TempFile, "")
                        ' Batch mode writes no section titles, so the tables follow each other
                        ' directly.
                        If BatchMode = False Then
                            ' The "Pipes" tab is titled as the input table on the input pass and
                            ' as the output table on the output pass.
                            If TempStruct.TabPage.Text = "Pipes" Then
                                If ActiveFormType = eFormType.Input Then
                                    PrintLine(TempFile, BorderString & "Pipe Input Table" & LineString)
                                Else
                                    PrintLine(TempFile, BorderString & "Pipe Output Table" & LineString)
                                End If
                            Else
                                PrintLine(TempFile, BorderString & TempStruct.TabPage.Text & LineString)
                            End If

                            PrintLine(TempFile, "")
                        End If

                        If TypeOf TempStruct.TabPage.Controls(0) Is System.Windows.Forms.ListBox Then
                            ExportList(TempFile, TempStruct.TabPage.Controls(0), Separator, Quote)
                            PrintLine(TempFile, "")
                            PrintLine(TempFile, "")
                            PrintLine(TempFile, "")
                        ElseIf TypeOf TempStruct.TabPage.Controls(0) Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then

                            TabGrid = TempStruct.TabPage.Controls(0)
                            ' When transient times are shown, the all-pipes transient tab goes
                            ' through ExportAllPipeTransients. Every other grid goes through
                            ' ExportGrid.
                            If FORMOutput.TransientOutputShowTimes = True And TempStruct.Text = "Pipe Transient Results All Pipes" Then
                                ExportAllPipeTransients(TempFile, TabGrid, Separator, Quote)
                            Else
                                ExportGrid(TempFile, TabGrid, Separator, Quote)
                            End If
                        End If
                    End If
                End If
            Next

            For Each TempStruct As PrintInfo In .Junction.Values
                If TempStruct.Selected = True And TempStruct.Show = True Then
                    ' When BatchFlagExportOutput is True, the Multiple Losses tab is skipped; the
                    ' default False keeps every tab. The flag is an Object, so this comparison is
                    ' late bound.
                    If BatchFlagExportOutput = True And TempStruct.TabPage.Text = "Multiple Losses" Then
                    Else
                        If TempStruct.TabPage.Controls.Count > 0 Then
                            ' Batch mode also drops the junction titles and the spacer lines after
                            ' each table.
                            If BatchMode = False Then
                                PrintLine(TempFile, "")
                                If TempStruct.TabPage.Text = "All Junctions" Then
                                    PrintLine(TempFile, BorderString & "All Junction Table" & LineString)
                                Else
                                    If TempStruct.TabPage.Text = "Transient" Then
                                        PrintLine(TempFile, BorderString & "Junction Transient Data" & LineString)
                                    Else
                                        PrintLine(TempFile, BorderString & TempStruct.TabPage.Text & " Table" & LineString)
                                    End If
                                End If
                                PrintLine(TempFile, "")
                            End If

                            If TypeOf TempStruct.TabPage.Controls(0) Is System.Windows.Forms.ListBox Then
                                ExportList(TempFile, TempStruct.TabPage.Controls(0), Separator, Quote)
                                PrintLine(TempFile, "")
                            ElseIf TypeOf TempStruct.TabPage.Controls(0) Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
                                TabGrid = TempStruct.TabPage.Controls(0)
                                ExportGrid(TempFile, TabGrid, Separator, Quote)

                                If BatchMode = False Then
                                    PrintLine(TempFile, "")
                                End If

                            End If
                            If BatchMode = False Then
                                PrintLine(TempFile, "")
                                PrintLine(TempFile, "")
                            End If
                        End If
                    End If
                End If
            Next

        End With

        'copies output form with printing pipe and junction tables
        If ActiveFormType = eFormType.Input Then
            If FORMOutput.PrintFormat.PrintModelDataExtra = True And BeginOutputHeader = False Then
                PrintLine(TempFile, "") 'spacer line
                PrintLine(TempFile, "") 'spacer line
                BorderString = "="
                HeadString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "BEGINNING OF OUTPUT DATA")
                HeadString = New String(CChar(BorderString), 2) & " " & HeadString & " " & New String(CChar(BorderString), 2)
                LenBorderString = HeadString.Length
                LineString = New String(CChar(BorderString), LenBorderString)
                PrintLine(TempFile, LineString)
                PrintLine(TempFile, HeadString)
                PrintLine(TempFile, LineString)
                PrintLine(TempFile, "")
                PrintLine(TempFile, "")
                PrintLine(TempFile, "")
                BeginOutputHeader = True
                ActiveFormType = eFormType.Output
                ' Activating a form is part of the export, and whichever form was activated last
                ' stays active afterwards.
                FORMMDI.SetActiveForm(FORMOutput)
                CurrentOutputFilePrintFormat = FORMOutput.PrintFormat
                GoTo Outputformrepeatloop
            End If
        End If
        TempForm = Nothing

        'release the resources as necessary
        TabGrid = Nothing 'Release
        TabListBox = Nothing 'Release

        FileClose(TempFile)
        Exit Sub

ExportOutputError:
        Dim ExportError As Exception = Err.GetException()
        FileClose(TempFile)
        Throw ExportError

    End Sub

    ''' <summary>
    ''' Set loadDBDefault = DBDefault
    ''' </summary>
    ''' <param name="Index">the index of the output param you want the DB default value for</param>
    ''' <param name="DBDefault">reference to load resistance for index</param>
    ''' <param name="DBIndex">reference to DB index of this item</param>
    Public Sub GetDBDefault(Index As Integer, ByRef DBDefault As Integer, ByRef DBIndex As Integer)
        Dim LoopCounter As Integer

        DBDefault = 0

        ' Databases are searched from 1 upward, and the first one with a value above zero wins. If
        ' none has one, DBDefault is 0 and DBIndex keeps whatever the caller passed in.
        For LoopCounter = 1 To NumDatabases
            If DatabaseObj(LoopCounter).GetDataBaseValue(Index) > 0 Then
                DBDefault = DatabaseObj(LoopCounter).GetDataBaseValue(Index)
                DBIndex = LoopCounter
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' Return the text for a cavitation model name.
    ''' </summary>
    ''' <param name="Index">The index of a cavitation model.</param>
    Friend Function GetCavitationModelText(Index As Integer) As String
        ' An index outside 0 to 2 leaves the result Nothing.
        Select Case Index
            Case 0
                GetCavitationModelText = "Ignore Cavitation"
            Case 1
                GetCavitationModelText = "Discrete Vapor Cavity Model"
            Case 2
                GetCavitationModelText = "Discrete Gas Cavity Model"
        End Select

    End Function
    ''' <summary>
    ''' Returns the name associated with a passed in transient friction model
    ''' </summary>
    ''' <param name="Model">A global enumeration for a transient friction model type.</param>
    Friend Function GetTransientFrictionModelText(Model As transientFrictionModelEnum) As String

        ' Any other model value leaves the result Nothing.
        Select Case Model
            Case transientFrictionModelEnum.FixedSteady
                GetTransientFrictionModelText = "Constant"
            Case transientFrictionModelEnum.TV_Simple
                GetTransientFrictionModelText = "Time-Varying Simple"
            Case transientFrictionModelEnum.TV_Brunone
                GetTransientFrictionModelText = "Time-Varying Advanced - Unsteady Brunone"
        End Select

    End Function
    ''' <summary>
    ''' Get the string for a head delta index.
    ''' </summary>
    ''' <param name="DeltaType">The index of a head delta.</param>
    Public Function GetDeltaSymbol(ByRef DeltaType As Integer) As String
        ' Only these indices have a symbol; any other index gives an empty string, not Nothing.
        Select Case DeltaType
            Case 1
                GetDeltaSymbol = "dP"
            Case 3
                GetDeltaSymbol = "dPo"
            Case 7
                GetDeltaSymbol = "dHGL"
            Case 9
                GetDeltaSymbol = "dEGL"
            Case 14
                GetDeltaSymbol = "dT"
            Case 36
                GetDeltaSymbol = "dEl"
            Case Else
                GetDeltaSymbol = ""
        End Select

    End Function
    ''' <summary>
    ''' Set IsJctParameterUsed = -1 if jctoutputparam(index).displaystatus > 0
    ''' Set IsJctParameterUsed = 0 if jctoutputparam(index).displaystatus &lt;= 0
    ''' </summary>
    ''' <param name="Index">index of the junction output parameter you want to see if is used</param>
    Public Function IsJctOutputParameterUsed(Index As Integer) As Integer
        If EXE_Mode = True Then
            'ignore the error
            On Error Resume Next
        End If

        ' The result is an Integer, so True becomes -1 and False becomes 0.
        If JctOutputParams(Index).DisplayStatus > 0 Then
            IsJctOutputParameterUsed = True
        Else
            IsJctOutputParameterUsed = False
        End If

    End Function
    ''' <summary>
    ''' Set IsPipeParameterUsed = -1 if pipeoutputparam(index).displaystatus > 0
    ''' Set IsPipeParameterUsed = 0 if pipeoutputparam(index).displaystatus &lt;= 0
    ''' </summary>
    ''' <param name="Index">index of the pipe output parameter you want to see if is used</param>
    Public Function IsPipeOutputParameterUsed(Index As Integer) As Integer
        If EXE_Mode = True Then
            'ignore the error
            On Error Resume Next
        End If

        ' As with the junction check, True is returned as -1 and False as 0.
        If PipeOutputParams(Index).DisplayStatus > 0 Then
            IsPipeOutputParameterUsed = True
        Else
            IsPipeOutputParameterUsed = False
        End If

    End Function
    ''' <summary>
    ''' Set IsPipeTransientOutputParameterUsed = True if PipeTransOutputParams(Index).DisplayStatus > 0
    ''' Set IsPipeTransientOutputParameterUsed = False otherwise
    ''' </summary>
    ''' <param name="Index">index of the pipe output parameter you want to see if is used</param>
    Friend Function IsPipeTransientOutputParameterUsed(Index As Integer) As Boolean
        If EXE_Mode = True Then
            'ignore the error
            On Error Resume Next
        End If

        ' Unlike the junction and pipe checks, this one returns a Boolean.
        If PipeTransOutputParams(Index).DisplayStatus > 0 Then
            IsPipeTransientOutputParameterUsed = True
        Else
            IsPipeTransientOutputParameterUsed = False
        End If

    End Function

    ''' <summary>
    ''' Check for parameter in the visual order
    ''' </summary>
    ''' <param name="ParamID"></param>
    ''' <param name="DisplayOrderParamIndex"></param>
    ''' <param name="DisplayOrderGroup"></param>
    ''' <param name="InOutType"></param>
    ''' <param name="FilterType"></param>
    ''' <param name="GroupEnum">Parameter group enumeration</param>
    ''' <param name="ParamGroup">Junction or pipe parameter structure</param>
    ''' <returns>C1.Win.C1FlexGrid.CheckEnum</returns>
    Friend Function GetVRParameterCheckEnum(ByRef InOutType As Integer, ByRef FilterType As Integer, GroupEnum As OutputParamGroupEnum, ParamGroup() As OutputParameter, ByRef ParamID As Integer, Optional DisplayOrderParamIndex As Integer = 0, Optional DisplayOrderGroup() As OutputDisplayStruct = Nothing) As C1.Win.C1FlexGrid.CheckEnum

        If EXE_Mode = True Then
            'ignore the error
            On Error Resume Next
        End If

        Dim CheckSubItems As Integer
        Dim SearchSubItems As Integer
        Dim FoundParameter As Integer

        With VisualOutput
            Dim VRNumGroupArray() As Integer = .GetVRNumGroupArray(GroupEnum)
            Dim VRParamIDGroupArray(,) As Integer = .GetVRParamIDGroupArray(GroupEnum)
            Dim VRUnitsGroupArray(,) As String = .GetVRUnitsGroupArray(GroupEnum)

            ' Entries are 1-based up to the count for InOutType. The same parameter may appear
            ' more than once, so a match whose units differ keeps the search going.
            CheckSubItems = VRNumGroupArray(InOutType)
            For SearchSubItems = 1 To CheckSubItems
                ' For input with no filter, a parameter that uses units only counts when its VR
                ' units equal the display units at DisplayOrderParamIndex. DisplayOrderGroup must
                ' therefore be passed for such parameters.
                If InOutType = eInOutTypes.Input And FilterType = 0 Then
                    If VRParamIDGroupArray(InOutType, SearchSubItems) = ParamID Then
                        If ParamGroup(ParamID).UsesUnits = True Then
                            If VRUnitsGroupArray(InOutType, SearchSubItems) = DisplayOrderGroup(DisplayOrderParamIndex).OutputDisplayUnits Then
                                GetVRParameterCheckEnum = C1.Win.C1FlexGrid.CheckEnum.Checked
                                Exit Function
                            End If
                        Else
                            GetVRParameterCheckEnum = C1.Win.C1FlexGrid.CheckEnum.Checked
                            Exit Function
                        End If
                    End If
                Else
                    ' Output lookups accept a negative ParamID and DisplayOrderParamIndex. Their
                    ' absolute values index ParamGroup and DisplayOrderGroup, while the match
                    ' against the VR entry uses the signed ID.
                    If InOutType = eInOutTypes.Output And FilterType = 0 Then
                        FoundParameter = 0
                        If VRParamIDGroupArray(InOutType, SearchSubItems) = ParamID Then
                            FoundParameter = SearchSubItems
                        End If
                        If FoundParameter > 0 Then
                            If ParamGroup(Math.Abs(ParamID)).UsesUnits = True Then
                                If VRUnitsGroupArray(InOutType, SearchSubItems) = DisplayOrderGroup(Math.Abs(DisplayOrderParamIndex)).OutputDisplayUnits Then
                                    GetVRParameterCheckEnum = C1.Win.C1FlexGrid.CheckEnum.Checked
                                    Exit Function
                                End If
                            Else
                                GetVRParameterCheckEnum = C1.Win.C1FlexGrid.CheckEnum.Checked
                                Exit Function
                            End If
                        End If
                    Else
                        ' With a nonzero FilterType, only the parameter ID is compared and units
                        ' are ignored.
                        If VRParamIDGroupArray(InOutType, SearchSubItems) = ParamID Then
                            GetVRParameterCheckEnum = C1.Win.C1FlexGrid.CheckEnum.Checked
                            Exit Function
                        End If
                    End If
                End If
            Next
        End With

        ' This is reached only when no entry matched.
        GetVRParameterCheckEnum = C1.Win.C1FlexGrid.CheckEnum.Unchecked

    End Function
    ''' <summary>
    ''' Get how many group parameters are in the current VR
    ''' </summary>
    ''' <param name="GroupEnum">Parameter group enumeration</param>
    ''' <param name="InOutType">Input or output enumeration</param>
    ''' <returns>int</returns>
    Friend Function NumUnitsInVR(GroupEnum As OutputParamGroupEnum, ByRef InOutType As Integer) As Integer

        If EXE_Mode = True Then
            'ignore the error
            On Error Resume Next
        End If

        Dim Count As Integer
        Dim SearchSubItems As Integer
        With VisualOutput
            Dim VRNumGroupArray() As Integer = .GetVRNumGroupArray(GroupEnum)
            Dim VRParamIDGroupArray(,) As Integer = .GetVRParamIDGroupArray(GroupEnum)
            Dim VRUnitsGroupArray(,) As String = .GetVRUnitsGroupArray(GroupEnum)

            Dim OutputParamGroup() As OutputParameter = GetOutputParamGroupFromGroupNumber(GroupEnum)
            Count = 0
            With VisualOutput
                For SearchSubItems = 1 To VRNumGroupArray(InOutType)
                    ' Stored IDs may be negative, so the absolute value picks the parameter. Each
                    ' entry counts once; for example, five VR entries of which three use units
                    ' give 3.
                    If OutputParamGroup(Math.Abs(VRParamIDGroupArray(InOutType, SearchSubItems))).UsesUnits Then
                        Count = Count + 1
                    End If
                Next
            End With
            NumUnitsInVR = Count
        End With

    End Function
    ''' <summary>
    ''' Return -1 if CheckString holds text that is not part of a number
    ''' </summary>
    ''' <param name="CheckString">string to check if is text</param>
    ''' <returns>Returns -1 if is text, otherwise it returns 0</returns>
    Public Function IsText(CheckString As String) As Integer
        'returns -1 if value is text

        Dim StringCounter As Integer

        ' The check is per character, not on the form of the number. "1.5E+3" and "1e-+" both give
        ' 0, while "1,5" gives -1 because of the comma. A null or empty string gives 0.
        IsText = 0

        If String.IsNullOrEmpty(CheckString) Then
            IsText = 0
        Else

            For StringCounter = 0 To CheckString.Length - 1 'Read the TextBox one character at a time
                If AFTtoAsc(CheckString.Substring(StringCounter, 1)) < AFTtoAsc("0") Or AFTtoAsc(CheckString.Substring(StringCounter, 1)) > AFTtoAsc("9") Then 'Look for characters outside the range 0 to 9
                    If AFTtoAsc(CheckString.Substring(StringCounter, 1)) <> AFTtoAsc(".") And AFTtoAsc(CheckString.Substring(StringCounter, 1)) <> AFTtoAsc("-") And AFTtoAsc(CheckString.Substring(StringCounter, 1)) <> AFTtoAsc("+") And AFTtoAsc(CheckString.Substring(StringCounter, 1)) <> AFTtoAsc("e") And AFTtoAsc(CheckString.Substring(StringCounter, 1)) <> AFTtoAsc("E") Then
                        IsText = True 'Character was found among not allowed characters.  Set the error for the command buttons
                        Exit For 'Exit For as soon as set so that the IsText stays set.  If this wasn't an exit, then any number after a bad character would clear the bad value
                    End If
                End If
            Next
        End If

    End Function
    ''' <summary>
    ''' Get the name of a junction output parameter.
    ''' </summary>
    ''' <param name="Index">The index of a junction output parameter.</param>
    Public Function JctParameterText(Index As Integer) As String

        JctParameterText = JctOutputParams(Index).OutputCtrlName

    End Function
    ''' <summary>
    ''' Loads each unit into a combo and sets the units index to Units.
    ''' </summary>
    ''' <param name="Index">The index of a pipe output parameter.</param>
    ''' <param name="Units">A units string for display.</param>
    Public Sub LoadPipeComboBox(ByRef Combo As AFTUnitComboBox, Index As Integer, Units As String)
        If EXE_Mode = True Then
            'ignore the error
            On Error Resume Next
        End If

        Dim tempLogical As Boolean

        Combo.BindStart()

        Dim TempStruct As OutputParameter = PipeOutputParams(Index)
        ' UnitType -1 marks a parameter without a unit list, and then nothing is loaded into the
        ' combo.
        If TempStruct.UnitType = -1 Then
            Combo.BindEnd()
            Exit Sub
        End If
        LoadUnitsInCombo(Combo, TempStruct.UnitType)

        Combo.BindEnd()

        ' The selection is only changed when Units is a known unit; otherwise it is left as
        ' loaded.
        If UnitsExist(Units) Then tempLogical = Change_ComboBox_ListIndex(Combo, Units)
        TempStruct = Nothing

    End Sub
    ''' <summary>
    ''' Returns units for a pipe output parameter ID.
    ''' </summary>
    ''' <param name="Index">The index of a pipe output parameter.</param>
    ''' <param name="Units">A units string for display.</param>
    Public Function LoadPipeList(Index As Integer, Units As String) As Dictionary(Of Integer, String)
        If EXE_Mode = True Then
            'ignore the error
            On Error Resume Next
        End If

        Dim TempStruct As OutputParameter = PipeOutputParams(Index)
        ' For a parameter without a unit list, the function returns Nothing.
        If TempStruct.UnitType = -1 Then Exit Function
        LoadPipeList = LoadUnitsInDictionary(TempStruct.UnitType)

        TempStruct = Nothing

    End Function
    ''' <summary>
    ''' Loads each unit and sets the units index for pipe transient output.
    ''' </summary>
    ''' <param name="Index">The index of a pipe transient output parameter.</param>
    ''' <param name="Units">Units for display.</param>
    Public Sub LoadPipeTransientOutputComboBox(ByRef Combo As AFTUnitComboBox, Index As Integer, Units As String)
        If EXE_Mode = True Then
            'ignore the error
            On Error Resume Next
        End If

        Dim tempLogical As Boolean

        Combo.BindStart()

        Dim TempStruct As OutputParameter = PipeTransOutputParams(Index)
        ' UnitType -1 marks a transient parameter without a unit list, and then nothing is loaded.
        If TempStruct.UnitType = -1 Then
            Combo.BindEnd()
            Exit Sub
        End If
        LoadUnitsInCombo(Combo, TempStruct.UnitType)

        Combo.BindEnd()

        If UnitsExist(Units) Then tempLogical = Change_ComboBox_ListIndex(Combo, Units)
        TempStruct = Nothing

    End Sub
    ''' <summary>
    ''' Loads each unit into a combo and sets the units index to Units.
    ''' </summary>
    ''' <param name="Index">The index of a junction output parameter.</param>
    ''' <param name="Units">A units string for display.</param>
    Public Sub LoadJctComboBox(ByRef Combo As AFTUnitComboBox, Index As Integer, Units As String)
        If EXE_Mode = True Then
            'ignore the error
            On Error Resume Next
        End If

        Dim tempLogical As Boolean

        Combo.BindStart()

        Dim TempStruct As OutputParameter = JctOutputParams(Index)
        If TempStruct.UnitType = -1 Then
            Combo.BindEnd()
            Exit Sub
        End If
        LoadUnitsInCombo(Combo, TempStruct.UnitType)

        ' Here the selection is made before BindEnd, whereas the pipe loaders make it after.
        If UnitsExist(Units) Then tempLogical = Change_ComboBox_ListIndex(Combo, Units)
        TempStruct = Nothing
        Combo.BindEnd()

    End Sub

End Module
