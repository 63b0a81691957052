' Shared dialog and file helpers for the application's forms. They launch online or local help,
' choose fonts for print and display, export output tables to PDF through a diagram print
' document, and build load-error messages. Model-file locking is the main stateful part:
' LockBuildFile compares ProjectPathName with ProjectPathNamePrev, removes the previous lock,
' resolves any existing lock with the user, and then writes a new hidden lock file.
' ProjectPathNameLocked derives that lock file's name, and GetFileSaveAsDialog supplies the dialog
' used when the user copies a locked model.
Imports System.Text
Imports System.IO
Imports DevExpress.XtraEditors
Imports Northwoods.Go.Draw
Imports C1.Win.C1FlexGrid.Classic
Imports Northwoods.Go
Partial Friend Module Dialog_Mod
	Dim formCancel As Cancel_Form
	Public SuppressApplyDisplayText As Boolean = False


#Region "Launch Online Help"

#Region "LaunchWebVideo Functions"
    Friend Function LaunchWebVideos(ByVal UnitsType As unitsystemEnum) As Boolean
        'Launches the video tutorials through the internet. If no machine web browser or internet connection - doesn't work!
        Dim HelpTopic As Integer

        Dim stringFileName As String
        Dim CaptureOutput As Boolean
        Dim CommandLine As String

        Select Case UnitsType
            Case unitsystemEnum.unitsystemEnglish
                stringFileName = "https://www.vendor.example/impulse-10-quickstart?utm_source=i9&utm_medium=full&utm_campaign=hlp_menuclick"

            Case unitsystemEnum.unitsystemSI
                stringFileName = "https://www.vendor.example/impulse-10-quickstart-si?utm_source=i9&utm_medium=full&utm_campaign=hlp_menuclick"

            Case unitsystemEnum.unitsystemBoth
                stringFileName = "https://www.vendor.example/learning-center/video-tutorials/video/impulse-10-quick-start-tutorial"

        End Select
        stringFileName = "https://www.vendor.example/products/impulse/video-tutorial-series"
        HelpTopic = 1
        CaptureOutput = False
        CommandLine = ""
        ' The result is whatever LaunchApp reports: help topic 1, no output capture and an empty
        ' command line are passed along with the address.
        LaunchWebVideos = LaunchApp(stringFileName, HelpTopic, CaptureOutput, CommandLine)

    End Function
#End Region
#End Region
#Region "Save PDF"


    ''' <summary>
    ''' FileName becomes the export target of print page configuration slot 3, so the chosen PDF
    ''' path is kept in that slot for later exports.
    ''' </summary>
    Friend Sub SaveOutputPDFFile(ByVal FileName As String)
        'Saves PDF - used in Tables and Model Debugging 
        Dim PrintDialog As New Print_Form
        Dim PrintDoc As New AFTDiagram
        Dim PrintVar As PrintFormatProps
        Dim LocalFont As Single

        PrintVar = FORMOutput.PrintFormat
        LocalFont = 10.0#
        ' Formatting is prepared before the sections are read, so the General, Pipe and Junction
        ' settings reflect the current output form.
        FORMOutput.SetupPrintFormatting()

        PrintDoc.AFTCustomPagePrinting = True
        PrintDoc.AFTCustomPrintSectionNewPage = PrintVar.PrintSectionNewPage
        ' Input-model sections are added before the output sections, so in the PDF they come
        ' before the results.
        If PrintVar.PrintModelDataExtra Then
            Dim PrintVarInput As PrintFormatProps
            PrintVarInput = FORMInput.PrintFormat
            'Need to set the Input Labels
            FORMInput.SetupPrintFormatting()
            SetContent(PrintVarInput.General, PrintDoc, LocalFont, PrintVar.Font)
            SetContent(PrintVarInput.Pipe, PrintDoc, LocalFont, PrintVar.Font)
            SetContent(PrintVarInput.Junction, PrintDoc, LocalFont, PrintVar.Font)
        End If
        SetContent(PrintVar.General, PrintDoc, LocalFont, PrintVar.Font)
        SetContent(PrintVar.Pipe, PrintDoc, LocalFont, PrintVar.Font)
        SetContent(PrintVar.Junction, PrintDoc, LocalFont, PrintVar.Font)
        ' An empty GoText is added so the diagram document is not empty when it is printed.
        Dim aGoText As New GoText
        PrintDoc.Document.Add(aGoText)
        ' A clone is edited, not the shared slot itself. The edited clone is written back to slot
        ' 3 after printing, which keeps the file name and PDF export setting.
        PrintDoc.AFTPageConfiguration = Printer_Mod.PrintPageConfigs(3).Clone
        PrintDoc.AFTPageConfiguration.Filename = FileName
        PrintDoc.AFTPageConfiguration.ExportAs = ExportEnum.pdf 'Change to enumerateion which represent the type to be exported as
        PrintDoc.Print()
        PrintDialog.Dispose()
        PrintDoc.Dispose()
        Printer_Mod.PrintPageConfigs(3) = PrintDoc.AFTPageConfiguration.Clone
    End Sub

#End Region
#Region "Font Select Dialog"
    'Basic Font Dialog
	Friend Sub FontSelectDialogGeneral(ByRef LocalFont As Drawing.Font, ByRef CancelOp As Boolean)
        'Starndard Dialog Font
        Dim fntStyle As FontStyle = FontStyle.Regular
        Dim fntStyleBold As FontStyle = FontStyle.Regular
        Dim fntStyleItalic As FontStyle = FontStyle.Regular
        Dim fntStyleStrikethrougth As FontStyle = FontStyle.Regular

        ' CancelOp is cleared up front. If an exception is swallowed below, the caller sees no
        ' cancel and LocalFont is left as it was.
        CancelOp = False
        Try
            With FORMMDI.CMDialogFont
                .FontMustExist = True
                .MinSize = 1
                .MaxSize = 96
                If LocalFont.Bold = True Then fntStyleBold = FontStyle.Bold
                If LocalFont.Italic = True Then fntStyleItalic = FontStyle.Italic
                If LocalFont.Underline = True Then fntStyle = FontStyle.Underline
                If LocalFont.Strikeout = True Then fntStyleStrikethrougth = FontStyle.Strikeout
                ' Each style flag defaults to Regular, which is zero, so OR-ing them keeps only
                ' the attributes the incoming font has. For example, a bold-underlined font gives
                ' Bold Or Underline.
                .Font = New Drawing.Font(LocalFont.Name, LocalFont.Size, fntStyleBold Or fntStyleItalic Or fntStyle Or fntStyleStrikethrougth)

                If .ShowDialog() = DialogResult.OK Then
                    ' LocalFont is ByRef, so the caller receives the dialog's font only on OK. On
                    ' any other result, CancelOp is set and the font is unchanged.
                    LocalFont = .Font
                Else
                    CancelOp = True
                End If
            End With
        Catch ex As Exception
        End Try
	End Sub
	
    Private Sub CheckStainlessSteel()

    End Sub

#End Region
#Region "Error Messages"
    Friend Function CheckForDemo2File(ByVal FileNum As Integer) As Integer
        'Checks for Demo II files and returns 0 if File is valid, 1 if file is a Demo II file, -1 if file is a Demo file
        If EXE_Mode Then On Error Resume Next
        ' Outcomes: 0 when NEWFindHeading leaves DemoScenario nonzero. When it stays 0, the result
        ' is -2 outside EXE_Mode, -1 when DemoType is 2, and 1 otherwise.
        Dim ReturnValue As Integer = 0
        Dim DemoScenario As Integer = 0
        Dim SearchString As String = "[SCENARIO  MANAGER]"

        NEWFindHeading(FileNum, SearchString, DemoScenario)
        If DemoScenario = 0 Then
            If EXE_Mode = False Then
                ReturnValue = -2
            Else
                If DemoType = 2 Then
                    ReturnValue = -1
                Else
                    ReturnValue = 1
                End If
            End If
        End If
        Return ReturnValue
    End Function
#End Region
#Region "Printing"


	''' <summary>
	''' Copies one database section, heading plus body, from one open file to another. The body ends
	''' at the first blank line or at end of file.
	''' </summary>
	Private Sub CopyDBField(ByVal FieldID As Integer, ByVal FromFileNum As Integer, ByVal ToFileNum As Integer)
		Dim ErrorFlag As Integer
		If EXE_Mode Then On Error Resume Next
		Dim SearchString As String
		Dim LineString As String
		Dim CustomJctCount As Integer = 0
		CustomJctCount = 0
		' For FieldID 2 the loop walks custom junction headers 1 through 29, then resets the
		' counter to 0 to end. For any other FieldID the counter stays 0, so the loop runs exactly
		' once.
		Do
			Select Case FieldID
				Case 2
					CustomJctCount = CustomJctCount + 1
					SearchString = AllJctTypeObj.GetCustomHeader(CustomJctCount)
				Case Else
					SearchString = DatabaseObj(1).GetDBSectionHeader(FieldID, False)
			End Select
			
			'Find the heading
			FindHeading(FromFileNum, SearchString, ErrorFlag, False, False)
			' A section is written only when FindHeading reports ErrorFlag 0. A blank line is
			' printed first to separate it from the previous section.
			If ErrorFlag = 0 Then
				Print(ToFileNum, " ")
				Print(ToFileNum, SearchString)
				Do Until EOF(FromFileNum)
					LineString = LineInput(FromFileNum)
					If String.IsNullOrWhiteSpace(LineString) Then
						Exit Do
					End If
					Print(ToFileNum, LineString)
				Loop
			End If
			If CustomJctCount = 29 Then CustomJctCount = 0
		Loop Until CustomJctCount = 0
	End Sub

	Friend Sub DispErrMsg(ByVal ErrLocation As String, ByVal FileWrittenAppNumber As appNumbers, ByVal FileWrittenVer As Single, ByVal FileWrittenByRevision As String)
		Dim ErrMsg As String
		Dim VersionInfo As String

		'Display an error message to let the user know that there was a problem reading the model into the Fathom/Arrow model.
		ErrMsg = "An error occurred reading file into " & RENVEVIAAppName & "."
		ErrMsg = ErrMsg & vbNewLine & ErrLocation & "."
		ErrMsg = ErrMsg & vbNewLine & "Using " & AppName & " defaults."
		ErrMsg = ErrMsg & vbNewLine

		' Files from the current application use its own name and version. Files from others are
		' described by app name and written version.
		If FileWrittenAppNumber = appNumbers.appNumberCurrent Then
			'Same version of software.
			VersionInfo = RENVEVIAAppNameVer
		Else
			VersionInfo = "RENVEVIA " & GetAppNameFromNumber(FileWrittenAppNumber) & " " & FileWrittenVer.ToString
		End If

		'Add on the name of the file extension.
		If FileWrittenByRevision.Length = 3 Then FileWrittenByRevision = FileWrittenByRevision & "1"

		If FileWrittenByRevision.Length > 0 Then ErrMsg = ErrMsg & vbNewLine & "File Written by : " & VersionInfo & " - Build " & FileWrittenByRevision

		ShowMessage(ErrMsg, , MessageBoxIcon.Exclamation)

	End Sub
#End Region
#Region "Printing"
	'print related section dialog subroutines

	Friend Sub SetBasicPrinterProperties(Optional ByVal PrimaryWindow As Integer = 0) '09-17-07
        With Print_Form
            ' Windows 0, 2, 3 and 4 print in colour with no extras. Window 1 follows the
            ' workspace's black-and-white, background and grid settings, and window 5 follows the
            ' visual form's. Any other value leaves the print form's properties unchanged.
            Select Case PrimaryWindow
                Case 0, 2, 3, 4
                    .Monochrome = False
                    .PrintSelectedObjects = False
                    .PrintHiddenObjects = False
                    .PrintBackgroundPicture = False
                    .PrintGrid = False
                Case 1
                    .Monochrome = (FORMWorkspace.AllBW <> 0)
                    .PrintSelectedObjects = False
                    .PrintHiddenObjects = False
                    .PrintBackgroundPicture = (FORMWorkspace.PrintBackgroundPicture <> 0)
                    .PrintGrid = (FORMWorkspace.PrintGrid <> 0)
                Case 5
                    .Monochrome = (FORMVisual.AllBW <> 0)
                    .PrintSelectedObjects = False
                    .PrintHiddenObjects = False
                    .PrintBackgroundPicture = (FORMVisual.PrintBackgroundPicture <> 0)
                    .PrintGrid = (FORMVisual.PrintGrid <> 0)
            End Select
        End With
	End Sub
	
	
	''' <summary>
	''' Returns the character width needed for a grid column: the longest line of the header or the
	''' longest trimmed cell. Rows are trimmed in place as a side effect.
	''' </summary>
	Private Function FindMaxColumnCharacters(ByVal GridControl As C1FlexGridClassic, ByVal Column As Integer)
		If EXE_Mode Then On Error Resume Next
		Dim maxRow As Long
		Dim maxColChars As Long
		Dim Counter As Long
		
		maxRow = GridControl.Rows - 1 'Loop through rows
		maxColChars = 0
		
		'Start at beginning
		Dim NextPos As Integer = -1
		Dim InputStr As String
		Dim InputStr2 As String
		' Row 0 is the header, which may hold several lines separated by vbCrLf. Only its longest
		' line counts, e.g. "Flow" & vbCrLf & "Rate (gpm)" gives 10.
		InputStr = GridControl.TextMatrix(0, Column).Trim
		'Loop through every space - the largest space is going to be the width needed
		Do
			' On later passes the part already measured is cut off; NextPos + 2 steps past the two
			' characters of vbCrLf.
			If NextPos >= 0 Then InputStr = CommonStrings.RightX(InputStr, NextPos + 2).Trim
			NextPos = InputStr.IndexOf(vbCrLf)
			If NextPos >= 0 Then
				InputStr2 = InputStr.Substring(0, NextPos)
			Else
				InputStr2 = InputStr.Trim
			End If
			
			If InputStr2.Length > maxColChars Then
				maxColChars = InputStr2.Length
			End If
			'Loop until there are no more line feeds
		Loop Until NextPos = -1
		' Data rows start at 1, so the header is not measured twice. Each cell is trimmed before
		' its length is compared.
		For Counter = 1 To maxRow 'Loop through rows
			'Trim the data first
            GridControl.TextMatrix(Counter, Column) = GridControl.TextMatrix(Counter, Column).Trim
            If GridControl.TextMatrix(Counter, Column).Length > maxColChars Then
				maxColChars = GridControl.TextMatrix(Counter, Column).Length
			End If
		Next Counter
		
		FindMaxColumnCharacters = maxColChars

		
	End Function
	
	
	
	
	'DESCRIPTION:This sub allows the user to select the Font, size and atributes (bold, italic) for the printout.
	'UPDATE LOG:
	'09/19/05: Initial Comments.
	Friend Sub FontSelectDialog()
		Dim intSelection As System.Windows.Forms.DialogResult
		Dim fntStyleBold As System.Drawing.FontStyle
		Dim fntStyleItalic As System.Drawing.FontStyle
		
		With FORMMDI.CMDialogFont
			.FontMustExist = True
			' Print fonts are limited to sizes 6 to 42, narrower than the 1 to 96 range of
			' FontSelectDialogGeneral.
			.MinSize = 6
			.MaxSize = 42
			If PrintFontBold Then fntStyleBold = FontStyle.Bold
			If PrintFontItalic Then fntStyleItalic = FontStyle.Italic
			.Font = New Font(PrintFontName, PrintFontSize, fntStyleBold Or fntStyleItalic)

			intSelection = .ShowDialog()
			' Cancel returns at once, leaving PrintFontName, PrintFontSize, PrintFontBold and
			' PrintFontItalic as they were.
			If intSelection = System.Windows.Forms.DialogResult.Cancel Then Return
			
			' If Err holds an error, the user sees CMDialogErrorCheck's text indented by six
			' spaces. Otherwise the chosen font's name, size, bold and italic become the print
			' settings.
			If Err.Number Then
                Dim Msg As New StringBuilder
				Msg.AppendLine("The following error occurred while selecting fonts:")
				Msg.AppendLine()
				Msg.Append(" "c, 6).AppendLine(CMDialogErrorCheck(Err.Number))
                ShowMessage(Msg)
			Else
				PrintFontName = .Font.Name
                PrintFontSize = .Font.Size
                PrintFontBold = .Font.Bold
                PrintFontItalic = .Font.Italic
            End If
        End With
	End Sub

#End Region
#Region "Local Help"
	Private Sub OnFileOPen_HelpClick(ByVal sender As Object, ByVal e As System.EventArgs)
		'' Opens the Help Document for the Open menu
		HelpSource.AFTHelp(HelpSource.HelpEnum.Open_Menu).OpenHelpFile()
	End Sub
	Friend Sub Get_Help(ByVal HelpTopic As Integer)

        'Shows the requested topic of the application help file.

        If UseURLHelpLinks Then

        Else
            ' HelpTopic is passed as a topic ID string to the help file named by FORMMDI's help
            ' provider.
            Help.ShowHelp(FORMMDI, FORMMDI.Application_Help.HelpNamespace, HelpNavigator.TopicId, CStr(HelpTopic))
        End If

    End Sub

	Friend Sub Get_ExamplesHelp(ByVal UnitsType As unitsystemEnum, ByVal HelpTopic As Integer)
		'Launches the Examples through the Browser 

		'Only Checking once
		Select Case UnitsType
			Case Is = unitsystemEnum.unitsystemEnglish
				HelpSource.AFTHelp(HelpSource.HelpEnum.Examples_Overview).OpenHelpFile()
			Case Is = unitsystemEnum.unitsystemSI


                Dim CompatInfo As String = ""

                ' The metric examples address is chosen by application number: 1, 6, 9 or 20. For
                ' any other number the entry keeps whatever address it already had before being
                ' opened.
                If GetAppNumber(CompatInfo) = 1 Then
                    HelpSource.AFTHelp(HelpSource.HelpEnum.Examples_Overview_Metric).URL = "https://docs.vendor.example/fathom13metric/Examples/Content/Overview.html"
                Else
                    CompatInfo = ""
                    If GetAppNumber(CompatInfo) = 6 Then
                        HelpSource.AFTHelp(HelpSource.HelpEnum.Examples_Overview_Metric).URL = "https://docs.vendor.example/arrow10metric/Examples/Overview.html"
                    Else
                        CompatInfo = ""
                        If GetAppNumber(CompatInfo) = 9 Then
                            HelpSource.AFTHelp(HelpSource.HelpEnum.Examples_Overview_Metric).URL = "https://docs.vendor.example/impulse10metric/Examples/Overview.html"
                        Else
                            CompatInfo = ""
                            If GetAppNumber(CompatInfo) = 20 Then HelpSource.AFTHelp(HelpSource.HelpEnum.Examples_Overview_Metric).URL = "https://docs.vendor.example/xstream3metric/Examples/Examples-Overview.htm"
                        End If
                    End If
                End If

                HelpSource.AFTHelp(HelpSource.HelpEnum.Examples_Overview_Metric).OpenHelpFile()

        End Select

    End Sub
#End Region
#Region "Reference Section"

	Private Sub LoadReference(ByVal FileNum As Integer, ByRef ErrFlag As Integer)
		'load stored output reference
		Dim inputLine As String
		Dim Tempstr As String
		' ErrFlag above 0 means the heading was not found. The sub then exits and leaves ErrFlag
		' set for the caller.
		NEWFindHeading(FileNum, "[Reference]", ErrFlag)
		If ErrFlag > 0 Then Exit Sub
		If Not NewEOF(FileNum) Then
			' The first line after the heading starts the text. Later lines are joined with new
			' lines, blank ones included.
			inputLine = NewLineInput(FileNum)
			Tempstr = inputLine.Trim
			Do While Not NewEOF(FileNum)
				inputLine = NewLineInput(FileNum)
				If Not String.IsNullOrEmpty(inputLine) Then
					' A line starting with "[" is the next section heading and ends the reference
					' text.
					If inputLine.Substring(0, 1) = "[" Then
						Exit Do
					End If
				End If
				Tempstr &= ControlChars.NewLine & inputLine.Trim
			Loop
			If Not String.IsNullOrEmpty(Tempstr) Then
				' The same text is stored both in scenario 1 and in OutputData, so the two stay in
				' step.
				ScenarioMgr.Scenario(1).ResetOutputReference(Tempstr)
				OutputData.OutputReference = Tempstr
			End If

		End If
		' On success ErrFlag is reset to 0 even if no reference text was read.
		ErrFlag = 0
	End Sub

#End Region
#Region "Model Locked"
	Friend Function ProjectPathNameLocked(ByVal filename As String) As String
		Try
			'returns the filename of the lock file for the ProjectPathName specified above. - clean not needed
			If filename <> "" And ToUpperRENVEVIA(filename) <> "UNTITLED" Then
					Dim lastdot As Integer
					Dim TempFilePart1 As String
					Dim TempFilePart2 As String
					Dim Temp2FilePart2 As String
					Dim tempStr2 As String
					
					' The lock name keeps everything up to the last dot. Its extension is the
					' AFTtoAsc values of each extension character joined together, so it differs
					' from the model's own extension. A name with no dot makes Substring throw,
					' and the Catch returns "".
					lastdot = filename.LastIndexOf(".")
					TempFilePart1 = filename.Substring(0, lastdot)
					TempFilePart2 = filename.Substring(lastdot + 1)
					Temp2FilePart2 = "" 'Cleaning up a potential crash
					'Cleanup the other characters
					For lastdot = 0 To TempFilePart2.Length - 1
                        tempStr2 = CStr(TempFilePart2(lastdot))
						Temp2FilePart2 = Temp2FilePart2 & CStr(AFTtoAsc(tempStr2))
					Next 
					ProjectPathNameLocked = TempFilePart1 & "." & Temp2FilePart2
			Else
					'return nothing
					ProjectPathNameLocked = ""
			End If
				
		Catch ex As Exception
			ProjectPathNameLocked = ""
		End Try
	End Function
	
	
	Friend Function LockBuildFile(ByVal override As Boolean, Optional ByRef newfilename As String = "") As Boolean
		'This function will attempt to lock a build file. If the file is already locked,
		'it will ask the user what to do in interactive mode or give back ab error
		'if running in structured sub run mode (returning false).
		'True if file is locked and created by current user before the valid time length
		'and false otherwise
		'
		Dim FILE_NAME As String
		
		Try
			' Lock work happens only when the model path has changed, is not untitled and has an
			' extension. Otherwise the function returns True without touching any file.
			If ProjectPathNamePrev <> ProjectPathName And ToUpperRENVEVIA(ProjectPathName) <> "UNTITLED" And ProjectPathName.Contains(".") Then
					
					Dim Myreader As TextReader
					Dim MyWriter As TextWriter
					Dim FileText As String
					
					'unlock the previous file
					
					FILE_NAME = ProjectPathNameLocked(ProjectPathNamePrev)
					If IO.File.Exists(FILE_NAME) Then
						' Lock files are written Hidden, so attributes are reset to Normal before
						' each deletion.
						IO.File.SetAttributes(FILE_NAME, FileAttributes.Normal)
						Kill(FILE_NAME)
					End If
					
					'Write a lock file in the current file
					FILE_NAME = ProjectPathNameLocked(ProjectPathName)
					If IO.File.Exists(FILE_NAME) Then
						'First try killing the (old) file
						If override = True Then
							IO.File.SetAttributes(FILE_NAME, FileAttributes.Normal)
							Kill(FILE_NAME)
						Else
							Myreader = My.Computer.FileSystem.OpenTextFileReader(FILE_NAME)
							FileText = Myreader.ReadToEnd
							Myreader.Close()
							
							
							
							
							'Locked in same method otherwise
							Dim dialog As General_RadioButtons_Form
							dialog = New General_RadioButtons_Form
							Dim formtext As String
							' The owner is read from the "User: " line that this function writes
							' into lock files. Any domain prefix before the last backslash is
							' dropped. If "User: " is missing, LastIndexOf gives -1 and the text
							' is taken from index 5.
							Dim persontext = FileText.Substring(FileText.LastIndexOf("User: ") + 6)
							If persontext.Contains("\") Then persontext = persontext.Substring(persontext.LastIndexOf("\") + 1)
							persontext = persontext.Trim

							formtext = ""
							formtext = formtext & "The model file you are attempting to open is locked by another user." & vbNewLine & vbNewLine
							formtext = formtext & "File Path:" & vbNewLine & vbNewLine
							formtext = formtext & "     " & ProjectPathName & vbNewLine & vbNewLine
							formtext = formtext & "Lock Details: " & vbNewLine & vbNewLine
							formtext = formtext & FileText
							formtext = formtext & vbNewLine
							formtext = formtext & "WARNING:" & vbNewLine
							formtext = formtext & "Changes made by " & persontext & " will be lost if you choose to remove the lock"
							formtext = formtext & " and save the model in its current location." & vbNewLine

							
							dialog.Text = "Model File Locked By Another User"
							dialog.LBL_GeneralOptions.Text = formtext
							dialog.NumOptions = 3
							dialog.OPT_GeneralOptions_Option1.Text = "Remove the lock and open the model file"
							dialog.OPT_GeneralOptions_Option2.Text = "Copy model file to new name and open this new file"
							dialog.OPT_GeneralOptions_Option3.Text = "Cancel the operation (and copy info to clipboard)"
							
							' The preselected choice depends on EXE_Mode: removing the lock in one
							' case and cancelling in the other.
							If EXE_Mode = False Then
								dialog.OPT_GeneralOptions_Option1.Checked = True
							Else
								dialog.OPT_GeneralOptions_Option3.Checked = True
							End If
							
							dialog.ArrangeForm()
							dialog.HelpID = -1
							
							
							If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
									' Removing the lock falls through to the code below, which
									' writes a new lock for this user, and the function returns
									' True.
									If dialog.OPT_GeneralOptions_Option1.Checked Then
										'unlock the file
										IO.File.SetAttributes(FILE_NAME, FileAttributes.Normal)
										Kill(FILE_NAME)
									End If
									If dialog.OPT_GeneralOptions_Option2.Checked Then
										'open dialog and resave file with new name
										Dim fd As SaveFileDialog
										fd = GetFileSaveAsDialog()
										Dim acceptedfilename As Boolean
										
										acceptedfilename = False
										
										fd.InitialDirectory = ProjectDir
										fd.FileName = ProjectPathName
										fd.Title = "Choose a New Name for the Model File"
										
										' Keeps asking until a usable name is chosen or the dialog
										' is cancelled. A successful copy sets newfilename and
										' returns False, so the caller opens the copy instead of
										' the locked file.
										While acceptedfilename = False
											'get the file name
											If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
												' Copying onto the original would overwrite the
												' locked model, so the same name is rejected and the
												' dialog is shown again.
												If ProjectPathName = fd.FileName Then
													ShowMessage("Please choose a file name that is different from the original file name.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
												ElseIf IO.File.Exists(fd.FileName) Then
													' The save dialog has OverwritePrompt off, so
													' overwriting an existing file is confirmed here,
													' with No as the default button.
													If ShowMessage("Do you want to overwrite '" & fd.FileName & "'?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, , , MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
														My.Computer.FileSystem.CopyFile(ProjectPathName, fd.FileName, True)
														newfilename = fd.FileName
														acceptedfilename = True
														Return False
													End If
												Else
													My.Computer.FileSystem.CopyFile(ProjectPathName, fd.FileName, True)
													newfilename = fd.FileName
													acceptedfilename = True
													Return False
												End If
											Else
												acceptedfilename = True
												Return False
											End If
										End While
									End If
									If dialog.OPT_GeneralOptions_Option3.Checked Then
										' The full lock message goes to the clipboard before the
										' operation is cancelled.
										Clipboard.SetText(formtext)
										Return False
									End If
							Else
								' Closing the lock dialog without OK cancels the caller's
								' operation.
								Return False
									'return cancel to the calling function (cancel the whole operation).
							End If
						End If
						
					End If
					
					' ProjectPathNamePrev is updated before writing, so a later call can find and
					' remove this lock.
					ProjectPathNamePrev = ProjectPathName
					
					' The lock file records date, time, computer and user, one per line. The
					' "User: " line is what the locked-file branch above parses.
					MyWriter = My.Computer.FileSystem.OpenTextFileWriter(FILE_NAME, False)
					MyWriter.WriteLine("     Date: " & Now.ToShortDateString)
					MyWriter.WriteLine("     Time: " & Now.ToShortTimeString)
					MyWriter.WriteLine("     Computer: " & My.Computer.Name)
					MyWriter.WriteLine("     User: " & My.User.Name)
					MyWriter.Close()
					' The lock is hidden after writing. This is why every deletion first resets
					' attributes.
					IO.File.SetAttributes(FILE_NAME, FileAttributes.Hidden)
					
					
			End If
			' True means the model may be used. Any exception also returns True, so a locking
			' failure never blocks opening the model.
			Return True
				
		Catch ex As Exception
			'Program should try to just run...
			' Or get writes on locked file anyway. So just let it go now...
			Return True
		End Try
			
		
		
	End Function
	
    Public Function GetFileSaveAsDialog() As SaveFileDialog
        Dim SaveFileAs As New SaveFileDialog
        With SaveFileAs
            ' Overwrite prompting is off because LockBuildFile asks its own overwrite question.
            .OverwritePrompt = False
            .CheckPathExists = True
            .Title = "Save As"
            .Filter = "RENVEVIA Impulse (*.imp)|*.imp"
            .FilterIndex = 1
            .DefaultExt = "imp"
            .FileName = "*.imp"
        End With
        Return SaveFileAs
    End Function

#End Region
End Module
