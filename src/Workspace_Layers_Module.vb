' Holds the shared state for workspace layers: the layer datasets, global settings and
' preferences, junction size lookups, hashtables of live pipe, junction and annotation data,
' legend annotations, and flags that track a layers import. InitializeJunctionSizes fills two
' lookups that convert between junction size levels and percentages. SortNodes orders the layer
' tree by its sort column. WorkspaceLayersDSSave and WorkspaceLayersDSLoad move WorkspaceLayersDS
' to and from an XML file picked in a file dialog. Each of the two returns True only when the user
' confirms the dialog and the file operation does not throw.
Imports System.Security.Cryptography
Imports DevExpress.XtraDialogs
Imports ImpUnits
Imports Northwoods.Go

Partial Module Workspace_Layers_Module

#Region "Module Variables"

    ''' <summary>
    ''' Main layer dataset, and the one the XML save and load functions write and read.
    ''' </summary>
    Friend WorkspaceLayersDS As New Workspace_Layers_DS
    Friend WorkspaceLayersDSTemp As New Workspace_Layers_DS 'Temp just stores build layers
    Friend GlobalLayerSettings As New WorkspaceLayers_GlobalSettings
    Friend GlobalLayerPrefs As New WorkspaceLayers_GlobalSettings

    Friend Property LayersPipeAndJunctionsInUse As Boolean
    ''' <summary>
    ''' Maps a size level from 0 to 6 to a percentage, for example level 4 to 100.
    ''' </summary>
    Friend Property JunctionSizes As New Generic.Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Inverse of JunctionSizes, mapping a percentage back to its level, for example 75 to 3.
    ''' </summary>
    Friend Property JunctionSizesPct As New Generic.Dictionary(Of Integer, Integer)

    Private HTJct As New Collections.Hashtable   'This hashtable contains pointers to the live data stored in the junction class. It is used to quickly set colors and refresh data
    Private HTPipe As New Collections.Hashtable  'This hashtable contains pointers to the live data stored in the pipe class. If it is empty, it means the pipe is not part of the scenario.
    Private HTJctNotInScenario As New Collections.Hashtable
    Private HTPipeNotInScenario As New Collections.Hashtable

    Private LayersInitialized As Boolean

    Private HTAnnot As New Collections.Hashtable 'This hashtable contains pointers to live data
    Friend LayerCopiedTagMapJcts As New Dictionary(Of Integer, Integer)
    Friend LayerCopiedTagMapPipes As New Dictionary(Of Integer, Integer)
    Friend LayerCopiedTagMapAnnots As New Dictionary(Of Integer, Integer)
    Public UseOldModelPipeColors As Boolean = False
    Public UseOldModelJctColors As Boolean = False
    Public DuplicateSpecialPipes_SourceTagsByNewTags As New Generic.Dictionary(Of Integer, Integer)
    Public DuplicateSpecialJcts_SourceTagsByNewTags As New Generic.Dictionary(Of Integer, Integer)

    Private BWInitialized As Boolean = False
    Private BW As New ComponentModel.BackgroundWorker

    Friend CurrentPipeSelectedParameters As New List(Of ParameterCombination)
    Friend CurrentJctSelectedParameters As New List(Of ParameterCombination)
    Friend CurrentDisplayTextApplyPipeTags As New List(Of Integer)
    Friend CurrentDisplayTextApplyJctTags As New List(Of Integer)
    Friend DisplayTextSpecByLayer As New Dictionary(Of Integer, LayerDisplayTextSpecification)

    Private SkipSIUnits As Boolean
    Private SkipImpUnits As Boolean
    Private SkipUncommonUnits As Boolean

    Friend WithEvents LBL_Title As New GoAFTText
    Friend WithEvents LBL_Legend As New GoAFTLegend
    Friend WithEvents LBL_ColorMapLegend As New GoAFTLegend
    Friend WithEvents LBL_AnimationLegend As New Graphics.AFTAnimationScaleAnnotation
    Friend WithEvents lbl_AnimationTimeLegend As New Graphics.AFTAnimationTimestepAnnotation

    Friend ColorMapInfoByLayer As New Dictionary(Of Integer, Graphics.ColorMapInfo)
    Friend LayerSnapshotList As New List(Of LayerSnapshot)
    Private NextPresetID As Integer = 1
    Friend ScenariosToImport As List(Of Integer)
    Friend ItemsToImport As List(Of Integer)
    Friend NewImportPreset As LayerSnapshot
    Friend VersionNumForLayersImport As Integer
    Private formCancel As Cancel_Form
    Friend CanShowLayersImportFlyout As Boolean = False
    Friend IsLayersImportFlyoutShown As Boolean = False
    Friend LayersImportInProgress As Boolean = False
    Friend IsOldModel As Boolean = False
    Friend LayersImported As Boolean = False
    Friend ClearBeforeImport As Boolean = False
    Friend BackupCreated As Boolean = False
    Friend PipesUnableToAnimate As New List(Of Integer)

#End Region

#Region "Initialization"

    ''' <summary>
    ''' Each dictionary is filled only while it is empty, so repeated calls don't throw on a
    ''' duplicate key from Add.
    ''' </summary>
    Public Sub InitializeJunctionSizes()
        If JunctionSizes.Count = 0 Then
            With JunctionSizes
                .Add(6, 200)
                .Add(5, 150)
                .Add(4, 100)
                .Add(3, 75)
                .Add(2, 50)
                .Add(1, 25)
                .Add(0, 0)
            End With
        End If
        If JunctionSizesPct.Count = 0 Then
            With JunctionSizesPct
                .Add(200, 6)
                .Add(150, 5)
                .Add(100, 4)
                .Add(75, 3)
                .Add(50, 2)
                .Add(25, 1)
                .Add(0, 0)
                ' This key has no counterpart in JunctionSizes, so looking up -1 gives level 3,
                ' the same level as 75 percent.
                .Add(-1, 3)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sorts the layer nodes by cl_LayerSort. LoadNodes lists every layer as a root node.
    ''' </summary>
    Public Sub SortNodes()
        ' Every layer is a root node, so sorting the top level without recursion (the final False)
        ' orders all layers by cl_LayerSort.
        FORMMDI.WorkspaceLayers.TreeList_Layer.Sort(Nothing, FORMMDI.WorkspaceLayers.cl_LayerSort, SortOrder.Ascending, False)
    End Sub

#End Region

#Region "MenuItems"

    ''' <summary>
    ''' Cancelling the dialog returns False and leaves the dataset untouched; any exception is shown
    ''' in full and also returns False.
    ''' </summary>
    Public Function WorkspaceLayersDSSave() As Boolean
        Try
            Dim saveFileDialog1 As New SaveFileDialog()
            saveFileDialog1.Filter = "XML Document|*.xml"

            If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                ' Commits pending row changes first, so the rows are no longer marked as added or
                ' modified when WriteXml writes the file.
                WorkspaceLayersDS.AcceptChanges()
                WorkspaceLayersDS.WriteXml(saveFileDialog1.FileName)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' Shows the whole exception, including its stack trace, rather than a short message.
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' On OK, the layers are reset before the file is read, so ReadXml loads into a freshly
    ''' prepared dataset; cancelling returns False with nothing changed.
    ''' </summary>
    Public Function WorkspaceLayersDSLoad() As Boolean
        Try
            Dim LoadFileDialog1 As New OpenFileDialog
            LoadFileDialog1.Filter = "XML Document|*.xml"

            If LoadFileDialog1.ShowDialog() = DialogResult.OK Then
                ' Must run before ReadXml, because the dataset's tables need to exist before the
                ' file's rows are loaded into them.
                InitializeLayers(False, False)
                'Can't use Set_Clear_WorkspaceLayers_DS because I need to add the tables to the dataset first.
                WorkspaceLayersDS.ReadXml(LoadFileDialog1.FileName)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

#End Region

End Module
