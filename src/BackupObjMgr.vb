''' <summary>
''' Three helper classes work against the program's shared forms and model arrays. PrintFormatProps
''' builds dictionaries of printable sections for the input or output windows and marks each section
''' shown, and tied to its tab page, according to the tabs that exist. AutoSave counts calls to
''' Increment and, past a threshold, starts the main window's background worker after closing open
''' output files. BackupObjMgr snapshots the global pipe and junction arrays into private copies,
''' copies them back on restore and then drops the snapshot. A restore only does anything after a
''' save, because release sets the stored counts to zero.
''' </summary>
Friend Class PrintFormatProps
    Property ParentForm As Form
    Property PrintReference As Boolean
    Property PrintSectionNewPage As Boolean = False
    Property PrintIgnoreEmpty As Boolean = False
    Property PrintModelDataExtra As Boolean
    Property Font As Font
    ''' <summary>
    ''' Each group dictionary is keyed by tab page name, such as "TAB_Pipes" or "Pipe_Output_Table",
    ''' and holds that section's PrintInfo.
    ''' </summary>
    Property General As New Dictionary(Of String, PrintInfo)
    Property Pipe As New Dictionary(Of String, PrintInfo)
    Property Junction As New Dictionary(Of String, PrintInfo)
    Property Special As New Dictionary(Of String, PrintInfo)
    Property FileName As String = ""
    Private DefaultSelection_General As New Dictionary(Of String, Boolean)
    Private DefaultSelection_Pipe As New Dictionary(Of String, Boolean)
    Private DefaultSelection_Junction As New Dictionary(Of String, Boolean)

    ''' <summary>
    ''' The form's font becomes the default print font.
    ''' </summary>
    Sub New(ByVal frm As Form)
        ParentForm = frm
        Font = ParentForm.Font
    End Sub

    ''' <summary>
    ''' Only the General, Pipe and Junction groups are filled and matched here. The input flag picks
    ''' which set of default sections is registered before matching.
    ''' </summary>
    Friend Sub Setup(ByVal tbGeneral As AFTTab, ByVal tbPipe As AFTTab, ByVal tbJunction As AFTTab, ByVal tbSpecial As AFTTab, ByVal input As Boolean)

        If input Then
            Set_DefaultSelection_Input()
        Else
            Set_DefaultSelection_Output()
        End If

        SetUpGroup(tbGeneral, General, DefaultSelection_General)
        SetUpGroup(tbPipe, Pipe, DefaultSelection_Pipe)
        SetUpGroup(tbJunction, Junction, DefaultSelection_Junction)
    End Sub

    ''' <summary>
    ''' Every entry in the group is first hidden, then re-shown only if a matching tab page is
    ''' found. TabPage is not cleared here, so an entry left hidden keeps whatever page an earlier
    ''' call gave it.
    ''' </summary>
    Friend Sub SetUpGroup(ByVal tab As AFTTab, ByVal d As Dictionary(Of String, PrintInfo), ByVal defdisplay As Dictionary(Of String, Boolean))
        For Each pi In d.Values
            pi.Show = False
            ' Entries of this kind match a page by its Name. While the tab control is hidden they
            ' all stay hidden.
            If pi.ShowBasedOnTab Then
                If tab.Visible Then
                    For Each tb As AFTTabPage In tab.TabPages
                        ' A page named "Pipe_Output_Table" becomes "Pipe Output Table" after the
                        ' underscores are replaced, and it matches the entry with that Text. The
                        ' first match wins.
                        If pi.Text = tb.Name.Replace("_", " ").Trim Then
                            pi.Show = True
                            pi.TabPage = tb
                            Exit For
                        Else
                            ' These two entries have no page whose name converts to their text, so
                            ' each is tied to a page with a different name.
                            If pi.Text = "Pipe Transient Results All Pipes" AndAlso tb.Name = "Pipe_Transient_Results_Currently_Displayed_Only" Then
                                pi.Show = True
                                pi.TabPage = tb
                                Exit For
                            End If
                            If pi.Text = "Pipe Transient Max Min Results" AndAlso tb.Name = "Transient_MaxMin_Table" Then
                                pi.Show = True
                                pi.TabPage = tb
                                Exit For
                            End If
                        End If
                    Next
                End If
            Else
                ' This section is always shown and has no tab page of its own.
                If pi.Text = "Model Reference Information" Then
                    pi.Show = True
                Else
                    ' Other entries match on the page's visible caption (Text), not its Name.
                    For Each tb As AFTTabPage In tab.TabPages
                        If tb.Text = pi.Text Then
                            pi.Show = True
                            pi.TabPage = tb
                            Exit For
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the entry only when the key is not yet present. An existing entry, and any change made
    ''' to it since, is kept, so the first registration of a key wins on later calls.
    ''' </summary>
    Sub Set_DefaultSelection(ByVal LocalInfoDictionary As Dictionary(Of String, PrintInfo), ByVal TabName As String, ByVal TabPrintInfo As PrintInfo)
        Try
            If LocalInfoDictionary.ContainsKey(TabName) Then
                Dim LocalText As String = LocalInfoDictionary(TabName).Text
            Else
                LocalInfoDictionary.Add(TabName, TabPrintInfo)
            End If
        Catch ex As Exception
            LocalInfoDictionary.Add(TabName, TabPrintInfo)
        End Try
    End Sub

    ''' <summary>
    ''' Registers the input-window sections. Junction sections come from whatever pages the input
    ''' window's junction tab holds at call time.
    ''' </summary>
    Sub Set_DefaultSelection_Input()
        Set_DefaultSelection(General, "TAB_General", New PrintInfo("General", False, True, True, Nothing))
        Set_DefaultSelection(General, "TAB_Notes", New PrintInfo("Notes", False, True, False, Nothing))
        Set_DefaultSelection(General, "TAB_GoalSeekControl", New PrintInfo("Goal Seek and Control", False, True, False, Nothing))
        Set_DefaultSelection(General, "TAB_BillOfMaterials", New PrintInfo("Bill of Materials", False, True, False, Nothing))

        Set_DefaultSelection(Pipe, "TAB_Pipes", New PrintInfo("Pipes", False, True, True, Nothing))
        Set_DefaultSelection(Pipe, "TAB_FittingsAndLosses", New PrintInfo("Pipe Fittings & Losses", False, True, True, Nothing))
        Set_DefaultSelection(Pipe, "TAB_PipeDetail", New PrintInfo("Pipe Detail Summary", False, True, False, Nothing))
        Set_DefaultSelection(Pipe, "Pipe_Elevations", New PrintInfo("Pipe Elevations", True, True, False, Nothing))
        Set_DefaultSelection(Pipe, "Pipe_Design_Alerts", New PrintInfo("Pipe Design Alerts", True, True, False, Nothing))
        Set_DefaultSelection(Pipe, "Force_Sets", New PrintInfo("Force Sets", True, True, False, Nothing))

        'For is in Junction Group
        Dim isn As New Integer
        isn = 8
        Dim jlen As Integer = 29 + isn
        ' Without an input window, no junction sections are added on this call. The fixed General
        ' and Pipe entries are already in place.
        If FORMInput Is Nothing Then Exit Sub
        ' Each page's name, with underscores turned into spaces, becomes the section text. A page
        ' "Valve_Data" would give "Valve Data".
        For Each tb As AFTTabPage In FORMInput.TAB_MDJunctions.TabPages
            Set_DefaultSelection(Junction, tb.Name, New PrintInfo(tb.Name.Replace("_", " "), True, True, True, Nothing))
        Next
    End Sub

    ''' <summary>
    ''' Registers the output-window sections. Because existing keys are never replaced, the
    ''' conditional values below only take effect the first time each key is added.
    ''' </summary>
    Sub Set_DefaultSelection_Output()
        Set_DefaultSelection(General, "Model_Reference_Information", New PrintInfo("Model Reference Information", False, True, True, Nothing))
        Set_DefaultSelection(General, "TAB_General", New PrintInfo("General", False, True, True, Nothing))
        Set_DefaultSelection(General, "TAB_Warnings", New PrintInfo("Warnings", False, True, True, Nothing))
        Set_DefaultSelection(General, "TAB_DesignAlerts", New PrintInfo("Design Alerts", False, True, True, Nothing))
        Set_DefaultSelection(General, "Applied_Standards", New PrintInfo("Applied Standards", False, True, True, Nothing))

        Set_DefaultSelection(General, "Tab_SonicChoking", New PrintInfo("Sonic Choking", True, False, False, Nothing))
        ' The fourth PrintInfo argument for this section depends on the access level.
        If (FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse) Then
            Set_DefaultSelection(General, "Pulsation_Summary", New PrintInfo("Pulsation Summary", True, False, True, Nothing))
        Else
            Set_DefaultSelection(General, "Pulsation_Summary", New PrintInfo("Pulsation Summary", True, False, False, Nothing))
        End If
        Set_DefaultSelection(General, "Pump_Summary", New PrintInfo("Pump Summary", True, False, True, Nothing))
        Set_DefaultSelection(General, "Pump_Transient", New PrintInfo("Pump Transient", True, False, False, Nothing))
        Set_DefaultSelection(General, "Valve_Summary", New PrintInfo("Valve Summary", True, False, True, Nothing))
        Set_DefaultSelection(General, "Valve_Transient", New PrintInfo("Valve Transient", True, False, False, Nothing))
        Set_DefaultSelection(General, "Heat_Exchanger_Summary", New PrintInfo("Heat Exchanger Summary", True, False, True, Nothing))
        Set_DefaultSelection(General, "Heat_Exchanger_Transient", New PrintInfo("Heat Exchanger Transient", True, False, False, Nothing))
        Set_DefaultSelection(General, "Junction_Deltas", New PrintInfo("Junction Deltas", True, False, True, Nothing))
        Set_DefaultSelection(General, "Junction_Deltas_Transient", New PrintInfo("Junction Deltas Transient", True, False, False, Nothing))
        Set_DefaultSelection(General, "Steady_Solution_Balance_Summary", New PrintInfo("Steady Solution Balance Summary", True, False, True, Nothing))
        Set_DefaultSelection(General, "Cost_Report", New PrintInfo("Cost Report", True, False, False, Nothing))
        Set_DefaultSelection(General, "Event_Messages_By_Jct", New PrintInfo("Event Messages By Jct", True, False, False, Nothing))
        Set_DefaultSelection(General, "Event_Messages_By_Time", New PrintInfo("Event Messages By Time", True, False, False, Nothing))
        Set_DefaultSelection(General, "GSC_Variables", New PrintInfo("GSC Variables", True, False, False, Nothing))
        Set_DefaultSelection(General, "GSC_Goals", New PrintInfo("GSC Goals", True, False, False, Nothing))

        Set_DefaultSelection(Pipe, "Pipe_Output_Table", New PrintInfo("Pipe Output Table", True, False, True, Nothing))
        Set_DefaultSelection(Pipe, "Axial_Points_Table", New PrintInfo("Axial Points Table", True, False, False, Nothing))
        Set_DefaultSelection(Pipe, "Pipe_Transient_Results_Currently_Displayed_Only", New PrintInfo("Pipe Transient Results Currently Displayed Only", True, False, True, Nothing))
        ' The sizing-related sections differ only in the fourth PrintInfo argument, chosen by
        ' whether automated sizing is used anywhere.
        If IsAutomatedSizingUsedAny() Then
            Set_DefaultSelection(Pipe, "Pipe_Sized_Output_Table", New PrintInfo("Pipe Sized Output Table", True, False, True, Nothing))
            Set_DefaultSelection(Pipe, "Pipe_Constraints", New PrintInfo("Pipe Design Requirements", True, False, True, Nothing))
            Set_DefaultSelection(Pipe, "Pipe_Library_Sources", New PrintInfo("Pipe Library Sources", True, False, True, Nothing))
        Else
            Set_DefaultSelection(Pipe, "Pipe_Sized_Output_Table", New PrintInfo("Pipe Sized Output Table", True, False, False, Nothing))
            Set_DefaultSelection(Pipe, "Pipe_Constraints", New PrintInfo("Pipe Design Requirements", True, False, False, Nothing))
            Set_DefaultSelection(Pipe, "Pipe_Library_Sources", New PrintInfo("Pipe Library Sources", True, False, False, Nothing))
        End If
        Set_DefaultSelection(Pipe, "Composition", New PrintInfo("Composition", True, False, False, Nothing))
        Set_DefaultSelection(Pipe, "Pipe_Heat_Transfer_Table", New PrintInfo("Pipe Heat Transfer Table", True, False, False, Nothing))
        Set_DefaultSelection(Pipe, "Slurry_Output_Table", New PrintInfo("Slurry Output Table", True, False, False, Nothing))
        Set_DefaultSelection(Pipe, "Slurry_Transient_Output", New PrintInfo("Slurry Transient Output", True, False, False, Nothing))
        Set_DefaultSelection(Pipe, "Pipe_Transient_Results_All_Pipes", New PrintInfo("Pipe Transient Results All Pipes", True, False, False, Nothing))
        Set_DefaultSelection(Pipe, "Pipe_Transient_Max_Min_Results", New PrintInfo("Pipe Transient Max Min Results", True, False, True, Nothing))
        Set_DefaultSelection(Pipe, "Force_Summary_Output_Table", New PrintInfo("Force Summary Output Table", True, False, False, Nothing))

        Set_DefaultSelection(Junction, "All_Junction_Table", New PrintInfo("All Junction Table", True, False, True, Nothing))
        Set_DefaultSelection(Junction, "Multiple_Loss_Table", New PrintInfo("Multiple Loss Table", True, False, False, Nothing))
        Set_DefaultSelection(Junction, "Junction_Transient_Data", New PrintInfo("Junction Transient Data", True, False, True, Nothing))
        If IsAutomatedSizingUsedAny() Then
            Set_DefaultSelection(Junction, "Pump_Constraints", New PrintInfo("Pump Design Requirements", True, False, True, Nothing))
            Set_DefaultSelection(Junction, "CV_Constraints", New PrintInfo("CV Design Requirements", True, False, True, Nothing))
            Set_DefaultSelection(Junction, "Jct_Constraints", New PrintInfo("Jct Design Requirements", True, False, True, Nothing))
            Set_DefaultSelection(Junction, "Junction_Library_Sources", New PrintInfo("Junction Library Sources", True, False, True, Nothing))
        Else
            Set_DefaultSelection(Junction, "Pump_Constraints", New PrintInfo("Pump Design Requirements", True, False, False, Nothing))
            Set_DefaultSelection(Junction, "CV_Constraints", New PrintInfo("CV Design Requirements", True, False, False, Nothing))
            Set_DefaultSelection(Junction, "Jct_Constraints", New PrintInfo("Jct Design Requirements", True, False, False, Nothing))
            Set_DefaultSelection(Junction, "Junction_Library_Sources", New PrintInfo("Junction Library Sources", True, False, False, Nothing))
        End If
        Set_DefaultSelection(Junction, "Composition", New PrintInfo("Composition", True, False, False, Nothing))

        'For is in Junction Group
        Dim isn As New Integer
        isn = 8
        Dim jlen As Integer = 29 + isn
        ' Without an output window, no per-page junction sections are added.
        If FORMOutput Is Nothing Then Exit Sub
        For Each tb As AFTTabPage In FORMOutput.TAB_JunctionOutput.TabPages
            Set_DefaultSelection(Junction, tb.Name, New PrintInfo(tb.Name.Replace("_", " "), True, False, False, Nothing))
        Next
    End Sub
End Class

''' <summary>
''' Counts calls to Increment toward a threshold, which defaults to 10 and is named in minutes, then
''' launches a background save.
''' </summary>
Friend Class AutoSave
    ''' <summary>
    ''' The count since the last reset. It is zeroed by start, stop and each save attempt.
    ''' </summary>
    Private mvarNumMinutes As Integer
    Private mvarNumMinuesToAutoSave As Integer
    ''' <summary>
    ''' Set when a save is launched. This class never clears it, so after the first launch Increment
    ''' does nothing more unless the field is reset from outside.
    ''' </summary>
    Friend AutoSaveStarted As Boolean

    Private Sub Class_Initialize_Renamed()
        'Auto Save Every 10 Minutes
        mvarNumMinutes = 0
        mvarNumMinuesToAutoSave = 10
    End Sub
    Friend Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' With the default threshold of 10, the tenth call triggers a save. The check uses &gt;=, so
    ''' if a save is blocked by a busy worker or the started flag, the count keeps rising and the
    ''' next allowed call fires at once.
    ''' </summary>
    Friend Sub Increment()
        mvarNumMinutes += 1
        ' Demo builds and viewer builds never auto save.
        If mvarNumMinutes >= mvarNumMinuesToAutoSave And DemoType = 0 And Not ViewerVersion Then
            If AutoSaveStarted = False And FORMMDI.AutoSave_BackgroundWorker.IsBusy = False Then
                AutoSaveStarted = True
                ' An untitled model is skipped, but the counter below is still reset, so the next
                ' attempt waits a full interval again.
                If ToUpperRENVEVIA(ProjectName).Trim = "UNTITLED" Then
                    'if model is Untitled then don't autosave.
                Else
                    ' The flag is raised before the files close and the worker starts, so other
                    ' code can see a save is under way.
                    FORMMDI.AutoSaveThreadInProgress = True
                    'close out the mssiles files.
                    CloseMSOutputFiles()
                    ' The output files are closed before the worker runs, so they are not held
                    ' open during the save.
                    TransOutFile.CloseFile(False)
                    FORMMDI.displayStatus("Auto saving model...")
                    FORMMDI.AutoSave_BackgroundWorker.RunWorkerAsync()
                End If
                mvarNumMinutes = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' The counter is reset in both branches. The timer runs only for builds other than demo and
    ''' viewer.
    ''' </summary>
    Friend Sub StartAutoSave()
        If DemoType = 0 And Not ViewerVersion Then
            mvarNumMinutes = 0
            FORMMDI.TIM_AutoSave.Enabled = True
        Else
            mvarNumMinutes = 0
            FORMMDI.TIM_AutoSave.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Any exception while disabling the timer is swallowed.
    ''' </summary>
    Friend Sub StopAutoSave()
        Try
            mvarNumMinutes = 0
            FORMMDI.TIM_AutoSave.Enabled = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The threshold value.
    ''' </summary>
    Friend Property NumMinuesToAutoSave() As Integer
        Get
            NumMinuesToAutoSave = mvarNumMinuesToAutoSave
        End Get
        Set(ByVal value As Integer)
            ' Only 1 to 59 is accepted. Any other value, such as 0, -5 or 75, becomes 10, and 10
            ' is also written back to the general preferences.
            If value > 0 And value < 60 Then
                mvarNumMinuesToAutoSave = value
            Else
                mvarNumMinuesToAutoSave = 10
                'reset also the value in the preferences so that it sets for the next M.bas call
                ComponentData.GeneralPref.AutoSaveMinutes = mvarNumMinuesToAutoSave
            End If
        End Set
    End Property
End Class

''' <summary>
''' Keeps one snapshot of the global pipe and junction arrays. Only indices 1 to the saved count are
''' used, and slot 0 is left empty.
''' </summary>
Friend Class BackupObjMgr
    ''' <summary>
    ''' Saved counts. Zero after release, which turns the restore and release loops into no-ops.
    ''' </summary>
    Private backMaxPipeIndex As Integer
    Private backMaxJctIndex As Integer
    Private backPipeObj() As Pipe_Cls
    Private backJctObj() As JunctionCommon

    ''' <summary>
    ''' In EXE_Mode any error skips to the next statement instead of raising.
    ''' </summary>
    Friend Sub SaveObjects(ByRef backupType As backupEnum)
        If EXE_Mode Then On Error Resume Next
        Select Case backupType
            Case backupEnum.backupPipes : SavePipes()
            Case backupEnum.backupJunctions : SaveJunctions()
            Case backupEnum.backupPipesAndJunctions : SavePipes() : SaveJunctions()
        End Select
    End Sub
    ''' <summary>
    ''' The snapshot is released right after copying back, so each save supports one restore at
    ''' most.
    ''' </summary>
    Friend Sub RestoreObjects(ByRef backupType As backupEnum)
        If EXE_Mode Then On Error Resume Next
        Select Case backupType
            Case backupEnum.backupPipes : RestorePipes()
            Case backupEnum.backupJunctions : RestoreJunctions()
            Case backupEnum.backupPipesAndJunctions : RestorePipes() : RestoreJunctions()
        End Select
        ReleaseObjects(backupType)
    End Sub

    ''' <summary>
    ''' Drops the snapshot for the chosen group without touching the live objects.
    ''' </summary>
    Friend Sub ReleaseObjects(ByRef backupType As backupEnum)
        If EXE_Mode Then On Error Resume Next
        Select Case backupType
            Case backupEnum.backupPipes : ReleasePipes()
            Case backupEnum.backupJunctions : ReleaseJunctions()
            Case backupEnum.backupPipesAndJunctions : ReleasePipes() : ReleaseJunctions()
        End Select
    End Sub
    Private Sub SavePipes()
        Dim i As Integer
        backMaxPipeIndex = MaxPipeIndex
        ' The array is sized 0 to the count, and the loop fills only 1 to the count.
        ReDim backPipeObj(backMaxPipeIndex)
        For i = 1 To backMaxPipeIndex
            backPipeObj(i) = New Pipe_Cls
            ' The copy is flagged as temporary before it is filled.
            backPipeObj(i).ThisIsATempObj = True
            backPipeObj(i).CopyMeFrom(PipeObj(i), 2)
        Next
    End Sub
    Private Sub SaveJunctions()
        Dim i As Integer
        backMaxJctIndex = MaxJctIndex
        ReDim backJctObj(backMaxJctIndex)
        For i = 1 To backMaxJctIndex
            backJctObj(i) = New JunctionCommon
            backJctObj(i).ThisIsATempObj = True
            ' The backup object is given the source's junction type first, so CopyMeFrom copies
            ' into an object of the same type.
            backJctObj(i).InitializeJctType(JctObj(i).JctType)
            backJctObj(i).CopyMeFrom(JctObj(i), 2)
        Next
    End Sub
    Private Sub RestorePipes()
        'Pipes only
        Dim i As Integer
        ' Live pipes are overwritten in place, index by index, up to the saved count. Pipes with
        ' higher indices are not touched.
        For i = 1 To backMaxPipeIndex
            PipeObj(i).CopyMeFrom(backPipeObj(i), 2)
        Next
    End Sub
    Private Sub RestoreJunctions()
        Dim colL As Color
        Dim irot As RotateFlipType
        Dim iIcon As RotateFlipType
        Dim i As Integer
        For i = 1 To backMaxJctIndex
            ' After the copy, each junction's icon image is rebuilt from the restored settings.
            JctObj(i).CopyMeFrom(backJctObj(i), 2)

            'recreate its junction icon
            colL = JctObj(i).WSLabelColor
            'Default color
            If colL.IsEmpty Then colL = ToolboxData(JctObj(i).JctType).UserDefaultColor
            ' A negative rotation or icon index, like an empty label colour, falls back to the
            ' toolbox default for that junction type. A rotation of -1 uses UserDefaultRotation.
            irot = JctObj(i).IconRotation
            If irot < 0 Then irot = ToolboxData(JctObj(i).JctType).UserDefaultRotation
            iIcon = JctObj(i).IconIndex
            If iIcon < 0 Then iIcon = ToolboxData(JctObj(i).JctType).UserDefaultIcon
            JctObj(i).GoJunction.Image.Image = Junction_Mod.GetJunctionIcon(JctObj(i).JctType, iIcon, irot, colL, False)
        Next
    End Sub
    ''' <summary>
    ''' Clears each slot and then the array, and zeroes the count, so a later restore loops 1 To 0
    ''' and copies nothing.
    ''' </summary>
    Private Sub ReleasePipes()
        Dim i As Integer
        If EXE_Mode Then On Error Resume Next
        For i = 1 To backMaxPipeIndex
            backPipeObj(i) = Nothing
        Next
        backPipeObj = Nothing
        backMaxPipeIndex = 0
    End Sub
    ''' <summary>
    ''' Same as for pipes. After this, RestoreJunctions does nothing until SaveJunctions runs again.
    ''' </summary>
    Private Sub ReleaseJunctions()
        Dim i As Integer
        If EXE_Mode Then On Error Resume Next
        For i = 1 To backMaxJctIndex
            backJctObj(i) = Nothing
        Next
        backJctObj = Nothing
        backMaxJctIndex = 0
    End Sub
End Class
