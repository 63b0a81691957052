' Builds the model-data junction grids and the tab control that holds them, one tab and grid per
' junction type. FillMDJctGrid, given type 0, rebuilds the tab pages in alphabetical order of type
' name. With RowFill 0 it fills each valid, shown type through FillMDGridForType, then drops tabs
' whose grid came back without data. With a nonzero RowFill it refreshes just that row from the
' junction that the row's RowData points to. FillMDGridForType writes either one row per junction,
' or in ancestor mode one row per scenario on the current path, using JctObj(0) as scratch.
Option Strict Off
Option Explicit On

Partial Module ModelData_Mod

#Region "Declarations"

#End Region

#Region "Filling Grid Routines"

    ''' <summary>
    ''' JctType 0 means every type from 1 to 29, otherwise just that type; RowFill 0 means a full
    ''' fill, otherwise a one-row refresh. The one-row path reads the grid at iType, which only
    ''' takes JctType's value when JctType is nonzero.
    ''' </summary>
    Public Sub FillMDJctGrid(ByRef JctType As Integer, ByRef RowFill As Integer)

        Dim StartingType As Integer
        Dim EndingType As Integer
        Dim iType As Integer
        Dim RowData As Integer
        Dim ShortTypeName(29) As String
        Dim ShortTypeIdx(29) As Integer
        Dim TabToUse As AFTTab
        Dim ColToUse As System.Drawing.Color
        Dim NumToShort As Integer
        Dim i As Integer
        Dim TabPageToAdd As AFTTabPage
        Dim Name As String
        Dim TabKeyName As String

        ' Errors are skipped silently only in EXE mode; in other modes they propagate to the
        ' caller.
        If EXE_Mode Then
            On Error Resume Next
        End If
        If JctType = 0 Then
            StartingType = 1
            EndingType = 29
        Else
            StartingType = JctType
            EndingType = JctType
            iType = JctType
        End If

        If JctType = 0 Then

            For i = 1 To 29
                ShortTypeName(i) = JunctionTypeText(i)
                ShortTypeIdx(i) = i
            Next
            NumToShort = 29
            ' The type numbers travel with their names during the sort, so the tabs come out
            ' alphabetical while ShortTypeIdx still gives the real type. For example, if type 5
            ' has the name that sorts first, ShortTypeIdx(1) becomes 5.
            Sort_String_Array_With_LongData(ShortTypeName, ShortTypeIdx, NumToShort)

            TabToUse = FORMInput.TAB_MDJunctions
            ' The tab control stays hidden while its pages are rebuilt and is shown again only in
            ' the full-fill branch.
            TabToUse.Visible = False
            TabToUse.TabPages.Clear()
            RowData = 0
            For i = 1 To 29
                If IsJctTypeValidForApp(ShortTypeIdx(i)) Then
                    If IsAtleastOneShown(ShortTypeIdx(i), 2) Then
                        TabPageToAdd = New AFTTabPage()
                        Name = ShortTypeName(i) & "_Table"
                        ' Spaces become underscores in the key; the tab-removal step rebuilds the
                        ' key the same way, so the two must stay in step or the removal will not
                        ' find the tab.
                        TabKeyName = ReplaceStringWithString(Name, " ", "_", False)
                        With TabPageToAdd
                            .Name = TabKeyName
                            .Text = ShortTypeName(i)
                            ' The tab's Tag keeps the type number as text, since the page order no
                            ' longer matches type order.
                            .Tag = ToSTR(ShortTypeIdx(i))
                            .Padding = New Windows.Forms.Padding(8) 'spacing around the datagrid
                            .Controls.Add(FORMInput.GRDLST_JunctionInput(ShortTypeIdx(i))) 'add the grid to the tabpage
                            .BackColor = System.Drawing.SystemColors.Control
                            FORMInput.GRDLST_JunctionInput(ShortTypeIdx(i)).Visible = True
                        End With
                        FORMInput.GRDLST_JunctionInput(ShortTypeIdx(i)).Dock = DockStyle.Fill
                        TabToUse.TabPages.Add(TabPageToAdd)
                    End If
                End If
            Next i
        End If

        If RowFill = 0 Then

            ' The first pass fills every grid. The second pass, which runs after the tab control
            ' is visible again, decides which tabs stay.
            For iType = StartingType To EndingType
                If (IsJctTypeValidForApp(iType)) Then
                    If (IsAtleastOneShown(iType, 2)) Then
                        FillMDGridForType(iType, FORMInput.GRDLST_JunctionInput(iType), RowFill)
                    End If
                End If
            Next
            FORMInput.TAB_MDJunctions.Visible = True
            For iType = StartingType To EndingType
                If (IsJctTypeValidForApp(iType)) Then
                    If (IsAtleastOneShown(iType, 2)) Then
                        ' A grid with one column or fewer, or no data rows, holds no data, so its tab is dropped.
                        If FORMInput.GRDLST_JunctionInput(iType).Cols > 1 And FORMInput.GRDLST_JunctionInput(iType).Rows > 1 Then
                            ' Data changes are marked over the whole grid (row 0, no colour) only
                            ' in ancestor mode.
                            If MDPref.DataChangeType > 0 And MDPref.MDDisplayType = ComponentData.MDDisplayTypeEnum.mddisplaytypeAncentors Then
                                ShowDataChangesOnGrid(FORMInput.GRDLST_JunctionInput(iType), 0, Nothing)
                            End If
                            FORMInput.GRDLST_JunctionInput(iType).Visible = True
                        Else
                            TabKeyName = ReplaceStringWithString(JunctionTypeText(iType) & "_Table", " ", "_", False)
                            RemoveTabFromTabStrip(FORMInput.TAB_MDJunctions, TabKeyName)
                        End If
                    End If
                End If

                ' The cursor and scroll reset runs for every type in the range, including types
                ' skipped above, so it is guarded against a missing grid.
                If FORMInput.GRDLST_JunctionInput.Count > 0 Then
                    If Not (FORMInput.GRDLST_JunctionInput(iType) Is Nothing) Then
                        With FORMInput.GRDLST_JunctionInput(iType)
                            ' -1 clears the current cell; TopRow and LeftCol 1 scroll back to the
                            ' first data row and column.
                            .Row = -1
                            .Col = -1
                            .TopRow = 1
                            .LeftCol = 1
                        End With
                    End If
                End If

            Next iType
        ElseIf RowFill <> 0 Then
            ' RowData holds a junction index. Ancestor rows above a junction's last row carry 0,
            ' so the refresh below happens only for a row that maps to a junction.
            RowData = FORMInput.GRDLST_JunctionInput(iType).RowData(RowFill)

            If (RowData > 0) Then
                If (JctObj(RowData).ShowInModelData <> appNumbers.appNumberNone) Then
                    Select Case MDPref.MDDisplayType
                        Case ComponentData.mdDisplayTypeEnum.mddisplaytypeCurrentOnly

                            ' Current-only rows are centred, while ancestor rows are left-aligned,
                            ' matching the column alignment set when the grid is built.
                            JctObj(RowData).FillMDGrid(JctType, RowFill, FORMInput.GRDLST_JunctionInput(iType), RowFill, "")
                            SetGridCellAlignment(FORMInput.GRDLST_JunctionInput(iType), C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, RowFill, 0)

                        Case ComponentData.mdDisplayTypeEnum.mddisplaytypeAncentors

                            JctObj(RowData).FillMDGrid(JctType, RowFill, FORMInput.GRDLST_JunctionInput(iType), RowFill, ComponentData.ScenarioMgr.ActiveScenario.Name)

                            SetGridCellAlignment(FORMInput.GRDLST_JunctionInput(iType), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, RowFill, 0)

                            With FORMInput.GRDLST_JunctionInput(iType)
                                ' The last scenario colour is used. For example, with 3 colours,
                                ' ScenarioColors(3) is chosen. With no colours it falls back to
                                ' white, and the same colour is passed on to the data-change
                                ' marking.
                                If MDPref.NumScenarioColors > 0 Then
                                    ColToUse = MDPref.ScenarioColors(MDPref.NumScenarioColors)
                                Else
                                    ColToUse = Color.White
                                End If
                                SetGridCellColor(FORMInput.GRDLST_JunctionInput(iType), ColToUse, RowFill, 1, RowFill, .Cols - 1)
                                ' The bottom border is skipped on the grid's last row.
                                If RowFill < (.Rows - 1) Then .DrawBottomBorder(RowFill, 1, RowFill, .Cols - 1, 1)
                            End With
                            If MDPref.DataChangeType > 0 Then
                                ShowDataChangesOnGrid(FORMInput.GRDLST_JunctionInput(iType), RowFill, ColToUse)
                            End If

                    End Select
                End If
            End If

            With FORMInput.GRDLST_JunctionInput(iType)
                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1
            End With


        End If

        SetJctGridToTab(2)

    End Sub
    ''' <summary>
    ''' Clears and rebuilds one type's grid. It hides the grid and stops early when the type has no
    ''' components or no row gets written. The header is loaded only after the rows exist.
    ''' </summary>
    Private Sub FillMDGridForType(ByRef JctType As Integer, ByRef LocalGrid As AFTGrid, ByVal RowFill As Integer)

        Dim ScenarioPath As String
        Dim MDIndex As Integer
        Dim StringFieldData As String
        Dim CurJct As Integer
        Dim TmpFieldData As String
        Dim JctListData As String
        Dim NewFieldData As String
        Dim ScenarioValue As String
        Dim NumComponents As Integer
        Dim ObjThereInScenario As Boolean
        Dim ColorToUse As System.Drawing.Color
        Dim ScenForDispType As Integer
        Dim Idx As Integer
        Dim SI As Integer
        Dim SepType As Integer
        Dim LastUpdateObjIdxInList As Integer
        Dim i As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If
        LocalGrid.Clear()
        LocalGrid.InitAFTGrid(FORMInput.Name, True)

        If NumberOfComponentTypes(JctType) = 0 Then
            LocalGrid.Visible = False
            Exit Sub
        End If

        SepType = 5
        ScenForDispType = ScenarioMgr.Generation
        NumComponents = 0
        With LocalGrid
            .Rows = 1
            ' 150 columns are allocated up front; the Cols check guards against the grid refusing
            ' that size.
            .Cols = 150
            If .Cols <= 1 Then
                LocalGrid.Visible = False
                Exit Sub
            End If
        End With

        ' Slot 0 of JctObj is replaced by a fresh temporary junction of this type. Real junctions
        ' are at indices above 0, as the CurJct check shows.
        JctObj(0) = Nothing

        JctObj(0) = New JunctionCommon
        JctObj(0).InitializeJctType(JctType)
        JctObj(0).ThisIsATempObj = True
        ScenarioPath = ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).FullPath
        For i = 0 To JctSortedListByType(JctType).Count - 1
            CurJct = JctSortedListByType(JctType).Values(i)
            TmpFieldData = ""
            ObjThereInScenario = False
            ' Idx is the read position in the scenario path. It is reset for each junction so
            ' every walk starts at the root scenario.
            Idx = 1
            If (CurJct > 0) Then
                If (JctObj(CurJct).ShowInModelData <> appNumbers.appNumberNone) Then

                    Select Case MDPref.MDDisplayType
                        Case ComponentData.mdDisplayTypeEnum.mddisplaytypeCurrentOnly
                            NumComponents = NumComponents + 1
                            JctObj(CurJct).FillMDGrid(JctType, NumComponents, LocalGrid, RowFill, "")

                        Case ComponentData.mdDisplayTypeEnum.mddisplaytypeAncentors

                            GetStringData(ScenarioPath, Idx, SepType, StringFieldData, MDIndex, True)
                            ScenarioValue = StringFieldData


                            ' Each pass adds one path segment to ScenarioValue, for example "A",
                            ' then "A", separator, "B". Successively deeper scenarios are looked
                            ' up this way until MDIndex turns nonzero or a lookup returns 0.
                            Do While MDIndex = 0
                                SI = ScenarioMgr.GetScenarioIndex(ScenarioValue)
                                If SI = 0 Then
                                    Exit Do
                                End If
                                With ScenarioMgr.Scenario(SI)
                                    ' A result of -1 means this junction is absent from that
                                    ' scenario's list.
                                    LastUpdateObjIdxInList = .FindObjIndexInScenarioList(1, JctObj(CurJct).Number, 0)
                                    If LastUpdateObjIdxInList > -1 Then
                                        ObjThereInScenario = True
                                        JctListData = .ScenarioJctListData(LastUpdateObjIdxInList, False)
                                        ' TmpFieldData carries the merged data of the ancestors,
                                        ' so each scenario's entries are layered onto what came
                                        ' before it.
                                        NewFieldData = ScenarioMgr.BuildJctScenarioData(4, TmpFieldData, JctListData, .Name)
                                        TmpFieldData = NewFieldData
                                    End If
                                    ' Once the junction has been found in one scenario, every
                                    ' deeper scenario also gets a row, because ObjThereInScenario
                                    ' stays true even where that scenario holds no entry.
                                    If ObjThereInScenario = True Then
                                        JctObj(0).ParseData(TmpFieldData, False, appNumbers.appNumberCurrent, 0, -1)
                                        NumComponents = NumComponents + 1
                                        JctObj(0).FillMDGrid(JctType, NumComponents, LocalGrid, RowFill, StringFieldData)
                                        ' Intermediate rows map to no junction. Only the
                                        ' junction's last row is later given CurJct, which is the
                                        ' row a single-row refresh can act on.
                                        LocalGrid.RowData(NumComponents) = 0
                                        If MDPref.NumScenarioColors > 0 Then ' color coding the data
                                            ColorToUse = GetScenarioColorToUse(ScenarioValue, ScenForDispType)
                                            ' An empty scenario colour falls back to the grid's
                                            ' own background.
                                            If ColorToUse.IsEmpty Then ColorToUse = LocalGrid.BackColor
                                            SetGridCellColor(LocalGrid, ColorToUse, NumComponents, 1, NumComponents, LocalGrid.Cols - 1)
                                        End If

                                    End If
                                End With

                                GetStringData(ScenarioPath, Idx, SepType, StringFieldData, MDIndex, True)
                                ScenarioValue = ScenarioValue & ScenarioMgr.ScenarioPathSeparator & StringFieldData
                            Loop
                            If ObjThereInScenario Then
                                LocalGrid.RowData(NumComponents) = CurJct
                                ' The border under the junction's last row separates one
                                ' junction's group of scenario rows from the next.
                                LocalGrid.Select(NumComponents, 0, NumComponents, LocalGrid.Cols - 1)

                                LocalGrid.DrawBottomBorder(NumComponents, 0, NumComponents, LocalGrid.Cols - 1, 1)
                            End If
                    End Select
                End If
            End If
        Next
        ' With no rows written, the grid is hidden and left without a header.
        If NumComponents = 0 Then
            LocalGrid.Visible = False
            Exit Sub
        End If
        AllJctTypeObj.LoadMDHeader(JctType, LocalGrid)

        SizeGridGeneric(LocalGrid, 10, 0, False, False)
        LocalGrid.RowHeight(-1) = 15
        LocalGrid.RowHeight(0) = 29

        If MDPref.MDDisplayType = ComponentData.MDDisplayTypeEnum.mddisplaytypeAncentors Then
            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, -1)
        Else
            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, -1)
        End If

        ' The first data cell is selected only when there is at least one data row and column.
        If LocalGrid.Cols > 1 And LocalGrid.Rows > 1 Then LocalGrid.Select(1, 1)

    End Sub

#End Region

End Module
