Option Strict Off
Option Explicit On

Imports System.Math
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class AS_SectioningUC
    Inherits System.Windows.Forms.UserControl

    Private Sub BTN_Search_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Search.Click

        Dim VarianceUpperLimit As Integer
        Dim VarianceLowerLimit As Integer
        Dim MaxError As Single
        Dim Bandwidth As Single
        Dim PercentTotalTime As Single
        Dim MaxError_Cutoff As Single
        Dim CutoffPercent As Single
        Dim PctError As Single
        Dim SectionsUsed As String
        Dim SectionErrors(1) As String
        Dim SectionErrorValue(1) As Single
        Dim NumSections(1) As Single
        Dim ComboSections() As Integer
        Dim NumberSectionErrors As Integer
        Dim NumberOfSections As Integer
        Dim C As Single
        Dim Message As String
        Dim c2 As Integer
        Dim c3 As Integer
        Dim i As Integer
        Dim SearchCancelledByUser As Boolean
        Dim ControllingPipeOffsetFromDefault As Integer
        Dim RowCounter As Integer
        Dim FlickeredID As Boolean
        Dim AlreadyWarned As Boolean

        ' Err.Number checks below only catch failures when this line turns on resume-next
        ' handling; otherwise a failed ReDim throws out of the handler.
        If EXE_Mode Then On Error Resume Next
        If PFAEnabled Then
            SimulationDuration_UC1.Sectioning = True
        End If

        InButtonSearch = True

        ButtonFlash(False)
        LBL_InformUserToUpdate.Visible = False
        ' search for best pipe sectioning
        GRD_Sectioning.Rows = 1

        Dim ErrorMessage As String
        ErrorMessage = vbNullString


        ' error checking the percent's enty box
        '---------------------------------------

        If CHK_ShowDetailedSearchOpt.Checked Then
            VarianceLowerLimit = CommonNumbers.CLong(TXT_RangeMin.Text, False)
            VarianceUpperLimit = CommonNumbers.CLong(TXT_RangeMax.Text, False)
        Else
            ' Without detailed options, the search always starts at one section.
            VarianceLowerLimit = 1
            VarianceUpperLimit = CommonNumbers.CLong(CMB_MaxSections.Text, False)
        End If

        'get textbox value (CSng can't handle blank values.
        '                   No problem, as long as there are other checks)
        MaxError = CommonNumbers.CSingle(TXT_MaxError_User.Text, False, False)
        Bandwidth = CommonNumbers.CSingle((TXT_PctBandwidth.Text), False, False)
        PercentTotalTime = CommonNumbers.CSingle(TXT_PctIncrement.Text, False, False)

        MaxError_Cutoff = MaxError ' value to check if current pipe has errors above this

        ' Cleared before validation, so an exit on invalid input leaves no time step or section
        ' count selected.
        TimeStepSelected = 0
        NumberOfSectionsSelected = 0

        ' if either textbox is blank or has an invalid value, do nothing and display a message box
        If VarianceUpperLimit < VarianceLowerLimit Then
            ErrorMessage = "Maximum number of sections must be greater than or equal to the minimum."
            If Not LoadFlag Then
                ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
            If CHK_ShowDetailedSearchOpt.Checked Then
                With TXT_RangeMax
                    If .Visible And .Enabled Then .Focus()
                End With
            Else
                With CMB_MaxSections
                    If .Visible And .Enabled Then .Focus()
                End With
            End If

        ElseIf VarianceUpperLimit <= 0 Then
            ErrorMessage = "Maximum number of sections must be greater than zero."
            If Not LoadFlag Then
                ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
            If CHK_ShowDetailedSearchOpt.Checked Then
                With TXT_RangeMax
                    If .Visible And .Enabled Then .Focus()
                End With
            Else
                With CMB_MaxSections
                    If .Visible And .Enabled Then .Focus()
                End With
            End If

        ElseIf VarianceLowerLimit <= 0 Then
            ErrorMessage = "Minimum number of sections must be greater than zero."
            If Not LoadFlag Then
                ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
            If CHK_ShowDetailedSearchOpt.Checked Then
                With TXT_RangeMin
                    If .Visible And .Enabled Then .Focus()
                End With
            End If

        ElseIf MaxError <= 0 Then
            ErrorMessage = "Maximum variance must be greater than zero."
            If Not LoadFlag Then
                ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
            With TXT_MaxError_User
                If .Visible And .Enabled Then .Focus()
            End With

        ElseIf Bandwidth <= 0 Then
            ErrorMessage = "Search bandwidth must be greater than zero."
            If Not LoadFlag Then
                ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
            With TXT_PctBandwidth
                If .Visible And .Enabled Then .Focus()
            End With
        ElseIf PercentTotalTime <= 0 Then
            ErrorMessage = "Maximum percentage search increment must be greater than zero."
            If Not LoadFlag Then
                ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
            With TXT_PctIncrement
                If .Visible And .Enabled Then .Focus()
            End With
        End If

        ' Any validation failure ends the handler before the search button is disabled or the grid
        ' is cleared.
        If Not String.IsNullOrEmpty(ErrorMessage) Then
            If PFAEnabled Then
                SimulationDuration_UC1.Sectioning = False
            End If
            Exit Sub
        End If

        ' Disable the Search Button
        BTN_Search.Enabled = False
        ' Cursor Hour Glass
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'clear grid
        GRD_SearchOptions.Rows = 1

        LBL_NumSections.Text = vbNullString
        LBL_TimeStep.Text = vbNullString

        ' search for best pipe sectioning

        AlreadyWarned = False
        SearchCancelledByUser = False

        ' A fresh cancel form per search means an earlier Cancel result cannot stop this search at
        ' once.
        FormCancelGlobal = New Cancel_Form
        ' Reset to the header element only; each added grid row grows it by one.
        ReDim IdealNumberOfSectionsInControllingPipe(1)

        ' In this mode the start comes from DetermineStartingSection and the end from
        ' CMB_MaxSections. The range values validated above only had to pass the checks.
        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then

            'Calc starting sectioning value:
            VarianceLowerLimit = DetermineStartingSection()

            AlreadyWarned = False

            'By definition, CMB_MaxSections >= VarianceLowerLimit - 1
            'by value in the control:
            If Not CMBSearchTextChangedByUser Then
                ' If the user has not edited the box, the search covers ten counts. Example: start
                ' 5 searches 5 to 14.
                CMB_MaxSections.Text = VarianceLowerLimit + 9
            Else
                ' A typed maximum below the start is raised to the start, so at least one count is
                ' searched.
                If CMB_MaxSections.Text <= VarianceLowerLimit Then
                    CMB_MaxSections.Text = VarianceLowerLimit
                End If
            End If

            CMBSearchTextChangedByUser = False
            'Disable here so that accidental double clicks cannot run this.
            'MUST DISABLE OR ELSE WILL CONTINUE TO FLASH THE BUTTON.
            BTN_Search.Enabled = False

            ButtonFlash(False)

            'Fill in the options with the number of options upto the starting solution - 1
            If VarianceLowerLimit > 1 Then
                For i = 1 To VarianceLowerLimit - 1
                    Me.GRD_SearchOptions.AddItem(vbTab)
                    Me.GRD_SearchOptions.RowHidden(i) = True

                Next i
            End If


            'Show Waveform Max column
            If GRD_Sectioning.ColHidden(4) Then
                ' All columns from 4 onward are shown together once column 4 is found hidden.
                For i = 4 To GRD_Sectioning.Cols - 1
                    GRD_Sectioning.ColHidden(i) = False
                Next i
            End If


            '  Searchesfor values below the Pipe Filling solution, which is found
            '  by the recent PFA, if one was done:

            While VarianceLowerLimit <= CMB_MaxSections.Text


                FormCancelGlobal.ShowGenericMessage("Searching for Pipe Sectioning Options...", "Calculating for " & VarianceLowerLimit & " sections in controlling pipe.", True)

                If Not LoadFlag Then
                    FormCancelGlobal.Show()
                End If

                ' Lets the cancel form handle a click before its DialogResult is checked. Without
                ' it a cancel would not be seen until the search ends.
                System.Windows.Forms.Application.DoEvents()

                If FormCancelGlobal.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                    FormCancelGlobal.Close()
                    SearchCancelledByUser = True
                    Exit While
                End If


                NumberSectionErrors = 0
                ' Clearing here stops an earlier error from ending this section count's search at
                ' its first Err check.
                Err.Clear()
                ReDim SectionErrors(1)
                ReDim SectionErrorValue(1)
                ReDim NumSections(1)

                ' calculate low & high range based on percent BandWidth
                ' ( Example: Low -15%, High +15% )
                ' Reason: first go through range between -15% & +15% in steps of 5% (Max Percent value).
                ' ( Example: Try -15%, -10% etc until 0% plus value [0% thru +15 %] each by 5% ).
                ' This means that if we get results at 0% then try again between -5% & +5% (Max Percent value) until we get
                ' results then try again between +/-1%, then between +/- 0.2% until we get results and then stop after the result.
                ' Convert from Percent to a decimal number ( Example: 2% to .02 )
                CutoffPercent = PercentTotalTime / 100
                ' Offsets are fractions of a section. Example: Bandwidth 15, count 4, increment 5
                ' gives C from -0.6 to +0.6 in steps of 0.05.
                For C = -Bandwidth * VarianceLowerLimit / 100 To Bandwidth * VarianceLowerLimit / 100 Step CutoffPercent
                    ' Checked on every offset so that a cancel takes effect within one section
                    ' count.
                    System.Windows.Forms.Application.DoEvents()
                    If FormCancelGlobal.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                        FormCancelGlobal.Close()
                        SearchCancelledByUser = True
                        Exit For
                    End If


                    ' Calculates values in the range
                    If CommonNumbers.NearInteger(VarianceLowerLimit + C, True) = VarianceLowerLimit Then
                        ' Ensure that the given pipe is used at least ones
                        SectionErrorData(VarianceLowerLimit, C, MaxError_Cutoff, SectionsUsed, PctError)
                        If CBool(SectionsUsed <> vbNullString) Then
                            ' If the pipe is used then save the section numbers & percent errors
                            NumberSectionErrors = NumberSectionErrors + 1
                            ReDim Preserve SectionErrors(NumberSectionErrors)
                            If Err.Number <> 0 Then Exit For
                            ReDim Preserve SectionErrorValue(NumberSectionErrors)
                            ReDim Preserve NumSections(NumberSectionErrors)

                            SectionErrors(NumberSectionErrors) = SectionsUsed
                            SectionErrorValue(NumberSectionErrors) = PctError
                            NumSections(NumberSectionErrors) = VarianceLowerLimit + C
                            ' save parameters to track between two different pipes
                            ' with same distance
                        End If
                    End If
                Next C

                If Err.Number <> 0 Then
                    Exit While
                End If

                If SearchCancelledByUser Then
                    Exit While
                End If

                ' One section count with no candidates ends the whole search. Rows already added
                ' stay in the grid, but no row is selected.
                If NumberSectionErrors = 0 Then
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    FormCancelGlobal.Close()
                    InButtonSearch = False
                    If Not LoadFlag Then
                        Message = "Could not find any sectioning combinations which satisfy the search criteria. Please change the search criteria and try again."
                        ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                    End If
                    If PFAEnabled Then
                        SimulationDuration_UC1.Sectioning = False
                    End If
                    Exit Sub
                End If

                ' must be sort by number of section then by error
                ReDim ComboSections(NumberSectionErrors)

                For c3 = 1 To NumberSectionErrors
                    ComboSections(c3) = c3
                Next c3
                ' Only SectionErrorValue is reordered; ComboSections is carried along with it.
                ' Afterwards SectionErrorValue(1) is the least variance, and SectionErrors and
                ' NumSections must be read through ComboSections(1) to stay matched with it.
                CommonSort.SortSingleArrayWithIntegerAscending(SectionErrorValue, ComboSections, NumberSectionErrors)
                GRD_SearchOptions.AddItem(VarianceLowerLimit & vbTab & SectionErrors(ComboSections(1)))

                'Add extra element in array to account for extra element in grid
                'list in GRD_SearchOptions_Click event.
                ReDim Preserve IdealNumberOfSectionsInControllingPipe(GRD_SearchOptions.Rows - 1)

                ' Indexed by grid row, with index 0 as the header. It stays aligned only while
                ' each searched count adds exactly one row.
                IdealNumberOfSectionsInControllingPipe(GRD_SearchOptions.Rows - 1) = NumSections(ComboSections(1))

                ' The row index is the section count, which the hidden filler rows make valid. A
                ' row whose last-column value exceeds dta / 3 is hidden, and it is never coloured
                ' or picked as the recommended row.
                If GRD_SearchOptions.Cell(CellPropertySettings.flexcpText, VarianceLowerLimit, GRD_SearchOptions.Cols - 1) > dta / 3 Then
                    GRD_SearchOptions.RowHidden(VarianceLowerLimit) = True
                Else
                    ' Identifies if the waveform maximum is larger than the pipes maximum allowable waveform
                    If SectionErrorValue(1) > MaxError_Cutoff Then
                        For c2 = 0 To GRD_SearchOptions.Cols - 1
                            GRD_SearchOptions.Cell(CellPropertySettings.flexcpForeColor, GRD_SearchOptions.Rows - 1, c2) = System.Drawing.Color.Red
                        Next c2
                    Else
                        ' Flickering the recommended option
                        If Not FlickeredID Then
                            FlickeredID = True ' End Flickering
                            ControllingPipeOffsetFromDefault = GRD_SearchOptions.Rows - 1
                        End If
                    End If
                End If

                VarianceLowerLimit = VarianceLowerLimit + 1
            End While

        Else
            ' regular search menu
            ' This old code is for the filling option unchecked, or if the
            ' unchecking of filling has occured manually by the user

            For NumberOfSections = VarianceLowerLimit To VarianceUpperLimit

                If GRD_Sectioning.ColHidden(4) Then
                    For i = 4 To GRD_Sectioning.Cols - 1
                        GRD_Sectioning.ColHidden(i) = False
                    Next i
                End If

                If LoadFlag Then
                    FORMMDI.displayStatus("Calculating Sectioning for " & NumberOfSections & " sections in controlling pipe.")
                Else
                    ' Show message to user while searching
                    FormCancelGlobal.ShowGenericMessage("Searching for Pipe Sectioning Options...", "Calculating for " & NumberOfSections & " sections in controlling pipe.", True)

                    FormCancelGlobal.Show()
                End If

                System.Windows.Forms.Application.DoEvents()

                If FormCancelGlobal.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                    FormCancelGlobal.Close()
                    SearchCancelledByUser = True
                    Exit For
                End If
                ' If user cancel this search by clicking on the cancel then exit here

                NumberSectionErrors = 0
                Err.Clear()
                ReDim SectionErrors(1)
                ReDim SectionErrorValue(1)
                ReDim NumSections(1)

                ' calculate low & high range based on percent BandWidth
                ' ( Example: Low -15%, High +15% )
                ' Reason: first go through range between -15% & +15% in steps of 5% (Max Percent value).
                ' ( Example: Try -15%, -10% etc until 0% plus value [0% thru +15 %] each by 5% ).
                ' This means that if we get results at 0% then try again between -5% & +5% (Max Percent value) until we get
                ' results then try again between +/-1%, then between +/- 0.2% until we get results and then stop after the result.
                ' Convert from Percent to a decimal number ( Example: 2% to .02 )
                CutoffPercent = PercentTotalTime / 100
                For C = -Bandwidth * NumberOfSections / 100 To Bandwidth * NumberOfSections / 100 Step CutoffPercent
                    System.Windows.Forms.Application.DoEvents()
                    If FormCancelGlobal.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                        FormCancelGlobal.Close()
                        SearchCancelledByUser = True
                        Exit For
                    End If
                    ' If user cancel this search by clicking on the cancel then exit here

                    ' Calculates values in the range
                    If CommonNumbers.NearInteger(NumberOfSections + C, True) = NumberOfSections Then
                        ' Ensure that the given pipe is used at least ones
                        SectionErrorData(NumberOfSections, C, MaxError_Cutoff, SectionsUsed, PctError)
                        If CBool(SectionsUsed <> vbNullString) Then
                            ' If the pipe is used then save the section numbers & percent errors
                            NumberSectionErrors = NumberSectionErrors + 1

                            ReDim Preserve SectionErrors(NumberSectionErrors)
                            If Err.Number <> 0 Then
                                Exit For
                            End If
                            ReDim Preserve SectionErrorValue(NumberSectionErrors)
                            ReDim Preserve NumSections(NumberSectionErrors)

                            SectionErrors(NumberSectionErrors) = SectionsUsed
                            SectionErrorValue(NumberSectionErrors) = PctError
                            ' A fractional count (count + C) is kept. The chosen row's value
                            ' becomes SelectedControllingPipeIdealNumSections.
                            NumSections(NumberSectionErrors) = NumberOfSections + C
                            ' save parameters to track between two different pipes
                            ' with same distance
                        End If
                    End If

                Next C

                If Err.Number <> 0 Then
                    Exit For
                End If

                If SearchCancelledByUser Then
                    Exit For
                End If


                If NumberSectionErrors = 0 Then
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    If Not LoadFlag Then
                        Message = "Could not find any sectioning combinations which satisfy the search criteria. Please change the search criteria and try again."
                        ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                    End If
                    If PFAEnabled Then
                        SimulationDuration_UC1.Sectioning = False
                    End If
                    FormCancelGlobal.Close()
                    InButtonSearch = False

                    Exit Sub
                End If


                ' must be sort by number of section then by error
                ReDim ComboSections(NumberSectionErrors)

                For c3 = 1 To NumberSectionErrors
                    ComboSections(c3) = c3
                Next c3
                CommonSort.SortSingleArrayWithIntegerAscending(SectionErrorValue, ComboSections, NumberSectionErrors)

                GRD_SearchOptions.AddItem(NumberOfSections & vbTab & SectionErrors(ComboSections(1)))

                'Add extra element in array to account for extra element in grid
                'list in GRD_SearchOptions_Click event.
                ReDim Preserve IdealNumberOfSectionsInControllingPipe(GRD_SearchOptions.Rows - 1)


                IdealNumberOfSectionsInControllingPipe(GRD_SearchOptions.Rows - 1) = NumSections(ComboSections(1))

                ' Identifies if the waveform maximum is larger than the pipes maximum allowable waveform
                If SectionErrorValue(1) > MaxError_Cutoff Then
                    For c2 = 0 To GRD_SearchOptions.Cols - 1
                        GRD_SearchOptions.Cell(CellPropertySettings.flexcpForeColor, GRD_SearchOptions.Rows - 1, c2) = System.Drawing.Color.Red
                    Next c2
                Else
                    ' Flickering the recommended option
                    If Not FlickeredID Then
                        FlickeredID = True ' End Flickering
                        ControllingPipeOffsetFromDefault = GRD_SearchOptions.Rows - 1

                    End If
                End If
            Next NumberOfSections

            ' Write out progress
            FORMMDI.displayStatus((ComponentData.ScenarioMgr.CurrentPathName))
        End If

        '-----------------------------------------------------------------------------------

        FormCancelGlobal.Close()

        ' Any error left set under resume-next is reported as a variance-range failure, and then
        ' no row is selected.
        If Err.Number <> 0 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            If Not LoadFlag Then
                Message = "Could not complete search because variance range is too large. Limit to smaller Maximum Percentage Variance and try again."
                ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
            If PFAEnabled Then
                SimulationDuration_UC1.Sectioning = False
            End If
            Exit Sub
        End If

        ' Rows found before the cancel stay and are still selected below.
        If SearchCancelledByUser Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            If Not LoadFlag Then
                Message = "Search canceled. Only partial results will be displayed."
                ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
        End If

        With GRD_SearchOptions

            If .Rows > 1 Then

                ' Row choice order: the first row within the cutoff; otherwise the
                ' starting-section row in PFA mode; otherwise row 1.
                If FlickeredID Then
                    .Row = ControllingPipeOffsetFromDefault
                Else
                    If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                        .Row = DetermineStartingSection()
                    Else
                        .Row = 1
                    End If
                End If

                ' Set Max number of sections
                SelectedControllingPipeIdealNumSections = IdealNumberOfSectionsInControllingPipe(.Row)

                ' Column 0 holds the section count written by AddItem.
                RowCounter = GRD_SearchOptions.TextMatrix(.Row, 0)
                SetRunTimeWarningLabelText(RowCounter)

                SelectGridRow()
                SimulationDuration_UC1.EnableDisableStopTime(True)

            Else
                .Col = 0
                .Row = 0
                SimulationDuration_UC1.EnableDisableStopTime(False)
            End If
        End With


        InButtonSearch = False


        If PFAEnabled Then
            SimulationDuration_UC1.Sectioning = False
        End If

        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    Private Sub PipeSectionForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        If eventArgs.Modifiers = Keys.Control And eventArgs.KeyCode = Keys.K Then
        ElseIf KeyCode = Keys.F1 Then
            BTN_Help_Click(BTN_Help, New System.EventArgs())
        End If
    End Sub
    Private Function FindControllingPipeIndex() As Integer
        Dim I As Integer
        Dim PipeLength As Single
        Dim PipeWavespeed As Single
        Dim PipeLowerTimeStep As Single

        Dim LowerTimestep As Single

        ' Initialize these values
        LowerTimestep = 1.0E+30

        ' Stays 0 when no included pipe has known wavespeed units.
        FindControllingPipeIndex = 0

        ' The controlling pipe is the included pipe with the shortest travel time, length over
        ' wavespeed. Example: 1000 ft at 4000 ft/s gives 0.25 s. Ties keep the lower index.
        For I = 1 To MaxPipeIndex
            If PipeObj(I).IncludeInSectioning Then
                If UnitsExist(PipeObj(I).WavespeedUnits) Then
                    PipeLength = PipeObj(I).LengthTotalFeet
                    ' Wavespeed is converted to ft/s so it matches LengthTotalFeet.
                    PipeWavespeed = PipeObj(I).Wavespeed * Convert_to_FPS(PipeObj(I).WavespeedUnits)

                    ' Determine timestep for variouse sectioning options
                    PipeLowerTimeStep = PipeLength / PipeWavespeed
                    If PipeLowerTimeStep < LowerTimestep Then
                        LowerTimestep = PipeLowerTimeStep
                        FindControllingPipeIndex = I
                    End If
                End If
            End If
        Next I
    End Function
    Private Sub BTN_SetAsDefault_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_SetAsDefault.Click
        'Storyboard Item: 5K.5.6
        'If No is selected by the user at the message box: 5K.5.6.5
        Dim Response As System.Windows.Forms.DialogResult
        Dim Message As String
        Dim SectioningDefaults As SectioningProperties

        Try
            Message = "Setting current window sectioning preferences as the default will erase all previous user default settings. Are you sure you want to change the user defaults?"
            ' Button2 makes No the default answer to this overwrite prompt.
            Response = ShowMessage(Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button2, Nothing, 0)
            If Response = System.Windows.Forms.DialogResult.Yes Then

                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                ' SectioningData is reassigned to the value it held before the transfer and write,
                ' so saving defaults leaves the working settings in place.
                SectioningDefaults = SectioningData

                Transfer_Sectioning_Data(False)
                Write_INI_Sectioning()

                SectioningData = SectioningDefaults

                Cursor.Current = System.Windows.Forms.Cursors.Default

            End If
        Catch ex As Exception
            ShowMessage(ex, Nothing, "")
        End Try
    End Sub
    Private Sub BTN_UserDefaults_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_UserDefaults.Click

        Dim SectioningPropertiesTemp As SectioningProperties
        Dim Response As Integer

        If EXE_Mode Then On Error Resume Next

        ' Check if AFTINI file exists, and if system components do not exist, then Read from one
        CheckINIFile(Response)
        ' -1 from CheckINIFile means the INI could not be used, so nothing is loaded.
        If Response = -1 Then
            Exit Sub
        End If

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        SectioningPropertiesTemp = SectioningData

        ' Defaults are read into SectioningData only long enough for Load_Sectioning_Data to put
        ' them into the controls. The earlier value is reassigned afterwards.
        Read_INI_Sectioning(SectioningData)

        Load_Sectioning_Data()

        SectioningData = SectioningPropertiesTemp

        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub PipeSectionForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' While LoadFlag is set the search shows no message boxes. Every exit below must clear it,
        ' or later searches would stay silent.
        LoadFlag = True
        If EXE_Mode Then On Error Resume Next
        'Call set the fonts for all the forms

        SetFonts(Me)
        SetFormStyles((Me), 0)

        FRM_AdvancedSettings.Visible = False

        ShowSectioningDetailsOrig = GeneralPref.ShowSectioningDetails

        ' Both branches run the same handler. With details on, the grid is hidden before the call.
        If GeneralPref.ShowSectioningDetails = False Then
            BTN_ShowSectionDetails_Click(BTN_ShowSectionDetails, New System.EventArgs())
        Else
            GRD_Sectioning.Visible = False
            BTN_ShowSectionDetails_Click(BTN_ShowSectionDetails, New System.EventArgs())
        End If

        If ShowStaggeredGrid = True Then
            FRM_GridType.Visible = True
        Else
            FRM_GridType.Visible = False
        End If

        If DemoType = 2 Then ChangePipeWaveSpeeds()
        TempSectioningData = SectioningData

        ' set up the grid
        SetupGrids()

        ' Checked first so that the pipe loops below always have at least one pipe.
        If MaxPipeIndex = 0 Then
            ShowSectioningUnavailable()
            LoadFlag = False
            Exit Sub
        End If

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            LBL_UCDisabled.Text = "Sectioning is not available while in Steady Only mode."
            ShowSectioningUnavailable()
            LoadFlag = False
            Exit Sub
        End If

        If Not IsFluidAllDefined() Then
            ShowSectioningUnavailable()
            LoadFlag = False
            Exit Sub
        End If

        Dim I As Integer
        Dim PipeDefined As Boolean
        Dim JctDefined As Boolean

        ' PipeDefined becomes True when any pipe is not Defined. JctDefined stays True only when
        ' every pipe is a junction connector. Either one blocks sectioning.
        PipeDefined = False
        JctDefined = True

        For I = 1 To MaxPipeIndex
            If Not PipeObj(I).Defined Then
                PipeDefined = True
            End If
            If Not PipeObj(I).isJctConnector Then
                JctDefined = False
            End If
        Next

        If PipeDefined Or JctDefined Then
            ' Only the all-connector case replaces the unavailable text; an undefined pipe keeps
            ' the existing label.
            If JctDefined Then
                LBL_UCDisabled.Text = "All of the pipes are modeled as Zero-Length Connectors. Cannot Section."
            End If
            ShowSectioningUnavailable()
            LoadFlag = False
            Exit Sub
        End If

        ' Syncs the range controls with the checkbox before the saved sectioning data is loaded
        ' into them.
        CHK_ShowDetailedSearchOpt_CheckedChanged((CHK_ShowDetailedSearchOpt), New System.EventArgs())
        Load_Sectioning_Data()

        JoinManager = New JoinPipes.JoinManager
        NumLumpPipes = JoinManager.GetNumberCombinableJunctions()

        ' Set Run Time Warning label to invisible
        ' and grays out the help button
        LBL_RunTimeWarning.Visible = False
        BTN_RuntimeWarningHelp.Visible = False

        If ComponentData.ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            LBL_ReadOnly.Visible = True
        End If


        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
            ' Set these values to what we originally found them as when this form was loaded
            OldTransientControlData = ComponentData.TransientControl
        Else
            'Hide the Max PFA Timestep label for RENVEVIA 5
            LBL_MaxPFATimeStep.Visible = False
            BTN_MaxPFATimeStepHelp.Visible = False
        End If

        Dim PipeNum As Integer

        For PipeNum = 1 To MaxPipeIndex
            ' Records each pipe's IncludeInSectioning flag in pipe order as it was at load time.
            IncludeInSectioningList.Add(PipeObj(PipeNum).IncludeInSectioning)
        Next PipeNum

        ArrangeForm()

        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then LoadPFAData()

        Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Cleared before the PFA labels are updated, so those updates run as after loading.
        LoadFlag = False

        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
            UpdateSimulationTimeLabels(True, False)
            UpdateFileSizeEstimation()
        End If

    End Sub
End Class
