' Fills the graph form's parameter pickers (combo boxes, parameter trees and the gradeline
' checklist) from the output parameter tables. Which entries are shown depends on the analysis
' type, the transient cavitation model and the partially full and settling slurry mode flags. One
' routine runs four sections in order: pipe transient, junction transient, profile and gradeline.
' LoadType decides which sections run, so a caller can refresh one area or all of them. Each tree
' is filled in the same order: clear and add parameters, then clear and add units for every
' parameter row read back from the tree's ParametersAndUnits table, then set columns and call
' CheckUnits. With Option Compare Text, string comparisons in this file ignore case.
Option Compare Text

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LoadType defaults to formusageAll, which runs every section. Any other value runs only the
    ''' sections gated on that value, with one exception: the pipe transient tree reload is not
    ''' gated. Transient sections also require the transient analysis type and TransientDataExists
    ''' to be true. Without both, the profile section falls back to the standard
    ''' Graphics.PipeProfileParameters list.
    ''' </summary>
    Private Sub LoadParameterListBoxes(Optional ByRef LoadType As formusageEnum = formusageEnum.formusageAll)
        '***************************************************************************************
        '  SUBROUTINE: LoadParameterListBoxes()
        '
        '   PURPOSE:  To load all the parameter data into the outlist treeview controls
        '
        '***************************************************************************************

        Dim n As Integer
        ' ParamName is shared by every section and is overwritten before each use, so its value
        ' never carries from one section to the next.
        Dim ParamName As String = Nothing

        ' Holds the UnitType of the parameter being handled. A negative value is treated as "no
        ' units": PreferredUnits becomes "None" and the unit list for that row is left empty.
        Dim iUnitID As Integer
        ' Maps a unit id to its display text for one parameter row. It is replaced or cleared on
        ' every row, so units never leak from one parameter to the next.
        Dim TempUnitsDict As Dictionary(Of Integer, String)
        ' Points at the current PipeTransOutputParams entry so the filters can read SpecialOptions
        ' and OutputCtrlName.
        Dim ParamItem As OutputParameter
        Dim PreferredUnits As String

        '----------------------------------------------
        'Load all of the list boxes in the form
        '----------------------------------------------

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists Then

            '-------------------------------------------------------
            'Pipe transient whammy list boxes and parameter listbox
            '-------------------------------------------------------
            If LoadType = formusageEnum.formusageAll Or LoadType = formusageEnum.formusageTransientWHPipeData Then
                ' If anything inside this block throws, the remaining adds and the two initial
                ' selection calls are skipped. The tree loading below still runs.
                Try


                    With Me.cmb_TransientPipeParameters
                        .BindStart()
                        .BindEnd()
                    End With

                    With Me.cmb_TransientPipeParametersY2
                        .BindStart()
                        .BindEnd()
                    End With
                    ' Only the second-axis combo gets a "(none)" entry, with value -1, so a graph
                    ' can have no Y2 series. The main combo always has a real parameter.
                    Me.cmb_TransientPipeParametersY2.AFTListAdd("(none)", -1)

                    ' The loop reads PipeTransOutputParams from index 1 through 53. Each item is
                    ' stored with its table index n as its value, so a selection maps straight
                    ' back to PipeTransOutputParams(n).
                    For n = 1 To 53
                        ParamItem = ComponentData.PipeTransOutputParams(n)

                        With ParamItem
                            ' SpecialOptions 0 is always listed. 1, 3 and 8 are listed only when a
                            ' cavitation model is active (CavitationModel > 0). 2 and 4 are listed
                            ' only when it is off. 5 needs PipesSupportPartiallyFull and 7 needs
                            ' settling slurry mode. Example: with CavitationModel = 0, an entry
                            ' with option 2 is listed and one with option 3 is dropped. Options
                            ' outside these cases never appear.
                            If .SpecialOptions = 0 _
                            Or (ComponentData.TransientControl.CavitationModel > 0 _
                                    And (.SpecialOptions = 1 Or .SpecialOptions = 3 Or .SpecialOptions = 8)) _
                            Or (ComponentData.TransientControl.CavitationModel = 0 _
                                    And (.SpecialOptions = 2 Or .SpecialOptions = 4)) _
                            Or (PipesSupportPartiallyFull And .SpecialOptions = 5) _
                            Or (Workspace_Mod.IsSettlingSlurryMode() And .SpecialOptions = 7) Then
                                ' The display name comes from the language file's PIPE_TRANS_INFO
                                ' group, keyed by the entry's OutputCtrlName, so the list follows
                                ' the current UI language.
                                ParamName = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, .OutputCtrlName, "", "", "", "", "", "")
                                ' Both combos receive the same filtered entries with the same
                                ' values. The only difference is the extra "(none)" at the top of
                                ' Y2.
                                Me.cmb_TransientPipeParameters.AFTListAdd(ParamName, n)
                                Me.cmb_TransientPipeParametersY2.AFTListAdd(ParamName, n)
                            End If
                        End With
                    Next n

                    'Click on the first item in the list box and set the tree view to this parameter
                    cmb_TransientPipeParameters_SelectedIndexChanged(Me.cmb_TransientPipeParameters, Nothing)
                    ' The selection handler is called once per combo with that combo as sender and
                    ' Nothing as the event args. The handler must therefore work out which axis it
                    ' serves from the sender alone.
                    cmb_TransientPipeParameters_SelectedIndexChanged(Me.cmb_TransientPipeParametersY2, Nothing)
                Catch ae As Exception

                End Try
            End If


            ' This tree reload sits outside the LoadType test above, so it runs for every LoadType
            ' whenever transient data is shown.
            TempUnitsDict = New Dictionary(Of Integer, String)

            'Load the parameter names into the treeview
            Me.tvw_TransientPipeParameters.ParametersClear()
            ' The same filter as the combo fill is used here, so the tree offers exactly the
            ' parameters the combos list.
            For n = 1 To 53
                ParamItem = ComponentData.PipeTransOutputParams(n)
                With ParamItem
                    If .SpecialOptions = 0 _
                    Or (ComponentData.TransientControl.CavitationModel > 0 _
                            And (.SpecialOptions = 1 Or .SpecialOptions = 3 Or .SpecialOptions = 8)) _
                    Or (ComponentData.TransientControl.CavitationModel = 0 _
                            And (.SpecialOptions = 2 Or .SpecialOptions = 4)) _
                    Or (PipesSupportPartiallyFull And .SpecialOptions = 5) _
                    Or (Workspace_Mod.IsSettlingSlurryMode() And .SpecialOptions = 7) Then
                        ' Each parameter row carries its UnitType. UnitsAdd later uses this value
                        ' to tie unit choices to the parameters that share that type.
                        iUnitID = ComponentData.PipeTransOutputParams(n).UnitType
                        ParamName = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, .OutputCtrlName, "", "", "", "", "", "")
                        Me.tvw_TransientPipeParameters.ParametersAdd(ParamName, n, iUnitID)
                    End If
                End With
            Next n


            ' Units are cleared and rebuilt from the rows now in the tree's table. Column 1 of
            ' each row holds the parameter index n that was passed to ParametersAdd.
            Me.tvw_TransientPipeParameters.UnitsClear()
            For Each dr As DataRow In Me.tvw_TransientPipeParameters.ParametersAndUnits.Tables(0).Rows

                Try
                    ' Only rows whose column 1 holds an index of 0 or more get units. The index is
                    ' used directly as a PipeTransOutputParams subscript.
                    If dr.Item(1) > -1 Then
                        iUnitID = ComponentData.PipeTransOutputParams(dr.Item(1)).UnitType
                        If iUnitID >= 0 Then
                            PreferredUnits = ComponentData.ParameterData.PreferredUnits(iUnitID)
                        Else
                            PreferredUnits = "None"
                        End If

                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                            If (ComponentData.PipeTransOutputParams(dr.Item(1)).UnitType = -1) Then
                                ' A UnitType of -1 means the parameter has no units, so the reused
                                ' dictionary is emptied and the loop below adds nothing for this
                                ' row.
                                TempUnitsDict.Clear()
                            Else
                                ' For a real unit type, the dictionary is replaced with every unit
                                ' of that type, keyed by unit id.
                                TempUnitsDict = Units_Mod.LoadUnitsInDictionary(ComponentData.PipeTransOutputParams(dr.Item(1)).UnitType)
                            End If
                        Else
                            TempUnitsDict = Output_Mod.LoadPipeList(PipeProfileParameters(dr.Item(1)).InletPipeOutputType, PreferredUnits)
                        End If
                        For Each iID As Integer In TempUnitsDict.Keys
                            ' Each unit is added with its id and the owning unit type, so the tree
                            ' can offer it for any parameter of that type.
                            Me.tvw_TransientPipeParameters.UnitsAdd(TempUnitsDict.Item(iID), iID, iUnitID)
                        Next iID
                    End If
                Catch ex As Exception

                End Try

            Next dr

            ' On the pipe transient tree the maximum, minimum and steady state columns are hidden
            ' and only the design alerts column is shown.
            Me.tvw_TransientPipeParameters.RENVEVIAShowMaximum = False
            Me.tvw_TransientPipeParameters.RENVEVIAShowMinimum = False
            Me.tvw_TransientPipeParameters.RENVEVIAShowSteadyState = False
            Me.tvw_TransientPipeParameters.RENVEVIAShowDesignAlerts = True

            ' CheckUnits runs only after both the parameters and their units are in place.
            Me.tvw_TransientPipeParameters.CheckUnits()

        End If

        '-------------------------------------------------------
        'Junction transient whammy list boxes and parameter listbox
        'This doesn't reset when no data
        '-------------------------------------------------------

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists Then
            ' Unlike the pipe tree, everything in this section, junction tree included, is gated
            ' by LoadType.
            If LoadType = formusageEnum.formusageAll Or LoadType = formusageEnum.formusageTransientWHJctData Then


                '---------------------------------------------------
                'Create Junction List Boxes
                '---------------------------------------------------

                With lst_TransientJunctions
                    ' The section does anything only when at least one transient junction is
                    ' listed, because the filter needs a junction to test against.
                    If .Items.Count > 0 Then
                        Dim PrevList As String = Nothing
                        Dim PrevItem As Integer

                        ' The first listed junction's value is converted to Integer and mapped
                        ' through JctIndexFromTag. That junction alone then drives every
                        ' IsJctTransWHParamOKForJunction test below, for both combos and the tree.
                        PrevItem = JctIndexFromTag(CInt(lst_TransientJunctions.Items(0).value))

                        'Set up the parameters listbox
                        With cmb_TransientJunctionsParameter
                            ' The current selection's name is saved before the list is cleared, so
                            ' it can be reselected by name if the same parameter survives the new
                            ' filter.
                            If .SelectedIndex >= 0 Then
                                PrevList = cmb_TransientJunctionsParameter.Items(.SelectedIndex).name
                            End If
                            .AFTList.Clear()
                            ' The loop covers JctTransGraphOutputParams indexes 1 through 102. The
                            ' index is stored as each item's value, and the junction filter
                            ' decides inclusion.
                            For n = 1 To 102
                                'Filter what shows up in the Junction Transient Parameters Combobox
                                If IsJctTransWHParamOKForJunction(PrevItem, n) Then
                                    Me.cmb_TransientJunctionsParameter.AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TRANS_INFO, ComponentData.JctTransGraphOutputParams(n).OutputCtrlName, "", "", "", "", "", ""), n)
                                End If
                            Next n

                            'Set the SelectIndex for the combo box if it has the Unit in it
                            .SelectedIndex = Find_ComboBox_ListIndex(cmb_TransientJunctionsParameter, PrevList, False, False)
                            ' If the saved name is not in the new list, Find_ComboBox_ListIndex
                            ' gives -1 and the first entry is selected. If the list is empty, the
                            ' index stays -1.
                            If .SelectedIndex = -1 And .Items.Count > 0 Then .SelectedIndex = 0
                        End With

                        With cmb_TransientJunctionsParameterY2
                            If .SelectedIndex >= 0 Then
                                PrevList = cmb_TransientJunctionsParameterY2.Items(.SelectedIndex).name
                            End If
                            .AFTList.Clear()
                            ' "(none)" is added first, so the fallback at index 0 below selects
                            ' "(none)" rather than a parameter when the previous Y2 choice is
                            ' gone.
                            .AFTListAdd("(none)", -1)
                            For n = 1 To 102
                                'Filter what shows up in the Junction Transient Parameters Combobox
                                If IsJctTransWHParamOKForJunction(PrevItem, n) Then
                                    Me.cmb_TransientJunctionsParameterY2.AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TRANS_INFO, ComponentData.JctTransGraphOutputParams(n).OutputCtrlName, "", "", "", "", "", ""), n)
                                End If
                            Next n

                            .SelectedIndex = Find_ComboBox_ListIndex(cmb_TransientJunctionsParameterY2, PrevList, False, False)
                            If .SelectedIndex = -1 And .Items.Count > 0 Then .SelectedIndex = 0
                        End With

                        '--------------------------------------------------------
                        'Load the parameter names into the treeview
                        '--------------------------------------------------------
                        TempUnitsDict = New Dictionary(Of Integer, String)
                        ' dfltitm records the first parameter index that passes the junction
                        ' filter. It stays -1 when nothing passes.
                        Dim dfltitm As Integer = -1

                        Me.tvw_TransientJunctionParameters.ParametersClear()
                        For n = 1 To 102
                            'Filter what shows up in the Junction Transient Profile Parameters Treeview
                            If IsJctTransWHParamOKForJunction(PrevItem, n) Then
                                iUnitID = ComponentData.JctTransGraphOutputParams(n).UnitType
                                Me.tvw_TransientJunctionParameters.ParametersAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TRANS_INFO, ComponentData.JctTransGraphOutputParams(n).OutputCtrlName, "", "", "", "", "", ""), n, iUnitID)
                                ' Only the first accepted index is kept. Example: if indexes 1 and
                                ' 2 fail the filter and 3 passes, dfltitm becomes 3.
                                If dfltitm = -1 Then
                                    dfltitm = n
                                End If
                            End If
                        Next n

                        'Load the units for the selected parameter


                        Me.tvw_TransientJunctionParameters.UnitsClear()
                        ' Junction units always come from LoadUnitsInDictionary by unit type.
                        ' There is no pipe-list branch here.
                        For Each dr As DataRow In Me.tvw_TransientJunctionParameters.ParametersAndUnits.Tables(0).Rows

                            Try
                                If dr.Item(1) > -1 Then
                                    iUnitID = ComponentData.JctTransGraphOutputParams(dr.Item(1)).UnitType
                                    If iUnitID >= 0 Then
                                        PreferredUnits = ComponentData.ParameterData.PreferredUnits(iUnitID)
                                    Else
                                        PreferredUnits = "None"
                                    End If
                                    If ComponentData.JctTransGraphOutputParams(dr.Item(1)).UnitType = -1 Then
                                        TempUnitsDict.Clear()
                                    Else
                                        TempUnitsDict = Units_Mod.LoadUnitsInDictionary(ComponentData.JctTransGraphOutputParams(dr.Item(1)).UnitType)
                                    End If
                                    For Each iID As Integer In TempUnitsDict.Keys
                                        Me.tvw_TransientJunctionParameters.UnitsAdd(TempUnitsDict.Item(iID), iID, iUnitID)
                                    Next iID
                                End If
                            Catch ex As Exception

                            End Try

                        Next dr
                        ' The junction tree sets column visibility directly instead of through the
                        ' RENVEVIAShow properties used by the other trees.
                        Me.tvw_TransientJunctionParameters.clMax.Visible = False
                        Me.tvw_TransientJunctionParameters.clMin.Visible = False
                        Me.tvw_TransientJunctionParameters.clSS.Visible = False
                        Me.tvw_TransientJunctionParameters.clDA.Visible = True

                        ' PostEditor commits any value still open in a tree cell editor, so the
                        ' SetValue calls below are not overwritten by a pending edit.
                        Me.tvw_TransientJunctionParameters.tvw_Params.PostEditor()

                        ' Every top-level node, and the first child of any node that has children,
                        ' has its parameter cell set to dfltitm. Each junction row therefore
                        ' starts on the first allowed parameter.
                        For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In Me.tvw_TransientJunctionParameters.tvw_Params.Nodes
                            node.SetValue(Me.tvw_TransientJunctionParameters.clParameter, dfltitm)
                            If node.Nodes.Count > 0 Then
                                node.Nodes.Item(0).SetValue(Me.tvw_TransientJunctionParameters.clParameter, dfltitm)
                            End If
                        Next node

                        Me.tvw_TransientJunctionParameters.CheckUnits()
                        ' The default parameter is stored after CheckUnits and matches the value
                        ' just written into the nodes.
                        Me.tvw_TransientJunctionParameters.RENVEVIADefaultParameter = dfltitm

                    End If
                End With
            End If
        End If 'If Transient

        '-----------------------------------------------------
        'Profile Graphs and Gradeline Graphs Parameter Load
        '-----------------------------------------------------

        If LoadType = formusageEnum.formusageAll Or LoadType = formusageEnum.formusageGraphProfile Then
            ' Transient profiles list PipeTransOutputParams entries numbered from 1. Standard
            ' profiles list Graphics.PipeProfileParameters numbered from 0 with a leading
            ' "(none)".
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists Then

                '-----------------------------------
                'Transient Profile Graphs
                '-----------------------------------

                'Set up the X-axis (distance) parameters combination listbox on the profile tab
                'Bind such that the X-axis is generally set to distance
                'The STR with value of 0 is distance in 10.0

                'The selections have been updated to remove the method which
                'required most to be NA internally.

                'ParamNames are now generated via resource string files (language files) which
                'provides the translation (fr,de, etc...)

                With Me.cmb_ProfileParameters
                    ' The transient X list gets no "(none)" entry, so a profile always has a
                    ' parameter selected.
                    .AFTList.Clear()
                    'No sense in having the none option.
                    For n = 1 To 53
                        ParamItem = ComponentData.PipeTransOutputParams(n)
                        ' The profile filter differs from the pipe transient one. It accepts
                        ' SpecialOptions 0 always, 1 with cavitation, 8 only with cavitation and
                        ' ShowUpDownProfileValues, 2 without cavitation, and 7 in slurry mode.
                        ' Example: option 3 or 4 never appears on a profile, though it does in the
                        ' pipe transient lists.
                        If ParamItem.SpecialOptions = 0 _
                        Or (ComponentData.TransientControl.CavitationModel > 0 _
                        And ParamItem.SpecialOptions = 1) _
                        Or (ComponentData.TransientControl.CavitationModel > 0 _
                        And ParamItem.SpecialOptions = 8 And ComponentData.TransientControl.ShowUpDownProfileValues) _
                        Or (ComponentData.TransientControl.CavitationModel = 0 _
                        And ParamItem.SpecialOptions = 2) _
                        Or (Workspace_Mod.IsSettlingSlurryMode() And ParamItem.SpecialOptions = 7) Then
                            ParamName = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, ParamItem.OutputCtrlName, "", "", "", "", "", "")
                            .AFTListAdd(ParamName, n)
                        End If
                    Next n
                End With

                With Me.cmb_ProfileParametersY2
                    .AFTList.Clear()
                    ' "(none)" is added with value -1 ahead of the filtered entries.
                    .AFTListAdd("(none)", -1)
                    For n = 1 To 53
                        ParamItem = ComponentData.PipeTransOutputParams(n)
                        If ParamItem.SpecialOptions = 0 _
                        Or (ComponentData.TransientControl.CavitationModel > 0 _
                        And ParamItem.SpecialOptions = 1) _
                        Or (ComponentData.TransientControl.CavitationModel > 0 _
                        And ParamItem.SpecialOptions = 8 And ComponentData.TransientControl.ShowUpDownProfileValues) _
                        Or (ComponentData.TransientControl.CavitationModel = 0 _
                        And ParamItem.SpecialOptions = 2) _
                        Or (Workspace_Mod.IsSettlingSlurryMode() And ParamItem.SpecialOptions = 7) Then
                            ParamName = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, ParamItem.OutputCtrlName, "", "", "", "", "", "")
                            .AFTListAdd(ParamName, n)
                        End If
                    Next n
                    ' -1, the value given to "(none)", is passed here, so the second profile axis
                    ' starts empty.
                    .AFTListSetSelectedItem(-1, True)
                End With

                'Set up the Y-axis
                'For transient this should be pressures
                With cmb_ProfileParameters
                    For n = 1 To 53
                        ParamItem = ComponentData.PipeTransOutputParams(n)

                        If ParamItem.SpecialOptions = 0 _
                        Or (ComponentData.TransientControl.CavitationModel > 0 _
                        And ParamItem.SpecialOptions = 1) _
                        Or (ComponentData.TransientControl.CavitationModel > 0 _
                        And ParamItem.SpecialOptions = 8 And ComponentData.TransientControl.ShowUpDownProfileValues) _
                        Or (ComponentData.TransientControl.CavitationModel = 0 _
                        And ParamItem.SpecialOptions = 2) _
                        Or (Workspace_Mod.IsSettlingSlurryMode() And ParamItem.SpecialOptions = 7) Then
                            ParamName = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, ParamItem.OutputCtrlName, "", "", "", "", "", "")
                        End If
                    Next n
                    ' Entry 2 is selected on the main profile combo. This matches
                    ' RENVEVIADefaultParameter = 2 set on the profile tree below.
                    cmb_ProfileParameters.AFTListSetSelectedItem(2, True)
                End With

                'Load the parameter names into the treeview
                TempUnitsDict = New Dictionary(Of Integer, String)

                Me.tvw_ProfileParameters.ParametersClear()
                Me.tvw_ProfileParameters.ParametersClear()
                ' The tree's default of 2 must stay in step with the combo selection made above.
                Me.tvw_ProfileParameters.RENVEVIADefaultParameter = 2

                ' The tree is filled with the same filter as the profile combos, so every combo
                ' choice has a matching tree row.
                For n = 1 To 53
                    ParamItem = ComponentData.PipeTransOutputParams(n)
                    If ParamItem.SpecialOptions = 0 _
                    Or (ComponentData.TransientControl.CavitationModel > 0 _
                    And ParamItem.SpecialOptions = 1) _
                    Or (ComponentData.TransientControl.CavitationModel > 0 _
                    And ParamItem.SpecialOptions = 8 And ComponentData.TransientControl.ShowUpDownProfileValues) _
                    Or (ComponentData.TransientControl.CavitationModel = 0 _
                    And ParamItem.SpecialOptions = 2) _
                    Or (Workspace_Mod.IsSettlingSlurryMode() And ParamItem.SpecialOptions = 7) Then
                        ParamName = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, ParamItem.OutputCtrlName, "", "", "", "", "", "")
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                            ' In transient mode the unit type comes straight from
                            ' PipeTransOutputParams(n).
                            iUnitID = ComponentData.PipeTransOutputParams(n).UnitType
                        Else
                            iUnitID = ComponentData.PipeOutputParams(PipeProfileParameters(n).InletPipeOutputType).UnitType
                        End If
                        Me.tvw_ProfileParameters.ParametersAdd(ParamName, n, iUnitID)
                    End If
                Next n

                Me.tvw_ProfileParameters.UnitsClear()
                ' Unit loading reads the parameter indexes back from the tree table, as in the
                ' pipe transient tree.
                For Each dr As DataRow In Me.tvw_ProfileParameters.ParametersAndUnits.Tables(0).Rows

                    Try
                        If dr.Item(1) > -1 Then
                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                iUnitID = ComponentData.PipeTransOutputParams(dr.Item(1)).UnitType
                            Else
                                iUnitID = ComponentData.PipeOutputParams(PipeProfileParameters(dr.Item(1)).InletPipeOutputType).UnitType
                            End If
                            If iUnitID >= 0 Then
                                PreferredUnits = ComponentData.ParameterData.PreferredUnits(iUnitID)
                            Else
                                PreferredUnits = "None"
                            End If

                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                If (ComponentData.PipeTransOutputParams(dr.Item(1)).UnitType = -1) Then
                                    TempUnitsDict.Clear()
                                Else
                                    ' A unit type other than -1 loads every unit of that type. A
                                    ' type of -1 leaves the row with no units.
                                    TempUnitsDict = Units_Mod.LoadUnitsInDictionary(ComponentData.PipeTransOutputParams(dr.Item(1)).UnitType)
                                End If
                            Else
                                TempUnitsDict = Output_Mod.LoadPipeList(PipeProfileParameters(dr.Item(1)).InletPipeOutputType, PreferredUnits)
                            End If
                            For Each iID As Integer In TempUnitsDict.Keys
                                Me.tvw_ProfileParameters.UnitsAdd(TempUnitsDict.Item(iID), iID, iUnitID)
                            Next iID
                        End If
                    Catch ex As Exception

                    End Try

                Next dr
                ' On this tree, CheckUnits runs before the column flags are set.
                Me.tvw_ProfileParameters.CheckUnits()

                ' Transient profiles show all four value columns: maximum, minimum, steady state
                ' and design alerts.
                Me.tvw_ProfileParameters.RENVEVIAShowMaximum = True
                Me.tvw_ProfileParameters.RENVEVIAShowMinimum = True
                Me.tvw_ProfileParameters.RENVEVIAShowSteadyState = True
                Me.tvw_ProfileParameters.RENVEVIAShowDesignAlerts = True

            Else

                '---------------------------------------------
                'Standard Profile Graph parameters
                '---------------------------------------------

                'Set up the X-axis (distance) parameters combination listbox on the profile tab
                'Bind such that the X-axis is generally set to distance
                'The STR with value of 0 is distance in 10.0

                With Me.cmb_ProfileParameters
                    ' The standard X list starts with "(none)" = -1, followed by entries whose
                    ' values are 0-based indexes into Graphics.PipeProfileParameters.
                    .AFTList.Clear()
                    .AFTListAdd("(none)", -1)
                    ' Names come from the GRAPH_INFO language group, keyed by each entry's
                    ' Description, and the entry index becomes the item value.
                    For n = 0 To Graphics.PipeProfileParameters.Length - 1
                        .AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(n).Description, "", "", "", "", "", ""), n)
                    Next n
                End With

                'Set up the Y-axis parameters combination listbox on the profile tab
                'Bind such that the Y-axis starts at no Y-axis

                With Me.cmb_ProfileParametersY2
                    ' The Y2 list is built the same way as the X list, so both axes offer
                    ' identical entries.
                    .AFTList.Clear()
                    .AFTListAdd("(none)", -1)
                    For n = 0 To Graphics.PipeProfileParameters.Length - 1
                        Me.cmb_ProfileParametersY2.AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(n).Description, "", "", "", "", "", ""), n)
                    Next n
                End With
                ' The standard profile default is entry 6, which must match
                ' RENVEVIADefaultParameter set on the tree.
                Me.cmb_ProfileParameters.AFTListSetSelectedItem(6, True)

                '---------------------------------------------
                'Load the parameter names into the treeview
                '---------------------------------------------

                TempUnitsDict = New Dictionary(Of Integer, String)
                Me.tvw_ProfileParameters.ParametersClear()
                Me.tvw_ProfileParameters.RENVEVIADefaultParameter = 6
                ' All four value columns are hidden on the standard profile tree. They are set
                ' before parameters are added.
                Me.tvw_ProfileParameters.RENVEVIAShowDesignAlerts = False
                Me.tvw_ProfileParameters.RENVEVIAShowMaximum = False
                Me.tvw_ProfileParameters.RENVEVIAShowMinimum = False
                Me.tvw_ProfileParameters.RENVEVIAShowSteadyState = False


                For n = 0 To Graphics.PipeProfileParameters.Length - 1
                    With Graphics.PipeProfileParameters(n)
                        ParamName = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(n).Description, "", "", "", "", "", "")
                        ' The unit type is found indirectly: the profile entry's
                        ' InletPipeOutputType selects a PipeOutputParams entry, whose UnitType is
                        ' used.
                        iUnitID = ComponentData.PipeOutputParams(PipeProfileParameters(n).InletPipeOutputType).UnitType
                        Me.tvw_ProfileParameters.ParametersAdd(ParamName, n, iUnitID)
                    End With
                Next n

                Me.tvw_ProfileParameters.UnitsClear()
                For Each dr As DataRow In Me.tvw_ProfileParameters.ParametersAndUnits.Tables(0).Rows

                    Try
                        If dr.Item(1) > -1 Then
                            iUnitID = ComponentData.PipeOutputParams(PipeProfileParameters(dr.Item(1)).InletPipeOutputType).UnitType
                            If iUnitID >= 0 Then
                                PreferredUnits = ComponentData.ParameterData.PreferredUnits(iUnitID)
                            Else
                                PreferredUnits = "None"
                            End If

                            ' For standard profiles, units come from LoadPipeList using the pipe
                            ' output type and the preferred unit string. "None" is passed when the
                            ' parameter has no unit type.
                            TempUnitsDict = Output_Mod.LoadPipeList(PipeProfileParameters(dr.Item(1)).InletPipeOutputType, PreferredUnits)

                            ' A Nothing result from LoadPipeList leaves the row without units
                            ' instead of raising inside the loop.
                            If TempUnitsDict Is Nothing Then
                            Else
                                For Each iID As Integer In TempUnitsDict.Keys
                                    Me.tvw_ProfileParameters.UnitsAdd(TempUnitsDict.Item(iID), iID, iUnitID)
                                Next iID
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                Next dr
                ' CheckUnits runs once, after the parameters and their units are loaded.
                Me.tvw_ProfileParameters.CheckUnits()
            End If 'If Transient Analysis Type
        End If 'If graph profile form fill

        '-----------------------------------------------------
        'Gradeline Graphs
        '-----------------------------------------------------

        If LoadType = formusageEnum.formusageAll Or LoadType = formusageEnum.formusageGraphGradeline Then
            With Me.chklst_GradelineParameters
                ' The checklist is cleared once before either branch refills it.
                .AFTList.Clear()
                ' The transient gradeline lists three fixed entries. Two are PipeTransOutputParams
                ' 3 and 4, stored with values 3 and 4. The third takes its name from
                ' Graphics.PipeProfileParameters(1) but is stored with value 15, so its value does
                ' not match the index its name came from.
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists Then

                    'Add the two main pressures to the list
                    ParamName = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, ComponentData.PipeTransOutputParams(3).OutputCtrlName, "", "", "", "", "", "")
                    .AFTListAdd(ParamName, 3)

                    ParamName = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, ComponentData.PipeTransOutputParams(4).OutputCtrlName, "", "", "", "", "", "")
                    .AFTListAdd(ParamName, 4)

                    ParamName = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(1).Description, "", "", "", "", "", "")
                    .AFTListAdd(ParamName, 15)

                Else

                    .AFTList.Clear()
                    ' The standard gradeline lists profile entries 0, 3 and 1 in that display
                    ' order. Each value equals its Graphics.PipeProfileParameters index, so
                    ' checked items map back to the table, not to list position.
                    .AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(0).Description, "", "", "", "", "", ""), 0)
                    .AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(3).Description, "", "", "", "", "", ""), 3)
                    .AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(1).Description, "", "", "", "", "", ""), 1)

                End If
            End With
        End If
    End Sub

End Class
