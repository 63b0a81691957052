' Holds the workspace's shared model state in module-level fields: preference structures, the
' scenario manager, tag registries, object arrays and one output-parameter array per output group.
' Lookup functions map an OutputParamGroupEnum value to its parameter array, its display-order
' array in OutputData, or its display name. CreateLayerFromConvertedParams turns imported
' parameter combinations into the global pipe and junction selected-parameter lists. It then tags
' every pipe and junction number found in any scenario onto a new layer. The Load*Defaults
' routines fill GeneralPref and GuideSettings directly, or fill a structure passed ByRef. With
' Option Compare Text, = and <> on strings in this module ignore case.
Option Compare Text

Imports CodeBase.CommonNumbers
Imports CodeBase.GlobalDeclarations
Imports CodeBase.IO_Common_Functions
Imports CodeBase.ModelFileRead_Mod
Imports CodeBase.Units_Mod
Partial Friend Module ComponentData

    ''' <summary>
    ''' This will be used to hold the parameter combinations to add to Imported Parameters layer
    ''' </summary>
    ''' <remarks>Do not reset or change this list after the import</remarks>
    Friend VRParamsConvertedForLayers As New List(Of ParameterCombination)
    ''' <summary>
    ''' Set to True only at the end of CreateLayerFromConvertedParams; nothing in this module sets
    ''' it back to False.
    ''' </summary>
    Public ConvertedVRParamLayerCreated As Boolean = False

    ''' <summary>
    ''' Maps a checkpoint frequency to its display label through the implicit function-name return
    ''' variable, so a value outside the three listed cases returns Nothing.
    ''' </summary>
    Public Function Text(CheckpointDiagFreq As CheckpointDiagFreq) As Object
        Select Case CheckpointDiagFreq
            Case ComponentData.CheckpointDiagFreq.Always
                Text = "Always"
            Case ComponentData.CheckpointDiagFreq.OnError
                Text = "On Simulation-Ending Error"
            Case ComponentData.CheckpointDiagFreq.Never
                Text = "Never"
        End Select
    End Function

    ''' <summary>
    ''' Builds a layer from imported parameter combinations: it creates the layer row, rebuilds the
    ''' global pipe and junction selected-parameter lists from ListToConvert, and collects every
    ''' distinct pipe and junction number across all scenarios as the layer's applied tags. It then
    ''' syncs the layer's text parameters to those objects. The layer is not editable and stays
    ''' hidden unless MakeLayerVisible is True.
    ''' </summary>
    Public Sub CreateLayerFromConvertedParams(ByVal ListToConvert As List(Of ParameterCombination), Optional FromAssistantImport As Boolean = False,
                                              Optional scenariopath As String = "", Optional MakeLayerVisible As Boolean = False)
        Dim LayerName As String = "[Imported Visual Report Parameters]"
        ' The scenario name is used only for an assistant import with a non-empty path, e.g.
        ' scenariopath "Base" gives "[Imported 'Base' Visual Report Parameters]"; otherwise the
        ' generic name is kept.
        If FromAssistantImport And scenariopath <> "" Then LayerName = "[Imported '" & scenariopath & "' Visual Report Parameters]"
        ' The returned row supplies the LayerID used below to reach the layer's DisplayTextSpec,
        ' so every later layer setting depends on this insert.
        Dim NewLayer As Workspace_Layers_DS.LayerRow = Workspace_Layers_Module.LayerInsert(LayerName, Workspace_Layers_Module.LayerCategoryEnum.Standard, False, False, False, False, False)

        'Now setting the values for the layer that determine what is put on it.
        NewLayer.LayerSort = 0
        NewLayer.LayerVisible = MakeLayerVisible
        NewLayer.LayerEditable = False
        ' Turning this off makes the layer use its own AppliedJctTags and AppliedPipeTags, which
        ' are cleared and then filled from the scenario data below.
        Workspace_Layers_Module.DisplayTextSpecByLayer(NewLayer.LayerID).AppliedObjectsSameAsLayerObjects = False

        'Set the applied jct/pipe tags to clear since this uses specific objects when they are selected, so this one should have none
        Workspace_Layers_Module.DisplayTextSpecByLayer(NewLayer.LayerID).AppliedJctTags.Clear()
        Workspace_Layers_Module.DisplayTextSpecByLayer(NewLayer.LayerID).AppliedPipeTags.Clear()

        'Now create a list of the nodes and pipes
        Dim PipeListToEdit As New List(Of Integer)
        Dim JctListToEdit As New List(Of Integer)
        ' One temporary pipe object and one junction object are reused to parse every row;
        ' ThisIsATempObj is set again before each parse.
        Dim PipeObjTemp As New Pipe_Cls
        Dim JctObjTemp As New JunctionCommon
        Dim DataStr As String

        'Now set the selected params for this layer since this will be converted from an imported analysis
        Workspace_Layers_Module.CurrentPipeSelectedParameters.Clear()
        Workspace_Layers_Module.CurrentJctSelectedParameters.Clear()
        'To only add each once, go through the lists and put the name info in
        For Each ParamItem As ParameterCombination In ListToConvert
            ' Routing goes by the upper-cased enum name, e.g. paramGroupSlurryTransient becomes
            ' "PARAMGROUPSLURRYTRANSIENT", which contains SLURRY, so it goes to the pipe list;
            ' paramGroupJct contains none of the three words and falls to the junction branch.
            If ParamItem.Group.ToString.ToUpper.Contains("PIPE") Or ParamItem.Group.ToString.ToUpper.Contains("FORCES") Or ParamItem.Group.ToString.ToUpper.Contains("SLURRY") Then
                Dim NewParamItemToAdd As ParameterCombination
                'Check to see if this is an "x at point" parameter
                If IsNameParam(ParamItem.Group, ParamItem.ID) Then
                    'If so, need to convert it to this parameter since the other is converted to this one
                    NewParamItemToAdd = New ParameterCombination(OutputParamGroupEnum.paramGroupPipeSpecial, 1, ParamItem.Units)
                Else
                    ' A parameter that is not an "at point" one keeps its group, ID and units as
                    ' imported.
                    NewParamItemToAdd = ParamItem
                End If
                ' Contains uses ParameterCombination's equality, so combinations judged equal,
                ' including several "at point" parameters that map to the same special entry, are
                ' added once.
                If Not CurrentPipeSelectedParameters.Contains(NewParamItemToAdd) Then CurrentPipeSelectedParameters.Add(NewParamItemToAdd)
            Else
                ' Only the listed junction, pump, valve, heat exchanger and tank groups are kept;
                ' any other group that reaches this branch, such as paramGroupJctSpecial, is
                ' dropped without notice.
                Select Case ParamItem.Group
                    Case OutputParamGroupEnum.paramGroupJct, OutputParamGroupEnum.paramGroupJctTransient, OutputParamGroupEnum.paramGroupPmpSmry, OutputParamGroupEnum.paramGroupPmpTransient, OutputParamGroupEnum.paramGroupValveSmry, OutputParamGroupEnum.paramGroupValveTransient, OutputParamGroupEnum.paramGroupHexSmry, OutputParamGroupEnum.paramGroupHexTransient, OutputParamGroupEnum.paramGroupTankSmry, OutputParamGroupEnum.paramGroupTankTransient
                        Dim NewParamItemToAdd As ParameterCombination
                        'Check to see if this is an "x at point" parameter
                        If IsNameParam(ParamItem.Group, ParamItem.ID) Then
                            'If so, need to convert it to this parameter since the other is converted to this one
                            NewParamItemToAdd = New ParameterCombination(OutputParamGroupEnum.paramGroupJctSpecial, 1, ParamItem.Units)
                        Else
                            ' The imported junction parameter is used unchanged when it is not an
                            ' "at point" one.
                            NewParamItemToAdd = ParamItem
                        End If
                        ' As for pipes, an equal combination already in the list is not added
                        ' again.
                        If Not CurrentJctSelectedParameters.Contains(NewParamItemToAdd) Then CurrentJctSelectedParameters.Add(NewParamItemToAdd)
                End Select
            End If
        Next

        'Loop thorugh all the scenario objects and add the tags to the list
        For S As Integer = 1 To ScenarioMgr.NumScenarios

            For I As Integer = 0 To ScenarioMgr.Scenario(S).NumScenarioPipes - 1
                DataStr = ScenarioMgr.Scenario(S).ScenarioPipeListData(I, False)
                ' Rows with an empty run of fields, a leading or trailing comma, or a DELETED
                ' prefix are skipped before parsing. For example, a row beginning "DELETED" never
                ' reaches ParseData.
                If DataStr.Contains(",,,") Or DataStr.StartsWith(",") Or DataStr.EndsWith(",") Or DataStr.StartsWith("DELETED") Then Continue For
                PipeObjTemp.ThisIsATempObj = True
                ' Parsing with the current app number fills Number on the reused temp object; only
                ' Number is read afterwards.
                PipeObjTemp.ParseData(DataStr, appNumbers.appNumberCurrent, 0)
                ' A pipe present in several scenarios is tagged once, because the list check keeps
                ' its number from being added to AppliedPipeTags a second time.
                If Not PipeListToEdit.Contains(PipeObjTemp.Number) Then
                    PipeListToEdit.Add(PipeObjTemp.Number)
                    'Need to add to the pipe list so it will show
                    Workspace_Layers_Module.DisplayTextSpecByLayer(NewLayer.LayerID).AppliedPipeTags.Add(PipeObjTemp.Number, New Workspace_Layers_Module.ObjectDisplayText(True, PipeObjTemp.Number))
                End If

            Next

            For I As Integer = 0 To ScenarioMgr.Scenario(S).NumScenarioJcts - 1
                DataStr = ScenarioMgr.Scenario(S).ScenarioJctListData(I, False)
                ' Same row filter as for pipes, so malformed or deleted junction rows are ignored.
                If DataStr.Contains(",,,") Or DataStr.StartsWith(",") Or DataStr.EndsWith(",") Or DataStr.StartsWith("DELETED") Then Continue For
                JctObjTemp.ThisIsATempObj = True
                JctObjTemp.ParseData(DataStr, True, appNumbers.appNumberCurrent, 0, -1)
                ' A junction number is added to AppliedJctTags only the first time it is seen
                ' across all scenarios.
                If Not JctListToEdit.Contains(JctObjTemp.Number) Then
                    JctListToEdit.Add(JctObjTemp.Number)
                    'Need to add to the jct list so it will show
                    Workspace_Layers_Module.DisplayTextSpecByLayer(NewLayer.LayerID).AppliedJctTags.Add(JctObjTemp.Number, New Workspace_Layers_Module.ObjectDisplayText(True, JctObjTemp.Number))
                End If
            Next
        Next

        'How at this point there are pipe and jct tags
        Workspace_Layers_Module.LayerUpdateSelectedTextParameters(Workspace_Layers_Module.LayerDisplayTextSyncType.CurrentAppliedObjects, NewLayer.LayerID, False, False)
        ' Marks the conversion as done once the layer's text parameters have been synced to the
        ' collected objects.
        ConvertedVRParamLayerCreated = True
    End Sub

#Region "UDT Definitions"

    ''' <summary>
    ''' Declared without New, so it stays Nothing until code elsewhere assigns a dictionary.
    ''' </summary>
    Friend ConvertedAlertIDs As Dictionary(Of Integer, List(Of Integer))

    Friend SystemData As SystemProperties
    Friend SolutionData As SolutionInfo
    Friend OutputData As OutputStyle
    Friend ParameterData As ParameterSpecs
    Friend WorkspacePref As WorkspaceInfo
    Friend GeneralPref As GeneralPrefDef
    Friend SectioningData As SectioningProperties
    Friend TransientControl As TransientControlStyle
    Friend GuideSettings As GuideSettingsStruct

    Friend PFAParameters As PFAParamsStruct
    Friend ATKFMethodUndefined As Boolean 'TRUE iff user has yet to pick an ATKF Method

#End Region

    Friend NumCustomJcts As Integer
    Friend CustomJctObj() As CustomJct
    Friend NumCustomFluids As Integer
    Friend CustomFluidObj() As Fluid
    Friend NumSolidsObjs As Integer
    Friend SolidsObj() As Solid
    Friend PipeMaterialList() As PipeMaterial
    Friend NumberOfPipeMaterials As Integer
    Friend ScenarioMgr As ScenarioManager
    Friend PipeTagRegister As TagRegistry
    Friend JctTagRegister As TagRegistry
    Friend Bookmarks As Bookmark
    Friend WkspGroups As GroupManager
    Friend GroupMasterRegistry As GroupManager
    Friend NumberOfComponentTypes() As Integer
    ''' <summary>
    ''' Per-group output parameter tables returned by GetOutputParamGroupFromGroupNumber.
    ''' CostReportOutputParams, PipeInternalParams and JctTransGraphOutputParams have no case there
    ''' and are not reachable through it.
    ''' </summary>
    Friend PipeOutputParams() As OutputParameter
    Friend JctOutputParams() As OutputParameter
    Friend PipeTransOutputParams() As OutputParameter
    Friend JctTransOutputParams() As OutputParameter
    Friend PumpSumOutputParams() As OutputParameter
    Friend HexSumOutputParams() As OutputParameter
    Friend HexTransSumOutputParams() As OutputParameter
    Friend ValveSumOutputParams() As OutputParameter
    Friend JctTransGraphOutputParams() As OutputParameter
    Friend PumpTransSumOutputParams() As OutputParameter
    Friend ValveTransSumOutputParams() As OutputParameter
    Friend TankSumOutputParams() As OutputParameter
    Friend TankTransSumOutputParams() As OutputParameter
    Friend PipeOptOutputParams() As OutputParameter
    Friend CostReportOutputParams() As OutputParameter
    Friend PipeHTOutputParams() As OutputParameter
    Friend SlurryOutputParams() As OutputParameter
    Friend SlurryTransOutputParams() As OutputParameter
    Friend PipeInternalParams() As OutputParameter
    Friend ForceSumOutputParams() As OutputParameter
    Friend PipeSpecialParams() As OutputParameter
    Friend JctSpecialParams() As OutputParameter
    Friend JctConnectNumberUndoArray() As Integer
    Friend JctDefineUndoArray() As Integer
    Friend PipeDefineUndoArray() As Integer
    ''' <summary>
    ''' NumJctDeltas is kept alongside JctDeltas as a separate count.
    ''' </summary>
    Friend JctDeltas() As JctDeltaType
    Friend NumJctDeltas As Integer
    Friend AddLossMgr As CAddLossMgr
    Friend NumPipeLossProgramData As Integer
    Friend AddLossDefs As AddLossType
    Friend NumDatabases As Integer
    Friend NumStaticDatabases As Integer
    Friend DatabaseObj() As DatabaseObject
    Friend RawDataManager As RawDataSetMgr

    ''' <summary>
    ''' Returns False when a parameter group cannot be used with the given app and the enabled
    ''' add-on flags, and True otherwise. Example: with CurrentAppNum = appNumberArrow and
    ''' XTSEnabled False, paramGroupPmpTransient returns False, while paramGroupPipe passes every
    ''' check and returns True.
    ''' </summary>
    Public Function CheckModulesForUserDefaultParamGroup(ParamGroup As OutputParamGroupEnum, CurrentAppNum As appNumbers) As Boolean
        'transient groups
        If (CurrentAppNum = appNumbers.appNumberFathom Or CurrentAppNum = appNumbers.appNumberArrow) AndAlso Not GlobalDeclarations.XTSEnabled Then 'transient groups
            Select Case ParamGroup
                Case OutputParamGroupEnum.paramGroupPipeTransient, OutputParamGroupEnum.paramGroupJctTransient, OutputParamGroupEnum.paramGroupPmpTransient, OutputParamGroupEnum.paramGroupValveTransient, OutputParamGroupEnum.paramGroupHexTransient, OutputParamGroupEnum.paramGroupTankTransient
                    Return False
            End Select
        End If
        'pipe sizing
        If (CurrentAppNum = appNumbers.appNumberFathom Or CurrentAppNum = appNumbers.appNumberArrow) AndAlso Not GlobalDeclarations.ANSEnabled Then
            If ParamGroup = OutputParamGroupEnum.paramGroupPipeSizing Then Return False
        End If
        'slurry groups
        If (CurrentAppNum = appNumbers.appNumberFathom Or CurrentAppNum = appNumbers.appNumberImpulse) AndAlso Not GlobalDeclarations.SSLEnabled Then 'slurry groups
            If ParamGroup = OutputParamGroupEnum.paramGroupSlurry OrElse ParamGroup = OutputParamGroupEnum.paramGroupSlurryTransient Then Return False
        End If
        'Pipe HT group
        If Not Output_Mod.IsHeatTransferModeled() Then
            If ParamGroup = OutputParamGroupEnum.paramGroupPipeHT Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the module's own array for the group, not a copy, so element changes made through
    ''' the result change the shared table; the result is Nothing if that array has not been
    ''' assigned yet. Groups with no case get a new empty array.
    ''' </summary>
    Friend Function GetOutputParamGroupFromGroupNumber(OutputParamGroup As OutputParamGroupEnum) As OutputParameter()
        Select Case OutputParamGroup
            Case OutputParamGroupEnum.paramGroupPipe
                Return PipeOutputParams
            Case OutputParamGroupEnum.paramGroupPipeTransient
                Return PipeTransOutputParams
            Case OutputParamGroupEnum.paramGroupPipeHT
                Return PipeHTOutputParams
            Case OutputParamGroupEnum.paramGroupPipeSizing
                Return PipeOptOutputParams
            Case OutputParamGroupEnum.paramGroupSlurry
                Return SlurryOutputParams
            Case OutputParamGroupEnum.paramGroupSlurryTransient
                Return SlurryTransOutputParams
            Case OutputParamGroupEnum.paramGroupForces
                Return ForceSumOutputParams
            Case OutputParamGroupEnum.paramGroupJct
                Return JctOutputParams
            Case OutputParamGroupEnum.paramGroupJctTransient
                Return JctTransOutputParams
            Case OutputParamGroupEnum.paramGroupPmpSmry
                Return PumpSumOutputParams
            Case OutputParamGroupEnum.paramGroupPmpTransient
                Return PumpTransSumOutputParams
            Case OutputParamGroupEnum.paramGroupValveSmry
                Return ValveSumOutputParams
            Case OutputParamGroupEnum.paramGroupValveTransient
                Return ValveTransSumOutputParams
            Case OutputParamGroupEnum.paramGroupHexSmry
                Return HexSumOutputParams
            Case OutputParamGroupEnum.paramGroupHexTransient
                Return HexTransSumOutputParams
            Case OutputParamGroupEnum.paramGroupTankSmry
                Return TankSumOutputParams
            Case OutputParamGroupEnum.paramGroupTankTransient
                Return TankTransSumOutputParams
            Case OutputParamGroupEnum.paramGroupPipeSpecial
                Return PipeSpecialParams
            Case OutputParamGroupEnum.paramGroupJctSpecial
                Return JctSpecialParams
            Case Else
                Return New OutputParameter() {}
        End Select
    End Function

    ''' <summary>
    ''' Returns the display-order array held in OutputData for the group. The special pipe and
    ''' junction groups have no display order here and, like unknown groups, get a new empty array.
    ''' </summary>
    Private Function GetOutputDisplayOrderGroupFromGroupNumber(OutputParamGroup As OutputParamGroupEnum) As OutputDisplayStruct()
        With OutputData
            Select Case OutputParamGroup
                Case OutputParamGroupEnum.paramGroupPipe
                    Return .DisplayOrderPipe
                Case OutputParamGroupEnum.paramGroupPipeTransient
                    Return .DisplayOrderPipeTrans
                Case OutputParamGroupEnum.paramGroupPipeHT
                    Return .DisplayOrderPipeHT
                Case OutputParamGroupEnum.paramGroupPipeSizing
                    Return .DisplayOrderPipeOpt
                Case OutputParamGroupEnum.paramGroupSlurry
                    Return .DisplayOrderSlurry
                Case OutputParamGroupEnum.paramGroupSlurryTransient
                    Return .DisplayOrderSlurryTrans
                Case OutputParamGroupEnum.paramGroupForces
                    Return .DisplayOrderForceSum
                Case OutputParamGroupEnum.paramGroupJct
                    Return .DisplayOrderJct
                Case OutputParamGroupEnum.paramGroupJctTransient
                    Return .DisplayOrderJctTrans
                Case OutputParamGroupEnum.paramGroupPmpSmry
                    Return .DisplayOrderPumpSum
                Case OutputParamGroupEnum.paramGroupPmpTransient
                    Return .DisplayOrderPumpTrans
                Case OutputParamGroupEnum.paramGroupValveSmry
                    Return .DisplayOrderValveSum
                Case OutputParamGroupEnum.paramGroupValveTransient
                    Return .DisplayOrderValveTrans
                Case OutputParamGroupEnum.paramGroupHexSmry
                    Return .DisplayOrderHexSum
                Case OutputParamGroupEnum.paramGroupHexTransient
                    Return .DisplayOrderHexTrans
                Case OutputParamGroupEnum.paramGroupTankSmry
                    Return .DisplayOrderTankSum
                Case OutputParamGroupEnum.paramGroupTankTransient
                    Return .DisplayOrderTankTrans
                Case Else
                    Return New OutputDisplayStruct() {}
            End Select
        End With
    End Function

    ''' <summary>
    ''' Returns the label for a group. For app numbers 6 and 20 the pump groups read
    ''' "Compressor/Fan" and the tank groups "Tank"; for other apps they read "Pump" and
    ''' "Reservoir". Unknown groups return "".
    ''' </summary>
    Friend Function GetOutputGroupNameFromGroupNumber(OutputParamGroup As OutputParamGroupEnum) As String
        Select Case OutputParamGroup
            Case OutputParamGroupEnum.paramGroupPipe
                Return "Pipe"
            Case OutputParamGroupEnum.paramGroupPipeTransient
                Return "Pipe Transient"
            Case OutputParamGroupEnum.paramGroupPipeHT
                Return "Pipe Heat Transfer"
            Case OutputParamGroupEnum.paramGroupPipeSizing
                Return "Pipe Sizing"
            Case OutputParamGroupEnum.paramGroupSlurry
                Return "Pipe Slurry"
            Case OutputParamGroupEnum.paramGroupSlurryTransient
                Return "Pipe Slurry Transient"
            Case OutputParamGroupEnum.paramGroupForces
                Return "Pipe Forces"
            Case OutputParamGroupEnum.paramGroupJct
                Return "Junction"
            Case OutputParamGroupEnum.paramGroupJctTransient
                Return "Junction Transient"
            Case OutputParamGroupEnum.paramGroupPmpSmry
                ' GetAppNumber is called up to twice per check; both calls must return the same
                ' value for the label to be consistent.
                If Common_Mod.GetAppNumber() = 6 Or Common_Mod.GetAppNumber() = 20 Then Return "Compressor/Fan"
                Return "Pump"
            Case OutputParamGroupEnum.paramGroupPmpTransient
                If Common_Mod.GetAppNumber() = 6 Or Common_Mod.GetAppNumber() = 20 Then Return "Compressor/Fan Transient"
                Return "Pump Transient"
            Case OutputParamGroupEnum.paramGroupValveSmry
                Return "Valve"
            Case OutputParamGroupEnum.paramGroupValveTransient
                Return "Valve Transient"
            Case OutputParamGroupEnum.paramGroupHexSmry
                Return "Heat Exchanger"
            Case OutputParamGroupEnum.paramGroupHexTransient
                Return "Heat Exchanger Transient"
            Case OutputParamGroupEnum.paramGroupTankSmry
                If Common_Mod.GetAppNumber() = 6 Or Common_Mod.GetAppNumber() = 20 Then Return "Tank"
                Return "Reservoir"
            Case OutputParamGroupEnum.paramGroupTankTransient
                If Common_Mod.GetAppNumber() = 6 Or Common_Mod.GetAppNumber() = 20 Then Return "Tank Transient"
                Return "Reservoir Transient"
            Case OutputParamGroupEnum.paramGroupPipeSpecial
                Return "Pipe Common"
            Case OutputParamGroupEnum.paramGroupJctSpecial
                Return "Junction Common"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Converts a junction type number read from another app's file: 15 becomes GENCOMP, 18 and 27
    ''' become BRANCH. Any other number is kept if Version.IsJctTypeValidForApp accepts it, and
    ''' otherwise falls back to BRANCH. Example: 27 returns BRANCH before the validity check is
    ''' reached.
    ''' </summary>
    Friend Function GetJctTypeFromOtherApp(ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single, ByRef OtherAppJctType As Integer) As Object
        Select Case OtherAppJctType
            Case 15
                Return JunctionTypeEnum.GENCOMP
            Case 18, 27
                Return JunctionTypeEnum.BRANCH
        End Select
        If Version.IsJctTypeValidForApp(OtherAppJctType) Then
            Return OtherAppJctType
        Else
            Return JunctionTypeEnum.BRANCH
        End If
    End Function

    ''' <summary>
    ''' Reads the first field of an object data string as an integer junction type. For a string
    ''' starting with "DELETED", reading starts at position 9 instead of 1, so the type field is
    ''' still found.
    ''' </summary>
    Friend Function GetObjJctType(ByRef DataString As String) As Integer
        ' Errors are skipped only in EXE_Mode; in other modes an exception from parsing propagates
        ' to the caller.
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If
        Dim TempStr As String
        Dim StartPos As Integer
        Dim SepType As Integer = 0
        StartPos = 1
        If DataString.StartsWith("DELETED") Then
            StartPos = 9
        Else
            StartPos = 1
        End If
        Dim EndPos As Integer
        ' GetStringData reads the field that begins at StartPos into TempStr, and CInteger then
        ' converts that text to the returned number.
        GetStringData(DataString, StartPos, SepType, TempStr, EndPos, True)
        Return CInteger(TempStr, False)
    End Function

#Region "Load Defaults"

    ''' <summary>
    ''' These shared objects are created once, when the module is first used, and are not rebuilt by
    ''' the default loaders below.
    ''' </summary>
    Friend MDPref As New ModelDataPref
    Friend WorkspaceLabelsPref As New WorkspaceLabelDefaults
    Friend GraphParameters As New GraphParamSelection(False)
    Friend AnnotationMgr As New AnnotationMgr_Cls()
    Friend DesignAlertMgr As New DesignAlertMgr_Cls()
    ''' <summary>
    ''' An upper bound of 29 gives 30 elements, indexed 0 through 29.
    ''' </summary>
    Friend ToolboxData(29) As ToolboxInfo

    ''' <summary>
    ''' Resets GeneralPref to its defaults and also resets two globals, GraphMaxTotalPoints and
    ''' VariableGUsed. Because LoadTransientControlDefaults copies CavitationPressureType from
    ''' GeneralPref, this should run first if both are reset together.
    ''' </summary>
    Friend Sub LoadGeneralPrefDefaults(Optional ByRef FromStartup As Boolean = False)
        With GeneralPref
            .AutoSave = 0
            .AutoSaveMinutes = 10
            .RecoveryFileEnabled = True
            .RecoveryFileMinutes = 5
            ' When called at startup, the auto-save object is not told to stop; every other call
            ' stops it.
            If Not FromStartup Then GlobalDeclarations.AutoSaveObj.StopAutoSave()
            .NumBackups = 3
            .DefaultFolder = "None"
            .NumDefaultFolders = 0
            ' Folder, database and backup location arrays are set to Nothing with their counts set
            ' to 0, so readers must check the count before indexing.
            .DefaultFolders = Nothing
            ' Example: ComplexityLevel 50 sets SaveLastScenario and PromptWhenOpening to -1, while
            ' 100 or more sets both to 0.
            If GlobalDeclarations.ComplexityLevel < 100 Then
                .SaveLastScenario = -1
                .PromptWhenOpening = -1
            Else
                .SaveLastScenario = 0
                .PromptWhenOpening = 0
            End If
            .NumDatabaseLocations = 0
            .DatabaseLocations = Nothing
            .NumBackupLocations = 0
            .BackupLocations = Nothing
            .FilesInUnicode = False
            .ShowNewVersionWelcomeAtStartup = -1
            .ShowVisualReportWindow = True
            .ShowStartUpWindow = True
            .MaxDataPointsInTables = 100
            .ConfirmClearOutput = -1
            .HighlightRequired = True
            .HighlightColor = Color.LightCyan
            GlobalDeclarations.GraphMaxTotalPoints = 500000
            .WaterhammerAssistantEachRun = -1
            .CavitationPressureType = StagStaticTypeEnum.StagnationType
            .ShowSectioningDetails = 0
            .ExtrapolateData = 0
            .NumFlashes = 20
            .EnterToCloseForm = False
            .ShowOrthoTips = True
            .ShowForceSetSummaryMessage = True
            .AlwaysSaveTransientJctData = True
            .GraphAnimationFilePreference = "MP4"
            .NFPAAccessMode = NFPAmodeEnum.NFPAmodeUnavailable
            .NFPAHWValue = 120
            .NFPAAmbientPressure = 1
            .NFPAAmbientPressureUnits = "atm"
            .LockAfterRun = False
            .ScenCompareShowAllObjs = True
            .ScenCompareShowAllParams = False
            .ScenCompareColorDifferences = False
        End With
        GlobalDeclarations.VariableGUsed = False
    End Sub

    ''' <summary>
    ''' Sets the graph guide to show automatically, then hands the shared GuideSettings to
    ''' SetGuideColorDefaults for its colors.
    ''' </summary>
    Friend Sub LoadGuideSettingsDefaults(Optional ByRef FromStartup As Boolean = False)
        With GuideSettings
            .AutoShowGraphGuide = True
            SetGuideColorDefaults(GuideSettings)
        End With
    End Sub

#End Region

#Region "Load Transient/PFA Defaults"

    ''' <summary>
    ''' Fills the passed transient structure with defaults. It reads ParameterData.PreferredUnits(4)
    ''' and GeneralPref.CavitationPressureType, so both must be loaded before this runs.
    ''' </summary>
    Friend Sub LoadTransientControlDefaults(ByRef LocalUDT As TransientControlStyle)
        LocalUDT.StartTime = 0
        LocalUDT.StopTime = -1
        LocalUDT.TimeUnits = "seconds"
        ' TimeUnits must be set first because the seconds values are derived from it: StartTime 0
        ' gives 0 seconds, and StopTime -1 gives -1 times the conversion factor for "seconds".
        LocalUDT.StartTimeSeconds = LocalUDT.StartTime * Units_Mod.Convert_To_seconds(LocalUDT.TimeUnits)
        LocalUDT.StopTimeSeconds = LocalUDT.StopTime * Units_Mod.Convert_To_seconds(LocalUDT.TimeUnits)
        LocalUDT.Frequency = 1
        LocalUDT.CavitationModel = 1
        LocalUDT.TransientFrictionModel = transientFrictionModelEnum.TV_Simple
        LocalUDT.UseThreads = -1
        LocalUDT.NumPipeCalcThreads = 2
        LocalUDT.NumPipeTransientThreads = 4
        LocalUDT.StopOnArtificialTransient = -1
        LocalUDT.ArtificialTransientCriteria = 0.5
        LocalUDT.ArtificialTransientMinFlowCriteria = 0
        LocalUDT.ArtificialTransientMinFlowCriteriaUnits = ParameterData.PreferredUnits(4)
        LocalUDT.TotalTimeSteps = 0
        LocalUDT.PSI = 0.5
        LocalUDT.VoidFraction = 0.0000001
        LocalUDT.VoidFractionReferencePressure = 1
        LocalUDT.VoidFractionReferencePressureUnits = "atm"
        ' The reference pressure of 1 in "atm" is converted to psia, so
        ' VoidFractionReferencePressure and its units must be set before this line.
        LocalUDT.VoidReferencePressurePSIA = Units_Mod.ConvertPressure(LocalUDT.VoidFractionReferencePressure, LocalUDT.VoidFractionReferencePressureUnits, "psia", -1)
        LocalUDT.CavitationPressureType = GeneralPref.CavitationPressureType
        LocalUDT.AirValveRelax = -1
        LocalUDT.AirValveTol = -1
        LocalUDT.AirValveMaxIter = -1
        LocalUDT.AllowSubAtmosphericAirValve = False
        LocalUDT.PumpStartRelax = -1
        LocalUDT.PumpTripRelax = -1
        LocalUDT.ReliefValveRelax = -1
        LocalUDT.ShowUpDownProfileValues = False
        LocalUDT.NumDecelPoints = 10
        LocalUDT.AllowNegativeDP = False
        LocalUDT.ShowForceComponentsCheckboxes = False
        LocalUDT.UseDirectOverallReactionMethod = False
        LocalUDT.CheckpointWriteAtEndOfRun = True
        LocalUDT.CheckpointOnErrorFileLimit = 5
        ' Three checkpoint triggers default to Never; only the final-steps trigger is on, set to
        ' OnError with a count of 3. Text turns these values into labels.
        LocalUDT.CheckpointCreateAtTimeOpt = CheckpointDiagFreq.Never
        LocalUDT.CheckpointSpecifiedTime = 0
        LocalUDT.CheckpointSpecifiedTimeUnits = "seconds"
        LocalUDT.CheckpointCreateAtStepOpt = CheckpointDiagFreq.Never
        LocalUDT.CheckpointSpecifiedStep = 1
        LocalUDT.CheckpointCreateAtPeriodicStepOpt = CheckpointDiagFreq.Never
        LocalUDT.CheckpointSpecifiedStepInterval = 100
        LocalUDT.CheckpointCreateForFinalStepsOpt = CheckpointDiagFreq.OnError
        LocalUDT.CheckpointSpecifiedFinalStepCount = 3
    End Sub

    ''' <summary>
    ''' Fills the passed PFA structure with defaults, after InitializeDataTable has set up its data
    ''' table. Many numeric fields use -1 or 0 with units of "None".
    ''' </summary>
    Friend Sub LoadPFAParameterDefaults(ByRef LocalUDT As PFAParamsStruct)
        LocalUDT.InitializeDataTable()
        LocalUDT.PFAPulseLocationTag = 0
        LocalUDT.PFAPulseStartTime = 0
        LocalUDT.PFAPulseStartTimeUnits = "None"
        LocalUDT.PFAPulseMagnitudeType = 0
        LocalUDT.PFAUserPulseMagnitudeValue = -1
        LocalUDT.PFAPulseMagnitudeUnits = "None"
        LocalUDT.PFAPulseMagnitudeValue = -1
        LocalUDT.PFAPulseSource = PFAPulseSourceEnum.PFAPulseSourcePDPump
        LocalUDT.PFAPumpNumHeads = -1
        LocalUDT.PFAPumpSpeed = -1
        LocalUDT.PFAPumpSpeedBuffer = 15
        LocalUDT.PFAUseFiltering = True
        LocalUDT.PFAFilterType = 1
        LocalUDT.PFAFilterOrder = 10
        LocalUDT.PFAFilterRipple = 1
        ' The cutoff frequency type is set only for app numbers 9 and 20; for any other app it
        ' keeps whatever value the structure already had.
        If Common_Mod.GetAppNumber() = 9 Then
            LocalUDT.PFACutoffFequencyType = pfacutofftypeEnum.pfacutofftypePDPump
        ElseIf Common_Mod.GetAppNumber() = 20 Then
            LocalUDT.PFACutoffFequencyType = pfacutofftypeEnum.pfacutofftypeUser
        End If
        LocalUDT.PFACutoffFrequency = -1
        LocalUDT.PFAPumpMinRPM = 0
        LocalUDT.PFAPumpMinRPMUnits = "None"
        LocalUDT.PFAPumpBore = 0
        LocalUDT.PFAPumpBoreUnits = "None"
        LocalUDT.PFAPumpStroke = 0
        LocalUDT.PFAPumpStrokeUnits = "None"
        LocalUDT.PFAPumpRodLength = 0
        LocalUDT.PFAPumpRodLengthUnits = "None"
        LocalUDT.PFAPumpClearance = 0
        LocalUDT.PFAPumpClearanceUnits = "None"
        LocalUDT.PFAPumpSuctionPress = 0
        LocalUDT.PFAPumpSuctionPressUnits = "None"
        LocalUDT.PFAPumpDischargePress = 0
        LocalUDT.PFAPumpDischargePressUnits = "None"
        LocalUDT.PFAPhaseLag = 0
        LocalUDT.PFAScenarioRPM = 0
        LocalUDT.PFAScenarioFreq = 0
        LocalUDT.PFAUserRPM = -1
        LocalUDT.PFAGraphFrequencyResolution = "None"
        LocalUDT.PFASteadyStatePulsationTolerance = 0.00001
    End Sub

#End Region
    ''' <summary>
    ''' Shared flag that code elsewhere can set while an import is running; it starts as False.
    ''' </summary>
    Public IsImportInProgress As Boolean = False

End Module
