Imports C1.Win.C1FlexGrid
Imports System.Text

''' <summary>
''' Panel listing each chosen excitation frequency as a grid row with one pump speed per harmonic
''' column. PFAParameters.DataTableForPFA holds one record per (frequency, harmonic); its "Row" is
''' the grid row, counting from 2 past the two fixed header rows, and its "Column" is the harmonic
''' multiple. Grid cell data is -1 for no pump speed, 0 for excluded and 1 for selected.
''' </summary>
Public Class PFAPanel_UC
    Dim LoadFlag = False
    ''' <summary>
    ''' Any entry here blocks scenario creation. Its values are listed to the user as numbered
    ''' errors.
    ''' </summary>
    Dim mvarMissingInformationDictionary As New Dictionary(Of Integer, String)

    ' Form drag variables
    Private drag As Boolean
    Private mousex As Integer
    Private mousey As Integer

    Private Sub PFAPanel_UC_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetFonts(Me)
        LoadFlag = True
        ' Forces the harmonic headers to be rebuilt once. InitializeExcitationGrid consumes the
        ' flag, so ChangeExcitePumpFreqGrid below does not rebuild them again.
        PFA_Mod.ChangeHarmonicHeaders = True
        ' Initialize the grid
        InitializeExcitationGrid
        ' Arrange the form elements
        ArrangeForm
        ' Load the grid
        ChangeExcitePumpFreqGrid
        ' Add the drag event handlers to the group control
        AddHandler Me.grpPFA.MouseDown, AddressOf Form1_MouseDown
        AddHandler Me.grpPFA.MouseUp, AddressOf Form1_MouseUp
        AddHandler Me.grpPFA.MouseMove, AddressOf Form1_MouseMove
        LoadFlag = False
    End Sub

    ''' <summary>
    ''' Drops every record matching all four keys, i.e. all harmonics of one frequency at one
    ''' location, and renumbers later grid rows to stay contiguous.
    ''' </summary>
    Friend Sub RemoveUserSelectedFrequency(Frequency As Double, Pipe As Integer, Section As Integer,
                                           PointIndex As Integer)
        Dim RemoveNow As Boolean = False
        ' The copy is the source for the rebuild because the live table is cleared next.
        Dim TempTable As DataTable = PFAParameters.DataTableForPFA.Copy
        Dim FirstRowNum = -1
        PFAParameters.DataTableForPFA.Clear()

        ' Copy the datatable to a temp table and clear the original, then add in the recs except the one to be removed
        For Each DrRow As DataRow In TempTable.Rows
            ' Frequency is compared exactly, so callers must pass the stored value rather than the
            ' rounded grid text.
            If DrRow("Frequency") = Frequency And DrRow("Pipe") = Pipe And DrRow("Section") = Section _
                And DrRow("Point Index") = PointIndex Then
                RemoveNow = True
            Else
                ' Once the removed block is passed, every later record moves up one grid row. This
                ' assumes the removed frequency filled exactly one row; e.g. rows 2, 3, 4 with row
                ' 3 removed leaves rows 2 and 3.
                If RemoveNow Then
                    ' Modify the next row number in the series
                    DrRow("Row") -= 1
                    DrRow.AcceptChanges()
                    PFAParameters.DataTableForPFA.Rows.Add(DrRow.ItemArray)
                Else
                    PFAParameters.DataTableForPFA.Rows.Add(DrRow.ItemArray)
                End If
            End If
        Next
        ' Leaves no pending changes, so the rebuilt rows are not treated as added.
        PFAParameters.DataTableForPFA.AcceptChanges()
        ' Set the grid data irrespective of the records in the table
        ChangeExcitePumpFreqGrid
        ' Marks the model as changed but not saved, keeping existing output.
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
    End Sub

    ''' <summary>
    ''' Appends one (frequency, harmonic) record. The values are not checked for duplicates here.
    ''' </summary>
    Private Sub AddToDataTableForPFA(ByVal Frequency As Double, PumpSpeed As Double, UserSelected As Boolean,
                                     Row As Integer, Column As Integer, ByVal Pipe As Integer,
                                     Section As Integer, PointIndex As Integer)
        Dim NewRow As DataRow = PFAParameters.DataTableForPFA.NewRow
        Try
            ' Add new rec to datatable for the grid
            NewRow("Frequency") = Frequency
            NewRow("Pump Speed") = PumpSpeed
            NewRow("User Selected") = UserSelected
            NewRow("Row") = Row
            NewRow("Column") = Column
            NewRow("Pipe") = Pipe
            NewRow("Section") = Section
            NewRow("Point Index") = PointIndex
            PFAParameters.DataTableForPFA.Rows.Add(NewRow)
            PFAParameters.DataTableForPFA.AcceptChanges()
        Catch Ex As Exception
            ' A failed add is reported and swallowed, so the caller continues with that record
            ' missing.
            ShowMessage(Ex, Me, "")
        End Try
    End Sub

    Private Sub RemoveFromDataTableForPFA(ByVal Frequency As Double, ByVal Pipe As Integer, ByVal Section As Integer, ByVal PointIndex As Integer)
        ' Remove a record from the data table based on the key (i.e., Frequency, Pipe and Section)
        If PFAParameters.DataTableForPFA IsNot Nothing Then
            ' Rows.Find needs the table's primary key to be Frequency, Pipe and Section in that
            ' order. PointIndex takes no part in this lookup.
            Dim Rec As DataRow = PFAParameters.DataTableForPFA.Rows.Find({Frequency, Pipe, Section})
            Try
                ' Remove the user selected frequency from the table
                If Rec IsNot Nothing Then
                    PFAParameters.DataTableForPFA.Rows.Remove(Rec)
                    PFAParameters.DataTableForPFA.AcceptChanges()
                    FORMMDI.PulsationMgrControl1.ChangeExcitePumpFreqGrid
                End If
            Catch ex As Exception
                ShowMessage(ex, Me, "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns harmonic multiple -&gt; pump speed for every multiple from 1 to 6 whose speed lies
    ''' between PFAPumpMinRPM and the buffered maximum. The key later becomes the grid column.
    ''' </summary>
    Private Function CalculatePumpSpeedsFromUserSelection(Frequency As Double) As SortedList(Of Integer, Double)
        Dim OutputList As New SortedList(Of Integer, Double)
        ' Calc the pump speed list from the given frequency

        ' Init the Harm Mult to 1
        Dim HarmonicMultiple As Integer = 1
        Dim StopLooping As Boolean = False

        Do
            ' RPM = 60 * Hz / (harmonic * heads). For example, 50 Hz with 3 heads gives 1000 RPM
            ' at harmonic 1, 500 at harmonic 2 and 333.3 at harmonic 3.
            Dim PumpSpeed As Single = 60 * Frequency / (HarmonicMultiple * PFAParameters.PFAPumpNumHeads)

            Select Case True
                ' Buffered maximum = PFAPumpSpeed * (1 + buffer / 100). For example, 900 RPM with
                ' a 10% buffer allows up to 990, so 1000 RPM is skipped and 500 is kept.
                Case PumpSpeed > PFAParameters.PFAPumpSpeed + (PFAParameters.PFAPumpSpeed * PFAParameters.PFAPumpSpeedBuffer / 100)
                    ' Skip this harm mult since the pump speed for it is greater than the max buffered pump speed
                    HarmonicMultiple += 1
                Case PumpSpeed >= PFAParameters.PFAPumpMinRPM And PumpSpeed <= PFAParameters.PFAPumpSpeed + (PFAParameters.PFAPumpSpeed * PFAParameters.PFAPumpSpeedBuffer / 100)
                    ' Add this pump speed to the list
                    OutputList.Add(HarmonicMultiple, PumpSpeed)
                    HarmonicMultiple += 1
                ' Speed falls as the multiple rises, so nothing past this point can be in range.
                Case PumpSpeed < PFAParameters.PFAPumpMinRPM
                    ' Since increasing harm mults decrease the pump speed, we can stop now
                    StopLooping = True
            End Select

            ' Exit the loop if the Harm Mult gets >6 since we don't want >6 times excitation
            If HarmonicMultiple > 6 Then
                ' Six harmonics match the seven default grid columns: column 0 holds the
                ' frequency.
                StopLooping = True
            End If

        Loop Until StopLooping

        Return OutputList
    End Function

    ''' <summary>
    ''' Works on the grid of FORMMDI.PulsationMgrControl1, not necessarily Me. Resets it to the two
    ''' header rows with no data rows.
    ''' </summary>
    Friend Sub InitializeExcitationGrid(Optional ByRef HarmonicMultiples As Integer = -1)
        Dim LRow As Integer
        Dim LCol As Integer
        Dim LColX As Integer

        With FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq
            ' set grid properties
            .InitAFTGrid(FORMMDI.ToString, True)
            .Rows = 2
            .FixedRows = 2
            ' Column 0 holds the frequency, so the column count is the harmonic count plus one.
            If HarmonicMultiples = -1 Then
                .Cols = 7
            Else
                .Cols = HarmonicMultiples + 1
            End If
            .MergeCells = Classic.MergeSettings.flexMergeFree
            .MergeCol(0) = True
            ' Rows 0 and 1 of column 0 merge into one frequency header cell.
            With .GetCellRange(0, 0, 1, 0)
                .Data = "Excitation" & vbCrLf & "Frequency" & vbCrLf & "(Hz)"
            End With
            ' Row 0 merges across all harmonic columns, while row 1 carries the per-harmonic
            ' labels.
            .MergeRow(0) = True
            With .GetCellRange(0, 1, 0, .Cols - 1)
                .Data = "Harmonic Multiple"
            End With
            If HarmonicMultiples = -1 Then
                ChangeHarmonicHeaders()
            End If
            ' The headers stay hidden until ChangeExcitePumpFreqGrid adds a data row.
            .RowHidden(0) = True
            .RowHidden(1) = True

            'Set extra cell data attributes
            .InitCellDataStructForGrid
            SizeExciteFreqGridCols()
            .DrawBottomBorder(0, 0, 1)
            .DrawBottomBorder(0, 1, 0, .Cols - 1, 1)
            ' Leaves no cell selected or highlighted.
            .Select(-1, -1)
        End With
    End Sub

    ''' <summary>
    ''' Header labels are harmonic * heads. For example, with 3 heads they read 3, 6, 9, 12, 15, 18.
    ''' </summary>
    Private Sub ChangeHarmonicHeaders(Optional NumHarmonicHeaders As Integer = -1)
        ' Change the multiples of pump speed in the Harmonic header appropriately
        ' If the number of headers is specified and is greater than the current number, expand the grid
        ' If changeHarmonicHeaders flag is false, don't change
        Dim I As Integer
        ' With -1, the six labels are written only when PFA_Mod.ChangeHarmonicHeaders is set.
        If NumHarmonicHeaders = -1 Then
            If PFA_Mod.ChangeHarmonicHeaders Then
                For I = 1 To 6
                    GRD_ExcitePumpFreq.TextMatrix(1, I) = I * PFAParameters.PFAPumpNumHeads
                Next
            End If
            ' The flag is cleared on every -1 call, whether or not labels were written.
            PFA_Mod.ChangeHarmonicHeaders = False
        Else
            ' A larger count rebuilds the grid wider before labelling; a smaller or equal count
            ' changes nothing.
            If NumHarmonicHeaders > (GRD_ExcitePumpFreq.Cols - 1) Then
                InitializeExcitationGrid(NumHarmonicHeaders)
                For I = 1 To NumHarmonicHeaders
                    GRD_ExcitePumpFreq.TextMatrix(1, I) = I * PFAParameters.PFAPumpNumHeads
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sizes and then centres every column of the shared grid.
    ''' </summary>
    Friend Sub SizeExciteFreqGridCols()
        Dim LRow As Integer
        Dim LCol As Integer
        Dim LColX As Integer
        Dim MaxLen As Integer

        With FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq
            ' Resize all rows and cols that have data in them
            ResizeGrids(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq)

            ' set the text alignment; the rows are set to center above
            MaxLen = 0
            For LCol = 0 To .Cols - 1
                CommonControls.SetGridColAlignment(GRD_ExcitePumpFreq, TextAlignEnum.CenterCenter, LCol, 0, TextAlignEnum.CenterCenter)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Centres the data cells, then gives all harmonic columns the width of the widest data cell.
    ''' </summary>
    Private Sub ResizeGrids(ByRef GridToSize As AFTGrid)
        Dim LRow As Integer
        Dim LColTmp As Integer
        Dim LCol As Integer
        Dim LRowTmp As Integer
        Dim MaxLen As Integer
        Dim CellWidth As Integer
        With GridToSize
            ' set text alignment for the grid cells
            For LRow = 0 To .Rows - 1
                For LColTmp = 0 To .Cols - 1
                    ' This reduces to rows past 1, plus row 1 outside column 0. So the merged
                    ' header cells in row 0 and the frequency header keep their own alignment.
                    If (LColTmp = 0 And LRow > 1) Or (LColTmp > 0 And LRow > 0) Or LRow > 1 Then
                        .Cell(Classic.CellPropertySettings.flexcpAlignment, LRow, LColTmp) = TextAlignEnum.CenterCenter
                    End If
                Next
            Next
            CommonControls.SizeGridGeneric(GridToSize, 10, 0, False, False)
            ' Equalize all grid cols for consistent spacing
            ' Get the width of the widest col
            If .Rows > 2 Then
                ' Only data rows set the width. With no data rows, the widths from SizeGridGeneric
                ' stay.
                For LRow = 2 To .Rows - 1
                    For LColTmp = 1 To .Cols - 1
                        CellWidth = .Cell(Classic.CellPropertySettings.flexcpWidth, LRow, LColTmp)
                        If CellWidth > MaxLen Then
                            MaxLen = CellWidth
                        End If
                    Next
                Next

                ' Set all other cols to that
                For LColTmp = 1 To .Cols - 1
                    .ColWidth(LColTmp) = MaxLen
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Appends to the designer label text, so it must run only once per control instance.
    ''' </summary>
    Private Sub ArrangeForm()
        Dim MinRPM As Double = Math.Round(CDec(PFAParameters.PFAPumpMinRPM))
        ' Math.Round with no digit count rounds to whole RPM, with .5 going to the even value. For
        ' example, 900 RPM with a 10% buffer gives "990.0".
        Dim MaxRPM As Double = Math.Round(CDec(PFAParameters.PFAPumpSpeed * (1 + (PFAParameters.PFAPumpSpeedBuffer / 100))))
        Dim MinRPMString As String = FormatNumber(MinRPM, 1)
        Dim MaxRPMString As String = FormatNumber(MaxRPM, 1)
        ' The minimum label auto-sizes after this, so the maximum label is placed relative to its
        ' new width.
        LBL_MinPumpSpeed.Text &= " " & MinRPMString & " RPM"
        LBL_MaxPumpSpeed.Text &= " " & MaxRPMString & " RPM"

        ' Set max speed left based on min speed
        LBL_MaxPumpSpeed.Left = LBL_MinPumpSpeed.Left + LBL_MinPumpSpeed.Width + 4

        ' PFAUserRPM of -1 or less means no user speed, shown as an empty box.
        If PFAParameters.PFAUserRPM > 0 Then
            txt_UserSpecifiedSpeed.Text = PFAParameters.PFAUserRPM
        Else
            txt_UserSpecifiedSpeed.Text = ""        ' Set to nothing if initialized
        End If

        ' If the PFA Graph Freq based info has been generated, show it on the panel
        If PFAParameters.PFAGraphFrequencyResolution <> "None" Then
            ' "None" marks that the frequency graph has not set a resolution yet.
            LBL_FreqRes.Text = "Frequency Resolution: " & PFAParameters.PFAGraphFrequencyResolution & " Hz"
        End If
    End Sub

    ''' <summary>
    ''' Builds one child scenario per selected pump speed, plus one for a valid user speed. It then
    ''' restores the parent scenario and the junction data it overwrote.
    ''' </summary>
    Private Sub BTN_CreatePumpSpeedScenarios_Click(sender As Object, e As EventArgs) Handles BTN_CreatePumpSpeedScenarios.Click
        Dim ScenarioName2 As String
        Dim ParentScenarioName As String

        Dim ScenarioList1() As String
        Dim FreqList() As Single
        Dim PumpSpeedBasedNames() As Single
        Dim FreqBasedNames() As Single
        Dim PumpSpeedList() As Single
        Dim ForcingFuncData As RawDataSet = New RawDataSet
        Dim OriginalFlowOrHead As Single
        Dim Key2Val As String

        Dim ConfirmationString As New StringBuilder
        Dim Response As DialogResult
        Dim ScenarioCreated As Integer

        Dim UserSpeedSelected As Boolean = False
        Dim ScenarioPos As Integer


        ' Outstanding missing-information entries stop creation before any input is read.
        If mvarMissingInformationDictionary.Count > 0 Then
            Dim i As Integer = 0             'get count of missing info
            ConfirmationString.AppendLine("The following error(s) need to be fixed before proceeding:")
            ConfirmationString.AppendLine()
            For Each kvp In mvarMissingInformationDictionary
                Key2Val = kvp.Value
                i += 1
                ConfirmationString.Append(i).Append(") ").AppendLine(Key2Val)
            Next

            ShowMessage(ConfirmationString, MessageBoxButtons.OK, MessageBoxIcon.Error, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
            Exit Sub
        End If


        ' Check if the user specified RPM has been added and set it slightly differently from the calculated pump speeds
        If txt_UserSpecifiedSpeed.Text.Length > 0 AndAlso IsNumeric(txt_UserSpecifiedSpeed.Text) Then
            ' Empty, non-numeric, zero or negative input is all stored as -1, meaning no user
            ' speed.
            PFAParameters.PFAUserRPM = CSingle(txt_UserSpecifiedSpeed.Text, False, False)
            If PFAParameters.PFAUserRPM <= 0 Then
                PFAParameters.PFAUserRPM = -1
            Else
                UserSpeedSelected = True
            End If
        Else
            PFAParameters.PFAUserRPM = -1
        End If

        If Not UserSpeedSelected Then
            txt_UserSpecifiedSpeed.Text = "" 'Set to nothing if initialized
        End If

        ' What if no RPMs were selected?
        Dim UserSelectedFreqs As New DataView(PFAParameters.DataTableForPFA, "[User Selected] = True", "[Pump Speed], [Frequency]", DataViewRowState.CurrentRows)
        ScenarioCreated = UserSelectedFreqs.Count
        If UserSpeedSelected Then
            ScenarioCreated += 1 ' Add one for the user specified speed
        End If

        ' Zero means nothing is selected in the grid and no positive user speed was entered.
        If ScenarioCreated = 0 Then
            ShowMessage("There are no RPMs selected in the Excitation Frequencies table. Please select at least one.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            Exit Sub
        End If

        ' Initialize arrays after figuring out the # of scenarios to create
        ReDim ScenarioList1(ScenarioCreated)
        ReDim FreqList(ScenarioCreated)
        ReDim FreqBasedNames(ScenarioCreated)
        ReDim PumpSpeedBasedNames(ScenarioCreated)
        ReDim PumpSpeedList(ScenarioCreated)

        ' Tell the user how many scenarios will be created
        ConfirmationString.Append("This will create ").Append(ScenarioCreated.ToString).AppendLine(" child Pump Speed Scenarios with flow rates corresponding to the following pump RPMs:")

        Dim ScenarioCount As Integer = 0

        ' Add the user specified speed
        If UserSpeedSelected Then
            ' The user speed always takes index 1, ahead of the grid selections.
            ScenarioCount += 1
            PumpSpeedList(ScenarioCount) = PFAParameters.PFAUserRPM
            ' -1 marks a scenario that is not tied to an excitation frequency.
            FreqList(ScenarioCount) = -1
            FreqBasedNames(ScenarioCount) = -1
            ' Round the pump speed to 1 decimal point
            PumpSpeedBasedNames(ScenarioCount) = CSng(Math.Round(CDec(PFAParameters.PFAUserRPM), 1, MidpointRounding.AwayFromZero))
            ScenarioList1(ScenarioCount) = PumpSpeedBasedNames(ScenarioCount).ToString & " RPM (user specified)"
            ConfirmationString.AppendLine()
            ConfirmationString.Append(" "c, 3).Append(ScenarioList1(ScenarioCount))
        End If

        ' Calculate the pump  speeds based on the user excitation frequencies selected. Get the user excite freq selection from the 
        ' user selection table created when the grid is loaded
        For Each Row As DataRowView In UserSelectedFreqs
            ScenarioCount += 1
            PumpSpeedList(ScenarioCount) = Row.Item("Pump Speed")
            FreqList(ScenarioCount) = Row.Item("Frequency")
            FreqBasedNames(ScenarioCount) = CSng(Math.Round(CDec(Row.Item("Frequency")), 1, MidpointRounding.AwayFromZero))

            ' Round the pump speeds to 1 decimal point
            PumpSpeedBasedNames(ScenarioCount) = CSng(Math.Round(CDec(PumpSpeedList(ScenarioCount)), 1, MidpointRounding.AwayFromZero))

            ' The name has the form "<rpm> RPM (<freq> Hz)". Speeds and frequencies that round
            ' alike give the same name.
            ScenarioList1(ScenarioCount) = PumpSpeedBasedNames(ScenarioCount).ToString & " RPM (" & FreqBasedNames(ScenarioCount).ToString & " Hz)"
            ConfirmationString.AppendLine()
            ConfirmationString.Append(" "c, 3).Append(ScenarioList1(ScenarioCount))

            ' Checked against the path current before any scenario is created.
            ScenarioName2 = ScenarioMgr.CurrentPathName & ScenarioMgr.ScenarioPathSeparator & ScenarioList1(ScenarioCount)
            ScenarioPos = ScenarioMgr.GetScenarioIndex(ScenarioName2)
            ' GetScenarioIndex returning 0 is treated as "not found", here and in
            ' CreatePumpSpeedScenario.
            If ScenarioPos > 0 Then
                ConfirmationString.Append(" -- Exists")
            End If
        Next

        ConfirmationString.AppendLine()
        ConfirmationString.AppendLine()
        ConfirmationString.AppendLine("Do you want to continue?")

        ' Create the scenarios only upon confirmation
        Response = ShowMessage(ConfirmationString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button2, Nothing)
        ' Kill the procedure if the answer is no
        If Response = Windows.Forms.DialogResult.No Then Exit Sub

        ' Busy cursor
        Cursor.Current = Cursors.WaitCursor

        ' Update the current scenario, then get its name
        ScenarioMgr.UpdateCurrentScenario(False, True, False)
        ' The updated current scenario is the parent each child is built from, and the one
        ' reloaded at the end.
        ParentScenarioName = ScenarioMgr.CurrentPathName

        ' Get the pipe index and JctIndex                           
        Dim PipeIndex As Integer = PFAParameters.PFAPulseLocationTag
        Dim ModelJunctionIndex As Integer = JctIndexFromTag(PipeIndex)
        ' A tag with no junction stops the creation here.
        If ModelJunctionIndex = 0 Then Exit Sub

        ' Keep a copy of the original transient data and the flow rate or head
        Select Case JctObj(ModelJunctionIndex).JctType
            ' The original transient data and flow (or design head) are kept so they can be put
            ' back after the loop overwrites them.
            Case JunctionType.branch
                ForcingFuncData.CopyMeFrom(JctObj(ModelJunctionIndex).JFlowKnown.TransientData(0))
                OriginalFlowOrHead = JctObj(ModelJunctionIndex).JFlowKnown.Flow          ' Store the flowrate
            Case JunctionType.dynamic_flow
                ForcingFuncData.CopyMeFrom(JctObj(ModelJunctionIndex).JPump.TransientData(0))
                OriginalFlowOrHead = JctObj(ModelJunctionIndex).JPump.DesignFlowHead         ' Store the head
            ' Only branch and dynamic_flow junctions can carry the forcing function.
            Case Else
                Cursor.Current = Cursors.Default
                Exit Sub
        End Select

        ' Indices 1..N match the array layout filled above.
        For I = 1 To ScenarioCreated

            ' Return to the parent so each child is created directly under it
            If I > 1 Then Call ScenarioMgr.LoadNewScenario(ParentScenarioName, False, False)

            Select Case JctObj(ModelJunctionIndex).JctType
                Case JunctionType.branch
                    ' Each pass starts from an empty curve that keeps the original units and has a
                    ' single Y group.
                    JctObj(ModelJunctionIndex).JFlowKnown.TransientData(0).ClearAllXYData()
                    ' Set x-axis units and number of y-axis groups
                    JctObj(ModelJunctionIndex).JFlowKnown.TransientData(0).XUnits = ForcingFuncData.XUnits
                    JctObj(ModelJunctionIndex).JFlowKnown.TransientData(0).ResetNumYGroups(1)
                    ' Set the y-axis units
                    JctObj(ModelJunctionIndex).JFlowKnown.TransientData(0).YUnits(1) = ForcingFuncData.YUnits(1)
                    ' Repeating makes the one-period forcing function cycle through the transient.
                    JctObj(ModelJunctionIndex).JFlowKnown.RepeatTransient(0) = True     ' Start off the transient repeating
                Case JunctionType.dynamic_flow
                    JctObj(ModelJunctionIndex).JPump.TransientData(0).ClearAllXYData()
                    ' Set x-axis units and number of y-axis groups
                    JctObj(ModelJunctionIndex).JPump.TransientData(0).XUnits = ForcingFuncData.XUnits
                    JctObj(ModelJunctionIndex).JPump.TransientData(0).ResetNumYGroups(1)
                    ' Set the y-axis units
                    JctObj(ModelJunctionIndex).JPump.TransientData(0).YUnits(1) = ForcingFuncData.YUnits(1)
                    JctObj(ModelJunctionIndex).JPump.RepeatTransient(0) = True     ' Start off the transient repeating
            End Select

            ' Build the forcing function for the pd pump 
            PFAParameters.PFAScenarioRPM = PumpSpeedList(I)
            ' Set before the forcing function and scenario for this speed are built.
            PFAParameters.PFAScenarioFreq = FreqList(I)

            ' The second argument is the inverse of DontLPFForcingFunction.
            If DontLPFForcingFunction Then
                CalcPDPumpForceFunction(PumpSpeedList(I), False)
            Else
                CalcPDPumpForceFunction(PumpSpeedList(I), True)
            End If

            ' Create the scenario
            CreatePumpSpeedScenario(ScenarioList1(I))

        Next

        ' Restore the original scenario
        Call ScenarioMgr.LoadNewScenario(ParentScenarioName, False, False)

        ' The saved copies go back after the parent is reloaded, undoing the last child's curve on
        ' this junction.
        Select Case JctObj(ModelJunctionIndex).JctType
            Case JunctionType.branch
                ' Restore the original trans data object
                JctObj(ModelJunctionIndex).JFlowKnown.TransientData(0).ClearAllXYData()
                JctObj(ModelJunctionIndex).JFlowKnown.TransientData(0).CopyMeFrom(ForcingFuncData)
            Case JunctionType.dynamic_flow
                ' Restore the original trans data object
                JctObj(ModelJunctionIndex).JPump.TransientData(0).ClearAllXYData()
                JctObj(ModelJunctionIndex).JPump.TransientData(0).CopyMeFrom(ForcingFuncData)
        End Select

        ' Clean up the flow rate
        Select Case JctObj(ModelJunctionIndex).JctType
            ' OriginalFlowOrHead holds a flow for branch junctions and a design flow head for
            ' dynamic_flow junctions.
            Case JunctionType.branch
                JctObj(ModelJunctionIndex).JFlowKnown.Flow = OriginalFlowOrHead
            Case JunctionType.dynamic_flow
                JctObj(ModelJunctionIndex).JPump.DesignFlowHead = OriginalFlowOrHead
        End Select

        ' Tell the user the scenario has been created
        FORMMDI.ScenarioMgrControl1.LoadScenarioTreeView(False)
        ' The scenario tree is reloaded so the new children appear, and the active node is
        ' expanded to show them.
        Dim Node As TreeNode = FORMMDI.ScenarioMgrControl1.FindScenarioNode(ScenarioMgr.ActiveScenario.FullPath, False)
        If Not Node.IsExpanded Then Node.Expand()
        FORMMDIControls.tabBottom.SelectedTabPage = FORMMDIControls.tbScenario

        PFAParameters.PFAScenarioRPM = Nothing
        PFAParameters.PFAScenarioFreq = Nothing

        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput            ' Set the model saved flag to indicate the model HAS been changed, but has not been saved

        Cursor.Current = Cursors.Default
        ShowMessage("Pump Speed Scenario(s) have been created.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
    End Sub

    ''' <summary>
    ''' Creates the child under the current path only if no scenario with that full name exists, so
    ''' an existing one is never replaced. Errors are swallowed so the loop goes on.
    ''' </summary>
    Private Sub CreatePumpSpeedScenario(ByVal NewName As String)
        Dim CurrentScenarioName As String
        Dim CurrentPos As Integer
        Dim FullName As String
        Dim ScenarioPos As Integer

        Try
            CurrentScenarioName = ScenarioMgr.CurrentPathName
            CurrentPos = ScenarioMgr.GetScenarioIndex(CurrentScenarioName)
            FullName = CurrentScenarioName & ScenarioMgr.ScenarioPathSeparator & NewName
            ScenarioPos = ScenarioMgr.GetScenarioIndex(FullName)
            If ScenarioPos = 0 Then
                ' Create the child scenario
                ScenarioMgr.MakeDisconnectedScenario(NewName, True, False, True)      ' This will create the child scenario and make it current
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the button centred. For example, panel 393 and button 292 give left 50, since the
    ''' Double 50.5 rounds to even on Integer assignment.
    ''' </summary>
    Private Sub FRM_CreatePumpSpeedScenariosBTN_Resize(sender As Object, e As EventArgs) Handles FRM_CreatePumpSpeedScenariosBTN.Resize
        ' Move the button so that it is always in the center of the panel
        BTN_CreatePumpSpeedScenarios.Left = (FRM_CreatePumpSpeedScenariosBTN.Width - BTN_CreatePumpSpeedScenarios.Width) / 2
    End Sub

    ''' <summary>
    ''' Left click toggles a cell or a whole row. Right click on a data row offers removing that
    ''' frequency.
    ''' </summary>
    Private Sub GRD_ExcitePumpFreq_MouseClick(sender As Object, e As MouseEventArgs) Handles GRD_ExcitePumpFreq.MouseClick
        ' Uncheck boxes EXCEPT the one that should be kept or, if it is a col header, do the entire column
        Dim RowClickedOn As Integer
        Dim ColumnClickedOn As Integer
        With GRD_ExcitePumpFreq
            Dim info As C1.Win.C1FlexGrid.HitTestInfo = .HitTest(e.Location)
            RowClickedOn = info.Row
            ColumnClickedOn = info.Column
            Select Case e.Button
                Case MouseButtons.Left
                    ' Rows 0 and 1 are the header rows and never toggle anything.
                    If RowClickedOn = -1 And ColumnClickedOn = -1 Then Exit Sub ' Corner of grid
                    If RowClickedOn < 2 Then  ' Top header row
                        Exit Sub            ' Don't select an entire column for excitation frequencies
                    Else
                        ' Toggle the "selected" value"
                        DetermineGridSelections(RowClickedOn, ColumnClickedOn)
                    End If
                Case MouseButtons.Right
                    If RowClickedOn > 1 Then    ' Excludes the Freq and Harmonic multiple header rows
                        ' The menu handler reads the clicked row back from this Tag.
                        M_RemoveFreq.Tag = RowClickedOn
                        CM_ExciteGridMenu.Show(GRD_ExcitePumpFreq, e.Location)
                    End If
            End Select
            ' Clears the grid's own selection so no highlight stays after the click.
            .Select(-1, -1)
        End With
    End Sub

    ''' <summary>
    ''' Removes the first stored frequency whose one-decimal value equals the row's displayed value,
    ''' together with its harmonics.
    ''' </summary>
    Private Sub M_RemoveFreq_Click(sender As Object, e As EventArgs) Handles M_RemoveFreq.Click
        Dim RowClickedOn As Integer = CType(sender, ToolStripMenuItem).Tag
        ' The cell holds text formatted to one decimal, so table values are rounded the same way
        ' before comparing.
        Dim Freq As Double = GRD_ExcitePumpFreq.TextMatrix(RowClickedOn, 0)
        Dim TempFreq As Double
        Dim RemvRec As Boolean
        For Each DRow As DataRow In ComponentData.PFAParameters.DataTableForPFA.Rows
            ' Need to format the table value to 1 decimal point. Then test the clicked on field
            TempFreq = CDbl(Math.Round(CDec(DRow.Item("Frequency")), 1, MidpointRounding.AwayFromZero))
            RemvRec = (CBool(TempFreq = Freq))
            ' Remove the row if the freq matches
            If RemvRec Then
                ' Passes the unrounded stored values so the exact match in
                ' RemoveUserSelectedFrequency succeeds.
                RemoveUserSelectedFrequency(DRow.Item("Frequency"), DRow.Item("Pipe"), DRow.Item("Section"), DRow.Item("Point Index"))
                FORMGraph.AddPFARecords(clearCurrentRecs:=False)
                FORMGraph.GRA_Data.Invalidate()
                ' Required: the removal clears and refills the table being enumerated, so the loop
                ' must not continue.
                Exit For        ' Exit after the first occurance of the freq is found
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clicking column 0 sets the whole row: if every speed cell is 1 all are cleared, otherwise
    ''' all 0 cells become 1. Empty (-1) cells are ignored, e.g. [1, 0, -1] -&gt; [1, 1, -1] -&gt;
    ''' [0, 0, -1].
    ''' </summary>
    Private Sub DetermineGridSelections(ByRef RowClickedOn As Integer, ByRef ColumnClickedOn As Integer)
        ' Cycle through all flows and see if any are checked; if they are, proceed with deselection/selection process
        Dim BoxesChecked As Boolean
        ' See if any of the boxes are checked; if they are, uncheck them, then proceed with selection process
        ' Only proceed if in the correct column
        If RowClickedOn <= 1 Then Exit Sub
        If ColumnClickedOn = 0 And RowClickedOn > 0 Then
            ' See if any boxes are checked so that if they are, they are unchecked
            BoxesChecked = True
            With FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq
                ' Uncheck all boxes in this row either selected or not and do so in the subs below
                For LoopColumn = 1 To .Cols - 1
                    ' Only a 0 cell makes the row count as not fully checked; -1 cells do not.
                    If GetGridCellDataInteger(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, RowClickedOn, LoopColumn) = 0 Then BoxesChecked = False
                Next
                For LoopColumn = 1 To .Cols - 1
                    If BoxesChecked Then        ' Uncheck the boxes 
                        If GetGridCellDataInteger(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, RowClickedOn, LoopColumn) = 1 Then
                            SetGridCellDataInteger(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, 0, RowClickedOn, LoopColumn)
                            ModifyUserSelectedDataInDataTableForPFA(RowClickedOn, LoopColumn, False)
                        End If
                    Else                        ' Check all of the boxes
                        If GetGridCellDataInteger(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, RowClickedOn, LoopColumn) = 0 Then
                            SetGridCellDataInteger(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, 1, RowClickedOn, LoopColumn)
                            ModifyUserSelectedDataInDataTableForPFA(RowClickedOn, LoopColumn, True)
                        End If
                    End If
                    ' Set the cell color
                    ColorExcitePumpFreqCell(RowClickedOn, LoopColumn)
                Next
            End With
        Else
            ' Toggle "Selected" state of the cell
            Select Case GetGridCellDataInteger(GRD_ExcitePumpFreq, RowClickedOn, ColumnClickedOn)
                ' No pump speed exists for this harmonic, so there is nothing to toggle.
                Case -1
                    Exit Sub
                Case 0
                    SetGridCellDataInteger(GRD_ExcitePumpFreq, 1, RowClickedOn, ColumnClickedOn)
                    ModifyUserSelectedDataInDataTableForPFA(RowClickedOn, ColumnClickedOn, True)
                Case 1
                    SetGridCellDataInteger(GRD_ExcitePumpFreq, 0, RowClickedOn, ColumnClickedOn)
                    ModifyUserSelectedDataInDataTableForPFA(RowClickedOn, ColumnClickedOn, False)
            End Select
            ' Set the cell color
            ColorExcitePumpFreqCell(RowClickedOn, ColumnClickedOn)
        End If
    End Sub

    ''' <summary>
    ''' 1 is normal text (selected), 0 is italic grey (excluded), and -1 is a ButtonFace cell with
    ''' no speed.
    ''' </summary>
    Private Sub ColorExcitePumpFreqCell(irow As Integer, icol As Integer)
        Select Case GetGridCellDataInteger(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, irow, icol)
            Case 1     ' Standard text
                SetGridCellColor(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, Color.White, irow, icol)
                SetGridCellItalic(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, False, irow, icol)
                ClearGridTextColor(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, irow, icol)
            Case 0 ' Italic text, gray color (this indicates the excitation frequency is excluded)
                SetGridCellColor(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, Color.White, irow, icol)
                SetGridCellItalic(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, True, irow, icol)
                SetGridTextColor(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, Color.Gray, irow, icol)
            Case Else
                SetGridCellBold(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, False, irow, icol)
                SetGridCellColor(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, SystemColors.ButtonFace, irow, icol)
        End Select
    End Sub

    Private Sub ColorExcitePumpFreqGrid()
        Dim LRow As Integer
        Dim LCol As Integer
        With FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq
            For LRow = 2 To .Rows - 1
                For LCol = 1 To .Cols - 1
                    ColorExcitePumpFreqCell(LRow, LCol)
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds all data rows from PFAParameters.DataTableForPFA. A missing table leaves the grid
    ''' as it is.
    ''' </summary>
    Friend Sub ChangeExcitePumpFreqGrid()
        If PFAParameters.DataTableForPFA Is Nothing Then Exit Sub
        With FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq
            ' Set # of rows to 2
            FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq.Rows = 2
            ' Setting Rows to 2 has already dropped every data row.
            If PFA_Mod.ChangeHarmonicHeaders Then ChangeHarmonicHeaders(-1)

            ' Distinct frequencies in table order. Rows are appended in this order, so each stored
            ' "Row" must equal 2 plus the frequency's position here.
            Dim tempTable As DataTable = PFAParameters.DataTableForPFA.DefaultView.ToTable(True, "Frequency")

            ' Populate the grid with the frequency values and set each cell check box to "off"
            For Each DRow2 As DataRow In tempTable.Rows
                Dim FreqVal As Double = DRow2.Item("Frequency")
                ' Make the heading lines visible
                FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq.RowHidden(0) = False
                FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq.RowHidden(1) = False
                FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq.Rows += 1

                Dim RoundedFreq As Double = CDbl(Math.Round(CDec(FreqVal), 1, MidpointRounding.AwayFromZero))

                Dim FormattedFreq As String = FormatNumber(RoundedFreq, 1)
                .TextMatrix(.Rows - 1, 0) = FormattedFreq ' The grid starts with fixed cols + 1
                ' Every harmonic cell starts as -1 (no speed) until a record fills it.
                For LCol = 1 To .Cols - 1
                    ' Set the cell data to -1 because the checkboxes are not visible
                    SetGridCellDataInteger(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, -1, (.Rows - 1), LCol)
                Next

                ' Now populate any of the frequency rows with pump speeds from the data table
                For Each DRow3 As DataRow In PFAParameters.DataTableForPFA.Rows
                    ' Exact match on the raw stored value, so every harmonic of this frequency is
                    ' placed.
                    If FreqVal = DRow3.Item("Frequency") Then
                        Dim PumpSpeed As Double = DRow3.Item("Pump Speed")
                        ' Round the pump speed to 1 decimal point
                        Dim RoundedPumpSpeed As Double = CDbl(Math.Round(CDec(PumpSpeed), 1, MidpointRounding.AwayFromZero))
                        Dim FormattedPumpSpeed As String = FormatNumber(RoundedPumpSpeed, 1)
                        ' Placement uses the stored Row/Column, not the row just appended.
                        Dim ExciteGridRow As Integer = DRow3.Item("Row")
                        Dim ExciteGridCol As Integer = DRow3.Item("Column")
                        Dim UserSelected As Boolean = DRow3.Item("User Selected")
                        .TextMatrix(ExciteGridRow, ExciteGridCol) = FormattedPumpSpeed
                        If UserSelected Then
                            SetGridCellDataInteger(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, 1, ExciteGridRow, ExciteGridCol)
                        Else
                            SetGridCellDataInteger(FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq, 0, ExciteGridRow, ExciteGridCol)
                        End If
                    End If
                Next
            Next

            ' Size the cols and color the cells
            FORMMDI.PulsationMgrControl1.SizeExciteFreqGridCols()
            ColorExcitePumpFreqGrid()

            ' Hide the top headers if the grid only has 2 rows
            If FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq.Rows = 2 Then
                ' With no data rows left, the headers are hidden again.
                FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq.RowHidden(0) = True
                FORMMDI.PulsationMgrControl1.GRD_ExcitePumpFreq.RowHidden(1) = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Finds the record by grid row and column. Exactly one record per cell is expected, and only
    ''' the first match changes.
    ''' </summary>
    Private Sub ModifyUserSelectedDataInDataTableForPFA(ByVal RowClickedOn As Integer, ByVal ColumnClickedOn As Integer, IsSelected As Boolean)
        ' Modify the datatable based on user selected value
        For Each DRow As DataRow In PFAParameters.DataTableForPFA.Rows
            If DRow.Item("Row") = RowClickedOn And DRow.Item("Column") = ColumnClickedOn Then
                DRow.Item("User Selected") = IsSelected
                PFAParameters.DataTableForPFA.AcceptChanges()
                Exit For
            End If
        Next
        ' Marks the model as changed but not saved, keeping output.
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
    End Sub

    ' Called by the graph control
    Friend Sub AddUserSelectedFrequency(Frequency As Double, Pipe As Integer, Section As Integer, PointIndex As Integer)
        ' RowNum follows the grid row of each frequency block while the table is rebuilt in
        ' ascending frequency order.
        Dim RowNum As Integer = 2
        Dim CurrentFreq As Double
        Dim PreviousFreq As Double
        Dim PumpSpeedList As SortedList(Of Integer, Double) = CalculatePumpSpeedsFromUserSelection(Frequency)
        ' Two frequencies that round to the same tenth count as duplicates, e.g. 49.96 and 50.04.
        Dim RoundedFreq As Double = CDbl(Math.Round(CDec(Frequency), 1, MidpointRounding.AwayFromZero))
        Dim FormattedFreq As String = FormatNumber(RoundedFreq, 1)

        For Each FreqRow As DataRow In PFAParameters.DataTableForPFA.Rows
            ' Round the frequency values in the table to 1 decimal point
            If CDbl(Math.Round(CDec(FreqRow.Item("Frequency")), 1, MidpointRounding.AwayFromZero)) = RoundedFreq Then
                ' Exit if the frequency already exists
                ShowMessage("This frequency (" & FormattedFreq & " Hz) already exists in your selections.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                Exit Sub
            End If
        Next

        ' Check to see that the frequency has at least 1 excitation pump speed between the min rpm and max rpm; throw error message if it doesn't
        If PumpSpeedList.Count = 0 Then
            ' This message uses the same speed limits as CalculatePumpSpeedsFromUserSelection.
            Dim FormattedMinRPM As Double = CDbl(Math.Round(CDec(PFAParameters.PFAPumpMinRPM), 1, MidpointRounding.AwayFromZero))
            Dim FormattedMaxRPM As Double = CDbl(Math.Round(CDec(PFAParameters.PFAPumpSpeed * (1 + (PFAParameters.PFAPumpSpeedBuffer / 100))), 1, MidpointRounding.AwayFromZero))
            Dim MaxRPMString As String = FormatNumber(FormattedMaxRPM, 1)
            Dim MinRPMString As String = FormatNumber(FormattedMinRPM, 1)

            Dim ErrorMessage As New StringBuilder

            ErrorMessage.Append("This frequency (").Append(FormattedFreq).Append(" Hz) has no excitation pump speeds that are between your minimum (").Append(MinRPMString).Append(" RPM) ")
            ErrorMessage.Append("and maximum (").Append(MaxRPMString).AppendLine(" RPM) pump speed.")

            ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
            Exit Sub
        End If

        If PFAParameters.DataTableForPFA.Rows.Count > 0 Then
            ' This logic should put new frequencies in order in the grid and the datatable
            ' Copy the table and clear it
            Dim TempTable As DataTable = PFAParameters.DataTableForPFA.Copy()
            ' The table is refilled from the copy with the new block inserted in frequency order.
            PFAParameters.DataTableForPFA.Clear()
            Dim PumpSpeedsAdded As Boolean = False
            ' Add the recs to the table until reaching the correct row index
            For I = 0 To TempTable.Rows.Count - 1
                Dim CurrentRow As DataRow = TempTable.Rows(I)
                CurrentFreq = CurrentRow.Item("Frequency")
                ' PreviousFreq starts at 0, so the first record keeps row 2 and each new frequency
                ' moves one row on.
                If CurrentFreq <> PreviousFreq And PreviousFreq <> 0 Then RowNum += 1
                ' Existing blocks below the new frequency keep their stored Row.
                If Frequency > CurrentFreq Then
                    ' Just add the record if the frequency is still greater than the one at the row
                    PFAParameters.DataTableForPFA.Rows.Add(CurrentRow.ItemArray)
                Else
                    ' The row to insert has been reached, insert the new frequency pump speeds
                    If Not PumpSpeedsAdded Then
                        ' Example: existing 10 Hz (row 2) and 30 Hz (row 3), adding 20 Hz puts 20
                        ' at row 3 and moves 30 to row 4.
                        GetPumpSpeedsAndAddRowsToDataTableForPFA(PumpSpeedList, Frequency, RowNum, Pipe, Section, PointIndex)
                        PumpSpeedsAdded = True
                        ' Add 1 to the row counter
                        RowNum += 1
                    End If
                    ' Add the prev rec
                    PFAParameters.DataTableForPFA.Rows.Add(CurrentRow.ItemArray)
                    ' Every record at or after the insertion point is renumbered to the shifted
                    ' row.
                    PFAParameters.DataTableForPFA.Rows(PFAParameters.DataTableForPFA.Rows.Count - 1).Item("Row") = RowNum ' Set the row index to the last of the block of clicked on pump speeds
                End If
                PreviousFreq = CurrentFreq
            Next

            ' The new frequency is the highest, so it goes one row past the last block.
            If Not PumpSpeedsAdded Then
                RowNum += 1
                GetPumpSpeedsAndAddRowsToDataTableForPFA(PumpSpeedList, Frequency, RowNum, Pipe, Section, PointIndex)
            End If

        Else
            ' The datatable is empty add the pump speeds for this frequency
            GetPumpSpeedsAndAddRowsToDataTableForPFA(PumpSpeedList, Frequency, RowNum, Pipe, Section, PointIndex)
        End If

        ' increase the height of the grid if necc and change the data
        FORMMDI.PulsationMgrControl1.ChangeExcitePumpFreqGrid()
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
    End Sub

    ''' <summary>
    ''' Adds one selected record per harmonic, all on the same grid row, with the harmonic multiple
    ''' as the column.
    ''' </summary>
    Private Sub GetPumpSpeedsAndAddRowsToDataTableForPFA(ByRef PumpSpeedList As SortedList(Of Integer, Double), Frequency As Double, Row As Integer, Pipe As Integer, Section As Integer, PointIndex As Integer)
        Dim PumpSpeed As Double
        Dim Column As Integer
        Dim bln As Boolean = True
        For Each PsPair As KeyValuePair(Of Integer, Double) In PumpSpeedList
            ' Add the diff pump speeds to the data table for the same row
            Column = PsPair.Key
            PumpSpeed = PsPair.Value
            AddToDataTableForPFA(Frequency, PumpSpeed, True, Row, Column, Pipe, Section, PointIndex)
        Next
    End Sub

    ''' <summary>
    ''' One entry per distinct (frequency, pipe, section, point), whatever the harmonic count or
    ''' selection state.
    ''' </summary>
    Friend Function GetUserSelectedFrequencies() As List(Of Tuple(Of Double, Integer, Integer, Integer))
        Dim listToReturn As New List(Of Tuple(Of Double, Integer, Integer, Integer)) ' From FORMPulsationMgr to FORMGraph
        ' Every record counts, whether or not "User Selected" is set.
        For Each DRow As DataRow In PFAParameters.DataTableForPFA.Rows
            Dim tempFreq As Double = DRow.Item("Frequency")
            Dim tempPipe As Integer = DRow.Item("Pipe")
            Dim tempSection As Integer = DRow.Item("Section")
            Dim tempPoint As Integer = DRow.Item("Point Index")

            Dim tempTuple As New Tuple(Of Double, Integer, Integer, Integer)(tempFreq, tempPipe, tempSection, tempPoint)
            If Not listToReturn.Contains(tempTuple) Then listToReturn.Add(tempTuple) 'this prevents duplicates when constructing the next two loops. Such duplicates currently only occur when pumps have attenuators attacched.
        Next
        Return listToReturn
    End Function

    Private Sub BTN_PFAInstructions_Click(sender As Object, e As EventArgs) Handles BTN_PFAInstructions.Click
        Dim GenInfoForm As New General_Info_Form
        With GenInfoForm
            .HelpTopic = HelpSource.HelpEnum.PFAPanel_UC_Help_Button

            .Text = "Excitation Frequency Evaluation"
            .LBL_Header.Text = "Instructions:"
            ' Load the string
            .ShowDataWithStringBuilder(0, 0, BuildInstructionString, True, True)
        End With
        GenInfoForm.StartPosition = FormStartPosition.CenterParent
        GenInfoForm.ShowDialog(FORMMDI)
    End Sub

    Private Function BuildInstructionString() As StringBuilder
        Dim InstructionString As New StringBuilder

        InstructionString.AppendLine("Instructions for Selecting Excitation Frequencies:")
        InstructionString.AppendLine()
        InstructionString.AppendLine("1) Create the Graph")
        InstructionString.Append(" "c, 8).AppendLine("a. Select the ""Frequency"" tab for Graph Type.")
        InstructionString.Append(" "c, 8).AppendLine("b. Select the pipe locations(s) that you want to do a")
        InstructionString.Append(" "c, 13).AppendLine("frequency analysis on.")
        InstructionString.Append(" "c, 8).AppendLine("c. Select the flow units (if any) you would like.")
        InstructionString.Append(" "c, 8).AppendLine("d. Click ""Generate Graph"" to display the frequency graph.")
        InstructionString.AppendLine()
        InstructionString.AppendLine("2) Selecting Excitation Frequencies to Analyze")
        InstructionString.Append(" "c, 8).AppendLine("a. Once the graph is generated, you can select the maximum")
        InstructionString.Append(" "c, 13).AppendLine("frequency in a range by left-clicking and holding while")
        InstructionString.Append(" "c, 13).AppendLine("dragging to the right.")
        InstructionString.Append(" "c, 8).AppendLine("b. The graph will automatically select the highest (peak)")
        InstructionString.Append(" "c, 13).AppendLine("frequency in that range.")
        InstructionString.Append(" "c, 8).AppendLine("c. Once the annotation is visible, right-click on it and")
        InstructionString.Append(" "c, 13).AppendLine("select ""Evaluate Excitation Frequency"". This will")
        InstructionString.Append(" "c, 13).AppendLine("calculate pump speeds and enter them into the")
        InstructionString.Append(" "c, 13).AppendLine("""Excitation Frequencies and Pump Speeds (RPM)""")
        InstructionString.Append(" "c, 13).AppendLine("table. The graph will show a red dot at the selected")
        InstructionString.Append(" "c, 13).AppendLine("frequency.")
        InstructionString.Append(" "c, 8).AppendLine("d. To remove a frequency and all its calculated pump")
        InstructionString.Append(" "c, 13).AppendLine("speeds, right click on the red dot on the graph or the")
        InstructionString.Append(" "c, 13).AppendLine("frequency in the table and select ""Remove Frequency")
        InstructionString.Append(" "c, 13).AppendLine("from Evaluation"".")
        InstructionString.AppendLine()
        InstructionString.AppendLine("3) Select Pump Speeds to Model")
        InstructionString.Append(" "c, 8).AppendLine("a. Click on pump speeds in the ""Excitation Frequencies")
        InstructionString.Append(" "c, 13).AppendLine("and Pump Speeds"" that you want to include (standard text)")
        InstructionString.Append(" "c, 13).AppendLine("or exclude (italicized, grey text) from modeling.")
        InstructionString.Append(" "c, 13).AppendLine("You can also click on an Excitation Frequency value (row)")
        InstructionString.Append(" "c, 13).AppendLine("to select or deselect all pump speeds in that row.")
        InstructionString.AppendLine()
        InstructionString.AppendLine("4) Create Scenarios Based On Selected Pump Speeds")
        InstructionString.Append(" "c, 8).AppendLine("a. This will create a child scenario for each of the")
        InstructionString.Append(" "c, 13).AppendLine("selected pump speeds.")
        BuildInstructionString = InstructionString
    End Function

    Private Sub PFAPanel_UC_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        RenveviaPanel1.GradientButtonHoverDark = FORMMDI.MDIBackColor
        RenveviaPanel1.GradientButtonHoverLight = FORMMDI.MDIBackColor
        RenveviaPanel1.GradientButtonNormalDark = FORMMDI.MDIBackColor
        RenveviaPanel1.GradientButtonNormalLight = FORMMDI.MDIBackColor
        Panel1.BackColor = FORMMDI.MDIBackColor

        ' These later assignments win, so the panel ends up white and the grid WhiteSmoke whatever
        ' MDIBackColor is.
        RenveviaPanel1.GradientButtonHoverDark = Color.White
        RenveviaPanel1.GradientButtonHoverLight = Color.White
        RenveviaPanel1.GradientButtonNormalDark = Color.White
        RenveviaPanel1.GradientButtonNormalLight = Color.White
        Panel1.BackColor = Color.White
        GRD_ExcitePumpFreq.BackColor = Color.WhiteSmoke
    End Sub

    Private Sub GRD_ExcitePumpFreq_MouseEnterCell(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ExcitePumpFreq.MouseEnterCell
        ' True only over a data cell whose value is 1 (selected). Excluded and empty cells get no
        ' tooltip.
        Dim MouseIsItalic = (e.Col > 0) And (e.Row > 1) And (GetGridCellDataInteger(GRD_ExcitePumpFreq, e.Row, e.Col) = 1)

        If MouseIsItalic Then
            ToolTip1.SetToolTip(GRD_ExcitePumpFreq, "Click to select/deselect pump speeds for inclusion in pump speed scenarios.")
            ToolTip1.InitialDelay = 1000
            ToolTip1.AutoPopDelay = 5000
            ToolTip1.Active = True
        Else
            ToolTip1.Active = False
        End If
    End Sub

    Private Sub GRD_ExcitePumpFreq_MouseLeaveCell(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ExcitePumpFreq.MouseLeaveCell
        ToolTip1.Active = False
    End Sub


    Private Sub grpPFA_CustomButtonClick(sender As Object, e As DevExpress.XtraBars.Docking2010.BaseButtonEventArgs) Handles grpPFA.CustomButtonClick
        ' The tags must match the "Help" and "Pop" tags of the header buttons set in the designer.
        If e.Button.Properties.Tag = "Help" Then
            BTN_PFAInstructions_Click(Nothing, Nothing)
        ElseIf e.Button.Properties.Tag = "Pop" Then
            ' Change to float or attach depending on current status
            If PFA_Mod.frmPFAFloat.Visible Then
                ' Attach it back to the parent form
                FORMMDIControls.MdiControlsGraph1.pnlPFA.Controls.Add(FORMMDI.PulsationMgrControl1)
                ' Adding the control to another Controls collection takes it out of its current
                ' parent, so it moves rather than being shown twice.
                FORMMDI.PulsationMgrControl1.Visible = True
                FORMMDIControls.MdiControlsGraph1.pnlPFA.Visible = True
                FORMMDIControls.MdiControlsGraph1.Splitter2.Visible = True

                ' Hide the floating form
                PFA_Mod.frmPFAFloat.Visible = False
            Else
                ' Set the boundaries
                PFA_Mod.frmPFAFloat.FormBorderStyle = FormBorderStyle.None
                PFA_Mod.frmPFAFloat.ShowInTaskbar = False
                PFA_Mod.frmPFAFloat.Width = 400
                PFA_Mod.frmPFAFloat.Height = 300
                ' The panel is moved into the borderless topmost float form, and the docked area
                ' and splitter are hidden.
                PFA_Mod.frmPFAFloat.Controls.Add(FORMMDI.PulsationMgrControl1)
                PFA_Mod.frmPFAFloat.TopMost = True
                FORMMDIControls.MdiControlsGraph1.pnlPFA.Visible = False
                FORMMDIControls.MdiControlsGraph1.Splitter2.Visible = False
                PFA_Mod.frmPFAFloat.Show()
                ' Placed after Show, near the graph's top-right corner, 30 pixels down.
                PFA_Mod.frmPFAFloat.Location = FORMGraph.PointToScreen(New Point(FORMGraph.Location.X + FORMGraph.Width - PFA_Mod.frmPFAFloat.Width, FORMGraph.Location.Y + 30))
            End If
        End If
    End Sub

    ' Drag events to permit the groupbox to be dragged around as a floating window
    Private Sub Form1_MouseDown(sender As Object, e As MouseEventArgs)
        drag = True
        ' drag is set before this check, and MouseMove repeats the same guard.
        If PFA_Mod.frmPFAFloat Is Nothing Then Exit Sub
        ' Store the offset of the cursor from the floating form
        mousex = Windows.Forms.Cursor.Position.X - PFA_Mod.frmPFAFloat.Left
        ' The cursor offset inside the float form keeps the form fixed relative to the pointer.
        ' For example, cursor 500 with left 450 gives 50, so a cursor at 600 moves left to 550.
        mousey = Windows.Forms.Cursor.Position.Y - PFA_Mod.frmPFAFloat.Top
    End Sub

    Private Sub Form1_MouseMove(sender As Object, e As MouseEventArgs)
        If PFA_Mod.frmPFAFloat Is Nothing Then Exit Sub
        If drag Then
            PFA_Mod.frmPFAFloat.Top = Windows.Forms.Cursor.Position.Y - mousey
            PFA_Mod.frmPFAFloat.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub Form1_MouseUp(sender As Object, e As MouseEventArgs)
        drag = False
    End Sub

    Private Sub GRD_ExcitePumpFreq_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_ExcitePumpFreq.MouseWheel
        With GRD_ExcitePumpFreq
            ' Each wheel notch scrolls five rows.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow = .TopRow - 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow = .TopRow + 5
            End If
        End With
    End Sub
End Class
