' Manages workspace layers kept in the WorkspaceLayersDS dataset, along with per-layer side
' dictionaries for display text (DisplayTextSpecByLayer) and color maps (ColorMapInfoByLayer).
' InitializeLayers clears the dataset and those dictionaries, then inserts the base layer. File
' loading fills the dictionaries through the ParseDataStrings methods, which use Add and so need
' them cleared first. LayerInsert builds a layer row, a pipe/junction settings row and one object
' row per pipe, junction and annotation, then syncs display text parameters. LayerCopy reuses
' LayerInsert and overwrites its defaults from the source layer, and LayerDelete removes those
' same kinds of rows.
Imports System.Collections.Generic
Imports System.IO
Imports System.Math
Imports System.Text.RegularExpressions

Imports C1.Win.C1FlexGrid
Imports DevExpress.Spreadsheet

Partial Module Workspace_Layers_Module

    ''' <summary>
    ''' Rebuilds the shared legend label from the color map stored for the given layer. The label is
    ''' hidden when the ID is negative, when the layer has no color map, or when the map is an
    ''' animation layer.
    ''' </summary>
    Friend Sub LoadColorMapLegend(ColorMapLayerID As Integer)
        ' The -1 guard covers callers that pass a negative ID for "no layer"; without a dictionary
        ' entry there is nothing to draw.
        If ColorMapLayerID > -1 AndAlso ColorMapInfoByLayer.ContainsKey(ColorMapLayerID) Then ' Create ColorMap Legend 
            Dim CurColorMap As ColorMapInfo = ColorMapInfoByLayer(ColorMapLayerID)
            If Not CurColorMap.IsAnimLayer Then
                ' The label is one shared object, so it is added to the diagram document only
                ' once; later calls reuse it.
                If Not FORMWorkspace.DiagramWS.Document.Contains(LBL_ColorMapLegend) Then FORMWorkspace.DiagramWS.Document.Add(LBL_ColorMapLegend)

                ' Clearing first makes repeated calls rebuild the text instead of appending a
                ' second copy of every line.
                LBL_ColorMapLegend.ClearText()

                Dim TopLineTextPadding As New Padding(8, 12, 8, 4)
                Dim SingleLineTextPadding As New Padding(8, 0, 8, 0)
                Dim LegendFont As Font = GlobalLayerSettings.LegendFont

                Dim BoldFont As Boolean = LegendFont.Bold
                Dim CellText As String

                ' First Line
                CellText = ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Colors"))
                LBL_ColorMapLegend.AddText(CellText, LegendFont, True, ContentAlignment.MiddleCenter, Color.Black, Nothing, TopLineTextPadding)

                ' Second Line
                If CurColorMap.Group = OutputParamGroupEnum.paramGroupPipe Then
                    CellText = PipeOutputParams(CurColorMap.ParamID).OutputCtrlName
                Else
                    ' For non-pipe groups the sign of ParamID picks the prefix and its absolute
                    ' value picks the parameter. For example, ParamID -5 gives "Min" plus the name
                    ' at PipeTransOutputParams(5), while 5 (or 0) gives "Max".
                    If CurColorMap.ParamID < 0 Then
                        CellText = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min") & " " & PipeTransOutputParams(Abs(CurColorMap.ParamID)).OutputCtrlName
                    Else
                        CellText = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max") & " " & PipeTransOutputParams(Abs(CurColorMap.ParamID)).OutputCtrlName
                    End If
                End If
                LBL_ColorMapLegend.AddText(CellText, LegendFont, False, ContentAlignment.MiddleCenter, Color.Black, Nothing, SingleLineTextPadding)

                ' Third Line (Units)
                If UnitsExist(CurColorMap.Units) Then
                    CellText = "(" & GetCustomDisplayUnit(CurColorMap.Units) & ")"
                    LBL_ColorMapLegend.AddText(CellText, LegendFont, False, ContentAlignment.MiddleCenter, Color.Black, Nothing, SingleLineTextPadding)
                End If

                ' Color rows are added only when the parameter is an input type or output exists;
                ' otherwise the legend shows just the title, parameter and units lines. Abs is
                ' used here for the same reason as in the Min/Max lookup above.
                If GetOutputParamGroupFromGroupNumber(CurColorMap.Group)(Abs(CurColorMap.ParamID)).InputType Or OutputData.IsThereOutput Then
                    For Each hsl As AFTHSLColor In CurColorMap.ColorMap.Keys
                        ' Round-tripping the key through its OLE integer yields a plain Color,
                        ' which is then used as the row's background beside the operator and
                        ' threshold text.
                        Dim OleColor As Integer = ColorTranslator.ToOle(hsl)
                        CellText = ColorMapInfo.OperatorText(CurColorMap.ColorMap(hsl).Item1)
                        CellText &= " " & CurColorMap.ColorMap(hsl).Item2
                        LBL_ColorMapLegend.AddText(CellText, LegendFont, False, ContentAlignment.MiddleLeft, Color.Black, ColorTranslator.FromOle(OleColor), SingleLineTextPadding)
                    Next
                End If

                ' The position comes from GlobalLayerSettings, so a legend the user moved keeps
                ' its place across rebuilds.
                LBL_ColorMapLegend.Location = GlobalLayerSettings.ColorMapLegendLocation
                CType(LBL_ColorMapLegend, Northwoods.Go.GoObject).Visible = True
            Else
                CType(LBL_ColorMapLegend, Northwoods.Go.GoObject).Visible = False
            End If
        Else
            CType(LBL_ColorMapLegend, Northwoods.Go.GoObject).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Replaces the current pipe and junction parameter selections with the defaults from
    ''' WorkspaceLabelsPref, one ParameterCombination per group and parameter, then pushes them into
    ''' the layer. The flag picks which objects receive the text: the current workspace selection
    ''' when the layer is being created from it, otherwise the layer's own objects.
    ''' </summary>
    Public Sub LayerSetCurrentDisplayTextToDefaults(LayerID As Integer, Optional SetFromWSSelectionLayerCreation As Boolean = False)

        CurrentPipeSelectedParameters.Clear()
        For Each Group As OutputParamGroupEnum In WorkspaceLabelsPref.PipeParameters.Keys
            For Each ParamItem In WorkspaceLabelsPref.PipeParameters(Group)
                Dim ParamID As Integer = ParamItem.Item1
                Dim UnitType As String = ParamItem.Item2
                CurrentPipeSelectedParameters.Add(New ParameterCombination(Group, ParamID, UnitType))
            Next
        Next

        CurrentJctSelectedParameters.Clear()
        For Each Group As OutputParamGroupEnum In WorkspaceLabelsPref.JctParameters.Keys
            For Each ParamItem In WorkspaceLabelsPref.JctParameters(Group)
                Dim ParamID As Integer = ParamItem.Item1
                Dim UnitType As String = ParamItem.Item2
                CurrentJctSelectedParameters.Add(New ParameterCombination(Group, ParamID, UnitType))
            Next
        Next

        If SetFromWSSelectionLayerCreation Then
            LayerUpdateSelectedTextParameters(LayerDisplayTextSyncType.SelectedWorkspaceObjects, LayerID, False, False)
        Else
            LayerUpdateSelectedTextParameters(LayerDisplayTextSyncType.CurrentLayerObjects, LayerID, False, False)
        End If

    End Sub

    ''' <summary>
    ''' Resets every per-layer side structure and the snapshot list, refreshes the snapshot tree so
    ''' it matches the empty list, and restores GlobalLayerSettings from the saved preferences. It
    ''' must run before the parse methods below, because they use Add and would throw on keys left
    ''' over from an earlier workspace.
    ''' </summary>
    Friend Sub LayerClearSettingsObjects()
        CurrentPipeSelectedParameters.Clear()
        CurrentJctSelectedParameters.Clear()

        CurrentDisplayTextApplyPipeTags.Clear()
        CurrentDisplayTextApplyJctTags.Clear()

        DisplayTextSpecByLayer.Clear()
        ColorMapInfoByLayer.Clear()

        LayerSnapshotList.Clear()
        FORMMDI.WorkspaceLayers.FillSnapshotTreeList()

        GlobalLayerSettings.CopyMeFrom(GlobalLayerPrefs)
    End Sub

    ''' <summary>
    ''' Builds one display text specification per layer from a pair of stored strings. Layers whose
    ''' entry is Nothing get no specification, so later lookups for that layer must expect it to be
    ''' missing. Add throws ArgumentException if a layer ID is already present.
    ''' </summary>
    Friend Sub LayerDisplayTextParseDataStrings(DisplayTextInputStringsByLayerID As Dictionary(Of Integer, Tuple(Of String, String)), Optional ByRef OnConversion As Boolean = False)
        For Each LayerID As Integer In DisplayTextInputStringsByLayerID.Keys
            If DisplayTextInputStringsByLayerID(LayerID) Is Nothing Then
                ' do nothing
            Else
                DisplayTextSpecByLayer.Add(LayerID, New LayerDisplayTextSpecification(DisplayTextInputStringsByLayerID(LayerID).Item1, DisplayTextInputStringsByLayerID(LayerID).Item2, LayerID, OnConversion))

                ' Display Text Spec from file no longer includes Pipe, Valve, Pump, Slurry, and Hex Transient parameters
                ' This code removes any such parameters from the Display Text Specs when converting files
                If Common_Mod.GetAppNumber = 1 Or Common_Mod.GetAppNumber = 6 Then
                    RemoveAllXTSTransientParams(DisplayTextSpecByLayer(LayerID))
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Removes, in place, every parameter combination whose group is one of the listed transient
    ''' groups, from both the pipe and the junction lists of the given spec.
    ''' </summary>
    Private Function RemoveAllXTSTransientParams(ByVal DTSpec As LayerDisplayTextSpecification)

        Dim XTSTransientLayerGroups As New List(Of OutputParamGroupEnum)(
            {OutputParamGroupEnum.paramGroupPipeTransient, OutputParamGroupEnum.paramGroupSlurryTransient,
             OutputParamGroupEnum.paramGroupHexTransient, OutputParamGroupEnum.paramGroupJctTransient,
             OutputParamGroupEnum.paramGroupPmpTransient, OutputParamGroupEnum.paramGroupTankTransient,
             OutputParamGroupEnum.paramGroupValveTransient})

        ' Matches are collected first and removed in a second pass, because removing from a List
        ' while a For Each walks it throws InvalidOperationException.
        Dim PipeParametersToRemove As New List(Of ParameterCombination)
        For Each PC As ParameterCombination In DTSpec.PipeParameterCombinations
            If XTSTransientLayerGroups.Contains(PC.Group) Then
                PipeParametersToRemove.Add(PC)
            End If
        Next
        For Each PC As ParameterCombination In PipeParametersToRemove
            DTSpec.PipeParameterCombinations.Remove(PC)
        Next

        Dim JctParametersToRemove As New List(Of ParameterCombination)
        For Each PC As ParameterCombination In DTSpec.JunctionParameterCombinations
            If XTSTransientLayerGroups.Contains(PC.Group) Then
                JctParametersToRemove.Add(PC)
            End If
        Next
        For Each PC As ParameterCombination In JctParametersToRemove
            DTSpec.JunctionParameterCombinations.Remove(PC)
        Next
    End Function

    ''' <summary>
    ''' Creates one ColorMapInfo per stored string. As with display text, Add throws if the
    ''' dictionary still holds an entry for the same layer.
    ''' </summary>
    Friend Sub LayerColorMapParseDataStrings(ColorMapStringsByLayerID As Dictionary(Of Integer, String))
        For Each LayerID In ColorMapStringsByLayerID.Keys
            ColorMapInfoByLayer.Add(LayerID, New ColorMapInfo(ColorMapStringsByLayerID(LayerID)))
        Next
    End Sub

    ''' <summary>
    ''' Stores the color map for the layer focused in the layers tree, not for a passed ID. It adds
    ''' the entry or replaces the existing one, so each layer holds at most one map. A focused node
    ''' whose Tag is a LayerRow is required.
    ''' </summary>
    Friend Sub LayerAddColorMapInfo(NewColorMapInfo As ColorMapInfo)
        Dim CurLayerID As Integer = CType(FORMMDI.WorkspaceLayers.TreeList_Layer.FocusedNode.Tag, Workspace_Layers_DS.LayerRow).LayerID
        If Not ColorMapInfoByLayer.ContainsKey(CurLayerID) Then
            ColorMapInfoByLayer.Add(CurLayerID, NewColorMapInfo)
        Else
            ColorMapInfoByLayer(CurLayerID) = NewColorMapInfo
        End If
    End Sub

    ''' <summary>
    ''' Does nothing for layers without a color map. The map itself decides whether to paint static
    ''' colors or start an animation.
    ''' </summary>
    Friend Sub ApplyColorMapLayer(LayerID As Integer)
        If ColorMapInfoByLayer.ContainsKey(LayerID) Then
            ColorMapInfoByLayer(LayerID).ApplyMapOrAnimationToWorkspace(False)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing rather than throwing when the layer has no color map, so callers must check
    ''' the result.
    ''' </summary>
    Friend Function LayerGetColorMapInfoForCurrentLayer(LayerID As Integer) As ColorMapInfo
        Return If(Not ColorMapInfoByLayer.ContainsKey(LayerID), Nothing, ColorMapInfoByLayer(LayerID))
    End Function

    ''' <summary>
    ''' Order matters here. The dataset and side dictionaries are emptied before the base layer is
    ''' inserted, so the new layer's ID and display text entry cannot collide with old ones. The
    ''' hash tables are cleared last, whether or not a base layer was inserted.
    ''' </summary>
    Friend Sub InitializeLayers(InsertBase As Boolean, Optional InitializeConverted As Boolean = False)
        CanShowLayersImportFlyout = False

        NextPresetID = 1

        FORMMDI.WorkspaceLayers.HideImportInfoFlyout()

        WorkspaceLayersDS.Clear()
        LayerClearSettingsObjects()
        If InsertBase Then
            LayerInsert("[All Objects Layer]", LayerCategoryEnum.Standard, True, True, InitializeConverted, False, False)
            FORMMDI.WorkspaceLayers.LoadNodes()
        End If

        HTPipe.Clear()
        HTJct.Clear()
        HTAnnot.Clear()

        HTPipeNotInScenario.Clear()
        HTJctNotInScenario.Clear()

    End Sub

    ''' <summary>
    ''' Returns the new LayerRow, or Nothing for an empty name or after any exception (shown in a
    ''' message box). Each current pipe, junction and annotation gets one LayerObject row whose
    ''' visibility is IncludePipesAndJunctions, so a new layer starts with all of them shown or all
    ''' hidden.
    ''' </summary>
    Friend Function LayerInsert(ByVal NewName As String, ByVal Category As LayerCategoryEnum, ByVal IncludePipesAndJunctions As Boolean, ByVal isBase As Boolean,
                                       Optional InitializeConverted As Boolean = False, Optional InitializeObjsFromWS As Boolean = False, Optional SkipWSUpdate As Boolean = False) As Workspace_Layers_DS.LayerRow
        Dim cDRow As Workspace_Layers_DS.LayerRow
        Dim cLayerObjectRow As Workspace_Layers_DS.LayerObjectRow

        ' In Visual Basic a Nothing string compares equal to "", so both an empty and a Nothing
        ' name return Nothing here.
        If NewName <= "" Then Return Nothing

        Try
            'create layer datarow, set efficiently using table properties under dataset instead of dataset property (faster)
            cDRow = WorkspaceLayersDS.Layer.NewRow
            ' IDs are one more than the current maximum. For example, with layers 1, 2 and 4 the
            ' max is 4 and the new layer gets 5; an empty table gives 2. The base layer always
            ' gets 1, because NewLayerID is 0 for it.
            Dim NewLayerID As Integer = 1
            If isBase Then
                NewLayerID = 0
            Else
                If WorkspaceLayersDS.Layer.Rows.Count > 0 Then NewLayerID = Convert.ToInt32(WorkspaceLayersDS.Layer.Compute("max([LayerId])", String.Empty))
            End If

            Dim nNewSort As Integer = 0

            cDRow.LayerCategory = Category
            cDRow.LayerID = NewLayerID + 1
            If isBase Then
                cDRow.LayerName = "[All Objects Layer]"
                cDRow.LayerEditable = True
            Else
                cDRow.LayerName = NewName
                cDRow.LayerEditable = True
            End If
            ' nNewSort never changes, so every inserted layer gets sort value 1.
            cDRow.LayerSort = nNewSort + 1
            cDRow.LayerVisible = True

            WorkspaceLayersDS.Layer.Rows.Add(cDRow)

            Dim newPipeJctSettingDRow As Workspace_Layers_DS.LayerSettingPipesJunctionsRow
            newPipeJctSettingDRow = WorkspaceLayersDS.LayerSettingPipesJunctions.NewRow
            newPipeJctSettingDRow.LayerID = NewLayerID + 1
            newPipeJctSettingDRow.PipeColor = ColorTranslator.ToOle(WorkspacePref.PipeColor)
            newPipeJctSettingDRow.PipeThickness = WorkspacePref.PipeLineThickness
            newPipeJctSettingDRow.JunctionColor = -1
            newPipeJctSettingDRow.JunctionSize = JunctionSizesPct(WorkspacePref.JunctionIconSize)
            WorkspaceLayersDS.LayerSettingPipesJunctions.Rows.Add(newPipeJctSettingDRow)

            If PipeObj IsNot Nothing Then
                ' The pipe and junction arrays are walked from index 1 to their max index, and
                ' each row is tagged with the object's Number rather than its array index.
                For cpipeCtr As Integer = 1 To MaxPipeIndex
                    cLayerObjectRow = WorkspaceLayersDS.LayerObject.NewLayerObjectRow
                    cLayerObjectRow.LayerID = cDRow.LayerID
                    cLayerObjectRow.LayerObjectType = LayerObjectTypeEnum.Pipe
                    cLayerObjectRow.LayerObjectTag = PipeObj(cpipeCtr).Number
                    cLayerObjectRow.Color = ColorTranslator.ToOle(WorkspacePref.PipeColor)
                    cLayerObjectRow.Size = WorkspacePref.PipeLineThickness
                    cLayerObjectRow.Visible = IncludePipesAndJunctions
                    WorkspaceLayersDS.LayerObject.AddLayerObjectRow(cLayerObjectRow)
                Next
            End If
            If JctObj IsNot Nothing Then
                For contObjCtr As Integer = 1 To MaxJctIndex
                    cLayerObjectRow = WorkspaceLayersDS.LayerObject.NewLayerObjectRow
                    cLayerObjectRow.LayerID = cDRow.LayerID
                    cLayerObjectRow.LayerObjectType = LayerObjectTypeEnum.Jct
                    cLayerObjectRow.LayerObjectTag = JctObj(contObjCtr).Number
                    cLayerObjectRow.Size = JunctionSizesPct(WorkspacePref.JunctionIconSize)
                    ' Each junction row starts with the toolbox default color for its junction
                    ' type, while pipes all share the workspace pipe color.
                    cLayerObjectRow.Color = ColorTranslator.ToOle(ToolboxData(JctObj(contObjCtr).JctType).UserDefaultColor)
                    cLayerObjectRow.Visible = IncludePipesAndJunctions
                    WorkspaceLayersDS.LayerObject.AddLayerObjectRow(cLayerObjectRow)
                Next
            End If
            If AnnotationMgr IsNot Nothing Then
                For niAnnot As Integer = 1 To AnnotationMgr.NumAnnotations
                    cLayerObjectRow = WorkspaceLayersDS.LayerObject.NewLayerObjectRow
                    cLayerObjectRow.LayerID = cDRow.LayerID
                    cLayerObjectRow.LayerObjectType = LayerObjectTypeEnum.Annotation
                    cLayerObjectRow.LayerObjectTag = AnnotationMgr.Item(niAnnot).ID
                    cLayerObjectRow.Size = 0
                    cLayerObjectRow.Color = 0
                    cLayerObjectRow.Visible = IncludePipesAndJunctions
                    WorkspaceLayersDS.LayerObject.AddLayerObjectRow(cLayerObjectRow)
                Next
            End If

            ' Starting from the all-hidden or all-visible rows above, this turns on only the rows
            ' for objects currently selected in the workspace.
            If InitializeObjsFromWS Then
                Dim layerArrCnt As Integer = 0
                For Each g As Northwoods.Go.GoObject In FORMWorkspace.DiagramWS.Selection.GetEnumerator()
                    If TypeOf g Is AFTView_Pipe Then
                        Dim cpipe As AFTView_Pipe
                        cpipe = CType(g, AFTView_Pipe)
                        ' The filter matches by tag and layer only, and pipes, junctions and
                        ' annotations can share tag numbers, so the type check inside the loop
                        ' picks the right row.
                        For Each DR As Workspace_Layers_DS.LayerObjectRow In WorkspaceLayersDS.LayerObject.Select("LayerObjectTag = " & cpipe.AFTPipe.Number & " AND LayerID = " & cDRow.LayerID)
                            If DR.LayerObjectType = LayerObjectTypeEnum.Pipe Then
                                DR.Visible = True
                            End If
                        Next

                    ElseIf TypeOf g Is AFTView_Junction Or TypeOf g Is AFTDiagramImage Then
                        Dim cJunction As AFTView_Junction
                        If TypeOf g Is AFTView_Junction Then
                            cJunction = CType(g, AFTView_Junction)
                        Else
                            ' A selected diagram image is treated as its parent junction's icon,
                            ' so selecting the image shows that junction.
                            cJunction = CType(g.Parent, AFTView_Junction)
                        End If

                        For Each DR As Workspace_Layers_DS.LayerObjectRow In WorkspaceLayersDS.LayerObject.Select("LayerObjectTag = " & cJunction.AFTJunction.Number & " AND LayerID = " & cDRow.LayerID)
                            If DR.LayerObjectType = LayerObjectTypeEnum.Jct Then
                                DR.Visible = True
                            End If
                        Next

                    ElseIf TypeOf g Is AFTView_Annotation Then
                        Dim cAnnot As AFTView_Annotation
                        cAnnot = CType(g, AFTView_Annotation)

                        For Each DR As Workspace_Layers_DS.LayerObjectRow In WorkspaceLayersDS.LayerObject.Select("LayerObjectTag = " & cAnnot.AFTAnnotation.ID & " AND LayerID = " & cDRow.LayerID)
                            If DR.LayerObjectType = LayerObjectTypeEnum.Annotation Then
                                DR.Visible = True
                            End If
                        Next

                    End If
                Next

            End If

            ' Committing the new rows before the display text sync means that step sees them as
            ' unchanged rows of the layer.
            WorkspaceLayersDS.LayerObject.AcceptChanges()
            WorkspaceLayersDS.AcceptChanges()
            ' Converted files keep the parameters already chosen and pass SkipWSUpdate through;
            ' other layers get the preference defaults.
            If Not InitializeConverted Then
                LayerSetCurrentDisplayTextToDefaults(cDRow.LayerID, InitializeObjsFromWS)
            Else
                LayerUpdateSelectedTextParameters(LayerDisplayTextSyncType.CurrentSelectedParameters, cDRow.LayerID, SkipWSUpdate, True)
            End If
            Return cDRow

        Catch ex As Exception
            MsgBox(ex.ToString)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Removes the layer's pipe/junction settings row, its object rows, its display text spec and
    ''' the layer row itself. Delete only marks rows; AcceptChanges at the end removes them from the
    ''' tables. Returns False after showing any exception.
    ''' </summary>
    Friend Function LayerDelete(ByVal LayerRow As Workspace_Layers_DS.LayerRow) As Boolean
        Try
            Dim cLayerSettingDRows As Workspace_Layers_DS.LayerSettingPipesJunctionsRow() _
                = CType(WorkspaceLayersDS.LayerSettingPipesJunctions.Select("LayerID = " & LayerRow.LayerID), Workspace_Layers_DS.LayerSettingPipesJunctionsRow())
            ' Mark for deletion in memory cache
            For Each cDRow As Workspace_Layers_DS.LayerSettingPipesJunctionsRow In cLayerSettingDRows
                cDRow.Delete()
            Next
            Dim cLayerObjectDRows As Workspace_Layers_DS.LayerObjectRow() _
                = CType(WorkspaceLayersDS.LayerObject.Select("LayerID = " & LayerRow.LayerID), Workspace_Layers_DS.LayerObjectRow())
            For Each cDRow As Workspace_Layers_DS.LayerObjectRow In cLayerObjectDRows
                cDRow.Delete()
            Next
            DisplayTextSpecByLayer.Remove(LayerRow.LayerID)
            LayerRow.Delete()
            WorkspaceLayersDS.AcceptChanges()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Creates a layer through LayerInsert with all objects hidden, then overwrites its defaults
    ''' from the source. The copied data covers the pipe/junction settings row, the visibility,
    ''' color and size of each object row matched by tag and type, and the display text spec.
    ''' Objects with no matching source row stay hidden.
    ''' </summary>
    Public Function LayerCopy(ByVal LayerRow As Workspace_Layers_DS.LayerRow, NewName As String) As Workspace_Layers_DS.LayerRow
        Dim SourceLayerRow As Workspace_Layers_DS.LayerRow = LayerRow

        Try
            Dim DestLayerRow As Workspace_Layers_DS.LayerRow = LayerInsert(NewName, SourceLayerRow.LayerCategory, False, False, False, False, False)
            Dim SourceSettingRow As Workspace_Layers_DS.LayerSettingPipesJunctionsRow = WorkspaceLayersDS.LayerSettingPipesJunctions.FindByLayerID(SourceLayerRow.LayerID)
            Dim destSettingRow = WorkspaceLayersDS.LayerSettingPipesJunctions.FindByLayerID(DestLayerRow.LayerID)
            destSettingRow.PipeColor = SourceSettingRow.PipeColor
            destSettingRow.PipeThickness = SourceSettingRow.PipeThickness
            destSettingRow.JunctionColor = SourceSettingRow.JunctionColor
            destSettingRow.JunctionSize = SourceSettingRow.JunctionSize
            Dim cSObjDRows As Workspace_Layers_DS.LayerObjectRow() = CType(WorkspaceLayersDS.LayerObject.Select("LayerID = " & SourceLayerRow.LayerID), Workspace_Layers_DS.LayerObjectRow())
            Dim cDObjDRows As Workspace_Layers_DS.LayerObjectRow() = CType(WorkspaceLayersDS.LayerObject.Select("LayerID = " & DestLayerRow.LayerID), Workspace_Layers_DS.LayerObjectRow())
            For Each cDObjDRow As Workspace_Layers_DS.LayerObjectRow In cDObjDRows
                ' This nested scan compares every destination row with every source row, so its
                ' cost grows with the product of the two row counts.
                For Each cSObjDROw As Workspace_Layers_DS.LayerObjectRow In cSObjDRows
                    If cDObjDRow.LayerObjectTag = cSObjDROw.LayerObjectTag AndAlso cDObjDRow.LayerObjectType = cSObjDROw.LayerObjectType Then
                        cDObjDRow.Visible = cSObjDROw.Visible
                        cDObjDRow.Color = cSObjDROw.Color
                        cDObjDRow.Size = cSObjDROw.Size
                    End If
                Next cSObjDROw

            Next cDObjDRow

            WorkspaceLayersDS.AcceptChanges()

            ' Both layers must already have DisplayTextSpecByLayer entries; a missing key throws
            ' KeyNotFoundException, which the Catch reports before returning Nothing.
            If DisplayTextSpecByLayer(SourceLayerRow.LayerID).AppliedObjectsSameAsLayerObjects Then
                DisplayTextSpecByLayer(DestLayerRow.LayerID).AppliedObjectsSameAsLayerObjects = True
            Else
                DisplayTextSpecByLayer(DestLayerRow.LayerID).AppliedObjectsSameAsLayerObjects = False
            End If
            ' New collections are built from the source's, so adding or removing entries on one
            ' layer leaves the other's lists alone; the elements themselves are not cloned.
            DisplayTextSpecByLayer(DestLayerRow.LayerID).AppliedPipeTags = New Dictionary(Of Integer, ObjectDisplayText)(DisplayTextSpecByLayer(SourceLayerRow.LayerID).AppliedPipeTags)
            DisplayTextSpecByLayer(DestLayerRow.LayerID).AppliedJctTags = New Dictionary(Of Integer, ObjectDisplayText)(DisplayTextSpecByLayer(SourceLayerRow.LayerID).AppliedJctTags)
            DisplayTextSpecByLayer(DestLayerRow.LayerID).PipeParameterCombinations = New List(Of ParameterCombination)(DisplayTextSpecByLayer(SourceLayerRow.LayerID).PipeParameterCombinations)
            DisplayTextSpecByLayer(DestLayerRow.LayerID).JunctionParameterCombinations = New List(Of ParameterCombination)(DisplayTextSpecByLayer(SourceLayerRow.LayerID).JunctionParameterCombinations)

            Return DestLayerRow
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return Nothing
        End Try
    End Function

    Public Function DatasetToCSV(ByVal DS As DataSet) As System.Text.StringBuilder
    End Function

    ''' <summary>
    ''' Returns True only when ParamID equals the single ID tied to that group; for the pipe
    ''' transient group that ID depends on the application number. Groups not listed return False.
    ''' For example, paramGroupJct with 40 gives True, and with 41 gives False.
    ''' </summary>
    Friend Function IsNameParam(Group As OutputParamGroupEnum, ParamID As Integer) As Boolean
        Select Case Group
            Case OutputParamGroupEnum.paramGroupPipe : Return ParamID = 114
            Case OutputParamGroupEnum.paramGroupPipeTransient
                If Common_Mod.GetAppNumber = 1 Or Common_Mod.GetAppNumber = 6 Then
                    Return ParamID = 114
                Else
                    Return ParamID = 27
                End If
            Case OutputParamGroupEnum.paramGroupSlurry, OutputParamGroupEnum.paramGroupSlurryTransient : Return ParamID = 1
            Case OutputParamGroupEnum.paramGroupPipeSizing : Return ParamID = 8
            Case OutputParamGroupEnum.paramGroupJct, OutputParamGroupEnum.paramGroupJctTransient : Return ParamID = 40
            Case OutputParamGroupEnum.paramGroupPmpSmry, OutputParamGroupEnum.paramGroupPmpTransient : Return ParamID = 15
            Case OutputParamGroupEnum.paramGroupValveSmry, OutputParamGroupEnum.paramGroupValveTransient : Return ParamID = 12
            Case OutputParamGroupEnum.paramGroupTankSmry, OutputParamGroupEnum.paramGroupTankTransient : Return ParamID = 1
            Case Else : Return False
        End Select
    End Function

End Module
