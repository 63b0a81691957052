Option Explicit On

Imports DevExpress.XtraCharts
Imports System.Windows.Forms.DataVisualization.Charting
Imports NationalInstruments.Analysis.Math
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors

Partial Module Workspace_Layers_Module

#Region "Layer Module Variables"

#End Region

    ''' <summary>
    ''' Brings every layer's object rows and labels in line with the current pipes, junctions and
    ''' notes, then reapplies layers, labels and the color map. OldMorphTag gives new junctions a
    ''' source tag when no copy mapping exists.
    ''' </summary>
    Public Sub LayerAddOrRemoveItems(ByVal BaseLayerOnly As Boolean, Optional ByVal OldMorphTag As Integer = -1)

        'add or remove layer items when objects are added or deleted

        'use hash tables to build a list of pipes and junctions in the current model
        'check if each of those pipes exists in each layer, if not, add it
        '   search for source tag and if it exists use the info for current layer, if not create a new one
        'after adding those remove those that are not in the model

        'pipes and junctions that are not in the current scenario are kept in the hash tables and layers
        'so they can be shown again in the scenarios that use them.

        Dim PipeTagsToBeDeleted As New List(Of Integer)
        Dim JctTagsToBeDeleted As New List(Of Integer)
        Dim pipes_Deleted As New List(Of Integer)
        Dim Jcts_Deleted As New List(Of Integer)
        Dim AnnotationsToBeDeleted As New List(Of Integer)
        Dim Annotations_Deleted As New List(Of Integer)

        'make a list of all the junctions not in the scenario.
        Dim jctTags As Dictionary(Of Integer, Boolean) = JctTagRegister.GetTagDictionary(True, True)
        ' Hashtable.Add throws on a duplicate key, so tags already recorded are skipped. These
        ' tables only grow in this method.
        For Each jctTag As Integer In jctTags.Keys
            If HTJctNotInScenario.ContainsKey(jctTag) Then
                Continue For
            End If
            HTJctNotInScenario.Add(jctTag, jctTag)
        Next

        'make a list of all the pipes not in the scenario.
        Dim pipeTags As Dictionary(Of Integer, Boolean) = PipeTagRegister.GetTagDictionary(True, True)
        For Each pipeTag As Integer In pipeTags.Keys
            If HTPipeNotInScenario.ContainsKey(pipeTag) Then
                Continue For
            End If
            HTPipeNotInScenario.Add(pipeTag, pipeTag)
        Next


        ' With no junction array, both junction lists stay empty, so no junction rows are added or
        ' removed in any layer.
        If JctObj Is Nothing Then GoTo check_pipes
        'add new junctions to hash table and list
        For indx As Integer = 1 To MaxJctIndex
            ' JctTagsToBeDeleted gets only the numbers first seen in this call. These are the
            ' junctions that receive new rows in every layer below.
            If HTJct.ContainsKey(JctObj(indx).Number) Then Continue For
            HTJct.Add(JctObj(indx).Number, indx)
            JctTagsToBeDeleted.Add(JctObj(indx).Number)
        Next

        'list the junctions in the hash table that are no longer in the model
        For Each JctTag As Integer In HTJct.Keys
            ' An index of 0 is taken to mean the tag is no longer in the model.
            If JctIndexFromTag(JctTag) = 0 Then
                Jcts_Deleted.Add(JctTag)
            End If
        Next
check_pipes:

        ' With no pipe array, no pipe rows are added or removed.
        If PipeObj Is Nothing Then GoTo check_annot
        'add new pipes to has table and list
        For indx As Integer = 1 To MaxPipeIndex
            If HTPipe.ContainsKey(PipeObj(indx).Number) Then Continue For
            HTPipe.Add(PipeObj(indx).Number, indx)
            PipeTagsToBeDeleted.Add(PipeObj(indx).Number)
        Next

        'list the pipes in the hash table that are no longer in the model
        For Each PipeTag As Integer In HTPipe.Keys
            If PipeIndexFromTag(PipeTag) = 0 Then
                pipes_Deleted.Add(PipeTag)
            End If
        Next
check_annot:

        If AnnotationMgr Is Nothing Then GoTo layersDS_check
        'add any new annotations to hashtable and list
        Dim i As Integer
        For i = 1 To AnnotationMgr.NumAnnotations
            ' Every annotation gets a positive ID before any ID is used as a hash key. GetMaxID is
            ' called again on each pass instead of once.
            If AnnotationMgr(i).ID > 0 Then Continue For
            AnnotationMgr(i).ID = AnnotationMgr.GetMaxID() + 1
        Next i

        Dim NumAnnot As Integer = AnnotationMgr.NumAnnotations
        For i = 1 To NumAnnot 'now add any tags not in layers datatable
            Dim AnnotID = AnnotationMgr(i).ID
            If HTAnnot.ContainsKey(AnnotID) Then Continue For
            HTAnnot.Add(AnnotID, i)
            AnnotationsToBeDeleted.Add(AnnotID)
        Next i

        'list the annotations in the hash table that no longer exist
        For Each AnnotationTag As Integer In HTAnnot.Keys
            If AnnotationMgr.GetAnnotationByID(AnnotationTag) Is Nothing Then
                Annotations_Deleted.Add(AnnotationTag)
            End If
        Next
layersDS_check:

        'now remove any deleted pipes/junctions from HT list
        For Each PipeTag As Integer In pipes_Deleted 'deleted items: remove from hash table (but list should work for layers too...)
            If HTPipeNotInScenario.Contains(PipeTag) Then
                Continue For ' do not remove the pipes that are not in the scenario
            End If
            HTPipe.Remove(PipeTag)
        Next

        For Each JctTag As Integer In Jcts_Deleted
            If HTJctNotInScenario.Contains(JctTag) Then
                Continue For ' do not remove the jcts that are not in the scenario
            End If
            HTJct.Remove(JctTag)
        Next

        For Each AnnotationTag As Integer In Annotations_Deleted
            ' Annotations have no not-in-scenario table, so every missing ID is dropped here and
            ' its rows are deleted from all layers below.
            HTAnnot.Remove(AnnotationTag)
        Next

        'loop through layers
        For Each LayerRow As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer.Rows
            Dim LayerSettings As Workspace_Layers_DS.LayerSettingPipesJunctionsRow = WorkspaceLayersDS.LayerSettingPipesJunctions.FindByLayerID(LayerRow.LayerID)

            'check pipes
            For Each PipeTag As Integer In PipeTagsToBeDeleted

                ' Type codes here are 1 for junctions, 2 for pipes and 4 for notes. A row is only
                ' added when this layer has none for the tag.
                If WorkspaceLayersDS.LayerObject.FindByLayerIDLayerObjectTypeLayerObjectTag(LayerRow.LayerID, 2, PipeTag) Is Nothing Then
                    Dim loc_sourcePipeRow As Workspace_Layers_DS.LayerObjectRow = Nothing
                    Dim SourceTag As Integer = 0
                    If LayerCopiedTagMapPipes.ContainsKey(PipeTag) Then
                        SourceTag = LayerCopiedTagMapPipes(PipeTag)
                    End If
                    'need to add pipe to this layer
                    Dim LayerObjectSource As Workspace_Layers_DS.LayerObjectRow = WorkspaceLayersDS.LayerObject.FindByLayerIDLayerObjectTypeLayerObjectTag(LayerRow.LayerID, 2, SourceTag)
                    Dim LayerPipeObjectRow As Workspace_Layers_DS.LayerObjectRow = WorkspaceLayersDS.LayerObject.NewLayerObjectRow()
                    LayerPipeObjectRow.LayerID = LayerRow.LayerID
                    LayerPipeObjectRow.LayerObjectType = 2
                    LayerPipeObjectRow.LayerObjectTag = PipeTag


                    'set color based on source comp if user has selected "use current format for created layers"
                    'otherwise it uses settings from layer objects for layer
                    If LayerObjectSource Is Nothing Then

                        If Not DuplicateSpecial_CopyLayerStyle Then

                            ' The pipe's own color is used only when it is set. ToOle turns it
                            ' into the OLE integer form in which the Color column and
                            ' LayerSettings colors are held.
                            If UseOldModelPipeColors And PipeObj(PipeIndexFromTag(LayerPipeObjectRow.LayerObjectTag)).PipeColor <> Color.Empty Then
                                LayerPipeObjectRow.Color = ColorTranslator.ToOle(PipeObj(PipeIndexFromTag(LayerPipeObjectRow.LayerObjectTag)).PipeColor)
                            Else
                                LayerPipeObjectRow.Color = LayerSettings.PipeColor
                            End If

                            LayerPipeObjectRow.Size = LayerSettings.PipeThickness
                            LayerPipeObjectRow.Visible = True

                            ' Layer 1 and editable layers show new objects; the rest get them
                            ' hidden. The same rule is applied to junctions and notes below.
                            If LayerRow.LayerID <> 1 Then
                                If Not LayerRow.LayerEditable Then
                                    LayerPipeObjectRow.Visible = False
                                End If
                            End If
                        Else
                            'set properties from originating pipe or lower layer
                            Dim loc_PipeIndex As Integer = PipeIndexFromTag(LayerPipeObjectRow.LayerObjectTag)
                            Dim loc_sourcePipeIndex As Integer = 0
                            Dim loc_sourcePipeNumber As Integer = PipeObj(loc_PipeIndex).SourcePipeNumber
                            loc_sourcePipeIndex = PipeIndexFromTag(loc_sourcePipeNumber)

                            If loc_sourcePipeIndex > 0 And loc_sourcePipeIndex < MaxPipeIndex Then
                                loc_sourcePipeRow = WorkspaceLayersDS.LayerObject.FindByLayerIDLayerObjectTypeLayerObjectTag(LayerRow.LayerID, 2, loc_sourcePipeNumber)

                            End If
                            If loc_sourcePipeRow IsNot Nothing Then
                                LayerPipeObjectRow.Color = loc_sourcePipeRow.Color
                                LayerPipeObjectRow.Size = loc_sourcePipeRow.Size
                                LayerPipeObjectRow.Visible = loc_sourcePipeRow.Visible
                            Else
                                LayerPipeObjectRow.Color = LayerSettings.PipeColor
                                LayerPipeObjectRow.Size = LayerSettings.PipeThickness
                                LayerPipeObjectRow.Visible = True
                            End If
                            If LayerRow.LayerID <> 1 Then
                                If Not LayerRow.LayerEditable Then
                                    LayerPipeObjectRow.Visible = False
                                End If
                            End If
                        End If
                    Else
                        LayerPipeObjectRow.Color = LayerObjectSource.Color
                        LayerPipeObjectRow.Size = LayerObjectSource.Size
                        LayerPipeObjectRow.Visible = LayerObjectSource.Visible
                    End If

                    WorkspaceLayersDS.LayerObject.AddLayerObjectRow(LayerPipeObjectRow)
                    ' The new row has already been added with its own style. Pointing
                    ' LayerObjectSource at the originating pipe's row only steers the label choice
                    ' below, so a pipe styled from its source also follows the source's label
                    ' state.
                    If loc_sourcePipeRow IsNot Nothing Then LayerObjectSource = loc_sourcePipeRow

                    ' With a source row in a main component layer, the label follows the source's
                    ' label state. Otherwise layer 1 and editable layers always label the new
                    ' pipe, and other layers leave it unlabeled.
                    If LayerObjectSource IsNot Nothing AndAlso LayerSettings.LayerRow.LayerCategory = LayerCategory.MainComponentLayer _
                    Then 'only copy when it's not filtered
                        'check if labeled in layer object
                        If CopiedObjNeedsLabel(LayerObjectSource) Then

                            LayerAddObjectToDisplayTextRecord(ComponentData.objtypesEnum.objtypePipe, PipeTag, LayerPipeObjectRow.LayerID)

                        End If

                    ElseIf LayerRow.LayerEditable Or LayerRow.LayerID = 1 Then
                        LayerAddObjectToDisplayTextRecord(ComponentData.objtypesEnum.objtypePipe, PipeTag, LayerPipeObjectRow.LayerID)
                    End If

                End If
            Next
            ' UseOldModelPipeColors is cleared inside the layer loop, so the old model's pipe
            ' colors reach only the first layer in Layer.Rows order. Every later layer takes its
            ' pipe colors from LayerSettings.
            If UseOldModelPipeColors Then UseOldModelPipeColors = False

            'check junctions
            For Each JctTag As Integer In JctTagsToBeDeleted

                If WorkspaceLayersDS.LayerObject.FindByLayerIDLayerObjectTypeLayerObjectTag(LayerRow.LayerID, 1, JctTag) Is Nothing Then
                    Dim loc_sourceJctRow As Workspace_Layers_DS.LayerObjectRow = Nothing

                    Dim SourceTag As Integer = 0
                    ' A copy mapping takes precedence over OldMorphTag. With neither, SourceTag
                    ' stays 0 and the lookup uses tag 0.
                    If LayerCopiedTagMapJcts.ContainsKey(JctTag) Then
                        SourceTag = LayerCopiedTagMapJcts(JctTag)
                    ElseIf OldMorphTag > -1 Then
                        SourceTag = OldMorphTag
                    End If

                    'need to add junction to this layer
                    Dim LayerObjectSource As Workspace_Layers_DS.LayerObjectRow = WorkspaceLayersDS.LayerObject.FindByLayerIDLayerObjectTypeLayerObjectTag(LayerRow.LayerID, 1, SourceTag)
                    Dim LayerJctObjectRow As Workspace_Layers_DS.LayerObjectRow = WorkspaceLayersDS.LayerObject.NewLayerObjectRow()
                    LayerJctObjectRow.LayerID = LayerRow.LayerID
                    LayerJctObjectRow.LayerObjectType = 1
                    LayerJctObjectRow.LayerObjectTag = JctTag

                    'set color based on source comp if user has selected "use current format for created layers"
                    'otherwise it uses settings from layer objects for layer

                    If LayerObjectSource Is Nothing Then

                        If Not DuplicateSpecial_CopyLayerStyle Then

                            If UseOldModelJctColors And JctObj(JctIndexFromTag(LayerJctObjectRow.LayerObjectTag)).WSLabelColor <> Color.Empty Then
                                LayerJctObjectRow.Color = ColorTranslator.ToOle(JctObj(JctIndexFromTag(LayerJctObjectRow.LayerObjectTag)).WSLabelColor)
                            ElseIf LayerSettings.JunctionColor = -1 Then
                                LayerJctObjectRow.Color = ColorTranslator.ToOle(ToolboxData(JctObj(JctIndexFromTag(JctTag)).JctType).UserDefaultColor)
                            Else
                                LayerJctObjectRow.Color = LayerSettings.JunctionColor
                            End If

                            LayerJctObjectRow.Size = LayerSettings.JunctionSize
                            LayerJctObjectRow.Visible = True

                            If LayerRow.LayerID <> 1 Then
                                If Not LayerRow.LayerEditable Then
                                    LayerJctObjectRow.Visible = False
                                End If
                            End If
                        Else
                            'set properties from originating junction or lower layer
                            Dim loc_JctIndex As Integer = JctIndexFromTag(LayerJctObjectRow.LayerObjectTag)
                            Dim loc_sourceJctIndex As Integer = 0
                            Dim loc_sourceJctNumber As Integer = JctObj(loc_JctIndex).SourceJctNumber
                            loc_sourceJctIndex = JctIndexFromTag(loc_sourceJctNumber)

                            If loc_sourceJctIndex > 0 And loc_sourceJctIndex < MaxJctIndex Then
                                loc_sourceJctRow = WorkspaceLayersDS.LayerObject.FindByLayerIDLayerObjectTypeLayerObjectTag(LayerRow.LayerID, 1, loc_sourceJctNumber)
                            End If
                            If loc_sourceJctRow IsNot Nothing Then
                                LayerJctObjectRow.Color = loc_sourceJctRow.Color
                                LayerJctObjectRow.Size = loc_sourceJctRow.Size
                                LayerJctObjectRow.Visible = loc_sourceJctRow.Visible
                            Else
                                LayerJctObjectRow.Color = If(LayerSettings.JunctionColor = -1, ColorTranslator.ToOle(ToolboxData(JctObj(loc_JctIndex).JctType).UserDefaultColor), LayerSettings.JunctionColor)
                                LayerJctObjectRow.Size = LayerSettings.JunctionSize
                                LayerJctObjectRow.Visible = True
                            End If
                            If LayerRow.LayerID <> 1 Then
                                If Not LayerRow.LayerEditable Then
                                    LayerJctObjectRow.Visible = False
                                End If
                            End If
                        End If
                    Else
                        ' With an OldMorphTag, only visibility comes from the source row. Color
                        ' falls back to the toolbox default for the junction's type, and size to
                        ' the layer setting.
                        If OldMorphTag = -1 Then
                            LayerJctObjectRow.Color = LayerObjectSource.Color
                            LayerJctObjectRow.Size = LayerObjectSource.Size
                        Else
                            LayerJctObjectRow.Color = ColorTranslator.ToOle(ToolboxData(JctObj(JctIndexFromTag(JctTag)).JctType).UserDefaultColor)
                            LayerJctObjectRow.Size = LayerSettings.JunctionSize
                        End If
                        LayerJctObjectRow.Visible = LayerObjectSource.Visible
                    End If

                    WorkspaceLayersDS.LayerObject.AddLayerObjectRow(LayerJctObjectRow)
                    If loc_sourceJctRow IsNot Nothing Then LayerObjectSource = loc_sourceJctRow

                    If LayerObjectSource IsNot Nothing AndAlso LayerSettings.LayerRow.LayerCategory = LayerCategory.MainComponentLayer _
                    Then
                        'only copy when it's not filtered

                        'check if labeled in layer object
                        If CopiedObjNeedsLabel(LayerObjectSource) Then
                            LayerAddObjectToDisplayTextRecord(ComponentData.objtypesEnum.objtypeJct, JctTag, LayerJctObjectRow.LayerID)
                        End If

                    ElseIf LayerRow.LayerEditable Or LayerRow.LayerID = 1 Then
                        LayerAddObjectToDisplayTextRecord(ComponentData.objtypesEnum.objtypeJct, JctTag, LayerJctObjectRow.LayerID)
                    End If

                End If
            Next
            ' Same rule as for pipes: only the first layer processed can take the old model's
            ' junction colors.
            If UseOldModelJctColors Then UseOldModelJctColors = False

            'check for note objects
            For Each AnnotationTag As Integer In AnnotationsToBeDeleted
                ' New note rows carry no color or size. They are labeled only in main component
                ' layers that are editable or layer 1.
                If WorkspaceLayersDS.LayerObject.FindByLayerIDLayerObjectTypeLayerObjectTag(LayerRow.LayerID, 4, AnnotationTag) Is Nothing Then
                    Dim LayerAnnotationObjectRow As Workspace_Layers_DS.LayerObjectRow = WorkspaceLayersDS.LayerObject.NewLayerObjectRow()
                    LayerAnnotationObjectRow.LayerID = LayerRow.LayerID
                    LayerAnnotationObjectRow.LayerObjectType = 4
                    LayerAnnotationObjectRow.LayerObjectTag = AnnotationTag
                    LayerAnnotationObjectRow.Color = 0
                    LayerAnnotationObjectRow.Size = 0
                    LayerAnnotationObjectRow.Visible = True
                    If LayerRow.LayerID <> 1 Then
                        If Not LayerRow.LayerEditable Then
                            LayerAnnotationObjectRow.Visible = False
                        End If
                    End If
                    WorkspaceLayersDS.LayerObject.AddLayerObjectRow(LayerAnnotationObjectRow)
                    If LayerSettings.LayerRow.LayerCategory = LayerCategory.MainComponentLayer And (LayerRow.LayerEditable Or LayerRow.LayerID = 1) Then
                        LayerAddObjectToDisplayTextRecord(ComponentData.objtypesEnum.objtypeAnnotation, AnnotationTag, LayerAnnotationObjectRow.LayerID)
                    End If
                End If
            Next

            'remove any pipes that no longer exist, except those not in the scenario
            For Each PipeTag As Integer In pipes_Deleted
                If HTPipeNotInScenario.Contains(PipeTag) Then
                    Continue For ' do not remove the pipes that are not in the scenario 
                End If
                Dim LayerPipeObjectRow As Workspace_Layers_DS.LayerObjectRow = WorkspaceLayersDS.LayerObject.FindByLayerIDLayerObjectTypeLayerObjectTag(LayerRow.LayerID, 2, PipeTag)
                If LayerPipeObjectRow IsNot Nothing Then
                    LayerPipeObjectRow.Delete()
                End If
                ' Display text is removed even when this layer had no row for the pipe.
                LayerRemoveObjectFromDisplayTextRecord(objtypesEnum.objtypePipe, PipeTag, LayerRow.LayerID)
            Next

            'remove any junctions that no longer exist, except those not in the scenario
            For Each JctTag As Integer In Jcts_Deleted
                If HTJctNotInScenario.Contains(JctTag) Then
                    Continue For ' do not remove the jcts that are not in the scenario 
                End If
                Dim LayerJctObjectRow As Workspace_Layers_DS.LayerObjectRow = WorkspaceLayersDS.LayerObject.FindByLayerIDLayerObjectTypeLayerObjectTag(LayerRow.LayerID, 1, JctTag)
                If LayerJctObjectRow IsNot Nothing Then
                    LayerJctObjectRow.Delete()
                End If
                LayerRemoveObjectFromDisplayTextRecord(objtypesEnum.objtypeJct, JctTag, LayerRow.LayerID)
            Next

            'Remove any annotations that no longer exist from annotations
            'THIS SHOULD NOT BE DONE UNLESS ANNOTATIONS RELATE TO THE BASELAYER
            'this does not work for mixed model (other scenarios) at all. It deletes the annotations not in
            'the baselayer
            For Each AnnotationTag As Integer In Annotations_Deleted
                Dim LayerAnnotationObjectRow As Workspace_Layers_DS.LayerObjectRow = WorkspaceLayersDS.LayerObject.FindByLayerIDLayerObjectTypeLayerObjectTag(LayerRow.LayerID, 4, AnnotationTag)
                If LayerAnnotationObjectRow IsNot Nothing Then
                    LayerAnnotationObjectRow.Delete()
                End If
            Next


        Next
        ' Rows marked by Delete() above leave the table only here, and added rows become
        ' Unchanged, so these edits are no longer pending changes in the DataSet after this call.
        WorkspaceLayersDS.AcceptChanges()

        'this is an attempt to avoid duplicate special objects going to coinciding layers
        DuplicateSpecial_CopyLayerStyle = False
        'this is a list of duplicate special pipes and their new tags in the original model/ copied to the scenario
        DuplicateSpecialPipes_SourceTagsByNewTags.Clear()
        DuplicateSpecialJcts_SourceTagsByNewTags.Clear()
        LayerCopiedTagMapJcts.Clear()
        LayerCopiedTagMapPipes.Clear()
        ' The settings form is reloaded only when it exists and is visible, so it shows the rows
        ' just added.
        If FORMMDI.WorkspaceLayers.frmWorkspaceLayersSetup Is Nothing Then GoTo AnimLayerSetup
        If FORMMDI.WorkspaceLayers.frmWorkspaceLayersSetup.Visible Then
            FORMMDI.WorkspaceLayers.frmWorkspaceLayersSetup.SettingsLoad(FORMMDI.WorkspaceLayers.TreeList_Layer.FocusedNode)
        End If
AnimLayerSetup:
        'this is one reason why it hangs for large models.
        ApplyPipeAndJunctionLayers()

        LayerApplySelectedTextParameters(ComponentData.objtypesEnum.objtypeBoth, -1)

        Dim AnimLayerID As Integer = FORMMDI.WorkspaceLayers.CurrentColorMapLayerID

        ' The color map is reapplied only for a positive layer ID that has stored info. The scale
        ' is recomputed only when there is output.
        If AnimLayerID > 0 Then
            If ColorMapInfoByLayer.ContainsKey(AnimLayerID) Then
                GeneratePointsForPipeColoring()
                If OutputData.IsThereOutput <> 0 Then GetScaleMaxMin(ColorMapInfoByLayer(AnimLayerID))
                ColorMapInfoByLayer(AnimLayerID).ApplyMapOrAnimationToWorkspace(False)
                FORMMDI.WorkspaceLayers.AnimLayerVisibleCheck()
                If ColorMapInfoByLayer(AnimLayerID).IsAnimLayer Then FORMWorkspace.SetWorkspaceAnimation(True)

            End If
        End If

    End Sub
    ''' <summary>
    ''' Type 2 is checked against pipe tags and any other type against junction tags. The row's
    ''' layer must have an entry in DisplayTextSpecByLayer; otherwise the indexer throws
    ''' KeyNotFoundException.
    ''' </summary>
    Private Function CopiedObjNeedsLabel(ByVal ObjRow As Workspace_Layers_DS.LayerObjectRow) As Boolean

        Dim objInSeparateTextRecord As Boolean = False

        If ObjRow.LayerObjectType = 2 Then
            If DisplayTextSpecByLayer(ObjRow.LayerID).AppliedPipeTags.ContainsKey(ObjRow.LayerObjectTag) Then
                objInSeparateTextRecord = True
            End If
        Else
            If DisplayTextSpecByLayer(ObjRow.LayerID).AppliedJctTags.ContainsKey(ObjRow.LayerObjectTag) Then
                objInSeparateTextRecord = True
            End If
        End If
        ' When the layer labels the same objects it shows, the label follows the row's visibility.
        ' Otherwise only tags in the layer's own applied list get a label, whether or not the row
        ' is visible.
        If (ObjRow.Visible AndAlso DisplayTextSpecByLayer(ObjRow.LayerID).AppliedObjectsSameAsLayerObjects) _
         OrElse ((Not DisplayTextSpecByLayer(ObjRow.LayerID).AppliedObjectsSameAsLayerObjects) AndAlso objInSeparateTextRecord) Then

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Moves layer rows and applied label entries from OldNumber to NewNumber in every layer. It
    ''' does nothing when the numbers match or OldNumber is 0.
    ''' </summary>
    Friend Sub LayerRenumberObject(ByVal OldNumber As Integer, ByVal NewNumber As Integer, ByVal isPipe As Boolean)
        If OldNumber = NewNumber Or OldNumber = 0 Then Exit Sub

        For Each LayerRow As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer.Rows
            Dim LayerObjRows() As DataRow = WorkspaceLayersDS.LayerObject.Select("LayerObjectTag =" & OldNumber & "AND LayerObjectType =" & If(isPipe, 2, 1) & "AND LayerID =" & LayerRow.LayerID)

            ' The layer, type and tag key allows at most one matching row per layer.
            For ndx As Integer = 0 To LayerObjRows.Length - 1
                Dim LayerObjRow As Workspace_Layers_DS.LayerObjectRow = LayerObjRows(ndx)

                ' LayerID, type and tag form the key that FindBy looks up. The tag is changed only
                ' when this layer has no row for NewNumber yet; otherwise the old row keeps
                ' OldNumber.
                If Not (WorkspaceLayersDS.LayerObject.Select("LayerObjectTag =" & NewNumber & "AND LayerObjectType =" & If(isPipe, 2, 1) & "AND LayerID =" & LayerRow.LayerID).Count > 0) Then
                    LayerObjRow.LayerObjectTag = NewNumber
                End If
                'Need to "resurrect" an obsolete tag // This only resurrects tags that already exist in TagRegister. Doesn't create one if it doesn't exist.
                If (If(isPipe, PipeTagRegister, JctTagRegister)).IsTagUsedInAParentScenario(OldNumber) Then

                    ' This is the case when renumbering was skipped at the check above, so no
                    ' second row is added.
                    If WorkspaceLayersDS.LayerObject.Select("LayerObjectTag =" & OldNumber & "AND LayerObjectType =" & If(isPipe, 2, 1) & "AND LayerID =" & LayerRow.LayerID).Count > 0 Then
                        'hmm,already exists,so don't re-add it
                    Else
                        Dim tmpLayerObjectRow As Workspace_Layers_DS.LayerObjectRow = WorkspaceLayersDS.LayerObject.NewLayerObjectRow()
                        tmpLayerObjectRow.LayerID = LayerRow.LayerID
                        tmpLayerObjectRow.LayerObjectType = If(isPipe, 2, 1)
                        tmpLayerObjectRow.LayerObjectTag = OldNumber
                        tmpLayerObjectRow.Color = LayerObjRow.Color
                        tmpLayerObjectRow.Size = LayerObjRow.Size
                        tmpLayerObjectRow.Visible = LayerObjRow.Visible
                        WorkspaceLayersDS.LayerObject.AddLayerObjectRow(tmpLayerObjectRow)
                    End If
                End If

                'remove/renumber display text in text records

                If isPipe Then
                    If DisplayTextSpecByLayer.ContainsKey(LayerRow.LayerID) Then
                        If DisplayTextSpecByLayer(LayerRow.LayerID).AppliedPipeTags.ContainsKey(OldNumber) Then
                            With DisplayTextSpecByLayer(LayerRow.LayerID).AppliedPipeTags
                                If Not .ContainsKey(NewNumber) Then
                                    .Add(NewNumber, Nothing) 'I *think* nothing is safer than adding the row
                                End If
                                ' Any entry already under NewNumber is replaced by one built from
                                ' the old entry, with ObjTag set to NewNumber.
                                .Item(NewNumber) = New ObjectDisplayText(.Item(OldNumber))
                                .Item(NewNumber).ObjTag = NewNumber
                                'Need to "resurrect" an obsolete tag //
                                If Not PipeTagRegister.IsTagUsedInAParentScenario(OldNumber) Then
                                    .Remove(OldNumber)
                                End If
                            End With
                        End If
                    End If
                Else
                    If DisplayTextSpecByLayer.ContainsKey(LayerRow.LayerID) Then
                        If DisplayTextSpecByLayer(LayerRow.LayerID).AppliedJctTags.ContainsKey(OldNumber) Then
                            With DisplayTextSpecByLayer(LayerRow.LayerID).AppliedJctTags
                                If Not .ContainsKey(NewNumber) Then
                                    .Add(NewNumber, Nothing) 'I *think* nothing is safer than adding the row
                                End If
                                ' Same handling as for pipes, using junction tags and
                                ' JctTagRegister.
                                .Item(NewNumber) = New ObjectDisplayText(.Item(OldNumber))
                                .Item(NewNumber).ObjTag = NewNumber
                                'Need to "resurrect" an obsolete tag //
                                If Not JctTagRegister.IsTagUsedInAParentScenario(OldNumber) Then
                                    .Remove(OldNumber)
                                End If
                            End With
                        End If
                    End If
                End If

            Next
        Next


    End Sub

    Public Sub ApplyPipeAndJunctionLayers()
        ApplyPipeAndJunctionLayersStandard()

    End Sub


End Module
