' Builds the graph menu links for the workspace and filters the output parameters behind them. The
' Load*Links routines read the user's selected parameter indices from GraphParameters.Selected.
' They keep only the entries that pass DisplayStatus and the per-parameter condition checks, then
' add one AFTBarButtonItem (or a submenu) per parameter to the matching FORMMDI toolbar group.
' Every link is wired to FORMMDI.GraphList.CreateGraphFromWorkspace. The sorted-list helpers key
' parameters by name for display, and JctIDToIndex maps a parameter ID back to its position in
' such a list. The junction helpers translate between junction type codes and graph selection
' codes so that each junction kind gets only its own applicable parameters.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraBars

Partial Module PrimaryWindowTools

    ''' <summary>
    ''' Picks the product name from the app number and sets it on both Caption and Text so the two
    ''' stay in step; app numbers not listed leave the button text unchanged.
    ''' </summary>
    Private Sub SetWhatsNewButtonText()
        Select Case GetAppNumber("")
            Case 1
                FORMMenus.tb_WhatsNew.Caption = "What's New In Fathom " & GetAppVersion("")
                FORMMenus.tb_WhatsNew.Text = "What's New In Fathom " & GetAppVersion("")
            Case 6
                FORMMenus.tb_WhatsNew.Caption = "What's New In Arrow " & GetAppVersion("")
                FORMMenus.tb_WhatsNew.Text = "What's New In Arrow " & GetAppVersion("")
            Case 9
                FORMMenus.tb_WhatsNew.Caption = "What's New In Impulse " & GetAppVersion("")
                FORMMenus.tb_WhatsNew.Text = "What's New In Impulse " & GetAppVersion("")
            Case 20
                FORMMenus.tb_WhatsNew.Caption = "What's New In xStream " & GetAppVersion("")
                FORMMenus.tb_WhatsNew.Text = "What's New In xStream " & GetAppVersion("")
        End Select
    End Sub

    Public Sub RefreshPipeColorsMenu()
    End Sub

    Public Sub RefreshDRColorsMenu()
    End Sub

    Friend Function IsPipeTransientOutputParameterValidForGraphFromWorkspace(ParamName As String) As Boolean

        ' The "Integrated" check runs first and wins over any match below, so "Integrated
        ' Pressure" returns False even though it contains "Pressure".
        If ParamName.Contains("Integrated") Then Return False
        ' These are substring tests with String.Contains, which is case-sensitive. "Volum" is a
        ' stem, so any name containing "Volume" or "Volumetric" also matches, e.g. "Max Volume"
        ' returns True.
        Dim PipeProfileTransientParam = New List(Of String)({"Pressure", "EGL", "HGL", "Volum", "Mass"})
        For Each Name As String In PipeProfileTransientParam
            If ParamName.Contains(Name) Then Return True
        Next
        Return False

    End Function

    Friend Function GetSortedPipeProfileGraphParameters() As SortedList(Of String, PipeProfileParameterInfo)
        ' The profile parameters are reloaded on every call, so the list always reflects the
        ' current load rather than a cached one.
        LoadPipeProfileParameters()
        Dim SortedParams As New SortedList(Of String, PipeProfileParameterInfo)
        For Each prmData As PipeProfileParameterInfo In PipeProfileParameters
            ' Keyed by Description, so the menu order is alphabetical by description; two
            ' parameters with the same description would make SortedList.Add throw an
            ' ArgumentException.
            SortedParams.Add(prmData.Description, prmData)
        Next
        Return SortedParams
    End Function

    Friend Function GetSortedGraphParameters(GraphType As Integer) As SortedList(Of String, OutputParameter)

        Dim Params As OutputParameter()
        Select Case GraphType
            Case 1
                ' GraphType 1 and 2 both draw from the pipe transient output parameters.
                Params = PipeTransOutputParams
            Case 2
                Params = PipeTransOutputParams
        End Select

        Dim SortedParams As New SortedList(Of String, OutputParameter)
        ' Empty array slots and entries with DisplayStatus -1 are dropped, so the result holds
        ' only displayable parameters, ordered by OutputCtrlName.
        For Each prmData As OutputParameter In Params
            If prmData Is Nothing Then Continue For
            If prmData.DisplayStatus = -1 Then Continue For 'Skip invalid parameters
            SortedParams.Add(prmData.OutputCtrlName, prmData) 'Don't Accept replicates --Sorted List assumes Unique entries
        Next

        Return SortedParams

    End Function

    Private Function CheckTransientPipeConditions(SpecialOption As Integer) As Boolean
        ' Maps a parameter's SpecialOptions code to whether the current transient setup can
        ' produce it. Codes 1, 3 and 8 need a cavitation model (CavitationModel > 0), and codes 2
        ' and 4 need none. Code 5 depends on partially full pipe support and code 7 on settling
        ' slurry mode. Code 0 always passes, while code 6 and any unlisted code always fail.
        Select Case SpecialOption
            Case 0
                Return True
            Case 1
                Return TransientControl.CavitationModel > 0
            Case 2
                Return TransientControl.CavitationModel = 0
            Case 3
                Return TransientControl.CavitationModel > 0
            Case 4
                Return TransientControl.CavitationModel = 0
            Case 5
                Return PipesSupportPartiallyFull
            Case 6
                Return False
            Case 7
                Return IsSettlingSlurryMode()
            Case 8
                Return TransientControl.CavitationModel > 0
            Case Else
                Return False
        End Select
    End Function

    Public Sub LoadGraphProfileLinks()

        ' Profile parameters are loaded lazily here, because the non-WH branch below indexes
        ' PipeProfileParameters through GetProfileParameterIndexByID.
        If PipeProfileParameters Is Nothing Then LoadPipeProfileParameters()

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            ' In the WH analysis each selected value is used directly as an index into
            ' PipeTransOutputParams, and a link is added only if that parameter is displayable and
            ' its special condition holds.
            For Each ProfSel As Integer In GraphParameters.Selected(GraphOptionsEnum.ProfileTransientPipe)

                With PipeTransOutputParams(ProfSel)
                    If .DisplayStatus <> -1 And CheckTransientPipeConditions(.SpecialOptions) Then
                        Dim NewGraph As New AFTBarButtonItem
                        NewGraph.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, .OutputCtrlName, "", "", "", "", "", "")
                        ' Every link shares the same click handler; ImageIndex, which holds the
                        ' parameter's array index, and UserData, which holds the form usage, are
                        ' the only per-link values set here.
                        NewGraph.ImageIndex = ProfSel
                        NewGraph.UserData = GraphData_Form.formusageEnum.formusageGraphProfile

                        AddHandler NewGraph.ItemClick, AddressOf FORMMDI.GraphList.CreateGraphFromWorkspace
                        FORMMDI.tb_gr_GFWProfile.CommandLinks.Add(NewGraph)
                    End If
                End With
            Next ProfSel
        Else
            Dim ParamsToLoad As System.Collections.Generic.List(Of Integer)
            ' XTS uses the transient pipe selection list but still builds profile links from
            ' PipeProfileParameters; every other analysis type uses the steady pipe selection.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                ParamsToLoad = GraphParameters.Selected(GraphOptionsEnum.ProfileTransientPipe)
            Else
                ParamsToLoad = GraphParameters.Selected(GraphOptionsEnum.ProfileSteadyPipe)
            End If
            For Each Param As Integer In ParamsToLoad
                ' Selections are parameter IDs here, not array positions, so each is translated to
                ' an index and skipped when the lookup returns a negative value.
                Dim Index As Integer = GetProfileParameterIndexByID(Param)
                If Index < 0 Then Continue For
                Dim NewGraph As New AFTBarButtonItem
                NewGraph.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, PipeProfileParameters(Index).Description, "", "", "", "", "", "")
                ' ImageIndex holds the translated index into PipeProfileParameters, not the raw
                ' selected ID.
                NewGraph.ImageIndex = Index
                NewGraph.UserData = GraphData_Form.formusageEnum.formusageGraphProfile

                RemoveHandler NewGraph.ItemClick, AddressOf FORMMDI.GraphList.CreateGraphFromWorkspace
                AddHandler NewGraph.ItemClick, AddressOf FORMMDI.GraphList.CreateGraphFromWorkspace
                FORMMDI.tb_gr_GFWProfile.CommandLinks.Add(NewGraph)
            Next Param
        End If

    End Sub

    Public Sub LoadGraphTransientPipeLinks()

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            ' For WH each selected parameter becomes a submenu with three buttons. The buttons
            ' share the same ImageIndex and UserData and differ only in their Text: both ends,
            ' inlet only, or outlet only.
            For Each PipePSel As Integer In GraphParameters.Selected(GraphOptionsEnum.TransientPipe)
                With PipeTransOutputParams(PipePSel)
                    ' Sub1 is created for every selection but is added to the toolbar only when
                    ' the parameter passes the checks below.
                    Dim Sub1 As New AFTBarSubItem
                    If .DisplayStatus <> -1 And CheckTransientPipeConditions(.SpecialOptions) Then
                        Sub1.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, .OutputCtrlName, "", "", "", "", "", "")
                        Sub1.ImageIndex = PipePSel
                        Sub1.UserData = GraphData_Form.formusageEnum.formusageTransientWHPipeData

                        Dim GraphBoth As New AFTBarButtonItem()
                        GraphBoth.Text = "Inlet and Outlet"     ' control text
                        GraphBoth.UserData = GraphData_Form.formusageEnum.formusageTransientWHPipeData    ' control parameter
                        GraphBoth.ImageIndex = PipePSel
                        Dim GraphInletOnly As New AFTBarButtonItem()
                        GraphInletOnly.Text = "Inlet Only"     ' control text
                        GraphInletOnly.UserData = GraphData_Form.formusageEnum.formusageTransientWHPipeData    ' control parameter
                        GraphInletOnly.ImageIndex = PipePSel
                        Dim GraphOutletOnly As New AFTBarButtonItem()
                        GraphOutletOnly.Text = "Outlet Only"   ' control text
                        GraphOutletOnly.UserData = GraphData_Form.formusageEnum.formusageTransientWHPipeData    ' control parameter
                        GraphOutletOnly.ImageIndex = PipePSel

                        AddHandler GraphBoth.ItemClick, AddressOf FORMMDI.GraphList.CreateGraphFromWorkspace
                        AddHandler GraphInletOnly.ItemClick, AddressOf FORMMDI.GraphList.CreateGraphFromWorkspace
                        AddHandler GraphOutletOnly.ItemClick, AddressOf FORMMDI.GraphList.CreateGraphFromWorkspace

                        ' The submenu is attached to the toolbar group before its three buttons
                        ' are linked into it.
                        FORMMDI.tb_gr_GFWTransientPipe.CommandLinks.Add(Sub1)
                        Sub1.CommandLinks.Add(GraphBoth)
                        Sub1.CommandLinks.Add(GraphInletOnly)
                        Sub1.CommandLinks.Add(GraphOutletOnly)
                    End If
                End With
            Next PipePSel
        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' XTS has no inlet/outlet split here, so it falls through to the single-link builder.
            LoadGraphTransientPipeLinksWithoutStations()
        End If


    End Sub

    Public Sub LoadGraphTransientPipeLinksWithoutStations()


        ' The same selected-parameter loop as the WH branch above, but each parameter gets one
        ' flat button instead of a three-way submenu.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            For Each PipePSel As Integer In GraphParameters.Selected(GraphOptionsEnum.TransientPipe)
                With PipeTransOutputParams(PipePSel)

                    Dim SingleLink As New AFTBarButtonItem()
                    If .DisplayStatus <> -1 And CheckTransientPipeConditions(.SpecialOptions) Then
                        SingleLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, .OutputCtrlName, "", "", "", "", "", "")
                        SingleLink.ImageIndex = PipePSel
                        ' XTS links carry the plain integer 100000 in UserData, while WH links
                        ' carry the transient pipe data form usage, so the two analyses tag their
                        ' links differently.
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            SingleLink.UserData = 100000
                        Else
                            SingleLink.UserData = GraphData_Form.formusageEnum.formusageTransientWHPipeData
                        End If

                        AddHandler SingleLink.ItemClick, AddressOf FORMMDI.GraphList.CreateGraphFromWorkspace
                        FORMMDI.tb_gr_GFWTransientPipe.CommandLinks.Add(SingleLink)
                    End If
                End With
            Next PipePSel
        End If

    End Sub

    Public Sub LoadGraphTransientJunctionLinks()

        Dim JTJunctionObj As JunctionCommon = Nothing

        ' Only the first selected junction decides which links are built; with no junction
        ' selected the routine exits without adding anything.
        If SelectedObjs.NumSelectedJcts > 0 Then JTJunctionObj = JctObj(SelectedObjs.GetSelectedJcts(0))
        'pick link based on type of Junction selected
        If JTJunctionObj Is Nothing Then Exit Sub
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' The junction type is converted to a graph selection code. That code both fetches the
            ' applicable parameters (sorted by OutputCtrlName) and chooses which stored selection
            ' list to read.
            Dim TransJctParams = GetSortedJctParameters(JctTypeToGraphOptions(JTJunctionObj.JctType), True)
            For Each JctID As Integer In GraphParameters.Selected(JctTypeToGraphOptions(JTJunctionObj.JctType))
                ' Selected values are parameter IDs; JctIDToIndex converts each one to its
                ' position in the sorted list, and IDs not present for this junction type are
                ' skipped.
                Dim Index As Integer = JctIDToIndex(TransJctParams, JctID)
                If Index < 0 Then Continue For
                With TransJctParams.Values(Index)
                    Dim NewGraph As New AFTBarButtonItem
                    NewGraph.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TRANS_INFO, .OutputCtrlName, "", "", "", "", "", "")
                    ' Unlike the pipe links, ImageIndex here carries the parameter ID itself
                    ' rather than a list position.
                    NewGraph.ImageIndex = JctID
                    NewGraph.UserData = GraphData_Form.formusageEnum.formusageTransientWHJctData

                    AddHandler NewGraph.ItemClick, AddressOf FORMMDI.GraphList.CreateGraphFromWorkspace
                    FORMMDI.tb_gr_GFWTransientJunction.CommandLinks.Add(NewGraph)
                End With
            Next JctID
        End If
    End Sub

    Friend Function GetSortedJctParameters(Selection As Integer, Optional GetAllValidOther As Boolean = False) As SortedList(Of String, OutputParameter)
        Dim SortedParams As New SortedList(Of String, OutputParameter)

        ' Selection 16 is the fallback code that JctTypeToGraphOptions returns for junction types
        ' it does not map.
        If Selection = 16 Then
            If GetAllValidOther Then
                For Each JtSel As OutputParameter In JctTransGraphOutputParams
                    If JtSel Is Nothing Then Continue For
                    ' With GetAllValidOther, only general parameters (JctType 0) that are
                    ' displayable are kept, without looking at any particular junction.
                    If JtSel.JctType = 0 And JtSel.DisplayStatus <> -1 Then SortedParams.Add(JtSel.OutputCtrlName, JtSel)
                Next JtSel
            Else
                For Each JctSel As OutputParameter In JctTransGraphOutputParams
                    If JctSel Is Nothing Then Continue For
                    ' Otherwise the parameters are filtered for the junction whose tag sits at
                    ' position 1 of Graph.SelectedWSJunctionTags. Each parameter's ID is used as
                    ' the index into JctTransGraphOutputParams.
                    If IsJctTransWHParamOKForJunction(JctObj(JctIndexFromTag(Graph.SelectedWSJunctionTags(1))).JctType, CType(JctSel.ID, transJctOutEnum)) Then SortedParams.Add(JctSel.OutputCtrlName, JctSel)
                Next JctSel
            End If
        Else
            Dim LJctType As Integer
            Dim JCheckValve = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.CHECK_VALVE, 4)
            Dim JControlValve = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.CONTROL_VALVE, 5)
            Dim JReliefValve = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.RELIEF_VALVE, 9)
            Dim JValve = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.VALVE, 14)
            Dim JAirValve = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.AIR_VALVE, 3)
            Dim JTank = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.TANK, 10)
            Dim JPump = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.PUMP, 8)
            Dim JGasAccumulator = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.GAS_ACCUMULATOR, 6)
            Dim JSurgeTank = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.SURGE_TANK, 12)
            Dim JWeir = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.WEIR, 15)
            Dim JTurbine = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.TURBINE, 13)
            Dim JLiqAccumulator = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.LIQUID_ACCUMULATOR, 7)
            Dim JSpray = New Tuple(Of JunctionTypeEnum, Integer)(JunctionTypeEnum.SPRAY, 11)

            ' Reverse lookup from selection code to junction type: for example, Selection 5
            ' matches the CONTROL_VALVE tuple. If no tuple matches, LJctType stays 0.
            Dim JctTypes As New List(Of Tuple(Of JunctionTypeEnum, Integer))({JAirValve, JCheckValve, JControlValve, JGasAccumulator, JLiqAccumulator, JPump, JReliefValve, JTank, JSpray, JSurgeTank, JTurbine, JValve, JWeir})
            For Each JctOpt As Tuple(Of JunctionTypeEnum, Integer) In JctTypes
                If JctOpt.Item2 = Selection Then
                    LJctType = JctOpt.Item1
                    Exit For
                End If
            Next JctOpt
            For Each JctSel As OutputParameter In JctTransGraphOutputParams
                If JctSel Is Nothing Then Continue For
                ' A duplicate OutputCtrlName among the accepted parameters would make
                ' SortedList.Add throw, so names must be unique per junction type.
                If IsJctTransWHParamOKForJunction(LJctType, CType(JctSel.ID, transJctOutEnum)) Then SortedParams.Add(JctSel.OutputCtrlName, JctSel)
            Next JctSel
        End If

        Return SortedParams

    End Function

    Friend Function GetXTSParams(Selection As GraphOptionsEnum, Optional DefaultsOnly As Boolean = False) As OutputParameter()
        Dim numParams As Integer
        Dim result As OutputParameter()
        Dim j As Integer
        Select Case Selection
            Case GraphOptionsEnum.TransientCommonJct
                numParams = 69
                ' ReDim(numParams) gives slots 0 to numParams. Matches are packed from slot 1
                ' upward, so slot 0 and any trailing slots past the last match remain Nothing.
                ReDim result(numParams)
                Dim count As Integer = 0
                For j = 1 To numParams
                    Select Case JctTransOutputParams(j).ID
                        ' Parameter IDs 31 to 33 are never included for the common junction
                        ' selection, whatever their flags.
                        Case 31 To 33
                        Case Else
                            ' A parameter is kept only if it is graphable (not text-only) and
                            ' archived for transients.
                            If JctTransOutputParams(j).TextOnlyOutput = False And JctTransOutputParams(j).ArchiveTransient > 0 Then
                                count = count + 1
                                result(count) = JctTransOutputParams(j)
                            End If
                    End Select
                Next
            Case GraphOptionsEnum.TransientPump
                numParams = 55
                ReDim result(numParams)
                Dim count As Integer = 0
                For j = 1 To numParams
                    If PumpTransSumOutputParams(j).TextOnlyOutput = False And PumpTransSumOutputParams(j).ArchiveTransient > 0 Then
                        count += 1
                        result(count) = PumpTransSumOutputParams(j)
                    End If
                Next
            ' All four valve selections share one valve summary parameter table, so they get
            ' identical lists.
            Case GraphOptionsEnum.TransientCheckValve, GraphOptionsEnum.TransientControlValve, GraphOptionsEnum.TransientReliefValve, GraphOptionsEnum.TransientValve
                numParams = 26
                ReDim result(numParams)
                Dim count As Integer = 0
                For j = 1 To numParams
                    If ValveTransSumOutputParams(j).TextOnlyOutput = False And ValveTransSumOutputParams(j).ArchiveTransient > 0 Then
                        count += 1
                        result(count) = ValveTransSumOutputParams(j)
                    End If
                Next
            Case GraphOptionsEnum.TransientReservoir
                numParams = 16
                ReDim result(numParams)
                Dim count As Integer = 0
                For j = 1 To numParams
                    If TankTransSumOutputParams(j).TextOnlyOutput = False And TankTransSumOutputParams(j).ArchiveTransient > 0 Then
                        count += 1
                        result(count) = TankTransSumOutputParams(j)
                    End If
                Next
        End Select
        ' DefaultsOnly compacts the result: Nothing slots are dropped and only parameters with
        ' AppDefault > 0 remain. The returned array is therefore 0-based with no gaps, unlike the
        ' 1-based, padded array returned otherwise.
        If DefaultsOnly Then
            Dim LResult = New List(Of OutputParameter)
            For Each param As OutputParameter In result
                If param Is Nothing Then Continue For
                If param.AppDefault > 0 Then LResult.Add(param)
            Next
            Return LResult.ToArray
        Else
            Return result
        End If

    End Function

    Private Function IsJctTransWHParamOKForJunction(Jct As Integer, JctTransParam As transJctOutEnum) As Boolean
        'This goes through and performs tests on what types of parameters are applicable for the type of junction.
        'if it's OK to include, it returns True

        Dim LocalIsJctTransWHParamOKForJunction As Boolean = True
        ' A negative JctType on a parameter means "every junction except this type". For example,
        ' JctType -9 with Jct 9 is rejected.
        If JctTransGraphOutputParams(JctTransParam).JctType < 0 And -JctTransGraphOutputParams(JctTransParam).JctType = Jct Then
            LocalIsJctTransWHParamOKForJunction = False
        ElseIf JctTransGraphOutputParams(JctTransParam).JctType > 0 And JctTransGraphOutputParams(JctTransParam).JctType <> Jct Then
            LocalIsJctTransWHParamOKForJunction = False
            'This is for parameters which graphics allow only certain types, only one type is allowed in this case
        ElseIf JctTransGraphOutputParams(JctTransParam).DisplayStatus < 0 Then
            LocalIsJctTransWHParamOKForJunction = False
        Else
            ' The per-junction exclusions below apply only to general or "all except" parameters
            ' (JctType 0 or negative); type-specific parameters that reached this point stay
            ' accepted.
            If JctTransGraphOutputParams(JctTransParam).JctType <= 0 Then
                'now handle those who are to be took off for specific junctions
                'This are the specific parameter to take off for specific junctions
                Select Case Jct
                    Case 25
                        LocalIsJctTransWHParamOKForJunction = False
                    Case 1
                        LocalIsJctTransWHParamOKForJunction = False
                    Case 11
                        LocalIsJctTransWHParamOKForJunction = False
                    Case 3
                        LocalIsJctTransWHParamOKForJunction = False
                    Case 22
                        LocalIsJctTransWHParamOKForJunction = False
                    Case 23
                        LocalIsJctTransWHParamOKForJunction = False
                    Case 4
                        LocalIsJctTransWHParamOKForJunction = False
                    Case 21
                        ' Junction type 21 keeps just the two inlet pressure parameters (static
                        ' and stagnation) and rejects every other general parameter.
                        Select Case JctTransParam
                            Case transJctOutEnum.transJctOutAllPStaticIn, transJctOutEnum.transJctOutAllPStagIn
                                LocalIsJctTransWHParamOKForJunction = True
                                'otherwise
                            Case Else
                                LocalIsJctTransWHParamOKForJunction = False
                        End Select
                    Case 16
                        LocalIsJctTransWHParamOKForJunction = False
                    Case 24
                        LocalIsJctTransWHParamOKForJunction = False
                    Case 2
                        LocalIsJctTransWHParamOKForJunction = False
                    Case 7
                        LocalIsJctTransWHParamOKForJunction = False
                    Case 27
                        LocalIsJctTransWHParamOKForJunction = False
                    Case 28
                        LocalIsJctTransWHParamOKForJunction = False
                    ' These junction types accept every general parameter, so the result stays
                    ' True.
                    Case 5
                    Case 6
                    Case 8
                    Case 9
                    Case 10
                    Case 17
                    Case 18
                    Case 19
                    Case 20
                    Case 26
                End Select
            End If
        End If

        Return LocalIsJctTransWHParamOKForJunction

    End Function

    ''' <summary>
    ''' Converts a junction type code to the graph selection code used by GraphParameters.Selected
    ''' and GetSortedJctParameters. The listed empty cases and any unlisted type fall through to 16,
    ''' the general "other" selection.
    ''' </summary>
    Private Function JctTypeToGraphOptions(JType As Integer) As Integer
        Select Case JType
            Case 25
                Return 3
            Case 22
                Return 6
            Case 23
                Return 7
            Case 16
                Return 11
            Case 24
                Return 12
            Case 29
                Return 13
            Case 28
                Return 15
            Case 10
                Return 4
            Case 9
                Return 5
            Case 17
                Return 8
            Case 21
                Return 9
            Case 2
                Return 10
            Case 8
                Return 14
            Case 11
            Case 12
            Case 13
            Case 14
            Case 15
            Case 18
            Case 19
            Case 20
            Case 26
            Case 27
        End Select
        Return 16

    End Function

    ''' <summary>
    ''' Returns the zero-based position of the parameter with the given ID in the list's Values.
    ''' That order is alphabetical by OutputCtrlName, so the position is valid only for that same
    ''' list instance. Returns -1 when no parameter has that ID.
    ''' </summary>
    Private Function JctIDToIndex(SortedParams As SortedList(Of String, OutputParameter), ID As Integer) As Integer
        Dim count As Integer = 0
        For Each Param As OutputParameter In SortedParams.Values
            If Param.ID = ID Then Return count
            count += 1
        Next
        Return -1
    End Function

    Private Function CheckToolEnable(ByRef PrimaryWindowIndex As Integer, ByRef ToolIndex As BarItemLink) As Integer
        ' Takes the bar item behind the link, cast to AFTBarItem, and passes it to the overload
        ' that accepts an item, so both overloads give the same answer.
        Return CheckToolEnable(PrimaryWindowIndex, CType(ToolIndex.Item, AFTBarItem))
    End Function


End Module
