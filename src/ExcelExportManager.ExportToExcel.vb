' Runs one export of scenario results into Excel. It opens the scenario's transfer files, checks
' each list entry, attaches to or starts Excel, finds or creates the target workbook, and writes
' each entry to its worksheet; graph entries are written in a second pass. Entries come from
' ExcelExportItemList and are named by their position in that list, so "row N" in every message is
' the list index plus one. Progress goes to a progress form, and results go through AddError and
' AddCompletedTask, with each outcome ending in a "DONE" entry in both. Class fields such as
' ExcelApp, ExcelWorkbook, ExcelWorksheet, ExportCancelled and ExceptionThrown carry state between
' the stages and into the Finally block, which picks the final message and whether Excel is
' closed.
#Region " Imports Statements "

Option Explicit On

Imports System.IO
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Imports Microsoft.Office.Interop

Imports CodeBase.ComponentData
Imports CodeBase.GlobalDeclarations


#End Region

Partial Friend Class ExcelExportManager

#Region " Private Methods "

    ''' <summary>
    ''' Drives the whole export for the active scenario; SendingForm is used only to choose the
    ''' screen on which the progress form is centred. The main Try ends in one of three ways: normal
    ''' completion, one of three custom exceptions (mapped to ExportCancelled), or any other
    ''' exception (kept in ThrownException and logged). The Finally block turns that into the result
    ''' the user sees.
    ''' </summary>
    Private Sub ExportToExcel(ByRef SendingForm As Form)

        ' OpenAllExcelExportTransFiles fills this through its ByRef argument and it is checked
        ' straight after; any value other than no-error stops the export before Excel is touched.
        Dim MultiScenErrorState As GlobalDeclarations.MultiScenErrorEnum

        AddScenarioHeaders()

        'Add a progress bar form
        Dim progressBarForm As New General_ProgressBar_Form
        ' The progress form starts with a maximum of 1 and is rescaled at each stage: 1 while
        ' files open and Excel is attached, TotalItems during the item loop, and 1 again for the
        ' final display step.
        progressBarForm.SetUpProgressBarForm("Exporting to Excel...", "Opening Files...", 1, False)

        ' Manual start position is needed, or WinForms would ignore the Location set below.
        progressBarForm.StartPosition = FormStartPosition.Manual

        Dim currentScreen As Screen = Screen.FromControl(SendingForm)

        Dim screenWidth As Integer = currentScreen.Bounds.Width
        Dim screenHeight As Integer = currentScreen.Bounds.Height

        ' Centres the form horizontally and puts its middle a quarter of the way down the screen
        ' that holds SendingForm, using Bounds.Left and Bounds.Top so a secondary monitor works.
        ' Example: a screen at Left 1920, Top 0, 1920 by 1080, with a 400 by 200 form, gives posX
        ' = 1920 + 960 - 200 = 2680 and posY = 0 + 270 - 100 = 170.
        Dim posX As Single = CSng(currentScreen.Bounds.Left + (screenWidth / 2) - (progressBarForm.Width / 2))
        Dim posY As Single = CSng(currentScreen.Bounds.Top + (screenHeight / 4) - (progressBarForm.Height / 2))

        progressBarForm.Location = New System.Drawing.Point(CInt(posX), CInt(posY))

        progressBarForm.Show()

        ' Set once any exported entry targets a sheet named exactly "Sheet1". The Finally block
        ' removes the default Sheet1 only while this stays False.
        Dim Sheet1UsedinExportIsTrue As Boolean = False
        ' Holds the list positions of graph entries (export type 4), which are written in a second
        ' pass after the transfer files are closed.
        Dim ExcelItems As New List(Of Integer)
        ' Position of the current entry in ExcelExportItemList. It goes up for every entry,
        ' whether or not it applies to the export, so ErrorCtr + 1 is the row number shown in
        ' messages; for the third entry it is 2 and messages say row 3.
        Dim ErrorCtr As Integer = 0
        Dim ThrownException As Exception = Nothing
        Dim FinishedMsgText As String
        ' Counts applied entries rejected by the checks in the main loop. The Finally block
        ' reports that every item failed when this equals TotalItems. Failures to add or name a
        ' worksheet log an error but do not raise this count.
        Dim WorkingItemCtr As Integer = 0
        ' Names of worksheets already cleared in this run. When ClearSheetData is set, a sheet
        ' shared by several entries is cleared once, before its first entry, so later entries do
        ' not wipe what earlier ones wrote.
        Dim ClearedWorksheets As New List(Of String)
        Dim TotalItems As Integer = 0
        Dim TotalItemsToBeGraphed As Integer = 0
        Dim TotalItemsNotToBeGraphed As Integer = 0
        ' Shared by both passes, so graph entries continue the numbering. With TotalItems 5, two
        ' of them graphs and none rejected, the first pass shows items 1 to 3 and the graph pass
        ' shows 4 and 5.
        Dim CurItemsProcessed As Integer
        Dim ExcelExportItemToProcess As ExcelExportItem

        Try
            OpenAllExcelExportTransFiles(MultiScenErrorState)

            ' A missing output file gets its own message, and values 2 to 5 share a general
            ' open-failure message; any other non-zero state stops without a message. Every path
            ' throws StopProcessing_Exception, which the handler maps to StopProcessing and
            ' ExportCancelled, so the Finally block skips its generic cancelled message.
            Select Case MultiScenErrorState
                Case MultiScenErrorEnum.multiscenerrorNoError
                    'This is the success case. We don't care about doing anything here
                Case MultiScenErrorEnum.multiscenerrorNoOutputFile
                    ErrorList.Add("The .out file for scenario '" & ScenarioMgr.ActiveScenario.FullPath & "' does not exist. Please rerun this scenario.")
                    Throw New StopProcessing_Exception
                Case 2 To 5
                    ErrorList.Add("The output file could not be opened. Please rerun the model and try the export again.")
                    Throw New StopProcessing_Exception
                Case Else
                    Throw New StopProcessing_Exception
            End Select

            'Immediately check to see if there are ExcelExportItems in the list. If there isn't, then 
            'exit the export process.
            If ExcelExportItemList.Count = 0 Then
                AddError("There are no items to export. Please open the Excel Export Manager and add some items for export.")
                Throw New StopProcessing_Exception
            End If

            ' Counts only entries with ApplyToExport set and splits graph entries (ExportType 4)
            ' from the rest. TotalItems sizes the progress bar and is later compared with
            ' WorkingItemCtr.
            For Each ExcelExportItemToProcess In ExcelExportItemList
                If ExcelExportItemToProcess.ApplyToExport Then
                    TotalItems += 1
                    If ExcelExportItemToProcess.ExportType = 4 Then
                        TotalItemsToBeGraphed += 1
                    Else
                        TotalItemsNotToBeGraphed += 1
                    End If
                End If
            Next

            ' An empty list and a list with nothing applied are both stopped before this point, so
            ' TotalItems is at least 1 whenever Excel is reached and the progress maximum set
            ' later is not zero.
            If TotalItems = 0 Then
                AddError("There are no items to export for this scenario. Please open the Excel Export Manager and check ""Apply To Export"" for some items to export.")
                Throw New StopProcessing_Exception
            End If

            ' Moves the progress form from the file-opening stage to the Excel attach stage.
            progressBarForm.UpdateProgressBar(1)
            progressBarForm.ResetProgressBar()
            progressBarForm.ChangeProgressBarMaxValue(1)
            progressBarForm.UpdateInfoLabelText("Attaching to Excel...")

            'Open and make variables pointing to the Excel Application, Workbook and Worksheet that we want to work with.
            Dim ExcelActiveWorkbook As String
            Dim aWorkbook As Microsoft.Office.Interop.Excel.Workbook
            Dim UserResponse As Windows.Forms.DialogResult

            ' FileLocationType picks how the workbook is obtained. 0 always adds a fresh workbook.
            ' 1 looks up or opens the workbook at the stored path. 2 only attaches to a workbook
            ' already open in a running Excel, and offers alternatives when that fails.
            Select Case FileLocationType

                Case 0
                    Try
                        ' GetActiveObject attaches to an Excel instance that is already running
                        ' and throws when there is none. The fallback starts a new one and sets
                        ' IsNewInstanceOfExcel, which the Finally block checks before removing an
                        ' unused Sheet1.
                        ExcelApp = CType(System.Runtime.InteropServices.Marshal.GetActiveObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)
                    Catch
                        ExcelApp = CType(CreateObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)
                        IsNewInstanceOfExcel = True
                    End Try
                    progressBarForm.UpdateProgressBar(1)
                    'Send a status update back to the progress bar form.
                    progressBarForm.ChangeProgressBarMaxValue(1)
                    progressBarForm.UpdateInfoLabelText("Setting Up Excel...")
                    progressBarForm.UpdateProgressBar(0)

                    'Start the Workbook identifying process.
                    'Create an Excel Application and Workbook from the initialized path stored in the ExcelExportManager.
                    ExcelWorkbook = ExcelApp.Workbooks.Add()
                    ' Marks the workbook as created by this export, which the Finally block checks
                    ' before removing an unused Sheet1.
                    IsNewWorkbook = True

                    ExcelActiveWorkbook = ExcelWorkbook.FullName

                    progressBarForm.UpdateProgressBar(1)
                    'Move on to the next stage - Exporting items to Excel.

                Case 1
                    Try
                        ' Unlike case 0, an ExcelApp kept from an earlier export is reused, and
                        ' attaching is tried only when none is held.
                        If ExcelApp Is Nothing Then
                            ExcelApp = CType(System.Runtime.InteropServices.Marshal.GetActiveObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)
                        End If
                    Catch
                        ExcelApp = CType(CreateObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)
                        IsNewInstanceOfExcel = True
                    End Try
                    progressBarForm.UpdateProgressBar(1)
                    'Send a status update back to the progress bar form.
                    progressBarForm.ChangeProgressBarMaxValue(1)
                    progressBarForm.UpdateInfoLabelText("Setting Up Excel...")
                    progressBarForm.UpdateProgressBar(0)

                    'Start the Workbook identifying process.
                    'Create an Excel Application and Workbook from the initialized path stored in the ExcelExportManager.

                    'check the path in the Excel Export Manager to see that the file exists. If it doesn't, testing to see if the file exists in the UNITS path...
                    If CommonStrings.UnitsExist(ExcelExportMgr.WorkBookPathName) Then
                        ' When the stored path is missing on disk, a file with the same name in
                        ' the current directory is used instead. For example, a stored path ending
                        ' in \Book.xlsx with no such file becomes the current directory plus
                        ' \Book.xlsx if that file exists; otherwise the stored path is left
                        ' unchanged.
                        If Not CommonFiles.FileExists(ExcelExportMgr.WorkBookPathName) Then

                            Dim tempFileName As String = ExcelExportMgr.WorkBookPathName.Substring(ExcelExportMgr.WorkBookPathName.LastIndexOf("\") + 1)
                            tempFileName = My.Computer.FileSystem.CurrentDirectory & "\" & tempFileName

                            If CommonFiles.FileExists(tempFileName) Then
                                ExcelExportMgr.WorkBookPathName = tempFileName
                            End If
                        End If
                    End If

                    '1) Check the applications workbooks to see if the Workbook is open already.
                    For Each aWorkbook In ExcelApp.Workbooks
                        ' Compares FullName, so a workbook is reused only if it was opened from
                        ' exactly the stored path; a workbook with the same name from another
                        ' folder is not matched.
                        If aWorkbook.FullName = ExcelExportMgr.WorkBookPathName Then
                            ExcelWorkbook = aWorkbook
                            Exit For
                        End If
                    Next

                    '3) If the Workbook is not open check if the file exists and load the open the file.
                    Try
                        If ExcelWorkbook Is Nothing Then
                            ' In batch mode with BatchExportMode 2, a workbook that is not already
                            ' open is replaced by a new blank one instead of being opened from
                            ' disk.
                            If BatchExportMode = 2 And BatchMode Then
                                'In this case, we want to blow away the existing Workbook
                                ExcelWorkbook = ExcelApp.Workbooks.Add
                                IsNewWorkbook = True
                            Else
                                ExcelWorkbook = ExcelApp.Workbooks.Open(WorkBookPathName)
                            End If
                        End If
                    Catch
                        ' Opening failed, so the same file name is tried in the current directory;
                        ' on success WorkBookPathName is changed to that path.
                        Dim fileName As String = Path.GetFileName(WorkBookPathName)
                        Dim CurrentDir As String = Environment.CurrentDirectory
                        Dim fullPath As String = Path.Combine(CurrentDir, fileName)

                        If File.Exists(fullPath) Then
                            ExcelWorkbook = ExcelApp.Workbooks.Open(fullPath)
                            WorkBookPathName = fullPath
                        Else
                            'In this case, there is no workbook currently. Let's prompt the user to see if instead they wish 
                            'to start a blank workbook. 
                            If Not BatchMode Then
                                ' Interactive runs ask whether to create a blank workbook. Batch
                                ' runs never prompt: they create one and save it under
                                ' WorkBookPathName, or under the current-directory path if that
                                ' SaveAs fails.
                                UserResponse = ShowMessage("The Workbook you selected cannot be found. Do you want to create a new Workbook instead?", _
                                                             MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Nothing, CType(-1, HelpSource.HelpEnum), _
                                                             MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                            Else
                                Try
                                    ExcelWorkbook = ExcelApp.Workbooks.Add
                                    ExcelWorkbook.SaveAs(WorkBookPathName)
                                    IsNewWorkbook = True
                                Catch ex As Exception
                                    ExcelWorkbook = ExcelApp.Workbooks.Add
                                    ExcelWorkbook.SaveAs(fullPath)
                                    IsNewWorkbook = True
                                End Try
                                ' After a batch workbook is created, the jump skips the prompt
                                ' handling below, which would otherwise add a second workbook.
                                If ExcelWorkbook IsNot Nothing Then
                                    GoTo BatchModePastMsgBox
                                End If
                                UserResponse = DialogResult.Yes
                            End If

                            ' Answering No throws WorkbookNotFoundException, which the outer
                            ' handler turns into a cancelled export.
                            If UserResponse = DialogResult.Yes Then
                                'create a new workbook
                                ExcelWorkbook = ExcelApp.Workbooks.Add
                                IsNewWorkbook = True
                            Else
                                'The user wants to stop import
                                Throw New WorkbookNotFoundException
                            End If
                        End If
                    End Try
BatchModePastMsgBox:
                    progressBarForm.UpdateProgressBar(1)
                Case 2
                    Try
                        ' Case 2 never starts Excel on its own. If nothing is running,
                        ' GetActiveObject throws a COMException, which is handled below by
                        ' offering to start Excel.
                        ExcelApp = CType(System.Runtime.InteropServices.Marshal.GetActiveObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)

                        progressBarForm.UpdateProgressBar(1)
                        'Send a status update back to the progress bar form.
                        progressBarForm.ChangeProgressBarMaxValue(1)
                        progressBarForm.UpdateInfoLabelText("Setting Up Excel...")
                        progressBarForm.UpdateProgressBar(0)

                        'Start the Workbook identifying process.
                        'Create an Excel Application and Workbook from the initialized path stored in the ExcelExportManager.

                        '1) Check the applications workbooks to see if the workbook is open already.
                        For Each aWorkbook In ExcelApp.Workbooks
                            ' Compares Name, the file name without its folder, unlike case 1 which
                            ' compares FullName. A match therefore needs
                            ' ExcelExportMgr.WorkBookPathName to equal the bare workbook name.
                            If aWorkbook.Name = ExcelExportMgr.WorkBookPathName Then
                                ExcelWorkbook = aWorkbook
                                Exit For
                            End If
                        Next

                        '3) If the design workbook is not open check if the file exists and raise an exception.
                        If ExcelWorkbook Is Nothing Then
                            Throw New WorkbookNotFoundException
                        End If

                        ' Setting Interactive to False blocks user input to Excel while data is
                        ' written, but the assignment fails while the user is editing a cell. The
                        ' loop retries until it succeeds. Interactively the user may retry or
                        ' cancel; batch mode cancels at once and logs the reason. Cancel throws
                        ' ExcelUserEditModeException.
                        Dim canEditCellMode As Boolean = True
                        While canEditCellMode
                            Try
                                ExcelApp.Interactive = False
                                canEditCellMode = False
                            Catch ex As Exception
                                If Not BatchMode Then
                                    UserResponse = ShowMessage("You are currently editing a cell in " & ExcelWorkbook.Name & ". Please exit the cell-edit mode and try again.", _
                                                               MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning, Nothing, CType(-1, HelpSource.HelpEnum), _
                                                               MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                                Else
                                    UserResponse = DialogResult.Cancel
                                    AddError("You are currently editing a cell in " & ExcelWorkbook.Name & ". Please exit the cell-edit mode and try again.")
                                End If
                                If UserResponse = DialogResult.Cancel Then
                                    Throw New ExcelUserEditModeException
                                End If
                            End Try
                        End While

                    Catch workBookNotAttachedEx As WorkbookNotFoundException
                        ' Answering Yes lets the case go on with ExcelWorkbook still Nothing, so a
                        ' new workbook is added further down. No, or batch mode, rethrows, and the
                        ' export is cancelled.
                        If Not BatchMode Then
                            UserResponse = ShowMessage("The instance of Excel that " & GlobalDeclarations.AFTAppName & " attached to does not contain the Workbook named " & WorkBookPathName & ". Do you want to create a new Workbook instead?", _
                                                        MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Nothing, CType(-1, HelpSource.HelpEnum), _
                                                        MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                        Else
                            UserResponse = DialogResult.No
                            AddError("The instance of Excel that " & GlobalDeclarations.AFTAppName & " attached to does not contain the Workbook named " & WorkBookPathName & ".")
                        End If
                        If UserResponse = DialogResult.No Then
                            'Important to note: This will throw an exception which is caught by the execption handler. All 3 cases behave the same (show the
                            'export cancelled screen and clear the worksheets from the excel export manager)
                            Throw
                        End If

                    Catch excelUserEx As ExcelUserEditModeException
                        ' Rethrown unchanged so the outer handler sees the original exception type
                        ' and marks the export cancelled.
                        Throw

                    Catch comEx As COMException
                        ' Reached when no Excel is running. Yes starts a new instance, and its
                        ' workbook is added further down. Otherwise a WorkbookNotFoundException is
                        ' thrown from inside this Catch, so it goes to the outer handler and
                        ' cancels the export instead of reaching the sibling Catch above.
                        If Not BatchMode Then
                            UserResponse = ShowMessage("There is not an instance of Excel that " & GlobalDeclarations.AFTAppName & " can attach to. Do you want to start Excel and create a new Workbook instead?", _
                                                       MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Nothing, CType(-1, HelpSource.HelpEnum), _
                                                       MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                        Else
                            UserResponse = DialogResult.No
                            AddError("There is not an instance of Excel that " & GlobalDeclarations.AFTAppName & " can attach to.")
                        End If
                        If UserResponse = DialogResult.Yes Then
                            ExcelApp = CType(CreateObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)
                            IsNewInstanceOfExcel = True
                        Else
                            Throw New WorkbookNotFoundException
                        End If

                    Catch ex As Exception
                        Throw

                    End Try

                    progressBarForm.UpdateProgressBar(1)
                    'Send a status update back to the progress bar form.
                    progressBarForm.ChangeProgressBarMaxValue(1)
                    progressBarForm.UpdateInfoLabelText("Setting Up Excel...")
                    progressBarForm.UpdateProgressBar(0)

                    ' ExcelWorkbook is still Nothing here only after the user agreed to a new
                    ' workbook or a new Excel instance, and the workbook is added at this point.
                    If ExcelWorkbook Is Nothing Then
                        ExcelWorkbook = ExcelApp.Workbooks.Add
                        IsNewWorkbook = True
                    End If

                    ' DisplayAlerts is turned off only around the SaveAs, so an overwrite prompt
                    ' cannot stall a batch run, and is then turned back on.
                    If BatchMode Then
                        'There seem to be times that, in Batch Mode, the field ClearSheetData is set to False. In order not to show the user
                        'a whole bunch of "Save?" dialogs, we should save the file now.
                        ExcelApp.DisplayAlerts = False
                        ExcelWorkbook.SaveAs(Path.GetFileName(WorkBookPathName))
                        ExcelApp.DisplayAlerts = True
                    End If

                    progressBarForm.UpdateProgressBar(1)

                    'Move on to the next stage - Exporting items to Excel.
            End Select

            ' Screen updating is turned off before any cells are written, so Excel does not redraw
            ' during the bulk writes below.
            ExcelApp.ScreenUpdating = False

            progressBarForm.ResetProgressBar()
            progressBarForm.ChangeProgressBarMaxValue(CType(TotalItems, Double))
            progressBarForm.UpdateInfoLabelText("Exporting Item 1 of " & TotalItems & "...")
            CurItemsProcessed = 0

            ' Main pass. Entries that are not applied are skipped but still advance ErrorCtr. An
            ' applied entry is checked first, and only when it passes is its worksheet found or
            ' created and its data written; graph entries are only queued here.
            For Each ExcelExportItemToProcess In ExcelExportItemList

                If ExcelExportItemToProcess.ApplyToExport Then
                    Dim HasError As Boolean = False

                    ' Sheet name rules: not empty, at most 31 characters (the Excel limit), and no
                    ' characters that SheetNameIsValid rejects. Only the first rule that fails is
                    ' reported.
                    If ExcelExportItemToProcess.SheetName = "" Then
                        AddError("You must enter a valid Worksheet name. Could not export row " & ErrorCtr + 1 & ".")
                        HasError = True
                    ElseIf (ExcelExportItemToProcess.SheetName.Length > 31) Then
                        AddError("You cannot have a Worksheet name greater than 31 characters. Could not export row " & ErrorCtr + 1 & ".")
                        HasError = True
                    ElseIf Not SheetNameIsValid(ExcelExportItemToProcess.SheetName) Then
                        AddError("You cannot use / or \, [ or ], *, :, or ? characters in a Worksheet name. Could not export row " & ErrorCtr + 1 & ".")
                        HasError = True
                    End If

                    ' EndCell is checked only when StartCell passes CellIsValid and is not empty.
                    If Not CellIsValid(ExcelExportItemToProcess.StartCell) Then
                        AddError("You must enter a valid start cell. Could not export row " & ErrorCtr + 1 & ".")
                        HasError = True
                    ElseIf Not ExcelExportItemToProcess.StartCell = "" Then
                        If Not CellIsValid(ExcelExportItemToProcess.EndCell) Then
                            AddError("Your starting cell will potentially push data past a valid end cell. Could not export row " & ErrorCtr + 1 & ".")
                            HasError = True
                        End If
                    End If
                    Dim IsGraphOnlyExportItem As Boolean = False
                    Dim IsCostReportOnlyExportItem As Boolean = False
                    Dim IsGSCOnlyExportItem As Boolean = False
                    'Ensure the Pipe/Junction # still exists.
                    Dim ElementIndex As Integer
                    ' An ObjectTag equal to DOES_NOT_EXIST_VALUE rejects the entry at once, with a
                    ' message naming the object type, and no index is looked up.
                    If ExcelExportItemToProcess.ObjectTag = DOES_NOT_EXIST_VALUE Then
                        Dim ObjStr As String = ConvertObjTypesEnumToString(ExcelExportItemToProcess.SourceObjectType)

                        AddError("You have selected a(n) " & ObjStr & " value to export, but no " & ObjStr & " values exist. Could not export row " & ErrorCtr + 1 & ".")
                        HasError = True
                    Else
                        ' Resolves ElementIndex from the tag. Pipe-based types go through
                        ' PipeIndexFromTag. Cost report, GSC and graph types set a flag instead.
                        ' Every other type is treated as a junction and uses the absolute tag, so
                        ' a negative tag resolves to the same junction as its positive value.
                        Select Case ExcelExportItemToProcess.SourceObjectType
                            Case objtypesEnum.objtypePipe, objtypesEnum.objtypePipeInternal, objtypesEnum.objtypeSlurryOutput, objtypesEnum.objtypePipeHTOutput, _
                                 objtypesEnum.objtypePipeTransient, objtypesEnum.objtypeSlurryTransient, objtypesEnum.objtypeSizingPipeDesignReq, objtypesEnum.objtypeSizingSizingTable, objtypesEnum.objtypeCostReportPipes          'special case allows Transients to be accessed by negative index for junctions
                                ElementIndex = PipeIndexFromTag(ExcelExportItemToProcess.ObjectTag)
                                Exit Select

                            Case objtypesEnum.objtypeCostReport
                                IsCostReportOnlyExportItem = True
                            Case objtypesEnum.objtypeGSCVariable, objtypesEnum.objtypeGSCGoal
                                IsGSCOnlyExportItem = True
                                'If we are exporting a graph, then check to see if the Graph still exists
                            Case objtypesEnum.objtypeProfileGraph, objtypesEnum.objTypePumpSystemCurveGraph, objtypesEnum.objtypeSlurrySystemCurveGraph, objtypesEnum.objtypeForceGraph, objtypesEnum.objtypePFAGraph, objtypesEnum.objtypeTransientPipeGraph, objtypesEnum.objtypeTransientJctGraph

                                ' GraphProcessStart and GraphProcessEnd bracket the search for the
                                ' graph by name in the graph list tree, and a missing node rejects
                                ' the entry. The entry is marked graph-only either way, so the tag
                                ' check below is skipped.
                                FORMMDI.GraphList.GraphProcessStart(True)

                                Dim tempTreeNode As System.Windows.Forms.TreeNode = CommonControls.FindTreeNodeByText(FORMMDI.GraphList.lst_Current, ExcelExportItemToProcess.GraphListName)

                                If tempTreeNode Is Nothing Then
                                    AddError("The graph " & ExcelExportItemToProcess.GraphListName & " could not be found.")
                                    HasError = True
                                End If
                                IsGraphOnlyExportItem = True

                                FORMMDI.GraphList.GraphProcessEnd(True, False)

                            Case Else
                                'Must be a Junction if we have found it here.
                                ElementIndex = JctIndexFromTag(Math.Abs(ExcelExportItemToProcess.ObjectTag))
                        End Select

                        'Only check if the tag exists if this is not a Graph Type
                        If ElementIndex = 0 And Not (IsGraphOnlyExportItem Or IsGSCOnlyExportItem Or IsCostReportOnlyExportItem) Then
                            ' ElementIndex 0 means the tag no longer resolves in the current
                            ' scenario. The sorted tag registry is then scanned only to find the
                            ' display name for the message. The entry is rejected when a registry
                            ' entry with the same tag is found; if none matches, no error is added
                            ' here.
                            Select Case ExcelExportItemToProcess.SourceObjectType
                                Case objtypesEnum.objtypePipe, objtypesEnum.objtypePipeInternal, objtypesEnum.objtypeSlurryOutput, objtypesEnum.objtypePipeHTOutput, _
                                     objtypesEnum.objtypePipeTransient, objtypesEnum.objtypeSlurryTransient, objtypesEnum.objtypeSizingPipeDesignReq, objtypesEnum.objtypeSizingSizingTable, objtypesEnum.objtypeCostReportPipes  'special case allows Transients to be accessed by negative index for junctions

                                    Dim iPos As Integer
                                    Dim vSPOrder As Integer()

                                    ' SortedObjects fills iPos and vSPOrder, which
                                    ' GetObjNameAndNumber then uses to build the name; zero
                                    ' entries in vSPOrder are skipped.
                                    CommonSort.SortedObjects(objtypesEnum.objtypePipe, sortsetEnum.sortsetTagRegistry, iPos, vSPOrder, 0)

                                    For Each elem As Integer In vSPOrder
                                        If elem <> 0 Then
                                            Dim tPipeName As String = CommonSort.GetObjNameAndNumber(objtypesEnum.objtypePipe, elem, iPos, vSPOrder)
                                            Dim tPipeTag As String = CType(CommonSort.GetSortedObjTag(objtypesEnum.objtypePipe, elem), String)
                                            If CDbl(tPipeTag) = ExcelExportItemToProcess.ObjectTag Then
                                                AddError("The pipe """ & tPipeName & """ could not be found in this scenario. Could not export row " & ErrorCtr + 1 & ".")
                                                HasError = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                Case Else

                                    Dim iPos As Integer
                                    Dim vSPOrder As Integer()

                                    CommonSort.SortedObjects(objtypesEnum.objtypeJct, sortsetEnum.sortsetTagRegistry, iPos, vSPOrder, 0)

                                    For Each elem As Integer In vSPOrder

                                        If elem <> 0 Then
                                            Dim tJctName As String = CommonSort.GetObjNameAndNumber(objtypesEnum.objtypeJct, elem, iPos, vSPOrder)
                                            Dim tJctTag As String = CType(CommonSort.GetSortedObjTag(objtypesEnum.objtypeJct, elem), String)

                                            Dim tJctType As JunctionTypeEnum = CType(CommonSort.GetSortedJctType(elem), JunctionTypeEnum)
                                            Dim strJctType As String = "" 'because three way valves have a slightly different form
                                            If CDbl(tJctTag) = ExcelExportItemToProcess.ObjectTag Then
                                                ' For a three-way valve the message adds the
                                                ' connected pipe: PipeNumber(2) for a positive tag
                                                ' and PipeNumber(3) for a negative one, taken as an
                                                ' absolute value, prefixed with P and wrapped by
                                                ' AddBrackets.
                                                If tJctType = JunctionTypeEnum.THREE_WAY_VALVE Then 'need to add actual pipe number on

                                                    If ExcelExportItemToProcess.ObjectTag > 0 Then
                                                        strJctType = " " & CommonStrings.AddBrackets("P" & CommonStrings.ToSTR(Math.Abs(JctObj(elem).PipeNumber(2))), False)
                                                    Else
                                                        strJctType = " " & CommonStrings.AddBrackets("P" & CommonStrings.ToSTR(Math.Abs(JctObj(elem).PipeNumber(3))), False)
                                                    End If
                                                End If

                                                AddError("The junction """ & tJctName & strJctType & """ could not be found in this scenario. Could not export row " & ErrorCtr + 1 & ".")
                                                HasError = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                            End Select
                        End If
                    End If

                    ' Counted once for each rejected entry. An entry can collect several messages
                    ' above but adds only one to WorkingItemCtr.
                    If HasError Then
                        WorkingItemCtr += 1
                    End If

                    If Not HasError Then
                        ' Cleared first so that a sheet from the previous entry is not reused when
                        ' no name matches.
                        ExcelWorksheet = Nothing

                        ' Sheets are matched by name. When ClearSheetData is set, a matching sheet
                        ' has all its cells cleared the first time any entry in this export
                        ' targets it.
                        For tmpSheetIndex As Integer = 1 To ExcelWorkbook.Sheets.Count
                            If ExcelWorkbook.Sheets(tmpSheetIndex).Name = ExcelExportItemToProcess.SheetName Then
                                ExcelWorksheet = CType(ExcelWorkbook.Sheets(tmpSheetIndex), Microsoft.Office.Interop.Excel.Worksheet)
                                If ClearSheetData AndAlso Not ClearedWorksheets.Contains(ExcelWorksheet.Name) Then
                                    ExcelWorksheet.Cells.Clear()
                                    ClearedWorksheets.Add(ExcelWorksheet.Name)
                                End If
                                Exit For
                            End If
                        Next

                        If ExcelWorksheet Is Nothing Then
                            Try
                                ' Worksheets.Add inserts the new sheet before the active one, so
                                ' it is moved after the last sheet, which keeps new sheets at the
                                ' end in the order they were created.
                                ExcelWorksheet = CType(ExcelWorkbook.Worksheets.Add(), Microsoft.Office.Interop.Excel.Worksheet)

                                'Name the Worksheet.
                                ExcelWorksheet.Move(, ExcelWorkbook.Worksheets.Item(ExcelWorkbook.Worksheets.Count))

                                ' If Excel rejects the name, the blank sheet just added is deleted
                                ' so no unnamed sheet is left behind, and the entry is skipped
                                ' with an error.
                                Try
                                    ExcelWorksheet.Name = ExcelExportItemToProcess.SheetName
                                Catch ex As Exception
                                    ExcelWorksheet.Delete()
                                    AddError("The Worksheet name """ & ExcelExportItemToProcess.SheetName & """ could not be added to Excel because it is an invalid name. Could not export row " & ErrorCtr + 1 & ".")
                                    ExcelWorksheet = Nothing
                                End Try
                            Catch ex As Exception
                                ' Any failure of the Add or Move itself is reported as the
                                ' workbook having too many sheets. ExcelWorksheet is left Nothing,
                                ' so nothing is written for this entry.
                                AddError("The Worksheet name """ & ExcelExportItemToProcess.SheetName & """ could not be added to Excel because there are too many sheets in the Workbook """ & ExcelWorkbook.Name & """. Could not export row " & ErrorCtr + 1 & ".")
                                ExcelWorksheet = Nothing
                            End Try
                        End If

                        If ExcelWorksheet IsNot Nothing Then
                            If ExcelExportItemToProcess.SheetName = "Sheet1" Then
                                Sheet1UsedinExportIsTrue = True
                            End If
                            ' Export type 4 (graph) entries only record their list position here
                            ' and are written in the graph pass. Type 5 goes to
                            ' ProcessExcelExportItemOther. Every other type is sent on by
                            ' SourceObjectType. Each writer receives ErrorCtr + 1 as the row
                            ' number for its own messages.
                            Select Case ExcelExportItemToProcess.ExportType
                                Case 4
                                    If ExcelWorksheet IsNot Nothing Then
                                        ExcelItems.Add(ErrorCtr)
                                    End If
                                Case 5
                                    CurItemsProcessed += 1
                                    progressBarForm.UpdateInfoLabelText("Exporting Item " & CurItemsProcessed & " of " & TotalItems & "...")
                                    If ExcelWorksheet IsNot Nothing Then
                                        ProcessExcelExportItemOther(ExcelWorksheet, ExcelExportItemToProcess, ErrorCtr + 1)
                                        AddCompletedTask("Exported row " & ErrorCtr + 1 & ", General Items to Workbook """ & ExcelWorkbook.Name & """, Worksheet """ & ExcelWorksheet.Name & """, cells """ & ExcelExportItemToProcess.StartCell & """ to """ & ExcelExportItemToProcess.EndCell & """.")
                                        progressBarForm.UpdateProgressBar(CurItemsProcessed)
                                    End If
                                Case Else
                                    ' Transient object types use the XTS writer, and pipe internal
                                    ' data uses the axial-points writer. Transient max/min data
                                    ' uses the detailed or summary writer, chosen by
                                    ' OutputData.MaxMinTransientType 0 or 1. Force sets have their
                                    ' own writer, and anything else goes to the general
                                    ' ProcessExcelExportItem.
                                    Select Case ExcelExportItemToProcess.SourceObjectType
                                        Case objtypesEnum.objtypePipeTransient, objtypesEnum.objtypeJctTransient, objtypesEnum.objtypePumpTransient, objtypesEnum.objtypeHexTransient, objtypesEnum.objtypeValveTransient, objtypesEnum.objtypeTankTransient, objtypesEnum.objtypeSlurryTransient
                                            CurItemsProcessed += 1
                                            progressBarForm.UpdateInfoLabelText("Exporting Item " & CurItemsProcessed & " of " & TotalItems & "...")
                                            If ExcelWorksheet IsNot Nothing Then
                                                ProcessExcelExportItemXTS(ExcelWorksheet, ExcelExportItemToProcess, ErrorCtr + 1)
                                                AddCompletedTask("Exported row " & ErrorCtr + 1 & ",""" & _
                                                                                   GetExportTypeFromKey(ExcelExportItemToProcess.ExportType) & """ to Workbook """ & _
                                                                                   ExcelWorkbook.Name & """, Worksheet """ & ExcelWorksheet.Name & """, cells """ & _
                                                                                   ExcelExportItemToProcess.StartCell & """ to """ & _
                                                                                   ExcelExportItemToProcess.EndCell & """.")
                                                progressBarForm.UpdateProgressBar(CurItemsProcessed)
                                            End If
                                        Case objtypesEnum.objtypePipeInternal
                                            CurItemsProcessed += 1
                                            progressBarForm.UpdateInfoLabelText("Exporting Item " & CurItemsProcessed & " of " & TotalItems & "...")
                                            If ExcelWorksheet IsNot Nothing Then
                                                ProcessExcelExportItemAxialPoints(ExcelWorksheet, ExcelExportItemToProcess, ErrorCtr + 1)
                                                AddCompletedTask("Exported row " & ErrorCtr + 1 & ",""" & _
                                                                                   GetExportTypeFromKey(ExcelExportItemToProcess.ExportType) & """ to Workbook """ & _
                                                                                   ExcelWorkbook.Name & """, Worksheet """ & ExcelWorksheet.Name & """, cells """ & _
                                                                                   ExcelExportItemToProcess.StartCell & """ to """ & _
                                                                                   ExcelExportItemToProcess.EndCell & """.")
                                                progressBarForm.UpdateProgressBar(CurItemsProcessed)
                                            End If
                                        Case objtypesEnum.objtypePipeTransientMaxMin
                                            CurItemsProcessed += 1
                                            progressBarForm.UpdateInfoLabelText("Exporting Item " & CurItemsProcessed & " of " & TotalItems & "...")
                                            If ExcelWorksheet IsNot Nothing Then
                                                If OutputData.MaxMinTransientType = 0 Then
                                                    ProcessExcelExportItemMaxMinDetailed(ExcelWorksheet, ExcelExportItemToProcess, ErrorCtr + 1)
                                                ElseIf OutputData.MaxMinTransientType = 1 Then
                                                    ProcessExcelExportItemMaxMinSummary(ExcelWorksheet, ExcelExportItemToProcess, ErrorCtr + 1)
                                                End If
                                                AddCompletedTask("Exported row " & ErrorCtr + 1 & ",""" & _
                                                                                   GetExportTypeFromKey(ExcelExportItemToProcess.ExportType) & """ to Workbook """ & _
                                                                                   ExcelWorkbook.Name & """, Worksheet """ & ExcelWorksheet.Name & """, cells """ & _
                                                                                   ExcelExportItemToProcess.StartCell & """ to """ & _
                                                                                   ExcelExportItemToProcess.EndCell & """.")
                                                progressBarForm.UpdateProgressBar(CurItemsProcessed)
                                            End If
                                        Case objtypesEnum.objtypeForceSet
                                            CurItemsProcessed += 1
                                            progressBarForm.UpdateInfoLabelText("Exporting Item " & CurItemsProcessed & " of " & TotalItems & "...")
                                            If ExcelWorksheet IsNot Nothing Then
                                                ProcessExcelExportItemForceSet(ExcelWorksheet, ExcelExportItemToProcess, ErrorCtr + 1)
                                                AddCompletedTask("Exported row " & ErrorCtr + 1 & ",""" & _
                                                                                   GetExportTypeFromKey(ExcelExportItemToProcess.ExportType) & """ to Workbook """ & _
                                                                                   ExcelWorkbook.Name & """, Worksheet """ & ExcelWorksheet.Name & """, cells """ & _
                                                                                   ExcelExportItemToProcess.StartCell & """ to """ & _
                                                                                   ExcelExportItemToProcess.EndCell & """.")
                                                progressBarForm.UpdateProgressBar(CurItemsProcessed)

                                            End If
                                        Case Else
                                            CurItemsProcessed += 1
                                            progressBarForm.UpdateInfoLabelText("Exporting Item " & CurItemsProcessed & " of " & TotalItems & "...")
                                            If ExcelWorksheet IsNot Nothing Then
                                                ProcessExcelExportItem(ExcelWorksheet, ExcelExportItemToProcess, ErrorCtr + 1)
                                                AddCompletedTask("Exported row " & ErrorCtr + 1 & ",""" & _
                                                                                   GetExportTypeFromKey(ExcelExportItemToProcess.ExportType) & """ to Workbook """ & _
                                                                                   ExcelWorkbook.Name & """, Worksheet """ & ExcelWorksheet.Name & """, cells """ & _
                                                                                   ExcelExportItemToProcess.StartCell & """ to """ & _
                                                                                   ExcelExportItemToProcess.EndCell & """.")
                                                progressBarForm.UpdateProgressBar(CurItemsProcessed)
                                            End If
                                    End Select
                            End Select
                        End If
                    End If
                End If

                ' Advanced for every entry, applied or not, so ErrorCtr stays equal to the list
                ' position of the next entry.
                ErrorCtr += 1
            Next ExcelExportItemToProcess

            ' Transfer files are closed before the graph pass. The Finally block closes them
            ' again, so failure paths release them too.
            CloseAllExcelExportTransFiles()

            'Only export graphs if some are selected to be exported.
            If TotalItemsToBeGraphed > 0 Then
                ' The graph pass activates the graph tabber form, then restores whichever primary
                ' window was active before. The auto graph guide is turned off during the switch
                ' and its earlier setting is put back afterwards.
                Dim GotoPrimaryWindow As GlobalDeclarations.PrimaryWindowEnum = CType(GlobalDeclarations.FORMMDI.PrimaryWindowActive, PrimaryWindowEnum)
                Dim SaveAutoGraphGuide As Boolean = ComponentData.GuideSettings.AutoShowGraphGuide

                ComponentData.GuideSettings.AutoShowGraphGuide = False
                GlobalDeclarations.FORMMDI.SetActiveForm(FormGraphTabber)

                ' DoEvents lets the form activation be processed before the earlier window is
                ' restored.
                System.Windows.Forms.Application.DoEvents()
                'Restore the last window shown
                If Not GlobalDeclarations.FORMMDI.PrimaryWindowActive = GotoPrimaryWindow Then
                    Select Case GotoPrimaryWindow
                        Case GlobalDeclarations.PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                            GlobalDeclarations.FORMMDI.SetActiveForm(FormGraphTabber)
                        Case GlobalDeclarations.PrimaryWindowEnum.MODEL_DATA_WINDOW
                            GlobalDeclarations.FORMMDI.SetActiveForm(FORMInput)
                        Case GlobalDeclarations.PrimaryWindowEnum.OUTPUT_WINDOW
                            GlobalDeclarations.FORMMDI.SetActiveForm(FORMOutput)
                        Case GlobalDeclarations.PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                            GlobalDeclarations.FORMMDI.SetActiveForm(FORMVisual)
                        Case GlobalDeclarations.PrimaryWindowEnum.WORKSPACE_WINDOW
                            GlobalDeclarations.FORMMDI.SetActiveForm(FORMWorkspace)
                    End Select
                    GlobalDeclarations.FORMMDI.PrimaryWindowActive = GotoPrimaryWindow
                End If
                ComponentData.GuideSettings.AutoShowGraphGuide = SaveAutoGraphGuide

                ' Each queued list position is matched to its worksheet again by name, because the
                ' sheet was created or cleared in the first pass. A missing sheet means creating
                ' it failed earlier, and the message sends the user to that earlier error.
                For Each ExcelExportItemIndex As Integer In ExcelItems
                    CurItemsProcessed += 1
                    progressBarForm.UpdateInfoLabelText("Exporting Item " & CurItemsProcessed & " of " & TotalItems & "...")
                    ExcelWorksheet = Nothing

                    For tmpSheetIndex As Integer = 1 To ExcelWorkbook.Sheets.Count
                        If ExcelWorkbook.Sheets(tmpSheetIndex).Name = ExcelExportItemList.Item(ExcelExportItemIndex).SheetName Then
                            ExcelWorksheet = CType(ExcelWorkbook.Sheets(tmpSheetIndex), Microsoft.Office.Interop.Excel.Worksheet)
                            Exit For
                        End If
                    Next

                    If ExcelWorksheet Is Nothing Then
                        AddError("The Worksheet """ & ExcelExportItemList.Item(ExcelExportItemIndex).SheetName & """ could not be found for exporting """ & ExcelExportItemList.Item(ExcelExportItemIndex).GraphListName & """. Please check previous error messages to see if the Workbook """ & ExcelWorkbook.Name & """ has too many Worksheets.  Could not export row " & ExcelExportItemIndex + 1 & ".")
                    Else
                        ' The row number passed is the list position plus one, matching the
                        ' numbering used in the first pass.
                        ProcessExcelExportItemGraph(ExcelWorksheet, ExcelExportItemList(ExcelExportItemIndex), ExcelExportItemIndex + 1)
                        AddCompletedTask("Exported row " & ExcelExportItemIndex + 1 & ", """ & ExcelExportItemList.Item(ExcelExportItemIndex).GraphListName & _
                                         """ to Workbook """ & ExcelWorkbook.Name & """, Worksheet """ & _
                                         ExcelWorksheet.Name & """, cells """ & ExcelExportItemList.Item(ExcelExportItemIndex).StartCell & """ to """ & _
                                         ExcelExportItemList.Item(ExcelExportItemIndex).EndCell & """.")

                        progressBarForm.UpdateProgressBar(CurItemsProcessed)
                    End If
                Next

                ErrorCtr += 1
            End If

            progressBarForm.ResetProgressBar()
            progressBarForm.ChangeProgressBarMaxValue(1)
            progressBarForm.UpdateInfoLabelText("Showing Excel File...")
        Catch wbNotFoundEx As WorkbookNotFoundException
            ' Both user-driven cancellations only set ExportCancelled. StopProcessing_Exception
            ' also sets StopProcessing, which suppresses the generic cancelled message because a
            ' specific error was already added.
            ExportCancelled = True
        Catch userCancelEx As ExcelUserEditModeException
            ExportCancelled = True
        Catch stopProc As StopProcessing_Exception
            StopProcessing = True
            ExportCancelled = True
        Catch ex As Exception
            ' Any other failure is kept for the report in the Finally block and written to the
            ' log.
            ExceptionThrown = True
            ThrownException = ex
            CommonFiles.WriteLog(ex)
        Finally
            ' The progress form is closed on every path before the outcome messages are added.
            progressBarForm.UpdateProgressBar(1)
            progressBarForm.Close()

            ' Select Case True takes the first branch that is true, so order matters: cancellation
            ' wins over an exception, and both win over the check that every item failed.
            ' ExportCancelled and ExceptionThrown are class fields that this method sets but does
            ' not clear at its start.
            Select Case True
                Case ExportCancelled
                    If Not StopProcessing Then
                        AddError("The export was cancelled.")
                    End If
                    AddError("DONE")
                    AddCompletedTask("DONE")
                Case ExceptionThrown
                    ' Builds one multi-line error holding the workbook and worksheet that were
                    ' current when the exception happened, where there were any, followed by the
                    ' full exception text.
                    Dim ErrorBuilder As New System.Text.StringBuilder
                    ErrorBuilder.AppendLine("There was a problem with the export. Please try again. Here is the detailed error info:")
                    If ExcelWorkbook IsNot Nothing Then
                        ErrorBuilder.AppendLine()
                        ErrorBuilder.AppendLine()
                        ErrorBuilder.AppendLine(" Workbook: " & ExcelWorkbook.Name)
                    End If
                    If ExcelWorksheet IsNot Nothing Then
                        ErrorBuilder.AppendLine()
                        ErrorBuilder.AppendLine()
                        ErrorBuilder.AppendLine(" Worksheet: " & ExcelWorksheet.Name)
                    End If
                    ErrorBuilder.AppendLine()
                    ErrorBuilder.AppendLine()
                    ErrorBuilder.AppendLine(" Error Info: " & ThrownException.ToString())
                    AddError(ErrorBuilder.ToString() & vbCrLf)
                    AddError("DONE")
                    AddCompletedTask("DONE")
                ' Reached only without a cancellation or exception. If every applied entry failed
                ' its checks, the export is marked cancelled, so the batch and Excel clean-up
                ' below also run.
                Case WorkingItemCtr = TotalItems
                    AddError("There were errors on all items to export.")
                    AddError("DONE")
                    AddCompletedTask("DONE")
                    ExportCancelled = True
                Case Else
                    ' Minimizing and then restoring the active window brings the Excel window to
                    ' the front for the user; batch mode leaves it as it is.
                    If Not BatchMode Then
                        'start the Excel file to get it displayed
                        ExcelApp.Application.ActiveWindow.WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlMinimized
                        ExcelApp.Application.ActiveWindow.WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlNormal
                    End If
                    FinishedMsgText = "The export is finished for Scenario """ & ScenarioMgr.ActiveScenario.FullPath & """."
                    AddCompletedTask(FinishedMsgText)
                    AddError("DONE")
                    AddCompletedTask("DONE")
            End Select

            ' A failed batch export removes the last entry in TableOfContentsList.
            If BatchMode Then
                If ExportCancelled OrElse ExceptionThrown Then
                    TableOfContentsList.RemoveAt(TableOfContentsList.Count - 1)
                End If
            End If

            ' The default Sheet1 is removed only when no entry wrote to it and either the workbook
            ' or the Excel instance was created by this export, so a workbook that already existed
            ' keeps its Sheet1.
            If Not Sheet1UsedinExportIsTrue Then
                If IsNewInstanceOfExcel OrElse IsNewWorkbook Then
                    RemoveSheet1FromExcel()
                End If
            End If

            ' After a failure, batch mode calls ExitExcelIfNeeded only once TableOfContentsList is
            ' empty, while interactive runs call it every time.
            If ExportCancelled OrElse ExceptionThrown Then
                'Ok, we need to clear the output file in a case of an error in batch mode
                '1) Do we have more Scenarios to process in Batch Mode? If so, leave Excel open
                '2) Do we have more reports to process in Batch Mode? If so, leave Excel open
                '3) If we have attached to an existing instance of Excel, leave Excel open
                '4) If we are Batch Mode Single, leave Excel open
                '5) Anywhere else, close Excel

                If BatchMode AndAlso TableOfContentsList.Count = 0 Then
                    ExitExcelIfNeeded()
                ElseIf Not BatchMode Then
                    ExitExcelIfNeeded()
                End If
            End If

            ' Runs on every exit path, so the transfer files opened at the start are closed even
            ' when an exception skips the close after the main loop.
            CloseAllExcelExportTransFiles()

        End Try

    End Sub

#End Region

End Class
