Module Version


    Friend Sub SetDemoColors()

    End Sub

    ''' <summary>
    ''' Accepts junction type codes 1–14, 16–17, 19–25, 28 and 29 and rejects every other code,
    ''' including 15, 18, 26, 27, zero and negatives. The argument is ByRef but is only read.
    ''' </summary>
    Friend Function IsJctTypeValidForApp(ByRef JctType As Integer) As Boolean
        Select Case JctType
            Case 1 To 14
                Return True
            Case 16 To 17
                Return True
            Case 19 To 25
                Return True
            Case 28
                Return True
            Case 29
                Return True
            Case Else
                Return False
        End Select
    End Function

    Friend Sub SetupPSIM()

    End Sub

    Friend Sub SetupDemo()
        HideDemoMenus()
    End Sub

    ''' <summary>
    ''' Each version text is built from three local strings plus the name globals. DemoTypeModifier
    ''' and DemoNumString stay empty here, so the branches that append them add nothing.
    ''' </summary>
    Friend Function GetAppVersionString(Optional ByRef VersionType As Integer = 0) As String
        'VersionType=0  Returns full 'About Box' version
        'VersionType=1  Returns 'About Box' version for inside Chempak
        'VersionType=2  Returns 'Update-Version' from FileVersionForUpdate Table
        'VersionType=3  Returns version for Reports (do not show AT in reports)
        'VersionType=4  Returns AppVersion String for Project File (Replaces Existing TB_App_VersionString control)
        'VersionType=5  Returns AppName for Project File (Replaces Existing TB_App_VersionString control)
        'VersionType=6  Returns AppName and AppNameVer for Project File (Replaces Existing TB_App_VersionString control)
        'VersionType=7  Returns VersionResultString for Sensitivity Analysis output
        'VersionType=8  Returns Assembly version "Major.Minor.Build"
        'VersionType=9  Returns 'Update-Version' without brackets
        Dim DemoTypeModifier As String
        Dim VerTempInt As Integer

        Dim AppVersionString As String = "Version 10 Viewer"
        Dim EditDateString As String = "(2024.03.29)"
        Dim DemoNumString As String = ""
        DemoTypeModifier = ""

        If VersionType = 0 Then
            If ViewerVersion Then
                ' Cutting seven characters removes the " Viewer" suffix that SetVersionInfo
                ' appends to AFTAppName, because AppVersionString already says Viewer. For
                ' example, a name "N Viewer" becomes "N" followed by a space and AppVersionString.
                ' AFTAppName needs at least seven characters, or Substring throws.
                GetAppVersionString = AFTAppName.Substring(0, AFTAppName.Length - 7).Trim + " " + AppVersionString
            Else
                If DemoType = 0 Then
                    GetAppVersionString = AFTAppName + " " + AppVersionString
                Else
                    ' The demo branch cuts the last five characters instead, so AFTAppName must be
                    ' at least five characters long here.
                    GetAppVersionString = AFTAppName.Substring(0, AFTAppName.Length - 5) + " " + AppVersionString
                End If
            End If
            If Not String.IsNullOrEmpty(DemoTypeModifier) Then GetAppVersionString += " " + DemoTypeModifier
            If Not String.IsNullOrEmpty(DemoNumString) Then GetAppVersionString += " " + DemoNumString
            ' EditDateString keeps its parentheses, so the full text ends with the bracketed date.
            If Not String.IsNullOrEmpty(EditDateString) Then GetAppVersionString += " " + EditDateString
        ElseIf VersionType = 1 Then
            ' Inside Chempak - just return name and version.
            GetAppVersionString = AppVersionString
            If Not String.IsNullOrEmpty(DemoTypeModifier) Then GetAppVersionString += " " + DemoTypeModifier
            ' The Trim only matters if a modifier were empty padding, because AppVersionString
            ' itself has no outer spaces.
            GetAppVersionString = GetAppVersionString.Trim
        ElseIf VersionType = 2 Then
            ' Update Version
            GetAppVersionString = EditDateString
        ElseIf VersionType = 3 Then
            ' Reports -- do not return version number
            GetAppVersionString = AppVersionString
            ' Type 3 gives the version words plus the bracketed date but leaves out the
            ' application name.
            If Not String.IsNullOrEmpty(EditDateString) Then GetAppVersionString += " " + EditDateString
        ElseIf VersionType = 4 Then
            ' AppVersionString for Report -- do not return version number
            If DemoNumString.Length > 0 Then
                ' Type 4 gives only the bracketed date, followed by the demo number when one
                ' exists.
                GetAppVersionString = EditDateString + " " + DemoNumString
            Else
                GetAppVersionString = EditDateString
            End If
            GetAppVersionString = GetAppVersionString.Trim

        ElseIf VersionType = 5 Then
            'Only AppName (Impulse). Used in Project Tab ReportFormat (rft) labelname as AppName. (TB_App_VersionString control is replaced by object name AppName.) 
            GetAppVersionString = "Vireo " + AppName

        ElseIf VersionType = 6 Then
            'AppName and AppNameVer (Impulse / Impulse 10). Used in Project Tab ReportFormat (rft) labelname as AppName. (TB_App_VersionString control is replaced by object name AppName.) 
            GetAppVersionString = "Vireo " + AppNameVer

        ElseIf VersionType = 7 Then
            ' Extract the version information from AppVersionString
            VerTempInt = AppVersionString.IndexOf(" ")
            ' VerTempInt is the index of the first space in AppVersionString. RightX receives that
            ' index plus one, and the result is trimmed.
            GetAppVersionString = RightX(AppVersionString, VerTempInt + 1).Trim

        ElseIf VersionType = 8 Then
            ' Concatenating with & turns each integer part into text. The Revision part is left
            ' out.
            GetAppVersionString = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build

        ElseIf VersionType = 9 Then
            ' Update Version
            If DemoNumString.Length > 0 Then
                ' Both parentheses are stripped, so the date comes out bare. SetVersionInfo then
                ' removes the dots from this text to get AppRD.
                GetAppVersionString = EditDateString.Replace("(", "").Replace(")", "") + " " + DemoNumString
            Else
                GetAppVersionString = EditDateString.Replace("(", "").Replace(")", "")
            End If
            GetAppVersionString = GetAppVersionString.Trim
        Else
            ' Any VersionType outside 0–9 returns an empty string, not an error.
            GetAppVersionString = ""
        End If

    End Function

    ''' <summary>
    ''' Every rejection path leaves through Exit Function before the result is assigned, so the
    ''' function returns the Boolean default False. Only a layout matching one of the two patterns
    ''' reaches the assignment at the end.
    ''' </summary>
    Friend Function DemoOption1Valid() As Boolean
        ' Note this does nothing for Viewer
        Dim OK As Boolean

        OK = False
        If DemoType <> 1 Then Exit Function

        ' Make sure only 2 pipes connected to JB
        ' Make sure only 3 pipes connected to WYE
        ' Make sure only 4 pipes connected to SPLIT
        ' Make sure WATER fluid is selected

        Dim JBPipeNum As Integer
        Dim WYEPipeNum As Integer
        Dim SPLITPipeNum As Integer
        Dim i As Integer
        Dim GoodConfig As Integer

        JBPipeNum = 0
        WYEPipeNum = 0
        SPLITPipeNum = 0
        GoodConfig = 0

        ' The first accepted layout has exactly 8 pipes and 8 junctions with the listed counts of
        ' each junction type, and project fluid 1 must be a liquid named exactly "Water (liquid)".
        ' The name comparison is case-sensitive.
        If MaxPipeIndex = 8 And MaxJctIndex = 8 And NumberOfComponentTypes(JT_PLENUM_OPEN) = 2 And NumberOfComponentTypes(JT_WYE) = 1 And NumberOfComponentTypes(JT_DEAD_END) = 2 And NumberOfComponentTypes(JT_JOIN_BRANCH) = 3 And SystemData.ProjectFluid(1).FluidType = FP_LIQUID And SystemData.ProjectFluid(1).FluidName = "Water (liquid)" Then

            ' End-type junctions (plenum, dead end, isolation valve) must each have exactly one
            ' pipe, and the wye must have three. One mismatch rejects the whole model.
            For i = 1 To MaxJctIndex
                With JctObj(i)
                    Select Case .JctType
                        Case JT_PLENUM_OPEN, JT_DEAD_END, JT_ISOLATION_VALVE
                            If .NumberOfPipes = 1 Then
                            Else
                                Exit Function
                            End If
                        Case JT_WYE
                            If .NumberOfPipes = 3 Then
                            Else
                                Exit Function
                            End If
                        ' Join-branch junctions are tallied by how many pipes they have (2, 3 or
                        ' 4). A join-branch with any other count is not tallied and does not
                        ' reject the model by itself.
                        Case JT_JOIN_BRANCH
                            If .NumberOfPipes = 2 Then
                                JBPipeNum = JBPipeNum + 1
                            ElseIf .NumberOfPipes = 3 Then
                                WYEPipeNum = WYEPipeNum + 1
                            ElseIf .NumberOfPipes = 4 Then
                                SPLITPipeNum = SPLITPipeNum + 1
                            End If
                    End Select
                End With
            Next i

            ' With three join-branches required above, the tallies must be exactly one of each
            ' kind: one with 2 pipes, one with 3 and one with 4.
            If JBPipeNum <> 1 Then Exit Function
            If WYEPipeNum <> 1 Then Exit Function
            If SPLITPipeNum <> 1 Then Exit Function

            GoodConfig = 1

        ElseIf MaxPipeIndex = 4 And MaxJctIndex = 5 And NumberOfComponentTypes(JT_PLENUM_OPEN) = 3 And NumberOfComponentTypes(JT_DEAD_END) = 1 And NumberOfComponentTypes(JT_JOIN_BRANCH) = 1 And SystemData.ProjectFluid(1).FluidType = FP_LIQUID And SystemData.ProjectFluid(1).FluidName = "Water (liquid)" Then

            ' The second layout has 4 pipes and 5 junctions. Plenums need one pipe each, the dead
            ' end needs two, and exactly one join-branch must have three pipes.
            For i = 1 To MaxJctIndex
                With JctObj(i)
                    Select Case .JctType
                        Case JT_PLENUM_OPEN
                            If .NumberOfPipes = 1 Then
                            Else
                                Exit Function
                            End If
                        Case JT_DEAD_END
                            If .NumberOfPipes = 2 Then
                            Else
                                Exit Function
                            End If
                        Case JT_JOIN_BRANCH
                            If .NumberOfPipes = 3 Then
                                WYEPipeNum = WYEPipeNum + 1
                            End If
                    End Select
                End With
            Next i

            If WYEPipeNum <> 1 Then Exit Function

            GoodConfig = 2

        End If

        ' GoodConfig is 1 or 2 when a layout matched. It stays 0 when neither header condition
        ' held.
        If GoodConfig > 0 Then
            OK = True
        Else
            OK = False
        End If

        DemoOption1Valid = OK

    End Function

    ''' <summary>
    ''' Every pipe must use automatic wavespeed with units text exactly "feet/sec". If MaxPipeIndex
    ''' is below 1, the loop never runs and the function returns True.
    ''' </summary>
    Friend Function DemoOption2Valid() As Boolean
        Dim i As Integer
        Dim OK As Boolean
        OK = False

        'All pipes must have WSAuto and Wavespeed of 2250 ft/s
        For i = 1 To MaxPipeIndex
            If PipeObj(i).WavespeedSource <> WS_AUTOMATIC Then Exit Function
            If PipeObj(i).WavespeedUnits <> "feet/sec" Then Exit Function
            ' The ±0.1 window allows for floating-point rounding around 2250. For example, 2250.05
            ' passes and 2250.2 fails.
            If PipeObj(i).Wavespeed < 2249.9 Or PipeObj(i).Wavespeed > 2250.1 Then Exit Function
        Next i
        OK = True
        DemoOption2Valid = OK
    End Function

    ''' <summary>
    ''' Lines are joined with vbCrLf. The automated-sizing line appears in both modes when
    ''' IsAutomatedSizingUsedAny is true. Only the full mode adds the third-party notices, and only
    ''' the short mode ends with the pointer to Help/About.
    ''' </summary>
    Friend Function GetCopyrightInfo(Optional ShowFullInfo As Boolean = False) As String

        Dim CRString As String

        CRString = "Copyright © 1994-2024"
        CRString += vbCrLf + "BrimeRia Corporation."
        If IsAutomatedSizingUsedAny() Then CRString += vbCrLf + "Powered by IntelliFlow® technology."

        If ShowFullInfo Then
            CRString += vbCrLf + " -- Portions Copyright © Microsoft Corporation."
            CRString += vbCrLf + " -- Portions Copyright © Madison Technical Software."
            CRString += vbCrLf + " -- Chempak is a trademark of Madison Technical Software."
            CRString += vbCrLf + " -- NIST REFPROP Copyright © U.S. Secretary of Commerce."
            ' The doubled ampersand stays as two characters in the string. A WinForms control that
            ' processes mnemonics shows it as a single "&".
            If IsAutomatedSizingUsedAny() Then CRString += vbCrLf + " -- Portions Copyright © Vanderplaats Research && Development, Inc."
        End If

        ' The interpolated string gives the same result as vbCrLf + "All Rights Reserved.".
        CRString += $"{vbCrLf}All Rights Reserved."

        If Not ShowFullInfo Then CRString += vbCrLf + "See Help/About for additional details."

        Return CRString

    End Function

    ''' <summary>
    ''' The result is one paragraph with no line breaks. Each appended piece starts with its own
    ''' space so the words stay separated.
    ''' </summary>
    Friend Function GetWarningText() As String
        Dim WarningString As String
        ' Exactly the same text included on licensing dialog

        WarningString = "Warning:  This product is licensed to you pursuant to the terms of the"
        WarningString = WarningString & " BrimeRia license agreement included with the original software,"
        WarningString = WarningString & " and is protected by copyright law and"
        WarningString = WarningString & " international treaties. Unauthorized reproduction or distribution"
        WarningString = WarningString & " may result in severe civil and criminal penalties, and will be"
        WarningString = WarningString & " prosecuted to the maximum extent possible under the law."

        Return WarningString
    End Function

    ''' <summary>
    ''' Fixes the edition as Viewer and not Academic, then derives the display names from those
    ''' flags. If both flags were True, the Student suffix would win because it is checked second.
    ''' </summary>
    Friend Sub SetVersionInfo()

        Dim AT As String
        AT = ""
        ViewerVersion = True
        AcademicVersion = False

        ComplexityLevel = CL_NONE
        If ViewerVersion = True Then AT = " Viewer"
        If AcademicVersion = True Then AT = " Student"

        AppName = "Impulse"
        AppNameVer = "Impulse 10"
        AppVersion = "09100112"
        ' AT is appended here, and GetAppVersionString type 0 depends on it being exactly "
        ' Viewer" when it cuts seven characters.
        AFTAppName = "Vireo " + AppName + AT
        AFTAppNameVer = "Vireo " + AppNameVer + AT

        DemoType = DT_NO_DEMO
        ChempakVersionRequired = "1.4"

        ' Uses the fixed edit date from GetAppVersionString as eight digits, yyyyMMdd.
        AppRD = GetAppVersionString(9).Replace(".", "")   ' App release date for debug info, ErrorLog.csv, and PDF info

    End Sub
    Friend Function ConfirmDemoForm() As Integer

        Return 0

    End Function

    Public Sub ShowSupportForm()

        Dim fm As New Support_Form
        ' ShowDialog is modal, so the caller waits until the support form closes.
        fm.ShowDialog()

    End Sub

    ''' <summary>
    ''' The project name is upper-cased by ToUpperAFT before testing, so the prefix match ignores
    ''' case. "US - " is tested before "METRIC - ". Replace removes every occurrence of the marker,
    ''' not only the leading one.
    ''' </summary>
    Friend Sub SetDemoModulesByScenario()
        Dim ProjName As String = ""
        If ToUpperAFT(GlobalDeclarations.ProjectName).StartsWith("US - ") Then
            ProjName = ToUpperAFT(GlobalDeclarations.ProjectName).Replace("US - ", "")
        ElseIf ToUpperAFT(GlobalDeclarations.ProjectName).StartsWith("METRIC - ") Then
            ProjName = ToUpperAFT(GlobalDeclarations.ProjectName).Replace("METRIC - ", "")
        End If
    End Sub

    Friend Function CheckDemoOK(Optional CheckFileNameOnly As Boolean = False) As Integer
        Return -1
    End Function

    Friend Sub DBReview()
        ' The wait cursor is set before the form is built, so its loading time shows as busy.
        Cursor.Current = Cursors.WaitCursor
        Dim fm As New DBShowContent_Form
        fm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rnd returns a value in [0, 1), so the result runs from 1 to Max inclusive. For example, with
    ''' Max = 6, r = 0 gives Int(1) = 1 and r = 0.999 gives Int(6.994) = 6. With Max = 0, the
    ''' expression reduces to Int(1) = 1.
    ''' </summary>
    Friend Function GetRand(ByVal Max As Integer) As Integer
        Dim Min As Integer
        Dim Upper As Integer = Max
        Min = 1
        GetRand = CInt(Int((Upper - Min + 1) * Rnd() + Min))      'This line is from p192 PowerGUI VB.6 Development Handbook (1999)
    End Function

    ''' <summary>
    ''' Hides the ordering and change-demo-option items on FORMMenus. SetupDemo is the only caller
    ''' shown.
    ''' </summary>
    Private Sub HideDemoMenus()
        With FORMMenus
            .tb_Help_HowtoOrder.Visible = False
            .tb_Help_ChangeDemoOption.Visible = False
        End With
    End Sub

    ''' <summary>
    ''' The file name label is filled from the description through DBCustom_Mod, and Show and Print
    ''' are enabled before the modal dialog opens, so the form starts ready to display that
    ''' database.
    ''' </summary>
    Public Sub ShowDBFromCnnct(ByVal FileDescr As String) ' Used for viewing the custom DBs
        Cursor.Current = Cursors.WaitCursor
        Dim fm As New DBShowContent_Form
        fm.LBL_DBFileName.Text = DBCustom_Mod.GetDBFileName(FileDescr)
        fm.LBL_DBName.Text = FileDescr
        fm.BTN_Show.Enabled = True
        fm.BTN_Print.Enabled = True
        fm.ShowDialog()

    End Sub

    Public Sub ShowOrderForm()

        ' Errors are suppressed only when EXE_Mode is true. In other modes, a failure inside
        ' LaunchApp propagates to the caller.
        If EXE_Mode Then On Error Resume Next
        Dim Address As String
        Address = "https://www.vireo.example/products/ordering"
        Dim OrderStatus As Boolean
        OrderStatus = LaunchApp(Address, 1, False, "")
    End Sub

    Private Sub StudMsg()
        ' The cursor is reset first so a wait cursor set earlier does not stay while the message
        ' box is shown.
        Cursor.Current = Cursors.Default
        ShowMessage("This operation cannot be performed with the Student Version of " + AFTAppName + ".", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Friend Sub CostDBCreate()
    End Sub

    Friend Sub DBManager()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fills a 1-based array (slot 0 unused) with 28 help lines, calling Incr on NumArray before
    ''' each store. Empty strings act as blank separator lines between groups, and vusCTRL supplies
    ''' the Ctrl key's display name. ReDim to 100 leaves room for every line before trimming.
    ''' </summary>
    Friend Sub BuildKeyboardString(ByRef StringArray() As String, ByRef NumArray As Integer)
        NumArray = 0
        ReDim StringArray(100)

        Incr(NumArray)
        StringArray(NumArray) = "Selection  - Default Mode (No Tool)"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & vusCTRL & " key - If items are not selected - will add items to existing selection."
        Incr(NumArray)
        StringArray(NumArray) = vbTab & vusCTRL & " key - If items are selected - will remove items from existing selection."
        Incr(NumArray)
        StringArray(NumArray) = vbTab & "SHIFT key - Always adds items to existing selection"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & "Drag Left to Right - Selects all objects completely inside the box"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & "Drag Right to Left - Selects all objects completely or partially inside the box"
        Incr(NumArray)
        StringArray(NumArray) = ""
        Incr(NumArray)
        StringArray(NumArray) = "Pipe Drawing Tool"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & "Double-clicking tool - Tool remains active"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & "SHIFT key (with orthogonal drawing off) - Draws horizontal or vertical pipes"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & "SHIFT key (drawing new pipe with orthogonal drawing on) - Flips the pipe's vertex"
        Incr(NumArray)
        StringArray(NumArray) = ""
        Incr(NumArray)
        StringArray(NumArray) = "Dragging junctions from Toolbox"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & vusCTRL & " key - Morphs junction"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & "SHIFT key - Splits pipe"
        Incr(NumArray)
        StringArray(NumArray) = ""
        Incr(NumArray)
        StringArray(NumArray) = "Panning on the Workspace"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & "Toggle Pan Tool from the Workspace Toolbar (the hand icon)"
        Incr(NumArray)
        StringArray(NumArray) = ""
        Incr(NumArray)
        StringArray(NumArray) = "Moving junctions with connected pipes"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & vusCTRL & " key - Move junctions but pipes do not move"
        Incr(NumArray)
        StringArray(NumArray) = ""
        Incr(NumArray)
        StringArray(NumArray) = "Pipe and junction Properties window"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & "F2 function key - Highlight feature toggle"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & "F5 function key - Jump to next higher pipe or junction"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & vusCTRL & "-F5 function key - Jump to next lower pipe or junction"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & "SHIFT-F5 function key - Jump to next higher junction of same type"
        Incr(NumArray)
        StringArray(NumArray) = vbTab & "SHIFT-" & vusCTRL & "-F5 function key - Jump to next lower junction of same type"

        If NumArray > 0 Then
            ' ReDim Preserve shrinks the upper bound to the last filled index, so NumArray and the
            ' array's upper bound agree on return.
            ReDim Preserve StringArray(NumArray)
        End If

    End Sub

End Module
