' Reads several project-file sections into shared module state: connected libraries into
' DatabaseObj/NumDatabases, toolbox icon preferences into ToolboxData, and additional-loss
' category names into AddLossDefs. It also rebuilds the workspace toolbar from ToolboxData. Each
' reader fetches keyed lines with GetInputLine and treats a zero AddLoc as the key being absent; a
' nonzero AllRequired turns an absent key into an early exit. ToolboxPrefRead only sets icon,
' rotation and colour values, which ArrangeWorkspaceToolbox later uses to draw each button. Option
' Compare Text makes every "=" string comparison here case-insensitive, including the library
' description matches.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.Utils
Imports System.IO
Imports EngrCalcs

Partial Module FileIO_Mod
	
	''' <summary>
	''' Appends the libraries listed under "Number of Databases" to DatabaseObj, after the static
	''' databases. Each entry is resolved in this order: an existing entry with the same
	''' description, then a material library from FindMaterialDBs, then a file search through the
	''' database locations, and finally a knowledge base or a known library path. Libraries found
	''' only on disk are registered through AddFilesToDatabaseLib and listed in a dialog. Entries
	''' that cannot be resolved are reported and skipped.
	''' </summary>
	Public Sub DBConnectRead(ByRef AllRequired As Integer, ByRef ErrLocation As String)
		Dim i As Integer, AddLoc As Integer, Vals As String, ParentFileName As String
		Dim NumRecs As Integer
        Dim SB As New System.Text.StringBuilder
		
        ' In EXE_Mode, runtime errors are passed over and execution continues with the next
        ' statement; otherwise they propagate to the caller.
        If EXE_Mode Then On Error Resume Next
		
		AddLoc = 0
        ErrLocation = ""
        Dim FullFileName As String
        Dim dbObj As DatabaseObject = Nothing
        Dim FileExistsFlag As Boolean
        Dim CommentCnt As Integer = 0

        ' Static databases are set up first, so NumStaticDatabases marks where the entries
        ' appended from the file begin.
        SetStaticDatabases()
        NumStaticDatabases = NumDatabases

        Dim TempCommentDB() As String
        Dim TempCommentDesc() As String
        Dim TempCommentCategory() As DatabaseObject.dbcategoryEnum
        Dim TempParentFileName() As String
        Dim TempParentDesc() As String

        Dim MatReadAlready As Boolean = False
        Dim LibMaterialCnt As Integer
        Dim LibDBFileName() As String
        Dim LibDBDescription() As String
        Dim aryDBSourceType() As DatabaseObject.dbsourcetypeEnum
        Dim aryHasAFT() As Boolean

        ' The material library list is gathered once. It serves the description match below and
        ' the pipe-material fallback at the end.
        FindMaterialDBs(LibMaterialCnt, LibDBFileName, LibDBDescription, aryDBSourceType, aryHasAFT)

        Call GetInputLine("Number of Databases", AddLoc, Vals, ErrLocation)
        ' Comparison binds tighter than And, so this is AllRequired And (AddLoc = 0). With
        ' AllRequired = 1 and AddLoc = 0, 1 And -1 = 1 is true and the sub exits; with AllRequired
        ' = 0 it reads on.
        If AllRequired And AddLoc = 0 Then
            Exit Sub
        End If

        Dim NumNewDBs As Integer = 0
        If AddLoc > 0 Then
            NumNewDBs = CInteger(Vals)
            ' Reserves room for every requested entry beyond the current count. For example, 5
            ' existing plus 3 requested gives an upper bound of 8. Entries are stored from index
            ' 1, and unused slots are trimmed after the loop.
            ReDim Preserve DatabaseObj(NumNewDBs + NumDatabases)
        End If

        Dim LoopCnt As Integer
        Dim MaxLoop As Integer = NumNewDBs
        For LoopCnt = 1 To MaxLoop

            dbObj = Nothing
            ' Entry keys are numbered from 1, for example "Database1", "Database2".
            Call GetInputLine("Database" & ToSTR(LoopCnt), AddLoc, Vals, ErrLocation)
            If AllRequired And AddLoc = 0 Then
                Exit Sub
            End If

            If AddLoc > 0 Then
                dbObj = New DatabaseObject
                dbObj.ParseDBInfo(Vals)

                FileExistsFlag = True

                Dim LocationFound As Integer = 0

                Dim DBCnt As Integer
                Dim MaxDBs As Integer = NumDatabases
                For DBCnt = 1 To MaxDBs
                    ' Matches on description, case-insensitively because of Option Compare Text.
                    If dbObj.Description = DatabaseObj(DBCnt).Description Then
                        LocationFound = DBCnt
                        Exit For
                    End If
                Next DBCnt
                If LocationFound > 0 Then
                    ' An existing entry is re-parsed with its own FileName, so the settings in
                    ' Vals are refreshed but the stored path is kept.
                    DatabaseObj(LocationFound).ParseDBInfo(Vals, DatabaseObj(LocationFound).FileName)
                Else
                    ' LibDBDescription and LibDBFileName are read from index 1, up to
                    ' LibMaterialCnt.
                    For DBCnt = 1 To LibMaterialCnt
                        If dbObj.Description = LibDBDescription(DBCnt) Then
                            LocationFound = DBCnt
                            Exit For
                        End If
                    Next DBCnt
                    If LocationFound > 0 Then
                        NumDatabases += 1
                        DatabaseObj(NumDatabases) = New DatabaseObject
                        DatabaseObj(NumDatabases).ParseDBInfo(Vals, LibDBFileName(LocationFound))
                        ' LocationFound now points to the new DatabaseObj slot, so the
                        ' unresolved-entry block below is skipped.
                        LocationFound = NumDatabases
                    End If
                End If

                If LocationFound = 0 Then
                    ' VB's And evaluates both sides. Only descriptions DBExists does not know, and
                    ' that are not knowledge bases, go to the disk search.
                    If Not DBExists(dbObj.Description) And dbObj.DBCategory <> DatabaseObject.dbcategoryEnum.dbcategoryKnowledgeBase Then
                        FileExistsFlag = False
                        Dim Loop1 As Integer = 1
                        ' With a project path, slot 0 of DatabaseLocations is set to the project
                        ' folder and the search starts there. Without one, the search starts at
                        ' slot 1. ReDim Preserve keeps the configured locations.
                        If Not EmptyString(ProjectPathName) Then
                            ReDim Preserve GeneralPref.DatabaseLocations(GeneralPref.NumDatabaseLocations)
                            GeneralPref.DatabaseLocations(0) = GetDir(ProjectPathName)
                            Loop1 = 0
                        End If
                        Dim Loop2 As Integer
                        ' The first location that holds the file wins; Nothing slots are skipped.
                        ' FullFileName keeps the last path built, whether or not the file was
                        ' found.
                        For Loop2 = Loop1 To GeneralPref.NumDatabaseLocations
                            If GeneralPref.DatabaseLocations(Loop2) Is Nothing Then
                            Else
                                FullFileName = CStr(GeneralPref.DatabaseLocations(Loop2) & "\" & dbObj.FileName)
                                If FileExists(FullFileName) Then
                                    FileExistsFlag = True
                                    Exit For
                                End If
                            End If
                        Next Loop2
                        If FileExistsFlag Then
                            'Add a library for this library
                            CommentCnt = CommentCnt + 1
                            ' The five Temp arrays run in parallel, are read from index 1, and
                            ' grow by one for each library found on disk.
                            ReDim Preserve TempCommentDB(CommentCnt)
                            ReDim Preserve TempCommentDesc(CommentCnt)
                            ReDim Preserve TempCommentCategory(CommentCnt)
                            ReDim Preserve TempParentFileName(CommentCnt)
                            ReDim Preserve TempParentDesc(CommentCnt)
                            TempCommentDB(CommentCnt) = FullFileName
                            TempCommentDesc(CommentCnt) = dbObj.Description
                            ' Engineering and energy-cost categories are kept as they are.
                            ' Anything else is classed as MeansCostData when ".mcd" occurs in the
                            ' full path and as Cost otherwise; String.IndexOf is case-sensitive
                            ' and ignores Option Compare. Only this cost branch records parent
                            ' file and description.
                            If dbObj.DBCategory = DatabaseObject.dbcategoryEnum.dbcategoryEngineering Then
                                TempCommentCategory(CommentCnt) = DatabaseObject.dbcategoryEnum.dbcategoryEngineering
                            ElseIf dbObj.DBCategory = DatabaseObject.dbcategoryEnum.dbcategoryEnergyCost Then
                                TempCommentCategory(CommentCnt) = DatabaseObject.dbcategoryEnum.dbcategoryEnergyCost
                            Else
                                If FullFileName.IndexOf(".mcd") <> -1 Then
                                    TempCommentCategory(CommentCnt) = DatabaseObject.dbcategoryEnum.dbcategoryMeansCostData
                                Else
                                    TempCommentCategory(CommentCnt) = DatabaseObject.dbcategoryEnum.dbcategoryCost
                                End If
                                TempParentFileName(CommentCnt) = dbObj.DBParentFileName
                                TempParentDesc(CommentCnt) = dbObj.DBParentDesc
                            End If

                            ' The disk-found library is also connected right away, using the path
                            ' where it was found.
                            NumDatabases += 1
                            DatabaseObj(NumDatabases) = New DatabaseObject
                            DatabaseObj(NumDatabases).ParseDBInfo(Vals, FullFileName)
                        Else
                            ' When no location holds the file, the entry is not added and
                            ' NumDatabases is unchanged. A message explains this, with an extra
                            ' hint for an "UNTITLED" project.
                            SB.Clear()

                            SB.Append(dbObj.Description)
                            SB.Append(" - is not an available library.")
                            SB.AppendLine(" Could not connect to library.")
                            If ToUpperAFT(ProjectName) = "UNTITLED" Then
                                SB.AppendLine()
                                SB.Append("To eliminate this warning message")
                                SB.Append(" set a new User Default on the Library Browser in the Library Manager window.")
                            End If

                            Call ShowMessage(SB.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                        End If
                    Else
                        ' This branch is reached when DBExists knows the description, or when the
                        ' entry is a knowledge base. Both knowledge-base branches take the current
                        ' scenario's full output path. When the file names differ and that file is
                        ' missing, the path becomes "None".
                        If dbObj.DBCategory = DatabaseObject.dbcategoryEnum.dbcategoryKnowledgeBase Then
                            If ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).KBaseOutputFileName = dbObj.FileName Then
                                FullFileName = ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).KBaseOutputFileNameFullPath
                            Else
                                FullFileName = ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).KBaseOutputFileNameFullPath
                                If Not FileExists(FullFileName) Then
                                    FullFileName = "None"
                                End If
                            End If
                        Else
                            ' A known library is connected through the path GetDBFileName returns
                            ' for its description.
                            FullFileName = GetDBFileName(dbObj.Description)
                        End If

                        NumDatabases += 1
                        DatabaseObj(NumDatabases) = New DatabaseObject
                        DatabaseObj(NumDatabases).ParseDBInfo(Vals, FullFileName)

                        ' A cost library whose parsed parent file is "None" has no engineering
                        ' library to attach to. The user is told which parent description was
                        ' sought, and the slot just added is cleared and given back by
                        ' decrementing NumDatabases.
                        If DatabaseObj(NumDatabases).DBCategory = DatabaseObject.dbcategoryEnum.dbcategoryCost And DatabaseObj(NumDatabases).DBParentFileName = "None" Then
                            SB.Clear()
                            SB.AppendLine("Could not connect to library.")
                            SB.AppendLine()
                            SB.Append(dbObj.Description).AppendLine(" cost library does not have an available engineering library.")
                            SB.AppendLine("It was looking for the following library description.")
                            SB.Append(" "c, 10).AppendLine(DatabaseObj(NumDatabases).DBParentDesc)
                            If ToUpperAFT(ProjectName) = "UNTITLED" Then
                                SB.AppendLine()
                                SB.Append("To eliminate this warning message")
                                SB.Append(" set a new User Default on the Library Browser in the Library Manager window.")
                            End If

                            Call ShowMessage(SB.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)

                            DatabaseObj(NumDatabases) = Nothing
                            NumDatabases = NumDatabases - 1
                        End If
                    End If
                End If
            End If
        Next LoopCnt

        ' After the loop, libraries found only on disk are added to the available list and listed
        ' for the user.
        If CommentCnt > 0 Then
            'Add any libraries that are in a loaded project file that are not 
            'available on the system and are not considered a parent or child library 
            'of libraries that are available.
            Call AddFilesToDatabaseLib(CommentCnt, TempCommentDB, TempCommentDesc, TempCommentCategory, TempParentFileName, TempParentDesc)

            Dim oldCursor As System.Windows.Forms.Cursor
            oldCursor = System.Windows.Forms.Cursor.Current
            ' The cursor is set to the default pointer so the dialog shows a normal pointer.
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Dim DispFrm As New General_Info_Form
            With DispFrm
                .Text = "Libraries Added"
                .LBL_Header.Text = "The following libraries have been added:"
                If .HelpTopic = HelpSource.HelpEnum.None Then
                    .HelpTopic = HelpSource.HelpEnum.Database_Manager
                End If
                ' A blank line separates these lines from any items the form already holds.
                If .LST_Info.Items.Count > 0 Then
                    .LST_Info.AFTListAdd(" ")
                End If
                .LST_Info.BindStart()
                .LST_Info.AFTListAdd("These libraries were not found in your available library list and were added.")
                .LST_Info.AFTListAdd("Choose Library Manager from the Library menu to add, remove or modify ")
                .LST_Info.AFTListAdd("available or connected libraries.")
                .LST_Info.AFTListAdd(" ")
                Dim Cnt As Integer
                For Cnt = 1 To CommentCnt
                    ' Each line reads "Description (full path)", drawn from the parallel Temp
                    ' arrays.
                    .LST_Info.AFTListAdd(TempCommentDesc(Cnt) & " (" & TempCommentDB(Cnt) & ")")
                Next Cnt
                .LST_Info.BindEnd()
                .ShowData(0, 0, True)
            End With
            ' In BatchMode the dialog is not shown, but the form is disposed either way.
            If Not BatchMode Then
                Call DispFrm.ShowDialog()
            Else
            End If
            DispFrm.Dispose()
        End If


        'One last check to see if number of databases is less than before even with the connection.
        If NumDatabases < NumNewDBs + NumStaticDatabases Then
            ' For example, with 4 static entries and 3 requested, one of which was skipped,
            ' NumDatabases is 6 < 7, so the array is trimmed to upper bound 6.
            ReDim Preserve DatabaseObj(NumDatabases)
        End If

        Dim DBCnt2 As Integer
        Dim MaxDBs2 As Integer
        Dim NewPipeMatFlag As Integer = 0
        MaxDBs2 = NumDatabases
        ' Looks for any connected library whose source type is pipe material. If none is found,
        ' SetPipeMaterialDBConnect is called with the count of material libraries found earlier.
        For DBCnt2 = 1 To MaxDBs2
            'check for new pipe materials library
            If DatabaseObj(DBCnt2).DBSourceType = DatabaseObject.dbsourcetypeEnum.dbsourcetypePipeMaterial Then
                NewPipeMatFlag = DBCnt2
                Exit For
            End If
        Next DBCnt2
        If NewPipeMatFlag = 0 Then
            Call SetPipeMaterialDBConnect(LibMaterialCnt)
        End If

        dbObj = Nothing
		
	End Sub
	
	''' <summary>
	''' Reads toolbox preferences in a fixed key order. Used tools get icon, rotation and colour
	''' values, written to both user and revert defaults. Tools not used get icon and rotation only,
	''' written to the user default. A required key that is missing, a zero or absent tool count, or
	''' a missing tool list jumps to GetDataFailed, which reports the error, loads toolbox defaults
	''' and sets ErrLocation. The viewer version reads nothing.
	''' </summary>
	Public Sub ToolboxPrefRead(ByRef AllRequired As Integer, ByRef ErrLocation As String)
        Dim Vals As String
        Dim NumTools As Integer
        Dim NumToolsNotUsed As Integer
        Dim JunctionNum As Integer
        Dim i As Integer, AddLoc As Integer, ArrayLoc As Integer, DataLoc As Integer
        Dim SepType As Integer
        Dim MaxNumTools As Integer
        Dim ToolUsed() As Integer
        Const MaxTools As Integer = 30
        Dim DummyAryUsed(MaxTools - 1) As Integer

        SepType = 0 'Space delimited
        AddLoc = 0
        ErrLocation = ""

        If ViewerVersion Then Exit Sub

        For i = 1 To MaxJunctionTypes
            With ToolboxData(i)
                If .AFTPosition = 0 Then
                Else
                End If
            End With
        Next i

        Call GetInputLine("NumberOfToolsUsed", AddLoc, Vals, ErrLocation)
        If AllRequired And AddLoc = 0 Then
            GoTo GetDataFailed
        End If


        If AddLoc > 0 Then
            NumTools = CInteger(Vals)
        End If
        ' A zero tool count, whether missing or written as 0, goes to the failure path whatever
        ' AllRequired is.
        If NumTools = 0 Then GoTo GetDataFailed

        Call GetInputLine("ToolsUsed", AddLoc, Vals, ErrLocation)
        ' The tool list is needed regardless of AllRequired, because the lines after it are
        ' indexed through it.
        If AddLoc = 0 Then
            GoTo GetDataFailed
        Else
            If AddLoc > 0 Then
                ' ToolUsed holds junction numbers in file order from index 1. The icon, rotation
                ' and colour lines are parallel to it: the i-th value applies to ToolUsed(i). For
                ' example, ToolsUsed "3 7" with ToolIcons "2 0" sets tool 3's icon to 2 and leaves
                ' tool 7 unchanged.
                ReDim ToolUsed(NumTools)
                ' The read positions are reset before each new line, so GetIntegerData parses from
                ' its first value.
                ArrayLoc = 0
                DataLoc = 1


                MaxNumTools = NumTools
                For i = 1 To MaxNumTools
                    ' JunctionNum is reused as the general parsed integer: here it is a junction
                    ' number, and in later lines an icon, a rotation or a colour.
                    Call GetIntegerData(Vals, DataLoc, SepType, JunctionNum, ArrayLoc)
                    ToolUsed(i) = JunctionNum
                    If JunctionNum > 0 And ToolboxData(JunctionNum).Position <> False Then
                    Else
                    End If
                Next i
            End If
        End If

        Call GetInputLine("ToolIcons", AddLoc, Vals, ErrLocation)
        If AllRequired And AddLoc = 0 Then
            GoTo GetDataFailed
        Else
            If AddLoc > 0 Then
                ArrayLoc = 0
                DataLoc = 1

                MaxNumTools = NumTools
                For i = 1 To MaxNumTools
                    Call GetIntegerData(Vals, DataLoc, SepType, JunctionNum, ArrayLoc)
                    If JunctionNum > 0 Then
                        ' Used tools store the value as both the user default and the revert
                        ' default. Values of zero or below are skipped.
                        ToolboxData(ToolUsed(i)).UserDefaultIcon = JunctionNum
                        ToolboxData(ToolUsed(i)).RevertDefaultIcon = JunctionNum
                    End If
                Next i
            End If
        End If

        Call GetInputLine("ToolIconRotation", AddLoc, Vals, ErrLocation)
        If AllRequired And AddLoc = 0 Then
            GoTo GetDataFailed
        Else
            If AddLoc > 0 Then
                ArrayLoc = 0
                DataLoc = 1
                MaxNumTools = NumTools
                For i = 1 To MaxNumTools
                    Call GetIntegerData(Vals, DataLoc, SepType, JunctionNum, ArrayLoc)
                    If JunctionNum > 0 Then
                        ToolboxData(ToolUsed(i)).UserDefaultRotation = JunctionNum
                        ToolboxData(ToolUsed(i)).RevertDefaultRotation = JunctionNum
                    End If
                Next i
            End If
        End If

        Call GetInputLine("ToolIconColor", AddLoc, Vals, ErrLocation)
        If AllRequired And AddLoc = 0 Then
            GoTo GetDataFailed
        Else
            If AddLoc > 0 Then
                ArrayLoc = 0
                DataLoc = 1
                MaxNumTools = NumTools
                For i = 1 To MaxNumTools
                    Call GetIntegerData(Vals, DataLoc, SepType, JunctionNum, ArrayLoc)
                    If JunctionNum > 0 Then
                        ' Colours are stored as OLE colour integers and converted with
                        ' ColorTranslator.FromOle. A value of 0 is skipped by the test above, so
                        ' it leaves the existing colour.
                        ToolboxData(ToolUsed(i)).UserDefaultColor = System.Drawing.ColorTranslator.FromOle(JunctionNum)
                        ToolboxData(ToolUsed(i)).RevertDefaultColor = System.Drawing.ColorTranslator.FromOle(JunctionNum)
                    End If
                Next i
            End If
        End If

        Call GetInputLine("NumberOfToolsNotUsed", AddLoc, Vals, ErrLocation)
        If AllRequired And AddLoc = 0 Then
            GoTo GetDataFailed
        End If

        If AddLoc > 0 Then
            NumToolsNotUsed = CInteger(Vals)
        End If
        ' The not-used section is read only for a positive count. ReDim without Preserve clears
        ' ToolUsed and reuses it for the not-used tool list.
        If NumToolsNotUsed > 0 Then
            Call GetInputLine("ToolsNotUsed", AddLoc, Vals, ErrLocation)
            If AddLoc = 0 Then
                GoTo GetDataFailed
            ElseIf AddLoc > 0 Then
                'Set values to zero
                ReDim ToolUsed(NumToolsNotUsed)
                ArrayLoc = 0
                DataLoc = 1
                Dim MaxNumToolsNotUsed As Integer
                MaxNumToolsNotUsed = NumToolsNotUsed
                For i = 1 To MaxNumToolsNotUsed
                    Call GetIntegerData(Vals, DataLoc, SepType, JunctionNum, ArrayLoc)
                    ToolUsed(i) = JunctionNum
                    If JunctionNum > 0 And ToolboxData(JunctionNum).Position <> False Then
                    Else
                    End If
                Next i
            End If

            Call GetInputLine("ToolsNotUsedIcons", AddLoc, Vals, ErrLocation)
            If AllRequired And AddLoc = 0 Then
                GoTo GetDataFailed
            Else
                If AddLoc > 0 Then
                    ArrayLoc = 0
                    DataLoc = 1
                    Dim MaxNumToolsNotUsed As Integer
                    MaxNumToolsNotUsed = NumToolsNotUsed
                    For i = 1 To MaxNumToolsNotUsed
                        Call GetIntegerData(Vals, DataLoc, SepType, JunctionNum, ArrayLoc)
                        If JunctionNum > 0 Then
                            ' Tools not used update only the user default icon; their revert
                            ' default is left as it was.
                            ToolboxData(ToolUsed(i)).UserDefaultIcon = JunctionNum
                        End If
                    Next i
                End If
            End If

            Call GetInputLine("ToolsNotUsedIconRotation", AddLoc, Vals, ErrLocation)
            If AllRequired And AddLoc = 0 Then
                GoTo GetDataFailed
            Else
                If AddLoc > 0 Then
                    ArrayLoc = 0
                    DataLoc = 1
                    Dim MaxNumToolsNotUsed As Integer
                    MaxNumToolsNotUsed = NumToolsNotUsed
                    For i = 1 To MaxNumToolsNotUsed
                        Call GetIntegerData(Vals, DataLoc, SepType, JunctionNum, ArrayLoc)
                        If JunctionNum > 0 Then
                            ToolboxData(ToolUsed(i)).UserDefaultRotation = JunctionNum
                        End If
                    Next i
                End If
            End If

        End If

        Call GetInputLine("ShowShortcutButton", AddLoc, Vals, ErrLocation)
        If AllRequired And AddLoc = 0 Then
            GoTo GetDataFailed
        Else
            If AddLoc > 0 Then
                ArrayLoc = 0
                DataLoc = 1
                Call GetIntegerData(Vals, DataLoc, SepType, JunctionNum, ArrayLoc)
                ' Both shortcut flags are stored on ToolboxData(1) alone. CBool maps any nonzero
                ' integer to True.
                ToolboxData(1).ShowShortcutButton = CBool(JunctionNum)
            End If
        End If

        Call GetInputLine("ShowShortcutLabel", AddLoc, Vals, ErrLocation)
        If AllRequired And AddLoc = 0 Then
            GoTo GetDataFailed
        Else
            If AddLoc > 0 Then
                ArrayLoc = 0
                DataLoc = 1
                Call GetIntegerData(Vals, DataLoc, SepType, JunctionNum, ArrayLoc)
                ToolboxData(1).ShowShortcutLabel = CBool(JunctionNum)
            End If
        End If


        For i = 1 To MaxJunctionTypes
            If Not (ToolboxData(i).Position > -990) Then
                If ToolboxData(i).AFTPosition > 0 Then
                    NumTools = NumTools + 1
                Else
                    NumToolsNotUsed = NumToolsNotUsed + 1
                End If
            End If
        Next i

        ErrLocation = ""
        Exit Sub

GetDataFailed:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Call ShowMessage("There was an error reading the Toolbox Preferences.", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)

        'Set defaults for toolbox
        Call LoadToolboxPrefDefaults(System.Drawing.Color.Empty)
        ' A non-empty ErrLocation tells the caller that reading failed and that defaults were
        ' applied.
        ErrLocation = "Reading Toolbox Preferences"
        Exit Sub
	End Sub
	
    ''' <summary>
    ''' Rebuilds ToolStrip1 with the pipe and annotation items first, then the junction buttons in
    ''' SortedList key order, then the tooltip label. A tool with a positive Position is drawn with
    ''' its user icon, rotation and colour and keyed by that Position. Every other tool is keyed
    ''' ToolNum + 99. The toolbox is initialised on first use.
    ''' </summary>
    Friend Sub ArrangeWorkspaceToolbox()
        If Not FORMWorkspace.ToolboxInitialized Then
            FORMWorkspace.initializeToolbox()
        End If

        Dim PushLoc As Integer
        Dim NumInRow As Integer
        Dim MaxNumNotUsed, TestPos As Integer
        Dim SortedBtns As New Generic.SortedList(Of Integer, ToolStripButton)
        'Set number of buttons across
        NumInRow = 32
        PushLoc = 0
        MaxNumNotUsed = PushLoc + NumInRow - 1
        TestPos = 2 * NumInRow + 4

        For ToolNum As Integer = 1 To MaxJunctionTypes
            If IsJctTypeValidForApp(ToolNum) Then
                ' The viewer version negates positive positions, so those tools take the ToolNum +
                ' 99 key and are not made visible below.
                If ViewerVersion And ToolboxData(ToolNum).Position > 0 Then
                    ToolboxData(ToolNum).Position = -ToolboxData(ToolNum).Position
                End If
                Dim JctImageBtn As System.Windows.Forms.ToolStripItem = FORMWorkspace.IMG_Toolbox(ToolNum)
                If ToolboxData(ToolNum).Position > 0 Then
                    Try
                        ' SortedList.Add throws on a duplicate key. For positive positions the
                        ' exception is caught and logged, and that button is left out of the
                        ' toolbar.
                        JctImageBtn.Image = GetJunctionIcon(CType(ToolNum, JunctionTypeEnum), ToolboxData(ToolNum).UserDefaultIcon, CType(ToolboxData(ToolNum).UserDefaultRotation, System.Drawing.RotateFlipType), ToolboxData(ToolNum).UserDefaultColor, False)
                        ' Pixels of this RGB colour in the generated icon are drawn transparent.
                        JctImageBtn.ImageTransparentColor = System.Drawing.Color.FromArgb(255, 174, 201)
                        JctImageBtn.Tag = ToolNum
                        JctImageBtn.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(ToolNum), "", "", "", "", "", "")
                        SortedBtns.Add(ToolboxData(ToolNum).Position, CType(FORMWorkspace.IMG_Toolbox(ToolNum), ToolStripButton))
                    Catch ex As Exception
                        WriteLog(ex)
                    End Try
                Else
                    ' Tools with a non-positive Position, and tools not valid for the application,
                    ' get key ToolNum + 99. These adds are outside the Try, so a duplicate key
                    ' here would propagate.
                    SortedBtns.Add(ToolNum + 99, CType(FORMWorkspace.IMG_Toolbox(ToolNum), ToolStripButton))
                End If
                JctImageBtn = Nothing
            Else
                SortedBtns.Add(ToolNum + 99, CType(FORMWorkspace.IMG_Toolbox(ToolNum), ToolStripButton))
            End If
        Next ToolNum

        ' The strip is cleared and refilled, so calling this again leaves no stale buttons or
        ' order.
        FORMWorkspace.ToolStrip1.Items.Clear()
        FORMWorkspace.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {FORMWorkspace.ToolboxPipe, FORMWorkspace.ToolboxAnnotation})

        For Each BtnToAdd As ToolStripButton In SortedBtns.Values
            FORMWorkspace.ToolStrip1.Items.Add(BtnToAdd)
        Next
        FORMWorkspace.ToolStrip1.Items.Add(FORMWorkspace.TooltipLabel)

        ' Only tools with a positive Position are set visible; other buttons keep whatever
        ' visibility they already had.
        For ToolNum As Integer = 1 To MaxJunctionTypes
            If ToolboxData(ToolNum).Position > 0 Then
                FORMWorkspace.IMG_Toolbox(ToolNum).Visible = True
            End If
        Next ToolNum

        Dim btn1 As ToolStripButton = FORMWorkspace.ToolStrip1.Items(23)
        Dim btn2 As ToolStripButton = FORMWorkspace.ToolStrip1.Items(29)
    End Sub

	
	''' <summary>
	''' Reads seven additional-loss category names into AddLossDefs.LossName(1) to (7), one key each
	''' in a fixed order: bends, valves, check valves, orifices, area changes, entrances, others.
	''' Each value is trimmed. With a nonzero AllRequired, the first missing key ends the read,
	''' leaving the later names as they were.
	''' </summary>
	Public Sub AddLossRead(ByRef AllRequired As Integer, ByRef ErrLocation As String)
		Dim Vals As String
		Dim LossNum As Integer
		
        Dim AddLoc As Long = 0
        ErrLocation = ""
		
		
		
		Call GetInputLine("Bends", AddLoc, Vals, ErrLocation)
		If AllRequired And AddLoc = 0 Then
			Exit Sub
		End If
		If AddLoc > 0 Then
			AddLossDefs.LossName(1) = Vals.Trim()
		End If
		Call GetInputLine("Valves", AddLoc, Vals, ErrLocation)
		If AllRequired And AddLoc = 0 Then
			Exit Sub
		End If
		If AddLoc > 0 Then
			AddLossDefs.LossName(2) = Vals.Trim()
		End If
		Call GetInputLine("Check Valves", AddLoc, Vals, ErrLocation)
		If AllRequired And AddLoc = 0 Then
			Exit Sub
		End If
		If AddLoc > 0 Then
			AddLossDefs.LossName(3) = Vals.Trim()
		End If
		Call GetInputLine("Orifices", AddLoc, Vals, ErrLocation)
		If AllRequired And AddLoc = 0 Then
			Exit Sub
		End If
		If AddLoc > 0 Then
			AddLossDefs.LossName(4) = Vals.Trim()
		End If
		Call GetInputLine("Area Changes", AddLoc, Vals, ErrLocation)
		If AllRequired And AddLoc = 0 Then
			Exit Sub
		End If
		If AddLoc > 0 Then
			AddLossDefs.LossName(5) = Vals.Trim()
		End If
		Call GetInputLine("Entrances", AddLoc, Vals, ErrLocation)
		If AllRequired And AddLoc = 0 Then
			Exit Sub
		End If
		If AddLoc > 0 Then
			AddLossDefs.LossName(6) = Vals.Trim()
		End If
		Call GetInputLine("Others", AddLoc, Vals, ErrLocation)
		If AllRequired And AddLoc = 0 Then
			Exit Sub
		End If
		If AddLoc > 0 Then
			AddLossDefs.LossName(7) = Vals.Trim()
		End If
		
	End Sub
End Module
