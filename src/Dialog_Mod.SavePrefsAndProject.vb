' Writes model preferences and project files as plain text. Several preference writers append
' key=value lines to a StreamWriter the caller has already opened: toolbox layout, parameter
' defaults, fitting favorites, units and visual-results settings. Each writer reads module-level
' data such as ToolboxData, ParameterData and VisualOutput, and the keys and field orders are
' fixed in code. The dialog routines ask for a project or superfile path through a shared save
' dialog and then trigger the save. SaveProjectDialog hands an untitled model to
' SaveProjectAsDialog, and both report a cancelled save through the ByRef Cancel_Op flag.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports DevExpress.XtraCharts
Imports C1.Win.C1FlexGrid
Imports EGIS.ShapeFileLib
Imports DevExpress.Utils

Partial Module Dialog_Mod

#Region "Save to File"

    '--------------------------------------------------------------------------------
    '   SaveToolboxPref sub
    '   Purpose:    To output portions of the preference file related to the toolbox array.
    '   Inputs:     Open stream writer handle
    '   Outputs:    None
    '--------------------------------------------------------------------------------
    Friend Sub SaveToolboxPref(ByVal StreamWriter As System.IO.StreamWriter)
        '
        If EXE_Mode Then On Error Resume Next
        '
        Dim lclNumberOfToolsUsed As Integer
        ' When EXE_Mode is set, On Error Resume Next makes a failing statement be skipped rather
        ' than abort the routine, so a bad entry can leave a line partly built instead of stopping
        ' the preference write.
        Dim lclNumberOfToolsNotUsed As Integer
        Dim Cntr As Integer
        Dim lclToolUsage() As Integer
        Dim lclToolIcons() As Integer
        Dim lclToolIconRotation() As Integer
        Dim lclToolIconColor() As Integer
        Dim LocString As String
        Dim lclintval As Integer
        '
        '
        'Save the tools used...
        '
        For Cntr = 1 To 29
            ' Tools 1 to 29 are scanned; a positive Position marks a tool placed on the toolbox, a
            ' negative one a tool held back, and zero belongs to neither list.
            If ToolboxData(Cntr).Position > 0 Then
                lclNumberOfToolsUsed += 1
            End If
        Next 'Cntr
        StreamWriter.WriteLine("NumberOfToolsUsed=" & lclNumberOfToolsUsed)
        '
        ReDim lclToolUsage(29)
        ReDim lclToolIcons(29)
        ReDim lclToolIconRotation(29)
        ReDim lclToolIconColor(29)
        For Cntr = 1 To 29
            With ToolboxData(Cntr)
                If .Position > 0 Then
                    ' Each array is filled by display position rather than by tool number, which
                    ' turns the toolbox order into the written order. For example, tool 7 at
                    ' Position 1 and tool 3 at Position 2 give lclToolUsage(1)=7 and
                    ' lclToolUsage(2)=3, written as "ToolsUsed=7,3".
                    lclToolUsage(.Position) = Cntr
                    lclToolIcons(.Position) = .UserDefaultIcon
                    lclToolIconRotation(.Position) = .UserDefaultRotation
                    ' ColorTranslator.ToOle packs the System.Drawing.Color into an OLE color
                    ' integer, so the file stores a plain number rather than a color name.
                    lclToolIconColor(.Position) = ColorTranslator.ToOle(.UserDefaultColor)
                End If
            End With 'ToolboxData(Cntr)
        Next Cntr
        '
        '   ...which icons
        '
        LocString = "ToolsUsed="
        ' Only slots 1 to the used count are read, so used positions are expected to run 1..N with
        ' no gaps; two tools sharing one Position would leave the later one in that slot.
        For Cntr = 1 To lclNumberOfToolsUsed
            If Cntr > 1 Then LocString = LocString & ","
            LocString = LocString & ToSTR(lclToolUsage(Cntr))
        Next Cntr
        LocString = RTrimX(LocString)
        StreamWriter.WriteLine(LocString)
        '
        LocString = "ToolIcons="
        ' The icon, rotation and color lines are built the same way as ToolsUsed and list values
        ' in the same slot order, so the Nth value on each line belongs to the Nth tool on the
        ' ToolsUsed line.
        For Cntr = 1 To lclNumberOfToolsUsed
            If Cntr > 1 Then LocString = LocString & ","
            LocString = LocString & ToSTR(lclToolIcons(Cntr))
        Next Cntr
        LocString = RTrimX(LocString)
        StreamWriter.WriteLine(LocString)
        '
        LocString = "ToolIconRotation="
        For Cntr = 1 To lclNumberOfToolsUsed
            If Cntr > 1 Then LocString = LocString & ","
            LocString = LocString & ToSTR(lclToolIconRotation(Cntr))
        Next Cntr
        LocString = RTrimX(LocString)
        StreamWriter.WriteLine(LocString)
        '
        LocString = "ToolIconColor="
        For Cntr = 1 To lclNumberOfToolsUsed
            If Cntr > 1 Then LocString = LocString & ","
            LocString = LocString & ToSTR(lclToolIconColor(Cntr))
        Next Cntr
        LocString = RTrimX(LocString)
        StreamWriter.WriteLine(LocString)
        '
        '
        For Cntr = 1 To 29
            ' A held-back tool is counted only if IsJctTypeValidForApp accepts its number, so
            ' tools that fail that check are dropped from the file even when their Position is
            ' negative.
            If ToolboxData(Cntr).Position < 0 And IsJctTypeValidForApp(Cntr) Then
                lclNumberOfToolsNotUsed += 1
            End If
        Next 'Cntr
        ' The count line is always written, even when it is zero; the ToolsNotUsed lines that
        ' follow appear only for a nonzero count.
        StreamWriter.WriteLine("NumberOfToolsNotUsed=" & lclNumberOfToolsNotUsed)
        If lclNumberOfToolsNotUsed > 0 Then
            ' The arrays are cleared again, so no entry from the used-tool pass can show through
            ' in a slot that no held-back tool fills.
            ReDim lclToolUsage(29)
            ReDim lclToolIcons(29)
            ReDim lclToolIconRotation(29)
            ReDim lclToolIconColor(29)
            For Cntr = 1 To 29
                With ToolboxData(Cntr)
                    If .Position < 0 And IsJctTypeValidForApp(Cntr) Then
                        ' Negating the Position gives the slot, so Position -2 files the tool in
                        ' slot 2; held-back positions are expected to run -1..-N in the same way
                        ' used ones run 1..N.
                        lclintval = -.Position
                        lclToolUsage(lclintval) = Cntr
                        lclToolIcons(lclintval) = .UserDefaultIcon
                        lclToolIconRotation(lclintval) = .UserDefaultRotation
                        lclToolIconColor(lclintval) = ColorTranslator.ToOle(.UserDefaultColor)
                    End If
                End With 'ToolboxData(Cntr)
            Next Cntr
            '
            LocString = "ToolsNotUsed="
            For Cntr = 1 To lclNumberOfToolsNotUsed
                If Cntr > 1 Then LocString = LocString & ","
                LocString = LocString & ToSTR(lclToolUsage(Cntr))
            Next Cntr
            LocString = RTrimX(LocString)
            StreamWriter.WriteLine(LocString)
            '
            LocString = "ToolsNotUsedIcons="
            For Cntr = 1 To lclNumberOfToolsNotUsed
                If Cntr > 1 Then LocString = LocString & ","
                LocString = LocString & ToSTR(lclToolIcons(Cntr))
            Next Cntr
            LocString = RTrimX(LocString)
            StreamWriter.WriteLine(LocString)
            '
            LocString = "ToolsNotUsedIconRotation="
            For Cntr = 1 To lclNumberOfToolsNotUsed
                If Cntr > 1 Then LocString = LocString & ","
                LocString = LocString & ToSTR(lclToolIconRotation(Cntr))
            Next Cntr
            LocString = RTrimX(LocString)
            StreamWriter.WriteLine(LocString)
            '
            LocString = "ToolsNotUsedIconColor="
            For Cntr = 1 To lclNumberOfToolsNotUsed
                If Cntr > 1 Then LocString = LocString & ","
                LocString = LocString & ToSTR(lclToolIconColor(Cntr))
            Next Cntr
            LocString = RTrimX(LocString)
            StreamWriter.WriteLine(LocString)
        End If

        '
        '   Shortcut Pref save
        '
        StreamWriter.WriteLine("ShowShortcutButton=" & ToolboxData(1).ShowShortcutButton)
        StreamWriter.WriteLine("ShowShortcutLabel=" & ToolboxData(1).ShowShortcutLabel)
        '
    End Sub

    '--------------------------------------------------------------------------------
    '   SaveParamPref sub
    '   Purpose:    To output portions of the preference file related to the parameter array.
    '   Inputs:     Open stream writer handle
    '               SaveFileSpecific - when true, will save items in the perference file
    '                       that persist from model to model. If False, only saves settings
    '                       that persist across all models.
    '   Outputs:    None
    '--------------------------------------------------------------------------------
    Friend Sub SaveParamPref(ByVal StreamWriter As System.IO.StreamWriter, ByVal SaveFileSpecific As Boolean)
        '
        If EXE_Mode Then On Error Resume Next
        '
        With ParameterData
            '
            StreamWriter.WriteLine("HGL/Pressure= " & .PressureType)
            ' These keys use "= " with a trailing space, unlike the toolbox keys, and the values
            ' are written as they stand, without the boolean or decimal helpers used further down.
            StreamWriter.WriteLine("Flow Rate= " & .FlowType)
            StreamWriter.WriteLine("Power/Efficiency= " & .PowerEffType)
            StreamWriter.WriteLine("Loss Model= " & .LossType)
            StreamWriter.WriteLine("Elevation Specified= " & .ElevationSpecified)
            ' The default elevation is written as its number, then ", ", then the unit text with
            ' surrounding blanks trimmed, so both parts fit on one line.
            StreamWriter.WriteLine("Default Elevation= " & CDecimalWrite(ToSTR(.DefaultElevation)) & ", " & .DefaultElevationUnits.Trim)
            ' The boolean settings go through CBooleanWrite, while Elevation Specified above is
            ' concatenated directly, so the two may appear in different text forms.
            StreamWriter.WriteLine("TankUseElev= " & CBooleanWrite(.TankDefaultUseElevation))
            StreamWriter.WriteLine("Always Control= " & CBooleanWrite(.ControlValveDefaultAlwaysControl))
            '
            StreamWriter.WriteLine("PipeDesign= " & CDecimalWrite(ToSTR(.DesignFactorPipe)))
            StreamWriter.WriteLine("PipeDesignLosses= " & CDecimalWrite(ToSTR(.DesignFactorPipeLosses)))
            StreamWriter.WriteLine("PipeDesignHeatTransfer= " & CDecimalWrite(ToSTR(.DesignFactorHeatTransfer)))
            StreamWriter.WriteLine("JctDesign= " & CDecimalWrite(ToSTR(.DesignFactorJct)))
            StreamWriter.WriteLine("PumpDesign= " & CDecimalWrite(ToSTR(.DesignFactorPump)))
            '
            StreamWriter.WriteLine("UseLastPipe= " & ToSTR(.UseLastPipeAsDefault))
            StreamWriter.WriteLine("LastMaterial= " & .LastMaterial)
            StreamWriter.WriteLine("LastSize= " & .LastSize)
            StreamWriter.WriteLine("LastType= " & .LastType)
            ' DefaultMaterial is the last line written in every call; the per-model table limit
            ' that follows is written only when SaveFileSpecific is True.
            StreamWriter.WriteLine("DefaultMaterial= " & .DefaultMaterial)
            '
            If SaveFileSpecific Then
                'Maximum number of data points for tables
                StreamWriter.WriteLine("MaxDataPointsInTablesThisModel= " & .MaxDataPointsInTablesThisModel)
            End If
            '
        End With
        '
    End Sub

    ''' <summary>
    ''' Writes one line per fitting-loss category, each holding the category's text label, " = ",
    ''' and the favorite string that AddLossMgr builds for that category.
    ''' </summary>
    Friend Sub SaveFittingAndLossesFavorites(ByRef StreamWriter As StreamWriter)
        Dim OutString As String
        Dim losscat As FittingLossItem.addlossCatEnum
        ' The loop steps through the enum values from addlossCatElbow to addlossCatOther, so every
        ' category between those two values gets a line, in enum order.
        For losscat = FittingLossItem.addlossCatEnum.addlossCatElbow To FittingLossItem.addlossCatEnum.addlossCatOther
            OutString = AddLossMgr.GetAddLossCatText(losscat) & " = " & AddLossMgr(losscat).BuildFavoriteString()
            StreamWriter.WriteLine(OutString)
        Next
    End Sub

    '--------------------------------------------------------------------------------
    '   SaveProjectAsDialog Sub
    '
    '   Purpose:    Brings up the Save Project File dialog so the user can save
    '               their model to a project file.
    '--------------------------------------------------------------------------------
    Friend Sub SaveProjectAsDialog(ByRef Cancel_Op As Boolean, Optional ByVal ShowStatusMsgs As Boolean = True)
        '
        If Not CheckDemoFileSave() Then Exit Sub
        '
        If Workspace_Layers_Module.PromptUserToImportLayersOnSave Then
            ' When layers are pending, the import form is shown modally over FORMMDI before the
            ' file dialog opens, so the user deals with layers first.
            Dim importFrm As New WorkspaceLayers_Import_Form
            importFrm.ShowDialog(FORMMDI)
        End If

        Dim lclsavename As String
        Dim lclsavepath As String
        Dim locTitle As String
        Dim locFilter As String
        Dim locDefaultExt As String
        Dim locInitFilename As String
        '
        lclsavename = ProjectName   '   Save current project name and path in case the user cancels dialog
        lclsavepath = ProjectPathName
        locTitle = "Save As"
        ' The dialog filter restricts the listing to *.imp files, and ".imp" is passed as the
        ' default extension.
        locFilter = "Contoso Impulse (*.imp)|*.imp"
        locDefaultExt = ".imp"
        locInitFilename = "*.imp"
        ' Only the exact text "Untitled" gives an empty initial file name; any other project name
        ' is offered as the starting name in the dialog.
        If lclsavename <> "Untitled" Then
            locInitFilename = ProjectName
        Else
            locInitFilename = ""
        End If
        '
        Dim dialogSaveResult As DialogResult = DisplaySaveFileDialog(locTitle, locFilter, locDefaultExt, locInitFilename, Nothing, Environment.CurrentDirectory, True)
        ' On OK the chosen path is read from FORMMDI.CMDialogSave, which this routine expects to
        ' hold the file the user picked.
        If dialogSaveResult = DialogResult.OK Then
            '   Successful dialog save
            '
            '   This is needed to prevent a popup menu from confusing the user if they answer
            '       'Yes' to the reload recovery file popup during initialization of the program.
            '
            If RecoveryFileExists() Then
                ' The recovery file is removed before the new save, so a later start-up does not
                ' offer to reload stale recovery data.
                DeleteRecoveryFile()
            End If
            '
            Cursor.Current = Cursors.WaitCursor
            '
            Dim locPathLen As Integer
            locPathLen = FORMMDI.CMDialogSave.FileName.Length   'Dimension the string, overwritting previous len
            ' ProjectPathName keeps the full chosen path, while ProjectName is cut from it at the
            ' last backslash found by InStrRev.
            ProjectPathName = FORMMDI.CMDialogSave.FileName     'Save the path
            ProjectName = RightX(FORMMDI.CMDialogSave.FileName, InStrRev(FORMMDI.CMDialogSave.FileName, "\"))  'Save the file name
            '
            GeneralPref.NumBackups = -GeneralPref.NumBackups
            SaveBuildFile(0, 0, True, ShowStatusMsgs, True, Nothing) 'Saves build file and saves backup
            ' lclsavepath still holds the path from before the dialog, so checkpoints kept under
            ' the old name are copied to the new one.
            Checkpoint.CopyAllExistingCheckpointsToNewName(lclsavepath) 'Check to see whether there are any checkpoints to copy
            ' After the save, LockBuildFile is called with True and an empty string, on the file
            ' now named by ProjectPathName.
            LockBuildFile(True, "")
            GeneralPref.NumBackups = -GeneralPref.NumBackups
            '
            If (DemoType = 0) Or (DemoType = 2) Then
                '   Update the INI file
                Update_INI_LastFiles()  'Update the INI file with the most recent project name
                Update_LastFileOnMenus()    'Update "last file" name in the File menu
                Write_INI_Lastfiles()   'Write the INI file
                UpdateRecentFluidList()
                SetWindowCaptions()     'Set this window's caption to the new ProjectName
            End If
            '
            FORMMDI.StartRecoveryFileTimer()    'Restart the recovery file timer
            Cursor.Current = Cursors.Default    'Change the cursor
            '
            CanShowLayersImportFlyout = False
            FORMMDI.WorkspaceLayers.HideImportInfoFlyout()
        Else
            '   User cancelled dialog
            '   No file is saved
            Cancel_Op = True
            ' Clearing AutoSaveStarted lets a later auto-save begin again after the user backs out
            ' of the dialog.
            AutoSaveObj.AutoSaveStarted = False
        End If
        '
    End Sub

    '--------------------------------------------------------------------------------
    '   SaveProjectDialog Sub
    '
    '   Purpose:    Saves current file to disk without asking for name or path if
    '               the program is in Saved Under Current Name mode
    '--------------------------------------------------------------------------------
    Friend Sub SaveProjectDialog(ByRef Cancel_Op As Boolean, Optional ByVal ShowStatusMsgs As Boolean = True)
        '
        '   If saving an non-named file, go straight to save dialog.
        If ToUpperAFT(ProjectName).Trim <> "UNTITLED" Then
            '
            If Workspace_Layers_Module.PromptUserToImportLayersOnSave Then
                ' After the import form closes, the user is asked whether to save at all.
                ' Answering No exits at once, leaving Cancel_Op as the caller set it and writing
                ' nothing.
                Dim importFrm As New WorkspaceLayers_Import_Form
                importFrm.ShowDialog(FORMMDI)

                Dim message As String = "Would you still like to save the model?"
                Dim result = System.Windows.Forms.MessageBox.Show(FORMMDI, message, "Save Model", MessageBoxButtons.YesNo)
                If result = DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' Cancel_Op is cleared only on this named-save path. The Save As branch below sets it
            ' itself when the dialog is cancelled.
            Cancel_Op = False
            '
            Cursor.Current = Cursors.WaitCursor 'Change the cursor
            ' The call uses the same arguments as in SaveProjectAsDialog, but NumBackups is not
            ' negated around it here, so the preference keeps its current sign during this save.
            SaveBuildFile(0, 0, True, ShowStatusMsgs, True, Nothing)
            Cursor.Current = Cursors.Default    'Change the cursor
            '
            CanShowLayersImportFlyout = False
            FORMMDI.WorkspaceLayers.HideImportInfoFlyout()
            '
        Else
            '
            SaveProjectAsDialog(Cancel_Op, ShowStatusMsgs)
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Writes an empty line followed by the [REFERENCE] section header, with no entries under it.
    ''' </summary>
    Private Sub SaveReferences(ByVal StreamWriter As StreamWriter)
        '
        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[REFERENCE]")
        '
    End Sub

    '--------------------------------------------------------------------------------
    '   SaveSuperfile subroutine.
    '
    '   Purpose: To get desired superfile name from user and create a superfile with this
    '               name.
    '--------------------------------------------------------------------------------
    Friend Sub SaveSuperfile()
        '
        Dim F As String
        ' lclDummy receives the file number from FreeFile and is used for the legacy FileOpen,
        ' PrintLine and FileClose calls below.
        Dim lclDummy As Integer
        Dim Stuff() As String
        Dim Msg As String
        Dim Fname As StringBuilder
        '
        If (DemoType = 1) Or (DemoType = 3) Then
            '   Demos don't save
            Cursor.Current = Cursors.Default   'Change the cursor
            ' When DemoType is 1 or 3, the user is told the demo option number and the routine
            ' stops before any dialog is shown.
            Msg = "Cannot create Superfiles with Demo Option " & ToSTR(DemoType) & "."
            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            Exit Sub
        End If
        '
        Dim saveResult As DialogResult = DisplaySaveFileDialog("Create " & AppNameVer & " Superfile", "Impulse Superfile (*.isf)|*.isf", ".isf", "*.isf", Nothing, Nothing, True)

        ' Cancel returns at once; any other dialog result carries on to the error check and the
        ' write.
        If saveResult = DialogResult.Cancel Then Exit Sub

        ' A nonzero Err.Number is reported using the text from CMDialogErrorCheck, indented by six
        ' spaces under a heading line, and no file is written.
        If Err.Number Then
            Fname = New Text.StringBuilder
            Fname.AppendLine("The following error occurred while saving to file:")
            Fname.AppendLine()
            Fname.Append(" "c, 6).AppendLine(CMDialogErrorCheck(Err.Number))
            ShowMessage(Fname, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
            Exit Sub
        End If

        ' SET UP A MESSAGE TO WARN THE USER THIS COULD TAKE SOME TIME
        Cursor.Current = Cursors.WaitCursor   'Change the cursor

        '
        'Now save everything to a superfile
        '
        ReDim Stuff(1)
        '   Get the superfile name off CMDialog
        F = FORMMDI.CMDialogSave.FileName
        '
        lclDummy = FreeFile()
        FileOpen(lclDummy, F, OpenMode.Output)
        '
        PrintLine(lclDummy, ToUpperAFT(GetAppVersionString(6)) & " SUPERFILE")
        FileClose(lclDummy)
        '
    End Sub

    '--------------------------------------------------------------------------------
    '   SaveUnitPref sub
    '   Purpose:    To output portions of the preference file related to units.
    '   Inputs:     Open stream writer handle, file number
    '   Outputs:    None
    '--------------------------------------------------------------------------------
    Friend Sub SaveUnitPref(ByVal StreamWriter As System.IO.StreamWriter)
        '
        If EXE_Mode Then On Error Resume Next
        '
        Dim Cntr As Integer
        ' Custom units are written before the unit-system lines and WriteUnitConfig runs after
        ' them, so the section order is custom units, settings, preferred units, then config.
        Dim LocString As String
        '
        '   Save custom units
        WriteCustomUnits(StreamWriter)
        '
        StreamWriter.WriteLine("Unit System= " & ParameterData.UnitSystem)   'Saves default unit system
        StreamWriter.WriteLine("SI Defaults= " & ParameterData.SIDefault)
        ' UnitFilter is written through CInt, so the file holds its integer value rather than a
        ' name.
        StreamWriter.WriteLine("Unit Filter= " & CInt(ParameterData.UnitFilter))
        StreamWriter.WriteLine("Unit Industries= " & ConvertListToCommaSepString(ParameterData.UnitIndustries))
        LocString = "Preferred Units= "
        ' The loop covers 0 to UnitsArraySize inclusive and adds a comma only between entries.
        ' With UnitsArraySize = 2, the line reads "Preferred Units= a,b,c" and has no trailing
        ' comma.
        For Cntr = 0 To UnitsArraySize
            LocString = LocString & ParameterData.PreferredUnits(Cntr)
            If Cntr < UnitsArraySize Then LocString = LocString & ","
        Next Cntr
        StreamWriter.WriteLine(LocString)
        WriteUnitConfig(StreamWriter)
        '
    End Sub

    '--------------------------------------------------------------------------------
    '   SaveVisualPref sub
    '   Purpose:    To output portions of the preference file related graphics "Visual Results".
    '   Inputs:     Open stream writer handle, file number
    '   Outputs:    None
    '--------------------------------------------------------------------------------
    Friend Sub SaveVisualPref(ByVal StreamWriter As System.IO.StreamWriter)
        '
        If EXE_Mode Then On Error Resume Next
        '
        Dim Cntr, Cntr1, lclTemp As Integer
        Dim LocString As String
        '
        With VisualOutput
            'Save visual results
            '   First, an lcl variable line for those values that are no longer used
            LocString = "VRShowOptions= "
            ' The line holds 17 comma-separated fields with no names: four fixed zeros, then 13
            ' display flags. Each flag is identified only by its place in this order.
            LocString = LocString & "0,0,0,0,"
            LocString = LocString & ToSTR(.ShowTitle) & ","
            LocString = LocString & ToSTR(.ShowFilename) & ","
            LocString = LocString & ToSTR(.ShowComment) & ","
            LocString = LocString & ToSTR(.ShowUnits) & ","
            LocString = LocString & ToSTR(.ShowOnFirstPipe) & ","
            LocString = LocString & ToSTR(.UseClosedSymbols) & ","
            LocString = LocString & ToSTR(.UseClosedStyle) & ","
            LocString = LocString & ToSTR(.ShowBackgroundPicture) & ","
            LocString = LocString & ToSTR(.ShowGrid) & ","
            LocString = LocString & ToSTR(.ShowScenarioName) & ","
            LocString = LocString & ToSTR(.ShowTime) & ","
            LocString = LocString & ToSTR(.VRShowLinkedPipes) & ","
            LocString = LocString & ToSTR(.ShowWkspcSymbols)
            StreamWriter.WriteLine(LocString)
            '   Autorefresh
            StreamWriter.WriteLine("AutoRefresh= " & ToSTR(.AutoRefresh))
            '   Number of digits
            StreamWriter.WriteLine("VRNumDigits= " & ToSTR(.Digits))
            '   Font
            StreamWriter.WriteLine("VRFont= " & .Font.Name)
            ' Each font is written as two lines: the name on its own line, then the size, bold and
            ' italic values separated by commas.
            LocString = "VRFontStyle= " & ToSTR(.Font.Size) & ","
            LocString = LocString & ToSTR(.Font.Bold) & ","
            LocString = LocString & ToSTR(.Font.Italic)
            StreamWriter.WriteLine(LocString)
            '
            StreamWriter.WriteLine("VRTitleFont= " & .TitleFont.Name)
            LocString = "VRTitleFontStyle= " & ToSTR(.TitleFont.Size) & ","
            LocString = LocString & ToSTR(.TitleFont.Bold) & ","
            LocString = LocString & ToSTR(.TitleFont.Italic)
            StreamWriter.WriteLine(LocString)
            '
            StreamWriter.WriteLine("VRLegendFont= " & .LegendFont.Name)
            LocString = "VRLegendFontStyle= " & ToSTR(.LegendFont.Size) & ","
            LocString = LocString & ToSTR(.LegendFont.Bold) & ","
            LocString = LocString & ToSTR(.LegendFont.Italic)
            StreamWriter.WriteLine(LocString)
            '
            StreamWriter.WriteLine("VRColorMapOptions= " & .VRColorMapOptions)
            ' There are always three color-map slots, 0 to 2. Each slot writes its count line, and
            ' the parameter, absolute, value, operation and color lines follow only when the count
            ' is above zero.
            For Cntr = 0 To 2
                StreamWriter.WriteLine("VRNumColorMaps" & ToSTR(Cntr) & "= " & .VRColorMaps(Cntr))
                If .VRColorMaps(Cntr) > 0 Then
                    ' The parameter name and its units share one line, separated by ", ".
                    StreamWriter.WriteLine("VRColorMapParam" & ToSTR(Cntr) & "= " & .VRColorMapParam(Cntr) & ", " & .VRColorMapUnits(Cntr))
                    StreamWriter.WriteLine("VRColorMapAbsolute" & ToSTR(Cntr) & "= " & .VRColorMapAbs(Cntr))
                    LocString = "VRColorMapValue" & ToSTR(Cntr) & "= "
                    ' The first n-1 entries are joined with a trailing comma each and the nth
                    ' entry is appended without one. A count of 3 gives "v1,v2,v3", and a count of
                    ' 1 skips the loop and writes just "v1".
                    For Cntr1 = 1 To .VRColorMaps(Cntr) - 1
                        LocString = LocString & ToSTR(.VRColorMapValue(Cntr, Cntr1)) & ","
                    Next Cntr1
                    LocString = LocString & ToSTR(.VRColorMapValue(Cntr, .VRColorMaps(Cntr)))
                    StreamWriter.WriteLine(LocString)
                    LocString = "VRColorMapOperation" & ToSTR(Cntr) & "= "
                    ' The operation and color lines use the same 1..n indexing as the value line,
                    ' so the Kth entry on all three lines describes the same band of map Cntr.
                    For Cntr1 = 1 To .VRColorMaps(Cntr) - 1
                        LocString = LocString & ToSTR(.VRColorMapOper(Cntr, Cntr1)) & ","
                    Next Cntr1
                    LocString = LocString & ToSTR(.VRColorMapOper(Cntr, .VRColorMaps(Cntr)))
                    StreamWriter.WriteLine(LocString)
                    '
                    LocString = "VRColorMapColor" & ToSTR(Cntr) & "= "
                    For Cntr1 = 1 To .VRColorMaps(Cntr) - 1
                        LocString = LocString & ToSTR(.VRColorMapColor(Cntr, Cntr1)) & ","
                    Next Cntr1
                    LocString = LocString & ToSTR(.VRColorMapColor(Cntr, .VRColorMaps(Cntr)))
                    StreamWriter.WriteLine(LocString)
                End If
            Next Cntr
            '   Parameter filters
            StreamWriter.WriteLine("VROutputFilter= " & ToSTR(.VRParamFilter(VRModeEnum.ModeSteadyOutput)))
            '   Parameters
            LocString = .GetVRGroupParamStringForFileWrite(OutputParamGroupEnum.paramGroupPipe,
                                                           "Pipe",
                                                           VRModeEnum.ModeSteadyOutput)
            ' For steady output, eight groups are written, each as a parameter line followed by a
            ' unit line: Pipe, PipeHeatTransfer, PipeSlurry, Jct, Pump, Valve, HEX and Tank. The
            ' label passed in is the name each line is written under.
            StreamWriter.WriteLine(LocString)
            LocString = .GetVRGroupUnitStringForFileWrite(OutputParamGroupEnum.paramGroupPipe,
                                                          "Pipe",
                                                          VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)

            LocString = .GetVRGroupParamStringForFileWrite(OutputParamGroupEnum.paramGroupPipeHT,
                                                           "PipeHeatTransfer",
                                                           VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)
            LocString = .GetVRGroupUnitStringForFileWrite(OutputParamGroupEnum.paramGroupPipeHT,
                                                          "PipeHeatTransfer",
                                                          VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)

            LocString = .GetVRGroupParamStringForFileWrite(OutputParamGroupEnum.paramGroupSlurry,
                                                           "PipeSlurry",
                                                           VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)
            LocString = .GetVRGroupUnitStringForFileWrite(OutputParamGroupEnum.paramGroupSlurry,
                                                          "PipeSlurry",
                                                          VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)

            LocString = .GetVRGroupParamStringForFileWrite(OutputParamGroupEnum.paramGroupJct,
                                                           "Jct",
                                                           VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)
            LocString = .GetVRGroupUnitStringForFileWrite(OutputParamGroupEnum.paramGroupJct,
                                                          "Jct",
                                                          VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)

            LocString = .GetVRGroupParamStringForFileWrite(OutputParamGroupEnum.paramGroupPmpSmry,
                                                           "Pump",
                                                           VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)
            LocString = .GetVRGroupUnitStringForFileWrite(OutputParamGroupEnum.paramGroupPmpSmry,
                                                          "Pump",
                                                          VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)

            LocString = .GetVRGroupParamStringForFileWrite(OutputParamGroupEnum.paramGroupValveSmry,
                                                           "Valve",
                                                           VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)
            LocString = .GetVRGroupUnitStringForFileWrite(OutputParamGroupEnum.paramGroupValveSmry,
                                                          "Valve",
                                                          VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)

            LocString = .GetVRGroupParamStringForFileWrite(OutputParamGroupEnum.paramGroupHexSmry,
                                                           "HEX",
                                                           VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)
            LocString = .GetVRGroupUnitStringForFileWrite(OutputParamGroupEnum.paramGroupHexSmry,
                                                          "HEX",
                                                          VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)

            LocString = .GetVRGroupParamStringForFileWrite(OutputParamGroupEnum.paramGroupTankSmry,
                                                           "Tank",
                                                           VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)
            LocString = .GetVRGroupUnitStringForFileWrite(OutputParamGroupEnum.paramGroupTankSmry,
                                                          "Tank",
                                                          VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(LocString)

            ' Input mode gets its own filter line, then only Pipe and Jct parameter lines, with no
            ' unit lines.
            StreamWriter.WriteLine("VRInputFilter= " & ToSTR(.VRParamFilter(VRModeEnum.ModeInput)))

            LocString = .GetVRGroupParamStringForFileWrite(OutputParamGroupEnum.paramGroupPipe,
                                                           "Pipe",
                                                           VRModeEnum.ModeInput)
            StreamWriter.WriteLine(LocString)

            ' The Jct input line is the last line this routine writes, so anything that follows in
            ' the file comes from the caller.
            LocString = .GetVRGroupParamStringForFileWrite(OutputParamGroupEnum.paramGroupJct,
                                                           "Jct",
                                                           VRModeEnum.ModeInput)
            StreamWriter.WriteLine(LocString)
        End With
        '
    End Sub
#End Region


End Module
