' Builds and refreshes the two results grids of the pipe sectioning control and reacts to the
' search options. UpdateGrid takes the time step from CalcTimeStep, computes each pipe's ideal and
' integer section counts, variance, modified wavespeed and B value, and writes one row per pipe
' into GRD_Sectioning in sorted pipe order. SelectGridRow copies the chosen GRD_SearchOptions row
' into shared fields before calling UpdateGrid, because CalcTimeStep reads those fields.
' SetupGrids and UpdateGrid choose the same column layout, and IncludeInSectiontioningColumn
' shifts every data column by one when the check box column is shown. The option and text handlers
' empty both grids and the labels, then call ButtonFlash so the timer blinks the search button.
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class AS_SectioningUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Values are stored by pipe index p, but each row's text is built by display position c in
    ''' PipeNumberString, one tab-separated column per pass. After the sort, PipeSortIndex(c) maps
    ''' position c back to p.
    ''' </summary>
    Private Sub UpdateGrid()

        ' Arrays run from 0 to MaxPipeIndex and index 0 is never filled; every loop runs from 1.
        ' Zero-length connectors also leave their entries at zero.
        Dim PipeWavespeed(MaxPipeIndex) As Double
        Dim TotalLength(MaxPipeIndex) As Double
        Dim PipeDiameterFeet(MaxPipeIndex) As Single
        Dim PipeArea(MaxPipeIndex) As Single
        Dim TimeStepFinal(MaxPipeIndex) As Double
        Dim TimeStepVariance As Single
        Dim NumSectionsFinal(MaxPipeIndex) As Double
        Dim Variance As Single
        Dim ModifiedWavespeed(MaxPipeIndex) As Double
        Dim m(MaxPipeIndex) As Double
        Dim Slug(MaxPipeIndex) As Double
        Dim slugMassLbm(MaxPipeIndex) As Double
        Dim DiameterDisplay(MaxPipeIndex) As Single
        Dim AreaDisplay(MaxPipeIndex) As Single
        Dim LengthDisplay(MaxPipeIndex) As Double
        Dim WavespeedDisplay(MaxPipeIndex) As Double
        Dim ModifiedWavespeedDisplay(MaxPipeIndex) As Double
        Dim PipeNumberString(MaxPipeIndex) As String
        Dim Temp1 As Single
        Dim PipeSortIndex(1) As Integer
        Dim p As Integer
        Dim c As Integer
        Dim r As Integer
        Dim Maxval As Single
        Dim Minval As Single

        With GRD_Sectioning

            ' r - 1 equals MaxPipeIndex, so the final row-adding loop covers every pipe.
            r = MaxPipeIndex + 1

            ' This must match SetupGrids. Either 9 columns with a check box in column 1, or 8
            ' without it. Setting Rows to 1 keeps only the header row, so rows from an earlier run
            ' are removed before new ones are added.
            If ComponentData.SectioningData.ShowIncludePipe = 1 Or FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                .Rows = 1
                .Cols = 9
                IncludeInSectiontioningColumn = 1
            Else
                .Rows = 1
                .Cols = 8
                IncludeInSectiontioningColumn = 0
            End If


            'Calculate the time step
            TimeStepVariance = CalcTimeStep()

            'Populate the grid
            'Sort the pipes
            CommonSort.SortedObjects(objtypesEnum.objtypePipe, sortsetEnum.sortsetAll, MaxPipeIndex, PipeSortIndex, 0)


            ' Calculations stay in feet and seconds. Only the Display arrays are converted to the
            ' preferred units, and those are used only for the grid text.
            For p = 1 To MaxPipeIndex

                If PipeObj(p).isJctConnector = False Then
                    TotalLength(p) = PipeObj(p).LengthTotalFeet
                    PipeDiameterFeet(p) = PipeObj(p).IDFeet(diaChangeEnum.diaSolverReduced)
                    ' 0.785398175 is pi/4, so this is the area of a circle, pi*D^2/4, from the
                    ' reduced inside diameter.
                    PipeArea(p) = 0.785398175 * PipeDiameterFeet(p) ^ 2
                    PipeWavespeed(p) = PipeObj(p).Wavespeed * Convert_to_FPS(PipeObj(p).WavespeedUnits)

                    ' The ideal section count B is the wave travel time divided by the time step.
                    ' For example, L = 1000 ft, a = 4000 ft/s and dt = 0.025 s give 0.25 s / 0.025
                    ' s = 10 sections.
                    TimeStepFinal(p) = (TotalLength(p) / PipeWavespeed(p)) / TimeStepVariance
                    Variance = Math.Abs((NearLong(TimeStepFinal(p), True) - TimeStepFinal(p)) / TimeStepFinal(p))
                    NumSectionsFinal(p) = NearLong(TimeStepFinal(p), True)
                    ' A short pipe whose ideal count rounds to 0 still gets one section, so the N
                    ' values later used as divisors are never zero.
                    If NumSectionsFinal(p) = 0 Then NumSectionsFinal(p) = 1.0#

                    ' Each GetConversionFactor call uses the same index as the PreferredUnits
                    ' entry it converts into: 0 for length, 10 for diameter, 1 for area and 3 for
                    ' wavespeed.
                    LengthDisplay(p) = TotalLength(p) * GetConversionFactor(0, "feet", ComponentData.ParameterData.PreferredUnits(0))

                    DiameterDisplay(p) = PipeDiameterFeet(p) * GetConversionFactor(10, "feet", ComponentData.ParameterData.PreferredUnits(10))

                    AreaDisplay(p) = PipeArea(p) * GetConversionFactor(1, "feet2", ComponentData.ParameterData.PreferredUnits(1))

                    WavespeedDisplay(p) = PipeWavespeed(p) * GetConversionFactor(3, "feet/sec", ComponentData.ParameterData.PreferredUnits(3))

                End If

            Next p

            'Format the output


            'Display the pipe lengths
            Minval = 1.0
            ' The column's overall range goes into Temp1 and Maxval, and the loop below passes
            ' both to FormattedNumber, so every value in a column is formatted against the same
            ' range.
            Call Find_MaxMin_AbsoluteValues_In_Array(LengthDisplay, (MaxPipeIndex), Temp1, Maxval)

            For c = 1 To MaxPipeIndex
                p = PipeSortIndex(c)
                ' When the check box column is present, the leading tab leaves column 1 empty for
                ' the check box. Length then lands in column 2, matching the header offset in
                ' SetupGrids.
                If IncludeInSectiontioningColumn = 1 Then
                    PipeNumberString(c) = vbTab & PipeNumberString(c) & FormattedNumber(LengthDisplay(p), Temp1, Maxval, ComponentData.OutputData.Digits) & vbTab
                Else
                    PipeNumberString(c) = PipeNumberString(c) & FormattedNumber(LengthDisplay(p), Temp1, Maxval, ComponentData.OutputData.Digits) & vbTab
                End If
            Next c

            'Display the wavespeeds
            Minval = 1.0
            Call Find_MaxMin_AbsoluteValues_In_Array(WavespeedDisplay, (MaxPipeIndex), Temp1, Maxval)

            For c = 1 To MaxPipeIndex
                p = PipeSortIndex(c)
                PipeNumberString(c) = PipeNumberString(c) & FormattedNumber(WavespeedDisplay(p), Temp1, Maxval, ComponentData.OutputData.Digits) & vbTab
            Next c

            'Display the ideal # of sections (B)
            Call Find_MaxMin_AbsoluteValues_In_Array(TimeStepFinal, (MaxPipeIndex), Temp1, Maxval)

            For c = 1 To MaxPipeIndex
                p = PipeSortIndex(c)
                ' This column shows the unrounded B, so the rounding error stays visible next to
                ' the integer count.
                PipeNumberString(c) = PipeNumberString(c) & FormattedNumber(TimeStepFinal(p), Temp1, Maxval, ComponentData.OutputData.Digits) & vbTab
            Next c

            'Display the rounded # of sections
            For c = 1 To MaxPipeIndex
                p = PipeSortIndex(c)
                ' The integer section count uses a format with no decimals.
                PipeNumberString(c) = PipeNumberString(c) & Format(NumSectionsFinal(p), "########0") & vbTab
            Next c

            'Variance (%) = 100 * (N - B)/B
            For c = 1 To MaxPipeIndex
                p = PipeSortIndex(c)
                ' Example: B = 10.4 and N = 10 give 100 * (-0.4 / 10.4) = -3.846. A negative value
                ' means the pipe was rounded down.
                Variance = 100 * ((NumSectionsFinal(p) - TimeStepFinal(p)) / TimeStepFinal(p))
                PipeNumberString(c) = PipeNumberString(c) & Format(Variance, "###0.000") & vbTab
            Next c


            'Modified Wavespeed = (L/N)/dt
            For p = 1 To MaxPipeIndex

                ' The modified wavespeed a' = (L/N)/dt makes each section exactly one time step
                ' long. For example, 1000 ft / 10 / 0.025 s = 4000 ft/s.
                If PipeObj(p).isJctConnector = False Then
                    If TimeStepVariance > 0 And NumSectionsFinal(p) > 0 Then
                        ModifiedWavespeed(p) = (TotalLength(p) / NumSectionsFinal(p)) / TimeStepVariance

                        ModifiedWavespeedDisplay(p) = ModifiedWavespeed(p) * GetConversionFactor(3, "feet/sec", ComponentData.ParameterData.PreferredUnits(3))

                    Else
                        ' If dt or N is not positive, the routine stops here. The grid keeps only
                        ' its header row, because no rows have been added yet and the resize and
                        ' file-size update below are skipped.
                        Exit Sub
                    End If
                End If

            Next

            Call Find_MaxMin_AbsoluteValues_In_Array(ModifiedWavespeedDisplay, (MaxPipeIndex), Temp1, Maxval)

            For c = 1 To MaxPipeIndex
                p = PipeSortIndex(c)
                PipeNumberString(c) = PipeNumberString(c) & FormattedNumber(ModifiedWavespeedDisplay(p), Temp1, Maxval, ComponentData.OutputData.Digits) & vbTab
            Next c

            'Form the parameter B from the modified wavespeed and the pipe area
            For p = 1 To MaxPipeIndex

                ' This divides by the pipe object's own reduced area, not the locally computed
                ' PipeArea. Connectors have a zero ModifiedWavespeed here, but their row shows N/A
                ' anyway.
                m(p) = ModifiedWavespeed(p) / PipeObj(p).Area(diaChangeEnum.diaSolverReduced)
                Slug(p) = m(p) * pCon
                ' B is converted into preferred pressure units per preferred mass-flow units,
                ' matching the header built in SetupGrids from units 12 and 5.
                slugMassLbm(p) = (Slug(p) * ConvertPressure(1, "psia", ComponentData.ParameterData.PreferredUnits(12), -1) / GetConversionFactor(5, "lbm/sec", ComponentData.ParameterData.PreferredUnits(5)))

            Next p

            Call Find_MaxMin_AbsoluteValues_In_Array(slugMassLbm, (MaxPipeIndex), Temp1, Maxval)

            For c = 1 To MaxPipeIndex
                p = PipeSortIndex(c)
                PipeNumberString(c) = PipeNumberString(c) & FormattedNumber(slugMassLbm(p), Temp1, Maxval, ComponentData.OutputData.Digits) & vbTab
            Next c

            ' Rows are appended in display order after the single header row, so the row just
            ' added always has index c. The Cell calls below rely on this.
            For c = 1 To r - 1
                If PipeObj(PipeSortIndex(c)).isJctConnector = True Then
                    ' Free merging with MergeRow lets the identical adjacent N/A cells of a
                    ' connector row show as a single span.
                    GRD_Sectioning.MergeCells = MergeSettings.flexMergeFree
                    GRD_Sectioning.AddItem(PipeObj(PipeSortIndex(c)).Number & vbTab & "N/A (Zero-Length Connector)" & vbTab & "N/A (Zero-Length Connector)" & vbTab & _
                             "N/A (Zero-Length Connector)" & vbTab & "N/A (Zero-Length Connector)" & vbTab & "N/A (Zero-Length Connector)" & vbTab & _
                             "N/A (Zero-Length Connector)" & vbTab & "N/A (Zero-Length Connector)" & vbTab & "N/A (Zero-Length Connector)")
                    GRD_Sectioning.Cell(CellPropertySettings.flexcpAlignment, c, 1, c, GRD_Sectioning.Cols - 1) = AlignmentSettings.flexAlignCenterCenter
                    GRD_Sectioning.Cell(CellPropertySettings.flexcpBackColor, c, 1, c, GRD_Sectioning.Cols - 1) = System.Drawing.SystemColors.ControlLight
                    GRD_Sectioning.MergeRow(c) = True
                    ' RowData keeps the pipe index on each row, so a grid row can be mapped back
                    ' to its pipe whatever the sort order.
                    .RowData(.Rows - 1) = PipeSortIndex(c)
                Else
                    .AddItem(PipeObj(PipeSortIndex(c)).Number & vbTab & PipeNumberString(c))
                    .RowData(.Rows - 1) = PipeSortIndex(c)
                    If IncludeInSectiontioningColumn = 1 Then
                        ' Pipes not included in sectioning are unchecked, and their whole row is
                        ' shaded light gray.
                        If PipeObj(PipeSortIndex(c)).IncludeInSectioning = True Then
                            .Cell(CellPropertySettings.flexcpChecked, c, 1) = CellCheckedSettings.flexChecked
                        Else
                            .Cell(CellPropertySettings.flexcpChecked, c, 1) = CellCheckedSettings.flexUnchecked
                            .Cell(CellPropertySettings.flexcpBackColor, c, 1, c, .Cols - 1) = Color.LightGray
                        End If
                        GRD_Sectioning.Cell(CellPropertySettings.flexcpPictureAlignment, c, 1) = AlignmentSettings.flexAlignCenterCenter
                    End If
                End If
            Next

            ' Column widths are resized only after all rows exist, so they fit the new content.
            SizeGridGeneric(GRD_Sectioning, 10, 0, False, False)
            If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                UpdateFileSizeEstimation()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Returns a two-line header for data columns 1 to 7. Columns 3 and 4 ignore Units, an empty or
    ''' null Units gives "()", and an Index outside 1 to 7 returns the unassigned string.
    ''' </summary>
    Function SectioningGridHeader(ByRef Index As Integer, ByRef Units As String) As String
        Dim sTemp1 As String
        Dim sTemp2 As String

        If String.IsNullOrEmpty(Units) Then
            sTemp2 = ""
        Else
            sTemp2 = Units
        End If

        Select Case Index
            Case 1
                sTemp1 = "Length" & vbCrLf & "(" & sTemp2.Trim & ")"
            Case 2
                sTemp1 = "Wavespeed" & vbCrLf & "(" & sTemp2.Trim & ")"
            Case 3
                sTemp1 = "Ideal # of" & vbCrLf & "Sections"
            Case 4
                sTemp1 = "Actual # of" & vbCrLf & "Sections"
            Case 5
                sTemp1 = "Error" & vbCrLf & "(" & sTemp2.Trim & ")"
            Case 6
                sTemp1 = "Mod. Wave" & vbCrLf & "Speed (" & sTemp2.Trim & ")"
            Case 7
                sTemp1 = "B" & vbCrLf & "(" & sTemp2.Trim & ")"
        End Select

        Return sTemp1
    End Function

    ''' <summary>
    ''' Writes the header rows of both grids. GRD_Sectioning uses the same layout test as
    ''' UpdateGrid, so headers and row data stay aligned.
    ''' </summary>
    Private Sub SetupGrids()

        Dim c As Integer

        'Setup the grid settings
        With GRD_Sectioning

            If ComponentData.SectioningData.ShowIncludePipe = 1 Or FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                .Rows = 1
                .Cols = 9
                IncludeInSectiontioningColumn = 1
            Else
                .Rows = 1
                .Cols = 8
                IncludeInSectiontioningColumn = 0
            End If

            ' Height 30 leaves room for the two-line headers.
            .RowHeight(0) = 30
            .TextMatrix(0, 0) = "Pipe"

            If IncludeInSectiontioningColumn = 1 Then
                .TextMatrix(0, 1) = "Consider" & vbCrLf & "Variance"
            End If

            ' Every data header is offset by IncludeInSectiontioningColumn (0 or 1), the same
            ' shift UpdateGrid applies to row data with its leading tab.
            .TextMatrix(0, 1 + IncludeInSectiontioningColumn) = "Length" & vbCrLf & "(" & GetPreferredUnitDisplayName(0) & ")"
            .TextMatrix(0, 2 + IncludeInSectiontioningColumn) = "Wavespeed" & vbCrLf & "(" & GetPreferredUnitDisplayName(3) & ")"
            .TextMatrix(0, 3 + IncludeInSectiontioningColumn) = "Ideal # of" & vbCrLf & "Sections"
            .TextMatrix(0, 4 + IncludeInSectiontioningColumn) = "Integer # of" & vbCrLf & "Sections"
            .TextMatrix(0, 5 + IncludeInSectiontioningColumn) = "Variance" & vbCrLf & "(" & GetCustomDisplayUnit(22, "Percent") & ")"
            .TextMatrix(0, 6 + IncludeInSectiontioningColumn) = "Modified Wave-" & vbCrLf & "Speed (" & GetPreferredUnitDisplayName(3) & ")"
            .TextMatrix(0, 7 + IncludeInSectiontioningColumn) = "B (" & GetPreferredUnitDisplayName(12) & " per " & vbCrLf & "(" & GetPreferredUnitDisplayName(5) & "))"
            SizeGridGeneric(GRD_Sectioning, 10, 0, False, False)
            For c = 0 To .Cols - 1
                .FixedAlignment(c) = AlignmentSettings.flexAlignCenterCenter
            Next c
            .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
        End With

        'Populate the grid options
        'Setup the grid settings
        With GRD_SearchOptions
            ' GRD_SearchOptions has five columns. SelectGridRow reads column 0 of the chosen row
            ' back as the number of sections selected.
            .Cols = 5
            .RowHeight(0) = 30
            .Rows = 1
            .TextMatrix(0, 0) = "Sections in" & vbCrLf & "Controlling" & vbCrLf & "Pipe"
            .TextMatrix(0, 1) = "Average" & vbCrLf & "Variance" & vbCrLf & "(" & GetCustomDisplayUnit(22, "Percent") & ")"
            .TextMatrix(0, 2) = "Maximum" & vbCrLf & "Variance" & vbCrLf & "(" & GetCustomDisplayUnit(22, "Percent") & ")"
            .TextMatrix(0, 3) = "Pipe with" & vbCrLf & "Maximum" & vbCrLf & "Variance"
            .TextMatrix(0, 4) = "Time" & vbCrLf & "Step" & vbCrLf & "(" & GetCustomDisplayUnit(24, "Seconds") & ")"
            SizeGridGeneric(GRD_SearchOptions, 10, 0, False, False)
            For c = 0 To .Cols - 1
                .FixedAlignment(c) = AlignmentSettings.flexAlignCenterCenter
            Next c
            .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
        End With


    End Sub

    ''' <summary>
    ''' Returns the time step dt = (L/a)/N for the controlling pipe, where N is
    ''' SelectedControllingPipeIdealNumSections. For example, 2000 ft at 4000 ft/s with N = 20 gives
    ''' 0.5 s / 20 = 0.025 s. If N or the wavespeed is not positive, the Single keeps its default
    ''' value and 0 is returned.
    ''' </summary>
    Private Function CalcTimeStep() As Single

        Dim CalculatedTimeStep As Single
        Dim IdealNumberofSections As Single
        Dim CalculatedPipeLength As Single
        Dim CalculatedPipeWavespeed As Single

        'Calculate the value of the time step
        IdealNumberofSections = SelectedControllingPipeIdealNumSections

        CalculatedPipeLength = PipeObj(ControllingPipeIndex).LengthTotalFeet
        CalculatedPipeWavespeed = PipeObj(ControllingPipeIndex).Wavespeed * Convert_to_FPS(PipeObj(ControllingPipeIndex).WavespeedUnits)

        If IdealNumberofSections > 0 And CalculatedPipeWavespeed > 0 Then
            CalculatedTimeStep = (CalculatedPipeLength / CalculatedPipeWavespeed) / IdealNumberofSections
        Else
        End If

        Return CalculatedTimeStep

    End Function

    Private Sub SelectGridRow()

        Dim varLength As Single
        Dim varWavespeed As Single

        'This procedure selects a row from the grid and loads the values into the labels.
        With GRD_SearchOptions
            ' Row 0 is the header, so only a data row is taken as a selection. Clicking the header
            ' resets the selection to row 0.
            If .Row > 0 Then
                .RowSel = .Row
                .Col = 0
                .ColSel = .Cols - 1
                .Refresh()
                ' The ideal count must be stored before UpdateGrid runs, because CalcTimeStep
                ' reads this field.
                SelectedControllingPipeIdealNumSections = IdealNumberOfSectionsInControllingPipe(.Row)
                NumberOfSectionsSelected = .TextMatrix(.Row, 0)

                varLength = PipeObj(ControllingPipeIndex).LengthTotalFeet
                varWavespeed = PipeObj(ControllingPipeIndex).Wavespeed * Convert_to_FPS(PipeObj(ControllingPipeIndex).WavespeedUnits)

                ' This is the same formula as CalcTimeStep, repeated here so the label shows the
                ' selected step before the grid is rebuilt.
                TimeStepSelected = (varLength / varWavespeed) / SelectedControllingPipeIdealNumSections

                LBL_TimeStep.Text = Format(TimeStepSelected, "#0.000000")

                LBL_NumSections.Text = Format(SelectedControllingPipeIdealNumSections, "#####0.000")

                Call UpdateGrid()
            Else
                .Row = 0
                .RowSel = 0
            End If

        End With
        ' This runs whether or not a row was chosen. UpdateGrid also calls it in use mode, so it
        ' can run twice after a selection.
        UpdateFileSizeEstimation()
    End Sub

    ''' <summary>
    ''' The setter keeps the count label and the lump button in step with the value, and the button
    ''' is enabled only when the count is nonzero.
    ''' </summary>
    Private Property NumLumpPipes() As Integer
        Get
            Return mvarNumLumpPipes
        End Get
        Set(value As Integer)
            mvarNumLumpPipes = value

            LBL_LumpCount.Text = mvarNumLumpPipes
            If mvarNumLumpPipes = 0 Then
                BTN_Lump.Enabled = False
            Else
                BTN_Lump.Enabled = True
            End If

        End Set
    End Property

    ''' <summary>
    ''' Overwrites every pipe from 1 to MaxPipeIndex, connectors included, with a fixed wavespeed of
    ''' 2250 feet/sec and source 0.
    ''' </summary>
    Private Sub ChangePipeWaveSpeeds()

        Dim p As Integer

        For p = 1 To MaxPipeIndex
            PipeObj(p).WavespeedSource = 0
            PipeObj(p).WavespeedUnits = "feet/sec"
            PipeObj(p).Wavespeed = 2250
        Next

    End Sub

    ''' <summary>
    ''' Stops at the first pipe with zero sections. If MaxPipeIndex is 0 the loop never runs and the
    ''' result is True.
    ''' </summary>
    Private Function AllPipesHaveSections() As Boolean

        Dim i As Integer
        Dim ReturnValue As Boolean

        ReturnValue = True

        For i = 1 To MaxPipeIndex
            If PipeObj(i).NSections = 0 Then
                ReturnValue = False
                Exit For
            End If
        Next

        Return ReturnValue

    End Function

    ''' <summary>
    ''' A radio button change raises this event for the button being cleared too, so only the newly
    ''' checked button acts. Any shown results no longer match the grid type, so both grids and the
    ''' labels are cleared.
    ''' </summary>
    Private Sub OPT_GridType_Rectangular_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_GridType_Rectangular.CheckedChanged

        If LoadFlag = True Then Exit Sub
        If OPT_GridType_Rectangular.Checked = False Then Exit Sub
        BTN_Search.Enabled = True
        If LoadFlag = False Then ButtonFlash(True)

        GRD_SearchOptions.Rows = 1
        GRD_Sectioning.Rows = 1
        LBL_NumSections.Text = ""
        LBL_TimeStep.Text = ""

    End Sub

    Private Sub OPT_GridType_Staggered_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_GridType_Staggered.CheckedChanged

        If LoadFlag = True Then Exit Sub
        If OPT_GridType_Staggered.Checked = False Then Exit Sub
        BTN_Search.Enabled = True
        If LoadFlag = False Then ButtonFlash(True)

        GRD_SearchOptions.Rows = 1
        GRD_Sectioning.Rows = 1
        LBL_NumSections.Text = ""
        LBL_TimeStep.Text = ""

    End Sub

    ''' <summary>
    ''' The button caption always names the action that the next click will perform.
    ''' </summary>
    Private Sub BTN_ShowHideSettings_Click(sender As Object, e As EventArgs) Handles BTN_ShowHideSettings.Click

        'Toggles between showing and hiding advanced settings.
        If FRM_AdvancedSettings.Visible = False Then
            BTN_ShowHideSettings.Text = "<< Hide Advanced Settings"
            FRM_AdvancedSettings.Visible = True
        Else
            BTN_ShowHideSettings.Text = "Show Advanced Settings >>"
            FRM_AdvancedSettings.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Setting the text raises TXT_MaxError_User_TextChanged when the value differs, and that
    ''' handler also clears the results and enables search. Flashing is requested only when the
    ''' timer is idle, because ButtonFlash(True) on a running timer stops it.
    ''' </summary>
    Private Sub OPT_MaxError_Low_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_MaxError_Low.CheckedChanged

        If OPT_MaxError_Low.Checked = False Then Exit Sub
        TXT_MaxError_User.Text = "5"
        TXT_MaxError_User.Enabled = False

        GRD_SearchOptions.Rows = 1
        GRD_Sectioning.Rows = 1
        LBL_NumSections.Text = ""
        LBL_TimeStep.Text = ""
        If LoadFlag = False And TIM_ButtonFlash.Enabled = False Then ButtonFlash(True)

    End Sub

    ''' <summary>
    ''' A bandwidth change makes the shown search results stale, so they are cleared and the search
    ''' button is offered again.
    ''' </summary>
    Private Sub TXT_PctBandwidth_TextChanged(sender As Object, e As EventArgs) Handles TXT_PctBandwidth.TextChanged

        GRD_SearchOptions.Rows = 1
        GRD_Sectioning.Rows = 1
        LBL_NumSections.Text = ""
        LBL_TimeStep.Text = ""
        BTN_Search.Enabled = True
        If LoadFlag = False Then ButtonFlash(True)
    End Sub

    Private Sub OPT_MaxError_Standard_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_MaxError_Standard.CheckedChanged

        If OPT_MaxError_Standard.Checked = False Then Exit Sub
        ' The preset values are 5, 10 and 15 for the low, standard and high options.
        TXT_MaxError_User.Text = "10"
        TXT_MaxError_User.Enabled = False

        GRD_SearchOptions.Rows = 1
        GRD_Sectioning.Rows = 1
        LBL_NumSections.Text = ""
        LBL_TimeStep.Text = ""
        BTN_Search.Enabled = True
        If LoadFlag = False Then ButtonFlash(True)
    End Sub

    Private Sub OPT_MaxError_High_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_MaxError_High.CheckedChanged

        If OPT_MaxError_High.Checked = False Then Exit Sub
        TXT_MaxError_User.Text = "15"
        TXT_MaxError_User.Enabled = False

        GRD_SearchOptions.Rows = 1
        GRD_Sectioning.Rows = 1
        LBL_NumSections.Text = ""
        LBL_TimeStep.Text = ""
        BTN_Search.Enabled = True
        If LoadFlag = False Then ButtonFlash(True)
    End Sub

    Private Sub OPT_MaxError_User_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_MaxError_User.CheckedChanged

        If OPT_MaxError_User.Checked = False Then Exit Sub
        ' Only the user option leaves the box editable, and it keeps whatever value is already
        ' there.
        TXT_MaxError_User.Enabled = True

        GRD_SearchOptions.Rows = 1
        GRD_Sectioning.Rows = 1
        LBL_NumSections.Text = ""
        LBL_TimeStep.Text = ""
        BTN_Search.Enabled = True
        If LoadFlag = False Then ButtonFlash(True)
    End Sub

    ''' <summary>
    ''' Checks only that the value is greater than 0. An empty box, or a focus change caused by the
    ''' timer flag ViaTimerLocal, is skipped. A failed check clears CloseFormFlag.
    ''' </summary>
    Private Sub TXT_MaxError_User_Leave(sender As Object, e As EventArgs) Handles TXT_MaxError_User.Leave

        Dim failed As Boolean = False
        If String.IsNullOrEmpty(TXT_MaxError_User.Text) Then Exit Sub
        If ViaTimerLocal = True Then Exit Sub
        CheckParameterMagnitude(TXT_MaxError_User, "Max Allowable Variance", 0, magnitudeValueTypeEnum.gt, 0, magnitudeValueTypeEnum.none, failed, False)
        If failed Then
            CloseFormFlag = False
            Exit Sub
        End If

    End Sub

    Private Sub TXT_MaxError_User_TextChanged(sender As Object, e As EventArgs) Handles TXT_MaxError_User.TextChanged

        GRD_SearchOptions.Rows = 1
        GRD_Sectioning.Rows = 1
        LBL_NumSections.Text = ""
        LBL_TimeStep.Text = ""
        BTN_Search.Enabled = True
        If LoadFlag = False Then ButtonFlash(True)
    End Sub

    Private Sub TXT_RangeMax_Leave(sender As Object, e As EventArgs) Handles TXT_RangeMax.Leave
        Dim failed As Boolean = False
        If String.IsNullOrEmpty(TXT_RangeMax.Text) Then Exit Sub
        If ViaTimerLocal = True Then Exit Sub
        ' Both range limits must be at least 1.
        CheckParameterMagnitudeAsValue(TXT_RangeMax.Text, "Max Sections", 1, magnitudeValueTypeEnum.ge, 0, magnitudeValueTypeEnum.none, True, "", failed)
        If failed Then
            CloseFormFlag = False
            Exit Sub
        End If

    End Sub

    Private Sub TXT_RangeMin_Leave(sender As Object, e As EventArgs) Handles TXT_RangeMin.Leave
        Dim failed As Boolean = False
        If String.IsNullOrEmpty(TXT_RangeMin.Text) Then Exit Sub
        If ViaTimerLocal = True Then Exit Sub
        CheckParameterMagnitudeAsValue(TXT_RangeMin.Text, "Min Sections", 1, magnitudeValueTypeEnum.ge, 0, magnitudeValueTypeEnum.none, True, "", failed)
        If failed Then
            CloseFormFlag = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' During load, setting the stored values must not clear results or start flashing.
    ''' </summary>
    Private Sub TXT_RangeMax_TextChanged(sender As Object, e As EventArgs) Handles TXT_RangeMax.TextChanged
        If LoadFlag = True Then Exit Sub
        ClearSearchArea()
        ButtonFlash(True)
    End Sub

    Private Sub TXT_RangeMin_TextChanged(sender As Object, e As EventArgs) Handles TXT_RangeMin.TextChanged
        If LoadFlag = True Then Exit Sub
        ClearSearchArea()
        ButtonFlash(True)
    End Sub

    ''' <summary>
    ''' Runs every 250 ms. ButtonFlashCount rises only when the button switches to FlashColor, so it
    ''' counts whole flashes. With NumFlashes = 3, ticks 1, 3 and 5 turn the button on, ticks 2 and
    ''' 4 turn it off, and tick 6 finds 3 &lt; 3 false, stops the timer and restores the color. That
    ''' is three flashes in about 1.5 s. While the button is hidden, disabled or the control is
    ''' loading, ticks change nothing and the timer keeps running.
    ''' </summary>
    Private Sub TIM_ButtonFlash_Tick(eventSender As Object, eventArgs As EventArgs) Handles TIM_ButtonFlash.Tick

        With BTN_Search

            If .Visible = True And .Enabled = True And LoadFlag = False Then

                If ButtonFlashCount < ComponentData.GeneralPref.NumFlashes Then
                    If .BackColor = System.Drawing.SystemColors.Control Then
                        ButtonFlashCount += 1
                        .BackColor = FlashColor
                    Else
                        .BackColor = System.Drawing.SystemColors.Control
                    End If
                Else
                    ButtonFlashCount = 0
                    TIM_ButtonFlash.Enabled = False
                    .BackColor = System.Drawing.SystemColors.Control
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' A NumFlashes of 0 turns flashing off completely. The counter is reset on every call. The
    ''' Else branch handles State False and also State True while the timer is already running, and
    ''' in both cases it stops the flashing.
    ''' </summary>
    Private Sub ButtonFlash(ByRef State As Boolean)

        'This subroutine flashes the search button on and off
        If ComponentData.GeneralPref.NumFlashes = 0 Then Exit Sub
        ButtonFlashCount = 0

        With TIM_ButtonFlash
            If State = True And .Enabled = False Then
                .Interval = 250
                .Enabled = True
            Else
                .Enabled = False
                BTN_Search.BackColor = System.Drawing.SystemColors.Control
            End If
        End With
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one clears and flashes even during load. It only skips
    ''' marking the change as made by the user.
    ''' </summary>
    Private Sub CMB_MaxSections_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_MaxSections.SelectedIndexChanged
        ClearSearchArea()
        ButtonFlash(True)
        If LoadFlag = True Then Exit Sub
        CMBSearchTextChangedByUser = True
    End Sub

    Private Sub CMB_MaxSections_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_MaxSections.TextChanged
        If LoadFlag = True Then Exit Sub
        ClearSearchArea()
        ButtonFlash(True)
        ' InButtonSearch tells a change made by the search routine apart from one made by the
        ' user, so only user edits set CMBSearchTextChangedByUser.
        If InButtonSearch = False Then
            CMBSearchTextChangedByUser = True
        Else
            CMBSearchTextChangedByUser = False
        End If
    End Sub
End Class
