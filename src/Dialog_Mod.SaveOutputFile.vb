' Writes the contents of the model data window or the output window to a plain-text file, one
' section per selected tab. SaveOutputFile opens the file by VB file number and picks the
' print-format settings of the window being saved. It then walks the General, Pipe and Junction
' tab collections and hands each tab's first control to SaveOutputList, SaveOutputGrid or
' SaveOutputTree under a starred heading. When the output window's format asks for extra model
' data, the input sections are written first, between banners, and control jumps back to write the
' output sections. SaveOutputFileDialog reuses the remembered output path when the output window
' is active; otherwise SaveOutputFileAsDialog asks for a name and then calls SaveOutputFile.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports System.Windows.Forms
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports System.Text
Imports System.Drawing.Printing
Imports DevExpress.Utils.Frames
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.DXErrorProvider

Partial Module Dialog_Mod

    ''' <summary>
    ''' PrimaryWindowFlag selects which form's print format drives the sections. The parameter is
    ''' reassigned inside the routine, so one call can pass through the input sections and then the
    ''' output sections.
    ''' </summary>
    Friend Sub SaveOutputFile(FileName As String, PrimaryWindowFlag As Integer)

        Dim fileNumber As Integer
        Dim langline As String
        Dim linelen As Integer
        Dim DashLine As String
        Dim PrintFormatObj As PrintFormatProps = Nothing
        Dim FormObj As Form = Nothing
        Dim message As String
        Dim langstring4 As String
        Dim langstring5 As String
        Dim SaveExtraModelData As Boolean
        Dim SaveModelData As Boolean
        Dim ModelReferenceSaved As Boolean
        Dim Quote As String
        Dim OutputList As ListBox
        Dim OutputGrid As C1FlexGridClassic
        Dim OutputTree As TreeList
        Dim MyLanguage As Language
        Dim LangGroupEnumVar As LangGroupEnum
        Dim LangStringGL1 As String
        Dim LangStringGL2 As String
        Dim LangStringGL3 As String
        Dim LangStringGL4 As String
        Dim LangStringGL5 As String
        Dim LangStringGL6 As String
        Dim LangStringGL7 As String
        Dim AnsChar As String
        Dim PreviousSectionZeroLength As Boolean

        ' Wraps the type name of an unrecognised tab control, so such a section still shows which
        ' control it held.
        Quote = "'"

        ' In EXE mode with error trapping on, a runtime error from here on moves to the next
        ' statement, so a failing write or grid save does not stop the remaining sections.
        If EXE_Mode And SolveMod.ErrorTrap Then
            On Error Resume Next
        End If

        ' Section headings are built as DashLine + text + AnsChar, for example "*** Warnings
        ' *********************".
        DashLine = "*** "
        AnsChar = " *********************"

        ' Demo option 1 refuses the save before FileOpen runs, so the jump to ExitSave leaves no
        ' file open.
        If DemoType = 1 Then
            If PrimaryWindowFlag = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                message = "Cannot save Model Data to file in Demo Option 1."
            Else
                message = "Cannot save output to file in Demo Option 1."
            End If
            ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            GoTo ExitSave
        End If

        'Generate a file number.
        fileNumber = FreeFile()
        'Open file and get ready to save contents to it
        FileOpen(fileNumber, FileName, OpenMode.Output)

        ' SaveModelData records that the output pass has begun, which stops a second loop.
        ' ModelReferenceSaved keeps the reference section to at most one copy across both passes.
        SaveModelData = False
        SaveExtraModelData = False
        ModelReferenceSaved = False
        PreviousSectionZeroLength = False

        'Select formobject and printformatprops  object based on primary window flag
        Select Case PrimaryWindowFlag
            ' The model data window saves with the input form's format. The output window saves
            ' with its own format unless extra model data is requested.
            Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                FormObj = FORMInput
                PrintFormatObj = FORMInput.PrintFormat
            Case PrimaryWindowEnum.OUTPUT_WINDOW
                PrintFormatObj = FORMOutput.PrintFormat
                ' With extra model data on, the input pass runs first. The input form is refilled
                ' only when the workspace has changed since it was last filled, so the saved input
                ' matches the current workspace. SaveExtraModelData later triggers the output
                ' pass.
                If FORMOutput.PrintFormat.PrintModelDataExtra Then
                    If WorkspaceChangeFlag Then
                        FormInputFillData()
                    End If
                    PrimaryWindowFlag = PrimaryWindowEnum.MODEL_DATA_WINDOW
                    FormObj = FORMInput
                    PrintFormatObj = FORMInput.PrintFormat
                    SaveExtraModelData = True
                Else
                    FormObj = FORMOutput
                End If
        End Select

        'write model data to output name
        If SaveExtraModelData Then
            langline = "="
            MyLanguage = LanguageObj
            LangGroupEnumVar = LangGroupEnum.langgroupGENERAL
            LangStringGL1 = "BEGINNING OF INPUT DATA"
            LangStringGL2 = ""
            LangStringGL3 = ""
            LangStringGL4 = ""
            LangStringGL5 = ""
            LangStringGL6 = ""
            LangStringGL7 = ""
            LangString4 = MyLanguage.GetLangString(LangGroupEnumVar, LangStringGL1, LangStringGL2, LangStringGL3, LangStringGL4, LangStringGL5, LangStringGL6, LangStringGL7)
            ' Worked example: if GetLangString returns "BEGINNING OF INPUT DATA" (23 characters),
            ' LangString4 becomes "== BEGINNING OF INPUT DATA ==" (29 characters). LangString5 is
            ' then 29 "=" signs, framing the title above and below.
            LangString4 = StrDup(2, langline) + " " + LangString4 + " " + StrDup(2, langline)
            linelen = LangString4.Length
            LangString5 = StrDup(linelen, langline)
            PrintLine(fileNumber, LangString5)
            PrintLine(fileNumber, LangString4)
            PrintLine(fileNumber, LangString5)
            PrintLine(fileNumber, "")
            PrintLine(fileNumber, "")
        End If

' Reached once for the first pass, and again by the GoTo in the output-data Select with
' PrintFormatObj switched to the output format.
SaveSections:
        'Save Print Format objects based on the info in the property arrays  
        With PrintFormatObj
            ' Only tabs that are both selected and shown are written. The reference tab is written
            ' from ComponentData rather than from a tab control.
            For Each PInfo As PrintInfo In .General.Values
                With PInfo
                    'skip warnings with no warnings
                    If .Selected And .Show Then
                        If .Text = "Warnings" Then
                            ' A Warnings tab whose list holds a "No Warnings" item is left out
                            ' entirely, heading included.
                            If TypeOf (.TabPage.Controls.Item(0)) Is ListBox Then
                                Dim tabcntrl As ListBox = .TabPage.Controls(0)
                                For Each item As String In tabcntrl.Items
                                    If item = "No Warnings" Then
                                        ' Jumps to the end of this item's With block, so the loop
                                        ' carries on with the next General entry.
                                        GoTo NextGeneralInfo
                                    End If
                                Next
                            End If
                        End If
                        If .Text <> "Model Reference Information" Then
                            'don't save empty grids 
                            If .TabPage.Controls.Count > 0 Then
                                PrintLine(fileNumber, DashLine + .Text + AnsChar)
                                PrintLine(fileNumber, "")
                                If TypeOf (.TabPage.Controls.Item(0)) Is ListBox Then
                                    OutputList = .TabPage.Controls.Item(0)
                                    SaveOutputList(fileNumber, OutputList)
                                ElseIf TypeOf (.TabPage.Controls.Item(0)) Is C1FlexGridClassic Then
                                    OutputGrid = .TabPage.Controls.Item(0)
                                    SaveOutputGrid(fileNumber, OutputGrid)
                                ElseIf TypeOf (.TabPage.Controls.Item(0)) Is DevExpress.XtraTreeList.TreeList Then
                                    OutputTree = .TabPage.Controls.Item(0)
                                    SaveOutputTree(fileNumber, OutputTree)
                                Else
                                    ' Any other control kind writes just its type name in single
                                    ' quotes, for example 'Label', followed by a blank line.
                                    PrintLine(fileNumber, Quote & TypeName(.TabPage.Controls.Item(0)) & Quote)
                                    PrintLine(fileNumber, "")
                                End If
                                PrintLine(fileNumber, "") '2 lines needed
                                PrintLine(fileNumber, "") 'between tabs
                            End If
                        Else
                            'save reference information once
                            If Not ModelReferenceSaved Then
                                'Only print the reference if it is filled in
                                If Not String.IsNullOrEmpty(ComponentData.OutputData.OutputReference) Then
                                    PrintLine(fileNumber, DashLine + .Text + AnsChar)
                                    PrintLine(fileNumber, "")
                                    PrintLine(fileNumber, ComponentData.OutputData.OutputReference)
                                    ModelReferenceSaved = True
                                    PrintLine(fileNumber, "") '2 lines needed
                                    PrintLine(fileNumber, "") 'between tabs
                                End If
                            End If
                        End If
                    End If
NextGeneralInfo:
                End With
            Next

            ' Pipe tabs follow the same selected/shown/non-empty rules. List sections get three
            ' extra blank lines, and grid sections get one extra blank line unless in batch mode,
            ' before the usual two.
            For Each PInfo As PrintInfo In .Pipe.Values
                If PInfo.Selected And PInfo.Show Then 'don't print controls not selected
                    'don't save empty grids 
                    If PInfo.TabPage.Controls.Count > 0 Then
                        If PInfo.TabPage.Text = "Pipes" Then
                            ' The "Pipes" tab is titled by pass. During a combined save it appears
                            ' as "Pipe Input Table" first and "Pipe Output Table" second, because
                            ' PrimaryWindowFlag is switched between passes.
                            If PrimaryWindowFlag = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                                PrintLine(fileNumber, DashLine + "Pipe Input Table" + AnsChar)
                            Else
                                PrintLine(fileNumber, DashLine + "Pipe Output Table" + AnsChar)
                            End If
                        Else
                            PrintLine(fileNumber, DashLine + PInfo.TabPage.Text + AnsChar)
                        End If
                        PrintLine(fileNumber, "")
                        If TypeOf (PInfo.TabPage.Controls.Item(0)) Is ListBox Then
                            OutputList = PInfo.TabPage.Controls.Item(0)
                            SaveOutputList(fileNumber, OutputList)
                            PrintLine(fileNumber, "")
                            PrintLine(fileNumber, "")
                            PrintLine(fileNumber, "")
                        ElseIf TypeOf (PInfo.TabPage.Controls.Item(0)) Is C1FlexGridClassic Then
                            OutputGrid = PInfo.TabPage.Controls.Item(0)
                            ' When transient output times are shown, the all-pipes transient tab
                            ' is written by WritePipeResultsToDetailedFile instead of from the
                            ' grid's contents.
                            If FORMOutput.TransientOutputShowTimes And PInfo.Text = "Pipe Transient Results All Pipes" Then
                                WritePipeResultsToDetailedFile(fileNumber)
                            Else
                                SaveOutputGrid(fileNumber, OutputGrid)
                            End If

                            If Not BatchMode Then
                                PrintLine(fileNumber, "")
                            End If

                        End If
                        PrintLine(fileNumber, "") '2 lines needed
                        PrintLine(fileNumber, "") 'between tabs
                    End If
                End If
            Next

            'Save Junction Output
            'save multiplt losses tab (grid) if none at inputs
            For Each PInfo As PrintInfo In .Junction.Values
                If PInfo.Selected And PInfo.Show Then
                    If Not (PInfo.TabPage.Text = "Multiple Losses") Then
                        If PInfo.TabPage.Controls.Count > 0 Then
                            ' In batch mode the junction heading and its surrounding blank lines
                            ' are left out, so only the table data and the two trailing blank
                            ' lines appear.
                            If Not BatchMode Then
                                PrintLine(fileNumber, "")
                                ' Headings are renamed: "All Junctions" becomes "All Junction
                                ' Table", "Transient" becomes "Junction Transient Data", and any
                                ' other tab gets " Table" appended.
                                If PInfo.TabPage.Text = "All Junctions" Then
                                    PrintLine(fileNumber, DashLine + "All Junction Table" + AnsChar)
                                ElseIf PInfo.TabPage.Text = "Transient" Then
                                    PrintLine(fileNumber, DashLine + "Junction Transient Data" + AnsChar)
                                Else
                                    PrintLine(fileNumber, DashLine + PInfo.TabPage.Text + " Table" + AnsChar)
                                End If
                                PrintLine(fileNumber, "")
                            End If
                            If TypeOf (PInfo.TabPage.Controls.Item(0)) Is ListBox Then
                                OutputList = PInfo.TabPage.Controls.Item(0)
                                SaveOutputList(fileNumber, OutputList)
                            ElseIf TypeOf (PInfo.TabPage.Controls.Item(0)) Is C1FlexGridClassic Then
                                OutputGrid = PInfo.TabPage.Controls.Item(0)
                                SaveOutputGrid(fileNumber, OutputGrid)
                            End If
                            PrintLine(fileNumber, "") '2 lines needed
                            PrintLine(fileNumber, "") 'between tabs
                        End If
                    End If
                End If
            Next

        End With

        If IsAutomatedSizingUsedAny() Then
        End If


        'write output data to output name
        Select Case PrimaryWindowFlag
            ' Only a combined save reaches the output pass. After the input pass SaveModelData is
            ' still False, so the output banner is written and control returns to SaveSections. On
            ' the second arrival the flag is OUTPUT_WINDOW, so Case Else ends the loop.
            Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                If SaveExtraModelData Then
                    If FORMOutput.PrintFormat.PrintModelDataExtra And Not SaveModelData Then
                        ' The first printout of the save operation includes both output 
                        ' and input, unless the extra input setting is set false.
                        PrintLine(fileNumber, "")
                        PrintLine(fileNumber, "")
                        langline = "="
                        MyLanguage = LanguageObj
                        LangGroupEnumVar = LangGroupEnum.langgroupGENERAL
                        LangStringGL1 = "BEGINNING OF OUTPUT DATA"
                        LangStringGL2 = ""
                        LangStringGL3 = ""
                        LangStringGL4 = ""
                        LangStringGL5 = ""
                        LangStringGL6 = ""
                        LangStringGL7 = ""
                        LangString4 = MyLanguage.GetLangString(LangGroupEnumVar, LangStringGL1, LangStringGL2, LangStringGL3, LangStringGL4, LangStringGL5, LangStringGL6, LangStringGL7)
                        LangString4 = StrDup(2, langline) + " " + LangString4 + " " + StrDup(2, langline)

                        linelen = LangString4.Length
                        LangString5 = StrDup(linelen, langline)
                        'write beginning information to save output name
                        PrintLine(fileNumber, LangString5)
                        PrintLine(fileNumber, LangString4)
                        PrintLine(fileNumber, LangString5)
                        PrintLine(fileNumber, "")
                        PrintLine(fileNumber, "")
                        SaveModelData = True
                        ' Switching the flag changes the "Pipes" heading on the second pass and
                        ' makes this Select exit afterwards.
                        PrimaryWindowFlag = PrimaryWindowEnum.OUTPUT_WINDOW 'originally just used a boolean to determine if input or output, now 2 values
                        FormObj = My.Forms.Output_Form 'changes which tabs are saved, removing and adding input or output
                        ' The output pass reads the output window's tab collections, so its
                        ' sections follow the input sections in the same file.
                        PrintFormatObj = FORMOutput.PrintFormat 'Changes which items are printed, input or output.
                        GoTo SaveSections
                    Else
                        Exit Select
                    End If

                End If
            Case Else
                Exit Select
        End Select


        ' References to the forms and controls are dropped before the file number is released.
        FormObj = Nothing
        OutputGrid = Nothing
        OutputList = Nothing
        OutputTree = Nothing
        'Close file
        FileClose(fileNumber)

' Reached by the normal path after FileClose and directly from the demo refusal.
ExitSave:
        Exit Sub

    End Sub

    ''' <summary>
    ''' The active window fixes the extension: "inp" for model data and "dat" for output. The title,
    ''' filter, default extension and suggested name are all built from it.
    ''' </summary>
    Sub SaveOutputFileAsDialog()
        Dim InputExt As String
        Dim PrintTitle As String
        Dim PrintFilter As String
        Dim PrintDefaultExt As String
        Dim PrintFileName As String
        Dim result As System.Windows.Forms.DialogResult

        If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
            InputExt = "inp"
        Else
            InputExt = "dat"
        End If

        If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
            PrintTitle = "Save Model Data As"
            PrintFilter = AFTAppName & " Input (*." & InputExt & ")" & "|" & "*." & InputExt
        Else
            PrintTitle = "Save Output As"
            PrintFilter = AFTAppName & " Output (*." & InputExt & ")" & "|" & "*." & InputExt
        End If

        'Set default extension.
        PrintDefaultExt = "." & InputExt

        'print title, filter, and default extension should all agree with the file type being saved

        If ProjectName <> "Untitled" And (ProjectName.Substring(ProjectName.Length - 4) = ".fth" Or ProjectName.Substring(ProjectName.Length - 4) = ".aro" Or ProjectName.Substring(ProjectName.Length - 4) = ".imp" Or ProjectName.Substring(ProjectName.Length - 4) = ".xtr") Then
            ' The suggested name replaces the project's last four characters with the new
            ' extension. For example, "Plant.fth" becomes "Plant.inp" when the model data window
            ' is active. An untitled project or an unlisted extension falls back to a wildcard
            ' name.
            PrintFileName = ProjectName.Substring(0, ProjectName.Length - 4) + "." + InputExt
        ElseIf ProjectName <> "Untitled" And (ProjectName.Substring(ProjectName.Length - 4) = ".mrc" Or ProjectName.Substring(ProjectName.Length - 4) = ".ttn") Then
            PrintFileName = ProjectName.Substring(0, ProjectName.Length - 4) + "." + InputExt
        Else
            PrintFileName = "*." & InputExt
        End If

        ' After the dialog closes, the chosen path is read from FORMMDI.CMDialogSave.FileName.
        result = DisplaySaveFileDialog(PrintTitle, PrintFilter, PrintDefaultExt, PrintFileName, Nothing, Nothing, True)

        'if the user clicks the cancel button
        If result = DialogResult.Cancel Then
            ' Cancel returns before anything is written or remembered.
            Exit Sub
        End If

        ' A nonzero Err.Number is reported through CMDialogErrorCheck, indented six spaces under a
        ' heading line, and nothing is saved.
        If Err.Number Then    ' Check for error or Cancel.
            Dim Message As New StringBuilder()
            Message.AppendLine("The following error occurred while saving to file:")
            Message.AppendLine()
            Message.Append(" "c, 6).AppendLine(CMDialogErrorCheck(Err.Number))
            ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
        Else
            Cursor.Current = Cursors.WaitCursor

            'Set the output save filename for the output title bar
            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.OUTPUT_WINDOW Then
                ' Only output saves set OutputFilePathName. SaveOutputFileDialog later reuses it
                ' to save without asking.
                OutputFilePathName = FORMMDI.CMDialogSave.FileName
            End If

            ' The wait cursor is shown only around the write and reset to the default afterwards.
            SaveOutputFile(FORMMDI.CMDialogSave.FileName, FORMMDI.PrimaryWindowActive)

            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Acts as plain save: once an output path has been remembered and the output window is active,
    ''' the file is rewritten directly. Model data saves and first-time output saves always go
    ''' through the Save As dialog.
    ''' </summary>
    Friend Sub SaveOutputFileDialog()
        'Prepares file save as dialog box routine
        'used for both saving model data and output  even though the menu choices
        'call them something different.  Check PrimaryWindowActive to see which window is open
        ' for the current activation of a menu item.

        If Not String.IsNullOrEmpty(OutputFilePathName) AndAlso FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.OUTPUT_WINDOW Then 'not empty string 
            Cursor.Current = Cursors.WaitCursor
            ' The remembered path comes only from output saves, so it is reused only while the
            ' output window is active, with the output window flag.
            SaveOutputFile(OutputFilePathName, PrimaryWindowEnum.OUTPUT_WINDOW) 'change the input flag to 3 rep output window
            Cursor.Current = Cursors.Default
        Else
            SaveOutputFileAsDialog()
        End If
    End Sub

End Module
