' Snapshots the program's live model state into a Scenario so that it can be stored as differences
' from its parent scenario. UpdateScenario is the entry point. It waits out any auto-save or
' recovery-file write and pauses the threaded-save timers. It then copies solution, force-set,
' fluid, output, visual-report and group settings into the Scenario fields and calls the matching
' UpdateCurrentScenario routines. After that it rebuilds the per-junction and per-pipe record
' lists, adding DELETED records for parent objects that are no longer present.
' UpdateCurrentScenarioVRControl and UpdateVRGroupParamsForScenario turn visual-report settings
' into key/value entries in mvarVRData, writing a value only when it differs from mvarParentVRData
' unless every value must be written.
Option Strict Off
Option Explicit On

Partial Friend Class Scenario

    ''' <summary>
    ''' DoObjcts decides whether the junction and pipe records are rebuilt, and UpdateStatus decides
    ''' whether status-bar messages are shown. Threaded is True for a call from a save thread; that
    ''' call skips the wait dialog and the timer stop and restart.
    ''' </summary>
    Friend Sub UpdateScenario(Optional ByRef DoObjcts As Boolean = True, Optional ByVal UpdateStatus As Boolean = True, Optional ByVal Threaded As Boolean = False)

        ' In EXE_Mode a failing statement is skipped and the next one runs, so one bad setting
        ' does not stop the rest of the snapshot from being taken.
        If EXE_Mode Then On Error Resume Next

        'Old style did not check AutoSave inprogress.  UpdateinProgress would go true, process started, and waited for Update In Progress to go true
        Dim newStyleCheck As Boolean = (FORMMDI.RecoveryFileUpdateInProgress Or FORMMDI.AutoSaveThreadInProgress) AndAlso ThreadedSaveStatus <= ThreadedSaveStatusChoicesEnum.FileSaveInProgress
        ' A UI-thread call must not snapshot while a recovery-file or auto-save thread is busy and
        ' the save status is at or below FileSaveInProgress. A threaded caller skips this wait.
        If newStyleCheck AndAlso Not Threaded Then
            Dim messageString As String
            If FORMMDI.RecoveryFileUpdateInProgress Then
                messageString = "Updating Recovery File. Please wait."
            Else
                messageString = "Auto-saving model file. Please wait."
            End If

            ' The message form is shown without blocking, and DoEvents lets it paint before the
            ' waiting loop starts.
            FormGlobalMesssage = New Cancel_Form
            FormGlobalMesssage.ShowGenericMessage(AFTAppName, messageString, False)
            FormGlobalMesssage.Show()
            FormGlobalMesssage.BringToFront()
            Application.DoEvents()

            ' Polls once a second and pumps messages so the UI stays responsive. It keeps waiting
            ' while the save status is above RecoveryFileActive and at or below
            ' FileSaveInProgress.
            Do While ThreadedSaveStatus > ThreadedSaveStatusChoicesEnum.RecoveryFileActive AndAlso ThreadedSaveStatus <= ThreadedSaveStatusChoicesEnum.FileSaveInProgress
                System.Threading.Thread.Sleep(1000)
                Application.DoEvents()
            Loop
            FormGlobalMesssage.Close()
        End If

        ' Stopping the timers keeps a new threaded save from starting while the scenario is being
        ' rebuilt. They are started again at the end of this method.
        If Threaded = False Then FORMMDI.StopThreadedSaveTimers()

        ' The transient output file is left open while a recovery-file or auto-save thread is
        ' running. Otherwise it is closed.
        If Not TransOutFile Is Nothing AndAlso Not FORMMDI.RecoveryFileUpdateInProgress AndAlso Not FORMMDI.AutoSaveThreadInProgress Then TransOutFile.CloseFile(False)

        If UpdateStatus Then FORMMDI.displayStatus("Updating Current Scenario -- Solution Control")

        Dim ItemIndex As Integer
        ' Copies the nine checklist flags, indexes 0 to 8, from the main form as integers.
        For ItemIndex = 0 To 8
            ScenarioChecklist(ItemIndex) = CInt(FORMMDI.Checked(ItemIndex))
        Next
        ' The PFA access value is copied only when PFAEnabled is True; otherwise the stored value
        ' is left unchanged.
        ScenarioAnalysisType = FORMMDI.AnalysisType
        ScenarioSSLModel = FORMMDI.SlurryModulesAccess
        ScenarioCostCalcMode = FORMMDI.costcalcMode
        If PFAEnabled Then ScenarioPFAAccess = FORMMDI.pfaAccess

        ' The scroll position and zoom of the workspace diagram are stored with the scenario. An
        ' empty background path marks that no picture exists.
        ScenarioLastWorkspaceXValue = FORMWorkspace.DiagramWS.DocPosition.X
        ScenarioLastWorkspaceYValue = FORMWorkspace.DiagramWS.DocPosition.Y
        ScenarioLastZoom = FORMWorkspace.DiagramWS.DocScale
        If FORMWorkspace.BackgroundPictureExists Then
            ScenarioBackgroundPicturePath = FORMWorkspace.BackgroundPicturePath
        Else
            ScenarioBackgroundPicturePath = ""
        End If

        ' Each settings area follows the same order: the live object is copied into the Scenario
        ' field first, then the matching UpdateCurrentScenario routine runs with False. As
        ' UpdateCurrentScenarioVRControl shows, that routine reads the freshly copied field, so
        ' swapping the order would diff stale values.
        mvarScenarioOutputFileName = OutputFileName
        mvarScenarioSolutionCtrl = SolutionData
        Call UpdateCurrentScenarioSettings(False)
        ScenarioSectioningData = SectioningData
        Call UpdateCurrentScenarioSectioning(False)
        ScenarioTransientControlData = TransientControl

        If UpdateStatus Then FORMMDI.displayStatus("Updating Current Scenario -- Force Sets")
        ' The force-set list is rebuilt from empty. It keeps only sets whose Apply flag is set, in
        ' ForceSetManager order from 1 to NumberofForceSets.
        ScenarioForceSets.ClearAllElements()
        'Save list of current active forcesets, in order
        With ForceSetManager
            For ItemIndex = 1 To .NumberofForceSets
                If .ItemStored(ItemIndex).Apply Then
                    ScenarioForceSets.AddElement(.ItemStored(ItemIndex).ForceSetID, -1)
                End If
            Next
        End With
        Call UpdateCurrentScenarioTransientControl(False)

        ScenarioPFAParameters.CopyMeFrom(PFAParameters)
        Call UpdateCurrentScenarioPFAParameters(False)

        If UpdateStatus Then FORMMDI.displayStatus("Updating Current Scenario -- Fluid Data")
        ScenarioSysProps.CopyMeFrom(SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
        Call UpdateCurrentScenarioSysProps(False)

        If UpdateStatus Then FORMMDI.displayStatus("Updating Current Scenario -- Output Control")
        ScenarioOutputData.CopyMeFrom(OutputData)
        Call UpdateCurrentScenarioOutputData(False)

        If UpdateStatus Then FORMMDI.displayStatus("Updating Current Scenario -- Visual Report Control")
        ScenarioVRData.CopyMeFrom(VisualOutput)
        Call UpdateCurrentScenarioVRControl(False)

        If UpdateStatus Then FORMMDI.displayStatus("Updating Current Scenario -- Excel Export Apply")
        Call UpdateCurrentScenarioExcelExportApplyInfo(False)
        If UpdateStatus Then FORMMDI.displayStatus("Updating Current Scenario -- Connected Libraries")
        Call UpdateCurrentScenarioDBConnections(False)
        If UpdateStatus Then FORMMDI.displayStatus("Updating Current Scenario -- Groups")
        Call UpdateCurrentScenarioGroups(False)

        ' Junction and pipe records are rebuilt only when DoObjcts is True. Deleted tags and
        ' deleted group objects are purged first so that removed objects get no current records.
        If DoObjcts Then
            JctTagRegister.CleanUpDeletedTags(False)
            PipeTagRegister.CleanUpDeletedTags(False)
            WkspGroups.ClearDeletedObjs()

            Dim OpTag As Integer
            Dim Opvbsno As Integer
            Dim reclen As Integer
            Dim A As String
            Dim B As String
            Dim LOW As Integer

            Dim JctUpdate() As Boolean
            'Update collecton of junction data
            If UpdateStatus Then FORMMDI.displayStatus("Updating Current Scenario -- Junctions")
            ' Junction tag lists and totals are cleared so the lists are rebuilt in full from the
            ' junction array, indexes 1 to MaxJctIndex.
            JctTagRegister.CleanUpDeletedTags(False)
            ClearScenarioJctTagLists()
            ClearScenarioJctTagTotals()
            ' JctUpdate serves as a found-flag array indexed by parent position from 1 to
            ' NumParentJcts; element 0 is not used. UpdateScenarioJct receives it for each current
            ' junction, and the next loop treats any entry still False as a parent junction with
            ' no current counterpart.
            ReDim JctUpdate(ScenarioMgr.NumParentJcts)
            For itemindex = 1 To MaxJctIndex
                Call UpdateScenarioJct(itemindex, JctUpdate, True)
            Next
            'Find any parent jct's missed, marked as deleted last save,
            'and add their tag to the current scenario. Add in "DEL" flag to data.
            For itemindex = 1 To ScenarioMgr.NumParentJcts
                If JctUpdate(itemindex) = False Then
                    'Parent jct item was NOT found in junction array.  Mark as deleted and add to list
                    ScenarioMgr.GetParentJctInfo(itemindex, OpTag, B)
                    ' For B = "12,J1,a,b,c,d", reclen becomes 3 and then 6, so A =
                    ' "DELETED,12,J1,". Then reclen becomes 8 and 10, giving LOW = 10. The next
                    ' comma, at index 11, makes reclen 10, so the fifth field "c" is appended and
                    ' the result is "DELETED,12,J1,c". The fifth field needs a comma after it for
                    ' this slice.
                    reclen = B.IndexOf(",") + 1
                    reclen = B.IndexOf(",", reclen) + 1
                    A = "DELETED," & B.Substring(0, reclen)
                    reclen = B.IndexOf(",", reclen) + 1
                    reclen = B.IndexOf(",", reclen) + 1
                    LOW = reclen
                    reclen = B.IndexOf(",", reclen) - 1
                    A = A & B.Substring(LOW, reclen - LOW + 1)
                    mvarScenarioJctTagsList.Add(OpTag)
                    mvarScenarioJctDataList.Add(A)
                End If
            Next
            Array.Clear(JctUpdate, 0, JctUpdate.Length)

            'Update collection of pipe data
            If UpdateStatus Then FORMMDI.displayStatus("Updating Current Scenario -- Pipes")
            PipeTagRegister.CleanUpDeletedTags(False)
            ForceSetManager.ClearAllUnusedTags()
            ClearScenarioPipeTagLists()
            ClearScenarioPipeTagTotals()
            ' Pipes use the same found-flag scheme as junctions, with the array sized to
            ' NumParentPipes.
            ReDim JctUpdate(ScenarioMgr.NumParentPipes)
            For itemindex = 1 To MaxPipeIndex
                ' This runs before BuildData so that the built record carries the end elevations
                ' taken from the junctions.
                Call PipeObj(itemindex).SetEndElevationsToJcts()
                A = PipeObj(itemindex).BuildData(False)
                ' The tag is read from the built record using object-type code 2. The same code is
                ' passed to FindParentArrayIndex and BuildPipeScenarioData.
                OpTag = GetObjTag(2, A)
                AddPipeTagNameToList(OpTag, PipeObj(itemindex).Name)
                Opvbsno = ScenarioMgr.FindParentArrayIndex(2, OpTag)
                If Opvbsno > 0 Then 'Parent exists in last save record; see if it needs update.
                    Call ScenarioMgr.GetParentPipeInfo(Opvbsno, OpTag, B)
                    ' When the parent has this pipe, A becomes what BuildPipeScenarioData builds
                    ' from parent record B and current record A. The parent's flag is set so that
                    ' this pipe is not later marked deleted.
                    A = ScenarioMgr.BuildPipeScenarioData(2, B, A, "", False, appNumbers.appNumberCurrent, 0.0!)
                    JctUpdate(Opvbsno) = True
                End If
                ' Only non-empty records are stored, so an empty result leaves the pipe out of
                ' both lists. Tags and data are added in pairs, which keeps the two lists
                ' index-aligned.
                If Not String.IsNullOrEmpty(A) Then
                    mvarScenarioPipeTagsList.Add(OpTag)
                    mvarScenarioPipeDataList.Add(A)
                End If
            Next
            'Find any parent pipe's missed, marked as deleted last save, and add their tag to the current scenario. Add in "DEL" flag to data.
            For itemindex = 1 To ScenarioMgr.NumParentPipes
                If JctUpdate(itemindex) = False Then
                    'Parent pipe item was NOT found in Pipe array.  Mark as deleted and add to list
                    ScenarioMgr.GetParentPipeInfo(itemindex, OpTag, B)
                    ' Pipe deletions keep only the first two fields. For B = "7,P1,x", reclen
                    ' becomes 2 and then 4, so A = "DELETED,7,P1" with no trailing comma, unlike
                    ' the junction form.
                    reclen = B.IndexOf(",") + 1
                    reclen = B.IndexOf(",", reclen)
                    A = "DELETED," & B.Substring(0, reclen)
                    mvarScenarioPipeTagsList.Add(OpTag)
                    mvarScenarioPipeDataList.Add(A)
                End If
            Next
            Array.Clear(JctUpdate, 0, JctUpdate.Length)
            AddLossMgr.UpdateUsedLosses()
        End If

        ' The status bar ends up showing the scenario name, trimmed, after the prefix "Scenario:
        ' ".
        If UpdateStatus Then FORMMDI.displayStatus(GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: "))

        ' Restarts the timers stopped near the top. A threaded call never stopped them, so it
        ' restarts nothing.
        If Threaded = False Then FORMMDI.StartThreadedSaveTimers()
    End Sub

    ''' <summary>
    ''' Passing ForceFullBuild as True writes every setting, exactly as for the main scenario.
    ''' </summary>
    Friend Sub UpdateCurrentScenarioVRControl(Optional ByRef ForceFullBuild As Boolean = False)

        If EXE_Mode Then On Error Resume Next
        ' mvarVRData is emptied first, so afterwards it holds only the entries added below.
        mvarVRData.Clear()
        Dim IsMainScenario As Boolean = False
        ' Scenario index 1, a forced full build or a disconnected scenario writes every value. Any
        ' other scenario writes a value only where it differs from mvarParentVRData.
        If ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then
            IsMainScenario = True
        ElseIf ForceFullBuild Then
            IsMainScenario = True
        ElseIf DisconnectedFlag Then
            IsMainScenario = True
        End If

        Dim NewString As String
        Dim tString As String
        Dim TempString As String
        Dim ParTempString As String
        Dim ChkString As String
        Dim NewDataType As datasourceEnum
        Dim ParDataType As datasourceEnum

        Const NumShows As Integer = 16
        Dim NumData As Integer
        Dim Length As Integer
        Dim ParLength As Integer

        With ScenarioVRData

            Dim show1Num As Integer = 1
            ' The sixteen show options are serialized into one string each for the current and the
            ' parent settings.
            NewString = BuildFullVRShowString(ScenarioVRData)

            If IsMainScenario Then
                tString = NewString
            Else
                Dim Parshow1Num As Integer = 1
                ChkString = BuildFullVRShowString(mvarParentVRData)

                tString = ""
                NumData = 0
                ' Walks the 16 fields of both show strings in step. GetStringData reads the next
                ' field from each string, and CompareDataString appends that field's comparison to
                ' tString.
                For i = 1 To NumShows
                    GetStringData(NewString, show1Num, NumData, TempString, Length, True)
                    GetStringData(ChkString, Parshow1Num, NumData, ParTempString, ParLength, True)

                    CompareDataString(2, tString, TempString, ParTempString, NewDataType, ParDataType, Length, ParLength, 0)

                    If i = 1 Then
                        tString = RightX(tString, 1)
                    End If
                Next i
                'Change due to movement of entire string from display; did not use to show invalid numbers
                show1Num = 0
                ' If AreAllFieldsNull reports every field as null, tString is emptied and no
                ' VRShowOptions entry is written.
                If AreAllFieldsNull(tString, show1Num) Then tString = ""
            End If

            If Not String.IsNullOrEmpty(tString) Then
                mvarVRData.Add("VRShowOptions", tString)
            End If

            ' AutoRefresh is written only when it differs from the parent, even for the main
            ' scenario.
            If .AutoRefresh <> mvarParentVRData.AutoRefresh Then
                mvarVRData.Add("AutoRefresh", CDecimalWrite(ToSTR(.AutoRefresh)))
            End If

            ' From here on, each setting is written when it differs from the parent or when
            ' IsMainScenario is True. Font styles pack size, bold and italic into one
            ' comma-separated value.
            If .Digits <> mvarParentVRData.Digits Or IsMainScenario Then
                mvarVRData.Add("VRNumDigits", ToSTR(.Digits))
            End If

            If .Font.Name <> mvarParentVRData.Font.Name Or IsMainScenario Then
                mvarVRData.Add("VRFont", .Font.Name)
            End If

            If .Font.Size <> mvarParentVRData.Font.Size Or _
                    .Font.Bold <> mvarParentVRData.Font.Bold Or _
                    .Font.Italic <> mvarParentVRData.Font.Italic Or IsMainScenario Then
                mvarVRData.Add("VRFontStyle", CDecimalWrite(ToSTR(.Font.Size)) & "," & ToSTR(.Font.Bold) & "," & ToSTR(.Font.Italic))
            End If

            If .TitleFont.Name <> mvarParentVRData.TitleFont.Name Or IsMainScenario Then
                mvarVRData.Add("VRTitleFont", .TitleFont.Name)
            End If

            If .TitleFont.Size <> mvarParentVRData.TitleFont.Size Or _
                    .TitleFont.Bold <> mvarParentVRData.TitleFont.Bold Or _
                    .TitleFont.Italic <> mvarParentVRData.TitleFont.Italic Or IsMainScenario Then
                mvarVRData.Add("VRTitleFontStyle", CDecimalWrite(ToSTR(.TitleFont.Size)) & "," & ToSTR(.TitleFont.Bold) & "," & ToSTR(.TitleFont.Italic))
            End If

            If .LegendFont.Name <> mvarParentVRData.LegendFont.Name Or IsMainScenario Then
                mvarVRData.Add("VRLegendFont", .LegendFont.Name)
            End If

            If .LegendFont.Size <> mvarParentVRData.LegendFont.Size Or _
                    .LegendFont.Bold <> mvarParentVRData.LegendFont.Bold Or _
                    .LegendFont.Italic <> mvarParentVRData.LegendFont.Italic Or IsMainScenario Then
                mvarVRData.Add("VRLegendFontStyle", CDecimalWrite(ToSTR(.LegendFont.Size)) & "," & ToSTR(.LegendFont.Bold) & "," & ToSTR(.LegendFont.Italic))
            End If

            If .VRColorMapOptions <> mvarParentVRData.VRColorMapOptions Or IsMainScenario Then
                mvarVRData.Add("VRColorMapOptions", ToSTR(.VRColorMapOptions))
            End If

            ' Three color maps, 0 to 2, are checked. A changed map writes its count, its parameter
            ' with units, its absolute flag, and comma-joined lists of values, operators and
            ' colors.
            For i = 0 To 2
                If HasVRColorMapChanged(i) Then

                    mvarVRData.Add("VRNumColorMaps" & ToSTR(i), ToSTR(.VRColorMaps(i)))
                    Call mvarVRData.Add("VRColorMapParam" & ToSTR(i), .VRColorMapParam(i) & ", " & .VRColorMapUnits(i))
                    Call mvarVRData.Add("VRColorMapAbsolute" & ToSTR(i), ToSTR(.VRColorMapAbs(i)))

                    'Color Map Values
                    tString = "VRColorMapValue" & ToSTR(i)
                    TempString = ""
                    ' The first N-1 entries each get a trailing comma and entry N is appended
                    ' alone. A map with VRColorMaps(i) = 3 therefore gives "v1,v2,v3" with no
                    ' trailing comma.
                    For j = 1 To .VRColorMaps(i) - 1
                        TempString = TempString & CDecimalWrite(ToSTR(.VRColorMapValue(i, j))) & ","
                    Next
                    TempString = TempString & CDecimalWrite(ToSTR(.VRColorMapValue(i, .VRColorMaps(i))))
                    Call mvarVRData.Add(tString, TempString)

                    'Color Map Operators
                    tString = "VRColorMapOperation" & ToSTR(i)
                    TempString = ""
                    For j = 1 To .VRColorMaps(i) - 1
                        TempString = TempString & ToSTR(.VRColorMapOper(i, j)) & ","
                    Next
                    TempString = TempString & ToSTR(.VRColorMapOper(i, .VRColorMaps(i)))
                    Call mvarVRData.Add(tString, TempString)

                    'Color Map Colors
                    tString = "VRColorMapColor" & ToSTR(i)
                    TempString = ""
                    For j = 1 To .VRColorMaps(i) - 1
                        TempString = TempString & ToSTR(.VRColorMapColor(i, j)) & ","
                    Next
                    TempString = TempString & ToSTR(.VRColorMapColor(i, .VRColorMaps(i)))
                    Call mvarVRData.Add(tString, TempString)

                End If
            Next

            If .CurrentVRImage <> mvarParentVRData.CurrentVRImage Or IsMainScenario Then
                mvarVRData.Add("InOutType", ToSTR(.CurrentVRImage))
            End If

            ' Each image type writes its filter first and then its parameter groups.
            ' UpdateVRGroupParamsForScenario applies the same write-all rule to the group entries.
            If .VRParamFilter(VisualReportImage.Transient) <> mvarParentVRData.VRParamFilter(VisualReportImage.Transient) Or IsMainScenario Then
                mvarVRData.Add("VRTransientOutputFilter", ToSTR(.VRParamFilter(VisualReportImage.Transient)))
            End If

            Call UpdateVRGroupParamsForScenario(OutputParamGroupEnum.paramGroupPipe, "Pipe", VRModeEnum.ModeTransientOutput, IsMainScenario)
            Call UpdateVRGroupParamsForScenario(OutputParamGroupEnum.paramGroupForces, "Forces", VRModeEnum.ModeTransientOutput, IsMainScenario)

            If .VRParamFilter(VisualReportImage.Output) <> mvarParentVRData.VRParamFilter(VisualReportImage.Output) Or IsMainScenario Then
                mvarVRData.Add("VROutputFilter", ToSTR(.VRParamFilter(VisualReportImage.Output)))
            End If

            Call UpdateVRGroupParamsForScenario(OutputParamGroupEnum.paramGroupPipe, "Pipe", VRModeEnum.ModeSteadyOutput, IsMainScenario)
            ' added enth param to vr filter, also no need to have pipestau because its not users input, to modify on the fly.
            Call UpdateVRGroupParamsForScenario(OutputParamGroupEnum.paramGroupPipeHT, "PipeHeatTransfer", VRModeEnum.ModeSteadyOutput, IsMainScenario)
            Call UpdateVRGroupParamsForScenario(OutputParamGroupEnum.paramGroupSlurry, "PipeSlurry", VRModeEnum.ModeSteadyOutput, IsMainScenario)
            Call UpdateVRGroupParamsForScenario(OutputParamGroupEnum.paramGroupJct, "Jct", VRModeEnum.ModeSteadyOutput, IsMainScenario)
            Call UpdateVRGroupParamsForScenario(OutputParamGroupEnum.paramGroupPmpSmry, "Pump", VRModeEnum.ModeSteadyOutput, IsMainScenario)
            Call UpdateVRGroupParamsForScenario(OutputParamGroupEnum.paramGroupValveSmry, "Valve", VRModeEnum.ModeSteadyOutput, IsMainScenario)
            Call UpdateVRGroupParamsForScenario(OutputParamGroupEnum.paramGroupTankSmry, "Tank", VRModeEnum.ModeSteadyOutput, IsMainScenario)

            If .VRParamFilter(VisualReportImage.Input) <> mvarParentVRData.VRParamFilter(VisualReportImage.Input) Or IsMainScenario Then
                mvarVRData.Add("VRInputFilter", ToSTR(.VRParamFilter(VisualReportImage.Input)))
            End If

            Call UpdateVRGroupParamsForScenario(OutputParamGroupEnum.paramGroupPipe, "Pipe", VRModeEnum.ModeInput, IsMainScenario)
            Call UpdateVRGroupParamsForScenario(OutputParamGroupEnum.paramGroupJct, "Jct", VRModeEnum.ModeInput, IsMainScenario)

            If .VRTitleX <> mvarParentVRData.VRTitleX Or _
                    .VRTitleY <> mvarParentVRData.VRTitleY Or _
                    IsMainScenario Then
                mvarVRData.Add("VRTitleLocation", CDecimalWrite(ToSTR(.VRTitleX)) & "," & CDecimalWrite(ToSTR(.VRTitleY)))
            End If

            If .VRLegendX <> mvarParentVRData.VRLegendX Or _
                    .VRLegendY <> mvarParentVRData.VRLegendY Or _
                    IsMainScenario Then
                mvarVRData.Add("VRLegendLocation", CDecimalWrite(ToSTR(.VRLegendX)) & "," & CDecimalWrite(ToSTR(.VRLegendY)))
            End If

            If .AnimateOn <> mvarParentVRData.AnimateOn Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateOn", CDecimalWrite(ToSTR(.AnimateOn)))
            End If

            If .AnimateDataType <> mvarParentVRData.AnimateDataType Or _
                    IsMainScenario Then
                ' AnimateDataType and AnimateParameter are written as their integer values.
                mvarVRData.Add("AnimateDataType", CDecimalWrite(ToSTR(CInt(.AnimateDataType))))
            End If

            If .AnimateParameter <> mvarParentVRData.AnimateParameter Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateParameter", CDecimalWrite(ToSTR(CInt(.AnimateParameter))))
            End If

            If .AnimateParameterUnits <> mvarParentVRData.AnimateParameterUnits Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateParameterUnits", .AnimateParameterUnits)
            End If

            If .AnimateScaleMax <> mvarParentVRData.AnimateScaleMax Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateScaleMax", CDecimalWrite(ToSTR(.AnimateScaleMax)))
            End If

            If .AnimateScaleMin <> mvarParentVRData.AnimateScaleMin Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateScaleMin", CDecimalWrite(ToSTR(.AnimateScaleMin)))
            End If

            If .AnimateShowSmoothColors <> mvarParentVRData.AnimateShowSmoothColors Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateShowSmoothColors", CDecimalWrite(ToSTR(.AnimateShowSmoothColors)))
            End If

            If .AnimateShowBorders <> mvarParentVRData.AnimateShowBorders Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateShowBorders", CDecimalWrite(ToSTR(.AnimateShowBorders)))
            End If

            If .AnimatePipeThickness <> mvarParentVRData.AnimatePipeThickness Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimatePipeThickness", CDecimalWrite(ToSTR(.AnimatePipeThickness)))
            End If

            Dim AnySelected As Boolean = False
            ' Together these two loops form a two-way set difference: AnySelected becomes True if
            ' any tag appears in only one of the current and parent disabled lists.
            For Each PipeTagItem As Integer In .AnimatePipeTagsDisabled
                If mvarParentVRData.AnimatePipeTagsDisabled.Contains(PipeTagItem) Then Continue For
                AnySelected = True
            Next
            For Each PipeTagItem As Integer In mvarParentVRData.AnimatePipeTagsDisabled
                If .AnimatePipeTagsDisabled.Contains(PipeTagItem) Then Continue For
                AnySelected = True
            Next

            ' This entry is written only when the lists differ, never for the main scenario alone.
            ' Each tag gets a leading comma, so tags 4 and 7 give ",4,7". An empty current list
            ' against a non-empty parent writes an empty value.
            If AnySelected Then
                TempString = ""
                For Each PipeTagItem As Integer In .AnimatePipeTagsDisabled
                    TempString = TempString & "," & ToSTR(PipeTagItem)
                Next

                Call mvarVRData.Add("AnimatePipeTagsDisabled", TempString)
            End If


            If .AnimateLabelTimeLocation <> mvarParentVRData.AnimateLabelTimeLocation Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateLabelTimeLocation", CDecimalWrite(ToSTR(.AnimateLabelTimeLocation.X)) & "," & CDecimalWrite(ToSTR(.AnimateLabelTimeLocation.Y)))
            End If

            If .AnimateLabelScaleLocation <> mvarParentVRData.AnimateLabelScaleLocation Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateLabelScaleLocation", CDecimalWrite(ToSTR(.AnimateLabelScaleLocation.X)) & "," & CDecimalWrite(ToSTR(.AnimateLabelScaleLocation.Y)))
            End If

            If .AnimateAutoScale <> mvarParentVRData.AnimateAutoScale Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateAutoScale", CDecimalWrite(ToSTR(.AnimateAutoScale)))
            End If

            If .AnimateJunctionSize <> mvarParentVRData.AnimateJunctionSize Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateJunctionSize", CDecimalWrite(ToSTR(.AnimateJunctionSize)))
            End If

            If .AnimateJunctionLines <> mvarParentVRData.AnimateJunctionLines Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateJunctionLines", CDecimalWrite(ToSTR(.AnimateJunctionLines)))
            End If

            ' An empty color is stored as -1. Any other color is written as its OLE color value.
            If .VRBackColor.Equals(mvarParentVRData.VRBackColor) = False Or _
                    IsMainScenario Then
                If .VRBackColor.IsEmpty Then
                    mvarVRData.Add("VRBackColor", -1)
                Else
                    mvarVRData.Add("VRBackColor", CDecimalWrite(System.Drawing.ColorTranslator.ToOle(.VRBackColor)))
                End If
            End If

            If .AnimateUseInvertedScale <> mvarParentVRData.AnimateUseInvertedScale Or _
                    IsMainScenario Then
                mvarVRData.Add("AnimateUseInvertedScale", CDecimalWrite(ToSTR(.AnimateUseInvertedScale)))
            End If

        End With
    End Sub

    ''' <summary>
    ''' Compares one parameter group for one report mode between the live VisualOutput and
    ''' mvarParentVRData. It writes the group's IDs and units when they differ or when WriteAllData
    ''' is True.
    ''' </summary>
    Private Sub UpdateVRGroupParamsForScenario(ByVal GroupEnum As OutputParamGroupEnum, ByVal GroupName As String, ByVal VRMode As VRModeEnum, ByVal WriteAllData As Boolean)

        Dim ActiveNumbers() As Integer = VisualOutput.GetVRNumGroupArray(GroupEnum)
        Dim ActiveIDs(,) As Integer = VisualOutput.GetVRParamIDGroupArray(GroupEnum)
        Dim ActiveUnits(,) As String = VisualOutput.GetVRUnitsGroupArray(GroupEnum)

        Dim GroupNumbers() As Integer = mvarParentVRData.GetVRNumGroupArray(GroupEnum)
        Dim GroupIDs(,) As Integer = mvarParentVRData.GetVRParamIDGroupArray(GroupEnum)
        Dim GroupUnits(,) As String = mvarParentVRData.GetVRUnitsGroupArray(GroupEnum)

        Dim GroupSubName As String
        Dim GroupType As String = ""
        Dim GroupIndex As Integer
        Dim ElemIndex As Integer

        ' The mode picks the first index into the group arrays and the pieces of the key: 0 for
        ' Input, 1 for steady Output, and 2 for transient Output with "Transient" in the key.
        Select Case VRMode
            Case VRModeEnum.ModeInput
                GroupSubName = "Input"
                GroupIndex = 0
            Case VRModeEnum.ModeSteadyOutput
                GroupSubName = "Output"
                GroupIndex = 1
            Case VRModeEnum.ModeTransientOutput
                GroupSubName = "Output"
                GroupType = "Transient"
                GroupIndex = 2
        End Select

        Dim NeedsAdd As Boolean = False
        ' A change in the count, or any differing ID or unit in slots 1 to count, triggers a
        ' write. The loop stops at the first difference.
        If ActiveNumbers(GroupIndex) <> GroupNumbers(GroupIndex) Or WriteAllData Then
            NeedsAdd = True
        Else
            For i = 1 To ActiveNumbers(GroupIndex)
                If ActiveIDs(GroupIndex, i) <> GroupIDs(GroupIndex, i) Then
                    NeedsAdd = True
                    Exit For
                ElseIf ActiveUnits(GroupIndex, i) <> GroupUnits(GroupIndex, i) Then
                    NeedsAdd = True
                    Exit For
                End If
            Next
        End If

        If NeedsAdd Then
            Dim tString As New System.Text.StringBuilder
            ' Both values start with the count, followed by one entry per slot. A transient pipe
            ' group with IDs 5, 9 and 12 writes key "VRTransientPipeOutput" with "3,5,9,12", and
            ' key "VRTransientPipeOutputUnits" with the count and the three units.
            tString.Append(ToSTR(ActiveNumbers(GroupIndex)))
            For ElemIndex = 1 To ActiveNumbers(GroupIndex)
                tString.Append("," & ToSTR(ActiveIDs(GroupIndex, ElemIndex)))
            Next
            mvarVRData.Add("VR" & GroupType & GroupName & GroupSubName, tString.ToString)
            ' The builder is cleared and reused to build the units list.
            tString.Clear()
            tString.Append(ToSTR(ActiveNumbers(GroupIndex)))
            For ElemIndex = 1 To ActiveNumbers(GroupIndex)
                tString.Append("," & ActiveUnits(GroupIndex, ElemIndex))
            Next
            mvarVRData.Add("VR" & GroupType & GroupName & GroupSubName & "Units", tString.ToString)
        End If

    End Sub

End Class
