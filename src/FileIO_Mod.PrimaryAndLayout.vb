' Reads and writes sections of the INI file named by INI_FileName, and removes a whole section,
' using the section heading as the anchor. The readers find a heading with LoadHeadingData, then
' pull values into properties on FORMMDI and FORMMenus. The readers use the legacy file-number
' API. The writers use streams. Each writer copies the INI into a temp file up to its heading,
' writes fresh key lines for that section, and skips the old section body up to the next heading.
' It then copies the rest of the file, copies the temp file over the INI, deletes the temp file
' and calls BackupFile. Option Compare Text makes string tests such as InputLine <> "[Layout]"
' case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports ImpMapping.GlobalDeclarations
Imports CodeBase.WindowTools

Partial Module FileIO_Mod

    ''' <summary>
    ''' Looks up the style section, hands parsing to FORMMenus.ReadMDIStyle, and otherwise applies
    ''' default styles and calls Write_INI_VisualStyle. Any exception in the first block is
    ''' swallowed, leaving MDIStyle at 0 so the default path runs.
    ''' </summary>
    Friend Sub Read_INI_VisualStyle()

        Dim LastLine, S As String
        Dim TopLine, MDIStyle, i As Integer
        Dim Variable As String
        Dim Opened As Boolean

        Try
            LastLine = "Opening " & INI_FileName
            TopLine = FreeFile()
            FileOpen(TopLine, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
            ' Opened is set only after FileOpen succeeds, so the error message below is never
            ' shown for a file that could not be opened.
            Opened = True
            S = "[Tab Style Preferences]"
            LoadHeadingData(TopLine, S, MDIStyle, False, False)
        Catch ex As Exception
        End Try

        Try
            If MDIStyle > 0 Then
                i = 0
                FORMMenus.ReadMDIStyle(i, LastLine)

                'Get windows style options
                If (Not String.IsNullOrEmpty(LastLine) And i) = 0 Then
                    ' Reached when LastLine is empty or i is 0. The Boolean becomes -1 or 0 and is
                    ' bitwise-Anded with i. For example, a non-empty LastLine with i = 2 gives -1
                    ' And 2 = 2, so this branch is skipped.
                    FORMMenus.SetStyles()
                    FileClose(TopLine)
                    Exit Sub
                End If
            End If
            ' A parse that stopped before end of file is reported to the user, with LastLine
            ' appended as the detail when it is not empty.
            If Opened AndAlso Not EOF(TopLine) Then
                Variable = "Error reading " & INI_FileName & " Visual Preferences. "
                Variable = Variable & AppName & " default preferences were used."
                If Not String.IsNullOrEmpty(LastLine) Then Variable = Variable & vbNewLine & LastLine
                ShowMessage(Variable, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                FileClose(TopLine)
            End If
            ' Defaults are applied both when the section is missing and after a failed parse.
            FORMMenus.SetMDIStyleDefaults()
            FileClose(TopLine)
            Call Write_INI_VisualStyle()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns early, with the file closed, when [Primary] is absent. Otherwise it reads the keys
    ''' in a fixed order, and GetInputLine reports each result through the shared LineNum, InputVar
    ''' and LastLine.
    ''' </summary>
    Friend Sub Read_INI_Primary()

        Dim InputLine, FORMTOOL As String

        Dim LineNum, LocalID As Integer
        Dim LastLine As String

        Dim InputVar As String
        Dim S As String
        Dim Index As Integer
        Dim i As Integer
        Dim temp As Integer
        Dim Index2 As Integer
        Dim SectionNum As Integer

        LineNum = 0

        LastLine = ""
        LocalID = 0
        SectionNum = 0

        temp = 0

        Index = FreeFile()
        FileOpen(Index, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

        S = "[Primary]"
        LoadHeadingData(Index, S, SectionNum, False, False)

        If SectionNum = 0 Then
            FileClose(Index)
            Exit Sub
        End If

        With FORMMDI
            'Get tooltip options
            GetInputLine("ShowJctTooltips", LineNum, InputVar, LastLine)
            If LineNum = 0 And LocalID Then Exit Sub
            ' LineNum > 0 means the key was found. A missing key leaves the current FORMMDI
            ' setting unchanged.
            If LineNum > 0 Then .ShowTooltipsOnJunctions = CBoolean(InputVar)
            GetInputLine("ShowToolbarTooltips", LineNum, InputVar, LastLine)
            If LineNum = 0 And LocalID Then Exit Sub
            If LineNum > 0 Then .ShowTooltipsOnToolbars = CBoolean(InputVar)
            GetInputLine("ShowToolboxTooltips", LineNum, InputVar, LastLine)
            If LineNum = 0 And LocalID Then Exit Sub
            If LineNum > 0 Then .ShowTooltipsOnToolbox = CBoolean(InputVar)

            'ToolbarsTextStyle 
            GetInputLine("ToolbarsTextStyle", LineNum, InputVar, LastLine)
            If LineNum = 0 And LocalID Then Exit Sub
            If LineNum > 0 Then .ToolbarsTextStyle = CInteger(InputVar, False)

            GetInputLine("DockableMainMenu", LineNum, InputVar, LastLine)
            If LineNum = 0 And LocalID Then Exit Sub
            If LineNum > 0 Then .DockableMainMenu = CBoolean(InputVar)

        End With

        ' Index2 maps 1 to 5 onto WS, MD, OP, GR and VR, the same order used by both writers
        ' below.
        For Index2 = 1 To 5
            If Index2 = 1 Then
                FORMTOOL = "WS PRINT"
            ElseIf Index2 = 5 Then
                FORMTOOL = "VR PRINT"
            ElseIf Index2 = 2 Then
                FORMTOOL = "MD PRINT"
            ElseIf Index2 = 3 Then
                FORMTOOL = "OP PRINT"
            ElseIf Index2 = 4 Then
                FORMTOOL = "GR PRINT"
            End If

            GetInputLine(FORMTOOL, LineNum, InputVar, LastLine)

            If LineNum = 0 And LocalID Then Exit Sub

        Next Index2

        Dim tmpForm As Form

        tmpForm = Nothing

        GetInputLine("PrimarySave", LineNum, InputVar, LastLine)
        If LineNum = 0 And LocalID Then Exit Sub
        If LineNum > 0 Then
            ' Only the text TRUE checks the menu item; any other present value, including an empty
            ' one, unchecks it.
            If ToUpperAFT(InputVar) = "TRUE" Then
                FORMMenus.TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT.Checked = True
            Else
                FORMMenus.TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT.Checked = False
            End If
        End If

        FileClose(Index)

    End Sub


    ' *************** Critical Procedures *****************

    Friend Sub Write_INI_Layout()
        ' Rewrites the [Layout] section with the current window geometry, keeping every other
        ' section.
        Dim InputLine, TempFile As String
        Dim FormTypeX As Integer
        Dim Frm As Form
        Dim oWrite As StreamWriter
        Dim oRead As StreamReader = Nothing

        TempFile = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
        ' The writer is created before the Try, so a missing INI throws inside the Try. Finally
        ' then closes the writer, and the exception skips the copy-back at the end.
        oWrite = New StreamWriter(TempFile, False, System.Text.Encoding.Default)
        Try
        oRead = New StreamReader(INI_FileName, System.Text.Encoding.Default)

        InputLine = ""
        '************** WINDOW LAYOUT PREFERENCES ******************
        While InputLine <> "[Layout]" And Not oRead.EndOfStream
            InputLine = oRead.ReadLine
            InputLine = InputLine.Trim
            oWrite.WriteLine(InputLine)
        End While

        If InputLine <> "[Layout]" Then oWrite.WriteLine("[Layout]")

        With FORMMDI
            ' MDI values are written in pixels as state,left,top,width,height, for example MDI
            ' LAYOUT=2,0,0,1024,768 for a maximized window, while the child forms below are
            ' converted to twips.
            oWrite.WriteLine("MDI LAYOUT=" & ToSTR(CInt(.WindowState)) & "," & ToSTR(.Left) & "," & ToSTR(.Top) & "," & ToSTR(.Width) & "," & ToSTR(.Height))
        End With

        For FormTypeX = 1 To 5

            If FormTypeX = 1 Then
                ' Each form key is written with an empty value, and its values follow on the next
                ' line.
                oWrite.WriteLine("WS LAYOUT=")
            ElseIf FormTypeX = 5 Then
                oWrite.WriteLine("VR LAYOUT=")
            ElseIf FormTypeX = 2 Then
                oWrite.WriteLine("MD LAYOUT=")
            ElseIf FormTypeX = 3 Then
                oWrite.WriteLine("OP LAYOUT=")
            ElseIf FormTypeX = 4 Then
                oWrite.WriteLine("GR LAYOUT=")
            End If

            GetPrimaryForm(FormTypeX, Frm)

            With Frm
                ' Frm is expected to be set by GetPrimaryForm. If it is Nothing here, the
                ' exception leaves through Finally and the INI is not replaced.
                oWrite.WriteLine(ToSTR(CInt(.WindowState)) & "," & ToSTR(Graphics.ConvertPixelsToTwipsX(.Left)) & "," & ToSTR(Graphics.ConvertPixelsToTwipsY(.Top)) & "," & ToSTR(Graphics.ConvertPixelsToTwipsX(.Width)) & "," & ToSTR(Graphics.ConvertPixelsToTwipsY(.Height)))
            End With
        Next

        Frm = Nothing

        oWrite.WriteLine()

        '*** New section header
        InputLine = ""
        ' Discards the old section body until a line starting with [ or end of file. Lines are not
        ' trimmed here, so an indented heading is skipped as body. After an appended heading the
        ' reader is already at EOF and nothing runs.
        While Not ((Not String.IsNullOrEmpty(InputLine) AndAlso InputLine.Substring(0, 1) = "[") Or oRead.EndOfStream)
            InputLine = oRead.ReadLine
        End While

        If Not String.IsNullOrEmpty(InputLine) AndAlso InputLine.Substring(0, 1) = "[" Then
            ' The next heading is written untrimmed, and every later line is trimmed.
            oWrite.WriteLine(InputLine)

            'return to the rest of the file
            InputLine = ""
            While Not oRead.EndOfStream
                InputLine = oRead.ReadLine
                InputLine = InputLine.Trim
                oWrite.WriteLine(InputLine)
            End While

        End If

        Finally
            oWrite.Close()
            If oRead IsNot Nothing Then oRead.Close()
        End Try

        ' Replaces the INI only after both streams are closed, so the temp file is complete before
        ' it is copied over.
        FileCopy(TempFile, INI_FileName)
        Kill(TempFile)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)

    End Sub

    ''' <summary>
    ''' Rewrites the [Primary] section using the same copy, replace and skip pattern as
    ''' Write_INI_Layout. The keys are written in the order that Read_INI_Primary reads them.
    ''' </summary>
    Friend Sub Write_INI_Primary()

        Dim Index As Integer
        Dim TempFile As String
        Dim oWrite As StreamWriter
        Dim oRead As StreamReader = Nothing
        TempFile = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
        oWrite = New StreamWriter(TempFile, False, System.Text.Encoding.Default)
        Try
        oRead = New StreamReader(INI_FileName, System.Text.Encoding.Default)

        Dim InputLine As String


        'reader that reads the INI line-by-line and writes to the new INI (oWrite)
        InputLine = ""
        While InputLine <> "[Primary]" And Not oRead.EndOfStream
            InputLine = oRead.ReadLine
            InputLine = InputLine.Trim
            oWrite.WriteLine(InputLine)
        End While

        If InputLine <> "[Primary]" Then oWrite.WriteLine("[Primary]")

        '********** SINGLE ITEM PREFERENCES
        With FORMMDI
            ' Key lines are written as Key= value, with a space after the equals sign.
            oWrite.WriteLine("ShowJctTooltips= " & ToSTR(.ShowTooltipsOnJunctions))
            oWrite.WriteLine("ShowToolbarTooltips= " & ToSTR(.ShowTooltipsOnToolbars))
            oWrite.WriteLine("ShowToolboxTooltips= " & ToSTR(.ShowTooltipsOnToolbox))
            oWrite.WriteLine("ToolbarsTextStyle= " & ToSTR(.ToolbarsTextStyle))
            oWrite.WriteLine("DockableMainMenu= " & ToSTR(.DockableMainMenu))
        End With

        For Index = 1 To 5
            If Index = 1 Then
                ' The PRINT keys are always written with empty values.
                oWrite.WriteLine("WS PRINT=")
            ElseIf Index = 5 Then
                oWrite.WriteLine("VR PRINT=")
            ElseIf Index = 2 Then
                oWrite.WriteLine("MD PRINT=")
            ElseIf Index = 3 Then
                oWrite.WriteLine("OP PRINT=")
            ElseIf Index = 4 Then
                oWrite.WriteLine("GR PRINT=")
            End If
        Next

        Dim tmpForm As Form

        tmpForm = Nothing

        ' WORKSPACE PRIMARY SAVE WINDOW ON CLOSE

        If FORMMenus.TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT.Checked Then
            oWrite.WriteLine("PrimarySave=True")
        Else
            oWrite.WriteLine("PrimarySave=False")
        End If

        oWrite.WriteLine()

        '*** New section header
        InputLine = ""
        While Not ((Not String.IsNullOrEmpty(InputLine) AndAlso InputLine.Substring(0, 1) = "[") Or oRead.EndOfStream)
            InputLine = oRead.ReadLine
        End While

        If Not String.IsNullOrEmpty(InputLine) AndAlso InputLine.Substring(0, 1) = "[" Then
            oWrite.WriteLine(InputLine)

            'return to the rest of the file
            InputLine = ""
            While Not oRead.EndOfStream
                InputLine = oRead.ReadLine
                InputLine = InputLine.Trim
                oWrite.WriteLine(InputLine)
            End While

        End If

        Finally
            oWrite.Close()
            If oRead IsNot Nothing Then oRead.Close()
        End Try

        ' Called after the streams close but before the temp file replaces the INI.
        ChangeVisibleToolbars()

        FileCopy(TempFile, INI_FileName)
        Kill(TempFile)

        BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)

    End Sub


    'This subroutine deletes an INI section (the heading and all of the lines until the
    'next section).
    Friend Sub Delete_INI_Section(ByRef SectionName As String)
        Dim InputLine, TempFile As String
        Dim FileNum, FileNum2 As Integer

        ' SectionName is ByRef, so the caller's variable is trimmed and bracketed; for example,
        ' Layout becomes [Layout]. An empty name throws on Substring before any file is opened or
        ' any handler is active.
        SectionName = SectionName.Trim
        If SectionName.Substring(0, 1) <> "[" Then
            SectionName = "[" & SectionName & "]"
        End If

        TempFile = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)
        FileNum = FreeFile()
        FileOpen(FileNum, TempFile, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        ' The handler is armed only after the temp file is opened. A failure to create the temp
        ' file propagates to the caller.
        On Error GoTo ErrHandler
        FileNum2 = FreeFile()
        FileOpen(FileNum2, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

        'reading lines from the input file until we come to the heading
        InputLine = ""
        ' Unlike the writers, the matching heading is not copied, so the section disappears from
        ' the output.
        While InputLine <> SectionName And Not EOF(FileNum2)
            InputLine = LineInput(FileNum2)
            InputLine = InputLine.Trim
            If InputLine <> SectionName Then
                PrintLine(FileNum, InputLine)
            End If
        End While

        'reading and skipping lines until we get to a new heading (a line beginning with a '[')
        InputLine = ""
        ' When the heading was never found, the file is already at EOF. The INI is then rewritten
        ' unchanged apart from trimming.
        While Not ((Not String.IsNullOrEmpty(InputLine) AndAlso InputLine.Substring(0, 1) = "[") Or EOF(FileNum2))
            InputLine = LineInput(FileNum2)
        End While

        'now write the remaining lines from the input file
        If Not String.IsNullOrEmpty(InputLine) AndAlso InputLine.Substring(0, 1) = "[" Then
            PrintLine(FileNum, InputLine)

            InputLine = ""
            While Not EOF(FileNum2)
                InputLine = LineInput(FileNum2)
                InputLine = InputLine.Trim
                PrintLine(FileNum, InputLine)
            End While

        End If

        FileClose(FileNum)
        FileClose(FileNum2)

        FileCopy(TempFile, INI_FileName)
        Kill(TempFile)

        Exit Sub

ErrHandler:
        FileClose(FileNum2)
        ' Error 53 is "File not found": an empty INI is created, and Resume retries the FileOpen
        ' that failed.
        If Err.Number = 53 Then
            FileOpen(FileNum2, INI_FileName, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
            FileClose(FileNum2)
            Resume
        End If

        ' Any other error closes both files, removes the temp file and returns without raising,
        ' leaving the INI untouched.
        FileClose(FileNum)
        FileClose(FileNum2)
        If FileExists(TempFile) Then Kill(TempFile)

    End Sub


End Module
