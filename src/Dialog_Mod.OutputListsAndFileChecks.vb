' Writes the contents of on-screen grids, tree lists and list boxes as plain text to a file
' already opened by number, and screens a model file's first line before the model is loaded. The
' output routines use Print and PrintLine, so FileNum must be open for output. FileOK reads the
' lines held in AFTFiles(FileNum) and checks ProjectPathName, so the caller must fill both first.
' FileOK returns True only when the header names a known application and its version passes the
' checks. The other helpers read or set module-wide state such as DemoType, ViewerVersion and the
' module Enabled flags, and report through ShowMessage and a Boolean or DialogResult result.
Option Strict Off
Option Explicit On

Partial Module Dialog_Mod

    ''' <summary>
    ''' Prints the grid as right-aligned text columns in blocks. Column 0 is repeated at the left of
    ''' every block, followed by up to five more columns, so a grid with columns 0 to 11 prints
    ''' blocks 1-5, 6-10 and 11. Each block prints its header lines, then every row from 1 down,
    ''' then a blank line. With a single column the loop's exit condition already holds, so nothing
    ''' is printed.
    ''' </summary>
    Private Sub SaveOutputGrid(ByVal FileNum As Integer, ByVal Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)

        '********************************************************************************************************
        '* This subroutine consolidates the information in the Grid1 to text format and outputs that 
        '* information to OUTPUT1.
        '********************************************************************************************************

        Dim FirstChar, FirstCmpPtr, LastCmpPtr, K, J, DataStartLine As Integer
        Dim i, m As Integer
        Dim tempstring As String

        With Grid1

            '// Initialize column width and line position arrays
            Dim ColLineStart(.Cols - 1) As Integer
            Dim ColWidth(.Cols - 1) As Integer
            ' Holds up to three header lines per column at indexes 1 to 3, and index 0 is never
            ' filled. DataStartLine therefore must not exceed 3, or the header-printing loop below
            ' indexes past the array.
            Dim GridHeaderField(.Cols - 1, 3) As String

            '// Determine number of header lines in grid
            DataStartLine = GetGridNumberHeaderLines(Grid1)

            '// Extract grid header fields
            For J = 0 To .Cols - 1

                '// Find first line return in each column header
                FirstChar = .TextMatrix(0, J).IndexOf(vbCrLf)

                tempstring = .TextMatrix(0, J)

                ' FirstChar is -1 when the header is a single line, so a header "Flow" gives the
                ' fields "Flow", "" and "". A column with zero width gets three empty fields, so
                ' hidden columns still take a place in the output, just with blank headers.
                If FirstChar = -1 And .ColumnCollection.Item(J).Width > 0 Then
                    GridHeaderField(J, 1) = tempstring.Trim
                    GridHeaderField(J, 2) = ""
                    GridHeaderField(J, 3) = ""
                ElseIf .ColumnCollection.Item(J).Width > 0 Then
                    ' The first field is the text before the first vbCrLf. The remainder is taken
                    ' with RightX at FirstChar + 2, which allows for the two characters of vbCrLf.
                    GridHeaderField(J, 1) = tempstring.Substring(0, FirstChar).Trim
                    tempstring = RightX(tempstring, FirstChar + 2).Trim
                    ' The remainder is split again at its next vbCrLf. Anything after a second
                    ' vbCrLf stays in the third field, line breaks included.
                    FirstChar = tempstring.IndexOf(vbCrLf)
                    If FirstChar = -1 Then
                        GridHeaderField(J, 2) = tempstring.Trim
                        GridHeaderField(J, 3) = ""
                    Else
                        GridHeaderField(J, 2) = tempstring.Substring(0, FirstChar).Trim
                        tempstring = RightX(tempstring, FirstChar + 2).Trim
                        GridHeaderField(J, 3) = tempstring.Trim
                    End If
                Else
                    GridHeaderField(J, 1) = ""
                    GridHeaderField(J, 2) = ""
                    GridHeaderField(J, 3) = ""
                End If
            Next J
            .Row = 0

            '// Start from column 0
            ColLineStart(0) = 5
            ' Column 0's text is right-aligned to position 5 in every block. LastCmpPtr is the
            ' last column printed so far, so column 0 counts as done and each block starts one
            ' past the previous block's last column.
            LastCmpPtr = 0
            Do Until LastCmpPtr = .Cols - 1
                If LastCmpPtr + 5 <= .Cols - 1 Then
                    FirstCmpPtr = LastCmpPtr + 1
                    LastCmpPtr = LastCmpPtr + 5
                Else
                    FirstCmpPtr = LastCmpPtr + 1
                    LastCmpPtr = .Cols - 1
                End If
                ' Column 0 is measured with one character of padding, while the other columns get
                ' two.
                ColWidth(FirstCmpPtr - 1) = (FindMaxColumnCharacters(Grid1, 0)) + 1
                ' One pass per header line. Column 0's header field goes at the start of the line
                ' without tab positioning, and the other headers are right-aligned on their
                ' columns' end positions.
                For i = 1 To DataStartLine
                    Print(FileNum, GridHeaderField(0, i))
                    For K = FirstCmpPtr To LastCmpPtr
                        ' A column's end position is the previous column's end position plus its
                        ' widest text plus two. For example, if column 1's widest text is 8
                        ' characters, it ends at 5 + 10 = 15. In a later block, the first column
                        ' builds on the end position reached by the previous block's last column.
                        ColWidth(K) = (FindMaxColumnCharacters(Grid1, K)) + 2
                        ColLineStart(K) = ColLineStart(K - 1) + ColWidth(K)
                        ' TAB moves to end position minus text length, so the text finishes at the
                        ' column's end position. This right-aligns headers and data alike.
                        Print(FileNum, "", TAB(ColLineStart(K) - GridHeaderField(K, i).Length), GridHeaderField(K, i))
                    Next K
                    PrintLine(FileNum, " ")
                Next i
                ' Separates the header lines from the data rows.
                PrintLine(FileNum, " ")

                ' Data rows start at 1 because row 0 is the header row split above. Each data
                ' cell, column 0 included, is right-aligned the same way as the headers.
                For m = 1 To .Rows - 1
                    '// Print listing data
                    Print(FileNum, TAB(ColLineStart(0) - .TextMatrix(m, 0).Length), .TextMatrix(m, 0))
                    For K = FirstCmpPtr To LastCmpPtr
                        Print(FileNum, TAB(ColLineStart(K) - .TextMatrix(m, K).Length), .TextMatrix(m, K))
                    Next K
                    PrintLine(FileNum, " ")
                Next m
                ' A blank line separates one block of columns from the next.
                PrintLine(FileNum, "")
            Loop

        End With

    End Sub

    ''' <summary>
    ''' Passes each top-level node to SaveTreeNode, which recurses into the children. The whole tree
    ''' is therefore written depth first, one line per node.
    ''' </summary>
    Private Sub SaveOutputTree(ByVal FileNum As Integer, ByVal Tree As DevExpress.XtraTreeList.TreeList)
        '********************************************************************************************************
        '* This subroutine consolidates the information in the Tree to text format and outputs that 
        '* information to a file
        '********************************************************************************************************
        For Each currentnode As DevExpress.XtraTreeList.Nodes.TreeListNode In Tree.Nodes
            SaveTreeNode(FileNum, currentnode)
        Next
    End Sub

    ''' <summary>
    ''' Writes only the display text of the node's first column, then each child in turn before
    ''' returning to the next sibling. No indentation marks the depth, so every level starts at the
    ''' left margin.
    ''' </summary>
    Private Sub SaveTreeNode(ByVal FileNum As Integer, ByVal Node As DevExpress.XtraTreeList.Nodes.TreeListNode)
        '********************************************************************************************************
        '* This subroutine consolidates the information in a node and its subnodes into text format and outputs that 
        '* information to a file
        '********************************************************************************************************

        PrintLine(FileNum, Node.GetDisplayText(0))
        For Each currentnode As DevExpress.XtraTreeList.Nodes.TreeListNode In Node.Nodes
            SaveTreeNode(FileNum, currentnode)
        Next
    End Sub

    ''' <summary>
    ''' Writes each AFTList entry with Print, which adds no line ending. Entries therefore run
    ''' together on one output line unless they carry their own line breaks.
    ''' </summary>
    Friend Sub SaveOutputList(ByVal FileNum As Integer, ByVal List1 As AFTListBox)

        '********************************************************************************************************
        '* This subroutine outputs each element in the list.
        '********************************************************************************************************

        Dim ii As Long

        With List1
            For ii = 0 To .AFTList.Count
                Print(FileNum, .AFTList(ii))
            Next ii
            Print(FileNum, "")
        End With

    End Sub

    ''' <summary>
    ''' Writes each String item on its own line. Any non-String item reaches Stop, the Visual Basic
    ''' statement that suspends execution like a breakpoint, and that item is not written.
    ''' </summary>
    Friend Sub SaveOutputList(ByVal FileNum As Integer, ByVal List1 As ListBox)

        '********************************************************************************************************
        '* This subroutine checks each element in the list and outputs it if it is a string.
        '********************************************************************************************************

        Dim ii As Long

        With List1
            For ii = 0 To .Items.Count - 1
                If TypeOf List1.Items(ii) Is String Then
                    PrintLine(FileNum, .Items(ii).ToString)
                Else
                    Stop
                End If
            Next ii
            Print(FileNum, "")
        End With

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: demo option, file existence, empty file, superfile, recognised
    ''' header, then version. The first failure shows a message, sets ErrorFlag to -1 and returns
    ''' False. ErrorFlag otherwise keeps the caller's value, except that a "PULSEPAK EDITION" header
    ''' sets it to 1; a later failure overwrites that with -1.
    ''' </summary>
    Private Function FileOK(ByVal FileNum As Integer, ByRef FileFromOtherApp As Boolean, ByRef OrigFileAppNum As appNumbers, ByRef OriginalFileVersion As Single, ByRef ErrorFlag As Integer) As Boolean

        '********************************************************************************************************
        '* This function checks the version number of the file to be opened.
        '* It also returns a FileFromOtherApp flag and the original version number.
        '********************************************************************************************************

        Dim DlgTitle As String
        Dim PromptString As String
        Dim FileString As String
        Dim FileVersion As Single
        Dim RetVal As DialogResult

        ' The outputs are defaulted first so they hold defined values on every exit. Reaching End
        ' Function leaves the result True, so any path without an explicit Return False accepts
        ' the file.
        FileOK = True
        FileFromOtherApp = False
        OrigFileAppNum = appNumbers.appNumberCurrent
        OriginalFileVersion = 0

        ' Demo option 1 blocks opening before anything about the file itself is examined.
        If DemoType = 1 Then
            Cursor.Current = Cursors.Default
            PromptString = "Cannot open input files with Demo Option 1." & vbCrLf & vbCrLf
            PromptString = PromptString & "Choose 'Change Demo Option' from the Help menu to select a different demo option."
            ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            ErrorFlag = -1
            Return False
        End If

        DlgTitle = "Opening File"

        '// Check if file exists
        If Not (FileExists(ProjectPathName)) Then
            ' Existence is tested on ProjectPathName, not on FileNum, so ProjectPathName must name
            ' the file behind this file number.
            Cursor.Current = Cursors.Default
            PromptString = "The following file does not exist:" & vbCrLf & vbCrLf
            PromptString = PromptString & ProjectPathName
            ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            ErrorFlag = -1
            Return False
        End If

        '// Check if file is empty
        If AFTFiles(FileNum).Lines.Length = 0 Then
            ' Reached when AFTFiles(FileNum) holds no lines. Rejecting here is what lets Lines(0)
            ' be read safely below.
            Cursor.Current = Cursors.Default
            PromptString = "The following file is empty:" & vbCrLf & vbCrLf
            PromptString = PromptString & ProjectPathName
            ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            ErrorFlag = -1
            Return False
        End If

        '// Check version number
        DlgTitle = "Checking " & AppName & " Version"
        ' Only the first line is examined. It is trimmed and upper-cased, so the prefix match
        ' ignores case and leading spaces; it is padded to the longest prefix, so a shorter first
        ' line falls to the not-an-input-file message below.
        FileString = ToUpperAFT(AFTFiles(FileNum).Lines(0).Trim).PadRight(21)

        '// If file is a superfile then show message and exit.
        If FileString.IndexOf("SUPERFILE") >= 0 Then
            ' SUPERFILE anywhere in the first line rejects the file, ahead of the
            ' application-prefix tests.
            Cursor.Current = Cursors.Default
            PromptString = "Input file is a Superfile."
            ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            ' From this check on, rejections close FileNum before returning; the three earlier
            ' exits leave it open.
            FileClose(FileNum)
            ErrorFlag = -1
            Return False
        End If

        ' The edition flag is set before the prefix tests and stays set even when the file is
        ' accepted.
        If FileString.Contains("PULSEPAK EDITION") Then
            ErrorFlag = 1
        End If

        ' Prefixes are compared as fixed-length leading substrings, in order, and the matched
        ' prefix is cut off so only the version text remains. For example, a remainder of " 3.5
        ' PULSEPAK EDITION" is passed on to Val.
        If (FileString.Substring(0, 18) = "AFT FATHOM VERSION") Then
            FileString = FileString.Substring(18)
            OrigFileAppNum = appNumbers.appNumberFathom

        ElseIf (FileString.Substring(0, 19) = "AFT MERCURY VERSION") Then
            FileString = FileString.Substring(19)
            OrigFileAppNum = appNumbers.appNumberMercury

        ElseIf (FileString.Substring(0, 17) = "AFT ARROW VERSION") Then
            FileString = FileString.Substring(17)
            OrigFileAppNum = appNumbers.appNumberArrow

        ElseIf (FileString.Substring(0, 17) = "AFT TITAN VERSION") Then
            FileString = FileString.Substring(17)
            OrigFileAppNum = appNumbers.appNumberTitan

        ElseIf (FileString.Substring(0, 21) = "VIREO IMPULSE VERSION") Then
            FileString = FileString.Substring(21)
            OrigFileAppNum = appNumbers.appNumberImpulse

        ElseIf (FileString.Substring(0, 19) = "AFT XSTREAM VERSION") Then
            FileString = FileString.Substring(19)
            OrigFileAppNum = appNumbers.appNumberXStream

        ElseIf (FileString.Substring(0, 12) = "PSIM VERSION") Then
            FileString = FileString.Substring(12)
            OrigFileAppNum = appNumbers.appNumberPSIM

        Else
            ' Any first line that matches none of the prefixes ends here, including one shorter
            ' than all of them once padded.
            Cursor.Current = Cursors.Default
            PromptString = "Input file is not an " & AFTAppName & " input file."
            ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            FileClose(FileNum)
            ErrorFlag = -1
            Return False
        End If

        ' Val reads the leading number and ignores the text after it, so " 3.5 PULSEPAK EDITION"
        ' gives 3.5. Text with no number gives 0, which the next checks reject for the running
        ' application's own files.
        FileVersion = Val(FileString)
        OriginalFileVersion = FileVersion

        ' A file counts as from another application when its header's application differs from the
        ' one GetAppNumber("") reports.
        If OrigFileAppNum <> GetAppNumber("") Then
            FileFromOtherApp = True
        End If

        ' A version below 1 is rejected only for the running application's own files. The two
        ' older-format checks that follow apply whatever the source application, so a file
        ' matching the first prefix with version 3.5 fails the check against 4.
        If FileVersion < 1 And FileFromOtherApp = False Then
            FileClose(FileNum)
            Cursor.Current = Cursors.Default
            PromptString = "Cannot open " & AFTAppName & " Version " & ToSTR(FileVersion) & " input file."
            ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, FORMMDI, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            ErrorFlag = -1
            Return False

        ElseIf OrigFileAppNum = appNumbers.appNumberFathom And FileVersion < 4 Then
            FileClose(FileNum)
            Cursor.Current = Cursors.Default
            PromptString = "AFT Fathom files prior to Version 4.0 must be converted to AFT Fathom Version 5.0 format before they can be read into " & AFTAppName & "."
            PromptString = PromptString & vbCrLf & vbCrLf & "Please run the AFT File Conversion application located in the same folder as "
            PromptString = PromptString & AFTAppName & ". Click Help for additional infomation."
            ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.Converting_models_and_databases_from_AFT_Fathom_or_Mercury, MessageBoxDefaultButton.Button1, Nothing, 0)
            ErrorFlag = -1
            Return False

        ElseIf OrigFileAppNum = appNumbers.appNumberArrow And FileVersion < 3 Then
            FileClose(FileNum)
            Cursor.Current = Cursors.Default
            PromptString = "AFT Arrow files prior to Version 3.0 must be converted to AFT Arrow Version 3.0 format before they can be read into " & AFTAppName & "."
            PromptString = PromptString & vbCrLf & vbCrLf & "Please run the AFT File Conversion application located in the same folder as "
            PromptString = PromptString & AFTAppName & ". Click Help for additional infomation."
            ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.Converting_models_and_databases_from_AFT_Fathom_or_Mercury, MessageBoxDefaultButton.Button1, Nothing, 0)
            ErrorFlag = -1
            Return False

        ElseIf FileVersion > GetAppVersion("") And FileFromOtherApp = False Then
            ' Only a newer file from the running application triggers this prompt. No is the
            ' default button, and answering Yes falls through to End Function, which accepts the
            ' file.
            Cursor.Current = Cursors.Default
            PromptString = "Input file is from a later version of " & AFTAppName & " than " & Format(GetAppVersion(""), "#.0") & ", which you are currently running."
            PromptString = PromptString & " Thus the file format may not be consistent with " & AFTAppName & " " & Format(GetAppVersion(""), "#.0") & ". Do you want to try"
            PromptString = PromptString & " to open the file anyway?"
            RetVal = ShowMessage(PromptString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button2, Nothing, 0)
            If RetVal = DialogResult.No Then
                FileClose(FileNum)
                ErrorFlag = -1
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Copies the GSC, XTS, APS, ANS and SSL flags into the matching module-wide Enabled flags and
    ''' always returns True.
    ''' </summary>
    Private Function SetupNeededModules(ByVal GSCNeeded As Boolean, ByVal XTSNeeded As Boolean, ByVal SSLNeeded As Boolean, ByVal APSNeeded As Boolean, ByVal ANSNeeded As Boolean, ByVal PFANeeded As Boolean) As Boolean

        '********************************************************************************************************
        '* This function sets the module flags of the needed modules
        '********************************************************************************************************

        SetupNeededModules = True

        GSCEnabled = GSCNeeded
        XTSEnabled = XTSNeeded
        APSEnabled = APSNeeded
        ANSEnabled = ANSNeeded
        SSLEnabled = SSLNeeded
    End Function

    ''' <summary>
    ''' Asks whether to keep loading a model saved with both ANS and GSC active. GSCNeeded is
    ''' cleared whatever the answer, and XTSNeeded is never changed. The result is True only for
    ''' Yes, which is also the default button.
    ''' </summary>
    Private Function CheckANSGSCSimultaneous(ByRef GSCNeeded As Boolean, ByRef XTSNeeded As Boolean) As Boolean
        Dim RetVal As DialogResult
        Dim PromptString As String

        PromptString = "This model was previously saved with ANS Module and GSC Module activated. This configuration is not allowed in " & AppName & "." & vbCrLf & vbCrLf & "To continue loading the model and also retain the most data, GSC will be deactivated. Would you like to continue?"
        RetVal = ShowMessage(PromptString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)

        GSCNeeded = False

        If RetVal = DialogResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

    Friend Sub WriteXMLModelFile()

    End Sub

    ''' <summary>
    ''' Shows the open-file dialog with model and all-files filters. On OK the recovery-file cleanup
    ''' runs first, then FullPath gets the chosen full path and FileName the bare name, both read
    ''' from FORMMDI.CMDialogOpen. On any other result both stay unchanged and Cancel is returned.
    ''' </summary>
    Friend Function BrowseToFile(ByRef DlgTitle As String, ByRef FullPath As String, ByRef FileName As String) As DialogResult
        Dim PromptString As String
        Dim RetVal As DialogResult

        RetVal = DisplayOpenFileDialog(DlgTitle, "AFT Impulse (*.imp)|*.imp|AFT Fathom (*.fth)|*.fth|All (*.*)|*.*", ".imp", "*.imp", Nothing, Nothing)

        If RetVal = DialogResult.OK Then
            'Remove any recovery file
            DeleteRecoveryFile()

            FullPath = FORMMDI.CMDialogOpen.FileName
            FileName = FORMMDI.CMDialogOpen.SafeFileName

            BrowseToFile = RetVal

        Else
            ' The error message appears only when Err holds a nonzero number and the dialog was
            ' not cancelled. CMDialogErrorCheck turns that number into text, indented six spaces.
            If Err.Number <> 0 And RetVal <> DialogResult.Cancel Then
                PromptString = "The following error occurred while opening the file:" & vbCrLf & vbCrLf
                PromptString = PromptString & "".PadLeft(6) & CMDialogErrorCheck(Err.Number)
                ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            End If

            BrowseToFile = System.Windows.Forms.DialogResult.Cancel

        End If

    End Function

    ''' <summary>
    ''' Assembles the message to be displayed when Checking Copy Protection.
    ''' </summary>
    ''' <param name="LocalModule">ModuleEnum value for which module the copy protection is being checked.</param>
    ''' <returns>Returns the message to be displayed as a String.</returns>
    ''' <remarks></remarks>
    Friend Function GetCopyProtectionText(ByVal LocalModule As ModuleEnum) As String

        Select Case LocalModule
            Case ModuleEnum.ModuleGSC
                Return "Looking for GSC module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModuleSSL
                Return "Looking for SSL module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModulePFA
                Return "Looking for PFA module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModuleXTS
                Return "Looking for XTS module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModuleAPS
                Return "Looking for APS module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModuleANS
                Return "Looking for ANS module license. This may take a minute or two. Please wait."
            ' Any ModuleEnum value not listed above gets this combined message, whose text breaks
            ' over two lines.
            Case Else
                Return "Looking for application and module licenses." & vbCrLf & "This may take a minute or two. Please wait."
        End Select
    End Function

    ''' <summary>
    ''' Returns False, after showing the reason, when saving is blocked. The DemoType tests come
    ''' first, so a viewer build running demo option 1, 3 or 4 gets the demo message. Any other
    ''' DemoType value may save unless ViewerVersion is True.
    ''' </summary>
    Private Function CheckDemoFileSave() As Boolean
        Dim PromptString As String

        If DemoType = 1 Then
            Cursor.Current = Cursors.Default
            PromptString = "Cannot save input files with Demo Option 1."
            ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            Return False

        ElseIf DemoType = 3 Then
            Cursor.Current = Cursors.Default
            PromptString = "Cannot save over the Sample input files with Demo Option 3."
            ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            Return False

        ElseIf DemoType = 4 Then
            Cursor.Current = Cursors.Default
            PromptString = "Cannot save model files with the Demo."
            ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            Return False

            '//Viewer version; not linked to a DEMOTYPE number
        ElseIf ViewerVersion = True Then
            Cursor.Current = Cursors.Default
            PromptString = "Cannot save input files with the Viewer."
            ShowMessage(PromptString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
            Return False
        Else
            '//OK to save input file
            Return True
        End If
    End Function
End Module
