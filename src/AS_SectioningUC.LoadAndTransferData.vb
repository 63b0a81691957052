' Moves the sectioning settings between the SectioningData record and this control's widgets in
' both directions, and scores a candidate section count. Load_Sectioning_Data fills the controls
' from SectioningData. It also recomputes the controlling pipe's section count from any stored
' time step. Transfer_Sectioning_Data runs the Leave validators directly and then writes the
' controls back into SectioningData, the per-pipe NSections and TransientControl. SectionErrorData
' turns a candidate section count into average and maximum rounding errors across pipes.
' ViaTimerLocal is shared state: it is set for the length of a transfer, and the Leave handlers
' read it to skip their magnitude checks.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Partial Friend Class AS_SectioningUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Must run after SectioningData and PipeObj are populated, because it indexes PipeObj with the
    ''' controlling pipe index it finds and reads every field of SectioningData.
    ''' </summary>
    Private Sub Load_Sectioning_Data()

        Dim ControllingPipeNumber As Integer

        With SectioningData

            'Find the ideal number of sections.

            ControllingPipeIndex = FindControllingPipeIndex()

            ' ControllingPipeIndex is a position in PipeObj, while Number is the pipe number shown
            ' to the user; only the number goes into the label.
            ControllingPipeNumber = PipeObj(ControllingPipeIndex).Number

            LBL_ControllingPipe.Text = CStr(ControllingPipeNumber)

            ' The combo is filled before its Text is assigned in either branch below.
            CommonControls.FillComboNumbers(CMB_MaxSections, 1, 10, 1, "", True)

            Select Case .ShowDetailedSearchOpt
                Case 1
                    CHK_ShowDetailedSearchOpt.Checked = True

                Case Else
                    CHK_ShowDetailedSearchOpt.Checked = False

            End Select

            ' Both branches copy MaxSections into the range box and the combo only when it is
            ' positive. The non-detailed branch also forces MinSections to 1 in the data itself,
            ' as Transfer_Sectioning_Data does.
            If CHK_ShowDetailedSearchOpt.Checked = True Then

                TXT_RangeMin.Text = CStr(.MinSections)

                If .MaxSections > 0 Then
                    TXT_RangeMax.Text = CStr(.MaxSections)
                End If

                If .MaxSections > 0 Then
                    CMB_MaxSections.Text = CStr(.MaxSections)
                End If

            Else

                .MinSections = 1

                If .MaxSections > 0 Then
                    CMB_MaxSections.Text = CStr(.MaxSections)
                End If

                TXT_RangeMin.Text = "1"

                If .MaxSections > 0 Then
                    TXT_RangeMax.Text = CStr(.MaxSections)
                End If

            End If


            ' This only acts when the stored option is gnDefaultError. The stored percentage is
            ' compared with each preset percentage using a tolerance of 0.99999. A match with the
            ' low or high preset switches the option to that preset, a match with the default
            ' preset keeps it, and anything else becomes a user value.
            If .MaxPercentageErrorOption = gnDefaultError And NearRealNumbers(.MaxPercentageError, gnLowErrorPCT, 0.99999) Then
                .MaxPercentageErrorOption = gnLowError
            ElseIf .MaxPercentageErrorOption = gnDefaultError And NearRealNumbers(.MaxPercentageError, gnDefaultErrorPCT, 0.99999) Then
                'Standard error is kept
            ElseIf .MaxPercentageErrorOption = gnDefaultError And NearRealNumbers(.MaxPercentageError, gnHighErrorPCT, 0.99999) Then
                .MaxPercentageErrorOption = gnHighError
            ElseIf .MaxPercentageErrorOption = gnDefaultError Then
                .MaxPercentageErrorOption = gnUserError
            End If

            Select Case .MaxPercentageErrorOption
                Case gnLowError
                    OPT_MaxError_Low.Checked = True

                Case gnDefaultError
                    OPT_MaxError_Standard.Checked = True

                Case gnHighError
                    OPT_MaxError_High.Checked = True

                Case gnUserError
                    OPT_MaxError_User.Checked = True

                    ' A user value of zero or less leaves the text box as it is.
                    If .MaxPercentageError > 0 Then
                        TXT_MaxError_User.Text = CStr(.MaxPercentageError)
                    End If

            End Select

            If .PercentBandwidth > 0 Then
                TXT_PctBandwidth.Text = CStr(.PercentBandwidth)

            End If

            If .PercentageIncrement > 0 Then
                TXT_PctIncrement.Text = CStr(.PercentageIncrement)

            End If

            'Load section is they exist and initiate the related boxes

            If .ControllingPipeIdealNumSections > 0 Then
                ' Sets NumberOfSectionsSelected only when a positive section count was stored;
                ' otherwise it keeps its existing value.
                NumberOfSectionsSelected = NearInteger(.ControllingPipeIdealNumSections, True)


            End If

            ' With a stored time step, the section count of the controlling pipe is rebuilt as
            ' length / time step / wave speed. For example, 1000 ft at 4000 ft/s with a 0.125 s
            ' step gives 1000 / 0.125 / 4000 = 2.000 sections.
            If .TimeStep > 0 Then

                LBL_TimeStep.Text = FormattedNumber(.TimeStep, 7, 7, 7)
                TimeStepSelected = .TimeStep

                Dim ControllingPipeLength As Single

                ControllingPipeLength = PipeObj(ControllingPipeIndex).LengthTotalFeet

                Dim WaveSpeedFPS As Single

                ' The wave speed is multiplied into feet per second so that its units match
                ' LengthTotalFeet.
                WaveSpeedFPS = PipeObj(ControllingPipeIndex).Wavespeed * Convert_to_FPS(PipeObj(ControllingPipeIndex).WavespeedUnits)

                SelectedControllingPipeIdealNumSections = ControllingPipeLength / TimeStepSelected / WaveSpeedFPS

                LBL_NumSections.Text = Format(SelectedControllingPipeIdealNumSections, "#####0.000")

                ' Runs only after TimeStepSelected and SelectedControllingPipeIdealNumSections
                ' have been set above.
                UpdateGrid()

            End If


            Select Case .SolutionGridType
                Case 0
                    OPT_GridType_Rectangular.Checked = True

                Case 1
                    OPT_GridType_Staggered.Checked = True

            End Select

            'Disable stop time when sectioning is done and multiple solutions exist
            If PFAEnabled Then
                ' Row 0 is the header row, so more than one row means the sectioning grid holds at
                ' least one pipe row.
                If GRD_Sectioning.Rows > 1 Then
                    SimulationDuration_UC1.EnableDisableStopTime(True)
                Else
                    SimulationDuration_UC1.EnableDisableStopTime(False)
                End If
            End If

        End With

    End Sub
    ''' <summary>
    ''' AllowableError is only read here, to build the penalty value. On return, SectionString holds
    ''' four tab-separated fields: average error %, maximum error %, the number of the worst pipe,
    ''' and the bandwidth. MaxError holds the maximum error as a percentage.
    ''' </summary>
    Private Sub SectionErrorData(ByRef PrimarySection As Integer, ByVal PrimaryErrorSize As Single, ByRef AllowableError As Single, ByRef SectionString As String, ByRef MaxError As Single)

        'PRIMARY SECTION IS PIPE WITH LARGEST LENGTH/WAVE SPEED WITH CURRENT UNITS

        Dim PipeNum As Integer
        Dim PipeLength As Single
        Dim WaveSpeedFPS As Single

        Dim TimeofPipe As Single

        ' Starts far above any real travel time so that the first included pipe replaces it. Only
        ' pipes that are included and have wave speed units take part.
        Dim TimeofSmallestPipe As Single = 1.0E+30
        Dim MaxPipeErrorNum As Integer = 0

        ' The -1 start lets the first pipe's error, which is never negative, replace it.
        MaxError = -1

        Dim NumSections As Integer
        Dim Bandwidth As Single
        Dim CurrError As Single

        Dim AvgError As Single = 0.0
        Dim NumPipes As Integer

        SectionString = ""

        'Find Bandwidth in Pipe with Smallest Time
        For PipeNum = 1 To MaxPipeIndex

            If PipeObj(PipeNum).IncludeInSectioning Then

                If UnitsExist(PipeObj(PipeNum).WavespeedUnits) Then

                    PipeLength = PipeObj(PipeNum).LengthTotalFeet
                    WaveSpeedFPS = PipeObj(PipeNum).Wavespeed * Convert_to_FPS(PipeObj(PipeNum).WavespeedUnits)
                    TimeofPipe = PipeLength / WaveSpeedFPS

                    If TimeofPipe < TimeofSmallestPipe Then TimeofSmallestPipe = TimeofPipe

                End If
            End If

        Next PipeNum

        ' Guards the division below. On this early exit SectionString stays empty and MaxError
        ' stays -1.
        If PrimarySection + PrimaryErrorSize = 0.0 Then
            Exit Sub
        End If

        ' The bandwidth is the time step that splits the shortest pipe into the candidate count.
        ' For example, a shortest travel time of 0.5 s with PrimarySection 4 and PrimaryErrorSize
        ' 0 gives 0.125 s.
        Bandwidth = TimeofSmallestPipe / (PrimarySection + PrimaryErrorSize)

        For PipeNum = 1 To MaxPipeIndex

            If PipeObj(PipeNum).IncludeInSectioning Then

                If UnitsExist(PipeObj(PipeNum).WavespeedUnits) Then

                    PipeLength = PipeObj(PipeNum).LengthTotalFeet
                    WaveSpeedFPS = PipeObj(PipeNum).Wavespeed * Convert_to_FPS(PipeObj(PipeNum).WavespeedUnits)
                    ' In this loop TimeofPipe holds a section count, not a time. For example, a
                    ' pipe with a 0.8 s travel time at a 0.125 s bandwidth gives 6.4 sections.
                    TimeofPipe = PipeLength / Bandwidth / WaveSpeedFPS

                    ' Both branches compute the same magnitude, |1 - n / TimeofPipe|, where n is
                    ' NearLong's result. If n is 6 for 6.4, the error is |1 - 6/6.4| = 0.0625. The
                    ' branches differ only in whether the even check takes its count from
                    ' NearInteger or from NearLong.
                    If NearLong(TimeofPipe, True) - TimeofPipe > 0 Then

                        CurrError = Math.Abs(1 - NearLong(TimeofPipe, True) / TimeofPipe)

                        If OPT_GridType_Staggered.Checked Then
                            'ensure number of sections for pipe is even #
                            NumSections = NearInteger(TimeofPipe, True)
                            ' The staggered grid needs an even section count in every pipe. An odd
                            ' count sets the error to ten times the allowable error, so this
                            ' pipe's error exceeds the limit.
                            If IsEvenNumber(NumSections) = False Then CurrError = AllowableError * 10
                        End If
                    Else
                        CurrError = Math.Abs(NearLong(TimeofPipe, True) / TimeofPipe - 1)

                        If OPT_GridType_Staggered.Checked Then
                            'ensure number of sections for pipe is even #
                            NumSections = NearLong(TimeofPipe, True)
                            If IsEvenNumber(NumSections) = False Then CurrError = AllowableError * 10 'Set error=allowable error to kick out of combination.
                        End If

                    End If

                    ' Uses a strict comparison, so on a tie the earlier pipe keeps the worst-pipe
                    ' number.
                    If CurrError > MaxError Then

                        MaxError = CurrError
                        MaxPipeErrorNum = PipeObj(PipeNum).Number

                    End If

                    AvgError += CurrError
                    NumPipes += 1

                End If
            End If

        Next PipeNum

        ' Converts the fractions to percentages. The average is taken over the pipes counted in
        ' the loop, so 0.0625 becomes 6.25.
        AvgError = 100 * AvgError / NumPipes
        MaxError *= 100


        SectionString = Format(AvgError, "####0.0#") & vbTab & Format(MaxError, "####0.0#") & vbTab & MaxPipeErrorNum & vbTab & Format(Bandwidth, "###0.000000")



    End Sub

    ''' <summary>
    ''' Every return path gives True. ViaTimer is kept in ViaTimerLocal so that the Leave handlers
    ''' called below skip their magnitude prompts; it is cleared again before the normal return.
    ''' </summary>
    Friend Function Transfer_Sectioning_Data(Optional ByVal ViaTimer As Boolean = False) As Boolean

        If UCDisabled Then Return True

        ViaTimerLocal = ViaTimer

        ' The Leave handlers are called directly so that the text is validated before it is read.
        ' Detailed mode validates the two range boxes; otherwise only the combo is validated.
        If CHK_ShowDetailedSearchOpt.Checked Then
            TXT_RangeMax_Leave(TXT_RangeMax, New System.EventArgs())
            TXT_RangeMin_Leave(TXT_RangeMin, New System.EventArgs())
        Else
            CMB_MaxSections_Leave(CMB_MaxSections, New System.EventArgs())
        End If
        TXT_MaxError_User_Leave(TXT_MaxError_User, New System.EventArgs())
        TXT_PctBandwidth_Leave(TXT_PctBandwidth, New System.EventArgs())
        TXT_PctIncrement_Leave(TXT_PctIncrement, New System.EventArgs())

        'Transfer GUI properties to memory

        Dim Jct As Integer
        Dim i As Integer
        Dim SOK As Boolean

        With SectioningData

            ' Detailed mode takes both limits from the range boxes. Otherwise MinSections is fixed
            ' at 1 and the maximum comes from the combo.
            If CHK_ShowDetailedSearchOpt.Checked Then
                .ShowDetailedSearchOpt = 1
                .MinSections = CInt(CLong(TXT_RangeMin.Text, False))
                .MaxSections = CInt(CLong(TXT_RangeMax.Text, False))

            Else
                .ShowDetailedSearchOpt = 0
                .MinSections = 1
                .MaxSections = CInt(CLong(CMB_MaxSections.Text, False))


            End If


            ' A preset option overwrites the percentage with that preset's constant. A user option
            ' with an empty text box falls back to the default option and the default percentage.
            Select Case GetOption(FRM_AllowableError, -1)

                Case gnLowError
                    .MaxPercentageErrorOption = gnLowError
                    .MaxPercentageError = gnLowErrorPCT

                Case gnDefaultError
                    .MaxPercentageErrorOption = gnDefaultError
                    .MaxPercentageError = gnDefaultErrorPCT

                Case gnHighError
                    .MaxPercentageErrorOption = gnHighError
                    .MaxPercentageError = gnHighErrorPCT


                Case gnUserError
                    If Not String.IsNullOrEmpty(TXT_MaxError_User.Text) Then
                        .MaxPercentageErrorOption = gnUserError
                        .MaxPercentageError = CSingle(TXT_MaxError_User.Text, False, False)
                    Else
                        .MaxPercentageErrorOption = gnDefaultError
                        .MaxPercentageError = gnDefaultErrorPCT
                    End If


            End Select

            .PercentBandwidth = CSingle(TXT_PctBandwidth.Text, False, False)
            .PercentageIncrement = CSingle(TXT_PctIncrement.Text, False, False)

            ' The selected section count and time step come from the last load, the search grid
            ' click, or other code in this class, not from a text box.
            .ControllingPipeIdealNumSections = SelectedControllingPipeIdealNumSections


            .TimeStep = TimeStepSelected
            .TimeStep = CSng(CStr(.TimeStep))

            'Set SolutionGridType
            .SolutionGridType = GetOption(FRM_GridType, -1)

            ' The radio buttons override the value from GetOption. If neither is checked, the
            ' GetOption value stays.
            If OPT_GridType_Rectangular.Checked Then
                .SolutionGridType = 0
            ElseIf OPT_GridType_Staggered.Checked Then
                .SolutionGridType = 1

            End If

            'Restrict access when Staggered solution grid is not allowed
            If Not ShowStaggeredGrid Then
                ' This override comes last, so without the staggered grid the type is always
                ' rectangular, whatever the buttons show.
                .SolutionGridType = CodeBase.AnalysisSetup.SolutionGridType.Rectangular '0
            End If


            ' The time step is pushed into TransientControl, in seconds, only when pfaAccess is
            ' something other than pfaAccessUse.
            If Not FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                TransientControl.TimeStep = .TimeStep
                TransientControl.TimeStepSeconds = .TimeStep
                TransientControl.TimeStepUnits = "seconds"
            End If

            With GRD_Sectioning

                ' The loop starts at 1 to skip the header. Column 0 holds a tag that maps to a
                ' PipeObj index. The section count is read from column 5 when
                ' IncludeInSectiontioningColumn is 1, and from column 4 otherwise. Junction
                ' connectors always get 1 section.
                For i = 1 To .Rows - 1

                    Jct = PipeIndexFromTag(CInt(.TextMatrix(i, 0)))

                    If PipeObj(Jct).isJctConnector Then

                        PipeObj(Jct).NSections = 1

                    Else

                        If IncludeInSectiontioningColumn = 1 Then
                            PipeObj(Jct).NSections = CInt(CLong(.TextMatrix(i, 5), False))
                        Else
                            PipeObj(Jct).NSections = CInt(CLong(.TextMatrix(i, 4), False))
                        End If

                    End If

                Next i

            End With

            ' SOK is true only if every pipe has sections and neither the selected time step nor
            ' the selected section count parses to zero. The result is stored in FORMMDI(8).
            SOK = True

            'ReSet PipeSectioningStatus
            If AllPipesHaveSections() = False Then SOK = False

            If CSingle(CStr(TimeStepSelected), False, False) = 0.0 Then SOK = False

            If CSingle(CStr(NumberOfSectionsSelected), False, False) = 0.0 Then SOK = False

            FORMMDI(8) = SOK


            'Transfer properties to transient

            If TransientData_.Status(AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) = CodeBase.AnalysisSetup.Status.Defined Then

                With TransientControl
                    If SectioningData.TimeStep > 0 Then
                        ' The total step count is (stop - start) / time step, passed through
                        ' NearLong. For example, 0 to 10 s at 0.125 s gives 80 steps. The
                        ' transient output sections of each pipe are then set up again; with no
                        ' time step the total is 0.
                        .TotalTimeSteps = NearLong((.StopTimeSeconds - .StartTimeSeconds) / SectioningData.TimeStep, False)
                        For i = 1 To MaxPipeIndex
                            PipeObj(i).SetupTransOutSections()
                        Next
                    Else
                        .TotalTimeSteps = 0
                    End If

                End With

            End If

            ' Under a staggered grid, a Constant output frequency is switched to User.
            If SectioningData.SolutionGridType = CodeBase.AnalysisSetup.SolutionGridType.Staggered And TransientControl.Frequency = OutputFrequency.Constant Then
                TransientControl.Frequency = OutputFrequency.User
            End If

            ' The INI file is written only when the preference differs from its original value.
            If ShowSectioningDetailsOrig <> GeneralPref.ShowSectioningDetails Then
                Call Write_INI_ShowSectioningDetails()

            End If

            ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput

            ' Both data objects are synced after every field above has been written.
            SectioningData_.SyncInternalData()
            TransientData_.SyncInternalData()

            ViaTimerLocal = False

            Return True

        End With

    End Function

    ''' <summary>
    ''' Only data rows that are not hidden react. The row number indexes
    ''' IdealNumberOfSectionsInControllingPipe, and column 0 of the same row supplies the section
    ''' count for the warning.
    ''' </summary>
    Private Sub GRD_SearchOptions_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GRD_SearchOptions.MouseUp

        If GRD_SearchOptions.Row > 0 Then
            If Not GRD_SearchOptions.RowHidden(GRD_SearchOptions.Row) Then 'Manifold search
                SelectedControllingPipeIdealNumSections = IdealNumberOfSectionsInControllingPipe(GRD_SearchOptions.Row)
                SetRunTimeWarningLabelText(CInt(GRD_SearchOptions.TextMatrix(GRD_SearchOptions.Row, 0)))
                SelectGridRow()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Run time is treated as scaling with the square of the section count. In pfaAccessUse mode
    ''' the reference is the first visible search-option row; otherwise it is 1 section. For
    ''' example, 6 sections against a reference of 3 gives 36 / 9 = 4.0.
    ''' </summary>
    Private Sub SetRunTimeWarningLabelText(ByRef SectionsInControllingPipe As Integer)

        Dim Count As Integer = 1
        Dim NumSectionInNextSearchOption As Integer
        Dim ExcessRunTimeFactor As Single

        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
            ' The scan starts at row 1, past the header. If every row is hidden the method returns
            ' and leaves the label as it was.
            Do While GRD_SearchOptions.RowHidden(Count)
                Count += 1
                If Count > GRD_SearchOptions.Rows - 1 Then Exit Sub
            Loop

            NumSectionInNextSearchOption = CInteger(GRD_SearchOptions.TextMatrix(Count, 0), False)

            If SectionsInControllingPipe > NumSectionInNextSearchOption Then
                If NumSectionInNextSearchOption = 1 Then
                    LBL_RunTimeWarning.Text = "Choosing " & SectionsInControllingPipe & " sections will result in a run time that is " & Math.Pow(SectionsInControllingPipe, 2) & " times longer than with 1 section."
                Else

                    ExcessRunTimeFactor = (SectionsInControllingPipe ^ 2) / NumSectionInNextSearchOption ^ 2
                    LBL_RunTimeWarning.Text = "Choosing " & SectionsInControllingPipe & " sections will result in a run time that is " & FormatNumber(ExcessRunTimeFactor, 1) & " times longer than with " & NumSectionInNextSearchOption & " sections."
                End If
                LBL_RunTimeWarning.Visible = True
                BTN_RuntimeWarningHelp.Visible = True
            Else
                LBL_RunTimeWarning.Visible = False
                BTN_RuntimeWarningHelp.Visible = False
            End If
        Else
            If SectionsInControllingPipe > 1 Then
                LBL_RunTimeWarning.Text = "Choosing " & SectionsInControllingPipe & " sections will result in a run time that is " & Math.Pow(SectionsInControllingPipe, 2) & " times longer than with 1 section."
                LBL_RunTimeWarning.Visible = True
                BTN_RuntimeWarningHelp.Visible = True
            Else
                LBL_RunTimeWarning.Visible = False
                BTN_RuntimeWarningHelp.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty box is not checked. During a timer transfer the magnitude check is skipped, so
    ''' iError stays False. A failed check clears CloseFormFlag.
    ''' </summary>
    Private Sub TXT_PctBandwidth_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_PctBandwidth.Leave

        Dim iError As Boolean = False

        If Not String.IsNullOrEmpty(TXT_PctBandwidth.Text) Then

            If Not ViaTimerLocal Then

                CheckParameterMagnitude(TXT_PctBandwidth, "Search Bandwidth", 0, magnitudeValueTypeEnum.type_greaterThan_or_equal_to, 0, magnitudeValueTypeEnum.type_blank, iError, False)
            End If

            If iError Then CloseFormFlag = False


        End If

    End Sub

    ''' <summary>
    ''' Any change to the increment makes the earlier search results stale. Both grids are cut back
    ''' to the header row, the results are blanked and Search is re-enabled; the button only flashes
    ''' when the change does not happen while loading.
    ''' </summary>
    Private Sub TXT_PctIncrement_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_PctIncrement.TextChanged
        GRD_SearchOptions.Rows = 1
        GRD_Sectioning.Rows = 1
        LBL_NumSections.Text = ""
        LBL_TimeStep.Text = ""
        BTN_Search.Enabled = True
        If LoadFlag = False Then Call ButtonFlash(True)
    End Sub

    ''' <summary>
    ''' Follows the same rules as the bandwidth handler: blank text is skipped, the check is skipped
    ''' during a timer transfer, and a failure clears CloseFormFlag.
    ''' </summary>
    Private Sub TXT_PctIncrement_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_PctIncrement.Leave

        Dim iError As Boolean = False

        If Not String.IsNullOrEmpty(TXT_PctIncrement.Text) Then

            If Not ViaTimerLocal Then

                CheckParameterMagnitude(TXT_PctIncrement, "Pct. Increment", 0, magnitudeValueTypeEnum.type_greaterThan_or_equal_to, 0, magnitudeValueTypeEnum.type_blank, iError, False)
            End If

            If iError Then CloseFormFlag = False


        End If

    End Sub

End Class
