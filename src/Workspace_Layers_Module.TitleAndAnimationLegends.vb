Imports DevExpress.XtraTreeList.Nodes

Partial Module Workspace_Layers_Module




    ''' <summary>
    ''' Only the visible layer will have objects associated with it.  Each Object type has a special [Object Names] Layer
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LayerAddObjectToNameLayer(ObjType As objtypesEnum, objTag As Integer)
        Dim LayerID As Integer
        Dim NEW_LayerRow As Workspace_Layers_DS.LayerRow

#Region "Add a common sysmbology layer for all objects to be selected manually by user One for each object type so that select text can be different"
        ' Do we need to add a [Object Names] Symbol Layer
        If WorkspaceLayersDS.Layer.Select("LayerName = '[Object Names]'").Count = 0 Then
            NEW_LayerRow = LayerInsert("[Object Names]", LayerCategoryEnum.Standard, False, False, False, False, False)
            ' Sort value 0 puts this layer first wherever layers are read in layersort order.
            NEW_LayerRow.LayerSort = 0

            ' These lines index DisplayTextSpecByLayer directly, so LayerInsert must already have
            ' made an entry for the new ID, or a KeyNotFoundException follows.
            DisplayTextSpecByLayer(NEW_LayerRow.LayerID).AppliedObjectsSameAsLayerObjects = False
            DisplayTextSpecByLayer(NEW_LayerRow.LayerID).AppliedJctTags.Clear()
            DisplayTextSpecByLayer(NEW_LayerRow.LayerID).AppliedPipeTags.Clear()

            'also clear the current selected parameters
            CurrentPipeSelectedParameters.Clear()
            CurrentJctSelectedParameters.Clear()

            WorkspaceLayersDS.Layer.AcceptChanges()
            WorkspaceLayersDS.AcceptChanges()
            Dim layerNode As TreeListNode = FORMMDI.WorkspaceLayers.AddLayerNode(NEW_LayerRow.LayerID, NEW_LayerRow.LayerSort, CType(NEW_LayerRow.LayerCategory, LayerCategoryEnum), NEW_LayerRow.LayerName, NEW_LayerRow.LayerVisible, NEW_LayerRow.LayerEditable)
            layerNode.Tag = NEW_LayerRow

            ' Every snapshot already in the tree gets a (False, False) entry for the new layer, so
            ' each snapshot covers all layers. The node's snapshot must also be in
            ' LayerSnapshotList, because IndexOf returns -1 otherwise and the write-back below
            ' would throw. Dictionary.Add throws if a snapshot already holds this layer ID.
            For Each r As TreeListNode In FORMMDI.WorkspaceLayers.TreeList_LayerSet.Nodes
                Dim snap As LayerSnapshot = CType(r.GetValue(FORMMDI.WorkspaceLayers.TreeList_LayerSet.Columns.ColumnByName("cl_LayerSnapshotObj")), LayerSnapshot)
                Dim INT As Integer = LayerSnapshotList.IndexOf(snap)
                snap.LayerStatesDict.Add(NEW_LayerRow.LayerID, Tuple.Create(False, False))
                r.SetValue(FORMMDI.WorkspaceLayers.TreeList_LayerSet.Columns.ColumnByName("cl_LayerSnapshotObj"), snap)
                LayerSnapshotList(INT) = snap
            Next
        End If

        ' Assigning in the loop keeps the ID of the last matching row. The block above guarantees
        ' at least one row, so LayerID always refers to an [Object Names] layer here.
        For Each drLayer As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer.Select("LayerName = '[Object Names]'")
            LayerID = drLayer.LayerID
        Next drLayer
#End Region

        ' Non-positive tags or object types only make sure the [Object Names] layer exists and add
        ' nothing to it.
        If objTag > 0 AndAlso ObjType > 0 Then
            If ObjType = objtypesEnum.objtypePipe Then
                ' The special parameter goes into the layer only if it is not already there, so
                ' repeated calls do not list it twice. The layer stores a new ParameterCombination
                ' instance, separate from the one added to the current selection.
                Dim oParam As New ParameterCombination(OutputParamGroupEnum.paramGroupPipeSpecial, 1, "None")
                If DisplayTextSpecByLayer(LayerID).PipeParameterCombinations.Contains(oParam) = False Then
                    CurrentPipeSelectedParameters.Add(oParam)
                    DisplayTextSpecByLayer(LayerID).PipeParameterCombinations.Add(New ParameterCombination(oParam))
                    LayerUpdateSelectedTextParameters(LayerDisplayTextSyncType.CurrentAppliedObjects, LayerID, False, False)
                End If
                DisplayTextSpecByLayer(LayerID).AppliedPipeTags.Add(objTag, New ObjectDisplayText(True, objTag))
            Else
                Dim oParam As New ParameterCombination(OutputParamGroupEnum.paramGroupJctSpecial, 1, "None")
                If DisplayTextSpecByLayer(LayerID).JunctionParameterCombinations.Contains(oParam) = False Then
                    CurrentJctSelectedParameters.Add(oParam)
                    DisplayTextSpecByLayer(LayerID).JunctionParameterCombinations.Add(New ParameterCombination(oParam))
                    LayerUpdateSelectedTextParameters(LayerDisplayTextSyncType.CurrentAppliedObjects, LayerID, False, False)
                End If
                DisplayTextSpecByLayer(LayerID).AppliedJctTags.Add(objTag, New ObjectDisplayText(False, objTag))
            End If

        End If

    End Sub

    ''' <summary>
    ''' Take the input layer, and set the currently selected instances of the display text (so that they match up with the input layer)
    ''' </summary>
    ''' <param name="LayerID"></param>
    Friend Sub LayerDisplayTextSyncCurrentObjectsToLayerID(ByVal LayerID As Integer)
        ' All four current lists are cleared first, so an unknown LayerID leaves the current
        ' selection empty.
        CurrentDisplayTextApplyJctTags.Clear()
        CurrentDisplayTextApplyPipeTags.Clear()
        CurrentJctSelectedParameters.Clear()
        CurrentPipeSelectedParameters.Clear()

        If DisplayTextSpecByLayer.ContainsKey(LayerID) Then
            With DisplayTextSpecByLayer(LayerID)

                For Each jctTag In .AppliedJctTags.Keys
                    CurrentDisplayTextApplyJctTags.Add(CInt(jctTag))
                Next

                For Each pipeTag In .AppliedPipeTags.Keys
                    CurrentDisplayTextApplyPipeTags.Add(CInt(pipeTag))
                Next

                'Copy the source of the root in a "shallow copy"
                ' if we just assign, then it becomes a pointer to the same object that is currently in the layer,
                ' and if we change it we change the root layers values
                For Each param In .JunctionParameterCombinations
                    CurrentJctSelectedParameters.Add(New ParameterCombination(param))
                Next

                For Each param In .PipeParameterCombinations
                    CurrentPipeSelectedParameters.Add(New ParameterCombination(param))
                Next

            End With
        End If
    End Sub

    ''' <summary>
    ''' Incase the timestep value is -1 we are applying to a static layer (We assume static layer is current)
    ''' </summary>
    ''' <param name="TimeStep"></param>
    ''' <remarks></remarks>
    Public Sub LayerApplySelectedTextParameters(Optional ObjType As objtypesEnum = objtypesEnum.objtypeBoth, Optional TimeStep As Integer = -1)
        ' Do we have a scenario manager to give us the right data
        If ScenarioMgr Is Nothing Then Exit Sub

        ' fill the display text tooltip and such
        GenerateAllSelectedDisplayTextValues(TimeStep)

        ' Write in any info
        LayerRefreshTitleLegend()

        ' Fix the ShowPipe and Fix the ShowJct
        For Each drLayer As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer.Select("", "layersort asc")
            ' The symbol flags are recomputed for each Standard layer before the labels are
            ' redrawn below. Layers without a text specification are skipped.
            Dim LayerID As Integer = drLayer.LayerID
            Dim currentObject As WorkspaceObject
            'Loop through textspec selections and figure out if we should show pipes or jcts or both
            If drLayer.LayerCategory = LayerCategoryEnum.Standard Then
                If Not DisplayTextSpecByLayer.ContainsKey(LayerID) Then Continue For
                DisplayTextSpecByLayer(LayerID).ShowPipeSymbols = PipeSpecialSymbolsInList(DisplayTextSpecByLayer(LayerID).PipeParameterCombinations)
                ' JctSpecialSymbolsInList has no declared return type, so it returns Object; CBool
                ' turns that into the Boolean the flag needs.
                DisplayTextSpecByLayer(LayerID).ShowJctSymbols = CBool(JctSpecialSymbolsInList(DisplayTextSpecByLayer(LayerID).JunctionParameterCombinations))
            End If
        Next

        If ObjType = objtypesEnum.objtypePipe Or ObjType = objtypesEnum.objtypeBoth Then
            'Add the none label
            Dim colormapLayerId As Object = FORMMDI.WorkspaceLayers.CurrentColorMapLayerID
            ' Objects are indexed from 1 to the max index; index 0 is never touched.
            For i = 1 To MaxPipeIndex
                ' The preferred pipe label colour is restored only when no colour-map layer is
                ' current. Otherwise the existing label colour is left untouched.
                If colormapLayerId = -1 Then PipeObj(i).WSLabelColor = WorkspacePref.PipeLabelColor
                PipeObj(i).WSLabelFont = GlobalLayerSettings.LabelFont

                PipeObj(i).UpdateLabel(True)
            Next i
        End If

        If ObjType = objtypesEnum.objtypeJct Or ObjType = objtypesEnum.objtypeBoth Then
            For i = 1 To MaxJctIndex
                JctObj(i).WSLabelFont = GlobalLayerSettings.LabelFont

                JctObj(i).UpdateJctLabel(True)
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Apply all the open layers to the workspace
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ApplyCurrentLayersToWorkspace()

        ApplyPipeAndJunctionLayers()

        ' A timestep of -1 applies the static text values.
        LayerApplySelectedTextParameters(objtypesEnum.objtypeBoth, -1)

        ' Now get the Currently used Animation Layer
        Dim ColorMapLayerID As Integer = FORMMDI.WorkspaceLayers.CurrentColorMapLayerID()
        ' A colour map is applied only for a positive layer ID that has colour-map info. The scale
        ' max and min are refreshed only when there is output, and always after the coloring
        ' points are generated.
        If ColorMapLayerID > 0 Then
            If ColorMapInfoByLayer.ContainsKey(ColorMapLayerID) Then

                GeneratePointsForPipeColoring()
                If OutputData.IsThereOutput <> 0 Then
                    GetScaleMaxMin(ColorMapInfoByLayer(ColorMapLayerID))
                End If
                ColorMapInfoByLayer(ColorMapLayerID).ApplyMapOrAnimationToWorkspace(False)
                FORMMDI.WorkspaceLayers.AnimLayerVisibleCheck()

                If ColorMapInfoByLayer(ColorMapLayerID).IsAnimLayer Then
                    FORMWorkspace.SetWorkspaceAnimation(True)
                End If

            End If
        End If

        ' Load or edit the ColorMapLegend
        LoadColorMapLegend(ColorMapLayerID)
        LoadAnimationLegends(ColorMapLayerID)

    End Sub

    ''' <summary>
    ''' Returns true if the list contains the special symbol for the pipe same as have within the list
    ''' </summary>
    ''' <param name="List"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PipeSpecialSymbolsInList(List As List(Of ParameterCombination)) As Boolean
        For Each param As ParameterCombination In List
            ' ID 5 in the pipe special group is what turns on pipe symbols for the layer.
            If param.Group = OutputParamGroupEnum.paramGroupPipeSpecial And param.ID = 5 Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Returns true if the list contains the special symbol for the junction same as have within the list
    ''' </summary>
    ''' <param name="List"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function JctSpecialSymbolsInList(List As List(Of ParameterCombination))
        For Each param As ParameterCombination In List
            ' ID 3 in the junction special group is what turns on junction symbols for the layer.
            If param.Group = OutputParamGroupEnum.paramGroupJctSpecial And param.ID = 3 Then
                Return True
            End If
        Next

        Return False

    End Function

#Region "Title Legend"
    ''' <summary>
    ''' Set the Legend Labels and their layer locations according to what they have the flags for
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LayerRefreshTitleLegend()

        ' Reset changes to Title /Legend strings
        If GlobalLayerSettings.TextOptions(WorkspaceLayers_GlobalSettings.textoptEnum.textoptLegendUnits) = True Then
            ' The Contains check keeps the legend from being added to the document twice.
            If Not FORMWorkspace.DiagramWS.Document.Contains(LBL_Legend) Then
                FORMWorkspace.DiagramWS.Document.Add(LBL_Legend)
            End If
            ' The legend is cleared and rebuilt on every refresh so repeated refreshes do not
            ' stack duplicate text.
            LBL_Legend.ClearText()
            AddAllLegendText() ' Base text that will stay all the time
            LBL_Legend.Visible = True
        Else
            ' When hidden, the legend stays in the document; it is only made invisible.
            LBL_Legend.Visible = False
        End If

        ' First try to get the Satck locations correct
        PlaceTitleTextOnWorkspace()
        If LBL_Title.Visible And LBL_Legend.Visible Then
            ' This applies only when both labels still sit at the origin, i.e. neither has been
            ' placed. The legend is then pushed below the title: a title 45 high puts the legend
            ' top at 65.
            If LBL_Title.Location.X = 0.0! And LBL_Title.Location.Y = 0.0! AndAlso LBL_Legend.Location.X = 0! And LBL_Legend.Location.Y = 0! Then
                LBL_Legend.Top = LBL_Title.Height + 20
            End If
        End If
    End Sub

    Friend Sub PlaceTitleTextOnWorkspace()
        Dim TextString As String
        Dim pixelFontsize As Single
        Dim showTitle As Boolean
        Dim zoom As Single
        zoom = FORMWorkspace.Zoom


        TextString = ""
        showTitle = False

        ' Each enabled part goes on its own line. A line break is added only when text already
        ' precedes it, so an empty title does not leave a leading blank line.
        If GlobalLayerSettings.TextOptions(WorkspaceLayers_GlobalSettings.textoptEnum.textoptTitle) = True Then

            ' Set the output title
            TextString = OutputData.Title

            ' set text option
            showTitle = True
        End If

        ' If Title blank default to project file name
        If GlobalLayerSettings.TextOptions(WorkspaceLayers_GlobalSettings.textoptEnum.textoptFileName) = True Then
            If String.IsNullOrEmpty(TextString) = False Then TextString &= vbCrLf
            TextString &= ProjectPathName
            showTitle = True
        End If

        ' Display the Save Name for the saved Scenario
        If GlobalLayerSettings.TextOptions(WorkspaceLayers_GlobalSettings.textoptEnum.textoptScenarioName) = True Then
            If String.IsNullOrEmpty(TextString) = False Then TextString &= vbCrLf
            TextString &= ScenarioMgr.CurrentPathName
            showTitle = True
        End If

        ' Display Time
        If GlobalLayerSettings.TextOptions(WorkspaceLayers_GlobalSettings.textoptEnum.textoptXTSTime) = True Then
            If String.IsNullOrEmpty(TextString) = False Then TextString &= vbCrLf
            TextString &= FORMOutput.CurrentTimeText(FORMWorkspace.CurrentStep, True)
            showTitle = True
        End If

        'put strings into graphic and determine pixelwidth to set Appropriate Font Size
        With LBL_Title
            .Text = TextString
            .Font = GlobalLayerSettings.TitleFont

            ' Text and font are set even when the title ends up hidden.
            If showTitle Then
                'add to workspace
                If FORMWorkspace.DiagramWS.Document.Contains(LBL_Title) = False Then
                    FORMWorkspace.DiagramWS.Document.Add(LBL_Title)
                End If

                ' Set the Location
                With LBL_Title
                    .Location = GlobalLayerSettings.TitleLocation
                End With

                ' Set the Text Color
                .TextColor = TextColor()
                If VisualOutput.VRBackColor.IsEmpty Then
                Else
                    .TextColor = JunctionImages.IdealTextColor(VisualOutput.VRBackColor)
                End If

                .Visible = True
            Else
                .Visible = False
            End If
        End With

    End Sub


    ''' <summary>
    ''' Add All the Text Legend Items to LBL_Legend
    ''' </summary>
    ''' <remarks>only called from LoadLegend()</remarks>
    Private Sub AddAllLegendText()

        'formatting
        Dim tLegendPadding As Padding = New Padding(8, 12, 8, 4)     'for Bold Title 
        Dim tLegendPadding2 As Padding = New Padding(8, 0, 8, 0)     'for text underneath
        Dim tFont As Font = GlobalLayerSettings.LegendFont
        Dim tIsBold As Boolean = tFont.Bold


        'These are the output groups (pipe, junction) with a list of the combinations of the parameters that are 'selected' (from each of the displaytextspecifications in the layers that are visible)
        Dim ParamGrpList As New Dictionary(Of OutputParamGroupEnum, List(Of ParameterCombination))

        'Find all the parameters that are shown for the pipes and junctions from the visible layers and put them into a dictionary based upon their 'type' - the enumerated grouping instructing output parameter group
        For Each drLayer As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer.Select("", "layersort asc")
            Dim LayerID As Integer = drLayer.LayerID
            Dim currentObject As WorkspaceObject
            'Loop through textspec selections and figure out which pipes to which parameters
            If drLayer.LayerCategory = LayerCategoryEnum.Standard And drLayer.LayerVisible Then
                If Not DisplayTextSpecByLayer.ContainsKey(LayerID) Then Continue For
                For Each param In DisplayTextSpecByLayer(LayerID).PipeParameterCombinations
                    If Not ParamGrpList.ContainsKey(param.Group) Then ParamGrpList.Add(param.Group, New List(Of ParameterCombination))
                    If Not ParamGrpList(param.Group).Contains(param) Then ParamGrpList(param.Group).Add(New ParameterCombination(param))
                Next
            End If
        Next

        For Each drLayer As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer.Select("", "layersort asc")
            Dim LayerID As Integer = drLayer.LayerID
            'Loop through textspec selections and figure out which pipes to which parameters
            If drLayer.LayerCategory = LayerCategoryEnum.Standard And drLayer.LayerVisible Then
                If Not DisplayTextSpecByLayer.ContainsKey(LayerID) Then Continue For

                For Each param In DisplayTextSpecByLayer(LayerID).JunctionParameterCombinations
                    If Not ParamGrpList.ContainsKey(param.Group) Then ParamGrpList.Add(param.Group, New List(Of ParameterCombination))
                    If Not ParamGrpList(param.Group).Contains(param) Then ParamGrpList(param.Group).Add(New ParameterCombination(param))
                Next
            End If
        Next
        Dim TextList As List(Of String)

        'Now that we have a dictionary of all the pipe and junction output params that are present in the visible layers, add them to the legend
        For Each Key In ParamGrpList.Keys
            'Add group type name 
            Dim GroupTitle As String = GetOutputGroupNameFromGroupNumber(Key) & " Units"

            Dim ParamList As OutputParameter() = GetOutputParamGroupFromGroupNumber(Key)

            'add Underneath the group name all the selected param names with their Units above each
            TextList = New List(Of String)
            For Each paramCombination As ParameterCombination In ParamGrpList(Key)

                'if key is negative then this parameter is not shown within the visual part of WS therefore not neccessary to put in legend
                Dim VRtxt As String = ParamList(Math.Abs(paramCombination.ID)).VRText.Replace("=", "").Trim
                If Key = OutputParamGroupEnum.paramGroupPipeTransient Then
                    ' In the pipe transient group, a positive ID appends the "MxTr" string and
                    ' zero or a negative ID appends "MnTr".
                    If paramCombination.ID > 0 Then
                        VRtxt &= " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "MxTr", "", "", "", "", "", "")
                    Else
                        VRtxt &= " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "MnTr", "", "", "", "", "", "")
                    End If
                End If

                'Insert Parameter Name with Units
                Dim ParamString As OutputParameter = ParamList(Math.Abs(paramCombination.ID))

                ' Parameters without units add no legend line.
                If ParamString.UsesUnits = False Then
                    'we must be doing one of those special trace symbols, so do not add any units text, just add the symbols
                Else
                    TextList.Add(ParamString.OutputCtrlName & " " & CommonStrings.AddParen(VRtxt, False) & " = " & GetCustomDisplayUnit(paramCombination.Units))
                End If
            Next

            ' Add the Title for that GROUP into the Legend Object
            If TextList.Count > 0 Then LBL_Legend.AddText(GroupTitle.ToUpper(), tFont, True, ContentAlignment.MiddleCenter, Color.Black, Color.Empty, tLegendPadding)

            'Add each parameter underneath the Title
            For Each sText In TextList
                LBL_Legend.AddText(sText, tFont, tIsBold, ContentAlignment.MiddleLeft, Color.Black, Color.Empty, tLegendPadding2)
            Next
        Next

        'position legend in top left corner
        LBL_Legend.Location = GlobalLayerSettings.LegendLocation
    End Sub

#End Region


#Region "ColorMap Legend"

#End Region


#Region "Animation Legends"

    Friend Sub LoadAnimationLegends(ColorMapLayerID As Integer)
        ' Both animation labels are shown only for an animation layer, when output exists and the
        ' analysis is transient. Every other path hides them but leaves them in the document.
        If (ColorMapLayerID > -1) AndAlso ColorMapInfoByLayer.ContainsKey(ColorMapLayerID) Then
            Dim colormapinfo As ColorMapInfo = ColorMapInfoByLayer(ColorMapLayerID)
            If colormapinfo.IsAnimLayer Then
                If (OutputData.IsThereOutput) AndAlso (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Then ' Has Output
                    If FORMWorkspace.DiagramWS.Document.Contains(LBL_AnimationLegend) = False Then
                        ' We need to add the Legend and the timer Label to the layer
                        FORMWorkspace.DiagramWS.Document.Add(LBL_AnimationLegend)
                    End If
                    If FORMWorkspace.DiagramWS.Document.Contains(lbl_AnimationTimeLegend) = False Then
                        ' We need to add the Legend and the timer Label to the layer
                        FORMWorkspace.DiagramWS.Document.Add(lbl_AnimationTimeLegend)
                    End If
                    ' Set the Location of each one
                    LBL_AnimationLegend.Location = GlobalLayerSettings.ColorMapLegendLocation
                    lbl_AnimationTimeLegend.Location = GlobalLayerSettings.AnimationTimeLabelLocation

                    LBL_AnimationLegend.Visible = True
                    lbl_AnimationTimeLegend.Visible = True
                Else ' Otherwise clear the legeng of its animation
                    LBL_AnimationLegend.Visible = False
                    lbl_AnimationTimeLegend.Visible = False
                End If
            Else  ' need to clear any timer Labels
                LBL_AnimationLegend.Visible = False
                lbl_AnimationTimeLegend.Visible = False
            End If
        Else ' Not a Layer we clear
            LBL_AnimationLegend.Visible = False
            lbl_AnimationTimeLegend.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Unlike LoadAnimationLegends, this removes both labels from the document. The next
    ''' LoadAnimationLegends call adds them back.
    ''' </summary>
    Friend Sub ResetAnimBarAndLabels()
        'remove the animboxes
        If FORMWorkspace.DiagramWS.Document.Contains(LBL_AnimationLegend) Then FORMWorkspace.DiagramWS.Document.Remove(LBL_AnimationLegend)
        If FORMWorkspace.DiagramWS.Document.Contains(lbl_AnimationTimeLegend) Then FORMWorkspace.DiagramWS.Document.Remove(lbl_AnimationTimeLegend)
        'if animation bar then remove animation bar
        If FORMWorkspace.BAR_Animation.Visible Then FORMWorkspace.BAR_Animation.Visible = False
    End Sub


#End Region


End Module
