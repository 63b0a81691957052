' Holds part of the scenario's state: saved settings, output-file names, result archives and
' read-only counts over its keyed data collections. On load, CheckCustomFittingsLosses scans every
' pipe's additional losses and every handbook valve junction for IDs the fittings library cannot
' resolve. For each kind it lists the offenders in a Yes/No/Cancel dialog and, on Yes, strips or
' converts them; it returns -1 on Cancel so loading can stop. ClearChecklistFlag zeroes one
' checklist entry, writes the whole flag set back into the settings data as one comma-joined line,
' and can also clear all archives. The archive getters return a stored result only for in-range
' indices, and the DisconnectedFlag setter renames the scenario when it is reconnected.
Option Strict Off
Option Explicit On

Partial Friend Class Scenario
    '---------------------------------------------------------------------------------------------------------------------------------------------
    '   This class implements the Scenario object
    '---------------------------------------------------------------------------------------------------------------------------------------------

    '***************************************************************************************************************************************
    '   SAVED VARIABLES
    '***************************************************************************************************************************************
    Friend Notes As String
    Private mvarDisconnectedFlag As Boolean 'True = Scenario is disconnected from library object
    Friend IncludeInBatchFile As Boolean
    Friend ReadOnlyScenarioFlag As Integer
    Friend ScenarioLayerPresetID As Integer
    Friend OutputDisplayOrder As Integer
    Friend OutputDisplayColor As Color

    'Saved Junction Data
    'Saved EGIS data
    'Scenario background data
    'Local parameters (only true if value is different from library value)
    Private ScenarioNFPAMode As Integer
    'Transient output data files
    Private mvarTransientOutputFileName As String 'Basic filename based in scenario path
    Private mvarTransientOutputFileNameFullPath As String 'Full path to data file used to save transient results
    Private mvarKBaseOutputFileName As String 'Basic filename based in scenario path
    ''' <summary>
    ''' Kept in step with mvarKBaseOutputFileName by the KBaseOutputFileName setter, which rebuilds
    ''' or blanks it whenever the name changes.
    ''' </summary>
    Private mvarKBaseOutputFileNameFullPath As String 'Full path to data file used to save kernel base results
    'Archive data
    Private mvarNumArchiveOptJcts As Integer
    ''' <summary>
    ''' Each archive array below is paired with the Num* count declared just above it.
    ''' </summary>
    Private mvarOptJctArchiveData(,) As String 'Archive of Optimization Junction results
    Private mvarNumArchiveOptPipes As Integer
    Private mvarOptPipeArchiveData(,) As String 'Archive of Optimization Pipe results
    Private mvarNumArchiveCostJcts As Integer
    Private mvarCostJctArchiveData(,) As String 'Archive of Cost Junction results
    Private mvarNumArchiveCostPipes As Integer
    Private mvarCostPipeArchiveData(,) As String 'Archive of Cost Pipe results
    Private mvarNumArchiveGSCVariables As Integer
    Private mvarGSCVariableArchiveData(,) As String 'Archive of GSC Constraint results
    Private mvarNumArchiveGSCGoals As Integer
    Private mvarGSCGoalArchiveData(,) As String 'Archive of GSC Goal results
    '***************************************************************************************************************************************
    '   END SAVED VARIABLES
    '***************************************************************************************************************************************

    'Local variables
    Friend DoneFlag As Integer 'Flag scenarios that have been opened or loaded to check for parameter changes and lost pipes
    Friend TreeNodeIndex As Integer 'Tree node index for opened scenarios in treeview
    Friend PrunedScenarioIndex As Integer 'Scenario index for custom saved pruned trees
    Friend ScenarioDataSavedFlag As Boolean 'Set True when data saved from Scenario Manager. Use to make sure data is saved to the scenario file before loaded into memory.

    ''' <summary>
    ''' Counts the junction tag list; the matching data list is cleared with it in
    ''' ClearScenarioJctTagLists, so the two stay the same length.
    ''' </summary>
    Friend ReadOnly Property NumScenarioJcts() As Integer
        Get
            NumScenarioJcts = mvarScenarioJctTagsList.Count()
        End Get
    End Property
    ''' <summary>
    ''' Tag and data lists are cleared together because NumScenarioJcts reads only the tag list;
    ''' clearing just one would leave the count and the data out of step.
    ''' </summary>
    Private Sub ClearScenarioJctTagLists()
        mvarScenarioJctTagsList.Clear()
        mvarScenarioJctDataList.Clear()
    End Sub
    Friend ReadOnly Property NumScenarioPipes() As Integer
        Get
            NumScenarioPipes = mvarScenarioPipeTagsList.Count()
        End Get
    End Property
    Private Sub ClearScenarioPipeTagLists()
        mvarScenarioPipeTagsList.Clear()
        mvarScenarioPipeDataList.Clear()
    End Sub
    ''' <summary>
    ''' The totals are tracked in four parallel collections (tags, names, types, data), and the
    ''' count is taken from the tag collection.
    ''' </summary>
    Friend ReadOnly Property NumScenarioJctsTotal() As Integer
        Get
            NumScenarioJctsTotal = mvarScenarioJctTagsTotal.Count()
        End Get
    End Property
    ''' <summary>
    ''' Clears all four junction total collections at once so they stay parallel and
    ''' NumScenarioJctsTotal reads zero.
    ''' </summary>
    Private Sub ClearScenarioJctTagTotals()
        mvarScenarioJctTagsTotal.Clear()
        mvarScenarioJctNameTotal.Clear()
        mvarScenarioJctTypeTotal.Clear()
        mvarScenarioJctDataTotal.Clear()
    End Sub
    Friend ReadOnly Property NumScenarioPipesTotal() As Integer
        Get
            NumScenarioPipesTotal = mvarScenarioPipeTagsTotal.Count()
        End Get
    End Property
    ''' <summary>
    ''' Pipe totals keep three parallel collections, with no type list as the junction totals have,
    ''' and all three are cleared together.
    ''' </summary>
    Private Sub ClearScenarioPipeTagTotals()
        mvarScenarioPipeTagsTotal.Clear()
        mvarScenarioPipeNameTotal.Clear()
        mvarScenarioPipeDataTotal.Clear()
    End Sub
    ''' <summary>
    ''' The number of group data lines is taken from the title collection.
    ''' </summary>
    Friend ReadOnly Property NumScenarioGroupDataLines() As Integer
        Get
            NumScenarioGroupDataLines = mvarScenarioGroupDataLineTitle.Count()
        End Get
    End Property
    Friend ReadOnly Property NumSysPropLines() As Integer
        Get
            NumSysPropLines = mvarSysPropData.Count()
        End Get
    End Property
    Friend ReadOnly Property NumSettingsLines() As Integer
        Get
            NumSettingsLines = mvarSettingsData.Count()
        End Get
    End Property
    Friend ReadOnly Property NumOutputLines() As Integer
        Get
            NumOutputLines = mvarOutputData.Count()
        End Get
    End Property
    Friend ReadOnly Property NumTransientControlLines() As Integer
        Get
            NumTransientControlLines = mvarTransientControlData.Count()
        End Get
    End Property
    Friend ReadOnly Property NumPFAParameterLines() As Integer
        Get
            NumPFAParameterLines = mvarPFAParameterData.Count()
        End Get
    End Property
    Friend ReadOnly Property NumSectioningLines() As Integer
        Get
            NumSectioningLines = mvarSectioningData.Count()
        End Get
    End Property

    Friend ReadOnly Property NumForceSetDataLines() As Integer
        Get
            NumForceSetDataLines = mvarForceSetData.Count()
        End Get
    End Property
    Friend ReadOnly Property NumCostSettingsLines() As Integer
        Get
            NumCostSettingsLines = mvarCostSettingsData.Count()
        End Get
    End Property
    Friend ReadOnly Property NumOptCtrlLines() As Integer
        Get
            NumOptCtrlLines = mvarOptCtrlData.Count()
        End Get
    End Property
    Friend ReadOnly Property NumGSCCtrlLines() As Integer
        Get
            NumGSCCtrlLines = mvarGSCCtrlData.Count()
        End Get
    End Property
    Friend ReadOnly Property NumExcelExportApplyLines() As Integer
        Get
            NumExcelExportApplyLines = mvarExcelExportApplyData.Count()
        End Get
    End Property

    Friend ReadOnly Property NumVRLines() As Integer
        Get
            NumVRLines = mvarVRData.Count()
        End Get
    End Property
    Friend ReadOnly Property NumDBConnectionLines() As Integer
        Get
            NumDBConnectionLines = mvarDBConnection.Count()
        End Get
    End Property

    ''' <summary>
    ''' Runs as a load-time check and returns -1 when the user picks Cancel in either dialog, or 0
    ''' when both checks finish. Pipe losses are handled first, then handbook valves, and each
    ''' dialog is shown only when its own pass finds at least one undefined entry.
    ''' </summary>
    Private Function CheckCustomFittingsLosses() As Integer
        'Check custom fittings and losses for undefined IDs
        '   Impulse version 3.0 and earlier have customs fittings and losses embedded in the model without a reference to the library.
        '   This means the ID is undefined in the library and they need to removed if reapply is selected
        Dim LineString() As String
        ' These counters and indices are reused by both passes. ResponseIndex serves first as a
        ' loop index when the message is filled and then holds the dialog result.
        Dim pipeindex, JctIndex, ResponseIndex, MsgLineCount, UndefinedLossCount, LineIndex As Integer
        Dim UndefinedIndex() As Integer
        Dim MsgBoxCaption() As String
        Dim LossIsTrue As Boolean
        Dim newinfomess As New General_Info_Form
        If EXE_Mode Then  '19842 Invalid Cast Exception when opening a scenario. 
            On Error Resume Next
        End If
        UndefinedLossCount = 0
        Dim ResumeTimer As Boolean = False

        On Error GoTo 0

        '-----------------------------------------------------------------------------------------------------------------------------
        'Check pipe custom fittings
        '-----------------------------------------------------------------------------------------------------------------------------
        For pipeindex = 1 To MaxPipeIndex Step 1
            ' Only pipes with at least one additional loss are scanned, from index 1 through
            ' MaxPipeIndex.
            With PipeObj(pipeindex)
                If .AddLossObj.NumAddLosses > 0 Then
                    With .AddLossObj
                        For LineIndex = 1 To .NumAddLosses Step 1
                            ' A LossIndex of 0 means the loss line has no library entry. It still
                            ' counts as defined when it is a custom-category item whose LossID is
                            ' one of the five built-in loss types (XI, KL, DP, formula or table).
                            ' For example, a custom line with LossID = LOSS_TYPE_KL is not
                            ' flagged.
                            If .LossIndex(LineIndex) = 0 Then
                                LossIsTrue = False
                                If .LossCat(LineIndex) = FittingLossItem.addlossCatEnum.addlosscatCustomItem Then
                                    Select Case .LossID(LineIndex)
                                        Case FittingLossItem.LOSS_TYPE_XI, FittingLossItem.LOSS_TYPE_KL, FittingLossItem.LOSS_TYPE_DP, FittingLossItem.LOSS_TYPE_FORMULA, FittingLossItem.LOSS_TYPE_TABLE
                                            LossIsTrue = True
                                    End Select
                                End If
                                If Not LossIsTrue Then
                                    UndefinedLossCount = UndefinedLossCount + 1
                                    ' The arrays grow by one per undefined loss and are used from
                                    ' index 1, so with 3 undefined losses they run 0..3 and slot 0
                                    ' stays empty. A pipe with two undefined lines is listed
                                    ' twice.
                                    ReDim Preserve UndefinedIndex(UndefinedLossCount)
                                    ReDim Preserve MsgBoxCaption(UndefinedLossCount)
                                    UndefinedIndex(UndefinedLossCount) = pipeindex
                                    MsgBoxCaption(UndefinedLossCount) = "Pipe " & PipeObj(pipeindex).NumberAndName(True, 1, True) & " - Loss Type= " & ComponentData.AddLossMgr.GetAddLossCatText(.LossCat(LineIndex), 0) & ", ID=" & ToSTR(.LossID(LineIndex)) & ", Quantity=" & ToSTR(.Quantity(LineIndex))
                                End If
                            End If
                        Next LineIndex
                    End With
                End If
            End With
        Next pipeindex
        ' The message is the 25 fixed text lines in slots 1..25, followed by one caption per
        ' undefined loss. With 3 losses, LineString is sized 0..28, the captions go in 26..28, and
        ' MsgLineCount becomes 28.
        If UndefinedLossCount > 0 Then
            MsgLineCount = 25
            ReDim LineString(UndefinedLossCount + MsgLineCount)
            LineString(1) = ("These pipes have user-specified, custom fittings and losses which are not defined.")
            LineString(2) = " "
            LineString(3) = "This can occur for one of two reasons:"
            LineString(4) = "1) An Additional Loss was defined and used in Impulse 3.0 or earlier which has not"
            LineString(5) = "   been redefined. These losses are no longer supported in this format and need"
            LineString(6) = "   to be reentered using the Fittings & Losses Library."
            LineString(7) = "2) A custom Fitting & Loss Library item is no longer available. This may be because"
            LineString(8) = "   the library is no longer connected. Use the Library Manager to reconnect the"
            LineString(9) = "   library."
            LineString(10) = " "
            LineString(11) = "Recommendation:"
            LineString(12) = "1) If these losses are from a model which was originally Impulse 3.0 or earlier then"
            LineString(13) = "   choose 'Yes' to remove the old IDs from the model. Then reenter the loss"
            LineString(14) = "   definition in the Fittings & Losses Library and reapply them to the pipes. If"
            LineString(15) = "   you click 'No' the IDs will be kept but they will not have any effect on the model"
            LineString(16) = "   when it is run and you will get this message each time you open the scenario."
            LineString(17) = "2) If these losses are from a Impulse 4.0 or later Fittings & Losses Library that is"
            LineString(18) = "   not connected to the model then choose 'No' to keep the IDs in the model. Then"
            LineString(19) = "   reconnect the library using the Library Manager. If you click 'Yes' the IDs will"
            LineString(20) = "   be erased and the losses will have to be reapplied to the pipes."
            LineString(21) = "3) If you are not sure then click 'No' to keep the IDs. Then examine the model to"
            LineString(22) = "   confirm the situation."
            LineString(23) = " "
            LineString(24) = "Do you want to remove the Fitting & Loss IDs?"
            LineString(25) = " "
            For ResponseIndex = 1 To UndefinedLossCount Step 1   'Values defined already
                LineString(ResponseIndex + MsgLineCount) = MsgBoxCaption(ResponseIndex)
            Next ResponseIndex
            MsgLineCount = MsgLineCount + UndefinedLossCount
            '----------------------------------------------------------------------------------------------------------------------------
            'Display the Undefined settings response
            '----------------------------------------------------------------------------------------------------------------------------
            HourglassOff()
            ' The global message form is hidden while the modal dialog is up. ResumeTimer records
            ' that it was visible so it can be shown again on every exit path.
            If FormGlobalMesssage.Visible Then
                FormGlobalMesssage.Visible = False
                ResumeTimer = True
            End If
            With newinfomess
                .Text = "Undefined Custom Fittings & Losses"
                .LBL_Header.Text = "The following pipes have undefinded custom fittings and losses:"
                .LBL_Question.Text = "Do you want to remove the Fitting && Loss IDs?" & vbCrLf & "(Yes=remove, No=keep, Cancel=stop loading model/scenario)"
                If MsgLineCount < Integer.MaxValue Then
                    .ShowYesNoCancelWithArray(LineString, MsgLineCount, True)
                Else
                    .ShowYesNoCancelWithArray(LineString, Integer.MaxValue, True)
                End If
                ' ResponseYesorNo is read after the modal dialog closes and is compared against
                ' the DialogResult values below.
                newinfomess.ShowDialog()
                ResponseIndex = .ResponseYesorNo
            End With
            HourglassOn()
            ' Cancel stops the whole check, including the valve pass, and returns -1 after
            ' restoring the message form.
            If ResponseIndex = System.Windows.Forms.DialogResult.Cancel Then
                If ResumeTimer Then FormGlobalMesssage.Visible = True
                Return -1
            End If
            If ResponseIndex = System.Windows.Forms.DialogResult.Yes Then
                For pipeindex = 1 To MaxPipeIndex Step 1
                    With PipeObj(pipeindex)
                        If .AddLossObj.NumAddLosses > 0 Then
                            ' Slot 0 of LineString is unused by the message, so it is reused here
                            ' to hold the pipe's current loss string. It is blanked as soon as any
                            ' loss is removed, which marks the pipe for a rebuild.
                            LineString(0) = .PipeLossString
                            With .AddLossObj
                                Do
                                    LossIsTrue = False
                                    For LineIndex = 1 To .NumAddLosses Step 1
                                        If .LossIndex(LineIndex) = 0 And .LossCat(LineIndex) <> 0 Then
                                            .RemoveLoss(LineIndex)
                                            LossIsTrue = True
                                            LineString(0) = ""
                                            Exit For
                                        End If
                                    Next LineIndex
                                Loop Until LossIsTrue = False
                                ' The pipe's loss string is rebuilt from the remaining losses only
                                ' when something was removed. Otherwise the saved string is left
                                ' untouched.
                                If String.IsNullOrEmpty(LineString(0)) Then PipeObj(pipeindex).PipeLossString = .BuildLossString
                            End With
                        End If
                    End With
                Next pipeindex
            End If
            ' The message form is shown again after a Yes or No answer, before the valve pass
            ' begins.
            If ResumeTimer Then
                FormGlobalMesssage.Visible = True
                FormGlobalMesssage.Refresh()
                ResumeTimer = False
            End If
        End If
        '-----------------------------------------------------------------------------------------------------------------------------
        'Check handbook valve IDs
        '-----------------------------------------------------------------------------------------------------------------------------
        UndefinedLossCount = 0
        ' The second pass looks only at valve junctions whose source is handbook and whose
        ' LossType is 1, and checks that their AddLossID still resolves in the fittings library.
        For JctIndex = 1 To MaxJctIndex Step 1
            With JctObj(JctIndex)
                If .JctType = JunctionCommon.eJctType.JValve Then
                    With .JValve
                        If (.ValveSource = valveSourceEnum.valveSourceHandbook) And (.LossType = 1) Then
                            ' A result of 0 from GetAddLossIndex is taken to mean the ID was not
                            ' found, and that is what flags the valve.
                            LossIsTrue = ComponentData.AddLossMgr.GetAddLossIndex(.AddLossID)
                            If LossIsTrue = 0 Then
                                UndefinedLossCount = UndefinedLossCount + 1
                                ReDim Preserve UndefinedIndex(UndefinedLossCount)
                                ReDim Preserve MsgBoxCaption(UndefinedLossCount)
                                UndefinedIndex(UndefinedLossCount) = JctIndex
                                MsgBoxCaption(UndefinedLossCount) = "Junction " & JctObj(JctIndex).NumberAndName(True, 1, True) & " - ID=" & ToSTR(.AddLossID)
                            End If
                        End If
                    End With
                End If
            End With
        Next JctIndex
        ' Same layout as the pipe message but with 29 fixed lines. For example, 2 undefined valves
        ' size LineString 0..31, put the captions in 30 and 31, and set MsgLineCount to 31.
        If UndefinedLossCount > 0 Then
            MsgLineCount = 29
            ReDim LineString(UndefinedLossCount + MsgLineCount)
            LineString(1) = ("These valve are user-specified handbook valves which are not defined.")
            LineString(2) = " "
            LineString(3) = "This can occur for one of two reasons:"
            LineString(4) = "1) The valve was defined and used in Impulse 3.0 or earlier which has not been"
            LineString(5) = "   redefined. These valves are no longer supported in this format and need to"
            LineString(6) = "   be reentered using the Fittings & Losses Library."
            LineString(7) = "2) A custom Fitting & Loss Library item for this valve is no longer available."
            LineString(8) = "   This may be because the library is no longer connected. Use the Library"
            LineString(9) = "   Manager to reconnect the library."
            LineString(10) = " "
            LineString(11) = "Recommendation:"
            LineString(12) = "1) If handbook valves are from a model which was originally Impulse 3.0 or earlier"
            LineString(13) = "   then choose 'Yes' to remove the old IDs from the model. Then reenter the loss"
            LineString(14) = "   definition in the Fittings & Losses Library and reapply them to the valves. If"
            LineString(15) = "   you click 'No' the IDs will be kept and you will get this message each time you"
            LineString(16) = "   open the scenario. If possible, the loss value will be maintained when the model"
            LineString(17) = "   is run."
            LineString(18) = "2) If these valves are from a Impulse 4.0 or later Fittings & Losses Library that is"
            LineString(19) = "   not connected to the model then choose 'No' to keep the IDs in the model. Then"
            LineString(20) = "   reconnect the library using the Library Manager. If you click 'Yes' the IDs will"
            LineString(21) = "   be erased and the handbook valves will have to be reapplied for each junction."
            LineString(22) = "3) If you are not sure then click 'No' to keep the IDs. Then examine the model to"
            LineString(23) = "   confirm the situation."
            LineString(24) = " "
            LineString(25) = "Note: If the Valve Specification Window is opened when the valve ID is undefined the"
            LineString(26) = "      ID will be erased but the loss value will be maintained, if possible."
            LineString(27) = ""
            LineString(28) = "Do you want to remove the valve IDs?"
            LineString(29) = " "
            For ResponseIndex = 1 To UndefinedLossCount Step 1   'Values defined already
                LineString(ResponseIndex + MsgLineCount) = MsgBoxCaption(ResponseIndex)
            Next ResponseIndex
            MsgLineCount = MsgLineCount + UndefinedLossCount
            '----------------------------------------------------------------------------------------------------------------------------
            'Display the Undefined settings response
            '----------------------------------------------------------------------------------------------------------------------------
            HourglassOff()
            If FormGlobalMesssage.Visible Then
                FormGlobalMesssage.Visible = False
                ResumeTimer = True
            End If
            With newinfomess
                .Text = "Undefined Handbook Valves"
                .LBL_Header.Text = "The following valves have undefinded handbook IDs."
                .LBL_Question.Text = "Do you want to remove the valve IDs?" & vbCrLf & "(Yes=remove, No=keep, Cancel=stop loading model/scenario)"
                If MsgLineCount < Integer.MaxValue Then
                    .ShowYesNoCancelWithArray(LineString, MsgLineCount, True)
                Else
                    .ShowYesNoCancelWithArray(LineString, Integer.MaxValue, True)
                End If
                newinfomess.ShowDialog()
                ResponseIndex = .ResponseYesorNo
            End With
            HourglassOn()
            ' A Cancel here returns -1 even though any pipe-loss removals chosen in the first
            ' dialog have already been applied.
            If ResponseIndex = System.Windows.Forms.DialogResult.Cancel Then
                If ResumeTimer Then FormGlobalMesssage.Visible = True
                Return -1
            End If
            If ResponseIndex = System.Windows.Forms.DialogResult.Yes Then
                For JctIndex = 1 To MaxJctIndex Step 1
                    With JctObj(JctIndex)
                        If .JctType = JunctionCommon.eJctType.JValve Then
                            With .JValve
                                If (.ValveSource = valveSourceEnum.valveSourceHandbook) And (.LossType = 1) Then
                                    LossIsTrue = ComponentData.AddLossMgr.GetAddLossIndex(.AddLossID)
                                    ' On Yes, each unresolved handbook valve is switched to a
                                    ' user-specified source and LossType is kept at 1, so the
                                    ' library reference is dropped and the valve keeps its loss
                                    ' setting.
                                    If LossIsTrue = 0 And .ValveSource = valveSourceEnum.valveSourceHandbook Then
                                        .ValveSource = valveSourceEnum.valveSourceUser
                                        .LossType = 1 'UserSpecifiedType
                                    End If
                                End If
                            End With
                        End If
                    End With
                Next JctIndex
            End If
            If ResumeTimer Then
                FormGlobalMesssage.Visible = True
                FormGlobalMesssage.Refresh()
                ResumeTimer = False
            End If
        End If
        ' This is reached only when neither dialog was cancelled, including when nothing undefined
        ' was found.
        CheckCustomFittingsLosses = 0
    End Function
    ''' <summary>
    ''' Zeroes one checklist entry and then stores the whole checklist back into the settings data.
    ''' When ClearOutput is set, all result archives are also cleared.
    ''' </summary>
    Friend Sub ClearChecklistFlag(ByRef LocalChecklistFlag As ChecklistEnum, ByRef ClearOutput As Boolean)
        Dim LineIndex As Integer
        Dim DataName As String
        ScenarioChecklist(LocalChecklistFlag) = 0
        DataName = ""
        ' The settings key is found by a case-insensitive match, so whatever spelling is already
        ' stored is reused rather than added a second time.
        For Each thiskey As String In mvarSettingsData.Keys
            If ToUpperAFT(thiskey) = ToUpperAFT("ChecklistFlags") Then
                DataName = thiskey
                Exit For
            End If
        Next
        If DataName <> "" Then
            ' The stored line is six comma-separated values taken from ScenarioChecklist in the
            ' order 0, 1, 2, 3, 8, 5. For example, entries 1, 0, 1, 1 in slots 0 to 3, 0 in slot 8
            ' and 1 in slot 5 give "1, 0, 1, 1, 0, 1". Any other entry is zeroed in memory but not
            ' written to this line.
            mvarSettingsData.Item(DataName) = ToSTR(ScenarioChecklist(0)) & ", " & ToSTR(ScenarioChecklist(1)) & ", " & ToSTR(ScenarioChecklist(2)) & ", " & ToSTR(ScenarioChecklist(3)) & ", " & ToSTR(ScenarioChecklist(8)) & ", " & ToSTR(ScenarioChecklist(5))
        Else
            ' If no ChecklistFlags entry exists yet, it is added under that exact key with the
            ' same six-value layout.
            mvarSettingsData.Add("ChecklistFlags", ToSTR(ScenarioChecklist(0)) & ", " & ToSTR(ScenarioChecklist(1)) & ", " & ToSTR(ScenarioChecklist(2)) & ", " & ToSTR(ScenarioChecklist(3)) & ", " & ToSTR(ScenarioChecklist(8)) & ", " & ToSTR(ScenarioChecklist(5)))
        End If
        If ClearOutput Then
            ClearAllArchives()
        End If
    End Sub
    ''' <summary>
    ''' Setting the name also recomputes KBaseOutputFileNameFullPath, so callers should read the
    ''' full path only after setting the name.
    ''' </summary>
    Friend Property KBaseOutputFileName() As String
        Get
            KBaseOutputFileName = mvarKBaseOutputFileName
        End Get
        Set(ByVal Value As String)
            ' Assigning the current value again does nothing, which avoids rebuilding the path.
            If Value <> mvarKBaseOutputFileName Then
                mvarKBaseOutputFileName = Value
                ' An empty name clears the full path. Otherwise the path is built by BuildFilePath
                ' using the XML data file type.
                If EmptyString(mvarKBaseOutputFileName) Then
                    mvarKBaseOutputFileNameFullPath = ""
                Else
                    mvarKBaseOutputFileNameFullPath = BuildFilePath(mvarKBaseOutputFileName, AFT_File.AFTfileTypeIndex.XMLDataFiles, 0)
                End If
            End If
        End Set
    End Property
    Friend ReadOnly Property KBaseOutputFileNameFullPath() As String
        Get
            KBaseOutputFileNameFullPath = mvarKBaseOutputFileNameFullPath
        End Get
    End Property
    ''' <summary>
    ''' Unlike KBaseOutputFileName, this setter stores the value as given and derives no full path.
    ''' </summary>
    Friend Property ScenarioOutputFileName() As String
        Get
            ScenarioOutputFileName = mvarScenarioOutputFileName
        End Get
        Set(ByVal Value As String)
            mvarScenarioOutputFileName = Value
        End Set
    End Property
    ''' <summary>
    ''' The rename happens only on the change from True to False. Setting it to True just records
    ''' the flag and leaves the scenario name as it is.
    ''' </summary>
    Friend Property DisconnectedFlag() As Boolean
        Get
            DisconnectedFlag = mvarDisconnectedFlag
        End Get
        Set(ByVal Value As Boolean)
            Dim NewName As String
            Dim index, RC As Integer
            If EXE_Mode Then
                On Error Resume Next
            End If
            ' An unchanged value exits early, so setting False on a scenario that is already
            ' connected never triggers a rename.
            If Value = mvarDisconnectedFlag Then Exit Property ' no change
            If Value Then
                mvarDisconnectedFlag = Value 'Don't change scenario name if already disconnected
            Else
                mvarDisconnectedFlag = Value
                ' The flag is stored before the rename. FindDisconnectTagInName returns the start
                ' position of the disconnect tag in the name, or a negative value when there is
                ' none.
                index = ComponentData.ScenarioMgr.FindDisconnectTagInName(Me.Name)
                If index >= 0 Then
                    ' Keeps only the text before the tag. For example, a tag starting at position
                    ' 8 keeps the first 8 characters.
                    NewName = Me.Name.Substring(0, index) 'Save the original name
                    ' The scenario manager renames by index, so the index is looked up from this
                    ' scenario's full path before the call. The status bar is then refreshed with
                    ' the new name.
                    index = ComponentData.ScenarioMgr.GetScenarioIndex(Me.FullPath)
                    RC = ComponentData.ScenarioMgr.RenameScenario(index, NewName, False, True, True)
                    FORMMDI.displayStatus(GetTrimmedScenarioName(Me.FullPath, "Scenario: "))
                End If
            End If
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '   Scenario archive data lines
    '   Data Purpose:
    '   Store results between model runs so that results can be compared.
    '   Methods:
    '   User has ability to reset or clear
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Default Friend ReadOnly Property JctArchiveData(ByVal JctPointer As Integer, ByVal ArchiveNum As Integer) As String
        Get
            ' This is the class's default property, so a Scenario can be indexed directly as
            ' (junction, archive). Both indices are 1-based and checked against the archive
            ' counts; when either is out of range the getter returns Nothing.
            If JctPointer > 0 And JctPointer <= mvarNumArchiveJcts And ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                JctArchiveData = mvarJctArchiveData(JctPointer, ArchiveNum)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Uses the same 1-based bounds rule as the junction archive, checked against the pipe count
    ''' and the number of archive sets, and returns Nothing when out of range.
    ''' </summary>
    Friend ReadOnly Property PipeArchiveData(ByVal PipePointer As Integer, ByVal ArchiveNum As Integer) As String
        Get
            If PipePointer > 0 And PipePointer <= mvarNumArchivePipes And ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                PipeArchiveData = mvarPipeArchiveData(PipePointer, ArchiveNum)
            End If
        End Get
    End Property
    ''' <summary>
    ''' General data is stored once per archive set and is indexed from 1.
    ''' </summary>
    Friend ReadOnly Property GeneralDataArchive(ByVal ArchiveNum As Integer) As String
        Get
            If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                GeneralDataArchive = mvarGeneralDataArchive(ArchiveNum)
            End If
        End Get
    End Property
    ''' <summary>
    ''' A valid archive with EventIndex 0 or less returns an empty string, while an archive number
    ''' out of range returns Nothing. No upper bound is checked for EventIndex.
    ''' </summary>
    Friend ReadOnly Property TransientMessageArchive(ByVal ArchiveNum As Integer, ByVal EventIndex As Integer) As String
        Get
            If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                If EventIndex > 0 Then
                    TransientMessageArchive = mvarTransientMessageArchive(ArchiveNum, EventIndex)
                Else
                    TransientMessageArchive = ""
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns 0 both for EventIndex 0 or less and, through the Integer default, for an archive
    ''' number out of range.
    ''' </summary>
    Friend ReadOnly Property TransientMessageArchiveJctTag(ByVal ArchiveNum As Integer, ByVal EventIndex As Integer) As Integer
        Get
            If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                If EventIndex > 0 Then
                    TransientMessageArchiveJctTag = mvarTransientMessageArchiveJctTag(ArchiveNum, EventIndex)
                Else
                    TransientMessageArchiveJctTag = 0
                End If
            End If
        End Get
    End Property
    Friend ReadOnly Property MsgMgrArchiveLine(ByVal MsgMgrLineIndex As Integer) As String
        Get
            ' Unlike the other archive getters, this index is 0-based. It runs from 0 to Count - 1
            ' of the message-manager line list, and Nothing is returned outside that range.
            If (MsgMgrLineIndex >= 0) And (MsgMgrLineIndex < mvarMsgMgrArchiveLines.Count) Then
                MsgMgrArchiveLine = CStr(mvarMsgMgrArchiveLines(MsgMgrLineIndex))
            End If
        End Get
    End Property
    ''' <summary>
    ''' The getter returns the list itself, not a copy, so changes made by a caller change the
    ''' archived lines directly. The setter replaces the whole list.
    ''' </summary>
    Friend Property MsgMgrArchiveLines() As List(Of String)
        Get
            Return mvarMsgMgrArchiveLines
        End Get
        Set(ByVal Value As List(Of String))
            mvarMsgMgrArchiveLines = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored once per archive set with a 1-based index, and returns Nothing when the archive
    ''' number is out of range.
    ''' </summary>
    Friend ReadOnly Property SpecialValveChange(ByVal ArchiveNum As Integer) As String
        Get
            If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                SpecialValveChange = mvarSpecialValveChange(ArchiveNum)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing for an archive number out of range, since the Else branch assigns nothing.
    ''' </summary>
    Friend ReadOnly Property RunCompletionInfo(ByVal ArchiveNum As Integer) As String
        Get
            If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                RunCompletionInfo = mvarRunCompletionInfo(ArchiveNum)
            Else
            End If
        End Get
    End Property

    ''' <summary>
    ''' This is the upper bound used by every per-archive getter above.
    ''' </summary>
    Friend ReadOnly Property NumArchiveSets() As Integer
        Get
            NumArchiveSets = mvarNumArchiveSets
        End Get
    End Property
    Friend ReadOnly Property NumArchiveJcts() As Integer
        Get
            NumArchiveJcts = mvarNumArchiveJcts
        End Get
    End Property
    Friend ReadOnly Property NumArchivePipes() As Integer
        Get
            NumArchivePipes = mvarNumArchivePipes
        End Get
    End Property
    ''' <summary>
    ''' Counts the current message-manager list, so it changes at once when MsgMgrArchiveLines is
    ''' replaced.
    ''' </summary>
    Friend ReadOnly Property MsgMgrArchiveNumLines() As Integer
        Get
            MsgMgrArchiveNumLines = mvarMsgMgrArchiveLines.Count
        End Get
    End Property

    ''' <summary>
    ''' Reads the alias of the first project fluid, at index 1. In EXE_Mode, any error is skipped
    ''' and the getter returns Nothing instead of raising.
    ''' </summary>
    Friend ReadOnly Property ScenarioFluidName As String
        Get
            If EXE_Mode Then
                On Error Resume Next
            End If
            Return ScenarioSysProps.ProjectFluid(1).FluidNameAlias
        End Get
    End Property
    ''' <summary>
    ''' Joins the temperature and its units with one space, so a temperature of 20 with units "C"
    ''' gives "20 C". In EXE_Mode, errors yield Nothing.
    ''' </summary>
    Friend ReadOnly Property ScenarioFluidTempAndUnits As String
        Get
            If EXE_Mode Then
                On Error Resume Next
            End If
            With ScenarioSysProps
                Return ToSTR(.Temperature) & " " & .TemperatureUnits
            End With
        End Get
    End Property

End Class
