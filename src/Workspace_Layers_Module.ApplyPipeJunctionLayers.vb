' Builds what the workspace diagram shows for layers. ApplyPipeAndJunctionLayersStandard merges
' the visible pipe, junction and annotation entries of visible category-0 layers into a combined
' settings table, hides every diagram object, then shows again only the listed ones with their
' layer color and size; junction icons are redrawn through setJctImage. Per-layer display-text
' specifications in DisplayTextSpecByLayer are synchronised with the shared Current* tag and
' parameter collections. They are kept in step with single-object adds and removes, and their
' units are refreshed when the unit system changes. Both the synchronisation and the unit refresh
' can end in LayerApplySelectedTextParameters.
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Model
Imports System.Drawing
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraCharts
Imports Microsoft.Office.Interop.Excel
Imports System.Math
Imports DevExpress.XtraBars

Partial Module Workspace_Layers_Module

    ''' <summary>
    ''' Runs in two phases: first it rebuilds the combined table from layer data, then it pushes
    ''' that table onto the diagram objects. Any exception is swallowed, and the Finally block still
    ''' resumes drawing and restores the cursor.
    ''' </summary>
    Public Sub ApplyPipeAndJunctionLayersStandard()
        Try
            Cursor.Current = Cursors.WaitCursor
            ' The table is rebuilt from scratch each time, so objects removed from layers since
            ' the last call drop out.
            WorkspaceLayersDS.LayerSettingPipesJunctionsCombined.Rows.Clear()
            LayersPipeAndJunctionsInUse = True

            ' Layers are taken in ascending layersort order. An object that sits in several layers
            ' keeps the color and size of the first layer in that order, because later duplicates
            ' fail the FindByObjectTypeObjectTag check.
            For Each lLayer As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer.Select("", "layersort asc")
                ' Only category-0 layers that are visible contribute. Within them, only object
                ' rows flagged visible are selected, for types 2 (pipes), 1 (junctions) and 4
                ' (annotations).
                If lLayer.LayerCategory = 0 And lLayer.LayerVisible Then
                    For Each lPipeObj As Workspace_Layers_DS.LayerObjectRow In WorkspaceLayersDS.LayerObject.Select("LayerID = " & lLayer.LayerID & "and LayerObjectType = " & 2 & " and visible = True ")
                        ' The combined table is keyed by object type plus tag. Checking for an
                        ' existing row first keeps this Add from failing on the second layer that
                        ' holds the same pipe.
                        If WorkspaceLayersDS.LayerSettingPipesJunctionsCombined.FindByObjectTypeObjectTag(2, lPipeObj.LayerObjectTag) Is Nothing Then WorkspaceLayersDS.LayerSettingPipesJunctionsCombined.AddLayerSettingPipesJunctionsCombinedRow(2, lPipeObj.LayerObjectTag, lPipeObj.Color, lPipeObj.Size)
                    Next
                    For Each lJctObj As Workspace_Layers_DS.LayerObjectRow In WorkspaceLayersDS.LayerObject.Select("LayerID = " & lLayer.LayerID & "and LayerObjectType = " & 1 & " and visible = True ")
                        If WorkspaceLayersDS.LayerSettingPipesJunctionsCombined.FindByObjectTypeObjectTag(1, lJctObj.LayerObjectTag) Is Nothing Then WorkspaceLayersDS.LayerSettingPipesJunctionsCombined.AddLayerSettingPipesJunctionsCombinedRow(1, lJctObj.LayerObjectTag, lJctObj.Color, lJctObj.Size)
                    Next
                    For Each lAnnotationObj As Workspace_Layers_DS.LayerObjectRow In WorkspaceLayersDS.LayerObject.Select("LayerID = " & lLayer.LayerID & "and LayerObjectType = " & 4 & " and visible = True ")
                        If WorkspaceLayersDS.LayerSettingPipesJunctionsCombined.FindByObjectTypeObjectTag(4, lAnnotationObj.LayerObjectTag) Is Nothing Then WorkspaceLayersDS.LayerSettingPipesJunctionsCombined.AddLayerSettingPipesJunctionsCombinedRow(4, lAnnotationObj.LayerObjectTag, lAnnotationObj.Color, lAnnotationObj.Size)
                    Next
                End If
            Next

            ' Diagram redraws are paused while every object's layer state is changed. The Finally
            ' block always undoes this.
            GlobalDeclarations.FORMWorkspace.DiagramWS.Document.SuspendsUpdates = True

            ' Everything is reset to a hidden default first, so an object absent from the combined
            ' table stays hidden. Pipes also lose their layer color, their color blend and their
            ' thickness (-1).
            For i As Integer = 1 To GlobalDeclarations.MaxPipeIndex
                GlobalDeclarations.PipeObj(i).GoPipe.LayerColor = Color.Transparent
                GlobalDeclarations.PipeObj(i).GoPipe.ColorBlend = Nothing
                GlobalDeclarations.PipeObj(i).GoPipe.LayerThickness = -1
                GlobalDeclarations.PipeObj(i).GoPipe.VisibleInLayer = False
                GlobalDeclarations.PipeObj(i).GoPipe.AFTLabel.Visible = False
            Next
            For i As Integer = 1 To GlobalDeclarations.MaxJctIndex
                GlobalDeclarations.JctObj(i).GoJunction.VisibleInLayer = False
                GlobalDeclarations.JctObj(i).GoJunction.AFTLabel.Visible = False
            Next
            For i As Integer = 1 To ComponentData.AnnotationMgr.NumAnnotations
                ComponentData.AnnotationMgr(i).GoAnnotation.Visible = False
            Next

            ' Commits the newly added rows, so the table starts the second phase with no pending
            ' changes.
            WorkspaceLayersDS.LayerSettingPipesJunctionsCombined.AcceptChanges()

            ' Each row is routed by object type. For pipes and junctions the tag is turned into an
            ' array index; an index of 0 or below means no such object, and the row is skipped.
            For Each lSetting As Workspace_Layers_DS.LayerSettingPipesJunctionsCombinedRow In WorkspaceLayersDS.LayerSettingPipesJunctionsCombined.Rows
                If lSetting.ObjectType = 2 Then
                    Dim lPipeIndex As Integer = Workspace_Mod.PipeIndexFromTag(lSetting.ObjectTag)
                    If lPipeIndex > 0 Then
                        ' Color is stored as an OLE color integer and converted here. The pipe is
                        ' made visible only when the converted color is not Color.Transparent.
                        GlobalDeclarations.PipeObj(lPipeIndex).GoPipe.LayerColor = ColorTranslator.FromOle(lSetting.Color)
                        GlobalDeclarations.PipeObj(lPipeIndex).GoPipe.LayerThickness = lSetting.Size
                        If Not GlobalDeclarations.PipeObj(lPipeIndex).GoPipe.LayerColor.Equals(Color.Transparent) Then
                            GlobalDeclarations.PipeObj(lPipeIndex).GoPipe.VisibleInLayer = True
                            GlobalDeclarations.PipeObj(lPipeIndex).GoPipe.AFTLabel.Visible = True
                        End If
                    End If
                ElseIf lSetting.ObjectType = 1 Then
                    Dim lJctIndex As Integer = Workspace_Mod.JctIndexFromTag(lSetting.ObjectTag)
                    If lJctIndex > 0 Then
                        ' Size is used as an index into JunctionSizes to pick the image size. It
                        ' is set before setJctImage redraws the icon.
                        GlobalDeclarations.JctObj(lJctIndex).ImageSize = JunctionSizes(lSetting.Size)
                        GlobalDeclarations.JctObj(lJctIndex).GoJunction.VisibleInLayer = True
                        GlobalDeclarations.JctObj(lJctIndex).GoJunction.AFTLabel.Visible = True
                        ' Passes the stored OLE color; setJctImage uses the toolbox default color
                        ' when this value is -1.
                        setJctImage(GlobalDeclarations.JctObj(lJctIndex), lSetting.Color)
                    End If
                ElseIf lSetting.ObjectType = 4 Then
                    ' Annotations are looked up by ID, using the stored tag as that ID, and only
                    ' their visibility changes.
                    ComponentData.AnnotationMgr.GetAnnotationByID(lSetting.ObjectTag).GoAnnotation.Visible = True
                Else
                    ' Any other object type halts in the debugger. Rows only come from types 1, 2
                    ' and 4 above.
                    Stop
                End If
            Next

            WorkspaceLayersDS.LayerSettingPipesJunctionsCombined.AcceptChanges()
        Catch ex As Exception
        Finally
            ' Runs even after an exception, so the diagram never stays in suspended-update mode
            ' and is redrawn once with all changes.
            GlobalDeclarations.FORMWorkspace.DiagramWS.Document.SuspendsUpdates = False
            GlobalDeclarations.FORMWorkspace.DiagramWS.Invalidate()
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Redraws a junction's icon in the given OLE color, or in the toolbox default color for the
    ''' junction's type when newColor is -1. It also sets the workspace label to the same color. The
    ''' result comes only through changes made to jct.
    ''' </summary>
    Public Function setJctImage(jct As JunctionCommon, newColor As Integer) As Image
        With jct
            ' Defaults are read from ComponentData.ToolboxData, indexed by the junction's JctType.
            Dim lColor As Color = ComponentData.ToolboxData(.JctType).UserDefaultColor
            If newColor <> -1 Then
                lColor = ColorTranslator.FromOle(newColor)
            End If
            Dim lRotation As RotateFlipType = CType(.IconRotation, RotateFlipType)
            ' A negative IconRotation falls back to the toolbox default rotation for this junction
            ' type.
            If lRotation < 0 Then lRotation = CType(ComponentData.ToolboxData(.JctType).UserDefaultRotation, RotateFlipType)
            ' An IconIndex of -1 uses the toolbox default icon; any other value is passed to
            ' GetJunctionIcon as the icon to draw.
            If jct.IconIndex = -1 Then
                .GoJunction.Image.Image = Junction_Mod.GetJunctionIcon(CType(.JctType, GlobalDeclarations.JunctionTypeEnum), ComponentData.ToolboxData(.JctType).UserDefaultIcon, lRotation, lColor, False)
            Else
                .GoJunction.Image.Image = Junction_Mod.GetJunctionIcon(CType(.JctType, GlobalDeclarations.JunctionTypeEnum), jct.IconIndex, lRotation, lColor, False)
            End If
            jct.WSLabelColor = lColor
        End With
        Return Nothing
    End Function

    ''' <summary>
    ''' True as soon as one matching pipe row (type 2) for this layer and tag is flagged Visible. No
    ''' rows, or only hidden ones, give False.
    ''' </summary>
    Friend Function PipeExistsInLayer(LayerID As Integer, PipeTag As Integer) As Boolean
        For Each lRow As Workspace_Layers_DS.LayerObjectRow In WorkspaceLayersDS.LayerObject.Select("LayerID = " & LayerID & "AND LayerObjectTag = " & PipeTag & "AND LayerObjectType = " & 2)
            If lRow.Visible Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same test as PipeExistsInLayer, but for junction rows (type 1).
    ''' </summary>
    Friend Function JctExistsInLayer(LayerID As Integer, JctTag As Integer) As Boolean
        For Each lRow As Workspace_Layers_DS.LayerObjectRow In WorkspaceLayersDS.LayerObject.Select("LayerID = " & LayerID & "AND LayerObjectTag = " & JctTag & "AND LayerObjectType = " & 1)
            If lRow.Visible Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Scans the whole LayerObject table rather than using Select, and collects tags of visible
    ''' pipe rows in this layer in table order. The list is empty if none match.
    ''' </summary>
    Friend Function GetAllPipeTagsInLayer(LayerID As Integer) As List(Of Integer)
        Dim lTags As New List(Of Integer)
        For Each lRow As Workspace_Layers_DS.LayerObjectRow In WorkspaceLayersDS.LayerObject.Rows
            If lRow.LayerID = LayerID AndAlso lRow.LayerObjectType = 2 AndAlso lRow.Visible Then lTags.Add(lRow.LayerObjectTag)
        Next
        Return lTags
    End Function

    ''' <summary>
    ''' Junction counterpart of GetAllPipeTagsInLayer, matching LayerObjectType 1.
    ''' </summary>
    Friend Function GetAllJctTagsInLayer(LayerID As Integer) As List(Of Integer)
        Dim lTags As New List(Of Integer)
        For Each lRow As Workspace_Layers_DS.LayerObjectRow In WorkspaceLayersDS.LayerObject.Rows
            If lRow.LayerID = LayerID AndAlso lRow.LayerObjectType = 1 AndAlso lRow.Visible Then lTags.Add(lRow.LayerObjectTag)
        Next
        Return lTags
    End Function

    ''' <summary>
    ''' Checks an output parameter ID against one output group. An unknown group gives GroupInvalid;
    ''' otherwise only the first parameter with a matching ID decides ParamInvalid or ParamValid.
    ''' </summary>
    Friend Function IsDTParamValidForApp(paramID As Integer, OutputGroup As ComponentData.OutputParamGroupEnum) As ParamValidEnum
        Dim lResult As ParamValidEnum
        Dim lGroup() As OutputParameter = ComponentData.GetOutputParamGroupFromGroupNumber(OutputGroup)
        If lGroup Is Nothing Then
            lResult = ParamValidEnum.GroupInvalid
        Else
            Dim lParams As New List(Of OutputParameter)
            lParams.AddRange(lGroup)
            ' If no parameter has this ID, the loop below has no items. lResult then keeps the
            ' enum's zero default value.
            Dim lQuery = From param In lParams Where param.ID = paramID Select param
            If lQuery IsNot Nothing Then
                For Each lParam As OutputParameter In lQuery
                    ' Invalid when DisplayStatus is negative, when the control name is empty, or
                    ' when the name is "UNDEFINED" in any case. OrElse short-circuits, so ToUpper
                    ' is reached only after the name is known to be non-empty.
                    If Not (lParam.DisplayStatus >= 0 AndAlso Not String.IsNullOrEmpty(lParam.OutputCtrlName)) OrElse lParam.OutputCtrlName.ToUpper = "UNDEFINED" Then
                        lResult = ParamValidEnum.ParamInvalid
                        Exit For
                    End If
                    ' Both branches leave after the first match, so later parameters with the same
                    ' ID are never checked.
                    lResult = ParamValidEnum.ParamValid
                    Exit For
                Next
            Else
                lResult = ParamValidEnum.ParamInvalid
            End If
        End If
        Return lResult
    End Function

    ''' <summary>
    ''' Syncs one layer's stored display-text specification with the shared Current* collections.
    ''' Depending on SyncType, it first fills the current collections from the layer's objects or
    ''' from the stored spec. It then always overwrites the spec with the current collections, so
    ''' both end up matching.
    ''' </summary>
    Public Sub LayerUpdateSelectedTextParameters(Optional SyncType As LayerDisplayTextSyncType = LayerDisplayTextSyncType.CurrentLayerObjects, Optional LayerID As Integer = -999, Optional SkipWorkspaceUpdate As Boolean = False, Optional SettingUpBlank As Boolean = False)
        ' -999 means "no layer given": the layer row is then taken from the tag of the focused
        ' node in the layers tree.
        If LayerID = -999 Then LayerID = CType(GlobalDeclarations.FORMMDI.WorkspaceLayers.TreeList_Layer.FocusedNode.Tag, Workspace_Layers_DS.LayerRow).LayerID
        ' Creates an empty spec on first use, so the indexer calls below always find an entry for
        ' this layer.
        If Not DisplayTextSpecByLayer.ContainsKey(LayerID) Then DisplayTextSpecByLayer.Add(LayerID, New LayerDisplayTextSpecification())

        ' Clearing all four collections means the write-back below leaves this layer's spec with
        ' no tags and no parameters.
        If SettingUpBlank Then
            CurrentDisplayTextApplyPipeTags.Clear()
            CurrentDisplayTextApplyJctTags.Clear()
            CurrentPipeSelectedParameters.Clear()
            CurrentJctSelectedParameters.Clear()
        Else
            If SyncType = LayerDisplayTextSyncType.CurrentAppliedObjects Then
                CurrentDisplayTextApplyPipeTags.Clear()
                CurrentDisplayTextApplyJctTags.Clear()
                ' When the spec follows the layer, the applied tags come from the layer's visible
                ' objects. Otherwise they come from the keys of the spec's own applied
                ' dictionaries.
                If DisplayTextSpecByLayer(LayerID).AppliedObjectsSameAsLayerObjects Then
                    For Each lTag As Integer In GetAllPipeTagsInLayer(LayerID)
                        CurrentDisplayTextApplyPipeTags.Add(lTag)
                    Next
                    For Each lTag As Integer In GetAllJctTagsInLayer(LayerID)
                        CurrentDisplayTextApplyJctTags.Add(lTag)
                    Next
                Else
                    For Each lTag As Integer In DisplayTextSpecByLayer(LayerID).AppliedPipeTags.Keys
                        CurrentDisplayTextApplyPipeTags.Add(lTag)
                    Next
                    For Each lTag As Integer In DisplayTextSpecByLayer(LayerID).AppliedJctTags.Keys
                        CurrentDisplayTextApplyJctTags.Add(lTag)
                    Next
                End If
            ElseIf SyncType = LayerDisplayTextSyncType.CurrentSelectedParameters Then
                CurrentPipeSelectedParameters.Clear()
                CurrentJctSelectedParameters.Clear()
                ' Copies are made with the ParameterCombination copy constructor, so later edits
                ' to the current list do not change the stored spec.
                For Each lParam As ParameterCombination In DisplayTextSpecByLayer(LayerID).PipeParameterCombinations
                    CurrentPipeSelectedParameters.Add(New ParameterCombination(lParam))
                Next
                For Each lParam As ParameterCombination In DisplayTextSpecByLayer(LayerID).JunctionParameterCombinations
                    CurrentJctSelectedParameters.Add(New ParameterCombination(lParam))
                Next
            ElseIf SyncType = LayerDisplayTextSyncType.CurrentLayerObjects Then
                ' Layer objects are reloaded only when the spec follows the layer; otherwise the
                ' current tag lists are left as they are.
                If DisplayTextSpecByLayer(LayerID).AppliedObjectsSameAsLayerObjects Then
                    CurrentDisplayTextApplyPipeTags.Clear()
                    CurrentDisplayTextApplyJctTags.Clear()
                    For Each lTag As Integer In GetAllPipeTagsInLayer(LayerID)
                        CurrentDisplayTextApplyPipeTags.Add(lTag)
                    Next
                    For Each lTag As Integer In GetAllJctTagsInLayer(LayerID)
                        CurrentDisplayTextApplyJctTags.Add(lTag)
                    Next
                End If
            ElseIf SyncType = LayerDisplayTextSyncType.SelectedWorkspaceObjects Then
                CurrentDisplayTextApplyPipeTags.Clear()
                CurrentDisplayTextApplyJctTags.Clear()
                ' Unlike the other cases, the applied tags are replaced by the layer's visible
                ' objects without checking AppliedObjectsSameAsLayerObjects.
                For Each lTag As Integer In GetAllPipeTagsInLayer(LayerID)
                    CurrentDisplayTextApplyPipeTags.Add(lTag)
                Next
                For Each lTag As Integer In GetAllJctTagsInLayer(LayerID)
                    CurrentDisplayTextApplyJctTags.Add(lTag)
                Next
            End If
        End If

        ' Write-back phase: each spec collection is cleared and refilled from the matching current
        ' collection. Parameter combinations are copied again, so spec and current lists share no
        ' objects.
        DisplayTextSpecByLayer(LayerID).PipeParameterCombinations.Clear()
        For Each lParam As ParameterCombination In CurrentPipeSelectedParameters
            DisplayTextSpecByLayer(LayerID).PipeParameterCombinations.Add(New ParameterCombination(lParam))
        Next

        DisplayTextSpecByLayer(LayerID).JunctionParameterCombinations.Clear()
        For Each lParam As ParameterCombination In CurrentJctSelectedParameters
            DisplayTextSpecByLayer(LayerID).JunctionParameterCombinations.Add(New ParameterCombination(lParam))
        Next

        ' Each applied tag gets a fresh ObjectDisplayText; the True/False argument marks pipe
        ' versus junction.
        DisplayTextSpecByLayer(LayerID).AppliedPipeTags.Clear()
        For Each lTag As Integer In CurrentDisplayTextApplyPipeTags
            DisplayTextSpecByLayer(LayerID).AppliedPipeTags.Add(lTag, New ObjectDisplayText(True, lTag))
        Next

        DisplayTextSpecByLayer(LayerID).AppliedJctTags.Clear()
        For Each lTag As Integer In CurrentDisplayTextApplyJctTags
            DisplayTextSpecByLayer(LayerID).AppliedJctTags.Add(lTag, New ObjectDisplayText(False, lTag))
        Next

        ' Callers that make several changes in a row can pass SkipWorkspaceUpdate to avoid
        ' redrawing text after each one.
        If Not SkipWorkspaceUpdate Then LayerApplySelectedTextParameters(ComponentData.objtypesEnum.objtypeBoth, -1)
    End Sub

    ''' <summary>
    ''' Resets the unit-filter flags from the current parameter settings. It then moves each
    ''' parameter combination of every category-0 layer to the default unit of its unit family, and
    ''' reapplies display text for pipes and junctions together.
    ''' </summary>
    Friend Sub UpdateAllLayerParametersOnUnitsysChange()
        ' UnitSystem 1 sets SkipSIUnits and 2 sets SkipImpUnits; any other value, such as 0, sets
        ' neither.
        SkipSIUnits = ComponentData.ParameterData.UnitSystem = 1
        SkipImpUnits = ComponentData.ParameterData.UnitSystem = 2
        ' Uncommon units are filtered only when the filter is set to common and no unit industries
        ' are selected.
        SkipUncommonUnits = ComponentData.ParameterData.UnitFilter = Units_Mod.unitcommonlevelEnum.unitcommonlevelCommon And ComponentData.ParameterData.UnitIndustries.Count <= 0

        For Each lLayer As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer
            If lLayer.LayerCategory = 0 Then
                For Each lParam As ParameterCombination In DisplayTextSpecByLayer(lLayer.LayerID).PipeParameterCombinations
                    ' Parameters whose units are "None" are unitless and are left as they are.
                    If lParam.Units <> "None" Then UpdateParameterUnitsUnitSysDefaults(lParam)
                Next
                For Each lParam As ParameterCombination In DisplayTextSpecByLayer(lLayer.LayerID).JunctionParameterCombinations
                    If lParam.Units <> "None" Then UpdateParameterUnitsUnitSysDefaults(lParam)
                Next
            End If
        Next

        LayerApplySelectedTextParameters(ComponentData.objtypesEnum.objtypeBoth, -1)
    End Sub

    ''' <summary>
    ''' Finds the default unit for the current unit system within the unit family of Param.Units,
    ''' and assigns it if the skip flags allow that unit. If the default is filtered out or not
    ''' found, Param.Units stays unchanged.
    ''' </summary>
    Private Sub UpdateParameterUnitsUnitSysDefaults(Param As ParameterCombination)
        Dim lFamily As Integer = Units_Mod.GetUnitFamilyIndexFromUnitName(Param.Units)
        ' Units are indexed from 1 to NumUnits. Units of a skipped system, and uncommon units when
        ' SkipUncommonUnits is set, are passed over.
        For i As Integer = 1 To Units_Mod.UnitFamily(lFamily).NumUnits
            If Units_Mod.UnitFamily(lFamily).UnitType(i).UnitSystem = 2 And SkipSIUnits Then Continue For
            If Units_Mod.UnitFamily(lFamily).UnitType(i).UnitSystem = 1 And SkipImpUnits Then Continue For
            If Not (Units_Mod.UnitFamily(lFamily).UnitType(i).CommonLevel = Units_Mod.unitcommonlevelEnum.unitcommonlevelCommon) And SkipUncommonUnits Then Continue For
            ' The target name is the family's SI entry when UnitSystem is 0 and SIDefault is set.
            ' Otherwise it is the family entry indexed by UnitSystem. For example, with UnitSystem
            ' 0 and SIDefault True, neither system flag is set, so only the uncommon filter can
            ' block the SI default.
            If Units_Mod.UnitFamily(lFamily).UnitType(i).Name = If(ComponentData.ParameterData.UnitSystem = 0 AndAlso ComponentData.ParameterData.SIDefault, Units_Mod.UnitFamily(lFamily)(Units_Mod.unitsystemEnum.unitsystemSI), Units_Mod.UnitFamily(lFamily)(CType(ComponentData.ParameterData.UnitSystem, Units_Mod.unitsystemEnum))) Then
                Param.Units = Units_Mod.UnitFamily(lFamily).UnitType(i).Name
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds one object's tag to a layer's applied display-text record. It does nothing for a layer
    ''' with no spec, and does nothing if the tag is already there. Any object type other than pipe
    ''' is recorded as a junction.
    ''' </summary>
    Friend Sub LayerAddObjectToDisplayTextRecord(ObjType As ComponentData.objtypesEnum, ObjTag As Integer, LayerID As Integer)
        If Not DisplayTextSpecByLayer.ContainsKey(LayerID) Then Return
        If ObjType = ComponentData.objtypesEnum.objtypePipe Then
            If Not DisplayTextSpecByLayer(LayerID).AppliedPipeTags.ContainsKey(ObjTag) Then DisplayTextSpecByLayer(LayerID).AppliedPipeTags.Add(ObjTag, New ObjectDisplayText(True, ObjTag))
        Else
            If Not DisplayTextSpecByLayer(LayerID).AppliedJctTags.ContainsKey(ObjTag) Then DisplayTextSpecByLayer(LayerID).AppliedJctTags.Add(ObjTag, New ObjectDisplayText(False, ObjTag))
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of LayerAddObjectToDisplayTextRecord. It removes the tag if present and ignores
    ''' unknown layers and tags; non-pipe types are treated as junctions.
    ''' </summary>
    Friend Sub LayerRemoveObjectFromDisplayTextRecord(ObjType As ComponentData.objtypesEnum, ObjTag As Integer, LayerID As Integer)
        If Not DisplayTextSpecByLayer.ContainsKey(LayerID) Then Return
        If ObjType = ComponentData.objtypesEnum.objtypePipe Then
            If DisplayTextSpecByLayer(LayerID).AppliedPipeTags.ContainsKey(ObjTag) Then DisplayTextSpecByLayer(LayerID).AppliedPipeTags.Remove(ObjTag)
        Else
            If DisplayTextSpecByLayer(LayerID).AppliedJctTags.ContainsKey(ObjTag) Then DisplayTextSpecByLayer(LayerID).AppliedJctTags.Remove(ObjTag)
        End If
    End Sub

End Module
