Imports System.IO
Imports System.Windows.Forms

Imports DevExpress.Utils

Imports NationalInstruments
Imports System.Text
Imports System.Data
Imports System.Runtime.InteropServices

Imports EGIS.ShapeFileLib
Imports DevExpress.XtraCharts

Imports FileAccess = System.IO.FileAccess

Partial Module Workspace_Layers_Module

    Friend Sub SaveAllLayers(ByRef StreamWriter As System.IO.StreamWriter)
        Try
            Dim SBuilder As New System.Text.StringBuilder
            Dim SDict As New SortedDictionary(Of Integer, String)
            Dim DataString As String = ""

            SBuilder.AppendLine("")
            SBuilder.AppendLine("[Layer]")
            SBuilder.AppendLine("Version=1")
            SBuilder.AppendLine("")
            'LayerDataTable
            SDict = SaveLayerTable(New DataView(WorkspaceLayersDS.Layer, "", "layersort desc", System.Data.DataViewRowState.CurrentRows))
            ' The Layer table is saved in descending layersort order. The two child tables below
            ' are saved in the table's own row order.
            SBuilder.AppendLine("LayerCount=" & SDict.Count)
            For Each TempStr As String In SDict.Values
                SBuilder.AppendLine(TempStr)
            Next
            'LayerSettingPipesJunctionsDataTable
            SDict = SaveLayerTable(New DataView(WorkspaceLayersDS.LayerSettingPipesJunctions))
            SBuilder.AppendLine("")
            SBuilder.AppendLine("LayerSettingPipesJunctionsCount=" & SDict.Count)
            For Each TempStr As String In SDict.Values
                SBuilder.AppendLine(TempStr)
            Next
            'LayerObjectDataTable
            SDict = SaveLayerTable(New DataView(WorkspaceLayersDS.LayerObject))
            SBuilder.AppendLine("")
            SBuilder.AppendLine("LayerObjectCount=" & SDict.Count)
            For Each TempStr As String In SDict.Values
                SBuilder.AppendLine(TempStr)
            Next
            SBuilder.AppendLine("")

            'Now breaking the layers into two categories and doing Display Text Complicated Spreadsheet lines accordingly

            Dim DataLayers As New List(Of Integer)
            Dim ResultsLayers As New List(Of Integer)

            For Each tempLayer As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer.Rows
                If tempLayer.LayerCategory = LayerCategoryEnum.GeneralModelData Then
                    DataLayers.Add(tempLayer.LayerID)
                Else
                    ResultsLayers.Add(tempLayer.LayerID)
                End If
            Next

            SBuilder.AppendLine("")
            ' One line per GeneralModelData layer, keyed by the bare LayerID. ReadAllLayers reads
            ' this many lines and picks each ID by position in its own DataLayers list.
            SBuilder.AppendLine("LayerDisplayTextSelectedParameters=" & DataLayers.Count)
            For Each tempLayerID As Integer In DataLayers
                If DisplayTextSpecByLayer.ContainsKey(tempLayerID) Then
                    ' Append leaves the line open after "ID=", so the spec's writer supplies the
                    ' rest of the line.
                    SBuilder.Append(tempLayerID & "=")
                    DisplayTextSpecByLayer(tempLayerID).WriteSelectedParamsToFile(SBuilder)
                Else
                    ' A layer without a spec still gets a line, so the count above matches the
                    ' lines written.
                    SBuilder.AppendLine(tempLayerID & "=:")
                End If
            Next
            SBuilder.AppendLine("")
            SBuilder.AppendLine("LayerDisplayTextAppliedObjects=" & DataLayers.Count)
            For Each tempLayerID As Integer In DataLayers
                If DisplayTextSpecByLayer.ContainsKey(tempLayerID) Then
                    SBuilder.Append(tempLayerID & "=")
                    DisplayTextSpecByLayer(tempLayerID).WriteAppliedObjectsToFile(SBuilder)
                Else
                    ' This is the placeholder for a data layer with no display-text spec, keeping
                    ' one line per data layer.
                    SBuilder.AppendLine(tempLayerID & "=-1|:")
                End If
            Next


            SBuilder.AppendLine("")
            SBuilder.AppendLine("LayerColorMapSettings=" & ResultsLayers.Count)
            For Each LayerID As Integer In ResultsLayers
                If ColorMapInfoByLayer.ContainsKey(LayerID) Then
                    SBuilder.Append(LayerID & "=")
                    ColorMapInfoByLayer(LayerID).WriteToFile(SBuilder)
                Else
                    ' A results layer without color-map info gets an empty value, so every results
                    ' layer has a line.
                    SBuilder.AppendLine(LayerID & "=")
                End If
            Next

            SBuilder.AppendLine("")
            ' ReadAllLayers falls back to 0 if this key is missing.
            SBuilder.AppendLine("NextPresetID=" & NextPresetID)
            SBuilder.AppendLine("NumberOfSnapshots=" & LayerSnapshotList.Count)
            ' Numbering starts at 1 to match the "Snapshot" & n keys ReadAllLayers reads back.
            Dim SeqNum As Integer = 1
            For Each tempSnapshot As LayerSnapshot In LayerSnapshotList
                SBuilder.AppendLine(tempSnapshot.GetSnapshotFileWriteLine(SeqNum))
                SeqNum += 1
            Next
            SBuilder.AppendLine("")

            'Now saving global layer settings
            GlobalLayerSettings.WriteToFile(SBuilder)

            ' Everything is built in memory first, so on an exception nothing from this section
            ' reaches the stream; the catch only reports it.
            StreamWriter.WriteLine(SBuilder.ToString)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Builds one entry per run of rows with the same LayerID, keyed 1, 2, 3... to match the
    ''' "TableName" &amp; n keys ReadAllLayers looks up. Columns are joined with ";" and rows with
    ''' ","; for example, two rows of layer 4 in a three-column LayerObject table give
    ''' "LayerObject1=4;a;b,4;c;d". An empty view returns an empty dictionary, so the count line
    ''' reads 0.
    ''' </summary>
    Public Function SaveLayerTable(ByVal DV As DataView) As SortedDictionary(Of Integer, String)
        Dim SDict As New SortedDictionary(Of Integer, String)
        Dim DataString As String = ""
        If DV.Count > 0 Then

            Dim LayerNum As Integer = CInt(DV(0).Item("LayerID"))
            DataString = ""

            For n As Integer = 0 To DV.Count - 1
                Dim tempRV As DataRowView = DV(n)
                ' Rows are grouped only while consecutive rows share a LayerID, so the view must
                ' keep each layer's rows together; otherwise one layer is written as several
                ' numbered entries.
                If LayerNum <> tempRV.Item("LayerID") Then
                    'New Layer for this Layer Table
                    SDict.Add(SDict.Count + 1, DV.Table.TableName & CStr(SDict.Count + 1) & "=" & DataString.Substring(0, DataString.Length - 1))
                    LayerNum = CInt(tempRV.Item("LayerID"))
                    DataString = ""
                End If

                For C As Integer = 0 To DV.Table.Columns.Count - 1
                    If C < DV.Table.Columns.Count - 1 Then
                        ' Every column goes through RemoveFluidComma. ReadAllLayers reverses it
                        ' with AddFluidComma only for the layer name column of the Layer table.
                        DataString &= RemoveFluidComma(tempRV(C).ToString, "", True) & ";"
                    Else
                        DataString &= RemoveFluidComma(tempRV(C).ToString, "", True) & ","
                    End If
                Next
            Next
            ' Every row ends with ",", so dropping the last character removes only the final row
            ' separator. DataString is never empty here because DV.Count > 0.
            SDict.Add(SDict.Count + 1, DV.Table.TableName & CStr(SDict.Count + 1) & "=" & DataString.Substring(0, DataString.Length - 1))
        End If 'end of If DV.Count > 0
        Return SDict
    End Function

    Friend Sub ReadAllLayers(ByRef FileNum As Integer, ByRef ErrLocation As String, Optional ByRef OnConversion As Boolean = False)
        Dim DummyLine As String

        Dim iVersion As Integer = 0
        Dim iCount As Integer = 0
        Dim sLine As String = ""
        Dim iNum As Integer = 0
        Dim iNum2 As Integer = 0
        Dim iNum3 As Integer = 0
        Dim NumRecords As Integer = 0
        Dim sKeyName As String = ""

        ' In EXE_Mode a runtime error skips to the next statement, so a malformed entry loses only
        ' that statement's work and reading continues.
        If EXE_Mode Then On Error Resume Next
        ErrLocation = ""

        'here will take care of layers
        Dim LayersByIDFromFile As New SortedDictionary(Of Integer, Workspace_Layers_DS.LayerRow)
        Dim ColorMapFileSettingsByLayerID As New SortedDictionary(Of Integer, String)
        Dim FormatSettingsByLayerID As New SortedDictionary(Of Integer, String)
        DummyLine = ""

        InitializeLayers(False, False)

        'Reading Layer Section
        sKeyName = "Version"
        GetInputLine(sKeyName, iCount, sLine, ErrLocation)
        iVersion = If(iCount > 0, CInteger(sLine, False), 0)

        'Reading Layer Section
        sKeyName = "LayerCount"
        GetInputLine(sKeyName, iCount, sLine, ErrLocation)
        iNum = If(iCount > 0, CInteger(sLine, False), 0)

        For iLoop As Integer = 1 To iNum
            DummyLine = "Layer" & iLoop.ToString
            GetInputLine(DummyLine, iCount, sLine, ErrLocation)
            If iCount > 0 Then
                Dim dummyline1 As String() = sLine.Split(","c)
                For Each TemporaryColumn As String In dummyline1
                    Dim RawLayerParams As String() = TemporaryColumn.Split(";"c)

                    ' Field order must match the column order SaveLayerTable wrote for the Layer
                    ' table. Only field 3, the name, is passed back through AddFluidComma.
                    Dim newLayerRow As Workspace_Layers_DS.LayerRow = WorkspaceLayersDS.Layer.AddLayerRow(CInt(RawLayerParams(0)), CInt(RawLayerParams(1)), CInt(RawLayerParams(2)), AddFluidComma(RawLayerParams(3), True), CBool(RawLayerParams(4)), CBool(RawLayerParams(5)))

                    ' A duplicate LayerID throws here. This dictionary is the parent lookup for
                    ' the two child tables read next, so the Layer section must be read first.
                    LayersByIDFromFile.Add(newLayerRow.LayerID, newLayerRow)
                Next
            End If
        Next

        sKeyName = "LayerSettingPipesJunctionsCount"
        GetInputLine(sKeyName, iCount, sLine, ErrLocation)
        iNum = If(iCount > 0, CInteger(sLine, False), 0)

        For iLoop As Integer = 1 To iNum
            DummyLine = "LayerSettingPipesJunctions" & iLoop.ToString
            GetInputLine(DummyLine, iCount, sLine, ErrLocation)
            If iCount > 0 Then
                Dim dummyline1 As String() = sLine.Split(","c)
                For Each TemporaryColumn As String In dummyline1
                    Dim RawLayerParams As String() = TemporaryColumn.Split(";"c)
                    ' A LayerID not present in the Layer section throws KeyNotFoundException on
                    ' this lookup.
                    WorkspaceLayersDS.LayerSettingPipesJunctions.AddLayerSettingPipesJunctionsRow(LayersByIDFromFile(CInt(RawLayerParams(0))), CInt(RawLayerParams(1)), CInt(RawLayerParams(2)), CInt(RawLayerParams(3)), CInt(RawLayerParams(4)))
                Next
            End If
        Next

        sKeyName = "LayerObjectCount"
        GetInputLine(sKeyName, iCount, sLine, ErrLocation)
        iNum = If(iCount > 0, CInteger(sLine, False), 0)

        For iLoop As Integer = 1 To iNum
            DummyLine = "LayerObject" & iLoop.ToString
            GetInputLine(DummyLine, iCount, sLine, ErrLocation)
            If iCount > 0 Then
                Dim dummyline1() As String = sLine.Split(","c)
                For Each TemporaryColumn As String In dummyline1
                    Dim RawLayerParams() As String = TemporaryColumn.Split(";"c)
                    ' A stored fill type of 0 is read as a color-map fill.
                    Dim TempFillType As Integer = CInt(RawLayerParams(4))
                    If TempFillType = 0 Then
                        TempFillType = LayerFillTypeEnum.FillTypeColorMap
                    End If
                    Dim tempShow As Boolean = True
                    ' The sixth field, the show flag, is optional. Entries with five fields
                    ' default to shown.
                    If RawLayerParams.Length > 5 Then
                        tempShow = CBool(RawLayerParams(5))
                    End If

                    WorkspaceLayersDS.LayerObject.AddLayerObjectRow(LayersByIDFromFile(CInt(RawLayerParams(0))), CInt(RawLayerParams(1)), CInt(RawLayerParams(2)), CInt(RawLayerParams(3)), TempFillType, tempShow)
                Next
            End If
        Next
        ' Marks all loaded rows as unchanged so they do not count as edits.
        WorkspaceLayersDS.AcceptChanges()


        'Now we need to break the layers into two categories for reading in the Complicated spreadsheet portions of the file
        Dim DataLayers As New List(Of Integer)
        Dim ResultsLayers As New List(Of Integer)

        For Each tempLayer As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer.Rows
            If tempLayer.LayerCategory = LayerCategoryEnum.GeneralModelData Then
                DataLayers.Add(tempLayer.LayerID)
            Else
                ResultsLayers.Add(tempLayer.LayerID)
            End If
        Next
        ' Every data layer gets an entry up front. A layer with no lines in the file still reaches
        ' LayerDisplayTextParseDataStrings, with Nothing as its value.
        Dim TempFormatString As Dictionary(Of Integer, Tuple(Of String, String)) = New Dictionary(Of Integer, Tuple(Of String, String))
        For Each LayerID As Integer In DataLayers
            TempFormatString.Add(LayerID, Nothing)
        Next

        Dim TempCol As Integer = -1
        sKeyName = "LayerDisplayTextSelectedParameters"
        GetInputLine(sKeyName, iCount, sLine, ErrLocation)
        If iCount > 0 Then
            iNum = CInteger(sLine, False)
            ' Keeps the position where the header was found, and each per-layer search starts from
            ' it. The bare layer-ID keys also appear in the other display-text section and in the
            ' color-map section.
            TempCol = iCount
        Else
            iNum = 0
        End If

        For iLoop As Integer = 1 To iNum
            iCount = TempCol
            ' Layer IDs are taken by position from DataLayers, so the count in the file must not
            ' exceed the number of GeneralModelData layers loaded above.
            Dim tempLayerID As Integer = DataLayers(iLoop - 1)
            DummyLine = CStr(tempLayerID)
            GetInputLine(DummyLine, iCount, sLine, ErrLocation)
            If iCount > 0 Then
                ' Item2 is filled from the applied-objects section below.
                TempFormatString(tempLayerID) = Tuple.Create(sLine, "")
            End If
        Next
        TempCol = -1
        sKeyName = "LayerDisplayTextAppliedObjects"
        GetInputLine(sKeyName, iCount, sLine, ErrLocation)
        If iCount > 0 Then
            iNum = CInteger(sLine, False)
            TempCol = iCount
        Else
            iNum = 0
        End If

        For iLoop As Integer = 1 To iNum
            iCount = TempCol
            Dim tempLayerID As Integer = DataLayers(iLoop - 1)
            DummyLine = CStr(tempLayerID)
            GetInputLine(DummyLine, iCount, sLine, ErrLocation)
            If iCount > 0 Then
                TempFormatString(tempLayerID) = Tuple.Create(TempFormatString(tempLayerID).Item1, sLine)
            End If
        Next
        LayerDisplayTextParseDataStrings(TempFormatString, OnConversion)

        Dim ColorMapSettingsByLayerID As New Dictionary(Of Integer, String)
        sKeyName = "LayerColorMapSettings"
        GetInputLine(sKeyName, iCount, sLine, ErrLocation)
        If iCount > 0 Then
            iNum = CInteger(sLine, False)
            TempCol = iCount
        Else
            iNum = 0
        End If

        For iLoop As Integer = 1 To iNum
            ' Here iCount is reset to the header's position before each search. Layer IDs are
            ' again taken by position, from ResultsLayers.
            iCount = TempCol
            Dim tempLayerID As Integer = ResultsLayers(iLoop - 1)
            DummyLine = CStr(tempLayerID)
            GetInputLine(DummyLine, iCount, sLine, ErrLocation)
            If iCount > 0 Then
                ColorMapSettingsByLayerID.Add(tempLayerID, sLine)
            End If
        Next
        LayerColorMapParseDataStrings(ColorMapSettingsByLayerID)


        sKeyName = "GlobalLayerSettings"
        GetInputLine(sKeyName, iCount, sLine, ErrLocation)
        If iCount > 0 Then
            GlobalLayerSettings = New WorkspaceLayers_GlobalSettings(sLine)
        End If


        sKeyName = "NextPresetID"
        GetInputLine(sKeyName, iCount, sLine, ErrLocation)
        If iCount > 0 Then
            ' If the key is missing, preset numbering restarts from 0.
            NextPresetID = CInt(sLine)
        Else
            NextPresetID = 0
        End If


        'Now reading the snapshots
        sKeyName = "NumberOfSnapshots"
        GetInputLine(sKeyName, iCount, sLine, ErrLocation)
        If iCount > 0 Then
            ' Snapshots are appended to LayerSnapshotList. The tree list is refreshed only when
            ' this section exists.
            Dim iNumSnapshots As Integer = CInt(sLine)
            For SnapNum As Integer = 1 To iNumSnapshots
                DummyLine = "Snapshot" & CStr(SnapNum)
                GetInputLine(DummyLine, iCount, sLine, ErrLocation)
                If iCount > 0 Then
                    LayerSnapshotList.Add(New LayerSnapshot(sLine))
                End If
            Next

            FORMMDI.WorkspaceLayers.FillSnapshotTreeList()

        End If

        ErrLocation = ""
    End Sub

    ''' <summary>
    ''' Only the three AFT list types are filled. Any other AFTListControl still goes through
    ''' BindStart and BindEnd and stays empty.
    ''' </summary>
    Friend Sub FillLayersAFTListControl(ByRef LocalListControl As AFTListControl, ByVal LayerCategory As LayerCategoryEnum)
        LocalListControl.BindStart()

        Select Case True
            Case TypeOf LocalListControl Is AFTComboBox
                For Each tempLayerRow As Workspace_Layers_DS.LayerRow In getLayerRows(LayerCategory)
                    DirectCast(LocalListControl, AFTComboBox).AFTListAdd(tempLayerRow.LayerName, tempLayerRow.LayerID)
                Next
            Case TypeOf LocalListControl Is AFTListBox
                For Each tempLayerRow As Workspace_Layers_DS.LayerRow In getLayerRows(LayerCategory)
                    DirectCast(LocalListControl, AFTListBox).AFTListAdd(tempLayerRow.LayerName, tempLayerRow.LayerID)
                Next
            Case TypeOf LocalListControl Is AFTCheckedListBox
                For Each tempLayerRow As Workspace_Layers_DS.LayerRow In getLayerRows(LayerCategory)
                    DirectCast(LocalListControl, AFTCheckedListBox).AFTListAdd(tempLayerRow.LayerName, tempLayerRow.LayerID)
                Next
        End Select

        LocalListControl.BindEnd()
    End Sub

    Friend Function getLayerRows(ByVal LayerCategory As LayerCategoryEnum) As Workspace_Layers_DS.LayerRow()
        Dim tempLayerRows() As Workspace_Layers_DS.LayerRow
        Try
            ' Any category above All filters by that category. All, or a lower value, returns
            ' every layer row.
            If LayerCategory > LayerCategoryEnum.All Then
                tempLayerRows = CType(WorkspaceLayersDS.Layer.Select("LayerCategory = " & CInt(LayerCategory)), Workspace_Layers_DS.LayerRow())
            Else
                tempLayerRows = CType(WorkspaceLayersDS.Layer.Select(), Workspace_Layers_DS.LayerRow())
            End If
        Catch ex As Exception

        End Try
        Return tempLayerRows
    End Function

    'Master function that imports visual settings from Legacy Workspace to the new Layers
    'it returns the number of New Layers that were created to the outer function
    Public Function ImportLayersFromAssistant(Optional InitialAnalysis As Boolean = False) As Integer()
        ' Disables the main window. LayersImportFinished at the end is the only place that
        ' re-enables it, so every path through this function must reach it.
        LayersImportStarted(InitialAnalysis)
        ' Five slots (0 to 4). Slot 0 holds layers created. Slot 1 counts scenarios whose VR
        ' settings call returned Item1 True, and slot 2 those returning Item2 True. Slot 3 holds
        ' scenarios processed. Slot 4 is never set and stays 0.
        Dim FinalImportTotals(4) As Integer

        'First, need to rebuild the full data strings of the incoming Scenarios.  We need to use full data strings for this portion because Legacy people used shape name as the key for 
        'the symbology settings, which cannot be matched 1:1 with Layers.  So I need to create a lookup table from the SymbologySettings array if I want the visual legacy Symbology
        'settings to work, much like we do presently with the NEW method. 

        Dim RebuildOnlyAppNum As Integer
        ' VB array bounds are inclusive, so this holds NumScenarios + 1 entries.
        Dim ScenarioCount(ComponentData.ScenarioMgr.NumScenarios) As Integer
        Dim TotalAddedLayers As Integer = 0  'this variable tracks the total number of layers imported accross all scenarios in this iteration
        Dim ScenariosForVRImport As Integer = 0
        Dim ScenariosForCustomColorToTempScreenImport As Integer = 0
        Dim FinalScenarioLayerPresetID As Integer = 0

        'This method is used to build the full data strings for ONLY Scenarios that are being imported into Layers
        If Not InitialAnalysis AndAlso ClearBeforeImport Then
            ' Clearing is skipped during the initial analysis, so an analysis leaves existing
            ' layers as they are.
            InitializeLayers(True, True)  'here we will initialize only the model data layers and force initialization
        End If

        ComponentData.ScenarioMgr.RecurseAndBuildFullDataStrings(1, OriginalFileAppNum, OriginalFileVersion, RebuildOnlyAppNum, ScenarioCount, False, True)

        If Not InitialAnalysis Then
            'for status display during rebuild work
            FORMMDI.displayStatus("Full Data rebuilt, beginning Layers import...")
        End If

        'Heart of import procedure is here
        For ScenarioCounter As Integer = 0 To ScenariosToImport.Count - 1
            'here we go
            'determine if this is the active scenario
            If Not InitialAnalysis Then
                FORMMDI.displayStatus("Importing Layers for Scenario " & ScenarioCounter + 1 & " of " & ScenariosToImport.Count & "...")
                ' Each scenario gets a fresh snapshot. Its LayerPresetID is read now so the active
                ' scenario's preset can be activated after the loop.
                NewImportPreset = New LayerSnapshot(False)
                NewImportPreset.LayerSnapshotName = "[Imported '" & ComponentData.ScenarioMgr.Scenario(ScenariosToImport(ScenarioCounter)).FullPath & "' Workspace]"
                'here we get the ID number of the active scenario's preset so that we can make sure it's active when we're done with the import process
                If ComponentData.ScenarioMgr.Scenario(ScenariosToImport(ScenarioCounter)).FullPath = ComponentData.ScenarioMgr.ActiveScenario.FullPath Then
                    ' This stays 0 if the active scenario is not among those imported, and then no
                    ' preset is activated.
                    FinalScenarioLayerPresetID = NewImportPreset.LayerPresetID
                End If
            End If


            'here we're going to need to do a loop and verbosely consider each scenario
            'routine will build Layer Junction/Pipe Data table, with original Symbology values pulled from the old Scenarios and update these 
            'with custom colors too
            ComponentData.ScenarioMgr.GetOldModelJctDisplaySettings(ScenariosToImport(ScenarioCounter))
            ComponentData.ScenarioMgr.GetOldModelPipeDisplaySettings(ScenariosToImport(ScenarioCounter))

            If Not InitialAnalysis Then
                'Before I create the new layers, I want all others set to invisible
                For Each tempLayer As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer.Rows
                    'LayerID 1 is kind of a special case.  It's the System Default Layer, we don't want that to be visible to the user at any particular scenario
                    If tempLayer.LayerID <> 1 Then
                        ' Hiding the existing layers first means the snapshot captured below
                        ' records them as hidden. LayerID 1 is left as it is.
                        tempLayer.LayerVisible = False
                    End If
                Next
            End If

            Dim ImportResultTuple As Tuple(Of Boolean, Boolean) = ComponentData.ScenarioMgr.GetIndividualScenarioVRSettings(ScenariosToImport(ScenarioCounter), InitialAnalysis)
            If ImportResultTuple.Item1 Then ScenariosForVRImport += 1
            If ImportResultTuple.Item2 Then ScenariosForCustomColorToTempScreenImport += 1

            'routine will replicate settings into Layers from the information gathered in the code block above
            Dim NumLayersAdded As Integer = ComponentData.ScenarioMgr.CreateLayersFromOldWorkspaceDisplaySettings(ScenariosToImport(ScenarioCounter), InitialAnalysis)
            If Not InitialAnalysis Then
                'routine that creates a snapshot preset from the current settings within Layers
                FORMMDI.WorkspaceLayers.LoadNodes()
                ' LoadNodes runs first so the tree list holds the layers just created before it is
                ' captured.
                NewImportPreset.CaptureSnapshot(FORMMDI.WorkspaceLayers.TreeList_Layer)
                LayerSnapshotList.Add(NewImportPreset)
                ComponentData.ScenarioMgr.Scenario(ScenariosToImport(ScenarioCounter)).ScenarioLayerPresetID = NewImportPreset.LayerPresetID
            End If
            ' This is counted during the initial analysis too, so the analysis reports how many
            ' layers an import would create.
            FinalImportTotals(0) += NumLayersAdded

            'End of loop to determine actions for each individual scenario
        Next
        'March through the Scenarios with cool visual settings and turn on any Layer associated with their corresponding previously unavailable Temp Screen via the new VR code
        FinalImportTotals(1) = ScenariosForVRImport
        FinalImportTotals(2) = ScenariosForCustomColorToTempScreenImport
        FinalImportTotals(3) = ScenariosToImport.Count

        ' Reverse runs on the whole LayerSnapshotList, including snapshots present before the
        ' import, so it must run exactly once per import.
        If Not InitialAnalysis Then
            'Have to reverse the order of the snapshots only ONCE after the import is completed
            LayerSnapshotList.Reverse()

            FORMMDI.WorkspaceLayers.FillSnapshotTreeList()

            If FinalScenarioLayerPresetID > 0 Then
                FORMMDI.WorkspaceLayers.ActivatePresetByID(FinalScenarioLayerPresetID, True)
            End If
            If FORMMDI.WorkspaceLayers.GetImportInfoFlyoutState Then FORMMDI.WorkspaceLayers.HideImportInfoFlyout()
            'Need to switch the active scenario to itself to trigger a reload so that the new Layer Visibility statuses will load in the model appropriately
            ComponentData.ScenarioMgr.LoadNewScenario(ComponentData.ScenarioMgr.ActiveScenario.FullPath, False, False)

        End If

        If InitialAnalysis Then
            FORMMDI.displayStatus("Scenarios successfully analyzed for import")
        Else
            FORMMDI.displayStatus("Layers import finished")
        End If

        ' Runs on both paths. After a real import it also applies the selected display text to
        ' both object types.
        LayersImportFinished(InitialAnalysis)

        'By this point, the total number of layers created will be added to the overall total layers imported...this is because the presets are actually recorded to the scenarios themselves.
        Return FinalImportTotals
    End Function

    'Cancel_form updates and screen grey-ing
    Private Sub LayersImportStarted(Optional ByVal InitialAnalysis As Boolean = False)
        ' A new Cancel_Form is created on each call; LayersImportFinished closes it.
        formCancel = New Cancel_Form
        formCancel.Show()
        Dim MsgString As String = "Importing visual settings to Workspace Layers. This may take a minute..."
        If InitialAnalysis Then
            MsgString = "Analyzing selected scenarios to determine number of layers to import. One moment..."
        End If
        formCancel.ShowGenericMessage(AFTAppName, MsgString, False)
        formCancel.BringToFront()
        formCancel.TopMost = True

        LayersImported = False
        LayersImportInProgress = True

        'This portion adapted from FORMMDI.WaitState function

        '---------------- Setting Wait Cursor (Disable) -----------------

        formCancel.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' These steps must mirror the re-enabling steps in LayersImportFinished. Anything disabled
        ' here but not there stays locked.
        FORMWorkspace.Enabled = False
        FORMMDIControls.Enabled = False

        AFTBarEnable(FORMMDI.ts_Main, False)
        AFTBarEnable(FORMMDI.tsb_Common, False)

        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.SIZING_WINDOW).Properties.AllowActivate = DefaultBoolean.False

    End Sub

    Private Sub LayersImportFinished(Optional ByVal InitialAnalysis As Boolean = False)
        ' LayersImported becomes True after an initial analysis as well as after a real import.
        LayersImportInProgress = False
        LayersImported = True
        formCancel.Cursor = System.Windows.Forms.Cursors.Default

        FORMWorkspace.Enabled = True
        FORMMDIControls.Enabled = True

        AFTBarEnable(FORMMDI.ts_Main, True)
        AFTBarEnable(FORMMDI.tsb_Common, True)

        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.SIZING_WINDOW).Properties.AllowActivate = DefaultBoolean.True

        If InitialAnalysis Then

        Else
            LayerApplySelectedTextParameters(ComponentData.objtypesEnum.objtypeBoth, -1)
        End If

        If formCancel Is Nothing Then
            Exit Sub
        End If

        formCancel.Close()
    End Sub

    ''' <summary>
    ''' The key in ColorMapInfoByLayer is the new LayerID, which SaveAllLayers writes under
    ''' LayerColorMapSettings. Add throws if that ID already has color-map info.
    ''' </summary>
    Friend Sub CreateImportedColorMapLayer(ByVal LocalInfo As Graphics.ColorMapInfo, ByVal ScenarioPath As String)
        Dim NewLayer As Workspace_Layers_DS.LayerRow = LayerInsert("[Imported '" & ScenarioPath & "' Color Map]", LayerCategoryEnum.ColorResultsAnimations, False, False, False, False, False)
        NewLayer.LayerVisible = False
        WorkspaceLayersDS.AcceptChanges()
        ColorMapInfoByLayer.Add(NewLayer.LayerID, LocalInfo)
    End Sub


End Module
