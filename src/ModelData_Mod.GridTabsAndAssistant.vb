' Builds the grid and tab state for the model's input and output windows and runs the Waterhammer
' Assistant checks before a transient run. SetAddLossInfo builds parallel arrays of loss
' categories and type texts, sorted by category and then type, with a Total K entry first. The
' Set…ToTab routines read the selected tab page's Tag or Name and make the matching grid or list
' visible. SortInputDataByTag builds lookups from junction and pipe numbers to array indexes, and
' FillMDJctTransient reads the junction lookup, so it needs that lookup rebuilt for the current
' junctions. Most routines run with On Error Resume Next in EXE mode, so a failing statement is
' skipped rather than stopping the routine.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Partial Module ModelData_Mod

    ''' <summary>
    ''' Fills the parallel 1-based arrays AddLossCats and AddLossTypes, with slot 0 unused, and
    ''' leaves NumUniqueAddLoses as their highest used index; entry n of one array pairs with entry
    ''' n of the other.
    ''' </summary>
    Private Sub SetAddLossInfo(ByRef LoadAllLosses As Boolean)
        'This routine sets up the NumUniqueAddLoses variable for the grids
        'If LoadAllLosses is true, it is being called during loading of catalog - include them all
        'Otherwise, use pipe objects to determine which types exist for model
        Dim Col As Integer, LossCat As FittingLossItem.addlossCatEnum, LossType As String
        Dim LossTypeText As String
        Dim i As Integer, j As Integer, NewCol As Integer, LastCode As Integer
        Dim alcat As FittingLossCategory
        Dim CatSucessfullyAdded As Boolean
        Dim NumLosses As Integer
        Dim PF As PipeFittingLoss, ListCount As Integer, StartJ As Integer

        ' In EXE mode a failing statement is skipped, so a failed lookup leaves the variables it
        ' would have set at their earlier values.
        If EXE_Mode Then On Error Resume Next

        NumUniqueAddLoses = 0
        If LoadAllLosses = True Then
            'all categories but types within categories are not yet determined
            'just add one blank for each category for now.
            'We will then fill in the number of types and the types for each category
            NumUniqueAddLoses = 2
            ReDim Preserve AddLossCats(NumUniqueAddLoses)
            ReDim Preserve AddLossTypes(NumUniqueAddLoses)
            For j = 1 To 2 'specials and total K
                AddLossCats(j) = FittingLossItem.addlossCatEnum.addlossCatSpecial
            Next
            AddLossTypes(1) = ComponentData.AddLossMgr.GetSpecialTypeTextFrom(800)
            AddLossTypes(2) = ComponentData.AddLossMgr.GetAddLossCatText((FittingLossItem.addlossCatEnum.addlossCatSpecial), 1)
            ' Each integer value from Elbow through Synthetic is visited in ascending order, so
            ' entries come out grouped by category value.
            For LossCat = FittingLossItem.addlossCatEnum.addlossCatElbow To FittingLossItem.addlossCatEnum.addlossCatSynthetic
                CatSucessfullyAdded = False
                alcat = ComponentData.AddLossMgr(CInteger(CStr(LossCat), CatSucessfullyAdded))
                ' A category whose type list is still empty gets it filled by SetTypeInfo before
                ' NumTypes is read, otherwise the category would add no entries.
                If alcat.NumTypes = 0 Then
                    alcat.SetTypeInfo()
                End If
                ' LastCode marks where this category's block begins; for example, after the
                ' specials NumUniqueAddLoses is 2, so a category with 3 types fills slots 3 to 5
                ' and the count becomes 5.
                LastCode = NumUniqueAddLoses
                NumUniqueAddLoses = NumUniqueAddLoses + alcat.NumTypes
                ReDim Preserve AddLossCats(NumUniqueAddLoses)
                ReDim Preserve AddLossTypes(NumUniqueAddLoses)
                For j = 1 To alcat.NumTypes
                    AddLossCats(LastCode + j) = LossCat
                    AddLossTypes(LastCode + j) = alcat.TypeName(j)
                Next
                alcat = Nothing
            Next
        Else
            'not sure if type code is valid. Check by type text.
            For i = 1 To MaxPipeIndex
                If PipeObj(i).AddLossObj.NumAddLosses > 0 Then
                    With PipeObj(i).AddLossObj
                        For j = 1 To .NumAddLosses
                            ' NewCol 1 is the default for when no existing entry sorts below the
                            ' new pair, which inserts it at the front; NewCol 0 means the pair is
                            ' already present.
                            NewCol = 1
                            LossCat = .Fittings(j)
                            ' Special losses and losses with no catalog index take their text from
                            ' the special category by LossID; all others take it from their
                            ' catalog item.
                            If LossCat = FittingLossItem.addlossCatEnum.addlossCatSpecial Or .LossIndex(j) = 0 Then
                                LossTypeText = ComponentData.AddLossMgr.GetAddLossCatText((FittingLossItem.addlossCatEnum.addlossCatSpecial), .LossID(j))
                            Else
                                LossTypeText = ComponentData.AddLossMgr.AddLossItem(.LossIndex(j)).AddLossType
                            End If
                            LastCode = NumUniqueAddLoses
                            ' Scans backward until it reaches an entry at or below the new pair.
                            ' An equal pair is skipped, and a smaller one makes the new pair go
                            ' just after it. Example: categories 1,1,3 with types A,C,B and new
                            ' pair (1,B) pass slots 3 and 2, stop at slot 1 (A < B) and insert at
                            ' 2. Option Compare Text makes these text tests ignore case.
                            For Col = LastCode To 1 Step -1
                                If AddLossCats(Col) = LossCat Then
                                    If AddLossTypes(Col) = LossTypeText Then
                                        NewCol = 0
                                        Exit For
                                    ElseIf AddLossTypes(Col) < LossTypeText Then
                                        NewCol = Col + 1
                                        Exit For
                                    End If
                                ElseIf AddLossCats(Col) < LossCat Then
                                    NewCol = Col + 1
                                    Exit For
                                End If
                            Next Col

                            ' Grows both arrays by one, shifts every entry from NewCol upward by
                            ' one slot, then writes the new pair into the freed slot, which keeps
                            ' the sort order.
                            If NewCol > 0 Then
                                NumUniqueAddLoses = NumUniqueAddLoses + 1
                                ReDim Preserve AddLossCats(NumUniqueAddLoses)
                                ReDim Preserve AddLossTypes(NumUniqueAddLoses)
                                For Col = NumUniqueAddLoses - 1 To NewCol Step -1
                                    AddLossCats(Col + 1) = AddLossCats(Col)
                                    AddLossTypes(Col + 1) = AddLossTypes(Col)
                                Next Col
                                AddLossCats(NewCol) = LossCat
                                AddLossTypes(NewCol) = LossTypeText
                            End If
                        Next j
                    End With
                End If
            Next i
        End If
        ' Both branches end here: each entry moves up one slot and slot 1 becomes Total K with
        ' category -1. Example: 3 entries become 4, the old slots 1 to 3 move to 2 to 4, and slot
        ' 1 holds Total K.
        NumUniqueAddLoses = NumUniqueAddLoses + 1
        ReDim Preserve AddLossCats(NumUniqueAddLoses)
        ReDim Preserve AddLossTypes(NumUniqueAddLoses)
        For Col = NumUniqueAddLoses - 1 To 1 Step -1
            AddLossCats(Col + 1) = AddLossCats(Col)
            AddLossTypes(Col + 1) = AddLossTypes(Col)
        Next
        AddLossCats(1) = CType(-1, FittingLossItem.addlossCatEnum)
        AddLossTypes(1) = "Total K"
    End Sub

    ''' <summary>
    ''' Shows the junction control for the selected page, using the grid number stored in the page's
    ''' Tag; CurrentWindow 3 is the output window and 2 the input window. It only sets controls
    ''' visible and never hides any.
    ''' </summary>
    Friend Sub SetJctGridToTab(ByRef CurrentWindow As Integer)
        Dim TabIndex As Integer, GridNum As Integer, JTab As AFTTab
        If EXE_Mode Then On Error Resume Next
        If CurrentWindow = 3 Then 'output window
            JTab = FORMOutput.TAB_JunctionOutput
            If Not JTab.Visible Then Exit Sub
            If JTab.TabPages.Count = 0 Then Exit Sub
            TabIndex = JTab.SelectedIndex
            ' In the output window a selected index of 0 is read as page 1, so the tag of page 1
            ' decides what is shown.
            If TabIndex = 0 Then TabIndex = 1
            GridNum = CInteger(CStr(JTab.TabPages(TabIndex).Tag), False)
            ' Tag -1 shows the junction loss grid, tags -2 and -5 show nothing, and any other
            ' value is used as an index into the junction output grid list.
            If GridNum = -1 Then
                FORMOutput.GRD_JunctionLoss.Visible = True
            ElseIf GridNum = -2 Then
            ElseIf GridNum = -5 Then
                'Button grid
            Else
                FORMOutput.GRDLST_JunctionOutput(GridNum).Visible = True
            End If
        ElseIf CurrentWindow = 2 Then 'input window
            JTab = FORMInput.TAB_MDJunctions
            If Not JTab.Visible Then Exit Sub
            If JTab.TabPages.Count = 0 Then Exit Sub
            TabIndex = JTab.SelectedIndex
            GridNum = CInteger(CStr(JTab.TabPages.Item(TabIndex).Tag), False)
            ' A positive tag selects a junction input grid; zero or a negative tag shows the
            ' transient list, whose page FillMDJctTransient tags with 0.
            If GridNum > 0 Then
                FORMInput.GRDLST_JunctionInput(GridNum).Visible = True
            Else
                FORMInput.LST_JunctionTransientInput.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' In the output window the selected page's Tag picks the pipe grid to show: -10 for transient
    ''' max/min, -7 for the transient grid and its time controls, and 0 for the steady grid; other
    ''' tags show nothing.
    ''' </summary>
    Friend Sub SetPipeGridToTab(ByRef CurrentWindow As Integer)
        Dim TabIndex As Integer
        If EXE_Mode Then On Error Resume Next

        If CurrentWindow = 3 Then 'output window
            Dim GridNum As Integer, PTab As AFTTab = FORMOutput.TAB_PipeOutput
            If Not PTab.Visible Then Exit Sub
            If PTab.TabPages.Count = 0 Then Exit Sub
            TabIndex = PTab.SelectedIndex
            GridNum = CInteger(CStr(PTab.TabPages(TabIndex).Tag), False)
            With FORMOutput
                Select Case GridNum
                    Case -10 'transient max/min
                        .GRD_TransientPipeMaxMin.Visible = True
                    Case -7 'transient flow and pressure
                        .GRD_TransientPipeOutput.Visible = True
                        .SLD_TransientGrid.Visible = True
                        ' The slider and step buttons are brought to the front of the z-order so
                        ' the transient grid does not cover them.
                        .SLD_TransientGrid.BringToFront()
                        .BTN_TransientGrid_BackOne.Visible = True
                        .BTN_TransientGrid_BackOne.BringToFront()
                        .BTN_TransientGrid_ForwardOne.Visible = True
                        .BTN_TransientGrid_ForwardOne.BringToFront()
                    Case 0 'steady flow and pressure
                        .GRD_PipeOutput.Visible = True
                End Select
            End With
        ElseIf CurrentWindow = 2 Then 'input window
            Dim PTab As AFTTab = FORMInput.TAB_MDPipes
            If Not PTab.Visible Then Exit Sub
            If PTab.TabPages.Count = 0 Then Exit Sub
            TabIndex = PTab.SelectedIndex
            If TabIndex = 0 Then TabIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' In the output window the general output control is chosen by the page's Name rather than its
    ''' Tag; in the input window it is chosen by the page's position.
    ''' </summary>
    Friend Sub SetGeneralToTab(ByRef CurrentWindow As Integer)
        Dim TabIndex As Integer
        If EXE_Mode Then On Error Resume Next

        If CurrentWindow = 3 Then 'output window
            Dim GTab As AFTTab = FORMOutput.TAB_GeneralOutput
            If Not GTab.Visible Then Exit Sub
            If GTab.TabPages.Count = 0 Then Exit Sub
            TabIndex = GTab.SelectedIndex
            ' A negative selected index means no page is selected, so the first page is used.
            If TabIndex < 0 Then TabIndex = 0
            With FORMOutput
                Select Case .TAB_GeneralOutput.TabPages(TabIndex).Name
                    Case "General"
                        .LST_GeneralOutput.Visible = True
                    Case "Warnings"
                        .TREE_Warnings.Visible = True
                    Case "Sonic_Choking"
                        .LST_SonicChoking.Visible = False
                    Case "PFA"
                        .LST_PFA.Visible = False
                        ' The PFA list is hidden first and shown again only when the PFA access
                        ' level is pfaAccessUse.
                        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then .LST_PFA.Visible = True
                    Case "Pump_Summary"
                        .GRDLST_Summary(1).Visible = True
                    Case "Valve_Summary"
                        .GRDLST_Summary(3).Visible = True
                    Case "Steady_Solution_Balance_Summary"
                        .GRDLST_Summary(5).Visible = True
                    Case "Reservoir_Summary"
                        .GRDLST_Summary(7).Visible = True
                    Case "Junction_Deltas"
                        .GRDLST_Summary(9).Visible = True
                    Case "Solution_Balance_Summary"
                        .GRDLST_Summary(11).Visible = True
                    Case "Event_Messages_By_Jct"
                        .LST_EventMessagesByJct.Visible = True
                        .TREE_EventsByJunction.Visible = True
                    Case "Event_Messages_By_Time"
                        .LST_EventMessagesByTime.Visible = True
                        .TREE_EventsByTime.Visible = True
                    Case "Design Alerts"
                        .TREE_DesignAlerts.Visible = True
                End Select
            End With
        ElseIf CurrentWindow = 2 Then 'input window
            Dim GTab As AFTTab = FORMInput.TAB_MDGeneral
            If Not GTab.Visible Then Exit Sub
            If GTab.TabPages.Count = 0 Then Exit Sub
            TabIndex = GTab.SelectedIndex
            ' Index 0 is read as 1, so the first page and page 1 both show the general input list,
            ' and page 2 shows the notes.
            If TabIndex = 0 Then TabIndex = 1
            With FORMInput
                Select Case TabIndex
                    Case 1
                        .LST_GeneralInput.Visible = True
                    Case 2
                        .LST_GeneralNotes.Visible = True
                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' Makes every input tab and grid visible, then hides the pipe controls when there are no pipes
    ''' and the junction tab when there are no junctions, and finally applies borders with style
    ''' value 3 to the three input tab controls.
    ''' </summary>
    Public Sub SizeAllInputGrids()
        Dim JCol As Integer, JTab As Integer, JType As Integer
        With FORMInput
            .TAB_MDGeneral.Visible = True
            .LST_GeneralInput.Visible = True
            .LST_GeneralNotes.Visible = True
            .TAB_MDPipes.Visible = True
            .GRD_PipeInput.Visible = True
            .GRD_PipeLossInput.Visible = True
            .LST_PipeDetail.Visible = True
            .TAB_MDJunctions.Visible = True
            For JTab = 0 To .TAB_MDJunctions.TabPages.Count - 1
                JType = CInteger(CStr(.TAB_MDJunctions.TabPages(JTab).Tag), False)
                If JType > 0 Then
                End If
            Next
            .LST_JunctionTransientInput.Visible = True
        End With
        ' With no pipes, the pipe tab and its grids are hidden again after being shown above.
        If MaxPipeIndex = 0 Then
            With FORMInput
                .TAB_MDPipes.Visible = False
                .GRD_PipeInput.Visible = False
                .GRD_PipeLossInput.Visible = False
                .LST_PipeDetail.Visible = False
            End With
        End If

        If MaxJctIndex = 0 Then
            With FORMInput
                .TAB_MDJunctions.Visible = False
                For JType = 1 To 29
                    If IsJctTypeValidForApp(JType) Then
                    End If
                Next
            End With
        End If
        JCol = 3
        Call SetControlBorders(FORMInput.TAB_MDGeneral, JCol)
        Call SetControlBorders(FORMInput.TAB_MDJunctions, JCol)
        Call SetControlBorders(FORMInput.TAB_MDPipes, JCol)
    End Sub

    ''' <summary>
    ''' A JctType of 0 auto-sizes the columns of the grid named by each junction tab page's Tag,
    ''' from page 0 through the last page; any other value auto-sizes only the grid with that
    ''' number.
    ''' </summary>
    Public Sub ShowJctCols(ByRef JctType As Integer)
        Dim Col As Integer, JType As Integer, LastJType As Integer
        Dim GridNum As Integer
        If EXE_Mode Then On Error Resume Next

        If JctType = 0 Then
            JType = 0
            LastJType = FORMInput.TAB_MDJunctions.TabPages.Count - 1
        Else
            JType = JctType
            LastJType = JctType
        End If
        For Col = JType To LastJType
            If JctType = 0 Then
                GridNum = CInteger(CStr(FORMInput.TAB_MDJunctions.TabPages(Col).Tag), False)
            Else
                GridNum = JctType
            End If
            FORMInput.GRDLST_JunctionInput(GridNum).AutoSizeCols()
        Next
    End Sub

    Public Sub ShowPipeCols()
        Dim Col As Integer
        If EXE_Mode Then On Error Resume Next
        For Col = 1 To FORMInput.GRD_PipeInput.Cols - 1
        Next Col
        FORMInput.GRD_PipeInput.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Gives every pipe loss column from 1 onward a fixed width of 1500, leaving column 0 as it
    ''' was.
    ''' </summary>
    Public Sub ShowPipeLossCols()
        With FORMInput.GRD_PipeLossInput
            For Col As Integer = 1 To .Cols - 1
                .ColWidth(Col) = 1500
            Next Col
        End With
    End Sub

    ''' <summary>
    ''' Makes sure the junction tab control has a Transient Data page holding the transient list,
    ''' docked to fill the page. It then refills the list with each junction's transient text in
    ''' junction-number order, separating blocks with blank lines.
    ''' </summary>
    Friend Sub FillMDJctTransient()
        Dim tt As Integer, Jct As Integer, ErrFound As Boolean
        Dim TransientData As String, JctByType As Integer
        Dim i As Integer, tab As AFTTab, JList As ListBox
        Dim NewTab As AFTTabPage
        If EXE_Mode Then On Error Resume Next

        With FORMInput
            tab = .TAB_MDJunctions
            ' A returned index above 0 is taken to mean the page already exists, so it is not
            ' added again.
            i = GetTabIndex(tab, -9999, "Junction_Transient_Data")
            .TAB_MDJunctions = tab

            If i > 0 Then ErrFound = True Else ErrFound = False
            If Not ErrFound Then
                tab = FORMInput.TAB_MDJunctions
                NewTab = New AFTTabPage
                With NewTab
                    .Name = "Junction_Transient_Data"
                    .Text = "Transient Data"
                    ' Tag 0 is what SetJctGridToTab reads as "show the transient list" for this
                    ' page.
                    .Tag = ToSTR(0)
                    .Controls.Add(FORMInput.LST_JunctionTransientInput)
                End With
                FORMInput.LST_JunctionTransientInput.Dock = DockStyle.Fill
                tab.TabPages.Add(NewTab)
                tab = Nothing
            End If
            ' With no junctions the routine returns before the list is cleared, so the list keeps
            ' whatever it held before.
            If MaxJctIndex = 0 Then Exit Sub
            FORMInput.LST_JunctionTransientInput.Items.Clear()
            For Jct = 1 To MaxJctIndex
                ' Values(Jct - 1) is the JctObj index of the junction with the Jct-th smallest
                ' number, so the blocks come out in number order.
                JctByType = JctSortedListForInput.Values(Jct - 1)

                With JctObj(JctByType).SpecificJunctionType
                    If .JctSupportsTransientData Then
                        TransientData = .GetTransientTextData()
                        If Not String.IsNullOrEmpty(TransientData) Then
                            ' A blank line goes in only before the second and later blocks, never
                            ' before the first.
                            If FORMInput.LST_JunctionTransientInput.Items.Count > 0 Then
                                FORMInput.LST_JunctionTransientInput.Items.Add("")
                            End If
                            With FORMInput
                                JList = .LST_JunctionTransientInput
                                CommonControls.AddStringArrayToListBox_NotAFT(JList, TransientData, True, False)
                                .LST_JunctionTransientInput = JList
                            End With
                        End If
                    End If
                End With
            Next Jct
            ' When no junction supplied transient text, a single placeholder line stands in.
            If FORMInput.LST_JunctionTransientInput.Items.Count = 0 Then
                FORMInput.LST_JunctionTransientInput.Items.Add("No transient data")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds three lookups from the number a user sees to the array index: one for pipes, one
    ''' for all junctions, and one per junction type 1 to 29, with slot 0 unused. SortedList.Add
    ''' raises an error on a duplicate number; in EXE mode that add is skipped and the first index
    ''' is kept.
    ''' </summary>
    Friend Sub SortInputDataByTag()
        Dim i As Integer, j As Integer, JctByType As Integer

        If EXE_Mode Then On Error Resume Next

        PipeSortedListForInput = New SortedList(Of Integer, Integer)
        For i = 1 To MaxPipeIndex
            PipeSortedListForInput.Add(PipeObj(i).Number, i)
        Next

        JctSortedListForInput = New SortedList(Of Integer, Integer)
        ReDim JctSortedListByType(29)
        For i = 1 To 29
            JctSortedListByType(i) = New SortedList(Of Integer, Integer)
        Next

        For i = 1 To MaxJctIndex
            JctSortedListForInput.Add(JctObj(i).Number, i)
            JctByType = JctObj(i).JctType
            ' JctType must be between 1 and 29 to index JctSortedListByType.
            JctSortedListByType(JctByType).Add(JctObj(i).Number, i)
        Next
    End Sub

    ''' <summary>
    ''' Sums the transient output parameter count of every junction whose TransientOutput is
    ''' nonzero. The sum is kept in a Long and narrowed to Integer only on return.
    ''' </summary>
    Private Function TotalNumberOfJunctionParametersWritten() As Integer
        Dim Total As Long, Jct As Integer, JctEval As JunctionCommon
        Total = 0
        For Jct = 1 To MaxJctIndex
            JctEval = JctObj(Jct)
            With JctEval
                If .TransientOutput <> 0 Then
                    Total += .SpecificJunctionType.NumTransientOutput
                End If
            End With
        Next Jct
        Return CType(Total, Integer)
    End Function

    ''' <summary>
    ''' Counts the transient output stations over all pipes according to each pipe's output type:
    ''' type 0 gives NSections + 1, type 1 gives 2, types 2 and 3 give 1, and types 4 and any other
    ''' value give none.
    ''' </summary>
    Private Function TotalNumberOfPipeStationsWritten() As Integer
        Dim Total As Long, Pipe As Integer, PipeEval As Pipe_Cls
        Dim Stat As Integer
        Total = 0
        For Pipe = 1 To MaxPipeIndex
            PipeEval = PipeObj(Pipe)
            With PipeEval
                Select Case .TransientOutputType
                    Case 0
                        Total += .NSections + 1
                    Case 4
                    Case 1
                        Total += 2
                    Case 2, 3
                        Total += 1
                    ' Type 5 counts the five user stations and stops at the first negative entry.
                    ' Example: entries 1 and 2 are set and entry 3 is negative, so 5 - (6 - 3) =
                    ' 2.
                    Case 5
                        Total += 5
                        For Stat = 1 To 5
                            If .TransientOutputSectionsUser(Stat) < 0 Then
                                Total = Total - (6 - Stat)
                                Exit For
                            End If
                        Next
                End Select
            End With
        Next
        Return CType(Total, Integer)
    End Function

    ''' <summary>
    ''' Gathers recommendations into the info dialog's list and shows them. With AllowCancel set,
    ''' the dialog asks whether to continue and a Cancel sets CancelFlag for the caller. CancelFlag
    ''' is never set back to False, so otherwise the caller's value is left as it was.
    ''' </summary>
    Friend Sub WaterhammerAssistant(Optional ByRef CancelFlag As Boolean = False, Optional ByRef AllowCancel As Boolean = False)
        Dim Jct As Integer, OneAFC As Boolean, MS As String, OK As Boolean
        Dim TotalPts As Single, UniqueJct As Integer
        If EXE_Mode Then On Error Resume Next
        Dim GenInfoDlg As New General_Info_Form, MadeReccomendation As Boolean
        MadeReccomendation = False
        Dim LineText As String = "************************************************************************************"
        Dim JctEval As JunctionCommon
        ' The type-3 component count is used as a quick check before scanning; a single Assigned
        ' Flow junction with TransientSpecialCondition below 2 is enough to add the message.
        If ComponentData.NumberOfComponentTypes(3) > 0 Then
            OneAFC = False
            For Jct = 1 To MaxJctIndex
                If JctObj(Jct).JctType = 3 Then
                    If JctObj(Jct).TransientSpecialCondition < 2 Then
                        OneAFC = True
                        Exit For
                    End If
                End If
            Next Jct
            If OneAFC Then
                With GenInfoDlg.LST_Info
                    .AFTListAdd("")
                    .AFTListAdd(LineText)
                    .AFTListAdd("")

                    If ComponentData.NumberOfComponentTypes(3) = 1 Then
                        MS = "There is 1 Assigned Flow junction in this model."
                    Else
                        MS = "There are " & ToSTR(ComponentData.NumberOfComponentTypes(3)) & " Assigned Flow junctions in this model."
                    End If
                    .AFTListAdd(MS)
                    .AFTListAdd("While useful for steady flow modeling, Assigned Flow junctions are rarely appropriate")
                    .AFTListAdd("in transient models. This is a result of the fact that flows will rarely remain fixed")
                    .AFTListAdd("during a waterhammer transient. It is recommended that you replace all Assigned Flow")
                    .AFTListAdd("junctions with Reservoir or Assigned Pressure junctions.")
                End With
                MadeReccomendation = True
            End If
        End If

        ' The message is added only when no junction has transient data; with zero junctions
        ' HasData stays False, so the message is added.
        Dim HasData As Boolean = False
        For UniqueJct = 1 To MaxJctIndex
            If JctObj(UniqueJct).TransientDataExists() Then
                HasData = True
                Exit For
            End If
        Next
        If Not HasData Then
            With GenInfoDlg.LST_Info
                .AFTListAdd("")
                .AFTListAdd(LineText)
                .AFTListAdd("")
                .AFTListAdd("There is no transient data input for this model.")
            End With
            MadeReccomendation = True
        End If

        If ComponentData.NumberOfComponentTypes(8) > 0 Then
            For UniqueJct = 1 To MaxJctIndex
                If JctObj(UniqueJct).JctType = 8 Then 'Closure valve
                    With JctObj(UniqueJct)
                        ' A valve is suggested for removal only when it has no special condition,
                        ' is not closed by another junction, has no area change, joins exactly two
                        ' pipes and has no transient data.
                        If (.SpecialCondition = 0 And String.IsNullOrEmpty(.JctClosedBy) And Not .AreaChanges() And .NumberOfPipes = 2) Then
                            If (Not .TransientDataExists()) Then
                                With GenInfoDlg.LST_Info
                                    .AFTListAdd("")
                                    .AFTListAdd(LineText)
                                    .AFTListAdd("")
                                    .AFTListAdd("Valve Junction J" & JctObj(UniqueJct).NumberAndName(False, 1, True) & " does not have transient data.")
                                    .AFTListAdd("You may want to consider deleting this junction, combining the adjacent pipes,")
                                    .AFTListAdd("and adding the valve loss data into the combined pipe. This may reduce model runtime.")
                                End With
                                MadeReccomendation = True
                            End If
                        End If
                    End With
                End If
            Next UniqueJct
        End If

        'Now check for filesize
        TotalPts = EstimatedOutFileSize()
        If MadeReccomendation Then
            With GenInfoDlg
                .Text = "Waterhammer Assistant"
                .LBL_Header.Text = "Recommendations:"
                ' The two explanatory lines are inserted at positions 0 and 1, so they sit above
                ' every recommendation block.
                If AllowCancel Then
                    With GenInfoDlg.LST_Info
                        .AFTListInsert(0, "The Waterhammer Assistant is checked before each transient run unless you")
                        .AFTListInsert(1, "disable this feature in the User Options under the Tools menu.")
                        .SelectedItem = .AFTList(0)
                    End With

                    .LBL_Question.Text = "Do you want to continue with the run?"
                    .ShowOKCancel()
                    .ShowDialog()
                    ' The dialog's DialogResult is read after ShowDialog returns; only a Cancel
                    ' result changes CancelFlag.
                    If .DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                        CancelFlag = True
                    End If
                Else
                    .ShowData(0, 0, True)

                    ' make window modal
                    .ShowDialog()
                End If
            End With
        Else
            ' When there are no recommendations, the message box appears only when AllowCancel is
            ' False; with AllowCancel set, nothing is shown and the call returns without changing
            ' CancelFlag.
            If Not AllowCancel Then
                MS = "The Waterhammer Assistant does not have any modeling recommendations for this system."
                Call ShowMessage(MS, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
            End If
        End If
        GenInfoDlg = Nothing
    End Sub

End Module
